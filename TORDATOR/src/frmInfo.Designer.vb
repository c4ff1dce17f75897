<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmInfo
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
    Public WithEvents licence As System.Windows.Forms.TextBox
    Public WithEvents version As System.Windows.Forms.TextBox
    Public WithEvents lblTordatorMajorVersion As System.Windows.Forms.TextBox
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Image2 As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfo))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.licence = New System.Windows.Forms.TextBox
        Me.version = New System.Windows.Forms.TextBox
        Me.lblTordatorMajorVersion = New System.Windows.Forms.TextBox
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.Image2 = New System.Windows.Forms.PictureBox
        Me.Image1 = New System.Windows.Forms.PictureBox
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'licence
        '
        Me.licence.AcceptsReturn = True
        Me.licence.BackColor = System.Drawing.Color.White
        Me.licence.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.licence.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.licence.Enabled = False
        Me.licence.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.licence.ForeColor = System.Drawing.SystemColors.WindowText
        Me.licence.Location = New System.Drawing.Point(330, 248)
        Me.licence.MaxLength = 0
        Me.licence.Name = "licence"
        Me.licence.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.licence.Size = New System.Drawing.Size(182, 15)
        Me.licence.TabIndex = 3
        '
        'version
        '
        Me.version.AcceptsReturn = True
        Me.version.BackColor = System.Drawing.Color.White
        Me.version.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.version.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.version.Enabled = False
        Me.version.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.version.ForeColor = System.Drawing.SystemColors.WindowText
        Me.version.Location = New System.Drawing.Point(330, 232)
        Me.version.MaxLength = 0
        Me.version.Name = "version"
        Me.version.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.version.Size = New System.Drawing.Size(97, 15)
        Me.version.TabIndex = 2
        '
        'lblTordatorMajorVersion
        '
        Me.lblTordatorMajorVersion.AcceptsReturn = True
        Me.lblTordatorMajorVersion.BackColor = System.Drawing.Color.White
        Me.lblTordatorMajorVersion.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblTordatorMajorVersion.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.lblTordatorMajorVersion.Enabled = False
        Me.lblTordatorMajorVersion.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTordatorMajorVersion.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblTordatorMajorVersion.Location = New System.Drawing.Point(330, 216)
        Me.lblTordatorMajorVersion.MaxLength = 0
        Me.lblTordatorMajorVersion.Name = "lblTordatorMajorVersion"
        Me.lblTordatorMajorVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTordatorMajorVersion.Size = New System.Drawing.Size(81, 15)
        Me.lblTordatorMajorVersion.TabIndex = 1
        Me.lblTordatorMajorVersion.Text = "TORDATOR"
        '
        'Text1
        '
        Me.Text1.AcceptsReturn = True
        Me.Text1.BackColor = System.Drawing.Color.White
        Me.Text1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.Enabled = False
        Me.Text1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text1.ForeColor = System.Drawing.Color.Black
        Me.Text1.Location = New System.Drawing.Point(8, 144)
        Me.Text1.MaxLength = 0
        Me.Text1.Multiline = True
        Me.Text1.Name = "Text1"
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.Size = New System.Drawing.Size(279, 113)
        Me.Text1.TabIndex = 0
        Me.Text1.Text = "Examplestreet 1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "12345 Sampletown" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Tel.: (+49) 0000 / 0000 000" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Fa" & _
            "x: (+49) 0000 / 0000 001" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "eMail: info@vendor.example" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "web: www.vendor.example" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Image2
        '
        Me.Image2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image2.Image = CType(resources.GetObject("Image2.Image"), System.Drawing.Image)
        Me.Image2.Location = New System.Drawing.Point(328, 136)
        Me.Image2.Name = "Image2"
        Me.Image2.Size = New System.Drawing.Size(173, 77)
        Me.Image2.TabIndex = 4
        Me.Image2.TabStop = False
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(0, 0)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(499, 113)
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Image1.TabIndex = 5
        Me.Image1.TabStop = False
        '
        'frmInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(518, 267)
        Me.Controls.Add(Me.licence)
        Me.Controls.Add(Me.version)
        Me.Controls.Add(Me.lblTordatorMajorVersion)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Image2)
        Me.Controls.Add(Me.Image1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfo"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Info"
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
#End Region
End Class
