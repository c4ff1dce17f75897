' Places a flag block on the active drawing sheet at coordinates scaled by the sheet's scale
' ratio. copyDiagFlag first checks that the flag's definition file exists and adds the flag's
' layer. If the flag type has a label block, it inserts two block instances, one shape and one
' text, and ties them with a concentric relation. Otherwise it inserts one block after temporarily
' rotating and moving the definition's notes. Each inserted instance gets "count" and "pos"
' attributes.
Imports System.IO
Imports DAO

Imports LanroLio
Imports swconst
Imports SWPublished

Partial Module modTools

    ''' <summary>
    ''' x and y are scaled by the sheet ratio, and angle picks the definition file and rotates each
    ''' instance; nx, ny and na place the notes only in the single-block case.
    ''' </summary>
    Public Function copyDiagFlag(ByRef flagType As String, ByVal x As Double, ByVal y As Double, ByRef angle As Double, ByRef Counter As Short, ByRef pos As String, ByRef nx As Double, ByRef ny As Double, ByRef na As Double) As SketchBlockInstance
        Dim flagFile As String
        Dim flagDef As SketchBlockDefinition
        Dim swSketchblock As SketchBlockInstance
        Dim factor As Double
        Dim flagDefSh As SketchBlockDefinition
        Dim swSketchblockSh As SketchBlockInstance
        Dim n As Note
        Dim n2 As Note
        Dim pt(2) As Double
        Dim swDoc As DrawingDoc = theApp.ActiveDoc

        trcMsg("copyDiagFlag: " & flagType)

        Dim ent As Object

        Dim ent2 As Object

        Dim ents(1) As Object


        Dim swPos As MathPoint

        Dim tFlag As modTools.tFlag

        Dim swRelationMgr As SketchRelationManager


        ' When the definition file is missing, the path replaces %1 in the message and nothing is
        ' inserted.
        If Not theFileSys.FileExists(getFlagDefFile(flagType, angle)) Then
            MsgBox(Replace(lstrMBDieVorlagendateiIstNichtVorhanden, "%1", getFlagDefFile(flagType, angle)))
        Else

            tFlag = getFlagType(flagType)

            addFlagLayer(swDoc, tFlag.layer)


            flagFile = getFlagDefFile(flagType, angle)
            flagDef = GetBlockDefinition(flagFile)


            Dim swSheet As Sheet

            swSheet = theApp.ActiveDoc.GetCurrentSheet
            Dim varSheetProps As Object
            varSheetProps = swSheet.GetProperties()
            ' Takes the ratio of the third and fourth sheet properties, which SolidWorks gives as
            ' the sheet scale; at a 1:2 scale, x = 0.1 becomes 0.05.
            factor = (varSheetProps(2) / varSheetProps(3))

            pt(0) = x * factor 'blX
            pt(1) = y * factor 'blY
            pt(2) = 0#

            swPos = theApp.GetMathUtility.CreatePoint(pt)


            ' Flag komplex oder einfach?
            tFlag = getFlagType(flagType)
            ' A non-empty blockLabelName marks a two-part flag, with the shape block named by
            ' blockPrefix and the text block named by blockLabelName.
            If Not tFlag.blockLabelName = "" Then
                'Flag einfügen:
                trcMsg("InsertSketchBlockInstance(komplex): " & flagDef.GetFeature.Name & " " & flagDef.FileName)
                trcMsg(swDoc.GetPathName())

                tFlag = getFlagType(flagType)
                flagFile = tFlag.blockPrefix
                flagDefSh = GetBlockDefinition(flagFile)
                tFlag = getFlagType(flagType)
                flagFile = tFlag.blockLabelName
                flagDef = GetBlockDefinition(flagFile)

                ' Adding straight to the database skips sketch snapping, so both instances land
                ' exactly on swPos. It is switched back off once both are inserted.
                swDoc.SetAddToDB(True)

                swSketchblock = swDoc.SketchManager.InsertSketchBlockInstance(flagDefSh, _
                            swPos, _
                            1.0#, angle)

                swSketchblock.SetLeader(0, 10)
                swSketchblock.LockAngle = False
                swSketchblock.Angle = angle

                swSketchblock.SetAttributeValue("count", CStr(Counter))
                swSketchblock.SetAttributeValue("pos", pos)

                ' Diagflagge-Text
                swSketchblockSh = swDoc.SketchManager.InsertSketchBlockInstance(flagDef, _
                                        swPos, _
                                        1.0#, angle)

                swSketchblockSh.SetLeader(0, 10)
                swSketchblockSh.SetAttributeValue("count", CStr(Counter))
                swSketchblockSh.SetAttributeValue("pos", pos)

                swDoc.SetAddToDB(False)

                ' Each instance has an arc named "Kreisbogen1", found by the instance name. Making
                ' these arcs concentric keeps the text block centred on the shape block when
                ' either one moves.
                swRelationMgr = swDoc.ActiveDrawingView.GetSketch.RelationManager

                ' Flaggen nach den ents ausrichten...


                ent = getObj(swDoc, "Kreisbogen1/" & (swSketchblock.Name), "SKETCHSEGMENT")

                ent2 = getObj(swDoc, "Kreisbogen1/" & (swSketchblockSh.Name), "SKETCHSEGMENT")

                ents(0) = ent
                ents(1) = ent2


                swRelationMgr.AddRelation(ents, swConstraintType_e.swConstraintType_CONCENTRIC)

            Else
                ' lws notes hier im blockdefinition file
                Dim swNotes

                ' The definition's notes are changed before insertion so that the new instance
                ' shows them at angle na and position nx, ny. The old positions go into pos2 and
                ' pos3, and a second note is handled only when there are exactly two.
                swNotes = flagDef.GetNotes

                n = swNotes(0)


                Dim pos2 As Object, pos3 As Object

                pos2 = n.GetAnnotation.GetPosition

                n.Angle = na

                n.GetAnnotation.SetPosition(nx, ny, 0)

                If flagDef.GetNoteCount = 2 Then
                    n2 = swNotes(1)
                    pos3 = n2.GetAnnotation.GetPosition
                    n2.Angle = na
                    n2.GetAnnotation.SetPosition(nx, ny, 0)
                End If


                trcMsg("InsertSketchBlockInstance()")

                swSketchblock = swDoc.SketchManager.InsertSketchBlockInstance(flagDef, _
                                    swPos, _
                                    1.0#, angle)

                ' lws notes hier im blockdefinition file (text) und beim bloeckch.. auch
                flagDef.GetNotes(0).angle = 0.0#
                ' Afterwards the definition's notes return to their saved positions and to angle
                ' 0, not to their earlier angle, so that later insertions start from a known
                ' state.
                flagDef.GetNotes(0).GetAnnotation.SetPosition(pos2(0), pos2(1), 0.0#)

                If flagDef.GetNoteCount = 2 Then
                    flagDef.GetNotes(1).angle = 0.0#
                    flagDef.GetNotes(1).GetAnnotation.SetPosition(pos3(0), pos3(1), 0.0#)
                End If

                swSketchblock.SetLeader(0, 10)

                ' Only this branch assigns the result.
                copyDiagFlag = swSketchblock

                swSketchblock.SetAttributeValue("count", CStr(Counter))
                swSketchblock.SetAttributeValue("pos", pos)
            End If
        End If

        trcMsg("copyDiagFlag.")
    End Function ' copyDiagFlag


End Module
