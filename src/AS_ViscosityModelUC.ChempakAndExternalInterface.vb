' Calculates fluid properties with Chempak at the temperature and pressure entered on the control,
' converts them into the units picked in the combo boxes and, in advanced slurry display mode,
' adds the solids effect before filling the slurry boxes. Two entry points set the control up,
' either for system data (usage type 1) or for one pipe's fluid (usage type 2). Each one first
' copies ComponentData.SystemData into SaveSystemData, chooses CurrentFluidObj and then loads the
' form. mvarFormUsageType and PipeFluidObjectIndex decide which project fluid UpdateChempak sets
' up, and ChempakInitializedFlag makes CalculateChempakProps call it only while the flag is unset.
' UpdatePipeWaveSpeeds compares an earlier system-properties copy with the current one and clears
' pipe wave speeds and checklist flags when they differ.
Partial Friend Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl

#Region "Chempak Code"
    ''' <summary>
    ''' Reads T and P, converts both into the units Chempak is called with, and asks for density
    ''' first, stopping if that fails. It then asks for viscosity and bulk modulus, and for vapor
    ''' pressure only in the liquid state. SystemData's fraction basis and interpolation accuracy
    ''' are briefly replaced by this form's options and then put back. The wait cursor is reset on
    ''' every Exit Sub path.
    ''' </summary>
    Private Sub CalculateChempakProps()

        Dim CalcP As Single
        Dim CalcT As Single
        Dim CalcBulkModulus As Single
        Dim CalcDensity As Single
        Dim CalcViscosity As Single
        Dim CalcVapPress As Single
        ' Starts at 0 and is passed into each Chempak call; the branches below treat 0 as the
        ' liquid state.
        Dim TempFluidState As Integer = 0
        Dim CPErrNum As Integer
        Dim SaveCPInterAccuracy As Integer ' To hold whatever user has set on System Data Form.
        Dim CPString As String
        Dim CalcTR As Double
        Dim CalcPR As Double
        Dim SaveFractionBasis As Integer

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' In EXE mode, runtime errors from here on are skipped, so a failed parse or call carries
        ' on with whatever the variables hold.
        If EXE_Mode Then On Error Resume Next


        CalcT = CommonNumbers.CSingle(TXT_Temperature.Text, False, False)

        ' For an LDB fluid the pressure box is ignored and a fixed value is used, which also skips
        ' pressure unit conversion further down.
        If IsLDBFluid() Then
            CalcP = 500
        Else
            CalcP = CommonNumbers.CSingle(TXT_Pressure.Text, False, False)

        End If

        ' CalcTR is the temperature later passed to the solids-effect calls labelled "deg. R".
        CalcTR = ConvertTemperature(CalcT, CMB_TemperatureUnits.Text, "")
        If Not IsLDBFluid() Then
            CalcPR = ConvertPressure(CalcP, CMB_PressureUnits.Text, "", -1)
        Else
            CalcPR = CalcP
        End If

        '* Save current fluid data in project fluid array.
        SaveChempakFluid()

        'If the no project fluids
        If SystemData.NumberOfProjectFluids = 0 Then
            'nothing to do
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        '* Set concentration basis from the selection on this form.
        SaveFractionBasis = SystemData.FractionUnitsType
        ' The form's basis is in force only while UpdateChempak runs, so concentrations go to
        ' Chempak on this basis and SystemData keeps its own basis afterwards.
        SystemData.FractionUnitsType = CommonControls.GetOption(FRM_MixFractionBasis, -1)
        If Not ChempakInitializedFlag Then UpdateChempak()
        '* Restore the pipe fraction basis to it' original value.
        SystemData.FractionUnitsType = SaveFractionBasis

        '* Change Chempak accuracy setting for this calculation.
        SaveCPInterAccuracy = SystemData.InterpolationAccuracy
        ' This override covers all four property calls and is undone either on the density error
        ' path or at the end.
        SystemData.InterpolationAccuracy = CommonControls.GetOption(FRM_PropertyAccuracy, -1)

        ' Density acts as the gate: a positive error number shows the Chempak message and leaves
        ' every result box unchanged.
        CalcDensity = Chempak.AFTGetChempakPropertyPT(eChempakProperty.CP_Density, CalcPR, CalcTR, 0, _
                                             CPErrNum, TempFluidState, False, 1)
        If CPErrNum > 0 Then
            Dim msg As String = ""
            Solver3.ChempakError(CPErrNum, msg, True, "")
            SystemData.InterpolationAccuracy = SaveCPInterAccuracy
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' CPErrNum is overwritten by each later call, so only the last call made is checked after
        ' vapor pressure.
        CalcViscosity = Chempak.AFTGetChempakPropertyPT(eChempakProperty.CP_Viscosity, CalcPR, CalcTR, 0, _
         CPErrNum, TempFluidState, False, 1)

        CalcBulkModulus = Chempak.AFTGetChempakPropertyPT(eChempakProperty.CP_BulkModulus, CalcPR, CalcTR, 0, _
         CPErrNum, TempFluidState, False, 1)


        If IsLDBFluid() Then
            CalcVapPress = 0
        Else
            If TempFluidState = 0 Then
                ' Vapor pressure is asked for with a pressure argument of 0 and only in the liquid
                ' state; in any other state it stays 0.
                CalcVapPress = Chempak.AFTGetChempakPropertyPT(eChempakProperty.CP_VaporPressure, 0, CalcTR, -1, _
                CPErrNum, TempFluidState, False, 1)
            Else
                '* Initializing the variable appropriately.
                CalcVapPress = 0
            End If
        End If


        ' Only error 2 gets a message here, built by ChempakError into CPString plus a
        ' critical-point note, and vapor pressure is set to 0. Any other positive code goes on
        ' with no message.
        If (CPErrNum > 0) Then
            If CPErrNum = 2 Then

                Solver3.ChempakError(CPErrNum, CPString, False, "")
                CPString = CPString & vbCrLf & vbCrLf & "Above critical point. Cannot calculate vapor pressure."
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

                ShowMessage(CPString, MessageBoxButtons.OK, MessageBoxIcon.Error, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                CalcVapPress = 0
            End If

        End If


        ' Chempak density is in lbm/ft3 and is scaled by the factor for the chosen unit. For
        ' example, 62.4 with a factor of 1 is shown as 62.4.
        TXT_Density.Text = ToSTR(CalcDensity * Convert_From_lbm_ft3(CMB_DensityUnits.Text))

        TXT_Viscosity.Text = ToSTR(CalcViscosity * Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))

        ' A bulk modulus of zero or less is shown blank rather than as a number.
        If CalcBulkModulus > 0 Then
            TXT_BulkModulus.Text = ConvertPressure(CalcBulkModulus, "", CMB_BulkModulusUnits.Text, -1).ToString
        Else
            TXT_BulkModulus.Text = ""
        End If

        ' A non-liquid state leaves vapor pressure blank. Above the critical point in the liquid
        ' state, it shows the 0 set above.
        If TempFluidState = 0 Then ' The liquid state.
            TXT_VaporPressure.Text = ToSTR(ConvertPressure(CalcVapPress, "", CMB_VaporPressureUnits.Text, -1))
        Else
            TXT_VaporPressure.Text = ""
        End If


        ' Normal mode only resets solids information. Advanced slurry mode hands the same P and T
        ' to TransferSolidsInfo, then runs density, viscosity and bulk modulus through
        ' GetSolidEffect before filling the advanced boxes.
        If FormDisplayMode = formmodeEnum.formmodeNormal Then
            '* This is not needed if this form is running as a modal child form
            '* for the solids form when entering solids data.
            ResetSolidsObjInfo()

        ElseIf FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then

            TransferSolidsInfo(CSng(CalcPR), CSng(CalcTR))

            'Determine solids effect of density
            CalcDensity = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyDensity, CalcDensity, "lbm/ft3", CalcTR, "deg. R")

            'Determine solids effect of viscosity
            CalcViscosity = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyViscosity, CalcViscosity, "lbm/s-ft", _
                     CalcTR, "deg. R")

            'Determine solids effect of Bulk modulus.

            CalcBulkModulus = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyBulkModulus, CalcBulkModulus, "psia", _
                    CalcTR, "deg. R")

            TXT_SlurryDensityAdv.Text = ToSTR(CalcDensity * Convert_From_lbm_ft3(CMB_DensityUnits.Text))

            TXT_SlurryViscosityAdv.Text = ToSTR(CalcViscosity * Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))

            ' Vapor pressure gets no solids effect; the pure-fluid text is copied, blank included.
            TXT_SlurryVaporPressureAdv.Text = TXT_VaporPressure.Text
            ' The solids-adjusted bulk modulus is converted from "psia", the unit label it was
            ' given for GetSolidEffect.
            TXT_SlurryBulkModulusAdv.Text = ToSTR(ConvertPressure(CalcBulkModulus, "psia", CMB_BulkModulusUnits.Text, -1))
        End If

        '* Restore accuracy value user has set on System Data Form.
        SystemData.InterpolationAccuracy = SaveCPInterAccuracy

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub


    End Sub

    ''' <summary>
    ''' Disables and empties every temperature, pressure and property box, the advanced slurry boxes
    ''' included, together with their unit combos, and disables the Calculate button.
    ''' </summary>
    Private Sub DisablePropertyDataFields()

        EnableTextBox(TXT_Temperature, False, False, False)
        EnableTextBox(TXT_Pressure, False, False, False)
        EnableTextBox(TXT_Density, False, False, False)
        EnableTextBox(TXT_Viscosity, False, False, False)
        EnableTextBox(TXT_BulkModulus, False, False, False)
        EnableTextBox(TXT_VaporPressure, False, False, False)
        EnableTextBox(TXT_SlurryDensityAdv, False, False, False)
        EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
        EnableTextBox(TXT_SlurryVaporPressureAdv, False, False, False)
        EnableTextBox(TXT_SlurryBulkModulusAdv, False, False, False)
        LBL_Temperature.Enabled = False
        CMB_TemperatureUnits.Enabled = False
        TXT_Temperature.Text = ""
        LBL_Pressure.Enabled = False
        CMB_PressureUnits.Enabled = False
        TXT_Pressure.Text = ""
        CMB_DensityUnits.Enabled = False
        TXT_Density.Text = ""
        CMB_ViscosityUnits.Enabled = False
        TXT_Viscosity.Text = ""
        CMB_BulkModulusUnits.Enabled = False
        TXT_BulkModulus.Text = ""
        CMB_VaporPressureUnits.Enabled = False
        TXT_VaporPressure.Text = ""
        TXT_SlurryDensityAdv.Text = ""
        TXT_SlurryViscosityAdv.Text = ""
        TXT_SlurryVaporPressureAdv.Text = ""
        TXT_SlurryBulkModulusAdv.Text = ""
        BTN_Calculate.Enabled = False

    End Sub


    ''' <summary>
    ''' Sets up Chempak for one project fluid and passes its component fractions as the pipe
    ''' concentrations. Usage type 1 uses fluid 1; otherwise PipeFluidObjectIndex is used, so
    ''' ShowPipeFluid has to set that index before this runs. Setting the flag makes later
    ''' CalculateChempakProps calls skip this step.
    ''' </summary>
    Private Sub UpdateChempak()

        Dim MixIndex As Integer
        Dim ChempakFluidIndex As Integer
        Dim CPFlagIndex As Integer
        Dim CPCompIndex As Integer
        ' The array is indexed from 1, so (1, 1) is the first component of the single mixture row.
        Dim CPMixture(1, 1) As Double

        If mvarFormUsageType = 1 Then
            ChempakFluidIndex = 1
            CPFlagIndex = 1
        Else
            ChempakFluidIndex = PipeFluidObjectIndex
            CPFlagIndex = PipeFluidObjectIndex

        End If


        ChempakInitialize(ChempakFluidIndex, CPFlagIndex, Nothing)

        'if Chempak is used, then populate the mixture array with concentration data from the project fluid
        If OPT_Database_Chempak.Checked Then
            ' A fluid listing zero components is passed as one pure component with fraction 1.
            ' Three components with fractions 0.5, 0.3 and 0.2 fill CPMixture(1, 1..3) with those
            ' values and pass a count of 3. With the Chempak option unchecked, the array stays
            ' zero and a count of 0 is passed.
            If SystemData.ProjectFluid(ChempakFluidIndex).CPNumFluidsInMixture = 0 Then
                CPMixture(1, 1) = 1
                CPCompIndex = 1
            Else
                CPCompIndex = SystemData.ProjectFluid(ChempakFluidIndex).CPNumFluidsInMixture
                ReDim CPMixture(1, CPCompIndex)

                For MixIndex = 1 To CPCompIndex
                    CPMixture(1, MixIndex) = SystemData.ProjectFluid(ChempakFluidIndex).CPMixture(MixIndex).MixtureFraction
                Next

            End If
        End If

        Chempak.AFTSetPipeConcentrations(CPMixture, CPCompIndex, 1, True, 1)
        ChempakInitializedFlag = True
    End Sub


    ''' <summary>
    ''' Compares the earlier copy TempSystemData with SystemData: density in lbm/ft3 and bulk
    ''' modulus in the same pressure units, each within a 0.99999 tolerance, plus the
    ''' VariableProperties flag. Any difference resets all pipe wave speeds and clears the pipes and
    ''' transient-control checklist flags.
    ''' </summary>
    Private Function UpdatePipeWaveSpeeds(ByRef TempSystemData As ComponentData.SystemProperties) As Object

        Dim TempDensity As Single, TempKValue As Single
        Dim UpdateTrans As Boolean
        Dim TempDensity2 As Single, TempKValue2 As Single

        UpdateTrans = False

        ' Units that now exist but were missing before count as a change without comparing any
        ' values.
        If Not UnitsExist(TempSystemData.DensityUnits) And UnitsExist(SystemData.DensityUnits) Then
            UpdateTrans = True
        ElseIf Not UnitsExist(TempSystemData.BulkModulusUnits) And UnitsExist(SystemData.BulkModulusUnits) Then
            UpdateTrans = True
        Else
            '* Account for rounding errors on comparing density in lb/ft3 and bulk modulus in psia.
            If UnitsExist(TempSystemData.DensityUnits) Then
                TempDensity = TempSystemData.Density * Convert_To_lbm_ft3(TempSystemData.DensityUnits)
            End If

            If UnitsExist(TempSystemData.BulkModulusUnits) Then
                TempKValue = ConvertPressure(TempSystemData.BulkModulus, TempSystemData.BulkModulusUnits, "", -1)
            End If

            With SystemData
                If UnitsExist(.DensityUnits) Then
                    TempDensity2 = (.Density * Convert_To_lbm_ft3(.DensityUnits))
                End If

                If UnitsExist(.BulkModulusUnits) Then
                    TempKValue2 = ConvertPressure(.BulkModulus, .BulkModulusUnits, "", -1)
                End If
            End With

            ' Comparing converted values means one density stored in two different units is not
            ' seen as a change.
            If Not NearRealNumbers(TempDensity, TempDensity2, 0.99999) Then
                UpdateTrans = True
            ElseIf Not NearRealNumbers(TempKValue, TempKValue2, 0.99999) Then
                UpdateTrans = True
            End If

            If Not TempSystemData.VariableProperties = SystemData.VariableProperties Then
                UpdateTrans = True
            End If
        End If

        If UpdateTrans Then
            'If system level values are changed, then erase current wave speed
            'values
            SetAllPipesWaveSpeed(FORMMDI.AnalysisType)

            'clear checklist flag for 'pipes analyzed' checklist box
            FORMMDI(8) = False
            ComponentData.ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListSectionPipes, True)
            FORMMDI(5) = False
            ComponentData.ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListTransientControl, True)
        End If

    End Function

#End Region


#Region "External Interface"
    ''' <summary>
    ''' Puts the control in system-data mode (usage type 1) and copies the system data before
    ''' anything is edited. It binds CurrentFluidObj to project fluid 1, sets water defaults for a
    ''' simple settling slurry with no fluid data, makes sure at least one project fluid is counted,
    ''' then loads the form.
    ''' </summary>
    Friend Sub ShowSystemData()

        Dim NewIndex As Integer

        mvarFormUsageType = 1
        SaveSystemData.CopyMeFrom(ComponentData.SystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)

        '* Populate system data form.
        InitializeSysPropsForm()

        'Makes sure the first project fluid is assigned to the CurrentFluidObj
        CurrentFluidObj = New Fluid 'When a new scenario is selected, the currentfluidobj must be reinitiated
        ' Unlike the pipe path, which copies fluid 1 with CopyMeFromFluidData, this assigns
        ' project fluid 1 directly.
        CurrentFluidObj = SystemData.ProjectFluid(1)

        '* If no fluid data defined yet, then set-up defaults.
        If SlurryMode() = slurrymodeEnum.slurrymodeSettling And _
        SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
            ' Fluid data counts as undefined when its temperature units are missing.
            If Not UnitsExist(CurrentFluidObj.TemperatureUnits) Then  '* Is fluid data already defined;
                SetUpCustomFluidData("Water (liquid)", CurrentFluidObj, 0, NewIndex)
            End If
        End If

        If SystemData.NumberOfProjectFluids = 0 Then
            SystemData.NumberOfProjectFluids = 1
        End If

        Load_SystemData()

        If VariableGUsed Then BTN_VariableG.Visible = True

        ' Selects the help topic for the system-data form.
        HelpContextID = 44

        Exit Sub

    End Sub


    ''' <summary>
    ''' Puts the control in pipe-fluid mode (usage type 2) and copies the system data before
    ''' overwriting it with the pipe's values. It finds the pipe's project fluid index, hides the
    ''' system-level controls, renames the form and loads it.
    ''' </summary>
    Friend Sub ShowPipeFluid(ByRef FormPipeObj As Pipe_Cls)

        mvarFormUsageType = 2

        SaveSystemData.CopyMeFrom(ComponentData.SystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)

        CurrentFluidObj = Nothing   'prevent possible MatLib database errors
        CurrentFluidObj = New Fluid

        LocalPipeObj = FormPipeObj

        InitializeSysPropsForm()


        'populate form
        With ComponentData.SystemData

            If IsSettlingSlurryMode() Then

                ' In settling slurry mode, or when ViscosityData.aes is 6, the pipe's stored index
                ' is kept. It is looked up by fluid name and type in the saved copy only when it
                ' is 0.
                PipeFluidObjectIndex = LocalPipeObj.FluidIndex
                If PipeFluidObjectIndex = 0 Then
                    PipeFluidObjectIndex = FindProjectFluidIndex(SaveSystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType, 0, Nothing)
                    LocalPipeObj.FluidIndex = PipeFluidObjectIndex
                End If
            Else

                If LocalPipeObj.ViscosityData.aes = 6 Then

                    PipeFluidObjectIndex = LocalPipeObj.FluidIndex
                    If PipeFluidObjectIndex = 0 Then
                        PipeFluidObjectIndex = FindProjectFluidIndex(SaveSystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType, 0, Nothing)
                        LocalPipeObj.FluidIndex = PipeFluidObjectIndex
                    End If
                Else
                    ' In every other case the index is looked up again by name and type and
                    ' written back to the pipe.
                    PipeFluidObjectIndex = FindProjectFluidIndex(SaveSystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType, 0, Nothing)
                    LocalPipeObj.FluidIndex = PipeFluidObjectIndex
                End If

            End If

            '* Forces the pipe that's copied twice have its flowing fluid characterized with the same .MixtureNumber, which is 1 (i.e. slurry 1).
            If PipeFluidObjectIndex > 1 Then
                CurrentFluidObj = .ProjectFluid(PipeFluidObjectIndex)
            Else
                ' Any index of 1 or less, including 0, falls back to fluid 1, copied into the new
                ' Fluid instead of shared.
                PipeFluidObjectIndex = 1
                CurrentFluidObj.CopyMeFromFluidData(.ProjectFluid(PipeFluidObjectIndex), False, False, False)
            End If

            ' These assignments replace the live system values with the pipe's own, so the form
            ' shows the pipe's fluid state; the original values were copied into SaveSystemData
            ' above.
            .Temperature = LocalPipeObj.FluidTemperature
            .TemperatureUnits = LocalPipeObj.FluidTemperatureUnits

            .Pressure = LocalPipeObj.FluidPressure
            .PressureUnits = LocalPipeObj.FluidPressureUnits

            .Density = LocalPipeObj.FluidDensity
            .DensityUnits = LocalPipeObj.FluidDensityUnits

            .Viscosity = LocalPipeObj.FluidViscosity
            .ViscosityUnits = LocalPipeObj.FluidViscosityUnits

            .BulkModulus = LocalPipeObj.FluidBulkModulus
            .BulkModulusUnits = LocalPipeObj.FluidBulkModulusUnits

            .VaporPressure = LocalPipeObj.FluidVaporPressure
            .VaporPressureUnits = LocalPipeObj.FluidVaporPressureUnits

            .ViscosityData.CopyMeFrom(LocalPipeObj.ViscosityData)

        End With

        BTN_SameAsParent.Visible = False
        BTN_EditSolidDB.Visible = False
        SSTab_SystemData.TabVisible = False

        Me.Text = "Pipe Fluid Properties"
        LBL_ProjectFluids.Text = "Fluid in &Current Pipe"

        ' Shrinks the constant-properties frame so it ends 5 units below the Optional label.
        FRM_Constant.Height = LBL_Optional.Top + LBL_Optional.Height + 5


        ' In settling slurry mode the slurry type cannot be changed from a single pipe.
        If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then

            OPT_SlurryType_Basic.Enabled = False
            OPT_SlurryType_Advanced.Enabled = False

        End If


        Load_SystemData()

        Exit Sub

    End Sub

#End Region

End Class
