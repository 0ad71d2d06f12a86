Imports System
Imports System.IO

Public Class log

    Shared Sub New()
    End Sub
    ''' <summary>
    ''' Appends "message ; local time" to Log\errorLog.txt under the folder, creating both if
    ''' missing; any error is swallowed.
    ''' </summary>
    Public Shared Sub write(ByVal exception As String, ByVal logFileLocation As String)
        Try
            If Directory.Exists(logFileLocation & "\Log") = False Then
                Directory.CreateDirectory(logFileLocation & "\Log")
            End If
            If System.IO.File.Exists(logFileLocation & "\Log\errorLog.txt") = False Then
                File.Create(logFileLocation & "\Log\errorLog.txt").Close()
            End If
            Dim tex As StreamReader = New StreamReader(logFileLocation & "\Log\errorLog.txt")
            Dim y As String = tex.ReadToEnd()
            tex.Close()
            tex = Nothing
            ' Line break only between entries, so the first entry has none.
            If (y <> "") Then
                y = y & vbCrLf
            End If
            y = y & exception & " ; " & System.DateTime.Now.ToString()
            Dim s As StreamWriter = New StreamWriter(logFileLocation & "\Log\errorLog.txt")
            s.Write(y)
            s.Close()
            s = Nothing
        Catch ex As Exception
            'Fail Silently
        End Try

    End Sub

End Class
