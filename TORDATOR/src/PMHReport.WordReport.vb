Option Strict Off
Option Explicit On

Partial Public Class PMHReport

    '===============================================================
    ' createWordReport
    '===============================================================


    Private Sub createWordReport(ByVal oDoc As LanroLio.ModelDoc2, ByVal valueTable(,) As String, ByRef bWarnings As Boolean, ByRef sWarnings As String, Optional ByVal frmMessage As frmMessage = Nothing)
        ' Neues Word-Dokument aus der Vorlage: die Marken ab Zeile prefLineOffset in die benannte
        ' Tabelle, die Blattbilder ans Ende; gespeichert neben der Zeichnung als .doc, Word bleibt offen.
        Const cSubName As String = "createWordReport"

        Dim objWord As Object
        Dim oWordDoc As Object
        Dim oTable As Object
        Dim oRange As Object
        Dim sTemplateFile As String
        Dim sBmpFile As String
        Dim i As Integer, x As Integer, k As Integer
        Dim nextflagid As Integer

        trcMsg("createWordReport...")
        On Error GoTo errorHandler

        ' Flags are numbered from 1, so valueTable rows 1 to nextflagid − 1 hold one flag each.
        nextflagid = GetNextFlagID(oDoc)
        ' frmMessage is used without a check, so callers must pass it even though it is optional.
        frmMessage.Label1.Text = "Load Word"
        objWord = CreateObject("Word.Application")

        ' Wie bei Excel: die gewählte Vorlage, sonst die der Berichtsart.
        If theFileSys.FileExists(prefDataDir & "\" & sTemplate & ".dot") Then
            ' The combo shows the template name without ".dot", so the extension is added back
            ' here.
            sTemplateFile = prefDataDir & "\" & sTemplate & ".dot"
        ElseIf sRepType = lstrLFG Then
            sTemplateFile = prefDataDir & "\" & prefLFGDot
        Else
            sTemplateFile = prefDataDir & "\" & prefEMPBDot
        End If
        trcMsg("Vorlage: " & sTemplateFile)
        oWordDoc = objWord.Documents.Add(sTemplateFile)

        ' Zeichnungsnummer und Version in die Dokumentvariablen ArtNr / ArtBez der Vorlage.
        sPathName = oDoc.GetPathName
        sArtNr = GetFileNameNoExt(sPathName)
        ' A configured identity property replaces the file name even when its value is empty;
        ' without prefVersionProp, sArtBez keeps whatever this object last held.
        If prefIdentProp <> "" Then sArtNr = oDoc.GetCustomInfoValue("", prefIdentProp)
        If prefVersionProp <> "" Then sArtBez = oDoc.GetCustomInfoValue("", prefVersionProp)
        ' Checking first means a template without these variables is left as it is.
        If existsDocVar("ArtNr", oWordDoc) Then oWordDoc.Variables("ArtNr").Value = sArtNr
        If existsDocVar("ArtBez", oWordDoc) Then oWordDoc.Variables("ArtBez").Value = sArtBez
        ' The fields that show the document variables are refreshed, so the new values appear in
        ' the document.
        oWordDoc.Fields.Update()

        ' Tabelle: leer = erste, Zahl = Index, sonst der Tabellentitel.
        If prefNamedTable = "" Then
            oTable = oWordDoc.Tables(1)
        ElseIf IsNumeric(prefNamedTable) Then
            oTable = oWordDoc.Tables(CInt(prefNamedTable))
        Else
            ' The loop does not stop at a match, so the last table with that title wins.
            For k = 1 To oWordDoc.Tables.Count
                If oWordDoc.Tables(k).Title = prefNamedTable Then oTable = oWordDoc.Tables(k)
            Next k
        End If

        ' Only an unmatched title reaches this branch; the report goes on, and pictures are still
        ' added and the document saved.
        If oTable Is Nothing Then
            bWarnings = True
            sWarnings = sWarnings & Replace(lstrMBTabelleNichtInDerWordVorlage, "%1", prefNamedTable) & vbNewLine & vbNewLine
        Else
            ' Spalten wie im einfachen Excel-Bericht: Nummer, Text, Toleranz, mit prefExtTolValues
            ' die Abmaße in eigenen Spalten. Leere Zeilen (Marken ohne Zeile) bleiben weg.
            x = CInt(prefLineOffset)
            For i = 1 To nextflagid - 1
                ' With nextflagid 5 and i 4 this is 4 ÷ 5 ÷ 2 × 100 = 40, plus 50, giving 90 %.
                frmMessage.progress.Text = CShort(i / nextflagid / 2 * 100) + 50 & "%"
                frmMessage.frm_message_progressbar.Value = CInt(i / nextflagid / 2 * 100) + 50
                Application.DoEvents()
                If valueTable(i, 1) <> "" Then
                    ' A template table shorter than the flag list grows one row at a time.
                    If x > oTable.Rows.Count Then oTable.Rows.Add()
                    oTable.Cell(x, 1).Range.Text = valueTable(i, 1)
                    oTable.Cell(x, 2).Range.Text = valueTable(i, 2)
                    oTable.Cell(x, 3).Range.Text = valueTable(i, 3)
                    ' Columns 4 and 5 are written only when the tolerance text is present, so the
                    ' table needs five columns when prefExtTolValues is "true".
                    If prefExtTolValues = "true" And valueTable(i, 3) <> "" Then
                        oTable.Cell(x, 4).Range.Text = valueTable(i, 4)
                        oTable.Cell(x, 5).Range.Text = valueTable(i, 5)
                    End If
                    x = x + 1
                End If
            Next i
        End If

        ' Blattbilder: je gewähltes Blatt ein Bitmap in Textbreite (A-Querformat, 96 dpi) am Ende.
        If prefPicture Then
            Page_Width = oWordDoc.PageSetup.PageWidth - oWordDoc.PageSetup.LeftMargin - oWordDoc.PageSetup.RightMargin
            ' A usable width of 451 pt gives a height of 451 × 210 ÷ 297 ≈ 319 pt.
            Page_Height = Page_Width * 210 / 297
            For Counter = 0 To UBound(vSheetNames)
                If vSheetNames(Counter) <> "" Then
                    sBmpFile = System.IO.Path.GetTempPath() & vSheetNames(Counter) & ".bmp"
                    ' Each listed sheet is activated before its bitmap is saved, so the drawing
                    ' ends on the last one.
                    oDoc.ActivateSheet(vSheetNames(Counter))
                    ' Points times 4/3 gives pixels at 96 dpi, so 451 pt becomes about 601 px.
                    oDoc.SaveBMP(sBmpFile, Page_Width * 4 / 3, Page_Height * 4 / 3)
                    oRange = oWordDoc.Content
                    ' Collapsing to the end (0) appends each picture after everything already in
                    ' the document.
                    oRange.Collapse(0)
                    ' The bitmap is embedded, not linked, so the document does not depend on the
                    ' temp file.
                    WordInlineShape = oWordDoc.InlineShapes.AddPicture(sBmpFile, False, True, oRange)
                End If
            Next Counter
        End If

        ' The drawing's extension is swapped for ".doc", so "D:\x\4711.slddrw" saves as
        ' "D:\x\4711.doc".
        oWordDoc.SaveAs(Left(sPathName, InStrRev(sPathName, ".") - 1) & ".doc")
        objWord.Visible = True
        trcMsg("createWordReport() end")
        Exit Sub

errorHandler:   '****************************************

        errMsg(Err, "PMHReport", cSubName)
        ' On an error, Word is shown with the document unsaved instead of being left running
        ' hidden.
        If Not objWord Is Nothing Then objWord.Visible = True
        trcMsg("createWordReport() end")

    End Sub

End Class
