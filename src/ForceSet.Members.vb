Option Strict Off
Option Explicit On

' The set IDs of the design alerts of a force set, under the names the callers read them by.
Partial Friend Class ForceSet

    Friend ReadOnly Property DesignAlertID(ByVal Index As Integer) As Integer
        Get
            Return mvarDesignAlertSetID(Index)
        End Get
    End Property

    Friend ReadOnly Property DesignAlert(ByVal Index As Integer) As Integer
        Get
            Return mvarDesignAlertSetID(Index)
        End Get
    End Property

End Class
