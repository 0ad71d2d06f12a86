Imports System.Net

''' <summary>
''' The Complete processes window over a finishedjobs.xml that the test writes where the program
''' keeps it.
''' </summary>
Public Class FinishedJobsTests
    Implements IDisposable

    ''' <summary>
    ''' The program reads this file from its own startup folder. Each test overwrites it there and
    ''' Dispose deletes it, so two tests using it at the same time would clash.
    ''' </summary>
    Private ReadOnly jobsFile As String = Path.Combine(Application.StartupPath, "finishedjobs.xml")
    ''' <summary>
    ''' A GUID in "N" format (32 hex digits, no dashes) gives each test instance its own temporary
    ''' folder.
    ''' </summary>
    Private ReadOnly working As String = Path.Combine(Path.GetTempPath(), "finished-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Each record's folderpath is a real folder created under working, so the delete test can
    ''' check which folder went away. startingUri uses port 1 on loopback.
    ''' </summary>
    Private Function record(ByVal title As String) As String
        Directory.CreateDirectory(Path.Combine(working, title))
        Return "<url><startinglink>" & title & "</startinglink><creationdate>2026-03-04</creationdate><totallinks>3</totallinks>" &
            "<folderpath>" & Path.Combine(working, title) & "</folderpath><startingUri>http://127.0.0.1:1/" & title & "/index.html</startingUri></url>"
    End Function

    <Fact>
    Public Sub DeleteRemovesOnlyThatProjectsRecordAndFolder()
        ' "twosite" is a prefix of "twosite2". Deleting the second record must not also match the
        ' first by substring.
        File.WriteAllText(jobsFile, "<?xml version=""1.0""?><root>" & record("twosite") & record("twosite2") & "</root>")
        Using jobs As New finishedJobs
            jobs.Show()
            ' Column 7 of row 1, the second record, is passed as if that cell's content had been
            ' clicked.
            SitemapConfigurationTests.invoke(jobs, "dgridFinishedJobs_CellContentClick", jobs.dgridFinishedJobs, New DataGridViewCellEventArgs(7, 1))
            Assert.Equal(1, jobs.dgridFinishedJobs.Rows.Count)
        End Using
        Dim doc As New XmlDocument
        doc.Load(jobsFile)
        Assert.Equal(1, doc.DocumentElement.SelectNodes("url").Count)
        Assert.Equal("twosite", doc.DocumentElement("url")("startinglink").InnerText)
        Assert.True(Directory.Exists(Path.Combine(working, "twosite")))
        Assert.False(Directory.Exists(Path.Combine(working, "twosite2")))
    End Sub

    ''' <summary>
    ''' Google is reached through a proxy that the test serves on 127.0.0.1; it refuses the ping.
    ''' </summary>
    <Fact>
    Public Sub PingSendsTheSitemapAddressAndLogsARefusal()
        File.WriteAllText(jobsFile, "<?xml version=""1.0""?><root>" & record("twosite") & "</root>")
        ' Port 0 lets the system pick a free port, which is read back from LocalEndpoint when the
        ' proxy is set.
        Dim proxy As New Sockets.TcpListener(IPAddress.Loopback, 0)
        proxy.Start()
        Dim requestLine As String = Nothing
        ' Serves one connection only. It reads just the request line and answers 404 with an empty
        ' body, so the ping is refused.
        Dim answer As New Threading.Thread(Sub()
                                               Using client As Sockets.TcpClient = proxy.AcceptTcpClient()
                                                   Dim stream As Sockets.NetworkStream = client.GetStream()
                                                   ' A request through a proxy carries the absolute URI
                                                   ' in its request line, which is why the assertion
                                                   ' below compares the full address.
                                                   requestLine = New StreamReader(stream).ReadLine()
                                                   Dim reply As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.0 404 Not Found" & vbCrLf & "Content-Length: 0" & vbCrLf & vbCrLf)
                                                   stream.Write(reply, 0, reply.Length)
                                               End Using
                                           End Sub)
        answer.Start()
        ' DefaultWebProxy is process-wide, so the old value is kept and restored in Finally even
        ' if the window throws.
        Dim direct As IWebProxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & CType(proxy.LocalEndpoint, IPEndPoint).Port)
        Try
            Using jobs As New finishedJobs
                jobs.Show()
                ' Cells(8) of the first row holds the record's startingUri.
                Dim startingUri As New Uri(jobs.dgridFinishedJobs.Rows(0).Cells(8).Value.ToString)
                ' Closed first, so the message that tells of the refusal has no owner to open over;
                ' then the Ping button's work for the first row.
                jobs.Close()
                SitemapConfigurationTests.invoke(jobs, "sendping", startingUri)
            End Using
        Finally
            WebRequest.DefaultWebProxy = direct
            proxy.Stop()
        End Try
        ' The sitemap parameter is the startingUri folder with sitemap.xml in place of index.html,
        ' percent-encoded with ":" as %3A and "/" as %2F.
        Assert.Equal("GET http://www.google.com/webmasters/sitemaps/ping?sitemap=http%3A%2F%2F127.0.0.1%3A1%2Ftwosite%2Fsitemap.xml HTTP/1.1", requestLine)
        Assert.Contains("Exception in ping", File.ReadAllText(Path.Combine(Application.StartupPath, "Log", "errorLog.txt")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Directory.Delete throws on a missing folder, hence the check. File.Delete does not throw
        ' on a missing file.
        If Directory.Exists(Path.Combine(Application.StartupPath, "Log")) Then Directory.Delete(Path.Combine(Application.StartupPath, "Log"), True)
        File.Delete(jobsFile)
        Directory.Delete(working, True)
    End Sub
End Class
