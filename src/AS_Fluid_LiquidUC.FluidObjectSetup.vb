' Sets up and saves the fluid that this liquid control edits, working through the shared
' CurrentFluidObj. ResetSolidsObjInfo clears the solids settings to zero, to "None" units, and to
' -1 for VsmValue. SetupSimpleFluidObj creates or reuses the object, fills it as a liquid from
' custom data looked up by name, and shows its temperature range in the preferred units.
' SaveBayerUserSpecifiedFluid copies the Bayer text boxes into the object. SetHTOption enables or
' disables the two HT-based property-variation options from the fluid, the database and phase
' choices, and the analysis type.
Partial Friend Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

    Private Sub ResetSolidsObjInfo()

        With CurrentFluidObj
            .NumSolidsAdded = 0
            .ResetSolidObj(0)
            .SolidConcentration = 0
            .SolidConcentrationUnits = "None"
            .OverrideViscosity = 0
            .NewViscosityUnits = "None"
            .OverrideSolidDensity = 0
            .OverrideD50 = 0
            .OverrideD85 = 0
            .OverrideSolidBulkModulus = 0
            .OverrideVoVs = 0
            .OverrideMExponent = 0
            .VsmValue = -1
            .VsmUnits = "None"
            .Mu_s = 0
            .BedCb = 0 'Set to 0 because user could goto slurry screen and then back to unit and re-enter data.
        End With

    End Sub

    Private Sub SetupSimpleFluidObj()

        Dim PropertyError As Integer
        Dim MinTemp As Single
        Dim MaxTemp As Single

        ' The With block below dereferences the object, so it is created here if absent and kept
        ' if it already exists.
        If CurrentFluidObj Is Nothing Then CurrentFluidObj = New Fluid()

        With CurrentFluidObj
            .FluidType = FluidTypeEnum.liquidType
            .FluidName = "Water (liquid)"
            .FluidNameAlias = "Water slurry"

            ' The lookup is keyed on FluidName, so the name must be assigned before this call, and
            ' the alias is shown only after it.
            DBCustom_Mod.SetUpCustomFluidData(CurrentFluidObj.FluidName, CurrentFluidObj, 0, PropertyError)

            TXT_SlurryAlias.Text = .FluidNameAlias

            MinTemp = Units_Mod.ConvertTemperature(.MinTemp, .TemperatureUnits, ComponentData.ParameterData.PreferredUnits(7))
            MaxTemp = Units_Mod.ConvertTemperature(.MaxTemp, .TemperatureUnits, ComponentData.ParameterData.PreferredUnits(7))

            ' A converted minimum within 0.05 of zero is written as the literal "0.0", so a
            ' minimum of 0.03 displays as "Range: 0.0 to …".
            If Math.Abs(MinTemp) > 0.05 Then
                LBL_SimpleTempRange.Text = "Range: " & Format(MinTemp, "#####.##").Trim() & " to " & Format(MaxTemp, "#####.##").Trim() & " " & ComponentData.ParameterData.PreferredUnits(7)
            Else
                LBL_SimpleTempRange.Text = "Range: " & "0.0" & " to " & Format(MaxTemp, "#####.##").Trim() & " " & ComponentData.ParameterData.PreferredUnits(7)
            End If

        End With

    End Sub

    Private Sub SaveBayerUserSpecifiedFluid()

        ' In EXE_Mode a failing statement, such as a text box that cannot convert, is skipped and
        ' the remaining fields are still assigned.
        If EXE_Mode Then On Error Resume Next
        With CurrentFluidObj

            ' The fluid is named after the first tree node, and the alias copies that name.
            .FluidName = TVW_ProjectFluids.Nodes(0).Text
            .FluidType = FluidTypeEnum.bayerType
            .FluidNameAlias = .FluidName
            .DBSourceNum = 0
            .FluidReadOnly = False

            ' Existing mixtures are cleared before the Bayer values are stored.
            .ClearAllMixtures()

            .BayerTA = CommonNumbers.CSingle(TXT_BayerTA.Text)
            .BayerTC = CommonNumbers.CSingle(TXT_BayerTC.Text)
            .BayerA = CommonNumbers.CSingle(TXT_BayerA.Text)
            .BayerCl = CommonNumbers.CSingle(TXT_BayerCl.Text)
            .BayerSO4 = CommonNumbers.CSingle(TXT_BayerSO4.Text)
            .BayerTOC = CommonNumbers.CSingle(TXT_BayerTOC.Text)

        End With

    End Sub

    Private Sub SetHTOption()
        ' The branches are tested in order and the first match wins. Only the second branch also
        ' moves a checked HT option back to constant.
        If HTModel(CurrentFluidObj) = 0 And GetFluidTypeFromForm() <= FluidTypeEnum.liquidType Then
            OPT_PropertyVariation_HT.Enabled = False
            OPT_PropertyVariation_HTMultFluid.Enabled = False
        ElseIf CommonControls.GetOption(FRM_ChempakPhase, -1) = 1 And (OPT_Database_Chempak.Checked Or OPT_Database_ASMESteam.Checked Or OPT_Database_RefProp.Checked) Then
            OPT_PropertyVariation_HT.Enabled = False
            OPT_PropertyVariation_HTMultFluid.Enabled = False
            If OPT_PropertyVariation_HT.Checked Or OPT_PropertyVariation_HTMultFluid.Checked Then     'If User selects a non-constant option and then changes to HT based or Multiple fluid option, the option has to be set back to constant.
                OPT_PropertyVariation_Constant.Checked = True 'Resetting to constant
            End If

        ElseIf FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            OPT_PropertyVariation_HT.Enabled = False
            OPT_PropertyVariation_HTMultFluid.Enabled = False
        ElseIf OPT_PropertyVariation_Variable.Enabled = False Then
            OPT_PropertyVariation_HT.Enabled = False
            OPT_PropertyVariation_HTMultFluid.Enabled = False
        Else
            OPT_PropertyVariation_HT.Enabled = True
            OPT_PropertyVariation_HTMultFluid.Enabled = True
        End If

    End Sub

End Class
