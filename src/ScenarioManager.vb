Option Strict Off
Option Explicit On

Imports System.IO

''' <summary>
''' The model's scenarios (ComponentData.ScenarioMgr). They form a tree: the base scenario
''' (number 1) is the root, and each child keeps only its differences from its parent. A
''' scenario's FullPath is its ancestors' names and its own, joined by ScenarioPathSeparator;
''' its Parent is its parent's FullPath ("" for the base). Scenarios are numbered from 1 to
''' NumScenarios, and a number of 0 means "none".
''' </summary>
Friend Class ScenarioManager

    ''' <summary>Whether the multi-scenario output shows the current scenario.</summary>
    Friend Enum outscenDispCurrentEnum
        outscenDispCurrentOnly = 0
        outscenDispCurrentNot = 1
        outscenDispCurrentBoth = 2
    End Enum

    ''' <summary>
    ''' Joins the names of a path. The field readers (ModelFileRead_Mod.GetStringData) end a field
    ''' at a comma, so reading a Parent path field by field gives the ancestors from the root on.
    ''' A scenario name may therefore hold no comma.
    ''' </summary>
    Friend Const ScenarioPathSeparator As String = ","
    ''' <summary>Ends the name of a scenario disconnected from its parent.</summary>
    Private Const DisconnectTag As String = " (Disconnected)"
    Private Const BaseScenarioName As String = "Base Scenario"

    Private ReadOnly ScenarioList As New List(Of Global.CodeBase.Scenario)
    Private mvarCurrentNumber As Integer = 1
    ''' <summary>The scenario current when the model was saved (read from the file).</summary>
    Friend InitialScenarioNum As Integer = 1
    ''' <summary>True while archived output is being put back (no new messages are made then).</summary>
    Friend ProcessingUnarchive As Boolean
    Friend MSOutputDispCurrent As outscenDispCurrentEnum = outscenDispCurrentEnum.outscenDispCurrentBoth
    Private ReadOnly MSOutputScenarios As New List(Of Integer)
    Private ReadOnly MSOutputErrors As New List(Of Integer)
    Private ReadOnly SelectedScenarios As New List(Of Integer)
    ' The scenario in the workspace and the one loaded before it
    Private LoadedScenario, LastScenario As Global.CodeBase.Scenario

    ' The full data of the parent of the scenario being built (BuildParentData), by tag
    Private ReadOnly ParentJctTags As New List(Of Integer)
    Private ReadOnly ParentJctData As New List(Of String)
    Private ReadOnly ParentPipeTags As New List(Of Integer)
    Private ReadOnly ParentPipeData As New List(Of String)

    ' The scenarios; a new model has only the base scenario, made when first asked for (the
    ' manager is made with ComponentData, before the defaults a scenario starts from)
    Private ReadOnly Property Scenarios As List(Of Global.CodeBase.Scenario)
        Get
            If ScenarioList.Count = 0 Then
                ScenarioList.Add(New Global.CodeBase.Scenario With {.Name = BaseScenarioName, .FullPath = BaseScenarioName, .Parent = ""})
                mvarCurrentNumber = 1
                InitialScenarioNum = 1
            End If
            Return ScenarioList
        End Get
    End Property

#Region "The tree"

    Friend ReadOnly Property NumScenarios As Integer
        Get
            Return Scenarios.Count
        End Get
    End Property

    Friend ReadOnly Property Scenario(ByVal Index As Integer) As Global.CodeBase.Scenario
        Get
            If Index < 1 OrElse Index > Scenarios.Count Then Return Nothing
            Return Scenarios(Index - 1)
        End Get
    End Property

    Friend ReadOnly Property CurrentNumber As Integer
        Get
            Return mvarCurrentNumber
        End Get
    End Property

    Friend ReadOnly Property ActiveScenario As Global.CodeBase.Scenario
        Get
            Return Scenario(mvarCurrentNumber)
        End Get
    End Property

    ''' <summary>The current scenario's path; setting it makes the scenario of that path current.</summary>
    Friend Property CurrentPathName As String
        Get
            If ActiveScenario Is Nothing Then Return ""
            Return ActiveScenario.FullPath
        End Get
        Set(ByVal Value As String)
            Dim Index As Integer = GetScenarioIndex(Value)
            If Index > 0 Then mvarCurrentNumber = Index
        End Set
    End Property

    ''' <summary>The current scenario's level in the tree (0 for the base scenario).</summary>
    Friend ReadOnly Property Generation As Integer
        Get
            Return GetScnearioGeneration(CurrentPathName)
        End Get
    End Property

    ''' <summary>The level of the scenario of this path: the number of separators in it.</summary>
    Friend Function GetScnearioGeneration(ByVal ScenarioPath As String) As Integer
        Return CommonStrings.CountCharacterOccurence(ScenarioPath, ScenarioPathSeparator)
    End Function

    ''' <summary>The number of the scenario with this full path, 0 when there is none.</summary>
    Friend Function GetScenarioIndex(ByVal ScenarioPath As String) As Integer
        If String.IsNullOrEmpty(ScenarioPath) Then Return 0
        Return Scenarios.FindIndex(Function(S) String.Equals(S.FullPath, ScenarioPath.Trim, StringComparison.OrdinalIgnoreCase)) + 1
    End Function

    ''' <summary>The number of the only scenario with this name: 0 when none has it, -1 when several do.</summary>
    Friend Function GetScenarioIndexFromSimpleName(ByVal ScenarioName As String) As Integer
        Dim Found As Integer = 0
        For Index As Integer = 1 To NumScenarios
            If String.Equals(Scenario(Index).Name, ScenarioName.Trim, StringComparison.OrdinalIgnoreCase) Then
                If Found > 0 Then Return -1
                Found = Index
            End If
        Next
        Return Found
    End Function

    ''' <summary>The number of the parent of scenario Index (0 for the base scenario).</summary>
    Private Function ParentIndexOf(ByVal Index As Integer) As Integer
        If Scenario(Index) Is Nothing Then Return 0
        Return GetScenarioIndex(Scenario(Index).Parent)
    End Function

    ''' <summary>True when ScenarioPath lies under AncestorPath (a scenario is not its own descendant).</summary>
    Friend Function IsScenarioADescendantOf(ByVal ScenarioPath As String, ByVal AncestorPath As String) As Boolean
        If String.IsNullOrEmpty(ScenarioPath) OrElse String.IsNullOrEmpty(AncestorPath) Then Return False
        Return ScenarioPath.StartsWith(AncestorPath & ScenarioPathSeparator, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>Where the disconnect tag starts in a scenario name, -1 when the name has none.</summary>
    Friend Function FindDisconnectTagInName(ByVal ScenarioName As String) As Integer
        If ScenarioName Is Nothing Then Return -1
        Return ScenarioName.LastIndexOf(DisconnectTag, StringComparison.Ordinal)
    End Function

    ' Adds a scenario named NewName under the scenario ParentIndex; returns its number, 0 when
    ' the name is not allowed or taken there
    Private Function AddScenario(ByVal NewName As String, ByVal ParentIndex As Integer) As Integer
        NewName = If(NewName, "").Trim
        If NewName = "" OrElse NewName.Contains(ScenarioPathSeparator) OrElse Scenario(ParentIndex) Is Nothing Then Return 0
        Dim NewPath As String = Scenario(ParentIndex).FullPath & ScenarioPathSeparator & NewName
        If GetScenarioIndex(NewPath) > 0 Then Return 0
        Scenarios.Add(New Global.CodeBase.Scenario With {.Name = NewName, .FullPath = NewPath, .Parent = Scenario(ParentIndex).FullPath})
        Return NumScenarios
    End Function

    ''' <summary>
    ''' Makes a child of the current scenario named NewName holding the workspace as it is now
    ''' (the current scenario is kept first). Disconnected, it keeps its whole data rather than its
    ''' differences and its name gets the disconnect tag. MakeCurrent loads it. Returns its number,
    ''' 0 when it could not be made.
    ''' </summary>
    Friend Function MakeDisconnectedScenario(ByVal NewName As String, ByVal MakeCurrent As Boolean, ByVal Disconnected As Boolean, ByVal ShowStatus As Boolean) As Integer
        UpdateCurrentScenario(True, ShowStatus, False)
        Dim ParentIndex As Integer = mvarCurrentNumber
        Dim Index As Integer = AddScenario(If(Disconnected, NewName & DisconnectTag, NewName), ParentIndex)
        If Index = 0 Then Return 0
        ' The workspace becomes the new scenario's data
        mvarCurrentNumber = Index
        Scenario(Index).DisconnectedFlag = Disconnected
        Scenario(Index).BuildScenarioUDTs(False)
        UpdateCurrentScenario(True, ShowStatus, False)
        If MakeCurrent Then
            SetScenario(Scenario(Index).FullPath)
        Else
            mvarCurrentNumber = ParentIndex
        End If
        Return Index
    End Function

    ''' <summary>
    ''' Makes a copy of scenario Index named NewName beside it (a child of the same parent) with its
    ''' data and archived output, and loads it. Returns its number, 0 when it could not be made
    ''' (the base scenario has no parent to hold a copy).
    ''' </summary>
    Friend Function CloneScenario(ByVal Index As Integer, ByVal NewName As String) As Integer
        If Index <= 1 OrElse Index > NumScenarios Then Return 0
        UpdateCurrentScenario(True, True, False)
        Dim NewIndex As Integer = AddScenario(NewName, ParentIndexOf(Index))
        If NewIndex = 0 Then Return 0
        Scenario(NewIndex).DisconnectedFlag = Scenario(Index).DisconnectedFlag
        BuildParentData(Index, False)
        Scenario(NewIndex).CopyMeFrom(Scenario(Index), True)
        Scenario(NewIndex).CopyArchiveDataFrom(Index)
        Checkpoint.CopyScenarioCheckpointsToNewScenario(Index, NewIndex)
        SetScenario(Scenario(NewIndex).FullPath)
        Return NewIndex
    End Function

    ''' <summary>
    ''' Renames scenario Index to NewName, with the paths of it and its descendants. The base
    ''' scenario can be renamed too. Returns 0 when done, 1 when the name is not allowed and 2 when
    ''' a sibling has it. With ShowMessages a refusal is told to the user.
    ''' </summary>
    Friend Function RenameScenario(ByVal Index As Integer, ByVal NewName As String, ByVal CalledFromScenarioManagerForm As Boolean, ByVal ShowMessages As Boolean, ByVal UpdateTags As Boolean) As Integer
        Dim This As Global.CodeBase.Scenario = Scenario(Index)
        If This Is Nothing Then Return 1
        NewName = If(NewName, "").Trim
        If NewName = "" OrElse NewName.Contains(ScenarioPathSeparator) Then
            If ShowMessages Then MessageBox.Show("A scenario name must not be empty or contain """ & ScenarioPathSeparator & """.", AFTAppName)
            Return 1
        End If
        Dim OldPath As String = This.FullPath
        Dim NewPath As String = If(This.Parent = "", NewName, This.Parent & ScenarioPathSeparator & NewName)
        Dim Other As Integer = GetScenarioIndex(NewPath)
        If Other > 0 AndAlso Other <> Index Then
            If ShowMessages Then MessageBox.Show("A scenario named " & NewName & " already exists there.", AFTAppName)
            Return 2
        End If
        This.Name = NewName
        For Each S As Global.CodeBase.Scenario In Scenarios
            Dim WasPath As String = S.FullPath
            If S Is This Then
                S.FullPath = NewPath
            ElseIf IsScenarioADescendantOf(S.FullPath, OldPath) Then
                S.FullPath = NewPath & S.FullPath.Substring(OldPath.Length)
            End If
            ' The tag registers name the scenarios that hold each tag by path
            If UpdateTags AndAlso WasPath <> S.FullPath Then
                For Each Register As TagRegistry In {ComponentData.JctTagRegister, ComponentData.PipeTagRegister}
                    If Register Is Nothing Then Continue For
                    For Each TagNumber As Integer In Register.GetTagDictionary(False, True).Keys
                        Register(Register.GetTagRegIndex(TagNumber)).ChangeScenarioName(WasPath, S.FullPath)
                    Next
                Next
            End If
            If String.Equals(S.Parent, OldPath, StringComparison.OrdinalIgnoreCase) Then
                S.Parent = NewPath
            ElseIf IsScenarioADescendantOf(S.Parent, OldPath) Then
                S.Parent = NewPath & S.Parent.Substring(OldPath.Length)
            End If
        Next
        If CalledFromScenarioManagerForm Then FORMMDI.ScenarioMgrControl1.LoadScenarioTreeView(True)
        Return 0
    End Function

    ''' <summary>
    ''' Deletes scenario Index with its descendants (not the base scenario). When the current
    ''' scenario goes, its parent is loaded.
    ''' </summary>
    Friend Sub DeleteScenario(ByVal Index As Integer)
        If Index <= 1 OrElse Index > NumScenarios Then Exit Sub
        Dim Path As String = Scenario(Index).FullPath
        Dim CurrentPath As String = CurrentPathName
        Dim LoadParent As Boolean = String.Equals(CurrentPath, Path, StringComparison.OrdinalIgnoreCase) OrElse IsScenarioADescendantOf(CurrentPath, Path)
        If LoadParent Then CurrentPath = Scenario(Index).Parent
        For i As Integer = NumScenarios To 2 Step -1
            Dim S As Global.CodeBase.Scenario = Scenario(i)
            If String.Equals(S.FullPath, Path, StringComparison.OrdinalIgnoreCase) OrElse IsScenarioADescendantOf(S.FullPath, Path) Then
                If S.DoesOutFileExist() Then DeleteFileIfExists(S.TransientOutputFileNameFullPath)
                Scenarios.RemoveAt(i - 1)
            End If
        Next
        mvarCurrentNumber = Math.Max(1, GetScenarioIndex(CurrentPath))
        If LoadParent Then SetScenario(CurrentPath)
    End Sub

    ''' <summary>Deletes every scenario but the base one, which becomes current.</summary>
    Friend Sub ClearAllButBaseScenario()
        If NumScenarios > 1 Then Scenarios.RemoveRange(1, NumScenarios - 1)
        mvarCurrentNumber = 1
        InitialScenarioNum = 1
    End Sub

    ''' <summary>Takes every scenario out of the batch run.</summary>
    Friend Sub ClearBatchFlag()
        For Each S As Global.CodeBase.Scenario In Scenarios
            S.IncludeInBatchFile = False
        Next
    End Sub

    ''' <summary>Clears a checklist flag of the current scenario's descendants that take their data from it.</summary>
    Friend Sub ClearChecklistFlagForAllChildren(ByVal ChecklistFlag As ChecklistEnum, Optional ByVal ClearOutput As Boolean = False)
        For Index As Integer = 1 To NumScenarios
            If IsScenarioADescendantOf(Scenario(Index).FullPath, CurrentPathName) AndAlso Not Scenario(Index).DisconnectedFlag Then
                Scenario(Index).ClearChecklistFlag(ChecklistFlag, ClearOutput)
            End If
        Next
    End Sub

    ''' <summary>
    ''' A pipe (ObjType 2, or collPipes) or junction (ObjType 1) tag changed from OldTag (0 for a
    ''' new object) to NewTag in scenario ScenarioPath: its descendants follow.
    ''' </summary>
    Friend Sub ChangeChildrenTags(ByVal ObjType As Integer, ByVal ScenarioPath As String, ByVal OldTag As Integer, ByVal NewTag As Integer, ByVal ObjName As String, Optional ByVal JctType As Integer = 0)
        Dim Kind As ComponentData.objtypesEnum = If(ObjType = 1, ComponentData.objtypesEnum.objtypeJct, ComponentData.objtypesEnum.objtypePipe)
        For Index As Integer = 1 To NumScenarios
            If IsScenarioADescendantOf(Scenario(Index).FullPath, ScenarioPath) Then
                Scenario(Index).ChangeScenarioJctPipe(Kind, OldTag, NewTag, ObjName, JctType)
            End If
        Next
    End Sub

    ''' <summary>A junction tag changed: every scenario's junction deltas follow.</summary>
    Friend Sub ChangeJctDeltaTags(ByVal OldTagValue As Integer, ByVal NewTagValue As Integer)
        For Each S As Global.CodeBase.Scenario In Scenarios
            S.ChangeJctDeltaTags(OldTagValue, NewTagValue)
        Next
    End Sub

#End Region

#Region "Loading and keeping the current scenario"

    ''' <summary>
    ''' Makes the scenario of this path current and loads it into the workspace (the workspace's
    ''' objects are replaced). Returns "" or the step that failed.
    ''' </summary>
    Friend Function SetScenario(ByVal ScenarioPath As String) As String
        Dim Index As Integer = GetScenarioIndex(ScenarioPath)
        If Index = 0 Then Return "Scenario not found: " & ScenarioPath
        ' The workspace holds the base scenario until another is loaded
        Dim Was As Global.CodeBase.Scenario = If(LoadedScenario, Scenario(1))
        If Was IsNot Scenario(Index) Then LastScenario = Was
        LoadedScenario = Scenario(Index)
        mvarCurrentNumber = Index
        Workspace_Mod.ClearModelObjects()
        FORMWorkspace.DiagramWS.Document.Clear()
        FORMWorkspace.DiagramWS.BeginUpdate()
        ' The scenario's objects are its parent's with its own differences laid over them
        BuildParentData(Index, False)
        Dim Result As String = ActiveScenario.LoadScenario(True)
        ' A load that stopped part way leaves the workspace to be drawn as it is
        If Result <> "" Then FORMWorkspace.DiagramWS.EndUpdate()
        ' Its junctions know their pipes' indexes, as drawn ones do, for the solver's set-up reads them
        If Result = "" Then SolveMod.SetSolverObjConnectionIndexes()
        ' The scenario's run capability is set as it is loaded (the Analysis Setup's checklist), as for a model opened
        If Result = "" Then Call New AnalysisSetup.DataComplete().UpdateChecklistStatus()
        ' The layers take in the scenario's objects and show them, with their labels, as they say
        If Result = "" Then LayerAddOrRemoveItems(False)
        ' The Edit menu follows the objects loaded (Clear and the global edits)
        Workspace_Mod.UpdateEditMenus()
        FORMMDI.displayStatus(CommonStrings.GetTrimmedScenarioName(CurrentPathName, "Scenario: "))
        Return Result
    End Function

    ''' <summary>The number of the scenario loaded before the current one (the Last Scenario button's), 0 when none is left.</summary>
    Friend ReadOnly Property LastScenarioIndex As Integer
        Get
            Return Scenarios.IndexOf(LastScenario) + 1
        End Get
    End Property

    ''' <summary>
    ''' Loads the scenario of this path. When it is not the current one (or UpdateCurrent), the
    ''' workspace's changes are first kept in the current scenario. Returns "" or the step that
    ''' failed.
    ''' </summary>
    Friend Function LoadNewScenario(ByVal ScenarioPath As String, Optional ByVal UpdateCurrent As Boolean = False, Optional ByVal Quiet As Boolean = False) As String
        If GetScenarioIndex(ScenarioPath) = 0 Then Return "Scenario not found: " & ScenarioPath
        If UpdateCurrent OrElse GetScenarioIndex(ScenarioPath) <> mvarCurrentNumber Then UpdateCurrentScenario(True, Not Quiet, False)
        Return SetScenario(ScenarioPath)
    End Function

    ''' <summary>Keeps the workspace's data in the current scenario (its differences from its parent).</summary>
    Friend Sub UpdateCurrentScenario(Optional ByVal DoObjcts As Boolean = True, Optional ByVal UpdateStatus As Boolean = True, Optional ByVal Threaded As Boolean = False)
        If ActiveScenario Is Nothing Then Exit Sub
        BuildParentData(mvarCurrentNumber, False)
        ActiveScenario.UpdateScenario(DoObjcts, UpdateStatus, Threaded)
    End Sub

#End Region

#Region "Parent data"

    ''' <summary>
    ''' Builds the full junction and pipe data of a parent: of scenario Index itself when
    ''' IndexIsParent, else of Index's parent (none for the base scenario).
    ''' </summary>
    Friend Sub BuildParentData(ByVal Index As Integer, ByVal IndexIsParent As Boolean)
        Dim ParentIndex As Integer = If(IndexIsParent, Index, ParentIndexOf(Index))
        Dim NumJcts, NumPipes As Integer
        If ParentIndex > 0 Then
            ' The parent's own parent data is built inside, so the lists are filled after it
            Scenario(ParentIndex).SetFullDataStrings(NumJcts, NumPipes, False, appNumbers.appNumberCurrent, 0.0!, True)
        End If
        ParentJctTags.Clear() : ParentJctData.Clear() : ParentPipeTags.Clear() : ParentPipeData.Clear()
        For i As Integer = 0 To NumJcts - 1
            Dim Data As String = Scenario(ParentIndex).ScenarioJctListData(i, True)
            ParentJctTags.Add(DataField(Data, 1)) : ParentJctData.Add(Data)
        Next
        For i As Integer = 0 To NumPipes - 1
            Dim Data As String = Scenario(ParentIndex).ScenarioPipeListData(i, True)
            ParentPipeTags.Add(DataField(Data, 0)) : ParentPipeData.Add(Data)
        Next
    End Sub

    ' Field Number (from 0) of a data line as a whole number: a junction's type is field 0 and
    ' its tag field 1, a pipe's tag field 0
    Private Function DataField(ByVal Data As String, ByVal Number As Integer) As Integer
        Return CommonNumbers.CInteger(DataText(Data, Number), False)
    End Function

    ' Field Number (from 0) of a data line: a junction's name is field 4, a pipe's field 1
    Private Function DataText(ByVal Data As String, ByVal Number As Integer) As String
        Dim Fields() As String = If(Data, "").Split(","c)
        Return If(Number < Fields.Length, Fields(Number).Trim, "")
    End Function

    Friend ReadOnly Property NumParentJcts As Integer
        Get
            Return ParentJctTags.Count
        End Get
    End Property

    Friend ReadOnly Property NumParentPipes As Integer
        Get
            Return ParentPipeTags.Count
        End Get
    End Property

    ''' <summary>The place (from 1) of a junction (ObjType 1) or pipe tag in the parent data, 0 when not there.</summary>
    Friend Function FindParentArrayIndex(ByVal ObjType As Integer, ByVal ObjTag As Integer) As Integer
        Return If(ObjType = 1, ParentJctTags, ParentPipeTags).IndexOf(ObjTag) + 1
    End Function

    Friend Sub GetParentJctInfo(ByVal Index As Integer, ByRef ObjTag As Integer, ByRef Data As String)
        ObjTag = ParentJctTags(Index - 1)
        Data = ParentJctData(Index - 1)
    End Sub

    Friend Sub GetParentPipeInfo(ByVal Index As Integer, ByRef ObjTag As Integer, ByRef Data As String)
        ObjTag = ParentPipeTags(Index - 1)
        Data = ParentPipeData(Index - 1)
    End Sub

    ''' <summary>
    ''' Builds a junction's data from its parent's: BuildType 2 gives the scenario's differences
    ''' ("" when there are none), 1 and 4 the scenario's whole data (the parent's fields where the
    ''' scenario leaves them blank).
    ''' </summary>
    Friend Function BuildJctScenarioData(ByVal BuildType As Integer, ByVal ParentData As String, ByVal ScenarioData As String, ByVal ScenarioName As String) As String
        Return BuildScenarioData(BuildType, ParentData, ScenarioData, 2)
    End Function

    ''' <summary>BuildJctScenarioData for a pipe's data.</summary>
    Friend Function BuildPipeScenarioData(ByVal BuildType As Integer, ByVal ParentData As String, ByVal ScenarioData As String, ByVal ScenarioName As String,
                                          ByVal ConvertingData As Boolean, ByVal OrigFileAppNum As Integer, ByVal OrigFileVer As Single) As String
        Return BuildScenarioData(BuildType, ParentData, ScenarioData, 1)
    End Function

    ' The data lines are compared field by field. The first KeyFields fields (a junction's type
    ' and tag, a pipe's tag) are always kept. When the lines have a different number of fields
    ' (a list in them changed its length), the scenario keeps its whole line.
    Private Function BuildScenarioData(ByVal BuildType As Integer, ByVal ParentData As String, ByVal ScenarioData As String, ByVal KeyFields As Integer) As String
        If String.IsNullOrEmpty(ParentData) Then Return If(ScenarioData, "")
        If String.IsNullOrEmpty(ScenarioData) Then Return If(BuildType = 2, "", ParentData)
        Dim P() As String = ParentData.Split(","c), S() As String = ScenarioData.Split(","c)
        If P.Length <> S.Length Then Return ScenarioData
        Dim Changed As Boolean = False
        For i As Integer = KeyFields To S.Length - 1
            If BuildType = 2 Then
                If S(i).Trim = P(i).Trim Then S(i) = "" Else Changed = True
            ElseIf S(i).Trim = "" Then
                S(i) = P(i)
            End If
        Next
        If BuildType = 2 AndAlso Not Changed Then Return ""
        Return String.Join(",", S)
    End Function

    ''' <summary>
    ''' Reads a raw data set (RefKey, number of y groups, number of rows, x units, y units, rows)
    ''' from the scenario's and the parent's data at IPos and ParentPos and returns it with a comma
    ''' before each field. ActionType 1 and 3 compare: the scenario's set, or blank fields when it
    ''' equals the parent's. Other actions merge: the scenario's set, or the parent's when the
    ''' scenario leaves it blank. DataSource tells where the set came from.
    ''' </summary>
    Friend Function BuildRawDataScenarioData(ByVal ActionType As Integer, ByRef IPos As Integer, ByVal ScenarioString As String, ByRef ParentPos As Integer,
                                             ByVal ParentString As String, ByVal SepType As Integer, ByRef DataSource As datasourceEnum,
                                             ByRef JctTypeDataSource As datasourceEnum, ByVal ScenarioName As String) As String
        Dim ParentSet As List(Of String) = ReadRawDataSet(ParentString, ParentPos, SepType, Nothing)
        Dim ScenarioSet As List(Of String) = ReadRawDataSet(ScenarioString, IPos, SepType, ParentSet)
        Dim Given As Boolean = ScenarioSet.Take(3).Any(Function(F) F <> "")
        Dim Result As List(Of String)
        If ActionType = 1 OrElse ActionType = 3 Then
            Result = If(Given AndAlso Not ScenarioSet.SequenceEqual(ParentSet), ScenarioSet, ParentSet.Select(Function(F) "").ToList)
        Else
            Result = If(Given, ScenarioSet, ParentSet)
        End If
        DataSource = If(Given, datasourceEnum.datasourceScenario, datasourceEnum.datasourceParent)
        If Given Then JctTypeDataSource = datasourceEnum.datasourceScenario
        Return String.Concat(Result.Select(Function(F) "," & F))
    End Function

    ' The fields of one raw data set from Position on. A set left blank (no counts) takes as many
    ' fields as BlankLike, the parent's set.
    Private Function ReadRawDataSet(ByVal Source As String, ByRef Position As Integer, ByVal SepType As Integer, ByVal BlankLike As List(Of String)) As List(Of String)
        Dim Fields As New List(Of String)
        Dim At As Integer = Position
        Dim NextField = Function() As String
                            Dim Value As String = "", Flag As Integer
                            ModelFileRead_Mod.GetStringData(Source, At, SepType, Value, Flag, True)
                            Return If(Flag = 0, Value, "")
                        End Function
        For i As Integer = 1 To 3
            Fields.Add(NextField())
        Next
        Dim Count As Integer
        If Fields(1) = "" AndAlso Fields(2) = "" AndAlso BlankLike IsNot Nothing Then
            Count = BlankLike.Count - 3
        Else
            Dim Groups As Integer = Math.Abs(CommonNumbers.CInteger(Fields(1), False))
            Count = 1 + Groups + CommonNumbers.CInteger(Fields(2), False) * (1 + Groups)
        End If
        For i As Integer = 1 To Count
            Fields.Add(NextField())
        Next
        Position = At
        Return Fields
    End Function

    ''' <summary>
    ''' Builds the full data of scenario Index and then of its descendants (parents before
    ''' children). Scenarios from another program (RebuildOnlyAppNum) are converted on the way.
    ''' ScenarioCount(i) gets the number of objects of scenario i.
    ''' </summary>
    Friend Sub RecurseAndBuildFullDataStrings(ByVal Index As Integer, ByVal OrigFileAppNum As appNumbers, ByVal OrigFileVer As Single, ByVal RebuildOnlyAppNum As Integer,
                                              ByRef ScenarioCount() As Integer, ByVal ConvertingData As Boolean, ByVal PreventStatusUpdates As Boolean)
        Dim NumJcts, NumPipes As Integer
        If ConvertingData Then BuildParentData(Index, False)
        Scenario(Index).SetFullDataStrings(NumJcts, NumPipes, ConvertingData, OrigFileAppNum, OrigFileVer, PreventStatusUpdates)
        If ConvertingData AndAlso (RebuildOnlyAppNum = 0 OrElse RebuildOnlyAppNum = OrigFileAppNum) Then Scenario(Index).RebuildFullDataStrings(OrigFileAppNum, OrigFileVer)
        If ScenarioCount IsNot Nothing AndAlso Index < ScenarioCount.Length Then ScenarioCount(Index) = NumJcts + NumPipes
        For Child As Integer = 1 To NumScenarios
            If String.Equals(Scenario(Child).Parent, Scenario(Index).FullPath, StringComparison.OrdinalIgnoreCase) Then
                RecurseAndBuildFullDataStrings(Child, OrigFileAppNum, OrigFileVer, RebuildOnlyAppNum, ScenarioCount, ConvertingData, PreventStatusUpdates)
            End If
        Next
    End Sub

#End Region

#Region "Output archive"

    ''' <summary>Keeps the current run's output in the current scenario's archive.</summary>
    Friend Sub ArchiveOutput()
        ActiveScenario.ArchiveData(True)
    End Sub

    ''' <summary>Keeps the message manager's lines in the current scenario's archive.</summary>
    Friend Sub ArchiveMsgMgrOutput()
        ActiveScenario.ArchiveMsgMgrData()
    End Sub

    Friend Function DoesCurrentHaveDataAvailable() As Boolean
        Return ActiveScenario IsNot Nothing AndAlso ActiveScenario.IsThereOutputDataAvailable()
    End Function

    ''' <summary>
    ''' Puts archive set ArchiveSet of the current scenario back into the pipes' and junctions' output.
    ''' SecondPass (after the model status is rebuilt) does the junctions only.
    ''' </summary>
    Friend Sub UnarchiveOutput(ByVal ArchiveSet As Integer, ByVal SecondPass As Boolean)
        Dim This As Global.CodeBase.Scenario = ActiveScenario
        If This Is Nothing OrElse ArchiveSet < 1 OrElse ArchiveSet > This.NumArchiveSets Then Exit Sub
        ProcessingUnarchive = True
        Try
            If Not SecondPass Then
                For i As Integer = 1 To Math.Min(MaxPipeIndex, This.NumArchivePipes)
                    PipeObj(i).UnarchiveOutput(This.PipeArchiveData(i, ArchiveSet))
                Next
                SolveMod.UnarchiveGeneralInfo(1, New System.Text.StringBuilder(This.GeneralDataArchive(ArchiveSet)))
                SolveMod.UnarchiveGeneralInfo(2, New System.Text.StringBuilder(This.SpecialValveChange(ArchiveSet)))
                This.UnarchiveMessages()
            End If
            For i As Integer = 1 To Math.Min(MaxJctIndex, This.NumArchiveJcts)
                JctObj(i).UnarchiveOutput(This(i, ArchiveSet))
            Next
        Finally
            ProcessingUnarchive = False
        End Try
    End Sub

    ''' <summary>Clears the current scenario's archived output, and with IncludeChildren its descendants'.</summary>
    Friend Sub ClearCurrentArchive(ByVal IncludeChildren As Boolean)
        If ActiveScenario Is Nothing Then Exit Sub
        ActiveScenario.ClearAllArchives()
        If Not IncludeChildren Then Exit Sub
        For Index As Integer = 1 To NumScenarios
            If IsScenarioADescendantOf(Scenario(Index).FullPath, CurrentPathName) Then Scenario(Index).ClearAllArchives()
        Next
    End Sub

    ''' <summary>Scenarios sharing a transient output file with an earlier one get their own name.</summary>
    Friend Sub ClearDuplicateOutFiles()
        Dim Used As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each S As Global.CodeBase.Scenario In Scenarios
            If String.IsNullOrEmpty(S.TransientOutputFileName) Then Continue For
            If Not Used.Add(S.TransientOutputFileName) Then S.TransientOutputFileName = ""
        Next
    End Sub

    ''' <summary>Deletes the transient output files of scenarios whose data was not saved.</summary>
    Friend Sub DeleteAllUnSavedOutFiles()
        For Each S As Global.CodeBase.Scenario In Scenarios
            If Not S.ScenarioDataSavedFlag AndAlso S.DoesOutFileExist() Then DeleteFileIfExists(S.TransientOutputFileNameFullPath)
        Next
    End Sub

    Private Sub DeleteFileIfExists(ByVal FileName As String)
        Try
            If File.Exists(FileName) Then File.Delete(FileName)
        Catch ex As Exception
            CommonFiles.WriteLog(ex)
        End Try
    End Sub

#End Region

#Region "Multi-scenario output and selections"

    ''' <summary>The scenarios shown together in the output, by their place (from 1) in that list.</summary>
    Friend Property MSOutputScenarioIndex(ByVal Index As Integer) As Integer
        Get
            Return If(Index >= 1 AndAlso Index <= MSOutputScenarios.Count, MSOutputScenarios(Index - 1), 0)
        End Get
        Set(ByVal Value As Integer)
            EnsureMSOutputCount(Index)
            MSOutputScenarios(Index - 1) = Value
        End Set
    End Property

    Friend Property MSOutputScenarioError(ByVal Index As Integer) As MultiScenErrorEnum
        Get
            Return If(Index >= 1 AndAlso Index <= MSOutputErrors.Count, CType(MSOutputErrors(Index - 1), MultiScenErrorEnum), MultiScenErrorEnum.multiscenerrorNone)
        End Get
        Set(ByVal Value As MultiScenErrorEnum)
            EnsureMSOutputCount(Index)
            MSOutputErrors(Index - 1) = Value
        End Set
    End Property

    Private Sub EnsureMSOutputCount(ByVal Count As Integer)
        Do While MSOutputScenarios.Count < Count
            MSOutputScenarios.Add(If(MSOutputScenarios.Count = 0, mvarCurrentNumber, 0))
            MSOutputErrors.Add(MultiScenErrorEnum.multiscenerrorNone)
        Loop
    End Sub

    Friend ReadOnly Property NumMSOutputScenarios As Integer
        Get
            Return MSOutputScenarios.Count
        End Get
    End Property

    Friend Sub ClearSelectedScenarios()
        SelectedScenarios.Clear()
    End Sub

    Friend Sub AddToSelectedScenarios(ByVal Index As Integer)
        If Not SelectedScenarios.Contains(Index) Then SelectedScenarios.Add(Index)
    End Sub

    Friend Function NumberOfSelectedScenarios() As Integer
        Return SelectedScenarios.Count
    End Function

    ''' <summary>The scenario number of selection Index (from 1).</summary>
    Friend Function Item(ByVal Index As Integer) As Integer
        Return SelectedScenarios(Index - 1)
    End Function

#End Region

#Region "Old display settings"

    ' Models saved before layers kept their workspace display settings in scenario data this
    ' program does not read, so no layers are made from them; the model keeps its own layers.

    Friend Sub GetOldModelJctDisplaySettings(ByVal Index As Integer)
    End Sub

    Friend Sub GetOldModelPipeDisplaySettings(ByVal Index As Integer)
    End Sub

    ''' <summary>The number of layers made from old display settings.</summary>
    Friend Function CreateLayersFromOldWorkspaceDisplaySettings(ByVal Index As Integer, Optional ByVal InitialAnalysis As Boolean = False) As Integer
        Return 0
    End Function

    ''' <summary>Whether the scenario had old visual report settings and custom colours to import.</summary>
    Friend Function GetIndividualScenarioVRSettings(ByVal Index As Integer, ByVal InitialAnalysis As Boolean) As Tuple(Of Boolean, Boolean)
        Return Tuple.Create(False, False)
    End Function

#End Region

#Region "Model file"

    ' The headings of a scenario's sections that the scenario does not write itself
    Private Function SectionHeading(ByVal Title As String, ByVal Number As Integer, ByVal S As Global.CodeBase.Scenario) As String
        Return "[" & Title & " -- SCENARIO #" & CommonStrings.ToSTR(Number) & " -- " & S.Name & "]"
    End Function

    ''' <summary>
    ''' Writes the [SCENARIO MANAGER] lines (the heading is already written) and then every
    ''' scenario's sections.
    ''' </summary>
    Friend Sub SaveScenarioManager(ByVal SaveFile As StreamWriter, ByVal ShowStatusMsgs As Boolean)
        Dim Numbers As New List(Of Integer)
        For Index As Integer = 1 To NumScenarios
            Numbers.Add(Index)
        Next
        WriteScenarios(SaveFile, Numbers, "", ShowStatusMsgs)
    End Sub

    ''' <summary>
    ''' Writes scenario StartIndex as the base scenario of a model of its own, with its descendants
    ''' when IncludeChildren.
    ''' </summary>
    Friend Sub WriteScenariosStartingAt(ByVal SaveFile As StreamWriter, ByVal StartIndex As Integer, ByVal IncludeChildren As Boolean, ByVal ShowStatusMsgs As Boolean)
        Dim Start As Global.CodeBase.Scenario = Scenario(StartIndex)
        Dim Numbers As New List(Of Integer) From {StartIndex}
        If IncludeChildren Then
            For Index As Integer = 1 To NumScenarios
                If IsScenarioADescendantOf(Scenario(Index).FullPath, Start.FullPath) Then Numbers.Add(Index)
            Next
        End If
        ' The start scenario is written with its whole data, then given back its differences
        BuildParentData(StartIndex, False)
        Start.GetDataToWriteToFile(False, True)
        WriteScenarios(SaveFile, Numbers, Start.Parent, ShowStatusMsgs)
        Start.GetDataToWriteToFile(True)
    End Sub

    ' Writes the scenarios Numbers (parents before children) as scenarios 1, 2 ...; DropPath (the
    ' first one's parent) is taken off the paths
    Private Sub WriteScenarios(ByVal SaveFile As StreamWriter, ByVal Numbers As List(Of Integer), ByVal DropPath As String, ByVal ShowStatusMsgs As Boolean)
        Dim Cut As Integer = If(DropPath = "", 0, DropPath.Length + ScenarioPathSeparator.Length)
        SaveFile.WriteLine("NumberOfScenarios= " & CommonStrings.ToSTR(Numbers.Count))
        SaveFile.WriteLine("CurrentScenario= " & CommonStrings.ToSTR(Math.Max(1, Numbers.IndexOf(mvarCurrentNumber) + 1)))
        For n As Integer = 1 To Numbers.Count
            Dim S As Global.CodeBase.Scenario = Scenario(Numbers(n - 1))
            Dim Key As String = "Scenario " & CommonStrings.ToSTR(n)
            SaveFile.WriteLine(Key & " Name= " & S.Name)
            SaveFile.WriteLine(Key & " Parent= " & If(n = 1 OrElse S.Parent.Length <= Cut, "", S.Parent.Substring(Cut)))
            SaveFile.WriteLine(Key & " Flags= " & String.Join(",", {CommonStrings.ToSTR(CInt(S.DisconnectedFlag)), CommonStrings.ToSTR(CInt(S.IncludeInBatchFile)),
                CommonStrings.ToSTR(S.ReadOnlyScenarioFlag), CommonStrings.ToSTR(S.ScenarioTypeFlag), CommonStrings.ToSTR(S.ScenarioLayerPresetID),
                CommonStrings.ToSTR(S.OutputDisplayOrder), CommonStrings.ToSTR(S.OutputDisplayColor.ToArgb)}))
            SaveFile.WriteLine(Key & " TransientOutputFile= " & S.TransientOutputFileName)
            SaveFile.WriteLine(Key & " KBaseOutputFile= " & S.KBaseOutputFileName)
            ' Line breaks of the notes are kept as Chr(21), since a line of the section is one key
            SaveFile.WriteLine(Key & " Notes= " & If(S.Notes, "").Replace(vbCrLf, Chr(21)).Replace(vbLf, Chr(21)))
        Next
        For n As Integer = 1 To Numbers.Count
            Dim S As Global.CodeBase.Scenario = Scenario(Numbers(n - 1))
            If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Scenario " & CommonStrings.ToSTR(n) & " of " & CommonStrings.ToSTR(Numbers.Count))
            S.WriteScenarioSettings(SaveFile, n)
            S.WriteScenarioFluids(SaveFile, n)
            S.WriteScenarioOutput(SaveFile, n)
            S.WriteScenarioSectioning(SaveFile, n)
            S.WriteScenarioTransientControl(SaveFile, n)
            S.WriteScenarioPFAParameters(SaveFile, n)
            S.WriteScenarioVRControl(SaveFile, n)
            S.WriteScenarioDBConnects(SaveFile, n)
            S.WriteScenarioExcelExportApply(SaveFile, n)
            S.WriteScenarioGroupSettings(SaveFile, n)
            SaveFile.WriteLine()
            SaveFile.WriteLine(SectionHeading("JUNCTIONS", n, S))
            S.WriteScenarioJctData(SaveFile)
            SaveFile.WriteLine()
            SaveFile.WriteLine(SectionHeading("PIPES", n, S))
            S.WriteScenarioPipeData(SaveFile)
            SaveFile.WriteLine()
            SaveFile.WriteLine(SectionHeading("ARCHIVE INFO", n, S))
            S.WriteScenarioArchiveInfo(SaveFile)
            SaveFile.WriteLine()
            SaveFile.WriteLine(SectionHeading("ARCHIVE DATA", n, S))
            S.WriteScenarioArchivePipeData(SaveFile)
            S.WriteScenarioArchiveJctData(SaveFile)
            S.WriteScenarioArchiveTransientMessage(SaveFile)
            S.WriteScenarioArchiveMsgMgrLines(SaveFile)
            S.ScenarioDataSavedFlag = True
        Next
    End Sub

    ''' <summary>
    ''' Reads the loaded [SCENARIO MANAGER] section: the scenarios' names, places in the tree and
    ''' flags (their data is read by ReadAllScenarios). ErrMsg is "" or what went wrong.
    ''' </summary>
    Friend Sub ScenarioManagerRead(ByVal FileNum As Integer, ByVal OrigFileAppNum As appNumbers, ByVal OrigFileVer As Single, ByVal NumLines As Integer, ByRef ErrMsg As String)
        ErrMsg = ""
        Dim LineNumber As Integer, Value As String = "", ErrLocation As String = ""
        Dim Read = Function(Key As String) As String
                       LineNumber = 0 : Value = ""
                       ModelFileRead_Mod.GetInputLine(Key, LineNumber, Value, ErrLocation)
                       Return If(LineNumber > 0, Value, "")
                   End Function
        Dim Count As Integer = CommonNumbers.CInteger(Read("NumberOfScenarios"), False)
        If Count < 1 Then ErrMsg = "Reading Scenario Manager Parameters" : Exit Sub
        Dim Current As Integer = CommonNumbers.CInteger(Read("CurrentScenario"), False)
        ScenarioList.Clear()
        For n As Integer = 1 To Count
            Dim Key As String = "Scenario " & CommonStrings.ToSTR(n)
            Dim S As New Global.CodeBase.Scenario With {.Name = Read(Key & " Name"), .Parent = Read(Key & " Parent")}
            If S.Name = "" Then S.Name = If(n = 1, BaseScenarioName, "Scenario " & CommonStrings.ToSTR(n))
            S.FullPath = If(S.Parent = "", S.Name, S.Parent & ScenarioPathSeparator & S.Name)
            Dim Flags() As String = (Read(Key & " Flags") & ",,,,,,").Split(","c)
            S.DisconnectedFlag = CommonNumbers.CInteger(Flags(0), False) <> 0
            S.IncludeInBatchFile = CommonNumbers.CInteger(Flags(1), False) <> 0
            S.ReadOnlyScenarioFlag = CommonNumbers.CInteger(Flags(2), False)
            S.ScenarioTypeFlag = CommonNumbers.CInteger(Flags(3), False)
            S.ScenarioLayerPresetID = CommonNumbers.CInteger(Flags(4), False)
            S.OutputDisplayOrder = CommonNumbers.CInteger(Flags(5), False)
            If Flags(6).Trim <> "" Then S.OutputDisplayColor = Color.FromArgb(CommonNumbers.CInteger(Flags(6), False))
            S.TransientOutputFileName = Read(Key & " TransientOutputFile")
            S.KBaseOutputFileName = Read(Key & " KBaseOutputFile")
            S.Notes = Read(Key & " Notes").Replace(Chr(21), vbCrLf)
            ScenarioList.Add(S)
        Next
        InitialScenarioNum = If(Current >= 1 AndAlso Current <= Count, Current, 1)
        mvarCurrentNumber = 1
    End Sub

    ''' <summary>
    ''' Reads every scenario's sections (after ScenarioManagerRead). Returns 0 when read, else -1.
    ''' </summary>
    Friend Function ReadAllScenarios(ByVal FileNum As Integer, ByVal OrigFileAppNum As appNumbers, ByVal OrigFileVer As Single) As Integer
        Dim ErrLocation As String = ""
        For n As Integer = 1 To NumScenarios
            Dim S As Global.CodeBase.Scenario = Scenario(n)
            FORMMDI.displayStatus("Reading Scenario " & CommonStrings.ToSTR(n) & " of " & CommonStrings.ToSTR(NumScenarios))
            S.ReadScenarioSettings(FileNum, n, OrigFileAppNum, OrigFileVer, ErrLocation)
            S.ReadScenarioFluids_Fathom(FileNum, n, OrigFileAppNum, OrigFileVer, ErrLocation)
            S.ReadScenarioOutput(FileNum, n, OrigFileAppNum, OrigFileVer, ErrLocation)
            S.ReadScenarioSectioning(FileNum, n, ErrLocation)
            S.ReadScenarioTransientControl(FileNum, n, ErrLocation)
            S.ReadScenarioPFAParameters(FileNum, n, ErrLocation)
            S.ReadScenarioVRControl(FileNum, n, OrigFileAppNum, OrigFileVer, ErrLocation)
            S.ReadScenarioDBConnections(FileNum, n, OrigFileAppNum, OrigFileVer, ErrLocation)
            S.ReadScenarioExcelExportApply(FileNum, n, ErrLocation)
            S.ReadScenarioGroupSettings(FileNum, n, OrigFileAppNum, OrigFileVer, ErrLocation)
            Dim NotFound As Integer
            ModelFileRead_Mod.NEWFindHeading(FileNum, SectionHeading("JUNCTIONS", n, S), NotFound)
            If NotFound = 0 AndAlso S.ReadScenarioJctData(FileNum, OrigFileAppNum, OrigFileVer) <> 0 Then Return -1
            ModelFileRead_Mod.NEWFindHeading(FileNum, SectionHeading("PIPES", n, S), NotFound)
            If NotFound = 0 AndAlso S.ReadScenarioPipeData(FileNum, OrigFileAppNum, OrigFileVer) <> 0 Then Return -1
            Dim NumLines As Integer
            ModelFileRead_Mod.NEWLoadHeadingData(FileNum, SectionHeading("ARCHIVE INFO", n, S), NumLines)
            If NumLines > 0 Then S.ReadScenarioArchiveInfo(ErrLocation)
            ModelFileRead_Mod.NEWFindHeading(FileNum, SectionHeading("ARCHIVE DATA", n, S), NotFound)
            If NotFound = 0 AndAlso S.NumArchiveSets > 0 Then
                S.ReadScenarioArchivePipeData(FileNum)
                S.ReadScenarioArchiveJctData(FileNum)
                S.ReadScenarioArchiveMessage(FileNum)
                S.ReadScenarioArchiveMsgMgrLines(FileNum)
            End If
            ' The names of the objects in the scenario (for the lists of the scenario windows)
            Dim NumJcts, NumPipes As Integer
            BuildParentData(n, False)
            S.SetFullDataStrings(NumJcts, NumPipes, False, appNumbers.appNumberCurrent, 0.0!, True)
            For i As Integer = 0 To NumJcts - 1
                Dim Data As String = S.ScenarioJctListData(i, True)
                S.AddJctTagNameToList(DataField(Data, 1), DataText(Data, 4), DataField(Data, 0))
            Next
            For i As Integer = 0 To NumPipes - 1
                Dim Data As String = S.ScenarioPipeListData(i, True)
                S.AddPipeTagNameToList(DataField(Data, 0), DataText(Data, 1))
            Next
            S.ScenarioDataSavedFlag = True
        Next
        Return 0
    End Function

    ''' <summary>
    ''' ReadAllScenarios for a model from an older version or another program: the scenarios'
    ''' data is then converted to this program's (parents before children). Returns 0 when done.
    ''' </summary>
    Friend Function ReadAndConvertAllScenarios(ByVal FileNum As Integer, ByVal OrigFileAppNum As appNumbers, ByVal OrigFileVer As Single) As Integer
        Dim Result As Integer = ReadAllScenarios(FileNum, OrigFileAppNum, OrigFileVer)
        If Result <> 0 Then Return Result
        Dim Counts(NumScenarios) As Integer
        RecurseAndBuildFullDataStrings(1, OrigFileAppNum, OrigFileVer, 0, Counts, True, True)
        Return 0
    End Function

#End Region

End Class
