''' <summary>
''' The Add and Edit dialog of the ignore list, over the program's own ignoresites.xml.
''' </summary>
Public Class IgnoreSiteTests
    Implements IDisposable

    Private ReadOnly ignoreFile As String = Path.Combine(Application.StartupPath, "ignoresites.xml")

    Private Sub answer(ByVal tag As String, ByVal site As String)
        Using dialog As New IgnoreSite
            dialog.Tag = tag
            dialog.Show()
            dialog.txtSite.Text = site
            dialog.OK_Button.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub AddThenEditAnEntry()
        File.Delete(ignoreFile)
        answer("New", "private")
        answer("New", "admin")
        answer("New", "priv")
        ' Only the edited entry changes, not a shorter one that its url contains.
        answer("Edit;private", "secret")
        Dim doc As New XmlDocument
        doc.Load(ignoreFile)
        Assert.Equal(New String() {"secret", "admin", "priv"}, doc.DocumentElement.ChildNodes.Cast(Of XmlNode).Select(Function(node) node.InnerText).ToArray())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(ignoreFile)
    End Sub
End Class
