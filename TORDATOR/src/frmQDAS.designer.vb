<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQDAS
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQDAS))
        Me.lbl_error = New System.Windows.Forms.Label()
        Me.qdas_file_name = New System.Windows.Forms.CheckBox()
        Me.btn_qdas_path = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbl_slash = New System.Windows.Forms.Label()
        Me.txt_qdas_name = New System.Windows.Forms.TextBox()
        Me.btn_dir_qdas = New System.Windows.Forms.Button()
        Me.txt_qdas_dir = New System.Windows.Forms.TextBox()
        Me.lbl_qdas_dir = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lbl_error
        '
        Me.lbl_error.AutoSize = True
        Me.lbl_error.ForeColor = System.Drawing.Color.Red
        Me.lbl_error.Location = New System.Drawing.Point(129, 144)
        Me.lbl_error.Name = "lbl_error"
        Me.lbl_error.Size = New System.Drawing.Size(28, 13)
        Me.lbl_error.TabIndex = 131
        Me.lbl_error.Text = "error"
        Me.lbl_error.Visible = False
        '
        'qdas_file_name
        '
        Me.qdas_file_name.AutoSize = True
        Me.qdas_file_name.Location = New System.Drawing.Point(10, 88)
        Me.qdas_file_name.Name = "qdas_file_name"
        Me.qdas_file_name.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.qdas_file_name.Size = New System.Drawing.Size(234, 17)
        Me.qdas_file_name.TabIndex = 130
        Me.qdas_file_name.Text = "Zeichnungsname als Dateiname verwenden"
        Me.qdas_file_name.UseVisualStyleBackColor = True
        '
        'btn_qdas_path
        '
        Me.btn_qdas_path.BackColor = System.Drawing.Color.White
        Me.btn_qdas_path.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_qdas_path.Image = My.Resources.Resources._10
        Me.btn_qdas_path.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_qdas_path.Location = New System.Drawing.Point(353, 125)
        Me.btn_qdas_path.Name = "btn_qdas_path"
        Me.btn_qdas_path.Size = New System.Drawing.Size(81, 31)
        Me.btn_qdas_path.TabIndex = 129
        Me.btn_qdas_path.Text = "OK"
        Me.btn_qdas_path.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(440, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 13)
        Me.Label3.TabIndex = 128
        Me.Label3.Text = ".dfd"
        '
        'lbl_slash
        '
        Me.lbl_slash.AutoSize = True
        Me.lbl_slash.BackColor = System.Drawing.Color.Transparent
        Me.lbl_slash.Location = New System.Drawing.Point(300, 22)
        Me.lbl_slash.Name = "lbl_slash"
        Me.lbl_slash.Size = New System.Drawing.Size(12, 13)
        Me.lbl_slash.TabIndex = 127
        Me.lbl_slash.Text = "\"
        '
        'txt_qdas_name
        '
        Me.txt_qdas_name.Location = New System.Drawing.Point(318, 19)
        Me.txt_qdas_name.Name = "txt_qdas_name"
        Me.txt_qdas_name.Size = New System.Drawing.Size(116, 20)
        Me.txt_qdas_name.TabIndex = 126
        '
        'btn_dir_qdas
        '
        Me.btn_dir_qdas.BackColor = System.Drawing.Color.White
        Me.btn_dir_qdas.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_dir_qdas.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_dir_qdas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn_dir_qdas.Image = My.Resources.Resources.folder_open
        Me.btn_dir_qdas.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btn_dir_qdas.Location = New System.Drawing.Point(132, 45)
        Me.btn_dir_qdas.Name = "btn_dir_qdas"
        Me.btn_dir_qdas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_dir_qdas.Size = New System.Drawing.Size(112, 25)
        Me.btn_dir_qdas.TabIndex = 125
        Me.btn_dir_qdas.Text = "Durchsuchen"
        Me.btn_dir_qdas.UseVisualStyleBackColor = False
        '
        'txt_qdas_dir
        '
        Me.txt_qdas_dir.Location = New System.Drawing.Point(132, 19)
        Me.txt_qdas_dir.Name = "txt_qdas_dir"
        Me.txt_qdas_dir.Size = New System.Drawing.Size(162, 20)
        Me.txt_qdas_dir.TabIndex = 124
        '
        'lbl_qdas_dir
        '
        Me.lbl_qdas_dir.AutoSize = True
        Me.lbl_qdas_dir.BackColor = System.Drawing.Color.Transparent
        Me.lbl_qdas_dir.Location = New System.Drawing.Point(12, 22)
        Me.lbl_qdas_dir.Name = "lbl_qdas_dir"
        Me.lbl_qdas_dir.Size = New System.Drawing.Size(92, 13)
        Me.lbl_qdas_dir.TabIndex = 123
        Me.lbl_qdas_dir.Text = "Datei Verzeichnis:"
        '
        'frmQDAS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = My.Resources.Resources.mrsbg_2
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(475, 168)
        Me.Controls.Add(Me.lbl_error)
        Me.Controls.Add(Me.qdas_file_name)
        Me.Controls.Add(Me.btn_qdas_path)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lbl_slash)
        Me.Controls.Add(Me.txt_qdas_name)
        Me.Controls.Add(Me.btn_dir_qdas)
        Me.Controls.Add(Me.txt_qdas_dir)
        Me.Controls.Add(Me.lbl_qdas_dir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmQDAS"
        Me.Text = "QDAS"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl_error As System.Windows.Forms.Label
    Friend WithEvents qdas_file_name As System.Windows.Forms.CheckBox
    Friend WithEvents btn_qdas_path As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbl_slash As System.Windows.Forms.Label
    Friend WithEvents txt_qdas_name As System.Windows.Forms.TextBox
    Public WithEvents btn_dir_qdas As System.Windows.Forms.Button
    Friend WithEvents txt_qdas_dir As System.Windows.Forms.TextBox
    Friend WithEvents lbl_qdas_dir As System.Windows.Forms.Label

End Class
