Option Strict Off
Option Explicit On

''' <summary>
''' A venturi: a discharge coefficient on its throat area, or a K.
''' </summary>
Friend Class Venturi
    Inherits JunctionTypeBase

    Public FlowArea As Single
    Public FlowAreaUnits As String = ""

    Public Sub New()
        MyBase.New("Venturi", 1, 2)
        JctHasRestrictedArea = True
    End Sub

    'Its columns of the Model Data table
    Protected Overrides ReadOnly Property MDFields() As String()
        Get
            Return {"102|Loss Value|LossValueUser", "103|Flow Area|FlowArea"}
        End Get
    End Property

    Protected Overrides Function PropertiesOK(ByVal Parent As JunctionCommon) As Boolean
        Dim OK As Boolean = AddPropDef("Loss", LossValueUser >= 0)
        If LossType = lossModelEnum.lossModelCD Then OK = AddPropDef("Throat Area", UnitsExist(FlowAreaUnits) And FlowArea > 0) And OK
        Return OK
    End Function

End Class
