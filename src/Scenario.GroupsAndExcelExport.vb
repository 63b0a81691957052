' Part of the Scenario class that holds the scenario's own copy of groups, its Excel export
' selections, its merged pipe and junction data, its system properties and its archived messages
' and checkpoint time steps. Group changes flow both ways: ResetGroupManagerToScenario copies this
' scenario's groups into a GroupManager, while tag changes, deletions and undeletions are applied
' to the scenario's groups and, where the method says so, passed down to every connected
' descendant scenario. Excel export selections are stored as differences from the parent, with
' positive IDs adding an item and negative IDs removing one, and BuildExcelExportApplyInfo replays
' such a line onto a list. UpdatePipeJctTotalLists and UpdateSceanrioUDTs both make the parent
' scenario build its own result first, then merge this scenario's changes onto it. Each sets a
' done flag, so repeated calls return at once until the flag is cleared.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.Linq

Partial Friend Class Scenario
	
    'List elements should notoverlap with transient model pipe/jct tags. Use negatives when in doubt. DO reset the value tag when pipe/jct is deleted.
    'These are "2D" lists. dont expand past one set without modifying the existing lists.

	'running list of pipe/jct data

    Friend mvarScenarioGroupDataIsDirty As Boolean

    'these are the lists to store and transfer the Group and Operation data to the Base Model; these 2 variables must correlate
    Friend NumScenarioGroups As Integer
	
	Private mvarScenarioGroup() As Group_Cls
	
	'UDT's:

	Private ScenarioGscAccess As Integer
	''' <summary>
	''' Sizing access code: 0, 1 and 3 each have a label in GetScenarioModuleStateValue, and other
	''' values get no label.
	''' </summary>
	Private ScenarioSizingAccess As Integer
    ''' <summary>
    ''' Stored as an Integer and handed out as costcalcmodeEnum by GetScenarioCostCalcMode.
    ''' </summary>
    Private ScenarioCostCalcMode As Integer

    ''' <summary>
    ''' Created on demand by the CheckpointFileTimeSteps getter; while it is Nothing,
    ''' CheckpointFileTimeStepsString returns an empty string.
    ''' </summary>
    Private mvarCheckpointFileTimeSteps As HashSet(Of Integer)
	''' <summary>
	''' Passed together with mvarTransientMessageArchiveJctTag to MessageManager.loadEvents in
	''' UnarchiveMessages.
	''' </summary>
	Private mvarTransientMessageArchive(,) As String
	Private mvarTransientMessageArchiveJctTag(,) As Integer

    ''' <summary>
    ''' When True, UpdatePipeJctTotalLists returns at once, so the flag must be cleared before the
    ''' totals can be rebuilt.
    ''' </summary>
    Friend ScenarioPipeJctTotalDone As Boolean
    ''' <summary>
    ''' When True, UpdateSceanrioUDTs returns at once and the system properties are not rebuilt.
    ''' </summary>
    Friend ScenarioUDTslDone As Boolean

    ''' <summary>
    ''' ALL is 0 and Fluid is 1; the later members take the implicit values 2, 3 and 4.
    ''' </summary>
    Friend Enum SysPropSameAsParentSection
        ALL = 0
        Fluid = 1
        Viscosity
        LaminarNonNewtonianCorrections
        HeatTransfer
    End Enum

    ''' <summary>
    ''' Members take the implicit values 0 for ALL through 6 for AdvancedControls.
    ''' </summary>
    Friend Enum SolutionControlSameAsParentSection
        ALL
        Tolerance
        Relaxation
        Iterations
        TemperaturePressureLimits
        SolutionMethod
        AdvancedControls
    End Enum

    ''' <summary>
    ''' Empties the target manager, then adds each scenario group again by name and type and fills
    ''' it by serializing the scenario group with BuildData and parsing that text into the new
    ''' group. When AddGroup reports failure, that group's data is dropped and the manager ends up
    ''' with fewer groups than the scenario.
    ''' </summary>
    Friend Sub ResetGroupManagerToScenario(ByRef LocalGroupManager As GroupManager, ByVal ResetFluidGroupApply As Boolean)

        Dim SGData As String
        Dim AddOK As Boolean
        Dim i As Integer

        LocalGroupManager.ClearAllGroups()

        For i = 1 To NumScenarioGroups
            SGData = mvarScenarioGroup(i).BuildData()
            AddOK = LocalGroupManager.AddGroup(mvarScenarioGroup(i).GroupName, mvarScenarioGroup(i).GroupType, False)
            ' The group just added is taken to be the last one in the manager, at index NumGroups.
            If AddOK Then LocalGroupManager.Item(LocalGroupManager.NumGroups).ParseData(SGData)
        Next

    End Sub
	
    Private Sub SetGroupApplyForFluidGroups()
		
    End Sub
	
    ''' <summary>
    ''' Setting True also marks the model as unsaved with its output to be erased; setting False
    ''' leaves ModelSavedFlag as it is.
    ''' </summary>
    Friend Property ScenarioGroupDataIsDirty() As Boolean
        Get
            ScenarioGroupDataIsDirty = mvarScenarioGroupDataIsDirty
        End Get
        Set(ByVal vdata As Boolean)
            mvarScenarioGroupDataIsDirty = vdata
            If vdata Then
                ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
            End If
        End Set
    End Property
	''' <summary>
	''' Moves membership from OldTag to NewTag in every group that holds OldTag for the given object
	''' type. A NewTag of zero or less only removes the old tag. For example, if pipe 5 becomes 12
	''' and groups 2 and 4 contain pipe 5, both groups end up holding pipe 12 and the dirty flag is
	''' set. Object types other than pipe and junction change nothing.
	''' </summary>
	Friend Sub ChangeScenarioGroupTag(ByVal ObjType As objtypesEnum, ByVal OldTag As Integer, ByRef NewTag As Integer)
		
		Dim DeletedAnyFromGroups As Boolean
		Dim i As Integer
		
		DeletedAnyFromGroups = False
		For i = 1 To NumScenarioGroups
			Select Case ObjType
				Case objtypesEnum.objtypePipe
					If mvarScenarioGroup(i).IsPipeInGroup(OldTag) Then
                        mvarScenarioGroup(i).RemovePipe(OldTag, False)
						If NewTag > 0 Then
                            mvarScenarioGroup(i).AddPipe(NewTag)
						End If
						DeletedAnyFromGroups = True
					End If
				Case objtypesEnum.objtypeJct
					If mvarScenarioGroup(i).IsJctInGroup(OldTag) Then
                        mvarScenarioGroup(i).RemoveJct(OldTag, False)
						If NewTag > 0 Then
                            mvarScenarioGroup(i).AddJct(NewTag)
						End If
						DeletedAnyFromGroups = True
					End If
			End Select
			
		Next i
		
		' Going through the property rather than the field means a real change also updates
		' ModelSavedFlag.
		If DeletedAnyFromGroups Then
			ScenarioGroupDataIsDirty = True
		End If
	End Sub
	
	''' <summary>
	''' Empties the five group-data lists together, so no list keeps entries that the others have
	''' lost.
	''' </summary>
	Friend Sub ClearScenarioGroupDataLines()

        mvarScenarioGroupDataLineTitle.Clear()
        mvarScenarioGroupDataLine.Clear()
        mvarScenarioGroupDataOperation.Clear()
        mvarScenarioGroupDataGroupName.Clear()
        mvarScenarioGroupDataGroupType.Clear()

    End Sub

    ''' <summary>
    ''' Removes the deleted tag from this scenario's groups. When RemoveFromChildren is True, the
    ''' same call is made on every descendant scenario that is not disconnected, and each of those
    ''' repeats the pass on its own descendants.
    ''' </summary>
    Friend Sub UpdateGroupsOnPipeJctDelete(ByVal ObjType As objtypesEnum, ByVal DeletedTag As Integer, ByVal DeletedIndex As Integer, ByVal RemoveFromChildren As Boolean)
		
		Dim i As Integer
		
		Select Case ObjType
			
			Case objtypesEnum.objtypePipe
                For i = 1 To NumScenarioGroups
                    If ScenarioGroup(i).IsPipeInGroup(DeletedTag) Then
                        ScenarioGroup(i).RemovePipe(DeletedTag, True)
                    End If
                Next i
            Case objtypesEnum.objtypeJct
                For i = 1 To NumScenarioGroups
                    If ScenarioGroup(i).IsJctInGroup(DeletedTag) Then
                        ScenarioGroup(i).RemoveJct(DeletedTag, True)
                    End If
                Next i
        End Select

        ' Disconnected descendants are skipped, so their groups keep the tag.
        If RemoveFromChildren Then 'remove from children if pipe or jct was permanently deleted (as in file load or clear flowmodel)
            For i = 1 To ScenarioMgr.NumScenarios
                If (ScenarioMgr.IsScenarioADescendantOf(ScenarioMgr.Scenario(i).FullPath, Me.FullPath) And Not (ScenarioMgr.Scenario(i).DisconnectedFlag)) Then
                    ScenarioMgr.Scenario(i).UpdateGroupsOnPipeJctDelete(ObjType, DeletedTag, DeletedIndex, RemoveFromChildren)
                End If
            Next
        End If

	End Sub
    ''' <summary>
    ''' Always runs for this scenario's groups and for every descendant scenario that is not
    ''' disconnected; unlike the delete update, it takes no flag to limit it.
    ''' </summary>
    Friend Sub ClearDeletedScenarioGroupObjs()
        Dim i As Integer

        For i = 1 To NumScenarioGroups
            ScenarioGroup(i).ClearDeletedObjs()
        Next

        For i = 1 To ScenarioMgr.NumScenarios
            If (ScenarioMgr.IsScenarioADescendantOf(ScenarioMgr.Scenario(i).FullPath, Me.FullPath) And Not (ScenarioMgr.Scenario(i).DisconnectedFlag)) Then
                ScenarioMgr.Scenario(i).ClearDeletedScenarioGroupObjs()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Restores the tag in this scenario's groups and in those of every descendant that is not
    ''' disconnected, matching the removal done on delete.
    ''' </summary>
    Friend Sub UnDeleteObj(ByVal ObjType As objtypesEnum, ByVal UnDeletedTag As Integer)
        Dim i As Integer

        For i = 1 To NumScenarioGroups
            ScenarioGroup(i).UnDeleteObj(ObjType, UnDeletedTag)
        Next

        For i = 1 To ScenarioMgr.NumScenarios
            If (ScenarioMgr.IsScenarioADescendantOf(ScenarioMgr.Scenario(i).FullPath, Me.FullPath) And Not (ScenarioMgr.Scenario(i).DisconnectedFlag)) Then
                ScenarioMgr.Scenario(i).UnDeleteObj(ObjType, UnDeletedTag)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads the "ExportItemIDs" line from the selected scenario's input data and applies it to
    ''' LocalApplyList. The first integer is the item count; each following positive ID is added
    ''' unless already present, each negative ID removes its absolute value, and zero is ignored.
    ''' For example, list {3,7} with the line "3,5,-7,5" gives {3,5}: 5 is added, 7 is removed, and
    ''' the second 5 is already present.
    ''' </summary>
    Private Sub BuildExcelExportApplyInfo(ByRef ScenarioIndex As Integer,
        ByRef LocalApplyList As List(Of Int32), ByRef ErrLocation As String)
        ' Only in EXE mode are run-time errors here skipped; otherwise they reach the caller.
        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        Dim ListSize As Integer
        Dim InputLine As String
        Dim ErrNum As Integer
        Dim ItemID As Integer
        Dim NumItemIDs As Integer
        Dim i As Integer
        Dim SepType As GlobalDeclarations.sepTypeEnum
        Dim IndexInList As Int32

        Dim NoDataOK As Boolean = False
        ListSize = 0
        ErrLocation = ""
        ' An index of 0 means this scenario's own data. The data must be sent to the read module
        ' before GetInputLine can find the keyword.
        If ScenarioIndex = 0 Then
            'Open Input File and Get required Keywords
            SendDataToReadMod(-5)
        Else
            ComponentData.ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(-5)
        End If
        GetInputLine("ExportItemIDs", ListSize, InputLine, ErrLocation)
        If ListSize = 0 And NoDataOK Then GoTo ExitProc

        If ListSize > 0 Then
            ' ItemID starts at 1 and is passed to every read, so successive GetIntegerData calls
            ' step along the same input line.
            ItemID = 1
            GetIntegerData(InputLine, ItemID, SepType, NumItemIDs, ErrNum)
            If ErrNum = 0 Then
                For i = 1 To NumItemIDs
                    GetIntegerData(InputLine, ItemID, SepType, IndexInList, ErrNum)
                    ' A parse error stops the loop, but the IDs already applied stay in the list.
                    If ErrNum <> 0 Then Exit For
                    If IndexInList > 0 Then
                        If Not LocalApplyList.Contains(IndexInList) Then
                            LocalApplyList.Add(IndexInList)
                        End If
                    Else
                        If IndexInList < 0 Then
                            IndexInList = Math.Abs(IndexInList)
                            LocalApplyList.Remove(IndexInList)
                        End If
                    End If
                Next
            End If

        End If
        If Not NoDataOK Then ErrLocation = ""
ExitProc:
    End Sub
	
    ''' <summary>
    ''' Rebuilds this scenario's stored "ExportItemIDs" entry from the export manager's currently
    ''' applied IDs. The base scenario, a forced build or a disconnected scenario stores the full
    ''' list. Any other scenario stores only differences from the parent: IDs the parent lacks are
    ''' stored as positive values, and parent IDs that are no longer applied are stored negated. For
    ''' example, parent {1,2,3} and current {2,3,4} give 4 and -1, in that order.
    ''' </summary>
    Friend Sub UpdateCurrentScenarioExcelExportApplyInfo(Optional ByRef ForceFullBuild As Boolean = False)

        Dim CurrentScenario As System.Collections.Generic.List(Of Int32)
        Dim ExportData As New List(Of Int32)
        Dim AllExportItemTest As Boolean = False

        ' Clearing first means an empty result leaves no entry at all, so the scenario keeps
        ' whatever it inherits from its parent.
        mvarExcelExportApplyData.Clear()

        'Are we AllExportItems for the scenario.
        If ComponentData.ScenarioMgr.GetScenarioIndex(FullPath) = 1 Then 'Scenario 0
            AllExportItemTest = True
        ElseIf ForceFullBuild Then
            AllExportItemTest = True
        ElseIf Me.DisconnectedFlag Then
            AllExportItemTest = True
        End If

        'Get current scenario ApplyList.
        CurrentScenario = GlobalDeclarations.ExcelExportMgr.GetListofAppliedItemIDs

        Dim ExportItem As Int32
        Dim ParentItem As Int32

        If AllExportItemTest Then
            ExportData = CurrentScenario
        Else
            'get differences
            'Add if parent does not have it.
            For Each ExportItem In CurrentScenario
                If Not mvarParentExcelExportApply.Contains(ExportItem) Then
                    ExportData.Add(ExportItem)
                End If
            Next ExportItem
            'mark for removal if the current scenario does not have it.
            For Each ParentItem In mvarParentExcelExportApply
                If Not CurrentScenario.Contains(ParentItem) Then
                    ExportData.Add(-ParentItem)
                End If
            Next ParentItem
        End If

        If ExportData.Count > 0 Then
            mvarExcelExportApplyData.Add("ExportItemIDs", CommonStrings.ConvertListToCommaSepString(ExportData, True))
        End If

    End Sub
	''' <summary>
	''' Turning off ApplyToExport on every item first ensures that items missing from the parent's
	''' list end up unapplied once the parent's IDs are set again.
	''' </summary>
	Friend Sub SetExcelExportSameAsParent()

        For Each ExportItem As ExcelExportItem In GlobalDeclarations.ExcelExportMgr.GetExcelExportItemList
            ExportItem.ApplyToExport = False
        Next

        CommonControls.CopyListToList(mvarParentExcelExportApply, mvarScenarioExcelExportApply)
        GlobalDeclarations.ExcelExportMgr.SetAppliedItemIDsFromList(mvarScenarioExcelExportApply)

    End Sub
	Friend Function GetScenarioCostCalcMode() As costcalcmodeEnum
		GetScenarioCostCalcMode = ScenarioCostCalcMode
	End Function
	
    ''' <summary>
    ''' Leaves the list holding exactly NewCount zeros. Entries are overwritten in place when the
    ''' count already matches; otherwise the list is cleared and refilled. A NewCount of 0 or less
    ''' leaves the list empty.
    ''' </summary>
    Private Sub ResetDoneFlag(ByRef LocalGenericList As List(Of Int32), ByVal NewCount As Integer)

        If LocalGenericList.Count = NewCount Then
            For i As Integer = 0 To NewCount - 1
                LocalGenericList(i) = 0
            Next
        Else
            LocalGenericList.Clear()
            For i As Integer = 0 To NewCount - 1
                LocalGenericList.Add(0)
            Next

        End If

    End Sub
	
    ''' <summary>
    ''' Resizes the list to exactly LocalCount entries by adding "" at the end or removing entries
    ''' from the end, and blanks the entries that remain when ClearList is True. For example, five
    ''' entries with LocalCount 3 and ClearList False keep the first three unchanged. A negative
    ''' LocalCount makes RemoveRange throw ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub EnsureStringListCount(ByRef LocalGenericStringList As List(Of String), ByVal LocalCount As Integer, ByVal ClearList As Boolean)
        Dim i As Integer

        If LocalGenericStringList.Count = LocalCount Then
            If ClearList Then
                For i = 0 To LocalCount - 1
                    LocalGenericStringList(i) = ""
                Next

            End If
        ElseIf LocalGenericStringList.Count < LocalCount Then
            If ClearList Then
                For i = 0 To LocalGenericStringList.Count - 1
                    LocalGenericStringList(i) = ""
                Next

            End If
            For i = LocalGenericStringList.Count To LocalCount - 1
                LocalGenericStringList.Add("")
            Next

        Else
            LocalGenericStringList.RemoveRange(LocalCount, LocalGenericStringList.Count - LocalCount)
            If ClearList Then
                For i = 0 To LocalGenericStringList.Count - 1
                    LocalGenericStringList(i) = ""
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills the junction and pipe total-data lists with one data string per tag, in the same order
    ''' as the matching tag-total lists. A scenario without a parent copies its own stored entries.
    ''' A child scenario uses its own entry for objects the parent lacks (or serializes the live
    ''' object when it has no entry), uses the parent's data for objects it has not changed, and
    ''' merges the two when both hold data.
    ''' </summary>
    Friend Sub UpdatePipeJctTotalLists()
        Dim ParentIndex As Integer
        Dim ParentItemIndex As Integer
        Dim ChildItemIndex As Integer
        Dim JctIndex As Integer
        Dim PipeIndex As Integer
        Dim ChildData As String
        Dim ParentData As String
        Dim BuildData As String

        If ScenarioPipeJctTotalDone Then Exit Sub

        ' The parent builds its own totals first, so its data is complete before it is read below.
        ParentIndex = ComponentData.ScenarioMgr.GetScenarioIndex(Parent)
        If ParentIndex > 0 Then
            ComponentData.ScenarioMgr.Scenario(ParentIndex).UpdatePipeJctTotalLists()
        End If

        ' A parent index of 0 is handled as having no parent, so only this scenario's own lists
        ' are used.
        If (ParentIndex = 0) Then
            mvarScenarioJctDataTotal.Clear()
            For JctIndex = 0 To mvarScenarioJctTagsTotal.Count - 1
                ' The first argument selects junctions (1) or pipes (2). The index returned here
                ' is used directly, so each tag in the totals list must have an entry in this
                ' scenario's data list.
                ChildItemIndex = FindObjIndexInScenarioList(1, mvarScenarioJctTagsTotal(JctIndex), 0)
                mvarScenarioJctDataTotal.Add(mvarScenarioJctDataList(ChildItemIndex))
            Next
            mvarScenarioPipeDataTotal.Clear()
            For PipeIndex = 0 To mvarScenarioPipeTagsTotal.Count - 1
                ChildItemIndex = FindObjIndexInScenarioList(2, mvarScenarioPipeTagsTotal(PipeIndex), 0)
                mvarScenarioPipeDataTotal.Add(mvarScenarioPipeDataList(ChildItemIndex))
            Next

            ScenarioPipeJctTotalDone = True
        Else
            mvarScenarioJctDataTotal.Clear()
            For JctIndex = 0 To mvarScenarioJctTagsTotal.Count - 1
                ParentItemIndex = ComponentData.ScenarioMgr.Scenario(ParentIndex).FindObjIndexInScenarioList(1, mvarScenarioJctTagsTotal(JctIndex), 1)
                ChildItemIndex = FindObjIndexInScenarioList(1, mvarScenarioJctTagsTotal(JctIndex), 0)
                ' -1 from the parent lookup means the junction exists only in this scenario.
                If ParentItemIndex = -1 Then 'idicates in child model and not in parent
                    If Not (ChildItemIndex < 0) Then
                        mvarScenarioJctDataTotal.Add(mvarScenarioJctDataList(ChildItemIndex))
                    Else
                        ' With no stored entry in the child either, the data is serialized from
                        ' the current junction object found by its tag.
                        ChildItemIndex = Workspace_Mod.JctIndexFromTag(mvarScenarioJctTagsTotal(JctIndex))
                        With GlobalDeclarations.JctObj(ChildItemIndex)
                            BuildData = CStr(.BuildData(False, False))
                        End With
                        mvarScenarioJctDataTotal.Add(BuildData)
                    End If
                ElseIf (ChildItemIndex = -1) Then
                    'no change for this scenario, copy from parent
                    ParentData = ComponentData.ScenarioMgr.Scenario(ParentIndex).ScenarioJctListData(ParentItemIndex, True)
                    mvarScenarioJctDataTotal.Add(ParentData)
                Else
                    ParentData = ComponentData.ScenarioMgr.Scenario(ParentIndex).ScenarioJctListData(ParentItemIndex, True)
                    ChildData = mvarScenarioJctDataList(ChildItemIndex)
                    ' When both hold data, the child's changes are merged onto the parent's data
                    ' to give this scenario's full record.
                    BuildData = ComponentData.ScenarioMgr.BuildJctScenarioData(1, ParentData, ChildData, "")
                    mvarScenarioJctDataTotal.Add(BuildData)
                End If
            Next
            'Now PipeItems
            mvarScenarioPipeDataTotal.Clear()
            For PipeIndex = 0 To mvarScenarioPipeTagsTotal.Count - 1
                ParentItemIndex = ComponentData.ScenarioMgr.Scenario(ParentIndex).FindObjIndexInScenarioList(2, mvarScenarioPipeTagsTotal(PipeIndex), 1)
                ChildItemIndex = FindObjIndexInScenarioList(2, mvarScenarioPipeTagsTotal(PipeIndex), 0)
                ' Same three cases as for junctions: pipe only in this scenario, unchanged from
                ' the parent, or changed on top of the parent's data.
                If (ParentItemIndex = -1) Then 'idicates in child model and not in parent
                    If Not (ChildItemIndex < 0) Then
                        mvarScenarioPipeDataTotal.Add(mvarScenarioPipeDataList(ChildItemIndex))
                    Else
                        ChildItemIndex = Workspace_Mod.PipeIndexFromTag(mvarScenarioPipeTagsTotal(PipeIndex))
                        BuildData = GlobalDeclarations.PipeObj(ChildItemIndex).BuildData(False)
                        mvarScenarioPipeDataTotal.Add(BuildData)
                    End If
                ElseIf (ChildItemIndex = -1) Then
                    'no change for this scenario, copy from parent
                    ParentData = ComponentData.ScenarioMgr.Scenario(ParentIndex).ScenarioPipeListData(ParentItemIndex, True)
                    mvarScenarioPipeDataTotal.Add(ParentData)
                Else
                    ParentData = ComponentData.ScenarioMgr.Scenario(ParentIndex).ScenarioPipeListData(ParentItemIndex, True)
                    ChildData = mvarScenarioPipeDataList(ChildItemIndex)
                    ' Pipe merging takes extra arguments compared with the junction merge,
                    ' including the current application number.
                    BuildData = ComponentData.ScenarioMgr.BuildPipeScenarioData(1, ParentData, ChildData, "", False, GlobalDeclarations.appNumbers.appNumberCurrent, 0.0!)
                    mvarScenarioPipeDataTotal.Add(BuildData)
                End If
            Next
            ScenarioPipeJctTotalDone = True
        End If

    End Sub
	
    ''' <summary>
    ''' Builds this scenario's system properties in the same parent-first order as the pipe and
    ''' junction totals. A scenario without a parent starts from default values, while a child
    ''' copies every group section from its parent. Both then run BuildSysProps_Fathom from group
    ''' index 0. DummyString receives an output that is not read here.
    ''' </summary>
    Friend Sub UpdateSceanrioUDTs()

        Dim DummyString As String

        Dim ParentNum As Integer
        Dim FirstGroupIndex As Integer

        If ScenarioUDTslDone Then Exit Sub

        ParentNum = ComponentData.ScenarioMgr.GetScenarioIndex(Parent)
        If ParentNum > 0 Then
            ComponentData.ScenarioMgr.Scenario(ParentNum).UpdateSceanrioUDTs()
        End If

        If ParentNum = 0 Then
            LoadSysDataDefaults(ScenarioSysProps)
            FirstGroupIndex = 0
            BuildSysProps_Fathom(FirstGroupIndex, ScenarioSysProps, ScenarioFluidGroupApplied, DummyString)
            ScenarioUDTslDone = True
        Else
            'set sysprops to group sysprops by default for each scenario
            'Note: this was the mechanism that I found to set sysprpos to group by default
            ScenarioSysProps.CopyMeFrom(ComponentData.ScenarioMgr.Scenario(ParentNum).GetScenarioSysProps, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)

            FirstGroupIndex = 0
            BuildSysProps_Fathom(FirstGroupIndex, ScenarioSysProps, ScenarioFluidGroupApplied, DummyString)
            ScenarioUDTslDone = True
        End If
    End Sub

    Friend ReadOnly Property GetScenarioSolutionControl() As ComponentData.SolutionInfo
        Get
            GetScenarioSolutionControl = mvarScenarioSolutionCtrl
        End Get
    End Property
    Friend ReadOnly Property GetScenarioSysProps() As ComponentData.SystemProperties
        Get
            GetScenarioSysProps = ScenarioSysProps
        End Get
    End Property
    Friend ReadOnly Property GetScenarioSectioningProps() As ComponentData.SectioningProperties
        Get
            GetScenarioSectioningProps = ScenarioSectioningData
        End Get
    End Property
    Friend ReadOnly Property GetScenarioTransientControl() As ComponentData.TransientControlStyle
        Get
            GetScenarioTransientControl = ScenarioTransientControlData
        End Get
    End Property
	''' <summary>
	''' Turns each module's stored code into a display label, and any other module index gives
	''' "MISSING_MOD". A code without a branch, such as a sizing access of 2, leaves the result as
	''' Nothing. Steady-only analysis shows "Steady Only" only while XTSTotkenState is checked out,
	''' and shows "Unavailable" otherwise.
	''' </summary>
	Friend ReadOnly Property GetScenarioModuleStateValue(ByVal ModuleIndex As Integer) As String
		Get
			
			Select Case ModuleIndex
				Case FileText.MOD_GRADESTUDY
					If ScenarioGscAccess = 1 Then ' can be 1 Use 2 Ignore, or 0 Not available in any state
						GetScenarioModuleStateValue = "Use"
					ElseIf ScenarioGscAccess = 2 Then 
						GetScenarioModuleStateValue = "Ignore"
					Else
						GetScenarioModuleStateValue = "Unavailable"
					End If
				Case FileText.MOD_STEADYTRANSIENT
					If ScenarioAnalysisType = ANALYSIS_STEADYONLY Then ' or 2 for transient only, depending on Active & title                
						If XTSTotkenState = copyproStateEnum.copyproStateCheckedOut Then
							GetScenarioModuleStateValue = "Steady Only"
						Else
							GetScenarioModuleStateValue = "Unavailable"
						End If
					ElseIf ScenarioAnalysisType = ANALYSIS_TRANSIENT Then 
						GetScenarioModuleStateValue = "Transient"
					End If
				Case FileText.MOD_SSL ' or depending on true false
					If ScenarioSSLModel = 1 Then 
						GetScenarioModuleStateValue = "Disable"
					ElseIf ScenarioSSLModel = 2 Then 
						GetScenarioModuleStateValue = "Settling"
					ElseIf ScenarioSSLModel = 0 Then 
						GetScenarioModuleStateValue = "Unavailable"
					End If
				Case FileText.MOD_SIZING
					If ScenarioSizingAccess = 0 Then 
						GetScenarioModuleStateValue = "Unavailable"
					ElseIf ScenarioSizingAccess = 1 Then 
						GetScenarioModuleStateValue = "Not Used"
					ElseIf ScenarioSizingAccess = 3 Then 'all options displayed in View
						GetScenarioModuleStateValue = "Network"
					End If
				Case FileText.MOD_PFA
					If ScenarioPFAAccess = 0 Then
						GetScenarioModuleStateValue = "Unavailable"
					ElseIf ScenarioPFAAccess = 2 Then
						GetScenarioModuleStateValue = "Ignore"
					ElseIf ScenarioPFAAccess = 1 Then
						GetScenarioModuleStateValue = "Use"
					End If
				Case Else
					GetScenarioModuleStateValue = "MISSING_MOD"
			End Select
			
		End Get
	End Property
	''' <summary>
	''' Returns a new two-entry dictionary on each call, so a caller can change it without affecting
	''' other callers.
	''' </summary>
	Friend Function GetModuleParamDictionary() As Dictionary(Of Int32, String)
		Dim ModuleParamlist As New Dictionary(Of Int32, String)
		With ModuleParamlist
			.Add(FileText.MOD_SSL, "Settling Slurry (SSL)")
			.Add(FileText.MOD_PFA, "Pulsation Frequency Analysis (PFA)")
		End With
		Return ModuleParamlist
	End Function
	
	''' <summary>
	''' Returns the steady label chosen by the application number, or "Transient" for
	''' ANALYSIS_TRANSIENT or 3; any other analysis type leaves the result as Nothing.
	''' </summary>
	Friend Function GetScenarioAnalysisType() As String
		
		Select Case ScenarioAnalysisType
			
			Case ANALYSIS_STEADYONLY 
				' or 2 for transient only, depending on Active & title
                Dim ProjType As String = ""
                If GetAppNumber(ProjType) = 20 Then
                    GetScenarioAnalysisType = "Contoso Arrow(TM) Steady"
                Else
                    GetScenarioAnalysisType = "Steady Only"
                End If
            Case ANALYSIS_TRANSIENT, 3
				GetScenarioAnalysisType = "Transient"
		End Select
		
	End Function
	
    ''' <summary>
    ''' The count MsgMgrArchiveNumLines, not the array length, decides how many archive lines are
    ''' copied.
    ''' </summary>
    Friend Function GetAllMsgMgrArchiveLines() As List(Of String)
        Dim ArchiveMsgList As New List(Of String)
        For i As Integer = 0 To MsgMgrArchiveNumLines - 1
            ArchiveMsgList.Add(CStr(mvarMsgMgrArchiveLines(i)))
        Next
        Return ArchiveMsgList
    End Function

    ''' <summary>
    ''' The getter never returns Nothing: it creates an empty set whenever the field is unset,
    ''' including after the setter has been given Nothing.
    ''' </summary>
    Friend Property CheckpointFileTimeSteps() As HashSet(Of Integer)
        Get
            If mvarCheckpointFileTimeSteps Is Nothing Then mvarCheckpointFileTimeSteps = New HashSet(Of Integer)
            Return mvarCheckpointFileTimeSteps
        End Get
        Set(ByVal value As HashSet(Of Integer))
            mvarCheckpointFileTimeSteps = value
        End Set
    End Property


    ''' <summary>
    ''' The getter joins the steps with commas, so {10, 25} becomes "10,25". The setter always
    ''' replaces the set and skips any piece that does not parse, so "10,x, 25,10" gives {10, 25},
    ''' because TryParse accepts the leading space and the duplicate 10 collapses. An empty string
    ''' gives an empty set.
    ''' </summary>
    Friend Property CheckpointFileTimeStepsString() As String
        Get

            If mvarCheckpointFileTimeSteps Is Nothing Then Return ""
            Return String.Join(",", mvarCheckpointFileTimeSteps)

        End Get

        Set(ByVal value As String)
            mvarCheckpointFileTimeSteps = New HashSet(Of Integer)
            For Each str As String In value.Split(","c)
                Dim tick As Integer
                If Integer.TryParse(str, tick) Then
                    mvarCheckpointFileTimeSteps.Add(tick)
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' The previous ProcessingUnarchive setting is saved and put back after loading, so a caller's
    ''' setting outlives this call. While the messages and events are loaded, the setting is held at
    ''' False.
    ''' </summary>
    Friend Sub UnarchiveMessages()
        Dim PreviousSetting As Boolean = ScenarioMgr.ProcessingUnarchive
        ScenarioMgr.ProcessingUnarchive = False '  base model does not load anything directly
        MessageManager.loadMsgs(mvarMsgMgrArchiveLines)
        GlobalDeclarations.MessageManager.loadEvents(mvarTransientMessageArchiveJctTag, mvarTransientMessageArchive)
        ScenarioMgr.ProcessingUnarchive = PreviousSetting
    End Sub
	
End Class
