Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The update notifier's decision, and FTP upload against a real FTP server (python3-pyftpdlib)
''' that the test starts on 127.0.0.1.
''' </summary>
Public Class OutsideHostsTests
    Implements IDisposable

    ''' <summary>
    ''' Dismissed versions are kept in this file. It is deleted at the start of the update test and
    ''' in Dispose, so choices saved by earlier runs cannot affect the result.
    ''' </summary>
    Private ReadOnly versionFile As String = Path.Combine(Application.StartupPath, "pscversion.txt")
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "ftp-" & Guid.NewGuid().ToString("N"))

    <Fact>
    Public Sub UpdateIsShownForANewReleaseNotDismissed()
        File.Delete(versionFile)
        ' With no saved choice, a higher version is offered, while the running version and an
        ' empty string are not.
        Assert.True(Main.newerRelease("9.0.0.0"))
        Assert.False(Main.newerRelease(Global.AldaNia.My.MyProject.Application.Info.Version.ToString))
        Assert.False(Main.newerRelease(""))
        Using dlg As New dlgVersion
            dlg.Tag = "8.0.0.0"
            dlg.saveuserChoice()
            dlg.Tag = "9.0.0.0"
            dlg.saveuserChoice()
        End Using
        Assert.False(Main.newerRelease("9.0.0.0"))
        Assert.False(Main.newerRelease("8.0.0.0"))
        Assert.True(Main.newerRelease("9.1.0.0"))
    End Sub

    <Fact>
    Public Sub UploadPutsTheFileOnTheFtpServer()
        Directory.CreateDirectory(folder & "/server")
        ' A file that is not UTF-8 goes up byte for byte.
        Dim bytes As Byte() = Text.Encoding.GetEncoding("iso-8859-1").GetBytes("<urlset>é</urlset>")
        File.WriteAllBytes(folder & "/sitemap.xml", bytes)
        ' Binding to port 0 finds a free port. The probe is stopped at once so the FTP server can
        ' bind that port.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        ' pyftpdlib listens on loopback at that port with write access (-w), serves the server
        ' folder as root (-d), and accepts the given user and password. Standard error is
        ' redirected so its output stays off the test console.
        Using server As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & port & " -w -d " & folder & "/server -u user -P secret") With {.UseShellExecute = False, .RedirectStandardError = True})
            Try
                ' uploadF reports a failure in a message box, so the server must answer first.
                Dim listening As Boolean = False
                ' Up to 50 connection attempts with 100 ms pauses give the server about five
                ' seconds to start listening.
                For tries As Integer = 1 To 50
                    Try
                        Using connection As New TcpClient("127.0.0.1", port)
                        End Using
                        listening = True
                        Exit For
                    Catch ex As SocketException
                        Threading.Thread.Sleep(100)
                    End Try
                Next
                Assert.True(listening, "no FTP server: python3-pyftpdlib is needed")
                Dim ftp As New FtpClient
                ftp.uploadF("ftp://127.0.0.1:" & port, folder & "\sitemap.xml", "user", "secret")
                ' Byte-for-byte equality shows the ISO-8859-1 "é" was not re-encoded on the way
                ' up.
                Assert.Equal(bytes, File.ReadAllBytes(folder & "/server/sitemap.xml"))
            Finally
                ' Kill runs in Finally so the server process never outlives a failed assertion.
                server.Kill()
            End Try
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(versionFile)
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
    End Sub
End Class
