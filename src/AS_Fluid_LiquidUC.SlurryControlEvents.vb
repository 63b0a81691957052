' Handles the slurry events of the liquid user control. The M-exponent curve-fit and variable-G
' dialogs copy their results back only when they close with OK, while the solids library dialog is
' always followed by a refill of the solids combo. Override checkboxes lock or unlock single solid
' and viscosity fields and reload the stored value when unlocked. Each unit combo keeps its
' previous unit in its Tag, so a selection change rescales the shown value from Tag to the new
' Text and then stores the new Text in Tag. Every override checkbox handler returns at once while
' LoadFlag is set, so filling the form does not trigger it.
Imports EGIS.ShapeFileLib
Imports DevExpress.XtraSpreadsheet.Commands.Internal
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports AFT.FTCrypt
Imports DevExpress.XtraCharts
Imports CodeBase.ACOE_Form

Partial Friend Class AS_Fluid_LiquidUC
	Inherits System.Windows.Forms.UserControl

#Region " Macros "
	Private Sub BTN_EditSolidDB_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_EditSolidDB.Click
		Dim OldName As String
		' The current name is saved before the library dialog runs, because FillSolidsCombo
		' rebuilds the list afterwards and the previous selection has to be found again by its
		' text.
		OldName = CMB_SolidName.Text

		Dim myForm As LibraryMgr_Form = New LibraryMgr_Form(LibraryMgr_Form.LibrarySection.Solids)
		myForm.ShowDialog(Me)

        Me.FillSolidsCombo()

		' With no prior selection there is nothing to restore, so the refilled combo keeps
		' whatever state FillSolidsCombo left it in.
		If Not CommonStrings.EmptyString(OldName) Then
			' The combo goes through a local variable and is assigned back after the helper call;
			' the text box and unit combo handlers below use the same pattern.
			Dim CMB_SolidNameTemp As AFTComboBox = CMB_SolidName
			Dim DefaultValue As String = OldName
            CommonControls.Change_ComboBox_ListIndex(CMB_SolidNameTemp, DefaultValue, False, False, False)
			CMB_SolidName = CMB_SolidNameTemp
		End If
	End Sub

    Private Sub BTN_Search_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Search.Click

        ' Error suppression is switched on only in EXE_Mode, so in any other mode an error raised
        ' by the search still surfaces.
        If EXE_Mode Then
            On Error Resume Next
        End If
		SearchChempak(LVW_AvailableFluids)

        With LVW_AvailableFluids
            ' Focus is moved only when the list can actually take it, which lets the user browse
            ' the results straight away.
            If .Enabled And .Visible Then
                .Focus()
            End If
        End With
    End Sub

	Private Sub BTN_CalcSlurryProps_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_CalcSlurryProps.Click
		'run simple slurry calculations

		Dim MsgText As String
		Dim InputTemperature As Single
        Dim UserResponse As System.Windows.Forms.DialogResult
		Dim ShowMessageLocal As Object
		Dim TextBoxTemp As System.Windows.Forms.TextBox


        ' While the form is loading, a blank temperature is ignored without a prompt; otherwise
        ' the user is told and sent to the empty box.
        If String.IsNullOrEmpty(TXT_SimpleTemperature.Text) Then
            If LoadFlag Then Return
            MsgText = "First enter a Temperature."
            ShowMessageLocal = Me
            ShowMessage(MsgText, 0, MsgBoxStyle.Exclamation, ShowMessageLocal)

            TextBoxTemp = TXT_SimpleTemperature
            With TextBoxTemp
                If .Enabled And .Visible Then
                    .Focus()
                End If
            End With
            Exit Sub
        End If

		' The typed value is converted from the display unit to the fluid object's own temperature
		' unit, so the range test below compares like with like.
		InputTemperature = ConvertTemperature(CommonNumbers.CSingle(TXT_SimpleTemperature.Text), CMB_SimpleTemperatureUnits.Text, CurrentFluidObj.TemperatureUnits)

		' Out of range only asks. Any answer other than No goes on with the calculation, and No
		' clears the shown properties so they do not look like results for the new input. The
		' second button is made the default.
		If InputTemperature < CurrentFluidObj.MinTemp Or InputTemperature > CurrentFluidObj.MaxTemp Then
			MsgText = FluidIndVarText(CurrentFluidObj.IndependentVariableType) & " is outside range of " & LBL_SimpleTempRange.Text & ". Do you want to calculate properties anyway?"
			ShowMessageLocal = Me
			UserResponse = ShowMessage(MsgText, 4, MsgBoxStyle.Exclamation, ShowMessageLocal, , System.Windows.Forms.MessageBoxDefaultButton.Button2)
			If UserResponse = System.Windows.Forms.DialogResult.No Then
				ClearProperties()
				Exit Sub
			End If
		End If

		'check for valid concentrations, exit sub if invalid
		If Not IsConcentrationOK() Then
			Exit Sub
		End If

		If IsSolidsInfoOK() Then
			TransferSimpleSlurryPropertyData()

			If CloseFormFlag = False Then
				'some error detected - get out

				Exit Sub
			End If
		End If

	End Sub

	Private Sub BTN_SlurryCalcM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SlurryCalcM.Click
		Dim myForm As SSLMParamCurveFit_Form
		Dim Response As System.Windows.Forms.DialogResult

		myForm = New SSLMParamCurveFit_Form

		' The dialog is told whether the slurry option group is on choice 1, and it is shown
		' modally once ShowSlurryForm has prepared it.
		myForm.IsWaterSlurry = (GetOption(Me) = 1)
		myForm.ShowSlurryForm(Me)

		Response = myForm.ShowDialog()

		If Response = System.Windows.Forms.DialogResult.OK Then
			mvarLocalSlurryMRawData.CopyMeFrom(myForm.RawDataObj)
			' Raw data counts as used only with at least two points. For example, a single point
			' copied in sets LocalSlurryMRawDataUsed to 0, while the copied data is still kept.
			If mvarLocalSlurryMRawData.NumDataPoints >= 2 Then
				LocalSlurryMRawDataUsed = 1
			Else
				LocalSlurryMRawDataUsed = 0
			End If

			' The fitted M is written to the text box with 3 as the last formatting argument.
			' Cancelling leaves both the box and the raw data untouched.
			TXT_SolidM.Text = FormattedNumber(myForm.SolidM, myForm.SolidM, myForm.SolidM, 3)
		End If
		' The dialog is disposed on every path because it is created new on each click.
		myForm.Dispose()

	End Sub

	Private Sub BTN_SlurryResetAlias_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SlurryResetAlias.Click
		With CurrentFluidObj
			' The alias is reset on the fluid object first and then mirrored into the text box, so
			' the two stay the same.
			.FluidNameAlias = "Water slurry"
			TXT_SlurryAlias.Text = .FluidNameAlias
		End With
	End Sub

	Private Sub BTN_VariableG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_VariableG.Click
		Dim myForm As General_Table_Form
		Dim strResponse As System.Windows.Forms.DialogResult

		myForm = New General_Table_Form
		' The dialog edits ComponentData.SystemData.VariableGTable, which is system-wide data
		' rather than data owned by this control.
		myForm.ShowVariableG(ComponentData.SystemData.VariableGTable)
		strResponse = myForm.ShowDialog()

		If strResponse = System.Windows.Forms.DialogResult.OK Then
			' The grid is written back into the table only on OK, so Cancel discards the grid
			' edits.
			myForm.XferGridRawData(ComponentData.SystemData.VariableGTable, 1, 1)
		End If
		myForm.Dispose()

	End Sub

	Private Sub CHK_SlurryViscosityOverride_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SlurryViscosityOverride.CheckStateChanged
        If LoadFlag Then Return

        Dim TextBoxTemp As System.Windows.Forms.TextBox
        Dim UnitComboTemp As AFTUnitComboBox

		' In the Jalbelia mode, checking the box makes the slurry viscosity and its units editable
		' and disables the pure-fluid viscosity units; unchecking reverses all three. The text is
		' not cleared in this mode.
		If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
			If CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked Then
				TextBoxTemp = TXT_SlurryViscosity
				CommonControls.EnableTextBox(TextBoxTemp, True, False, False)
				TXT_SlurryViscosity = TextBoxTemp

				UnitComboTemp = CMB_SlurryViscosityUnits
				CommonControls.EnableUnitComboBox(UnitComboTemp, True, False)
				CMB_SlurryViscosityUnits = UnitComboTemp

				UnitComboTemp = CMB_ViscosityUnits
				CommonControls.EnableUnitComboBox(UnitComboTemp, False, True)
				CMB_ViscosityUnits = UnitComboTemp
			Else
				TextBoxTemp = TXT_SlurryViscosity
				CommonControls.EnableTextBox(TextBoxTemp, False, False, False)
				TXT_SlurryViscosity = TextBoxTemp

				UnitComboTemp = CMB_SlurryViscosityUnits
				CommonControls.EnableUnitComboBox(UnitComboTemp, False, True)
				CMB_SlurryViscosityUnits = UnitComboTemp

				UnitComboTemp = CMB_ViscosityUnits
				CommonControls.EnableUnitComboBox(UnitComboTemp, True, False)
				CMB_ViscosityUnits = UnitComboTemp
			End If
		Else
			' In every other slurry mode only the slurry viscosity box is toggled, and unchecking
			' also blanks it so no stale override value stays behind.
			If CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked Then
				TextBoxTemp = TXT_SlurryViscosity
				CommonControls.EnableTextBox(TextBoxTemp, True, False, False)
				TXT_SlurryViscosity = TextBoxTemp

				CommonControls.ChangeTextBoxEditing(True, TXT_SlurryViscosity)
			Else
				TXT_SlurryViscosity.Text = ""
				TextBoxTemp = TXT_SlurryViscosity
				CommonControls.EnableTextBox(TextBoxTemp, False, False, False)
				TXT_SlurryViscosity = TextBoxTemp

				CommonControls.ChangeTextBoxEditing(False, TXT_SlurryViscosity)
			End If
		End If

		' Run last, after the enabled states have been set, so that the key handler sees the final
		' layout.
		ToggleHighlightTwice()

	End Sub

	Private Sub CHK_SolidD50Override_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SolidD50Override.CheckStateChanged
        If LoadFlag Then Return
        Dim TextBoxTemp As System.Windows.Forms.TextBox

		' The D50 override takes effect only when the solid properties option group is on choice
		' 2; otherwise the checkbox change does nothing beyond the highlight refresh.
		If GetOption(FRM_SolidProps) = 2 Then
			' Unchecking locks the box and its units, then reloads only the D50 value through
			' LoadSolidProperties, which replaces whatever the user had typed.
			If CHK_SolidD50Override.CheckState = System.Windows.Forms.CheckState.Unchecked Then
				TextBoxTemp = TXT_SolidD50
				CommonControls.EnableTextBox(TextBoxTemp, False, False, False)
				TXT_SolidD50 = TextBoxTemp

				CommonControls.ChangeTextBoxEditing(False, TXT_SolidD50)
				CMB_SolidD50Units.Enabled = False
				LoadSolidProperties(solidsPropertyEnum.solidsPropertyD50)
			Else
				TextBoxTemp = TXT_SolidD50
				CommonControls.EnableTextBox(TextBoxTemp, True, False, False)
				TXT_SolidD50 = TextBoxTemp

				CommonControls.ChangeTextBoxEditing(True, TXT_SolidD50)
				CMB_SolidD50Units.Enabled = True
			End If
		End If

		ToggleHighlightTwice()

	End Sub

	Private Sub CHK_SolidD85Override_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SolidD85Override.CheckStateChanged
        If LoadFlag Then Return
        Dim TextBoxTemp As System.Windows.Forms.TextBox

		' Works like the D50 handler, but for D85 and its own units combo.
		If GetOption(FRM_SolidProps) = 2 Then
			If CHK_SolidD85Override.CheckState = System.Windows.Forms.CheckState.Unchecked Then
				TextBoxTemp = TXT_SolidD85
				CommonControls.EnableTextBox(TextBoxTemp, False, False, False)
				TXT_SolidD85 = TextBoxTemp

				CommonControls.ChangeTextBoxEditing(False, TXT_SolidD85)
				CMB_SolidD85Units.Enabled = False
				LoadSolidProperties(solidsPropertyEnum.solidsPropertyD85)
			Else
				TextBoxTemp = TXT_SolidD85
				CommonControls.EnableTextBox(TextBoxTemp, True, False, False)
				TXT_SolidD85 = TextBoxTemp

				CommonControls.ChangeTextBoxEditing(True, TXT_SolidD85)
				CMB_SolidD85Units.Enabled = True
			End If
		End If

		ToggleHighlightTwice()

	End Sub

	Private Sub CHK_SolidDensityOverride_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SolidDensityOverride.CheckStateChanged
        If LoadFlag Then Return
        Dim TextBoxTemp As System.Windows.Forms.TextBox

		' Works like the D50 handler, but for solid density; only the density value is reloaded on
		' uncheck.
		If GetOption(FRM_SolidProps) = 2 Then
			If CHK_SolidDensityOverride.CheckState = System.Windows.Forms.CheckState.Unchecked Then
				TextBoxTemp = TXT_SolidDensity
				CommonControls.EnableTextBox(TextBoxTemp, False, False, False)
				TXT_SolidDensity = TextBoxTemp

				CommonControls.ChangeTextBoxEditing(False, TXT_SolidDensity)
				CMB_SolidDensityUnits.Enabled = False
				LoadSolidProperties(solidsPropertyEnum.SolidsPropertyDensity)
			Else
				TextBoxTemp = TXT_SolidDensity
				CommonControls.EnableTextBox(TextBoxTemp, True, False, False)
				TXT_SolidDensity = TextBoxTemp

				CommonControls.ChangeTextBoxEditing(True, TXT_SolidDensity)
				CMB_SolidDensityUnits.Enabled = True
			End If
		End If

		ToggleHighlightTwice()


	End Sub

	Private Sub CHK_SolidMOverride_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SolidMOverride.CheckStateChanged
        If LoadFlag Then Return
        Dim TextBoxTemp As System.Windows.Forms.TextBox

		' Runs only on choice 2 of the solid properties option group. Unchecking locks the M box,
		' clears and disables both M source options, reloads M and disables the curve-fit button.
		If GetOption(FRM_SolidProps) = 2 Then
			If CHK_SolidMOverride.CheckState = System.Windows.Forms.CheckState.Unchecked Then
				TextBoxTemp = TXT_SolidM
				CommonControls.EnableTextBox(TextBoxTemp, False, False, False)
				TXT_SolidM = TextBoxTemp

				CommonControls.ChangeTextBoxEditing(False, TXT_SolidM)
				OPT_SolidMCalc_User.Checked = False
				OPT_SolidMCalc_User.Enabled = False
				OPT_SolidMCalc_Calculated.Checked = False
				OPT_SolidMCalc_Calculated.Enabled = False
				LoadSolidProperties(solidsPropertyEnum.solidsPropertyMExponent)
				BTN_SlurryCalcM.Enabled = False
			Else
				' With the simplified method only the user-entered M source is offered; otherwise
				' both sources are enabled and Calculated is chosen.
				If OPT_SlurryCalcMethod_Simplified.Checked Then
					' Both options are cleared before one is set, so the final assignment is a
					' real change and the chosen option raises CheckedChanged even if it was
					' already selected.
					OPT_SolidMCalc_User.Checked = False
					OPT_SolidMCalc_User.Enabled = True
					OPT_SolidMCalc_Calculated.Checked = False
					OPT_SolidMCalc_Calculated.Enabled = False
					OPT_SolidMCalc_User.Checked = True
				Else
					OPT_SolidMCalc_User.Checked = False
					OPT_SolidMCalc_User.Enabled = True
					OPT_SolidMCalc_Calculated.Checked = False
					OPT_SolidMCalc_Calculated.Enabled = True
					OPT_SolidMCalc_Calculated.Checked = True
				End If
			End If
		End If

		ToggleHighlightTwice()
	End Sub

	Private Sub CHK_SolidTermVelParamOverride_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SolidTermVelParamOverride.CheckStateChanged
        If LoadFlag Then Return
        Dim TextBoxTemp As System.Windows.Forms.TextBox

		' Works like the other solid overrides. Unchecking also clears and disables the K and Xi
		' choices before the stored value is reloaded.
		If GetOption(FRM_SolidProps) = 2 Then
			If CHK_SolidTermVelParamOverride.CheckState = System.Windows.Forms.CheckState.Unchecked Then
				TextBoxTemp = TXT_SolidTermVelParam
				CommonControls.EnableTextBox(TextBoxTemp, False, False, False)
				TXT_SolidTermVelParam = TextBoxTemp

				CommonControls.ChangeTextBoxEditing(False, TXT_SolidTermVelParam)
				OPT_TermVelParam_K.Checked = False
				OPT_TermVelParam_K.Enabled = False
				OPT_TermVelParam_Xi.Checked = False
				OPT_TermVelParam_Xi.Enabled = False
				LoadSolidProperties(solidsPropertyEnum.solidsPropertyVoVs)

			Else
				' The K and Xi choices are enabled but neither is selected here, so the user must
				' pick one.
				OPT_TermVelParam_K.Enabled = True
				OPT_TermVelParam_Xi.Enabled = True

				TextBoxTemp = TXT_SolidTermVelParam
				CommonControls.EnableTextBox(TextBoxTemp, True, False, False)
				TXT_SolidTermVelParam = TextBoxTemp

				CommonControls.ChangeTextBoxEditing(True, TXT_SolidTermVelParam)
			End If
		End If

		ToggleHighlightTwice()

	End Sub

	Private Sub CHK_ViscosityOverrideAdv_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_ViscosityOverrideAdv.CheckStateChanged
        If LoadFlag Then Return
        Dim TextBoxTemp As System.Windows.Forms.TextBox

		' Unlike the solid overrides, this one is not tied to an option group. Unchecking blanks
		' the advanced slurry viscosity before locking it.
		If CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			TXT_SlurryViscosityAdv.Text = ""
			TextBoxTemp = TXT_SlurryViscosityAdv
			CommonControls.EnableTextBox(TextBoxTemp, False, False, False)
			TXT_SlurryViscosityAdv = TextBoxTemp

			CommonControls.ChangeTextBoxEditing(False, TXT_SlurryViscosityAdv)
		Else
			TextBoxTemp = TXT_SlurryViscosityAdv
			CommonControls.EnableTextBox(TextBoxTemp, True, False, False)
			TXT_SlurryViscosityAdv = TextBoxTemp

			CommonControls.ChangeTextBoxEditing(True, TXT_SlurryViscosityAdv)
		End If

		ToggleHighlightTwice()
	End Sub

	Private Sub CMB_BulkModulusUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_BulkModulusUnits.SelectedIndexChanged
		With CMB_BulkModulusUnits
			' Conversion needs a fluid type above zero, a non-blank value, a selected item and a
			' recognised old unit in Tag. An empty or unknown Tag skips the conversion and just
			' records the new unit.
			If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_BulkModulus.Text) And .SelectedIndex >= 0 _
			And UnitsExist(CType(.Tag, String)) Then
                Dim TheseUnits As String = CMB_BulkModulusUnits.Tag
                Dim PressureTemp As Single
                ' The value is converted from the old unit kept in Tag to the newly selected unit
                ' in .Text.
                PressureTemp = ConvertPressure(CSingle(TXT_BulkModulus.Text), TheseUnits, .Text)

                TXT_BulkModulus.Text = ToSTR(PressureTemp)
            End If
            ' Tag is updated even when no conversion ran, so the next change converts from this
            ' unit.
            .Tag = .Text
		End With
	End Sub

	Private Sub CMB_SlurryConcType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SlurryConcType.SelectedIndexChanged
		Dim ConcType As conctypeEnum


		If EXE_Mode Then
			' In EXE_Mode any error while the unit list is rebuilt is skipped rather than raised.
			On Error Resume Next
		End If

		With CMB_SlurryConcType
			If .SelectedIndex >= 0 Then
				ConcType = CType(.SelectedItem.Value, conctypeEnum)
				Select Case ConcType
					Case conctypeEnum.conctypeGramsPerLiter
						CommonControls.EnableUnitComboBox(CMB_SolidConcentrationUnits, True, False)
						' Grams per liter gets a one-item list whose shown text comes from
						' GetCustomDisplayUnit, while the stored value stays "gram/liter".
						Dim CustomDisplayUnit As String = GetCustomDisplayUnit(8, "gram/liter")
                        With CMB_SolidConcentrationUnits
                            .BindStart()
                            .AFTListAdd(CustomDisplayUnit, "gram/liter", 0)
                            .BindEnd()
							.AFTListSetSelectedItem("gram/liter", True)
						End With
					Case conctypeEnum.conctypeVolFraction, conctypeEnum.conctypeMassFraction
						CommonControls.EnableUnitComboBox(CMB_SolidConcentrationUnits, False, True)

						' Both fraction types share the percent unit list, and the combo is
						' disabled so the user cannot change it.
						Load_Percent_Units(CMB_SolidConcentrationUnits, False)

					Case conctypeEnum.conctypeSolidsRatio
						'this concentration is unitless
						CMB_SolidConcentrationUnits.BindStart()
						CMB_SolidConcentrationUnits.BindEnd()
						CommonControls.EnableUnitComboBox(CMB_SolidConcentrationUnits, False, True)

				End Select
			End If
		End With

		' Properties are cleared whatever type was picked, including when there is no selection,
		' because earlier results were computed with the old concentration type.
		ClearProperties()

	End Sub

	Private Sub CMB_SlurryDensityUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SlurryDensityUnits.SelectedIndexChanged
		With CMB_SlurryDensityUnits
			If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                ' Only the simple slurry form converts these values. Pure-fluid and slurry density
                ' are both rescaled with the same pair of factors.
                If Not String.IsNullOrEmpty(TXT_PureFluidDensity.Text) And .SelectedIndex >= 0 _
                And UnitsExist(CType(.Tag, String)) Then
                    Dim TheseUnits As String = CMB_SlurryDensityUnits.Tag
                    Dim DensityTemp As Single
                    DensityTemp = CSingle(TXT_PureFluidDensity.Text)
                    ' Scaling goes through the common base unit, old factor over new factor. With
                    ' made-up factors of 2 for the old unit and 1 for the new one, 5 becomes 10.
                    DensityTemp = DensityTemp * Convert_To_lbm_ft3(TheseUnits) / Convert_To_lbm_ft3(.Text)

                    TXT_PureFluidDensity.Text = ToSTR(DensityTemp)

                    DensityTemp = CSingle(TXT_SlurryDensity.Text)
                    DensityTemp = DensityTemp * Convert_To_lbm_ft3(TheseUnits) / Convert_To_lbm_ft3(.Text)

                    TXT_SlurryDensity.Text = ToSTR(DensityTemp)

                End If
            End If
            .Tag = .Text
		End With
	End Sub

	Private Sub CMB_SlurryViscosityUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SlurryViscosityUnits.SelectedIndexChanged
		'convert values when units changed in simple/advanced slurry form
		With CMB_SlurryViscosityUnits
			If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                ' Same scheme as the density combo: in the simple form the pure-fluid and slurry
                ' viscosities are both rescaled through the common base unit.
                If Not String.IsNullOrEmpty(TXT_PureFluidViscosity.Text) And .SelectedIndex >= 0 _
                And UnitsExist(CType(.Tag, String)) Then
                    Dim TheseUnits As String = CMB_SlurryViscosityUnits.Tag
                    Dim ViscosityTemp As Single
                    ViscosityTemp = CSingle(TXT_PureFluidViscosity.Text)
                    ViscosityTemp = ViscosityTemp * Convert_To_lbm_p_sec_ft(TheseUnits) / Convert_To_lbm_p_sec_ft(.Text)

                    TXT_PureFluidViscosity.Text = ToSTR(ViscosityTemp)

                    ViscosityTemp = CSingle(TXT_SlurryViscosity.Text)
                    ViscosityTemp = ViscosityTemp * Convert_To_lbm_p_sec_ft(TheseUnits) / Convert_To_lbm_p_sec_ft(.Text)

                    TXT_SlurryViscosity.Text = ToSTR(ViscosityTemp)

                End If

            End If
            .Tag = .Text
		End With
	End Sub

	Private Sub CMB_SlurryVPUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SlurryVPUnits.SelectedIndexChanged
		With CMB_SlurryVPUnits
			If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                If Not String.IsNullOrEmpty(TXT_PureFluidVP.Text) And .SelectedIndex >= 0 _
                And UnitsExist(CType(.Tag, String)) Then
                    Dim TheseUnits As String = CMB_SlurryVPUnits.Tag
                    Dim PressureTemp As Single

                    ' Vapor pressure uses ConvertPressure directly, from the Tag unit to the new
                    ' one, for both the pure-fluid and the slurry value.
                    PressureTemp = ConvertPressure(CSingle(TXT_PureFluidVP.Text), TheseUnits, .Text)
                    TXT_PureFluidVP.Text = ToSTR(PressureTemp)

                    PressureTemp = ConvertPressure(CSingle(TXT_SlurryVP.Text), TheseUnits, .Text)
                    TXT_SlurryVP.Text = ToSTR(PressureTemp)
                End If

            End If
            .Tag = .Text
		End With
	End Sub

	Private Sub CMB_SolidName_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SolidName.SelectedIndexChanged
		' Only a solid picked from the database reloads data. With any other source a change of
		' selection is ignored.
		If Not OPT_SolidSource_Database.Checked Then
			Exit Sub
		End If

		' Overrides are cleared and the D50/D85 unit memory is reset to "None" before the full
		' reload, so the new solid's values are not mixed with the old one's.
		ClearProperties()
		ClearOverrides()
		TempD50D85Units = "None"
		LoadSolidProperties()
	End Sub
    Private Sub ToggleHighlightTwice()
        ' The same F2 key event goes through the key-down handler two times in a row, so any state
        ' that handler toggles on F2 ends up as it was, after being re-evaluated.
        Call SystemPropertiesForm_Fathom_KeyDown(Me, New KeyEventArgs(System.Windows.Forms.Keys.F2))
        Call SystemPropertiesForm_Fathom_KeyDown(Me, New KeyEventArgs(System.Windows.Forms.Keys.F2))
    End Sub

	Private Sub CMB_SolidConcentrationUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SolidConcentrationUnits.SelectedIndexChanged
		' A change of concentration unit makes earlier results stale, so they are cleared rather
		' than converted.
		ClearProperties()
	End Sub

	Private Sub CMB_SpecificHeatUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SpecificHeatUnits.SelectedIndexChanged
        'convert values when units changed in advanced slurry form
        With CMB_SpecificHeatUnits
            ' The pure-fluid specific heat is converted whatever the display mode is.
            If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_SpecificHeat.Text) And .SelectedIndex >= 0 _
            And UnitsExist(CType(.Tag, String)) Then
                Dim TheseUnits As String = CMB_SpecificHeatUnits.Tag
                Dim SpecificHeatTemp As Single
                SpecificHeatTemp = CSingle(TXT_SpecificHeat.Text)
                SpecificHeatTemp = SpecificHeatTemp * Convert_To_Btu_p_lbm_R(TheseUnits) / Convert_To_Btu_p_lbm_R(.Text)

                TXT_SpecificHeat.Text = ToSTR(SpecificHeatTemp)
            End If

        End With

        ' In the advanced slurry form the slurry specific heat shares the same units combo, so it
        ' is converted from the same old unit.
        If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
            With CMB_SpecificHeatUnits
                If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_SlurrySpecificHeatAdv.Text) And .SelectedIndex >= 0 _
                And UnitsExist(CType(.Tag, String)) Then
                    Dim TheseUnits As String = CMB_SpecificHeatUnits.Tag
                    Dim SpecificHeatTemp As Single
                    SpecificHeatTemp = CSingle(TXT_SlurrySpecificHeatAdv.Text)
                    SpecificHeatTemp = SpecificHeatTemp * Convert_To_Btu_p_lbm_R(TheseUnits) / Convert_To_Btu_p_lbm_R(.Text)

                    TXT_SlurrySpecificHeatAdv.Text = ToSTR(SpecificHeatTemp)
                End If

            End With
        End If
		' Tag is written only after both conversions; storing it earlier would make the second
		' conversion go from the new unit to itself and leave the slurry value unscaled.
		CMB_SpecificHeatUnits.Tag = CMB_SpecificHeatUnits.Text
	End Sub

	Private Sub CMB_ThermalConductivityUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_ThermalConductivityUnits.SelectedIndexChanged
		'convert values when units changed in advanced slurry form
        With CMB_ThermalConductivityUnits
            If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_ThermalConductivity.Text) And .SelectedIndex >= 0 _
            And UnitsExist(CType(.Tag, String)) Then
                Dim TheseUnits As String = CMB_ThermalConductivityUnits.Tag
                Dim TCTemp As Single
                TCTemp = CSingle(TXT_ThermalConductivity.Text)
                TCTemp = TCTemp * Convert_To_Btu_p_hr_ft_R(TheseUnits) / Convert_To_Btu_p_hr_ft_R(.Text)

                TXT_ThermalConductivity.Text = ToSTR(TCTemp)
            End If

        End With

        ' Like specific heat, the advanced slurry thermal conductivity is converted with the same
        ' old unit as the pure-fluid value.
        If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
            With CMB_ThermalConductivityUnits
                If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_SlurryThermCondAdv.Text) And .SelectedIndex >= 0 _
                And UnitsExist(CType(.Tag, String)) Then
                    Dim TheseUnits As String = CMB_ThermalConductivityUnits.Tag
                    Dim TCTemp As Single
                    TCTemp = CSingle(TXT_SlurryThermCondAdv.Text)
                    TCTemp = TCTemp * Convert_To_Btu_p_hr_ft_R(TheseUnits) / Convert_To_Btu_p_hr_ft_R(.Text)

                    TXT_SlurryThermCondAdv.Text = ToSTR(TCTemp)
                End If

            End With
        End If
		' This assignment runs after both blocks for the same reason as with specific heat: both
		' conversions need the old unit still in Tag.
		CMB_ThermalConductivityUnits.Tag = CMB_ThermalConductivityUnits.Text
	End Sub

#End Region

#Region " Public Methods "

    Friend Sub AddNewAlias(ByRef FluidName As String)


        'increment count of aliases
        NumFluidAlias = NumFluidAlias + 1

        ' resize fluid and alias arrays to NumFluidAlias
        ReDim Preserve TempCPFluidname(NumFluidAlias)
        ' ReDim Preserve keeps the existing entries, and the upper bound becomes NumFluidAlias.
        ' For example, a count of 2 grows to 3 and the new pair is stored at index 3.
        ReDim Preserve TempCPFluidnameAlias(NumFluidAlias)

        TempCPFluidname(NumFluidAlias) = FluidName
        ' A new alias starts out equal to the fluid name. FluidName is only read, even though it
        ' is passed ByRef.
        TempCPFluidnameAlias(NumFluidAlias) = TempCPFluidname(NumFluidAlias)

    End Sub

#End Region

End Class
