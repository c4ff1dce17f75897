' Declares the controls of the preferences form as fields: group boxes, text boxes, combo boxes,
' one check box, one button and labels. Every field is Public WithEvents, so a Handles clause
' elsewhere in frmPrefs stays bound when a new control is assigned to its field. Because the class
' is Friend, only code in the same assembly can reach these controls.
Partial Friend Class frmPrefs
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public WithEvents frEinstellungen As GroupBox
	Public WithEvents txtVersionProp As TextBox
	Public WithEvents txtLFGDot As TextBox
	Public WithEvents txtEMPBDot As TextBox
	Public WithEvents txtLineOffset As TextBox
	Public WithEvents txtIdentProp As TextBox
	Public WithEvents txtNamedTable As TextBox
	Public WithEvents lblPropForVers As Label
	Public WithEvents lblSepSpalte As Label
	Public WithEvents lblFunktion As Label
	Public WithEvents lblEMP As Label
	Public WithEvents lblZeilenFuerTabelle As Label
	Public WithEvents lblIdentProp As Label
	Public WithEvents lblNamedTable As Label
	Public WithEvents frExcelAufZeichnung As GroupBox
	Public WithEvents txtExcelOLEXlt As TextBox
	Public WithEvents lblVorlageExcel As Label
	Public WithEvents frAbmassliste As GroupBox
	Public WithEvents txtExcelXlt As TextBox
	Public WithEvents txtExcelPosX As TextBox
	Public WithEvents txtExcelPosY As TextBox
	Public WithEvents lblVorlage As Label
	Public WithEvents lblExceklOff As Label
	Public WithEvents txt_DPI As TextBox
	Public WithEvents lbl_TiffDPI As Label
	Public WithEvents frExcel_cover As GroupBox
	Public WithEvents txtExcel_Cover As TextBox
	Public WithEvents Label1 As Label
	Public WithEvents frExcel_no_cover As GroupBox
	Public WithEvents txtExcel_no_Cover As TextBox
	Public WithEvents Label2 As Label
	Public WithEvents frVerschiedenes As GroupBox
	Public WithEvents btn_dir As Button
	Public WithEvents txtDataDir As TextBox
	Public WithEvents lblDataDir As Label
	Public WithEvents txtLogFileName As TextBox
	''' <summary>
	''' txtDefLabel is declared as a ComboBox despite its prefix, like txtSecurityMode further down.
	''' Code that reads either one must use ComboBox members such as Text or SelectedItem.
	''' </summary>
	Public WithEvents cmb_lang As ComboBox
	Public WithEvents txtDefLabel As ComboBox
	Public WithEvents lbl_Lang As Label
	Public WithEvents lblDoppelteMarken As Label
	Public WithEvents lblLogFileName As Label
	Public WithEvents lblDefLabel As Label
	Public WithEvents frLizenz As GroupBox
	Public WithEvents txtSecurityMode As ComboBox
	Public WithEvents lblLicenceCode As Label
	Public WithEvents lblSecurityMode As Label
	Public WithEvents frAllgemeintol As GroupBox
	Public WithEvents txtUserTolTable As TextBox
	''' <summary>
	''' This is the only CheckBox among these fields. Its Checked state is a Boolean, unlike the
	''' string Text of the neighbouring TextBox fields.
	''' </summary>
	Public WithEvents activeUserTolTable As CheckBox
	Public WithEvents txtTolTable As TextBox
	Public WithEvents lblBenutzerTabelle As Label
	Public WithEvents lblTolAussBereich As Label
	Public WithEvents lblToleranztabelle As Label
#End Region
End Class
