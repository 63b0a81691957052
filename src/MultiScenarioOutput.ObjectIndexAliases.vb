Option Strict Off
Option Explicit On

' A row's object index under the names the solver's output code reads it by.
Partial Friend Class MultiScenarioOutput

    Friend ReadOnly Property Item(ByVal Index As Integer) As Integer
        Get
            Return ObjIndex(Index)
        End Get
    End Property

    Friend ReadOnly Property MSOutputObjectIndex(ByVal Index As Integer) As Integer
        Get
            Return ObjIndex(Index)
        End Get
    End Property

End Class
