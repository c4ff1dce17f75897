' Jobs 8 and 9: anReport with the file format "word" (PMHReport: Excel simple, with cover, without cover, in the drawing,
' Q-DAS) and "excel" (PMHReportExcel: Lieferant/Dorlerix), on tests/data/report.drw; the written files are read back.
Public Class ReportJobTests
    Implements IDisposable

    ' Ids der Seite (PMHReport.initPage): 5 Allgemeintoleranz, 6 Excel, 7 Excel in der Zeichnung, 8 Word,
    ' 10 Excel mit Deckblatt, 11 Excel ohne Deckblatt, 12 Q-DAS, 14 nur Q-DAS;
    ' "Toleranzen berechnen" wird an seiner Beschriftung gefunden.
    Private ReadOnly shown As String = Path.Combine(Path.GetTempPath(), "tordator-shown-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    Private tool As ReportTool

    Public Sub New()
        ' Das Add-in rechnet mit deutschen Zahlen (Dezimalkomma), wie beim Anwender.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Directory.CreateDirectory(shown)
        Microsoft.Office.Interop.Excel.Application.ShowFolder = shown
        tool = TestHost.Start("report.drw")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = culture
    End Sub

    Private Shared Function Page(handler As Object) As PropertyManagerPage2
        Return theApp.Pages.Last(Function(p) p.Handler Is handler)
    End Function

    ' Wie ein Klick des Anwenders: Haken setzen, dann meldet die Seite ihn dem Handler.
    Private Shared Sub Click(pg As PropertyManagerPage2, id As Integer, Optional checked As Boolean = True)
        Click(pg, pg.GetControl(id), checked)
    End Sub

    Private Shared Sub Click(pg As PropertyManagerPage2, box As PropertyManagerPageControl, checked As Boolean)
        CType(box, PropertyManagerPageCheckbox).Checked = checked
        pg.Handler.OnCheckboxCheck(box.Id, checked)
    End Sub

    ' anReport, Ausgaben und Toleranzen anklicken, OK. Gibt die Titel der bedienten Meldungen zurück.
    Private Function Report(ParamArray ids() As Integer) As List(Of String)
        tool.anReport()
        Dim pg = Page(pmpReport)
        Assert.True(pg.IsShown)
        For Each id In ids
            Click(pg, id)
        Next
        Click(pg, 5)
        Click(pg, pg.Controls.Single(Function(c) c.Caption = lstrCalcTol), True)
        Using closer As New DialogCloser()
            pg.Close(True)
            Return closer.Seen
        End Using
    End Function

    Private Shared Function Rows(ws As ClosedXML.Excel.IXLWorksheet, first As Integer, last As Integer, ParamArray cols() As Integer) As String()
        Return Enumerable.Range(first, last - first + 1).Select(Function(r) String.Join("|", cols.Select(Function(c) ws.Cell(r, c).GetFormattedString()))).ToArray()
    End Function

    Private Function ShownBook() As ClosedXML.Excel.XLWorkbook
        Return New ClosedXML.Excel.XLWorkbook(Directory.GetFiles(shown).Single())
    End Function

    <Fact>
    Public Sub ExcelSimpleListsDimensionFlagsWithTheirRanges()
        Report(6)
        Dim ws = ShownBook().Worksheet(1)
        Assert.Equal({"Δ1|12,5 -0,05 +0,1|12,45 - 12,6|12,45|12,6", "2|20|19,8 - 20,2|19,8|20,2",
                      "3|Ø 25 ±0,05|24,95 - 25,05|24,95|25,05", "6||||", "||||"}, Rows(ws, 4, 8, 1, 2, 3, 4, 5))
    End Sub
End Class
