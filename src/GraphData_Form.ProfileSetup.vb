' Handles the profile setup controls of the graph data form: the animation radio buttons, the
' max/min combo, the steady-state check box and the select-all button. Most handlers follow one
' round trip. When LoadFlag is False they first remember which pipes are checked in
' chklst_ProfilePipes, as a Boolean array indexed by pipe index. They also remember which groups
' are checked in column 0 of GRD_ProfilePipes, indexed by the group number in each row's RowData.
' They then rebuild the list and grid through a LoadPipesIntoList call and SetupProfileGrid, and
' re-check the same pipes and groups. Changes are flagged through the shared DirtySet field, and
' ValidateMe ends the animation, max/min and select-all handlers.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports VB = Microsoft.VisualBasic

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

#Region "Profile Setup Methods"

    ''' <summary>
    ''' Shared CheckedChanged handler for the three animation radio buttons, told apart by comparing
    ''' sender. The error label is cleared for the button losing its check too, but only the newly
    ''' checked button goes past the next line, so switching options does the reload once rather
    ''' than twice.
    ''' </summary>
    Private Sub opt_ProfileAnimateCheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        lbl_Error.Text = ""
        If (CType(sender, RadioButton)).Checked = False Then Exit Sub

        Dim PipeList() As Boolean
        Dim GroupList() As Boolean
        Dim i As Integer, j As Integer
        Dim RedoFlag As Boolean = False

        If sender Is Opt_ProfileAnimateOutput Then

            'Capture any selections and store as an array
            Dim lstloaded As Boolean = False
            ' The snapshot is taken only when LoadFlag is False, and the restore below also
            ' requires LoadFlag to be False, so PipeList and GroupList are never read while
            ' unallocated.
            If LoadFlag = False Then
                ' PipeList runs from 0 to MaxPipeIndex and is keyed by pipe index rather than list
                ' position, so selections survive a reload that reorders or filters the list.
                ReDim PipeList(MaxPipeIndex)
                With chklst_ProfilePipes
                    For i = 0 To .Items.Count - 1
                        ' An item whose Value gives no usable pipe index, or one outside PipeList,
                        ' raises here and is skipped by the empty Catch, so its check state is
                        ' simply not remembered.
                        Try
                            PipeList(PipeIndexFromTag(chklst_ProfilePipes.Items(i).Value)) = .GetItemChecked(i)
                        Catch ex As Exception
                        End Try
                    Next
                End With

                'Capture any selections and store as an array
                If WkspGroups.NumGroups > 0 Then
                    ' GroupList gets NumGroups+1 slots so it can be indexed straight by group
                    ' number; slot 0 is never read back, as the restore loop starts at 1.
                    ReDim GroupList(WkspGroups.NumGroups)
                    With GRD_ProfilePipes
                        ' Starting at 1 skips row 0 of the grid; column 0 holds the check box and
                        ' RowData holds the group number used as the array index.
                        For j = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, j, 0, j, 0) = CellCheckedSettings.flexChecked Then
                                GroupList(.RowData(j)) = True
                            End If
                        Next j
                    End With
                End If

            End If

            'Reload pipe list
            If cmb_ProfilePathType.SelectedIndex = 0 Then
                ' For path type 0 the list is rebuilt through LoadPipesIntoListDisabled when not
                ' every station is in the output or when the list is still empty; otherwise the
                ' current list and its checks are kept and lstloaded stays False, so no restore
                ' runs.
                If AllStationsInOutput = False Or chklst_ProfilePipes.Items.Count = 0 Then
                    LoadPipesIntoListDisabled(chklst_ProfilePipes, True, True, True)
                    SetupProfileGrid()
                    lstloaded = True
                End If
            Else
                ' For the other path types an empty list alone does not force a reload; only
                ' AllStationsInOutput being False does.
                If AllStationsInOutput = False Then
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, True, pipeListLoadType.All, -1)
                    SetupProfileGrid()
                    lstloaded = True
                End If

            End If

            'Loop through the array and check those pipes that were selected
            If LoadFlag = False And lstloaded = True Then
                With chklst_ProfilePipes
                    ' Walks pipe indexes 1 to MaxPipeIndex, finds each remembered pipe's new list
                    ' position by its number, and skips pipes no longer listed, for which
                    ' AFTListGetIndex gives below 0. Slot 0 of PipeList is never restored.
                    For i = 1 To MaxPipeIndex
                        If PipeList(i) = True Then
                            j = chklst_ProfilePipes.AFTListGetIndex(PipeObj(i).Number)
                            If j >= 0 Then
                                .SetItemChecked(j, True)
                            End If
                        End If
                    Next

                End With

                'Loop through the array and check those pipes that were selected
                If WkspGroups.NumGroups > 0 Then
                    With GRD_ProfilePipes
                        ' Each remembered group is re-checked on every grid row whose RowData
                        ' equals its number, so if several rows carry the same group, all of them
                        ' are checked.
                        For i = 1 To WkspGroups.NumGroups
                            If GroupList(i) = True Then
                                For j = 1 To .Rows - 1
                                    If .RowData(j) = i Then
                                        .Cell(CellPropertySettings.flexcpChecked, j, 0, j, 0) = CellCheckedSettings.flexChecked
                                    End If
                                Next
                            End If
                        Next

                    End With
                End If
            End If
            ' OwnerDrawFixed makes the list raise DrawItem for each item so its items are painted
            ' by handler code; it is set every time output animation is chosen, whether or not the
            ' list was reloaded.
            chklst_ProfilePipes.DrawMode = DrawMode.OwnerDrawFixed

            For i = 0 To chklst_ProfilePipes.Items.Count - 1
                If chklst_ProfilePipes.Items(i).Name.ToString.Substring(0, 1) = "*" Then
                    RedoFlag = True
                End If
            Next i

            ' Runs after the list and grid have been rebuilt and the remembered selections put
            ' back.
            ProfileDisabledPipesCheck()
            DirtySet = True
        End If

        ' Solver and None share one path. Here the list is always reloaded through
        ' LoadPipesIntoList with the fourth argument False, so the restore always runs when
        ' LoadFlag is False. The whole path sits in a Try with an empty Catch, so a failure
        ' anywhere in capture, reload or restore ends it quietly, and DirtySet is still set
        ' afterwards.
        If sender Is Opt_ProfileAnimateSolver Or sender Is opt_ProfileAnimateNone Then
            Try
                'Capture any selections and store as an array
                Dim lstloaded As Boolean = False
                If LoadFlag = False Then
                    ReDim PipeList(MaxPipeIndex)
                    With chklst_ProfilePipes
                        For i = 0 To .Items.Count - 1
                            Try
                                PipeList(PipeIndexFromTag(chklst_ProfilePipes.Items(i).Value)) = .GetItemChecked(i)
                            Catch ex As Exception

                            End Try
                        Next
                    End With

                    'Capture any selections and store as an array
                    If WkspGroups IsNot Nothing Then
                        If WkspGroups.NumGroups > 0 Then
                            ReDim GroupList(WkspGroups.NumGroups)
                            With GRD_ProfilePipes
                                For j = 1 To .Rows - 1
                                    If .Cell(CellPropertySettings.flexcpChecked, j, 0, j, 0) = CellCheckedSettings.flexChecked Then
                                        GroupList(.RowData(j)) = True
                                    End If
                                Next j
                            End With
                        End If
                    End If

                End If

                'Reload pipe list
                If cmb_ProfilePathType.SelectedIndex = 0 Then
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All, -1)
                    SetupProfileGrid()
                    lstloaded = True
                Else
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All, -1)
                    SetupProfileGrid()
                    lstloaded = True
                End If

                'Loop through the array and check those pipes that were selected
                If LoadFlag = False And lstloaded = True Then
                    With chklst_ProfilePipes
                        For i = 1 To MaxPipeIndex
                            If PipeList(i) = True Then
                                j = chklst_ProfilePipes.AFTListGetIndex(PipeObj(i).Number)
                                If j >= 0 Then
                                    .SetItemChecked(j, True)
                                End If
                            End If
                        Next
                    End With

                    'Loop through the array and check those pipes that were selected
                    If WkspGroups Is Nothing Then Exit Try
                    If WkspGroups.NumGroups > 0 Then
                        With GRD_ProfilePipes
                            For i = 1 To WkspGroups.NumGroups
                                If GroupList(i) = True Then
                                    For j = 1 To .Rows - 1
                                        If .RowData(j) = i Then
                                            .Cell(CellPropertySettings.flexcpChecked, j, 0, j, 0) = CellCheckedSettings.flexChecked
                                        End If
                                    Next
                                End If
                            Next

                        End With
                    End If
                End If
            Catch ex As Exception

            End Try

            DirtySet = True

        End If

        ValidateMe()
    End Sub

    ''' <summary>
    ''' Only combo indexes 1 and 3 do work here; any other index just revalidates. Index 1 is
    ''' matched by two consecutive blocks that each run the same capture, reload and restore, and
    ''' only the second sets DirtySet, so choosing index 1 goes through the round trip twice.
    ''' </summary>
    Private Sub cmb_ProfieMaxMin_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim i As Integer, j As Integer

        Dim GroupList() As Boolean
        If cmb_ProfileMaxMin.SelectedIndex = 1 Then
            Dim PipeList() As Boolean
            Dim lstloaded As Boolean = False
            If LoadFlag = False Then
                ReDim PipeList(MaxPipeIndex)
                With chklst_ProfilePipes
                    For i = 0 To .Items.Count - 1
                        ' The Length test keeps an index beyond MaxPipeIndex from being written
                        ' without relying on the Catch; a negative index still passes the test,
                        ' raises on the write and is skipped by the Catch.
                        Try
                            ' The item Value is the pipe number, kept by the pipe's index as in the
                            ' output branch.
                            If PipeList.Length > PipeIndexFromTag(chklst_ProfilePipes.Items(i).Value) Then
                                PipeList(PipeIndexFromTag(chklst_ProfilePipes.Items(i).Value)) = .GetItemChecked(i)
                            End If
                        Catch ex As Exception

                        End Try
                    Next
                End With

                'Capture any selections and store as an array
                If WkspGroups.NumGroups > 0 Then
                    ReDim GroupList(WkspGroups.NumGroups)
                    With GRD_ProfilePipes
                        For j = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, j, 0, j, 0) = CellCheckedSettings.flexChecked Then
                                GroupList(.RowData(j)) = True
                            End If
                        Next j
                    End With
                End If

            End If

            'Reload pipe list
            If cmb_ProfilePathType.SelectedIndex = 0 Then
                ' And binds tighter than Or, so this reads (output animation checked And not all
                ' stations in output) Or list empty. For example, with output animation checked,
                ' all stations in output and an empty list, (True And False) Or True gives True
                ' and the list is reloaded; with the same settings and a filled list it gives
                ' False and the list is kept.
                If Opt_ProfileAnimateOutput.Checked = True And AllStationsInOutput = False Or chklst_ProfilePipes.Items.Count = 0 Then
                    ' Unlike the output radio handler, this reload always uses LoadPipesIntoList
                    ' with the fourth argument False, never the Disabled variant.
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All, -1)
                    SetupProfileGrid()
                    lstloaded = True
                End If
            Else
                ' With no Or term here, only output animation combined with AllStationsInOutput
                ' being False causes a reload.
                If Opt_ProfileAnimateOutput.Checked = True And AllStationsInOutput = False Then
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All, -1)
                    SetupProfileGrid()
                    lstloaded = True

                End If

            End If

            'Loop through the array and check those pipes that were selected
            If LoadFlag = False And lstloaded = True Then
                With chklst_ProfilePipes
                    For i = 1 To MaxPipeIndex
                        If PipeList(i) = True Then
                            ' Like the output branch, this restore looks up the list by
                            ' PipeObj(i).Number.
                            j = chklst_ProfilePipes.AFTListGetIndex(PipeObj(i).Number)
                            If j >= 0 Then
                                .SetItemChecked(j, True)
                            End If
                        End If
                    Next

                End With

                'Loop through the array and check those pipes that were selected
                If WkspGroups.NumGroups > 0 Then
                    With GRD_ProfilePipes
                        For i = 1 To WkspGroups.NumGroups
                            If GroupList(i) = True Then
                                For j = 1 To .Rows - 1
                                    If .RowData(j) = i Then
                                        .Cell(CellPropertySettings.flexcpChecked, j, 0, j, 0) = CellCheckedSettings.flexChecked
                                    End If
                                Next
                            End If
                        Next

                    End With
                End If
            End If
        End If

        ' Second pass for index 1, with the same steps as the block above; it starts from whatever
        ' the first pass left in the list and grid.
        If cmb_ProfileMaxMin.SelectedIndex = 1 Then
            Dim PipeList() As Boolean
            Dim lstloaded As Boolean = False
            If LoadFlag = False Then
                ReDim PipeList(MaxPipeIndex)
                With chklst_ProfilePipes
                    For i = 0 To .Items.Count - 1
                        Try
                            If PipeList.Length > PipeIndexFromTag(chklst_ProfilePipes.Items(i).Value) Then
                                PipeList(PipeIndexFromTag(chklst_ProfilePipes.Items(i).Value)) = .GetItemChecked(i)
                            End If
                        Catch ex As Exception

                        End Try
                    Next
                End With

                'Capture any selections and store as an array
                If WkspGroups.NumGroups > 0 Then
                    ReDim GroupList(WkspGroups.NumGroups)
                    With GRD_ProfilePipes
                        For j = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, j, 0, j, 0) = CellCheckedSettings.flexChecked Then
                                GroupList(.RowData(j)) = True
                            End If
                        Next j
                    End With
                End If

            End If

            'Reload pipe list
            If cmb_ProfilePathType.SelectedIndex = 0 Then
                If Opt_ProfileAnimateOutput.Checked = True And AllStationsInOutput = False Or chklst_ProfilePipes.Items.Count = 0 Then
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All, -1)
                    SetupProfileGrid()
                    lstloaded = True
                End If

            Else
                If Opt_ProfileAnimateOutput.Checked = True And AllStationsInOutput = False Then
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All, -1)
                    SetupProfileGrid()
                    lstloaded = True

                End If
            End If

            'Loop through the array and check those pipes that were selected
            If LoadFlag = False And lstloaded = True Then
                With chklst_ProfilePipes
                    For i = 1 To MaxPipeIndex
                        If PipeList(i) = True Then
                            j = chklst_ProfilePipes.AFTListGetIndex(PipeObj(i).Number)
                            If j >= 0 Then
                                .SetItemChecked(j, True)
                            End If
                        End If
                    Next

                End With

                'Loop through the array and check those pipes that were selected
                If WkspGroups.NumGroups > 0 Then
                    With GRD_ProfilePipes
                        For i = 1 To WkspGroups.NumGroups
                            If GroupList(i) = True Then
                                For j = 1 To .Rows - 1
                                    If .RowData(j) = i Then
                                        .Cell(CellPropertySettings.flexcpChecked, j, 0, j, 0) = CellCheckedSettings.flexChecked
                                    End If
                                Next
                            End If
                        Next

                    End With
                End If
            End If

            ' Of the max/min blocks, only this one and the index 3 block mark the form dirty.
            DirtySet = True
        End If

        ' Index 3 runs the same round trip but without the Length test, so an index outside
        ' PipeList is left to the Catch, as in the radio handler.
        If cmb_ProfileMaxMin.SelectedIndex = 3 Then
            Dim PipeList() As Boolean
            Dim lstloaded As Boolean = False
            If LoadFlag = False Then
                ReDim PipeList(MaxPipeIndex)
                With chklst_ProfilePipes
                    For i = 0 To .Items.Count - 1
                        Try
                            PipeList(PipeIndexFromTag(chklst_ProfilePipes.Items(i).Value)) = .GetItemChecked(i)
                        Catch ex As Exception

                        End Try
                    Next
                End With

                'Capture any selections and store as an array
                If WkspGroups.NumGroups > 0 Then
                    ReDim GroupList(WkspGroups.NumGroups)
                    With GRD_ProfilePipes
                        For j = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, j, 0, j, 0) = CellCheckedSettings.flexChecked Then
                                GroupList(.RowData(j)) = True
                            End If
                        Next j
                    End With
                End If

            End If

            'Reload pipe list
            If cmb_ProfilePathType.SelectedIndex = 0 Then
                If Opt_ProfileAnimateOutput.Checked = True And AllStationsInOutput = False Or chklst_ProfilePipes.Items.Count = 0 Then
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All, -1)
                    SetupProfileGrid()
                    lstloaded = True
                End If

            Else
                If Opt_ProfileAnimateOutput.Checked = True And AllStationsInOutput = False Then
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All, -1)
                    SetupProfileGrid()
                    lstloaded = True

                End If
            End If

            'Loop through the array and check those pipes that were selected
            If LoadFlag = False And lstloaded = True Then
                With chklst_ProfilePipes
                    For i = 1 To MaxPipeIndex
                        If PipeList(i) = True Then
                            j = chklst_ProfilePipes.AFTListGetIndex(PipeObj(i).Number)
                            If j >= 0 Then
                                .SetItemChecked(j, True)
                            End If
                        End If
                    Next

                End With

                'Loop through the array and check those pipes that were selected
                If WkspGroups.NumGroups > 0 Then
                    With GRD_ProfilePipes
                        For i = 1 To WkspGroups.NumGroups
                            If GroupList(i) = True Then
                                For j = 1 To .Rows - 1
                                    If .RowData(j) = i Then
                                        .Cell(CellPropertySettings.flexcpChecked, j, 0, j, 0) = CellCheckedSettings.flexChecked
                                    End If
                                Next
                            End If
                        Next

                    End With
                End If
            End If

            DirtySet = True

        End If

        ' Runs for every combo index, including those that changed nothing.
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Acts only when chk_ProfileSteadyState becomes checked; unchecking it returns at once,
    ''' without reloading or setting DirtySet. Otherwise it runs the same capture, reload and
    ''' restore as the max/min handler.
    ''' </summary>
    Private Sub OPT_ParameterProfile_SteadyState_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If chk_ProfileSteadyState.Checked = False Then Exit Sub

        Dim PipeList() As Boolean
        Dim GroupList() As Boolean
        Dim i As Integer, j As Integer
        Dim lstloaded As Boolean = False

        If LoadFlag = False Then
            ReDim PipeList(MaxPipeIndex)
            With chklst_ProfilePipes
                For i = 0 To .Items.Count - 1
                    Try
                        ' The item Value is the pipe number, kept by the pipe's index as in the
                        ' output branch.
                        PipeList(PipeIndexFromTag(chklst_ProfilePipes.Items(i).Value)) = .GetItemChecked(i)
                    Catch ex As Exception

                    End Try
                Next
            End With

            'Capture any selections and store as an array
            If WkspGroups.NumGroups > 0 Then
                ReDim GroupList(WkspGroups.NumGroups)
                With GRD_ProfilePipes
                    For j = 1 To .Rows - 1
                        If .Cell(CellPropertySettings.flexcpChecked, j, 0, j, 0) = CellCheckedSettings.flexChecked Then
                            GroupList(.RowData(j)) = True
                        End If
                    Next j
                End With
            End If

        End If

        'Reload pipe list
        If cmb_ProfilePathType.SelectedIndex = 0 Then
            ' Same reload rule as the max/min handler: (output animation checked And not all
            ' stations in output) Or list empty.
            If Opt_ProfileAnimateOutput.Checked = True And AllStationsInOutput = False Or chklst_ProfilePipes.Items.Count = 0 Then
                LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All, -1)
                SetupProfileGrid()
                lstloaded = True
            End If
        Else
            If Opt_ProfileAnimateOutput.Checked = True And AllStationsInOutput = False Then
                LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All, -1)
                SetupProfileGrid()
                lstloaded = True

            End If
        End If

        'Loop through the array and check those pipes that were selected
        If LoadFlag = False And lstloaded = True Then
            With chklst_ProfilePipes
                For i = 1 To MaxPipeIndex
                    If PipeList(i) = True Then
                        j = chklst_ProfilePipes.AFTListGetIndex(PipeObj(i).Number)
                        If j >= 0 Then
                            .SetItemChecked(j, True)
                        End If
                    End If
                Next

            End With

            'Loop through the array and check those pipes that were selected
            If WkspGroups.NumGroups > 0 Then
                With GRD_ProfilePipes
                    For i = 1 To WkspGroups.NumGroups
                        If GroupList(i) = True Then
                            For j = 1 To .Rows - 1
                                If .RowData(j) = i Then
                                    .Cell(CellPropertySettings.flexcpChecked, j, 0, j, 0) = CellCheckedSettings.flexChecked
                                End If
                            Next
                        End If
                    Next

                End With
            End If
        End If

        ' The Tag is set to paramValSteadyState each time the box is checked, after the list work
        ' has finished.
        chk_ProfileSteadyState.Tag = paramValEnum.paramValSteadyState
        DirtySet = True
    End Sub

    ''' <summary>
    ''' Path type 0 acts on the pipe list and path type 1 on the group grid; any other path type
    ''' only revalidates. DirtySet is worked out only while it is still False: the current selection
    ''' is stored in NumSelectedObjects and SelectedObjects before the change and compared with the
    ''' selection after it, and DirtySet takes the result of that comparison.
    ''' </summary>
    Private Sub BTN_SelectListProfile_All_Click(ByVal sender As Object, ByVal e As EventArgs)
        Select Case cmb_ProfilePathType.SelectedIndex
            Case 0
                If Not DirtySet Then StoreListSelections(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
                SelectList(0, chklst_ProfilePipes, False)
                If Not DirtySet Then DirtySet = CheckListSelectionChanged(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
            Case 1
                ' With one row or fewer there are no group rows below row 0, so there is nothing
                ' to check and validation is skipped too.
                If GRD_ProfilePipes.Rows <= 1 Then Exit Sub
                If Not DirtySet Then StoreGridSelections(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
                With GRD_ProfilePipes
                    ' A single Cell call over the range from row 1 to the last row in column 0
                    ' checks every group at once.
                    .Cell(CellPropertySettings.flexcpChecked, 1, 0, .Rows - 1, 0) = CellCheckedSettings.flexChecked
                End With
                If Not DirtySet Then DirtySet = CheckGridSelectionChanged(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
        End Select
        ValidateMe()

    End Sub

#End Region

End Class
