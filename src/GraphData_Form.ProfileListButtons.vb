' Option Compare Text makes string comparisons in this file case-insensitive. The code handles the
' profile pipe selection buttons and the gradeline path and parameter options on the graph data
' form. Each profile button acts on the checked list or the group grid, depending on whether
' cmb_ProfilePathType is 0 or 1. While DirtySet is false, a button snapshots the current
' selections into NumSelectedObjects/SelectedObjects, changes them, and compares afterwards to
' decide DirtySet; ValidateMe runs last. The gradeline parameter handler saves the checked pipes
' and groups, reloads the list and grid, then re-checks them by pipe number and group number.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic
Imports SharedCode.CommonControls
Imports SharedCode.GraphingModule

Partial Friend Class GraphData_Form
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Besides their own handlers, these buttons are shown or hidden by the gradeline path handler
    ''' below.
    ''' </summary>
    Public WithEvents btn_GradelineSelectList_Workspace As Button
	Public WithEvents btn_GradelineSelectList_Special As Button

	''' <summary>
	''' In list mode this passes 2 to SelectList; in grid mode it flips every data row's checkbox in
	''' column 0 and leaves row 0 untouched.
	''' </summary>
	Private Sub BTN_SelectListProfile_Invert_Click(sender As Object, e As EventArgs)
		'===========================================================================
		Dim PipeIndex As Integer
		Select Case cmb_ProfilePathType.SelectedIndex
			Case 0
				If Not DirtySet Then
					' The snapshot is taken only while DirtySet is false. Once the form is dirty,
					' both the store and the compare are skipped, so DirtySet stays True.
					StoreListSelections(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
				End If
				SelectList(2, chklst_ProfilePipes, False)
				If Not DirtySet Then DirtySet = CheckListSelectionChanged(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
				
			Case 1
				' With no data rows the sub exits here, so ValidateMe is not called for an empty
				' grid.
				If GRD_ProfilePipes.Rows <= 1 Then Exit Sub
				If Not DirtySet Then StoreGridSelections(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, 1 = 1)
				With GRD_ProfilePipes
					For PipeIndex = 1 To .Rows - 1
						' A checked row becomes unchecked. Any other state, including unchecked,
						' becomes checked: two checked and one unchecked row end as one checked
						' and two unchecked.
						If .Cell(CellPropertySettings.flexcpChecked, PipeIndex, 0, PipeIndex, 0) = CellCheckedSettings.flexChecked Then
							.Cell(CellPropertySettings.flexcpChecked, PipeIndex, 0, PipeIndex, 0) = CellCheckedSettings.flexUnchecked
						Else
							.Cell(CellPropertySettings.flexcpChecked, PipeIndex, 0, PipeIndex, 0) = CellCheckedSettings.flexChecked
						End If
					Next PipeIndex
				End With
				If Not DirtySet Then DirtySet = CheckGridSelectionChanged(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, 1 = 1)
		End Select
		ValidateMe()
		
	End Sub
	''' <summary>
	''' In list mode this passes 1 to SelectList; in grid mode it clears column 0 of rows 1 to
	''' Rows-1 in a single range assignment.
	''' </summary>
	Private Sub BTN_SelectListProfile_None_Click(sender As Object, e As EventArgs)
		'===========================================================================
		Select Case cmb_ProfilePathType.SelectedIndex
			Case 0
				If Not DirtySet Then
					StoreListSelections(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
				End If
				SelectList(1, chklst_ProfilePipes, False)
				If Not DirtySet Then DirtySet = CheckListSelectionChanged(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
				
			Case 1
				If GRD_ProfilePipes.Rows <= 1 Then Exit Sub
				If Not DirtySet Then StoreGridSelections(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, 1 = 1)
				With GRD_ProfilePipes
					.Cell(CellPropertySettings.flexcpChecked, 1, 0, .Rows - 1, 0) = CellCheckedSettings.flexUnchecked
				End With
				If Not DirtySet Then DirtySet = CheckGridSelectionChanged(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, 1 = 1)
		End Select
		ValidateMe()
		
	End Sub
	''' <summary>
	''' List mode passes 4 to SelectList. In grid mode no cell is changed between the store and the
	''' compare.
	''' </summary>
	Private Sub BTN_SelectListProfile_Special_Click(sender As Object, e As EventArgs)
		'===========================================================================
		Select Case cmb_ProfilePathType.SelectedIndex
			Case 0
				If Not DirtySet Then
					StoreListSelections(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
				End If
				SelectList(4, chklst_ProfilePipes, False)
				If Not DirtySet Then DirtySet = CheckListSelectionChanged(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
				
			Case 1
				If GRD_ProfilePipes.Rows <= 1 Then Exit Sub
				If Not DirtySet Then StoreGridSelections(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, 1 = 1)
				If Not DirtySet Then DirtySet = CheckGridSelectionChanged(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, 1 = 1)
		End Select
		ValidateMe()
		
	End Sub
	''' <summary>
	''' List mode passes 3 to SelectList. In grid mode, as with the Special button, the grid is not
	''' modified between the store and the compare.
	''' </summary>
	Private Sub BTN_SelectListProfile_Workspace_Click(sender As Object, e As EventArgs)
		'==========================================================================
		Select Case cmb_ProfilePathType.SelectedIndex
			Case 0
				If Not DirtySet Then
					StoreListSelections(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
				End If
				SelectList(3, chklst_ProfilePipes, False)
				If Not DirtySet Then DirtySet = CheckListSelectionChanged(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
				
			Case 1
				If GRD_ProfilePipes.Rows <= 1 Then Exit Sub
				If Not DirtySet Then StoreGridSelections(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, 1 = 1)
				If Not DirtySet Then DirtySet = CheckGridSelectionChanged(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, 1 = 1)
		End Select
		ValidateMe()
		
	End Sub


	''' <summary>
	''' The two If blocks test separate indexes. Any other SelectedIndex changes nothing except
	''' calling ValidateMe.
	''' </summary>
	Private Sub OPT_GradelinePath_MultiplePaths_CheckedChanged(sender As Object, e As EventArgs)
		'===================================================================================
		If cmb_GradelinePathType.SelectedIndex = 1 Then
			GRD_GradelinePipes.Visible = True
			chklst_GradelinePipes.Visible = False
			btn_GradelineSelectList_Workspace.Visible = False
			btn_GradelineSelectList_Special.Visible = False
			chk_GradelineDesignAlerts.CheckState = System.Windows.Forms.CheckState.Unchecked
			' The group grid is rebuilt only when the workspace groups report a change; otherwise
			' the existing rows and their checks are kept.
			If WkspGroups.Changed Then SetupGradelineGrid(False)
			DirtySet = True
		End If
		If cmb_GradelinePathType.SelectedIndex = 0 Then
			GRD_GradelinePipes.Visible = False
			chklst_GradelinePipes.Visible = True
			btn_GradelineSelectList_Workspace.Visible = True
			btn_GradelineSelectList_Special.Visible = True
			' Design alerts stay available only for the two transient analysis types; for any
			' other type the box is unchecked.
			If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
				chk_GradelineDesignAlerts.Enabled = True
			Else
				chk_GradelineDesignAlerts.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			DirtySet = True
		End If
		ValidateMe()
	End Sub
	''' <summary>
	''' Both options follow the same pattern: capture the selections, reload the list and grid, then
	''' restore the selections. They differ only in when the reload happens and in the flags passed
	''' to it.
	''' </summary>
	Private Sub OPT_ParameterGradelineCheckedChanged(sender As Object, e As EventArgs)
		'========================================================================================	
		Dim Index As Integer
		Dim GroupIndex As Integer
		Dim Changed As Boolean
        Dim TempProfileGroup() As Boolean
		Dim PipeSelections() As Boolean
		If sender Is OPT_GradelineAnimateOutput Then
			Changed = False
			If Not LoadFlag Then
				' PipeSelections is indexed by each item's Value, from 0 to MaxPipeIndex. An item
				' whose Value can't index the array is caught and skipped, so its check is not
				' remembered.
				ReDim PipeSelections(MaxPipeIndex)
				With chklst_GradelinePipes
					For Index = 0 To .Items.Count - 1
						Try
							PipeSelections(chklst_GradelinePipes.Items(Index).Value) = .GetItemChecked(Index)
						Catch excep As Exception

						End Try
					Next Index
				End With
				If WkspGroups.NumGroups > 0 Then
					' TempProfileGroup is indexed by the group number stored in each checked row's
					' RowData.
					ReDim TempProfileGroup(WkspGroups.NumGroups)
					With GRD_GradelinePipes
						For Index = 1 To .Rows - 1
							If .Cell(CellPropertySettings.flexcpChecked, Index, 0, Index, 0) = CellCheckedSettings.flexChecked Then
								TempProfileGroup(.RowData(Index)) = True
							End If
						Next Index
					End With
				End If
			End If
			If cmb_ProfilePathType.SelectedIndex = 0 Then
				' In list mode an empty list also forces a reload, even when AllStationsInOutput
				' is true.
				If AllStationsInOutput = False Or chklst_GradelinePipes.Items.Count = 0 Then
                    LoadPipesIntoList(chklst_GradelinePipes, 1 = 1, 1 = 1, 1 = 1, pipeListLoadType.All, -1)
                    SetupGradelineGrid(1 = 1)
                    Changed = True
                End If
			Else
				If AllStationsInOutput = False Then
                    LoadPipesIntoList(chklst_GradelinePipes, 1 = 1, 1 = 1, 1 = 1, pipeListLoadType.All, -1)
                    SetupGradelineGrid(1 = 1)
                    Changed = True
                End If
			End If
			' The LoadFlag test also guards the arrays, which are only ReDim'd when LoadFlag is
			' False.
			If LoadFlag = False And Changed = True Then
				With chklst_GradelinePipes
					For Index = 1 To MaxPipeIndex
						If PipeSelections(Index) = True Then
							' The result is the reloaded position of that pipe number. A negative
							' result means the pipe is absent and is skipped.
							GroupIndex = chklst_GradelinePipes.AFTListGetIndex(Index)
							If GroupIndex >= 0 Then .SetItemChecked(GroupIndex, True)
						End If
					Next Index
				End With
				If WkspGroups.NumGroups > 0 Then
					With GRD_GradelinePipes ' pipe group grid.
						' Groups are matched by RowData, not by row position. If group 3 was
						' checked and now sits in row 5, row 5 is re-checked.
						For Index = 1 To WkspGroups.NumGroups
							If TempProfileGroup(Index) = True Then
								For GroupIndex = 1 To .Rows - 1
									If .RowData(GroupIndex) = Index Then .Cell(CellPropertySettings.flexcpChecked, GroupIndex, 0, GroupIndex, 0) = CellCheckedSettings.flexChecked
								Next GroupIndex
							End If
						Next Index
					End With
				End If
			End If
			' DirtySet is set even when no reload took place.
			DirtySet = True
		End If
		If sender Is OPT_GradelineAnimateSolver Then
			Changed = False
			If Not LoadFlag Then
				ReDim PipeSelections(MaxPipeIndex)
				With chklst_GradelinePipes
					For Index = 0 To .Items.Count - 1
						Try
							PipeSelections(chklst_GradelinePipes.Items(Index).Value) = .GetItemChecked(Index)
						Catch excep As Exception

						End Try
					Next Index
				End With
				If WkspGroups.NumGroups > 0 Then
					ReDim TempProfileGroup(WkspGroups.NumGroups)
					With GRD_GradelinePipes
						For Index = 1 To .Rows - 1
							If .Cell(CellPropertySettings.flexcpChecked, Index, 0, Index, 0) = CellCheckedSettings.flexChecked Then
								TempProfileGroup(.RowData(Index)) = True
							End If
						Next Index
					End With
				End If
			End If

			' Both branches pass the same Boolean values (True, True, False, and False to
			' SetupGradelineGrid). Changed is always True, so the restore runs whenever LoadFlag
			' is False.
			If cmb_ProfilePathType.SelectedIndex = 0 Then
                LoadPipesIntoList(chklst_GradelinePipes, 1 = 1, 1 = 1, 0 = 1, pipeListLoadType.All, -1)
                SetupGradelineGrid(0 = 1)
                Changed = True
            Else
                LoadPipesIntoList(chklst_GradelinePipes, 1 = 1, 1 = 1, 1 = 0, pipeListLoadType.All, -1)
                SetupGradelineGrid(1 = 0)
                Changed = True
			End If

			' This restores the selections exactly as the output branch does: pipes first by list
			' position, then groups by RowData.
			If LoadFlag = False And Changed = True Then
				With chklst_GradelinePipes
					For Index = 1 To MaxPipeIndex
						If PipeSelections(Index) = True Then
							GroupIndex = chklst_GradelinePipes.AFTListGetIndex(Index)
							If GroupIndex >= 0 Then .SetItemChecked(GroupIndex, True)
						End If
					Next Index
				End With
				If WkspGroups.NumGroups > 0 Then
					With GRD_GradelinePipes ' pipe group grid.
						For Index = 1 To WkspGroups.NumGroups
							If TempProfileGroup(Index) = True Then
								For GroupIndex = 1 To .Rows - 1
									If .RowData(GroupIndex) = Index Then .Cell(CellPropertySettings.flexcpChecked, GroupIndex, 0, GroupIndex, 0) = CellCheckedSettings.flexChecked
								Next GroupIndex
							End If
						Next Index
					End With
				End If
			End If
			' DirtySet is forced True after every solver-option change.
			DirtySet = True
		End If
		
	End Sub

End Class
