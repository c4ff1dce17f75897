<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMessage
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents progress As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.progress = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.frm_message_progressbar = New System.Windows.Forms.ProgressBar()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.LoadingCircle1 = New MRG.Controls.UI.LoadingCircle()
        Me.SuspendLayout()
        '
        'progress
        '
        Me.progress.BackColor = System.Drawing.SystemColors.Control
        Me.progress.Cursor = System.Windows.Forms.Cursors.Default
        Me.progress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.progress.Location = New System.Drawing.Point(295, 8)
        Me.progress.Name = "progress"
        Me.progress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.progress.Size = New System.Drawing.Size(61, 25)
        Me.progress.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(5, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(356, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        '
        'frm_message_progressbar
        '
        Me.frm_message_progressbar.Location = New System.Drawing.Point(32, 48)
        Me.frm_message_progressbar.Name = "frm_message_progressbar"
        Me.frm_message_progressbar.Size = New System.Drawing.Size(299, 23)
        Me.frm_message_progressbar.Step = 1
        Me.frm_message_progressbar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.frm_message_progressbar.TabIndex = 2
        Me.frm_message_progressbar.UseWaitCursor = True
        '
        'LoadingCircle1
        '
        Me.LoadingCircle1.Active = False
        Me.LoadingCircle1.Color = System.Drawing.Color.SandyBrown
        Me.LoadingCircle1.InnerCircleRadius = 5
        Me.LoadingCircle1.Location = New System.Drawing.Point(243, 8)
        Me.LoadingCircle1.Name = "LoadingCircle1"
        Me.LoadingCircle1.NumberSpoke = 12
        Me.LoadingCircle1.OuterCircleRadius = 11
        Me.LoadingCircle1.RotationSpeed = 100
        Me.LoadingCircle1.Size = New System.Drawing.Size(36, 25)
        Me.LoadingCircle1.SpokeThickness = 2
        Me.LoadingCircle1.StylePreset = MRG.Controls.UI.LoadingCircle.StylePresets.MacOSX
        Me.LoadingCircle1.TabIndex = 3
        Me.LoadingCircle1.Text = "LoadingCircle1"
        Me.LoadingCircle1.Visible = False
        '
        'frmMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(365, 84)
        Me.Controls.Add(Me.LoadingCircle1)
        Me.Controls.Add(Me.frm_message_progressbar)
        Me.Controls.Add(Me.progress)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Location = New System.Drawing.Point(184, 242)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMessage"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TORDATOR"
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents frm_message_progressbar As System.Windows.Forms.ProgressBar
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents LoadingCircle1 As MRG.Controls.UI.LoadingCircle
#End Region
End Class
