Option Strict Off
Option Explicit On

' The junction types' own lists: grid and parameter row IDs, transient data slots and the
' unit families their texts use.

Partial Friend Class AssignedPressure
    'IDs of the type's rows in the grids and parameter lists
    Friend Enum JctTypeListParamID
        ItemAbsoluteTransientData = 100
        ItemBalanceConcentration = 101
        ItemBalanceEnergy = 102
        ItemBaseArea = 103
        ItemFirstEvent = 104
        ItemFirstTransientDataExists = 105
        ItemLossFactors = 106
        ItemNames = 107
        ItemPeriodicAmplitude = 108
        ItemPeriodicChoppedSine = 109
        ItemPeriodicFrequency = 110
        ItemPeriodicPressureUsed = 111
        ItemPipeElevationDeltas = 112
        ItemPressure = 113
        ItemRepeatTransient = 114
        ItemRestrictedArea = 115
        ItemSecondEvent = 116
        ItemSecondTransientDataExists = 117
        ItemSizeOptimize = 118
        ItemTemperature = 119
        ItemTransientSpecialCondition = 120
        ItemTransientStart = 121
        PDDBDesc = 122
    End Enum
End Class

Partial Friend Class ControlValve
    'IDs of the type's rows in the global edit grid
    Friend Enum eData
        CloseTransientData = 100
        ControlPressure = 101
        ControlTransientData = 102
        ControlValveMaxRates = 103
        CVTransientType = 104
        FailureAction = 105
        OpenTransientData = 106
        PRVType = 107
        RepeatTransient = 108
        SpecialCondition = 109
        TransientSpecialCondition = 110
    End Enum
End Class

Partial Friend Class ReliefValve
    'IDs of the type's parameter columns
    Friend Enum ePropID
        AbsoluteTransientData = 100
        BaseArea = 101
        BlowdownPressure = 102
        CDADataFmt = 103
        ClosingType = 104
        ConstantBackpressure = 105
        CostLibraryName = 106
        CurveFitParameters = 107
        CvOpenVsStem = 108
        ExitPressure = 109
        LossConstants = 110
        LossModel = 111
        LossValue = 112
        OpeningType = 113
        OverPressure = 114
        RateLimitsApplied = 115
        ReferenceDensity = 116
        SetPressure = 117
        SizingLevel = 118
        SpecialCondition = 119
        TransDataExists_AC = 120
        TransDataExists_AO = 121
        TransientSpecialCondition = 122
        UseRemoteSensingLocation = 123
        ValveType = 124
        VarLossDataOption = 125
    End Enum
    'Unit families of the type's values (Units_Mod.UnitFamilyEnum); a Cv or Kv has none.
    Friend Enum tUnitGroup
        tugCv = UnitFamilyEnum.ufNone
        tugKv = UnitFamilyEnum.ufNone
        tugLinDimension = UnitFamilyEnum.Length
        tugHeadLoss = UnitFamilyEnum.Length
        tugArea = 1
        tugVelocity = UnitFamilyEnum.Velocity
        tugVolFlowRate = UnitFamilyEnum.Flow
        tugMassFlowRate = UnitFamilyEnum.MassFlow
        tugPressure = UnitFamilyEnum.Pressure
        tugDensity = UnitFamilyEnum.Density
        tugSpecificPressure = UnitFamilyEnum.DeltaPressure
    End Enum
End Class

Partial Friend Class Tank
    'Transient data slots: without (0) and with (1) a time base; values are in Y column 1.
    Private Const NONTIMED As Integer = 0
    Private Const TIMED As Integer = 1
    Private Const TRANS_DEP_VAR As Integer = 1
    'TransientModel: 1 liquid elevation in time, 2 surface pressure in time, 3 maximum pressure.
    Friend Enum TransientTypeChoices
        None = 0
        TimeLiquidElevation = 1
        TimeSurfacePressure = 2
        TimeMaxPressure = 3
    End Enum
End Class

Partial Friend Class Pump
    'Transient data slots of a compressor's curves in time.
    Friend Enum TRANSIENTINDEX
        IndexCompQDCurve = 0
        IndexCompHDCurve = 1
    End Enum
End Class

Partial Friend Class Pipe_Cls
    Friend Enum enumEndPts
        EndPt1 = 1
        EndPt2 = 2
    End Enum
End Class
