Option Strict Off
Option Explicit On

''' <summary>
''' A screen or perforated plate: a K from the user or from its open area ratio.
''' </summary>
Friend Class Screen_Cls
    Inherits JunctionTypeBase

    Public ScreenType As Integer
    Public OpenAreaRatio As Single

    Public Sub New()
        MyBase.New("Screen", 1, 2)
        JctHasRestrictedArea = True
    End Sub

    'Its columns of the Model Data table
    Protected Overrides ReadOnly Property MDFields() As String()
        Get
            Return {"102|Loss Value|LossValueUser", "103|Open Area Ratio|OpenAreaRatio"}
        End Get
    End Property

    Protected Overrides Function PropertiesOK(ByVal Parent As JunctionCommon) As Boolean
        Return AddPropDef("Loss", LossValueUser >= 0 Or (OpenAreaRatio > 0 And OpenAreaRatio <= 1))
    End Function

End Class
