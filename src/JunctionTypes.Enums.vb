Option Strict Off
Option Explicit On

' The named values the solver and the specification windows compare the junction types' integer
' fields with.

Partial Friend Class ControlValve
    'FailureActionInlet/Outlet: what the valve does when it cannot control.
    Friend Enum failureactionEnum
        failureactionopen = 0
        failureactionclosedlastposition = 1
    End Enum
    'ValveState: 0 open (controlling), 1 closed.
    Friend Enum vopenclosedenum
        vopen = 0
        vclosed = 1
    End Enum
    'SolverFailureState
    Friend Enum specialvalvefailurestateEnum
        specialvalvefailureBlockflow = 1
    End Enum
    'TransientParameter_Cv / TransientState
    Friend Enum TransientOption
        Used = 1
        UsedWorking = 2
    End Enum
    'ValveType past the control types (0 PRV, 1 PSV, 2 FCV, 3 pressure drop or regulator).
    Friend Enum Model
        iCompModel_CVFixedLoss = 4
    End Enum
    'ValveType: 0 pressure reducing (controls the outlet pressure), 1 pressure sustaining (the
    'inlet pressure), 2 flow control, 3 pressure drop control or pressure regulator, under the
    'names the valve and the solvers use.
    Friend Enum ValveTypeEnum
        ValveTypeSustainOutlet = 0
        Control = 0
        cvPressureIndepent = 0
        ValveTypeSustainInlet = 1
        Velocity = 1
        cvPressureDependent = 1
        ValveTypeFlowControl = 2
        cvFlow = 2
        flowController = 2
        FlowRegulator = 2
        ValveTypePressureDrop = 3
        cvTCV = 3
        PressureRegulator = 3
        'relief valve types (ReliefValve.ValveType) as the state checks name them
        valvetypeRVGT = 1
        valvetypePVB = 3
        valvetypeAVB = 2
    End Enum
    Friend Enum ValveStateEnum
        Closed = 1
        stateClosed = 1
    End Enum
    'ControlType: 0 the control value is a pressure (or head) for the pressure valves and a
    'volumetric flow for the flow valves, else a mass flow.
    Friend Enum ControlTypeEnum
        ctPressure = 0
    End Enum
    Friend Enum controlValueTypeEnum
        Concentration_Volume = 0
    End Enum
End Class

Partial Friend Class Pump
    'TransientModel: 0 on its curve, 1 speed or flow in time, 5 four quadrant, 7 no transient.
    Friend Enum ptModels
        QCurve = 0
        KinDeg = 1
        FourQuad = 5
        Constrained = 7
    End Enum
    'ControlIfExceeded (0 or 1).
    Friend Enum PumpControlIfExceeded
        MaintainSetpoint = 0
        RaiseBehindMe = 1
    End Enum
End Class

Partial Friend Class ReliefValve
    'ValveType: 1 internal, 2 at an exit, 3 inline at an exit.
    Friend Enum ReliefValveTypeEnum
        rvBreaker = 1
        rvRelief = 2
    End Enum
    Friend Enum ValveTypeEnum
        BulkeheadControl = 3
    End Enum
    'ValveState: relief valves start closed (0).
    Friend Enum ValveStateEnum
        Closed = 0
        Open = 1
        BackPressureIndependent = 2
    End Enum
    'The loss types whose Cv comes from the valve's maximum Cv (5 from Cv, 8 from Kv).
    Friend Enum ReliefValveLossTypes
        JunctionArea = 5
        NoLoss = 8
    End Enum
    'LossType: 0 Cv, 1 K, 2 and 3 a variable curve, 7 Kv.
    Friend Enum LossTypeEnum
        K = 1
        cgVariable = 2
    End Enum
    Friend Enum FitTypeEnum
        ftUserSpecified = -2
    End Enum
    'VariableDataType of a variable loss: 0 a line from the blowdown to the overpressure with one
    'full open loss value, 1 the loss data table (as the valve's setup and model file read them).
    Friend Enum VariableType
        Polynomial = 0
        Tabular = 1
    End Enum
    'CrackPressureType: 0 a head (gauge, a drop over the back pressure), 1 a pressure (absolute,
    'a spring setting).
    Friend Enum CrackPressureTypeEnum
        cpPressureDrop = 0
        CrackPressureTypeGauge = 0
        cpSpringSetting = 1
        CrackPressureTypeAbsolute = 1
    End Enum
End Class

Partial Friend Class CheckValve
    'LossType: 0 Cv, 1 K, 7 Kv, 3 the resistance curve (2, an old type, is read as Cv), also under
    'the names of the window's options.
    Friend Enum checkvalveLossType
        Cvfactor = 0
        FlowCoefficientCv = 0
        Ffactor = 1
        KvFactor = 7
        AverageLossCoeffKv = 7
        LossCoeff = 1
        AverageLossCoeffK = 1
        ReynoldsCurve = 3
    End Enum
    'OptimizeFlag
    Friend Enum checkvalveOptiSizeType
        optiWeightInSizing = 1
        optiCostSizing = 2
        optiCostReport = 3
    End Enum
    'DynamicPerformanceDataSource: 0 to 4 the valve kinds of the library data, 5 the user's data.
    Friend Enum checkvalveInputDataSourceType
        UserDefinedData = 5
    End Enum
    'LossType values whose loss the valve holds as a Cv: a Cv (0) or a Kv (2).
    Friend Enum CheckValveLossTypes
        LossValueUser = 0
        LossValueKUsCV = 2
    End Enum
    Friend Enum FitTypeEnum
        ftUserSpecified = -2
    End Enum
End Class

Partial Friend Class AssignedFlow
    'Position: 0 flow into the system, 1 out of it.
    Friend Enum flowOptionEnum
        InFlow = 0
        OutFlow = 1
    End Enum
    'FlowType: 0 volumetric, 1 mass.
    Friend Enum flowRadioEnum
        VolumetricFlow = 0
        MassFlow = 1
    End Enum
    Friend Enum PositionEnums
        Upstream = 0
        Downstream = 1
    End Enum
End Class

Partial Friend Class SurgeTank
    'InitialCheckValveState of a one-way surge tank's check valve (as the check box's state:
    'checked is open).
    Friend Enum CheckValveStateEnum
        Open = 1
    End Enum
End Class

Partial Friend Class Tank
    'PctDependentValues: 1 when the transient values are a percent of the steady values.
    Friend Enum PctDependentValuesEnum
        pctDependentAbsolute = 0
        pctDependentPercent = 1
    End Enum
End Class

Partial Friend Class GasAccumulator
    'FlowRestrictor and ConnectorPipe: 0 when there is none.
    Friend Enum flowRestrictorType
        unspecified = 0
    End Enum
    Friend Enum connectorPipeType
        unspecified = 0
    End Enum
End Class

Partial Friend Class TeeWye
    'LossType: 0 basic, 1 detailed, 2 simple (one velocity head per branch, no loss model).
    Friend Enum lossTypeEnum
        UseOneSigmaVelHeads = 2
    End Enum
End Class

Partial Module Pipe_Mod
    'ReferencePressureLocation of a pipe's series reference pressure: 1 upstream, 2 downstream.
    Friend Enum ReferencePressureLocationEnum
        refpressLocation_Up = 1
    End Enum
    'Force sets as the graph lists them, by the kind of node they are taken at: between two pipe
    'points (a fitting's force or head), at one point (grade pressure), or at an exit (the content
    'change of the connected pipes).
    Friend Enum ForceSetType_GT
        FittingForce = enumForceSetNodeType.NodeTypeDifference
        FittingHead = enumForceSetNodeType.NodeTypeDifferenceMulti
        GradePressure = enumForceSetNodeType.NodeTypePoint
        ConnectedPipeContentChange = enumForceSetNodeType.NodeTypeDifferenceExit
        ForcesConnectedPipeContentChange = enumForceSetNodeType.NodeTypeDifferenceExitMulti
    End Enum
End Module
