' Shows report files for one site folder. On load the form points Globaldata.configFileLocation at
' the folder passed in its Tag, fills the keyword combo from sitemapconfig.xml, and enables only
' the radio choices that have data behind them. The radio handlers record a mode in type, and
' btnSearch_Click acts on it: it opens sitemap.xml or sitemap.html, or, for a keyword, builds
' Tag\<key>.html from keytag.xml once and opens it. The page builders read the shared key field,
' so key must be set before either of them runs.
Imports System.IO
Imports System.Net
Imports System.Xml

Public Class viewReports
    ''' <summary>
    ''' The chosen keyword; it is used both as the match for the key attribute in the XML files and
    ''' as the report file name.
    ''' </summary>
    Dim key As String
    ''' <summary>
    ''' Mode string ("Xml", "Html" or "Tag") set by the radio handlers and read by btnSearch_Click;
    ''' it stays Nothing until one of them runs.
    ''' </summary>
    Dim type As String


    ''' <summary>
    ''' Handles the Click event of the btnSearch control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click
        Try
            If (cmbKeywords.SelectedIndex > -1) Then
                ' With nothing selected, key keeps whatever value it held before; only the Tag
                ' mode stops here, because it alone needs a keyword.
                key = cmbKeywords.SelectedItem.ToString
            ElseIf (type = "Tag") Then
                Exit Sub
            End If
            ' Runs for every mode. A failed creation is ignored here, but it later makes
            ' createTagPage's write fail silently and Process.Start report the error.
            If (Directory.Exists(Globaldata.configFileLocation + "\Tag") = False) Then
                Try
                    Directory.CreateDirectory(Globaldata.configFileLocation + "\Tag")
                Catch ex As Exception
                End Try
            End If
            If (type = "Search") Then
            ElseIf (type = "Tag") Then
                ' A page is built only when none exists, so an existing page is opened as is even
                ' if keytag.xml has changed since it was written.
                If (File.Exists(Globaldata.configFileLocation + "\Tag\" + key + ".html") = False) Then
                    createTagPage()
                End If
                Try
                    Process.Start(Globaldata.configFileLocation + "\Tag\" + key + ".html")
                Catch ex As Exception
                    MessageBox.Show(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            ElseIf (type = "Xml") Then
                ' Unlike the Html branch, a missing file is reported to the user here.
                If (File.Exists(Globaldata.configFileLocation + "\sitemap.xml") = True) Then
                    Try
                        Process.Start(Globaldata.configFileLocation + "\sitemap.xml")
                    Catch ex As Exception
                        MessageBox.Show(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                Else
                    MessageBox.Show(Me, "File not found at " + Globaldata.configFileLocation + "\sitemap.xml", "File not found", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            ElseIf (type = "Html") Then
                ' A missing sitemap.html gives no message; Load already disables this choice when
                ' the file is absent at load time.
                If (File.Exists(Globaldata.configFileLocation + "\sitemap.html") = True) Then
                    Try
                        Process.Start(Globaldata.configFileLocation + "\sitemap.html")
                    Catch ex As Exception
                        MessageBox.Show(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Exception in show", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub createSearchPage()
        Dim data As String
        Dim xmlDoc As XmlDocument
        Dim child As XmlNode
        Dim xmlNode As XmlNode
        Dim sSize As String
        Try
            data = "<html><head><title>Webmaster</title></head><body>"
            xmlDoc = New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(Globaldata.configFileLocation + "\keysearch.xml")
            child = Nothing
            ' The first keyword element whose key attribute equals key exactly (case-sensitive) is
            ' used; elements without the attribute are skipped.
            For Each keywordNode As XmlNode In xmlDoc.SelectNodes("root/keyword")
                If (keywordNode.Attributes("key") IsNot Nothing AndAlso keywordNode.Attributes("key").Value = key) Then
                    child = keywordNode
                    Exit For
                End If
            Next
            If ((Not child Is Nothing) AndAlso child.HasChildNodes) Then
                For Each xmlNode In child.ChildNodes
                    ' The size is taken as bytes and shown in kb. CInt rounds half to even, so
                    ' 2560 gives 2.5 and becomes 2, while 3584 gives 3.5 and becomes 4.
                    If (xmlNode("size").InnerText <> "" And IsNumeric(xmlNode("size").InnerText)) Then
                        sSize = CInt((CDbl(xmlNode("size").InnerText) / 1024)).ToString
                    Else
                        sSize = ""
                    End If
                    ' A result element that lacks url, title or description makes the indexer
                    ' return Nothing, and the exception that follows ends the method in the empty
                    ' Catch without writing a file.
                    data += "<br><p><a href='" + WebUtility.HtmlEncode(xmlNode("url").InnerText) + "'>" + WebUtility.HtmlEncode(xmlNode("title").InnerText) + "</a>"
                    data += "<br>" + WebUtility.HtmlEncode(xmlNode("description").InnerText) + "..."
                    data += "<br>" + WebUtility.HtmlEncode(xmlNode("url").InnerText) + "      " + sSize + "kb</p>"
                Next
            End If
            data = data + "</body></html>"
            If (File.Exists(Globaldata.configFileLocation + "\Search\" + key + ".html") = True) Then
                File.Delete(Globaldata.configFileLocation + "\Search\" + key + ".html")
            End If
            Dim sw As StreamWriter
            ' FileMode.Create truncates any file that survived the delete above.
            sw = New StreamWriter(File.Open(Globaldata.configFileLocation + "\Search\" + key + ".html", FileMode.Create))
            sw.Write(data)
            sw.Close()
            sw.Dispose()
            sw = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub createTagPage()
        Dim data As String
        Dim xmlDoc As XmlDocument
        Dim child As XmlNode
        Dim xmlNode As XmlNode
        Try
            ' The keyword is HTML-encoded wherever it appears in the page, but it goes into the
            ' file path unchanged.
            data = "<html>" & vbCrLf & "<head>" & vbCrLf & "<title>" + WebUtility.HtmlEncode(key) + "</title>" & vbCrLf & "</head>" & vbCrLf
            data = data + "<body>" & vbCrLf & "<table border='1'>" & vbCrLf
            ' The colspan of 12 matches the twelve columns written by the header row and by each
            ' data row below.
            data = data + "<tr><td colspan='12' align='center'><font style='font-size:13.0pt;'><b>" + WebUtility.HtmlEncode(key) + "</b></font></td></tr>" + vbCrLf
            data = data + "<tr><td align='center'><b>Website URL</b></td><td><b>Title</b></td><td><b>Bold</b></td><td><b>Italic</b></td><td><b>H1</b></td><td><b>H2</b></td><td><b>H3</b></td><td><b>H4</b></td><td><b>H5</b></td><td><b>H6</b></td><td><b>Total</b></td><td><b>PageSize</b></td></tr>" & vbCrLf
            xmlDoc = New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(Globaldata.configFileLocation + "\keytag.xml")
            child = Nothing
            For Each keywordNode As XmlNode In xmlDoc.SelectNodes("root/keyword")
                If (keywordNode.Attributes("key") IsNot Nothing AndAlso keywordNode.Attributes("key").Value = key) Then
                    child = keywordNode
                    Exit For
                End If
            Next
            If ((Not child Is Nothing) AndAlso child.HasChildNodes) Then
                For Each xmlNode In child.ChildNodes
                    ' Each child element of the matched keyword becomes one row, read in document
                    ' order. Its "other" element fills the Total column. If any of the twelve
                    ' named elements is missing, the exception is swallowed and no page is
                    ' written.
                    data = data + "<tr><td>" + WebUtility.HtmlEncode(xmlNode("loc").InnerText) + "</td><td>" + WebUtility.HtmlEncode(xmlNode("title").InnerText) + "</td><td>" + WebUtility.HtmlEncode(xmlNode("bold").InnerText) + "</td><td>" + WebUtility.HtmlEncode(xmlNode("italic").InnerText) + "</td><td>" + WebUtility.HtmlEncode(xmlNode("H1").InnerText) + "</td><td>" + WebUtility.HtmlEncode(xmlNode("H2").InnerText) + "</td><td>" + WebUtility.HtmlEncode(xmlNode("H3").InnerText) + "</td><td>" + WebUtility.HtmlEncode(xmlNode("H4").InnerText) + "</td><td>" + WebUtility.HtmlEncode(xmlNode("H5").InnerText) + "</td><td>" + WebUtility.HtmlEncode(xmlNode("H6").InnerText) + "</td><td>" + WebUtility.HtmlEncode(xmlNode("other").InnerText) + "</td><td>" + WebUtility.HtmlEncode(xmlNode("pagesize").InnerText) + "</td></tr>" & vbCrLf
                Next
            End If
            ' Any exception up to this point skips the write, so a previously deleted page stays
            ' absent and btnSearch_Click then reports the failed Process.Start.
            data = data + "</table>" & vbCrLf + "<p>[Note:-Total shows the total occurrence of SEO keyword in <b>body</b> tag.] </p>" & vbCrLf + "</body>" & vbCrLf + "</html>"


            If (File.Exists(Globaldata.configFileLocation + "\Tag\" + key + ".html") = True) Then
                File.Delete(Globaldata.configFileLocation + "\Tag\" + key + ".html")
            End If
            Dim sw As StreamWriter
            sw = New StreamWriter(File.Open((Globaldata.configFileLocation + "\Tag\" + key + ".html"), FileMode.Create))
            sw.Write(data)
            sw.Close()
            sw.Dispose()
            sw = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when this button is unchecked, so it sets type and hides the group
    ''' on both transitions.
    ''' </summary>
    Private Sub rbtnSitemap_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbtnSitemap.CheckedChanged
        grpSearch.Visible = False
        type = "Xml"
    End Sub

    Private Sub viewReports_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Load pointed this at the project's folder; the program's own files are beside the exe.
        Globaldata.configFileLocation = Application.StartupPath
    End Sub


    Private Sub viewReports_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            ' The caller must set Tag to the site folder before the form loads. If Tag is Nothing,
            ' the exception lands in the Catch below and the rest of the setup is skipped.
            Globaldata.configFileLocation = Me.Tag.ToString
            ' Takes the last path segment, so "C:\Sites\example" gives "example"; a path ending in
            ' a backslash gives an empty name.
            Dim siteName As String = Globaldata.configFileLocation.Substring(Globaldata.configFileLocation.LastIndexOf("\") + 1)
            Me.Text = Me.Text + "      " + siteName
            If Not File.Exists(Globaldata.configFileLocation + "\sitemap.html") Then
                rbtnHtmlSitemap.Enabled = False
            End If
            grpSearch.Visible = False
            If (fillCombo() = False) Then
                rbtnTag.Enabled = False
            Else
                ' fillCombo returns True only after at least one non-empty item has been added, so
                ' index 0 exists here.
                cmbKeywords.SelectedIndex = 0
            End If
            ' Setting Checked raises CheckedChanged when the value changes, and that handler sets
            ' type to "Xml" and hides the keyword group.
            rbtnSitemap.Checked = True
        Catch ex As Exception
            MessageBox.Show("Exception in view data " + ex.Message, "View Sitemap Data", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' This handles Click rather than CheckedChanged. The sibling radio buttons' CheckedChanged
    ''' handlers run when they are unchecked and reset type and the group's visibility; WinForms
    ''' raises Click after the check state changes, so these values are the ones left.
    ''' </summary>
    Private Sub rbtnTag_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rbtnTag.Click
        grpSearch.Visible = True
        type = "Tag"
    End Sub

    Private Function fillCombo() As Boolean
        Dim keywordFound As Boolean = False
        Try
            If File.Exists(Globaldata.configFileLocation + "\sitemapconfig.xml") Then
                Dim xmlDoc As New XmlDocument
                xmlDoc.XmlResolver = Nothing
                xmlDoc.Load(Globaldata.configFileLocation + "\sitemapconfig.xml")
                Dim root As XmlElement = xmlDoc.DocumentElement
                If (root.HasChildNodes) Then
                    ' The value attribute is compared case-sensitively, so "true" leaves the combo
                    ' empty. A missing htmlsitemap element throws, and the Catch shows the message
                    ' and returns False.
                    If (root("htmlsitemap").Attributes("value").Value = "True") Then
                        Dim keywords As String = root("htmlsitemap")("keywords").InnerText
                        ' Requires at least one character other than a comma: ",,," adds nothing,
                        ' while "a,,b" adds "a" and "b". Spaces are not trimmed, so "a, b" adds "
                        ' b" with its leading space.
                        If (keywords.Replace(",", "") <> "") Then
                            keywordFound = True
                            For Each key As String In keywords.Split(","c)
                                If key <> "" Then
                                    cmbKeywords.Items.Add(key)
                                End If
                            Next
                        End If
                    End If
                End If
                xmlDoc = Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SEO keywords not found")
        End Try
        Return keywordFound
    End Function

    Private Sub rbtnHtmlSitemap_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbtnHtmlSitemap.CheckedChanged
        grpSearch.Visible = False
        type = "Html"
    End Sub
End Class
