''' <summary>
''' Shows the application's product name and version when the splash window loads.
''' </summary>
Public NotInheritable Class Splash

    Private Sub Splash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lblProduct.Text = My.Application.Info.ProductName & " " & My.Application.Info.Version.ToString
    End Sub
End Class
