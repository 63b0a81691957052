' Reconfigures the pump form when a trip or startup transient is chosen, manages the
' rotational-inertia entry, and drives the pump diagram animation. The trip and startup handlers
' show, position and size the transient panels, restrict which start-transient options may be
' chosen, apply inertia defaults, and then cascade into FireStartTransientRadioButtonEvents.
' SetEstTotalRotInertiaEnableState decides whether the estimated-inertia option is available. The
' estimated handler computes a value from best-efficiency-point flow, head, efficiency, density
' and speed. The start/stop button and timer tick share a set of frame counters that the tick
' advances before redrawing through DrawPumpDiagram. LoadFlag and FromTabSpecsPageChangedEvent
' suppress defaulting and cascades while data is loaded or a tab change is replayed.
Option Explicit On

Partial Class Pump_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iSpecWinCurveData
    Implements iCommonJunctionTransientform

    Public WithEvents TAB_TransientData As AFTTab
    Public WithEvents LBL_TorqueUnits As Label
    Public WithEvents FRM_TransientData As GroupBox
    ''' <summary>
    ''' The four start-transient options are enabled, disabled and re-checked as a group by the trip
    ''' and startup handlers; in the PAT category only the single option is left enabled.
    ''' </summary>
    Public WithEvents OPT_StartTransient_DualSequential As System.Windows.Forms.RadioButton
    Public WithEvents OPT_StartTransient_Single As System.Windows.Forms.RadioButton
    Public WithEvents OPT_StartTransient_Time As System.Windows.Forms.RadioButton
    Public WithEvents OPT_StartTransient_DualCyclic As System.Windows.Forms.RadioButton
    Public WithEvents TAB_Event As AFTTab
    Public WithEvents FRM_Event As GroupBox
    Public WithEvents FRM_ApplyTransient As GroupBox

    '*************************************
    '*************EVENTS GROUP************
    '*************************************

    Private Sub OPT_Trans_Trip_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Trans_Trip.CheckedChanged
        ' CheckedChanged fires both when this option gains and when it loses its check, so the
        ' layout work runs only for the newly selected option.
        If Not OPT_Trans_Trip.Checked Then Exit Sub

        ' Outside the PAT category all four start options are enabled first; the time option is
        ' disabled again further down, so for a trip the net result is single, dual cyclic and
        ' dual sequential.
        If Not OPT_Category_PAT.Checked Then
            OPT_StartTransient_Single.Enabled = True
            OPT_StartTransient_Time.Enabled = True
            OPT_StartTransient_DualCyclic.Enabled = True
            OPT_StartTransient_DualSequential.Enabled = True
        End If

        ' Records the chosen transient type on the form so that other form code can branch on it.
        Me.currentTransientType = pumpformTransientTypeEnum.transientTypeTrip
        BTN_Help_TransData.Visible = True

        If OPT_StartTransient_DualCyclic.Checked Or OPT_StartTransient_DualSequential.Checked And Not FromTabSpecsPageChangedEvent Then
            OPT_Trans_StartupSpeedShaft.Checked = True
        End If

        ' Only the trip option and the with-inertia label are highlighted, and every other
        ' transient option is reset to the control color, so exactly one choice appears selected.
        LBL_trans_WithoutInert.BackColor = SystemColors.Control
        LBL_trans_WithInert.BackColor = Color.LightYellow
        OPT_Trans_None.BackColor = SystemColors.Control
        OPT_Trans_Trip.BackColor = Color.LightYellow
        OPT_Trans_Startup.BackColor = SystemColors.Control
        OPT_Trans_vTime.BackColor = SystemColors.Control

        FRM_Trans_InertialChar.Visible = True
        FRM_ApplyTransient.Visible = True
        FRM_TransientData.Visible = True

        ' The order matters: the inertial frame is pinned at (413, 15) first, because the
        ' transient data frame's Top is read from that frame's Bottom plus 5 pixels.
        FRM_Trans_InertialChar.Location = New Point(413, 15)
        FRM_TransientData.Top = FRM_Trans_InertialChar.Bottom + 5
        FRM_TransientData.Height = 440
        Me.TAB_TransientData.Height = 280
        Me.TAB_TransientData.Top = 151

        FRM_Trans_StartupGridOptions.Location = New Point(Me.TAB_TransientData.Left, 39)
        FRM_Trans_StartupGridOptions.Visible = True
        ' Both grids are resized before the buttons are placed, since each button's Top is the
        ' grid's Bottom plus 5 pixels; with a 210-pixel grid the buttons land 215 pixels below the
        ' grid's top.
        GRD_TransientData_FirstTransient.Height = 210
        GRD_TransientData_SecondTransient.Height = 210
        BTN_EditTransGrid_FirstTransient.Top = GRD_TransientData_FirstTransient.Bottom + 5
        BTN_ShowGraph_FirstTransient.Top = GRD_TransientData_FirstTransient.Bottom + 5
        CHK_RepeatTransient_FirstTransient.Visible = False
        BTN_EditTransGrid_SecondTransient.Top = GRD_TransientData_SecondTransient.Bottom + 5
        BTN_ShowGraph_SecondTransient.Top = GRD_TransientData_SecondTransient.Bottom + 5
        CHK_RepeatTransient_SecondTransient.Visible = False
        FRM_Event.Visible = True
        ' The event frame is stacked 10 pixels below the apply-transient frame, so it follows that
        ' frame's current size.
        FRM_Event.Top = FRM_ApplyTransient.Bottom + 10

        FRM_TransientData.Visible = True

        ' Time-based start is not offered for a trip; if it was checked, the selection moves to
        ' single so that no disabled option is left checked.
        OPT_StartTransient_Time.Enabled = False
        If OPT_StartTransient_Time.Checked = True Then OPT_StartTransient_Single.Checked = True
        OPT_StartTransient_DualCyclic.Enabled = True
        OPT_StartTransient_DualSequential.Enabled = True
        OPT_AbsoluteTransient_Absolute.Visible = False
        OPT_AbsoluteTransient_Relative.Visible = False
        CHK_RepeatTransient_SecondTransient.Visible = False

        CMB_TorqueUnits.Visible = True
        LBL_TorqueUnits.Visible = True

        ' Variable speed is offered again unless the four-quadrant hydraulic model is selected;
        ' the startup handler disables it instead.
        If Not OPT_HydroModel_4Q.Checked Then OPT_Speed_Variable.Enabled = True

        ' Defaults apply only to a user action, not during load or a tab-change replay: if the
        ' estimate is unavailable, or neither inertia option is chosen, custom is selected so an
        ' inertia source is always set.
        If Not LoadFlag AndAlso Not FromTabSpecsPageChangedEvent Then
            If Not OPT_InertRot_Estimated.Enabled Then OPT_InertRot_Custom.Checked = True
            If OPT_InertRot_Estimated.Checked = False And OPT_InertRot_Custom.Checked = False Then OPT_InertRot_Custom.Checked = True
        End If

        ' With a single start, the transient data frame that was shown above is hidden again,
        ' which leaves only the inertial frame visible.
        If OPT_StartTransient_Single.Checked Then
            FRM_TransientData.Visible = False
            FRM_Trans_InertialChar.Location = New Point(413, 15)
        End If

        mAddTime.Visible = False
        ToolStripSeparator1.Visible = False

        ' During a tab-change replay the start-transient cascade is skipped, so its handlers do
        ' not run again over the state being restored.
        If Not Me.FromTabSpecsPageChangedEvent Then Call FireStartTransientRadioButtonEvents()

        ' The sync RPM box is editable only with the synchronous-motor option, and the rated-speed
        ' label is active only with the rated-pump option.
        TXT_Trans_StartupSpeedSyncRPM.Enabled = OPT_Trans_StartupSpeedSyncMotor.Checked
        LBL_Trans_Startup_RatedSpeed.Enabled = OPT_Trans_StartupSpeedRatedPump.Checked

        'Only one start type per PAT soln. Pump must be at speed:
        If OPT_Category_PAT.Checked Then
            OPT_StartTransient_Single.Enabled = True
            OPT_StartTransient_Time.Enabled = False
            OPT_StartTransient_DualCyclic.Enabled = False
            OPT_StartTransient_DualSequential.Enabled = False
            If Not (Not OPT_StartTransient_DualCyclic.Checked AndAlso Not OPT_StartTransient_DualSequential.Checked) OrElse OPT_StartTransient_Time.Checked Then OPT_StartTransient_Single.Checked = True
        End If

    End Sub
    ''' <summary>
    ''' Mirrors the trip handler for a startup transient. It differs in that it disables variable
    ''' speed, clears the grids for some transient models, always defaults the speed option and
    ''' fires the start cascade, and batches the layout of TAB_Event.
    ''' </summary>
    Private Sub OPT_Trans_Startup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Trans_Startup.CheckedChanged
        If Not OPT_Trans_Startup.Checked Then Exit Sub

        If Not OPT_Category_PAT.Checked Then
            OPT_StartTransient_Single.Enabled = True
            OPT_StartTransient_Time.Enabled = True
            OPT_StartTransient_DualCyclic.Enabled = True
            OPT_StartTransient_DualSequential.Enabled = True
        End If

        ' Suspends layout of TAB_Event, paired with ResumeLayout(True) further down, so the many
        ' moves and resizes are laid out once instead of after each change.
        TAB_Event.SuspendLayout()
        OPT_Speed_Variable.Enabled = False
        BTN_Help_TransData.Visible = True
        Me.currentTransientType = pumpformTransientTypeEnum.transientTypeStartup

        LBL_trans_WithoutInert.BackColor = SystemColors.Control
        LBL_trans_WithInert.BackColor = Color.LightYellow
        OPT_Trans_None.BackColor = SystemColors.Control
        OPT_Trans_Trip.BackColor = SystemColors.Control
        OPT_Trans_Startup.BackColor = Color.LightYellow
        OPT_Trans_vTime.BackColor = SystemColors.Control

        FRM_Trans_InertialChar.Visible = True
        FRM_ApplyTransient.Visible = True
        FRM_TransientData.Visible = True

        FRM_Trans_InertialChar.Location = New Point(413, 15)
        FRM_TransientData.Top = FRM_Trans_InertialChar.Bottom + 5
        FRM_TransientData.Height = 440
        Me.TAB_TransientData.Height = 280
        Me.TAB_TransientData.Top = 151

        FRM_Trans_StartupGridOptions.Location = New Point(Me.TAB_TransientData.Left, 39)
        FRM_Trans_StartupGridOptions.Visible = True
        GRD_TransientData_FirstTransient.Height = 210
        GRD_TransientData_SecondTransient.Height = 210
        BTN_EditTransGrid_FirstTransient.Top = GRD_TransientData_FirstTransient.Bottom + 5
        BTN_ShowGraph_FirstTransient.Top = GRD_TransientData_FirstTransient.Bottom + 5
        CHK_RepeatTransient_FirstTransient.Visible = False
        BTN_EditTransGrid_SecondTransient.Top = GRD_TransientData_SecondTransient.Bottom + 5
        BTN_ShowGraph_SecondTransient.Top = GRD_TransientData_SecondTransient.Bottom + 5
        CHK_RepeatTransient_SecondTransient.Visible = False
        FRM_Event.Visible = True
        FRM_Event.Top = FRM_ApplyTransient.Bottom + 10
        FRM_TransientData.Visible = True

        ' When the pump's TransientModel is 4 or 1, only the text in the scrollable (non-fixed)
        ' cells of both grids is cleared; fixed rows and cell formatting are left in place.
        If FormJctObj.JPump.TransientModel = 4 Or FormJctObj.JPump.TransientModel = 1 Then
            GRD_TransientData_FirstTransient.Clear(C1.Win.C1FlexGrid.Classic.ClearWhereSettings.flexClearScrollable, C1.Win.C1FlexGrid.Classic.ClearWhatSettings.flexClearText)
            GRD_TransientData_SecondTransient.Clear(C1.Win.C1FlexGrid.Classic.ClearWhereSettings.flexClearScrollable, C1.Win.C1FlexGrid.Classic.ClearWhatSettings.flexClearText)
        End If


        OPT_StartTransient_Time.Enabled = False

        ' As for a trip, a checked time option would be left disabled, so the selection falls back
        ' to single.
        If OPT_StartTransient_Time.Checked = True Then OPT_StartTransient_Single.Checked = True

        OPT_StartTransient_DualCyclic.Enabled = True
        OPT_StartTransient_DualSequential.Enabled = True

        OPT_AbsoluteTransient_Absolute.Visible = False
        OPT_AbsoluteTransient_Relative.Visible = False
        CHK_RepeatTransient_SecondTransient.Visible = False

        CMB_TorqueUnits.Visible = True
        LBL_TorqueUnits.Visible = True

        ' When not loading, the inertia default is applied as for a trip, and the shaft speed
        ' option is checked. Its handler is then called directly because setting Checked raises
        ' CheckedChanged only when the value actually changes, and the call still updates
        ' dependent controls when the option was already checked.
        If Not LoadFlag Then
            If Not OPT_InertRot_Estimated.Enabled Then OPT_InertRot_Custom.Checked = True
            If OPT_InertRot_Estimated.Checked = False And OPT_InertRot_Custom.Checked = False Then OPT_InertRot_Custom.Checked = True
            OPT_Trans_StartupSpeedShaft.Checked = True
            OPT_Trans_StartupSpeedShaft_CheckedChanged(Me, New EventArgs())
        End If

        Me.mAddTime.Visible = False
        Me.ToolStripSeparator1.Visible = False

        ' Unlike the trip handler, the start-transient cascade always runs here, even during a
        ' tab-change replay.
        Call FireStartTransientRadioButtonEvents()

        If Not OPT_Trans_StartupSpeedSyncMotor.Checked Then Me.TXT_Trans_StartupSpeedSyncRPM.Enabled = False

        TAB_Event.ResumeLayout(True)

        ' Re-applied after ResumeLayout, so the speed controls reflect the speed option set by the
        ' defaults above.
        TXT_Trans_StartupSpeedSyncRPM.Enabled = OPT_Trans_StartupSpeedSyncMotor.Checked
        LBL_Trans_Startup_RatedSpeed.Enabled = OPT_Trans_StartupSpeedRatedPump.Checked

        If Not Me.LoadFlag Then
            ' Both inertia handlers are called, but each exits unless its own option is checked.
            ' Only the selected one acts: the estimated handler recomputes the value, and the
            ' custom handler makes the box editable.
            Me.OPT_InertRot_Estimated_CheckedChanged(Nothing, Nothing)
            Me.OPT_InertRot_Custom_CheckedChanged(Nothing, Nothing)
        End If

    End Sub

    '*************************************
    '************SPEC WIN GROUP***********
    '*************************************

    Private Sub OPT_InertRot_Estimated_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_InertRot_Estimated.CheckedChanged

        If Not OPT_InertRot_Estimated.Checked Then Exit Sub
        ' While the form is loading, the stored inertia text is kept rather than recomputed.
        If LoadFlag Then Exit Sub

        ' An estimated value is shown read-only and greyed so that it is not mistaken for user
        ' input.
        TXT_InertRot.ReadOnly = True
        TXT_InertRot.BackColor = SystemColors.Control

        ' Any exception in the calculation leaves TXT_InertRot unchanged, because the text is
        ' written only at the final step.
        Try
            Dim PumpObj As Pump = Me.FormJctObj.JPump

            Dim TotalFlow As Single
            Dim energyGradient As Single
            Dim inertMomentOfEnergy As Single
            Dim inertMomentOfFluid As Single
            Dim estTotalRotInertia As Single
            Dim fluidDensity As Single
            ' A positive index means a connecting upstream pipe exists; its fluid density is used
            ' when fluid properties vary.
            Dim pipeK As Integer = Me.FormJctObj.GetUpstreamPipeIndex(False)

            ' Without efficiency data, flow, head and efficiency are all set to -1 instead of
            ' being read from the pump.
            If PumpObj.EfficiencyDataExists(0) Then
                Select Case PumpObj.FlowType
                    Case Pump.FlowTypeEnum.FLOW_TYPE_GPM
                        ' Volumetric best-efficiency flow is converted straight to gal/min.
                        TotalFlow = PumpObj.BEP_Flow * GetConversionFactor(4, PumpObj.FlowUnits, "gal/min")
                    Case Pump.FlowTypeEnum.FLOW_TYPE_LBPERS
                        ' Mass flow needs a density to become volume: the connecting pipe's
                        ' density is used when properties are variable, otherwise the system
                        ' density, both in lbm/ft3.
                        If SystemData.VariableProperties = VariancePropertiesEnum.VARIABLE_PROPERTIES_ON Then
                            If pipeK > 0 Then 'connecting pipe exists
                                With PipeObj(pipeK)
                                    fluidDensity = .FluidDensity * GetConversionFactor(8, .FluidDensityUnits, "lbm/ft3")
                                End With
                            Else
                                Common_Mod.ShowMessage("At least one connecting pipe is required to enter 4Q data with variable fluid properties.", _
                                                       MessageBoxButtons.OK, _
                                                       MessageBoxIcon.Exclamation, _
                                                       Me)
                            End If
                        Else
                            With SystemData
                                fluidDensity = .Density * GetConversionFactor(8, .DensityUnits, "lbm/ft3")
                            End With
                        End If
                        TotalFlow = PumpObj.BEP_Flow * GetConversionFactor(5, PumpObj.FlowUnits, "lbm/sec")
                        ' Mass flow divided by density gives ft3/sec, then gal/min; for example,
                        ' 62.4 lbm/sec over 62.4 lbm/ft3 is 1 ft3/sec, about 448.8 gal/min.
                        TotalFlow = TotalFlow / fluidDensity * GetConversionFactor(4, "ft3/sec", "gal/min")
                End Select

                energyGradient = PumpObj.BEP_DH()
                ' Head is expected in feet, so a pressure-based rise in psi units is converted to
                ' feet of head.
                If PumpObj.PressureType = Pump.HeadOrEnergyTypeEnum.UNIT_TYPE_PSI Then energyGradient = energyGradient * GetConversionFactor(0, PumpObj.PressureUnits, "feet")

                inertMomentOfEnergy = PumpObj.MaxEfficiency
            Else
                TotalFlow = -1 : energyGradient = -1 : inertMomentOfEnergy = -1
            End If

            PumpObj = Nothing

            Dim totalFlowRate As Single
            ' In the PAT category the speed term is fixed at 1; otherwise it is parsed from
            ' TXT_Inert_PumpSpeed.
            If OPT_Category_PAT.Checked Then
                totalFlowRate = 1 'set total flow rate to 1 gpm
            Else
                totalFlowRate = CommonNumbers.CSingle(TXT_Inert_PumpSpeed.Text)
            End If

            ' All inputs are moved to SI: density in kg/m3, head in meters, flow in m3/sec, and
            ' efficiency from percent to a fraction.
            fluidDensity = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits) * Convert_From_lbm_ft3("kg/m3")
            energyGradient = energyGradient * Convert_To_Feet("feet") * Convert_From_Feet("meters") 'using si units for rotational inertia calculations
            TotalFlow = TotalFlow * Convert_To_CFS("gal/min") * Convert_From_CFS("m3/sec")  'using si units for rotational inertia calculations
            inertMomentOfEnergy = inertMomentOfEnergy * Convert_To_Decimal("percent")

            ' The product ρ·Q·H·g/η has units of watts (shaft power), here scaled by 1/1000. For
            ' example, 1000 kg/m3, 0.1 m3/sec, 50 m and 0.8 give 1000·0.1·50/0.8/1000·9.8 = 61.25.
            inertMomentOfFluid = fluidDensity * TotalFlow * energyGradient / inertMomentOfEnergy / 1000 * 9.8  '1000 used to convert from kg-m2 to 1,000 kg-m2 for use of UserCustomUnits.dbf

            ' Two empirical power laws are summed: 1.5e7·(P/N³)^0.9556 plus 118·(P/N)^1.48. With P
            ' = 61.25 and N = 1750 they give about 0.386 and 0.826, so roughly 1.21 kg-m2 before
            ' unit conversion.
            Dim monrein3 As Double = inertMomentOfFluid / totalFlowRate ^ 3
            Dim momall As Single = inertMomentOfFluid / totalFlowRate

            Dim Im As Single = 15000000.0 * monrein3 ^ 0.9556
            Dim Ia As Single = 118 * momall ^ 1.48

            estTotalRotInertia = Im + Ia
            estTotalRotInertia = estTotalRotInertia * GetConversionFactor(32, "kg-m2", CMB_InertRotUnits.SelectedItem.ToString)
            ' Decimal places depend on size: two below 1, one from 1 to under 10, none from 10 up.
            ' For example, 0.456 shows as 0.46, 1.21 as 1.2, and 123.4 as 123.
            TXT_InertRot.Text = FormatNumber(estTotalRotInertia.ToString, IIf(estTotalRotInertia < 10, IIf(estTotalRotInertia < 1, 2, 1), 0))

        Catch ex As Exception

        End Try

    End Sub
    Private Sub SetEstTotalRotInertiaEnableState()
        ' The flag starts True and any failed requirement sets it False; once False, no later
        ' check can set it back to True.
        Dim quitFlag As Boolean = True 'estimated option not available
        Dim pipeK As Integer = Me.FormJctObj.GetUpstreamPipeIndex(False)
        With Me.FormJctObj.JPump

            ' The estimate needs efficiency data, a known flow unit, and non-negative
            ' best-efficiency flow, head and efficiency. For mass flow it also needs a valid
            ' density and its units, taken from the pipe or the system as in the estimate itself.
            If .EfficiencyDataExists(0) Then

                Select Case .FlowType
                    Case Pump.FlowTypeEnum.FLOW_TYPE_GPM
                        If Not CommonStrings.UnitsExist(.FlowUnits) Then quitFlag = False 'null units found
                    Case Pump.FlowTypeEnum.FLOW_TYPE_LBPERS
                        If SystemData.VariableProperties = VariancePropertiesEnum.VARIABLE_PROPERTIES_ON Then
                            If pipeK > 0 Then 'connecting pipe exists
                                With PipeObj(pipeK)
                                    If .FluidDensity < 0 Then quitFlag = False 'FLUID_DENSITY_LBFT3 variable is null
                                    If Not CommonStrings.UnitsExist(.FluidDensityUnits) Then quitFlag = False 'null units found
                                End With
                            Else
                                quitFlag = False 'system properties option active and no connecting pipe
                            End If
                        Else 'system properties option inactive
                            With SystemData
                                If .Density < 0 OrElse Not CommonStrings.UnitsExist(.DensityUnits) Then quitFlag = False 'either FLUID_DENSITY_LBFT3 variable or units are Null
                            End With
                        End If
                        If .BEP_Flow < 0 OrElse Not CommonStrings.UnitsExist(.FlowUnits) Then quitFlag = False 'Null units found
                End Select

                If .BEP_DH < 0 OrElse Not CommonStrings.UnitsExist(.PressureUnits) Then quitFlag = False 'either BEP_DH variable or units are Null
                If .MaxEfficiency < 0 Then quitFlag = False 'MAX_EFFICIENCY variable is Null

            Else
                quitFlag = False 'Null efficiency data
            End If
        End With

        ' The PAT category always makes the estimate unavailable. Otherwise the pump speed text
        ' must be non-empty.
        If OPT_Category_PAT.Checked Then
            quitFlag = False
        Else
            If Not String.IsNullOrEmpty(TXT_Inert_PumpSpeed.Text) Then
                If Not IsNumeric(CommonNumbers.CSingle(TXT_Inert_PumpSpeed.Text)) Then quitFlag = False 'NotNumeric or NullError on CTotCFMFlowIM variable
            Else
                quitFlag = False 'Null entries found
            End If
        End If

        If Not CommonStrings.UnitsExist(SystemData.DensityUnits) Then quitFlag = False 'null units found

        'set leftlocs
        If quitFlag Then
            OPT_InertRot_Estimated.Enabled = True
            ' When the estimate becomes available while already selected, it is recomputed at once
            ' so that the shown value reflects the current inputs.
            If OPT_InertRot_Estimated.Checked Then OPT_InertRot_Estimated_CheckedChanged(Me, New System.EventArgs())
            ' The inertia box and its unit list shift between two fixed x positions, and the info
            ' label explains the disabled state only when the estimate is unavailable.
            TXT_InertRot.Left = CommonTextLocs.TXT_X_Locs.Current.LocCategory
            CMB_InertRotUnits.Left = CommonTextLocs.CMB_X_Locs.Current.LocCategory
            LBL_EstDisableInfo.Visible = False
        Else
            OPT_InertRot_Estimated.Enabled = False
            ' If the estimate becomes unavailable while it is selected, custom takes over, so a
            ' disabled option never stays checked.
            If OPT_InertRot_Estimated.Checked Then OPT_InertRot_Custom.Checked = True
            TXT_InertRot.Left = CommonTextLocs.TXT_X_Locs.Current.LocNoCategory
            CMB_InertRotUnits.Left = CommonTextLocs.CMB_X_Locs.Current.LocNoCategory
            LBL_EstDisableInfo.Visible = True
        End If

    End Sub

    Private Sub OPT_InertRot_Custom_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_InertRot_Custom.CheckedChanged
        If Not OPT_InertRot_Custom.Checked Then Exit Sub

        TXT_InertRot.ReadOnly = False
        TXT_InertRot.BackColor = Color.White
        ' Focus moves to the inertia box so the user can type the custom value straight away.
        TXT_InertRot.Focus()
    End Sub

    '*************************************
    '*********RENDER GRAPHICS GROUP*******
    '*************************************

    Private Sub BTN_StartStopAnim_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_StartStopAnim.Click
        ' Toggles animation. Starting sets a 20 ms tick, restarts the four-quadrant highlight and
        ' zeroes the cycle count. Stopping sets a 100 ms tick and restores every frame counter to
        ' its starting value, so each run begins from the same frame.
        renderAnim = Not renderAnim

        If renderAnim Then
            ToolTip1.SetToolTip(BTN_StartStopAnim, "Stop Animation")
            TIM_AnimDiag.Interval = 20
            BTN_StartStopAnim.Image = animPause
            'BEGIN 4Q
            _4qRecentOptionChange = True
            _4qHiliteCycles = 0
            'END 4Q
            animCycles = 0
        Else
            ToolTip1.SetToolTip(BTN_StartStopAnim, "Start Animation")
            ' The timer keeps ticking when stopped; the tick's idle branch and DrawPumpDiagram
            ' still run every 100 ms.
            TIM_AnimDiag.Interval = 100
            BTN_StartStopAnim.Image = animStart

            animStepTranslate = 0

            animStepRot = 0
            animStepArrowFade = 250
            isAscArr = True
            isArrForward = True
            animDurArrowShowHide = 0
            animStepRotFade = 70
            animDurRotShowHide = 0
            isAscRot = True
            isRotForward = True
            animStepRotTranslate = 0
            animStepSubShaftRot = 0
            animStepSubRotFade = 255
            animStepSlowRot = 0
            _4qRedBoxHilite = 0
        End If
    End Sub

    Private Sub TIM_AnimDiag_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TIM_AnimDiag.Tick

        If renderAnim Then
            ' The translation step loops through 13 frames, 0 to 12.
            animStepTranslate += 1 : If animStepTranslate = 13 Then animStepTranslate = 0

            ' With the arrow and rotation directions opposite and back rotation allowed, rotation
            ' advances 1 per tick. With a backward arrow, backflow allowed and back rotation
            ' prevented, the slow counter gives full speed for frames 1 to 20 and half speed (even
            ' translate steps only) for 21 to 40, then stops. Any other case advances 2 per tick.
            If isArrForward <> isRotForward And Not CHK_PreventBackRotation.Checked Then 'suppress translate for counter-flow water movement
                animStepRot += 1
            ElseIf Not isArrForward And ConfigurationAllowsBackflow() And CHK_PreventBackRotation.Checked Then 'add translate for user-controlled counter-flow data entry
                animStepSlowRot += 1
                If (animStepSlowRot > 20 And animStepSlowRot < 41) Then 'skip every other frame
                    If animStepTranslate Mod 2 = 0 Then animStepRot += 1
                ElseIf animStepSlowRot > 40 Then
                Else 'faster water movement to show user control
                    animStepRot += 1
                End If
            Else 'else represents counterflow, nortm
                animStepRot += 2
                'counterflow water movement appears to be twice as fast for flows
                'in opposite directions from each other. This off effect can be
                'mitigated by setting the value of animStep higher than one for
                'counterflow frames
            End If

            ' The rotation step wraps back to 0 once it reaches 20, so it stays in the 0 to 19
            ' range.
            If animStepRot >= 20 Then animStepRot = 0

            ' The arrow alpha ramps by 10 per tick only while no hold is counting down. From 0 it
            ' takes 25 ticks to reach 250, then snaps to 255 and holds for about 20 ticks before
            ' falling.
            If isAscArr And animDurArrowShowHide = 0 Then
                animStepArrowFade += 10
            ElseIf animDurArrowShowHide = 0 Then
                animStepArrowFade -= 10
            End If

            ' A fade-out completes when alpha falls to 5 or below; it is then clamped to 0 and
            ' held for 5 ticks. The arrow direction flips (except in PAT), the slow-rotation
            ' counter resets, and one cycle is counted.
            If animStepArrowFade <= 5 And animDurArrowShowHide = 0 Then
                animStepArrowFade = 0
                animDurArrowShowHide = 5
                isAscArr = True
                If Not OPT_Category_PAT.Checked Then isArrForward = Not isArrForward
                animStepSlowRot = 0
                animCycles += 1
            ElseIf animStepArrowFade >= 250 And animDurArrowShowHide = 0 Then
                animStepArrowFade = 255
                animDurArrowShowHide = 20
                isAscArr = False
            End If

            If animDurArrowShowHide <> 0 Then animDurArrowShowHide -= 1

            ' The rotation alpha follows the same ramp-and-hold pattern as the arrow. Its fade-out
            ' flips the rotation direction (except in PAT) and restarts the submerged rotation
            ' translate.
            If isAscRot And animDurRotShowHide = 0 Then
                animStepRotFade += 10
            ElseIf animDurRotShowHide = 0 Then
                animStepRotFade -= 10
            End If

            If animStepRotFade <= 5 And animDurRotShowHide = 0 Then
                animStepRotFade = 0
                animDurRotShowHide = 5
                isAscRot = True
                If Not OPT_Category_PAT.Checked Then isRotForward = Not isRotForward
                animStepRotTranslate = 0
            ElseIf animStepRotFade >= 250 And animDurRotShowHide = 0 Then
                animStepRotFade = 255
                animDurRotShowHide = 20
                isAscRot = False
            End If

            If animDurRotShowHide <> 0 Then animDurRotShowHide -= 1

            ' For a submerged pump or tank hover, the translate counter runs from 0 to 29 and the
            ' fade forms a triangle peaking at step 14. For example, step 7 gives floor(7/14·255)
            ' = 127 and step 21 gives floor(8/14·255) = 145.
            If FRM_SubmergedPump.AFTChecked Or hoverTank Then
                If animStepRotTranslate > 28 Then
                    animStepRotTranslate = 0
                Else
                    animStepRotTranslate += 1
                    If animStepRotTranslate < 14 Then
                        animStepSubRotFade = CInt(Math.Floor(animStepRotTranslate / 14.0 * 255))
                    ElseIf animStepRotTranslate > 14 Then
                        animStepSubRotFade = CInt(Math.Floor((29 - animStepRotTranslate) / 14.0 * 255))
                    Else
                        animStepSubRotFade = 255
                    End If
                End If

                ' The submerged shaft rotation frame cycles through 0 to 6.
                If animStepSubShaftRot > 5 Then animStepSubShaftRot = 0 Else animStepSubShaftRot += 1
            End If

            ' Once more than three arrow fade-outs have occurred, the animation stops itself
            ' through the click handler, which also resets all counters.
            If animCycles > 3 Then
                animCycles = 0
                BTN_StartStopAnim_Click(Me, New EventArgs())
            End If
        Else
            'stop rotating shaft graphic
            animStepSubShaftRot = 0
            ' When idle, the submerged shaft graphic is drawn unrotated at full opacity.
            animStepSubRotFade = 255
        End If

        'start code for 4Q draw----BEGIN
        If renderAnim Then
            ' After an option change, the four-quadrant red box alpha pulses by 10 per tick
            ' between 0 and 255, and a highlight cycle is counted each time it returns to 0.
            If _4qRecentOptionChange Then
                If _4qIsAsc Then
                    _4qRedBoxHilite += 10
                    If _4qRedBoxHilite >= 255 Then _4qIsAsc = False : _4qRedBoxHilite = 255
                Else
                    _4qRedBoxHilite -= 10
                    If _4qRedBoxHilite <= 0 Then _4qIsAsc = True : _4qRedBoxHilite = 0 : _4qHiliteCycles += 1
                End If
            End If
        End If
        'end code for 4Q draw----END
        DrawPumpDiagram()

    End Sub

End Class
