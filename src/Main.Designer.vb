<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNew = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExisting = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSitemapIndex = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.ProcessesToolMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuComplete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuIncomplete = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDefault = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuKeywordCheck = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonNew = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonComplete = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonIncomplete = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonDefault = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonIndex = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonHelp = New System.Windows.Forms.ToolStripButton
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.ProcessesToolMenu, Me.ToolsMenu, Me.HelpMenu})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(792, 24)
        Me.MenuStrip.TabIndex = 0
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNew, Me.mnuExisting, Me.mnuSitemapIndex, Me.mnuExit})
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Text = "&File"
        '
        'mnuNew
        '
        Me.mnuNew.Name = "mnuNew"
        Me.mnuNew.Text = "&New sitemap"
        '
        'mnuExisting
        '
        Me.mnuExisting.Name = "mnuExisting"
        Me.mnuExisting.Text = "&Change existing"
        '
        'mnuSitemapIndex
        '
        Me.mnuSitemapIndex.Name = "mnuSitemapIndex"
        Me.mnuSitemapIndex.Text = "Sitemap &index"
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Text = "E&xit"
        '
        'ProcessesToolMenu
        '
        Me.ProcessesToolMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuComplete, Me.mnuIncomplete})
        Me.ProcessesToolMenu.Name = "ProcessesToolMenu"
        Me.ProcessesToolMenu.Text = "&Processes"
        '
        'mnuComplete
        '
        Me.mnuComplete.Name = "mnuComplete"
        Me.mnuComplete.Text = "&Complete processes"
        '
        'mnuIncomplete
        '
        Me.mnuIncomplete.Name = "mnuIncomplete"
        Me.mnuIncomplete.Text = "&Incomplete processes"
        '
        'ToolsMenu
        '
        Me.ToolsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDefault, Me.mnuKeywordCheck})
        Me.ToolsMenu.Name = "ToolsMenu"
        Me.ToolsMenu.Text = "&Tools"
        '
        'mnuDefault
        '
        Me.mnuDefault.Name = "mnuDefault"
        Me.mnuDefault.Text = "&Default settings"
        '
        'mnuKeywordCheck
        '
        Me.mnuKeywordCheck.Name = "mnuKeywordCheck"
        Me.mnuKeywordCheck.Text = "&Keyword check"
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbout})
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.Text = "&Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Text = "&About"
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNew, Me.ToolStripButtonComplete, Me.ToolStripButtonIncomplete, Me.ToolStripButtonDefault, Me.ToolStripButtonIndex, Me.ToolStripButtonHelp})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(792, 25)
        Me.ToolStrip.TabIndex = 1
        '
        'ToolStripButtonNew
        '
        Me.ToolStripButtonNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNew.Image = Global.AldaNia.My.Resources.Resources.sitemap
        Me.ToolStripButtonNew.Name = "ToolStripButtonNew"
        Me.ToolStripButtonNew.Text = "New sitemap"
        '
        'ToolStripButtonComplete
        '
        Me.ToolStripButtonComplete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonComplete.Image = Global.AldaNia.My.Resources.Resources.complete
        Me.ToolStripButtonComplete.Name = "ToolStripButtonComplete"
        Me.ToolStripButtonComplete.Text = "Complete processes"
        '
        'ToolStripButtonIncomplete
        '
        Me.ToolStripButtonIncomplete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonIncomplete.Image = Global.AldaNia.My.Resources.Resources.incomplete
        Me.ToolStripButtonIncomplete.Name = "ToolStripButtonIncomplete"
        Me.ToolStripButtonIncomplete.Text = "Incomplete processes"
        '
        'ToolStripButtonDefault
        '
        Me.ToolStripButtonDefault.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonDefault.Image = Global.AldaNia.My.Resources.Resources.tools
        Me.ToolStripButtonDefault.Name = "ToolStripButtonDefault"
        Me.ToolStripButtonDefault.Text = "Default settings"
        '
        'ToolStripButtonIndex
        '
        Me.ToolStripButtonIndex.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonIndex.Image = Global.AldaNia.My.Resources.Resources.SITEMAP1
        Me.ToolStripButtonIndex.Name = "ToolStripButtonIndex"
        Me.ToolStripButtonIndex.Text = "Sitemap index"
        '
        'ToolStripButtonHelp
        '
        Me.ToolStripButtonHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonHelp.Image = Global.AldaNia.My.Resources.Resources.manual
        Me.ToolStripButtonHelp.Name = "ToolStripButtonHelp"
        Me.ToolStripButtonHelp.Text = "About"
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AldaNia"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExisting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSitemapIndex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProcessesToolMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuComplete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuIncomplete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDefault As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuKeywordCheck As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonComplete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonIncomplete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonDefault As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonIndex As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonHelp As System.Windows.Forms.ToolStripButton
End Class
