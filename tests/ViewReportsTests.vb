Imports System.Reflection

''' <summary>
''' View data over a project folder that the test writes: Show, and the program's folder after
''' the window closes.
''' </summary>
Public Class ViewReportsTests
    Implements IDisposable

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "reports-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The ignore file lives in the program folder, which the second test reads back after the
    ''' reports window closes.
    ''' </summary>
    Private ReadOnly ignoreFile As String = Path.Combine(Application.StartupPath, "ignoresites.xml")

    Public Sub New()
        Directory.CreateDirectory(folder)
        ' The project's config turns off the HTML sitemap and lists no keywords, which is the case
        ' where the Tag option is expected to be disabled.
        File.WriteAllText(Path.Combine(folder, "sitemapconfig.xml"), "<?xml version=""1.0""?><root><htmlsitemap value=""False""><keywords /></htmlsitemap></root>")
    End Sub

    ''' <summary>
    ''' A project without keywords. Its sitemap.xml is made a script that leaves a mark when it is
    ''' run, because Process.Start runs an executable file itself instead of an opener.
    ''' </summary>
    <Fact>
    Public Sub ShowHandsTheSitemapToProcessStartWithoutKeywords()
        Dim sitemap As String = Path.Combine(folder, "sitemap.xml")
        Dim mark As String = Path.Combine(folder, "shown")
        ' The shell script with its shebang, made executable by chmod, only runs on a system with
        ' /bin/sh and chmod.
        File.WriteAllText(sitemap, "#!/bin/sh" & vbLf & "touch '" & mark & "'" & vbLf)
        Process.Start("chmod", "+x " & sitemap).WaitForExit()
        Using reports As New viewReports
            ' The window takes its project folder from Tag, which must be set before Show.
            reports.Tag = folder
            reports.Show()
            Assert.False(reports.rbtnTag.Enabled)
            reports.btnSearch.PerformClick()
            reports.Close()
        End Using
        ' The started process runs on its own, so the test polls for the mark up to 50 times at
        ' 100 ms, that is up to 5 seconds.
        Dim waited As Integer = 0
        While Not File.Exists(mark) AndAlso waited < 50
            Threading.Thread.Sleep(100)
            waited += 1
        End While
        Assert.True(File.Exists(mark))
    End Sub

    <Fact>
    Public Sub ClosingGivesBackTheProgramsFolder()
        ' The configuration window is expected to list "private" from the program folder's ignore
        ' file. That holds only if the reports window, once closed, leaves the program's folder as
        ' the place it reads from.
        File.WriteAllText(ignoreFile, "<?xml version=""1.0""?><root><unwanted>private</unwanted></root>")
        Using reports As New viewReports
            reports.Tag = folder
            reports.Show()
            reports.Close()
        End Using
        Using config As New SitemapConfiguration
            config.Show()
            ' Cast turns the list's item collection into an array that can be compared item by
            ' item.
            Assert.Equal(New Object() {"private"}, config.lstIgnoreLinks.Items.Cast(Of Object).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub TagReportListsTheKeywordsPages()
        ' Only the "seo" keyword has a keytag. Its values are in the order title, bold, italic, H1
        ' to H6, other and pagesize, and the expected table row repeats them in that order.
        File.WriteAllText(Path.Combine(folder, "keytag.xml"), "<?xml version=""1.0""?><root><keyword key=""web"" /><keyword key=""seo""><keytag>" &
            "<loc>http://127.0.0.1/a.html</loc><title>1</title><bold>2</bold><italic>0</italic><H1>1</H1><H2>0</H2><H3>0</H3><H4>0</H4>" &
            "<H5>0</H5><H6>0</H6><other>5</other><pagesize>300</pagesize></keytag></keyword></root>")
        ' The Tag subfolder is created in advance because the report page is expected to be
        ' written into it.
        Directory.CreateDirectory(Path.Combine(folder, "Tag"))
        Using reports As New viewReports
            reports.Tag = folder
            reports.Show()
            ' Reflection sets the private key field to "seo" directly, in place of choosing a
            ' keyword in the window.
            GetType(viewReports).GetField("key", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(reports, "seo")
            SitemapConfigurationTests.invoke(reports, "createTagPage")
            reports.Close()
        End Using
        Dim page As String = File.ReadAllText(Path.Combine(folder, "Tag", "seo.html"))
        Assert.Contains("<tr><td>http://127.0.0.1/a.html</td><td>1</td><td>2</td><td>0</td><td>1</td><td>0</td><td>0</td><td>0</td><td>0</td><td>0</td><td>5</td><td>300</td></tr>", page)
    End Sub

    ''' <summary>
    ''' Deleting the folder recursively also removes the Tag subfolder and the generated page.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(ignoreFile)
        Directory.Delete(folder, True)
    End Sub
End Class
