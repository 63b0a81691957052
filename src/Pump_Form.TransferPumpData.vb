' Copies the pump window's control values into the live junction object FormJctObj and its JPump
' pump data in one pass, steered by which option buttons and checkboxes are set.
' Transfer_Pump_Data first hands the shared junction fields to XferCommonJctData, then writes the
' pump fields group by group: hydraulic model, submerged intake, integral check valve, category
' and type, the speed, control or fixed-condition fields for that type, slurry derating, viscosity
' correction and the parallel pump count. After the transient tab data it commits pending raw-data
' objects held in the mvarTempRawData arrays, clears the custom name when the entered data departs
' from the original custom data, and rebuilds the design alert list. When interstage bleed flow is
' checked, several form checkboxes are cleared just before they are read, so those later reads see
' them unchecked. Option Compare Text makes every string comparison here, such as the ones against
' "None" and "(none)", case-insensitive.
Option Compare Text

Partial Class Pump_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm, Junction_Mod.iSpecWinCurveData, Junction_Mod.iCommonJunctionTransientform

    ''' <summary>
    ''' ChangeTag is used only as the argument passed on to XferCommonJctData; every other field is
    ''' taken straight from the controls. Fields in a branch that is not taken keep their earlier
    ''' values in JPump.
    ''' </summary>
    Private Sub Transfer_Pump_Data(ByVal ChangeTag As Boolean)

        'Transfer the user inputted data into the "live" data set (FormJct_Obj) 
        'Transfer_Pump_Data used for all pump designs (serial/schematic and GO version)
        Dim OtherData As String, NewCustomData As String
        Dim iConfig As Integer
        Dim DataSourceType As datasourceEnum
        ' Under EXE_Mode a statement that raises an error, such as a failed text conversion, is
        ' skipped and the transfer goes on with the next statement. Outside EXE_Mode the same
        ' error leaves the routine partway through, with the fields already written left in place.
        If EXE_Mode Then
            On Error Resume Next
        End If
        ' The common junction fields are written before any pump field, so everything below works
        ' on a junction object that already holds the shared data.
        XferCommonJctData(Me, ChangeTag)

        'Transfer Pump Specific Data
        With FormJctObj.JPump
            ' The MC model resets both four-quadrant fields to No4QPoint. The 4Q model stores only
            ' the automatic-selection flag and leaves the rated conditions and the source as they
            ' were.
            If OPT_HydroModel_MC.Checked = True Then
                .FourQuadRatedConditions = Pump.fourquadpointEnum.No4QPoint
                .FourQuadSource = Pump.fourquadpointEnum.No4QPoint
            ElseIf OPT_HydroModel_4Q.Checked = True Then
                .FourQuadAutomaticSelection = OPT_HydroModel_4Q_Automatic.Checked
            End If

            ' The checkbox states a prevention, so its value is negated: checked stores False and
            ' unchecked stores True.
            .BackwardsRotationAllowed = Not IsCheckBoxChecked(CHK_PreventBackRotation)

            ' SetConnectedPipes(True, False) runs only when the submerged box is checked and the
            ' downstream label is not "None". The upstream label is consulted only when the box is
            ' unchecked, and both leading branches do nothing. This block reads the submerged box
            ' before the interstage clearing below.
            If LBL_ConnectedPipe_Downstream.Text = "None" And FRM_SubmergedPump.AFTCheckBox.CheckState = CheckState.Checked Then
                'Do not reset the connected pipe(s) for the submerged intake when "None" is selected for the AFT program
            ElseIf LBL_ConnectedPipe_Downstream.Text = "None" Or (LBL_ConnectedPipe_Upstream.Text = "None" And FRM_SubmergedPump.AFTCheckBox.CheckState = Windows.Forms.CheckState.Unchecked) Then
                'Do not reset the connected pipe(s) for the submerged intake when "None" is selected for the CAPES program
            ElseIf FRM_SubmergedPump.AFTCheckBox.CheckState = CheckState.Checked Then
                'If AFT Pump is checked then...
                FormJctObj.SetConnectedPipes(True, False)
            End If

            If FRM_InterstageBleedFlow.AFTChecked Then
                FRM_SubmergedPump.AFTCheckBox.Checked = False
            End If

            If FRM_SubmergedPump.AFTCheckBox.CheckState = CheckState.Checked Then
                ' -1 is the numeric value of True here; the else branch writes 0 for False.
                .SubmergedPump = -1
                .SubmergedPumpSurfaceType = GetOption(FRM_SubmergedPump, -1)
                ' A blank pressure box sets only the units to "None" and leaves the stored
                ' pressure value untouched. The depth and temperature blocks below follow the same
                ' rule.
                If Not String.IsNullOrEmpty(TXT_SubmergedPressure.Text) Then
                    .SubmergedPumpPressure = CSingle(TXT_SubmergedPressure.Text, False, False)
                    .SubmergedPumpPressureUnits = CMB_SubmergedPressureUnits.Text
                Else
                    .SubmergedPumpPressureUnits = "None"
                End If


                ' Depth is transferred only for the SurfaceConditions surface type. Other types
                ' keep the stored depth and depth units.
                If .SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then
                    If Not String.IsNullOrEmpty(TXT_SubmergedDepth.Text) Then
                        .SubmergedPumpDepth = CSingle(TXT_SubmergedDepth.Text, False, False)
                        .SubmergedPumpDepthUnits = CMB_SubmergedDepthUnits.Text
                    Else
                        .SubmergedPumpDepthUnits = "None"
                    End If
                End If

                ' Temperature is kept only when heat transfer is modeled. Without it the units are
                ' forced to "None" even if the box holds a value.
                If Output_Mod.IsHeatTransferModeled() Then
                    If Not String.IsNullOrEmpty(TXT_SubmergedTemperature.Text) Then
                        .SubmergedPumpTemperature = CSingle(TXT_SubmergedTemperature.Text, False, False)
                        .SubmergedPumpTemperatureUnits = CMB_SubmergedTemperatureUnits.Text
                    Else
                        .SubmergedPumpTemperatureUnits = "None"
                    End If
                Else
                    .SubmergedPumpTemperatureUnits = "None"
                End If
            Else
                ' Turning the intake off resets the surface type, pressure and pressure units.
                ' Depth and temperature fields keep their earlier values.
                .SubmergedPump = 0
                .SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.Head
                .SubmergedPumpPressure = 0
                .SubmergedPumpPressureUnits = "None"
            End If

            'Transfer integral check valve data
            Select Case FRM_CloseVelocity.AFTCheckBox.Checked
                Case Windows.Forms.CheckState.Unchecked
                    .IntegralCheckValve = 0
                Case Windows.Forms.CheckState.Checked
                    .IntegralCheckValve = -1
            End Select


            'Transfer the close velocity and the closing delta pressure based upon the close velocity value
            If .IntegralCheckValve Then
                ' A blank close velocity stores 0 with units "None" rather than keeping the old
                ' value, unlike the submerged fields above.
                If TXT_CloseVelocity.Text.Length > 0 Then
                    .CloseVelocity = CSingle(TXT_CloseVelocity.Text, False, False)
                    .CloseVelocityUnits = CMB_CloseVelocityUnits.Text
                Else
                    .CloseVelocity = 0
                    .CloseVelocityUnits = "None"
                End If
                If TXT_DeltaPressure.Text.Length > 0 Then
                    ' The delta-pressure option is written only when a delta pressure is entered,
                    ' so a blank box keeps the earlier option.
                    .DeltaPressureType = GetOption(FRM_CloseVelocity, -1)
                    .DeltaPressure = CSingle(TXT_DeltaPressure.Text, False, False)
                    .DeltaPressureUnits = CMB_DeltaPressureUnits.Text
                Else
                    .DeltaPressure = 0
                    .DeltaPressureUnits = "None"
                End If
            Else
                ' With no integral check valve, both the velocity and the pressure values and
                ' their units are reset, whatever the boxes contain.
                .CloseVelocity = 0
                .CloseVelocityUnits = "None"
                .DeltaPressure = 0
                .DeltaPressureUnits = "None"
            End If

            ' The boolean from ConfigurationAllowsBackflow is stored as the integer 1 or 0.
            .ReverseFlowAllowed = If(ConfigurationAllowsBackflow(), 1, 0)

            'Transfer the pump category value
            If OPT_Category_Centrifugal.Checked Then
                If OPT_Type_CompressorMap.Checked = True Then
                    .PumpCategory = Pump.DesignType.CompressorMap
                Else
                    .PumpCategory = Pump.DesignType.PumpCurve
                End If
                ' The interstage check is applied last, so it overrides CompressorMap or
                ' PumpCurve. If no category option is checked, the old category stays.
                If FRM_InterstageBleedFlow.AFTChecked Then
                    .PumpCategory = Pump.DesignType.InterstageControl
                End If
            ElseIf OPT_Category_PD.Checked Then
                .PumpCategory = Pump.DesignType.PositiveDisplacement
            ElseIf OPT_Category_Fan.Checked Then
                .PumpCategory = Pump.DesignType.Fans
            ElseIf OPT_Category_PAT.Checked Then
                .PumpCategory = Pump.DesignType.PressureActivatedTurbine
            End If

            ' Acceleration head fields are touched only for positive-displacement pumps. Other
            ' categories keep whatever PD values were stored before.
            If .PumpCategory = Pump.DesignType.PositiveDisplacement Then
                If FRM_PDAccHead.AFTChecked Then
                    .CalcPDAccHead = True
                    .PDAccHead_PumpType = CMB_AccHead_PumpType.AFTListSelectedValue
                    .PDAccHead_C = CSingle(TXT_AccHead_C.Text, False, False)
                    .PDAccHead_FluidType = CMB_AccHead_FluidType.AFTListSelectedValue
                    .PDAccHead_K = CSingle(TXT_AccHead_K.Text, False, False)
                    .PDAccHead_SpeedRPM = CSingle(TXT_AccHead_SpeedRPM.Text, False, False)
                Else
                    .CalcPDAccHead = False
                    .PDAccHead_PumpType = 0
                    .PDAccHead_C = 0
                    .PDAccHead_FluidType = 0
                    .PDAccHead_K = 0
                    .PDAccHead_SpeedRPM = 0
                End If
            End If

            'Transfer the upstream or downstream junction for calculation of the inter-stage flow; only done if the pump category is inter-stage bleed flow
            Select Case .PumpCategory
                ' Only one side holds a junction selection and the other is -1. Choosing
                ' OPT_UpstreamJct stores the downstream combo's value, and the other choice stores
                ' the upstream combo's value. Every non-interstage category clears both to -1.
                Case Pump.DesignType.InterstageControl
                    If OPT_UpstreamJct.Checked Then
                        .UpstreamJctForTakeoffCalcs = -1
                        .DownstreamJctForTakeoffCalcs = CMB_SelectDownstreamJct.AFTListSelectedValue
                    Else
                        .UpstreamJctForTakeoffCalcs = CMB_SelectUpstreamJct.AFTListSelectedValue
                        .DownstreamJctForTakeoffCalcs = -1
                    End If
                Case Else
                    .UpstreamJctForTakeoffCalcs = -1
                    .DownstreamJctForTakeoffCalcs = -1
            End Select

            ' Transfer the pump type value
            If OPT_Type_PumpCurve.Checked Then
                ' The options are tested in order and the first checked one wins. If none is
                ' checked, PumpType keeps its earlier value.
                .PumpType = Pump.PumpTypes.PumpCurve
            ElseIf OPT_ReciprocatingCompressor.Checked Then
                .PumpType = Pump.PumpTypes.FixedCompressionRatio_ReciprocatingCompressorCurve
            ElseIf OPT_Type_VolumetricFlowFixed.Checked Then
                .PumpType = Pump.PumpTypes.VolumeFlowFixed
            ElseIf OPT_Type_MassFlowFixed.Checked Then
                .PumpType = Pump.PumpTypes.MassFlowFixed
            ElseIf OPT_Type_HeadRiseFixed.Checked Then
                .PumpType = Pump.PumpTypes.HeadRiseFixed
            ElseIf OPT_Type_PressureRiseFixed.Checked Then
                .PumpType = Pump.PumpTypes.PressureRiseFixed
            ElseIf OPT_Type_FixedCompressionRatio.Checked Then
                .PumpType = Pump.PumpTypes.FixedCompressionRatio
            ElseIf OPT_Type_CompressorMap.Checked Then
                .PumpType = Pump.PumpTypes.PumpCurve
            End If

            ' The branch that runs depends on the type just stored.
            ' FixedCompressionRatio_ReciprocatingCompressorCurve has an empty case, so none of
            ' these speed, control or fixed-condition fields change for it.
            Select Case .PumpType
                Case Pump.PumpTypes.PumpCurve
                    'Fixed speed or variable speed
                    Select Case GetOption(FRM_Speed, -1)
                        ' Speed is entered as a percent and stored as a ratio. For example 90
                        ' becomes 0.9, and a blank box stores 1.
                        Case SpeedID.FixedSpeed
                            If Not String.IsNullOrEmpty(TXT_Speed.Text) Then
                                'Transfer pump speed and convert to ratio
                                .Speed = CDouble(TXT_Speed.Text, False, False) / 100.0
                            Else
                                .Speed = 1
                            End If
                            'Transfer minimum pump speed and convert to ratio; -1 denotes a blank in the slider control;
                            'Note that the minimum pump speed is stored in the spot where the slider value would begin if there were a slider
                            'so it corresponds to the slider min in the control loops when the speed is varied as an iteration parameter
                            If Not String.IsNullOrEmpty(TXT_MinSpeed.Text) Then
                                ' A percent again becomes a ratio, for example 70 becomes 0.7. A
                                ' blank box stores the -1 blank marker described above.
                                .MinPumpSpeed = CDouble(TXT_MinSpeed.Text, False, False) / 100.0
                            Else
                                .MinPumpSpeed = -1
                            End If
                            ' A fixed-speed pump has no setpoint control, so the control value,
                            ' units and type are cleared together.
                            .ControlValue = 0
                            .ControlUnits = "None"
                            .ControlType = Pump.PumpControlTypes.NoPumpControl
                        ' Variable speed always clears MinPumpSpeed to -1 and takes the control
                        ' type and the stagnation option from their option frames.
                        Case SpeedID.VariableSpeed
                            .Speed = 1      'Only used for initial guess
                            .MinPumpSpeed = -1
                            .ControlPressureStagnation = GetOption(FRM_StagnationControl, -1)
                            If Not String.IsNullOrEmpty(TXT_ControlSetpoint.Text) Then
                                .ControlValue = CSingle(TXT_ControlSetpoint.Text, False, False)
                                .ControlUnits = CMB_ControlSetpointUnits.Text
                                ' The slurry flow type is transferred only in settling slurry
                                ' mode. Otherwise SlurryFlowType keeps its earlier value.
                                If SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then .SlurryFlowType = CMB_ControlFlowTypeSlurry.SelectedIndex
                            Else
                                .ControlValue = 0
                                .ControlUnits = "None"
                            End If
                            .ControlType = GetOption(FRM_Control, -1)
                    End Select

                    ' Without EnableMisaVoFeatures the piping group is always "None". With them,
                    ' the "(none)" list entry is also stored as "None", and the comparison ignores
                    ' case.
                    If EnableMisaVoFeatures Then
                        If CMB_PipingGroup.AFTListSelectedNameText = "(none)" Then
                            .PipingGroup = "None"
                        Else
                            .PipingGroup = CMB_PipingGroup.AFTListSelectedNameText
                        End If
                    Else
                        .PipingGroup = "None"
                    End If

                    'The impeller diameter is stored as a ratio of the actual size to the standard size
                    .ImpellerData = 1001

                    'Transfer pump impeller diameter ratio or impeller trim value
                    If FRM_InterstageBleedFlow.AFTChecked Then
                        ' Interstage bleed flow unchecks the impeller box so the block below is
                        ' skipped, and ImpellerData then stays 1001.
                        FRM_ImpellerRatio.AFTChecked = False
                    End If
                    ' Option 1 stores a percent as a ratio, for example 95 becomes 0.95. Option 2
                    ' stores the trim as a negative number, for example 10 becomes -10. A zero or
                    ' negative entry leaves the default 1001 set above.
                    If FRM_ImpellerRatio.AFTCheckBox.CheckState = Windows.Forms.CheckState.Checked Then
                        Select Case GetOption(FRM_ImpellerRatio, -1)
                            Case 1
                                If CSingle(TXT_ImpellerRatio.Text, False, False) > 0 Then
                                    .ImpellerData = CDouble(TXT_ImpellerRatio.Text, False, False) / 100.0
                                End If
                            Case 2
                                If CSingle(TXT_ImpellerTrim.Text, False, False) > 0 Then
                                    .ImpellerData = -CSingle(TXT_ImpellerTrim.Text, False, False)
                                End If
                        End Select
                    End If

                    ' A curve pump has no design flow or head, so those fields are cleared and the
                    ' PD flow type is forced to FlowrateFixed.
                    .ControlIfExceeded = GetOption(FRM_ControlExceed, -1)
                    .DesignFlowHeadUnits = "None"
                    .DesignFlowHead = 0
                    .PD_FlowrateType = PositiveDisplacementType.FlowrateFixed
                    ' UpdateBEP is called once for each configuration from 1 to NumConfigs. If
                    ' NumConfigs is 0 or less, the loop body never runs.
                    For iConfig = 1 To .NumConfigs
                        .UpdateBEP(iConfig, 0, -1, 0)
                    Next

                ' Fixed-flow pumps take their speed as a percent ratio, the same way as
                ' fixed-speed curve pumps, and reset CurrentConfig to 0.
                Case Pump.PumpTypes.VolumeFlowFixed, Pump.PumpTypes.MassFlowFixed
                    .ControlType = Pump.PumpControlTypes.NoPumpControl
                    .ControlValue = 0
                    .ControlUnits = "None"
                    If Not String.IsNullOrEmpty(TXT_Speed.Text) Then
                        'Transfer pump speed and convert to ratio
                        .Speed = CDouble(TXT_Speed.Text, False, False) / 100.0
                    Else
                        .Speed = 1
                    End If
                    .CurrentConfig = 0
                    ' FlowrateFixed needs only the optional slurry flow type. The periodic choices
                    ' also read the number of heads and the RPM, and the detailed choice also
                    ' reads the bore, stroke and rod length.
                    If OPT_FixedCond_Fixed.Checked Then
                        .PD_FlowrateType = PositiveDisplacementType.FlowrateFixed
                        If SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then .SlurryFlowType = CMB_FlowTypeSlurry.SelectedIndex
                    Else
                        If OPT_FixedCond_Periodic_Simple.Checked Then
                            .PD_FlowrateType = PositiveDisplacementType.FlowrateAverage
                        ElseIf OPT_FixedCond_Periodic_Detailed.Checked Then
                            .PD_FlowrateType = PositiveDisplacementType.FlowrateDetailed
                        End If
                        .PD_NumHeads = CMB_NumHeads.SelectedItem
                        ' A blank RPM stores -1 in this branch. The head and pressure branch below
                        ' leaves the old RPM in place instead.
                        If Not String.IsNullOrEmpty(TXT_FixedCond_PeriodicRPM.Text) Then .PD_SpeedRPM = CSingle(TXT_FixedCond_PeriodicRPM.Text, False, False) Else .PD_SpeedRPM = -1
                        If SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then .SlurryFlowType = CMB_FlowTypeSlurry.SelectedIndex

                        If OPT_FixedCond_Periodic_Detailed.Checked Then
                            ' In this branch each blank geometry box resets both its value and its
                            ' units. The head and pressure branch resets only the units.
                            If Not String.IsNullOrEmpty(TXT_Bore.Text) Then
                                .PD_Bore = CSingle(TXT_Bore.Text, False, False)
                                .PD_BoreUnits = CMB_BoreUnits.SelectedItem.ToString
                            Else
                                .PD_Bore = 0
                                .PD_BoreUnits = "None"
                            End If
                            If Not String.IsNullOrEmpty(TXT_Stroke.Text) Then
                                .PD_Stroke = CSingle(TXT_Stroke.Text, False, False)
                                .PD_StrokeUnits = CMB_StrokeUnits.SelectedItem.ToString
                            Else
                                .PD_Stroke = 0
                                .PD_StrokeUnits = "None"
                            End If
                            If Not String.IsNullOrEmpty(TXT_RodLength.Text) Then
                                .PD_RodLength = CSingle(TXT_RodLength.Text, False, False)
                                .PD_RodLengthUnits = CMB_RodLengthUnits.SelectedItem.ToString
                            Else
                                .PD_RodLength = 0
                                .PD_RodLengthUnits = "None"
                            End If
                        End If
                    End If
                    If Not String.IsNullOrEmpty(TXT_AssignedFlowPressure.Text) Then
                        If Not NearRealNumbers(.DesignFlowHead, CSingle(TXT_AssignedFlowPressure.Text, False, False), 0.99999) Then
                            If FORMMDI.pfaAccess = GlobalDeclarations.pfaAccessEnum.pfaAccessUse Then
                                If FormJctObj.Number = PFAParameters.PFAPulseLocationTag Then SectioningData.TimeStep = 0
                            End If
                        End If
                        .DesignFlowHead = CSingle(TXT_AssignedFlowPressure.Text, False, False)
                        .DesignFlowHeadUnits = CMB_FlowPressureUnits.SelectedItem.ToString
                    Else
                        .DesignFlowHeadUnits = "None"
                        .DesignFlowHead = 0
                    End If

                Case Pump.PumpTypes.FixedCompressionRatio_ReciprocatingCompressorCurve

                Case Pump.PumpTypes.HeadRiseFixed, Pump.PumpTypes.PressureRiseFixed, Pump.PumpTypes.FixedCompressionRatio

                    ' Fixed head, pressure or compression-ratio pumps clear the control fields and
                    ' store Speed = -1, where the fixed-flow branch stores a ratio.
                    .ControlType = Pump.PumpControlTypes.NoPumpControl
                    .ControlValue = 0
                    .ControlUnits = "None"

                    .Speed = -1
                    .CurrentConfig = 0
                    If OPT_FixedCond_Fixed.Checked Then
                        .PD_FlowrateType = PositiveDisplacementType.FlowrateFixed
                        If SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then .SlurryFlowType = CMB_FlowTypeSlurry.SelectedIndex
                    Else
                        If OPT_FixedCond_Periodic_Simple.Checked Then
                            .PD_FlowrateType = PositiveDisplacementType.FlowrateAverage
                        ElseIf OPT_FixedCond_Periodic_Detailed.Checked Then
                            .PD_FlowrateType = PositiveDisplacementType.FlowrateDetailed
                        End If

                        .PD_NumHeads = CMB_NumHeads.SelectedItem
                        If Not String.IsNullOrEmpty(TXT_FixedCond_PeriodicRPM.Text) Then .PD_SpeedRPM = CSingle(TXT_FixedCond_PeriodicRPM.Text, False, False)
                        ' Here the periodic slurry flow type comes from
                        ' CMB_FixedCond_NomFlowSlurry, while the FlowrateFixed choice above uses
                        ' CMB_FlowTypeSlurry.
                        If SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then .SlurryFlowType = CMB_FixedCond_NomFlowSlurry.SelectedIndex

                        If OPT_FixedCond_Periodic_Detailed.Checked Then
                            If Not String.IsNullOrEmpty(TXT_Bore.Text) Then
                                .PD_Bore = CSingle(TXT_Bore.Text, False, False)
                                .PD_BoreUnits = CMB_BoreUnits.SelectedItem.ToString
                            Else
                                .PD_BoreUnits = "None"
                            End If
                            If Not String.IsNullOrEmpty(TXT_Stroke.Text) Then
                                .PD_Stroke = CSingle(TXT_Stroke.Text, False, False)
                                .PD_StrokeUnits = CMB_StrokeUnits.SelectedItem.ToString
                            Else
                                .PD_StrokeUnits = "None"
                            End If
                            If Not String.IsNullOrEmpty(TXT_RodLength.Text) Then
                                .PD_RodLength = CSingle(TXT_RodLength.Text, False, False)
                                .PD_RodLengthUnits = CMB_RodLengthUnits.SelectedItem.ToString
                            Else
                                .PD_RodLengthUnits = "None"
                            End If
                        End If
                    End If

                    If Not String.IsNullOrEmpty(TXT_AssignedFlowPressure.Text) Then
                        .DesignFlowHead = CSingle(TXT_AssignedFlowPressure.Text, False, False)
                        ' For a fixed compression ratio only the value is stored and
                        ' DesignFlowHeadUnits keeps its earlier value.
                        If Not OPT_Type_FixedCompressionRatio.Checked Then
                            .DesignFlowHeadUnits = CMB_FlowPressureUnits.SelectedItem.ToString
                        End If
                    Else
                        .DesignFlowHeadUnits = "None"
                        .DesignFlowHead = 0
                    End If

                    ' Nominal efficiency is transferred only for these three fixed types. Other
                    ' types leave it untouched.
                    If Not String.IsNullOrEmpty(TXT_NominalEfficiency.Text) Then
                        .NominalEfficiencyUnits = CMB_NominalEfficiencyUnits.Text
                        .NominalEfficiency = CSingle(TXT_NominalEfficiency.Text, False, False)
                    Else
                        .NominalEfficiencyUnits = "None"
                        .NominalEfficiency = 0
                    End If
            End Select

            ' The combo's selected value selects the derating block below. Methods 1, 2 and 4
            ' share one block, 3 and 0 have their own, and any other value leaves every derating
            ' field unchanged.
            .SlurryDerateMethod = CInt(CMB_DeratingMethod.SelectedValue)

            Select Case FormJctObj.JPump.SlurryDerateMethod
                Case 1, 2, 4
                    .SlurryDerateImpellerLink = GetOption(FRM_DeratingData, -1)
                    If Not String.IsNullOrEmpty(TXT_DerateImpellerSize.Text) Then
                        .SlurryDerateImpellerSize = CSingle(TXT_DerateImpellerSize.Text, False, False)
                        .SlurryDerateImpellerSizeUnits = CMB_DerateImpellerSizeUnits.Text
                    Else
                        .SlurryDerateImpellerSize = 0
                        .SlurryDerateImpellerSizeUnits = "None"
                    End If

                    .SlurryEffDeratingType = GetOption(FRM_EffDerating, -1)
                    ' The efficiency derating value is stored only when option 1 is chosen and the
                    ' box is not blank. Otherwise the earlier value stays.
                    If .SlurryEffDeratingType = 1 And Not String.IsNullOrEmpty(TXT_EffDerating.Text) Then .SlurryEffDeratingValue = CSingle(TXT_EffDerating.Text, False, False)

                    ' Percent fines belong only to method 1, and a blank box stores 0.
                    If .SlurryDerateMethod = 1 Then
                        If Not String.IsNullOrEmpty(TXT_DeratePercentFines.Text) Then
                            .SlurryDeratePercentFines = CSingle(TXT_DeratePercentFines.Text, False, False)
                        Else
                            .SlurryDeratePercentFines = 0
                        End If
                    End If

                Case 3
                    ' The three user coefficients start at -1, and each one is replaced only when
                    ' its box has text, so a blank box ends up as -1.
                    .UserPumpCH = -1
                    .UserPumpCQ = -1
                    .UserPumpCE = -1
                    If Not String.IsNullOrEmpty(TXT_UserHeadDerating.Text) Then .UserPumpCH = CSingle(TXT_UserHeadDerating.Text, False, False)
                    If Not String.IsNullOrEmpty(TXT_UserFlowDerating.Text) Then .UserPumpCQ = CSingle(TXT_UserFlowDerating.Text, False, False)
                    If Not String.IsNullOrEmpty(TXT_UserEffDerating.Text) Then .UserPumpCE = CSingle(TXT_UserEffDerating.Text, False, False)

                ' Method 0 clears the user coefficients to -1 and leaves the impeller and
                ' efficiency derating fields as they were.
                Case 0
                    .UserPumpCH = -1
                    .UserPumpCQ = -1
                    .UserPumpCE = -1

            End Select

            'Transfer viscosity correction data
            If FRM_InterstageBleedFlow.AFTChecked Then
                CHK_ViscosityCorrection.Checked = False
            End If
            If CHK_ViscosityCorrection.CheckState = Windows.Forms.CheckState.Checked Then
                .ViscosityCorrection = True
                If OPT_Type_Sizing.Checked Then .MaxEfficiencyType = MaxEfficiencyEnum.meDataSpecified
                .MaxEfficiencyType = GetOption(FRM_Viscosity, -1)
                If .MaxEfficiencyType = MaxEfficiencyEnum.meRatedSpeed_NonIteratedRatedSpeedVCorr Then .MaxEfficiencyType = 0
                ' Warman De-Rating is stored as -1, as the window's reload and the solver read it; it
                ' takes no BEP flow.
                If OPT_HeadCorrection_WarmanDerating.Checked Then .MaxEfficiencyType = -1
                ' A type of zero or less carries no best-efficiency flow, so the flow is cleared.
                If .MaxEfficiencyType <= 0 Then
                    .MaxEfficiencyFlow = 0
                    .MaxEfficiencyFlowUnits = "None"
                ElseIf .MaxEfficiencyType > 0 Then
                    ' The BEP flow option is added to the type. For example a viscosity option of
                    ' 1 and a BEP flow option of 1 store 2. The flow and its units are then read
                    ' from the boxes.
                    .MaxEfficiencyType = .MaxEfficiencyType + GetOption(FRM_BEPFlow, -1)
                    .MaxEfficiencyFlow = CSingle(TXT_MaxEffFlowRate.Text, False, False)
                    .MaxEfficiencyFlowUnits = CMB_MaxEffFlowRateUnits.Text
                End If
                ' Only a positive rated speed is kept. Zero or a negative entry stores 0.
                If CSingle(TXT_Inert_PumpSpeed.Text, False, False) > 0 Then .RatedPumpSpeedRPM = CSingle(TXT_Inert_PumpSpeed.Text, False, False) Else .RatedPumpSpeedRPM = 0
            Else
                .ViscosityCorrection = False
                ' Assigning False stores 0 here, the same value the no-BEP-flow path uses.
                .MaxEfficiencyType = False
                .MaxEfficiencyFlow = 0
                .MaxEfficiencyFlowUnits = "None"
                .RatedPumpSpeedRPM = 0
            End If

            'Transfer number of parallel pumps
            If FRM_InterstageBleedFlow.AFTChecked Then
                ' Interstage bleed flow forces NumPumps to 0 whatever the parallel-pump options
                ' show.
                .NumPumps = 0
            Else
                Select Case GetOption(FRM_NumParallelPumps, -1)
                    Case 0
                        .NumPumps = 0
                    Case 1
                        ' Option 2 stores the count as a negative minimum, for example 3 becomes
                        ' -3. Option 1 stores it as entered, and option 0 stores 0.
                        .NumPumps = CInteger(CMB_NumPumps.Text, False)
                    Case 2
                        'The number of pumps is stored as a negative integer corresponding to the minimum number of pumps
                        .NumPumps = -CInteger(CMB_NumPumps.Text, False)
                End Select
            End If

            ' The NPSH reference elevation is read only when the "same elevation" box is
            ' unchecked. Otherwise the stored value is kept.
            If CHK_ElevationSame.CheckState = CheckState.Unchecked Then .NPSHRefElevation = CSingle(TXT_NPSHRefElevation.Text, False, False)

        End With 'FormJctObj.JPump

        'Transfer data associated with the transient tab
        TransferTransientData(False)

        'Set raw data objects for the current active configuration if the user has selected to use raw data
        For iConfig = 1 To NumTempRawData
            ' Each pending raw-data slot is handled in one of three ways, depending on its
            ' overwrite flag and its keys. Empty slots are skipped.
            If Not mvarTempRawDataObj(iConfig) Is Nothing Then
                ' A positive overwrite flag commits the object through SetRawData. A configuration
                ' index greater than 0 then links that pump configuration to the object's RefKey
                ' and resets the custom name.
                If mvarTempRawDataOverwrite(iConfig) > 0 Then
                    SetRawData(mvarTempRawDataObj(iConfig), mvarTempRawDataOverwrite(iConfig))
                    If mvarRawDataConfigIndex(iConfig) > 0 Then
                        With FormJctObj.JPump.PumpConfig(mvarRawDataConfigIndex(iConfig))
                            'If overwriting an existing object, update all references to the original file key
                            If mvarTempRawDataOverwrite(iConfig) = Junction_Mod.RawDataOverwriteEnum.rawdataObjDuplicatedInHdwFile Then
                                RawDataManager.UpdateDataForAllReferences(FormJctObj, datasourceEnum.datasourceHydraulic, .RawDataFileName, mvarTempRawDataObj(iConfig).RefKey, 7)
                            End If
                            .RawDataFileName = mvarTempRawDataObj(iConfig).RefKey

                        End With
                        'Set the custom name to "None" since the data in the form is going to be different from the original custom data
                        FormJctObj.CustomName = "None"
                    End If
                ElseIf mvarTempRawDataOverwrite(iConfig) = 0 And mvarTempRawDataObj(iConfig).TempObjIndex > 0 Then
                    If RawDataManager(mvarTempRawDataObj(iConfig).TempObjIndex).NumRefObjects = 0 Then
                        FormJctObj.JPump.PumpConfig(mvarRawDataConfigIndex(iConfig)).RawDataFileName = mvarTempRawDataObj(iConfig).RefKey
                        mvarTempRawDataOverwrite(iConfig) = 1
                    End If
                ElseIf mvarTempRawDataOverwrite(iConfig) = 0 And EmptyString(mvarTempRawDataObj(iConfig).RefKey) Then
                    'Establish reference if being called for a single instance
                    mvarTempRawDataOverwrite(iConfig) = 1
                    SetRawData(mvarTempRawDataObj(iConfig), mvarTempRawDataOverwrite(iConfig))
                    FormJctObj.JPump.PumpConfig(mvarRawDataConfigIndex(iConfig)).RawDataFileName = mvarTempRawDataObj(iConfig).RefKey
                End If
            End If
        Next

        'If the custom name is not None then update the custom data if needed
        If Not EmptyString(FormJctObj.CustomName) Then
            ' This block runs only while a custom name is set. The current pump data is built
            ' first and then passed with OriginalCustomData into the scenario build.
            OtherData = FormJctObj.JPump.BuildJctTypeData(True)
            ' The result is later checked with AreAllFieldsNull. If any field in it is not null,
            ' the custom name is cleared because the form data no longer matches the custom entry.
            NewCustomData = FormJctObj.JPump.BuildJctTypeScenarioData(3, 2, OtherData, 0, 2, OriginalCustomData, 0, 0, DataSourceType, "", -1, 0, 0, 0, -1)
            'If the form is not being used for Custom Table Edit mode, then remove the non-custom/non-fixed data from the new data transfered from the form.
            If FormUsage <> specwinUsageEnum.specwinUsageCustomJctEdit Then NewCustomData = FormJctObj.JPump.RemoveNonCustomData(NewCustomData)
            'If there was data transfered then set the custom name to none since the data in the form will be different from the original custom data if was modified
            If Not AreAllFieldsNull(NewCustomData, 1) Then FormJctObj.CustomName = "None"
        End If

        'Transfer the design alert messages
        With FormJctObj
            ' Clearing first and re-adding only the checked items means alerts the user unchecked
            ' are dropped and none is added twice.
            .ClearAllDesignAlerts()
            For Each DesignAlertListbox As AFTListItem In LST_DesignAlerts.CheckedItems()
                ' Each checked alert is stored with its list value, marked as user specified and
                ' tied to the junction object type.
                .AddDesignAlert(DesignAlertListbox.Value, DesignAlertMsgEnum.DesignAlertUserSpecified, objtypesEnum.objtypeJct)
            Next
        End With

    End Sub

End Class
