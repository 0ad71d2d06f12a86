Imports System.Reflection

''' <summary>
''' Export sitemap files: each format that the window writes from a project's sitemap.xml.
''' </summary>
Public Class ExportTests
    Implements IDisposable

    Private ReadOnly project As String = Path.Combine(Path.GetTempPath(), "export-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly destination As String = Path.Combine(project, "out")

    Public Sub New()
        Directory.CreateDirectory(destination)
        File.WriteAllText(Path.Combine(project, "sitemap.xml"), "<?xml version=""1.0""?><urlset><url><loc>http://127.0.0.1/a.html</loc><lastmod>2026-03-04</lastmod></url>" &
            "<url><loc>http://127.0.0.1/b.html</loc><lastmod>2026-03-04</lastmod></url></urlset>")
        File.WriteAllText(Path.Combine(project, "sitemap.html"), "<html><body>sitemap</body></html>")
    End Sub

    ''' <summary>
    ''' Runs the export behind Save for one format. The window is closed first, so the message that
    ''' ends each export has no owner to open over and the method stops there, after writing.
    ''' </summary>
    Private Sub export(ByVal format As String)
        Dim window As New ExportForm
        window.Tag = project
        window.Show()
        window.txtdestination.Text = destination
        window.Close()
        Try
            SitemapConfigurationTests.invoke(window, format)
        Catch ex As TargetInvocationException
        End Try
    End Sub

    <Fact>
    Public Sub EachFormatIsWrittenFromTheSitemap()
        export("XmlSitemap")
        export("HtmlSitemap")
        export("TextUrlList")
        export("HtmlUrlList")
        Assert.Equal(File.ReadAllText(Path.Combine(project, "sitemap.xml")), File.ReadAllText(Path.Combine(destination, "sitemap.xml")))
        Assert.Equal(File.ReadAllText(Path.Combine(project, "sitemap.html")), File.ReadAllText(Path.Combine(destination, "sitemap.html")))
        Assert.Equal("http://127.0.0.1/a.html" & vbCrLf & "http://127.0.0.1/b.html" & vbCrLf, File.ReadAllText(Path.Combine(destination, "urllist.txt")))
        Assert.Equal("<html><head><title>Sitemap</title></head><body><a href='http://127.0.0.1/a.html'>http://127.0.0.1/a.html</a><br />" &
            "<a href='http://127.0.0.1/b.html'>http://127.0.0.1/b.html</a><br /></body></html>", File.ReadAllText(Path.Combine(destination, "urllist.html")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(project, True)
    End Sub
End Class
