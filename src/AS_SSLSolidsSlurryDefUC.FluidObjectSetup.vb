Partial Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl


#Region " This Code is split out from the compiler generated INIT code... "


    Private Sub ResetSolidsObjInfo() 'This resets the Solids Object AFTER the Solid FLuid has been loaded.

        With CurrentFluidObj
            .NumSolidsAdded = 0
            .ResetSolidObj(0)
            .SolidConcentration = 0 'Units will be: Percent Solids (Mass)
            .SolidConcentrationUnits = "None"
            .OverrideViscosity = 0 '0 means property correlations will be used. 1 means the user has entered his own viscosity
            .NewViscosityUnits = "None"
            .OverrideSolidDensity = 0 '0 means property correlations will be used. 1 means the user has entered his own density for the solid in this fluid
            .OverrideD50 = 0
            .OverrideD85 = 0
            .OverrideSolidBulkModulus = 0
            .OverrideVoVs = 0
            .OverrideMExponent = 0
            .VsmValue = -1
            .VsmUnits = "None"
            .Mu_s = 0 '0 means property correlations will be used. 1 means the user has entered his own solid-specific viscosity parameter (m2/s)
            .BedCb = 0
        End With
    End Sub

    Private Sub SetupSimpleFluidObj()

        ' The other methods here use CurrentFluidObj without checking it, so this is where it is
        ' first created.
        If CurrentFluidObj Is Nothing Then CurrentFluidObj = New Fluid
        With CurrentFluidObj
            .FluidType = FluidTypes.Simple
            .FluidName = "Water (liquid)"
            .FluidNameAlias = "Water slurry"

            Dim MaxTemp_CurrentUnits, MinTemp_CurrentUnits As Single
            Dim DBReturnCode As Integer

            ' This call fills MinTemp, MaxTemp and TemperatureUnits, so it must come before the
            ' conversions below. The parentheses pass FluidName as a value, so the call cannot
            ' change it through that argument.
            Call DBCustom_Mod.SetUpCustomFluidData((CurrentFluidObj.FluidName), CurrentFluidObj, 0, DBReturnCode)
            TXT_SlurryAlias.Text = .FluidNameAlias
            MinTemp_CurrentUnits = ConvertTemperature(.MinTemp, .TemperatureUnits, ParameterData.PreferredUnits(eParmID.Temperature))
            MaxTemp_CurrentUnits = ConvertTemperature(.MaxTemp, .TemperatureUnits, ParameterData.PreferredUnits(eParmID.Temperature))
            ' The "#####.##" format prints no digits for zero, so a minimum within 0.05 of zero is
            ' written as a literal 0.0 instead (for example, -0.03 shows as "Range: 0.0 to ...").
            If Math.Abs(MinTemp_CurrentUnits) > 0.05 Then
                LBL_SimpleTempRange.Text = "Range: " & Format(MinTemp_CurrentUnits, "#####.##").Trim & " to " & Format(MaxTemp_CurrentUnits, "#####.##").Trim & " " & ParameterData.PreferredUnits(eParmID.Temperature)
            Else
                LBL_SimpleTempRange.Text = "Range: 0.0 to " & Format(MaxTemp_CurrentUnits, "#####.##").Trim & " " & ParameterData.PreferredUnits(eParmID.Temperature)
            End If
        End With

    End Sub
    Private Sub SaveBayerUserSpecifiedFluid()
        ' The handler is only armed in EXE_Mode. CSingle reads a blank or non-numeric box as 0
        ' without raising, so every Bayer value is written.
        If EXE_Mode Then On Error GoTo ErrHandler

        With CurrentFluidObj
            ' This assumes the tree has at least one node. The first node's text becomes both the
            ' name and the alias.
            .FluidName = Me.TVW_ProjectFluids.Nodes(0).Text
            .FluidType = FluidTypes.Bayer
            .FluidNameAlias = .FluidName
            .DBSourceNum = 0 'Custom Database
            .FluidReadOnly = False
            .ClearAllMixtures

            .BayerTA = CSingle(Me.TXT_BayerTA.Text)
            .BayerTC = CSingle(Me.TXT_BayerTC.Text)
            .BayerA = CSingle(Me.TXT_BayerA.Text)
            .BayerCl = CSingle(Me.TXT_BayerCl.Text)
            .BayerSO4 = CSingle(Me.TXT_BayerSO4.Text)
            .BayerTOC = CSingle(Me.TXT_BayerTOC.Text)

        End With

        GoTo ExitSub
ErrHandler:

ExitSub:
    End Sub
    Private Sub SetHTOption()
        ' This relies on FluidTypes ordering: every type up to ExternalGas with no HT model loses
        ' the HT options.
        If HTModel(CurrentFluidObj) = eHTModel.HTNone And GetFluidTypeFromForm <= FluidTypes.ExternalGas Then
            OPT_PropertyVariation_HT.Enabled = False
            OPT_PropertyVariation_HTMultFluid.Enabled = False
        ElseIf CommonControls.GetOption(FRM_ChempakPhase, -1) = eProperties.Constant And (OPT_Database_Chempak.Checked Or OPT_Database_ASMESteam.Checked) Then
            OPT_PropertyVariation_HT.Enabled = False
            OPT_PropertyVariation_HTMultFluid.Enabled = False
            ' This moves the selection to Constant so that no disabled HT option stays checked.
            If OPT_PropertyVariation_HT.Checked Or OPT_PropertyVariation_HTMultFluid.Checked Then
                OPT_PropertyVariation_Constant.Checked = True
            End If

        ElseIf FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            OPT_PropertyVariation_HT.Enabled = False
            OPT_PropertyVariation_HTMultFluid.Enabled = False

        Else
            ' The HT options follow the Variable option's enabled state.
            If OPT_PropertyVariation_Variable.Enabled = False Then
                OPT_PropertyVariation_HT.Enabled = False
                OPT_PropertyVariation_HTMultFluid.Enabled = False
            Else
                OPT_PropertyVariation_HT.Enabled = True
                OPT_PropertyVariation_HTMultFluid.Enabled = True
            End If
        End If
    End Sub


#End Region

End Class
