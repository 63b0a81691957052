' Holds the setup and layout logic of a user control for liquid fluid data. The constructor builds
' a private working copy of the incoming fluid data and a snapshot of each project fluid. A change
' check compares the fluid being edited against saved system data, and a layout routine moves and
' shows or hides property fields depending on an index. Text comparison mode makes the fluid-name
' check case-insensitive, so a rename that only changes letter case is not reported.
Option Compare Text

Partial Friend Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

    Public WithEvents FRM_MeshData As GroupBox
    Public WithEvents CMB_SizeMeshType As AFTComboBox
    Public WithEvents TXT_CheckPct As TextBox
    Public WithEvents GRD_MeshData As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

#Region " Global Variable Declerations "

#End Region

#Region " Form Events "

    ''' <summary>
    ''' Runs on Disposed; any exception from the shared disposal helper is swallowed so teardown
    ''' does not throw from here.
    ''' </summary>
    Private Sub FrmClosing(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Try

            CommonControls.DisposeControls(Me)

        Catch ex As Exception

        End Try
    End Sub

    Friend Sub New(FluidDataIn As CodeBase.AnalysisSetup.FluidPropertiesData)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        '
        'Set column sorter object
        lvwColumnSorter = New CommonSort.ListViewColumnSorter()
        'Set the ListViewItemSorter property to a new ListViewColumnSorter object.
        LVW_AvailableFluids.ListViewItemSorter = lvwColumnSorter

        Me.ForeColor = System.Drawing.SystemColors.WindowText

        ' FluidData is a new object filled from FluidDataIn across every section in the group,
        ' rather than a reference to the caller's object.
        FluidData = New CodeBase.AnalysisSetup.FluidPropertiesData
        FluidData.CopyMeFrom(FluidDataIn, CodeBase.AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)

        ' ReDim sizes the array to NumberOfProjectFluids plus one and the loop fills from 1, so
        ' slot 0 stays Nothing; with 3 project fluids, slots 1 to 3 hold copies. Zero project
        ' fluids gives one empty slot and no passes.
        ReDim InitialFluids(ComponentData.SystemData.NumberOfProjectFluids)
        For X As Integer = 1 To ComponentData.SystemData.NumberOfProjectFluids
            InitialFluids(X) = New Fluid
            InitialFluids(X).CopyMeFromFluidData(ComponentData.SystemData.ProjectFluid(X), False, False, False)
        Next X

    End Sub

    ''' <summary>
    ''' The tests run in order and the first match returns True. Mixtures are compared for slurries,
    ''' and for liquids only when they have at least one mixture component; solid information is
    ''' checked last, for any fluid type.
    ''' </summary>
    Private Function HasFluidChanged(ByVal OldFluidIndex As Integer) As Boolean

        ' In EXE_Mode, errors raised by the comparisons are skipped rather than raised.
        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        HasFluidChanged = False


        With CurrentFluidObj
            If .FluidName <> SaveSystemData.ProjectFluid(OldFluidIndex).FluidName Then
                HasFluidChanged = True
            ElseIf .FluidType <> SaveSystemData.ProjectFluid(OldFluidIndex).FluidType Then
                HasFluidChanged = True
            ElseIf .FluidType = Fathom.FluidType.FLUID_SLURRY And Fluid_Mod.IsMixtureDifferent(SaveSystemData.ProjectFluid(OldFluidIndex), CurrentFluidObj) Then
                HasFluidChanged = True
            ElseIf .FluidType = Fathom.FluidType.FLUID_LIQUID AndAlso CurrentFluidObj.CPNumFluidsInMixture > 0 AndAlso Fluid_Mod.IsMixtureDifferent(SaveSystemData.ProjectFluid(OldFluidIndex), CurrentFluidObj) Then
                HasFluidChanged = True
            ElseIf Fluid_Mod.HasSolidInfoChanged(SaveSystemData.ProjectFluid(OldFluidIndex), CurrentFluidObj) Then
                HasFluidChanged = True
            End If
        End With

    End Function

#End Region


#Region " Property Procedures "

    Friend ReadOnly Property LocalRheologicalData() As RawDataSet
        Get

            Return mvarLocalRheologicalData

        End Get
    End Property
#End Region


#Region " Screen Update Procedures "

    ''' <summary>
    ''' Index 5 puts temperature level with pressure, shows the specific heat and thermal
    ''' conductivity rows and shows the Bayer liquor frame; any other index stacks temperature under
    ''' pressure and hides those rows and the frame.
    ''' </summary>
    Private Sub AdjustBayerControls(ByRef Index As Integer)

        Select Case Index

            Case Is = 5 '2448
                '**********************************************
                'TEMPERATURE and its unit combo box
                LBL_Temperature.Top = LBL_Pressure.Top
                TXT_Temperature.Top = TXT_Pressure.Top
                CMB_TemperatureUnits.Top = CMB_PressureUnits.Top
                '**************************************************
                'SPECIFIC HEAT
                LBL_SpecificHeat.Visible = True
                ' Rows are placed top to bottom, each 5 pixels under the previous row's Bottom, so
                ' this order must be kept.
                LBL_SpecificHeat.Top = TXT_VaporPressure.Bottom + 5 'Vertical Start Point
                TXT_SpecificHeat.Visible = True
                TXT_SpecificHeat.Top = LBL_SpecificHeat.Top
                CMB_SpecificHeatUnits.Visible = True
                CMB_SpecificHeatUnits.Top = TXT_SpecificHeat.Top
                '*******************************************************
                LBL_ThermalConductivity.Visible = True
                LBL_ThermalConductivity.Top = TXT_SpecificHeat.Bottom + 5 'Set Thermal Conductivity Vertical Starting Point
                TXT_ThermalConductivity.Visible = True
                TXT_ThermalConductivity.Top = LBL_ThermalConductivity.Top
                CMB_ThermalConductivityUnits.Visible = True
                CMB_ThermalConductivityUnits.Top = TXT_ThermalConductivity.Top

                'Allignment problem when docked in visual studio
                'Form supporting docking is set to true for fluid form
                'project fluid was not visible
                TVW_ProjectFluids.Height = 25
                FRM_BayerLiquor.Visible = True
                ' The frame overlaps the last 25 pixels of the current-fluids panel, and the
                ' buttons panel then sits 5 pixels below it.
                FRM_BayerLiquor.Location = New System.Drawing.Point(PNL_CurrentFluids.Left, PNL_CurrentFluids.Bottom - 25)
                FRM_BayerLiquor.BringToFront()
                PNL_Buttons.Top = FRM_BayerLiquor.Bottom + 5

                FRM_Constant.Height = 235
                ' With slurry settling access, the property-variation options move under thermal
                ' conductivity, the constant frame grows from 235 to 275, and the Bayer frame is
                ' moved again, replacing the position set above.
                If GlobalDeclarations.SSLEnabled And GlobalDeclarations.FORMMDI.SlurryModulesAccess = GlobalDeclarations.slurrymodulesAccessEnum.slurrymodulesSettling Then
                    OPT_PropertyVariation_Constant.Top = TXT_ThermalConductivity.Bottom + 5
                    OPT_PropertyVariation_Variable.Top = OPT_PropertyVariation_Constant.Bottom + 5
                    FRM_Constant.Height = 275
                    FRM_BayerLiquor.Location = New System.Drawing.Point(FRM_Constant.Left + 3, PNL_SlurryModes.Top - 12)
                End If

            Case Else
                '**********************************************
                'TEMPERATURE and its unit combo box
                LBL_Temperature.Top = LBL_Pressure.Bottom + 10
                TXT_Temperature.Top = TXT_Pressure.Bottom + 5
                CMB_TemperatureUnits.Top = TXT_Temperature.Top
                '****************************************************
                LBL_SpecificHeat.Visible = False
                TXT_SpecificHeat.Visible = False
                CMB_SpecificHeatUnits.Visible = False
                LBL_ThermalConductivity.Visible = False
                TXT_ThermalConductivity.Visible = False
                CMB_ThermalConductivityUnits.Visible = False
                '2448
                '******************************************************
                TVW_ProjectFluids.Height = 75
                FRM_BayerLiquor.Visible = False
                ' Fixed values restore the other layout: buttons at 392 and the constant frame at
                ' 204 tall.
                PNL_Buttons.Top = 392
                FRM_Constant.Height = 204

        End Select

    End Sub

#End Region

End Class
