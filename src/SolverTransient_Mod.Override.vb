Option Compare Text
Option Strict Off
Option Explicit On

Partial Module SolverTransient_Mod

    ' The high-flow override holds the flow at the override setpoint: for this step the valve is
    ' worked out as a flow control valve on the override's setpoint and type.
    Private Sub ControlValveFCVCalc(ByRef jct As Integer, ByRef CurrentTime As Single)
        With JctObj(jct).JControlValve
            Dim VType As Integer = .ValveType, Setpoint As Single = .FlowControlSolver, CType_ As Integer = .ControlType
            .ValveType = ValveTypes.FCV : .FlowControlSolver = .OverrideControlSolver : .ControlType = .OverrideType
            ControlValveCalc(jct, CurrentTime)
            .ValveType = VType : .FlowControlSolver = Setpoint : .ControlType = CType_
        End With
    End Sub
End Module
