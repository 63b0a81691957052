Option Strict Off
Option Explicit On

''' <summary>
''' The groups of the workspace (or the registry of every group of every scenario), 1-based,
''' found by name and type. Changed is set by any change and cleared by the window that showed
''' the groups. Saved in the model file's [GROUPS] section as "NumGroups=" and "Group n=" lines.
''' </summary>
Friend Class GroupManager

    Private mvarGroups As New List(Of Group_Cls)
    Public Changed As Boolean

    Public ReadOnly Property NumGroups() As Integer
        Get
            Return mvarGroups.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Group_Cls
        Get
            Return mvarGroups(Index - 1)
        End Get
    End Property

    Public Sub ClearChangeFlag()
        Changed = False
    End Sub

    ''' <summary>
    ''' The 1-based index of the group of that name and type, 0 when there is none.
    ''' </summary>
    Public Function GetGroupNameIndex(ByVal Name As String, ByVal GroupType As Group_Cls.grouptypeEnum) As Integer
        For I As Integer = 1 To mvarGroups.Count
            If mvarGroups(I - 1).GroupType = GroupType AndAlso String.Equals(mvarGroups(I - 1).GroupName, Name, StringComparison.OrdinalIgnoreCase) Then Return I
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Adds an empty group; False when the name is blank or taken (unless AllowDuplicate).
    ''' </summary>
    Public Function AddGroup(ByVal Name As String, ByVal GroupType As Group_Cls.grouptypeEnum, ByVal AllowDuplicate As Boolean) As Boolean
        If String.IsNullOrWhiteSpace(Name) Then Return False
        If Not AllowDuplicate AndAlso GetGroupNameIndex(Name, GroupType) > 0 Then Return False
        mvarGroups.Add(New Group_Cls With {.GroupName = Name, .GroupType = GroupType})
        Changed = True
        Return True
    End Function

    Public Sub DeleteGroup(ByVal Name As String, ByVal GroupType As Group_Cls.grouptypeEnum)
        Dim I As Integer = GetGroupNameIndex(Name, GroupType)
        If I = 0 Then Return
        mvarGroups.RemoveAt(I - 1)
        Changed = True
    End Sub

    Public Sub ClearAllGroups()
        mvarGroups.Clear()
        Changed = True
    End Sub

    ''' <summary>
    ''' The position of a pipe or junction (by tag, or by index as of SetObjectIndices) in a group,
    ''' 0 when it is not a member; RefreshIndices looks the indices up first.
    ''' </summary>
    Public Function GetObjIndexInGroup(ByVal GroupIndex As Integer, ByVal ObjType As Integer, ByVal Obj As Integer, ByVal IsTag As Boolean, ByVal RefreshIndices As Boolean) As Integer
        If GroupIndex < 1 Or GroupIndex > mvarGroups.Count Then Return 0
        If RefreshIndices And Not IsTag Then mvarGroups(GroupIndex - 1).SetObjectIndices()
        Return mvarGroups(GroupIndex - 1).GetObjPosition(ObjType, Obj, IsTag)
    End Function

    Public Sub ChangeObjTag(ByVal ObjType As Integer, ByVal OldTag As Integer, ByVal NewTag As Integer)
        For Each G As Group_Cls In mvarGroups
            G.ChangeTag(ObjType, OldTag, NewTag)
        Next
        Changed = True
    End Sub

    Public Sub SetObjectIndices()
        For Each G As Group_Cls In mvarGroups
            G.SetObjectIndices()
        Next
    End Sub

    Public Sub ClearDeletedObjs()
        For Each G As Group_Cls In mvarGroups
            G.ClearDeletedObjs()
        Next
    End Sub

    Public Sub CopyMeFrom(ByVal Other As GroupManager)
        mvarGroups.Clear()
        For Each G As Group_Cls In Other.mvarGroups
            Dim NewGroup As New Group_Cls
            NewGroup.ParseData(G.BuildData)
            mvarGroups.Add(NewGroup)
        Next
        Changed = True
    End Sub

    Public Sub SaveAllGroups(ByRef StreamWriter As System.IO.StreamWriter)
        StreamWriter.WriteLine()
        StreamWriter.WriteLine("[GROUPS]")
        StreamWriter.WriteLine("NumGroups=" & mvarGroups.Count.ToString)
        For I As Integer = 1 To mvarGroups.Count
            StreamWriter.WriteLine("Group " & I.ToString & "=" & mvarGroups(I - 1).BuildData)
        Next
    End Sub

    ''' <summary>
    ''' Reads the lines SaveAllGroups writes from the section already loaded.
    ''' </summary>
    Public Sub ReadAllGroups(ByRef FileNum As Integer, ByRef ErrLocation As String)
        Dim InputCount As Integer
        Dim ValStr As String = ""
        ErrLocation = ""
        mvarGroups.Clear()
        GetInputLine("NumGroups", InputCount, ValStr, ErrLocation)
        If InputCount = 0 Then Return
        Dim N As Integer = CommonNumbers.CInteger(ValStr)
        For I As Integer = 1 To N
            GetInputLine("Group " & I.ToString, InputCount, ValStr, ErrLocation)
            If InputCount > 0 Then
                Dim G As New Group_Cls
                G.ParseData(ValStr)
                mvarGroups.Add(G)
            End If
        Next
        Changed = True
    End Sub

End Class
