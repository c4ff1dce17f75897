' Helpers for a SolidWorks add-in: they measure the shorter of the two entities a display
' dimension is attached to, log dimension types and errors, check block definitions for a "pos"
' note, read flag settings from the preferences INI file and look them up by name, build block
' file paths, select objects by name and rotate notes. Everything logs through trcMsg, which
' writes only while the shared theLogFile is set. getFlagType and the path builders search the
' shared prefFlagA, prefFlagB, prefFlagC and prefFlags(3..30), so those must be filled before any
' lookup by name.
Imports System.IO
Imports Microsoft.VisualBasic.Compatibility
Imports LanroLio
Imports SwConst

Partial Module modTools

    ''' <summary>
    ''' Returns the shortest positive length among the first two attached entities, using only those
    ''' with type code 1 (edge) or 10 (sketch line). Returns 0 when neither matches, and the
    ''' fallback 0.025 when nothing is attached or any step throws.
    ''' </summary>
    Public Function getMinEdge(ByRef dispDim As DisplayDimension) As Double

        Dim e1 As Edge, e2 As Edge, l, d As Double, skLine As SketchLine, p1, p2 As SketchPoint
        Dim swAnn As Annotation
        Dim vEdgeArray As Object, vEntityTypeArray As Object
        Dim deltaX, deltaY
        Dim deltaZ As Double

        ' d starts at 0, so if neither entity has type 1 or 10 the final result is 0.
        getMinEdge = 0
        swAnn = dispDim.GetAnnotation()
        vEdgeArray = swAnn.GetAttachedEntities2
        vEntityTypeArray = swAnn.GetAttachedEntityTypes
        trcMsg("AttachedEntityCount: " & swAnn.GetAttachedEntityCount2)
        ' An undimensioned attachment gives the fixed fallback rather than 0.
        If swAnn.GetAttachedEntityCount2 = 0 Then
            getMinEdge = 0.025
            Exit Function
        End If
        Try
            ' Reading index 1 throws when only one entity is attached, and the Catch then returns
            ' the 0.025 fallback.
            trcMsg("AttachedTypes: " & vEntityTypeArray(0) & ", " & vEntityTypeArray(1))
            If vEntityTypeArray(0) = 1 Then
                e1 = vEdgeArray(0)
                ' Elements 0–2 and 3–5 are used as start and end points; their straight distance
                ' is the length, which is the chord for a curved edge.
                Dim curveParams = e1.GetCurveParams()
                deltaX = curveParams(3) - curveParams(0)
                deltaY = curveParams(4) - curveParams(1)
                deltaZ = curveParams(5) - curveParams(2)
                l = Math.Sqrt(deltaX * deltaX + deltaY * deltaY + deltaZ * deltaZ)
                d = l
                ' Traces are scaled by 1000, so a length of 0.012 logs as 12.
                trcMsg("e1: " & l * 1000)
                trcMsg(VB6.Format(deltaX * 1000, "0.000") & " " & VB6.Format(deltaY * 1000, "0.000") & " " & VB6.Format(deltaZ * 1000, "0.000"))
            Else
                If vEntityTypeArray(0) = 10 Then
                    skLine = vEdgeArray(0)
                    p1 = skLine.GetStartPoint2
                    p2 = skLine.GetEndPoint2
                    deltaX = p2.X - p1.X
                    deltaY = p2.Y - p1.Y
                    deltaZ = p2.Z - p1.Z
                    l = Math.Sqrt(deltaX * deltaX + deltaY * deltaY + deltaZ * deltaZ)
                    d = l
                    trcMsg("skl1: " & l * 1000)
                    trcMsg(VB6.Format(deltaX * 1000, "0.000") & " " & VB6.Format(deltaY * 1000, "0.000") & " " & VB6.Format(deltaZ * 1000, "0.000"))
                End If
            End If
            If vEntityTypeArray(1) = 1 Then
                e2 = vEdgeArray(1)
                Dim curveParams = e2.GetCurveParams()
                deltaX = curveParams(3) - curveParams(0)
                deltaY = curveParams(4) - curveParams(1)
                deltaZ = curveParams(5) - curveParams(2)
                trcMsg(VB6.Format(deltaX * 1000, "0.000") & " " & VB6.Format(deltaY * 1000, "0.000") & " " & VB6.Format(deltaZ * 1000, "0.000"))
                l = Math.Sqrt(deltaX * deltaX + deltaY * deltaY + deltaZ * deltaZ)
                ' And binds tighter than Or, so this reads (l < d And l > 0) Or d = 0. With d =
                ' 0.02 and l = 0.015, d becomes 0.015. When d = 0, l is taken even if it is 0.
                If l < d And l > 0 Or d = 0 Then d = l
                trcMsg("e2: " & l * 1000)
                trcMsg("edge_len: " & d)
            Else
                If vEntityTypeArray(1) = 10 Then
                    skLine = vEdgeArray(1)
                    p1 = skLine.GetStartPoint2
                    p2 = skLine.GetEndPoint2
                    deltaX = p2.X - p1.X
                    deltaY = p2.Y - p1.Y
                    deltaZ = p2.Z - p1.Z
                    l = Math.Sqrt(deltaX * deltaX + deltaY * deltaY + deltaZ * deltaZ)
                    If l < d And l > 0 Or d = 0 Then d = l
                    trcMsg("skl2: " & l * 1000)
                    trcMsg(VB6.Format(deltaX * 1000, "0.000") & " " & VB6.Format(deltaY * 1000, "0.000") & " " & VB6.Format(deltaZ * 1000, "0.000"))
                End If
            End If
        Catch ex As Exception
            trcMsg(ex.Message & vbCrLf & ex.StackTrace)
            getMinEdge = 0.025
            Exit Function
        End Try
        ' d holds the first entity's length, replaced by the second's only when that one is
        ' shorter and positive.
        getMinEdge = d

    End Function

    ''' <summary>
    ''' Compares the dimension's type with each enum value in turn and logs the first match; any
    ''' other value logs nothing.
    ''' </summary>
    Public Sub trcDimType(ByRef dispDim As DisplayDimension)

        If dispDim.GetType() = swDimensionType_e.swAngularDimension Then
            trcMsg("Type: swAngularDimension")
        Else
            If dispDim.GetType() = swDimensionType_e.swChamferDimension Then
                trcMsg("Type: swChamferDimension")
            Else
                If dispDim.GetType() = swDimensionType_e.swDiameterDimension Then
                    trcMsg("Type: swDiameterDimension")
                Else
                    If dispDim.GetType() = swDimensionType_e.swLinearDimension Then
                        trcMsg("Type: swLinearDimension")
                    Else
                        If dispDim.GetType() = swDimensionType_e.swRadialDimension Then
                            trcMsg("Type: swRadialDimension")
                        Else
                            If dispDim.GetType() = swDimensionType_e.swDimensionTypeUnknown Then
                                trcMsg("Type: swDimensionTypeUnknown")
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' True only when a block definition with this name exists and at least one of its notes has
    ''' the tag "pos", compared case-insensitively. A missing definition or no notes gives False.
    ''' </summary>
    Public Function isNewBlock(ByRef name As String) As Boolean

        Dim bDef As SketchBlockDefinition
        Dim i As Short
        Dim note As Note

        isNewBlock = False
        bDef = GetBlockDefinition(name)
        If bDef Is Nothing Then
            Exit Function
        End If
        Dim notes = bDef.GetNotes
        If Not IsNothing(notes) Then
            For i = 0 To UBound(notes)
                note = notes(i)
                If LCase(note.TagName) = "pos" Then
                    isNewBlock = True
                End If
            Next i
        End If

    End Function

    ''' <summary>
    ''' Number and description come from the global Err, while source and LastDllError come from er.
    ''' The default cursor is restored before logging.
    ''' </summary>
    Public Sub errMsg(ByRef er As ErrObject, ByRef module_Renamed As String, ByRef funct As String)

        Dim msg As String
        msg = "***FEHLER***" & vbCrLf & _
              "Module:       " & module_Renamed & vbCrLf & _
              "Function:     " & funct & vbCrLf & _
              "Fehler:       " & Err.Number & vbCrLf & _
              "Source:       " & er.Source & vbCrLf & _
              "Description:  " & Err.Description & vbCrLf & _
              "LastDllError: " & er.LastDllError & vbCrLf
        Cursor.Current = Cursors.Default
        trcMsg(msg)

    End Sub

    ''' <summary>
    ''' Exception overload: logs message and stack trace instead of the Err fields.
    ''' </summary>
    Public Sub errMsg(ByRef er As Exception, ByRef sModule As String, ByRef funct As String)

        Dim msg As String
        msg = "***FEHLER***" & vbCrLf & _
              "Module:       " & sModule & vbCrLf & _
              "Function:     " & funct & vbCrLf & _
              "Message:      " & er.Message & vbCrLf & _
              "StackTrace:   " & vbCrLf & er.StackTrace & vbCrLf
        Cursor.Current = Cursors.Default
        trcMsg(msg)

    End Sub

    ''' <summary>
    ''' Trailing spaces are trimmed and a date/time stamp is prefixed. On Error Resume Next makes
    ''' any write failure silent, and nothing is written while theLogFile is Nothing.
    ''' </summary>
    Public Sub trcMsg(ByRef msg As String)

        Dim m As String
        On Error Resume Next
        m = RTrim(msg)
        If theLogFile IsNot Nothing Then
            theLogFile.WriteLine(Now() & " " & m)
        End If

    End Sub

    ''' <summary>
    ''' All keys come from the INI section "Flag" &amp; flagID, so flagID "A" reads section "FlagA".
    ''' used is set True even when the section is absent.
    ''' </summary>
    Public Function readFlagType(ByRef flagID As String) As tFlag

        Dim fTyp As tFlag

        fTyp.name = getString("Flag" & flagID, "name", "", prefIniFile)
        fTyp.layer = getString("Flag" & flagID, "layer", "", prefIniFile)
        fTyp.rotate = getString("Flag" & flagID, "rotate", "", prefIniFile)
        fTyp.blockPrefix = getString("Flag" & flagID, "blockPrefix", "", prefIniFile)
        fTyp.blockLabelName = getString("Flag" & flagID, "label", "", prefIniFile)
        fTyp.symbol = getString("Flag" & flagID, "symbol", "", prefIniFile)
        ' offset defaults to "0", but any text toDbl cannot parse throws out of this function.
        fTyp.offset = toDbl(getString("Flag" & flagID, "offset", "0", prefIniFile))
        fTyp.oldBlockName = getString("Flag" & flagID, "oldBlockname", "", prefIniFile)
        fTyp.used = True
        trcMsg("Marke: " & flagID & " offset = " & fTyp.offset)
        trcMsg("         name = " & fTyp.name)
        readFlagType = fTyp

    End Function

    ''' <summary>
    ''' Both '.' and ',' are mapped to the current culture's decimal separator, so "1.5" and "1,5"
    ''' both give 1.5. Text with both, such as "1.234,5", ends up with two decimal separators and
    ''' Double.Parse throws, as it does on empty text.
    ''' </summary>
    Public Function toDbl(ByVal v As String) As Double

        toDbl = Double.Parse(v.Replace(".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator).Replace(",", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator))

    End Function

    ''' <summary>
    ''' Checks A, B, C and then prefFlags(3) to prefFlags(30); the first name match wins. With no
    ''' match the function returns the default tFlag value.
    ''' </summary>
    Public Function getFlagType(ByRef flagName As String) As tFlag

        If prefFlagA.name = flagName Then
            getFlagType = prefFlagA
            Exit Function
        End If
        If prefFlagB.name = flagName Then
            getFlagType = prefFlagB
            Exit Function
        End If
        If prefFlagC.name = flagName Then
            getFlagType = prefFlagC
            Exit Function
        End If
        Dim i As Integer
        For i = 3 To 30
            If prefFlags(i).name = flagName Then
                getFlagType = prefFlags(i)
                Exit For
            End If
        Next i
    End Function

    ''' <summary>
    ''' Builds prefDataDir\&lt;blockPrefix&gt;.sldblk for the named flag, so prefix "Flag1" gives
    ''' "&lt;dataDir&gt;\Flag1.sldblk".
    ''' </summary>
    Public Function getFlagDefFile(ByRef flagName As String, ByRef angle As Double) As String

        Dim fT As tFlag = getFlagType(flagName)
        getFlagDefFile = prefDataDir & "\" & fT.blockPrefix & ".sldblk"

    End Function

    ''' <summary>
    ''' Same as getFlagDefFile, but uses the flag's label block name.
    ''' </summary>
    Public Function getFlagLabelDefFile(ByRef flagName As String, ByRef angle As Double) As String

        Dim fT As tFlag = getFlagType(flagName)
        getFlagLabelDefFile = prefDataDir & "\" & fT.blockLabelName & ".sldblk"

    End Function

    ''' <summary>
    ''' Append is False, so this replaces the current selection. It returns the first selected
    ''' object (the index is 1-based) or Nothing, and the selection stays active afterwards.
    ''' </summary>
    Public Function getObj(ByRef oDoc As ModelDoc2, ByRef sName As String, ByRef sType As String) As Object

        Dim swSelMgr As SelectionMgr
        Dim bRet As Boolean

        swSelMgr = oDoc.SelectionManager
        bRet = oDoc.Extension.SelectByID2(sName, sType, 0#, 0#, 0#, False, 0, Nothing, 0)
        trcMsg("select: " & sName & " " & sType & " found: " & swSelMgr.GetSelectedObjectCount())
        If swSelMgr.GetSelectedObjectCount() > 0 Then
            getObj = swSelMgr.GetSelectedObject5(1)
        End If

    End Function

    ''' <summary>
    ''' Sets the note angle in radians and shifts the note by (−dx, −0.0015 − dy), where dx =
    ''' sin(angle)·0.0015 and dy = −cos(angle)·0.0015. For angle 0 the shift is (0, 0); for π/2 it
    ''' is (−0.0015, −0.0015). Only the annotation's x and y are used, and z is set to 0.
    ''' </summary>
    Public Sub setNoteAngle(ByRef swNote As Note, ByRef angle As Double, ByVal px As Double, ByVal py As Double)
        Dim dx As Object
        Dim dy As Double
        Dim x As Object
        Dim y As Double
        Dim px0 As Object
        Dim py0 As Double
        Dim px1 As Object
        Dim py1 As Double
        Dim pos As Object

        dx = Math.Cos(angle - (Math.PI / 2)) * 0.0015
        dy = Math.Sin(angle - (Math.PI / 2)) * 0.0015
        px0 = 0
        py0 = -0.0015
        px1 = px0 - dx
        py1 = py0 - dy
        pos = swNote.GetAnnotation.GetPosition()
        x = pos(0) + px1
        y = pos(1) + py1
        swNote.Angle = angle
        swNote.GetAnnotation.SetPosition(x, y, 0#)

    End Sub

End Module
