Option Strict Off
Option Explicit On

' Pipe_Cls: the constants, enums and small helpers its pieces use under these names.
Partial Friend Class Pipe_Cls

    ' Unit families (Units_Mod.UnitFamily indexes) of the values a pipe lists.
    Friend Enum diaUnitBasis
        Length = 0
        Velocity = 3
        Pressure = 6
        Temperature = 7
        Density = 8
        Diameter = 10
        HeatFlux = 14
        Roughness = 18
        Viscosity = 19
        HeatRate = 25
        PowerPerLen = 44
    End Enum

    ' The hydraulic diameter family for the cross-section dimensions of the popup text.
    Private Const localDimensionType As Integer = diaUnitBasis.Diameter
    Private Const diaInput As diaChangeEnum = diaChangeEnum.diaInput

    ' The roughness types (GetRoughText numbers) by group.
    Friend Class HydDataManager
        Friend Enum RoughGrpEnum
            RelativeRough = 0
            RelRough = 1
            EquivSandGrain = 2
            HazWill = 3
            FriFact = 4
            ReTable = 5
            PipeKind = 6
            Frictionless = 7
            Regression = 8
            Correlation = 9
            Resistance = 10
        End Enum
    End Class
    ' Roughness types whose friction is given outright (explicit friction factor, resistance): the
    ' transient keeps the steady friction for them.
    Private Const frictionSolve As Integer = HydDataManager.RoughGrpEnum.FriFact
    Private Const frictionPlot As Integer = HydDataManager.RoughGrpEnum.Resistance
    ' Roughness type 1, relative roughness, listed with the roughness units.
    Private Const aftPrevLength As Integer = HydDataManager.RoughGrpEnum.RelRough

    ' Pipe design-alert parameters (pipe output parameter numbers).
    Friend Class WH
        Friend Enum ParameterEnum
            ParameterStaticPressure = 0
            ParameterPressureHead = 1
            ParameterPressure_Head = 1
            ParameterHGL = 2
            ParameterEGL = 3
            ParameterMassFlowRate = 4
            ParameterMassFlow_Rate = 4
            ParameterVolumetricFlowRate = 5
            ParameterVelocity = 6
            ParameterVaporSlug = 7
        End Enum
    End Class

    ' Models of the pipe's viscosity data (StockModelType) its output text tells apart: the pulp
    ' stock correlations (1 Duffy, 2 Brecht and Heller), the models whose constants are listed one
    ' by one (3 power law, 4 Bingham plastic) and Herschel-Bulkley (8).
    Friend Enum ViscModelEnum
        Duffy = 1
        BrownHerschel = 2
        CrudeOil = 3
        Miller = 4
        Herschel = 8
    End Enum

    ' The fittings of the equivalent length table (NumberID as Junction_Mod.EquivLengthLossTypeText_*
    ' names them), as lengths in diameters (L/D): elbows 90 standard 30, 45 standard 16, 90 long
    ' radius 20; tee through the run 20; gate, globe and ball valves fully open 8, 340 and 3.
    ' EquivLength comes back in feet, KValue as L/D times the fully turbulent friction factor: eps
    ' when the pipe gives a Darcy friction factor, else that of clean commercial steel
    ' (0.0018 in roughness) of this inside diameter.
    Private Sub EquivLengthLossTypeValues_Elbows(ByVal NumberID As Integer, ByVal IDInches As Single, ByRef KValue As Single, ByRef EquivLength As Single, ByVal eps As Single)
        EquivLengthLD(Choose(NumberID + 1, 30, 16, 20), IDInches, KValue, EquivLength, eps)
    End Sub
    Private Sub EquivLengthLossTypeValues_Tees(ByVal NumberID As Integer, ByVal IDInches As Single, ByRef KValue As Single, ByRef EquivLength As Single, ByVal eps As Single)
        EquivLengthLD(20, IDInches, KValue, EquivLength, eps)
    End Sub
    Private Sub EquivLengthLossTypeValues_Valves(ByVal NumberID As Integer, ByVal IDInches As Single, ByRef KValue As Single, ByRef EquivLength As Single, ByVal eps As Single)
        EquivLengthLD(Choose(NumberID + 1, 8, 340, 3), IDInches, KValue, EquivLength, eps)
    End Sub
    Private Sub EquivLengthLD(ByVal LD As Single, ByVal IDInches As Single, ByRef KValue As Single, ByRef EquivLength As Single, ByVal eps As Single)
        Dim fT As Double = If(eps <> 120, eps, If(IDInches > 0, 0.25 / Math.Log10(0.0018 / (3.7 * IDInches)) ^ 2, 0))
        KValue = CSng(LD * fT)
        EquivLength = LD * IDInches / 12
    End Sub

    ' Text blocks IsTextShownOnWksp takes.
    Friend Enum PipeTextBlock
        Number = 0
        Name = 1
        Data = 2
        Schedule = 3
        Pipe = 4
    End Enum
    Friend Enum TextFieldIndexEnum
        PipeTextNumber = 0
        PipeTextNameOrDesc = 1
        PipeTextInfo = 2
        PipeTextSpecialCondition = 3
    End Enum

    ' SystemData.VariableProperties: 0 constant properties, then the variable options.
    Friend Enum enumVariablePropertyOption
        enumAsAllCalcs = 0
        enumVariableViscosity = 1
        enumVariableRhoAndViscosity = 3
    End Enum
    Friend Enum enumVariableExists
        No = 0
        Yes = 1
    End Enum

    ' Transient special condition of the boundary junctions: 1 holds the boundary as infinite.
    Friend Enum FlowJctTransCond
        InfiniteEquipCond = 1
    End Enum
    Friend Enum PressureJctTransCond
        InfiniteEquipCond = 1
    End Enum

    ' SolutionStatus of a pipe with input and a computed solution.
    Private Const inputOKComputed As Integer = solveStatusEnum.SolvedAndUsedInTransientLeg
    ' Partial-full state of a pipe that starts full (PartialPipeStatus).
    Private Const PartialPipeFullStatus As Integer = 0
    ' AP scales mass flow squared over 2·rho·A² into psi: the dynamic term takes a unit factor.
    Private Const Pipe_DP_FrictionTotalFeet As Double = 1

    ' The non-Newtonian scale-up viscosity model and the system fluid (ProjectFluid is 1-based).
    Private Const ACCEL_SL As Integer = viscModelConsts.viscNonNewtonianSlurryModel
    Private Const Mod_HR As Integer = 1
    Private Const viscNonNewtonianSlurryModel As Integer = viscModelConsts.viscNonNewtonianSlurryModel

    Friend Class FrmOptimizeScenario
        Friend Enum OptimizationScenarios
            Pressure_Response = 0
            Least_Cost_Diameter = 1
            Steady_State_Pressure_Response = 2
            Transient_Pressure_Response = 3
        End Enum
    End Class

    ' Cost database fields, heat transfer resistance layers and ambient types of the pipe.
    Friend Enum iCostDBFields
        CostDBFieldWeight = 0
        CostDBFieldCost = 1
    End Enum
    Friend Enum ResistanceTypeEnum
        RTClassicAmbient = 0
        RTCustom = 1
    End Enum
    Friend Enum ResistanceFluidEnum
        ResistLiquid = 0
        ResistGas = 1
    End Enum
    Friend Enum PipeHTResistanceIndexEnum
        HTRtodirt = 1
    End Enum
    Friend Enum aftUserOrCalculated
        aftUser = 0
        aftCalculated = 1
    End Enum
    Friend Class PB_Base_Cls
        Friend Enum TransOutputTypeEnum
            OutNone = 0
        End Enum
    End Class

    ' Global edit: the action list of a grid row and the action chosen (Replace 0, Combine 2,
    ' Remove 4); the first item of a row's list is its action.
    Private Shared gePipeLossesComboText, gePipeDesignLimitsComboText, gePipeInitialFlowComboText, gePipeNotesComboText As String
    Private Shared gePipeShowOnWorkspaceComboText, gePipeCostDBComboText, gePipeConstraintsComboText As String
    Private Shared ReadOnly GEActions() As String = {"Replace", "", "Combine", "", "Remove"}

    Private Shared Function GetGEPipeGridComboListText(ByVal List As PipeGridComboListEnum) As String
        Return "Replace|Combine|Remove"
    End Function

    Private Shared Function GetGEPipeGridComboListEnum(ByVal ComboText As String) As Integer
        Dim Action As String = If(ComboText, "").Split("|"c)(0).Trim
        For I As Integer = 0 To GEActions.Length - 1
            If GEActions(I) <> "" AndAlso String.Compare(GEActions(I), Action, True) = 0 Then Return I
        Next
        Return 0
    End Function

    ' Field codes of the model data grid columns (mvarMDParameters), in column order: the fields that
    ' FillMDGrid writes take its codes (MetadataEnum), so a pipe's row lies under the heading.
    Private Const DMC_PipeName As Integer = MetadataEnum.Tag, DMC_DefinedPipeBoolean As Integer = MetadataEnum.Defined, DMC_ZeroLengthConnector As Integer = 201, DMC_Link_Length As Integer = MetadataEnum.Length
    Private Const DMC_Link_Hyd_Dia As Integer = MetadataEnum.ID, DMC_FrictionDataSet As Integer = MetadataEnum.Roughness_Spec, DMC_AddedEquivLength As Integer = MetadataEnum.Losses, DMC_PipeDesignFactor As Integer = MetadataEnum.Design_Factor
    Private Const DMC_PipeDesignFactorForLosses As Integer = MetadataEnum.Design_Factor_Loss, DMC_PipeDesignFactorForHeatTransfer As Integer = MetadataEnum.Design_Factor_HT, DMC_Link_Scaling_Factor As Integer = MetadataEnum.ScalingFactor, DMC_Scaled_Link_Hyd_Dia As Integer = 202
    Private Const DMC_ParallelPipeCount As Integer = MetadataEnum.NumParallelPipes, DMC_PartiallyFullInitially As Integer = MetadataEnum.PartialFullPct, DMC_WavespeedSource As Integer = MetadataEnum.WavespeedSource, DMC_WaveSpeed As Integer = MetadataEnum.Wavespeed
    Private Const DMC_Impedance As Integer = MetadataEnum.Impedance, DMC_LinkFlowInitially As Integer = MetadataEnum.Initial_Flow, DMC_LinkUpDownJuncs As Integer = MetadataEnum.Jct_Connectors, DMC_Link_Geometry As Integer = MetadataEnum.Geometry
    Private Const DMC_Link_Material As Integer = MetadataEnum.Material, DMC_Link_Size As Integer = MetadataEnum.Size, DMC_SchedName As Integer = MetadataEnum.Material_Type, DMC_LinkThermalBoundary As Integer = MetadataEnum.Heat_Transfer
    Private Const DMC_Link_Ambient_T As Integer = MetadataEnum.AmbientTemperature, DMC_AmbientFluid As Integer = MetadataEnum.AmbientFluidName, DMC_AmbientFluidVelocity As Integer = MetadataEnum.AmbientFluidVelocity, DMC_Link_Therm_Flux As Integer = 203
    Private Const DMC_HeatTraceType As Integer = MetadataEnum.HeatTraceType, DMC_HeatTraceFlux As Integer = MetadataEnum.Trace_Flux, DMC_HeatTracePowerPerLength As Integer = MetadataEnum.HT_Power_PerLen, DMC_HeatTraceTurnsPerLength As Integer = MetadataEnum.HT_Num_Turns_PerLen
    Private Const DMC_InsulationPropsForPipe As Integer = 204, DMC_SoilConductivity As Integer = 205, DMC_LinkLiquidViscosityModel As Integer = MetadataEnum.Viscosity_Model, DMC_LinkDynamicViscosityArray As Integer = 206
    Private Const DMC_ViscosityDataArray As Integer = MetadataEnum.Viscosity_Data, DMC_LinkCalculatedFluid As Integer = MetadataEnum.Fluid_Name, DMC_LinkCalculatedP As Integer = MetadataEnum.Fluid_Pressure, DMC_LinkCalculatedT As Integer = MetadataEnum.Fluid_Temperature
    Private Const DMC_LinkCalculatedRho As Integer = MetadataEnum.Fluid_Density, DMC_LinkCalculatedMu As Integer = MetadataEnum.Fluid_Viscosity, DMC_LinkCalculatedBulkMod As Integer = MetadataEnum.Fluid_BulkModulus, DMC_LinkCalculatedPvap As Integer = MetadataEnum.V_P
    Private Const DMC_Link_Wall_Thickness As Integer = MetadataEnum.WallThickness, DMC_Link_Modulus As Integer = MetadataEnum.ModulusElasticity, DMC_Link_PoissonRatio As Integer = MetadataEnum.PoissonRatio, DMC_Link_RestraintConstant As Integer = MetadataEnum.RestraintValue
    Private Const DMC_Link_Restraint As Integer = MetadataEnum.RestraintType, DMC_Link_Soil_SupportModulus As Integer = MetadataEnum.RockSoilRigidity, DMC_Link_ExtraWaveSpeed As Integer = MetadataEnum.BuriedPipePercentWavespeedIncreased, DMC_OuterPipeID As Integer = 207
    Private Const DMC_InnerPipeOD As Integer = 208, DMC_DuctWidth As Integer = 209, DMC_DuctHeight As Integer = 210, DMC_FlowArea As Integer = 211
    Private Const DMC_WettedPerimeter As Integer = 212, DMC_CoilDiameter As Integer = 213, DMC_SpecialLinkCondition As Integer = MetadataEnum.Special_Condition, DMC_Link_StagnantPressure As Integer = 214
    Private Const DMC_AlertsForDesignReqs As Integer = MetadataEnum.Design_Alert_List, DMC_ShowNameOnDlgAndReports As Integer = MetadataEnum.ShowNameNumberCutbacks, DMC_Show_On_Workspace As Integer = MetadataEnum.ShowOnWorkspace, DMC_Show_In_Output As Integer = MetadataEnum.Show_In_Output
    Private Const DMC_Show_On_VisualReport As Integer = MetadataEnum.Show_On_VR, DMC_SizingLevel As Integer = 215, DMC_LinkCommonSizeGroup As Integer = 216, DMC_LinkCannotSizeMsg As Integer = 217
    Private Const DMC_LinkDesignReason As Integer = 218, DMC_ZeroCostbool As Integer = MetadataEnum.ZeroCostIfOptIsInitial, DMC_LinkCostLibraries As Integer = 219, DMC_LinkMaterialCostMultiplier As Integer = 220
    Private Const DMC_LinkInstallationCostMultiplier As Integer = 221, DMC_LinkMaintenanceCostMultiplier As Integer = 222, DMC_LinkMinorCostMultiplier As Integer = 223, DMC_ServiceStartDate As Integer = 224
    Private Const DMC_ServiceEndDate As Integer = 225, DMC_NumIntermediateElevations As Integer = MetadataEnum.NumLenSegments, DMC_ShowEquivalentLengthsbool As Integer = MetadataEnum.ShowEquivalentLengths

    ' Model data IDs that GetMDParameterValue answers; the Tag field is ModelDataIDs.mdID_Tag.
    Friend Enum ModelDataIDs
        mdID_Tag = 0
    End Enum
    Private Const mdID_Name As Integer = 1, mdid_IsDefined As Integer = 2, mdid_Length As Integer = 3, mdid_IDiameter As Integer = 4, mdid_Roughness As Integer = 5, mdid_Losses As Integer = 6
    Private Const mdid_DesignFactor As Integer = 7, mdid_DesignFactorLoss As Integer = 8, mdid_DesignFactorHeatTransfer As Integer = 9, mdid_ScalingFactor As Integer = 10, mdid_IDiameterScaled As Integer = 11, mdid_NumParallelPipe As Integer = 12
    Private Const mdid_InitialFlow As Integer = 13, mdid_Connectivity As Integer = 14, mdid_Geometry As Integer = 15, mdid_Material As Integer = 16, mdid_Size As Integer = 17, mdid_MateriType As Integer = 18
    Private Const mdid_HeatTransferModel As Integer = 19, mdid_AmbientTemperature As Integer = 20, mdid_U_HeatTransferCoeff As Integer = 21, mdid_PipeFlowsViscosity As Integer = 22, mdid_ViscosityModelDescriptor As Integer = 23, mdid_ViscosityModelConstants As Integer = 24
    Private Const mdid_ViscosityModelStrings As Integer = 25, mdid_FluidName As Integer = 26, mdid_FluidPress As Integer = 27, mdid_FluidTemp As Integer = 28, mdid_FluidDens As Integer = 29, mdid_FluidVisc As Integer = 30
    Private Const mdid_FluidBulkMod As Integer = 31, mdid_FluidVapPress As Integer = 32, mdid_NonCylindrical_Dim1 As Integer = 33, mdid_NonCylindrical_Dim2 As Integer = 34, mdid_Oval_Major_Dim As Integer = 35, mdid_Oval_Minor_Dim As Integer = 36
    Private Const mdid_Rect_Height As Integer = 37, mdid_Rect_Width As Integer = 38, mdid_Tips_Inner_Dim As Integer = 39, mdid_SpecialCond As Integer = 40, mdid_NumDesignAlerts As Integer = 41, mdid_Show As Integer = 42
    Private Const mdid_ShowOnWksp As Integer = 43, mdid_ShowInOutput As Integer = 44, mdid_ShowOnVR As Integer = 45, mdid_OptimizeFlag As Integer = 46, mdid_ZeroCostIfOptIsInitial As Integer = 47, mdid_PipeSizeRange As Integer = 48
    Private Const mdid_UserOptions As Integer = 49, mdid_OptimizeFlag_Cost As Integer = 50, mdid_CommentBlock As Integer = 51, mdid_Commentblock_RTF As Integer = 52, mdid_Completed As Integer = 53, mdid_From As Integer = 54
    Private Const mdid_GUID As Integer = 55, mdid_ID As Integer = 56, mdid_ImpedanceUserUnits As Integer = 57, mdid_ImpedanceUserValue As Integer = 58, mdid_isJctConnector As Integer = 59, mdid_Link_Descriptor As Integer = 60
    Private Const mdid_MDL_NUM_DARCY_HDL_LOSS_SEG As Integer = 61, mdid_NumOpenTees As Integer = 62, mdid_PartialFullPct As Integer = 63, mdid_PipeArrangement As Integer = 64, mdid_PipeMDData As Integer = 65, mdid_Points As Integer = 66
    Private Const mdid_PumpControlPID As Integer = 67, mdid_PumpOnOffLogic As Integer = 68, mdid_PumpSpeedControl As Integer = 69, mdid_PumpsPerPump As Integer = 70, mdid_SystemLeak As Integer = 71, mdid_TimeSwitch As Integer = 72
    Private Const mdid_TotalInletFlow As Integer = 73, mdid_TotalOutletFlow As Integer = 74, mdid_UserDBSearch As Integer = 75, mdid_vbTag As Integer = 76, mdid_Vertex As Integer = 77, mdid_WavespeedSource As Integer = 78
    Private Const mdid_Wavespeed As Integer = 79, mdid_WavespeedUnits As Integer = 80, mdid_WallThickness As Integer = 81, mdid_WallThicknessUnits As Integer = 82, mdid_AmbientFluidName As Integer = 83, mdid_AmbientFluidVelocity As Integer = 84
    Private Const mdid_AmbientFluidVelocityUnits As Integer = 85, mdid_HeatFluxWithHeatTrace As Integer = 86, mdid_HeatFluxWithHeatTraceUnits As Integer = 87, mdid_PowerPerLen As Integer = 88, mdid_PowerPerLenUnits As Integer = 89, mdid_NumTurnsPerLen As Integer = 90
    Private Const mdid_NumTurnsPerLenUnits As Integer = 91, mdid_HTMethod As Integer = 92, mdid_ModulusElasticity As Integer = 93, mdid_ModulusElasticityUnits As Integer = 94, mdid_PoissonRatio As Integer = 95, mdid_RestraintType As Integer = 96
    Private Const mdid_RestraintValue As Integer = 97, mdid_RockSoilRigidity As Integer = 98, mdid_RockSoilRigidityUnits As Integer = 99, mdid_BuriedPipePercentWavespeedIncrese As Integer = 100, mdid_ReferencePressure As Integer = 101, mdid_ReferencePressureUnits As Integer = 102
    Private Const mdid_SeriesReferencePressureLocation As Integer = 103, mdid_thermalConductivitySW As Integer = 104, mdid_thermalConductivityOtherSW As Integer = 105, mdid_specificHeatSW As Integer = 106, mdid_specificHeatOtherSW As Integer = 107, mdid_volEThermalExpansionCoeffSW As Integer = 108
    Private Const mdid_volEThermalExpansionCoeffOtherSW As Integer = 109, mdid_solidSpGrSW As Integer = 110, mdid_flowEffCenterE As Integer = 111


    ' The kinds of reference pressure (ReferencePressureType): absolute pressure, or head.
    Friend Class GlobalDataModule
        Friend Enum PressureReferenceType
            Head = ReferencePressureTypeEnum.Head
            Absolute = ReferencePressureTypeEnum.Pressure
        End Enum
    End Class
    ' The program numbers GetAppNumber gives.
    Friend Class SystemOperation_Mod
        Friend Enum AppNumber
            Impulse = appNumbers.appNumberImpulse
        End Enum
    End Class

    ' Logs an error caught in a pipe routine (Location) with the pipe it happened to.
    Private Sub ErrHandler(ByVal E As ErrObject, ByVal Location As String)
        CommonFiles.HandleAndReportError(E.Number, E.Description, "Pipe_Cls." & Location & " (pipe " & mvarNumber & ")")
    End Sub
End Class
