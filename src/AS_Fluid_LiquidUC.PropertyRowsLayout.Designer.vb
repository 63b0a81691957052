Partial Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

    ' The fourth part of the designer set-up: the constant-property rows of the system data, the
    ' fluid library lists and buttons, the accuracy and mixture basis options and the Bayer liquor
    ' composition, laid out in plain rows.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        ' The property rows as the panel's layout code moves them: pressure and temperature above
        ' the Calculate button, the rows below it; specific heat and conductivity show only for
        ' the Bayer liquor (AdjustBayerControls), the optional notes sit under their labels.
        Dim Row As Integer = 0
        For Each r As Object() In New Object()() {
            New Object() {LBL_Pressure, "&Pressure:", TXT_Pressure, CMB_PressureUnits, 21},
            New Object() {LBL_Temperature, "&Temperature:", TXT_Temperature, CMB_TemperatureUnits, 45},
            New Object() {LBL_Density, "&Density:", TXT_Density, CMB_DensityUnits, 115},
            New Object() {LBL_Viscosity, "&Viscosity:", TXT_Viscosity, CMB_ViscosityUnits, 137},
            New Object() {LBL_VaporPressure, "Vapor P&ressure:", TXT_VaporPressure, CMB_VaporPressureUnits, 160},
            New Object() {LBL_BulkModulus, "&Bulk Modulus:", TXT_BulkModulus, CMB_BulkModulusUnits, 182},
            New Object() {LBL_SpecificHeat, "&Specific Heat:", TXT_SpecificHeat, CMB_SpecificHeatUnits, 197},
            New Object() {LBL_ThermalConductivity, "T&hermal Conductivity:", TXT_ThermalConductivity, CMB_ThermalConductivityUnits, 219}}
            Dim y As Integer = CInt(r(4))
            Place(r(0), 12, y + 4, 96, 17, r(1))
            Place(r(2), 110, y, 77, 20)
            Place(r(3), 189, y, 91, 21)
            If Row >= 6 Then CType(r(0), Control).Visible = False : CType(r(2), Control).Visible = False : CType(r(3), Control).Visible = False
            Row += 1
        Next
        Place(LBL_TempRange, 25, 68, 255, 15, "")
        Place(LBL_Optional, 28, 177, 70, 16, "(Optional)")
        Place(LBL_Optional_BulkModulus, 28, 199, 70, 16, "(Optional)")
        Place(LBL_PureFluidHeaderAdv, 110, 4, 77, 15, "Pure Fluid")
        Place(LBL_SlurryHeaderAdv, 189, 4, 91, 15, "Slurry")
        Place(BTN_Calculate, 69, 85, 136, 23, "&Calculate")

        ' The sources in two rows, the library list above the fluids in the model, the alias below
        Me.PNL_Fluid.Controls.Add(Me.OPT_Database_AFTStandard)
        Place(OPT_Database_Unspecified, 3, 3, 105, 17, "&Unspecified")
        Place(OPT_Database_AFTStandard, 111, 3, 120, 17, "&Standard")
        Place(OPT_Database_Chempak, 3, 22, 105, 17, "C&hempak")
        Place(OPT_Database_BayerLiquor, 365, 3, 110, 17, "Ba&yer Liquor")
        OPT_Database_ASMESteam.Width = 150
        Place(LBL_AvailableFluids, 1, 52, 200, 15, "Available Fluids")
        Place(LVW_AvailableFluids, 1, 69, 462, 120)
        LVW_AvailableFluids.View = View.Details
        Place(BTN_Add, 1, 194, 119, 23, "&Add >>")
        Place(BTN_CreateMixture, 125, 194, 165, 23, "Create &Mixture...")
        Place(LBL_ProjectFluids, 1, 1, 155, 14, "Fluids in Project")
        Place(TVW_ProjectFluids, 1, 16, 334, 75)
        Place(BTN_Remove, 357, 14, 110, 23, "<< &Remove")
        Place(BTN_EditMixture, 357, 42, 110, 23, "&Edit Mixture...")
        Place(BTN_AddToDatabase, 357, 70, 110, 23, "Add to &Library...")
        Place(LBL_Alias, 1, 322, 48, 17, "A&lias:")
        Place(TXT_Alias, 52, 319, 160, 20)
        Place(BTN_ResetAlias, 217, 318, 80, 23, "Reset Al&ias")
        Place(LBL_Looking, 250, 42, 181, 19, "")
        Place(LBL_PropNote, 433, 367, 317, 61, "")
        Place(FRM_PropertyAccuracy, 1, 345, 141, 60, "Property Accuracy")
        Place(FRM_MixFractionBasis, 153, 345, 146, 60, "Mixture Fraction Basis")
        Place(OPT_PropertyAccuracy_Standard, 10, 18, 120, 17, "S&tandard", FRM_PropertyAccuracy)
        Place(OPT_PropertyAccuracy_High, 10, 37, 120, 17, "Hi&gh", FRM_PropertyAccuracy)
        Place(OPT_MixtureFraction_Mass, 10, 18, 120, 17, "Ma&ss", FRM_MixFractionBasis)
        Place(OPT_MixtureFraction_Mole, 10, 37, 120, 17, "M&ole", FRM_MixFractionBasis)
        ' The options' numbers as the system data, the solver and Chempak read them (High 1, Standard 2; Mass 1, Mole 2)
        OPT_PropertyAccuracy_High.Tag = "1" : OPT_PropertyAccuracy_Standard.Tag = "2" : OPT_MixtureFraction_Mass.Tag = "1" : OPT_MixtureFraction_Mole.Tag = "2"

        Row = 0
        For Each r As Object() In New Object()() {
            New Object() {LBL_BayerTA, TXT_BayerTA, LBL_GpL_TA, "TA:"}, New Object() {LBL_BayerTC, TXT_BayerTC, LBL_GpL_TC, "TC:"},
            New Object() {LBL_BayerA, TXT_BayerA, LBL_GpL_A, "A:"}, New Object() {LBL_BayerCl, TXT_BayerCl, LBL_GpL_Cl, "Cl:"},
            New Object() {LBL_BayerSO4, TXT_BayerSO4, LBL_GpL_SO4, "SO4:"}, New Object() {LBL_BayerTOC, TXT_BayerTOC, LBL_GpL_TOC, "TOC:"}}
            Dim y As Integer = 25 + 24 * Row
            Place(r(0), 14, y, 40, 13, r(3), FRM_BayerLiquor)
            Place(r(1), 60, y - 3, 70, 20, Nothing, FRM_BayerLiquor)
            Place(r(2), 136, y, 30, 13, "g/L", FRM_BayerLiquor)
            Row += 1
        Next
    End Sub

    ' Names a control after its field and places it (in Parent when given), with its text unless Text is Nothing.
    Private Sub Place(ByVal Ctl As System.Windows.Forms.Control, ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer, ByVal H As Integer,
                      Optional ByVal Text As String = Nothing, Optional ByVal Parent As System.Windows.Forms.Control = Nothing)
        If Parent IsNot Nothing Then Parent.Controls.Add(Ctl)
        Ctl.Bounds = New System.Drawing.Rectangle(X, Y, W, H)
        If Text IsNot Nothing Then Ctl.Text = Text
    End Sub

End Class
