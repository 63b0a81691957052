' Handles the pump form's option buttons that pick the transient start mode, the submerged suction
' input type, the thermal model and the pump model type. Each handler reacts only when its own
' button becomes checked, except the pump-curve handler, which also acts on uncheck. It then sets
' control visibility, enabled state, unit combos, labels and tab layout to match. LoadFlag is
' shared state: while it is set, user-only effects such as custom-value checks, focus moves and
' some enable passes are skipped. HighlightOn makes handlers call ToggleHighlightTwice to re-apply
' highlighting after controls change. The pump-type handlers always reload the transient grid
' headers before calling LoadTransientModel.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports DevExpress.XtraSpreadsheet
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Northwoods.Go
Imports FormsDD = DevExpress.XtraDataLayout

Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing
Imports DevExpress.XtraEditors
Partial Friend Class Pump_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iSpecWinCurveData
    Implements iCommonJunctionTransientform

#Region " "

    ''' <summary>
    ''' Lays out the event and transient-data tabs for a transient started by a single event; the
    ''' tab layout comes from currentTransientType, and the torque-unit state is decided near the
    ''' end.
    ''' </summary>
    Private Sub OPT_StartTransient_Single_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Nothing is rearranged when no transient is selected.
        If OPT_Trans_None.Checked = True Then Exit Sub
        ' The transient-data frame is hidden only for a trip started by a single event; this part
        ' also runs when this button has just been unchecked.
        If OPT_StartTransient_Single.Checked = True And OPT_Trans_Trip.Checked Then
            FRM_TransientData.Visible = False
            FRM_Trans_InertialChar.Location = New System.Drawing.Point(413, 15)
        Else
            FRM_TransientData.Visible = True
            FRM_Trans_InertialChar.Location = New System.Drawing.Point(413, 15)
        End If

        ' Everything below runs only when single-event start is selected.
        If OPT_StartTransient_Single.Checked Then

            ' The event tab stays hidden while it is rebuilt and is shown again at the end; the
            ' heights 240/170 make room for the event tab, whereas time-based start collapses them
            ' to 67/60.
            TAB_Event.Visible = False
            FRM_Event.Height = 240
            TAB_Event.Height = 170
            If OPT_Trans_Trip.Checked Then
                CMB_TorqueUnits.Enabled = False
            Else
                CMB_TorqueUnits.Enabled = True
            End If

            ' The first-event frame is emptied, then only the parameter combo and its label are
            ' shown again and the combo is refilled with the available events.
            HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
            CMB_EventParameter_FirstEvent.Visible = True
            LBL_EventParameter_FirstEvent.Visible = True

            LoadEventsinCombo(CMB_EventParameter_FirstEvent)

            TAB_Event_InertialData.TabVisible = False

            Select Case currentTransientType
                Case pumpformTransientTypeEnum.transientTypevTime
                    ' Event Tab Settings
                    TAB_Event_FirstEvent.TabVisible = True
                    TAB_Event_FirstEvent.Image = My.Resources.aft16_Flag_Blue
                    TAB_Event.SelectedTab = TAB_Event_FirstEvent
                    TAB_Event_FirstEvent.Text = "Event"
                    TAB_Event_SecondEvent.TabVisible = False
                    TAB_Event_InertialData.TabVisible = False

                    ' Transient Data settings
                    If LoadFlag = False Then
                        EnableControlsInContainer(Me, FRM_TransientData, True, False, True)
                    End If
                    ' PD pumps may use absolute or relative data; a centrifugal pump at fixed
                    ' speed is forced to absolute with relative disabled; otherwise relative is
                    ' re-enabled only if absolute is currently enabled.
                    If OPT_Category_PD.Checked Then
                        OPT_AbsoluteTransient_Absolute.Enabled = True
                        OPT_AbsoluteTransient_Relative.Enabled = True
                    Else
                        If OPT_Speed_Fixed.Checked Then
                            OPT_AbsoluteTransient_Absolute.Checked = True
                            OPT_AbsoluteTransient_Relative.Enabled = False
                        Else
                            If OPT_AbsoluteTransient_Absolute.Enabled = True Then
                                OPT_AbsoluteTransient_Relative.Enabled = True
                            End If
                        End If
                    End If
                    TAB_TransientData_FirstTransient.TabVisible = True
                    TAB_TransientData_FirstTransient.Image = My.Resources.aft16_Flag_Blue
                    TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
                    TAB_TransientData_FirstTransient.Text = "Transient"
                    TAB_TransientData_SecondTransient.TabVisible = False

                    GRD_TransientData_FirstTransient.Editable = CType(-1, C1.Win.C1FlexGrid.Classic.EditableSettings)
                Case pumpformTransientTypeEnum.transientTypeTrip
                    TAB_Event_FirstEvent.TabVisible = True
                    TAB_Event_FirstEvent.Image = My.Resources.aft16_Flag_Blue
                    TAB_Event_FirstEvent.Text = "Trip Event"
                    TAB_Event_SecondEvent.TabVisible = False
                    ' A blank event value marks a fresh trip event, so it gets a default
                    ' condition: event GetEventText(0, True), operator GetOperatorText(1), value
                    ' "0"; an existing entry is left alone.
                    If String.IsNullOrEmpty(TXT_EventValue_FirstEvent.Text) Then
                        CMB_EventParameter_FirstEvent.AFTListSetSelectedItem(GetEventText(0, True), True)
                        CMB_EventOperator_FirstEvent.AFTListSetSelectedItem(GetOperatorText(1), True)
                        TXT_EventValue_FirstEvent.Text = "0"
                    End If
                    ' For a trip the transient-data controls are disabled, since a trip needs no
                    ' entered transient data.
                    EnableControlsInContainer(Me, FRM_TransientData, False, False, True)
                    TAB_TransientData_FirstTransient.TabVisible = True
                    TAB_TransientData_FirstTransient.Image = My.Resources.aft16_Flag_Blue
                    TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
                    TAB_TransientData_FirstTransient.Text = "Transient"
                    TAB_TransientData_SecondTransient.TabVisible = False
                Case pumpformTransientTypeEnum.transientTypeStartup
                    ' Startup needs one speed basis; shaft speed is the default when none of the
                    ' three is checked.
                    If Not OPT_Trans_StartupSpeedShaft.Checked And Not OPT_Trans_StartupSpeedRatedPump.Checked And Not OPT_Trans_StartupSpeedSyncMotor.Checked Then
                        OPT_Trans_StartupSpeedShaft.Checked = True
                    End If
                    TAB_Event_FirstEvent.TabVisible = True
                    TAB_Event_FirstEvent.Image = My.Resources.aft16_Flag_Blue
                    TAB_Event_FirstEvent.Text = "Start Event"
                    TAB_Event_SecondEvent.TabVisible = False
                    If String.IsNullOrEmpty(TXT_EventValue_FirstEvent.Text) Then
                        CMB_EventParameter_FirstEvent.AFTListSetSelectedItem(GetEventText(0, True), True)
                        CMB_EventOperator_FirstEvent.AFTListSetSelectedItem(GetOperatorText(1), True)
                        TXT_EventValue_FirstEvent.Text = "0"
                    End If
                    ' The last argument here is False, unlike the vs-time and trip calls.
                    EnableControlsInContainer(Me, FRM_TransientData, True, False, False)

                    TAB_TransientData_FirstTransient.TabVisible = True
                    TAB_TransientData_FirstTransient.Image = My.Resources.aft16_Flag_Blue
                    TAB_TransientData.SelectedTab = TAB_TransientData_SecondTransient
                    TAB_TransientData_FirstTransient.Text = "Start Data"
                    TAB_TransientData_SecondTransient.TabVisible = False

                    ' The sync RPM entry is usable only with the synchronous motor option, and the
                    ' rated-speed label only with the rated pump speed option.
                    TXT_Trans_StartupSpeedSyncRPM.Enabled = OPT_Trans_StartupSpeedSyncMotor.Checked
                    LBL_Trans_Startup_RatedSpeed.Enabled = OPT_Trans_StartupSpeedRatedPump.Checked

                    GRD_TransientData_FirstTransient.Editable = CType(-1, C1.Win.C1FlexGrid.Classic.EditableSettings)
            End Select

            ' Headers are reloaded after the tab text and transient type are settled so the grid
            ' columns match the chosen mode.
            LoadTransientGridHeaders()

            ' This decides the final torque-unit state: enabled only for startup, overriding the
            ' trip-based setting made earlier in this handler.
            If currentTransientType = pumpformTransientTypeEnum.transientTypeStartup Then
                LBL_TorqueUnits.Enabled = True
                CMB_TorqueUnits.Enabled = True
            Else
                LBL_TorqueUnits.Enabled = False
                CMB_TorqueUnits.Enabled = False
            End If

            TAB_Event.Visible = True
            ' PreviousType records which layout is showing: 1 for single-event start, 0 for
            ' time-based start.
            PreviousType = 1
            If HighlightOn Then ToggleHighlightTwice()

        End If

    End Sub

    ''' <summary>
    ''' Sets the collapsed time-based layout; only vs-time transients can use it.
    ''' </summary>
    Private Sub OPT_StartTransient_Time_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If OPT_StartTransient_Time.Checked = False Then Exit Sub
        If OPT_Trans_None.Checked = True Then Exit Sub

        ' Startup and trip cannot start on time, so the selection is moved back to single-event
        ' start; setting Checked raises that button's CheckedChanged event.
        If OPT_Trans_Startup.Checked Or OPT_Trans_Trip.Checked Then
            OPT_StartTransient_Single.Checked = True
        Else
            ' Only a vs-time transient gets the time layout; any other type leaves the form
            ' unchanged.
            If currentTransientType = pumpformTransientTypeEnum.transientTypevTime Then
                ' Event tabs are hidden because time-based start has no trigger event; the
                ' transient tab is hidden while it is rebuilt and shown again below.
                TAB_Event_InertialData.TabVisible = False
                TAB_Event.Visible = False
                TAB_TransientData.Visible = False
                If LoadFlag = False Then
                    EnableControlsInContainer(Me, FRM_TransientData, True, False, True)
                End If
                ' Same absolute/relative rules as the single-event layout, branched on category;
                ' if neither centrifugal nor PD is checked, both options keep their state.
                If OPT_Category_Centrifugal.Checked Then
                    If OPT_Speed_Fixed.Checked Then
                        OPT_AbsoluteTransient_Absolute.Checked = True
                        OPT_AbsoluteTransient_Relative.Enabled = False
                    Else
                        If OPT_AbsoluteTransient_Absolute.Enabled = True Then
                            OPT_AbsoluteTransient_Relative.Enabled = True
                        End If
                    End If
                ElseIf OPT_Category_PD.Checked Then
                    OPT_AbsoluteTransient_Relative.Enabled = True
                End If

                TAB_TransientData_FirstTransient.TabVisible = True
                TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
                TAB_TransientData_FirstTransient.Text = "Transient"
                TAB_TransientData_FirstTransient.Image = My.Resources.aft16_Flag_Blue

                GRD_TransientData_FirstTransient.Editable = CType(-1, C1.Win.C1FlexGrid.Classic.EditableSettings)
                TAB_TransientData_SecondTransient.TabVisible = False

                'Display the transientGroup frame...Item in the Add Data Group
                TAB_TransientData.Visible = True
                ' Headers are loaded after the transient tab is set up and shown, before the frame
                ' is made visible.
                LoadTransientGridHeaders()
                FRM_TransientData.Visible = True

                ' Collapses the event frame to 67/60 because no event tab is shown.
                FRM_Event.Height = 67
                TAB_Event.Height = 60
                PreviousType = 0
                If HighlightOn Then ToggleHighlightTwice()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches submerged suction input to a liquid-surface head: the depth entry is cleared and
    ''' disabled, and the pressure combo gets length units because the value becomes an HGL.
    ''' </summary>
    Private Sub OPT_SubmergedPressureType_Head_CheckedChanged(ByVal EventSender As System.Object, ByVal EventArgs As System.EventArgs) Handles OPT_SubmergedPressureType_Head.CheckedChanged

        ' Any runtime error is written to the developer log with the handler name instead of being
        ' raised to the user.
        On Error GoTo ErrHandler

        If OPT_SubmergedPressureType_Head.Checked = False Then Exit Sub

        LBL_SubmergedDepth.Enabled = False
        TXT_SubmergedDepth.Text = ""
        TXT_SubmergedDepth.Enabled = False
        CMB_SubmergedDepthUnits.Enabled = False

        Call Load_Length_Units(CMB_SubmergedPressureUnits)
        LBL_SubmergedPressure.Text = "&Liquid Surface HGL:"
        If HighlightOn Then ToggleHighlightTwice()

        Exit Sub
ErrHandler:
        WriteDeveloperErrorMessageToLog("OPT_SubmergedPressureType_Head_CheckedChanged", Err.Description)
    End Sub

    ''' <summary>
    ''' Same as the head option, but the value is a suction pressure, so pressure units are loaded
    ''' and the label changes to match.
    ''' </summary>
    Private Sub OPT_SubmergedPressureType_Pressure_CheckedChanged(ByVal EventSender As System.Object, ByVal EventArgs As System.EventArgs) Handles OPT_SubmergedPressureType_Pressure.CheckedChanged
        On Error GoTo ErrHandler
        If OPT_SubmergedPressureType_Pressure.Checked = False Then Exit Sub

        LBL_SubmergedDepth.Enabled = False
        TXT_SubmergedDepth.Text = ""
        TXT_SubmergedDepth.Enabled = False
        CMB_SubmergedDepthUnits.Enabled = False

        Call Load_Pressure_Units(CMB_SubmergedPressureUnits)
        LBL_SubmergedPressure.Text = "&Suction Pressure:"
        If HighlightOn Then ToggleHighlightTwice()

        Exit Sub
ErrHandler:
        WriteDeveloperErrorMessageToLog("OPT_SubmergedPressureType_Pressure_CheckedChanged", Err.Description)
    End Sub

    ''' <summary>
    ''' Adiabatic needs no polytropic constant, so its entry is cleared and disabled, and the
    ''' comment tells the user efficiency data is ignored.
    ''' </summary>
    Private Sub OPT_Thermal_Adiabatic_CheckedChanged(ByVal EventSender As System.Object, _
                                                     ByVal EventArgs As System.EventArgs) Handles OPT_Thermal_Adiabatic.CheckedChanged

        If OPT_Thermal_Adiabatic.Checked = False Then Exit Sub

        LBL_PolytropicConstant.Enabled = False
        TXT_PolytropicConstant.Text = ""
        TXT_PolytropicConstant.Enabled = False
        ' The text is cleared both before and after EnableTextBox, so the box ends up empty
        ' whatever that call does to its contents.
        EnableTextBox(TXT_PolytropicConstant, False, False, False)
        TXT_PolytropicConstant.Text = ""
        LBL_ThermalComment.Text = "Efficiency data not required and will be ignored. Efficiency is effectively 100%."

        If HighlightOn Then ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' Efficiency-based thermal modelling also needs no polytropic constant; only the explanatory
    ''' comment differs from the adiabatic case.
    ''' </summary>
    Private Sub OPT_Thermal_FromEfficiencyData_CheckedChanged(ByVal EventSender As System.Object, _
                                                              ByVal EventArgs As System.EventArgs) Handles OPT_Thermal_FromEfficiencyData.CheckedChanged

        If OPT_Thermal_FromEfficiencyData.Checked = False Then Exit Sub

        LBL_PolytropicConstant.Enabled = False
        TXT_PolytropicConstant.Text = ""
        TXT_PolytropicConstant.Enabled = False
        EnableTextBox(TXT_PolytropicConstant, False, False, False)
        TXT_PolytropicConstant.Text = ""
        LBL_ThermalComment.Text = "Efficiency data is required. If efficiency is not entered it is assumed to be 100%."
        If HighlightOn Then ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' Polytropic is the only thermal option that needs the constant, so its label and entry are
    ''' enabled.
    ''' </summary>
    Private Sub OPT_Thermal_Polytropic_CheckedChanged(ByVal EventSender As System.Object, _
                                                      ByVal EventArgs As System.EventArgs) Handles OPT_Thermal_Polytropic.CheckedChanged

        If OPT_Thermal_Polytropic.Checked = False Then Exit Sub

        LBL_PolytropicConstant.Enabled = True
        TXT_PolytropicConstant.Enabled = True
        LBL_ThermalComment.Text = "Efficiency data not required and will be ignored."
        EnableTextBox(TXT_PolytropicConstant, True, False, False)
        With TXT_PolytropicConstant
            ' WinForms can only focus a control that is enabled and visible, so both are checked
            ' before moving focus.
            If .Enabled And .Visible Then .Focus()
        End With
        If HighlightOn Then ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' Configures a fixed head-rise pump: the assigned value is a head, so length units are loaded
    ''' into the flow/pressure combo.
    ''' </summary>
    Private Sub OPT_Type_HeadRiseFixed_CheckedChanged(ByVal eventSender As System.Object, _
                                                      ByVal e As System.EventArgs) Handles OPT_Type_HeadRiseFixed.CheckedChanged

        If OPT_Type_HeadRiseFixed.Checked = False Then Exit Sub

        ' The custom-value check runs only for user changes, not while loading.
        If LoadFlag = False Then ChkCustomVal(CMB_CustomList)

        CMB_FlowTypeSlurry.Visible = False
        CMB_FlowPressureUnits.Enabled = True
        LBL_AssignedFlowPressure.Text = "&Fixed Head Rise:"
        Load_Length_Units(CMB_FlowPressureUnits)
        Load_Percent_Units(CMB_NominalEfficiencyUnits, False)
        ' The close-velocity frame is shown only when ComplexityLevel is below 100 and the pump is
        ' not a fan.
        If ComplexityLevel < 100 Then
            If OPT_Category_Fan.Checked = False Then
                FRM_CloseVelocity.Visible = True
            End If
        End If
        LoadTransientGridHeaders()
        LoadTransientModel()
    End Sub

    ''' <summary>
    ''' Configures a fixed mass-flow pump; the assigned-value label depends on interstage bleed flow
    ''' and on the fixed-condition choice.
    ''' </summary>
    Private Sub OPT_Type_MassFlowFixed_CheckedChanged(ByVal eventSender As System.Object, _
                                                      ByVal e As System.EventArgs) Handles OPT_Type_MassFlowFixed.CheckedChanged

        Dim loadState As Boolean

        If OPT_Type_MassFlowFixed.Checked = False Then Exit Sub

        If LoadFlag = False Then ChkCustomVal(CMB_CustomList)

        ' With interstage bleed flow the fixed flow is named for the suction side when the
        ' upstream junction is chosen, otherwise for the discharge side; without bleed it is a
        ' steady or an average rate.
        If FRM_InterstageBleedFlow.AFTChecked = True Then
            If OPT_UpstreamJct.Checked Then
                LBL_AssignedFlowPressure.Text = "Suction Flow Rate:"
            Else
                LBL_AssignedFlowPressure.Text = "Discharge Flow Rate:"
            End If

        Else
            If OPT_FixedCond_Fixed.Checked Then
                LBL_AssignedFlowPressure.Text = "Steady Flow Rate:"
            Else
                LBL_AssignedFlowPressure.Text = "Average Flow Rate:"
            End If
        End If
        ' The slurry flow-type combo appears only in settling slurry mode.
        CMB_FlowTypeSlurry.Visible = (SlurryMode() = slurrymodeEnum.slurrymodeSettling)
        CMB_FlowPressureUnits.Visible = True
        ' LoadFlag is saved and forced True around these three unit loads, then restored; the
        ' nominal-flow units combo after it loads with the caller's LoadFlag.
        loadState = LoadFlag
        LoadFlag = True
        CMB_FlowPressureUnits.Enabled = True
        Load_MassFlowRate_Units(CMB_FlowPressureUnits)
        Load_Percent_Units(CMB_NominalEfficiencyUnits, False)
        Load_Length_Units(CMB_NominalNPSHUnits)

        LoadFlag = loadState
        Load_MassFlowRate_Units(CMB_FixedCond_NomFlowUnits)

        ' The periodic flow graph is redrawn because its flow units just changed.
        UpdatePeriodicFlowGraph()

        LoadTransientGridHeaders()
        LoadTransientModel()
    End Sub

    ''' <summary>
    ''' Configures a fixed pressure-rise pump and turns off features that do not apply to it.
    ''' </summary>
    Private Sub OPT_Type_PressureRiseFixed_CheckedChanged(ByVal eventSender As System.Object, _
                                                          ByVal e As System.EventArgs) Handles OPT_Type_PressureRiseFixed.CheckedChanged

        If OPT_Type_PressureRiseFixed.Checked = False Then Exit Sub

        If LoadFlag = False Then ChkCustomVal(CMB_CustomList)

        LBL_AssignedFlowPressure.Text = "&Fixed Pressure Rise:"
        Load_PressureDifferential_Units(CMB_FlowPressureUnits)
        CMB_FlowPressureUnits.Visible = True
        Load_Percent_Units(CMB_NominalEfficiencyUnits, False)
        If ComplexityLevel < 100 Then
            If OPT_Category_Fan.Checked = False Then
                FRM_CloseVelocity.Visible = True
            End If
        End If
        ' Back-rotation prevention and close velocity are unchecked before being disabled, so no
        ' stale checked state remains; the pump-curve handler re-enables them.
        CHK_PreventBackRotation.CheckState = System.Windows.Forms.CheckState.Unchecked
        CHK_PreventBackRotation.Enabled = False
        FRM_CloseVelocity.AFTCheckBox.CheckState = System.Windows.Forms.CheckState.Unchecked
        FRM_CloseVelocity.Enabled = False
        ' Impeller-ratio controls are disabled and the frame hidden, and the piping group is
        ' hidden as well.
        EnableControlsInContainer(Me, FRM_ImpellerRatio, False, False, True)
        FRM_ImpellerRatio.Visible = False
        Load_Length_Units(CMB_NominalNPSHUnits)

        FRM_PipingGroup.Visible = False

        If HighlightOn = -1 Then ToggleHighlightTwice()
        LoadTransientGridHeaders()
        LoadTransientModel()
    End Sub

    ''' <summary>
    ''' Runs on both check and uncheck; on uncheck it may prompt before clearing curve data, and on
    ''' check it resets the form for a curve-based pump.
    ''' </summary>
    Private Sub OPT_Type_PumpCurve_CheckedChanged(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles OPT_Type_PumpCurve.CheckedChanged
        Dim messagestr As String
        Dim reply As Windows.Forms.DialogResult
        Dim speedopt As Integer
        Dim controlopt As Integer
        Dim impellerOpt As Integer

        ' The uncheck branch is skipped for drum pumps, so a drum pump always goes through the
        ' setup branch, even on uncheck.
        If (Not OPT_Type_PumpCurve.Checked) And (Not FormJctObj.JPump.PumpCategory = PumpCategoryEnum.PumpCategoryDrum) Then

            If OPT_Type_CompressorMap.Checked Then
                ' Moving to a compressor map with existing configurations asks first, with No as
                ' the default button; Yes clears the configurations and all three curve graphs.
                If FormJctObj.JPump.NumConfigs > 0 Then
                    messagestr = "This will clear the curve data. Do you want to continue?"
                    reply = ShowMessage(messagestr, _
                                        MessageBoxButtons.YesNo, _
                                        MessageBoxIcon.Warning, Me, , MessageBoxDefaultButton.Button2)

                    If reply = DialogResult.Yes Then
                        FormJctObj.JPump.ClearConfigs()
                        ShowConfigCombos(False)
                        GRA_Curve.Series.Clear()
                        GRA_Efficiency.Series.Clear()
                        GRA_NPSHR.Series.Clear()
                    Else
                        ' Declining re-checks pump curve, which raises this handler again and runs
                        ' the setup branch.
                        OPT_Type_PumpCurve.Checked = True
                    End If
                End If
            End If
        Else
            If LoadFlag = False Then ChkCustomVal(CMB_CustomList)

            ' Resets fixed-condition inputs, re-enables the back-rotation and close-velocity
            ' options that fixed pressure rise disables, and empties the fixed-value boxes.
            ArrangePumpModelTab(True)
            ClearOptions(FRM_FixedCondition)
            CHK_PreventBackRotation.Enabled = True
            FRM_CloseVelocity.Enabled = True
            FRM_CloseVelocity.AFTCheckBox.CheckState = System.Windows.Forms.CheckState.Unchecked
            TXT_AssignedFlowPressure.Text = ""
            TXT_NominalEfficiency.Text = ""
            TXT_NominalNPSH.Text = ""

            LBL_RPM.Enabled = True
            CMB_PumpConfig_RPM.Enabled = True
            LBL_ImpellerDia.Enabled = True
            CMB_PumpConfig_Impeller.Enabled = True
            LBL_ConfigName.Enabled = True
            LBL_ConfigNameHeader.Enabled = True
            ' With interstage bleed flow only fixed speed is allowed; the Fixed handler is called
            ' directly because setting Checked to a value it already has raises no CheckedChanged.
            If FRM_InterstageBleedFlow.AFTChecked = True Then
                EnableControlsInContainer(Me, FRM_Speed, True, True, True)
                LBL_Speed.Enabled = True
                OPT_Speed_Fixed.Checked = True
                TXT_ControlSetpoint.Text = ""
                ClearOptions(FRM_Control)
                OPT_Speed_Fixed.Checked = True
                OPT_Speed_Fixed_CheckedChanged(OPT_Speed_Fixed, New System.EventArgs)
                OPT_Speed_Variable.Enabled = False
                EnableControlsInContainer(Me, FRM_Control, False, False, True)
            Else


                ' Current speed and control choices are read before ClearOptions wipes them;
                ' negative results fall back to fixed speed (0) and volumetric-flow control (1).
                speedopt = GetOption(FRM_Speed)
                controlopt = GetOption(FRM_Control)
                If speedopt < 0 Then speedopt = 0
                If controlopt < 0 Then controlopt = 1

                EnableControlsInContainer(Me, FRM_Speed, True, True, True)
                LBL_Speed.Enabled = True
                ClearOptions(FRM_Speed)
                Select Case speedopt
                    Case 0
                        OPT_Speed_Fixed.Checked = True
                    Case 1
                        OPT_Speed_Variable.Checked = True
                End Select
                TXT_ControlSetpoint.Text = ""
                ' Control type is restored only for variable speed; e.g. speedopt 1 and controlopt
                ' 4 check Variable, Always and Discharge Pressure.
                If speedopt = 1 Then
                    OPT_ControlExceed_Always.Checked = True

                    ClearOptions(FRM_Control)
                    Select Case controlopt
                        Case 1
                            OPT_ControlType_VolumetricFlow.Checked = True
                        Case 2
                            OPT_ControlType_MassFlow.Checked = True
                        Case 3
                            OPT_ControlType_DischargeHead.Checked = True
                        Case 4
                            OPT_ControlType_DischargePressure.Checked = True
                        Case 5
                            OPT_ControlType_SuctionHead.Checked = True
                        Case 6
                            OPT_ControlType_SuctionPressure.Checked = True
                    End Select
                End If
            End If

            BTN_PumpConfig.Enabled = True
            ' The curve graph is redrawn for index 0, and focus and the button flash happen only
            ' for user changes, not while loading.
            UpdatePumpCurveGraph(0)
            With BTN_PumpConfig
                If .Visible And .Enabled And Not LoadFlag Then
                    .Focus()
                    ButtonFlash(True)
                End If
            End With
            impellerOpt = GetOption(FRM_ImpellerRatio)
            If impellerOpt < 0 Then impellerOpt = GetOption(FRM_ImpellerRatio)
            FRM_ImpellerRatio.AFTCheckBox.CheckState = CheckState.Unchecked
            ' PumpType is set to curve before ImpellerTrimOkToUse is queried; when trim is usable,
            ' the trim box is checked, actual-impeller entry is enabled and the unit label follows
            ' the current configuration's impeller-diameter units.
            FormJctObj.JPump.PumpType = PumpTypeEnum.PumpTypeCurve
            If FormJctObj.JPump.ImpellerTrimOkToUse Then
                FRM_ImpellerRatio.AFTCheckBox.CheckState = CheckState.Checked
                OPT_ImpellerRatio_ActualImpeller.Enabled = True
                LBL_ImpellerTrimUnits.Text = GetCustomDisplayUnit(UnitsTypeEnum.UnitsLength, FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).ImpellerDiaUnits)
            Else
                ' When trim is not usable and option 2 is selected, the trim box stays unchecked.
                If GetOption(FRM_ImpellerRatio) = 2 Then
                    FRM_ImpellerRatio.AFTCheckBox.CheckState = CheckState.Unchecked
                End If
            End If

            ' Linking derating to the pump curve is enabled only when SSLEnabled is set and the
            ' derating method is at or above the HI method.
            If SSLEnabled And CMB_DeratingMethod.SelectedValue >= SlurryDerateMethodEnum.SlurryDerateMethodHI Then
                OPT_DeratingImpellerLink_LinkToPumpCurve.Enabled = True
            End If

            ' The piping group follows EnableMisaVoFeatures.
            If Not EnableMisaVoFeatures Then
                FRM_PipingGroup.Visible = False
            Else
                FRM_PipingGroup.Visible = True
            End If

            If HighlightOn = -1 Then ToggleHighlightTwice()

            ' Grid headers are reloaded before LoadTransientModel, the same order the other
            ' pump-type handlers use.
            LoadTransientGridHeaders()
            LoadTransientModel()
        End If
    End Sub

#End Region

End Class
