Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Imports Northwoods.Go

Imports AFT.RefProp
Imports AFT.Msg

Partial Friend Class Scenario

	''' <summary>
	''' With ResetData, undoes the snapshot taken for a save. Otherwise it snapshots the current
	''' lists and refills them from the workspace data, also rebuilding the tag lists when
	''' SetAllData is True.
	''' </summary>
	Friend Sub GetDataToWriteToFile(ByRef ResetData As Boolean, Optional ByRef SetAllData As Boolean = False)

		' In EXE_Mode any runtime error is skipped and execution goes on with the next statement,
		' so a failure can leave the lists partly filled.
		If EXE_Mode Then On Error Resume Next

		Dim n As Integer
		Dim i As Integer
		Dim NumJcts As Integer
		Dim NumPipes As Integer

		' Refills the working lists from the copies kept at the last save, then empties those
		' copies. A second reset with no save in between therefore leaves both lists empty.
		If ResetData Then
			mvarScenarioJctDataList.Clear()
			' Read the saved list of object data strings:
			For Each s As String In mvarScenarioJctDataSaveList
				mvarScenarioJctDataList.Add(s)
			Next s
			mvarScenarioJctDataSaveList.Clear()

			mvarScenarioPipeDataList.Clear()
			' Read the saved list of object data strings:
			For Each s As String In mvarScenarioPipeDataSaveList
				mvarScenarioPipeDataList.Add(s)
			Next s
			mvarScenarioPipeDataSaveList.Clear()
		Else
			' Set the lists of objects to their save state in case the user cancels the save:
			mvarScenarioJctDataSaveList.Clear()
            ' Save the list of object data strings:
            For Each s As String In mvarScenarioJctDataList
                mvarScenarioJctDataSaveList.Add(s)
            Next s

			mvarScenarioPipeDataSaveList.Clear()
            ' Save the list of object data strings:
            For Each s As String In mvarScenarioPipeDataList
                mvarScenarioPipeDataSaveList.Add(s)
            Next s

			' Get the data:
			Call SetFullDataStrings(NumJcts, NumPipes, False, appNumbers.appNumberImpulse, GetAppVersion(), False)
			If SetAllData = True Then
				Call ClearScenarioJctTagLists()
			Else
				mvarScenarioJctDataList.Clear()
			End If
			For n = 1 To NumJcts
				' Item(n - 1) reads back the entry just added only if the list was empty before
				' the loop. When SetAllData is True, ClearScenarioJctTagLists has to leave this
				' list empty as well.
				mvarScenarioJctDataList.Add(mvarScenarioJctDataTotal.Item(n - 1))
				If SetAllData = True Then
                    mvarScenarioJctTagsList.Add(GetObjTag(WorkspaceComponentEnum.wkspComponentJct, mvarScenarioJctDataList.Item(n - 1)))
				End If
			Next n

			'Get the data:
			If SetAllData = True Then
				Call ClearScenarioPipeTagLists()
			Else
				mvarScenarioPipeDataList.Clear()
			End If
			For n = 1 To NumPipes
				mvarScenarioPipeDataList.Add(mvarScenarioPipeDataTotal.Item(n - 1))
				If SetAllData = True Then
                    ' Same index rule as for junctions: the pipe data list must start empty.
                    mvarScenarioPipeTagsList.Add(ComponentData.GetObjTag(WorkspaceComponentEnum.wkspComponentPipe, mvarScenarioPipeDataList.Item(n - 1)))
				End If
			Next n
		End If
	End Sub

	Friend Function GetPipeTagAndNameFromList(ByRef PipeListIndex As Integer, ByRef Part As Integer) As String

		If EXE_Mode Then On Error Resume Next

		If PipeListIndex < 0 Or PipeListIndex >= NumScenarioPipesTotal Then	' Special condition used in some places to sort list by tag and not name
			' Returns Nothing here, as it also does for a Part outside 0 to 2.
			Exit Function
		End If

        Select Case Part
            Case 0
                ' Tag and Name:
                GetPipeTagAndNameFromList = ToSTR(mvarScenarioPipeTagsTotal.Item(PipeListIndex))
                If mvarScenarioPipeNameTotal.Item(PipeListIndex) <> "" Then
                    ' Example: tag text 12 with name " Inlet " gives "12  (Inlet)", with two
                    ' spaces before the parenthesis. Case 2 returns the name untrimmed.
                    GetPipeTagAndNameFromList = GetPipeTagAndNameFromList & "  (" & mvarScenarioPipeNameTotal.Item(PipeListIndex).Trim & ")"
                End If
            Case 1
                ' Tag:
                GetPipeTagAndNameFromList = ToSTR(mvarScenarioPipeTagsTotal.Item(PipeListIndex))
            Case 2
                ' Name:
                GetPipeTagAndNameFromList = mvarScenarioPipeNameTotal.Item(PipeListIndex)
        End Select

        Exit Function


	End Function

	Friend Function GetJctTagAndNameFromList(ByVal JctListIndex As Integer, ByVal Part As Integer) As String

		' Returns the Jct tag and name from list for the Scenario Select form

		If EXE_Mode Then On Error Resume Next

		' An out-of-range index, or a Part outside 0 to 3, returns Nothing.
		If JctListIndex < 0 Or JctListIndex >= NumScenarioJctsTotal Then Exit Function

        Select Case Part
            Case 0
                ' Tag and Name:
                GetJctTagAndNameFromList = ToSTR(mvarScenarioJctTagsTotal.Item(JctListIndex))
                If mvarScenarioJctNameTotal.Item(JctListIndex) <> "" Then
                    GetJctTagAndNameFromList = GetJctTagAndNameFromList & "  (" & mvarScenarioJctNameTotal.Item(JctListIndex).Trim & ")"
                End If
            Case 1
                ' Tag:
                GetJctTagAndNameFromList = ToSTR(mvarScenarioJctTagsTotal.Item(JctListIndex))
            Case 2
                ' Name:
                GetJctTagAndNameFromList = mvarScenarioJctNameTotal.Item(JctListIndex)
            Case 3
                ' DataObject Type:
                GetJctTagAndNameFromList = ToSTR(mvarScenarioJctTypeTotal.Item(JctListIndex))
        End Select

	End Function

	Friend Sub InitializeParentDBConnects()

		' Used to add the parent database objects (design comes from the .rfi file)

		If EXE_Mode Then On Error Resume Next

		Read_INI_Database()
        ' Only databases past the static ones are parent connections. Example: 7 databases with 3
        ' static give 4, copied from slots 4 to 7 into mvarParentDBObjs(1) to (4), with slot 0
        ' unused.
        mvarNumParentDBConnects = ComponentData.NumDatabases - ComponentData.NumStaticDatabases
        ' With no parent connections, mvarParentDBObjs is not resized and keeps its previous
        ' contents.
        If mvarNumParentDBConnects > 0 Then
            ReDim mvarParentDBObjs(mvarNumParentDBConnects)
            Dim Info As String
            Dim d As Integer
            For d = NumStaticDatabases + 1 To ComponentData.NumDatabases
                ' Each entry is a new DatabaseObject parsed from the string form, separate from
                ' ComponentData.DatabaseObj(d).
                Info = ComponentData.DatabaseObj(d).BuildDBString
                mvarParentDBObjs(d - NumStaticDatabases) = New DatabaseObject
                mvarParentDBObjs(d - NumStaticDatabases).ParseDBInfo(Info)
            Next d
        End If

	End Sub

	Friend Function IsThereOutputDataAvailable() As Boolean

		' Returns True if there is any output data available for this scenario

		' NOTE: Another function like this exists in the GlobalDeclarations module.
		' That one works for the current scenario.  This one works for anyscenario.

		If mvarNumArchiveSets > 0 Then
			IsThereOutputDataAvailable = True
		Else
			IsThereOutputDataAvailable = False
		End If

	End Function

	Friend Function DoesOutFileExist() As Boolean

        ' Tested before Trim, which would throw on Nothing. A blank path also returns False
        ' without touching the file system.
        If TransientOutputFileNameFullPath Is Nothing Then
            DoesOutFileExist = False
            Exit Function
		End If

		If TransientOutputFileNameFullPath.Trim.Length = 0 Then
			DoesOutFileExist = False
			Exit Function
        End If

        DoesOutFileExist = FileExists(TransientOutputFileNameFullPath)

	End Function

    ''' <summary>
    ''' Copies this scenario's settings into the global state, then rebuilds the workspace objects.
    ''' It returns "" on success, or the stage name on failure or cancel.
    ''' </summary>
    Friend Function LoadScenario(Optional ByRef DoObjcts As Boolean = True) As String

        ' Loads data extracted from a database into this scenario

        Dim ScenarioID As Integer
        Dim ComponentID As Integer
        Dim ComponentTag As Integer
        Dim CompData As String
        Dim Msg As String
        Dim i As Integer
        Dim TotalComponents As Integer
        Dim FluidType As Integer
        Dim ErrorFound As Integer
        Dim JctIndex As Integer
        Dim PipeIndex As Integer
        Dim scenarioIndex As Integer
        Dim s As String
        Dim ForceSetIndex As Integer

        Dim Temp As Integer
        Dim Temp1 As Integer

        scenarioIndex = ScenarioMgr.GetScenarioIndex(Me.FullPath)
        FORMMDI.SlurryModulesAccess = ScenarioSSLModel


        Dim Dummy1 As Integer
        Dim DummyString As String

		FORMMDI.displayStatus("Loading Scenario -- Setting Up Parent Information")
		BuildScenarioUDTs(True)
		FORMMDI.displayStatus("Loading Scenario -- Setting Up Library Connections")
		SetUpDBConnections(False)

		' ------------------------------------------------------------------------
		' Set the global solution control, output control, checklist data & filenames
		' based on this scenario's settings
		' ------------------------------------------------------------------------

		FORMMDI.displayStatus("Loading Scenario -- Setting Solution Control")
		Msg = "Setting Solution Control"
		FORMMDI.AnalysisType = ScenarioAnalysisType
        FORMMDI.costcalcMode = ScenarioCostCalcMode

        'New PFA logic:
        If PulsePakMode Then
            ' Insure that the FORMMDI.PFAAccess value is properly set:
            PFAEnabled = True
            FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse
        Else
            If PFAEnabled Then
                FORMMDI.pfaAccess = ScenarioPFAAccess
            Else
                FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUnavailable
            End If
        End If
		' The checklist holds nine entries, 0 to 8.
		For i = 0 To 8
			FORMMDI.ISCheckList(i) = ScenarioChecklist(i)
		Next i

		If Not EmptyString(ScenarioBackgroundPicturePath) Then
			FORMWorkspace.BackgroundPicturePath = ScenarioBackgroundPicturePath
		Else
			FORMWorkspace.BackgroundPicturePath = ""
		End If

        SolutionData = mvarScenarioSolutionCtrl

		OutputFileName = mvarScenarioOutputFileName

		FORMMDI.displayStatus("Setting Sectioning Data")
        SectioningData = ScenarioSectioningData

		FORMMDI.displayStatus("Loading Scenario -- Setting Transient Control Data")
		Msg = "Setting Transient Control Data"
        TransientControl = ScenarioTransientControlData
        With TransientControl
            ' The time step always comes from the sectioning data, in seconds. This overrides the
            ' step and units saved in the transient data.
            .TimeStep = SectioningData.TimeStep
            .TimeStepSeconds = SectioningData.TimeStep
            .TimeStepUnits = "seconds"
            If SectioningData.TimeSTep > 0 Then
                ' Example: start 0 s, stop 10 s and a 0.025 s step give 400 steps. With a step of
                ' zero or less, TotalTimeSteps keeps its saved value and no division by zero
                ' happens.
                .TotalTimeSteps = NearLong((.StopTimeSeconds - .StartTimeSeconds) / SectioningData.TimeStep, False)
            End If
        End With

		'  correctly enable/disable the inclusion of  momentum and/or friction in the Force file
		' for cases of older files (may have been enabled when not yet possible, or with out Kcorrect)

		If Not ForceFileIncludeMomentum Or Not ForceFileIncludeFriction Then TransientControl.ShowForceComponentsCheckboxes = True


		FORMMDI.displayStatus("Setting Force Set Data")
		Msg = "Setting Force Set Data"
		'Turn all force sets off:

		With ForceSetManager
			' All sets are switched off first, so only the IDs listed for this scenario end up
			' applied, whatever the previous scenario left on.
			For ForceSetIndex = 1 To .NumberofForceSets
				.ForceSets(ForceSetIndex).Apply = False
			Next ForceSetIndex
		End With

		' Turn on force sets to apply.
		For j As Integer = 1 To ScenarioForceSets.NumElements
			Dim forceSetID As Integer = ScenarioForceSets(j)
			Dim foundIndex As Integer = ForceSetManager.GetForceSetIndexFromID(forceSetID)
			' IDs not found in the manager give an index of 0 or less and are skipped.
			If foundIndex > 0 Then
				ForceSetManager.ForceSets(foundIndex).Apply = True
			End If
		Next

		' Set the force set number for each Force Set object:
		ForceSetManager.SetObjectIndices()

		FORMMDI.displayStatus("Loading Scenario -- Setting PFA Parameters")
		Msg = "Setting PFA Parameter Data"

        Dim temp_PFAPropData As DataTable
        PFAParameters.CopyMeFrom(ScenarioPFAParameters)
        PFAParameters.DataTableForPFA.Clear()

        ' DataTable.Copy gives the workspace its own rows, so later edits leave the scenario's
        ' table unchanged. AcceptChanges marks every row Unchanged, so change tracking starts from
        ' the loaded state.
        PFAParameters.DataTableForPFA = ScenarioPFAParameters.DataTableForPFA.Copy
        PFAParameters.DataTableForPFA.AcceptChanges()

        FORMMDI.PulsationMgrControl1.ChangeExcitePumpFreqGrid()

		FORMMDI.displayStatus("Loading Scenario -- Setting Fluid Data")
		Msg = "Setting Transient Control Data"
        SystemData.CopyMeFrom(ScenarioSysProps, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)

        ' Only this combination is converted. Any other pairing of aes and method keeps its saved
        ' correction method.
        If SystemData.ViscosityData.aes = 0 And SystemData.KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectPipeFriction Then
            SystemData.KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF
            PutBit(1, 1, SystemData.KCorrectForNonnewtonian)
            PutBit(1, 2, SystemData.KCorrectForNonnewtonian)
            PutBit(1, 3, SystemData.KCorrectForNonnewtonian)
            PutBit(1, 4, SystemData.KCorrectForNonnewtonian)

        End If

        ' ErrorFound is still 0 here, since only the object loops below set it, so this call
        ' always runs.
        If ErrorFound = 0 Then SetFluidSolidInfoOnReadin()

        '   reset the group IR in case of unknown fluid types
        For j As Integer = 1 To SystemData.NumberOfProjectFluids
            Select Case SystemData.ProjectFluid(j).FluidType
                Case FluidTypeEnum.fluidTypeRef7, FluidTypeEnum.fluidTypeRef9
                    If RefProp.FluidIRsNotFound.Contains(SystemData.ProjectFluid(j).CPFluid_IR) Then
                        FORMMDI.ISChecklist(ChecklistSelections.FLUID) = False
                        Exit For
                    Else
                        FORMMDI.ISChecklist(ChecklistSelections.FLUID) = IsFluidAllDefined()
                    End If
                Case Else
                    FORMMDI.ISChecklist(ChecklistSelections.FLUID) = IsFluidAllDefined()
            End Select
        Next
        SetGroupApplyForFluidGroups()

		FORMMDI.displayStatus("Loading Scenario -- Setting Output Control")
		Msg = "Setting Output Control"
        OutputData.CopyMeFrom(ScenarioOutputData)
        ' Forced regardless of the saved output settings, as is MultiScenDisplay below.
        OutputData.NeedToCheckChildOutput = True

        OutputData.MultiScenDisplay = False

		FORMMDI.displayStatus("Loading Scenario -- Setting Visual Report Control")
		Msg = "Setting Output Control"
        VisualOutput.CopyMeFrom(ScenarioVRData)


		FORMMDI.displayStatus("Loading Scenario -- Setting Excel Export Apply")
		Msg = "Setting Excel Export Apply"
		Call ExcelExportMgr.SetAppliedItemIDsFromList(mvarScenarioExcelExportApply)

		' ---------------------------------------------------------------
		' Junctions
		' ---------------------------------------------------------------
		If DoObjcts Then
			' When DoObjcts is False, the junctions, pipes and library checks are skipped. The
			' later steps then work on whatever JctObj and PipeObj already hold, up to the current
			' MaxJctIndex and MaxPipeIndex.
			FORMMDI.displayStatus("Loading Scenario -- Setting Scenario Junctions")
			Msg = "Setting Scenario Junctions"
            Dim mvarScenarioJctDoneFlags As New List(Of Integer)

			' Done flags are zero-based, one per scenario junction. The Item calls below need
			' NumScenarioJcts entries.
			Call ResetDoneFlag(mvarScenarioJctDoneFlags, NumScenarioJcts)


			MaxJctIndex = 0
			For i = 1 To ScenarioMgr.NumParentJcts
				' Get the scenario and component IDs:
				Call ScenarioMgr.GetParentJctInfo(i, ScenarioID, CompData)

				' -1 means the parent junction has no entry in this scenario's list.
				JctIndex = FindObjIndexInScenarioList(1, ScenarioID, 0)

				' Check to see if this object is in this scenario and if has been deleted:
				If JctIndex > -1 Then
					s = mvarScenarioJctDataList.Item(JctIndex)
					' A DELETED entry still gets its done flag set. The object is then neither
					' built from the parent data nor picked up by the second pass.
					If s.StartsWith("DELETED") Then
                        s = ""
                    Else
						' Yes. Use the scenario's data:
                        s = ComponentData.ScenarioMgr.BuildJctScenarioData(1, CompData, s, "")
                    End If
					' True is stored as -1 in this Integer list and is tested against False in the
					' second pass.
					mvarScenarioJctDoneFlags.Item(JctIndex) = True
				Else
					' No. Use the parent's data:
					s = CompData
				End If

				' Don't want empty lines where objects have been deleted
				If Not String.IsNullOrEmpty(s) Then
					' MaxJctIndex counts only objects actually created, so JctObj stays numbered 1
					' to MaxJctIndex with no gaps where objects were deleted.
					MaxJctIndex = MaxJctIndex + 1

					' Status is refreshed on every 50th object. Example: the 150th of 600 parent
					' junctions shows 25%.
					If MaxJctIndex Mod 50 = 0 Then FORMMDI.displayStatus("Reading Junction Data (" & FormatNumber(MaxJctIndex / ScenarioMgr.NumParentJcts * 100, 0) & "%)")
					Msg = "Reading Junction Data --"
					ComponentData.CreateJctObject(s, MaxJctIndex, ComponentID, False, ErrorFound)
					' A creation failure stops the load and returns "Reading Junction Data --".
					If ErrorFound Then GoTo ErrorExit
					JctObj(MaxJctIndex).ParseData(s, False, appNumbers.appNumberCurrent, 0, -1)
					LoadAndSetupJctIcon(MaxJctIndex, FORMWorkspace.DiagramWS, False, 0, 0)
					JctObj(MaxJctIndex).UpdateJctLabel(True)
				End If
			Next

			' Get all parent objects that do not exist in this scenario:
			For i = 1 To NumScenarioJcts
				If mvarScenarioJctDoneFlags.Item(i - 1) = False Then
					MaxJctIndex = MaxJctIndex + 1

					If MaxJctIndex Mod 50 = 0 Then FORMMDI.displayStatus("Reading Junction Data (" & FormatNumber(MaxJctIndex / NumScenarioJcts * 100, 0) & "%)")
					Msg = "Reading Junction Data --"
					s = mvarScenarioJctDataList.Item(i - 1)
					CreateJctObject(s, MaxJctIndex, ComponentID, False, ErrorFound)
					If ErrorFound Then GoTo ErrorExit
					JctObj(MaxJctIndex).ParseData(s, False, appNumbers.appNumberCurrent, 0, -1)
					LoadAndSetupJctIcon(MaxJctIndex, FORMWorkspace.DiagramWS, False, 0, 0)
					JctObj(MaxJctIndex).UpdateJctLabel(True)
				End If
			Next

			' ---------------------------------------------------------------
			' Pipes
			' ---------------------------------------------------------------
			FORMMDI.displayStatus("Loading Scenario -- Setting Scenario Pipes")
			Msg = "Setting Scenario Pipes"
            Dim mvarScenarioPipeDoneFlags As New List(Of Integer)

			Call ResetDoneFlag(mvarScenarioPipeDoneFlags, NumScenarioPipes)


			MaxPipeIndex = 0
            For i = 1 To ComponentData.ScenarioMgr.NumParentPipes
                ' Get the scenario and component IDs:
                ComponentData.ScenarioMgr.GetParentPipeInfo(i, ScenarioID, CompData)

                Dim Dummy As Integer
                PipeIndex = FindObjIndexInScenarioList(WorkspaceComponentEnum.wkspComponentPipe, ScenarioID, 0)

                ' Check to see if this object is in this scenario and if has been deleted:
                If PipeIndex > -1 Then
                    s = mvarScenarioPipeDataList.Item(PipeIndex)

                    ' Yes.  Use the scenario's data:
                    If s.StartsWith("DELETED") Then
                        s = ""
                    Else
                        s = ComponentData.ScenarioMgr.BuildPipeScenarioData(1, CompData, s, "", False, appNumbers.appNumberCurrent, 0)
                    End If
                    mvarScenarioPipeDoneFlags.Item(PipeIndex) = True
                Else
                    ' No. Use the parent's data:
                    s = CompData
                End If

                ' Don't want empty lines where objects have been deleted
                If Not String.IsNullOrEmpty(s) Then
                    MaxPipeIndex = MaxPipeIndex + 1

                    If MaxPipeIndex Mod 50 = 0 Then FORMMDI.displayStatus("Reading Pipe Data (" & FormatNumber(MaxPipeIndex / ComponentData.ScenarioMgr.NumParentPipes * 100, 0) & "%)")
                    Msg = "Reading Pipe Data --"
                    ' PipeObj grows by one per created pipe, so slot 0 stays unused and pipes are
                    ' numbered from 1.
                    ReDim Preserve PipeObj(MaxPipeIndex)
                    PipeObj(MaxPipeIndex) = New Pipe_Cls
                    PipeObj(MaxPipeIndex).PipeIndex = MaxPipeIndex
                    PipeObj(MaxPipeIndex).ScenarioName = ComponentData.ScenarioMgr.CurrentPathName
                    PipeObj(MaxPipeIndex).ParseData(s, appNumbers.appNumberCurrent, 0)
                    FORMWorkspace.DiagramWS.Document.Add(PipeObj(MaxPipeIndex).GoPipe)
                    PipeObj(MaxPipeIndex).Selected = False
                    FORMWorkspace.DiagramWS.Document.LinksLayer.MoveBefore(Nothing, PipeObj(MaxPipeIndex).GoPipe)
                    PipeObj(MaxPipeIndex).GoPipe.AFTSnapToGrid(FORMWorkspace.DiagramWS, UndoRedoMgr.ActionSetTypeEnum.actionSetUndefined)
                    ' The GoPipe's back-reference to its Pipe_Cls is set before the label and
                    ' property setup, which both act on the GoPipe.
                    PipeObj(MaxPipeIndex).GoPipe.AFTPipe = PipeObj(MaxPipeIndex)
                    SetupObjectLabel(PipeObj(MaxPipeIndex).GoPipe)
                    PipeObj(MaxPipeIndex).GoPipe.SetPipeProperties(FORMWorkspace.DiagramWS)
                End If
            Next

            ' Get all parent objects that do not exist in this scenario:
            For i = 1 To NumScenarioPipes
                If mvarScenarioPipeDoneFlags.Item(i - 1) = False Then
                    MaxPipeIndex = MaxPipeIndex + 1

                    If MaxPipeIndex Mod 50 = 0 Then FORMMDI.displayStatus("Reading Pipe Data (" & FormatNumber(MaxPipeIndex / NumScenarioPipes * 100, 0) & "%)")
                    Msg = "Reading Pipe Data --"
                    ReDim Preserve PipeObj(MaxPipeIndex)
                    PipeObj(MaxPipeIndex) = New Pipe_Cls
                    PipeObj(MaxPipeIndex).PipeIndex = MaxPipeIndex
                    PipeObj(MaxPipeIndex).ScenarioName = ComponentData.ScenarioMgr.CurrentPathName
                    PipeObj(MaxPipeIndex).ParseData(mvarScenarioPipeDataList(i - 1), appNumbers.appNumberCurrent, 0)
                    FORMWorkspace.DiagramWS.Document.Add(PipeObj(MaxPipeIndex).GoPipe)
                    PipeObj(MaxPipeIndex).Selected = False
                    FORMWorkspace.DiagramWS.Document.LinksLayer.MoveBefore(Nothing, PipeObj(MaxPipeIndex).GoPipe)
                    PipeObj(MaxPipeIndex).GoPipe.AFTSnapToGrid(FORMWorkspace.DiagramWS, UndoRedoMgr.ActionSetTypeEnum.actionSetUndefined)
                    PipeObj(MaxPipeIndex).GoPipe.AFTPipe = PipeObj(MaxPipeIndex)
                    SetupObjectLabel(PipeObj(MaxPipeIndex).GoPipe)
                    PipeObj(MaxPipeIndex).GoPipe.SetPipeProperties(FORMWorkspace.DiagramWS)
                End If
            Next i

            ' Get all parent data is now done
            ' ----------------------------------------------------------
            ' If the Scenario Select form was used to form this scenario, then
            ' SolutionData.LibraryModels will have been filled with new product models,
            ' there may be new user defined pipe materials, there may be a custom JctDB,
            ' and there may be custom fittings/losses that can be copied to the new scenario
            ' ----------------------------------------------------------

            ' Check for & set user pipe material:


            FORMMDI.displayStatus("Loading Scenario -- Checking Pipe Material")
            Msg = "Checking Pipe Material"
            ' -1 means the user cancelled. Any other result lets loading continue.
            Temp = CheckForUserPipeMaterials()
            If Temp = -1 Then
                FORMMDI.displayStatus("User cancelled scenario loading.")
                Msg = "User cancelled scenario loading."
                GoTo ErrorExit
            End If

            ' Load the custom JctDB(s) if any:
            FORMMDI.displayStatus("Loading Scenario -- Checking Custom Junctions")
            Msg = "Checking Custom Junctions"
            ' Any nonzero result is treated as a cancel.
            Temp = CheckCustomJctDBData()
            If Temp <> 0 Then
                FORMMDI.displayStatus("User cancelled scenario loading.")
                Msg = "User cancelled scenario loading."
                GoTo ErrorExit
            End If

            ' Load the custom fittings and losses if any:
            FORMMDI.displayStatus("Loading Scenario -- Checking Custom Fittings & Losses")
            Msg = "Checking Custom Fittings & Losses"
            Temp = CheckCustomFittingsLosses()
            If Temp <> 0 Then
                FORMMDI.displayStatus("User cancelled scenario loading.")
                Msg = "User cancelled scenario loading."
                GoTo ErrorExit
            End If
            ' ----------------------------------------------------------

            FORMMDI.displayStatus("Loading Scenario -- Checking Library Fluids")
            Msg = "Checking Library Fluids"
            Temp = CheckProjectFluids()
            ' -1 is a cancel. A result of 2 also stops loading and leaves ModelLoadError set to
            ' FluidUpdateInBaseScenario. Other results continue.
            If Temp = -1 Then
                FORMMDI.displayStatus("User cancelled scenario loading.")
                Msg = "User cancelled scenario loading."
                GoTo ErrorExit
            ElseIf Temp = 2 Then
                '       the user has been informed they must change the active scenario to the base scenario
                FORMMDI.displayStatus("Changing to Base Scenario.")
                Msg = "Update Base Scenario Fluid"
                ModelLoadError = ModelLoadErrorEnum.FluidUpdateInBaseScenario
                GoTo ErrorExit
            End If
        End If


        ' --------------------------------------------------------------------
        ' Set the grouping parameters according to this scenario
        ' --------------------------------------------------------------------
        ResetGroupManagerToScenario(WkspGroups, True)
        WkspGroups.SetObjectIndices()

        ' Set the last workspace view parameters:
        FORMWorkspace.SetLastWorkspaceViewParameters(ScenarioLastWorkspaceXValue, ScenarioLastWorkspaceYValue, ScenarioLastZoom)

        ' --------------------------------------------------------------------
        ' Setup the annotation data:
        ' --------------------------------------------------------------------
        With ComponentData.AnnotationMgr
            For i = 1 To .NumAnnotations
                If .Annotation(i)(1, FullPath) Then
                    ' Each annotation's line is added before the annotation itself. SetZorders
                    ' runs once, after all of them are in the document.
                    FORMWorkspace.DiagramWS.Document.Add(.Annotation(i).GoAnnotation.Line)
                    FORMWorkspace.DiagramWS.Document.Add(.Annotation(i).GoAnnotation)
                End If
            Next i
            ComponentData.AnnotationMgr.SetZorders()
        End With

        ' --------------------------------------------------------------------
        ' On this case (?) No Sectioning Mode the NSections should be zero
        ' --------------------------------------------------------------------
        If FORMMDI.ISChecklist(ChecklistSelections.SECTIONS) = False Then
            ' When the sectioning checklist item is unset, every pipe's section count is zeroed,
            ' whatever was saved.
            For Temp = 1 To MaxPipeIndex
                PipeObj(Temp).NSections = 0
            Next
        End If


        ' --------------------------------------------------------------------
        ' Set the output form's step and time equal to zero if the latest current value is
        ' greater than the total number of steps:
        ' --------------------------------------------------------------------
        If FORMOutput.CurrentStep > TransientControl.TotalTimeSteps Then
            ' Example: a saved step of 500 with 400 total steps resets the output form to step 0.
            FORMOutput.CurrentStep = 0
        End If

        ' An empty string tells the caller the load succeeded. Any other return value names the
        ' stage that stopped it.
        LoadScenario = ""


        FORMWorkspace.DiagramWS.EndUpdate()
        FORMWorkspace.DiagramWS.Invalidate()

        ' Any open transaction is dropped and the history cleared, so the load itself leaves
        ' nothing to undo.
        FORMWorkspace.DiagramWS.Document.UndoManager.AbortTransaction()
        FORMWorkspace.DiagramWS.Document.UndoManager.Clear()

        UpdateWorkspaceLabels(0)

        ' --------------------------------------------------------------------
        ' When scenario is loading, the default is Locked = True for all
        ' Objects and the Locked property is usefull only in IS ExecutionMdoel
        ' Therefore, not important to set to true for Conversion mode
        ' --------------------------------------------------------------------
        For Temp = 1 To MaxJctIndex
            JctObj(Temp).Locked = True
        Next
        For Temp = 1 To MaxPipeIndex
            PipeObj(Temp).Locked = True
        Next


        ' In batch conversion, ModelLoadError keeps whatever earlier steps set.
        If Not BatchFlagConvertFiles Then
            ModelLoadError = ModelLoadErrorEnum.NoErrors
        End If
        Exit Function

' Only the GoTo paths reach here. They return the last stage name held in Msg and skip EndUpdate,
' the undo reset and the locking above. Objects built so far stay in the workspace.
ErrorExit:
        LoadScenario = Msg
        Exit Function

	End Function

End Class
