' Names the scenario reading and writing code uses for modules, analysis types, slurry mode,
' the project database and small list helpers.
Partial Friend Class Scenario

    ' The add-on modules whose state a scenario keeps.
    Friend Enum FileText
        MOD_GRADESTUDY = 1
        MOD_STEADYTRANSIENT = 2
        MOD_SSL = 3
        MOD_PFA = 4
        MOD_SIZING = 5
    End Enum

    ' Analysis types as the scenario settings keep them (analysisTypeEnum).
    Friend Const ANALYSIS_STEADYONLY As Integer = analysisTypeEnum.analysisTypeSteady
    Friend Const ANALYSIS_TRANSIENT As Integer = analysisTypeEnum.analysisTypeTransientXTS
    Friend Const analysistype_Uniform As Integer = analysisTypeEnum.analysisTypeSteady
    Friend Const analysistype_Transient As Integer = analysisTypeEnum.analysisTypeTransientXTS

    Friend Enum ImpSlurryMode
        NotUsed = slurrymodeEnum.slurrymodeNone
    End Enum

    ' The model's own database is the first of DatabaseObj.
    Private Const CurrentProj As Integer = 1

    ' Set once the fluids of the base scenario were updated from the library while loading.
    Private Shared FluidsInBaseHaveBeenUpdated As Boolean

    ' The position (from 1, as InStr gives it) of the Nth Character in Text; 0 when there are
    ' fewer.
    Private Shared Function GetPosOfNthCharacter(ByVal Text As String, ByVal Character As String, ByVal N As Integer) As Integer
        Dim Pos As Integer = -1
        For i As Integer = 1 To N
            Pos = Text.IndexOf(Character, Pos + 1, StringComparison.Ordinal)
            If Pos < 0 Then Return 0
        Next
        Return Pos + 1
    End Function

    ' The keys found in only one of the two lists (objects added or removed), in ChangedItems
    ' from 1, and their number.
    Private Shared Sub CompareLists(ByVal ParentList As SortedList(Of Integer, Integer), ByVal ScenarioList As SortedList(Of Integer, Integer), ByRef NumChanged As Integer, ByRef ChangedItems() As Integer)
        Dim Changed As New List(Of Integer)
        For Each Key As Integer In ScenarioList.Keys
            If Not ParentList.ContainsKey(Key) Then Changed.Add(Key)
        Next
        For Each Key As Integer In ParentList.Keys
            If Not ScenarioList.ContainsKey(Key) Then Changed.Add(Key)
        Next
        NumChanged = Changed.Count
        ReDim ChangedItems(NumChanged)
        For i As Integer = 1 To NumChanged
            ChangedItems(i) = Changed(i - 1)
        Next
    End Sub

    Private Shared Sub HourglassOn()
        Cursor.Current = Cursors.WaitCursor
    End Sub

    Private Shared Sub HourglassOff()
        Cursor.Current = Cursors.Default
    End Sub

End Class

' File kinds of BuildFilePath.
Friend NotInheritable Class AFT_File
    Friend Enum AFTfileTypeIndex
        ProgramFiles = 1
        ProjectFiles = 2
        XMLDataFiles = 2
    End Enum
End Class
