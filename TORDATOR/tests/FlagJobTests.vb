' The flag callbacks (create, insert, delete, enum, auto, show dimension, hide, update blocks) and the flag converter,
' run through ReportTool on tests/data/flags.drw (or oldflags.drw) in the CAD stand-in, each result read back from the
' saved drawing.
Public Class FlagJobTests
    ''' <summary>
    ''' Read on each access, so every use sees whatever drawing theApp currently reports as active
    ''' instead of a reference captured earlier.
    ''' </summary>
    Private Shared ReadOnly Property Doc As DrawingDoc
        Get
            Return theApp.ActiveDoc
        End Get
    End Property

    ''' <summary>
    ''' Returns the page that theApp keeps for a handler object. Tests pass handler fields such as
    ''' pmpInsert or pmpDelete and then reach the controls by numeric id.
    ''' </summary>
    Private Shared Function Page(handler As Object) As PropertyManagerPage2
        Return theApp.GetPage(handler)
    End Function

    ' Speichert die Zeichnung und liest sie in einer neuen Sitzung des CAD-Systems.
    Private Shared Function Saved() As DrawingDoc
        ' The save must come first; otherwise the copy opened below would show the file as it was
        ' before the callbacks ran.
        Doc.Save()
        Return New LanroLio.LanroLio().OpenDoc6(Doc.GetPathName(), 3, 0, "", 0, 0)
    End Function

    ' Marken-Eigenschaften: Nummer -> Wert.
    Private Shared Function Records(d As ModelDoc2) As SortedDictionary(Of Integer, String)
        ' A SortedDictionary keyed by the parsed number yields Keys in numeric order, so FLAG_10
        ' sorts after FLAG_2 rather than between FLAG_1 and FLAG_2.
        Dim r As New SortedDictionary(Of Integer, String)
        For Each n In d.GetCustomInfoNames2("").Where(Function(x) x.StartsWith("FLAG_"))
            ' Substring(5) drops the five-character "FLAG_" prefix, and CInt expects the remainder
            ' to be an integer, e.g. FLAG_3 gives key 3.
            r(CInt(n.Substring(5))) = d.CustomInfo2("", n)
        Next
        Return r
    End Function

    ' Blockinstanzen mit Attribut count, nach count geordnet.
    Private Shared Function Flags(d As ModelDoc2) As List(Of SketchBlockInstance)
        Dim l As New List(Of SketchBlockInstance)
        ' The block API can return Nothing when there are no definitions or instances. The empty
        ' array makes the loops run zero times instead.
        For Each def As SketchBlockDefinition In If(d.SketchManager.GetSketchBlockDefinitions(), New Object() {})
            For Each i As SketchBlockInstance In If(def.GetInstances(), New Object() {})
                ' Only instances that carry a non-empty count attribute count as flags. Any other
                ' block instance in the drawing is ignored.
                If i.GetAttributeValue("count") <> "" Then l.Add(i)
            Next
        Next
        ' Sorting by the numeric value of count keeps "10" after "9", which a plain string sort
        ' would not.
        Return l.OrderBy(Function(i) CInt(i.GetAttributeValue("count"))).ToList()
    End Function

    ''' <summary>
    ''' Joins the count attributes in flag order with commas, e.g. "1,2,3", so a single assertion
    ''' checks both the number of blocks and their sequence.
    ''' </summary>
    Private Shared Function Counts(d As ModelDoc2) As String
        Return String.Join(",", Flags(d).Select(Function(i) i.GetAttributeValue("count")))
    End Function

    ''' <summary>
    ''' Records are '|'-separated: field 0 is the layer name, field 1 the dimension, field 4 the
    ''' view and field 5 the shown number. For example, "Funktion|D2@Skizze1@Teil|A||Ansicht1|2"
    ''' gives "D2@Skizze1@Teil".
    ''' </summary>
    Private Shared Function DimOf(record As String) As String
        Return record.Split("|"c)(1)
    End Function

    <Fact>
    Public Sub CreatePlacesNumberedFlagsOnTheSelectedDimensions()
        StartWithFlags("D1@Skizze1@Teil", "D2@Skizze1@Teil", "D3@Skizze1@Teil")
        Dim d = Saved()
        Dim r = Records(d)
        ' The property numbers match the order in which the dimensions were passed, with no gap.
        Assert.Equal({1, 2, 3}, r.Keys)
        Assert.Equal("Funktion|D2@Skizze1@Teil|A||Ansicht1|2", r(2))
        Dim f = Flags(d)
        Assert.Equal("1,2,3", Counts(d))
        ' Without grouping, the shown number in pos equals the running count of each block.
        Assert.Equal({"1", "2", "3"}, f.Select(Function(i) i.GetAttributeValue("pos")))
        Assert.All(f, Sub(i) Assert.Equal("Funktion", i.Layer))
        ' In Ansicht1 (Mitte 0.1, 0.1, Maßstab 1) liegt die zweite Marke bei x = 0.07.
        Assert.Equal(-0.03, f(1).InstancePosition.ArrayData(0), 6)
    End Sub

    <Fact>
    Public Sub InsertInTheMiddleMovesTheFollowingFlagsUpAndKeepsNumbersUnique()
        Dim tool = StartWithFlags("D1@Skizze1@Teil", "D2@Skizze1@Teil", "D3@Skizze1@Teil")
        tool.anInsert()
        ' Listbox control 7 lists the numbers of the existing flags, so the insert position is
        ' chosen by flag number.
        Dim lb As PropertyManagerPageListbox = Page(pmpInsert).GetControl(7)
        Assert.Equal({"1", "2", "3"}, lb.Items)
        lb.SetSelectedItem(1, True)
        ' Setting the selection on the control does not notify the handler, so the test forwards
        ' the same index itself. Index 1 is flag "2", and new flags take its place.
        CType(pmpInsert, SWPublished.PropertyManagerPage2Handler2).OnListboxSelectionChanged(7, 1)
        Place("D4@Skizze1@Teil", 0.14, 0.1)
        ' Die Seite schlägt die nächste Einfügung hinter der neuen Marke vor.
        Place("D5@Skizze2@Teil", 0.27, 0.1)
        ' The list is refreshed while the page stays open: two inserts on top of three flags give
        ' five entries.
        Assert.Equal({"1", "2", "3", "4", "5"}, lb.Items)
        Page(pmpInsert).Close(True)

        Dim d = Saved()
        Dim r = Records(d)
        Assert.Equal({1, 2, 3, 4, 5}, r.Keys)
        ' D4 took number 2 and D5 number 3, so the former 2 and 3 (D2, D3) moved to 4 and 5.
        Assert.Equal({"D1@Skizze1@Teil", "D4@Skizze1@Teil", "D5@Skizze2@Teil", "D2@Skizze1@Teil", "D3@Skizze1@Teil"}, r.Values.Select(AddressOf DimOf))
        ' The shown number in field 5 follows the renumbering, not only the property name.
        Assert.Equal({"1", "2", "3", "4", "5"}, r.Values.Select(Function(v) v.Split("|"c)(5)))
        Assert.Equal("1,2,3,4,5", Counts(d))
        Assert.Equal({"1", "2", "3", "4", "5"}, Flags(d).Select(Function(i) i.GetAttributeValue("pos")))
        ' Jeder Block gehört weiter zu seinem Maß: der neue an 2, der alte zweite an 4.
        Assert.Equal(0.04, Flags(d)(1).InstancePosition.ArrayData(0), 6)
        ' The new block was placed at x 0.14 in a view centred at 0.1, giving 0.04. The moved D2
        ' block keeps the -0.03 it had as flag 2.
        Assert.Equal(-0.03, Flags(d)(3).InstancePosition.ArrayData(0), 6)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSelectedFlags()
        Dim tool = StartWithFlags("D1@Skizze1@Teil", "D2@Skizze1@Teil", "D3@Skizze1@Teil")
        tool.anDelete()
        ' Select(False) replaces the selection and Select(True) appends to it, so flags 1 and 3
        ' are marked.
        Flags(Doc)(0).Select(False)
        Flags(Doc)(2).Select(True)
        ' Escape oder das Schließen der Zeichnung (weder OK noch Abbrechen) löscht nichts.
        Dim handler As SWPublished.PropertyManagerPage2Handler2 = pmpDelete
        handler.OnClose(3)
        ' The handler receives OnClose and then AfterClose, in that order, without the page
        ' confirming. The live drawing must still hold all three blocks.
        handler.AfterClose()
        Assert.Equal("1,2,3", Counts(Doc))
        Page(pmpDelete).Close(True)
        Dim d = Saved()
        ' Only flag 2 is left and it keeps its number. Deleting does not close the gap; anEnum
        ' does that in a later test.
        Assert.Equal({2}, Records(d).Keys)
        Assert.Equal("2", Counts(d))
    End Sub

    ' anCreate auf flags.drw: Marke 1 an D1, die Gruppe 2.0, 2.1 an D2 und D3, Marke 3 an D4.
    Private Shared Function StartWithGroup() As ReportTool
        Dim tool = TestHost.Start("flags.drw")
        tool.anCreate()
        Dim handler As SWPublished.PropertyManagerPage2Handler2 = pmpInsert
        ' Checkbox control 3 toggles grouping. It is set and then reported to the handler, as a
        ' user click would be.
        Dim grouping As PropertyManagerPageCheckbox = Page(pmpInsert).GetControl(3)
        Place("D1@Skizze1@Teil", 0.06, 0.1)
        grouping.Checked = True
        handler.OnCheckboxCheck(3, True)
        Place("D2@Skizze1@Teil", 0.07, 0.1)
        Place("D3@Skizze1@Teil", 0.08, 0.1)
        grouping.Checked = False
        handler.OnCheckboxCheck(3, False)
        ' After grouping is switched off, numbering continues with 3. The counts stay 1 to 4 while
        ' pos reads 1, 2.0, 2.1, 3.
        Place("D4@Skizze1@Teil", 0.09, 0.1)
        Page(pmpInsert).Close(True)
        Assert.Equal({"1", "2.0", "2.1", "3"}, Flags(Doc).Select(Function(i) i.GetAttributeValue("pos")))
        Return tool
    End Function

    <Fact>
    Public Sub DeleteOfAGroupRemovesEveryFlagOfTheGroup()
        Dim tool = StartWithGroup()
        tool.anDelete()
        ' With the group checkbox on the delete page set, selecting one member (flag index 1, pos
        ' 2.0) is enough for the whole group.
        CType(Page(pmpDelete).GetControl(ePageIds.ID_FLAGDEL_CB_GRP), PropertyManagerPageCheckbox).Checked = True
        Flags(Doc)(1).Select(False)
        Page(pmpDelete).Close(True)
        Dim d = Saved()
        ' Counts 2 and 3 were the two group members; counts 1 and 4 survive without renumbering.
        Assert.Equal({1, 4}, Records(d).Keys)
        Assert.Equal("1,4", Counts(d))
    End Sub

    <Fact>
    Public Sub EnumAfterADeletionClosesTheGapAndRenumbersTheShownNumbers()
        Dim tool = StartWithGroup()
        tool.anDelete()
        Flags(Doc)(0).Select(False)
        Page(pmpDelete).Close(True)
        tool.anEnum()
        Dim d = Saved()
        Dim r = Records(d)
        ' Removing count 1 left counts 2, 3 and 4. Enum shifts them down to 1, 2, 3 and turns the
        ' group 2.0/2.1 into 1.0/1.1 and the single flag 3 into 2.
        Assert.Equal({1, 2, 3}, r.Keys)
        Assert.Equal({"D2@Skizze1@Teil", "D3@Skizze1@Teil", "D4@Skizze1@Teil"}, r.Values.Select(AddressOf DimOf))
        Assert.Equal({"1.0", "1.1", "2"}, r.Values.Select(Function(v) v.Split("|"c)(5)))
        Assert.Equal("1,2,3", Counts(d))
        Assert.Equal({"1.0", "1.1", "2"}, Flags(d).Select(Function(i) i.GetAttributeValue("pos")))
        ' Der Block von D3 hat die Nummer 2 bekommen.
        Assert.Equal(-0.02, Flags(d)(1).InstancePosition.ArrayData(0), 6)
    End Sub

    <Fact>
    Public Sub AutoFlagsEveryDimensionOfEverySheet()
        Dim tool = StartWithFlags("D1@Skizze1@Teil")
        tool.anAuto()
        ' Only the Checked state of control 8 is set here; unlike the other tests, the handler is
        ' not notified.
        CType(Page(pmpAuto).GetControl(8), PropertyManagerPageCheckbox).Checked = True
        Page(pmpAuto).Close(True)
        Dim d = Saved()
        Dim r = Records(d)
        ' D1 hat schon eine Marke; die Notiz ist nicht gewählt.
        Assert.Equal({1, 2, 3, 4, 5, 6}, r.Keys)
        ' D1 keeps number 1 and is not flagged twice. The other dimensions across Skizze1 to
        ' Skizze3 follow from 2 in the listed order, and D6 lies in Ansicht3.
        Assert.Equal({"D1@Skizze1@Teil", "D2@Skizze1@Teil", "D3@Skizze1@Teil", "D4@Skizze1@Teil", "D5@Skizze2@Teil", "D6@Skizze3@Teil"}, r.Values.Select(AddressOf DimOf))
        Assert.Equal("Funktion|D6@Skizze3@Teil|A||Ansicht3|6", r(6))
        Assert.Equal("1,2,3,4,5,6", Counts(d))
        Assert.Equal("6", Flags(d)(5).GetAttributeValue("pos"))
    End Sub

    <Fact>
    Public Sub AutoFlagsOnlyTheSelectedView()
        Dim tool = StartWithFlags()
        tool.anAuto()
        ' Jedes Steuerelement der Seite hat eine eigene Id.
        Dim ids = Page(pmpAuto).Controls.Select(Function(c) c.Id).ToList()
        Assert.Equal(ids.Count, ids.Distinct().Count())
        ' Only Ansicht2 is selected (append False), so the auto page is limited to that view's
        ' dimensions.
        Doc.Extension.SelectByID2("Ansicht2", "DRAWINGVIEW", 0, 0, 0, False, 0, Nothing, 0)
        ' Escape oder das Schließen der Zeichnung (weder OK noch Abbrechen) setzt keine Marken.
        Dim handler As SWPublished.PropertyManagerPage2Handler2 = pmpAuto
        handler.OnClose(3)
        handler.AfterClose()
        Assert.Empty(Records(Doc))
        Page(pmpAuto).Close(True)
        Dim d = Saved()
        ' Confirming flags only D5 from Skizze2. With no earlier flags, it gets number 1.
        Assert.Equal({"D5@Skizze2@Teil"}, Records(d).Values.Select(AddressOf DimOf))
        Assert.Equal("1", Counts(d))
    End Sub

    <Fact>
    Public Sub ShowDimSetsToolBAndSelectsTheDimension()
        Dim tool = StartWithFlags("D1@Skizze1@Teil", "D2@Skizze1@Teil")
        ' The drawing's general tolerance property is set before the dimension dialog opens.
        Doc.CustomInfo2("", "TORDATOR_GenTol") = "DIN ISO 16901 Tabelle"
        Flags(Doc)(1).Select(False)
        Dim shown As String = ""
        ' The callback handles only frmDim and returns for any other form. It records the shown
        ' name, ticks cbTool and confirms with OK.
        Using closer As New DialogCloser(Sub(f)
                                             Dim fd = TryCast(f, frmDim)
                                             If fd Is Nothing Then Return
                                             shown = fd.lblName.Text
                                             fd.cbTool.Checked = True
                                             fd.OKButton.PerformClick()
                                         End Sub)
            tool.anShowDim()
        End Using
        Assert.Equal("D2@Skizze1@Teil", shown)
        ' After the dialog, the selection holds the display dimension of the chosen flag, not the
        ' flag block.
        Dim dd As DisplayDimension = Doc.SelectionManager.GetSelectedObject5(1)
        Assert.Equal("D2@Skizze1@Teil", dd.GetDimension().FullName)
        Dim r = Records(Saved())
        ' Confirming with cbTool changes field 2 of D2's record from A to B, and D1's record stays
        ' at A.
        Assert.Equal("Funktion|D2@Skizze1@Teil|B||Ansicht1|2", r(2))
        Assert.Equal("Funktion|D1@Skizze1@Teil|A||Ansicht1|1", r(1))
    End Sub

    <Fact>
    Public Sub HideSwitchesTheFlagsOfOneTypeOffAndOn()
        Dim tool = TestHost.Start("flags.drw")
        tool.anCreate()
        Dim combo As PropertyManagerPageCombobox = Page(pmpInsert).GetControl(1)
        Place("D1@Skizze1@Teil", 0.06, 0.1)
        ' Combobox 1 chooses the type by item text. D1, placed before any change, gets Funktion,
        ' D2 Mass and D3 Sonstige.
        combo.CurrentSelection = combo.Items.IndexOf("Mass")
        Place("D2@Skizze1@Teil", 0.07, 0.1)
        combo.CurrentSelection = combo.Items.IndexOf("Sonstige")
        Place("D3@Skizze1@Teil", 0.08, 0.1)
        Page(pmpInsert).Close(True)

        tool.anHideA()
        tool.anHideX()
        Dim d = Saved()
        ' Each block's visibility follows its layer: A switched Funktion off and X switched
        ' Sonstige off, while Mass stays on.
        Assert.Equal({False, True, False}, Flags(d).Select(Function(i) i.Visible))
        Assert.False(d.GetLayerManager().GetLayer("Funktion").Visible)
        Assert.True(d.GetLayerManager().GetLayer("Mass").Visible)
        Assert.False(d.GetLayerManager().GetLayer("Sonstige").Visible)

        ' A second anHideA turns Funktion back on, and anHideB then hides Mass. Sonstige is still
        ' hidden from the first round.
        tool.anHideA()
        tool.anHideB()
        d = Saved()
        Assert.Equal({True, False, False}, Flags(d).Select(Function(i) i.Visible))
        Assert.True(d.GetLayerManager().GetLayer("Funktion").Visible)
    End Sub

    <Fact>
    Public Sub UpdateBlocksPutsTheCurrentBlockOfEachTypeAtTheOldPlaceAndLeavesCurrentFlags()
        Dim tool = TestHost.Start("oldblocks.drw")
        ' Each message box is answered Yes. Seen must be non-empty, so at least one question was
        ' asked before the blocks were replaced.
        Using closer As New DialogCloser(Sub(box) box.DialogResult = System.Windows.Forms.DialogResult.Yes)
            tool.anUpdateBlocks()
            Assert.NotEmpty(closer.Seen)
        End Using
        Dim d = Saved()
        Dim f = Flags(d)
        Assert.Equal("1,2,3", Counts(d))
        ' Each flag now uses the block named after its type, while the records and numbers stay as
        ' they were.
        Assert.Equal({"inretoblock_funktion", "inretoblock_mass", "inretoblock_funktion"}, f.Select(Function(i) i.Definition.GetFeature().Name))
        Assert.Equal({"1", "2", "3"}, f.Select(Function(i) i.GetAttributeValue("pos")))
        ' The replaced blocks keep the position and angle (0.3) of the old blocks at the same
        ' places.
        Assert.Equal({-0.03, 0.04}, f(0).InstancePosition.ArrayData.Take(2))
        Assert.Equal(0.3, f(0).Angle, 6)
        Assert.Equal({0.03, 0.04}, f(1).InstancePosition.ArrayData.Take(2))
        Assert.Equal({-0.02, -0.04}, f(2).InstancePosition.ArrayData.Take(2))
        Assert.Equal({"Funktion|D1@Skizze1@Teil|A||Ansicht1|1", "Mass|D2@Skizze1@Teil|A||Ansicht1|2", "Funktion|D3@Skizze1@Teil|A||Ansicht1|3"}, Records(d).Values)

        ' Ein zweiter Lauf ändert nichts.
        Dim before = File.ReadAllText(Doc.GetPathName())
        Using closer As New DialogCloser(Sub(box) box.DialogResult = System.Windows.Forms.DialogResult.Yes)
            tool.anUpdateBlocks()
        End Using
        Saved()
        Assert.Equal(before, File.ReadAllText(Doc.GetPathName()))
    End Sub

    <Fact>
    Public Sub ConvertReplacesTheBlockOfEveryFlagRecord()
        TestHost.Start("oldflags.drw")
        ' The converter works on the live document and is checked only through the saved copy.
        Dim conv As New FlagConverter(Doc)
        conv.convert()
        Dim d = Saved()
        Dim f = Flags(d)
        Assert.Equal("1,2", Counts(d))
        Assert.All(f, Sub(i) Assert.Equal("inretoblock_funktion", i.Definition.GetFeature().Name))
        ' Both converted flags form one group, shown as 1.0 and 1.1.
        Assert.Equal({"1.0", "1.1"}, f.Select(Function(i) i.GetAttributeValue("pos")))
        Assert.Equal({0.03, 0.04}, f(1).InstancePosition.ArrayData.Take(2))
        ' The converted record has five fields, without the trailing shown number that anCreate
        ' writes.
        Assert.Equal("Funktion|D2@Skizze1@Teil|A||Ansicht1", Records(d)(2))
    End Sub

    <Fact>
    Public Sub ASecondFlagForTheSameDimensionIsRefused()
        Dim tool = StartWithFlags("D1@Skizze1@Teil")
        tool.anCreate()
        ' A DialogCloser without a callback still records the message shown when the same
        ' dimension is placed again.
        Using closer As New DialogCloser()
            Place("D1@Skizze1@Teil", 0.07, 0.1)
            Assert.NotEmpty(closer.Seen)
        End Using
        Page(pmpInsert).Close(True)
        Dim d = Saved()
        Assert.Equal({1}, Records(d).Keys)
        Assert.Equal("1", Counts(d))
    End Sub

    <Fact>
    Public Sub EmptySelectionLeavesTheDrawingUnchanged()
        Dim tool = StartWithFlags("D1@Skizze1@Teil", "D2@Skizze1@Teil")
        ' Saving before reading the text makes the baseline match what a later save writes when
        ' nothing changed.
        Doc.Save()
        Dim before = File.ReadAllText(Doc.GetPathName())
        tool.anDelete()
        ' Both pages are confirmed with an empty selection, so neither deletion nor auto-flagging
        ' has anything to act on.
        Doc.ClearSelection2(True)
        Page(pmpDelete).Close(True)
        tool.anAuto()
        Doc.ClearSelection2(True)
        Page(pmpAuto).Close(True)
        Saved()
        Assert.Equal(before, File.ReadAllText(Doc.GetPathName()))
    End Sub

    <Fact>
    Public Sub DeletingFlagPropertiesFromANumberKeepsTheLowerOnesAndTheCounter()
        TestHost.Start("report.drw")
        Doc.AddCustomInfo3("", "FLAG_Counter", SwConst.swCustomInfoType_e.swCustomInfoText, "6")
        ' Properties numbered 4 and above are removed, but the non-numeric FLAG_Counter is kept.
        ' In the ordinal sort, "FLAG_Counter" follows "FLAG_3" because 'C' sorts after digits.
        delAllFlagProps(Doc, 4)
        Assert.Equal({"FLAG_1", "FLAG_2", "FLAG_3", "FLAG_Counter"}, Doc.GetCustomInfoNames2("").Where(Function(n) n.StartsWith("FLAG_")).OrderBy(Function(n) n).ToArray())
    End Sub
End Class
