Option Strict Off
Option Explicit On

Partial Friend Module Units_Mod

    ''' <summary>The name the user sees for the preferred unit of a unit family.</summary>
    Friend Function GetPreferredUnitDisplayName(ByVal Family As Integer) As String
        Return GetCustomDisplayUnit(Family, ComponentData.ParameterData.PreferredUnits(Family))
    End Function


    ''' <summary>The factor that turns a time in Units into seconds.</summary>
    Friend Function ConvertTimeToSeconds(ByVal Units As String) As Single
        Return GetConversionFactor(24, Units, "seconds")
    End Function

    ''' <summary>The shown units of a family as a grid combo list ("a|b|c"), with a leading empty entry unless NoEmpty is set.</summary>
    Friend Function GetGridComboUnitString(ByVal Family As Integer, ByVal NoEmpty As Boolean) As String
        Dim Names As New List(Of String)
        For Each I As Integer In ShownUnits(Family)
            Names.Add(UnitFamily(Family).UnitType(I).AlternateUnit)
        Next
        Return If(NoEmpty, "", "|") & String.Join("|", Names)
    End Function
End Module
