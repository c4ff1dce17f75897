' Collects report options for the active drawing on a property manager page and writes dimension
' reports from a shared value table. show restores the saved choices and builds the page through
' initPage on first use. OnCheckboxCheck keeps the output choices consistent and refills the
' template combobox. OnClose copies the control states into fields and pref globals and writes
' them to the ini file. AfterClose must follow OnClose: it reads those fields, gets the table from
' createReportData and passes it to the Word, text-file and Excel writers. The Excel writers share
' aPropPos, noOfPropPos and the prefExcelPos offsets, which each template scan refills before
' setExcelProp reads them.
Option Strict Off
Option Explicit On


Imports TORDATOR.modReport
Imports TORDATOR.modCytanex
Imports TORDATOR.modDimSort
Imports Microsoft.VisualBasic.Compatibility

Imports Microsoft.Office.Interop


Partial Public Class PMHReport
    Implements SWPublished.PropertyManagerPage2Handler2


    '---------------------------------------
    ' PMP-Definitionen
    '---------------------------------------
    Dim propMan As LanroLio.PropertyManagerPage2
    ''' <summary>
    ''' Inside the report writers a parameter with the same name hides this field, so they work on
    ''' the document passed to them.
    ''' </summary>
    Public oDoc As LanroLio.DrawingDoc

    ''' <summary>
    ''' Group boxes created in initPage. group_Renamed holds the label, the two report-type options
    ''' and the template combobox.
    ''' </summary>
    Dim group_Renamed As LanroLio.PropertyManagerPageGroup
    Dim group_Word As LanroLio.PropertyManagerPageGroup
    Dim group_Excel As LanroLio.PropertyManagerPageGroup
    Dim group_ascii As LanroLio.PropertyManagerPageGroup
    Dim groupGenTol As LanroLio.PropertyManagerPageGroup
    ''' <summary>
    ''' The numbers passed to AddControl in initPage become the Id that OnCheckboxCheck receives:
    ''' pictures 1, general tolerance calculation 5, plain Excel 6, embedded Excel 7, Word 8, Excel
    ''' with cover 10, Excel without cover 11, text file 12, tolerance calculation 13 and text file
    ''' only 14.
    ''' </summary>
    Dim calcTol As LanroLio.PropertyManagerPageCheckbox
    Dim calcGenTol As LanroLio.PropertyManagerPageCheckbox
    Dim repType As LanroLio.PropertyManagerPageOption
    Dim lblreptype As LanroLio.PropertyManagerPageLabel
    Dim repType_2 As LanroLio.PropertyManagerPageOption
    Dim repTemplate As LanroLio.PropertyManagerPageCombobox
    Dim genTol As LanroLio.PropertyManagerPageLabel
    Dim excel As LanroLio.PropertyManagerPageCheckbox
    Dim excel_no_cover As LanroLio.PropertyManagerPageCheckbox
    Dim excelOle As LanroLio.PropertyManagerPageCheckbox
    Dim excelSheets As LanroLio.PropertyManagerPageCheckbox
    Dim useWord As LanroLio.PropertyManagerPageCheckbox
    Dim useAscii As LanroLio.PropertyManagerPageCheckbox
    Dim create_ascii_only As LanroLio.PropertyManagerPageCheckbox
    '--------------------------------------------------
    ' Im Dialog angezeigter Status der Checkbox
    '--------------------------------------------------
    Dim nReason As Short
    ''' <summary>
    ''' OnClose copies these from the controls so that AfterClose and the writers can read them
    ''' after the page has closed. When OnClose returns early, they keep the values from the
    ''' previous close.
    ''' </summary>
    Dim bCalcGenTol As Boolean
    Dim bExcel As Boolean
    Dim bExcel_no_cover As Boolean
    Dim bExcelOle As Boolean
    Dim bExcelSheets As Boolean
    Dim bCalcTol As Boolean
    ''' <summary>
    ''' Caption of whichever report-type option was checked at close. It is passed to
    ''' createReportData as the report type.
    ''' </summary>
    Dim sRepType As String
    ''' <summary>
    ''' Text of the combobox item selected at close. createExcelReport looks in prefDataDir for a
    ''' template with this text plus ".xlt" and falls back to prefExcelXlt.
    ''' </summary>
    Dim sTemplate As String
    Dim genTolDIN As String
    ''' <summary>
    ''' When set, AfterClose skips every Word and Excel writer, so only the text-file branch can
    ''' produce output.
    ''' </summary>
    Dim create_ascii_bool As Boolean

    ''' <summary>
    ''' Cell positions and texts of the $PRP: and $PRPSHEET: markers found by the latest template
    ''' scan. noOfPropPos counts the used slots. The array has 41 slots (0 to 40), and each scan
    ''' resets the count to 0 before filling from the start.
    ''' </summary>
    Dim aPropPos(40) As modTools.tPropPos
    Dim noOfPropPos As Short

    '--------------------------------------------------
    ' Definitionen von Spaltenbreiten und Zellenhöhen
    '--------------------------------------------------
    Const cWdLine As Short = 5
    Const cWdCell As Short = 12

    Dim sArtNr As String
    Dim sArtBez As String
    ''' <summary>
    ''' Set by AfterClose from the active document when pictures are requested. The Excel writers
    ''' that load a model declare their own local of the same name.
    ''' </summary>
    Dim swModel As LanroLio.ModelDoc2

    Dim sPathName As String

    ' Errors and Warnings
    Dim nErrors As Integer
    Dim nWarnings As Integer

    Dim bret As Boolean
    Dim strOldFile As String
    Dim vSheetProps As Object

    Dim Counter As Short
    Dim WordShape As Microsoft.Office.Interop.Word.Shape
    Dim WordInlineShape As Microsoft.Office.Interop.Word.InlineShape
    Dim Page_Width As Double
    Dim Page_Height As Double

    Dim add_Picture As LanroLio.PropertyManagerPageCheckbox
    ''' <summary>
    ''' Decided in OnClose when the page is closed with OK. It is false when no Word or Excel output
    ''' was chosen and text-file-only is off; AfterClose then shows the page again instead of
    ''' writing anything.
    ''' </summary>
    Dim create_report As Boolean

    '===============================================================
    ' show
    '===============================================================

    Sub show()

        ' gen_tol_check runs first. When it fails, show returns before the page is built or shown.
        Dim bGenTolOk As Boolean
        Const cSubName As String = "show"

50:     trcMsg("PMHReport." & cSubName & "() begin")
55:     bGenTolOk = gen_tol_check()
56:     If bGenTolOk = False Then
57:         Exit Sub
        End If

        ' initPage runs only while propMan is Nothing. Later calls reuse the same page and
        ' controls and only reset their states and the template list.
        Try
60:         If propMan Is Nothing Then initPage()

65:         repType.Checked = prefDefRepType

70:         If Not repType.Checked Then
75:             repType_2.Checked = True
            Else
80:             repType_2.Checked = False
            End If

85:         calcTol.Checked = prefDefUseTol
90:         calcGenTol.Checked = prefDefUseGenTol
95:         useWord.Checked = prefDefUseWord
            ' These states come from the pref globals that OnClose stores at each non-cancel
            ' close, so the page reopens with the previous choices.
            excelOle.Checked = prefDefUseExcelOLE
            excelSheets.Checked = prefdefUseExcel_cover
            excel_no_cover.Checked = prefdefUseExcel_no_cover
            useAscii.Checked = prefUsedAscii_only
            create_ascii_only.Checked = prefUsedAscii_only

105:        repTemplate.Clear()
            ' The template list follows the saved output: Word lists the .dot templates through
            ' Add_Items. The Excel branches below run after this one and uncheck Word and
            ' pictures, so a saved cover or no-cover Excel choice wins over a saved Word choice.
            If useWord.Checked = True Then
                Add_Items()
110:            repTemplate.CurrentSelection = prefUsedReport
                ' Pictures are restored together with Word only. With Word off, the box keeps
                ' whatever state it already had.
                If prefUsedPicture = True Then
115:                add_Picture.Checked = True
                Else
120:                add_Picture.Checked = False
                End If
            End If

            If excelSheets.Checked = True Then
                repTemplate.AddItems(prefExcelCoverSheetXlt)
                ' prefUsedReport is the position OnClose saved from CurrentSelection, not a name.
                ' It selects by index in the list just filled.
                repTemplate.CurrentSelection = prefUsedReport

                useWord.Checked = False
                add_Picture.Checked = False

            Else
                If excel_no_cover.Checked = True Then
                    repTemplate.AddItems(prefExcelSheetXlt)
                    repTemplate.CurrentSelection = prefUsedReport

                    useWord.Checked = False
                    add_Picture.Checked = False


                Else
                    ' Embedded Excel lists, through Add_Items_excel, the .xlt files in prefDataDir
                    ' other than the cover template.
                    If excelOle.Checked = True Then
                        Add_Items_excel()
                        repTemplate.CurrentSelection = prefUsedReport
                    End If
                End If
            End If

            ' The drawing's TORDATOR_GenTol custom property sets the general tolerance shown. If it
            ' is empty or missing, "DIN ISO 2768-1 f" is used. OnClose copies this caption into
            ' genTolDIN for createReportData.
            If theApp.ActiveDoc.GetCustomInfoValue("", "TORDATOR_GenTol") <> "" Then
                genTol.Caption = theApp.ActiveDoc.GetCustomInfoValue("", "TORDATOR_GenTol")
            Else
                genTol.Caption = "DIN ISO 2768-1 f"
            End If

125:        trcMsg("propMan.show() ...")
            ' Showing the page ends this call. The rest of the flow happens in the handler
            ' callbacks: OnCheckboxCheck while the page is open, then OnClose and AfterClose.
            propMan.Show()

135:        trcMsg("PMHReport." & cSubName & "() end")
        Catch e As Exception
            ' A failure before propMan.Show is reported through errMsg, and the page stays hidden.
            errMsg(Err, "PMHReport", cSubName)
140:        trcMsg("PMHReport." & cSubName & "() end")
        End Try

    End Sub

    ''' <summary>
    ''' Builds the page once and passes Me as handler, so the host calls this instance's Implements
    ''' methods. The groups and controls it creates are kept in the fields used by show,
    ''' OnCheckboxCheck and OnClose.
    ''' </summary>
    Sub initPage()
        '------------------
        ' initPage
        '------------------
        Dim iRetVal As Integer
        Dim Files As Scripting.Files

        Const cSubName As String = "initPage"

        trcMsg(cSubName & "() begin")
        ' On any failure, execution jumps to errorHandler, which logs and returns. Controls not
        ' created by then stay Nothing.
        On Error GoTo errorHandler

        '--------------------------------------------
        ' Linke Spalte 
        '--------------------------------------------
        propMan = theApp.CreatePropertyManagerPage(lstrReport,
            SwConst.swPropertyManagerPageOptions_e.swPropertyManagerOptions_OkayButton Or
            SwConst.swPropertyManagerPageOptions_e.swPropertyManagerOptions_CancelButton Or
            SwConst.swPropertyManagerPageOptions_e.swPropertyManagerOptions_CloseDialogButton, Me, iRetVal)

        ' The report-type group. The group boxes are created with the Expanded and Visible
        ' options, so the page opens with every section shown.
        group_Renamed = propMan.AddGroupBox(0, lstrReportType,
            SwConst.swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded Or SwConst.swAddGroupBoxOptions_e.swGroupBoxOptions_Visible)
        lblreptype = group_Renamed.AddControl(2, SwConst.swControlType_e.swControlType_Label, lstrReportType, SwConst.swControlAlign_e.swControlAlign_LeftEdge,
            SwConst.swAddControlOptions_e.swControlOptions_Visible Or SwConst.swAddControlOptions_e.swControlOptions_Enabled, "")

        ' Both options get the same caption at creation, and the end of initPage replaces them
        ' with lstrEMPB and lstrLFG. OnClose stores the caption of the checked one in sRepType,
        ' which goes to createReportData.
        repType = group_Renamed.AddControl(2, SwConst.swControlType_e.swControlType_Option, lstrReportType, SwConst.swControlAlign_e.swControlAlign_LeftEdge,
            SwConst.swAddControlOptions_e.swControlOptions_Visible Or SwConst.swAddControlOptions_e.swControlOptions_Enabled, lstrhint_reporttype)
        repType_2 = group_Renamed.AddControl(2, SwConst.swControlType_e.swControlType_Option, lstrReportType, SwConst.swControlAlign_e.swControlAlign_LeftEdge,
            SwConst.swAddControlOptions_e.swControlOptions_Visible Or SwConst.swAddControlOptions_e.swControlOptions_Enabled, lstrhint_reporttype_2)

        'Selection of Word/Excel report

        repTemplate = group_Renamed.AddControl(9, SwConst.swControlType_e.swControlType_Combobox, lstrTemplate, SwConst.swControlAlign_e.swControlAlign_LeftEdge,
            SwConst.swAddControlOptions_e.swControlOptions_Visible Or SwConst.swAddControlOptions_e.swControlOptions_Enabled, lstrhint_reportTemplate)

        ' The four Excel output checkboxes. In OnCheckboxCheck, a click on any of them unchecks
        ' the other three, Word and pictures.
        group_Excel = propMan.AddGroupBox(0, "Excel",
            SwConst.swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded Or SwConst.swAddGroupBoxOptions_e.swGroupBoxOptions_Visible)

        excel = group_Excel.AddControl(6, SwConst.swControlType_e.swControlType_Checkbox, lstrExp_Dim_Excel, SwConst.swControlAlign_e.swControlAlign_LeftEdge,
            SwConst.swAddControlOptions_e.swControlOptions_Visible Or SwConst.swAddControlOptions_e.swControlOptions_Enabled, lstrhint_excel)
        excelSheets = group_Excel.AddControl(10, SwConst.swControlType_e.swControlType_Checkbox, lstrExcelSheetReport, SwConst.swControlAlign_e.swControlAlign_LeftEdge,
            SwConst.swAddControlOptions_e.swControlOptions_Visible Or SwConst.swAddControlOptions_e.swControlOptions_Enabled, lstrhint_excelsheets)
        excelOle = group_Excel.AddControl(7, SwConst.swControlType_e.swControlType_Checkbox, lstrExcel_in_Sheet, SwConst.swControlAlign_e.swControlAlign_LeftEdge,
            SwConst.swAddControlOptions_e.swControlOptions_Visible Or SwConst.swAddControlOptions_e.swControlOptions_Enabled, lstrhint_excelondrawing)
        excel_no_cover = group_Excel.AddControl(11, SwConst.swControlType_e.swControlType_Checkbox, lstrExcelSheetReport_no_cover, SwConst.swControlAlign_e.swControlAlign_LeftEdge,
            SwConst.swAddControlOptions_e.swControlOptions_Visible Or SwConst.swAddControlOptions_e.swControlOptions_Enabled, lstrhint_excel_no_cover)


        ' Word

        group_Word = propMan.AddGroupBox(10, "Word",
            SwConst.swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded Or SwConst.swAddGroupBoxOptions_e.swGroupBoxOptions_Visible)

        ' Word output and the option to append pictures. Clicking the pictures box turns Word on
        ' in OnCheckboxCheck.
        useWord = group_Word.AddControl(8, SwConst.swControlType_e.swControlType_Checkbox, lstrCreate_Word_File, SwConst.swControlAlign_e.swControlAlign_LeftEdge,
            SwConst.swAddControlOptions_e.swControlOptions_Visible Or SwConst.swAddControlOptions_e.swControlOptions_Enabled, lstrhint_wordreport)

        add_Picture = group_Word.AddControl(1, SwConst.swControlType_e.swControlType_Checkbox, lstrAppend_Pictures, SwConst.swControlAlign_e.swControlAlign_LeftEdge,
            SwConst.swAddControlOptions_e.swControlOptions_Visible Or SwConst.swAddControlOptions_e.swControlOptions_Enabled, lstrhint_addpicture)


        ' General Tolerance
        groupGenTol = propMan.AddGroupBox(3, lstrGeneral_Tolerance,
            SwConst.swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded Or SwConst.swAddGroupBoxOptions_e.swGroupBoxOptions_Visible)

        ' show sets this label's caption from the drawing's custom property, and OnClose passes
        ' the caption on as genTolDIN.
        genTol = groupGenTol.AddControl(4, SwConst.swControlType_e.swControlType_Label, lstrGeneral_Tolerance, SwConst.swControlAlign_e.swControlAlign_LeftEdge,
            SwConst.swAddControlOptions_e.swControlOptions_Visible Or SwConst.swAddControlOptions_e.swControlOptions_Enabled, lstrhint_generaltolerance)
        calcGenTol = groupGenTol.AddControl(5, SwConst.swControlType_e.swControlType_Checkbox, lstrCalcGenTol, SwConst.swControlAlign_e.swControlAlign_LeftEdge,
            SwConst.swAddControlOptions_e.swControlOptions_Visible Or SwConst.swAddControlOptions_e.swControlOptions_Enabled, lstrhint_generaltolerance_calc)

        calcTol = groupGenTol.AddControl(13, SwConst.swControlType_e.swControlType_Checkbox, lstrCalcTol, SwConst.swControlAlign_e.swControlAlign_LeftEdge,
            SwConst.swAddControlOptions_e.swControlOptions_Visible Or SwConst.swAddControlOptions_e.swControlOptions_Enabled, lstrhint_tolerances)

        'qdas

        group_ascii = propMan.AddGroupBox(10, "Q-DAS",
            SwConst.swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded Or SwConst.swAddGroupBoxOptions_e.swGroupBoxOptions_Visible)

        ' useAscii (Id 12) adds the text file to the outputs, and checking it opens frmQDAS.
        ' create_ascii_only (Id 14) makes the text file the only output by clearing the Word and
        ' Excel boxes. The first caption is replaced right after creation.
        useAscii = group_ascii.AddControl(12, SwConst.swControlType_e.swControlType_Checkbox, lstrCreate_Word_File, SwConst.swControlAlign_e.swControlAlign_LeftEdge,
            SwConst.swAddControlOptions_e.swControlOptions_Visible Or SwConst.swAddControlOptions_e.swControlOptions_Enabled, "Q-DAS")

        create_ascii_only = group_ascii.AddControl(14, SwConst.swControlType_e.swControlType_Checkbox, My.Resources.QDAS_export, SwConst.swControlAlign_e.swControlAlign_LeftEdge,
            SwConst.swAddControlOptions_e.swControlOptions_Visible Or SwConst.swAddControlOptions_e.swControlOptions_Enabled, My.Resources.QDAS_export)

        useAscii.Caption = "Q-DAS"


        ' caption rename 

        repType.Caption = lstrEMPB
        repType_2.Caption = lstrLFG

        group_ascii.Visible = True

        Files = theFileSys.GetFolder(prefDataDir).Files

        If prefLang = "German" Then
            repTemplate.AddItems("Bitte wählen Sie eine Berichtsart aus. Wenn Sie eine Q-DAS Datei erstellen, muss trotzdem eine Berichtsart ausgewählt sein.")
        Else
            repTemplate.AddItems("Please choose a type of report even you want to create a Q-DAS file")
        End If

        trcMsg(cSubName & "() end")
        Exit Sub

errorHandler:   '****************************************

        errMsg(Err, "PMHReport", cSubName)
        trcMsg(cSubName & "() end")

    End Sub

    ''' <summary>
    ''' Runs after the page closes and does the report work from the fields OnClose filled. It
    ''' returns on Cancel or when the drawing has no flags, and shows the page again when no output
    ''' was chosen. Otherwise it checks that Word and Excel can be started, builds the value table
    ''' and calls the chosen writers in a fixed order. On an exception it traces the error, makes
    ''' any still-referenced Office instance visible and shows the message.
    ''' </summary>
    Sub AfterClose() Implements SWPublished.PropertyManagerPage2Handler2.AfterClose
        Const cSubName As String = "PropertyManagerPage2Handler2_AfterClose"

        Dim objWord As Object
        Dim objExcel As Object
        Dim isOldWord As Boolean
        Dim bWarnings As Boolean
        Dim sWarnings As String

        ' Column use as read by the writers: 0 property text, 1 position, 2 dimension text, 3
        ' tolerance, 4 and 5 the calculated lower and upper values, 6 and 7 the lower and upper
        ' deviations, 8 nominal, 9 and 10 the sector inputs, 12 the name used in bitmap file
        ' names. Rows run from 1 to nextflagid - 1.
        Dim valueTable(,) As String


        Try

            trcMsg(cSubName)

            ' OnClose stores the Cancel reason before it reads any control, so none of the fields below
            ' would be current.
            If nReason = SwConst.swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Cancel Then
                trcMsg("AfterClose() exit")
                Exit Sub
            End If

            Dim swDoc As LanroLio.ModelDoc2
            Dim noflags As Short

            swDoc = theApp.ActiveDoc
            ' GetNextFlagID returns one past the last flag number, as the writers' loops from 1 to
            ' nextflagid - 1 show, so 1 means the drawing has no flags. OnClose has already shown
            ' the message for this case; here the page is closed and no report is made.
            noflags = GetNextFlagID(swDoc)

            If noflags = 1 Then
                propMan.Close(True)
                trcMsg("AfterClose() exit")
                Exit Sub
            End If

            trcMsg("anReport() begin")

            Dim i As Short

            bWarnings = False

            sWarnings = ""
            ' Both forms are created up front. frmMessage carries the progress display into
            ' createReportData and the writers.
            Dim fSheets As New frm_Sheets
            Dim frmMessage As New frmMessage
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()


            ' create_report is false when OnClose found no output chosen. The page is shown again
            ' and nothing is written.
            If Not create_report Then
                propMan.Show()
                Exit Sub
            End If

            i = 1

            swDoc = theApp.ActiveDoc
            noflags = GetNextFlagID(swDoc)

            bWarnings = False
            Dim wdVersion As String

            ' This value is kept when Word is not used, so isOldWord stays False in that case.
            wdVersion = "11.0"

            ' With pictures on, the sheet names are read while Value_Report_Tiffs is 0. A drawing
            ' whose name array has an upper bound of 1 or more (two sheets or more) opens
            ' frm_Sheets and ends this call without a report.
            If prefPicture = True Then     'bmp
                swModel = theApp.ActiveDoc
                swDraw = CType(swModel, LanroLio.DrawingDoc)
                swSheet = swDraw.GetCurrentSheet
                If Value_Report_Tiffs = 0 Then vSheetNames = swDraw.GetSheetNames

                If UBound(vSheetNames) >= 1 And Value_Report_Tiffs = 0 Then
                    fSheets.Show()
                    Exit Sub

                End If
            End If


            If prefDefUseWord Then

                frmMessage.Label1.Text = "Load Word"
                trcMsg("Set theWord = CreateObject('Word.Application')...")
                ' Word is started only to read its version and is quit at once. isOldWord is true
                ' when the version starts with "8" or "9": "9.0" gives True and "16.0" gives
                ' False. The value goes to createReportData.
                objWord = CreateObject("Word.Application")
                trcMsg("Set theWord = CreateObject('Word.Application')")

                If objWord Is Nothing Then
                    MsgBox(lstrMBWordKonnteNichtGestartetWerden)
                    errMsg(Err, "PMHReport", "PropertyManagerPage2Handler2_OnClose: Word konnte nicht erzeugt werden.")
                    Exit Sub
                End If

                wdVersion = objWord.Version
                objWord.Quit()
                trcMsg("theWord.Quit")
                objWord = Nothing

                If Left(wdVersion, 1) = "8" Or Left(wdVersion, 1) = "9" Then
                    isOldWord = True
                Else
                    isOldWord = False
                End If
            End If

            ' Only the plain and embedded Excel options are probed here. Excel is started and quit
            ' again; if it cannot be created, a message is shown and the call ends before any data
            ' is collected.
            If bExcel Or bExcelOle Then
                frmMessage.Label1.Text = "Load Excel"
                objExcel = CreateObject("Excel.Application")

                trcMsg("Set theExcel = CreateObject('Excel.Application')")

                If objExcel Is Nothing Then
                    MsgBox(lstrMBExcelKonnteNichtGestartetWerden)
                    errMsg(Err, "PMHReport", "PropertyManagerPage2Handler2_OnClose: Excel konnte nicht erzeugt werden.")
                    Exit Sub
                End If

                objExcel.Quit()

                objExcel = Nothing

            End If

            '*********************************
            ' Parameter aufsammeln
            '*********************************

            frmMessage.Label1.Text = lstrBerichtwirderzeugt

            ' The table is built once. Each writer below receives this same table together with
            ' the same warning flag and text.
            valueTable = createReportData(swDoc, sRepType, bWarnings, sWarnings, bCalcGenTol, bCalcTol, genTolDIN, isOldWord, frmMessage)

            trcMsg("Daten für den Bericht wurden zusammengestellt.")

            frmMessage.Label1.Text = lstrBerichtwirderzeugt

            ' The progress form is shown unless prefUsedAscii reads "True"; it is shown only when
            ' the value reads "False".
            If prefUsedAscii = "False" Then frmMessage.Show()

            ' The Win32 call makes the form topmost (-1) without moving or resizing it (flags
            ' &H3). DoEvents then lets it paint before the long work starts.
            SetWindowPos(frmMessage.Handle.ToInt32, -1, 0, 0, 0, 0, &H3)

            Application.DoEvents()

            theApp.Frame().SetStatusBarText(lstrBerichtwirderzeugt)

            ' The writers run in this order: Word, text file with its flag picture, plain Excel,
            ' Excel with cover, embedded Excel, Excel without cover. With create_ascii_bool set,
            ' the Word and Excel writers are skipped.
            If CBool(prefDefUseWord) And Not create_ascii_bool = True Then
                createWordReport(swDoc, valueTable, bWarnings, sWarnings, frmMessage)
            End If

            If prefUsedAscii = True And prefUsedAscii = "True" Then
                createAsciiFile(swDoc, valueTable, bWarnings, sWarnings, frmMessage)
                createFlagPicture(swDoc)
            End If

            If bExcel And Not create_ascii_bool = True Then
                createExcelReport(swDoc, valueTable, bWarnings, sWarnings, frmMessage)
            End If
            If bExcelSheets And Not create_ascii_bool = True Then
                createExcelSheetsReport(swDoc, valueTable, bWarnings, sWarnings, frmMessage)
            End If

            If bExcelOle And Not create_ascii_bool = True Then
                createExcelOleReport(swDoc, valueTable, bWarnings, sWarnings, frmMessage)
            End If
            If bExcel_no_cover And Not create_ascii_bool = True Then
                createExcelSheetsReport_no_Cover(swDoc, valueTable, bWarnings, sWarnings, frmMessage)
            End If


            ' The progress form is hidden and the status bar cleared once every chosen writer has
            ' returned.
            frmMessage.Hide()
            theApp.Frame().SetStatusBarText("")

            ' Collected warnings are shown in frmText only when there are some and prefWarnings is
            ' on.
            If bWarnings And prefWarnings Then
                Dim frmText As New frmText
                frmText.Text1.Text = sWarnings
                frmText.Show()
            End If

120:        trcMsg("anReport() end")


        Catch e As Exception
            ' Word and Excel instances still referenced are made visible and released, so a
            ' created instance is left in view rather than hidden. The exception text is then
            ' shown to the user.
            trcMsg(e.Message & " modTools anReport")
            If Not e.InnerException Is Nothing Then trcMsg(e.InnerException.ToString & " modTools anReport")
            If Not objWord Is Nothing Then objWord.Visible = True : objWord = Nothing

            If Not objExcel Is Nothing Then objExcel.Visible = True : objExcel = Nothing

            trcMsg("anReport() end")
            MessageBox.Show(e.Message)
        End Try
    End Sub


    '===============================================================
    ' createAsciiFile
    '===============================================================


    Private Sub createAsciiFile(ByVal oDoc As LanroLio.ModelDoc2, ByVal valueTable(,) As String, ByRef bWarnings As Boolean, ByRef sWarnings As String, Optional ByVal frmMessage As frmMessage = Nothing)
        ' Writes a text file of K-keyed lines. A header holds the flag count and part data,
        ' followed by one block per flag whose keys carry the flag number after a slash. Decimal
        ' commas from the table are written as points, and each flag's block is written inside its
        ' own Try.
        Const cSubName As String = "createAsciiFile"
        Dim i As Integer
        Dim pm_DIMTEXT As String
        Dim pm_DIMTOLCALCU As String
        Dim pm_DIMTOLL As String
        Dim pm_DIMTOLU As String
        Dim File_QDAS As String
        Dim test() As String
        Dim help_nominal As String
        Dim help_lower As String
        Dim sSheetName As String

        Dim nextflagid As Integer

        trcMsg("createAsciiFile...")

        ' The base name is the document title up to its first "-": "4711-Blatt1" gives "4711", and
        ' a title without "-" is used whole.
        nextflagid = GetNextFlagID(oDoc)
        sSheetName = oDoc.GetTitle()
        test = Split(sSheetName, "-")
        sSheetName = test(0)

        ' With qdas_chbx_filename set, the file goes to pref_QDAS_Dir, named after the base name
        ' with ".dfd". Otherwise it goes to the single fixed path qdas_file_path.
        If qdas_chbx_filename = True Then
            File_QDAS = pref_QDAS_Dir & "\" & sSheetName & ".dfd"
        Else
            File_QDAS = qdas_file_path
        End If


        Try
            If ExistsFile(File_QDAS) Then
                System.IO.File.Delete(File_QDAS)
            End If
            trcMsg("Schreibe QDAS-Datei: " & File_QDAS)

            ' A StreamWriter created from a path writes UTF-8 without a byte order mark.
            Dim objWriter As New System.IO.StreamWriter(File_QDAS)

            ' K0100 holds the number of flags: with flags 1 to 12, nextflagid is 13 and the line
            ' is "K0100 12". The K1002 to K1900 header lines are written only when their global
            ' value is non-empty.
            objWriter.WriteLine("K0100 " & nextflagid - 1)
            objWriter.WriteLine("K1001 " & sSheetName)

            If Not qdas_Teilebezeichnung = "" Then
                objWriter.WriteLine("K1002 " & qdas_Teilebezeichnung)
            End If
            If Not qdas_aenderungsstand_part = "" Then
                objWriter.WriteLine("K1004 " & qdas_aenderungsstand_part)
            End If
            If Not qdas_Zeichnungsnummer = "" Then
                objWriter.WriteLine("K1041 " & qdas_Zeichnungsnummer)
            End If
            If Not qdas_Zeichnungsänderung = "" Then
                objWriter.WriteLine("K1042 " & qdas_Zeichnungsänderung)
            End If
            If Not qdas_Bemerkung = "" Then
                objWriter.WriteLine("K1900 " & qdas_Bemerkung)
            End If


            ' Each flag has its own Try. An exception ends that flag's block where it occurs,
            ' keeps the lines already written for it, logs the flag number and moves on to the
            ' next flag.
            For i = 1 To nextflagid - 1
                Try

                    trcMsg(valueTable(i, 0) & ";" & valueTable(i, 1) & ";" & valueTable(i, 2) & ";" & valueTable(i, 3) & ";" & valueTable(i, 4) & ";")

                    '###############################################################################
                    '################################## UNTERSCHIEDUNG BOHRUNG - AUSSENMAß  #########################
                    '##############################################################################
                    'definition
                    Dim any_round As String = "0"
                    ' These defaults are what K2003 and K2009 get if the Try below fails before
                    ' assigning them: "0" and "200".
                    Dim round_symbol As String = "200"
                    'end definition

                    Try

                        ' The K2009 code follows the symbol in the dimension text: "Ø" gives 202,
                        ' "R" gives 203, "º" (as createReportData writes it) gives 201, and anything
                        ' else 200. "R" is tested before "º", so a text containing both gets 203.
                        If valueTable(i, 2).Contains("Ø") Then
                            ' The diameter symbol becomes a space, which the space removal below
                            ' drops: "Ø 12,5" gives "12,5", written as K2003 "12.5".
                            any_round = Replace(valueTable(i, 2), "Ø", " ")
                            round_symbol = "202" 'bohrung
                        Else
                            If valueTable(i, 2).Contains("º") Or valueTable(i, 2).Contains("R") Then

                                ' For radius and angle texts, K2003 is the dimension text with its
                                ' symbol and spaces removed: "R 5" becomes "5" and "30º" becomes
                                ' "30". For other texts, column 4 is used.
                                any_round = Trim(valueTable(i, 2))
                                If valueTable(i, 2).Contains("R") Then
                                    any_round = Replace(any_round, "R", " ")
                                    round_symbol = "203"
                                Else
                                    any_round = Replace(any_round, "º", " ")
                                    round_symbol = "201"
                                End If
                            Else
                                ' Plain dimensions take K2003 from column 4, trimmed.
                                any_round = Trim(valueTable(i, 4))
                                round_symbol = "200"

                            End If
                        End If
                        ' Removes every space left by the symbol replacements, including any
                        ' inside the number text.
                        any_round = any_round.Replace(" ", "")

                    Catch ex As Exception
                        trcMsg("Fehler 01: " & ex.Message)
                    End Try

                    pm_DIMTEXT = valueTable(i, 2)
                    help_nominal = valueTable(i, 8)
                    help_lower = valueTable(i, 4)
                    pm_DIMTOLCALCU = valueTable(i, 5)
                    pm_DIMTOLL = valueTable(i, 6)
                    pm_DIMTOLU = valueTable(i, 7)

                    ' The writers report the second half of the progress bar as i / nextflagid / 2
                    ' * 100 + 50. For flag 3 with nextflagid 7, this gives 21.4, rounded to 21 and
                    ' shown as "71%".
                    frmMessage.progress.Text = CShort(i / nextflagid / 2 * 100) + 50 & "%"
                    frmMessage.frm_message_progressbar.Value = CInt(i / nextflagid / 2 * 100) + 50

                    Application.DoEvents()

                    ' The per-flag keys are K2001 the flag number, K2002 the raw dimension text,
                    ' K2003 the value derived above, K2004 fixed 0, K2009 the symbol code and
                    ' K2091 fixed 2.
                    objWriter.WriteLine("K2001/" & i & " " & i)
                    objWriter.WriteLine("K2002/" & i & " " & pm_DIMTEXT)


                    objWriter.WriteLine("K2003/" & i & " " & Replace(any_round, ",", "."))
                    objWriter.WriteLine("K2004/" & i & " " & 0)
                    objWriter.WriteLine("K2009/" & i & " " & round_symbol)
                    objWriter.WriteLine("K2091/" & i & " " & 2)

                    'Nennmaß
                    If help_nominal.Contains(",") = False And help_nominal <> String.Empty And help_nominal <> "0" Then
                        help_nominal = help_nominal & ","
                    End If
                    ' The nominal is padded to three decimals. "12" first becomes "12," and then
                    ' "12,000", and "12,5" becomes "12,500". "0" and an empty value get no comma
                    ' and are written unchanged.
                    test = Split(help_nominal, ",")
                    If test.Length > 1 Then
                        ' The condition means fewer than three decimals; the loop appends zeros
                        ' until there are three.
                        If test(1).Length <> 3 And test(1).Length <= 3 Then
                            While test(1).Length <> 3
                                test(1) = test(1) & "0"
                            End While
                            help_nominal = test(0) & "," & test(1)

                        Else
                            If test(1).Length > 3 Then
                                ' More decimals are rounded on the whole value: "10,0024" gives
                                ' "10,002" and "12,9996" gives "13,000".
                                help_nominal = Format(Math.Round(CDbl(help_nominal), 3), "0.000")
                            Else
                                ' With exactly three decimals, column 8 is written as it stands.
                                help_nominal = valueTable(i, 8)
                            End If
                        End If
                    Else
                        help_nominal = valueTable(i, 8)
                    End If
                    ' Format uses the current culture's decimal separator, so this Replace turns a
                    ' comma from either path into the point used in the file.
                    objWriter.WriteLine("K2101/" & i & " " & Replace(help_nominal, ",", "."))

                    'tiefwert : begrenzung auf max 6 nachkommastellen

                    If help_lower.Contains(",") = False And help_lower <> String.Empty And help_lower <> "0" Then
                        help_lower = help_lower & ","
                    End If
                    ' Column 4 is padded to six decimals: "12,5" becomes "12,500000". A value with
                    ' more than six decimals passes through unchanged, because the padding loop
                    ' only lengthens.
                    test = Split(help_lower, ",")

                    If test.Length > 1 Then
                        If test(1).Length <> 6 Then
                            While test(1).Length < 6
                                test(1) = test(1) & "0"
                            End While
                            help_lower = test(0) & "," & test(1)
                        Else
                            help_lower = valueTable(i, 4)
                        End If
                    Else
                        help_lower = valueTable(i, 4)
                    End If
                    objWriter.WriteLine("K2110/" & i & " " & Replace(help_lower, ",", "."))

                    ' Column 5 gets the same six-decimal padding before it is written as K2111.
                    If pm_DIMTOLCALCU.Contains(",") = False And pm_DIMTOLCALCU <> String.Empty And pm_DIMTOLCALCU <> "0" Then
                        pm_DIMTOLCALCU = pm_DIMTOLCALCU & ","
                    End If

                    test = Split(pm_DIMTOLCALCU, ",")

                    If test.Length > 1 Then
                        If test(1).Length <> 6 Then
                            While test(1).Length < 6
                                test(1) = test(1) & "0"
                            End While
                            pm_DIMTOLCALCU = test(0) & "," & test(1)
                        Else
                            pm_DIMTOLCALCU = valueTable(i, 4)
                        End If
                    Else
                        pm_DIMTOLCALCU = valueTable(i, 4)
                    End If

                    objWriter.WriteLine("K2111/" & i & " " & Replace(pm_DIMTOLCALCU, ",", "."))

                    ' Positive lower deviations get a leading "+"; zero and negative ones do not.
                    ' An empty column 6 makes CDbl throw here, so the flag's block ends after
                    ' K2111 and the per-flag Catch logs it.
                    If CDbl(pm_DIMTOLL) > 0 And Not CDbl(pm_DIMTOLL) = 0 Then
                        pm_DIMTOLL = "+" & pm_DIMTOLL
                    End If

                    If pm_DIMTOLL.Contains(",") = False And pm_DIMTOLL <> "" And pm_DIMTOLL <> "0" Then
                        pm_DIMTOLL = pm_DIMTOLL & ","
                    End If
                    ' CDbl and CInt parse with the current culture. With a comma as decimal
                    ' separator, "0,1" becomes "+0,1". It keeps its comma because 0.1 differs from
                    ' CInt's 0, and is padded below to "+0,100", written as "+0.100". A whole
                    ' value such as "0" keeps no comma and is written without decimals.
                    If CDbl(pm_DIMTOLL) = CInt(pm_DIMTOLL) Then
                        pm_DIMTOLL = Replace(pm_DIMTOLL, ",", "")
                    End If

                    test = Split(pm_DIMTOLL, ",")

                    If test.Length > 1 Then
                        If test(1).Length <> 3 Then
                            While test(1).Length < 3
                                test(1) = test(1) & "0"
                            End While
                            pm_DIMTOLL = test(0) & "," & test(1)
                        Else
                            pm_DIMTOLCALCU = valueTable(i, 4)
                        End If
                    Else
                        pm_DIMTOLCALCU = valueTable(i, 4)
                    End If

                    objWriter.WriteLine("K2112/" & i & " " & Replace(pm_DIMTOLL, ",", "."))

                    ' The upper deviation from column 7 goes through the same sign, comma,
                    ' whole-number and three-decimal steps and is written as K2113.
                    If CDbl(pm_DIMTOLU) > 0 And Not CDbl(pm_DIMTOLU) = 0 Then
                        pm_DIMTOLU = "+" & pm_DIMTOLU
                    End If

                    If pm_DIMTOLU.Contains(",") = False And pm_DIMTOLU <> "" And pm_DIMTOLU <> "0" Then
                        pm_DIMTOLU = pm_DIMTOLU & ","
                    End If
                    If CDbl(pm_DIMTOLU) = CInt(pm_DIMTOLU) Then
                        pm_DIMTOLU = Replace(pm_DIMTOLU, ",", "")
                    End If

                    test = Split(pm_DIMTOLU, ",")

                    If test.Length > 1 Then
                        If test(1).Length <> 3 Then
                            While test(1).Length < 3
                                test(1) = test(1) & "0"
                            End While
                            pm_DIMTOLU = test(0) & "," & test(1)
                        Else
                            pm_DIMTOLCALCU = valueTable(i, 4)
                        End If
                    Else
                        pm_DIMTOLCALCU = valueTable(i, 4)
                    End If

                    objWriter.WriteLine("K2113/" & i & " " & Replace(pm_DIMTOLU, ",", "."))


                    ' K2120 and K2121 are 0 for radius texts and for texts containing "45º" (as
                    ' createReportData writes the degree), and 1 otherwise.
                    If Not valueTable(i, 2) Is Nothing Then
                        If valueTable(i, 2).Contains("R") Or valueTable(i, 2).Contains("45º") Then
                            objWriter.WriteLine("K2120/" & i & " 0")
                            objWriter.WriteLine("K2121/" & i & " 0")
                        Else
                            objWriter.WriteLine("K2120/" & i & " 1")
                            objWriter.WriteLine("K2121/" & i & " 1")
                        End If


                    Else
                        objWriter.WriteLine("K2120/" & i & " 1")
                        objWriter.WriteLine("K2121/" & i & " 1")

                    End If

                    ' K2243 names the flag's bitmap as flag number, underscore, column 12 and
                    ' ".bmp": flag 3 with the name "A12" gives "3_A12.bmp". K2812 repeats it as a
                    ' full path under pref_QDAS_Dir.
                    objWriter.WriteLine("K2243/" & i & " " & i & "_" & valueTable(i, 12) & ".bmp")

                    ' The sector values are derived from columns 9 and 10 through getSectorSignX
                    ' and getSectorSignY.
                    objWriter.WriteLine("K2507/" & i & " " & getSectorSignX(valueTable(i, 9)))
                    objWriter.WriteLine("K2508/" & i & " " & getSectorSignY(valueTable(i, 10)))


                    ' Two more fields are written for each flag, each as a name, the type "A" and
                    ' a value: "Massname" with column 12, and "Bitmap" with the bitmap path. K2900
                    ' with no value is the last line of the flag's block.
                    objWriter.WriteLine("K2800/" & i & " Massname")
                    objWriter.WriteLine("K2801/" & i & " A")
                    objWriter.WriteLine("K2802/" & i & " " & valueTable(i, 12))

                    objWriter.WriteLine("K2810/" & i & " Bitmap")
                    objWriter.WriteLine("K2811/" & i & " A")
                    objWriter.WriteLine("K2812/" & i & " " & pref_QDAS_Dir & "\" & i & "_" & valueTable(i, 12) & ".bmp")

                    objWriter.WriteLine("K2900/" & i)

                Catch ex As Exception
                    trcMsg("Fehler bei Marke: " & i & vbNewLine & ex.Message)
                End Try

            Next

            ' The confirmation appears only after the file is closed. An exception before that
            ' goes to the outer Catch, which logs it and shows an error message.
            objWriter.Close()
            objWriter = Nothing

            MessageBox.Show(My.Resources.QDAS_file_created, "TORDATOR", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch e As Exception
            trcMsg("Fehler bei Q-DAS-Datei erstellen. " & vbNewLine & e.Message)
            MessageBox.Show("Fehler bei Q-DAS-Datei erstellen.")
        End Try
    End Sub


    '===============================================================
    ' createExcelReport
    '===============================================================


    Private Sub createExcelReport(ByVal oDoc As LanroLio.ModelDoc2, ByVal valueTable(,) As String, ByRef bWarnings As Boolean, ByRef sWarnings As String, Optional ByVal frmMessage As frmMessage = Nothing)
        ' Fills a new workbook from a template with one row per flag, then leaves Excel visible
        ' with the workbook unsaved. The identification and revision go to cells C1 and C2. Flag
        ' rows are placed by prefExcelPosY and prefExcelPosX, globals that the template scans in
        ' the other Excel writers also overwrite.
        Const cSubName As String = "createExcelReport"

        Dim objExcel As Microsoft.Office.Interop.Excel.Application
        Dim xlBook As Microsoft.Office.Interop.Excel.Workbook
        Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet

        Dim x As Integer, i As Integer

        Dim sSheetName As String

        Dim frmText As frmText

        Dim nextflagid As Integer

        Dim sTemplateFile As String

        nextflagid = GetNextFlagID(oDoc)

        trcMsg("createExcelReport...")

        frmText = New frmText

        objExcel = CreateObject("Excel.Application")

        ' The template named by the combobox selection is used when prefDataDir holds it as .xlt;
        ' otherwise prefExcelXlt is used.
        If theFileSys.FileExists(prefDataDir & "\" & sTemplate & ".xlt") Then
            sTemplateFile = prefDataDir & "\" & sTemplate & ".xlt"
        Else
            sTemplateFile = prefDataDir & "\" & prefExcelXlt
        End If
        trcMsg("Vorlage: " & sTemplateFile)

        xlBook = objExcel.Workbooks.Add(sTemplateFile)
        ' Workbooks.Add with a template path creates a new book based on that file and leaves the
        ' template unchanged. Worksheet 1 receives all values.
        xlSheet = xlBook.Worksheets(1)

        sSheetName = GetFileNameNoExt(oDoc.GetPathName)

        ' With prefIdentProp set, the drawing's custom property of that name replaces the file
        ' name without extension.
        If prefIdentProp <> "" Then
            sSheetName = oDoc.GetCustomInfoValue("", prefIdentProp)
        End If

        Dim sRevision As String
        If prefVersionProp <> "" Then
            sRevision = oDoc.GetCustomInfoValue("", prefVersionProp)
        End If

        xlSheet.Cells.Item(1, 3) = sSheetName
        ' sRevision is assigned only when prefVersionProp is set; without that setting, this cell
        ' is given no text.
        xlSheet.Cells.Item(2, 3) = sRevision

        '***************************************

        i = 1
        x = 1

        ' x counts written rows, not flags. With prefExcelPosY 4 and prefExcelPosX 0, the first
        ' written flag lands in row 5, columns A to E.
        For i = 1 To nextflagid - 1

            frmMessage.progress.Text = CShort(i / nextflagid / 2 * 100) + 50 & "%"
            frmMessage.frm_message_progressbar.Value = CInt(i / nextflagid / 2 * 100) + 50
            frmMessage.Refresh()

            Application.DoEvents()

            trcMsg(valueTable(i, 0) & ";" & valueTable(i, 1) & ";" & valueTable(i, 2) & ";" & valueTable(i, 3) & ";" & valueTable(i, 4) & ";")
            ' Rows whose column 0 starts with "#" are skipped and do not use up a sheet row. The
            ' two value columns are written only when tolerance column 3 is non-empty.
            If Left(valueTable(i, 0), 1) <> "#" Then

                xlSheet.Cells.Item(x + CShort(prefExcelPosY), 1 + CShort(prefExcelPosX)) = valueTable(i, 1)
                xlSheet.Cells.Item(x + CShort(prefExcelPosY), 2 + CShort(prefExcelPosX)) = valueTable(i, 2)
                xlSheet.Cells.Item(x + CShort(prefExcelPosY), 3 + CShort(prefExcelPosX)) = valueTable(i, 3)
                If valueTable(i, 3) <> "" Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), 4 + CShort(prefExcelPosX)) = valueTable(i, 4)
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), 5 + CShort(prefExcelPosX)) = valueTable(i, 5)
                End If

                x = x + 1

            End If
        Next

        '************************
        frmMessage.Hide()
        theApp.Frame().SetStatusBarText("")
        ' Excel schließen

        xlSheet = Nothing
        xlBook = Nothing
        ' The workbook is handed to the user in a visible Excel; this method neither saves nor
        ' closes it.
        objExcel.Visible = True
        objExcel = Nothing

        trcMsg("createExcelReport() end")

    End Sub

    '===============================================================
    ' createExcelOleReport
    '===============================================================

    Private Sub createExcelOleReport(ByVal oDoc As LanroLio.ModelDoc2, ByVal valueTable(,) As String, ByRef bWarnings As Boolean, ByRef sWarnings As String, Optional ByVal frmMessage As frmMessage = Nothing)
        ' Fills pages from the embedded-report template and saves each full page as
        ' report_sheet_N.xls in prefDataDir. It then adds one drawing sheet per saved page and
        ' embeds that file in it. Because of On Error, any failure runs the handler at the end.
        Const cSubName As String = "createExcelOleReport"

        Dim iPropMarkerX As Short
        Dim iPropMarkerY As Short
        Dim iPointX As Short
        Dim iPointY As Short

        Dim iColBzNr As Short
        Dim iColPage As Short
        Dim iColTol As Short
        Dim iColTolU As Short
        Dim iColTolO As Short
        Dim iColInfoTabPropName As Short


        Dim i As Integer, j As Short
        Dim x As Integer
        Dim nCols As Integer
        Dim nRows As Integer
        Dim frmText As frmText
        Dim nextflagid As Integer
        Dim swDraw As LanroLio.DrawingDoc
        Dim swOLE As LanroLio.SwOLEObject
        Dim SheetBoundaries() As Double
        Dim objExcel As Microsoft.Office.Interop.Excel.Application
        Dim xlBook As Microsoft.Office.Interop.Excel.Workbook
        Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim counter_page As Integer
        Dim swModel As LanroLio.ModelDoc2
        Dim filename As String
        Dim Excel_cell As Microsoft.Office.Interop.Excel.Range
        Dim sTemplateFile As String

        nextflagid = GetNextFlagID(oDoc)

        trcMsg("createExcelOleReport...")
        On Error GoTo errorHandler

        frmText = New frmText
        frmMessage.Label1.Text = "Load Excel"
        objExcel = CreateObject("Excel.Application")

        sTemplateFile = prefDataDir & "\" & prefExcelOLEXlt
        trcMsg("Vorlage: " & sTemplateFile)
        ' The template path comes straight from prefExcelOLEXlt; unlike createExcelReport, this
        ' writer does not use the combobox selection.
        xlBook = objExcel.Workbooks.Add(sTemplateFile)

        xlSheet = xlBook.Worksheets(1)
        ' Resetting the count makes aPropPos describe only this template. setExcelProp relies on
        ' this for every page saved below.
        noOfPropPos = 0

        ' UsedRange may start below row 1 or right of column 1, so its start minus 1 is added to
        ' get the last used row and column. For example, 5 columns starting at column 2 give nCols
        ' 6, and the scan from 1 reaches every used cell.
        nCols = xlSheet.UsedRange.Columns.Count + xlSheet.UsedRange.Column - 1
        nRows = xlSheet.UsedRange.Rows.Count + xlSheet.UsedRange.Row - 1
        trcMsg("Suche nach Platzhalter... (" & nCols & "," & nRows & ")")

        ' iPropMarkerX walks rows and iPropMarkerY walks columns, row by row. $END-OF-PAGE$ sets
        ' prefExcelLines to its row minus prefExcelPosY, so $POSITION$ must come earlier in this
        ' order. With $POSITION$ in row 8, prefExcelPosY is 7; $END-OF-PAGE$ in row 40 then gives
        ' 33 rows per page, rows 8 to 40.
        For iPropMarkerX = 1 To nRows
            For iPropMarkerY = 1 To nCols
                Excel_cell = xlSheet.Cells.Item(iPropMarkerX, iPropMarkerY)
                Dim Excel_Text As String
                Excel_Text = Excel_cell.Text
                If Excel_Text = "$END-OF-PAGE$" Then
                    prefExcelLines = iPropMarkerX - prefExcelPosY
                    iPointX = iPropMarkerY
                    iPointY = iPropMarkerX
                    ' The end marker cell is cleared so the marker text does not appear in the
                    ' output. Its position is kept so the same cell can be cleared in each new
                    ' workbook.
                    xlSheet.Cells.Item(iPropMarkerX, iPropMarkerY) = ""
                End If
                If Excel_Text = "$PROPTEXT$" Then
                    iColInfoTabPropName = iPropMarkerY
                End If
                If Excel_Text = "$POSITION$" Then
                    iColPage = iPropMarkerY
                    ' The first data row is the $POSITION$ row itself (x = 1 plus prefExcelPosY),
                    ' so that marker is overwritten. Each value column is its marker's column plus
                    ' prefExcelPosX.
                    prefExcelPosX = iPropMarkerY - 1
                    prefExcelPosY = iPropMarkerX - 1
                End If
                If Excel_Text = "$DIMTEXT$" Then
                    iColBzNr = iPropMarkerY
                End If
                If Excel_Text = "$DIMTOLCALC$" Then
                    iColTol = iPropMarkerY
                End If
                If Excel_Text = "$DIMTOLCALCL$" Then
                    iColTolU = iPropMarkerY
                End If
                If Excel_Text = "$DIMTOLCALCU$" Then
                    iColTolO = iPropMarkerY
                End If
                ' The 10- and 5-character prefixes identify property markers. Their positions are
                ' recorded for setExcelProp, which replaces them on each page before it is saved.
                If Left(Excel_Text, 10) = "$PRPSHEET:" Or Left(Excel_Text, 5) = "$PRP:" Then
                    aPropPos(noOfPropPos).x = iPropMarkerY
                    aPropPos(noOfPropPos).y = iPropMarkerX
                    aPropPos(noOfPropPos).name = Excel_Text
                    noOfPropPos = noOfPropPos + 1
                End If
            Next iPropMarkerY
        Next iPropMarkerX
        'activates the first sheet (in SOLIDWORKS) 
        oDoc.ActivateSheet(oDoc.GetSheetNames(0))

        ' The first drawing sheet was just activated. The model comes from the view after the one
        ' GetFirstView returns; without such a view, swModel stays Nothing.
        trcMsg("LoadModel...")
        If oDoc.GetFirstView.GetNextView Is Nothing Then
        Else
            oDoc.GetFirstView.GetNextView.LoadModel()
            swModel = oDoc.GetFirstView.GetNextView.ReferencedDocument
        End If

        counter_page = 1
        x = 1

        For i = 1 To nextflagid - 1
            frmMessage.progress.Text = CShort(i / nextflagid / 2 * 100) + 50 & "%"
            frmMessage.frm_message_progressbar.Value = CInt(i / nextflagid / 2 * 100) + 50
            frmMessage.Refresh()
            Application.DoEvents()
            trcMsg(valueTable(i, 0) & ";" & valueTable(i, 1) & ";" & valueTable(i, 2) & ";" & valueTable(i, 3) & ";" & valueTable(i, 4) & ";")
            ' A column is written only when its marker was found. A marker missing from the
            ' template leaves its index at 0, and that value is left out.
            If iColInfoTabPropName > 0 Then
                xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColInfoTabPropName + CShort(prefExcelPosX))) = valueTable(i, 0)
            End If
            ' Seite
            If iColPage > 0 Then
                xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColPage + CShort(prefExcelPosX))) = valueTable(i, 1)
            End If
            ' DA Maß
            If iColBzNr > 0 Then
                xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColBzNr + CShort(prefExcelPosX))) = valueTable(i, 2)
            End If
            ' Toleranz
            If iColTol > 0 Then
                xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColTol + CShort(prefExcelPosX))) = valueTable(i, 3)
            End If
            ' Unteres Abmaß
            If iColTolU > 0 Then
                xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColTolU + CShort(prefExcelPosX))) = valueTable(i, 4)
            End If
            ' Oberes Abmaß
            If iColTolO > 0 Then
                xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColTolO + CShort(prefExcelPosX))) = valueTable(i, 5)
            End If

            x = x + 1
            ' When a page is full, its property markers are filled and the book is saved, closed
            ' and replaced by a new one from the same template, whose end marker cell is cleared
            ' again. With 33 rows and 70 flags, pages are saved after flags 33 and 66, and flags
            ' 67 to 70 end on page 3.
            If x > prefExcelLines Then
                filename = prefDataDir & "\report_sheet_" & counter_page & ".xls"
                ' An older file of the same name is deleted first, so SaveAs creates the file
                ' anew.
                If theFileSys.FileExists(filename) Then theFileSys.DeleteFile(filename, True)
                setExcelProp(xlSheet, oDoc, swModel)
                xlBook.SaveAs(filename)
                xlBook.Close()
                xlBook = objExcel.Workbooks.Add(sTemplateFile)
                xlSheet = xlBook.Worksheets(1)
                xlSheet.Cells(iPointY, iPointX) = ""
                counter_page = counter_page + 1
                x = 1
            End If
        Next i
        theApp.Frame().SetStatusBarText("")

        ReDim SheetBoundaries(5)
        ' When the flags filled the last page exactly, that page is already saved and the fresh
        ' workbook after it stays empty, so no further page is saved.
        If x = 1 And counter_page > 1 Then
            counter_page = counter_page - 1
        Else
            filename = prefDataDir & "\report_sheet_" & counter_page & ".xls"
            If theFileSys.FileExists(filename) Then theFileSys.DeleteFile(filename, True)
            setExcelProp(xlSheet, oDoc, swModel)
            xlBook.SaveAs(filename)
        End If
        ' Excel is quit after the last save; the embedding below reads the saved files.
        objExcel.Quit()
        objExcel = Nothing

        ' Each saved page gets a new vertical A4 sheet named "Bericht Seite" with the page number,
        ' and its file is inserted there with the same six boundary values.
        For j = 1 To counter_page
            swDraw = oDoc
            swDraw.NewSheet("Bericht Seite " & j, SwConst.swDwgPaperSizes_e.swDwgPaperA4sizeVertical, SwConst.swDwgTemplates_e.swDwgTemplateNone, 1, 1)
            'insert file
            swOLE = oDoc.Extension.InsertObjectFromFile(prefDataDir & "\report_sheet_" & j & ".xls", False, 1, 0.01, 0.287, 0)
            SheetBoundaries(0) = 0.01
            SheetBoundaries(1) = 0.287
            SheetBoundaries(2) = 0#
            SheetBoundaries(3) = 0.2
            SheetBoundaries(4) = 0.01
            SheetBoundaries(5) = 0#
            swOLE.Boundaries = SheetBoundaries
        Next
        trcMsg("createExcelOleReport() end")
        Exit Sub

errorHandler:   '****************************************

        ' The hidden Excel instance is shown, so it does not keep running unseen, and the error
        ' goes on to the caller as before.
        If Not objExcel Is Nothing Then objExcel.Visible = True
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Sub

    '===============================================================
    ' createExcelSheetsReport
    '===============================================================


    Private Sub createExcelSheetsReport(ByVal oDoc As LanroLio.ModelDoc2, ByVal valueTable(,) As String, ByRef bWarnings As Boolean, ByRef sWarnings As String, Optional ByVal frmMessage As frmMessage = Nothing)
        ' Builds one workbook from the cover template. Worksheet 1 becomes the cover listing every
        ' flag; then a page worksheet is copied as often as needed and the flags are written again
        ' across those pages. Excel is left visible with the workbook unsaved. Errors after the
        ' template is opened are reported through errMsg, and Excel is made visible.
        Const cSubName As String = "createExcelSheetsReport"

        Dim objExcel As Microsoft.Office.Interop.Excel.Application
        Dim xlBook As Microsoft.Office.Interop.Excel.Workbook
        Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet

        Dim x As Integer, i As Integer, j As Integer

        Dim noOfPages As Integer
        Dim help_zaehler As Integer
        Dim nCols As Integer
        Dim nRows As Integer

        Dim frmText As frmText

        Dim iPointX As Short
        Dim iPointY As Short
        Dim iColBzNr As Short
        Dim iColPage As Short
        Dim iColTol As Short
        Dim iColTolU As Short
        Dim iColTolO As Short
        Dim iColDimTolU As Short
        Dim iColDimTolL As Short
        Dim iColInfoTabPropName As Short
        Dim iColNomText As Short

        Dim nextflagid As Integer
        Dim swModel As LanroLio.ModelDoc2
        Dim iPropMarkerY As Short
        Dim iPropMarkerX As Short
        Dim Excel_cell As Microsoft.Office.Interop.Excel.Range

        Dim sTemplateFile As String

        nextflagid = GetNextFlagID(oDoc)

        trcMsg("createExcelSheetsReport...")

        frmText = New frmText
        frmMessage.Label1.Text = "Load Excel"


        objExcel = CreateObject("Excel.Application")

        sTemplateFile = prefDataDir & "\" & prefExcelCoverSheetXlt
        trcMsg("Vorlage: " & sTemplateFile)

        xlBook = objExcel.Workbooks.Add(sTemplateFile)

        xlSheet = xlBook.Worksheets(1)
        Try
            help_zaehler = 1
            noOfPropPos = 0
            nCols = xlSheet.UsedRange.Columns.Count + xlSheet.UsedRange.Column - 1
            nRows = xlSheet.UsedRange.Rows.Count + xlSheet.UsedRange.Row - 1
            trcMsg("Suche nach Platzhalter... (" & nCols & "," & nRows & ")")
            For iPropMarkerX = 1 To nRows
                For iPropMarkerY = 1 To nCols
                    Excel_cell = xlSheet.Cells.Item(iPropMarkerX, iPropMarkerY)
                    Dim Excel_Text As String
                    Excel_Text = Excel_cell.Text
                    ' The cover scan also recognises $DIMNOM$, $DIMTOLU$ and $DIMTOLL$, which the
                    ' page scan below does not look for.
                    If Excel_Text = "$END-OF-PAGE$" Then
                        prefExcelLines = iPropMarkerX - prefExcelPosY
                        iPointX = iPropMarkerY
                        iPointY = iPropMarkerX
                        xlSheet.Cells.Item(iPropMarkerX, iPropMarkerY) = ""
                        trcMsg(Excel_Text & "=(" & iPropMarkerY & "," & iPropMarkerX & ")")
                    End If
                    If Excel_Text = "$PROPTEXT$" Then
                        iColInfoTabPropName = iPropMarkerY
                        trcMsg(Excel_Text & "=(" & iPropMarkerY & ")")
                    End If
                    If Excel_Text = "$POSITION$" Then
                        iColPage = iPropMarkerY
                        prefExcelPosX = iPropMarkerY - 1
                        prefExcelPosY = iPropMarkerX - 1
                        trcMsg(Excel_Text & "=(" & prefExcelPosX & "," & prefExcelPosY & ")")
                    End If
                    If Excel_Text = "$DIMTEXT$" Then
                        iColBzNr = iPropMarkerY
                        trcMsg(Excel_Text & "=(" & iPropMarkerY & ")")
                    End If
                    If Excel_Text = "$DIMTOLCALC$" Then
                        iColTol = iPropMarkerY
                        trcMsg(Excel_Text & "=(" & iPropMarkerY & ")")
                    End If
                    If Excel_Text = "$DIMTOLCALCL$" Then
                        iColTolU = iPropMarkerY
                        trcMsg(Excel_Text & "=(" & iPropMarkerY & ")")
                    End If
                    If Excel_Text = "$DIMTOLCALCU$" Then
                        iColTolO = iPropMarkerY
                        trcMsg(Excel_Text & "=(" & iPropMarkerY & ")")
                    End If
                    If Excel_Text = "$DIMNOM$" Then
                        iColNomText = iPropMarkerY
                        trcMsg(Excel_Text & "=(" & iPropMarkerY & ")")
                    End If
                    If Excel_Text = "$DIMTOLU$" Then
                        iColDimTolU = iPropMarkerY
                        trcMsg(Excel_Text & "=(" & iPropMarkerY & ")")
                    End If
                    If Excel_Text = "$DIMTOLL$" Then
                        iColDimTolL = iPropMarkerY
                        trcMsg(Excel_Text & "=(" & iPropMarkerY & ")")
                    End If
                    If Left(Excel_Text, 10) = "$PRPSHEET:" Or Left(Excel_Text, 5) = "$PRP:" Then
                        aPropPos(noOfPropPos).x = iPropMarkerY
                        aPropPos(noOfPropPos).y = iPropMarkerX
                        aPropPos(noOfPropPos).name = Excel_Text
                        noOfPropPos = noOfPropPos + 1
                        trcMsg(Excel_Text & "=(" & iPropMarkerY & "," & iPropMarkerX & ")")
                    End If
                Next iPropMarkerY
            Next iPropMarkerX
            'activates the first sheet (in SOLIDWORKS) 
            oDoc.ActivateSheet(oDoc.GetSheetNames(0))

            trcMsg("LoadModel...")
            If oDoc.GetFirstView.GetNextView Is Nothing Then
            Else
                oDoc.GetFirstView.GetNextView.LoadModel()
                swModel = oDoc.GetFirstView.GetNextView.ReferencedDocument
            End If

            x = 1
            noOfPages = 1

            'deckblatt
            xlSheet.Name = My.Resources.rep_Cover
            ' setExcelProp fills the cover's property markers here, before the flag rows, and
            ' again after them.
            setExcelProp(xlSheet, oDoc, swModel)

            ' The cover takes every flag on consecutive rows. x is not compared with
            ' prefExcelLines here, so the cover does not break into pages.
            For i = 1 To nextflagid - 1
                frmMessage.progress.Text = CShort(i / nextflagid / 2 * 100) + 50 & "%"
                frmMessage.frm_message_progressbar.Value = CInt(i / nextflagid / 2 * 100) + 50
                frmMessage.Refresh()
                Application.DoEvents()
                trcMsg(valueTable(i, 0) & ";" & valueTable(i, 1) & ";" & valueTable(i, 2) & ";" & valueTable(i, 3) & ";" & valueTable(i, 4) & ";")
                ' Deckblatt
                If iColInfoTabPropName > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColInfoTabPropName + CShort(prefExcelPosX))) = valueTable(i, 0)
                End If
                ' Seite
                If iColPage > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColPage + CShort(prefExcelPosX))) = valueTable(i, 1)
                End If
                ' DA Maß (Bezeichnungs- und Textmarkennummer)
                If iColBzNr > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColBzNr + CShort(prefExcelPosX))) = valueTable(i, 2)
                End If
                ' Toleranz
                If iColTol > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColTol + CShort(prefExcelPosX))) = valueTable(i, 3)
                End If
                ' Unteres Abmaß
                If iColTolU > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColTolU + CShort(prefExcelPosX))) = valueTable(i, 4)
                End If
                ' Oberes Abmaß
                If iColTolO > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColTolO + CShort(prefExcelPosX))) = valueTable(i, 5)
                End If
                ' $DIMTOLU$
                If iColDimTolU > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColDimTolU + CShort(prefExcelPosX))) = valueTable(i, 7)
                End If
                ' $DIMTOLL$
                If iColDimTolL > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColDimTolL + CShort(prefExcelPosX))) = valueTable(i, 6)
                End If
                ' Sollmaß 
                If iColNomText > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColNomText + CShort(prefExcelPosX))) = valueTable(i, 8)
                End If
                x = x + 1
            Next

            theApp.Frame().SetStatusBarText("")

            setExcelProp(xlSheet, oDoc, swModel)

            trcMsg("createExcelSheetsReport() end Deckblatt")
            '***************************************
            'other sheetS
            sTemplateFile = prefDataDir & "\" & prefExcelCoverSheetXlt
            trcMsg("Vorlage: " & sTemplateFile)
            ' The page template is the worksheet prefExcel_endpages places from the end. With 4
            ' worksheets and 1 end page, it is worksheet 3, and help_zaehler becomes 3, so page n
            ' is worksheet n + 2. The worksheets after it are left as they are.
            xlSheet = xlBook.Worksheets(xlBook.Worksheets.Count - CInt(prefExcel_endpages))

            help_zaehler = xlBook.Worksheets.Count - CInt(prefExcel_endpages)
            ' Only noOfPropPos is reset. Column indices for markers not found on the page template
            ' keep their values from the cover scan.
            noOfPropPos = 0
            nCols = xlSheet.UsedRange.Columns.Count + xlSheet.UsedRange.Column - 1
            nRows = xlSheet.UsedRange.Rows.Count + xlSheet.UsedRange.Row - 1
            trcMsg("Suche nach Platzhalter... (" & nCols & "," & nRows & ")")
            For iPropMarkerX = 1 To nRows
                For iPropMarkerY = 1 To nCols
                    Excel_cell = xlSheet.Cells.Item(iPropMarkerX, iPropMarkerY)
                    Dim Excel_Text As String
                    Excel_Text = Excel_cell.Text
                    If Excel_Text = "$END-OF-PAGE$" Then
                        prefExcelLines = iPropMarkerX - prefExcelPosY
                        iPointX = iPropMarkerY
                        iPointY = iPropMarkerX
                        xlSheet.Cells.Item(iPropMarkerX, iPropMarkerY) = ""
                    End If
                    If Excel_Text = "$PROPTEXT$" Then
                        iColInfoTabPropName = iPropMarkerY
                    End If
                    If Excel_Text = "$POSITION$" Then
                        iColPage = iPropMarkerY
                        prefExcelPosX = iPropMarkerY - 1
                        prefExcelPosY = iPropMarkerX - 1
                    End If
                    If Excel_Text = "$DIMTEXT$" Then
                        iColBzNr = iPropMarkerY
                    End If
                    If Excel_Text = "$DIMTOLCALC$" Then
                        iColTol = iPropMarkerY
                    End If
                    If Excel_Text = "$DIMTOLCALCL$" Then
                        iColTolU = iPropMarkerY
                    End If
                    If Excel_Text = "$DIMTOLCALCU$" Then
                        iColTolO = iPropMarkerY
                    End If
                    If Left(Excel_Text, 10) = "$PRPSHEET:" Or Left(Excel_Text, 5) = "$PRP:" Then
                        aPropPos(noOfPropPos).x = iPropMarkerY
                        aPropPos(noOfPropPos).y = iPropMarkerX
                        aPropPos(noOfPropPos).name = Excel_Text
                        noOfPropPos = noOfPropPos + 1
                    End If
                Next iPropMarkerY
            Next iPropMarkerX

            ' The page count is Ceiling(nextflagid * prefExcel_Row / prefExcelLines): nextflagid
            ' 21, 2 rows per flag and 30 lines give 1.4, so 2 pages and one copy. The copies are
            ' made right after the template and before any data, so they still hold the unresolved
            ' property markers and the already cleared end marker.
            For j = 2 To CInt(Math.Ceiling(nextflagid * prefExcel_Row / prefExcelLines))
                xlSheet.Copy(System.Reflection.Missing.Value, xlSheet)
            Next j

            'activates the first sheet (in SOLIDWORKS) 
            oDoc.ActivateSheet(oDoc.GetSheetNames(0))

            trcMsg("LoadModel...")
            If oDoc.GetFirstView.GetNextView Is Nothing Then
            Else
                oDoc.GetFirstView.GetNextView.LoadModel()
                swModel = oDoc.GetFirstView.GetNextView.ReferencedDocument
            End If

            x = 1
            noOfPages = 1

            ' The first page is named from the resources; later pages get "Seite" with their
            ' number.
            xlSheet.Name = My.Resources.rep_Page & " " & noOfPages
            setExcelProp(xlSheet, oDoc, swModel)
            For i = 1 To nextflagid - 1
                frmMessage.progress.Text = CShort(i / nextflagid / 2 * 100) + 50 & "%"
                frmMessage.frm_message_progressbar.Value = CInt(i / nextflagid / 2 * 100) + 50
                Application.DoEvents()
                trcMsg(valueTable(i, 0) & ";" & valueTable(i, 1) & ";" & valueTable(i, 2) & ";" & valueTable(i, 3) & ";" & valueTable(i, 4) & ";")

                If iColInfoTabPropName > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColInfoTabPropName + CShort(prefExcelPosX))) = valueTable(i, 0)
                End If
                ' Seite
                If iColPage > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColPage + CShort(prefExcelPosX))) = valueTable(i, 1)
                End If
                ' DA Maß (Bezeichnungs- und Textmarkennummer)
                If iColBzNr > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColBzNr + CShort(prefExcelPosX))) = valueTable(i, 2)
                End If
                ' Toleranz
                If iColTol > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColTol + CShort(prefExcelPosX))) = valueTable(i, 3)
                End If
                ' Unteres Abmaß
                If iColTolU > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColTolU + CShort(prefExcelPosX))) = valueTable(i, 4)
                End If
                ' Oberes Abmaß
                If iColTolO > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColTolO + CShort(prefExcelPosX))) = valueTable(i, 5)
                End If


                ' Each flag takes prefExcel_Row rows. With 2 rows per flag and 30 lines, x reaches
                ' 31 after 15 flags, so a page holds 15 flags.
                x = x + prefExcel_Row

                If x > prefExcelLines Then
                    noOfPages = noOfPages + 1
                    ' Moves to the next copy. This works because the copies sit directly after the
                    ' page template.
                    xlSheet = xlBook.Worksheets(noOfPages + help_zaehler - 1)
                    setExcelProp(xlSheet, oDoc, swModel)
                    xlSheet.Cells.Item(iPointY, iPointX) = ""
                    xlSheet.Name = "Seite " & noOfPages
                    x = 1
                End If
            Next

            theApp.Frame().SetStatusBarText("")
            ' Fills the markers of the last page as well. setExcelProp leaves already replaced
            ' cells alone, so calling it again on a sheet changes nothing.
            setExcelProp(xlSheet, oDoc, swModel)

            objExcel.Visible = True
            objExcel = Nothing

            trcMsg("createExcelSheetsReport() end")
        Catch ex As Exception
            errMsg(Err, "modTools", "createExcelSheetsReport")
            If Not objExcel Is Nothing Then objExcel.Visible = True : objExcel = Nothing
            trcMsg("createExcelSheetsReport() end")
        End Try

    End Sub

    '===============================================================
    ' createExcelSheetsReport_no_Cover
    '===============================================================


    Private Sub createExcelSheetsReport_no_Cover(ByVal oDoc As LanroLio.ModelDoc2, ByVal valueTable(,) As String, ByRef bWarnings As Boolean, ByRef sWarnings As String, Optional ByVal frmMessage As frmMessage = Nothing)
        ' Uses the same page logic as the pages of createExcelSheetsReport, without a cover.
        ' Worksheet 1 of prefExcelSheetXlt is the page template, and every page also gets the
        ' nominal and deviation columns. Excel is left visible with the workbook unsaved.
        Const cSubName As String = "createExcelSheetsReport_no_Cover"

        Dim objExcel As Microsoft.Office.Interop.Excel.Application
        Dim xlBook As Microsoft.Office.Interop.Excel.Workbook
        Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet

        Dim x As Integer, i As Integer, j As Integer

        Dim noOfPages As Integer
        Dim help_zaehler As Integer
        Dim nCols As Integer
        Dim nRows As Integer

        Dim frmText As frmText

        Dim iPropMarkerY As Short
        Dim iPropMarkerX As Short
        Dim iPointX As Short
        Dim iPointY As Short
        Dim iColBzNr As Short
        Dim iColPage As Short
        Dim iColTol As Short
        Dim iColTolU As Short
        Dim iColTolO As Short
        Dim iColDimTolU As Short
        Dim iColDimTolL As Short
        Dim iColInfoTabPropName As Short
        Dim iColNomText As Short


        Dim nextflagid As Integer

        Dim swModel As LanroLio.ModelDoc2
        Dim Excel_cell As Microsoft.Office.Interop.Excel.Range

        Dim sTemplateFile As String


        nextflagid = GetNextFlagID(oDoc)
        trcMsg("createExcelSheetsReport_no_Cover...")

        frmText = New frmText
        Try

            frmMessage.Label1.Text = "Load Excel"

            objExcel = CreateObject("Excel.Application")

            sTemplateFile = prefDataDir & "\" & prefExcelSheetXlt
            trcMsg("Vorlage: " & sTemplateFile)

            xlBook = objExcel.Workbooks.Add(sTemplateFile)

            help_zaehler = 1

            xlSheet = xlBook.Worksheets(1)

            'newpage excel
            help_zaehler = 1
            noOfPropPos = 0

            nCols = xlSheet.UsedRange.Columns.Count + xlSheet.UsedRange.Column - 1
            nRows = xlSheet.UsedRange.Rows.Count + xlSheet.UsedRange.Row - 1
            trcMsg("Suche nach Platzhalter... (" & nCols & "," & nRows & ")")

            For iPropMarkerX = 1 To nRows
                For iPropMarkerY = 1 To nCols
                    Excel_cell = xlSheet.Cells.Item(iPropMarkerX, iPropMarkerY)
                    Dim Excel_Text As String
                    Excel_Text = Excel_cell.Text
                    If Excel_Text = "$END-OF-PAGE$" Then
                        prefExcelLines = iPropMarkerX - prefExcelPosY
                        iPointX = iPropMarkerY
                        iPointY = iPropMarkerX
                        xlSheet.Cells.Item(iPropMarkerX, iPropMarkerY) = ""
                    End If
                    If Excel_Text = "$PROPTEXT$" Then
                        iColInfoTabPropName = iPropMarkerY
                    End If
                    If Excel_Text = "$POSITION$" Then
                        iColPage = iPropMarkerY
                        prefExcelPosX = iPropMarkerY - 1
                        prefExcelPosY = iPropMarkerX - 1
                    End If
                    If Excel_Text = "$DIMTEXT$" Then
                        iColBzNr = iPropMarkerY
                    End If
                    If Excel_Text = "$DIMTOLCALC$" Then
                        iColTol = iPropMarkerY
                    End If
                    If Excel_Text = "$DIMTOLCALCL$" Then
                        iColTolU = iPropMarkerY
                    End If
                    If Excel_Text = "$DIMTOLCALCU$" Then
                        iColTolO = iPropMarkerY
                    End If
                    If Excel_Text = "$DIMNOM$" Then
                        iColNomText = iPropMarkerY
                    End If
                    If Excel_Text = "$DIMTOLU$" Then
                        iColDimTolU = iPropMarkerY
                    End If
                    If Excel_Text = "$DIMTOLL$" Then
                        iColDimTolL = iPropMarkerY
                    End If
                    If Left(Excel_Text, 10) = "$PRPSHEET:" Or Left(Excel_Text, 5) = "$PRP:" Then

                        aPropPos(noOfPropPos).x = iPropMarkerY
                        aPropPos(noOfPropPos).y = iPropMarkerX
                        aPropPos(noOfPropPos).name = Excel_Text
                        noOfPropPos = noOfPropPos + 1
                    End If
                Next iPropMarkerY
            Next iPropMarkerX
            ' Same page-count formula as with the cover; the copies are placed after worksheet 1.
            For j = 2 To CInt(Math.Ceiling(nextflagid * prefExcel_Row / prefExcelLines))

                xlSheet.Copy(System.Type.Missing, xlSheet)
            Next j

            'activates the first sheet (in SOLIDWORKS) 

            oDoc.ActivateSheet(oDoc.GetSheetNames(0))

            trcMsg("LoadModel...")

            If oDoc.GetFirstView.GetNextView Is Nothing Then
            Else
                oDoc.GetFirstView.GetNextView.LoadModel()
                swModel = oDoc.GetFirstView.GetNextView.ReferencedDocument
            End If

            x = 1


            'write values
            '***************************************

            noOfPages = 1

            ' Every page here, the first included, is named "Seite" with its number.
            xlSheet.Name = "Seite " & noOfPages
            setExcelProp(xlSheet, oDoc, swModel)
            For i = 1 To nextflagid - 1
                frmMessage.progress.Text = CShort(i / nextflagid / 2 * 100) + 50 & "%"
                frmMessage.frm_message_progressbar.Value = CInt(i / nextflagid / 2 * 100) + 50
                Application.DoEvents()

                trcMsg(valueTable(i, 0) & ";" & valueTable(i, 1) & ";" & valueTable(i, 2) & ";" & valueTable(i, 3) & ";" & valueTable(i, 4) & ";")

                If iColInfoTabPropName > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColInfoTabPropName + CShort(prefExcelPosX))) = valueTable(i, 0)
                End If
                ' Seite
                If iColPage > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColPage + CShort(prefExcelPosX))) = valueTable(i, 1)
                End If
                ' DA Maß
                If iColBzNr > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColBzNr + CShort(prefExcelPosX))) = valueTable(i, 2)
                End If
                ' Toleranz
                If iColTol > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColTol + CShort(prefExcelPosX))) = valueTable(i, 3)
                End If
                ' Unteres Abmaß
                If iColTolU > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColTolU + CShort(prefExcelPosX))) = valueTable(i, 4)
                End If
                ' Oberes Abmaß
                If iColTolO > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColTolO + CShort(prefExcelPosX))) = valueTable(i, 5)
                End If
                ' $DIMTOLU$
                If iColDimTolU > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColDimTolU + CShort(prefExcelPosX))) = valueTable(i, 7)
                End If
                ' $DIMTOLL$
                If iColDimTolL > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColDimTolL + CShort(prefExcelPosX))) = valueTable(i, 6)
                End If
                ' Sollmaß 
                If iColNomText > 0 Then
                    xlSheet.Cells.Item(x + CShort(prefExcelPosY), CShort(iColNomText + CShort(prefExcelPosX))) = valueTable(i, 8)
                End If
                x = x + prefExcel_Row

                If x > prefExcelLines Then
                    noOfPages = noOfPages + 1
                    ' help_zaehler is 1, so page n is worksheet n.
                    xlSheet = xlBook.Worksheets(noOfPages + help_zaehler - 1)
                    setExcelProp(xlSheet, oDoc, swModel)
                    xlSheet.Cells.Item(iPointY, iPointX) = ""
                    xlSheet.Name = "Seite " & noOfPages
                    x = 1
                End If

            Next

            theApp.Frame().SetStatusBarText("")
            setExcelProp(xlSheet, oDoc, swModel)


            objExcel.Visible = True
            objExcel = Nothing

            trcMsg("createExcelSheetsReport() end")
        Catch ex As Exception
            errMsg(Err, "modTools", "createExcelSheetsReport")
            If Not objExcel Is Nothing Then objExcel.Visible = True : objExcel = Nothing
            trcMsg("createExcelSheetsReport() end")
        End Try


    End Sub

    '===============================================================
    ' setExcelProp
    '===============================================================


    Private Sub setExcelProp(ByRef oSheet As Microsoft.Office.Interop.Excel.Worksheet, ByRef oDoc As LanroLio.ModelDoc2, ByRef oMod As LanroLio.ModelDoc2)

        ' For each recorded position, reads the cell's text. "$PRP:name" is replaced with the
        ' drawing's custom property of that name, and "$PRPSHEET:name" with the model's; for
        ' example, "$PRP:Material" reads "Material". Positions come from the latest template scan,
        ' so the sheet must be built from that template. A replaced cell no longer starts with a
        ' marker, so a second call leaves it unchanged.
        Dim value As String

        Dim i As Short
        Dim Excel_cell As Microsoft.Office.Interop.Excel.Range

        For i = 0 To noOfPropPos - 1
            Excel_cell = oSheet.Cells.Item(aPropPos(i).y, aPropPos(i).x)
            value = Excel_cell.Text
            ' Without a model (no view on the first sheet) the $PRPSHEET: marker stays unresolved.
            If Left(value, 10) = "$PRPSHEET:" And Not oMod Is Nothing Then
                oSheet.Cells.Item(aPropPos(i).y, aPropPos(i).x) = oMod.GetCustomInfoValue("", Mid(value, 11))
            End If
            If Left(value, 5) = "$PRP:" Then
                oSheet.Cells.Item(aPropPos(i).y, aPropPos(i).x) = oDoc.GetCustomInfoValue("", Mid(value, 6))
            End If

        Next

    End Sub
    Public Sub OnCheckboxCheck(Id As Integer, Checked As Boolean) Implements SWPublished.PropertyManagerPage2Handler2.OnCheckboxCheck

        ' Being Static, its value survives between calls on this instance. It starts at 0 and
        ' changes only in the Word branch below.
        Static blnDialogCancelled As Integer

        ' A new frmQDAS is created on every call, but it is shown only when the text-file box (Id
        ' 12) has just been checked.
        Dim Window As New frmQDAS
        Dim bCalc As Boolean

        bCalc = useWord.Checked
        If Id = 12 And useAscii.Checked = True Then
            Window.Show()
        End If

        ' Checking text-file-only (Id 14) clears Word, pictures and all Excel boxes and turns the
        ' text-file box on.
        If Id = 14 And create_ascii_only.Checked = True Then
            useWord.Checked = False

            excelSheets.Checked = False
            excel.Checked = False
            excelSheets.Checked = False
            excelOle.Checked = False


            add_Picture.Checked = False
            useAscii.Checked = True
            excel_no_cover.Checked = False
        Else
            ' While text-file-only is on, unchecking the text-file box also clears text-file-only.
            ' Any other click puts Word, pictures and Excel back off, so those cannot be turned on
            ' until text-file-only is cleared.
            If Not Id = 14 And create_ascii_only.Checked = True Then

                If Id = 12 And useAscii.Checked = False And create_ascii_only.Checked = True Then
                    create_ascii_only.Checked = False
                Else


                    useWord.Checked = False

                    excelSheets.Checked = False
                    excel.Checked = False
                    excelSheets.Checked = False
                    excelOle.Checked = False


                    add_Picture.Checked = False
                    useAscii.Checked = True
                    excel_no_cover.Checked = False
                End If
            Else
                ' A click on pictures (Id 1), checking or unchecking, turns Word on.
                If Id = 1 Then useWord.Checked = True


                If Id = 8 Or Id = 1 Then

                    ' Checking Word clears all Excel boxes, so the test below then fails and its
                    ' else branch sets the static to 1.
                    If Id = 8 And Checked = True Then
                        useWord.Checked = True
                        excelSheets.Checked = False
                        excel.Checked = False
                        excelSheets.Checked = False
                        excelOle.Checked = False
                        excel_no_cover.Checked = False

                    End If
                    ' This branch needs an Excel box still on and the static at 1. It turns Word
                    ' and pictures off and resets the static, unless the click checked Word or
                    ' pictures. Otherwise the Excel boxes except the no-cover one are cleared and
                    ' the static is set to 1.
                    If (excelSheets.Checked Or excel.Checked Or excelOle.Checked Or excel_no_cover.Checked) And blnDialogCancelled > 0 Then
                        If Id = 8 And Checked = True Then 'enabled 
                            useWord.Checked = True
                            Add_Items()
                        Else
                            If Id = 1 And Checked = True Then
                                useWord.Checked = True
                            Else
                                useWord.Checked = False
                                add_Picture.Checked = False
                                blnDialogCancelled = 0
                                Add_Items_excel()
                            End If
                        End If
                    Else
                        excelSheets.Checked = False
                        excel.Checked = False
                        excelSheets.Checked = False
                        excelOle.Checked = False
                        blnDialogCancelled = 1
                    End If
                    ' Whatever ran above, this call leaves the combobox with the .dot templates.
                    Add_Items()
                ElseIf Id = 10 Then
                    ' Each Excel box (Ids 10, 11, 6, 7) clears the other Excel boxes, Word and
                    ' pictures, and reloads the combobox with its own single template. These
                    ' branches run on unchecking as well as checking.
                    excel.Checked = False
                    excelOle.Checked = False
                    useWord.Checked = False
                    add_Picture.Checked = False
                    excel_no_cover.Checked = False
                    repTemplate.Clear()
                    repTemplate.AddItems(prefExcelCoverSheetXlt)

                ElseIf Id = 11 Then

                    excel.Checked = False
                    excelOle.Checked = False
                    useWord.Checked = False
                    add_Picture.Checked = False
                    excelSheets.Checked = False
                    repTemplate.Clear()
                    repTemplate.AddItems(prefExcelSheetXlt)

                ElseIf Id = 6 Then
                    excel_no_cover.Checked = False
                    excelSheets.Checked = False
                    excelOle.Checked = False
                    useWord.Checked = False
                    add_Picture.Checked = False
                    repTemplate.Clear()
                    repTemplate.AddItems(prefExcelXlt)

                ElseIf Id = 7 Then
                    excel.Checked = False
                    excelSheets.Checked = False
                    excel_no_cover.Checked = False
                    useWord.Checked = False
                    add_Picture.Checked = False

                    repTemplate.Clear()
                    repTemplate.AddItems(prefExcelOLEXlt)

                End If
                bCalc = useWord.Checked
            End If
        End If

    End Sub
    ''' <summary>
    ''' Replaces the combobox items with the files in prefDataDir whose names end in "dot", ignoring
    ''' case, minus their last four characters. "Report.DOT" gives "Report", while "Report.dotx" is
    ''' not listed. It also sets the shared theFileSys. Errors are traced and keep the items added
    ''' so far.
    ''' </summary>
    Public Sub Add_Items()
        Const cSubName As String = "Add_Items"
        repTemplate.Clear()
        Try

            Dim Files As Scripting.Files
            Dim aFile As Scripting.File
            Dim theFolder As Scripting.Folder

            theFileSys = CreateObject("Scripting.FileSystemObject")
            theFolder = theFileSys.GetFolder(prefDataDir)
            Files = theFolder.Files

            For Each aFile In Files
                If Right(LCase(aFile.Name), 3) = "dot" Then
                    repTemplate.AddItems(Left(aFile.Name, Len(aFile.Name) - 4))
                End If
            Next
        Catch ex As Exception
            trcMsg(cSubName & ":" & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Lists names ending in "xlt" in the same way, skipping the file whose name equals
    ''' prefExcelCoverSheetXlt exactly, with case counted. "Liste.xlt" gives "Liste".
    ''' </summary>
    Public Sub Add_Items_excel()
        Const cSubName As String = "Add_Items_excel"

        'add excel-sheets 
        repTemplate.Clear()
        Try
            Dim Files As Scripting.Files
            Dim aFile As Scripting.File
            Dim theFolder As Scripting.Folder
            theFileSys = CreateObject("Scripting.FileSystemObject")
            theFolder = theFileSys.GetFolder(prefDataDir)
            Files = theFolder.Files
            If theFileSys Is Nothing Then
                trcMsg("error theFileSys is nothing Add_Items_excel")
            End If
            For Each aFile In Files
                If (aFile.Name <> prefExcelCoverSheetXlt) Then
                    If (Right(LCase(aFile.Name), 3) = "xlt") Then
                        repTemplate.AddItems(Left(aFile.Name, Len(aFile.Name) - 4))
                    End If
                End If
            Next
        Catch ex As Exception
            trcMsg("Add_Items:" & ex.Message)
        End Try
    End Sub
    Public Sub OnClose(ByVal Reason As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnClose

        Const cSubName As String = "PropertyManagerPage2Handler2_OnClose"

        trcMsg(cSubName & "...")

        Dim swDoc As LanroLio.ModelDoc2
        Dim noflags As Short

        Try
            ' The flag count is read first, so the no-flag case can stop the close with a message.
            swDoc = theApp.ActiveDoc
            noflags = GetNextFlagID(swDoc)

            trcMsg("noflags: " & noflags & " nReason: " & nReason)

            ' On Cancel, only nReason is stored. The fields keep the values from the previous
            ' close.
            If Reason = SwConst.swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Cancel Then
                nReason = Reason
                trcMsg(cSubName & " (exit1).")
                Exit Sub
            End If


            ' With no flags, the message is shown and the page closed. nReason is not updated, so
            ' AfterClose repeats its own flag check.
            If noflags = 1 Then
                MessageBox.Show(My.Resources.Error_noflags, "TORDATOR", MessageBoxButtons.OK, MessageBoxIcon.Information)
                propMan.Close(True)

                trcMsg(cSubName & " (exit2).")
                Exit Sub
            End If

            nReason = Reason
            ' From here on, the control states are copied into the fields AfterClose reads.
            bCalcGenTol = calcGenTol.Checked 'Generaltolerance

            bExcel = excel.Checked 'Excel
            bExcelSheets = excelSheets.Checked 'Sheets
            bCalcTol = calcTol.Checked 'Toleranzen
            prefUsedAscii = useAscii.Checked
            create_ascii_bool = create_ascii_only.Checked
            prefUsedAscii_only = create_ascii_bool

            'reporttype
            If repType.Checked Then
                ' If neither option is checked, sRepType and prefDefRepType keep their previous
                ' values.
                sRepType = repType.Caption
                prefDefRepType = True
            Else
                If repType_2.Checked Then
                    sRepType = repType_2.Caption
                    prefDefRepType = False
                End If
            End If

            ' Stores the text of the current item; prefUsedReport below stores its index.
            sTemplate = repTemplate.ItemText(repTemplate.CurrentSelection)

            genTolDIN = genTol.Caption

            bExcelOle = excelOle.Checked 'Sheets

            prefPicture = add_Picture.Checked

            bExcel_no_cover = excel_no_cover.Checked

            ' The report check runs only for OK. With text-file-only off and no Word or Excel box
            ' checked, the page is shown again and create_report is false. For other close
            ' reasons, create_report keeps its previous value.
            If nReason = SwConst.swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay Then

                If create_ascii_bool = False Then
                    If useWord.Checked = False And excelOle.Checked = False And excel.Checked = False And excelSheets.Checked = False And excel_no_cover.Checked = False Then
                        If prefLang = "German" Then
                            MessageBox.Show("Bitte wählen Sie eine Berichtsart aus.", "TORDATOR", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            propMan.Show()

                            create_report = False
                        Else
                            MessageBox.Show("Please choose a type of report", "TORDATOR", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            propMan.Show()

                            create_report = False
                        End If
                    Else
                        create_report = True
                    End If
                Else
                    create_report = True
                End If
            End If

            ' Pictures are cleared when Word is off, before the preference is saved.
            If Not useWord.Checked Then add_Picture.Checked = False

            If Reason <> SwConst.swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Cancel Then
                ' Stores the choices in the globals that show reads next time and in the [Default]
                ' section of prefIniFile. Boolean values are written as their string form, and the
                ' key names are written exactly as shown, e.g. "useExelOle".
                prefDefUseWord = useWord.Checked
                prefDefUseGenTol = calcGenTol.Checked
                prefDefUseTol = calcTol.Checked
                prefdefUseExcel_cover = excelSheets.Checked
                prefdefUseExcel_no_cover = excel_no_cover.Checked
                prefUsedReport = repTemplate.CurrentSelection
                prefUsedPicture = add_Picture.Checked
                prefUsedAscii = useAscii.Checked

                '-----------------------------------------------------
                ' Benutzereinstellungen in ini-Datei speichern
                '-----------------------------------------------------
                WritePrivateProfileString("Default", "useGenTol", prefDefUseGenTol, prefIniFile)
                WritePrivateProfileString("Default", "useTol", prefDefUseTol, prefIniFile)
                WritePrivateProfileString("Default", "useWord", prefDefUseWord, prefIniFile)
                ' The embedded Excel preference is taken from its checkbox only here, just before
                ' it is written.
                prefDefUseExcelOLE = excelOle.Checked
                WritePrivateProfileString("Default", "useExelOle", prefDefUseExcelOLE, prefIniFile)
                WritePrivateProfileString("Default", "UseExcel_no_cover", prefdefUseExcel_no_cover, prefIniFile)
                WritePrivateProfileString("Default", "UseExcel_cover", prefdefUseExcel_cover, prefIniFile)
                WritePrivateProfileString("Default", "RepType", prefDefRepType, prefIniFile)
                WritePrivateProfileString("Default", "UsedReport", prefUsedReport, prefIniFile)
                WritePrivateProfileString("Default", "UsedPicture", prefUsedPicture, prefIniFile)
                WritePrivateProfileString("Default", "UsedAscii", prefUsedAscii, prefIniFile)
                WritePrivateProfileString("Default", "UsedAscii_only", prefUsedAscii_only, prefIniFile)
            End If

            trcMsg(cSubName & " (end).")
        Catch e As Exception
            ' Errors here are reported with the exception object rather than Err.
            errMsg(e, "clsPMHReport", "PropertyManagerPage2Handler2_OnClose")
        End Try
    End Sub

    Public Function OnHelp() As Boolean Implements SWPublished.PropertyManagerPage2Handler2.OnHelp

        ' Opens the manual under prefHomePath\doc through hh.exe, with the path quoted so spaces
        ' survive. Shell does not wait, and the function returns its default, False.
        trcMsg("hh.exe " & prefHomePath & "\doc\manual.chm")
        Shell("hh.exe """ & prefHomePath & "\doc\manual.chm""", vbNormalFocus)

    End Function
    ''' <summary>
    ''' This handler and the ones after it are required by the interface and do nothing. The
    ''' functions return their type's default, 0 or False.
    ''' </summary>
    Public Function OnActiveXControlCreated(ByVal Id As Integer, ByVal Status As Boolean) As Integer Implements SWPublished.PropertyManagerPage2Handler2.OnActiveXControlCreated
    End Function

    Public Sub OnButtonPress(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnButtonPress
    End Sub

    Public Sub OnComboboxEditChanged(ByVal Id As Integer, ByVal Text As String) Implements SWPublished.PropertyManagerPage2Handler2.OnComboboxEditChanged
    End Sub

    Public Sub OnComboboxSelectionChanged(ByVal Id As Integer, ByVal Item As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnComboboxSelectionChanged
    End Sub

    Public Sub OnGroupCheck(ByVal Id As Integer, ByVal Checked As Boolean) Implements SWPublished.PropertyManagerPage2Handler2.OnGroupCheck
    End Sub

    Public Sub OnGroupExpand(ByVal Id As Integer, ByVal Expanded As Boolean) Implements SWPublished.PropertyManagerPage2Handler2.OnGroupExpand
    End Sub

    Public Sub OnListboxSelectionChanged(ByVal Id As Integer, ByVal Item As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnListboxSelectionChanged
    End Sub

    Public Function OnNextPage() As Boolean Implements SWPublished.PropertyManagerPage2Handler2.OnNextPage
    End Function

    Public Sub OnNumberboxChanged(ByVal Id As Integer, ByVal Value As Double) Implements SWPublished.PropertyManagerPage2Handler2.OnNumberboxChanged
    End Sub

    Public Sub OnOptionCheck(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnOptionCheck
    End Sub

    Public Function OnPreviousPage() As Boolean Implements SWPublished.PropertyManagerPage2Handler2.OnPreviousPage
    End Function

    Public Sub OnSelectionboxCalloutCreated(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnSelectionboxCalloutCreated
    End Sub

    Public Sub OnSelectionboxCalloutDestroyed(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnSelectionboxCalloutDestroyed
    End Sub

    Public Sub OnSelectionboxFocusChanged(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnSelectionboxFocusChanged
    End Sub

    Public Sub OnSelectionboxListChanged(ByVal Id As Integer, ByVal Count As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnSelectionboxListChanged
    End Sub

    Public Sub OnTextboxChanged(ByVal Id As Integer, ByVal Text As String) Implements SWPublished.PropertyManagerPage2Handler2.OnTextboxChanged
    End Sub
End Class
