' Event handlers for the curve fit form, sharing the form's column arrays, load flag and status
' fields. Editing either data grid rebuilds the constants grid headers. Choosing a fit type
' reshapes the order combo, button caption, constants grid and equation image, and writes the fit
' type into each dependent-Y column's constants. Outside of loading, the handler then marks the
' configuration as editing, clears the graphs and zeroes constant counts before the equation is
' refreshed. A timer flashes the create button a preference-limited number of times, and F1 opens
' help.
Option Strict Off
Option Explicit On
Imports AFT.RegularExpressions
Partial Friend Class CurveFit_Form
	Inherits System.Windows.Forms.Form
	
#Region "Remember Position Special Code"

#End Region

	''' <summary>
	''' The fit type handler below refills this combo each time a polynomial, log data or variable-K
	''' fit is chosen.
	''' </summary>
	Public WithEvents CMB_CurveOrder As AFTComboBox

	''' <summary>
	''' After every cell edit the constants grid headers are recomputed; the enthalpy grid handler
	''' does the same.
	''' </summary>
	Private Sub GRD_PressDensity_AfterEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_PressDensity.AfterEdit
		SetConstantGridHeaders()
	End Sub


	Private Sub GRD_PressEnthalpy_AfterEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_PressEnthalpy.AfterEdit
		SetConstantGridHeaders()
	End Sub

	Private Sub LST_CurveFitType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_CurveFitType.SelectedIndexChanged
		Dim ColIndex As Integer
		Dim I As Integer

		'exit sub in case of error
		If (EXE_Mode) Then On Error GoTo 0

		With LST_CurveFitType
			' With no selection, nothing is reconfigured and the status, graph and equation steps
			' are skipped too.
			If .SelectedIndex < 0 Then Exit Sub

			Select Case .AFTListSelectedValue
				' Log data fits are stored on each Y column as the polynomial type, so both share
				' one constants path.
				Case curvefittypeEnums.curvefittypePolynomial, curvefittypeEnums.curvefittypeLogData
					CMB_CurveOrder.Visible = True
					LBL_CurveOrder.Visible = True
					BTN_PerformCurveFit.Text = "         Generate Curve &Fit Now"
					GRD_Constants.Visible = True
					IMG_Equation.Visible = True
					For ColIndex = 1 To NumDataCols
						If ColDependantType(ColIndex) = colDependantTypeEnum.colDependantY Then
							ColCurveFitConstants(ColIndex).CurveFitType = curvefittypeEnums.curvefittypePolynomial
						End If
					Next ColIndex
					Select Case mvarFormUsageType
						'NSL Vapor Pressure and Recondenser Pressure curve fit dialog
						Case formusageEnum.formusageNSLHerschelBulkley, formusageEnum.formusageNSLVaporPressure, formusageEnum.formusageNSLRecondenserPressure
							With CMB_CurveOrder
								.BindStart()
								' The loop runs once, so these usages can only use order 1, which
								' is preselected.
								For I = 1 To 1
									.AFTListAdd(CStr(I), I)
								Next I
								.BindEnd()
								.AFTListSetSelectedItem("1", True)
							End With
						Case Else
							With CMB_CurveOrder
								.BindStart()
								' Orders 0 through 4 are offered here, with 2 preselected.
								For I = 0 To 4
									.AFTListAdd(CStr(I), I)
								Next I
								.BindEnd()
								.AFTListSetSelectedItem("2", True)
							End With
					End Select
					LBL_CurveOrder.Text = "Curve Fit Order"
				Case curvefittypeEnums.curvefittypeVariableK
					CMB_CurveOrder.Visible = True
					LBL_CurveOrder.Visible = True
					BTN_PerformCurveFit.Text = "         Generate Curve &Fit Now"
					GRD_Constants.Visible = True
					IMG_Equation.Visible = True
					For ColIndex = 1 To NumDataCols
						If ColDependantType(ColIndex) = colDependantTypeEnum.colDependantY Then
							ColCurveFitConstants(ColIndex).CurveFitType = curvefittypeEnums.curvefittypeVariableK
						End If
					Next ColIndex
					With CMB_CurveOrder
						.BindStart()
						For I = 0 To 2
							' Each item gets the value -1, so only the text 0, 1 or 2 tells them
							' apart; item index 2 is selected.
							.AFTListAdd(CStr(I), -1)
						Next I
						.BindEnd()
						.SelectedItem = .AFTList(2)
					End With
					LBL_CurveOrder.Text = "# of Constants"
				' Interpolation uses no constants, so the order controls, constants grid and
				' equation image are hidden and the button only graphs.
				Case curvefittypeEnums.curvefittypeXYInterpolation
					CMB_CurveOrder.Visible = False
					LBL_CurveOrder.Visible = False
					BTN_PerformCurveFit.Text = "Graph Data Now"
					GRD_Constants.Visible = False
					IMG_Equation.Visible = False
					For ColIndex = 1 To NumDataCols
						If ColDependantType(ColIndex) = colDependantTypeEnum.colDependantY Then
							ColCurveFitConstants(ColIndex).CurveFitType = curvefittypeEnums.curvefittypeXYInterpolation
						End If
					Next ColIndex
			End Select
		End With

		' A pristine configuration is promoted to Editing; during load any other status is left as it is,
		' while a fit type change after load returns the status to Editing.
		If mvarPumpConfigDataStatus = ConfigStatus.statusNONE Then mvarPumpConfigDataStatus = ConfigStatus.statusEditing

		' Only a change made after loading discards graphs and zeroes constant counts, so fits
		' loaded with the form are kept.
		If Not LoadFlag Then
			PumpConfigDataStatus = ConfigStatus.statusEditing
			Call ClearGraphs()
			For ColIndex = 1 To NumDataCols
				If ColDependantType(ColIndex) = colDependantTypeEnum.colDependantY Then
					ColCurveFitConstants(ColIndex).NumConstants = 0
				End If
			Next ColIndex
		End If

		' The equation is refreshed for every handled selection, whether or not the form is
		' loading.
		Call UpdateEqn()
	End Sub

	Private Sub TIM_ButtonFlash_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TIM_ButtonFlash.Tick
		With BTN_Create
			' While the button is hidden, disabled or loading, ticks change nothing and the timer
			' keeps running.
			If .Visible And .Enabled And Not LoadFlag Then
				' The count rises only when switching to the flash color. With NumFlashes = 3,
				' ticks one to six give three flashes, and tick seven stops the timer.
				If ButtonFlashCount < ComponentData.GeneralPref.NumFlashes Then
					If .BackColor = System.Drawing.SystemColors.Control Then
						ButtonFlashCount = ButtonFlashCount + 1
						.BackColor = CodeBase.FlashColor
					Else
						.BackColor = System.Drawing.SystemColors.Control
					End If
				Else
					ButtonFlashCount = 0
					TIM_ButtonFlash.Enabled = False
					.BackColor = System.Drawing.SystemColors.Control
				End If
			End If

		End With

	End Sub

	Private Sub CurveFitConfigurationForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim KeyCode As Integer = eventArgs.KeyCode
		Dim Shift As Integer = eventArgs.KeyData \ &H10000

		' Ctrl+K is kept out of the help check; F1 otherwise runs the help button's click handler.
		If eventArgs.Modifiers = Keys.Control And eventArgs.KeyCode = Keys.K Then
		Else
			If KeyCode = Keys.F1 Then BTN_Help_Click(BTN_Help, New System.EventArgs())
		End If

	End Sub
End Class
