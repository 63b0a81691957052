Option Strict Off
Option Explicit On

' The kind of value a valve's loss table holds, as its LossType gives it.
Partial Friend Class RawDataSet

    ''' <summary>LossType 0, the default: the table holds loss factors (K) that the solver takes
    ''' through the area ratio and on into Cv.</summary>
    Friend Enum RawValueTypeEnum
        ValueTypeDefault = 0
    End Enum

End Class

' One column of a raw data set (CurveFit_Form declares one for the fluid source data).
Friend Class RawDataCol
End Class
