Imports System.Net
Imports System.Threading

''' <summary>
''' Serves a few pages on 127.0.0.1 for a test, and stops when disposed. A path that is not
''' given answers 404.
''' </summary>
Public Class TestSite
    Implements IDisposable

    Private ReadOnly listener As New HttpListener
    Private ReadOnly pages As Dictionary(Of String, String)
    Public ReadOnly Root As String
    ''' <summary>A request for this path waits for Release, after setting Requested.</summary>
    Public Held As String
    Public ReadOnly Requested As New ManualResetEvent(False)
    Public ReadOnly Release As New ManualResetEvent(False)

    Public Sub New(ByVal pages As Dictionary(Of String, String))
        Me.pages = pages
        ' Port 0 makes the system pick a free loopback port. The probe is stopped so that
        ' HttpListener can bind the same port.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Root = "http://127.0.0.1:" & port & "/"
        listener.Prefixes.Add(Root)
        listener.Start()
        ' As a background thread, the server loop does not keep the test process alive.
        Dim th As New Thread(AddressOf serve)
        th.IsBackground = True
        th.Start()
    End Sub

    Private Sub serve()
        ' After Dispose closes the listener, GetContext throws, the exception is swallowed, and
        ' IsListening is then false, which ends the loop.
        While listener.IsListening
            Try
                Dim context As HttpListenerContext = listener.GetContext()
                ' A held request blocks this single serving loop, so every other request also
                ' waits until Release is set.
                If context.Request.Url.AbsolutePath = Held Then
                    Requested.Set()
                    Release.WaitOne()
                End If
                Dim page As String = Nothing
                ' An unknown path keeps this empty body and is answered with status 404.
                Dim body As Byte() = New Byte() {}
                If pages.TryGetValue(context.Request.Url.AbsolutePath, page) Then
                    body = Text.Encoding.UTF8.GetBytes(page)
                    ' The content type is chosen by extension: "/a.xml" gets text/xml, "/b.css"
                    ' gets text/css, and anything else gets UTF-8 HTML.
                    context.Response.ContentType = If(context.Request.Url.AbsolutePath.EndsWith(".xml"), "text/xml", If(context.Request.Url.AbsolutePath.EndsWith(".css"), "text/css", "text/html; charset=utf-8"))
                Else
                    context.Response.StatusCode = 404
                End If
                context.Response.OutputStream.Write(body, 0, body.Length)
                context.Response.Close()
            Catch ex As Exception
            End Try
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Release is set first so that a held request resumes instead of blocking the serving
        ' thread forever once the listener is closed.
        Release.Set()
        listener.Close()
    End Sub
End Class
