' Switches the pump form between regular pump and pump-as-turbine layouts, writes a rich-text
' summary of the chosen settings, and lays out the transient pane for the selected transient
' option. Checking or unchecking the pump-as-turbine category rebuilds many controls across
' several tabs, and later handlers branch on that same checkbox. The time-varying transient
' handler calls FireStartTransientRadioButtonEvents to re-run the start-transient handlers, and
' close-velocity edits feed EnableOrDisableInertialTransientModels. The handlers share form-level
' state: FormJctObj.JPump, LoadFlag, FromTabSpecsPageChangedEvent and currentTransientType.
' LoadPumpDataList only reads control states, so it reflects whatever these handlers last set.
Option Compare Text
Option Explicit On
Partial Friend Class Pump_Form
    Inherits System.Windows.Forms.Form

#Region "Definition of currently affected generic functions to enable/disable transient models"

    ''' <summary>
    ''' Toggles availability of transient models that can only be used with inertia
    ''' </summary>
    ''' <param name="enabled"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function EnableOrDisableInertialTransientModels(enabled As Boolean) As Boolean
        ' With enabled True, Trip is always re-enabled, but start-up is re-enabled only when
        ' variable speed is not checked. With False, both are disabled, and a start-up or trip
        ' selection already checked is moved to the time-varying option so that no disabled option
        ' stays selected.
        If enabled Then
            ' enable start-up model
            If OPT_Speed_Variable.Checked = False Then
                OPT_Trans_Startup.Enabled = True
                LBL_trans_Startup.Enabled = True
            End If
            ' enable Full Load Rejection model
            OPT_Trans_Trip.Enabled = True
            LBL_trans_Trip.Enabled = True
            ' highlight column title
            LBL_trans_wInertSep.BackColor = Color.Black
            LBL_trans_WithInert.Enabled = True
        Else 'disable
            OPT_Trans_Startup.Enabled = False
            LBL_trans_Startup.Enabled = False
            OPT_Trans_Trip.Enabled = False
            LBL_trans_Trip.Enabled = False
            ' de-highlight column title
            LBL_trans_wInertSep.BackColor = SystemColors.Control
            LBL_trans_WithInert.Enabled = False
            ' Checking the time-varying option raises its CheckedChanged handler, so the transient
            ' pane is laid out again for that model.
            If OPT_Trans_Startup.Checked = True Or OPT_Trans_Trip.Checked = True Then
                OPT_Trans_vTime.Checked = True
            End If
        End If
        ' The info label is the inverse of the enabled flag and is shown only while the inertial
        ' models are unavailable.
        LBL_wInertDisableInfo.Visible = Not enabled
        ' Always returns True. The caller shown here ignores the result.
        Return True
    End Function

    ''' <summary>
    ''' Re-fires the start event for each start transient type
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FireStartTransientRadioButtonEvents()
        ' Each handler is called directly, with the form as sender and empty event arguments.
        ' Their logic therefore runs against the current Checked states even when no radio button
        ' changed. The four calls always run in this order.
        OPT_StartTransient_Time_CheckedChanged(Me, New System.EventArgs)
        OPT_StartTransient_Single_CheckedChanged(Me, New System.EventArgs)
        OPT_StartTransient_DualSequential_CheckedChanged(Me, New System.EventArgs)
        OPT_StartTransient_DualCyclic_CheckedChanged(Me, New System.EventArgs)
    End Sub

#End Region

#Region "Pump as Turbine, general program arrangements"

    ''' <summary>
    ''' Pump-as-turbine button:  This function makes any necessary
    ''' adjustments to the graph image, and adjustments to the information
    ''' in the Hydraulic Characteristics and Variable Speed Control sections
    ''' of the spreadsheet.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OPT_Category_PAT_CheckedChanged(sender As Object, e As System.EventArgs) Handles OPT_Category_PAT.CheckedChanged
        ' The tab folder stays hidden while the controls are rearranged. Each branch makes it
        ' visible again as its last step.
        _FRM_TabFolder_0.Visible = False
        ' Unchecked means the form is returning to a regular pump. This branch restores the
        ' controls that the Else branch changes for a turbine.
        If OPT_Category_PAT.Checked = False Then
            ' The first curve tab caption is built from the pump's pressure type. The second
            ' argument is 1 here and 0 in the turbine branch.
            TAB_Curve.TabPages.Item(0).Text = Junction_Mod.PressureParameterText(FormJctObj.JPump.PressureType, 1, 0, False)
            ' revert to regular pump settings
            OPT_Category_PAT.BackColor = SystemColors.Control
            ' Back-rotation prevention is switched on again for pumps. The turbine branch clears
            ' it.
            CHK_PreventBackRotation.Checked = True
            ' The pump branch re-shows the variable speed tab but leaves the fixed 100 percent
            ' speed set by the turbine branch unchanged.
            TAB_VariableSpeed.TabVisible = True 'Permit a variable speed controller if not in pump-as-turbine
            FRM_HydroModel.Visible = True
            FRM_PumpCurve.Text = "Standard Pump Curve"
            TXT_Inert_PumpSpeed.Visible = True
            LBL_Inert_PumpSpeed.Visible = True
            LBL_Inert_RPM.Visible = True
            LBL_DesignFactor.Text = "Pump Added Pressure/Head:"
            IMG_4Q.Visible = True
            ' Viscosity correction is only re-enabled here, not re-checked, so a turbine-to-pump
            ' switch leaves it cleared.
            CHK_ViscosityCorrection.Enabled = True
            OPT_Trans_Startup.Enabled = True
            LBL_trans_wInertSep.Visible = True
            LBL_trans_woutInertSep.Visible = True
            LBL_trans_WithInert.Visible = True
            LBL_trans_WithoutInert.Visible = True
            LBL_trans_Startup.Visible = True
            LBL_trans_Trip.Text = "Trip"
            ' The 40-pixel right shift reverses the 40-pixel left shift applied in the turbine
            ' branch, where the longer "Full Load Rejection" caption is used.
            LBL_trans_Trip.Left = LBL_trans_Trip.Left + 40
            ' Pump layout puts the option buttons at top 26 and their labels at 89, each 11 pixels
            ' below the turbine layout's 15 and 78.
            OPT_Trans_None.Top = 26
            OPT_Trans_vTime.Top = 26
            OPT_Trans_Startup.Top = 26
            OPT_Trans_Trip.Top = 26
            LBL_trans_None.Top = 89
            LBL_trans_vTime.Top = 89
            LBL_trans_Startup.Top = 89
            LBL_trans_Trip.Top = 89
            ' All four start-transient choices are enabled for pumps. The time-varying handler
            ' later disables three of them when the turbine category is checked.
            OPT_StartTransient_Single.Enabled = True
            OPT_StartTransient_Time.Enabled = True
            OPT_StartTransient_DualCyclic.Enabled = True
            OPT_StartTransient_DualSequential.Enabled = True
            _FRM_TabFolder_0.Visible = True
        Else
            TAB_Curve.TabPages.Item(0).Text =
                Junction_Mod.PressureParameterText(FormJctObj.JPump.PressureType,
                                                                  0, 0, False)
            ' Selecting a turbine forces the pump-curve type and clears back-rotation prevention.
            OPT_Type_PumpCurve.Checked = True
            CHK_PreventBackRotation.Checked = False
            OPT_Category_Centrifugal.BackColor = SystemColors.Control
            OPT_Category_PD.BackColor = SystemColors.Control
            ' Only the turbine category button is highlighted, and the other two category buttons
            ' are reset to the control colour.
            OPT_Category_PAT.BackColor = Color.LightYellow
            ' default to standard turbine model
            ArrangePumpModelTab(True)
            With BTN_PumpConfig
                ' The configuration button is focused and flashed only when it is visible and
                ' enabled and LoadFlag is not set, so opening a saved turbine does not flash it.
                If .Visible And .Enabled And Not LoadFlag Then
                    .Focus()
                    ButtonFlash(True)
                End If
            End With
            ' enforce standard turbine curve settings
            FRM_TurbineCurve.Visible = True
            ' Impeller ratio, close velocity and submerged-pump options are unchecked as well as
            ' hidden, so none of these pump-only settings stays active while out of sight.
            FRM_ImpellerRatio.AFTChecked = False
            FRM_ImpellerRatio.Visible = False
            FRM_CloseVelocity.AFTChecked = False
            FRM_SubmergedPump.AFTChecked = False
            FRM_SubmergedPump.Visible = False
            FRM_CloseVelocity.Visible = False
            FRM_PumpSizing.Visible = False
            FRM_DiagGraph.Visible = True
            ' The diagram frame is placed at (314, 53) and sized 164 by 88. The characteristics
            ' image is given a border, and the image control takes the turbine image's own size.
            FRM_DiagGraph.Location = New System.Drawing.Point(314, 53)
            FRM_DiagGraph.Width = 164
            FRM_DiagGraph.Height = 88
            FRM_DiagGraph.Text = "Hydraulic Characteristics:"
            IMG_4Q.BorderStyle = BorderStyle.FixedSingle
            IMG_4Q.Image = PATCurveGraph
            IMG_4Q.Size = PATCurveGraph.Size
            FRM_PeriodicGraph.Visible = False

            ' enable efficiency graph
            TAB_Curve_EfficiencyGraph.TabVisible = True
            ' hide NPSH graph
            TAB_Curve_NPSHRGraph.TabVisible = False
            ' For a turbine, the efficiency graph tab is shown, while the NPSH and
            ' parameters/constants tabs are hidden.
            TAB_Curve_ParametersAndConstants.TabVisible = False
            TAB_Curve.Visible = True
            FRM_PumpCurve.Visible = True
            FRM_PumpDiagram.Visible = True
            FRM_HydroModel.Visible = False
            TXT_Inert_PumpSpeed.Visible = False
            LBL_Inert_PumpSpeed.Visible = False
            LBL_Inert_RPM.Visible = False
            FRM_PumpCurve.Text = "Standard Turbine Curve"
            ' No variable speed control for turbine
            OPT_Speed_Fixed.Checked = True
            TXT_Speed.Text = "100"
            TAB_VariableSpeed.TabVisible = False
            ' Viscosity correction is cleared and locked for turbines.
            CHK_ViscosityCorrection.Checked = False
            CHK_ViscosityCorrection.Enabled = False
            LBL_DesignFactor.Text = "Turbine Pressure/Head Drop:"
            ' Forces a single unit by checking the one-pump option and writing "1" into the count
            ' box.
            OPT_MultiplePumps_OnePump.Checked = True
            CMB_NumPumps.Text = "1"
            ' Trip is reused as the turbine's Full Load Rejection option, and start-up is
            ' disabled. LoadPumpDataList writes no line for a turbine start-up.
            OPT_Trans_Trip.Enabled = True
            LBL_trans_Trip.Enabled = True
            LBL_trans_Trip.Text = "Full Load Rejection"
            LBL_trans_Trip.Left = LBL_trans_Trip.Left - 40
            OPT_Trans_Startup.Enabled = False
            ' The inertia column titles and separators are hidden for turbines, and the pump
            ' branch shows them again.
            LBL_trans_wInertSep.Visible = False
            LBL_trans_woutInertSep.Visible = False
            LBL_trans_WithInert.Visible = False
            LBL_trans_WithoutInert.Visible = False
            ' Turbine layout moves the option buttons to top 15 and their labels to 78.
            OPT_Trans_None.Top = 15
            OPT_Trans_vTime.Top = 15
            OPT_Trans_Startup.Top = 15
            OPT_Trans_Trip.Top = 15
            LBL_trans_None.Top = 78
            LBL_trans_vTime.Top = 78
            LBL_trans_Startup.Top = 78
            LBL_trans_Trip.Top = 78
            _FRM_TabFolder_0.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Builds one RTF document with section headings for the model, variable speed, slurry
    ''' de-rating, transient and optional settings. The variable speed section appears only for
    ''' centrifugal pumps, and the slurry section only when SlurryMode is not NoSlurry. Every line
    ''' is added with \par inside the single group opened by {\rtf1\ansi and closed at the end, and
    ''' \b and \b0 switch bold on and off around headings and key words.
    ''' </summary>
    Private Sub LoadPumpDataList()

        Dim Message As New System.Text.StringBuilder
        ' Found records whether any line was written in the OPTIONAL section. If none was, "None."
        ' is written there instead.
        Dim Found As Boolean

        Message.Append("{\rtf1\ansi") 'Need to have the opening characters so that we can use "\par" as new lines
        If OPT_Category_PAT.Checked Then
            Message.Append("\par \b  -PUMP AS TURBINE MODEL- \b0 \par")
        Else
            Message.Append("\par \b  -PUMP MODEL- \b0 \par")
        End If

        ' Pump Hydraulics
        If OPT_Category_Centrifugal.Checked Then
            ' Centrifugal wording depends on the hydraulic model, on whether close velocity is
            ' checked, and on the close velocity's sign. For example, 0 or 2.5 gives the
            ' non-reversing text and -1 gives the reversing text. Non-numeric text under the
            ' four-quadrant model gets the "reverse flow not possible" text.
            If OPT_HydroModel_4Q.Checked Then
                ' Have a four quadrant histograph
                If FRM_CloseVelocity.AFTCheckBox.Checked Then
                    If IsNumeric(TXT_CloseVelocity.Text) Then
                        If CDbl(TXT_CloseVelocity.Text) >= 0 Then
                            ' Non-reversing solution, with Back Rotation
                            Message.Append("\par    The Four Quadrant Model is selected. However, the Standard Pump Curve is recommended in this case, because reverse flow is not possible with this setting.")
                            ' The steady-state sentence depends on the pump's four-quadrant
                            ' rated-conditions mode. Only NormalizeHR91EREV produces the text
                            ' saying the model replaces the curves in steady state as well.
                            If FormJctObj.JPump.FourQuadRatedConditions = modFourQuadrant.FourQuadNondimensionalModeEnum.NormalizeHR91EREV Then
                                Message.Append("\par    The Four Quadrant Model replaces pump head and power curves for all flows, in both steady-state \b and \b0 transient simulations.")
                            Else
                                Message.Append("\par    The Standard Pump Curve is used for all head and power in steady-state simulation, and the Four Quadrant Model replaces pump head and power curves")
                                Message.Append("\par     for all flows in transient simulations.")
                            End If
                            Message.Append("\par    The check valve modeled within the pump junction will prevent all reverse flow.")
                            Message.Append("\par    Reverse rotation is not possible.")

                        Else
                            ' Reversing solution, with Back Rotation
                            Message.Append("\par    Four Quadrant Model is selected. This is recommended ONLY if reverse flow is expected.")
                            If FormJctObj.JPump.FourQuadRatedConditions = modFourQuadrant.FourQuadNondimensionalModeEnum.NormalizeHR91EREV Then
                                Message.Append("\par    The Four Quadrant Model replaces pump head and power curves for all flows, in both steady-state \b and \b0 transient simulations.")
                            Else
                                Message.Append("\par    The Standard Pump Curve is used for all head and power in steady-state simulation, and the Four Quadrant Model replaces pump head and power curves")
                                Message.Append("\par     for all flows in transient simulations.")
                            End If
                            Message.Append("\par    The check valve modeled within the pump junction will allow some reverse flow before closing.")
                            ' Only a reversing configuration mentions rotation choice. There the
                            ' back-rotation checkbox decides between "prevented" and "allowed".
                            If CHK_PreventBackRotation.Checked Then
                                Message.Append("\par    Reverse rotation is prevented from occurring.")
                            Else
                                Message.Append("\par    Reverse rotation is allowed and may occur.")
                            End If
                        End If
                        ' Reversing solution, vacumn head setting (Meaningless)
                    Else
                        Message.Append("\par    Four Quadrant Model is selected. However, the Standard Pump Curve is recommended, because reverse flow is not possible with this setting.")
                        If FormJctObj.JPump.FourQuadRatedConditions = modFourQuadrant.FourQuadNondimensionalModeEnum.NormalizeHR91EREV Then
                            Message.Append("\par    The Four Quadrant Model replaces pump head and power curves for all flows, in both steady-state \b and \b0 transient simulations.")
                        Else
                            Message.Append("\par    The Standard Pump Curve is used for all head and power in steady-state simulation, and the Four Quadrant Model replaces pump head and power curves")
                            Message.Append("\par     for all flows in transient simulations.")
                        End If
                        Message.Append("\par    The check valve modeled within the pump junction will prevent all reverse flow.")
                        Message.Append("\par    Reverse rotation is not possible.")
                    End If

                Else
                    Message.Append("\par    Four Quadrant Model is selected. This is recommended ONLY if reverse flow is expected.")
                    If FormJctObj.JPump.FourQuadRatedConditions = modFourQuadrant.FourQuadNondimensionalModeEnum.NormalizeHR91EREV Then
                        Message.Append("\par    The Four Quadrant Model replaces pump head and power curves for all flows, in both steady-state \b and \b0 transient simulations.")
                    Else
                        Message.Append("\par    The Standard Pump Curve is used for all head and power in steady-state simulation, and the Four Quadrant Model replaces pump head and power curves")
                        Message.Append("\par     for all flows in transient simulations.")
                    End If
                    Message.Append("\par    Reverse flow can occur if not prevented by other system components external to this pump junction.")
                    If CHK_PreventBackRotation.Checked Then
                        Message.Append("\par    Reverse rotation is prevented from occurring.")
                    Else
                        Message.Append("\par    Reverse rotation is allowed and may occur.")
                    End If
                End If

            ElseIf OPT_HydroModel_MC.Checked Then
                ' Have a 2-line histograph
                If FRM_CloseVelocity.AFTCheckBox.Checked Then
                    ' Under the standard curve, both a non-negative close velocity and a
                    ' non-numeric entry produce the same non-reversing text. Only a negative value
                    ' produces the reversing text.
                    If IsNumeric(TXT_CloseVelocity.Text) Then
                        If CDbl(TXT_CloseVelocity.Text) >= 0 Then
                            ' Non-reversing solution
                            Message.Append("\par    Standard Pump Curve is selected. This is recommended, because reverse flow is not possible with this setting.")
                            Message.Append("\par    The check valve modeled within the pump junction will prevent all reverse flow.")
                            Message.Append("\par    Reverse rotation is not possible without reverse flow.")
                        Else
                            ' Reversing solution
                            Message.Append("\par    Standard Pump Curve is selected. This is recommended ONLY if flow is expected to remain positive.")
                            Message.Append("\par    Reverse flow is estimated by extrapolating from the zero-flow conditions on the Standard Pump Curve. This can be inaccurate for large or sustained reverse flows.")
                            Message.Append("\par    The check valve modeled within the pump junction will allow some reverse flow before closing.")
                            If CHK_PreventBackRotation.Checked Then
                                ' Have no backward rotation
                                Message.Append("\par    Reverse rotation is prevented from occurring.")
                            Else
                                ' Allow backward rotation
                                Message.Append("\par    Reverse rotation is allowed and may occur.")
                            End If
                            Message.Append(vbCrLf + vbCrLf)
                        End If
                    Else
                        ' Non-reversing solution
                        Message.Append("\par    Standard Pump Curve is selected. This is recommended, because reverse flow is not possible with this setting.")
                        Message.Append("\par    The check valve modeled within the pump junction will prevent all reverse flow.")
                        Message.Append("\par    Reverse rotation is not possible without reverse flow.")
                    End If
                Else
                    ' With close velocity unchecked, the check valve is not mentioned, and reverse
                    ' flow is described as limited only by components outside the junction.
                    Message.Append("\par    Standard Pump Curve is selected. This is recommended ONLY if flow is expected to remain positive.")
                    Message.Append("\par    Reverse flow is estimated by extrapolating from the zero-flow conditions on the Standard Pump Curve. This can be inaccurate for large or sustained reverse flows.")
                    Message.Append("\par    Reverse flow can occur if not prevented by other system components external to this pump junction.")
                    If CHK_PreventBackRotation.Checked Then
                        ' Have no backward rotation
                        Message.Append("\par    Reverse rotation is prevented from occurring.")
                    Else
                        ' Allow backward rotation
                        Message.Append("\par    Reverse rotation is allowed and may occur.")
                    End If
                    Message.Append(vbCrLf + vbCrLf)
                End If
            End If

        ElseIf OPT_Category_PD.Checked Then
            If OPT_FixedCond_Fixed.Checked Then
                ' Positive displacement values pass through
                ' GetTextBoxParameterTextForPumpDataList, so a blank box prints "(undefined)".
                ' Units come from the text of each combo box's selected item.
                Message.Append("\par    The Pump will operate with a fixed flow of " + GetTextBoxParameterTextForPumpDataList(TXT_AssignedFlowPressure) + " " + CMB_FlowPressureUnits.SelectedItem.ToString + ".")
            ElseIf OPT_FixedCond_Periodic_Simple.Checked Then
                Message.Append("\par    The Pump will operate with a periodic flow at an average flow rate of " + GetTextBoxParameterTextForPumpDataList(TXT_AssignedFlowPressure) + " " + CMB_FlowPressureUnits.SelectedItem.ToString + ", " + CMB_NumHeads.SelectedItem.ToString + " head(s), and an operating speed of " + GetTextBoxParameterTextForPumpDataList(TXT_FixedCond_PeriodicRPM) + " rpm.")
            ElseIf OPT_FixedCond_Periodic_Detailed.Checked Then
                ' The detailed periodic description runs over two \par lines, adding bore, stroke
                ' and rod length with their units.
                Message.Append("\par    The Pump will operate with a periodic flow at an average flow rate of " + GetTextBoxParameterTextForPumpDataList(TXT_AssignedFlowPressure) + " " + CMB_FlowPressureUnits.SelectedItem.ToString + ", " + CMB_NumHeads.SelectedItem.ToString + " head(s), an operating speed of " + GetTextBoxParameterTextForPumpDataList(TXT_FixedCond_PeriodicRPM) + " rpm, a bore diameter of " + GetTextBoxParameterTextForPumpDataList(TXT_Bore) + " " + CMB_BoreUnits.SelectedItem.ToString + ",")
                Message.Append("\par    a stroke distance of " + GetTextBoxParameterTextForPumpDataList(TXT_Stroke) + " " + CMB_StrokeUnits.SelectedItem.ToString + ", and a rod length of " + GetTextBoxParameterTextForPumpDataList(TXT_RodLength) + " " + CMB_RodLengthUnits.SelectedItem.ToString + ".")
            End If

        ElseIf Me.OPT_Category_PAT.Checked Then
            ' A pump-as-turbine always gets the same five description lines, whatever the other
            ' settings are.
            Message.Append("\par    The Pump As Turbine will operate on its Standard Turbine Curve while coupled to its generator.")
            Message.Append("\par    The Pump As Turbine will decouple from its generator if the power drops to zero.")
            Message.Append("\par    A decoupled Pump As Turbine applies the Affinity Laws to the Standard Turbine Curve to account for speed changes.")
            Message.Append("\par    Reverse flow is estimated by extrapolating from zero-flow conditions on the Standard Turbine Curve. This can be inaccurate For large or sustained reverse flows.")
            Message.Append("\par    Reverse flow can occur If Not prevented by other system components external to this pump junction.")
            Message.Append(vbCrLf + vbCrLf)
        End If

        ' Pump Variable Speed settings
        If OPT_Category_Centrifugal.Checked Then
            Message.Append("\par \par \b  -VARIABLE SPEED- \b0 \par")
            ' Fixed speed quotes the raw speed box text, or "(undefined)" when it is blank.
            If OPT_Speed_Fixed.Checked Then
                Message.Append("\par    Pump Speed will be fixed at ")
                Message.Append(GetTextBoxParameterTextForPumpDataList(TXT_Speed))
                Message.Append(" percent of the pump curve/flow rate.")
            ElseIf OPT_Speed_Variable.Checked Then
                Message.Append("\par    Pump speed will vary with respect to ")

                ' The selected control variable is read from FRM_Control as an integer and cast to
                ' OptionVariableNumber to choose the ending of the sentence.
                Dim SelectedOptionNum As Integer = CommonControls.GetOption(FRM_Control, -1)

                Dim SelectedOptCommon As CommonControls.OptionVariableNumber
                SelectedOptCommon = SelectedOptionNum

                Select Case SelectedOptCommon
                    ' Upstream head and pressure are worded as discharge values, and downstream
                    ' ones as suction values.
                    Case CommonControls.OptionVariableNumber.HEAD_UPSTREAM
                        Message.Append("discharge head.")
                    Case CommonControls.OptionVariableNumber.PRESSURE_UPSTREAM
                        Message.Append("discharge pressure.")
                    Case CommonControls.OptionVariableNumber.VOL_FLOW
                        Message.Append("volumetric flow rate.")
                    Case CommonControls.OptionVariableNumber.MASSFLOW
                        Message.Append("mass flow rate.")
                    Case CommonControls.OptionVariableNumber.HEAD_DOWNSTREAM
                        Message.Append("suction head.")
                    Case CommonControls.OptionVariableNumber.PRESSURE_DOWNSTREAM
                        Message.Append("suction pressure.")
                End Select
            End If
        End If


        '''''''''''''''' Slurry mode de-rating option (if appropriate)
        If Not (SlurryMode = Viewer_Mod.SlurryModel.NoSlurry) Then
            Message.Append("\par \par \b  -SLURRY DE-RATING- \b0 \par")
            Select Case CMB_DeratingMethod.SelectedValue
                Case GlobalDeclarations.SlurryDerateMethodEnum.SlurryDerateMethodNone
                    Message.Append("\par    Slurry de-rating will not be applied.") 'continue
                Case GlobalDeclarations.SlurryDerateMethodEnum.SlurryDerateMethodHI
                    Message.Append("\par    Slurry de-rating will be applied by using ANSI/HI Standard 12.1-12.6-2016.")
                Case GlobalDeclarations.SlurryDerateMethodEnum.SlurryDerateMethod4CMHI
                    Message.Append("\par    Slurry de-rating will be applied by using 4-Component version of ANSI/HI Standard 12.1-12.6-2016.")
                Case GlobalDeclarations.SlurryDerateMethodEnum.SlurryDerateMethodWarman
                    Message.Append("\par    Slurry de-rating will be applied by using the Warman method.")
                Case GlobalDeclarations.SlurryDerateMethodEnum.SlurryDerateMethodUser
                    Message.Append("\par    Slurry de-rating will be applied by using user-supplied head, flow, and efficiency de-rating values.")
            End Select
        End If


        '''''''''''''''' Transient Option
        Message.Append("\par \par \b  -TRANSIENT- \b0 \par")
        ' In the turbine wording, Trip is described as decoupling, and a checked start-up option
        ' writes nothing.
        If OPT_Category_PAT.Checked Then
            If OPT_Trans_None.Checked Then
                Message.Append("\par    No transient event will occur.") 'continue
            ElseIf OPT_Trans_vTime.Checked Then
                Message.Append("\par    Pump As Turbine behavior will vary over time as specified in the transient data grid.")
            ElseIf OPT_Trans_Startup.Checked Then
                ' Removed this option for Pump as turbine
            ElseIf OPT_Trans_Trip.Checked Then
                Message.Append("\par    The Pump As Turbine will be \b decoupled \b0 when the 'Initiation of Transient' criteria is met.")
            End If
        Else
            If OPT_Trans_None.Checked Then
                Message.Append("\par    No transient event will occur.") 'continue
            ElseIf OPT_Trans_vTime.Checked Then
                Message.Append("\par    Pump behavior will vary over time as specified in the transient data grid.")
            ElseIf OPT_Trans_Startup.Checked Then
                Message.Append("\par    The pump will be powered \b on \b0 when the 'Initiation of Transient' criteria is met.")
            ElseIf OPT_Trans_Trip.Checked Then
                Message.Append("\par    The pump will be powered \b off \b0 when the 'Initiation of Transient' criteria is met.")
            End If
        End If
        'If no error or alternative description given in yet, 
        ' then add "None" to indicate no special considerations
        Found = False
        ' Each check from here to the end of the section can add a line, and any that does sets
        ' Found.
        Message.Append("\par \par \b  -OPTIONAL- \b0 \par")
        If OPT_Category_PAT.Checked Then
            ' For a turbine, the special-condition text speaks only of flow. For a pump, it also
            ' covers steady-state power-off and a possible start during the transient.
            If OPT_SpecialCondition_OffNoFlow.Checked Then
                Message.Append("\par    \b No \b0 flow will be allowed through the Pump As Turbine.")
                Found = True
            ElseIf OPT_SpecialCondition_OffWithFlow.Checked Then
                Message.Append("\par    The Pump As Turbine will be \b lossless \b0, but flow \b will \b0 be allowed through the Pump As Turbine.")
                Found = True
            End If
        Else
            If OPT_SpecialCondition_OffNoFlow.Checked Then
                Message.Append("\par    The pump will \b not \b0 be powered on during the steady state simulation, and \b no \b0 flow will be allowed through the pump.")
                Message.Append("\par    The pump may start during the transient simulation.")
                Found = True
            ElseIf OPT_SpecialCondition_OffWithFlow.Checked Then
                Message.Append("\par    The pump will \b not \b0 be powered on during the steady state simulation, but flow \b will \b0 be allowed through the pump.")
                Message.Append("\par    The pump may start during the transient simulation.")
                Found = True
            End If
        End If

        'check number of pumps
        If OPT_MultiplePumps_Parallel.Checked Then
            ' The count comes from the pump-count combo's selected item. A turbine is set to one
            ' pump when its category is chosen, so these lines appear for it only if that is
            ' changed later.
            Message.Append("\par    " + CMB_NumPumps.SelectedItem.ToString + " pump(s) will be simulated in parallel.")
            Found = True
        ElseIf OPT_MultiplePumps_Series.Checked Then
            Message.Append("\par    " + CMB_NumPumps.SelectedItem.ToString + " pump(s) will be simulated in series.")
            Found = True
        End If

        'Check for application of a adesign factor to the pump head/pressure
        If Not CommonNumbers.NearRealNumbers(CommonNumbers.CSingle(TXT_DesignFactorJct.Text, False, False), 1R, 0.99999R) Then
            ' No line is added when NearRealNumbers reports the parsed factor as close to 1.
            ' Otherwise the box's raw text is quoted, for example "1.2".
            Message.Append("\par    A design factor of " + TXT_DesignFactorJct.Text + " is being applied to the pump added pressure/head.")
            Found = True
        End If

        If CHK_ViscosityCorrection.Checked Then
            Message.Append("\par    Viscosity corrections will be applied to the pump calculations according to ANSI/HI 9.6.7-2015")
            Found = True
        End If
        If OPT_SpecialCondition_OffNoFlow.Checked Then
            Message.Append("\par    The pump is off and closed to flow.")
            Found = True
        ElseIf OPT_SpecialCondition_OffWithFlow.Checked Then
            Message.Append("\par    The pump is off but open to flow through.")
            Found = True
        End If
        ' "None." appears only when every check above left Found False.
        If Not Found Then
            Message.Append("\par    None.")
        End If

        Message.Append("\par \par")
        ' Closes the group opened with {\rtf1\ansi at the start of the method.
        Message.Append("}")

        ' Assigning Rtf replaces the whole content of TXT_PumpData in one step.
        TXT_PumpData.Rtf = Message.ToString

    End Sub

    ''' <summary>
    ''' Returns the box text as it is, including whitespace-only text. Only empty or Nothing text
    ''' becomes "(undefined)".
    ''' </summary>
    Private Function GetTextBoxParameterTextForPumpDataList(TXT As TextBox) As String

        If Not String.IsNullOrEmpty(TXT.Text) Then
            GetTextBoxParameterTextForPumpDataList = TXT.Text
        Else
            GetTextBoxParameterTextForPumpDataList = "(undefined)"
        End If

    End Function

    ''' <summary>
    ''' On close velocity change, this function toggles showing the deadhead
    ''' model warning image.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TXT_CloseVelocity_TextChanged(sender As Object, e As System.EventArgs)
        ' show deadheaded model when close velocity is negative.
        If IsNumeric(TXT_CloseVelocity.Text) Then
            ' A zero or positive close velocity shows the normal standard-curve tooltip image, and
            ' a negative one shows the deadhead image. Non-numeric text leaves the image
            ' unchanged.
            If CDbl(TXT_CloseVelocity.Text) >= 0 Then
                TT_PmpfrmImages.SetToolTipImage(OPT_HydroModel_MC, My.Resources.pmpfrm_graphMC)
            Else
                TT_PmpfrmImages.SetToolTipImage(OPT_HydroModel_MC, My.Resources.pmpfrm_graphMCDeadhead)
            End If
        End If
        ' For centrifugal pumps on the standard curve, the inertial transients are enabled only
        ' when ConfigurationAllowsBackflow returns False, and disabled otherwise.
        If OPT_Category_Centrifugal.Checked And OPT_HydroModel_MC.Checked Then EnableOrDisableInertialTransientModels(Not ConfigurationAllowsBackflow())
    End Sub

#End Region

#Region "Pump as Turbine, transient pane arrangements"


    ''' <summary>
    ''' Transient option:  no transient will occur.
    ''' This procedure makes the necessary adjustments to the appearance of the
    ''' transient radio buttons to show which option has been selected.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OPT_Trans_None_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_Trans_None.CheckedChanged
        ' CheckedChanged fires for both check and uncheck. Only the newly checked button does the
        ' work.
        If OPT_Trans_None.Checked = False Then
            Exit Sub
        End If

        currentTransientType = pumpformTransientTypeEnum.transientTypeNone 'we do not currently have a transient defined

        ' Highlights the Without Inertia column title and the None option, and resets the other
        ' three options.
        LBL_trans_WithoutInert.BackColor = Color.LightYellow
        LBL_trans_WithInert.BackColor = SystemColors.Control
        OPT_Trans_None.BackColor = Color.LightYellow
        OPT_Trans_Trip.BackColor = SystemColors.Control
        OPT_Trans_Startup.BackColor = SystemColors.Control
        OPT_Trans_vTime.BackColor = SystemColors.Control

        ' All transient input frames are hidden. For a turbine, the inertial-characteristics frame
        ' is then shown again.
        FRM_Trans_InertialChar.Visible = False
        FRM_ApplyTransient.Visible = False
        FRM_Event.Visible = False
        FRM_TransientData.Visible = False
        mAddTime.Visible = False
        ToolStripSeparator1.Visible = False
        If OPT_Category_PAT.Checked Then
            FRM_Trans_InertialChar.Visible = True
        End If
        ' Variable speed is allowed again unless the four-quadrant model is selected.
        If OPT_HydroModel_4Q.Checked = False Then
            OPT_Speed_Variable.Enabled = True 'Following a start transient, permit variable speed control
        End If
    End Sub


    ''' <summary>
    ''' Where the transient option is varied with time, this procedure makes the
    ''' necessary arrangements for the appearance of the form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OPT_Trans_vTime_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_Trans_vTime.CheckedChanged
        If OPT_Trans_vTime.Checked = False Then
            Exit Sub
        End If

        ' For pumps, all four start-transient options are enabled. Turbines are narrowed to the
        ' time option at the end of this handler.
        If Me.OPT_Category_PAT.Checked = False Then
            OPT_StartTransient_Single.Enabled = True
            OPT_StartTransient_Time.Enabled = True
            OPT_StartTransient_DualCyclic.Enabled = True
            OPT_StartTransient_DualSequential.Enabled = True
        End If

        currentTransientType = pumpformTransientTypeEnum.transientTypevTime 'We are using a variable with time transient
        ' Highlights the Without Inertia column title and the time-varying option, and resets the
        ' other three options.
        BTN_Help_TransData.Visible = False
        LBL_trans_WithoutInert.BackColor = Color.LightYellow
        LBL_trans_WithInert.BackColor = SystemColors.Control
        OPT_Trans_None.BackColor = SystemColors.Control
        OPT_Trans_Trip.BackColor = SystemColors.Control
        OPT_Trans_Startup.BackColor = SystemColors.Control
        OPT_Trans_vTime.BackColor = Color.LightYellow
        FRM_Trans_InertialChar.Visible = False
        FRM_ApplyTransient.Visible = True
        FRM_TransientData.Visible = True
        'don't show change of rotational direction
        FRM_Trans_InertialChar.Location = New Point(413, 15)
        If Me.OPT_Category_PAT.Checked = True Then
            'For Pump As Turbine, move the frame down to line up with the apply transient check box
            FRM_TransientData.Top = FRM_ApplyTransient.Top
            ' Turbine sizes: frame 423, tab 423 − 65 = 358, first grid 358 − 100 = 258. The second
            ' grid is not resized here.
            FRM_TransientData.Height = 423
            TAB_TransientData.Height = FRM_TransientData.Height - 65
            TAB_TransientData.Top = 61
            GRD_TransientData_FirstTransient.Height = TAB_TransientData.Height - 100
            FRM_Trans_StartupGridOptions.Visible = False
            FRM_Trans_InertialChar.Visible = True 'show rotational direction option
        Else
            FRM_TransientData.Top = FRM_Trans_InertialChar.Top
            ' Pump sizes: frame 520, tab 520 − 65 = 455, each grid 455 − 100 = 355.
            FRM_TransientData.Height = 520
            TAB_TransientData.Height = FRM_TransientData.Height - 65
            TAB_TransientData.Top = 61
            GRD_TransientData_FirstTransient.Height = TAB_TransientData.Height - 100
            GRD_TransientData_SecondTransient.Height = TAB_TransientData.Height - 100
            FRM_Trans_StartupGridOptions.Visible = False
        End If
        ' When the stored transient model is an inertial trip or inertial start, the text in the
        ' scrollable cells of both grids is cleared, leaving their fixed cells in place.
        If FormJctObj.JPump.TransientModel = TransientTypeEnum.InertialTrip _
            Or FormJctObj.JPump.TransientModel = TransientTypeEnum.InertialStart Then
            'Reset grids if working from energized start or de-energized start
            GRD_TransientData_FirstTransient.Clear(C1.Win.C1FlexGrid.Classic.ClearWhereSettings.flexClearScrollable, C1.Win.C1FlexGrid.Classic.ClearWhatSettings.flexClearText)
            GRD_TransientData_SecondTransient.Clear(C1.Win.C1FlexGrid.Classic.ClearWhereSettings.flexClearScrollable, C1.Win.C1FlexGrid.Classic.ClearWhatSettings.flexClearText)
        End If
        ' The buttons and repeat checkboxes sit 5 pixels below their grid's bottom, so they follow
        ' the grid heights set just above.
        BTN_EditTransGrid_FirstTransient.Top = GRD_TransientData_FirstTransient.Bottom + 5
        BTN_ShowGraph_FirstTransient.Top = GRD_TransientData_FirstTransient.Bottom + 5
        CHK_RepeatTransient_FirstTransient.Top = BTN_EditTransGrid_FirstTransient.Bottom + 5
        CHK_RepeatTransient_FirstTransient.Visible = True

        BTN_EditTransGrid_SecondTransient.Top = GRD_TransientData_SecondTransient.Bottom + 5
        BTN_ShowGraph_SecondTransient.Top = GRD_TransientData_SecondTransient.Bottom + 5
        CHK_RepeatTransient_SecondTransient.Top = BTN_EditTransGrid_SecondTransient.Bottom + 5
        CHK_RepeatTransient_SecondTransient.Visible = True

        FRM_TransientData.Visible = True
        FRM_Event.Visible = True
        ' The event frame is placed 10 pixels below the apply-transient frame.
        FRM_Event.Top = FRM_ApplyTransient.Bottom + 10
        OPT_AbsoluteTransient_Absolute.Visible = True
        OPT_AbsoluteTransient_Relative.Visible = True
        CHK_RepeatTransient_SecondTransient.Visible = True
        CMB_TorqueUnits.Visible = False
        LBL_TorqueUnits.Visible = False
        TAB_Event.SelectedIndex = 0
        ' Start-by-time is forced only when neither LoadFlag nor FromTabSpecsPageChangedEvent is
        ' set. On load and on tab-change re-entry, the stored start choice is kept.
        If LoadFlag = False And FromTabSpecsPageChangedEvent = False Then
            OPT_StartTransient_Time.Enabled = True
            OPT_StartTransient_Time.Checked = True
        End If

        ' Fixed-speed centrifugal pumps get Absolute checked with Relative disabled.
        ' Variable-speed centrifugal pumps and positive displacement pumps get both options
        ' enabled.
        If OPT_Category_Centrifugal.Checked Then
            If OPT_Speed_Fixed.Checked Then
                OPT_AbsoluteTransient_Absolute.Enabled = True
                OPT_AbsoluteTransient_Absolute.Checked = True
                OPT_AbsoluteTransient_Relative.Enabled = False
                If OPT_HydroModel_4Q.Checked = False Then
                    OPT_Speed_Variable.Enabled = True
                End If
            ElseIf OPT_Speed_Variable.Checked Then
                OPT_AbsoluteTransient_Absolute.Enabled = True
                OPT_AbsoluteTransient_Relative.Enabled = True
            End If
        ElseIf OPT_Category_PD.Checked Then
            OPT_AbsoluteTransient_Absolute.Enabled = True
            OPT_AbsoluteTransient_Relative.Enabled = True
        End If
        ' Outside the tab-change path, the start-transient handlers are re-run before the turbine
        ' restriction below is applied.
        If Not FromTabSpecsPageChangedEvent Then
            FireStartTransientRadioButtonEvents()
        End If
        ' For turbines, Time is left as the only enabled start-transient option.
        If Me.OPT_Category_PAT.Checked = True Then
            OPT_StartTransient_Single.Enabled = False
            OPT_StartTransient_Time.Enabled = True
            OPT_StartTransient_DualCyclic.Enabled = False
            OPT_StartTransient_DualSequential.Enabled = False
            If FromTabSpecsPageChangedEvent = True Then
                ' On tab-change re-entry, Time is checked whenever Single, DualCyclic or
                ' DualSequential is checked. For example, with Single checked the inner AndAlso is
                ' False, its Not is True, and Time is checked.
                If Not (OPT_StartTransient_Single.Checked = False AndAlso OPT_StartTransient_DualCyclic.Checked = False) OrElse (OPT_StartTransient_DualSequential.Checked = True) Then
                    OPT_StartTransient_Time.Checked = True
                End If
            End If
        End If
    End Sub

#End Region

End Class
