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

    ''' <summary>Name of an air valve's type (ValveType), in short for a list when Abbreviated.</summary>
    Friend Function GetVacValveTypeText(ByVal ValveType As Integer, ByVal Abbreviated As Boolean) As String
        Select Case ValveType
            Case 0 : Return If(Abbreviated, "Dual", "Vacuum Breaker and Gas Release")
            Case 1 : Return "Vacuum Breaker"
            Case 2 : Return "Gas Release"
            Case 3 : Return If(Abbreviated, "3-Stage", "Vacuum Breaker and 2-Stage Gas Release")
        End Select
        Return "Unspecified"
    End Function

    ''' <summary>Name of a reservoir's model (Tank.TankType), as the reservoir window names it.</summary>
    Friend Function GetTankTypeText(ByVal TankType As Integer) As String
        Select Case TankType
            Case 0 : Return "Infinite Reservoir"
            Case 1 : Return "Finite Open Tank"
            Case 2 : Return "Finite Closed Tank"
        End Select
        Return "Unspecified"
    End Function

End Module
