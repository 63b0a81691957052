Option Strict Off
Option Explicit On

''' <summary>
''' A sudden or gradual area change between two pipes: a K (user or from the geometry) based on
''' the smaller pipe's area.
''' </summary>
Friend Class AreaChange
    Inherits JunctionTypeBase

    Public Transition As Integer
    Public Angle As Single

    Public Sub New()
        MyBase.New("Area Change", 1, 2)
        JctHasRestrictedArea = True
    End Sub

    'Its columns of the Model Data table
    Protected Overrides ReadOnly Property MDFields() As String()
        Get
            Return {"102|Loss Value|LossValueUser", "103|Angle|Angle"}
        End Get
    End Property

    ''' <summary>The loss value, which the solvers read as .JAreaChange(DiaChange).</summary>
    Default Public ReadOnly Property Item(ByVal DiaChange As diaChangeEnum) As Single
        Get
            Return LossValue(DiaChange)
        End Get
    End Property

    Protected Overrides Function PropertiesOK(ByVal Parent As JunctionCommon) As Boolean
        Return AddPropDef("Loss Coefficient", LossValueUser >= 0 Or Transition > 0)
    End Function

End Class
