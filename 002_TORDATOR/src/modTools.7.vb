Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.FileIO
Imports LanroLio
Imports SwConst
Imports Microsoft.Win32


Partial Module modTools
	
    Public Const KEY_READ = &H20019
    Public Const SWP_NOCOPYBITS = &H100 'The client area is not saved and copied.
	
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
                ' Only definitions with an empty FileName are searched. The traced comparison with
                ' name & ".sldblk" does not take part in the match.
                If swSkBlkDef.FileName = "" Then
                    Dim vBlkInstance As System.Object
                    vBlkInstance = swSkBlkDef.GetInstances
                    If Not IsNothing(vBlkInstance) Then
                        For j = 0 To UBound(vBlkInstance)
                            'Process the block instance if any
                            ssk = vBlkInstance(j)
                            trcMsg("Block: " & ssk.Name & " # " & LCase(Left(ssk.Name, Len(name))) & " == " & LCase(name))
                            ' Prefix match, ignoring case. The first instance whose "count"
                            ' attribute is "000" or empty is returned. With no match, or after an
                            ' error, the result is Nothing.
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
		
ErrHandler: 
		Call errMsg(Err, "modTools", "getFlagByName")
		
		trcMsg("getFlagByName() end")
		Exit Function
	End Function
	Public Sub addFlagLayer(ByRef oDoc As DrawingDoc, ByRef layer As String)
		Dim swLayer As LayerMgr
		Dim retval As Boolean
		swLayer = oDoc.GetLayerManager
		' Colour, style and width are all 0. A failure only shows a message, and nothing is raised
		' to the caller.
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
		' The layer name is fixed. It must have been created under exactly "FLAGS_LAYER", whatever
		' name was passed to addFlagLayer.
		retval = swLayer.SetCurrentLayer("FLAGS_LAYER")
		If Not retval Then
			theApp.SendMsgToUser("Error activating layer")
			Exit Sub
		End If
	End Sub
	
	Public Function getSectorSignX(ByVal d As Double) As String
		
		Dim i As Integer
		
		' Assigning the Double to an Integer rounds to nearest with ties to even, so each 0.05
		' band is centred on a multiple of 0.05. For example, 0.12 → 2.4 → 2 → "C", and 0.03 → 0.6
		' → 1 → "B".
		i = d / 0.05
		getSectorSignX = Chr(65 + i)
	End Function
	
	Public Function getSectorSignY(ByVal d As Double) As String
		
		Dim i As Integer
		
		' Same rounding as getSectorSignX, but the result is a number, e.g. 0.12 → "2".
		i = d / 0.05
		getSectorSignY = CStr(i)
	End Function
	
	Public Function getString(ByRef txtSection As String, ByRef txtKey As String, ByRef txtValue As String, ByVal txtFilename As String) As String
        ' The buffer holds 256 characters (&H100). Longer INI values are cut off.
        Dim strtemp As New System.Text.StringBuilder(SWP_NOCOPYBITS)
		Dim lngValueLen As Integer
		' Because it is Static, the error box appears at most once per session.
		Static messageFlag As Integer = 1
		
		lngValueLen = GetPrivateProfileString(txtSection, txtKey, txtValue, strtemp, strtemp.Capacity, txtFilename)
		' When the result length is 0, the return value stays Nothing rather than becoming
		' txtValue.
		If lngValueLen > 0 Then
			getString = Left(strtemp.ToString, lngValueLen)
			getString = getString
		Else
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
        ' Height and position are given in millimetres and divided by 1000 into metres for the
        ' API. For example, h = 3.5 → 0.0035.
        swTextFormat.CharHeight = h / 1000
        swTextFormat.WidthFactor = w
        swTextFormat.Italic = True
        swTextFormat.TypeFaceName = "Arial"
        retval = swAnno.SetPosition(((x + nOffsetX) / 1000), ((y + nOffsetY) / 1000), 0)
        retval = swAnno.SetTextFormat(0, False, swTextFormat)
	End Sub
	
	Public Function GetBlockDefinition(ByRef name As String) As SketchBlockDefinition
		Dim sname As String
		Dim swSkBlkDef As SketchBlockDefinition
		Dim i As Short
		Dim swSkBlkInst As SketchBlockDefinition
		
		Dim vBlkDef As Object = theApp.ActiveDoc.SketchManager.GetSketchBlockDefinitions
		GetBlockDefinition = Nothing
		If Not IsNothing(vBlkDef) Then
            For i = 0 To UBound(vBlkDef)
                swSkBlkInst = vBlkDef(i)
                ' A name whose extension-less form is only one character or empty is used whole.
                If Len(GetFileNameNoExt(name)) > 1 Then
                    sname = LCase(GetFileNameNoExt(name))
                Else
                    sname = LCase(name)
                End If
                ' First prefix match wins, so "Flag" also matches "Flag10". The order of
                ' GetSketchBlockDefinitions decides which one is returned.
                If (VB.Left(LCase(swSkBlkInst.GetFeature.Name), Len(sname)) = LCase(sname)) Then
                    GetBlockDefinition = swSkBlkInst
                    trcMsg("GetBlockDefinition gefunden: " & LCase(swSkBlkInst.GetFeature.Name) & " (" & name & ")")
                    Exit Function
                End If
            Next i
        End If

        trcMsg("GetBlockDefinition: " & name & " nicht gefunden!")
    End Function
	Public Function ExistsBlockDefinition(ByRef name As String) As Boolean
        If GetBlockDefinition(name) Is Nothing Then
            ExistsBlockDefinition = False
        Else
            ExistsBlockDefinition = True
        End If
    End Function
	
	''' <summary>
	''' Arguments are (dx, dy), the reverse of Math.Atan2(y, x). The result lies in [0, 2π). For
	''' example, dx = 1, dy = -1 gives -π/4 + 2π = 7π/4, and dx = -1, dy = -1 gives π/4 + π = 5π/4.
	''' </summary>
	Public Function Atan2(ByVal dx As Double, ByVal dy As Double) As Double
        On Error GoTo ErrHandler
        ' An |dx| below 1e-5 counts as vertical, so the division below is skipped. When dx is
        ' exactly 0 and dy is 0, neither branch applies and 0/0 yields NaN, with no error raised.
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

    Function GetKeyValue(ByRef KeyRoot As Integer, ByRef KeyName As String, ByRef SubKeyRef As String, ByRef KeyVal As String) As Boolean

        Dim I As Integer                                           ' Loop Counter
        Dim rc As Integer                                          ' Return Code
        Dim hKey As Integer                                        ' Handle To An Open Registry Key
        Dim hDepth As Integer                                      '
        Dim KeyValType As Integer                                  ' Data Type Of A Registry Key
        Dim tmpVal As String                                       ' Tempory Storage For A Registry Key Value
        Dim KeyValSize As Integer                                  ' Size Of Registry Key Variable

        rc = RegOpenKeyEx(KeyRoot, KeyName, 0, &H20019, hKey) ' Open Registry Key

        If rc <> 0 Then GoTo GetKeyError

        tmpVal = New String(Chr(0), 1024) '               ' Allocate Variable Space
        KeyValSize = 1024

        rc = RegQueryValueEx(hKey, SubKeyRef, 0, KeyValType, tmpVal, KeyValSize)   ' Get Key Value

        If rc <> 0 Then GoTo GetKeyError

        ' KeyValSize comes back in bytes. When the last counted character is a null, it is
        ' dropped.
        If Asc(Mid(tmpVal, KeyValSize, 1)) = 0 Then                                    ' Win95 Adds Null Terminated String...
            tmpVal = Left(tmpVal, KeyValSize - 1) '               ' Null Found, Extract From String
        Else                                                                           ' WinNT Does NOT Null Terminate String..
            tmpVal = Left(tmpVal, KeyValSize)     '           ' Null Not Found, Extract String Only
        End If

        '------------------------------------------------------------
        ' Determine Key Value Type For Conversion
        '------------------------------------------------------------
        Select Case KeyValType                                                           ' Search Data Types...
            ' Types other than REG_SZ and REG_DWORD leave KeyVal unchanged, yet the function still
            ' returns True.
            Case 1 '1.  REG_SZ (Case: 1 String Value).
                KeyVal = tmpVal '           ' Copy String Value
            Case 4 '4.  REG_DWORD (Case: 4 DWORD Value)
                ' DWORD bytes are read last to first because the value is stored little-endian.
                For I = Len(tmpVal) To 1 Step -1                                       ' Convert Each Bit
                    KeyVal = KeyVal + Hex(Asc(Mid(tmpVal, I, 1))) '   ' Build Value Char. By Char.
                Next '  I
                KeyVal = VB6.Format("&h" + KeyVal)                                     ' Convert Double Word To String
        End Select '                                                KeyValType

        GetKeyValue = True '                                             ' Return Success
        rc = RegCloseKey(hKey) '                                         ' Close Registry Key
        Exit Function '                                                  ' Exit

GetKeyError: ' Cleanup After An Error Has Occured...
        KeyVal = ""                                                     ' Set Return Val To Empty String
        GetKeyValue = False '                                           ' Return Failure
        rc = RegCloseKey(hKey) '                                        ' Close Registry Key

    End Function
	
	Public Function prepareProp(ByVal swAnno As LanroLio.Annotation, ByRef flagType As String, ByRef sTool As String, ByRef sConfig As String, ByRef sView As String, ByRef sPos As String) As String
		
		Dim attribs As String
		Dim swDimension As LanroLio.DisplayDimension
		Dim swDatumTag As LanroLio.DatumTag
		Dim swLine As String
		Dim abstand As String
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
				
				' Every result has six "|"-separated fields: type, reference, tool, configuration,
				' view and position. "*" marks a field that does not apply.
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
					' A leading "#" marks the reference as literal text rather than a dimension
					' name.
					attribs = flagType & "|#" & swNote.GetText & "|*|*|*|" & sPos
					prepareProp = attribs
					Exit Function
				End If
				If swAnno.GetType = swAnnotationType_e.swSFSymbol Then
					swSF = swAnno.GetSpecificAnnotation
					' Surface-finish text slots are grouped as 5+2, 6+3+4 and 1+7. Non-empty
					' groups are joined by "*     " unless prefSFSymLine is "true", which forces a
					' single space.
					t1 = LTrim((CStr(swSF.GetText(5)) & "  " & CStr(swSF.GetText(2))))
					t2 = CStr(swSF.GetText(6)) & "  " & CStr(swSF.GetText(3)) & "  " & CStr(swSF.GetText(4))
					t2 = LTrim(t2)
					t3 = LTrim((CStr(swSF.GetText(1)) & "  " & CStr(swSF.GetText(7))))
					t4 = "Ob.Fl. "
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
					' The string starts with "┴". Each GTol text is mapped through getGTolSymbol
					' and followed by a space.
					abstand = "┴"
					For i = 0 To swGTol.GetTextCount - 1
						abstand = abstand & getGTolSymbol(swGTol.GetTextAtIndex(i)) & " "
					Next
					attribs = flagType & "|#" & abstand & "|*|*|*|" & sPos
					prepareProp = attribs
					Exit Function
				End If
				If swAnno.GetType = swAnnotationType_e.swDatumTag Then
					swDatumTag = swAnno.GetSpecificAnnotation
					abstand = "BezSy " & swDatumTag.GetLabel
					attribs = flagType & "|#" & abstand & "|*|*|*|" & sPos
					prepareProp = attribs
					Exit Function
				End If
				' Annotation types not handled above return "Fehler". An exception returns Nothing
				' after tracing.
				prepareProp = "Fehler"
				Exit Function
			End If
		Catch ex As Exception
			trcMsg("Fehler prepProp" & ex.Message)
		End Try
	End Function
	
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
	
	Public Sub deleteAll()
        Dim i As Short, j As Short
        Dim swSkBlkDef As SketchBlockDefinition
		Dim ssk As SketchBlockInstance
		
		On Error GoTo ErrHandler
		
		trcMsg("deleteAll() begin")
		
		If MsgBox(lstrMBWirklichAllePruefmarkenLoeschen, MsgBoxStyle.YesNo, "TORDATOR") = MsgBoxResult.No Then
			Exit Sub
		End If
		
		' Clearing first ensures that only the flag instances chosen below get deleted.
		theApp.ActiveDoc.ClearSelection2(True)
		
		' Flag properties are removed before the blocks themselves are deleted.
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
                        
                        ' Unlike getFlagByName, this selects every instance with any non-empty
                        ' "count", including "000", across all definitions. Append = True makes
                        ' the selections accumulate so one DeleteSelection removes them all.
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
End Module
