' Shows a property page for deleting flags placed as sketch block instances in a drawing, then
' carries out the deletion once the page closes with OK. show builds the page once through
' initPage, limits picking to block instances and displays it. The checkbox and group handlers
' keep the three modes (delete all, delete unused, delete selected) from being active together.
' OnClose copies the control states into fields only on OK, and AfterClose reads those fields to
' choose one mode. The selected-flag mode reads the selection from oDoc, which must be assigned
' before the page closes and is cleared after a confirmed run.
Imports SwConst
Imports Scripting
Imports LanroLio

''' <summary>
''' initPage passes this instance as the page handler, so every page event from SolidWorks arrives
''' in the methods below.
''' </summary>
Public Class PMHDelete
  Implements SWPublished.PropertyManagerPage2Handler2

  ' PropertyManagerPage
  Dim propMan As LanroLio.PropertyManagerPage2

  ''' <summary>
  ''' Group holding the selection box; collapsing or expanding it is tied to the bulk-delete
  ''' checkboxes.
  ''' </summary>
  Dim group_Renamed As PropertyManagerPageGroup
  Dim combo As PropertyManagerPageCombobox
  Dim groupOri As PropertyManagerPageGroup
  Dim delete As PropertyManagerPageButton
  Dim sel As PropertyManagerPageSelectionbox

  Dim elements As PropertyManagerPageGroup
  Dim cbDelAll As PropertyManagerPageCheckbox
  ''' <summary>
  ''' The bDel flags and nSelCnt are copies of control states taken in OnClose, because AfterClose
  ''' reads these fields and not the controls.
  ''' </summary>
  Dim bDelAll As Boolean
  Dim cbDelUnused As PropertyManagerPageCheckbox
  Dim bDelUnused As Boolean
  Dim cbDelGroups As PropertyManagerPageCheckbox
  Dim bDelGroups As Boolean
  ''' <summary>
  ''' True only when the last close reason was OK; AfterClose does nothing otherwise.
  ''' </summary>
  Dim bOk As Boolean
  Dim ix As Short

  ''' <summary>
  ''' Number of entries in the selection box at OK time; a value above zero selects the per-flag
  ''' delete mode.
  ''' </summary>
  Dim nSelCnt As Short

  Dim sFlagType As String

  Public Sub show()
    trcMsg("PMHDelete.show() begin")
    On Error GoTo err_Renamed

    ' The page is built once and reused on later calls.
    If propMan Is Nothing Then
      Call initPage()
    End If

    ' The filter is set on each showing so only sketch block instances can be picked into the box.
    sel.SetSelectionFilters(swSelectType_e.swSelSUBSKETCHINST)

    ' Reset so a confirmation from an earlier showing cannot trigger a deletion.
    bOk = False

    trcMsg("propMan.show() ...")
    propMan.Show()

    trcMsg("PMHDelete.show() end")
    Exit Sub
err_Renamed:
    errMsg(Err(), "PMHDelete", "show")
    trcMsg("PMHDelete.show() end")
  End Sub

  Public Sub initPage()
    Dim errors As Integer

    trcMsg("initPage() begin")
    On Error GoTo err_Renamed

    ' create PropertyManagerPage
    propMan = theApp.CreatePropertyManagerPage(lstrPruefmarken, _
      swPropertyManagerPageOptions_e.swPropertyManagerOptions_OkayButton Or _
      swPropertyManagerPageOptions_e.swPropertyManagerOptions_CancelButton Or _
      swPropertyManagerPageOptions_e.swPropertyManagerOptions_CloseDialogButton, _
      Me, _
      errors)

    ' The ePageIds values given to the controls are what the event handlers compare Id against.
    group_Renamed = propMan.AddGroupBox(ePageIds.ID_FLAGDEL_GROUP, lstrPruefmarken, _
      swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded Or _
      swAddGroupBoxOptions_e.swGroupBoxOptions_Visible)

    sel = group_Renamed.AddControl(ePageIds.ID_FLAGDEL_SELBOX, swPropertyManagerPageControlType_e.swControlType_Selection, _
      "Flags", _
      swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, _
      swAddControlOptions_e.swControlOptions_Visible Or _
      swAddControlOptions_e.swControlOptions_Enabled, _
      lstrhint_delFlag)
    sel.Height = 70

    elements = propMan.AddGroupBox(ePageIds.ID_FLAGDEL_GROUPELEMENTS, lstrOptions, _
      swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded Or _
      swAddGroupBoxOptions_e.swGroupBoxOptions_Visible)

    ' checkboxes
    cbDelAll = elements.AddControl(ePageIds.ID_FLAGDEL_CB_ALL, _
      swPropertyManagerPageControlType_e.swControlType_Checkbox, _
      lstrDelete_all, _
      swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, _
      swAddControlOptions_e.swControlOptions_Visible Or _
      swAddControlOptions_e.swControlOptions_Enabled, _
      lstrDelete_all)

    ' The checkbox handler clears this box when delete-all is checked, and the reverse.
    cbDelUnused = elements.AddControl(ePageIds.ID_FLAGDEL_CB_UNUSED, _
      swPropertyManagerPageControlType_e.swControlType_Checkbox, _
      lstrDelete_unused, _
      swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, _
      swAddControlOptions_e.swControlOptions_Visible Or _
      swAddControlOptions_e.swControlOptions_Enabled, _
      lstrDelete_unused)

    cbDelGroups = elements.AddControl(ePageIds.ID_FLAGDEL_CB_GRP, _
      swPropertyManagerPageControlType_e.swControlType_Checkbox, _
      lstrDelete_groups, _
      swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, _
      swAddControlOptions_e.swControlOptions_Visible Or _
      swAddControlOptions_e.swControlOptions_Enabled, _
      lstrDelete_groups)

    trcMsg("initPage() end")
    Exit Sub
err_Renamed:
    errMsg(Err(), "PMHDelete", "initPage")
    trcMsg("initPage() end")
  End Sub

  ''' <summary>
  ''' Runs after OnClose. Priority is delete-all, then delete-unused, then the selection, so at most
  ''' one mode runs.
  ''' </summary>
  Private Sub swPropMan_AfterClose() Implements SWPublished.PropertyManagerPage2Handler2.AfterClose
    On Error GoTo err_Renamed
    If bOk = False Then
      Exit Sub
    End If

    Dim sTmp() As String
    Dim sPos() As String
    Dim sKey As String
    Dim sFlag As String
    Dim ix As Short
    Dim ixProp As Short
    Dim dictCount As Dictionary
    ' new lists 27.01.02
    Dim dictFlagList As Dictionary
    ' keyList - new 27.01.02
    Dim keyList As Object

    Dim blockInstance As SketchBlockInstance

    Dim swSelMgr As SelectionMgr

    trcMsg("anDelete() begin")
    If bDelAll = True Then
      deleteAll()
    ElseIf bDelUnused = True Then
      deleteUnused()
    ElseIf nSelCnt > 0 Then
      swSelMgr = oDoc.SelectionManager

      dictCount = New Dictionary
      dictFlagList = New Dictionary

      ' Selection manager indices start at 1; entries that are not sketch block instances are
      ' skipped.
      For ix = 1 To swSelMgr.GetSelectedObjectCount()

        If swSelMgr.GetSelectedObjectType2(ix) = swSelectType_e.swSelSUBSKETCHINST Then
          blockInstance = swSelMgr.GetSelectedObject5(ix)
          If bDelGroups = True Then	' delete group props
            ' Only a "pos" value with exactly two dot-separated parts counts. For "3.2" the group
            ' key is "3"; "3" or "3.2.1" adds no group.
            sTmp = Split(blockInstance.GetAttributeValue("pos"), ".")
            If UBound(sTmp) = 1 Then
              If dictFlagList.Exists(sTmp(0)) = False Then
                dictFlagList.Add(sTmp(0), "*")
              End If
            End If
          End If
          ' Several selected instances can share one "count" value; the dictionary keeps each
          ' value once so each flag is deleted once.
          If dictCount.Exists(blockInstance.GetAttributeValue("count")) = False Then
            dictCount.Add(blockInstance.GetAttributeValue("count"), "*")
          End If
        End If
      Next

      ' to get list of counters for deleting 27.01.02
      keyList = dictCount.Keys()


      ' delete windownames
      For ix = 0 To UBound(keyList)

        sKey = keyList(ix)
        ' The flag must be selected before DeleteSelection, and its stored property is removed
        ' only after the entity is deleted.
        selectFlag(sKey, False, True)
        theApp.ActiveDoc.DeleteSelection(False)
        DelProp(theApp.ActiveDoc, sKey)

      Next
      ' Code to delete infonames by groups 27.01.02
      If bDelGroups = True Then
        keyList = dictFlagList.Keys()
        For ix = 0 To UBound(keyList)

          sFlag = keyList(ix)


          ' Scans every property ID below the next free one; IDs whose property is empty,
          ' including ones just deleted above, are skipped.
          For ixProp = 1 To GetNextFlagID(oDoc) - 1
            If GetProp(oDoc, ixProp) <> "" Then
              sPos = Split(GetProp(oDoc, ixProp), "|")
              ' AndAlso prevents indexing field 5 when fewer than six fields exist. The trailing
              ' dot keeps key "3" from matching "31.2" while matching "3.4".
              If UBound(sPos) >= 5 AndAlso Left(sPos(5), Len(sFlag) + 1) = sFlag & "." Then
                selectFlag(ixProp, False, True)
                theApp.ActiveDoc.DeleteSelection(False)
                DelProp(theApp.ActiveDoc, ixProp)
              End If
            End If
          Next

        Next

      End If

    End If

    trcMsg("anDelete() end")
    ' oDoc is cleared on both the normal and the error path, so it must be assigned again before
    ' the next confirmed run.
    oDoc = Nothing
    Exit Sub
err_Renamed:
    oDoc = Nothing
    errMsg(Err(), "modTools", "anDelete")
    trcMsg("anDelete() end")
  End Sub

  Private Function swPropMan_OnActiveXControlCreated(ByVal Id As Integer, ByVal Status As Boolean) As Integer Implements SWPublished.PropertyManagerPage2Handler2.OnActiveXControlCreated

  End Function

  Private Sub swPropMan_OnButtonPress(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnButtonPress

  End Sub

  Private Sub swPropMan_OnCheckboxCheck(ByVal Id As Integer, ByVal Checked As Boolean) Implements SWPublished.PropertyManagerPage2Handler2.OnCheckboxCheck
    ' Delete-all and delete-unused cancel each other, and the selection group is collapsed
    ' whichever state the box ends in.
    If Id = ePageIds.ID_FLAGDEL_CB_ALL Then
      If cbDelAll.Checked Then
        group_Renamed.Expanded = False
        cbDelUnused.Checked = False
      Else
        group_Renamed.Expanded = False
      End If
    ElseIf Id = ePageIds.ID_FLAGDEL_CB_UNUSED Then
      If cbDelUnused.Checked Then
        cbDelAll.Checked = False
        group_Renamed.Expanded = False
      Else
        group_Renamed.Expanded = False
      End If
    End If
  End Sub

  ''' <summary>
  ''' Gives lowercase "true" or "false" text for a Boolean.
  ''' </summary>
  Private Function boolToStr(ByRef value As Boolean) As String
    If value = True Then
      boolToStr = "true"
    Else
      boolToStr = "false"
    End If
  End Function

  Private Sub swPropMan_OnClose(ByVal Reason As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnClose
    ' Only OK confirms and stores the control states. Cancel, Escape, a closing drawing and any
    ' other reason abort.
    If Reason <> swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay Then
      bOk = False
    Else
      bOk = True
      ' store values
      nSelCnt = sel.ItemCount
      bDelAll = cbDelAll.Checked
      bDelUnused = cbDelUnused.Checked
      bDelGroups = cbDelGroups.Checked
    End If
  End Sub

  Private Sub swPropMan_OnComboboxEditChanged(ByVal Id As Integer, ByVal text As String) Implements SWPublished.PropertyManagerPage2Handler2.OnComboboxEditChanged
  End Sub

  Private Sub swPropMan_OnComboboxSelectionChanged(ByVal Id As Integer, ByVal Item As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnComboboxSelectionChanged
  End Sub

  Private Sub swPropMan_OnGroupCheck(ByVal Id As Integer, ByVal Checked As Boolean) Implements SWPublished.PropertyManagerPage2Handler2.OnGroupCheck
  End Sub

  Private Sub swPropMan_OnGroupExpand(ByVal Id As Integer, ByVal Expanded As Boolean) Implements SWPublished.PropertyManagerPage2Handler2.OnGroupExpand
    ' Expanding the selection group means manual picking, so both bulk-delete boxes are cleared.
    If Id = ePageIds.ID_FLAGDEL_GROUP Then
      If Expanded Then
        cbDelAll.Checked = False
        cbDelUnused.Checked = False
      End If
    End If
  End Sub

  Private Function swPropMan_OnHelp() As Boolean Implements SWPublished.PropertyManagerPage2Handler2.OnHelp
    trcMsg("hh.exe " & prefHomePath & "\doc\manual.chm")
    ' The help file path is quoted so a home path with spaces reaches hh.exe as one argument. No
    ' return value is assigned, so the function returns False.
    Call Shell("hh.exe """ & prefHomePath & "\doc\manual.chm""", AppWinStyle.NormalFocus)
  End Function

  Private Sub swPropMan_OnListboxSelectionChanged(ByVal Id As Integer, ByVal Item As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnListboxSelectionChanged

  End Sub

  Private Function swPropMan_OnNextPage() As Boolean Implements SWPublished.PropertyManagerPage2Handler2.OnNextPage

  End Function

  Private Sub swPropMan_OnNumberboxChanged(ByVal Id As Integer, ByVal value As Double) Implements SWPublished.PropertyManagerPage2Handler2.OnNumberboxChanged

  End Sub

  Private Sub swPropMan_OnOptionCheck(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnOptionCheck

  End Sub

  Private Function swPropMan_OnPreviousPage() As Boolean Implements SWPublished.PropertyManagerPage2Handler2.OnPreviousPage

  End Function

  Private Sub swPropMan_OnSelectionboxCalloutCreated(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnSelectionboxCalloutCreated

  End Sub

  Private Sub swPropMan_OnSelectionboxCalloutDestroyed(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnSelectionboxCalloutDestroyed

  End Sub

  Private Sub swPropMan_OnSelectionboxFocusChanged(ByVal Id As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnSelectionboxFocusChanged

  End Sub

  Private Sub swPropMan_OnSelectionboxListChanged(ByVal Id As Integer, ByVal Count As Integer) Implements SWPublished.PropertyManagerPage2Handler2.OnSelectionboxListChanged

  End Sub

  Private Sub swPropMan_OnTextboxChanged(ByVal Id As Integer, ByVal text As String) Implements SWPublished.PropertyManagerPage2Handler2.OnTextboxChanged
  End Sub

  ''' <summary>
  ''' Document whose selection manager and flag properties AfterClose works on.
  ''' </summary>
  Public WithEvents oDoc As DrawingDoc
End Class
