' Relief valve junction code that serializes scenario data, sets up the MD (multiple-data)
' parameter list and turns user pressure and Cv/Kv input into solver-ready values.
' BuildJctTypeScenarioData reads the scenario string and the parent string field by field in a
' fixed slot order and appends each compared result to one output string. SetMDDefaults places
' this type's sixteen parameter codes between the shared codes taken from a common array.
' SetupInitialSolverData runs before a solve and reads the parent junction's density, elevations
' and first pipe, so ParentJctIndex must already point at a valid junction. The constructor sizes
' the data-origin arrays first, then Class_Initialize_Renamed sets intrinsic defaults such as the
' version number that BuildJctTypeScenarioData uses when no app number is given.
Partial Friend Class ReliefValve
	''' <summary>
	''' Creates a two-element array (indexes 0 and 1) whose elements start as Nothing; no RawDataSet
	''' objects are constructed by this line.
	''' </summary>
	Private mvarTransientData() As RawDataSet = New RawDataSet(1) {}

    Public ValveTypeSupportsOpenPct As Boolean = False

	''' <summary>
	''' Two-element Integer array (indexes 0 and 1), both starting at zero.
	''' </summary>
	Dim mvarRepeatTransient() As Integer = New Integer(1) {}


Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer, ByRef ParentPos As Integer, ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer, ByRef JctTypeDataSource As GlobalDeclarations.datasourceEnum, Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = - 1, Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0) As String

	' Only in EXE mode, a failing reader or compare is skipped and the walk goes on with whatever
	' values the variables still hold.
	If EXE_Mode Then On Error Resume Next

	Dim ScenarioNumber As Integer
	Dim TempString As String
	Dim ScenarioStrVal As String
	Dim ParentStrVal As String
	Dim ScenarioLongVal As Integer
	Dim ParentLongVal As Integer
	Dim CounterLongVal As Integer
	Dim CompResult As GlobalDeclarations.datasourceEnum
	Dim NumInGroup As Integer
	Dim Row As Integer
	Dim IPosInJctGroup As Integer
	Dim IsCounter As Boolean

	IsCounter = False

	TempString = ""


	' ScenarioAppNum defaults to -1, so when the caller omits it both version numbers become
	' JctTypeVerNum (9 after initialization); because they are ByRef, any variables the caller did
	' pass for them are overwritten as well.
	If ScenarioAppNum < 0 Then
		ScenarioDataVer = Me.JctTypeVerNum
		ParentDataVer = Me.JctTypeVerNum
	End If


	' Slots 1 to 9 are plain fields except slot 9, which is a counter; IPos and ParentPos are
	' handed to every reader in turn, so the slot order here must match the order in which both
	' strings were written.
	For Row = 1 To 9
        GetStringData(ScenarioString, IPos, SepType, ScenarioStrVal, ScenarioLongVal, True)
        GetStringData(ParentString, ParentPos, SepType, ParentStrVal, ParentLongVal, True)
		If Row = 9 Then
            ' IPosInJctGroup and NumInGroup are only ever set in this method through these counter
            ' calls, so each counter row has to be read before the extra data call that follows
            ' it.
            CommonStrings.SetCounterFieldInfo(ActionType, 1, IPosInJctGroup, IPos, ScenarioString, NumInGroup, ParentPos, ParentString, SepType, ScenarioStrVal, ParentStrVal, ScenarioLongVal, CounterLongVal, 0)

			If IsCounter Then
				ScenarioLongVal = 0
                ScenarioStrVal = "0"
			End If
		Else
			' Ordinary rows compare with a counter of zero, so a count taken at row 9 does not
			' carry into them.
			CounterLongVal = 0
		End If


        CommonStrings.CompareDataString(ActionType, TempString, ScenarioStrVal, ParentStrVal, CompResult, JctTypeDataSource, ScenarioLongVal, ParentLongVal, CounterLongVal)

		' Under ActionType 4, each slot whose compared value came from the scenario side is passed
		' to SetDataOrigin with its slot number.
		If ActionType = 4 And CompResult = datasourceEnum.datasourceScenario Then SetDataOrigin(Row, ScenarioName)
	Next Row


	'Extra data object
	ScenarioNumber = 2110
    ' Slots 10, 26 and 54 are not read by the numbered loops; the extra data objects at these
    ' calls sit in their place, each fed the CounterLongVal from the counter row just before it.
    CommonStrings.CompareVariableDataString(ActionType, 1, ScenarioNumber, 1, TempString, IPosInJctGroup, IPos, ScenarioString, NumInGroup, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, CounterLongVal, IsCounter, -999)

	' IsCounter was handed ByRef to the extra data call, so it is cleared again before later use.
	IsCounter = False

    For Row = 11 To 22
        GetStringData(ScenarioString, IPos, SepType, ScenarioStrVal, ScenarioLongVal, True)
        GetStringData(ParentString, ParentPos, SepType, ParentStrVal, ParentLongVal, True)
        CompareDataString(ActionType, TempString, ScenarioStrVal, ParentStrVal, CompResult, JctTypeDataSource, ScenarioLongVal, ParentLongVal, 0)
        If ActionType = 4 And CompResult = datasourceEnum.datasourceScenario Then SetDataOrigin(Row, ScenarioName)
    Next Row


	ScenarioNumber = 23
	' Slot 23 is a nested raw data block read by ScenarioMgr, which also sets CompResult; its text
	' is appended directly instead of going through CompareDataString.
	ScenarioStrVal = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, CompResult, JctTypeDataSource, ScenarioName)
	TempString = TempString & ScenarioStrVal
    If ActionType = 4 And CompResult = datasourceEnum.datasourceScenario Then SetDataOrigin(ScenarioNumber, ScenarioName)

	' For ActionType 3, slots 24 to 27 are neither read from either string nor written, so the
	' field layout for that action is shorter than for the others.
	If ActionType <> 3 Then

		For Row = 24 To 25
            GetStringData(ScenarioString, IPos, SepType, ScenarioStrVal, ScenarioLongVal, True)
            GetStringData(ParentString, ParentPos, SepType, ParentStrVal, ParentLongVal, True)
            If Row = 25 Then
                ' Row 25 is the counter for the extra data object at 2126, read with the same
                ' group argument 1 as row 9.
                CommonStrings.SetCounterFieldInfo(ActionType, 1, IPosInJctGroup, IPos, ScenarioString, NumInGroup, ParentPos, ParentString, SepType, ScenarioStrVal, ParentStrVal, ScenarioLongVal, CounterLongVal, 0)
            Else
                CounterLongVal = 0
            End If
            CompareDataString(ActionType, TempString, ScenarioStrVal, ParentStrVal, CompResult, JctTypeDataSource, ScenarioLongVal, ParentLongVal, CounterLongVal)
            If ActionType = 4 And CompResult = datasourceEnum.datasourceScenario Then SetDataOrigin(Row, ScenarioName)
        Next Row

        'Extra data object
        ScenarioNumber = 2126
        CommonStrings.CompareVariableDataString(ActionType, 1, ScenarioNumber, 1, TempString, IPosInJctGroup, IPos, ScenarioString, NumInGroup, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, CounterLongVal, False, -999)

		For Row = 27 To 27
            GetStringData(ScenarioString, IPos, SepType, ScenarioStrVal, ScenarioLongVal, True)
            GetStringData(ParentString, ParentPos, SepType, ParentStrVal, ParentLongVal, True)
            CompareDataString(ActionType, TempString, ScenarioStrVal, ParentStrVal, CompResult, JctTypeDataSource, ScenarioLongVal, ParentLongVal, 0)
            If ActionType = 4 And CompResult = datasourceEnum.datasourceScenario Then SetDataOrigin(Row, ScenarioName)
        Next Row

    End If

    ' Slots 28 to 31 are read for every ActionType.
    For Row = 28 To 31
        GetStringData(ScenarioString, IPos, SepType, ScenarioStrVal, ScenarioLongVal, True)
        GetStringData(ParentString, ParentPos, SepType, ParentStrVal, ParentLongVal, True)
        CompareDataString(ActionType, TempString, ScenarioStrVal, ParentStrVal, CompResult, JctTypeDataSource, ScenarioLongVal, ParentLongVal, 0)
        If ActionType = 4 And CompResult = datasourceEnum.datasourceScenario Then SetDataOrigin(Row, ScenarioName)
    Next Row

	' ActionType 3 also skips slots 32 to 35, including the two raw data blocks.
	If ActionType <> 3 Then
        For Row = 32 To 33
            GetStringData(ScenarioString, IPos, SepType, ScenarioStrVal, ScenarioLongVal, True)
            GetStringData(ParentString, ParentPos, SepType, ParentStrVal, ParentLongVal, True)
            CompareDataString(ActionType, TempString, ScenarioStrVal, ParentStrVal, CompResult, JctTypeDataSource, ScenarioLongVal, ParentLongVal, 0)
            If ActionType = 4 And CompResult = datasourceEnum.datasourceScenario Then SetDataOrigin(Row, ScenarioName)
        Next Row

		ScenarioNumber = 34
		' Slots 34 and 35 are raw data blocks read the same way as slot 23.
		ScenarioStrVal = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, CompResult, JctTypeDataSource, ScenarioName)
		TempString = TempString & ScenarioStrVal
        If ActionType = 4 And CompResult = datasourceEnum.datasourceScenario Then SetDataOrigin(ScenarioNumber, ScenarioName)

		ScenarioNumber = 35
		ScenarioStrVal = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, CompResult, JctTypeDataSource, ScenarioName)
		TempString = TempString & ScenarioStrVal
        If ActionType = 4 And CompResult = datasourceEnum.datasourceScenario Then SetDataOrigin(ScenarioNumber, ScenarioName)
    End If


	' Slots 36 to 47 are handled alike; the split into two loops does not change the result.
	For Row = 36 To 38
        GetStringData(ScenarioString, IPos, SepType, ScenarioStrVal, ScenarioLongVal, True)
        GetStringData(ParentString, ParentPos, SepType, ParentStrVal, ParentLongVal, True)
        CompareDataString(ActionType, TempString, ScenarioStrVal, ParentStrVal, CompResult, JctTypeDataSource, ScenarioLongVal, ParentLongVal, 0)
        If ActionType = 4 And CompResult = datasourceEnum.datasourceScenario Then SetDataOrigin(Row, ScenarioName)
    Next Row
    For Row = 39 To 47
        GetStringData(ScenarioString, IPos, SepType, ScenarioStrVal, ScenarioLongVal, True)
        GetStringData(ParentString, ParentPos, SepType, ParentStrVal, ParentLongVal, True)
        CompareDataString(ActionType, TempString, ScenarioStrVal, ParentStrVal, CompResult, JctTypeDataSource, ScenarioLongVal, ParentLongVal, 0)
        If ActionType = 4 And CompResult = datasourceEnum.datasourceScenario Then SetDataOrigin(Row, ScenarioName)
    Next Row

	' ActionType 3 skips slots 48 to 50.
	If ActionType <> 3 Then
        For Row = 48 To 50
            GetStringData(ScenarioString, IPos, SepType, ScenarioStrVal, ScenarioLongVal, True)
            GetStringData(ParentString, ParentPos, SepType, ParentStrVal, ParentLongVal, True)
            CompareDataString(ActionType, TempString, ScenarioStrVal, ParentStrVal, CompResult, JctTypeDataSource, ScenarioLongVal, ParentLongVal, 0)
            If ActionType = 4 And CompResult = datasourceEnum.datasourceScenario Then SetDataOrigin(Row, ScenarioName)
        Next Row
    End If

	For Row = 51 To 53
        GetStringData(ScenarioString, IPos, SepType, ScenarioStrVal, ScenarioLongVal, True)
        GetStringData(ParentString, ParentPos, SepType, ParentStrVal, ParentLongVal, True)
		If Row = 53 Then
            ' Row 53 is read with group argument 4, the same value passed to the 2154 extra data
            ' call below.
            CommonStrings.SetCounterFieldInfo(ActionType, 4, IPosInJctGroup, IPos, ScenarioString, NumInGroup, ParentPos, ParentString, SepType, ScenarioStrVal, ParentStrVal, ScenarioLongVal, CounterLongVal, 0)
        Else
			CounterLongVal = 0
		End If
        CompareDataString(ActionType, TempString, ScenarioStrVal, ParentStrVal, CompResult, JctTypeDataSource, ScenarioLongVal, ParentLongVal, CounterLongVal)
        If ActionType = 4 And CompResult = datasourceEnum.datasourceScenario Then SetDataOrigin(Row, ScenarioName)
    Next Row

	'Extra data object
	ScenarioNumber = 2154
    CommonStrings.CompareVariableDataString(ActionType, 1, ScenarioNumber, 4, TempString, IPosInJctGroup, IPos, ScenarioString, NumInGroup, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, CounterLongVal, False, -999)

	' ActionType 3 skips slots 55 to 60.
	If ActionType <> 3 Then
        For Row = 55 To 60
            GetStringData(ScenarioString, IPos, SepType, ScenarioStrVal, ScenarioLongVal, True)
            GetStringData(ParentString, ParentPos, SepType, ParentStrVal, ParentLongVal, True)
            CompareDataString(ActionType, TempString, ScenarioStrVal, ParentStrVal, CompResult, JctTypeDataSource, ScenarioLongVal, ParentLongVal, 0)
            If ActionType = 4 And CompResult = datasourceEnum.datasourceScenario Then SetDataOrigin(Row, ScenarioName)
        Next Row
    End If
	For Row = 61 To 64
        GetStringData(ScenarioString, IPos, SepType, ScenarioStrVal, ScenarioLongVal, True)
        GetStringData(ParentString, ParentPos, SepType, ParentStrVal, ParentLongVal, True)
        CompareDataString(ActionType, TempString, ScenarioStrVal, ParentStrVal, CompResult, JctTypeDataSource, ScenarioLongVal, ParentLongVal, 0)
        If ActionType = 4 And CompResult = datasourceEnum.datasourceScenario Then SetDataOrigin(Row, ScenarioName)
    Next Row
	ScenarioNumber = 65
	' Slot 65 is a raw data block, read between the plain slots 61 to 64 and 66 to 67.
	ScenarioStrVal = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, CompResult, JctTypeDataSource, ScenarioName)
    TempString = TempString & ScenarioStrVal
    If ActionType = 4 And CompResult = datasourceEnum.datasourceScenario Then SetDataOrigin(ScenarioNumber, ScenarioName)
	For Row = 66 To 67
        GetStringData(ScenarioString, IPos, SepType, ScenarioStrVal, ScenarioLongVal, True)
        GetStringData(ParentString, ParentPos, SepType, ParentStrVal, ParentLongVal, True)
        CompareDataString(ActionType, TempString, ScenarioStrVal, ParentStrVal, CompResult, JctTypeDataSource, ScenarioLongVal, ParentLongVal, 0)
		If ActionType = 4 And CompResult = datasourceEnum.datasourceScenario Then SetDataOrigin(Row, ScenarioName)
	Next Row

	' Returns the text every compare call appended, in slot order.
	BuildJctTypeScenarioData = TempString
End Function


	''' <summary>
	''' Called by BuildJctTypeScenarioData with the slot number of each field whose compared value
	''' came from the scenario side.
	''' </summary>
	Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)

		If EXE_Mode Then On Error Resume Next

End Sub


''' <summary>
''' Runs from New after the data-origin arrays are sized. JctTypeVerNum set here is the default
''' version BuildJctTypeScenarioData falls back to, and the two RawDataSet objects made here are the
''' ones SetupInitialSolverData clears and refills.
''' </summary>
Private Sub Class_Initialize_Renamed()

	'THIS FUNCTION SETS DEFAULTS AND INITIAL VALUES
	'WHEN LOADING A MODEL THIS FUNCTION IS CALLED BEFORE ANY INPUT
	'DATA FOR THE PARENT JUNCTION IS ASSIGNED TO THIS OBJECT

	'SET IMPORTANT INTRINSIC PHYSICAL ATTRIBUTES OF THIS TYPE OF OBJECT

	JctTypeName = JunctionTypeText(21)   'TEXT SAVED WITH APP FILE NAME DEFINED
	' Caps the number of pipes that can attach to this junction at two.
	mvarMaxNumPipes = 2 'MAX NUMBER OF PIPES THAT CAN BE ATTACHED TO JCT
	'SEE IF MD PARAMETERS ARE USED WITHIN THIS OBJECT
	mvarNumMDParameters = 0
	'SET CURRENT VERSION NUMBER
	JctTypeVerNum = 9
	RawDataSetCv = New RawDataSet
	RawDataSetCvXt = New RawDataSet

End Sub

Public Sub New()
    ' ReDim 24 gives indexes 0 to 24, 25 elements per array, before any defaults are set.
    ReDim mvarDataOrigin(24)
    ReDim mvarDataOriginDisplay(24)

    Class_Initialize_Renamed()
End Sub


''' <summary>
''' Lays out the MD list as the shared codes before, this type's sixteen codes, then the shared
''' codes after, starting at index 1. Example: NumBefore 2 and NumAfter 1 give a count of 19;
''' indexes 1 and 2 copy CommonArray(1) and (2), indexes 3 to 18 take the codes below, and index 19
''' copies CommonArray(3).
''' </summary>
Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)
	
	'THIS FUNCTION IS CALLED TO SET DEFAULTS OF ALL MD VARIABLES AND FLAGS
	'FROM SETMDDEFAULTS IN THE MODEL CLASS.  THE ONLY COMMON PARAMETER
	'IS THE WAVE SPEED WHICH OCCURES BEFORE THIS OBJECT'S MD PARAMETERS
	'WHICH IS STORED IN THE COMMONARRAY'S MD PARAMETER LIST FRONT POSITION

	'MOS HAS ALL MD PARAMETERS HERE BECAUSE IT BECAUSE THEY ARE CONJUNCTIVE
	'WITH THE SOLVER AND ARE THEREFORE UNIQUE PER OBJECT TYPE.

    If EXE_Mode Then On Error Resume Next

    Dim cnt As Integer

    Dim ThisNumParams As Integer

    ThisNumParams = 16
    mvarNumMDParameters = NumBefore + ThisNumParams + NumAfter
    ' ReDim without Preserve discards any earlier list, so each call rebuilds the whole array;
    ' index 0 is never filled.
    ReDim mvarMDParameters(mvarNumMDParameters)

    'COPY DEFAULT WAVESPEED and WATER HAMMER ORIFICE AREA TO MVAR ARRAY
    For cnt = 1 To NumBefore
        mvarMDParameters(cnt) = CommonArray(cnt)
    Next cnt

    ' The order of these sixteen codes fixes where each of this type's parameters sits in the
    ' list.
    mvarMDParameters(NumBefore + 1) = 101
    mvarMDParameters(NumBefore + 2) = 106
    mvarMDParameters(NumBefore + 3) = 123
    mvarMDParameters(NumBefore + 4) = 124
    mvarMDParameters(NumBefore + 5) = 108
    mvarMDParameters(NumBefore + 6) = 125
    mvarMDParameters(NumBefore + 7) = 107
    mvarMDParameters(NumBefore + 8) = 127
    mvarMDParameters(NumBefore + 9) = 128
    mvarMDParameters(NumBefore + 10) = 102
    mvarMDParameters(NumBefore + 11) = 103
    mvarMDParameters(NumBefore + 12) = 104
    mvarMDParameters(NumBefore + 13) = 105
    mvarMDParameters(NumBefore + 14) = 120
    mvarMDParameters(NumBefore + 15) = 121
    mvarMDParameters(NumBefore + 16) = 119

    'COPY THE REST OF THE MD PARAMETERS AFTER THE PARAMETERS OF THIS OBJECT
    'FROM THE COMMON ARRAY
    For cnt = 1 To NumAfter
        ' The after block starts reading at CommonArray(NumBefore + 1), so CommonArray holds only
        ' the shared codes, NumBefore + NumAfter of them, with no gap for this type's sixteen.
        mvarMDParameters(NumBefore + ThisNumParams + cnt) = CommonArray(NumBefore + cnt)
    Next cnt

End Sub

''' <summary>
''' Converts user input into solver values and builds the Cv curves. Only the density block checks
''' ParentJctIndex &gt; 0; the later steps read JctObj(ParentJctIndex) directly, so the parent
''' junction must be set before calling.
''' </summary>
Public Sub SetupInitialSolverData(ByRef SolverType As GlobalDeclarations.analysisTypeEnum)


    'THIS IS PERFORMED PRIOR TO THE CALL TO SETPARENTPUMP AND SETPARENTVALVE

    Dim PipeIndex As Integer
    Dim JctDummy As JunctionCommon

    If ParentJctIndex > 0 Then
        JctDummy = JctObj(ParentJctIndex)

        ' -1 marks no density correction, 62.375 is the water reference, and a user value is
        ' scaled to lbm/ft3 only when its units exist, otherwise falling back to -1.
        Select Case RefDensityType
            Case refdensityEnum.NoCorrection
                JctDummy.CurveRefDensitySolver = -1
            Case refdensityEnum.WaterAtSTP
                JctDummy.CurveRefDensitySolver = 62.375
            Case refdensityEnum.UserSpecified
                If CommonStrings.UnitsExist(RefDensityUserUnits) Then
                    JctDummy.CurveRefDensitySolver = RefDensityUserValue * Convert_To_lbm_ft3(RefDensityUserUnits)
                Else
                    JctDummy.CurveRefDensitySolver = -1
                End If
        End Select

        JctDummy = Nothing
    End If

    'INITIALIZE OPEN TRANSIENT INDICATORS
    OpenedOnLowPressure = False
    OpenedOnHighPressure = False

    'SAVE INAPUT PRESSURE DATA IN SOLVER UNITS
    Select Case CrackPressureType
        ' Type 0 inputs are heads: each is taken to feet, then multiplied by the parent density
        ' and 0.0069444438888889. Example: 10 ft with rho 62.375 gives 10 × 62.375 × 0.0069444 ≈
        ' 4.33. With remote sensing, the remote high setpoint replaces CrackPressure, and the low
        ' setpoint is used only with surge anticipation, otherwise 0.
        Case 0
            If UseRemoteSensing Then
                CrackPressureSolver = RemoteSetpointHigh * Convert_To_Feet(RemoteSetpointHighUnits) * JctObj(ParentJctIndex).rho * 0.0069444438888889
                If UseSurgeAnticipation Then
                    CrackPressureLowSolver = RemoteSetpointLow * Convert_To_Feet(RemoteSetpointLowUnits) * JctObj(ParentJctIndex).rho * 0.0069444438888889
                Else
                    CrackPressureLowSolver = 0
                End If
            Else
                CrackPressureSolver = CrackPressure * Convert_To_Feet(CrackPressureUnits) * JctObj(ParentJctIndex).rho * 0.0069444438888889
            End If

            If UnitsExist(BackPressureUnits) Then
                ' Back pressure uses the first attached pipe's HToP after subtracting the
                ' junction's second elevation from the head.
                PipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
                BackPressureSolver = BackPressure * Convert_To_Feet(BackPressureUnits)
                BackPressureSolver = (BackPressureSolver - JctObj(ParentJctIndex).JctElevation(2)) * PipeObj(PipeIndex).HToP
            End If
            'ADJUST FOR ZERO AMBIENT PRESSURE
            BackPressureSolver = BackPressureSolver + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)

            If UnitsExist(OverPressureUnits) Then
                OverpressureSolver = OverPressure * Convert_To_Feet(OverPressureUnits) * JctObj(ParentJctIndex).rho * 0.0069444438888889
            End If

            BlowdownPressureSolver = BlowdownPressure * Convert_To_Feet(BlowdownPressureUnits) * JctObj(ParentJctIndex).rho * 0.0069444438888889

        ' Type 1 inputs are pressures converted through ConvertPressure; crack, overpressure and
        ' blowdown go to psid, while back pressure is passed an empty target unit string.
        Case 1
            If UnitsExist(BackPressureUnits) Then
                BackPressureSolver = ConvertPressure(BackPressure, BackPressureUnits, "", -1)
            End If

            If UseRemoteSensing Then
                CrackPressureSolver = ConvertPressure(RemoteSetpointHigh, RemoteSetpointHighUnits, "psid", -1)
                If UseSurgeAnticipation Then
                    CrackPressureLowSolver = ConvertPressure(RemoteSetpointLow, RemoteSetpointLowUnits, "psid", -1)
                Else
                    CrackPressureLowSolver = 0
                End If
            Else
                CrackPressureSolver = ConvertPressure(CrackPressure, CrackPressureUnits, "psid", -1)
            End If

            If UnitsExist(OverPressureUnits) Then
                OverpressureSolver = ConvertPressure(OverPressure, OverPressureUnits, "psid", -1)
            End If

            If UnitsExist(BlowdownPressureUnits) Then
                BlowdownPressureSolver = ConvertPressure(BlowdownPressure, BlowdownPressureUnits, "psid", -1)
            End If
    End Select


	' Resets the valve pressure drop before the solve starts.
	DPValve = 0

	' UpdateOrificeFlowArea must run first so OrificeFlowAreaSqFt is current when it is copied.
	UpdateOrificeFlowArea()
	FlowAreaSolver = OrificeFlowAreaSqFt

	SetSolverLossValue(LossValueUser)

    'SAVE LOSS COEFFICENT DATA FOR AREA RATIO DATA AND TOTAL LOSS
    ' CONVERT INPUT DATA TO CV UNITS AS REQUIRED
    If LossType = 5 Or LossType = 8 Then
        RawDataSetCv.ClearAllXYData()
        Dim i As Integer = ComponentData.RawDataManager.GetDataSetIndex(JctObj(ParentJctIndex).RawDataFileName)
        ' Running maxima and relaxation state are reset so values from an earlier setup do not
        ' carry into this one.
        MaxCv = 0
        MaxFlow = 0
        LastCv = 0
        InternalBalancedRelaxation = 1
        LastCVSolver = 0

        If VariableDataType = 0 Then
            MaxCv = Me.LossValue(GlobalDeclarations.diaChangeEnum.diaInput)
            If LossType = 8 Then MaxCv = Kv_To_Cv(MaxCv)
            ' MaxFlow = Cv / sqrt(DesignFactor) × sqrt(Overpressure × 62.375 / rho). Example: Cv
            ' 10, DesignFactor 1, overpressure 4, rho 62.375 gives 10 × sqrt(4) = 20.
            MaxFlow = MaxCv / JctObj(ParentJctIndex).DesignFactor ^ 0.5 * (OverpressureSolver * 62.375 / JctObj(ParentJctIndex).rho) ^ 0.5
            If Balanced Then
                RawDataSetCv.XUnits = "psia"
            Else
                RawDataSetCv.XUnits = "psid"
            End If
        Else
            ' With no matching raw data set (index 0), RawDataSetCv stays empty and MaxCv and
            ' MaxFlow stay at zero.
            If i > 0 Then
                RawDataSetCv.ResetNumYGroups(1)
                Dim r As RawDataSet = ComponentData.RawDataManager(i)
                ' Overwrites the stored set's X units with this valve's PressureUnits before its X
                ' values are converted.
                r.XUnits = Me.PressureUnits
                Dim NumPts As Integer = r.NumDataPoints
                For cnt As Integer = 1 To NumPts
                    Dim CV As Single = r.YValue(cnt, 1)
                    If LossType = 8 Then 'IF KV, CONVERT TO Cv
                        CV = Kv_To_Cv(CV)
                    End If
                    Dim rho As Single = JctObj(ParentJctIndex).rho
                    Dim Xvalue As Single
                    ' PressureType 1 treats X as pressure, absolute for balanced valves and
                    ' differential otherwise; PressureType 0 treats X as head and converts it with
                    ' the same density factor used for the crack pressure.
                    If PressureType = 1 Then
                        If Balanced Then
                            Xvalue = ConvertPressure(r.XValue(cnt), r.XUnits, "psia", -1)
                        Else
                            Xvalue = r.XValue(cnt) * Convert_To_psid(r.XUnits)
                        End If
                    ElseIf PressureType = 0 Then
                        Xvalue = r.XValue(cnt) * Convert_To_Feet(r.XUnits) * rho * 0.0069444438888889
                    End If

                    Dim Flow As Single
                    ' The density check keeps a zero density from being used as a divisor in the
                    ' flow formula.
                    If rho > 0 Then
                        Flow = CV / JctObj(ParentJctIndex).DesignFactor ^ 0.5 * (Xvalue * 62.375 / rho) ^ 0.5
                    End If

                    RawDataSetCv.AddXYData(Xvalue, CV, 1, 0, False)
                    ' The largest flow and Cv over all points become MaxFlow and MaxCv.
                    MaxFlow = Maximum(MaxFlow, Flow)
                    MaxCv = Maximum(MaxCv, CV)
                Next cnt

                If Balanced Then
                    RawDataSetCv.XUnits = "psia"
                Else
                    RawDataSetCv.XUnits = "psid"
                End If
                RawDataSetCv.YUnits(1) = "None"
                ' Arrays are built in solver units only after the X and Y units are set.
                RawDataSetCv.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
                r = Nothing
            End If
        End If

        RawDataSetCvXt.ClearAllXYData()
        ' In this table it is the X column that is converted from Kv, unlike the pressure curve
        ' above, where the Y column is converted; both columns are unitless.
        If Me.UserCvKv_XtInfo.NumDataPoints <> 0 Then
            With RawDataSetCvXt
                .ResetNumYGroups(1)
                .XUnits = "None"
                .YUnits(1) = "None"
                Dim pts As Integer = Me.UserCvKv_XtInfo.NumDataPoints
                For cnt As Integer = 1 To pts
                    Dim xvalue As Single = Me.UserCvKv_XtInfo.XValue(cnt)
                    If LossType = 8 Then 'IF KV, CONVERT TO Cv
                        xvalue = Kv_To_Cv(xvalue)
                    End If
                    Dim CV As Single = Me.UserCvKv_XtInfo.YValue(cnt, 1)
                    RawDataSetCvXt.AddXYData(xvalue, CV, 1, 0, False)
                Next
                .SetupArraysInSolverUnits(-1, -1, -1, False, -1)
            End With
        End If
    End If

End Sub

Public Sub TransientUpdate()

End Sub

Public Sub ClearAllJctTypeMDParams()
	
	If EXE_Mode Then On Error Resume Next
	'THIS FUNCTION IS CALLED FROM CLEARMD IN CLASS MODULE
	
	mvarNumMDParameters = 0
	' Leaves a two-element array (indexes 0 and 1) with a count of zero.
	ReDim mvarMDParameters(1)
	
End Sub

'used to convert from app numbers to hard code UI numbers
Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer
	' Maps codes 109 to 113 onto new numbers and returns any other code unchanged. The map must be
	' applied once only: 109 becomes 110, and a second pass would turn that 110 into 118.
	Select Case OldI4Param
		Case 109
			ConvertI4MDParam = 110
		Case 110
			ConvertI4MDParam = 118
		Case 111
			ConvertI4MDParam = 119
		Case 112
			ConvertI4MDParam = 120
		Case 113
			ConvertI4MDParam = 121
		Case Else
			ConvertI4MDParam = OldI4Param
	End Select
End Function
End Class
