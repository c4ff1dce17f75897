<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmText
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
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Text1 = New System.Windows.Forms.TextBox()
		Me.SuspendLayout()
		'
		'Text1
		'
		Me.Text1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Text1.Multiline = True
		Me.Text1.Name = "Text1"
		Me.Text1.ReadOnly = True
		Me.Text1.ScrollBars = System.Windows.Forms.ScrollBars.Both
		Me.Text1.TabIndex = 0
		'
		'frmText
		'
		Me.ClientSize = New System.Drawing.Size(480, 320)
		Me.Controls.Add(Me.Text1)
		Me.Name = "frmText"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Warnungen zum Bericht"
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region
End Class
