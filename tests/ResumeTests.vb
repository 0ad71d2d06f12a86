Imports System.Threading

''' <summary>
''' Pause, Exit and Resume from Incomplete processes, against the same crawl run without a pause.
''' </summary>
Partial Public Class SitemapConfigurationTests

    Private Function locs(ByVal project As String) As String()
        Dim doc As New XmlDocument
        doc.Load(working & "/" & project & "/sitemap.xml")
        Return doc.GetElementsByTagName("loc").Cast(Of XmlNode).Select(Function(loc) loc.InnerText).ToArray()
    End Function

    ''' <summary>
    ''' finishedHeader gives the paused sitemap the namespaced urlset header that the end of a crawl
    ''' writes, as a crawl that ended after an Abort leaves it.
    ''' </summary>
    <Theory>
    <InlineData(False, False)>
    <InlineData(True, False)>
    <InlineData(True, True)>
    Public Sub PauseExitAndResumeGiveTheCrawlWithoutAPause(ByVal htmlSitemap As Boolean, ByVal finishedHeader As Boolean)
        ' A chain of pages, each linking to the next, and Max. links below its length.
        Dim pages As New Dictionary(Of String, String)
        For i As Integer = 1 To 8
            pages.Add("/p" & i & ".html", "<html><title>Page " & i & "</title><a href=""p" & (i + 1) & ".html"">next</a></html>")
        Next
        Using site As New TestSite(pages)
            Dim plain As crawler = startProject("plain", site.Root & "p1.html", 5, htmlSitemap)
            invoke(plain, "createSitemap")
            If htmlSitemap Then plain.createHtmlSitemap()
            invoke(plain, "startCrawlLink")
            Dim expected As String() = locs("plain")
            plain.Close()

            site.Held = "/p3.html"
            Dim crawl As crawler = startProject("paused", site.Root & "p1.html", 5, htmlSitemap)
            invoke(crawl, "btnStart_Click", Nothing, EventArgs.Empty)
            Dim worker As Thread = crawl.th
            Assert.True(site.Requested.WaitOne(20000))
            invoke(crawl, "btnPause_Click", Nothing, EventArgs.Empty)
            ' The page in progress comes in, and the crawl stops there, suspended.
            site.Release.Set()
            Dim waited As Integer = 0
            While (worker.ThreadState And ThreadState.Suspended) = 0 AndAlso waited < 200
                Thread.Sleep(100)
                waited += 1
            End While
            Dim paused As String = File.ReadAllText(working & "/paused/sitemap.xml")
            ' Exit, which asks the window to close.
            invoke(crawl, "crawler_FormClosing", Nothing, New FormClosingEventArgs(CloseReason.UserClosing, False))
            crawl.Close()
            Assert.True(worker.Join(20000))
            Assert.Equal(paused, File.ReadAllText(working & "/paused/sitemap.xml"))
            If finishedHeader Then invoke(crawl, "changeUrlset")

            Using resumed As New resumeCrawler
                resumed.Tag = working & "\paused"
                resumed.Show()
                invoke(resumed, "createSitemap")
                If htmlSitemap Then resumed.createHtmlSitemap()
                invoke(resumed, "oldUrlset")
                invoke(resumed, "startCrawlLink")
                ' Pause of the resumed crawl saves the link left after Max. links.
                resumed.saveUnProcessedLinks()
                Assert.Equal(site.Root & "p6.html" & vbCrLf, File.ReadAllText(working & "/paused/unprocessed.txt"))
            End Using
            Assert.Equal(expected, locs("paused"))
        End Using
    End Sub
End Class
