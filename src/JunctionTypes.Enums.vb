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
    'ValveType past the control types (0 PRV, 1 PSV, 2 FCV, 3 pressure regulator).
    Friend Enum Model
        iCompModel_CVFixedLoss = 4
    End Enum
End Class

Partial Friend Class Pump
    'ControlIfExceeded (0 or 1).
    Friend Enum PumpControlIfExceeded
        MaintainSetpoint = 0
        RaiseBehindMe = 1
    End Enum
End Class

Partial Friend Class ReliefValve
    Friend Enum ReliefValveTypeEnum
        rvRelief = 0
        rvBreaker = 1
    End Enum
    'ValveState: relief valves start closed (0).
    Friend Enum ValveStateEnum
        Closed = 0
        Open = 1
        BackPressureIndependent = 2
    End Enum
    Friend Enum ReliefValveLossTypes
        NoLoss = 0
        JunctionArea = 1
    End Enum
    'VariableDataType of a variable loss (as the curve fit types).
    Friend Enum VariableType
        Polynomial = 1
        Tabular = 2
    End Enum
End Class

Partial Friend Class CheckValve
    'LossType: the global loss types (Cvfactor, Ffactor, KvFactor, LossCoeff) under the names of
    'the window's options, and the resistance curve.
    Friend Enum checkvalveLossType
        Cvfactor = 0
        FlowCoefficientCv = 0
        Ffactor = 1
        KvFactor = 2
        AverageLossCoeffKv = 2
        LossCoeff = 3
        AverageLossCoeffK = 3
        ReynoldsCurve = 4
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
