' Enumerations the program reaches through AnalysisSetup; where a member is compared with a number
' or kept in model and INI files it carries that number.

Namespace AnalysisSetup

    Friend Enum AmbientPressureUsage
        Atmospheric = 0
        UserDefined = 1
    End Enum

    Friend Enum Group
        Modules = 0
        FluidProperties = 1
        PipesJcts = 2
        Sectioning = 3
        TransientControl = 4
        PFA = 5
        GSC = 6
        Forces = 7
        SolutionControl = 8
        EnvironmentalProperties = 9
        ANS = 10
        Cost = 11
        Misc = 12
    End Enum

    ' Analysis Setup sections of this program from 10 on, those of the other programs from 100 on; below 10 the pipe output station choices (as GetPipeSectionOutfileText numbers them, five stations at most)
    Friend Enum Section
        ALL_SECTIONS_IN_GROUP = -1
        ALL_NODES = 0
        START_AND_END = 1
        END_NODE = 3
        CASE_SPECIFIC_LOCATIONS = 5
        CUSTOM = 5
        MAX_OUTPUT_STATIONS = 5
        Modules = 10
        Fluid = 11
        ViscosityModel = 12
        HeatTransfer = 13
        MultipleFluids = 14
        LaminarNonNewtonianCorrections = 15
        SSL_SlurryModel = 16
        SSL_CarrierFluid = 17
        SSL_SolidsDefinition = 18
        SSL_SlurryDefinition = 19
        PipesJunctions = 20
        PipeSectioning = 21
        OutputStations = 22
        OutputJunctions = 23
        SimulationDuration = 24
        TransientSolverInitiation = 25
        Cavitation = 26
        TransientFriction = 27
        TransientCheckpoint = 28
        PFA_PulseSetup = 29
        PFA_PDPumpSettings = 30
        GSC_Variables = 31
        GSC_Goals = 32
        GSC_NumericalControls = 33
        Forces = 34
        SolutionMethod = 35
        Tolerance = 36
        Iterations = 37
        PressureTemperatureLimits = 38
        EnvironmentalProperties = 39
        CostSettings = 40
        SizingSummary = 41
        NFPA = 42
        ArtificialTransientDetection = 43
        Threading = 44
        HeatTransferSectioning = 45
        AdvancedParameters = 46
        TransientSolverAdvancedParameters = 47
        ConstantSectioningDistance = 100
        Viscosity = 101
        SpecificHeatRatio = 102
        Time = 103
        GasTransientSolutionMethod = 104
        TransientMethod = 105
        Triggers = 106
        Mass = 107
        PFA = 108
        Friction_Factor = 109
        Drag_Coefficients = 110
        Relaxation = 111
        TemperaturePressureLimits = 112
        Toe_Head_Velocity_Correction_Domain = 113
    End Enum

    Friend Enum SolutionGridType
        Rectangular = 0
        Staggered = 1
    End Enum

    ' Status of an Analysis Setup section (20 on); the Database_ members are the fluid source numbers the fluid windows give (GetFluidTypeFromForm)
    Friend Enum Status
        Undefined = 20
        Defined = 21
        OptionalDefault = 22
        OptionalUserDefined = 23
        Blocked = 24
        Database_Unspecified = 0
        Database_AFTStandard = 1
        Database_Chempak = 2
        Database_ASMESteam = 4
        Database_RefProp = 6
        Database_Solid = 8
        Settling_Slurry = 9
    End Enum

End Namespace
