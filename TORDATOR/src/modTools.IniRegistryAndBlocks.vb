' Finds flag block instances and block definitions in the active document, manages the flag layer,
' places formatted notes and builds pipe-separated attribute strings from annotations. It also
' supplies managed routines under Windows API names for INI files, registry reading and window
' placement. getString reads INI entries through GetPrivateProfileString, and GetKeyValue runs
' RegOpenKeyEx, RegQueryValueEx and RegCloseKey in that order. Registry handles are small integers
' mapped to RegistryKey objects in a module-level dictionary, so each handle returned by
' RegOpenKeyEx stays open until it is passed to RegCloseKey.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.VisualBasic.FileIO
Imports LanroLio
Imports SwConst
Imports Microsoft.Win32


Partial Module modTools
	
    ''' <summary>
    ''' Passed as samDesired by GetKeyValue; RegOpenKeyEx only tests bit &amp;H2 of it, and
    ''' &amp;H20019 And &amp;H2 = 0, so keys opened with it are read-only.
    ''' </summary>
    Public Const KEY_READ = &H20019
    ''' <summary>
    ''' SetWindowPos here only tests bits &amp;H1, &amp;H2 and &amp;H4, so this bit changes nothing
    ''' there.
    ''' </summary>
    Public Const SWP_NOCOPYBITS = &H100 'The client area is not saved and copied.
	
	''' <summary>
	''' Returns the first block instance, from definitions with an empty FileName, whose name starts
	''' with name (ignoring case) and whose "count" attribute is "000" or empty. Example: name
	''' "Flag" matches instance "FLAG-3", because LCase(Left("FLAG-3", 4)) = "flag". Returns Nothing
	''' if no instance matches or an error occurs.
	''' </summary>
	Public Function getFlagByName(ByRef name As String) As SketchBlockInstance
        Dim i As Short, j As Short
        Dim swSkBlkDef As SketchBlockDefinition
		Dim ssk As SketchBlockInstance
		
		On Error GoTo ErrHandler
		trcMsg("getFlag(" & name & ") begin")
		
		Dim vBlkDef As Object = theApp.ActiveDoc.SketchManager.GetSketchBlockDefinitions
		
		If Not IsNothing(vBlkDef) Then
            For i = 0 To UBound(vBlkDef)
                swSkBlkDef = vBlkDef(i)
                trcMsg(LCase(swSkBlkDef.FileName) & " == " & LCase(name & ".sldblk"))
                ' Only definitions without a file name are searched; instances of file-based
                ' blocks are skipped.
                If swSkBlkDef.FileName = "" Then
                    Dim vBlkInstance As System.Object
                    vBlkInstance = swSkBlkDef.GetInstances
                    If Not IsNothing(vBlkInstance) Then
                        For j = 0 To UBound(vBlkInstance)
                            'Process the block instance if any
                            ssk = vBlkInstance(j)
                            trcMsg("Block: " & ssk.Name & " # " & LCase(Left(ssk.Name, Len(name))) & " == " & LCase(name))
                            If LCase(Left(ssk.Name, Len(name))) = LCase(name) AndAlso (ssk.GetAttributeValue("count") = "000" Or ssk.GetAttributeValue("count") = "") Then
                                getFlagByName = ssk
                                trcMsg("getFlag() end")
                                Exit Function
                            End If
                        Next j
                    End If
                End If
            Next i
        End If

		trcMsg("getFlag() end")
		Exit Function
		
' Reports the error and leaves the function, so the caller gets Nothing.
ErrHandler: 
		Call errMsg(Err, "modTools", "getFlagByName")
		
		trcMsg("getFlagByName() end")
		Exit Function
	End Function
	''' <summary>
	''' Creates a layer named by layer; activateFlagLayer always activates "FLAGS_LAYER", so it can
	''' only succeed after a layer of that name exists.
	''' </summary>
	Public Sub addFlagLayer(ByRef oDoc As DrawingDoc, ByRef layer As String)
		Dim swLayer As LayerMgr
		Dim retval As Boolean
		swLayer = oDoc.GetLayerManager
		retval = swLayer.AddLayer(layer, "layer for flags", 0, 0, 0)
		If Not retval Then
			theApp.SendMsgToUser("Error creating layer")
			Exit Sub
		End If
	End Sub
	
	Public Sub activateFlagLayer(ByRef oDoc As LanroLio.DrawingDoc)
		Dim swLayer As LayerMgr
		Dim retval As Boolean
		swLayer = oDoc.GetLayerManager
		retval = swLayer.SetCurrentLayer("FLAGS_LAYER")
		If Not retval Then
			theApp.SendMsgToUser("Error activating layer")
			Exit Sub
		End If
	End Sub
	
	''' <summary>
	''' Maps a coordinate to a column letter, one letter per 0.05 step. Assigning the quotient to an
	''' Integer rounds to nearest under Option Strict Off: d = 0.12 gives 2.4, then 2, then Chr(67)
	''' = "C"; d = 0 gives "A".
	''' </summary>
	Public Function getSectorSignX(ByVal d As Double) As String
		
		Dim i As Integer
		
		i = d / 0.05
		getSectorSignX = Chr(65 + i)
	End Function
	
	''' <summary>
	''' Same 0.05 step as getSectorSignX, but returned as a number: d = 0.12 gives "2".
	''' </summary>
	Public Function getSectorSignY(ByVal d As Double) As String
		
		Dim i As Integer
		
		i = d / 0.05
		getSectorSignY = CStr(i)
	End Function
	
	''' <summary>
	''' Reads one INI value through GetPrivateProfileString, with txtValue as the default. The
	''' static messageFlag starts at 1 and is raised on the first error message, so at most one
	''' message box is shown per run; prefLang chooses German or English text.
	''' </summary>
	Public Function getString(ByRef txtSection As String, ByRef txtKey As String, ByRef txtValue As String, ByVal txtFilename As String) As String
        ' The buffer holds 256 characters. Longer INI values are cut off.
        Dim strtemp As New System.Text.StringBuilder(256)
		Dim lngValueLen As Integer
		Static messageFlag As Integer = 1
		
		' Capacity 256 is passed as nSize, so GetPrivateProfileString returns at most 255
		' characters.
		lngValueLen = GetPrivateProfileString(txtSection, txtKey, txtValue, strtemp, strtemp.Capacity, txtFilename)
		' When the result length is 0 (empty or missing entry with an empty default), the return
		' value is "".
		If lngValueLen > 0 Then
			getString = Left(strtemp.ToString, lngValueLen)
		Else
			getString = ""
			If prefLang = "German" And messageFlag = 1 And Not lngValueLen = 0 Then
				messageFlag = messageFlag + 1
				MessageBox.Show("Aus INI Datei kann nicht gelesen werden. Entweder der Eintrag existiert nicht oder Sie haben nicht genug Schreib/Leserechte.", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Else
				If messageFlag = 1 And Not lngValueLen = 0 Then
					messageFlag = messageFlag + 1
					MessageBox.Show("Can not read from INI file. Please check whether you have read and write rights for the files.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
				End If
			End If
		End If
	End Function
	''' <summary>
	''' Inserts t as a note, then changes its first text format to italic Arial with height h / 1000
	''' and width factor w. The position is also divided by 1000: x = 20 puts the note at 0.02. The
	''' format is read, edited and written back with SetTextFormat; editing the TextFormat alone
	''' does not apply it.
	''' </summary>
	Public Sub placeText(ByRef t As String, ByRef x As Double, ByRef y As Double, ByRef h As Double, ByRef w As Double, ByRef doc As ModelDoc2)
        Dim swTextFormat As LanroLio.TextFormat
        Dim retval As Boolean
        Dim swAnno As LanroLio.Annotation
        Dim swNote As LanroLio.Note
        Dim nOffsetX As Double
        Dim nOffsetY As Double

        nOffsetX = 0
        nOffsetY = 0

        swNote = doc.InsertNote((t))
        swAnno = swNote.GetAnnotation

        swTextFormat = swAnno.GetTextFormat(0)
        swTextFormat.CharHeight = h / 1000
        swTextFormat.WidthFactor = w
        swTextFormat.Italic = True
        swTextFormat.TypeFaceName = "Arial"
        retval = swAnno.SetPosition(((x + nOffsetX) / 1000), ((y + nOffsetY) / 1000), 0)
        retval = swAnno.SetTextFormat(0, False, swTextFormat)
	End Sub
	
	''' <summary>
	''' Returns the first block definition whose feature name starts with the search name, ignoring
	''' case, or Nothing. Example: search name "flag" matches feature "Flag1".
	''' </summary>
	Public Function GetBlockDefinition(ByRef name As String) As SketchBlockDefinition
		Dim sname As String
		Dim i As Short
		Dim swSkBlkDef As SketchBlockDefinition
		
		Dim vBlkDef As Object = theApp.ActiveDoc.SketchManager.GetSketchBlockDefinitions
		GetBlockDefinition = Nothing
		If Not IsNothing(vBlkDef) Then
            For i = 0 To UBound(vBlkDef)
                swSkBlkDef = vBlkDef(i)
                ' The result of GetFileNameNoExt is used only when it has more than one character;
                ' otherwise the name is used as given.
                If Len(GetFileNameNoExt(name)) > 1 Then
                    sname = LCase(GetFileNameNoExt(name))
                Else
                    sname = LCase(name)
                End If
                If (VB.Left(LCase(swSkBlkDef.GetFeature.Name), Len(sname)) = LCase(sname)) Then
                    GetBlockDefinition = swSkBlkDef
                    trcMsg("GetBlockDefinition gefunden: " & LCase(swSkBlkDef.GetFeature.Name) & " (" & name & ")")
                    Exit Function
                End If
            Next i
        End If

        trcMsg("GetBlockDefinition: " & name & " nicht gefunden!")
    End Function
	''' <summary>
	''' Delegates to GetBlockDefinition, so a miss also writes the "nicht gefunden" trace.
	''' </summary>
	Public Function ExistsBlockDefinition(ByRef name As String) As Boolean
        If GetBlockDefinition(name) Is Nothing Then
            ExistsBlockDefinition = False
        Else
            ExistsBlockDefinition = True
        End If
    End Function
	
	''' <summary>
	''' Arguments are (dx, dy), x first. The result lies in 0 to 2*PI: dx = 1, dy = -1 gives -PI/4 +
	''' 2*PI = 7*PI/4; dx = -1, dy = -1 gives PI/4 + PI = 5*PI/4; dx = -1, dy = 1 gives -PI/4 + PI =
	''' 3*PI/4.
	''' </summary>
	Public Function Atan2(ByVal dx As Double, ByVal dy As Double) As Double
        On Error GoTo ErrHandler
        ' A dx within 0.00001 of zero is treated as a vertical direction, which keeps dy / dx from
        ' blowing up.
        If (-0.00001 < dx) And (dx < 0.00001) And (dy > 0) Then
            Atan2 = PI / 2
            Exit Function
        End If
        If (-0.00001 < dx) And (dx < 0.00001) And (dy < 0) Then
            Atan2 = 3 * PI / 2
            Exit Function
        End If
		
		Atan2 = Math.Atan(dy / dx)

        If (dx > 0) And (dy < 0) Then               ' Quadrant IV
            Atan2 = Atan2 + 2 * PI
        End If

        If dx < 0 Then    ' Quadrant II and III
            Atan2 = Atan2 + PI
        End If
        Exit Function
ErrHandler: 
		Call errMsg(Err, "modTools", "Atan2")
        Exit Function
    End Function

    ''' <summary>
    ''' Opens KeyName under KeyRoot read-only, reads the value SubKeyRef into a 1024-character
    ''' buffer and converts it by type into KeyVal. Returns True on success; on any failure KeyVal
    ''' is "" and the result is False.
    ''' </summary>
    Function GetKeyValue(ByRef KeyRoot As Integer, ByRef KeyName As String, ByRef SubKeyRef As String, ByRef KeyVal As String) As Boolean

        Dim I As Integer                                           ' Loop Counter
        Dim rc As Integer                                          ' Return Code
        Dim hKey As Integer                                        ' Handle To An Open Registry Key
        Dim hDepth As Integer                                      '
        Dim KeyValType As Integer                                  ' Data Type Of A Registry Key
        Dim tmpVal As String                                       ' Tempory Storage For A Registry Key Value
        Dim KeyValSize As Integer                                  ' Size Of Registry Key Variable

        rc = RegOpenKeyEx(KeyRoot, KeyName, 0, KEY_READ, hKey) ' Open Registry Key

        ' If the open fails, hKey is still 0. Handles start at 1, so the RegCloseKey at
        ' GetKeyError returns 6 and closes nothing.
        If rc <> 0 Then GoTo GetKeyError

        ' A value needing more than 1024 characters makes RegQueryValueEx return 234, which is
        ' handled as an error.
        tmpVal = New String(Chr(0), 1024) '               ' Allocate Variable Space
        KeyValSize = 1024

        rc = RegQueryValueEx(hKey, SubKeyRef, 0, KeyValType, tmpVal, KeyValSize)   ' Get Key Value

        If rc <> 0 Then GoTo GetKeyError

        ' RegQueryValueEx below ends REG_SZ data with Chr(0), which is cut off here. For REG_DWORD
        ' the last of the four characters is the high byte; when it is zero it is dropped too.
        If Asc(Mid(tmpVal, KeyValSize, 1)) = 0 Then                                    ' Win95 Adds Null Terminated String...
            tmpVal = Left(tmpVal, KeyValSize - 1) '               ' Null Found, Extract From String
        Else                                                                           ' WinNT Does NOT Null Terminate String..
            tmpVal = Left(tmpVal, KeyValSize)     '           ' Null Not Found, Extract String Only
        End If

        '------------------------------------------------------------
        ' Determine Key Value Type For Conversion
        '------------------------------------------------------------
        Select Case KeyValType                                                           ' Search Data Types...
            Case 1 '1.  REG_SZ (Case: 1 String Value).
                KeyVal = tmpVal '           ' Copy String Value
            ' Bytes are read back to front, highest first. DWORD 5 arrives as chars 5,0,0,0; the
            ' zero high byte is dropped, and the loop appends Hex(0), Hex(0), Hex(5), giving
            ' "005".
            Case 4 '4.  REG_DWORD (Case: 4 DWORD Value)
                For I = Len(tmpVal) To 1 Step -1                                       ' Convert Each Bit
                    KeyVal = KeyVal + Hex(Asc(Mid(tmpVal, I, 1))) '   ' Build Value Char. By Char.
                Next '  I
                KeyVal = VB6.Format("&h" + KeyVal)                                     ' Convert Double Word To String
        End Select '                                                KeyValType

        GetKeyValue = True '                                             ' Return Success
        ' Closing removes the handle from regKeys; without it the RegistryKey stays open.
        rc = RegCloseKey(hKey) '                                         ' Close Registry Key
        Exit Function '                                                  ' Exit

GetKeyError: ' Cleanup After An Error Has Occured...
        KeyVal = ""                                                     ' Set Return Val To Empty String
        GetKeyValue = False '                                           ' Return Failure
        rc = RegCloseKey(hKey) '                                        ' Close Registry Key

    End Function
	
	''' <summary>
	''' Builds "flagType|reference|tool|config|view|pos". Only display dimensions carry sTool,
	''' sConfig and sView; standalone flags, notes, surface finish symbols, geometric tolerances and
	''' datum tags use "*" there, and their reference text starts with "#". Any other annotation
	''' type gives "Fehler".
	''' </summary>
	Public Function prepareProp(ByVal swAnno As LanroLio.Annotation, ByRef flagType As String, ByRef sTool As String, ByRef sConfig As String, ByRef sView As String, ByRef sPos As String) As String
		
		Dim attribs As String
		Dim swDimension As LanroLio.DisplayDimension
		Dim swDatumTag As LanroLio.DatumTag
		Dim swLine As String
		Dim refText As String
        Dim swGTol As LanroLio.Gtol
        Dim swNote As LanroLio.Note
        Dim swSF As LanroLio.SFSymbol
		Dim t1 As Object
		Dim t2 As Object
		Dim t3 As String
		Dim t4 As Object
		Dim i As Short
		
		attribs = ""
		Try
			If swAnno Is Nothing Then
				
				attribs = flagType & "|STANDALONE|*|*|*|" & sPos
				prepareProp = attribs
				Exit Function
			Else
				If swAnno.GetType = swAnnotationType_e.swDisplayDimension Then
					swDimension = swAnno.GetSpecificAnnotation
					If Right(swDimension.GetDimension.FullName, Len(".Drawing")) = ".Drawing" Then
						attribs = flagType & "|" & Left(swDimension.GetDimension.FullName, InStrRev(swDimension.GetDimension.FullName, "@"))
					Else
						attribs = flagType & "|" & swDimension.GetDimension.FullName
					End If
					attribs = attribs & "|" & sTool & "|" & sConfig & "|" & sView & "|" & sPos
					prepareProp = attribs
					Exit Function
				End If
				If swAnno.GetType = swAnnotationType_e.swNote Then
					swNote = swAnno.GetSpecificAnnotation
					attribs = flagType & "|#" & swNote.GetText & "|*|*|*|" & sPos
					prepareProp = attribs
					Exit Function
				End If
				If swAnno.GetType = swAnnotationType_e.swSFSymbol Then
					swSF = swAnno.GetSpecificAnnotation
					' Three groups are built from fixed GetText indices; LTrim removes the leading
					' gap when the first part of a group is empty.
					t1 = LTrim((swSF.GetText(5) & "  " & swSF.GetText(2)))
					t2 = swSF.GetText(6) & "  " & swSF.GetText(3) & "  " & swSF.GetText(4)
					t2 = LTrim(t2)
					t3 = LTrim((swSF.GetText(1) & "  " & swSF.GetText(7)))
					t4 = "Ob.Fl. "
					' After a non-empty group the next separator is "*     ", otherwise " ";
					' prefSFSymLine = "true" forces " ". Example: t1 "A", t2 empty, t3 "B",
					' preference off: "Ob.Fl. A" + " " + "     " + "B".
					If Trim(CStr(t1)) <> "" Then
						t4 = t4 & t1
						swLine = "*     "
					Else
						swLine = " "
					End If
					If prefSFSymLine = "true" Then
						swLine = " "
					End If
					If Trim(CStr(t2)) <> "" Then
						t4 = t4 & swLine & t2
						swLine = "*     "
					Else
						swLine = " "
					End If
					If prefSFSymLine = "true" Then
						swLine = " "
					End If
					If Trim(t3) <> "" Then
						t4 = t4 & swLine & "     " & t3
					End If
					attribs = flagType & ("|#" & t4 & "|*|*|*|") & sPos
					prepareProp = attribs
					Exit Function
				End If
				If swAnno.GetType = swAnnotationType_e.swGTol Then
					swGTol = swAnno.GetSpecificAnnotation
					refText = "┴"
					' Each tolerance text is mapped through getGTolSymbol and followed by a space,
					' after the leading "┴".
					For i = 0 To swGTol.GetTextCount - 1
						refText = refText & getGTolSymbol(swGTol.GetTextAtIndex(i)) & " "
					Next
					attribs = flagType & "|#" & refText & "|*|*|*|" & sPos
					prepareProp = attribs
					Exit Function
				End If
				If swAnno.GetType = swAnnotationType_e.swDatumTag Then
					swDatumTag = swAnno.GetSpecificAnnotation
					refText = "BezSy " & swDatumTag.GetLabel
					attribs = flagType & "|#" & refText & "|*|*|*|" & sPos
					prepareProp = attribs
					Exit Function
				End If
				prepareProp = "Fehler"
				Exit Function
			End If
		Catch ex As Exception
			' prepareProp is assigned only right before each Exit Function, so after an exception
			' the function returns Nothing.
			trcMsg("Fehler prepProp" & ex.Message)
		End Try
	End Function
	
	''' <summary>
	''' Returns "MASS|STANDALONE|*|*|*|2" for Nothing and "falsch" for any annotation.
	''' </summary>
	Public Function prepareProp_2(ByVal swAnno As LanroLio.Annotation) As String
		Dim abstand As Object
        Dim attribs As String

        If swAnno Is Nothing Then
			
			attribs = "MASS|STANDALONE|*|*|*|2"
			prepareProp_2 = attribs
		Else
			If swAnno.GetType = swAnnotationType_e.swDisplayDimension Then
				abstand = swAnno.GetSpecificAnnotation
			End If
			prepareProp_2 = "falsch"
		End If
		
	End Function
	
	''' <summary>
	''' After a Yes answer, clears the selection, calls delAllFlagProps with -1, then selects every
	''' block instance in every definition that has a non-empty "count" attribute and deletes them
	''' all in one DeleteSelection call. The selection is cleared first so that only these instances
	''' are deleted.
	''' </summary>
	Public Sub deleteAll()
        Dim i As Short, j As Short
        Dim swSkBlkDef As SketchBlockDefinition
		Dim ssk As SketchBlockInstance
		
		On Error GoTo ErrHandler
		
		trcMsg("deleteAll() begin")
		
		If MsgBox(lstrMBWirklichAllePruefmarkenLoeschen, MsgBoxStyle.YesNo, "TORDATOR") = MsgBoxResult.No Then
			Exit Sub
		End If
		
		theApp.ActiveDoc.ClearSelection2(True)
		
		delAllFlagProps(CType(theApp.ActiveDoc, ModelDoc2), -1)
		Dim vBlkDef As Object = theApp.ActiveDoc.SketchManager.GetSketchBlockDefinitions
		
		If Not IsNothing(vBlkDef) Then
            For i = 0 To UBound(vBlkDef)
                swSkBlkDef = vBlkDef(i)
                Dim vBlkInstance As System.Object
                vBlkInstance = swSkBlkDef.GetInstances
                If Not IsNothing(vBlkInstance) Then
                    For j = 0 To UBound(vBlkInstance)
                        'Process the block instance if any
                        ssk = vBlkInstance(j)
                        
                        ' Select(True, ...) adds to the current selection. Instances with count
                        ' "000" are selected too; only an empty count is skipped.
                        If ssk.GetAttributeValue("count") <> "" Then
                            ssk.Select(True, Nothing)
                        End If
                    Next j
                End If
            Next i
        End If

		
		theApp.ActiveDoc.DeleteSelection(False)

		trcMsg("deleteAll() end")
		Exit Sub
		
ErrHandler: 
		Call errMsg(Err, "modTools", "deleteAll")
		
		trcMsg("deleteAll() end")
		Exit Sub
	End Sub

    ' --------------------------------------------------------------------------------
    ' Verwaltete Fassungen der Windows-DLL-Aufrufe (kernel32, advapi32, user32), gleiche Namen
    ' und Signaturen: INI-Dateien als Text, Registry über Microsoft.Win32.Registry.

    Private Function iniLines(ByVal lpFileName As String) As List(Of String)
        ' A missing file gives an empty list, so reads fall back to defaults and writes start a
        ' new file. Reading and writing both use Encoding.Default.
        iniLines = New List(Of String)
        If System.IO.File.Exists(lpFileName) Then iniLines.AddRange(System.IO.File.ReadAllLines(lpFileName, System.Text.Encoding.Default))
    End Function

    ' Abschnitt und Schlüssel ohne Groß-/Kleinschreibung suchen (-1: fehlt); endLine: Ende des Abschnitts.
    Private Sub iniFind(ByVal lines As List(Of String), ByVal section As String, ByVal key As String, ByRef secLine As Integer, ByRef keyLine As Integer, ByRef endLine As Integer)
        Dim i As Integer
        Dim t As String
        ' A header needs "]" after position 0; its trimmed name is compared without case. Keys are
        ' searched only in the first matching section, and the first match wins. endLine is the
        ' next header or lines.Count. Example: ["[A]", "k=1", "[B]"] with "a", "K" gives secLine
        ' 0, keyLine 1, endLine 2.
        secLine = -1 : keyLine = -1 : endLine = lines.Count
        For i = 0 To lines.Count - 1
            t = lines(i).Trim()
            If t.StartsWith("[") Then
                If secLine >= 0 Then endLine = i : Exit For
                If t.IndexOf("]") > 0 AndAlso String.Compare(t.Substring(1, t.IndexOf("]") - 1).Trim(), section, True) = 0 Then secLine = i
            ElseIf secLine >= 0 And keyLine < 0 And key IsNot Nothing And t.IndexOf("=") > 0 Then
                If String.Compare(t.Substring(0, t.IndexOf("=")).Trim(), key, True) = 0 Then keyLine = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' The text after the first "=" is trimmed, and quotes are removed when the same quote sign
    ''' opens and closes it: name = "abc" gives abc, length 3. If there is no file, section or key,
    ''' the default is returned with trailing spaces removed. The result is cut to nSize - 1
    ''' characters, replaces the builder's contents, and its length is returned.
    ''' </summary>
    Public Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim lines As List(Of String) = iniLines(lpFileName)
        Dim secLine, keyLine, endLine As Integer
        Dim v As String = RTrim(lpDefault)
        iniFind(lines, lpApplicationName, lpKeyName, secLine, keyLine, endLine)
        If keyLine >= 0 Then
            v = lines(keyLine).Substring(lines(keyLine).IndexOf("=") + 1).Trim()
            ' Wert in passenden Anführungszeichen ohne diese
            If v.Length >= 2 AndAlso (v(0) = """"c Or v(0) = "'"c) AndAlso v(v.Length - 1) = v(0) Then v = v.Substring(1, v.Length - 2)
        End If
        ' Math.Max keeps the length at zero or more when nSize is 0 or negative.
        If v.Length > nSize - 1 Then v = v.Substring(0, Math.Max(nSize - 1, 0))
        lpReturnedString.Length = 0
        lpReturnedString.Append(v)
        Return v.Length
    End Function

    ' Schlüssel schreiben (legt Datei, Abschnitt und Schlüssel an); lpString Nothing löscht den
    ' Schlüssel, lpKeyName Nothing den Abschnitt. 0 bei Fehler.
    Public Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        Dim secLine, keyLine, endLine As Integer
        Try
            Dim lines As List(Of String) = iniLines(lpFileName)
            ' Deleting a section removes endLine - secLine lines, from the header up to the next
            ' header, including trailing blank lines.
            iniFind(lines, lpApplicationName, lpKeyName, secLine, keyLine, endLine)
            If lpKeyName Is Nothing Then
                If secLine >= 0 Then lines.RemoveRange(secLine, endLine - secLine)
            ElseIf lpString Is Nothing Then
                If keyLine >= 0 Then lines.RemoveAt(keyLine)
            ElseIf keyLine >= 0 Then
                ' The line is rewritten as key=value without spaces or quotes, using the case of
                ' lpKeyName.
                lines(keyLine) = lpKeyName & "=" & lpString
            ElseIf secLine >= 0 Then
                ' Moves the insert point up past trailing blank lines, so the new key follows the
                ' last entry and blank lines stay before the next header.
                While endLine > secLine + 1 AndAlso lines(endLine - 1).Trim() = ""
                    endLine = endLine - 1
                End While
                lines.Insert(endLine, lpKeyName & "=" & lpString)
            Else
                lines.Add("[" & lpApplicationName & "]")
                lines.Add(lpKeyName & "=" & lpString)
            End If
            ' The whole file is rewritten with each line ending in NewLine. Any exception, such as
            ' an IO error, gives 0.
            System.IO.File.WriteAllBytes(lpFileName, System.Text.Encoding.Default.GetBytes(String.Join(Environment.NewLine, lines) & Environment.NewLine))
            Return 1
        Catch
            Return 0
        End Try
    End Function

    ' Offene Registry-Schlüssel unter ihrem Handle.
    Private regKeys As New System.Collections.Generic.Dictionary(Of Integer, RegistryKey)
    ''' <summary>
    ''' Handles start at 1 and only grow, so 0 is never valid and closed handles are not reused.
    ''' </summary>
    Private regNextHandle As Integer = 1

    ''' <summary>
    ''' The four predefined root constants map to Registry roots; any other hKey must be an open
    ''' handle from regKeys and becomes the parent. Returns 6 for an unknown handle, 5 if OpenSubKey
    ''' throws, 2 if the subkey is missing, and 0 with a new handle in phkResult. ulOptions is not
    ''' used.
    ''' </summary>
    Public Function RegOpenKeyEx(ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
        Dim oRoot As RegistryKey = Nothing
        Dim oKey As RegistryKey
        Select Case hKey
            Case &H80000000 : oRoot = Registry.ClassesRoot
            Case &H80000001 : oRoot = Registry.CurrentUser
            Case &H80000002 : oRoot = Registry.LocalMachine
            Case &H80000003 : oRoot = Registry.Users
            Case Else
                If Not regKeys.TryGetValue(hKey, oRoot) Then Return 6 'ERROR_INVALID_HANDLE
        End Select
        Try
            oKey = oRoot.OpenSubKey(lpSubKey, (samDesired And &H2) <> 0) 'KEY_SET_VALUE: beschreibbar
        Catch
            Return 5 'ERROR_ACCESS_DENIED
        End Try
        If oKey Is Nothing Then Return 2 'ERROR_FILE_NOT_FOUND
        phkResult = regNextHandle
        regKeys.Add(regNextHandle, oKey)
        regNextHandle = regNextHandle + 1
        Return 0
    End Function

    ' lpData erhält den Wert am Anfang des Puffers, lpcbData seine Länge (REG_SZ mit Null am Ende,
    ' REG_DWORD als vier Zeichen, niederwertiges Byte zuerst).
    Public Function RegQueryValueEx(ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As String, ByRef lpcbData As Integer) As Integer
        ' REG_DWORD (Integer) data becomes four characters, low byte first: &H01020304 gives
        ' 4,3,2,1. Other data becomes CStr plus Chr(0). lpcbData counts characters, not bytes:
        ' "abc" gives 4.
        Dim oKey As RegistryKey = Nothing
        Dim v As Object
        Dim s As String
        Dim n As Integer
        If Not regKeys.TryGetValue(hKey, oKey) Then Return 6
        v = oKey.GetValue(lpValueName)
        If v Is Nothing Then Return 2
        If TypeOf v Is Integer Then
            n = CInt(v)
            lpType = 4
            s = ChrW(n And &HFF) & ChrW((n >> 8) And &HFF) & ChrW((n >> 16) And &HFF) & ChrW((n >> 24) And &HFF)
        Else
            lpType = 1
            s = CStr(v) & ChrW(0)
        End If
        ' When the buffer is too small, the needed length is returned in lpcbData and lpData is
        ' left as it was.
        If Len(s) > lpcbData Then
            lpcbData = Len(s)
            Return 234 'ERROR_MORE_DATA
        End If
        ' Only the start of lpData is overwritten; the rest of the buffer is kept, so its length
        ' stays the same (1024 in GetKeyValue).
        lpData = s & Mid(lpData, Len(s) + 1)
        lpcbData = Len(s)
        Return 0
    End Function

    ''' <summary>
    ''' dwType 2 writes an expandable string; any other type writes a plain string. Reserved and
    ''' cbData are not used. A key opened without bit &amp;H2 is read-only, so SetValue throws and 5
    ''' is returned.
    ''' </summary>
    Public Function RegSetValueExString(ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByVal lpValue As String, ByVal cbData As Integer) As Integer
        Dim oKey As RegistryKey = Nothing
        If Not regKeys.TryGetValue(hKey, oKey) Then Return 6
        Try
            oKey.SetValue(lpValueName, lpValue, If(dwType = 2, RegistryValueKind.ExpandString, RegistryValueKind.String))
        Catch
            Return 5
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Predefined root constants are not in regKeys, so closing them, or closing a handle twice,
    ''' returns 6.
    ''' </summary>
    Public Function RegCloseKey(ByVal hKey As Integer) As Integer
        Dim oKey As RegistryKey = Nothing
        If Not regKeys.TryGetValue(hKey, oKey) Then Return 6
        oKey.Close()
        regKeys.Remove(hKey)
        Return 0
    End Function

    ' Fenster verschieben/Größe setzen (SWP_NOSIZE = 1, SWP_NOMOVE = 2, SWP_NOZORDER = 4);
    ' hWndInsertAfter -1/-2: immer im Vordergrund ein/aus.
    Public Function SetWindowPos(ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
        ' Works only for handles of Windows Forms controls in this process; for any other handle
        ' Control.FromHandle gives Nothing and 0 is returned. Example: wFlags = 3 with
        ' hWndInsertAfter = -1 neither moves nor resizes and only sets TopMost to True on a form.
        ' Any other hWndInsertAfter leaves TopMost unchanged.
        Dim oCtl As System.Windows.Forms.Control = System.Windows.Forms.Control.FromHandle(New IntPtr(hwnd))
        If oCtl Is Nothing Then Return 0
        ' Location is relative to the parent's client area for child controls, and in screen
        ' coordinates for top-level forms.
        If (wFlags And &H2) = 0 Then oCtl.Location = New System.Drawing.Point(x, y)
        If (wFlags And &H1) = 0 Then oCtl.Size = New System.Drawing.Size(cx, cy)
        If TypeOf oCtl Is System.Windows.Forms.Form And (wFlags And &H4) = 0 And (hWndInsertAfter = -1 Or hWndInsertAfter = -2) Then
            CType(oCtl, System.Windows.Forms.Form).TopMost = (hWndInsertAfter = -1)
        End If
        Return 1
    End Function

    ' Fensterrechteck in Bildschirmkoordinaten.
    Public Function GetWindowRect(ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer
        Dim oCtl As System.Windows.Forms.Control = System.Windows.Forms.Control.FromHandle(New IntPtr(hwnd))
        If oCtl Is Nothing Then Return 0
        ' A top-level control's Bounds are already in screen coordinates. A child's bounds are
        ' converted from its parent's client area: bounds (10, 20, 100 x 50) in a parent whose
        ' client origin is at (200, 300) give Left 210, Top 320, Right 310, Bottom 370.
        Dim r As System.Drawing.Rectangle = If(oCtl.Parent Is Nothing, oCtl.Bounds, oCtl.Parent.RectangleToScreen(oCtl.Bounds))
        lpRect.Left_Renamed = r.Left
        lpRect.Top = r.Top
        lpRect.Right_Renamed = r.Right
        lpRect.Bottom = r.Bottom
        Return 1
    End Function
End Module
