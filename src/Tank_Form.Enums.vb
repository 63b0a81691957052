Option Strict Off
Option Explicit On

' The reservoir window's named values: the reservoir models, what is known initially, and the
' program numbers its lists depend on.
Partial Friend Class Tank_Form

    'Tank.TankType
    Private Const InfiniteReservoir As Integer = 0, FiniteCapacityReservoir As Integer = 1, FiniteCapacityTank As Integer = 2
    'CMB_Known_Initially: the liquid level (the HGL), the surface pressure, or both
    Friend Enum TankKnownEnum
        TankKnownLiquidLevelOnly = 0
        TankKnownSurfacePressureOnly = 1
        TankKnownLiquidLevelAndPressure = 2
    End Enum
    Friend Enum JctVar
        HGL = TankKnownEnum.TankKnownLiquidLevelOnly
    End Enum
    'Programs with their own lists: the one with fixed transient models only; this one with XTS
    Friend Enum AppIDEnum
        aid_2K_MPS = appNumbers.appNumberMercury
    End Enum
    Friend Enum APP_NUMBER
        ImpCAD_XTS = appNumbers.appNumberXStream
        Piezo_Series_II = appNumbers.appNumberImpulse
    End Enum
    Friend NotInheritable Class ComponentDataCommon
        Friend Enum myCustomTypes
            JunctionType = 2
        End Enum
    End Class
    'SteamCalcProp's phase: left to the steam tables
    Friend Enum stmphaseEnum
        stmphaseUndefined = -1
    End Enum

End Class
