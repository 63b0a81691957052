Option Strict Off
Option Explicit On

' SolveMod: the junction type numbers, loss model and status enums, and the batch run state that
' the solver pieces use under these names.
Partial Module SolveMod

    ' Viscosity models (ViscosityModel.aes) of the settling slurry methods.
    Friend Const ThorntonPipe3 As Integer = 5
    Friend Const Mehta2004 As Integer = 9
    Friend Const vis4CM As Integer = 10
    Friend Const ktFALSE As Integer = 0
    Friend Const ktTRUE As Integer = 1

    ' Junction type numbers (JunctionCommon.JctType, NumberOfComponentTypes index).
    Friend Const JT_Branch As Integer = 1, JT_Tank As Integer = 2, JT_FlowKnown As Integer = 3, JT_ControlValve As Integer = 9
    Friend Const JT_PressureReducingValve As Integer = 9, JT_ExternalBoundary As Integer = 11, JT_Orifice As Integer = 12, JT_Spray As Integer = 16
    Friend Const JT_Pump As Integer = 17, JT_ReliefValve As Integer = 21, JT_GasAccumulator As Integer = 22, JT_SurgeTank As Integer = 24, JT_Weir As Integer = 28
    Friend Const JctTypeTank As Integer = 2, JctTypeFlowKnown As Integer = 3, JctTypePressure As Integer = 4, JctTypeValve As Integer = 8
    Friend Const JctTypeControlValve As Integer = 9, JctTypeOrifice As Integer = 12, jcttypeHX As Integer = 15, JctTypeSpray As Integer = 16
    Friend Const JctTypePump As Integer = 17, JctTypeReliefValve As Integer = 21, jcttypeGasAccumulator As Integer = 22, JctTypeSurgeTank As Integer = 24
    Friend Const JctTypeWeir As Integer = 28, ctTEEWYE As Integer = 7, objtypeTCV As Integer = 9
    Friend Const JUNCTION_FLOWKNOWN As Integer = 3, JUNCTION_ELBOW As Integer = 6, JUNCTION_TEE_BRANCHUP As Integer = 7, JUNCTION_VALVE As Integer = 8
    Friend Const JUNCTION_CONTROLVALVE As Integer = 9, JUNCTION_CHECKVALVE As Integer = 10, JUNCTION_CAPPED As Integer = 11, JUNCTION_ORIFICE As Integer = 12
    Friend Const JUNCTION_GENCOMPONENT As Integer = 13, JUNCTION_GENERALNOROE As Integer = 13, JUNCTION_SCREEN As Integer = 14, JUNCTION_SPRAY As Integer = 16
    Friend Const JUNCTION_PLENUM As Integer = 19, JUNCTION_VENTURI As Integer = 20, JUNCTION_RELIEFVALVE As Integer = 21, JUNCTION_TURBINE As Integer = 29
    ' Types no model of this program holds; their cases are never met.
    Friend Const jctTypeNone As Integer = 0, jctTypeStart As Integer = 200, JctTypeVesselVapor As Integer = 201, JctTypeVesselLiquid As Integer = 202
    Friend Const jcttypeFeed As Integer = 203, jctTypeXfer As Integer = 204, JctTypeVesselLiquidOut As Integer = 205, JctTypeSPXB As Integer = 206, jctTypeEnd As Integer = 207
    Friend Const jctNetwork As Integer = 210, jctBoundary As Integer = 211, jctSystemCurve As Integer = 212, jctSeriesPump As Integer = 213

    Friend Enum ENumJuncTypes
        Branch = 1
        Tank = 2
        AssignedPressure = 4
        TeeWye = 7
        CheckValve = 10
        Spray = 16
        Pump = 17
        VolumeBalance = 19
        ReliefValve = 21
        GasAccumulator = 22
        LiquidAccumulator = 23
        SurgeTank = 24
        AirVacValve = 25
        Weir = 28
        Turbine = 29
    End Enum
    Friend Enum ENumTankTypes
        Finite = 0
        Infinite = 1
    End Enum
    Friend Enum JctTypeIndex
        WyeTee = 7
        VALVE_PUMP_REV = 17
        CV_PUMP_PAT = 29
    End Enum

    ' Pipe slots of a junction (PipeIndex is 1-based).
    Friend Const UNITY As Integer = 1, PIPE_INDEX1 As Integer = 1, PIPE_INDEX2 As Integer = 2
    Friend Enum JOP
        UP_SUPPLY = 1
        DN_SUPPLY = 2
    End Enum
    ' Flows of the three tee legs (FlowPipeTee index).
    Friend Enum enumPipeJunction
        Q1_junction = 1
        Q2_junction = 2
        Q3_junction = 3
    End Enum
    Friend Const INCHTOFEET As Double = 12

    ' Summary variables the solver reports for a junction.
    Friend Enum sumvarChoices
        CVflow = 0
        MDOTflow = 1
        DELTAP = 2
        HEAD = 3
        M_UP_PRES = 4
        CVALVE = 5
        KVALVE = 6
        CalcK = 7
        PercentOpen = 8
        CalcAreaFromCV = 9
        CalcAreaFromK = 10
        CalcFlowAccum = 11
        CalcMassAccum = 12
    End Enum

    ' Special output flag indexes (GetSpecialOutputFlags) of values not calculated and not given.
    Friend Enum CDDataFlag
        NotCalculated = Common_Mod.INVALID_VALUE
        None = Common_Mod.BLANK_VALUE
    End Enum

    ' Pipe roughness types (GetRoughText numbers) and pipe status (ModelStatus) for the output.
    Friend Enum PipeRoughE
        Clamond = 0
        FanningF = 1
        Smooth = 2
        Hazan = 3
        UserF = 4
        Colebrook = 5
        General_Liquid = 6
        None = 7
        Weymouth = 8
        Panhandle = 9
        Corrosion = 10
    End Enum
    Friend Enum PipeStatusE
        Open = 0
        Closed = 1
        PartiallyClosed = 2
        FullyClosed = 3
        FailClosed = 4
        FailOpen = 5
        Indeterminant = 6
    End Enum

    ' Loss models of the valves, checks and sprays.
    Friend Enum ControlValveLossDataEnum
        ValveVarLossCvLoss = 0
        ValveVarLossKvLoss = 1
        ValveVarLossConstantK = 2
        ValveVarUser = 3
        ValveVarLossCurveFit = 4
        ValveVarLossCurveFitReverse = 5
        ValveVarFanCurve_Total = 6
        ValveVarFanCurve_Static = 7
        ValveVarBlowerCurve_Total = 8
        ValveVarBlowerCurve_Static = 9
    End Enum
    Friend Enum RelValveLossDataEnum
        DataVar_RelValveLoss_Cv = 0
        DataVar_RelValveLoss_KV = 1
        DataVar_RelValveLoss_ConstantK = 2
        DataVar_RelValveLoss_K = 2
        DataVar_RelValveLoss_CurveFit = 3
        DataVar_RelValveLoss_CurveFit_LtoP = 4
        DataVar_RelValveLoss_CurveFit_PtoL = 5
        DataVar_RelValveLoss_SleeveValveCv = 6
        DataVar_RelValveLoss_PressureSetpointHead = 7
        DataVar_RelValveLoss_PressureSetpointPressure = 8
    End Enum
    Friend Enum cvLossTypeEnum
        cvLossTypeCv = 0
        CheckValveCvLoss = 0
        cvLossTypeKv = 1
        CheckValveKvLoss = 1
        cvLossTypeKCoef = 2
        CheckValveConstantK = 2
        CheckValveCurveFit = 3
        CheckValveCurveFitReverse = 4
    End Enum
    Friend Enum SprayLossTypeEnum
        SprayLossTypeSprayCdA = 0
        SprayLossTypeSprinklerCdA = 1
        SprayLossTypeCurvefit = 2
    End Enum
    ' Loss model numbers FindKFactor takes.
    Friend Const CONTROLVALVELOSSMODEL As Integer = 1, ONOFFVALVELOSSMODEL As Integer = 2, CAZONOFFVALVELOSSMODEL As Integer = 3

    ' Control valve types and the states a pressure control valve can fail in.
    Friend Enum ValveControlTypeEnum
        ControlPRVType = 0
        ControlPSVType = 1
        ControlFCVType = 2
    End Enum
    Friend Enum JctFailureStateEnum
        ControlPRVCouldNotCheckPressurePressureAdded = 1
        ControlPRVCouldNotCheckPressureReverseFlow = 2
        ControlPRVCouldNotCheckPressureReverseFlowPressureAdded = 3
        ControlPRVCouldNotCheckPressureFlowChoked = 4
        ControlPSVCouldNotCheckPressurePressureAdded = 5
        ControlPSVCouldNotCheckPressureReverseFlow = 6
        ControlPSVCouldNotCheckPressureReverseFlowPressureAdded = 7
        ControlPSVCouldNotCheckPressureFlowChoked = 8
    End Enum
    ' Relief valve type of a surge relief valve.
    Friend Const CSReliefValveTypeSurge As Integer = 1

    ' Source of a pump's preferred operating range.
    Friend Enum ePORSource
        SpecifiedSpeed_POR = 0
        MeasuredOrEstimated_SpeedRange1_POR = 1
        MeasuredOrEstimated_SpeedRange2_POR = 2
        MeasuredOrEstimated_SpeedRange3_POR = 3
        Std_610 = 4
    End Enum

    Friend Enum Temperature
        tDegF = 0
        tDegR = 1
        tDegC = 2
        tDegK = 3
    End Enum

    ' Slurry solids check results (ChkFluidSolids).
    Friend Const ndxNoError As Integer = 0, ndxSolidsNotSpecified As Integer = 1, ndxSolidsFractionIsZero As Integer = 2, ndxFluidSolidIsNothing As Integer = 3
    Friend Const ndxD50IsZero As Integer = 4, ndxD85IsZero As Integer = 5, ndxVoVsIsZero As Integer = 6, ndxMu_sIsZero As Integer = 7
    Friend Const ndxDensitySolidsLessPureFluid As Integer = 8, ndxBulkModulusNotSpecified As Integer = 9

    ' Convergence and unit choices of the solution control, as the progress window shows them.
    Friend Class ParameterDataClass
        Friend Const dimHead As Integer = 0, dimFlow As Integer = 4, dimMassFlow As Integer = 5, dimPressure As Integer = 6
        Friend Enum FlowTypes
            Volume = 0
            Mass = 1
        End Enum
        Friend Enum PressureTypes
            Pressure = 0
            Head = 1
        End Enum
    End Class
    Friend Class SolutionDataClass
        Friend Enum ConvergenceEnum
            Absolute = 0
            Relative = 1
            AbsoluteOrRelative = 2
            AbsoluteAndRelative = 3
        End Enum
        Friend Enum RelaxationEnum
            Automatic = 0
            User = 1
        End Enum
    End Class

    ' Run state: the stage of the solution, the batch list and its outcome.
    Friend SolutionStage As SolutionStageEnum
    Friend BatchFiles() As String = {""}
    Friend NumberOfBatchFiles As Integer
    Friend BatchFileError, BatchExportOnly, AutoVaryBatchError, AutoVaryComplete, CheckpointDisable, VacValveMgsShown As Boolean

End Module
