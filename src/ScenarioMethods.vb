' Partial Scenario members that load one scenario's sections from a model file and place scenarios
' into list controls. The section readers look up a heading for the scenario and keep that
' heading's lines as key/value dictionaries. Scenario 1 tries its untagged heading first; the
' others use a heading tagged with the scenario number and name. The counted readers take an item
' count and then read that many lines into the pipe, junction, message-manager and archive stores.
' ReadScenarioArchiveInfo sets mvarNumArchiveSets and sizes the per-set arrays, so it must run
' before the archive junction, pipe and message readers. When EXE_Mode is set, most methods run
' under On Error Resume Next, so a runtime error skips the failing statement and execution
' continues.
Imports DevExpress.XtraEditors
Imports System.Text


Partial Friend Class Scenario

	''' <summary>
	''' Count of archive sets. The per-set arrays below are sized to this count and filled at
	''' indices 1 to the count.
	''' </summary>
	Private mvarNumArchiveSets As Integer
	Private mvarNumArchiveJcts As Integer
	''' <summary>
	''' One archive line per junction and set, indexed (junction, set), filled by
	''' ReadScenarioArchiveJctData.
	''' </summary>
	Private mvarJctArchiveData(,) As String
	Private mvarNumArchivePipes As Integer
	''' <summary>
	''' One archive line per pipe and set, indexed (pipe, set), filled by
	''' ReadScenarioArchivePipeData.
	''' </summary>
	Private mvarPipeArchiveData(,) As String
	Private mvarGeneralDataArchive() As String
	Private mvarSpecialValveChange() As String
	Private mvarRunCompletionInfo() As String
	Private mvarGenOptDataArchive() As String
	''' <summary>
	''' Number of transient messages parsed for each set. The message arrays are resized to these
	''' counts.
	''' </summary>
	Private mvarTransientMessageArchiveNumber() As Integer
	Private mvarArtificialTransientArchive() As String
	Private mvarTransientJctExtrapolation() As String


    ''' <summary>
    ''' Only copy levels 0 and 1 rebuild the connections; any other level leaves them unchanged.
    ''' Each parent connection is turned into text with BuildDBString and parsed into a new
    ''' DatabaseObject at the same 1-based index, so the scenario holds its own objects rather than
    ''' the parent's.
    ''' </summary>
    Friend Sub SetDBConnectsSameAsParent(ByRef CopyLevel As Integer)

        Dim StringBeingBuilt, ExtraMsg As String
        Dim DBIndex As Integer

		If EXE_Mode Then On Error Resume Next

		If CopyLevel = 1 Or CopyLevel = 0 Then
			mvarNumScenarioDBConnects = mvarNumParentDBConnects
			ReDim ScenarioDBObjs(mvarNumScenarioDBConnects)

			For DBIndex = 1 To mvarNumScenarioDBConnects
				StringBeingBuilt = mvarParentDBObjs(DBIndex).BuildDBString

				ScenarioDBObjs(DBIndex) = New DatabaseObject
				ScenarioDBObjs(DBIndex).ParseDBInfo(StringBeingBuilt, "")
			Next DBIndex

			' Runs after the whole array is rebuilt, so the connections are set up from the new
			' objects.
			SetUpDBConnections(True)
		End If

	End Sub

	''' <summary>
	''' Adds this scenario, then recurses into every scenario whose Parent equals this FullPath. The
	''' list ends up in depth-first order, with each parent directly ahead of its subtree and
	''' siblings in ScenarioMgr index order. FillStyle 0 shows the full path and any other value
	''' shows the name; either way the scenario's index is attached to the item.
	''' </summary>
	Friend Sub LoadScenarioIntoList(ByRef LocalList As AFTListBox, ByRef FillStyle As Integer)

		Dim Index As Integer

		If EXE_Mode Then On Error Resume Next


		With LocalList
			'Insert this Scenario
			If FillStyle = 0 Then
				.AFTListAdd(FullPath, ScenarioMgr.GetScenarioIndex(FullPath))
			Else
				.AFTListAdd(Name, ScenarioMgr.GetScenarioIndex(FullPath))
			End If
		End With

		'Loop through all the Scenarios to see if any have children that need to be added
		For Index = 1 To ScenarioMgr.NumScenarios
			' Every call scans all scenarios, so listing a tree of n scenarios costs about n
			' squared comparisons.
			If ScenarioMgr.Scenario(Index).Parent = FullPath Then
				ScenarioMgr.Scenario(Index).LoadScenarioIntoList(LocalList, FillStyle)
			End If
		Next Index

	End Sub

	''' <summary>
	''' Same traversal as the AFTListBox overload, for a checked list box; keep the two in step when
	''' changing either.
	''' </summary>
	Friend Sub LoadScenarioIntoList(ByRef LocalList As AFTCheckedListBox, ByRef FillStyle As Integer)

		Dim Index As Integer

		If EXE_Mode Then On Error Resume Next


		With LocalList
			'Insert this Scenario
			If FillStyle = 0 Then
				.AFTListAdd(FullPath, ScenarioMgr.GetScenarioIndex(FullPath))
			Else
				.AFTListAdd(Name, ScenarioMgr.GetScenarioIndex(FullPath))
			End If
		End With

		'Loop through all the Scenarios to see if any have children that need to be added
		For Index = 1 To ScenarioMgr.NumScenarios
			If ScenarioMgr.Scenario(Index).Parent = FullPath Then
				ScenarioMgr.Scenario(Index).LoadScenarioIntoList(LocalList, FillStyle)
			End If
		Next Index

	End Sub

	''' <summary>
	''' Fills mvarSysPropData from the fluid section. Scenario 1 tries the plain [FLUID DATA]
	''' heading and falls back to the tagged one; other scenarios use only the tagged form. For
	''' example, scenario 3 named Base reads [FLUID DATA -- SCENARIO #3 -- Base]. ErrLocation names
	''' the section while reading and is reset to empty at the end.
	''' </summary>
	Friend Sub ReadScenarioFluids_Fathom(ByRef FileNum As Integer, ByRef ScenarioNum As Integer, ByRef OrigFileAppNum As appNumbers, ByRef OrigFileVer As Single, ByRef ErrLocation As String)

		Dim NameLine As String
		Dim NumInLoop As Integer = 0
		Dim ErrCode As Boolean

		If EXE_Mode Then On Error Resume Next


		ErrLocation = "Scenario Fluids"

		If ScenarioNum = 1 Then
			NameLine = "[FLUID DATA]"

			Call NEWLoadHeadingData(FileNum, NameLine, NumInLoop, False, False, True)
			' NumInLoop is still 0 when the plain heading gave no lines, which triggers the tagged
			' lookup.
			If NumInLoop = 0 Then
				NameLine = "[FLUID DATA -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"

				Call NEWLoadHeadingData(FileNum, NameLine, NumInLoop, False, False, True)
			End If
		Else
			NameLine = "[FLUID DATA -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"

			Call NEWLoadHeadingData(FileNum, NameLine, NumInLoop, False, False, True)
		End If

		' The dictionary is replaced only when lines were found; a missing section leaves the
		' earlier properties in place.
		If NumInLoop > 0 Then
			mvarSysPropData.Clear()
			Call ReturnLinesStoredAsDictionary(mvarSysPropData)
		End If

		'Need to translate 'Atmospheric Pressure" to 'Ambient Pressure" for readin older versions
		If (OrigFileAppNum = appNumbers.appNumberFathom Or OrigFileAppNum = appNumbers.appNumberMercury) And OrigFileVer < 8 Then
			' Thresholds are below 8 for Fathom and Mercury and below 5 for the others. The rename
			' runs even when no section was read, acting on whatever the dictionary already holds.
			Dim KeyToReplace As String = ""
			' The key is found first and changed after the loop, because removing it inside For
			' Each would break the enumeration. The match ignores case, and only the first match
			' is renamed.
			For Each KeyName As String In mvarSysPropData.Keys
				If ToUpperRENVEVIA(KeyName) = "ATMOSPHERIC PRESSURE" Then
					KeyToReplace = KeyName
					Exit For
				End If
			Next
			If KeyToReplace <> "" Then
				Dim KeyValue As String = mvarSysPropData(KeyToReplace)
				mvarSysPropData.Remove(KeyToReplace)
				' The value moves unchanged to the new key.
				mvarSysPropData.Add("AMBIENT PRESSURE", KeyValue)
			End If
		ElseIf (OrigFileAppNum = appNumbers.appNumberArrow Or OrigFileAppNum = appNumbers.appNumberTitan) And OrigFileVer < 5 Then
			' Same rename as above, for Arrow and Titan files below version 5.
			Dim KeyToReplace As String = ""
			For Each KeyName As String In mvarSysPropData.Keys
				If ToUpperRENVEVIA(KeyName) = "ATMOSPHERIC PRESSURE" Then
					KeyToReplace = KeyName
					Exit For
				End If
			Next
			If KeyToReplace <> "" Then
				Dim KeyValue As String = mvarSysPropData(KeyToReplace)
				mvarSysPropData.Remove(KeyToReplace)
				mvarSysPropData.Add("AMBIENT PRESSURE", KeyValue)
			End If
		ElseIf OrigFileAppNum = appNumbers.appNumberImpulse And OrigFileVer < 5 Then
			' Same rename again, for Impulse files below version 5.
			Dim KeyToReplace As String = ""
			For Each KeyName As String In mvarSysPropData.Keys
				If ToUpperRENVEVIA(KeyName) = "ATMOSPHERIC PRESSURE" Then
					KeyToReplace = KeyName
					Exit For
				End If
			Next
			If KeyToReplace <> "" Then
				Dim KeyValue As String = mvarSysPropData(KeyToReplace)
				mvarSysPropData.Remove(KeyToReplace)
				mvarSysPropData.Add("AMBIENT PRESSURE", KeyValue)
			End If
		End If

		ErrLocation = ""

	End Sub

	''' <summary>
	''' Same heading lookup as the fluid reader, filling mvarDBConnection. Unlike the fluid and
	''' output readers, this one does not clear the dictionary first and applies no version
	''' translation.
	''' </summary>
	Friend Sub ReadScenarioDBConnections(ByRef FileNum As Integer, ByRef ScenarioNum As Integer, ByRef OrigFileAppNum As appNumbers, ByRef OrigFileVer As Single, ByRef ErrLocation As String)

		Dim NameLine As String
		Dim strToWriteTo As New StringBuilder(128)
		Dim NumInLoop As Integer = 0
		Dim ErrCode As Boolean

		If EXE_Mode Then On Error Resume Next


		ErrLocation = "Scenario Database Connections"

		If ScenarioNum = 1 Then
			NameLine = "[DATABASE CONNECTIONS]"

			Call NEWLoadHeadingData(FileNum, NameLine, NumInLoop, False, False, True)
			If NumInLoop = 0 Then
				NameLine = "[DATABASE CONNECTIONS -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"

				Call NEWLoadHeadingData(FileNum, NameLine, NumInLoop, False, False, True)
			End If
		Else
			NameLine = "[DATABASE CONNECTIONS -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"

			Call NEWLoadHeadingData(FileNum, NameLine, NumInLoop, False, False, True)
		End If

		If NumInLoop > 0 Then
			Call ReturnLinesStoredAsDictionary(mvarDBConnection)
		End If


		ErrLocation = ""

	End Sub

	''' <summary>
	''' Same lookup pattern, filling mvarOutputData. Scenario 1's untagged heading text comes from
	''' the first database object's GetDBSectionHeader instead of a fixed string.
	''' </summary>
	Friend Sub ReadScenarioOutput(ByRef FileNum As Integer, ByRef ScenarioNum As Integer, ByRef OrigFileAppNum As appNumbers, ByRef OrigFileVer As Single, ByRef ErrLocation As String)

		Dim NameLine, FirstLine As String
		Dim NumInLoop As Integer = 0
		Dim ErrCode As Boolean

		FirstLine = ""

		If EXE_Mode Then On Error Resume Next


		ErrLocation = "Scenario Output Control"

		If ScenarioNum = 1 Then
			NameLine = DatabaseObj(1).GetDBSectionHeader(4, False)

			Call NEWLoadHeadingData(FileNum, NameLine, NumInLoop, False, False, True)
			If NumInLoop = 0 Then
				NameLine = "[OUTPUT -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"

				Call NEWLoadHeadingData(FileNum, NameLine, NumInLoop, False, False, True)
			End If
		Else
			NameLine = "[OUTPUT -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"

			Call NEWLoadHeadingData(FileNum, NameLine, NumInLoop, False, False, True)
		End If

		If NumInLoop > 0 Then
			' Cleared only when lines were found, so a missing section keeps the previous output
			' settings.
			mvarOutputData.Clear()
			Call ReturnLinesStoredAsDictionary(mvarOutputData)
		End If


		ErrLocation = ""

	End Sub

	''' <summary>
	''' Reads archive values by key through GetInputLine. NumberOfArchiveSets gives the set count,
	''' and each set n then has keys such as TransientMessage n, GeneralData n and SpecialValve n,
	''' so set 2 reads GeneralData 2. A key that is not found leaves that set's element unset.
	''' </summary>
	Friend Sub ReadScenarioArchiveInfo(ByRef ErrLocation As String)

		Dim Index As Integer
		Dim FileNum As Integer
		Dim TNum As Integer
		Dim NumMessages As Integer
		Dim k As Integer
		Dim ErrCode As Boolean
		Dim RelevantTransJctDataline As String
		Dim NumInLoop As Integer = 0


		Dim inputstring As String
		'UPGRADE_NOTE: c1 was upgraded to c1_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
		Dim c1_Renamed As Integer
		Dim assignmentPos As Integer
		Dim M1 As Integer
		Dim M2 As Integer
		Dim Index2 As Integer
		Dim sortString() As String
		Dim sortDble() As Single
		Dim sortInt() As Integer
		Dim NumInScenario As Integer
		Dim isSingle As Boolean
		Dim tempVal As Single

		ErrLocation = ""

		NumInScenario = 0
		Call GetInputLine("NumberOfArchiveSets", NumInScenario, RelevantTransJctDataline, ErrLocation)
		If NumInScenario = 0 And NumInLoop <> 0 Then Exit Sub
		' If the count key is absent, the value already in mvarNumArchiveSets is kept and drives
		' the sizing below.
		If NumInScenario > 0 Then
			mvarNumArchiveSets = CInteger(RelevantTransJctDataline, False)
		End If

		' ReDim without Preserve discards earlier archive contents. Each array gets count+1
		' elements, so indices 1 to the count are usable.
		If mvarNumArchiveSets > 0 Then
			ReDim mvarGeneralDataArchive(mvarNumArchiveSets)
			ReDim mvarSpecialValveChange(mvarNumArchiveSets)
			ReDim mvarRunCompletionInfo(mvarNumArchiveSets)
			ReDim mvarGenOptDataArchive(mvarNumArchiveSets)
			ReDim mvarTransientMessageArchiveNumber(mvarNumArchiveSets)
			ReDim mvarTransientMessageArchive(mvarNumArchiveSets, 1)
			ReDim mvarTransientMessageArchiveJctTag(mvarNumArchiveSets, 1)
			ReDim mvarArtificialTransientArchive(mvarNumArchiveSets)
			ReDim mvarTransientJctExtrapolation(mvarNumArchiveSets)
		Else
			' With no sets the arrays still get small bounds, so element 1 can be indexed without
			' a null check; the set loop then does not run.
			ReDim mvarGeneralDataArchive(1)
			ReDim mvarSpecialValveChange(1)
			ReDim mvarRunCompletionInfo(1)
			ReDim mvarGenOptDataArchive(1)
			ReDim mvarTransientMessageArchiveNumber(1)
			ReDim mvarTransientMessageArchive(1, 1)
			ReDim mvarTransientMessageArchiveJctTag(1, 1)
			ReDim mvarArtificialTransientArchive(1)
			ReDim mvarTransientJctExtrapolation(1)
		End If

		For TNum = 1 To mvarNumArchiveSets

			inputstring = "TransientMessage " & ToSTR(TNum)
			Call GetInputLine(inputstring, NumInScenario, RelevantTransJctDataline, ErrLocation)
			If NumInScenario = 0 And NumInLoop <> 0 Then Exit Sub
			If NumInScenario > 0 Then
				' Column 1 first holds the whole message line. If parsing yields messages, it is
				' overwritten by the earliest one after sorting.
				mvarTransientMessageArchive(TNum, 1) = RelevantTransJctDataline.Trim()
			End If

			ErrLocation = ""

			If mvarTransientMessageArchiveNumber(TNum) > 0 Then
				ReDim sortDble(mvarTransientMessageArchiveNumber(TNum))
				ReDim sortInt(mvarTransientMessageArchiveNumber(TNum))
				ReDim sortString(mvarTransientMessageArchiveNumber(TNum))
			End If

			'map out the message into mvarTransientMessageArchive and TransientMessageArchiveJctTag
			mvarTransientMessageArchiveNumber(TNum) = 0

			' Parsing runs only when a message line was stored; otherwise this set's message count
			' stays 0.
			If Not String.IsNullOrEmpty(mvarTransientMessageArchive(TNum, 1)) Then

				' Each GetStringData call gives one message segment in inputstring. The loop stops
				' as soon as k becomes nonzero.
				assignmentPos = 1
				Index = 0
				k = 0
				Do While k = 0
					Call GetStringData(RelevantTransJctDataline, assignmentPos, Index, inputstring, k, True)
					If k <> 0 Then Exit Do

					'parse the junction
					M1 = inputstring.IndexOf("Junction")
					' M1 now points just past the word Junction, and the junction number is read
					' with CInteger from the text from there on.
					M1 += "Junction".Length
					c1_Renamed = CInteger(CommonStrings.RightX(inputstring, M1), False)

					'parse the time of transient
					M1 = inputstring.IndexOf("seconds")
					' Steps back from the word seconds over the spaces before it to the number's
					' last character (M2), then back to the space before the number. For a segment
					' ending in "at 1.5 seconds", the substring is the space plus 1.5, which
					' parses to 1.5.
					M1 -= 1
					Do While inputstring.Substring(M1, 1) = " " : M1 -= 1 : Loop
					M2 = M1 'M2 marks the end of the number
					Do While Not inputstring.Substring(M1, 1) = " " : M1 -= 1 : Loop
					tempVal = CommonNumbers.[CSingle](inputstring.Substring(M1, M2 - M1 + 1), False, False)

					' The sort arrays grow by one per segment with Preserve. A message's time,
					' junction number and text all share one 1-based index.
					mvarTransientMessageArchiveNumber(TNum) = mvarTransientMessageArchiveNumber(TNum) + 1
					ReDim Preserve sortDble(mvarTransientMessageArchiveNumber(TNum))
					ReDim Preserve sortInt(mvarTransientMessageArchiveNumber(TNum))
					ReDim Preserve sortString(mvarTransientMessageArchiveNumber(TNum))
					sortDble(mvarTransientMessageArchiveNumber(TNum)) = tempVal
					sortInt(mvarTransientMessageArchiveNumber(TNum)) = c1_Renamed
					sortString(mvarTransientMessageArchiveNumber(TNum)) = inputstring
				Loop

				' ResizeArchive2D gets the set count and this set's message count, so both arrays
				' can take indices up to that count.
				mvarTransientMessageArchive = ResizeArchive2D(mvarTransientMessageArchive, mvarNumArchiveSets, mvarTransientMessageArchiveNumber(TNum))
				mvarTransientMessageArchiveJctTag = ResizeArchive2D(mvarTransientMessageArchiveJctTag, mvarNumArchiveSets, mvarTransientMessageArchiveNumber(TNum))

				'Sort information into messageArchive arrays
				Call SortSingleArrayAscendingWithStringAndIntegerData(sortDble, sortString, sortInt, mvarTransientMessageArchiveNumber(TNum))
				' Messages are stored in ascending time order, each with its junction tag at the
				' same index. For example, times 3, 1, 2 are stored as 1, 2, 3, with their texts
				' and tags moved alongside.
				For Index = 1 To mvarTransientMessageArchiveNumber(TNum)
					mvarTransientMessageArchive(TNum, Index) = sortString(Index)
					mvarTransientMessageArchiveJctTag(TNum, Index) = sortInt(Index)
				Next Index

			End If

			' The remaining per-set values are single lines, stored trimmed under one key per set.
			inputstring = "GeneralData " & ToSTR(TNum)
			Call GetInputLine(inputstring, NumInScenario, RelevantTransJctDataline, ErrLocation)
			If NumInScenario = 0 And NumInLoop <> 0 Then Exit Sub
			If NumInScenario > 0 Then
				mvarGeneralDataArchive(TNum) = RelevantTransJctDataline.Trim()
			End If

			inputstring = "SpecialValve " & ToSTR(TNum)
			Call GetInputLine(inputstring, NumInScenario, RelevantTransJctDataline, ErrLocation)
			If NumInScenario = 0 And NumInLoop <> 0 Then Exit Sub
			If NumInScenario > 0 Then
				mvarSpecialValveChange(TNum) = RelevantTransJctDataline.Trim()
			End If

			inputstring = "RunCompleteInfo " & ToSTR(TNum)
			Call GetInputLine(inputstring, NumInScenario, RelevantTransJctDataline, ErrLocation)
			If NumInScenario = 0 And NumInLoop <> 0 Then Exit Sub
			If NumInScenario > 0 Then
				mvarRunCompletionInfo(TNum) = RelevantTransJctDataline.Trim()
			End If

			ErrLocation = ""

			inputstring = "ArtificialTransient " & ToSTR(TNum)
			Call GetInputLine(inputstring, NumInScenario, RelevantTransJctDataline, ErrLocation)
			If NumInScenario = 0 And NumInLoop <> 0 Then Exit Sub
			If NumInScenario > 0 Then
				mvarArtificialTransientArchive(TNum) = RelevantTransJctDataline.Trim()
			End If

			inputstring = "TransientJctExtrapolation " & ToSTR(TNum)
			Call GetInputLine(inputstring, NumInScenario, RelevantTransJctDataline, ErrLocation)
			If NumInScenario = 0 And NumInLoop <> 0 Then Exit Sub
			If NumInScenario > 0 Then
				mvarTransientJctExtrapolation(TNum) = RelevantTransJctDataline.Trim()
			End If
		Next TNum

	End Sub

	''' <summary>
	''' Reads the message block for the last archive set: NumberOfMessages, then that many lines,
	''' each starting with a junction tag. Returns -1 if the count cannot be read, otherwise 0, and
	''' does nothing when there are no archive sets.
	''' </summary>
	Friend Function ReadScenarioArchiveMessage(ByRef FileNum As Integer) As Integer

		Dim ErrCode As Integer
		Dim ErrLocation As String
		Dim AllData As String
		Dim DisplayVal As Single
		Dim NumInScenario As Integer
		Dim NextPos As Integer
		Dim Sep As Integer = 0

		If EXE_Mode Then On Error Resume Next


		ErrCode = 0
		NextPos = 1
		Sep = 0

		If mvarNumArchiveSets > 0 Then
			' The count goes straight into the last set's message count, and NumInScenario serves
			' as the error flag.
			Call NEWReadNumberOfItemsLong(FileNum, "NumberOfMessages", mvarTransientMessageArchiveNumber(mvarNumArchiveSets), NumInScenario)
			If NumInScenario <> 0 Then GoTo CantReadInput

			' The sets read from the archive info keep their messages.
			mvarTransientMessageArchive = ResizeArchive2D(mvarTransientMessageArchive, mvarNumArchiveSets, mvarTransientMessageArchiveNumber(mvarNumArchiveSets))
			mvarTransientMessageArchiveJctTag = ResizeArchive2D(mvarTransientMessageArchiveJctTag, mvarNumArchiveSets, mvarTransientMessageArchiveNumber(mvarNumArchiveSets))

			' Only the last set's messages are written (WriteScenarioArchiveTransientMessage).
			Dim i As Integer
			For i = 1 To mvarTransientMessageArchiveNumber(mvarNumArchiveSets)
				AllData = NewLineInput(FileNum)

				NextPos = 1
				' NextPos is reset to 1 for each line. After GetIntegerData reads the tag, the
				' message text is taken from character NextPos onward; NextPos is 1-based, hence
				' the - 1.
				GetIntegerData(AllData, NextPos, Sep, mvarTransientMessageArchiveJctTag(mvarNumArchiveSets, i), NumInScenario)
				mvarTransientMessageArchive(mvarNumArchiveSets, i) = AllData.Substring(NextPos - 1)
			Next i
		End If

		Exit Function

CantReadInput:
		ReadScenarioArchiveMessage = -1

	End Function

	''' <summary>
	''' Reads NumberOfPipes, then that many pipe lines into mvarScenarioPipeDataList, with each kept
	''' line's tag at the same position in mvarScenarioPipeTagsList. Lines from Arrow version 2
	''' files are converted first. Returns -1 when the count cannot be read, otherwise 0.
	''' </summary>
	Friend Function ReadScenarioPipeData(ByRef FileNum As Integer, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef OrigFileVer As Single = 0) As Integer

		Dim ErrCode As Integer
		Dim Index As Integer
		Dim OneDataLine As String
		Dim NumInLoop As Integer
		Dim ObjTag As Integer

		If EXE_Mode Then On Error Resume Next


		ErrCode = 0

		Call NEWReadNumberOfItems(FileNum, "NumberOfPipes", NumInLoop, ErrCode, False)
		If ErrCode <> 0 Then
			GoTo CantReadInput
		End If

		' Runs before any line is added, so the duplicate checks below compare against tags added
		' during this read.
		Call ClearScenarioPipeTagLists()

		' IncrementObjTagBy is a shared field, so it is set to 1 before the loop and reset after
		' each renumbering.
		IncrementObjTagBy = 1

		For Index = 1 To NumInLoop
			OneDataLine = NewLineInput(FileNum)
			'Check to see if Version of file changed ver 2-3 (Arrow or Titan)
			Select Case OrigFileAppNum
				Case appNumbers.appNumberFathom, appNumbers.appNumberMercury
					'do nothing
				Case appNumbers.appNumberArrow
					If OrigFileVer = 2 Then OneDataLine = ComponentData.ConvertA2PipeDataLine(OneDataLine)
				Case appNumbers.appNumberImpulse
					'do nothing
			End Select

			' Ignore mode keeps the first line with a given tag and drops any later line with the
			' same tag.
			If IgnoreDuplicateOjects Then
				ObjTag = GetObjTag(2, OneDataLine)
				If Not mvarScenarioPipeTagsList.Contains(ObjTag) Then
					mvarScenarioPipeDataList.Add(OneDataLine.Trim())
					mvarScenarioPipeTagsList.Add(ObjTag)
				End If
			ElseIf IncrementDuplicateOjects Then
				' Increment mode gives a duplicate the smallest free tag above it. With tags 5 and
				' 6 present, an incoming 5 tries 6, finds it taken, and becomes 7; the line text
				' then gets the new tag before it is stored.
				ObjTag = GetObjTag(2, OneDataLine)
				If mvarScenarioPipeTagsList.Contains(ObjTag) Then
					'Increment Tag until there is a uniqe tag
					Do While mvarScenarioPipeTagsList.Contains(ObjTag + IncrementObjTagBy)
						IncrementObjTagBy += 1
					Loop
					ObjTag += IncrementObjTagBy
					IncrementObjTagBy = 1 'REset this so it doesnt keep adding up each time, new junctions may have the same tag and need incremented
					'Change Junction Tag on string
					ChangeObjTagOnString(2, OneDataLine, ObjTag) 'This is not thread Safe

					mvarScenarioPipeDataList.Add(OneDataLine.Trim())
					mvarScenarioPipeTagsList.Add(ObjTag)
				Else
					mvarScenarioPipeDataList.Add(OneDataLine.Trim())
					mvarScenarioPipeTagsList.Add(GetObjTag(2, OneDataLine))
				End If
			Else
				' With neither option set, only lines whose tag is above 0 are kept, and
				' duplicates are not checked.
				ObjTag = GetObjTag(2, OneDataLine)
				If ObjTag > 0 Then
					mvarScenarioPipeDataList.Add(OneDataLine.Trim())
					mvarScenarioPipeTagsList.Add(GetObjTag(2, OneDataLine))
				End If
			End If
		Next Index
		Exit Function

CantReadInput:
		ReadScenarioPipeData = -1

	End Function

	''' <summary>
	''' Junction counterpart of ReadScenarioPipeData, reading NumberOfJunctions into the junction
	''' data and tag lists. Lines from older files are first brought up to the newer field layout.
	''' </summary>
	Friend Function ReadScenarioJctData(ByRef FileNum As Integer, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef OrigFileVer As Single = 0) As Integer

		Dim ErrCode As Integer
		Dim Index As Integer
		Dim OneDataLine As String
		Dim NumInLoop As Integer
		Dim NumCharStart As Integer
		Dim pos As Integer
		Dim ObjTag As Integer

		If EXE_Mode Then On Error Resume Next


		ErrCode = 0

		Call NEWReadNumberOfItems(FileNum, "NumberOfJunctions", NumInLoop, ErrCode, False)
		If ErrCode <> 0 Then
			GoTo CantReadInput
		End If

		Call ClearScenarioJctTagLists()

		IncrementObjTagBy = 1

		For Index = 1 To NumInLoop
			OneDataLine = NewLineInput(FileNum)

			NumCharStart = 0

			'Check to see if Version of file changed ver 5-6
			Select Case OrigFileAppNum
				Case appNumbers.appNumberFathom, appNumbers.appNumberMercury
					If OrigFileVer <= 5 Then 'The option was added in ver 5.0, prior files will have one fewer comma
						'Check to see if it started at ver 0 or needed to be increased by 1
						If OneDataLine.StartsWith("DELETED") Then ' might be at 1
							' A line starting with DELETED has one extra leading field, so the
							' splice point moves to the next comma.
							NumCharStart = 1
						End If
						'set the fathom junction option
						pos = GetPosOfNthCharacter(OneDataLine, ",", 2 + NumCharStart)
						' Splices the numeric app value and a 0 into the line at the comma found,
						' adding the fields later versions expect.
						OneDataLine = OneDataLine.Substring(0, pos) & ToSTR(CInt(OrigFileAppNum)) & ",0," & RightX(OneDataLine, pos + 1)
					End If
				Case appNumbers.appNumberArrow
					If OrigFileVer = 2 Then OneDataLine = ComponentData.ConvertA2JctDataLine(OneDataLine)
				Case appNumbers.appNumberImpulse
					'Before Version 1.04 Impulse did not have a wave speed option
					If OrigFileVer = 2 Then
						'Check to see if it started at ver 0 or needed to be increased by 1
						If OneDataLine.StartsWith("DELETED") Then ' might be at 1
							NumCharStart = 1
						End If
						'set the fathom junction option
						pos = GetPosOfNthCharacter(OneDataLine, ",", 2 + NumCharStart)
						' Same splice as the Fathom case, with the fixed value 9 in place of the
						' app number.
						OneDataLine = OneDataLine.Substring(0, pos) & "9,0," & RightX(OneDataLine, pos + 1)
					End If
			End Select


			' Same duplicate handling as the pipe reader, using tag type 1 instead of 2.
			If IgnoreDuplicateOjects Then
				ObjTag = GetObjTag(1, OneDataLine)
				If Not mvarScenarioJctTagsList.Contains(ObjTag) Then
					mvarScenarioJctDataList.Add(OneDataLine.Trim())
					mvarScenarioJctTagsList.Add(ObjTag)
				End If
			ElseIf IncrementDuplicateOjects Then
				ObjTag = GetObjTag(1, OneDataLine)
				If mvarScenarioJctTagsList.Contains(ObjTag) Then
					'Increment Tag until there is a uniqe tag
					Do While mvarScenarioJctTagsList.Contains(ObjTag + IncrementObjTagBy)
						IncrementObjTagBy += 1
					Loop
					ObjTag += IncrementObjTagBy
					IncrementObjTagBy = 1 'REset this so it doesnt keep adding up each time, new junctions may have the same tag and need incremented
					'Change Junction Tag On string
					ChangeObjTagOnString(1, OneDataLine, ObjTag) 'This is not thread safe

					mvarScenarioJctDataList.Add(OneDataLine.Trim())
					mvarScenarioJctTagsList.Add(ObjTag)
				Else
					mvarScenarioJctDataList.Add(OneDataLine.Trim())
					mvarScenarioJctTagsList.Add(GetObjTag(1, OneDataLine))
				End If
			Else
				' Unlike the pipe reader, every line is kept here regardless of its tag value.
				mvarScenarioJctDataList.Add(OneDataLine.Trim())
				mvarScenarioJctTagsList.Add(GetObjTag(1, OneDataLine))
			End If
		Next Index

		Exit Function

CantReadInput:
		ReadScenarioJctData = -1

	End Function

	''' <summary>
	''' Replaces mvarMsgMgrArchiveLines with NumberOfArchiveMsgMgrLines trimmed lines. Returns -1 if
	''' the count cannot be read.
	''' </summary>
	Friend Function ReadScenarioArchiveMsgMgrLines(ByRef FileNum As Integer) As Integer

		Dim ErrCode As Integer
		Dim Index As Integer
		Dim OneDataLine As String
		Dim NumInLoop As Integer

		If EXE_Mode Then On Error Resume Next


		ErrCode = 0

		Call NEWReadNumberOfItems(FileNum, "NumberOfArchiveMsgMgrLines", NumInLoop, ErrCode, False)
		If ErrCode <> 0 Then
			GoTo CantReadInput
		End If

		mvarMsgMgrArchiveLines.Clear()

		For Index = 1 To NumInLoop
			OneDataLine = NewLineInput(FileNum)

			mvarMsgMgrArchiveLines.Add(OneDataLine.Trim())
		Next Index
		Exit Function

CantReadInput:
		ReadScenarioArchiveMsgMgrLines = -1

	End Function

	Friend Function ReadScenarioArchiveJctData(ByRef FileNum As Integer) As Integer

		Dim Index As Integer
		Dim OneDataLine As String
		Dim NumInLoop As Integer
		Dim ErrCode As Integer

		If EXE_Mode Then On Error Resume Next


		ErrCode = 0

		' Here the count goes into mvarNumArchiveJcts and NumInLoop receives the error code.
		Call NEWReadNumberOfItems(FileNum, "NumberOfArchiveJcts", mvarNumArchiveJcts, NumInLoop, False)
		If NumInLoop <> 0 Then
			GoTo CantReadInput
		Else
			ReDim mvarJctArchiveData(mvarNumArchiveJcts, mvarNumArchiveSets)

			Dim j As Integer
			For j = 1 To mvarNumArchiveSets
				Dim i As Integer
				For i = 1 To mvarNumArchiveJcts
					OneDataLine = NewLineInput(FileNum)

					mvarJctArchiveData(i, j) = OneDataLine.Trim()
				Next i
			Next j
		End If

		Exit Function

CantReadInput:
		ReadScenarioArchiveJctData = -1

	End Function

	''' <summary>
	''' Pipe counterpart of ReadScenarioArchiveJctData. It reads NumberOfArchivePipes and stores
	''' lines as (pipe, set) in the same set-by-set order, so it also needs mvarNumArchiveSets set
	''' beforehand.
	''' </summary>
	Friend Function ReadScenarioArchivePipeData(ByRef FileNum As Integer) As Integer

		Dim Index As Integer
		Dim OneDataLine As String
		Dim NumInLoop As Integer
		Dim ErrCode As Integer

		If EXE_Mode Then On Error Resume Next


		ErrCode = 0

		Call NEWReadNumberOfItems(FileNum, "NumberOfArchivePipes", mvarNumArchivePipes, NumInLoop, False)
		If NumInLoop <> 0 Then
			GoTo CantReadInput
		Else
			ReDim mvarPipeArchiveData(mvarNumArchivePipes, mvarNumArchiveSets)

			Dim j As Integer
			For j = 1 To mvarNumArchiveSets
				Dim i As Integer
				For i = 1 To mvarNumArchivePipes
					OneDataLine = NewLineInput(FileNum)
					mvarPipeArchiveData(i, j) = OneDataLine.Trim()
				Next i
			Next j
		End If

		Exit Function

CantReadInput:
		ReadScenarioArchivePipeData = -1

	End Function

End Class
