' Manages the gradeline and solution-component selection controls of GraphData_Form, plus the XTS
' time-range radio buttons. When the profile max/min combo or the steady-state check changes, the
' gradeline handlers first record which pipes in chklst_GradelinePipes and which group rows in
' GRD_GradelinePipes are checked. They may then reload the list and grid, and afterwards re-check
' the same pipes and groups so the user's choice survives the reload. The
' All/None/Invert/Special/Workspace buttons act on either the list or the grid, depending on
' cmb_ProfilePathType, and compare before-and-after snapshots to decide whether to raise DirtySet.
' Option Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text


Imports EGIS.ShapeFileLib


Imports NationalInstruments.Common
Imports NationalInstruments.Analysis.SignalGeneration


Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls

Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Native
Imports Northwoods.Go
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid
Imports Northwoods.Go.Draw


Imports System.Windows
Imports System.Web


Imports System.Management

Imports System.Runtime.CompilerServices



Imports ArrayExtensions

Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet.Model
Imports DevExpress.XtraRichEdit.Model
Imports DevExpress.XtraExport.Helpers


Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Form-level controls for the XTS time-range choice and the solution-components checklist;
    ''' WithEvents lets their events be bound to handlers in this class.
    ''' </summary>
    Public WithEvents opt_XTSTimeRange_UserSpecified As System.Windows.Forms.RadioButton
    Public WithEvents opt_XTSTimeRange_AllTimes As System.Windows.Forms.RadioButton
    Public WithEvents txt_XTSTimeRangeStop As System.Windows.Forms.TextBox
    Public WithEvents txt_XTSTimeRangeStart As System.Windows.Forms.TextBox
    Public WithEvents chklst_SolutionsComponents As CodeBase.AFTCheckedListBox

    ''' <summary>
    ''' Runs the same record, reload and restore sequence for cmb_ProfileMaxMin indexes 2, 1 and 3,
    ''' in that order; index 0 runs none of them. Unlike the steady-state handler, it does not call
    ''' ValidateMe.
    ''' </summary>
    Private Sub OPT_ParameterGradeline_Max_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


        Dim FirstPass As Boolean
        Dim i As Integer
        Dim p As Integer
        Dim PipesBefore() As Boolean
        Dim GroupChecked() As Boolean
        Dim PipeIndex As Integer

        ' Block for index 2. The blocks for indexes 1 and 3 below repeat it, except that only this
        ' one guards the array bound explicitly.
        If cmb_ProfileMaxMin.SelectedIndex = 2 Then
            FirstPass = False
            ' The snapshot is taken only outside loading. The restore step further down has the
            ' same LoadFlag test, so it never reads the arrays when they were not allocated.
            If LoadFlag = False Then

                ' Indexed by pipe number (each item's Value), not by list position, so checks can
                ' be matched again after the list is rebuilt in a different order. Valid indexes
                ' run 0..MaxPipeIndex.
                ReDim PipesBefore(MaxPipeIndex)

                With chklst_GradelinePipes
                    For i = 0 To .Items.Count - 1

                        Try
                            ' Stores a check only when the pipe number fits the array. For
                            ' example, with MaxPipeIndex 10 the length is 11, so Value 11 is
                            ' skipped. Any other failure, such as a Value that cannot be used as
                            ' an index, is swallowed by the Catch and that item is simply not
                            ' recorded.
                            If PipesBefore.Length > chklst_GradelinePipes.Items(i).Value Then
                                PipesBefore(chklst_GradelinePipes.Items(i).Value) = .GetItemChecked(i)
                            End If
                        Catch ex As Exception

                        End Try
                    Next i
                End With

                If WkspGroups.NumGroups > 0 Then
                    ' Sized 0..NumGroups and indexed by the group number held in each row's
                    ' RowData. Row 0 is never read, so scans start at row 1.
                    ReDim GroupChecked(WkspGroups.NumGroups)
                    With GRD_GradelinePipes
                        For p = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, p, 0) = CellCheckedSettings.flexChecked Then
                                GroupChecked(.RowData(p)) = True
                            End If
                        Next p
                    End With
                End If

            End If


            If cmb_ProfilePathType.SelectedIndex = 0 Then
                ' And binds tighter than Or, so this reads (animate checked and not
                ' AllStationsInOutput) or list empty. For example, with animate off and an empty
                ' list, the list still reloads; with animate off and a filled list, nothing
                ' reloads.
                If OPT_GradelineAnimateOutput.Checked And AllStationsInOutput = False Or chklst_GradelinePipes.Items.Count = 0 Then
                    LoadPipesIntoList(chklst_GradelinePipes, True, True)
                    SetupGradelineGrid(False)
                    FirstPass = True
                End If
            Else
                ' For other path types an empty list alone does not trigger a reload, and the
                ' second LoadPipesIntoList argument is False instead of True.
                If OPT_GradelineAnimateOutput.Checked And AllStationsInOutput = False Then
                    LoadPipesIntoList(chklst_GradelinePipes, False, True)
                    SetupGradelineGrid(False)
                    FirstPass = True
                End If
            End If

            ' Restores only after a reload actually happened (FirstPass). Otherwise the list still
            ' holds the user's checks and nothing needs doing.
            If LoadFlag = False And FirstPass = True Then
                With chklst_GradelinePipes
                    ' Starts at 1, so a check recorded for pipe number 0 is never restored.
                    ' AFTListGetIndex maps a pipe number back to its new list position, and a
                    ' negative result means the pipe is no longer listed, so it is skipped.
                    For i = 1 To MaxPipeIndex
                        If PipesBefore(i) = True Then
                            PipeIndex = chklst_GradelinePipes.AFTListGetIndex(i)
                            If PipeIndex >= 0 Then .SetItemChecked(PipeIndex, True)
                        End If
                    Next i
                End With

                If WkspGroups.NumGroups > 0 Then
                    With GRD_GradelinePipes
                        ' For each group that was checked, every row whose RowData equals that
                        ' group is re-checked. Several rows sharing a group all end up checked,
                        ' and groups with no row are ignored.
                        For p = 1 To WkspGroups.NumGroups
                            If GroupChecked(p) = True Then
                                For i = 1 To .Rows - 1
                                    If .RowData(i) = p Then
                                        .Cell(CellPropertySettings.flexcpChecked, i, 0) = CellCheckedSettings.flexChecked
                                    End If
                                Next i
                            End If
                        Next p
                    End With
                End If
            End If
        End If
        ' This sits outside the index-2 block, so DirtySet is raised on every call, even when the
        ' index is 0 and nothing else ran.
        DirtySet = True

        ' Same sequence for index 1. There is no length guard here, so a pipe number past
        ' MaxPipeIndex raises inside the Try and is dropped by the Catch.
        If cmb_ProfileMaxMin.SelectedIndex = 1 Then
            FirstPass = False
            If LoadFlag = False Then

                ReDim PipesBefore(MaxPipeIndex)

                With chklst_GradelinePipes
                    For i = 0 To .Items.Count - 1

                        Try
                            ' An out-of-range Value falls through to the empty Catch, so only
                            ' in-range pipes are recorded.
                            PipesBefore(chklst_GradelinePipes.Items(i).Value) = .GetItemChecked(i)
                        Catch ex As Exception

                        End Try

                    Next i
                End With

                If WkspGroups.NumGroups > 0 Then
                    ReDim GroupChecked(WkspGroups.NumGroups)
                    With GRD_GradelinePipes
                        For p = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, p, 0) = CellCheckedSettings.flexChecked Then
                                GroupChecked(.RowData(p)) = True
                            End If
                        Next p
                    End With
                End If
            End If

            If cmb_ProfilePathType.SelectedIndex = 0 Then
                If OPT_GradelineAnimateOutput.Checked And AllStationsInOutput = False Or chklst_GradelinePipes.Items.Count = 0 Then
                    LoadPipesIntoList(chklst_GradelinePipes, True, True)
                    SetupGradelineGrid(False)
                    FirstPass = True
                End If
            Else
                If OPT_GradelineAnimateOutput.Checked And AllStationsInOutput = False Then
                    LoadPipesIntoList(chklst_GradelinePipes, False, True)
                    SetupGradelineGrid(False)
                    FirstPass = True
                End If
            End If

            If LoadFlag = False And FirstPass = True Then
                With chklst_GradelinePipes
                    For i = 1 To MaxPipeIndex
                        If PipesBefore(i) = True Then
                            PipeIndex = chklst_GradelinePipes.AFTListGetIndex(i)
                            If PipeIndex >= 0 Then .SetItemChecked(PipeIndex, True)
                        End If
                    Next i
                End With

                If WkspGroups.NumGroups > 0 Then
                    With GRD_GradelinePipes
                        For p = 1 To WkspGroups.NumGroups
                            If GroupChecked(p) = True Then
                                For i = 1 To .Rows - 1
                                    If .RowData(i) = p Then
                                        .Cell(CellPropertySettings.flexcpChecked, i, 0) = CellCheckedSettings.flexChecked
                                    End If
                                Next i
                            End If
                        Next p
                    End With
                End If
            End If
            DirtySet = True
        End If

        ' Same sequence for index 3, again relying on the Catch for out-of-range pipe numbers.
        If cmb_ProfileMaxMin.SelectedIndex = 3 Then
            FirstPass = False
            If LoadFlag = False Then

                ReDim PipesBefore(MaxPipeIndex)

                With chklst_GradelinePipes
                    For i = 0 To .Items.Count - 1
                        Try
                            PipesBefore(chklst_GradelinePipes.Items(i).Value) = .GetItemChecked(i)
                        Catch ex As Exception

                        End Try


                    Next i
                End With

                If WkspGroups.NumGroups > 0 Then
                    ReDim GroupChecked(WkspGroups.NumGroups)
                    With GRD_GradelinePipes
                        For p = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, p, 0) = CellCheckedSettings.flexChecked Then
                                GroupChecked(.RowData(p)) = True
                            End If
                        Next p
                    End With
                End If
            End If

            If cmb_ProfilePathType.SelectedIndex = 0 Then
                If OPT_GradelineAnimateOutput.Checked And AllStationsInOutput = False Or chklst_GradelinePipes.Items.Count = 0 Then
                    LoadPipesIntoList(chklst_GradelinePipes, True, True)
                    SetupGradelineGrid(False)
                    FirstPass = True
                End If
            Else
                If OPT_GradelineAnimateOutput.Checked And AllStationsInOutput = False Then
                    LoadPipesIntoList(chklst_GradelinePipes, False, True)
                    SetupGradelineGrid(False)
                    FirstPass = True
                End If
            End If

            If LoadFlag = False And FirstPass = True Then
                With chklst_GradelinePipes
                    For i = 1 To MaxPipeIndex
                        If PipesBefore(i) = True Then
                            PipeIndex = chklst_GradelinePipes.AFTListGetIndex(i)
                            If PipeIndex >= 0 Then .SetItemChecked(PipeIndex, True)
                        End If
                    Next i
                End With

                If WkspGroups.NumGroups > 0 Then
                    With GRD_GradelinePipes
                        For p = 1 To WkspGroups.NumGroups
                            If GroupChecked(p) = True Then
                                For i = 1 To .Rows - 1
                                    If .RowData(i) = p Then
                                        .Cell(CellPropertySettings.flexcpChecked, i, 0) = CellCheckedSettings.flexChecked
                                    End If
                                Next i
                            End If
                        Next p
                    End With
                End If
            End If
            DirtySet = True
        End If

    End Sub

    ''' <summary>
    ''' Runs the record, reload and restore sequence when steady state is turned on, then
    ''' revalidates the form.
    ''' </summary>
    Private Sub OPT_ParameterGradeline_SteadyState_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Unchecking is a no-op: it leaves the selections, DirtySet and validation untouched.
        If chk_GradelineSteadyState.Checked = False Then
            Exit Sub
        End If

        Dim FirstPass As Boolean
        Dim i As Integer
        Dim p As Integer

        Dim PipesBefore() As Boolean
        Dim GroupChecked() As Boolean
        Dim PipeIndex As Integer

        FirstPass = False
        If LoadFlag = False Then

            ReDim PipesBefore(MaxPipeIndex)

            With chklst_GradelinePipes
                For i = 0 To .Items.Count - 1
                    Try
                        PipesBefore(chklst_GradelinePipes.Items(i).Value) = .GetItemChecked(i)
                    Catch ex As Exception

                    End Try
                Next i
            End With

            If WkspGroups.NumGroups > 0 Then
                ReDim GroupChecked(WkspGroups.NumGroups)
                With GRD_GradelinePipes
                    For p = 1 To .Rows - 1
                        If .Cell(CellPropertySettings.flexcpChecked, p, 0) = CellCheckedSettings.flexChecked Then
                            GroupChecked(.RowData(p)) = True
                        End If
                    Next p
                End With
            End If

        End If

        If cmb_ProfilePathType.SelectedIndex = 0 Then
            ' By precedence this is (animate and not AllStationsInOutput) or list empty. The
            ' repeated AllStationsInOutput test does not change the result. Both path types here
            ' pass True as the second argument and False as the third, unlike the max/min handler.
            If OPT_GradelineAnimateOutput.Checked And AllStationsInOutput = False And AllStationsInOutput = False Or chklst_GradelinePipes.Items.Count = 0 Then
                LoadPipesIntoList(chklst_GradelinePipes, True, False)
                SetupGradelineGrid(False)
                FirstPass = True
            End If
        Else
            If OPT_GradelineAnimateOutput.Checked And AllStationsInOutput = False Then
                LoadPipesIntoList(chklst_GradelinePipes, True, False)
                SetupGradelineGrid(False)
                FirstPass = True
            End If
        End If

        ' PipesBefore and GroupChecked exist only when LoadFlag was False earlier, which this same
        ' test guarantees.
        If LoadFlag = False And FirstPass = True Then
            With chklst_GradelinePipes
                For i = 1 To MaxPipeIndex
                    If PipesBefore(i) = True Then
                        PipeIndex = chklst_GradelinePipes.AFTListGetIndex(i)
                        If PipeIndex >= 0 Then .SetItemChecked(PipeIndex, True)
                    End If
                Next i
            End With

            If WkspGroups.NumGroups > 0 Then
                With GRD_GradelinePipes
                    For p = 1 To WkspGroups.NumGroups
                        If GroupChecked(p) = True Then
                            For i = 1 To .Rows - 1
                                If .RowData(i) = p Then
                                    .Cell(CellPropertySettings.flexcpChecked, i, 0) = CellCheckedSettings.flexChecked
                                End If
                            Next i
                        End If
                    Next p
                End With
            End If
        End If
        DirtySet = True

        ' Revalidates after the list and grid may have been rebuilt, so any enabled state that
        ' depends on the selections is refreshed.
        ValidateMe()

    End Sub

    ''' <summary>
    ''' Checks every entry: the pipe list through SelectList code 0 when the path type is 0, or
    ''' column 0 of every group row when it is 1. Any other path type index does nothing.
    ''' </summary>
    Private Sub BTN_SelectListGradeline_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Select Case cmb_ProfilePathType.SelectedIndex
            Case 0

                ' A snapshot is taken only while the form is clean. Once DirtySet is True it stays
                ' True, because neither the snapshot nor the comparison runs again.
                If DirtySet = False Then
                    StoreListSelections(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                End If

                SelectList(0, chklst_GradelinePipes, False)

                If DirtySet = False Then
                    ' DirtySet becomes whatever the comparison against the stored
                    ' NumSelectedObjects/SelectedObjects snapshot returns. A click that leaves the
                    ' checks as they were therefore need not mark the form dirty.
                    DirtySet = CheckListSelectionChanged(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                End If

            Case 1

                If DirtySet = False Then
                    ' The grid snapshot reads column 0, matching the column that the check-all
                    ' line below writes.
                    StoreGridSelections(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                End If

                With GRD_GradelinePipes
                    ' The range form sets the checked state for column 0 from row 1 down to the
                    ' last row in one call, leaving row 0 alone.
                    .Cell(CellPropertySettings.flexcpChecked, 1, 0, .Rows - 1, 0) = CellCheckedSettings.flexChecked
                End With

                If DirtySet = False Then
                    DirtySet = CheckGridSelectionChanged(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Flips each entry's check: the list uses SelectList code 2, and the grid is toggled row by
    ''' row.
    ''' </summary>
    Private Sub BTN_SelectListGradeline_Invert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        Dim i As Integer


        Select Case cmb_ProfilePathType.SelectedIndex
            Case 0

                If DirtySet = False Then
                    StoreListSelections(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                End If

                SelectList(2, chklst_GradelinePipes, False)

                If DirtySet = False Then
                    DirtySet = CheckListSelectionChanged(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                End If

            Case 1

                If DirtySet = False Then
                    StoreGridSelections(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                End If

                With GRD_GradelinePipes
                    ' Any state other than flexChecked, including unchecked or no check box at
                    ' all, becomes checked. Only checked cells become unchecked.
                    For i = 1 To .Rows - 1
                        If .Cell(CellPropertySettings.flexcpChecked, i, 0) = CellCheckedSettings.flexChecked Then
                            .Cell(CellPropertySettings.flexcpChecked, i, 0) = CellCheckedSettings.flexUnchecked
                        Else
                            .Cell(CellPropertySettings.flexcpChecked, i, 0) = CellCheckedSettings.flexChecked
                        End If
                    Next i
                End With


                If DirtySet = False Then
                    DirtySet = CheckGridSelectionChanged(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Clears every entry, using SelectList code 1 for the list or setting column 0 of all group
    ''' rows to unchecked.
    ''' </summary>
    Private Sub BTN_SelectListGradeline_None_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Select Case cmb_ProfilePathType.SelectedIndex

            Case 0

                If DirtySet = False Then
                    StoreListSelections(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                End If


                SelectList(1, chklst_GradelinePipes, False)

                If DirtySet = False Then
                    DirtySet = CheckListSelectionChanged(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                End If


            Case 1

                If DirtySet = False Then
                    StoreGridSelections(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                End If

                With GRD_GradelinePipes
                    .Cell(CellPropertySettings.flexcpChecked, 1, 0, .Rows - 1, 0) = CellCheckedSettings.flexUnchecked
                End With

                If DirtySet = False Then
                    DirtySet = CheckGridSelectionChanged(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                End If


        End Select

    End Sub

    ''' <summary>
    ''' Applies SelectList code 4 to the pipe list, using the same snapshot-and-compare pattern to
    ''' set DirtySet.
    ''' </summary>
    Private Sub BTN_SelectListGradeline_Special_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Select Case cmb_ProfilePathType.SelectedIndex
            Case 0

                If DirtySet = False Then
                    StoreListSelections(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                End If


                SelectList(4, chklst_GradelinePipes, False)

                If DirtySet = False Then
                    DirtySet = CheckListSelectionChanged(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                End If


            Case 1

                ' In grid mode no cells change between the snapshot and the comparison, so the
                ' grid's check states are left as they were.
                If DirtySet = False Then
                    StoreGridSelections(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                End If

                If DirtySet = False Then
                    DirtySet = CheckGridSelectionChanged(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Applies SelectList code 3 to the pipe list. As with the Special button, grid mode only
    ''' snapshots and compares.
    ''' </summary>
    Private Sub BTN_SelectListGradeline_Workspace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        Select Case cmb_ProfilePathType.SelectedIndex
            Case 0

                If DirtySet = False Then
                    StoreListSelections(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                End If


                SelectList(3, chklst_GradelinePipes, False)

                If DirtySet = False Then
                    DirtySet = CheckListSelectionChanged(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                End If

            Case 1

                If DirtySet = False Then
                    StoreGridSelections(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                End If

                If DirtySet = False Then
                    DirtySet = CheckGridSelectionChanged(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                End If


        End Select

    End Sub

    ''' <summary>
    ''' This local Boolean shadows the form's NumSelectedObjects used by the gradeline buttons and
    ''' is passed as SelectList's third argument. It is True only when the component filter combo is
    ''' at index 1. DirtySet is raised on every click, without a before/after comparison.
    ''' </summary>
    Private Sub BTN_SelectListSelected_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim NumSelectedObjects As Boolean

        If cmb_SolutionsComponentsFilter.SelectedIndex = 1 Then
            NumSelectedObjects = True
        Else
            NumSelectedObjects = False
        End If

        SelectList(0, chklst_SolutionsComponents, NumSelectedObjects)

        DirtySet = True

    End Sub

    ''' <summary>
    ''' Same as the All button, but passes SelectList code 2.
    ''' </summary>
    Private Sub BTN_SelectListSelected_Invert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim NumSelectedObjects As Boolean

        If cmb_SolutionsComponentsFilter.SelectedIndex = 1 Then
            NumSelectedObjects = True
        Else
            NumSelectedObjects = False
        End If

        SelectList(2, chklst_SolutionsComponents, NumSelectedObjects)

        DirtySet = True

    End Sub

    ''' <summary>
    ''' Same as the All button, but passes SelectList code 1.
    ''' </summary>
    Private Sub BTN_SelectListSelected_None_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim NumSelectedObjects As Boolean

        If cmb_SolutionsComponentsFilter.SelectedIndex = 1 Then
            NumSelectedObjects = True
        Else
            NumSelectedObjects = False
        End If

        SelectList(1, chklst_SolutionsComponents, NumSelectedObjects)

        DirtySet = True

    End Sub

    ''' <summary>
    ''' Same as the All button, but passes SelectList code 4.
    ''' </summary>
    Private Sub BTN_SelectListSelected_Special_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim NumSelectedObjects As Boolean

        If cmb_SolutionsComponentsFilter.SelectedIndex = 1 Then
            NumSelectedObjects = True
        Else
            NumSelectedObjects = False
        End If

        SelectList(4, chklst_SolutionsComponents, NumSelectedObjects)

        DirtySet = True

    End Sub

    ''' <summary>
    ''' Same as the All button, but passes SelectList code 3.
    ''' </summary>
    Private Sub BTN_SelectListSelected_Workspace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim NumSelectedObjects As Boolean

        If cmb_SolutionsComponentsFilter.SelectedIndex = 1 Then
            NumSelectedObjects = True
        Else
            NumSelectedObjects = False
        End If

        SelectList(3, chklst_SolutionsComponents, NumSelectedObjects)

        DirtySet = True

    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both radio buttons when the choice moves. The early exit means only
    ''' the newly checked button does any work.
    ''' </summary>
    Private Sub OPT_StartStopTimeXTSObject_AllTimes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If opt_XTSTimeRange_AllTimes.Checked = False Then
            Exit Sub
        End If

        ' With all times selected, tl_XTSTimes and its label are hidden and disabled, so no user
        ' time range is shown.
        tl_XTSTimes.Enabled = False
        tl_XTSTimes.Visible = False
        lbl_XTSTimes.Visible = False

        ValidateMe()

    End Sub

    ''' <summary>
    ''' Shows the time controls and seeds empty start/stop boxes. Text the user already typed is
    ''' kept.
    ''' </summary>
    Private Sub OPT_StartStopTimeXTSObject_UserSpecified_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If opt_XTSTimeRange_UserSpecified.Checked = False Then
            Exit Sub
        End If
        tl_XTSTimes.Enabled = True
        tl_XTSTimes.Visible = True
        lbl_XTSTimes.Visible = True

        ' The stored times are in seconds and are scaled by the factor from
        ' TransientControl.TimeUnits to the unit chosen in cmb_XTSXUnits. For example, a factor of
        ' 0.5 with StartTimeSeconds 10 puts ToSTR(5) in the box.
        If String.IsNullOrEmpty(txt_XTSTimeRangeStart.Text) Then txt_XTSTimeRangeStart.Text = ToSTR(TransientControl.StartTimeSeconds * GetConversionFactor(Params.TIME, TransientControl.TimeUnits, cmb_XTSXUnits.AFTListSelectedNameText))
        If String.IsNullOrEmpty(txt_XTSTimeRangeStop.Text) Then txt_XTSTimeRangeStop.Text = ToSTR(TransientControl.StopTimeSeconds * GetConversionFactor(Params.TIME, TransientControl.TimeUnits, cmb_XTSXUnits.AFTListSelectedNameText))


        ' Revalidates so the newly filled start/stop values are checked straight away.
        ValidateMe()

    End Sub

End Class
