''' <summary>
''' One pump operating configuration. Each curve fit keeps its constants in three forms: user units
''' as stored in the model file, solver values made by SetupSolverConstants, and solver-unit values
''' made by SetupConstantsSolverUnits.
''' </summary>
Friend Class PumpConfig

    'Note: units passed into public property calls are always default units (i.e. they map to property's default units)

    Friend ConfigName As String
    Friend RPM As Single
    Friend ImpellerDia As Single
    Friend ImpellerDiaUnits As String
    Friend IGV_Angle As Single
    Friend CompressorMapType As CompressorMapTypeEnum
    Friend MaxGraphX As Single

    'pump curve's constants and data
    Friend CurveFitType As Integer
    ''' <summary>
    ''' The count, not the array length, bounds the indexed accessors and loops. ReDim(n) elsewhere
    ''' makes n+1 slots, so arrays can hold one slot more than the count.
    ''' </summary>
    Friend NumCurveFitConsts As Integer
    Private mvarCurveFitConstant() As Single
    Private mvarCurveFitConstantSolverUnits() As Single
    Friend RawDataFileName As String
    Friend NPSHCurveFitType As Integer
    Friend NumNPSHCurveFitConsts As Integer
    Private mvarNPSHCurveFitConstant() As Single
    Friend NPSHAffinityExponent As Single
    Friend NPSHMinAllowable As Single
    Friend EffCurveFitType As Integer
    Friend NumEffCurveFitConsts As Integer
    Private mvarEffCurveFitConstant() As Single
    Private mvarEffCurveFitConstantSolverUnits() As Single

    'pump runout properties
    Friend RunoutFlowType As Integer                    'original runout flowtype that transitions to elevation head flowtype as pump speed check is highest
    Friend RunoutFlow As Single
    Friend RunoutFlowEstimated As Single                'runout flow value used in invalid runout speed routine
    Friend RunoutFlowUnits As String

    'pump final BEP values
    Friend BEPUser As Single
    Friend BEPUserUnits As String
    Friend BEPCalc As Single
    Friend LastBEPDensity As Single                     'density used by pump to calculate BEPCalc

    'pump preferred operating range properties
    Friend PORSourceType As Integer
    Friend PORUpper As Single
    Friend PORLower As Single

    'pump allowable operating range properties
    Friend AORLowFlowFullSpeed As Single
    Friend AORLowFlowMinSpeed As Single
    Friend AORHighFlowFullSpeed As Single
    Friend AORHighFlowMinSpeed As Single
    Friend AORFlowUnits As String

    Private mvarCurveFitConstantSolver() As Single
    Private mvarNPSHCurveFitConstantSolver() As Single
    Private mvarEffCurveFitConstantSolver() As Single
    Friend ImpellerDiaSolver As Single

    Private mvarNPSHDataExists As Boolean
    Private mvarEfficiencyDataExists As Boolean

    'enables the copy of how the pump properties are configured to another junction's pump
    Friend Sub CopyCurveConstantsFrom(ByRef TempJctObj As JunctionCommon, ByRef ConfigIndex As Integer)
        ' In EXE_Mode any failing statement is skipped silently. A failure part way through leaves
        ' some fields copied and others still holding their earlier values.
        If EXE_Mode Then On Error Resume Next

        Dim i As Integer
        Dim TempPumpConfig As PumpConfig

        TempPumpConfig = TempJctObj.JPump.PumpConfig(ConfigIndex)

        With TempPumpConfig
            'curve constants
            Me.CurveFitType = .CurveFitType
            Me.NumCurveFitConsts = .NumCurveFitConsts
            ' ReDim(n) clears the array and makes slots 0..n. The loop fills only 0..n-1, so the
            ' extra slot stays zero.
            ReDim Me.mvarCurveFitConstant(.NumCurveFitConsts)
            ReDim Me.mvarCurveFitConstantSolver(.NumCurveFitConsts)
            For i = 0 To .NumCurveFitConsts - 1
                ' This reads through the source's bounded accessors, which return 0 for an index
                ' outside the source's own count.
                Me.mvarCurveFitConstant(i) = .CurveFitConstant(i)
                Me.mvarCurveFitConstantSolver(i) = .CurveFitConstantSolver(i)
            Next
            Me.NPSHCurveFitType = .NPSHCurveFitType
            Me.NumNPSHCurveFitConsts = .NumNPSHCurveFitConsts
            ReDim Me.mvarNPSHCurveFitConstant(.NumNPSHCurveFitConsts)
            ReDim Me.mvarNPSHCurveFitConstantSolver(.NumNPSHCurveFitConsts)
            For i = 0 To .NumNPSHCurveFitConsts - 1
                Me.mvarNPSHCurveFitConstant(i) = .NPSHCurveFitConstant(i)
                Me.mvarNPSHCurveFitConstantSolver(i) = .NPSHCurveFitConstantSolver(i)
            Next
            Me.EffCurveFitType = .EffCurveFitType
            Me.NumEffCurveFitConsts = .NumEffCurveFitConsts
            ReDim Me.mvarEffCurveFitConstant(.NumEffCurveFitConsts)
            ReDim Me.mvarEffCurveFitConstantSolver(.NumEffCurveFitConsts)
            For i = 0 To .NumEffCurveFitConsts - 1
                Me.mvarEffCurveFitConstant(i) = .EffCurveFitConstant(i)
                Me.mvarEffCurveFitConstantSolver(i) = .EffCurveFitConstantSolver(i)
            Next

            ' The flags are copied, not recomputed, so they describe the source's data.
            ' RawDataFileName is not copied here.
            Me.mvarNPSHDataExists = .NPSHDataExists
            Me.mvarEfficiencyDataExists = .EfficiencyDataExists
        End With

        TempPumpConfig = Nothing

    End Sub

    ''' <summary>
    ''' Sets defaults. The value -1 marks RPM, diameter, MaxGraphX, IGV angle, POR and AOR as unset.
    ''' Each fit starts with five zero constants, so the data-exist checks report no NPSH or
    ''' efficiency data until some constant is positive.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        If EXE_Mode Then On Error Resume Next

        Dim i As Integer

        Me.ConfigName = "Default"
        Me.RPM = -1
        Me.ImpellerDia = -1
        Me.ImpellerDiaUnits = "None"
        Me.CompressorMapType = CompressorMapTypeEnum.TYPE_NONDIMENSIONAL
        Me.IGV_Angle = -1
        Me.MaxGraphX = -1

        'pump curve's constants and data
        Me.CurveFitType = 1     'log10(y) = A + B*X + …
        Me.NumCurveFitConsts = 5
        ' ReDim(n - 1) gives exactly n slots (0..4). ParseData fills these arrays in place without
        ' resizing, so this size limits how many constants a later parse can store.
        ReDim Me.mvarCurveFitConstant(Me.NumCurveFitConsts - 1)
        ReDim Me.mvarCurveFitConstantSolver(Me.NumCurveFitConsts - 1)
        For i = 0 To Me.NumCurveFitConsts - 1
            Me.mvarCurveFitConstant(i) = 0
            Me.mvarCurveFitConstantSolver(i) = 0
        Next
        Me.RawDataFileName = "None"
        Me.NPSHCurveFitType = 1     'log10(y) = A + B*X + …
        Me.NumNPSHCurveFitConsts = 5
        ReDim Me.mvarNPSHCurveFitConstant(Me.NumNPSHCurveFitConsts - 1)
        ReDim Me.mvarNPSHCurveFitConstantSolver(Me.NumNPSHCurveFitConsts - 1)
        For i = 0 To Me.NumNPSHCurveFitConsts - 1
            Me.mvarNPSHCurveFitConstant(i) = 0
            Me.mvarNPSHCurveFitConstantSolver(i) = 0
        Next
        Me.NPSHAffinityExponent = 2
        Me.NPSHMinAllowable = -9999
        Me.EffCurveFitType = 1      'log10(y) = A + B*X + …
        Me.NumEffCurveFitConsts = 5
        ReDim Me.mvarEffCurveFitConstant(Me.NumEffCurveFitConsts - 1)
        ReDim Me.mvarEffCurveFitConstantSolver(Me.NumEffCurveFitConsts - 1)
        For i = 0 To Me.NumEffCurveFitConsts - 1
            Me.mvarEffCurveFitConstant(i) = 0
            Me.mvarEffCurveFitConstantSolver(i) = 0
        Next

        'runout properties:  Use same flow type as intake flow type.
        Me.RunoutFlowType = ParameterData.FlowType
        Me.RunoutFlowType = ParameterData.FlowType
        Me.RunoutFlow = 0
        Me.RunoutFlowUnits = "None"

        'BEP values
        Me.BEPUser = 0
        Me.BEPUserUnits = "None"
        Me.BEPCalc = 0
        Me.LastBEPDensity = -1

        'PORs
        Me.PORSourceType = -1
        Me.PORUpper = -1
        Me.PORLower = -1

        'AORs
        Me.AORLowFlowFullSpeed = -1
        Me.AORLowFlowMinSpeed = -1
        Me.AORHighFlowFullSpeed = -1
        Me.AORHighFlowMinSpeed = -1
        Me.AORFlowUnits = "None"

    End Sub

    Friend Sub New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Writes one comma-separated record. The field order must match ParseData exactly. The default
    ''' 9999 writes every block; a lower BuildToVersionNum leaves out the later blocks, the same way
    ''' ParseData skips them by DataStringVersion.
    ''' </summary>
    Friend Overloads Function BuildData(Optional ByRef BuildToVersionNum As Integer = 9999) As String
        Dim szData As New System.Text.StringBuilder
        Dim i As Integer


        If EXE_Mode Then On Error Resume Next

        szData.Append("")

        ' Every field, this first one included, is written with a leading comma, so the record
        ' starts with a separator.
        szData.Append("," & RemoveFluidComma(ConfigName, "", True))
        szData.Append("," & CDecimalWrite(ToSTR(RPM)))
        szData.Append("," & CDecimalWrite(ToSTR(ImpellerDia)))
        szData.Append("," & ImpellerDiaUnits.Trim)
        szData.Append("," & CDecimalWrite(ToSTR(MaxGraphX)))
        szData.Append("," & CDecimalWrite(ToSTR(CurveFitType)))
        szData.Append("," & CDecimalWrite(ToSTR(NumCurveFitConsts)))
        For i = 0 To NumCurveFitConsts - 1
            szData.Append("," & CDecimalWrite(mvarCurveFitConstant(i).ToString))
        Next i
        szData.Append("," & RemoveFluidComma(RawDataFileName, "", True))
        szData.Append("," & CDecimalWrite(ToSTR(NPSHCurveFitType)))
        szData.Append("," & ToSTR(NumNPSHCurveFitConsts))
        For i = 0 To NumNPSHCurveFitConsts - 1
            szData.Append("," & CDecimalWrite(ToSTR(mvarNPSHCurveFitConstant(i))))
        Next i
        szData.Append("," & CDecimalWrite(ToSTR(NPSHAffinityExponent)))
        szData.Append("," & CDecimalWrite(ToSTR(NPSHMinAllowable)))
        szData.Append("," & CDecimalWrite(ToSTR(EffCurveFitType)))
        szData.Append("," & CDecimalWrite(ToSTR(NumEffCurveFitConsts)))
        For i = 0 To NumEffCurveFitConsts - 1
            szData.Append("," & CDecimalWrite(ToSTR(mvarEffCurveFitConstant(i))))
        Next i
        szData.Append("," & CDecimalWrite(ToSTR(RunoutFlowType)))
        szData.Append("," & CDecimalWrite(ToSTR(RunoutFlow)))
        szData.Append("," & RunoutFlowUnits.Trim)

        'data added w/ version 1
        If BuildToVersionNum >= 1 Then
            szData.Append("," & CDecimalWrite(ToSTR(BEPUser)))
            szData.Append("," & BEPUserUnits.Trim)
        End If
        ' This clears BEPUser whenever its units are not recognised, even when the version leaves
        ' the BEP fields out. It runs after the append, so this call still writes the old value.
        If UnitsExist(BEPUserUnits) = False Then
            BEPUser = 0
        End If

        'data added w/ version 11
        If BuildToVersionNum >= 11 Then
            szData.Append("," & CDecimalWrite(ToSTR(PORSourceType)))
            szData.Append("," & CDecimalWrite(ToSTR(PORUpper)))
            szData.Append("," & CDecimalWrite(ToSTR(PORLower)))
            szData.Append("," & CDecimalWrite(ToSTR(AORLowFlowFullSpeed)))
            szData.Append("," & CDecimalWrite(ToSTR(AORLowFlowMinSpeed)))
            szData.Append("," & CDecimalWrite(ToSTR(AORHighFlowFullSpeed)))
            szData.Append("," & CDecimalWrite(ToSTR(AORHighFlowMinSpeed)))
            ' AORFlowUnits is the only units field guarded against Nothing. The other units fields
            ' are trimmed directly and must not be Nothing.
            If AORFlowUnits Is Nothing Then
                szData.Append(",None")
            Else
                szData.Append("," & AORFlowUnits.Trim)
            End If
        End If

        'data added w/ version 15
        If BuildToVersionNum >= 15 Then
            ' The enum is written as its integer value, and ParseData reads it back with
            ' GetIntegerData.
            szData.Append("," & CDecimalWrite(ToSTR(CInt(CompressorMapType))))
            szData.Append("," & CDecimalWrite(ToSTR(IGV_Angle)))
        End If

        Return szData.ToString
    End Function

    ''' <summary>
    ''' This is the default property, so config(i) reads or writes an NPSH constant. Out of range,
    ''' Get returns 0 and Set is ignored.
    ''' </summary>
    Default Friend Property NPSHCurveFitConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next

            If (Index >= 0) And (Index < Me.NumNPSHCurveFitConsts) Then
                NPSHCurveFitConstant = mvarNPSHCurveFitConstant(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next

            If (Index >= 0) And (Index < Me.NumNPSHCurveFitConsts) Then
                mvarNPSHCurveFitConstant(Index) = Value
            End If
        End Set
    End Property

    Friend Property CurveFitConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next

            If (Index >= 0) And (Index < Me.NumCurveFitConsts) Then
                CurveFitConstant = mvarCurveFitConstant(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next

            If (Index >= 0) And (Index < Me.NumCurveFitConsts) Then
                mvarCurveFitConstant(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The solver getters index the array directly, without the count check. An index past the
    ''' count but inside the array returns that slot; past the array it throws.
    ''' </summary>
    Friend Property CurveFitConstantSolver(ByVal Index As Integer) As Single
        Get
            Return mvarCurveFitConstantSolver(Index)
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next

            If (Index >= 0) And (Index < Me.NumCurveFitConsts) Then
                mvarCurveFitConstantSolver(Index) = Value
            End If
        End Set
    End Property

    Friend Property NPSHCurveFitConstantSolver(ByVal Index As Integer) As Single
        Get
            Return mvarNPSHCurveFitConstantSolver(Index)
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next

            If (Index >= 0) And (Index < Me.NumNPSHCurveFitConsts) Then
                mvarNPSHCurveFitConstantSolver(Index) = Value
            End If
        End Set
    End Property

    Friend Property EffCurveFitConstantSolver(ByVal Index As Integer) As Single
        Get
            Return mvarEffCurveFitConstantSolver(Index)
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next

            If (Index >= 0) And (Index < Me.NumEffCurveFitConsts) Then
                mvarEffCurveFitConstantSolver(Index) = Value
            End If
        End Set
    End Property

    Friend Property EffCurveFitConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next

            If (Index >= 0) And (Index < Me.NumEffCurveFitConsts) Then
                EffCurveFitConstant = mvarEffCurveFitConstant(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next

            If (Index >= 0) And (Index < Me.NumEffCurveFitConsts) Then
                mvarEffCurveFitConstant(Index) = Value
            End If
        End Set
    End Property

    Friend ReadOnly Property NPSHDataExists() As Boolean
        Get
            Return mvarNPSHDataExists
        End Get
    End Property

    Friend ReadOnly Property EfficiencyDataExists() As Boolean
        Get
            Return mvarEfficiencyDataExists
        End Get
    End Property

    ''' <summary>
    ''' The setter is empty, so assignments here are dropped. Values come only from
    ''' SetupConstantsSolverUnits. Before that the array is Nothing: in EXE_Mode the error is
    ''' swallowed and Get returns 0, otherwise it throws.
    ''' </summary>
    Friend Property CurveFitConstantSolverUnits(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next

            If (Index >= 0) And (Index < Me.NumCurveFitConsts) Then
                CurveFitConstantSolverUnits = mvarCurveFitConstantSolverUnits(Index)
            End If
        End Get
        Set(ByVal value As Single)

        End Set
    End Property

    Friend Property EffCurveFitConstantSolverUnits(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next

            If (Index >= 0) And (Index < Me.NumEffCurveFitConsts) Then
                EffCurveFitConstantSolverUnits = mvarEffCurveFitConstantSolverUnits(Index)
            End If
        End Get
        Set(ByVal value As Single)

        End Set
    End Property

    ''' <summary>
    ''' Reads the fields in the order BuildData writes them, moving IPos forward by reference.
    ''' Fields from versions newer than DataStringVersion keep their constructor defaults. Any
    ''' exception is logged, and the rest of the record is left unread.
    ''' </summary>
    Friend Sub ParseData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer)
        Dim StringData As String = Nothing
        Dim i As Integer
        Dim IntegerData As Integer
        Dim SingleData As Single

        Try
            GetStringData(DataString, IPos, SepType, StringData, ErrFlag)
            ' AddFluidComma reverses the RemoveFluidComma applied to the name in BuildData.
            Me.ConfigName = AddFluidComma(StringData)
            GetSingleData(DataString, IPos, SepType, Me.RPM, ErrFlag)
            GetSingleData(DataString, IPos, SepType, Me.ImpellerDia, ErrFlag)
            GetStringData(DataString, IPos, SepType, Me.ImpellerDiaUnits, ErrFlag)
            GetSingleData(DataString, IPos, SepType, Me.MaxGraphX, ErrFlag)

            GetIntegerData(DataString, IPos, SepType, Me.CurveFitType, ErrFlag)
            ' A type of 0 is read as type 1. That makes CurveFitType nonzero before the NPSH and
            ' efficiency types fall back to it below.
            If Me.CurveFitType = 0 Then Me.CurveFitType = 1
            GetIntegerData(DataString, IPos, SepType, Me.NumCurveFitConsts, ErrFlag)
            ' Abs means a negative count still reads that many values, keeping IPos aligned. The
            ' stored count stays negative, though, so loops and accessors bounded by it see no
            ' constants. For example, -3 reads three values, but CurveFitConstant(0) returns 0. A
            ' count above the current array size throws on the write, and the Catch ends the
            ' parse.
            For i = 0 To Math.Abs(Me.NumCurveFitConsts) - 1
                GetSingleData(DataString, IPos, SepType, Me.mvarCurveFitConstant(i), ErrFlag)
            Next i
            GetStringData(DataString, IPos, SepType, Me.RawDataFileName, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, Me.NPSHCurveFitType, ErrFlag)
            ' A type of 0 takes the head curve's type, which is never 0 after the normalisation
            ' above.
            If Me.NPSHCurveFitType = 0 Then Me.NPSHCurveFitType = Me.CurveFitType

            GetIntegerData(DataString, IPos, SepType, Me.NumNPSHCurveFitConsts, ErrFlag)
            For i = 0 To Math.Abs(Me.NumNPSHCurveFitConsts) - 1
                GetSingleData(DataString, IPos, SepType, Me.mvarNPSHCurveFitConstant(i), ErrFlag)
            Next i

            GetSingleData(DataString, IPos, SepType, Me.NPSHAffinityExponent, ErrFlag)
            GetSingleData(DataString, IPos, SepType, Me.NPSHMinAllowable, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, Me.EffCurveFitType, ErrFlag)
            If Me.EffCurveFitType = 0 Then Me.EffCurveFitType = Me.CurveFitType
            GetIntegerData(DataString, IPos, SepType, Me.NumEffCurveFitConsts, ErrFlag)
            For i = 0 To Math.Abs(Me.NumEffCurveFitConsts) - 1
                GetSingleData(DataString, IPos, SepType, Me.mvarEffCurveFitConstant(i), ErrFlag)
            Next i

            GetIntegerData(DataString, IPos, SepType, Me.RunoutFlowType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, Me.RunoutFlow, ErrFlag)
            GetStringData(DataString, IPos, SepType, Me.RunoutFlowUnits, ErrFlag)

            'data added w/ version 1
            If DataStringVersion >= 1 Then
                GetSingleData(DataString, IPos, SepType, Me.BEPUser, ErrFlag)
                GetStringData(DataString, IPos, SepType, Me.BEPUserUnits, ErrFlag)
            End If
            'data added w/ version 11
            If DataStringVersion >= 11 Then
                GetIntegerData(DataString, IPos, SepType, Me.PORSourceType, ErrFlag)
                GetSingleData(DataString, IPos, SepType, Me.PORUpper, ErrFlag)
                GetSingleData(DataString, IPos, SepType, Me.PORLower, ErrFlag)
                GetSingleData(DataString, IPos, SepType, Me.AORLowFlowFullSpeed, ErrFlag)
                GetSingleData(DataString, IPos, SepType, Me.AORLowFlowMinSpeed, ErrFlag)
                GetSingleData(DataString, IPos, SepType, Me.AORHighFlowFullSpeed, ErrFlag)
                GetSingleData(DataString, IPos, SepType, Me.AORHighFlowMinSpeed, ErrFlag)
                GetStringData(DataString, IPos, SepType, Me.AORFlowUnits, ErrFlag)
            End If
            'data added w/ version 15
            If DataStringVersion >= 15 Then
                GetIntegerData(DataString, IPos, SepType, Me.CompressorMapType, ErrFlag)
                GetSingleData(DataString, IPos, SepType, Me.IGV_Angle, ErrFlag)
            End If

            ' Recomputes the cached flags so NPSHDataExists and EfficiencyDataExists match what
            ' was just loaded.
            UpdateCheckForDataExist()

        Catch ex As Exception
            CommonFiles.WriteLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the scenario and parent strings field by field in step, and appends the merged result
    ''' to BuildDefaultString through CompareDataString. The k values follow BuildData's layout: 1-7
    ''' name through NumCurveFitConsts, 8 head constants, 9 RawDataFileName, 10-11 NPSH type and
    ''' count, 12 NPSH constants, 13-16 affinity exponent through efficiency count, 17 efficiency
    ''' constants, 18-20 runout, 21-22 BEP, 23-30 POR/AOR, 31-32 compressor map and IGV angle. Each
    ''' GetStringData moves IPos or ParentPos forward, so every field must be read exactly once from
    ''' each string it exists in. Otherwise every later field is misaligned.
    ''' </summary>
    Friend Function BuildConfigScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, _
                                            ByRef ParentPos As Integer, ByRef ParentString As String, ByRef SepType As Integer, _
                                            ByRef ConfigDataSource As datasourceEnum, ByRef ScenarioName As String, ByRef ScenarioAppNum As Integer, ByRef ScenarioDataVer As Integer, _
                                            ByRef ParentAppNum As Integer, ByRef ParentDataVer As Integer) As String

        If EXE_Mode Then On Error Resume Next

        Dim ScenarioValueString As String = Nothing
        Dim ParentValueString As String = Nothing
        Dim ScenarioValue As Integer
        Dim ScenarioCounters As Integer
        Dim CounterPos As Integer
        Dim k As Integer
        Dim CounterBuildVar As Integer
        Dim ParentVariableBuild As datasourceEnum

        Dim BuildDefaultString As String = ""
        Dim ScenarioDefaultValueString As String = Nothing
        Dim ParentDefaultValueString As String = Nothing
        Dim ScenarioDefaultUnitsIndex As Integer
        Dim ParentDefaultUnitsIndex As Integer
        Dim ScenarioNoVariableData As Boolean
        Dim ScenarioNoBEPData As Boolean
        Dim DataSource As datasourceEnum

        For k = 1 To 7
            'Always provide ConfigId and Family data
            GetStringData(ScenarioString, IPos, SepType, ScenarioDefaultValueString, ScenarioDefaultUnitsIndex)    'ConfigID; use scenarioname if variablebuild
            GetStringData(ParentString, ParentPos, SepType, ParentDefaultValueString, ParentDefaultUnitsIndex)

            ' Field 7 is a count, so it goes through SetCounterFieldInfo before the
            ' variable-length constant list read as field 8.
            If k = 7 Then
                SetCounterFieldInfo(ActionType, 1, ScenarioCounters, IPos, ScenarioString, CounterPos, ParentPos, ParentString, SepType, ScenarioDefaultValueString, ParentDefaultValueString, ScenarioDefaultUnitsIndex, CounterBuildVar, 0)
            Else
                CounterBuildVar = 0
            End If
            CompareDataString(ActionType, BuildDefaultString, ScenarioDefaultValueString, ParentDefaultValueString, DataSource, ConfigDataSource, ScenarioDefaultUnitsIndex, ParentDefaultUnitsIndex, CounterBuildVar)
        Next k

        'data added w/ version 1
        ScenarioValue = 8
        CompareVariableDataString(ActionType, 1, ScenarioValue, 1, BuildDefaultString, ScenarioCounters, IPos, ScenarioString, CounterPos, ParentPos, ParentString, SepType, ConfigDataSource, ScenarioName, CounterBuildVar, False, -999)

        ScenarioNoVariableData = False
        For k = 9 To 11
            GetStringData(ScenarioString, IPos, SepType, ScenarioDefaultValueString, ScenarioDefaultUnitsIndex)
            GetStringData(ParentString, ParentPos, SepType, ParentDefaultValueString, ParentDefaultUnitsIndex)
            If k = 11 Then
                SetCounterFieldInfo(ActionType, 1, ScenarioCounters, IPos, ScenarioString, CounterPos, ParentPos, ParentString, SepType, ScenarioDefaultValueString, ParentDefaultValueString, ScenarioDefaultUnitsIndex, CounterBuildVar, 0)
            ElseIf k = 9 Then
                CounterBuildVar = 0
                ' Field 9 is RawDataFileName. For ActionType 3 both sides are blanked. Otherwise a
                ' scenario value of "-" is treated as blank with units index 1.
                If ActionType = 3 Then
                    ScenarioDefaultValueString = ""
                    ParentDefaultValueString = ""
                Else        'start with a blank pump configuration name for variablebuild
                    If ScenarioDefaultValueString = "-" Then
                        ScenarioDefaultValueString = ""
                        ScenarioDefaultUnitsIndex = 1
                    End If
                End If
            Else
                CounterBuildVar = 0
            End If
            CompareDataString(ActionType, BuildDefaultString, ScenarioDefaultValueString, ParentDefaultValueString, DataSource, ConfigDataSource, ScenarioDefaultUnitsIndex, ParentDefaultUnitsIndex, CounterBuildVar)
        Next k
        ' ConfigDataSource is ByRef and may change in the next call. Its value is saved here so it
        ' can be restored below.
        ParentVariableBuild = ConfigDataSource
        ScenarioValue = 12                             'no units, BEPUnits compared below
        CompareVariableDataString(ActionType, 1, ScenarioValue, 1, BuildDefaultString, ScenarioCounters, IPos, ScenarioString, CounterPos, ParentPos, ParentString, SepType, ConfigDataSource, ScenarioName, CounterBuildVar, ScenarioNoVariableData, -999)

        If (ActionType = 3) And ScenarioNoVariableData = True Then  'dont overwrite scenario datasource type w/ parent datasource type since parent variable data is the default if not supplied
            ConfigDataSource = ParentVariableBuild
        End If

        For k = 13 To 16
            GetStringData(ScenarioString, IPos, SepType, ScenarioDefaultValueString, ScenarioDefaultUnitsIndex)
            GetStringData(ParentString, ParentPos, SepType, ParentDefaultValueString, ParentDefaultUnitsIndex)
            If k = 16 Then
                SetCounterFieldInfo(ActionType, 1, ScenarioCounters, IPos, ScenarioString, CounterPos, ParentPos, ParentString, SepType, ScenarioDefaultValueString, ParentDefaultValueString, ScenarioDefaultUnitsIndex, CounterBuildVar, 0)
            Else
                CounterBuildVar = 0
            End If
            CompareDataString(ActionType, BuildDefaultString, ScenarioDefaultValueString, ParentDefaultValueString, DataSource, ConfigDataSource, ScenarioDefaultUnitsIndex, ParentDefaultUnitsIndex, CounterBuildVar)
        Next k

        'not sure if this will be used yet, but left here as a filler for now
        ScenarioValue = 17
        CompareVariableDataString(ActionType, 1, ScenarioValue, 1, BuildDefaultString, ScenarioCounters, IPos, ScenarioString, CounterPos, ParentPos, ParentString, SepType, ConfigDataSource, ScenarioName, CounterBuildVar, False, -999)
        ScenarioNoVariableData = False

        For k = 18 To 20
            GetStringData(ScenarioString, IPos, SepType, ScenarioDefaultValueString, ScenarioDefaultUnitsIndex)
            GetStringData(ParentString, ParentPos, SepType, ParentDefaultValueString, ParentDefaultUnitsIndex)
            CompareDataString(ActionType, BuildDefaultString, ScenarioDefaultValueString, ParentDefaultValueString, DataSource, ConfigDataSource, ScenarioDefaultUnitsIndex, ParentDefaultUnitsIndex, 0)
        Next k

        ' Fields 21 and 22 (BEPUser, BEPUserUnits) exist only from version 1. On k = 21 both the
        ' value and the units are read, and the units are held for k = 22. A side older than
        ' version 1 compares as blank with units index 1.
        For k = 21 To 22
            If ScenarioDataVer >= 1 Then

                If k = 21 Then
                    GetStringData(ScenarioString, IPos, SepType, ScenarioDefaultValueString, ScenarioDefaultUnitsIndex)
                    GetStringData(ScenarioString, IPos, SepType, ScenarioValueString, ScenarioDefaultUnitsIndex)
                    ' For ActionType 3, scenario units that are not recognised make the scenario
                    ' BEP value take the parent's value at the parent read below.
                    If (ActionType = 3) And UnitsExist(ScenarioValueString) = False Then
                        ScenarioNoBEPData = True
                    Else
                        ScenarioNoBEPData = False
                    End If
                ElseIf k = 22 Then
                    ScenarioDefaultValueString = ScenarioValueString
                End If
            Else
                ScenarioDefaultUnitsIndex = 1
                ScenarioDefaultValueString = ""
            End If

            If ParentDataVer >= 1 Then
                If k = 21 Then
                    GetStringData(ParentString, ParentPos, SepType, ParentDefaultValueString, ParentDefaultUnitsIndex)
                    GetStringData(ParentString, ParentPos, SepType, ParentValueString, ParentDefaultUnitsIndex)
                    If ScenarioNoBEPData = True Then
                        ScenarioDefaultValueString = ParentDefaultValueString
                    End If
                ElseIf k = 22 Then
                    ParentDefaultValueString = ParentValueString
                End If
            Else
                ParentDefaultUnitsIndex = 1
                ParentDefaultValueString = ""
            End If
            CompareDataString(ActionType, BuildDefaultString, ScenarioDefaultValueString, ParentDefaultValueString, DataSource, ConfigDataSource, ScenarioDefaultUnitsIndex, ParentDefaultUnitsIndex, 0)
        Next k

        ' The eight version 11 singles. When only one side has them, the other side compares as
        ' blank with units index 1. k is not passed to CompareDataString, so only the eight-field
        ' count matters in the one-sided loops. If neither side is version 11, nothing is read.
        If (ScenarioDataVer >= 11) And (ParentDataVer >= 11) Then
            'data added w/ version 11
            For k = 23 To 30            'singles
                GetStringData(ScenarioString, IPos, SepType, ScenarioDefaultValueString, ScenarioDefaultUnitsIndex)
                GetStringData(ParentString, ParentPos, SepType, ParentDefaultValueString, ParentDefaultUnitsIndex)
                CompareDataString(ActionType, BuildDefaultString, ScenarioDefaultValueString, ParentDefaultValueString, DataSource, ConfigDataSource, ScenarioDefaultUnitsIndex, ParentDefaultUnitsIndex, 0)
            Next k
        Else
            If ScenarioDataVer >= 11 Then
                For k = 139 To 146            'singles
                    GetStringData(ScenarioString, IPos, SepType, ScenarioDefaultValueString, ScenarioDefaultUnitsIndex)
                    ParentDefaultUnitsIndex = 1
                    ParentDefaultValueString = ""
                    CompareDataString(ActionType, BuildDefaultString, ScenarioDefaultValueString, ParentDefaultValueString, DataSource, ConfigDataSource, ScenarioDefaultUnitsIndex, ParentDefaultUnitsIndex, 0)
                Next k
            End If
            If ParentDataVer >= 11 Then
                For k = 139 To 146            'singles
                    ScenarioDefaultUnitsIndex = 1
                    ScenarioDefaultValueString = ""
                    GetStringData(ParentString, ParentPos, SepType, ParentDefaultValueString, ParentDefaultUnitsIndex)
                    CompareDataString(ActionType, BuildDefaultString, ScenarioDefaultValueString, ParentDefaultValueString, DataSource, ConfigDataSource, ScenarioDefaultUnitsIndex, ParentDefaultUnitsIndex, 0)
                Next k
            End If
        End If

        'data added w/ version 15
        For k = 31 To 32          'checkbounds in case ScenarioDataVer and PArentDataVer are not the same and one of datastring versions did not include CompressorMapType
            If ScenarioDataVer >= 15 Then
                GetStringData(ScenarioString, IPos, SepType, ScenarioDefaultValueString, ScenarioDefaultUnitsIndex)
                If k = 31 Then
                    ' The read still moves IPos past the field, but the value compared is then
                    ' fixed at 0 for field 31 and -1 for field 32, whatever the string held.
                    ScenarioDefaultValueString = CStr(0)
                ElseIf k = 32 Then
                    ScenarioDefaultValueString = CStr(-1)
                End If
            Else
                ScenarioDefaultUnitsIndex = 1
                ScenarioDefaultValueString = ""
            End If
            If ParentDataVer >= 15 Then
                GetStringData(ParentString, ParentPos, SepType, ParentDefaultValueString, ParentDefaultUnitsIndex)
                If k = 31 Then
                    ParentDefaultValueString = CStr(0)
                ElseIf k = 32 Then
                    ParentDefaultValueString = CStr(-1)
                End If
            Else
                ParentDefaultUnitsIndex = 1
                ParentDefaultValueString = ""
            End If
            CompareDataString(ActionType, BuildDefaultString, ScenarioDefaultValueString, ParentDefaultValueString, DataSource, ConfigDataSource, ScenarioDefaultUnitsIndex, ParentDefaultUnitsIndex, 0)
        Next k

        Return (BuildDefaultString)

    End Function

    ''' <summary>
    ''' Type 1: true when any constant is greater than 0, so all-zero or all-negative constants
    ''' count as no data. For example, {0, -0.2, 0, 0, 0} gives False. Type 2: asks the raw data set
    ''' named by RawDataFileName, which must resolve to an index above 0. Any other type gives
    ''' False.
    ''' </summary>
    Friend Function CheckEfficiencyDataExists() As Boolean
        Dim RawDataIndex As Integer
        CheckEfficiencyDataExists = False
        Select Case EffCurveFitType
            Case 1
                Dim i As Integer
                For i = 0 To NumEffCurveFitConsts - 1
                    If mvarEffCurveFitConstant(i) > 0 Then
                        CheckEfficiencyDataExists = True
                        Exit For
                    End If
                Next i
            Case 2
                If EmptyString(Me.RawDataFileName) = False Then
                    RawDataIndex = RawDataManager.GetDataSetIndex(Me.RawDataFileName)
                    If RawDataIndex > 0 Then
                        With RawDataManager.RawDataSets(RawDataIndex)
                            CheckEfficiencyDataExists = .YDataExists(ResultEnum.RESULT_PUMPEFFICIENCY)
                        End With
                    End If
                End If
        End Select
    End Function

    Private Sub Class_Terminate_Renamed()

    End Sub

    ''' <summary>
    ''' Same rules as the efficiency check. NPSH raw data comes from the same RawDataFileName as the
    ''' head curve.
    ''' </summary>
    Private Function CheckNPSHDataExists() As Boolean
        Dim i As Integer
        Dim RawDataIndex As Integer

        CheckNPSHDataExists = False

        Select Case NPSHCurveFitType
            Case 1
                For i = 0 To NumNPSHCurveFitConsts - 1
                    If mvarNPSHCurveFitConstant(i) > 0 Then
                        CheckNPSHDataExists = True
                        Exit For
                    End If
                Next i
            Case 2
                If EmptyString(Me.RawDataFileName) = False Then
                    RawDataIndex = RawDataManager.GetDataSetIndex(Me.RawDataFileName)
                    If RawDataIndex > 0 Then
                        With RawDataManager.RawDataSets(RawDataIndex)
                            CheckNPSHDataExists = .YDataExists(ResultEnum.RESULT_NPSHR)
                        End With
                    End If
                End If
        End Select
    End Function


    ''' <summary>
    ''' Converts user-unit constants to solver values for the pump at Abs(JctIndex); the sign of
    ''' JctIndex is ignored. Constant i multiplies flow^i, so with k the flow factor, a·Q^i = (a /
    ''' k^i)·(k·Q)^i. For example, k = 2, i = 2, a = 3 gives 0.75. For i = 0 only the head, pressure
    ''' or power factor applies.
    ''' </summary>
    Friend Sub SetupSolverConstants(ByRef JctIndex As Integer)
        Dim i As Integer
        Dim TempDensity As Single
        Dim NewJctIndex As Integer
        Dim TempPumpObj As Pump
        ' In EXE_Mode a failing conversion is skipped, and that slot keeps whatever the copy step
        ' left in it.
        If EXE_Mode Then On Error Resume Next

        NewJctIndex = Math.Abs(JctIndex)

        TempPumpObj = JctObj(NewJctIndex).JPump

        ' Starts each head solver constant as the raw user value. A volumetric branch with a
        ' density that is not positive leaves that raw value in place.
        ReDim Me.mvarCurveFitConstantSolver(NumCurveFitConsts)
        For i = 0 To NumCurveFitConsts - 1
            Me.mvarCurveFitConstantSolver(i) = Me.mvarCurveFitConstant(i)
        Next

        ReDim Me.mvarNPSHCurveFitConstantSolver(NumNPSHCurveFitConsts)
        For i = 0 To NumNPSHCurveFitConsts - 1
            Me.mvarNPSHCurveFitConstantSolver(i) = Me.mvarNPSHCurveFitConstant(i)
        Next

        ReDim Me.mvarEffCurveFitConstantSolver(NumEffCurveFitConsts)
        For i = 0 To NumEffCurveFitConsts - 1
            Me.mvarEffCurveFitConstantSolver(i) = Me.mvarEffCurveFitConstant(i)
        Next
        ' The volumetric branches use this density in the flow factor and require it to be
        ' positive. Mass-mode branches use RefDensityRatio instead and do not check it.
        TempDensity = TempPumpObj.getDensity(0)

        ' HEAD_MODE converts head to feet and applies GetHtoP. PRESSURE_MODE converts pressure to
        ' default units and scales by RefDensityRatio. Any other pressure or flow type leaves the
        ' copied value.
        For i = 0 To NumCurveFitConsts - 1
            Select Case TempPumpObj.PressureType
                Case PressureTypeEnum.HEAD_MODE
                    Select Case TempPumpObj.FlowType
                        Case FlowTypeEnum.VOLUMETRIC_MODE
                            If TempDensity > 0 Then
                                Me.mvarCurveFitConstantSolver(i) = TempPumpObj.GetHtoP * Convert_To_Feet(TempPumpObj.PressureUnits) * Me.CurveFitConstant(i) / _
                                                ((TempDensity * Convert_To_CFS(TempPumpObj.FlowUnits)) ^ i)
                            End If
                        Case FlowTypeEnum.MASS_MODE
                            Me.mvarCurveFitConstantSolver(i) = TempPumpObj.GetHtoP * Convert_To_Feet(TempPumpObj.PressureUnits) * Me.CurveFitConstant(i) / _
                                        ((JctObj(NewJctIndex).RefDensityRatio(TempDensity) * Convert_To_lbm_s(TempPumpObj.FlowUnits)) ^ i)
                    End Select
                Case PressureTypeEnum.PRESSURE_MODE
                    Select Case TempPumpObj.FlowType
                        Case FlowTypeEnum.VOLUMETRIC_MODE
                            If TempDensity > 0 Then
                                Me.mvarCurveFitConstantSolver(i) = JctObj(NewJctIndex).RefDensityRatio(TempDensity) * _
                                                ConvertPressure(Me.CurveFitConstant(i), TempPumpObj.PressureUnits, "") / _
                                                ((TempDensity * Convert_To_CFS(TempPumpObj.FlowUnits)) ^ i)
                            End If
                        Case FlowTypeEnum.MASS_MODE
                            Me.mvarCurveFitConstantSolver(i) = JctObj(NewJctIndex).RefDensityRatio(TempDensity) * _
                                            ConvertPressure(Me.CurveFitConstant(i), TempPumpObj.PressureUnits, "") / _
                                            ((JctObj(NewJctIndex).RefDensityRatio(TempDensity) * Convert_To_lbm_s(TempPumpObj.FlowUnits)) ^ i)
                    End Select
            End Select
        Next i

        For i = 0 To NumNPSHCurveFitConsts - 1
            Select Case TempPumpObj.PressureType
                Case PressureTypeEnum.HEAD_MODE
                    Select Case TempPumpObj.FlowType
                        Case FlowTypeEnum.VOLUMETRIC_MODE      'NPSH is ALWAYS head units in curve fit so need to convert (rho = 1/2 in terms of ft..this is automatic with booster formulation)
                            If TempDensity > 0 Then
                                Me.mvarNPSHCurveFitConstantSolver(i) = Convert_To_Feet(TempPumpObj.PressureUnits) * _
                                                Me.NPSHCurveFitConstant(i) / ((TempDensity * Convert_To_CFS(TempPumpObj.FlowUnits)) ^ i)
                            End If
                        Case FlowTypeEnum.MASS_MODE
                            Me.mvarNPSHCurveFitConstantSolver(i) = Convert_To_Feet(TempPumpObj.PressureUnits) * _
                                            Me.NPSHCurveFitConstant(i) / ((JctObj(NewJctIndex).RefDensityRatio(TempDensity) * Convert_To_lbm_s(TempPumpObj.FlowUnits)) ^ i)
                    End Select
                Case PressureTypeEnum.PRESSURE_MODE
                    Select Case TempPumpObj.FlowType
                        Case FlowTypeEnum.VOLUMETRIC_MODE      'NPSH is ALWAYS head units in curve fit so need to convert (rho = 1/2 in terms of ft..this is automatic with booster formulation)
                            If TempDensity > 0 Then
                                ' In pressure mode the NPSH constant is converted as pressure and
                                ' then divided by GetHtoP.
                                Me.mvarNPSHCurveFitConstantSolver(i) = _
                                                JctObj(NewJctIndex).RefDensityRatio(TempDensity) * ConvertPressure(Me.NPSHCurveFitConstant(i), TempPumpObj.PressureUnits, "") / (TempPumpObj.GetHtoP) / _
                                                ((TempDensity * Convert_To_CFS(TempPumpObj.FlowUnits)) ^ i)
                            End If
                        Case FlowTypeEnum.MASS_MODE
                            If TempDensity > 0 Then
                                Me.mvarNPSHCurveFitConstantSolver(i) = JctObj(NewJctIndex).RefDensityRatio(TempDensity) * ConvertPressure(Me.NPSHCurveFitConstant(i), TempPumpObj.PressureUnits, "") / (TempPumpObj.GetHtoP) / _
                                                ((JctObj(NewJctIndex).RefDensityRatio(TempDensity) * Convert_To_lbm_s(TempPumpObj.FlowUnits)) ^ i)
                            End If
                    End Select
            End Select
        Next i

        ' DEVELOPED_MODE converts power to Btu/s and scales by RefDensityRatio. EFFICIENCY_MODE
        ' applies only Convert_To_Decimal. Any other power type leaves the copied values.
        For i = 0 To NumEffCurveFitConsts - 1
            Select Case TempPumpObj.PowerType
                Case PowerTypeEnum.DEVELOPED_MODE
                    Select Case TempPumpObj.FlowType
                        Case FlowTypeEnum.VOLUMETRIC_MODE
                            If TempDensity > 0 Then
                                Me.mvarEffCurveFitConstantSolver(i) = JctObj(NewJctIndex).RefDensityRatio(TempDensity) * Convert_To_Btu_p_s(TempPumpObj.PowerUnits) * _
                                                Me.EffCurveFitConstant(i) / ((TempDensity * Convert_To_CFS(TempPumpObj.FlowUnits)) ^ i)
                            End If
                        Case FlowTypeEnum.MASS_MODE
                            Me.mvarEffCurveFitConstantSolver(i) = JctObj(NewJctIndex).RefDensityRatio(TempDensity) * Convert_To_Btu_p_s(TempPumpObj.PowerUnits) * _
                                                Me.EffCurveFitConstant(i) / ((JctObj(NewJctIndex).RefDensityRatio(TempDensity) * Convert_To_lbm_s(TempPumpObj.FlowUnits)) ^ i)
                    End Select
                Case PowerTypeEnum.EFFICIENCY_MODE
                    Select Case TempPumpObj.FlowType
                        Case FlowTypeEnum.VOLUMETRIC_MODE
                            If TempDensity > 0 Then
                                Me.mvarEffCurveFitConstantSolver(i) = Convert_To_Decimal(TempPumpObj.PowerUnits) * Me.EffCurveFitConstant(i) / ((TempDensity * Convert_To_CFS(TempPumpObj.FlowUnits)) ^ i)
                            End If
                        Case FlowTypeEnum.MASS_MODE
                            Me.mvarEffCurveFitConstantSolver(i) = Convert_To_Decimal(TempPumpObj.PowerUnits) * Me.EffCurveFitConstant(i) / ((JctObj(NewJctIndex).RefDensityRatio(TempDensity) * Convert_To_lbm_s(TempPumpObj.FlowUnits)) ^ i)
                    End Select

            End Select
        Next i

        TempPumpObj = Nothing

    End Sub

    ''' <summary>
    ''' NPSHDataExists and EfficiencyDataExists return these cached values. Call this after changing
    ''' the constants, the fit types or RawDataFileName.
    ''' </summary>
    Friend Sub UpdateCheckForDataExist()
        mvarNPSHDataExists = CheckNPSHDataExists()
        mvarEfficiencyDataExists = CheckEfficiencyDataExists()
    End Sub


    ''' <summary>
    ''' Runs only for pump junctions with CurveFitType 1; otherwise the solver-unit arrays keep
    ''' their previous contents, which may be Nothing. With no On Error here, failures reach the
    ''' caller. The volumetric flow factor uses the density of the pipe at PipeIndex(1), not the
    ''' pump density used by SetupSolverConstants.
    ''' </summary>
    Friend Sub SetupConstantsSolverUnits(ByVal JctIndex As Integer)
        Dim i As Integer
        Dim LocalFlowConverter As Single
        Dim LocalPowerConverter As Single
        Dim LocalHeadConverter As Single
        Dim PipeIndex As Integer
        Dim TempPumpObj As Pump

        If JctObj(JctIndex).JctType = Junction_Type.PUMP Then

            TempPumpObj = JctObj(JctIndex).JPump
            If Me.CurveFitType = 1 Then
                ReDim Me.mvarCurveFitConstantSolverUnits(NumCurveFitConsts)     'set solver constants after data is loaded
                ReDim Me.mvarEffCurveFitConstantSolverUnits(NumEffCurveFitConsts)
                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                Select Case TempPumpObj.PressureType
                    Case PressureTypeEnum.HEAD_MODE
                        LocalHeadConverter = Convert_To_Feet(TempPumpObj.PressureUnits)
                    Case PressureTypeEnum.PRESSURE_MODE
                        LocalHeadConverter = ConvertPressure(1, TempPumpObj.PressureUnits, "")
                End Select
                ' A flow type outside these two leaves the factor at 0. Single division by 0 then
                ' gives infinity or NaN for i >= 1 instead of raising an error.
                Select Case TempPumpObj.FlowType
                    Case FlowTypeEnum.VOLUMETRIC_MODE
                        LocalFlowConverter = Convert_To_CFS(TempPumpObj.FlowUnits) * PipeObj(PipeIndex).rho
                    Case FlowTypeEnum.MASS_MODE
                        LocalFlowConverter = Convert_To_lbm_s(TempPumpObj.FlowUnits)
                End Select
                Select Case TempPumpObj.PowerType
                    Case PowerTypeEnum.EFFICIENCY_MODE
                        LocalPowerConverter = Convert_To_Decimal(TempPumpObj.PowerUnits)
                    Case PowerTypeEnum.DEVELOPED_MODE
                        LocalPowerConverter = GetConversionFactor(9, TempPumpObj.PowerUnits, "ft-lbf/s")
                End Select

                For i = 0 To NumCurveFitConsts - 1
                    ' Example: head factor 2, flow factor 0.5, constant 1, i = 2 gives 2 · 1 /
                    ' 0.25 = 8.
                    Me.mvarCurveFitConstantSolverUnits(i) = LocalHeadConverter * Me.mvarCurveFitConstant(i) / ((LocalFlowConverter ^ i))
                Next
                For i = 0 To NumEffCurveFitConsts - 1
                    Me.mvarEffCurveFitConstantSolverUnits(i) = LocalPowerConverter * Me.mvarEffCurveFitConstant(i) / ((LocalFlowConverter ^ i))
                Next
            End If
            TempPumpObj = Nothing
        End If

    End Sub

End Class
