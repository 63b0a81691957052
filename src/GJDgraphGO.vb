' The names the slurry system curve code (RENVEVIAGraphFunctions) gives to junction types, copy
' levels, unit families, solver runs and output archives, on this program's values.
Friend NotInheritable Class GJDgraphGO

    Friend Enum jcttype
        ' No junction of this program is a slurry machine.
        GCSlurryMachine = -1
        jctTank = JctTypeEnum.jctTank
        jctPump = JctTypeEnum.jctPump
    End Enum

    ' JunctionCommon.CopyMeFrom levels.
    Friend Enum CopyType
        copyBASIC = 0
    End Enum

    ' Unit families.
    Friend Enum DomainType
        dLength = 0
    End Enum

    Friend Enum Solver_Modes
        reSolveMode = SolveMod.runsolverEnum.runsolverGraph
    End Enum

    ' ScenarioMgr.UnarchiveOutput archives.
    Friend Enum OutArchiveSetting
        ActiveArch = 1
    End Enum

End Class
