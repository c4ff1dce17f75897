' Shows the program's preference settings in a dialog and saves them back to the INI file named by
' prefIniFile, while also updating the matching module-level pref globals so the running program
' sees the change without rereading the file. frmPrefs_Load fills the combo boxes, selects the
' entries that match the current globals, reads the QDAS property names from the INI and finally
' calls setLabelText, which sets localized captions and copies several globals into their text
' boxes. btnOk_Click runs the reverse path: it writes each setting under the General, QDAS,
' Language, Security and FlagA to FlagC sections, updates the global, and hides the form. The
' CheckedChanged and SelectedIndexChanged handlers keep dependent text boxes enabled in step with
' their check boxes and with the licence mode.
Option Strict Off
Option Explicit On

Imports LanroLio
Imports SwConst
Imports Microsoft.Win32

Partial Friend Class frmPrefs
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Steps run in a fixed order: QDAS values are read from the active model, then each setting is
    ''' written to the INI and mirrored into its global. The form is hidden only when every step
    ''' succeeds. An exception stops the sequence midway and leaves the form open. Entries written
    ''' before the failure stay in the INI, and the failure is only traced, not shown.
    ''' </summary>
    Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOk.Click
        ' One query object serves all six lookups. Each Fieldname assignment must come before the
        ' CustomInfo_Value read that belongs to it.
        Dim query As New clsChangeCustomInfo
        Dim swModel As ModelDoc2
        Dim str As String

        Try

            'QDAS'
            query.swModel = CType(theApp.ActiveDoc, ModelDoc2)

            ' Each text box holds a custom property name. The qdas_ globals receive that
            ' property's value read from the active model, while the INI below stores the names
            ' themselves. With no active document the qdas_ globals keep their values.
            If Not query.swModel Is Nothing Then
                query.Fieldname = Me.txtTeilebzg.Text
                qdas_Teilebezeichnung = query.CustomInfo_Value

                query.Fieldname = Me.txtTeileAenderungstand.Text
                qdas_aenderungsstand_part = query.CustomInfo_Value

                query.Fieldname = Me.txtTeilenr.Text
                qdas_Teilenummer = query.CustomInfo_Value

                query.Fieldname = Me.txtZeichnungsaend.Text
                qdas_Zeichnungsänderung = query.CustomInfo_Value

                query.Fieldname = Me.txtBemerkung.Text
                qdas_Bemerkung = query.CustomInfo_Value

                query.Fieldname = Me.txtZeichnungsnr.Text
                qdas_Zeichnungsnummer = query.CustomInfo_Value
            End If

            WritePrivateProfileString("QDAS", "Teilebzg", Me.txtTeilebzg.Text, prefIniFile)
            WritePrivateProfileString("QDAS", "TeileAenderungstand", Me.txtTeileAenderungstand.Text, prefIniFile)
            WritePrivateProfileString("QDAS", "Teilenr", Me.txtTeilenr.Text, prefIniFile)
            WritePrivateProfileString("QDAS", "Zeichnungsaend", Me.txtZeichnungsaend.Text, prefIniFile)
            WritePrivateProfileString("QDAS", "Bemerkung", Me.txtBemerkung.Text, prefIniFile)
            WritePrivateProfileString("QDAS", "Zeichnungsnr", Me.txtZeichnungsnr.Text, prefIniFile)

            'Log Datei'

            If txtLogFileName.Text <> "" Then
                ' This block and the two after it run only for non-empty text. Clearing the log,
                ' identprop or versionprop box therefore leaves the earlier INI entry and global
                ' unchanged. The settings from namedTable onward are written even when empty.
                WritePrivateProfileString("General", "log", Me.txtLogFileName.Text, prefIniFile)
                prefLogFileName = txtLogFileName.Text
            End If

            'Identifikationsmerkmal'
            If txtIdentProp.Text <> "" Then
                WritePrivateProfileString("General", "identprop", Me.txtIdentProp.Text, prefIniFile)
                prefIdentProp = txtIdentProp.Text
            End If
            'Versionsmerkmal'
            If txtVersionProp.Text <> "" Then
                WritePrivateProfileString("General", "versionprop", Me.txtVersionProp.Text, prefIniFile)
                prefVersionProp = txtVersionProp.Text
            End If
            'Benanntes Tabellen'
            WritePrivateProfileString("General", "namedTable", Me.txtNamedTable.Text, prefIniFile)
            ' From here on a blank box writes an empty value and sets the global to an empty
            ' string.
            prefNamedTable = txtNamedTable.Text
            'EMP'
            WritePrivateProfileString("General", "empbdot", Me.txtEMPBDot.Text, prefIniFile)
            prefEMPBDot = txtEMPBDot.Text
            'LFG'
            WritePrivateProfileString("General", "lfgdot", Me.txtLFGDot.Text, prefIniFile)
            prefLFGDot = txtLFGDot.Text
            'Daten'
            WritePrivateProfileString("General", "data", Me.txtDataDir.Text, prefIniFile)
            prefDataDir = txtDataDir.Text
            'Excel XLT'
            WritePrivateProfileString("General", "excelXlt", Me.txtExcelXlt.Text, prefIniFile)
            prefExcelXlt = txtExcelXlt.Text
            'Excel OLE XLT'
            WritePrivateProfileString("General", "excelOLEXlt", Me.txtExcelOLEXlt.Text, prefIniFile)
            prefExcelOLEXlt = txtExcelOLEXlt.Text

            'Excel Tabellen mit Deckblatt'
            WritePrivateProfileString("General", "excelCoverSheetXlt", Me.txtExcel_Cover.Text, prefIniFile)
            prefExcelCoverSheetXlt = txtExcel_Cover.Text
            'Excel Tabellen ohne Deckblatt'
            WritePrivateProfileString("General", "excelSheetXlt_no_cover", Me.txtExcel_no_Cover.Text, prefIniFile)
            ' Unlike the cover template, this global is not taken from the box directly. It is
            ' read back from the INI entry just written, with report_sheet_no_cover.xlt as the
            ' fallback passed to getString.
            prefExcelSheetXlt = getString("General", "excelSheetXlt_no_cover", "report_sheet_no_cover.xlt", prefIniFile)


            'QDAS Dir'
            WritePrivateProfileString("General", "qdasdir", pref_QDAS_Dir, prefIniFile)

            'QDAS File'
            WritePrivateProfileString("General", "qdasfile", pref_QDAS_name, prefIniFile)

            'Excel row count'
            WritePrivateProfileString("General", "excelrow", Me.txtexcel_row.Text, prefIniFile)
            ' Row count and end-page count are stored as typed; no numeric check happens here.
            prefExcel_Row = txtexcel_row.Text

            'Excel end pages'
            WritePrivateProfileString("General", "excel_endpages", Me.txt_endpages.Text, prefIniFile)
            prefExcel_endpages = txt_endpages.Text

            'Sprache'
            If cmb_lang.SelectedIndex >= 0 Then
                ' Language and licence type are saved only when the user picked a language entry.
                ' setLabelText replaces the combo text on load, so without a pick SelectedIndex
                ' stays -1 and the block further down decides the licence type from prefLang. The
                ' language choice does not change prefLang itself.
                WritePrivateProfileString("Language", "Language", Me.cmb_lang.Text, prefIniFile)
                ' The serial-number mode is stored under a different word per language. For
                ' example, English with index 1 writes "Serial number", and German with index 1
                ' writes "Seriennummer". In every case the global receives the combo's display
                ' text rather than the word written to the INI.
                If cmb_lang.Text = "German" Then
                    ' With no licence mode selected (index -1) neither the INI nor prefLicenceType
                    ' changes.
                    If txtSecurityMode.SelectedIndex = 0 Then
                        WritePrivateProfileString("Security", "LicenceType", "Demoversion", prefIniFile)
                        prefLicenceType = txtSecurityMode.Text
                    ElseIf txtSecurityMode.SelectedIndex = 1 Then
                        WritePrivateProfileString("Security", "LicenceType", "Seriennummer", prefIniFile)
                        prefLicenceType = txtSecurityMode.Text
                    ElseIf txtSecurityMode.SelectedIndex = 2 Then
                        WritePrivateProfileString("Security", "LicenceType", "Floating", prefIniFile)
                        prefLicenceType = txtSecurityMode.Text
                    End If
                ElseIf cmb_lang.Text = "English" Then
                    If txtSecurityMode.SelectedIndex = 0 Then
                        WritePrivateProfileString("Security", "LicenceType", "Demoversion", prefIniFile)
                        prefLicenceType = txtSecurityMode.Text
                    ElseIf txtSecurityMode.SelectedIndex = 1 Then
                        WritePrivateProfileString("Security", "LicenceType", "Serial number", prefIniFile)
                        prefLicenceType = txtSecurityMode.Text
                    ElseIf txtSecurityMode.SelectedIndex = 2 Then
                        WritePrivateProfileString("Security", "LicenceType", "Floating", prefIniFile)
                        prefLicenceType = txtSecurityMode.Text
                    End If
                End If
            End If

            ' Fallback when no language was picked: the language already in effect chooses the
            ' stored word. A prefLang other than German or English writes no licence type.
            If cmb_lang.SelectedIndex = -1 Then
                If prefLang = "German" Then
                    If txtSecurityMode.SelectedIndex = 0 Then
                        WritePrivateProfileString("Security", "LicenceType", "Demoversion", prefIniFile)
                        prefLicenceType = txtSecurityMode.Text
                    ElseIf txtSecurityMode.SelectedIndex = 1 Then
                        WritePrivateProfileString("Security", "LicenceType", "Seriennummer", prefIniFile)
                        prefLicenceType = txtSecurityMode.Text
                    ElseIf txtSecurityMode.SelectedIndex = 2 Then
                        WritePrivateProfileString("Security", "LicenceType", "Floating", prefIniFile)
                        prefLicenceType = txtSecurityMode.Text
                    End If
                ElseIf prefLang = "English" Then
                    If txtSecurityMode.SelectedIndex = 0 Then
                        WritePrivateProfileString("Security", "LicenceType", "Demoversion", prefIniFile)
                        prefLicenceType = txtSecurityMode.Text
                    ElseIf txtSecurityMode.SelectedIndex = 1 Then
                        WritePrivateProfileString("Security", "LicenceType", "Serial number", prefIniFile)
                        prefLicenceType = txtSecurityMode.Text
                    ElseIf txtSecurityMode.SelectedIndex = 2 Then
                        WritePrivateProfileString("Security", "LicenceType", "Floating", prefIniFile)
                        prefLicenceType = txtSecurityMode.Text
                    End If
                End If
            End If

            'Warnings'
            WritePrivateProfileString("General", "Warnings", CType(chkbx_Warning.Checked, String), prefIniFile)
            ' The INI receives the Boolean as text ("True" or "False"), while the global gets
            ' "True" or lowercase "false". Both forms convert back to Boolean in the load test,
            ' because that conversion ignores case.
            If chkbx_Warning.Checked = True Then
                prefWarnings = "True"
            Else
                prefWarnings = "false"
            End If

            'Tiff Resolution'
            WritePrivateProfileString("General", "Tiff_DPI", txt_DPI.Text, prefIniFile)
            prefDPI = txt_DPI.Text

            ' Index 0 is the Mass label type and index 1 is Funktion, in the order frmPrefs_Load
            ' adds them. With no selection the stored default is kept.
            If txtDefLabel.SelectedIndex = 0 Then
                WritePrivateProfileString("General", "default", prefstrLabelType_Mass, prefIniFile)
                prefDefaultType = prefstrLabelType_Mass
            ElseIf txtDefLabel.SelectedIndex = 1 Then
                WritePrivateProfileString("General", "default", prefstrLabelType_Funktion, prefIniFile)
                prefDefaultType = prefstrLabelType_Funktion
            End If

            ' The INI stores the fixed tokens "word" or "excel", while the global gets the combo's
            ' display text.
            If txtReportType.SelectedIndex = 0 Then
                WritePrivateProfileString("General", "fileFormat", "word", prefIniFile)
                prefReportFileType = txtReportType.Text
            ElseIf txtReportType.SelectedIndex = 1 Then
                WritePrivateProfileString("General", "fileFormat", "excel", prefIniFile)
                prefReportFileType = txtReportType.Text
            End If

            ' The licence code is saved even when its box is disabled for floating licences. A
            ' disabled box keeps its text, so the earlier code is written again.
            WritePrivateProfileString("Security", "LicenceCode", txtLicenceCode.Text, prefIniFile)
            prefLicenceCode = txtLicenceCode.Text
            WritePrivateProfileString("General", "lineOffset", txtLineOffset.Text, prefIniFile)
            prefLineOffset = txtLineOffset.Text
            WritePrivateProfileString("General", "excelPosX", txtExcelPosX.Text, prefIniFile)
            prefExcelPosX = txtExcelPosX.Text
            WritePrivateProfileString("General", "excelPosY", txtExcelPosY.Text, prefIniFile)
            prefExcelPosY = txtExcelPosY.Text


            ' Distance_1 holds the x offset and Distance_2 the y offset, as initGlobalVars reads them.
            WritePrivateProfileString("General", "Distance_1", txt_xOFF.Text, prefIniFile)
            WritePrivateProfileString("General", "Distance_2", txt_yOff.Text, prefIniFile)
            y_offset = txt_yOff.Text
            x_Offset = txt_xOFF.Text

            ' An empty tolTable entry, in both the INI and the global, stands for an inactive
            ' table. userTolTable below follows the same rule.
            If Me.activeTolTable.CheckState = CheckState.Checked Then
                WritePrivateProfileString("General", "tolTable", txtTolTable.Text, prefIniFile)
                prefTolTable = txtTolTable.Text
            Else
                WritePrivateProfileString("General", "tolTable", "", prefIniFile)
                prefTolTable = ""
            End If

            ' Only when neither tolerance table is active is the general tolerance written to the
            ' INI and stamped on the active model. With no active document, swModel is Nothing and
            ' only the INI gets it.
            If Me.activeTolTable.CheckState = CheckState.Unchecked And Me.activeUserTolTable.CheckState = CheckState.Unchecked Then
                WritePrivateProfileString("General", "GenTolerance", "DIN ISO 2768-1 m", prefIniFile)
                swModel = CType(theApp.ActiveDoc, ModelDoc2)
                If Not swModel Is Nothing Then
                    ' The empty configuration name addresses the document-level custom properties.
                    ' The assignment after the add sets the value even when the property already
                    ' existed, where the add alone would not change it.
                    swModel.AddCustomInfo3("", "TORDATOR_GenTol", swCustomInfoType_e.swCustomInfoText, "DIN ISO 2768-1 m")
                    swModel.CustomInfo2("", "TORDATOR_GenTol") = "DIN ISO 2768-1 m"
                End If
            End If

            If Me.activeUserTolTable.CheckState = CheckState.Checked Then
                WritePrivateProfileString("General", "userTolTable", txtUserTolTable.Text, prefIniFile)
                prefUserTolTable = txtUserTolTable.Text
            Else
                WritePrivateProfileString("General", "userTolTable", "", prefIniFile)
                prefUserTolTable = ""
            End If

            ' These three options, and the rotate flags below, are stored as lowercase "true" or
            ' "false" in both the INI and the global.
            If Me.optShowRangeError.CheckState = CheckState.Checked Then
                WritePrivateProfileString("General", "showRangeError", "true", prefIniFile)
                prefShowRangeError = "true"
            Else
                WritePrivateProfileString("General", "showRangeError", "false", prefIniFile)
                prefShowRangeError = "false"
            End If

            If Me.optExtTolValues.CheckState = CheckState.Checked Then
                WritePrivateProfileString("General", "extTolValues", "true", prefIniFile)
                prefExtTolValues = "true"
            Else
                WritePrivateProfileString("General", "extTolValues", "false", prefIniFile)
                prefExtTolValues = "false"
            End If

            If Me.optDuplicateFlags.CheckState = CheckState.Checked Then
                WritePrivateProfileString("General", "duplicateFlags", "true", prefIniFile)
                prefDuplicateFlags = "true"
            Else
                WritePrivateProfileString("General", "duplicateFlags", "false", prefIniFile)
                prefDuplicateFlags = "false"
            End If

            ' The three mark types map to control-array indexes 0, 1 and 2 and to the sections
            ' FlagA, FlagB and FlagC. Each field is stored as raw text, with offset as the only
            ' exception.
            WritePrivateProfileString("FlagA", "name", txtLabelName(0).Text, prefIniFile)
            prefFlagA.name = txtLabelName(0).Text
            WritePrivateProfileString("FlagA", "layer", txtLabelLayer(0).Text, prefIniFile)
            prefFlagA.layer = txtLabelLayer(0).Text
            WritePrivateProfileString("FlagA", "blockPrefix", txtLabelBlock(0).Text, prefIniFile)
            prefFlagA.blockPrefix = txtLabelBlock(0).Text
            WritePrivateProfileString("FlagA", "symbol", txtLabelSymbol(0).Text, prefIniFile)
            prefFlagA.symbol = txtLabelSymbol(0).Text
            WritePrivateProfileString("FlagA", "offset", txtLabelOffset(0).Text, prefIniFile)
            ' Only offset is converted: the INI keeps the typed text, while the global holds the
            ' number produced by toDbl.
            prefFlagA.offset = toDbl(txtLabelOffset(0).Text)

            WritePrivateProfileString("FlagA", "oldBlockname", txtLabelOld(0).Text, prefIniFile)
            prefFlagA.oldBlockName = txtLabelOld(0).Text
            WritePrivateProfileString("FlagA", "label", txtLabelLabel(0).Text, prefIniFile)
            prefFlagA.blockLabelName = txtLabelLabel(0).Text

            If Me.optLabelRotate(0).CheckState = CheckState.Checked Then
                WritePrivateProfileString("FlagA", "rotate", "true", prefIniFile)
                prefFlagA.rotate = "true"
            Else
                WritePrivateProfileString("FlagA", "rotate", "false", prefIniFile)
                prefFlagA.rotate = "false"
            End If


            ' Same fields as FlagA, taken from index 1 of each control array.
            WritePrivateProfileString("FlagB", "name", txtLabelName(1).Text, prefIniFile)
            prefFlagB.name = txtLabelName(1).Text
            WritePrivateProfileString("FlagB", "layer", txtLabelLayer(1).Text, prefIniFile)
            prefFlagB.layer = txtLabelLayer(1).Text
            WritePrivateProfileString("FlagB", "blockPrefix", txtLabelBlock(1).Text, prefIniFile)
            prefFlagB.blockPrefix = txtLabelBlock(1).Text
            WritePrivateProfileString("FlagB", "symbol", txtLabelSymbol(1).Text, prefIniFile)
            prefFlagB.symbol = txtLabelSymbol(1).Text
            WritePrivateProfileString("FlagB", "offset", txtLabelOffset(1).Text, prefIniFile)
            prefFlagB.offset = toDbl(txtLabelOffset(1).Text)
            WritePrivateProfileString("FlagB", "oldBlockname", txtLabelOld(1).Text, prefIniFile)
            prefFlagB.oldBlockName = txtLabelOld(1).Text
            WritePrivateProfileString("FlagB", "label", txtLabelLabel(1).Text, prefIniFile)
            prefFlagB.blockLabelName = txtLabelLabel(1).Text

            If Me.optLabelRotate(1).CheckState = CheckState.Checked Then
                WritePrivateProfileString("FlagB", "rotate", "true", prefIniFile)
                prefFlagB.rotate = "true"
            Else
                WritePrivateProfileString("FlagB", "rotate", "false", prefIniFile)
                prefFlagB.rotate = "false"
            End If

            ' Same fields again, taken from index 2 of each control array.
            WritePrivateProfileString("FlagC", "name", txtLabelName(2).Text, prefIniFile)
            prefFlagC.name = txtLabelName(2).Text
            WritePrivateProfileString("FlagC", "layer", txtLabelLayer(2).Text, prefIniFile)
            prefFlagC.layer = txtLabelLayer(2).Text
            WritePrivateProfileString("FlagC", "blockPrefix", txtLabelBlock(2).Text, prefIniFile)
            prefFlagC.blockPrefix = txtLabelBlock(2).Text
            WritePrivateProfileString("FlagC", "symbol", txtLabelSymbol(2).Text, prefIniFile)
            prefFlagC.symbol = txtLabelSymbol(2).Text
            WritePrivateProfileString("FlagC", "offset", txtLabelOffset(2).Text, prefIniFile)
            prefFlagC.offset = toDbl(txtLabelOffset(2).Text)
            WritePrivateProfileString("FlagC", "oldBlockname", txtLabelOld(2).Text, prefIniFile)
            prefFlagC.oldBlockName = txtLabelOld(2).Text
            WritePrivateProfileString("FlagC", "label", txtLabelLabel(2).Text, prefIniFile)
            prefFlagC.blockLabelName = txtLabelLabel(2).Text

            If Me.optLabelRotate(2).CheckState = CheckState.Checked Then
                WritePrivateProfileString("FlagC", "rotate", "true", prefIniFile)
                prefFlagC.rotate = "true"
            Else
                WritePrivateProfileString("FlagC", "rotate", "false", prefIniFile)
                prefFlagC.rotate = "false"
            End If


            ' Hide keeps the form instance and its control values alive, so a later show starts
            ' from what was entered. This line runs only if no step above threw.
            Me.Hide()

        Catch err As Exception
            ' The inner exception's message is preferred when present, because it usually carries
            ' the underlying cause of a wrapped error.
            If err.InnerException IsNot Nothing Then
                str = "Fehler in  btnOk " + err.InnerException.Message
            Else
                str = "Fehler in  btnOk " + err.Message
            End If
            trcMsg(str)
        End Try

    End Sub

    ''' <summary>
    ''' Only the value 1 maps to "true". Every other integer, including 0, -1 and 2, gives "false".
    ''' </summary>
    Private Function intToBool(ByRef [value] As Integer) As String

        If [value] = 1 Then
            intToBool = "true"
        Else
            intToBool = "false"
        End If
    End Function
    ''' <summary>
    ''' True maps to 1 and False to 0, the inverse of intToBool for those two values.
    ''' </summary>
    Private Function boolToInt(ByRef [value] As Boolean) As Integer
        If [value] Then
            boolToInt = 1
        Else
            boolToInt = 0
        End If
    End Function

    ''' <summary>
    ''' The order matters here. Combo items are added before the current globals select an index,
    ''' and setLabelText runs last, overwriting some texts set earlier (cmb_lang.Text, for one). The
    ''' indexes chosen here, Demo, Serial and Floating as 0 to 2 and Mass and Funktion as 0 and 1,
    ''' are the ones btnOk_Click maps back to INI values.
    ''' </summary>
    Private Sub frmPrefs_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim secMode() As String = {prefstrLicMode_Demo, prefstrLicMode_Serial, prefstrLicMode_Floating}
        Dim myTabs As TabControl.TabPageCollection = Me.TabControl1.TabPages

        'frmPrefsLabels'
        Me.General_Setting_Flags.Text = lstrTabGeneral
        ' The tab control must hold at least four pages, since index 3 is renamed.
        myTabs.Item(0).Text = lstrTabGeneral
        myTabs.Item(3).Text = lstrfrmFlagList & " " & lstrfrmPrefs

        ' The language items are added only after this text is set, and setLabelText later
        ' replaces it with a caption.
        cmb_lang.Text = getString("Language", "Language", "German", prefIniFile)
        cmb_lang.Items.Add("German")
        cmb_lang.Items.Add("English")

        Me.chkbx_Warning.Text = My.Resources.Warning_check_box

        ' prefWarnings holds a string; with Option Strict Off it is converted to Boolean for this
        ' test.
        If prefWarnings Then
            chkbx_Warning.Checked = True
        Else
            chkbx_Warning.Checked = False
        End If


        ' Sets the initial enabled state of both table boxes with the same rule the CheckedChanged
        ' handlers apply later.
        If Me.activeTolTable.Checked = True Then
            txtTolTable.Enabled = True
        Else
            txtTolTable.Enabled = False
        End If

        If Me.activeUserTolTable.Checked = True Then
            txtUserTolTable.Enabled = True
        Else
            txtUserTolTable.Enabled = False
        End If

        If Me.txtSecurityMode.Text = prefstrLicMode_Floating Then
            txtLicenceCode.Enabled = False
        Else
            txtLicenceCode.Enabled = True
        End If

        ' The array order fixes the indexes: Demo is 0, Serial is 1, Floating is 2.
        txtSecurityMode.Items.AddRange((secMode))

        txtDefLabel.Items.Add(prefstrLabelType_Mass)
        txtDefLabel.Items.Add(prefstrLabelType_Funktion)

        ' Setting SelectedIndex raises SelectedIndexChanged, which recomputes whether the licence
        ' code box is enabled for the chosen mode. If prefLicenceType matches none of the three,
        ' nothing is selected and btnOk_Click writes no licence type.
        If prefLicenceType = prefstrLicMode_Demo Then
            txtSecurityMode.SelectedIndex = 0
        ElseIf prefLicenceType = prefstrLicMode_Serial Then
            txtSecurityMode.SelectedIndex = 1
        ElseIf prefLicenceType = prefstrLicMode_Floating Then
            txtSecurityMode.SelectedIndex = 2
        End If

        ' An unknown default type leaves txtDefLabel unselected, so btnOk_Click keeps the stored
        ' default.
        If prefDefaultType = prefstrLabelType_Mass Then
            txtDefLabel.SelectedIndex = 0
        ElseIf prefDefaultType = prefstrLabelType_Funktion Then
            txtDefLabel.SelectedIndex = 1
        End If

        'QDAS'
        ' The boxes show the property names kept in the INI; after btnOk the qdas_ globals hold the values.
        Me.txtTeilebzg.Text = getString("QDAS", "Teilebzg", "", prefIniFile)
        Me.txtTeilenr.Text = getString("QDAS", "Teilenr", "", prefIniFile)
        Me.txtTeileAenderungstand.Text = getString("QDAS", "TeileAenderungstand", "", prefIniFile)
        Me.txtZeichnungsnr.Text = getString("QDAS", "Zeichnungsnr", "", prefIniFile)
        Me.txtZeichnungsaend.Text = getString("QDAS", "Zeichnungsaend", "", prefIniFile)
        Me.txtBemerkung.Text = getString("QDAS", "Bemerkung", "", prefIniFile)


        ' setLabelText is the only place that fills the DPI, offset, row, end-page and template
        ' boxes from their globals, so it must run before the form is shown.
        Call setLabelText()
    End Sub

    ''' <summary>
    ''' Each toggle overwrites whatever the user typed in the EMP and LFG template boxes. The event
    ''' also fires when the check state is set in code.
    ''' </summary>
    Private Sub optExtTolValues_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optExtTolValues.CheckStateChanged

        If Me.optExtTolValues.CheckState = CheckState.Checked Then
            Me.txtEMPBDot.Text = "empb_2.dot"
            Me.txtLFGDot.Text = "lfg_2.dot"
        Else
            Me.txtEMPBDot.Text = "empb.dot"
            Me.txtLFGDot.Text = "lfg.dot"
        End If

    End Sub
    ''' <summary>
    ''' Besides captions from the lstr globals and resources, this copies several globals into
    ''' editable boxes. Calling it again would discard unsaved edits in those boxes.
    ''' </summary>
    Private Sub setLabelText()
        'render the label according to the preferences'
        Me.Text = lstrfrmPrefs
        Me.frEinstellungen.Text = lstrLBReport_Settings

        Me.btnCancel.Text = lstrLBButtn_Cancel

        Me.lbl_Lang.Text = lstrLBLang
        ' Replaces the language text read from the INI in frmPrefs_Load, leaving the combo with no
        ' selected item.
        Me.cmb_lang.Text = lstrLBLang_Combo


        Me.lbl_TiffDPI.Text = lstrLBTiff_DPI
        Me.txt_DPI.Text = prefDPI
        ' Label9 and Label7 are control arrays. Indexes 4, 6 and 8 and 0 to 2 must exist.
        Me.Label9(4).Text = lstrLBAlt
        Me.Label9(6).Text = lstrLBAlt
        Me.Label9(8).Text = lstrLBAlt

        Me.Label7(0).Text = lstrLBRotate
        Me.Label7(1).Text = lstrLBRotate
        Me.Label7(2).Text = lstrLBRotate

        Me.btn_dir.Text = lstrSearch_Dir

        ' Frames 0 to 2 match FlagA, FlagB and FlagC, as btnOk_Click indexes them.
        Me.Frame5(0).Text = lstrMarkentyp_1
        Me.Frame5(1).Text = lstrMarkentyp_2
        Me.Frame5(2).Text = lstrMarkentyp_3

        Me.lblDefLabel.Text = lstrLBPrefsDefLabel
        Me.lblIdentProp.Text = lstrLBPrefsIdentProp
        Me.lblLicenceCode.Text = lstrLBPrefsLicenceCode
        Me.lblLogFileName.Text = lstrLBPrefsLogFileName
        Me.lblNamedTable.Text = lstrLBPrefsNamedTable
        Me.lblSecurityMode.Text = lstrLBPrefsSecurityMode

        Me.lblBenutzerTabelle.Text = lstrLBPrefsBenutzerTabelle
        Me.lblBerichtsformat.Text = lstrLBPrefsBerichtsformat
        Me.lblDoppelteMarken.Text = lstrLBPrefsDoppelteMarken
        Me.lblEMP.Text = lstrLBPrefsEMP
        Me.lblExceklOff.Text = lstrLBPrefsExcelOff
        Me.lblFunktion.Text = lstrLBPrefsFunktion
        Me.lblPropForVers.Text = lstrLBPrefsPropForVers
        Me.lblSepSpalte.Text = lstrLBPrefsSepSpalte
        Me.lblTolAussBereich.Text = lstrLBPrefsAussBereich
        Me.lblToleranztabelle.Text = lstrLBPrefsToleranztabelle
        Me.lblVorlage.Text = lstrLBPrefsVorlage
        Me.lblVorlageExcel.Text = lstrLBPrefsVorlageExcel
        Me.lblZeilenFuerTabelle.Text = lstrLBPrefsZeilenFuerTabelle
        Me.lblDataDir.Text = lstrLBPrefsVorlagenOrdner

        Me.frAbmassliste.Text = lstrFRPrefsAbmassliste
        Me.frAllgemeintol.Text = lstrFRPrefsAllgemeintol
        ' frEinstellungen was already captioned at the top; this later assignment is the one that
        ' remains.
        Me.frEinstellungen.Text = lstrFRPrefsEinstellungen
        Me.frExcelAufZeichnung.Text = lstrFRPrefsExcelAufZeichnung
        Me.frLizenz.Text = lstrFRPrefsLizenz
        Me.frVerschiedenes.Text = lstrFRPrefsVerschiedenes

        'Excel Tab'
        frExcel_cover.Text = My.Resources.FormPref_ExcelGroup_lbl

        frExcel_no_cover.Text = My.Resources.FormPref_Excel_no_Cover_Group_lbl
        ' The offsets are shown in the same x/y order in which btnOk_Click saves them as
        ' Distance_1 and Distance_2.
        txt_xOFF.Text = x_Offset
        txt_yOff.Text = y_offset
        txtexcel_row.Text = prefExcel_Row
        txt_endpages.Text = prefExcel_endpages

        txtExcel_Cover.Text = prefExcelCoverSheetXlt
        txtExcel_no_Cover.Text = prefExcelSheetXlt

        'Tab Misc Settings'

        grBx_misc.Text = lstrFRPrefsVerschiedenes

        'QDAS'

        lbl_Teilebzg.Text = My.Resources.QDAS_lbl_Teilebz
        lbl_TeileNr.Text = My.Resources.QDAS_lbl_TeileNr
        lbl_Aend_part.Text = My.Resources.QDAS_lbl_Aend_stand
        lbl_Zeichnr.Text = My.Resources.QDAS_lbl_Zeichnr
        lbl_Zeichnungsaend.Text = My.Resources.QDAS_lbl_Zeichnungsaend
        lbl_Bemerkung.Text = My.Resources.QDAS_lbl_Bemerkung


        ' These two captions are fixed strings rather than resources. Any prefLang other than
        ' "German" gets the English text.
        If prefLang = "German" Then
            lbl_row_offset.Text = "Zeilenabstand"
        Else
            lbl_row_offset.Text = "Row offset"
        End If

        If prefLang = "German" Then
            lbl_endpages.Text = "Anzahl der Abschlußblätter"
        Else
            lbl_endpages.Text = "Number of final pages"
        End If


        lbl_cover_sheet.Text = lstrExcelSheetReport
        lbl_desc_qdas.Text = My.Resources.QDAS_Field_Desc
    End Sub

    ''' <summary>
    ''' Keeps the tolerance table path editable only while its table is active, the same rule used
    ''' at load.
    ''' </summary>
    Private Sub activeTolTable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles activeTolTable.CheckedChanged

        If activeTolTable.Checked = True Then
            txtTolTable.Enabled = True
        Else
            txtTolTable.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same rule for the user tolerance table path.
    ''' </summary>
    Private Sub activeUserTolTable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles activeUserTolTable.CheckedChanged
        If activeUserTolTable.Checked = True Then
            txtUserTolTable.Enabled = True
        Else
            txtUserTolTable.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' This compares against the literal "Floating", while the load path compares against
    ''' prefstrLicMode_Floating. A floating licence disables entry of a licence code.
    ''' </summary>
    Private Sub txtSecurityMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSecurityMode.SelectedIndexChanged
        If Me.txtSecurityMode.Text = "Floating" Then
            txtLicenceCode.Enabled = False
        Else
            txtLicenceCode.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The mouse position is converted to the combo's client coordinates before the tooltip is
    ''' placed.
    ''' </summary>
    Private Sub txtSecurityMode_onHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSecurityMode.MouseHover
        Tooltip_Text(My.Resources.FormPrefSecurity, txtSecurityMode, txtSecurityMode.PointToClient(Control.MousePosition))
    End Sub


End Class
