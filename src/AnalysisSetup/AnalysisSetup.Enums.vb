' Enumerations the program reaches through AnalysisSetup; where a member is compared with a number
' or kept in model and INI files it carries that number.

Namespace AnalysisSetup

    Friend Enum AmbientPressureUsage
        Atmospheric = 0
        UserDefined = 1
    End Enum

    Friend Enum Group
        ANS = 0
        Cost = 1
        EnvironmentalProperties = 2
        FluidProperties = 3
        Forces = 4
        GSC = 5
        Misc = 6
        Modules = 7
        PFA = 8
        PipesJcts = 9
        Sectioning = 10
        SolutionControl = 11
        TransientControl = 12
    End Enum

    Friend Enum Section
        AdvancedParameters = 0
        ALL_SECTIONS_IN_GROUP = 1
        ArtificialTransientDetection = 2
        CASE_SPECIFIC_LOCATIONS = 3
        Cavitation = 4
        ConstantSectioningDistance = 5
        CostSettings = 6
        Drag_Coefficients = 7
        EnvironmentalProperties = 8
        Fluid = 9
        Forces = 10
        Friction_Factor = 11
        GasTransientSolutionMethod = 12
        GSC_Goals = 13
        GSC_NumericalControls = 14
        GSC_Variables = 15
        HeatTransfer = 16
        HeatTransferSectioning = 17
        Iterations = 18
        LaminarNonNewtonianCorrections = 19
        Mass = 20
        MAX_OUTPUT_STATIONS = 21
        Modules = 22
        MultipleFluids = 23
        NFPA = 24
        OutputJunctions = 25
        OutputStations = 26
        PFA = 27
        PFA_PDPumpSettings = 28
        PFA_PulseSetup = 29
        PipeSectioning = 30
        PipesJunctions = 31
        PressureTemperatureLimits = 32
        Relaxation = 33
        SimulationDuration = 34
        SizingSummary = 35
        SolutionMethod = 36
        SpecificHeatRatio = 37
        SSL_CarrierFluid = 38
        SSL_SlurryDefinition = 39
        SSL_SlurryModel = 40
        SSL_SolidsDefinition = 41
        TemperaturePressureLimits = 42
        Threading = 43
        Time = 44
        Toe_Head_Velocity_Correction_Domain = 45
        Tolerance = 46
        TransientCheckpoint = 47
        TransientFriction = 48
        TransientMethod = 49
        TransientSolverAdvancedParameters = 50
        TransientSolverInitiation = 51
        Triggers = 52
        Viscosity = 53
        ViscosityModel = 54
    End Enum

    Friend Enum SolutionGridType
        Rectangular = 0
        Staggered = 1
    End Enum

    Friend Enum Status
        Undefined = 0
        Blocked = 1
        Database_AFTStandard = 2
        Database_ASMESteam = 3
        Database_Chempak = 4
        Database_RefProp = 5
        Database_Solid = 6
        Database_Unspecified = 7
        Defined = 8
        OptionalDefault = 9
        OptionalUserDefined = 10
        Settling_Slurry = 11
    End Enum

End Namespace
