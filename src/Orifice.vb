Option Strict Off
Option Explicit On

''' <summary>
''' An orifice: its loss from a K or a discharge coefficient on its flow area, or a variable curve,
''' optionally exiting to a back pressure.
''' </summary>
Friend Class Orifice
    Inherits JunctionTypeBase

    Public OrificeType As Integer
    Public FlowArea As Single
    Public FlowAreaUnits As String = ""
    Public ExitType As Integer
    Public BackPressure As Single
    Public BackPressureUnits As String = ""
    Public BackPressureType As Integer
    Public BackTemperature As Single
    Public BackTemperatureUnits As String = ""

    Public FlowAreaSolver As Single
    Public BackPressureSolver As Single

    Public Sub New()
        MyBase.New("Orifice", 1, 2)
        JctHasRestrictedArea = True
    End Sub

    'Its columns of the Model Data table
    Protected Overrides ReadOnly Property MDFields() As String()
        Get
            Return {"102|Loss Value|LossValueUser", "103|Flow Area|FlowArea"}
        End Get
    End Property

    Public Overrides Sub SetupInitialSolverData(ByRef SolverType As GlobalDeclarations.analysisTypeEnum)
        FlowAreaSolver = If(UnitsExist(FlowAreaUnits), FlowArea * Convert_To_Feet_Squared(FlowAreaUnits), 0)
        If ExitType <> 0 And ParentJctIndex > 0 Then BackPressureSolver = ConvertExitValueToPressure(ParentJctIndex, BackPressureType, BackPressure, BackPressureUnits, 2)
    End Sub

    Protected Overrides Function PropertiesOK(ByVal Parent As JunctionCommon) As Boolean
        Dim OK As Boolean = AddPropDef("Loss", LossType = LossTypeEnum.cgVariable OrElse LossValueUser >= 0)
        If LossType = LossTypeEnum.cgModified Then OK = AddPropDef("Flow Area", UnitsExist(FlowAreaUnits) And FlowArea > 0) And OK
        If ExitType <> 0 Then OK = AddPropDef("Exit Pressure", UnitsExist(BackPressureUnits)) And OK
        Return OK
    End Function

End Class
