<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFlagList
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			Static fTerminateCalled As Boolean
			If Not fTerminateCalled Then
				Form_Terminate_Renamed()
				fTerminateCalled = True
			End If
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents menShow As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents menConnect2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents menConnect As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents menDelete As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents menPopup As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.menPopup = New System.Windows.Forms.ToolStripMenuItem()
        Me.menShow = New System.Windows.Forms.ToolStripMenuItem()
        Me.menConnect2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menConnect = New System.Windows.Forms.ToolStripMenuItem()
        Me.menDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModellUndBemassungAusSelektierterBemassungÜbernehmenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarkeAnSelektierterBemassungHängenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabflags = New System.Windows.Forms.ListView()
        Me.MainMenu1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.BackColor = System.Drawing.Color.White
        Me.MainMenu1.BackgroundImage = Global.TORDATOR.My.Resources.Resources.mrsbg_2
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menPopup})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(497, 24)
        Me.MainMenu1.TabIndex = 1
        '
        'menPopup
        '
        Me.menPopup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menShow, Me.menConnect2, Me.menConnect, Me.menDelete})
        Me.menPopup.Name = "menPopup"
        Me.menPopup.Size = New System.Drawing.Size(45, 20)
        Me.menPopup.Text = "Menü"
        Me.menPopup.Visible = False
        '
        'menShow
        '
        Me.menShow.Name = "menShow"
        Me.menShow.Size = New System.Drawing.Size(360, 22)
        Me.menShow.Text = "Anzeigen"
        '
        'menConnect2
        '
        Me.menConnect2.Name = "menConnect2"
        Me.menConnect2.Size = New System.Drawing.Size(360, 22)
        Me.menConnect2.Text = "Modell und Ansicht aus selektierter Bemassung übernehmen"
        '
        'menConnect
        '
        Me.menConnect.Name = "menConnect"
        Me.menConnect.Size = New System.Drawing.Size(360, 22)
        Me.menConnect.Text = "Marke an selektierte Bemassung hängen"
        '
        'menDelete
        '
        Me.menDelete.Name = "menDelete"
        Me.menDelete.Size = New System.Drawing.Size(360, 22)
        Me.menDelete.Text = "Löschen"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AnzeigenToolStripMenuItem, Me.ModellUndBemassungAusSelektierterBemassungÜbernehmenToolStripMenuItem, Me.MarkeAnSelektierterBemassungHängenToolStripMenuItem, Me.LöschenToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(380, 92)
        '
        'AnzeigenToolStripMenuItem
        '
        Me.AnzeigenToolStripMenuItem.Name = "AnzeigenToolStripMenuItem"
        Me.AnzeigenToolStripMenuItem.Size = New System.Drawing.Size(379, 22)
        Me.AnzeigenToolStripMenuItem.Text = "Anzeigen"
        '
        'ModellUndBemassungAusSelektierterBemassungÜbernehmenToolStripMenuItem
        '
        Me.ModellUndBemassungAusSelektierterBemassungÜbernehmenToolStripMenuItem.Name = "ModellUndBemassungAusSelektierterBemassungÜbernehmenToolStripMenuItem"
        Me.ModellUndBemassungAusSelektierterBemassungÜbernehmenToolStripMenuItem.Size = New System.Drawing.Size(379, 22)
        Me.ModellUndBemassungAusSelektierterBemassungÜbernehmenToolStripMenuItem.Text = "Modell und Bemassung aus selektierter Bemassung übernehmen"
        '
        'MarkeAnSelektierterBemassungHängenToolStripMenuItem
        '
        Me.MarkeAnSelektierterBemassungHängenToolStripMenuItem.Name = "MarkeAnSelektierterBemassungHängenToolStripMenuItem"
        Me.MarkeAnSelektierterBemassungHängenToolStripMenuItem.Size = New System.Drawing.Size(379, 22)
        Me.MarkeAnSelektierterBemassungHängenToolStripMenuItem.Text = "Marke an selektierter Bemassung hängen"
        '
        'LöschenToolStripMenuItem
        '
        Me.LöschenToolStripMenuItem.Name = "LöschenToolStripMenuItem"
        Me.LöschenToolStripMenuItem.Size = New System.Drawing.Size(379, 22)
        Me.LöschenToolStripMenuItem.Text = "Löschen"
        '
        'tabflags
        '
        Me.tabflags.BackColor = System.Drawing.Color.White
        Me.tabflags.Location = New System.Drawing.Point(0, 27)
        Me.tabflags.Name = "tabflags"
        Me.tabflags.Size = New System.Drawing.Size(497, 402)
        Me.tabflags.TabIndex = 2
        Me.tabflags.UseCompatibleStateImageBehavior = False
        Me.tabflags.View = System.Windows.Forms.View.Details
        '
        'frmFlagList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(497, 441)
        Me.Controls.Add(Me.MainMenu1)
        Me.Controls.Add(Me.tabflags)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Location = New System.Drawing.Point(3, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFlagList"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Inpection Dimensions"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tabflags As System.Windows.Forms.ListView
    Friend WithEvents AnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModellUndBemassungAusSelektierterBemassungÜbernehmenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarkeAnSelektierterBemassungHängenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
#End Region
End Class
