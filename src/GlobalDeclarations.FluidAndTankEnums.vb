' More of the program's enumerations, numbered as the code that reads them compares and stores them.

Partial Module GlobalDeclarations

    ' An assigned flow's FlowType: 0 mass (divided by density for volume), 1 volumetric
    Friend Enum InputFmt
        FMTusmass = 0
        FMTusvol = 1
    End Enum

    ' A fluid's IndependentVariableType as the heat transfer window reads it
    Friend Enum propPhaseConditionEnum
        propProcessTemperature = 0
        propProcessPressure = 1
        propSaturationTemperature = 2
    End Enum

    ' What the tank window's "known initially" list holds
    Friend Enum TankKnownEnum
        TankKnownLiquidLevelOnly = 0
        TankKnownSurfacePressureOnly = 1
        TankKnownLiquidLevelAndPressure = 2
    End Enum

    ' A pipe's AmbientFluidDB: where the ambient fluid's properties come from (6, REFPROP, holds the default air)
    Friend Enum FluidDatabaseEnum
        NotSet = 0
        IsothermalWater_Idealized = 1
        InternalChempak = 2
        ExternalChempak = 3
        CoolProp = 4
        Refprop = 6
    End Enum

    ' A junction's ModelStatus: 1 open, 5 closed
    Friend Enum modStatusEnum
        modOpen = 1
        modClosed = 5
    End Enum

    ' SystemData.ChempakPhase: 0 not set
    Friend Enum FluidPhaseType
        fltLiquidType = 1
        fltGasType = 2
    End Enum

    ' A tank's TankType: reservoir, open or closed tank
    Friend Enum tankType
        Reservoir = 0
        FiniteOpenReservoir = 1
    End Enum

    ' The window an annotation dialog is opened from
    Friend Enum FormType
        Workspace = 0
        VisualReportForm = 1
    End Enum

End Module
