Option Strict Off
Option Explicit On

''' <summary>
''' A valve junction: its loss from a K, Cv or Kv (constant or varying with percent open), an
''' optional exit to a back pressure, and two transient data sets (opening percent, Cv or K
''' against time) started by time or by events.
''' </summary>
Friend Class Valve
    Inherits JunctionTypeBase

    Public ValveSource As valveSourceEnum
    Public AddLossID As Integer
    Public Darby3KLossType As Integer
    Public CvKvFromTable As Integer
    Public PctOpen As Single = 100
    Public ValveTypeSupportsOpenPct As Boolean = True
    Public PctDependentValues As PctDependenceEnum
    Public ExitType As Integer
    Public BackPressure As Single
    Public BackPressureUnits As String = ""
    Public BackPressureType As Integer
    Public BackTemperature As Single
    Public BackTemperatureUnits As String = ""
    Public EquivLength As Single
    Public EquivLengthUnits As String = ""
    Public GroveFlexflowUsed As Boolean
    Public AbsoluteTime As Integer

    'solver state
    Public BackPressureSolver As Single
    Public EquivLengthSolver As Single
    Public LastCv As Single
    Public LastKv As Single
    Public SteadyK As Single
    Public SteadyKv As Single
    Public CrackPressureDPSolver As Single
    Public ValveState As Integer
    Public OutputVolFlowAcc As Single
    Public OutputMassFlowAcc As Single

    Private mvarOpenPctInfo As New RawDataSet
    Private mvarTransient(1) As RawDataSet
    Private mvarRepeatTransient(1) As Boolean
    Private mvarEventParameter(1), mvarEventOperator(1) As Integer
    Private mvarEventValue(1) As Single
    Private mvarEventValueUnits(1) As String
    'the objects and locations an event watches (first and second), as JunctionCommon copies them
    Private mvarEventFirstObject(1), mvarEventFirstLocation(1), mvarEventFirstObjectIndex(1) As Integer
    Private mvarEventSecondObject(1), mvarEventSecondLocation(1), mvarEventSecondObjectIndex(1) As Integer

    Public Sub New()
        MyBase.New("Valve", 1, 2)
        mvarTransient(0) = New RawDataSet : mvarTransient(1) = New RawDataSet
        JctHasEvents = True
        JctSupportsSpecialCondition = True
        JctSupportsTransientData = True
        JctSupportsTransientDataInOutfile = True
        NumTransientOutput = 2 'its Cv and open fraction each time step, as the output file writes them
    End Sub

    'Its columns of the Model Data table
    Protected Overrides ReadOnly Property MDFields() As String()
        Get
            Return {"101|Special Condition", "102|Loss Value|LossValueUser", "103|Exit Pressure|BackPressure"}
        End Get
    End Property

    'The first (0) and second (1) transient data sets
    Default Public ReadOnly Property Item(ByVal Index As Integer) As RawDataSet
        Get
            Return mvarTransient(Index)
        End Get
    End Property

    'Percent open (X) against Cv or Kv (Y) for a valve whose loss varies with its opening
    Public Property OpenPctInfo() As RawDataSet
        Get
            Return mvarOpenPctInfo
        End Get
        Set(ByVal Value As RawDataSet)
            mvarOpenPctInfo = Value
        End Set
    End Property

    Public Property RepeatTransient(ByVal Index As Integer) As Boolean
        Get
            Return mvarRepeatTransient(Index)
        End Get
        Set(ByVal Value As Boolean)
            mvarRepeatTransient(Index) = Value
        End Set
    End Property

    Public Property EventParameter(ByVal Index As Integer) As Integer
        Get
            Return mvarEventParameter(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventParameter(Index) = Value
        End Set
    End Property

    Public Property EventOperator(ByVal Index As Integer) As Integer
        Get
            Return mvarEventOperator(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventOperator(Index) = Value
        End Set
    End Property

    Public Property EventValue(ByVal Index As Integer) As Single
        Get
            Return mvarEventValue(Index)
        End Get
        Set(ByVal Value As Single)
            mvarEventValue(Index) = Value
        End Set
    End Property

    Public Property EventValueUnits(ByVal Index As Integer) As String
        Get
            Return mvarEventValueUnits(Index)
        End Get
        Set(ByVal Value As String)
            mvarEventValueUnits(Index) = Value
        End Set
    End Property

    Public Property TransientSpecialCondition As Integer
    'Units of an elevation change across the valve's ends (JunctionCommon.PipeElevationFeet); none is entered for a valve
    Public Property ElevationDeltaUnits As String = ""

    Public Property EventFirstObject(ByVal Index As Integer) As Integer
        Get
            Return mvarEventFirstObject(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstObject(Index) = Value
        End Set
    End Property

    Public Property EventFirstLocation(ByVal Index As Integer) As Integer
        Get
            Return mvarEventFirstLocation(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstLocation(Index) = Value
        End Set
    End Property

    Public Property EventFirstObjectIndex(ByVal Index As Integer) As Integer
        Get
            Return mvarEventFirstObjectIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstObjectIndex(Index) = Value
        End Set
    End Property

    Public Property EventSecondObject(ByVal Index As Integer) As Integer
        Get
            Return mvarEventSecondObject(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondObject(Index) = Value
        End Set
    End Property

    Public Property EventSecondLocation(ByVal Index As Integer) As Integer
        Get
            Return mvarEventSecondLocation(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondLocation(Index) = Value
        End Set
    End Property

    Public Property EventSecondObjectIndex(ByVal Index As Integer) As Integer
        Get
            Return mvarEventSecondObjectIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondObjectIndex(Index) = Value
        End Set
    End Property

    Public Overrides ReadOnly Property TransientExists() As Boolean
        Get
            Return mvarTransient(0).NumDataPoints > 0 Or mvarTransient(1).NumDataPoints > 0
        End Get
    End Property

    'The transient data sets as JunctionCommon.TransientDataExists reads them
    Public Overrides ReadOnly Property TransientData(ByVal Index As Integer) As RawDataSet
        Get
            Return mvarTransient(Index)
        End Get
    End Property
    Protected Overrides Function DependentValuesArePercents() As Boolean
        Return PctDependentValues = 1
    End Function

    ''' <summary>
    ''' Percent open (0 to 100, as its callers take it: 60% open gives 60, and the output file
    ''' writes 0.6) at which the opening table gives this Cv (or Kv), by linear interpolation;
    ''' without a table the Cv is taken against the full-open Cv.
    ''' </summary>
    Public Function GetOpenPctFromCV(ByVal Cv As Single, ByVal AsPercent As Boolean) As Single
        Dim Fraction As Single
        With mvarOpenPctInfo
            If .NumDataPoints < 2 Then
                Fraction = If(LossValueUser > 0, Cv / LossValueUser, 1)
            ElseIf Cv <= .YValue(1) Then
                Fraction = .XValue(1) / 100
            ElseIf Cv >= .YValue(.NumDataPoints) Then
                Fraction = .XValue(.NumDataPoints) / 100
            Else
                For I As Integer = 2 To .NumDataPoints
                    If Cv <= .YValue(I) Then
                        Dim Span As Single = .YValue(I) - .YValue(I - 1)
                        Dim X As Single = .XValue(I - 1) + If(Span = 0, 0, (Cv - .YValue(I - 1)) / Span * (.XValue(I) - .XValue(I - 1)))
                        Fraction = X / 100
                        Exit For
                    End If
                Next
            End If
        End With
        Fraction = Math.Max(0, Math.Min(1, Fraction))
        Return Fraction * 100
    End Function

    ''' <summary>
    ''' Flow area (in2) a Cv stands for: Cv = 38 Cd A with a discharge coefficient of 0.6 (water,
    ''' gpm and psi).
    ''' </summary>
    Public Function GetAreaFromCV(ByVal Cv As Single) As Single
        Return Cv / (38.0F * 0.6F)
    End Function

    'The valve's last Cv and Kv are kept at a checkpoint
    Public Overrides Function BuildCheckpoint() As Checkpoint.CheckpointJctCommon
        Return New Checkpoint.CheckpointValve With {.LastCv = LastCv, .LastKv = LastKv}
    End Function
    Public Overrides Sub LoadCheckpoint(ByVal Chk As Checkpoint.CheckpointJctCommon)
        LastCv = DirectCast(Chk, Checkpoint.CheckpointValve).LastCv
        LastKv = DirectCast(Chk, Checkpoint.CheckpointValve).LastKv
    End Sub

    Public Overrides Sub SetupInitialSolverData(ByRef SolverType As GlobalDeclarations.analysisTypeEnum)
        If ExitType <> 0 And ParentJctIndex > 0 Then BackPressureSolver = ConvertExitValueToPressure(ParentJctIndex, BackPressureType, BackPressure, BackPressureUnits, 2)
        If UnitsExist(EquivLengthUnits) Then EquivLengthSolver = EquivLength * Convert_To_Feet(EquivLengthUnits)
        ValveState = 1
    End Sub

    'The steady Cv, Kv and K the transient data (percent or absolute) is taken from, as the check and relief valves set theirs
    Public Overrides Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)
        Dim PipeIndex As Integer = JctObj(ParentJctIndex).PipeIndex(1)
        Select Case LossType
            Case 0 'CV
                SteadyCV = LossValueUser
                SteadyKv = Cv_To_Kv(SteadyCV)
            Case 7 'KV
                SteadyCV = Kv_To_Cv(LossValueUser)
                SteadyKv = LossValueUser
            Case 1 'K
                SteadyK = LossValueUser
                SteadyCV = Cv_From_K_Fathom(PipeIndex, SteadyK, diaChangeEnum.diaSolverReduced)
                SteadyKv = Cv_To_Kv(SteadyCV)
        End Select
        LastCv = SteadyCV
        LastKv = SteadyKv
    End Sub

    Protected Overrides Function PropertiesOK(ByVal Parent As JunctionCommon) As Boolean
        Dim OK As Boolean = AddPropDef("Loss", LossType = LossTypeEnum.cgVariable OrElse LossValueUser >= 0)
        If ExitType <> 0 Then OK = AddPropDef("Exit Pressure", UnitsExist(BackPressureUnits)) And OK
        Return OK
    End Function

End Class
