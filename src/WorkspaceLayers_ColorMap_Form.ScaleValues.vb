' Works out the color-map scale range for a transient animation layer, either from the transient
' output file (auto scale) or from the stored settings, and shows it in the max and min text
' boxes. GetScaleValues opens the transient file when needed, always closes it in its Finally
' block, writes both ends back into the animation settings and then calls
' CalculateIntermediateValues. The text-box handlers parse an edited end into the settings,
' recompute the intermediate values and, when transient water hammer output exists and the layer
' is visible, reapply the map and restart animation. The defaults button resets settings and
' controls, then reruns GetScaleValues under the same conditions.
Partial Friend Class WorkspaceLayers_ColorMap_Form
    Inherits System.Windows.Forms.UserControl

    Friend Enum DesignRequirementTypeEnum As Integer
        DesReqsPipes = 0
        DesReqsJcts = 1
        DesReqsPmps = 2
        DesReqsValves = 3
    End Enum


    ''' <summary>
    ''' Fills TXT_MaxValue and TXT_MinValue and the stored ScaleMax and ScaleMin. Setting the text
    ''' boxes also fires their TextChanged handlers whenever the text actually changes.
    ''' </summary>
    Private Sub GetScaleValues()

        ' Identity scale and offset: until SetUnitConversionFactors replaces them, (value *
        ' PAdjustVal) + ZAdjustVal leaves a value unchanged.
        Dim PAdjustVal As Single = 1.0#
        Dim ZAdjustVal As Single = 0.0#

        Dim HasDownstreamPressure As Boolean = False

        Dim FoundMax As Single
        Dim FoundMin As Single
        ' Sentinels, so the first Math.Max or Math.Min always takes a real value. If no pipe is
        ' processed they survive and are shown as "0.0" further down.
        Dim AllMax As Single = -1.0E+30F
        Dim AllMin As Single = 1.0E+30F
        'initialize the first one to min possible value
        'and the second one to the max
        Dim PipeNums(PipeObj.Count - 2) As Integer
        Dim HiLowVals() As Single

        'Open the transient file.
        If TransOutFile.FileIsOpen = False Then
            ' When the transient file is already open it is used as is, but the Finally block
            ' closes it either way.
            SolveMod.CloseMSOutputFiles()
            TransOutFile.OpenFile(False, -1, False, False)
        End If

        Try

            ' PipeObj item 0 is skipped, so PipeNums is zero-based. For example, Count = 4 gives
            ' PipeNums(0..2) holding the numbers of PipeObj(1..3).
            For PCnt = 1 To PipeObj.Count - 1
                PipeNums(PCnt - 1) = PipeObj(PCnt).Number
            Next PCnt

            If CHK_AutoScale.Checked = True Then

                ' Any data type not listed here leaves FoundMax and FoundMin at their default of
                ' 0.
                Select Case LocalColorMapInfo.AnimSettings.DataType
                    Case Graphics.AnimDataTypeEnum.AbsValue
                        ' Element 1 of the max query and element 0 of the min query are used, so
                        ' the range runs from the highest maximum to the lowest minimum.
                        HiLowVals = TransOutFile.GetHiLowWHValueOverall(LocalColorMapInfo.AnimSettings.AnimParameter, PipeNums, MaxMinEnum.MaxFlag, LocalColorMapInfo.AnimSettings.AnimParamUnits, False)
                        FoundMax = HiLowVals(1)
                        HiLowVals = TransOutFile.GetHiLowWHValueOverall(LocalColorMapInfo.AnimSettings.AnimParameter, PipeNums, MaxMinEnum.MinFlag, LocalColorMapInfo.AnimSettings.AnimParamUnits, False)
                        FoundMin = HiLowVals(0)

                    Case Graphics.AnimDataTypeEnum.RelChange
                        FORMVisual.SetUnitConversionFactors(LocalColorMapInfo.AnimSettings.AnimParameter, LocalColorMapInfo.AnimSettings.AnimParamUnits, PAdjustVal, ZAdjustVal)

                        HasDownstreamPressure = False


                        ' Only non-absolute pressure units need the per-section ambient pressure.
                        ' Every other unit goes through the linear PAdjustVal and ZAdjustVal
                        ' conversion.
                        If IsUnitsInFamily(UnitSystemFamilyEnum.PressureFamily, LocalColorMapInfo.AnimSettings.AnimParamUnits) = True Then
                            If IsPressAbsolute(LocalColorMapInfo.AnimSettings.AnimParamUnits) = False Then
                                HasDownstreamPressure = True
                            End If
                        End If


                        For Each PNum In PipeNums


                            Dim PipeIndex As Integer = PipeIndexFromTag(PNum)

                            ' Pp is used only to store the pipe's index in the transient file,
                            ' which the ambient-pressure lookup below relies on.
                            Dim Pp = PipeObj(PipeIndex)
                            'find pipe index in transient file
                            Pp.VRAnimateFilePipeIndex = TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, PNum, 0)

                            Dim SolvedQSecElevs As Integer
                            Dim SolvedPVals() As Single

                            ' This fills SolvedQSecElevs (the section count) and SolvedPVals. On
                            ' failure the exception skips the remaining pipes and the text-box
                            ' updates, and it is reported by the Catch block.
                            If TransOutFile.GetPipeWHValuesForEntirePipe(LocalColorMapInfo.AnimSettings.AnimParameter, PNum, 0, SolvedQSecElevs, SolvedPVals, -1) = False Then
                                Throw New Exception("GetPipeWHValuesForEntirePipe Failed")
                            End If

                            ' New Double(n) {} allocates n + 1 elements, while the loops below use
                            ' only indexes 0 to n - 1.
                            PipeObj(PipeIndex).VRAnimateSSVal = New Double(SolvedQSecElevs) {}

                            If HasDownstreamPressure = True Then
                                PipeObj(PipeIndex).VRAnimatePAmb = New Single(SolvedQSecElevs) {}
                            End If

                            ' Stores each section's initial value in the display units. The
                            ' extremes below subtract it, so the pipe's relative change starts at
                            ' zero.
                            For QSEcCnt = 0 To SolvedQSecElevs - 1
                                If HasDownstreamPressure = True Then
                                    PipeObj(PipeIndex).VRAnimatePAmb(QSEcCnt) = TransOutFile.GetPAmbientTransValue(TransOutFile.GetPipeZSecElev(PipeObj(PipeIndex).VRAnimateFilePipeIndex, QSEcCnt))

                                    'This is the initial animation value adjusted for the downstream pressure.
                                    PipeObj(PipeIndex).VRAnimateSSVal(QSEcCnt) = ConvertPressure(SolvedPVals(QSEcCnt), UnitFamily(UnitSystemFamilyEnum.PressureFamily).BaseUnit, LocalColorMapInfo.AnimSettings.AnimParamUnits, PipeObj(PipeIndex).VRAnimatePAmb(QSEcCnt))
                                Else
                                    'This is the initial animation value.
                                    PipeObj(PipeIndex).VRAnimateSSVal(QSEcCnt) = (SolvedPVals(QSEcCnt) * PAdjustVal) + ZAdjustVal
                                End If
                            Next QSEcCnt

                            ' The loop variable indexes sections 0 to SolvedQSecElevs - 1, the
                            ' same as the section arrays. For example, an initial value of 50 and
                            ' a maximum of 80 give +30, and AllMax keeps the largest rise over all
                            ' pipes.
                            For tTime As Long = 0 To SolvedQSecElevs - 1
                                If HasDownstreamPressure = True Then
                                    ' The value is requested with "None" units and converted here
                                    ' exactly like the initial value, so both sides of the
                                    ' subtraction share one unit.
                                    FoundMax = TransOutFile.GetMaxMinTransWHSummaryValue(LocalColorMapInfo.AnimSettings.AnimParameter, PNum, tTime, MaxMinEnum.MaxFlag, "None", False)
                                    FoundMax = ConvertPressure(FoundMax, UnitFamily(UnitSystemFamilyEnum.PressureFamily).BaseUnit, LocalColorMapInfo.AnimSettings.AnimParamUnits, PipeObj(PipeIndex).VRAnimatePAmb(tTime))
                                Else
                                    FoundMax = TransOutFile.GetMaxMinTransWHSummaryValue(LocalColorMapInfo.AnimSettings.AnimParameter, PNum, tTime, MaxMinEnum.MaxFlag, "None", False)
                                    FoundMax = (FoundMax * PAdjustVal) + ZAdjustVal
                                End If

                                FoundMax = CSng(FoundMax - (PipeObj(PipeIndex).VRAnimateSSVal(tTime)))
                                AllMax = Math.Max(AllMax, FoundMax)
                            Next tTime

                            ' Same pass for minima. For example, an initial value of 50 and a
                            ' minimum of 35 give -15, and AllMin keeps the most negative change.
                            For tTime As Long = 0 To SolvedQSecElevs - 1
                                If HasDownstreamPressure = True Then
                                    FoundMin = TransOutFile.GetMaxMinTransWHSummaryValue(LocalColorMapInfo.AnimSettings.AnimParameter, PNum, tTime, MaxMinEnum.MinFlag, "None", False)
                                    FoundMin = ConvertPressure(FoundMin, UnitFamily(UnitSystemFamilyEnum.PressureFamily).BaseUnit, LocalColorMapInfo.AnimSettings.AnimParamUnits, PipeObj(PipeIndex).VRAnimatePAmb(tTime))
                                Else
                                    FoundMin = TransOutFile.GetMaxMinTransWHSummaryValue(LocalColorMapInfo.AnimSettings.AnimParameter, PNum, tTime, MaxMinEnum.MinFlag, "None", False)
                                    FoundMin = (FoundMin * PAdjustVal) + ZAdjustVal
                                End If

                                FoundMin = CSng(FoundMin - (PipeObj(PipeIndex).VRAnimateSSVal(tTime)))
                                AllMin = Math.Min(AllMin, FoundMin)
                            Next tTime
                        Next

                        ' With no pipes, these are still the sentinels, which the checks below
                        ' turn into "0.0".
                        FoundMax = AllMax
                        FoundMin = AllMin


                    Case Graphics.AnimDataTypeEnum.MaxValues
                        ' Range of the per-location maxima: element 0 is the lowest maximum and
                        ' element 1 the highest.
                        Dim MaxVals() As Single = TransOutFile.GetHiLowWHValueOverall(LocalColorMapInfo.AnimSettings.AnimParameter, PipeNums, MaxMinEnum.MaxFlag, LocalColorMapInfo.AnimSettings.AnimParamUnits, False)
                        FoundMax = MaxVals(1)
                        FoundMin = MaxVals(0)

                    Case Graphics.AnimDataTypeEnum.MinValues
                        Dim MinVals() As Single = TransOutFile.GetHiLowWHValueOverall(LocalColorMapInfo.AnimSettings.AnimParameter, PipeNums, MaxMinEnum.MinFlag, LocalColorMapInfo.AnimSettings.AnimParamUnits, False)
                        FoundMax = MinVals(1)
                        FoundMin = MinVals(0)


                End Select


                'Procedures for Extracting Maximum or Minimum Range Values
                If FoundMax - FoundMin > 0.0001F Then
                    ' Near-zero ends are snapped to 0 only when the range is wider than 0.0001.
                    ' For example, a min of 0.000004 with a max of 12 becomes 0. A narrower range
                    ' keeps tiny values so both ends do not collapse to the same number.
                    If Math.Abs(FoundMin) < 0.00001F Then
                        FoundMin = 0.0#
                    End If
                    If Math.Abs(FoundMax) < 0.00001F Then
                        FoundMax = 0.0#
                    End If
                End If


                If FoundMax = -1.0E+30F Then
                    TXT_MaxValue.Text = "0.0"
                Else
                    TXT_MaxValue.Text = FormattedNumber(FoundMax, FoundMax, FoundMin, GlobalLayerSettings.NumDigits)
                End If
                If FoundMin = 1.0E+30F Then
                    TXT_MinValue.Text = "0.0"
                Else
                    TXT_MinValue.Text = FormattedNumber(FoundMin, FoundMax, FoundMin, GlobalLayerSettings.NumDigits)
                End If

            Else  'Not CHK_AutoScale.Checked = True Then

                ' Manual scale shows the stored ends. The handlers fired by these assignments
                ' write them straight back into the settings.
                TXT_MaxValue.Text = LocalColorMapInfo.AnimSettings.ScaleMax
                TXT_MinValue.Text = LocalColorMapInfo.AnimSettings.ScaleMin

            End If

            ' The text is read back so the stored ends match what is displayed. Thousands
            ' separators are stripped first, because Val stops at the first character it cannot
            ' parse.
            LocalColorMapInfo.AnimSettings.ScaleMax = Val(StripThousandSep(TXT_MaxValue.Text))
            LocalColorMapInfo.AnimSettings.ScaleMin = Val(StripThousandSep(TXT_MinValue.Text))

            Graphics.VisualOutput.AnimateAutoScale = CHK_AutoScale.Checked

            ' Runs only after both ends have been stored.
            Call InvertScale()

        Catch ex As Exception
            ' Errors are shown, not rethrown. CalculateIntermediateValues still runs after the Try
            ' block.
            ShowMessage(ex, Nothing, "")
        Finally

            'Close the transient file.
            TransOutFile.CloseFile(False)
        End Try

        Call CalculateIntermediateValues()

    End Sub


    ''' <summary>
    ''' The IsNumeric guard means partial entries such as "-" or an empty box leave ScaleMax
    ''' unchanged.
    ''' </summary>
    Private Sub TXT_MaxValue_TextChanged(sender As Object, e As EventArgs) Handles TXT_MaxValue.TextChanged

        If IsNumeric(TXT_MaxValue.Text) Then

            LocalColorMapInfo.AnimSettings.ScaleMax = Val(StripThousandSep(TXT_MaxValue.Text))

            Call CalculateIntermediateValues()

            ' And evaluates both sides. The map is reapplied only with transient water hammer
            ' output and a visible layer, and animation is restarted only for an animation layer.
            If ComponentData.OutputData.IsThereOutput And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                If IsLayerVisible = True Then
                    LocalColorMapInfo.ApplyMapOrAnimationToWorkspace(False)
                    If LocalColorMapInfo.IsAnimLayer = True Then
                        FORMWorkspace.SetWorkspaceAnimation(True)
                    End If
                End If

            End If

        End If


    End Sub

    ''' <summary>
    ''' Mirrors the max handler for the lower end of the scale.
    ''' </summary>
    Private Sub TXT_MinValue_TextChanged(sender As Object, e As EventArgs) Handles TXT_MinValue.TextChanged

        If IsNumeric(TXT_MinValue.Text) Then

            LocalColorMapInfo.AnimSettings.ScaleMin = Val(StripThousandSep(TXT_MinValue.Text))

            Call CalculateIntermediateValues()

            If ComponentData.OutputData.IsThereOutput And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                If IsLayerVisible = True Then
                    LocalColorMapInfo.ApplyMapOrAnimationToWorkspace(False)
                    If LocalColorMapInfo.IsAnimLayer = True Then
                        FORMWorkspace.SetWorkspaceAnimation(True)
                    End If
                End If
            End If

        End If

    End Sub

    Private Sub BTN_Defaults_Click(sender As Object, e As EventArgs) Handles BTN_Defaults.Click

        'Set the default values for animation.
        'Create new object for Animation Color Map Information.
        LocalColorMapInfo.AnimSettings = New Graphics.AnimationSettings

        ' Controls are reset after the fresh AnimationSettings object exists, so the parameter
        ' selection below reads its default AnimParameter.
        OPT_DataType_Absolute.Checked = True
        CHK_UseGradient.Checked = False
        CHK_ShowBorders.Checked = True
        CHK_ShowBorders.Enabled = True
        CHK_ShowLines.Checked = False
        TB_PipeThickness.Value = 10
        TB_JCTSize.Value = 10
        LBL_PipeSizeValue.Text = ToSTR(TB_PipeThickness.Value)
        ' The junction label shows the slider value times ten as a percentage, so 10 shows "100%".
        LBL_JctSizeValue.Text = ToSTR(TB_JCTSize.Value * 10) & "%"
        CMB_AnimParameter.AFTListSetSelectedItem(LocalColorMapInfo.AnimSettings.AnimParameter, True)
        ' Reloads the unit list for the newly selected parameter's unit type, so the offered units
        ' match that parameter.
        LoadUnitsInCombo(CMB_ParameterUnits, ComponentData.PipeTransOutputParams(CMB_AnimParameter.AFTListSelectedValue).UnitType)
        CHK_AutoScale.Checked = True
        chk_UseInvertedScale.Checked = False


        ' The range is recomputed from the file only when transient water hammer output exists.
        ' Otherwise the text boxes keep their current values.
        If ComponentData.OutputData.IsThereOutput And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            Call GetScaleValues()
            If IsLayerVisible = True Then
                LocalColorMapInfo.ApplyMapOrAnimationToWorkspace(False)
                If LocalColorMapInfo.IsAnimLayer = True Then
                    FORMWorkspace.SetWorkspaceAnimation(True)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Empty Scroll handler: dragging the junction-size slider does nothing through this method.
    ''' </summary>
    Private Sub TB_JCTSize_ValueChanged(sender As Object, e As ScrollEventArgs) Handles TB_JCTSize.Scroll

    End Sub

    ''' <summary>
    ''' Empty Scroll handler: dragging the pipe-thickness slider does nothing through this method.
    ''' </summary>
    Private Sub TB_PipeThickness_ValueChanged(sender As Object, e As ScrollEventArgs) Handles TB_PipeThickness.Scroll

    End Sub

End Class
