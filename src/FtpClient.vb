Imports System.Net
Imports System.Net.Security
Imports System.Security.Authentication
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Text.RegularExpressions
Public Class FtpClient

    'Download Methods

    'Download a file from from an ftp location
    'requestedfile   --> ftp location eg: ftp://abc.com/e/file.txt
    'destpath        --> local path where the file should be downloaded. eg: c:/test.txt
    'username             --> ftp username
    'password            --> ftp password
    Public Sub downloadF(ByVal requestedfile As String, ByVal destpath As String, ByVal username As String, ByVal password As String)
        Dim responseStream As Stream
        Dim fileStream As Stream
        Try
            Console.WriteLine("inside donwloadf " & requestedfile & "    " & destpath)
            'For downloading we will use RETR method
            Dim reqFTP As FtpWebRequest
            reqFTP = DirectCast(FtpWebRequest.Create(requestedfile), FtpWebRequest)
            reqFTP.Method = "RETR"
            reqFTP.Credentials = New NetworkCredential(username, password)
            Dim ftpResponse As FtpWebResponse
            ftpResponse = DirectCast(reqFTP.GetResponse(), FtpWebResponse)
            responseStream = ftpResponse.GetResponseStream()
            If Not File.Exists(destpath) Then
                File.Create(destpath).Close()
            End If
            fileStream = File.Open(destpath, FileMode.Create)
            Dim buffer As Byte() = New Byte(2048) {}
            Dim bytesRead As Integer = -1

            bytesRead = responseStream.Read(buffer, 0, buffer.Length)
            While bytesRead > 0
                fileStream.Write(buffer, 0, bytesRead)
                bytesRead = responseStream.Read(buffer, 0, buffer.Length)
            End While
            fileStream.Close()
            responseStream.Close()
        Catch ex As Exception
            Console.WriteLine("Inside downloadF " & ex.Message & "    " & ex.StackTrace)
            Console.WriteLine("Close all streams")
            If fileStream IsNot Nothing Then
                fileStream.Close()
                fileStream.Dispose()
            End If
            If responseStream IsNot Nothing Then
                responseStream.Close()
                responseStream.Dispose()
            End If
            ' The caller must not go on as if the file had come down.
            Throw
        End Try
    End Sub

    Public Sub downloadW(ByVal requestedfile As String, ByVal destpath As String, ByVal username As String, ByVal password As String)
        'Webclient
        Try
            Dim client As New System.Net.WebClient()
            client.Credentials = New NetworkCredential(username, password)
            My.Computer.FileSystem.WriteAllBytes(destpath, client.DownloadData(requestedfile), False)
            MsgBox("File downloaded!")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

#Region "download_folder"
    'Download a file from from an ftp location
    'requestedfile   --> ftp location eg: ftp://abc.com/e/file.txt
    'destpath        --> local path where the file should be downloaded. eg: c:/test.rar
    Public Sub downloadFolderF(ByVal requestedFolder As String, ByVal destpath As String, ByVal username As String, ByVal password As String)
        Try
            Console.WriteLine("Inside downloadFolder " & requestedFolder & " , " & destpath & " , " & username)
            createDirectory(destpath.Trim) 'local directory
            Dim content As String = viewDirListF(requestedFolder, username, password)
            'folder listing is obtained

            Console.WriteLine(content)

            If (content.Trim.Length > 0) Then
                'files are present in the ftp folder

                'getting the directories separately
                Try
                    Dim directories As String() = getDirectories(content)

                    If directories.Length > 0 Then
                        For Each d As String In directories
                            If Not String.IsNullOrEmpty(d) AndAlso isPlainEntryName(d) Then
                                Console.WriteLine(requestedFolder.Trim & "/" & d.Trim & ", " & destpath.Trim & "\" & d.Trim & ", " & username)
                                downloadFolderF(requestedFolder.Trim & "/" & d.Trim, destpath.Trim & "\" & d.Trim, username, password)
                            End If
                        Next
                    End If


                    'Getting the files
                    Try
                        Dim files As String() = getFiles(content)
                        If files.Length > 0 Then
                            For Each f As String In files
                                If Not String.IsNullOrEmpty(f) AndAlso isPlainEntryName(f) Then

                                    Console.WriteLine(requestedFolder.Trim & "/" & f.Trim & ", " & destpath.Trim & "\" & f.Trim & ", " & username)
                                    downloadF(requestedFolder.Trim & "/" & f.Trim, destpath.Trim & "\" & f.Trim, username, password)
                                End If
                            Next
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message & "  " & ex.StackTrace)
                    End Try


                Catch ex As Exception
                    MsgBox(ex.Message & "   " & ex.StackTrace)
                End Try
            End If
        Catch ex As Exception
            MsgBox(ex.Message & "   " & ex.StackTrace) 'download folder 
        End Try
    End Sub
    'A listed entry name must be a single local path segment
    Private Function isPlainEntryName(ByVal name As String) As Boolean
        Dim n As String = name.Trim
        If n = "." OrElse n = ".." Then
            Return False
        End If
        Return n.IndexOfAny(Path.GetInvalidFileNameChars()) < 0
    End Function

    Public Sub downloadFolderW(ByVal requestedfile As String, ByVal destpath As String, ByVal username As String, ByVal password As String)
        'Webclient
        Try
            Dim client As New System.Net.WebClient()
            client.Credentials = New NetworkCredential(username, password)
            My.Computer.FileSystem.WriteAllBytes(destpath, client.DownloadData(requestedfile), False)
            MsgBox("File downloaded!")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
#End Region
#Region "upload file"
    Public Sub uploadF(ByVal ftppath As String, ByVal localfile As String, ByVal username As String, ByVal password As String)
        Try
            If (File.Exists(localfile)) Then
                Dim pathParts As String() = localfile.Split("\")
                Dim requestedfile As String = ftppath + "/" + pathParts(UBound(pathParts))
                Dim reqFTP As FtpWebRequest
                reqFTP = DirectCast(FtpWebRequest.Create(requestedfile), FtpWebRequest)
                reqFTP.Method = "STOR"
                reqFTP.Credentials = New NetworkCredential(username, password)
                Dim fileBytes As Byte() = File.ReadAllBytes(localfile)
                reqFTP.ContentLength = fileBytes.Length
                Dim requestStream As Stream = reqFTP.GetRequestStream()
                requestStream.Write(fileBytes, 0, fileBytes.Length)
                requestStream.Close()
                Dim response As FtpWebResponse = DirectCast(reqFTP.GetResponse(), FtpWebResponse)
                Console.WriteLine(response.StatusDescription)

            End If
        Catch ex As Exception
            MsgBox(ex.ToString & "    " & ex.StackTrace)
        End Try
    End Sub

    Public Sub uploadW(ByVal filepath As String, ByVal uploadfile As String, ByVal username As String, ByVal password As String)
        Try
            Dim clientftp As New Net.WebClient
            clientftp.Credentials = New System.Net.NetworkCredential(username, password)
            clientftp.UploadFile(filepath, uploadfile)
            MsgBox("File uploaded!")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

#End Region
#Region "Upload_Folder"
    Public Sub uploadFolderF(ByVal filepath As String, ByVal uploadfolder As String, ByVal username As String, ByVal password As String)
        Try

            If (System.IO.Directory.Exists(uploadfolder)) Then
                Dim pathParts As String() = uploadfolder.Split("\")
                ' pathParts(UBound(pathParts)) contains the folder name
                Dim ftppath As String = filepath.Trim & "/" & pathParts(UBound(pathParts)).Trim

                Console.WriteLine(ftppath)
                makeDirF(ftppath, username, password)

                ' Upload all files

                Try

                    Dim files() As String = System.IO.Directory.GetFiles(uploadfolder)

                    If files.Length > 0 Then
                        For Each f As String In files
                            If Not String.IsNullOrEmpty(f) Then
                                Console.WriteLine("Line 212" & ftppath & "   " & ftppath)

                                uploadF(ftppath, f, username, password)

                            End If
                        Next
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message & "      " & ex.StackTrace)
                End Try

                ' Upload All Folders And make it reccursive call to the same method

                Try

                    Dim subfolders() As String = System.IO.Directory.GetDirectories(uploadfolder)
                    If subfolders.Length > 0 Then
                        For Each subfolder As String In subfolders
                            If Not String.IsNullOrEmpty(subfolder) Then
                                Console.WriteLine("Line 225 " & ftppath & "    " & subfolder)
                                uploadFolderF(ftppath, subfolder, username, password)
                            End If
                        Next
                    End If

                Catch ex As Exception
                    MsgBox(ex.Message & "    " & ex.StackTrace)
                End Try

            Else
                MsgBox("Directory doesnot exists")
            End If
        Catch ex As Exception
            MsgBox(ex.ToString & "   " & ex.StackTrace)
        End Try
    End Sub
    Public Sub uploadFolderW(ByVal filepath As String, ByVal uploadfile As String, ByVal username As String, ByVal password As String)
        Try
            Dim clientftp As New Net.WebClient
            clientftp.Credentials = New System.Net.NetworkCredential(username, password)
            clientftp.UploadFile(filepath, uploadfile)
            MsgBox("File uploaded!")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
#End Region
#Region "delete file"
    Public Sub deleteF(ByVal filename As String, ByVal username As String, ByVal password As String)
        'filename --> The filename which is to be deleted
        Try
            Dim reqFTP As FtpWebRequest
            reqFTP = DirectCast(FtpWebRequest.Create(filename), FtpWebRequest)
            reqFTP.Method = "DELE"
            reqFTP.Credentials = New NetworkCredential(username, password)
            Dim ftpResponse As FtpWebResponse
            ftpResponse = DirectCast(reqFTP.GetResponse(), FtpWebResponse)
            MsgBox(ftpResponse.StatusDescription)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
#End Region
#Region "delete folder"
    Public Sub deleteFolderF(ByVal filename As String, ByVal username As String, ByVal password As String)
        Try
            Dim reqFTP As FtpWebRequest
            reqFTP = DirectCast(FtpWebRequest.Create(filename), FtpWebRequest)
            'We have used the RMD method for the delete directory method.
            reqFTP.Method = "RMD"
            reqFTP.Credentials = New NetworkCredential(username, password)
            Dim ftpResponse As FtpWebResponse
            ftpResponse = DirectCast(reqFTP.GetResponse(), FtpWebResponse)
            MsgBox(ftpResponse.StatusDescription)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

#End Region

#Region "view Directory list"

    'viewDirListF  -- To view the list of content in an ftp folder
    ' It returns a string containing the content of the remote ftp folder
    Public Function viewDirListF(ByVal dirname As String, ByVal username As String, ByVal password As String) As String
        Dim content As String = ""
        Try
            'dirname --> Name of the directory
            'request the  URI of the FTP directory 
            Dim responseStream As Stream
            Dim request As FtpWebRequest = DirectCast(FtpWebRequest.Create(dirname), FtpWebRequest)
            request.Method = "LIST"
            request.Credentials = New NetworkCredential(username, password)
            Dim response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)
            responseStream = response.GetResponseStream()
            Dim reader As New StreamReader(responseStream, Encoding.UTF8)
            content = reader.ReadToEnd()
            reader.Close()
            response.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Return content
    End Function
#End Region

#Region "create file"

    Public Sub makeDirF(ByVal filename As String, ByVal username As String, ByVal password As String)
        Try
            'filename  -> This filename should be a FTP location eg: ftp://abc.com/myfolder     or ftp://ftp.abc.com/myfolder
            'asc: http://msdn.microsoft.com/en-us/library/system.security.cryptography.x509certificates.x509certificate.aspx
            'http://msdn.microsoft.com/en-us/library/system.net.ftpclient.aspx
            Console.WriteLine(filename)
            Dim reqFTP As FtpWebRequest
            reqFTP = DirectCast(FtpWebRequest.Create(filename), FtpWebRequest)
            'We have used the MKD method for the creation of directory.
            reqFTP.Method = "MKD"
            reqFTP.Credentials = New NetworkCredential(username, password)
            Dim ftpResponse As FtpWebResponse
            ftpResponse = DirectCast(reqFTP.GetResponse(), FtpWebResponse)
            MsgBox(ftpResponse.StatusDescription)
        Catch ex As Exception
            MsgBox(ex.ToString & "    " & ex.StackTrace)
        End Try
    End Sub

    Public Sub createDirectory(ByVal dirpath As String)
        Try
            Directory.CreateDirectory(dirpath)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region
#Region "helper methods"
    Public Function getDirectories(ByVal content As String) As String()

        ' content usually has an output like this
        '
        'drwxrwxrwx   1 owner   group           0 Feb 20 18:39 copyupload
        '-rw-rw-rw-   1 owner   group           0 Feb 14 14:42 ftppartialhybridformat.asc
        'drwxrwxrwx   1 owner   group           0 Dec  3 13:20 style_images
        'drwxrwxrwx   1 owner   group           0 Feb  1 17:57 sub-folder
        '
        ' In this example form the output it has been found that the content returned from the ftp server contains \r as the delimiter
        ' So here we will return the directories separated by comma

        Dim dirList As String = ""
        Dim directories() As String
        Try
            Dim lines() As String = content.Split(vbCr)
            If lines.Length > 0 Then
                For Each line As String In lines
                    If Not String.IsNullOrEmpty(line) Then
                        If containsDirectory(line) Then
                            dirList += line.Substring(line.LastIndexOf(" ")) & ","
                        End If
                    End If
                Next
                If dirList.EndsWith(",") Then
                    dirList = dirList.Substring(0, dirList.Length - 1)
                End If
                directories = dirList.Split(",")
            End If
        Catch ex As Exception
            MsgBox(ex.Message & "   " & ex.StackTrace)
        End Try
        Return directories
    End Function

    Public Function getFiles(ByVal content As String) As String()

        ' content usually has an output like this
        '
        'drwxrwxrwx   1 owner   group           0 Feb 20 18:39 copyupload
        '-rw-rw-rw-   1 owner   group           0 Feb 14 14:42 ftppartialhybridformat.asc
        'drwxrwxrwx   1 owner   group           0 Dec  3 13:20 style_images
        'drwxrwxrwx   1 owner   group           0 Feb  1 17:57 sub-folder
        '
        ' In this example form the output it has been found that the content returned from the ftp server contains \r as the delimiter
        ' So here we will return the files separated by comma

        Dim fileList As String = " "
        Dim files() As String
        Dim index As Integer

        Try
            If content.Trim.Length > 0 Then
                Dim lines() As String = content.Split(vbCr)
                For Each line As String In lines
                    If Not String.IsNullOrEmpty(line) Then
                        ' A Unix listing may begin with a "total" line, which names no file.
                        If (Not containsDirectory(line)) AndAlso Not line.Trim.StartsWith("total ") Then
                            index = line.LastIndexOf(" ")
                            If index > 0 Then
                                fileList += line.Substring(index) & ","
                            End If

                        End If
                    End If
                Next
                If fileList.EndsWith(",") Then
                    fileList = fileList.Substring(0, fileList.Length - 1)
                End If
                files = fileList.Split(",")
                Return files
            End If
        Catch ex As Exception
            MsgBox(ex.Message & "  " & ex.StackTrace)
        End Try
    End Function



#End Region
#Region "Regex trial"
    Public Function containsDirectory(ByVal source As String) As Boolean
        Dim status As Boolean = False
        Try
            ' source may be a directory or a single file name
            ' In this block we realise whether it contains a directory name or a file name
            If source.Trim.Length > 0 Then
                Dim pattern As String = "<DIR>|(d(r|-)(w|-)(x|-)(r|-)(w|-)(x|-)(r|-)(w|-)(x|-))"
                Dim matchList As MatchCollection = System.Text.RegularExpressions.Regex.Matches(source, pattern, RegexOptions.IgnoreCase Or RegexOptions.ExplicitCapture)
                If (matchList.Count > 0) Then
                    status = True
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message & "   " & ex.StackTrace)
        End Try
        Return status
    End Function
    Public Function directoryMarks(ByVal source As String) As String()
        'The method can be used to determine whether the source is either a directory or file
        Try
            Dim pattern As String = "<DIR>|(d(r|-)(w|-)(x|-)(r|-)(w|-)(x|-)(r|-)(w|-)(x|-))"
            Dim matchList As MatchCollection = System.Text.RegularExpressions.Regex.Matches(source, pattern, RegexOptions.IgnoreCase Or RegexOptions.ExplicitCapture)
            If (matchList.Count > 0) Then
                Dim matchTexts(matchList.Count - 1) As String
                For I As Integer = 0 To matchList.Count - 1
                    matchTexts(I) = matchList.Item(I).ToString()
                Next
                Return matchTexts
            End If
        Catch ex As Exception
            MsgBox(ex.Message & "    " & ex.StackTrace)
        End Try

    End Function
#End Region
#Region "Authentication"

    ' This rpoc can be used in during the connection of an ftp location

    Public Sub Authentication(ByVal ftpReq As FtpWebRequest, ByVal serverName As String, ByVal machineName As String)
        ' The client and server negotiate the security protocol 
        ' that will be used.
        ' First read the message that the client sent 
        ' unencrypted to the server.
        Dim certificates As New X509CertificateCollection()
        Dim original_stream As SslStream = DirectCast(ftpReq.GetRequestStream(), SslStream)
        Try
            original_stream.AuthenticateAsClient(serverName, certificates, SslProtocols.Tls12, True)
            ' The server name must match the name on the server certificate.
            ' No client certificate is needed.
            ' The certificate revocation list is checked during 
            ' authentication.

            ' Read a message from the client.   
            Dim serverMessage As String = ReadMessage(original_stream)
            Console.WriteLine("Server says: {0}", serverMessage)

        Catch ex As Exception
            MsgBox(ex.Message & "     " & ex.StackTrace)
        End Try
    End Sub

    ' Read Message from the stream
    Public Function ReadMessage(ByVal sslStream As SslStream) As String
        ' Read the message sent by the client.
        ' The client can send multiple messages.
        Dim buffer As Byte() = New Byte(2048) {}
        Dim messageData As New Text.StringBuilder()
        Dim bytes As Integer = -1
        Do
            ' Read the client's test message.
            bytes = sslStream.Read(buffer, 0, buffer.Length)

            ' Use Decoder class to convert from bytes to UTF8
            ' in case a character spans two buffers.
            Dim utf8Decoder As Decoder = Encoding.UTF8.GetDecoder()
            Dim chars As Char() = New Char(utf8Decoder.GetCharCount(buffer, 0, bytes) - 1) {}
            utf8Decoder.GetChars(buffer, 0, bytes, chars, 0)
            messageData.Append(chars)
            ' Check for EOF or an empty message.
        Loop Until messageData.ToString().IndexOf("<EOF>") <> -1 OrElse bytes = 0
        Return messageData.ToString()
    End Function

    Public Sub startAuthentication()


    End Sub
#End Region
#Region "Temporary place"
    Public Sub Temp()
    End Sub
#End Region

End Class
