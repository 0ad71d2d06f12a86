''' <summary>
''' The Incomplete processes window over a statusxml.xml that the test writes where the program
''' keeps it.
''' </summary>
Public Class UnfinishedJobsTests
    Implements IDisposable

    Private ReadOnly statusFile As String = Path.Combine(Application.StartupPath, "statusxml.xml")
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "unfinished-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Every entry shares the same folderpath and a fixed total of 9 links, so rows differ only in
    ''' title, status and link number.
    ''' </summary>
    Private Function entry(ByVal title As String, ByVal status As String, ByVal linknumber As Integer) As String
        Return "<url><startinglink>" & title & "</startinglink><folderpath>" & folder & "</folderpath>" &
            "<unprocessedlink>http://127.0.0.1/x.html</unprocessedlink><status>" & status & "</status>" &
            "<linknumber>" & linknumber & "</linknumber><totallinks>9</totallinks></url>"
    End Function

    ''' <summary>
    ''' Each call replaces the whole status file, which lets a test remove entries simply by leaving
    ''' them out.
    ''' </summary>
    Private Sub writeStatus(ByVal ParamArray entries As String())
        File.WriteAllText(statusFile, "<?xml version=""1.0""?><root>" & String.Join("", entries) & "</root>")
    End Sub

    ''' <summary>
    ''' Each grid row is flattened to "title/status/linknumber", for example "alpha/Paused/2".
    ''' </summary>
    Private Function rowValues(ByVal jobs As unfinishedJobs) As String()
        Dim values As New List(Of String)
        For Each row As DataGridViewRow In jobs.dgridUnfinishedJobs.Rows
            values.Add(row.Cells(0).Value & "/" & row.Cells(1).Value & "/" & row.Cells(2).Value)
        Next
        Return values.ToArray()
    End Function

    <Fact>
    Public Sub UpdateGridFollowsTheStatusFile()
        writeStatus(entry("alpha", "Paused", 2), entry("beta", "Paused", 4))
        Using jobs As New unfinishedJobs
            jobs.Show()
            Assert.Equal(New String() {"alpha/Paused/2", "beta/Paused/4"}, rowValues(jobs))
            ' The new file drops beta and changes alpha to Aborted at link 5. After updateGrid
            ' runs for both titles, the grid is expected to show only alpha's new values.
            writeStatus(entry("alpha", "Aborted", 5))
            jobs.updateGrid("alpha")
            jobs.updateGrid("beta")
            Assert.Equal(New String() {"alpha/Aborted/5"}, rowValues(jobs))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheEntryAndTheProjectFolder()
        Directory.CreateDirectory(folder)
        ' "alphabet" starts with "alpha", so the assertions check that deleting alpha removes only
        ' the entry whose title matches exactly.
        writeStatus(entry("alpha", "Paused", 2), entry("alphabet", "Paused", 3))
        Using jobs As New unfinishedJobs
            jobs.Show()
            ' This calls the private click handler as if the user clicked column 5 of row 0, the
            ' alpha row.
            SitemapConfigurationTests.invoke(jobs, "dgridUnfinishedJobs_CellContentClick", jobs.dgridUnfinishedJobs, New DataGridViewCellEventArgs(5, 0))
            Assert.Equal(New String() {"alphabet/Paused/3"}, rowValues(jobs))
        End Using
        Dim doc As New XmlDocument
        doc.Load(statusFile)
        Assert.Equal(1, doc.DocumentElement.SelectNodes("url").Count)
        Assert.Equal("alphabet", doc.DocumentElement("url")("startinglink").InnerText)
        ' The deleted entry's folderpath is the test folder, so the delete is expected to remove
        ' that folder from disk as well.
        Assert.False(Directory.Exists(folder))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(statusFile)
        ' The delete test may already have removed the folder, hence the existence check.
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
    End Sub
End Class
