Option Explicit On

Partial Friend Module Units_Mod

    'Unit families under the names the system listing uses
    Friend Enum UnitConvertIndex
        Length_Index = UnitFamilyEnum.Length
        PressIndex = UnitFamilyEnum.Pressure
        Dens_Index = UnitFamilyEnum.Density
    End Enum

    ''' <summary>True when the unit belongs to the family and the unit lists offer it now (enabled, of the current unit system).</summary>
    Friend Function IsUnitsCurrentlyAvaiable(ByVal Family As Integer, ByVal Units As String) As Boolean
        Dim I As Integer = GetUnitIndex(Family, Units)
        Return I > 0 AndAlso ShownUnits(Family).Contains(I)
    End Function

End Module
