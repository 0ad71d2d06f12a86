''' <summary>
''' The main window: an MDI parent whose menu and toolbar open the program's windows.
''' Globaldata's isopen flags keep each window from opening twice.
''' </summary>
Public Class Main

    ''' <summary>
    ''' Asks the vendor site for the newest release, and shows dlgVersion when newerRelease says
    ''' so. A failed read is silent.
    ''' </summary>
    Private Sub Main_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            Dim request As Net.WebRequest = Net.WebRequest.Create("http://www.vendor-site.example/version.txt")
            request.Timeout = 10000
            Dim release As String
            Using reader As New IO.StreamReader(request.GetResponse().GetResponseStream())
                release = reader.ReadToEnd().Trim
            End Using
            If newerRelease(release) Then
                Dim dlg As New dlgVersion
                dlg.Tag = release
                dlg.ShowDialog(Me)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' True for a release that is not the running one and that the user has not asked, through
    ''' dlgVersion's pscversion.txt, not to be told of again.
    ''' </summary>
    Friend Shared Function newerRelease(ByVal release As String) As Boolean
        If release = "" OrElse release = My.Application.Info.Version.ToString Then
            Return False
        End If
        Return Not (IO.File.Exists(Application.StartupPath & "\pscversion.txt") AndAlso IO.File.ReadAllLines(Application.StartupPath & "\pscversion.txt").Contains(release))
    End Function

    ''' <summary>
    ''' Shows a window inside this one. With lockMenus the menu and toolbar stay off until the
    ''' window's FormClosing turns them back on.
    ''' </summary>
    Private Sub showChild(ByVal child As Form, ByVal lockMenus As Boolean)
        child.MdiParent = Me
        If lockMenus Then
            MenuStrip.Enabled = False
            ToolStrip.Enabled = False
        End If
        child.Show()
    End Sub

    ''' <summary>
    ''' Turns off what crawler.enableMenus turns back on when its window closes.
    ''' </summary>
    Public Sub lockCrawlMenus()
        For Each item As ToolStripItem In New ToolStripItem() {mnuSitemapIndex, mnuExisting, ProcessesToolMenu, ToolsMenu, HelpMenu, mnuExit, ToolStripButtonComplete, ToolStripButtonDefault, ToolStripButtonIncomplete, ToolStripButtonIndex, ToolStripButtonHelp}
            item.Enabled = False
        Next
    End Sub

    Private Sub mnuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNew.Click, ToolStripButtonNew.Click
        If Not isopenSitemapConfiguration Then
            isopenSitemapConfiguration = True
            Dim config As New SitemapConfiguration
            AddHandler config.FormClosed, Sub() isopenSitemapConfiguration = False
            showChild(config, False)
        End If
    End Sub

    ''' <summary>
    ''' Asks for a project's sitemapconfig.xml and opens its settings with the title fixed.
    ''' </summary>
    Private Sub mnuExisting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExisting.Click
        If Not isopenChangeExisting Then
            Dim dlg As New OpenFileDialog
            dlg.InitialDirectory = SitemapConfiguration.workingFolder()
            dlg.Filter = "Project settings (sitemapconfig.xml)|sitemapconfig.xml"
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                isopenChangeExisting = True
                Dim config As New SitemapConfiguration
                config.Tag = dlg.FileName
                AddHandler config.FormClosed, Sub() isopenChangeExisting = False
                showChild(config, False)
            End If
        End If
    End Sub

    Private Sub mnuSitemapIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSitemapIndex.Click, ToolStripButtonIndex.Click
        If Not isopenSitemapIndex Then
            isopenSitemapIndex = True
            Dim index As New SitemapIndex
            AddHandler index.FormClosed, Sub() isopenSitemapIndex = False
            showChild(index, False)
        End If
    End Sub

    Private Sub mnuComplete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuComplete.Click, ToolStripButtonComplete.Click
        If Not isopenCompleteProcess Then
            isopenCompleteProcess = True
            Dim jobs As New finishedJobs
            AddHandler jobs.FormClosed, Sub() isopenCompleteProcess = False
            showChild(jobs, True)
        End If
    End Sub

    Private Sub mnuIncomplete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIncomplete.Click, ToolStripButtonIncomplete.Click
        If Not isopenIncompleteProcess Then
            isopenIncompleteProcess = True
            Dim jobs As New unfinishedJobs
            Globaldata.frm = jobs
            Globaldata.frmIncomplete = jobs
            AddHandler jobs.FormClosed, Sub() isopenIncompleteProcess = False
            showChild(jobs, False)
        Else
            frmIncomplete.Activate()
        End If
    End Sub

    Private Sub mnuDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDefault.Click, ToolStripButtonDefault.Click
        If Not isopenGeneralSettings Then
            isopenGeneralSettings = True
            Dim settings As New generalSettings
            AddHandler settings.FormClosed, Sub() isopenGeneralSettings = False
            showChild(settings, True)
        End If
    End Sub

    Private Sub mnuKeywordCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeywordCheck.Click
        showChild(New Form1, False)
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click, ToolStripButtonHelp.Click
        Dim about As New Aboutus
        about.ShowDialog(Me)
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub
End Class
