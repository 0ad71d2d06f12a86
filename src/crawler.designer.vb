<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class crawler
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(crawler))
        Me.dgridResult = New System.Windows.Forms.DataGridView
        Me.Status = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Url = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnAbort = New System.Windows.Forms.Button
        Me.btnResume = New System.Windows.Forms.Button
        Me.btnPause = New System.Windows.Forms.Button
        Me.btnStart = New System.Windows.Forms.Button
        CType(Me.dgridResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgridResult
        '
        Me.dgridResult.AllowUserToAddRows = False
        Me.dgridResult.AllowUserToDeleteRows = False
        Me.dgridResult.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgridResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgridResult.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Status, Me.Url})
        Me.dgridResult.Location = New System.Drawing.Point(12, 64)
        Me.dgridResult.Name = "dgridResult"
        Me.dgridResult.ReadOnly = True
        Me.dgridResult.Size = New System.Drawing.Size(376, 250)
        Me.dgridResult.TabIndex = 17
        '
        'Status
        '
        Me.Status.HeaderText = "Status"
        Me.Status.Name = "Status"
        Me.Status.ReadOnly = True
        '
        'Url
        '
        Me.Url.HeaderText = "Url"
        Me.Url.Name = "Url"
        Me.Url.ReadOnly = True
        Me.Url.Width = 250
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(12, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(0, 13)
        Me.Label4.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(12, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 13)
        Me.Label2.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(148, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Click Start to start the process"
        '
        'Timer1
        '
        '
        'btnExit
        '
        Me.btnExit.Image = My.Resources.Resources._exit
        Me.btnExit.Location = New System.Drawing.Point(394, 253)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(35, 23)
        Me.btnExit.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.btnExit, "Exit")
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnAbort
        '
        Me.btnAbort.Image = My.Resources.Resources.Abort
        Me.btnAbort.Location = New System.Drawing.Point(394, 212)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(35, 23)
        Me.btnAbort.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.btnAbort, "Abort")
        Me.btnAbort.UseVisualStyleBackColor = True
        '
        'btnResume
        '
        Me.btnResume.Image = My.Resources.Resources._resume
        Me.btnResume.Location = New System.Drawing.Point(394, 171)
        Me.btnResume.Name = "btnResume"
        Me.btnResume.Size = New System.Drawing.Size(35, 23)
        Me.btnResume.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.btnResume, "Resume")
        Me.btnResume.UseVisualStyleBackColor = True
        '
        'btnPause
        '
        Me.btnPause.Image = My.Resources.Resources.pause
        Me.btnPause.Location = New System.Drawing.Point(394, 130)
        Me.btnPause.Name = "btnPause"
        Me.btnPause.Size = New System.Drawing.Size(35, 23)
        Me.btnPause.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.btnPause, "Pause")
        Me.btnPause.UseVisualStyleBackColor = True
        '
        'btnStart
        '
        Me.btnStart.Image = My.Resources.Resources.play
        Me.btnStart.Location = New System.Drawing.Point(394, 89)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(35, 23)
        Me.btnStart.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.btnStart, "Start")
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'crawler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(435, 318)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.btnResume)
        Me.Controls.Add(Me.btnPause)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.dgridResult)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "crawler"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Process"
        CType(Me.dgridResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgridResult As System.Windows.Forms.DataGridView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Status As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Url As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnPause As System.Windows.Forms.Button
    Friend WithEvents btnResume As System.Windows.Forms.Button
    Friend WithEvents btnAbort As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
