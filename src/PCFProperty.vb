''' <summary>
''' Holds one named property as a pair of plain strings.
''' </summary>
Friend Class PCFProperty
    Friend Name As String
    Friend Value As String

    Public Sub New(ByVal sName As String, ByVal sValue As String)
        Name = sName
        Value = sValue
    End Sub
End Class
