Partial Class frmPrefs
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrefs))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtSecurityMode = New System.Windows.Forms.ComboBox
        Me.txtReportType = New System.Windows.Forms.ComboBox
        Me._Frame5_2 = New System.Windows.Forms.GroupBox
        Me._txtLabelOld_2 = New System.Windows.Forms.TextBox
        Me._txtLabelLabel_2 = New System.Windows.Forms.TextBox
        Me._txtLabelOffset_2 = New System.Windows.Forms.TextBox
        Me._txtLabelSymbol_2 = New System.Windows.Forms.TextBox
        Me._optLabelRotate_2 = New System.Windows.Forms.CheckBox
        Me._txtLabelBlock_2 = New System.Windows.Forms.TextBox
        Me._txtLabelLayer_2 = New System.Windows.Forms.TextBox
        Me._txtLabelName_2 = New System.Windows.Forms.TextBox
        Me._Label9_8 = New System.Windows.Forms.Label
        Me._Label9_7 = New System.Windows.Forms.Label
        Me._Label9_2 = New System.Windows.Forms.Label
        Me._Label8_2 = New System.Windows.Forms.Label
        Me._Label7_2 = New System.Windows.Forms.Label
        Me._Label6_2 = New System.Windows.Forms.Label
        Me._Label5_2 = New System.Windows.Forms.Label
        Me._Label4_2 = New System.Windows.Forms.Label
        Me._Frame5_1 = New System.Windows.Forms.GroupBox
        Me._txtLabelOld_1 = New System.Windows.Forms.TextBox
        Me._txtLabelLabel_1 = New System.Windows.Forms.TextBox
        Me._txtLabelName_1 = New System.Windows.Forms.TextBox
        Me._txtLabelLayer_1 = New System.Windows.Forms.TextBox
        Me._txtLabelBlock_1 = New System.Windows.Forms.TextBox
        Me._optLabelRotate_1 = New System.Windows.Forms.CheckBox
        Me._txtLabelSymbol_1 = New System.Windows.Forms.TextBox
        Me._txtLabelOffset_1 = New System.Windows.Forms.TextBox
        Me._Label9_6 = New System.Windows.Forms.Label
        Me._Label9_5 = New System.Windows.Forms.Label
        Me._Label4_1 = New System.Windows.Forms.Label
        Me._Label5_1 = New System.Windows.Forms.Label
        Me._Label6_1 = New System.Windows.Forms.Label
        Me._Label7_1 = New System.Windows.Forms.Label
        Me._Label8_1 = New System.Windows.Forms.Label
        Me._Label9_1 = New System.Windows.Forms.Label
        Me._Frame5_0 = New System.Windows.Forms.GroupBox
        Me._txtLabelOld_0 = New System.Windows.Forms.TextBox
        Me._txtLabelLabel_0 = New System.Windows.Forms.TextBox
        Me._txtLabelOffset_0 = New System.Windows.Forms.TextBox
        Me._txtLabelSymbol_0 = New System.Windows.Forms.TextBox
        Me._optLabelRotate_0 = New System.Windows.Forms.CheckBox
        Me._txtLabelBlock_0 = New System.Windows.Forms.TextBox
        Me._txtLabelLayer_0 = New System.Windows.Forms.TextBox
        Me._txtLabelName_0 = New System.Windows.Forms.TextBox
        Me._Label9_4 = New System.Windows.Forms.Label
        Me._Label9_3 = New System.Windows.Forms.Label
        Me._Label9_0 = New System.Windows.Forms.Label
        Me._Label8_0 = New System.Windows.Forms.Label
        Me._Label7_0 = New System.Windows.Forms.Label
        Me._Label6_0 = New System.Windows.Forms.Label
        Me._Label5_0 = New System.Windows.Forms.Label
        Me._Label4_0 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.lblBerichtsformat = New System.Windows.Forms.Label
        Me.Frame5 = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
        Me.Label4 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.Label5 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.Label6 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.Label7 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.Label8 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.Label9 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.optLabelRotate = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
        Me.txtLabelBlock = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.txtLabelLabel = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.txtLabelLayer = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.txtLabelName = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.txtLabelOffset = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.txtLabelOld = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.txtLabelSymbol = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.frVerschiedenes = New System.Windows.Forms.GroupBox
        Me.chkbx_Warning = New System.Windows.Forms.CheckBox
        Me.btn_dir = New System.Windows.Forms.Button
        Me.txtDataDir = New System.Windows.Forms.TextBox
        Me.lblDataDir = New System.Windows.Forms.Label
        Me.optDuplicateFlags = New System.Windows.Forms.CheckBox
        Me.txtLogFileName = New System.Windows.Forms.TextBox
        Me.cmb_lang = New System.Windows.Forms.ComboBox
        Me.txtDefLabel = New System.Windows.Forms.ComboBox
        Me.lbl_Lang = New System.Windows.Forms.Label
        Me.lblDoppelteMarken = New System.Windows.Forms.Label
        Me.lblLogFileName = New System.Windows.Forms.Label
        Me.lblDefLabel = New System.Windows.Forms.Label
        Me.frLizenz = New System.Windows.Forms.GroupBox
        Me.txtLicenceCode = New System.Windows.Forms.TextBox
        Me.lblLicenceCode = New System.Windows.Forms.Label
        Me.lblSecurityMode = New System.Windows.Forms.Label
        Me.frAllgemeintol = New System.Windows.Forms.GroupBox
        Me.optShowRangeError = New System.Windows.Forms.CheckBox
        Me.activeTolTable = New System.Windows.Forms.CheckBox
        Me.txtUserTolTable = New System.Windows.Forms.TextBox
        Me.activeUserTolTable = New System.Windows.Forms.CheckBox
        Me.txtTolTable = New System.Windows.Forms.TextBox
        Me.lblBenutzerTabelle = New System.Windows.Forms.Label
        Me.lblTolAussBereich = New System.Windows.Forms.Label
        Me.lblToleranztabelle = New System.Windows.Forms.Label
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.frEinstellungen = New System.Windows.Forms.GroupBox
        Me.txt_DPI = New System.Windows.Forms.TextBox
        Me.optExtTolValues = New System.Windows.Forms.CheckBox
        Me.lbl_TiffDPI = New System.Windows.Forms.Label
        Me.txtVersionProp = New System.Windows.Forms.TextBox
        Me.lblSepSpalte = New System.Windows.Forms.Label
        Me.txtLineOffset = New System.Windows.Forms.TextBox
        Me.txtIdentProp = New System.Windows.Forms.TextBox
        Me.txtNamedTable = New System.Windows.Forms.TextBox
        Me.lblPropForVers = New System.Windows.Forms.Label
        Me.lblZeilenFuerTabelle = New System.Windows.Forms.Label
        Me.lblIdentProp = New System.Windows.Forms.Label
        Me.lblNamedTable = New System.Windows.Forms.Label
        Me.txtEMPBDot = New System.Windows.Forms.TextBox
        Me.lblEMP = New System.Windows.Forms.Label
        Me.lblFunktion = New System.Windows.Forms.Label
        Me.txtLFGDot = New System.Windows.Forms.TextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.frExcel_no_cover = New System.Windows.Forms.GroupBox
        Me.txtExcel_no_Cover = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.frExcel_cover = New System.Windows.Forms.GroupBox
        Me.txtExcel_Cover = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.grBx_misc = New System.Windows.Forms.GroupBox
        Me.lbl_cover_sheet = New System.Windows.Forms.Label
        Me.txt_endpages = New System.Windows.Forms.TextBox
        Me.lbl_endpages = New System.Windows.Forms.Label
        Me.lbl_row_offset = New System.Windows.Forms.Label
        Me.txtexcel_row = New System.Windows.Forms.TextBox
        Me.frExcelAufZeichnung = New System.Windows.Forms.GroupBox
        Me.txtExcelOLEXlt = New System.Windows.Forms.TextBox
        Me.lblVorlageExcel = New System.Windows.Forms.Label
        Me.frAbmassliste = New System.Windows.Forms.GroupBox
        Me.txtExcelXlt = New System.Windows.Forms.TextBox
        Me.txtExcelPosX = New System.Windows.Forms.TextBox
        Me.txtExcelPosY = New System.Windows.Forms.TextBox
        Me.lblVorlage = New System.Windows.Forms.Label
        Me.lblExceklOff = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.General_Setting_Flags = New System.Windows.Forms.GroupBox
        Me.lbl_xOffset = New System.Windows.Forms.Label
        Me.txt_yOff = New System.Windows.Forms.TextBox
        Me.txt_xOFF = New System.Windows.Forms.TextBox
        Me.lbl_yOff = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.grbx_qdas_fields = New System.Windows.Forms.GroupBox
        Me.lbl_desc_qdas = New System.Windows.Forms.Label
        Me.lbl_Bemerkung = New System.Windows.Forms.Label
        Me.txtBemerkung = New System.Windows.Forms.TextBox
        Me.lbl_Zeichnungsaend = New System.Windows.Forms.Label
        Me.txtZeichnungsaend = New System.Windows.Forms.TextBox
        Me.lbl_Zeichnr = New System.Windows.Forms.Label
        Me.txtZeichnungsnr = New System.Windows.Forms.TextBox
        Me.lbl_Aend_part = New System.Windows.Forms.Label
        Me.txtTeileAenderungstand = New System.Windows.Forms.TextBox
        Me.lbl_TeileNr = New System.Windows.Forms.Label
        Me.txtTeilenr = New System.Windows.Forms.TextBox
        Me.lbl_Teilebzg = New System.Windows.Forms.Label
        Me.txtTeilebzg = New System.Windows.Forms.TextBox
        Me._Frame5_2.SuspendLayout()
        Me._Frame5_1.SuspendLayout()
        Me._Frame5_0.SuspendLayout()
        CType(Me.Frame5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optLabelRotate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLabelBlock, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLabelLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLabelLayer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLabelName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLabelOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLabelOld, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLabelSymbol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.frVerschiedenes.SuspendLayout()
        Me.frLizenz.SuspendLayout()
        Me.frAllgemeintol.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.frEinstellungen.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.frExcel_no_cover.SuspendLayout()
        Me.frExcel_cover.SuspendLayout()
        Me.grBx_misc.SuspendLayout()
        Me.frExcelAufZeichnung.SuspendLayout()
        Me.frAbmassliste.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.General_Setting_Flags.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.grbx_qdas_fields.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.BackColor = System.Drawing.Color.NavajoWhite
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ShowAlways = True
        '
        'txtSecurityMode
        '
        Me.txtSecurityMode.BackColor = System.Drawing.SystemColors.Window
        Me.txtSecurityMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtSecurityMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtSecurityMode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSecurityMode.Location = New System.Drawing.Point(85, 16)
        Me.txtSecurityMode.Name = "txtSecurityMode"
        Me.txtSecurityMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSecurityMode.Size = New System.Drawing.Size(201, 21)
        Me.txtSecurityMode.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txtSecurityMode, "Testeintrag")
        '
        'txtReportType
        '
        Me.txtReportType.BackColor = System.Drawing.SystemColors.Window
        Me.txtReportType.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtReportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtReportType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReportType.Items.AddRange(New Object() {"word", "excel"})
        Me.txtReportType.Location = New System.Drawing.Point(24, 628)
        Me.txtReportType.Name = "txtReportType"
        Me.txtReportType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReportType.Size = New System.Drawing.Size(111, 21)
        Me.txtReportType.TabIndex = 65
        Me.txtReportType.Visible = False
        '
        '_Frame5_2
        '
        Me._Frame5_2.BackColor = System.Drawing.Color.Transparent
        Me._Frame5_2.Controls.Add(Me._txtLabelOld_2)
        Me._Frame5_2.Controls.Add(Me._txtLabelLabel_2)
        Me._Frame5_2.Controls.Add(Me._txtLabelOffset_2)
        Me._Frame5_2.Controls.Add(Me._txtLabelSymbol_2)
        Me._Frame5_2.Controls.Add(Me._optLabelRotate_2)
        Me._Frame5_2.Controls.Add(Me._txtLabelBlock_2)
        Me._Frame5_2.Controls.Add(Me._txtLabelLayer_2)
        Me._Frame5_2.Controls.Add(Me._txtLabelName_2)
        Me._Frame5_2.Controls.Add(Me._Label9_8)
        Me._Frame5_2.Controls.Add(Me._Label9_7)
        Me._Frame5_2.Controls.Add(Me._Label9_2)
        Me._Frame5_2.Controls.Add(Me._Label8_2)
        Me._Frame5_2.Controls.Add(Me._Label7_2)
        Me._Frame5_2.Controls.Add(Me._Label6_2)
        Me._Frame5_2.Controls.Add(Me._Label5_2)
        Me._Frame5_2.Controls.Add(Me._Label4_2)
        Me._Frame5_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.SetIndex(Me._Frame5_2, CType(2, Short))
        Me._Frame5_2.Location = New System.Drawing.Point(30, 348)
        Me._Frame5_2.Name = "_Frame5_2"
        Me._Frame5_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame5_2.Size = New System.Drawing.Size(166, 193)
        Me._Frame5_2.TabIndex = 51
        Me._Frame5_2.TabStop = False
        Me._Frame5_2.Text = "Type of Mark 3"
        Me._Frame5_2.Visible = False
        '
        '_txtLabelOld_2
        '
        Me._txtLabelOld_2.AcceptsReturn = True
        Me._txtLabelOld_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelOld_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelOld_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelOld.SetIndex(Me._txtLabelOld_2, CType(2, Short))
        Me._txtLabelOld_2.Location = New System.Drawing.Point(60, 165)
        Me._txtLabelOld_2.MaxLength = 0
        Me._txtLabelOld_2.Name = "_txtLabelOld_2"
        Me._txtLabelOld_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelOld_2.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelOld_2.TabIndex = 101
        Me._txtLabelOld_2.Visible = False
        '
        '_txtLabelLabel_2
        '
        Me._txtLabelLabel_2.AcceptsReturn = True
        Me._txtLabelLabel_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelLabel_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelLabel_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelLabel.SetIndex(Me._txtLabelLabel_2, CType(2, Short))
        Me._txtLabelLabel_2.Location = New System.Drawing.Point(60, 144)
        Me._txtLabelLabel_2.MaxLength = 0
        Me._txtLabelLabel_2.Name = "_txtLabelLabel_2"
        Me._txtLabelLabel_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelLabel_2.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelLabel_2.TabIndex = 100
        Me._txtLabelLabel_2.Visible = False
        '
        '_txtLabelOffset_2
        '
        Me._txtLabelOffset_2.AcceptsReturn = True
        Me._txtLabelOffset_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelOffset_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelOffset_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelOffset.SetIndex(Me._txtLabelOffset_2, CType(2, Short))
        Me._txtLabelOffset_2.Location = New System.Drawing.Point(60, 99)
        Me._txtLabelOffset_2.MaxLength = 0
        Me._txtLabelOffset_2.Name = "_txtLabelOffset_2"
        Me._txtLabelOffset_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelOffset_2.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelOffset_2.TabIndex = 57
        Me._txtLabelOffset_2.Visible = False
        '
        '_txtLabelSymbol_2
        '
        Me._txtLabelSymbol_2.AcceptsReturn = True
        Me._txtLabelSymbol_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelSymbol_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelSymbol_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelSymbol.SetIndex(Me._txtLabelSymbol_2, CType(2, Short))
        Me._txtLabelSymbol_2.Location = New System.Drawing.Point(60, 78)
        Me._txtLabelSymbol_2.MaxLength = 0
        Me._txtLabelSymbol_2.Name = "_txtLabelSymbol_2"
        Me._txtLabelSymbol_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelSymbol_2.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelSymbol_2.TabIndex = 56
        Me._txtLabelSymbol_2.Visible = False
        '
        '_optLabelRotate_2
        '
        Me._optLabelRotate_2.BackColor = System.Drawing.Color.Transparent
        Me._optLabelRotate_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optLabelRotate_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLabelRotate.SetIndex(Me._optLabelRotate_2, CType(2, Short))
        Me._optLabelRotate_2.Location = New System.Drawing.Point(60, 119)
        Me._optLabelRotate_2.Name = "_optLabelRotate_2"
        Me._optLabelRotate_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optLabelRotate_2.Size = New System.Drawing.Size(16, 17)
        Me._optLabelRotate_2.TabIndex = 55
        Me._optLabelRotate_2.Text = "Check1"
        Me._optLabelRotate_2.UseVisualStyleBackColor = False
        Me._optLabelRotate_2.Visible = False
        '
        '_txtLabelBlock_2
        '
        Me._txtLabelBlock_2.AcceptsReturn = True
        Me._txtLabelBlock_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelBlock_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelBlock_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelBlock.SetIndex(Me._txtLabelBlock_2, CType(2, Short))
        Me._txtLabelBlock_2.Location = New System.Drawing.Point(60, 58)
        Me._txtLabelBlock_2.MaxLength = 0
        Me._txtLabelBlock_2.Name = "_txtLabelBlock_2"
        Me._txtLabelBlock_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelBlock_2.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelBlock_2.TabIndex = 54
        '
        '_txtLabelLayer_2
        '
        Me._txtLabelLayer_2.AcceptsReturn = True
        Me._txtLabelLayer_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelLayer_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelLayer_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelLayer.SetIndex(Me._txtLabelLayer_2, CType(2, Short))
        Me._txtLabelLayer_2.Location = New System.Drawing.Point(60, 37)
        Me._txtLabelLayer_2.MaxLength = 0
        Me._txtLabelLayer_2.Name = "_txtLabelLayer_2"
        Me._txtLabelLayer_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelLayer_2.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelLayer_2.TabIndex = 53
        Me._txtLabelLayer_2.Visible = False
        '
        '_txtLabelName_2
        '
        Me._txtLabelName_2.AcceptsReturn = True
        Me._txtLabelName_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelName_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelName_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelName.SetIndex(Me._txtLabelName_2, CType(2, Short))
        Me._txtLabelName_2.Location = New System.Drawing.Point(60, 16)
        Me._txtLabelName_2.MaxLength = 0
        Me._txtLabelName_2.Name = "_txtLabelName_2"
        Me._txtLabelName_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelName_2.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelName_2.TabIndex = 52
        Me._txtLabelName_2.Visible = False
        '
        '_Label9_8
        '
        Me._Label9_8.BackColor = System.Drawing.Color.Transparent
        Me._Label9_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label9_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.SetIndex(Me._Label9_8, CType(8, Short))
        Me._Label9_8.Location = New System.Drawing.Point(10, 165)
        Me._Label9_8.Name = "_Label9_8"
        Me._Label9_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label9_8.Size = New System.Drawing.Size(51, 17)
        Me._Label9_8.TabIndex = 99
        Me._Label9_8.Text = "Old:"
        '
        '_Label9_7
        '
        Me._Label9_7.BackColor = System.Drawing.Color.Transparent
        Me._Label9_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label9_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.SetIndex(Me._Label9_7, CType(7, Short))
        Me._Label9_7.Location = New System.Drawing.Point(10, 144)
        Me._Label9_7.Name = "_Label9_7"
        Me._Label9_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label9_7.Size = New System.Drawing.Size(51, 17)
        Me._Label9_7.TabIndex = 98
        Me._Label9_7.Text = "Label:"
        '
        '_Label9_2
        '
        Me._Label9_2.BackColor = System.Drawing.Color.Transparent
        Me._Label9_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label9_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.SetIndex(Me._Label9_2, CType(2, Short))
        Me._Label9_2.Location = New System.Drawing.Point(10, 99)
        Me._Label9_2.Name = "_Label9_2"
        Me._Label9_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label9_2.Size = New System.Drawing.Size(51, 17)
        Me._Label9_2.TabIndex = 63
        Me._Label9_2.Text = "Offset:"
        '
        '_Label8_2
        '
        Me._Label8_2.BackColor = System.Drawing.Color.Transparent
        Me._Label8_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label8_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.SetIndex(Me._Label8_2, CType(2, Short))
        Me._Label8_2.Location = New System.Drawing.Point(10, 78)
        Me._Label8_2.Name = "_Label8_2"
        Me._Label8_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label8_2.Size = New System.Drawing.Size(51, 17)
        Me._Label8_2.TabIndex = 62
        Me._Label8_2.Text = "Symbol:"
        '
        '_Label7_2
        '
        Me._Label7_2.BackColor = System.Drawing.Color.Transparent
        Me._Label7_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label7_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.SetIndex(Me._Label7_2, CType(2, Short))
        Me._Label7_2.Location = New System.Drawing.Point(10, 120)
        Me._Label7_2.Name = "_Label7_2"
        Me._Label7_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label7_2.Size = New System.Drawing.Size(51, 17)
        Me._Label7_2.TabIndex = 61
        Me._Label7_2.Text = "Rotate:"
        '
        '_Label6_2
        '
        Me._Label6_2.BackColor = System.Drawing.Color.Transparent
        Me._Label6_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label6_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.SetIndex(Me._Label6_2, CType(2, Short))
        Me._Label6_2.Location = New System.Drawing.Point(10, 58)
        Me._Label6_2.Name = "_Label6_2"
        Me._Label6_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label6_2.Size = New System.Drawing.Size(51, 17)
        Me._Label6_2.TabIndex = 60
        Me._Label6_2.Text = "Block:"
        '
        '_Label5_2
        '
        Me._Label5_2.BackColor = System.Drawing.Color.Transparent
        Me._Label5_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label5_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.SetIndex(Me._Label5_2, CType(2, Short))
        Me._Label5_2.Location = New System.Drawing.Point(10, 37)
        Me._Label5_2.Name = "_Label5_2"
        Me._Label5_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label5_2.Size = New System.Drawing.Size(41, 17)
        Me._Label5_2.TabIndex = 59
        Me._Label5_2.Text = "Layer:"
        '
        '_Label4_2
        '
        Me._Label4_2.BackColor = System.Drawing.Color.Transparent
        Me._Label4_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label4_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.SetIndex(Me._Label4_2, CType(2, Short))
        Me._Label4_2.Location = New System.Drawing.Point(10, 16)
        Me._Label4_2.Name = "_Label4_2"
        Me._Label4_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label4_2.Size = New System.Drawing.Size(46, 17)
        Me._Label4_2.TabIndex = 58
        Me._Label4_2.Text = "Name:"
        '
        '_Frame5_1
        '
        Me._Frame5_1.BackColor = System.Drawing.Color.Transparent
        Me._Frame5_1.Controls.Add(Me._txtLabelOld_1)
        Me._Frame5_1.Controls.Add(Me._txtLabelLabel_1)
        Me._Frame5_1.Controls.Add(Me._txtLabelName_1)
        Me._Frame5_1.Controls.Add(Me._txtLabelLayer_1)
        Me._Frame5_1.Controls.Add(Me._txtLabelBlock_1)
        Me._Frame5_1.Controls.Add(Me._optLabelRotate_1)
        Me._Frame5_1.Controls.Add(Me._txtLabelSymbol_1)
        Me._Frame5_1.Controls.Add(Me._txtLabelOffset_1)
        Me._Frame5_1.Controls.Add(Me._Label9_6)
        Me._Frame5_1.Controls.Add(Me._Label9_5)
        Me._Frame5_1.Controls.Add(Me._Label4_1)
        Me._Frame5_1.Controls.Add(Me._Label5_1)
        Me._Frame5_1.Controls.Add(Me._Label6_1)
        Me._Frame5_1.Controls.Add(Me._Label7_1)
        Me._Frame5_1.Controls.Add(Me._Label8_1)
        Me._Frame5_1.Controls.Add(Me._Label9_1)
        Me._Frame5_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.SetIndex(Me._Frame5_1, CType(1, Short))
        Me._Frame5_1.Location = New System.Drawing.Point(239, 186)
        Me._Frame5_1.Name = "_Frame5_1"
        Me._Frame5_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame5_1.Size = New System.Drawing.Size(166, 149)
        Me._Frame5_1.TabIndex = 38
        Me._Frame5_1.TabStop = False
        Me._Frame5_1.Text = "Type of Mark 2"
        '
        '_txtLabelOld_1
        '
        Me._txtLabelOld_1.AcceptsReturn = True
        Me._txtLabelOld_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelOld_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelOld_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelOld.SetIndex(Me._txtLabelOld_1, CType(1, Short))
        Me._txtLabelOld_1.Location = New System.Drawing.Point(60, 165)
        Me._txtLabelOld_1.MaxLength = 0
        Me._txtLabelOld_1.Name = "_txtLabelOld_1"
        Me._txtLabelOld_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelOld_1.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelOld_1.TabIndex = 97
        Me._txtLabelOld_1.Visible = False
        '
        '_txtLabelLabel_1
        '
        Me._txtLabelLabel_1.AcceptsReturn = True
        Me._txtLabelLabel_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelLabel_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelLabel_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelLabel.SetIndex(Me._txtLabelLabel_1, CType(1, Short))
        Me._txtLabelLabel_1.Location = New System.Drawing.Point(60, 152)
        Me._txtLabelLabel_1.MaxLength = 0
        Me._txtLabelLabel_1.Name = "_txtLabelLabel_1"
        Me._txtLabelLabel_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelLabel_1.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelLabel_1.TabIndex = 96
        Me._txtLabelLabel_1.Visible = False
        '
        '_txtLabelName_1
        '
        Me._txtLabelName_1.AcceptsReturn = True
        Me._txtLabelName_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelName_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelName_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelName.SetIndex(Me._txtLabelName_1, CType(1, Short))
        Me._txtLabelName_1.Location = New System.Drawing.Point(60, 16)
        Me._txtLabelName_1.MaxLength = 0
        Me._txtLabelName_1.Name = "_txtLabelName_1"
        Me._txtLabelName_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelName_1.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelName_1.TabIndex = 44
        '
        '_txtLabelLayer_1
        '
        Me._txtLabelLayer_1.AcceptsReturn = True
        Me._txtLabelLayer_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelLayer_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelLayer_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelLayer.SetIndex(Me._txtLabelLayer_1, CType(1, Short))
        Me._txtLabelLayer_1.Location = New System.Drawing.Point(60, 37)
        Me._txtLabelLayer_1.MaxLength = 0
        Me._txtLabelLayer_1.Name = "_txtLabelLayer_1"
        Me._txtLabelLayer_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelLayer_1.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelLayer_1.TabIndex = 43
        '
        '_txtLabelBlock_1
        '
        Me._txtLabelBlock_1.AcceptsReturn = True
        Me._txtLabelBlock_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelBlock_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelBlock_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelBlock.SetIndex(Me._txtLabelBlock_1, CType(1, Short))
        Me._txtLabelBlock_1.Location = New System.Drawing.Point(60, 58)
        Me._txtLabelBlock_1.MaxLength = 0
        Me._txtLabelBlock_1.Name = "_txtLabelBlock_1"
        Me._txtLabelBlock_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelBlock_1.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelBlock_1.TabIndex = 42
        '
        '_optLabelRotate_1
        '
        Me._optLabelRotate_1.BackColor = System.Drawing.Color.Transparent
        Me._optLabelRotate_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optLabelRotate_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLabelRotate.SetIndex(Me._optLabelRotate_1, CType(1, Short))
        Me._optLabelRotate_1.Location = New System.Drawing.Point(60, 119)
        Me._optLabelRotate_1.Name = "_optLabelRotate_1"
        Me._optLabelRotate_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optLabelRotate_1.Size = New System.Drawing.Size(16, 17)
        Me._optLabelRotate_1.TabIndex = 41
        Me._optLabelRotate_1.Text = "Check1"
        Me._optLabelRotate_1.UseVisualStyleBackColor = False
        '
        '_txtLabelSymbol_1
        '
        Me._txtLabelSymbol_1.AcceptsReturn = True
        Me._txtLabelSymbol_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelSymbol_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelSymbol_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelSymbol.SetIndex(Me._txtLabelSymbol_1, CType(1, Short))
        Me._txtLabelSymbol_1.Location = New System.Drawing.Point(60, 78)
        Me._txtLabelSymbol_1.MaxLength = 0
        Me._txtLabelSymbol_1.Name = "_txtLabelSymbol_1"
        Me._txtLabelSymbol_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelSymbol_1.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelSymbol_1.TabIndex = 40
        '
        '_txtLabelOffset_1
        '
        Me._txtLabelOffset_1.AcceptsReturn = True
        Me._txtLabelOffset_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelOffset_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelOffset_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelOffset.SetIndex(Me._txtLabelOffset_1, CType(1, Short))
        Me._txtLabelOffset_1.Location = New System.Drawing.Point(60, 99)
        Me._txtLabelOffset_1.MaxLength = 0
        Me._txtLabelOffset_1.Name = "_txtLabelOffset_1"
        Me._txtLabelOffset_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelOffset_1.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelOffset_1.TabIndex = 39
        '
        '_Label9_6
        '
        Me._Label9_6.BackColor = System.Drawing.SystemColors.Control
        Me._Label9_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label9_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.SetIndex(Me._Label9_6, CType(6, Short))
        Me._Label9_6.Location = New System.Drawing.Point(8, 165)
        Me._Label9_6.Name = "_Label9_6"
        Me._Label9_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label9_6.Size = New System.Drawing.Size(51, 17)
        Me._Label9_6.TabIndex = 95
        Me._Label9_6.Text = "Old:"
        Me._Label9_6.Visible = False
        '
        '_Label9_5
        '
        Me._Label9_5.BackColor = System.Drawing.SystemColors.Control
        Me._Label9_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label9_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.SetIndex(Me._Label9_5, CType(5, Short))
        Me._Label9_5.Location = New System.Drawing.Point(10, 152)
        Me._Label9_5.Name = "_Label9_5"
        Me._Label9_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label9_5.Size = New System.Drawing.Size(51, 17)
        Me._Label9_5.TabIndex = 94
        Me._Label9_5.Text = "Label:"
        Me._Label9_5.Visible = False
        '
        '_Label4_1
        '
        Me._Label4_1.BackColor = System.Drawing.Color.Transparent
        Me._Label4_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label4_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.SetIndex(Me._Label4_1, CType(1, Short))
        Me._Label4_1.Location = New System.Drawing.Point(10, 16)
        Me._Label4_1.Name = "_Label4_1"
        Me._Label4_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label4_1.Size = New System.Drawing.Size(46, 17)
        Me._Label4_1.TabIndex = 50
        Me._Label4_1.Text = "Name:"
        '
        '_Label5_1
        '
        Me._Label5_1.BackColor = System.Drawing.Color.Transparent
        Me._Label5_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label5_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.SetIndex(Me._Label5_1, CType(1, Short))
        Me._Label5_1.Location = New System.Drawing.Point(10, 37)
        Me._Label5_1.Name = "_Label5_1"
        Me._Label5_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label5_1.Size = New System.Drawing.Size(41, 17)
        Me._Label5_1.TabIndex = 49
        Me._Label5_1.Text = "Layer:"
        '
        '_Label6_1
        '
        Me._Label6_1.BackColor = System.Drawing.Color.Transparent
        Me._Label6_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label6_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.SetIndex(Me._Label6_1, CType(1, Short))
        Me._Label6_1.Location = New System.Drawing.Point(10, 58)
        Me._Label6_1.Name = "_Label6_1"
        Me._Label6_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label6_1.Size = New System.Drawing.Size(51, 17)
        Me._Label6_1.TabIndex = 48
        Me._Label6_1.Text = "Block:"
        '
        '_Label7_1
        '
        Me._Label7_1.BackColor = System.Drawing.Color.Transparent
        Me._Label7_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label7_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.SetIndex(Me._Label7_1, CType(1, Short))
        Me._Label7_1.Location = New System.Drawing.Point(10, 120)
        Me._Label7_1.Name = "_Label7_1"
        Me._Label7_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label7_1.Size = New System.Drawing.Size(51, 17)
        Me._Label7_1.TabIndex = 47
        Me._Label7_1.Text = "Rotate:"
        '
        '_Label8_1
        '
        Me._Label8_1.BackColor = System.Drawing.Color.Transparent
        Me._Label8_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label8_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.SetIndex(Me._Label8_1, CType(1, Short))
        Me._Label8_1.Location = New System.Drawing.Point(10, 78)
        Me._Label8_1.Name = "_Label8_1"
        Me._Label8_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label8_1.Size = New System.Drawing.Size(51, 17)
        Me._Label8_1.TabIndex = 46
        Me._Label8_1.Text = "Symbol:"
        '
        '_Label9_1
        '
        Me._Label9_1.BackColor = System.Drawing.Color.Transparent
        Me._Label9_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label9_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.SetIndex(Me._Label9_1, CType(1, Short))
        Me._Label9_1.Location = New System.Drawing.Point(10, 99)
        Me._Label9_1.Name = "_Label9_1"
        Me._Label9_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label9_1.Size = New System.Drawing.Size(51, 17)
        Me._Label9_1.TabIndex = 45
        Me._Label9_1.Text = "Offset:"
        '
        '_Frame5_0
        '
        Me._Frame5_0.BackColor = System.Drawing.Color.Transparent
        Me._Frame5_0.Controls.Add(Me._txtLabelOld_0)
        Me._Frame5_0.Controls.Add(Me._txtLabelLabel_0)
        Me._Frame5_0.Controls.Add(Me._txtLabelOffset_0)
        Me._Frame5_0.Controls.Add(Me._txtLabelSymbol_0)
        Me._Frame5_0.Controls.Add(Me._optLabelRotate_0)
        Me._Frame5_0.Controls.Add(Me._txtLabelBlock_0)
        Me._Frame5_0.Controls.Add(Me._txtLabelLayer_0)
        Me._Frame5_0.Controls.Add(Me._txtLabelName_0)
        Me._Frame5_0.Controls.Add(Me._Label9_4)
        Me._Frame5_0.Controls.Add(Me._Label9_3)
        Me._Frame5_0.Controls.Add(Me._Label9_0)
        Me._Frame5_0.Controls.Add(Me._Label8_0)
        Me._Frame5_0.Controls.Add(Me._Label7_0)
        Me._Frame5_0.Controls.Add(Me._Label6_0)
        Me._Frame5_0.Controls.Add(Me._Label5_0)
        Me._Frame5_0.Controls.Add(Me._Label4_0)
        Me._Frame5_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.SetIndex(Me._Frame5_0, CType(0, Short))
        Me._Frame5_0.Location = New System.Drawing.Point(30, 186)
        Me._Frame5_0.Name = "_Frame5_0"
        Me._Frame5_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame5_0.Size = New System.Drawing.Size(166, 149)
        Me._Frame5_0.TabIndex = 25
        Me._Frame5_0.TabStop = False
        Me._Frame5_0.Text = "Type of Mark 1"
        '
        '_txtLabelOld_0
        '
        Me._txtLabelOld_0.AcceptsReturn = True
        Me._txtLabelOld_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelOld_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelOld_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelOld.SetIndex(Me._txtLabelOld_0, CType(0, Short))
        Me._txtLabelOld_0.Location = New System.Drawing.Point(60, 161)
        Me._txtLabelOld_0.MaxLength = 0
        Me._txtLabelOld_0.Name = "_txtLabelOld_0"
        Me._txtLabelOld_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelOld_0.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelOld_0.TabIndex = 93
        Me._txtLabelOld_0.Visible = False
        '
        '_txtLabelLabel_0
        '
        Me._txtLabelLabel_0.AcceptsReturn = True
        Me._txtLabelLabel_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelLabel_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelLabel_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelLabel.SetIndex(Me._txtLabelLabel_0, CType(0, Short))
        Me._txtLabelLabel_0.Location = New System.Drawing.Point(60, 149)
        Me._txtLabelLabel_0.MaxLength = 0
        Me._txtLabelLabel_0.Name = "_txtLabelLabel_0"
        Me._txtLabelLabel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelLabel_0.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelLabel_0.TabIndex = 92
        Me._txtLabelLabel_0.Visible = False
        '
        '_txtLabelOffset_0
        '
        Me._txtLabelOffset_0.AcceptsReturn = True
        Me._txtLabelOffset_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelOffset_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelOffset_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelOffset.SetIndex(Me._txtLabelOffset_0, CType(0, Short))
        Me._txtLabelOffset_0.Location = New System.Drawing.Point(60, 99)
        Me._txtLabelOffset_0.MaxLength = 0
        Me._txtLabelOffset_0.Name = "_txtLabelOffset_0"
        Me._txtLabelOffset_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelOffset_0.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelOffset_0.TabIndex = 37
        '
        '_txtLabelSymbol_0
        '
        Me._txtLabelSymbol_0.AcceptsReturn = True
        Me._txtLabelSymbol_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelSymbol_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelSymbol_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelSymbol.SetIndex(Me._txtLabelSymbol_0, CType(0, Short))
        Me._txtLabelSymbol_0.Location = New System.Drawing.Point(60, 78)
        Me._txtLabelSymbol_0.MaxLength = 0
        Me._txtLabelSymbol_0.Name = "_txtLabelSymbol_0"
        Me._txtLabelSymbol_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelSymbol_0.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelSymbol_0.TabIndex = 35
        '
        '_optLabelRotate_0
        '
        Me._optLabelRotate_0.BackColor = System.Drawing.Color.Transparent
        Me._optLabelRotate_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optLabelRotate_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLabelRotate.SetIndex(Me._optLabelRotate_0, CType(0, Short))
        Me._optLabelRotate_0.Location = New System.Drawing.Point(60, 121)
        Me._optLabelRotate_0.Name = "_optLabelRotate_0"
        Me._optLabelRotate_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optLabelRotate_0.Size = New System.Drawing.Size(16, 17)
        Me._optLabelRotate_0.TabIndex = 33
        Me._optLabelRotate_0.Text = "Check1"
        Me._optLabelRotate_0.UseVisualStyleBackColor = False
        '
        '_txtLabelBlock_0
        '
        Me._txtLabelBlock_0.AcceptsReturn = True
        Me._txtLabelBlock_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelBlock_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelBlock_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelBlock.SetIndex(Me._txtLabelBlock_0, CType(0, Short))
        Me._txtLabelBlock_0.Location = New System.Drawing.Point(60, 58)
        Me._txtLabelBlock_0.MaxLength = 0
        Me._txtLabelBlock_0.Name = "_txtLabelBlock_0"
        Me._txtLabelBlock_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelBlock_0.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelBlock_0.TabIndex = 31
        '
        '_txtLabelLayer_0
        '
        Me._txtLabelLayer_0.AcceptsReturn = True
        Me._txtLabelLayer_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelLayer_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelLayer_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelLayer.SetIndex(Me._txtLabelLayer_0, CType(0, Short))
        Me._txtLabelLayer_0.Location = New System.Drawing.Point(60, 37)
        Me._txtLabelLayer_0.MaxLength = 0
        Me._txtLabelLayer_0.Name = "_txtLabelLayer_0"
        Me._txtLabelLayer_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelLayer_0.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelLayer_0.TabIndex = 29
        '
        '_txtLabelName_0
        '
        Me._txtLabelName_0.AcceptsReturn = True
        Me._txtLabelName_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtLabelName_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLabelName_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabelName.SetIndex(Me._txtLabelName_0, CType(0, Short))
        Me._txtLabelName_0.Location = New System.Drawing.Point(60, 16)
        Me._txtLabelName_0.MaxLength = 0
        Me._txtLabelName_0.Name = "_txtLabelName_0"
        Me._txtLabelName_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLabelName_0.Size = New System.Drawing.Size(96, 20)
        Me._txtLabelName_0.TabIndex = 27
        '
        '_Label9_4
        '
        Me._Label9_4.BackColor = System.Drawing.SystemColors.Control
        Me._Label9_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label9_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.SetIndex(Me._Label9_4, CType(4, Short))
        Me._Label9_4.Location = New System.Drawing.Point(10, 161)
        Me._Label9_4.Name = "_Label9_4"
        Me._Label9_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label9_4.Size = New System.Drawing.Size(51, 17)
        Me._Label9_4.TabIndex = 91
        Me._Label9_4.Text = "Old:"
        Me._Label9_4.Visible = False
        '
        '_Label9_3
        '
        Me._Label9_3.BackColor = System.Drawing.SystemColors.Control
        Me._Label9_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label9_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.SetIndex(Me._Label9_3, CType(3, Short))
        Me._Label9_3.Location = New System.Drawing.Point(10, 149)
        Me._Label9_3.Name = "_Label9_3"
        Me._Label9_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label9_3.Size = New System.Drawing.Size(51, 17)
        Me._Label9_3.TabIndex = 90
        Me._Label9_3.Text = "Label:"
        Me._Label9_3.Visible = False
        '
        '_Label9_0
        '
        Me._Label9_0.BackColor = System.Drawing.Color.Transparent
        Me._Label9_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label9_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.SetIndex(Me._Label9_0, CType(0, Short))
        Me._Label9_0.Location = New System.Drawing.Point(10, 99)
        Me._Label9_0.Name = "_Label9_0"
        Me._Label9_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label9_0.Size = New System.Drawing.Size(51, 17)
        Me._Label9_0.TabIndex = 36
        Me._Label9_0.Text = "Offset:"
        '
        '_Label8_0
        '
        Me._Label8_0.BackColor = System.Drawing.Color.Transparent
        Me._Label8_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label8_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.SetIndex(Me._Label8_0, CType(0, Short))
        Me._Label8_0.Location = New System.Drawing.Point(10, 78)
        Me._Label8_0.Name = "_Label8_0"
        Me._Label8_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label8_0.Size = New System.Drawing.Size(51, 17)
        Me._Label8_0.TabIndex = 34
        Me._Label8_0.Text = "Symbol:"
        '
        '_Label7_0
        '
        Me._Label7_0.BackColor = System.Drawing.Color.Transparent
        Me._Label7_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label7_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.SetIndex(Me._Label7_0, CType(0, Short))
        Me._Label7_0.Location = New System.Drawing.Point(10, 120)
        Me._Label7_0.Name = "_Label7_0"
        Me._Label7_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label7_0.Size = New System.Drawing.Size(51, 17)
        Me._Label7_0.TabIndex = 32
        Me._Label7_0.Text = "Rotate:"
        '
        '_Label6_0
        '
        Me._Label6_0.BackColor = System.Drawing.Color.Transparent
        Me._Label6_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label6_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.SetIndex(Me._Label6_0, CType(0, Short))
        Me._Label6_0.Location = New System.Drawing.Point(10, 58)
        Me._Label6_0.Name = "_Label6_0"
        Me._Label6_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label6_0.Size = New System.Drawing.Size(51, 17)
        Me._Label6_0.TabIndex = 30
        Me._Label6_0.Text = "Block:"
        '
        '_Label5_0
        '
        Me._Label5_0.BackColor = System.Drawing.Color.Transparent
        Me._Label5_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label5_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.SetIndex(Me._Label5_0, CType(0, Short))
        Me._Label5_0.Location = New System.Drawing.Point(10, 37)
        Me._Label5_0.Name = "_Label5_0"
        Me._Label5_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label5_0.Size = New System.Drawing.Size(41, 17)
        Me._Label5_0.TabIndex = 28
        Me._Label5_0.Text = "Layer:"
        '
        '_Label4_0
        '
        Me._Label4_0.BackColor = System.Drawing.Color.Transparent
        Me._Label4_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label4_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.SetIndex(Me._Label4_0, CType(0, Short))
        Me._Label4_0.Location = New System.Drawing.Point(10, 16)
        Me._Label4_0.Name = "_Label4_0"
        Me._Label4_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label4_0.Size = New System.Drawing.Size(46, 17)
        Me._Label4_0.TabIndex = 26
        Me._Label4_0.Text = "Name:"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Image = My.Resources.Resources._12
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(267, 623)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(99, 25)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.White
        Me.btnOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOk.Image = My.Resources.Resources._10
        Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOk.Location = New System.Drawing.Point(141, 623)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOk.Size = New System.Drawing.Size(99, 25)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'lblBerichtsformat
        '
        Me.lblBerichtsformat.BackColor = System.Drawing.Color.Transparent
        Me.lblBerichtsformat.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBerichtsformat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBerichtsformat.Location = New System.Drawing.Point(387, 631)
        Me.lblBerichtsformat.Name = "lblBerichtsformat"
        Me.lblBerichtsformat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBerichtsformat.Size = New System.Drawing.Size(119, 23)
        Me.lblBerichtsformat.TabIndex = 64
        Me.lblBerichtsformat.Text = "Report type:"
        Me.lblBerichtsformat.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl1.HotTrack = True
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(479, 571)
        Me.TabControl1.TabIndex = 107
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.BackgroundImage = My.Resources.Resources.mrsbg_2
        Me.TabPage3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabPage3.Controls.Add(Me.frVerschiedenes)
        Me.TabPage3.Controls.Add(Me.frLizenz)
        Me.TabPage3.Controls.Add(Me.frAllgemeintol)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(471, 545)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Allgemein"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'frVerschiedenes
        '
        Me.frVerschiedenes.BackColor = System.Drawing.Color.White
        Me.frVerschiedenes.Controls.Add(Me.chkbx_Warning)
        Me.frVerschiedenes.Controls.Add(Me.btn_dir)
        Me.frVerschiedenes.Controls.Add(Me.txtDataDir)
        Me.frVerschiedenes.Controls.Add(Me.lblDataDir)
        Me.frVerschiedenes.Controls.Add(Me.optDuplicateFlags)
        Me.frVerschiedenes.Controls.Add(Me.txtLogFileName)
        Me.frVerschiedenes.Controls.Add(Me.cmb_lang)
        Me.frVerschiedenes.Controls.Add(Me.txtDefLabel)
        Me.frVerschiedenes.Controls.Add(Me.lbl_Lang)
        Me.frVerschiedenes.Controls.Add(Me.lblDoppelteMarken)
        Me.frVerschiedenes.Controls.Add(Me.lblLogFileName)
        Me.frVerschiedenes.Controls.Add(Me.lblDefLabel)
        Me.frVerschiedenes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frVerschiedenes.Location = New System.Drawing.Point(25, 274)
        Me.frVerschiedenes.Name = "frVerschiedenes"
        Me.frVerschiedenes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frVerschiedenes.Size = New System.Drawing.Size(374, 213)
        Me.frVerschiedenes.TabIndex = 22
        Me.frVerschiedenes.TabStop = False
        Me.frVerschiedenes.Text = "Verschiedenes"
        '
        'chkbx_Warning
        '
        Me.chkbx_Warning.AutoSize = True
        Me.chkbx_Warning.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkbx_Warning.Location = New System.Drawing.Point(3, 190)
        Me.chkbx_Warning.Name = "chkbx_Warning"
        Me.chkbx_Warning.Size = New System.Drawing.Size(66, 17)
        Me.chkbx_Warning.TabIndex = 109
        Me.chkbx_Warning.Text = "Warning"
        Me.chkbx_Warning.UseVisualStyleBackColor = True
        '
        'btn_dir
        '
        Me.btn_dir.BackColor = System.Drawing.Color.White
        Me.btn_dir.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_dir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn_dir.Image = My.Resources.Resources.folder_open
        Me.btn_dir.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btn_dir.Location = New System.Drawing.Point(127, 157)
        Me.btn_dir.Name = "btn_dir"
        Me.btn_dir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_dir.Size = New System.Drawing.Size(119, 25)
        Me.btn_dir.TabIndex = 107
        Me.btn_dir.Text = "Durchsuchen"
        Me.btn_dir.UseVisualStyleBackColor = False
        '
        'txtDataDir
        '
        Me.txtDataDir.AcceptsReturn = True
        Me.txtDataDir.BackColor = System.Drawing.SystemColors.Window
        Me.txtDataDir.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDataDir.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDataDir.Location = New System.Drawing.Point(127, 131)
        Me.txtDataDir.MaxLength = 0
        Me.txtDataDir.Name = "txtDataDir"
        Me.txtDataDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDataDir.Size = New System.Drawing.Size(181, 20)
        Me.txtDataDir.TabIndex = 106
        '
        'lblDataDir
        '
        Me.lblDataDir.BackColor = System.Drawing.Color.White
        Me.lblDataDir.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDataDir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataDir.Location = New System.Drawing.Point(5, 131)
        Me.lblDataDir.Name = "lblDataDir"
        Me.lblDataDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDataDir.Size = New System.Drawing.Size(131, 17)
        Me.lblDataDir.TabIndex = 105
        Me.lblDataDir.Text = "Template Directory:"
        '
        'optDuplicateFlags
        '
        Me.optDuplicateFlags.AutoSize = True
        Me.optDuplicateFlags.Location = New System.Drawing.Point(171, 75)
        Me.optDuplicateFlags.Name = "optDuplicateFlags"
        Me.optDuplicateFlags.Size = New System.Drawing.Size(15, 14)
        Me.optDuplicateFlags.TabIndex = 86
        Me.optDuplicateFlags.UseVisualStyleBackColor = True
        '
        'txtLogFileName
        '
        Me.txtLogFileName.AcceptsReturn = True
        Me.txtLogFileName.BackColor = System.Drawing.SystemColors.Window
        Me.txtLogFileName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLogFileName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLogFileName.Location = New System.Drawing.Point(95, 16)
        Me.txtLogFileName.MaxLength = 0
        Me.txtLogFileName.Name = "txtLogFileName"
        Me.txtLogFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLogFileName.Size = New System.Drawing.Size(236, 20)
        Me.txtLogFileName.TabIndex = 16
        '
        'cmb_lang
        '
        Me.cmb_lang.BackColor = System.Drawing.SystemColors.Window
        Me.cmb_lang.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmb_lang.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmb_lang.Location = New System.Drawing.Point(127, 104)
        Me.cmb_lang.Name = "cmb_lang"
        Me.cmb_lang.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmb_lang.Size = New System.Drawing.Size(145, 21)
        Me.cmb_lang.TabIndex = 102
        '
        'txtDefLabel
        '
        Me.txtDefLabel.BackColor = System.Drawing.SystemColors.Window
        Me.txtDefLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtDefLabel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtDefLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDefLabel.Location = New System.Drawing.Point(95, 42)
        Me.txtDefLabel.Name = "txtDefLabel"
        Me.txtDefLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDefLabel.Size = New System.Drawing.Size(101, 21)
        Me.txtDefLabel.TabIndex = 15
        '
        'lbl_Lang
        '
        Me.lbl_Lang.BackColor = System.Drawing.Color.White
        Me.lbl_Lang.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl_Lang.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_Lang.Location = New System.Drawing.Point(5, 108)
        Me.lbl_Lang.Name = "lbl_Lang"
        Me.lbl_Lang.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_Lang.Size = New System.Drawing.Size(92, 17)
        Me.lbl_Lang.TabIndex = 103
        Me.lbl_Lang.Text = "Sprache:"
        '
        'lblDoppelteMarken
        '
        Me.lblDoppelteMarken.BackColor = System.Drawing.Color.White
        Me.lblDoppelteMarken.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDoppelteMarken.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDoppelteMarken.Location = New System.Drawing.Point(5, 72)
        Me.lblDoppelteMarken.Name = "lblDoppelteMarken"
        Me.lblDoppelteMarken.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDoppelteMarken.Size = New System.Drawing.Size(160, 17)
        Me.lblDoppelteMarken.TabIndex = 85
        Me.lblDoppelteMarken.Text = "Doppelte Marken erlauben:"
        '
        'lblLogFileName
        '
        Me.lblLogFileName.BackColor = System.Drawing.Color.White
        Me.lblLogFileName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLogFileName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLogFileName.Location = New System.Drawing.Point(5, 16)
        Me.lblLogFileName.Name = "lblLogFileName"
        Me.lblLogFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLogFileName.Size = New System.Drawing.Size(77, 17)
        Me.lblLogFileName.TabIndex = 18
        Me.lblLogFileName.Text = "Protokolldatei:"
        '
        'lblDefLabel
        '
        Me.lblDefLabel.BackColor = System.Drawing.Color.White
        Me.lblDefLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDefLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDefLabel.Location = New System.Drawing.Point(5, 40)
        Me.lblDefLabel.Name = "lblDefLabel"
        Me.lblDefLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDefLabel.Size = New System.Drawing.Size(81, 17)
        Me.lblDefLabel.TabIndex = 17
        Me.lblDefLabel.Text = "Standardmarke:"
        '
        'frLizenz
        '
        Me.frLizenz.BackColor = System.Drawing.Color.White
        Me.frLizenz.Controls.Add(Me.txtLicenceCode)
        Me.frLizenz.Controls.Add(Me.txtSecurityMode)
        Me.frLizenz.Controls.Add(Me.lblLicenceCode)
        Me.frLizenz.Controls.Add(Me.lblSecurityMode)
        Me.frLizenz.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frLizenz.Location = New System.Drawing.Point(25, 191)
        Me.frLizenz.Name = "frLizenz"
        Me.frLizenz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frLizenz.Size = New System.Drawing.Size(376, 62)
        Me.frLizenz.TabIndex = 21
        Me.frLizenz.TabStop = False
        Me.frLizenz.Text = "Lizenz"
        '
        'txtLicenceCode
        '
        Me.txtLicenceCode.Location = New System.Drawing.Point(85, 37)
        Me.txtLicenceCode.Name = "txtLicenceCode"
        Me.txtLicenceCode.Size = New System.Drawing.Size(201, 20)
        Me.txtLicenceCode.TabIndex = 6
        '
        'lblLicenceCode
        '
        Me.lblLicenceCode.BackColor = System.Drawing.Color.White
        Me.lblLicenceCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLicenceCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLicenceCode.Location = New System.Drawing.Point(5, 40)
        Me.lblLicenceCode.Name = "lblLicenceCode"
        Me.lblLicenceCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLicenceCode.Size = New System.Drawing.Size(74, 17)
        Me.lblLicenceCode.TabIndex = 5
        Me.lblLicenceCode.Text = "Lizenzcode:"
        '
        'lblSecurityMode
        '
        Me.lblSecurityMode.BackColor = System.Drawing.Color.White
        Me.lblSecurityMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSecurityMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSecurityMode.Location = New System.Drawing.Point(5, 16)
        Me.lblSecurityMode.Name = "lblSecurityMode"
        Me.lblSecurityMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSecurityMode.Size = New System.Drawing.Size(66, 17)
        Me.lblSecurityMode.TabIndex = 3
        Me.lblSecurityMode.Text = "Lizenztyp:"
        '
        'frAllgemeintol
        '
        Me.frAllgemeintol.BackColor = System.Drawing.Color.Transparent
        Me.frAllgemeintol.Controls.Add(Me.optShowRangeError)
        Me.frAllgemeintol.Controls.Add(Me.activeTolTable)
        Me.frAllgemeintol.Controls.Add(Me.txtUserTolTable)
        Me.frAllgemeintol.Controls.Add(Me.activeUserTolTable)
        Me.frAllgemeintol.Controls.Add(Me.txtTolTable)
        Me.frAllgemeintol.Controls.Add(Me.lblBenutzerTabelle)
        Me.frAllgemeintol.Controls.Add(Me.lblTolAussBereich)
        Me.frAllgemeintol.Controls.Add(Me.lblToleranztabelle)
        Me.frAllgemeintol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frAllgemeintol.Location = New System.Drawing.Point(23, 25)
        Me.frAllgemeintol.Name = "frAllgemeintol"
        Me.frAllgemeintol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frAllgemeintol.Size = New System.Drawing.Size(376, 146)
        Me.frAllgemeintol.TabIndex = 20
        Me.frAllgemeintol.TabStop = False
        Me.frAllgemeintol.Text = "Allgemeintoleranzen"
        '
        'optShowRangeError
        '
        Me.optShowRangeError.AutoSize = True
        Me.optShowRangeError.Location = New System.Drawing.Point(336, 60)
        Me.optShowRangeError.Name = "optShowRangeError"
        Me.optShowRangeError.Size = New System.Drawing.Size(15, 14)
        Me.optShowRangeError.TabIndex = 91
        Me.optShowRangeError.UseVisualStyleBackColor = True
        '
        'activeTolTable
        '
        Me.activeTolTable.AutoSize = True
        Me.activeTolTable.Location = New System.Drawing.Point(120, 17)
        Me.activeTolTable.Name = "activeTolTable"
        Me.activeTolTable.Size = New System.Drawing.Size(15, 14)
        Me.activeTolTable.TabIndex = 90
        Me.activeTolTable.UseVisualStyleBackColor = True
        '
        'txtUserTolTable
        '
        Me.txtUserTolTable.AcceptsReturn = True
        Me.txtUserTolTable.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserTolTable.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserTolTable.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserTolTable.Location = New System.Drawing.Point(5, 107)
        Me.txtUserTolTable.MaxLength = 0
        Me.txtUserTolTable.Name = "txtUserTolTable"
        Me.txtUserTolTable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserTolTable.Size = New System.Drawing.Size(346, 20)
        Me.txtUserTolTable.TabIndex = 89
        '
        'activeUserTolTable
        '
        Me.activeUserTolTable.BackColor = System.Drawing.Color.White
        Me.activeUserTolTable.Cursor = System.Windows.Forms.Cursors.Default
        Me.activeUserTolTable.ForeColor = System.Drawing.SystemColors.ControlText
        Me.activeUserTolTable.Location = New System.Drawing.Point(203, 80)
        Me.activeUserTolTable.Name = "activeUserTolTable"
        Me.activeUserTolTable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.activeUserTolTable.Size = New System.Drawing.Size(17, 17)
        Me.activeUserTolTable.TabIndex = 88
        Me.activeUserTolTable.Text = "Check1"
        Me.activeUserTolTable.UseVisualStyleBackColor = False
        '
        'txtTolTable
        '
        Me.txtTolTable.AcceptsReturn = True
        Me.txtTolTable.BackColor = System.Drawing.SystemColors.Window
        Me.txtTolTable.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTolTable.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTolTable.Location = New System.Drawing.Point(5, 33)
        Me.txtTolTable.MaxLength = 0
        Me.txtTolTable.Name = "txtTolTable"
        Me.txtTolTable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTolTable.Size = New System.Drawing.Size(350, 20)
        Me.txtTolTable.TabIndex = 21
        '
        'lblBenutzerTabelle
        '
        Me.lblBenutzerTabelle.BackColor = System.Drawing.Color.White
        Me.lblBenutzerTabelle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBenutzerTabelle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBenutzerTabelle.Location = New System.Drawing.Point(5, 81)
        Me.lblBenutzerTabelle.Name = "lblBenutzerTabelle"
        Me.lblBenutzerTabelle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBenutzerTabelle.Size = New System.Drawing.Size(181, 17)
        Me.lblBenutzerTabelle.TabIndex = 87
        Me.lblBenutzerTabelle.Text = "Benutzerdefinierter Tabelle:"
        '
        'lblTolAussBereich
        '
        Me.lblTolAussBereich.BackColor = System.Drawing.Color.White
        Me.lblTolAussBereich.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTolAussBereich.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTolAussBereich.Location = New System.Drawing.Point(5, 57)
        Me.lblTolAussBereich.Name = "lblTolAussBereich"
        Me.lblTolAussBereich.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTolAussBereich.Size = New System.Drawing.Size(325, 17)
        Me.lblTolAussBereich.TabIndex = 23
        Me.lblTolAussBereich.Text = "Toleranzen ausserhalb des Tabellenbereichs nicht anzeigen:"
        '
        'lblToleranztabelle
        '
        Me.lblToleranztabelle.BackColor = System.Drawing.Color.White
        Me.lblToleranztabelle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblToleranztabelle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblToleranztabelle.Location = New System.Drawing.Point(12, 17)
        Me.lblToleranztabelle.Name = "lblToleranztabelle"
        Me.lblToleranztabelle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblToleranztabelle.Size = New System.Drawing.Size(102, 17)
        Me.lblToleranztabelle.TabIndex = 20
        Me.lblToleranztabelle.Text = "Toleranztabelle:"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.BackgroundImage = CType(resources.GetObject("TabPage1.BackgroundImage"), System.Drawing.Image)
        Me.TabPage1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabPage1.Controls.Add(Me.frEinstellungen)
        Me.TabPage1.Controls.Add(Me.txtEMPBDot)
        Me.TabPage1.Controls.Add(Me.lblEMP)
        Me.TabPage1.Controls.Add(Me.lblFunktion)
        Me.TabPage1.Controls.Add(Me.txtLFGDot)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(471, 545)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Word"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'frEinstellungen
        '
        Me.frEinstellungen.BackColor = System.Drawing.Color.White
        Me.frEinstellungen.Controls.Add(Me.txt_DPI)
        Me.frEinstellungen.Controls.Add(Me.optExtTolValues)
        Me.frEinstellungen.Controls.Add(Me.lbl_TiffDPI)
        Me.frEinstellungen.Controls.Add(Me.txtVersionProp)
        Me.frEinstellungen.Controls.Add(Me.lblSepSpalte)
        Me.frEinstellungen.Controls.Add(Me.txtLineOffset)
        Me.frEinstellungen.Controls.Add(Me.txtIdentProp)
        Me.frEinstellungen.Controls.Add(Me.txtNamedTable)
        Me.frEinstellungen.Controls.Add(Me.lblPropForVers)
        Me.frEinstellungen.Controls.Add(Me.lblZeilenFuerTabelle)
        Me.frEinstellungen.Controls.Add(Me.lblIdentProp)
        Me.frEinstellungen.Controls.Add(Me.lblNamedTable)
        Me.frEinstellungen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frEinstellungen.Location = New System.Drawing.Point(6, 31)
        Me.frEinstellungen.Name = "frEinstellungen"
        Me.frEinstellungen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frEinstellungen.Size = New System.Drawing.Size(405, 167)
        Me.frEinstellungen.TabIndex = 8
        Me.frEinstellungen.TabStop = False
        Me.frEinstellungen.Text = "Einstellungen für Bericht"
        '
        'txt_DPI
        '
        Me.txt_DPI.AcceptsReturn = True
        Me.txt_DPI.BackColor = System.Drawing.SystemColors.Window
        Me.txt_DPI.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt_DPI.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt_DPI.Location = New System.Drawing.Point(176, 124)
        Me.txt_DPI.MaxLength = 0
        Me.txt_DPI.Name = "txt_DPI"
        Me.txt_DPI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt_DPI.Size = New System.Drawing.Size(95, 20)
        Me.txt_DPI.TabIndex = 107
        '
        'optExtTolValues
        '
        Me.optExtTolValues.AutoSize = True
        Me.optExtTolValues.Location = New System.Drawing.Point(224, 88)
        Me.optExtTolValues.Name = "optExtTolValues"
        Me.optExtTolValues.Size = New System.Drawing.Size(15, 14)
        Me.optExtTolValues.TabIndex = 105
        Me.optExtTolValues.UseVisualStyleBackColor = True
        '
        'lbl_TiffDPI
        '
        Me.lbl_TiffDPI.BackColor = System.Drawing.Color.White
        Me.lbl_TiffDPI.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl_TiffDPI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_TiffDPI.Location = New System.Drawing.Point(12, 129)
        Me.lbl_TiffDPI.Name = "lbl_TiffDPI"
        Me.lbl_TiffDPI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_TiffDPI.Size = New System.Drawing.Size(175, 17)
        Me.lbl_TiffDPI.TabIndex = 108
        Me.lbl_TiffDPI.Text = "DPI der Tiff Bilder:"
        '
        'txtVersionProp
        '
        Me.txtVersionProp.AcceptsReturn = True
        Me.txtVersionProp.BackColor = System.Drawing.SystemColors.Window
        Me.txtVersionProp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVersionProp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVersionProp.Location = New System.Drawing.Point(357, 40)
        Me.txtVersionProp.MaxLength = 0
        Me.txtVersionProp.Name = "txtVersionProp"
        Me.txtVersionProp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVersionProp.Size = New System.Drawing.Size(33, 20)
        Me.txtVersionProp.TabIndex = 75
        Me.txtVersionProp.Visible = False
        '
        'lblSepSpalte
        '
        Me.lblSepSpalte.BackColor = System.Drawing.Color.White
        Me.lblSepSpalte.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSepSpalte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSepSpalte.Location = New System.Drawing.Point(11, 88)
        Me.lblSepSpalte.Name = "lblSepSpalte"
        Me.lblSepSpalte.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSepSpalte.Size = New System.Drawing.Size(190, 17)
        Me.lblSepSpalte.TabIndex = 72
        Me.lblSepSpalte.Text = "Abmaße in separaten Spalten:"
        '
        'txtLineOffset
        '
        Me.txtLineOffset.AcceptsReturn = True
        Me.txtLineOffset.BackColor = System.Drawing.SystemColors.Window
        Me.txtLineOffset.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLineOffset.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLineOffset.Location = New System.Drawing.Point(170, 36)
        Me.txtLineOffset.MaxLength = 0
        Me.txtLineOffset.Name = "txtLineOffset"
        Me.txtLineOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLineOffset.Size = New System.Drawing.Size(31, 20)
        Me.txtLineOffset.TabIndex = 13
        '
        'txtIdentProp
        '
        Me.txtIdentProp.AcceptsReturn = True
        Me.txtIdentProp.BackColor = System.Drawing.SystemColors.Window
        Me.txtIdentProp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtIdentProp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtIdentProp.Location = New System.Drawing.Point(170, 40)
        Me.txtIdentProp.MaxLength = 0
        Me.txtIdentProp.Name = "txtIdentProp"
        Me.txtIdentProp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtIdentProp.Size = New System.Drawing.Size(85, 20)
        Me.txtIdentProp.TabIndex = 11
        Me.txtIdentProp.Visible = False
        '
        'txtNamedTable
        '
        Me.txtNamedTable.AcceptsReturn = True
        Me.txtNamedTable.BackColor = System.Drawing.SystemColors.Window
        Me.txtNamedTable.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNamedTable.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNamedTable.Location = New System.Drawing.Point(170, 16)
        Me.txtNamedTable.MaxLength = 0
        Me.txtNamedTable.Name = "txtNamedTable"
        Me.txtNamedTable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNamedTable.Size = New System.Drawing.Size(220, 20)
        Me.txtNamedTable.TabIndex = 8
        '
        'lblPropForVers
        '
        Me.lblPropForVers.BackColor = System.Drawing.Color.White
        Me.lblPropForVers.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPropForVers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPropForVers.Location = New System.Drawing.Point(247, 40)
        Me.lblPropForVers.Name = "lblPropForVers"
        Me.lblPropForVers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPropForVers.Size = New System.Drawing.Size(104, 25)
        Me.lblPropForVers.TabIndex = 74
        Me.lblPropForVers.Text = "Eigen. für Version:"
        Me.lblPropForVers.Visible = False
        '
        'lblZeilenFuerTabelle
        '
        Me.lblZeilenFuerTabelle.BackColor = System.Drawing.Color.White
        Me.lblZeilenFuerTabelle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblZeilenFuerTabelle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblZeilenFuerTabelle.Location = New System.Drawing.Point(6, 36)
        Me.lblZeilenFuerTabelle.Name = "lblZeilenFuerTabelle"
        Me.lblZeilenFuerTabelle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblZeilenFuerTabelle.Size = New System.Drawing.Size(159, 25)
        Me.lblZeilenFuerTabelle.TabIndex = 12
        Me.lblZeilenFuerTabelle.Text = "Zeilenvorschub für unbenannte Tabelle:"
        '
        'lblIdentProp
        '
        Me.lblIdentProp.BackColor = System.Drawing.Color.White
        Me.lblIdentProp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIdentProp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIdentProp.Location = New System.Drawing.Point(5, 40)
        Me.lblIdentProp.Name = "lblIdentProp"
        Me.lblIdentProp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIdentProp.Size = New System.Drawing.Size(106, 25)
        Me.lblIdentProp.TabIndex = 10
        Me.lblIdentProp.Text = "Dateieigenschaft für Zeichnungsnummer:"
        Me.lblIdentProp.Visible = False
        '
        'lblNamedTable
        '
        Me.lblNamedTable.BackColor = System.Drawing.Color.White
        Me.lblNamedTable.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNamedTable.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNamedTable.Location = New System.Drawing.Point(5, 16)
        Me.lblNamedTable.Name = "lblNamedTable"
        Me.lblNamedTable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNamedTable.Size = New System.Drawing.Size(119, 17)
        Me.lblNamedTable.TabIndex = 9
        Me.lblNamedTable.Text = "Benannte Tabelle:"
        '
        'txtEMPBDot
        '
        Me.txtEMPBDot.AcceptsReturn = True
        Me.txtEMPBDot.BackColor = System.Drawing.SystemColors.Window
        Me.txtEMPBDot.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEMPBDot.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEMPBDot.Location = New System.Drawing.Point(176, 390)
        Me.txtEMPBDot.MaxLength = 0
        Me.txtEMPBDot.Name = "txtEMPBDot"
        Me.txtEMPBDot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEMPBDot.Size = New System.Drawing.Size(181, 20)
        Me.txtEMPBDot.TabIndex = 67
        Me.txtEMPBDot.Visible = False
        '
        'lblEMP
        '
        Me.lblEMP.BackColor = System.Drawing.Color.White
        Me.lblEMP.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEMP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEMP.Location = New System.Drawing.Point(26, 390)
        Me.lblEMP.Name = "lblEMP"
        Me.lblEMP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEMP.Size = New System.Drawing.Size(148, 17)
        Me.lblEMP.TabIndex = 66
        Me.lblEMP.Text = "Erstmusterprüfbericht:"
        Me.lblEMP.Visible = False
        '
        'lblFunktion
        '
        Me.lblFunktion.BackColor = System.Drawing.Color.White
        Me.lblFunktion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFunktion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFunktion.Location = New System.Drawing.Point(26, 414)
        Me.lblFunktion.Name = "lblFunktion"
        Me.lblFunktion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFunktion.Size = New System.Drawing.Size(160, 17)
        Me.lblFunktion.TabIndex = 68
        Me.lblFunktion.Text = "Liste der Funktionsgrößen:"
        Me.lblFunktion.Visible = False
        '
        'txtLFGDot
        '
        Me.txtLFGDot.AcceptsReturn = True
        Me.txtLFGDot.BackColor = System.Drawing.SystemColors.Window
        Me.txtLFGDot.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLFGDot.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLFGDot.Location = New System.Drawing.Point(176, 416)
        Me.txtLFGDot.MaxLength = 0
        Me.txtLFGDot.Name = "txtLFGDot"
        Me.txtLFGDot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLFGDot.Size = New System.Drawing.Size(181, 20)
        Me.txtLFGDot.TabIndex = 69
        Me.txtLFGDot.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.BackgroundImage = CType(resources.GetObject("TabPage2.BackgroundImage"), System.Drawing.Image)
        Me.TabPage2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabPage2.Controls.Add(Me.frExcel_no_cover)
        Me.TabPage2.Controls.Add(Me.frExcel_cover)
        Me.TabPage2.Controls.Add(Me.grBx_misc)
        Me.TabPage2.Controls.Add(Me.frExcelAufZeichnung)
        Me.TabPage2.Controls.Add(Me.frAbmassliste)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(471, 545)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Excel"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'frExcel_no_cover
        '
        Me.frExcel_no_cover.BackColor = System.Drawing.Color.Transparent
        Me.frExcel_no_cover.Controls.Add(Me.txtExcel_no_Cover)
        Me.frExcel_no_cover.Controls.Add(Me.Label2)
        Me.frExcel_no_cover.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frExcel_no_cover.Location = New System.Drawing.Point(27, 213)
        Me.frExcel_no_cover.Name = "frExcel_no_cover"
        Me.frExcel_no_cover.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frExcel_no_cover.Size = New System.Drawing.Size(358, 42)
        Me.frExcel_no_cover.TabIndex = 85
        Me.frExcel_no_cover.TabStop = False
        Me.frExcel_no_cover.Text = "Excelbericht ohne Deckblatt"
        '
        'txtExcel_no_Cover
        '
        Me.txtExcel_no_Cover.AcceptsReturn = True
        Me.txtExcel_no_Cover.BackColor = System.Drawing.SystemColors.Window
        Me.txtExcel_no_Cover.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExcel_no_Cover.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExcel_no_Cover.Location = New System.Drawing.Point(65, 16)
        Me.txtExcel_no_Cover.MaxLength = 0
        Me.txtExcel_no_Cover.Name = "txtExcel_no_Cover"
        Me.txtExcel_no_Cover.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtExcel_no_Cover.Size = New System.Drawing.Size(286, 20)
        Me.txtExcel_no_Cover.TabIndex = 84
        Me.txtExcel_no_Cover.Text = "Text2"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(5, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(61, 17)
        Me.Label2.TabIndex = 83
        Me.Label2.Text = "Template:"
        '
        'frExcel_cover
        '
        Me.frExcel_cover.BackColor = System.Drawing.Color.Transparent
        Me.frExcel_cover.Controls.Add(Me.txtExcel_Cover)
        Me.frExcel_cover.Controls.Add(Me.Label1)
        Me.frExcel_cover.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frExcel_cover.Location = New System.Drawing.Point(27, 165)
        Me.frExcel_cover.Name = "frExcel_cover"
        Me.frExcel_cover.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frExcel_cover.Size = New System.Drawing.Size(358, 42)
        Me.frExcel_cover.TabIndex = 84
        Me.frExcel_cover.TabStop = False
        Me.frExcel_cover.Text = "Excelbericht mit Deckblatt"
        '
        'txtExcel_Cover
        '
        Me.txtExcel_Cover.AcceptsReturn = True
        Me.txtExcel_Cover.BackColor = System.Drawing.SystemColors.Window
        Me.txtExcel_Cover.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExcel_Cover.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExcel_Cover.Location = New System.Drawing.Point(65, 16)
        Me.txtExcel_Cover.MaxLength = 0
        Me.txtExcel_Cover.Name = "txtExcel_Cover"
        Me.txtExcel_Cover.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtExcel_Cover.Size = New System.Drawing.Size(286, 20)
        Me.txtExcel_Cover.TabIndex = 84
        Me.txtExcel_Cover.Text = "Text2"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(5, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(61, 17)
        Me.Label1.TabIndex = 83
        Me.Label1.Text = "Template:"
        '
        'grBx_misc
        '
        Me.grBx_misc.Controls.Add(Me.lbl_cover_sheet)
        Me.grBx_misc.Controls.Add(Me.txt_endpages)
        Me.grBx_misc.Controls.Add(Me.lbl_endpages)
        Me.grBx_misc.Controls.Add(Me.lbl_row_offset)
        Me.grBx_misc.Controls.Add(Me.txtexcel_row)
        Me.grBx_misc.Location = New System.Drawing.Point(27, 274)
        Me.grBx_misc.Name = "grBx_misc"
        Me.grBx_misc.Size = New System.Drawing.Size(358, 121)
        Me.grBx_misc.TabIndex = 84
        Me.grBx_misc.TabStop = False
        Me.grBx_misc.Text = "Verschiedenes"
        '
        'lbl_cover_sheet
        '
        Me.lbl_cover_sheet.AutoSize = True
        Me.lbl_cover_sheet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_cover_sheet.Location = New System.Drawing.Point(6, 58)
        Me.lbl_cover_sheet.Name = "lbl_cover_sheet"
        Me.lbl_cover_sheet.Size = New System.Drawing.Size(160, 13)
        Me.lbl_cover_sheet.TabIndex = 4
        Me.lbl_cover_sheet.Text = "Excelbericht mit Deckblatt:"
        '
        'txt_endpages
        '
        Me.txt_endpages.Location = New System.Drawing.Point(156, 86)
        Me.txt_endpages.Name = "txt_endpages"
        Me.txt_endpages.Size = New System.Drawing.Size(29, 20)
        Me.txt_endpages.TabIndex = 3
        '
        'lbl_endpages
        '
        Me.lbl_endpages.AutoSize = True
        Me.lbl_endpages.Location = New System.Drawing.Point(6, 89)
        Me.lbl_endpages.Name = "lbl_endpages"
        Me.lbl_endpages.Size = New System.Drawing.Size(140, 13)
        Me.lbl_endpages.TabIndex = 2
        Me.lbl_endpages.Text = "Anzahl der Abschlussblätter:"
        '
        'lbl_row_offset
        '
        Me.lbl_row_offset.AutoSize = True
        Me.lbl_row_offset.Location = New System.Drawing.Point(7, 20)
        Me.lbl_row_offset.Name = "lbl_row_offset"
        Me.lbl_row_offset.Size = New System.Drawing.Size(77, 13)
        Me.lbl_row_offset.TabIndex = 1
        Me.lbl_row_offset.Text = "Zeilenabstand:"
        '
        'txtexcel_row
        '
        Me.txtexcel_row.Location = New System.Drawing.Point(157, 17)
        Me.txtexcel_row.Name = "txtexcel_row"
        Me.txtexcel_row.Size = New System.Drawing.Size(29, 20)
        Me.txtexcel_row.TabIndex = 0
        '
        'frExcelAufZeichnung
        '
        Me.frExcelAufZeichnung.BackColor = System.Drawing.Color.Transparent
        Me.frExcelAufZeichnung.Controls.Add(Me.txtExcelOLEXlt)
        Me.frExcelAufZeichnung.Controls.Add(Me.lblVorlageExcel)
        Me.frExcelAufZeichnung.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frExcelAufZeichnung.Location = New System.Drawing.Point(26, 117)
        Me.frExcelAufZeichnung.Name = "frExcelAufZeichnung"
        Me.frExcelAufZeichnung.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frExcelAufZeichnung.Size = New System.Drawing.Size(357, 42)
        Me.frExcelAufZeichnung.TabIndex = 83
        Me.frExcelAufZeichnung.TabStop = False
        Me.frExcelAufZeichnung.Text = "Excel auf Zeichnung"
        '
        'txtExcelOLEXlt
        '
        Me.txtExcelOLEXlt.AcceptsReturn = True
        Me.txtExcelOLEXlt.BackColor = System.Drawing.SystemColors.Window
        Me.txtExcelOLEXlt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExcelOLEXlt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExcelOLEXlt.Location = New System.Drawing.Point(65, 16)
        Me.txtExcelOLEXlt.MaxLength = 0
        Me.txtExcelOLEXlt.Name = "txtExcelOLEXlt"
        Me.txtExcelOLEXlt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtExcelOLEXlt.Size = New System.Drawing.Size(286, 20)
        Me.txtExcelOLEXlt.TabIndex = 84
        Me.txtExcelOLEXlt.Text = "Text2"
        '
        'lblVorlageExcel
        '
        Me.lblVorlageExcel.BackColor = System.Drawing.Color.Transparent
        Me.lblVorlageExcel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVorlageExcel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVorlageExcel.Location = New System.Drawing.Point(5, 16)
        Me.lblVorlageExcel.Name = "lblVorlageExcel"
        Me.lblVorlageExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVorlageExcel.Size = New System.Drawing.Size(61, 17)
        Me.lblVorlageExcel.TabIndex = 83
        Me.lblVorlageExcel.Text = "Template:"
        '
        'frAbmassliste
        '
        Me.frAbmassliste.BackColor = System.Drawing.Color.Transparent
        Me.frAbmassliste.Controls.Add(Me.txtExcelXlt)
        Me.frAbmassliste.Controls.Add(Me.txtExcelPosX)
        Me.frAbmassliste.Controls.Add(Me.txtExcelPosY)
        Me.frAbmassliste.Controls.Add(Me.lblVorlage)
        Me.frAbmassliste.Controls.Add(Me.lblExceklOff)
        Me.frAbmassliste.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frAbmassliste.Location = New System.Drawing.Point(26, 36)
        Me.frAbmassliste.Name = "frAbmassliste"
        Me.frAbmassliste.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frAbmassliste.Size = New System.Drawing.Size(358, 65)
        Me.frAbmassliste.TabIndex = 77
        Me.frAbmassliste.TabStop = False
        Me.frAbmassliste.Text = "Abmaßliste"
        '
        'txtExcelXlt
        '
        Me.txtExcelXlt.AcceptsReturn = True
        Me.txtExcelXlt.BackColor = System.Drawing.SystemColors.Window
        Me.txtExcelXlt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExcelXlt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExcelXlt.Location = New System.Drawing.Point(109, 40)
        Me.txtExcelXlt.MaxLength = 0
        Me.txtExcelXlt.Name = "txtExcelXlt"
        Me.txtExcelXlt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtExcelXlt.Size = New System.Drawing.Size(246, 20)
        Me.txtExcelXlt.TabIndex = 81
        Me.txtExcelXlt.Text = "Text1"
        '
        'txtExcelPosX
        '
        Me.txtExcelPosX.AcceptsReturn = True
        Me.txtExcelPosX.BackColor = System.Drawing.SystemColors.Window
        Me.txtExcelPosX.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExcelPosX.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExcelPosX.Location = New System.Drawing.Point(109, 16)
        Me.txtExcelPosX.MaxLength = 0
        Me.txtExcelPosX.Name = "txtExcelPosX"
        Me.txtExcelPosX.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtExcelPosX.Size = New System.Drawing.Size(26, 20)
        Me.txtExcelPosX.TabIndex = 78
        '
        'txtExcelPosY
        '
        Me.txtExcelPosY.AcceptsReturn = True
        Me.txtExcelPosY.BackColor = System.Drawing.SystemColors.Window
        Me.txtExcelPosY.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExcelPosY.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExcelPosY.Location = New System.Drawing.Point(147, 16)
        Me.txtExcelPosY.MaxLength = 0
        Me.txtExcelPosY.Name = "txtExcelPosY"
        Me.txtExcelPosY.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtExcelPosY.Size = New System.Drawing.Size(26, 20)
        Me.txtExcelPosY.TabIndex = 77
        '
        'lblVorlage
        '
        Me.lblVorlage.BackColor = System.Drawing.Color.Transparent
        Me.lblVorlage.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVorlage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVorlage.Location = New System.Drawing.Point(5, 40)
        Me.lblVorlage.Name = "lblVorlage"
        Me.lblVorlage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVorlage.Size = New System.Drawing.Size(56, 17)
        Me.lblVorlage.TabIndex = 80
        Me.lblVorlage.Text = "Template:"
        '
        'lblExceklOff
        '
        Me.lblExceklOff.BackColor = System.Drawing.Color.Transparent
        Me.lblExceklOff.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExceklOff.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExceklOff.Location = New System.Drawing.Point(5, 16)
        Me.lblExceklOff.Name = "lblExceklOff"
        Me.lblExceklOff.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExceklOff.Size = New System.Drawing.Size(86, 17)
        Me.lblExceklOff.TabIndex = 79
        Me.lblExceklOff.Text = "Excel-Offset:"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.White
        Me.TabPage4.BackgroundImage = CType(resources.GetObject("TabPage4.BackgroundImage"), System.Drawing.Image)
        Me.TabPage4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabPage4.Controls.Add(Me.General_Setting_Flags)
        Me.TabPage4.Controls.Add(Me._Frame5_2)
        Me.TabPage4.Controls.Add(Me._Frame5_0)
        Me.TabPage4.Controls.Add(Me._Frame5_1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(471, 545)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Flags "
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'General_Setting_Flags
        '
        Me.General_Setting_Flags.BackColor = System.Drawing.Color.Transparent
        Me.General_Setting_Flags.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.General_Setting_Flags.Controls.Add(Me.lbl_xOffset)
        Me.General_Setting_Flags.Controls.Add(Me.txt_yOff)
        Me.General_Setting_Flags.Controls.Add(Me.txt_xOFF)
        Me.General_Setting_Flags.Controls.Add(Me.lbl_yOff)
        Me.General_Setting_Flags.Location = New System.Drawing.Point(30, 20)
        Me.General_Setting_Flags.Name = "General_Setting_Flags"
        Me.General_Setting_Flags.Size = New System.Drawing.Size(120, 93)
        Me.General_Setting_Flags.TabIndex = 56
        Me.General_Setting_Flags.TabStop = False
        Me.General_Setting_Flags.Text = "Allgemein"
        '
        'lbl_xOffset
        '
        Me.lbl_xOffset.AutoSize = True
        Me.lbl_xOffset.Location = New System.Drawing.Point(5, 31)
        Me.lbl_xOffset.Name = "lbl_xOffset"
        Me.lbl_xOffset.Size = New System.Drawing.Size(46, 13)
        Me.lbl_xOffset.TabIndex = 52
        Me.lbl_xOffset.Text = "x-Offset:"
        '
        'txt_yOff
        '
        Me.txt_yOff.Location = New System.Drawing.Point(57, 58)
        Me.txt_yOff.Name = "txt_yOff"
        Me.txt_yOff.Size = New System.Drawing.Size(35, 20)
        Me.txt_yOff.TabIndex = 55
        '
        'txt_xOFF
        '
        Me.txt_xOFF.Location = New System.Drawing.Point(57, 28)
        Me.txt_xOFF.Name = "txt_xOFF"
        Me.txt_xOFF.Size = New System.Drawing.Size(35, 20)
        Me.txt_xOFF.TabIndex = 53
        '
        'lbl_yOff
        '
        Me.lbl_yOff.AutoSize = True
        Me.lbl_yOff.Location = New System.Drawing.Point(5, 61)
        Me.lbl_yOff.Name = "lbl_yOff"
        Me.lbl_yOff.Size = New System.Drawing.Size(46, 13)
        Me.lbl_yOff.TabIndex = 54
        Me.lbl_yOff.Text = "y-Offset:"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.White
        Me.TabPage5.BackgroundImage = CType(resources.GetObject("TabPage5.BackgroundImage"), System.Drawing.Image)
        Me.TabPage5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabPage5.Controls.Add(Me.grbx_qdas_fields)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(471, 545)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Q-DAS"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'grbx_qdas_fields
        '
        Me.grbx_qdas_fields.BackColor = System.Drawing.Color.Transparent
        Me.grbx_qdas_fields.Controls.Add(Me.lbl_desc_qdas)
        Me.grbx_qdas_fields.Controls.Add(Me.lbl_Bemerkung)
        Me.grbx_qdas_fields.Controls.Add(Me.txtBemerkung)
        Me.grbx_qdas_fields.Controls.Add(Me.lbl_Zeichnungsaend)
        Me.grbx_qdas_fields.Controls.Add(Me.txtZeichnungsaend)
        Me.grbx_qdas_fields.Controls.Add(Me.lbl_Zeichnr)
        Me.grbx_qdas_fields.Controls.Add(Me.txtZeichnungsnr)
        Me.grbx_qdas_fields.Controls.Add(Me.lbl_Aend_part)
        Me.grbx_qdas_fields.Controls.Add(Me.txtTeileAenderungstand)
        Me.grbx_qdas_fields.Controls.Add(Me.lbl_TeileNr)
        Me.grbx_qdas_fields.Controls.Add(Me.txtTeilenr)
        Me.grbx_qdas_fields.Controls.Add(Me.lbl_Teilebzg)
        Me.grbx_qdas_fields.Controls.Add(Me.txtTeilebzg)
        Me.grbx_qdas_fields.Location = New System.Drawing.Point(16, 18)
        Me.grbx_qdas_fields.Name = "grbx_qdas_fields"
        Me.grbx_qdas_fields.Size = New System.Drawing.Size(362, 233)
        Me.grbx_qdas_fields.TabIndex = 111
        Me.grbx_qdas_fields.TabStop = False
        Me.grbx_qdas_fields.Text = "Q-DAS"
        '
        'lbl_desc_qdas
        '
        Me.lbl_desc_qdas.AutoSize = True
        Me.lbl_desc_qdas.Location = New System.Drawing.Point(6, 27)
        Me.lbl_desc_qdas.Name = "lbl_desc_qdas"
        Me.lbl_desc_qdas.Size = New System.Drawing.Size(273, 13)
        Me.lbl_desc_qdas.TabIndex = 12
        Me.lbl_desc_qdas.Text = "Geben Sie hier die benutzerdefinierten Eigenschaften an"
        '
        'lbl_Bemerkung
        '
        Me.lbl_Bemerkung.AutoSize = True
        Me.lbl_Bemerkung.Location = New System.Drawing.Point(6, 203)
        Me.lbl_Bemerkung.Name = "lbl_Bemerkung"
        Me.lbl_Bemerkung.Size = New System.Drawing.Size(61, 13)
        Me.lbl_Bemerkung.TabIndex = 11
        Me.lbl_Bemerkung.Text = "Bemerkung"
        '
        'txtBemerkung
        '
        Me.txtBemerkung.Location = New System.Drawing.Point(179, 200)
        Me.txtBemerkung.Name = "txtBemerkung"
        Me.txtBemerkung.Size = New System.Drawing.Size(112, 20)
        Me.txtBemerkung.TabIndex = 10
        '
        'lbl_Zeichnungsaend
        '
        Me.lbl_Zeichnungsaend.AutoSize = True
        Me.lbl_Zeichnungsaend.Location = New System.Drawing.Point(6, 177)
        Me.lbl_Zeichnungsaend.Name = "lbl_Zeichnungsaend"
        Me.lbl_Zeichnungsaend.Size = New System.Drawing.Size(108, 13)
        Me.lbl_Zeichnungsaend.TabIndex = 9
        Me.lbl_Zeichnungsaend.Text = "Zeichnungsänderung"
        '
        'txtZeichnungsaend
        '
        Me.txtZeichnungsaend.Location = New System.Drawing.Point(179, 174)
        Me.txtZeichnungsaend.Name = "txtZeichnungsaend"
        Me.txtZeichnungsaend.Size = New System.Drawing.Size(112, 20)
        Me.txtZeichnungsaend.TabIndex = 8
        '
        'lbl_Zeichnr
        '
        Me.lbl_Zeichnr.AutoSize = True
        Me.lbl_Zeichnr.Location = New System.Drawing.Point(6, 151)
        Me.lbl_Zeichnr.Name = "lbl_Zeichnr"
        Me.lbl_Zeichnr.Size = New System.Drawing.Size(100, 13)
        Me.lbl_Zeichnr.TabIndex = 7
        Me.lbl_Zeichnr.Text = "Zeichnungsnummer"
        '
        'txtZeichnungsnr
        '
        Me.txtZeichnungsnr.Location = New System.Drawing.Point(179, 148)
        Me.txtZeichnungsnr.Name = "txtZeichnungsnr"
        Me.txtZeichnungsnr.Size = New System.Drawing.Size(112, 20)
        Me.txtZeichnungsnr.TabIndex = 6
        '
        'lbl_Aend_part
        '
        Me.lbl_Aend_part.AutoSize = True
        Me.lbl_Aend_part.Location = New System.Drawing.Point(6, 125)
        Me.lbl_Aend_part.Name = "lbl_Aend_part"
        Me.lbl_Aend_part.Size = New System.Drawing.Size(118, 13)
        Me.lbl_Aend_part.TabIndex = 5
        Me.lbl_Aend_part.Text = "Änderungsstand d.Teils"
        '
        'txtTeileAenderungstand
        '
        Me.txtTeileAenderungstand.Location = New System.Drawing.Point(179, 122)
        Me.txtTeileAenderungstand.Name = "txtTeileAenderungstand"
        Me.txtTeileAenderungstand.Size = New System.Drawing.Size(112, 20)
        Me.txtTeileAenderungstand.TabIndex = 4
        '
        'lbl_TeileNr
        '
        Me.lbl_TeileNr.AutoSize = True
        Me.lbl_TeileNr.Location = New System.Drawing.Point(6, 99)
        Me.lbl_TeileNr.Name = "lbl_TeileNr"
        Me.lbl_TeileNr.Size = New System.Drawing.Size(67, 13)
        Me.lbl_TeileNr.TabIndex = 3
        Me.lbl_TeileNr.Text = "Teilenummer"
        '
        'txtTeilenr
        '
        Me.txtTeilenr.Location = New System.Drawing.Point(179, 96)
        Me.txtTeilenr.Name = "txtTeilenr"
        Me.txtTeilenr.Size = New System.Drawing.Size(112, 20)
        Me.txtTeilenr.TabIndex = 2
        '
        'lbl_Teilebzg
        '
        Me.lbl_Teilebzg.AutoSize = True
        Me.lbl_Teilebzg.Location = New System.Drawing.Point(6, 73)
        Me.lbl_Teilebzg.Name = "lbl_Teilebzg"
        Me.lbl_Teilebzg.Size = New System.Drawing.Size(91, 13)
        Me.lbl_Teilebzg.TabIndex = 1
        Me.lbl_Teilebzg.Text = "Teilebezeichnung"
        '
        'txtTeilebzg
        '
        Me.txtTeilebzg.Location = New System.Drawing.Point(179, 70)
        Me.txtTeilebzg.Name = "txtTeilebzg"
        Me.txtTeilebzg.Size = New System.Drawing.Size(112, 20)
        Me.txtTeilebzg.TabIndex = 0
        '
        'frmPrefs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(479, 655)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.txtReportType)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblBerichtsformat)
        Me.Controls.Add(Me.btnOk)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 19)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrefs"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Einstellungen"
        Me._Frame5_2.ResumeLayout(False)
        Me._Frame5_2.PerformLayout()
        Me._Frame5_1.ResumeLayout(False)
        Me._Frame5_1.PerformLayout()
        Me._Frame5_0.ResumeLayout(False)
        Me._Frame5_0.PerformLayout()
        CType(Me.Frame5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optLabelRotate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLabelBlock, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLabelLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLabelLayer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLabelName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLabelOffset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLabelOld, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLabelSymbol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.frVerschiedenes.ResumeLayout(False)
        Me.frVerschiedenes.PerformLayout()
        Me.frLizenz.ResumeLayout(False)
        Me.frLizenz.PerformLayout()
        Me.frAllgemeintol.ResumeLayout(False)
        Me.frAllgemeintol.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.frEinstellungen.ResumeLayout(False)
        Me.frEinstellungen.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.frExcel_no_cover.ResumeLayout(False)
        Me.frExcel_no_cover.PerformLayout()
        Me.frExcel_cover.ResumeLayout(False)
        Me.frExcel_cover.PerformLayout()
        Me.grBx_misc.ResumeLayout(False)
        Me.grBx_misc.PerformLayout()
        Me.frExcelAufZeichnung.ResumeLayout(False)
        Me.frExcelAufZeichnung.PerformLayout()
        Me.frAbmassliste.ResumeLayout(False)
        Me.frAbmassliste.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.General_Setting_Flags.ResumeLayout(False)
        Me.General_Setting_Flags.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.grbx_qdas_fields.ResumeLayout(False)
        Me.grbx_qdas_fields.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
