' anReport with the file format "word" (PMHReport: Excel simple, with cover, without cover, in the drawing,
' Q-DAS) and "excel" (PMHReportExcel: Lieferant/Dorlerix), on tests/data/report.drw; the written files are read back.
Public Class ReportJobTests
    Implements IDisposable

    ' Ids der Seite (PMHReport.initPage): 5 Allgemeintoleranz, 6 Excel, 7 Excel in der Zeichnung, 8 Word,
    ' 10 Excel mit Deckblatt, 11 Excel ohne Deckblatt, 12 Q-DAS, 14 nur Q-DAS; "Toleranzen berechnen" an der Beschriftung.
    Private ReadOnly shown As String = Path.Combine(Path.GetTempPath(), "tordator-shown-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Captured before the constructor switches to de-DE, so Dispose can restore it. This also
    ''' undoes the en-US switch made in one test.
    ''' </summary>
    Private ReadOnly culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    Private ReadOnly tool As ReportTool

    Public Sub New()
        ' Das Add-in rechnet mit deutschen Zahlen (Dezimalkomma), wie beim Anwender.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Directory.CreateDirectory(shown)
        ' The workbook the add-in leaves open is written into this per-instance folder, which
        ' ShownBook and the empty-folder check read.
        Microsoft.Office.Interop.Excel.Application.ShowFolder = shown
        ' Started after the culture switch, so the add-in formats with decimal commas from the
        ' beginning.
        tool = TestHost.Start("report.drw")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = culture
    End Sub

    Private Shared Function Page(handler As Object) As PropertyManagerPage2
        Return theApp.GetPage(handler)
    End Function

    ' Wie ein Klick des Anwenders: Haken setzen, dann meldet die Seite ihn dem Handler.
    Private Shared Sub Click(pg As PropertyManagerPage2, box As PropertyManagerPageControl, Optional checked As Boolean = True)
        CType(box, PropertyManagerPageCheckbox).Checked = checked
        ' The checkbox state is set first and the handler is then notified with the control's own
        ' id.
        pg.Handler.OnCheckboxCheck(box.Id, checked)
    End Sub

    ' anReport; die Ausgaben, Allgemeintoleranz und "Toleranzen berechnen" anklicken; prepare füllt offene Fenster
    ' (frmQDAS); OK. Gibt die Titel der bedienten Meldungen zurück.
    Private Function Report(ids() As Integer, Optional prepare As Action = Nothing) As List(Of String)
        tool.anReport()
        Dim pg = Page(pmpReport)
        ' The page must be shown before any control is clicked; otherwise the clicks would reach a
        ' closed page.
        Assert.True(pg.IsShown)
        For Each id In ids
            Click(pg, pg.GetControl(id))
        Next
        Click(pg, pg.GetControl(5))
        ' Single requires exactly one control with the lstrCalcTol caption and throws if there is
        ' none or more than one.
        Click(pg, pg.Controls.Single(Function(c) c.Caption = lstrCalcTol))
        If prepare IsNot Nothing Then prepare()
        ' The titles are read inside the Using block, so the list covers every dialog answered
        ' while OK was processed.
        Using closer As New DialogCloser()
            pg.Close(True)
            Return closer.Seen
        End Using
    End Function

    Private Shared Function Rows(ws As ClosedXML.Excel.IXLWorksheet, first As Integer, last As Integer, ParamArray cols() As Integer) As String()
        ' Takes rows first to last inclusive, e.g. 4 to 8 gives five rows. Each row joins the
        ' formatted cells of the given columns with '|', so an empty row across five columns reads
        ' "||||".
        Return Enumerable.Range(first, last - first + 1).Select(Function(r) String.Join("|", cols.Select(Function(c) ws.Cell(r, c).GetFormattedString()))).ToArray()
    End Function

    ' Die Arbeitsmappe, die das Add-in in Excel offen und sichtbar lässt.
    Private Function ShownBook() As ClosedXML.Excel.XLWorkbook
        ' Single requires exactly one file in the folder, which also checks that the run left only
        ' one workbook behind.
        Return New ClosedXML.Excel.XLWorkbook(Directory.GetFiles(shown).Single())
    End Function

    ''' <summary>
    ''' Columns are number, dimension text, range, lower and upper limit. For example, 12,5 with
    ''' -0,05/+0,1 gives 12,45 and 12,6. Flag 6 has no values, and the empty last row marks the end
    ''' of the list.
    ''' </summary>
    Private Shared ReadOnly Simple As String() = {"Δ1|12,5 -0,05 +0,1|12,45 - 12,6|12,45|12,6", "2|20|19,8 - 20,2|19,8|20,2",
        "3|Ø 25 ±0,0125|24,9875 - 25,0125|24,9875|25,0125", "6||||", "||||"}
    ''' <summary>
    ''' Adds dimension name, nominal value and lower and upper deviation. The text flags 4 and 5 get
    ''' a leading '#' and zero deviations, and flag 6 is marked STANDALONE.
    ''' </summary>
    Private Shared ReadOnly Full As String() = {"Δ1|12,5 -0,05 +0,1|12,45 - 12,6|12,45|12,6|D1@Skizze1@Halter.Part|12,5|-0,05|0,1",
        "2|20|19,8 - 20,2|19,8|20,2|D2@Skizze1@Halter.Part|20|-0,2|0,2",
        "3|Ø 25 ±0,0125|24,9875 - 25,0125|24,9875|25,0125|D3@Skizze1@Halter.Part|25|-0,0125|0,0125",
        "4|Kanten gebrochen||||#Kanten gebrochen||0|0", "5|┴S 0.05 A ||||#┴S 0.05 A ||0|0", "6|||||STANDALONE||0|0"}

    <Fact>
    Public Sub ExcelSimpleListsTheDimensionFlagsWithTheirRanges()
        Report({6})
        Dim ws = ShownBook().Worksheet(1)
        Assert.Equal(Simple, Rows(ws, 4, 8, 1, 2, 3, 4, 5))
        ' Cell C1 must end with the drawing's file name without extension.
        Assert.EndsWith(Path.GetFileNameWithoutExtension(theApp.ActiveDoc.GetPathName()), ws.Cell(1, 3).GetString())
    End Sub

    <Fact>
    Public Sub WordReportFillsTheTemplateTableBesideTheDrawing()
        Report({8})
        Dim docFile = Path.ChangeExtension(theApp.ActiveDoc.GetPathName(), ".doc")
        ' Reading from a MemoryStream copy of the bytes avoids holding the .doc file open.
        Using word = DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Open(New MemoryStream(File.ReadAllBytes(docFile)), False)
            Dim table = word.MainDocumentPart.Document.Body.Elements(Of DocumentFormat.OpenXml.Wordprocessing.Table)().First()
            ' The first table row is skipped as the header, and only the first three cells of each
            ' following row are compared.
            Dim cells = table.Elements(Of DocumentFormat.OpenXml.Wordprocessing.TableRow)().Skip(1).Select(Function(r) String.Join("|", r.Elements(Of DocumentFormat.OpenXml.Wordprocessing.TableCell)().Take(3).Select(Function(c) c.InnerText))).ToArray()
            Assert.Equal({"Δ1|12,5 -0,05 +0,1|12,45 - 12,6", "2|20|19,8 - 20,2", "3|Ø 25 ±0,0125|24,9875 - 25,0125", "4|Kanten gebrochen|"}, cells.Take(4).ToArray())
        End Using
        ' Die Vorlagen stehen nach Namen in der Liste, die erste gibt den Bericht.
        Assert.Equal({"empb", "lfg"}, CType(Page(pmpReport).GetControl(9), PropertyManagerPageCombobox).Items)
    End Sub

    <Fact>
    Public Sub ExcelWithCoverListsEveryFlagOnTheCoverAndThePage()
        Report({10})
        Dim book = ShownBook()
        Assert.Equal({"Deckblatt", "Seite 1"}, book.Worksheets.Select(Function(w) w.Name).ToArray())
        Dim cover = book.Worksheet("Deckblatt")
        ' Row 2 of the cover carries the part name in column 2 and the general tolerance chosen by
        ' control 5 in column 4.
        Assert.Equal("Halter|DIN ISO 2768-1 m", Rows(cover, 2, 2, 2, 4)(0))
        Assert.Equal(Full, Rows(cover, 4, 9, 1, 2, 3, 4, 5, 6, 7, 8, 9))
        Dim page1 = book.Worksheet("Seite 1")
        Assert.Equal("Halter", page1.Cell(2, 2).GetString())
        ' Rows 4 to 10 include one row past the six flags, so the page must also end its list
        ' where the cover does.
        Assert.Equal(Rows(cover, 4, 10, 1, 2, 3, 4, 5, 6), Rows(page1, 4, 10, 1, 2, 3, 4, 5, 6))
    End Sub

    <Fact>
    Public Sub ExcelWithoutCoverWritesEveryColumnOnThePage()
        Report({11})
        Dim ws = ShownBook().Worksheet(1)
        Assert.Equal("Seite 1", ws.Name)
        Assert.Equal(Full, Rows(ws, 4, 9, 1, 2, 3, 4, 5, 6, 7, 8, 9))
        ' Row 23 of the single page is checked to be empty.
        Assert.Equal("", ws.Cell(23, 1).GetString())
    End Sub

    <Fact>
    Public Sub ExcelWithoutCoverStartsANewPageAfterEndOfPage()
        prefExcel_Row = "4" ' vier Zeilen je Marke: Marken 1-5 auf Seite 1 (Zeilen 4-20), Marke 6 auf Seite 2
        Report({11})
        Dim book = ShownBook()
        Assert.Equal({"Seite 1", "Seite 2"}, book.Worksheets.Select(Function(w) w.Name).ToArray())
        ' At four rows per flag, flag n starts in row 4 + 4·(n-1), so flag 5 starts in row 20. The
        ' blank rows in between are filtered out.
        Assert.Equal({"Δ1", "2", "3", "4", "5"}, Rows(book.Worksheet(1), 4, 20, 1).Where(Function(r) r <> "").ToArray())
        ' Flag 6 opens page 2 at row 4, and the new page repeats the part name in B2.
        Assert.Equal({"6", "Halter"}, {book.Worksheet(2).Cell(4, 1).GetString(), book.Worksheet(2).Cell(2, 2).GetString()})
    End Sub

    <Fact>
    Public Sub ExcelInTheDrawingAddsAReportSheetWithTheSavedPage()
        Report({7})
        Dim doc = theApp.ActiveDoc
        Assert.Equal({"Blatt1", "Bericht Seite 1"}, CType(doc.GetSheetNames(), String()))
        ' The page of the report sheet is also written as report_sheet_1.xls in prefDataDir, and
        ' that file is read here.
        Dim ws = New ClosedXML.Excel.XLWorkbook(New MemoryStream(File.ReadAllBytes(Path.Combine(prefDataDir, "report_sheet_1.xls")))).Worksheet(1)
        Assert.Equal(Simple.Take(3).ToArray(), Rows(ws, 4, 6, 1, 2, 3, 4, 5))
        Assert.Equal("Halter", ws.Cell(2, 2).GetString())
        doc.Save()
        Dim saved = File.ReadAllLines(doc.GetPathName())
        ' The saved drawing names the new sheet on one line and refers to the workbook file and
        ' its bounds on the line that follows.
        Dim at = Array.FindIndex(saved, Function(l) l.StartsWith("sheet name=""Bericht Seite 1"""))
        Assert.Contains("report_sheet_1.xls", saved(at + 1))
        Assert.Contains("bounds=0.01,0.287,0,0.2,0.01,0", saved(at + 1))
    End Sub

    <Fact>
    Public Sub QdasFileHoldsTheKLinesOfEveryFlag()
        ' A subfolder keeps the Q-DAS output apart from the files ShownBook looks for.
        Dim dir = Path.Combine(shown, "qdas")
        Directory.CreateDirectory(dir)
        ' Marke 7 auf dem Winkelmaß, Marke 8 auf dem Fasenmaß, Marke 9 auf dem Maß mit vier Nachkommastellen.
        tool.anCreate()
        Place("D4@Skizze1@Halter.Part", 0.16, 0.22)
        Place("D6@Skizze1@Halter.Part", 0.26, 0.22)
        Place("D7@Skizze1@Halter.Part", 0.21, 0.14)
        Page(pmpInsert).Close(True)
        ' prepare runs after the checkboxes are clicked and before OK. At that point exactly one
        ' frmQDAS must be open, and it gets its folder and name.
        Dim seen = Report({12, 14}, Sub()
                                         Dim f = Windows.Forms.Application.OpenForms.OfType(Of frmQDAS)().Single()
                                         f.txt_qdas_dir.Text = dir
                                         f.txt_qdas_name.Text = "pruef"
                                         f.btn_qdas_path.PerformClick()
                                     End Sub)
        Assert.Contains("TORDATOR", seen)
        Dim k = File.ReadAllLines(Path.Combine(dir, "pruef.dfd"))
        ' The first line carries 9, matching the nine flags now in the drawing: six from the file
        ' and three placed above.
        Assert.Equal("K0100 9", k(0))
        ' The text fields keep the shown decimal commas (K2002/1 "12,5 -0,05 +0,1"), while the
        ' numeric ones use a point regardless of de-DE, e.g. nominal 12,5 becomes 12.500 and its
        ' limits 12.450000 and 12.600000.
        For Each line In {"K2002/1 12,5 -0,05 +0,1", "K2003/1 12.45", "K2101/1 12.500", "K2110/1 12.450000", "K2111/1 12.600000",
                          "K2112/1 -0.050", "K2113/1 +0.100", "K2101/2 20.000", "K2112/2 -0.200", "K2113/2 +0.200",
                          "K2003/3 25±0.0125", "K2009/3 202", "K2101/3 25.000", "K2110/3 24.987500", "K2111/3 25.012500",
                          "K2112/3 -0.0125", "K2113/3 +0.0125",
                          "K2002/4 Kanten gebrochen", "K2802/4 Kanten gebrochen", "K2243/4 4_Kanten gebrochen.bmp", "K2802/6 ", "K2900/6",
                          "K2003/7 30", "K2009/7 201", "K2120/1 1", "K2121/1 1", "K2120/8 0", "K2121/8 0",
                          "K2101/9 10.002"}
            Assert.Contains(line, k)
        Next
        Assert.True(File.Exists(Path.Combine(dir, "1_D1@Skizze1@Halter.Part.bmp")))
        Assert.True(File.Exists(Path.Combine(dir, "4_Kanten gebrochen.bmp")))
        ' Jedes in K2243 genannte Bild liegt im Q-DAS-Ordner, auch das der freistehenden Marke 6.
        Assert.Contains("K2243/6 6_.bmp", k)
        For Each line In k.Where(Function(l) l.StartsWith("K2243/"))
            ' The file name is everything after the first space of the line, and the line itself
            ' is the failure message.
            Assert.True(File.Exists(Path.Combine(dir, line.Substring(line.IndexOf(" ") + 1))), line)
        Next
    End Sub

    <Theory>
    <InlineData("Lieferant", 0, True)>
    <InlineData("Dorlerix", 1, True)>
    <InlineData("Lieferant", 0, False)>
    Public Sub ExcelFormatReportFillsTheFunctionAndDimensionSheets(template As String, item As Integer, calc As Boolean)
        ' With the file type "excel", anReport opens pmpReportExcel instead of pmpReport.
        prefReportFileType = "excel"
        tool.anReport()
        Dim pg = Page(pmpReportExcel)
        ' Combobox 2 selects the template by index: 0 gives Lieferant and 1 gives Dorlerix, as the
        ' title in A1 then shows.
        CType(pg.GetControl(2), PropertyManagerPageCombobox).CurrentSelection = item
        ' Ohne "Toleranzen berechnen" bleiben die Grenzmaße in den Spalten 11 und 13 leer.
        Click(pg, pg.GetControl(1), calc)
        pg.Close(True)
        Dim book = ShownBook()
        Assert.Equal("Prüfbericht " & template, book.Worksheet(1).Cell(1, 1).GetString())
        Assert.Equal({"Deckblatt", "Funktion 1", "Maße 1"}, book.Worksheets.Select(Function(w) w.Name).ToArray())
        ' The function sheet holds only flag 1 (Δ), in row 35. Row 36 is empty.
        Assert.Equal({"Δ1|12,5  -0,05 +0,1||", "|||"}, Rows(book.Worksheet(2), 35, 36, 1, 2, 11, 13))
        ' Flags 2 to 6 go to the dimension sheet, and only flag 3 gets limits, and only when calc
        ' is set.
        Assert.Equal({"2|20||", If(calc, "3|Ø 25 ± 0,0125|24,9875|25,0125", "3|Ø 25 ± 0,0125||"), "4|Kanten gebrochen||", "5|┴S 0.05 A ||", "6|||", "|||"},
                     Rows(book.Worksheet(3), 35, 40, 1, 2, 11, 13))
    End Sub

    <Fact>
    Public Sub GeneralToleranceComesFromIso2768ClassF()
        ' With class f, the nominal 20 gets ±0,1, giving 19,9 to 20,1 instead of 19,8 to 20,2
        ' under the default class m.
        theApp.ActiveDoc.CustomInfo2("", "TORDATOR_GenTol") = "DIN ISO 2768-1 f"
        Report({6})
        Assert.Equal("2|20|19,9 - 20,1|19,9|20,1", Rows(ShownBook().Worksheet(1), 5, 5, 1, 2, 3, 4, 5)(0))
    End Sub

    <Fact>
    Public Sub GeneralToleranceComesFromTheUserTable()
        ' The user table has range columns 0-10 and 10-50. Its Kunde row gives 0,05 and 0,3.
        File.WriteAllLines(Path.Combine(prefDataDir, "kunde.csv"), {"Gruppe;Werkzeug;0-10;10-50", "Kunde;;0,05;0,3"})
        WritePrivateProfileString("General", "userTolTable", "kunde.csv", prefIniFile)
        theLogFile.Close() ' Neustart: die Einstellungen werden neu gelesen, das Log neu angelegt
        initGlobalVars()
        theApp.ActiveDoc.CustomInfo2("", "TORDATOR_GenTol") = "Kunde"
        Report({6})
        ' 20 falls in the 10-50 column, so ±0,3 gives 19,7 to 20,3.
        Assert.Equal("2|20|19,7 - 20,3|19,7|20,3", Rows(ShownBook().Worksheet(1), 5, 5, 1, 2, 3, 4, 5)(0))
    End Sub

    <Fact>
    Public Sub FlagWhoseDimensionIsGoneGivesAWarning()
        Dim doc = theApp.ActiveDoc
        doc.Extension.SelectByID2("D2@Skizze1@Halter.Part", "DIMENSION", 0, 0, 0, False, 0, Nothing, 0)
        ' Deleting the dimension leaves flag 2 in place with nothing to measure.
        doc.EditDelete()
        Report({6})
        Dim warnings = Windows.Forms.Application.OpenForms.OfType(Of frmText)().Single()
        Assert.Contains("Prüfmarke 2: keine Bemaßung gefunden.", warnings.Text1.Text)
        warnings.Close()
        ' Flag 2 is left out, and the rows close up: 3 follows Δ1 directly.
        Assert.Equal({"Δ1", "3", "6", ""}, Rows(ShownBook().Worksheet(1), 4, 7, 1))
    End Sub

    <Fact>
    Public Sub NoOutputChosenShowsThePageAgain()
        tool.anReport()
        Dim pg = Page(pmpReport)
        ' ToList fixes the set of checked boxes before clicking, so unchecking does not change the
        ' sequence being iterated.
        For Each box In pg.Controls.OfType(Of PropertyManagerPageCheckbox)().Where(Function(c) c.Checked).ToList()
            Click(pg, box, False)
        Next
        Using closer As New DialogCloser()
            pg.Close(True)
            Assert.Equal({"TORDATOR"}, closer.Seen)
        End Using
        ' Refusing to close keeps the page open, and since no output ran, the folder stays empty.
        Assert.True(pg.IsShown)
        Assert.Empty(Directory.GetFiles(shown))
    End Sub

    <Fact>
    Public Sub AngleWithOneAttachedEdgeTakesTheDefaultLeg()
        Dim drw = Path.Combine(Path.GetTempPath(), "tordator-" & Guid.NewGuid().ToString("N") & ".drw")
        ' A one-sheet drawing with one angular dimension attached to a single edge from (0,0,0) to
        ' (0.03,0.04,0), which is 0.05 long.
        File.WriteAllLines(drw, {"sheet name=Blatt1", "view name=Ansicht1 x=0.15 y=0.15 model=Halter",
                                 "dim name=D1@Skizze1@Halter.Part value=0.5 type=angular x=0.15 y=0.2 ents=edge:0,0,0,0.03,0.04,0"})
        Dim d As DrawingDoc = theApp.OpenDoc6(drw, 3, 0, "", 0, 0)
        ' The expected 0.025 is half of that 0.05 edge length.
        Assert.Equal(0.025, getMinEdge(d.GetFirstView().GetNextView().GetFirstDisplayDimension5()))
    End Sub

    <Fact>
    Public Sub FitDeviationsWithADecimalPointAreReadOnADotCulture()
        ' Auf einem Rechner mit Dezimalpunkt; Passung an D2 mit Abmaßen in mm.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Dim doc = theApp.ActiveDoc
        doc.Extension.SelectByID2("D2@Skizze1@Halter.Part", "DIMENSION", 0, 0, 0, False, 0, Nothing, 0)
        ' The fit deviations are given as strings with decimal points, +0.025 and -0.01, on the D2
        ' dimension of nominal 20.
        doc.EditDimensionProperties2(SwConst.swTolType_e.swTolFIT, 0, 0, "0.025", "-0.01", True, 9, 2, True, 12, 12, "", "", True, "", "", False)
        Dim warn As Boolean = False
        Dim warnings As String = ""
        Dim data = createReportData(doc, "", warn, warnings, True, True, "DIN ISO 2768-1 m")
        ' On en-US the values come back with points: limits 20-0.01 = 19.99 and 20+0.025 = 20.025,
        ' followed by the deviations themselves.
        Assert.Equal({"19.99", "20.025", "-0.01", "0.025"}, {data(2, 4), data(2, 5), data(2, 6), data(2, 7)})
    End Sub

    <Fact>
    Public Sub ExcelFormatReportKeepsFunctionMarkersPastFortyOffTheDimensionSheets()
        ' Marken 7-47 sind Funktionsmarken mit Text: mit Marke 1 sind es 42, mehr als die 40 Zeilen der zwei
        ' Funktionsblätter der Vorlage.
        For n = 7 To 47
            ' Each added record has layer Funktion, text "#F" plus the number, '*' in fields 2 to
            ' 4 and the number as shown number.
            theApp.ActiveDoc.AddCustomInfo3("", "FLAG_" & n, SwConst.swCustomInfoType_e.swCustomInfoText, "Funktion|#F" & n & "|*|*|*|" & n)
        Next
        prefReportFileType = "excel"
        tool.anReport()
        Dim pg = Page(pmpReportExcel)
        Using closer As New DialogCloser()
            pg.Close(True)
            Assert.Single(closer.Seen) ' die Warnung "mehr als 40 Funktionsmarken"
        End Using
        Dim book = ShownBook()
        Assert.Equal({"Deckblatt", "Funktion 1", "Funktion 2", "Maße 1"}, book.Worksheets.Select(Function(w) w.Name).ToArray())
        ' Die ersten 40 Funktionsmarken füllen beide Funktionsblätter, die Marken 46 und 47 bleiben weg.
        Assert.Equal({"Δ7|F7", "Δ25|F25", "Δ26|F26", "Δ45|F45"}, {Rows(book.Worksheet(2), 36, 36, 1, 2)(0), Rows(book.Worksheet(2), 54, 54, 1, 2)(0),
                                                                 Rows(book.Worksheet(3), 35, 35, 1, 2)(0), Rows(book.Worksheet(3), 54, 54, 1, 2)(0)})
        ' Die Maßmarken stehen unverändert auf dem Maßblatt.
        Assert.Equal({"2|20||", "3|Ø 25 ± 0,0125|24,9875|25,0125", "4|Kanten gebrochen||", "5|┴S 0.05 A ||", "6|||", "|||"},
                     Rows(book.Worksheet(4), 35, 40, 1, 2, 11, 13))
    End Sub
End Class
