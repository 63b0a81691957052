' Holds the animation half of a workspace layer's color-map settings control, keeping the
' on-screen options and LocalColorMapInfo.AnimSettings in step. The layer-type radio handler
' switches panels between color-map and animation mode and, outside loading, fills the controls
' through LoadAnimParameters and SetupAnimSettings. Each option handler writes its choice into
' AnimSettings, then, when transient output exists and the layer is visible, recomputes scales
' through GetScaleValues where the range can change and reapplies the layer with
' ApplyMapOrAnimationToWorkspace. LoadFlag marks loading, during which several handlers skip
' writing state back. CalculateIntermediateValues and InvertScale derive the legend labels and the
' max/min order from ScaleMax and ScaleMin.
Partial Friend Class WorkspaceLayers_ColorMap_Form
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Handles both layer-type radio buttons, so it runs once for the button turning on and once
    ''' for the one turning off; each run reads OPT_Animation alone to decide the mode.
    ''' </summary>
    Private Sub OPTS_LayerType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Animation.CheckedChanged, OPT_ColorMap.CheckedChanged

        If OPT_Animation.Checked = True Then
            ' AnimSettings is created on first entry to animation mode, because every animation
            ' handler and LoadAnimParameters dereference it without a Nothing check.
            If LocalColorMapInfo.AnimSettings Is Nothing Then LocalColorMapInfo.AnimSettings = New Graphics.AnimationSettings
            GroupBox2.Text = "Animation Settings"
            PNL_ColorMapSettings.Visible = False
            PNL_ColorMapGrid.Visible = False
            PNL_AnimSettings.Visible = True
            PNL_AnimSettings.Location = New Point(12, 65)
            PNL_AnimScale.Location = New Point(450, 45)
            ' The show-value option is cleared whenever animation mode is chosen.
            CHK_ShowValueOnWorkspace.CheckState = CheckState.Unchecked
            ' The warning icon shows whenever either requirement fails, and the analysis-type
            ' message is checked first, so a non-transient model with no output gets the
            ' analysis-type tooltip.
            If Not OutputData.IsThereOutput OrElse FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeTransientWH Then
                If FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeTransientWH Then
                    ToolTip2.SetToolTip(PIC_AnimOutputWarning, "The Animation can only be applied in a Transient Analysis Mode.")
                ElseIf Not OutputData.IsThereOutput Then
                    ToolTip2.SetToolTip(PIC_AnimOutputWarning, "Output is required for an Animation to be shown.")
                End If
                PIC_AnimOutputWarning.Visible = True
                PNL_AnimScale.Visible = False
            Else
                PIC_AnimOutputWarning.Visible = False
                PNL_AnimScale.Visible = True
            End If
            ' While LoadFlag is set, IsAnimLayer is not written and the combos are not refilled,
            ' so loading stored settings does not overwrite them.
            If LoadFlag = False Then
                LocalColorMapInfo.IsAnimLayer = True
                LoadAnimParameters()
                SetupAnimSettings()
                If OutputData.IsThereOutput AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                    ' Scale values are only fetched when transient output exists, the same
                    ' condition that hides or shows the scale panel above.
                    GetScaleValues()
                End If
            End If
        Else
            GroupBox2.Text = "Color Map Settings"
            PNL_ColorMapSettings.Visible = True
            PNL_ColorMapGrid.Visible = True
            PNL_AnimSettings.Visible = False
            PNL_AnimScale.Visible = False
            PIC_AnimOutputWarning.Visible = False
            If LoadFlag = False Then
                ' Leaving animation mode keeps AnimSettings; only the IsAnimLayer flag is cleared,
                ' so switching back restores the earlier choices.
                LocalColorMapInfo.IsAnimLayer = False
            End If
        End If

        ' Workspace drawing and legends are refreshed only for a visible layer in a transient
        ' analysis; otherwise the mode change is stored without redrawing.
        If IsLayerVisible = True And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            LocalColorMapInfo.ApplyMapOrAnimationToWorkspace(False)
            If LocalColorMapInfo.IsAnimLayer = True Then FORMWorkspace.SetWorkspaceAnimation(False)
            LoadAnimationLegends(LayerID)
            LoadColorMapLegend(LayerID)
            FORMMDI.WorkspaceLayers.UpdateColorMapWarningIcon()
            FORMMDI.WorkspaceLayers.AnimLayerVisibleCheck()
        End If

    End Sub

    ''' <summary>
    ''' Fills the parameter combo from PipeTransOutputParams and then selects the stored parameter
    ''' and units, setting which data-type options may be used.
    ''' </summary>
    Private Sub LoadAnimParameters()

        CMB_AnimParameter.BindStart()

        ' Indexes 1 through 53 are scanned, and each added item's value is its index, which the
        ' selection handler casts back to transFilePipeEnum.
        For i As Integer = 1 To 53
            Dim Param As OutputParameter = PipeTransOutputParams(i)
            ' SpecialOptions 0 is always listed; values 1, 2, 7 and 8 depend on the cavitation
            ' model or settling slurry mode; any other value leaves the parameter out of the list.
            If (Param.SpecialOptions = 0) _
            OrElse (Param.SpecialOptions = 1 AndAlso TransientControl.CavitationModel > 0) _
            OrElse (Param.SpecialOptions = 2 AndAlso TransientControl.CavitationModel = False) _
            OrElse (Param.SpecialOptions = 7 AndAlso IsSettlingSlurryMode()) _
            OrElse (Param.SpecialOptions = 8 AndAlso TransientControl.CavitationModel > 0) Then
                CMB_AnimParameter.AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_TRANS_INFO, Param.OutputCtrlName, "", "", "", "", "", ""), i)
            End If
        Next i

        CMB_AnimParameter.BindEnd()
        ' The stored AnimParameter is selected after BindEnd, so the list must already hold it for
        ' the selection to match.
        CMB_AnimParameter.AFTListSetSelectedItem(LocalColorMapInfo.AnimSettings.AnimParameter, True)

        If PipeTransOutputParams(LocalColorMapInfo.AnimSettings.AnimParameter).UsesUnits = True Then
            CMB_ParameterUnits.Enabled = True
            ' The units combo is filled from the parameter's UnitType before the stored units are
            ' selected in it.
            LoadUnitsInCombo(CMB_ParameterUnits, PipeTransOutputParams(LocalColorMapInfo.AnimSettings.AnimParameter).UnitType)
            CMB_ParameterUnits.AFTListSetSelectedItem(LocalColorMapInfo.AnimSettings.AnimParamUnits, True)
        Else
            CMB_ParameterUnits.Enabled = False
        End If

        ' Elevation may only be shown as absolute values, so the other three data-type options are
        ' disabled and absolute is forced on.
        If LocalColorMapInfo.AnimSettings.AnimParameter = transFilePipeEnum.transFilePipeElevation Then
            OPT_DataType_Absolute.Checked = True
            OPT_DataType_Maximum.Enabled = False
            OPT_DataType_Minimum.Enabled = False
            OPT_DataType_Relative.Enabled = False
        Else
            OPT_DataType_Maximum.Enabled = True
            OPT_DataType_Minimum.Enabled = True
            OPT_DataType_Relative.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs only on a user-committed selection, storing the new parameter, its display text and
    ''' units before redrawing.
    ''' </summary>
    Private Sub CMB_AnimParameter_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_AnimParameter.SelectionChangeCommitted
        Dim LocalParameter As transFilePipeEnum = CType(CMB_AnimParameter.AFTListSelectedValue, transFilePipeEnum)
        LocalColorMapInfo.AnimSettings.AnimParameter = LocalParameter
        LocalColorMapInfo.AnimSettings.AnimParamString = CMB_AnimParameter.AFTListSelectedNameText

        If PipeTransOutputParams(LocalParameter).UsesUnits = True Then
            CMB_ParameterUnits.Enabled = True
            LoadUnitsInCombo(CMB_ParameterUnits, PipeTransOutputParams(CMB_AnimParameter.AFTListSelectedValue).UnitType)
            ' With units, the stored units become whatever LoadUnitsInCombo leaves selected, since
            ' no earlier choice is carried over to the new parameter.
            LocalColorMapInfo.AnimSettings.AnimParamUnits = CMB_ParameterUnits.AFTListSelectedNameText
        Else
            CMB_ParameterUnits.AFTList.Clear()
            CMB_ParameterUnits.Enabled = False
            ' A parameter without units stores the text "None" and empties the units combo.
            LocalColorMapInfo.AnimSettings.AnimParamUnits = "None"
        End If

        If LocalColorMapInfo.AnimSettings.AnimParameter = transFilePipeEnum.transFilePipeElevation Then
            OPT_DataType_Absolute.Checked = True
            OPT_DataType_Maximum.Enabled = False
            OPT_DataType_Minimum.Enabled = False
            OPT_DataType_Relative.Enabled = False
        Else
            OPT_DataType_Maximum.Enabled = True
            OPT_DataType_Minimum.Enabled = True
            OPT_DataType_Relative.Enabled = True
        End If

        ' Scales are recomputed before ApplyMapOrAnimationToWorkspace so the redraw uses the range
        ' of the new parameter.
        If OutputData.IsThereOutput AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH AndAlso IsLayerVisible = True Then
            GetScaleValues()
            LocalColorMapInfo.ApplyMapOrAnimationToWorkspace(False)
            If LocalColorMapInfo.IsAnimLayer = True Then FORMWorkspace.SetWorkspaceAnimation(True)
        End If
    End Sub

    ''' <summary>
    ''' CurrentUnits is read before AnimParamUnits is overwritten, so the conversion below goes from
    ''' the old units to the newly chosen ones.
    ''' </summary>
    Private Sub CMB_ParameterUnits_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_ParameterUnits.SelectionChangeCommitted
        Dim CurrentUnits As String = LocalColorMapInfo.AnimSettings.AnimParamUnits
        Dim NewUnits As String = CMB_ParameterUnits.AFTListSelectedNameText

        ' For relative change the max and min text boxes are left untouched; for the other data
        ' types they show ScaleMax and ScaleMin converted between CurrentUnits and NewUnits.
        If LocalColorMapInfo.AnimSettings.DataType <> AnimDataTypeEnum.RelChange Then
            ' Only the text boxes change here; AnimSettings.ScaleMax and ScaleMin keep their
            ' earlier values.
            TXT_MaxValue.Text = ConvertValue(TransObjTypeEnum.TransObjTypePipe, LocalColorMapInfo.AnimSettings.ScaleMax, NewUnits, CurrentUnits, -1).ToString()
            TXT_MinValue.Text = ConvertValue(TransObjTypeEnum.TransObjTypePipe, LocalColorMapInfo.AnimSettings.ScaleMin, NewUnits, CurrentUnits, -1).ToString()
        End If
        LocalColorMapInfo.AnimSettings.AnimParamUnits = NewUnits

        If OutputData.IsThereOutput And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            ' Scale values are refreshed whenever transient output exists, even for a hidden
            ' layer, while the workspace is redrawn only when visible.
            GetScaleValues()
            If IsLayerVisible = True Then
                LocalColorMapInfo.ApplyMapOrAnimationToWorkspace(False)
                If LocalColorMapInfo.IsAnimLayer = True Then FORMWorkspace.SetWorkspaceAnimation(True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves stored AnimSettings onto the controls; the checkboxes are only ever set to checked
    ''' here, so an option stored as False relies on the control already being unchecked.
    ''' </summary>
    Private Sub SetupAnimSettings()
        Select Case LocalColorMapInfo.AnimSettings.DataType
            ' Checking a data-type option fires OPT_DataType_CheckedChanged, which writes the same
            ' DataType back and may fetch scales and redraw.
            Case AnimDataTypeEnum.AbsValue : OPT_DataType_Absolute.Checked = True
            Case AnimDataTypeEnum.RelChange : OPT_DataType_Relative.Checked = True
            Case AnimDataTypeEnum.MaxValues : OPT_DataType_Maximum.Checked = True
            Case AnimDataTypeEnum.MinValues : OPT_DataType_Minimum.Checked = True
        End Select

        If LocalColorMapInfo.AnimSettings.UseGradient Then
            CHK_UseGradient.Checked = True
            ' A gradient cannot be shown with borders, so the borders option is disabled whenever
            ' the stored gradient flag is on.
            CHK_ShowBorders.Enabled = False
        End If
        If LocalColorMapInfo.AnimSettings.ShowLines Then CHK_ShowLines.Checked = True
        If LocalColorMapInfo.AnimSettings.ShowBorders Then CHK_ShowBorders.Checked = True

        ' TrackBar.Scroll is raised by user movement, not by setting Value, so these assignments
        ' do not run the trackbar handlers below.
        TB_PipeThickness.Value = LocalColorMapInfo.AnimSettings.PipeThickness
        TB_JCTSize.Value = LocalColorMapInfo.AnimSettings.JunctionSize
        LBL_PipeSizeValue.Text = ToSTR(LocalColorMapInfo.AnimSettings.PipeThickness)
        ' Junction size is shown as a percentage of ten steps: a stored size of 5 displays as
        ' "50%".
        LBL_JctSizeValue.Text = ToSTR(LocalColorMapInfo.AnimSettings.JunctionSize * 10) & "%"

        If LocalColorMapInfo.AnimSettings.AutoScale Then CHK_AutoScale.Checked = True
        If LocalColorMapInfo.AnimSettings.InvertScale Then chk_UseInvertedScale.Checked = True

        ' The cannot-animate label and its info icon appear only with transient output and at
        ' least one pipe in PipesUnableToAnimate.
        If OutputData.IsThereOutput AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH AndAlso PipesUnableToAnimate.Count > 0 Then
            LBL_PipesCannotAnimate.Visible = True
            PIC_PipesCannotAnimateInfo.Visible = True
            ToolTipController1.SetSuperTip(PIC_PipesCannotAnimateInfo, FORMMDI.WorkspaceLayers.GetPipesCannotAnimateToolTip)
        Else
            LBL_PipesCannotAnimate.Visible = False
            PIC_PipesCannotAnimateInfo.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shares one handler across all four data-type options and maps whichever one is checked onto
    ''' AnimSettings.DataType.
    ''' </summary>
    Private Sub OPT_DataType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_DataType_Minimum.CheckedChanged, _
    OPT_DataType_Maximum.CheckedChanged, _
    OPT_DataType_Relative.CheckedChanged, _
    OPT_DataType_Absolute.CheckedChanged
        ' only one call will really change things because the others will get reset when they get
        ' turned off
        If OPT_DataType_Absolute.Checked Then
            LocalColorMapInfo.AnimSettings.DataType = AnimDataTypeEnum.AbsValue
        ElseIf OPT_DataType_Relative.Checked Then
            LocalColorMapInfo.AnimSettings.DataType = AnimDataTypeEnum.RelChange
        ElseIf OPT_DataType_Maximum.Checked Then
            LocalColorMapInfo.AnimSettings.DataType = AnimDataTypeEnum.MaxValues
        Else
            ' The Else branch takes any state where none of the first three is checked, so minimum
            ' values is the fallback.
            LocalColorMapInfo.AnimSettings.DataType = AnimDataTypeEnum.MinValues
        End If
        ' A new data type changes the range, so scales are refetched before a visible layer is
        ' redrawn.
        If OutputData.IsThereOutput And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            GetScaleValues()
            If IsLayerVisible = True Then
                LocalColorMapInfo.ApplyMapOrAnimationToWorkspace(False)
                If LocalColorMapInfo.IsAnimLayer = True Then FORMWorkspace.SetWorkspaceAnimation(True)
            End If
        End If
    End Sub

    Private Sub CHK_UseGradient_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_UseGradient.CheckedChanged
        If CHK_UseGradient.Checked Then
            LocalColorMapInfo.AnimSettings.UseGradient = True
            ' Unchecking the borders box here also runs CHK_ShowBorders_CheckedChanged, which
            ' stores ShowBorders as False and may redraw as well.
            CHK_ShowBorders.Checked = False
            CHK_ShowBorders.Enabled = False
            LocalColorMapInfo.AnimSettings.ShowBorders = False
        Else
            LocalColorMapInfo.AnimSettings.UseGradient = False
            CHK_ShowBorders.Enabled = True
        End If

        If OutputData.IsThereOutput And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            If IsLayerVisible = True Then
                LocalColorMapInfo.ApplyMapOrAnimationToWorkspace(False)
                If LocalColorMapInfo.IsAnimLayer = True Then FORMWorkspace.SetWorkspaceAnimation(True)
            End If
        End If
    End Sub

    Private Sub CHK_ShowBorders_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_ShowBorders.CheckedChanged
        If CHK_ShowBorders.Checked Then
            LocalColorMapInfo.AnimSettings.ShowBorders = True
            ' Pipe coloring points are generated when borders are turned on, before the redraw
            ' below uses them.
            GeneratePointsForPipeColoring()
        Else
            LocalColorMapInfo.AnimSettings.ShowBorders = False
        End If
        If OutputData.IsThereOutput And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            If IsLayerVisible = True Then
                LocalColorMapInfo.ApplyMapOrAnimationToWorkspace(False)
                If LocalColorMapInfo.IsAnimLayer = True Then FORMWorkspace.SetWorkspaceAnimation(True)
            End If
        End If
    End Sub

    Private Sub CHK_ShowLines_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_ShowLines.CheckedChanged
        If CHK_ShowLines.Checked Then
            LocalColorMapInfo.AnimSettings.ShowLines = True
        Else
            LocalColorMapInfo.AnimSettings.ShowLines = False
        End If
        If OutputData.IsThereOutput And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            If IsLayerVisible = True Then
                LocalColorMapInfo.ApplyMapOrAnimationToWorkspace(False)
                If LocalColorMapInfo.IsAnimLayer = True Then FORMWorkspace.SetWorkspaceAnimation(True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Bound to Scroll, so only user slider movement reaches this handler; LoadFlag guards against
    ''' writing during loading.
    ''' </summary>
    Private Sub TB_PipeThickness_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB_PipeThickness.Scroll
        If LoadFlag = False Then
            LBL_PipeSizeValue.Text = ToSTR(TB_PipeThickness.Value)
            LocalColorMapInfo.AnimSettings.PipeThickness = TB_PipeThickness.Value

            If OutputData.IsThereOutput And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                If IsLayerVisible = True Then
                    LocalColorMapInfo.ApplyMapOrAnimationToWorkspace(False)
                    If LocalColorMapInfo.IsAnimLayer = True Then FORMWorkspace.SetWorkspaceAnimation(True)
                End If
            End If
        End If
    End Sub

    Private Sub TB_JCTSize_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB_JCTSize.Scroll
        If LoadFlag = False Then
            ' The label shows the slider value times ten as a percentage, while the raw slider
            ' value is stored in JunctionSize.
            LBL_JctSizeValue.Text = ToSTR(TB_JCTSize.Value * 10) & "%"
            LocalColorMapInfo.AnimSettings.JunctionSize = TB_JCTSize.Value

            If OutputData.IsThereOutput And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                If IsLayerVisible = True Then
                    LocalColorMapInfo.ApplyMapOrAnimationToWorkspace(False)
                    If LocalColorMapInfo.IsAnimLayer = True Then FORMWorkspace.SetWorkspaceAnimation(True)
                End If
            End If
        End If
    End Sub

    Private Sub CHK_AutoScale_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_AutoScale.CheckedChanged
        ' Without transient output the whole handler is skipped, so toggling auto-scale then
        ' stores nothing and leaves the text boxes' enabled state unchanged.
        If OutputData.IsThereOutput AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            If CHK_AutoScale.Checked Then
                LocalColorMapInfo.AnimSettings.AutoScale = True
                ' Auto scaling fills the range itself, so the manual max and min boxes are
                ' disabled before GetScaleValues runs.
                TXT_MaxValue.Enabled = False
                TXT_MinValue.Enabled = False
                GetScaleValues()
                If IsLayerVisible = True Then
                    LocalColorMapInfo.ApplyMapOrAnimationToWorkspace(False)
                    ' This handler passes False to SetWorkspaceAnimation, while the other option
                    ' handlers here pass True.
                    If LocalColorMapInfo.IsAnimLayer = True Then FORMWorkspace.SetWorkspaceAnimation(False)
                End If
            Else
                ' Turning auto-scale off only re-enables manual entry; the scale range is not
                ' recomputed or redrawn.
                LocalColorMapInfo.AnimSettings.AutoScale = False
                TXT_MaxValue.Enabled = True
                TXT_MinValue.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Like auto-scale, the inverted-scale flag is stored only when transient output exists.
    ''' </summary>
    Private Sub chk_UseInvertedScale_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_UseInvertedScale.CheckedChanged
        If OutputData.IsThereOutput AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            If chk_UseInvertedScale.Checked Then
                LocalColorMapInfo.AnimSettings.InvertScale = True
            Else
                LocalColorMapInfo.AnimSettings.InvertScale = False
            End If

            If OutputData.IsThereOutput And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                ' GetScaleValues runs after InvertScale is updated so the fetched range can follow
                ' the new direction.
                GetScaleValues()
                If IsLayerVisible = True Then
                    LocalColorMapInfo.ApplyMapOrAnimationToWorkspace(False)
                    If LocalColorMapInfo.IsAnimLayer = True Then FORMWorkspace.SetWorkspaceAnimation(True)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the nine legend labels between the two scale ends, stepping by a tenth of the range
    ''' from ScaleMax toward ScaleMin.
    ''' </summary>
    Private Sub CalculateIntermediateValues()
        Dim Max As Single
        Dim Min As Single
        ' Max and Min hold the larger and smaller end for formatting, and the end captions swap to
        ' read "Minimum" at the top when the scale is inverted.
        If LocalColorMapInfo.AnimSettings.ScaleMax >= LocalColorMapInfo.AnimSettings.ScaleMin Then
            Max = LocalColorMapInfo.AnimSettings.ScaleMax
            Min = LocalColorMapInfo.AnimSettings.ScaleMin
            LBL_MaxValue.Text = "Maximum"
            LBL_MinValue.Text = "Minimum"
        Else
            Max = LocalColorMapInfo.AnimSettings.ScaleMin
            Min = LocalColorMapInfo.AnimSettings.ScaleMax
            LBL_MaxValue.Text = "Minimum"
            LBL_MinValue.Text = "Maximum"
        End If
        ' DeltaZ keeps its sign: with ScaleMax 100 and ScaleMin 0 it is 10 and labels read 90 down
        ' to 10; with ScaleMax 0 and ScaleMin 100 it is -10 and they read 10 up to 90.
        Dim DeltaZ As Double = (LocalColorMapInfo.AnimSettings.ScaleMax - LocalColorMapInfo.AnimSettings.ScaleMin) / 10
        ' When ScaleMax equals ScaleMin, DeltaZ is zero and all nine labels show that same value.
        Dim CurrentZ As Double = LocalColorMapInfo.AnimSettings.ScaleMax - DeltaZ

        LBL_Value1.Text = FormattedNumber(CurrentZ, Max, Min, GlobalLayerSettings.NumDigits)

        CurrentZ -= DeltaZ
        LBL_Value2.Text = FormattedNumber(CurrentZ, Max, Min, GlobalLayerSettings.NumDigits)

        CurrentZ -= DeltaZ
        LBL_Value3.Text = FormattedNumber(CurrentZ, Max, Min, GlobalLayerSettings.NumDigits)

        CurrentZ -= DeltaZ
        LBL_Value4.Text = FormattedNumber(CurrentZ, Max, Min, GlobalLayerSettings.NumDigits)

        CurrentZ -= DeltaZ
        LBL_Value5.Text = FormattedNumber(CurrentZ, Max, Min, GlobalLayerSettings.NumDigits)

        CurrentZ -= DeltaZ
        LBL_Value6.Text = FormattedNumber(CurrentZ, Max, Min, GlobalLayerSettings.NumDigits)

        CurrentZ -= DeltaZ
        LBL_Value7.Text = FormattedNumber(CurrentZ, Max, Min, GlobalLayerSettings.NumDigits)

        CurrentZ -= DeltaZ
        LBL_Value8.Text = FormattedNumber(CurrentZ, Max, Min, GlobalLayerSettings.NumDigits)

        CurrentZ -= DeltaZ
        LBL_Value9.Text = FormattedNumber(CurrentZ, Max, Min, GlobalLayerSettings.NumDigits)
    End Sub

    ''' <summary>
    ''' Puts ScaleMax and ScaleMin in the order chosen by the inverted-scale box, swapping them only
    ''' when they are in the other order.
    ''' </summary>
    Public Sub InvertScale()
        Dim DummyMin As Single = LocalColorMapInfo.AnimSettings.ScaleMax
        Dim DummyMax As Single = LocalColorMapInfo.AnimSettings.ScaleMin
        ' Inverted means ScaleMax below ScaleMin: with ScaleMax 100 and ScaleMin 0 the two swap,
        ' so the max box then shows 0 and the min box 100.
        If chk_UseInvertedScale.Checked Then
            ' Already inverted, with ScaleMax below ScaleMin, so nothing changes; equal values
            ' fall through to the swap, which leaves them equal.
            If DummyMin < DummyMax Then
            Else
                LocalColorMapInfo.AnimSettings.ScaleMax = DummyMax
                LocalColorMapInfo.AnimSettings.ScaleMin = DummyMin

                TXT_MaxValue.Text = FormattedNumber(DummyMax, DummyMax, DummyMin, GlobalLayerSettings.NumDigits)
                TXT_MinValue.Text = FormattedNumber(DummyMin, DummyMax, DummyMin, GlobalLayerSettings.NumDigits)
            End If
        Else
            ' Not inverted and ScaleMax already above ScaleMin, so the values and text boxes stay
            ' as they are.
            If DummyMin > DummyMax Then
            Else
                LocalColorMapInfo.AnimSettings.ScaleMax = DummyMax
                LocalColorMapInfo.AnimSettings.ScaleMin = DummyMin

                TXT_MaxValue.Text = FormattedNumber(DummyMax, DummyMin, DummyMax, GlobalLayerSettings.NumDigits)
                TXT_MinValue.Text = FormattedNumber(DummyMin, DummyMin, DummyMax, GlobalLayerSettings.NumDigits)
            End If
        End If
    End Sub

End Class
