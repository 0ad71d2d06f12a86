Imports System.Reflection

''' <summary>
''' New sitemap: the settings window writes sitemapconfig.xml and opens a crawler with the same
''' settings. The working folder is set in workingfolder.xml where the program keeps it.
''' </summary>
Partial Public Class SitemapConfigurationTests
    Implements IDisposable

    ''' <summary>
    ''' The program reads its working folder from this file in its startup folder. The constructor
    ''' points it at this instance's folder.
    ''' </summary>
    Private ReadOnly folderFile As String = Path.Combine(Application.StartupPath, "workingfolder.xml")
    Private ReadOnly working As String = Path.Combine(Path.GetTempPath(), "working-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test gets a fresh working folder and a
    ''' rewritten workingfolder.xml.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(working)
        File.WriteAllText(folderFile, "<?xml version=""1.0""?><root><workingfolder>" & working & "</workingfolder></root>")
    End Sub

    ''' <summary>
    ''' Reads a non-public instance field by name. GetField searches only the runtime type's own
    ''' private fields, and an unknown name returns Nothing, so GetValue then throws
    ''' NullReferenceException.
    ''' </summary>
    Friend Shared Function field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    ''' <summary>
    ''' Calls a non-public instance method by name, so an overloaded name throws
    ''' AmbiguousMatchException. An exception inside the method arrives wrapped in
    ''' TargetInvocationException. The other test classes use this helper as well.
    ''' </summary>
    Friend Shared Sub invoke(ByVal target As Object, ByVal name As String, ByVal ParamArray args As Object())
        target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Sub

    ''' <summary>
    ''' Fills the window as a user would and presses Start. Returns the crawler window it opens.
    ''' </summary>
    Friend Shared Function startProject(ByVal title As String, ByVal url As String, ByVal maxlinks As Integer, Optional ByVal htmlSitemap As Boolean = True, Optional ByVal useMeta As Boolean = False) As crawler
        Using config As New SitemapConfiguration
            config.Show()
            config.txtTitle.Text = title
            config.txtUrl.Text = url
            ' "No" is expected to be saved as islocal False.
            config.cmbLocal.SelectedItem = "No"
            config.txtDomain.Text = "example.org"
            config.chkObeyRobots.Checked = True
            config.chkQueryString.Checked = True
            config.udTimeOut.Value = 7
            config.udMaxLink.Value = maxlinks
            config.dtUpdated.Value = New DateTime(2026, 3, 4)
            config.udFrequency.SelectedItem = "Weekly"
            config.udPriority.Value = 0.8D
            ' The ignore entry and extension are saved as the text nodes ">private<" and ">.pdf<",
            ' which the resume test edits directly.
            config.lstIgnoreLinks.Items.Add("private")
            config.txtIgnoreExt.Text = ".pdf"
            config.chkHtmlSitemap.Checked = htmlSitemap
            config.txtKeywords.Text = "seo,web"
            config.udChars.Value = 80
            config.cmbPageTitle.SelectedItem = "Heading tag's text"
            config.chkUseMeta.Checked = useMeta
            config.chkUpload.Checked = True
            config.txtHost.Text = "ftp://127.0.0.1:2121"
            config.txtUser.Text = "user"
            config.txtPassword.Text = "secret"
            config.txtPort.Text = "2121"
            config.btnStart.PerformClick()
        End Using
        ' Single throws unless exactly one crawler child is open. Tests therefore close each
        ' crawler before they start another project.
        Return Global.AldaNia.My.MyProject.Forms.Main.MdiChildren.OfType(Of crawler)().Single()
    End Function

    <Fact>
    Public Sub StartWritesWhatResumeCrawlerReads()
        Dim crawl As crawler = startProject("shop", "http://127.0.0.1:1/index.html", 25)
        Dim folder As String = working & "\shop"
        ' The project folder is the working folder plus the title, joined with a backslash.
        Assert.Equal(folder, field(crawl, "configfilelocation"))
        ' An ignore list that repeats an entry is read as the list without the repeat.
        Dim config As String = folder & "\sitemapconfig.xml"
        ' Doubles each ignore entry inside the saved file. The reader is expected to keep one
        ' Hashtable key per distinct entry.
        File.WriteAllText(config, File.ReadAllText(config).Replace(">private<", ">private,private<").Replace(">.pdf<", ">.pdf,.pdf<"))
        Using reader As New resumeCrawler
            reader.Tag = folder
            reader.Show()
            Dim expected As New Dictionary(Of String, Object) From {
                {"projecttitle", "shop"}, {"baseUri", "http://127.0.0.1:1/index.html"}, {"islocal", False},
                {"domainname", "example.org"}, {"robots", True}, {"nofollow", False}, {"useQuery", True},
                {"includeExternal", False}, {"timeOut", 7}, {"modDate", "2026-03-04"}, {"freq", "Weekly"},
                {"linkPriority", "0.8"}, {"totalLinksToCrawl", 25}, {"ishtmlsitemap", True},
                {"htmlkeywords", "seo,web"}, {"totalChars", 80}, {"PageTitle", "Heading tag's text"},
                {"useKeysWithTitle", False}, {"useMeta", False}, {"isftpupload", True},
                {"strhost", "ftp://127.0.0.1:2121"}, {"struser", "user"}, {"strpassword", "secret"},
                {"strport", "2121"}, {"autoPing", False}}
            ' Comparing "key=value" strings makes a failure name the setting. Both sides go
            ' through ToString, so the number 7 and the text "7" compare as equal.
            For Each setting In expected
                Assert.Equal(setting.Key & "=" & setting.Value.ToString, setting.Key & "=" & field(reader, setting.Key).ToString)
            Next
            Assert.Equal(New Object() {"private"}, CType(field(reader, "hstblUnwantedLink"), Hashtable).Keys.Cast(Of Object).ToArray())
            Assert.Equal(New Object() {".pdf"}, CType(field(reader, "hstblUnwantedLinkExt"), Hashtable).Keys.Cast(Of Object).ToArray())
        End Using
        ' Closing the crawler leaves no crawler child behind for the next startProject.
        crawl.Close()
    End Sub

    <Fact>
    Public Sub CrawlStopsAtMaxLinks()
        ' A chain p1 to p5, each page linking to the next. With Max. links at 3, only p1, p2 and
        ' p3 are expected, in crawl order.
        Dim pages As New Dictionary(Of String, String)
        For i As Integer = 1 To 5
            pages.Add("/p" & i & ".html", "<html><title>Page " & i & "</title><a href=""p" & (i + 1) & ".html"">next</a></html>")
        Next
        Using site As New TestSite(pages)
            Dim crawl As crawler = startProject("max", site.Root & "p1.html", 3)
            invoke(crawl, "createSitemap")
            ' The crawl is run on the test thread, and the sitemap file is read right after it.
            invoke(crawl, "startCrawlLink")
            Dim doc As New XmlDocument
            doc.Load(working & "/max/sitemap.xml")
            Dim locs As New List(Of String)
            For Each loc As XmlNode In doc.SelectNodes("//loc")
                locs.Add(loc.InnerText)
            Next
            Assert.Equal(New String() {site.Root & "p1.html", site.Root & "p2.html", site.Root & "p3.html"}, locs.ToArray())
            crawl.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A robots.txt with CR LF line ends that names this agent first, has an empty Disallow and
    ''' repeats a path in another block; and a link whose query joins two parameters with an
    ''' ampersand. New sitemap, Change existing and Resume each crawl the site.
    ''' </summary>
    <Theory>
    <InlineData("New sitemap")>
    <InlineData("Change existing")>
    <InlineData("Resume")>
    Public Sub RobotsRulesApplyAndSitemapLocsAreTheAddresses(ByVal job As String)
        ' secret.html is disallowed only in the "*" block. private.html matches a Disallow line
        ' and also the "private" ignore entry that startProject adds. Both are expected to be left
        ' out.
        Dim pages As New Dictionary(Of String, String) From {
            {"/", "<html><title>Home</title><a href=""a.html?x=1&y=2"">A</a><a href=""private.html"">P</a><a href=""secret.html"">S</a></html>"},
            {"/a.html", "<html><title>A</title></html>"}, {"/private.html", "<html></html>"}, {"/secret.html", "<html></html>"},
            {"/robots.txt", "User-agent: Mozilla/6.0 (MSIE 6.0; Windows NT 5.1)" & vbCrLf & "Disallow:" & vbCrLf & "Disallow: /private" & vbCrLf & vbCrLf &
                "User-agent: *" & vbCrLf & "Disallow: /private" & vbCrLf & "Disallow: /secret" & vbCrLf}}
        Using site As New TestSite(pages)
            Dim made As crawler = startProject("robots", site.Root, 25)
            ' Declared as Object so the same late-bound calls work on crawler, oldcrawler and
            ' resumeCrawler alike.
            Dim crawl As Object = made
            If job = "Change existing" Then
                Using config As New SitemapConfiguration
                    ' A Tag holding the config path opens the window in Change existing mode, as
                    ' in the fill test below. Start then opens an oldcrawler.
                    config.Tag = working & "\robots\sitemapconfig.xml"
                    config.Show()
                    config.btnStart.PerformClick()
                End Using
                crawl = Global.AldaNia.My.MyProject.Forms.Main.MdiChildren.OfType(Of oldcrawler)().Single()
            ElseIf job = "Resume" Then
                ' With the project folder as Tag, the resume window reads that project's settings,
                ' as in the read test above.
                crawl = New resumeCrawler
                crawl.Tag = working & "\robots"
                crawl.Show()
            End If
            invoke(crawl, "createSitemap")
            crawl.createHtmlSitemap()
            If job = "Resume" Then invoke(crawl, "oldUrlset")
            invoke(crawl, "startCrawlLink")
            ' InnerText decodes entities, so the expected loc shows a plain ampersand whatever
            ' escaping the file uses.
            Assert.Equal(New String() {site.Root, site.Root & "a.html?x=1&y=2"}, locs("robots"))
            crawl.Close()
            ' Change existing and Resume open a second window, so the crawler from startProject is
            ' closed as well.
            made.Close()
        End Using
    End Sub

    <Fact>
    Public Sub HtmlSitemapDescriptionsTakeCharactersOfDescription()
        ' 13 + 40 × 5 + 39 = 252 characters, far more than the 80 characters that startProject
        ' sets.
        Dim text As String = "Our seo page " & String.Join(" ", Enumerable.Repeat("words", 40))
        Dim pages As New Dictionary(Of String, String) From {{"/p1.html", "<html><title>One</title><body>" & text & "</body></html>"}}
        Using site As New TestSite(pages)
            Dim crawl As crawler = startProject("chars", site.Root & "p1.html", 25)
            invoke(crawl, "createSitemap")
            invoke(crawl, "startCrawlLink")
            Dim html As String = File.ReadAllText(working & "/chars/sitemap.html")
            ' If the regex does not match, Groups(1) is empty. StartsWith then passes, but InRange
            ' fails.
            Dim description As String = System.Text.RegularExpressions.Regex.Match(html, "<td>(Our seo[^<]*)\.\.\.</td>").Groups(1).Value
            Assert.StartsWith(description.Trim(), text)
            ' The cut is expected to land at 78 to 80 characters before the "...".
            Assert.InRange(description.Length, 78, 80)
            crawl.Close()
        End Using
    End Sub

    <Fact>
    Public Sub HtmlSitemapKeepsTheMetaDescriptionWithUseMetaTags()
        ' The description is 20 + 30 × 5 + 29 = 179 characters. With meta tags on, it is expected
        ' whole in the cell, with no cut at 80 and no "...".
        Dim meta As String = "All about our pages " & String.Join(" ", Enumerable.Repeat("words", 30))
        Dim pages As New Dictionary(Of String, String) From {{"/p1.html", "<html><head><title>One</title><meta name=""description"" content=""" & meta & """></head><body>Our seo page</body></html>"}}
        Using site As New TestSite(pages)
            Dim crawl As crawler = startProject("meta", site.Root & "p1.html", 25, True, True)
            invoke(crawl, "createSitemap")
            invoke(crawl, "startCrawlLink")
            Assert.Contains("<tr><td>" & meta & "</td></tr>", File.ReadAllText(working & "/meta/sitemap.html"))
            crawl.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ChangeExistingFillsTheWindowFromTheProject()
        Dim crawl As crawler = startProject("shop", "http://127.0.0.1:1/index.html", 25)
        Using config As New SitemapConfiguration
            config.Tag = working & "\shop\sitemapconfig.xml"
            config.Show()
            ' In Change existing mode the title cannot be edited.
            Assert.True(config.txtTitle.ReadOnly)
            Dim shown As String() = {config.txtTitle.Text, config.txtUrl.Text, config.cmbLocal.SelectedItem, config.txtDomain.Text,
                config.chkObeyRobots.Checked, config.chkNoFollow.Checked, config.chkQueryString.Checked, config.udTimeOut.Value,
                config.udMaxLink.Value, config.dtUpdated.Value.ToString("yyyy-MM-dd"), config.udFrequency.SelectedItem, config.udPriority.Value,
                config.lstIgnoreLinks.Items(0), config.txtIgnoreExt.Text, config.chkHtmlSitemap.Checked, config.txtKeywords.Text,
                config.udChars.Value, config.cmbPageTitle.SelectedItem, config.chkUpload.Checked, config.txtHost.Text,
                config.txtUser.Text, config.txtPassword.Text, config.txtPort.Text, config.chkPing.Checked}
            ' chkPing is expected unchecked because startProject never checks it.
            Assert.Equal(New String() {"shop", "http://127.0.0.1:1/index.html", "No", "example.org", "True", "False", "True", "7",
                "25", "2026-03-04", "Weekly", "0.8", "private", ".pdf", "True", "seo,web", "80", "Heading tag's text", "True",
                "ftp://127.0.0.1:2121", "user", "secret", "2121", "False"}, shown)
        End Using
        crawl.Close()
    End Sub

    <Fact>
    Public Sub PausedProjectsWithOverlappingTitlesKeepTheirOwnEntries()
        ' "Zeta" is a prefix of "Zeta2". Each window is closed before the next startProject, as
        ' Single requires.
        Dim zeta As crawler = startProject("Zeta", "http://127.0.0.1:1/a.html", 25)
        zeta.Close()
        Dim zeta2 As crawler = startProject("Zeta2", "http://127.0.0.1:1/b.html", 25)
        zeta2.Close()
        ' Both statuses go into statusxml.xml in the startup folder. Each entry is expected to
        ' keep its own folder, in the order saved.
        zeta.saveStatus("http://127.0.0.1:1/a.html", "Paused", 0)
        zeta2.saveStatus("http://127.0.0.1:1/b.html", "Paused", 0)
        Dim doc As New XmlDocument
        doc.Load(Path.Combine(Application.StartupPath, "statusxml.xml"))
        Dim entries As New List(Of String)
        For Each entry As XmlNode In doc.DocumentElement.SelectNodes("url")
            entries.Add(entry("startinglink").InnerText & " " & entry("folderpath").InnerText)
        Next
        Assert.Equal(New String() {"Zeta " & working & "\Zeta", "Zeta2 " & working & "\Zeta2"}, entries.ToArray())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Resets the shared thread count so that a count left by one test's crawl does not carry
        ' into the next test.
        Globaldata.currentThreadCount = 0
        File.Delete(Path.Combine(Application.StartupPath, "statusxml.xml"))
        File.Delete(folderFile)
        Directory.Delete(working, True)
    End Sub
End Class
