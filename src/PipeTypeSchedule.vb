''' <summary>
''' One type (schedule or pressure class) of a size of a pipe material in the pipe material
''' library: its inner diameter, wall thickness and, for non-circular pipes, the two cross-section
''' dimensions, each with its units, and the friction data sets (roughness models and values) it
''' offers by name.
''' </summary>
Friend Class PipeTypeSchedule
    Friend Property Name As String = ""
    Friend Property ID As Single
    Friend Property IDUnits As String = "inches"
    Friend Property WallThickness As Single
    Friend Property WallThicknessUnits As String = "inches"
    Friend Property NonCylinder1 As Single
    Friend Property NonCylinder1Units As String = "inches"
    Friend Property NonCylinder2 As Single
    Friend Property NonCylinder2Units As String = "inches"
    ''' <summary>The friction data set used when none is named.</summary>
    Friend Property FrictionDataSetDefault As String = ""

    Private ReadOnly FrictionSets As New List(Of Tuple(Of String, Integer, Single, String))

    Friend ReadOnly Property WallThicknessFeet As Single
        Get
            Return WallThickness * Units_Mod.Convert_To_Feet(WallThicknessUnits)
        End Get
    End Property

    ''' <summary>Adds a friction data set: its name, friction model, value and the value's units.</summary>
    Friend Sub AddFrictionDataSet(ByVal SetName As String, ByVal Model As Integer, ByVal Value As Single, ByVal ValueUnits As String)
        FrictionSets.Add(Tuple.Create(SetName, Model, Value, ValueUnits))
    End Sub

    ''' <summary>The number (from 1) of the friction data set named SetName, or 0; a Start above 0 searches from there.</summary>
    Friend Function FrictionDataSetIndex(ByVal SetName As String, ByVal Start As Integer) As Integer
        For i As Integer = Math.Max(Start, 1) To FrictionSets.Count
            If String.Equals(FrictionSets(i - 1).Item1, SetName, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return 0
    End Function

    Friend ReadOnly Property FrictionModel(ByVal Index As Integer) As Integer
        Get
            Return FrictionSets(Index - 1).Item2
        End Get
    End Property

    Friend ReadOnly Property FrictionValue(ByVal Index As Integer) As Single
        Get
            Return FrictionSets(Index - 1).Item3
        End Get
    End Property

    Friend ReadOnly Property FrictionValueUnits(ByVal Index As Integer) As String
        Get
            Return FrictionSets(Index - 1).Item4
        End Get
    End Property
End Class
