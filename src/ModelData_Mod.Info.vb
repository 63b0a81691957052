' The names the model information lists (ModelData_Mod.BillOfMaterialsData) give to junction types, pipe loss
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

' The sub kinds of the components the model data lists write, by component.
Friend NotInheritable Class ComponentSublevels
    Friend Enum elbow
        Unspecified = 0
        StandardThreaded = 1
        Mitre = 2
        SmoothFlanged = 3
    End Enum
    Friend Enum valve
        Unspecified = 0
    End Enum
    Friend Enum CheckValve
        Unspecified = 0
    End Enum
    Friend Enum GenComp
        Unspecified = 0
    End Enum
End Class

' Fluid kinds as the recent fluid list sorts them (GlobalDeclarations.FluidTypeEnum).
Friend NotInheritable Class ModelData
    Friend Enum FluidTypeEnum
        NotSet = GlobalDeclarations.FluidTypeEnum.Unspecified
        CPFluid = GlobalDeclarations.FluidTypeEnum.fluidtypeChempakConstant
        Multiphase = GlobalDeclarations.FluidTypeEnum.fluidtypeChempakMixture
        CoolProp = GlobalDeclarations.FluidTypeEnum.fluidCoolProp
        Manualdensity_constant = GlobalDeclarations.FluidTypeEnum.UserSpecified
    End Enum
End Class

Partial Module ModelData_Mod
    ' Model data preference choices (MDPref).
    Friend Enum cmnPrefsShow
        No = 0
        Yes = 1
    End Enum
    Friend Enum cmnPrefsInclude
        No = 0
        Yes = 1
    End Enum
End Module

Partial Module ModelData_Mod
    ' The Tag of the Model Data window's pipe elevations tab (junction tabs carry their type,
    ' the other tabs 0 to -2).
    Friend Const TAB_INPUT_PIPEELEV As Integer = -3
    ' A valve special condition of none.
    Friend Const NoValveCondition As Integer = SpecCondEnum.SPECIAL_NONE
End Module

Partial Module ModelData_Mod
    ' Junction types the raw data listing names: the pump, elbow, tee and general (user K)
    ' component of this program; the loss junctions of other programs it names (exit K,
    ' entrainment, flow split and combine, user C and Y) do not exist here (-1).
    Private Const objtypePump As Integer = JctTypeEnum.jctPump
    Private Const objtypeElbow As Integer = JctTypeEnum.jctElbow
    Private Const objtypeTee As Integer = JctTypeEnum.jctTeeWye
    Private Const objtypeUserK As Integer = JctTypeEnum.jctGenComp
    Private Const objtypeExitK As Integer = -1
    Private Const objtypeEntrainment As Integer = -1
    Private Const objtypeFlowSplit As Integer = -1
    Private Const objtypeFlowCombine As Integer = -1
    Private Const objtypeUserC As Integer = -1
    Private Const objtypeUserY As Integer = -1
End Module
