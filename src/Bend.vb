Option Strict Off
Option Explicit On

''' <summary>
''' A bend (elbow): its K from the user, from the bend's radius to diameter ratio and angle, from
''' Darby's 3-K method or as an equivalent pipe length.
''' </summary>
Friend Class Bend
    Inherits JunctionTypeBase

    Public ElbowType As CommonEnumerations.ElbowType
    Public R_D As Single = 1
    Public Angle As Single = 90
    Public Darby3KLossType As Integer
    Public EquivLength As Single
    Public EquivLengthUnits As String = ""

    Public EquivLengthSolver As Single

    Public Sub New()
        MyBase.New("Bend", 1, 2)
        JctHasRestrictedArea = True
    End Sub

    'Its columns of the Model Data table
    Protected Overrides ReadOnly Property MDFields() As String()
        Get
            Return {"102|Loss Value|LossValueUser", "103|Radius / Diameter|R_D", "104|Angle|Angle"}
        End Get
    End Property

    Public Overrides Sub SetupInitialSolverData(ByRef SolverType As GlobalDeclarations.analysisTypeEnum)
        If UnitsExist(EquivLengthUnits) Then EquivLengthSolver = EquivLength * Convert_To_Feet(EquivLengthUnits)
    End Sub

    Protected Overrides Function PropertiesOK(ByVal Parent As JunctionCommon) As Boolean
        Return AddPropDef("Loss", LossValueUser >= 0 Or ElbowType <> 0 Or R_D > 0)
    End Function

End Class
