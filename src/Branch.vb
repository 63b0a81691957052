Option Strict Off
Option Explicit On

''' <summary>
''' A branch: where any number of pipes meet, with an optional flow into or out of the system
''' (boundary flow), and for each connected pipe an entrance and exit K and an elevation above
''' the branch.
''' </summary>
Friend Class Branch
    Inherits JunctionTypeBase

    Public BoundaryFlow As Single
    Public BoundaryFlowUnits As String = ""
    Public BoundaryFlowType As Integer
    Public BoundaryTemperature As Single
    Public BoundaryTemperatureUnits As String = ""
    Public ElevationDeltaUnits As String = ""
    Public PctDependentValues As Boolean
    Public ResistanceDataExists As Boolean

    Public BoundaryFlowSolver As Single
    Public SteadyFlow As Single

    Private mvarK_In(25), mvarK_Out(25), mvarElevationDelta(25) As Single

    Private ReadOnly mvarTransient() As RawDataSet = {New RawDataSet, New RawDataSet}

    'The first (0) and second (1) transient data sets of the boundary flow
    Default Public ReadOnly Property Item(ByVal Index As Integer) As RawDataSet
        Get
            Return mvarTransient(Index)
        End Get
    End Property

    Public Sub New()
        MyBase.New("Branch", 1, 0)
        JctHasPipeValues = True
        JctSupportsTransientData = True
    End Sub

    'Its columns of the Model Data table
    Protected Overrides ReadOnly Property MDFields() As String()
        Get
            Return {"102|Imposed Flow|BoundaryFlow"}
        End Get
    End Property

    Public Property K_In(ByVal PipeSlot As Integer) As Single
        Get
            Return If(PipeSlot > UBound(mvarK_In), 0, mvarK_In(PipeSlot))
        End Get
        Set(ByVal Value As Single)
            If PipeSlot > UBound(mvarK_In) Then ReDim Preserve mvarK_In(PipeSlot)
            mvarK_In(PipeSlot) = Value
            If Value <> 0 Then ResistanceDataExists = True
        End Set
    End Property

    Public Property K_Out(ByVal PipeSlot As Integer) As Single
        Get
            Return If(PipeSlot > UBound(mvarK_Out), 0, mvarK_Out(PipeSlot))
        End Get
        Set(ByVal Value As Single)
            If PipeSlot > UBound(mvarK_Out) Then ReDim Preserve mvarK_Out(PipeSlot)
            mvarK_Out(PipeSlot) = Value
            If Value <> 0 Then ResistanceDataExists = True
        End Set
    End Property

    Public Property ElevationDelta(ByVal PipeSlot As Integer) As Single
        Get
            Return If(PipeSlot > UBound(mvarElevationDelta), 0, mvarElevationDelta(PipeSlot))
        End Get
        Set(ByVal Value As Single)
            If PipeSlot > UBound(mvarElevationDelta) Then ReDim Preserve mvarElevationDelta(PipeSlot)
            mvarElevationDelta(PipeSlot) = Value
        End Set
    End Property

    'The elevation of a pipe's end above the branch, in feet
    Public ReadOnly Property PipeElevDeltaFt(ByVal PipeSlot As Integer) As Single
        Get
            If Not UnitsExist(ElevationDeltaUnits) Then Return 0
            Return ElevationDelta(PipeSlot) * Convert_To_Feet(ElevationDeltaUnits)
        End Get
    End Property

    'The K of a pipe's connection: entering the branch (direction 1) or leaving it
    Public ReadOnly Property Resistance(ByVal PipeSlot As Integer, ByVal Direction As Integer) As Single
        Get
            Return If(Direction = 1, K_In(PipeSlot), K_Out(PipeSlot))
        End Get
    End Property

    Public ReadOnly Property IsThereBoundaryFlow() As Boolean
        Get
            Return BoundaryFlow <> 0 And UnitsExist(BoundaryFlowUnits)
        End Get
    End Property

    Public Overrides ReadOnly Property TransientExists() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property TransientData(ByVal Index As Integer) As RawDataSet
        Get
            Return mvarTransient(Index)
        End Get
    End Property
    Protected Overrides Function DependentValuesArePercents() As Boolean
        Return PctDependentValues
    End Function

    ''' <summary>
    ''' The boundary flow for the solver: mass flow in lbm/s when it is given as a mass flow (type
    ''' 0), otherwise volumetric flow in ft3/s; positive into the system.
    ''' </summary>
    'The boundary flow is kept at a checkpoint
    Public Overrides Function BuildCheckpoint() As Checkpoint.CheckpointJctCommon
        Return New Checkpoint.CheckpointBranch With {.BoundaryFlowSolver = BoundaryFlowSolver}
    End Function
    Public Overrides Sub LoadCheckpoint(ByVal Chk As Checkpoint.CheckpointJctCommon)
        BoundaryFlowSolver = CSng(DirectCast(Chk, Checkpoint.CheckpointBranch).BoundaryFlowSolver)
    End Sub

    Public Overrides Sub SetupInitialSolverData(ByRef SolverType As GlobalDeclarations.analysisTypeEnum)
        If Not IsThereBoundaryFlow Then
            BoundaryFlowSolver = 0
        ElseIf BoundaryFlowType = 0 Then
            BoundaryFlowSolver = BoundaryFlow * Convert_To_lbm_s(BoundaryFlowUnits)
        Else
            BoundaryFlowSolver = BoundaryFlow * Convert_To_CFS(BoundaryFlowUnits)
        End If
        SteadyFlow = BoundaryFlowSolver
    End Sub

End Class
