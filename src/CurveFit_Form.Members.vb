Option Strict Off
Option Explicit On

' The raw data of each pump configuration, as the pump window reads it back.
Partial Friend Class CurveFit_Form

    ''' <summary>The raw data set of configuration Index (1 to NumConfigs).</summary>
    Friend ReadOnly Property DataSet(ByVal Index As Integer) As RawDataSet
        Get
            Return mvarConfigRawData(Index)
        End Get
    End Property

End Class
