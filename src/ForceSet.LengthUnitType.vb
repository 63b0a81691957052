Option Strict Off
Option Explicit On

Partial Friend Class ForceSet
    ' The length unit family (GetConversionFactor).
    Private Const UNIT_TYPE_LENGTH As Integer = UnitFamilyEnum.Length
End Class
