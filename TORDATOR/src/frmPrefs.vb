' Declares the controls of a preferences form, with tab pages holding flag checkboxes, offset and
' Excel row text boxes, a licence code box, a report type combo box, a group of labelled field
' text boxes and one set of label-definition inputs. The constructor calls InitializeComponent to
' create and arrange these controls, and Dispose releases the shared component container. Two
' Windows shell constants close the class.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmPrefs
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	''' <summary>
	''' Any code that reads these control fields must run after InitializeComponent, because the
	''' fields stay Nothing until it has created the controls.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Managed components are released only on explicit disposal. During finalization Disposing
		' is False, and those objects may already have been finalized.
		If Disposing Then
			' components stays Nothing when no control that needs a container was added, so it is
			' checked before use.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' The base call runs whether or not Disposing is set, so the form's own window resources
		' are always released.
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	''' <summary>
	''' The public fields let other code read and set these values directly on the form instance.
	''' </summary>
	Public WithEvents txtReportType As System.Windows.Forms.ComboBox
	''' <summary>
	''' These eight inputs with the _2 suffix together describe one label entry: old value, label,
	''' offset, symbol, rotation flag, block, layer and name.
	''' </summary>
	Public WithEvents _txtLabelOld_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtLabelLabel_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtLabelOffset_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtLabelSymbol_2 As System.Windows.Forms.TextBox
	Public WithEvents _optLabelRotate_2 As System.Windows.Forms.CheckBox
	Public WithEvents _txtLabelBlock_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtLabelLayer_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtLabelName_2 As System.Windows.Forms.TextBox
	Public WithEvents _Label9_8 As System.Windows.Forms.Label
	Public WithEvents _Label9_7 As System.Windows.Forms.Label
	Public WithEvents _Label9_2 As System.Windows.Forms.Label
	Public WithEvents _Label8_2 As System.Windows.Forms.Label
	Public WithEvents _Label7_2 As System.Windows.Forms.Label
	Public WithEvents _Label6_2 As System.Windows.Forms.Label
	Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
	Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
	Friend WithEvents optExtTolValues As System.Windows.Forms.CheckBox
	Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
	Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
	Friend WithEvents txt_yOff As System.Windows.Forms.TextBox
	Friend WithEvents lbl_yOff As System.Windows.Forms.Label
	Friend WithEvents txt_xOFF As System.Windows.Forms.TextBox
	Friend WithEvents lbl_xOffset As System.Windows.Forms.Label
	''' <summary>
	''' This group box gathers the general checkbox flags, such as the warning, duplicate and
	''' range-error options.
	''' </summary>
	Friend WithEvents General_Setting_Flags As System.Windows.Forms.GroupBox
	Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
	Friend WithEvents chkbx_Warning As System.Windows.Forms.CheckBox
	Friend WithEvents optDuplicateFlags As System.Windows.Forms.CheckBox
	Friend WithEvents txtLicenceCode As System.Windows.Forms.TextBox
	Friend WithEvents optShowRangeError As System.Windows.Forms.CheckBox
	Friend WithEvents activeTolTable As System.Windows.Forms.CheckBox
	Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
	Friend WithEvents grBx_misc As System.Windows.Forms.GroupBox
	Friend WithEvents lbl_row_offset As System.Windows.Forms.Label
	''' <summary>
	''' This box pairs with lbl_row_offset and holds a row offset for Excel output.
	''' </summary>
	Friend WithEvents txtexcel_row As System.Windows.Forms.TextBox
	Friend WithEvents lbl_endpages As System.Windows.Forms.Label
	Friend WithEvents txt_endpages As System.Windows.Forms.TextBox
	Friend WithEvents lbl_cover_sheet As System.Windows.Forms.Label
	''' <summary>
	''' This group holds six text boxes, each paired with its own label.
	''' </summary>
	Friend WithEvents grbx_qdas_fields As System.Windows.Forms.GroupBox
	Friend WithEvents txtTeilebzg As System.Windows.Forms.TextBox
	Friend WithEvents lbl_Teilebzg As System.Windows.Forms.Label
	Friend WithEvents lbl_TeileNr As System.Windows.Forms.Label
	Friend WithEvents txtTeilenr As System.Windows.Forms.TextBox
	Friend WithEvents lbl_Bemerkung As System.Windows.Forms.Label
	Friend WithEvents txtBemerkung As System.Windows.Forms.TextBox
	Friend WithEvents lbl_Zeichnungsaend As System.Windows.Forms.Label
	Friend WithEvents txtZeichnungsaend As System.Windows.Forms.TextBox
	Friend WithEvents lbl_Zeichnr As System.Windows.Forms.Label
	Friend WithEvents txtZeichnungsnr As System.Windows.Forms.TextBox
	Friend WithEvents lbl_Aend_part As System.Windows.Forms.Label
	Friend WithEvents txtTeileAenderungstand As System.Windows.Forms.TextBox
	Friend WithEvents lbl_desc_qdas As System.Windows.Forms.Label
#End Region
	''' <summary>
	''' In the Windows shell folder-browse API, value 1 limits the selection to file system
	''' directories.
	''' </summary>
	Const BIF_RETURNONLYFSDIRS As Short = 1
	''' <summary>
	''' 260 is the Windows path-length limit and suits sizing path buffers.
	''' </summary>
	Const MAX_PATH As Short = 260
End Class
