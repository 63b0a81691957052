' Rebuilds the force sets held by ForceSetManager from the rows of the GRD_ForcePairs grid, and
' supplies the grid helpers and delete handlers that go with it. TransferData first saves each
' row's force-set design alerts. It then clears the manager and adds one force set per grid row,
' re-attaching the saved alerts. Finally it writes the unit and ambient-pressure choices, may run
' a problem check, and syncs ForcesData. The sign of each row's RowData is shared with
' SetForceSetGridColors: positive is an existing ID, negative marks a row copied whole from
' ForceSetMgrSave, and zero is a row with no ID yet.
Imports AFT.Common
Imports AFT
Imports C1.Win.C1FlexGrid.Classic

Partial Public Class AS_ForcesUC
	Inherits System.Windows.Forms.UserControl

	''' <summary>
	''' Design alerts must be gathered before ClearForceSets, because clearing drops them. When
	''' ViaTimer is True, the problem check near the end is skipped.
	''' </summary>
	Friend Sub TransferData( _
		Optional ByVal ViaTimer As Boolean = False)

		'Typical Transient Control Block...
		With TransientControl
			Dim c As Integer = GRD_ForcePairs.Rows
			Dim j As Integer, i As Integer
			Dim FS_number As Integer
			' The arrays have Rows slots, and slot 0 (the header row) stays unused. Row j in the
			' second pass gets back the alerts gathered from row j here, so the grid rows must not
			' change between the two passes.
			Dim designalertobjects(c) As List(Of Integer)
			Dim designalertversions(c) As List(Of Integer)

			'save off the design alerts for each force set item
			With GRD_ForcePairs
				For j = 1 To .Rows - 1
					' A negative RowData is a copied row's ID, so Abs turns it back into the ID
					' for lookup. A zero row has no stored force set, so its lists stay empty.
					FS_number = CInt(.RowData(j))

					designalertobjects(j) = New List(Of Integer)
					designalertversions(j) = New List(Of Integer)
					If FS_number <> 0 Then
						'get the force set number and then search for a design alert with the matching tag
						FS_number = Math.Abs(FS_number)
						i = ForceSetManager.GetForceSetIndexFromID(FS_number)
						' Only a positive index is used; any other lookup result leaves this row's
						' lists empty.
						If i > 0 Then
							For k As Integer = 1 To ForceSetManager.Item(i).NumDesignAlerts
								' Only alerts of force-set object type are kept. The two lists
								' stay parallel, so entry n of the objects list pairs with entry n
								' of the versions list.
								If ForceSetManager.Item(i).DesignAlertObjType(k) = ComponentData.objtypesEnum.objtypeForceSet Then
									designalertobjects(j).Add(ForceSetManager.Item(i).DesignAlert(k))
									designalertversions(j).Add(ForceSetManager.Item(i).DesignAlertVersion(k))
								End If
							Next
						End If
					End If
				Next j
			End With

			'this will also force clearing old DAs 
			ForceSetManager.ClearForceSets()

			' There is one AddForceSet per data row, so the manager's order follows the grid's
			' order; for example, a header plus two rows gives two force sets.
			With GRD_ForcePairs
				For j = 1 To .Rows - 1
					i = ForceSetManager.AddForceSet()
					Dim DoingObjCopy As Boolean = False

					' For example, RowData 7 gives ID 7, while -7 gives ID 7 copied from
					' ForceSetMgrSave. A RowData of 0 takes the next free ID.
					Dim NewID As Long = CLng(.RowData(j))

					If NewID > 0 Then
						ForceSetManager.Item(i).ForceSetID = CInt(NewID)
					ElseIf NewID < 0 Then
						DoingObjCopy = True
						ForceSetManager.Item(i).ForceSetID = CInt(-NewID)
					Else
						'un-init
						ForceSetManager.Item(i).ForceSetID = ForceSetManager.GetNextForceSetIDToUse()
					End If

					Dim ix As Integer = 0

					' A copied row takes every value from the saved force set with the same ID,
					' and none of its grid cells are read.
					If DoingObjCopy Then
						'Object Copy

						ix = ForceSetMgrSave.GetForceSetIndexFromID(ForceSetManager.Item(i).ForceSetID)
						ForceSetManager.Item(i).CopyMeFrom(ForceSetMgrSave.Item(ix))

					Else
						'Normal...
						If .Cell(CellPropertySettings.flexcpChecked, j, 1) = CellCheckedSettings.flexChecked Then
							ForceSetManager.Item(i).Apply = True
						Else
							ForceSetManager.Item(i).Apply = False
						End If

						' Column layout: 1 is the Apply checkbox, 2 the name, 3 the type text, and
						' 4/5 the from pipe and length. Columns 7/8 are the to pipe and length, 11
						' is ambient pressure, 12 the exit area, 13 the old name, and 14-16 the
						' unit vector.
						ForceSetManager.Item(i).OldForceSetName = .TextMatrix(j, 13)
						ForceSetManager.Item(i).ForceSetName = .TextMatrix(j, 2)
						' The type is stored as the index from GetNodeTypeIndex; for example,
						' "Point" gives 1.
						ForceSetManager.Item(i).ForceSetType = CShort(GetNodeTypeIndex(.TextMatrix(j, 3)))
						ForceSetManager.Item(i).FromPipeTag = CInteger(.TextMatrix(j, 4))
						ForceSetManager.Item(i).MultPipeGroupName = ""
						ForceSetManager.Item(i).FromPipeLength = CSingle(.TextMatrix(j, 5))

						' An empty vector cell takes GetSpecialOutputFlags(3) instead of
						' converting the text; Y and Z below follow the same rule.
						If .TextMatrix(j, 14) = "" Then
							ForceSetManager.Item(i).ForceUnitVectorXCoord = GetSpecialOutputFlags(3)

						Else
							ForceSetManager.Item(i).ForceUnitVectorXCoord = CSingle(.TextMatrix(j, 14))
						End If

						If .TextMatrix(j, 15) = "" Then
							ForceSetManager.Item(i).ForceUnitVectorYCoord = GetSpecialOutputFlags(3)

						Else
							ForceSetManager.Item(i).ForceUnitVectorYCoord = CSingle(.TextMatrix(j, 15))
						End If

						If .TextMatrix(j, 16) = "" Then
							ForceSetManager.Item(i).ForceUnitVectorZCoord = GetSpecialOutputFlags(3)

						Else
							ForceSetManager.Item(i).ForceUnitVectorZCoord = CSingle(.TextMatrix(j, 16))
						End If

						' The type text decides which other columns are read. "Difference" reads
						' the to pipe and length. "Point" reuses the from pipe as its to pipe and
						' reads ambient pressure. "Difference Exit" also reads ambient pressure
						' and exit area. Any other text reads none of these.
						If .TextMatrix(j, 3) = "Difference" Then
							ForceSetManager.Item(i).ToPipeTag = CInteger(.TextMatrix(j, 7))
							ForceSetManager.Item(i).ToPipeLength = CSingle(.TextMatrix(j, 8))

						ElseIf .TextMatrix(j, 3) = "Point" Then
							ForceSetManager.Item(i).ToPipeTag = CInteger(.TextMatrix(j, 4))
							ForceSetManager.Item(i).AmbientPressure = CSingle(.TextMatrix(j, 11))

						ElseIf .TextMatrix(j, 3) = "Difference Exit" Then
							ForceSetManager.Item(i).ToPipeTag = CInteger(.TextMatrix(j, 7))
							ForceSetManager.Item(i).ToPipeLength = CSingle(.TextMatrix(j, 8))
							ForceSetManager.Item(i).AmbientPressure = CSingle(.TextMatrix(j, 11))
							ForceSetManager.Item(i).ExitArea = CSingle(.TextMatrix(j, 12))

						Else
						End If
					End If


					'now add back any design alerts
					For k As Integer = 1 To designalertobjects(j).Count
						' The loop counts from 1 while the lists are zero-based, hence k - 1.
						ForceSetManager.Item(i).AddDesignAlert(designalertobjects(j).Item(k - 1), designalertversions(j).Item(k - 1), ComponentData.objtypesEnum.objtypeForceSet)
					Next
				Next j
			End With

		End With
		'------------------------------------------------------------------------------------------------
		Dim FMgr As ForceSetManager_Cls = ForceSetManager
		' The unit combos set one value for the whole manager, not one per force set.
		FMgr.ForceSetLengthUnits = CMB_LengthUnits.Text
		FMgr.ForceSetExitAreaUnits = CMB_ExitAreaUnits.Text
		FMgr.ForceSetAmbientPressureUnits = CMB_AmbientPressureUnits.Text

		' If neither option is checked, the manager keeps its previous usage. The atmospheric call
		' runs after the rows are loaded, so it acts on the ambient values just written.
		If OPT_AmbientPressure_Atmospheric.Checked Then
			FMgr.ForceSetAmbientPressureUsage = ForceSetManager_Cls.enumAmbientPressureUsage.Atmospheric

		ElseIf OPT_AmbientPressure_User.Checked Then
			FMgr.ForceSetAmbientPressureUsage = ForceSetManager_Cls.enumAmbientPressureUsage.User
		End If

		If FMgr.ForceSetAmbientPressureUsage = ForceSetManager_Cls.enumAmbientPressureUsage.Atmospheric Then _
			FMgr.SetForceSetAmbientToAtmospheric()

		' With no force sets, both unit fields become "None" whatever the combos show.
		If FMgr.NumberofForceSets = 0 Then _
			FMgr.ForceSetLengthUnits = "None"

		If FMgr.NumberofForceSets = 0 Then _
			FMgr.ForceSetExitAreaUnits = "None"
		FMgr = Nothing

		'------------------------------------------------------------------------------------------------
		If ViaTimer = False Then
			' Runs only for user-driven calls, and it comes before SyncInternalData.
			ForceSetManager.CheckForceSetsForProblems(False, True, False, True) ' No messages on user form exits...
		End If

		' After the check, so the copy holds the stations it finds (as the run left them)
		ForcesData.SyncInternalData()


	End Sub

	''' <summary>
	''' Maps the five type texts to 0-4. Any other text returns 0, the same as "Difference".
	''' </summary>
	Private Function GetNodeTypeIndex(ByRef NodeText As String) As Integer
		If NodeText = "Difference" Then
			GetNodeTypeIndex = 0
		ElseIf NodeText = "Point" Then
			GetNodeTypeIndex = 1
		ElseIf NodeText = "Difference (3+ Pipes)" Then
			GetNodeTypeIndex = 2
		ElseIf NodeText = "Difference Exit" Then
			GetNodeTypeIndex = 3
		ElseIf NodeText = "Difference Exit (3+ Pipes)" Then
			GetNodeTypeIndex = 4
		End If
	End Function

	''' <summary>
	''' Renumbers column 0 as 1 to Rows-1; for example, after deleting row 2 of three data rows, the
	''' labels read 1, 2.
	''' </summary>
	Private Sub ResetGridIndices(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
		Dim i As Integer
		With Grid1
			For i = 1 To .Rows - 1
				.TextMatrix(i, 0) = CStr(i) 'Prefer an incremental count...
			Next
		End With
	End Sub

	''' <summary>
	''' SortedObjects fills Indices with PipeObj positions 1 to MaxPipeIndex in sorted order. With
	''' pipes 3, 5 and 9 the result is "3|5|9" when No_EMPTY_VALUE is set, or else "None|3|5|9".
	''' With no pipes it is "" or "None".
	''' </summary>
	Private Function PipeListCombo( _
		Optional ByRef No_EMPTY_VALUE As Boolean = False) _
		As String

		'builds a list for the combobox...
		Dim i As Integer, j As Integer
		Dim delimiter As String = "|"
		Dim Indices(1) As Integer

		SortedObjects(ComponentData.objtypesEnum.objtypePipe, sortsetEnum.sortsetAll, MaxPipeIndex, Indices)

		If No_EMPTY_VALUE Then
			'single column, no empty entry...
			PipeListCombo = ""
			For i = 1 To MaxPipeIndex
				j = Indices(i)
				With PipeObj(j)
					PipeListCombo = PipeListCombo & CStr(.Number)
					If i < MaxPipeIndex Then PipeListCombo = PipeListCombo & delimiter
				End With
			Next
		Else
			PipeListCombo = "None"
			For i = 1 To MaxPipeIndex
				j = Indices(i)
				With PipeObj(j)
					PipeListCombo = PipeListCombo & delimiter & CStr(.Number)
				End With
			Next

		End If

	End Function
	''' <summary>
	''' Gives the type choices as one "|"-delimited string, and the string ends with a delimiter.
	''' </summary>
	Private Function NodeTypeCombo() As String
		Dim delimiter As String = "|"
		NodeTypeCombo = ""
		NodeTypeCombo = "Difference" & delimiter _
			& "Point" & delimiter _
			& "Difference Exit" & delimiter
	End Function

	''' <summary>
	''' Colors a row by its RowData sign and type text. Cells the type does not read are gray; for
	''' example, "Point" grays columns 7-9 and 12, matching the columns TransferData skips for it.
	''' </summary>
	Private Sub SetForceSetGridColors(ByRef Row As Integer)
		Dim GrayColor As Color = Color.LightGray

		With GRD_ForcePairs
			' Copied rows (negative RowData) show columns 1-2 in the control color.
			If CInt(.RowData(Row)) < 0 Then
				SetGridCellColor(GRD_ForcePairs, SystemColors.Control, Row, 1, Row, 2)
			Else
				SetGridCellColor(GRD_ForcePairs, SystemColors.Window, Row, 1, Row, 2)
			End If

			If .Cell(CellPropertySettings.flexcpText, Row, 3, Row, 3) = "Difference" Then
				'Note: StartNode Colors depend on Local Node Numbering
				SetGridCellColor(GRD_ForcePairs, StartNodeColorLight, Row, 4, Row, 5)
				SetGridCellColor(GRD_ForcePairs, StartNodeColorDark, Row, 6, Row, 6)

				SetGridCellColor(GRD_ForcePairs, EndNodeColorLight, Row, 7, Row, 8)
				SetGridCellColor(GRD_ForcePairs, EndNodeColorDark, Row, 9, Row, 9)

				SetGridCellColor(GRD_ForcePairs, GrayColor, Row, 11, Row, 11)
				SetGridCellColor(GRD_ForcePairs, GrayColor, Row, 12, Row, 12)

				' For a copied row this final call recolors columns 1-16, covering the type colors
				' set just above.
				If CInt(.RowData(Row)) < 0 Then
					SetGridCellColor(GRD_ForcePairs, SystemColors.Control, Row, 1, Row, 16)

				End If
			ElseIf .Cell(CellPropertySettings.flexcpText, Row, 3, Row, 3) = "Difference (3+ Pipes)" Then
				'Note: StartNode Colors depend on Local Node Numbering
				SetGridCellColor(GRD_ForcePairs, StartNodeColorLight, Row, 4, Row, 5)
				SetGridCellColor(GRD_ForcePairs, StartNodeColorDark, Row, 6, Row, 6)

				SetGridCellColor(GRD_ForcePairs, EndNodeColorLight, Row, 7, Row, 8)
				SetGridCellColor(GRD_ForcePairs, EndNodeColorDark, Row, 9, Row, 9)

				SetGridCellColor(GRD_ForcePairs, GrayColor, Row, 11, Row, 11)
				SetGridCellColor(GRD_ForcePairs, GrayColor, Row, 12, Row, 12)

				If CInt(.RowData(Row)) < 0 Then
					SetGridCellColor(GRD_ForcePairs, SystemColors.Control, Row, 1, Row, 16)

				End If
			ElseIf .Cell(CellPropertySettings.flexcpText, Row, 3, Row, 3) = "Point" Then
				SetGridCellColor(GRD_ForcePairs, StartNodeColorLight, Row, 4, Row, 5)
				SetGridCellColor(GRD_ForcePairs, StartNodeColorDark, Row, 6, Row, 6)

				SetGridCellColor(GRD_ForcePairs, GrayColor, Row, 7, Row, 8)
				SetGridCellColor(GRD_ForcePairs, GrayColor, Row, 9, Row, 9)
				SetGridCellColor(GRD_ForcePairs, SystemColors.Window, Row, 11, Row, 11) 'PointAmbient
				SetGridCellColor(GRD_ForcePairs, GrayColor, Row, 12, Row, 12)

				If CInt(.RowData(Row)) < 0 Then
					SetGridCellColor(GRD_ForcePairs, SystemColors.Control, Row, 1, Row, 16)

				End If
			ElseIf .Cell(CellPropertySettings.flexcpText, Row, 3, Row, 3) = "Difference Exit" Then

				'Note: StartNode Colors depend on Local Node Numbering
				SetGridCellColor(GRD_ForcePairs, StartNodeColorLight, Row, 4, Row, 5)
				SetGridCellColor(GRD_ForcePairs, StartNodeColorDark, Row, 6, Row, 6)

				SetGridCellColor(GRD_ForcePairs, EndNodeColorLight, Row, 7, Row, 8)
				SetGridCellColor(GRD_ForcePairs, EndNodeColorDark, Row, 9, Row, 9)

				SetGridCellColor(GRD_ForcePairs, SystemColors.Window, Row, 11, Row, 11)
				SetGridCellColor(GRD_ForcePairs, SystemColors.Window, Row, 12, Row, 12)

				If CInt(.RowData(Row)) < 0 Then
					SetGridCellColor(GRD_ForcePairs, SystemColors.Control, Row, 1, Row, 16)

				End If
			ElseIf .Cell(CellPropertySettings.flexcpText, Row, 3, Row, 3) = "Difference Exit (3+ Pipes)" Then

				'Note: StartNode Colors depend on Local Node Numbering
				SetGridCellColor(GRD_ForcePairs, StartNodeColorLight, Row, 4, Row, 5)
				SetGridCellColor(GRD_ForcePairs, StartNodeColorDark, Row, 6, Row, 6)

				SetGridCellColor(GRD_ForcePairs, EndNodeColorLight, Row, 7, Row, 8)
				SetGridCellColor(GRD_ForcePairs, EndNodeColorDark, Row, 9, Row, 9)

				SetGridCellColor(GRD_ForcePairs, SystemColors.Window, Row, 11, Row, 11)
				SetGridCellColor(GRD_ForcePairs, SystemColors.Window, Row, 12, Row, 12)

				If CInt(.RowData(Row)) < 0 Then
					SetGridCellColor(GRD_ForcePairs, SystemColors.Control, Row, 1, Row, 16)

				End If
			End If
		End With
	End Sub
	''' <summary>
	''' No confirmation is asked when the sender's text is "Import from CSV..." or when only the
	''' header row exists. Setting Rows to 1 keeps the header, and DoEvents lets the grid redraw
	''' before any further work.
	''' </summary>
	Private Sub BTN_DeleteAllForcePairs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_DeleteAllForcePairs.Click
		'------------------------------------------------------
		With GRD_ForcePairs

			If .Rows > 1 AndAlso Not eventSender.Text = "Import from CSV..." Then
				Dim msg As String
				msg = "Delete all force sets?"
				Dim result As DialogResult = ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)
				If result = Windows.Forms.DialogResult.Yes Then .Rows = 1
			Else
				.Rows = 1
				Application.DoEvents()
			End If

		End With

		' With no data rows left, the swap and set-to-end-length buttons are disabled, and the
		' count label is rebuilt from rows 1 to Rows-1.
		If GRD_ForcePairs.Rows <= 1 Then
			BTN_SwapNodes.Enabled = False
			BTN_SetToEndLength.Enabled = False
		End If
		LBL_ForceSetCount.Text = BuildSelectedItemCountDescriptionForGrids(GRD_ForcePairs, 1, GRD_ForcePairs.Rows - 1, "Selected:")
	End Sub
	''' <summary>
	''' A Row of 0 or less means no data row is current. After a removal, column 0 is renumbered.
	''' </summary>
	Private Sub BTN_DeleteForcePair_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_DeleteForcePair.Click
		Dim msg As String
		With GRD_ForcePairs
			If .Row > 0 Then

				msg = "Delete Row " & CStr(.Row) & "?"
				Dim result As DialogResult = ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)
				If result = Windows.Forms.DialogResult.Yes Then
					.RemoveItem(.Row)
					ResetGridIndices(GRD_ForcePairs)
				End If
			Else
				msg = "No row is selected for deletion."
				ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
			End If
		End With

		' Swap is enabled again when rows remain, but SetToEndLength is only ever disabled here.
		If GRD_ForcePairs.Rows <= 1 Then
			BTN_SwapNodes.Enabled = False
			BTN_SetToEndLength.Enabled = False
		Else
			BTN_SwapNodes.Enabled = True
		End If
		LBL_ForceSetCount.Text = BuildSelectedItemCountDescriptionForGrids(GRD_ForcePairs, 1, GRD_ForcePairs.Rows - 1, "Selected:")
	End Sub

End Class
