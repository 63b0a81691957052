' Lays out the pump model tab of the pump junction form and reacts to the options that change it.
' ArrangePumpModelTab chooses the visible frames from the category option (PD, centrifugal, fan),
' the type option (curve, compressor map, sizing) and the interstage bleed checkbox. It stacks the
' chosen frames top to bottom, placing each frame's Top at the previous frame's Top plus its
' Height plus a small gap. The bleed and junction handlers call that layout first and then adjust
' the controls that depend on it. The hydraulic model handlers switch between the four-quadrant
' and manufacturer's-curve models through the shared FourQuadAutomaticSelection flag and
' FormJctObj.JPump. They also decide whether inertial transient models are offered, based on the
' close velocity setting.
Option Strict Off
Option Explicit On

Imports AFT.FP10
Imports DevExpress.Utils.Extensions

Partial Friend Class Pump_Form
	Inherits System.Windows.Forms.Form
	Implements Junction_Mod.iCommonJunctionForm, Junction_Mod.iSpecWinCurveData, Junction_Mod.iCommonJunctionTransientform

	''' <summary>
	''' Does work only when this button becomes checked; unchecking just restores the default
	''' control colour.
	''' </summary>
	Private Sub OPT_DownstreamJct_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		
		If OPT_DownstreamJct.Checked = False Then
			OPT_DownstreamJct.BackColor = System.Drawing.SystemColors.Control
		Else
			OPT_DownstreamJct.BackColor = System.Drawing.Color.LightYellow
			
			' Swaps the image pair so the downstream (front) half is highlighted in blue and the
			' upstream half is transparent, marking the chosen side.
			OPT_UpstreamJct.Image = My.Resources.Interstage_Bleed_60x60_back_Transparent
			OPT_UpstreamJct.ImageAlign = ContentAlignment.MiddleCenter
			
			OPT_DownstreamJct.Image = My.Resources.Interstage_Bleed_60x60_Front_Blue
			OPT_DownstreamJct.ImageAlign = ContentAlignment.MiddleCenter
			
			' In this state only the upstream junction selector and its jump button are shown; the
			' downstream pair is hidden.
			CMB_SelectUpstreamJct.Visible = True
			BTN_JumpToSuction.Visible = True
			CMB_SelectDownstreamJct.Visible = False
			BTN_JumpToDischarge.Visible = False
			
			LBL_NominalEfficiency.Enabled = True
			TXT_NominalEfficiency.Enabled = True
			CMB_NominalEfficiencyUnits.Enabled = True
			LBL_NominalEfficiencyOption.Enabled = True
			LBL_NominalNPSH.Enabled = True
			TXT_NominalNPSH.Enabled = True
			CMB_NominalNPSHUnits.Enabled = True
			LBL_NominalNPSHOption.Enabled = True
			
			CHK_PreventBackRotation.Enabled = True
			FRM_CloseVelocity.Enabled = True
			
			' Refills the upstream junction list so the selector shown just above has current
			' entries.
			Call LoadMultistagePumpList(CMB_SelectUpstreamJct, -1)

			' This label changes only under the Sizing type. It reads OPT_UpstreamJct's state as
			' it is at this moment, so it says Suction only if that button is still checked.
			If OPT_Type_Sizing.Checked = True Then
				If OPT_UpstreamJct.Checked = True Then
					LBL_AssignedFlowPressure.Text = "Suction Flow Rate:"
				Else
					LBL_AssignedFlowPressure.Text = "Discharge Flow Rate:"
				End If
			End If
			
			LBL_InterstagePumpCurve.Text = "This pump curve is the overall pump curve (without bleed/takeoff flow)."
			' The close velocity frame is reset before the checkbox frames are arranged, so the
			' arrangement runs after every Enabled change above.
			Call ResetCloseVelocityFrame()
			Call ArrangePumpModelCheckboxFrames()

		End If
	End Sub

	''' <summary>
	''' Converts the selected list value to a junction index and stores it in the shared
	''' JumpToJctIndex. BTN_Jump_Click is then called to do the jump, so the field must be set
	''' first.
	''' </summary>
	Private Sub BTN_JumpToDownstream_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_JumpToDischarge.Click
		
		JumpToJctIndex = JctIndexFromTag(CMB_SelectDownstreamJct.AFTListSelectedValue())
		
		Call BTN_Jump_Click(BTN_Jump, New System.EventArgs())
	End Sub

	''' <summary>
	''' Same as the discharge jump but reads the upstream selector.
	''' </summary>
	Private Sub BTN_JumpToUpstream_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		
		JumpToJctIndex = JctIndexFromTag(CMB_SelectUpstreamJct.AFTListSelectedValue())
		
		Call BTN_Jump_Click(BTN_Jump, New System.EventArgs())
	End Sub

	''' <summary>
	''' The three category blocks are separate If statements, each testing its own option. Frames
	''' are stacked with xSpacing as the gap. Example: with FRM_Type at Top 10 and Height 60, the
	''' impeller frame goes to 73; with Height 74, the submerged frame goes to 150. With
	''' ChangeValues False, the speed options keep their current values.
	''' </summary>
	Private Sub ArrangePumpModelTab(Optional ByVal ChangeValues As Boolean = True)
		
		Const xSpacing As Integer = 3
		' Set True only on the centrifugal sizing path. There it keeps the bleed frame's earlier
		' height and position instead of collapsing it.
		Dim SkipImpellerDiameter As Boolean = False
		
		' Positive displacement uses the sizing frame with the acceleration head frame. The curve,
		' type, impeller and bleed frames are hidden, and close velocity is unchecked and hidden.
		If OPT_Category_PD.Checked = True Then
			
			FRM_PumpCurve.Visible = False
			FRM_Type.Visible = False
			FRM_ImpellerRatio.Visible = False
			FRM_InterstageBleedFlow.Visible = False
			OPT_Type_HeadRiseFixed.Visible = False
			OPT_Type_PressureRiseFixed.Visible = False
			OPT_Type_FixedCompressionRatio.Visible = False
			
			FRM_PDAccHead.Visible = True
			FRM_PumpSizing.Visible = True
			FRM_PumpSizing.BringToFront()
			FRM_CloseVelocity.AFTChecked = False
			FRM_CloseVelocity.Visible = False
			
			CHK_PreventBackRotation.Visible = False
			
			'SUBMERGED PUMP FRAME SETUP
			FRM_SubmergedPump.Enabled = True
			' The temperature row adds 25 px: 125 px with heat transfer, 100 px without.
			If IsHeatTransferModeled() Then
				LBL_SubmergedTemperature.Visible = True
				TXT_SubmergedTemperature.Visible = True
				CMB_SubmergedTemperatureUnits.Visible = True
				FRM_SubmergedPump.Height = 125
			Else
				LBL_SubmergedTemperature.Visible = False
				TXT_SubmergedTemperature.Visible = False
				CMB_SubmergedTemperatureUnits.Visible = False
				FRM_SubmergedPump.Height = 100
			End If
			
			LBL_SubmergedNotAvailable.Visible = False
			OPT_SubmergedPressureType_Head.Visible = True
			OPT_SubmergedPressureType_Pressure.Visible = True
			OPT_SubmergedPressureType_Surface.Visible = True
			' FRM_Type is hidden in this category, so the submerged frame takes its slot.
			FRM_SubmergedPump.Top = FRM_Type.Top
			FRM_SubmergedPump.Refresh()
			
			FRM_FixedCondition.Height = 63
			FRM_AssignedFlowPressure.Height = 99
			
			' Example: FRM_FixedCondition at Top 20 gives the assigned frame Top 20+63+10=93 and
			' the acceleration head frame Top 93+99+10=202. The sizing frame height then reaches
			' 10 px below the acceleration head frame's bottom.
			FRM_AssignedFlowPressure.Top = FRM_FixedCondition.Top + FRM_FixedCondition.Height + 10
			FRM_PDAccHead.Top = FRM_AssignedFlowPressure.Top + FRM_AssignedFlowPressure.Height + 10
			FRM_PumpSizing.Height = FRM_PDAccHead.Top + FRM_PDAccHead.Height + 10

			Call ArrangePumpModelCheckboxFrames()
			
		End If
		
		If OPT_Category_Centrifugal.Checked = True Then
			FRM_PumpCurve.Visible = True
			FRM_PumpSizing.Visible = False
			FRM_PumpCurve.BringToFront()
			FRM_SubmergedPump.Visible = True
			FRM_CloseVelocity.Visible = True
			FRM_PDAccHead.Visible = False

			' Uses a 3 px gap here. FRM_FixedCondition.Height is read as it stands on entry; the
			' 99 set later on the sizing path is picked up by the next call.
			FRM_AssignedFlowPressure.Top = FRM_FixedCondition.Top + FRM_FixedCondition.Height + 3
			FRM_PumpSizing.Height = FRM_AssignedFlowPressure.Top + FRM_AssignedFlowPressure.Height + 10
			
			' Curve and compressor map share this path. The impeller frame shows only when
			' ComplexityLevel is below 100.
			If OPT_Type_PumpCurve.Checked = True Or OPT_Type_CompressorMap.Checked = True Then
				
				FRM_PumpCurve.Visible = True
				FRM_PumpSizing.Visible = False
				
				'IMPELLER DIAMETER FRAME SETUP
				If GlobalDeclarations.ComplexityLevel < 100 Then
					FRM_ImpellerRatio.Visible = True
				Else
					FRM_ImpellerRatio.Visible = False
				End If
				FRM_InterstageBleedFlow.Visible = False
				
				SkipImpellerDiameter = False
				
				' With bleed checked, the impeller and submerged frames collapse to 45 px "not
				' available" banners and are unchecked. The bleed frame grows to 164 px and shows
				' its help button.
				If FRM_InterstageBleedFlow.AFTChecked = True Then
					FRM_ImpellerRatio.AFTChecked = False
					FRM_ImpellerRatio.Enabled = False
					FRM_ImpellerRatio.Height = 45
					LBL_ImpellerNotAvailable.Text = "Not available with the interstage bleed option"
					LBL_ImpellerNotAvailable.Visible = True
					OPT_ImpellerRatio_RatioAsPercent.Visible = False
					TXT_ImpellerRatio.Visible = False
					FRM_ImpellerRatio.Top = FRM_Type.Top + FRM_Type.Height + xSpacing
					FRM_ImpellerRatio.Refresh()
					
					' SUBMERGED PUMP FRAME SETUP
					FRM_SubmergedPump.AFTChecked = False
					FRM_SubmergedPump.Enabled = False
					FRM_SubmergedPump.Height = 45
					LBL_SubmergedNotAvailable.Visible = True
					OPT_SubmergedPressureType_Head.Visible = False
					OPT_SubmergedPressureType_Pressure.Visible = False
					OPT_SubmergedPressureType_Surface.Visible = False
					' Example: impeller Top 73 plus 45 plus 3 puts the submerged banner at 121,
					' and the close velocity frame follows 3 px below it.
					FRM_SubmergedPump.Top = FRM_ImpellerRatio.Top + FRM_ImpellerRatio.Height + xSpacing
					FRM_SubmergedPump.Refresh()
					
					' CLOSE VELOCITY FRAME SETUP
					Call ResetCloseVelocityFrame()
					FRM_CloseVelocity.Left = FRM_SubmergedPump.Left
					FRM_CloseVelocity.Top = FRM_SubmergedPump.Top + FRM_SubmergedPump.Height + xSpacing
					FRM_CloseVelocity.Refresh()
					
					' INTERSTAGE BLEED FRAME SETUP
					FRM_InterstageBleedFlow.Height = 164
					FRM_InterstageBleedFlow.Top = FRM_CloseVelocity.Top + FRM_CloseVelocity.Height + xSpacing
					Me.BTN_Help_TakeoffFlow.Visible = True
					FRM_InterstageBleedFlow.Refresh()
					
					' The handler is called directly because setting Checked to a value it already
					' holds raises no CheckedChanged event, and its side effects must still run.
					If ChangeValues = True Then
						OPT_Speed_Fixed.Checked = True
						OPT_Speed_Fixed_CheckedChanged(OPT_Speed_Fixed, New System.EventArgs())
						OPT_Speed_Variable.Enabled = False
						CommonControls.EnableControlsInContainer(Me, FRM_Control, False, False, True)
					End If
					
					FRM_PipingGroup.Visible = False
					
				Else
					
					' Without bleed, the impeller frame returns to 74 px with its ratio inputs
					' shown. The submerged frame gets 100 or 125 px, and the bleed frame shrinks
					' to a 27 px header.
					FRM_ImpellerRatio.Enabled = True
					FRM_ImpellerRatio.Height = 74
					LBL_ImpellerNotAvailable.Visible = False
					OPT_ImpellerRatio_RatioAsPercent.Visible = True
					TXT_ImpellerRatio.Visible = True
					FRM_ImpellerRatio.Top = FRM_Type.Top + FRM_Type.Height + xSpacing
					FRM_ImpellerRatio.Refresh()
					
					' SUBMERGED PUMP FRAME SETUP
					FRM_SubmergedPump.Enabled = True
					If IsHeatTransferModeled() Then
						LBL_SubmergedTemperature.Visible = True
						TXT_SubmergedTemperature.Visible = True
						CMB_SubmergedTemperatureUnits.Visible = True
						FRM_SubmergedPump.Height = 125
					Else
						LBL_SubmergedTemperature.Visible = False
						TXT_SubmergedTemperature.Visible = False
						CMB_SubmergedTemperatureUnits.Visible = False
						FRM_SubmergedPump.Height = 100
					End If
					LBL_SubmergedNotAvailable.Visible = False
					OPT_SubmergedPressureType_Head.Visible = True
					OPT_SubmergedPressureType_Pressure.Visible = True
					OPT_SubmergedPressureType_Surface.Visible = True
					FRM_SubmergedPump.Top = FRM_ImpellerRatio.Top + FRM_ImpellerRatio.Height + xSpacing
					FRM_SubmergedPump.Refresh()
					
					' CLOSE VELOCITY FRAME SETUP
					Call ResetCloseVelocityFrame()
					FRM_CloseVelocity.Left = FRM_SubmergedPump.Left
					FRM_CloseVelocity.Top = FRM_SubmergedPump.Top + FRM_SubmergedPump.Height + xSpacing
					FRM_CloseVelocity.Refresh()
					
					' SkipImpellerDiameter was set False above, so this block runs each time on
					' this path.
					If Not (SkipImpellerDiameter) Then
						' INTERSTAGE BLEED FRAME SETUP
						FRM_InterstageBleedFlow.Height = 27
						FRM_InterstageBleedFlow.Top = FRM_CloseVelocity.Top + FRM_CloseVelocity.Height + xSpacing
						Me.BTN_Help_TakeoffFlow.Visible = False
						FRM_InterstageBleedFlow.Refresh()
					End If
					
					' Variable speed is re-enabled here, undoing the lock applied on the bleed
					' path.
					If ChangeValues = True Then
						OPT_Speed_Fixed.Checked = True
						OPT_Speed_Fixed_CheckedChanged(OPT_Speed_Fixed, New System.EventArgs())
						OPT_Speed_Variable.Enabled = True
					End If
					
					' The piping group is placed 5 px under the bleed frame and is shown only when
					' EnableMisaVoFeatures is set.
					If EnableMisaVoFeatures Then
						FRM_PipingGroup.Visible = True
						FRM_PipingGroup.Location = New Drawing.Point(FRM_CloseVelocity.Left, FRM_InterstageBleedFlow.Bottom + 5)
					End If
				End If
				
			Else
				
				' Sizing under centrifugal turns the impeller frame into a 45 px banner naming the
				' Sizing option.
				FRM_PumpCurve.Visible = False
				FRM_PumpSizing.Visible = True
				FRM_PDAccHead.Visible = False
				
				' IMPELLER DIAMETER FRAME SETUP
				FRM_ImpellerRatio.AFTChecked = False
				FRM_ImpellerRatio.Enabled = False
				FRM_ImpellerRatio.Height = 45
				LBL_ImpellerNotAvailable.Text = "Not available with the Sizing option"
				LBL_ImpellerNotAvailable.Visible = True
				OPT_ImpellerRatio_RatioAsPercent.Visible = False
				TXT_ImpellerRatio.Visible = False
				FRM_ImpellerRatio.Top = FRM_Type.Top + FRM_Type.Height + xSpacing
				FRM_ImpellerRatio.Refresh()
				
				FRM_InterstageBleedFlow.Visible = False
				
				SkipImpellerDiameter = True
				
				' Bleed with sizing turns the submerged frame into a banner and expands the bleed
				' frame to 164 px. It also hides the nominal efficiency and NPSH rows.
				If FRM_InterstageBleedFlow.AFTChecked = True Then
					
					' SUBMERGED PUMP FRAME SETUP
					
					FRM_SubmergedPump.AFTChecked = False
					FRM_SubmergedPump.Enabled = False
					FRM_SubmergedPump.Height = 45
					LBL_SubmergedNotAvailable.Visible = True
					OPT_SubmergedPressureType_Head.Visible = False
					OPT_SubmergedPressureType_Pressure.Visible = False
					OPT_SubmergedPressureType_Surface.Visible = False
					FRM_SubmergedPump.Top = FRM_ImpellerRatio.Top + FRM_ImpellerRatio.Height + xSpacing
					FRM_SubmergedPump.Refresh()
					
					' CLOSE VELOCITY FRAME SETUP
					Call ResetCloseVelocityFrame()
					FRM_CloseVelocity.Left = FRM_SubmergedPump.Left
					FRM_CloseVelocity.Top = FRM_SubmergedPump.Top + FRM_SubmergedPump.Height + xSpacing
					FRM_CloseVelocity.Refresh()
					
					' INTERSTAGE BLEED FRAME SETUP
					FRM_InterstageBleedFlow.Height = 164
					FRM_InterstageBleedFlow.Top = FRM_CloseVelocity.Top + FRM_CloseVelocity.Height + xSpacing
					BTN_Help_TakeoffFlow.Visible = True
					FRM_InterstageBleedFlow.Refresh()
					
					
					LBL_NominalEfficiency.Visible = False
					TXT_NominalEfficiency.Visible = False
					CMB_NominalEfficiencyUnits.Visible = False
					LBL_NominalEfficiencyOption.Visible = False
					
					LBL_NominalNPSH.Visible = False
					TXT_NominalNPSH.Visible = False
					CMB_NominalNPSHUnits.Visible = False
					LBL_NominalNPSHOption.Visible = False
					LBL_NominalNPSHOption.Enabled = True
				
				Else
					' Without bleed, the submerged frame uses the same 100/125 px rule as the
					' other paths. It is placed under the 45 px impeller banner.
					FRM_SubmergedPump.Enabled = True

					If IsHeatTransferModeled() Then
						LBL_SubmergedTemperature.Visible = True
						TXT_SubmergedTemperature.Visible = True
						CMB_SubmergedTemperatureUnits.Visible = True
						FRM_SubmergedPump.Height = 125
					Else
						LBL_SubmergedTemperature.Visible = False
						TXT_SubmergedTemperature.Visible = False
						CMB_SubmergedTemperatureUnits.Visible = False
						FRM_SubmergedPump.Height = 100
					End If
					
					LBL_SubmergedNotAvailable.Visible = False
					OPT_SubmergedPressureType_Head.Visible = True
					OPT_SubmergedPressureType_Pressure.Visible = True
					OPT_SubmergedPressureType_Surface.Visible = True
					FRM_SubmergedPump.Top = FRM_ImpellerRatio.Top + FRM_ImpellerRatio.Height + xSpacing
					FRM_SubmergedPump.Refresh()
					
					' CLOSE VELOCITY FRAME SETUP
					Call ResetCloseVelocityFrame()
					FRM_CloseVelocity.Left = FRM_SubmergedPump.Left
					FRM_CloseVelocity.Top = FRM_SubmergedPump.Top + FRM_SubmergedPump.Height + xSpacing
					FRM_CloseVelocity.Refresh()
					
					If Not (SkipImpellerDiameter) Then
						' INTERSTAGE BLEED FRAME SETUP
						FRM_InterstageBleedFlow.Height = 27
						FRM_InterstageBleedFlow.Top = FRM_CloseVelocity.Top + FRM_CloseVelocity.Height + xSpacing
						BTN_Help_TakeoffFlow.Visible = False
						FRM_InterstageBleedFlow.Refresh()
					End If
					
					' The fixed head rise and pressure rise types are offered again, and the fixed
					' condition frame grows to 99 px to hold them.
					OPT_Type_HeadRiseFixed.Visible = True
					OPT_Type_PressureRiseFixed.Visible = True
					
					
					FRM_FixedCondition.Height = 99
					LBL_NominalEfficiency.Enabled = True
					TXT_NominalEfficiency.Enabled = True
					CMB_NominalEfficiencyUnits.Enabled = True
					LBL_NominalEfficiencyOption.Enabled = True
					LBL_NominalNPSH.Enabled = True
					TXT_NominalNPSH.Enabled = True
					CMB_NominalNPSHUnits.Enabled = True
					LBL_NominalNPSHOption.Enabled = True
				
				End If
				
			End If
			
		End If
		
		' Fan hides the submerged frame and the stagnation frame. The compression thermodynamics
		' frame sits 7 px below the stagnation frame's slot.
		If OPT_Category_Fan.Checked = True Then
			FRM_Type.Visible = True
			FRM_PumpCurve.Visible = True
			FRM_PumpSizing.Visible = False
			FRM_PumpCurve.BringToFront()
			FRM_Type.Visible = True
			FRM_SubmergedPump.Visible = False
			
			FRM_FixedCondition.Height = 116
			FRM_PumpSizing.Height = 228

			FRM_Stagnation.Visible = False
			FRM_CompressionThermodynamics.Top = FRM_Stagnation.Top + FRM_Stagnation.Height + 7
			FRM_AssignedFlowPressure.Top = FRM_FixedCondition.Top + FRM_FixedCondition.Height + 3
			FRM_PumpSizing.Height = FRM_AssignedFlowPressure.Top + FRM_AssignedFlowPressure.Height + 10
			
			' Only the curve and sizing types apply to fans; any other checked type is switched to
			' the pump curve type.
			If OPT_Type_PumpCurve.Checked = True Then
				FRM_PumpCurve.Visible = True
				FRM_PumpSizing.Visible = False
			ElseIf OPT_Type_Sizing.Checked = True Then
				FRM_PumpCurve.Visible = False
				FRM_PumpSizing.Visible = True
				FRM_PDAccHead.Visible = False
				OPT_Type_HeadRiseFixed.Visible = True
				OPT_Type_PressureRiseFixed.Visible = True
				OPT_Type_FixedCompressionRatio.Visible = True
			Else
				OPT_Type_PumpCurve.Checked = True
			End If
			
		End If
		
		' Example: with the curve frame at Left 321 and Width 300, the diagram panel goes to (319,
		' 345) with Width 305. The panel uses the curve frame's Left before the line below sets
		' it.
		If OPT_Category_PD.Checked = False Then
			PNL_PumpDiagram.Location = New Drawing.Point(FRM_PumpCurve.Left - 2, 345)
			PNL_PumpDiagram.Width = FRM_PumpCurve.Width + 5
			FRM_PumpDiagram.Width = FRM_PumpCurve.Width
			PNL_PumpDiagram.Visible = True
		Else
			PNL_PumpDiagram.Visible = False
		End If
		
		FRM_PumpCurve.Left = 321
		
		' These handlers run after the layout, so the inner controls follow any AFTChecked or
		' Enabled values forced above.
		Call FRM_ImpellerRatio_CheckedChanged()
		Call FRM_SubmergedPump_CheckedChanged()
		CHK_PreventBackRotation.Visible = Not OPT_Category_PD.Checked
		
		Call ArrangePumpModelCheckboxFrames()
		
		' The submerged frame is 300 px wide for PD and 296 px otherwise.
		If OPT_Category_PD.Checked = True Then
			FRM_SubmergedPump.Width = 300
		Else
			FRM_SubmergedPump.Width = 296
		End If
		
		FRM_CloseVelocity_CheckedChanged()

	End Sub
	
	''' <summary>
	''' Lays out the tab first, with ChangeValues True, so fixed speed is forced, then applies the
	''' bleed-specific settings and a final frame resize.
	''' </summary>
	Private Sub FRM_InterstageBleedFlow_CheckedChanged()
		
		Call ArrangePumpModelTab()
		
		' Bleed forces the upstream side, the same elevation, no viscosity correction and a single
		' pump, and locks those controls.
		If FRM_InterstageBleedFlow.AFTChecked = True Then
			
			OPT_UpstreamJct.Checked = True
			
			CHK_ElevationSame.Checked = True
			CHK_ElevationSame.Enabled = False
			CHK_ViscosityCorrection.Checked = False
			CHK_ViscosityCorrection.Enabled = False
			FRM_Viscosity.Enabled = False
			OPT_MultiplePumps_OnePump.Checked = True
			FRM_NumParallelPumps.Enabled = False
			FRM_Type.Visible = True
			
			OPT_UpstreamJct.FlatAppearance.BorderColor = Drawing.Color.Black
			OPT_DownstreamJct.FlatAppearance.BorderColor = Drawing.Color.Black

			LBL_InterstagePumpCurve.Visible = True
			
		Else
			CHK_ElevationSame.Enabled = True
			CHK_PreventBackRotation.Enabled = True
			CHK_ViscosityCorrection.Enabled = True
			FRM_Viscosity.Enabled = True
			FRM_NumParallelPumps.Enabled = True
			FRM_Type.Visible = True
			
			' Both side buttons are unchecked and both images reset to transparent, so neither
			' side appears chosen.
			OPT_UpstreamJct.Checked = False
			OPT_UpstreamJct.Image = My.Resources.Interstage_Bleed_60x60_back_Transparent
			OPT_DownstreamJct.Checked = False
			OPT_DownstreamJct.Image = My.Resources.Interstage_Bleed_60x60_Front_Transparent

			OPT_UpstreamJct.FlatAppearance.BorderColor = Drawing.Color.LightGray
			OPT_DownstreamJct.FlatAppearance.BorderColor = Drawing.Color.LightGray
			
			LBL_InterstagePumpCurve.Visible = False
			
		End If
		
		Call ResizeAndLayoutPumpModelFrames_Fathom()
		
	End Sub

	'UPGRADE_WARNING: Event CMB_SelectDownstreamJct.SelectedIndexChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub CMB_SelectDownstreamJct_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_SelectDownstreamJct.SelectedIndexChanged
		
		' A negative selected value means no junction is chosen, which disables the jump button; 0
		' or above enables it.
		If CMB_SelectDownstreamJct.AFTListSelectedValue() < 0 Then
			BTN_JumpToDischarge.Enabled = False
		Else
			BTN_JumpToDischarge.Enabled = True
		End If
	End Sub

	'UPGRADE_WARNING: Event CMB_SelectUpstreamJct.SelectedIndexChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub CMB_SelectUpstreamJct_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		
		If CMB_SelectUpstreamJct.AFTListSelectedValue() < 0 Then
			BTN_JumpToSuction.Enabled = False
		Else
			BTN_JumpToSuction.Enabled = True
		End If
	End Sub

	''' <summary>
	''' Item 0 leaves C for the user to type. Any other item fills C from Get_PDAccHead_C_Value and
	''' locks the box.
	''' </summary>
	Private Sub CMB_AccHead_PumpType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim index As Integer
		index = CMB_AccHead_PumpType.AFTListSelectedValue()
		
		If index = 0 Then
			TXT_AccHead_C.Text = ""
			TXT_AccHead_C.Enabled = True
		Else
			TXT_AccHead_C.Enabled = False
			TXT_AccHead_C.Text = Get_PDAccHead_C_Value(index)
		End If
		
		ToggleHighlightTwice()
	End Sub

	''' <summary>
	''' Works like the pump type selector but fills K from Get_PDAccHead_K_Value.
	''' </summary>
	Private Sub CMB_AccHead_FluidType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_AccHead_FluidType.SelectedIndexChanged
		Dim index As Integer
		index = CMB_AccHead_FluidType.AFTListSelectedValue()
		
		If index = 0 Then
			TXT_AccHead_K.Text = ""
			TXT_AccHead_K.Enabled = True
		Else
			TXT_AccHead_K.Enabled = False
			TXT_AccHead_K.Text = Get_PDAccHead_K_Value(index)
		End If
		
		ToggleHighlightTwice()
	End Sub

	''' <summary>
	''' Unchecking the acceleration head frame clears C, K and speed and returns both selectors to
	''' item 0.
	''' </summary>
	Private Sub FRM_PDAccHead_CheckedChanged()
		If FRM_PDAccHead.AFTChecked = False Then
			TXT_AccHead_C.Text = ""
			TXT_AccHead_K.Text = ""
			TXT_AccHead_SpeedRPM.Text = ""
			CMB_AccHead_PumpType.AFTListSetSelectedItem(0, True)
			CMB_AccHead_FluidType.AFTListSetSelectedItem(0, True)
		End If
		
		ToggleHighlightTwice()
	End Sub

	Private Sub BTN_Help_TakeoffFlow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Help_TakeoffFlow.Click
		HelpSource.AFTHelp(HelpSource.HelpEnum.Interstage_Bleed_Pump).OpenHelpFile()
	End Sub

	Private Sub BTN_PDAccHead_Help_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_PDAccHead_Help.Click
		HelpSource.AFTHelp(HelpSource.HelpEnum.Pump_Acceleration_Head).OpenHelpFile()
	End Sub

	''' <summary>
	''' Runs only for centrifugal pumps. In EXE_Mode it locks variable speed and moves a variable
	''' selection to fixed.
	''' </summary>
	Private Sub OPT_HydroModel_4Q_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_HydroModel_4Q.CheckedChanged
		' Sets up form elements for selecting and Activating 4Q model.
		If Not OPT_HydroModel_4Q.Checked OrElse Not OPT_Category_Centrifugal.Checked Then
			Return
		End If

		SetFourQuadrantModelFrameHeight(True)
		FRM_DiagGraph.Visible = True
		EnableOrDisableInertialTransientModels(True)

		If EXE_Mode Then
			OPT_Speed_Variable.Enabled = False
			LBL_FixedSpeedDisableInfo.Visible = True

			If OPT_Speed_Variable.Checked Then
				OPT_Speed_Fixed.Checked = True
			End If
		End If

		If Not OPT_Category_PAT.Checked Then
			' Refresh its location if it's not covered up by the PAT category
			FRM_DiagGraph.Location = New Point(330, 30)
			FRM_DiagGraph.Width = 117
			FRM_DiagGraph.Height = 111
			FRM_DiagGraph.Text = "Quadrants Used:"
			IMG_4Q.BorderStyle = BorderStyle.None
			IMG_4Q.Image = FourQuadGraph
			IMG_4Q.Size = FourQuadGraph.Size
		End If

		' A FourQuadSource above 0 restores the remembered choice. A value of 0 picks by whether
		' 4Q data points already exist, and any other value defaults to Automatic. Checking
		' Automatic runs its handler, which loads a data set.
		If FormJctObj.JPump.FourQuadSource > 0 Then
			' The radio button to select 4Q data was pressed before, and the 
			' Form has a local FourQuadAutomaticSelection variable that records
			' which choice was made.
			If FourQuadAutomaticSelection Then
				OPT_HydroModel_4Q_Automatic.Checked = True
			Else
				OPT_HydroModel_4Q_UserSelected.Checked = True
			End If
		ElseIf FormJctObj.JPump.FourQuadSource = 0 Then
			' We're hitting this case on clipboard pasted values
			' Just check for whether data already exists for the junction, 
			' to pick Automatic or User Selected 4Q data points
			If FormJctObj.JPump.FourQuadData.NumDataPoints > 0 Then
				OPT_HydroModel_4Q_UserSelected.Checked = True
			Else
				OPT_HydroModel_4Q_Automatic.Checked = True
			End If
		Else
			' Start default with Auto selection of 4Q Data
			OPT_HydroModel_4Q_Automatic.Checked = True
		End If

		' A transform type of 1 shows the operating point trackbar.
		If FormJctObj.JPump.FourQuadEntry_TransformType = 1 Then RevealAndPlace4QOPTrackbar()

		CHK_PreventBackRotation.Enabled = True
		' The back rotation box is cleared only outside loading, so a loaded value is kept.
		If Not LoadFlag Then CHK_PreventBackRotation.Checked = False
		BTN_HydroModel_4Q.Enabled = OPT_HydroModel_4Q_UserSelected.Checked
		ToggleHighlightTwice()
		Call UpdatePumpCurveGraph(0)
	End Sub

	''' <summary>
	''' Picks the 4Q data set whose specific speed is closest to the pump's estimate. Element 0 of
	''' the estimate list is used for matching; elements 1 and 2 are shown in the message for
	''' English or metric units.
	''' </summary>
	Private Sub OPT_HydroModel_4Q_Automatic_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_HydroModel_4Q_Automatic.CheckedChanged
		If Not OPT_HydroModel_4Q_Automatic.Checked Then
			Return
		End If

		FourQuadAutomaticSelection = True
		BTN_HydroModel_4Q.Enabled = False

		' Load the estimated specific speed to search for the first stage data of the closest 4Q data set
		Dim ValuesList As List(Of Single) = GetCalculatedEstimatedSpecificSpeed(1, 1.0F)
		Dim bestSSfit As Integer = FormJctObj.JPump.GetSuggested4QDataSetIndex(ValuesList(0), False)

		' An index above 0 means a data set was found. The entry is reset to transform type 0 and
		' rated conditions 2 before the set is loaded and both quadrant curves are redrawn.
		If bestSSfit > 0 Then
			' Change To default non-transform data
			FormJctObj.JPump.FourQuadEntry_TransformType = 0
			FormJctObj.JPump.FourQuadRatedConditions = 2

			TRK_4QOP.Visible = False
			CMB_FourQuadDataSource.SelectedIndex = CMB_FourQuadDataSource.AFTListGetIndex(bestSSfit)
			LoadFourQuadDataSetToFormJctObj(CMB_FourQuadDataSource.AFTListGetValue(CMB_FourQuadDataSource.Text))
			DrawPumpCurveWith4Q(1) ' re-draw the best efficiency points for each quadrant selected automatically
			DrawPumpCurveWith4Q(2) ' re-draw the best efficiency points for each quadrant selected automatically

			LBL_4QDataSet.Visible = True
			LBL_4QDataSet.Text = CMB_FourQuadDataSource.AFTListSelectedNameText()

			' Chr(13) and Chr(10) split the message over two lines. The English value is shown
			' with 0 decimals and the metric value with 1.
			Dim message As String = "'" + LBL_4QDataSet.Text + "'" + " was chosen based on an " + Chr(13) + Chr(10) + "Estimated Specific Speed of "
			message += If(IsEnglishDefaultUnits(), FormatNumber(ValuesList(1), 0) + " gpm units", FormatNumber(ValuesList(2), 1) & " m3/s units")
			ShowPopupMessage(message, OPT_HydroModel_4Q_Automatic, CType(5, DevExpress.Utils.Win.PopupToolWindowAnchor))
		Else
			' There's no 4Q data set to choose because there are no sets of quadrant data in the Data Set, Force the selector back to the "Select a 4Q Data Set" option.
			OPT_HydroModel_4Q_UserSelected.Checked = True
		End If
	End Sub

	''' <summary>
	''' Enables manual data set choice and records it in FourQuadAutomaticSelection for later
	''' visits.
	''' </summary>
	Private Sub OPT_HydroModel_4Q_UserSelected_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_HydroModel_4Q_UserSelected.CheckedChanged
		If Not OPT_HydroModel_4Q_UserSelected.Checked Then
			Return
		End If
		FourQuadAutomaticSelection = False
		BTN_HydroModel_4Q.Enabled = True
	End Sub

	''' <summary>
	''' Switches to the manufacturer's curve model. Back rotation prevention is forced on and
	''' locked.
	''' </summary>
	Private Sub OPT_HydroModel_MC_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_HydroModel_MC.CheckedChanged
		' Sets up form elements for selecting and activating Manufacturer's Curve pump model.
		If Not OPT_HydroModel_MC.Checked Then
			Return
		End If

		SetFourQuadrantModelFrameHeight(False)
		BTN_HydroModel_4Q.Enabled = False

		FRM_DiagGraph.Location = New Point(314, 53)
		FRM_DiagGraph.Width = 164
		FRM_DiagGraph.Height = 88

		If EXE_Mode = True Then
			OPT_Speed_Variable.Enabled = True
			LBL_FixedSpeedDisableInfo.Visible = False
		End If

		' Example: close velocity checked with "-1" gives True; "0" or non-numeric text gives
		' False; unchecked gives True.
		Dim ConfigAllowsBackpressure As Boolean = False
		If FRM_CloseVelocity.AFTChecked = True Then
			If IsNumeric(TXT_CloseVelocity.Text) = True Then
				If CDbl(TXT_CloseVelocity.Text) >= 0 Then
					ConfigAllowsBackpressure = False
				Else
					ConfigAllowsBackpressure = True
				End If
			Else
				ConfigAllowsBackpressure = False
			End If
		Else
			ConfigAllowsBackpressure = True
		End If
		' Trip and Startup on the Standard Pump Curve need reverse flow prevented (Combined Check
		' Valve, Close Velocity >= 0), as LBL_wInertDisableInfo tells.
		If OPT_Category_Centrifugal.Checked Then EnableOrDisableInertialTransientModels(Not ConfigAllowsBackpressure)

		If Not OPT_Category_PAT.Checked Then
			IMG_4Q.BorderStyle = BorderStyle.FixedSingle
			If ConfigAllowsBackpressure Then
				FRM_DiagGraph.Text = "Hydraulic Characteristics:"
				IMG_4Q.Image = manuCurveGraph
				IMG_4Q.Size = manuCurveGraph.Size
			Else
				' When backflow is not allowed, the diagram frame is hidden rather than showing
				' the manufacturer's curve image.
				FRM_DiagGraph.Visible = False
			End If
		End If

		If OPT_Trans_vTime.Checked Then
			If Not OPT_Category_PAT.Checked Then

				OPT_StartTransient_DualCyclic.Enabled = True
				OPT_StartTransient_DualSequential.Enabled = True
			End If
		End If

		If OPT_Trans_None.Checked Then
			FRM_TransientData.Visible = False
		End If

		TRK_4QOP.Visible = False
		PNL_4QOP.Visible = False
		CHK_PreventBackRotation.Checked = True
		CHK_PreventBackRotation.Enabled = False

		ToggleHighlightTwice()

		Call UpdatePumpCurveGraph(0)
	End Sub

	''' <summary>
	''' Zero counts as non-negative and returns False. For example, "-0.5" returns True, while empty
	''' or non-numeric text returns False.
	''' </summary>
	Private Function ConfigurationAllowsBackflow() As Boolean
		' --> Returns true if the close velocity setting allows backflow: when it is not used, or when its value is negative.
		If FRM_CloseVelocity.AFTChecked = True Then
			If IsNumeric(TXT_CloseVelocity.Text) = True Then
				If CDbl(TXT_CloseVelocity.Text) >= 0 Then
					Return False
				Else
					Return True
				End If
			Else
				Return False
			End If
		Else
			Return True
		End If
	End Function

End Class
