' Builds a user control for picking project fluids and editing their properties, with a layout for
' Bayer liquor and for settling slurries. The constructor fills the control's own
' FluidPropertiesData from the data passed in, so later edits work on that instance.
' HasFluidChanged compares CurrentFluidObj with a saved project fluid, and AdjustBayerControls
' moves, shows and hides the property rows by index and slurry mode. When the control is disposed,
' all child controls are disposed too. Option Compare Text makes the string comparisons here
' case-insensitive, such as the fluid name check.
Option Compare Text

Partial Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

    Public WithEvents BTN_WaspApparentSlurry_Help As System.Windows.Forms.Button
    Public WithEvents BTN_WaspHanks_Help As System.Windows.Forms.Button

#Region " Attributes "

    'Local copy of system properties for reset
    Dim HelpContextID As Integer = -1
    Private ChangingProperties As Boolean = False

#End Region

#Region " Form Events "

    ''' <summary>
    ''' Purpose: Dispose of any window objects
    ''' Calls: Dispose of controls
    ''' </summary>
    Private Sub FrmClosing(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Any exception raised while disposing child controls is caught and ignored, so disposal
        ' of the control itself still completes.
        Try
            DisposeControls(Me)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Purpose: Initialize Components, create data objects, populate initial 
    '''          form data.
    ''' </summary>
    Friend Sub New(FluidDataIn As AnalysisSetup.FluidPropertiesData, SlurryFormUsageIn As SlurryFormUsageEnum)

        InitializeComponent()

        ' The sorter must exist before it is assigned, because the list view keeps the reference
        ' and sorts its items with it.
        lvwColumnSorter = New CommonSort.ListViewColumnSorter
        'Add the column sorter to the form.
        LVW_AvailableFluids.ListViewItemSorter = lvwColumnSorter

        'me forecolor set here for individual user controls
        Me.ForeColor = Color.FromKnownColor(KnownColor.WindowText)

        ' A fresh FluidPropertiesData is filled from FluidDataIn across all sections in the group,
        ' so the control holds its own instance rather than the caller's reference.
        FluidData = New AnalysisSetup.FluidPropertiesData
        FluidData.CopyMeFrom(FluidDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
        SlurryFormUsage = SlurryFormUsageIn

    End Sub

#End Region

#Region " Methods "
    ''' <summary>
    ''' Returns True if any of name, type, mixture contents or solid info differ from
    ''' SaveSystemData.ProjectFluid(OldFluidIndex); the flag is only ever set, never cleared, so one
    ''' difference is enough.
    ''' </summary>
    Private Function HasFluidChanged(ByVal OldFluidIndex As Integer) As Boolean
        Dim FluidChanged As Boolean = False
        ' In EXE mode a failing comparison, for example an out-of-range OldFluidIndex, moves on to
        ' the next statement, so the result reflects only the checks that ran; otherwise the error
        ' reaches the caller.
        If EXE_Mode Then On Error Resume Next
        With CurrentFluidObj
            If .fluidname <> SaveSystemData.ProjectFluid(OldFluidIndex).fluidname Then FluidChanged = True
            If .FluidType <> SaveSystemData.ProjectFluid(OldFluidIndex).FluidType Then FluidChanged = True
            ' A common mixture is always compared component by component, while the slurry, flash
            ' steam, Bayer liquor and real water-gas types are compared this way only when they
            ' carry at least one mixture fluid.
            If .FluidType = FluidType_Common_Mixture Then
                If IsMixtureDifferent(SaveSystemData.ProjectFluid(OldFluidIndex), CurrentFluidObj) = True Then FluidChanged = True
            ElseIf (.FluidType = FluidType_Coal_Water_Slurry Or .FluidType = FluidType_Flash_Steam Or
                            .FluidType = FluidType_Bayer_Liquor Or .FluidType = FluidType_General_Slurry Or
                            .FluidType = FluidType_Real_Water_Gas_Mixture) _
                        AndAlso CurrentFluidObj.CPNumFluidsInMixture > 0 Then
                If IsMixtureDifferent(SaveSystemData.ProjectFluid(OldFluidIndex), CurrentFluidObj) = True Then FluidChanged = True
            End If
            ' Solid information is checked for every fluid type, after the mixture checks.
            If HasSolidInfoChanged(SaveSystemData.ProjectFluid(OldFluidIndex), CurrentFluidObj) Then FluidChanged = True
        End With
        Return FluidChanged
    End Function

    ''' <summary>
    ''' Read-only access to the stored rheological data set; callers cannot replace the field
    ''' through this property.
    ''' </summary>
    Friend ReadOnly Property LocalRheologicalData() As RawDataSet
        Get
            Return mvarLocalRheologicalData
        End Get
    End Property

    ''' <summary>
    ''' Index 5 switches to the Bayer liquor layout; any other value restores the default layout, so
    ''' calling it again with a different index undoes the earlier changes.
    ''' </summary>
    Private Sub AdjustBayerControls(ByRef Index As Integer)
        Dim DensityAdder As Integer = 0
        If EXE_Mode Then On Error Resume Next
        Select Case Index
            Case 5
                ' In settling mode the headers move up and every property row in the Bayer layout
                ' moves 10 pixels further down.
                If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                    DensityAdder = 10
                    LBL_PureFluidHeaderAdv.Top = 80
                    LBL_SlurryHeaderAdv.Top = LBL_PureFluidHeaderAdv.Top
                End If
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
                ' The text boxes and combos sit 5 pixels above their labels; in settling mode the
                ' density label goes to 89 + 10 = 99 and its text box to 94.
                LBL_Density.Top = 89 + DensityAdder
                TXT_Density.Top = 84 + DensityAdder
                CMB_DensityUnits.Top = 84 + DensityAdder
                LBL_Viscosity.Top = 113 + DensityAdder
                TXT_Viscosity.Top = 108 + DensityAdder
                CMB_ViscosityUnits.Top = 108 + DensityAdder
                If (DensityAdder <> 0) Then
                    CHK_ViscosityOverrideAdv.Visible = True
                    CHK_ViscosityOverrideAdv.Checked = False
                    CHK_ViscosityOverrideAdv.Top = TXT_Viscosity.Top + TXT_Viscosity.Height + 4
                    ' Later rows also make room for the override check box: if it is 17 pixels
                    ' tall, the adder becomes 10 + 17 + 4 = 31, which puts the vapour pressure
                    ' label at 137 + 31 = 168.
                    DensityAdder = DensityAdder + CHK_ViscosityOverrideAdv.Height + 4
                End If
                LBL_VaporPressure.Top = 137 + DensityAdder
                TXT_VaporPressure.Top = 132 + DensityAdder
                CMB_VaporPressureUnits.Top = 132 + DensityAdder
                LBL_SpecificHeat.Visible = True
                LBL_SpecificHeat.Top = 161 + DensityAdder
                TXT_SpecificHeat.Visible = True
                TXT_SpecificHeat.Top = 156 + DensityAdder
                CMB_SpecificHeatunits.Visible = True
                CMB_SpecificHeatunits.Top = 156 + DensityAdder
                LBL_thermalConductivity.Visible = True
                LBL_thermalConductivity.Top = 185 + DensityAdder
                TXT_ThermalConductivity.Visible = True
                TXT_ThermalConductivity.Top = 180 + DensityAdder
                CMB_ThermalConductivityUnits.Visible = True
                CMB_ThermalConductivityUnits.Top = 180 + DensityAdder
                ' Only in settling mode are the slurry-column boxes aligned with the pure-fluid
                ' rows and the heat-transfer options shown below them.
                If (DensityAdder <> 0) Then
                    TXT_SlurryDensityAdv.Top = TXT_Density.Top
                    TXT_SlurryViscosityAdv.Top = TXT_Viscosity.Top
                    TXT_SlurryVaporPressureAdv.Top = TXT_VaporPressure.Top
                    TXT_SlurrySpecificHeatAdv.Top = TXT_SpecificHeat.Top
                    TXT_SlurrySpecificHeatAdv.Visible = True
                    TXT_SlurryThermCondAdv.Top = TXT_ThermalConductivity.Top
                    TXT_SlurryThermCondAdv.Visible = True
                    OPT_PropertyVariation_Constant.Top = 209 + DensityAdder
                    OPT_PropertyVariation_Variable.Top = 229 + DensityAdder
                    OPT_PropertyVariation_HT.Top = 249 + DensityAdder
                    OPT_PropertyVariation_HT.Visible = True
                    OPT_PropertyVariation_HTMultFluid.Top = 269 + DensityAdder
                    OPT_PropertyVariation_HTMultFluid.Visible = True
                    CHK_ConstantDensity.Top = 289 + DensityAdder
                    CHK_ConstantDensity.Visible = True
                    ' The frame grows to end 10 pixels below the constant-density check box, which
                    ' is its lowest control here.
                    FRM_Constant.Height = CHK_ConstantDensity.Top + CHK_ConstantDensity.Height + 10
                End If
            ' The default layout hides the Bayer frame, shows pressure again and lays out the
            ' remaining rows below it.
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
                ' The temperature row follows the pressure label by 24 pixels, so it moves with
                ' that label rather than using a fixed position.
                LBL_Temperature.Top = LBL_Pressure.Top + 24
                TXT_Temperature.Top = LBL_Temperature.Top - 4
                CMB_TemperatureUnits.Top = LBL_Temperature.Top - 4
                LBL_TempRange.Top = LBL_Temperature.Top + 17
                BTN_Calculate.Width = 156
                BTN_Calculate.Left = 109
                BTN_Calculate.Top = LBL_TempRange.Top + 17
                'Shift everything up
                If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                    LBL_PureFluidHeaderAdv.Top = 101
                    LBL_SlurryHeaderAdv.Top = LBL_PureFluidHeaderAdv.Top
                    LBL_Density.Top = 120
                    TXT_Density.Top = 115
                    CMB_DensityUnits.Top = 115
                    LBL_Viscosity.Top = 144
                    TXT_Viscosity.Top = 137
                    CMB_ViscosityUnits.Top = 137
                    LBL_VaporPressure.Top = 181
                    TXT_VaporPressure.Top = 176
                    CMB_VaporPressureUnits.Top = 176
                    TXT_SlurryDensityAdv.Top = TXT_Density.Top
                    TXT_SlurryViscosityAdv.Top = TXT_Viscosity.Top
                    TXT_SlurryVaporPressureAdv.Top = TXT_VaporPressure.Top
                    CHK_ViscosityOverrideAdv.Top = TXT_SlurryViscosityAdv.Top + 22
                    OPT_PropertyVariation_Constant.Top = 209
                    OPT_PropertyVariation_Variable.Top = 229
                    OPT_PropertyVariation_HT.Visible = False
                    OPT_PropertyVariation_HTMultFluid.Visible = False
                    CHK_ConstantDensity.Visible = False
                    FRM_Constant.Height = OPT_PropertyVariation_Variable.Top + OPT_PropertyVariation_Variable.Height + 10
                Else
                    ' Outside settling mode, the temperature range label and Calculate button are
                    ' given fixed values that replace the relative ones set just above.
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
                End If  'Slurry Mode
                ' The specific heat and thermal conductivity rows, which only the Bayer layout
                ' shows, are hidden in both modes.
                LBL_SpecificHeat.Visible = False
                TXT_SpecificHeat.Visible = False
                TXT_SlurrySpecificHeatAdv.Visible = False
                CMB_SpecificHeatunits.Visible = False

                LBL_ThermalConductivity.Visible = False
                TXT_ThermalConductivity.Visible = False
                TXT_SlurryThermCondAdv.Visible = False
                CMB_ThermalConductivityUnits.Visible = False
        End Select

    End Sub

#End Region


End Class
