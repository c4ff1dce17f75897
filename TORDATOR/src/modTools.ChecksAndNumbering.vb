Imports System.IO
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports LanroLio
Imports SwConst

Partial Module modTools


#Region "Checkroutinen für TORDATOR"

    ''' <summary>
    ''' Scans every sketch block instance in the active document and keeps those with a "count"
    ''' attribute, which holds the flag's id. That id names a document property of pipe-separated
    ''' fields. When the dimension in field 1 can no longer be found in the view named in field 4,
    ''' deleteFlag removes the flag. Names starting with "#" and the name "STANDALONE" are exempt.
    ''' </summary>
    Sub deleteUnused()
        On Error GoTo vberror
        trcMsg("deleteUnused() begin")
        Dim dimName As String

        Dim i As Short
        Dim i2 As Short
        Dim propFields() As String
        Dim viewName As String
        Dim sketchblockdef As SketchBlockDefinition
        Dim sketchBlockInst As SketchBlockInstance

        Dim ent
        Dim instArr
        theApp.ActiveDoc.ClearSelection2(True)

        ent = theApp.ActiveDoc.SketchManager.GetSketchBlockDefinitions
        If Not IsNothing(ent) Then

            For i = 0 To UBound(ent)
                sketchblockdef = ent(i)
                instArr = sketchblockdef.GetInstances
                If Not IsNothing(instArr) Then
                    For i2 = 0 To UBound(instArr)
                        sketchBlockInst = instArr(i2)
                        If sketchBlockInst.GetAttributeValue("count") <> "" Then
                            ' For example, a property of "Type|D1|a|b|Drawing View1" gives dimName
                            ' "D1" and viewName "Drawing View1". A property without any "|" has no
                            ' field 1, and the index error jumps to vberror, which ends the whole
                            ' scan.
                            propFields = Split(GetProp(theApp.ActiveDoc, sketchBlockInst.GetAttributeValue("count")), "|")
                            dimName = propFields(1)
                            ' Older properties may stop before field 4; an empty view name is then
                            ' passed to getDispDim.
                            If UBound(propFields) >= 4 Then
                                viewName = propFields(4)
                            Else
                                viewName = ""
                            End If
                            ' And does not short-circuit, so getDispDim runs even for the exempt
                            ' names; only the combined result decides the deletion.
                            If getDispDim(theApp.ActiveDoc, dimName, viewName) Is Nothing And Left(propFields(1), 1) <> "#" And dimName <> "STANDALONE" Then
                                deleteFlag(sketchBlockInst.GetAttributeValue("count"))
                            End If
                        End If
                    Next
                End If
            Next
        End If
        trcMsg("deleteUnused() end")
        Exit Sub
vberror:
        errMsg(Err, "modTools", "deleteUnused")
        trcMsg("deleteUnused() end")
    End Sub
    ''' <summary>
    ''' Opens KeyName below KeyRoot and writes KeyVal as a string value named SubKeyRef. Any nonzero
    ''' Win32 return code jumps to GetKeyError, and the function returns True only when both calls
    ''' succeed.
    ''' </summary>
    Public Function SetKeyValue(ByRef KeyRoot As Integer, _
                ByRef KeyName As String, _
                ByRef SubKeyRef As String, _
                ByRef KeyVal As String) As Boolean
        Const REG_SZ As Integer = 1
        Const KEY_ALL_ACCESS As Integer = &H1 Or &H2 Or _
             &H4 Or &H8 Or &H10 Or &H20 Or &H20000
        Dim i As Integer
        Dim rc As Integer
        Dim keyhandle As Integer
        Dim cntVar As Integer
        rc = RegOpenKeyEx(KeyRoot, KeyName, 0, KEY_ALL_ACCESS, keyhandle)
        If rc Then GoTo GetKeyError
        ' The byte count includes one extra unit for the terminating null of the string.
        cntVar = Len(KeyVal) + 1
        rc = RegSetValueExString(keyhandle, SubKeyRef, 0, REG_SZ, KeyVal, cntVar)
        If rc Then GoTo GetKeyError
        SetKeyValue = True
        rc = RegCloseKey(keyhandle)
        Exit Function
GetKeyError:
        ' KeyVal is ByRef, so on failure the caller's variable is cleared as well as False being
        ' returned.
        KeyVal = ""
        SetKeyValue = False
        rc = RegCloseKey(keyhandle)
    End Function

    ''' <summary>
    ''' Strips the folder and the last extension. For example, "C:\a\b.c.slddrw" is cut to
    ''' "b.c.slddrw", the backward scan stops at i = 4, and Mid(…, 1, 3) returns "b.c".
    ''' </summary>
    Public Function GetFileNameNoExt(ByVal Dateipfad) As String
        On Error GoTo vbError
        Dim i As Integer
        ' Each pass drops everything up to and including the first remaining backslash, so only
        ' the part after the last one survives.
        While InStr(1, Dateipfad, "\", vbTextCompare) > 0
            'Pfad auf Name beschneiden
            Dateipfad = Mid(Dateipfad, InStr(1, Dateipfad, "\", vbTextCompare) + 1)
        End While
        i = Len(Dateipfad)
        While i > 0 And Mid(Dateipfad, i, 1) <> "."
            'Punkt und anschließende Endung auf nichts beschneiden
            i = i - 1
        End While
' Normal execution falls through to this label too, so both paths share the return logic. With no
' dot, i ends at 0 and the whole name is returned; a name like ".x" yields "".
vbError:
        If i > 0 Then
            'Rückgabe, wenn Punkt enthalten
            GetFileNameNoExt = Mid(Dateipfad, 1, i - 1)
        Else
            'Rückgabe, wenn Punkt nicht enthalten
            GetFileNameNoExt = Dateipfad
        End If
    End Function


    Function refreshOrReConnect() As String
        Dim ret As String
        ret = ""
        Dim connectTyp As String
        Dim aaa As Integer
        connectTyp = "refresh"
        trcMsg(connectTyp)
        Dim count As String
        If aaa = 0 Then
            connectTyp = "reconnect"
            trcMsg(connectTyp)
            If aaa = 0 Then
                ret = count
            End If
        End If
        refreshOrReConnect = ret
    End Function


    ' --------------------------------------------------------------------------------
    Function existsDocVar(ByVal name As String, ByRef doc As Object) As Boolean
        'Variable die ausgelesen werden. Sollten auch in der SW-Datei vorhanden sein
        Dim elm
        existsDocVar = False
        ' The comparison ignores case and the loop does not stop at the first match. An empty
        ' Variables collection leaves the result False.
        For Each elm In doc.Variables
            If LCase(elm.name) = LCase(name) Then
                existsDocVar = True
            End If
        Next

    End Function
    Public Function endsWith(ByRef a As String, ByRef b As String) As Boolean
        ' An empty b always matches, since Right(a, 0) is "".
        If Right(a, Len(b)) = b Then
            endsWith = True
        Else
            endsWith = False
        End If
    End Function
    ''' <summary>
    ''' Treats last as a dotted number with digits levels and adds 1 to level increm, counting from
    ''' 1. Missing levels are padded with "0", and lower levels are not reset. For example,
    ''' increment("3.1", 2, 1) gives "4.1", and increment("5", 3, 0) gives "5.0.0". If last has more
    ''' parts than digits, the index error leaves the result equal to last.
    ''' </summary>
    Function increment(ByRef last As String, ByRef digits As Short, ByRef increm As Short) As String
        increment = last
        On Error GoTo vberror
        Dim elms() As String
        elms = Split(last, ".")
        If InStr(last, ".") = 0 Then
            ReDim elms(0)
            elms(0) = last
        End If
        ' The array has digits + 1 slots; index 0 stays unused so that level n sits at help(n).
        Dim help(digits) As String
        Dim i As Short
        For i = 1 To digits
            help(i) = "0"
        Next
        trcMsg("vorbelegt. UBound(elms) = " & CStr(UBound(elms)))
        For i = 0 To UBound(elms)
            help(i + 1) = elms(i)
        Next
        trcMsg("aufgefüllt.")
        If increm Then
            ' CShort raises on a non-numeric level, and the error handler then returns last
            ' unchanged.
            help(increm) = CShort(help(increm)) + 1
        End If
        trcMsg("erhöht.")
        If digits = 1 Then
            increment = help(1)
        Else
            increment = help(1)
            For i = 2 To UBound(help) ' Für alle Bestandteile
                increment = increment & "." & help(i)
            Next
        End If
        trcMsg("zusammengesetzt.")
        Exit Function
vberror:
        errMsg(Err, "modTools", "increment")
    End Function
    ''' <summary>
    ''' Works on at most two levels, main and sub. increm = 1 raises the main number and drops the
    ''' sub level, so "3.2" becomes "4". increm = 2 raises only the sub level, so "3" becomes "3.1"
    ''' and "3.1" becomes "3.2". A sub level of "0" is never written out.
    ''' </summary>
    Public Function increment2(ByRef last As String, ByRef increm As Short) As String

        'Stellt das Hoch- bzw. Runterzählen der Bemaßungsnummern sicher.
        increment2 = last
        On Error GoTo vberror
        trcMsg("increment2(" & last & "," & CStr(increm) & ")")
        Dim elms() As String
        elms = Split(last, ".")
        If InStr(last, ".") = 0 Then
            ReDim elms(0)
            elms(0) = last
        End If

        Dim help(2) As String
        help(1) = "0"
        help(2) = "0"
        Dim i As Short
        trcMsg("vorbelegt. UBound(elms) = " & CStr(UBound(elms)))
        For i = 0 To UBound(elms)
            help(i + 1) = elms(i)
        Next

        trcMsg("aufgefüllt.")

        If increm = 1 Then
            ' The sub level is reset before the increment, so a new main number always starts
            ' without a sub number.
            help(2) = "0"
        End If

        If increm Then
            help(increm) = CShort(help(increm)) + 1
        End If
        trcMsg("erhöht.")
        increment2 = help(1)
        If help(2) <> "0" Then
            increment2 = increment2 & "." & help(2)
        End If
        trcMsg("zusammengesetzt: " & increment2)
        Exit Function
vberror:
        errMsg(Err, "modTools", "increment2")
    End Function
    Function ExistsFile(ByVal Filename As String) As Boolean
        Dim info As System.IO.FileInfo

        ' The FileInfo constructor throws on an empty or malformed path instead of returning
        ' False. Exists is False for directories.
        info = New System.IO.FileInfo(Filename)

        If info.Exists Then
            ExistsFile = True
        Else
            ExistsFile = False
        End If
    End Function


    Function CopyFile(Oldname As String, NewName As String, Optional over As Boolean = False) As Boolean
        If Oldname.Equals(String.Empty) Then
        End If

        If NewName.Equals(String.Empty) Then
        End If
        ' Returns True only when File.Copy completes. Every IOException is logged as an
        ' already-existing target; other failures, such as denied access, fall to the general
        ' handler.
        Try
            File.Copy(sourceFileName:=Oldname, destFileName:=NewName, overwrite:=over)
        Catch e As IOException
            trcMsg("Fehler beim Kopieren: Datei schon vorhanden." & NewName)
            trcMsg(e.Message)
            CopyFile = False
            Exit Function
        Catch ex As Exception
            trcMsg(Oldname & " kann nicht nach " & NewName & "kopiert werden.")
            CopyFile = False
            Exit Function
        End Try

        CopyFile = True
    End Function

    ''' <summary>
    ''' Returns False, after warning the user, only when the drawing names a general tolerance that
    ''' is not in arrList_ISO while neither tolerance table preference is set. A drawing without the
    ''' property gets the default from the INI file, and the function returns True.
    ''' </summary>
    Function gen_tol_check() As Boolean
        Dim Tol_name As String

        Dim swmodel As ModelDoc2
        Dim mens As String
        If prefLang = "German" Then
            mens = "Toleranz der Zeichnung stammt aus einer CSV-Datei.Bitte aktivieren Sie die passende Toleranztabelle in TORDATOR->Extras -> Optionen "
        Else
            mens = "Tolerance of the drawing results from a CSV-file. Please activate the csv-file from TORDATOR-> Extras->Options "
        End If
        swmodel = theApp.ActiveDoc
        If theApp.ActiveDoc.GetCustomInfoValue("", "TORDATOR_GenTol") <> "" Then
            Tol_name = swmodel.GetCustomInfoValue("", "TORDATOR_GenTol")
            If Not arrList_ISO.Contains(Tol_name) And prefTolTable = "" And prefUserTolTable = "" Then
                theApp.SendMsgToUser2(mens, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                trcMsg("gen_tolceck Return false")
                gen_tol_check = False
            Else
                trcMsg("gen_tolceck Return True")
                gen_tol_check = True
            End If
        Else
            ' AddCustomInfo3 does not change an existing property, so the value is also assigned
            ' through CustomInfo2; that covers a property that exists with an empty value.
            swmodel.AddCustomInfo3("", "TORDATOR_GenTol", swCustomInfoType_e.swCustomInfoText, getString("General", "GenTolerance", "DIN ISO 2768-1 m", prefIniFile))
            swmodel.CustomInfo2("", "TORDATOR_GenTol") = getString("General", "GenTolerance", "DIN ISO 2768-1 m", prefIniFile)
            gen_tol_check = True
        End If


    End Function

    Sub error_msg()
        If prefLang = "German" Then
            MessageBox.Show("Schreiben in Config.ini nicht erfolgreich. Bitte überprüfen Sie Ihre Rechte." & vbCrLf & "Fragen Sie bei Problemen Ihren Netzwerkadministrator.", "Error TORDATOR", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Else
            MessageBox.Show("Could not write to config.ini file. Please check your user rights." & vbNewLine & "Ask your networkadministrator for advice", "Error TORDATOR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Wraps reading and writing one custom property of a model. swModel and Fieldname must be set
    ''' first. An empty ConfigName addresses the document-level property; any other value addresses
    ''' that configuration's property.
    ''' </summary>
    Public Class clsChangeCustomInfo
        Private cls_swModel As ModelDoc2 = Nothing
        Private cls_Fieldname As String
        Private cls_customInfo_Konfig As String = ""
        ''' <summary>
        ''' Holds only the last value written through CustomInfo; CustomInfo_Value always reads the
        ''' model again.
        ''' </summary>
        Private cls_CustomInfo_Value As String

        Public Property swModel As ModelDoc2
            Get
                Return cls_swModel
            End Get
            Set(value As ModelDoc2)
                cls_swModel = value
            End Set
        End Property

        Public Property Fieldname As String
            Get
                Return cls_Fieldname
            End Get
            Set(ByVal Value As String)
                cls_Fieldname = Value
            End Set
        End Property
        Public Property ConfigName As String
            Get
                Return cls_customInfo_Konfig
            End Get
            Set(ByVal Value As String)
                cls_customInfo_Konfig = Value
            End Set
        End Property

        Public ReadOnly Property CustomInfo_Value As String
            Get
                If cls_customInfo_Konfig = "" Then
                    Return cls_swModel.CustomInfo(cls_Fieldname)
                Else
                    Return cls_swModel.CustomInfo2(cls_customInfo_Konfig, cls_Fieldname)
                End If
            End Get

        End Property

        ''' <summary>
        ''' Writes the value and, by default, rebuilds the model. Pass Rebuild = False when setting
        ''' several fields, then rebuild once.
        ''' </summary>
        Public Sub CustomInfo(Value As String, Optional Rebuild As Boolean = True)
            cls_CustomInfo_Value = Value
            If cls_customInfo_Konfig = "" Then
                cls_swModel.CustomInfo(cls_Fieldname) = cls_CustomInfo_Value
            Else
                cls_swModel.CustomInfo2(cls_customInfo_Konfig, cls_Fieldname) = cls_CustomInfo_Value
            End If
            If Rebuild Then
                cls_swModel.EditRebuild3()
            End If
        End Sub

    End Class
    ''' <summary>
    ''' Compares the first line of the downloaded version text, read as a number, with
    ''' modNLS.curr_version, and offers an update only when it is higher. Network or conversion
    ''' failures are caught and only traced.
    ''' </summary>
    Sub update_exists()
        Dim wc As New System.Net.WebClient
        Dim sr As StringReader
        Dim update_version As String = ""
        Dim decision As DialogResult
        Try
            update_version = wc.DownloadString("http://updates.example/update/version.txt")

            sr = New StringReader(update_version)

            ' Only the first line is parsed, so a trailing line break or extra lines do not affect
            ' the conversion.
            update_version = sr.ReadLine
            'converting String or object to different types like Double

            If CType(update_version, Double) > modNLS.curr_version Then
                decision = MessageBox.Show("Update Version: " & update_version, "TORDATOR", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

                If decision = DialogResult.Yes Then
                    System.Diagnostics.Process.Start("http://")
                End If
            End If
        Catch ex As Exception

            trcMsg("Error in update_exists" & If(ex.InnerException IsNot Nothing, ex.InnerException.Message.ToString, ex.Message))
        End Try


    End Sub


#End Region
    ''' <summary>
    ''' Turns a hex string into bytes, decrypts them with DES using the key and IV below, and
    ''' returns only the first text line. A wrong length or padding raises a CryptographicException
    ''' to the caller, since there is no handler here.
    ''' </summary>
    Public Function DecryptData(ByVal sCrypt As String)

        Dim mysKey() As Byte
        Dim mysIV() As Byte = {1, 2, 3, 4, 5, 6, 7, 8}

        Dim arDaten() As Byte
        ' "/" yields a Double that is converted to the bound; 16 hex characters give upper bound
        ' 7, which is 8 bytes.
        ReDim arDaten(sCrypt.Length / 2 - 1)

        Dim i As Integer

        For i = 0 To sCrypt.Length - 2 Step 2

            ' Each pair of hex characters becomes one byte, so "0AFF" gives 10 and 255. i is
            ' always even, so i / 2 is an exact index.
            arDaten(i / 2) = Int32.Parse(sCrypt.Substring(i, 2), Globalization.NumberStyles.HexNumber)

        Next

        mysKey = {1, 2, 3, 4, 5, 6, 7, 8}

        ' Read the string.

        Dim memStreamDecrypt As MemoryStream = New MemoryStream(arDaten)
        Dim decStream As New CryptoStream(memStreamDecrypt, New DESCryptoServiceProvider().CreateDecryptor(mysKey, mysIV), CryptoStreamMode.Read)
        Dim streamReadDecrypt As New StreamReader(decStream)

        Dim strReturn As String = streamReadDecrypt.ReadLine()

        'Close the streams.
        streamReadDecrypt.Close()
        decStream.Close()
        memStreamDecrypt.Close()

        Return strReturn

    End Function

    Public Structure RECT
        Public Left_Renamed As Integer
        Public Top As Integer
        Public Right_Renamed As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' Describes one flag type as returned by getFlagType. setVisible treats used = False as "no
    ''' configured type". copyDiagFlag inserts a single block when blockLabelName is empty;
    ''' otherwise it inserts a shape block from blockPrefix and a text block from blockLabelName.
    ''' </summary>
    Structure tFlag
        Dim used As Boolean
        Dim name As String
        Dim layer As String
        Dim rotate As String
        Dim blockPrefix As String
        Dim blockLabelName As String
        Dim oldBlockName As String
        Dim symbol As String
        Dim offset As Double
    End Structure

    Public Structure tFlagInst
        Dim sPos As String
        Dim cBlock As SketchBlockInstance
        Dim vView As LanroLio.View
    End Structure

    Structure tPropPos
        Dim x As Short
        Dim y As Short
        Dim name As String
    End Structure

    Structure tRange 'Bereichsmaß
        Dim min As Double
        Dim max As Double
        Dim end_Renamed As Boolean
    End Structure

    ' --------------------------------------------------------------------------------
    ' Alle Blockinstanzen mit Attribut "count" (eine Marke kann mehrere Instanzen haben)
    Private Function getFlagInstances() As List(Of SketchBlockInstance)
        ' Returns an empty list, never Nothing, when the document has no block definitions. The
        ' callers below take one snapshot and reuse it across all their moves.
        Dim lst As New List(Of SketchBlockInstance)
        Dim vDefs, vInst As Object
        Dim i, j As Short
        vDefs = theApp.ActiveDoc.SketchManager.GetSketchBlockDefinitions
        If Not IsNothing(vDefs) Then
            For i = 0 To UBound(vDefs)
                vInst = vDefs(i).GetInstances
                If Not IsNothing(vInst) Then
                    For j = 0 To UBound(vInst)
                        If vInst(j).GetAttributeValue("count") <> "" Then lst.Add(vInst(j))
                    Next
                End If
            Next
        End If
        getFlagInstances = lst
    End Function

    ' Marke sFrom (Dateieigenschaft und "count" der Blöcke) nach sTo verschieben
    Private Sub moveFlag(ByVal sFrom As String, ByVal sTo As String, ByRef lst As List(Of SketchBlockInstance))
        ' The target id is overwritten without a check, so callers must free it first; makeGapAt
        ' does this by moving from the top down. A complex flag has two instances with the same
        ' count, and both are renamed.
        Dim oInst As SketchBlockInstance
        For Each oInst In lst
            If oInst.GetAttributeValue("count") = sFrom Then oInst.SetAttributeValue("count", sTo)
        Next
        If GetProp(theApp.ActiveDoc, sFrom) <> "" Then SetProp(theApp.ActiveDoc, sTo, GetProp(theApp.ActiveDoc, sFrom))
        ' DelProp runs even when sFrom had no property, so sFrom is never left behind.
        DelProp(theApp.ActiveDoc, sFrom)
    End Sub

    ' Angezeigte Nummer der Marke sId: 6. Feld der Eigenschaft, "" bei älteren Marken ohne dieses Feld
    Private Function getFlagPos(ByVal sId As String) As String
        ' Together with deleteUnused and setVisible, this fixes the field layout: 0 is the flag
        ' type, 1 the dimension name, 4 the view name and 5 the displayed number.
        Dim parts() As String = Split(GetProp(theApp.ActiveDoc, sId), "|")
        getFlagPos = ""
        If UBound(parts) >= 5 Then getFlagPos = parts(5)
    End Function

    ' Angezeigte Nummer der Marke sId setzen (6. Feld der Eigenschaft und "pos" der Blöcke)
    Private Sub setFlagPos(ByVal sId As String, ByVal sPos As String, ByRef lst As List(Of SketchBlockInstance))
        ' The property must already have at least six fields, or parts(5) raises; the callers only
        ' get here after getFlagPos returned a non-empty value.
        Dim parts() As String = Split(GetProp(theApp.ActiveDoc, sId), "|")
        parts(5) = sPos
        SetProp(theApp.ActiveDoc, sId, Join(parts, "|"))
        Dim oInst As SketchBlockInstance
        For Each oInst In lst
            If oInst.GetAttributeValue("count") = sId Then oInst.SetAttributeValue("pos", sPos)
        Next
    End Sub

    ' Platz für Marke Id schaffen: alle Marken ab Id um eins nach oben, die höchste zuerst; ihre angezeigte
    ' Nummer ebenso in der ersten Stufe ("3.1" wird "4.1")
    Sub makeGapAt(ByVal Id As String)
        On Error GoTo vberror
        trcMsg("makeGapAt(" & Id & ") begin")
        Dim lst As List(Of SketchBlockInstance) = getFlagInstances()
        Dim i As Short
        Dim sPos As String
        ' Moves from the highest id down, so each target is free when it is written. For example,
        ' with flags 1 to 5 and Id "3", the moves are 5→6, 4→5, 3→4, and a displayed "3.1" becomes
        ' "4.1". An Id above the last flag skips the loop.
        For i = GetNextFlagID(theApp.ActiveDoc) - 1 To CShort(Id) Step -1
            moveFlag(CStr(i), CStr(i + 1), lst)
            sPos = getFlagPos(CStr(i + 1))
            ' Passing the current number of levels as digits keeps every level, and only the first
            ' one is raised.
            If sPos <> "" Then setFlagPos(CStr(i + 1), increment(sPos, UBound(Split(sPos, ".")) + 1, 1), lst)
        Next
        trcMsg("makeGapAt() end")
        Exit Sub
vberror:
        errMsg(Err, "modTools", "makeGapAt")
        trcMsg("makeGapAt() end")
    End Sub

    ' Alle Marken lückenlos von 1 an neu nummerieren, ihre angezeigten Nummern ebenso; die Marken einer Gruppe
    ' ("3.0", "3.1") behalten ihre gemeinsame erste Stufe und ihre Unternummern
    Sub reNumber()
        On Error GoTo vberror
        trcMsg("reNumber() begin")
        Dim lst As List(Of SketchBlockInstance) = getFlagInstances()
        Dim sNew As String = "0"
        Dim sMain As String = "0"
        Dim sPos, sGroup, sLastGroup As String
        Dim i As Short
        sLastGroup = ""
        ' sNew counts only the ids that still have a property, so it never exceeds i. Moving down
        ' therefore never overwrites a flag that has not been visited yet.
        For i = 1 To GetNextFlagID(theApp.ActiveDoc) - 1
            If GetProp(theApp.ActiveDoc, CStr(i)) <> "" Then
                sNew = increment(sNew, 1, 1)
                If sNew <> CStr(i) Then moveFlag(CStr(i), sNew, lst)
                sPos = getFlagPos(sNew)
                If sPos <> "" Then
                    sGroup = IIf(InStr(sPos, ".") > 0, Split(sPos, ".")(0), "")
                    ' Each ungrouped flag and each new group takes the next main number;
                    ' consecutive members of one group share it. For example, ids 1, 3 and 4 shown
                    ' as "1", "3.0" and "3.1" become ids 1, 2 and 3 shown as "1", "2.0" and "2.1".
                    ' A group interrupted by another flag gets two main numbers.
                    If sGroup = "" Or sGroup <> sLastGroup Then sMain = increment(sMain, 1, 1)
                    sLastGroup = sGroup
                    ' Mid keeps everything from the first dot on, so sub numbers survive
                    ' unchanged.
                    setFlagPos(sNew, sMain & Mid(sPos, Len(Split(sPos, ".")(0)) + 1), lst)
                End If
            End If
        Next
        trcMsg("reNumber() end")
        Exit Sub
vberror:
        errMsg(Err, "modTools", "reNumber")
        trcMsg("reNumber() end")
    End Sub

    ' Marken eines Typs ein-/ausblenden; "Sonstige": Marken ohne eingestellten Typ
    Sub setVisible(ByVal flagTypeName As String, ByVal visible As Boolean)
        On Error GoTo vberror
        trcMsg("setVisible(" & flagTypeName & ", " & CStr(visible) & ") begin")
        Dim oInst As SketchBlockInstance
        Dim sType As String
        For Each oInst In getFlagInstances()
            ' The type is field 0 of the flag's property. Each instance is switched on its own, so
            ' both blocks of a complex flag follow the same setting.
            sType = Split(GetProp(theApp.ActiveDoc, oInst.GetAttributeValue("count")), "|")(0)
            If sType = flagTypeName Or (flagTypeName = "Sonstige" And Not getFlagType(sType).used) Then
                oInst.Visible = visible
            End If
        Next
        trcMsg("setVisible() end")
        Exit Sub
vberror:
        errMsg(Err, "modTools", "setVisible")
        trcMsg("setVisible() end")
    End Sub

End Module
