' The Excel export settings saved with the model, and the lists of errors and completed tasks an
' export builds for its guide sheet.
Partial Friend Class ExcelExportManager

    ' 0 attaches to the open Excel, 1 opens or creates the workbook at WorkBookPathName.
    Friend FileLocationType As Integer
    Friend WorkBookPathName As String = ""
    Friend OpenWhenAdding As Boolean = True
    Friend ForExistingItems As ExcelExportExistingItemEnum = ExcelExportExistingItemEnum.Ask
    Friend AutoExportAfterRun As Boolean
    Friend ExportGuide As Boolean = True
    ' 1 exports each batch scenario on its own, 2 all of them into one workbook.
    Friend BatchExportMode As Integer
    Friend ShowSheetCellOverwrites As Boolean = True
    Friend ClearSheetData As Boolean

    ' Per scenario, a header line and then its entries, each list ending with "DONE".
    Private ReadOnly ErrorList As New List(Of String)
    Private ReadOnly CompletedTaskList As New List(Of String)
    Private ReadOnly CombinedList As New List(Of String)
    ' The scenarios exported in a batch run, a line each.
    Private ReadOnly TableOfContentsList As New List(Of String)

    Private Sub AddError(ByVal Text As String)
        ErrorList.Add(If(Text = "DONE", Text, "        " & Text))
    End Sub

    Private Sub AddCompletedTask(ByVal Text As String)
        CompletedTaskList.Add(If(Text = "DONE", Text, "        " & Text))
    End Sub

    ' Opens the active scenario's part of both lists.
    Private Sub AddScenarioHeaders()
        Dim Header As String = "    Scenario """ & ScenarioMgr.ActiveScenario.FullPath & """"
        ErrorList.Add(Header)
        CompletedTaskList.Add(Header)
        TableOfContentsList.Add(ScenarioMgr.ActiveScenario.FullPath)
    End Sub

    Private Sub ClearCombinedList()
        CombinedList.Clear()
    End Sub

    ' Joins the errors and the completed tasks from the scenario part numbered StartScenario (a
    ' part starts at a header line) into the combined list; the indexes of the first entries
    ' taken from each list come back.
    Private Sub BuildCombinedList(ByVal IsBatchMode As Boolean, ByVal WithTitles As Boolean, ByVal StartScenario As Integer, ByRef ErrorStart As Integer, ByRef TaskStart As Integer)
        ErrorStart = PartStart(ErrorList, StartScenario)
        TaskStart = PartStart(CompletedTaskList, StartScenario)
        If WithTitles Then CombinedList.Add("Errors")
        For i As Integer = ErrorStart To ErrorList.Count - 1
            If ErrorList(i) <> "DONE" Then CombinedList.Add(ErrorList(i))
        Next
        CombinedList.Add("")
        If WithTitles Then CombinedList.Add("Completed Tasks")
        For i As Integer = TaskStart To CompletedTaskList.Count - 1
            If CompletedTaskList(i) <> "DONE" Then CombinedList.Add(CompletedTaskList(i))
        Next
    End Sub

    Private Shared Function PartStart(ByVal List As List(Of String), ByVal Part As Integer) As Integer
        Dim n As Integer = -1
        For i As Integer = 0 To List.Count - 1
            If List(i).StartsWith("    Scenario ") Then
                n += 1
                If n = Part Then Return i
            End If
        Next
        Return 0
    End Function

    Private Function GetCombinedList() As List(Of String)
        Return New List(Of String)(CombinedList)
    End Function

End Class

' The values the system data's variable property and constant density settings take.
Friend NotInheritable Class SystemPropertiesNS
    Friend Enum VariableEnum
        varPROPERTIESDENSITY = 0
        varPROPERTIESVISCOSITY = 1
        varPROPERTIESVAPORPRESSURE = 2
        varTEMPERATUREDEPENDENT = 3
    End Enum
    Friend Enum BooleanEnum
        No = 0
        Yes = -1
    End Enum
End Class
