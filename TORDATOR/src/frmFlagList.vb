' Lists the numbered flags stored as properties of the active model document in a four-column list
' view, and lets the user show, re-link or delete them through a context menu. showModal walks the
' flag IDs below GetNextFlagID, splits each non-empty property on "|" and fills one row per flag
' with ID, position or count, the existsDim result and the dimension text. The two linking
' handlers read the dimension currently selected in the model, rewrite the six-field "|" record of
' a list row and refresh that row's columns 2 and 3. Closing the form writes its position to the
' preference variables and the INI file, and Load places the window there again.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports LanroLio
Imports SwConst
Friend Class frmFlagList
	Inherits System.Windows.Forms.Form
	
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Object) As Integer
    Private Const LB_SETTABSTOPS As Short = &H192s
	Private Const OGrenze As Short = 4

    Private Tabulator(4) As Integer
    ''' <summary>
    ''' showModal declares locals with these same names, so its assignments never reach these
    ''' fields.
    ''' </summary>
    Private Text1 As String
    Private Text2 As String
	
    Private Sub frmFlagList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim lstrCorrection As String = ""

        ' For any other prefLang value the suffix stays empty, so the third header reads just "X
        ' ".
        If prefLang = "German" Then lstrCorrection = "(Bezug fehlt)" Else If prefLang = "English" Then lstrCorrection = "(No relation)"

        Me.Text = lstrFlaglist

		' In the Win32 call, -1 as the insert-after handle keeps the window topmost, and flag 1
		' keeps its current size, so the zero width and height are ignored.
		SetWindowPos(Me.Handle.ToInt32, -1, prefXPosFlagList, prefYPosFlagList, 0, 0, 1)
		' Widths are given in twips and converted to pixels. The column order must match the
		' SubItems indices 1 to 3 that showModal and the menu handlers write to.
		tabflags.Columns.Add("", "Id", CInt(TwipsToPixelsX(800)))
		tabflags.Columns.Add("", "Pos.", CInt(TwipsToPixelsX(800)))
        tabflags.Columns.Add("", "X " & lstrCorrection, CInt(TwipsToPixelsX(1800)))
		tabflags.Columns.Add("", lstrfrmFlagList_Tab, CInt(TwipsToPixelsX(4500)))
		tabflags.FullRowSelect = True
		AnzeigenToolStripMenuItem.Text = lstrShow
		ModellUndBemassungAusSelektierterBemassungÜbernehmenToolStripMenuItem.Text = lstrGetModelanddim
		MarkeAnSelektierterBemassungHängenToolStripMenuItem.Text = lstrAppendFlagtoDim
		LöschenToolStripMenuItem.Text = lstrDelete
	End Sub
	
    Public Sub showModal()
        Dim swModel As ModelDoc2

        ' Clearing first makes a repeated call rebuild the list instead of appending duplicate
        ' rows.
        tabflags.Items.Clear()

        swModel = theApp.ActiveDoc
        ' IDs in use run from 1 to one below this value. A deleted ID leaves an empty property and
        ' is skipped at the test below.
        Dim intCurFlagId As Short = GetNextFlagID(swModel)
        Dim lngFlag As Short

        Dim strFlagText As String
        Dim strDimText As String
        Dim strFlagType As String
        Dim Text1 As String
        Dim Text2 As String
        Dim lngTabPos As Short = 0

        Dim strKonfiguration() As String
        ReDim strKonfiguration(0)

        Try
            For lngFlag = 1 To intCurFlagId - 1
                If GetProp(swModel, CStr(lngFlag)) <> "" Then
                    ' Record fields, as the menu handlers write them back: 0 flag type, 1
                    ' dimension text, 2 tool (default "A"), 3 configuration, 4 view, 5 position. A
                    ' record with fewer fields is still read, with the missing ones defaulted.
                    propText = Split(GetProp(swModel, CStr(lngFlag)), "|")

                    strFlagType = propText(0)
                    strFlagText = CStr(lngFlag) & vbTab & getFlag(CStr(lngFlag)).GetAttributeValue("pos") & vbTab & propText(0) & vbTab

                    Dim strtool As String = "A"
                    If UBound(propText) >= 2 Then strtool = propText(2)
                    If UBound(propText) >= 3 Then strKonfiguration(0) = propText(3) Else strKonfiguration(0) = ""
                    trcMsg("Konfiguration: " & strKonfiguration(0))

                    Dim strAnsicht As String
                    If UBound(propText) >= 4 Then strAnsicht = propText(4) Else strAnsicht = ""
                    trcMsg("Ansicht: " & strAnsicht)

                    ' Modell und Bemassung
                    Dim ftFlag As tFlag
                    ftFlag = getFlagType(strFlagType)
                    Dim sSymbol As String = ftFlag.symbol
                    ' The stored placeholder "$delta" is replaced by the Greek letter before it is
                    ' used as the label prefix.
                    If sSymbol = "$delta" Then sSymbol = "Δ"
                    Dim strFlagLabel As String = sSymbol & CStr(lngFlag)
                    ' A leading "#" marks free text in which "*" stands for a line break. For
                    ' example "#A*B" becomes "A", CRLF, "B". Any other value is taken as the
                    ' dimension name, trimmed.
                    If Microsoft.VisualBasic.Left(propText(1), 1) = "#" Then
                        strDimText = Microsoft.VisualBasic.Right(propText(1), Len(propText(1)) - 1)
                        strDimText = Replace(strDimText, "*", vbCrLf)
                        Text1 = strDimText
                        Text2 = ""
                        strFlagText = strFlagText & strDimText
                    Else
                        strDimText = Trim(propText(1))
                        strFlagText = strFlagText & strDimText
                    End If


                    ' lngTabPos counts only the rows actually added, so rows stay in ascending ID
                    ' order without gaps. With next ID 5 and flag 3 deleted, flags 1, 2 and 4 land
                    ' at positions 0, 1 and 2.
                    tabflags.Items.Insert(lngTabPos, New System.Windows.Forms.ListViewItem(CStr(lngFlag)))


                    ' A flag element with exactly two attributes shows its "pos" value in column
                    ' 1; any other count shows "count". A ListViewItem built from a single text
                    ' has one subitem, so for a fresh row the Insert branch is the one that runs.
                    If getFlag(CStr(lngFlag)).GetAttributeCount() = 2 Then
                        If tabflags.Items(lngTabPos).SubItems.Count > 1 Then
                            tabflags.Items(lngTabPos).SubItems(1).Text = getFlag(CStr(lngFlag)).GetAttributeValue("pos")
                        Else
                            tabflags.Items(lngTabPos).SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, getFlag(CStr(lngFlag)).GetAttributeValue("pos")))
                        End If
                    Else
                        If tabflags.Items(lngTabPos).SubItems.Count > 1 Then
                            tabflags.Items(lngTabPos).SubItems(1).Text = getFlag(CStr(lngFlag)).GetAttributeValue("count")
                        Else
                            tabflags.Items(lngTabPos).SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, getFlag(CStr(lngFlag)).GetAttributeValue("count")))
                        End If
                    End If

                    ' Column 2 is filled from existsDim applied to the column-1 text just written,
                    ' so that text must be set first.
                    If tabflags.Items(lngTabPos).SubItems.Count > 2 Then
                        tabflags.Items(lngTabPos).SubItems(2).Text = existsDim(tabflags.Items(lngTabPos).SubItems(1).Text)
                    Else
                        tabflags.Items(lngTabPos).SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, existsDim(tabflags.Items(lngTabPos).SubItems(1).Text)))
                    End If

                    ' Column 3 holds the dimension text, decoded for "#" entries and trimmed for
                    ' plain names.
                    If tabflags.Items(lngTabPos).SubItems.Count > 3 Then
                        tabflags.Items(lngTabPos).SubItems(3).Text = strDimText
                    Else
                        tabflags.Items(lngTabPos).SubItems.Insert(3, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, strDimText))
                    End If

                    lngTabPos = lngTabPos + 1
                End If
            Next
        Catch ex As Exception
            errMsg(ex, "frmFlagList", "for n = " & CStr(lngFlag))
        End Try
        ' Show opens the form without blocking, so this method returns at once.
        Show()
    End Sub
	
    Private Sub Form_Terminate_Renamed()
		Dim wRect As RECT
		Call GetWindowRect(Me.Handle.ToInt32, wRect)
		
		prefXPosFlagList = wRect.Left_Renamed
		prefYPosFlagList = wRect.Top
		
		On Error Resume Next
		
		WritePrivateProfileString("Dialog", "XPosFlagList", wRect.Left_Renamed, prefIniFile)
		WritePrivateProfileString("Dialog", "YPosFlagList", wRect.Top, prefIniFile)
		
	End Sub

    ''' <summary>
    ''' The window rectangle is read while the handle still exists. The left and top go to the
    ''' preference variables, which Load uses for SetWindowPos next time.
    ''' </summary>
    Private Sub frmFlagList_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Dim wRect As RECT
        Call GetWindowRect(Me.Handle.ToInt32, wRect)

        prefXPosFlagList = wRect.Left_Renamed
        prefYPosFlagList = wRect.Top

        ' With errors ignored, a failed INI write does not interrupt closing. The integer
        ' coordinates are passed where strings are expected, which Option Strict Off allows.
        On Error Resume Next

        WritePrivateProfileString("Dialog", "XPosFlagList", wRect.Left_Renamed, prefIniFile)
        WritePrivateProfileString("Dialog", "YPosFlagList", wRect.Top, prefIniFile)

    End Sub
	
    Private Sub tabFlags_ItemClick(ByVal Item As System.Windows.Forms.ListViewItem)

        selectFlag(tabflags.SelectedItems.Item(0).SubItems.Item(3).Text, True, False)
    End Sub
	
	Private Sub tabFlags_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tabflags.MouseDown
		Dim Button As Short = e.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = PixelsToTwipsX(e.X)
		Dim Y As Single = PixelsToTwipsY(e.Y)

		' The menu is attached to the form on the first right-click in the list and stays attached
		' after that.
		If e.Button = Windows.Forms.MouseButtons.Right Then
			ContextMenuStrip = ContextMenuStrip1
		End If
	End Sub

    Private Sub AnzeigenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnzeigenToolStripMenuItem.Click
        Dim tliFlag As ListViewItem
        ' Requires a selected row; with none, nothing is shown.
        If tabflags.SelectedItems.Count = 0 Then Exit Sub
        tliFlag = tabflags.SelectedItems.Item(0)
        ' Column 0 holds the flag ID, which is what selectFlag receives here.
        selectFlag(tliFlag.Text, True, False)
    End Sub

    ''' <summary>
    ''' Applies the model and view of one selected dimension to every selected row, unlike the
    ''' attach handler, which uses only the focused row.
    ''' </summary>
    Private Sub ModellUndBemassungAusSelektierterBemassungÜbernehmenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModellUndBemassungAusSelektierterBemassungÜbernehmenToolStripMenuItem.Click
        Dim swModel As ModelDoc2

        swModel = theApp.ActiveDoc

        Dim swDisplayDimension As LanroLio.DisplayDimension
        Dim swView As LanroLio.View
        Dim strDimension As String
        Dim lngFlag As String
        Dim strtool As String

        Dim propText() As String

        Dim strPos As String
        Dim strKonfiguration As String
        Dim strAnsicht As String

        Dim swSelMgr As LanroLio.SelectionMgr
        swSelMgr = swModel.SelectionManager

        On Error GoTo seAbbruch
        trcMsg("menConnect2_Click")
        ' The model selection must be exactly one object, and it must be a dimension; otherwise a
        ' message is shown and nothing changes.
        If swSelMgr.GetSelectedObjectCount <> 1 Then
            MsgBox("Bitte selektieren Sie zuerst eine Bemassung, von der Modell und Ansicht übernommen werden soll!", , "TORDATOR")
            Exit Sub
        End If

        If swSelMgr.GetSelectedObjectType2(1) <> swSelectType_e.swSelDIMENSIONS Then
            MsgBox("Bitte selektieren Sie zuerst eine Bemassung, von der Modell und Ansicht  übernommen werden soll!", , "TORDATOR")
            Exit Sub
        End If

        swDisplayDimension = swSelMgr.GetSelectedObject5(1) 'Nur Bemassungen

        ' The view is taken only when the annotation's owner type is swDetailingNoOwner. Otherwise
        ' swView stays Nothing and each row keeps its stored view.
        If swDisplayDimension.GetAnnotation.OwnerType = swAnnotationOwner_e.swDetailingNoOwner Then
            swView = swDisplayDimension.GetAnnotation.Owner
        End If
        Dim i As Short
        For i = 0 To tabflags.Items.Count - 1
            If tabflags.Items.Item(i).Selected = True Then
                lngFlag = tabflags.Items.Item(i).Text


                propText = Split(GetProp(swModel, lngFlag), "|")

                strDimension = propText(1)
                trcMsg("dim: " & strDimension)

                If UBound(propText) >= 2 Then strtool = propText(2) Else strtool = "A"
                trcMsg("tool: " & strtool)

                If UBound(propText) >= 3 Then strKonfiguration = propText(3) Else strKonfiguration = ""
                trcMsg("Konfiguration: " & strKonfiguration)

                If UBound(propText) >= 4 Then
                    strAnsicht = propText(4)
                Else
                    strAnsicht = ""
                End If
                ' A view found above overrides the stored view field for every selected row.
                If Not swView Is Nothing Then
                    strAnsicht = swView.Name
                End If

                trcMsg("Ansicht: " & strAnsicht)

                If UBound(propText) >= 5 Then strPos = propText(5) Else strPos = ""
                trcMsg("Pos: " & strPos)

                If Microsoft.VisualBasic.Right(strDimension, Len(".Part")) = ".Part" Then
                    strDimension = (Microsoft.VisualBasic.Left(strDimension, InStrRev(strDimension, "@"))) & Microsoft.VisualBasic.Right(swDisplayDimension.GetDimension.FullName, Len(swDisplayDimension.GetDimension.FullName) - InStrRev(swDisplayDimension.GetDimension.FullName, "@"))
                End If

                ' All six fields are written back, so a shorter record grows to six fields filled
                ' with the defaults read above.
                SetProp(theApp.ActiveDoc, lngFlag, propText(0) & "|" & strDimension & "|" & strtool & "|" & strKonfiguration & "|" & strAnsicht & "|" & strPos)
                ' Column 2 is blanked after the rewrite and column 3 shows the new dimension name.
                If tabflags.Items.Item(i).SubItems.Count > 2 Then
                    tabflags.Items.Item(i).SubItems(2).Text = ""
                Else
                    tabflags.Items.Item(i).SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, ""))
                End If

                If tabflags.Items.Item(i).SubItems.Count > 3 Then
                    tabflags.Items.Item(i).SubItems(3).Text = strDimension
                Else
                    tabflags.Items.Item(i).SubItems.Insert(3, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, strDimension))
                End If

            End If
        Next

        Exit Sub
' Any error jumps here and ends the loop. Records already rewritten for earlier rows stay changed.
seAbbruch:
        errMsg(Err, "frmFlagList", "menConnect2")

    End Sub

    Private Sub MarkeAnSelektierterBemassungHängenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkeAnSelektierterBemassungHängenToolStripMenuItem.Click
        Dim swModel As ModelDoc2


        Dim aSplit() As String
        Dim swDisplayDimension As LanroLio.DisplayDimension
        Dim swView As LanroLio.View


        swModel = theApp.ActiveDoc

        Dim swSelMgr As LanroLio.SelectionMgr
        swSelMgr = swModel.SelectionManager

        ' Acts on the focused row, not on the selected rows; with none, nothing is attached. This
        ' handler has no error trap.
        If tabflags.FocusedItem Is Nothing Then Exit Sub
        ' The flag ID is read from column 0 of the focused row.
        Dim strFlag As String = tabflags.Items.Item(tabflags.FocusedItem.Index).Text

        Dim propText() As String
        Dim strDimension As String
        Dim swDimension As LanroLio.Dimension
        Dim strPos As String
        If swSelMgr.GetSelectedObjectCount <> 1 Then
            MsgBox("Bitte selektieren Sie zuerst die gewünschte Bemassung, die mit der Marke verbunden werden soll!", , "TORDATOR")
            Exit Sub
        Else
            If swSelMgr.GetSelectedObjectType2(1) <> swSelectType_e.swSelDIMENSIONS Then
                MsgBox("Bitte selektieren Sie zuerst die gewünschte Bemassung, die mit der Marke verbunden werden soll!", , "TORDATOR")
                Exit Sub
            End If
        End If

        ' The counts and type checks above ensure that this is the one selected dimension.
        swDisplayDimension = swSelMgr.GetSelectedObject5(1) 'Nur Bemassungen

        If swDisplayDimension.GetAnnotation.OwnerType = swAnnotationOwner_e.swDetailingNoOwner Then
            swView = swDisplayDimension.GetAnnotation.Owner
        End If

        propText = Split(GetProp(swModel, strFlag), "|")
        swDimension = swDisplayDimension.GetDimension
        aSplit = Split(swDimension.FullName(), "@")
        strDimension = aSplit(0) & "@" & aSplit(1) & "@"

        trcMsg("dim: " & strDimension)

        Dim strtool As String
        If UBound(propText) >= 2 Then strtool = propText(2) Else strtool = "A"
        trcMsg("tool: " & strtool)

        Dim strKonfiguration As String

        If UBound(propText) >= 3 Then strKonfiguration = propText(3) Else strKonfiguration = ""
        trcMsg("Konfiguration: " & strKonfiguration)

        Dim strAnsicht As String
        If UBound(propText) >= 4 Then
            strAnsicht = propText(4)
        Else
            strAnsicht = ""
        End If
        ' As in the other handler, a view found from the annotation replaces the stored view
        ' field.
        If Not swView Is Nothing Then
            strAnsicht = swView.Name
        End If

        trcMsg("Ansicht: " & strAnsicht)

        If UBound(propText) >= 5 Then strPos = propText(5) Else strPos = ""
        trcMsg("Pos: " & strPos)

        ' When the full name ends in ".Part", the whole full name is stored instead of the
        ' shortened form built above.
        If Microsoft.VisualBasic.Right(swDimension.FullName, Len(".Part")) = ".Part" Then
            strDimension = swDisplayDimension.GetDimension.FullName
        End If

        ' The type field is kept from the stored record, and the new dimension goes into field 1
        ' with the other fields carried over or defaulted.
        SetProp(theApp.ActiveDoc, strFlag, propText(0) & "|" & strDimension & "|" & strtool & "|" & strKonfiguration & "|" & strAnsicht & "|" & strPos)
        ' Columns 2 and 3 of the focused row are refreshed to match the rewritten record.
        If tabflags.Items.Item(tabflags.FocusedItem.Index).SubItems.Count > 2 Then
            tabflags.Items.Item(tabflags.FocusedItem.Index).SubItems(2).Text = ""
        Else
            tabflags.Items.Item(tabflags.FocusedItem.Index).SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, ""))
        End If

        If tabflags.Items.Item(tabflags.FocusedItem.Index).SubItems.Count > 3 Then
            tabflags.Items.Item(tabflags.FocusedItem.Index).SubItems(3).Text = strDimension
        Else
            tabflags.Items.Item(tabflags.FocusedItem.Index).SubItems.Insert(3, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, strDimension))
        End If

    End Sub

    Private Sub LöschenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LöschenToolStripMenuItem.Click
        ' The stored flag is deleted before its row, so the list never shows a flag that is
        ' already gone. With no selected row nothing is deleted.
        If tabflags.SelectedItems.Count = 0 Then Exit Sub
        Dim strFlag As String = tabflags.SelectedItems.Item(0).Text
        ' Column 0 holds the flag ID passed to deleteFlag.
        deleteFlag(strFlag)
        tabflags.Items.RemoveAt(tabflags.SelectedItems(0).Index)
    End Sub

    Private Sub ModellUndBemassungAusSelektierterBemassungÜbernehmenToolStripMenuItem_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ModellUndBemassungAusSelektierterBemassungÜbernehmenToolStripMenuItem.MouseDown

    End Sub

    Private Sub ModellUndBemassungAusSelektierterBemassungÜbernehmenToolStripMenuItem_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModellUndBemassungAusSelektierterBemassungÜbernehmenToolStripMenuItem.MouseEnter

    End Sub
End Class
