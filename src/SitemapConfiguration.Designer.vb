<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SitemapConfiguration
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
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPageProject = New System.Windows.Forms.TabPage
        Me.TabPageIgnore = New System.Windows.Forms.TabPage
        Me.TabPageHtml = New System.Windows.Forms.TabPage
        Me.TabPageUpload = New System.Windows.Forms.TabPage
        Me.lblTitle = New System.Windows.Forms.Label
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.lblUrl = New System.Windows.Forms.Label
        Me.txtUrl = New System.Windows.Forms.TextBox
        Me.lblLocal = New System.Windows.Forms.Label
        Me.cmbLocal = New System.Windows.Forms.ComboBox
        Me.lblDomain = New System.Windows.Forms.Label
        Me.txtDomain = New System.Windows.Forms.TextBox
        Me.chkObeyRobots = New System.Windows.Forms.CheckBox
        Me.chkNoFollow = New System.Windows.Forms.CheckBox
        Me.chkQueryString = New System.Windows.Forms.CheckBox
        Me.chkIncludeExtLinks = New System.Windows.Forms.CheckBox
        Me.lblTimeOut = New System.Windows.Forms.Label
        Me.udTimeOut = New System.Windows.Forms.NumericUpDown
        Me.lblMaxLink = New System.Windows.Forms.Label
        Me.udMaxLink = New System.Windows.Forms.NumericUpDown
        Me.lblDate = New System.Windows.Forms.Label
        Me.dtUpdated = New System.Windows.Forms.DateTimePicker
        Me.lblFrequency = New System.Windows.Forms.Label
        Me.udFrequency = New System.Windows.Forms.DomainUpDown
        Me.lblPriority = New System.Windows.Forms.Label
        Me.udPriority = New System.Windows.Forms.NumericUpDown
        Me.chkPing = New System.Windows.Forms.CheckBox
        Me.lblIgnoreLinks = New System.Windows.Forms.Label
        Me.lstIgnoreLinks = New System.Windows.Forms.ListBox
        Me.btnAddIgnore = New System.Windows.Forms.Button
        Me.btnEditIgnore = New System.Windows.Forms.Button
        Me.lblIgnoreExt = New System.Windows.Forms.Label
        Me.txtIgnoreExt = New System.Windows.Forms.TextBox
        Me.chkHtmlSitemap = New System.Windows.Forms.CheckBox
        Me.lblKeywords = New System.Windows.Forms.Label
        Me.txtKeywords = New System.Windows.Forms.TextBox
        Me.lblColumns = New System.Windows.Forms.Label
        Me.udColumns = New System.Windows.Forms.NumericUpDown
        Me.lblChars = New System.Windows.Forms.Label
        Me.udChars = New System.Windows.Forms.NumericUpDown
        Me.lblPageTitle = New System.Windows.Forms.Label
        Me.cmbPageTitle = New System.Windows.Forms.ComboBox
        Me.chkAddKeys = New System.Windows.Forms.CheckBox
        Me.chkUseMeta = New System.Windows.Forms.CheckBox
        Me.chkUpload = New System.Windows.Forms.CheckBox
        Me.lblHost = New System.Windows.Forms.Label
        Me.txtHost = New System.Windows.Forms.TextBox
        Me.lblUser = New System.Windows.Forms.Label
        Me.txtUser = New System.Windows.Forms.TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.lblPort = New System.Windows.Forms.Label
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.btnStart = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabPageProject.SuspendLayout()
        Me.TabPageIgnore.SuspendLayout()
        Me.TabPageHtml.SuspendLayout()
        Me.TabPageUpload.SuspendLayout()
        CType(Me.udTimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udMaxLink, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udPriority, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udChars, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageProject)
        Me.TabControl1.Controls.Add(Me.TabPageIgnore)
        Me.TabControl1.Controls.Add(Me.TabPageHtml)
        Me.TabControl1.Controls.Add(Me.TabPageUpload)
        Me.TabControl1.Location = New System.Drawing.Point(6, 6)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(446, 320)
        Me.TabControl1.TabIndex = 0
        '
        'TabPageProject
        '
        Me.TabPageProject.Controls.Add(Me.lblTitle)
        Me.TabPageProject.Controls.Add(Me.txtTitle)
        Me.TabPageProject.Controls.Add(Me.lblUrl)
        Me.TabPageProject.Controls.Add(Me.txtUrl)
        Me.TabPageProject.Controls.Add(Me.lblLocal)
        Me.TabPageProject.Controls.Add(Me.cmbLocal)
        Me.TabPageProject.Controls.Add(Me.lblDomain)
        Me.TabPageProject.Controls.Add(Me.txtDomain)
        Me.TabPageProject.Controls.Add(Me.chkObeyRobots)
        Me.TabPageProject.Controls.Add(Me.chkNoFollow)
        Me.TabPageProject.Controls.Add(Me.chkQueryString)
        Me.TabPageProject.Controls.Add(Me.chkIncludeExtLinks)
        Me.TabPageProject.Controls.Add(Me.lblTimeOut)
        Me.TabPageProject.Controls.Add(Me.udTimeOut)
        Me.TabPageProject.Controls.Add(Me.lblMaxLink)
        Me.TabPageProject.Controls.Add(Me.udMaxLink)
        Me.TabPageProject.Controls.Add(Me.lblDate)
        Me.TabPageProject.Controls.Add(Me.dtUpdated)
        Me.TabPageProject.Controls.Add(Me.lblFrequency)
        Me.TabPageProject.Controls.Add(Me.udFrequency)
        Me.TabPageProject.Controls.Add(Me.lblPriority)
        Me.TabPageProject.Controls.Add(Me.udPriority)
        Me.TabPageProject.Controls.Add(Me.chkPing)
        Me.TabPageProject.Name = "TabPageProject"
        Me.TabPageProject.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageProject.Size = New System.Drawing.Size(438, 294)
        Me.TabPageProject.Text = "Project"
        Me.TabPageProject.UseVisualStyleBackColor = True
        '
        'TabPageIgnore
        '
        Me.TabPageIgnore.Controls.Add(Me.lblIgnoreLinks)
        Me.TabPageIgnore.Controls.Add(Me.lstIgnoreLinks)
        Me.TabPageIgnore.Controls.Add(Me.btnAddIgnore)
        Me.TabPageIgnore.Controls.Add(Me.btnEditIgnore)
        Me.TabPageIgnore.Controls.Add(Me.lblIgnoreExt)
        Me.TabPageIgnore.Controls.Add(Me.txtIgnoreExt)
        Me.TabPageIgnore.Name = "TabPageIgnore"
        Me.TabPageIgnore.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageIgnore.Size = New System.Drawing.Size(438, 294)
        Me.TabPageIgnore.Text = "Ignore"
        Me.TabPageIgnore.UseVisualStyleBackColor = True
        '
        'TabPageHtml
        '
        Me.TabPageHtml.Controls.Add(Me.chkHtmlSitemap)
        Me.TabPageHtml.Controls.Add(Me.lblKeywords)
        Me.TabPageHtml.Controls.Add(Me.txtKeywords)
        Me.TabPageHtml.Controls.Add(Me.lblColumns)
        Me.TabPageHtml.Controls.Add(Me.udColumns)
        Me.TabPageHtml.Controls.Add(Me.lblChars)
        Me.TabPageHtml.Controls.Add(Me.udChars)
        Me.TabPageHtml.Controls.Add(Me.lblPageTitle)
        Me.TabPageHtml.Controls.Add(Me.cmbPageTitle)
        Me.TabPageHtml.Controls.Add(Me.chkAddKeys)
        Me.TabPageHtml.Controls.Add(Me.chkUseMeta)
        Me.TabPageHtml.Name = "TabPageHtml"
        Me.TabPageHtml.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageHtml.Size = New System.Drawing.Size(438, 294)
        Me.TabPageHtml.Text = "HTML Sitemap"
        Me.TabPageHtml.UseVisualStyleBackColor = True
        '
        'TabPageUpload
        '
        Me.TabPageUpload.Controls.Add(Me.chkUpload)
        Me.TabPageUpload.Controls.Add(Me.lblHost)
        Me.TabPageUpload.Controls.Add(Me.txtHost)
        Me.TabPageUpload.Controls.Add(Me.lblUser)
        Me.TabPageUpload.Controls.Add(Me.txtUser)
        Me.TabPageUpload.Controls.Add(Me.lblPassword)
        Me.TabPageUpload.Controls.Add(Me.txtPassword)
        Me.TabPageUpload.Controls.Add(Me.lblPort)
        Me.TabPageUpload.Controls.Add(Me.txtPort)
        Me.TabPageUpload.Name = "TabPageUpload"
        Me.TabPageUpload.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageUpload.Size = New System.Drawing.Size(438, 294)
        Me.TabPageUpload.Text = "Upload"
        Me.TabPageUpload.UseVisualStyleBackColor = True
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Location = New System.Drawing.Point(10, 15)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Project title"
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(130, 12)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(300, 20)
        Me.txtTitle.TabIndex = 2
        '
        'lblUrl
        '
        Me.lblUrl.AutoSize = True
        Me.lblUrl.Location = New System.Drawing.Point(10, 41)
        Me.lblUrl.Name = "lblUrl"
        Me.lblUrl.TabIndex = 3
        Me.lblUrl.Text = "Starting URL"
        '
        'txtUrl
        '
        Me.txtUrl.Location = New System.Drawing.Point(130, 38)
        Me.txtUrl.Name = "txtUrl"
        Me.txtUrl.Size = New System.Drawing.Size(300, 20)
        Me.txtUrl.TabIndex = 4
        '
        'lblLocal
        '
        Me.lblLocal.AutoSize = True
        Me.lblLocal.Location = New System.Drawing.Point(10, 67)
        Me.lblLocal.Name = "lblLocal"
        Me.lblLocal.TabIndex = 5
        Me.lblLocal.Text = "Local site"
        '
        'cmbLocal
        '
        Me.cmbLocal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLocal.Items.AddRange(New Object() {"Yes", "No"})
        Me.cmbLocal.Location = New System.Drawing.Point(130, 64)
        Me.cmbLocal.Name = "cmbLocal"
        Me.cmbLocal.Size = New System.Drawing.Size(60, 20)
        Me.cmbLocal.TabIndex = 6
        '
        'lblDomain
        '
        Me.lblDomain.AutoSize = True
        Me.lblDomain.Location = New System.Drawing.Point(200, 67)
        Me.lblDomain.Name = "lblDomain"
        Me.lblDomain.TabIndex = 7
        Me.lblDomain.Text = "Domain"
        '
        'txtDomain
        '
        Me.txtDomain.Location = New System.Drawing.Point(250, 64)
        Me.txtDomain.Name = "txtDomain"
        Me.txtDomain.Size = New System.Drawing.Size(180, 20)
        Me.txtDomain.TabIndex = 8
        '
        'chkObeyRobots
        '
        Me.chkObeyRobots.AutoSize = True
        Me.chkObeyRobots.Location = New System.Drawing.Point(10, 94)
        Me.chkObeyRobots.Name = "chkObeyRobots"
        Me.chkObeyRobots.TabIndex = 9
        Me.chkObeyRobots.Text = "Obey robots.txt"
        '
        'chkNoFollow
        '
        Me.chkNoFollow.AutoSize = True
        Me.chkNoFollow.Location = New System.Drawing.Point(10, 116)
        Me.chkNoFollow.Name = "chkNoFollow"
        Me.chkNoFollow.TabIndex = 10
        Me.chkNoFollow.Text = "Obey nofollow"
        '
        'chkQueryString
        '
        Me.chkQueryString.AutoSize = True
        Me.chkQueryString.Location = New System.Drawing.Point(10, 138)
        Me.chkQueryString.Name = "chkQueryString"
        Me.chkQueryString.TabIndex = 11
        Me.chkQueryString.Text = "Include query string parameters"
        '
        'chkIncludeExtLinks
        '
        Me.chkIncludeExtLinks.AutoSize = True
        Me.chkIncludeExtLinks.Location = New System.Drawing.Point(10, 160)
        Me.chkIncludeExtLinks.Name = "chkIncludeExtLinks"
        Me.chkIncludeExtLinks.TabIndex = 12
        Me.chkIncludeExtLinks.Text = "Include external links"
        '
        'lblTimeOut
        '
        Me.lblTimeOut.AutoSize = True
        Me.lblTimeOut.Location = New System.Drawing.Point(10, 191)
        Me.lblTimeOut.Name = "lblTimeOut"
        Me.lblTimeOut.TabIndex = 13
        Me.lblTimeOut.Text = "Timeout (seconds)"
        '
        'udTimeOut
        '
        Me.udTimeOut.Location = New System.Drawing.Point(130, 188)
        Me.udTimeOut.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.udTimeOut.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udTimeOut.Name = "udTimeOut"
        Me.udTimeOut.Size = New System.Drawing.Size(60, 20)
        Me.udTimeOut.TabIndex = 14
        Me.udTimeOut.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'lblMaxLink
        '
        Me.lblMaxLink.AutoSize = True
        Me.lblMaxLink.Location = New System.Drawing.Point(230, 191)
        Me.lblMaxLink.Name = "lblMaxLink"
        Me.lblMaxLink.TabIndex = 15
        Me.lblMaxLink.Text = "Max. links"
        '
        'udMaxLink
        '
        Me.udMaxLink.Location = New System.Drawing.Point(330, 188)
        Me.udMaxLink.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.udMaxLink.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udMaxLink.Name = "udMaxLink"
        Me.udMaxLink.Size = New System.Drawing.Size(60, 20)
        Me.udMaxLink.TabIndex = 16
        Me.udMaxLink.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Location = New System.Drawing.Point(10, 217)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.TabIndex = 17
        Me.lblDate.Text = "Date updated"
        '
        'dtUpdated
        '
        Me.dtUpdated.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtUpdated.Location = New System.Drawing.Point(130, 214)
        Me.dtUpdated.Name = "dtUpdated"
        Me.dtUpdated.Size = New System.Drawing.Size(100, 20)
        Me.dtUpdated.TabIndex = 18
        '
        'lblFrequency
        '
        Me.lblFrequency.AutoSize = True
        Me.lblFrequency.Location = New System.Drawing.Point(230, 217)
        Me.lblFrequency.Name = "lblFrequency"
        Me.lblFrequency.TabIndex = 19
        Me.lblFrequency.Text = "Frequency"
        '
        'udFrequency
        '
        Me.udFrequency.Items.Add("Daily")
        Me.udFrequency.Items.Add("Weekly")
        Me.udFrequency.Items.Add("Monthly")
        Me.udFrequency.Items.Add("Yearly")
        Me.udFrequency.Location = New System.Drawing.Point(330, 214)
        Me.udFrequency.Name = "udFrequency"
        Me.udFrequency.Size = New System.Drawing.Size(100, 20)
        Me.udFrequency.TabIndex = 20
        '
        'lblPriority
        '
        Me.lblPriority.AutoSize = True
        Me.lblPriority.Location = New System.Drawing.Point(10, 243)
        Me.lblPriority.Name = "lblPriority"
        Me.lblPriority.TabIndex = 21
        Me.lblPriority.Text = "Priority"
        '
        'udPriority
        '
        Me.udPriority.DecimalPlaces = 1
        Me.udPriority.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udPriority.Location = New System.Drawing.Point(130, 240)
        Me.udPriority.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udPriority.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udPriority.Name = "udPriority"
        Me.udPriority.Size = New System.Drawing.Size(60, 20)
        Me.udPriority.TabIndex = 22
        Me.udPriority.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'chkPing
        '
        Me.chkPing.AutoSize = True
        Me.chkPing.Location = New System.Drawing.Point(10, 266)
        Me.chkPing.Name = "chkPing"
        Me.chkPing.TabIndex = 23
        Me.chkPing.Text = "Ping Google when done"
        '
        'lblIgnoreLinks
        '
        Me.lblIgnoreLinks.AutoSize = True
        Me.lblIgnoreLinks.Location = New System.Drawing.Point(10, 12)
        Me.lblIgnoreLinks.Name = "lblIgnoreLinks"
        Me.lblIgnoreLinks.TabIndex = 24
        Me.lblIgnoreLinks.Text = "Links to ignore"
        '
        'lstIgnoreLinks
        '
        Me.lstIgnoreLinks.Location = New System.Drawing.Point(10, 32)
        Me.lstIgnoreLinks.Name = "lstIgnoreLinks"
        Me.lstIgnoreLinks.Size = New System.Drawing.Size(330, 160)
        Me.lstIgnoreLinks.TabIndex = 25
        '
        'btnAddIgnore
        '
        Me.btnAddIgnore.Location = New System.Drawing.Point(350, 32)
        Me.btnAddIgnore.Name = "btnAddIgnore"
        Me.btnAddIgnore.UseVisualStyleBackColor = True
        Me.btnAddIgnore.Size = New System.Drawing.Size(75, 23)
        Me.btnAddIgnore.TabIndex = 26
        Me.btnAddIgnore.Text = "&Add"
        '
        'btnEditIgnore
        '
        Me.btnEditIgnore.Location = New System.Drawing.Point(350, 62)
        Me.btnEditIgnore.Name = "btnEditIgnore"
        Me.btnEditIgnore.UseVisualStyleBackColor = True
        Me.btnEditIgnore.Size = New System.Drawing.Size(75, 23)
        Me.btnEditIgnore.TabIndex = 27
        Me.btnEditIgnore.Text = "&Edit"
        '
        'lblIgnoreExt
        '
        Me.lblIgnoreExt.AutoSize = True
        Me.lblIgnoreExt.Location = New System.Drawing.Point(10, 206)
        Me.lblIgnoreExt.Name = "lblIgnoreExt"
        Me.lblIgnoreExt.TabIndex = 28
        Me.lblIgnoreExt.Text = "Link extensions to ignore (comma separated)"
        '
        'txtIgnoreExt
        '
        Me.txtIgnoreExt.Location = New System.Drawing.Point(10, 226)
        Me.txtIgnoreExt.Name = "txtIgnoreExt"
        Me.txtIgnoreExt.Size = New System.Drawing.Size(415, 20)
        Me.txtIgnoreExt.TabIndex = 29
        '
        'chkHtmlSitemap
        '
        Me.chkHtmlSitemap.AutoSize = True
        Me.chkHtmlSitemap.Location = New System.Drawing.Point(10, 12)
        Me.chkHtmlSitemap.Name = "chkHtmlSitemap"
        Me.chkHtmlSitemap.TabIndex = 30
        Me.chkHtmlSitemap.Text = "Create HTML sitemap"
        '
        'lblKeywords
        '
        Me.lblKeywords.AutoSize = True
        Me.lblKeywords.Location = New System.Drawing.Point(10, 43)
        Me.lblKeywords.Name = "lblKeywords"
        Me.lblKeywords.TabIndex = 31
        Me.lblKeywords.Text = "SEO keywords (comma separated)"
        '
        'txtKeywords
        '
        Me.txtKeywords.Location = New System.Drawing.Point(10, 62)
        Me.txtKeywords.Name = "txtKeywords"
        Me.txtKeywords.Size = New System.Drawing.Size(415, 20)
        Me.txtKeywords.TabIndex = 32
        '
        'lblColumns
        '
        Me.lblColumns.AutoSize = True
        Me.lblColumns.Location = New System.Drawing.Point(10, 95)
        Me.lblColumns.Name = "lblColumns"
        Me.lblColumns.TabIndex = 33
        Me.lblColumns.Text = "Columns"
        '
        'udColumns
        '
        Me.udColumns.Location = New System.Drawing.Point(180, 92)
        Me.udColumns.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.udColumns.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udColumns.Name = "udColumns"
        Me.udColumns.Size = New System.Drawing.Size(60, 20)
        Me.udColumns.TabIndex = 34
        Me.udColumns.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblChars
        '
        Me.lblChars.AutoSize = True
        Me.lblChars.Location = New System.Drawing.Point(10, 121)
        Me.lblChars.Name = "lblChars"
        Me.lblChars.TabIndex = 35
        Me.lblChars.Text = "Characters of description"
        '
        'udChars
        '
        Me.udChars.Location = New System.Drawing.Point(180, 118)
        Me.udChars.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.udChars.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udChars.Name = "udChars"
        Me.udChars.Size = New System.Drawing.Size(60, 20)
        Me.udChars.TabIndex = 36
        Me.udChars.Value = New Decimal(New Integer() {150, 0, 0, 0})
        '
        'lblPageTitle
        '
        Me.lblPageTitle.AutoSize = True
        Me.lblPageTitle.Location = New System.Drawing.Point(10, 147)
        Me.lblPageTitle.Name = "lblPageTitle"
        Me.lblPageTitle.TabIndex = 37
        Me.lblPageTitle.Text = "Page title"
        '
        'cmbPageTitle
        '
        Me.cmbPageTitle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPageTitle.Items.AddRange(New Object() {"Title tag's text", "Body tag's text", "Heading tag's text"})
        Me.cmbPageTitle.Location = New System.Drawing.Point(180, 144)
        Me.cmbPageTitle.Name = "cmbPageTitle"
        Me.cmbPageTitle.Size = New System.Drawing.Size(160, 20)
        Me.cmbPageTitle.TabIndex = 38
        '
        'chkAddKeys
        '
        Me.chkAddKeys.AutoSize = True
        Me.chkAddKeys.Location = New System.Drawing.Point(10, 175)
        Me.chkAddKeys.Name = "chkAddKeys"
        Me.chkAddKeys.TabIndex = 39
        Me.chkAddKeys.Text = "Add keywords to title"
        '
        'chkUseMeta
        '
        Me.chkUseMeta.AutoSize = True
        Me.chkUseMeta.Location = New System.Drawing.Point(10, 198)
        Me.chkUseMeta.Name = "chkUseMeta"
        Me.chkUseMeta.TabIndex = 40
        Me.chkUseMeta.Text = "Use meta tags"
        '
        'chkUpload
        '
        Me.chkUpload.AutoSize = True
        Me.chkUpload.Location = New System.Drawing.Point(10, 12)
        Me.chkUpload.Name = "chkUpload"
        Me.chkUpload.TabIndex = 41
        Me.chkUpload.Text = "Upload sitemap files by FTP"
        '
        'lblHost
        '
        Me.lblHost.AutoSize = True
        Me.lblHost.Location = New System.Drawing.Point(10, 46)
        Me.lblHost.Name = "lblHost"
        Me.lblHost.TabIndex = 42
        Me.lblHost.Text = "Host (ftp://...)"
        '
        'txtHost
        '
        Me.txtHost.Location = New System.Drawing.Point(130, 43)
        Me.txtHost.Name = "txtHost"
        Me.txtHost.Size = New System.Drawing.Size(200, 20)
        Me.txtHost.TabIndex = 43
        '
        'lblUser
        '
        Me.lblUser.AutoSize = True
        Me.lblUser.Location = New System.Drawing.Point(10, 72)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.TabIndex = 44
        Me.lblUser.Text = "User"
        '
        'txtUser
        '
        Me.txtUser.Location = New System.Drawing.Point(130, 69)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(200, 20)
        Me.txtUser.TabIndex = 45
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(10, 98)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.TabIndex = 46
        Me.lblPassword.Text = "Password"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(130, 95)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(200, 20)
        Me.txtPassword.TabIndex = 47
        '
        'lblPort
        '
        Me.lblPort.AutoSize = True
        Me.lblPort.Location = New System.Drawing.Point(10, 124)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.TabIndex = 48
        Me.lblPort.Text = "Port"
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(130, 121)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(60, 20)
        Me.txtPort.TabIndex = 49
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(292, 332)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.UseVisualStyleBackColor = True
        Me.btnStart.Size = New System.Drawing.Size(75, 23)
        Me.btnStart.TabIndex = 50
        Me.btnStart.Text = "&Start"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(373, 332)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 51
        Me.btnExit.Text = "E&xit"
        '
        'SitemapConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(458, 363)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.btnExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SitemapConfiguration"
        Me.Text = "Sitemap Configuration"
        CType(Me.udTimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udMaxLink, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udPriority, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udColumns, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udChars, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageProject.ResumeLayout(False)
        Me.TabPageProject.PerformLayout()
        Me.TabPageIgnore.ResumeLayout(False)
        Me.TabPageIgnore.PerformLayout()
        Me.TabPageHtml.ResumeLayout(False)
        Me.TabPageHtml.PerformLayout()
        Me.TabPageUpload.ResumeLayout(False)
        Me.TabPageUpload.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageProject As System.Windows.Forms.TabPage
    Friend WithEvents TabPageIgnore As System.Windows.Forms.TabPage
    Friend WithEvents TabPageHtml As System.Windows.Forms.TabPage
    Friend WithEvents TabPageUpload As System.Windows.Forms.TabPage
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblUrl As System.Windows.Forms.Label
    Friend WithEvents txtUrl As System.Windows.Forms.TextBox
    Friend WithEvents lblLocal As System.Windows.Forms.Label
    Friend WithEvents cmbLocal As System.Windows.Forms.ComboBox
    Friend WithEvents lblDomain As System.Windows.Forms.Label
    Friend WithEvents txtDomain As System.Windows.Forms.TextBox
    Friend WithEvents chkObeyRobots As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoFollow As System.Windows.Forms.CheckBox
    Friend WithEvents chkQueryString As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeExtLinks As System.Windows.Forms.CheckBox
    Friend WithEvents lblTimeOut As System.Windows.Forms.Label
    Friend WithEvents udTimeOut As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMaxLink As System.Windows.Forms.Label
    Friend WithEvents udMaxLink As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents dtUpdated As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFrequency As System.Windows.Forms.Label
    Friend WithEvents udFrequency As System.Windows.Forms.DomainUpDown
    Friend WithEvents lblPriority As System.Windows.Forms.Label
    Friend WithEvents udPriority As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkPing As System.Windows.Forms.CheckBox
    Friend WithEvents lblIgnoreLinks As System.Windows.Forms.Label
    Friend WithEvents lstIgnoreLinks As System.Windows.Forms.ListBox
    Friend WithEvents btnAddIgnore As System.Windows.Forms.Button
    Friend WithEvents btnEditIgnore As System.Windows.Forms.Button
    Friend WithEvents lblIgnoreExt As System.Windows.Forms.Label
    Friend WithEvents txtIgnoreExt As System.Windows.Forms.TextBox
    Friend WithEvents chkHtmlSitemap As System.Windows.Forms.CheckBox
    Friend WithEvents lblKeywords As System.Windows.Forms.Label
    Friend WithEvents txtKeywords As System.Windows.Forms.TextBox
    Friend WithEvents lblColumns As System.Windows.Forms.Label
    Friend WithEvents udColumns As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblChars As System.Windows.Forms.Label
    Friend WithEvents udChars As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPageTitle As System.Windows.Forms.Label
    Friend WithEvents cmbPageTitle As System.Windows.Forms.ComboBox
    Friend WithEvents chkAddKeys As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseMeta As System.Windows.Forms.CheckBox
    Friend WithEvents chkUpload As System.Windows.Forms.CheckBox
    Friend WithEvents lblHost As System.Windows.Forms.Label
    Friend WithEvents txtHost As System.Windows.Forms.TextBox
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
End Class
