' Fills the pump junction editor's controls from the junction object in FormJctObj, mostly from
' its JPump data. It runs as one long pass: reset, category and type, speed and control, submerged
' and check valve options, derating, impeller, viscosity and pump count, then transient model and
' four-quadrant setup, events, design alerts and the positive-displacement settings. LoadFlag
' stays raised for most of the pass. Several CheckedChanged and TextChanged handlers are called
' directly, because setting a control to the state it already has raises no event. The load also
' writes values back into JPump, such as the derived category, a forced integral check valve, the
' four-quadrant transform type and zeroed negative transient flags, so the object can change just
' by opening the form.
Option Compare Text

#Region "Imports"

Imports C1.Win.C1FlexGrid.Classic
Imports MatLibImpulse10V.clsInterpolator
Imports MatLibImpulse10V.clsDataSet

#End Region

Partial Friend Class Pump_Form
    Inherits Form

#Region "Load Pump Data to Form"
    ''' <summary>
    ''' The order of the blocks matters because later blocks read controls that earlier ones set.
    ''' The PD block near the end tests OPT_Category_PD, and the four-quadrant info call reads
    ''' TXT_Inert_PumpSpeed. The rated speed block also overwrites the inert speed box filled in the
    ''' category block. Moving a block can therefore change what the form shows.
    ''' </summary>
    Private Sub Load_PumpData()

        ' LoadFlag stays True until the last line, except that the pump curve graph step near the
        ' end sets it to False early. PreviousType is reset in the events block only while
        ' LoadFlag is set.
        LoadFlag = True

        'Clear data
        GRD_TransientData_FirstTransient.Clear()
        ' Both transient grids are emptied before any rows are written, so no earlier rows remain
        ' beside a data set with fewer points.
        GRD_TransientData_SecondTransient.Clear()

        SetupJctName(Me)

        ' Connected pipe labels are set only when CurrentJctIndex is above zero; zero or less
        ' skips them.
        If CurrentJctIndex > 0 Then SetConnectedPipeLabels()

        ' These resets give the blank or default state that later blocks override only when stored
        ' data is present. A field whose data is missing, or whose units cannot be selected,
        ' therefore stays empty or at these defaults.
        TXT_AssignedFlowPressure.Text = ""
        TXT_Speed.Text = ""
        TXT_ControlSetpoint.Text = ""
        OPT_ControlExceed_Always.Checked = True
        FRM_CloseVelocity.AFTCheckBox.Checked = False
        CHK_ViscosityCorrection.CheckState = CheckState.Unchecked 'Don't need this here cause SSL not available, and this is where 
        '                                            ' trip to the correction screen is made
        TXT_RatedPumpSpeedRPM.Text = ""
        TXT_MaxEffFlowRate.Text = ""
        TXT_Inertia.Text = ""
        TXT_RatedSpeed.Text = ""
        TXT_NumAngleIncr.Text = ""
        CHK_PreventBackRotation.CheckState = CheckState.Unchecked

        'Initialize custom information
        OriginalCustomData = ""
        ' The BuildJctTypeData(True) snapshot is taken only for a junction with a custom name;
        ' otherwise OriginalCustomData stays empty. SetCustomCombo runs before the snapshot is
        ' built.
        If Not EmptyString(FormJctObj.CustomName) Then
            SetCustomCombo(Me)
            OriginalCustomData = FormJctObj.JPump.BuildJctTypeData(True)
        End If

        With FormJctObj.JPump
            ' A negative PumpCategory is derived from PumpType and written back into JPump. Type 0
            ' gives 0, types 1 and 2 give 1 (the category that shows the PD option) and any other
            ' type gives 0. Example: category -1 with type 2 becomes category 1 and loads as PD.
            If .PumpCategory < 0 Then
                Select Case .PumpType
                    Case 0
                        .PumpCategory = 0
                    Case 1, 2
                        .PumpCategory = 1
                    Case Else
                        .PumpCategory = 0
                End Select
            End If
            ' The category picks the category option and part of the layout. Categories 0 and 5
            ' both show the centrifugal option and move FRM_CloseVelocity to the left edge of
            ' FRM_Type, 7 pixels below the bottom of FRM_CompressionThermodynamics. Category 5
            ' also shows the inert pump speed controls.
            Select Case .PumpCategory
                Case 0
                    OPT_Category_Centrifugal.Checked = True
                    FRM_CloseVelocity.Left = FRM_Type.Left
                    FRM_CloseVelocity.Top = FRM_CompressionThermodynamics.Top + FRM_CompressionThermodynamics.Height + 7
                Case 5 ' (inertial pumps) 
                    OPT_Category_Centrifugal.Checked = True
                    'Close velocity option not applicable
                    FRM_CloseVelocity.Left = FRM_Type.Left
                    FRM_CloseVelocity.Top = FRM_CompressionThermodynamics.Top + FRM_CompressionThermodynamics.Height + 7
                    LBL_Inert_PumpSpeed.Visible = True
                    TXT_Inert_PumpSpeed.Visible = True
                    LBL_Inert_RPM.Visible = True
                    ' The rated speed is shown here only when it is positive. The RatedSpeed block
                    ' further down can overwrite this box.
                    If .RatedPumpSpeedRPM > 0 Then
                        TXT_Inert_PumpSpeed.Text = ToSTR(.RatedPumpSpeedRPM)
                    End If
                Case 1
                    OPT_Category_PD.Checked = True
                    'Doesn't matter what parent this is, should not be enabled for the option version
                    If Not EnableMisaVoFeatures Then
                        FRM_PipingGroup.Visible = False
                    End If
                Case 2
                    ' Category 2 keeps both takeoff junction numbers in form fields. An upstream
                    ' junction above zero wins: it checks OPT_DownstreamJct and fills
                    ' CMB_SelectUpstreamJct. The downstream number is used only when the upstream
                    ' one is not positive. If both are zero or less, the takeoff options are left
                    ' as they were.
                    UpstreamJctForTakeoff = .UpstreamJctForTakeoffCalcs
                    DownstreamJctForTakeoff = .DownstreamJctForTakeoffCalcs
                    OPT_Category_Centrifugal.Checked = True
                    FRM_InterstageBleedFlow.AFTChecked = True
                    If UpstreamJctForTakeoff > 0 Then
                        OPT_DownstreamJct.Checked = True
                        LoadMultistagePumpList(CMB_SelectUpstreamJct, UpstreamJctForTakeoff)
                    ElseIf DownstreamJctForTakeoff > 0 Then
                        OPT_UpstreamJct.Checked = True
                        LoadMultistagePumpList(CMB_SelectDownstreamJct, DownstreamJctForTakeoff)
                    End If
                Case 3
                    OPT_Category_Fan.Checked = True
                Case 4
                    ' Category 4 shows the PAT option only when SSLEnabled is off; with it on, the
                    ' centrifugal option is checked instead.
                    If SSLEnabled Then
                        OPT_Category_Centrifugal.Checked = True
                    Else
                        OPT_Category_PAT.Checked = True
                    End If
            End Select

            'Load PD acceleration head data
            FRM_PDAccHead.AFTChecked = True
            FRM_PDAccHead.AFTChecked = False
            If .PumpCategory = 1 Then
                If .CalcPDAccHead Then
                    FRM_PDAccHead.AFTChecked = True
                    CMB_AccHead_PumpType.AFTListSetSelectedItem(.PDAccHead_PumpType)
                    ' The constant C is filled only for acceleration head pump type 0, and K only
                    ' for fluid type 0. Other selections leave those boxes untouched.
                    If .PDAccHead_PumpType = 0 Then TXT_AccHead_C.Text = CStr(.PDAccHead_C)
                    CMB_AccHead_FluidType.AFTListSetSelectedItem(.PDAccHead_FluidType)
                    If .PDAccHead_FluidType = 0 Then TXT_AccHead_K.Text = CStr(.PDAccHead_K)
                    TXT_AccHead_SpeedRPM.Text = CStr(.PDAccHead_SpeedRPM)
                End If
            End If

            'Load pump curve option
            Select Case .PumpType
                Case 0
                    If .PumpCategory = 5 Then
                        OPT_Type_CompressorMap.Checked = True
                    Else
                        OPT_Type_PumpCurve.Checked = True
                    End If
                Case 1
                    OPT_Category_PD.Checked = True
                    OPT_Type_VolumetricFlowFixed.Checked = True

                Case 2
                    OPT_Category_PD.Checked = True
                    OPT_Type_MassFlowFixed.Checked = True

                Case 3
                    If .PumpCategory = 1 Then
                        ClearOptions(FRM_Type)
                        FRM_Type.Visible = False
                    Else
                        OPT_Type_Sizing.Checked = True
                    End If
                    OPT_Type_HeadRiseFixed.Checked = True

                Case 4
                    If .PumpCategory = 1 Then
                        ClearOptions(FRM_Type)
                        FRM_Type.Visible = False
                    Else
                        OPT_Type_Sizing.Checked = True
                    End If
                    OPT_Type_PressureRiseFixed.Checked = True

                Case 5
                    If .PumpCategory = 1 Then
                        ClearOptions(FRM_Type)
                        FRM_Type.Visible = False
                    Else
                        OPT_Type_Sizing.Checked = True
                    End If
                    OPT_Type_FixedCompressionRatio.Checked = True

            End Select

            ' For transient models 2 and 5, when reverse flow is not allowed or unknown, a check
            ' valve that was off is turned on in JPump and CloseVelocity is reset to 0. A valve
            ' that is already on keeps its stored close velocity.
            If (.TransientModel = 5 Or .TransientModel = 2) And (.ReverseFlowAllowed = ReverseFlowType.ReverseFlowNotAllowed Or .ReverseFlowAllowed = ReverseFlowType.ReverseFlowTypeUnknown) Then
                If Not .IntegralCheckValve Then
                    .IntegralCheckValve = True
                    .CloseVelocity = 0
                End If
            End If

            ' The check box follows IntegralCheckValve after that adjustment. Models 2 and 5 with
            ' reverse flow not allowed or unknown therefore always show it checked.
            Select Case .IntegralCheckValve
                Case False
                    FRM_CloseVelocity.AFTCheckBox.Checked = False
                Case True
                    FRM_CloseVelocity.AFTCheckBox.Checked = True
            End Select

            ' The unknown state is shown unchecked, the same as false.
            Select Case .SubmergedPump
                Case BooleanOption.BooleanOptionTrue
                    FRM_SubmergedPump.AFTCheckBox.Checked = True
                Case BooleanOption.BooleanOptionFalse, BooleanOption.BooleanOptionUnknown
                    FRM_SubmergedPump.AFTCheckBox.Checked = False
            End Select

            ' Calling FRM_SubmergedPump_CheckedChanged directly makes its work run whether or not
            ' the assignment above changed the check state.
            FRM_SubmergedPump_CheckedChanged()

            'Submerged pump condition
            TXT_SubmergedPressure.Text = ""
            ' Surface type, pressure, depth and temperature are loaded only when SubmergedPump
            ' equals -1. Each value is written only when Change_ComboBox_ListIndex returns True
            ' for its stored units.
            If .SubmergedPump = -1 Then
                ClearOptions(FRM_SubmergedPump)
                Select Case .SubmergedPumpSurfaceType
                    Case SubmergedPumpSurfaceTypeEnum.Head
                        OPT_SubmergedPressureType_Head.Checked = True
                    Case SubmergedPumpSurfaceTypeEnum.SurfaceConditions
                        OPT_SubmergedPressureType_Surface.Checked = True
                    Case SubmergedPumpSurfaceTypeEnum.Pressure
                        OPT_SubmergedPressureType_Pressure.Checked = True
                End Select

                If Change_ComboBox_ListIndex(CMB_SubmergedPressureUnits, .SubmergedPumpPressureUnits) Then
                    TXT_SubmergedPressure.Text = ToSTR(.SubmergedPumpPressure)
                End If

                If Change_ComboBox_ListIndex(CMB_SubmergedDepthUnits, .SubmergedPumpDepthUnits) Then
                    TXT_SubmergedDepth.Text = ToSTR(.SubmergedPumpDepth)
                End If
                ' For the head and pressure surface types, the depth box is emptied again after
                ' being filled, so depth is left only for surface conditions.
                If OPT_SubmergedPressureType_Head.Checked Or OPT_SubmergedPressureType_Pressure.Checked Then TXT_SubmergedDepth.Text = ""

                If Change_ComboBox_ListIndex(CMB_SubmergedTemperatureUnits, .SubmergedPumpTemperatureUnits) Then
                    TXT_SubmergedTemperature.Text = ToSTR(.SubmergedPumpTemperature)
                End If
            End If

            'Get close velocity info from datafile
            TXT_CloseVelocity.Text = ""
            TXT_DeltaPressure.Text = ""
            ' Both boxes start empty. For an integral check valve each is set to "0" and then
            ' replaced by its stored value, but only when the stored units exist and can be
            ' selected. DeltaPressureType 0 checks head and 1 checks pressure; any other value
            ' leaves both options cleared.
            ClearOptions(FRM_CloseVelocity)
            Select Case .DeltaPressureType
                Case 0
                    OPT_DeltaPressureType_Head.Checked = True
                Case 1
                    OPT_DeltaPressureType_Pressure.Checked = True
            End Select
            If .IntegralCheckValve Then
                TXT_CloseVelocity.Text = "0"
                If UnitsExist(.CloseVelocityUnits) Then
                    If Change_ComboBox_ListIndex(CMB_CloseVelocityUnits, .CloseVelocityUnits) Then
                        TXT_CloseVelocity.Text = ToSTR(.CloseVelocity)
                    End If
                End If

                ' The tooltip image for the MC option depends on the sign of the close velocity
                ' now in the box. "0" or a positive value gives the standard graph and a negative
                ' value gives the deadhead graph. Example: a stored -0.5 with selectable units
                ' shows the deadhead image, while units that cannot be selected leave "0" and the
                ' standard image.
                If CDbl(TXT_CloseVelocity.Text) >= 0 Then
                    TT_PmpfrmImages.SetToolTipImage(OPT_HydroModel_MC, My.Resources.pmpfrm_graphMC)
                Else
                    TT_PmpfrmImages.SetToolTipImage(OPT_HydroModel_MC, My.Resources.pmpfrm_graphMCDeadhead)
                End If

                TXT_DeltaPressure.Text = "0"
                If UnitsExist(.DeltaPressureUnits) Then
                    If Change_ComboBox_ListIndex(CMB_DeltaPressureUnits, .DeltaPressureUnits) Then
                        TXT_DeltaPressure.Text = ToSTR(.DeltaPressure)
                    End If
                End If
            End If


            ' The box is the inverse of BackwardsRotationAllowed, so allowed backwards rotation
            ' shows it unchecked.
            SetCheckBox(CHK_PreventBackRotation, Not .BackwardsRotationAllowed)

            'Pump speed
            TXT_ControlSetpoint.Text = ""
            ' Any value other than the stagnation member selects static pressure control.
            If .ControlPressureStagnation = PumpControlPressureEnum.PumpControlPressureStagnation Then
                OPT_StagnationControl_Stagnation.Checked = True
            Else
                OPT_StagnationControl_Static.Checked = True
            End If

            ' Only PumpType 0 can use variable speed. ControlType 0 means fixed speed, and any
            ' nonzero value selects variable speed, with values 1 to 6 mapped to the six setpoint
            ' options. Each option's CheckedChanged handler is called right after checking it, so
            ' it runs even when the option was already checked and no event fires.
            Select Case .PumpType
                Case 0
                    If .ControlType = 0 Then
                        OPT_Speed_Fixed.Checked = True
                        OPT_Speed_Fixed_CheckedChanged(OPT_Speed_Fixed, New System.EventArgs)
                        ' Speed and minimum speed are stored as fractions and shown as
                        ' percentages, so 0.95 shows as 95. Zero or negative values leave the
                        ' boxes untouched; TXT_Speed was emptied at the start.
                        If .Speed > 0 Then TXT_Speed.Text = ToSTR(100.0# * .Speed)
                        If .MinPumpSpeed > 0 Then TXT_MinSpeed.Text = ToSTR(100.0# * .MinPumpSpeed)
                    Else
                        OPT_Speed_Variable.Checked = True
                        OPT_Speed_Variable_CheckedChanged(OPT_Speed_Variable, New System.EventArgs)
                        Select Case .ControlType
                            Case 1
                                OPT_ControlType_VolumetricFlow.Checked = True
                                OPT_ControlType_VolumetricFlow_CheckedChanged(OPT_ControlType_VolumetricFlow, New System.EventArgs)
                            Case 2
                                OPT_ControlType_MassFlow.Checked = True
                                OPT_ControlType_MassFlow_CheckedChanged(OPT_ControlType_MassFlow, New System.EventArgs)
                            Case 3
                                OPT_ControlType_DischargeHead.Checked = True
                                OPT_ControlType_DischargeHead_CheckedChanged(OPT_ControlType_DischargeHead, New System.EventArgs)
                            Case 4
                                OPT_ControlType_DischargePressure.Checked = True
                                OPT_ControlType_DischargePressure_CheckedChanged(OPT_ControlType_DischargePressure, New System.EventArgs)
                            Case 5
                                OPT_ControlType_SuctionHead.Checked = True
                                OPT_ControlType_SuctionHead_CheckedChanged(OPT_ControlType_SuctionHead, New System.EventArgs)
                            Case 6
                                OPT_ControlType_SuctionPressure.Checked = True
                                OPT_ControlType_SuctionPressure_CheckedChanged(OPT_ControlType_SuctionPressure, New System.EventArgs)
                        End Select
                        ' The setpoint value is shown whenever its units exist, whether or not the
                        ' units combo accepts the stored unit.
                        If UnitsExist(.ControlUnits) Then
                            TXT_ControlSetpoint.Text = ToSTR(.ControlValue)
                            TXT_ControlSetpoint.Text = ToSTR(.ControlValue)
                            If Change_ComboBox_ListIndex(CMB_ControlSetpointUnits, .ControlUnits) Then
                            End If
                        End If

                        ' ControlIfExceeded 0, 1 and 2 map to always, exceeds and below. Any other
                        ' value keeps the always option that was checked at the start.
                        Select Case .ControlIfExceeded
                            Case 0
                                OPT_ControlExceed_Always.Checked = True
                            Case 1
                                OPT_ControlExceed_ExceedsSetting.Checked = True
                            Case 2
                                OPT_ControlExceed_BelowSetting.Checked = True
                        End Select

                        ' In settling slurry mode, SlurryFlowType is used directly as the combo's
                        ' index.
                        If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then CMB_ControlFlowTypeSlurry.SelectedIndex = .SlurryFlowType

                    End If

                ' Fixed volumetric and mass flow types always run at fixed speed. A stored speed
                ' of zero or less fills the box with 100 percent.
                Case 1, 2

                    OPT_Speed_Fixed.Checked = True

                    If .Speed > 0 Then TXT_Speed.Text = ToSTR(100.0# * .Speed) Else TXT_Speed.Text = "100"

                    ' Flow units are set in two steps, as in the pressure case below: first the
                    ' preferred flow units, then the stored units. If the stored units cannot be
                    ' selected, the type options are cleared and the option for PumpType is
                    ' checked again, so the frame still shows a choice. A DesignFlowHead of zero
                    ' or less shows empty.
                    If UnitsExist(.DesignFlowHeadUnits) Then
                        Dim preferredUnits As String = GetPreferredFlowUnits(ParameterData.FlowType)

                        If Change_ComboBox_ListIndex(CMB_FlowPressureUnits, preferredUnits) Then
                            'Preferred units loaded properly
                        End If

                        If Not Change_ComboBox_ListIndex(CMB_FlowPressureUnits, .DesignFlowHeadUnits) Then 'Not a flow unit
                            ClearOptions(FRM_Type)
                            Select Case .PumpType
                                Case 0
                                    OPT_Type_VolumetricFlowFixed.Checked = True
                                Case 1
                                    OPT_Type_VolumetricFlowFixed.Checked = True
                                Case 2
                                    OPT_Type_MassFlowFixed.Checked = True
                                Case 3
                                    OPT_Type_HeadRiseFixed.Checked = True
                                Case 4
                                    OPT_Type_PressureRiseFixed.Checked = True
                            End Select
                        End If

                        If .DesignFlowHead > 0 Then
                            TXT_AssignedFlowPressure.Text = ToSTR(.DesignFlowHead)
                        Else
                            TXT_AssignedFlowPressure.Text = ""
                        End If

                        If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then CMB_FlowTypeSlurry.SelectedIndex = .SlurryFlowType

                    Else
                        TXT_AssignedFlowPressure.Text = ""
                    End If


                ' Head rise and pressure rise types use the preferred pressure units. Unlike the
                ' flow types, the value is shown whenever its units exist, even when it is zero or
                ' negative. Nominal efficiency is shown only when its units can be selected.
                Case 3, 4

                    OPT_Speed_Fixed.Checked = True

                    'Flow or Pressure
                    If UnitsExist(.DesignFlowHeadUnits) Then
                        'By loading the preferred unit first and then selecting the actual unit, we
                        'ensure that if the default unit was saved by mistake, we will override it with the preferred unit.
                        Dim preferredUnits As String = GetPreferredFlowUnits(ParameterData.PressureType)

                        If Change_ComboBox_ListIndex(CMB_FlowPressureUnits, preferredUnits) Then
                            'Preferred units loaded properly
                        End If

                        If Not Change_ComboBox_ListIndex(CMB_FlowPressureUnits, .DesignFlowHeadUnits) Then 'Not a flow unit
                            ClearOptions(FRM_Type)
                            Select Case .PumpType
                                Case 0
                                    OPT_Type_PumpCurve.Checked = True
                            End Select
                        End If

                        TXT_AssignedFlowPressure.Text = ToSTR(.DesignFlowHead)
                    Else
                        TXT_AssignedFlowPressure.Text = ""
                    End If

                    'Nominal Efficiency
                    If UnitsExist(.NominalEfficiencyUnits) Then
                        If Change_ComboBox_ListIndex(CMB_NominalEfficiencyUnits, .NominalEfficiencyUnits) Then
                            TXT_NominalEfficiency.Text = ToSTR(.NominalEfficiency)
                        End If
                    End If

                ' Type 5 shows DesignFlowHead only when it is positive, with no units step for it.
                Case 5
                    OPT_Speed_Fixed.Checked = True

                    If .DesignFlowHead > 0 Then
                        TXT_AssignedFlowPressure.Text = ToSTR(.DesignFlowHead)
                    Else
                        TXT_AssignedFlowPressure.Text = ""
                    End If

                    If UnitsExist(.NominalEfficiencyUnits) Then
                        If Change_ComboBox_ListIndex(CMB_NominalEfficiencyUnits, .NominalEfficiencyUnits) Then
                            TXT_NominalEfficiency.Text = ToSTR(.NominalEfficiency)
                        End If
                    End If

            End Select

            ' The list starts with "(none)" as data 0 and then adds only general groups, each with
            ' its group index as data. A junction numbered above zero lists only the groups that
            ' contain it; an unnumbered junction lists every general group. Example: three general
            ' groups where only group 2 holds junction 7 give "(none)" and group 2.
            If EnableMisaVoFeatures Then
                CMB_PipingGroup.BindStart()
                CMB_PipingGroup.AFTListAdd("(none)", 0)
                Dim index As Integer
                For index = 1 To WkspGroups.NumGroups
                    If WkspGroups.Item(index).GroupType = Group_Cls.grouptypeEnum.grouptypeGeneral Then
                        If FormJctObj.Number > 0 Then
                            If WkspGroups.Item(index).IsJctInGroup(FormJctObj.Number) Then CMB_PipingGroup.AFTListAdd(WkspGroups.Item(index).GroupName, index)
                        Else
                            CMB_PipingGroup.AFTListAdd(WkspGroups.Item(index).GroupName, index)
                        End If
                    End If
                Next
                CMB_PipingGroup.BindEnd()

                ' The stored group is selected by its value. When no item matches, SelectedIndex
                ' stays below zero and the selection falls back to "(none)".
                If EmptyString(.PipingGroup) Then
                    CMB_PipingGroup.AFTListSetSelectedItem(0)
                Else
                    CMB_PipingGroup.AFTListSetSelectedItem(.PipingGroup)
                    If CMB_PipingGroup.SelectedIndex < 0 Then CMB_PipingGroup.AFTListSetSelectedItem(0)
                End If
            Else
                FRM_PipingGroup.Visible = False
            End If

            ' Each derate method from 0 to 4 is mapped to a list position through AFTListGetIndex,
            ' so the combo order need not match the stored numbers. Any other value leaves the
            ' selection as it was.
            Select Case .SlurryDerateMethod
                Case 0
                    CMB_DeratingMethod.SelectedIndex = CMB_DeratingMethod.AFTListGetIndex(0)
                Case 1
                    CMB_DeratingMethod.SelectedIndex = CMB_DeratingMethod.AFTListGetIndex(1)
                Case 4
                    CMB_DeratingMethod.SelectedIndex = CMB_DeratingMethod.AFTListGetIndex(4)
                Case 2
                    CMB_DeratingMethod.SelectedIndex = CMB_DeratingMethod.AFTListGetIndex(2)
                Case 3
                    CMB_DeratingMethod.SelectedIndex = CMB_DeratingMethod.AFTListGetIndex(3)
            End Select

            ' Slurry derating details load only in settling slurry mode, after both option groups
            ' are cleared. Methods 1, 2 and 4 read the impeller link, and link 1 also reads the
            ' impeller size when its units can be selected. Percent fines is shown only for method
            ' 1, and the efficiency value only when the user-specified option is checked.
            If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                ClearOptions(FRM_DeratingData)
                ClearOptions(FRM_EffDerating)

                'Added three methods that derate using % solids
                If .SlurryDerateMethod = 1 Or .SlurryDerateMethod = 2 Or .SlurryDerateMethod = 4 Then
                    Select Case .SlurryDerateImpellerLink
                        Case 0
                            OPT_DeratingImpellerLink_LinkToPumpCurve.Checked = True
                        Case 1
                            OPT_DeratingImpellerLink_Specify.Checked = True
                    End Select

                    If .SlurryDerateImpellerLink = 1 Then
                        If Change_ComboBox_ListIndex(CMB_DerateImpellerSizeUnits, .SlurryDerateImpellerSizeUnits) Then
                            TXT_DerateImpellerSize.Text = ToSTR(.SlurryDerateImpellerSize)
                        End If
                    End If

                End If

                Select Case .SlurryEffDeratingType
                    Case 0
                        OPT_EffDerating_EffSameAsHead.Checked = True
                    Case 1
                        OPT_EffDerating_UserSpecified.Checked = True
                End Select
                If OPT_EffDerating_UserSpecified.Checked Then TXT_EffDerating.Text = ToSTR(.SlurryEffDeratingValue)
                If .SlurryDerateMethod = 1 Then TXT_DeratePercentFines.Text = ToSTR(.SlurryDeratePercentFines)
            End If

            ' Method 3 holds user factors for head, flow and efficiency, and this block runs in
            ' any slurry mode. A factor of zero or less shows empty: a head factor of 0.9 shows
            ' 0.9, and 0 shows nothing.
            If FormJctObj.JPump.SlurryDerateMethod = 3 Then
                'User derating factors
                If .UserPumpCH <= 0 Then
                    TXT_UserHeadDerating.Text = ""
                Else
                    TXT_UserHeadDerating.Text = ToSTR(.UserPumpCH)
                End If

                If .UserPumpCQ <= 0 Then
                    TXT_UserFlowDerating.Text = ""
                Else
                    TXT_UserFlowDerating.Text = ToSTR(.UserPumpCQ)
                End If

                If .UserPumpCE <= 0 Then
                    TXT_UserEffDerating.Text = ""
                Else
                    TXT_UserEffDerating.Text = ToSTR(.UserPumpCE)
                End If
            End If

            'Load impeller ratio data
            If .PumpType <> 0 Then
                FRM_ImpellerRatio.AFTCheckBox.Checked = False
            Else
                Select Case .ImpellerVariationType
                    Case 0 'Pump
                        FRM_ImpellerRatio.AFTCheckBox.CheckState = CheckState.Unchecked
                    Case 1 'Trim as a %
                        FRM_ImpellerRatio.AFTCheckBox.CheckState = CheckState.Checked
                        ClearOptions(FRM_ImpellerRatio)
                        OPT_ImpellerRatio_RatioAsPercent.Checked = True
                        TXT_ImpellerRatio.Text = ToSTR(.ImpellerRatio * 100.0!)

                    Case 2 'Trim as a size
                        ClearOptions(FRM_ImpellerRatio)
                        FRM_ImpellerRatio.AFTCheckBox.CheckState = CheckState.Checked
                        If .ImpellerSize > 0 Then
                            OPT_ImpellerRatio_ActualImpeller.Checked = True
                            TXT_ImpellerTrim.Text = ToSTR(.ImpellerSize)
                        Else
                            FRM_ImpellerRatio.AFTCheckBox.CheckState = CheckState.Unchecked
                        End If

                End Select
            End If

            'Load viscosity correction
            LoadingPumpViscosityCorrectionData = True
            If .ViscosityCorrection <> ViscosityCorrectionType.NoViscosityCorrection Then
                ' Set by its state: Mono raises CheckStateChanged, which loads the correction, only then.
                CHK_ViscosityCorrection.CheckState = CheckState.Checked
            Else
                'No viscosity data loaded, set check box but don't trip correct factor screen to appear
                CHK_ViscosityCorrection.Checked = False
                ' The box was already unchecked at the start of the load, so setting Checked to
                ' False raises no CheckStateChanged event; the handler is called directly so its
                ' work still runs.
                CHK_ViscosityCorrection_CheckStateChanged(Me, New System.EventArgs)
            End If

            'Number and type of pumps
            ClearOptions(FRM_NumParallelPumps)
            ' The sign of NumPumps picks the arrangement: 0 means one pump, positive means
            ' parallel and negative means series. The count shown comes from NumberParallelPumps
            ' or NumberSeriesPumps, not from NumPumps.
            Select Case .NumPumps
                Case 0
                    OPT_MultiplePumps_OnePump.Checked = True
                Case Is > 0
                    OPT_MultiplePumps_Parallel.Checked = True
                    CMB_NumPumps.Text = CStr(.NumberParallelPumps)
                Case Is < 0
                    OPT_MultiplePumps_Series.Checked = True
                    CMB_NumPumps.Text = CStr(.NumberSeriesPumps)
            End Select
        End With

        ' The grid headers are built before any transient rows are written. They are built again
        ' further down when user-specified angle increments are loaded.
        LoadTransientGridHeaders()

        ' AFTListGetIndex maps the stored model number to its position in the combo list.
        CMB_TransientModel.SelectedIndex = CMB_TransientModel.AFTListGetIndex(FormJctObj.JPump.TransientModel)

        Select Case FormJctObj.JPump.FourQuadDataAngleType
            Case 0
                OPT_AngleType_A.Checked = True
            Case 1
                OPT_AngleType_B.Checked = True

        End Select

        'Load 4Q Data 
        FourQuadAutomaticSelection = FormJctObj.JPump.FourQuadAutomaticSelection

        ' temp4QData is filled from the stored four-quadrant data through CopyMeFrom, after the
        ' automatic-selection flag is taken from JPump.
        temp4QData.CopyMeFrom(FormJctObj.JPump.FourQuadData)

        'Load rated conditions
        If FormJctObj.JPump.TransientModel = 7 Or FormJctObj.JPump.TransientModel = 4 _
            Or FormJctObj.JPump.TransientModel = 6 Or FormJctObj.JPump.TransientModel = 3 Then
            Select Case FormJctObj.JPump.FourQuadRatedConditions
                Case 0 'SS
                    OPT_RatedConditions_SteadyState.Checked = True
                    FormJctObj.JPump.FourQuadEntry_TransformType = 1
                    FourQuadSSOPOnEntry = True
                Case 2
                    OPT_RatedConditions_FourQuadInSteady.Checked = True
                    FormJctObj.JPump.FourQuadEntry_TransformType = 0
                Case Else
                    OPT_RatedConditions_BEP.Checked = True
                    FormJctObj.JPump.FourQuadEntry_TransformType = 0
            End Select
        End If

        'Initialization to parameters for the 4Q Operating Point Trackbar
        If FormJctObj.JPump.FourQuadEntry_TransformType = 1 And FormJctObj.JPump.FourQuadRatedConditions = 2 Then
            GRA_Curve.Controls.Add(TRK_4QOP)
            pnl_Tab_Curve_PumpGraph.Controls.Add(PNL_4QOP)
            RevealAndPlace4QOPTrackbar()

            If FormJctObj.JPump.CurrentConfig > 0 Then
                Dim maxtX As Integer

                ' MaxGraphX is floored, so 123.7 gives 123. If that is not above Minimum, Maximum
                ' becomes Minimum plus 1, so the range is never empty.
                maxtX = CInt(Math.Floor(FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).MaxGraphX))

                If maxtX > TRK_4QOP.Minimum Then
                    TRK_4QOP.Maximum = maxtX
                Else
                    TRK_4QOP.Maximum = TRK_4QOP.Minimum + 1
                End If

            Else
                ' A tested operating point of -1, or one not above Minimum, falls back to 100. IIf
                ' evaluates both branches and returns Object, so CInt converts the result.
                TRK_4QOP.Maximum = CInt(IIf(FormJctObj.JPump.FourQuadEntry_TransformTestedOP = -1 Or FormJctObj.JPump.FourQuadEntry_TransformTestedOP <= TRK_4QOP.Minimum, 100, FormJctObj.JPump.FourQuadEntry_TransformTestedOP))
            End If

            ' The value is placed before the controls are shown. The mouse-up handler is then
            ' called directly with the form as sender, so its handling of the trackbar value runs
            ' once during the load.
            SetSSOPValueOnTrackbar()
            TRK_4QOP.Visible = True
            PNL_4QOP.Visible = True
            TRK_4QOP_mouseup(Me, New System.EventArgs)
        End If

        ' Category 4 puts RatedSpeed in the turbine speed box; other categories put it in the
        ' inert pump speed box. With no positive RatedSpeed, a positive RatedPumpSpeedRPM fills
        ' the inert box. If both are zero or less, the boxes keep what earlier blocks put there.
        If FormJctObj.JPump.RatedSpeed > 0 Then
            If FormJctObj.JPump.PumpCategory = 4 Then
                TXT_PAT_RatedTurbineSpeed.Text = ToSTR(FormJctObj.JPump.RatedSpeed)
            Else
                TXT_Inert_PumpSpeed.Text = ToSTR(FormJctObj.JPump.RatedSpeed)
            End If
        ElseIf FormJctObj.JPump.RatedPumpSpeedRPM > 0 Then
            TXT_Inert_PumpSpeed.Text = ToSTR(FormJctObj.JPump.RatedPumpSpeedRPM)
        End If

        ' The TextChanged handler is called directly so it runs on the loaded value. The label
        ' shows, for example, "(1780  rpm)" with two spaces, but only when RatedSpeed is positive.
        ' A speed that came only from RatedPumpSpeedRPM still gives "(Undefined)".
        TXT_Inert_PumpSpeed_TextChanged(Me, New System.EventArgs)
        If FormJctObj.JPump.RatedSpeed > 0 Then
            LBL_Trans_Startup_RatedSpeed.Text = "(" + TXT_Inert_PumpSpeed.Text + "  rpm)"
        Else
            LBL_Trans_Startup_RatedSpeed.Text = "(Undefined)"
        End If

        ' For models 2 and above, an inertia type at or below InertiaTypeUnknown shows the stored
        ' inertia as estimated and read-only, with its units. Any other type is custom and
        ' editable, and shows the value only when its units can be selected. Each branch checks
        ' its own option, so it decides over the two single-line checks before the If.
        If FormJctObj.JPump.TransientModel >= 2 Then 'incorporates inert pump inertia selections
            If FormJctObj.JPump.RotationalInertiaType = RotationalInertiaNotSpecified Then OPT_InertRot_Estimated.Checked = True
            If FormJctObj.JPump.RotationalInertiaType = RotationalInertiaExact Then OPT_InertRot_Custom.Checked = True
            If FormJctObj.JPump.RotationalInertiaType <= InertiaTypeUnknown Then
                OPT_InertRot_Estimated.Checked = True
                TXT_InertRot.Text = ToSTR(FormJctObj.JPump.Inertia)
                TXT_InertRot.ReadOnly = True
                Call Change_ComboBox_ListIndex(CMB_InertRotUnits, FormJctObj.JPump.InertiaUnits)
            Else
                TXT_InertRot.ReadOnly = False
                OPT_InertRot_Custom.Checked = True
                If Change_ComboBox_ListIndex(CMB_InertRotUnits, FormJctObj.JPump.InertiaUnits) Then
                    TXT_InertRot.Text = ToSTR(FormJctObj.JPump.Inertia)
                End If
            End If

            'Load 4Q info
            CMB_FourQuadDataSource.SelectedIndex = CMB_FourQuadDataSource.AFTListGetIndex(FormJctObj.JPump.FourQuadSource)
            ' A source above -1 shows the data set label: 0 as user specified, any other value as
            ' the selected list name. If the stored source is not in the list, the first entry is
            ' selected.
            If FormJctObj.JPump.FourQuadSource > -1 Then
                If FormJctObj.JPump.FourQuadSource = 0 Then
                    LBL_4QDataSet.Text = "Ns = User Specified"
                Else
                    LBL_4QDataSet.Text = CMB_FourQuadDataSource.AFTListSelectedNameText
                End If
                LBL_4QDataSet.Visible = True
            End If
            If CMB_FourQuadDataSource.SelectedIndex < 0 Then CMB_FourQuadDataSource.SelectedItem = CMB_FourQuadDataSource.AFTList(0)

            ' When the first entry is selected and NumAngleIncr is positive, the count is shown
            ' and LoadTransientGridHeaders is called again after the box is filled.
            If CMB_FourQuadDataSource.SelectedIndex = 0 And FormJctObj.JPump.NumAngleIncr > 0 Then
                TXT_NumAngleIncr.Text = ToSTR(FormJctObj.JPump.NumAngleIncr)
                Call LoadTransientGridHeaders()
            End If
        Else
            ' Below model 2, only category 4 loads inertia, using the same rules as the branch
            ' above.
            If FormJctObj.JPump.PumpCategory = 4 Then 'PAT
                'Load inertia and inertia type
                If FormJctObj.JPump.RotationalInertiaType = RotationalInertiaNotSpecified Then OPT_InertRot_Estimated.Checked = True
                If FormJctObj.JPump.RotationalInertiaType = RotationalInertiaExact Then OPT_InertRot_Custom.Checked = True
                If FormJctObj.JPump.RotationalInertiaType <= InertiaTypeUnknown Then
                    OPT_InertRot_Estimated.Checked = True
                    TXT_InertRot.Text = ToSTR(FormJctObj.JPump.Inertia)
                    TXT_InertRot.ReadOnly = True
                    Call Change_ComboBox_ListIndex(CMB_InertRotUnits, FormJctObj.JPump.InertiaUnits)
                Else
                    TXT_InertRot.ReadOnly = False
                    OPT_InertRot_Custom.Checked = True
                    If Change_ComboBox_ListIndex(CMB_InertRotUnits, FormJctObj.JPump.InertiaUnits) Then
                        TXT_InertRot.Text = ToSTR(FormJctObj.JPump.Inertia)
                    End If
                End If
            End If
        End If

        'Get info about Hydraulic Transient option
        Select Case FormJctObj.JPump.TransientModel
            Case 0 'No transient
                OPT_Trans_None.Checked = True
                OPT_HydroModel_MC.Checked = True
            Case 1 ' general
                OPT_Trans_vTime.Checked = True
                OPT_HydroModel_MC.Checked = True
                ' load transient data
                For index As Integer = 0 To 1
                    Select Case index
                        Case 0
                            ResetMaxGridRowsOnDataLoad(GRD_TransientData_FirstTransient, FormJctObj.JPump.TransientData(index).NumDataPoints, 1, TransientMaxRows)
                            'Place data in grid
                            For row As Integer = 1 To FormJctObj.JPump.TransientData(index).NumDataPoints
                                'Check for X unit differences between flowtype and U3 TransientData
                                If ParameterData.PreferredUnits(FlowType) = FormJctObj.JPump.TransientData(index).XUnits Then
                                    GRD_TransientData_FirstTransient.TextMatrix(row, 1) = ToSTR(FormJctObj.JPump.TransientData(index).XValue(row))
                                Else
                                    ' When the stored X units differ from the preferred flow
                                    ' units, X is multiplied by GetConversionFactor and formatted
                                    ' with FormatStandard; with a factor of 2, a stored 3 shows as
                                    ' 6. Because of Option Compare Text, the units test ignores
                                    ' case.
                                    GRD_TransientData_FirstTransient.TextMatrix(row, 1) = FormatStandard(FormJctObj.JPump.TransientData(index).XValue(row) * GetConversionFactor(FlowType, FormJctObj.JPump.TransientData(index).XUnits, ParameterData.PreferredUnits(FlowType)))
                                End If

                                If FormJctObj.JPump.TransientData(index).YValue(row, 1) > GetSpecialOutputFlags(0) Then
                                    GRD_TransientData_FirstTransient.TextMatrix(row, 2) = ToSTR(FormJctObj.JPump.TransientData(index).YValue(row, 1))
                                Else
                                    GRD_TransientData_FirstTransient.TextMatrix(row, 2) = ""
                                End If

                            Next
                            'Turn on Repeat checkbox
                            SetCheckBox(CHK_RepeatTransient_FirstTransient, FormJctObj.JPump.RepeatTransient(index))
                        Case 1
                            ' The second data set follows the same steps as the first, into the
                            ' second grid and its repeat box.
                            ResetMaxGridRowsOnDataLoad(GRD_TransientData_SecondTransient, FormJctObj.JPump.TransientData(index).NumDataPoints, 1, TransientMaxRows)
                            'Place data in grid
                            For row As Integer = 1 To FormJctObj.JPump.TransientData(index).NumDataPoints
                                'Check for X unit differences between flowtype and U3 TransientData
                                If ParameterData.PreferredUnits(FlowType) = FormJctObj.JPump.TransientData(index).XUnits Then
                                    GRD_TransientData_SecondTransient.TextMatrix(row, 1) = ToSTR(FormJctObj.JPump.TransientData(index).XValue(row))
                                Else
                                    GRD_TransientData_SecondTransient.TextMatrix(row, 1) = FormatStandard(FormJctObj.JPump.TransientData(index).XValue(row) * GetConversionFactor(FlowType, FormJctObj.JPump.TransientData(index).XUnits, ParameterData.PreferredUnits(FlowType)))
                                End If

                                If FormJctObj.JPump.TransientData(index).YValue(row, 1) > GetSpecialOutputFlags(0) Then
                                    GRD_TransientData_SecondTransient.TextMatrix(row, 2) = ToSTR(FormJctObj.JPump.TransientData(index).YValue(row, 1))
                                Else
                                    GRD_TransientData_SecondTransient.TextMatrix(row, 2) = ""
                                End If

                            Next
                            'Turn on Repeat checkbox
                            SetCheckBox(CHK_RepeatTransient_SecondTransient, FormJctObj.JPump.RepeatTransient(index))
                    End Select

                Next 'for data sets in FormJctObj.JPump
            ' Model 2 loads data only when AbsoluteTime is 2 or more, and then puts data set 0
            ' into the second grid; the single-pass loop keeps index at 0. Its Y threshold call
            ' passes True as the second argument.
            Case 2 ' general trip
                OPT_Trans_Trip.Checked = True
                OPT_HydroModel_MC.Checked = True
                'load transient
                If FormJctObj.JPump.AbsoluteTime >= 2 Then
                    For index As Integer = 0 To 0
                        Select Case FormJctObj.JPump.StartupSpeedType
                            Case 0
                                OPT_Trans_StartupSpeedShaft.Checked = True
                            Case 1
                                OPT_Trans_StartupSpeedRatedPump.Checked = True
                            Case 2
                                OPT_Trans_StartupSpeedSyncMotor.Checked = True
                                ' A SynchronousMotorSpeedRPM of -1 leaves the box unchanged. Any
                                ' other value is assigned to Text by implicit conversion.
                                If FormJctObj.JPump.SynchronousMotorSpeedRPM <> -1 Then TXT_Trans_StartupSpeedSyncRPM.Text = FormJctObj.JPump.SynchronousMotorSpeedRPM
                        End Select
                        ResetMaxGridRowsOnDataLoad(GRD_TransientData_SecondTransient, FormJctObj.JPump.TransientData(index).NumDataPoints, 1, TransientMaxRows)
                        With FormJctObj.JPump.TransientData(index)
                            For row As Integer = 1 To .NumDataPoints
                                GRD_TransientData_SecondTransient.TextMatrix(row, 1) = ToSTR(.XValue(row))
                                If .YValue(row, 1) > GetSpecialOutputFlags(0, True) Then
                                    GRD_TransientData_SecondTransient.TextMatrix(row, 2) = ToSTR(.YValue(row, 1))
                                Else
                                    GRD_TransientData_SecondTransient.TextMatrix(row, 2) = ""
                                End If
                            Next
                            ' The torque units come from the data set's first Y units, and the
                            ' result of the call is not used.
                            Call Change_ComboBox_ListIndex(CMB_TorqueUnits, .YUnits(1))
                        End With
                    Next
                End If ' only if transient not STEADY
            ' Models 3 and 7 check the four-quadrant option; model 3 also checks trip and model 7
            ' checks none. Model 7 has AbsoluteTime forced to 0 later in this method, after this
            ' block has already read it.
            Case 3, 7 '3-> with Q, N, T vs time, 7-> only N,T vs time data w/o Q. 
                OPT_HydroModel_4Q.Checked = True
                If FormJctObj.JPump.TransientModel = 3 Then OPT_Trans_Trip.Checked = True
                If FormJctObj.JPump.TransientModel = 7 Then OPT_Trans_None.Checked = True
                If FormJctObj.JPump.AbsoluteTime >= 2 Then
                    For index As Integer = 0 To 0
                        Select Case FormJctObj.JPump.StartupSpeedType
                            Case 0
                                OPT_Trans_StartupSpeedShaft.Checked = True
                            Case 1
                                OPT_Trans_StartupSpeedRatedPump.Checked = True
                            Case 2
                                OPT_Trans_StartupSpeedSyncMotor.Checked = True
                                If FormJctObj.JPump.SynchronousMotorSpeedRPM <> -1 Then TXT_Trans_StartupSpeedSyncRPM.Text = FormJctObj.JPump.SynchronousMotorSpeedRPM
                        End Select
                        ResetMaxGridRowsOnDataLoad(GRD_TransientData_SecondTransient, FormJctObj.JPump.TransientData(index).NumDataPoints, 1, TransientMaxRows)
                        With FormJctObj.JPump.TransientData(index)
                            For row As Integer = 1 To .NumDataPoints
                                GRD_TransientData_SecondTransient.TextMatrix(row, 1) = ToSTR(.XValue(row))
                                If .YValue(row, 1) > GetSpecialOutputFlags(0) Then
                                    GRD_TransientData_SecondTransient.TextMatrix(row, 2) = ToSTR(.YValue(row, 1))
                                Else
                                    GRD_TransientData_SecondTransient.TextMatrix(row, 2) = ""
                                End If
                            Next
                            Call Change_ComboBox_ListIndex(CMB_TorqueUnits, .YUnits(1))
                        End With
                    Next
                End If
            ' Model 4 always puts data set 0 in the first grid. When AbsoluteTime is 2 or more, it
            ' also puts data set 1 in the second grid. Both sets assign the torque units, so the
            ' second set's units win when both load.
            Case 4 'General Startup
                OPT_Trans_vTime.Checked = True
                OPT_HydroModel_4Q.Checked = True
                '4Q Simulation, Universal time
                'Must load in Q,N,T vs time data here, 
                'iff startupspeedtype = 2, load only in N vs time data
                For index As Integer = 0 To 0
                    ResetMaxGridRowsOnDataLoad(GRD_TransientData_FirstTransient, FormJctObj.JPump.TransientData(index).NumDataPoints, 1, TransientMaxRows)
                    With FormJctObj.JPump.TransientData(index)
                        For row As Integer = 1 To .NumDataPoints
                            GRD_TransientData_FirstTransient.TextMatrix(row, 1) = ToSTR(.XValue(row))
                            If .YValue(row, 1) > GetSpecialOutputFlags(0) Then
                                GRD_TransientData_FirstTransient.TextMatrix(row, 2) = ToSTR(.YValue(row, 1))
                            Else
                                GRD_TransientData_FirstTransient.TextMatrix(row, 2) = ""
                            End If
                        Next
                        Call Change_ComboBox_ListIndex(CMB_TorqueUnits, .YUnits(1))
                    End With
                Next

                If FormJctObj.JPump.AbsoluteTime >= 2 Then
                    For index As Integer = 1 To 1
                        ResetMaxGridRowsOnDataLoad(GRD_TransientData_SecondTransient, FormJctObj.JPump.TransientData(index).NumDataPoints, 1, TransientMaxRows)
                        With FormJctObj.JPump.TransientData(index)
                            For row As Integer = 1 To .NumDataPoints
                                GRD_TransientData_SecondTransient.TextMatrix(row, 1) = ToSTR(.XValue(row))
                                If .YValue(row, 1) > GetSpecialOutputFlags(0, True) Then
                                    GRD_TransientData_SecondTransient.TextMatrix(row, 2) = ToSTR(.YValue(row, 1))
                                Else
                                    GRD_TransientData_SecondTransient.TextMatrix(row, 2) = ""
                                End If
                            Next
                            Call Change_ComboBox_ListIndex(CMB_TorqueUnits, .YUnits(1))
                        End With
                    Next
                End If
            ' Models 5 and 6 are startups that read StartupSpeedType with no AbsoluteTime check
            ' and put data set 0 in the first grid. Model 5 uses the MC option.
            Case 5   'Startup in MC
                OPT_Trans_Startup.Checked = True
                OPT_HydroModel_MC.Checked = True
                Select Case FormJctObj.JPump.StartupSpeedType
                    Case 0
                        OPT_Trans_StartupSpeedShaft.Checked = True
                    Case 1
                        OPT_Trans_StartupSpeedRatedPump.Checked = True
                    Case 2
                        OPT_Trans_StartupSpeedSyncMotor.Checked = True
                        If FormJctObj.JPump.SynchronousMotorSpeedRPM <> -1 Then TXT_Trans_StartupSpeedSyncRPM.Text = FormJctObj.JPump.SynchronousMotorSpeedRPM
                End Select
                For index As Integer = 0 To 0
                    ResetMaxGridRowsOnDataLoad(GRD_TransientData_FirstTransient, FormJctObj.JPump.TransientData(index).NumDataPoints, 1, TransientMaxRows)
                    With FormJctObj.JPump.TransientData(index)
                        For row As Integer = 1 To .NumDataPoints
                            GRD_TransientData_FirstTransient.TextMatrix(row, 1) = ToSTR(.XValue(row))
                            If .YValue(row, 1) > GetSpecialOutputFlags(0) Then
                                GRD_TransientData_FirstTransient.TextMatrix(row, 2) = ToSTR(.YValue(row, 1))
                            Else
                                GRD_TransientData_FirstTransient.TextMatrix(row, 2) = ""
                            End If
                        Next
                        Call Change_ComboBox_ListIndex(CMB_TorqueUnits, .YUnits(1))
                    End With
                Next
            ' Model 6 uses the four-quadrant option and passes True to the Y threshold call,
            ' unlike model 5.
            Case 6
                OPT_Trans_Startup.Checked = True
                OPT_HydroModel_4Q.Checked = True
                Select Case FormJctObj.JPump.StartupSpeedType
                    Case 0
                        OPT_Trans_StartupSpeedShaft.Checked = True
                    Case 1
                        OPT_Trans_StartupSpeedRatedPump.Checked = True
                    Case 2
                        OPT_Trans_StartupSpeedSyncMotor.Checked = True
                        If FormJctObj.JPump.SynchronousMotorSpeedRPM <> -1 Then TXT_Trans_StartupSpeedSyncRPM.Text = FormJctObj.JPump.SynchronousMotorSpeedRPM
                End Select
                For index As Integer = 0 To 0
                    ResetMaxGridRowsOnDataLoad(GRD_TransientData_FirstTransient, FormJctObj.JPump.TransientData(index).NumDataPoints, 1, TransientMaxRows)
                    With FormJctObj.JPump.TransientData(index)
                        For row As Integer = 1 To .NumDataPoints
                            GRD_TransientData_FirstTransient.TextMatrix(row, 1) = ToSTR(.XValue(row))
                            If .YValue(row, 1) > GetSpecialOutputFlags(0, True) Then
                                GRD_TransientData_FirstTransient.TextMatrix(row, 2) = ToSTR(.YValue(row, 1))
                            Else
                                GRD_TransientData_FirstTransient.TextMatrix(row, 2) = ""
                            End If
                        Next
                        Call Change_ComboBox_ListIndex(CMB_TorqueUnits, .YUnits(1))

                    End With
                Next
        End Select

        ' This call runs after the transient options are set. It takes the rated speed from
        ' TXT_Inert_PumpSpeed as a Single, or -1 when the box is empty, together with
        ' FourQuadSSOPOnEntry from the rated conditions block.
        fourQuadEntryParams.LoadInfoInto4QInfoObj(FormJctObj, If(Not String.IsNullOrEmpty(TXT_Inert_PumpSpeed.Text), CSingle(TXT_Inert_PumpSpeed.Text), -1), FourQuadSSOPOnEntry)

        'Load Transient/replicate defaults from DataFile if not set
        With FormJctObj.JPump
            ' Negative flags are set to 0 in JPump before the options are chosen, so a negative
            ' value selects the first option of each group.
            If .PctDependentValues < 0 Then .PctDependentValues = 0
            If .TransientSpecialCondition < 0 Then .TransientSpecialCondition = 0
            If .AbsoluteTime < 0 Then .AbsoluteTime = 0
            If .PD_FlowrateType < 0 Then .PD_FlowrateType = 0
            ClearOptions(FRM_TransientData)
            ClearOptions(FRM_ApplyTransient)
            ClearOptions(FRM_Event)
            Select Case .PctDependentValues
                Case 0
                    OPT_AbsoluteTransient_Absolute.Checked = True
                Case 1
                    OPT_AbsoluteTransient_Relative.Checked = True
            End Select
            Select Case .TransientSpecialCondition
                Case 0
                    OPT_ApplyTransient_None.Checked = True
                Case 1
                    OPT_ApplyTransient_Ignore.Checked = True
            End Select

            Select Case .TransientModel
                Case 0, 7
                    ' Trouble occurs when trying to change value of ReadOnly TextBox
                    .AbsoluteTime = 0
            End Select

            ' AbsoluteTime values 0 to 3 map to time, single, dual cyclic and dual sequential. The
            ' event loop below loads the first event for 1 and above and the second event for 2
            ' and above.
            Select Case .AbsoluteTime
                Case 0
                    OPT_StartTransient_Time.Checked = True
                Case 1
                    OPT_StartTransient_Single.Checked = True
                Case 2
                    OPT_StartTransient_DualCyclic.Checked = True
                Case 3
                    OPT_StartTransient_DualSequential.Checked = True
            End Select

            ' PreviousType is reset to -1 only while LoadFlag is set.
            If LoadFlag Then PreviousType = -1

            ' Both events load the same way into their own combos. The parameter is positioned
            ' through AFTListGetIndex. The operator is forced to Equal for design alert, DA status
            ' and pump status parameters; otherwise it comes from EventOperator and is cleared
            ' when it is none or not in the list. The value appears only when its units can be
            ' selected. The location and object combos change only when their stored values are
            ' found.
            For index As Integer = 0 To 1
                Select Case index
                    Case 0
                        If .AbsoluteTime >= 1 Then
                            LoadEventsinCombo(CMB_EventParameter_FirstEvent)
                            If .EventParameter(index) >= 0 Then
                                'Default value will be zero when index is -1.
                                Dim selectedIndex As Integer
                                selectedIndex = CMB_EventParameter_FirstEvent.AFTListGetIndex(.EventParameter(index))
                                If (selectedIndex >= 0) Then
                                    'We should not pick the default value when index is -1.
                                    CMB_EventParameter_FirstEvent.SelectedIndex = selectedIndex
                                End If

                                ' Format pads the operator to three digits, so operator 12 with
                                ' the parameter at list position 0 gives the ID "M012".
                                If selectedIndex = 0 Then ' Not yet set and the default is to condition to check if it matches Multi-condition events
                                    CType(Me.FRM_EventTab_FirstEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID = "M" + Format(.EventOperator(index), "000")
                                End If
                                If .EventParameter(index) = EventParamTypeEnum.DesignAlert_Type Or .EventParameter(index) = EventParamTypeEnum.DAStatus_Type Or .EventParameter(index) = EventParamTypeEnum.PumpStatus_Type Then
                                    selectedIndex = CMB_EventOperator_FirstEvent.AFTListGetIndex(EventOperatorEqual)
                                Else
                                    selectedIndex = CMB_EventOperator_FirstEvent.AFTListGetIndex(.EventOperator(index))
                                End If
                                If .EventParameter(index) <> EventParamTypeEnum.DesignAlert_Type And .EventParameter(index) <> EventParamTypeEnum.DAStatus_Type And .EventParameter(index) <> EventParamTypeEnum.PumpStatus_Type And (.EventOperator(index) = EventOperatorNone Or selectedIndex = -1) Then
                                    CMB_EventOperator_FirstEvent.ResetText()
                                    CMB_EventOperator_FirstEvent.SelectedIndex = -1
                                    ' When the operator is cleared, only the first event shows the
                                    ' undefined icon beside its value box.
                                    ShowControlUndefinedIcon(Me.TXT_EventValue_FirstEvent, System.Windows.Forms.ArrowDirection.Right)
                                ElseIf selectedIndex >= 0 Then
                                    CMB_EventOperator_FirstEvent.SelectedIndex = selectedIndex
                                End If
                                If Change_ComboBox_ListIndex(CMB_EventValueUnits_FirstEvent, .EventValueUnits(index)) Then
                                    TXT_EventValue_FirstEvent.Text = ToSTR(.EventValue(index))
                                End If
                                selectedIndex = CMB_EventFirstLocation_FirstEvent.AFTListGetIndex(.EventFirstLocation(index))
                                If selectedIndex >= 0 Then CMB_EventFirstLocation_FirstEvent.SelectedIndex = selectedIndex
                                selectedIndex = CMB_EventFirstObject_FirstEvent.AFTListGetIndex(.EventFirstObject(index))
                                If selectedIndex >= 0 Then CMB_EventFirstObject_FirstEvent.SelectedIndex = selectedIndex
                                selectedIndex = CMB_EventSecondLocation_FirstEvent.AFTListGetIndex(.EventSecondLocation(index))
                                If selectedIndex >= 0 Then CMB_EventSecondLocation_FirstEvent.SelectedIndex = selectedIndex
                                selectedIndex = CMB_EventSecondObject_FirstEvent.AFTListGetIndex(.EventSecondObject(index))
                                If selectedIndex >= 0 Then CMB_EventSecondObject_FirstEvent.SelectedIndex = selectedIndex
                            End If
                        End If
                    Case 1
                        If .AbsoluteTime >= 2 Then
                            ' The second event repeats the first event's steps for index 1.
                            LoadEventsinCombo(CMB_EventParameter_SecondEvent)
                            If .EventParameter(index) >= 0 Then
                                'Default value will be zero when index is -1.
                                Dim selectedIndex As Integer
                                selectedIndex = CMB_EventParameter_SecondEvent.AFTListGetIndex(.EventParameter(index))
                                If (selectedIndex >= 0) Then
                                    'We should not pick the default value when index is -1.
                                    CMB_EventParameter_SecondEvent.SelectedIndex = selectedIndex
                                End If

                                If selectedIndex = 0 Then ' Not yet set and the default is to condition to check if it matches Multi-condition events
                                    CType(Me.FRM_EventTab_SecondEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID = "M" + Format(.EventOperator(index), "000")
                                End If

                                If .EventParameter(index) = EventParamTypeEnum.DesignAlert_Type Or .EventParameter(index) = EventParamTypeEnum.DAStatus_Type Or .EventParameter(index) = EventParamTypeEnum.PumpStatus_Type Then
                                    selectedIndex = CMB_EventOperator_SecondEvent.AFTListGetIndex(EventOperatorEqual)
                                Else
                                    selectedIndex = CMB_EventOperator_SecondEvent.AFTListGetIndex(.EventOperator(index))
                                End If
                                If .EventParameter(index) <> EventParamTypeEnum.DesignAlert_Type And .EventParameter(index) <> EventParamTypeEnum.DAStatus_Type And .EventParameter(index) <> EventParamTypeEnum.PumpStatus_Type And (.EventOperator(index) = EventOperatorNone Or selectedIndex = -1) Then
                                    CMB_EventOperator_SecondEvent.ResetText()
                                    CMB_EventOperator_SecondEvent.SelectedIndex = -1
                                ElseIf selectedIndex >= 0 Then
                                    CMB_EventOperator_SecondEvent.SelectedIndex = selectedIndex
                                End If
                                If Change_ComboBox_ListIndex(CMB_EventValueUnits_SecondEvent, .EventValueUnits(index)) Then
                                    TXT_EventValue_SecondEvent.Text = ToSTR(.EventValue(index))
                                End If
                                selectedIndex = CMB_EventFirstLocation_SecondEvent.AFTListGetIndex(.EventFirstLocation(index))
                                If selectedIndex >= 0 Then CMB_EventFirstLocation_SecondEvent.SelectedIndex = selectedIndex
                                selectedIndex = CMB_EventFirstObject_SecondEvent.AFTListGetIndex(.EventFirstObject(index))
                                If selectedIndex >= 0 Then CMB_EventFirstObject_SecondEvent.SelectedIndex = selectedIndex
                                selectedIndex = CMB_EventSecondLocation_SecondEvent.AFTListGetIndex(.EventSecondLocation(index))
                                If selectedIndex >= 0 Then CMB_EventSecondLocation_SecondEvent.SelectedIndex = selectedIndex
                                selectedIndex = CMB_EventSecondObject_SecondEvent.AFTListGetIndex(.EventSecondObject(index))
                                If selectedIndex >= 0 Then CMB_EventSecondObject_SecondEvent.SelectedIndex = selectedIndex
                            End If
                        End If
                End Select
            Next
            'Design Alerts
            With FormJctObj
                ' The current design alert IDs are saved in SaveDAIDs at positions 1 to
                ' NumDesignAlerts; sizing the array with ReDim to that bound leaves position 0
                ' unused. The checked list is then filled for pumps, and each alert whose ID is
                ' found in the list is checked.
                NumSaveDAIDs = .NumDesignAlerts
                ReDim SaveDAIDs(NumSaveDAIDs)
                For index As Integer = 1 To .NumDesignAlerts
                    SaveDAIDs(index) = .DesignAlertSetID(index)
                Next

                ComponentData.DesignAlertMgr.FillDesignAlertCheckedList(LST_DesignAlerts, GO_Pump.icopump)
                For index As Integer = 1 To .NumDesignAlerts
                    If .DesignAlertVersion(index) >= 2 Then 'Only want v2 and higher
                        Dim ListIndex As Integer = Find_ListBox_ItemData_ListIndex(LST_DesignAlerts, .DesignAlertSetID(index))
                        If ListIndex >= 0 Then
                            LST_DesignAlerts.SetItemChecked(ListIndex, True) ' Set the listbox item to show as checked
                        End If
                    End If
                Next
            End With

        End With

        'Load flags, comments and custom flags
        LoadCommonJctData(CType(Me, iCommonJunctionForm))

        ' The NPSH reference elevation is shown only when the junction uses a second elevation;
        ' otherwise the box is emptied.
        If FormJctObj.SecondElevationUsed Then
            TXT_NPSHRefElevation.Text = ToSTR(FormJctObj.JPump.NPSHRefElevation)
        Else
            TXT_NPSHRefElevation.Text = ""
        End If

        'PD Number of pumps
        CMB_NumHeads.SelectedItem = 1

        With FormJctObj.JPump
            ' This block runs after the earlier loads and reads OPT_Category_PD as set above.
            ' FlowrateType 0 means fixed. Any other value checks periodic simple, and
            ' RateTypeCylinderGeom then checks periodic detailed, showing bore, stroke and rod
            ' length with their units set as text when those units exist. A value of -1 marks the
            ' head count and speed as unset.
            If OPT_Category_PD.Checked Then
                If .PD_FlowrateType = 0 Then
                    OPT_FixedCond_Fixed.Checked = True
                    If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then CMB_FlowTypeSlurry.SelectedIndex = .SlurryFlowType
                Else
                    OPT_FixedCond_Periodic_Simple.Checked = True
                    If Not .PD_NumHeads = -1 Then CMB_NumHeads.SelectedItem = .PD_NumHeads
                    If .PD_SpeedRPM <> -1 Then TXT_FixedCond_PeriodicRPM.Text = CStr(.PD_SpeedRPM)
                    If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then CMB_FlowTypeSlurry.SelectedIndex = .SlurryFlowType
                    If .PD_FlowrateType = RateTypeCylinderGeom Then
                        OPT_FixedCond_Periodic_Detailed.Checked = True
                        If UnitsExist(.PD_BoreUnits) Then
                            TXT_Bore.Text = CStr(.PD_Bore)
                            CMB_BoreUnits.Text = .PD_BoreUnits
                        End If
                        If UnitsExist(.PD_StrokeUnits) Then
                            TXT_Stroke.Text = CStr(.PD_Stroke)
                            CMB_StrokeUnits.Text = .PD_StrokeUnits
                        End If
                        If UnitsExist(.PD_RodLengthUnits) Then
                            TXT_RodLength.Text = CStr(.PD_RodLength)
                            CMB_RodLengthUnits.Text = .PD_RodLengthUnits
                        End If
                    End If
                End If

                ' For PD pumps, DesignFlowHead and its units are applied again after the earlier
                ' type block. A value of -1 leaves the box as it was, and the result of the units
                ' call is not used.
                If .DesignFlowHead <> -1 Then
                    TXT_AssignedFlowPressure.Text = ToSTR(.DesignFlowHead)
                End If
                If UnitsExist(.DesignFlowHeadUnits) Then
                    Change_ComboBox_ListIndex(CMB_FlowPressureUnits, .DesignFlowHeadUnits)
                End If
            End If
        End With

        ' The pump curve graph is redrawn only for PumpType 0. LoadFlag is set around the call and
        ' left False afterwards, so the remaining calls run with it already False.
        If FormJctObj.JPump.PumpType = 0 Then
            LoadFlag = True
            UpdatePumpCurveGraph()
            LoadFlag = False
        End If

        'load the custom junctions selected for this junction
        If Not SettingOptimizationList Then LoadCustomJcts()

        ' The tab indicator checks and the four-quadrant enable state run after all controls are
        ' set. The periodic flow graph is updated just before LoadFlag is finally cleared.
        CheckVariableSpeedOnTab()
        CheckTransientOnTab()
        CheckOptionalDataOnTab()
        CheckDeRatingOnTab()
        CheckDesignAlertsOnTab()
        SetFourQuadrantModelEnableState()
        UpdatePeriodicFlowGraph()
        LoadFlag = False

    End Sub

#End Region

End Class
