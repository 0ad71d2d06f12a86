''' <summary>
''' Record of one keyword with its occurrence counts by HTML context: bold, italic, h1 to h6, title
''' and other, each starting at zero.
''' </summary>
Public Class htmlTagCount
    Public keyword As String = String.Empty
    Public bold As Integer = 0
    Public italic As Integer = 0
    Public h1 As Integer = 0
    Public h2 As Integer = 0
    Public h3 As Integer = 0
    Public h4 As Integer = 0
    Public h5 As Integer = 0
    Public h6 As Integer = 0
    Public title As Integer = 0
    Public other As Integer = 0
End Class
