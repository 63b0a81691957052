Option Strict Off
Option Explicit On

''' <summary>
''' A spray discharge (nozzle, sprinkler or sparger): flow leaves the system through its orifice
''' (a K on its flow area, a K factor or a variable curve) to the exit pressure. The solver
''' keeps the resistance of the discharge, dP = RSpray * Q^2, in RSpray (-1 when closed).
''' </summary>
Friend Class Spray
    Inherits JunctionTypeBase

    'The spray's loss types as its readers number them (SolveMod's SprayLossTypeEnum): a K on the flow area, a K factor, a curve
    Friend Shadows Enum LossTypeEnum
        cgModified = SprayLossTypeEnum.SprayLossTypeSprayCdA
        cgEvolvingClarks = SprayLossTypeEnum.SprayLossTypeSprinklerCdA
        cgVariable = SprayLossTypeEnum.SprayLossTypeCurvefit
    End Enum

    Public SprayType As Integer
    Public FlowArea As Single
    Public FlowAreaUnits As String = ""
    Public SpargerHoles As Integer = 1
    Public KFireFactor As Single = 1
    Public KFire As Single
    Public KFireUnits As String = ""
    Public ExitPressure As Single
    Public ExitPressureUnits As String = ""
    Public ExitPressureType As Integer
    Public ExitTemperature As Single
    Public ExitTemperatureUnits As String = ""
    Public PctDependentValues As Boolean

    'solver state
    Public RSpray As Single
    Public FlowState As Integer = 1
    Public ExitFlowrate As Single
    Public ExitPressureSolver As Single
    Public CdASolver As Single
    Public KFireSolver As Double
    Public SpargerHolesSolver As Integer
    Public SteadyCdA As Single
    Public LastCdA As Single
    Public SteadyKFire As Single

    Public Sub New()
        MyBase.New("Spray Discharge", 1, 1)
        JctHasRestrictedArea = True
        JctSupportsTransientData = True
    End Sub

    'Its columns of the Model Data table
    Protected Overrides ReadOnly Property MDFields() As String()
        Get
            Return {"102|Loss Value|LossValueUser", "103|Flow Area|FlowArea", "104|Exit Pressure|ExitPressure"}
        End Get
    End Property

    'Discharge coefficient times area (ft2) of the spray and sprinkler models
    Public ReadOnly Property SprayCdA() As Single
        Get
            Return CdASolver * SpargerHolesSolver
        End Get
    End Property

    Public ReadOnly Property SprinklerCdA() As Single
        Get
            Return CSng(KFireSolver * KFireFactor)
        End Get
    End Property

    ''' <summary>
    ''' Sets up the discharge for the solver: the exit pressure in psia, the orifice's Cd times
    ''' area in ft2 and the K factor in gpm/psi^0.5.
    ''' </summary>
    'The exit flow and last CdA are kept at a checkpoint
    Public Overrides Function BuildCheckpoint() As Checkpoint.CheckpointJctCommon
        Return New Checkpoint.CheckpointSpray With {.ExitFlowrate = ExitFlowrate, .LastCdA = LastCdA}
    End Function
    Public Overrides Sub LoadCheckpoint(ByVal Chk As Checkpoint.CheckpointJctCommon)
        ExitFlowrate = CSng(DirectCast(Chk, Checkpoint.CheckpointSpray).ExitFlowrate)
        LastCdA = CSng(DirectCast(Chk, Checkpoint.CheckpointSpray).LastCdA)
    End Sub

    Public Overrides Sub SetupInitialSolverData(ByRef SolverType As GlobalDeclarations.analysisTypeEnum)
        If ParentJctIndex > 0 Then ExitPressureSolver = ConvertExitValueToPressure(ParentJctIndex, ExitPressureType, ExitPressure, ExitPressureUnits, 2)
        Dim Area As Single = If(UnitsExist(FlowAreaUnits), FlowArea * Convert_To_Feet_Squared(FlowAreaUnits), 0)
        CdASolver = If(LossType = LossTypeEnum.cgModified, Area / CSng(Math.Sqrt(LossValueUser)), Area)
        SpargerHolesSolver = Math.Max(1, SpargerHoles)
        KFireSolver = If(UnitsExist(KFireUnits), KFire * Convert_To_CFS(KFireUnits), KFire)
        SteadyCdA = CdASolver
        LastCdA = CdASolver
        FlowState = 1
    End Sub

    Protected Overrides Function PropertiesOK(ByVal Parent As JunctionCommon) As Boolean
        Dim OK As Boolean = AddPropDef("Exit Pressure", UnitsExist(ExitPressureUnits))
        If LossType = LossTypeEnum.cgModified Then OK = AddPropDef("Flow Area", UnitsExist(FlowAreaUnits) And FlowArea > 0) And OK
        OK = AddPropDef("Loss", LossType = LossTypeEnum.cgVariable OrElse LossType = LossTypeEnum.cgEvolvingClarks OrElse LossValueUser >= 0) And OK
        Return OK
    End Function

End Class
