' Moves environment settings and solid-particle properties between the shared SystemData and
' CurrentFluidObj records, the SolidsObj list and this control's inputs. Load_SimpleSlurry shows
' how the loaders are meant to be ordered: it holds LoadFlag True while it fills the slurry
' controls, calls LoadEnvironmentInfo, then calls LoadSolidInfo with the system temperature in
' deg. C, and clears LoadFlag only before control states are arranged and inputs validated.
' TransferEnvironmentalData writes back what LoadEnvironmentInfo shows, putting fixed defaults in
' fields that are left blank or not used by the chosen pressure option. LoadSolidProperties fills
' the solid fields from the entry picked in CMB_SolidName, either every property or only the one
' named by LocalType. InitializeSysPropsForm does its work only on the first call, because the
' Loaded flag guards it.
Partial Friend Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Fills the simplified-slurry controls from SystemData; MiscTemp holds the system temperature
    ''' in deg. C for LoadSolidInfo, and is 0 when the stored temperature units are not found in the
    ''' units combo.
    ''' </summary>
    Private Sub Load_SimpleSlurry()
        'This routine sets up a control slurry for the simplified slurry property modeling intallations.  It loads the current control slurry as well as sets
        'options and calculation modes as required for this input.
        Dim MiscTemp As Single

        ' LoadFlag stays True until every control below is filled, and is cleared just before
        ' ArrangeSolidControlStates and ValidateControlInputs run, so those two see the finished
        ' state.
        LoadFlag = True

        With SystemData
            Select Case .SlurryCalcMethod
                Case slurrycalcEnum.slurrycalcMinimal
                    OPT_SlurryCalcMethod_Minimal.Checked = True
                Case slurrycalcEnum.slurrycalcSimplified
                    OPT_SlurryCalcMethod_Simplified.Checked = True
                Case slurrycalcEnum.slurrycalcDetailed
                    OPT_SlurryCalcMethod_Detailed.Checked = True
            End Select
            ' In this mode the database and the property-variation choices are set to fixed
            ' options, whatever SystemData holds.
            OPT_Database_AFTStandard.Checked = True
            OPT_PropertyVariation_Constant.Checked = True
            UpdateSimpleTemperatureRange()

            ' The value is shown and converted only when Change_ComboBox_ListIndex reports a match
            ' for the stored units; otherwise the field is blanked and 0 deg. C is passed on to
            ' the solids.
            If Change_ComboBox_ListIndex(CMB_SimpleTemperatureUnits, .TemperatureUnits) Then
                TXT_SimpleTemperature.Text = ToSTR(.Temperature)
                MiscTemp = ConvertTemperature(.Temperature, .TemperatureUnits, "deg. C")
            Else
                TXT_SimpleTemperature.Text = ""
                MiscTemp = 0
            End If

            Change_ComboBox_ListIndex(CMB_SlurryDensityUnits, .DensityUnits)
            Change_ComboBox_ListIndex(CMB_SlurryViscosityUnits, .ViscosityUnits)
            Change_ComboBox_ListIndex(CMB_SlurryVPUnits, .VaporPressureUnits)
            Change_ComboBox_ListIndex(CMB_SlurryBulkModulusUnits, .BulkModulusUnits)
            ' The slurry model is selected by looking up the ViscosityData.aes value among the
            ' combo's item values.
            CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(.ViscosityData.aes)

            LoadEnvironmentInfo()
            With CurrentFluidObj
                ' When SystemData has no density units, and mvarFormUsageType is not 3, the
                ' current fluid is set to water with the alias "Water slurry" before the alias box
                ' is filled.
                If EmptyString(SystemData.DensityUnits) And Not (mvarFormUsageType = 3) Then
                    .FluidType = 1
                    .FluidName = "Water (liquid)"
                    .FluidNameAlias = "Water slurry"
                End If
                TXT_SlurryAlias.Text = .FluidNameAlias
            End With

            LoadSolidInfo(MiscTemp)
            ' Slurry properties are recalculated by calling the button's click handler directly,
            ' and only when density units exist.
            If Not EmptyString(SystemData.DensityUnits) Then
                BTN_CalcSlurryProps_Click(BTN_CalcSlurryProps, New System.EventArgs())
            End If
            PlaceSlurryControls()
        End With
        LoadFlag = False
        ArrangeSolidControlStates()
        ValidateControlInputs(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Shows the ambient pressure inputs for the stored variation mode; pressure and sub-zero
    ''' density text are filled only when their trimmed units match a combo entry, and otherwise
    ''' keep their earlier text. Gravity and the transition Reynolds numbers are loaded in every
    ''' mode.
    ''' </summary>
    Private Sub LoadEnvironmentInfo()
        With SystemData
            Select Case .AmbientPressureVariation
                Case AmbientPressureVariationEnum.ConstantPressure
                    OPT_ConstantAmbientPressure.Checked = True
                    If Change_ComboBox_ListIndex(CMB_AmbientPressureUnits, .AmbientPressureUnits.Trim) Then
                        TXT_AmbientPressure.Text = ToSTR(.AmbientPressure)
                    End If
                Case AmbientPressureVariationEnum.SubZeroDensity
                    OPT_SubZeroDensity.Checked = True
                    If Change_ComboBox_ListIndex(CMB_AmbientPressureUnits, .AmbientPressureUnits.Trim) Then
                        TXT_AmbientPressure.Text = ToSTR(.AmbientPressure)
                    End If

                    If Change_ComboBox_ListIndex(CMB_SubZeroDensityUnits, .AmbientPressSubZeroDensityUnits.Trim) Then
                        TXT_SubZeroDensity.Text = ToSTR(.AmbientPressSubZeroDensity)
                    End If
                Case AmbientPressureVariationEnum.UseTable
                    OPT_PAmbientTable.Checked = True
                    ' Table mode edits this local copy; TransferEnvironmentalData copies it back
                    ' into SystemData.
                    mvarLocalPAmbientTable.CopyMeFrom(SystemData.AmbientPressureTable)
            End Select
            TXT_Gravity.Text = ToSTR(.Gravity)
            TXT_Laminar.Text = ToSTR(.ReTransLam)
            TXT_Turbulent.Text = ToSTR(.ReTransTurb)
        End With
    End Sub

    ''' <summary>
    ''' Writes the environment inputs back to SystemData; the checked option button decides
    ''' AmbientPressureVariation, and each field the mode does not use gets "None" units, 14.69598
    ''' psia or 62.4 lbm/ft3.
    ''' </summary>
    Private Sub TransferEnvironmentalData()
        With SystemData
            If OPT_ConstantAmbientPressure.Checked Then
                .AmbientPressureVariation = AmbientPressureVariationEnum.ConstantPressure
                'The ambient pressure may be left blank
                If (Not String.IsNullOrEmpty(TXT_AmbientPressure.Text)) Then
                    ' Only empty text counts as blank here; any other text goes through CSingle,
                    ' which raises an error if it is not numeric.
                    .AmbientPressure = CSingle(TXT_AmbientPressure.Text)
                    .AmbientPressureUnits = CMB_AmbientPressureUnits.Text
                    ' PAmbientPSIA keeps the pressure in psia next to the value and units the user
                    ' entered.
                    .PAmbientPSIA = ConvertPressure(.AmbientPressure,
                                                 .AmbientPressureUnits, "psia")
                Else
                    ' A blank pressure still gives PAmbientPSIA the fixed default of 14.69598.
                    .AmbientPressureUnits = "None"
                    .PAmbientPSIA = 14.69598F
                End If
                .AmbientPressSubZeroDensityUnits = "None"
                .AmbientPressSubZeroDenity_Lbm_p_ft3 = 62.4F
            ElseIf OPT_SubZeroDensity.Checked Then
                .AmbientPressureVariation = AmbientPressureVariationEnum.SubZeroDensity

                'The ambient pressure may be left blank
                If (Not String.IsNullOrEmpty(TXT_AmbientPressure.Text)) Then
                    .AmbientPressure = CSingle(TXT_AmbientPressure.Text)
                    .AmbientPressureUnits = CMB_AmbientPressureUnits.Text
                    .PAmbientPSIA = ConvertPressure(.AmbientPressure,
                                                 .AmbientPressureUnits, "psia")
                Else
                    .AmbientPressureUnits = "None"
                    .PAmbientPSIA = 14.69598F
                End If

                If (Not String.IsNullOrEmpty(TXT_SubZeroDensity.Text)) Then
                    .AmbientPressSubZeroDensity = CSingle(TXT_SubZeroDensity.Text)
                    .AmbientPressSubZeroDensityUnits = CMB_SubZeroDensityUnits.Text
                    ' The lbm/ft3 value is the entry times the factor for its units; for example,
                    ' 1000 in units whose factor is 0.0624 gives 62.4.
                    .AmbientPressSubZeroDenity_Lbm_p_ft3 = .AmbientPressSubZeroDensity * Convert_To_lbm_ft3(.AmbientPressSubZeroDensityUnits)
                Else
                    .AmbientPressSubZeroDensityUnits = "None"
                    .AmbientPressSubZeroDenity_Lbm_p_ft3 = 62.4F
                End If
            ElseIf OPT_PAmbientTable.Checked Then
                .AmbientPressureVariation = AmbientPressureVariationEnum.UseTable
                .AmbientPressureUnits = "None"
                .PAmbientPSIA = 14.69598F
                .AmbientPressSubZeroDensityUnits = "None"
                .AmbientPressSubZeroDenity_Lbm_p_ft3 = 62.4F
                ' The local table is copied back first, so SetupArraysInSolverUnits converts the
                ' newly edited data and not the old table.
                .AmbientPressureTable.CopyMeFrom(mvarLocalPAmbientTable)
                .AmbientPressureTable.SetupArraysInSolverUnits()
            End If

            ' VariableGExists is True only when variable gravity is in use and its table has at
            ' least one data point.
            If VariableGUsed Then
                If .VariableGTable.NumDataPoints >= 1 Then
                    .VariableGExists = True
                Else
                    .VariableGExists = False
                End If
            Else
                .VariableGExists = False
            End If
            'Gravity may be left blank, in which case no value is assumed here
            If Not String.IsNullOrEmpty(TXT_Gravity.Text) Then
                .Gravity = CSingle(TXT_Gravity.Text)
            Else
                ' A blank gravity is stored as 0.
                .Gravity = 0
            End If

            ' The transition Reynolds numbers have no blank check, so both fields must hold
            ' numbers.
            .ReTransLam = CSingle(TXT_Laminar.Text)
            .ReTransTurb = CSingle(TXT_Turbulent.Text)
        End With
    End Sub

    ''' <summary>
    ''' Shows the Bayer liquor composition of CurrentFluidObj, then loads the solids at the system
    ''' temperature in deg. C, or at 0 when no temperature units exist; in EXE_Mode errors are
    ''' skipped with On Error Resume Next.
    ''' </summary>
    Private Sub LoadBayerFluidInfo()
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim EnableControls As Boolean
        Dim NewSolidTemp As Single

        ' Every control in the frame is enabled first, and the composition boxes are then enabled
        ' or disabled one by one.
        EnableControlsInContainer(Nothing, FRM_BayerLiquor, True, False, True)

        With CurrentFluidObj
            TXT_BayerTA.Text = ToSTR(.BayerTA)
            TXT_BayerTC.Text = ToSTR(.BayerTC)
            TXT_BayerA.Text = ToSTR(.BayerA)
            TXT_BayerCl.Text = ToSTR(.BayerCl)
            TXT_BayerSO4.Text = ToSTR(.BayerSO4)
            TXT_BayerTOC.Text = ToSTR(.BayerTOC)

            ' Composition is locked when the fluid is read-only or comes from a database source,
            ' that is, when DBSourceNum is greater than 0.
            If .FluidReadOnly Or .DBSourceNum > 0 Then
                EnableControls = False
            Else
                EnableControls = True
            End If

            EnableTextBox(TXT_BayerTA, EnableControls)
            EnableTextBox(TXT_BayerTC, EnableControls)
            EnableTextBox(TXT_BayerA, EnableControls)
            EnableTextBox(TXT_BayerCl, EnableControls)
            EnableTextBox(TXT_BayerSO4, EnableControls)
            EnableTextBox(TXT_BayerTOC, EnableControls)

            If UnitsExist(SystemData.TemperatureUnits) Then
                NewSolidTemp = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. C")
            Else
                NewSolidTemp = 0
            End If

            LoadSolidInfo(NewSolidTemp)
        End With
    End Sub

    ''' <summary>
    ''' Replaces the solid density, D50 and D85 unit lists with one entry each, kg/m3 or mm, shown
    ''' under the custom display name from GetCustomDisplayUnit, and selects that entry.
    ''' </summary>
    Private Sub LoadBayerOverrideUnits()
        Dim NewDisplayName As String

        NewDisplayName = GetCustomDisplayUnit(8, "kg/m3")
        With CMB_SolidDensityUnits
            .BindStart()
            .AFTListAdd(NewDisplayName, "kg/m3", GetUnitIndex(8, "kg/m3"))
            .BindEnd()
            .SelectedIndex = 0
        End With

        NewDisplayName = GetCustomDisplayUnit(10, "mm")
        With CMB_SolidD50Units
            .BindStart()
            .AFTListAdd(NewDisplayName, "mm", GetUnitIndex(10, "mm"))
            .BindEnd()
            .SelectedIndex = 0
        End With

        With CMB_SolidD85Units
            .BindStart()
            ' D85 reuses the mm display name that was looked up for D50.
            .AFTListAdd(NewDisplayName, "mm", GetUnitIndex(10, "mm"))
            .BindEnd()
            .SelectedIndex = 0
        End With

    End Sub

    ''' <summary>
    ''' With LocalType at its default of -1, every solid property is loaded; any other value loads
    ''' only the matching property group.
    ''' </summary>
    Private Sub LoadSolidProperties(Optional ByRef LocalType As solidsPropertyEnum = CType(-1, solidsPropertyEnum))
        Dim TestValue As Single
        Dim ComboIndex As Integer
        Dim Temp As Single
        Dim TempString As String
        Dim TempUnits As String
        Dim ActiveFlag As Boolean

        ' The temperature is read from the simple or the standard fields, depending on
        ' FormDisplayMode; ActiveFlag is True only when the text is non-empty and its units exist.
        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
            TempString = TXT_SimpleTemperature.Text.Trim
            TempUnits = CMB_SimpleTemperatureUnits.Text
        Else
            TempString = TXT_Temperature.Text.Trim
            TempUnits = CMB_TemperatureUnits.Text
        End If

        If Not String.IsNullOrEmpty(TempString) And UnitsExist(TempUnits) Then
            ActiveFlag = True
            Temp = ConvertTemperature(CSingle(TempString), TempUnits, "deg. C")
        Else
            ActiveFlag = False
        End If

        If CMB_SolidName.SelectedIndex < 0 Then
            Exit Sub
        End If

        ' The selected item's Value is the index into SolidsObj; a Value of 0 or less means no
        ' solid, and a full load then clears the solid fields.
        ComboIndex = CMB_SolidName.SelectedItem.Value
        If ComboIndex > 0 Then
            With SolidsObj(ComboIndex)
                If LocalType = -1 Or LocalType = solidsPropertyEnum.SolidsPropertyDensity Then
                    If UnitsExist(.DensityUnits) Then
                        Change_ComboBox_ListIndex(CMB_SolidDensityUnits, .DensityUnits)
                    Else
                        Change_ComboBox_ListIndex(CMB_SolidDensityUnits, ParameterData.PreferredUnits(8))
                    End If

                    ' Density is computed only from a valid temperature, or when the curve fit has
                    ' a single constant; otherwise the field is left blank.
                    If ActiveFlag Or .NumDensityCurveFitConstants = 1 Then
                        TestValue = .GetDensityValue(Temp)
                        ' Values below 0.001 or at or above 10000 use scientific notation; for
                        ' example, 12000 shows as "1.2000e+04" and 2650 as "2650.0".
                        If TestValue < 0.001 Or TestValue >= 10000 Then
                            TXT_SolidDensity.Text = Format(TestValue, "0.0000e+00")
                        Else
                            TXT_SolidDensity.Text = Format(TestValue, "###0.0####")
                        End If
                    Else
                        TXT_SolidDensity.Text = ""
                    End If
                End If

                If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyD50 Then
                    If UnitsExist(.d50d85Units) Then
                        Change_ComboBox_ListIndex(CMB_SolidD50Units, .d50d85Units)
                        ' D50, D85 and D100 all take the solid's d50d85Units, and TempD50D85Units
                        ' records it whenever it exists.
                        TempD50D85Units = .d50d85Units
                    Else
                        Change_ComboBox_ListIndex(CMB_SolidD50Units, ParameterData.PreferredUnits(10))
                    End If

                    ' A size is shown only when its units exist and the value is positive; zero or
                    ' a negative value leaves the box blank.
                    If UnitsExist(.d50d85Units) And .d50 > 0 Then
                        TXT_SolidD50.Text = ToSTR(.d50)
                    Else
                        TXT_SolidD50.Text = ""
                    End If
                End If

                If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyD85 Then
                    If UnitsExist(.d50d85Units) Then
                        Change_ComboBox_ListIndex(CMB_SolidD85Units, .d50d85Units)
                        TempD50D85Units = .d50d85Units
                    Else
                        Change_ComboBox_ListIndex(CMB_SolidD85Units, ParameterData.PreferredUnits(10))
                    End If

                    If UnitsExist(.d50d85Units) And .d85 > 0 Then
                        TXT_SolidD85.Text = ToSTR(.d85)
                    Else
                        TXT_SolidD85.Text = ""
                    End If
                End If

                If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyD100 Then
                    If UnitsExist(.d50d85Units) Then
                        Change_ComboBox_ListIndex(CMB_SolidD100Units, .d50d85Units)
                        TempD50D85Units = .d50d85Units
                    Else
                        Change_ComboBox_ListIndex(CMB_SolidD100Units, ParameterData.PreferredUnits(10))
                    End If

                    If UnitsExist(.d50d85Units) And .d100 > 0 Then
                        TXT_SolidD100.Text = ToSTR(.d100)
                    Else
                        TXT_SolidD100.Text = ""
                    End If
                End If

                If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyBulkModulus Then
                    If UnitsExist(.BulkModulusUnits) Then
                        Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, .BulkModulusUnits)
                    Else
                        Change_ComboBox_ListIndex(CMB_SolidBulkModulusUnits, ParameterData.PreferredUnits(12))
                    End If

                    If ActiveFlag Or .NumBulkModulusCurveFitConstants = 1 Then
                        TestValue = .GetBulkModulusValue(Temp)
                        If TestValue < 0.001 Or TestValue >= 10000 Then
                            TXT_SolidBulkModulus.Text = Format(TestValue, "0.0000e+00")
                        Else
                            TXT_SolidBulkModulus.Text = Format(TestValue, "###0.0####")
                        End If
                    Else
                        TXT_SolidBulkModulus.Text = ""
                    End If
                End If

                If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyVoVs Then
                    ' The sign of VoVs picks the parameter: a positive value checks Xi, a negative
                    ' one checks K and shows the absolute value (-0.3 shows K with 0.3), and zero
                    ' blanks the text without changing the option.
                    If .VoVs > 0 Then
                        OPT_TermVelParam_Xi.Checked = True
                        TXT_SolidTermVelParam.Text = ToSTR(.VoVs)
                    ElseIf .VoVs < 0 Then
                        OPT_TermVelParam_K.Checked = True
                        TXT_SolidTermVelParam.Text = ToSTR(System.Math.Abs(.VoVs))
                    Else
                        TXT_SolidTermVelParam.Text = ""
                    End If
                End If

                If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyMExponent Then
                    ' The tests are applied in order: below GetSpecialOutputFlags(0, True) the
                    ' user option is checked with an empty box; otherwise, below -0.5 the
                    ' calculated option is checked; any other value is shown as a user entry.
                    TXT_SolidM.Text = ""
                    If .MExponent < GetSpecialOutputFlags(0, True) Then
                        OPT_SolidMCalc_User.Checked = True
                        If Not OPT_SlurryCalcMethod_Minimal.Checked Then
                            OPT_SolidMCalc_User.Enabled = True
                        End If
                    ElseIf .MExponent < -0.5 Then
                        OPT_SolidMCalc_Calculated.Checked = True
                        OPT_SolidMCalc_Calculated.Enabled = True
                    Else
                        OPT_SolidMCalc_User.Checked = True
                        TXT_SolidM.Text = ToSTR(.MExponent)
                    End If
                End If

                If LocalType = -1 Or LocalType = solidsPropertyEnum.solidsPropertyPSD Then
                    ' A MeshType of -1 clears the mesh type selection and resets the grid.
                    ' Otherwise the grid is set up first, and rows 1 to NumMeshPoints get size and
                    ' percent, skipping points whose percent is negative.
                    If .MeshType <> -1 Then
                        CMB_SizeMeshType.SelectedIndex = CMB_SizeMeshType.AFTListGetIndex(.MeshType)
                        SetupMeshSizeGrid(True)
                        For I As Integer = 1 To .NumMeshPoints
                            If .MeshPct(I) >= 0 Then
                                GRD_MeshData.TextMatrix(I, 1) = .MeshSize(I)
                                GRD_MeshData.TextMatrix(I, 2) = .MeshPct(I)
                            End If
                        Next I
                    Else
                        CMB_SizeMeshType.SelectedIndex = -1
                        SetupMeshSizeGrid(True)
                    End If
                End If
            End With
        Else
            If LocalType = -1 Then
                ClearSolidProperties()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Sets the form up on the first call only; LoadFlag is set True here and is not cleared in
    ''' this method.
    ''' </summary>
    Private Sub InitializeSysPropsForm()
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim CurrentSlurryMode As slurrymodeEnum

        If Loaded Then
            Exit Sub
        End If

        LoadFlag = True

        ChempakInitializedFlag = False
        Cancelled = False
        HeatTransferPropertiesChanged = False

        ' Fresh RawDataSet objects replace any local slurry M, rheological and ambient table data.
        mvarLocalSlurryMRawData = New RawDataSet
        mvarLocalRheologicalData = New RawDataSet
        mvarLocalPAmbientTable = New RawDataSet

        CurrentSlurryMode = SlurryMode()

        ' The Basic and Advanced slurry type options appear only in settling mode; Advanced is
        ' checked only when SystemData.SlurryType is slurrytypeAdvanved.
        If CurrentSlurryMode = slurrymodeEnum.slurrymodeSettling Then 'Settling Slurry Mode
            OPT_SlurryType_Basic.Visible = True
            OPT_SlurryType_Advanced.Visible = True

            If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved Then
                OPT_SlurryType_Advanced.Checked = True
            Else
                OPT_SlurryType_Basic.Checked = True
            End If
        Else
            OPT_SlurryType_Basic.Visible = False
            OPT_SlurryType_Advanced.Visible = False
        End If

        ArrangeForm()
        SetupDemoChempakFluids()

        OPT_Fittings_EqLen.Checked = True

        ' The available fluids list is sorted by its first column in ascending order.
        lvwColumnSorter.SortColumn = 0
        lvwColumnSorter.Order = SortOrder.Ascending
        LVW_AvailableFluids.Sort()
        TempD50D85Units = "None"

        LocalSlurryMRawDataUsed = 0

        ' The solids, concentration type, Vsm method and PSD type combos are filled only in
        ' settling slurry mode.
        If Workspace_Mod.IsSettlingSlurryMode Then
            FillSolidsCombo()
            FillConcTypeCombo()
            FillVsmCalcMethodCombo()
            FillPSDTypeCombo()
        End If

        ' In EXE_Mode, On Error Resume Next lets this line run even if an earlier step failed, so
        ' later calls still return early.
        Loaded = True
    End Sub
End Class
