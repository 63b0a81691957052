Imports EGIS.ShapeFileLib
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Console
Imports Compran
Imports DevExpress.Utils

Partial Friend Class Scenario

#Region "Scenario Junctions"


    Friend Sub UpdateScenarioJct(
                ByRef JctIndex As Integer,
                ByRef ParentDoneArray() As Boolean,
                ByRef ForceBuildingArray As Boolean
            )
        ' In EXE mode errors are skipped and the sub carries on with whatever values were set.
        If EXE_Mode = True Then On Error Resume Next

        Dim ParentJctInfo,
                ThisJctInfo As String
        Dim ParentJctArrayIndex As Integer
        Dim ScenarioJctListIndex As Integer

        With JctObj(JctIndex)

            ThisJctInfo = CType(.BuildData(False, False), String)
            AddJctTagNameToList(.Number, .Name, .JctType)

            'create a change line if the parent is already done
            ParentJctArrayIndex = ComponentData.ScenarioMgr.FindParentArrayIndex(1, .Number)
            ' The diff against the parent is built only when the parent holds this junction and
            ' the scenario is connected. A disconnected scenario stores the full junction data.
            If ParentJctArrayIndex > 0 Then
                If DisconnectedFlag = False Then
                    ComponentData.ScenarioMgr.GetParentJctInfo(ParentJctArrayIndex, .Number, ParentJctInfo)
                    ThisJctInfo = ComponentData.ScenarioMgr.BuildJctScenarioData(2, ParentJctInfo, ThisJctInfo, "")
                End If
                ' The parent entry is marked done even when disconnected, so the caller knows it
                ' was handled.
                ParentDoneArray(ParentJctArrayIndex) = True
            End If

            'move this into the main list

            If ForceBuildingArray = True Then
                ' Forcing the build skips the lookup, so the entry is always appended.
                ScenarioJctListIndex = -1
            Else
                ScenarioJctListIndex = FindObjIndexInScenarioList(1, .Number, 0)
            End If

            ' An existing entry is overwritten even with an empty result, but an empty result is
            ' never appended. The tag and data lists stay index-aligned.
            If ScenarioJctListIndex > -1 Then
                'already in list --> update it!
                mvarScenarioJctTagsList(ScenarioJctListIndex) = .Number
                mvarScenarioJctDataList(ScenarioJctListIndex) = ThisJctInfo
            Else
                'not in list --> Add it!
                If String.IsNullOrEmpty(ThisJctInfo) = False Then
                    mvarScenarioJctTagsList.Add(.Number)
                    mvarScenarioJctDataList.Add(ThisJctInfo)
                End If
            End If

        End With

    End Sub
#End Region

#Region " Delta and Student Junctions"
    Friend Sub ChangeJctDeltaTags(
            ByRef OldTagValue As Integer,
            ByRef NewTagValue As Integer
        )
        If EXE_Mode = True Then On Error Resume Next
        Dim JctIndex As Integer = 0

        For JctIndex = 1 To Me.NumScenarioJctDeltas
            ' The sign of UpJct or DownJct is kept and only its magnitude is matched. For example,
            ' -12 with an old tag of 12 and a new tag of 40 becomes -40.
            If System.Math.Abs(Me.ScenarioJctDeltas(JctIndex).UpJct) = OldTagValue Then
                Me.ScenarioJctDeltas(JctIndex).UpJct = NewTagValue * System.Math.Sign(Me.ScenarioJctDeltas(JctIndex).UpJct)

            End If
            If System.Math.Abs(Me.ScenarioJctDeltas(JctIndex).DownJct) = OldTagValue Then
                Me.ScenarioJctDeltas(JctIndex).DownJct = NewTagValue * System.Math.Sign(Me.ScenarioJctDeltas(JctIndex).DownJct)

            End If
        Next JctIndex

    End Sub

    Friend Sub AddSizingForMercuryImport() 'MERC

    End Sub

    Friend Sub ChangeToStudentJunctionsTypes()
        Dim NewJctNum, NewJctIndex, NewJctStatus As Integer

        ' The For bound is read once, so junctions appended during the loop by raising MaxJctIndex
        ' are not revisited.
        For OldJctIndex As Integer = 1 To MaxJctIndex
            If IsJctTypeValidForApp(JctObj(OldJctIndex).JctType) = False Then

                ' change it to something else.
                NewJctNum = FindAvailJctNum(-1)
                MaxJctIndex = MaxJctIndex + 1
                NewJctIndex = MaxJctIndex

                CreateJctObject("", NewJctIndex, 1, False, NewJctStatus)
                JctObj(NewJctIndex).Number = NewJctNum
                LoadAndSetupJctIcon(NewJctIndex, FORMWorkspace.DiagramWS, True, 0, 0)
                SetupObjectLabel(JctObj(NewJctIndex).GoJunction)
                JctObj(NewJctIndex).GoJunction.AFTLabel.Text = JctObj(NewJctIndex).LabelText
                JctObj(NewJctIndex).GoJunction.AFTAlignLabel(AFTDiagramAlign.TopCenter)
                JctObj(NewJctIndex).UpdateJctLabel(True)
                ' The old junction is morphed into a freshly created junction with a new number.
                FORMWorkspace.MorphJunction(JctObj(OldJctIndex), JctObj(NewJctIndex))
                NewJctIndex = MaxJctIndex
            End If
        Next
    End Sub


#End Region

#Region " Scenario Group"

    Friend Sub DeleteScenarioGroup(
            ByVal DeletedGroupName As String,
            ByVal DeletedGroupType As Group_Cls.grouptypeEnum,
            ByVal DeleteScenarioChangeLines As Boolean
        )
        Dim GroupArrayIndex As Integer = 0

        'decrement the array index and shift the groups down...
        GroupArrayIndex = GetScenarioGroupIndex(DeletedGroupName, DeletedGroupType)
        If GroupArrayIndex > 0 Then

            ' The groups after the removed one shift down a slot. When the group is not found, the
            ' array is left as is, but the change-line step below still runs.
            For GroupIndex As Integer = GroupArrayIndex + 1 To NumScenarioGroups
                mvarScenarioGroup(GroupIndex - 1) = mvarScenarioGroup(GroupIndex)
            Next GroupIndex

            NumScenarioGroups = NumScenarioGroups - 1
            ReDim Preserve mvarScenarioGroup(NumScenarioGroups)
        End If

        'if required, remove the change group line from the array for the apply function
        If DeleteScenarioChangeLines = True Then
            GroupArrayIndex = -1
            ' Matches the name only, not the type, and keeps the last match. At most one change
            ' line is removed.
            For SGIndex As Integer = 0 To (NumScenarioGroupDataLines - 1)
                If mvarScenarioGroupDataGroupName(SGIndex) = DeletedGroupName Then
                    GroupArrayIndex = SGIndex
                End If
            Next
            ' All five lists lose the same index to stay aligned.
            If GroupArrayIndex > -1 Then
                mvarScenarioGroupDataLineTitle.RemoveAt(GroupArrayIndex)
                mvarScenarioGroupDataLine.RemoveAt(GroupArrayIndex)
                mvarScenarioGroupDataOperation.RemoveAt(GroupArrayIndex)
                mvarScenarioGroupDataGroupName.RemoveAt(GroupArrayIndex)
                mvarScenarioGroupDataGroupType.RemoveAt(GroupArrayIndex)
            End If
        End If

        ScenarioGroupDataIsDirty = True
    End Sub


    Friend Sub ClearAllScenarioGroups()

        ' An empty scenario returns early and does not set the dirty flag.
        If NumScenarioGroups = 0 Then Exit Sub

        NumScenarioGroups = 0
        ScenarioGroupDataIsDirty = True
        ' ReDim without Preserve drops every group and leaves only slot 0.
        ReDim mvarScenarioGroup(NumScenarioGroups)

    End Sub
    ''' <param name="GroupDataLine">Input only, The group's data string as passed to the group's parse function</param>
    ''' <param name="GroupName">Input only, the group's name</param>
    ''' <param name="GroupType">Input only, enumerated group type, pressure, hydraulics, etc...</param>
    Friend Function CreateNewGroupStartAtThisSceanrio(ByVal GroupDataLine As String, ByVal GroupName As String, ByVal GroupType As Group_Cls.grouptypeEnum, PushGroupAccessToChildren As Boolean) As Boolean

        'don't put a temp (Global) Group into the scenario (by default, that's what all scenarios are), 
        'and don't add anything to global scenario. it's the default. this stuff goes to each scenario
        If GroupType = Group_Cls.grouptypeEnum.grouptypeGeneral And AllowGeneralScenarioGroups = False Then
            ' General groups are kept out of scenarios unless AllowGeneralScenarioGroups is set.
            Exit Function
        End If

        AddScenarioGroup(GroupDataLine)
        ' AddGroup runs before the index lookup so that a brand-new group can be found in the
        ' registry.
        ComponentData.GroupMasterRegistry.AddGroup(GroupName, GroupType, False)

        Dim GroupMasterRegistryIndex As Integer
        GroupMasterRegistryIndex = ComponentData.GroupMasterRegistry.GetGroupNameIndex(GroupName, GroupType)
        If GroupMasterRegistryIndex > 0 Then 'it just should be found
            Dim ScenarioThisIndex As Integer
            ScenarioThisIndex = ComponentData.ScenarioMgr.GetScenarioIndex(FullPath)
            ' The registry entry is reset to this scenario alone. Any scenarios it listed before
            ' are dropped, and descendants are added back only when PushGroupAccessToChildren is
            ' set.
            ComponentData.GroupMasterRegistry.Item(GroupMasterRegistryIndex).IsUsedInAllScenarios = False
            ComponentData.GroupMasterRegistry.Item(GroupMasterRegistryIndex).ClearAllScenarios()
            ComponentData.GroupMasterRegistry.Item(GroupMasterRegistryIndex).AddScenario(ScenarioThisIndex)
        End If


        If PushGroupAccessToChildren = True Then
            'add it to all children
            For ScenarioIndex As Integer = 1 To ComponentData.ScenarioMgr.NumScenarios
                ' Disconnected descendants are skipped and keep their own group set.
                If ComponentData.ScenarioMgr.IsScenarioADescendantOf(ComponentData.ScenarioMgr.Scenario(ScenarioIndex).FullPath, Me.FullPath) = True _
                        And ComponentData.ScenarioMgr.Scenario(ScenarioIndex).DisconnectedFlag = False Then

                    ComponentData.ScenarioMgr.Scenario(ScenarioIndex).AddScenarioGroup(GroupDataLine) ' a new group should NOT have any objects in it
                    ComponentData.GroupMasterRegistry.Item(GroupMasterRegistryIndex).AddScenario(ScenarioIndex)

                End If
            Next ScenarioIndex
        End If
    End Function

    ''' <summary>Can be called by the app only</summary>
    ''' <param name="GroupName">Input only, the group's name</param>
    ''' <param name="GroupType">Input only, enumerated group type, pressure, hydraulics, etc...</param>
    ''' <param name="RemoveFromChildren">Input only, true if the group is being deleted from children also, false if for current Scenario only.</param>
    Friend Function DeleteGroupStartAtThisSceanrio(ByVal GroupName As String, ByVal GroupType As Group_Cls.grouptypeEnum, ByVal RemoveFromChildren As Boolean, DeleteScenarioChangeLines As Boolean) As Boolean

        DeleteScenarioGroup(GroupName, GroupType, DeleteScenarioChangeLines)

        Dim GroupRegistryIndex As Integer
        GroupRegistryIndex = ComponentData.GroupMasterRegistry.GetGroupNameIndex(GroupName, GroupType)
        If GroupRegistryIndex > 0 Then 'it just should be found
            Dim ScenarioThisIndex As Integer
            ScenarioThisIndex = ComponentData.ScenarioMgr.GetScenarioIndex(FullPath)
            ComponentData.GroupMasterRegistry.Item(GroupRegistryIndex).RemoveScenario(ScenarioThisIndex)
        End If

        If RemoveFromChildren = True Then
            For ScenarioIndex As Integer = 1 To ComponentData.ScenarioMgr.NumScenarios
                If ComponentData.ScenarioMgr.IsScenarioADescendantOf(ComponentData.ScenarioMgr.Scenario(ScenarioIndex).FullPath, Me.FullPath) = True _
                        And ComponentData.ScenarioMgr.Scenario(ScenarioIndex).DisconnectedFlag = False Then

                    ComponentData.ScenarioMgr.Scenario(ScenarioIndex).DeleteScenarioGroup(GroupName, GroupType, DeleteScenarioChangeLines)
                    If GroupRegistryIndex > 0 Then ComponentData.GroupMasterRegistry.Item(GroupRegistryIndex).RemoveScenario(ScenarioIndex)
                End If
            Next ScenarioIndex
        End If

        ' The registry entry is removed only when no scenario uses it and it is not flagged for
        ' all scenarios.
        If GroupRegistryIndex > 0 AndAlso (ComponentData.GroupMasterRegistry.Item(GroupRegistryIndex).NumScenarios() = 0 And ComponentData.GroupMasterRegistry.Item(GroupRegistryIndex).IsUsedInAllScenarios = False) Then
            ComponentData.GroupMasterRegistry.DeleteGroup(GroupName, GroupType)
        End If
    End Function

    ''' <summary>Updates the scenario data, registry only if current Scenario</summary>
    ''' <param name="OldGroupName">Input only, name of group before the change</param>
    ''' <param name="NewGroupName">Input only, name of group after the change</param>
    ''' <param name="GroupType">Input only, enumerated group type, before change, so the group can be found</param>
    ''' <param name="MasterRegistryAction"> 
    ''' 0 =  Don't change anything in the master groups registry
    ''' 1 = Just change the group name. This should happen if in current scenario (you can't rename Global)
    ''' 2 = (default) remove the old group and add this one. This should happen if in a non-current scenario and the user has clicked Save 
    ''' 3 = this one removes the old group and add this one. This should happen if in a Global Scenario</param>
    '''<remarks>In this method, we only deal with the CHANGED item(s). Even if the delta string contains a deleted object, we will not remove it here.
    ''' If it was part of the group, several change lines were put into the group -- DELETED, CHANGED , DELETED for each scenario.
    ''' This should have been done by the CHANGED O_N_LY method
    ''' ''' We don't deal with the JctListMode items OR the groups that have been added or deleted in this method (only the changed ones and these are O_N_LY CHANGED items put into the scenarios)</remarks>
    Friend Function RenameScenarioGroup(ByVal OldGroupName As String, ByVal NewGroupName As String, GroupType As Group_Cls.grouptypeEnum, MasterRegistryAction As Integer) As Boolean

        'can't rename Default base group (it doesn't exist), can only do it in a descendant.
        'the Global group is more special

        Dim GroupArrayIndex As Integer = 0
        Dim GroupMasterRegistryIndexOld, GroupMasterRegistryIndexNew, ScenarioThisIndex As Integer

        GroupArrayIndex = GetScenarioGroupIndex(OldGroupName, GroupType)
        ' A group not found in this scenario returns False before any descendant is visited, so
        ' the rename does not reach children below this point.
        If GroupArrayIndex > 0 Then
            mvarScenarioGroup(GroupArrayIndex).GroupName = NewGroupName
        Else
            Return False
        End If

        'in the Change data line, change the name (case statement below for Master groups as appropriate)
        GroupArrayIndex = -1
        For SGIndex As Integer = 0 To (NumScenarioGroupDataLines - 1)
            If mvarScenarioGroupDataGroupName(SGIndex) = OldGroupName Then
                GroupArrayIndex = SGIndex
                Exit For
            End If
        Next
        If GroupArrayIndex > -1 Then
            mvarScenarioGroupDataGroupName(GroupArrayIndex) = NewGroupName
            ' For action 3 the line is rebuilt as a NEW line, "NEW,name,type,data". Otherwise only
            ' fields 1 and 3 are replaced. For "CHANGED,Old,2,Old,..." that gives
            ' "CHANGED,New,2,New,...".
            If MasterRegistryAction = 3 Then ' global, so make it new.

                mvarScenarioGroupDataLine(GroupArrayIndex) = "NEW"
                mvarScenarioGroupDataLine(GroupArrayIndex) = mvarScenarioGroupDataLine(GroupArrayIndex) & "," _
                        & mvarScenarioGroupDataGroupName(GroupArrayIndex)
                mvarScenarioGroupDataLine(GroupArrayIndex) = mvarScenarioGroupDataLine(GroupArrayIndex) & "," _
                        & CStr(mvarScenarioGroupDataGroupType(GroupArrayIndex))
                mvarScenarioGroupDataLine(GroupArrayIndex) = mvarScenarioGroupDataLine(GroupArrayIndex) & "," _
                        & mvarScenarioGroup(GetScenarioGroupIndex(NewGroupName, GroupType)).BuildData

            Else ' change group name in data line.
                Dim TokenWords() As String = Nothing
                TokenWords = mvarScenarioGroupDataLine(GroupArrayIndex).Split(","c)
                TokenWords(1) = NewGroupName ' Field 1 = groupname
                TokenWords(3) = NewGroupName ' Field 3= groupname also
                mvarScenarioGroupDataLine(GroupArrayIndex) = String.Join(",", TokenWords)
            End If
        End If

        If MasterRegistryAction = 3 Then
            ComponentData.GroupMasterRegistry.AddGroup(NewGroupName, GroupType, True)
            GroupMasterRegistryIndexNew = ComponentData.GroupMasterRegistry.GetGroupNameIndex(NewGroupName, GroupType)
            ComponentData.GroupMasterRegistry.Item(GroupMasterRegistryIndexNew).ClearAllScenarios()
            ' Action 3 creates the new registry entry with no scenarios here, then falls through
            ' as action 2. This scenario and every descendant then register themselves against the
            ' new name and drop the old one.
            MasterRegistryAction = 2
        End If

        Select Case MasterRegistryAction
            Case 0
                'do nothing
            Case 1
                'because a group cannot exist in two scenarios with different types and either the master save (1) or a change group apply  (Group does not exist) (2)
                ' will have removed this group or this type then the only thing to do here is change the name.
                GroupMasterRegistryIndexOld = ComponentData.GroupMasterRegistry.GetGroupNameIndex(OldGroupName, GroupType)
                If GroupMasterRegistryIndexOld > 0 Then 'it just should be found
                    ComponentData.GroupMasterRegistry.Item(GroupMasterRegistryIndexOld).GroupName = NewGroupName
                End If
                MasterRegistryAction = 0
            Case 2
                ScenarioThisIndex = ComponentData.ScenarioMgr.GetScenarioIndex(FullPath)
                GroupMasterRegistryIndexOld = ComponentData.GroupMasterRegistry.GetGroupNameIndex(OldGroupName, GroupType)
                GroupMasterRegistryIndexNew = ComponentData.GroupMasterRegistry.GetGroupNameIndex(NewGroupName, GroupType)
                If GroupMasterRegistryIndexOld > 0 Then 'it just should be found
                    ComponentData.GroupMasterRegistry.Item(GroupMasterRegistryIndexOld).RemoveScenario(ScenarioThisIndex)
                End If
                If GroupMasterRegistryIndexNew > 0 Then 'it just should be found
                    ComponentData.GroupMasterRegistry.Item(GroupMasterRegistryIndexNew).AddScenario(ScenarioThisIndex)
                End If

            Case 3 ' can't rename global so make a new one and set MasterRegistryAction for all children
                ' handled above

        End Select

        'repeat for other children as applicable
        For ScenarioIndex As Integer = 1 To ComponentData.ScenarioMgr.NumScenarios
            If ComponentData.ScenarioMgr.IsScenarioADescendantOf(ComponentData.ScenarioMgr.Scenario(ScenarioIndex).FullPath, Me.FullPath) = True Then
                ' Case 1 resets the action to 0 and Case 2 keeps it at 2, so the shared registry
                ' entry is renamed only once while each descendant still moves its own
                ' registration. Unlike create and delete, disconnected descendants are renamed
                ' too. A repeat call for a scenario already renamed returns False at the first
                ' lookup, because the old name is gone.
                ComponentData.ScenarioMgr.Scenario(ScenarioIndex).RenameScenarioGroup(OldGroupName, NewGroupName, GroupType, MasterRegistryAction)
            End If
        Next ScenarioIndex

        ScenarioGroupDataIsDirty = True

    End Function

    'copies the group in, so that the related workspace one will still have the same tempobjectarraylists
    Friend Sub AddScenarioGroup(ByRef NewGroup As Group_Cls)

        ScenarioGroupDataIsDirty = True
        NumScenarioGroups = NumScenarioGroups + 1
        ReDim Preserve mvarScenarioGroup(NumScenarioGroups)
        mvarScenarioGroup(NumScenarioGroups) = New Group_Cls()

        ' The group is copied through its text form into a separate instance rather than stored as
        ' the passed reference.
        Dim DataStr As String = NewGroup.BuildData()
        mvarScenarioGroup(NumScenarioGroups).ParseData(DataStr)
    End Sub


    ''' <summary>
    ''' Appends a group built from its data string and marks the group data dirty.
    ''' </summary>
    Friend Sub AddScenarioGroup(ByVal GroupDataLine As String)

        ScenarioGroupDataIsDirty = True
        NumScenarioGroups = NumScenarioGroups + 1
        ReDim Preserve mvarScenarioGroup(NumScenarioGroups)
        mvarScenarioGroup(NumScenarioGroups) = New Group_Cls()
        mvarScenarioGroup(NumScenarioGroups).ParseData(GroupDataLine)
    End Sub

    ''' <summary>This just checks to see if there is a change line and will create a group (even if empty of any 
    ''' RENVEVIA objects) if the parent is not a Global Scenario, updates the group items if general
    ''' </summary>
    Friend Sub AdjustScenarioGroups()
        Dim GroupIndex, CharLoc2nd, CharLoc3rd As Integer
        Dim DataString, GroupName As String

        For ScenarioGroupDataLineIndex = 0 To NumScenarioGroupDataLines - 1

            ' The group name is the text between the first and second commas. For
            ' "NEW,Pumps,3,..." that gives "Pumps", so every line needs at least two commas.
            CharLoc3rd = FindNthCharacterOccurrence(mvarScenarioGroupDataLine(ScenarioGroupDataLineIndex), ",", 1)
            CharLoc2nd = FindNthCharacterOccurrence(mvarScenarioGroupDataLine(ScenarioGroupDataLineIndex), ",", 2)
            GroupName = mvarScenarioGroupDataLine(ScenarioGroupDataLineIndex).Substring(CharLoc3rd + 1, CharLoc2nd - CharLoc3rd - 1)

            Select Case mvarScenarioGroupDataOperation(ScenarioGroupDataLineIndex)
                Case "NEW", "DISCONNECT"
                    CharLoc3rd = FindNthCharacterOccurrence(mvarScenarioGroupDataLine(ScenarioGroupDataLineIndex), ",", 3)
                    DataString = RightX(mvarScenarioGroupDataLine(ScenarioGroupDataLineIndex), CharLoc3rd + 1)
                    ' NEW and DISCONNECT recreate the group here only. Descendants are not given
                    ' it.
                    CreateNewGroupStartAtThisSceanrio(DataString, GroupName, mvarScenarioGroupDataGroupType(ScenarioGroupDataLineIndex), False)
                Case "DELETED"
                    ' Change lines are kept (False) because this loop is walking those same
                    ' parallel lists. Removing an entry now would shift the later lines under the
                    ' running index.
                    DeleteGroupStartAtThisSceanrio(GroupName, mvarScenarioGroupDataGroupType(ScenarioGroupDataLineIndex), RemoveFromChildren:=True, DeleteScenarioChangeLines:=False)
                Case "CHANGED"
                    For GroupIndex = 1 To NumScenarioGroups
                        ' Only the first group matching both name and type takes the changes. If
                        ' none matches, the line is ignored.
                        If mvarScenarioGroup(GroupIndex).GroupName = GroupName Then
                            If mvarScenarioGroup(GroupIndex).GroupType = mvarScenarioGroupDataGroupType(ScenarioGroupDataLineIndex) Then
                                CharLoc3rd = FindNthCharacterOccurrence(mvarScenarioGroupDataLine(ScenarioGroupDataLineIndex), ",", 3)
                                DataString = RightX(mvarScenarioGroupDataLine(ScenarioGroupDataLineIndex), CharLoc3rd + 1)
                                mvarScenarioGroup(GroupIndex).UpdateGroupItemsWithChanges(DataString)
                                Exit For
                            End If
                        End If
                    Next GroupIndex

            End Select
        Next


    End Sub

    ' returns the group index (0 if not found
    Friend Function GetScenarioGroupIndex(GroupName As String, GroupType As Group_Cls.grouptypeEnum) As Integer

        ' 1-based index of the first group matching name and type, or 0 when none does.
        GetScenarioGroupIndex = 0
        For Group = 1 To NumScenarioGroups
            If mvarScenarioGroup(Group).GroupName = GroupName Then
                If mvarScenarioGroup(Group).GroupType = GroupType Then
                    GetScenarioGroupIndex = Group
                    Exit For
                End If
            End If
        Next Group

    End Function

    ''' <summary>update the groups in the current scenario from the data in the Global, (data from Global to workspace and forward, not vice versa -- this is translation)</summary>
    ''' <param name="ForceFullBuild">Input only - either the key field or all data intepreted as changed, depending on circumstance.</param>
    Friend Sub UpdateCurrentScenarioGroups(Optional ByRef ForceFullBuild As Boolean = False)
        'global always has the default group part of it
        Dim GlobalAddedAGroup As Boolean
        Dim GroupIndex, ScenarioGroupIndex, ScenarioThisIndex, ScenarioIndex As Integer
        Dim GroupName As String
        Dim WorkspaceGroup As Group_Cls
        Dim GroupRegistryIndex As Integer

        'start with current groups of the Current working Scenario

        ClearAllScenarioGroups()
        ' This scenario's groups are rebuilt as copies of the workspace groups, and this scenario
        ' is registered against each group in the registry.
        ScenarioThisIndex = ComponentData.ScenarioMgr.GetScenarioIndex(FullPath)

        For GroupIndex = 1 To ComponentData.WkspGroups.NumGroups
            WorkspaceGroup = ComponentData.WkspGroups(GroupIndex)
            AddScenarioGroup(WorkspaceGroup)
            ' used it for a person who hits save on their current group settings. can only be the current Scenario. registry already done if group info changed elsewhere. 
            GroupRegistryIndex = ComponentData.GroupMasterRegistry.GetGroupNameIndex(ComponentData.WkspGroups(GroupIndex).GroupName, ComponentData.WkspGroups(GroupIndex).GroupType)
            If GroupRegistryIndex > 0 Then 'it just should be found
                ComponentData.GroupMasterRegistry.Item(GroupRegistryIndex).AddScenario(ScenarioThisIndex)
            End If

        Next GroupIndex


        ' General groups here are mirrored into every other scenario. An existing copy is emptied
        ' and reloaded, a missing one is added, and General groups absent here are removed below.
        If AllowGeneralScenarioGroups = False Then
            'check for general group additions
            GlobalAddedAGroup = False
            For GroupIndex = 1 To ComponentData.WkspGroups.NumGroups
                If ComponentData.WkspGroups(GroupIndex).GroupType = Group_Cls.grouptypeEnum.grouptypeGeneral Then ' if general
                    'Add the new ones to all Scenarios
                    For ScenarioIndex = 1 To ComponentData.ScenarioMgr.NumScenarios
                        If ScenarioIndex <> ComponentData.ScenarioMgr.CurrentNumber Then
                            ScenarioGroupIndex = ComponentData.ScenarioMgr.Scenario(ScenarioIndex).GetScenarioGroupIndex(ComponentData.WkspGroups(GroupIndex).GroupName, Group_Cls.grouptypeEnum.grouptypeGeneral)
                            If ScenarioGroupIndex > 0 Then
                                'update the group, just in case
                                ComponentData.ScenarioMgr.Scenario(ScenarioIndex).ScenarioGroup(ScenarioGroupIndex).ClearAllObjs(False)
                                ' The group is emptied first so that reloading it does not mix old
                                ' and new objects.
                                ComponentData.ScenarioMgr.Scenario(ScenarioIndex).ScenarioGroup(ScenarioGroupIndex).ParseData(ComponentData.WkspGroups(GroupIndex).BuildData)
                            Else
                                ComponentData.ScenarioMgr.Scenario(ScenarioIndex).AddScenarioGroup(ComponentData.WkspGroups(GroupIndex))
                                GlobalAddedAGroup = True
                            End If
                        End If
                    Next ScenarioIndex
                End If
            Next GroupIndex

            'check for general group deletions
            For ScenarioIndex = 1 To ComponentData.ScenarioMgr.NumScenarios
                If ScenarioIndex <> ComponentData.ScenarioMgr.CurrentNumber Then
                    ' Runs backwards because DeleteScenarioGroup shifts every later group down one
                    ' slot. A forward loop would skip the group that lands in the freed slot.
                    For ScenarioGroupIndex = ComponentData.ScenarioMgr.Scenario(ScenarioIndex).NumScenarioGroups To 1 Step -1
                        GroupName = ComponentData.ScenarioMgr.Scenario(ScenarioIndex).ScenarioGroup(ScenarioGroupIndex).GroupName
                        If GetScenarioGroupIndex(GroupName, Group_Cls.grouptypeEnum.grouptypeGeneral) = 0 Then
                            ' Only General groups leave the array, since the lookup inside matches
                            ' on type. For a group of another type the array is untouched, but a
                            ' change line with that name is still removed and the data is marked
                            ' dirty.
                            ComponentData.ScenarioMgr.Scenario(ScenarioIndex).DeleteScenarioGroup(GroupName, Group_Cls.grouptypeEnum.grouptypeGeneral, True)
                        End If
                    Next ScenarioGroupIndex
                End If
            Next ScenarioIndex

            'this is for dynamics only
            If GlobalAddedAGroup = True Then
            End If

        End If

        'Add any Global group item changes or DELETED junctions in deleted pipes to the 
        ' group and deal with Deletions
        CompareAndBuildScenarioGroupStrings()

        SetGroupApplyForFluidGroups()

        ' This scenario was rebuilt just above and its dirty flag cleared, so this pass only
        ' rebuilds the other scenarios touched by the General group sync.
        For ScenarioIndex = 1 To ComponentData.ScenarioMgr.NumScenarios
            If ComponentData.ScenarioMgr.Scenario(ScenarioIndex).ScenarioGroupDataIsDirty = True Then
                ComponentData.ScenarioMgr.Scenario(ScenarioIndex).CompareAndBuildScenarioGroupStrings()
            End If
        Next ScenarioIndex

    End Sub

    'this function is called when a change to a group (any scenario) occurs 
    'compares two groups. either the child group and the parent group when the parent changes or 
    ' , groups in the working workspace and the group in the working Scenario when the workspace changes. 
    'Will add the deleted items to the workspace, but will not create a change line in the scenario
    'the function at the bottom will find the deleted items and add a change line in the Scenario
    Friend Sub CompareAndBuildScenarioGroupStrings()

        ' The whole set of change lines is rebuilt on every call, never patched in place.
        ClearScenarioGroupDataLines()

        Dim ScenarioThisIndex, ScenarioParentIndex, ScenarioGroupIndex, ScenarioChangeListIndex As Integer
        Dim GroupHasChanged, AddedItemsHasChanged As Boolean
        Dim NewGroup As New Group_Cls
        Dim ScenarioGroupLineAdded() As Boolean
        Dim NumChangedItems As Integer
        Dim ChangedItemsList() As Integer

        ReDim ScenarioGroupLineAdded(NumScenarioGroups)

        'is this the working Scenario? sanity check -- compare to a scenario that has been set up at a different time
        ScenarioParentIndex = ComponentData.ScenarioMgr.GetScenarioIndex(Parent)
        ' No parent was found, so the lines just cleared stay empty and the data counts as up to
        ' date.
        If ScenarioParentIndex = 0 Then
            ScenarioGroupDataIsDirty = False
            Exit Sub
        End If


        ' A disconnected scenario is not diffed against its parent. Every group except skipped
        ' General ones is written in full as DISCONNECT.
        If DisconnectedFlag = True Then
            For ScenarioGroupIndex = 1 To NumScenarioGroups
                If mvarScenarioGroup(ScenarioGroupIndex).GroupType = Group_Cls.grouptypeEnum.grouptypeGeneral And AllowGeneralScenarioGroups = False Then
                    'do nothing, not used in apply.
                Else
                    With mvarScenarioGroup(ScenarioGroupIndex)
                        ' Every change line is "OP,name,type,data" and is titled "Group n" from 1
                        ' upward. The title takes the count before the Adds, while the index below
                        ' takes the count minus one after them. The five lists must grow together,
                        ' or later lines pair the wrong title, name and type.
                        mvarScenarioGroupDataLineTitle.Add("Group " & (NumScenarioGroupDataLines + 1).ToString)
                        mvarScenarioGroupDataOperation.Add("DISCONNECT")
                        mvarScenarioGroupDataGroupName.Add(.GroupName)
                        mvarScenarioGroupDataGroupType.Add(.GroupType)
                        mvarScenarioGroupDataLine.Add(mvarScenarioGroupDataOperation(NumScenarioGroupDataLines - 1))
                        mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) = mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) _
                            & "," & mvarScenarioGroupDataGroupName(NumScenarioGroupDataLines - 1)
                        mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) = mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) _
                            & "," & CStr(mvarScenarioGroupDataGroupType(NumScenarioGroupDataLines - 1))
                        mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) = mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) & "," _
                                        & .BuildData
                    End With

                End If
            Next ScenarioGroupIndex
        Else
            '*** checking for changed groups
            For ScenarioChangeListIndex = 1 To ComponentData.ScenarioMgr.Scenario(ScenarioParentIndex).NumScenarioGroups
                With ComponentData.ScenarioMgr.Scenario(ScenarioParentIndex).ScenarioGroup(ScenarioChangeListIndex)

                    ' Skipped General groups are still marked as seen, so the pass below does not
                    ' write them as NEW.
                    If .GroupType = Group_Cls.grouptypeEnum.grouptypeGeneral And AllowGeneralScenarioGroups = False Then
                        'do nothing, not used in apply
                        ScenarioThisIndex = GetScenarioGroupIndex(.GroupName, .GroupType)
                        If ScenarioThisIndex > 0 Then
                            ScenarioGroupLineAdded(ScenarioThisIndex) = True
                        End If
                    Else
                        'the group was found, see if changes or create delete change string
                        ScenarioThisIndex = GetScenarioGroupIndex(.GroupName, .GroupType)
                        If ScenarioThisIndex > 0 Then


                            'build a List of selected(include default group type) object TAGS in the change array item for this group
                            Dim ParentPipeList As New SortedList(Of Integer, Integer),
                                ScenarioPipeList As New SortedList(Of Integer, Integer)
                            For ItemTagIndex = 1 To .NumPipes
                                ' SortedList.Add throws on a duplicate key, so each pipe tag, and
                                ' below each junction tag, must appear only once in a group. This
                                ' sub has no error trap to absorb that.
                                ParentPipeList.Add(.PipeTag(ItemTagIndex), ItemTagIndex)
                            Next ItemTagIndex
                            For ItemTagIndex = 1 To mvarScenarioGroup(ScenarioThisIndex).NumPipes
                                ' Only pipes that still exist here are compared. A tag whose pipe
                                ' is gone counts as missing from this scenario.
                                If PipeIndexFromTag(mvarScenarioGroup(ScenarioThisIndex).PipeTag(ItemTagIndex)) > 0 Then
                                    ScenarioPipeList.Add(mvarScenarioGroup(ScenarioThisIndex).PipeTag(ItemTagIndex), ItemTagIndex)
                                End If
                            Next ItemTagIndex

                            GroupHasChanged = False
                            ' create the changed items list 
                            CompareLists(ParentPipeList,
                                         ScenarioPipeList,
                                         NumChangedItems,
                                         ChangedItemsList)
                            'create the object in the Change group of it is changed and replace the data array for new items
                            If NumChangedItems > 0 Then
                                GroupHasChanged = True
                                ' Copies this group's settings through its text form, then keeps
                                ' only the changed items. A CHANGED line therefore carries the
                                ' group fields plus the differing objects, not the full
                                ' membership.
                                NewGroup.ParseData(mvarScenarioGroup(ScenarioThisIndex).BuildData)
                                NewGroup.ClearAllObjs(False)
                                For ItemNum = 1 To NumChangedItems
                                    NewGroup.AddPipe(ChangedItemsList(ItemNum))
                                Next ItemNum
                            End If
                            ParentPipeList.Clear()
                            ScenarioPipeList.Clear()

                            For ItemNum = 1 To .NumJcts
                                ParentPipeList.Add(.JctTag(ItemNum), ItemNum)
                            Next ItemNum
                            For ItemNum = 1 To mvarScenarioGroup(ScenarioThisIndex).NumJcts
                                ScenarioPipeList.Add(mvarScenarioGroup(ScenarioThisIndex).JctTag(ItemNum), ItemNum)
                            Next ItemNum
                            AddedItemsHasChanged = False
                            ' create the changed items list 
                            CompareLists(ParentPipeList,
                                         ScenarioPipeList,
                                         NumChangedItems,
                                         ChangedItemsList)
                            'create the object in the Change group of it is changed and replace the data array for new items
                            If NumChangedItems > 0 Then
                                AddedItemsHasChanged = True
                                'put the old parent junctions back in the change group
                                If GroupHasChanged = False Then
                                    ' When the pipes did not differ, NewGroup still holds the
                                    ' previous group's data. It is reloaded from this group and
                                    ' emptied so that only this group's changed junctions go in.
                                    NewGroup.ParseData(mvarScenarioGroup(ScenarioThisIndex).BuildData)
                                    NewGroup.ClearAllObjs(False)
                                End If
                                For ItemNum = 1 To NumChangedItems
                                    NewGroup.AddJct(ChangedItemsList(ItemNum))
                                Next ItemNum
                            End If

                            If GroupHasChanged = True Or AddedItemsHasChanged = True Then
                                mvarScenarioGroupDataLineTitle.Add("Group " & (NumScenarioGroupDataLines + 1).ToString)
                                mvarScenarioGroupDataOperation.Add("CHANGED")
                                mvarScenarioGroupDataGroupName.Add(NewGroup.GroupName)
                                mvarScenarioGroupDataGroupType.Add(NewGroup.GroupType)
                                mvarScenarioGroupDataLine.Add(mvarScenarioGroupDataOperation(NumScenarioGroupDataLines - 1))
                                mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) = mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) _
                                            & "," & mvarScenarioGroupDataGroupName(NumScenarioGroupDataLines - 1)
                                mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) = mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) _
                                                & "," & CStr(mvarScenarioGroupDataGroupType(NumScenarioGroupDataLines - 1))
                                mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) = mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) _
                                                & "," & NewGroup.BuildData
                            End If
                            ScenarioGroupLineAdded(ScenarioThisIndex) = True
                        Else
                            ' A parent group with no match here becomes DELETED. This line has
                            ' only three fields, operation, name and type, with no group data
                            ' after them.
                            mvarScenarioGroupDataLineTitle.Add("Group " & (NumScenarioGroupDataLines + 1).ToString)
                            mvarScenarioGroupDataOperation.Add("DELETED")
                            mvarScenarioGroupDataGroupName.Add(.GroupName)
                            mvarScenarioGroupDataGroupType.Add(.GroupType)
                            mvarScenarioGroupDataLine.Add(mvarScenarioGroupDataOperation(NumScenarioGroupDataLines - 1))
                            mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) = mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) _
                                        & "," & mvarScenarioGroupDataGroupName(NumScenarioGroupDataLines - 1)
                            mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) = mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) & "," _
                                        & CStr(mvarScenarioGroupDataGroupType(NumScenarioGroupDataLines - 1))
                            mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) = mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1)

                        End If
                    End If
                End With
            Next ScenarioChangeListIndex

            ' Groups here that matched no parent group are new in this scenario and are written
            ' with their full data.
            For ScenarioGroupIndex = 1 To NumScenarioGroups
                If ScenarioGroupLineAdded(ScenarioGroupIndex) = False Then
                    If mvarScenarioGroup(ScenarioGroupIndex).GroupType = Group_Cls.grouptypeEnum.grouptypeGeneral And AllowGeneralScenarioGroups = False Then
                        'do nothing, can't add 
                    Else
                        With mvarScenarioGroup(ScenarioGroupIndex)
                            mvarScenarioGroupDataLineTitle.Add("Group " & (NumScenarioGroupDataLines + 1).ToString)
                            mvarScenarioGroupDataOperation.Add("NEW")
                            mvarScenarioGroupDataGroupName.Add(.GroupName)
                            mvarScenarioGroupDataGroupType.Add(.GroupType)
                            mvarScenarioGroupDataLine.Add(mvarScenarioGroupDataOperation(NumScenarioGroupDataLines - 1))
                            mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) = mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) _
                                & "," & mvarScenarioGroupDataGroupName(NumScenarioGroupDataLines - 1)
                            mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) = mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) _
                                & "," & CStr(mvarScenarioGroupDataGroupType(NumScenarioGroupDataLines - 1))
                            mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) = mvarScenarioGroupDataLine(NumScenarioGroupDataLines - 1) _
                                & "," & .BuildData
                        End With
                    End If
                End If
            Next ScenarioGroupIndex
        End If

        ' Clearing the flag lets later callers skip scenarios whose lines are current.
        ScenarioGroupDataIsDirty = False

    End Sub

    Friend Sub WriteScenarioGroupSettings(ByRef StreamWriter As IO.StreamWriter, ByRef ScenarioNum As Integer)
        If EXE_Mode = True Then On Error Resume Next
        Dim ScenarioTitle As String

        ' With no change lines nothing is written, not even the header.
        If NumScenarioGroupDataLines = 0 Then Exit Sub

        If ScenarioNum = 1 Then
            ScenarioTitle = "[GROUP SETTINGS]"
        Else
            ' Scenario 1 gets the plain header. Others read, for example, "[GROUP SETTINGS --
            ' SCENARIO #3 -- name]", followed by lines such as "Group 1= NEW,...".
            ScenarioTitle = "[GROUP SETTINGS -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
        End If

        StreamWriter.WriteLine()
        StreamWriter.WriteLine(ScenarioTitle)
        For LineIndex = 0 To NumScenarioGroupDataLines - 1
            StreamWriter.WriteLine(mvarScenarioGroupDataLineTitle(LineIndex) & "= " & mvarScenarioGroupDataLine(LineIndex))
        Next LineIndex

    End Sub


#End Region


End Class
