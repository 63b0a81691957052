Partial Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

    ' The fourth part of the designer set-up: the constant-property rows of the system data, the
    ' fluid library lists and buttons, the accuracy and mixture basis options and the Bayer liquor
    ' composition, laid out in plain rows.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim Row As Integer = 0
        For Each r As Object() In New Object()() {
            New Object() {LBL_Temperature, "&Temperature:", TXT_Temperature, CMB_TemperatureUnits, LBL_TempRange},
            New Object() {LBL_Pressure, "&Pressure:", TXT_Pressure, CMB_PressureUnits, Nothing},
            New Object() {LBL_Density, "&Density:", TXT_Density, CMB_DensityUnits, Nothing},
            New Object() {LBL_Viscosity, "&Viscosity:", TXT_Viscosity, CMB_ViscosityUnits, Nothing},
            New Object() {LBL_VaporPressure, "Vapor P&ressure:", TXT_VaporPressure, CMB_VaporPressureUnits, LBL_Optional},
            New Object() {LBL_BulkModulus, "&Bulk Modulus:", TXT_BulkModulus, CMB_BulkModulusUnits, LBL_Optional_BulkModulus},
            New Object() {LBL_SpecificHeat, "&Specific Heat:", TXT_SpecificHeat, CMB_SpecificHeatUnits, Nothing},
            New Object() {LBL_ThermalConductivity, "T&hermal Conductivity:", Nothing, CMB_ThermalConductivityUnits, Nothing}}
            Dim y As Integer = 43 + 24 * Row
            Place(r(0), 6, y + 3, 100, 17, r(1))
            If r(2) IsNot Nothing Then Place(r(2), 110, y, 77, 20)
            Place(r(3), 192, y, 110, 21)
            If r(4) IsNot Nothing Then Place(r(4), 306, y + 3, 150, 17, If(r(4) Is LBL_TempRange, "", "(Optional)"))
            Row += 1
        Next
        Place(LBL_PureFluidHeaderAdv, 110, 20, 77, 17, "Pure Fluid")
        Place(LBL_SlurryHeaderAdv, 189, 226, 110, 17, "Slurry")
        Place(BTN_Calculate, 110, 43 + 24 * Row, 100, 23, "&Calculate")

        Me.PNL_Fluid.Controls.Add(Me.OPT_Database_AFTStandard)
        Place(OPT_Database_Unspecified, 10, 8, 130, 17, "&Unspecified")
        Place(OPT_Database_AFTStandard, 140, 8, 130, 17, "&Standard")
        Place(OPT_Database_Chempak, 270, 8, 130, 17, "C&hempak")
        Place(OPT_Database_BayerLiquor, 400, 8, 130, 17, "Ba&yer Liquor")
        Place(LBL_AvailableFluids, 10, 32, 200, 17, "Available Fluids")
        Place(LVW_AvailableFluids, 10, 50, 220, 200)
        Place(BTN_Add, 238, 100, 80, 23, "&Add >>")
        Place(BTN_Remove, 238, 130, 80, 23, "<< &Remove")
        Place(BTN_CreateMixture, 238, 160, 80, 23, "Create &Mixture...")
        Place(BTN_EditMixture, 238, 190, 80, 23, "&Edit Mixture...")
        Place(LBL_ProjectFluids, 326, 32, 200, 17, "Fluids in Project")
        Place(TVW_ProjectFluids, 326, 50, 220, 200)
        Place(LBL_Alias, 10, 258, 60, 17, "A&lias:")
        Place(TXT_Alias, 70, 256, 160, 20)
        Place(BTN_ResetAlias, 238, 255, 80, 23, "Reset Al&ias")
        Place(BTN_AddToDatabase, 326, 255, 140, 23, "Add to &Library...")
        Place(LBL_Looking, 10, 284, 300, 17, "")
        Place(LBL_PropNote, 10, 304, 540, 30, "")
        Place(FRM_PropertyAccuracy, 554, 50, 160, 70, "Property Accuracy")
        Place(FRM_MixFractionBasis, 554, 130, 160, 70, "Mixture Fraction Basis")
        Place(OPT_PropertyAccuracy_Standard, 10, 20, 140, 17, "S&tandard", FRM_PropertyAccuracy)
        Place(OPT_PropertyAccuracy_High, 10, 42, 140, 17, "Hi&gh", FRM_PropertyAccuracy)
        Place(OPT_MixtureFraction_Mass, 10, 20, 140, 17, "Ma&ss", FRM_MixFractionBasis)
        Place(OPT_MixtureFraction_Mole, 10, 42, 140, 17, "M&ole", FRM_MixFractionBasis)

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
