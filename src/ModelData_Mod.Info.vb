' The names the model information lists (ModelData_Mod.7) give to junction types, pipe loss
' categories and pipe conditions.
Partial Module ModelData_Mod

    ' Junction types by their type numbers (JctTypeEnum).
    Friend Enum UnitOps
        Branch = 1
        AreaChange = 5
        ControlValve = 9
        CheckValve = 10
        DeadEnd = 11
        GenericComponent = 13
    End Enum

    ' Pipe loss categories (FittingLossItem.addlossCatEnum).
    Friend Enum AddLossCat
        CheckValves = 2
        Transitions = 3
        GenericComponents = 5
    End Enum

    ' The losses of the transitions category, by their ID in it.
    Friend Enum AddLoss
        Contraction_Abrupt = 1
        Contraction_Conical = 2
        Expansion_Abrupt = 3
        Expansion_Conical = 4
    End Enum

    ' Pipe special conditions.
    Friend Enum HydCond
        NormalPipe = 0
        ClosedPipe = 1
    End Enum

    ' The message of a run-time error number.
    Friend Function ErrorDescription(ByVal ErrNumber As Integer) As String
        Return ErrorToString(ErrNumber)
    End Function

End Module
