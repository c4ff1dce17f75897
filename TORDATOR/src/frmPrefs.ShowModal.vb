' Fills the preferences dialog's controls from the stored pref values and then shows the form
' modally, while the handlers adjust fields as the user edits. showModal loads every control
' before ShowDialog, so the form opens already holding the current settings. String prefs are
' compared with lowercase "true", "word" and "excel"; any other value leaves a checkbox unchecked
' or keeps the report type selection unchanged. Cancel only hides the form, and nothing here
' writes back to the pref values.
Option Strict Off
Option Explicit On
Partial Friend Class frmPrefs
	Inherits System.Windows.Forms.Form
	
	Public Sub showModal()
		
		Call setLabelText()
		
		txtLogFileName.Text = prefLogFileName
		
		txtNamedTable.Text = prefNamedTable
		
		txtIdentProp.Text = prefIdentProp
		
		txtVersionProp.Text = prefVersionProp
		
		' A report type other than "word" or "excel" keeps whatever SelectedIndex the combo
		' already had, for example from an earlier opening.
		If prefReportFileType = "word" Then
			txtReportType.SelectedIndex = 0
		ElseIf prefReportFileType = "excel" Then 
			txtReportType.SelectedIndex = 1
		End If 
		
		txtLicenceCode.Text = prefLicenceCode
		
		txtLineOffset.Text = prefLineOffset
		
		txtExcelPosX.Text = prefExcelPosX
		txtExcelPosY.Text = prefExcelPosY
		
		txtExcelXlt.Text = prefExcelXlt
		
		txtExcelOLEXlt.Text = prefExcelOLEXlt
		
		' The path is filled and the box checked only for a non-empty pref. Checking the box
		' raises activeTolTable_CheckStateChanged if the box was unchecked, and that handler
		' expands <INSTALLDIR> in the path just loaded.
		If prefTolTable <> "" Then 
			txtTolTable.Text = prefTolTable
			activeTolTable.CheckState = System.Windows.Forms.CheckState.Checked
		End If 
		
		If prefUserTolTable <> "" Then 
			txtUserTolTable.Text = prefUserTolTable
			activeUserTolTable.CheckState = System.Windows.Forms.CheckState.Checked
		End If 
		
		If prefShowRangeError = "true" Then 
			optShowRangeError.CheckState = System.Windows.Forms.CheckState.Checked
		Else 
			optShowRangeError.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If 
		
		If prefExtTolValues = "true" Then 
			optExtTolValues.CheckState = System.Windows.Forms.CheckState.Checked
		Else 
			optExtTolValues.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If 
		
		If prefDuplicateFlags = "true" Then 
			optDuplicateFlags.CheckState = System.Windows.Forms.CheckState.Checked
		Else 
			optDuplicateFlags.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If 
		
		' Index 0, 1 and 2 of each label control array belong to prefFlagA, prefFlagB and
		' prefFlagC.
		txtLabelName(0).Text = prefFlagA.name
		txtLabelLayer(0).Text = prefFlagA.layer
		txtLabelBlock(0).Text = prefFlagA.blockPrefix
		txtLabelSymbol(0).Text = prefFlagA.symbol
		txtLabelOffset(0).Text = CStr(prefFlagA.offset)
		txtLabelLabel(0).Text = prefFlagA.blockLabelName
		txtLabelOld(0).Text = prefFlagA.oldBlockName
		If prefFlagA.rotate = "true" Then 
			optLabelRotate(0).CheckState = System.Windows.Forms.CheckState.Checked
		Else 
			optLabelRotate(0).CheckState = System.Windows.Forms.CheckState.Unchecked
		End If 
		
		
		txtLabelName(1).Text = prefFlagB.name
		txtLabelLayer(1).Text = prefFlagB.layer
		txtLabelBlock(1).Text = prefFlagB.blockPrefix
		txtLabelSymbol(1).Text = prefFlagB.symbol
		txtLabelOffset(1).Text = CStr(prefFlagB.offset)
		txtLabelLabel(1).Text = prefFlagB.blockLabelName
		txtLabelOld(1).Text = prefFlagB.oldBlockName
		If prefFlagB.rotate = "true" Then 
			optLabelRotate(1).CheckState = System.Windows.Forms.CheckState.Checked
		Else 
			optLabelRotate(1).CheckState = System.Windows.Forms.CheckState.Unchecked
		End If 
		
		
		txtLabelName(2).Text = prefFlagC.name
		txtLabelLayer(2).Text = prefFlagC.layer
		txtLabelBlock(2).Text = prefFlagC.blockPrefix
		txtLabelSymbol(2).Text = prefFlagC.symbol
		txtLabelOffset(2).Text = CStr(prefFlagC.offset)
		txtLabelLabel(2).Text = prefFlagC.blockLabelName
		txtLabelOld(2).Text = prefFlagC.oldBlockName
		If prefFlagC.rotate = "true" Then 
			optLabelRotate(2).CheckState = System.Windows.Forms.CheckState.Checked
		Else 
			optLabelRotate(2).CheckState = System.Windows.Forms.CheckState.Unchecked
		End If 
		
		txtEMPBDot.Text = prefEMPBDot
		
		txtLFGDot.Text = prefLFGDot
		
		txtDataDir.Text = prefDataDir
		
		' ShowDialog blocks until the form is hidden or closed, so showModal returns only after
		' the user leaves the dialog.
		Me.ShowDialog()
		
	End Sub
	
	Private Sub activeTolTable_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles activeTolTable.CheckStateChanged
		
		If activeTolTable.CheckState = System.Windows.Forms.CheckState.Checked Then 
			' With prefHomePath "C:\App", "<INSTALLDIR>\tol.txt" becomes "C:\App\tol.txt".
			' Unchecking the box does not restore the token.
			txtTolTable.Text = Replace(txtTolTable.Text, "<INSTALLDIR>", prefHomePath)
		End If 
		
	End Sub
	
	Private Sub activeUserTolTable_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles activeUserTolTable.CheckStateChanged
		
		If activeUserTolTable.CheckState = System.Windows.Forms.CheckState.Checked Then 
			txtUserTolTable.Text = Replace(txtUserTolTable.Text, "<INSTALLDIR>", prefHomePath)
		End If 
		
	End Sub
	
	Private Sub btn_dir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btn_dir.Click
		
		Dim browse_folder As System.Windows.Forms.FolderBrowserDialog
		Dim chosen_dir As String
		Dim msg As String
		
		' Only the exact value "English" gives the English prompt; every other prefLang value gets
		' the German text.
		If prefLang = "English" Then 
			msg = "Please choose a directory"
		Else 
			msg = "Bitte wählen Sie einen Ordner aus"
		End If 
		
		browse_folder = New System.Windows.Forms.FolderBrowserDialog
		browse_folder.Description = msg
		browse_folder.ShowNewFolderButton = True
		browse_folder.ShowDialog(Me)
		
		browse_folder.RootFolder = System.Environment.SpecialFolder.Desktop
		chosen_dir = browse_folder.SelectedPath
		
		' An empty SelectedPath, as when the user closes a fresh dialog without choosing, leaves
		' the data directory field unchanged.
		If chosen_dir = "" Then 
			
		Else 
			txtDataDir.Text = chosen_dir
		End If 
	End Sub
	
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		
		' Hiding instead of closing keeps the form instance alive for the next call, and showModal
		' reloads every field from the prefs.
		Me.Hide()
		
	End Sub
	
End Class
