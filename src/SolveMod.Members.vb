Option Strict Off
Option Explicit On

' The pipe end a pipe's two-ended arrays are read at, the codes the slurry graphs read junction
' output by, and the solver's least velocity.
Partial Module SolveMod

    ''' <summary>The index of each end in a pipe's two-ended arrays such as vp(1 To 2).</summary>
    Friend Enum PipeEndPointIndex
        startPt = 1
        endPt = 2
    End Enum

    ''' <summary>The two pipes of a two-pipe junction, as PipeIndex(1 To 2) holds them.</summary>
    Friend Enum DIR
        upStream = 1
        downStream = 2
    End Enum

    ''' <summary>Flow taken as positive into the junction; any value but the surge window's
    ''' (PrimaryWindowEnum.SurgeWindow) reads the ordinary output.</summary>
    Friend Enum posdirEnum
        posinflow = 1
    End Enum

    ''' <summary>Junction output codes (OutType of GetJctOutputVars) of the pressures at the distal and
    ''' proximal ends of a slurry flow path, the numbers the same routine reads them by before a sweep.</summary>
    Friend Enum jcoutEnum
        joP = 36
        jopr = 51
    End Enum

    ''' <summary>Velocity (ft/s) a pipe with no flow is solved at, so friction still forms.</summary>
    Friend Const ZeroVelocityThresholdFPS As Double = 0.001

End Module
