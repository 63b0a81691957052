' Builds and lays out a fluid-property user control whose other members live in the rest of this
' partial class. The constructor loads a copy of the caller's fluid data and hooks a sorter to the
' available-fluids list. HasFluidChanged compares the control's current fluid against a saved
' project fluid. AdjustBayerControls moves and shows or hides the property-entry controls for
' index 5 versus every other index, also branching on slurry mode. Option Compare Text makes every
' = and <> on strings in this file case-insensitive.
Option Compare Text

Imports CodeBase.AnalysisSetup

Partial Friend Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses elsewhere in the class can bind to these
    ''' controls' events.
    ''' </summary>
    Public WithEvents CHK_SolidBulkModulusOverride As System.Windows.Forms.CheckBox

    Public WithEvents CMB_SolidBulkModulusUnits As CodeBase.AFTUnitComboBox
    Public WithEvents TXT_SolidBulkModulus As System.Windows.Forms.TextBox
    Public WithEvents LBL_SolidBulkModulus As System.Windows.Forms.Label
    Public WithEvents CMB_SlurryBulkModulusUnits As CodeBase.AFTUnitComboBox
    Public WithEvents TXT_PureFluidBulkModulus As System.Windows.Forms.TextBox
    Public WithEvents TXT_SlurryBulkModulus As System.Windows.Forms.TextBox
    Public WithEvents LBL_SlurryBulkModulus As System.Windows.Forms.Label
    Public WithEvents TXT_SlurryBulkModulusAdv As System.Windows.Forms.TextBox
    Public WithEvents BTN_SetAsDefault As System.Windows.Forms.Button
    Public WithEvents BTN_UserDefault As System.Windows.Forms.Button
    Public WithEvents OPT_Database_RefProp As System.Windows.Forms.RadioButton
    Public WithEvents TXT_SlurryThermCondAdv As System.Windows.Forms.TextBox
    Public WithEvents TXT_SlurrySpecificHeatAdv As System.Windows.Forms.TextBox
    Public WithEvents CMB_ViscModelUnits_HB As CodeBase.AFTUnitComboBox
    Public WithEvents TXT_ViscModelValue_HB As System.Windows.Forms.TextBox
    Public WithEvents LBL_ViscModelValue_HB As System.Windows.Forms.Label
    Public WithEvents BTN_ViscosityModelInfo As System.Windows.Forms.Button
    Public WithEvents BTN_HomogeneousScaleUpModelInfo As System.Windows.Forms.Button
    Public WithEvents IMG_HerschelBulkley As System.Windows.Forms.PictureBox
    Public WithEvents IMG_PowerLawGraph As System.Windows.Forms.PictureBox
    Public WithEvents IMG_BinghamGraph As System.Windows.Forms.PictureBox
    Public WithEvents IMG_HerschelBulkleyGraph As System.Windows.Forms.PictureBox
    Public WithEvents GRA_Curve_0 As CodeBase.AFTGraph

    ''' <summary>
    ''' Runs when the control is disposed, despite its name. It catches every exception from
    ''' DisposeControls, so nothing thrown there escapes the Disposed event.
    ''' </summary>
    Private Sub FrmClosing(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Try
            CommonControls.DisposeControls(Me)
        Catch ex As Exception
            ' ignore any error here
        End Try
    End Sub

    ''' <summary>
    ''' The constructor works on its own FluidPropertiesData instance, filled through CopyMeFrom
    ''' with all sections of the group, rather than holding the caller's object.
    ''' </summary>
    Friend Sub New(ByVal FluidDataIn As FluidPropertiesData)

        CustomBinghamFluid = False

        ' InitializeComponent must run before the next lines, because LVW_AvailableFluids and the
        ' other designer controls do not exist until it creates them.
        Call InitializeComponent()

        ' The sorter is kept in a field as well as attached to the list view, so later code can
        ' reach the same sorter instance.
        lvwColumnSorter = New CommonSort.ListViewColumnSorter
        Me.LVW_AvailableFluids.ListViewItemSorter = lvwColumnSorter

        Me.ForeColor = System.Drawing.SystemColors.WindowText

        ViscData = New FluidPropertiesData
        ViscData.CopyMeFrom(FluidDataIn, Section.ALL_SECTIONS_IN_GROUP)

    End Sub

    ''' <summary>
    ''' Returns True when the saved project fluid at OldFluidIndex differs from CurrentFluidObj. The
    ''' ElseIf chain stops at the first test that fires. Because of Option Compare Text, names
    ''' "Water" and "WATER" count as unchanged.
    ''' </summary>
    Private Function HasFluidChanged(ByVal OldFluidIndex As Integer) As Boolean

        ' On any error, HandleError reports it and Resume ExitHere returns IsChanged as it stood,
        ' so a failure before any test fired yields False.
        On Error GoTo ErrHandler

        Dim IsChanged As Boolean = False
        Dim NewFluidObj As Fluid
        Dim OldFluidObj As Fluid

        OldFluidObj = SaveSystemData.ProjectFluid(OldFluidIndex)
        NewFluidObj = CurrentFluidObj

        ' do a seat-of-the-pants check to see if thing have changed
        If NewFluidObj.FluidName <> OldFluidObj.FluidName Then
            IsChanged = True
        ElseIf NewFluidObj.FluidType <> OldFluidObj.FluidType Then
            IsChanged = True

        ElseIf NewFluidObj.FluidType = FluidTypeEnum.fltypeMIXTURE AndAlso IsMixtureDifferent(SaveSystemData.ProjectFluid(OldFluidIndex), CurrentFluidObj) = True Then
            IsChanged = True
        ElseIf NewFluidObj.FluidType = FluidTypeEnum.fltypeSPECIFIED AndAlso CurrentFluidObj.CPNumFluidsInMixture > 0 AndAlso IsMixtureDifferent(SaveSystemData.ProjectFluid(OldFluidIndex), CurrentFluidObj) = True Then
            IsChanged = True

            'mixture for backward compability
        ElseIf HasSolidInfoChanged(SaveSystemData.ProjectFluid(OldFluidIndex), CurrentFluidObj) = True Then
            IsChanged = True
        End If

' Both the normal path and the error path leave through here, so the result is always assigned
' from IsChanged.
ExitHere:
        HasFluidChanged = IsChanged
        NewFluidObj = Nothing
        Exit Function

ErrHandler:
        HandleError(True, "HasFluidChanged[ucAnAs_ViscosityModel]")
        Resume ExitHere
    End Function


    ''' <summary>
    ''' Read-only access to the backing field mvarLocalRheologicalData. Callers get the same object
    ''' reference, not a copy.
    ''' </summary>
    Friend ReadOnly Property LocalRheologicalData() As RawDataSet
        Get
            LocalRheologicalData = mvarLocalRheologicalData
        End Get
    End Property


    ''' <summary>
    ''' Index 5 gets the compact layout with FRM_BayerLiquor shown, pressure hidden, and the
    ''' specific heat and thermal conductivity rows shown. Any other index restores the taller fluid
    ''' lists and the pressure row. Index is passed ByRef but is only read here.
    ''' </summary>
    Private Sub AdjustBayerControls(ByRef Index As Integer)

        Dim PropertyDisplacement As Integer = 0

        ' An error midway leaves the layout partly applied, since earlier moves are not undone.
        On Error GoTo ErrHandler

        Select Case Index
            Case 5
                If SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then
                    ' In settling mode every property row shifts down 10 px. For example,
                    ' LBL_Density goes to 89 + 10 = 99 and TXT_Density to 94.
                    PropertyDisplacement = 10
                    LBL_PureFluidHeaderAdv.Top = 80
                    LBL_SlurryHeaderAdv.Top = LBL_PureFluidHeaderAdv.Top
                End If

                ' default we are going from some other property package
                TVW_ProjectFluids.Height = 22
                BTN_Remove.Top = 209
                BTN_AddToDatabase.Top = 239

                FRM_BayerLiquor.Top = 272
                FRM_BayerLiquor.Visible = True

                LBL_Pressure.Visible = False
                TXT_Pressure.Visible = False
                CMB_PressureUnits.Visible = False

                LBL_Temperature.Top = 21
                TXT_Temperature.Top = 21
                CMB_TemperatureUnits.Top = 21
                BTN_Calculate.Top = 53

                ' Text boxes and unit combos sit 5 px above their labels on each row, for example
                ' label 89 and box 84.
                LBL_Density.Top = 89 + PropertyDisplacement
                TXT_Density.Top = 84 + PropertyDisplacement
                CMB_DensityUnits.Top = 84 + PropertyDisplacement
                LBL_Viscosity.Top = 113 + PropertyDisplacement
                TXT_Viscosity.Top = 108 + PropertyDisplacement
                CMB_ViscosityUnits.Top = 108 + PropertyDisplacement

                ' This is true only in settling mode. The override checkbox goes 4 px under the
                ' viscosity box, and the displacement grows by its height plus 4. Vapor pressure
                ' then lands at 137 + 14 + checkbox height.
                If PropertyDisplacement <> 0 Then
                    CHK_ViscosityOverrideAdv.Visible = True
                    CHK_ViscosityOverrideAdv.Checked = False
                    CHK_ViscosityOverrideAdv.Top = TXT_Viscosity.Top + TXT_Viscosity.Height + 4
                    PropertyDisplacement = PropertyDisplacement + CHK_ViscosityOverrideAdv.Height + 4
                End If

                LBL_VaporPressure.Top = 137 + PropertyDisplacement
                TXT_VaporPressure.Top = 132 + PropertyDisplacement
                CMB_VaporPressureUnits.Top = 132 + PropertyDisplacement

                LBL_SpecificHeat.Visible = True
                LBL_SpecificHeat.Top = 161 + PropertyDisplacement
                TXT_SpecificHeat.Visible = True
                TXT_SpecificHeat.Top = 156 + PropertyDisplacement
                CMB_SpecificHeatUnits.Visible = True
                CMB_SpecificHeatUnits.Top = 156 + PropertyDisplacement

                LBL_ThermalConductivity.Visible = True
                LBL_ThermalConductivity.Top = 185 + PropertyDisplacement
                TXT_ThermalConductivity.Visible = True
                TXT_ThermalConductivity.Top = 180 + PropertyDisplacement
                CMB_ThermalConductivityUnits.Visible = True
                CMB_ThermalConductivityUnits.Top = 180 + PropertyDisplacement

                ' Settling mode only: the slurry column boxes line up with the pure-fluid rows,
                ' the heat-transfer options become visible, and FRM_Constant is resized to end 10
                ' px below CHK_ConstantDensity.
                If PropertyDisplacement <> 0 Then
                    TXT_SlurryDensityAdv.Top = TXT_Density.Top
                    TXT_SlurryViscosityAdv.Top = TXT_Viscosity.Top
                    TXT_SlurryVaporPressureAdv.Top = TXT_VaporPressure.Top
                    TXT_SlurrySpecificHeatAdv.Top = TXT_SpecificHeat.Top
                    TXT_SlurrySpecificHeatAdv.Visible = True
                    TXT_SlurryThermCondAdv.Top = TXT_ThermalConductivity.Top
                    TXT_SlurryThermCondAdv.Visible = True
                    OPT_PropertyVariation_Constant.Top = 209 + PropertyDisplacement
                    OPT_PropertyVariation_Variable.Top = 229 + PropertyDisplacement
                    OPT_PropertyVariation_HT.Top = 249 + PropertyDisplacement
                    OPT_PropertyVariation_HT.Visible = True
                    OPT_PropertyVariation_HTMultFluid.Top = 269 + PropertyDisplacement
                    OPT_PropertyVariation_HTMultFluid.Visible = True
                    CHK_ConstantDensity.Top = 289 + PropertyDisplacement
                    CHK_ConstantDensity.Visible = True
                    FRM_Constant.Height = CHK_ConstantDensity.Top + CHK_ConstantDensity.Height + 10
                End If

            ' Every index other than 5: FRM_BayerLiquor is hidden and the temperature row is
            ' placed relative to the pressure row. Temperature sits 24 px below pressure, its
            ' boxes 4 px above its label, LBL_TempRange 17 px below that, and BTN_Calculate 17 px
            ' further.
            Case Else


                LVW_AvailableFluids.Height = 114
                BTN_Add.Top = 198
                LBL_ProjectFluids.Top = 229
                TVW_ProjectFluids.Top = 243
                TVW_ProjectFluids.Height = 75
                BTN_Remove.Top = 242
                BTN_AddToDatabase.Top = 298

                FRM_BayerLiquor.Visible = False

                LBL_Pressure.Visible = True
                TXT_Pressure.Visible = True
                CMB_PressureUnits.Visible = True
                LBL_Temperature.Top = LBL_Pressure.Top + 24
                TXT_Temperature.Top = LBL_Temperature.Top - 4
                CMB_TemperatureUnits.Top = LBL_Temperature.Top - 4
                LBL_TempRange.Top = LBL_Temperature.Top + 17
                BTN_Calculate.Width = 156
                BTN_Calculate.Left = 109
                BTN_Calculate.Top = LBL_TempRange.Top + 17

                ' Settling mode uses fixed row positions. The slurry boxes align with the
                ' pure-fluid rows, and the override checkbox sits 22 px below the slurry viscosity
                ' box.
                If SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then
                    LBL_PureFluidHeaderAdv.Top = 101
                    LBL_SlurryHeaderAdv.Top = LBL_PureFluidHeaderAdv.Top
                    LBL_Density.Top = 120
                    TXT_Density.Top = 115
                    CMB_DensityUnits.Top = 115
                    LBL_Viscosity.Top = 144
                    TXT_Viscosity.Top = 137
                    CMB_ViscosityUnits.Top = 137
                    LBL_VaporPressure.Top = 172
                    TXT_VaporPressure.Top = 176
                    CMB_VaporPressureUnits.Top = 176

                    TXT_SlurryDensityAdv.Top = TXT_Density.Top
                    TXT_SlurryViscosityAdv.Top = TXT_Viscosity.Top
                    TXT_SlurryVaporPressureAdv.Top = TXT_VaporPressure.Top
                    CHK_ViscosityOverrideAdv.Top = TXT_SlurryViscosityAdv.Top + 22

                    OPT_PropertyVariation_Constant.Top = 209
                    OPT_PropertyVariation_Variable.Top = 229
                    ' Only the two basic property-variation options stay visible, so FRM_Constant
                    ' shrinks to 10 px below OPT_PropertyVariation_Variable.
                    OPT_PropertyVariation_HT.Visible = False
                    OPT_PropertyVariation_HTMultFluid.Visible = False
                    CHK_ConstantDensity.Visible = False
                    FRM_Constant.Height = OPT_PropertyVariation_Variable.Top + OPT_PropertyVariation_Variable.Height + 10
                Else
                    LBL_TempRange.Top = LBL_Temperature.Top + 17
                    LBL_TempRange.Top = 68
                    BTN_Calculate.Width = 136
                    BTN_Calculate.Left = 69
                    BTN_Calculate.Top = 85
                    LBL_Density.Top = 129
                    TXT_Density.Top = 124
                    CMB_DensityUnits.Top = 124
                    LBL_Viscosity.Top = 153
                    TXT_Viscosity.Top = 148
                    CMB_ViscosityUnits.Top = 148
                    LBL_VaporPressure.Top = 177
                    TXT_VaporPressure.Top = 172
                    CMB_VaporPressureUnits.Top = 172
                End If

                ' For every index except 5, the specific heat and thermal conductivity rows are
                ' hidden, including their slurry columns.
                LBL_SpecificHeat.Visible = False
                TXT_SpecificHeat.Visible = False
                TXT_SlurrySpecificHeatAdv.Visible = False
                CMB_SpecificHeatUnits.Visible = False
                LBL_ThermalConductivity.Visible = False
                TXT_ThermalConductivity.Visible = False
                TXT_SlurryThermCondAdv.Visible = False
                CMB_ThermalConductivityUnits.Visible = False

        End Select

ExitHere:
        Exit Sub

' Errors are reported with the method's tag and control returns through ExitHere, so the method
' never rethrows.
ErrHandler:
        HandleError(True, "AdjustBayerControls[ucAnAs_ViscosityModel]")
        Resume ExitHere
    End Sub

End Class
