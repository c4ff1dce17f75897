' Rebuilds the flag blocks of a drawing. Numbered document properties, from 1 up to the next flag
' id, are read as "type|dimension" pairs into a list, and checkBlockDefsAndInsert then runs on the
' document. Each listed flag's block instance is then deleted and recreated by copyDiagFlag at the
' old position, angle, "pos" attribute and note placement. The list is filled only by readFlags,
' so convert must call readFlags before convertFlags.
Imports LanroLio
Imports SwConst

Public Class FlagConverter
    Private oDoc As LanroLio.ModelDoc2
    Private oDrw As LanroLio.DrawingDoc
    Private flags As New List(Of Flag)

    Public Sub New(oDrw As LanroLio.DrawingDoc)
        Me.oDrw = oDrw
        Me.oDoc = oDrw
    End Sub

    Private Structure Flag
        Dim id As Integer
        Dim dimName As String
        Dim flagType As String
    End Structure

    Public Sub convert()
        readFlags()
        checkBlockDefsAndInsert(oDoc)
        convertFlags()
    End Sub

    Private Sub readFlags()
        Dim nextFlagID As Integer = GetNextFlagID(oDoc)
        ' When GetNextFlagID returns 1 or less the loop body never runs and no flag is converted.
        For i As Integer = 1 To nextFlagID - 1
            Try
                If GetProp(oDoc, CStr(i)) <> "" Then
                    ' A property without a "|" makes vals(1) throw, and the empty Catch then skips
                    ' that id without adding it.
                    Dim vals As String() = Split(GetProp(oDoc, CStr(i)), "|")
                    Dim flag As New Flag
                    flag.flagType = vals(0)
                    flag.dimName = vals(1)
                    flag.id = i
                    flags.Add(flag)
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

    Private Sub convertFlags()
        For Each flag As Flag In flags
            replaceBlock(flag)
        Next
    End Sub

    Private Sub replaceBlock(flag As Flag)
        ' With no block instance for the id, the flag and its property are left as they are.
        Dim oSketchBlockInst As SketchBlockInstance = getFlag(CStr(flag.id))
        If oSketchBlockInst Is Nothing Then Exit Sub
        ' Lage, Winkel, Position und Text-Lage des alten Blocks merken (wie changeBlockDefinition)
        Dim x As Double = oSketchBlockInst.InstancePosition.ArrayData(0)
        Dim y As Double = oSketchBlockInst.InstancePosition.ArrayData(1)
        Dim angle As Double = oSketchBlockInst.Angle
        Dim sPos As String = oSketchBlockInst.GetAttributeValue("pos")
        Dim notePos(2) As Double
        Dim noteAngle As Double
        Dim sProp As String = GetProp(oDoc, CStr(flag.id))
        ' Beim Marken-Block ohne Text (komplexe Marke) bleibt die Text-Lage 0; copyDiagFlag braucht sie dort nicht.
        If oSketchBlockInst.Definition.GetNoteCount > 0 Then
            notePos = oSketchBlockInst.Definition.GetNotes(0).GetAnnotation().GetPosition
            noteAngle = oSketchBlockInst.Definition.GetNotes(0).Angle
        End If

        deleteFlag(CStr(flag.id))
        copyDiagFlag(flag.flagType, x, y, angle, flag.id, sPos, notePos(0), notePos(1), noteAngle)
        ' Writes back the property text read before deleteFlag and copyDiagFlag ran, so the id
        ' keeps its original "type|dimension" value whatever those calls do to it.
        SetProp(oDoc, CStr(flag.id), sProp)

    End Sub

End Class
