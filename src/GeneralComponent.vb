Option Strict Off
Option Explicit On

''' <summary>
''' A general component: a constant K, a variable loss curve, or a constant pressure drop.
''' </summary>
Friend Class GeneralComponent
    Inherits JunctionTypeBase

    Public IsConstantDP As Boolean
    Public DPConstantUser As Single
    Public DPConstantUnits As String = ""

    Public Sub New()
        MyBase.New("General Component", 1, 2)
        JctHasRestrictedArea = True
    End Sub

    'Its columns of the Model Data table
    Protected Overrides ReadOnly Property MDFields() As String()
        Get
            Return {"102|Loss Value|LossValueUser"}
        End Get
    End Property

    'The constant pressure drop in psi
    Public ReadOnly Property DPConstant() As Single
        Get
            Return If(UnitsExist(DPConstantUnits), DPConstantUser * Convert_To_psid(DPConstantUnits), 0)
        End Get
    End Property

    Protected Overrides Function PropertiesOK(ByVal Parent As JunctionCommon) As Boolean
        If IsConstantDP Then Return AddPropDef("Pressure Drop", UnitsExist(DPConstantUnits))
        Return AddPropDef("Loss", LossType = LossTypeEnum.cgVariable OrElse LossValueUser >= 0)
    End Function

End Class
