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

    ' Analysis Setup sections of this program from 7 on, in the numbers the group loops count through (sectioning 14 to 16, transient control 17 to 21, misc to 38; the slurry sections after), those of the other programs from 100 on; below 7 the pipe output station choices (as GetPipeSectionOutfileText numbers them, five stations at most)
    Friend Enum Section
        ALL_SECTIONS_IN_GROUP = -1
        ALL_NODES = 0
        START_AND_END = 1
        END_NODE = 3
        CASE_SPECIFIC_LOCATIONS = 5
        CUSTOM = 5
        MAX_OUTPUT_STATIONS = 5
        Modules = 7
        Fluid = 8
        ViscosityModel = 9
        HeatTransfer = 10
        MultipleFluids = 11
        LaminarNonNewtonianCorrections = 12
        SSL_SlurryModel = 42
        SSL_CarrierFluid = 43
        SSL_SolidsDefinition = 44
        SSL_SlurryDefinition = 45
        PipesJunctions = 13
        PipeSectioning = 14
        OutputStations = 15
        OutputJunctions = 16
        SimulationDuration = 17
        TransientSolverInitiation = 18
        Cavitation = 19
        TransientFriction = 20
        TransientCheckpoint = 21
        PFA_PulseSetup = 22
        PFA_PDPumpSettings = 23
        GSC_Variables = 24
        GSC_Goals = 25
        GSC_NumericalControls = 26
        Forces = 27
        SolutionMethod = 28
        Tolerance = 29
        Iterations = 30
        PressureTemperatureLimits = 31
        EnvironmentalProperties = 32
        CostSettings = 40
        SizingSummary = 41
        NFPA = 33
        ArtificialTransientDetection = 34
        Threading = 35
        HeatTransferSectioning = 36
        AdvancedParameters = 37
        TransientSolverAdvancedParameters = 38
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
