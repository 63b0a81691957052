Option Strict Off
Option Explicit On

Partial Friend Class Pipe_Cls


    Private mGoPipe As New AFTView_Pipe("")

    '-----------------------
    'other options may be used in converter

    'GEOMETRY

    'MATERIALS

    'LOSSES
    Friend isJctConnector As Boolean = False
    ''' <summary>
    ''' Declared (7), so valid indexes are 0 to 7. The initializer re-dimensions it to the same
    ''' size.
    ''' </summary>
    Friend PipeEquivLengthTableQuantities(7) As Single 'array of length 8


    'FLUID

    'WAVESPEED
    'GRAPHICS
    Friend mvarPipeColor As Color = Color.Empty
    'TEMPERATURE
    Friend AmbientFluid As New Fluid
    'TRANSIENTS
    'DESIGN ALERTS
    'DOCUMENTATION
    'PARAMETER STUDY

    '-------------------------------------------------------------
    Private mvarHTResistance(6) As CodeBase.HeatTransferResistance 'objects containing all heat transfer resistance types
    Private mvarHTResistanceOrder(6) As Integer 'rank order of heat transfer resistances from outside to inside
    '-------------------------------------------------------------
    '                                'each cost multiplier or parameter
    Private mvarWallConductivityConstantData(5) As Single
    Private mvarWallConductivityIndex(5) As Integer
    Private mvarDataOrigin(143) As String
    Private mvarDataOriginDisplay(143) As String
    Private mvarTransientOutputSectionsUser(5) As Integer

    'Sizing in Piping

    Friend Sub ResetMSTParamsOnConvert()
        ' This local shadows the class field PipeIndex, so the material lookup never changes the
        ' pipe's own index.
        Dim PipeIndex As Integer 'set to the material property index
        Dim SizeIndex As Integer 'position in the pipe(mat) size array
        Dim TypeIndex As Integer 'position in the size's type array
        Dim WallThickness As Single 'the pipe's wall thickness

        ' LoadFlag is cleared before any recalculation, as in Class_Initialize_Renamed.
        LoadFlag = False

        'set the pipe's inside diameter/cross sectional area
        CalcPipeArea(GlobalDeclarations.diaChangeEnum.diaInput, False)

        GetPipeMST(Material, Size, MaterialType, PipeIndex, SizeIndex, TypeIndex)
        ' All three indexes must be positive. If any one of material, size or type is not found,
        ' wall thickness, Poisson ratio, elasticity and wavespeed keep their previous values, and
        ' UpdateWavespeed is not called.
        If PipeIndex > 0 And SizeIndex > 0 And TypeIndex > 0 Then
            'set the pipe's wallthickness value
            WallThickness = ComponentData.PipeMaterialList(PipeIndex).PipeSize(SizeIndex).PipeType(TypeIndex).WallThickness
            mvarWallThicknessUnits = ComponentData.PipeMaterialList(PipeIndex).PipeSize(SizeIndex).PipeType(TypeIndex).WallThicknessUnits
            mvarWallThickness = WallThickness

            'set the pipe's poisson ratio
            mvarPoissonRatio = ComponentData.PipeMaterialList(PipeIndex).GetPhysicalPropertyValue(GlobalDeclarations.pipeMaterialPropertyEnum.pipeMaterialPropertyPoissonRatio, 0, "None")
            'set the pipe's modulus of elasticity (affects fluid wavespeed)
            If CommonStrings.UnitsExist(ComponentData.SystemData.TemperatureUnits) Then
                mvarModulusElasticityUnits = ComponentData.PipeMaterialList(PipeIndex).PropertyUnits(3)
                ' A fluid temperature of exactly 0 is treated as unset and falls back to 70 deg.
                ' F, as are missing units or units outside family 7. A real 0-degree fluid
                ' therefore gets the 70 deg. F value.
                If FluidTemperature <> 0 And CommonStrings.UnitsExist(FluidTemperatureUnits) And IsUnitsInFamily(7, FluidTemperatureUnits) Then
                    mvarModulusElasticity = ComponentData.PipeMaterialList(PipeIndex).GetPhysicalPropertyValue(GlobalDeclarations.pipeMaterialPropertyEnum.pipeMaterialPropertyBulkModulus, FluidTemperature, FluidTemperatureUnits)
                Else
                    mvarModulusElasticity = ComponentData.PipeMaterialList(PipeIndex).GetPhysicalPropertyValue(GlobalDeclarations.pipeMaterialPropertyEnum.pipeMaterialPropertyBulkModulus, 70, "deg. F")
                End If
            End If

            'set the pipe's wavespeed
            If Not CommonStrings.UnitsExist(mvarWavespeedUnits) Then WavespeedUnits = ComponentData.ParameterData.PreferredUnits(3)
            ' This must come after wall thickness, Poisson ratio and elasticity are stored,
            ' because the wavespeed recalculation is meant to reflect the newly loaded material
            ' values.
            UpdateWavespeed()
        End If
    End Sub

    Friend Sub UpdateHTResistanceOrder()
    End Sub

    ''' <summary>
    ''' Entries are 1-based and slot 0 is never used. A description already in the list is ignored,
    ''' so each database appears at most once. The comparison is an exact, case-sensitive string
    ''' match.
    ''' </summary>
    Friend Sub AddCostDB(ByRef DBDesc As String)
        Dim i As Integer
        Dim index As Integer

        index = 0
        For i = 1 To mvarNumCostDBsUsed
            If mvarCostDBDesc(i) = DBDesc Then
                index = i
                Exit For
            End If
        Next i

        If index = 0 Then
            mvarNumCostDBsUsed = mvarNumCostDBsUsed + 1
            ' ReDim Preserve also works when the array is Nothing after ClearAllCostDBs, so adding
            ' after a clear starts a fresh one-entry list.
            ReDim Preserve mvarCostDBDesc(mvarNumCostDBsUsed)
            mvarCostDBDesc(mvarNumCostDBsUsed) = DBDesc
        End If
    End Sub

    Friend Sub RemoveCostDB(ByRef DBDesc As String)
        Dim i As Integer
        Dim index As Integer

        index = 0
        For i = 1 To mvarNumCostDBsUsed
            If mvarCostDBDesc(i) = DBDesc Then
                index = i
                Exit For
            End If
        Next i

        If index > 0 Then
            ' The last entry is moved into the freed slot, so order is not kept. For example,
            ' removing "A" from A, B, C leaves C, B. Removing a description that is not present
            ' changes nothing.
            mvarCostDBDesc(index) = mvarCostDBDesc(mvarNumCostDBsUsed)
            mvarNumCostDBsUsed = mvarNumCostDBsUsed - 1
            ' When the last entry is removed the count drops to 0. The array keeps only the unused
            ' slot 0, and the loops above then run zero times.
            ReDim Preserve mvarCostDBDesc(mvarNumCostDBsUsed)
        End If
    End Sub

    ''' <summary>
    ''' Setting the array to Nothing is enough because every loop is bounded by mvarNumCostDBsUsed,
    ''' which is 0 here.
    ''' </summary>
    Friend Sub ClearAllCostDBs()
        mvarNumCostDBsUsed = 0
        mvarCostDBDesc = Nothing
    End Sub


    Private Sub Class_Initialize_Renamed()

        If GlobalDeclarations.EXE_Mode Then
            ' In EXE mode a failing statement is skipped and the remaining defaults are still
            ' assigned. Without this, one bad library or parameter lookup would leave the rest of
            ' the pipe uninitialized.
            On Error Resume Next
        End If
        LoadFlag = False
        Dim i As Integer

        ' A PipeIndex of 0 marks a pipe that has not yet been placed in the TagArray.
        PipeIndex = 0                                'initially set the pipe's index number to 0 to indicate a new pipe
        Name = "Pipe"                                'initially set the pipe's name to pipe
        InternalInsulationExists = False             'set default value to no insulation

        'DESIGN LENGTHS
        mvarLengthUnits = "None"                     'set length units
        mvarElevationUnits = "None"                  'set elevation units
        mvarNumLengthSegments = 0                    'set number of length segments
        mvarGeometry = 0                             'set geometry
        VertexType = 0                               'set the vertex type
        ' ReDim (2) gives three points, indexes 0 to 2, with index 0 at the upstream end.
        ReDim mvarXactual(2), mvarYactual(2), mvarZactual(2) 'set x,y,z arrays (0=upstream end)
        ActualXYZUnits = "None"                      'set the units for the above arrays

        'PIPE DATA
        mvarIDUnits = "None"                         'set the default ID units
        NonCylinderDimension1Units = "None"          'set default units of the first dimension
        NonCylinderDimension2Units = "None"          'set default units of the second dimension
        RoughnessDB = "None"
        ' When reached from New, ShowEquivalentLengths is still False because it is not assigned
        ' until near the end of initialization. RoughnessType is therefore taken from
        ' ParameterData.LossType.
        If ShowEquivalentLengths Then
            RoughnessType = 3
        Else
            RoughnessType = ComponentData.ParameterData.LossType 'set the roughness type
        End If

        RoughnessUnits = "None"                      'set the default roughness units
        Material = "None"                            'set the default pipe material
        Size = "None"                                'set default pipe size
        MaterialType = "None"                        'set the default pipe type
        SolverSize = "None"
        SolverMaterialType = "None"

        'LOSSES
        mvarAddLossObj = New PipeFittingLoss

        PipeLossString = ""                          'loss type shorthand string
        NumberOfEquivLengthTypes = 0                 'the number of equivalent length types
        PipeTotalEquivLengthFeet = 0                 'the pipe's total equivalent pipe length (for solving)
        ReDim PipeEquivLengthTableQuantities(7)      'dimension array to 8
        ' Only the diaInput slot is set. Other diaChangeEnum slots keep their defaults.
        DesignFactor(GlobalDeclarations.diaChangeEnum.diaInput) = ComponentData.ParameterData.DesignFactorPipe 'set to global/default pipe design factor
        DesignFactorLosses = ComponentData.ParameterData.DesignFactorPipeLosses 'set to global/default pipe design factor
        DesignFactorHeatTransfer = ComponentData.ParameterData.DesignFactorHeatTransfer 'set to global/default pipe design factor
        mvarNumParallelPipes = 1                     'set the default number of parallel pipes (the standard amount)
        ' -1 means the pipe is not partially filled, matching the field's own convention.
        mvarPartialFullPct = -1 'set the default partially full percent

        'FLUID
        InitialFlowUnits = "None"
        FluidPressureUnits = "None"                  'set the default fluid pressure units
        FluidTemperatureUnits = "None"               'set the default fluid temperature units
        FluidDensityUnits = "None"                   'set the default fluid density units
        FluidViscosityUnits = "None"                 'set the default fluid viscosity units
        FluidBulkModulusUnits = "None"
        FluidVaporPressureUnits = "None"

        'WAVESPEED
        WallThicknessUnits = "None"                  'set the pipe's default wall thickness units
        ModulusElasticityUnits = "None"              'set the pipe's default modulus of elasticity units
        PoissonRatio = 0                 'set the pipe's default poisson ratio
        RockSoilRigidity = 0                         'default modulus of rigidity
        RockSoilRigidityUnits = "None"
        BuriedPipePercentWavespeedIncreased = 7      'set the initial percent to increase wavespeed for buried pipes
        WavespeedUnits = "None"                      'set the wavespeed units
        WavespeedSource = 1
        B = 0
        NSections = 0                                'set the pipe's default wave speed pipe sections
        RestraintType = 4

        'INITIAL VALUES
        'GENERAL MODEL DATA
        If ComponentData.SystemData.VariableProperties = 1 Then 'defined fluid pressure/temperature
            With ComponentData.SystemData
                FluidName = .ProjectFluid(1).FluidName 'set the fluid name to the system fluid name
                FluidType = .ProjectFluid(1).FluidType
                FluidDensity = .Density
                FluidDensityUnits = .DensityUnits
                FluidViscosity = .Viscosity
                FluidViscosityUnits = .ViscosityUnits
                FluidBulkModulus = .BulkModulus
                FluidBulkModulusUnits = .BulkModulusUnits
                FluidVaporPressure = .VaporPressure
                FluidVaporPressureUnits = .VaporPressureUnits

                FluidTemperature = .Temperature      ' set the fluid temperature
                FluidTemperatureUnits = .TemperatureUnits 'set the fluid temperature units to the system's units
                FluidPressure = .Pressure            ' set the fluid pressure
                FluidPressureUnits = .PressureUnits  'set the fluid pressure units to the system's units
                ' The pipe gets its own ViscosityModel instance, filled by CopyMeFrom, rather than
                ' a reference to the system's object.
                mvarViscosityData = New ViscosityModel
                mvarViscosityData.CopyMeFrom(.ViscosityData)

                ' FluidIndex is 1 when the system defines fluid properties and 0 otherwise. See
                ' the later reassignment.
                FluidIndex = 1
            End With
        Else 'undefined fluid pressure/temperature
            ' Even with no defined properties, the pipe holds a non-Nothing ViscosityModel.
            mvarViscosityData = New ViscosityModel
            FluidIndex = 0
        End If
        PipeClosedBy = ""

        SpecialCondition = 0                         'clear special condition

        ModelStatus = 0                              'set the default model status code to not modeled
        WorkspaceID = 1

        'PIPELINE VIEW
        'set the pipe's label location on the workspace
        LabelX = -999999
        LabelY = -999999
        VRLabelX = -999999
        VRLabelY = -999999

        'by default show the pipe name or number on the workspace or not
        ShowNameNum = ComponentData.WorkspacePref.ShowNameNum

        'by default show the pipe on the workspace or pipeline or not
        ShowOnWorkspace = 5

        ShowInModelData = -1
        ShowInOutput = -1

        SetShowOnVRDefault()

        PipeColor = Color.Empty 'initially set the pipe's color to the default color
        PipeStyle = -1
        PipeThickness = -1

        'TEMPERATURE
        HeatTransferModel = GlobalDeclarations.HT.Adiabatic

        U = 0                                        'default heat transfer coefficient
        U_Units = "None"                             'default to no units exist
        Internal_hc = 0
        AmbientTemperature = 0
        AmbientTemperatureUnits = "None"
        ' A ratio of 1 treats the inner and outer surface areas as equal, e.g. A2 = A1 = 1 ft²
        ' gives 1.
        HTAreaRatio = 1 'ratio of inner to outer surface areas (A2/A1) for hf calcs
        WallTempUnits = "None"                       'default to no units
        HeatFluxWithConvectionUnits = "None"
        TraceType = GlobalDeclarations.TraceTypeEnum.Flux                          'default to heat trace as heat flux
        PowerPerLenUnits = "None"
        NumTurnsPerLenUnits = "None"

        'DESIGN ALERTS
        NumDesignAlerts = 0                          'the pipe's quantity of design alerts = 0

        'ENGINEERING NOTES
        Notes = ""                                   'by default have no pipe notes

        ' Only the diaInput slot of ScalingFactor is reset here.
        ScalingFactor(GlobalDeclarations.diaChangeEnum.diaInput) = 0 'reset the ScalingFactor

        NSLResistanceData = New RawDataSet 'Raw data set for a NSL wall resistance

        WSLabelDefaultLocation = True
        'Costing
        'IMPORT
        mvarOptimizeFlag = 0                         'default to not an optimized pipe
        PipeSizeRangeName = "None"

        mvarLinkData = 0

        ' Constraints are cleared before mvarMaxNumConstParams is zeroed below.
        ClearConstraints()

        mvarMaxNumConstParams = 0

        ZeroCostIfOptIsInitial = 0

        StaticBoundaryAngle = -1
        StaticBoundaryAngleDownstream = -1
        MomentumMixingLossUpstream = 0
        ResistanceGeometry = 0
        ' The arrays are declared (6), so slots 1 to 6 are used and slot 0 stays Nothing. Each
        ' resistance's ResistanceType equals its slot number.
        For i = 1 To 6
            mvarHTResistance(i) = New HeatTransferResistance
            mvarHTResistance(i).ResistanceType = i
            mvarHTResistance(i).Conductivity = -1
        Next i
        mvarAmbientConvectionCoef = -1
        mvarInternalConvectionCoefUser = -1
        ConductivityUnits = "None"                       'set the pipe's default conductivity units
        ThicknessUnits = "None"
        ' "NA" switches each cost database off, while "%ALL%" is added separately to the list of
        ' databases used.
        PipeCostDBDesc = "NA" 'by default turn off this database
        AddLossCostDBDesc = "NA" 'by default turn off this database
        FlangeCostDBDesc = "NA" 'by default turn off this database
        ' The counter starts at its field default of 0, so a new pipe's list holds exactly one
        ' entry, "%ALL%".
        AddCostDB("%ALL%")

        ' Multiplier arrays are 1-based with slot 0 unused. ReDim to mvarNumCostMults gives
        ' indexes 0 to 4, and types 1 to 4 are filled below.
        mvarNumCostMults = 4
        mvarCostMultUnits = ComponentData.ParameterData.PreferredUnits(22)
        ReDim mvarCostMultType(mvarNumCostMults)
        ReDim mvarCostMultValue(mvarNumCostMults)
        mvarCostMultType(1) = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaterial
        mvarCostMultType(2) = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeInstallation
        mvarCostMultType(3) = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaintenance
        mvarCostMultType(4) = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeNone
        ' Both defaults mean an unscaled cost. 100 Percent and a factor of 1 give the same result,
        ' e.g. 250 × 100% = 250 × 1 = 250.
        If mvarCostMultUnits = "Percent" Then
            mvarCostMultValue(1) = 100
            mvarCostMultValue(2) = 100
            mvarCostMultValue(3) = 100
            mvarCostMultValue(4) = 100
        Else
            mvarCostMultValue(1) = 1
            mvarCostMultValue(2) = 1
            mvarCostMultValue(3) = 1
            mvarCostMultValue(4) = 1
        End If

        NumService = 2
        ServiceUnits = ComponentData.ParameterData.PreferredUnits(35)
        ' -9999 is the initial value for both service start and end. NumService is 2 and
        ' ServiceUnits come from preferred units entry 35.
        ServiceStart = -9999
        ServiceEnd = -9999

        mvarNumCostTypeAmounts = 0
        mvarNumAddLossCostTypeAmounts = 0
        mvarLengthTotalFeet = 0

        mvarIDFeet = 0.0
        mvarSolverIDFeet = 0.0

        mvarArea = 0
        mvarSolverAreaSqFt = 0.0

        mvarDuctWidthFeet = 0.0
        mvarSolverDuctWidthFeet = 0.0
        mvarDuctHeightFeet = 0.0
        mvarSolverDuctHeightFeet = 0.0

        ContinuousDiaFt = 0.0
        ContinuousWidthFt = 0.0
        ContinuousHeightFt = 0.0
        DiaNumDiscreteFromCont = 0
        WidthNumDiscreteFromCont = 0
        HeightNumDiscreteFromCont = 0

        ' The solver-read values start at -1, before any values are loaded from an .out file.
        DesignFactorSolver = -1
        epsSolver = -1
        ScalingFactorSolver = -1
        NumThermalPipeSections = 10
        ' This unconditionally replaces the 1 or 0 chosen in the fluid branch above. Once
        ' initialization gets this far, FluidIndex is 1.
        FluidIndex = 1

        FluidGroup = 0

        TransientOutputType = 1 'pressure
        NumTransientOutputSections = 5
        NumTransientOutputSectionsUser = 5
        ' mvarTransientOutputSectionsUser is declared (5). NumTransientOutputSectionsUser must
        ' stay at 5 or below here, or this loop indexes past the end.
        For i = 1 To NumTransientOutputSectionsUser
            mvarTransientOutputSectionsUser(i) = -1
        Next
        ReferencePressureType = ComponentData.ParameterData.PressureType
        ReferencePressureUnits = "None"
        ReferencePressureLocation = 1
        IncludeInSectioning = True

        SegmentLenghtDisplayType = 0 'label each segment

        'Pipe ambient fluid data settings
        AmbientFluidDB = 6
        AmbientFluidType = 0
        AmbientFluidName = "AIR"
        AmbientFluidID = 2810321184
        AmbientFluidPhase = 1
        AmbientFluidPressure = 0
        AmbientFluidPressureUnits = "None"
        AmbientFluidVelocity = 0
        AmbientFluidVelocityUnits = "None"
        PipeSoilDepthUnits = "None"  'set the default pipe's buried depth units

        NoSnap = False

        isJctConnector = False
        JctConnectorLinkGroup = 0

        UseTemperatureOverride = False
        TemperatureOverride = 0
        TemperatureOverrideUnits = "None"
        ShowEquivalentLengths = False
        EquivLengthUnits = "None"

    End Sub

    ''' <summary>
    ''' Initialization runs inside a handler that logs any exception, so New never throws.
    ''' Outside EXE mode, the first failing statement ends Class_Initialize_Renamed, and every field
    ''' after it keeps its type default (0, False, Nothing) rather than the value set below.
    ''' </summary>
    Friend Sub New()
        Try
            Class_Initialize_Renamed()
        Catch e As System.Exception
            WriteLog(e)
        End Try
    End Sub
End Class
