Option Compare Text

Partial Friend Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl

#Region " Fields "

#End Region

#Region " Controls "
#End Region

#Region " Custom Fluid Data "

    ''' <summary>
    ''' Fills the general and advanced boxes for the custom fluid named in the first project-fluid
    ''' node. It also sets the system heat transfer availability for the chosen property set.
    ''' </summary>
    Private Sub TransferCustomPropertyData(ByRef CloseFormFlag As Boolean)

        ' In EXE_Mode an error skips only the failing statement. If the temperature text is not
        ' numeric, SpecPointTemp stays 0 and every property below is evaluated at 0 rather than
        ' stopping the transfer.
        If GlobalDeclarations.EXE_Mode Then On Error Resume Next

        Dim SpecPointTemp, SpecPointDen, SpecPointVisc, SpecPointBulkMod, SpecPointVP As Single
        Dim SpecPointStress As Single
        SpecPointVP = 0
        SpecPointBulkMod = 0
        SpecPointStress = 0
        Dim FluidType As String
        Dim FluidNameAlias As String
        Dim CustomFluid As CustomFluidDef
        Dim FluidNumber As Integer

        ' The alias is saved before the refresh and written back after it. Without this,
        ' refreshing the fluid data from the project would replace the name the user gave this
        ' fluid.
        FluidNameAlias = CurrentFluidObj.FluidNameAlias

        '   Refresh the fluid data from the project, since the stored data may be
        '   inaccurate after fluid name changes.
        '   this assumes that the node containing the fluid being examined here
        '   is "TVW_ProjectFluids.Nodes(0).Text"
        FluidType = TVW_ProjectFluids.Nodes(0).Text
        SetUpCustomFluidData(FluidType, CurrentFluidObj, 0, FluidNumber)
        CurrentFluidObj.FluidNameAlias = FluidNameAlias

        ' Only a temperature is converted to the fluid's units. Enthalpy and gas mole fraction
        ' values are used as typed. For any other type, SpecPointTemp stays 0.
        Select Case CurrentFluidObj.IndependentVariableType
            Case vartypeTemperature
                SpecPointTemp = ConvertTemperature(CSingle(TXT_Temperature.Text),
                                                   CMB_TemperatureUnits.Text, CurrentFluidObj.TemperatureUnits)
            Case vartypeEnthalpy
                SpecPointTemp = CSingle(TXT_Temperature.Text)
            Case vartypeMoleFracGas
                SpecPointTemp = CSingle(TXT_Temperature.Text)
        End Select

        '  find density
        SpecPointDen = CurrentFluidObj.GetDensityValue(SpecPointTemp)
        FluidType = CMB_DensityUnits.Text
        If Not String.IsNullOrEmpty(FluidType) Then
            ' The value is converted through lbm/ft3: from the fluid's stored units to lbm/ft3,
            ' then to the units shown in the combo. If no unit is selected, the value stays in the
            ' fluid's own units.
            SpecPointDen = SpecPointDen * Convert_To_lbm_ft3(CurrentFluidObj.DensityUnits) * Convert_From_lbm_ft3(FluidType)
        End If

        ' Values below 0.001 or at 10000 and above are shown in scientific form, so small values
        ' do not round to zero and large ones do not become long digit strings. For example,
        ' 0.0005 shows as "5.0000e-04", 12000 as "1.2000e+04" and 998.2 as "998.2". Zero and
        ' negative values also fall into the scientific branch.
        If (SpecPointDen < 0.001) Or (SpecPointDen >= 10000) Then
            TXT_Density.Text = Format(SpecPointDen, "0.0000e+00")
        Else
            TXT_Density.Text = Format(SpecPointDen, "###0.0####")
        End If

        '  find viscosity
        SpecPointVisc = CurrentFluidObj.GetViscosityValue(SpecPointTemp)
        FluidType = CMB_ViscosityUnits.Text
        SpecPointVisc = SpecPointVisc * Convert_To_lbm_p_sec_ft(CurrentFluidObj.ViscosityUnits) *
                        Convert_From_lbm_p_sec_ft(FluidType)
        If (SpecPointVisc < 0.001) Or (SpecPointVisc >= 10000) Then
            TXT_Viscosity.Text = Format(SpecPointVisc, "0.0000e+00")
        Else
            TXT_Viscosity.Text = Format(SpecPointVisc, "###0.0####")
        End If

        '  find bulk modulus of elasticity
        If UnitsExist(CurrentFluidObj.BulkModulusUnits) Then
            SpecPointBulkMod = CurrentFluidObj.GetBulkModulusValue(SpecPointTemp)
            FluidType = CMB_BulkModulusUnits.Text
            SpecPointBulkMod = ConvertPressure(SpecPointBulkMod, CurrentFluidObj.BulkModulusUnits, FluidType)
            If (SpecPointBulkMod < 0.001) Or (SpecPointBulkMod >= 10000) Then
                TXT_BulkModulus.Text = Format(SpecPointBulkMod, "0.0000e+00")
            Else
                TXT_BulkModulus.Text = Format(SpecPointBulkMod, "###0.0####")
            End If
        End If

        '  find vapor pressure
        If (UnitsExist(CurrentFluidObj.VaporPressureUnits) And CInteger(CStr(CMB_TemperatureUnits.Tag)) = vartypeTemperature) Then
            SpecPointVP = CurrentFluidObj.GetVaporPressureValue(SpecPointTemp)
            FluidType = CMB_VaporPressureUnits.Text
            SpecPointVP = ConvertPressure(SpecPointVP, CurrentFluidObj.VaporPressureUnits, FluidType)
            If (SpecPointVP < 0.001) Or (SpecPointVP >= 10000) Then
                TXT_VaporPressure.Text = Format(SpecPointVP, "0.0000e+00")
            Else
                TXT_VaporPressure.Text = Format(SpecPointVP, "###0.0####")
            End If
        End If

        ' A Bingham fluid gets a model list with a single entry, so the user cannot pick a
        ' different viscosity model for it. SelectedIndex is set after BindEnd so that entry is
        ' the one selected.
        If FluidIsBingham() Then
            CustomBinghamFluid = True
            With CMB_ViscModel
                .BindStart()
                .AFTListAdd(ComponentData.SystemData.ViscosityData.GetViscText(4), 4)
                .BindEnd()
                .SelectedIndex = 0
            End With

            If UnitsExist(CurrentFluidObj.RigidityCoefUnits) Then
                '  find apparent viscosity associated with rigidity coefficient (tau 0)
                SpecPointStress = CurrentFluidObj.GetRigidityCoefValue(SpecPointTemp)
                FluidType = CMB_ViscModelUnits_K.Text

                If UnitsExist(FluidType) Then
                    ' Rigidity coefficient is converted through GetConversionFactor. Yield stress
                    ' below uses ConvertPressure.
                    SpecPointStress *= GetConversionFactor(19, CurrentFluidObj.RigidityCoefUnits, FluidType)
                Else
                    ' If the K unit combo has no usable unit, the fluid's own rigidity units are
                    ' selected (added to the list first if missing), so the number shown below
                    ' matches the unit shown.
                    TXT_ViscModelValue_K.Text = ""
                    FluidType = CurrentFluidObj.RigidityCoefUnits
                    If Not Change_ComboBox_ListIndex(CMB_ViscModelUnits_K, FluidType) Then
                        CMB_ViscModelUnits_K.Items.Add(FluidType)
                        Change_ComboBox_ListIndex(CMB_ViscModelUnits_K, FluidType)
                    End If
                End If

                If (SpecPointStress < 0.001) Or (SpecPointStress >= 10000) Then
                    TXT_ViscModelValue_K.Text = Format(SpecPointStress, "0.0000e+00")
                Else
                    TXT_ViscModelValue_K.Text = Format(SpecPointStress, "###0.0####")
                End If
            End If

            '  find yield stress
            If UnitsExist(CurrentFluidObj.YieldStressUnits) Then
                '  find the yield stress associated with the apparent viscosity
                Dim vs As Single = CurrentFluidObj.GetYieldStressValue(SpecPointTemp)
                FluidType = CMB_ViscModelUnits_n.Text
                If UnitsExist(FluidType) Then
                    vs = ConvertPressure(vs, CurrentFluidObj.YieldStressUnits, FluidType)
                Else
                    ' This follows the same rule as K: without a usable unit, the yield stress
                    ' stays in the fluid's units and that unit is selected, added first if needed.
                    TXT_ViscModelValue_n.Text = ""
                    FluidType = CurrentFluidObj.YieldStressUnits
                    If Not Change_ComboBox_ListIndex(CMB_ViscModelUnits_n, FluidType) Then
                        CMB_ViscModelUnits_n.Items.Add(FluidType)
                        Change_ComboBox_ListIndex(CMB_ViscModelUnits_n, FluidType)
                    End If
                End If
                If (vs < 0.001) Or (vs >= 10000) Then
                    TXT_ViscModelValue_n.Text = Format(vs, "0.0000e+00")
                Else
                    TXT_ViscModelValue_n.Text = Format(vs, "###0.0####")
                End If
            End If

            ' Both model boxes are enabled only after they have been filled for a Bingham fluid.
            EnableTextBox(TXT_ViscModelValue_K)
            EnableTextBox(TXT_ViscModelValue_n)
        End If

        '  Find slurry parameters
        If FormDisplayMode = formmodeEnum.formmodeNormal Then '  Normal slurry mode.
            '  Initialize the temperature dependent solids object information to default values.
            ResetSolidsObjInfo()
        ElseIf FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then '  Advanced Slurry mode.
            '  Set slurry properties based on ambient pressure and the specified solids amount.
            TransferSolidsInfo(ComponentData.SystemData.PAmbientPSIA, SpecPointTemp)

            '  Compute the slurry properties.

            '  find slurry density
            SpecPointDen = CurrentFluidObj.GetDensityValue(SpecPointTemp, True)
            ' These slurry values are read after TransferSolidsInfo, so they reflect the current
            ' solids amount and ambient pressure.
            FluidType = CMB_DensityUnits.Text
            If Not String.IsNullOrEmpty(FluidType) Then
                SpecPointDen = SpecPointDen * Convert_To_lbm_ft3(CurrentFluidObj.DensityUnits) * Convert_From_lbm_ft3(FluidType)
            End If
            If (SpecPointDen < 0.001) Or (SpecPointDen >= 10000) Then
                TXT_SlurryDensityAdv.Text = Format(SpecPointDen, "0.0000e+00")
            Else
                TXT_SlurryDensityAdv.Text = Format(SpecPointDen, "###0.0####")
            End If

            '  Find slurry viscosity.
            SpecPointVisc = CurrentFluidObj.GetViscosityValue(SpecPointTemp, True)
            FluidType = CMB_ViscosityUnits.Text
            SpecPointVisc = SpecPointVisc * Convert_To_lbm_p_sec_ft(CurrentFluidObj.ViscosityUnits) *
                            Convert_From_lbm_p_sec_ft(FluidType)
            If (SpecPointVisc < 0.001) Or (SpecPointVisc >= 10000) Then
                TXT_SlurryViscosityAdv.Text = Format(SpecPointVisc, "0.0000e+00")
            Else
                TXT_SlurryViscosityAdv.Text = Format(SpecPointVisc, "###0.0####")
            End If

            ' Get slurry vapor pressure
            If (UnitsExist(CurrentFluidObj.VaporPressureUnits) And (CurrentFluidObj.IndependentVariableType = GlobalDeclarations.vartypeTemperature)) Then
                SpecPointVP = CurrentFluidObj.GetVaporPressureValue(SpecPointTemp)
                FluidType = CMB_VaporPressureUnits.Text
                SpecPointVP = ConvertPressure(SpecPointVP, CurrentFluidObj.VaporPressureUnits, FluidType)
                If (SpecPointVP < 0.001) Or (SpecPointVP >= 10000) Then
                    TXT_SlurryVaporPressureAdv.Text = Format(SpecPointVP, "0.0000e+00")
                Else
                    TXT_SlurryVaporPressureAdv.Text = Format(SpecPointVP, "###0.0####")
                End If
            End If

            '  Find slurry bulk modulus.
            SpecPointBulkMod = CurrentFluidObj.GetBulkModulusValue(SpecPointTemp, True)
            ' Unlike the pure-fluid bulk modulus above, this one is not gated on UnitsExist.
            ' Conversion is skipped only when the combo text is empty.
            FluidType = CMB_BulkModulusUnits.Text
            If Not String.IsNullOrEmpty(FluidType) Then
                SpecPointBulkMod = ConvertPressure(SpecPointBulkMod, CurrentFluidObj.BulkModulusUnits, FluidType)
            End If
            If (SpecPointBulkMod < 0.001) Or (SpecPointBulkMod >= 10000) Then
                TXT_SlurryBulkModulusAdv.Text = Format(SpecPointBulkMod, "0.0000e+00")
            Else
                TXT_SlurryBulkModulusAdv.Text = Format(SpecPointBulkMod, "###0.0####")
            End If
        End If

        '  Set the heat transfer flag based upon the property set.
        Select Case GetFluidTypeFromForm()
            ' For these property sets, heat transfer is always marked as not available. Every
            ' other fluid gets its setting from HTModel.
            Case GlobalDeclarations.BINARYMIX_CHEMPAK_SATURATED_LIQUID,
                 GlobalDeclarations.BINARYMIX_CHEMPAK_SUBCOOLED_LIQUID,
                 GlobalDeclarations.BINARYMIX_CUSTOM_STEAM,
                 GlobalDeclarations.BINARYMIX_REFPROP_TWO_PHASE,
                 GlobalDeclarations.BINARYMIX_REFPROP_SUBCOOLED_LIQUID
                ComponentData.SystemData.HeatXferAvailable =
                    HeatXferSetting.setHeatXferNA
            Case Else
                '  Lookup the heat transfer flag value.
                ComponentData.SystemData.HeatXferAvailable =
                    HTModel(CurrentFluidObj)
        End Select

    End Sub


    ''' <summary>
    ''' Computes the pure water properties and the slurry properties at the simple-tab temperature,
    ''' then applies the environmental data from the form.
    ''' </summary>
    Private Sub TransferSimpleSlurryPropertyData()

        If GlobalDeclarations.EXE_Mode Then On Error Resume Next

        Dim SpecPointTemp, SpecPointDen, SpecPointVisc, SpecPointVP, SpecPointBulkModulus As Single
        Dim FluidName, NewName As String
        Dim CustomFluid As CustomFluidDef
        Dim FluidNumber As Integer

        ' The flag starts True and is cleared when the temperature lies outside MinTemp..MaxTemp.
        ' The ends of that range are allowed. All properties are still computed and shown at the
        ' out-of-range temperature.
        CloseFormFlag = True

        ' In simple slurry mode the carrier fluid is always liquid water, whatever fluid was
        ' chosen before.
        FluidName = "Water (liquid)"
        SetUpCustomFluidData(FluidName, CurrentFluidObj, 0, FluidNumber)

        With Me

            ' The alias is set after SetUpCustomFluidData, so the setup call cannot overwrite it.
            CurrentFluidObj.FluidNameAlias = .TXT_SlurryAlias.Text
            Select Case CurrentFluidObj.IndependentVariableType
                Case GlobalDeclarations.vartypeTemperature
                    '  convert slurry properties temperature from current units to the fluid's units
                    SpecPointTemp = ConvertTemperature(CSingle(.TXT_SimpleTemperature.Text),
                                                       .CMB_SimpleTemperatureUnits.Text, CurrentFluidObj.TemperatureUnits)
                Case GlobalDeclarations.vartypeEnthalpy
                    SpecPointTemp = CSingle(.TXT_Temperature.Text)
                Case GlobalDeclarations.vartypeMoleFracGas
                    SpecPointTemp = CSingle(.TXT_Temperature.Text)
            End Select

            '  Check limits.
            If SpecPointTemp < CurrentFluidObj.MinTemp Then
                'Need to reset to Lowest
                CloseFormFlag = False
            ElseIf SpecPointTemp > CurrentFluidObj.MaxTemp Then
                'Need to reset to Highest
                CloseFormFlag = False
            End If

            '  Find Pure Fluid Properties.

            '  find density
            SpecPointDen = CurrentFluidObj.GetDensityValue(SpecPointTemp)
            NewName = .CMB_SlurryDensityUnits.Text
            If Not String.IsNullOrEmpty(NewName) Then
                SpecPointDen = SpecPointDen * Convert_To_lbm_ft3(CurrentFluidObj.DensityUnits) * Convert_From_lbm_ft3(NewName)
            End If

            If (SpecPointDen < 0.001) Or (SpecPointDen >= 10000) Then
                .TXT_PureFluidDensity.Text = Format(SpecPointDen, "0.0000e+00")
            Else
                .TXT_PureFluidDensity.Text = Format(SpecPointDen, "###0.0####")
            End If

            '  find viscosity
            SpecPointVisc = CurrentFluidObj.GetViscosityValue(SpecPointTemp)
            NewName = .CMB_SlurryViscosityUnits.Text
            SpecPointVisc = SpecPointVisc * Convert_To_lbm_p_sec_ft(CurrentFluidObj.ViscosityUnits) *
                            Convert_From_lbm_p_sec_ft(NewName)
            If (SpecPointVisc < 0.001) Or (SpecPointVisc >= 10000) Then
                .TXT_PureFluidViscosity.Text = Format(SpecPointVisc, "0.0000e+00")
            Else
                .TXT_PureFluidViscosity.Text = Format(SpecPointVisc, "###0.0####")
            End If

            ' Get fluid vapor pressure
            If (UnitsExist(CurrentFluidObj.VaporPressureUnits) And (CurrentFluidObj.IndependentVariableType = GlobalDeclarations.vartypeTemperature)) Then
                SpecPointVP = CurrentFluidObj.GetVaporPressureValue(SpecPointTemp)
                NewName = .CMB_SlurryVPUnits.Text
                SpecPointVP = ConvertPressure(SpecPointVP, CurrentFluidObj.VaporPressureUnits, NewName)
                If (SpecPointVP < 0.001) Or (SpecPointVP >= 10000) Then
                    .TXT_PureFluidVP.Text = Format(SpecPointVP, "0.0000e+00")
                Else
                    .TXT_PureFluidVP.Text = Format(SpecPointVP, "###0.0####")
                End If
            End If

            '  Find pure fluid bulk modulus.
            SpecPointBulkModulus = CurrentFluidObj.GetBulkModulusValue(SpecPointTemp)
            NewName = .CMB_SlurryBulkModulusUnits.Text
            ' This pure-fluid bulk modulus is converted even when the combo text is empty.
            SpecPointBulkModulus = ConvertPressure(SpecPointBulkModulus, CurrentFluidObj.BulkModulusUnits, NewName)
            If (SpecPointBulkModulus < 0.001) Or (SpecPointBulkModulus >= 10000) Then
                .TXT_PureFluidBulkModulus.Text = Format(SpecPointBulkModulus, "0.0000e+00")
            Else
                .TXT_PureFluidBulkModulus.Text = Format(SpecPointBulkModulus, "###0.0####")
            End If

            '  Find Slurry Properties.

            '  Set slurry properties based on ambient pressure and the specified solids amount.
            TransferSolidsInfo(ComponentData.SystemData.PAmbientPSIA, SpecPointTemp)

            '  Compute the slurry properties.

            '  find slurry density
            SpecPointDen = CurrentFluidObj.GetDensityValue(SpecPointTemp, True)
            ' These values come after TransferSolidsInfo, so the pure-fluid boxes above and the
            ' slurry boxes here can differ at the same temperature.
            NewName = .CMB_SlurryDensityUnits.Text
            If Not String.IsNullOrEmpty(NewName) Then
                SpecPointDen = SpecPointDen * Convert_To_lbm_ft3(CurrentFluidObj.DensityUnits) * Convert_From_lbm_ft3(NewName)
            End If
            If (SpecPointDen < 0.001) Or (SpecPointDen >= 10000) Then
                .TXT_SlurryDensity.Text = Format(SpecPointDen, "0.0000e+00")
            Else
                .TXT_SlurryDensity.Text = Format(SpecPointDen, "###0.0####")
            End If

            '  Find slurry viscosity.
            SpecPointVisc = CurrentFluidObj.GetViscosityValue(SpecPointTemp, True)
            NewName = .CMB_SlurryViscosityUnits.Text
            SpecPointVisc = SpecPointVisc * Convert_To_lbm_p_sec_ft(CurrentFluidObj.ViscosityUnits) *
                            Convert_From_lbm_p_sec_ft(NewName)
            If ((SpecPointVisc < 0.001) Or (SpecPointVisc >= 10000)) Then
                .TXT_SlurryViscosity.Text = Format(SpecPointVisc, "0.0000e+00")
            Else
                .TXT_SlurryViscosity.Text = Format(SpecPointVisc, "###0.0####")
            End If

            ' Get slurry vapor pressure
            If (UnitsExist(CurrentFluidObj.VaporPressureUnits) And (CurrentFluidObj.IndependentVariableType = GlobalDeclarations.vartypeTemperature)) Then
                SpecPointVP = CurrentFluidObj.GetVaporPressureValue(SpecPointTemp)
                NewName = .CMB_SlurryVPUnits.Text
                SpecPointVP = ConvertPressure(SpecPointVP, CurrentFluidObj.VaporPressureUnits, NewName)
                If ((SpecPointVP < 0.001) Or (SpecPointVP >= 10000)) Then
                    .TXT_SlurryVP.Text = Format(SpecPointVP, "0.0000e+00")
                Else
                    .TXT_SlurryVP.Text = Format(SpecPointVP, "###0.0####")
                End If
            End If

            '  Find slurry bulk modulus.
            SpecPointBulkModulus = CurrentFluidObj.GetBulkModulusValue(SpecPointTemp, True)
            NewName = .CMB_SlurryBulkModulusUnits.Text
            If Not String.IsNullOrEmpty(NewName) Then
                SpecPointBulkModulus = ConvertPressure(SpecPointBulkModulus, CurrentFluidObj.BulkModulusUnits, NewName)
            End If
            If (SpecPointBulkModulus < 0.001) Or (SpecPointBulkModulus >= 10000) Then
                .TXT_SlurryBulkModulus.Text = Format(SpecPointBulkModulus, "0.0000e+00")
            Else
                .TXT_SlurryBulkModulus.Text = Format(SpecPointBulkModulus, "###0.0####")
            End If

            '  Set slurry model environmental properties (ambient pressure, etc.)
            '      based on what is chosen on the form.
            TransferEnvironmentalData()
        End With

    End Sub

#End Region

#Region " Bayer Property Data "

    Private Sub TransferBayerPropertyData(ByRef CloseFormFlag As Boolean)
    End Sub

#End Region

#Region " ChemPak Demo Fluids "

    '  This function is used to check that only certain properties are
    '  used with demo chempak fluids.  The check is only done if the
    '  user do not have a chempak license or they are using the demo
    '  exe.
    Friend Function IsChempakDemoFluid(ByRef FluidText As String) As Boolean

        Dim I As Integer

        '  Initialize variables.
        IsChempakDemoFluid = False

        ' Outside the two ChemPak demo types this always returns False for every fluid. A False
        ' result therefore does not mean the fluid is disallowed.
        If (DemoType = DemoTypeEnum.demoChempak) Or (DemoType = DemoTypeEnum.demoChempakWOpt) Then
            '  Check if the input fluid matches any of the demo Chempak fluids.
            For I = 1 To 6
                ' Option Compare Text makes this match case-insensitive, so " Water " matches
                ' "water" after Trim. SetupDemoChempakFluids must run first; otherwise
                ' DemoChempakFluids is Nothing and indexing it throws. A Nothing FluidText also
                ' throws at Trim.
                If (FluidText.Trim = DemoChempakFluids(I)) Then
                    IsChempakDemoFluid = True
                    Exit For
                End If
            Next I
        End If

    End Function


    '  This function defines the list of Chempak fluids available to
    '  demo users.
    Private Sub SetupDemoChempakFluids()

        '  Initialize the demo chempak fluids to blank.
        ReDim DemoChempakFluids(0 To 6)

        '  Alphabetically list the possible demo chempak fluids.
        DemoChempakFluids(1) = "air"
        ' Slot 0 is left blank, and the loops run from 1 to 6. Adding a fluid means changing the
        ' ReDim bound and both loop bounds.
        DemoChempakFluids(2) = "helium"
        DemoChempakFluids(3) = "hydrogen"
        DemoChempakFluids(4) = "nitrogen"
        DemoChempakFluids(5) = "oxygen"
        DemoChempakFluids(6) = "water"
    End Sub

    ''' <summary>
    ''' Each name is preceded by a tab and followed by CrLf, including the last one. For example,
    ''' "air" and "helium" give vbTab &amp; "air" &amp; vbCrLf &amp; vbTab &amp; "helium" &amp;
    ''' vbCrLf.
    ''' </summary>
    Friend Function DemoChempakFluidList() As String
        Dim I As Integer
        Dim FluidText As String

        '  Initialize local variables.
        FluidText = ""

        '  Build the list of the demo Chempak fluids.
        For I = 1 To 6
            FluidText = FluidText & vbTab & DemoChempakFluids(I) & vbCrLf
        Next I
        Return FluidText
    End Function

#End Region

#Region " Event Controls "

    ''' <summary>
    ''' Every keystroke pushes the alias at once, keyed by the text box's Tag.
    ''' </summary>
    Private Sub TXT_Alias_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles TXT_Alias.TextChanged
        SetAliasName(CStr(TXT_Alias.Tag), (TXT_Alias.Text))
    End Sub

    Private Sub TXT_BulkModulus_MouseUp(eventSender As Object, eventArgs As System.Windows.Forms.MouseEventArgs) Handles TXT_BulkModulus.MouseUp

        '  make sure the value is displayed from the beginning of the box.
        If OPT_Database_Unspecified.Checked = False Then
            '  make sure the value is displayed from the beginning of the box.
            TXT_BulkModulus.SelectionLength = 0
        End If
    End Sub

    Private Sub TXT_Density_MouseUp(eventSender As Object, eventArgs As System.Windows.Forms.MouseEventArgs) Handles TXT_Density.MouseUp

        '  make sure the value is displayed from the beginning of the box.
        If OPT_Database_Unspecified.Checked = False Then
            '  make sure the value is displayed from the beginning of the box.
            TXT_Density.SelectionLength = 0
        End If
    End Sub


    ''' <summary>
    ''' This handler has no LoadFlag check, so any change to the pressure text clears the computed
    ''' properties.
    ''' </summary>
    Private Sub TXT_Pressure_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles TXT_Pressure.TextChanged
        ClearProperties()
    End Sub

    Private Sub TXT_Pressure_Leave(eventSender As Object, eventArgs As EventArgs) Handles TXT_Pressure.Leave

        '  This sub checks the reference pressure field

        Dim ErrorFlag As Boolean

        '  Check the pressure specified.
        ChkSpecWinPress(TXT_Pressure, CMB_PressureUnits, "Pressure", ErrorFlag, True)

        ' Temperature limits are recalculated only for a valid, non-empty pressure, and only for
        ' ChemPak liquids, custom steam and REFPROP fluids. For those fluids the allowed
        ' temperature range depends on pressure. Other fluid types keep their limits.
        If Not ErrorFlag Then
            '  Check the new Reference pressure against the fluid minimum and maximum
            '  temperature by setting new limits.
            If Not String.IsNullOrEmpty(TXT_Pressure.Text) Then
                Select Case GetFluidTypeFromForm()
                    Case GlobalDeclarations.BINARYMIX_CHEMPAK_SATURATED_LIQUID,
                         GlobalDeclarations.BINARYMIX_CHEMPAK_SUBCOOLED_LIQUID
                        CalcChempakTempLimits()
                    Case GlobalDeclarations.BINARYMIX_CUSTOM_STEAM
                        ShowSteamCalcTempLimits()
                    Case GlobalDeclarations.BINARYMIX_REFPROP_TWO_PHASE,
                         GlobalDeclarations.BINARYMIX_REFPROP_SUBCOOLED_LIQUID
                        ShowRefPropTempLimits()
                End Select
            End If
        End If

    End Sub

    Private Sub TXT_SimpleTemperature_Leave(eventSender As Object, eventArgs As EventArgs) Handles TXT_SimpleTemperature.Leave
        Dim ErrorFlag As Boolean

        '  Checks simple temperature specified by the property package.

        CheckSpecWinTemperature(TXT_SimpleTemperature, CMB_SimpleTemperatureUnits, ErrorFlag)

        ' A bad temperature keeps the form from closing, and the solids reload below is skipped.
        If ErrorFlag Then
            'Need to reset to Lowest.  - Should be.
            CloseFormFlag = False
        End If

        ' Database solid properties depend on temperature, so they are reloaded once a valid
        ' temperature has been entered.
        If OPT_SolidSource_Database.Checked And Not ErrorFlag Then
            Dim SolidPropEnum As solidsPropertyEnum
            SolidPropEnum = CType(-1, solidsPropertyEnum)
            LoadSolidProperties(SolidPropEnum)
        End If

    End Sub

    Private Sub TXT_SolidAmount_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles TXT_SolidAmount.TextChanged
        ' Setting text during loading raises TextChanged. LoadFlag stops those events from wiping
        ' the properties just computed.
        If LoadFlag Then Exit Sub
        ClearProperties()
    End Sub

    Private Sub TXT_Temperature_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles TXT_Temperature.TextChanged
        If LoadFlag Then Exit Sub
        ClearProperties()
    End Sub


    Private Sub TXT_Temperature_Leave(eventSender As Object, eventArgs As EventArgs) Handles TXT_Temperature.Leave

        '  This sub checks the reference temperature field

        Dim TempID As String

        Dim ErrorFlag As Boolean
        Dim Temp_Mode As Integer

        '  check the data type, since the same field is used for many different types of
        '  data including Temperature and Enthalpy, etc. The mode is also stored in the
        '  "tag" of the unitcombobox.
        Temp_Mode = CInteger(CStr(CMB_TemperatureUnits.Tag), False)

        Select Case Temp_Mode
            '   temperature value
            Case vartypeTemperature
                Call CheckSpecWinTemperature(TXT_Temperature, CMB_TemperatureUnits, ErrorFlag)

                If ErrorFlag Then
                    'Need to reset to Lowest.  - Should be.
                    CloseFormFlag = False
                End If


            Case vartypeEnthalpy
                TempID = FluidIndVarText(Temp_Mode, True, 0)
                ' Enthalpy and gas mole fraction go through the same magnitude check, with bounds
                ' of 0 and 100. Any error keeps the form from closing.
                CheckParameterMagnitude(TXT_Temperature, TempID, 0.0#, magnitudeValueTypeEnum.mvtMin, 100.0#, magnitudeValueTypeEnum.mvtMin, ErrorFlag, False)
                If ErrorFlag Then CloseFormFlag = False

            Case vartypeMoleFracGas
                TempID = FluidIndVarText(Temp_Mode, True, 0)
                CheckParameterMagnitude(TXT_Temperature, TempID, 0.0#, magnitudeValueTypeEnum.mvtMin, 100.0#, magnitudeValueTypeEnum.mvtMin, ErrorFlag, False)
                If ErrorFlag Then CloseFormFlag = False

        End Select

        ' If the mode matches none of the cases above, ErrorFlag stays False and the reload still
        ' runs.
        If IsSettlingSlurryMode() Then
            If OPT_SolidSource_Database.Checked And Not ErrorFlag Then
                Dim SolidPropEnum As solidsPropertyEnum
                SolidPropEnum = CType(-1, solidsPropertyEnum)
                LoadSolidProperties(SolidPropEnum)
            End If
        End If

    End Sub

#End Region

#Region " Fluid Properties "

    '**************************************************************
    '*  Name: Sub LoadUnits()
    '*  Parameters:
    '*      None
    '*  Return Value:
    '*      None
    '*  Purpose:
    '*      This sub loads the combo boxes that contain the various
    '*      different units.  This is typically called when initializing
    '*      the forms.
    '**************************************************************
    Private Sub LoadUnits()

        '  Setup the General Tab.
        Load_Temperature_Units(CMB_TemperatureUnits)
        Load_Pressure_Units(CMB_PressureUnits)
        Load_Density_Units(CMB_DensityUnits)
        Load_Viscosity_Units(CMB_ViscosityUnits)

        '  Setup the Advanced Tab.
        Load_PressureAbsolute_Units(CMB_BulkModulusUnits)
        ' Vapor pressure uses the general pressure list. Bulk modulus and ambient pressure use the
        ' absolute-pressure list.
        Load_Pressure_Units(CMB_VaporPressureUnits)
        Load_PressureAbsolute_Units(CMB_AmbientPressureUnits)

        Load_Density_Units(CMB_SubZeroDensityUnits)

        'Load viscosity model information
        Load_ViscModel_Text(CMB_ViscModel, False)

        '  Setup the simple slurry tab.
        Load_Temperature_Units(CMB_SimpleTemperatureUnits)

        '  Setup the Simple slurry tab.
        '  Setup the Solids section.
        Load_Density_Units(CMB_SolidDensityUnits)
        Load_Diameter_Units(CMB_SolidD50Units)
        Load_Diameter_Units(CMB_SolidD85Units)
        Load_PressureAbsolute_Units(CMB_SolidBulkModulusUnits)

        '  Setup the Slurry properties section.
        Load_Density_Units(CMB_SlurryDensityUnits)
        Load_Viscosity_Units(CMB_SlurryViscosityUnits)
        Load_Pressure_Units(CMB_SlurryVPUnits)
        Load_PressureAbsolute_Units(CMB_SlurryBulkModulusUnits)

        Load_ViscModel_Text(CMB_SlurryModel, False)

        Load_Velocity_Units(CMB_VsmUnits)

        Load_Percent_Units(CMB_BedCbUnits, False)

        ' The Bayer override units are loaded only in the Jalbelia slurry mode.
        If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then LoadBayerOverrideUnits()

    End Sub


#End Region

End Class
