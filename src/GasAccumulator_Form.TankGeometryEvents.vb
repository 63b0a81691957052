' Drives the gas accumulator form's tank geometry, connector pipe, flow restrictor, gas volume
' limit and temperature and pressure option controls. It shows, hides, enables and resizes these
' controls as check frames, option buttons and the tank type list change. Several handlers then
' call UpdateTankImage, which rebuilds the tank diagram from resource bitmaps plus drawn overlays,
' and call ToggleHighlightTwice when HighlightOn is set. Mouse enter and leave handlers set the
' shared flags HighlightVolume, HighlightLength and HighlightDiameter, which UpdateTankImage reads
' to choose an arrow overlay. The OPT_Volume, OPT_HeightOrLength and OPT_Diameter buttons choose
' which tank dimension is read-only, and edits to the others go to UpdateCalculatedTankDimension.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraEditors
Imports System.Drawing.Printing
Imports DevExpress.XtraCharts
Imports RENVEVIA.ImpulseNET6.MathModel
Partial Friend Class GasAccumulator_Form
	Inherits System.Windows.Forms.Form
	Implements Junction_Mod.iCommonJunctionForm
	
	
	
	
	Private Sub CMB_TankType_SelectedIndexChanged() Handles CMB_TankType.SelectedIndexChanged
		' In EXE_Mode, a failing statement below is skipped and execution moves to the next one,
		' so one control error does not stop the remaining layout changes or the image update.
		If EXE_Mode Then On Error Resume Next
		
		'Change visibility based on tank type
		Select Case CMB_TankType.AFTListSelectedValue
			' Simple tank: every fixed-shape dimension input is shown, the variable geometry grid
			' is disabled, the second dimension is labelled Height, and the frame is sized to 230
			' to fit all rows.
			Case 1 'Simple tank
				'tank image
				BTN_VariableTankDetails.Visible = False
				IMG_TankHorizontal.Visible = False
				IMG_VariableTankAreaDiagram.Visible = True
				IMG_TankSimple.Visible = True
				
				'Display tank geometry options
				LBL_TankVolume.Visible = True
				TXT_TankVolume.Visible = True
				CMB_TankVolumeUnits.Visible = True
				LBL_TankHeightOrLength.Visible = True
				TXT_TankHeightOrLength.Visible = True
				CMB_TankHeightOrLengthUnits.Visible = True
				LBL_TankDiameter.Visible = True
				TXT_TankDiameter.Visible = True
				CMB_TankDiameterUnits.Visible = True
				LBL_CalculateGeometry.Visible = True
				OPT_Volume.Visible = True
				OPT_HeightOrLength.Visible = True
				OPT_Diameter.Visible = True
				LBL_CapType.Visible = True
				CMB_CapType.Visible = True
				
				'disable variable tank details
				FRM_VariableGeometry.Enabled = False
				CommonControls.EnableGrid(GRD_VariableGeometry, False, False)
				
				'Set dimension names
				LBL_TankHeightOrLength.Text = "Height:"
				OPT_HeightOrLength.Text = "Height"
				TT_CalculateGeometryOptions.SetToolTip(TXT_TankHeightOrLength, "Total internal height from end to end of tank")
				FRM_TankGeometry.Height = 230
			' Horizontal tank: the same inputs as the simple tank, but the second dimension is
			' labelled and tooltipped as Length because it runs end to end horizontally.
			Case 2 'Horizontal Tank
				'tank image
				BTN_VariableTankDetails.Visible = False
				IMG_TankSimple.Visible = False
				IMG_VariableTankAreaDiagram.Visible = False
				IMG_TankHorizontal.Visible = True
				
				'Display tank geometry options
				LBL_TankVolume.Visible = True
				TXT_TankVolume.Visible = True
				CMB_TankVolumeUnits.Visible = True
				LBL_TankHeightOrLength.Visible = True
				TXT_TankHeightOrLength.Visible = True
				CMB_TankHeightOrLengthUnits.Visible = True
				LBL_TankDiameter.Visible = True
				TXT_TankDiameter.Visible = True
				CMB_TankDiameterUnits.Visible = True
				LBL_CalculateGeometry.Visible = True
				OPT_Volume.Visible = True
				OPT_HeightOrLength.Visible = True
				OPT_Diameter.Visible = True
				LBL_CapType.Visible = True
				CMB_CapType.Visible = True
				
				'Set dimension names
				LBL_TankHeightOrLength.Text = "Length:"
				OPT_HeightOrLength.Text = "Length"
				TT_CalculateGeometryOptions.SetToolTip(TXT_TankHeightOrLength, "Total internal length from end to end of tank")
				
				'disable variable tank details
				FRM_VariableGeometry.Enabled = False
				CommonControls.EnableGrid(GRD_VariableGeometry, False, False)
				FRM_TankGeometry.Height = 230
			' Variable area: none of the fixed-shape inputs apply, so they are hidden. Only the
			' details button stays in the frame, so it is moved to (10, 62) and the frame shrinks
			' to 90. Any other list value matches no case and leaves the layout unchanged.
			Case 3 'Variable area 
				'tank image
				IMG_TankHorizontal.Visible = False
				IMG_TankSimple.Visible = False
				
				'hide geometry region
				LBL_TankVolume.Visible = False
				TXT_TankVolume.Visible = False
				CMB_TankVolumeUnits.Visible = False
				LBL_TankHeightOrLength.Visible = False
				TXT_TankHeightOrLength.Visible = False
				CMB_TankHeightOrLengthUnits.Visible = False
				LBL_TankDiameter.Visible = False
				TXT_TankDiameter.Visible = False
				CMB_TankDiameterUnits.Visible = False
				LBL_CalculateGeometry.Visible = False
				OPT_Volume.Visible = False
				OPT_HeightOrLength.Visible = False
				OPT_Diameter.Visible = False
				LBL_CapType.Visible = False
				CMB_CapType.Visible = False
				
				'enable variable tank details
				BTN_VariableTankDetails.Visible = True
				IMG_VariableTankAreaDiagram.Visible = True
				FRM_VariableGeometry.Enabled = True
				CommonControls.EnableGrid(GRD_VariableGeometry, True, False)
				BTN_VariableTankDetails.Top = 62
				BTN_VariableTankDetails.Left = 10
				FRM_TankGeometry.Height = 90
		End Select
		
		' Runs after the visibility changes because UpdateTankImage reads the tank type and the
		' frame check states to draw into whichever picture box this type uses.
		UpdateTankImage()
		
		' Called last so that it runs against the final visibility and layout of this handler.
		If HighlightOn Then
			ToggleHighlightTwice()
		End If
	End Sub
	
	
	
	Private Sub CHK_SpecifyPipeElevChange_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SpecifyPipeElevChange.CheckedChanged
		' The elevation row adds 40 pixels to the frame (189 against 149).
		' FRM_ShortPipe_CheckedChanged uses the same two heights, so the frame is the same size
		' whichever handler runs last.
		If CHK_SpecifyPipeElevChange.Checked Then
			LBL_ElevChange.Visible = True
			TXT_ElevChange.Visible = True
			CMB_ElevChangeUnits.Visible = True
			FRM_ShortPipe.Height = 189
			
			TXT_ElevChange.Focus()
		Else
			' Clearing the text means that no value is kept in a box the user can no longer see.
			TXT_ElevChange.Text = ""
			LBL_ElevChange.Visible = False
			TXT_ElevChange.Visible = False
			CMB_ElevChangeUnits.Visible = False
			FRM_ShortPipe.Height = 149
		End If
	End Sub
	
	Private Sub FRM_ShortPipe_CheckedChanged() Handles FRM_ShortPipe.CheckedChanged
		' The expanded height depends on the elevation checkbox. When the frame is unchecked it
		' collapses to 24, which leaves only its header showing.
		If FRM_ShortPipe.AFTChecked Then
			BTN_Help_ShortConnectorPipe.Visible = True
			
			'Change the form height
			If CHK_SpecifyPipeElevChange.Checked Then
				FRM_ShortPipe.Height = 189
			Else
				FRM_ShortPipe.Height = 149
			End If
			
			'Show the frictionFactorLabels
			LBL_FrictionFactor.Visible = True
			TXT_FrictionFactor.Visible = True
			TXT_FrictionFactor.Focus()
		Else
			BTN_Help_ShortConnectorPipe.Visible = False
			
			'Change the form height
			FRM_ShortPipe.Height = 24
			
			' Hide Contents
			LBL_FrictionFactor.Visible = False
			TXT_FrictionFactor.Visible = False
		End If
		
		' The detail view and the tank diagram both depend on whether the connector pipe is
		' checked, so both are redrawn.
		UpdateTankImage()
		
		If HighlightOn Then
			ToggleHighlightTwice()
		End If
	End Sub
	
	Private Sub FRM_FlowRestrictor_CheckedChanged() Handles FRM_FlowRestrictor.CheckedChanged
		' Expanding or collapsing this frame changes its Bottom. AlignCheckboxFrames then moves
		' FRM_ShortPipe so that it stays 2 pixels below it.
		If FRM_FlowRestrictor.AFTChecked Then
			FRM_FlowRestrictor.Height = 118
			TXT_Cd_In.Focus()
		Else
			FRM_FlowRestrictor.Height = 24
		End If
		
		AlignCheckboxFrames()
		UpdateTankImage()
		
		If HighlightOn Then
			ToggleHighlightTwice()
		End If
	End Sub
	
	Private Sub FRM_MaxMinGasVolume_CheckedChanged() Handles FRM_MaxMinGasVolume.CheckedChanged
		' Only size and visibility change here. This frame takes no part in the diagram, so no
		' image update or highlight follows.
		If FRM_MaxMinGasVolume.AFTChecked Then
			FRM_MaxMinGasVolume.Height = 74
			TXT_MaxGasVolume.Visible = True
			CMB_MaxMinGasVolumeUnits.Visible = True
			
			TXT_MaxGasVolume.Focus()
		Else
			FRM_MaxMinGasVolume.Height = 24
			TXT_MaxGasVolume.Visible = False
			CMB_MaxMinGasVolumeUnits.Visible = False
		End If
	End Sub
	
	Private Sub OPT_LiquidTemperatureType_SystemProperties_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_LiquidTemperatureType_SystemProperties.CheckedChanged
		' Each handler of an option button pair acts only when its own button becomes checked. The
		' partner's uncheck event exits early, so the enable changes and ToggleHighlightTwice run
		' once per switch, not twice.
		If OPT_LiquidTemperatureType_SystemProperties.Checked Then
			TXT_LiquidTemperature.Enabled = False
			CMB_LiquidTemperatureUnits.Enabled = False
		Else
			'do nothing
			Exit Sub
		End If
		
		If HighlightOn Then
			ToggleHighlightTwice()
		End If
	End Sub
	
	Private Sub OPT_LiquidTemperatureType_UserSpecified_CheckedChanged(ByVal EventSender As System.Object, ByVal EventArgs As System.EventArgs) Handles OPT_LiquidTemperatureType_UserSpecified.CheckedChanged
		If OPT_LiquidTemperatureType_UserSpecified.Checked Then
			TXT_LiquidTemperature.Enabled = True
			CMB_LiquidTemperatureUnits.Enabled = True
			TXT_LiquidTemperature.Focus()
		Else
			'do nothing
			Exit Sub
		End If
		
		If HighlightOn Then
			ToggleHighlightTwice()
		End If
	End Sub
	
	Private Sub OPT_RefIsothermal_CheckedChanged(ByVal EventSender As System.Object, ByVal EventArgs As System.EventArgs) Handles OPT_RefIsothermal.CheckedChanged
		' Isothermal mode disables the reference gas temperature and the whole liquid temperature
		' group, including the user-specified value boxes.
		If OPT_RefIsothermal.Checked Then
			'Disable gas temperature
			LBL_RefGasTemperature.Enabled = False
			TXT_RefGasTemperature.Enabled = False
			CMB_RefGasTemperatureUnits.Enabled = False
			
			FRM_LiquidTemperature.Enabled = False
			OPT_LiquidTemperatureType_SystemProperties.Enabled = False
			OPT_LiquidTemperatureType_UserSpecified.Enabled = False
			TXT_LiquidTemperature.Enabled = False
			CMB_LiquidTemperatureUnits.Enabled = False
		Else
			'do nothing
			Exit Sub
		End If
		
		If HighlightOn Then
			ToggleHighlightTwice()
		End If
	End Sub
	
	Private Sub OPT_NonIsothermal_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_NonIsothermal.CheckedChanged
		If OPT_NonIsothermal.Checked Then
			'Enable gas temperature
			LBL_RefGasTemperature.Enabled = True
			TXT_RefGasTemperature.Enabled = True
			CMB_RefGasTemperatureUnits.Enabled = True
			
			FRM_LiquidTemperature.Enabled = True
			OPT_LiquidTemperatureType_SystemProperties.Enabled = True
			OPT_LiquidTemperatureType_UserSpecified.Enabled = True
			
			' Re-enabling the group must not unlock the value boxes unless the user-specified
			' option is checked. This restores the state that the two liquid temperature handlers
			' would have set.
			If OPT_LiquidTemperatureType_UserSpecified.Checked Then
				TXT_LiquidTemperature.Enabled = True
				CMB_LiquidTemperatureUnits.Enabled = True
			Else
				TXT_LiquidTemperature.Enabled = False
				CMB_LiquidTemperatureUnits.Enabled = False
			End If
		Else
			'do nothing
			Exit Sub
		End If
		
		If HighlightOn Then
			ToggleHighlightTwice()
		End If
	End Sub
	
	Private Sub OPT_KnownGasPressure_CheckedChanged(ByVal EventSender As System.Object, ByVal EventArgs As System.EventArgs) Handles OPT_KnownGasPressure.CheckedChanged
		If OPT_KnownGasPressure.Checked Then
			TXT_KnownInitialPressure.Enabled = True
			CMB_KnownInitialPressureUnits.Enabled = True
			TXT_KnownInitialPressure.Focus()
		Else
			'do nothing
			Exit Sub
		End If
		
		If HighlightOn Then
			ToggleHighlightTwice()
		End If
	End Sub
	
	Private Sub OPT_CalculateGasPressure_CheckedChanged(ByVal EventSender As System.Object, ByVal EventArgs As System.EventArgs) Handles OPT_CalculateGasPressure.CheckedChanged
		' The known pressure is cleared when it is to be calculated, so no old value stays behind
		' in the disabled box.
		If OPT_CalculateGasPressure.Checked Then
			TXT_KnownInitialPressure.Enabled = False
			CMB_KnownInitialPressureUnits.Enabled = False
			TXT_KnownInitialPressure.Text = ""
		Else
			'do nothing
			Exit Sub
		End If
		
		If HighlightOn Then
			ToggleHighlightTwice()
		End If
	End Sub
	
	'UPGRADE_WARNING: Event FRM_FlowRestrictor.MouseEnter may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v140/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub FRM_FlowRestrictor_MouseEnter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FRM_FlowRestrictor.MouseEnter, CMB_FlowAreaUnits.MouseEnter, TXT_FlowArea.MouseEnter, TXT_Cd_In.MouseEnter, TXT_Cd_Out.MouseEnter, LBL_FlowArea.MouseEnter, LBL_Cd_In.MouseEnter, LBL_Cd_Out.MouseEnter
		' This handler is shared by the frame and each of its child controls, so the highlighted
		' orifice picture stays while the pointer is over any of them. It changes only when the
		' restrictor is enabled.
		If FRM_FlowRestrictor.AFTChecked Then
			IMG_Orifice.Image = My.Resources.Resources.SurgeTank_Orifice_Highlight
		End If
	End Sub
	
	Private Sub FRM_FlowRestrictor_MouseLeave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles FRM_FlowRestrictor.MouseLeave
		' Only the frame's own MouseLeave resets the picture. Moving between its child controls
		' leaves the highlight in place.
		IMG_Orifice.Image = My.Resources.Resources.SurgeTank_Orifice
	End Sub
	
	Private Sub FRM_ShortPipe_Frame(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FRM_ShortPipe.MouseEnter, CHK_SpecifyPipeElevChange.MouseEnter, TXT_ElevChange.MouseEnter, CMB_ElevChangeUnits.MouseEnter, TXT_FrictionFactor.MouseEnter, LBL_ElevChange.MouseEnter, LBL_FrictionFactor.MouseEnter
		' This handler is shared by the frame and its elevation and friction controls. The length
		' and diameter fields get their own highlight variants below, and the detail image is
		' changed only while the connector pipe is enabled.
		If FRM_ShortPipe.AFTChecked Then
			IMG_DetailView.Image = My.Resources.Resources.SurgeTank_DetailView_WithConnectorPipe_Highlight
		Else
			
		End If
	End Sub
	
	Private Sub Hover_ShortPipe_Length(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Length.MouseEnter, CMB_LengthUnits.MouseEnter, LBL_Length.MouseEnter
		If FRM_ShortPipe.AFTChecked Then
			' The length fields use the vertical highlight variant of the connector pipe detail.
			' No leave handler is attached to them, so FRM_ShortPipe_MouseLeave restores the
			' image.
			IMG_DetailView.Image = My.Resources.Resources.SurgeTank_DetailView_WithConnectorPipe_Highlight_Vertical
		Else
			
		End If
	End Sub
	
	Private Sub Hover_ShortPipe_Diameter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_PipeDiameterUnits.MouseEnter, TXT_PipeDiameter.MouseEnter, LBL_PipeDiameter.MouseEnter
		If FRM_ShortPipe.AFTChecked Then
			' The diameter fields use the horizontal highlight variant. As with length, the
			' frame's MouseLeave undoes it.
			IMG_DetailView.Image = My.Resources.Resources.SurgeTank_DetailView_WithConnectorPipe_Highlight_Horizontal
		Else
			
		End If
	End Sub
	
	Private Sub FRM_ShortPipe_MouseLeave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FRM_ShortPipe.MouseLeave
		' MouseLeave also fires when the pointer moves from the frame onto one of its child
		' controls. The cursor is mapped into _FRM_TabFolder_0's client area and tested against
		' the frame's Bounds, so the image resets only when the pointer has really left the frame
		' area.
		Dim RelativeMousePosition As Point = _FRM_TabFolder_0.PointToClient(Cursor.Position)
		If Not FRM_ShortPipe.Bounds.Contains(RelativeMousePosition) Then
			If FRM_ShortPipe.AFTChecked Then
				IMG_DetailView.Image = My.Resources.Resources.SurgeTank_DetailView_WithConnectorPipe
			Else
				IMG_DetailView.Image = My.Resources.Resources.SurgeTank_DetailView_NoConnectorPipe
			End If
		End If
	End Sub
	
	''' <summary>
	''' Rebuilds the variable geometry grid's header row. The headers include the unit text
	''' currently selected in the two unit combos, which is why both unit change handlers call this.
	''' </summary>
	Private Sub LoadVolumeGridHeaders()
		Dim RowCounter As Integer
		Dim C1Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
		Dim DataGridHeader As String
		
		'Sets the grid's max rows.
		CommonControls.SetGridMaxRows(GRD_VariableGeometry, 1)
		
		C1Grid = GRD_VariableGeometry
		
		With C1Grid
			.Cols = 3
			DataGridHeader = "Data Point"
			.set_TextMatrix(0, 0, DataGridHeader)
			' vbCrLf splits each header into three lines, for example Liquid / Height / (ft).
			' AutoSizeRow(0) below then makes the header row tall enough to show all three.
			DataGridHeader = "Liquid" & vbCrLf & "Height" & vbCrLf & "(" & CMB_VariableGeometryHeightUnits.Text & ")"
			.set_TextMatrix(0, 1, DataGridHeader)
			DataGridHeader = "Liquid" & vbCrLf & "Volume" & vbCrLf & "(" & CMB_VariableGeometryVolumeUnits.Text & ")"
			.set_TextMatrix(0, 2, DataGridHeader)
			.set_ColWidth(0, 60)
			' Column 0 takes 60 pixels and the other two share the grid width minus 90. A
			' 290-pixel grid gives (290 - 90) / 2 = 100 each. Under Option Strict Off the Double
			' result is converted implicitly, so a 291-pixel grid gives 100.5, which rounds to
			' even and becomes 100.
			.set_ColWidth(1, (C1Grid.Width - 90) / 2)
			.set_ColWidth(2, (C1Grid.Width - 90) / 2)
			.AutoSizeRow(0)
			' Numbers the data rows 1 to Rows - 1 in column 0. When the grid has only the header
			' row, the loop does not run.
			For RowCounter = 1 To .Rows - 1
				.set_TextMatrix(RowCounter, 0, CommonStrings.ToSTR(RowCounter))
			Next RowCounter
			
			' The header cells are bottom-aligned so that one-line and three-line headers share a
			' baseline. The data columns below are right-aligned so the numbers line up by digit.
			.set_FixedAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom)
			.set_FixedAlignment(1, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom)
			.set_FixedAlignment(2, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom)
			
			.set_ColAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom)
			.set_ColAlignment(1, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightBottom)
			.set_ColAlignment(2, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightBottom)
		End With
	End Sub
	
	Private Sub BTN_VariableTankDetails_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_VariableTankDetails.Click
		'open the tabpage
		TAB_Pipes.Select()
		TAB_Pipes.Show()
	End Sub
	
	'UPGRADE_WARNING: Event CMB_VariableGeometryVolumeUnits.SelectedIndexChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v140/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub CMB_VariableGeometryVolumeUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_VariableGeometryVolumeUnits.SelectedIndexChanged
		LoadVolumeGridHeaders()
	End Sub
	
	'UPGRADE_WARNING: Event CMB_VariableGeometryHeightUnits.SelectedIndexChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v140/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub CMB_VariableGeometryHeightUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_VariableGeometryHeightUnits.SelectedIndexChanged
		LoadVolumeGridHeaders()
	End Sub
	
	Private Sub AlignCheckboxFrames()
		' The order matters: FRM_FlowRestrictor is placed first because FRM_ShortPipe is
		' positioned from its new Bottom. If FRM_Volume.Bottom is 200, the restrictor starts at
		' 202. Expanded to 118 it ends at 320, so the pipe frame goes to 322; collapsed to 24 it
		' ends at 226, and the pipe frame goes to 228.
		FRM_FlowRestrictor.Top = FRM_Volume.Bottom + 2
		FRM_ShortPipe.Top = FRM_FlowRestrictor.Bottom + 2
	End Sub
	
	
	Private Sub UpdateTankImage()
		' The detail view depends on the two frames. With the pipe checked, it shows the with-pipe
		' image and the orifice only if the restrictor is checked. With only the restrictor
		' checked, it shows the no-pipe image and the orifice. With neither checked, both pictures
		' are hidden. This also replaces any hover highlight on the detail view.
		If FRM_ShortPipe.AFTChecked Then
			IMG_DetailView.Image = My.Resources.Resources.SurgeTank_DetailView_WithConnectorPipe
			IMG_DetailView.Visible = True
			
			If FRM_FlowRestrictor.AFTChecked Then
				IMG_Orifice.Visible = True
				
			Else
				IMG_Orifice.Visible = False
			End If
		Else
			If FRM_FlowRestrictor.AFTChecked Then
				IMG_DetailView.Image = My.Resources.Resources.SurgeTank_DetailView_NoConnectorPipe
				IMG_Orifice.Visible = True
				IMG_DetailView.Visible = True
			Else
				IMG_Orifice.Visible = False
				IMG_DetailView.Visible = False
			End If
		End If
		
		' Each case draws on a new Bitmap built from the resource image and then assigns it to
		' that type's picture box. Because of the ElseIf, the connector pipe overlay takes
		' precedence: when both frames are checked, only the pipe and its leader lines are drawn.
		' A tank type outside 1 to 3 gets no new diagram.
		Select Case CMB_TankType.AFTListSelectedValue
			Case 1
				Dim SimpleTankImage As New Bitmap(My.Resources.Resources.GasAccumulatorSimpleTank)
				Dim SimpleTankGraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(SimpleTankImage)
				If FRM_ShortPipe.AFTChecked Then
					SimpleTankGraphics.DrawImage(My.Resources.Resources.GasAccumulatorVerticalConnectorPipe, New Point(0, 0))
					SimpleTankGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), New Point(275, 291), New Point(358, 120))
					SimpleTankGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), New Point(275, 352), New Point(358, 376))
				ElseIf FRM_FlowRestrictor.AFTChecked Then
					SimpleTankGraphics.DrawEllipse(New Pen(New SolidBrush(Color.Black)), New Rectangle(New Point(246, 290), New Size(50, 50)))
					SimpleTankGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), New Point(272, 289), New Point(358, 120))
					SimpleTankGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), New Point(272, 340), New Point(358, 315))
				End If
				' The base arrows are drawn before any highlight overlay because later DrawImage
				' calls paint over earlier ones. Only one highlight is drawn, in the order length,
				' diameter, volume, if more than one flag is set.
				If FRM_TankGeometry.AFTChecked Then SimpleTankGraphics.DrawImage(My.Resources.Resources.GasAccumulatorVerticalArrows, New Point(0, 0))
				If FRM_TankGeometry.AFTChecked Then
					If HighlightLength Then
						SimpleTankGraphics.DrawImage(My.Resources.Resources.GasAccumulatorVerticalArrow_HighlightVertical, New Point(0, 0))
					ElseIf HighlightDiameter Then
						SimpleTankGraphics.DrawImage(My.Resources.Resources.GasAccumulatorVerticalArrow_HighlightHorizontal, New Point(0, 0))
					ElseIf HighlightVolume Then
						SimpleTankGraphics.DrawImage(My.Resources.Resources.GasAccumulatorVerticalArrow_HighlightOutline, New Point(0, 0))
					End If
				End If
				IMG_TankSimple.Image = SimpleTankImage
			Case 2
				Dim HorizontalTankImage As New Bitmap(My.Resources.Resources.GasAccumulatorHorizontalTank)
				Dim HorizontalTankGraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(HorizontalTankImage)
				If FRM_ShortPipe.AFTChecked Then
					HorizontalTankGraphics.DrawImage(My.Resources.Resources.GasAccumulatorHorizontalConnectorPipe, New Point(0, 0))
					HorizontalTankGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), New Point(281, 176), New Point(491, -16))
					HorizontalTankGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), New Point(281, 237), New Point(491, 250))
				ElseIf FRM_FlowRestrictor.AFTChecked Then
					HorizontalTankGraphics.DrawEllipse(New Pen(New SolidBrush(Color.Black)), New Rectangle(New Point(260, 175), New Size(48, 48)))
					HorizontalTankGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), New Point(281, 176), New Point(491, -16))
					HorizontalTankGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), New Point(283, 224), New Point(491, 160))
				End If
				If FRM_TankGeometry.AFTChecked Then
					' On a horizontal tank the length runs left to right, so HighlightLength picks
					' the horizontal arrow and HighlightDiameter picks the vertical one, the
					' reverse of the simple tank.
					If HighlightLength Then
						HorizontalTankGraphics.DrawImage(My.Resources.Resources.GasAccumulatorHorizontalArrow_HighlightHorizontal, New Point(0, 0))
					ElseIf HighlightDiameter Then
						HorizontalTankGraphics.DrawImage(My.Resources.Resources.GasAccumulatorHorizontalArrow_HighlightVertical, New Point(0, 0))
					ElseIf HighlightVolume Then
						HorizontalTankGraphics.DrawImage(My.Resources.Resources.GasAccumulatorHorizontalArrow_HighlightOutline, New Point(0, 0))
					End If
				End If
				IMG_TankHorizontal.Image = HorizontalTankImage
			Case 3
				' The variable area diagram gets no dimension arrows because that type has no
				' fixed volume, height or diameter fields.
				Dim VariableTankImage As New Bitmap(My.Resources.Resources.GasAccumulatorVariableTank)
				Dim VariableTankGraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(VariableTankImage)
				If FRM_ShortPipe.AFTChecked Then
					VariableTankGraphics.DrawImage(My.Resources.Resources.GasAccumulatorVariableConnectorPipe, New Point(0, 0))
					VariableTankGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), New Point(275, 291), New Point(358, 120))
					VariableTankGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), New Point(275, 352), New Point(358, 376))
				ElseIf FRM_FlowRestrictor.AFTChecked Then
					VariableTankGraphics.DrawEllipse(New Pen(New SolidBrush(Color.Black)), New Rectangle(New Point(246, 290), New Size(50, 50)))
					VariableTankGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), New Point(272, 289), New Point(358, 120))
					VariableTankGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), New Point(272, 340), New Point(358, 315))
				End If
				IMG_VariableTankAreaDiagram.Image = VariableTankImage
		End Select
		
		
	End Sub
	
	
	Private Sub FRM_TankGeometry_CheckedChanged() Handles FRM_TankGeometry.CheckedChanged
		If FRM_TankGeometry.AFTChecked Then
			' The height is set to 230 before CMB_TankType_SelectedIndexChanged runs, so a
			' variable area tank still ends at 90 because that handler sets it last.
			FRM_TankGeometry.Height = 230
			LBL_TankType.Visible = True
			BTN_Help_TankGeometry.Visible = True
			
			CMB_TankType_SelectedIndexChanged()
			
			UpdateTankImage()
			
			' Select Case True runs the first case whose button is checked. This sets up the same
			' read-only pattern as the OPT handlers, which is needed because those handlers fire
			' only when a button changes, not when the frame is switched on. If no button is
			' checked, no box changes.
			Select Case True
				Case OPT_Volume.Checked 'volume
					TXT_TankVolume.ReadOnly = True
					TXT_TankVolume.BackColor = Color.FromKnownColor(KnownColor.Control)
					TXT_TankHeightOrLength.ReadOnly = False
					TXT_TankHeightOrLength.BackColor = Color.FromKnownColor(KnownColor.Window)
					TXT_TankDiameter.ReadOnly = False
					TXT_TankDiameter.BackColor = Color.FromKnownColor(KnownColor.Window)
				Case OPT_HeightOrLength.Checked 'height
					TXT_TankVolume.ReadOnly = False
					TXT_TankVolume.BackColor = Color.FromKnownColor(KnownColor.Window)
					TXT_TankHeightOrLength.ReadOnly = True
					TXT_TankHeightOrLength.BackColor = Color.FromKnownColor(KnownColor.Control)
					TXT_TankDiameter.ReadOnly = False
					TXT_TankDiameter.BackColor = Color.FromKnownColor(KnownColor.Window)
				Case OPT_Diameter.Checked 'diameter
					TXT_TankVolume.ReadOnly = False
					TXT_TankVolume.BackColor = Color.FromKnownColor(KnownColor.Window)
					TXT_TankHeightOrLength.ReadOnly = False
					TXT_TankHeightOrLength.BackColor = Color.FromKnownColor(KnownColor.Window)
					TXT_TankDiameter.ReadOnly = True
					TXT_TankDiameter.BackColor = Color.FromKnownColor(KnownColor.Control)
			End Select
			
			'calculate liquid tank height if possible
			UpdateCalculatedTankDimension()
			
			TT_TankGeometryFrame.SetToolTip(FRM_TankGeometry, "")
		Else
			' When collapsed, the frame shows only its header. The grid is disabled and the
			' tooltip explains that the liquid height will not be calculated.
			FRM_TankGeometry.Height = 24
			LBL_TankType.Visible = False
			BTN_Help_TankGeometry.Visible = False
			
			IMG_TankSimple.Visible = True
			IMG_TankHorizontal.Visible = False
			
			FRM_VariableGeometry.Enabled = False
			CommonControls.EnableGrid(GRD_VariableGeometry, False, False)
			
			UpdateTankImage()
			
			TT_TankGeometryFrame.SetToolTip(FRM_TankGeometry, "Liquid height will not be calculated")
		End If
		
		If HighlightOn Then
			ToggleHighlightTwice()
		End If
	End Sub
	
	Private Sub TXT_TankVolume_MouseEnter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LBL_TankVolume.MouseEnter, CMB_TankVolumeUnits.MouseEnter, TXT_TankVolume.MouseEnter
		' Each enter and leave pair sets or clears one flag and redraws. UpdateTankImage reads the
		' flag only while FRM_TankGeometry is checked.
		HighlightVolume = True
		UpdateTankImage()
	End Sub
	
	Private Sub TXT_TankVolume_MouseLeave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LBL_TankVolume.MouseLeave, CMB_TankVolumeUnits.MouseLeave, TXT_TankVolume.MouseLeave
		HighlightVolume = False
		UpdateTankImage()
	End Sub
	
	Private Sub TXT_TankHeightOrLength_MouseEnter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LBL_TankHeightOrLength.MouseEnter, CMB_TankHeightOrLengthUnits.MouseEnter, TXT_TankHeightOrLength.MouseEnter
		HighlightLength = True
		UpdateTankImage()
	End Sub
	
	Private Sub TXT_TankHeightOrLength_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBL_TankHeightOrLength.MouseLeave, CMB_TankHeightOrLengthUnits.MouseLeave, TXT_TankHeightOrLength.MouseLeave
		HighlightLength = False
		UpdateTankImage()
	End Sub
	
	Private Sub TXT_TankDiameter_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBL_TankDiameter.MouseEnter, CMB_TankDiameterUnits.MouseEnter, TXT_TankDiameter.MouseEnter
		HighlightDiameter = True
		UpdateTankImage()
	End Sub
	
	Private Sub TXT_TankDiameter_MouseLeave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LBL_TankDiameter.MouseLeave, CMB_TankDiameterUnits.MouseLeave, TXT_TankDiameter.MouseLeave
		HighlightDiameter = False
		UpdateTankImage()
	End Sub
	
	Private Sub TankDimensionsChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_TankVolume.LostFocus, TXT_TankDiameter.LostFocus, TXT_TankHeightOrLength.LostFocus
		' The box that lost focus is found by name. Leaving the read-only, calculated box exits
		' without recalculating; leaving either of the other two recalculates. For example, with
		' OPT_Volume checked, leaving TXT_TankDiameter recalculates but leaving TXT_TankVolume
		' does not.
		Select Case CType(eventSender, System.Windows.Forms.TextBox).Name
			Case TXT_TankVolume.Name 'volume
				If OPT_Volume.Checked Then
					Exit Sub
				End If
			Case TXT_TankHeightOrLength.Name 'height
				If OPT_HeightOrLength.Checked Then
					Exit Sub
				End If
			Case TXT_TankDiameter.Name 'diameter
				If OPT_Diameter.Checked Then
					Exit Sub
				End If
		End Select
		
		'check status of the option boxes and adjust fields accordingly
		'calculate liquid tank height if possible
		UpdateCalculatedTankDimension()
	End Sub
	
	'UPGRADE_WARNING: Event OPT_Volume.CheckedChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v140/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub OPT_Volume_CheckedChanged(ByVal EventSender As System.Object, ByVal EventArgs As System.EventArgs) Handles OPT_Volume.CheckedChanged
		' The checked button's box becomes read-only with the Control back colour to mark it as
		' calculated, and the other two become editable Window-coloured boxes. The unchecking
		' event of the previous button exits early, so the recalculation runs once.
		If OPT_Volume.Checked Then
			TXT_TankVolume.ReadOnly = True
			TXT_TankVolume.BackColor = Color.FromKnownColor(KnownColor.Control)
			TXT_TankHeightOrLength.ReadOnly = False
			TXT_TankHeightOrLength.BackColor = Color.FromKnownColor(KnownColor.Window)
			TXT_TankDiameter.ReadOnly = False
			TXT_TankDiameter.BackColor = Color.FromKnownColor(KnownColor.Window)
			
			'calculate liquid tank height if possible
			UpdateCalculatedTankDimension()
		Else
			Exit Sub
		End If
		If HighlightOn Then
			ToggleHighlightTwice()
		End If
	End Sub
	
	'UPGRADE_WARNING: Event OPT_HeightOrLength.CheckedChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v140/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub OPT_HeightOrLength_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_HeightOrLength.CheckedChanged
		' Height or length is now the calculated value, so volume and diameter become editable
		' inputs before the recalculation.
		If OPT_HeightOrLength.Checked Then
			TXT_TankVolume.ReadOnly = False
			TXT_TankVolume.BackColor = Color.FromKnownColor(KnownColor.Window)
			TXT_TankHeightOrLength.ReadOnly = True
			TXT_TankHeightOrLength.BackColor = Color.FromKnownColor(KnownColor.Control)
			TXT_TankDiameter.ReadOnly = False
			TXT_TankDiameter.BackColor = Color.FromKnownColor(KnownColor.Window)
			
			'calculate liquid tank height if possible
			UpdateCalculatedTankDimension()
		Else
			Exit Sub
		End If
		If HighlightOn Then
			ToggleHighlightTwice()
		End If
	End Sub
	
	'UPGRADE_WARNING: Event OPT_Diameter.CheckedChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v140/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub OPT_Diameter_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_Diameter.CheckedChanged
		' Diameter is now the calculated value, so volume and height or length become editable
		' inputs before the recalculation.
		If OPT_Diameter.Checked Then
			TXT_TankVolume.ReadOnly = False
			TXT_TankVolume.BackColor = Color.FromKnownColor(KnownColor.Window)
			TXT_TankHeightOrLength.ReadOnly = False
			TXT_TankHeightOrLength.BackColor = Color.FromKnownColor(KnownColor.Window)
			TXT_TankDiameter.ReadOnly = True
			TXT_TankDiameter.BackColor = Color.FromKnownColor(KnownColor.Control)
			
			'calculate liquid tank height if possible
			UpdateCalculatedTankDimension()
		Else
			Exit Sub
		End If
		If HighlightOn Then
			ToggleHighlightTwice()
		End If
	End Sub
	
	''' <summary>
	''' A change of cap type goes to UpdateCalculatedTankDimension, just as a change of dimension or
	''' unit does.
	''' </summary>
	Private Sub CMB_CapType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_CapType.SelectedIndexChanged
		'calculate liquid tank height if possible
		UpdateCalculatedTankDimension()
	End Sub
	
	''' <summary>
	''' One handler serves all three dimension unit combos, since any of them changes the inputs to
	''' the calculation.
	''' </summary>
	Private Sub CMB_TankVolumeUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_TankVolumeUnits.SelectedIndexChanged, CMB_TankHeightOrLengthUnits.SelectedIndexChanged, CMB_TankDiameterUnits.SelectedIndexChanged
		'calculate liquid tank height if possible
		UpdateCalculatedTankDimension()
	End Sub
End Class
