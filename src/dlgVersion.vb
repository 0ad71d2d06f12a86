' Tells the user a newer release of the product is available and offers the vendor site. When the
' OK button is clicked with the checkbox ticked, the form's Tag is appended as a line to
' pscversion.txt in the startup folder. Following the link opens the site and closes the form.
Imports System.Windows.Forms
Imports System.IO
Imports System.Resources
Public Class dlgVersion

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The form closes either way, so an unticked box leaves the file untouched.
        If chkmsg.CheckState = CheckState.Checked Then
            saveuserChoice()
        End If
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgVersion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Exceptions are swallowed, so the dialog still shows even if setting a label fails.
            Me.Text = My.Application.Info.ProductName & " Update Notifier"
            lblVersion.Text = "Newer verion of " & My.Application.Info.ProductName & " is available for download."
            lblDownload.Text = "Click the link below to proceed."
            LinkLabelSite.Text = "http://www.vendor-site.example"
            chkmsg.Text = "Don't show this message again until new release."

        Catch ex As Exception

        End Try
    End Sub

    Private Sub LinkLabelSite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelSite.LinkClicked
        Try
            ' The link is disabled first so it cannot be clicked again; if the launch throws,
            ' Close is skipped and the form stays open.
            LinkLabelSite.Enabled = False
            Process.Start("http://www.vendor-site.example")
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub saveuserChoice()
        Try
            Dim content As String = ""
            ' The whole file is read first so that earlier lines survive the rewrite; saving "b"
            ' after "a" gives "a", newline, "b".
            If (File.Exists(Application.StartupPath & "\pscversion.txt")) Then
                Dim sr As New StreamReader(Application.StartupPath & "\pscversion.txt")
                content = sr.ReadToEnd
                sr.Close()
                sr = Nothing
            End If
            ' add new line if necessary
            If content <> "" Then
                content &= vbNewLine
            End If

            content &= Me.Tag
            ' StreamWriter replaces the file with the combined text; any failure leaves the choice
            ' unsaved without notice.
            Dim sw As New StreamWriter(Application.StartupPath & "\pscversion.txt")
            sw.Write(content)
            sw.Close()
            sw = Nothing
        Catch ex As Exception

        End Try
    End Sub
End Class
