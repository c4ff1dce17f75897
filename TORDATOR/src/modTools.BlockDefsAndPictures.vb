' Loads missing flag and flag-label block definitions into a drawing and saves bitmaps of the
' placed flags. checkBlockDefsAndInsert creates each missing definition from its file and names it
' through renameBlockDef. It then deletes the temporary instance, so only the definition stays in
' the drawing. createFlagPicture walks every sheet and view and collects block instances that
' carry a "pos" attribute into a hashtable. It zooms onto each one and saves a picture with the
' linked dimension selected. convert and getGTolSymbol are small helpers for unit values and
' tolerance symbol codes.
Imports System.Runtime.InteropServices
Imports System.Diagnostics
Imports LanroLio
Imports SwConst
Imports SWPublished
Imports System.Windows.Forms

Partial Module modTools

    'Deklarationen fuer uebergreifende Variable:
    '-------------------------------------------
    Public Const PI As Double = 3.14159265358979
    ''' <summary>
    ''' Shared drawing reference. createFlagPicture switches back to the starting sheet through this
    ''' field, not through its own argument, so it must point to the drawing before that call.
    ''' </summary>
    Public swDraw As DrawingDoc

    ''' <summary>
    ''' Handles the fixed flags A, B and C first, then the extra flags in prefFlags. Each flag gets
    ''' two block definitions, the flag and its label, and each is loaded only when missing, so
    ''' calling this again on the same drawing adds nothing twice.
    ''' </summary>
    Public Sub checkBlockDefsAndInsert(ByVal oDrw As ModelDoc2)
        Dim retBool As Boolean
        Dim Position(2) As Double
        Dim swCompArray As Object
        Dim swComp As SketchBlockInstance
        Dim swMathPoint As MathPoint
        Dim swBlockDef As SketchBlockDefinition


        ' This outer Try only guards against failures outside the per-flag blocks, such as
        ' creating the insertion point. Each flag has its own Try, so one broken flag file does
        ' not stop the others.
        Try
            Position(0) = 0.0# : Position(1) = 0.0# : Position(2) = 0.0#
            trcMsg("in checkBlockDefsAndInsert ")
            ' CreatePoint takes the three-element array. All blocks are inserted at
            ' the origin because the instance is deleted right away.
            swMathPoint = theApp.GetMathUtility.CreatePoint(Position)

            Try
                trcMsg("### FlagA " & getFlagDefFile(prefFlagA.name, 0))
                ' And evaluates both sides, so the file path is built and checked even when the
                ' definition already exists. A load happens only when no definition has the target
                ' name and the file is on disk.
                If Not ExistsBlockDefinition(prefFlagA.blockPrefix) And theFileSys.FileExists(getFlagDefFile(prefFlagA.name, 0)) Then
                    ' Inserts at scale 1 and angle 0. The call yields a new definition together
                    ' with one placed instance of it.
                    swBlockDef = oDrw.SketchManager.MakeSketchBlockFromFile(swMathPoint, getFlagDefFile(prefFlagA.name, 0), False, 1.0#, 0)
                    ' The rename comes before the delete, so the definition gets the name that
                    ' ExistsBlockDefinition checks on the next run.
                    renameBlockDef(swBlockDef, prefFlagA.blockPrefix)
                    ' Clearing first leaves the new instance as the only selection. EditDelete
                    ' then removes just that instance, and the definition remains available for
                    ' later insertion.
                    Call oDrw.ClearSelection()
                    swCompArray = swBlockDef.GetInstances
                    swComp = swCompArray(0)
                    retBool = swComp.Select(True, Nothing)
                    Call oDrw.EditDelete
                End If
                trcMsg("# FlagA (Label) ")

                ' Same steps for the label block, using blockLabelName and the label definition
                ' file.
                If Not ExistsBlockDefinition(prefFlagA.blockLabelName) And theFileSys.FileExists(getFlagLabelDefFile(prefFlagA.name, 0)) Then
                    swBlockDef = oDrw.SketchManager.MakeSketchBlockFromFile(swMathPoint, getFlagLabelDefFile(prefFlagA.name, 0), False, 1.0#, 0)
                    renameBlockDef(swBlockDef, prefFlagA.blockLabelName)
                    Call oDrw.ClearSelection()
                    swCompArray = swBlockDef.GetInstances
                    swComp = swCompArray(0)
                    retBool = swComp.Select(True, Nothing)
                    Call oDrw.EditDelete
                End If
            Catch ex As Exception
                trcMsg(ex.Message & vbCrLf & ex.StackTrace)
            End Try

            ' FlagB repeats the flag and label steps with its own preference entry.
            Try
                trcMsg("### FlagB " & getFlagDefFile(prefFlagB.name, 0))
                If Not ExistsBlockDefinition(prefFlagB.blockPrefix) And theFileSys.FileExists(getFlagDefFile(prefFlagB.name, 0)) Then
                    swBlockDef = oDrw.SketchManager.MakeSketchBlockFromFile(swMathPoint, getFlagDefFile(prefFlagB.name, 0), False, 1.0#, 0)
                    renameBlockDef(swBlockDef, prefFlagB.blockPrefix)
                    Call oDrw.ClearSelection()
                    swCompArray = swBlockDef.GetInstances
                    swComp = swCompArray(0)
                    retBool = swComp.Select(True, Nothing)
                    Call oDrw.EditDelete
                End If
                trcMsg("### FlagB (Label) ")

                If Not ExistsBlockDefinition(prefFlagB.blockLabelName) And theFileSys.FileExists(getFlagLabelDefFile(prefFlagB.name, 0)) Then
                    swBlockDef = oDrw.SketchManager.MakeSketchBlockFromFile(swMathPoint, getFlagLabelDefFile(prefFlagB.name, 0), False, 1.0#, 0)
                    renameBlockDef(swBlockDef, prefFlagB.blockLabelName)
                    Call oDrw.ClearSelection()
                    swCompArray = swBlockDef.GetInstances
                    swComp = swCompArray(0)
                    retBool = swComp.Select(True, Nothing)
                    Call oDrw.EditDelete
                End If
            Catch ex As Exception
                trcMsg(ex.Message & vbCrLf & ex.StackTrace)
            End Try

            ' FlagC repeats the flag and label steps with its own preference entry.
            Try
                trcMsg("### FlagC " & getFlagDefFile(prefFlagC.name, 0))
                If Not ExistsBlockDefinition(prefFlagC.blockPrefix) And theFileSys.FileExists(getFlagDefFile(prefFlagC.name, 0)) Then
                    swBlockDef = oDrw.SketchManager.MakeSketchBlockFromFile(swMathPoint, getFlagDefFile(prefFlagC.name, 0), False, 1.0#, 0)
                    renameBlockDef(swBlockDef, prefFlagC.blockPrefix)
                    Call oDrw.ClearSelection()
                    swCompArray = swBlockDef.GetInstances
                    swComp = swCompArray(0)
                    retBool = swComp.Select(True, Nothing)
                    Call oDrw.EditDelete
                End If
                trcMsg("### FlagC (Label) ")

                If Not ExistsBlockDefinition(prefFlagC.blockLabelName) And theFileSys.FileExists(getFlagLabelDefFile(prefFlagC.name, 0)) Then
                    swBlockDef = oDrw.SketchManager.MakeSketchBlockFromFile(swMathPoint, getFlagLabelDefFile(prefFlagC.name, 0), False, 1.0#, 0)
                    renameBlockDef(swBlockDef, prefFlagC.blockLabelName)
                    Call oDrw.ClearSelection()
                    swCompArray = swBlockDef.GetInstances
                    swComp = swCompArray(0)
                    retBool = swComp.Select(True, Nothing)
                    Call oDrw.EditDelete
                End If
            Catch ex As Exception
                trcMsg(ex.Message & vbCrLf & ex.StackTrace)
            End Try

            ' Extra flags start at index 3 and end at index 30. The first entry whose used is
            ' False ends the loop, so entries after a gap are never examined.
            For Z = 3 To 30
                If Not prefFlags(Z).used Then Exit For
                Try
                    trcMsg("### Flag" & Z & " " & getFlagDefFile(prefFlags(Z).name, 0))
                    If Not ExistsBlockDefinition(prefFlags(Z).blockPrefix) And theFileSys.FileExists(getFlagDefFile(prefFlags(Z).name, 0)) Then
                        trcMsg("MakeSketchBlockFromFile: " & getFlagDefFile(prefFlags(Z).name, 0))
                        swBlockDef = oDrw.SketchManager.MakeSketchBlockFromFile(swMathPoint, getFlagDefFile(prefFlags(Z).name, 0), False, 1.0#, 0)
                        ' Logs True when no definition came back. The rename on the next line then
                        ' fails on the null reference, and the Catch for this flag logs the error.
                        trcMsg("swBlockDef is nothing" & (swBlockDef Is Nothing))
                        renameBlockDef(swBlockDef, prefFlags(Z).blockPrefix)
                        Call oDrw.ClearSelection()
                        swCompArray = swBlockDef.GetInstances
                        swComp = swCompArray(0)
                        retBool = swComp.Select(True, Nothing)
                        Call oDrw.EditDelete
                    End If
                    trcMsg("### Flag" & Z & " (Label) ")

                    If Not ExistsBlockDefinition(prefFlags(Z).blockLabelName) And theFileSys.FileExists(getFlagLabelDefFile(prefFlags(Z).name, 0)) Then
                        trcMsg("MakeSketchBlockFromFile: " & getFlagLabelDefFile(prefFlags(Z).name, 0))
                        swBlockDef = oDrw.SketchManager.MakeSketchBlockFromFile(swMathPoint, getFlagLabelDefFile(prefFlags(Z).name, 0), False, 1.0#, 0)
                        trcMsg("swBlockDef is nothing: " & (swBlockDef Is Nothing))
                        renameBlockDef(swBlockDef, prefFlags(Z).blockLabelName)
                        Call oDrw.ClearSelection()
                        swCompArray = swBlockDef.GetInstances
                        swComp = swCompArray(0)
                        retBool = swComp.Select(True, Nothing)
                        Call oDrw.EditDelete
                    End If
                Catch ex As Exception
                    trcMsg(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            Next Z
        Catch ex As Exception
            trcMsg(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the definition's feature name to the lower-cased newName, reads the name back and adds
    ''' numeric suffixes until it sticks. For example, if "flaga" is not kept, it tries "flaga-1",
    ''' then "flaga-2", and so on.
    ''' </summary>
    Private Sub renameBlockDef(ByRef oBlockDef As LanroLio.SketchBlockDefinition, ByRef newName As String)
        Dim retString As String, I As Int16
        retString = LCase(newName)
        oBlockDef.GetFeature.Name = LCase(newName)
        I = 1
        While Not LCase(oBlockDef.GetFeature.Name) = LCase(retString) And I < 50
            retString = LCase(newName) & "-" & CStr(I)
            oBlockDef.GetFeature.Name = retString
            ' Lets pending window messages be processed between rename attempts.
            Application.DoEvents()
            I += 1
        End While
        trcMsg("BlockDef umbenennen: " & oBlockDef.GetFeature.Name & " (" & newName & ")")
    End Sub
    ''' <summary>
    ''' With "mm" the value is multiplied by 1000, so 0.025 gives 25. Any other unit is taken as
    ''' radians and returned in degrees, so PI / 2 gives 90.
    ''' </summary>
    Public Function convert(ByVal value As Double, ByVal unit As String) As Double
        If unit = "mm" Then
            convert = value * 1000
        Else
            convert = value / PI * 180
        End If
    End Function
    ''' <summary>
    ''' Text not starting with "&lt;" comes back unchanged, and an empty string returns empty. Any
    ''' other "&lt;...&gt;" code becomes "S" unless it is one of the four codes below, which map to
    ''' a letter in parentheses. For example, "&lt;MOD-DIAM&gt;" becomes "(D)".
    ''' </summary>
    Public Function getGTolSymbol(ByRef symStr As String) As String
        If Left(symStr, 1) = "<" Then getGTolSymbol = "S" Else getGTolSymbol = symStr

        trcMsg(symStr)
        If symStr = "<IGTOL-CONC>" Then
            getGTolSymbol = "(C)"
        ElseIf symStr = "<MOD-DIAM>" Then
            getGTolSymbol = "(D)"
        ElseIf symStr = "<MOD-PTZ>" Then
            getGTolSymbol = "(P)"
        ElseIf symStr = "<IGTOL-CYL>" Then
            getGTolSymbol = "(Z)"
        End If
    End Function
    ''' <summary>
    ''' Returns a table keyed by each flag's "pos" attribute, holding the block instance and its
    ''' view. A bitmap is saved for each such flag along the way. Errors on a single flag are logged
    ''' and skipped. Any other error returns Nothing.
    ''' </summary>
    Public Function createFlagPicture(ByRef oDoc As ModelDoc2) As Hashtable
        Dim swVView As LanroLio.View
        Dim swSketch As Sketch
        Dim swCompArray As Object
        Dim swComp As SketchBlockInstance
        Dim swFlag As tFlagInst
        Dim vSheets As Object
        Dim I As Integer
        Dim posX As Double
        Dim posY As Double
        Dim viewPosX As Double
        Dim viewPosY As Double
        Dim tStr As String
        Dim bRet As Boolean
        Dim swDispDim As DisplayDimension
        Dim swSelectData As SelectData
        Dim swSelMgr As SelectionMgr
        Dim currSheet As Sheet

        Try
            trcMsg("Bitmaps für Marken erzeugen...")
            Dim ht As New Hashtable
            Dim swDrw As DrawingDoc = oDoc
            vSheets = swDrw.GetSheetNames()
            currSheet = swDrw.GetCurrentSheet()
            ' Each sheet is activated in turn, so its views can be zoomed and captured.
            For I = LBound(vSheets) To UBound(vSheets)
                trcMsg("  ActivateSheet: " + vSheets(I))
                oDoc.ActivateSheet(vSheets(I))

                ' The first view returned is skipped; processing starts with the view after it.
                swVView = oDoc.GetFirstView
                swVView = swVView.GetNextView()
                Do While Not swVView Is Nothing
                    trcMsg("    process view: " & swVView.Name)
                    swSketch = swVView.GetSketch
                    swCompArray = swSketch.GetSketchBlockInstances
                    ' Views whose sketch returns no instance array are skipped.
                    If Not swCompArray Is Nothing Then
                        For Z = LBound(swCompArray) To UBound(swCompArray)
                            swComp = swCompArray(Z)
                            trcMsg("      flag: " & swComp.GetAttributeValue("pos"))
                            Try
                                ' Only blocks with a non-empty "pos" attribute count as flags.
                                If swComp.GetAttributeValue("pos") <> "" Then
                                    swFlag.cBlock = swComp
                                    swFlag.sPos = swComp.GetAttributeValue("pos")
                                    swFlag.vView = swVView
                                    ' When several instances share a pos, the table keeps the
                                    ' first one. Each still gets a bitmap, and a later one with
                                    ' the same dimension text overwrites the same file.
                                    If Not ht.ContainsKey(swFlag.sPos) Then
                                        ht.Add(swFlag.sPos, swFlag)
                                    End If
                                    ' Converts the instance position into sheet coordinates: scale
                                    ' by the view, then add the view origin. Example: an instance
                                    ' at (0.1, 0.05) in a view of scale 0.5 placed at (0.2, 0.15)
                                    ' gives (0.25, 0.175). The zoom box is then 0.22 to 0.28 by
                                    ' 0.145 to 0.205.
                                    posX = swComp.InstancePosition.ArrayData(0) * swVView.ScaleDecimal
                                    posY = swComp.InstancePosition.ArrayData(1) * swVView.ScaleDecimal
                                    viewPosX = swVView.Position(0)
                                    viewPosY = swVView.Position(1)
                                    ' Takes the second "|"-separated field of the property named
                                    ' by pos. A value without "|" throws here, and the inner Catch
                                    ' logs it with no bitmap saved.
                                    tStr = GetProp(oDoc, swFlag.sPos).Split("|"c)(1)
                                    oDoc.ViewZoomTo2(posX + viewPosX - 0.03, posY + viewPosY - 0.03, 0, posX + viewPosX + 0.03, posY + viewPosY + 0.03, 0.0)
                                    swSelMgr = oDoc.SelectionManager
                                    swSelectData = swSelMgr.CreateSelectData()
                                    swDispDim = getDispDim(oDoc, tStr, swVView.Name)
                                    ' If no matching dimension is found, the selection is left
                                    ' unchanged before saving.
                                    If Not swDispDim Is Nothing Then
                                        ' Select3 with False starts a new selection with the
                                        ' dimension, and the block is added with True, so both are
                                        ' selected when the bitmap is written.
                                        Call oDoc.ClearSelection2(True)
                                        Call swDispDim.GetAnnotation.Select3(False, swSelectData)
                                        Call swComp.Select(True, swSelectData)
                                    End If
                                    ' The file name is pos_dimension.bmp (a text flag's text without its
                                    ' leading "#", and nothing after "_" for a STANDALONE flag, as
                                    ' createReportData names it) at 400 by 400 pixels in the export
                                    ' folder. pref_QDAS_Dir must not end with a backslash, because one
                                    ' is added here.
                                    Call oDoc.SaveBMP(pref_QDAS_Dir & "\" & swFlag.sPos & "_" & If(Left(tStr, 1) = "#", Mid(tStr, 2), If(tStr = "STANDALONE", "", tStr)) & ".bmp", 400, 400)
                                End If
                            Catch ex As Exception
                                trcMsg("      Fehler:" & ex.Message)
                            End Try
                        Next
                    End If
                    swVView = swVView.GetNextView
                Loop
            Next
            ' Restores the sheet that was active on entry, by its name.
            bRet = swDraw.ActivateSheet(currSheet.GetName())
            If bRet Then
                trcMsg("Wechsel in das urprüngliche Sheet erfolgreich")
            Else
                trcMsg("Wechsel in das urprüngliche Sheet nicht erfolgreich")
            End If
            trcMsg("Bitmaps für Marken erzeugen. OK.")
            ' The table is returned only after every sheet has been processed.
            Return ht
        Catch ex As Exception
            trcMsg("Fehler getFlagsAndViews " & ex.Message)
            Return Nothing
        End Try

    End Function

End Module
