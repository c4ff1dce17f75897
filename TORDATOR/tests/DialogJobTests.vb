' Flag list, general tolerance, settings, help, info and support, and the report page's sheet and Q-DAS dialogs:
' each dialog opened as its callback opens it, on tests/data/flags.drw in the CAD stand-in and an installed copy of the
' home folder. A modal dialog is driven from a DialogCloser timer, a modeless one directly.
Public Class DialogJobTests
    ''' <summary>
    ''' Read anew on each access, so it follows every TestHost.Start and every replacement of
    ''' theApp.
    ''' </summary>
    Private Shared ReadOnly Property Doc As DrawingDoc
        Get
            Return theApp.ActiveDoc
        End Get
    End Property

    ' initGlobalVars noch einmal, wie beim nächsten Start; das offene Protokoll wird vorher geschlossen.
    Private Shared Sub Reload()
        theLogFile.Close()
        initGlobalVars()
    End Sub

    Private Shared Function Ini(section As String, key As String) As String
        ' An empty string stands for a missing key, so an assertion on "" cannot tell a missing
        ' entry from an empty one.
        Return getString(section, key, "", prefIniFile)
    End Function

    Private Shared Sub SelectDim(name As String)
        ' The False append argument makes this replace the current selection rather than extend
        ' it.
        Doc.Extension.SelectByID2(name, "DIMENSION", 0, 0, 0, False, 0, Nothing, 0)
    End Sub

    Private Shared Function Rows(list As frmFlagList) As String()
        ' Each row becomes its subitem texts joined by ';': flag number, number again, an X for a
        ' dimension that is gone, and the dimension name, e.g. 2;2;X;D2@Skizze1@Teil.
        Return list.tabflags.Items.Cast(Of System.Windows.Forms.ListViewItem)().Select(
            Function(i) String.Join(";", i.SubItems.Cast(Of System.Windows.Forms.ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
    End Function

    <Fact>
    Public Sub FlagListShowsEveryFlagMarksAGoneDimensionAndKeepsItsPosition()
        ' Three flags on D1 to D3; D2 is then deleted from the drawing so the list must mark it,
        ' and the dialog position is written to the ini and reloaded before the list opens.
        Dim tool = TestHost.StartWithFlags("D1@Skizze1@Teil", "D2@Skizze1@Teil", "D3@Skizze1@Teil")
        SelectDim("D2@Skizze1@Teil")
        Doc.EditDelete()
        WritePrivateProfileString("Dialog", "XPosFlagList", "40", prefIniFile)
        WritePrivateProfileString("Dialog", "YPosFlagList", "30", prefIniFile)
        Reload()

        tool.anFlags()
        ' anFlags opens the list modeless, so the form is taken from the open forms; Last picks
        ' the newest one.
        Dim list = System.Windows.Forms.Application.OpenForms.OfType(Of frmFlagList)().Last()
        Assert.Equal({"1;1;;D1@Skizze1@Teil", "2;2;X;D2@Skizze1@Teil", "3;3;;D3@Skizze1@Teil"}, Rows(list))
        Assert.Equal(New System.Drawing.Point(40, 30), list.Location)

        ' Ohne gewählte Zeile zeigen und löschen die Menüpunkte nichts.
        Assert.Empty(list.tabflags.SelectedItems)
        ' With no row selected both items must do nothing, checked by the rows staying as they
        ' were.
        list.AnzeigenToolStripMenuItem.PerformClick()
        list.LöschenToolStripMenuItem.PerformClick()
        Assert.Equal({"1;1;;D1@Skizze1@Teil", "2;2;X;D2@Skizze1@Teil", "3;3;;D3@Skizze1@Teil"}, Rows(list))

        ' Kontextmenü: Marke 2 an D4 hängen, Marke 1 zeigen, Marke 3 löschen.
        SelectDim("D4@Skizze1@Teil")
        ' Attaching acts on the focused row, not the selected one; index 1 is flag 2.
        list.tabflags.FocusedItem = list.tabflags.Items(1)
        list.MarkeAnSelektierterBemassungHängenToolStripMenuItem.PerformClick()
        ' The flag property now names D4 as D4@Skizze1@, without the model part, and the row's X
        ' mark is cleared.
        Assert.Equal("Funktion|D4@Skizze1@|A||Ansicht1|2", GetProp(Doc, "2"))
        Assert.Equal("2;2;;D4@Skizze1@", Rows(list)(1))
        list.tabflags.Items(0).Selected = True
        list.AnzeigenToolStripMenuItem.PerformClick()
        ' Showing flag 1 is expected to leave two objects selected in the document.
        Assert.Equal(2, Doc.SelectionManager.GetSelectedObjectCount())
        list.tabflags.Items(0).Selected = False
        list.tabflags.Items(2).Selected = True
        ' Deleting acts on the selected row: flag 3's property becomes empty and its row is
        ' removed.
        list.LöschenToolStripMenuItem.PerformClick()
        Assert.Equal("", GetProp(Doc, "3"))
        Assert.Equal(2, list.tabflags.Items.Count)

        ' Moving and then closing the form must write its position to the ini, which the reload
        ' reads back as 70, 50.
        list.Location = New System.Drawing.Point(70, 50)
        list.Close()
        Reload()
        Assert.Equal({70, 50}, {prefXPosFlagList, prefYPosFlagList})
    End Sub

    <Fact>
    Public Sub FlagListAttachesADimensionOfASecondModelByItsFullName()
        ' In report.drw the dimension comes from a second model, so it must be stored with its
        ' full name ending in Buchse.Part, together with its own view.
        Dim tool = TestHost.Start("report.drw")
        tool.anFlags()
        Dim list = System.Windows.Forms.Application.OpenForms.OfType(Of frmFlagList)().Last()
        SelectDim("D5@Skizze1@Buchse.Part")
        list.tabflags.FocusedItem = list.tabflags.Items(0)
        list.MarkeAnSelektierterBemassungHängenToolStripMenuItem.PerformClick()
        Assert.Equal("Funktion|D5@Skizze1@Buchse.Part|A||Ansicht2|1", GetProp(Doc, "1"))
        list.Close()
    End Sub

    <Fact>
    Public Sub FlagListAttachesNothingWithoutASelectedDimension()
        Dim tool = TestHost.StartWithFlags("D1@Skizze1@Teil", "D2@Skizze1@Teil", "D3@Skizze1@Teil")
        tool.anFlags()
        Dim list = System.Windows.Forms.Application.OpenForms.OfType(Of frmFlagList)().Last()
        ' With nothing selected, attaching must show one dialog, recorded as TORDATOR, and leave
        ' flag 1 on D1.
        Doc.ClearSelection2(True)
        list.tabflags.FocusedItem = list.tabflags.Items(0)
        Using closer As New DialogCloser()
            list.MarkeAnSelektierterBemassungHängenToolStripMenuItem.PerformClick()
            Assert.Equal({"TORDATOR"}, closer.Seen)
        End Using
        Assert.Equal("Funktion|D1@Skizze1@Teil|A||Ansicht1|1", GetProp(Doc, "1"))
        list.Close()

        ' Auf einer Zeichnung ohne Marken hat die leere Liste keine fokussierte Zeile; Anhängen hängt nichts an.
        TestHost.Start("flags.drw").anFlags()
        list = System.Windows.Forms.Application.OpenForms.OfType(Of frmFlagList)().Last()
        SelectDim("D4@Skizze1@Teil")
        Assert.Null(list.tabflags.FocusedItem)
        list.MarkeAnSelektierterBemassungHängenToolStripMenuItem.PerformClick()
        Assert.Empty(list.tabflags.Items)
        Assert.Equal("", GetProp(Doc, "1"))
        list.Close()
    End Sub

    <Fact>
    Public Sub GeneralToleranceOffersTheTablesAndIsWrittenToTheDrawingAndTheIni()
        Dim tool = TestHost.Start("flags.drw")
        ' A user table with two groups; Werk 1 and Werk 2 are expected in the combo after the
        ' built-in ISO entries.
        File.WriteAllText(prefDataDir & "\user.csv", "Gruppe;Werkzeug;0-10;10-100" & vbLf & "Werk 1;;0.1;0.2" & vbLf & "Werk 2;;0.3;0.4" & vbLf)
        WritePrivateProfileString("General", "userTolTable", "user.csv", prefIniFile)
        Reload()
        ' The drawing's own general tolerance, which the dialog is expected to show as its current
        ' choice.
        Doc.AddCustomInfo3("", "TORDATOR_GenTol", SwConst.swCustomInfoType_e.swCustomInfoText, "DIN ISO 2768-1 c")
        Dim items As String() = Nothing, shown As String = Nothing
        ' frmGenTol is modal, so this callback runs while anSetGenTol waits: it captures the items
        ' and the shown choice, then picks DIN ISO 16901 140 and confirms.
        Using New DialogCloser(Sub(f)
                                   Dim g = DirectCast(f, frmGenTol)
                                   items = g.Combo1.Items.Cast(Of String)().ToArray()
                                   shown = g.Combo1.Text
                                   g.Combo1.Text = "DIN ISO 16901 140"
                                   g.OKButton.PerformClick()
                               End Sub)
            tool.anSetGenTol()
        End Using
        Assert.Equal({"DIN ISO 2768-1 f", "DIN ISO 2768-1 m", "DIN ISO 2768-1 c", "DIN ISO 2768-1 v", "DIN ISO 16901 130",
                      "DIN ISO 16901 140", "DIN ISO 16901 150", "DIN ISO 16901 160", "Werk 1", "Werk 2"}, items)
        Assert.Equal("DIN ISO 2768-1 c", shown)
        ' Confirming writes the choice both to the drawing's custom property and to the ini.
        Assert.Equal("DIN ISO 16901 140", Doc.GetCustomInfoValue("", "TORDATOR_GenTol"))
        Assert.Equal("DIN ISO 16901 140", Ini("General", "GenTolerance"))
    End Sub

    <Fact>
    Public Sub SettingsAreSavedAndReadBackAtTheNextStart()
        Dim tool = TestHost.Start("flags.drw")
        Doc.AddCustomInfo3("", "Benennung", SwConst.swCustomInfoType_e.swCustomInfoText, "Halter")
        ' These Q-DAS values are set only in memory; they are still expected after the reload, so
        ' confirming the options must save them as well.
        pref_QDAS_Dir = "C:\qdas"
        pref_QDAS_name = "teil"
        Dim before As String = Nothing
        Using New DialogCloser(Sub(f)
                                   Dim p = DirectCast(f, frmPrefs)
                                   ' Records the values the dialog shows before editing, expected
                                   ' to be 8, 4 and Funktion.
                                   before = p.txt_xOFF.Text & "," & p.txt_yOff.Text & "," & p.txtLabelName(0).Text
                                   p.txt_xOFF.Text = "12"
                                   p.txt_yOff.Text = "5"
                                   p.txtExcelPosX.Text = "2"
                                   p.txtExcelPosY.Text = "7"
                                   p.txt_DPI.Text = "150"
                                   p.txtLineOffset.Text = "3"
                                   p.txtLabelName(2).Text = "Prüf"
                                   p.txtTeilebzg.Text = "Benennung"
                                   p.btnOk.PerformClick()
                               End Sub)
            tool.anOptions()
        End Using
        Assert.Equal("8,4,Funktion", before)
        ' DPI and the part name take effect at once, before any reload; the name is read from the
        ' Benennung property named in txtTeilebzg.
        Assert.Equal({"150", "Halter"}, {prefDPI, qdas_Teilebezeichnung})
        Reload()
        Assert.Equal({"12", "5"}, {x_Offset, y_offset})
        Assert.Equal({"2", "7", "3", "150", "Prüf"}, {prefExcelPosX, prefExcelPosY, prefLineOffset, prefDPI, prefFlagC.name})
        Assert.Equal({"C:\qdas", "teil"}, {pref_QDAS_Dir, pref_QDAS_name})
        Assert.Equal("Benennung", qdas_Teilebezeichnung)

        ' Ohne offenes Dokument wird alles gespeichert, auch mit beiden Toleranztabellen aus.
        theApp = New LanroLio.LanroLio()
        Using New DialogCloser(Sub(f)
                                   Dim p = DirectCast(f, frmPrefs)
                                   p.activeTolTable.Checked = False
                                   p.activeUserTolTable.Checked = False
                                   p.txt_DPI.Text = "200"
                                   p.txtLabelName(2).Text = "Prüf2"
                                   p.btnOk.PerformClick()
                               End Sub)
            tool.anOptions()
        End Using
        ' With both tables unchecked the ini must get DIN ISO 2768-1 m for GenTolerance and an
        ' empty user table.
        Assert.Equal({"200", "DIN ISO 2768-1 m", "", "Prüf2"}, {Ini("General", "Tiff_DPI"), Ini("General", "GenTolerance"), Ini("General", "userTolTable"), Ini("FlagC", "name")})
    End Sub

    <Fact>
    Public Sub SettingsClearANonNumberInTheOffsetBoxes()
        TestHost.Start("flags.drw")
        ' The form is never shown here; the checks run as soon as Text is set.
        Dim p As New frmPrefs()
        p.txt_xOFF.Text = "1a"
        p.txt_yOff.Text = "y"
        p.txtexcel_row.Text = "zwei"
        Assert.Equal({"", "", ""}, {p.txt_xOFF.Text, p.txt_yOff.Text, p.txtexcel_row.Text})
        Using closer As New DialogCloser()
            ' 0 is a number but is not accepted for the Excel row: a dialog appears and the box is
            ' cleared.
            p.txtexcel_row.Text = "0"
            Assert.Equal({"TORDATOR"}, closer.Seen)
        End Using
        Assert.Equal("", p.txtexcel_row.Text)

        ' Der Tipp am Excel-Versatz wird, wenn er sich malt, mit dem Bild selbst gezeichnet.
        Dim tip = DirectCast(GetType(frmPrefs).GetProperty("ToolTip1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(p), System.Windows.Forms.ToolTip)
        Dim drawn = 0
        AddHandler tip.Draw, Sub() drawn += 1
        ' The tab that holds txtExcelPosX is selected and the form shown before the hover, so the
        ' box is on screen when the tip is asked for.
        p.TabControl1.SelectedTab = p.TabControl1.TabPages.Cast(Of System.Windows.Forms.TabPage)().First(Function(t) t.Contains(p.txtExcelPosX))
        p.Show()
        ' OnMouseHover is protected, so it is invoked through reflection; the loop then pumps
        ' messages for at most 50 × 20 ms, about one second, until Draw fires.
        GetType(System.Windows.Forms.Control).GetMethod("OnMouseHover", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(p.txtExcelPosX, {EventArgs.Empty})
        For i = 1 To 50
            If drawn > 0 Then Exit For
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
        Assert.True(drawn > 0)
        p.Close()
    End Sub

    <Fact>
    Public Sub HelpOpensTheManualInTheHelpViewer()
        Dim tool = TestHost.Start("flags.drw")
        Dim log = Path.GetTempFileName()
        ' HH_LOG names the log file, and the hh program from stubs/hh is put first on PATH, where
        ' it is expected to write each file it is asked to open into that log.
        Environment.SetEnvironmentVariable("HH_LOG", log)
        Environment.SetEnvironmentVariable("PATH", Path.GetFullPath(Path.Combine(SourceDir(), "..", "..", "stubs", "hh")) & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        tool.anHelp()
        ' anHelp plus the five page help buttons make six launches, and each must open the same
        ' manual.
        For Each page As SWPublished.PropertyManagerPage2Handler2 In {pmpInsert, pmpReport, pmpReportExcel, pmpAuto, pmpDelete}
            page.OnHelp()
        Next
        Dim lines = File.ReadAllLines(log)
        ' The launches may finish after these calls return, so the log is polled for up to 100 ×
        ' 100 ms until six lines are there.
        For i = 1 To 100
            If lines.Length >= 6 Then Exit For
            Threading.Thread.Sleep(100)
            lines = File.ReadAllLines(log)
        Next
        Assert.Equal(Enumerable.Repeat(prefHomePath & "\doc\manual.chm", 6), lines)
        ' Backslashes become slashes so that File.Exists also finds the manual on a file system
        ' that separates with '/'.
        Assert.True(File.Exists(lines(0).Replace("\", "/")))
    End Sub

    Private Shared Function SourceDir(<System.Runtime.CompilerServices.CallerFilePath> Optional file As String = "") As String
        ' CallerFilePath fills in this source file's path at compile time, so stubs/hh is found
        ' relative to the sources rather than the build output.
        Return Path.GetDirectoryName(file)
    End Function

    <Fact>
    Public Sub InfoShowsTheVersionAndSupportTheTextInTheSetLanguage()
        Dim tool = TestHost.Start("flags.drw")
        Dim texts As New List(Of String)
        Using New DialogCloser(Sub(f)
                                   ' One callback serves both dialogs, so it dispatches on the
                                   ' form type; texts fill in opening order: info, German support,
                                   ' English support.
                                   If TypeOf f Is frmInfo Then
                                       texts.Add(DirectCast(f, frmInfo).lblTordatorMajorVersion.Text & " " & DirectCast(f, frmInfo).version.Text)
                                       ' Ein Klick in das Fenster schließt es.
                                       f.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
                                       Assert.False(f.Visible)
                                   End If
                                   If TypeOf f Is frm_mail_support Then texts.Add(DirectCast(f, frm_mail_support).lbl_Mail_Text.Text)
                               End Sub)
            tool.anInfo()
            tool.anSupport()
            ' Language switch: write the ini, reload, then setNLSLanguage, all before the second
            ' support dialog.
            WritePrivateProfileString("Language", "Language", "English", prefIniFile)
            Reload()
            setNLSLanguage()
            tool.anSupport()
        End Using
        Assert.Equal("TORDATOR 2010 SP3.4", texts(0))
        Assert.StartsWith("Bei Support-Anfragen", texts(1))
        Assert.StartsWith("Please send us an email", texts(2))
    End Sub

    <Fact>
    Public Sub SheetChoiceStoresTheCheckedSheets()
        TestHost.Start("flags.drw")
        ' The form builds one check box per entry of vSheetNames; on confirming, vSheetNames is
        ' expected to hold only the checked names and Value_Report_Tiffs their count, here 1.
        vSheetNames = Doc.GetSheetNames()
        prefPicture = True
        Value_Report_Tiffs = 0
        Dim f As New frm_Sheets()
        f.Show()
        Assert.Equal({"Blatt1", "Blatt2"}, {f.Check1(0).Text, f.Check1(1).Text})
        f.Check1(1).Checked = True
        f.cmd_crReport.PerformClick()
        Assert.True(prefPicture)
        Assert.Equal(1, Value_Report_Tiffs)
        Assert.Equal("Blatt2", vSheetNames(0))

        ' Acht Blätter: jedes Kästchen liegt über der Schaltfläche; allein das dritte gewählt gibt Bilder.
        vSheetNames = Enumerable.Range(1, 8).Select(Function(n) "Blatt" & n).ToArray()
        Value_Report_Tiffs = 0
        f = New frm_Sheets()
        f.Show()
        Assert.True(f.Check1(7).Bottom <= f.cmd_crReport.Top And f.cmd_crReport.Bottom <= f.ClientSize.Height, f.Check1(7).Bounds.ToString() & " " & f.cmd_crReport.Bounds.ToString() & " " & f.ClientSize.ToString())
        f.Check1(2).Checked = True
        f.cmd_crReport.PerformClick()
        Assert.True(prefPicture)
        Assert.Equal(1, Value_Report_Tiffs)
        Assert.Equal("Blatt3", vSheetNames(0))
    End Sub

    <Fact>
    Public Sub SheetChoiceWithoutASheetTurnsThePicturesOff()
        TestHost.Start("flags.drw")
        vSheetNames = Doc.GetSheetNames()
        prefPicture = True
        Dim f As New frm_Sheets()
        f.Show()
        ' With no box checked, confirming switches prefPicture off.
        f.cmd_crReport.PerformClick()
        Assert.False(prefPicture)
    End Sub

    <Fact>
    Public Sub QdasTargetIsStoredAndReadBackAtTheNextStart()
        TestHost.Start("flags.drw")
        Dim f As New frmQDAS()
        f.Show()
        ' The folder defaults to data under the home path.
        Assert.Equal(prefHomePath & "\data", f.txt_qdas_dir.Text)
        f.txt_qdas_dir.Text = "C:\qdas"
        ' Checking this fills the name field, here with tordator.
        f.qdas_file_name.Checked = True
        Assert.Equal("tordator", f.txt_qdas_name.Text)
        ' Confirming stores folder and name, builds the path as folder\name.dfd (here
        ' C:\qdas\tordator.dfd) and disposes the form.
        f.btn_qdas_path.PerformClick()
        Assert.True(f.IsDisposed)
        Assert.Equal({"C:\qdas", "tordator", "C:\qdas\tordator.dfd"}, {pref_QDAS_Dir, pref_QDAS_name, qdas_file_path})
        Assert.True(qdas_chbx_filename)
        Reload()
        Assert.True(qdas_chbx_filename)
        Assert.Equal("C:\qdas\tordator.dfd", qdas_file_path)
    End Sub

    <Fact>
    Public Sub QdasTargetNeedsAFolderAndAName()
        TestHost.Start("flags.drw")
        Dim dir = pref_QDAS_Dir
        Dim f As New frmQDAS()
        f.Show()
        ' An empty folder must show the no-folder message and leave pref_QDAS_Dir as it was.
        f.txt_qdas_dir.Text = ""
        f.btn_qdas_path.PerformClick()
        Assert.Equal(Global.TORDATOR.My.Resources.QDAS_lbl_error_no_dir, f.lbl_error.Text)
        Assert.Equal(dir, pref_QDAS_Dir)
        f.txt_qdas_dir.Text = "C:\qdas"
        ' With a folder but no name, the no-filename message appears and the form stays open.
        f.txt_qdas_name.Text = ""
        f.btn_qdas_path.PerformClick()
        Assert.Equal(Global.TORDATOR.My.Resources.QDAS_lbl_error_no_filename, f.lbl_error.Text)
        Assert.True(f.lbl_error.Visible And Not f.IsDisposed)

        ' Ohne offenes Dokument bleibt der Name im Feld, wenn er aus dem Titel kommen soll.
        theApp = New LanroLio.LanroLio()
        f.txt_qdas_name.Text = "teil"
        f.qdas_file_name.Checked = True
        Assert.Equal("teil", f.txt_qdas_name.Text)
        f.Close()
    End Sub
End Class
