Option Strict Off
Option Explicit On

''' <summary>
''' A named group of pipes and junctions, kept by their tags (numbers). Members removed because
''' their object was deleted are held aside until the deletion is final (ClearDeletedObjs) or
''' undone (UnDeleteObj). In the group registry a group also lists the scenarios it lives in.
''' Its data line is: name, type, pipe count, pipe tags, junction count, junction tags.
''' </summary>
Friend Class Group_Cls

    Friend Enum grouptypeEnum
        grouptypeGeneral = 0
        grouptypeMaxCostPumpMaterial = 1
        grouptypeMaxCostPumpInstall = 2
        grouptypeMaxCostPumpMaint = 3
        grouptypeMaxCostCVMaterial = 4
        grouptypeMaxCostCVInstall = 5
        grouptypeMaxCostCVMaint = 6
    End Enum

    Public GroupName As String = ""
    Public GroupType As grouptypeEnum
    Public IsUsedInAllScenarios As Boolean = True
    Private mvarPipes As New List(Of Integer)
    Private mvarJcts As New List(Of Integer)
    Private mvarDeletedPipes As New List(Of Integer)
    Private mvarDeletedJcts As New List(Of Integer)
    Private mvarScenarios As New List(Of Integer)
    Private mvarPipeIndices As New List(Of Integer)
    Private mvarJctIndices As New List(Of Integer)

    Public ReadOnly Property NumPipes() As Integer
        Get
            Return mvarPipes.Count
        End Get
    End Property

    Public ReadOnly Property NumJcts() As Integer
        Get
            Return mvarJcts.Count
        End Get
    End Property

    Public ReadOnly Property PipeTag(ByVal Index As Integer) As Integer
        Get
            Return mvarPipes(Index - 1)
        End Get
    End Property

    Public ReadOnly Property JctTag(ByVal Index As Integer) As Integer
        Get
            Return mvarJcts(Index - 1)
        End Get
    End Property

    Public Function IsPipeInGroup(ByVal Tag As Integer) As Boolean
        Return mvarPipes.Contains(Tag)
    End Function

    Public Function IsJctInGroup(ByVal Tag As Integer) As Boolean
        Return mvarJcts.Contains(Tag)
    End Function

    Public Sub AddPipe(ByVal Tag As Integer)
        If Not mvarPipes.Contains(Tag) Then mvarPipes.Add(Tag)
    End Sub

    Public Sub AddJct(ByVal Tag As Integer)
        If Not mvarJcts.Contains(Tag) Then mvarJcts.Add(Tag)
    End Sub

    ''' <summary>
    ''' Takes the pipe out; when its object was deleted it is kept aside to be restored on undo.
    ''' </summary>
    Public Sub RemovePipe(ByVal Tag As Integer, ByVal ObjDeleted As Boolean)
        If mvarPipes.Remove(Tag) And ObjDeleted Then mvarDeletedPipes.Add(Tag)
    End Sub

    Public Sub RemoveJct(ByVal Tag As Integer, ByVal ObjDeleted As Boolean)
        If mvarJcts.Remove(Tag) And ObjDeleted Then mvarDeletedJcts.Add(Tag)
    End Sub

    Public Sub ClearAllObjs(ByVal ObjDeleted As Boolean)
        If ObjDeleted Then
            mvarDeletedPipes.AddRange(mvarPipes)
            mvarDeletedJcts.AddRange(mvarJcts)
        End If
        mvarPipes.Clear()
        mvarJcts.Clear()
    End Sub

    Public Sub ClearDeletedObjs()
        mvarDeletedPipes.Clear()
        mvarDeletedJcts.Clear()
    End Sub

    Public Sub UnDeleteObj(ByVal ObjType As Integer, ByVal Tag As Integer)
        If ObjType = ComponentData.objtypesEnum.objtypePipe Then
            If mvarDeletedPipes.Remove(Tag) Then AddPipe(Tag)
        ElseIf mvarDeletedJcts.Remove(Tag) Then
            AddJct(Tag)
        End If
    End Sub

    Public Sub ChangeTag(ByVal ObjType As Integer, ByVal OldTag As Integer, ByVal NewTag As Integer)
        Dim L As List(Of Integer) = If(ObjType = ComponentData.objtypesEnum.objtypePipe, mvarPipes, mvarJcts)
        Dim I As Integer = L.IndexOf(OldTag)
        If I < 0 Then Return
        If NewTag > 0 And Not L.Contains(NewTag) Then L(I) = NewTag Else L.RemoveAt(I)
    End Sub

    ''' <summary>
    ''' Looks up the current pipe and junction indices of the members (0 for one not in the model).
    ''' </summary>
    Public Sub SetObjectIndices()
        mvarPipeIndices = mvarPipes.ConvertAll(Function(T) PipeIndexFromTag(T))
        mvarJctIndices = mvarJcts.ConvertAll(Function(T) JctIndexFromTag(T))
    End Sub

    ''' <summary>
    ''' The index of a member pipe or junction as of SetObjectIndices (0 when not in the model).
    ''' </summary>
    Public ReadOnly Property PipeIndex(ByVal Index As Integer) As Integer
        Get
            If Index < 1 Or Index > mvarPipeIndices.Count Then Return 0
            Return mvarPipeIndices(Index - 1)
        End Get
    End Property

    Public ReadOnly Property JctIndex(ByVal Index As Integer) As Integer
        Get
            If Index < 1 Or Index > mvarJctIndices.Count Then Return 0
            Return mvarJctIndices(Index - 1)
        End Get
    End Property

    ''' <summary>
    ''' A group holds pipes and junctions only, never other groups.
    ''' </summary>
    Public ReadOnly Property NumSubGroups() As Integer
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' The 1-based position of a member given by tag or by index (as of SetObjectIndices), 0 when
    ''' it is not in the group.
    ''' </summary>
    Public Function GetObjPosition(ByVal ObjType As Integer, ByVal Obj As Integer, ByVal IsTag As Boolean) As Integer
        Dim IsPipe As Boolean = ObjType = ComponentData.objtypesEnum.objtypePipe
        Dim L As List(Of Integer)
        If IsTag Then L = If(IsPipe, mvarPipes, mvarJcts) Else L = If(IsPipe, mvarPipeIndices, mvarJctIndices)
        Return L.IndexOf(Obj) + 1
    End Function

    Public Function BuildData() As String
        Dim S As New System.Text.StringBuilder
        S.Append(GroupName).Append(","c).Append(CInt(GroupType))
        S.Append(","c).Append(mvarPipes.Count)
        For Each T As Integer In mvarPipes
            S.Append(","c).Append(T)
        Next
        S.Append(","c).Append(mvarJcts.Count)
        For Each T As Integer In mvarJcts
            S.Append(","c).Append(T)
        Next
        Return S.ToString
    End Function

    Public Sub ParseData(ByVal Data As String)
        Dim F() As String = Data.Split(","c)
        Dim P As Integer = 0
        GroupName = F(P).Trim : P += 1
        If P < F.Length Then GroupType = CInt(Val(F(P))) : P += 1
        mvarPipes.Clear()
        mvarJcts.Clear()
        ParseTags(F, P, mvarPipes)
        ParseTags(F, P, mvarJcts)
    End Sub

    Private Shared Sub ParseTags(ByVal F() As String, ByRef P As Integer, ByVal L As List(Of Integer))
        If P >= F.Length Then Return
        Dim N As Integer = CInt(Val(F(P))) : P += 1
        For I As Integer = 1 To N
            If P >= F.Length Then Return
            L.Add(CInt(Val(F(P)))) : P += 1
        Next
    End Sub

    ''' <summary>
    ''' Applies a scenario's change line: its data holds the members that differ from the parent
    ''' group, so each one listed is taken out when present and put in when absent.
    ''' </summary>
    Public Sub UpdateGroupItemsWithChanges(ByVal Data As String)
        Dim Changes As New Group_Cls
        Changes.ParseData(Data)
        For Each T As Integer In Changes.mvarPipes
            If IsPipeInGroup(T) Then RemovePipe(T, False) Else AddPipe(T)
        Next
        For Each T As Integer In Changes.mvarJcts
            If IsJctInGroup(T) Then RemoveJct(T, False) Else AddJct(T)
        Next
    End Sub

    Public Function NumScenarios() As Integer
        Return mvarScenarios.Count
    End Function

    Public Sub AddScenario(ByVal ScenarioIndex As Integer)
        If Not mvarScenarios.Contains(ScenarioIndex) Then mvarScenarios.Add(ScenarioIndex)
    End Sub

    Public Sub RemoveScenario(ByVal ScenarioIndex As Integer)
        mvarScenarios.Remove(ScenarioIndex)
    End Sub

    Public Sub ClearAllScenarios()
        mvarScenarios.Clear()
    End Sub

End Class
