' An about dialog that sets its title and site link on load, closes when the form or its panel is
' clicked, and opens the link when it is clicked.
Imports System.Drawing.Imaging
Public Class Aboutus
    Private Sub Aboutus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Close()
    End Sub

    Private Sub Aboutus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About Planet Sitemap Creator " & "2007 Professional "
        Me.LinkLabelSite.Text = "http://www.sitemap-tool.example"
    End Sub

    Private Sub Panel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.Click
        Me.Close()
    End Sub

    Private Sub LinkLabelSite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelSite.LinkClicked
        Try
            ' The link is disabled before launching so repeat clicks cannot start it again, and it
            ' stays disabled if Process.Start throws.
            LinkLabelSite.Enabled = False
            System.Diagnostics.Process.Start(Me.LinkLabelSite.Text)
        Catch exp As Exception
        End Try
    End Sub
End Class
