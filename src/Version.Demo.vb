' The junction, fluid and wave speed kinds the demonstration model checks name.
Partial Module Version

    Private Const JT_JOIN_BRANCH As Integer = JctTypeEnum.jctBranch
    Private Const JT_PLENUM_OPEN As Integer = JctTypeEnum.jctTank
    Private Const JT_WYE As Integer = JctTypeEnum.jctTeeWye
    Private Const JT_ISOLATION_VALVE As Integer = JctTypeEnum.JctManVlv
    Private Const JT_DEAD_END As Integer = JctTypeEnum.jctDeadEnd
    Private Const FP_LIQUID As Integer = FluidTypeEnum.Liquid
    ' Pipe wave speed found by the program (not entered by the user).
    Private Const WS_AUTOMATIC As Integer = WaveSpeedEnum.UserSpecified + 1

End Module
