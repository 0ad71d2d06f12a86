''' <summary>
''' Sitemap index over a finishedjobs.xml that the test writes where the program keeps it.
''' </summary>
Public Class SitemapIndexTests
    Implements IDisposable

    ''' <summary>
    ''' The test writes and then deletes the same finishedjobs.xml that the index window reads from
    ''' the program folder, so any file already there is overwritten and then removed by Dispose.
    ''' </summary>
    Private ReadOnly jobsFile As String = Path.Combine(Application.StartupPath, "finishedjobs.xml")
    ''' <summary>
    ''' The GUID in "N" format makes each test class instance use its own temp folder, so concurrent
    ''' or repeated runs do not share project folders.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "index-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Creates folder/title/sitemap.xml and returns one url element for finishedjobs.xml. The
    ''' folderpath inside that element is joined with a backslash, while the files themselves are
    ''' created with forward slashes.
    ''' </summary>
    Private Function project(ByVal title As String, ByVal url As String, ByVal day As DateTime) As String
        Directory.CreateDirectory(folder & "/" & title)
        File.WriteAllText(folder & "/" & title & "/sitemap.xml", "<urlset/>")
        ' The expected lastmod for each project is this day written as yyyy-MM-dd; for example, 6
        ' May 2026 is expected as "2026-05-06".
        File.SetLastWriteTime(folder & "/" & title & "/sitemap.xml", day)
        Return "<url><startinglink>" & title & "</startinglink><folderpath>" & folder & "\" & title & "</folderpath>" &
            "<creationdate>x</creationdate><totallinks>1</totallinks><startingUri>" & url & "</startingUri></url>"
    End Function

    <Fact>
    Public Sub TwoTickedProjectsAreNamedInTheIndex()
        Dim shop As String = project("shop", "http://shop.example.org/en/index.html", New DateTime(2026, 5, 6))
        ' The shop entry appears twice in the root, and the list count below expects only two
        ' projects, so the duplicate must show as one item.
        File.WriteAllText(jobsFile, "<?xml version=""1.0""?><root>" & shop & project("blog", "http://blog.example.org/", New DateTime(2026, 7, 8)) & shop & "</root>")
        Using index As New SitemapIndex
            index.Show()
            Assert.Equal(2, index.lstProjects.Items.Count)
            index.lstProjects.SetItemChecked(0, True)
            index.lstProjects.SetItemChecked(1, True)
            index.txtdestination.Text = folder
            SitemapConfigurationTests.invoke(index, "saveIndex")
        End Using
        Dim doc As New XmlDocument
        doc.Load(folder & "/sitemap_index.xml")
        Dim names As New XmlNamespaceManager(doc.NameTable)
        ' The index elements are expected in the sitemap 0.84 namespace, so the XPath needs the
        ' "s" prefix bound to it to match anything.
        names.AddNamespace("s", "http://www.google.com/schemas/sitemap/0.84")
        Dim written As New List(Of String)
        For Each sitemap As XmlNode In doc.SelectNodes("/s:sitemapindex/s:sitemap", names)
            written.Add(sitemap("loc").InnerText & " " & sitemap("lastmod").InnerText)
        Next
        ' Each expected loc is the startingUri's directory followed by sitemap.xml, so
        ' ".../en/index.html" becomes ".../en/sitemap.xml" and ".../" becomes ".../sitemap.xml".
        ' The expected order is the list order.
        Assert.Equal(New String() {"http://shop.example.org/en/sitemap.xml 2026-05-06", "http://blog.example.org/sitemap.xml 2026-07-08"}, written.ToArray())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(jobsFile)
        Directory.Delete(folder, True)
    End Sub
End Class
