<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class viewReports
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(viewReports))
        Me.rbtnSitemap = New System.Windows.Forms.RadioButton
        Me.rbtnHtmlSitemap = New System.Windows.Forms.RadioButton
        Me.rbtnTag = New System.Windows.Forms.RadioButton
        Me.cmbKeywords = New System.Windows.Forms.ComboBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.grpSearch = New System.Windows.Forms.GroupBox
        Me.btnSearch = New System.Windows.Forms.Button
        Me.grpSearch.SuspendLayout()
        Me.SuspendLayout()
        '
        'rbtnSitemap
        '
        Me.rbtnSitemap.AutoSize = True
        Me.rbtnSitemap.Location = New System.Drawing.Point(8, 7)
        Me.rbtnSitemap.Name = "rbtnSitemap"
        Me.rbtnSitemap.Size = New System.Drawing.Size(88, 17)
        Me.rbtnSitemap.TabIndex = 6
        Me.rbtnSitemap.TabStop = True
        Me.rbtnSitemap.Text = "XML Sitemap"
        Me.rbtnSitemap.UseVisualStyleBackColor = True
        '
        'rbtnHtmlSitemap
        '
        Me.rbtnHtmlSitemap.AutoSize = True
        Me.rbtnHtmlSitemap.Location = New System.Drawing.Point(8, 39)
        Me.rbtnHtmlSitemap.Name = "rbtnHtmlSitemap"
        Me.rbtnHtmlSitemap.Size = New System.Drawing.Size(96, 17)
        Me.rbtnHtmlSitemap.TabIndex = 9
        Me.rbtnHtmlSitemap.TabStop = True
        Me.rbtnHtmlSitemap.Text = "HTML Sitemap"
        Me.rbtnHtmlSitemap.UseVisualStyleBackColor = True
        '
        'rbtnTag
        '
        Me.rbtnTag.AutoSize = True
        Me.rbtnTag.Location = New System.Drawing.Point(8, 71)
        Me.rbtnTag.Name = "rbtnTag"
        Me.rbtnTag.Size = New System.Drawing.Size(79, 17)
        Me.rbtnTag.TabIndex = 8
        Me.rbtnTag.TabStop = True
        Me.rbtnTag.Text = "Tag Report"
        Me.rbtnTag.UseVisualStyleBackColor = True
        '
        'cmbKeywords
        '
        Me.cmbKeywords.FormattingEnabled = True
        Me.cmbKeywords.Location = New System.Drawing.Point(6, 15)
        Me.cmbKeywords.Name = "cmbKeywords"
        Me.cmbKeywords.Size = New System.Drawing.Size(261, 21)
        Me.cmbKeywords.TabIndex = 7
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(219, 145)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(62, 23)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "E&xit"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'grpSearch
        '
        Me.grpSearch.Controls.Add(Me.cmbKeywords)
        Me.grpSearch.Location = New System.Drawing.Point(8, 95)
        Me.grpSearch.Name = "grpSearch"
        Me.grpSearch.Size = New System.Drawing.Size(273, 44)
        Me.grpSearch.TabIndex = 6
        Me.grpSearch.TabStop = False
        Me.grpSearch.Text = "Select SEO Keyword"
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(151, 145)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(62, 23)
        Me.btnSearch.TabIndex = 0
        Me.btnSearch.Text = "&Show"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'viewReports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(289, 180)
        Me.Controls.Add(Me.rbtnTag)
        Me.Controls.Add(Me.rbtnHtmlSitemap)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.rbtnSitemap)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.grpSearch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "viewReports"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "View Sitemap Data"
        Me.grpSearch.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rbtnSitemap As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnTag As System.Windows.Forms.RadioButton
    Friend WithEvents cmbKeywords As System.Windows.Forms.ComboBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents grpSearch As System.Windows.Forms.GroupBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents rbtnHtmlSitemap As System.Windows.Forms.RadioButton
End Class
