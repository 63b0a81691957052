''' <summary>
''' The registry of the pipe or junction numbers (tags) of all scenarios (ComponentData's
''' PipeTagRegister and JctTagRegister): one TagNode per tag, holding the scenarios that have an
''' object with that number, and those where it was deleted (marked "*!"). Indexes run from 0;
''' GetTagRegIndex gives -1 for a tag not registered.
''' </summary>
Friend Class TagRegistry

    ''' <summary>1 for the junction register, 2 for the pipe register.</summary>
    Private ReadOnly ObjType As Integer
    Private ReadOnly Nodes As New List(Of TagNode)
    ''' <summary>The object index (PipeObj or JctObj) of each tag of the current scenario.</summary>
    Private ReadOnly TagIndexMap As New Dictionary(Of Integer, Integer)

    Friend Sub New(ByVal ObjType As Integer)
        Me.ObjType = ObjType
    End Sub

    Default Friend ReadOnly Property Item(ByVal Index As Integer) As TagNode
        Get
            Return Nodes(Index)
        End Get
    End Property

    Friend ReadOnly Property Tag(ByVal Index As Integer) As TagNode
        Get
            Return Nodes(Index)
        End Get
    End Property

    Friend Function GetTagRegIndex(ByVal TagNumber As Integer) As Integer
        Return Nodes.FindIndex(Function(N) N.TagNumber = TagNumber)
    End Function

    ''' <summary>A number can be given to an object when no scenario holds it, not even as deleted.</summary>
    Friend Function IsTagOKToUse(ByVal TagNumber As Integer) As Boolean
        Dim Index As Integer = GetTagRegIndex(TagNumber)
        Return Index < 0 OrElse Nodes(Index).NumScenarios = 0
    End Function

    ''' <summary>Whether an ancestor of the current scenario holds the number.</summary>
    Friend Function IsTagUsedInAParentScenario(ByVal TagNumber As Integer) As Boolean
        Dim Index As Integer = GetTagRegIndex(TagNumber)
        Return Index >= 0 AndAlso Nodes(Index).IsTagUsedInAParentScenario(ComponentData.ScenarioMgr.CurrentPathName)
    End Function

    Friend Sub UpdateTagIndexMap(ByVal TagNumber As Integer, ByVal ObjIndex As Integer)
        TagIndexMap(TagNumber) = ObjIndex
    End Sub

    ''' <summary>
    ''' An object of ScenarioPath changes its number from OldTag (0 for a new object) to NewTag:
    ''' the scenario, and the child scenarios that inherit the object, move to the new number's
    ''' node. The old number stays marked deleted there where a parent scenario still has it.
    ''' </summary>
    Friend Sub ChangeTag(ByVal OldTag As Integer, ByVal NewTag As Integer, ByVal ScenarioPath As String, ByVal ObjIndex As Integer, Optional ByVal JctType As Integer = 0)
        Dim NewIndex As Integer = GetTagRegIndex(NewTag)
        If NewIndex < 0 Then
            Nodes.Add(New TagNode With {.TagNumber = NewTag, .ObjJctType = JctType})
            NewIndex = Nodes.Count - 1
        End If
        With Nodes(NewIndex)
            .UnmarkTagDeletion(ScenarioPath)
            .AddScenario(ScenarioPath)
        End With
        Dim OldIndex As Integer = If(OldTag = 0 Or OldTag = NewTag, -1, GetTagRegIndex(OldTag))
        If OldIndex >= 0 Then
            With Nodes(OldIndex)
                .ChangeChildren(ObjType, ScenarioPath, NewTag, NewIndex)
                If .IsTagUsedInAParentScenario(ScenarioPath) Then .SetAsDeleted(ScenarioPath) Else .RemoveScenario(ScenarioPath)
            End With
            TagIndexMap.Remove(OldTag)
        Else
            Nodes(NewIndex).AddChildren(ObjType, ScenarioPath)
        End If
        TagIndexMap(NewTag) = ObjIndex
    End Sub

    ''' <summary>
    ''' The object numbered TagNumber goes from ScenarioPath and its child scenarios. With
    ''' MarkAsDeleted, where a parent scenario still has it the deletion is recorded (a what-if
    ''' deletion) rather than the number dropped.
    ''' </summary>
    Friend Sub DeleteTag(ByVal TagNumber As Integer, ByVal ScenarioPath As String, ByVal MarkAsDeleted As Boolean)
        Dim Index As Integer = GetTagRegIndex(TagNumber)
        If Index < 0 Then Exit Sub
        With Nodes(Index)
            .ClearDeletedChildren(ObjType, ScenarioPath)
            If MarkAsDeleted AndAlso .IsTagUsedInAParentScenario(ScenarioPath) Then .SetAsDeleted(ScenarioPath) Else .RemoveScenario(ScenarioPath)
        End With
        TagIndexMap.Remove(TagNumber)
    End Sub

    ''' <summary>A new scenario copied from OriginalPath holds the same numbers.</summary>
    Friend Sub DuplicateScenarioTags(ByVal OriginalPath As String, ByVal NewPath As String)
        For Each Node As TagNode In Nodes
            Node.DuplicateScenarioTags(OriginalPath, NewPath)
        Next
    End Sub

    ''' <summary>
    ''' Drops the numbers no scenario holds any more. With AllScenarios (before a run) that is every
    ''' number no scenario holds unmarked; without it (while a scenario is updated and its deleted
    ''' records are still written) only the numbers with no entry at all.
    ''' </summary>
    Friend Sub CleanUpDeletedTags(Optional ByVal AllScenarios As Boolean = True)
        Nodes.RemoveAll(Function(N) N.NumScenarios = 0 OrElse (AllScenarios AndAlso N.NumScenarios = N.NumDeleted))
    End Sub

    ''' <summary>
    ''' The registered numbers, each with whether the current scenario holds it. NotInScenario
    ''' keeps only those the current scenario does not hold; IncludeDeleted keeps those held only
    ''' as deleted.
    ''' </summary>
    Friend Function GetTagDictionary(ByVal NotInScenario As Boolean, ByVal IncludeDeleted As Boolean) As Dictionary(Of Integer, Boolean)
        Dim Tags As New Dictionary(Of Integer, Boolean)
        For Each Node As TagNode In Nodes
            Dim InScenario As Boolean = Node.IsTagInCurrentScenario
            If NotInScenario AndAlso InScenario Then Continue For
            If Not IncludeDeleted AndAlso Node.NumScenarios = Node.NumDeleted Then Continue For
            Tags(Node.TagNumber) = InScenario
        Next
        Return Tags
    End Function

End Class
