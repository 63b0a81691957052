' Validates the fluid inputs on this user control and fills its property boxes by sending each
' numeric fluid type to its own calculation or transfer routine. CalculateFluidProperties reads
' the type from the form, checks pressure, temperature and range in a fixed order, and only then
' calls SteamCalcPropsForForm, CalculateRefPropPropsForForm or another routine. Those two routines
' read the temperature and pressure boxes, convert them, and compute density, viscosity, bulk
' modulus and vapor pressure. They write the results while ChangingProperties is raised, and in
' advanced slurry mode they repeat the values with solids effects applied. The cancel handler
' restores SystemData from SaveSystemData according to mvarFormUsageType and marks the control as
' cancelled.
Imports WinForms = System.Windows.Forms

Partial Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

#Region "Calculate Props"
    ''' <summary>
    ''' Returns True when the properties were produced or there was nothing to calculate, and False
    ''' when a check fails or an exception is caught. When ShowMessages is False, no dialog appears,
    ''' no box gets focus, and an above-range prompt is treated as if the user had answered No.
    ''' </summary>
    Friend Function CalculateFluidProperties(ShowMessages As Boolean) As Boolean
        Dim ErrorMessage As String
        Dim JunkBoolean As Boolean
        Dim JunkText As String
        Dim MessageAnswer As WinForms.DialogResult
        Try
            ' Each branch repeats its own checks and then calls one routine. Type 2 and 3 call
            ' CalculateChempakProps, 1 calls TransferCustomPropertyData, 4 calls
            ' SteamCalcPropsForForm, 5 calls TransferBayerPropertyData, and 6 and 7 call
            ' CalculateRefPropPropsForForm.
            Select Case GetFluidTypeFromForm()
                Case 2, 3
                    ' With no nodes in the project fluid tree there is nothing to calculate, so
                    ' the call counts as success and leaves the boxes untouched.
                    If TVW_ProjectFluids.Nodes.Count = 0 Then
                        Return True
                    End If
                    ' Pressure is required unless IsLDBFluid returns True, and the message also
                    ' asks for temperature when both boxes are empty. VB's And evaluates both
                    ' operands, so IsLDBFluid runs even when pressure is filled in.
                    If String.IsNullOrEmpty(TXT_Pressure.Text) And Not IsLDBFluid() Then
                        If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                            ErrorMessage = "First enter a pressure and temperature."
                        Else
                            ErrorMessage = "First enter a pressure."
                        End If
                        If ShowMessages Then
                            ShowMessage(ErrorMessage, MessageBoxButtons.OK, WinForms.MessageBoxIcon.Exclamation, Me)
                            With TXT_Pressure
                                ' Focus moves only to a box that is both enabled and visible.
                                If .Enabled And .Visible Then .Focus()
                            End With
                        End If
                        Return False
                    End If
                    If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        ErrorMessage = "First enter a temperature."
                        If ShowMessages Then
                            ShowMessage(ErrorMessage, MessageBoxButtons.OK, WinForms.MessageBoxIcon.Exclamation, Me)
                            With TXT_Temperature
                                If .Enabled And .Visible Then .Focus()
                            End With
                        End If
                        Return False
                    End If
                    ' A low temperature is a hard stop that clears the property boxes, and the
                    ' wording depends on which phase option is checked.
                    If OutOfTemperatureRange() = 1 Then  'below min
                        If OPT_Phase_Liquid.Checked Then
                            ErrorMessage = "Temperature is below Freezing Point."
                        ElseIf OPT_Phase_Gas.Checked Then
                            ErrorMessage = "Temperature is below Saturation Temperature."
                        End If
                        If ShowMessages Then ShowMessage(ErrorMessage, MessageBoxButtons.OK, WinForms.MessageBoxIcon.Exclamation, Me)
                        ClearProperties()
                        Return False
                    ElseIf OutOfTemperatureRange() = 2 Then  'above max
                        ErrorMessage = "Temperature is outside range of " & LBL_TempRange.Text & ". Do you want to calculate properties anyway?"
                        If ShowMessages Then
                            MessageAnswer = ShowMessage(ErrorMessage, MessageBoxButtons.YesNo, WinForms.MessageBoxIcon.Exclamation, Me, , WinForms.MessageBoxDefaultButton.Button2)
                            If MessageAnswer = WinForms.DialogResult.No Then
                                ClearProperties()
                                Return False
                            End If
                        Else
                            ClearProperties()
                            Return False
                        End If
                    End If
                    ' In advanced slurry mode a failed solids check stops the run but leaves the
                    ' property boxes as they were.
                    If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                        If Not IsSolidsInfoOK() Then
                            Return False
                        End If
                        If Not IsConcentrationOK() Then
                        End If
                    End If
                    CalculateChempakProps(ShowMessages)
                    ' HeatXferAvailable is set to 2 only after the calculating branches 2, 3, 4, 6
                    ' and 7. Types 1 and 5 leave it unchanged.
                    SystemData.HeatXferAvailable = 2

                Case 1
                    ' Simple slurry mode first copies its own temperature box into
                    ' TXT_Temperature, so the shared checks below see that value. This mode never
                    ' takes the early return for an empty project fluid tree.
                    If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                        TXT_Temperature.Text = TXT_SimpleTemperature.Text
                    Else
                        If TVW_ProjectFluids.Nodes.Count = 0 Then
                            Return True
                        End If
                    End If
                    If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        ' The prompt names the current fluid's independent variable through
                        ' FluidIndVarText instead of the fixed word temperature.
                        ErrorMessage = "First enter a " & FluidIndVarText(CurrentFluidObj.IndependentVariableType, False, 0) & "."
                        If ShowMessages Then
                            ShowMessage(ErrorMessage, MessageBoxButtons.OK, WinForms.MessageBoxIcon.Exclamation, Me)
                            With TXT_Temperature
                                If .Enabled And .Visible Then .Focus()
                            End With
                        End If
                        Return False
                    End If
                    If OutOfTemperatureRange() = 1 Then  'below min
                        ErrorMessage = "Temperature is below Freezing Point."
                        If ShowMessages Then ShowMessage(ErrorMessage, MessageBoxButtons.OK, WinForms.MessageBoxIcon.Exclamation, Me)
                        ClearProperties()
                        Return False
                    ElseIf OutOfTemperatureRange() = 2 Then  'above max
                        ErrorMessage = FluidIndVarText(CurrentFluidObj.IndependentVariableType, True, 0) & " is outside range of " & LBL_TempRange.Text & ". Do you want to calculate properties anyway?"
                        If ShowMessages Then
                            MessageAnswer = ShowMessage(ErrorMessage, MessageBoxButtons.YesNo, WinForms.MessageBoxIcon.Exclamation, Me, , WinForms.MessageBoxDefaultButton.Button2)
                            If MessageAnswer = WinForms.DialogResult.No Then
                                ClearProperties()
                                Return False
                            End If
                        Else
                            ClearProperties()
                            Return False
                        End If
                    End If
                    If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                        If Not IsSolidsInfoOK() Then
                            Return False
                        End If
                        If Not IsConcentrationOK() Then
                        End If
                    End If
                    ' Type 1 computes nothing here and passes CloseFormFlag on to
                    ' TransferCustomPropertyData.
                    TransferCustomPropertyData(CloseFormFlag)

                Case 4
                    ' Type 4 requires pressure without the empty-tree return or the IsLDBFluid
                    ' exemption used by types 2 and 3.
                    If String.IsNullOrEmpty(TXT_Pressure.Text) Then
                        If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                            ErrorMessage = "First enter a pressure and temperature."
                        Else
                            ErrorMessage = "First enter a pressure."
                        End If
                        If ShowMessages Then
                            ShowMessage(ErrorMessage, MessageBoxButtons.OK, WinForms.MessageBoxIcon.Exclamation, Me)
                            With TXT_Pressure
                                If .Visible And .Enabled Then .Focus()
                            End With
                        End If
                        Return False
                    End If
                    If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        ErrorMessage = "First enter a temperature."
                        If ShowMessages Then
                            ShowMessage(ErrorMessage, MessageBoxButtons.OK, WinForms.MessageBoxIcon.Exclamation, Me)
                            With TXT_Temperature
                                If .Visible And .Enabled Then .Focus()
                            End With
                        End If
                        Return False
                    End If
                    'check pressure range
                    If ConvertPressure(CSng(TXT_Pressure.Text), CMB_PressureUnits.Text, "MPa", -1) > 100 Then  '100 MPa = 14,500 psig 
                        ErrorMessage = "Pressure is above upper limit."
                        If ShowMessages Then
                            ShowMessage(ErrorMessage, MessageBoxButtons.OK, WinForms.MessageBoxIcon.Exclamation, Me)
                            With TXT_Pressure
                                If .Visible And .Enabled Then .Focus()
                            End With
                        End If
                        Return False
                    End If
                    If OutOfTemperatureRange() = 1 Then  'below min
                        If OPT_Phase_Liquid.Checked Then
                            ErrorMessage = "Temperature is below Freezing Point."
                        ElseIf OPT_Phase_Gas.Checked Then
                            ' In gas phase, isPressureAboveCriticalPressure picks the wording.
                            ' Above the critical pressure, a low temperature is reported as
                            ' outside the range label instead of below saturation.
                            If isPressureAboveCriticalPressure(CDbl(TXT_Pressure.Text), CMB_PressureUnits.Text) Then
                                ErrorMessage = "Temperature is outside range of " & LBL_TempRange.Text & "."
                            Else
                                ErrorMessage = "Temperature is below Saturation Temperature."
                            End If
                        End If
                        If ShowMessages Then ShowMessage(ErrorMessage, MessageBoxButtons.OK, WinForms.MessageBoxIcon.Exclamation, Me)
                        ClearProperties()
                        Return False
                    ElseIf OutOfTemperatureRange() = 2 Then  'above max
                        ErrorMessage = "Temperature is outside range of " & LBL_TempRange.Text & "."
                        If ShowMessages Then
                            ShowMessage(ErrorMessage, MessageBoxButtons.OK, WinForms.MessageBoxIcon.Exclamation, Me)
                        End If
                        Return False
                    End If
                    If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                        If Not IsSolidsInfoOK() Then
                            Return False
                        End If
                        If Not IsConcentrationOK() Then
                        End If
                    End If

                    SteamCalcPropsForForm()
                    SystemData.HeatXferAvailable = 2

                Case 5
                    ' Type 5 needs only this box. It runs no range, phase or solids checks before
                    ' TransferBayerPropertyData.
                    If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        ErrorMessage = "First enter a " & FluidIndVarText(CurrentFluidObj.IndependentVariableType, False, 0) & "."
                        If ShowMessages Then
                            ShowMessage(ErrorMessage, MessageBoxButtons.OK, WinForms.MessageBoxIcon.Exclamation, Me)
                            With TXT_Temperature
                                If .Enabled And .Visible Then .Focus()
                            End With
                        End If
                        Return False
                    End If
                    If Not IsConcentrationOK() Then
                    End If
                    TransferBayerPropertyData(CloseFormFlag)

                Case 6, 7
                    If TVW_ProjectFluids.Nodes.Count = 0 Then
                        Return True
                    End If
                    If String.IsNullOrEmpty(TXT_Pressure.Text) Then
                        If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                            ErrorMessage = "First enter a pressure and temperature."
                        Else
                            ErrorMessage = "First enter a pressure."
                        End If
                        If ShowMessages Then
                            ShowMessage(ErrorMessage, MessageBoxButtons.OK, WinForms.MessageBoxIcon.Exclamation, Me)
                            With TXT_Pressure
                                If .Visible And .Enabled Then .Focus()
                            End With
                        End If
                        Return False
                    End If
                    If String.IsNullOrEmpty(TXT_Temperature.Text) Then
                        ErrorMessage = "First enter a temperature."
                        If ShowMessages Then
                            ShowMessage(ErrorMessage, MessageBoxButtons.OK, WinForms.MessageBoxIcon.Exclamation, Me)
                            With TXT_Temperature
                                If .Visible And .Enabled Then .Focus()
                            End With
                        End If
                        Return False
                    End If

                    If OutOfTemperatureRange() = 1 Then  'below min
                        If OPT_Phase_Liquid.Checked Then
                            ErrorMessage = "Temperature is below Freezing Point."
                        ElseIf OPT_Phase_Gas.Checked Then
                            ' Types 6 and 7 refer to the critical temperature here when the
                            ' pressure is above critical.
                            If isPressureAboveCriticalPressure(CDbl(TXT_Pressure.Text), CMB_PressureUnits.Text) Then
                                ErrorMessage = "Temperature is below Critical Temperature."
                            Else
                                ErrorMessage = "Temperature is below Saturation Temperature."
                            End If
                        End If
                        If ShowMessages Then ShowMessage(ErrorMessage, MessageBoxButtons.OK, WinForms.MessageBoxIcon.Exclamation, Me)
                        ClearProperties()
                        Return False
                    ElseIf OutOfTemperatureRange() = 2 Then  'above max
                        ErrorMessage = "Temperature is outside range of " & LBL_TempRange.Text & ". Do you want to calculate properties anyway?"
                        If ShowMessages Then
                            MessageAnswer = ShowMessage(ErrorMessage, MessageBoxButtons.YesNo, WinForms.MessageBoxIcon.Exclamation, Me, , WinForms.MessageBoxDefaultButton.Button2)
                            If MessageAnswer = WinForms.DialogResult.No Then
                                ClearProperties()
                                Return False
                            End If
                        Else
                            ClearProperties()
                            Return False
                        End If
                    End If
                    If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                        If Not IsSolidsInfoOK() Then
                            Return False
                        End If
                        If Not IsConcentrationOK() Then
                        End If
                    End If
                    ' The ByRef outputs report a convergence failure and its reason. On failure
                    ' the reason is shown and the run fails, but any values the routine already
                    ' wrote into the boxes remain.
                    CalculateRefPropPropsForForm(JunkBoolean, JunkText)
                    If JunkBoolean Then
                        If ShowMessages Then
                            ShowMessage(JunkText, MessageBoxButtons.OK, WinForms.MessageBoxIcon.Exclamation, Me)
                        End If
                        Return False
                    End If
                    SystemData.HeatXferAvailable = 2
            End Select
            ' Reached by every branch that passed its checks, and also by any type value that
            ' matches no Case.
            Return True
        Catch ex As Exception
            ' Exit Function leaves the Boolean result at its default of False.
            If ShowMessages Then ShowMessage(ex, Me, "")
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Fills the pure-fluid boxes from SteamCalcProp using the entered pressure and temperature,
    ''' then updates solids info to match the display mode. The wait cursor is shown for the
    ''' duration and restored on each normal exit.
    ''' </summary>
    Private Sub SteamCalcPropsForForm()
        WinForms.Cursor.Current = WinForms.Cursors.WaitCursor
        ' In EXE_Mode a runtime error skips to the next statement instead of raising, so the
        ' cursor reset at the end still runs. Otherwise errors propagate to
        ' CalculateFluidProperties' Catch.
        If EXE_Mode Then On Error Resume Next
        ' SolverError is reset so that the check after the density call reflects only this run.
        SolverError = SolverErrorEnum.NO_ERRORS
        Dim CalcTemperatureVal, CalcPressureVal As Single
        Dim CalcDensity, CalcViscosity, CalcBulkModulus, CalcVaporPressure As Single
        Dim BoolGood As Integer
        CalcTemperatureVal = CSingle(TXT_Temperature.Text, False, False)
        CalcPressureVal = CSingle(TXT_Pressure.Text, False, False)
        Dim DegreesR As Double = ConvertTemperature(CalcTemperatureVal, CMB_TemperatureUnits.Text, "")
        Dim PsiA As Double = ConvertPressure(CalcPressureVal, CMB_PressureUnits.Text, "", -1)
        ' Every property comes from pressure and temperature, and the same BoolGood variable is
        ' passed to each call and tested afterward.
        CalcDensity = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcDensity, PsiA, DegreesR, BoolGood, False, 1)
        ' A solver error on density ends the routine with every property box left unchanged.
        If SolverError = SolverErrorEnum.STMCALC_ERROR Then   'vapor pressure curve is not covered in NIST
            WinForms.Cursor.Current = WinForms.Cursors.Default
            Exit Sub
        End If
        CalcViscosity = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcViscosity, PsiA, DegreesR, BoolGood, False, 1)
        CalcBulkModulus = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcBulkModulus, PsiA, DegreesR, BoolGood, False, 1)
        ' Vapor pressure is read from the saturated-liquid curve using temperature alone, and only
        ' while BoolGood is still 0. Otherwise it is set to 0 here and its box is blanked below,
        ' using BoolGood as the vapor-pressure call left it.
        If BoolGood = 0 Then
            CalcVaporPressure = SteamCalcProp(stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcSaturatedLiquid, stmcalcPropEnum.stmcalcPressure, DegreesR, 0, BoolGood, False, 1)
        Else
            CalcVaporPressure = 0.0#
        End If
        ChangingProperties = True
        ' Density and viscosity are computed in lbm/ft3 and lbm/s-ft and multiplied by a factor
        ' for the selected display unit.
        TXT_Density.Text = ToSTR(CalcDensity * Convert_From_lbm_ft3(CMB_DensityUnits.Text))
        TXT_Viscosity.Text = ToSTR(CalcViscosity * Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))
        ' Bulk modulus is shown only when it is positive and a unit is selected. It is rounded
        ' through ToSTR, then values below 0.001 or at least 10000 use scientific form: 250000
        ' shows as 2.5000e+05 and 1234.5 as 1234.5.
        If CalcBulkModulus > 0 And CMB_BulkModulusUnits.Text <> "" Then
            CalcBulkModulus = CSng(ToSTR(ConvertPressure(CalcBulkModulus, "", CMB_BulkModulusUnits.Text, -1)))
            If CalcBulkModulus < 0.001 Or CalcBulkModulus >= 10000 Then
                TXT_BulkModulus.Text = Format$(CalcBulkModulus, "0.0000e+00")
            Else
                TXT_BulkModulus.Text = Format$(CalcBulkModulus, "###0.0####")
            End If
        Else
            TXT_BulkModulus.Text = ""
        End If
        If BoolGood = 0 Then
            TXT_VaporPressure.Text = ToSTR(ConvertPressure(CalcVaporPressure, "", CMB_VaporPressureUnits.Text, -1))
        Else
            TXT_VaporPressure.Text = ""
        End If
        ChangingProperties = False
        ' Normal mode resets the solids object, advanced slurry mode recomputes slurry values, and
        ' any other mode leaves solids info alone.
        If FormDisplayMode = formmodeEnum.formmodeNormal Then
            ResetSolidsObjInfo()
        Else
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                ChangingProperties = True
                ' Solids info receives the same pressure and temperature used for the pure fluid.
                ' Density and viscosity are still in lbm units when GetSolidEffect adjusts them,
                ' and they are converted only when written.
                TransferSolidsInfo(CSng(PsiA), CSng(DegreesR))
                CalcDensity = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyDensity, CalcDensity, "lbm/ft3", DegreesR, "deg. R")
                CalcViscosity = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyViscosity, CalcViscosity, "lbm/s-ft", DegreesR, "deg. R")
                ' Only the slurry model entry matched by AFTListGetIndex(9) gets the fines
                ' viscosity effect, on top of the solids effect.
                If CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(9) Then CalcViscosity = Get4CMFinesViscosityEffect(CalcViscosity)
                TXT_SlurryDensityAdv.Text = ToSTR(CalcDensity * Convert_From_lbm_ft3(CMB_DensityUnits.Text))
                TXT_SlurryViscosityAdv.Text = ToSTR(CalcViscosity * Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))
                ' The slurry vapor pressure is the pure-fluid value copied unchanged.
                TXT_SlurryVaporPressureAdv.Text = TXT_VaporPressure.Text
                ' The bulk modulus effect starts from the displayed text, its unit and the
                ' displayed temperature instead of CalcBulkModulus. The result is then formatted
                ' with the same thresholds as the pure-fluid box.
                CalcBulkModulus = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyBulkModulus, Convert.ToDouble(TXT_BulkModulus.Text), CMB_BulkModulusUnits.Text, Convert.ToDouble(TXT_Temperature.Text), CMB_TemperatureUnits.Text)
                If CalcBulkModulus > 0 And CMB_BulkModulusUnits.Text <> "" Then
                    CalcBulkModulus = CSng(ConvertPressure(CalcBulkModulus, CMB_BulkModulusUnits.Text, CMB_BulkModulusUnits.Text, -1).ToString)
                    If CalcBulkModulus < 0.001 Or CalcBulkModulus >= 10000 Then
                        TXT_SlurryBulkModulusAdv.Text = Format$(CalcBulkModulus, "0.0000e+00")
                    Else
                        TXT_SlurryBulkModulusAdv.Text = Format$(CalcBulkModulus, "###0.0####")
                    End If
                Else
                    TXT_SlurryBulkModulusAdv.Text = ""
                End If
                ChangingProperties = False
            End If
        End If
        WinForms.Cursor.Current = WinForms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Fills the property boxes from RefProp for the project fluid composition and updates solids
    ''' info to match the display mode. It reports through the optional ByRef pair whether the
    ''' density or viscosity solve failed to converge, and why.
    ''' </summary>
    Private Sub CalculateRefPropPropsForForm(Optional ByRef REFPROPFailedToConverge As Boolean = False, Optional ByRef ReasonForFailure As String = "")
        Dim CalcTemperatureVal, CalcPressureVal As Single
        Dim TemperatureUnitsText, PressureUnitsText, DensityUnitsText, ViscosityUnitsText, VaporPressureUnitsText As String
        Dim DegreesR, PsiA As Double
        Dim CalcDensity, CalcViscosity, CalcBulkModulus, CalcVaporPressure As Single
        Dim BoolGood As Integer
        CalcTemperatureVal = CSingle(TXT_Temperature.Text, False, False)
        CalcPressureVal = CSingle(TXT_Pressure.Text, False, False)
        ' Unit names are taken once through AFTListSelectedNameText and kept in locals, so the
        ' conversions and the slurry step use the same names.
        TemperatureUnitsText = CMB_TemperatureUnits.AFTListSelectedNameText()
        PressureUnitsText = CMB_PressureUnits.AFTListSelectedNameText()
        DensityUnitsText = CMB_DensityUnits.AFTListSelectedNameText()
        ViscosityUnitsText = CMB_ViscosityUnits.AFTListSelectedNameText()
        VaporPressureUnitsText = CMB_VaporPressureUnits.AFTListSelectedNameText()
        ' Temperature and pressure are converted to deg. R and psia before the cursor changes and
        ' before any RefProp call.
        DegreesR = ConvertTemperature(CalcTemperatureVal, TemperatureUnitsText, "deg. R")
        PsiA = ConvertPressure(CalcPressureVal, PressureUnitsText, "psia", -1)
        WinForms.Cursor.Current = WinForms.Cursors.WaitCursor
        If EXE_Mode Then On Error Resume Next
        SolverError = SolverErrorEnum.NO_ERRORS
        ' BoolGood starts at 0 here and alone decides whether the vapor pressure box is filled.
        BoolGood = 0
        ' The fluid selection is saved first. If that leaves no project fluids, the routine stops
        ' with the boxes unchanged and the failure outputs untouched.
        SaveRefPropFluid()
        If SystemData.NumberOfProjectFluids = 0 Then
            WinForms.Cursor.Current = WinForms.Cursors.Default
            Exit Sub
        End If
        ' The mixture fraction basis and composition arrays are set before any property call reads
        ' CurrentFluidObj.RefPropComposition.
        SystemData.FractionUnitsType = GetOption(FRM_MixFractionBasis, -1)
        RefProp.ConfigureProjectFluidCompositionArrays(0)
        ' Density and viscosity pass the caller's failure outputs, so either call can report
        ' nonconvergence. Each result is multiplied into its display unit right away.
        CalcDensity = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Density, PsiA, DegreesR, CurrentFluidObj.RefPropComposition, BoolGood, True, REFPROPFailedToConverge, ReasonForFailure) * Convert_From_lbm_ft3(DensityUnitsText)
        CalcViscosity = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Viscosity, PsiA, DegreesR, CurrentFluidObj.RefPropComposition, BoolGood, True, REFPROPFailedToConverge, ReasonForFailure) * Convert_From_lbm_p_sec_ft(ViscosityUnitsText)
        ' Vapor pressure depends on temperature and composition only, and it is converted to the
        ' selected unit before display.
        CalcVaporPressure = RefProp.GetVaporPressure_FromT(DegreesR, CurrentFluidObj.RefPropComposition)
        CalcVaporPressure = ConvertPressure(CalcVaporPressure, "", CMB_VaporPressureUnits.Text, -1)
        ' Bulk modulus passes fixed False and "" in place of the failure outputs, so its outcome
        ' never reaches the caller.
        CalcBulkModulus = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.BulkModulus, PsiA, DegreesR, CurrentFluidObj.RefPropComposition, BoolGood, False, False, "")
        ChangingProperties = True
        TXT_Density.Text = CalcDensity.ToString
        TXT_Viscosity.Text = CalcViscosity.ToString
        TXT_BulkModulus.Text = ToSTR(ConvertPressure(CalcBulkModulus, "", CMB_BulkModulusUnits.Text, -1))
        If BoolGood = 0 Then
            TXT_VaporPressure.Text = CalcVaporPressure.ToString
        Else
            TXT_VaporPressure.Text = ""
        End If
        ChangingProperties = False
        If FormDisplayMode = formmodeEnum.formmodeNormal Then
            ResetSolidsObjInfo()
        Else
            ' Unlike SteamCalcPropsForForm, GetSolidEffect here works on density and viscosity
            ' already in display units, and those unit names are passed along with them.
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                ChangingProperties = True
                TransferSolidsInfo(CSng(PsiA), CSng(DegreesR))
                CalcDensity = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyDensity, CalcDensity, DensityUnitsText, DegreesR, "deg. R")
                CalcViscosity = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyViscosity, CalcViscosity, ViscosityUnitsText, DegreesR, "deg. R")
                If CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(9) Then CalcViscosity = Get4CMFinesViscosityEffect(CalcViscosity)
                TXT_SlurryDensityAdv.Text = ToSTR(CalcDensity)
                TXT_SlurryViscosityAdv.Text = ToSTR(CalcViscosity)
                TXT_SlurryVaporPressureAdv.Text = TXT_VaporPressure.Text
                ' Bulk modulus enters the solids effect labelled psia and is scaled by
                ' Convert_From_psid for the selected unit, without the scientific formatting used
                ' elsewhere.
                CalcBulkModulus = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyBulkModulus, CalcBulkModulus, "psia", DegreesR, "deg. R")
                TXT_SlurryBulkModulusAdv.Text = ToSTR(CalcBulkModulus * Convert_From_psid(CMB_BulkModulusUnits.Text))
                ChangingProperties = False
            End If
        End If
        WinForms.Cursor.Current = WinForms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Restores SystemData from the SaveSystemData snapshot for usage types 1, 2 and 3. Type 1 also
    ''' reapplies fluid solid info and rebuilds the ambient pressure table arrays when the table
    ''' option is active. Other types restore nothing, yet Cancelled is set in every case.
    ''' </summary>
    Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click
        Select Case mvarFormUsageType
            Case 1
                SystemData.CopyMeFrom(SaveSystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)
                SetFluidSolidInfoOnReadin()
                If SystemData.AmbientPressureVariation = AmbientPressureVariationEnum.UseTable Then
                    SystemData.AmbientPressureTable.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
                End If
            Case 2, 3
                SystemData.CopyMeFrom(SaveSystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)
        End Select
        Cancelled = True
    End Sub
#End Region

End Class
