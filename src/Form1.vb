' Measures how often a keyword appears in an HTML string. recordTags counts bold/strong, italic,
' title, h1–h6 and paragraph elements whose inner text contains the keyword. It then strips the
' markup with StripHtml and has check add every hit in the remaining text to the shared
' occurrences field, which recordTags prints and resets to zero. The button handler calls
' checkformat, which only tests whether the text box holds a letter or a space. checkkeys reduces
' a comma-separated keyword list to one without repeats.
Imports System.Text.RegularExpressions

Public Class Form1

    ''' <summary>
    ''' Running total that check adds to; recordTags prints it and sets it back to 0 after each
    ''' successful call, so each count covers one recordTags call.
    ''' </summary>
    Dim occurrences As Integer = 0

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' Counts elements, not hits: a &lt;b&gt; holding the keyword twice adds 1. On an exception the
    ''' error goes to the console and the object is returned with the keyword and the counts
    ''' gathered so far.
    ''' </summary>
    Public Function recordTags(ByVal Html As String, ByVal keyword As String, ByVal title As String) As htmlTagCount
        Dim htmlTags As New htmlTagCount
        Try
            Dim x As Integer = 0
            htmlTags.keyword = keyword

            ' The lookbehind needs the bare tag, so a tag with attributes such as <b class=...> is
            ' not counted. ExplicitCapture keeps (b|strong) from capturing. Singleline is not set,
            ' so '.' stops at a newline. Example: '<b>SEO tips</b><strong>seo</strong>' with
            ' keyword 'seo' gives bold = 2.
            Dim matches As MatchCollection = Regex.Matches(Html, "(?<=<(b|strong)>).*?(?=</(b|strong)>)", RegexOptions.Multiline + RegexOptions.IgnoreCase + RegexOptions.ExplicitCapture)

            For x = 0 To matches.Count - 1
                ' Both sides are lower-cased, so the test ignores case; an empty keyword is found
                ' in every match.
                If matches.Item(x).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    htmlTags.bold += 1
                End If
            Next

            matches = Regex.Matches(Html, "(?<=<I>).*?(?=</I>)", RegexOptions.Multiline + RegexOptions.IgnoreCase + RegexOptions.ExplicitCapture)

            For x = 0 To matches.Count - 1
                If matches.Item(x).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    htmlTags.italic += 1
                End If
            Next

            matches = Regex.Matches(Html, "(?<=<title>).*?(?=</title>)", RegexOptions.Multiline + RegexOptions.IgnoreCase + RegexOptions.ExplicitCapture)

            For x = 0 To matches.Count - 1
                If matches.Item(x).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    htmlTags.title += 1
                End If
            Next
            matches = Regex.Matches(Html, "(?<=<h1>).*?(?=</h1>)", RegexOptions.Multiline + RegexOptions.IgnoreCase + RegexOptions.ExplicitCapture)

            For x = 0 To matches.Count - 1
                If matches.Item(x).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    htmlTags.h1 += 1
                End If
            Next
            matches = Regex.Matches(Html, "(?<=<h2>).*?(?=</h2>)", RegexOptions.Multiline + RegexOptions.IgnoreCase + RegexOptions.ExplicitCapture)

            For x = 0 To matches.Count - 1
                If matches.Item(x).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    htmlTags.h2 += 1
                End If
            Next
            matches = Regex.Matches(Html, "(?<=<h3>).*?(?=</h3>)", RegexOptions.Multiline + RegexOptions.IgnoreCase + RegexOptions.ExplicitCapture)

            For x = 0 To matches.Count - 1
                If matches.Item(x).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    htmlTags.h3 += 1
                End If
            Next
            matches = Regex.Matches(Html, "(?<=<h4>).*?(?=</h4>)", RegexOptions.Multiline + RegexOptions.IgnoreCase + RegexOptions.ExplicitCapture)

            For x = 0 To matches.Count - 1
                If matches.Item(x).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    htmlTags.h4 += 1
                End If
            Next
            matches = Regex.Matches(Html, "(?<=<h5>).*?(?=</h5>)", RegexOptions.Multiline + RegexOptions.IgnoreCase + RegexOptions.ExplicitCapture)

            For x = 0 To matches.Count - 1
                If matches.Item(x).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    htmlTags.h5 += 1
                End If
            Next
            matches = Regex.Matches(Html, "(?<=<h6>).*?(?=</h6>)", RegexOptions.Multiline + RegexOptions.IgnoreCase + RegexOptions.ExplicitCapture)

            For x = 0 To matches.Count - 1
                If matches.Item(x).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    htmlTags.h6 += 1
                End If
            Next
            ' Matches inside <p> elements go into the other counter.
            matches = Regex.Matches(Html, "(?<=<p>).*?(?=</p>)", RegexOptions.Multiline + RegexOptions.IgnoreCase + RegexOptions.ExplicitCapture)

            For x = 0 To matches.Count - 1
                If matches.Item(x).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    htmlTags.other += 1
                End If
            Next
            ' The stripped text no longer holds title, script or style contents, so check counts
            ' the keyword only in visible text, including text already counted per tag above.
            Html = StripHtml(Html)
            check(0, keyword, Html)
            Console.Write(" o=  " & occurrences & "   ")
            occurrences = 0
            matches = Nothing
        Catch ex As Exception
            Console.WriteLine("Inside record tags " & ex.Message & "     " & ex.StackTrace)
        End Try
        Return htmlTags
    End Function

    ''' <summary>
    ''' Each hit searches again from the next character, so overlapping hits count. "aaa" with
    ''' keyword "aa" gives 2.
    ''' </summary>
    Private Sub check(ByVal i As Integer, ByVal keyword As String, ByVal source As String)
        Try
            source = source.ToLower
            keyword = keyword.ToLower
            ' recordTags passes 0 as the start index; lower-casing both strings makes the count
            ' ignore case.
            i = source.IndexOf(keyword, i)
            While i > -1

                occurrences += 1
                i = source.IndexOf(keyword, i + 1)
            End While
        Catch ex As Exception
            Console.Write(ex.Message & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Any exception from checkformat is swallowed here.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            checkformat(TextBox1.Text)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub checkformat(ByVal str As String)
        Try
            ' True when any character is an ASCII letter or a space: '123' is Invalid, while 'a1'
            ' and ' ' are Valid.
            If Regex.Match(str, "[A-Z a-z]").Success Then
                MsgBox("Valid")
            Else
                MsgBox("Invalid")
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Drops one trailing comma, then keeps the first spelling of each entry, compared trimmed and
    ''' lower-cased. Example: 'Red, blue,red,' becomes 'Red, blue,red', splits into three entries
    ''' and returns 'Red,blue'. Input with no comma is returned only trimmed.
    ''' </summary>
    Private Function checkkeys(ByVal keywords As String) As String
        If keywords.EndsWith(",") Then keywords = keywords.Substring(0, keywords.Length - 1)
        Dim keylist As New ArrayList
        Dim validkeys As String = ""
        Dim s() As String
        If keywords.Split(",").Length > 1 Then
            s = keywords.Split(",")
            For Each key As String In s
                If Not keylist.Contains(key.Trim.ToLower) Then
                    keylist.Add(key.Trim.ToLower)
                    ' Entries keep their case but lose surrounding spaces; the comma added after
                    ' the last one is removed below.
                    validkeys = validkeys & key.Trim & ","
                End If
            Next
        Else
            validkeys = keywords
        End If
        validkeys = validkeys.Trim
        If validkeys.EndsWith(",") Then validkeys = validkeys.Substring(0, validkeys.Length - 1)
        Return validkeys.Trim

    End Function
    ''' <summary>
    ''' Removes script, title and style blocks with their contents first, because the generic tag
    ''' pass would take out only their tags and leave the code or title text behind. On an exception
    ''' it returns the text as changed so far.
    ''' </summary>
    Public Function StripHtml(ByVal Html As String) As String

        Dim strText As String = ""
        Try
            Dim regEx As Regex
            Dim strPattern As String
            strPattern = "<script[^>.]*>[\s\S]*?</script>"
            regEx = New Regex(strPattern, RegexOptions.IgnoreCase + RegexOptions.Multiline + RegexOptions.ExplicitCapture)

            'remove script
            strText = regEx.Replace(Html, " ")

            'remove title
            strPattern = "<title[^>.]*>[\s\S]*?</title>"
            regEx = New Regex(strPattern, RegexOptions.IgnoreCase + RegexOptions.ExplicitCapture)
            strText = regEx.Replace(strText, " ")

            'remove styles
            strPattern = "<style[^>.]*>[\s\S]*?</style>"
            regEx = New Regex(strPattern, RegexOptions.IgnoreCase + RegexOptions.Multiline + RegexOptions.ExplicitCapture)
            strText = regEx.Replace(strText, " ")

            ' Lazy match of any tag; the \n alternative lets a tag span lines. Each tag becomes a
            ' space so neighbouring words stay apart. Example: '<p>Hi&nbsp;<b>there</b></p>'
            ' becomes ' Hi&nbsp; there  ' and, after the steps below, ' Hi there '.
            regEx = New Regex("<(.|\n)+?>", RegexOptions.IgnoreCase)

            strText = regEx.Replace(strText, " ")
            strText = strText.Replace("<", " ")
            strText = strText.Replace(">", " ")
            strText = strText.Replace("&nbsp;", " ")
            ' Collapses each whitespace run to one space; a leading or trailing space is kept.
            regEx = New Regex("\s+")
            strText = regEx.Replace(strText, " ")
            regEx = Nothing
        Catch ex As Exception
            Console.WriteLine("Inside striphtml  " & ex.Message & "     " & ex.StackTrace)
        End Try
        Return strText

    End Function
End Class
