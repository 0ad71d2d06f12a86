''' <summary>
''' The crawl engine: what crawlLink hands to the crawler windows for one page.
''' </summary>
Public Class CrawlLinkTests
    ''' <summary>
    ''' The page that most tests here crawl. "seo" appears in the title, the h1 and a bold tag, and
    ''' "web" appears once in italics. A robots meta tag sets noindex,nofollow. Of its seven links,
    ''' the tests expect the mailto, javascript and fragment-only ones to be left out of linkLocal.
    ''' The title and h1 hold "SEO" in capitals yet are expected to count once each, so keyword
    ''' matching is expected to ignore case.
    ''' </summary>
    Private Const Home As String = "<html><head><title>Home of SEO</title>" &
        "<meta name=""description"" content=""All about seo""><meta name=""robots"" content=""noindex,nofollow""></head>" &
        "<body><h1>SEO tools</h1><b>seo</b> and <i>web</i><p>seo again</p>" &
        "<a href=""a.html"">A</a> <a href=""b.html?x=1#top"">B</a> <a href=""mailto:me@example.org"">M</a> " &
        "<a href=""javascript:go()"">J</a> <a href=""#frag"">F</a> <a href=""Shop/Item.html"">S</a> <a href=""c.html;sid=1"">C</a></body></html>"

    ''' <summary>
    ''' Builds one engine with the settings every test here shares. Keywords are given as seo then
    ''' web, so tagCountList(0) is expected to hold the counts for "seo" and tagCountList(1) those
    ''' for "web". useMetaTags is on, so the description is expected to come from the meta tag.
    ''' </summary>
    Private Function engine() As crawlLink
        Dim crawl As New crawlLink
        crawl.SetTimeout = 10
        crawl.SetLogFileLocation = Path.GetTempPath()
        crawl.Keywords = New String() {"seo", "web"}
        crawl.useMetaTags = True
        Return crawl
    End Function

    ''' <summary>
    ''' Relies on linkExtracted being raised while the SetUri assignment runs. If it is not raised,
    ''' Nothing comes back, and any caller that reads a member of it throws NullReferenceException.
    ''' </summary>
    Private Function crawl(ByVal engine As crawlLink, ByVal address As String) As urlClass
        Dim result As urlClass = Nothing
        Dim handler As crawlLink.linkExtractedEventHandler = Sub(objurl As urlClass) result = objurl
        AddHandler engine.linkExtracted, handler
        engine.SetUri = address
        ' Removing the handler leaves exactly one handler per call. An engine reused for several
        ' pages then hands each result only to the call that asked for it.
        RemoveHandler engine.linkExtracted, handler
        Return result
    End Function

    ''' <summary>
    ''' Always crawls the site's index.html with a fresh engine and closes it afterwards. useQuery
    ''' decides whether query strings stay in the links: compare the expected lists for False and
    ''' True.
    ''' </summary>
    Private Function crawl(ByVal site As TestSite, ByVal useQuery As Boolean) As urlClass
        Dim home As crawlLink = engine()
        home.useQueryString = useQuery
        Dim result As urlClass = crawl(home, site.Root & "index.html")
        home.close()
        Return result
    End Function

    ''' <summary>
    ''' ToString and Trim turn each linkLocal entry into plain text, and the page order is kept for
    ''' the comparison.
    ''' </summary>
    Private Function links(ByVal objurl As urlClass) As String()
        Return objurl.linkLocal.ToArray().Select(Function(l) l.ToString.Trim).ToArray()
    End Function

    <Fact>
    Public Sub APageGivesTitleDescriptionLinksTagCountsAndRobots()
        Using site As New TestSite(New Dictionary(Of String, String) From {{"/index.html", Home}})
            Dim objurl As urlClass = crawl(site, False)
            Assert.Equal(site.Root & "index.html", objurl.Url)
            Assert.Equal("Home of SEO", objurl.Title)
            Assert.Equal("All about seo", objurl.Description)
            ' Links keep their case, and a ";" parameter is cut off.
            Assert.Equal(New String() {"a.html", "b.html", "Shop/Item.html", "c.html"}, links(objurl))
            ' Index 0 is "seo" because it is the first keyword set in engine().
            Dim seo As htmlTagCount = objurl.tagCountList(0)
            Assert.Equal("seo", seo.keyword)
            Assert.Equal(1, seo.title)
            Assert.Equal(1, seo.h1)
            Assert.Equal(1, seo.bold)
            Assert.Equal(3, seo.other)
            Assert.Equal(1, CType(objurl.tagCountList(1), htmlTagCount).italic)
            ' The noindex,nofollow meta tag clears both robot flags.
            Assert.False(objurl.RobotFollowOK)
            Assert.False(objurl.RobotIndexOK)
        End Using
    End Sub

    <Fact>
    Public Sub QueryStringsStayWithUseQueryString()
        Using site As New TestSite(New Dictionary(Of String, String) From {{"/index.html", Home}})
            ' With useQueryString on, "?x=1" is kept, but the "#top" fragment and the ";sid=1"
            ' parameter are still expected to be dropped.
            Assert.Equal(New String() {"a.html", "b.html?x=1", "Shop/Item.html", "c.html"}, links(crawl(site, True)))
        End Using
    End Sub

    ''' <summary>
    ''' One engine fetches every page of a crawl: nothing of one response may reach the next page.
    ''' </summary>
    <Fact>
    Public Sub EachPageIsReadFromItsOwnResponse()
        ' The order is what the test checks. A stylesheet first is expected to give an empty Url.
        ' other.html must show only its own link, not Home's. The unserved missing.html must give
        ' an empty Title rather than the title read one request earlier.
        Dim pages As New Dictionary(Of String, String) From {{"/style.css", "a { color: red }"}, {"/index.html", Home},
            {"/other.html", "<html><title>Other</title><a href=""d.html"">D</a></html>"}}
        Using site As New TestSite(pages)
            Dim reader As crawlLink = engine()
            Assert.Equal("", crawl(reader, site.Root & "style.css").Url)
            Assert.Equal("Home of SEO", crawl(reader, site.Root & "index.html").Title)
            Assert.Equal(New String() {"d.html"}, links(crawl(reader, site.Root & "other.html")))
            Assert.Equal("", crawl(reader, site.Root & "missing.html").Title)
            reader.close()
        End Using
    End Sub

    <Fact>
    Public Sub EveryOccurrenceOfAKeywordOnALargePageIsCounted()
        ' 30000 copies of "seo" joined by single spaces make a body of 3 × 30000 + 29999 = 119999
        ' characters, and every copy is expected in the "other" count.
        Dim body As String = String.Join(" ", Enumerable.Repeat("seo", 30000))
        Using site As New TestSite(New Dictionary(Of String, String) From {{"/index.html", "<html><body>" & body & "</body></html>"}})
            Assert.Equal(30000, CType(crawl(site, False).tagCountList(0), htmlTagCount).other)
        End Using
    End Sub

    ''' <summary>
    ''' "none" clears both flags and "all" sets both. "index, nofollow", with a space after the
    ''' comma, is expected to be read directive by directive.
    ''' </summary>
    <Theory>
    <InlineData("none", False, False)>
    <InlineData("all", True, True)>
    <InlineData("index, nofollow", True, False)>
    Public Sub RobotsDirectives(ByVal content As String, ByVal index As Boolean, ByVal follow As Boolean)
        ' Tests the directive parser on its own, with no crawl involved.
        Dim objurl As New urlClass
        objurl.SetRobotDirective(content)
        Assert.Equal(index, objurl.RobotIndexOK)
        Assert.Equal(follow, objurl.RobotFollowOK)
    End Sub
End Class
