''' <summary>
''' Plain pair of a key string and its description string.
''' </summary>
Public Class keyDesc
    Public key As String
    Public desc As String

End Class
