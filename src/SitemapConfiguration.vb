Imports System.IO
Imports System.Xml

''' <summary>
''' The project settings window. For New sitemap it starts from defaultSitemapSettings.xml, and
''' Start creates the project folder in the working folder and opens crawler. For Change existing
''' the caller sets Tag to a project's sitemapconfig.xml: the window is filled from that file with
''' the title fixed, and Start rewrites it and opens oldcrawler.
''' </summary>
Public Class SitemapConfiguration

    ''' <summary>
    ''' The combo boxes get index 0 before anything is loaded, so a missing file or a failed read
    ''' still leaves a valid selection. The shared ignore list loads before loadConfiguration, so
    ''' the project's own words are merged into it without duplicates.
    ''' </summary>
    Private Sub SitemapConfiguration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmbLocal.SelectedIndex = 0
        cmbPageTitle.SelectedIndex = 0
        udFrequency.SelectedIndex = 0
        loadIgnoreList()
        Try
            ' A Tag means Change existing and holds the path of the chosen sitemapconfig.xml.
            ' Without a Tag and without defaultSitemapSettings.xml, the controls keep their
            ' designer values.
            If Tag IsNot Nothing Then
                loadConfiguration(Tag.ToString)
            ElseIf File.Exists(Application.StartupPath & "\defaultSitemapSettings.xml") Then
                Dim doc As New XmlDocument
                doc.Load(Application.StartupPath & "\defaultSitemapSettings.xml")
                Dim root As XmlNode = doc.DocumentElement
                ' The defaults file uses its own element names (robots, nofollow, lastmod) rather
                ' than the project file's names (obeyRobots, obeyNoFollow, sitemap/date), so each
                ' reader passes its values in by position.
                setSitemapSettings(root("lastmod").InnerText, root("freq").InnerText, root("priority").InnerText, root("timeout").InnerText, root("maxlinks").InnerText, root("external").InnerText, root("robots").InnerText, root("nofollow").InnerText, root("querystring").InnerText)
            End If
        Catch ex As Exception
            ' A missing element makes InnerText fail on Nothing. The window still opens, showing
            ' whatever was set before the failure.
            log.write(ex.Message, configFileLocation)
        End Try
    End Sub

    ''' <summary>
    ''' The settings that the default settings and a project's sitemapconfig.xml share. The date
    ''' reads year-month-day, as generalSettings saves it.
    ''' </summary>
    Private Sub setSitemapSettings(ByVal strDate As String, ByVal freq As String, ByVal priority As String, ByVal timeout As String, ByVal maxlinks As String, ByVal external As String, ByVal robots As String, ByVal nofollow As String, ByVal query As String)
        ' A value such as yyyy-MM-dd splits into three parts, which are converted implicitly to
        ' Integer for the DateTime constructor. Any other separator or order throws, and Load's
        ' Try catches it.
        Dim parts As String() = strDate.Split("-"c)
        dtUpdated.Value = New DateTime(parts(0), parts(1), parts(2))
        ' IndexOf gives -1 for a frequency that is not among the items, and Math.Max turns that
        ' into 0, so the first item is selected instead of raising.
        udFrequency.SelectedIndex = Math.Max(0, udFrequency.Items.IndexOf(freq))
        ' CDec parses using the current culture. A value outside the control's Minimum to Maximum
        ' range throws ArgumentOutOfRangeException.
        udPriority.Value = CDec(priority)
        udTimeOut.Value = CDec(timeout)
        udMaxLink.Value = CDec(maxlinks)
        ' CBool reads back the True and False strings that saveConfiguration writes.
        chkIncludeExtLinks.Checked = CBool(external)
        chkObeyRobots.Checked = CBool(robots)
        chkNoFollow.Checked = CBool(nofollow)
        chkQueryString.Checked = CBool(query)
    End Sub

    ''' <summary>
    ''' Reads the names that resumeCrawler.loadConfiguration reads.
    ''' </summary>
    Private Sub loadConfiguration(ByVal file As String)
        Dim doc As New XmlDocument
        ' With no resolver, loading the chosen file resolves no external DTDs or entities.
        doc.XmlResolver = Nothing
        doc.Load(file)
        Dim root As XmlNode = doc.DocumentElement
        txtTitle.Text = root("title").InnerText
        ' For a new project, btnStart named the project folder after the title, so the title stays
        ' fixed here.
        txtTitle.ReadOnly = True
        txtUrl.Text = root("url").InnerText
        ' ComboBox leaves its current selection when the value is not in its items, so an unknown
        ' value keeps the index 0 set in Load.
        cmbLocal.SelectedItem = root("Islocal").InnerText
        txtDomain.Text = root("domain").InnerText
        setSitemapSettings(root("sitemap")("date").InnerText, root("sitemap")("freq").InnerText, root("sitemap")("priority").InnerText, root("timeout").InnerText, root("maxlinks").InnerText, root("external").InnerText, root("obeyRobots").InnerText, root("obeyNoFollow").InnerText, root("querystring").InnerText)
        ' For example, " a, b,,a" adds a and b once each. Empty pieces are skipped, and so are
        ' words already read from ignoresites.xml.
        For Each word As String In root("IgnoreWordsInLinks").InnerText.Split(","c)
            If word.Trim.Length > 0 AndAlso Not lstIgnoreLinks.Items.Contains(word.Trim) Then
                lstIgnoreLinks.Items.Add(word.Trim)
            End If
        Next
        txtIgnoreExt.Text = root("IgnoreLinkshavingExt").InnerText
        Dim html As XmlNode = root("htmlsitemap")
        ' For htmlsitemap and upload, the on/off flag is the value attribute rather than a child
        ' element, matching the SetAttribute calls in saveConfiguration.
        chkHtmlSitemap.Checked = CBool(html.Attributes("value").Value)
        txtKeywords.Text = html("keywords").InnerText
        udColumns.Value = CDec(html("TotalCol").InnerText)
        udChars.Value = CDec(html("TotalChar").InnerText)
        cmbPageTitle.SelectedItem = html("InPageTitle").InnerText
        chkAddKeys.Checked = CBool(html("AddKeystoTitle").InnerText)
        chkUseMeta.Checked = CBool(html("useMeta").InnerText)
        Dim upload As XmlNode = root("upload")
        chkUpload.Checked = CBool(upload.Attributes("value").Value)
        txtHost.Text = upload("Host").InnerText
        txtUser.Text = upload("UserId").InnerText
        txtPassword.Text = upload("Password").InnerText
        txtPort.Text = upload("Port").InnerText
        chkPing.Checked = CBool(root("autoping").InnerText)
    End Sub

    ''' <summary>
    ''' The entries of ignoresites.xml, which IgnoreSite adds and edits.
    ''' </summary>
    Private Sub loadIgnoreList()
        Try
            ' Without the file the list starts empty. The inner text of each child element is
            ' added, whatever the element's name.
            If File.Exists(configFileLocation & "\ignoresites.xml") Then
                Dim doc As New XmlDocument
                doc.Load(configFileLocation & "\ignoresites.xml")
                For Each node As XmlNode In doc.DocumentElement.ChildNodes
                    lstIgnoreLinks.Items.Add(node.InnerText)
                Next
            End If
        Catch ex As Exception
            log.write(ex.Message, configFileLocation)
        End Try
    End Sub

    Private Sub btnAddIgnore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddIgnore.Click
        Dim dlg As New IgnoreSite
        ' The Tag tells IgnoreSite which mode it is in. For Edit, the current entry follows the
        ' semicolon.
        dlg.Tag = "New"
        ' An empty answer, or one already in the list, is dropped.
        If dlg.ShowDialog(Me) = DialogResult.OK AndAlso dlg.SiteUrl <> "" AndAlso Not lstIgnoreLinks.Items.Contains(dlg.SiteUrl) Then
            lstIgnoreLinks.Items.Add(dlg.SiteUrl)
        End If
    End Sub

    Private Sub btnEditIgnore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditIgnore.Click
        If lstIgnoreLinks.SelectedIndex > -1 Then
            Dim dlg As New IgnoreSite
            dlg.Tag = "Edit;" & lstIgnoreLinks.SelectedItem
            If dlg.ShowDialog(Me) = DialogResult.OK AndAlso dlg.SiteUrl <> "" Then
                ' Replacing the item in place keeps its position in the list.
                lstIgnoreLinks.Items(lstIgnoreLinks.SelectedIndex) = dlg.SiteUrl
            End If
        End If
    End Sub

    Private Function ignoreWords() As String
        Dim words As New List(Of String)
        For Each word As Object In lstIgnoreLinks.Items
            words.Add(word.ToString)
        Next
        ' For example, entries a and b become "a,b", the form that loadConfiguration splits on
        ' commas.
        Return String.Join(",", words.ToArray)
    End Function

    Private Sub addNode(ByVal parent As XmlNode, ByVal name As String, ByVal text As String)
        ' AppendChild returns the new element, so InnerText is set on it. Booleans and decimals
        ' passed as text become strings such as "True", and decimals use the current culture.
        parent.AppendChild(parent.OwnerDocument.CreateElement(name)).InnerText = text
    End Sub

    ''' <summary>
    ''' Writes the names that resumeCrawler.loadConfiguration and viewReports.fillCombo read, with
    ''' booleans as True or False.
    ''' </summary>
    Private Sub saveConfiguration(ByVal file As String)
        Dim doc As New XmlDocument
        doc.AppendChild(doc.CreateXmlDeclaration("1.0", "", ""))
        Dim root As XmlNode = doc.AppendChild(doc.CreateElement("root"))
        addNode(root, "title", txtTitle.Text.Trim)
        addNode(root, "url", txtUrl.Text.Trim)
        addNode(root, "Islocal", cmbLocal.SelectedItem)
        addNode(root, "domain", txtDomain.Text.Trim)
        addNode(root, "obeyRobots", chkObeyRobots.Checked)
        addNode(root, "obeyNoFollow", chkNoFollow.Checked)
        addNode(root, "IgnoreWordsInLinks", ignoreWords())
        addNode(root, "IgnoreLinkshavingExt", txtIgnoreExt.Text.Trim)
        addNode(root, "querystring", chkQueryString.Checked)
        addNode(root, "external", chkIncludeExtLinks.Checked)
        addNode(root, "timeout", udTimeOut.Value)
        ' Date, freq and priority go under sitemap, while maxlinks stays on root. Readers look
        ' elements up by name, so the order of siblings does not matter.
        Dim sitemap As XmlNode = root.AppendChild(doc.CreateElement("sitemap"))
        addNode(sitemap, "date", dtUpdated.Value.ToString("yyyy-MM-dd"))
        addNode(sitemap, "freq", udFrequency.SelectedItem)
        addNode(sitemap, "priority", udPriority.Value.ToString)
        addNode(root, "maxlinks", udMaxLink.Value)
        Dim html As XmlElement = root.AppendChild(doc.CreateElement("htmlsitemap"))
        html.SetAttribute("value", chkHtmlSitemap.Checked)
        addNode(html, "keywords", txtKeywords.Text.Trim)
        addNode(html, "TotalCol", udColumns.Value)
        addNode(html, "TotalChar", udChars.Value)
        addNode(html, "InPageTitle", cmbPageTitle.SelectedItem)
        addNode(html, "AddKeystoTitle", chkAddKeys.Checked)
        addNode(html, "useMeta", chkUseMeta.Checked)
        Dim upload As XmlElement = root.AppendChild(doc.CreateElement("upload"))
        upload.SetAttribute("value", chkUpload.Checked)
        addNode(upload, "Host", txtHost.Text.Trim)
        addNode(upload, "UserId", txtUser.Text.Trim)
        ' The password alone is not trimmed, so any spaces around it are kept.
        addNode(upload, "Password", txtPassword.Text)
        addNode(upload, "Port", txtPort.Text.Trim)
        addNode(root, "autoping", chkPing.Checked)
        ' For Change existing this overwrites the file that was chosen.
        doc.Save(file)
    End Sub

    ''' <summary>
    ''' The folder set in Tools > Default settings, or an empty string.
    ''' </summary>
    Public Shared Function workingFolder() As String
        ' A missing file, malformed XML or a missing element all give an empty string, which
        ' btnStart treats as no working folder.
        Try
            Dim doc As New XmlDocument
            doc.Load(Application.StartupPath & "\workingfolder.xml")
            Return doc.DocumentElement("workingfolder").InnerText.Trim
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Dim startUri As Uri = Nothing
        If txtTitle.Text.Trim.Length = 0 OrElse Not Uri.TryCreate(txtUrl.Text.Trim, UriKind.Absolute, startUri) OrElse (startUri.Scheme <> Uri.UriSchemeHttp AndAlso startUri.Scheme <> Uri.UriSchemeHttps) Then
            MessageBox.Show(Me, "Please enter a project title and an http or https starting URL", "Check settings", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' This limit is shared with every crawl that is running. The count goes up below, once the
        ' crawl window is created.
        If currentThreadCount >= maxThreadCount Then
            MessageBox.Show(Me, "At most " & maxThreadCount & " processes can run at once", "Check processes", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim folder As String
        If Tag Is Nothing Then
            Dim working As String = workingFolder()
            If working = "" Then
                MessageBox.Show(Me, "Please set the working folder in Tools > Default settings", "Check directory", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' For example, working folder C:\work and title Shop give C:\work\Shop. An existing
            ' folder means the project name is taken.
            folder = working & "\" & txtTitle.Text.Trim
            If Directory.Exists(folder) Then
                MessageBox.Show(Me, "The project " & txtTitle.Text.Trim & " exists already", "Check title", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            Directory.CreateDirectory(folder)
        Else
            ' An existing project keeps the folder of its sitemapconfig.xml, whatever the title
            ' says.
            folder = Path.GetDirectoryName(Tag.ToString)
        End If
        ' The settings are written before the crawl starts, so the file in the folder matches what
        ' the crawl was given.
        saveConfiguration(folder & "\sitemapconfig.xml")

        ' crawler and oldcrawler take the same settings in the same order.
        Dim settings As Object() = {chkHtmlSitemap.Checked, chkUpload.Checked, folder, txtTitle.Text.Trim, txtUrl.Text.Trim, cmbLocal.SelectedItem = "Yes", txtDomain.Text.Trim, CInt(udTimeOut.Value), CInt(udMaxLink.Value), chkIncludeExtLinks.Checked, chkObeyRobots.Checked, chkNoFollow.Checked, udFrequency.SelectedItem.ToString, udPriority.Value.ToString, dtUpdated.Value.ToString("yyyy-MM-dd"), ignoreWords(), txtIgnoreExt.Text.Trim, txtHost.Text.Trim, txtUser.Text.Trim, txtPassword.Text, txtPort.Text.Trim, txtKeywords.Text.Trim, CInt(udColumns.Value), CInt(udChars.Value), cmbPageTitle.SelectedItem.ToString, chkAddKeys.Checked, chkQueryString.Checked, chkUseMeta.Checked, chkPing.Checked}
        ' Activator matches a constructor to these 29 arguments at run time, so a change in count,
        ' order or type in either form's constructor throws MissingMethodException here rather
        ' than failing to compile.
        Dim crawl As Form = Activator.CreateInstance(If(Tag Is Nothing, GetType(crawler), GetType(oldcrawler)), settings)
        crawl.Tag = txtUrl.Text.Trim
        ' Main is the default instance of the main window.
        crawl.MdiParent = Main
        currentThreadCount += 1
        ' The menus are locked before Show, so nothing can be opened while the crawl window
        ' starts.
        Main.lockCrawlMenus()
        crawl.Show()
        ' Closing raises FormClosed, where Main clears the flag it set when it opened this window.
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
End Class
