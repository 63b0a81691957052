' Event handlers and helpers for the slurry and solids definition control. Buttons open modal
' library, curve-fit and table forms, then reload or copy their results back. Override checkboxes
' switch which boxes can be edited. Unit combos convert the shown values when the unit changes.
' The property calculation checks temperature and concentration before transferring data. Shared
' state ties these together: LoadFlag mutes handlers while the form is being filled, each unit
' combo's Tag holds its last unit, and NumFluidAlias sizes two parallel alias arrays. Option
' Compare Text makes every = comparison between strings in this file case-insensitive.
Option Compare Text
Partial Friend Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl
#Region "SolidsLibraryStuff"

    ''' <summary>
    ''' Saves the typed solid name first, because the combo is refilled from the library after the
    ''' dialog closes. The name is then put back by text, not by position.
    ''' </summary>
    Private Sub BTN_EditSolidDB_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_EditSolidDB.Click
        Dim TempSolidName As String

        'Keep track of what the user selected (if anything).
        TempSolidName = CMB_SolidName.Text

        ' ShowDialog(Me) blocks until the library manager closes, so FillSolidsCombo below always
        ' sees the edited library.
        Dim LibMgrObj As New LibraryMgr_Form(LibraryMgr_Form.LibrarySection.Solids)
        LibMgrObj.ShowDialog(Me)

        FillSolidsCombo()

        'Restore the original selection.
        If Not EmptyString(TempSolidName) Then
            ' Runs only for a non-empty saved name, so an empty selection is never pushed back
            ' into the combo.
            Change_ComboBox_ListIndex(CMB_SolidName, TempSolidName, False, False, False)
        End If

        'If there are no libary solids, then force the user to manually add them.
        If NumSolidsObjs = 0 And OPT_SolidSource_Database.Checked Then
            ' With zero library solids the database source has nothing to pick from, so the
            ' user-entered source is selected instead.
            OPT_SolidSource_User.Checked = True
        End If

    End Sub


    Private Sub BTN_Search_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_Search.Click
        ' In EXE_Mode, errors from here to the end of the handler are skipped, so a failed search
        ' still reaches the focus step.
        If EXE_Mode Then On Error Resume Next
        SearchChempak(LVW_AvailableFluids)
        With LVW_AvailableFluids
            ' Focus moves only when the list can be used, so the user is never left on a hidden or
            ' disabled control.
            If .Enabled And .Visible Then .Focus()
        End With
    End Sub


    ''' <summary>
    ''' The temperature box must be filled before anything is calculated. While LoadFlag is set, an
    ''' empty box does nothing silently. In SlurryDef usage the temperature is range-checked and the
    ''' concentration validated. In Solids usage the solids data are validated instead. Only then
    ''' does TransferSimpleSlurryPropertyData run.
    ''' </summary>
    Private Sub BTN_CalcSlurryProps_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_CalcSlurryProps.Click
        Dim Ans As DialogResult
        Dim TempT As Single

        If String.IsNullOrEmpty(TXT_SimpleTemperature.Text) Then
            ' No prompt or focus change during loading, since the box may simply not be filled
            ' yet.
            If Not LoadFlag Then
                ShowMessage("First enter a Temperature.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                With TXT_SimpleTemperature
                    If .Enabled And .Visible Then .Focus()
                End With
            End If
        Else
            ' Converted from the unit in the combo to the fluid's own temperature unit so it can
            ' be compared with MinTemp and MaxTemp, which the fluid object holds in that unit.
            TempT = ConvertTemperature(CSingle(TXT_SimpleTemperature.Text, False, False), CMB_SimpleTemperatureUnits.Text, CurrentFluidObj.TemperatureUnits)

            If SlurryFormUsage = SlurryFormUsageEnum.SlurryDef Then
                ' Example: with MinTemp 40 and MaxTemp 200, a converted value of 210 triggers the
                ' question. A value of exactly 200 does not, because the bounds are inclusive.
                If TempT < CurrentFluidObj.MinTemp Or TempT > CurrentFluidObj.MaxTemp Then
                    Ans = ShowMessage(FluidIndVarText(CurrentFluidObj.IndependentVariableType, True, 0) & " is outside range of " & LBL_SimpleTempRange.Text & ". Do you want to calculate properties anyway?", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)

                    ' Button2 (No) is the default, so pressing Enter clears the properties and
                    ' aborts. Yes falls through and calculates with the out-of-range temperature.
                    If Ans = System.Windows.Forms.DialogResult.No Then
                        ClearProperties()
                        Exit Sub
                    End If
                End If
            End If

            ' Concentration and solids checks are skipped while LoadFlag is set; the properties are
            ' calculated in either usage.
            If SlurryFormUsage = SlurryFormUsageEnum.SlurryDef And Not LoadFlag Then
                ' A failed concentration check stops here, before any data are transferred.
                If Not IsConcentrationOK() Then Exit Sub
            End If

            If SlurryFormUsage = SlurryFormUsageEnum.Solids And Not LoadFlag Then
                ' Invalid solids data exits without transferring. Valid data are transferred
                ' first, and the CloseFormFlag test comes after.
                If IsSolidsInfoOK() Then
                    TransferSimpleSlurryPropertyData()
                    If Not CloseFormFlag Then Exit Sub
                Else
                    Exit Sub
                End If
            Else
                ' Reached in SlurryDef usage once the concentration has passed, and in any usage
                ' while LoadFlag is set.
                TransferSimpleSlurryPropertyData()
            End If


        End If

    End Sub

    Private Sub BTN_SlurryCalcM_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_SlurryCalcM.Click
        ' check for Option group
        Dim SlurryMRawCurveFitObj As New SSLMParamCurveFit_Form

        ' An option value of 1 from this control's option group sets IsWaterSlurry on the
        ' curve-fit form. Any other value clears it.
        If GetOption(Me, -1) = 1 Then
            SlurryMRawCurveFitObj.IsWaterSlurry = True
        Else
            SlurryMRawCurveFitObj.IsWaterSlurry = False
        End If

        ' ShowSlurryForm is called before ShowDialog so the form is set up against this control
        ' before the user sees it.
        SlurryMRawCurveFitObj.ShowSlurryForm(Me)
        Dim AnswerResult As DialogResult = SlurryMRawCurveFitObj.ShowDialog
        If AnswerResult = Windows.Forms.DialogResult.OK Then
            ' Only OK copies the fitted raw data into the local object. Cancel leaves the previous
            ' data and TXT_SolidM untouched.
            mvarLocalSlurryMRawData.CopyMeFrom(SlurryMRawCurveFitObj.RawDataObj)

            ' At least two points count as usable data. For example, 1 point gives
            ' LocalSlurryMRawDataUsed = 0 and 2 points give 1.
            If mvarLocalSlurryMRawData.NumDataPoints >= 2 Then
                LocalSlurryMRawDataUsed = 1
            Else
                LocalSlurryMRawDataUsed = 0
            End If
            TXT_SolidM.Text = FormattedNumber(SlurryMRawCurveFitObj.SolidM, SlurryMRawCurveFitObj.SolidM, SlurryMRawCurveFitObj.SolidM, 3)

        End If
        ' Disposed on both paths, so everything needed from the dialog must be read before this
        ' line.
        SlurryMRawCurveFitObj.Dispose()
    End Sub

    Private Sub BTN_SlurryResetAlias_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_SlurryResetAlias.Click
        With CurrentFluidObj
            ' The alias is written to the fluid object first, then copied to the box, so both hold
            ' the same fixed text.
            .FluidNameAlias = "Water slurry"
            TXT_SlurryAlias.Text = .FluidNameAlias
        End With
    End Sub

    Private Sub BTN_VariableG_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_VariableG.Click
        Dim VariableGTableForm As New General_Table_Form
        ' The form is loaded from SystemData.VariableGTable. Only an OK result writes the grid
        ' back into that same table.
        VariableGTableForm.ShowVariableG(SystemData.VariableGTable)
        Dim AnswerResult As DialogResult = VariableGTableForm.ShowDialog
        If AnswerResult = Windows.Forms.DialogResult.OK Then
            VariableGTableForm.XferGridRawData(SystemData.VariableGTable, 1, 1)
        End If
        VariableGTableForm.Dispose()
    End Sub

    Private Sub CHK_SlurryViscosityOverride_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CHK_SlurryViscosityOverride.CheckStateChanged
        ' LoadFlag skips this handler while check states are being set in code, so loading does
        ' not clear or re-enable boxes.
        If LoadFlag Then Exit Sub
        ' In Jalbelia mode the override works by swapping units: checking enables the slurry
        ' viscosity box and its own unit combo, and disables CMB_ViscosityUnits. Unchecking
        ' reverses both.
        If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
            'Ugly code which asks for viscosity in either cP or lbm/s-ft (users want it both ways).
            If CHK_SlurryViscosityOverride.CheckState = CheckState.Checked Then
                EnableTextBox(TXT_SlurryViscosity, True, False, False)
                EnableUnitComboBox(CMB_SlurryViscosityUnits, True, False)
                EnableUnitComboBox(CMB_ViscosityUnits, False, True)
            Else
                EnableTextBox(TXT_SlurryViscosity, False, False, False)
                EnableUnitComboBox(CMB_SlurryViscosityUnits, False, True)
                EnableUnitComboBox(CMB_ViscosityUnits, True, False)
            End If
        Else
            If CHK_SlurryViscosityOverride.CheckState = CheckState.Checked Then
                EnableTextBox(TXT_SlurryViscosity, True, False, False)
                ChangeTextBoxEditing(True, TXT_SlurryViscosity)
            Else
                ' The text is cleared before locking so that an old override value is not kept
                ' once the box is read-only.
                TXT_SlurryViscosity.Text = ""
                EnableTextBox(TXT_SlurryViscosity, False, False, False)
                ChangeTextBoxEditing(False, TXT_SlurryViscosity)
            End If
        End If
        ' Called after the enabled states change so the highlighting is redrawn for the new
        ' states.
        ToggleHighlightTwice()

    End Sub

    Private Sub CHK_SolidD50Override_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CHK_SolidD50Override.CheckStateChanged
        If LoadFlag Then Exit Sub
        ' The six solid override handlers (D50, D85, D100, density, M and terminal velocity) all
        ' defer to ArrangeSolidControlStates. None of them changes a box directly.
        ArrangeSolidControlStates()
        ToggleHighlightTwice()
    End Sub

    Private Sub CHK_SolidD85Override_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CHK_SolidD85Override.CheckStateChanged
        If LoadFlag Then Exit Sub
        ArrangeSolidControlStates()
        ToggleHighlightTwice()
    End Sub

    Private Sub CHK_SolidD100Override_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CHK_SolidD100Override.CheckStateChanged
        If LoadFlag Then Exit Sub
        ArrangeSolidControlStates()
        ToggleHighlightTwice()
    End Sub

    Private Sub CHK_SolidDensityOverride_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CHK_SolidDensityOverride.CheckStateChanged
        If LoadFlag Then Exit Sub
        ArrangeSolidControlStates()
        ToggleHighlightTwice()
    End Sub

    Private Sub CHK_SolidMOverride_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CHK_SolidMOverride.CheckStateChanged
        If LoadFlag Then Exit Sub
        ArrangeSolidControlStates()
        ToggleHighlightTwice()
    End Sub

    Private Sub CHK_SolidTermVelParamOverride_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CHK_SolidTermVelParamOverride.CheckStateChanged
        If LoadFlag Then Exit Sub
        ArrangeSolidControlStates()
        ToggleHighlightTwice()
    End Sub

    Private Sub CHK_ViscosityOverrideAdv_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CHK_ViscosityOverrideAdv.CheckStateChanged
        If LoadFlag Then Exit Sub
        ' Unlike the simple viscosity handler, this one has no mode branch. Unchecked always
        ' clears and locks the advanced box, and checked always unlocks it.
        If CHK_ViscosityOverrideAdv.CheckState = CheckState.Unchecked Then
            TXT_SlurryViscosityAdv.Text = ""
            EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
            ChangeTextBoxEditing(False, TXT_SlurryViscosityAdv)
        Else
            EnableTextBox(TXT_SlurryViscosityAdv, True, False, False)
            ChangeTextBoxEditing(True, TXT_SlurryViscosityAdv)
        End If
        ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' Tag holds the unit that was selected before this change. The value is converted from that
    ''' unit to the new one, and Tag is updated only at the end. Reading Tag after that update would
    ''' convert from the new unit to itself.
    ''' </summary>
    Private Sub CMB_BulkModulusUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_BulkModulusUnits.SelectedIndexChanged
        With CMB_BulkModulusUnits
            Dim OldUnit, CurrentUnit As String
            Dim Temp As Single

            ' Conversion needs a fluid type above 0, a non-empty value, a selected item and a
            ' known unit in Tag. On the first selection Tag names no unit yet, so only the unit is
            ' recorded.
            If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_BulkModulus.Text) And .SelectedIndex >= 0 And UnitsExist(CStr(.Tag)) Then
                OldUnit = CStr(CMB_BulkModulusUnits.Tag)
                CurrentUnit = .Text

                Temp = CSingle(TXT_BulkModulus.Text, False, False)
                ' The advanced slurry box below uses the same old and new units, because Tag has
                ' not been rewritten yet.
                Temp = ConvertPressure(Temp, OldUnit, CurrentUnit, -1)
                TXT_BulkModulus.Text = ToSTR(Temp)
            End If
            ' The slurry bulk modulus box is converted only in advanced slurry mode. In other
            ' modes it keeps its text.
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_SlurryBulkModulusAdv.Text) And .SelectedIndex >= 0 And UnitsExist(CStr(.Tag)) Then
                    OldUnit = CStr(.Tag)
                    CurrentUnit = .Text

                    Temp = CSingle(TXT_SlurryBulkModulusAdv.Text, False, False)
                    Temp = ConvertPressure(Temp, OldUnit, CurrentUnit, -1)
                    TXT_SlurryBulkModulusAdv.Text = ToSTR(Temp)
                End If
            End If
            .Tag = CStr(.Text)
        End With
    End Sub

    Private Sub CMB_SlurryConcType_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_SlurryConcType.SelectedIndexChanged
        ' In EXE_Mode, errors for the rest of this handler are skipped, so ClearProperties still
        ' runs.
        If EXE_Mode Then On Error Resume Next

        If CMB_SlurryConcType.SelectedIndex >= 0 Then
            Select Case CType(CMB_SlurryConcType.SelectedItem.Value, Fluid.conctypeEnum)
                Case Fluid.conctypeEnum.conctypeGramsPerLiter
                    EnableUnitComboBox(CMB_SolidConcentrationUnits, True, False)
                    ' Grams per liter gets a one-item list. Its display text may be customised,
                    ' but its value is always "gram/liter", which is then selected.
                    Dim UnitText As String = GetCustomDisplayUnit(8, "gram/liter")

                    With CMB_SolidConcentrationUnits
                        .BindStart()
                        .AFTListAdd(UnitText, "gram/liter", 0)
                        .BindEnd()
                        .AFTListSetSelectedItem("gram/liter", True)
                    End With

                Case Fluid.conctypeEnum.conctypeVolFraction, Fluid.conctypeEnum.conctypeMassFraction
                    EnableUnitComboBox(CMB_SolidConcentrationUnits, True, False)
                    Load_Percent_Units(CMB_SolidConcentrationUnits, False)

                Case Fluid.conctypeEnum.conctypeSolidsRatio
                    ' An empty BindStart/BindEnd pair leaves the unit list with no entries before
                    ' it is disabled. A solids ratio has no unit to choose.
                    CMB_SolidConcentrationUnits.BindStart()
                    CMB_SolidConcentrationUnits.BindEnd()
                    EnableUnitComboBox(CMB_SolidConcentrationUnits, False, True)

            End Select
        End If
        ' Runs even when nothing is selected, so any change of concentration type drops the
        ' calculated properties.
        ClearProperties()
    End Sub

    Private Sub CMB_SlurryDensityUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_SlurryDensityUnits.SelectedIndexChanged
        With CMB_SlurryDensityUnits
            Dim OldUnit, CurrentUnit As String
            Dim Temp As Single

            If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                If Not String.IsNullOrEmpty(TXT_PureFluidDensity.Text) And .SelectedIndex >= 0 And UnitsExist(CStr(.Tag)) Then
                    OldUnit = CStr(.Tag)
                    CurrentUnit = .Text

                    Temp = CSingle(TXT_PureFluidDensity.Text, False, False)
                    ' Each value goes through lbm/ft3: multiply by the old unit's factor, then
                    ' divide by the new one's. For example, with factors 1 and 0.5, a value of 10
                    ' becomes 10 * 1 / 0.5 = 20.
                    Temp = Temp * Convert_To_lbm_ft3(OldUnit) / Convert_To_lbm_ft3(CurrentUnit)
                    TXT_PureFluidDensity.Text = ToSTR(Temp)

                    Temp = CSingle(TXT_SlurryDensity.Text, False, False)
                    Temp = Temp * Convert_To_lbm_ft3(OldUnit) / Convert_To_lbm_ft3(CurrentUnit)
                    TXT_SlurryDensity.Text = ToSTR(Temp)
                End If
            End If
            ' Outside simple slurry mode only Tag is updated, so the boxes keep their numbers
            ' under the new unit.
            .Tag = CStr(.Text)
        End With
    End Sub

    Private Sub CMB_SlurryViscosityUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_SlurryViscosityUnits.SelectedIndexChanged
        With CMB_SlurryViscosityUnits
            Dim OldUnit, CurrentUnit As String
            Dim Temp As Single

            If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                If Not String.IsNullOrEmpty(TXT_PureFluidViscosity.Text) And .SelectedIndex >= 0 And UnitsExist(CStr(.Tag)) Then
                    OldUnit = CStr(.Tag)
                    CurrentUnit = .Text

                    Temp = CSingle(TXT_PureFluidViscosity.Text, False, False)
                    ' Same pattern as density, with lbm/s-ft as the common base. The pure-fluid
                    ' and slurry boxes are both converted, and both use the same old unit.
                    Temp = Temp * Convert_To_lbm_p_sec_ft(OldUnit) / Convert_To_lbm_p_sec_ft(CurrentUnit)
                    TXT_PureFluidViscosity.Text = ToSTR(Temp)

                    Temp = CSingle(TXT_SlurryViscosity.Text, False, False)
                    Temp = Temp * Convert_To_lbm_p_sec_ft(OldUnit) / Convert_To_lbm_p_sec_ft(CurrentUnit)
                    TXT_SlurryViscosity.Text = ToSTR(Temp)
                End If
            End If
            .Tag = CStr(.Text)
        End With
    End Sub

    Private Sub CMB_SlurryVPUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_SlurryVPUnits.SelectedIndexChanged
        With CMB_SlurryVPUnits
            Dim OldUnit, CurrentUnit As String
            Dim Temp As Single

            If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                If Not String.IsNullOrEmpty(TXT_PureFluidVP.Text) And .SelectedIndex >= 0 And UnitsExist(CStr(.Tag)) Then
                    OldUnit = CStr(.Tag)
                    CurrentUnit = .Text

                    Temp = CSingle(TXT_PureFluidVP.Text, False, False)
                    ' Vapour pressures are converted with ConvertPressure rather than a base
                    ' factor. Both boxes share the same old unit.
                    Temp = ConvertPressure(Temp, OldUnit, CurrentUnit, -1)
                    TXT_PureFluidVP.Text = ToSTR(Temp)

                    Temp = CSingle(TXT_SlurryVP.Text, False, False)
                    Temp = ConvertPressure(Temp, OldUnit, CurrentUnit, -1)
                    TXT_SlurryVP.Text = ToSTR(Temp)
                End If
            End If
            .Tag = CStr(.Text)
        End With
    End Sub

    Private Sub CMB_SolidName_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_SolidName.SelectedIndexChanged
        ClearProperties()
        ' The D50/D85 unit is reset before ArrangeSolidControlStates runs, so the rearrangement
        ' starts from "None" for the new solid.
        TempD50D85Units = "None"
        ArrangeSolidControlStates()
    End Sub

    ''' <summary>
    ''' Sends F2 to the key handler twice. The two toggles leave the highlight mode where it was,
    ''' and only redraw it for the current control states.
    ''' </summary>
    Private Sub ToggleHighlightTwice()
        ' turn off highlighting
        SystemPropertiesForm_Fathom_KeyDown(Me, New KeyEventArgs(Keys.F2))
        ' and now turn it back on
        SystemPropertiesForm_Fathom_KeyDown(Me, New KeyEventArgs(Keys.F2))
    End Sub


    Private Sub CMB_SolidConcentrationUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_SolidConcentrationUnits.SelectedIndexChanged
        ' Properties are cleared first, then the input is checked against the newly chosen
        ' concentration unit.
        ClearProperties()
        ValidateInput()
    End Sub

    Private Sub CMB_SpecificHeatUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_SpecificHeatUnits.SelectedIndexChanged
        With CMB_SpecificHeatUnits
            Dim OldUnit, CurrentUnit As String
            Dim Temp As Single

            If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_SpecificHeat.Text) And .SelectedIndex >= 0 And UnitsExist(CStr(.Tag)) Then
                OldUnit = CStr(.Tag)
                CurrentUnit = .Text

                Temp = CSingle(TXT_SpecificHeat.Text, False, False)
                ' Converts through Btu/lbm-R with the same multiply-then-divide factor pattern as
                ' the density handler. The advanced box shares the old unit in Tag.
                Temp = Temp * Convert_To_Btu_p_lbm_R(OldUnit) / Convert_To_Btu_p_lbm_R(CurrentUnit)
                TXT_SpecificHeat.Text = ToSTR(Temp)
            End If
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_SlurrySpecificHeatAdv.Text) And .SelectedIndex >= 0 And UnitsExist(CStr(.Tag)) Then
                    OldUnit = CStr(.Tag)
                    CurrentUnit = .Text

                    Temp = CSingle(TXT_SlurrySpecificHeatAdv.Text, False, False)
                    Temp = Temp * Convert_To_Btu_p_lbm_R(OldUnit) / Convert_To_Btu_p_lbm_R(CurrentUnit)
                    TXT_SlurrySpecificHeatAdv.Text = ToSTR(Temp)
                End If
            End If
            .Tag = CStr(.Text)
        End With
    End Sub

    Private Sub CMB_ThermalConductivityUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CMB_ThermalConductivityUnits.SelectedIndexChanged
        With CMB_ThermalConductivityUnits
            Dim OldUnit, CurrentUnit As String
            Dim Temp As Single

            If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_ThermalConductivity.Text) And .SelectedIndex >= 0 And UnitsExist(CStr(.Tag)) Then
                OldUnit = CStr(.Tag)
                CurrentUnit = .Text

                Temp = CSingle(TXT_ThermalConductivity.Text, False, False)
                ' Converts through Btu/hr-ft-R in the same way. Tag is rewritten only after both
                ' boxes are converted.
                Temp = Temp * Convert_To_Btu_p_hr_ft_R(OldUnit) / Convert_To_Btu_p_hr_ft_R(CurrentUnit)
                TXT_ThermalConductivity.Text = ToSTR(Temp)
            End If
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                If GetFluidTypeFromForm() > 0 And Not String.IsNullOrEmpty(TXT_SlurryThermCondAdv.Text) And .SelectedIndex >= 0 And UnitsExist(CStr(.Tag)) Then
                    OldUnit = CStr(.Tag)
                    CurrentUnit = .Text

                    Temp = CSingle(TXT_SlurryThermCondAdv.Text, False, False)
                    Temp = Temp * Convert_To_Btu_p_hr_ft_R(OldUnit) / Convert_To_Btu_p_hr_ft_R(CurrentUnit)
                    TXT_SlurryThermCondAdv.Text = ToSTR(Temp)
                End If
            End If
            .Tag = CStr(.Text)
        End With
    End Sub



    ''' <summary>
    ''' The two alias arrays are 1-based and must stay NumFluidAlias long. The count is raised first
    ''' and both are resized with Preserve, so earlier entries survive. A new alias starts out equal
    ''' to the full name. Nothing here checks for duplicates, so adding the same name twice leaves
    ''' two entries, and GetAliasName finds only the first.
    ''' </summary>
    Friend Sub AddNewAlias(ByRef FluidName As String)
        NumFluidAlias = NumFluidAlias + 1
        ReDim Preserve TempCPFluidname(NumFluidAlias)
        ReDim Preserve TempCPFluidnameAlias(NumFluidAlias)

        TempCPFluidname(NumFluidAlias) = FluidName
        TempCPFluidnameAlias(NumFluidAlias) = TempCPFluidname(NumFluidAlias)
    End Sub

    ''' <summary>
    ''' The search source depends on the FRM_Constant option. For values up to 3 it scans
    ''' SystemData's project fluids, counting only those with CPNumFluidsInMixture above 0.
    ''' Otherwise it scans the top-level nodes of TVW_ProjectFluids. Because of Option Compare Text,
    ''' "new mixture 1" matches "New Mixture 1".
    ''' </summary>
    Friend Function FluidAlreadyInProject(ByRef FluidName As String) As Boolean
        FluidAlreadyInProject = False
        If GetOption(FRM_Constant, -1) <= 3 Then
            Dim I As Integer
            With SystemData
                For I = 1 To .NumberOfProjectFluids
                    With .ProjectFluid(I)
                        If .CPNumFluidsInMixture > 0 Then
                            If .FluidName = FluidName Then
                                FluidAlreadyInProject = True
                                Exit For
                            End If
                        End If
                    End With
                Next I
            End With
        Else
            For Each TempNode As TreeNode In TVW_ProjectFluids.Nodes
                With TempNode
                    If .Parent Is Nothing Then
                        Dim TempFluidName As String
                        ' For nodes of fluid type 1, a trailing parenthetical is stripped from the
                        ' node text before comparing, so the bare name is matched.
                        If SysPropFluidType(CStr(.Tag)) = 1 Then
                            TempFluidName = RemoveEndParentheticalString(.Text)
                        Else
                            TempFluidName = .Text
                        End If
                        If TempFluidName = FluidName Then
                            Return True
                        End If
                    End If
                End With
            Next
        End If
    End Function

    Private Function FluidAvailable(ByRef FluidName As String) As Boolean
        ' An empty name or "None" (in any case, under Option Compare Text) counts as available
        ' without searching.
        If String.IsNullOrEmpty(FluidName) Or FluidName = "None" Then
            FluidAvailable = True
        Else
            FluidAvailable = False
            If Not EmptyString(FluidName) And TVW_ProjectFluids.Nodes.Count > 0 Then
                For Each TempNode As TreeNode In TVW_ProjectFluids.Nodes
                    With TempNode
                        Dim s As String
                        If GetFluidTypeFromForm() = 2 Then
                            s = .Text
                        Else
                            s = .Text
                        End If
                        ' Only top-level nodes count. A child node with the same text does not
                        ' make the fluid available.
                        If FluidName = s And .Parent Is Nothing Then
                            FluidAvailable = True
                            Exit Function
                        End If
                    End With
                Next TempNode
            End If
        End If

    End Function


    Private Function GetAliasName(ByRef FullFluidName As String) As String
        Dim I As Integer
        Dim Found As Boolean
        Found = False
        For I = 1 To NumFluidAlias
            If TempCPFluidname(I) = FullFluidName Then
                Found = True
                Exit For
            End If
        Next I
        If Found Then
            GetAliasName = TempCPFluidnameAlias(I)
        Else
            GetAliasName = FullFluidName
        End If
    End Function


    Private Function GetNewMixtureDefaultName() As String
        Dim BaseName As String
        Dim D As Integer

        BaseName = "New Mixture "
        D = 1
        ' Tries "New Mixture 1", then 2, and so on, returning the first unused number. For
        ' example, with 1 and 2 taken the result is "New Mixture 3". With only 2 taken the result
        ' is "New Mixture 1".
        Do While FluidAlreadyInProject(BaseName & ToSTR(D))
            D = D + 1
        Loop
        GetNewMixtureDefaultName = BaseName & ToSTR(D)
    End Function

#End Region

End Class
