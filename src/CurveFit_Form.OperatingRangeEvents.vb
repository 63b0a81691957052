' Event handlers for the curve-fit form cover several areas: graph print and customize buttons,
' the preferred and allowable operating-range option groups, reference inlet conditions, paste and
' wheel scrolling on the data grids, and the rheological raw-data type. Most operating-range
' handlers share one rule on PumpConfigDataStatus: they set it to statusCurveDone unless it is
' already statusEditing. The max-X text boxes and the six BTN_UpdateGraph buttons work as a pair.
' ResetPumpGraphsMaxXVals fills or locks the max-X boxes and then forces a redraw of graph 0,
' while MaxXChanged only re-enables the update buttons. Switching the raw-data type zeroes the
' stored fit constants so that no values fitted under the other type remain.
Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The print buttons pass their own chart to the shared BTN_PrintGraph_Click routine, so each
    ''' button prints only the graph on its tab.
    ''' </summary>
    Private Sub BTN_PrintGraph_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BTN_PrintGraph_Click(GRA_Curve_4)
    End Sub
    Private Sub BTN_PrintGraph_5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BTN_PrintGraph_Click(GRA_Curve_5)
    End Sub
    Private Sub BTN_CustomGraph_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CustomizeGraph(GRA_Curve_0)
    End Sub
    ''' <summary>
    ''' Opens the DevExpress chart designer on the chart passed in. ShowDialog is modal, so the
    ''' calling button handler does not return until the designer is closed.
    ''' </summary>
    Public Sub CustomizeGraph(ByVal gr As DevExpress.XtraCharts.ChartControl)
        Dim frmCustomizeGraph As New DevExpress.XtraCharts.Designer.ChartDesigner(gr)
        frmCustomizeGraph.ShowDialog()
    End Sub
    Private Sub BTN_CustomGraph_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CustomizeGraph(GRA_Curve_1)
    End Sub
    Private Sub BTN_CustomGraph_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CustomizeGraph(GRA_Curve_2)
    End Sub
    Private Sub BTN_CustomGraph_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CustomizeGraph(GRA_Curve_3)
    End Sub
    Private Sub BTN_CustomGraph_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CustomizeGraph(GRA_Curve_4)
    End Sub
    Private Sub BTN_CustomGraph_5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CustomizeGraph(GRA_Curve_5)
    End Sub

    ''' <summary>
    ''' Sets the upper X limit for the pump graphs from the runout flow rate and the raw data, then
    ''' redraws graph 0. For any form usage other than pump, it leaves everything untouched and
    ''' skips the redraw as well.
    ''' </summary>
    Private Sub ResetPumpGraphsMaxXVals()
        If mvarFormUsageType <> formusageEnum.formusagePump Then Exit Sub

        Dim MaxRawFlowRate As Single

        ' A runout flow rate of zero or less counts as "not given". In that case the user may type
        ' any max X, so the five boxes (0–4) are all made editable below.
        If CommonNumbers.CSingle(TXT_RunoutFlowRate.Text) > 0! Then

            ' The largest independent-variable value in the raw data is compared with the runout
            ' flow. The graph must reach whichever of the two is larger.
            MaxRawFlowRate = MaxRawDataIndependentVar()

            ' Example: with a runout of 500 and a raw maximum of 620, TXT_MaxX_0 becomes "620" and
            ' the boxes stay editable. With a raw maximum of 450, the Else branch runs instead:
            ' TXT_MaxX_0 becomes "500" and the boxes are locked.
            If MaxRawFlowRate > CommonNumbers.CSingle(TXT_RunoutFlowRate.Text) Then
                TXT_MaxX_0.Text = MaxRawFlowRate.ToString
                CommonControls.EnableTextBox(TXT_MaxX_0, True, False, False)
                CommonControls.EnableTextBox(TXT_MaxX_1, True, False, False)
                CommonControls.EnableTextBox(TXT_MaxX_2, True, False, False)
                CommonControls.EnableTextBox(TXT_MaxX_3, True, False, False)
                CommonControls.EnableTextBox(TXT_MaxX_4, True, False, False)
            Else
                ' The runout text is copied as typed, not as the parsed number. The box therefore
                ' shows exactly what the user entered.
                TXT_MaxX_0.Text = TXT_RunoutFlowRate.Text
                CommonControls.EnableTextBox(TXT_MaxX_0, False, False, False)
                CommonControls.EnableTextBox(TXT_MaxX_1, False, False, False)
                CommonControls.EnableTextBox(TXT_MaxX_2, False, False, False)
                CommonControls.EnableTextBox(TXT_MaxX_3, False, False, False)
                CommonControls.EnableTextBox(TXT_MaxX_4, False, False, False)
            End If
        Else
            CommonControls.EnableTextBox(TXT_MaxX_0, True, False, False)
            CommonControls.EnableTextBox(TXT_MaxX_1, True, False, False)
            CommonControls.EnableTextBox(TXT_MaxX_2, True, False, False)
            CommonControls.EnableTextBox(TXT_MaxX_3, True, False, False)
            CommonControls.EnableTextBox(TXT_MaxX_4, True, False, False)
        End If

        'If we causes a change here, then redraw
        BTN_UpdateGraph_0_Click(BTN_UpdateGraph_0, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' This handler reacts to OPT_PORHIStandard, despite its own name. Like the other range
    ''' handlers, it acts only on the option being checked, so clearing a radio button changes
    ''' nothing here.
    ''' </summary>
    Private Sub OPT_HIStandard_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If OPT_PORHIStandard.Checked = True Then
            ' The status moves to statusCurveDone on any range change, except that statusEditing
            ' is left as it is.
            If PumpConfigDataStatus <> ConfigStatus.statusEditing Then PumpConfigDataStatus = ConfigStatus.statusCurveDone
            CMB_HIStandard.Enabled = True
            LBL_PORLowEnd.Enabled = True
            LBL_PORHighEnd.Enabled = True
            LBL_PORLowBEPQ.Enabled = True
            LBL_PORHighBEPQ.Enabled = True
            ' Under a standard, the low and high bounds come from the selected standard rather
            ' than from the user, so both boxes are locked.
            CommonControls.EnableTextBox(TXT_PORHigh, False, False, False)
            CommonControls.EnableTextBox(TXT_PORLow, False, False, False)
            ' The combo handler is called directly so that the bounds match the combo's current
            ' selection. Otherwise the boxes would keep whatever they held before until the
            ' selection changed.
            CMB_HIStandard_SelectedValueChanged(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Fixed API 610 bounds of 70 and 120 are written straight into the locked boxes. The standards
    ''' combo is disabled because it plays no part in this choice.
    ''' </summary>
    Private Sub OPT_PORAPI610_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_PORAPI610.CheckedChanged
        If OPT_PORAPI610.Checked = True Then
            If PumpConfigDataStatus <> ConfigStatus.statusEditing Then PumpConfigDataStatus = ConfigStatus.statusCurveDone
            CMB_HIStandard.Enabled = False
            LBL_PORLowEnd.Enabled = True
            LBL_PORHighEnd.Enabled = True
            LBL_PORLowBEPQ.Enabled = True
            LBL_PORHighBEPQ.Enabled = True
            CommonControls.EnableTextBox(TXT_PORHigh, False, False, False)
            CommonControls.EnableTextBox(TXT_PORLow, False, False, False)
            ' The integer literals are converted to text on assignment, so the boxes read "70" and
            ' "120".
            TXT_PORLow.Text = 70
            TXT_PORHigh.Text = 120
        End If
    End Sub
    ''' <summary>
    ''' For a user-specified range, the two bound boxes are unlocked and keep their previous
    ''' contents as the starting values.
    ''' </summary>
    Private Sub OPT_PORUserSpec_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If OPT_PORUserSpec.Checked = True Then
            If PumpConfigDataStatus <> ConfigStatus.statusEditing Then PumpConfigDataStatus = ConfigStatus.statusCurveDone
            CMB_HIStandard.Enabled = False
            LBL_PORLowEnd.Enabled = True
            LBL_PORHighEnd.Enabled = True
            LBL_PORLowBEPQ.Enabled = True
            LBL_PORHighBEPQ.Enabled = True
            CommonControls.EnableTextBox(TXT_PORHigh, True, False, False)
            CommonControls.EnableTextBox(TXT_PORLow, True, False, False)
        End If
    End Sub
    ''' <summary>
    ''' Maps the selected standard to low/high bound pairs. For example, value 3 gives 85 and 115.
    ''' Any value outside 1–4 leaves both boxes unchanged.
    ''' </summary>
    Private Sub CMB_HIStandard_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Select Case CMB_HIStandard.AFTListSelectedValue()
            Case 1
                TXT_PORLow.Text = 70
                TXT_PORHigh.Text = 120
            Case 2
                TXT_PORLow.Text = 80
                TXT_PORHigh.Text = 120
            Case 3
                TXT_PORLow.Text = 85
                TXT_PORHigh.Text = 115
            Case 4
                TXT_PORLow.Text = 90
                TXT_PORHigh.Text = 110
        End Select
    End Sub
    ''' <summary>
    ''' With no preferred range, the labels and bound boxes are disabled. Unlike the other options,
    ''' the last EnableTextBox argument is True here.
    ''' </summary>
    Private Sub OPT_PORNone_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If OPT_PORNone.Checked = True Then
            If PumpConfigDataStatus <> ConfigStatus.statusEditing Then PumpConfigDataStatus = ConfigStatus.statusCurveDone
            CMB_HIStandard.Enabled = False
            LBL_PORLowEnd.Enabled = False
            LBL_PORHighEnd.Enabled = False
            LBL_PORLowBEPQ.Enabled = False
            LBL_PORHighBEPQ.Enabled = False
            CommonControls.EnableTextBox(TXT_PORHigh, False, False, True)
            CommonControls.EnableTextBox(TXT_PORLow, False, False, True)
        End If
    End Sub
    ''' <summary>
    ''' The allowable-range controls depend on GlobalDeclarations.EnableMisaVoFeatures. With the
    ''' flag set, there are low and high flow at both full and minimum speed, with separate flow
    ''' labels. Without it, only the two full-speed boxes and the lower/upper unit labels apply.
    ''' </summary>
    Private Sub OPT_AORNone_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_AORNone.CheckedChanged
        If OPT_AORNone.Checked = True Then
            If PumpConfigDataStatus <> ConfigStatus.statusEditing Then PumpConfigDataStatus = ConfigStatus.statusCurveDone
            If GlobalDeclarations.EnableMisaVoFeatures Then
                LBL_AORFlowUnits.Enabled = False
                LBL_AORLowFlow.Enabled = False
                LBL_AORHighFlow.Enabled = False
                LBL_AORFullSpeed.Enabled = False
                LBL_AORMinSpeed.Enabled = False
                CommonControls.EnableTextBox(TXT_AORLowFlowFullSpeed, False, False, True)
                CommonControls.EnableTextBox(TXT_AORLowFlowMinSpeed, False, False, True)
                CommonControls.EnableTextBox(TXT_AORHighFlowFullSpeed, False, False, True)
                CommonControls.EnableTextBox(TXT_AORHighFlowMinSpeed, False, False, True)
            Else
                LBL_AORFlowUnitsLower.Enabled = False
                LBL_AORFlowUnitsUpper.Enabled = False
                LBL_AORFullSpeed.Enabled = False
                LBL_AORMinSpeed.Enabled = False
                CommonControls.EnableTextBox(TXT_AORLowFlowFullSpeed, False, False, True)
                CommonControls.EnableTextBox(TXT_AORHighFlowFullSpeed, False, False, True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' This mirrors OPT_AORNone_CheckedChanged, enabling the same set of controls that handler
    ''' disables for each setting of the flag.
    ''' </summary>
    Private Sub OPT_AORUserSpec_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If OPT_AORUserSpec.Checked = True Then
            If PumpConfigDataStatus <> ConfigStatus.statusEditing Then PumpConfigDataStatus = ConfigStatus.statusCurveDone
            If GlobalDeclarations.EnableMisaVoFeatures Then
                LBL_AORFlowUnits.Enabled = True
                LBL_AORLowFlow.Enabled = True
                LBL_AORHighFlow.Enabled = True
                LBL_AORFullSpeed.Enabled = True
                LBL_AORMinSpeed.Enabled = True
                CommonControls.EnableTextBox(TXT_AORLowFlowFullSpeed, True, False, False)
                CommonControls.EnableTextBox(TXT_AORLowFlowMinSpeed, True, False, False)
                CommonControls.EnableTextBox(TXT_AORHighFlowFullSpeed, True, False, False)
                CommonControls.EnableTextBox(TXT_AORHighFlowMinSpeed, True, False, False)
            Else
                LBL_AORFlowUnitsLower.Enabled = True
                LBL_AORFlowUnitsUpper.Enabled = True
                LBL_AORFullSpeed.Enabled = True
                LBL_AORMinSpeed.Enabled = True
                CommonControls.EnableTextBox(TXT_AORLowFlowFullSpeed, True, False, False)
                CommonControls.EnableTextBox(TXT_AORHighFlowFullSpeed, True, False, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clicking into any range bound box marks the curve status, with the same statusEditing
    ''' exception as the option handlers.
    ''' </summary>
    Private Sub TXT_PORLow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If PumpConfigDataStatus <> ConfigStatus.statusEditing Then PumpConfigDataStatus = ConfigStatus.statusCurveDone
    End Sub
    Private Sub TXT_PORHigh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If PumpConfigDataStatus <> ConfigStatus.statusEditing Then PumpConfigDataStatus = ConfigStatus.statusCurveDone
    End Sub
    Private Sub TXT_AORHighFlowFullSpeed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_AORHighFlowFullSpeed.Click
        If PumpConfigDataStatus <> ConfigStatus.statusEditing Then PumpConfigDataStatus = ConfigStatus.statusCurveDone
    End Sub
    Private Sub TXT_AORHighFlowMinSpeed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_AORHighFlowMinSpeed.Click
        If PumpConfigDataStatus <> ConfigStatus.statusEditing Then PumpConfigDataStatus = ConfigStatus.statusCurveDone
    End Sub
    Private Sub TXT_AORLowFlowFullSpeed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If PumpConfigDataStatus <> ConfigStatus.statusEditing Then PumpConfigDataStatus = ConfigStatus.statusCurveDone
    End Sub
    Private Sub TXT_AORLowFlowMinSpeed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If PumpConfigDataStatus <> ConfigStatus.statusEditing Then PumpConfigDataStatus = ConfigStatus.statusCurveDone
    End Sub
    ''' <summary>
    ''' Fills standard reference inlet conditions and locks them. For a compressor map, the
    ''' temperature is 518.67 deg. R, otherwise 59 deg. F. These are the same temperature, since 59
    ''' + 459.67 = 518.67. The pressure is 14.7 psia in both cases.
    ''' </summary>
    Private Sub OPT_ISOConditions_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_ISOConditions.CheckedChanged
        If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
            TXT_RefInletPressure.Text = 14.7
            TXT_RefInletTemperature.Text = 518.67
            ' The unit combos show the text returned by GetCustomDisplayUnit for the given index,
            ' with the literal unit name as the second argument.
            CMB_RefInletPressureUnits.Text = GetCustomDisplayUnit(6, "psia")
            CMB_RefInletTemperatureUnits.Text = GetCustomDisplayUnit(7, "deg. R")
        Else
            TXT_RefInletPressure.Text = 14.7
            TXT_RefInletTemperature.Text = 59
            CMB_RefInletPressureUnits.Text = GetCustomDisplayUnit(6, "psia")
            CMB_RefInletTemperatureUnits.Text = GetCustomDisplayUnit(7, "deg. F")
        End If
        ' All four reference controls stay locked until the user-specified option re-enables them.
        TXT_RefInletPressure.Enabled = False
        TXT_RefInletTemperature.Enabled = False
        CMB_RefInletPressureUnits.Enabled = False
        CMB_RefInletTemperatureUnits.Enabled = False
    End Sub
    ''' <summary>
    ''' Only unlocks the controls. The values last filled by the ISO handler remain as the starting
    ''' point.
    ''' </summary>
    Private Sub OPT_UserSpecifiedInletConditions_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_UserSpecifiedInletConditions.CheckedChanged
        TXT_RefInletPressure.Enabled = True
        TXT_RefInletTemperature.Enabled = True
        CMB_RefInletPressureUnits.Enabled = True
        CMB_RefInletTemperatureUnits.Enabled = True
    End Sub
    ''' <summary>
    ''' Ctrl+V while editing a cell is routed to SpecWindowPasteMultipliers. The test needs exactly
    ''' the Control modifier, so Ctrl+Shift+V does not match.
    ''' </summary>
    Private Sub GRD_PressDensity_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_PressDensity.KeyDownEdit
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            ' Focus moves to the edit button before the paste routine runs, so the grid is no
            ' longer the focused control during the paste.
            BTN_EditDensityPressures.Focus()
            SpecWindowPasteMultipliers(GRD_PressDensity, False)
        End If
    End Sub
    Private Sub GRD_PressEnthalpy_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_PressEnthalpy.KeyDownEdit
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            BTN_EditEnthalpyPressures.Focus()
            SpecWindowPasteMultipliers(GRD_PressEnthalpy, False)
        End If
    End Sub
    ''' <summary>
    ''' Scrolls the grid by three rows per wheel event, where a positive Delta means the wheel
    ''' turned away from the user. Upward scrolling is allowed only when TopRow is at least 1, and
    ''' downward only while the last row is not yet shown. For example, TopRow 10 with a downward
    ''' notch becomes 13.
    ''' </summary>
    Private Sub GRD_Constants_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GRD_Constants.MouseWheel
        With GRD_Constants
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 3
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 3
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same scheme as the constants grid but with a five-row step, for the longer raw-data grid.
    ''' </summary>
    Private Sub GRD_Data_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GRD_Data.MouseWheel
        With GRD_Data
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub
    Private Sub GRD_FluidConstants_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GRD_FluidConstants.MouseWheel
        With GRD_FluidConstants
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 3
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 3
            End If
        End With
    End Sub
    ''' <summary>
    ''' The mesh grid also uses the five-row step. The two pressure grids below use three rows.
    ''' </summary>
    Private Sub GRD_MeshData_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GRD_MeshData.MouseWheel
        With GRD_MeshData
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub
    Private Sub GRD_PressDensity_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GRD_PressDensity.MouseWheel
        With GRD_PressDensity
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 3
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 3
            End If
        End With
    End Sub
    Private Sub GRD_PressEnthalpy_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GRD_PressEnthalpy.MouseWheel
        With GRD_PressEnthalpy
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 3
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 3
            End If
        End With
    End Sub
    ''' <summary>
    ''' Shared handler for max-X changes. It only enables all six update buttons, and the graphs are
    ''' redrawn when one of those buttons is clicked.
    ''' </summary>
    Private Sub MaxXChanged(ByVal s As Object, ByVal e As System.EventArgs)
        BTN_UpdateGraph_0.Enabled = True
        BTN_UpdateGraph_1.Enabled = True
        BTN_UpdateGraph_2.Enabled = True
        BTN_UpdateGraph_3.Enabled = True
        BTN_UpdateGraph_4.Enabled = True
        BTN_UpdateGraph_5.Enabled = True
    End Sub
    ''' <summary>
    ''' Selects tube-flow raw data (type 0). Constants fitted under either data type no longer
    ''' apply, so the first two constants of fit sets 2 and 4 and the power-law and Bingham values
    ''' are all zeroed.
    ''' </summary>
    Private Sub OPT_ShearRate_TubeFlow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_ShearRate_TubeFlow.CheckedChanged
        mvarNSLRawDataType = 0
        ColCurveFitConstants(2).ConstVal(0) = 0
        ColCurveFitConstants(2).ConstVal(1) = 0
        ColCurveFitConstants(4).ConstVal(0) = 0
        ColCurveFitConstants(4).ConstVal(1) = 0
        KPowerLaw_lbm_p_sec_ft = 0
        nPowerLaw = 0
        RcBingham_lbm_p_sec_ft = 0
        SyBinghamPsia = 0
        ' Tab page index 3 is hidden and the constant grid headers are rebuilt for the new data
        ' type.
        TAB_Data.TabPages(3).PageVisible = False ' tab invisible
        SetConstantGridHeaders()
    End Sub
    ''' <summary>
    ''' Same reset as the tube-flow handler, but it selects shear-rheometer data (type 1).
    ''' </summary>
    Private Sub OPT_ShearRate_ShearRheometerData_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_ShearRate_ShearRheometerData.CheckedChanged
        mvarNSLRawDataType = 1
        ColCurveFitConstants(2).ConstVal(0) = 0
        ColCurveFitConstants(2).ConstVal(1) = 0
        ColCurveFitConstants(4).ConstVal(0) = 0
        ColCurveFitConstants(4).ConstVal(1) = 0
        KPowerLaw_lbm_p_sec_ft = 0
        nPowerLaw = 0
        RcBingham_lbm_p_sec_ft = 0
        SyBinghamPsia = 0
        TAB_Data.TabPages(3).PageVisible = False ' tab invisible
        SetConstantGridHeaders()
    End Sub
    ''' <summary>
    ''' For the Herschel-Bulkley usage, a message explains why the tube-flow option is unavailable,
    ''' with a link to the same help topic. Any other usage opens that help topic directly.
    ''' </summary>
    Private Sub BTN_RawDataTypeInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_RawDataTypeInfo.Click
        If mvarFormUsageType = formusageEnum.formusageNSLHerschelBulkley Then
            ShowMessage("The Tube Flow Rheometer Data (8V/D) option is disabled because there is unknown uncertainty with the Rabinowtsch-Mooney conversion process for the Herschel-Bulkley model.", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpSource.HelpEnum.Rheological_Data_Type)
        Else
            HelpSource.AFTHelp(HelpSource.HelpEnum.Rheological_Data_Type).OpenHelpFile()
        End If
    End Sub
    ''' <summary>
    ''' Axis scale changes on quick graphs are passed unchanged to the shared CommonControls
    ''' handler.
    ''' </summary>
    Private Sub QG_AxisScaleChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraCharts.AxisScaleChangedEventArgs)
        CommonControls.QuickGraphAxisChangedEvent(sender, e)
    End Sub
End Class
