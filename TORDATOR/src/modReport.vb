' Builds the rows of a marker report from a drawing. createReportData walks each marker number
' stored as a document property. It finds the marker's dimension in its view and configuration,
' then turns the dimension's value and tolerance into nominal, limit and display texts. Markers
' are read in ascending or descending order, and rows are packed from index 1 upward. A marker
' whose dimension cannot be found, or whose processing throws, leaves no row. Limits come from the
' dimension's own tolerance, from its fit values, or from a general tolerance lookup, and warnings
' reach the caller through the ByRef flag and text.
Imports System.Math
Imports LanroLio
Imports SwConst
Imports SwConst.swDimensionTextParts_e
Imports SwConst.swDimensionType_e
Imports SwConst.swTolType_e
Imports SwConst.swInConfigurationOpts_e
Module modReport
    ''' <summary>
    ''' Returns a string matrix whose rows 1 up to the count of written markers hold columns 0 to 12
    ''' (see the assignments at the end of the loop); row 0 is never written. On lstrLFG reports,
    ''' markers whose first field equals prefHideOnLFG are left out. bCalcGenTol allows a general
    ''' tolerance for dimensions without their own, and genTolDin picks its standard and class.
    ''' bCalcTol False blanks only the range text. bWarnings and sWarnings are only set to True or
    ''' appended to here, never reset.
    ''' </summary>
    Function createReportData(ByVal oDoc As ModelDoc2, ByVal sRepType As String, ByRef bWarnings As Boolean, ByRef sWarnings As String, ByVal bCalcGenTol As Boolean, ByVal bCalcTol As Boolean, ByVal genTolDin As String, Optional ByVal bDesc As Boolean = False, Optional ByVal frmMessage As frmMessage = Nothing) As String(,)


        trcMsg("Starte Reporterzeugung (SWX " & theApp.RevisionNumber() & ") ...")

        ' The form is optional, and every update to it below is guarded the same way;
        ' Application.DoEvents lets it repaint while the loop runs.
        If frmMessage IsNot Nothing Then
            frmMessage.Label1.Text = lstrBerichtwirderzeugt
            frmMessage.progress.Text = "0%"
            frmMessage.frm_message_progressbar.Style = ProgressBarStyle.Continuous
            frmMessage.frm_message_progressbar.Value = 0

            frmMessage.Show()
            Application.DoEvents()
        End If


        Dim iLatestFreeFlagIDplus1 As Integer
        ' The loop treats this value as one past the last marker number and visits markers 1 to
        ' this value minus 1. With markers up to 10 the value is 11, and the array gets rows 0 to
        ' 11 and columns 0 to 13.
        iLatestFreeFlagIDplus1 = getNextFlagID(oDoc)
        Dim reportData(iLatestFreeFlagIDplus1, 13) As String
        Dim Flag As Int16
        ' Next free report row. It starts at 1 and advances only when a row is written, so rows
        ' stay contiguous when markers are skipped or fail.
        Dim iICounter As Int16 = 1
        Dim FlagName As String
        Dim toUnit As String
        Dim sDimName As String = ""
        Dim sDimText As String
        Dim sNominalText As String
        Dim sMaxToleranceText As String
        Dim sMinToleranceText As String
        Dim sUpperTolerance As String
        Dim sLowerTolerance As String
        Dim sNominalValue As String
        Dim checkValue As Double
        Dim minValue As Double
        Dim numValue As Double
        Dim sDimPrefix As String
        Dim sDimValue As String
        Dim sDimSuffix As String
        Dim dblMaxChamfer, dblMinEdge, dblAngle As Double
        Dim LetterLeft, LetterTop As String
        Dim strDataArray() As String
        Dim strConfigName As String
        Dim strTool As String
        Dim strConfName() As String
        ReDim strConfName(0)

        Dim dimPos As DisplayDimension
        Dim dimen As Dimension


        LetterLeft = "0"

        LetterTop = "0"

        Dim sTol As String
        Dim sPos As String
        Dim bInternal As Boolean

        ' Nothing in this function changes sPos, so column 11 holds "0" for every row.
        sPos = "0"

        Dim bFirstEmpty As Boolean = True

        Dim anModel As DrawingDoc = oDoc
        ' Each marker is handled inside its own Try, so an exception for one marker is logged and
        ' the loop goes on to the next without writing a row.
        For i As Int16 = 1 To iLatestFreeFlagIDplus1 - 1
            Try

                ' These per-marker fields are reset so that text markers, STANDALONE markers and
                ' failed lookups cannot carry values over from the previous marker.
                sNominalText = ""
                sMinToleranceText = ""
                sMaxToleranceText = ""
                sLowerTolerance = "0"
                sUpperTolerance = "0"
                sNominalValue = "" : sDimName = "" : LetterLeft = "0" : LetterTop = "0"
                If frmMessage IsNot Nothing Then
                    frmMessage.frm_message_progressbar.Visible = True
                    frmMessage.Height = 108
                    ' Progress covers only the first half of the bar: i / n / 2 * 100. With n =
                    ' 11, marker 10 shows 45%, so the bar stays below 50% here.
                    frmMessage.progress.Text = CType(i / iLatestFreeFlagIDplus1 / 2 * 100, Int16) & "%"
                    frmMessage.frm_message_progressbar.Value = CInt(i / iLatestFreeFlagIDplus1 / 2 * 100)
                    Application.DoEvents()
                End If
                ' Descending order maps i = 1 to marker n - 1 and i = n - 1 to marker 1. With n =
                ' 11, i = 3 reads marker 8.
                If bDesc Then
                    Flag = CType((iLatestFreeFlagIDplus1 - i), Int16)
                Else
                    Flag = i
                End If

                ' A marker whose property is empty is skipped entirely and produces no row.
                If GetProp(oDoc, CStr(Flag)) <> "" Then
                    ' And evaluates both sides, unlike AndAlso, so Split runs on every non-empty
                    ' property. Field 0 holds the marker name that is compared with prefHideOnLFG.
                    If sRepType = lstrLFG And Split(GetProp(oDoc, CStr(Flag)), "|")(0) = prefHideOnLFG Then
                        ' bFirstEmpty stays True until a row is written. The notice appears only
                        ' when the last marker checked (the highest, or marker 1 in descending
                        ' order) is hidden and no row has been made before it.
                        If bFirstEmpty And (i = iLatestFreeFlagIDplus1 - 1) And sRepType = lstrLFG Then
                            MessageBox.Show(My.Resources.Error_noListFlags, "TORDATOR", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    Else
                        ' This flag is cleared before the dimension lookup, so a marker whose
                        ' dimension is later not found still counts as not hidden for the notice
                        ' above.
                        bFirstEmpty = False
                        ' Fields: 0 marker name, 1 dimension name or "#text" or "STANDALONE", 2
                        ' strTool (default "A"), 3 configuration, 4 view used for the lookup,
                        ' 5 number shown on the report (defaults to the marker number).
                        strDataArray = Split(GetProp(oDoc, CStr(Flag)), "|")
                        FlagName = strDataArray(0)
                        ' Field 2 falls back to "A" when the property has fewer than three fields.
                        ' It is later passed to getGenTolFactor and appended to the range for DIN
                        ' ISO 16901.
                        strTool = "A"
                        If UBound(strDataArray) >= 2 Then
                            strTool = strDataArray(2)
                        End If
                        If UBound(strDataArray) >= 3 Then
                            strConfigName = strDataArray(3)
                        Else
                            strConfigName = ""
                        End If
                        ' This single-element array carries the configuration name to
                        ' GetSystemValue3. When field 3 is absent, an empty name is passed.
                        strConfName(0) = strConfigName
                        trcMsg("Konfiguration: " & strConfigName)
                        Dim curView As String
                        If UBound(strDataArray) >= 4 Then
                            curView = strDataArray(4)
                        Else
                            curView = ""
                        End If
                        trcMsg("Ansicht: " & curView)
                        Dim FlagNumber As String
                        ' Field 5 lets the shown number differ from the property key; without it,
                        ' the marker's own number is used.
                        If UBound(strDataArray) >= 5 Then
                            FlagNumber = strDataArray(5)
                        Else
                            FlagNumber = CType(Flag, String)
                        End If
                        trcMsg("Ansicht: " & FlagNumber)
                        Dim sym As String
                        ' getFlagType maps the marker name to a symbol that prefixes the number.
                        ' The placeholder "$delta" becomes the Greek capital delta, so marker 7 of
                        ' that type shows as Δ7.
                        sym = getFlagType(FlagName).symbol
                        If sym = "$delta" Then
                            sym = ChrW(916)
                        End If
                        Dim sFlag As String
                        sFlag = sym & FlagNumber
                        If Left(strDataArray(1), 1) = "#" Then ' With first char # the smyValue represents text and not a symbol
                            Dim sSymValue As String
                            ' "#Note*two" gives "Note" and "two" on separate lines. This text
                            ' fills both the display column and the name column, while the
                            ' tolerance columns keep their reset values.
                            sSymValue = Right(strDataArray(1), Len(strDataArray(1)) - 1)
                            sSymValue = Replace(sSymValue, "*", vbCrLf)
                            sDimText = sSymValue
                            sDimName = sSymValue
                            sNominalText = ""
                        ElseIf strDataArray(1) = "STANDALONE" Then
                            ' A standalone marker gets an empty display text, sDimName stays empty
                            ' from the reset, and its tolerance columns stay "0".
                            sDimText = ""
                            sNominalText = ""
                        Else
                            ' Any other field 1 is a dimension name, looked up in the view named
                            ' by field 4.
                            sDimName = Trim(strDataArray(1))

                            trcMsg("----------------------------------------------")
                            trcMsg("dimName: " & sDimName)
                            ' Clearing first leaves only this dimension's annotation selected.
                            ' GetSelectedObject5(1) reads that annotation back, and
                            ' EditDimensionProperties2 acts on it.
                            oDoc.ClearSelection2(True)
                            Dim Selmgr As SelectionMgr
                            Dim Seldata As SelectData
                            Selmgr = oDoc.SelectionManager
                            Seldata = Selmgr.CreateSelectData

                            Dim dispDim As DisplayDimension = getDispDim(oDoc, sDimName, curView)
                            If Not dispDim Is Nothing Then
                                dispDim.GetAnnotation.Select3(False, Seldata)
                            Else
                                ' For a missing dimension, a warning with the marker number is
                                ' appended. Exit Try then jumps past the row assignments, so this
                                ' marker gets no row and iICounter does not advance.
                                bWarnings = True
                                sWarnings = sWarnings & Replace(My.Resources.Warning_msg, "%Num%", CType(Flag, String)) & vbNewLine & vbNewLine
                                trcMsg(sDimName & " no DisplayDimension")
                                Exit Try
                            End If
                            trcMsg(sDimName & " selected")

                            trcMsg("count: " & Selmgr.GetSelectedObjectCount())
                            If Selmgr.GetSelectedObjectCount > 0 Then

                                ' The DisplayDimension gives both the model Dimension, which holds
                                ' values and tolerances, and its annotation, which holds position
                                ' and text.
                                dimPos = Selmgr.GetSelectedObject5(1)
                                dimen = dimPos.GetDimension
                                Dim anno As Annotation
                                anno = dimPos.GetAnnotation

                                ' The annotation's x and y positions go into string columns 9 and
                                ' 10 by implicit conversion.
                                LetterLeft = anno.GetPosition()(0)

                                LetterTop = anno.GetPosition()(1)
                                trcMsg("swDimensionTextAll: xxxxx" & dimPos.GetText(swDimensionTextPrefix) & " " & dimPos.GetText(swDimensionTextSuffix) _
                                       & " " & dimPos.GetText(swDimensionTextCalloutAbove) & " " & dimPos.GetText(swDimensionTextCalloutBelow) & " ")
                                toUnit = "mm"

                                ' Angular dimensions are reported in degrees and every other type
                                ' in millimetres; convert uses toUnit for each value below.
                                If dimPos.GetType = swAngularDimension Then
                                    toUnit = "deg"
                                Else
                                    toUnit = "mm"
                                End If

                                trcMsg("toUnit: " & toUnit)
                                Dim vTolVals As Object
                                ' Index 0 of these values is used as the lower deviation and index
                                ' 1 as the upper, both in system units until convert is applied.
                                vTolVals = dimen.GetToleranceValues
                                Dim sOrigPrefix As String
                                Dim sOrigSuffix As String
                                sOrigSuffix = dimPos.GetText(swDimensionTextSuffix)
                                sOrigPrefix = dimPos.GetText(swDimensionTextPrefix)
                                Dim tolType As DimensionTolerance
                                tolType = dimen.Tolerance
                                If tolType.Type = swTolFIT Then
                                    ' EditDimensionProperties2 acts on the selected dimension,
                                    ' which is why the annotation is selected first. Switching to
                                    ' fit-with-tolerance makes the API work out the fit
                                    ' deviations. They are read into vTolVals, and the dimension
                                    ' is then switched back to plain fit with its prefix and
                                    ' suffix restored. The first call passes an empty suffix; only
                                    ' the second puts sOrigSuffix back.
                                    oDoc.EditDimensionProperties2(swTolFITWITHTOL, 0, 0, tolType.GetHoleFitValue(), tolType.GetShaftFitValue(), True, 9, 2, True, 12, 12, sOrigPrefix, "", True, "", "", False)
                                    ' vTolVals is overwritten with the min and max read from the
                                    ' tolerance object while the dimension is in
                                    ' fit-with-tolerance mode. This gives the fit branch below
                                    ' numeric deviations to work with.
                                    vTolVals(0) = tolType.GetMinValue()
                                    vTolVals(1) = (tolType.GetMaxValue())
                                    oDoc.EditDimensionProperties2(swTolFIT, 0, 0, tolType.GetHoleFitValue(), tolType.GetShaftFitValue(), True, 9, 2, True, 12, 12, sOrigPrefix, sOrigSuffix, True, "", "", False)
                                End If

                                ' Value precision starts from a document setting read with
                                ' GetUserPreferenceInteger. The dimension's own primary precision
                                ' replaces it unless that call returns -2.
                                Dim pref As Int16 = CType(oDoc.Extension.GetUserPreferenceInteger(24, 200), Int16)
                                If dimPos.GetPrimaryPrecision2() <> -2 Then
                                    pref = dimPos.GetPrimaryPrecision2()
                                End If

                                trcMsg("prec: " & CType(pref, String))
                                ' For tolerance precision, -3 follows the value precision, -2
                                ' gives 2 places, and any other result is used as returned. Fit
                                ' types are then forced to 3 places and angles to 2, in that
                                ' order, so an angular fit ends with 2.
                                Dim tolpref As Int16 = 2
                                If dimPos.GetPrimaryTolPrecision2 = -3 Then
                                    tolpref = pref
                                ElseIf dimPos.GetPrimaryTolPrecision2 = -2 Then
                                    tolpref = 2
                                Else
                                    tolpref = dimPos.GetPrimaryTolPrecision2
                                End If

                                If dimen.GetToleranceType = swTolFIT _
                                    Or dimen.GetToleranceType = swTolFITTOLONLY _
                                    Or dimen.GetToleranceType = swTolFITWITHTOL Then
                                    tolpref = 3
                                End If
                                If toUnit = "deg" Then
                                    tolpref = 2
                                End If
                                trcMsg("tolPrec: " & CType(tolpref, String))
                                trcMsg("Referenced: " & dimen.IsReference)
                                ' Driving dimensions are read for the marker's configuration. If
                                ' that call throws, or if the dimension is a reference dimension,
                                ' the value without a configuration name is used.
                                If dimen.IsReference() = False Then
                                    trcMsg("sConfigArr: " & strConfName(0))
                                    Try
                                        checkValue = dimen.GetSystemValue3(swSpecifyConfiguration, strConfName(0))
                                        trcMsg("GetSystemValue3: " & checkValue)
                                    Catch ex As Exception
                                        trcMsg("Fehler beim Bemassungswert bestimmen (GetSystemValue3): " & ex.Message)
                                        checkValue = dimen.GetSystemValue2("")
                                        trcMsg("GetSystemValue2: " & checkValue)
                                    End Try
                                Else
                                    checkValue = dimen.GetSystemValue2("")
                                    trcMsg("GetSystemValue2: " & checkValue)
                                End If
                                ' A zero result is treated as not read and replaced by
                                ' SystemValue, so a dimension that really is 0 also takes this
                                ' path.
                                If checkValue = 0 Then
                                    checkValue = dimen.SystemValue
                                    trcMsg("GetSystemValue: " & checkValue)
                                End If
                                ' minValue and numValue start as the system value and become the
                                ' lower and upper limits in report units once a tolerance is
                                ' applied. sNominalValue is the rounded nominal: 0.02 m with pref
                                ' 2 gives "20".
                                minValue = checkValue
                                numValue = checkValue


                                sNominalValue = Round(convert(checkValue, toUnit), pref).ToString
                                ' A purely numeric prefix is taken as a hand-typed value in
                                ' millimetres. "25" sets both limits to 0.025, so later conversion
                                ' yields 25, and a warning asks for a manual check.
                                If IsNumeric(dimPos.GetText(swDimensionTextPrefix)) Then
                                    minValue = dimPos.GetText(swDimensionTextPrefix) / 1000
                                    numValue = dimPos.GetText(swDimensionTextPrefix) / 1000

                                    bWarnings = True
                                    sWarnings = sWarnings & My.Resources.Warning_msg_check & vbNewLine & "    " & CType(Flag, String) & ":  " & dimen.FullName & vbNewLine & My.Resources.Warning_msg_manuel & vbNewLine & vbNewLine
                                End If
                                ' For chamfer and unknown-type dimensions, the chamfer length
                                ' projected by its angle replaces both limits. The older path
                                ' takes length and angle from helpers and adds a warning instead.
                                If dimPos.GetType = swChamferDimension Or dimPos.GetType = swDimensionTypeUnknown Then
                                    'Chamfer dimensions are welnown since SWX 2006
                                    If theApp.RevisionNumber >= "14.0.0" Then
                                        dimen.GetSystemChamferValues(dblMaxChamfer, dblAngle)
                                        ' An angle between 90° and 180° is mirrored, so 135°
                                        ' becomes 45°. Length times cos(angle) is then rounded to
                                        ' 6 places: 0.002828 at 45° gives 0.002.
                                        If dblAngle > modTools.PI / 2 And dblAngle < modTools.PI Then
                                            dblAngle = modTools.PI - dblAngle
                                        End If
                                        dblMaxChamfer = Round(dblMaxChamfer * Cos(dblAngle), 6)
                                        minValue = dblMaxChamfer
                                        numValue = dblMaxChamfer
                                    Else
                                        minValue = getChamferLength(dimPos)
                                        numValue = getChamferLength(dimPos)
                                        dblMaxChamfer = getChamferLength(dimPos)
                                        dblAngle = getChamferAngle(dimPos)
                                        bWarnings = True
                                        sWarnings = sWarnings & "Bemassungen von Fasen werden erst ab Solidworks 2006" & vbNewLine & "komplett unterstützt. Bitte überprüfen Sie, ob die Bemassung:" & vbNewLine & "    " & CType(Flag, String) & ":  " & dimen.FullName & vbNewLine & "richtig übernomen wurde" & vbNewLine & vbNewLine

                                    End If
                                End If



                                sNominalText = ""
                                sMinToleranceText = ""
                                sMaxToleranceText = ""
                                sLowerTolerance = "0"
                                sUpperTolerance = "0"
                                ' bInternal marks a fit tolerance whose fit values are "," or
                                ' empty after Trim. Such a dimension is handled like one without a
                                ' tolerance, so the general tolerance may apply and no fit text is
                                ' built.
                                bInternal = False
                                If dimen.GetToleranceType = swTolFIT Then
                                    If Trim(dimen.GetToleranceFitValues) = "," Or Trim(dimen.GetToleranceFitValues) = "" Then
                                        bInternal = True
                                    End If
                                End If

                                ' The dimension's own tolerance takes precedence. It needs
                                ' tolerance values, a type other than none and a fit that is not
                                ' empty; only when that fails, and only with bCalcGenTol, is the
                                ' general tolerance used.
                                If Not IsNothing(vTolVals) And dimen.GetToleranceType <> swTolNONE And Not bInternal Then
                                    trcMsg("tol: " & dimen.FullName & " " & CType(convert(vTolVals(0), toUnit), String) & " " & CType(convert(vTolVals(1), toUnit), String))


                                    ' Symmetric tolerances use the upper value on both sides.
                                    ' Nominal 0.02 m with upper 0.0001 m at 2 places gives limits
                                    ' 19.9 and 20.1, with tolerances "-0.1" and "0.1".
                                    If dimen.GetToleranceType = swTolSYMMETRIC Then
                                        minValue = Round(convert(minValue, toUnit), pref) - Round(convert(vTolVals(1), toUnit), tolpref)
                                        numValue = Round(convert(numValue, toUnit), pref) + Round(convert(vTolVals(1), toUnit), tolpref)
                                        sLowerTolerance = (CType(-(Round(convert(vTolVals(1), toUnit), tolpref)), String))
                                        sUpperTolerance = Round(convert(vTolVals(1), toUnit), tolpref).ToString()
                                    Else
                                        ' Other tolerance types add both deviations with their own
                                        ' signs. 0.02 m with -0.00005 and 0.0001 at 2 places gives
                                        ' limits 19.95 and 20.1.
                                        minValue = Round(convert(minValue, toUnit), pref) + Round(convert(vTolVals(0), toUnit), tolpref)
                                        numValue = Round(convert(numValue, toUnit), pref) + Round(convert(vTolVals(1), toUnit), tolpref)
                                        sLowerTolerance = (Round(convert(vTolVals(0), toUnit), tolpref)).ToString()
                                        sUpperTolerance = Round(convert(vTolVals(1), toUnit), tolpref).ToString()
                                    End If
                                    ' The range text joins both limits with " - ", for example
                                    ' "19.95 - 20.1", and number formatting follows the current
                                    ' culture.
                                    sNominalText = CType(minValue, String) & " - " & CType(numValue, String)
                                    sMinToleranceText = (CType(minValue, String))
                                    sMaxToleranceText = (CType(numValue, String))
                                    If dimen.GetToleranceType = swTolFIT Then

                                        If theApp.RevisionNumber >= "14.0.0" Then
                                            ' Dots become the current culture's decimal separator
                                            ' before IsNumeric and CType, which parse with that
                                            ' culture. Only numeric entries override the limits
                                            ' read from vTolVals: the shaft value sets the lower
                                            ' limit and the hole value the upper.
                                            Dim sDec As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
                                            If IsNumeric(Replace(dimen.Tolerance.GetShaftFitValue, ".", sDec)) Then
                                                trcMsg("Welle: " & dimen.Tolerance.GetShaftFitValue & " (" & CType(Replace(dimen.Tolerance.GetShaftFitValue, ".", sDec), Double) & ")")
                                                ' Fit entries are read as millimetre deviations:
                                                ' divided by 1000 to get metres, then converted. On
                                                ' 20 mm, shaft "-0.02" and hole "0.03" give 19.98
                                                ' and 20.03. Both limits start from checkValue, not
                                                ' from the limits computed above.
                                                minValue = Round(convert(checkValue, toUnit), pref) + Round(convert(CType(Replace(dimen.Tolerance.GetShaftFitValue, ".", sDec), Double) / 1000, toUnit), tolpref)
                                                sLowerTolerance = Round(convert(CType(Replace(dimen.Tolerance.GetShaftFitValue, ".", sDec), Double) / 1000, toUnit), tolpref).ToString
                                                sMinToleranceText = (CType(minValue, String))
                                            End If

                                            If IsNumeric(Replace(dimen.Tolerance.GetHoleFitValue, ".", sDec)) Then
                                                trcMsg("Lager: " & dimen.Tolerance.GetHoleFitValue)
                                                numValue = Round(convert(checkValue, toUnit), pref) + Round(convert(CType(Replace(dimen.Tolerance.GetHoleFitValue, ".", sDec), Double) / 1000, toUnit), tolpref)
                                                sUpperTolerance = Round(convert(CType(Replace(dimen.Tolerance.GetHoleFitValue, ".", sDec), Double) / 1000, toUnit), tolpref).ToString
                                                sMaxToleranceText = (CType(numValue, String))
                                            End If
                                            sNominalText = CType(minValue, String) & " - " & CType(numValue, String)
                                            trcMsg("Passung (manuell geändert): " & sLowerTolerance & " " & sUpperTolerance)
                                        Else
                                            ' This path parses the combined fit string. A leading
                                            ' comma means only the second part is present, and it
                                            ' is used as the lower deviation; a trailing comma
                                            ' means only the first, used as the upper. ",-0.02" on
                                            ' 20 mm lowers the minimum to 19.98 and keeps the
                                            ' upper limit; any other form leaves the limits from
                                            ' vTolVals.
                                            trcMsg("Passungen: " & dimen.GetToleranceFitValues)
                                            If Left(Trim(dimen.GetToleranceFitValues), 1) = "," And IsNumeric(Right(Trim(dimen.GetToleranceFitValues), Len(dimen.GetToleranceFitValues) - 1)) Then
                                                minValue = Round(convert(checkValue, toUnit), pref) + Round(convert(CType(Right(Trim(dimen.GetToleranceFitValues), Len(dimen.GetToleranceFitValues) - 1), Double) / 1000, toUnit), tolpref)
                                                sLowerTolerance = Round(convert(CType(Right(Trim(dimen.GetToleranceFitValues), Len(dimen.GetToleranceFitValues) - 1), Double) / 1000, toUnit), tolpref).ToString
                                                sNominalText = CType(minValue, String) & " - " & CType(numValue, String)
                                                sMinToleranceText = (CType(minValue, String))
                                                sMaxToleranceText = (CType(numValue, String))
                                            ElseIf Right(Trim(dimen.GetToleranceFitValues), 1) = "," And IsNumeric(Left(Trim(dimen.GetToleranceFitValues), Len(dimen.GetToleranceFitValues) - 1)) Then
                                                numValue = Round(convert(checkValue, toUnit), pref) + Round(convert(CType(Left(Trim(dimen.GetToleranceFitValues), Len(dimen.GetToleranceFitValues) - 1), Double) / 1000, toUnit), tolpref)
                                                sUpperTolerance = Round(convert(CType(Left(Trim(dimen.GetToleranceFitValues), Len(dimen.GetToleranceFitValues) - 1), Double) / 1000, toUnit), tolpref).ToString
                                                sNominalText = CType(minValue, String) & " - " & CType(numValue, String)
                                                sMinToleranceText = (CType(minValue, String))
                                                sMaxToleranceText = (CType(numValue, String))
                                            End If
                                        End If

                                    ElseIf dimen.GetToleranceType = swTolMAX Then
                                        ' Max and min tolerances show one limit with a word in
                                        ' front instead of a range, for example "max 20.1".
                                        sNominalText = ("max " & CType(numValue, String))
                                    ElseIf dimen.GetToleranceType = swTolMIN Then
                                        sNominalText = ("min " & CType(minValue, String))
                                    End If


                                ElseIf bCalcGenTol Then
                                    ' The table name passed to getGenTolFactor is genTol for
                                    ' lengths and degTol for angles. It becomes rufTol for chamfer
                                    ' or radial types, a suffix starting with x, or a prefix
                                    ' starting with R. A diameter token in the prefix resets it to
                                    ' genTol, so a diameter takes precedence over R.
                                    Dim sGenTol As String ' name of generaltolerance
                                    sGenTol = "genTol"
                                    If toUnit = "mm" Then
                                        sGenTol = "genTol"
                                    ElseIf toUnit = "deg" Then
                                        sGenTol = "degTol"
                                    End If
                                    'check if to put "ruf" in front of the general tolerance (viewing and general value
                                    trcDimType(dimPos)

                                    If Left(Trim(dimPos.GetText(swDimensionTextSuffix)), 1) = "x" Or dimPos.GetType = swChamferDimension Or Left(Trim(dimPos.GetText(swDimensionTextPrefix)), 1) = "R" Or dimPos.GetType = swRadialDimension Then
                                        sGenTol = "rufTol"
                                        trcMsg("rufTol: " & CType(dimPos.GetType = swChamferDimension, String) & " " & CType(dimPos.GetType = swRadialDimension, String) & " " & Left(Trim(dimPos.GetText(swDimensionTextSuffix)), 1))
                                    End If
                                    If InStr(Trim(dimPos.GetText(swDimensionTextPrefix)), "<MOD-DIAM>") > 0 Then
                                        sGenTol = "genTol"
                                    End If
                                    ' For angles, the lookup size is the minimum edge length from
                                    ' getMinEdge rather than the angle itself.
                                    If dimPos.GetType = swAngularDimension Then
                                        'need mininum edge
                                        dblMinEdge = getMinEdge(dimPos)


                                    End If
                                    ' Any standard string not listed below, including the DIN ISO
                                    ' 16901 ones, keeps class 1.
                                    Dim genTolClass As Int16 = 1 'Standard is tolerance class m (=1)
                                    If genTolDin = "DIN ISO 2768-1 f" Then
                                        genTolClass = 0
                                    ElseIf genTolDin = "DIN ISO 2768-1 m" Then
                                        genTolClass = 1
                                    ElseIf genTolDin = "DIN ISO 2768-1 c" Then
                                        genTolClass = 2
                                    ElseIf genTolDin = "DIN ISO 2768-1 v" Then
                                        genTolClass = 3
                                    End If
                                    Dim genTolNear As Double
                                    ' The lookup size is in millimetres. minValue is still in
                                    ' system units in this branch, so 0.02 becomes 20.
                                    If dimPos.GetType = swAngularDimension Then
                                        genTolNear = dblMinEdge * 1000
                                    Else
                                        genTolNear = minValue * 1000
                                    End If

                                    Dim genTolValue As Double
                                    Dim genTolValue_toUnit As Double
                                    ' The factor is used in report units without convert, and a
                                    ' return of -1 is treated below as out of range.
                                    genTolValue = getGenTolFactor(genTolNear, genTolClass, sGenTol, genTolDin, strTool)
                                    If toUnit = "deg" Then
                                        genTolValue_toUnit = genTolValue / 180 * 3.1415926
                                    ElseIf toUnit = "mm" Then
                                        genTolValue_toUnit = genTolValue / 1000
                                    End If

                                    trcMsg("Nennmaß: " & CType(genTolNear, String) & "  " & sGenTol & "(" & CType(genTolNear, String) & "," & genTolClass & "," & strTool & ") -> " & CType(genTolValue, String) & toUnit)
                                    ' With 0 places, a tolerance of 0.2 would round to 0; this
                                    ' forces 2 places instead.
                                    If tolpref = 0 Then tolpref = 2
                                    ' Nominal 0.02 m, factor 0.2 and 2 places give limits 19.8 and
                                    ' 20.2, with tolerances "-0.2" and "0.2".
                                    minValue = Round(convert(minValue, toUnit), pref) - Round(genTolValue, tolpref)
                                    numValue = Round(convert(numValue, toUnit), pref) + Round(genTolValue, tolpref)
                                    sLowerTolerance = (CType(-(Round(genTolValue, tolpref)), String))
                                    sUpperTolerance = Round(genTolValue, tolpref).ToString
                                    sNominalText = CType(minValue, String) & " - " & CType(numValue, String)
                                    sMinToleranceText = (CType(minValue, String))
                                    sMaxToleranceText = (CType(numValue, String))
                                    ' A factor of -1 replaces the range with the range-error text
                                    ' when prefShowRangeError is set, and blanks it otherwise. The
                                    ' tolerance columns keep the values derived from -1.
                                    If genTolValue = -1 And prefShowRangeError Then
                                        sNominalText = My.Resources.Range_Error
                                        sMinToleranceText = ""
                                        sMaxToleranceText = ""
                                    ElseIf genTolValue = -1 Then
                                        sNominalText = ""
                                        sMinToleranceText = ""
                                        sMaxToleranceText = ""
                                    End If
                                    ' For DIN ISO 16901 the strTool field is appended to the
                                    ' range. Angles get a warning that class m is applied.
                                    If Left(genTolDin, 13) = "DIN ISO 16901" Then
                                        sNominalText = sNominalText & " " & strTool
                                        If toUnit = "deg" Then
                                            bWarnings = True
                                            sWarnings = sWarnings & "For DIN ISO 16901 angle tolerances are not defined." & vbNewLine & "DIN ISO 2768-1 m will be used instead:" & vbNewLine & (CType(Flag, String)) & ":  " & dimen.FullName & vbNewLine & vbNewLine

                                        End If

                                    End If
                                    trcMsg("Toleranz: " & sNominalText)
                                End If

                                ' The prefix and suffix swap the text tokens for diameter and
                                ' degree characters. A non-empty prefix gets a trailing space, so
                                ' a diameter of 20 shows as "Ø 20".
                                sDimPrefix = Replace(dimPos.GetText(swDimensionTextPrefix), "<MOD-DIAM>", "Ø")
                                sDimPrefix = Replace(sDimPrefix, "<MOD-DEG>", "º")
                                If sDimPrefix <> "" Then sDimPrefix = sDimPrefix & " "
                                trcMsg("dimPrefix: " & dimPos.GetText(swDimensionTextPrefix) & "; sPrefix: " & sDimPrefix)
                                sDimSuffix = Replace(dimPos.GetText(swDimensionTextSuffix), "<MOD-DIAM>", "Ø")
                                sDimSuffix = Replace(sDimSuffix, "<MOD-DEG>", "º")
                                trcMsg("dimSuffix: " & dimPos.GetText(swDimensionTextSuffix) & "; sSuffix: " & sDimSuffix)
                                ' The value part is rounded from checkValue, so the limits
                                ' computed above do not change it. Angular values get a degree
                                ' character.
                                sDimValue = (Round(convert(checkValue, toUnit), pref)).ToString
                                If dimPos.GetType = swAngularDimension Then sDimValue = sDimValue & "º"
                                trcMsg("sDimValue: " & sDimValue)

                                Dim sign1, sign2 As String

                                ' Bilateral text takes each sign from the raw deviation and pairs
                                ' it with the rounded magnitude. 20 with -0.00005 and 0.0001 gives
                                ' "20 -0.05 +0.1".
                                If dimen.GetToleranceType = swTolBILAT Then
                                    trcMsg("dimen.GetToleranceType = swTolBILAT")
                                    sign1 = "+"
                                    sign2 = "+"
                                    If vTolVals(0) < 0 Then sign1 = "-"
                                    If vTolVals(1) < 0 Then sign2 = "-"

                                    sDimText = (sDimPrefix & sDimValue & " " & sign1 & Math.Abs(Round(convert(vTolVals(0), toUnit), tolpref)).ToString & " " & sign2 & Math.Abs(Round(convert(vTolVals(1), toUnit), tolpref)).ToString & sDimSuffix)


                                ElseIf dimen.GetToleranceType = swTolSYMMETRIC Then

                                    trcMsg("dimen.GetToleranceType = swTolSYMMETRIC")
                                    sDimText = (sDimPrefix & sDimValue & " ±" & Round(convert(vTolVals(1), toUnit), tolpref).ToString & sDimSuffix)

                                ElseIf dimen.GetToleranceType = swTolLIMIT Then
                                    trcMsg("dimen.GetToleranceType = swTolLIMIT")
                                    ' Limit tolerances show the two limit texts, separated by two
                                    ' spaces, in place of the nominal.
                                    sDimText = (sDimPrefix & sMinToleranceText & "  " & sMaxToleranceText & sDimSuffix)

                                ElseIf dimen.GetToleranceType = swTolFIT And Not bInternal Then
                                    trcMsg("dimen.GetToleranceType = swTolFIT")

                                    ' A fit string with one side missing gets 0 on that side:
                                    ' ",0.02" becomes "0,0.02" and "0.02," becomes "0.02,0". Any
                                    ' other string is shown as returned.
                                    If Left(Trim(dimen.GetToleranceFitValues), 1) = "," And IsNumeric(Right(Trim(dimen.GetToleranceFitValues), Len(dimen.GetToleranceFitValues) - 1)) Then
                                        sTol = "0," & Right(Trim(dimen.GetToleranceFitValues), Len(dimen.GetToleranceFitValues) - 1)
                                    ElseIf (Right(Trim(dimen.GetToleranceFitValues), 1) = "," And IsNumeric(Left(Trim(dimen.GetToleranceFitValues), Len(dimen.GetToleranceFitValues) - 1))) Then
                                        sTol = Left(Trim(dimen.GetToleranceFitValues), Len(dimen.GetToleranceFitValues) - 1) & ",0"
                                    Else
                                        sTol = dimen.GetToleranceFitValues
                                    End If

                                    sDimText = (sDimPrefix & sDimValue & " " & sTol & sDimSuffix)

                                ElseIf dimen.GetToleranceType = swTolNONE Then
                                    trcMsg("dimen.GetToleranceType = swTolNONE")
                                    sDimText = sDimPrefix & sDimValue & sDimSuffix

                                ElseIf dimen.GetToleranceType = swTolMAX Then
                                    trcMsg("dimen.GetToleranceType = swTolMAX")
                                    sDimText = sDimPrefix & sDimValue & " max" & sDimSuffix

                                ElseIf dimen.GetToleranceType = swTolMIN Then
                                    trcMsg("dimen.GetToleranceType = swTolMIN")
                                    sDimText = sDimPrefix & sDimValue & " min" & sDimSuffix

                                Else
                                    trcMsg("dimen.GetToleranceType = 'else'")
                                    sDimText = sDimPrefix & sDimValue & sDimSuffix

                                End If

                                trcMsg("dimText: " & sDimText)
                                ' A numeric prefix replaces the whole display text, in line with
                                ' its override of the limits above.
                                If IsNumeric(dimPos.GetText(swDimensionTextPrefix)) Then
                                    sDimText = dimPos.GetText(swDimensionTextPrefix)
                                End If
                                ' Chamfer text is the projected length and the angle in whole
                                ' degrees; 0.002 m at π/4 gives 2 x 45 followed by the Chr(186)
                                ' character.
                                If dimPos.GetType = swChamferDimension Or dimPos.GetType = swDimensionTypeUnknown Then
                                    sDimText = Round(convert(dblMaxChamfer, toUnit), pref) & " x " & CType(Round(convert(dblAngle, "deg"), 0), String) & Chr(186)
                                End If

                                ' Without bCalcTol, only the range text is cleared; the limit and
                                ' tolerance columns are still written.
                                If bCalcTol = False Then
                                    sNominalText = ""
                                End If

                            End If
                        End If
                        ' Column 0 keeps field 1 as stored, including the leading # of text
                        ' markers. The limit, deviation and nominal columns hold culture-formatted
                        ' strings, and any that were not computed stay "0" or empty.
                        reportData(iICounter, 0) = strDataArray(1) 'Flag("Bemaßung")
                        reportData(iICounter, 1) = sFlag 'Flag("Nummer")
                        reportData(iICounter, 2) = sDimText 'Flag("Text")
                        reportData(iICounter, 3) = sNominalText 'Flag("Nennmaß_Gesamt")
                        reportData(iICounter, 4) = sMinToleranceText 'Flag("Min_Nennmaß")
                        reportData(iICounter, 5) = (sMaxToleranceText) 'Flag("Max_Nennmaß")
                        reportData(iICounter, 6) = sLowerTolerance 'Flag("UnTol")
                        reportData(iICounter, 7) = (sUpperTolerance) 'Flag("Ober Tol")
                        reportData(iICounter, 8) = (sNominalValue) 'Flag("Nennmaß")
                        reportData(iICounter, 9) = LetterLeft  'Flag("Sch LI")
                        reportData(iICounter, 10) = LetterTop 'Flag("Sch Ob")
                        reportData(iICounter, 11) = sPos 'Flag("Pos")
                        reportData(iICounter, 12) = sDimName 'Flag("dimName")
                        iICounter = iICounter + 1
                    End If

                End If
            Catch ex As Exception
                ' The log names the loop index i, which differs from the marker number in
                ' descending order.
                errMsg(ex, "modTools", "anReport for n = " & i)
            End Try
        Next i
        ' The array is not trimmed, so entries after the last written row, and all of row 0, are
        ' Nothing.
        Return reportData
    End Function
End Module
