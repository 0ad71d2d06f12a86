''' <summary>
''' What crawlLink.parse reads from one page. Title and Description start empty, not Nothing,
''' because saveHtmlSitemap trims them.
''' </summary>
Public Class urlClass
    Public Url As String = String.Empty
    Public Title As String = String.Empty
    Public Description As String = String.Empty
    Public Size As Integer = 0
    Public Keywords As String = String.Empty
    Public linkLocal As ArrayList
    Public keydescList As ArrayList
    Public tagCountList As ArrayList
    Private indexOK As Boolean = True
    Private followOK As Boolean = True

    Public ReadOnly Property RobotIndexOK() As Boolean
        Get
            Return indexOK
        End Get
    End Property

    Public ReadOnly Property RobotFollowOK() As Boolean
        Get
            Return followOK
        End Get
    End Property

    ''' <summary>
    ''' Reads a robots meta content such as "noindex,nofollow". "none" forbids both and "all"
    ''' allows both.
    ''' </summary>
    Public Sub SetRobotDirective(ByVal content As String)
        For Each directive As String In content.ToLower.Split(","c)
            Select Case directive.Trim
                Case "noindex"
                    indexOK = False
                Case "nofollow"
                    followOK = False
                Case "none"
                    indexOK = False
                    followOK = False
                Case "index"
                    indexOK = True
                Case "follow"
                    followOK = True
                Case "all"
                    indexOK = True
                    followOK = True
            End Select
        Next
    End Sub
End Class
