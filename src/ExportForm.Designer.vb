<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExportForm))
        Me.rbtnUrlListText = New System.Windows.Forms.RadioButton
        Me.rbtnHtmlSitemap = New System.Windows.Forms.RadioButton
        Me.txtdestination = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.btnSave = New System.Windows.Forms.Button
        Me.rbtnXmlSitemap = New System.Windows.Forms.RadioButton
        Me.grpType = New System.Windows.Forms.GroupBox
        Me.rbtnUrlListhtml = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.grpType.SuspendLayout()
        Me.SuspendLayout()
        '
        'rbtnUrlListText
        '
        Me.rbtnUrlListText.AutoSize = True
        Me.rbtnUrlListText.Location = New System.Drawing.Point(12, 88)
        Me.rbtnUrlListText.Name = "rbtnUrlListText"
        Me.rbtnUrlListText.Size = New System.Drawing.Size(128, 17)
        Me.rbtnUrlListText.TabIndex = 6
        Me.rbtnUrlListText.TabStop = True
        Me.rbtnUrlListText.Tag = " "
        Me.rbtnUrlListText.Text = "URL List (Text format)"
        Me.rbtnUrlListText.UseVisualStyleBackColor = True
        '
        'rbtnHtmlSitemap
        '
        Me.rbtnHtmlSitemap.AutoSize = True
        Me.rbtnHtmlSitemap.Location = New System.Drawing.Point(12, 42)
        Me.rbtnHtmlSitemap.Name = "rbtnHtmlSitemap"
        Me.rbtnHtmlSitemap.Size = New System.Drawing.Size(96, 17)
        Me.rbtnHtmlSitemap.TabIndex = 7
        Me.rbtnHtmlSitemap.TabStop = True
        Me.rbtnHtmlSitemap.Text = "HTML Sitemap"
        Me.rbtnHtmlSitemap.UseVisualStyleBackColor = True
        '
        'txtdestination
        '
        Me.txtdestination.Location = New System.Drawing.Point(23, 143)
        Me.txtdestination.Name = "txtdestination"
        Me.txtdestination.Size = New System.Drawing.Size(216, 20)
        Me.txtdestination.TabIndex = 6
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(248, 143)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(65, 23)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "&Browse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(248, 178)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(67, 23)
        Me.btnExit.TabIndex = 7
        Me.btnExit.Text = "E&xit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(172, 178)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(67, 23)
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'rbtnXmlSitemap
        '
        Me.rbtnXmlSitemap.AutoSize = True
        Me.rbtnXmlSitemap.Location = New System.Drawing.Point(12, 19)
        Me.rbtnXmlSitemap.Name = "rbtnXmlSitemap"
        Me.rbtnXmlSitemap.Size = New System.Drawing.Size(88, 17)
        Me.rbtnXmlSitemap.TabIndex = 4
        Me.rbtnXmlSitemap.TabStop = True
        Me.rbtnXmlSitemap.Tag = "    "
        Me.rbtnXmlSitemap.Text = "XML Sitemap"
        Me.rbtnXmlSitemap.UseVisualStyleBackColor = True
        '
        'grpType
        '
        Me.grpType.Controls.Add(Me.rbtnUrlListText)
        Me.grpType.Controls.Add(Me.rbtnXmlSitemap)
        Me.grpType.Controls.Add(Me.rbtnHtmlSitemap)
        Me.grpType.Controls.Add(Me.rbtnUrlListhtml)
        Me.grpType.Location = New System.Drawing.Point(14, 8)
        Me.grpType.Name = "grpType"
        Me.grpType.Size = New System.Drawing.Size(299, 114)
        Me.grpType.TabIndex = 4
        Me.grpType.TabStop = False
        Me.grpType.Text = "Export as"
        '
        'rbtnUrlListhtml
        '
        Me.rbtnUrlListhtml.AutoSize = True
        Me.rbtnUrlListhtml.Location = New System.Drawing.Point(12, 65)
        Me.rbtnUrlListhtml.Name = "rbtnUrlListhtml"
        Me.rbtnUrlListhtml.Size = New System.Drawing.Size(137, 17)
        Me.rbtnUrlListhtml.TabIndex = 5
        Me.rbtnUrlListhtml.TabStop = True
        Me.rbtnUrlListhtml.Text = "URL List (HTML format)"
        Me.rbtnUrlListhtml.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 127)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Destination folder"
        '
        'ExportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(330, 206)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.txtdestination)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.grpType)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExportForm"
        Me.ShowInTaskbar = False
        Me.Text = "Export Sitemap Files"
        Me.grpType.ResumeLayout(False)
        Me.grpType.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rbtnUrlListText As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnHtmlSitemap As System.Windows.Forms.RadioButton
    Friend WithEvents txtdestination As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents rbtnXmlSitemap As System.Windows.Forms.RadioButton
    Friend WithEvents grpType As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnUrlListhtml As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
