' Handles key presses and load-time setup for the pump junction editing window. F2 flips the
' form's highlight flag and recolours the input controls. Controls that count as required under
' the current options get the highlight colour when the flag is on, or the window colour when it
' is off, and some others get the button-face colour. F5 jumps to another junction and F1 opens
' help. Load sets the Enter-key behaviour, hooks click, change and hover handlers (recursively
' through two tab pages), prepares graphs and working copies of the four-quadrant data, and
' records two build strings of the junction as it stood on entry.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports AFT.FormUtils
Imports AFT
Imports AFT.Prog_Mod
Imports CodeBase.GlobalDeclarations
Imports System.Drawing.Point
Imports CodeBase.Junction_Mod
Imports DevExpress.XtraEditors

Partial Friend Class Pump_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iSpecWinCurveData
    Implements iCommonJunctionTransientform

    Private Sub PumpForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Integer = eventArgs.KeyData \ &H10000

        ' Only in EXE_Mode does a failing statement in this handler get skipped so the rest runs;
        ' otherwise an error stops the handler and propagates.
        If EXE_Mode Then On Error Resume Next

        If KeyCode = System.Windows.Forms.Keys.F2 Then
            ' The routine on the main window is called only when the toggled form flag now differs
            ' from the stored preference; when they already agree nothing is called.
            HighlightOn = Not HighlightOn

            If HighlightOn = ComponentData.ParameterData.Highlight Then
                'continue
            Else
                FORMMDI.MNU_OptionsHighlight(True)
            End If

            ' lColor is the highlight colour in the on branch and the window colour in the off
            ' branch. The shared block after the If reuses it, so the same assignments either
            ' highlight or clear those fields.
            Dim lColor As Color
            If HighlightOn = True Then
                lColor = GetHighlightColor()
                LBL_ConnectedPipe_Downstream.BackColor = lColor
                ' The upstream pipe label is highlighted only for a pump that is not submerged. A
                ' submerged pump gets the button-face colour, and an indeterminate check state
                ' leaves the label as it was.
                If FRM_SubmergedPump.AFTCheckBox.CheckState = CheckState.Unchecked Then
                    LBL_ConnectedPipe_Upstream.BackColor = lColor
                ElseIf FRM_SubmergedPump.AFTCheckBox.CheckState = CheckState.Checked Then
                    LBL_ConnectedPipe_Upstream.BackColor = System.Drawing.SystemColors.Control
                End If

                ' For a pump-curve pump the RPM and impeller combos are marked. The impeller combo
                ' is greyed instead when the actual-impeller option is chosen and the
                ' impeller-ratio frame is checked. Other pump types mark the assigned
                ' flow/pressure box unless detailed periodic conditions are selected.
                If OPT_Type_PumpCurve.Checked Then
                    CMB_PumpConfig_RPM.BackColor = lColor
                    If OPT_ImpellerRatio_ActualImpeller.Checked And (FRM_ImpellerRatio.AFTCheckBox.CheckState = CheckState.Checked) Then
                        CMB_PumpConfig_Impeller.BackColor = System.Drawing.SystemColors.Control
                    Else
                        CMB_PumpConfig_Impeller.BackColor = lColor
                    End If
                Else
                    If Not OPT_FixedCond_Periodic_Detailed.Checked Then TXT_AssignedFlowPressure.BackColor = lColor
                End If

                ' The C and K fields are highlighted only when their list value is 0; any other
                ' selection greys them. The same block runs again after the If, so in the on state
                ' these fields are set twice to the same result.
                If FRM_PDAccHead.AFTChecked Then
                    If CMB_AccHead_PumpType.AFTListSelectedValue = 0 Then
                        TXT_AccHead_C.BackColor = lColor
                    Else
                        TXT_AccHead_C.BackColor = System.Drawing.SystemColors.Control
                    End If
                    If CMB_AccHead_FluidType.AFTListSelectedValue = 0 Then
                        TXT_AccHead_K.BackColor = lColor
                    Else
                        TXT_AccHead_K.BackColor = System.Drawing.SystemColors.Control
                    End If
                    TXT_AccHead_SpeedRPM.BackColor = lColor
                End If
                If FRM_SubmergedPump.AFTCheckBox.CheckState = CheckState.Checked Then
                    TXT_SubmergedPressure.BackColor = lColor
                    If OPT_SubmergedPressureType_Surface.Checked Then
                        TXT_SubmergedDepth.BackColor = lColor
                    Else
                        TXT_SubmergedDepth.BackColor = System.Drawing.SystemColors.Control
                    End If
                End If

                If FRM_CloseVelocity.AFTCheckBox.CheckState = CheckState.Checked Then
                    TXT_CloseVelocity.BackColor = lColor
                    TXT_DeltaPressure.BackColor = lColor
                End If


                ' The event option index decides how many event value boxes are marked. For
                ' example, 2 marks both boxes, 1 marks only the first, and 0 marks neither.
                If GetOption(FRM_Event, -1) >= 1 Then
                    TXT_EventValue_FirstEvent.BackColor = lColor
                End If
                If GetOption(FRM_Event, -1) >= 2 Then
                    TXT_EventValue_SecondEvent.BackColor = lColor
                End If


                If GetOption(FRM_Speed, -1) = 1 Then
                    TXT_ControlSetpoint.BackColor = lColor
                End If

                ' CheckState 1 is Checked. The max-efficiency flow box is coloured only when the
                ' BEP flow option is 0 and the box is both enabled and visible.
                If CHK_ViscosityCorrection.CheckState = 1 Then
                    If GetOption(FRM_BEPFlow, -1) = 0 Then
                        With TXT_MaxEffFlowRate
                            If .Enabled = True And .Visible = True Then
                                .BackColor = lColor
                            End If
                        End With
                    End If
                End If

                ' Percent fines applies only to the HI method. The next test uses >=, so
                ' impeller-size and efficiency derating depend on the enum order: the HI method
                ' and every value after it qualify.
                If CMB_DeratingMethod.SelectedValue = SlurryDerateMethodEnum.SlurryDerateMethodHI Then
                    TXT_DeratePercentFines.BackColor = lColor
                Else
                    TXT_DeratePercentFines.BackColor = System.Drawing.SystemColors.Control
                End If

                If CMB_DeratingMethod.SelectedValue >= SlurryDerateMethodEnum.SlurryDerateMethodHI Then
                    If GetOption(FRM_DeratingData, -1) = 1 Then TXT_DerateImpellerSize.BackColor = lColor
                    If GetOption(FRM_EffDerating, -1) = 1 Then TXT_EffDerating.BackColor = lColor
                Else
                    TXT_DerateImpellerSize.BackColor = System.Drawing.SystemColors.Control
                    TXT_EffDerating.BackColor = System.Drawing.SystemColors.Control
                End If


                ' The three user derating fields are highlighted only for the exact User method;
                ' any other method greys them.
                If CMB_DeratingMethod.SelectedValue = SlurryDerateMethodEnum.SlurryDerateMethodUser Then
                    TXT_UserHeadDerating.BackColor = lColor
                    TXT_UserFlowDerating.BackColor = lColor
                    TXT_UserEffDerating.BackColor = lColor
                Else
                    TXT_UserHeadDerating.BackColor = System.Drawing.SystemColors.Control
                    TXT_UserFlowDerating.BackColor = System.Drawing.SystemColors.Control
                    TXT_UserEffDerating.BackColor = System.Drawing.SystemColors.Control
                End If

                ' These fixed-condition and piston geometry boxes are highlighted unconditionally,
                ' whatever options or visibility they have.
                TXT_FixedCond_NumHeads.BackColor = lColor

                TXT_FixedCond_PeriodicRPM.BackColor = lColor

                TXT_Bore.BackColor = lColor
                TXT_Stroke.BackColor = lColor
                TXT_RodLength.BackColor = lColor

                ' The pump speed box is highlighted for the 4Q model, rated-pump startup speed,
                ' trip, or viscosity correction. It is also highlighted for MC startup, or for
                ' trip with a dual cyclic or sequential start. In all other cases it gets the
                ' window colour.
                If OPT_HydroModel_4Q.Checked Or OPT_Trans_StartupSpeedRatedPump.Checked Or OPT_Trans_Trip.Checked Or CHK_ViscosityCorrection.Checked Then
                    TXT_Inert_PumpSpeed.BackColor = lColor
                ElseIf (OPT_HydroModel_MC.Checked And OPT_Trans_Startup.Checked) Or (OPT_Trans_Trip.Checked And (OPT_StartTransient_DualCyclic.Checked Or OPT_StartTransient_DualSequential.Checked)) Then
                    TXT_Inert_PumpSpeed.BackColor = lColor
                Else
                    TXT_Inert_PumpSpeed.BackColor = System.Drawing.SystemColors.Window
                End If

                TXT_InertRot.BackColor = lColor

                If OPT_Trans_StartupSpeedSyncMotor.Checked Then
                    TXT_Trans_StartupSpeedSyncRPM.BackColor = lColor
                Else
                    TXT_Trans_StartupSpeedSyncRPM.BackColor = System.Drawing.SystemColors.Control
                End If

                If OPT_Category_PAT.Checked Then
                    TXT_PAT_RatedTurbineSpeed.BackColor = lColor
                End If

            Else
                ' In the off state editable fields return to the window colour and labels to the
                ' button face. lColor becomes white, so the shared block after the If clears
                ' rather than highlights.
                Dim lWhite As Color = System.Drawing.SystemColors.Window
                Dim lButtonFace As Color = System.Drawing.SystemColors.Control
                lColor = lWhite

                LBL_ConnectedPipe_Upstream.BackColor = lButtonFace
                LBL_ConnectedPipe_Downstream.BackColor = lButtonFace
                CMB_PumpConfig_RPM.BackColor = lWhite

                If OPT_ImpellerRatio_ActualImpeller.Checked And (FRM_ImpellerRatio.AFTCheckBox.CheckState = CheckState.Checked) Then
                    CMB_PumpConfig_Impeller.BackColor = System.Drawing.SystemColors.Control
                Else
                    CMB_PumpConfig_Impeller.BackColor = lWhite
                End If


                ' When clearing, the assigned flow/pressure box is reset only for sizing type or
                ' PD category pumps, and not when detailed periodic conditions are selected.
                If OPT_Type_Sizing.Checked Or OPT_Category_PD.Checked Then
                    If Not OPT_FixedCond_Periodic_Detailed.Checked Then TXT_AssignedFlowPressure.BackColor = lWhite
                End If

                ' Both event value boxes are cleared regardless of how many events are selected.
                ' The control setpoint goes back to white only when the speed option is 1,
                ' otherwise to button face.
                TXT_EventValue_FirstEvent.BackColor = lWhite
                TXT_EventValue_SecondEvent.BackColor = lWhite
                If GetOption(FRM_Speed, -1) = 1 Then
                    TXT_ControlSetpoint.BackColor = lWhite
                Else
                    TXT_ControlSetpoint.BackColor = lButtonFace
                End If

                If CHK_ViscosityCorrection.CheckState = 1 Then
                    If GetOption(FRM_BEPFlow, -1) = 0 Then
                        With TXT_MaxEffFlowRate
                            If .Enabled = True And .Visible = True Then
                                .BackColor = lWhite
                            End If
                        End With
                    End If
                End If

                If CMB_DeratingMethod.SelectedValue = SlurryDerateMethodEnum.SlurryDerateMethodHI Then
                    TXT_DeratePercentFines.BackColor = lWhite
                Else
                    TXT_DeratePercentFines.BackColor = lButtonFace
                End If

                If CMB_DeratingMethod.SelectedValue >= SlurryDerateMethodEnum.SlurryDerateMethodHI Then
                    If GetOption(FRM_DeratingData, -1) = 1 Then TXT_DerateImpellerSize.BackColor = lWhite
                    If GetOption(FRM_EffDerating, -1) = 1 Then TXT_EffDerating.BackColor = lWhite
                End If


                ' Here the User fields are reset to white for the User method and any method after
                ' it in enum order. Earlier methods get the button-face colour.
                If CMB_DeratingMethod.SelectedValue >= SlurryDerateMethodEnum.SlurryDerateMethodUser Then
                    TXT_UserHeadDerating.BackColor = lWhite
                    TXT_UserFlowDerating.BackColor = lWhite
                    TXT_UserEffDerating.BackColor = lWhite
                Else
                    TXT_UserHeadDerating.BackColor = System.Drawing.SystemColors.Control
                    TXT_UserFlowDerating.BackColor = System.Drawing.SystemColors.Control
                    TXT_UserEffDerating.BackColor = System.Drawing.SystemColors.Control
                End If

                TXT_FixedCond_NumHeads.BackColor = lWhite

                TXT_FixedCond_PeriodicRPM.BackColor = lWhite

                TXT_Bore.BackColor = lWhite
                TXT_Stroke.BackColor = lWhite
                TXT_RodLength.BackColor = lWhite

                If OPT_HydroModel_4Q.Checked Or OPT_Trans_StartupSpeedRatedPump.Checked Or CHK_ViscosityCorrection.Checked Then
                    TXT_Inert_PumpSpeed.BackColor = lWhite
                ElseIf (OPT_HydroModel_MC.Checked And OPT_Trans_Startup.Checked) Or (OPT_Trans_Trip.Checked And (OPT_StartTransient_DualCyclic.Checked Or OPT_StartTransient_DualSequential.Checked)) Then
                    TXT_Inert_PumpSpeed.BackColor = lWhite
                Else
                    TXT_Inert_PumpSpeed.BackColor = System.Drawing.SystemColors.Window
                End If

                TXT_InertRot.BackColor = lWhite

                If OPT_Trans_StartupSpeedSyncMotor.Checked Then
                    TXT_Trans_StartupSpeedSyncRPM.BackColor = lWhite
                Else
                    TXT_Trans_StartupSpeedSyncRPM.BackColor = System.Drawing.SystemColors.Control
                End If

                If OPT_Category_PAT.Checked Then
                    TXT_PAT_RatedTurbineSpeed.BackColor = lWhite
                End If

            End If

            ' From here the code runs in both states with lColor. Only one of the ratio or trim
            ' boxes is coloured, chosen by the percent option, and only while the impeller-ratio
            ' frame is checked.
            If FRM_ImpellerRatio.AFTCheckBox.CheckState = CheckState.Checked Then
                If OPT_ImpellerRatio_RatioAsPercent.Checked = True Then
                    TXT_ImpellerRatio.BackColor = lColor
                Else
                    TXT_ImpellerTrim.BackColor = lColor
                End If
            End If

            TXT_Elevation.BackColor = lColor

            ' The outlet elevation and NPSH reference elevation are live only when the outlet
            ' elevation differs from the inlet, that is when the same-elevation box is unchecked;
            ' otherwise they are greyed.
            If CHK_ElevationSame.CheckState = CheckState.Unchecked Then
                TXT_ElevationOut.BackColor = lColor
                TXT_NPSHRefElevation.BackColor = lColor
            Else
                TXT_ElevationOut.BackColor = System.Drawing.SystemColors.Control
                TXT_NPSHRefElevation.BackColor = System.Drawing.SystemColors.Control
            End If

            If FRM_PDAccHead.AFTChecked Then
                If CMB_AccHead_PumpType.AFTListSelectedValue = 0 Then
                    TXT_AccHead_C.BackColor = lColor
                Else
                    TXT_AccHead_C.BackColor = System.Drawing.SystemColors.Control
                End If
                If CMB_AccHead_FluidType.AFTListSelectedValue = 0 Then
                    TXT_AccHead_K.BackColor = lColor
                Else
                    TXT_AccHead_K.BackColor = System.Drawing.SystemColors.Control
                End If
                TXT_AccHead_SpeedRPM.BackColor = lColor
            End If
            ' When the pump is not submerged, both submerged fields are greyed. When it is
            ' submerged, the depth box is coloured only for the surface pressure type, and the
            ' other type leaves depth with its earlier colour.
            If FRM_SubmergedPump.AFTCheckBox.CheckState = CheckState.Checked Then
                TXT_SubmergedPressure.BackColor = lColor
                If OPT_SubmergedPressureType_Surface.Checked Then
                    TXT_SubmergedDepth.BackColor = lColor
                End If
            Else
                TXT_SubmergedPressure.BackColor = System.Drawing.SystemColors.Control
                TXT_SubmergedDepth.BackColor = System.Drawing.SystemColors.Control
            End If

            If FRM_CloseVelocity.AFTCheckBox.CheckState = CheckState.Checked Then
                TXT_CloseVelocity.BackColor = lColor
                TXT_DeltaPressure.BackColor = lColor
            Else
                TXT_CloseVelocity.BackColor = System.Drawing.SystemColors.Control
                TXT_DeltaPressure.BackColor = System.Drawing.SystemColors.Control
            End If


            ' These three boxes are reset to the window colour before the Select. Any model value
            ' not matched below, since there is no Case Else, leaves them white.
            TXT_RatedSpeed.BackColor = System.Drawing.SystemColors.Window
            TXT_Inertia.BackColor = System.Drawing.SystemColors.Window
            TXT_NumAngleIncr.BackColor = System.Drawing.SystemColors.Window

            ' The transient model list value picks which curve-tab inputs are required. Some cases
            ' match named enum members and others match plain numbers.
            Select Case CMB_TransientModel.AFTListSelectedValue
                Case AFT.Trans_ZetaEnum.TransientModelEnum.CompressibleFluid_4QPump 'compressible fluid
                    'curve tab
                    TXT_RatedSpeed.BackColor = lColor
                    ' The angle increment count is live only when the four-quadrant data source is
                    ' 0; any other source greys it.
                    If CMB_FourQuadDataSource.AFTListSelectedValue = 0 Then
                        TXT_NumAngleIncr.BackColor = lColor
                    Else
                        TXT_NumAngleIncr.BackColor = System.Drawing.SystemColors.Control
                    End If
                    TXT_Inertia.BackColor = System.Drawing.SystemColors.Control

                ' This case marks only the event values, so rated speed, inertia and angle
                ' increments keep the window colour set just above.
                Case AFT.Trans_ZetaEnum.TransientModelEnum.HydraulicFluid_InertiaCentrifugalPumps 'incompressible centrifugal pumps with inertia
                    'curve tab
                    TXT_EventValue_FirstEvent.BackColor = lColor
                    TXT_EventValue_SecondEvent.BackColor = lColor

                Case 2, 5
                    'incompressible fluid and centrifugal pump with motor inertia and RMS:none

                    'curve tab
                    TXT_RatedSpeed.BackColor = lColor
                    TXT_Inertia.BackColor = lColor
                    TXT_EventValue_FirstEvent.BackColor = lColor
                    TXT_EventValue_SecondEvent.BackColor = lColor

                Case 3, 6
                    'incompressible fluid and centrifugal pump with motor inertia and rms:downstream or upstream

                    'curve tab
                    TXT_RatedSpeed.BackColor = lColor
                    TXT_Inertia.BackColor = lColor
                    TXT_EventValue_FirstEvent.BackColor = lColor
                    TXT_EventValue_SecondEvent.BackColor = lColor
                    If CMB_FourQuadDataSource.AFTListSelectedValue = 0 Then
                        TXT_NumAngleIncr.BackColor = lColor
                    Else
                        TXT_NumAngleIncr.BackColor = System.Drawing.SystemColors.Control
                    End If

                ' For this case rated speed and inertia are greyed rather than left white, and the
                ' event values are still highlighted.
                Case 4 'Positive Displacement Pump
                    'incompressible fluid and positive displacement pump

                    'curve tab
                    TXT_RatedSpeed.BackColor = System.Drawing.SystemColors.Control
                    TXT_Inertia.BackColor = System.Drawing.SystemColors.Control
                    TXT_EventValue_FirstEvent.BackColor = lColor
                    TXT_EventValue_SecondEvent.BackColor = lColor
                    If CMB_FourQuadDataSource.AFTListSelectedValue = 0 Then
                        TXT_NumAngleIncr.BackColor = lColor
                    Else
                        TXT_NumAngleIncr.BackColor = System.Drawing.SystemColors.Control
                    End If

            End Select


            'concerns the problematic case of the ALL FIXED radio button with either event type.
            EventOperatorUndefinedCheck()

        Else

            ' Ctrl+K, with Control as the only modifier, ends the handler at once without any
            ' other action.
            If eventArgs.Modifiers = System.Windows.Forms.Keys.Control And eventArgs.KeyCode = System.Windows.Forms.Keys.K Then
                Exit Sub
            ElseIf KeyCode = System.Windows.Forms.Keys.F5 And MaxJctIndex > 1 And FormUsage <> GlobalDeclarations.specwinUsageEnum.specwinUsageNormalNoJump Then
                'Jump to another fitting form
                Select Case eventArgs.Modifiers
                    ' F5 is acted on only with more than one junction and a usage mode that allows
                    ' jumping. The modifiers choose the arguments: Ctrl passes the negated current
                    ' index with False, Shift passes the index with True, Ctrl+Shift passes the
                    ' negated index with True, and a plain F5 passes the index with False.
                    Case System.Windows.Forms.Keys.Control
                        JumpToJctIndex = FindNextJct(-CurrentJctIndex, False)
                    Case System.Windows.Forms.Keys.Shift
                        JumpToJctIndex = FindNextJct(CurrentJctIndex, True)
                    Case System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift
                        JumpToJctIndex = FindNextJct(-CurrentJctIndex, True)
                    Case Else
                        JumpToJctIndex = FindNextJct(CurrentJctIndex, False)
                End Select
                ' JumpToJctIndex is assigned before the jump button's click routine is called
                ' directly. The jump therefore goes through the same routine as a real click on
                ' the button.
                BTN_Jump_Click(BTN_Jump, New System.EventArgs())
                KeyCode = 0
            ElseIf KeyCode = System.Windows.Forms.Keys.F1 Then ' Replace pressing the Help button click with this shorcut key
                ' F1 calls the help button's click routine directly, giving the same path as
                ' clicking Help.
                BTN_Help_Click(BTN_Help, New System.EventArgs())
                KeyCode = 0
            End If
        End If
    End Sub

    Private Sub BTN_ChangeIcon_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Passes the form's icon image control and its junction object to the shared icon-change
        ' routine.
        ChangeJctIcon(IMG_Icon, FormJctObj)
    End Sub

    Private Sub PumpForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Enter presses OK only when the general preference asks for it. Setting Nothing otherwise
        ' lets Enter reach the focused control.
        If (ComponentData.GeneralPref.EnterToCloseForm) Then
            AcceptButton = BTN_OK
        Else
            AcceptButton = Nothing
        End If


        SetFonts(Me)

        'For each tab
        Dim lChild As Control
        ' Each direct child of the event tab gets the tab click handler, and the helper then walks
        ' that child's descendants. A click on any control inside the tab therefore reaches
        ' TAB_Event_Click.
        For Each lChild In TAB_Event.Controls
            AddHandler lChild.Click, AddressOf TAB_Event_Click
            SyncTransientEventTabClickEvents(lChild)
        Next
        For Each lChild In TAB_TransientData.Controls
            AddHandler lChild.Click, AddressOf TAB_TransientData_Click
            SyncTransientDataTabClickEvents(lChild)
        Next

        ' These lambdas discard the sender and event arguments. A change to the impeller or RPM
        ' selection, or to the ratio or trim text, all lead to PumpModelTabInput_Changed.
        AddHandler CMB_PumpConfig_Impeller.SelectedIndexChanged, Sub() PumpModelTabInput_Changed()
        AddHandler CMB_PumpConfig_RPM.SelectedIndexChanged, Sub() PumpModelTabInput_Changed()
        AddHandler TXT_ImpellerRatio.TextChanged, Sub() PumpModelTabInput_Changed()
        AddHandler TXT_ImpellerTrim.TextChanged, Sub() PumpModelTabInput_Changed()

        ' The specs tab height is fixed here at load at 570, and the curve tab opens on the pump
        ' graph page.
        TAB_Specs.Height = 570

        TAB_Curve.SelectedTab = TAB_Curve_PumpGraph

        ' Hover handlers are attached to the check box inside each of the three frames, not to the
        ' frames themselves.
        AddHandler FRM_CloseVelocity.AFTCheckBox.MouseEnter, Sub() FRM_CloseVelocityCHK_MouseEnter()
        AddHandler FRM_CloseVelocity.AFTCheckBox.MouseLeave, Sub() FRM_CloseVelocityCHK_MouseLeave()
        AddHandler FRM_ImpellerRatio.AFTCheckBox.MouseEnter, Sub() FRM_ImpellerRatioCHK_MouseEnter()
        AddHandler FRM_ImpellerRatio.AFTCheckBox.MouseLeave, Sub() FRM_ImpellerRatioCHK_MouseLeave()
        AddHandler FRM_SubmergedPump.AFTCheckBox.MouseEnter, Sub() FRM_SubmergedCHK_MouseEnter()
        AddHandler FRM_SubmergedPump.AFTCheckBox.MouseLeave, Sub() FRM_SubmergedCHK_MouseLeave()

        'ensure that multiple charts are assigned properly
        FourQuadGraph.Tag = 0
        ' The three charts get the distinct integer tags 0, 1 and 2.
        manuCurveGraph.Tag = 1
        manuCurveNoExtrapGraph.Tag = 2

        'turn on the animation
        TIM_AnimDiag.Start()

        ' CopyMeFrom is called on both working objects with the junction's four-quadrant data, so
        ' both start from the same state at load.
        temp4QData.CopyMeFrom(FormJctObj.JPump.FourQuadData)
        previous4QData.CopyMeFrom(FormJctObj.JPump.FourQuadData)

        TXT_PumpData.BackColor = Color.White
        ' The pump data box is set to white before the curve graph is first drawn with argument 0.
        UpdatePumpCurveGraph(0)

        BTN_CopySet.Image = My.Resources.aft16_database_copy
        BTN_CopyImage.Image = My.Resources.aft16_Copy

        'needs to not throw an UI update data input of flow or pressure but
        'suppress the issue message until the screen is being updated with new data
        SuppressClearOutput = True

        ' Both build strings are taken from the junction after all setup above and before any user
        ' edit, differing only in the second argument. They record the state at form entry.
        FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
        OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)


    End Sub


    ''' <summary>
    ''' Walks the control tree depth first, adding the event-tab click handler at every depth. A
    ''' control with no children ends that branch of the recursion. The loop in Load handles the
    ''' tab's direct children, so each descendant is wired once.
    ''' </summary>
    Private Sub SyncTransientEventTabClickEvents(ByVal c As Control)
        For Each child As Control In c.Controls
            AddHandler child.Click, AddressOf TAB_Event_Click
            SyncTransientEventTabClickEvents(child)
        Next
    End Sub

    ''' <summary>
    ''' Works the same way as the event-tab walk but attaches TAB_TransientData_Click, so clicks
    ''' anywhere inside the transient data tab reach that handler.
    ''' </summary>
    Private Sub SyncTransientDataTabClickEvents(ByVal c As Control)
        For Each child As Control In c.Controls
            AddHandler child.Click, AddressOf TAB_TransientData_Click
            SyncTransientDataTabClickEvents(child)
        Next
    End Sub

End Class
