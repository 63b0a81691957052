Imports VB = Microsoft.VisualBasic
Friend Class TagNode

	Friend TagNumber As Integer
	Friend ObjJctType As Integer
	Friend NextTagIndex As Integer
	Friend PreviousTagIndex As Integer
	'Workspace location in display
	Friend WorkspaceSector As Integer
	Friend WorksapceLabelSector As Integer
	
	'Number of whatif/deleted scenarios with this tag in it
	'When tag is recreated, this number is decremented
	Private mvarNumDeleted As Integer
	
	''' <summary>
	''' Scenario paths holding this tag. A path prefixed with "*!" marks the tag as deleted in that
	''' scenario, and mvarNumDeleted counts those entries. AddScenario keeps entries unique.
	''' </summary>
	Private mvarScenarioList As Generic.List(Of String)
	
	
	''' <summary>Adds the new scenario to the list of scenarios that the tag exists in</summary>
	''' <remarks>If the original scenario exists in the list, 
    ''' DuplicateScenarioTags adds the new scenario to the list of scenarios containing that tag</remarks>
	Friend Sub DuplicateScenarioTags(ByRef OriginalScenarioPath As String, ByRef NewScenarioPath As String)
	    Dim Index As Integer
		
		
		'If Compiled then ignore errors...otherwise proceed as normal
		If EXE_Mode Then On Error Resume Next
		
		' Only an unmarked entry for the original is copied; a deleted mark is not carried over.
		For Index = 0 To mvarScenarioList.Count - 1
			If mvarScenarioList(Index) = OriginalScenarioPath Then
				AddScenario(NewScenarioPath)
				Exit For
			End If
		Next 
		
	End Sub
	
	Friend Function IsTagInCurrentScenario() As Boolean
		'This function checks if the current tag exists in the current
		'Scenario
		Dim ScenarioName As String
		
		
		'If Compiled then ignore errors...otherwise proceed as normal
		If EXE_Mode Then On Error Resume Next
		
		ScenarioName = ComponentData.ScenarioMgr.CurrentPathName
		
		' A "*!" entry does not match, so a tag deleted in this scenario reports False.
		If IsTagInScenario(ScenarioName) Then
			IsTagInCurrentScenario = True
		Else
			IsTagInCurrentScenario = False
		End If
		
	End Function
	
	Friend Function IsTagInScenario(ByVal ScenarioPathName As String) As Boolean
		Dim Index As Integer
		
		For Index = 0 To mvarScenarioList.Count - 1
			If mvarScenarioList(Index) = ScenarioPathName Then
				IsTagInScenario = True
				Exit Function
			End If
		Next 
		
		IsTagInScenario = False
		
	End Function
	
	Friend Function IsTagUsedInAParentScenario(ByRef ScenarioPathName As String) As Boolean
		
		Dim Index As Integer
        Dim CurrScenario As Scenario
		Dim ScenarioName As String
		
		
		'If Compiled then ignore errors...otherwise proceed as normal
		If EXE_Mode Then On Error Resume Next
		
		'Retrieve the scenario index
		CurrScenario = ComponentData.ScenarioMgr.Scenario(ComponentData.ScenarioMgr.GetScenarioIndex(ScenarioPathName))
		
		' A scenario with no parent returns False without scanning the list.
		If CurrScenario.Parent = "" Then
			IsTagUsedInAParentScenario = False
			Exit Function
		End If
		
		For Index = 0 To mvarScenarioList.Count - 1
			
			ScenarioName = mvarScenarioList(Index)
			' The deleted mark is stripped so a deletion still counts as use by that scenario.
			If ScenarioName.StartsWith("*!") Then ScenarioName = ScenarioName.Substring(2)
			
			'First check if Tag is used in the parent scenario
			If ComponentData.ScenarioMgr.IsScenarioADescendantOf(ScenarioPathName, ScenarioName) Then
				IsTagUsedInAParentScenario = True
				Exit Function
				
			End If
		Next 
		
		IsTagUsedInAParentScenario = False
		
	End Function
	
	Friend Sub SetAsDeleted(ByRef ScenarioPathName As String)
		
        Dim Index As Integer
        Dim Result As Boolean
        Dim NewScenarioPath As String
		
		'If Compiled then ignore errors...otherwise proceed as normal
		If EXE_Mode Then On Error Resume Next
		
        Result = False

        For Index = 0 To mvarScenarioList.Count - 1

            If mvarScenarioList(Index) = ScenarioPathName Then
                If Not mvarScenarioList(Index).StartsWith("*!") Then
                    'Mark the scenario as deleted
                    mvarScenarioList(Index) = "*!" & mvarScenarioList(Index)

                    ' Keeps the count equal to the number of marked entries.
                    mvarNumDeleted = mvarNumDeleted + 1
                    Result = True
                    Exit For
                End If

            End If

        Next


        ' With no unmarked entry for this scenario, a marked entry is added so the deletion is
        ' still recorded and counted.
        If Not Result And Not mvarScenarioList.Contains("*!" & ScenarioPathName) Then
            NewScenarioPath = "*!" & ScenarioPathName
            AddScenario(NewScenarioPath)
            'Since the scenario has just been added, the "deleted" flag will not
            'have been set, so we need to add it now
            mvarNumDeleted = mvarNumDeleted + 1
        End If
		
	End Sub
	
	Friend Sub UnmarkTagDeletion(ByRef ScenarioPathName As String)
		
        Dim Index As Integer
        Dim SearchDeleted As String
		
		
		'If Compiled then ignore errors...otherwise proceed as normal
		If EXE_Mode Then On Error Resume Next
		
		' Only a marked entry is restored; with none, the list and the count stay unchanged.
		SearchDeleted = "*!" & ScenarioPathName
		
		For Index = 0 To mvarScenarioList.Count - 1
			If mvarScenarioList(Index) = SearchDeleted Then
				'Make the scenario as undeleted
				mvarScenarioList(Index) = ScenarioPathName
				mvarNumDeleted = mvarNumDeleted - 1
				Exit For
			End If
		Next 
		
	End Sub
	
	Friend Sub RemoveScenario(ByRef ScenarioPathName As String)
		Dim Index As Integer
		
		Dim ScenarioName As String
		Dim Deleted As Boolean
		
		
		'If Compiled then ignore errors...otherwise proceed as normal
		If EXE_Mode Then On Error Resume Next
		
		'We are often called to remove active scenarios from the
		'Scenario list. Since when the "Deleted" (What-if) option
		'is turned on, active scenarios are marked as "deleted",
		'we first try to find a matching scenario name with no "Deleted"
		'sign attached to it. If a matching scenario is not found,
		'we try to find the "deleted" scenario
		
		ScenarioName = ScenarioPathName
		
		Index = mvarScenarioList.IndexOf(ScenarioPathName)
		
		If Index < 0 Then
			'Try to remove the scenario marked as "deleted" (what if scenario)
			ScenarioName = "*!" & ScenarioPathName
			Index = mvarScenarioList.IndexOf(ScenarioName)
			
			If Index >= 0 Then
				'mark that we removed a deleted scenario
				Deleted = True
			End If
		End If

        If Index >= 0 Then
            'Remove that scenario from the list
            mvarScenarioList.Remove(ScenarioName)
            ' The count drops only for a marked entry and never below zero.
            If Deleted And mvarNumDeleted > 0 Then mvarNumDeleted = mvarNumDeleted - 1

        End If
	End Sub
	
	Friend Sub AddScenario(ByRef ScenarioPathName As String)
		
		'If Compiled then ignore errors...otherwise proceed as normal
		If EXE_Mode Then On Error Resume Next
		
		If Not mvarScenarioList.Contains(ScenarioPathName) Then
			mvarScenarioList.Add(ScenarioPathName)
		End If
		
		
	End Sub
	
	Friend ReadOnly Property NumDeleted() As Integer
		Get
			NumDeleted = mvarNumDeleted
		End Get
	End Property
	
	Friend ReadOnly Property NumScenarios() As Integer
		Get
			NumScenarios = mvarScenarioList.Count
		End Get
	End Property
	
	Default Friend ReadOnly Property ScenarioListItem(ByVal Index As Integer) As String
		Get
			
			'If Compiled then ignore errors...otherwise proceed as normal
			If EXE_Mode Then On Error Resume Next
			
			' An index out of range returns Nothing instead of throwing.
			If Index >= 0 And Index <= mvarScenarioList.Count - 1 Then
				ScenarioListItem = mvarScenarioList(Index)
			End If
		End Get
	End Property
	
	Private Sub Class_Initialize_Renamed()
		
		TagNumber = 0
		ObjJctType = 0
		NextTagIndex = 0
		PreviousTagIndex = 0
		
		mvarNumDeleted = 0
        mvarScenarioList = New Generic.List(Of String)
		
	End Sub
	Friend Sub New()
		Class_Initialize_Renamed()
	End Sub
	
	
	Friend Sub ClearDeletedChildren(ByRef ObjType As Integer, ByRef ScenarioPathName As String)
		
        Dim TestScenario As Scenario
		
        Dim Index As Integer
		
		'If Compiled then ignore errors...otherwise proceed as normal
		If EXE_Mode Then On Error Resume Next
		
		' Scenario indexes run from 1 to NumScenarios, and the same index goes to
		' RemoveAllReferencesOfTag.
		For Index = 1 To ComponentData.ScenarioMgr.NumScenarios
			
			TestScenario = ComponentData.ScenarioMgr.Scenario(Index)
			
			'If this is a child of the changing scenario, remove the scenario from
			'the list of scenarios where this Tag exists
			
			If ComponentData.ScenarioMgr.IsScenarioADescendantOf(TestScenario.FullPath, ScenarioPathName) Then
				TestScenario.RemoveScenarioJctPipe(ObjType, TagNumber)
				
				RemoveScenario(TestScenario.FullPath)
				
				'Remove the tag from all records of any child
                ComponentData.RawDataManager.RemoveAllReferencesOfTag(TagNumber, ObjType, Index)
			End If
			
			TestScenario = Nothing
		Next 
	End Sub
	
	
	Friend Sub ChangeChildren(ByRef ObjType As Integer, ByRef ScenarioPathName As String, ByRef NewTag As Integer, ByRef NewIndex As Integer)
		
        Dim Index As Integer
        Dim OldScenario As String
		
		'If Compiled then ignore errors...otherwise proceed as normal
		If EXE_Mode Then On Error Resume Next
		
		' Runs backwards because RemoveScenario shrinks the list inside the loop; a forward loop
		' would skip the entry after each removal.
		For Index = mvarScenarioList.Count - 1 To 0 Step -1
			
			If ComponentData.ScenarioMgr.IsScenarioADescendantOf(mvarScenarioList(Index), ScenarioPathName) Then
				'the renamed scenario is a descendant of this scenario
				
				'if the new names is a descendant of the old name, AddChildren will pick up the change, but the
				'old name must be removed
				If ObjType = 1 Then
					' The path goes to the new tag's register before this node drops it. ObjType 1
					' uses the junction register, 2 the pipe register, and any other value only
					' removes.
					ComponentData.JctTagRegister(NewIndex).AddScenario(mvarScenarioList(Index))
				ElseIf ObjType = 2 Then 
					ComponentData.PipeTagRegister(NewIndex).AddScenario(mvarScenarioList(Index))
				End If
				
                OldScenario = mvarScenarioList(Index)
				RemoveScenario(OldScenario)
				
			End If
		Next 
		
	End Sub
	
	
	Friend Sub AddChildren(ByRef ObjType As Integer, ByRef ScenarioPathName As String)
		'Add all the children when renaming a scenario to the tagnodes
        Dim TestScenario As Scenario
		Dim Index As Integer
		
		
		'If Compiled then ignore errors...otherwise proceed as normal
		If EXE_Mode Then On Error Resume Next
		
		
		For Index = 1 To ComponentData.ScenarioMgr.NumScenarios
			
			TestScenario = ComponentData.ScenarioMgr.Scenario(Index)
			
			'If this is a child of the changing scenario, add the scenario to
			'the registry of this junction
			If ComponentData.ScenarioMgr.IsScenarioADescendantOf(TestScenario.FullPath, ScenarioPathName) Then
				' Both branches add the same path; an ObjType other than 1 or 2 adds nothing.
				If ObjType = 1 Then
					AddScenario(TestScenario.FullPath)
				ElseIf ObjType = 2 Then 
					AddScenario(TestScenario.FullPath)
				End If
			End If
			
			TestScenario = Nothing
		Next 
		
	End Sub
	
	Friend Sub ChangeScenarioName(ByRef OldName As String, ByRef NewName As String)
		Dim Index As Integer
		
		
		'If Compiled then ignore errors...otherwise proceed as normal
		If EXE_Mode Then On Error Resume Next
		
		' Only an exact unmarked entry is renamed; a "*!" entry for OldName keeps the old path.
		Index = mvarScenarioList.IndexOf(OldName)

        If Index >= 0 Then
            mvarScenarioList(Index) = NewName
        End If
	End Sub
End Class
