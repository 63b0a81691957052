Option Strict Off
Option Explicit On

' SolverTransient_Mod: the valve, check valve and pump enums its pieces use under these names.
Partial Module SolverTransient_Mod

    ' Control valve types (cvvalveEnums numbers), named by the pipe end whose pressure the valve
    ' holds (ControlValveCalc): pressure reducing the inlet of the pipe after it, pressure
    ' sustaining the outlet of the pipe before it.
    Friend Const cvFCV As Integer = cvvalveEnums.FCVtype, cvPRV As Integer = cvvalveEnums.PRVtype, cvPSV As Integer = cvvalveEnums.PSVtype
    Friend Enum ValveTypes
        FCV = cvvalveEnums.FCVtype
        Internal = cvvalveEnums.PDCVtype
        Outlet = cvvalveEnums.PSVtype
        Inlet = cvvalveEnums.PRVtype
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


    ' Steady and staggered solution grids (SectioningData.SolutionGridType).
    Private Const SolutionGridSingle As Integer = 0, SolutionGridStaggered As Integer = 1
    ' Control valve transient state while an override holds the target flow.
    Private Const csFCV_TargetFlowrate_1 As Integer = cvStateEnum.cvStateOverrideControl
    ' The frequency setting that varies with time.
    Private Const FrequencyTimeVariant As Integer = 1
    ' Which four-quadrant curve PumpQuadValue reads, and its default interpolation.
    Private Const HEAD As Integer = 1, TORQUE As Integer = 2, ratio As Integer = 0
    ' Folder number of BuildFilePath for output and scratch files.
    Private Const AppDataPath As Integer = 7

    Friend Enum PumpCurveTypes
        Head_v_Flow = 0
        Efficiency_v_Flow = 1
    End Enum
    ' The four quadrant models of Pump.TransientModel as PumpCalcInertia takes them: a trip (3) and a
    ' startup (6) iterate the speed once the pump leaves normal operation, speed vs. time (4) takes the
    ' control value, no transient (7) the steady speed.
    Friend Enum TransModelNewtInertiaEnum
        TransModelNewtInertiaHead = 3
        TransModelNewtInertiaPower = 4
    End Enum
    Friend Enum VSDTransModelEnum
        TransModelVariSpeedInertiaHead = 6
        TransModelVariSpeedInertiaPower = 7
    End Enum
    Friend Enum PumpFourQuadAngleTypeEnum
        DegreesZeroToPlus720 = 0
        DegreesMinusThreeSixtyToPlusThreeSixty = 1
    End Enum
    Friend Enum CompareOperatorEnum ' TestEvent's operator codes
        IsEqualTo = 2
        IsGreaterThan = 0
        IsLessThan = 4
    End Enum
    Friend Enum ObjectSubType
        Pump = 0
        PRT = 1
    End Enum
    Friend Enum TankType
        OpenTank = 0
        VesselType = 1
    End Enum
    Friend Enum ValveLossType
        Cv = 0
        Kv = 1
        K = 2
    End Enum
    Friend Enum ValveState
        ValveOpen = 0
        ValveClosed = 1
    End Enum
    Friend Enum jctSpecialCondition
        None = 0
        KnownFlow = 1
        EmptyPipe = 2
    End Enum
    Friend Enum PipeRoughnessTypeEnum
        fConstant = 0
        fRangeAlbertson = 1
    End Enum
    'A valve's PctDependentValues: 0 its values as they are, 1 a percent of steady; other, its open
    'percent against time, read through its Cv table (as Solver3.GetEventStartTime reads the three)
    Friend Enum ValveEntryType
        PercentFunction = 1
        TimeFunction = 2
    End Enum
    Friend Enum spraySpecialLossTypeEnum
        STEADY_CDA = 0
        STEADY_KFIRE = 1
    End Enum
    Friend Enum PumpControlExceededReset
        ReturnToMax = 0
        StayAtLimit = 1
    End Enum
    Friend Class StartingPoint
        ' Loss model number of the fittings correction (GetKCorrectForNonnewtonian) for a junction.
        Friend Const JCT As Integer = 0
    End Class
    Friend Class JPump_Cls
        Friend Enum PumpControlTypes
            SteadyState = 0
            Transient = 1
            ParameterOnly = 2
            AngRate = 3
        End Enum
    End Class
    Friend Class JctValveReliefCommon
        Friend Enum ReliefValveTypes
            Internal = 0
            [Exit] = 1
        End Enum
    End Class

    Private Function SqrtDbl(ByVal Value As Double) As Double
        Return Math.Sqrt(Math.Max(Value, 0))
    End Function

    ' Pump transient models from this one on use the pump's efficiency curve.
    Friend Enum PumpModel
        ReverseMaximumHeadCapacity = 2
    End Enum
    ' How a flow or pressure junction held as an infinite pipe is solved (IniOptions.InfinitePipeMethod).
    Friend Enum E_InfinitePipeMethod
        InfinitePipeImplicit = 0
        InfinitePipeVariable = 1
    End Enum

End Module
