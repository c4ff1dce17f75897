' Shows a property manager page where the user picks a report template and whether tolerance
' limits are calculated. On OK it fills a new Excel workbook from that template with one line per
' numbered marker of the active document. show builds the page once through initPage, and the page
' calls back into this class as its handler. OnClose counts the markers, writes each one through
' writeLine_Renamed onto function or dimension sheets, and deletes the template sheets left
' unused. writeLine_Renamed selects dimensions through oDoc, so oDoc must be set from outside
' before OK is pressed; AfterClose clears it again.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class PMHReportExcel
	Implements SWPublished.PropertyManagerPage2Handler2
	
    ''' <summary>
    ''' Created by initPage on the first show and reused afterwards, so the controls below exist
    ''' only once show has run.
    ''' </summary>
    Private propMan As LanroLio.PropertyManagerPage2
    Private group_Renamed As LanroLio.PropertyManagerPageGroup
    ''' <summary>
    ''' Set to checked on every show and read for each line by writeLine_Renamed; when unchecked,
    ''' columns 11 and 13 of dimension lines stay blank.
    ''' </summary>
    Private calcTol As LanroLio.PropertyManagerPageCheckbox
    ''' <summary>
    ''' The text of its selected item is used as a template file name in prefDataDir, so each item
    ''' added in initPage needs a matching .xlt file there.
    ''' </summary>
    Private repTemplate As LanroLio.PropertyManagerPageCombobox

    ''' <summary>
    ''' This class only ever sets it to Nothing (in AfterClose), so it must be assigned from outside
    ''' before OK, because writeLine_Renamed selects dimensions through it.
    ''' </summary>
    Public WithEvents oDoc As LanroLio.DrawingDoc
	Sub show()
		Dim boolstatus As Boolean
		Dim lErrors As Long
		Dim i As Short
		Dim cmd As LanroLio.PropertyManagerPageControl
		
		trcMsg("PMHReport.show() begin")
		
		On Error GoTo show_Error
		
		' The page is built only once; later calls show the same page and controls again.
		If propMan Is Nothing Then
			initPage()
		End If
		
		' Resets the checkbox on every call, so an unchecked choice from a previous run does not
		' carry over.
		calcTol.Checked = True
		
		trcMsg("propMan.show() ...")
		propMan.Show()
		
		trcMsg("PMHReport.show() end")
		
		Exit Sub
		
' If initPage left propMan or calcTol unset, the access above fails and ends here, so the page is
' not shown.
show_Error: 
		errMsg(Err, "PMHReport", "show")
		
		trcMsg("PMHReport.show() end")
	End Sub
	
	Sub initPage()
		Dim lErrors As Integer
		Dim nControls As Short
		
		trcMsg("initPage() begin")
		
		On Error GoTo initPage_Error
        ' Me is passed as the handler, so the page's events arrive in the SWPublished_ methods
        ' below; OK, Cancel and the close button all end in OnClose.
        propMan = theApp.CreatePropertyManagerPage("Prüfbericht",
            SwConst.swPropertyManagerPageOptions_e.swPropertyManagerOptions_OkayButton Or
            SwConst.swPropertyManagerPageOptions_e.swPropertyManagerOptions_CancelButton Or
            SwConst.swPropertyManagerPageOptions_e.swPropertyManagerOptions_CloseDialogButton, Me, lErrors)
		
		'Fügt ein Gruppenfeld hinzu
        group_Renamed = propMan.AddGroupBox(0, "Berichtart",
            SwConst.swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded Or SwConst.swAddGroupBoxOptions_e.swGroupBoxOptions_Visible)
		
        ' Ids 2 and 1 identify the combobox and the checkbox in handler callbacks, although the
        ' handlers here ignore them.
        repTemplate = group_Renamed.AddControl(2, SwConst.swControlType_e.swControlType_Combobox, lstrReportType, SwConst.swControlAlign_e.swControlAlign_LeftEdge,
            SwConst.swAddControlOptions_e.swControlOptions_Visible Or SwConst.swAddControlOptions_e.swControlOptions_Enabled, "Wählen Sie die Vorlagedatei für den Prüfbericht aus!")
        calcTol = group_Renamed.AddControl(1, SwConst.swControlType_e.swControlType_Checkbox, "Toleranzen berechnen", SwConst.swControlAlign_e.swControlAlign_LeftEdge,
            SwConst.swAddControlOptions_e.swControlOptions_Visible Or SwConst.swAddControlOptions_e.swControlOptions_Enabled, "Bestimmen Sie, ob die Toleranzen berechnet werden sollen!")

		' These item texts become file names in OnClose, for example prefDataDir &
		' "\Lieferant.xlt".
		repTemplate.AddItems("Lieferant")
		repTemplate.AddItems("Dorlerix")
		
		trcMsg("initPage() end")
		
		Exit Sub
		
initPage_Error: 
		errMsg(Err, "PMHReport", "initPage")
		
		trcMsg("initPage() end")
	End Sub
	
    Private Sub SWPublished_PropertyManagerPage2Handler2_AfterClose() Implements SWPublished.PropertyManagerPage2Handler2.AfterClose
		' AfterClose runs after OnClose has written the report, so the drawing reference is no
		' longer needed here.
		oDoc = Nothing
	End Sub
	
    Private Function SWPublished_PropertyManagerPage2Handler2_OnActiveXControlCreated(ByVal Id As Integer, ByVal Status As Boolean) As Integer Implements SWPublished.PropertyManagerPage2Handler2.OnActiveXControlCreated
		
	End Function
	
    Private Sub SWPublished_PropertyManagerPage2Handler2_OnButtonPress(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnButtonPress
	End Sub
	
    ''' <summary>
    ''' Nothing to do here, because calcTol.Checked is read directly while the lines are written.
    ''' </summary>
    Private Sub SWPublished_PropertyManagerPage2Handler2_OnCheckboxCheck(ByVal Id As Integer, ByVal Checked As Boolean) Implements SWPublished.PropertyManagerPage2Handler2.OnCheckboxCheck
	End Sub
	
    ''' <summary>
    ''' Builds the report unless the page was cancelled. It starts Excel, creates a workbook from
    ''' the chosen template, counts the active document's markers, writes them onto the sheets and
    ''' deletes the sheets that stayed unused.
    ''' </summary>
    Private Sub SWPublished_PropertyManagerPage2Handler2_OnClose(ByVal Reason As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnClose
        Dim i, tolPrecision As Short
	    Dim theExcel As Microsoft.Office.Interop.Excel.Application
	    Dim sheet As Object
	    Dim isFunc As Boolean
	    Dim propValue As String
	    Dim row As Short
	    Dim pos As Short
	    Dim noFlags As Short
	    Dim sheetFunc As Microsoft.Office.Interop.Excel.Worksheet
	    Dim sheetMass As Microsoft.Office.Interop.Excel.Worksheet
	    Dim sheetFuncNr As Short
	    Dim sheetMassNr As Short
	    Dim cols As Short
	    Dim rows As Short
	    Dim iFuncs As Short
	    Dim iMass As Short
	    Dim workBk As Microsoft.Office.Interop.Excel.Workbook
	    Dim flagNr As Object
	    Dim rowF As Short
	    Dim rowM As Short
	    Dim noSheetsFunc As Short
	    Dim noSheetsMass As Short
	    Dim maxExtTol As Short
	    Dim maxIntTol As Short
	    Dim maxNoFuncs As Short
	    Dim maxNoExtTols As Short
	    Dim infoText As String
	    Dim sFlagNr As String

        ' On Cancel no report is built.
        If Reason = SwConst.swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Cancel Then
            Exit Sub
        End If
        Dim doc As LanroLio.ModelDoc2
	
        trcMsg("anReport() begin")

        On Error GoTo anReportError

        ' A failed start raises an error that jumps to anReportError, because On Error is already
        ' active; the Nothing check below is a second guard.
        theExcel = CreateObject("Excel.Application")

        If theExcel Is Nothing Then
            MsgBox(lstrMBExcelKonnteNichtGestartetWerden)
            errMsg(Err, "PMHReport", "PropertyManagerPage2Handler2_OnClose: Excel konnte nicht erzeugt werden.")
            Exit Sub
        End If

        trcMsg("Set theExcel = CreateObject('Excel.Application')")

        doc = theApp.ActiveDoc

        ' Markers are numbered from 1 to noFlags - 1, and both loops below cover that range.
        noFlags = GetNextFlagID(doc)

        Dim XltName As String
        XltName = prefDataDir & "\" & repTemplate.ItemText(repTemplate.CurrentSelection) & ".xlt"
        trcMsg("noFlags = " & noFlags)
        trcMsg("Vorlage: " & XltName)

        ' Workbooks.Add with a template path creates a new, unsaved workbook based on that
        ' template, leaving the .xlt file itself unchanged.
        workBk = theExcel.Workbooks.Add(XltName)

        trcMsg("new Document")

        'Zählen wieviel Funktionsmarken und wieviele Massmarken vorhanden sind
        Dim noFuncs As Object = 0
        Dim noExtTols As Short = 0
        ' Each marker is a document property named by its number, with fields separated by "|".
        ' Field 0 equal to prefstrLabelType_Funktion counts as a function marker, and anything
        ' else counts as a dimension marker. Numbers whose property is empty are skipped, so gaps
        ' in the numbering are allowed.
        For flagNr = 1 To noFlags - 1
            sFlagNr = flagNr
            If GetProp(doc, sFlagNr) <> "" Then
                sFlagNr = flagNr
                If Split(GetProp(doc, sFlagNr), "|")(0) = prefstrLabelType_Funktion Then
                    noFuncs += 1
                Else
                    noExtTols += 1
                End If
            End If
        Next
        'Maximal 40 Funktionsmarken und 60 Massmarken zulassen.
        If noFuncs > 40 Then
            MsgBox(lstrMBMehrAls40Funktionsmarken)
        End If
        If noExtTols > 60 Then
            MsgBox(lstrMBMehrAls40Massmarken)
        End If

        'Blattzeilen- und Spaltenbelegung
        maxIntTol = 34
        maxExtTol = 34
        rowF = 1
        rowM = 1
        noSheetsFunc = 1
        noSheetsMass = 1
        sheetFuncNr = 2
        sheetMassNr = 4
        iFuncs = 2
        iMass = 3

        sheetFunc = workBk.Worksheets(sheetFuncNr)
        sheetMass = workBk.Worksheets(sheetMassNr)

        trcMsg("Starte Reporterzeugung...")

        'Alle Marken durchlaufen
        For i = 1 To noFlags - 1
            sFlagNr = i
            If GetProp(doc, sFlagNr) <> "" Then
                sFlagNr = i
                If Split(GetProp(doc, sFlagNr), "|")(0) = prefstrLabelType_Funktion Then
                    'Funktionsmarke
                    ' Past the template's last function sheet (more than 40 markers) a marker is
                    ' left out rather than written over a dimension sheet.
                    If rowF <= 20 Then writeLine_Renamed(GetProp(doc, CStr(i)), sheetFunc, maxIntTol + rowF, i, False)
                    rowF = rowF + 1
                    ' The next sheet is taken only when another function marker follows and the
                    ' template has one, so a full last sheet leaves no empty sheet behind.
                    If rowF > 20 And noFuncs > noSheetsFunc * 20 And noSheetsFunc < iFuncs Then
                        ' With 25 function markers, markers 1 to 20 fill rows 35 to 54 of
                        ' worksheet 2, then rowF reaches 21 and 25 > 20, so worksheet 3 takes the
                        ' last 5 in rows 35 to 39. With exactly 20 markers, 20 > 20 is false and
                        ' worksheet 3 stays unused.
                        sheetFuncNr = sheetFuncNr + 1
                        noSheetsFunc = noSheetsFunc + 1
                        sheetFunc = workBk.Worksheets(sheetFuncNr)
                        rowF = 1
                    End If
                Else
                    'Massmarke
                    If rowM <= 20 Then writeLine_Renamed(GetProp(doc, CStr(i)), sheetMass, maxExtTol + rowM, i, True)
                    rowM = rowM + 1
                    ' The same rule applies to dimension markers across worksheets 4 to 6, at 20
                    ' markers per sheet.
                    If rowM > 20 And noExtTols > noSheetsMass * 20 And noSheetsMass < iMass Then
                        sheetMassNr = sheetMassNr + 1
                        noSheetsMass = noSheetsMass + 1
                        sheetMass = workBk.Worksheets(sheetMassNr)
                        rowM = 1
                    End If
                End If
            End If
        Next

        ' Turns off Excel's confirmation prompt, which would otherwise stop at each sheet
        ' deletion; it is turned back on after the deletions.
        theExcel.DisplayAlerts = False
        'Ueberzaehlige Seiten am Ende loeschen
        For i = 1 To iMass - noSheetsMass
            trcMsg("delete sheetMass: " & i & " (" & sheetMassNr + 1 & ")")
            workBk.Worksheets(sheetMassNr + 1).delete()
        Next
        ' The unused function sheet sits at sheetFuncNr + 1, which is worksheet 3 when only
        ' worksheet 2 was filled.
        For i = 1 To iFuncs - noSheetsFunc
            trcMsg("delete sheetFunc: " & i & " (" & sheetFuncNr + 1 & ")")
            workBk.Worksheets(sheetFuncNr + 1).delete()
        Next
        theExcel.DisplayAlerts = True

        'Excel sichtbar machen
        workBk = Nothing
        theExcel.Visible = True
        theExcel = Nothing

        trcMsg("anReport() end")
	
        Exit Sub
anReportError: 
        errMsg(Err, "modTools", "anReport")
        ' After an error, whatever was written so far is still shown rather than left in a hidden
        ' Excel instance.
        If Not (theExcel Is Nothing) Then
            workBk = Nothing
            theExcel.Visible = True
            theExcel = Nothing
        End If
        trcMsg("anReport() end")
	End Sub
	
    ''' <summary>
    ''' Writes one marker's line at the given row. Column 1 gets the type symbol and marker number,
    ''' and column 2 gets either a free text or the dimension text with its tolerance. For dimension
    ''' markers (extTol), columns 11 and 13 get the two computed limits. In propString, field 0 is
    ''' the marker type and field 1 is either a text starting with "#" or a dimension name.
    ''' </summary>
    Private Sub writeLine_Renamed(ByRef propString As String, ByRef oSheet As Microsoft.Office.Interop.Excel.Worksheet, ByRef row As Short, ByRef pos As Short, ByRef extTol As Boolean)
        Dim i, obP, obPMinor, tolPrecision As Short
        Dim allDimText As String
        Dim dimText As String
        Dim dimPrefix As String
        Dim dim_Renamed As LanroLio.Dimension
	    Dim obZahl As Double
	    Dim obZahlMinor As Double
	    Dim fl As String
	    Dim flz As String
	    Dim tol As Object
	    Dim obVz, obVzMinor As String
	    Dim fc As LanroLio.DisplayDimension
	    Dim obZahlText, obZahlSmallText As String
	    Dim tolSmallText As String
	    Dim prefix As String
        Dim dName As String

        Dim stringArray() As String = Split(propString, "|")

        fl = stringArray(0)
        dName = getFlagType(fl).symbol
	    ' For free text, the "#" is dropped and each "*" becomes a line break, so "#A*B" puts A
	    ' and B on two lines of the cell.
	    If Left(stringArray(1), 1) = "#" Then
	        Dim Message As String = Right(stringArray(1), Len(stringArray(1)) - 1)
            Message = Replace(Message, "*", vbCrLf)
        oSheet.Cells(row, 2) = Message
    Else
	        flz = Trim(stringArray(1))

        trcMsg("dimName: " & flz)
	        'Plan dimName and toleranceinfo
        oDoc.ClearSelection2(True)

        oDoc.Extension.SelectByID2(flz, "DIMENSION", 0, 0, 0, False, 0, Nothing, 0)
	
        trcMsg("" & flz & " selected")

        Dim selMgr As LanroLio.SelectionMgr = oDoc.SelectionManager

	        trcMsg("count: " & selMgr.GetSelectedObjectCount())
	        ' If no dimension of that name gets selected, column 2 stays unwritten, but column 1
	        ' is still filled below.
	        If selMgr.GetSelectedObjectCount > 0 Then
                fc = selMgr.GetSelectedObject5(1)
                dim_Renamed = fc.GetDimension
		        ' An angular dimension is converted as degrees, all others as
		        ' millimetres.
		        If fc.GetType = SwConst.swDimensionType_e.swAngularDimension Then
			        prefix = "deg"
		        Else
			        prefix = "mm"
		        End If

                tol = dim_Renamed.GetToleranceValues()

                ' A precision of -2 keeps the default of 2 decimals; any other value is used as it
                ' is.
                obP = 2
                If fc.GetPrimaryPrecision2 <> -2 Then
                    obP = fc.GetPrimaryPrecision2
                End If
                tolPrecision = 2
                ' Tolerance decimals: -3 takes over the nominal precision obP, -2 gives 2, and any
                ' other value is used directly.
                If fc.GetPrimaryTolPrecision2 = -3 Then
                    tolPrecision = obP
                ElseIf fc.GetPrimaryTolPrecision2 = -2 Then
                    tolPrecision = 2
                Else
                    tolPrecision = fc.GetPrimaryTolPrecision2
                End If

                obZahlText = ""
                obZahlSmallText = ""
                tolSmallText = ""

                ' Both limits are computed only when tolerance values are returned; otherwise
                ' obZahlSmallText and tolSmallText stay empty.
                If Not IsNothing(tol) Then
                    obZahl = dim_Renamed.GetSystemValue2("")
                    obZahlMinor = dim_Renamed.GetSystemValue2("")
                    trcMsg("tol: " & dim_Renamed.FullName & " " & convert(tol(0), prefix) & " " & convert(tol(1), prefix))

                    ' For a symmetric tolerance, tol(1) is used as the half width: a nominal of 10
                    ' with 0.05 gives 9.95 and 10.05. Otherwise tol(0) and tol(1) are added to the
                    ' nominal: 20 with -0.1 and 0.2 gives 19.9 and 20.2. Each term is rounded
                    ' before adding.
                    If dim_Renamed.GetToleranceType = SwConst.swTolType_e.swTolSYMMETRIC Then 'symmetrical
                        obZahl = System.Math.Round(convert(obZahl, prefix), obP) - System.Math.Round(convert(tol(1), prefix), tolPrecision)
                        obZahlMinor = System.Math.Round(convert(obZahlMinor, prefix), obP) + System.Math.Round(convert(tol(1), prefix), tolPrecision)
                    Else
                        obZahl = System.Math.Round(convert(obZahl, prefix), obP) + System.Math.Round(convert(tol(0), prefix), tolPrecision)
                        obZahlMinor = System.Math.Round(convert(obZahlMinor, prefix), obP) + System.Math.Round(convert(tol(1), prefix), tolPrecision)
                    End If

                    obZahlText = "" & obZahl & " - " & obZahlMinor

                    obZahlSmallText = "" & obZahl
                    tolSmallText = "" & obZahlMinor

                End If

                ' The nominal value in mm or degrees, rounded to obP decimals, is the base of the
                ' text forms below except the limit form.
                dimText = System.Math.Round(convert(dim_Renamed.GetSystemValue2(""), prefix), obP)

                trcMsg("dimText: " & dimText)
                trcMsg("dimPrefix: " & fc.GetText(SwConst.swDimensionTextParts_e.swDimensionTextPrefix))
                ' The two markup codes become the diameter and degree signs; any other prefix text
                ' is kept, with a space after it when not empty.
                If fc.GetText(SwConst.swDimensionTextParts_e.swDimensionTextPrefix) = "<MOD-DIAM>" Then
                    dimPrefix = "Ø "
                ElseIf fc.GetText(SwConst.swDimensionTextParts_e.swDimensionTextPrefix) = "<MOD-DEG>" Then
                    dimPrefix = "º "
                Else
                    dimPrefix = fc.GetText(SwConst.swDimensionTextParts_e.swDimensionTextPrefix)
                    If fc.GetText(SwConst.swDimensionTextParts_e.swDimensionTextPrefix) <> "" Then
                        dimPrefix &= " "
                    End If
                End If


                ' For a bilateral tolerance, the signs come from tol(0) and tol(1) and the values
                ' are written unsigned, so 20 with -0.1 and 0.2 gives "20  -0.1 +0.2".
                If (dim_Renamed.GetToleranceType = SwConst.swTolType_e.swTolBILAT) Then 'bilateral
                    obVz = "+"
                    obVzMinor = "+"
                    If tol(0) < 0 Then obVz = "-"
                    If tol(1) < 0 Then
                        obVzMinor = "-"
                    End If
                    dimPrefix = dimPrefix & dimText & "  " & obVz & _
                                System.Math.Abs(System.Math.Round(convert(tol(0), prefix), tolPrecision)) & " " & _
                                obVzMinor & System.Math.Abs(System.Math.Round(convert(tol(1), prefix), tolPrecision))

                ElseIf (dim_Renamed.GetToleranceType = SwConst.swTolType_e.swTolSYMMETRIC) Then 'symmetrical
                    dimPrefix = dimPrefix & dimText & " ± " & _
                                System.Math.Round(convert(tol(1), prefix), tolPrecision)

                ElseIf (dim_Renamed.GetToleranceType = SwConst.swTolType_e.swTolLIMIT) Then
                    ' A limit tolerance shows the two limits computed above instead of the
                    ' nominal, for example "19.9  20.2".
                    dimPrefix = dimPrefix & obZahlSmallText & "  " & tolSmallText
                ElseIf (dim_Renamed.GetToleranceType = SwConst.swTolType_e.swTolFIT) Then
                    dimPrefix = dimPrefix & dimText & " " & dim_Renamed.GetToleranceFitValues
                ElseIf (dim_Renamed.GetToleranceType = SwConst.swTolType_e.swTolNONE) Then
                    obZahlText = ""
                    dimPrefix = dimPrefix & dimText
                Else
                    dimPrefix = dimPrefix & dimText
                End If

                ' Postfix
                If fc.GetText(SwConst.swDimensionTextParts_e.swDimensionTextSuffix) = "<MOD-DIAM>" Then
                    dimPrefix = dimPrefix + "Ø"
                ElseIf fc.GetText(SwConst.swDimensionTextParts_e.swDimensionTextSuffix) = "<MOD-DEG>" Then
                    dimPrefix = dimPrefix + "º"
                Else
                    dimPrefix = dimPrefix + fc.GetText(SwConst.swDimensionTextParts_e.swDimensionTextSuffix)
                End If

                ' Without tolerance calculation the limits are not written to columns 11 and 13.
                If (calcTol.Checked = False) Then
                    ' This runs after the column 2 text is built, so a limit tolerance still shows
                    ' its limits there; only columns 11 and 13 go blank.
                    obZahlText = ""
                    obZahlSmallText = ""
                    tolSmallText = ""
                End If

                trcMsg("allDimText: " & dimPrefix)
            oSheet.Cells(row, 2) = dimPrefix
            If extTol Then
                oSheet.Cells(row, 11) = obZahlSmallText
                oSheet.Cells(row, 13) = tolSmallText
            End If
        End If
    End If

        ' A $delta symbol is written as the Greek delta character into column 1, so nothing extra
        ' is appended as text below.
        If (dName = "$delta") Then
            oSheet.Cells(row, 1) = ChrW(&H394S)
            dName = ""
        End If
	
        ' The symbol and marker number are appended to whatever column 1 already holds, so symbol
        ' "F" with marker 7 adds "F7".
        oSheet.Cells(row, 1) = oSheet.Cells(row, 1) + dName + CStr(pos)
	End Sub
	
    Private Sub SWPublished_PropertyManagerPage2Handler2_OnComboboxEditChanged(ByVal Id As Integer, ByVal text As String) Implements SWPublished.PropertyManagerPage2Handler2.OnComboboxEditChanged
	End Sub
	
    ''' <summary>
    ''' The selection is read from repTemplate.CurrentSelection when the page closes, so nothing is
    ''' needed here.
    ''' </summary>
    Private Sub SWPublished_PropertyManagerPage2Handler2_OnComboboxSelectionChanged(ByVal Id As Integer, ByVal Item As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnComboboxSelectionChanged
	End Sub
	
    Private Sub SWPublished_PropertyManagerPage2Handler2_OnGroupCheck(ByVal Id As Integer, ByVal Checked As Boolean) Implements SWPublished.PropertyManagerPage2Handler2.OnGroupCheck
	End Sub
	
    Private Sub SWPublished_PropertyManagerPage2Handler2_OnGroupExpand(ByVal Id As Integer, ByVal Expanded As Boolean) Implements SWPublished.PropertyManagerPage2Handler2.OnGroupExpand
	End Sub
	
    ''' <summary>
    ''' Opens manual.chm under prefHomePath with hh.exe, quoting the path so that spaces in it
    ''' survive. With no Return, the function gives the default False.
    ''' </summary>
    Private Function SWPublished_PropertyManagerPage2Handler2_OnHelp() As Boolean Implements SWPublished.PropertyManagerPage2Handler2.OnHelp
        trcMsg("hh.exe " & prefHomePath & "\doc\manual.chm")
        Shell("hh.exe """ & prefHomePath & "\doc\manual.chm""", VB.AppWinStyle.NormalFocus)
    End Function
	
    Private Sub SWPublished_PropertyManagerPage2Handler2_OnListboxSelectionChanged(ByVal Id As Integer, ByVal Item As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnListboxSelectionChanged
	End Sub
	
    ''' <summary>
    ''' Nothing converts to False for the Boolean result.
    ''' </summary>
    Private Function SWPublished_PropertyManagerPage2Handler2_OnNextPage() As Boolean Implements SWPublished.PropertyManagerPage2Handler2.OnNextPage
        Return Nothing
	End Function
	
    Private Sub SWPublished_PropertyManagerPage2Handler2_OnNumberboxChanged(ByVal Id As Integer, ByVal value As Double) Implements SWPublished.PropertyManagerPage2Handler2.OnNumberboxChanged
	End Sub
	
    Private Sub SWPublished_PropertyManagerPage2Handler2_OnOptionCheck(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnOptionCheck
	End Sub
	
    Private Function SWPublished_PropertyManagerPage2Handler2_OnPreviousPage() As Boolean Implements SWPublished.PropertyManagerPage2Handler2.OnPreviousPage
        Return Nothing
	End Function
	
    Private Sub SWPublished_PropertyManagerPage2Handler2_OnSelectionboxCalloutCreated(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnSelectionboxCalloutCreated
	End Sub
	
    Private Sub SWPublished_PropertyManagerPage2Handler2_OnSelectionboxCalloutDestroyed(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnSelectionboxCalloutDestroyed
	End Sub
	
    Private Sub SWPublished_PropertyManagerPage2Handler2_OnSelectionboxFocusChanged(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnSelectionboxFocusChanged
	End Sub
	
    Private Sub SWPublished_PropertyManagerPage2Handler2_OnSelectionboxListChanged(ByVal Id As Integer, ByVal Count As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnSelectionboxListChanged
	End Sub
	
    Private Sub SWPublished_PropertyManagerPage2Handler2_OnTextboxChanged(ByVal Id As Integer, ByVal text As String) Implements SWPublished.PropertyManagerPage2Handler2.OnTextboxChanged
	End Sub
End Class
