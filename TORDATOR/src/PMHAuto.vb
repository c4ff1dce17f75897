' Runs a property-manager page that places numbered flags next to the annotations of a drawing.
' show builds the page once through initPage and opens it. The host then calls OnClose, which
' copies the checkbox, combo and selection state into fields and preference variables, and then
' AfterClose, which acts only when OnClose recorded OK. AfterClose takes a starting number from
' GetNextFlagID and passes each chosen view to flagsForView. flagsForView filters the view's
' annotations by those options, stores a property string per flag, inserts the flag at an offset
' from the annotation and advances the shared counter ix.
Imports Microsoft.VisualBasic.Compatibility
Imports System.Math
Imports LanroLio
Imports SwConst

Public Class PMHAuto

    'PropertyManager
    Implements SWPublished.PropertyManagerPage2Handler2
    Private propMan As LanroLio.PropertyManagerPage2
    Private group As LanroLio.PropertyManagerPageGroup
    Private combo As LanroLio.PropertyManagerPageCombobox
    Private groupOri As PropertyManagerPageGroup
    Private delete As PropertyManagerPageButton
    Private sel As PropertyManagerPageSelectionbox
    Private elements As PropertyManagerPageGroup
    Private bText As PropertyManagerPageCheckbox
    Private bDim As PropertyManagerPageCheckbox
    Private bInspDim As PropertyManagerPageCheckbox
    Private bSF As PropertyManagerPageCheckbox
    Private bGtol As PropertyManagerPageCheckbox
    Private bDatum As PropertyManagerPageCheckbox
    ''' <summary>
    ''' Number of the next flag. AfterClose sets it once per run, and flagsForView uses it as the
    ''' property name and label, then increments it after each placed flag, so numbers keep rising
    ''' across views and sheets.
    ''' </summary>
    Private ix As Short
    ''' <summary>
    ''' nSelCnt, sFlagType and bAll are written only in OnClose from the page controls, and only
    ''' AfterClose and flagsForView read them.
    ''' </summary>
    Private nSelCnt As Short
    Private sFlagType As String
    Private bOk As Boolean
    Private cbAll As PropertyManagerPageCheckbox
    Private bAll As Boolean
    ''' <summary>
    ''' Drawing the flags are placed on. The caller must set it before the page closes with OK,
    ''' because AfterClose and flagsForView work on it directly.
    ''' </summary>
    Public WithEvents oDoc As LanroLio.DrawingDoc

    Public Sub show()

        trcMsg("PMHAuto.show() begin")

        Try
            ' The page and its controls are built on the first call only. Later calls reopen the
            ' same page, so checkbox states carry over from the previous use.
            If propMan Is Nothing Then
                initPage()
            End If

            'Filter to accept only views
            Dim aFilters(0) As Integer
            ' The view filter is applied again on every show, before the page opens.
            aFilters(0) = swSelectType_e.swSelDRAWINGVIEWS 'view
            sel.SetSelectionFilters(aFilters)

            trcMsg("propMan.show() ...")
            propMan.Show()

            trcMsg("PMHAuto.show() end")

        Catch ex As Exception
            ' Errors are reported through the shared errMsg helper, and the message is also added
            ' to the trace.
            errMsg(Err, "PMHAuto", "show")
            trcMsg("PMHAuto.show() end" & ex.Message)
        End Try

    End Sub

    Public Sub initPage()
        Dim Errors As Integer
        Dim i As Integer
        trcMsg("initPage() begin")
        On Error GoTo err
        ' The page gets Me as its handler, so the host calls the On* methods of this class.
        propMan = theApp.CreatePropertyManagerPage(lstrPruefmarken,
            swPropertyManagerPageOptions_e.swPropertyManagerOptions_OkayButton Or
            swPropertyManagerPageOptions_e.swPropertyManagerOptions_CancelButton Or
            swPropertyManagerPageOptions_e.swPropertyManagerOptions_CloseDialogButton, Me, Errors)

        'Group
        group = propMan.AddGroupBox(0, lstrPruefmarken,
            swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded Or swAddGroupBoxOptions_e.swGroupBoxOptions_Visible)
        'Combo
        combo = group.AddControl(1, swControlType_e.swControlType_Combobox, lstrflag_type, swControlAlign_e.swControlAlign_LeftEdge,
            swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled, lstrTTWaehlenSieEinenTypAus)

        ' Control IDs must stay unique. OnCheckboxCheck identifies the whole-drawing checkbox by
        ' its ID 8, and the remaining IDs are 0 to 7, 9 and 10.
        elements = propMan.AddGroupBox(2, lstrOptions,
            swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded Or swAddGroupBoxOptions_e.swGroupBoxOptions_Visible)
        bDim = elements.AddControl(3, swControlType_e.swControlType_Checkbox, lstrDimens, swControlAlign_e.swControlAlign_LeftEdge,
            swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled, lstrDimens)
        bInspDim = elements.AddControl(9, swControlType_e.swControlType_Checkbox, lstInspec_Dimension, swControlAlign_e.swControlAlign_LeftEdge,
            swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled, lstInspec_Dimension)
        bText = elements.AddControl(4, swControlType_e.swControlType_Checkbox, "Text", swControlAlign_e.swControlAlign_LeftEdge,
            swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled, "Text")
        bSF = elements.AddControl(5, swControlType_e.swControlType_Checkbox, lstrSurface, swControlAlign_e.swControlAlign_LeftEdge,
            swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled, lstrSurface)
        bGtol = elements.AddControl(6, swControlType_e.swControlType_Checkbox, lstrFrm_Pos, swControlAlign_e.swControlAlign_LeftEdge,
            swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled, lstrFrm_Pos)
        bDatum = elements.AddControl(7, swControlType_e.swControlType_Checkbox, lstrHint, swControlAlign_e.swControlAlign_LeftEdge,
            swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled, lstrHint)
        ' Only the two dimension options start checked; text, surface, form-position and datum
        ' start cleared.
        bDim.Checked = True
        bInspDim.Checked = True

        ' The default type is listed first, and the other non-empty names follow in A, B, C order.
        ' Example: with default equal to prefFlagB.name and all three named, the list is B, A, C.
        ' If the default matches none of the names, A, B and C are simply listed in order,
        ' skipping empty names.
        If prefDefaultType = prefFlagA.name Then   'prefFlagA
            combo.AddItems((prefFlagA.name))
            If prefFlagB.name <> "" Then
                combo.AddItems(prefFlagB.name)
            End If
            If prefFlagC.name <> "" Then
                combo.AddItems((prefFlagC.name))
            End If
        ElseIf prefDefaultType = prefFlagB.name Then  'prefFlagB
            combo.AddItems(prefFlagB.name)
            If prefFlagA.name <> "" Then
                combo.AddItems(prefFlagA.name)
            End If
            If prefFlagC.name <> "" Then
                combo.AddItems((prefFlagC.name))
            End If
        ElseIf prefDefaultType = prefFlagC.name Then  'prefFlagC
            combo.AddItems((prefFlagC.name))
            If prefFlagA.name <> "" Then
                combo.AddItems(prefFlagA.name)
            End If
            If prefFlagB.name <> "" Then
                combo.AddItems(prefFlagB.name)
            End If
        Else
            If prefFlagA.name <> "" Then
                combo.AddItems(prefFlagA.name)
            End If
            If prefFlagB.name <> "" Then
                combo.AddItems(prefFlagB.name)
            End If
            If prefFlagC.name <> "" Then
                combo.AddItems(prefFlagC.name)
            End If
        End If

        combo.Height = 100
        ' Extra types come from prefFlags(3) onward, in order, up to index 30. The list ends at
        ' the first entry whose used is False, so entries after a gap are never offered.
        For i = 3 To 30
            If prefFlags(i).used = False Then
                Exit For
            End If
            combo.AddItems(prefFlags(i).name)
        Next
        'Group Selection List Box
        sel = group.AddControl(10, swControlType_e.swControlType_Selectionbox, "Views", swControlAlign_e.swControlAlign_LeftEdge,
            swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled, _
        "Choose the view on which the flags should be placed!")
        sel.Height = 70

        ' ID 8 is the value OnCheckboxCheck tests to hide or show the view selection box.
        cbAll = group.AddControl(8, swControlType_e.swControlType_Checkbox, lstrWhole_drawing, swControlAlign_e.swControlAlign_LeftEdge,
            swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled, "Whole Drawing")
        trcMsg("initPage() end")
        Exit Sub

err:
        errMsg(Err, "PMHAuto", "initPage")
        trcMsg("initPage() end")
    End Sub

    Private Function OnActiveXControlCreated(ByVal Id As Integer, ByVal Status As Boolean) As Integer Implements SWPublished.PropertyManagerPage2Handler2.OnActiveXControlCreated

    End Function

    'Start...
    Private Sub OnButtonPress(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnButtonPress
        MessageBox.Show("Start ...")
    End Sub

    Private Sub OnCheckboxCheck(ByVal Id As Integer, ByVal Checked As Boolean) Implements SWPublished.PropertyManagerPage2Handler2.OnCheckboxCheck
        ' Checking "whole drawing" hides the view selection box, because AfterClose then ignores
        ' the selected views and visits every view on every sheet.
        If (Id = 8) Then
            If cbAll.Checked Then
                sel.visible = False
            Else
                sel.visible = True
            End If

        End If

    End Sub
    ''' <summary>
    ''' Returns lowercase "true"/"false", unlike the CStr calls in OnClose, which produce
    ''' "True"/"False".
    ''' </summary>
    Private Function boolToStr(ByRef value As Boolean) As String
        If value Then
            boolToStr = "true"
        Else
            boolToStr = "false"
        End If
    End Function

    Private Sub OnClose(ByVal Reason As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnClose
        ' Only OK places flags. On any other reason (Cancel, Escape, a closing drawing) only bOk
        ' changes, so nSelCnt, sFlagType and bAll keep their values from the last OK.
        If Reason <> swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay Then
            bOk = False
            Exit Sub
        End If
        bOk = True
        ' The options are stored as CStr text, "True" or "False". flagsForView compares these
        ' preference values against True to decide which annotation types to flag.
        prefDefAFlgDatum = CStr(bDatum.Checked)
        prefDefAFlgText = CStr(bText.Checked)
        prefDefAFlgDim = CStr(bDim.Checked)
        prefDefAFlgInspDim = CStr(bInspDim.Checked)
        prefDefAFlgSF = CStr(bSF.Checked)
        prefDefAFlgGTol = CStr(bGtol.Checked)
        ' AfterClose later reads this many objects from the document's selection manager, with
        ' indices starting at 1. A count of 0 therefore places no flags unless bAll is set.
        nSelCnt = sel.ItemCount
        ' The flag type is the text of the current combo entry, and flagsForView passes it to
        ' prepareProp and insertDiagFlag.
        sFlagType = combo.ItemText(combo.CurrentSelection)
        bAll = cbAll.Checked()


    End Sub

    Private Sub AfterClose() Implements SWPublished.PropertyManagerPage2Handler2.AfterClose
        Dim vSheets As Object
        Dim sSheet As String
        Dim swView As LanroLio.View
        Dim views As New List(Of LanroLio.View)
        Dim i As Short
        trcMsg("PMHAuto.AfterClose() begin")
        On Error GoTo err
        ' Nothing happens unless the last OnClose reported OK.
        If Not bOk Then Exit Sub
        ' Neue Marken werden hinter der letzten vorhandenen nummeriert.
        ix = GetNextFlagID(oDoc)
        If bAll Then
            ' The active sheet name is saved here so that it can be reactivated after every sheet
            ' has been visited.
            sSheet = oDoc.GetCurrentSheet.GetName
            vSheets = oDoc.GetSheetNames
            ' GetSheetNames returns an array indexed from 0, so UBound covers every sheet. Each
            ' sheet is activated before its views are read.
            For i = 0 To UBound(vSheets)
                oDoc.ActivateSheet(vSheets(i))
                ' Die erste Ansicht ist das Blatt selbst.
                swView = oDoc.GetFirstView.GetNextView
                Do While Not swView Is Nothing
                    flagsForView(swView, oDoc)
                    swView = swView.GetNextView
                Loop
            Next
            ' Returns the user to the sheet that was active before the loop.
            oDoc.ActivateSheet(sSheet)
        Else
            ' The selected views are collected into a list first, so placing flags cannot change
            ' the selection before every view has been read.
            For i = 1 To nSelCnt
                views.Add(oDoc.SelectionManager.GetSelectedObject5(i))
            Next
            For Each swView In views
                flagsForView(swView, oDoc)
            Next
        End If
        trcMsg("PMHAuto.AfterClose() end")
        Exit Sub
' Any error, including one that escapes flagsForView before its Try block, ends the whole run
' here.
err:
        errMsg(Err, "PMHAuto", "AfterClose")
        trcMsg("PMHAuto.AfterClose() end")
    End Sub

    'Macht die Flags
    Private Sub flagsForView(ByRef swView As LanroLio.View, ByRef oDrw As DrawingDoc)
        Dim moAnn As Annotation
        Dim TransMatrix As LanroLio.MathTransform
        Dim pt As LanroLio.MathPoint
        Dim pos As Object
        Dim viewAxis As LanroLio.MathVector
        Dim propString As String
        Dim strDimName As String
        Dim Angle As Double
        Dim oMathUtils As LanroLio.MathUtility
        Dim DblArr(0 To 2) As Double
        Dim tmp As Object
        Dim insertedOK As Boolean

        ' Annotations are read through GetFirstAnnotation3/GetNext3, so flags are placed in the
        ' order the view returns them.
        moAnn = swView.GetFirstAnnotation3
        oMathUtils = theApp.GetMathUtility()

        Try
            trcMsg("flagsForView: " & swView.Name)

            Do While Not moAnn Is Nothing
                ' Only visible annotations pass, and each annotation type needs its own option: a
                ' dimension either dimension option, the others their own.
                If ((moAnn.OwnerType = swAnnotationOwner_e.swDetailingNoOwner) Or _
                    (moAnn.OwnerType = swAnnotationOwner_e.swDetailingSheet)) And _
                    (Not moAnn.GetType() = 12) And _
                    ((moAnn.GetType() = swAnnotationType_e.swDisplayDimension And (prefDefAFlgDim = True Or prefDefAFlgInspDim = True)) Or _
                    (moAnn.GetType() = swAnnotationType_e.swSFSymbol And prefDefAFlgSF = True) Or _
                    (moAnn.GetType() = swAnnotationType_e.swDatumTag And prefDefAFlgDatum = True) Or _
                    (moAnn.GetType() = swAnnotationType_e.swGTol And prefDefAFlgGTol = True) Or _
                    (moAnn.GetType() = swAnnotationType_e.swNote And prefDefAFlgText = True)) _
                    And moAnn.Visible = swAnnotationVisibilityState_e.swAnnotationVisible Then

                    If (moAnn.GetType() = swAnnotationType_e.swDisplayDimension) Then
                        ' Inspection dimensions need the inspection option and plain dimensions
                        ' need the dimension option. Example: with only the inspection box
                        ' checked, a plain dimension jumps to nextannotation and takes no number.
                        If (moAnn.GetSpecificAnnotation.Inspection And prefDefAFlgInspDim = True) Or (Not moAnn.GetSpecificAnnotation.Inspection And prefDefAFlgDim = True) Then
                            'continue
                        Else
                            GoTo nextannotation
                        End If
                    End If

                    'Standart
                    propString = prepareProp(moAnn, "*", "*", "*", "*", "*")

                    ' With duplicates turned off, the second "|"-separated field of the wildcard
                    ' property string is looked up as the dimension name. If that name already has
                    ' a flag, the dimension is skipped. A string without "|" makes Split return
                    ' one element, so index 1 throws and the Catch ends this view.
                    If prefDuplicateFlags = False And moAnn.GetType = swAnnotationType_e.swDisplayDimension Then
                        strDimName = Split(propString, "|")(1)
                        trcMsg("dimName: " & strDimName)
                        If ExistsFlag(oDrw, strDimName) = True Then
                            GoTo nextannotation
                        End If

                    End If

                    ' The real property string carries the flag type, kind "A", the view's
                    ' configuration and name, and the flag number. It is stored under the name
                    ' CStr(ix) so that the flag and its data share a number.
                    propString = prepareProp(moAnn, sFlagType, "A", swView.ReferencedConfiguration, swView.Name, CStr(ix))

                    If Not theApp Is Nothing Then
                        SetProp(theApp.ActiveDoc, CStr(ix), propString)
                    Else
                        trcMsg("Fehler: Kein Objekt vorhanden für SetProp in flagsForView")
                    End If

                    insertedOK = oDoc.ActivateView(swView.Name)
                    pos = moAnn.GetPosition

                    trcMsg("pos: " & CStr(pos(0)) & ";" & CStr(pos(1)))


                    'Berechne den Winkel der Linie Ursprung  - Flag Pos
                    Dim tmpx As Object = 0
                    Dim tmpy As Object = 0
                    Dim totalOffset As Double = 0
                    Dim outline As Object
                    Dim x0 As Double
                    Dim y0 As Double

                    outline = swView.GetOutline
                    ' x0 and y0 are the midpoints of outline entries 0/2 and 1/3. Example: an
                    ' outline of (0.1, 0.05, 0.3, 0.15) gives x0 = 0.2 and y0 = 0.1.
                    x0 = outline(0) + (outline(2) - outline(0)) / 2
                    y0 = outline(1) + (outline(3) - outline(1)) / 2
                    ' Arguments are passed as (dx, dy) and the angle is measured from the x axis, so
                    ' 0 means directly to the right of the centre and π/2 straight above. The view
                    ' rotation is then subtracted.
                    Angle = Atan2((pos(0) - x0), (pos(1) - y0)) - swView.Angle

                    If (moAnn.GetType = swAnnotationType_e.swSFSymbol) Or (moAnn.GetType = swAnnotationType_e.swGTol) Then
                        ' Values are in metres, so x_Offset and y_offset are divided by 1000
                        ' below. Surface symbols and geometric tolerances add 0.01, and the
                        ' function type adds 0.006, so a surface symbol of function type gets
                        ' 0.016 added.
                        totalOffset = totalOffset + 0.01  ' für Form und Lage und Oberflächensymbol (immer +10 mm)
                    End If

                    If sFlagType = prefstrLabelType_Funktion Then
                        totalOffset = totalOffset + 0.006
                    End If

                    ' Inside (0, π) the cosine is scaled by the x offset and the sine by the y
                    ' offset; outside that range the two offsets swap. Example: Angle = π/4,
                    ' x_Offset = 5, y_offset = 5 and a geometric tolerance give a radius of 0.005
                    ' + 0.01 = 0.015, so tmpx and tmpy are both about 0.0106.
                    If Angle > 0 And Angle < 3.14159265358979 Then
                        tmpx = Cos(Angle) * (x_Offset / 1000 + totalOffset)
                        tmpy = Sin(Angle) * (y_offset / 1000 + totalOffset)
                    Else
                        tmpx = Cos(Angle) * (y_offset / 1000 + totalOffset)
                        tmpy = Sin(Angle) * (x_Offset / 1000 + totalOffset)
                    End If
                    If moAnn.GetType = swAnnotationType_e.swDisplayDimension Then
                        trcMsg(moAnn.GetSpecificAnnotation.GetType.ToString)
                        Dim oDispDim As LanroLio.DisplayDimension = moAnn.GetSpecificAnnotation
                        ' For dimensions whose specific type is 7, 8 or 1, tmpx moves 0.004 toward
                        ' zero. Example: -0.0106 becomes -0.0066, and 0.003 becomes -0.001.
                        If oDispDim.GetType = 7 Or oDispDim.GetType = 8 Or oDispDim.GetType = 1 Then
                            If tmpx < 0 Then
                                tmpx = tmpx + 0.004
                            Else
                                tmpx = tmpx - 0.004
                            End If
                        End If
                    End If

                    ' The view's position on the sheet is the pivot of the rotation built below.
                    DblArr(0) = swView.Position(0)
                    DblArr(1) = swView.Position(1)
                    DblArr(2) = 0.0#

                    tmp = DblArr
                    '>> Create a point in the 3D space
                    pt = oMathUtils.CreatePoint(tmp)

                    'Viewachse ist immer die z-Achse

                    '>> Reinitialise the 3D point array variable
                    DblArr(0) = 0.0#
                    DblArr(1) = 0.0#
                    DblArr(2) = 1.0#

                    '>> Create a vector in the 3D space
                    tmp = DblArr
                    ' A rotation about the z axis through the view position, by minus the view
                    ' angle, carries the annotation position into sheet orientation.
                    viewAxis = oMathUtils.CreateVector(tmp)

                    '>> Create the transformation with translation and rotation
                    TransMatrix = oMathUtils.CreateTransformRotateAxis(pt, viewAxis, -swView.Angle)

                    'Flagpunkt bestimmen:
                    DblArr(0) = pos(0)
                    DblArr(1) = pos(1)
                    DblArr(2) = 0.0#

                    ' tmp still refers to the same DblArr array, which now holds the annotation
                    ' position, so this point is the annotation and not the pivot.
                    pt = oMathUtils.CreatePoint(tmp)

                    ' A broken view is handled on the sheet: the sheet is activated, and the
                    ' position plus offset is divided by the view scale with no rotation and no
                    ' subtraction of the view position.
                    If swView.IsBroken = True Then
                        insertedOK = oDrw.ActivateSheet(oDoc.GetCurrentSheet.GetName)
                        insertDiagFlag(theApp.ActiveDoc, sFlagType, _
                        (pt.ArrayData(0) + tmpx) / swView.ScaleDecimal, _
                        (pt.ArrayData(1) + tmpy) / swView.ScaleDecimal, _
                        Angle, -swView.Angle, ix, CStr(ix))
                    Else
                        ' Other views rotate the point, subtract the view position, add the offset
                        ' and divide by ScaleDecimal. Example: point x 0.25, tmpx 0.01, view x
                        ' 0.2, scale 0.5 gives (0.25 + 0.01 - 0.2) / 0.5 = 0.12.
                        pt = pt.MultiplyTransform(TransMatrix)
                        insertDiagFlag(theApp.ActiveDoc, sFlagType, (pt.ArrayData(0) + tmpx - swView.Position(0)) / swView.ScaleDecimal, _
                              (pt.ArrayData(1) + tmpy - swView.Position(1)) / swView.ScaleDecimal, _
                              Angle, -swView.Angle, ix, CStr(ix))
                    End If
                    ' Only a placed flag uses up a number. Annotations skipped by a filter or a
                    ' jump to nextannotation leave ix unchanged.
                    ix = ix + 1
                End If
nextannotation:
                moAnn = moAnn.GetNext3
            Loop
        Catch ex As Exception
            ' An error logs the message and stops work on this view only. AfterClose then
            ' continues with the next view, and flags already placed stay.
            trcMsg("Flagsforview: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The remaining handlers are empty. The host still requires them because the class implements
    ''' the handler interface.
    ''' </summary>
    Private Sub OnComboboxEditChanged(ByVal Id As Integer, ByVal text As String) Implements SWPublished.PropertyManagerPage2Handler2.OnComboboxEditChanged

    End Sub

    Private Sub OnComboboxSelectionChanged(ByVal Id As Integer, ByVal Item As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnComboboxSelectionChanged

    End Sub

    Private Sub OnGroupCheck(ByVal Id As Integer, ByVal Checked As Boolean) Implements SWPublished.PropertyManagerPage2Handler2.OnGroupCheck

    End Sub

    Private Sub OnGroupExpand(ByVal Id As Integer, ByVal Expanded As Boolean) Implements SWPublished.PropertyManagerPage2Handler2.OnGroupExpand

    End Sub

    ''' <summary>
    ''' The manual path is put inside quotes so a home path containing spaces reaches hh.exe as one
    ''' argument. The function never assigns a result, so it returns False.
    ''' </summary>
    Private Function OnHelp() As Boolean Implements SWPublished.PropertyManagerPage2Handler2.OnHelp
        trcMsg("hh.exe """ & prefHomePath & "\doc\manual.chm""")
        Shell("hh.exe """ & prefHomePath & "\doc\manual.chm""", AppWinStyle.NormalFocus)
    End Function

    Private Sub OnListboxSelectionChanged(ByVal Id As Integer, ByVal Item As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnListboxSelectionChanged

    End Sub

    ''' <summary>
    ''' Returns False by default, as does OnPreviousPage.
    ''' </summary>
    Private Function OnNextPage() As Boolean Implements SWPublished.PropertyManagerPage2Handler2.OnNextPage

    End Function

    Private Sub OnNumberboxChanged(ByVal Id As Integer, ByVal value As Double) Implements SWPublished.PropertyManagerPage2Handler2.OnNumberboxChanged

    End Sub

    Private Sub OnOptionCheck(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnOptionCheck

    End Sub

    Private Function OnPreviousPage() As Boolean Implements SWPublished.PropertyManagerPage2Handler2.OnPreviousPage

    End Function

    Private Sub OnSelectionboxCalloutCreated(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnSelectionboxCalloutCreated

    End Sub

    Private Sub OnSelectionboxCalloutDestroyed(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnSelectionboxCalloutDestroyed

    End Sub

    Private Sub OnSelectionboxFocusChanged(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnSelectionboxFocusChanged

    End Sub

    Private Sub OnSelectionboxListChanged(ByVal Id As Integer, ByVal Count As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnSelectionboxListChanged

    End Sub

    Private Sub OnTextboxChanged(ByVal Id As Integer, ByVal text As String) Implements SWPublished.PropertyManagerPage2Handler2.OnTextboxChanged

    End Sub
End Class
