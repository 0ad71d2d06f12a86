Imports System.Reflection

''' <summary>
''' Default settings: Save writes where the program keeps its files, and the window reads them back.
''' </summary>
Public Class GeneralSettingsTests
    Implements IDisposable

    ''' <summary>
    ''' Save writes this file into the program's startup folder. The constructor deletes it, so the
    ''' values read back can only come from this test's Save.
    ''' </summary>
    Private ReadOnly settingsFile As String = Path.Combine(Application.StartupPath, "defaultSitemapSettings.xml")
    Private ReadOnly folderFile As String = Path.Combine(Application.StartupPath, "workingfolder.xml")

    Public Sub New()
        File.Delete(settingsFile)
    End Sub

    ''' <summary>
    ''' Runs once with workingfolder.xml present, holding an empty workingfolder element, and once
    ''' with no such file.
    ''' </summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub SaveWritesWhatTheWindowReadsBack(ByVal folderFileExists As Boolean)
        File.Delete(folderFile)
        If folderFileExists Then File.WriteAllText(folderFile, "<?xml version=""1.0""?><root><workingfolder></workingfolder></root>")
        Dim window As New generalSettings
        window.Show()
        window.dtUpdated.Value = New DateTime(2026, 3, 4)
        window.udFrequency.SelectedItem = "Weekly"
        window.udPriority.Value = 0.8D
        window.udTimeOut.Value = 7
        window.udMaxLink.Value = 25
        window.chkIncludeExtLinks.Checked = True
        window.chkObeyRobots.Checked = True
        window.chkNoFollow.Checked = False
        window.chkQueryString.Checked = True
        window.txtworkingfolder.Text = "/tmp/sites"
        ' Closed first, so the message that ends Save has no owner to open over and Save stops
        ' there, after writing.
        window.Close()
        Try
            ' Reflection wraps any exception raised inside btnSave_Click in
            ' TargetInvocationException. Only that type is caught, so any other failure still
            ' fails the test.
            SitemapConfigurationTests.invoke(window, "btnSave_Click", Nothing, EventArgs.Empty)
        Catch ex As TargetInvocationException
        End Try
        Using again As New generalSettings
            again.Show()
            ' The array is filled by implicit conversion to String. Booleans become "True" or
            ' "False", and the Decimal priority is converted with the current culture, giving
            ' "0.8" where the decimal separator is a dot.
            Dim shown As String() = {again.dtUpdated.Value.ToString("yyyy-MM-dd"), again.udFrequency.SelectedItem, again.udPriority.Value, again.udTimeOut.Value,
                again.udMaxLink.Value, again.chkIncludeExtLinks.Checked, again.chkObeyRobots.Checked, again.chkNoFollow.Checked,
                again.chkQueryString.Checked, again.txtworkingfolder.Text}
            Assert.Equal(New String() {"2026-03-04", "Weekly", "0.8", "7", "25", "True", "True", "False", "True", "/tmp/sites"}, shown)
        End Using
    End Sub

    ''' <summary>
    ''' Both files sit in the startup folder, so they are removed for the next test or run.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(settingsFile)
        File.Delete(folderFile)
    End Sub
End Class
