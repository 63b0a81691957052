' Exposes a scenario's fluid properties, per-junction and per-pipe data strings, group data lines
' and archived run output through indexed read-only properties. Out-of-range indexes return an
' empty string, Nothing, "None" or 0 instead of raising. ArchiveData grows every archive array for
' each run set, filling the newest set from each junction's and pipe's ArchiveOutput, from
' SolveMod general info, from the transient event lists and from extrapolated junction numbers;
' the archive getters then read that 1-based set number. BuildDBConnects and
' BuildOutputDataAndJctDeltas first push the scenario body to ReadMod via SendDataToReadMod, then
' read input lines from it. When EXE_Mode is true, most members switch to On Error Resume Next, so
' a failing statement is skipped and a property may return its default value.
Partial Friend Class Scenario


	Friend ReadOnly Property ScenarioFluidDensityAndUnits() As String
		Get
			If EXE_Mode Then On Error Resume Next
			With ScenarioSysProps
				' Value and units are joined with a single space; when EXE_Mode is on and the
				' lookup fails, the property returns Nothing.
				ScenarioFluidDensityAndUnits = ToSTR(.Density) & " " & .DensityUnits
			End With
		End Get
	End Property

	Friend ReadOnly Property ScenarioFluidChempakPhase() As String
		Get
			If EXE_Mode Then On Error Resume Next
			With ScenarioSysProps
				ScenarioFluidChempakPhase = ToSTR(.ChempakPhase)
			End With
		End Get
	End Property

	Friend ReadOnly Property ScenarioFluidViscAndUnits() As String
		Get
			If EXE_Mode Then On Error Resume Next
			With ScenarioSysProps
				ScenarioFluidViscAndUnits = ToSTR(.Viscosity) & " " & .ViscosityUnits
			End With
		End Get
	End Property

	Friend ReadOnly Property ScenarioPropVariation() As String
		Get
			If EXE_Mode Then On Error Resume Next
			ScenarioPropVariation = ToSTR(ScenarioSysProps.VariableProperties)

		End Get
	End Property


	Friend ReadOnly Property ScenarioJctListData(ByVal ListIndex As Integer, Optional ByVal GetFullDataString As Boolean = False) As String
		Get
			If EXE_Mode Then On Error Resume Next

			' With GetFullDataString the index is checked against the Total count; if that check
			' fails, the index can still fall through to the partial list. For example, with
			' GetFullDataString True, index 5, a Total count of 3 and a list count of 8, this
			' returns mvarScenarioJctDataList(5).
			If GetFullDataString And ListIndex > -1 And ListIndex < NumScenarioJctsTotal Then
				ScenarioJctListData = mvarScenarioJctDataTotal(ListIndex)
			ElseIf ListIndex > -1 And ListIndex < NumScenarioJcts Then
				ScenarioJctListData = mvarScenarioJctDataList(ListIndex)
			Else
				ScenarioJctListData = ""
			End If

		End Get
	End Property

	Friend ReadOnly Property ScenarioPipeListData(ByVal ListIndex As Integer, Optional ByVal GetFullDataString As Boolean = False) As String
		Get
			If EXE_Mode Then On Error Resume Next

			' Same fallback as the junction version: an index outside the Total count but inside
			' NumScenarioPipes returns the partial-list entry.
			If GetFullDataString And ListIndex > -1 And ListIndex < NumScenarioPipesTotal Then
				ScenarioPipeListData = mvarScenarioPipeDataTotal(ListIndex)
			ElseIf ListIndex > -1 And ListIndex < NumScenarioPipes Then
				ScenarioPipeListData = mvarScenarioPipeDataList(ListIndex)
			Else
				ScenarioPipeListData = ""
			End If
		End Get
	End Property

	Friend ReadOnly PROPERTY ScenarioGroupDataLineTitle(index As Integer) AS String
		get
			if EXE_Mode then On Error Resume Next
				
			' Group data lines are 0-based, from 0 to NumScenarioGroupDataLines - 1.
			if index >= 0 and index < NumScenarioGroupDataLines then
				ScenarioGroupDataLineTitle=mvarScenarioGroupDataLineTitle(index)
			else
				ScenarioGroupDataLineTitle = ""
			end if
		End get
	end PROPERTY

	Friend ReadOnly PROPERTY ScenarioGroupDataLine(index As Integer) AS String
		get
			if EXE_Mode then On Error Resume Next
				
			if index >= 0 and index < NumScenarioGroupDataLines then
				ScenarioGroupDataLine=mvarScenarioGroupDataLine(index)
			else
				ScenarioGroupDataLine = ""
			end if
		End get
	end PROPERTY

	Friend ReadOnly PROPERTY ScenarioGroupDataOperation(index As Integer) As String
		get
			if EXE_Mode then On Error Resume Next
				
			if index >= 0 and index < NumScenarioGroupDataLines then
				ScenarioGroupDataOperation=mvarScenarioGroupDataOperation(index)
			else
				ScenarioGroupDataOperation = ""
			end if
		End get
	end PROPERTY


	Friend ReadOnly PROPERTY ScenarioGroupDataGroupName(ScenarioGroupIndex as integer) AS String
		get
			if EXE_Mode then On Error Resume Next
				
			' Unlike the sibling group properties, an invalid index yields "None" rather than an
			' empty string.
			if ScenarioGroupIndex >= 0 and scenarioGroupIndex < NumScenarioGroupDataLines then
				ScenarioGroupDataGroupName=mvarScenarioGroupDataGroupName(scenarioGroupIndex)
			else
				ScenarioGroupDataGroupName = "None"
			end if
		End get
	end PROPERTY

	Friend ReadOnly PROPERTY ScenarioGroupDataGroupType(index as integer) AS String
		get
			if EXE_Mode then On Error Resume Next
				
			if index >= 0 and index < NumScenarioGroupDataLines then
				' The group type is stored as a non-string value and converted with CStr on each
				' read.
				ScenarioGroupDataGroupType=cstr(mvarScenarioGroupDataGroupType(index))
			else
				ScenarioGroupDataGroupType = ""
			end if
		End get
	end PROPERTY

	Friend ReadOnly PROPERTY ScenarioGroup(Index as Integer) As Group_Cls
		Get
			If EXE_Mode Then On Error Resume Next

			' Groups are 1-based, unlike the 0-based group data lines, so index 0 returns Nothing.
			If Index > 0 And Index <= NumScenarioGroups Then
				ScenarioGroup = mvarScenarioGroup(Index)
			Else
				ScenarioGroup = Nothing
			End If
		End Get
	End PROPERTY

	Friend PROPERTY TransientOutputFileName() As String
		get
			TransientOutputFileName = mvarTransientOutputFileName
		End get
		set(ByVal value As String)
			' The full path is recomputed only when the name changes. In VB an empty string equals
			' Nothing here, so switching between them does nothing.
			If value <> mvarTransientOutputFileName then
				mvarTransientOutputFileName = value
				' An empty or null name clears the cached full path instead of building one.
				if string.IsNullOrEmpty(mvarTransientOutputFileName) then
					mvarTransientOutputFileNameFullPath = ""
				Else
					mvarTransientOutputFileNameFullPath = BuildFilePath(mvarTransientOutputFileName, 7, 0)
				End If
			End If
		end set
	end PROPERTY

	Friend ReadOnly Property TransientOutputFileNameFullPath As String
		Get
			' Kept in step by the TransientOutputFileName setter; it is never computed on read.
			Return mvarTransientOutputFileNameFullPath
		End Get
	End Property

	Friend ReadOnly PROPERTY TransientMessageArchiveNumber(ArchiveNum as integer) as integer
		Get
			TransientMessageArchiveNumber = 0
			' Archive sets are numbered from 1 to mvarNumArchiveSets; any other number gives 0.
			if ArchiveNum > 0 and ArchiveNum <= mvarNumArchiveSets then TransientMessageArchiveNumber=mvarTransientMessageArchiveNumber(ArchiveNum)
		End Get
	End PROPERTY

	Friend ReadOnly PROPERTY CostJctArchiveData(JctPointer as integer, ArchiveNum as integer) As String
		get
			CostJctArchiveData = vbnullstring
			' The archive is indexed as (item, set), and both indexes are 1-based. Either index
			' out of range gives vbNullString, which is Nothing.
			if JctPointer > 0 and JctPointer <= mvarNumArchiveCostJcts and ArchiveNum > 0 and ArchiveNum <= mvarNumArchiveSets then CostJctArchiveData=mvarCostJctArchiveData(JctPointer,ArchiveNum)
		End get
	end PROPERTY

	Friend ReadOnly PROPERTY CostPipeArchiveData(PipePointer as integer, ArchiveNum as integer) As String
		get
			CostPipeArchiveData = vbnullstring
			if PipePointer > 0 and PipePointer <= mvarNumArchiveCostPipes and ArchiveNum > 0 and ArchiveNum <= mvarNumArchiveSets then CostPipeArchiveData=mvarCostPipeArchiveData(PipePointer,ArchiveNum)
		End get
	end PROPERTY

	Friend ReadOnly PROPERTY GSCVariableArchiveData(VarPointer as integer, ArchiveNum as integer) As String
		get
			GSCVariableArchiveData = vbnullstring
			if VarPointer > 0 and VarPointer <= mvarNumArchiveGSCVariables and ArchiveNum > 0 and ArchiveNum <= mvarNumArchiveSets then GSCVariableArchiveData=mvarGSCVariableArchiveData(VarPointer,ArchiveNum)
		End get
	end PROPERTY

	Friend ReadOnly Property FluidGroupApplied(Optional ByVal UseParentData as boolean = false) As DynamicArray
		Get
			' UseParentData selects the parent's fluid group list instead of this scenario's own
			' list.
			If UseParentData then
				Return mvarParentFluidGroupApplied
			Else
				Return ScenarioFluidGroupApplied
			End if
		End Get
	End Property

	Friend ReadOnly Property GSCVaraiblesApplied As DynamicArray
		Get
			Return ScenarioGSCVariables
		End Get
	End Property

	Friend ReadOnly Property NumArchiveGSCVariables As Integer
		Get
			Return mvarNumArchiveGSCVariables
		End Get
	End Property
	Friend ReadOnly Property NumArchiveGSCGoals As Integer
		Get
			Return mvarNumArchiveGSCGoals
		End Get
	End Property

	Friend ReadOnly PROPERTY GSCGoalArchiveData(GoalPointer as integer, ArchiveNum as integer) As String
		get
			GSCGoalArchiveData = vbnullstring
			if GoalPointer > 0 and GoalPointer <= mvarNumArchiveGSCGoals and ArchiveNum > 0 and ArchiveNum <= mvarNumArchiveSets then GSCGoalArchiveData=mvarGSCGoalArchiveData(GoalPointer,ArchiveNum)
		End get
	end PROPERTY

	Friend ReadOnly Property GSCGoalsApplied As DynamicArray
		Get
			Return ScenarioGSCGoals
		End Get
	End Property

	Friend ReadOnly Property OptJctArchiveData(JctPointer As Integer, ArchiveNum As Integer) As String
		Get
			OptJctArchiveData = vbNullString
			If JctPointer > 0 And JctPointer <= mvarNumArchiveOptJcts And ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then OptJctArchiveData = mvarOptJctArchiveData(JctPointer, ArchiveNum)
		End Get
	End Property
	Friend ReadOnly Property OptPipeArchiveData(PipePointer As Integer, ArchiveNum As Integer) As String
		Get
			OptPipeArchiveData = vbNullString
			If PipePointer > 0 And PipePointer <= mvarNumArchiveOptPipes And ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then OptPipeArchiveData = mvarOptPipeArchiveData(PipePointer, ArchiveNum)
		End Get
	End Property
	Friend ReadOnly Property NumArchiveOptJcts As Integer
		Get
			Return mvarNumArchiveOptJcts
		End Get
	End Property
	Friend ReadOnly Property NumArchiveOptPipes As Integer
		Get
			Return mvarNumArchiveOptPipes
		End Get
	End Property
	Friend ReadOnly Property GenOptDataArchive(ArchiveNum As Integer) As String
		Get
			GenOptDataArchive = vbNullString
			If ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then GenOptDataArchive = mvarGenOptDataArchive(ArchiveNum)
		End Get
	End Property

	Friend ReadOnly Property NumArchiveCostJcts As Integer
		Get
			Return mvarNumArchiveCostJcts
		End Get
	End Property
	Friend ReadOnly Property NumArchiveCostPipes As Integer
		Get
			Return mvarNumArchiveCostPipes
		End Get
	End Property

	Friend ReadOnly Property ScenarioEqnOfState As String
		Get
			If EXE_Mode Then On Error Resume Next
			With ScenarioSysProps
				' The equation-of-state text is produced only when the first project fluid slot is
				' filled; otherwise the result is "None".
				If .ProjectFluid(1) IsNot Nothing Then
					ScenarioEqnOfState = Fluid_Mod.GetStateModelText(.StateModel)
				Else
					ScenarioEqnOfState = "None"
				End If
			End With
		End Get
	End Property

	''' <summary>
	''' Keeps mvarScenarioPipeTagsTotal sorted ascending, with mvarScenarioPipeNameTotal parallel to
	''' it. A tag that is already present only has its name replaced.
	''' </summary>
	Friend Sub AddPipeTagNameToList(ByVal PipeTag As Integer, ByVal PipeName As String)
		'This helps when input errors may result in different fetch type data for same pipe segment in 
		'distributed data list.
		Dim InsertIndex As Integer
		If EXE_Mode Then On Error Resume Next

		Dim Index As Integer = mvarScenarioPipeTagsTotal.IndexOf(PipeTag)
		If Index = -1 Then
			InsertIndex = 0
			' The scan stops at the first tag larger than PipeTag and is bounded by
			' NumScenarioPipesTotal, not by the list's Count. For example, with tags [3, 7, 12]
			' and a new tag 9, InsertIndex ends at 2.
			Do Until InsertIndex >= NumScenarioPipesTotal OrElse mvarScenarioPipeTagsTotal(InsertIndex) > PipeTag
				InsertIndex += 1
			Loop
			' Both inserts use the same index, so tag and name stay aligned.
			mvarScenarioPipeTagsTotal.Insert(InsertIndex, PipeTag)
			mvarScenarioPipeNameTotal.Insert(InsertIndex, PipeName)
		Else
			mvarScenarioPipeNameTotal(Index) = PipeName
		End If

	End Sub

	''' <summary>
	''' The junction counterpart keeps three parallel lists (tag, name, type), sorted by tag.
	''' </summary>
	Friend Sub AddJctTagNameToList(ByVal JctTag As Integer, ByVal JctName As String, ByVal JctType As Integer)
		'This helps when input errors may result in different fetch type data for same jct segment in 
		'distributed data list.
		Dim InsertIndex As Integer
		If EXE_Mode Then On Error Resume Next

		Dim Index As Integer = mvarScenarioJctTagsTotal.IndexOf(JctTag)
		If Index = -1 Then
			InsertIndex = 0
			Do Until InsertIndex >= NumScenarioJctsTotal OrElse mvarScenarioJctTagsTotal(InsertIndex) > JctTag
				InsertIndex += 1
			Loop
			mvarScenarioJctTagsTotal.Insert(InsertIndex, JctTag)
			mvarScenarioJctNameTotal.Insert(InsertIndex, JctName)
			mvarScenarioJctTypeTotal.Insert(InsertIndex, JctType)
		Else
			' For a tag that is already present, only the name is replaced and the stored type is
			' left as it was.
			mvarScenarioJctNameTotal(Index) = JctName
		End If

	End Sub
	''' <summary>
	''' Each call writes the current output into set mvarNumArchiveSets. CreateNewSet appends a new
	''' set; otherwise the latest set is overwritten. The first call always starts set 1.
	''' </summary>
	Friend Sub ArchiveData(ByRef CreateNewSet As Boolean)
		'Moves output data to the archive in order to allow multiple run output to
		'be presented at one time.

		Dim JctPointer, MsgNum, NumMessages, NumMessagesLocal As Integer
		Dim CurMsg As System.Text.StringBuilder = New System.Text.StringBuilder

		NumMessages = NumberOfJctEventMessages()
		' The message bound is kept at 1 or more, so the message dimension has a usable slot even
		' when there are no events.
		If NumMessages = 0 Then
			NumMessagesLocal = 1
		Else
			NumMessagesLocal = NumMessages
		End If

		' This is enabled only after the event count is read, so a failure in
		' NumberOfJctEventMessages still raises in EXE_Mode.
		If EXE_Mode Then On Error Resume Next


		' On the first archive every array is created with set bound 1, and index 0 of each is
		' left unused.
		If mvarNumArchiveSets = 0 Then
			mvarNumArchiveSets = 1
			ReDim mvarJctArchiveData(MaxJctIndex, 1)
			ReDim mvarPipeArchiveData(MaxPipeIndex, 1)
			ReDim mvarGeneralDataArchive(1)
			ReDim mvarSpecialValveChange(1)
			ReDim mvarRunCompletionInfo(1)
			ReDim mvarTransientMessageArchive(1, NumMessagesLocal)
			ReDim mvarTransientMessageArchiveJctTag(1, NumMessagesLocal)
			ReDim mvarTransientMessageArchiveNumber(1)
			ReDim mvarArtificialTransientArchive(1)
			ReDim mvarTransientJctExtrapolation(1)
			' Optimization archives exist only when automated sizing is used. Their getters depend
			' on mvarNumArchiveOptJcts and mvarNumArchiveOptPipes being set elsewhere.
			If IsAutomatedSizingUsedAny() Then
				ReDim mvarOptJctArchiveData(MaxJctIndex, 1)
				ReDim mvarOptPipeArchiveData(MaxPipeIndex, 1)
			End If
		Else
			If CreateNewSet = True Then
				mvarNumArchiveSets = mvarNumArchiveSets + 1
				' ReDim Preserve may only change the last dimension. The item dimension must
				' therefore match the earlier MaxJctIndex or MaxPipeIndex, and the set dimension
				' is the one that grows.
				ReDim Preserve mvarJctArchiveData(MaxJctIndex, mvarNumArchiveSets)
				ReDim Preserve mvarPipeArchiveData(MaxPipeIndex, mvarNumArchiveSets)
				ReDim Preserve mvarGeneralDataArchive(mvarNumArchiveSets)
				ReDim Preserve mvarSpecialValveChange(mvarNumArchiveSets)
				ReDim Preserve mvarRunCompletionInfo(mvarNumArchiveSets)
				' Message archives are indexed (set, message), so the set is the first dimension,
				' which ReDim Preserve cannot grow. The helper copies them into a newly sized
				' array instead.
				mvarTransientMessageArchive = ResizeArchive2D(mvarTransientMessageArchive, mvarNumArchiveSets, NumMessagesLocal)
				mvarTransientMessageArchiveJctTag = ResizeArchive2D(mvarTransientMessageArchiveJctTag, mvarNumArchiveSets, NumMessagesLocal)
				ReDim Preserve mvarTransientMessageArchiveNumber(mvarNumArchiveSets)
				ReDim Preserve mvarArtificialTransientArchive(mvarNumArchiveSets)
				ReDim Preserve mvarTransientJctExtrapolation(mvarNumArchiveSets)
				If IsAutomatedSizingUsedAny() Then
					ReDim Preserve mvarOptJctArchiveData(MaxJctIndex, mvarNumArchiveSets)
					ReDim Preserve mvarOptPipeArchiveData(MaxPipeIndex, mvarNumArchiveSets)
				End If
			Else
				' Without a new set the arrays are re-preserved at the same set count, and the
				' latest set is overwritten below.
				ReDim Preserve mvarJctArchiveData(MaxJctIndex, mvarNumArchiveSets)
				ReDim Preserve mvarPipeArchiveData(MaxPipeIndex, mvarNumArchiveSets)
				ReDim Preserve mvarGeneralDataArchive(mvarNumArchiveSets)
				ReDim Preserve mvarSpecialValveChange(mvarNumArchiveSets)
				ReDim Preserve mvarRunCompletionInfo(mvarNumArchiveSets)
				mvarTransientMessageArchive = ResizeArchive2D(mvarTransientMessageArchive, mvarNumArchiveSets, NumMessagesLocal)
				mvarTransientMessageArchiveJctTag = ResizeArchive2D(mvarTransientMessageArchiveJctTag, mvarNumArchiveSets, NumMessagesLocal)
				ReDim Preserve mvarTransientMessageArchiveNumber(mvarNumArchiveSets)
				ReDim Preserve mvarArtificialTransientArchive(mvarNumArchiveSets)
				ReDim Preserve mvarTransientJctExtrapolation(mvarNumArchiveSets)
				If IsAutomatedSizingUsedAny() Then
					ReDim Preserve mvarOptJctArchiveData(MaxJctIndex, mvarNumArchiveSets)
					ReDim Preserve mvarOptPipeArchiveData(MaxPipeIndex, mvarNumArchiveSets)
				End If
			End If
		End If

		' The archived item counts follow the current index maxima, and items are stored 1-based.
		mvarNumArchiveJcts = MaxJctIndex
		For JctPointer = 1 To MaxJctIndex
			mvarJctArchiveData(JctPointer, mvarNumArchiveSets) = JctObj(JctPointer).ArchiveOutput
		Next JctPointer

		mvarNumArchivePipes = MaxPipeIndex
		For JctPointer = 1 To MaxPipeIndex
			mvarPipeArchiveData(JctPointer, mvarNumArchiveSets) = PipeObj(JctPointer).ArchiveOutput
		Next JctPointer

		If mvarNumArchiveSets < 1 Then Exit Sub

		' Part 1 of the general info goes to the general archive and part 2 to the special valve
		' change archive, each taken from CurMsg's text after the call.
		SolveMod.ArchiveGeneralInfo(1, CurMsg)
		mvarGeneralDataArchive(mvarNumArchiveSets) = CurMsg.ToString
		SolveMod.ArchiveGeneralInfo(2, CurMsg)
		mvarSpecialValveChange(mvarNumArchiveSets) = CurMsg.ToString

		'Transient event messages
		mvarTransientMessageArchiveNumber(mvarNumArchiveSets) = NumMessages
		' Archive message slots are 1-based while the event lists are 0-based, hence MsgNum - 1.
		' With no events the loop is skipped and the stored count is 0.
		For MsgNum = 1 To NumMessages
			mvarTransientMessageArchive(mvarNumArchiveSets, MsgNum) = EventMessagesByTimeList(MsgNum - 1)
			mvarTransientMessageArchiveJctTag(mvarNumArchiveSets, MsgNum) = EventJctNumberByTimeList(MsgNum - 1)
		Next MsgNum

		mvarArtificialTransientArchive(mvarNumArchiveSets) = "" 'initialize, set later in reportmod

		'Transient jct extrapolation
		mvarTransientJctExtrapolation(mvarNumArchiveSets) = ""
		' Builds a comma-separated list of the numbers of extrapolated junctions; for example,
		' junctions 4 and 11 give "4,11", and none gives "".
		For JctPointer = 1 To MaxJctIndex
			If JctObj(JctPointer).TransientDataExtrapolated = True Then
				If String.IsNullOrEmpty(mvarTransientJctExtrapolation(mvarNumArchiveSets)) Then
					mvarTransientJctExtrapolation(mvarNumArchiveSets) = ToSTR(JctObj(JctPointer).Number)
				Else
					mvarTransientJctExtrapolation(mvarNumArchiveSets) = mvarTransientJctExtrapolation(mvarNumArchiveSets) & "," & ToSTR(JctObj(JctPointer).Number)
				End If
			End If
		Next JctPointer

	End Sub

	''' <summary>
	''' Allocates a new (Bound0, Bound1) array and copies the region that overlaps the source. For
	''' example, a (2, 5) source with a request for (3, 2) becomes (3, 5), with rows 0–2 and columns
	''' 0–5 copied and row 3 left at defaults.
	''' </summary>
	Private Shared Function ResizeArchive2D(Of T)(ByVal Source As T(,), ByVal Bound0 As Integer, ByVal Bound1 As Integer) As T(,)
		' Earlier sets keep all their messages, so the message bound never shrinks.
		If Source IsNot Nothing Then Bound1 = Math.Max(Bound1, Source.GetUpperBound(1))
		Dim Result(Bound0, Bound1) As T
		If Source IsNot Nothing Then
			' Taking the Min on each bound keeps the copy inside both arrays if the set bound is
			' ever smaller than the source's.
			For I As Integer = 0 To Math.Min(Source.GetUpperBound(0), Bound0)
				For J As Integer = 0 To Math.Min(Source.GetUpperBound(1), Bound1)
					Result(I, J) = Source(I, J)
				Next J
			Next I
		End If
		Return Result
	End Function
	Friend Sub ArchiveMsgMgrData()
		' The list is cleared first, so it holds only the messages saved by this call.
		mvarMsgMgrArchiveLines.Clear()
		MessageManager.saveMsgs(mvarMsgMgrArchiveLines)
	End Sub

	Friend Property ArtificialTransientArchive(ByVal ArchiveNum As Integer) As String
		Get
			ArtificialTransientArchive = vbNullString
			' Reads the set's text, which ArchiveData initializes to "" for each set; out-of-range
			' set numbers give vbNullString.
			If ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then ArtificialTransientArchive = mvarArtificialTransientArchive(ArchiveNum)
		End Get
		Set(ByVal value As String)
		End Set
	End Property

	Friend Property TransientJctExtrapolation(ByVal ArchiveNum As Integer) As String
		Get
			TransientJctExtrapolation = vbNullString
			If ArchiveNum > 0 And ArchiveNum <= mvarNumArchiveSets Then TransientJctExtrapolation = mvarTransientJctExtrapolation(ArchiveNum)
		End Get
		Set(ByVal value As String)
		End Set
	End Property

	''' <summary>
	''' Merges the scenario's database lines into DBConnect, which is 1-based with NumDBConnects
	''' entries, matching entries by Description. A line with the deleted flag removes its match;
	''' any other line replaces its match or is appended.
	''' </summary>
	Private Sub BuildDBConnects(ByRef ScenarioIndex As Integer, ByRef NumDBConnects As Integer, ByRef DBConnect() As DatabaseObject, ByRef ErrLocation As String)
		If EXE_Mode Then On Error Resume Next
		Dim LineNum As Integer
		Dim LineData As String
		Dim NewDBConnect As DatabaseObject
		Dim DBPointer, NewDBPointer, TransFlag, NumDBRead, NumDBLines As Integer
		Dim DB2ModTitle As String
		Dim DBIndex As Integer

		' Because TransFlag is 0, the early exits after each GetInputLine never fire.
		TransFlag = 0  'we want to read transient dbs also
		LineNum = 0
		ErrLocation = ""

		'Pass scenario body data to ReadMod
		If ScenarioIndex = 0 Then
			' Scenario index 0 means this scenario itself; any other index sends that managed
			' scenario's body.
			SendDataToReadMod(-1)
		Else
			ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(-1)
		End If

		NumDBRead = NumDBConnects
		NumDBLines = 0

		DB2ModTitle = "Number of Databases"
		GetInputLine(DB2ModTitle, LineNum, LineData, ErrLocation)
		If LineNum = 0 And TransFlag Then Exit Sub
		' If the count line is missing, LineNum stays 0, NumDBLines stays 0 and no databases are
		' read.
		If LineNum > 0 Then NumDBLines = CInteger(LineData, False)
		For DBIndex = 1 To NumDBLines
			DB2ModTitle = "Database" & ToSTR(DBIndex)
			GetInputLine(DB2ModTitle, LineNum, LineData, ErrLocation)
			If LineNum = 0 And TransFlag Then Exit Sub
			If LineNum > 0 Then
				NewDBConnect = Nothing
				NewDBConnect = New DatabaseObject
				NewDBConnect.ParseDBInfo(LineData, "")
				NewDBPointer = 0
				' Only the first entry with an equal Description is matched.
				For DBPointer = 1 To NumDBConnects
					If DBConnect(DBPointer).Description = NewDBConnect.Description Then
						NewDBPointer = DBPointer : Exit For
					End If
				Next
				If Not NewDBConnect.DBDeletedFlag Then
					If NewDBPointer = 0 Then
						NumDBConnects = NumDBConnects + 1
						ReDim Preserve DBConnect(NumDBConnects)
						NewDBPointer = NumDBConnects
					End If
					DBConnect(NewDBPointer) = NewDBConnect
				Else
					' Deletion shifts the later entries down by one and shrinks the array. For
					' example, deleting entry 2 of 4 moves entries 3 and 4 to slots 2 and 3 and
					' leaves a count of 3. A deleted database with no match is ignored.
					If NewDBPointer > 0 Then
						For DBPointer = NewDBPointer + 1 To NumDBConnects
							DBConnect(DBPointer - 1) = DBConnect(DBPointer)
						Next DBPointer
						NumDBRead = NumDBRead - 1
						NumDBConnects = NumDBConnects - 1
						ReDim Preserve DBConnect(NumDBConnects)
					End If
				End If
			End If
			'done with this line
		Next DBIndex

		NewDBConnect = Nothing
	End Sub

	Private Sub BuildOutputDataAndJctDeltas(ByRef ScenarioIndex As Integer, ByRef LocalOutputUDT As ComponentData.OutputStyle, ByRef NumDeltas As Integer, ByRef DeltaArray() As ComponentData.JctDeltaType, ByRef ErrLocation As String)
		If EXE_Mode Then On Error Resume Next
		Dim LineNum As Integer
		Dim TransFlag As Integer

		TransFlag = 0  'we want to read transient output lines also
		LineNum = 0
		ErrLocation = ""

		'Pass scenario body data to ReadMod
		If ScenarioIndex = 0 Then
			' Output data is sent with argument 1, where database reading uses -1, before
			' BuildOutputData reads it for the same scenario index.
			SendDataToReadMod(1)
		Else
			ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(1)
		End If

		BuildOutputData(ScenarioIndex, LocalOutputUDT, ErrLocation)

	End Sub

End Class
