Option Strict Off
Option Explicit On

' SolverTransient_Mod: the valve, check valve and pump enums its pieces use under these names.
Partial Module SolverTransient_Mod

    ' Control valve types (cvvalveEnums numbers): pressure sustaining controls the inlet, pressure
    ' reducing the outlet.
    Friend Const cvFCV As Integer = cvvalveEnums.FCVtype, cvPRV As Integer = cvvalveEnums.PRVtype, cvPSV As Integer = cvvalveEnums.PSVtype
    Friend Enum ValveTypes
        FCV = cvvalveEnums.FCVtype
        Internal = cvvalveEnums.PDCVtype
        Outlet = cvvalveEnums.PRVtype
        Inlet = cvvalveEnums.PSVtype
    End Enum
    Friend Enum JunctionControlValve
        VLV_CNTRL_FLOW = cvvalveEnums.FCVtype
        VLV_CNTRL_PRESSURE = cvvalveEnums.PRVtype
    End Enum
    Friend Enum cvControlTypes
        cvControlPressure = 0
        cvControlFlow = 1
    End Enum
    ' A controlling valve that is neither overridden nor failed.
    Friend Const cvStateNormal As Integer = cvStateEnum.cvStateControlling
    Friend Enum cvFailureActionEnum
        FailOpenCv = 0
        FailCloseCv = 1
    End Enum
    ' Which rate table of a valve: opening or closing.
    Friend Enum cvControlValveRate
        cvOpeningRate = 0
        cvClosingRate = 1
    End Enum
    Friend Enum JunctionValve
        RATE_OPENING = cvControlValveRate.cvOpeningRate
        RATE_CLOSING = cvControlValveRate.cvClosingRate
    End Enum

    ' The tested check valves of the dimensional dynamic performance data.
    Friend Enum DynamicDimensionalPerformanceDataEnum
        MovingBall = 0
        FullOpenSwing = 1
        SplitWeak = 2
        SplitStrong = 3
        NozzleWeak = 4
        NozzleStrong = 5
        CompSwing = 6
        CompSwingRH = 7
        CompSwingRHSp = 8
        CompSilent = 9
        CompDualDisc = 10
        CompTilted = 11
        CompBall = 12
    End Enum

    ' How a pump's speed follows a change.
    Friend Enum PumpSpeedSimTypeEnum
        LinearInTime = 0
        ImmediateVSD = 1
        ImmediateVSDUsingMotorSpeed = 2
    End Enum

End Module
