Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid.Classic

' The assigned flow window's named values: the columns of its transient grids, the time unit
' family, and the states of its options.
Partial Friend Class AssignedFlow_Form

    Private Const TransientData_PointCol As Integer = 0, TransientData_TimeCol As Integer = 1, TransientData_FlowCol As Integer = 2
    Private Const MinGridRows As Integer = 10
    'Units_Mod family of the transient times
    Private Const TimeUnits As Integer = UnitTypeEnum.unitsTime, TransientTimeUnitsX As Integer = UnitTypeEnum.unitsTime
    'ParameterData.ElevationSpecified: each new junction takes the last elevation entered
    Friend Enum ElevSpecStyleEnum1
        elevspecRepeat = 2
    End Enum
    'UseReferencePressure holds a VB Boolean
    Friend Enum xtpbool
        [False] = 0
        [True] = -1
    End Enum
    Friend Enum TransientsGridColumns
        colXvalue = TransientData_TimeCol
        colYvalue = TransientData_FlowCol
    End Enum
    Friend Enum ParameterCode
        TimeUnits = UnitTypeEnum.unitsTime
    End Enum
    'Event operators past the comparisons (Junction_Mod.GetOperatorText): the value changes over
    Friend Enum eEventConditionCode
        eventcondChanges_Over = 5
    End Enum
    'Set once the window's resources are released
    Private fTerminateCalled As Boolean

End Class
