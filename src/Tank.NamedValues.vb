Option Strict Off
Option Explicit On

' The reservoir's named values: its model data (MD) parameter IDs and the numbers its type,
' transient and event fields are compared with.
Partial Friend Class Tank

    'Model data parameter IDs (as GetMDParameterValue numbers them)
    Private Const JCTPARAM_SURFPRESS As Integer = 103, JCTPARAM_DENSITY As Integer = 104, JCTPARAM_TEMP As Integer = 105
    Private Const JCTPARAM_PIPE_KFACTORS As Integer = 108, JCTPARAM_PIPE_DEPTH_ELEV As Integer = 109, JCTPARAM_USE_AS_ELEV As Integer = 111
    Private Const JCTPARAM_SIZING_LEVEL As Integer = 112, JCTPARAM_COST_LIB As Integer = 113, JCTPARAM_LIQELEV As Integer = 115
    Private Const JCTPARAM_TRAN_X As Integer = 122, JCTPARAM_TRAN_Y As Integer = 123, JCTPARAM_TRAN_MULT As Integer = 124
    Private Const JCTPARAM_TRAN_SPEC_COND As Integer = 125, JCTPARAM_TRAN_REPEAT As Integer = 126, JCTPARAM_ABS_TIME As Integer = 127
    Private Const JCTPARAM_FIRST_EVENT As Integer = 128, JCTPARAM_SECOND_EVENT As Integer = 129
    'Unit families (Units_Mod)
    Private Const dimDepthLengthUnits As Integer = UnitFamilyEnum.Length, dimVolumeUnits As Integer = UnitFamilyEnum.Volume
    Private Const dimPressureUnits As Integer = UnitFamilyEnum.Pressure, dimTemperatureUnits As Integer = UnitFamilyEnum.Temperature
    Private Const dimHeatExchangeRateUnits As Integer = UnitTypeEnum.unitsHeatRate
    Friend Enum enumParameter
        Time = UnitTypeEnum.unitsTime
    End Enum
    'Programs whose tanks carry volume and heat data: the thermal one, and this one with XTS
    Friend Enum APPLICATIONS
        TPS = appNumbers.appNumberXStream
        XTS = appNumbers.appNumberImpulse
    End Enum
    'TankType: the closed (ideal, constant level) reservoir is 0, 1 a finite open tank, 2 a finite closed tank
    Private Const TT_CLOSED As Integer = 0
    Friend Enum TankTypeChoices
        UseTotalCFM = 0
        AccumulatorSimple = 1
        UseConstantGrossVolumeNoFlow = 2
    End Enum
    'KnownParametersInitially (0 level and surface pressure known, 2 level known, 1 surface pressure
    'known and the level found by the solver) and LiquidSurfaceType
    Private Const FKP_ELEVATION As Integer = 0, FKP_EQPRESSURE As Integer = 2, FKP_HEIGHT As Integer = 1
    Private Const FLS_LIQUID As Integer = 0, FLS_HEIGHT As Integer = 1
    'TransientModel
    Private Const tmNone As Integer = 0, tmLiqElev As Integer = 1, tmSurfPress As Integer = 2, tmReliefPress As Integer = 3
    Friend Enum TransientDataModel
        None = tmNone
        HGL = tmLiqElev
        Pressure = tmSurfPress
        ReliefPressure = tmReliefPress
    End Enum
    'TransientSpecialCondition
    Private Const tscNA As Integer = -1, tscNone As Integer = 0, tscIgnoreTransient As Integer = 1, tscInfinitePipe As Integer = 2
    Friend Enum SpecialCondition
        None = tscNone
        Ignore = tscIgnoreTransient
    End Enum
    Private Const TableNotDependent As Integer = TableInterpolationEnum.TableNotDependent
    'AbsoluteTime and the event numbers
    Friend Enum AbsoluteEvents
        StartTime = AbsoluteTimeEnum.AbsoluteTimeTime
        SingleEvent = AbsoluteTimeEnum.AbsoluteTimeSingle
        CyclicDualEvents = AbsoluteTimeEnum.AbsoluteTimeDualCyclic
        SequentialDualEvents = AbsoluteTimeEnum.AbsoluteTimeDualSequential
    End Enum
    Private Const beFirstEvent As Integer = eventNumberEnumType.FirstEvent, beSecondEvent As Integer = eventNumberEnumType.SecondEvent
    'Event parameters past the numeric ones: valve states and pump on/off
    Friend Enum TRIGGERCRITERIA
        CHECK_VALVE_STATUS = 8
        REG_VALVE_STATUS = 9
        PUMP_APPLIED_ONOFF = 10
    End Enum
    'UsePipeElevation: True (-1) when the pipes' entries are elevations, as the tank's own code sets it
    Friend Enum BooleanDirection
        BooleanDown = 0
        BooleanUp = -1
    End Enum

End Class
