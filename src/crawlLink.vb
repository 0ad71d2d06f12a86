' Fetches one web page, reads its meta tags, keyword placement and outgoing links, and packs the
' results into a urlClass that is announced through events. Assigning SetUri runs the whole chain
' at once: doExtractLinks calls parse, and parse calls Download for the page text. parse then
' pulls the title, meta values, per-keyword tag counts, descriptions and the href of every anchor
' and area tag. The other write-only properties only store settings, so they must be assigned
' before SetUri for that crawl to use them. Fields such as link, source, linkLocal and the counter
' other carry state between helper calls, so calls on one instance must not overlap.
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Public Class crawlLink
    Private uri As String
    Private linkList As New ArrayList
    Private logFileLocation As String
    Private processFlag As Boolean
    ''' <summary>
    ''' Request timeout in seconds; Download multiplies it by 1000 because HttpWebRequest.Timeout is
    ''' in milliseconds.
    ''' </summary>
    Private prefRequestTimeout As Integer
    Private All As String = String.Empty
    Private Encoding As String = String.Empty
    Private MimeType As String = String.Empty
    Private m_contentType As String
    Private req As HttpWebRequest
    Private webresponse As HttpWebResponse = Nothing
    Private useQuery As Boolean = False
    Private noFollow As Boolean = False
    Private createHtml As Boolean = False
    Private objurl As urlClass
    Private useMeta As Boolean = False
    Private keyword() As String
    Private pagetitle As String = ""
    Private addKeywordToTitle As Boolean = False
    ''' <summary>
    ''' Character budget for generated descriptions. At its default of 0, a description taken up to
    ''' a missing period comes out empty, so it should be set before SetUri.
    ''' </summary>
    Private totalChars As Integer = 0
    Public Event linkExtracted(ByVal objurl As AldaNia.urlClass)
    Public Event processDone(ByVal result As Integer)
    Public Event errorOccur(ByVal err As Exception)
    ''' <summary>
    ''' link, source and linkLocal are instance fields rather than locals, so they keep the values
    ''' of the last page parsed until the next parse replaces them.
    ''' </summary>
    Dim link As String = ""
    Dim source As String = ""
    Dim linkLocal As New ArrayList
    Dim linkExternal As New ArrayList
    Private matchcollection As MatchCollection
    Private submatchcollection As MatchCollection

    Sub New()
        uri = ""
        useMeta = False
        processFlag = False
    End Sub

    ''' <summary>
    ''' Setting the address starts the crawl synchronously, and the events fire before the setter
    ''' returns, so every other setting must already be in place.
    ''' </summary>
    Public WriteOnly Property SetUri() As String
        Set(ByVal value As String)
            uri = value
            doExtractLinks()
        End Set
    End Property

    Public WriteOnly Property SetTimeout() As Integer
        Set(ByVal value As Integer)
            prefRequestTimeout = value
        End Set
    End Property

    ''' <summary>
    ''' Used by setDescription and getDescription as the cut length when no period bounds a snippet,
    ''' and as the stop length for joined descriptions.
    ''' </summary>
    Public WriteOnly Property SetTotalChars() As Integer
        Set(ByVal value As Integer)
            totalChars = value
        End Set
    End Property

    Public WriteOnly Property useMetaTags() As Boolean
        Set(ByVal value As Boolean)
            useMeta = value
        End Set
    End Property

    Public WriteOnly Property useQueryString() As Boolean
        Set(ByVal value As Boolean)
            useQuery = value
        End Set
    End Property

    Public WriteOnly Property robotsNoFollow() As Boolean
        Set(ByVal value As Boolean)
            noFollow = value
        End Set
    End Property

    Public WriteOnly Property Keywords() As String()
        Set(ByVal value As String())
            keyword = value
        End Set
    End Property

    Public WriteOnly Property SetLogFileLocation() As String
        Set(ByVal value As String)
            logFileLocation = value
        End Set
    End Property

    Public WriteOnly Property createHtmlPage() As Boolean
        Set(ByVal value As Boolean)
            createHtml = value
        End Set
    End Property

    ''' <summary>
    ''' Compared against the exact strings "Body tag's text" and "Heading tag's text" in setTitle;
    ''' any other value keeps the title tag's text.
    ''' </summary>
    Public WriteOnly Property SetPageTitle() As String
        Set(ByVal value As String)
            pagetitle = value
        End Set
    End Property

    Public WriteOnly Property AddKeywordToPageTitle() As Boolean
        Set(ByVal value As Boolean)
            addKeywordToTitle = value
        End Set
    End Property

    ''' <summary>
    ''' Wraps parse so that the two completion events always fire, on success and on failure alike,
    ''' through the Finally block. processFlag records whether parse returned without throwing.
    ''' </summary>
    Private Function doExtractLinks() As Boolean
        Try
            'Extract links part
            objurl = parse(uri)

            processFlag = True
        Catch ex As Exception
            processFlag = False
            RaiseEvent errorOccur(ex)
        Finally
            ' objurl is only reassigned when parse returns, so if parse throws, this event carries
            ' the object from the previous call.
            RaiseEvent linkExtracted(objurl)
            RaiseEvent processDone(processFlag)
        End Try
    End Function

    ''' <summary>
    ''' Returns the decoded body of a text response, or an empty string for stylesheets, non-text
    ''' types and any failure. The result is also kept in the field All.
    ''' </summary>
    Public Function Download(ByVal requestUri As String) As String
        Try

            ' Nothing of an earlier call's response carries over to this address.
            All = String.Empty
            MimeType = String.Empty
            Encoding = String.Empty
            webresponse = Nothing

            'Set up webrequest 
            req = DirectCast(System.Net.WebRequest.Create(requestUri), HttpWebRequest)
            req.AllowAutoRedirect = True
            ' Redirects are followed up to three hops; a longer chain raises a WebException, which
            ' is logged below.
            req.MaximumAutomaticRedirections = 3
            ' The request identifies itself with a fixed browser-like agent string.
            req.UserAgent = "Mozilla/6.0 (MSIE 6.0; Windows NT 5.1)"
            req.KeepAlive = True

            req.Timeout = prefRequestTimeout * 1000

            'Get webresponse
            Try
                webresponse = DirectCast(req.GetResponse(), HttpWebResponse)
            Catch ex As WebException
                ' Any WebException is logged here, including timeouts and DNS failures, and the
                ' download then returns an empty result.
                log.write(requestUri & " remote url not found, 404   " & ex.Message, logFileLocation)
            End Try

            If webresponse IsNot Nothing Then

                'Get webresponse mime type
                m_contentType = webresponse.ContentType
                ' The Content-Type header is split at semicolons into the MIME type and its
                ' parameters. For example, "text/html; charset=utf-8" gives "text/html" and "
                ' charset=utf-8".
                Dim contentTypeParts As String() = m_contentType.Split(";"c)

                ' MimeType and Encoding were emptied above, so they come from this response.
                If MimeType = String.Empty And contentTypeParts.Length >= 1 Then
                    MimeType = contentTypeParts(0)
                End If

                If Encoding = String.Empty And contentTypeParts.Length >= 2 Then
                    Dim I As Int32 = contentTypeParts(1).IndexOf("charset")
                    If I > -1 Then Encoding = contentTypeParts(1).Substring(I + 8, contentTypeParts(1).Length - I - 8)
                End If

                If MimeType.ToLower() = "text/css" Then
                    ' Stylesheets leave the Try with All still empty, so parse treats them as
                    ' having no content.
                    Exit Try
                Else
                    'Process text files
                    If MimeType.IndexOf("text") >= 0 Then
                        Dim defaultEncoding As String = "utf-8"

                        ' A Content-Encoding header, when present, takes the place of the charset
                        ' parameter as the name passed to Encoding.GetEncoding; utf-8 is used only
                        ' when neither gave a name.
                        If webresponse.ContentEncoding <> String.Empty Then
                            Encoding = webresponse.ContentEncoding
                        Else
                            If Encoding = String.Empty Then Encoding = defaultEncoding
                        End If

                        ' GetEncoding throws for a name it does not know; the outer Catch logs
                        ' that, and the method returns an empty string.
                        Dim sr As New IO.StreamReader(webresponse.GetResponseStream(), System.Text.Encoding.GetEncoding(Encoding))

                        All = sr.ReadToEnd()
                        sr.Close()
                    End If
                End If
            End If

        Catch ex As Exception
            log.write("Exception in download " & ex.Message, logFileLocation)
        Finally
            ' A response that is not read, such as a PDF, still holds its connection until it is
            ' closed, and later requests to the host then wait for one.
            If webresponse IsNot Nothing Then webresponse.Close()
        End Try

        Return All
    End Function

    ''' <summary>
    ''' Drops the request and closes any response kept from the last Download.
    ''' </summary>
    Public Sub close()
        req = Nothing

        If webresponse IsNot Nothing Then
            webresponse.Close()
        End If
    End Sub

    ''' <summary>
    ''' Builds the urlClass for one address. Nothing is filled in when the download is empty, and
    ''' the Url, Size, Title, meta values and keyword lists are only filled when RobotIndexOK is
    ''' true. Any exception is logged, and the object is returned as far as it was filled.
    ''' </summary>
    Private Function parse(ByVal currenturi As String) As urlClass
        Dim objurlclass As New urlClass
        Try
            linkLocal = New ArrayList
            source = Download(currenturi)

            If source <> String.Empty Then

                If objurlclass.RobotIndexOK Then
                    Dim Name As String = String.Empty
                    Dim Value As String = String.Empty
                    objurlclass.Url = currenturi
                    objurlclass.Size = source.Length
                    ' The title is the text between the first title tags. A title split over lines
                    ' does not match, because "." stops at a newline.
                    objurlclass.Title = Regex.Match(source, "(?<=<title>).*?(?=</title>)", RegexOptions.IgnoreCase Or RegexOptions.ExplicitCapture).Value

                    ' Each match is one whole meta tag with its attribute pairs, quoted or bare.
                    For Each Match As Match In Regex.Matches(source, "<meta\s*(?:(?:\b(\w|-)+\b\s*(?:" + "=\s*(?:""[^""]*""|'[^']*'|[^""'<> ]+)\s*)?)*)/?\s*>", RegexOptions.IgnoreCase Or RegexOptions.ExplicitCapture)
                        Name = String.Empty
                        Value = String.Empty
                        ' With ExplicitCapture only the named groups capture, so Groups(1) is the
                        ' attribute name and Groups(2) its value. For example, <meta name="robots"
                        ' content="noindex"> gives Name "robots" and Value "noindex".
                        For Each Token As Match In Regex.Matches(Match.Value.ToString(), "(?<name>\b(\w|-)+\b)\s*=\s*(""(?<value>[^""]*)""|'(?<value>[^']*)'|(?<value>[^""'<> ]+)\s*)+", RegexOptions.IgnoreCase Or RegexOptions.ExplicitCapture)
                            ' http-equiv always sets Name, while name only fills an empty Name, so
                            ' http-equiv wins whichever comes first in the tag.
                            If "http-equiv" = Token.Groups(1).ToString().ToLower() Then
                                Name = Token.Groups(2).ToString()
                            End If
                            If "name" = Token.Groups(1).ToString().ToLower() And Name = String.Empty Then
                                Name = Token.Groups(2).ToString()
                            End If
                            If "content" = Token.Groups(1).ToString().ToLower() Then
                                Value = Token.Groups(2).ToString()
                            End If
                        Next

                        ' Description is copied from the meta tag only when useMetaTags is on;
                        ' keywords are always copied, and robots values go to SetRobotDirective.
                        Select Case Name.ToLower()
                            Case "description"
                                If useMeta Then
                                    objurlclass.Description = Value
                                End If
                            Case "keywords", "keyword"
                                objurlclass.Keywords = Value
                            Case "robots", "robot"
                                objurlclass.SetRobotDirective(Value)
                        End Select

                    Next

                    ' Per-keyword snippets are built only when meta descriptions are not in use.
                    ' Tag counts are built in every case.
                    If Not useMeta Then
                        objurlclass.keydescList = getKeyDesclist(source, objurlclass.Title)
                    End If
                    objurlclass.tagCountList = getkeyTags(source, objurlclass.Title)

                    ' Matches the opening a and area tags only, with their attributes; the href is
                    ' then pulled from each tag.
                    matchcollection = Regex.Matches(source, "(?<anchor><\s*(a|area)" + "\s*(?:(?:\b\w+\b\s*(?:=\s*(?:""[^""]*""" + "|'[^']*'|[^""'<> ]+)\s*)?)*)?\s*>)", RegexOptions.IgnoreCase Or RegexOptions.ExplicitCapture)
                    For Each match As Match In matchcollection
                        submatchcollection = RegularExpressions.Regex.Matches(match.Value.ToString(), "(?<name>href)\s*=\s*(""(?<value>[^""]*)""|'(?<value>[^']*)'|(?<value>[^""'<> \s]+)\s*)+", RegexOptions.IgnoreCase Or RegexOptions.ExplicitCapture)
                        For Each submatch As System.Text.RegularExpressions.Match In submatchcollection
                            ' The first href in the tag is used. A tag with no href leaves link as
                            ' it was from the previous anchor.
                            If "href" = submatch.Groups(1).ToString().ToLower() Then
                                ' The link keeps its case, as a path or query may differ by case.
                                link = submatch.Groups(2).ToString()
                                Exit For
                            End If
                        Next

                        'Process link
                        If link.IndexOf("#") > -1 Then
                            link = link.Substring(0, link.IndexOf("#"))
                        End If

                        If useQuery = False Then
                            If link.IndexOf("?") > -1 Then
                                link = link.Substring(0, link.IndexOf("?"))
                            End If
                        End If

                        ' Script and mail links and empty results are skipped. Links starting with
                        ' "#" are already empty after the fragment trim.
                        If Not link.ToLower.IndexOf("javascript:") > -1 And Not link.ToLower.IndexOf("mailto:") > -1 And Not link.StartsWith("#") And Not link = String.Empty Then
                            If link.IndexOf(";") > -1 Then
                                ' Cuts path parameters after a semicolon, so "a.jsp;sid=1" becomes
                                ' "a.jsp".
                                link = link.Substring(0, link.IndexOf(";"))
                            End If

                            ' Absolute, protocol-relative, query-only and relative links all go
                            ' into the same list unchanged, with no resolution against the page
                            ' address. Duplicates are dropped by exact, case-sensitive string
                            ' comparison.
                            If link.Length > 8 And (link.StartsWith("http://") Or link.StartsWith("https://") Or link.StartsWith("file://") Or link.StartsWith("//") Or link.StartsWith("\\")) Then
                                If Not linkLocal.Contains(link) Then
                                    linkLocal.Add(link)
                                End If
                            ElseIf link.StartsWith("?") Then
                                If Not linkLocal.Contains(link) Then
                                    linkLocal.Add(link)
                                End If
                            Else
                                If Not linkLocal.Contains(link) Then
                                    linkLocal.Add(link)
                                End If
                            End If
                        End If
                    Next

                End If

                ' linkLocal was started afresh above, so it holds this page's links only.
                objurlclass.linkLocal = linkLocal

                ' Runs after the meta pass, so Title is set here, and Description too unless
                ' useMetaTags keeps the meta description.
                If createHtml Then
                    ' setTitle may replace the title with body or heading text; addToTitle then
                    ' appends the keywords found in the stripped page text.
                    objurlclass.Title = setTitle(objurlclass, source)
                    If Not useMeta Then objurlclass.Description = getDescription(source)
                    If addKeywordToTitle AndAlso keyword IsNot Nothing Then
                        objurlclass.Title = addToTitle(objurlclass.Title, StripHtml(source))
                    End If
                End If
            End If

        Catch ex As Exception
            log.write("Exception in parse " & ex.Message, logFileLocation)
        End Try
        Return objurlclass
    End Function

    ''' <summary>
    ''' Joins one snippet per keyword, each followed by "..." and a new line, and stops once the
    ''' trimmed total passes totalChars. Since the title passed on is empty, a keyword absent from
    ''' the text still adds the opening totalChars characters of the page.
    ''' </summary>
    Private Function getDescription(ByVal source As String) As String
        Dim desc As String = ""
        Dim sKeyword As String
        Try
            If keyword IsNot Nothing Then
                For Each sKeyword In keyword
                    If sKeyword IsNot Nothing AndAlso sKeyword <> "" Then
                        desc = desc & setDescription(source, sKeyword, "")
                        If desc <> "" Then
                            desc = desc & "..." & vbNewLine
                            If desc.Trim.Length > totalChars Then
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            log.write("Exception in getting description for url " & uri & "   " & ex.Message, logFileLocation)
        End Try
        Return desc
    End Function

    ''' <summary>
    ''' Appends the keywords found anywhere in the text, case-insensitively, in parentheses without
    ''' a space. Title "Home" with "tea" and "cup" both found becomes "Home(tea,cup)". With none
    ''' found, the title is unchanged.
    ''' </summary>
    Private Function addToTitle(ByVal title As String, ByVal source As String) As String
        Dim foundKeys As String = ""
        For Each skey As String In keyword
            If source.ToLower.IndexOf(skey.ToLower) > -1 Then
                If foundKeys = "" Then
                    foundKeys = foundKeys & skey
                Else
                    foundKeys = foundKeys & "," & skey
                End If
            End If
        Next
        If foundKeys <> "" Then
            foundKeys = "(" & foundKeys & ")"
        End If
        title = title & foundKeys
        Return title
    End Function

    Private Function setTitle(ByVal obj As urlClass, ByVal source As String) As String
        Dim title As String = ""
        ' Body mode uses the first 100 characters of the stripped page, which already has the
        ' script, title and style elements removed.
        If pagetitle = "Body tag's text" Then
            If source IsNot Nothing Then
                Dim s As String = StripHtml(source)
                If s IsNot Nothing Then
                    If s.Length > 100 Then
                        title = s.Substring(0, 100)
                    Else
                        title = s
                    End If
                End If
            End If
        ElseIf pagetitle = "Heading tag's text" Then
            Dim matches As System.Text.RegularExpressions.Match
            Dim pattern As String = _
                "(?<anchor><\s*(h1|h2|h3|h4|h5|h6)" + _
                "\s*(?:(?:\b\w+\b\s*(?:" + _
                "=\s*(?:""[^""]*""" + _
                "|'[^']*'|[^""'<> ]+)\s*)?)*)?\s*>)" + _
                ".*"

            ' The pattern takes the first h1 to h6 opening tag and the rest of its line, since
            ' ".*" stops at a newline. With no heading, Value is empty and so is the title.
            matches = System.Text.RegularExpressions.Regex.Match(source, pattern, RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.ExplicitCapture)
            title = StripHtml(matches.Value)
        Else
            title = obj.Title
        End If
        Return title
    End Function

    ''' <summary>
    ''' Builds one keyDesc per non-empty keyword, pairing the keyword with its snippet from
    ''' setDescription. The title is passed as the fallback when the keyword is absent.
    ''' </summary>
    Private Function getKeyDesclist(ByVal source As String, ByVal title As String) As ArrayList
        Dim list As New ArrayList
        Try
            If keyword IsNot Nothing Then
                For Each sKeyword As String In keyword
                    If sKeyword IsNot Nothing AndAlso sKeyword <> "" Then
                        Dim keydesc As New keyDesc
                        If useMeta = False Then
                            keydesc.desc = setDescription(source, sKeyword, title)
                        Else
                            keydesc.desc = source
                        End If
                        keydesc.key = sKeyword
                        list.Add(keydesc)
                    End If
                Next
            End If
        Catch ex As Exception
            log.write(ex.Message, Globaldata.configFileLocation)
        End Try
        Return list
    End Function

    ''' <summary>
    ''' Produces one htmlTagCount per non-empty keyword, in keyword order.
    ''' </summary>
    Private Function getkeyTags(ByVal source As String, ByVal title As String) As ArrayList
        Dim list As New ArrayList
        Try
            If keyword IsNot Nothing Then
                For Each sKeyword As String In keyword
                    If sKeyword IsNot Nothing AndAlso sKeyword <> "" Then
                        Dim htmlcount As htmlTagCount = recordTags(source, sKeyword, title)
                        list.Add(htmlcount)
                    End If
                Next
            End If
        Catch ex As Exception
            log.write(ex.Message, Globaldata.configFileLocation)
        End Try
        Return list
    End Function

    ''' <summary>
    ''' Counts, for each emphasis, heading and title tag, how many elements contain the keyword
    ''' case-insensitively; each element counts once however often the keyword repeats. Only bare
    ''' tags without attributes match, such as &lt;h1&gt;, and content that spans lines is not
    ''' matched. other counts every occurrence in the stripped text.
    ''' </summary>
    Public Function recordTags(ByVal Html As String, ByVal keyword As String, ByVal title As String) As htmlTagCount
        Dim recdTag As New htmlTagCount
        Dim matches As System.Text.RegularExpressions.MatchCollection
        Try
            recdTag.keyword = keyword

            matches = System.Text.RegularExpressions.Regex.Matches(Html, "(?<=<(b|strong)>).*?(?=</(b|strong)>)", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.ExplicitCapture)
            For i As Integer = 0 To matches.Count - 1
                If matches(i).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    recdTag.bold += 1
                End If
            Next


            matches = System.Text.RegularExpressions.Regex.Matches(Html, "(?<=<I>).*?(?=</I>)", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.ExplicitCapture)
            For i As Integer = 0 To matches.Count - 1
                If matches(i).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    recdTag.italic += 1
                End If
            Next

            matches = System.Text.RegularExpressions.Regex.Matches(Html, "(?<=<title>).*?(?=</title>)", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.ExplicitCapture)
            For i As Integer = 0 To matches.Count - 1
                If matches(i).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    recdTag.title += 1
                End If
            Next

            matches = Regex.Matches(Html, "(?<=<h1>).*?(?=</h1>)", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.ExplicitCapture)
            For i As Integer = 0 To matches.Count - 1
                If matches(i).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    recdTag.h1 += 1
                End If
            Next

            matches = Regex.Matches(Html, "(?<=<h2>).*?(?=</h2>)", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.ExplicitCapture)
            For i As Integer = 0 To matches.Count - 1
                If matches(i).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    recdTag.h2 += 1
                End If
            Next

            matches = Regex.Matches(Html, "(?<=<h3>).*?(?=</h3>)", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.ExplicitCapture)
            For i As Integer = 0 To matches.Count - 1
                If matches(i).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    recdTag.h3 += 1
                End If
            Next

            matches = Regex.Matches(Html, "(?<=<h4>).*?(?=</h4>)", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.ExplicitCapture)
            For i As Integer = 0 To matches.Count - 1
                If matches(i).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    recdTag.h4 += 1
                End If
            Next

            matches = Regex.Matches(Html, "(?<=<h5>).*?(?=</h5>)", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.ExplicitCapture)
            For i As Integer = 0 To matches.Count - 1
                If matches(i).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    recdTag.h5 += 1
                End If
            Next

            matches = Regex.Matches(Html, "(?<=<h6>).*?(?=</h6>)", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.ExplicitCapture)
            For i As Integer = 0 To matches.Count - 1
                If matches(i).Value.ToLower.IndexOf(keyword.ToLower) > -1 Then
                    recdTag.h6 += 1
                End If
            Next

            ' Stripping removes the title element, so title text is not counted again in other.
            Html = StripHtml(Html)

            ' check adds to the shared field other; it is read here and then reset, so the next
            ' keyword starts from zero.
            check(0, keyword, Html)
            recdTag.other = other
            other = 0
            matches = Nothing
        Catch ex As Exception
            log.write(ex.Message, Globaldata.configFileLocation)
        End Try
        Return recdTag
    End Function
    Dim other As Integer = 0
    ''' <summary>
    ''' Counts case-insensitive occurrences of keyword in source into the field other. Searching
    ''' again from one past each hit counts overlaps, so "aa" in "aaa" counts 2. An empty keyword
    ''' would match at every position.
    ''' </summary>
    Private Sub check(ByVal i As Integer, ByVal keyword As String, ByVal source As String)
        Try
            source = source.ToLower
            keyword = keyword.ToLower
            i = source.IndexOf(keyword, i)
            While i > -1
                other = other + 1
                i = source.IndexOf(keyword, i + 1)
            End While
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the sentence of the stripped text that holds the first occurrence of keyword,
    ''' bounded by periods. Without a closing period the snippet is cut at totalChars. When the
    ''' keyword is absent, the title is returned, or else the first totalChars characters.
    ''' </summary>
    Protected Function setDescription(ByVal htmlData As String, ByVal keyword As String, ByVal title As String) As String
        Dim desc As String = ""
        Try
            Dim str As String = StripHtml(htmlData)
            If str Is Nothing Then
                desc = title
                Exit Try
            End If
            Dim j As Integer = str.ToLower.IndexOf(keyword.ToLower)
            If j > -1 Then
                ' When the keyword opens the text, the snippet runs up to the first period, which
                ' is left out.
                If j = 0 Then
                    Dim k As Integer = str.IndexOf(".")
                    If k = -1 Then
                        If str.Trim.Length > totalChars Then
                            k = totalChars
                        Else
                            k = str.Trim.Length
                        End If

                    End If
                    desc = str.Substring(0, k)
                Else
                    ' The sentence start is just after the last period before the match, and the
                    ' end is the next period. With "Intro here. Keyword text. More", j is 12, the
                    ' periods are at 10 and 24, and Substring(11, 13) gives " Keyword text".
                    Dim i_StartDot As Integer = str.LastIndexOf(".", j)
                    Dim i_EndDot As Integer = str.IndexOf(".", j)
                    If i_StartDot = -1 Then
                        i_StartDot = 0
                    Else
                        i_StartDot = i_StartDot + 1
                    End If
                    If i_EndDot = -1 Then
                        ' Without a closing period, the length is totalChars, or whatever remains
                        ' if that would pass the end of the text.
                        If (i_StartDot + totalChars) < str.Length Then
                            i_EndDot = totalChars
                        Else
                            i_EndDot = str.Length - i_StartDot
                        End If
                    Else
                        i_EndDot = i_EndDot - i_StartDot
                    End If
                    desc = str.Substring(i_StartDot, i_EndDot)
                End If
            Else
                If title <> "" Then
                    desc = title
                Else
                    If str.Trim.Length > 0 Then
                        If totalChars < str.Trim.Length Then
                            desc = str.Substring(0, totalChars)
                        Else
                            desc = str
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        Return desc
    End Function

    ''' <summary>
    ''' Turns markup into plain text. Script, title and style elements are removed whole first, so
    ''' their inner text does not survive. Every remaining tag and any stray angle bracket becomes a
    ''' space, and whitespace runs are collapsed to one space. On an exception, the text as far as
    ''' it got is returned.
    ''' </summary>
    Public Function StripHtml(ByVal Html As String) As String
        Dim result As String = ""
        Try
            Dim regexScript As System.Text.RegularExpressions.Regex
            regexScript = _
                New System.Text.RegularExpressions.Regex("<script[^>.]*>[\s\S]*?</script>", RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.ExplicitCapture)
            result = regexScript.Replace(Html, " ")

            Dim regexTitle As System.Text.RegularExpressions.Regex
            regexTitle = _
                New System.Text.RegularExpressions.Regex("<title[^>.]*>[\s\S]*?</title>", RegexOptions.IgnoreCase Or RegexOptions.ExplicitCapture)
            result = regexTitle.Replace(result, " ")


            Dim regexStyle As System.Text.RegularExpressions.Regex
            regexStyle = _
                New System.Text.RegularExpressions.Regex("<style[^>.]*>[\s\S]*?</style>", RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.ExplicitCapture)
            result = regexStyle.Replace(result, " ")

            Dim regEmbedded As System.Text.RegularExpressions.Regex
            ' "(.|\n)+?" lets a tag span lines, which "." alone would not match.
            regEmbedded = New System.Text.RegularExpressions.Regex("<(.|\n)+?>", RegexOptions.IgnoreCase)
            result = regEmbedded.Replace(result, " ")
            result = result.Replace("<", " ")
            result = result.Replace(">", " ")
            ' Only &nbsp; is decoded, and other entities stay as written.
            result = result.Replace("&nbsp;", " ")

            Dim htmlWhitespace As System.Text.RegularExpressions.Regex
            htmlWhitespace = _
                New System.Text.RegularExpressions.Regex("\s+")
            result = htmlWhitespace.Replace(result, " ")

            regEmbedded = Nothing
        Catch ex As Exception
            log.write(ex.Message, Globaldata.configFileLocation)
        End Try
        Return result
    End Function
End Class
