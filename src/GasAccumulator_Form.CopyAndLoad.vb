' Handles the gas accumulator junction form's data entry. It fills the form from a custom library
' entry or by copying another junction. It also validates fields before close, toggles
' highlighting of required fields with F2, jumps between junctions with F5 and prepares the form
' before it is shown. FormJctObj is a temporary junction created in SetFormObj; it holds the
' form's data. JctObj(0) serves as an auxiliary slot during copies. LoadFlag is set while controls
' are being filled so that the change handlers here return early instead of reacting to
' programmatic changes. Option Compare Text makes string comparisons such as "What is this?",
' "(None)" and "N/A" ignore case.
Option Compare Text

Partial Friend Class GasAccumulator_Form
	Inherits System.Windows.Forms.Form
	Implements iCommonJunctionForm

	''' <summary>
	''' Picking the "What is this?" entry opens the help topic on adding custom junction data and
	''' then calls LoadCustomData with LoadFlag set, so any selection change that call raises falls
	''' through without loading. "(None)" or no selection does nothing; any other name is looked up
	''' in the user library and loaded into the form.
	''' </summary>
	Private Sub CMB_CustomList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_CustomList.SelectedIndexChanged
		Dim CustomJctIndex As Integer
		Dim s As String

		' Errors are skipped only in EXE_Mode; otherwise they propagate.
		If EXE_Mode Then On Error Resume Next

		If LoadFlag = False And CMB_CustomList.Text = "What is this?" Then
			HelpSource.AFTHelp(HelpSource.HelpEnum.Adding_Custom_Junction_Data_to_the_Component_Database).OpenHelpFile()
			LoadFlag = True
			LoadCustomData(CMB_CustomList, 5)
			LoadFlag = False

		ElseIf CStr(CMB_CustomList.Text) = "(None)" Or CMB_CustomList.SelectedIndex < 0 Then
			Exit Sub

		Else
			' Blocks re-entry while a load is already under way; the not-found branch below clears
			' the flag again before leaving.
			If LoadFlag = True Then Exit Sub
			LoadFlag = True

			CustomJctIndex = GetCustomCompIndex(CMB_CustomList.Text)
			' An index of zero or less is treated as not found in the library.
			If CustomJctIndex <= 0 Then

				s = "Could not find specified custom junction type in user library."
				ShowMessage(s, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
				LoadFlag = False
				Exit Sub
			End If

			LoadDataFromCustomObj(CustomJctIndex)

        End If

    End Sub

	''' <summary>
	''' Discards every keystroke so the entry can only change by picking from the list.
	''' </summary>
	Private Sub CMB_SameAs_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CMB_SameAs.KeyPress
		e.Handled = True
	End Sub

	Private Sub CMB_SameAs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SameAs.SelectedIndexChanged
		Dim OtherObjIndex, OtherJctTag As Integer
		Dim SelectedString As String
		Dim CopyParentData As Boolean

		If EXE_Mode Then On Error Resume Next
		If LoadFlag Then Exit Sub

		SelectedString = CMB_SameAs.Text
		If String.IsNullOrEmpty(SelectedString) Then Exit Sub

		' The parent entry is recognised only when it is the first item; any other item's value is
		' an index into JctObj, and its Number is passed as the tag.
		If SelectedString = "Parent Junction Data" And CMB_SameAs.SelectedIndex = 0 Then
			OtherObjIndex = CMB_SameAs.AFTListSelectedValue
			OtherJctTag = 0
			CopyParentData = True
		Else

			OtherObjIndex = CMB_SameAs.AFTListSelectedValue
			OtherJctTag = JctObj(OtherObjIndex).Number
			' Choosing the junction being edited is a no-op.
			If OtherObjIndex = CurrentJctIndex Then Exit Sub
			CopyParentData = False

		End If

		'this formis an exception because it uses an auxillary object to store the data collected on this form before 
		'we can treat it like any other junction that uses the data collection form.

		CopyOtherJct(OtherObjIndex, OtherJctTag, CopyParentData)

		If HighlightOn Then ToggleHighlightTwice()
	End Sub


	''' <summary>
	''' The copy runs in this order. JctObj(0) is rebuilt as a fresh gas accumulator when an
	''' existing junction is edited or the slot is empty, then receives the on-screen values through
	''' FormJctObj. Next the copy dialog runs against it. The result is then copied back into
	''' FormJctObj without hydraulic data and the controls are reloaded.
	''' </summary>
	Private Sub CopyOtherJct(ByRef OtherJctIndex As Integer, ByRef OtherJctTag As Integer, ByRef CopyParentData As Boolean)
		Dim Temp_Form As CopyDataFromPipeJct_Form

		If EXE_Mode Then On Error Resume Next
		' Index 0 is the auxiliary slot itself, so it is never a copy source.
		If OtherJctIndex = 0 Then Exit Sub
		' Copying parent data requires an existing junction (CurrentJctIndex above 0).
		If CopyParentData = True And CurrentJctIndex = 0 Then Exit Sub
		If CurrentJctIndex > 0 Or JctObj(0) Is Nothing Then
			JctObj(0) = Nothing
			JctObj(0) = New JunctionCommon
			JctObj(0).InitializeJctType(JunctionType.GasAccumulator)
		End If

		'transfer form data to aux form object
		Transfer_GasAccumulator_Data(False)
		' JctObj(0) starts from the values currently on screen, not from the stored junction.
		JctObj(0).CopyMeFrom(FormJctObj, JunctionCopyCode.JunctionCopyCodeFull)

		Temp_Form = New CopyDataFromPipeJct_Form
		With Temp_Form
			.OtherObjTag = OtherJctTag
			.OtherObjIndex = OtherJctIndex

            If CopyParentData = True Then
                ' Only the parent copy needs the junction type passed in.
                .OtherJctType = FormJctObj.JctType
                .ShowJctSameAsParent(Me)
            Else
                .ShowJctSameAs(Me)
            End If

            ' On cancel the form data is left untouched; slot 0 is released only when an existing
            ' junction is being edited, the same rule used after a completed copy.
            If .Cancelled = True Then
				If CurrentJctIndex > 0 Then JctObj(0) = Nothing
				Temp_Form = Nothing
				Exit Sub
			End If

		End With

		Temp_Form = Nothing

		'copy data from pipe object to form (which has an auxillary pipe object used to store data)
		FormJctObj.CopyMeFrom(JctObj(0), JunctionCopyCode.JunctionCopyCodeFullNoHydData)


		' LoadFlag keeps the control-change handlers from firing while Load_GasAccumulatorData
		' refills the controls.
		LoadFlag = True
		Load_GasAccumulatorData()
		LoadFlag = False

		If CurrentJctIndex > 0 Then JctObj(0) = Nothing
		If HighlightOn Then ToggleHighlightTwice()

	End Sub


	Private Sub CMB_SameAs_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SameAs.Leave
		' Clearing the selection on leave lets the same entry be chosen again later and still
		' raise SelectedIndexChanged.
		CMB_SameAs.SelectedIndex = -1
	End Sub

	''' <summary>
	''' Every check runs even after one fails, and each may set ErrorFlag. The result is True only
	''' when no check set ErrorFlag and CloseFormFlag is still True at the end.
	''' </summary>
	Private Function DataOnCloseOK() As Boolean

		'This sub checks the validity of the data in the text boxes
		'on the form

		Dim ErrorFlag As Boolean
		Dim InitialVolume, MaxVolume, MinVolume As Single

		Dim GetData As Boolean = True

		If EXE_Mode Then On Error Resume Next
		ErrorFlag = False

		CloseFormFlag = True

		' The junction number is checked only for an existing junction; an empty box is refilled
		' from the stored junction's number.
		If CurrentJctIndex > 0 Then
			If String.IsNullOrEmpty(TXT_JctNumber.Text) Then 'this situation arises when a jct branch is deleted from the diagram and you attempt to reconnect it.
				TXT_JctNumber.Text = JctObj(CurrentJctIndex).Number
			Else
				ChkJctNum(Me, ErrorFlag)
			End If
		End If


		CheckSpecWinPressure(TXT_InitialPressure, CMB_InitialPressureUnits, "Initial pressure", ErrorFlag, OPT_InitialPressure_Pressure.Checked)

        CheckParameterMagnitude(TXT_Cd_In, "Discharge Coefficient", 0, magnitudeValueTypeEnum.GreaterThan, 1, magnitudeValueTypeEnum.NoCheck, ErrorFlag, False)
		CheckParameterMagnitude(TXT_Cd_Out, "Discharge Coefficient", 0, magnitudeValueTypeEnum.GreaterThan, 1, magnitudeValueTypeEnum.NoCheck, ErrorFlag, False)
		CheckParameterMagnitude(TXT_FlowArea, "Flow Area", 0, magnitudeValueTypeEnum.GreaterThan, 1, magnitudeValueTypeEnum.NoCheck, ErrorFlag, False)

		CheckParameterMagnitude(TXT_FrictionFactor, "Friction Factor", 0, magnitudeValueTypeEnum.GreaterThanEqualTo, 1, magnitudeValueTypeEnum.NoCheck, ErrorFlag, False)
		CheckParameterMagnitude(TXT_Length, "Pipe Length", 0, magnitudeValueTypeEnum.GreaterThan, 1, magnitudeValueTypeEnum.NoCheck, ErrorFlag, False)

		CheckParameterMagnitude(TXT_InitialGasVolume, "Initial Volume", 0, magnitudeValueTypeEnum.GreaterThan, 1, magnitudeValueTypeEnum.NoCheck, ErrorFlag, False)

		If Not String.IsNullOrEmpty(TXT_InitialGasVolume.Text) Then InitialVolume = CSingle(TXT_InitialGasVolume.Text, False, False)
		' When an initial volume is given it bounds the others. For example, with an initial
		' volume of 2, max volume must be at least 2 and min volume must be above 0 and at most 2.
		' Without it both only need to be positive.
		If InitialVolume > 0 Then
			CheckParameterMagnitude(TXT_MaxGasVolume, "Max Volume", InitialVolume, magnitudeValueTypeEnum.GreaterThanEqualTo, 1, magnitudeValueTypeEnum.NoCheck, ErrorFlag, False)
			CheckParameterMagnitude(TXT_MinGasVolume, "Min Volume", 0, magnitudeValueTypeEnum.GreaterThan, InitialVolume, magnitudeValueTypeEnum.LessThanEqualTo, ErrorFlag, False)
		Else
			CheckParameterMagnitude(TXT_MaxGasVolume, "Max Volume", 0, magnitudeValueTypeEnum.GreaterThan, 1, magnitudeValueTypeEnum.NoCheck, ErrorFlag, False)
			CheckParameterMagnitude(TXT_MinGasVolume, "Min Volume", 0, magnitudeValueTypeEnum.GreaterThan, 1, magnitudeValueTypeEnum.NoCheck, ErrorFlag, False)
		End If

		CheckParameterMagnitude(TXT_Polytropic, "Polytropic Constant", 0, magnitudeValueTypeEnum.GreaterThan, 1, magnitudeValueTypeEnum.NoCheck, ErrorFlag, False)

		' Pressure, temperature and tank fields are checked only when enabled, so disabled options
		' do not block closing.
		If TXT_KnownInitialPressure.Enabled Then ChkSpecWinPress(TXT_KnownInitialPressure, CMB_KnownInitialPressureUnits, "Initial Pressure", ErrorFlag, True)
		If TXT_ReliefPressure.Enabled Then ChkSpecWinPress(TXT_ReliefPressure, CMB_ReliefPressureUnits, "Accumulator Relief Pressure", ErrorFlag, True)
		If TXT_RefGasPressure.Enabled Then ChkSpecWinPress(TXT_RefGasPressure, CMB_RefGasPressureUnits, "Precharge Gas Pressure", ErrorFlag, True)
		If TXT_RefGasVolume.Enabled Then
			CheckParameterMagnitude(TXT_RefGasVolume, "Precharge Gas Volume", 0, magnitudeValueTypeEnum.GreaterThan, 1, magnitudeValueTypeEnum.NoCheck, ErrorFlag, False)
			' Precharge volume must lie between min volume and both max volume and tank volume.
			' For example, with min 1, max 4 and tank 3, a precharge of 3.5 fails the tank check.
			If Not String.IsNullOrEmpty(TXT_MaxGasVolume.Text) Then MaxVolume = CSingle(TXT_MaxGasVolume.Text, False, False)
			If MaxVolume > 0 Then
                CheckParameterMagnitude(TXT_RefGasVolume, "Precharge Gas Volume", 0, magnitudeValueTypeEnum.NoCheck, MaxVolume, magnitudeValueTypeEnum.LessThanEqualTo, ErrorFlag, False)
				' Resetting MaxVolume stops an empty tank-volume box from reusing the max gas
				' volume in the tank check below.
				MaxVolume = 0
			End If

			If Not String.IsNullOrEmpty(TXT_MinGasVolume.Text) Then MinVolume = CSingle(TXT_MinGasVolume.Text, False, False)
			If MinVolume > 0 Then
                CheckParameterMagnitude(TXT_RefGasVolume, "Precharge Gas Volume", MinVolume, magnitudeValueTypeEnum.GreaterThanEqualTo, 1, magnitudeValueTypeEnum.NoCheck, ErrorFlag, False)
			End If
			If Not String.IsNullOrEmpty(TXT_TankVolume.Text) Then MaxVolume = CSingle(TXT_TankVolume.Text, False, False)
            If MaxVolume > 0 Then
                CheckParameterMagnitude(TXT_RefGasVolume, "Precharge Gas Volume", 0, magnitudeValueTypeEnum.GreaterThan, MaxVolume, magnitudeValueTypeEnum.LessThanEqualTo, ErrorFlag, False)
			End If
		End If

		If TXT_RefGasTemperature.Enabled Then CheckSpecWinTemperature(TXT_RefGasTemperature, CMB_RefGasTemperatureUnits, ErrorFlag)
		If TXT_LiquidTemperature.Enabled Then CheckSpecWinTemperature(TXT_LiquidTemperature, CMB_LiquidTemperatureUnits, ErrorFlag)

		' A box showing "N/A" is skipped.
		If TXT_TankVolume.Enabled AndAlso (TXT_TankVolume.Text <> "N/A") Then CheckParameterMagnitude(TXT_TankVolume, "Tank Volume", 0, magnitudeValueTypeEnum.GreaterThan, 1, magnitudeValueTypeEnum.NoCheck, ErrorFlag, False)
		If TXT_TankHeightOrLength.Enabled AndAlso (TXT_TankHeightOrLength.Text <> "N/A") Then
			' Only the message label differs by tank type; variable geometry gets no height or
			' length check.
			Select Case CMB_TankType.AFTListSelectedValue
				Case GasAccumulator.tankGeometryType.vertical
					CheckParameterMagnitude(TXT_TankHeightOrLength, "Tank Height", 0, magnitudeValueTypeEnum.GreaterThan, 1, magnitudeValueTypeEnum.NoCheck, ErrorFlag, False)
				Case GasAccumulator.tankGeometryType.horizontal
					CheckParameterMagnitude(TXT_TankHeightOrLength, "Tank Length", 0, magnitudeValueTypeEnum.GreaterThan, 1, magnitudeValueTypeEnum.NoCheck, ErrorFlag, False)
			End Select
		End If

		If TXT_TankDiameter.Enabled AndAlso (TXT_TankDiameter.Text <> "N/A") Then CheckParameterMagnitude(TXT_TankDiameter, "Tank Diameter", 0, magnitudeValueTypeEnum.GreaterThan, 1, magnitudeValueTypeEnum.NoCheck, ErrorFlag, False)

		' CloseFormFlag was set True at the start; if a check cleared it, closing is refused.
		If CloseFormFlag = False Then ErrorFlag = True
		If ErrorFlag = True Then GetData = False

		Return GetData

	End Function
	'Turn Highlight on and off F2 Key
	Private Sub GasAccumulatorForm_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.DoubleClick
		' Double-clicking the form acts like pressing F2.
		GasAccumulatorForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
	End Sub
	''' <summary>
	''' FormJctObj is replaced by a new temporary gas accumulator junction, so nothing from a
	''' previous use of the form carries over.
	''' </summary>
	Private Sub SetFormObj()

		FormJctObj = Nothing
		FormJctObj = New JunctionCommon
		FormJctObj.InitializeJctType(JunctionType.GasAccumulator)
		FormJctObj.ThisIsATempObj = True

	End Sub

	''' <summary>
	''' F2 toggles highlighting, F5 jumps to another junction and F1 opens help.
	''' </summary>
	Private Sub GasAccumulatorForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

		Dim KeyCode As Integer = eventArgs.KeyCode
		Dim Shift As Integer = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.F2 Then

			HighlightOn = Not HighlightOn
			' Keeps the global highlight menu option in step when the form's state differs from
			' the stored preference.
			If ParameterData.Highlight <> (HighlightOn) Then FORMMDI.MNU_OptionsHighlight(True)
			Dim ColorChoice As System.Drawing.Color
			Dim ColorChoiceLabel As System.Drawing.Color

			If HighlightOn = True Then

				ColorChoice = GetHighlightColor()
				ColorChoiceLabel = ColorChoice
				' The needed-pipes label shows only for an existing junction with no connected pipes.
				If FormJctObj.NumberOfPipes < 1 And CurrentJctIndex > 0 Then LBL_NeededPipes.Visible = True

				If OPT_KnownGasPressure.Checked Then TXT_KnownInitialPressure.BackColor = ColorChoice
				' Which boxes are highlighted follows the chosen gas volume method: actual initial
				' volume needs only that box, the reference methods need pressure and volume, and
				' the non-isothermal method adds temperatures.
				If OPT_GasVolume_ActualInitial.Checked Then
					TXT_InitialGasVolume.BackColor = ColorChoice
				ElseIf OPT_RefIsothermal.Checked Then
					TXT_RefGasPressure.BackColor = ColorChoice
					TXT_RefGasVolume.BackColor = ColorChoice
				ElseIf OPT_NonIsothermal.Checked Then
					TXT_RefGasPressure.BackColor = ColorChoice
					TXT_RefGasVolume.BackColor = ColorChoice
					TXT_RefGasTemperature.BackColor = ColorChoice
					If OPT_LiquidTemperatureType_UserSpecified.Checked Then TXT_LiquidTemperature.BackColor = ColorChoice
				End If

				' The selected option names the tank dimension derived from the other two. Those
				' two are highlighted, and the derived box is given the Control colour further
				' below whether highlighting is on or off.
				If FRM_TankGeometry.AFTChecked Then
                    Select Case CMB_TankType.SelectedValue
                        Case GasAccumulator.tankGeometryType.vertical, GasAccumulator.tankGeometryType.horizontal
                            Select Case True
                                Case OPT_Volume.Checked
                                    TXT_TankHeightOrLength.BackColor = ColorChoice
                                    TXT_TankDiameter.BackColor = ColorChoice
                                Case OPT_HeightOrLength.Checked
                                    TXT_TankVolume.BackColor = ColorChoice
                                    TXT_TankDiameter.BackColor = ColorChoice
                                Case OPT_Diameter.Checked
                                    TXT_TankVolume.BackColor = ColorChoice
                                    TXT_TankHeightOrLength.BackColor = ColorChoice
                            End Select
                        Case GasAccumulator.tankGeometryType.variableGeometry
                    End Select
				End If

			Else
				' Turning highlighting off resets every conditionally coloured box, regardless of
				' which options are selected.
				ColorChoice = SystemColors.Window
				ColorChoiceLabel = SystemColors.Control
				LBL_NeededPipes.Visible = False

				TXT_KnownInitialPressure.BackColor = ColorChoice
				TXT_InitialGasVolume.BackColor = ColorChoice
				TXT_RefGasPressure.BackColor = ColorChoice
				TXT_RefGasVolume.BackColor = ColorChoice
				TXT_RefGasTemperature.BackColor = ColorChoice
				TXT_LiquidTemperature.BackColor = ColorChoice

				TXT_TankVolume.BackColor = ColorChoice
				TXT_TankHeightOrLength.BackColor = ColorChoice
				TXT_TankDiameter.BackColor = ColorChoice
			End If

			' These boxes and the optional short pipe, restrictor and relief fields are coloured
			' in both states, using whichever colour was chosen above.
			TXT_Elevation.BackColor = ColorChoice
			LBL_NeededPipes.BackColor = ColorChoiceLabel
			TXT_Polytropic.BackColor = ColorChoice

			If FRM_ShortPipe.AFTChecked Then
				TXT_FrictionFactor.BackColor = ColorChoice
				TXT_PipeDiameter.BackColor = ColorChoice
				TXT_Length.BackColor = ColorChoice
				TXT_ElevChange.BackColor = ColorChoice
			End If


			If FRM_FlowRestrictor.AFTChecked Then
				TXT_Cd_In.BackColor = ColorChoice
				TXT_Cd_Out.BackColor = ColorChoice
				TXT_FlowArea.BackColor = ColorChoice
			End If

			If CHK_ReliefValve.CheckState = CheckState.Checked Then TXT_ReliefPressure.BackColor = ColorChoice

			If OPT_Volume.Checked Then
				TXT_TankVolume.BackColor = SystemColors.Control

			ElseIf OPT_HeightOrLength.Checked Then
				TXT_TankHeightOrLength.BackColor = SystemColors.Control

			ElseIf OPT_Diameter.Checked Then
				TXT_TankDiameter.BackColor = SystemColors.Control

			End If

			'jump
		ElseIf KeyCode = System.Windows.Forms.Keys.F5 And MaxJctIndex > 1 And FormUsage <> specwinUsageEnum.specwinUsageNormalNoJump Then
			' Ctrl passes the negated current index with False, Shift the index with True, and
			' Ctrl+Shift the negated index with True. No modifier passes the index with False. A
			' jump is offered only when more than one junction exists and the form's usage allows
			' jumping.
			Select Case eventArgs.Modifiers

				Case Keys.Control
					JumpToJctIndex = FindNextJct(-CurrentJctIndex, False)
				Case Keys.Shift
					JumpToJctIndex = FindNextJct(CurrentJctIndex, True)
				Case Keys.Shift + Keys.Control
					JumpToJctIndex = FindNextJct(-CurrentJctIndex, True)
				Case Else
					JumpToJctIndex = FindNextJct(CurrentJctIndex, False)
			End Select
			BTN_Jump_Click(BTN_Jump, New System.EventArgs())
			KeyCode = 0 'don't let help come up

		ElseIf KeyCode = System.Windows.Forms.Keys.F1 Then
			BTN_Help_Click(BTN_Help, New System.EventArgs())
			KeyCode = 0

		End If

	End Sub


	Private Sub GasAccumulatorForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Enter closes the form through BTN_OK only when the preference is set.
		If GeneralPref.EnterToCloseForm Then
			Me.AcceptButton = BTN_OK
		Else
			Me.AcceptButton = Nothing
		End If

        Call SetFonts(Me)

    End Sub

	''' <summary>
	''' Must run before the form is shown. It resets the cancel and jump state, creates FormJctObj
	''' and sets styles before any grid sizing. It then runs the common junction load, sizes the
	''' variable geometry grid and finally records two built-data strings of FormJctObj as they
	''' stand on entry.
	''' </summary>
	Public Sub SetupFormBeforeLoad()

		Cancelled = False
		JumpToJctIndex = 0
		JumpToPipeIndex = 0

		Me.ForeColor = SystemColors.WindowText

		SetFormObj()

		SetTabIconImages()
		TAB_Specs.ImageList = TabIcons

		'set object before calling initialize to avoid initialize setting up grid via load data
		SetFormStyles(Me, 0) 'set grid visual data before doing any grid sizing
		Call New_JctLoad()
		TAB_Specs.SelectedTab = TAB_GasAccumulator

		SizeGridGeneric(GRD_VariableGeometry, 10, 0, False, False)

		SuppressClearOutput = True
        FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
        OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)

    End Sub

	''' <summary>
	''' Returns True as soon as a column width of GRD_PipeData differs from GridWidth, the header
	''' row is not 450 high, or any later row is not 285 high. For example, matching widths with a
	''' 450 header but one row at 300 return True. Otherwise it returns False.
	''' </summary>
	Private Function GridResize()

		Dim row As Integer
		Dim col As Integer

		If EXE_Mode Then On Error Resume Next

		'Check width of columns/height of rows against arrays stored at the form level (used to restore column widths to user settings)

		With GRD_PipeData
			GridResize = False
			For col = 0 To .Cols - 1
				If .ColWidth(col) <> GridWidth(col) Then
					GridResize = True
					Exit Function
				End If
			Next col

			If .RowHeight(0) <> 450 Then
				GridResize = True
			Else
				For row = 1 To .Rows - 1
					If .RowHeight(row) <> 285 Then
						GridResize = True
						Exit Function
					End If
				Next row
			End If
		End With

    End Function


End Class
