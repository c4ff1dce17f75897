' Inserts a diagram flag into a drawing as one or two sketch block instances at point x, y, tagged
' with "count" and "pos" attributes. getFlagType supplies the flag's rotation rule, offset, layer
' and block names, and getFlagDefFile names the template file that must exist first. When a label
' block is configured, both blocks are placed at the same point and their arcs are held together
' by a concentric relation.
Option Strict Off
Option Explicit On

Imports LanroLio
Imports SwConst
Imports System.Reflection

Imports Microsoft.Office.Core

Imports DAO
Imports System.Runtime.InteropServices

Partial Module modTools

    ''' <summary>
    ''' Shared application object; its math utility builds the insertion point, so it must be set
    ''' before insertDiagFlag runs.
    ''' </summary>
    Public theApp As LanroLio.LanroLio

    ''' <summary>
    ''' Returns the label instance when a label block is configured, otherwise the single flag
    ''' instance; returns Nothing when the template file is missing or an error is caught.
    ''' </summary>
    Public Function insertDiagFlag(ByRef oDrw As DrawingDoc, ByRef flagType As String, ByVal x As Double, ByVal y As Double, ByRef angle As Double, ByRef corrAngle As Double, ByRef Counter As Short, ByRef pos As String) As SketchBlockInstance
        Try
            Dim sBuf As String

            sBuf = ("insertDiagFlag: " + flagType)
            trcMsg(sBuf)
            Dim partPos(2) As Double
            Dim vPP As MathPoint
            Dim sketchSeg1 As Object
            Dim sketchSeg2 As Object
            Dim myDispSeg(1) As DispatchWrapper
            Dim InputSegments(1) As Object
            Dim newRel As SketchRelation
            Dim relMgr As SketchRelationManager
            Dim rotAngle As Double
            Dim bRet As Boolean

            Dim blockDef As SketchBlockDefinition
            Dim blockInst As SketchBlockInstance
            Dim blockDef2 As SketchBlockDefinition
            Dim blockInst2 As SketchBlockInstance

            Dim vView As View
            Dim skt As Sketch

            ' Creates the shared file system object on first use.
            If theFileSys Is Nothing Then theFileSys = New Scripting.FileSystemObject
            If Not theFileSys.FileExists(getFlagDefFile(flagType, angle)) Then
                System.Windows.Forms.MessageBox.Show(Replace(lstrMBDieVorlagendateiIstNichtVorhanden, "%1", getFlagDefFile(flagType, angle)))
            Else

                sBuf = "rotate = " + getFlagType(flagType).rotate
                trcMsg(sBuf)
                ' Only the exact string "true" turns on rotation: with angle 30 and offset 90,
                ' rotAngle becomes 120; otherwise the flag stays at 0.
                If getFlagType(flagType).rotate = "true" Then
                    rotAngle = angle + getFlagType(flagType).offset
                Else
                    rotAngle = 0.0
                End If
                sBuf = "rotAngle:  " & CStr(rotAngle)
                trcMsg(sBuf)
                sBuf = "corrAngle: " & CStr(corrAngle)
                trcMsg(sBuf)

                ' Ensures the flag's layer exists before any block is inserted.
                addFlagLayer(oDrw, getFlagType(flagType).layer)

                partPos(0) = x
                partPos(1) = y
                partPos(2) = 0.0
                vPP = theApp.IGetMathUtility.CreatePoint(partPos)

                ' A non-empty label name selects the two-block path.
                If getFlagType(flagType).blockLabelName <> "" Then
                    blockDef = GetBlockDefinition(getFlagType(flagType).blockPrefix)
                    blockDef2 = GetBlockDefinition(getFlagType(flagType).blockLabelName)

                    ' Adds the inserted entities directly to the database, bypassing snapping; it
                    ' is switched off again before the arcs are looked up.
                    Call oDrw.SetAddToDB(True)
                    ' The flag block is inserted with corrAngle alone, then unlocked and given
                    ' rotAngle as its angle.
                    blockInst = oDrw.SketchManager.InsertSketchBlockInstance(blockDef, vPP, 1.0, corrAngle)

                    sBuf = "oDrw.SketchManager.InsertSketchBlockInstance"
                    trcMsg(sBuf)
                    blockInst.SetLeader(0, 10)
                    blockInst.LockAngle = False
                    blockInst.Angle = rotAngle
                    blockInst.SetAttributeValue("count", CStr(Counter))
                    blockInst.SetAttributeValue("pos", pos)

                    ' The label block keeps only corrAngle and is not turned by rotAngle.
                    blockInst2 = oDrw.SketchManager.InsertSketchBlockInstance(blockDef2, vPP, 1.0, corrAngle)
                    sBuf = "oDrw.SketchManager.InsertSketchBlockInstance"
                    trcMsg(sBuf)
                    bRet = blockInst2.SetLeader(0, 10)
                    bRet = blockInst2.SetAttributeValue("count", CStr(Counter))
                    bRet = blockInst2.SetAttributeValue("pos", pos)

                    Call oDrw.SetAddToDB(False)
                    ' Looks up each instance's arc by "Kreisbogen1" first, then by "Arc1" if that
                    ' is not found.
                    sketchSeg1 = getObj(oDrw, "Kreisbogen1/" + blockInst.Name, "SKETCHSEGMENT")
                    sketchSeg2 = getObj(oDrw, "Kreisbogen1/" + blockInst2.Name, "SKETCHSEGMENT")
                    If sketchSeg1 Is Nothing Then
                        sketchSeg1 = getObj(oDrw, "Arc1/" + blockInst.Name, "SKETCHSEGMENT")
                    End If
                    If sketchSeg2 Is Nothing Then
                        sketchSeg2 = getObj(oDrw, "Arc1/" + blockInst2.Name, "SKETCHSEGMENT")
                    End If
                    ' Without an active view, the relation goes into the sketch that holds the
                    ' first arc.
                    If oDrw.ActiveDrawingView Is Nothing Then
                        relMgr = sketchSeg1.GetSketch().RelationManager
                    Else
                        vView = oDrw.ActiveDrawingView
                        skt = vView.GetSketch()
                        relMgr = skt.RelationManager
                    End If

                    InputSegments(0) = sketchSeg1
                    InputSegments(1) = sketchSeg2
                    ' Wraps the segments so the array is passed as dispatch objects.
                    myDispSeg(0) = New DispatchWrapper(InputSegments(0))
                    myDispSeg(1) = New DispatchWrapper(InputSegments(1))

                    ' The concentric relation makes both arcs share a centre; the returned
                    ' relation is not checked.
                    newRel = relMgr.AddRelation(myDispSeg, swConstraintType_e.swConstraintType_CONCENTRIC)

                    insertDiagFlag = blockInst2

                Else
                    blockDef = GetBlockDefinition(getFlagType(flagType).blockPrefix)
                    ' The single block takes rotation and correction combined, e.g. rotAngle 120
                    ' plus corrAngle -5 gives 115.
                    blockInst = oDrw.SketchManager.InsertSketchBlockInstance(blockDef, vPP, 1.0, (rotAngle + corrAngle))

                    blockInst.SetLeader(0, 10)
                    blockInst.SetAttributeValue("count", CStr(Counter))
                    blockInst.SetAttributeValue("pos", pos)
                    insertDiagFlag = blockInst
                End If
            End If

            trcMsg("insertDiagFlag.")
            Exit Function
        Catch errorObj As Exception
            ' Reports the error; the function then returns Nothing.
            errMsg(Err(), "modTools", "insertDiagFlag")
            trcMsg("insertDiagFlag() end" + errorObj.Message)
        End Try
    End Function


End Module
