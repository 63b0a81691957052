' Holds the tank-specific side of a junction. It copies one tank's settings into another and
' derives pipe depth, elevation and hydrostatic pressure. It validates tank inputs and builds
' scenario comparison strings field by field, and it lays out and remaps material-data parameter
' codes. JctConnectionsOK and JctPropertiesOK share one status list: each check increments
' mvarNumPropDefs and writes a label and a 0/1 status at that index, so rows appear in call order.
' BuildJctTypeScenarioData reads two delimited strings in lockstep, so the order of its slots must
' match the order in which the fields were written.
Option Strict Off
Option Explicit On

Imports OLE.COM
Partial Friend Class Tank
	
	'Liquid Elevation in feet
	'local variable(s) to hold property value(s)
	
	Private mvarTransientData(1) As RawDataSet

	''' <summary>
	''' Two entries, index 0 and 1, one per transient event, matching the 0 To 1 loops in
	''' CopyJctTypeFrom.
	''' </summary>
	Private mvarRepeatTransient(1) As Integer

	''' <summary>
	''' Each event array has entries 0 and 1 for the first and second event; the checks in
	''' JctPropertiesOK read index 1 only when AbsoluteTime is 2 or more.
	''' </summary>
	Private mvarEventParameter(1) As Integer
	Private mvarEventOperator(1) As Integer
	Private mvarEventValue(1) As Single
	Private mvarEventValueUnits(1) As String
	Private mvarEventFirstLocation(1) As Integer
	Private mvarEventFirstObject(1) As Integer
	Private mvarEventSecondLocation(1) As Integer
	Private mvarEventSecondObject(1) As Integer


	'External Variables
	
	' Transient Events data
	' added 8/31/00
	Private mvarEventFirstObjectIndex(1) As Integer
	Private mvarEventSecondObjectIndex(1) As Integer



	' Data Checking data
	'Data Comparison values
	Private mvarDataOrigin(34) As String
	Private mvarDataOriginDisplay(34) As String
	'this is true if user has selected to update density with temp
    Public Sub UpdatePipeDepthData(Optional ByRef UseUserDepth As Boolean = False)
        'DESCRIPTION: This procedure updates all pipe depdendent data
        'ASSUMPTIONS: None
        'EFFECTS: Pipe depth data is updated
        Dim i As Integer
        For i = 1 To JctObj(ParentJctIndex).NumberOfPipes
            If Not UseUserDepth Then
                mvarPipeDepthFt(i) = mvarLiquidElevationFt - mvarPipeElevFt(i)
            Else  'use depth to calculate elevation
                mvarPipeElevFt(i) = mvarLiquidElevationFt - mvarPipeDepthFt(i)
            End If
            ' The result is density times depth times SolveMod.G divided by 32.17404, then times
            ' about 1/144. With G = 32.17404 the gravity terms cancel, so density 62.4, depth 10
            ' gives 62.4 * 10 / 144 ≈ 4.33.
            mvarPipeHydroPressurePsid(i) = TankDensity * mvarPipeDepthFt(i) * SolveMod.G * 0.0069444438888889 / 32.17404
            ' A pipe above the liquid surface has negative depth, which would give a negative
            ' pressure; it is clamped to zero instead.
            If mvarPipeHydroPressurePsid(i) < 0 Then mvarPipeHydroPressurePsid(i) = 0
        Next i
    End Sub

	Public Sub CopyOptimizationData(ByRef OtherTank As Tank)
		' Errors are suppressed only in EXE_Mode; otherwise they propagate to the caller.
		If EXE_Mode Then On Error Resume Next

        With OtherTank
            mvarOptimizeFlag = .OptimizeFlag
        End With
	End Sub
	''' <summary>
	''' Does nothing unless the source junction's JctType is 2, in which case its JTank is the tank
	''' read from. Most values are assigned through properties rather than fields, so any unit
	''' handling in those setters runs during the copy. Per-pipe loss data is copied for the source
	''' junction's pipe count, and both transient events are copied.
	''' </summary>
	Public Sub CopyJctTypeFrom(ByRef OtherJct As JunctionCommon)
		If EXE_Mode Then On Error Resume Next
        Dim i_Renamed As Integer
		If OtherJct.JctType = 2 Then
            Dim OtherTank As Tank = OtherJct.JTank
			DepthUnits = OtherTank.DepthUnits
			SurfacePressure = OtherTank.SurfacePressure
			SurfacePressureUnits = OtherTank.SurfacePressureUnits
			Density = OtherTank.Density
			DensityUnits = OtherTank.DensityUnits
			Temperature = OtherTank.Temperature
			TemperatureUnits = OtherTank.TemperatureUnits
			BalanceEnergy = OtherTank.BalanceEnergy
			BalanceConcentration = OtherTank.BalanceConcentration
			TankType = OtherTank.TankType
			LiquidSurfaceType = OtherTank.LiquidSurfaceType
			LiquidElevation = OtherTank.LiquidElevation
			LiquidElevationUnits = OtherTank.LiquidElevationUnits
			KnownParametersInitially = OtherTank.KnownParametersInitially
			TankElevationBottom = OtherTank.TankElevationBottom
			TankElevationBottomUnits = OtherTank.TankElevationBottomUnits
			TankHeight = OtherTank.TankHeight
			TankHeightUnits = OtherTank.TankHeightUnits
			UseTankVolumeData = OtherTank.UseTankVolumeData
			PolytropicConstant = OtherTank.PolytropicConstant
			PressureMax = OtherTank.PressureMax
			PressureMaxUnits = OtherTank.PressureMaxUnits
			PressureMin = OtherTank.PressureMin
			PressureMinUnits = OtherTank.PressureMinUnits
			TankArea = OtherTank.TankArea
			TankAreaUnits = OtherTank.TankAreaUnits
			' The volume table is emptied before CopyMeFrom so entries left from the old data do
			' not mix with the copied ones.
			Call ClearAllTankVolumeData(False)
            With OtherTank
                TankVolumeData.CopyMeFrom(.TankVolumeData)
            End With
            UsePipeElevation = OtherTank.UsePipeElevation
			' The loop bound comes from the source junction, so this tank's per-pipe arrays must
			' hold at least that many entries.
			For i_Renamed = 1 To OtherJct.NumberOfPipes
                mvarK_In(i_Renamed) = OtherTank.K_In(i_Renamed)
                mvarK_Out(i_Renamed) = OtherTank.K_Out(i_Renamed)
                mvarLossType(i_Renamed) = OtherTank.LossType(i_Renamed)
                mvarR_D(i_Renamed) = OtherTank.R_D(i_Renamed)
				
                mvarPipeDepthElev(i_Renamed) = OtherTank.PipeDepthElev(i_Renamed)
			Next 
            ' OtherJct.JTank is the same object as OtherTank, so this copies the optimization flag
            ' from the same source.
            CopyOptimizationData(OtherJct.JTank)
			FluidName = OtherTank.FluidName
			PctDependentValues = OtherTank.PctDependentValues
			TransientSpecialCondition = OtherTank.TransientSpecialCondition
			RepeatTransient(0) = OtherTank.RepeatTransient(0)
			RepeatTransient(1) = OtherTank.RepeatTransient(1)
			AbsoluteTime = OtherTank.AbsoluteTime
			For i_Renamed = 0 To 1
				mvarEventParameter(i_Renamed) = OtherTank.EventParameter(i_Renamed)
				mvarEventOperator(i_Renamed) = OtherTank.EventOperator(i_Renamed)
				mvarEventValue(i_Renamed) = OtherTank.EventValue(i_Renamed)
				mvarEventValueUnits(i_Renamed) = OtherTank.EventValueUnits(i_Renamed)
				mvarEventFirstLocation(i_Renamed) = OtherTank.EventFirstLocation(i_Renamed)
				mvarEventFirstObject(i_Renamed) = OtherTank.EventFirstObject(i_Renamed)
				mvarEventSecondLocation(i_Renamed) = OtherTank.EventSecondLocation(i_Renamed)
				mvarEventSecondObject(i_Renamed) = OtherTank.EventSecondObject(i_Renamed)
	            ' Each event's raw transient table is cleared before its copy, for the same reason
	            ' as the volume table above.
	            ClearAllTransientData(i_Renamed, False, 1)
                With OtherTank
                    mvarTransientData(i_Renamed).CopyMeFrom(.TransientData(i_Renamed))
                End With
            Next 
            TransientModel = OtherTank.TransientModel
            HeatType = OtherTank.HeatType
            InitialTankVolume = OtherTank.InitialTankVolume
            InitialTankVolume_Units = OtherTank.InitialTankVolume_Units
            FiniteTankThermodynamics = OtherTank.FiniteTankThermodynamics
            FiniteTankHeat_Units = OtherTank.FiniteTankHeat_Units
            UpdateDensityWithTemperature = OtherTank.UpdateDensityWithTemperature
            KnownInitialConditions = OtherTank.KnownInitialConditions
            UseHighAccuracyTransientMethod = OtherTank.UseHighAccuracyTransientMethod
        End If
	End Sub
	''' <summary>
	''' Passes only when the parent has between 1 and mvarMaxNumPipes pipes (25 after construction).
	''' NumJctTypePipes is synced to the parent's count even when the check fails. Exactly one "Pipe
	''' Connections" row is appended to the status list.
	''' </summary>
	Public Function JctConnectionsOK(ByRef Parent As JunctionCommon) As Boolean
		JctConnectionsOK = True
		If Parent.NumberOfPipes < 1 Or Parent.NumberOfPipes > mvarMaxNumPipes Then
			JctConnectionsOK = False
		End If
		If NumJctTypePipes <> Parent.NumberOfPipes Then
			NumJctTypePipes = Parent.NumberOfPipes
		End If
		mvarNumPropDefs = mvarNumPropDefs + 1
		mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
		If JctConnectionsOK Then
			mvarPropDefStatus(mvarNumPropDefs) = 1
		Else
			mvarPropDefStatus(mvarNumPropDefs) = 0
		End If
	End Function
	''' <summary>
	''' Appends one status row per applicable check; a failing check writes status 0 and clears the
	''' result, so True means every row added here passed. KnownParametersInitially decides which
	''' inputs are needed: 0 needs both liquid level and surface pressure, 1 needs pressure plus
	''' pipe elevation data, and 2 needs only the liquid level.
	''' </summary>
	Public Function JctPropertiesOK(ByRef Parent As JunctionCommon, ByRef AllowExtendedResults As Boolean) As Boolean
        JctPropertiesOK = True
		mvarNumPropDefs = mvarNumPropDefs + 1
		mvarPropDefString(mvarNumPropDefs) = "Pipe Depth Units"
		If Not UnitsExist(DepthUnits) Then
            JctPropertiesOK = False
			mvarPropDefStatus(mvarNumPropDefs) = 0
		Else
			mvarPropDefStatus(mvarNumPropDefs) = 1
		End If
		Select Case KnownParametersInitially
			Case 0, 2
				mvarNumPropDefs = mvarNumPropDefs + 1
				' The same row is labelled by surface type: 0 means an elevation, anything else a
				' height.
				If LiquidSurfaceType = 0 Then
					mvarPropDefString(mvarNumPropDefs) = "Liquid Surface Elevation"
				Else
					mvarPropDefString(mvarNumPropDefs) = "Liquid Height"
				End If
				If Not UnitsExist(LiquidElevationUnits) Then
                    JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = 0
				Else
					mvarPropDefStatus(mvarNumPropDefs) = 1
				End If
		End Select

        Select Case KnownParametersInitially
            Case 0, 1
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Surface Pressure"
                If Not UnitsExist(SurfacePressureUnits) Then
                    JctPropertiesOK = False

                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
        End Select
        ' A density row is added only when properties vary and density is not held constant; a
        ' density of exactly zero fails even when its units exist.
        If SystemData.VariableProperties > 0 And SystemData.ConstantDensity = 0 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Density"
            If Not UnitsExist(DensityUnits) Or Density = 0 Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If
		If KnownInitialConditions Then
			If IsHeatTransferModeled() Then
				mvarNumPropDefs = mvarNumPropDefs + 1
				mvarPropDefString(mvarNumPropDefs) = "Temperature"
				If Not UnitsExist(TemperatureUnits) Then
                    JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = 0
				Else
					mvarPropDefStatus(mvarNumPropDefs) = 1
				End If
			End If
		End If

		' The next three checks (area, bottom elevation, height) each apply to any TankType of 1
		' or more, while the polytropic constant applies only to type 2 and must be positive.
		If TankType >= 1 Then
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Tank Area"
			If Not UnitsExist(TankAreaUnits) Then
                JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
		End If

		If TankType >= 1 Then
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Tank Bottom Elevation"
			If Not UnitsExist(TankElevationBottomUnits) Then
                JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
		End If

		If TankType >= 1 Then
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Tank Height"
			If Not UnitsExist(TankHeightUnits) Then
                JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
		End If

		If TankType = 2 Then
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Polytropic Constant"
			If PolytropicConstant <= 0 Then
                JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
		End If

		Select Case KnownParametersInitially
			Case 1
				mvarNumPropDefs = mvarNumPropDefs + 1
				mvarPropDefString(mvarNumPropDefs) = "Pipe Depth/Elevation Data"
				If UsePipeElevation = 0 Then
					' The row label is replaced with the failure message, so the list shows why
					' this row failed rather than the generic name.
					mvarPropDefString(mvarNumPropDefs) = "Pipe Depth Not Defined When Liquid Surface Level is Unknown"
                    JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = 0
				Else
					mvarPropDefStatus(mvarNumPropDefs) = 1
				End If
		End Select

		' AbsoluteTime 1 means one event and 2 or more means two; the labels change from "Event
		' ..." to "First Event ..." accordingly. Units are checked only when EventParameterType of
		' the chosen parameter is 2 or less.
		If AbsoluteTime >= 1 And EventParameterType(EventParameter(0)) <= 2 Then
			If AbsoluteTime = 1 Then
				mvarNumPropDefs = mvarNumPropDefs + 1
				mvarPropDefString(mvarNumPropDefs) = "Event Value"
			Else
				mvarNumPropDefs = mvarNumPropDefs + 1
				mvarPropDefString(mvarNumPropDefs) = "First Event Value"
			End If
			If Not UnitsExist(EventValueUnits(0)) Then
                JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
		End If

		If AbsoluteTime >= 2 And EventParameterType(EventParameter(1)) <= 2 Then
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Second Event Value"
			If Not UnitsExist(EventValueUnits(1)) Then
                JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
		End If

		If AbsoluteTime >= 1 Then
			If AbsoluteTime = 1 Then
				mvarNumPropDefs = mvarNumPropDefs + 1
				mvarPropDefString(mvarNumPropDefs) = "Event Operator"
			Else
				mvarNumPropDefs = mvarNumPropDefs + 1
				mvarPropDefString(mvarNumPropDefs) = "First Event Operator"
			End If
			' Operator code 2 and any negative code are rejected for an event; every other value
			' passes.
			If EventOperator(0) = 2 Or EventOperator(0) < 0 Then
                JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
		End If

		If AbsoluteTime >= 2 Then
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Second Event Operator"
			If EventOperator(1) = 2 Or EventOperator(1) < 0 Then
                JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
		End If
		' For parameter 31 the operator is a key into the multi-condition list, "M" plus three
		' digits (operator 7 gives "M007"). The row starts as passed and fails if any listed
		' simple event uses an equal-to operator. A missing key or an operator of 0 or less leaves
		' the row passed.
		If AbsoluteTime >= 1 And EventParameter(0) = 31 Then
			If AbsoluteTime = 1 Then
				mvarNumPropDefs = mvarNumPropDefs + 1
				mvarPropDefString(mvarNumPropDefs) = "Multi-Condition Operator"
			Else
				mvarNumPropDefs = mvarNumPropDefs + 1
				mvarPropDefString(mvarNumPropDefs) = "First Event Multi-Condition Operator"
			End If
			mvarPropDefStatus(mvarNumPropDefs) = 1
			If EventOperator(0) > 0 Then
				If TransientEventMultiConditionList.ContainsKey("M" & Format(EventOperator(0), "000")) Then
					Dim TEMC As TransientEventMultiCondition = TransientEventMultiConditionList("M" & Format(EventOperator(0), "000"))
					For Each s As String In TEMC.Events
						If TransientEventSimpleList(s).Data.EventOperator = operatorEnum.operatorEqualTo Then
							'invalid transient event condition
                            JctPropertiesOK = False
							mvarPropDefStatus(mvarNumPropDefs) = 0
							Exit For
						Else
							mvarPropDefStatus(mvarNumPropDefs) = 1
						End If
					Next
				End If
			End If
		End If
		' Same multi-condition check as above, applied to the second event when two events are
		' defined.
		If AbsoluteTime >= 2 And EventParameter(1) = 31 Then
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Second Event Multi-Condition Operator"
			mvarPropDefStatus(mvarNumPropDefs) = 1
			If EventOperator(1) > 0 Then
				If TransientEventMultiConditionList.ContainsKey("M" & Format(EventOperator(1), "000")) Then
					Dim TEMC As TransientEventMultiCondition = TransientEventMultiConditionList("M" & Format(EventOperator(1), "000"))
					For Each s As String In TEMC.Events
						If TransientEventSimpleList(s).Data.EventOperator = operatorEnum.operatorEqualTo Then
							'invalid transient event condition
                            JctPropertiesOK = False
							mvarPropDefStatus(mvarNumPropDefs) = 0
							Exit For
						Else
							mvarPropDefStatus(mvarNumPropDefs) = 1
						End If
					Next s
				End If
			End If
		End If
	End Function
	''' <summary>
	''' Each GetStringData call reads the next field of a string and advances its ByRef position, so
	''' IPos and ParentPos move forward together. CompareDataString appends the chosen value to Temp
	''' and reports its source in TempSource. ActionType 3 skips the pipe block and slots 13-14 and
	''' 30-65. ActionType 4 calls SetDataOrigin for every slot whose value came from the scenario.
	''' Slots 29, 52 and 53 are nested tables handled by ScenarioMgr.
	''' </summary>
	Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer, ByRef ParentPos As Integer, ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer, ByRef JctTypeDataSource As datasourceEnum, Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1, Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0) As String
		Dim Temp As String
		Dim ParentData, ScenarioData As String
		Dim ParentNum, ScenarioNum As Integer
		Dim TempSource As datasourceEnum
        Dim Pos2, NumStringPipes As Integer
        Dim uaa, i As Integer
		If EXE_Mode Then On Error Resume Next
		
		Temp = ""
        ' With no application number given, both strings are treated as the current layout version
        ' (JctTypeVerNum, 8 after construction).
        If ScenarioAppNum < 0 Then
            ScenarioDataVer = JctTypeVerNum
            ParentDataVer = JctTypeVerNum
        End If


        If ActionType <> 3 Then
            ' TANK
            uaa = 201
            ' A negative scenario pipe count whose size equals the parent's is replaced by the
            ' parent's count (-3 with parent 3 gives 3); any other value, e.g. -3 with parent 4,
            ' is passed through unchanged.
            If NumScenarioPipes < 0 And Math.Abs(NumScenarioPipes) = NumParentPipes Then
                NumStringPipes = NumParentPipes
            Else
                NumStringPipes = NumScenarioPipes
            End If
            ' The two calls differ only in their fourth argument, 2 for this older layout and 5
            ' otherwise.
            If ScenarioAppNum = 6 And ScenarioDataVer = 0 Then
                CompareVariableDataString(ActionType, 1, uaa, 2, Temp, NumStringPipes, IPos, ScenarioString, NumParentPipes, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, 0, False, -999)
            Else
                CompareVariableDataString(ActionType, 1, uaa, 5, Temp, NumStringPipes, IPos, ScenarioString, NumParentPipes, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, 0, False, -999)
            End If
        End If


        ' The older layout stops after slots 2-8; none of the later fields are read for it.
        If ScenarioAppNum = 6 And ScenarioDataVer = 0 Then
            For i = 2 To 8
                Call GetStringData(ScenarioString, IPos, SepType, ScenarioData, ScenarioNum, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentData, ParentNum, True)
                CompareDataString(ActionType, Temp, ScenarioData, ParentData, TempSource, JctTypeDataSource, ScenarioNum, ParentNum, 0)
                If ActionType = 4 And TempSource = datasourceEnum.datasourceScenario Then
                    SetDataOrigin(i, ScenarioName)
                End If
            Next i
        Else
            For i = 2 To 12
                Call GetStringData(ScenarioString, IPos, SepType, ScenarioData, ScenarioNum, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentData, ParentNum, True)
                CompareDataString(ActionType, Temp, ScenarioData, ParentData, TempSource, JctTypeDataSource, ScenarioNum, ParentNum, 0)
                If ActionType = 4 And TempSource = datasourceEnum.datasourceScenario Then
                    SetDataOrigin(i, ScenarioName)
                End If
            Next i
            If ActionType <> 3 Then
                For i = 13 To 14
                    Call GetStringData(ScenarioString, IPos, SepType, ScenarioData, ScenarioNum, True)
                    Call GetStringData(ParentString, ParentPos, SepType, ParentData, ParentNum, True)
                    CompareDataString(ActionType, Temp, ScenarioData, ParentData, TempSource, JctTypeDataSource, ScenarioNum, ParentNum, 0)
                    If ActionType = 4 And TempSource = datasourceEnum.datasourceScenario Then
                        SetDataOrigin(i, ScenarioName)
                    End If
                Next i
            End If
            For i = 15 To 28
                Call GetStringData(ScenarioString, IPos, SepType, ScenarioData, ScenarioNum, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentData, ParentNum, True)
                CompareDataString(ActionType, Temp, ScenarioData, ParentData, TempSource, JctTypeDataSource, ScenarioNum, ParentNum, 0)
                If ActionType = 4 And TempSource = datasourceEnum.datasourceScenario Then
                    SetDataOrigin(i, ScenarioName)
                End If
            Next i
            '** Tank Volume Data
            Pos2 = 29
            ' Tank volume data is stored as a nested raw-data block. ScenarioMgr consumes it from
            ' both strings and returns its text, which is appended like any other slot.
            ScenarioData = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, TempSource, JctTypeDataSource, ScenarioName)
            Temp = Temp & ScenarioData
            If ActionType = 4 And TempSource = datasourceEnum.datasourceScenario Then
                SetDataOrigin(Pos2, ScenarioName)
            End If


            '*** Transient Information -- HAS TO BE MANUAL becuase of filesave order.
            If ActionType <> 3 Then
                ' The transient fields are read one at a time because they must follow the saved
                ' field order exactly; reading them out of order would shift every later slot.
                For i = 30 To 51
                    Call GetStringData(ScenarioString, IPos, SepType, ScenarioData, ScenarioNum, True)
                    Call GetStringData(ParentString, ParentPos, SepType, ParentData, ParentNum, True)
                    CompareDataString(ActionType, Temp, ScenarioData, ParentData, TempSource, JctTypeDataSource, ScenarioNum, ParentNum, 0)
                    If ActionType = 4 And TempSource = datasourceEnum.datasourceScenario Then
                        SetDataOrigin(i, ScenarioName)
                    End If
                Next i
            End If
            ' Transient Simple International Tables
            If ActionType <> 3 Then
                Pos2 = 52
                ' Slots 52 and 53 are further nested tables, read in the same way as the volume
                ' block at slot 29.
                ScenarioData = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, TempSource, JctTypeDataSource, ScenarioName)
                Temp = Temp & ScenarioData
                If ActionType = 4 And TempSource = datasourceEnum.datasourceScenario Then
                    SetDataOrigin(Pos2, ScenarioName)
                End If
            End If
            ' Transient Multicondition International Tables
            If ActionType <> 3 Then
                Pos2 = 53
                ScenarioData = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, TempSource, JctTypeDataSource, ScenarioName)
                Temp = Temp & ScenarioData
                If ActionType = 4 And TempSource = datasourceEnum.datasourceScenario Then
                    SetDataOrigin(Pos2, ScenarioName)
                End If
            End If
            ' end of Transient Info.
            '
            If ActionType <> 3 Then
                ' These last slots, 54 to 65, are also read only when ActionType is not 3,
                ' continuing the same lockstep order.
                For i = 54 To 57
                    Call GetStringData(ScenarioString, IPos, SepType, ScenarioData, ScenarioNum, True)
                    Call GetStringData(ParentString, ParentPos, SepType, ParentData, ParentNum, True)
                    CompareDataString(ActionType, Temp, ScenarioData, ParentData, TempSource, JctTypeDataSource, ScenarioNum, ParentNum, 0)
                    If ActionType = 4 And TempSource = datasourceEnum.datasourceScenario Then
                        SetDataOrigin(i, ScenarioName)
                    End If
                Next i
                For i = 58 To 65
                    Call GetStringData(ScenarioString, IPos, SepType, ScenarioData, ScenarioNum, True)
                    Call GetStringData(ParentString, ParentPos, SepType, ParentData, ParentNum, True)
                    CompareDataString(ActionType, Temp, ScenarioData, ParentData, TempSource, JctTypeDataSource, ScenarioNum, ParentNum, 0)
                    If ActionType = 4 And TempSource = datasourceEnum.datasourceScenario Then
                        SetDataOrigin(i, ScenarioName)
                    End If
                Next i
            End If
        End If
		' end of tank

		BuildJctTypeScenarioData = Temp
	End Function
	Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)
		If EXE_Mode Then On Error Resume Next
		
	End Sub
	' Material Data Parameter list - Time varying parameters have value = 2 and
	' nontime varying parameters have value = 1

    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)
        Dim i, NumTankMDPts As Integer
        If EXE_Mode Then On Error Resume Next

        NumTankMDPts = 7
        mvarNumMDParameters = NumBefore + NumTankMDPts + NumAfter
        ReDim mvarMDParameters(mvarNumMDParameters)
        For i = 1 To NumBefore
            mvarMDParameters(i) = CommonArray(i)
        Next i
        ' Five tank entries are stored as the character codes of single letters, so they sit in
        ' the same Integer list as the numeric codes that follow.
        mvarMDParameters(NumBefore + 1) = AscW("s"c)
        mvarMDParameters(NumBefore + 2) = AscW("g"c)
        mvarMDParameters(NumBefore + 3) = AscW("l"c)
        mvarMDParameters(NumBefore + 4) = AscW("o"c)
        mvarMDParameters(NumBefore + 5) = AscW("m"c)
        mvarMDParameters(NumBefore + 6) = 128
        mvarMDParameters(NumBefore + 7) = 129
        For i = 1 To NumAfter
            ' CommonArray must hold NumBefore + NumAfter entries from index 1, because the
            ' trailing entries are read from just after the leading ones.
            mvarMDParameters(NumBefore + NumTankMDPts + i) = CommonArray(NumBefore + i)
        Next i

    End Sub

	''' <summary>
	''' Codes 112 to 119 are each moved up by 10, so 118 becomes 128 and 119 becomes 129, matching
	''' the two numeric codes written by SetMDDefaults; every other code is returned unchanged.
	''' </summary>
	Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer
		Select Case OldI4Param
			Case 112
				ConvertI4MDParam = 122
			Case 113
				ConvertI4MDParam = 123
			Case 114
				ConvertI4MDParam = 124
			Case 115
				ConvertI4MDParam = 125
			Case 116
				ConvertI4MDParam = 126
			Case 117
				ConvertI4MDParam = 127
			Case 118
				ConvertI4MDParam = 128
			Case 119
				ConvertI4MDParam = 129
			Case Else
				ConvertI4MDParam = OldI4Param
		End Select
	End Function
	Private Sub Class_Initialize_Renamed()
		JctTypeName = JunctionTypeText(2)
        ' This limit is the upper bound used by JctConnectionsOK, and this version number is the
        ' default layout used by BuildJctTypeScenarioData.
        mvarMaxNumPipes = 25
        mvarNumMDParameters = 0
        JctTypeVerNum = 8
	End Sub
    ' Component Constructor -- Initialize Default values
    '
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
     
    'Component Destructor
	Private Sub Class_Terminate_Renamed()
		' Drops the reference so the stored object can be collected along with this tank.
		mvarMDStore = Nothing
	End Sub
    ''' <summary>
    ''' Finalize runs when the garbage collector decides, not at a fixed point in the program, so
    ''' cleanup here happens at an unpredictable time.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub
End Class
