<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class generalSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(generalSettings))
        Me.btnSave = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.btnClose = New System.Windows.Forms.Button
        Me.TabPageFolder = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtworkingfolder = New System.Windows.Forms.TextBox
        Me.btnBrowseFolder = New System.Windows.Forms.Button
        Me.TabPageConfig = New System.Windows.Forms.TabPage
        Me.grpConfiguration = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkQueryString = New System.Windows.Forms.CheckBox
        Me.chkNoFollow = New System.Windows.Forms.CheckBox
        Me.chkObeyRobots = New System.Windows.Forms.CheckBox
        Me.udFrequency = New System.Windows.Forms.DomainUpDown
        Me.dtUpdated = New System.Windows.Forms.DateTimePicker
        Me.udPriority = New System.Windows.Forms.NumericUpDown
        Me.udTimeOut = New System.Windows.Forms.NumericUpDown
        Me.udMaxLink = New System.Windows.Forms.NumericUpDown
        Me.chkIncludeExtLinks = New System.Windows.Forms.CheckBox
        Me.lblMaxLink = New System.Windows.Forms.Label
        Me.lblFrequency = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblPriority = New System.Windows.Forms.Label
        Me.lblTimeOut = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.Label8 = New System.Windows.Forms.Label
        Me.TabPageFolder.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPageConfig.SuspendLayout()
        Me.grpConfiguration.SuspendLayout()
        CType(Me.udPriority, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udTimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udMaxLink, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(181, 287)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 37
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(262, 287)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 41
        Me.btnClose.Text = "E&xit"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'TabPageFolder
        '
        Me.TabPageFolder.Controls.Add(Me.GroupBox1)
        Me.TabPageFolder.Location = New System.Drawing.Point(4, 22)
        Me.TabPageFolder.Name = "TabPageFolder"
        Me.TabPageFolder.Size = New System.Drawing.Size(337, 260)
        Me.TabPageFolder.TabIndex = 2
        Me.TabPageFolder.Text = "Working folder"
        Me.TabPageFolder.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtworkingfolder)
        Me.GroupBox1.Controls.Add(Me.btnBrowseFolder)
        Me.GroupBox1.Location = New System.Drawing.Point(1, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(332, 114)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Default working folder"
        '
        'txtworkingfolder
        '
        Me.txtworkingfolder.Location = New System.Drawing.Point(3, 45)
        Me.txtworkingfolder.Name = "txtworkingfolder"
        Me.txtworkingfolder.Size = New System.Drawing.Size(270, 20)
        Me.txtworkingfolder.TabIndex = 5
        '
        'btnBrowseFolder
        '
        Me.btnBrowseFolder.Location = New System.Drawing.Point(277, 43)
        Me.btnBrowseFolder.Name = "btnBrowseFolder"
        Me.btnBrowseFolder.Size = New System.Drawing.Size(54, 23)
        Me.btnBrowseFolder.TabIndex = 0
        Me.btnBrowseFolder.Text = "&Browse"
        Me.btnBrowseFolder.UseVisualStyleBackColor = True
        '
        'TabPageConfig
        '
        Me.TabPageConfig.Controls.Add(Me.grpConfiguration)
        Me.TabPageConfig.Location = New System.Drawing.Point(4, 22)
        Me.TabPageConfig.Name = "TabPageConfig"
        Me.TabPageConfig.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageConfig.Size = New System.Drawing.Size(337, 260)
        Me.TabPageConfig.TabIndex = 0
        Me.TabPageConfig.Text = "Configuration"
        Me.TabPageConfig.UseVisualStyleBackColor = True
        '
        'grpConfiguration
        '
        Me.grpConfiguration.Controls.Add(Me.Label8)
        Me.grpConfiguration.Controls.Add(Me.Label4)
        Me.grpConfiguration.Controls.Add(Me.Label3)
        Me.grpConfiguration.Controls.Add(Me.Label2)
        Me.grpConfiguration.Controls.Add(Me.chkQueryString)
        Me.grpConfiguration.Controls.Add(Me.chkNoFollow)
        Me.grpConfiguration.Controls.Add(Me.chkObeyRobots)
        Me.grpConfiguration.Controls.Add(Me.udFrequency)
        Me.grpConfiguration.Controls.Add(Me.dtUpdated)
        Me.grpConfiguration.Controls.Add(Me.udPriority)
        Me.grpConfiguration.Controls.Add(Me.udTimeOut)
        Me.grpConfiguration.Controls.Add(Me.udMaxLink)
        Me.grpConfiguration.Controls.Add(Me.chkIncludeExtLinks)
        Me.grpConfiguration.Controls.Add(Me.lblMaxLink)
        Me.grpConfiguration.Controls.Add(Me.lblFrequency)
        Me.grpConfiguration.Controls.Add(Me.lblDate)
        Me.grpConfiguration.Controls.Add(Me.lblPriority)
        Me.grpConfiguration.Controls.Add(Me.lblTimeOut)
        Me.grpConfiguration.Location = New System.Drawing.Point(0, 3)
        Me.grpConfiguration.Name = "grpConfiguration"
        Me.grpConfiguration.Size = New System.Drawing.Size(338, 256)
        Me.grpConfiguration.TabIndex = 2
        Me.grpConfiguration.TabStop = False
        Me.grpConfiguration.Text = "Google XML Sitemap Configuration "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(158, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 13)
        Me.Label4.TabIndex = 84
        Me.Label4.Text = "(Min : 0.1, Max : 1.0)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(159, 91)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 83
        Me.Label3.Text = "Seconds"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(41, 190)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(237, 13)
        Me.Label2.TabIndex = 82
        Me.Label2.Text = "(e.g. <meta name=""robots"" content=""nofollow"">)"
        '
        'chkQueryString
        '
        Me.chkQueryString.AutoSize = True
        Me.chkQueryString.Location = New System.Drawing.Point(25, 206)
        Me.chkQueryString.Name = "chkQueryString"
        Me.chkQueryString.Size = New System.Drawing.Size(173, 17)
        Me.chkQueryString.TabIndex = 81
        Me.chkQueryString.Text = "Include query string parameters"
        Me.chkQueryString.UseVisualStyleBackColor = True
        '
        'chkNoFollow
        '
        Me.chkNoFollow.AutoSize = True
        Me.chkNoFollow.Location = New System.Drawing.Point(25, 174)
        Me.chkNoFollow.Name = "chkNoFollow"
        Me.chkNoFollow.Size = New System.Drawing.Size(93, 17)
        Me.chkNoFollow.TabIndex = 80
        Me.chkNoFollow.Text = "Obey nofollow"
        Me.chkNoFollow.UseVisualStyleBackColor = True
        '
        'chkObeyRobots
        '
        Me.chkObeyRobots.AutoSize = True
        Me.chkObeyRobots.Location = New System.Drawing.Point(25, 156)
        Me.chkObeyRobots.Name = "chkObeyRobots"
        Me.chkObeyRobots.Size = New System.Drawing.Size(97, 17)
        Me.chkObeyRobots.TabIndex = 79
        Me.chkObeyRobots.Text = "Obey robots.txt"
        Me.chkObeyRobots.UseVisualStyleBackColor = True
        '
        'udFrequency
        '
        Me.udFrequency.Items.Add("Daily")
        Me.udFrequency.Items.Add("Weekly")
        Me.udFrequency.Items.Add("Monthly")
        Me.udFrequency.Items.Add("Yearly")
        Me.udFrequency.Location = New System.Drawing.Point(99, 39)
        Me.udFrequency.Name = "udFrequency"
        Me.udFrequency.Size = New System.Drawing.Size(106, 20)
        Me.udFrequency.TabIndex = 28
        Me.udFrequency.Text = "Select Frequency"
        '
        'dtUpdated
        '
        Me.dtUpdated.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtUpdated.Location = New System.Drawing.Point(99, 15)
        Me.dtUpdated.Name = "dtUpdated"
        Me.dtUpdated.Size = New System.Drawing.Size(106, 20)
        Me.dtUpdated.TabIndex = 27
        '
        'udPriority
        '
        Me.udPriority.DecimalPlaces = 1
        Me.udPriority.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udPriority.Location = New System.Drawing.Point(99, 64)
        Me.udPriority.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udPriority.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udPriority.Name = "udPriority"
        Me.udPriority.Size = New System.Drawing.Size(55, 20)
        Me.udPriority.TabIndex = 29
        Me.udPriority.ThousandsSeparator = True
        Me.udPriority.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'udTimeOut
        '
        Me.udTimeOut.Location = New System.Drawing.Point(99, 87)
        Me.udTimeOut.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.udTimeOut.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udTimeOut.Name = "udTimeOut"
        Me.udTimeOut.Size = New System.Drawing.Size(55, 20)
        Me.udTimeOut.TabIndex = 30
        Me.udTimeOut.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'udMaxLink
        '
        Me.udMaxLink.Location = New System.Drawing.Point(99, 110)
        Me.udMaxLink.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.udMaxLink.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udMaxLink.Name = "udMaxLink"
        Me.udMaxLink.Size = New System.Drawing.Size(55, 20)
        Me.udMaxLink.TabIndex = 31
        Me.udMaxLink.Value = New Decimal(New Integer() {100, 0, 0, 0})
        Me.udMaxLink.Visible = False
        '
        'chkIncludeExtLinks
        '
        Me.chkIncludeExtLinks.AutoSize = True
        Me.chkIncludeExtLinks.Location = New System.Drawing.Point(25, 135)
        Me.chkIncludeExtLinks.Name = "chkIncludeExtLinks"
        Me.chkIncludeExtLinks.Size = New System.Drawing.Size(125, 17)
        Me.chkIncludeExtLinks.TabIndex = 32
        Me.chkIncludeExtLinks.Text = "Include external links"
        Me.chkIncludeExtLinks.UseVisualStyleBackColor = False
        '
        'lblMaxLink
        '
        Me.lblMaxLink.AutoSize = True
        Me.lblMaxLink.Location = New System.Drawing.Point(22, 112)
        Me.lblMaxLink.Name = "lblMaxLink"
        Me.lblMaxLink.Size = New System.Drawing.Size(54, 13)
        Me.lblMaxLink.TabIndex = 38
        Me.lblMaxLink.Text = "Max. links"
        Me.lblMaxLink.Visible = False
        '
        'lblFrequency
        '
        Me.lblFrequency.AutoSize = True
        Me.lblFrequency.Location = New System.Drawing.Point(22, 41)
        Me.lblFrequency.Name = "lblFrequency"
        Me.lblFrequency.Size = New System.Drawing.Size(57, 13)
        Me.lblFrequency.TabIndex = 34
        Me.lblFrequency.Text = "Frequency"
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Location = New System.Drawing.Point(22, 22)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(72, 13)
        Me.lblDate.TabIndex = 33
        Me.lblDate.Text = "Date updated"
        '
        'lblPriority
        '
        Me.lblPriority.AutoSize = True
        Me.lblPriority.Location = New System.Drawing.Point(22, 64)
        Me.lblPriority.Name = "lblPriority"
        Me.lblPriority.Size = New System.Drawing.Size(38, 13)
        Me.lblPriority.TabIndex = 35
        Me.lblPriority.Text = "Priority"
        '
        'lblTimeOut
        '
        Me.lblTimeOut.AutoSize = True
        Me.lblTimeOut.Location = New System.Drawing.Point(22, 89)
        Me.lblTimeOut.Name = "lblTimeOut"
        Me.lblTimeOut.Size = New System.Drawing.Size(45, 13)
        Me.lblTimeOut.TabIndex = 36
        Me.lblTimeOut.Text = "Timeout"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageConfig)
        Me.TabControl1.Controls.Add(Me.TabPageFolder)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(345, 286)
        Me.TabControl1.TabIndex = 40
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(195, 207)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(139, 13)
        Me.Label8.TabIndex = 94
        Me.Label8.Text = "( to process dynamic pages)"
        '
        'generalSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(344, 316)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "generalSettings"
        Me.Text = "Default Settings"
        Me.TabPageFolder.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPageConfig.ResumeLayout(False)
        Me.grpConfiguration.ResumeLayout(False)
        Me.grpConfiguration.PerformLayout()
        CType(Me.udPriority, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udTimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udMaxLink, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents TabPageFolder As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtworkingfolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseFolder As System.Windows.Forms.Button
    Friend WithEvents TabPageConfig As System.Windows.Forms.TabPage
    Friend WithEvents grpConfiguration As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkQueryString As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoFollow As System.Windows.Forms.CheckBox
    Friend WithEvents chkObeyRobots As System.Windows.Forms.CheckBox
    Friend WithEvents udFrequency As System.Windows.Forms.DomainUpDown
    Friend WithEvents dtUpdated As System.Windows.Forms.DateTimePicker
    Friend WithEvents udPriority As System.Windows.Forms.NumericUpDown
    Friend WithEvents udTimeOut As System.Windows.Forms.NumericUpDown
    Friend WithEvents udMaxLink As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkIncludeExtLinks As System.Windows.Forms.CheckBox
    Friend WithEvents lblMaxLink As System.Windows.Forms.Label
    Friend WithEvents lblFrequency As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblPriority As System.Windows.Forms.Label
    Friend WithEvents lblTimeOut As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
