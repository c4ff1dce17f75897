' Runs a property manager page that places flag annotations on the active drawing, one numbered
' flag per pair of clicks. show builds the page once through initPage, lists the existing flags
' with fillPosList and proposes the next position label. It then arms the document's
' NewSelectionNotify handler as a two-step state machine: in "selDim" the first selection fixes
' the target and builds propString; in "selPos" the second click fixes the flag location, writes
' the property and calls insertDiagFlag. Flags live as custom properties named "1" up to the next
' free ID minus one, each a "|"-separated string whose field 5 is the position label. Insert mode
' uses the position list, getFlagID and makeGapAt to place a flag at an existing position instead
' of appending it.
Option Explicit On

Imports System.Windows.Forms
Imports SwConst

''' <summary>
''' Passed as Me to CreatePropertyManagerPage, so every page event (checkbox, list, textbox, close)
''' calls back into this object.
''' </summary>
Public Class PMHInsert
    Implements SWPublished.PropertyManagerPage2Handler2
#Region "PropertyManagerPage Declarations"
    ''' <summary>
    ''' Created lazily by the first show call and reused afterwards, so the controls and combo items
    ''' are built only once per instance.
    ''' </summary>
    Private propMan As LanroLio.PropertyManagerPage2

    Private group As LanroLio.PropertyManagerPageGroup
    ''' <summary>
    ''' Every ID* field is set in initPage (0 to 9) and compared against the Id argument of the page
    ''' handlers to route each event to its control.
    ''' </summary>
    Private IDgroup As Short

    Private combo As LanroLio.PropertyManagerPageCombobox
    Private IDcombo As Short

    Private pos As LanroLio.PropertyManagerPageTextbox
    Private IDpos As Short

    Private optGrp As LanroLio.PropertyManagerPageGroup
    Private IDoptGrp As Short

    ''' <summary>
    ''' Lives in optGrp, which show makes visible only when the drawing's general tolerance property
    ''' starts with "DIN ISO 16901"; when checked there, the flag's block prefix becomes "B".
    ''' </summary>
    Public cbTool As LanroLio.PropertyManagerPageCheckbox
    Private IDcbTool As Short

    Private cbGrouping As LanroLio.PropertyManagerPageCheckbox
    Private IDcbGrouping As Short

    Private cbNoDim As LanroLio.PropertyManagerPageCheckbox
    Private IDcbNoDim As Short

    Private cbInsert As LanroLio.PropertyManagerPageCheckbox
    Private IDcbInsert As Short

    ''' <summary>
    ''' Holds field 5 (the label) of each existing flag in ascending flag-ID order, so a list index
    ''' is not a flag ID; getFlagID maps a label back to its ID.
    ''' </summary>
    Private lbPos As LanroLio.PropertyManagerPageListbox
    Private IDlbPos As Short

    Private posInsGrp As LanroLio.PropertyManagerPageGroup
    Private IDposInsGrp As Short
#End Region

#Region "Constants"
#End Region

#Region "Member Variables"
    ''' <summary>
    ''' Either "selDim" (the next selection picks the target) or "selPos" (the next click places the
    ''' flag); every completed or rejected step returns it to "selDim".
    ''' </summary>
    Dim state As String
    ''' <summary>
    ''' Built in the "selDim" step and written as the flag's property in the "selPos" step, so it
    ''' must be set before the second click.
    ''' </summary>
    Private propString As String
    ''' <summary>
    ''' ptFrom is the flag location from the second click and ptTo the target point from the first;
    ''' both are rotated into the view frame before their direction is taken.
    ''' </summary>
    Dim ptFrom As LanroLio.MathPoint
    Dim ptTo As LanroLio.MathPoint
    ''' <summary>
    ''' The drawing view active at the first click, reactivated before the second click is
    ''' evaluated.
    ''' </summary>
    Dim oActView As LanroLio.View
    ''' <summary>
    ''' True while new flags go into an existing position picked in lbPos; kept in step with
    ''' cbInsert and the expansion of posInsGrp.
    ''' </summary>
    Dim insert As Boolean

    'manage the flag counters
    Dim iCounter As Short

    ''' <summary>
    ''' Cleared around insertDiagFlag so that selections made while the flag is drawn do not
    ''' re-enter the handler.
    ''' </summary>
    Dim bEvent As Boolean                   'True if event is active
    ''' <summary>
    ''' Set through Me.bIsBroken when the flag was placed in a broken view and read by OnClose to
    ''' show the warning; show resets it for each session.
    ''' </summary>
    Dim bIsBroken As Boolean
#End Region

#Region "Implements-ed Events"
    ''' <summary>
    ''' Only ever set to Nothing in this class, yet show and the handlers read it, so it has to be
    ''' assigned before show is called; while it is set, its NewSelectionNotify events reach this
    ''' class.
    ''' </summary>
    Public WithEvents _
    oDoc As LanroLio.DrawingDoc
#End Region

    ''' <summary>
    ''' Opens the page in append mode or, with ins True, in insert mode; the steps run in order:
    ''' build the page, refresh the list, set the counter, propose a label, then arm the handler and
    ''' show.
    ''' </summary>
    Sub show(ByRef ins As Boolean)
        Dim msg As String
        Dim posParts() As String
        Dim prevPos As String
        Dim lastAttr As Short

        msg = "PMHInsert.show() begin"
        trcMsg(msg)
        insert = ins

        ' Any runtime error from here on jumps to ErrorTrap, logs it and returns without showing
        ' the page.
        On Error GoTo ErrorTrap
        ' Built only on the first call, so the combo's type list reflects the preferences as they
        ' were at that moment.
        If propMan Is Nothing Then initPage()

        msg = "fillPosList..."
        trcMsg(msg)
        fillPosList()

        msg = "getNextFlagID..."
        trcMsg(msg)

        ' The counter is the property name under which the next flag will be stored, i.e. the next
        ' free flag ID.
        setCounter(GetNextFlagID(CType(theApp.ActiveDoc, LanroLio.ModelDoc2)))

        ' With flags present, the label follows the last flag's label: if the next ID is 4,
        ' property "3" is split and its field 5 is passed to increment2; otherwise the label is
        ' the counter itself, e.g. "1".
        If GetNextFlagID(CType(theApp.ActiveDoc, LanroLio.ModelDoc2)) > 1 Then
            posParts = Split(GetProp(oDoc, "" & (GetNextFlagID(oDoc) - 1)), "|")
            ' Assumes the last flag's property has at least six fields; with fewer the index fails
            ' and the error trap ends show.
            prevPos = posParts(5)
            trcMsg(prevPos)
            pos.Text = increment2(prevPos, 1)
        Else
            pos.Text = CStr(getCounter())
        End If

        If oDoc Is Nothing Then
            MessageBox.Show("Error oDOC")
        End If

        ' Compares the first 13 characters of the "TORDATOR_GenTol" custom property; the handler
        ' repeats the same test when choosing the block prefix.
        If Left(theApp.ActiveDoc.GetCustomInfoValue("", "TORDATOR_GenTol"), 13) = "DIN ISO 16901" Then
            Me.optGrp.Visible = True
        Else
            Me.optGrp.Visible = False
        End If

        ' The insertion group starts collapsed; OnGroupExpand ties later expansion to cbInsert and
        ' the insert flag.
        posInsGrp.Expanded = False

        bIsBroken = False

        ' Arms the selection handler and starts with target selection.
        bEvent = True
        Me.state = "selDim"

        msg = "propMan.show() ..."
        trcMsg(msg)
        Me.propMan.Show()
        msg = "PMHInsert.show() end"
        trcMsg(msg)
        Exit Sub
ErrorTrap:
        errMsg(Err, "PMHInsert", "show")
        msg = "PMHInsert.show() end"
        trcMsg(msg)

    End Sub

    ''' <summary>
    ''' The value becomes the property name of the next stored flag; callers also pass the String ID
    ''' from getFlagID, which Visual Basic converts to Short.
    ''' </summary>
    Public Sub setCounter(ByRef i As Short)
        iCounter = i
    End Sub

    Public Function getCounter() As Short
        getCounter = iCounter
    End Function

    ''' <summary>
    ''' Builds the page: the main group with type combo, label box and three checkboxes, then the
    ''' insertion-position group with its list, then the options group with cbTool.
    ''' </summary>
    Sub initPage()
        Dim msg As String
        Dim errors As Integer
        Dim i As Integer

        trcMsg("initPage() begin")
        Try
            If theApp Is Nothing Then
                MessageBox.Show("Fehler")
            End If
            'Create the PropertyManagerPage

            Me.propMan = theApp.CreatePropertyManagerPage(lstrPruefmarken, _
            14 + 1, Me, errors)

            'Create the Group
            Me.IDgroup = 0
            ' Group 0 holds the controls used on every insertion: type, label, grouping,
            ' free-standing and insert.
            Me.group = Me.propMan.AddGroupBox(Me.IDgroup, _
                lstrPruefmarken, swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded Or swAddGroupBoxOptions_e.swGroupBoxOptions_Visible)

            ' Dropdown list
            Me.IDcombo = 1
            Me.combo = Me.group.AddControl(Me.IDcombo, _
               swControlType_e.swControlType_Combobox, _
               "Type of flags", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, _
               swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled, _
               lstrTTWaehlenSieEinenTypAus)

            '### adopt the order of prefDefaultType here...

            If prefDefaultType = prefFlagA.name Then
                ' The default type is added first so it heads the list; the other two of A, B and
                ' C follow only when their names are non-empty. Example: default equals B's name
                ' gives the order B, A, C.
                combo.AddItems(prefFlagA.name)
                If prefFlagB.name <> "" Then combo.AddItems(prefFlagB.name)
                If prefFlagC.name <> "" Then combo.AddItems(prefFlagC.name)
            ElseIf prefDefaultType = prefFlagB.name Then
                combo.AddItems(prefFlagB.name)
                If prefFlagA.name <> "" Then combo.AddItems(prefFlagA.name)
                If prefFlagC.name <> "" Then combo.AddItems(prefFlagC.name)
            ElseIf prefDefaultType = prefFlagC.name Then
                combo.AddItems(prefFlagC.name)
                If prefFlagA.name <> "" Then combo.AddItems(prefFlagA.name)
                If prefFlagB.name <> "" Then combo.AddItems(prefFlagB.name)
            Else
                ' No match for the default: A, B and C are added in that order, each only when
                ' named.
                If prefFlagA.name <> "" Then combo.AddItems(prefFlagA.name)
                If prefFlagB.name <> "" Then combo.AddItems(prefFlagB.name)
                If prefFlagC.name <> "" Then combo.AddItems(prefFlagC.name)
            End If
            combo.Height = 100
            ' Further types come from prefFlags(3) upward and stop at the first entry not marked
            ' used, so a used entry after a gap is never listed.
            For i = 3 To 30
                If prefFlags(i).used = True Then
                    combo.AddItems(prefFlags(i).name)
                Else
                    Exit For
                End If
            Next


            Me.IDpos = 2
            ' Shows the label of the next flag; being non-editable, its text only changes through
            ' code in this class.
            Me.pos = Me.group.AddControl(Me.IDpos, _
               swControlType_e.swControlType_Textbox, "", _
               swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge,
               swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled,
               My.Resources.Optionpane_Insert_Flag_Label)
            pos.Style = swPropMgrPageTextBoxStyle_e.swTextBoxStyle_NotEditable

            ' Checkbox grouping flags
            Me.IDcbGrouping = 3
            Me.cbGrouping = Me.group.AddControl(Me.IDcbGrouping, _
               swControlType_e.swControlType_Checkbox, _
               lstrLBGruppieren, _
               swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, _
               swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled,
               My.Resources.Optionpane_Insert_Flag_group)

            ' Checkbox no signal
            Me.IDcbNoDim = 4
            ' Checked means the flag is free-standing: the first click only supplies a point and
            ' no annotation is linked in the property string.
            Me.cbNoDim = Me.group.AddControl(Me.IDcbNoDim, _
               swControlType_e.swControlType_Checkbox, _
               lstrLBFreistehend, _
               swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, _
               swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled,
               My.Resources.Optionpane_Insert_Flag_detached)

            ' Checkbox insert
            Me.IDcbInsert = 5
            Me.cbInsert = Me.group.AddControl(Me.IDcbInsert, _
               swControlType_e.swControlType_Checkbox, _
               lstrLBEinfuegen, _
               swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, _
               swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled,
                My.Resources.OptionPane_Insert_Flag)

            Me.IDposInsGrp = 6
            ' Group 6 holds the position list used in insert mode; OnGroupExpand treats its
            ' expansion as toggling insert mode.
            Me.posInsGrp = Me.propMan.AddGroupBox(Me.IDposInsGrp, lstrLBEinfuegeposition, swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded Or swAddGroupBoxOptions_e.swGroupBoxOptions_Visible)

            'Add the list box
            Me.IDlbPos = 7
            Me.lbPos = Me.posInsGrp.AddControl(Me.IDlbPos, _
               swControlType_e.swControlType_Listbox, _
               lstrLBEinfuegen, _
               swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, _
                swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled,
                My.Resources.OptionPane_Insert_Flag)
            ' The list must have a selection in insert mode before the first click is accepted.
            Me.lbPos.Height = 70

            ' Optionen
            Me.IDoptGrp = 8
            ' Group 8 is shown or hidden by show depending on the general tolerance standard.
            Me.optGrp = Me.propMan.AddGroupBox(Me.IDoptGrp, _
                lstrSettings, swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded Or swAddGroupBoxOptions_e.swGroupBoxOptions_Visible)

            'Add the Checkbox
            Me.IDcbTool = 9
            Me.cbTool = Me.optGrp.AddControl(Me.IDcbTool, _
               swControlType_e.swControlType_Checkbox, _
               lstrLBcb_Tool, _
               swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, _
                swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled,
                "")

            msg = "initPage() end"
            trcMsg(msg)

        Catch exc As Exception
            ' Any exception ends the build early; if propMan was already created, later show calls
            ' skip initPage and use the partial page.
            errMsg(Err, "PMHInsert", "initPage")
            msg = "initPage() end " & exc.Message
            trcMsg(msg)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds lbPos from the flag properties "1" to the next free ID minus one, skipping empty
    ''' properties and those for which getFlag returns Nothing.
    ''' </summary>
    Sub fillPosList()

        Dim tName As String
        Dim flagCount As Short
        Dim imgFlag As Short
        Dim flagText As String
        Dim j As Short
        Dim iSignCount As Short

        Dim s As String
        Dim tPos() As String
        Dim msg As String = ""
        flagCount = GetNextFlagID(oDoc)
        msg = msg & "noFlags=" & CStr(flagCount) & vbCrLf
        imgFlag = 1
        ReDim tPos(0)
        Try
            ' Cleared first so the list mirrors exactly the current properties, including any
            ' shift made by makeGapAt.
            lbPos.Clear()
            ' Flag IDs are 1-based; the next free ID itself is excluded because nothing is stored
            ' there yet.
            For j = 1 To flagCount - 1
                If Not (GetProp(oDoc, CStr(j)) = "") And Not (GetProp(oDoc, CStr(j)) Is Nothing) Then
                    msg = msg & GetProp(oDoc, CStr(j)) & vbCrLf
                    tPos = Split(GetProp(oDoc, CStr(j)), "|")
                    tName = tPos(0)

                    ' A property whose flag object can no longer be found gets no list entry, so
                    ' the list can be shorter than the number of properties.
                    If Not getFlag(CStr(j)) Is Nothing Then
                        If getFlag(CStr(j)).GetAttributeCount() = 1 Then
                            s = CStr(j) & vbTab & getFlag(CStr(j)).GetAttributeValue("count") & vbTab & tName & vbTab
                        Else
                            s = CStr(j) & vbTab & getFlag(CStr(j)).GetAttributeValue("pos") & vbTab & tName & vbTab
                        End If
                        ' Properties with fewer than six fields add an empty entry so the
                        ' remaining entries keep their order.
                        If UBound(tPos) >= 5 Then
                            flagText = tPos(5)
                        Else
                            flagText = ""
                        End If

                        lbPos.AddItems(flagText)
                    End If
                    msg = msg & "." & vbCrLf
                End If
            Next

        Catch exc As Exception
            ' j still holds the ID being processed, so the log names the property that caused the
            ' failure.
            msg = "Marke zur Dateieigenschaft nicht mehr vorhanden: " & GetProp(oDoc, CStr(j)) & vbCrLf & msg
            trcMsg(msg)
            errMsg(exc, "clsPMHInsert", "fillPosList()")
        End Try
    End Sub

    ''' <summary>
    ''' Scans IDs upward and returns the first ID whose field 5 equals pos, e.g. "3" when property
    ''' "3" has label "2.1" and pos is "2.1"; without a match the result stays Nothing.
    ''' </summary>
    Function getFlagID(ByRef pos As String) As String
        Dim i As Short
        Dim j As Short
        Dim msg As String

        Dim Parts() As String
        Dim newPos As String
        Dim lastTyp As String
        Dim lastAttr As Short

        j = GetNextFlagID(oDoc)

        For i = 1 To j - 1

            If GetProp(oDoc, CStr(i)) <> "" Then
                Parts = Split(GetProp(oDoc, CStr(i)), "|")
                If UBound(Parts) >= 5 Then
                    newPos = Parts(5)
                Else
                    newPos = ""
                End If
                msg = newPos & " " & pos & " " & CStr(i)
                trcMsg(msg)
                If newPos = pos Then
                    msg = "ID(" & pos & ") = " & i
                    trcMsg(msg)
                    getFlagID = CStr(i)
                    Exit For
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Both steps of a placement run here, chosen by state; the function always returns 0 to the
    ''' host.
    ''' </summary>
    Private Function oDoc_NewSelectionNotify() As Integer _
    Handles oDoc.NewSelectionNotify
        Dim oSelMgr As LanroLio.SelectionMgr
        Dim vPickPt() As Double
        Dim refAng As Double
        Dim oMathUtil As LanroLio.MathUtility
        Dim xc As Double
        Dim yc As Double
        Dim vOutline As Object
        Dim oRefView As LanroLio.View
        Dim msg As String
        Dim bOK As Boolean
        Dim vOrigin As Object
        Dim oTransform As LanroLio.MathTransform
        Dim xOffset As Double
        Dim corrAngle As Double
        Dim view_x As Double
        Dim view_y As Double
        Dim scale As Double
        Dim j As Short
        Dim v As Object
        Dim vVec As LanroLio.MathVector
        Dim vVecX As LanroLio.MathVector
        Dim vX As Double
        Dim vY As Double
        Dim flagListCount As Short
        Dim iCounter As Short
        Dim refConfig As String
        Dim refView As String
        Dim refSketch As String
        Dim blockPrefix As String
        ' This local shadows the bIsBroken field, so only the Me.bIsBroken assignment in this
        ' method reaches the field that OnClose reads.
        Dim bIsBroken As Boolean
        Dim vPos As String
        Dim tmpAnno As LanroLio.Annotation
        Dim flagID As String
        Dim oModelAnno As LanroLio.Annotation
        Dim loc(2) As Double

        ' Ignores selections before show arms the page and while insertDiagFlag is drawing.
        If Not bEvent Then Exit Function

        oSelMgr = oDoc.SelectionManager
        oMathUtil = theApp.GetMathUtility

        ' An empty label blocks both steps and returns to target selection.
        If pos.Text = "" Then
            MsgBox(lstrMBBeschriftungEingeben, , "TORDATOR")
            Me.state = "selDim"
        Else
            trcMsg("Aktuelle counter: " & CStr(getCounter()))

            Dim refCenter(2) As Double

            If Me.state = "selDim" Then
                ' In insert mode a target-list entry must be chosen first, because the second step
                ' reads the chosen label to find the ID to shift.
                If insert And (lbPos.GetSelectedItemsCount = 0) Then
                    MsgBox(lstrMBBittePositionAuswaehlen, , "TORDATOR")
                    Me.state = "selDim"
                    Exit Function
                End If

                ' With grouping, a plain label is turned into the first member of a group, e.g.
                ' "5" becomes "5.0".
                If cbGrouping.Checked() And UBound(Split(pos.Text, ".")) = 0 Then
                    pos.Text = pos.Text & ".0"
                End If

                ' With nothing selected the click is ignored and state stays "selDim".
                If oSelMgr.GetSelectedObjectCount() > 0 Then

                    ' aktuelle Ansicht
                    If Not oDoc.ActiveDrawingView() Is Nothing Then
                        ' Remembered so the second step can reactivate this view even if the
                        ' second click activated another.
                        oActView = oDoc.ActiveDrawingView()
                    Else
                        oActView = Nothing
                    End If

                    ' A free-standing flag takes the pick point as its target and builds the
                    ' property with no annotation, no block prefix, no configuration and no view.
                    If cbNoDim.Checked() = True Then
                        vPickPt = oSelMgr.GetSelectionPoint(1)
                        trcMsg("selCnt: " & oSelMgr.GetSelectedObjectCount() & " " & oSelMgr.GetSelectedObjectType(1))
                        ptTo = oMathUtil.CreatePoint(vPickPt)
                        propString = prepareProp(Nothing, combo.ItemText(combo.CurrentSelection), "", "", "", pos.Text)
                        Me.state = "selPos"

                    ElseIf (oSelMgr.GetSelectedObjectType2(1) = swSelectType_e.swSelDIMENSIONS _
                    Or oSelMgr.GetSelectedObjectType2(1) = swSelectType_e.swSelNOTES _
                    Or oSelMgr.GetSelectedObjectType2(1) = swSelectType_e.swSelSFSYMBOLS _
                    Or oSelMgr.GetSelectedObjectType2(1) = swSelectType_e.swSelGTOLS _
                    Or oSelMgr.GetSelectedObjectType2(1) = swSelectType_e.swSelDATUMTAGS) Then

                        ' Only dimensions, notes, surface-finish symbols, geometric tolerances and
                        ' datum tags are accepted as targets; any other type leaves state at
                        ' "selDim".
                        vPickPt = oSelMgr.GetSelectionPoint(1)
                        trcMsg("selCnt: " & oSelMgr.GetSelectedObjectCount() & " " & oSelMgr.GetSelectedObjectType(1))
                        ptTo = oMathUtil.CreatePoint(vPickPt)

                        ' Block prefix "A" unless the tolerance standard is "DIN ISO 16901" and
                        ' cbTool is checked, which gives "B".
                        blockPrefix = "A"
                        If Left(theApp.ActiveDoc.GetCustomInfoValue("", "TORDATOR_GenTol"), 13) = "DIN ISO 16901" Then
                            If cbTool.Checked Then
                                blockPrefix = "B"
                            End If
                        End If
                        ' Configuration and view stay empty when the pick was not in a drawing
                        ' view.
                        refConfig = ""
                        refView = ""
                        Try
                            'check if its not in 3D-view
                            If theApp.ActiveDoc.ActiveDrawingView Is Nothing = False Then
                                refConfig = theApp.ActiveDoc.ActiveDrawingView.ReferencedConfiguration
                                refView = theApp.ActiveDoc.ActiveDrawingView.Name
                            End If

                            Dim oModAno As LanroLio.Annotation
                            oModAno = oSelMgr.GetSelectedObject5(1).GetAnnotation()
                            propString = prepareProp(oModAno,
                                                       combo.ItemText(combo.CurrentSelection).ToString,
                                                       blockPrefix.ToString,
                                                        refConfig.ToString,
                                                        refView.ToString,
                                                        pos.Text.ToString)

                            ' When duplicates are not allowed, a dimension that already carries a
                            ' flag is rejected; field 1 of the new property string is the key
                            ' passed to ExistsFlag, and the message is skipped when
                            ' create_flaglist is set.
                            If prefDuplicateFlags = False And oSelMgr.GetSelectedObjectType2(1) = swSelectType_e.swSelDIMENSIONS Then
                                flagID = Split(propString, "|")(1)

                                If (ExistsFlag(oDoc, flagID) = True) Then
                                    If create_flaglist = False Then
                                        MsgBox(lstrMBPruefmarkeFuerBemassungIstVorhanden, , "TORDATOR")
                                        Exit Function
                                    Else
                                        Exit Function
                                    End If
                                End If
                            End If
                        Catch exc As Exception
                        End Try

                        ' Reached also after an exception in the block above, since the Catch is
                        ' empty.
                        Me.state = "selPos"
                    End If
                End If
            Else
                ' Second step: the current selection point is where the flag will be placed.
                trcMsg("selCnt: " & oSelMgr.GetSelectedObjectCount() & " " & oSelMgr.GetSelectedObjectType(1))

                'Gets the Location of click on the sketch
                vPickPt = oSelMgr.GetSelectionPoint(1)
                If Err.Number <> 0 Then Exit Function
                Err.Clear()

                trcMsg("UBound(vPickPt) = " & UBound(vPickPt))
                If Err.Number <> 0 Then Exit Function
                Err.Clear()

                ptFrom = oMathUtil.CreatePoint(vPickPt)

                ' Restores the view of the first step so the active-view queries below refer to
                ' the target's view.
                If Not oActView Is Nothing Then
                    oDoc.ActivateView(oActView.Name)
                End If

                ' Defaults for a click outside any view: no rotation, no offset and scale 1.
                corrAngle = 0
                view_x = 0
                view_y = 0
                scale = 1
                If Not oDoc.ActiveDrawingView() Is Nothing Then
                    oRefView = oDoc.ActiveDrawingView()

                    ' Center of the rotation is the view position at z 0; the same array is then
                    ' reused for the rotation axis (0,0,1).
                    refCenter(0) = oRefView.Position(0)
                    refCenter(1) = oRefView.Position(1)
                    refCenter(2) = 0
                    vOrigin = refCenter
                    Dim oCenter As LanroLio.MathPoint = oMathUtil.CreatePoint(vOrigin)

                    refCenter(0) = 0
                    refCenter(1) = 0
                    refCenter(2) = 1
                    vOrigin = refCenter

                    view_x = oRefView.Position(0)
                    view_y = oRefView.Position(1)
                    scale = oRefView.ScaleDecimal

                    Dim axis As LanroLio.MathVector = oMathUtil.CreateVector(vOrigin)
                    ' Rotates about the view position around the z axis (0,0,1) by the negated
                    ' view angle. corrAngle holds that same negated angle and is passed on to
                    ' insertDiagFlag.
                    oTransform = oMathUtil.CreateTransformRotateAxis(oCenter, axis, -oRefView.angle())
                    corrAngle = -oRefView.angle()
                    vOutline = oRefView.GetOutline()
                    trcMsg("oView.GetOutline: " & Math.Round(vOutline(0), 3) & "," & Math.Round(vOutline(1), 3) & "," & Math.Round(vOutline(2), 3) & "," & Math.Round(vOutline(3), 3))
                    trcMsg("oView.Position: " & Math.Round(oRefView.Position(0), 3) & "," & Math.Round(oRefView.Position(1), 3))

                    ' Both points are rotated by the same transform, so the target-to-flag
                    ' direction is expressed in the unrotated view frame.
                    ptFrom = ptFrom.MultiplyTransform(oTransform)
                    ptTo = ptTo.MultiplyTransform(oTransform)

                    ' In a broken view the sheet is reactivated and the session is marked for the
                    ' OnClose warning.
                    If oRefView.IsBroken() Then
                        oDoc.ActivateSheet(oDoc.GetCurrentSheet().GetName())
                        Me.bIsBroken = True
                    End If

                Else
                    ' Without a view the scale is the ratio of entries 2 and 3 of the sheet
                    ' properties, e.g. 1 and 2 give 0.5, so coordinates are divided by 0.5.
                    v = oDoc.GetCurrentSheet().GetProperties()
                    scale = v(2) / v(3)
                End If

                ' Unit vector from the target point to the flag point; its X and Y parts feed the
                ' Atan2 call that gives the flag direction.
                vVec = ptFrom.Subtract(ptTo).Normalise()
                trcMsg("vec: " & vVec.ArrayData(0) & ";" & vVec.ArrayData(1) & ";" & vVec.ArrayData(2))

                loc(0) = 1
                loc(1) = 0
                loc(2) = 0
                vVecX = oMathUtil.CreateVector(loc)

                trcMsg("vecX: " & vVecX.ArrayData(0) & ";" & vVecX.ArrayData(1) & ";" & vVecX.ArrayData(2))
                vX = vVec.ArrayData(0)
                vY = vVec.ArrayData(1)
                ' In insert mode the counter becomes the ID of the flag that holds the chosen
                ' label, and makeGapAt receives that ID, so the new property is written under it.
                If insert Then
                    trcMsg("makeGapAt")
                    setCounter(getFlagID(lbPos.ItemText(lbPos.CurrentSelection)))
                    makeGapAt(getFlagID(lbPos.ItemText(lbPos.CurrentSelection)))
                End If

                trcMsg("setProp: " & CStr(getCounter()) & " = " & propString)
                ' The property is written before the drawing flag is created, under the ID held by
                ' the counter.
                SetProp(oDoc, CStr(getCounter()), propString)


                ' Disarmed so selections triggered inside insertDiagFlag are not handled as new
                ' clicks.
                bEvent = False
                bIsBroken = False
                If Not oRefView Is Nothing Then
                    If oRefView.IsBroken Then
                        bIsBroken = True
                    End If
                End If
                ' In a broken view coordinates are sheet-based divided by scale; otherwise they
                ' are relative to the view position, e.g. x 0.30, view x 0.20 and scale 0.5 give
                ' (0.30 - 0.20) / 0.5 = 0.2.
                If bIsBroken Then

                    insertDiagFlag(oDoc,
                               combo.ItemText(combo.CurrentSelection),
                               ptFrom.ArrayData(0) / scale,
                               ptFrom.ArrayData(1) / scale,
                               Atan2(vX, vY), corrAngle,
                               getCounter, pos.Text)
                Else
                    insertDiagFlag(oDoc,
                               combo.ItemText(combo.CurrentSelection),
                               (ptFrom.ArrayData(0) - view_x) / scale,
                               (ptFrom.ArrayData(1) - view_y) / scale,
                               Atan2(vX, vY), corrAngle,
                               getCounter, pos.Text)
                End If

                bEvent = True
                trcMsg("inserted")
                ' Refreshed so the new flag appears in the list and, in insert mode, its label can
                ' be selected below.
                fillPosList()

                trcMsg("fillPosList")
                ' In insert mode the first list entry equal to the new label is selected and the
                ' next label is derived from it with increment2, step 2 with grouping and 1
                ' without.
                If insert Then
                    trcMsg("select Pos")
                    For j = 0 To lbPos.ItemCount - 1
                        If lbPos.ItemText(j) = pos.Text Then
                            trcMsg(CStr(j) & ": " & pos.Text & " ?= " & lbPos.ItemText(j))
                            lbPos.SetSelectedItem(CShort(j + 1), True)
                            If cbGrouping.Checked Then
                                pos.Text = increment2(lbPos.ItemText(lbPos.CurrentSelection - 1), 2)
                            Else
                                pos.Text = increment2(lbPos.ItemText(lbPos.CurrentSelection - 1), 1)
                            End If
                            Exit For
                        End If
                    Next
                Else
                    ' In append mode the counter moves to the next free ID and the label advances
                    ' by the same grouping-dependent step.
                    setCounter(GetNextFlagID(oDoc))
                    If cbGrouping.Checked Then
                        pos.Text = increment2(pos.Text, 2)
                    Else
                        pos.Text = increment2(pos.Text, 1)
                    End If
                End If

                ' Ready for the next target; the page stays open for further flags.
                Me.state = "selDim"
                trcMsg("state = selDim")

            End If
        End If

    End Function


#Region "PropertyManagerPage Handler Events"

    ''' <summary>
    ''' Detaching the document stops NewSelectionNotify from reaching this class after the page is
    ''' gone.
    ''' </summary>
    Private Sub AfterClose() Implements SWPublished.PropertyManagerPage2Handler2.AfterClose
        trcMsg("afterClose")
        Me.oDoc = Nothing
    End Sub

    Private Function OnActiveXControlCreated(ByVal Id As Integer, ByVal Status As Boolean) As Integer Implements SWPublished.PropertyManagerPage2Handler2.OnActiveXControlCreated

    End Function

    Private Sub OnButtonPress(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnButtonPress

    End Sub

    ''' <summary>
    ''' Grouping on requires isNewBlock to accept the block prefix of the selected flag type,
    ''' otherwise the box is unchecked again; off advances the label by one step.
    ''' </summary>
    Private Sub OnCheckboxCheck(ByVal Id As Integer, ByVal Checked As Boolean) Implements SWPublished.PropertyManagerPage2Handler2.OnCheckboxCheck
        Dim oDrawDoc As LanroLio.DrawingDoc
        Dim msg As String
        Dim oFlag As tFlag
        Dim blockPrefix As String
        Dim temp As Short
        Dim lastTyp As String

        trcMsg("PropertyManagerPage2Handler4_OnCheckboxCheck: " _
               & CStr(Id))
        Try
            If Id = Me.IDcbGrouping Then

                If cbGrouping.Checked() Then

                    oFlag = getFlagType(combo.ItemText(combo.CurrentSelection))
                    blockPrefix = oFlag.blockPrefix

                    If Not isNewBlock(blockPrefix) Then
                        MsgBox(My.Resources.Resources.Error_Msg_Flag_Group)
                        cbGrouping.Checked = False
                        Exit Sub
                    Else
                        ' Makes the label the first member of a new group, e.g. "5" becomes "5.0".
                        pos.Text = pos.Text & ".0"
                    End If

                Else
                    pos.Text = increment2(pos.Text, 1)
                End If

            ElseIf Id = Me.IDcbInsert Then
                ' Mirrors OnGroupExpand: checking the box expands the position group and enables
                ' insert mode.
                If cbInsert.Checked() Then
                    posInsGrp.Expanded = True
                    insert = True

                Else
                    posInsGrp.Expanded = False
                    insert = False

                    Dim parts() As String
                    Dim prevPos As String
                    Dim posParts() As String

                    ' Leaving insert mode proposes the label following the last stored flag and
                    ' resets the counter to the next free ID; an empty last property splits into
                    ' one field and leaves both unchanged.
                    parts = Split(GetProp(CType(oDoc, LanroLio.ModelDoc2), CStr(GetNextFlagID(CType(oDoc, LanroLio.ModelDoc2)) - 1)), "|")

                    If parts.GetUpperBound(0) > 0 Then

                        prevPos = parts(5)
                        trcMsg(prevPos)
                        pos.Text = increment2(prevPos, 1)

                        setCounter(GetNextFlagID(CType(oDoc, LanroLio.ModelDoc2)))


                    End If

                End If

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Warns about broken views, then, unless cancelled, resets the counter in insert mode and
    ''' detaches the document; AfterClose detaches it in every case.
    ''' </summary>
    Private Sub OnClose(ByVal Reason As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnClose
        Dim msg As String
        Dim strCap As String
        trcMsg("onClose:" & CStr(Reason))

        ' prefLang chooses between the German and English warning text.
        If prefLang = "German" Then
            strCap = "Achtung:" & vbCrLf & _
                        "In Bruchkantenansichten sind die Prüfmarken nicht mit der Zeichnung verknüpft." & vbCrLf & _
                        "Wenn Sie die Zeichung bewegen, werden die Prüfmarken sich nicht verschieben!"
        Else
            strCap = "Note:" & vbCrLf & _
                        "In drawings with breaking edges the flags are not bound to the view." & vbCrLf & _
                        "When moving the drawing the flags will NOT move!"
        End If
        If bIsBroken Then
            MsgBox(strCap)
        End If

        ' On cancel the counter and document are left as they are here; AfterClose still clears
        ' the document.
        If Reason = swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Cancel Then
            Exit Sub
        End If

        If insert Then
            setCounter(GetNextFlagID(CType(oDoc, LanroLio.ModelDoc2)))
        End If

        oDoc = Nothing
    End Sub

    Private Sub OnComboboxEditChanged(ByVal Id As Integer, ByVal text As String) Implements SWPublished.PropertyManagerPage2Handler2.OnComboboxEditChanged

    End Sub

    Private Sub OnComboboxSelectionChanged(ByVal Id As Integer, ByVal Item As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnComboboxSelectionChanged

    End Sub

    Private Sub OnGroupCheck(ByVal Id As Integer, ByVal Checked As Boolean) Implements SWPublished.PropertyManagerPage2Handler2.OnGroupCheck

    End Sub

    ''' <summary>
    ''' Expanding or collapsing the position group switches insert mode and keeps cbInsert in step,
    ''' so either control can change the mode.
    ''' </summary>
    Private Sub OnGroupExpand(ByVal Id As Integer, ByVal Expanded As Boolean) Implements SWPublished.PropertyManagerPage2Handler2.OnGroupExpand
        If (Id = Me.IDposInsGrp) Then
            If Expanded Then
                cbInsert.Checked = True
                Me.insert = True
            Else
                cbInsert.Checked = False
                Me.insert = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens manual.chm under prefHomePath in hh.exe; the inner quotes keep paths with spaces
    ''' intact.
    ''' </summary>
    Private Function OnHelp() As Boolean Implements SWPublished.PropertyManagerPage2Handler2.OnHelp
        trcMsg("hh.exe " & prefHomePath & "\doc\manual.chm")
        Shell("hh.exe """ & prefHomePath & "\doc\manual.chm""", AppWinStyle.NormalFocus)
    End Function

    ''' <summary>
    ''' Only in insert mode: reject a choice inside the same group as the previous one, then copy
    ''' the chosen label into the label box.
    ''' </summary>
    Private Sub OnListboxSelectionChanged(ByVal Id As Integer, ByVal Item As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnListboxSelectionChanged
        If Id = Me.IDlbPos And insert Then

            Dim currPos As String

            Dim oldPos() As String
            Dim newPos() As String
            Dim msg As String

            oldPos = Split(lbPos.ItemText(lbPos.CurrentSelection - 1), ".")
            newPos = Split(lbPos.ItemText(Item), ".")
            msg = "selChnd: " & lbPos.ItemText(Item) & " " & lbPos.ItemText(lbPos.CurrentSelection - 1)
            trcMsg(msg)
            ' Both labels of the form "a.b" with the same "a" are rejected, e.g. "3.1" then "3.2";
            ' "3.1" then "4" is allowed.
            If (UBound(oldPos) = 1) And (UBound(newPos) = 1) Then
                If oldPos(0) = newPos(0) Then
                    MsgBox(lstrMBAnfuegenNurAmEndeEinerGruppe, , "TORDATOR")
                    lbPos.SetSelectedItem(lbPos.CurrentSelection, False)
                    Exit Sub
                End If
            End If

            pos.Text = lbPos.ItemText(Item)

            ' With grouping, a plain label gets ".0"; an already grouped label is replaced by
            ' increment2 of the previous entry with step 2.
            If (cbGrouping.Checked() And (UBound(Split(pos.Text, ".")) = 0)) Then
                pos.Text = pos.Text & ".0"
            ElseIf cbGrouping.Checked() Then
                pos.Text = increment2(lbPos.ItemText(lbPos.CurrentSelection - 1), 2)
            End If
        End If
    End Sub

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

    ''' <summary>
    ''' In append mode a label that already exists is reported and replaced by the label following
    ''' the last stored flag.
    ''' </summary>
    Private Sub OnTextboxChanged(ByVal Id As Integer, ByVal text As String) Implements SWPublished.PropertyManagerPage2Handler2.OnTextboxChanged
        Dim parts() As String
        Dim prevPos As String
        Dim posParts() As String
        Dim blockPrefix As String
        Dim lastTyp As String
        Dim lastAttr As Short

        If (Id = Me.IDpos) AndAlso Not Me.insert Then

            Dim temp As Short

            If ExistsFlagPos(theApp.ActiveDoc, Me.pos.Text) Then

                MsgBox(Replace(lstrMBPruefmarkeSchonVorhanden,
                               "%1",
                               Me.pos.Text),
                       , "TORDATOR")

                Dim parts2 As String

                ' The last stored flag's ID is the next free ID minus one; its field 5 is the base
                ' for the replacement label.
                temp = GetNextFlagID(CType(oDoc, LanroLio.ModelDoc2))
                parts2 = GetProp(CType(oDoc, LanroLio.ModelDoc2), CStr(temp - 1))

                parts = Split(parts2, "|")

                If UBound(parts) >= 5 Then

                    If cbGrouping.Checked Then
                        pos.Text = increment2(parts(5), 2)
                    Else
                        pos.Text = increment2(parts(5), 1)
                    End If

                End If

            End If
        End If

    End Sub
#End Region

End Class
