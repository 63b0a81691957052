Imports C1.Win.C1FlexGrid.Classic

'############################################################################################################
' The CommonControls helpers that pick the items of a list or the rows of a grid that stand for
' model objects: all, none, the reverse, or the pipes or junctions selected on the Workspace.
'############################################################################################################

Partial Friend Module CommonControls

    Friend Enum ListSelectEnum
        ListSelectAll = -1
        ListSelectNone = 0
        ListSelectInvert = 1
        ListSelectWorkspacePipes = 2
        ListSelectWorkspaceJcts = 3
    End Enum

    ' True when the object an item or row stands for (by its index with ByIndex, else its number)
    ' is selected on the Workspace.
    Private Function ObjectSelected(ByVal Code As Integer, ByVal Key As Integer, ByVal ByIndex As Boolean) As Boolean
        If Code = ListSelectEnum.ListSelectWorkspacePipes Then
            Dim i As Integer = If(ByIndex, Key, Workspace_Mod.PipeIndexFromTag(Key))
            Return i > 0 AndAlso i <= MaxPipeIndex AndAlso PipeObj(i).Selected
        End If
        Dim j As Integer = If(ByIndex, Key, Workspace_Mod.JctIndexFromTag(Key))
        Return j > 0 AndAlso j <= MaxJctIndex AndAlso JctObj(j).Selected
    End Function

    ' Checks (or, in a plain list, selects) the items by Code: all, none, the reverse, or those of
    ' the Workspace's selected pipes or junctions. An item's value is its object's index with
    ' ByIndex, else its number.
    Friend Sub ListSelect(ByVal Code As Integer, ByVal List As ListBox, Optional ByVal ByIndex As Boolean = False)
        Dim chk As CheckedListBox = TryCast(List, CheckedListBox)
        List.BeginUpdate()
        For i As Integer = 0 To List.Items.Count - 1
            Dim was As Boolean = If(chk IsNot Nothing, chk.GetItemChecked(i), List.GetSelected(i))
            Dim v As Boolean
            Select Case Code
                Case ListSelectEnum.ListSelectAll : v = True
                Case ListSelectEnum.ListSelectNone : v = False
                Case ListSelectEnum.ListSelectInvert : v = Not was
                Case Else
                    Dim item As AFTListItem = TryCast(List.Items(i), AFTListItem)
                    v = item IsNot Nothing AndAlso ObjectSelected(Code, item.Value, ByIndex)
            End Select
            If chk IsNot Nothing Then
                chk.SetItemChecked(i, v)
            ElseIf List.SelectionMode <> SelectionMode.One OrElse v Then
                List.SetSelected(i, v)
            End If
        Next
        List.EndUpdate()
    End Sub

    ' The same for the check boxes in column 1 of a grid whose row data hold the objects.
    Friend Sub GridSelect(ByVal Code As Integer, ByVal Grid As C1FlexGridClassic, Optional ByVal ByIndex As Boolean = True)
        For r As Integer = Grid.FixedRows To Grid.Rows - 1
            Dim v As Boolean
            Select Case Code
                Case ListSelectEnum.ListSelectAll : v = True
                Case ListSelectEnum.ListSelectNone : v = False
                Case ListSelectEnum.ListSelectInvert : v = Not IsChecked(Grid, r, 1)
                Case Else
                    Dim d As Object = Grid.RowData(r)
                    v = d IsNot Nothing AndAlso IsNumeric(d) AndAlso ObjectSelected(Code, CInt(d), ByIndex)
            End Select
            Grid.Cell(CellPropertySettings.flexcpChecked, r, 1) = If(v, CellCheckedSettings.flexChecked, CellCheckedSettings.flexUnchecked)
        Next
    End Sub

End Module
