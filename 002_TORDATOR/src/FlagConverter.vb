Imports LanroLio
Imports SwConst

''' <summary>
''' Reads flag records stored as numbered document properties and replaces each one with a sketch
''' block.
''' </summary>
Public Class FlagConverter
    Private oDoc As LanroLio.ModelDoc2
    Private oDrw As LanroLio.DrawingDoc
    Private flags As New List(Of Flag)

    Public Sub New(oDrw As LanroLio.DrawingDoc)
        Me.oDrw = oDrw
        ' Both fields refer to the same drawing document.
        Me.oDoc = oDrw
    End Sub

    Private Structure Flag
        Dim id As Integer
        Dim dimName As String
        Dim flagType As String
    End Structure

    Public Sub convert()
        readFlags()
        ' Block definitions are made available before any flag is replaced.
        checkBlockDefsAndInsert(oDoc)
        convertFlags()
    End Sub

    Private Sub readFlags()
        Dim nextFlagID As Integer = GetNextFlagID(oDoc)
        ' Property names run from 1 to the next free id minus one, and each value has the form
        ' type|dimName.
        For i As Integer = 1 To nextFlagID - 1
            Try
                If GetProp(oDoc, CStr(i)) <> "" Then
                    Dim vals As String() = Split(GetProp(oDoc, CStr(i)), "|")
                    Dim type As String = vals(0)
                    Dim flag As New Flag
                    flag.flagType = type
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
        Dim oSketchBlockInst As SketchBlockInstance = getFlag(CStr(flag.id), "anything")

        deleteFlag(CStr(flag.id))

    End Sub

End Class
