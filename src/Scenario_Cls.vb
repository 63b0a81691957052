#Region "Imports"

Imports DevExpress.XtraNavBar
Imports EGIS.Graphics
Imports EGIS.ShapeFileLib
Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms.DataVisualization.Charting

#End Region

Partial Class Scenario

#Region "Model Data File Input"

	Friend Sub ReadScenarioSettings(ByRef FileNum As Integer, ByRef ScenarioNum As Integer,
	 ByRef OrigFileAppNum As appNumbers, ByRef OrigFileVer As Single, ByRef ErrLocation As String)

		' Errors are skipped only in EXE_Mode. Otherwise they propagate to the caller.
		If EXE_Mode Then On Error Resume Next

		'Settings section
		ErrLocation = "Scenario Settings"

		Dim SectionHead As String
		Dim Sectionfound As Boolean
		'------------------------------------------------

		Dim ErrNum As Integer
		Dim LinesRead As Integer

		Dim OrigSectionname As String

		Dim ParamName As String

		'Read [SETTINGS] heading data-----------
		LinesRead = 0

		' Scenario 1 may be stored under the plain heading. The numbered heading is tried only
		' when that yields no lines.
		If ScenarioNum = 1 Then
			SectionHead = "[SETTINGS]"
			NEWLoadHeadingData(FileNum, SectionHead, LinesRead, False, False, True)

			If LinesRead = 0 Then
				' Me.Name must match the saved name exactly, or the heading is not found.
				SectionHead = "[SETTINGS -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Me.Name & "]"
				NEWLoadHeadingData(FileNum, SectionHead, LinesRead, True, False, False)
			End If
		Else
			SectionHead = "[SETTINGS -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Me.Name & "]"
			NEWLoadHeadingData(FileNum, SectionHead, LinesRead, False, False, True)
		End If

		'Read Settings
		If LinesRead > 0 Then
			' Existing settings are cleared only when the section has lines. A missing section
			' leaves the previous settings in place.
			Me.mvarSettingsData.Clear()
			ReturnLinesStoredAsDictionary(Me.mvarSettingsData)
		End If

		'''''Convert old file data to new-----
		If (OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer <= 7) Or
			(OrigFileAppNum = appNumbers.appNumberImpulse And OrigFileVer <= 4) Then

			Dim AnalysisTypeName As String = ""
			' Keys keep the file's casing, so the real key is found without regard to case and
			' used for the update.
			For Each ParamName In Me.mvarSettingsData.Keys
				If ToUpperAFT(ParamName) = "ANALYSISTYPE" Then AnalysisTypeName = ParamName : Exit For
			Next
			If AnalysisTypeName <> "" Then
				If Me.mvarSettingsData(AnalysisTypeName) = "0" Then
					If OrigFileAppNum = appNumbers.appNumberFathom Then
						Me.mvarSettingsData(AnalysisTypeName) = ToSTR(analysistype_Uniform)
					ElseIf OrigFileAppNum = appNumbers.appNumberImpulse Then
						Me.mvarSettingsData(AnalysisTypeName) = ToSTR(analysistype_Transient)
					End If
				End If
			End If
		End If

		'For the following used in version 11, only, convert Fathom values to new default values
		If OrigFileAppNum = appNumbers.appNumberFathom Then
			' This lookup is exact-case and runs for every Fathom file version. A Fathom key
			' spelled "ANALYSISTYPE" therefore ends as Transient even after the Uniform value set
			' above.
			If Me.mvarSettingsData.ContainsKey("ANALYSISTYPE") Then Me.mvarSettingsData("ANALYSISTYPE") = ToSTR(analysistype_Transient)
			If Me.mvarSettingsData.ContainsKey("FLOWRELTOL") Then
				' Only a stored value exactly equal to 0.0001 is replaced. Any other tolerance the
				' user chose is kept. The Double is stored back as its string form.
				If CDbl(Me.mvarSettingsData("FLOWRELTOL")) = 0.0001 Then Me.mvarSettingsData("FLOWRELTOL") = 1E-05
			End If
			If Me.mvarSettingsData.ContainsKey("PRESRELTOL") Then
				If CDbl(Me.mvarSettingsData("PRESRELTOL")) = 0.0001 Then Me.mvarSettingsData("PRESRELTOL") = 1E-05
			End If
		End If

		If OrigFileAppNum = appNumbers.appNumberImpulse And OrigFileVer <= 4 Then
			Dim ChecklistParamName As String = ""
			For Each ParamName In Me.mvarSettingsData.Keys
				If ToUpperAFT(ParamName) = "CHECKLISTFLAGS" Then ChecklistParamName = ParamName : Exit For
			Next
			If ChecklistParamName <> "" Then
				Dim tempint(0 To 8) As Integer
				' The old value is rewritten as nine entries. Old item 4 moves to the last slot,
				' and slots 4, 6 and 7 are filled from ScenarioChecklist. For example, old
				' "a0,a1,a2,a3,a4,a5" becomes "a0, a1, a2, a3, S4, a5, S6, S7, a4".
				GetIntArray(Me.mvarSettingsData(ChecklistParamName), 0, 6, tempint, ErrNum, ErrLocation, False)
				' Returns with ErrLocation still set, so the caller can tell where reading
				' stopped.
				If ErrNum > 0 Then Exit Sub
				Dim NewFileData As New System.Text.StringBuilder
				NewFileData.Append(ToSTR(tempint(0))) 'Heat Load
				NewFileData.Append(", " & ToSTR(tempint(1))) 'MOVs
				NewFileData.Append(", " & ToSTR(tempint(2))) 'CheckValves
				NewFileData.Append(", " & ToSTR(tempint(3))) 'Pumps
				' ScenarioChecklist must hold at least 8 entries (index 7 is read below).
				NewFileData.Append(", " & ToSTR(ScenarioChecklist(4))) 'Tank Throttling Valves
				NewFileData.Append(", " & ToSTR(tempint(5))) 'LevelRate1 Vessels
				NewFileData.Append(", " & ToSTR(ScenarioChecklist(6))) 'LevelRate2 Vessels
				NewFileData.Append(", " & ToSTR(ScenarioChecklist(7))) 'PressRate1 Vessels
				NewFileData.Append(", " & ToSTR(tempint(4))) 'Valve Operations
				Me.mvarSettingsData(ChecklistParamName) = NewFileData.ToString
			End If
		End If

		'End of conversion section
		'--------------------------------------

		ErrLocation = ""

	End Sub

	Friend Sub ReadScenarioGroupSettings(ByRef FileNum As Integer, ByRef ScenarioNum As Integer,
	 ByRef OrigFileAppNum As appNumbers, ByRef OrigFileVer As Single, ByRef ErrLocation As String)

		If EXE_Mode Then On Error Resume Next

		ErrLocation = "Scenario Group Settings"

		Dim SectionHead As String

		Dim Sectionfound As Boolean

		Dim i As Integer

		Dim ErrNum As Integer
		Dim StartPos As Integer
		Dim curPos As Integer
		Dim InputInt As Integer

		Dim OrigScenarioname As String

		Dim LinesRead As Integer

		'Read [GROUP SETTINGS] heading data-----------
		If ScenarioNum = 1 Then
			SectionHead = "[GROUP SETTINGS]"
			NEWLoadHeadingData(FileNum, SectionHead, LinesRead, False, False, Sectionfound)

			' The fallback is decided by LinesRead, as in the other readers.
			If LinesRead = 0 Then
				SectionHead = "[GROUP SETTINGS -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Me.Name & "]"
				NEWLoadHeadingData(FileNum, SectionHead, LinesRead, False, False, Sectionfound)
			End If

		Else
			SectionHead = "[GROUP SETTINGS -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Me.Name & "]"
			NEWLoadHeadingData(FileNum, SectionHead, LinesRead, False, False, Sectionfound)
		End If

		If LinesRead > 0 Then
			Me.ClearScenarioGroupDataLines()

			'Read Scenario Group data
			ReturnLinesStored(mvarScenarioGroupDataLineTitle, mvarScenarioGroupDataLine)

			' Each line is read as operation, group name, then group type. The three lists stay
			' index-aligned with the stored lines.
			For i = 0 To LinesRead - 1

				StartPos = 0
				curPos = 1

				GetStringData(mvarScenarioGroupDataLine(i), curPos, StartPos, OrigScenarioname, ErrNum, True)
				mvarScenarioGroupDataOperation.Add(OrigScenarioname)

				GetStringData(mvarScenarioGroupDataLine(i), curPos, StartPos, OrigScenarioname, ErrNum, True)
				mvarScenarioGroupDataGroupName.Add(OrigScenarioname)

				GetIntegerData(mvarScenarioGroupDataLine(i), curPos, StartPos, InputInt, ErrNum)
				' The integer is cast to the enum without a range check.
				mvarScenarioGroupDataGroupType.Add(CType(InputInt, Group_Cls.grouptypeEnum))

			Next i

		End If

		ErrLocation = ""

	End Sub

	Friend Sub ReadScenarioVRControl(ByRef FileNum As Integer, ByRef ScenarioNum As Integer,
	 ByRef OrigFileAppNum As appNumbers, ByRef OrigFileVer As Single, ByRef ErrLocation As String)

		If EXE_Mode Then On Error Resume Next

		ErrLocation = "Scenario Visual Report Control"

		Dim SectionHead As String
		Dim SectionFound As Boolean

		Dim LinesRead As Integer

		Dim XCoordinate As Single
		Dim YCoordinate As Single

		Dim MinVersionNeeded As Single
		Dim VRReadOK As Boolean

		LinesRead = 0

		'Read Visual Report data
		If ScenarioNum = 1 Then
			SectionHead = DatabaseObj(CurrentProj).GetDBSectionHeader(ProjectDBSectionEnum.VisReportSection, False)
			NEWLoadHeadingData(FileNum, SectionHead, LinesRead, False, False, True)

			If LinesRead = 0 Then
				SectionHead = DatabaseObj(CurrentProj).GetDBSectionHeader(ProjectDBSectionEnum.VisReportSection, True) & " -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Me.Name & "]"
				NEWLoadHeadingData(FileNum, SectionHead, LinesRead, True, False, False)
			End If
		Else
			SectionHead = DatabaseObj(CurrentProj).GetDBSectionHeader(ProjectDBSectionEnum.VisReportSection, True) & " -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Me.Name & "]"
			NEWLoadHeadingData(FileNum, SectionHead, LinesRead, False, False, True)
		End If

		' mvarVRData is not cleared here, unlike the settings dictionary.
		If LinesRead > 0 Then
			ReturnLinesStoredAsDictionary(Me.mvarVRData)
		End If

		'''''Convert old file data to new-----
		If (OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer <= 7) Or
			(OrigFileAppNum = appNumbers.appNumberArrow And OrigFileVer <= 4) Or
			(OrigFileAppNum = appNumbers.appNumberImpulse And OrigFileVer <= 4) Or
			(OrigFileAppNum = appNumbers.appNumberMercury And OrigFileVer <= 7) Or
			(OrigFileAppNum = appNumbers.appNumberTitan And OrigFileVer <= 4) Then

			' Changes are collected here and applied after the loop, because the dictionary cannot
			' be changed while its Keys are being enumerated.
			Dim listholder As New Dictionary(Of String, String)

			'For the following added in 7.1, convert locations to new value
			For Each VRParamName As String In mvarVRData.Keys
				If ToUpperAFT(VRParamName) = "VRTITLELOCATION" Then
					Call ReadXYValues(mvarVRData(VRParamName), XCoordinate, YCoordinate, "Scenario VR Control Locations")
					' Only positive pairs are treated as twips and converted. Zero or negative
					' values are kept as read.
					If XCoordinate > 0 And YCoordinate > 0 Then
						XCoordinate = ConvertTwipsToPixelsX(XCoordinate)
						YCoordinate = ConvertTwipsToPixelsY(YCoordinate)
					End If
					listholder.Add(VRParamName, XCoordinate.ToString & "," & YCoordinate.ToString)
				End If

				If ToUpperAFT(VRParamName) = "VRLEGENDLOCATION" Then
					Call ReadXYValues(mvarVRData(VRParamName), XCoordinate, YCoordinate, "Scenario VR Control Locations")
					If XCoordinate > 0 And YCoordinate > 0 Then
						XCoordinate = ConvertTwipsToPixelsX(XCoordinate)
						YCoordinate = ConvertTwipsToPixelsY(YCoordinate)
					End If
					listholder.Add(VRParamName, XCoordinate.ToString & "," & YCoordinate.ToString)
				End If
			Next

			For Each key In listholder.Keys
				mvarVRData(key) = listholder(key)
			Next
		End If

		'Convert Scenario VR control with numeric units output values to identical layer control
		If (OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer <= 12) Or
			 ((OrigFileAppNum = appNumbers.appNumberArrow Or OrigFileAppNum = appNumbers.appNumberImpulse) And OrigFileVer <= 9) Or
			(OrigFileAppNum = appNumbers.appNumberXStream And OrigFileVer <= 2) Then
			Call ConvertScenarioVRParamsToDisplayTextLayerParams()
		End If

		ErrLocation = ""

	End Sub


	Friend Function ConvertScenarioVRColorMapToColorMapLayer() As ColorMapInfo
		' Presence is tested ignoring case, and the Select Case below also ignores case.
		If (mvarVRData.Keys.Where(Function(n) n.ToUpper = "VRCOLORMAPPARAM1").Any) Then

			Dim vrdata = mvarVRData

			Dim resultColorMapInfo As New ColorMapInfo
			Dim resultConditionValues As New List(Of Single)
			Dim resultConditionOperators As New List(Of Integer)
			Dim resultConditionColors As New List(Of Integer)

			For Each VRParamName As String In vrdata.Keys
				Select Case VRParamName.ToUpper
					Case "VRCOLORMAPPARAM1"
						' A value such as "12, psia" gives ParamID 12 and Units "psia".
						resultColorMapInfo.ParamID = CInt(vrdata(VRParamName).Replace(" ", "").Split(CChar(","))(0))
						resultColorMapInfo.Units = vrdata(VRParamName).Replace(" ", "").Split(CChar(","))(1)

					Case "VRCOLORMAPABSOLUTE1"
						resultColorMapInfo.DisplayAbsValue = CBoolean(vrdata(VRParamName))

					Case "VRCOLORMAPVALUE1"
						For Each conditionValue In vrdata(VRParamName).Split(CChar(","))
							resultConditionValues.Add(CSingle(conditionValue, False, False))
						Next

					Case "VRCOLORMAPOPERATION1"
						For Each conditionOperatorString In vrdata(VRParamName).Split(CChar(","))
							resultConditionOperators.Add(CInt(Int(conditionOperatorString)))
						Next

					Case "VRCOLORMAPCOLOR1"
						For Each conditionColorString In vrdata(VRParamName).Split(CChar(","))
							resultConditionColors.Add(CInt(Int(conditionColorString)))
						Next

				End Select
			Next VRParamName

			' The condition count comes from the values list. The operator and color lists must
			' have at least as many entries.
			resultColorMapInfo.NumberOfConditions = resultConditionValues.Count

			' Colors are dictionary keys, so two conditions with the same color make Add throw.
			resultColorMapInfo.ColorMap = New Dictionary(Of AFTHSLColor, Tuple(Of ColorMapInfo.Operators, Single))
			For i As Integer = 0 To resultConditionValues.Count - 1
				'ColorMap is a Dictionary(ConditionColor, Operator,ConditionValue)
				resultColorMapInfo.ColorMap.Add(System.Drawing.ColorTranslator.FromOle(resultConditionColors(i)),
					Tuple.Create(GetColorMapOperatorFromInteger(resultConditionOperators(i)), resultConditionValues(i)))
			Next

			resultColorMapInfo.RefreshMaxMinValues()

			Return resultColorMapInfo
		Else
			' Nothing means the file has no color map to convert.
			Return Nothing
		End If
	End Function

	Friend Sub ConvertScenarioVRParamsToDisplayTextLayerParams()

		Dim vrdata = mvarVRData
		' Also guards the Keys(0) read below.
		If vrdata.Keys.Count = 0 Then Exit Sub

		' Uses the file's original app number rather than the running app, so module checks follow
		' the file's source app.
		Dim currentAppNum = OriginalFileAppNum

		'Reformat the VR file key names so they are all upper case
		Dim UsingUpperCaseKey As Boolean = False
		Dim pipeOutputVRKeys As New List(Of String) From {"VRPipeOutput", "VRPipeInput", "VRJctOutput", "VRJctInput"}
		' Only the first key is checked, and the rest are assumed to share its casing. The four
		' pipe/junction key names are then upper-cased to match.
		If vrdata.Keys(0).ToUpper = vrdata.Keys(0) Then 'Upper case keys are using File Version 3.05.06 or after 
			UsingUpperCaseKey = True
			For k As Integer = 0 To pipeOutputVRKeys.Count - 1
				pipeOutputVRKeys(k) = pipeOutputVRKeys(k).ToUpper
			Next
		End If

		For Each vrParamName In vrdata.Keys
			Dim groupEnum = GetGroupEnumFromVRFileKey(vrParamName)
			Dim isModuleActive = CheckActiveModulesForVRParam(vrParamName, currentAppNum)
			' A negative group means the key is not an output group key. Keys for inactive modules
			' are skipped entirely.
			If groupEnum > -1 And isModuleActive Then

				'Verify the parameters in the VR setup are valid for this app, any invalid parameter may be hidden when the file is opened in a different app
				Dim vrParams As List(Of String)
				Dim vrParamUnits As List(Of System.String)

				If groupEnum = ComponentData.OutputParamGroupEnum.paramGroupPipe Then 'Pipes Group controls both Pipes and Junctions

					'Get list of Output param Indexes that are still valid for current file type regardless of data type
					Dim pipeVRParamString_Pipes = vrdata(pipeOutputVRKeys(0)) 'Pipe INPUT parameters is always after Pipe OUTPUT parameters
					Dim tmplist = New List(Of String)(pipeVRParamString_Pipes.Split(CChar(",")))
					'Remove the Time parameter
					Dim pipeVRParams_TimeRemoved = New List(Of String)
					pipeVRParams_TimeRemoved = tmplist
					' pipeVRParams_TimeRemoved now refers to the same list as tmplist, so RemoveAt
					' and the AddRange below change tmplist too. The first entry of the comma list
					' is the Time parameter and is dropped.
					pipeVRParams_TimeRemoved.RemoveAt(0) '<--- Written in one line won't work, so separated

					Dim pipeVRParams_Junctions = New List(Of String)
					If (vrdata.Keys.Contains(pipeOutputVRKeys(1))) Then 'Junction file key exist
						Dim pipeVRParamString_Junctions = vrdata(pipeOutputVRKeys(1))

						For Each param In pipeVRParamString_Junctions.Split(CChar(","))
							pipeVRParams_Junctions.Add(param)
						Next
						'Remove the Time parameter
						pipeVRParams_Junctions.RemoveAt(0)

						'Combine the Junction params with Pipe params
						pipeVRParams_TimeRemoved.AddRange(pipeVRParams_Junctions)
					End If

					'Verify that all the output param index numbers are still valid for the current file type
					vrParams = New List(Of String)(pipeVRParams_TimeRemoved)
					Dim hasInvalidParam As Boolean = False
					Dim validvrParams = New List(Of String)
					For n As Integer = 0 To vrParams.Count - 1
						' ParamValid keeps the index and GroupInvalid skips this whole file key.
						' Any other result drops just that one index.
						Dim paramValid As ParamValidEnum = IsDTParamValidForApp(CInt(vrParams(n)), groupEnum)
						If paramValid = ParamValidEnum.ParamValid Then
							validvrParams.Add(vrParams(n))
						ElseIf paramValid = ParamValidEnum.GroupInvalid Then
							hasInvalidParam = True
							Exit For
						End If
					Next

					If hasInvalidParam Then
						Continue For
					Else
						vrParams = validvrParams
					End If

					Dim vrOutputParams = ComponentData.GetOutputParamGroupFromGroupNumber(groupEnum) '{TypeOfData}
					vrParamUnits = New List(Of String)
					For Each valueIndex As Integer In vrParams
						' The sign of an index is ignored for the lookup but kept in vrValue. For
						' example, "-5" reads entry 5 while the combination stores -5.
						If vrOutputParams(Math.Abs(valueIndex)).UsesUnits Then
							vrParamUnits.Add(ParameterData.PreferredUnits(vrOutputParams(Math.Abs(valueIndex)).UnitType))
						Else
							vrParamUnits.Add("None")
						End If
					Next
				ElseIf groupEnum = ComponentData.OutputParamGroupEnum.paramGroupJct Then

					'Get list of Output param Indexes that are still valid for current file type regardless of data type
					Dim jctVRParamString_Jcts = vrdata(pipeOutputVRKeys(2)) 'Jct INPUT parameters is always after jct OUTPUT parameters                
					Dim tmplist = New List(Of String)(jctVRParamString_Jcts.Split(CChar(",")))
					'Remove the Time parameter
					Dim jctVRParams_TimeRemoved As New List(Of String)
					jctVRParams_TimeRemoved = tmplist
					jctVRParams_TimeRemoved.RemoveAt(0) '<--- Written in one line won't work, so separated

					Dim JctVRParams_Pipes = New List(Of String)
					' The junction group reads the key at index 2 and adds the key at index 3 if
					' present.
					If (vrdata.Keys.Contains(pipeOutputVRKeys(3))) Then 'Pipe file key exist
						Dim jctVRParamString_Pipes = vrdata(pipeOutputVRKeys(3))

						For Each param In jctVRParamString_Pipes.Split(CChar(","))
							JctVRParams_Pipes.Add(param)
						Next
						'Remove the Time parameter
						JctVRParams_Pipes.RemoveAt(0)

						'Combine the Junction params with Pipe params
						jctVRParams_TimeRemoved.AddRange(JctVRParams_Pipes)
					End If

					'Verify that all the output param index numbers are still valid for the current file type
					vrParams = New List(Of String)(jctVRParams_TimeRemoved)
					Dim hasInvalidParam As Boolean = False
					Dim validvrParams = New List(Of String)
					For n As Integer = 0 To vrParams.Count - 1
						Dim paramValid As ParamValidEnum = IsDTParamValidForApp(CInt(vrParams(n)), groupEnum)
						If paramValid = ParamValidEnum.ParamValid Then
							validvrParams.Add(vrParams(n))
						ElseIf paramValid = ParamValidEnum.GroupInvalid Then
							hasInvalidParam = True
							Exit For
						End If
					Next

					If hasInvalidParam Then
						Continue For
					Else
						vrParams = validvrParams
					End If

					Dim vrOutputParams = ComponentData.GetOutputParamGroupFromGroupNumber(groupEnum) '{TypeOfData}
					vrParamUnits = New List(Of String)
					For Each valueIndex As Integer In vrParams
						If vrOutputParams(Math.Abs(valueIndex)).UsesUnits Then
							vrParamUnits.Add(ParameterData.PreferredUnits(vrOutputParams(Math.Abs(valueIndex)).UnitType))
						Else
							vrParamUnits.Add("None")
						End If
					Next

				Else 'Use group holds one type of data only Not Pipes Group contains both Pipes and Junctions
					'Create a list of valid VR params for this group for the current app
					Dim vrParamString_OneGroup = vrdata(vrParamName)
					vrParams = New List(Of String)(vrParamString_OneGroup.Split(CChar(",")))
					'Remove the Time parameter
					vrParams.RemoveAt(0)

					'Verify that all the output param index numbers are still valid for the current file type
					Dim hasInvalidParam As Boolean = False
					Dim validvrParams = New List(Of String)
					For n As Integer = 0 To vrParams.Count - 1
						Dim paramValid As ParamValidEnum = IsDTParamValidForApp(CInt(vrParams(n)), groupEnum)
						If paramValid = ParamValidEnum.ParamValid Then
							validvrParams.Add(vrParams(n))
						ElseIf paramValid = ParamValidEnum.GroupInvalid Then
							hasInvalidParam = True
							Exit For
						End If
					Next

					If hasInvalidParam Then
						Continue For
					Else
						vrParams = validvrParams
					End If

					' These groups get "None" for every index, because calculated data have no
					' units.
					If groupEnum = ComponentData.OutputParamGroupEnum.paramGroupPipeDR Or
						 groupEnum = ComponentData.OutputParamGroupEnum.paramGroupJctDR Or
						 groupEnum = ComponentData.OutputParamGroupEnum.paramGroupPmpDR Or
						 groupEnum = ComponentData.OutputParamGroupEnum.paramGroupVlvDR Then
						'Calc Data have no units output option
						vrParamUnits = New List(Of String)
						For i As Integer = 0 To vrParams.Count - 1
							vrParamUnits.Add("None")
						Next
					Else
						Dim vrOutputParams = ComponentData.GetOutputParamGroupFromGroupNumber(groupEnum) '{TypeOfData}
						vrParamUnits = New List(Of String)
						For Each valueIndex As Integer In vrParams
							If vrOutputParams(Math.Abs(valueIndex)).UsesUnits Then
								vrParamUnits.Add(ParameterData.PreferredUnits(vrOutputParams(Math.Abs(valueIndex)).UnitType))
							Else
								vrParamUnits.Add("None")
							End If
						Next
					End If
				End If

				'Add new parameter combination to the VRParamsConvertedForLayers collection
				For i As Integer = 0 To vrParams.Count - 1
					Dim vrValue = CInt(vrParams(i))
					' vrParamUnits is built in step with vrParams, one unit per index, so both
					' lists have the same count.
					Dim vrUnit = vrParamUnits(i)
					Dim pc = New ParameterCombination(groupEnum, vrValue, vrUnit)
					' VRParamsConvertedForLayers is shared across scenarios, so a combination
					' already added by any scenario is not added again.
					If Not ComponentData.VRParamsConvertedForLayers.Contains(pc) Then
						ComponentData.VRParamsConvertedForLayers.Add(pc)
					End If
				Next
			End If
		Next

	End Sub

	''' <summary>
	''' Returns False for keys whose module is not available. The key is upper-cased before it is
	''' compared against upper-case names.
	''' </summary>
	Private Function CheckActiveModulesForVRParam(ByVal FileKey As String, ByVal OrigFileAppNum As appNumbers) As Boolean

		FileKey = FileKey.ToUpper

		If OrigFileAppNum = appNumbers.appNumberFathom Or OrigFileAppNum = appNumbers.appNumberArrow Then
			If Not XTSEnabled Then
				If FileKey.Contains("TRANSIENT") Then Return False
			End If
		End If

		If OrigFileAppNum = appNumbers.appNumberFathom Or OrigFileAppNum = appNumbers.appNumberArrow Then
			If Not ANSEnabled Then
				If FileKey = "VRPIPESIZINGOUTPUT" Or FileKey = "VRTRANSIENTPIPESIZINGOUTPUT" Then Return False
			End If
		End If

		If OrigFileAppNum = appNumbers.appNumberFathom Or OrigFileAppNum = appNumbers.appNumberImpulse Then
			If Not SSLEnabled Then
				If FileKey = "VRPIPESLURRYOUTPUT" Or FileKey = "VRTRANSIENTPIPESLURRYOUTPUT" Then Return False
			End If
		End If

		' This check applies to every app, not only the ones listed above.
		If Not Output_Mod.IsHeatTransferModeled() Then
			If FileKey = "VRPIPEHEATTRANSFEROUTPUT" Or FileKey = "VRTRANSIENTPIPEHEATTRANSFEROUTPUT" Then Return False
		End If

		Return True

	End Function

#End Region

End Class
