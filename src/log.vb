' Appends an error message with the current time to Log\errorLog.txt under a given folder,
' creating the folder and file when missing. The whole file is read, the new entry is added on its
' own line, and the file is rewritten. Any failure is swallowed, so logging does not throw to its
' caller.
Imports System
Imports System.IO

Public Class log

    Shared Sub New()
    End Sub
    Public Shared Sub write(ByVal exception As String, ByVal logFileLocation As String)
        Try
            If Directory.Exists(logFileLocation & "\Log") = False Then
                Directory.CreateDirectory(logFileLocation & "\Log")
            End If
            If System.IO.File.Exists(logFileLocation & "\Log\errorLog.txt") = False Then
                ' Closing the stream from File.Create frees the file so the reader below can open
                ' it.
                File.Create(logFileLocation & "\Log\errorLog.txt").Close()
            End If
            Dim reader As StreamReader = New StreamReader(logFileLocation & "\Log\errorLog.txt")
            Dim content As String = reader.ReadToEnd()
            reader.Close()
            reader = Nothing
            ' A line break goes in only between entries, so the first entry has no blank line
            ' above it.
            If (content <> "") Then
                content = content & vbCrLf
            End If
            content = content & exception & " ; " & System.DateTime.Now.ToString()
            Dim writer As StreamWriter = New StreamWriter(logFileLocation & "\Log\errorLog.txt")
            writer.Write(content)
            writer.Close()
            writer = Nothing
        Catch ex As Exception
            'Fail Silently
        End Try

    End Sub

End Class
