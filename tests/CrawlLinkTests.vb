''' <summary>
''' The crawl engine: what crawlLink hands to the crawler windows for one page.
''' </summary>
Public Class CrawlLinkTests
    Private Const Home As String = "<html><head><title>Home of SEO</title>" &
        "<meta name=""description"" content=""All about seo""><meta name=""robots"" content=""noindex,nofollow""></head>" &
        "<body><h1>SEO tools</h1><b>seo</b> and <i>web</i><p>seo again</p>" &
        "<a href=""a.html"">A</a> <a href=""b.html?x=1#top"">B</a> <a href=""mailto:me@example.org"">M</a> " &
        "<a href=""javascript:go()"">J</a> <a href=""#frag"">F</a></body></html>"

    Private Function crawl(ByVal site As TestSite, ByVal useQuery As Boolean) As urlClass
        Dim result As urlClass = Nothing
        Dim engine As New crawlLink
        AddHandler engine.linkExtracted, Sub(objurl As urlClass) result = objurl
        engine.SetTimeout = 10
        engine.SetLogFileLocation = Path.GetTempPath()
        engine.Keywords = New String() {"seo", "web"}
        engine.useMetaTags = True
        engine.useQueryString = useQuery
        engine.SetUri = site.Root & "index.html"
        engine.close()
        Return result
    End Function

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
            Assert.Equal(New String() {"a.html", "b.html"}, links(objurl))
            Dim seo As htmlTagCount = objurl.tagCountList(0)
            Assert.Equal("seo", seo.keyword)
            Assert.Equal(1, seo.title)
            Assert.Equal(1, seo.h1)
            Assert.Equal(1, seo.bold)
            Assert.Equal(3, seo.other)
            Assert.Equal(1, CType(objurl.tagCountList(1), htmlTagCount).italic)
            Assert.False(objurl.RobotFollowOK)
            Assert.False(objurl.RobotIndexOK)
        End Using
    End Sub

    <Fact>
    Public Sub QueryStringsStayWithUseQueryString()
        Using site As New TestSite(New Dictionary(Of String, String) From {{"/index.html", Home}})
            Assert.Equal(New String() {"a.html", "b.html?x=1"}, links(crawl(site, True)))
        End Using
    End Sub

    <Theory>
    <InlineData("none", False, False)>
    <InlineData("all", True, True)>
    <InlineData("index, nofollow", True, False)>
    Public Sub RobotsDirectives(ByVal content As String, ByVal index As Boolean, ByVal follow As Boolean)
        Dim objurl As New urlClass
        objurl.SetRobotDirective(content)
        Assert.Equal(index, objurl.RobotIndexOK)
        Assert.Equal(follow, objurl.RobotFollowOK)
    End Sub
End Class
