' Lays out and initializes Pump_Form's controls in code, and holds a few handlers that keep that
' layout consistent afterwards. ArrangeForm sets LoadFlag to True while it works, so handlers that
' test it skip side effects such as clearing options or rebuilding grid headers; it clears the
' flag at the end. It assigns images and tooltips, moves frames and panels into tab folders, hides
' unused controls and reuses their positions, and fills list controls according to slurry mode,
' license level and ComplexityLevel. CheckTransientOnTab puts an icon on the transient tab only
' when a transient is actually defined. FRM_ImpellerRatio_CheckedChanged resizes the
' trimmed-impeller frame and restacks the frames below it.
Option Strict Off
Option Explicit On

Partial Friend Class Pump_Form
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Positions are mostly absolute pixel values or offsets from controls already placed, so the
	''' order of statements matters: a control is often placed relative to another control's Right,
	''' Bottom or Location after that control has been sized or moved.
	''' </summary>
	Private Sub ArrangeForm()
		CommonControls.SetFormStyles(Me, 0)
		With OPT_Category_Centrifugal
			.Image = My.Resources.Centrifugal_60x60__blue
			.ImageAlign = ContentAlignment.MiddleCenter
		End With
		With OPT_Category_PD
			.Image = My.Resources.Positive_Displacement__60x60___green
			.ImageAlign = ContentAlignment.MiddleCenter
		End With
		With OPT_Category_Fan
			.Image = My.Resources.Fan_Blade_5
			.ImageAlign = ContentAlignment.MiddleCenter
		End With
		OPT_UpstreamJct.Image = My.Resources.Interstage_Bleed_60x60_back_Transparent
		OPT_DownstreamJct.Image = My.Resources.Interstage_Bleed_60x60_Front_Transparent
		PIC_MultiStagePump.Image = My.Resources.Interstage_Bleed_120x90_Overlay
		With OPT_Type_PumpCurve
			.Image = My.Resources.CurveGraph_16x16_blue
			.ImageAlign = ContentAlignment.MiddleLeft
			.Text = "     Pump Curve"
		End With
		With OPT_Type_Sizing
			.Image = My.Resources.aft16_Ruler
			.ImageAlign = ContentAlignment.MiddleLeft
			.Text = "     Sizing"
		End With
		LBL_Centrifugal.Text = "Centrifugal (Rotodynamic)"
		LBL_PD.Text = "Positive Displacement"
		' Every change-driven routine that tests LoadFlag treats what follows as setup rather than
		' user input, until the flag is reset at the end of this method.
		LoadFlag = True
		FRM_Type.Visible = False
		LBL_InterstagePumpCurve.Visible = False
		FRM_Stagnation.Visible = False
		FRM_CompressionThermodynamics.Visible = False
		OPT_Type_HeadRiseFixed.Visible = False
		OPT_Type_PressureRiseFixed.Visible = False
		FRM_Stagnation.Visible = False

		'~~~ Impeller/Piston...
		FRM_ImpellerRatio.Visible = False
		LBL_SubmergedTemperature.Visible = False
		TXT_SubmergedTemperature.Visible = False
		CMB_SubmergedTemperatureUnits.Visible = False
		' Shrinks the frame by the height of the submerged-temperature row hidden just above.
		FRM_SubmergedPump.Height -= 20
		' Depth entry is usable only when the surface pressure option is selected.
		If Not OPT_SubmergedPressureType_Surface.Checked Then
			LBL_SubmergedDepth.Enabled = False
			TXT_SubmergedDepth.Enabled = False
			CMB_SubmergedDepthUnits.Enabled = False
		End If
		' Setting Checked and then Unchecked always produces a change into the unchecked state,
		' whatever the designer's initial value, so any handling tied to that change runs while
		' LoadFlag is True.
		FRM_SubmergedPump.AFTCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
		FRM_SubmergedPump.AFTCheckBox.CheckState = System.Windows.Forms.CheckState.Unchecked

		FRM_InterstageBleedFlow.Visible = False
		FRM_InterstageBleedFlow.AFTCheckBox.Checked = False
		OPT_Category_Fan.Visible = False
		FRM_ImpellerRatio.AFTCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
		FRM_ImpellerRatio.AFTCheckBox.CheckState = System.Windows.Forms.CheckState.Unchecked
		OPT_Category_Fan.Visible = False
		LBL_Fan.Visible = False
		FRM_FixedCondition.Height = 99
		FRM_PumpSizing.Height = 228
		' Depends on the height set just above: the flow/pressure frame starts 10 px below the
		' fixed-condition frame's new bottom edge.
		FRM_AssignedFlowPressure.Top = FRM_FixedCondition.Top + FRM_FixedCondition.Height + 10
		FRM_CloseVelocity.Top = _FRM_TabFolder_0.Height - FRM_CloseVelocity.Height - 12
		EnableControlsInContainer(Me, FRM_CloseVelocity, False, False, True)


		' Controls.Add moves each control into tab folder 0, because a WinForms control has only
		' one parent at a time.
		_FRM_TabFolder_0.Controls.Add(FRM_HydroModel)
		_FRM_TabFolder_0.Controls.Add(FRM_TurbineCurve)
		_FRM_TabFolder_0.Controls.Add(PNL_PumpDiagram)
		IMG_DiagramReference.Image = New System.Drawing.Bitmap(My.Resources.pmpfrm_diagramReferenceDatum)

		'~~~ Pump as Turbine...

		OPT_Category_PAT.Visible = True
		' The pump-as-turbine button sits 29 px right of the positive displacement button, and its
		' label starts 10 px further left than the button.
		OPT_Category_PAT.Left = OPT_Category_PD.Right + 29
		OPT_Category_PAT.Image = My.Resources.PumpAsTurbine_60x60__Orange
		LBL_PAT.Visible = True
		LBL_PAT.Left = OPT_Category_PAT.Left - 10
		OPT_Category_PAT.Enabled = True
		If SSLEnabled Then
			' allows user to look through all the options but cannot browse
			OPT_Category_PAT.Enabled = False
		End If

		'  Hydraulic Model Frame
		FRM_HydroModel.Location = New System.Drawing.Point(12, 109)
		FRM_TurbineCurve.Location = New System.Drawing.Point(12, 109)

		FRM_CloseVelocity.AFTText = "Model Combined Check Valve and Pump"
		FRM_CloseVelocity.Size = New System.Drawing.Size(296, 91)

		TXT_CloseVelocity.Width = 35
		TXT_DeltaPressure.Width = 35

		' '~~~ Fix overlapping hydraulic model controls ***

		CMB_CloseVelocityUnits.Width = 90
		CMB_DeltaPressureUnits.Width = 90
		' The combos are placed after the text box widths are set at 35, because Right is Left
		' plus Width; each combo starts 8 px past its text box.
		CMB_CloseVelocityUnits.Left = TXT_CloseVelocity.Right + 8
		CMB_DeltaPressureUnits.Left = TXT_DeltaPressure.Right + 8

		' ~~~ Fix overlapping hydraulic model controls ***

		FRM_CloseVelocity.Location = New System.Drawing.Point(FRM_HydroModel.Location.X + 9, FRM_HydroModel.Location.Y)


		' The checkbox is moved into GroupBox1 before it is positioned, so its coordinates are
		' relative to GroupBox1; it sits 20 px below the 4Q data set label.
		GroupBox1.Controls.Add(CHK_PreventBackRotation)
		LBL_4QDataSet.Visible = True
		CHK_PreventBackRotation.Location = New System.Drawing.Point(OPT_HydroModel_4Q_UserSelected.Left, LBL_4QDataSet.Top + 20)
		CHK_PreventBackRotation.Visible = True
		ArrangePumpModelCheckboxFrames()

		CHK_PreventBackRotation.Text = "Prevent Reverse Rotation"
		FRM_ImpellerRatio.AFTText = "Trimmed Impeller"

		' ~~~ Fix overlapping pump configuration controls ***
		FRM_PumpCurve.Text = "Standard Pump Curve"
		FRM_PumpCurve.Left = 302
		' The inertia speed controls move into the pump curve frame and stack below the
		' configuration button: label 5 px under the button, text box 5 px under the label and
		' offset 2 px, RPM label 5 px right of the text box.
		FRM_PumpCurve.Controls.Add(LBL_Inert_PumpSpeed)
		FRM_PumpCurve.Controls.Add(LBL_Inert_RPM)
		FRM_PumpCurve.Controls.Add(TXT_Inert_PumpSpeed)
		LBL_Inert_PumpSpeed.Location = New System.Drawing.Point(BTN_PumpConfig.Left, BTN_PumpConfig.Bottom + 5)
		TXT_Inert_PumpSpeed.Location = New System.Drawing.Point(LBL_Inert_PumpSpeed.Left + 2, LBL_Inert_PumpSpeed.Bottom + 5)
		LBL_Inert_RPM.Location = New System.Drawing.Point(TXT_Inert_PumpSpeed.Right + 5, TXT_Inert_PumpSpeed.Top)
		BTN_Help_PumpBehavior.Left = 461
		' ~~~ Fix overlapping pump configuration controls ***

		BTN_StartStopAnim.Image = animStart

		' The second Add takes the panel out of the tab folder again, so its final parent is
		' FRM_AssignedFlowPressure.
		_FRM_TabFolder_0.Controls.Add(PNL_FixedCond_PeriodicControls)
		FRM_AssignedFlowPressure.Controls.Add(PNL_FixedCond_PeriodicControls)

		_FRM_TabFolder_0.Controls.Add(FRM_PeriodicGraph)

		' Used here directly as a condition, whereas the later blocks compare SlurryMode() with
		' slurrymodeSettling specifically.
		If SlurryMode() Then
			With CMB_FixedCond_NomFlowSlurry
				' BindStart and BindEnd bracket the three AFTListAdd calls, which add
				' SlurryFlowText entries 0 through 2, before the first entry is selected.
				.BindStart()
				Dim iQ As Integer
				For iQ = 0 To 2
					.AFTListAdd(SlurryFlowText(iQ), -1)
				Next iQ
				.BindEnd()
				.SelectedIndex = 0
			End With
		End If

		' Items are Integer objects 1 to 10, so item n is at index n - 1.
		For numHead As Integer = 1 To 10
			CMB_NumHeads.Items.Add(numHead)
		Next

		' Fixed grid inside the periodic-controls panel: labels at x 3, inputs at x 107, units at
		' x 177. Each label sits 3 px lower than its input so the text lines up.
		LBL_FixedCond_NumHeads.Location = New System.Drawing.Point(3, 4)
		CMB_NumHeads.Location = New System.Drawing.Point(107, 1)

		LBL_FixedCond_PeriodicRPM.Location = New System.Drawing.Point(3, 29)
		TXT_FixedCond_PeriodicRPM.Location = New System.Drawing.Point(107, 26)
		LBL_FixedCond_PeriodicRPMUnits.Location = New System.Drawing.Point(177, 29)

		LBL_Bore.Location = New System.Drawing.Point(3, 53)
		TXT_Bore.Location = New System.Drawing.Point(107, 50)
		CMB_BoreUnits.Location = New System.Drawing.Point(177, 50)
		LBL_Stroke.Location = New System.Drawing.Point(3, 77)
		TXT_Stroke.Location = New System.Drawing.Point(107, 74)
		CMB_StrokeUnits.Location = New System.Drawing.Point(177, 74)
		LBL_RodLength.Location = New System.Drawing.Point(3, 102)
		TXT_RodLength.Location = New System.Drawing.Point(107, 99)
		CMB_RodLengthUnits.Location = New System.Drawing.Point(177, 99)

		FRM_AssignedFlowPressure.Text = "Flow Rate"
		OPT_FixedCond_Fixed.Visible = True
		OPT_FixedCond_Fixed.Location = New System.Drawing.Point(10, 20)
		OPT_FixedCond_Periodic_Simple.Visible = True
		OPT_FixedCond_Periodic_Simple.Location = New System.Drawing.Point(68, 20)
		' Detailed is placed directly after Simple, at Simple's X plus Simple's Width, with no
		' gap.
		OPT_FixedCond_Periodic_Detailed.Location = New System.Drawing.Point(OPT_FixedCond_Periodic_Simple.Location.X + OPT_FixedCond_Periodic_Simple.Width, OPT_FixedCond_Periodic_Simple.Location.Y)
		OPT_FixedCond_Periodic_Detailed.Visible = True


		' Bore, stroke and rod length all use the diameter unit list.
		Load_Diameter_Units(CMB_BoreUnits)
		Load_Diameter_Units(CMB_StrokeUnits)
		Load_Diameter_Units(CMB_RodLengthUnits)

		LBL_NominalEfficiency.Visible = False
		TXT_NominalEfficiency.Visible = False
		CMB_NominalEfficiencyUnits.Visible = False
		LBL_NominalEfficiencyOption.Visible = False
		LBL_NominalNPSH.Visible = False
		TXT_NominalNPSH.Visible = False
		CMB_NominalNPSHUnits.Visible = False
		LBL_NominalNPSHOption.Visible = False
		BTN_CrankAngles.Visible = False


		' The nominal efficiency row is hidden above but keeps its Location, so the assigned
		' flow/pressure controls take over its slot; the slurry flow-type combo is then raised 3
		' px.
		LBL_AssignedFlowPressure.Location = LBL_NominalEfficiency.Location
		TXT_AssignedFlowPressure.Location = TXT_NominalEfficiency.Location
		CMB_FlowPressureUnits.Location = CMB_NominalEfficiencyUnits.Location
		CMB_FlowTypeSlurry.Location = LBL_NominalEfficiencyOption.Location
		CMB_FlowTypeSlurry.Top -= 3


		' The periodic panel takes the same slot, moved 19 px down and 3 px left.
		PNL_FixedCond_PeriodicControls.Location = LBL_NominalEfficiency.Location
		PNL_FixedCond_PeriodicControls.Top += 19

		PNL_FixedCond_PeriodicControls.Left -= 3

		TT_PmpfrmImages.SetToolTipImage(OPT_HydroModel_4Q, My.Resources.pmpfrm_graph4Q)
		TT_PmpfrmImages.SetToolTipImage(OPT_HydroModel_MC, My.Resources.pmpfrm_graphMCDeadhead)

		' The frame and its caption checkbox both get the image, so the tooltip appears over
		' either one.
		TT_PmpfrmImages.SetToolTipImage(FRM_CloseVelocity, My.Resources.pmpfrm_tipValve)
		TT_PmpfrmImages.SetToolTipImage(FRM_CloseVelocity.AFTCheckBox, My.Resources.pmpfrm_tipValve)
		TT_PmpfrmImages.SetToolTipImage(CHK_PreventBackRotation, My.Resources.pmpfrm_tipReverseRotation)

		TT_PmpfrmImages.SetToolTipImage(FRM_SubmergedPump, My.Resources.pmpfrm_tipSubmerged)
		TT_PmpfrmImages.SetToolTipImage(FRM_SubmergedPump.AFTCheckBox, My.Resources.pmpfrm_tipSubmerged)
		TT_PmpfrmImages.SetToolTipImage(OPT_SubmergedPressureType_Head, My.Resources.pmpfrm_tipSubmergedHead)
		TT_PmpfrmImages.SetToolTipImage(OPT_SubmergedPressureType_Pressure, My.Resources.pmpfrm_tipSubmergedPressure)
		TT_PmpfrmImages.SetToolTipImage(OPT_SubmergedPressureType_Surface, My.Resources.pmpfrm_tipSubmergedSurface)

		TT_PmpfrmImages.SetToolTipImage(FRM_ImpellerRatio, My.Resources.pmpfrm_tipImpeller)
		TT_PmpfrmImages.SetToolTipImage(FRM_ImpellerRatio.AFTCheckBox, My.Resources.pmpfrm_tipImpeller)
		TT_PmpfrmImages.SetToolTipImage(OPT_ImpellerRatio_RatioAsPercent, My.Resources.pmpfrm_tipImpellerRatio)
		TT_PmpfrmImages.SetToolTipImage(OPT_ImpellerRatio_ActualImpeller, My.Resources.pmpfrm_tipImpellerDiameter)

		LBL_InitialPressure.Visible = False
		FRM_AddEfficiencyData.Visible = False
		LBL_InitialTemperature.Visible = False
		TXT_InitialTemperature.Visible = False
		CMB_InitialTemperatureUnits.Visible = False
		' Moves the pressure row 5 px down into the space left by the hidden temperature row.
		TXT_InitialPressure.Top += 5
		CMB_InitialPressureUnits.Top += 5

		LBL_Visc_RatedRPM.Visible = True
		TXT_RatedPumpSpeedRPM.Visible = False
		FRM_InitialPressure.Height = 87
		FRM_Display.Height = 87
		FRM_SpecialCondition.Height = 87
		FRM_NumParallelPumps.Height = 87
		' The design and icon frames, the viscosity checkbox and the viscosity frame all move up
		' 15 px.
		FRM_Design.Top -= 15
		FRM_Icon.Top -= 15
		CHK_ViscosityCorrection.Top = CHK_ViscosityCorrection.Top - 15
		FRM_Viscosity.Top = FRM_Viscosity.Top - 15

		CMB_TransientModel.Visible = False
		LBL_TransientModel.Visible = False

		FRM_ApplyTransient.Visible = True
		' Net move is 65 px down (15 here and 50 below), and the frame is 20 px shorter; the
		' Ignore option shares None's row, 70 px to its right.
		FRM_ApplyTransient.Top += 15
		FRM_ApplyTransient.Height -= 20
		OPT_ApplyTransient_Ignore.Location = OPT_ApplyTransient_None.Location
		OPT_ApplyTransient_Ignore.Left += 70
		FRM_ApplyTransient.Top += 50

		FRM_TransientData.Visible = False

		TAB_Event.Left = 13
		' Transient event buttons run left to right None (x 17), vs. Time (108), Startup (204),
		' Trip (299), with their captions at y 89.
		OPT_Trans_None.Location = New System.Drawing.Point(17, 26)
		OPT_Trans_None.Image = My.Resources.pmpfrm_transNone

		OPT_Trans_None.Visible = True
		LBL_trans_None.Location = New System.Drawing.Point(31, 89)
		LBL_trans_None.Visible = True

		OPT_Trans_vTime.Location = New System.Drawing.Point(108, 26)
		OPT_Trans_vTime.Image = My.Resources.pmpfrm_transTime

		OPT_Trans_vTime.Visible = True
		LBL_trans_vTime.Location = New System.Drawing.Point(97, 89)
		LBL_trans_vTime.Visible = True

		OPT_Trans_Trip.Location = New System.Drawing.Point(299, 26)
		OPT_Trans_Trip.Image = My.Resources.pmpfrm_transTrip
		OPT_Trans_Trip.Visible = True
		LBL_trans_Trip.Location = New System.Drawing.Point(317, 89)
		LBL_trans_Trip.Visible = True
		LBL_wInertDisableInfo.Location = New System.Drawing.Point(215, 103)

		OPT_Trans_Startup.Location = New System.Drawing.Point(204, 26)
		OPT_Trans_Startup.Image = My.Resources.pmpfrm_transStartup
		OPT_Trans_Startup.Visible = True
		LBL_trans_Startup.Location = New System.Drawing.Point(213, 89)
		LBL_trans_Startup.Visible = True

		LBL_trans_woutInertSep.Visible = True
		LBL_trans_woutInertSep.Location = New System.Drawing.Point(18, 15)
		LBL_trans_WithoutInert.Visible = True
		LBL_trans_WithoutInert.Location = New System.Drawing.Point(55, 8)

		LBL_trans_wInertSep.Visible = True
		LBL_trans_wInertSep.Location = New System.Drawing.Point(205, 15)
		LBL_trans_WithInert.Visible = True
		LBL_trans_WithInert.Location = New System.Drawing.Point(250, 8)

		ToolStripSeparator1.Visible = False

		' transient controls
		FRM_TransientData.Left = 413
		' The transient data frame lines up with the sizing frame's top and takes the inertial
		' frame's width.
		FRM_TransientData.Top = FRM_PumpSizing.Top
		FRM_TransientData.Width = FRM_Trans_InertialChar.Width

		GRD_TransientData_FirstTransient.Left = 18
		GRD_TransientData_SecondTransient.Left = 18
		TAB_TransientData.Left = 25


		' Repeat checkboxes and edit buttons share the grids' left edge of 18; the graph buttons
		' sit 5 px right of the edit buttons.
		CHK_RepeatTransient_FirstTransient.Left = GRD_TransientData_FirstTransient.Left
		CHK_RepeatTransient_SecondTransient.Left = GRD_TransientData_SecondTransient.Left

		BTN_EditTransGrid_FirstTransient.Left = GRD_TransientData_FirstTransient.Left
		BTN_EditTransGrid_SecondTransient.Left = GRD_TransientData_SecondTransient.Left

		BTN_ShowGraph_FirstTransient.Left = BTN_EditTransGrid_FirstTransient.Right + 5
		BTN_ShowGraph_SecondTransient.Left = BTN_EditTransGrid_SecondTransient.Right + 5

		BTN_Help_TransData.Left = 343
		BTN_Help_TransData.Top += 2


		LBL_TorqueUnits.Left = 25
		CMB_TorqueUnits.Left = LBL_TorqueUnits.Right - 25
		OPT_AbsoluteTransient_Absolute.Left = 25
		OPT_AbsoluteTransient_Relative.Left = 25

		' The inertial frame moves into tab folder 4 and copies the transient data frame's
		' coordinates. That frame was hidden earlier, so the two take the same spot.
		_FRM_TabFolder_4.Controls.Add(FRM_Trans_InertialChar)
		FRM_TransientData.Controls.Add(FRM_Trans_StartupGridOptions)
		FRM_Trans_InertialChar.Location = FRM_TransientData.Location

		Load_Inertia_Units(CMB_InertRotUnits)

		OPT_RatedConditions_BEP.Visible = False

		' Image assignments for Transient Tab icons.
		TAB_Event_FirstEvent.Image = My.Resources.aft16_Flag_Blue
		TAB_Event_SecondEvent.Image = My.Resources.aft16_Flag_Green
		TAB_Event_InertialData.Image = My.Resources.aft16_Flag_Yellow

		TAB_TransientData_FirstTransient.Image = My.Resources.aft16_Flag_Blue
		TAB_TransientData_SecondTransient.Image = My.Resources.aft16_Flag_Green


		' License level decides the thermal tab; values not listed leave its visibility as it was.
		Select Case SystemData.VariableProperties
			Case enumAFTLimitations.AFT_Lite, enumAFTLimitations.AFT_LimLicenseReached
				TAB_Thermal.TabVisible = False

			Case enumAFTLimitations.AFT_Full, enumAFTLimitations.AFT_NoLimit
				TAB_Thermal.TabVisible = True
		End Select

		Load_DeratingMethod_Text(CMB_DeratingMethod)
		' The selection goes through AFTListGetIndex(0) rather than using 0 as the list position.
		CMB_DeratingMethod.SelectedIndex = CMB_DeratingMethod.AFTListGetIndex(0)
		BTN_Help_4CMEfficiencyDerating.Visible = False


		If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
			TAB_DeRating.TabVisible = True
			TAB_DeRating.Text = "Slurry De-Rating"
			FRM_DeratingData.Visible = True
			FRM_EffDerating.Visible = True
		Else
			TAB_DeRating.TabVisible = False
		End If

		If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
			With CMB_FlowTypeSlurry
				.Visible = True
				' Widens the flow/pressure frame so that it ends 11 px past the right edge of the
				' slurry flow-type combo.
				FRM_AssignedFlowPressure.Width = .Left + .Width + 11
				.BindStart()
				For iQ As Integer = 0 To 2
					.AFTListAdd(SlurryFlowText(iQ), -1)
				Next iQ
				.BindEnd()
				.SelectedIndex = 0
			End With

			With CMB_ControlFlowTypeSlurry
				.BindStart()
				For iQ As Integer = 0 To 2
					.AFTListAdd(SlurryFlowText(iQ), -1)
				Next iQ
				.BindEnd()
				.SelectedIndex = 0
			End With
		End If


		TAB_Sizing.TabVisible = False
		' Sets a single tab stop of 65 in the cost list so its tab-separated columns line up.
		Dim tabStopsResult As Integer = SetTabStopsInAFTListBox(LST_CostsInfo, New Integer() {65})
		TAB_Specs.SelectedIndex = 0

		FRM_Viscosity.Height = 195

		' At ComplexityLevel 100 and above the layout is simplified further. The pressure row
		' moves another 5 px, 10 px in total, and the icon frame sits 7 px below the
		' initial-pressure frame, taking the hidden design frame's place.
		If ComplexityLevel >= 100 Then
			TAB_DesignAlerts.TabVisible = False
			TAB_Sizing.TabVisible = False
			FRM_SpecialCondition.Height = 85
			FRM_Display.Height = FRM_SpecialCondition.Height
			LBL_InitialTemperature.Visible = False
			TXT_InitialTemperature.Visible = False
			CMB_InitialTemperatureUnits.Visible = False
			TXT_InitialPressure.Top += 5
			CMB_InitialPressureUnits.Top += 5
			FRM_InitialPressure.Height = FRM_Display.Height
			FRM_Design.Visible = False
			FRM_Icon.Top = FRM_InitialPressure.Top + FRM_InitialPressure.Height + 7
		End If


		' From here on, handlers that test LoadFlag treat changes as user edits.
		LoadFlag = False
	End Sub

	''' <summary>
	''' Fills the cylinder arrangement list with four entries whose values 0 to 3 follow list order,
	''' inside BindStart/BindEnd.
	''' </summary>
	Private Sub LoadCylinderArrangements()
		'========================= LoadCylinderArrangements
		With CMB_RecipCylinderArrangement
			.BindStart()
			.AFTListAdd("Single Cylinder", "Single Cylinder", 0)
			.AFTListAdd("Opposed", "Opposed", 1)
			.AFTListAdd("Inline", "Inline", 2)
			.AFTListAdd("V", "V", 3)

			.BindEnd()
		End With
	End Sub

	''' <summary>
	''' Sets the transient tab's icon. A transient counts only when the apply option is not None,
	''' the No Transient event is not selected, and for a vs. Time event the first transient grid
	''' gives YDataVaries(1) = True; Startup and Trip events always count.
	''' </summary>
	Private Sub CheckTransientOnTab()
		'----------------------------------CheckTransientOnTab---------------
		Dim TransientExists As Boolean

		With TAB_Transient

			TransientExists = False

			If GetOption(FRM_ApplyTransient) = enumOptions.None Then
				TransientExists = False
			ElseIf OPT_Trans_None.Checked Then
				TransientExists = False
			Else

				TransientExists = False

				' A temporary data set with one Y group, X in the preferred time units and Y in
				' "None" receives the first grid so its Y values can be tested.
				Dim trans As New RawDataSet
				With trans
					.ResetNumYGroups(1)

					.XUnits = ParameterData.PreferredUnits(parameterTime)

					.YUnits(1) = "None"
				End With

				If OPT_Trans_vTime.Checked Then
					trans.TransferDataFromGrid(GRD_TransientData_FirstTransient)

					TransientExists = trans.YDataVaries(1)
				Else
					TransientExists = True
				End If

				trans = Nothing
			End If


			' The tab text is trimmed of surrounding spaces each time this runs.
			.Text = TAB_Transient.Text.Trim

			If TransientExists Then
				.ImageIndex = MyImageType
			Else
				' Index -1 removes the icon from the tab.
				.ImageIndex = -1
			End If
		End With
	End Sub


	' Transient Event procedures
	'--------------------------------------------------

	Private Sub BTN_SetJctCost_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

	End Sub

	''' <summary>
	''' When the trimmed-impeller box is checked outside loading, previous choices are cleared and
	''' ratio-as-percent is selected. The actual-diameter option is enabled only if the impeller
	''' combo is visible and the pump reports ImpellerTrimOkToUse.
	''' </summary>
	Private Sub FRM_ImpellerRatio_CheckedChanged()
		If FRM_ImpellerRatio.AFTCheckBox.CheckState = System.Windows.Forms.CheckState.Checked Then


			If Not LoadFlag Then ClearOptions(FRM_ImpellerRatio)

			If Not LoadFlag Then OPT_ImpellerRatio_RatioAsPercent.Checked = True


			If Not CMB_PumpConfig_Impeller.Visible Then
				OPT_ImpellerRatio_ActualImpeller.Enabled = False

			ElseIf Not FormJctObj.JPump.ImpellerTrimOkToUse Then
				' show ratio option only, when ratio is defined
				OPT_ImpellerRatio_ActualImpeller.Enabled = False
			Else
				OPT_ImpellerRatio_ActualImpeller.Enabled = True
				' The units label is filled from the current configuration's impeller diameter
				' units only when its present text is not a known unit.
				If Not UnitsExist(LBL_ImpellerTrimUnits.Text) Then
					LBL_ImpellerTrimUnits.Text = GetCustomDisplayUnit(parameterDiameterImpeller, FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).ImpellerDiaUnits)
				End If
			End If
		End If

		' The frame is 74 px tall when checked and 24 px when collapsed; the submerged and
		' check-valve frames are restacked directly beneath it so no gap or overlap remains.
		If FRM_ImpellerRatio.AFTCheckBox.Checked Then
			FRM_ImpellerRatio.Height = 74
		Else
			FRM_ImpellerRatio.Height = 24
		End If
		FRM_SubmergedPump.Top = FRM_ImpellerRatio.Bottom
		FRM_CloseVelocity.Top = FRM_SubmergedPump.Bottom
		ToggleHighlightTwice()
	End Sub
	Private Sub CMB_FourQuadDataSource_DrawItem_DEAD(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
	End Sub
	Private Sub ResizeAndLayoutPumpModelFrames_Fathom()
	End Sub
	Private Sub CMB_FourQuadDataSource_SelectedIndexChanged_DEAD(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
	End Sub
	Private Sub CMB_TorqueUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		' The transient grid headers are rebuilt only for changes made outside ArrangeForm.
		If Not LoadFlag Then LoadTransientGridHeaders()
	End Sub




	Private Sub CMB_TransientModel_SelectedIndexChanged_DEAD(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
	End Sub
End Class
