Imports System.Reflection

''' <summary>
''' The Complete processes window over a finishedjobs.xml that the test writes where the program
''' keeps it.
''' </summary>
Public Class FinishedJobsTests
    Implements IDisposable

    Private ReadOnly jobsFile As String = Path.Combine(Application.StartupPath, "finishedjobs.xml")
    Private ReadOnly working As String = Path.Combine(Path.GetTempPath(), "finished-" & Guid.NewGuid().ToString("N"))

    Private Function record(ByVal title As String) As String
        Directory.CreateDirectory(Path.Combine(working, title))
        Return "<url><startinglink>" & title & "</startinglink><creationdate>2026-03-04</creationdate><totallinks>3</totallinks>" &
            "<folderpath>" & Path.Combine(working, title) & "</folderpath><startingUri>http://127.0.0.1:1/" & title & "/index.html</startingUri></url>"
    End Function

    Private Sub click(ByVal jobs As finishedJobs, ByVal column As Integer, ByVal row As Integer)
        Dim handler As MethodInfo = GetType(finishedJobs).GetMethod("dgridFinishedJobs_CellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        handler.Invoke(jobs, New Object() {jobs.dgridFinishedJobs, New DataGridViewCellEventArgs(column, row)})
    End Sub

    <Fact>
    Public Sub DeleteRemovesOnlyThatProjectsRecordAndFolder()
        File.WriteAllText(jobsFile, "<?xml version=""1.0""?><root>" & record("twosite") & record("twosite2") & "</root>")
        Using jobs As New finishedJobs
            jobs.Show()
            click(jobs, 7, 1)
            Assert.Equal(1, jobs.dgridFinishedJobs.Rows.Count)
        End Using
        Dim doc As New XmlDocument
        doc.Load(jobsFile)
        Assert.Equal(1, doc.DocumentElement.SelectNodes("url").Count)
        Assert.Equal("twosite", doc.DocumentElement("url")("startinglink").InnerText)
        Assert.True(Directory.Exists(Path.Combine(working, "twosite")))
        Assert.False(Directory.Exists(Path.Combine(working, "twosite2")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(jobsFile)
        Directory.Delete(working, True)
    End Sub
End Class
