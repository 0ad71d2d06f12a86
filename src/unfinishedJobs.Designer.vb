<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class unfinishedJobs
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
        Me.dgridUnfinishedJobs = New System.Windows.Forms.DataGridView
        Me.btnExit = New System.Windows.Forms.Button
        CType(Me.dgridUnfinishedJobs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgridUnfinishedJobs
        '
        Me.dgridUnfinishedJobs.AllowUserToAddRows = False
        Me.dgridUnfinishedJobs.AllowUserToDeleteRows = False
        Me.dgridUnfinishedJobs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgridUnfinishedJobs.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgridUnfinishedJobs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgridUnfinishedJobs.Location = New System.Drawing.Point(0, 0)
        Me.dgridUnfinishedJobs.Name = "dgridUnfinishedJobs"
        Me.dgridUnfinishedJobs.ReadOnly = True
        Me.dgridUnfinishedJobs.Size = New System.Drawing.Size(594, 414)
        Me.dgridUnfinishedJobs.TabIndex = 1
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Location = New System.Drawing.Point(259, 420)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(77, 23)
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "E&xit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'unfinishedJobs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(594, 444)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.dgridUnfinishedJobs)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Incomplete Processes"
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "unfinishedJobs"
        Me.ShowInTaskbar = False
        CType(Me.dgridUnfinishedJobs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgridUnfinishedJobs As System.Windows.Forms.DataGridView
    Friend WithEvents btnExit As System.Windows.Forms.Button
End Class
