Option Strict Off
Option Explicit On

Partial Friend Module Junction_Mod

    ''' <summary>
    ''' Loss factor K (on the pipe velocity) of an orifice of discharge coefficient Cd whose flow
    ''' area is AreaRatio times the pipe's: the pressure drop is that of the jet, (1/(Cd·AR))²
    ''' velocity heads less the approach velocity head.
    ''' </summary>
    Friend Function K_Orifice_From_Cd(ByVal Cd As Double, ByVal AreaRatio As Double) As Single
        If Cd <= 0 OrElse AreaRatio <= 0 Then Return 0
        Return CSng((1 - AreaRatio ^ 2) / (Cd * AreaRatio) ^ 2)
    End Function

End Module
