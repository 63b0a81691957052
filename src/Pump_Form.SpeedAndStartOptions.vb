' Reconfigures the pump form's dependent controls when the user changes the delta-pressure type,
' the initial-pressure basis, the multiple-pump arrangement, the optimization choice, the speed
' mode or the dual-event transient option. Several handlers act only when their own button becomes
' checked, because the button being cleared raises the same event. LoadFlag acts as a gate: while
' it is True, handlers skip defaults, focus changes and custom-junction reloads. The two
' dual-transient handlers read currentTransientType to pick tab captions, visible tabs and which
' transient grid gets the Editable setting. They also record PreviousType as 2 or 3, which decides
' whether the second-event parameter combo is rebuilt on the next switch. Most handlers finish by
' calling ToggleHighlightTwice when HighlightOn is set.
Partial Friend Class Pump_Form
    Inherits Form

#Region "Option Control Click Events"

    ''' <summary>
    ''' There is no Checked test here, so this runs whenever the head option changes, including when
    ''' it is cleared. The pressure handler below loads the same CMB_DeltaPressureUnits combo with
    ''' pressure-differential units, so the combo holds whichever unit set was loaded last.
    ''' </summary>
    Private Sub OPT_DeltaPressureType_Head_CheckedChanged(sender As Object, e As EventArgs)
        If EXE_Mode Then
            ' In EXE_Mode, any error while relabeling or reloading units is ignored, and execution
            ' continues at the next statement.
            On Error Resume Next
        End If
        LBL_DeltaPressure.Text = "Delta Head to Re-Open"
        Load_Length_Units(CMB_DeltaPressureUnits)
        ' Highlighting is toggled twice only after the label and the unit list have been replaced,
        ' so it is applied to the updated controls.
        If HighlightOn <> 0 Then ToggleHighlightTwice()
    End Sub

    Private Sub OPT_DeltaPressureType_Pressure_CheckedChanged(sender As Object, e As EventArgs)
        If EXE_Mode Then
            On Error Resume Next
        End If
        LBL_DeltaPressure.Text = "Delta Pressure to Re-Open"
        Load_PressureDifferential_Units(CMB_DeltaPressureUnits)
        If HighlightOn <> 0 Then ToggleHighlightTwice()
    End Sub


    Private Sub OPT_IncludeCost_All_CheckedChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub OPT_IncludeCost_CostReportOnly_CheckedChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub OPT_IncludeCost_DoNotInclude_CheckedChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub OPT_InitialPressure_Head_CheckedChanged(sender As Object, e As EventArgs)
        ' The option being cleared also raises CheckedChanged. Without this exit, the units would
        ' be loaded once for the old basis and once for the new one on every switch.
        If Not OPT_InitialPressure_Head.Checked Then Exit Sub

        ' Passes 0 for head here and 1 for pressure in the sibling handler. Both load into the
        ' same CMB_InitialPressureUnits combo.
        LoadInitialPressureUnits(0, CMB_InitialPressureUnits, False)

    End Sub


    Private Sub OPT_InitialPressure_Pressure_CheckedChanged(sender As Object, e As EventArgs)
        If Not OPT_InitialPressure_Pressure.Checked Then Exit Sub

        LoadInitialPressureUnits(1, CMB_InitialPressureUnits, False)

    End Sub

    Private Sub OPT_MultiplePumps_OnePump_CheckedChanged(sender As Object, e As EventArgs)
        ' The pump-count selector is editable only for the parallel and series arrangements. With
        ' a single pump it is disabled but not cleared.
        LBL_NumPumps.Enabled = False
        CMB_NumPumps.Enabled = False
    End Sub

    Private Sub OPT_MultiplePumps_Parallel_CheckedChanged(sender As Object, e As EventArgs)
        LBL_NumPumps.Enabled = True
        CMB_NumPumps.Enabled = True
    End Sub

    Private Sub OPT_MultiplePumps_Series_CheckedChanged(sender As Object, e As EventArgs)
        LBL_NumPumps.Enabled = True
        CMB_NumPumps.Enabled = True
    End Sub

    Private Sub OPT_Optimize_DoNotOptimize_CheckedChanged(sender As Object, e As EventArgs)
        ' A single flag drives the linking container, the pump list label and the list itself, so
        ' all three always match. It is False here and True in the Optimize handler.
        Dim state As Boolean = False
        Call EnableControlsInContainer(Me, FRM_Linking, state, False, True)
        LBL_PumpList.Enabled = state
        LST_PumpList.Enabled = state
        ' Custom junctions are reloaded only for a user change. While LoadFlag is True, the form
        ' is being filled and the reload is skipped.
        If LoadFlag = False Then
            Call LoadCustomJcts()
        End If
    End Sub

    Private Sub OPT_Optimize_Optimize_CheckedChanged(sender As Object, e As EventArgs)
        Dim state As Boolean = True
        Call EnableControlsInContainer(Me, FRM_Linking, state, False, True)
        LBL_PumpList.Enabled = state
        LST_PumpList.Enabled = state

        If LoadFlag = False Then
            Call LoadCustomJcts()
        End If

    End Sub

    Private Sub OPT_Speed_Fixed_CheckedChanged(sender As Object, e As EventArgs)
        ' Acts only for the newly checked option, not for the variable option being cleared.
        If Not OPT_Speed_Fixed.Checked Then Exit Sub

        ' The four-quadrant model's enabled state is recomputed first. This undoes the forced
        ' disable that the variable-speed handler applies in EXE_Mode. The whole control-type
        ' frame is then disabled, because fixed speed uses no control type.
        Call SetFourQuadrantModelEnableState()
        Call EnableControlsInContainer(Me, FRM_Control, False, False, True)

        Call EnableTextBox(TXT_Speed, True, False, False)
        LBL_Speed.Enabled = True
        If LoadFlag = False Then
            With TXT_Speed
                ' A blank speed defaults to ToSTR(100). A value the user already typed, such as
                ' "85", is kept.
                If String.IsNullOrEmpty(.Text) Then .Text = ToSTR(100)

                ' Focus is set only on a visible, enabled box; focusing a hidden or disabled
                ' control would not take effect.
                If .Visible = True And .Enabled = True Then .Focus()
            End With
        End If

        ' The slurry control-flow controls are hidden when slurry mode is off. Neither speed
        ' handler shows them again.
        If SlurryMode() = slurrymodeEnum.slurrymodeNone Then
            LBL_ControlFlowTypeSlurry.Visible = False
            CMB_ControlFlowTypeSlurry.Visible = False
        End If

        'Change Transient Option from Vtime to Speed vs Time
        LBL_trans_vTime.Text = "Speed vs. Time"
        ' The label is moved with its caption. It sits at 97 for "Speed vs. Time" and at 94 for
        ' the setpoint caption.
        LBL_trans_vTime.Left = 97
        OPT_Trans_vTime.Image = My.Resources.pmpfrm_transTime
        ' Fixed speed re-enables the startup and trip transient options and hides the note that
        ' the variable handler shows.
        OPT_Trans_Startup.Enabled = True
        OPT_Trans_Trip.Enabled = True
        LBL_trans_WithInert.Enabled = True
        LBL_trans_Startup.Enabled = True
        LBL_wInertDisableInfo.Visible = False
        LBL_trans_Trip.Enabled = True
        LBL_trans_WithInert.BackColor = SystemColors.Control
        LBL_trans_wInertSep.BackColor = Color.Black

        ' Grid headers are reloaded after the caption change, so the transient grids match
        ' speed-versus-time input.
        Call LoadTransientGridHeaders()

        If HighlightOn = True Then ToggleHighlightTwice()

    End Sub

    Private Sub OPT_Speed_Variable_CheckedChanged(sender As Object, e As EventArgs)
        If Not OPT_Speed_Variable.Checked Then Exit Sub

        ' In EXE_Mode, variable speed disables the four-quadrant model and switches the hydraulic
        ' model to MC. The info label explains why the option is greyed out.
        If EXE_Mode = True Then
            OPT_HydroModel_4Q.Enabled = False
            LBL_4QDisableInfo.Visible = True
            OPT_HydroModel_MC.Checked = True
        End If 'Disable Four Quadrant Model Option

        LBL_Speed.Enabled = False
        ' The first container call enables the control-type frame. The others enable the speed
        ' frame and the child at index 4 of FRM_Speed.Controls. That index depends on the
        ' designer's child order: reordering the frame's controls would enable a different child.
        Call EnableControlsInContainer(Me, FRM_Control, True, True, True)
        Call EnableControlsInContainer(Me, FRM_Speed, True, False, True)
        Call EnableControlsInContainer(Me, FRM_Speed.Controls(4), True, False, True)
        ' Direct speed entry is disabled, because under variable speed the speed is not typed in.
        Call EnableTextBox(TXT_Speed, False, False, False)
        ' When GetOption returns its -1 default, volumetric flow is checked as the control type.
        ' Otherwise, and only when not loading, SetupVariableSpeedControls runs. In this
        ' single-line If, the nested If belongs to the Else branch.
        If GetOption(FRM_Control, -1) = -1 Then OPT_ControlType_VolumetricFlow.Checked = True Else If LoadFlag = False Then Call SetupVariableSpeedControls()

        ' When the submerged-pump checkbox is set, the suction head and suction pressure control
        ' types are disabled. Otherwise both are re-enabled, so the state always follows the
        ' checkbox.
        If FRM_SubmergedPump.AFTCheckBox.Checked Then
            OPT_ControlType_SuctionHead.Enabled = False
            OPT_ControlType_SuctionPressure.Enabled = False
        Else
            OPT_ControlType_SuctionHead.Enabled = True
            OPT_ControlType_SuctionPressure.Enabled = True
        End If

        If SlurryMode() = slurrymodeEnum.slurrymodeNone Then
            LBL_ControlFlowTypeSlurry.Visible = False
            CMB_ControlFlowTypeSlurry.Visible = False
        End If

        'Change Transient Option from Vtime to Setpoint vs Time

        LBL_trans_vTime.Text = "Setpoint vs. Time"
        LBL_trans_vTime.Left = 94
        OPT_Trans_vTime.Image = My.Resources.pmpfrm_transTimeSetpoint
        ' Startup transients are unavailable under variable speed. Trip and the other options keep
        ' whatever state they had.
        OPT_Trans_Startup.Enabled = False
        LBL_trans_Startup.Enabled = False
        LBL_wInertDisableInfo.Visible = True

        ' A selected startup transient is moved to the time option, so a disabled option is never
        ' left checked.
        If OPT_Trans_Startup.Checked = True Then OPT_Trans_vTime.Checked = True

        Call LoadTransientGridHeaders()
        If HighlightOn = True Then ToggleHighlightTwice()
    End Sub

    Private Sub OPT_StartTransient_DualCyclic_CheckedChanged(sender As Object, e As EventArgs)
        ' With no transient selected, nothing is reconfigured, not even the torque units.
        If OPT_Trans_None.Checked = True Then Exit Sub
        If Not OPT_StartTransient_DualCyclic.Checked Then Exit Sub

        CMB_TorqueUnits.Enabled = True

        If OPT_Trans_None.Checked = True Then Exit Sub
        ' The event frame and tab are enlarged to 370 and 300 to hold two event tabs. The
        ' sequential handler uses the same sizes.
        FRM_Event.Height = 370
        TAB_Event.Height = 300

        ' The first-event frame is reduced to its parameter label and combo before the combo's
        ' event list is reloaded.
        HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
        CMB_EventParameter_FirstEvent.Visible = True
        LBL_EventParameter_FirstEvent.Visible = True

        LoadEventsinCombo(CMB_EventParameter_FirstEvent)
        ' The second event is rebuilt only when PreviousType is 1 or less, or when its combo is
        ' empty. For example, switching from sequential (PreviousType 3) with a populated combo
        ' keeps the existing second-event choice.
        If (PreviousType <= 1) Or (CMB_EventParameter_SecondEvent.Items.Count = 0) Then
            TAB_Event_SecondEvent.TabVisible = True
            FRM_EventTab_SecondEvent.Visible = True

            HideAllControlsinFrame(Me, FRM_EventTab_SecondEvent)
            CMB_EventParameter_SecondEvent.Visible = True
            LBL_EventParameter_SecondEvent.Visible = True

            LoadEventsinCombo(CMB_EventParameter_SecondEvent)
        End If


        ' The inertial data tab is hidden for every dual transient layout.
        TAB_Event_InertialData.TabVisible = False ' CUSTOMIZATION ITEM #5 10/20/2005  Turn off Inertial Data tab

        ' currentTransientType decides the tab captions and which transient grids are shown. A
        ' value matching none of the three cases leaves the tabs as they were.
        Select Case currentTransientType
            Case pumpformTransientTypeEnum.transientTypevTime

                TAB_Event.Visible = True ' CUSTOMIZATION ITEM #5 10/20/2005  Turn on Event tab, its sister's been turned off
                TAB_Event_FirstEvent.TabVisible = True

                TAB_Event_FirstEvent.Image = My.Resources.aft16_Flag_Blue
                TAB_Event_FirstEvent.Text = "First Event"

                TAB_Event.SelectedTab = TAB_Event_FirstEvent
                TAB_Event_SecondEvent.TabVisible = True

                TAB_Event_SecondEvent.Image = My.Resources.aft16_Flag_Green
                TAB_Event_SecondEvent.Text = "Second Event"

                'First Transient Information
                If LoadFlag = False Then Call EnableControlsInContainer(Me, FRM_TransientData, True, False, True)

                ' PD pumps allow both absolute and relative transients. For other categories,
                ' fixed speed forces absolute and locks out relative; otherwise relative follows
                ' whether absolute is enabled.
                If OPT_Category_PD.Checked = True Then
                    OPT_AbsoluteTransient_Absolute.Enabled = True
                    OPT_AbsoluteTransient_Relative.Enabled = True
                Else
                    If OPT_Speed_Fixed.Checked = True Then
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
                TAB_TransientData_FirstTransient.Text = "First Transient"

                TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient

                TAB_TransientData_SecondTransient.TabVisible = True
                TAB_TransientData_SecondTransient.Image = My.Resources.aft16_Flag_Green
                TAB_TransientData_SecondTransient.Text = "Second Transient"


                ' In the time-based layout, both transient grids are visible and both get the same
                ' Editable setting.
                GRD_TransientData_FirstTransient.Editable = CType(-1, C1.Win.C1FlexGrid.Classic.EditableSettings)
                GRD_TransientData_SecondTransient.Editable = CType(-1, C1.Win.C1FlexGrid.Classic.EditableSettings)

            Case pumpformTransientTypeEnum.transientTypeTrip

                ' If no startup speed basis is chosen, shaft speed is selected, so the sync RPM
                ' and rated speed controls below have a defined state.
                If OPT_Trans_StartupSpeedShaft.Checked = False And OPT_Trans_StartupSpeedRatedPump.Checked = False And OPT_Trans_StartupSpeedSyncMotor.Checked = False Then
                    OPT_Trans_StartupSpeedShaft.Checked = True
                End If

                TAB_Event.Visible = True
                TAB_Event_FirstEvent.TabVisible = True

                TAB_Event_FirstEvent.Image = My.Resources.aft16_Flag_Blue
                TAB_Event_FirstEvent.Text = "Trip Event"

                TAB_Event_SecondEvent.TabVisible = True

                TAB_Event_SecondEvent.Image = My.Resources.aft16_Flag_Green
                TAB_Event_SecondEvent.Text = "Restart Event"
                'Set to On/Off status by Default
                If String.IsNullOrEmpty(TXT_EventValue_FirstEvent.Text) = True Then
                    ' Defaults are applied only when the first event value is blank, so reopening
                    ' a configured pump does not overwrite its trip event. The event text uses
                    ' index 0, the operator uses index 1, and the value is "0".
                    CMB_EventParameter_FirstEvent.AFTListSetSelectedItem(GetEventText(0, True), True)
                    CMB_EventOperator_FirstEvent.AFTListSetSelectedItem(GetOperatorText(1), True)
                    TXT_EventValue_FirstEvent.Text = "0"
                End If

                If String.IsNullOrEmpty(TXT_EventValue_SecondEvent.Text) = True Then
                    ' Only the restart event's parameter is defaulted; its operator and value are
                    ' left as they are.
                    CMB_EventParameter_SecondEvent.AFTListSetSelectedItem(GetEventText(1, True), True)
                End If

                ' Unlike the time-based case, this enable runs even while LoadFlag is True, and
                ' its last argument is False.
                Call EnableControlsInContainer(Me, FRM_TransientData, True, False, False)
                TAB_TransientData_SecondTransient.TabVisible = True
                TAB_TransientData_SecondTransient.Image = My.Resources.aft16_Flag_Green
                TAB_TransientData_SecondTransient.Text = "Start Data"


                ' A trip uses only the second transient tab, captioned "Start Data". The startup
                ' case mirrors this with only the first tab.
                TAB_TransientData_FirstTransient.TabVisible = False

                ' The sync RPM box and the rated-speed label follow their own option buttons.
                ' Because this runs after the shaft default above, a fresh trip leaves both
                ' disabled.
                TXT_Trans_StartupSpeedSyncRPM.Enabled = OPT_Trans_StartupSpeedSyncMotor.Checked
                LBL_Trans_Startup_RatedSpeed.Enabled = OPT_Trans_StartupSpeedRatedPump.Checked

                'The Trip Event is the First Event
                GRD_TransientData_SecondTransient.Editable = CType(-1, C1.Win.C1FlexGrid.Classic.EditableSettings)

            ' The start event comes first and the trip second, so the start data sits on the first
            ' transient tab and the first grid.
            Case pumpformTransientTypeEnum.transientTypeStartup

                If OPT_Trans_StartupSpeedShaft.Checked = False And OPT_Trans_StartupSpeedRatedPump.Checked = False And OPT_Trans_StartupSpeedSyncMotor.Checked = False Then
                    OPT_Trans_StartupSpeedShaft.Checked = True
                End If

                TAB_Event.Visible = True
                TAB_Event_FirstEvent.TabVisible = True

                TAB_Event_FirstEvent.Image = My.Resources.aft16_Flag_Blue
                TAB_Event_FirstEvent.Text = "Start Event"

                TAB_Event_SecondEvent.TabVisible = True

                TAB_Event_SecondEvent.Image = My.Resources.aft16_Flag_Green
                TAB_Event_SecondEvent.Text = "Trip Event"
                'Set to On/Off status by Default
                If String.IsNullOrEmpty(TXT_EventValue_FirstEvent.Text) = True Then
                    CMB_EventParameter_FirstEvent.AFTListSetSelectedItem(GetEventText(0, True), True)
                    CMB_EventOperator_FirstEvent.AFTListSetSelectedItem(GetOperatorText(1), True)
                    TXT_EventValue_FirstEvent.Text = "0"
                End If

                If String.IsNullOrEmpty(TXT_EventValue_SecondEvent.Text) = True Then
                    CMB_EventParameter_SecondEvent.AFTListSetSelectedItem(GetEventText(1, True), True)
                End If

                Call EnableControlsInContainer(Me, FRM_TransientData, True, False, False)
                TAB_TransientData_FirstTransient.TabVisible = True
                TAB_TransientData_FirstTransient.Image = My.Resources.aft16_Flag_Blue
                TAB_TransientData_FirstTransient.Text = "Start Data"


                TAB_TransientData_SecondTransient.TabVisible = False

                TXT_Trans_StartupSpeedSyncRPM.Enabled = OPT_Trans_StartupSpeedSyncMotor.Checked
                LBL_Trans_Startup_RatedSpeed.Enabled = OPT_Trans_StartupSpeedRatedPump.Checked

                GRD_TransientData_FirstTransient.Editable = CType(-1, C1.Win.C1FlexGrid.Classic.EditableSettings)
        End Select

        ' Headers are reloaded only after the tab layout is final, so they match the visible
        ' transient grids.
        Call LoadTransientGridHeaders()

        LBL_TorqueUnits.Enabled = True
        CMB_TorqueUnits.Enabled = True

        ' 2 marks the cyclic layout and 3 marks the sequential one. Both are above 1, so switching
        ' between the two dual modes keeps a populated second-event combo.
        PreviousType = 2

        If HighlightOn <> 0 Then ToggleHighlightTwice()
    End Sub

    Private Sub OPT_StartTransient_DualSequential_CheckedChanged(sender As Object, e As EventArgs)

        If Not OPT_StartTransient_DualSequential.Checked Then Exit Sub

        ' TAB_Event stays hidden while its tabs are rebuilt and is shown again after the layout is
        ' set. When no transient is selected, the exit below leaves it hidden.
        TAB_Event.Visible = False

        CMB_TorqueUnits.Enabled = True

        If OPT_Trans_None.Checked = True Then Exit Sub
        FRM_Event.Height = 370
        TAB_Event.Height = 300


        HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
        CMB_EventParameter_FirstEvent.Visible = True
        LBL_EventParameter_FirstEvent.Visible = True

        LoadEventsinCombo(CMB_EventParameter_FirstEvent)
        ' Same rebuild rule as the cyclic handler, except that emptiness is judged by the AFTList
        ' count rather than the Items count.
        If (PreviousType <= 1) Or (CMB_EventParameter_SecondEvent.AFTList.Count = 0) Then
            TAB_Event_SecondEvent.TabVisible = True
            FRM_EventTab_SecondEvent.Visible = True

            HideAllControlsinFrame(Me, FRM_EventTab_SecondEvent)
            CMB_EventParameter_SecondEvent.Visible = True
            LBL_EventParameter_SecondEvent.Visible = True

            LoadEventsinCombo(CMB_EventParameter_SecondEvent)
        End If


        TAB_Event_InertialData.TabVisible = False ' CUSTOMIZATION ITEM #5 10/20/2005  Turn off Inertial Data tab

        Select Case currentTransientType
            Case pumpformTransientTypeEnum.transientTypevTime

                TAB_Event_FirstEvent.TabVisible = True

                TAB_Event_FirstEvent.Image = My.Resources.aft16_Flag_Blue
                TAB_Event_FirstEvent.Text = "First Event"

                TAB_Event.SelectedTab = TAB_Event_FirstEvent
                TAB_Event_SecondEvent.TabVisible = True

                TAB_Event_SecondEvent.Image = My.Resources.aft16_Flag_Green
                TAB_Event_SecondEvent.Text = "Second Event"

                TAB_Event_InertialData.TabVisible = False

                'First Transient Information
                If LoadFlag = False Then Call EnableControlsInContainer(Me, FRM_TransientData, True, False, True)

                ' Same absolute and relative rule as the cyclic handler: PD pumps allow both, and
                ' fixed speed forces absolute.
                If OPT_Category_PD.Checked = True Then
                    OPT_AbsoluteTransient_Absolute.Enabled = True
                    OPT_AbsoluteTransient_Relative.Enabled = True
                Else
                    If OPT_Speed_Fixed.Checked = True Then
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
                TAB_TransientData_FirstTransient.Text = "First Transient"

                TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient

                TAB_TransientData_SecondTransient.TabVisible = True
                TAB_TransientData_SecondTransient.Image = My.Resources.aft16_Flag_Green
                TAB_TransientData_SecondTransient.Text = "Second Transient"


                GRD_TransientData_FirstTransient.Editable = CType(-1, C1.Win.C1FlexGrid.Classic.EditableSettings)
                GRD_TransientData_SecondTransient.Editable = CType(-1, C1.Win.C1FlexGrid.Classic.EditableSettings)

            Case pumpformTransientTypeEnum.transientTypeTrip

                ' Defaults to shaft speed when no startup speed basis is chosen, as in the cyclic
                ' handler.
                If OPT_Trans_StartupSpeedShaft.Checked = False And OPT_Trans_StartupSpeedRatedPump.Checked = False And OPT_Trans_StartupSpeedSyncMotor.Checked = False Then
                    OPT_Trans_StartupSpeedShaft.Checked = True
                End If

                TAB_Event_FirstEvent.TabVisible = True

                TAB_Event_FirstEvent.Image = My.Resources.aft16_Flag_Blue
                TAB_Event_FirstEvent.Text = "Trip Event"

                TAB_Event_SecondEvent.TabVisible = True

                TAB_Event_SecondEvent.Image = My.Resources.aft16_Flag_Green
                TAB_Event_SecondEvent.Text = "Restart Event"

                'Set to On/Off status by Default
                If String.IsNullOrEmpty(TXT_EventValue_FirstEvent.Text) = True Then
                    CMB_EventParameter_FirstEvent.AFTListSetSelectedItem(GetEventText(0, True), True)
                    CMB_EventOperator_FirstEvent.AFTListSetSelectedItem(GetOperatorText(1), True)
                    TXT_EventValue_FirstEvent.Text = "0"
                End If

                If String.IsNullOrEmpty(TXT_EventValue_SecondEvent.Text) = True Then
                    CMB_EventParameter_SecondEvent.AFTListSetSelectedItem(GetEventText(1, True), True)
                End If

                ' FRM_TransientData is enabled even during loading. Only the second tab, captioned
                ' "Start Data", stays visible for a trip.
                Call EnableControlsInContainer(Me, FRM_TransientData, True, False, False)

                TAB_TransientData_SecondTransient.TabVisible = True
                TAB_TransientData_SecondTransient.Image = My.Resources.aft16_Flag_Green
                TAB_TransientData_SecondTransient.Text = "Start Data"

                TAB_TransientData_FirstTransient.TabVisible = False

                TXT_Trans_StartupSpeedSyncRPM.Enabled = OPT_Trans_StartupSpeedSyncMotor.Checked
                LBL_Trans_Startup_RatedSpeed.Enabled = OPT_Trans_StartupSpeedRatedPump.Checked

                GRD_TransientData_SecondTransient.Editable = CType(-1, C1.Win.C1FlexGrid.Classic.EditableSettings)

            Case pumpformTransientTypeEnum.transientTypeStartup
                ' Same default: with no speed basis chosen, shaft speed is checked.
                If OPT_Trans_StartupSpeedShaft.Checked = False And OPT_Trans_StartupSpeedRatedPump.Checked = False And OPT_Trans_StartupSpeedSyncMotor.Checked = False Then
                    OPT_Trans_StartupSpeedShaft.Checked = True
                End If

                TAB_Event_FirstEvent.TabVisible = True

                TAB_Event_FirstEvent.Image = My.Resources.aft16_Flag_Blue
                TAB_Event_FirstEvent.Text = "Start Event"

                TAB_Event_SecondEvent.TabVisible = True

                TAB_Event_SecondEvent.Image = My.Resources.aft16_Flag_Green
                TAB_Event_SecondEvent.Text = "Trip Event"
                'Set to On/Off status by Default
                If String.IsNullOrEmpty(TXT_EventValue_FirstEvent.Text) = True Then
                    CMB_EventParameter_FirstEvent.AFTListSetSelectedItem(GetEventText(0, True), True)
                    CMB_EventOperator_FirstEvent.AFTListSetSelectedItem(GetOperatorText(1), True)
                    TXT_EventValue_FirstEvent.Text = "0"
                End If

                If String.IsNullOrEmpty(TXT_EventValue_SecondEvent.Text) = True Then
                    CMB_EventParameter_SecondEvent.AFTListSetSelectedItem(GetEventText(1, True), True)
                End If

                ' The startup layout shows only the first transient tab, and the second is hidden.
                Call EnableControlsInContainer(Me, FRM_TransientData, True, False, False)
                'Data in the First Transient
                TAB_TransientData_FirstTransient.TabVisible = True
                TAB_TransientData_FirstTransient.Image = My.Resources.aft16_Flag_Blue
                TAB_TransientData_FirstTransient.Text = "Start Data"

                TAB_TransientData_SecondTransient.TabVisible = False

                TXT_Trans_StartupSpeedSyncRPM.Enabled = OPT_Trans_StartupSpeedSyncMotor.Checked
                LBL_Trans_Startup_RatedSpeed.Enabled = OPT_Trans_StartupSpeedRatedPump.Checked

                'The Trip Event is NOW the Second Event
                GRD_TransientData_FirstTransient.Editable = CType(-1, C1.Win.C1FlexGrid.Classic.EditableSettings)
        End Select

        ' Header reload and torque units follow the layout, as in the cyclic handler. TAB_Event
        ' becomes visible again only here, after every tab caption is set.
        Call LoadTransientGridHeaders()
        LBL_TorqueUnits.Enabled = True
        CMB_TorqueUnits.Enabled = True
        TAB_Event.Visible = True
        PreviousType = 3
        If HighlightOn <> 0 Then ToggleHighlightTwice()

    End Sub


#End Region

End Class
