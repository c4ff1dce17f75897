' Keeps numbered "flags" in a drawing as custom properties named "FLAG_<id>", whose values are
' "|"-separated fields: field 1 holds a dimension name, "STANDALONE" or a "#"-prefixed text, field
' 4 holds a view name and field 5 holds a position. Each flag is also linked to sketch block
' instances whose "count" attribute equals the id. The property helpers read, write, number and
' delete these entries, and "FLAG_Counter" is skipped wherever ids are parsed. The block routines
' find the instances for an id, select or delete them, and use getDispDim to find the dimension
' named in field 1. Property and sketch calls go to theApp.ActiveDoc, not to a passed document.
Imports LanroLio
Imports SWPublished
Imports System.Runtime.InteropServices
Imports dao
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Windows
Imports RTools = TORDATOR.modTools
Imports Scripting
Imports System.Reflection
Imports System.Drawing.Drawing2D
Partial Module modTools
    ''' <summary>
    ''' Set True only while selectFlag walks the block instances. It is reset on normal exit but
    ''' stays True if selectFlag jumps to its error handler.
    ''' </summary>
    Public create_flaglist As Boolean
    ''' <summary>
    ''' Fields of one flag value, already split on "|", which existsDim reads at index 1 and, if
    ''' present, index 4. It must be filled before existsDim is called.
    ''' </summary>
    Public propText() As String
    ''' <summary>
    ''' The active document's sheet when getDispDim starts, so getDispDim can switch back to it
    ''' after searching other sheets.
    ''' </summary>
    Public swSheet As LanroLio.Sheet

    ''' <summary>
    ''' Searches the views of each sheet for a display dimension matching name, optionally limited
    ''' to the view sView, and returns the first match or Nothing. Exceptions are logged and also
    ''' yield Nothing, so callers cannot tell "not found" from "failed".
    ''' </summary>
    Public Function getDispDim(ByRef oDoc As ModelDoc2, ByVal name As String, ByRef sView As String) As DisplayDimension
        Dim l As Boolean
        Dim sDimName As String
        Dim szFirstDimName As String
        Dim swAnnotation As LanroLio.Annotation
        Dim swDimension As LanroLio.Dimension
        Dim swDispDim As LanroLio.DisplayDimension
        Dim oMod As LanroLio.ModelDoc2
        Dim swView As LanroLio.View
        Dim i As Integer
        Dim sSheets As Object = oDoc.GetSheetNames
        szFirstDimName = name
        Try
            oMod = theApp.ActiveDoc
            swDraw = oMod
            swSheet = swDraw.GetCurrentSheet
            ' Index -1 activates nothing, so the sheet that is open first is searched before the
            ' named sheets are activated in turn.
            For i = -1 To UBound(sSheets)
                'Get sheet name from array
                If i > -1 Then
                    oDoc.ActivateSheet(sSheets(i))
                End If
                'get dim names from sheet
                swView = oDoc.GetFirstView
                getDispDim = Nothing
                Do While Not swView Is Nothing
                    swDispDim = swView.GetFirstDisplayDimension5
                    Do While Not swDispDim Is Nothing
                        swAnnotation = swDispDim.GetAnnotation
                        swDimension = swDispDim.GetDimension
                        If Right(name, 1) = "@" Then
                            name = name & GetFileNameNoExt(oDoc.GetPathName) & ".Drawing"
                        ElseIf Right(name, Len(".Drawing")) = ".Drawing" Then
                            name = Left(name, InStrRev(name, "@")) & GetFileNameNoExt(oDoc.GetPathName) & ".Drawing"
                        End If
                        trcMsg(" -> " & swDimension.FullName & "; " & name & "; " & szFirstDimName)
                        ' Besides an exact match, a full name that only starts with the caller's
                        ' original text also matches, so the first prefix match found wins. An
                        ' empty sView accepts any view.
                        If (name = swDimension.FullName Or szFirstDimName = swDimension.FullName Or swDimension.FullName.StartsWith(szFirstDimName)) And (sView = "" Or sView = swView.Name) Then
                            getDispDim = swDispDim
                            trcMsg("selected: " & name & "; " & szFirstDimName & "; " & sView)
                            ' The original sheet is restored before returning a match as well as
                            ' after a full search.
                            l = swDraw.ActivateSheet(swSheet.GetName)
                            If l Then
                                trcMsg("Wechsel in das urprüngliche Sheet erfolgreich")
                            Else
                                trcMsg("Wechsel in das urprüngliche Sheet nicht erfolgreich")
                            End If
                            Exit Function
                        End If
                        swDispDim = swDispDim.GetNext5
                    Loop
                    swView = swView.GetNextView
                Loop
            Next
            l = swDraw.ActivateSheet(swSheet.GetName)
            If l Then
                trcMsg("Wechsel in das urprüngliche Sheet erfolgreich")
            Else
                trcMsg("Wechsel in das urprüngliche Sheet nicht erfolgreich")
            End If
            getDispDim = Nothing
        Catch ex As Exception
            trcMsg("Fehler getDispdim " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Writes a flag property. oDoc is overwritten with the active document, so whatever the caller
    ''' passes, the value always goes to the active document.
    ''' </summary>
    Public Sub SetProp(ByVal oDoc As LanroLio.ModelDoc2, ByVal sPropName As String, ByVal sPropValue As String)
        oDoc = theApp.ActiveDoc
        ' AddCustomInfo3 only creates the property, as a text property. The assignment on
        ' the next line then sets the value, whether the property is new or already existed.
        oDoc.AddCustomInfo3("", "FLAG_" & sPropName, SwConst.swCustomInfoType_e.swCustomInfoText, sPropValue)
        oDoc.CustomInfo2("", "FLAG_" & sPropName) = sPropValue
    End Sub

    ''' <summary>
    ''' Returns the value of "FLAG_" plus the given name from the document-level properties, for
    ''' example the value of "FLAG_12" for "12".
    ''' </summary>
    Public Function GetProp(ByRef oDoc As LanroLio.ModelDoc2, ByRef sPropName As String) As String
        GetProp = oDoc.CustomInfo2("", "FLAG_" & sPropName)
    End Function

    Public Function DelProp(ByRef oDoc As LanroLio.ModelDoc2, ByRef sPropName As String) As String
        ' Errors are ignored, so deleting a missing property does nothing. No return value is ever
        ' assigned.
        On Error Resume Next
        oDoc.DeleteCustomInfo2("", "FLAG_" & sPropName)
    End Function

    ''' <summary>
    ''' Reports whether any numbered flag's field 1 equals dimName.
    ''' </summary>
    Public Function ExistsFlag(ByVal oDoc As LanroLio.ModelDoc2, ByRef dimName As String) As Boolean
        ExistsFlag = False
        Dim ownprop
        Dim proplist = oDoc.GetCustomInfoNames2("")
        For Each ownprop In proplist
            If Left(ownprop, 5) = "FLAG_" And ownprop <> "FLAG_Counter" Then
                ' There is no error handler here, so a flag value with no "|" raises an exception
                ' to the caller instead of being skipped.
                If Split(oDoc.CustomInfo2("", ownprop), "|")(1) = dimName Then
                    ExistsFlag = True
                    Exit Function
                End If
            End If
        Next
        ExistsFlag = False
    End Function

    Public Function ExistsFlagPos(ByRef oDoc As LanroLio.ModelDoc2, ByRef pos As String) As Boolean
        ExistsFlagPos = False
        Dim ownprop
        Dim proplist = oDoc.GetCustomInfoNames2("")
        For Each ownprop In proplist
            If Left(ownprop, 5) = "FLAG_" And ownprop <> "FLAG_Counter" Then
                trcMsg(pos & ": " & oDoc.CustomInfo2("", ownprop))
                ' Values with fewer than six fields are skipped before field 5 is read. This
                ' function returns False when no flag matches.
                If UBound(Split(oDoc.CustomInfo2("", ownprop), "|")) >= 5 Then
                    If Split(oDoc.CustomInfo2("", ownprop), "|")(5) = pos Then
                        ExistsFlagPos = True
                        Exit Function
                    End If
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Returns one more than the highest numeric id among the "FLAG_&lt;n&gt;" names. For example,
    ''' FLAG_3 and FLAG_7 give 8, and no flags give 1.
    ''' </summary>
    Public Function GetNextFlagID(ByRef oDoc As LanroLio.ModelDoc2) As Short
        Dim arr() As String
        Dim ownprop
        Dim i As Short = 0

        Dim proplist = oDoc.GetCustomInfoNames2("")
        For Each ownprop In proplist
            If Left(ownprop, 5) = "FLAG_" And ownprop <> "FLAG_Counter" Then
                arr = Split(ownprop, "_")
                ' CShort raises an error for a non-numeric part after "FLAG_", which is why
                ' "FLAG_Counter" is excluded above.
                If CShort(arr(1)) > i Then i = arr(1)
            End If
        Next
        GetNextFlagID = i + 1

        Return GetNextFlagID
    End Function

    ''' <summary>
    ''' With from = -1, every "FLAG_" property is deleted, including "FLAG_Counter". Otherwise only
    ''' those with a numeric id of at least from are deleted. With from = 5, FLAG_4 and FLAG_Counter
    ''' stay, while FLAG_5 and FLAG_12 go. Errors are skipped.
    ''' </summary>
    Public Sub delAllFlagProps(ByRef oDoc As LanroLio.ModelDoc2, Optional ByRef from As Short = -1)
        On Error Resume Next

        trcMsg("delAllFlagProps...")
        Dim ownprop
        Dim proplist = oDoc.GetCustomInfoNames2("")
        For Each ownprop In proplist
            Dim oProp() As String = Split(ownprop, "_")
            If Left(ownprop, 5) = "FLAG_" Then
                If from = -1 OrElse (IsNumeric(oProp(1)) AndAlso CShort(oProp(1)) >= from) Then
                    oDoc.DeleteCustomInfo2("", ownprop)
                End If
            End If
        Next

        trcMsg("delAllFlagProps.")

    End Sub

    Public Sub deleteFlag(ByRef Id As String)
        On Error GoTo L0
        Dim viewName As String
        Dim i, j As Short
        Dim propFields() As String
        Dim szProp As String
        Dim swSketchBlockDefinition As SketchBlockDefinition
        Dim swSketchBlockInstance As SketchBlockInstance
        Dim vSketchBlockDefinitionArray, vSktBlkInst As Object

        trcMsg("deleteFlag(" & Id & ") begin")
        ' The selection is cleared first, so the later DeleteSelection2 removes only the instances
        ' selected in the loop.
        theApp.ActiveDoc.ClearSelection2(True)
        vSketchBlockDefinitionArray = theApp.ActiveDoc.SketchManager.GetSketchBlockDefinitions
        If Not IsNothing(vSketchBlockDefinitionArray) Then
            For i = 0 To UBound(vSketchBlockDefinitionArray)
                swSketchBlockDefinition = vSketchBlockDefinitionArray(i)
                vSktBlkInst = swSketchBlockDefinition.GetInstances
                If Not IsNothing(vSktBlkInst) Then
                    For j = 0 To UBound(vSktBlkInst)
                        swSketchBlockInstance = vSktBlkInst(j)
                        ' The "count" attribute is compared to Id as text. Every matching instance
                        ' is added to the selection.
                        If (swSketchBlockInstance.GetAttributeValue("count")) = Id Then
                            propFields = Split(GetProp(theApp.ActiveDoc, swSketchBlockInstance.GetAttributeValue("count")), "|")
                            ' If the property has no "|", the error jumps to L0 before anything is
                            ' deleted.
                            szProp = propFields(1)
                            If UBound(propFields) >= 4 Then
                                viewName = propFields(4)
                            Else
                                viewName = ""
                            End If
                            swSketchBlockInstance.Select(True)
                        End If
                    Next j
                End If
            Next i
        End If
        ' The property is removed first. Then all selected block instances are deleted in one
        ' call.
        DelProp(theApp.ActiveDoc, Id)
        theApp.ActiveDoc.Extension.DeleteSelection2(SwConst.swDeleteSelectionOptions_e.swDelete_Absorbed)
        trcMsg("deleteFlag() end")
        Exit Sub
L0:
        errMsg(Err, "modTools", "deleteFlag")
        trcMsg("deleteFlag() end")
    End Sub

    ''' <summary>
    ''' Selects every block instance for Id and, when selectDim is set, also selects the annotation
    ''' of the flag's dimension.
    ''' </summary>
    Public Sub selectFlag(ByRef Id As String, ByRef selectDim As Boolean, ByRef append As Boolean)
        On Error GoTo L0
        Dim viewName As String
        Dim i, j As Short
        Dim propFields() As String
        Dim szProp As String
        Dim swSketchBlockDefinition As SketchBlockDefinition
        Dim swSketchBlockInstance As SketchBlockInstance
        Dim vSketchBlockDefinitionArray, vSktBlkInst As Object
        Dim oRetVal As Boolean
        Dim bSelected As Boolean
        Dim oDispDim As DisplayDimension
        Dim oAnnotation As Annotation
        Dim swSelData As SelectData
        Dim oSelMgr As SelectionMgr
        Dim dimSel As Integer
        Dim swSketchMgr As SketchManager
        Dim swModel As ModelDoc2

        trcMsg("selectFlag(" & Id & ") begin")
        ' append is passed inverted, so a caller asking to append does not request a full clear.
        theApp.ActiveDoc.ClearSelection2(Not append)
        oRetVal = False
        swModel = theApp.ActiveDoc
        swSketchMgr = swModel.SketchManager
        vSketchBlockDefinitionArray = swSketchMgr.GetSketchBlockDefinitions
        create_flaglist = True
        If Not IsNothing(vSketchBlockDefinitionArray) Then
            For i = 0 To UBound(vSketchBlockDefinitionArray)
                swSketchBlockDefinition = vSketchBlockDefinitionArray(i)
                vSktBlkInst = swSketchBlockDefinition.GetInstances
                If Not IsNothing(vSktBlkInst) Then
                    For j = 0 To UBound(vSktBlkInst)
                        swSketchBlockInstance = vSktBlkInst(j)
                        If (swSketchBlockInstance.GetAttributeValue("count")) = Id Then
                            propFields = Split(GetProp(theApp.ActiveDoc, swSketchBlockInstance.GetAttributeValue("count")), "|")
                            szProp = propFields(1)
                            ' selectDim is ByRef, so for standalone or "#" flags the caller's
                            ' variable is also left False.
                            If (szProp = "STANDALONE" Or Left(szProp, 1) = "#") Then selectDim = False
                            If UBound(propFields) >= 4 Then
                                viewName = propFields(4)
                            Else
                                viewName = ""
                            End If
                            ' dimSel limits the dimension lookup to the first matching instance.
                            ' oRetVal below ensures the annotation is selected only once.
                            If selectDim And dimSel = 0 Then
                                oDispDim = getDispDim(theApp.ActiveDoc, szProp, viewName)
                                If Not oDispDim Is Nothing Then
                                    dimSel = 1
                                    swModel = theApp.ActiveDoc
                                    oSelMgr = swModel.SelectionManager
                                    swSelData = oSelMgr.CreateSelectData
                                    If Not oRetVal Then
                                        oAnnotation = oDispDim.GetAnnotation
                                        oAnnotation.Select3(append, swSelData)
                                        oRetVal = True
                                    End If
                                End If
                            End If
                            ' Each instance is selected with append True, so it joins the
                            ' annotation and any earlier instances.
                            bSelected = swSketchBlockInstance.Select(True)
                        End If
                    Next j
                End If
            Next i
        End If
        create_flaglist = False
        trcMsg("selectFlag() end")
        Exit Sub
L0:
        errMsg(Err, "modTools", "selectFlag")
        trcMsg("selectFlag() end")
    End Sub

    ''' <summary>
    ''' Returns "X" when the flag in propText names a dimension that getDispDim cannot find. It
    ''' returns "" when the dimension is found or when the flag is standalone or "#"-prefixed. Id is
    ''' only logged.
    ''' </summary>
    Function existsDim(ByRef Id As String) As String
        On Error GoTo L0
        Dim szProp As String
        Dim viewName As String
        trcMsg("existsDim(" & Id & ") begin")
        szProp = propText(1)
        If (szProp = "STANDALONE" Or Left(szProp, 1) = "#") Then Return ""
        If UBound(propText) >= 4 Then
            viewName = propText(4)
        Else
            viewName = ""
        End If
        ' getDispDim returns Nothing on its own errors too, so a failed search also gives "X".
        If getDispDim(theApp.ActiveDoc, szProp, viewName) Is Nothing Then
            existsDim = "X"
        Else
            existsDim = ""
        End If
        Exit Function
' On error, nothing is assigned, so the function returns Nothing.
L0:
        errMsg(Err, "modTools", "existsDim")
        trcMsg("existsDim() end")
    End Function

    ''' <summary>
    ''' Returns the first block instance, across all block definitions, whose "count" attribute
    ''' equals Id. It returns Nothing if there is none or on error.
    ''' </summary>
    Public Function getFlag(ByRef Id As String) As SketchBlockInstance
        On Error GoTo L0
        Dim i, j As Short
        Dim swSketchBlockDefinition As SketchBlockDefinition
        Dim swSketchBlockInstance As SketchBlockInstance
        Dim vSketchBlockDefinitionArray, vSktBlkInst As Object
        vSketchBlockDefinitionArray = theApp.ActiveDoc.SketchManager.GetSketchBlockDefinitions
        If Not IsNothing(vSketchBlockDefinitionArray) Then
            For i = 0 To UBound(vSketchBlockDefinitionArray)
                swSketchBlockDefinition = vSketchBlockDefinitionArray(i)
                vSktBlkInst = swSketchBlockDefinition.GetInstances
                If Not IsNothing(vSktBlkInst) Then
                    For j = 0 To UBound(vSktBlkInst)
                        swSketchBlockInstance = vSktBlkInst(j)
                        If (swSketchBlockInstance.GetAttributeValue("count")) = Id Then
                            getFlag = swSketchBlockInstance
                            Exit Function
                        End If
                    Next
                End If
            Next
        End If
        Exit Function
L0:
        errMsg(Err, "modTools", "getFlag")
        trcMsg("getFlag() end")
    End Function

End Module
