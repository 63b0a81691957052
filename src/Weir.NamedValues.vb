Option Strict Off
Option Explicit On

' The weir's named values: the unit families of its texts, its special conditions and sizing
' levels, and the name of its equation.
Partial Friend Class Weir

    Private Const ElevationUnitsGroup As Integer = UnitFamilyEnum.Length, SectionalAreaUnitsGroup As Integer = 1
    Private Const PressureUnitsGroup As Integer = UnitFamilyEnum.Pressure, TimeUnitsGroup As Integer = 24
    'SpecialCondition
    Private Const JctSpcNone As Integer = SpecCondEnum.SPECIAL_NONE, JctSpcIgnore As Integer = SpecCondEnum.SPECIAL_IGNORE
    'OptimizeFlag
    Private Const OptimizeFlagNone As Integer = 0, OptimizeFlagIsCostRept As Integer = 2, OptimizeFlagIsCostEst As Integer = 3, OptimizeFlagIsAutoSize As Integer = 5

    Private Function GetWeirEquationText(ByVal Equation As Integer) As String
        Select Case Equation
            Case WeirEquationEnum.Francis : Return "Francis"
            Case WeirEquationEnum.KindsvaterCarter : Return "Kindsvater-Carter"
        End Select
        Return "Unspecified"
    End Function

End Class
