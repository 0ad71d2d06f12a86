' Stand-in for the outside web hosts that the program calls and that can't be had here: Google's
' sitemap ping and the vendor site's version.txt. It listens on 127.0.0.1, and the program reaches
' it through http_proxy, so the program's fixed addresses stay as they are.
' Usage: StandInHost.exe PORT FOLDER, where FOLDER holds the version.txt that it serves.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Xml

Module StandInHost
    Private folder As String = "."

    Sub Main(ByVal args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8080)
        If args.Length > 1 Then folder = args(1)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Stand-in web host on 127.0.0.1:" & port)
        While True
            ThreadPool.QueueUserWorkItem(AddressOf serve, listener.AcceptTcpClient())
        End While
    End Sub

    ''' <summary>
    ''' Answers one request. Through a proxy the request line names the whole address; asked
    ''' directly, the Host header names the host.
    ''' </summary>
    Private Sub serve(ByVal state As Object)
        Using client As TcpClient = state
            Dim stream As NetworkStream = client.GetStream()
            Dim reader As New StreamReader(stream, Encoding.ASCII)
            Dim target As String = reader.ReadLine().Split(" "c)(1)
            Dim host As String = ""
            Dim line As String = reader.ReadLine()
            While Not String.IsNullOrEmpty(line)
                If line.ToLower.StartsWith("host:") Then host = line.Substring(5).Trim
                line = reader.ReadLine()
            End While
            Dim address As New Uri(If(target.StartsWith("http://"), target, "http://" & host & target))
            Dim status As String = "404 Not Found"
            Dim body As String = "Not found"
            If address.AbsolutePath = "/webmasters/sitemaps/ping" AndAlso isSitemap(queryValue(address, "sitemap")) Then
                status = "200 OK"
                body = "Sitemap notification received"
            ElseIf address.AbsolutePath = "/version.txt" AndAlso File.Exists(Path.Combine(folder, "version.txt")) Then
                status = "200 OK"
                body = File.ReadAllText(Path.Combine(folder, "version.txt"))
            End If
            Console.WriteLine(address.ToString & " " & status)
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(body)
            Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.0 " & status & vbCrLf & "Content-Type: text/plain" & vbCrLf & "Content-Length: " & bytes.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
            stream.Write(head, 0, head.Length)
            stream.Write(bytes, 0, bytes.Length)
        End Using
    End Sub

    Private Function queryValue(ByVal address As Uri, ByVal name As String) As String
        For Each pair As String In address.Query.TrimStart("?"c).Split("&"c)
            If pair.StartsWith(name & "=") Then Return Uri.UnescapeDataString(pair.Substring(name.Length + 1))
        Next
        Return ""
    End Function

    ''' <summary>
    ''' True when the address can be fetched and holds a urlset document.
    ''' </summary>
    Private Function isSitemap(ByVal address As String) As Boolean
        Try
            Dim request As WebRequest = WebRequest.Create(address)
            request.Timeout = 10000
            Dim doc As New XmlDocument
            doc.XmlResolver = Nothing
            Using response As WebResponse = request.GetResponse()
                doc.Load(response.GetResponseStream())
            End Using
            Return doc.DocumentElement.LocalName = "urlset"
        Catch ex As Exception
            Return False
        End Try
    End Function
End Module
