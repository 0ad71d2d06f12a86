<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class resumeCrawler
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(resumeCrawler))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.dgridResult = New System.Windows.Forms.DataGridView
        Me.Status = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Url = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label4 = New System.Windows.Forms.Label
        Me.BtnStart = New System.Windows.Forms.Button
        Me.BtnPause = New System.Windows.Forms.Button
        Me.BtnResume = New System.Windows.Forms.Button
        Me.BtnAbort = New System.Windows.Forms.Button
        Me.BtnExit = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.dgridResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 13)
        Me.Label2.TabIndex = 24
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 13)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Click Start to start process"
        '
        'dgridResult
        '
        Me.dgridResult.AllowUserToAddRows = False
        Me.dgridResult.AllowUserToDeleteRows = False
        Me.dgridResult.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgridResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgridResult.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Status, Me.Url})
        Me.dgridResult.Location = New System.Drawing.Point(2, 68)
        Me.dgridResult.Name = "dgridResult"
        Me.dgridResult.ReadOnly = True
        Me.dgridResult.Size = New System.Drawing.Size(330, 250)
        Me.dgridResult.TabIndex = 27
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
        Me.Label4.Location = New System.Drawing.Point(8, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(0, 13)
        Me.Label4.TabIndex = 25
        '
        'BtnStart
        '
        Me.BtnStart.Image = My.Resources.Resources.play
        Me.BtnStart.Location = New System.Drawing.Point(335, 96)
        Me.BtnStart.Name = "BtnStart"
        Me.BtnStart.Size = New System.Drawing.Size(37, 23)
        Me.BtnStart.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.BtnStart, "Start")
        Me.BtnStart.UseVisualStyleBackColor = True
        '
        'BtnPause
        '
        Me.BtnPause.Image = My.Resources.Resources.pause
        Me.BtnPause.Location = New System.Drawing.Point(335, 139)
        Me.BtnPause.Name = "BtnPause"
        Me.BtnPause.Size = New System.Drawing.Size(37, 23)
        Me.BtnPause.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.BtnPause, "Pause")
        Me.BtnPause.UseVisualStyleBackColor = True
        '
        'BtnResume
        '
        Me.BtnResume.Image = My.Resources.Resources._resume
        Me.BtnResume.Location = New System.Drawing.Point(335, 182)
        Me.BtnResume.Name = "BtnResume"
        Me.BtnResume.Size = New System.Drawing.Size(37, 23)
        Me.BtnResume.TabIndex = 30
        Me.ToolTip1.SetToolTip(Me.BtnResume, "Resume")
        Me.BtnResume.UseVisualStyleBackColor = True
        '
        'BtnAbort
        '
        Me.BtnAbort.Image = My.Resources.Resources.Abort
        Me.BtnAbort.Location = New System.Drawing.Point(335, 225)
        Me.BtnAbort.Name = "BtnAbort"
        Me.BtnAbort.Size = New System.Drawing.Size(37, 23)
        Me.BtnAbort.TabIndex = 31
        Me.ToolTip1.SetToolTip(Me.BtnAbort, "Abort")
        Me.BtnAbort.UseVisualStyleBackColor = True
        '
        'BtnExit
        '
        Me.BtnExit.Image = My.Resources.Resources._exit
        Me.BtnExit.Location = New System.Drawing.Point(335, 268)
        Me.BtnExit.Name = "BtnExit"
        Me.BtnExit.Size = New System.Drawing.Size(37, 23)
        Me.BtnExit.TabIndex = 32
        Me.ToolTip1.SetToolTip(Me.BtnExit, "Exit")
        Me.BtnExit.UseVisualStyleBackColor = True
        '
        'resumeCrawler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(379, 324)
        Me.Controls.Add(Me.BtnExit)
        Me.Controls.Add(Me.BtnAbort)
        Me.Controls.Add(Me.BtnResume)
        Me.Controls.Add(Me.BtnPause)
        Me.Controls.Add(Me.BtnStart)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgridResult)
        Me.Controls.Add(Me.Label4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "resumeCrawler"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Resume Process"
        CType(Me.dgridResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgridResult As System.Windows.Forms.DataGridView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Status As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Url As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BtnStart As System.Windows.Forms.Button
    Friend WithEvents BtnPause As System.Windows.Forms.Button
    Friend WithEvents BtnResume As System.Windows.Forms.Button
    Friend WithEvents BtnAbort As System.Windows.Forms.Button
    Friend WithEvents BtnExit As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
