Option Strict Off
Option Explicit On

' The NPSH curve's constants under the shorter name the pump code reads them by.
Partial Friend Class PumpConfig

    Friend Property NPSHCurveFitConst(ByVal Index As Integer) As Single
        Get
            Return NPSHCurveFitConstant(Index)
        End Get
        Set(ByVal Value As Single)
            NPSHCurveFitConstant(Index) = Value
        End Set
    End Property

End Class
