Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraCharts
Imports DevExpress.XtraLayout

Partial Public Class FourQuadDataEntry_Form
	Inherits System.Windows.Forms.Form

	'Draw the trackbar for selection of SSOP
	Private Sub Place4QOPTrackbar(ByVal iTab As Integer)

		Dim mindiagpoint, maxdiagpoint As DevExpress.XtraCharts.ControlCoordinates
		Dim newmax As Double

		If canDrawGraph = True Then

			If OPT_TransMeth_SSOP.Checked Then

				Select Case iTab
					'Point on 4Q curve - Head Change
					Case 0
						If GRA_Head.Diagram Is Nothing Then
							Exit Sub
						End If
						mindiagpoint = CType(GRA_Head.Diagram, XYDiagram).DiagramToPoint(GRA_Head.AxisX.WholeRange.MinValue, GRA_Head.AxisY.WholeRange.MinValue)
						maxdiagpoint = CType(GRA_Head.Diagram, XYDiagram).DiagramToPoint(GRA_Head.AxisX.WholeRange.MaxValue, GRA_Head.AxisY.WholeRange.MaxValue)
						newmax = CDbl(GRA_Head.AxisX.WholeRange.MaxValue)
						'Point on 4Q curve - efficiency change
					Case 1
						If GRA_Efficiency.Diagram Is Nothing Then
							Exit Sub
						End If
						mindiagpoint = CType(GRA_Efficiency.Diagram, XYDiagram).DiagramToPoint(GRA_Efficiency.AxisX.WholeRange.MinValue, GRA_Efficiency.AxisY.WholeRange.MinValue)
						maxdiagpoint = CType(GRA_Efficiency.Diagram, XYDiagram).DiagramToPoint(GRA_Efficiency.AxisX.WholeRange.MaxValue, GRA_Efficiency.AxisY.WholeRange.MaxValue)
						newmax = CDbl(GRA_Efficiency.AxisX.WholeRange.MaxValue)
						'Point on 4Q curve - power change
					Case 2
						If GRA_Power.Diagram Is Nothing Then
							Exit Sub
						End If
						mindiagpoint = CType(GRA_Power.Diagram, XYDiagram).DiagramToPoint(GRA_Power.AxisX.WholeRange.MinValue, GRA_Power.AxisY.WholeRange.MinValue)
						maxdiagpoint = CType(GRA_Power.Diagram, XYDiagram).DiagramToPoint(GRA_Power.AxisX.WholeRange.MaxValue, GRA_Power.AxisY.WholeRange.MaxValue)
						newmax = CDbl(GRA_Power.AxisX.WholeRange.MaxValue)
					Case 3
						Exit Sub
				End Select
				' The range is rescaled only when both MinX and the axis maximum exceed the value
				' returned by GetSpecialOutputFlags(0, False); otherwise the previous range is
				' kept.
				If MinX > GetSpecialOutputFlags(0, False) And newmax > GetSpecialOutputFlags(0, False) Then
					' Maximum is first raised above MinX when needed, then Minimum is set before
					' Maximum, and each is clamped against the other's
					' current value so the range stays at least one unit wide. For example, MinX
					' 12.7 and axis max 480.3 with a current Maximum of 100 give Minimum 12 and
					' then Maximum 480.
					If Math.Floor(MinX) >= TRK_4QOP.Maximum Then TRK_4QOP.Maximum = Math.Floor(MinX) + 1
					TRK_4QOP.Minimum = If(Math.Floor(MinX) < TRK_4QOP.Maximum, Math.Floor(MinX), TRK_4QOP.Maximum - 1)
					TRK_4QOP.Maximum = If(Math.Floor(newmax) > TRK_4QOP.Minimum, Math.Floor(newmax), TRK_4QOP.Minimum + 1)
				End If

				' The value is set only after the range is final, because a TrackBar value outside
				' Minimum..Maximum raises ArgumentOutOfRangeException.
				SetSSOPValueOnTrackbar()

				_4QOP = True
				TRK_4QOP.Visible = True
				PNL_SSOP.Visible = True
				' The left edge and width come from the pixel positions of the axis minimum and
				' maximum, so the slider spans the plotted X range.
				TRK_4QOP.Left = mindiagpoint.Point.X
				TRK_4QOP.Width = maxdiagpoint.Point.X - mindiagpoint.Point.X
				' The vertical position is taken from GRA_Head on every tab.
				TRK_4QOP.Top = GRA_Head.Bottom - 25
				' These are fixed fallback positions for when the diagram coordinates land off the
				' form or too high.
				If TRK_4QOP.Left < 0 Then
					TRK_4QOP.Left = 87
				End If
				If TRK_4QOP.Top < 250 Then
					TRK_4QOP.Top = 277
				End If
				' The value panel sits 55 px left of and 15 px above the slider, matching the
				' manual-entry layout below.
				PNL_SSOP.Location = New Point(TRK_4QOP.Left - 55, TRK_4QOP.Top - 15)
			End If
		Else
			'User wants to manually enter the point, visual feed back will be given to confirm that they entered a valid point...
			_4QOP = True
			TRK_4QOP.Location = New Point(20, 280)
			PNL_SSOP.Location = New Point(TRK_4QOP.Left - 55, TRK_4QOP.Top - 15)
			TRK_4QOP.Visible = True
			PNL_SSOP.Visible = True

		End If

	End Sub

	Private Sub TRK_4QOP_MouseUp(sender As Object, e As MouseEventArgs)
		' A value of 0 is treated as unset and replaced by the midpoint, e.g. Maximum 481 gives
		' 240.
		If TRK_4QOP.Value = 0 Then TRK_4QOP.Value = CInt(Math.Floor(TRK_4QOP.Maximum / 2))
		_4QOPTestPoint = TRK_4QOP.Value
		DrawAllCompareGraphs()
	End Sub

	Private Sub TRK_4QOP_ValueChanged(sender As Object, e As EventArgs)
		TXT_4QOPTestVal.Text = CommonNumbers.CSingle(CStr(TRK_4QOP.Value), False, False)
	End Sub

	Private Sub FLY_4QData_Hidden(sender As Object, e As DevExpress.Utils.FlyoutPanelEventArgs)
		'Redraw the graph
		If canDrawGraph = True Then
			Place4QOPTrackbar(TAB_Curve.SelectedIndex)
		End If
	End Sub

	Private Sub FLY_4QData_Shown(sender As Object, e As DevExpress.Utils.FlyoutPanelEventArgs)
		'Redraw the graph
		If canDrawGraph = True Then
			Place4QOPTrackbar(TAB_Curve.SelectedIndex)
		End If
	End Sub

	Private Sub SetSSOPValueOnTrackbar()
		Dim SSTestPoint(1) As Integer
		Dim SSFlowHeadEtaValues(1) As Double

		'If we have calculated BEP and SSOP, use the SSOP to set the initial testing point on the trackbar
		If FourQuadParams.FourQuadSSOPOnEntry And ComponentData.OutputData.IsThereOutput And loadFlag Then
			' Only element 1 of each array is used, matching the count of 1 passed to
			' GetPumpSumOutputVars.
			SSTestPoint(1) = FormJctObj.JctIndex

			GetPumpSumOutputVars(1, SSTestPoint, SSFlowHeadEtaValues, If(FormJctObj.JPump.FlowType = eFlowType.Volumetric, pumpsumOutputEnum.eSolvedFlow, pumpsumOutputEnum.eSolvedMassFlow), FormJctObj.JPump.FlowUnits, 0, False, True, -1, False)

			' A solved flow below 1 is treated as no usable steady-state result. The stored test
			' point is used instead, or the midpoint if none was stored.
			If Convert.ToDouble(SSFlowHeadEtaValues(1)) < 1 Then
				If _4QOPTestPoint > 0 Then
					TRK_4QOP.Value = Math.Max(TRK_4QOP.Minimum, Math.Min(TRK_4QOP.Maximum, _4QOPTestPoint))
				Else
					TRK_4QOP.Value = CInt(Math.Floor(TRK_4QOP.Maximum / 2))
				End If
			Else
				' FormatNumber returns text rounded to 2 decimals. The implicit conversion to the
				' Integer Value is clamped to the trackbar range.
				TRK_4QOP.Value = Math.Max(TRK_4QOP.Minimum, Math.Min(TRK_4QOP.Maximum, CInt(FormatNumber(SSFlowHeadEtaValues(1), 2))))
			End If
		Else
			' A stored point above the current Maximum is reset to the midpoint, and the text and
			' stored point are reset with it.
			If _4QOPTestPoint > TRK_4QOP.Maximum Then
				TRK_4QOP.Value = CInt(Math.Floor(TRK_4QOP.Maximum / 2))
				TXT_4QOPTestVal.Text = Math.Floor(TRK_4QOP.Maximum / 2)
				_4QOPTestPoint = CInt(Math.Floor(TRK_4QOP.Maximum / 2))
			Else
				TRK_4QOP.Value = Math.Max(TRK_4QOP.Minimum, _4QOPTestPoint)
				TXT_4QOPTestVal.Text = TRK_4QOP.Value
			End If


		End If

	End Sub

	Private Sub OPT_Est_FlowVol_CheckedChanged(sender As Object, e As EventArgs)
		'Change the units to Volumetric units
		Load_VolumetricFlowRate_Units(CMB_Est_FlowUnits)
	End Sub

	Private Sub OPT_Est_FlowMass_CheckedChanged(sender As Object, e As EventArgs)

		If OPT_Est_FlowMass.Checked Then
			'Change the units to Mass Flow Rate units based on Density
			If GetSpecialOutputFlags(0, False) < rho Then

				Load_MassFlowRate_Units(CMB_Est_FlowUnits)
			Else
				OPT_Est_FlowVol.Checked = True
			End If

		End If
	End Sub

	Private Sub OPT_Est_HeadHGL_CheckedChanged(sender As Object, e As EventArgs)
		'Change the units to Length units (HGL)
		Load_Length_Units(CMB_Est_HeadUnits)
		FRM_Est_Head.Text = "Head (per stage)"
	End Sub
	Private Sub OPT_Est_HeadPress_CheckedChanged(sender As Object, e As EventArgs)
		'Change the units to Pressure Differential units 
		Load_PressureDifferential_Units(CMB_Est_HeadUnits)
		FRM_Est_Head.Text = "Pressure (per stage)"
	End Sub
	'Redraw the Ns flyout when moving
	Private Sub FourQuadDataEntryForm_LocationChanged(sender As System.Object, e As System.EventArgs) Handles Me.LocationChanged
		' The beak form is hidden and reshown so it reopens at the form's new position.
		If FLY_EstNs.IsPopupOpen = True Then
			FLY_EstNs.HideBeakForm(True)
			FLY_EstNs.ShowBeakForm(True)
		End If
	End Sub
	Private Sub FourQuadDataEntryForm_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp


	End Sub

	Private Sub FourQuadDataEntryForm_Move(sender As System.Object, e As System.EventArgs) Handles Me.Move


	End Sub

	Private Sub BTN_Est_Select_Click(sender As Object, e As EventArgs)
		'Select the 4QData set based on the Ns Flyout
		Dim index As Integer
		' The data set is chosen from the calculated Ns, and the estimation inputs are then
		' written to the pump.
		index = FormJctObj.JPump.GetSuggested4QDataSetIndex(NsCalculated, True)

		CMB_FourQuadDataSource.AFTListSetSelectedItem(index, True)
		LBL_Ns_SuggestedSet.Text = GetPumpFourQuadText(index, False)
		FLY_EstNs.HideBeakForm()

		'Update the FourQuadParms and JPump object with all the test info
		TransferEstimationDataToFormObj(FormJctObj)

	End Sub

	Private Sub TransferEstimationDataToFormObj(ByRef formObjIn As JunctionCommon)
		With formObjIn.JPump
			'Need to set the JPump object with these values retrieved above-
			If OPT_Est_MC.Checked Then
				.InertiaEstimate_isCustom = False
			ElseIf OPT_Est_Custom.Checked Then
				.InertiaEstimate_isCustom = True
			End If

			If OPT_Est_FlowVol.Checked Then
				.InertiaEstimate_FlowType = FourQuadTestParameters.eFlowtype_Inertia.Volumetric
			ElseIf OPT_Est_FlowMass.Checked Then
				.InertiaEstimate_FlowType = FourQuadTestParameters.eFlowtype_Inertia.Mass
			End If

			If OPT_Est_HeadHGL.Checked Then
				.InertiaEstimate_PressType = FourQuadTestParameters.ePressuretype_Inertia.HGL
			ElseIf OPT_Est_HeadPress.Checked Then
				.InertiaEstimate_PressType = FourQuadTestParameters.ePressuretype_Inertia.Pressure
			End If

			' The text is assigned to numeric properties through implicit conversion under Option
			' Strict Off, so only numeric text is assigned. Units are stored only
			' when a value is given.
			If IsNumeric(TXT_Est_Flow.Text) Then
				.InertiaEstimate_RatedFlow = TXT_Est_Flow.Text 'SINGLE
				.InertiaEstimate_RatedFlowUnits = CMB_Est_FlowUnits.SelectedItem.ToString 'STRING 
			End If

			If IsNumeric(TXT_Est_Head.Text) Then
				.InertiaEstimate_RatedHead = TXT_Est_Head.Text 'SINGLE
				.InertiaEstimate_RatedHeadUnits = CMB_Est_HeadUnits.SelectedItem.ToString 'STRING
			End If
			' This is written unconditionally, so a combo with no selection raises
			' NullReferenceException.
			.InertiaEstimate_NumStages = CMB_Est_NumStages.SelectedItem.ToString 'INTEGER

			If IsNumeric(TXT_Est_Speed.Text) Then
				.InertiaEstimate_RatedSpeed = TXT_Est_Speed.Text 'SINGLE
			End If

			' Both diameters are needed. If either is blank or non-numeric, the units become "None" and the
			' earlier diameters stay on the pump.
			If IsNumeric(TXT_Est_DiamMax.Text) And IsNumeric(TXT_Est_DiamAct.Text) Then
				.InertiaEstimate_ImpellerMax = TXT_Est_DiamMax.Text 'SINGLE
				.InertiaEstimate_ImpellerActual = TXT_Est_DiamAct.Text 'SINGLE
				.InertiaEstimate_ImpellerUnits = CMB_Est_ImpellerDiamUnits.SelectedItem.ToString 'STRING
			Else
				.InertiaEstimate_ImpellerUnits = "None" 'STRING
			End If
		End With
		'Assign the Estimation values to the pump object...

	End Sub

	Private Sub CMB_Est_NumStages_DropDownClosed(sender As Object, e As EventArgs)

		' The field is recomputed from BEPHead rather than from its own text. The text only has to
		' be numeric for this to run.
		If TXT_Est_Head.Text = "" Then Exit Sub

		If IsNumeric(TXT_Est_Head.Text) Then

			'Divide the Head entered by the NS by the number of stages entered
			If FormJctObj.JPump.PressureType = FourQuadTestParameters.ePressuretype_Inertia.HGL Then
				' BEPHead is converted from feet to the pump's units and split per stage, then
				' rounded to whole numbers. For example, 300 ft over 3 stages gives "100".
				' FormatNumber may insert group separators.
				TXT_Est_Head.Text = FormatNumber((BEPHead * GetConversionFactor(FourQuadTestParameters.eLengthType_Inertia.Feet, "feet", FormJctObj.JPump.PressureUnits)) / CommonNumbers.CSingle(CStr(CMB_Est_NumStages.SelectedItem), False, False), 0)
			ElseIf FormJctObj.JPump.PressureType = FourQuadTestParameters.ePressuretype_Inertia.Pressure Then
				' The head is turned into psid using 32.17404 ft/s² gravity and the upstream
				' pipe's fluid, then converted to the selected pressure units.
				TXT_Est_Head.Text = FormatNumber((BEPHead * HToP(FormJctObj.GetUpstreamPipeIndex(False), 32.17404F, True, False) * Convert_From_psid(FormJctObj.JPump.PressureUnits)) / CommonNumbers.CSingle(CStr(CMB_Est_NumStages.SelectedItem), False, False), 0)
			End If
		End If
	End Sub

	Private Sub Transfer4QInfoToFormObj(ByRef formJctObjIn As JunctionCommon)
		With formJctObjIn.JPump
			'Set the Option early so that the format is setup
			If OPT_TransMeth_BEP.Checked Then
				.FourQuadEntry_TransformType = FourQuadTestParameters.eTransformationType.BEP
				.FourQuadRatedConditions = FourQuadTestParameters.eBaseOperatingPoint.BEP
			ElseIf OPT_TransMeth_SSOP.Checked Then
				.FourQuadEntry_TransformType = FourQuadTestParameters.eTransformationType.SSOP
				.FourQuadRatedConditions = FourQuadTestParameters.eBaseOperatingPoint.SSOP
			ElseIf OPT_TransMeth_Custom.Checked Then
				.FourQuadEntry_TransformType = FourQuadTestParameters.eTransformationType.CustomFlow
				' Custom flow still uses BEP as the rated operating point.
				.FourQuadRatedConditions = FourQuadTestParameters.eBaseOperatingPoint.BEP
			End If

			If OPT_TransMeth_Custom.Checked Then
				If Not String.IsNullOrEmpty(TXT_TransMeth_Flow.Text) Then
					If IsNumeric(TXT_TransMeth_Flow.Text) Then
						.FourQuadEntry_TransformFlow = TXT_TransMeth_Flow.Text 'Flow
					Else
						' -1 marks a missing or non-numeric custom flow.
						.FourQuadEntry_TransformFlow = -1
					End If
				Else
					.FourQuadEntry_TransformFlow = -1
				End If
			End If

			' -1 means no test point was chosen, and the pump keeps its earlier value.
			If _4QOPTestPoint <> -1 Then
				.FourQuadEntry_TransformTestedOP = _4QOPTestPoint 'Operating Point (as % of effic from 4Q curve)
			End If
		End With
	End Sub

	Private Sub DrawAllCompareGraphs()
		Dim size As Single

		' Size 8 is passed when the data panel is expanded, 12 otherwise.
		If PNL_4QData.IsExpanded Then
			size = 8
		Else
			size = 12
		End If

		Draw4QCompareCurve(1, size) 'head curves
		Draw4QCompareCurve(2, size) 'eff
		Draw4QCompareCurve(3, size) 'power
		' The slider is hidden only when SSOP is selected and graphs cannot be drawn.
		If OPT_TransMeth_SSOP.Checked Then
			If canDrawGraph Then
				Place4QOPTrackbar(TAB_Curve.SelectedIndex)
			Else
				TRK_4QOP.Visible = False
				PNL_SSOP.Visible = False
			End If
		End If


	End Sub

	Private Sub GRA_Head_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

	End Sub

	Private Sub GRA_Power_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
	End Sub

	Private Sub GRA_Efficiency_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs)


	End Sub

	Private Sub GRA_Efficiency_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

	End Sub

	Private Sub BTN_CopyImage_Click(sender As Object, e As EventArgs)
		' Errors are suppressed only in EXE_Mode; otherwise they propagate to the caller.
		If EXE_Mode Then On Error Resume Next
		' Tab order is head, efficiency, power, then the 4Q graph.
		Select Case TAB_Curve.SelectedIndex
			Case 0
				CopyGraph(GRA_Head)
			Case 1
				CopyGraph(GRA_Efficiency)
			Case 2
				CopyGraph(GRA_Power)
			Case 3
				CopyGraph(GRA_4Q)
		End Select
	End Sub

	Private Sub BTN_CopySet_Click(sender As Object, e As EventArgs)
		If EXE_Mode Then On Error Resume Next
		Select Case TAB_Curve.SelectedIndex
			Case 0
				CopyGraphData(GRA_Head, Nothing)
			Case 1
				CopyGraphData(GRA_Efficiency, Nothing)
			Case 2
				CopyGraphData(GRA_Power, Nothing)
			Case 3
				CopyGraphData(GRA_4Q, Nothing)
		End Select
	End Sub

	Private Sub FLY_EstNs_Hiding(ByVal sender As Object, ByVal e As DevExpress.Utils.FlyoutPanelEventArgs)
		IMG_LeftDownChev.Visible = True
		IMG_RightDownChev.Visible = True
	End Sub

	Private Sub FLY_EstNs_Showing(ByVal sender As Object, ByVal e As DevExpress.Utils.FlyoutPanelEventArgs)
		IMG_LeftDownChev.Visible = False
		IMG_RightDownChev.Visible = False

	End Sub

	Private Sub BTN_ScaleCANCEL_Click(sender As Object, e As EventArgs)
		FLY_GraphScale.HideBeakForm()
	End Sub

	Private Sub BTN_AdjustGraph_Click(sender As Object, e As EventArgs)
		If FLY_GraphScale.IsPopupOpen Then
			FLY_GraphScale.HideBeakForm()
		Else
			FLY_GraphScale.ShowBeakForm()
		End If
	End Sub

	Private Sub BTN_ScaleAUTO_Click(sender As Object, e As EventArgs)
		'Set the Automatically scale flag to True to indicate that...
		AutomaticallyScale(TAB_Curve.SelectedIndex) = True
		FLY_GraphScale.HideBeakForm()
		'Call the Draw all 4Q Graphs
		DrawAllCompareGraphs()
	End Sub

	Private Sub BTN_ScaleOK_Click(sender As Object, e As EventArgs)
		Dim msg As String
		Dim owner As Object

		'ERROR CHECKS
		'1) All fields must contain a value
		If Not TextExists(TXT_scaleMin) Then
			msg = "Minimum Y-value is missing."
			owner = Me
			ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, owner, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
			TXT_scaleMin.Focus()
			Exit Sub
		End If

		If Not TextExists(TXT_scaleMax) Then
			msg = "Maximum Y-value is missing."
			owner = Me
			ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, owner, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
			TXT_scaleMax.Focus()
			Exit Sub
		End If

		'2) Values in TXT_scaleMin and TXT_scaleMax must be numeric
		If Not IsNumeric(TXT_scaleMin.Text) Then
			msg = "Y-Scale must be a number."
			owner = Me
			ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, owner, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
			TXT_scaleMin.Focus()
			Exit Sub
		End If

		If Not IsNumeric(TXT_scaleMax.Text) Then
			msg = "Y-Scale must be a number."
			owner = Me
			ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, owner, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
			TXT_scaleMax.Focus()
			Exit Sub
		End If

		'3) TXT_scaleMax must be >= TXT_scaleMin
		If CommonNumbers.CDouble(TXT_scaleMax.Text, False, False) < CommonNumbers.CDouble(TXT_scaleMin.Text, False, False) Then
			msg = "Maximum must be greater than minimum."
			owner = Me
			ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, owner, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
			TXT_scaleMax.Focus()
			Exit Sub
		End If

		'Set the Automatically scale flag to False to indicate that...
		AutomaticallyScale(TAB_Curve.SelectedIndex) = False
		' The scale is stored per tab as a Point with X as the minimum and Y as the maximum. CInt
		' rounds to even, so 2.5 becomes 2 and fractional limits are lost.
		Me.YScale(TAB_Curve.SelectedIndex) = New Point(CInt(CommonNumbers.CDouble(TXT_scaleMin.Text, False, False)), CInt(CommonNumbers.CDouble(TXT_scaleMax.Text, False, False)))
		FLY_GraphScale.HideBeakForm()
		'Call the Draw all 4Q Graphs
		DrawAllCompareGraphs()
	End Sub

	Private Function TextExists(ByVal txtbox As TextBox) As Boolean
		' Whitespace-only text counts as present.
		If Not String.IsNullOrEmpty(txtbox.Text) Then Return True Else Return False
	End Function

	Private Sub OPT_RatioOf1_CheckedChanged(sender As Object, e As EventArgs)
		PNL_ImpellerRatio.Visible = False
		FRM_Est_Impeller.Width = 110

	End Sub

	Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs)
		PNL_ImpellerRatio.Visible = True
		FRM_Est_Impeller.Width = 409

	End Sub
End Class
