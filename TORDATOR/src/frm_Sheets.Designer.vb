<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frm_Sheets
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
	Public WithEvents cmd_crReport As System.Windows.Forms.Button
	Public WithEvents _Check1_0 As System.Windows.Forms.CheckBox
	Public WithEvents lbl_frmSheets As System.Windows.Forms.Label
	Public WithEvents Check1 As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmd_crReport = New System.Windows.Forms.Button
		Me._Check1_0 = New System.Windows.Forms.CheckBox
		Me.lbl_frmSheets = New System.Windows.Forms.Label
		Me.Check1 = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(components)
		CType(Me.Check1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.cmd_crReport.BackColor = System.Drawing.Color.White
		Me.cmd_crReport.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmd_crReport.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmd_crReport.Image = CType(My.Resources.Resources._10, System.Drawing.Image)
		Me.cmd_crReport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.cmd_crReport.Location = New System.Drawing.Point(194, 246)
		Me.cmd_crReport.Name = "cmd_crReport"
		Me.cmd_crReport.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmd_crReport.Size = New System.Drawing.Size(161, 33)
		Me.cmd_crReport.TabIndex = 0
		Me.cmd_crReport.Text = "Bericht erstellen"
		Me.cmd_crReport.UseVisualStyleBackColor = False
		Me._Check1_0.BackColor = System.Drawing.Color.White
		Me._Check1_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Check1_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Check1.SetIndex(_Check1_0, CType(0, Short))
		Me._Check1_0.Location = New System.Drawing.Point(64, 56)
		Me._Check1_0.Name = "_Check1_0"
		Me._Check1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Check1_0.Size = New System.Drawing.Size(97, 17)
		Me._Check1_0.TabIndex = 1
		Me._Check1_0.Text = "Check1"
		Me._Check1_0.UseVisualStyleBackColor = False
		Me.lbl_frmSheets.BackColor = System.Drawing.Color.Transparent
		Me.lbl_frmSheets.Cursor = System.Windows.Forms.Cursors.Default
		Me.lbl_frmSheets.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl_frmSheets.Location = New System.Drawing.Point(24, 16)
		Me.lbl_frmSheets.Name = "lbl_frmSheets"
		Me.lbl_frmSheets.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lbl_frmSheets.Size = New System.Drawing.Size(481, 17)
		Me.lbl_frmSheets.TabIndex = 2
		Me.lbl_frmSheets.Text = "Bitte wählen Sie die Zeichnungen aus, die an den Bericht gehängt werden sollen:"
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.White
		Me.BackgroundImage = CType(My.Resources.Resources.mrsbg_2, System.Drawing.Image)
		Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.ClientSize = New System.Drawing.Size(497, 300)
		Me.Controls.Add(cmd_crReport)
		Me.Controls.Add(_Check1_0)
		Me.Controls.Add(lbl_frmSheets)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.Location = New System.Drawing.Point(3, 21)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frm_Sheets"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Sheets"
		Me.TopMost = True
		CType(Me.Check1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
	End Sub
#End Region 
End Class
