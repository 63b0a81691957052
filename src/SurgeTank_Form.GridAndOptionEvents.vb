' Event handlers for a surge tank specification form react to option buttons, tab changes and
' three editable data grids. Option handlers switch the tank between constant-area and
' height/volume-grid modes and reload unit lists. The transient-start options use the shared
' PreviousType field (0 time, 1 single, 2 dual cyclic, 3 dual sequential) to decide which event
' frames to reset and which tabs to show. The grid handlers share one pattern: header builders
' write titles and row numbers, column 0 is locked, arrow and Enter keys move the editor, and
' entries must parse as numbers. The mEditGrid menu routes paste, clear, import, copy, time-offset
' and row-limit actions to whichever grid its tab shows.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.Spreadsheet
Imports DevExpress.XtraEditors

Partial Friend Class SurgeTank_Form
	Inherits System.Windows.Forms.Form
	Implements iCommonJunctionForm, iCommonJunctionTransientform
	
	Private Sub CHK_DefaultIconSize_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_DefaultIconSize.CheckStateChanged
		
		' CheckState is turned into a string and then read by CBoolean, so the label and size
		' combo are enabled only when that reading is False, that is, when the default size is not
		' in force.
		LBL_IconSize.Enabled =  Not CBoolean(CStr(CHK_DefaultIconSize.CheckState))
		CMB_IconSize.Enabled = LBL_IconSize.Enabled
		' On unchecking, the combo starts at the workspace's junction icon size, mapped to a list
		' index by GetWSJctIconSizeIndex, so the user edits from the current default.
		If CHK_DefaultIconSize.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			CMB_IconSize.SelectedIndex = GetWSJctIconSizeIndex(WorkspacePref.JunctionIconSize)
		End If
		
	End Sub
	
	Private Sub TAB_Specs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TAB_Specs.SelectedPageChanged
		
		' A Static local keeps its value between calls and takes the initial SelectedIndex only on
		' the first call.
		Static PriorTabIndex As Integer = TAB_Specs.SelectedIndex
		
		' Only the last tab page triggers UpdateStatusList, so that page is refreshed each time it
		' is opened.
		If TAB_Specs.SelectedIndex = TAB_Specs.TabPages.Count - 1 Then
			UpdateStatusList()
		End If
		
		' Both checks run on every tab change, after any status refresh.
		CheckTransientOnTab()
		CheckOptionalDataOnTab()

		PriorTabIndex = TAB_Specs.SelectedIndex
		
	End Sub
	
	Private Sub LST_Undefined_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_Undefined.SelectedIndexChanged
		With LST_Undefined
			' Whenever the list holds items, any selection is cleared at once, so the user cannot
			' leave an entry selected.
			If .AFTList.Count > 0 Then .SelectedIndex = -1
		End With
	End Sub
	
	Private Sub LoadAreaGridHeaders()

	End Sub
	
	Private Sub LoadVolumeGridHeaders()
		
		Dim idx As Integer
		
		' Called before the headers and numbering are written, so the loop below reads .Rows after
		' this call.
		SetGridMaxRows(GRD_SurgeTankVolume, 1)
		
		With GRD_SurgeTankVolume
			.Cols = 3
			
			.set_TextMatrix(0, 0, "Data Point")
			' Header text embeds the unit combos' current text, so the headers must be rebuilt to
			' show a changed unit.
			.set_TextMatrix(0, 1, "Liquid" & vbCrLf & "Height" & vbCrLf & "(" & CMB_TankHeightUnits.Text & ")")
			.set_TextMatrix(0, 2, "Liquid" & vbCrLf & "Volume" & vbCrLf & "(" & CMB_TankVolumeUnits.Text & ")")

			'Make sure column widths look pretty.
			.set_ColWidth(0, 60)
			' Column 0 takes 60 pixels and the rest, less 90, is split between the two data
			' columns. Column 2 takes what column 1 leaves. With a Width of 400, each gets 155,
			' and the three columns use 370 of the 400.
			.set_ColWidth(1, ((.Width - 90) / 2))
			.set_ColWidth(2, .Width - 90 - (.Width - 90) / 2)
			
			' The headers contain line breaks, so row 0 is resized to show all their lines.
			.AutoSizeRow(0)
			
			'Assign line numbering to the first column of grids.
			For idx = 1 To .Rows - 1
				.set_TextMatrix(idx, 0, ToSTR(idx))
			Next idx
			
			' Header cells are centred. The numbering column is centred and the numeric columns
			' are right-aligned.
			.set_FixedAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
			.set_FixedAlignment(1, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
			.set_FixedAlignment(2, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
			
			.set_ColAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(1, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter)
			.set_ColAlignment(2, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter)
			
		End With
	End Sub
	
	Private Sub LoadTransientGridHeaders()
		
		Dim idx As Integer
		Dim TransientIdx As Integer
		Dim GridRef As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
		
		' The loop index picks one of two grids, so both transient grids get an identical layout.
		For TransientIdx = 0 To 1
			Select Case TransientIdx
				Case 0
					GridRef = GRD_TransientData_FirstTransient
				Case 1
					GridRef = GRD_TransientData_SecondTransient
			End Select
			With GridRef
				.Cols = 3
				
				SetGridMaxRows(GridRef, 1)
				
				.set_TextMatrix(0, 0, "Data" & vbCrLf & "Point")
				' The time header uses the preferred time unit, shown through
				' GetCustomDisplayUnit.
				.set_TextMatrix(0, 1, "Time" & vbCrLf & "(" & GetCustomDisplayUnit(UnitTypeEnum.utTime, ParameterData.PreferredUnits(GlobalDeclarations.UnitTypeEnum.utTime)) & ")")
				' GetOption returns 0 for one choice in FRM_TransientData, which gives an absolute
				' surface-pressure column with units. Any other result gives a
				' percent-of-steady-state column. The Absolute/Relative option handlers call this
				' method so the header follows the choice.
				If GetOption(FRM_TransientData, -1) = 0 Then
					.set_TextMatrix(0, 2, "Surface Pressure" & vbCrLf & "(" & CMB_SurfacePressureUnits.AFTListSelectedNameDisplayText() & ")")
				Else
					.set_TextMatrix(0, 2, "% Pressure of" & vbCrLf & "Steady State")
				End If
				
				'Assign line numbering to the first column of grids.
				For idx = 1 To .Rows - 1
					.set_TextMatrix(idx, 0, ToSTR(idx))
				Next idx
				
				.set_FixedAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
				.set_FixedAlignment(1, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
				.set_FixedAlignment(2, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
				
				.set_ColAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
				.set_ColAlignment(1, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter)
				.set_ColAlignment(2, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter)
			End With
		Next TransientIdx

		' Sizing runs once both grids are fully built.
		Call SizeGridGenericTopBottomRowsOnly(GRD_TransientData_FirstTransient, 10, 0)
		Call SizeGridGenericTopBottomRowsOnly(GRD_TransientData_SecondTransient, 10, 0)
		
	End Sub
	
	Private Sub GRD_SurgeTankArea_BeforeEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_SurgeTankVolume.BeforeEdit
		
		With GRD_SurgeTankVolume
			
			' Column 0 holds the row numbers, so edits there are cancelled before the editor
			' opens.
			If eventArgs.Col < 1 Then
				eventArgs.Cancel = True
			Else
			End If
			
		End With
		
	End Sub
	
	Private Sub GRD_SurgeTankArea_KeyDownEdit(ByVal eventSender As System.Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_SurgeTankVolume.KeyDownEdit
		
		With GRD_SurgeTankVolume
			
			' While editing, Right moves to the next column. In the last column (Cols - 1 = 2) the
			' cell stays put and the edit is committed.
			If e.KeyCode = System.Windows.Forms.Keys.Right Then
				If e.Col < .Cols - 1 Then
					.Select(e.Row, .Col + 1)
				Else
					.Select(e.Row, e.Col)
					.FinishEditing()
				End If
				
			ElseIf e.KeyCode = System.Windows.Forms.Keys.Left Then 
				' Left stops at column 1, because column 0 holds numbers only. Pressing Left in
				' column 1 commits the edit.
				If e.Col > 1 Then
					.Select(e.Row, .Col - 1)
				Else
					.Select(e.Row, e.Col)
					.FinishEditing()
				End If
				
			ElseIf e.KeyCode = System.Windows.Forms.Keys.Enter Then 
				' Enter moves down in the same column. On the last row it commits the edit.
				If e.Row < .Rows - 1 Then
					.Select(e.Row + 1, .Col)
				Else
					.Select(e.Row, e.Col)
					.FinishEditing()
				End If
			End If
			
		End With
		
	End Sub
	
	Private Sub GRD_SurgeTankVolume_ValidateEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_SurgeTankVolume.ValidateEdit
		
		Dim strMsg As String
		Dim ResultAsVariant As Boolean
		
		With GRD_SurgeTankVolume
			' Empty text is accepted, so a cell can be cleared. Other text must parse as a Double
			' under the current culture: "12.5" passes and "12a" is refused.
			If Not String.IsNullOrEmpty(.EditText) Then
				Dim AsDouble As Double
				If Not Double.TryParse(.EditText, AsDouble) Then
					strMsg = "Only real numbers are allowed. Please enter a new value."
					Call Common_Mod.ShowMessage(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
					' Cancelling keeps the editor open with the bad text, so the user can correct
					' it.
					eventArgs.Cancel = True
					Exit Sub
				End If
			End If
			' Cancel is set to False explicitly whenever the text is empty or valid.
			eventArgs.Cancel = False
		End With
		
	End Sub
	
	Private Sub GRD_TransientData_FirstTransient_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_FirstTransient.BeforeEdit
		
		With GRD_TransientData_FirstTransient
			
			If e.Col < 1 Then
				e.Cancel = True
			Else
			End If
			
		End With
		
	End Sub
	
	Private Sub GRD_TransientData_SecondTransient_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_SecondTransient.BeforeEdit
		
		With GRD_TransientData_SecondTransient
			
			If e.Col < 1 Then
				e.Cancel = True
			Else
			End If
			
		End With
		
	End Sub
	
	Private Sub GRD_TransientData_FirstTransient_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_TransientData_FirstTransient.KeyDownEdit
		
		With GRD_TransientData_FirstTransient
			
			If e.KeyCode = System.Windows.Forms.Keys.Right Then
				If e.Col < .Cols - 1 Then
					.Select(e.Row, .Col + 1)
				Else
					.Select(e.Row, e.Col)
					.FinishEditing()
				End If
				
			ElseIf e.KeyCode = System.Windows.Forms.Keys.Left Then 
				If e.Col > 1 Then
					.Select(e.Row, .Col - 1)
				Else
					.Select(e.Row, e.Col)
					.FinishEditing()
				End If
				
			ElseIf e.KeyCode = System.Windows.Forms.Keys.Enter Then 
				If e.Row < .Rows - 1 Then
					.Select(e.Row + 1, .Col)
				Else
					.Select(e.Row, e.Col)
					.FinishEditing()
				End If
			End If
			
		End With
		
	End Sub
	
	Private Sub GRD_TransientData_SecondTransient_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_TransientData_SecondTransient.KeyDownEdit
		
		With GRD_TransientData_SecondTransient
			
			If e.KeyCode = System.Windows.Forms.Keys.Right Then
				If e.Col < .Cols - 1 Then
					.Select(e.Row, .Col + 1)
				Else
					.Select(e.Row, e.Col)
					.FinishEditing()
				End If
				
			ElseIf e.KeyCode = System.Windows.Forms.Keys.Left Then 
				If e.Col > 1 Then
					.Select(e.Row, .Col - 1)
				Else
					.Select(e.Row, e.Col)
					.FinishEditing()
				End If
				
			ElseIf e.KeyCode = System.Windows.Forms.Keys.Enter Then 
				If e.Row < .Rows - 1 Then
					.Select(e.Row + 1, .Col)
				Else
					.Select(e.Row, e.Col)
					.FinishEditing()
				End If
			End If
			
		End With
		
	End Sub
	
	Private Sub GRD_TransientData_FirstTransient_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_TransientData_FirstTransient.ValidateEdit
		
		Dim strMsg As String
		
		With GRD_TransientData_FirstTransient
			If Not String.IsNullOrEmpty(.EditText) Then
				Dim AsDouble As Double
				If Not Double.TryParse(.EditText, AsDouble) Then
					strMsg = "Only real numbers are allowed. Please enter a new value."
					Call Common_Mod.ShowMessage(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
					e.Cancel = True
					Exit Sub
				End If
			End If
			e.Cancel = False
		End With
		
	End Sub
	
	Private Sub GRD_TransientData_SecondTransient_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_TransientData_SecondTransient.ValidateEdit
		
		Dim strMsg As String
		
		With GRD_TransientData_SecondTransient
			If Not String.IsNullOrEmpty(.EditText) Then
				Dim AsDouble As Double
				If Not Double.TryParse(.EditText, AsDouble) Then
					strMsg = "Only real numbers are allowed. Please enter a new value."
					Call Common_Mod.ShowMessage(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
					e.Cancel = True
					Exit Sub
				End If
			End If
			e.Cancel = False
		End With
		
	End Sub
	
	Private Sub BTN_EditTransGrid_FirstTransient_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_EditTransGrid_FirstTransient.Click, BTN_EditTransGrid_FirstTransient.DropdownRectangleClicked
		
		' The time-offset item and its separator are made visible before the menu opens from a
		' transient grid's button. Those grids have a Time column.
		mAddTime.Visible = True
		ToolStripSeparator2.Visible = True
		' The menu opens at the button's left edge, just below it, offset by the button's height.
		mEditGrid.Show(CType(sender, Control), 0, CType(sender, Button).Height)
		
	End Sub
	
	Private Sub BTN_EditTransGrid_SecondTransient_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_EditTransGrid_SecondTransient.Click, BTN_EditTransGrid_SecondTransient.DropdownRectangleClicked
		
		mAddTime.Visible = True
		ToolStripSeparator2.Visible = True
		mEditGrid.Show(CType(sender, Control), 0, CType(sender, Button).Height)
		
	End Sub
	
	Private Sub BTN_ShowGraph_FirstTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ShowGraph_FirstTransient.Click
		
		' The argument picks the transient: 0 for the first, 1 for the second. This matches the
		' index used by the event-field loading below.
		Call UpdateTransGraph(0)
		
	End Sub
	
	Private Sub BTN_ShowGraph_SecondTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ShowGraph_SecondTransient.Click
		
		Call UpdateTransGraph(1)
		
	End Sub
	
	Private Sub CMB_EventParameter_FirstEvent_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_EventParameter_FirstEvent.SelectedIndexChanged
		
		With CMB_EventParameter_FirstEvent
			' A negative index means nothing is selected, for example while the list is being
			' reloaded, so no fields are loaded.
			If .SelectedIndex < 0 Then
				Exit Sub
			End If
			' The chosen event value fills the first event's frame. The last argument, 0, marks it
			' as the first event.
			Call LoadFieldsforEvent(CMB_EventParameter_FirstEvent.AFTListSelectedValue(), FRM_EventTab_FirstEvent, Me, 0)
		End With
		
	End Sub
	
	Private Sub CMB_EventParameter_SecondEvent_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_EventParameter_SecondEvent.SelectedIndexChanged
		
		With CMB_EventParameter_SecondEvent
			If .SelectedIndex < 0 Then
				Exit Sub
			End If
			' Same as the first event, but for the second frame and with index 1.
			Call LoadFieldsforEvent(CMB_EventParameter_SecondEvent.AFTListSelectedValue(), FRM_EventTab_SecondEvent, Me, 1)
		End With
		
	End Sub
	
	Private Sub OPT_TankArea_Constant_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_TankArea_Constant.CheckedChanged
		
		Dim ConstantSelected As Boolean
		
		' This handler runs on both check and uncheck, so it sets up both modes. Constant uses the
		' area text box and unit combo. Variable uses the volume grid, its units, its edit button,
		' its labels and its diagram.
		ConstantSelected = OPT_TankArea_Constant.Checked
		
		Call EnableGrid(GRD_SurgeTankVolume,  Not ConstantSelected, False)
		Call EnableTextBox(TXT_TankArea, ConstantSelected, False, False)
		
		CMB_TankAreaUnits.Visible = ConstantSelected
		
		CMB_TankVolumeUnits.Enabled =  Not ConstantSelected
		
		BTN_EditAreaGrid.Enabled =  Not ConstantSelected
		LBL_TankLevel.Visible =  Not ConstantSelected
		LBL_TankVolume.Visible =  Not ConstantSelected
		
		LBL_TankDiagramBottom.Visible =  Not ConstantSelected
		
		IMG_VariableTankAreaDiagram.Visible =  Not ConstantSelected
		
		' Focus moves only outside loading, when LoadFlag is False, so filling the form in code
		' does not move the cursor.
		If LoadFlag = False Then
			With TXT_TankArea
				If CBool(.Enabled) And CBool(.Visible) Then .Focus()
			End With
			
			With GRD_SurgeTankVolume
				If CBool(.Enabled) And CBool(.Visible) Then
					' Row 1, column 1 is the first editable cell: row 0 holds headers and column 0
					' holds numbers.
					.Row = 1
					.Col = 1
					.Focus()
				End If
			End With
		End If
		
		' This runs after every visibility change, so the highlight step sees the final layout.
		If HighlightOn Then
			Call ToggleHighlightTwice()
		End If
		
		' The tank image is updated last, after the mode's controls are set.
		Call UpdateTankImage()
	
	End Sub
	
	Private Sub OPT_InitialCheckValveState_Closed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_InitialCheckValveState_Closed.CheckedChanged
		
		' Check-valve configuration is updated first, then the initial liquid height. Unlike the
		' other option handlers, the highlight toggle here runs whether or not HighlightOn is set.
		OneWayCheckValveConfigChanged()
		UpdateInitialLiquidHeight()
		Call ToggleHighlightTwice()
		
	End Sub
	
	Private Sub OPT_InitialCheckValveState_Open_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_InitialCheckValveState_Open.CheckedChanged
		
		OneWayCheckValveConfigChanged()
		UpdateInitialLiquidHeight()
		Call ToggleHighlightTwice()
		
	End Sub
	
	Private Sub OPT_DeltaPressureType_Head_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_DeltaPressureType_Head.CheckedChanged
		
		' Errors are skipped only in EXE_Mode. Otherwise a failure while loading units is raised.
		If EXE_Mode Then On Error Resume Next
		' In head mode the delta-pressure combo lists length units. The Pressure option lists
		' pressure-differential units instead.
		Call Load_Length_Units(CMB_DeltaPressureUnits)
		If HighlightOn Then
			Call ToggleHighlightTwice()
		End If
		
	End Sub
	
	Private Sub OPT_DeltaPressureType_Pressure_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_DeltaPressureType_Pressure.CheckedChanged
		
		If EXE_Mode Then On Error Resume Next
		Call Load_PressureDifferential_Units(CMB_DeltaPressureUnits)
		If HighlightOn Then
			Call ToggleHighlightTwice()
		End If
		
	End Sub
	
	Private Sub OPT_AbsoluteTransient_Absolute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_AbsoluteTransient_Absolute.CheckedChanged
		
		' The surface-pressure column header depends on the absolute/relative choice, so both
		' option handlers rebuild the transient grid headers.
		LoadTransientGridHeaders()
		
	End Sub
	
	Private Sub OPT_AbsoluteTransient_Relative_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_AbsoluteTransient_Relative.CheckedChanged
		
		LoadTransientGridHeaders()
		
	End Sub
	
	
	Private Sub OPT_StartTransient_DualCyclic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_StartTransient_DualCyclic.CheckedChanged
		
		'Is the user starting before or ending
		If PreviousType <> 2 Then
			If PreviousType = 0 Then
				Call HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
				Call LoadEventsinCombo(CMB_EventParameter_FirstEvent)
				FRM_EventTab_FirstEvent.Visible = True
				CMB_EventParameter_FirstEvent.Visible = True
				LBL_EventParameter_FirstEvent.Visible = True
			End If
			
			'If previous selection was single transient, hide second transient stuff. (Not unloaded)
			If PreviousType <= 1 Then
				Call HideAllControlsinFrame(Me, FRM_EventTab_SecondEvent)
				Call LoadEventsinCombo(CMB_EventParameter_SecondEvent)
				FRM_EventTab_SecondEvent.Visible = True
				CMB_EventParameter_SecondEvent.Visible = True
				LBL_EventParameter_SecondEvent.Visible = True
			End If
			
			TAB_Event_FirstEvent.TabVisible = True
			TAB_Event_SecondEvent.TabVisible = True
			TAB_TransientData_SecondTransient.TabVisible = True
			
			TAB_Event_FirstEvent.Text = "First Event"
			TAB_Event_SecondEvent.Text = "Second Event"
			TAB_TransientData_FirstTransient.Text = "First Transient"
			TAB_TransientData_SecondTransient.Text = "Second Transient"
			
			' The first transient and first event tabs are selected so the user starts from the
			' first of the pair.
			TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
			TAB_Event.Visible  = True
			TAB_Event.SelectedTab = TAB_Event_FirstEvent
		End If
		
		' PreviousType is recorded after the tab changes, so the next option handler compares
		' against this mode.
		PreviousType = 2
		If HighlightOn Then Call ToggleHighlightTwice()
		
	End Sub
	
	Private Sub OPT_StartTransient_DualSequential_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_StartTransient_DualSequential.CheckedChanged
		
		'Is the user starting before or ending
		If PreviousType <> 3 Then
			If PreviousType = 0 Then
				Call HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
				Call LoadEventsinCombo(CMB_EventParameter_FirstEvent)
				FRM_EventTab_FirstEvent.Visible = True
				CMB_EventParameter_FirstEvent.Visible = True
				LBL_EventParameter_FirstEvent.Visible = True
			End If
			
			'If previous selection was single transient, hide second transient stuff. (Not unloaded)
			If PreviousType <= 1 Then
				Call HideAllControlsinFrame(Me, FRM_EventTab_SecondEvent)
				Call LoadEventsinCombo(CMB_EventParameter_SecondEvent)
				FRM_EventTab_SecondEvent.Visible = True
				CMB_EventParameter_SecondEvent.Visible = True
				LBL_EventParameter_SecondEvent.Visible = True
			End If
			
			TAB_Event_FirstEvent.TabVisible = True
			TAB_Event.SelectedTab = TAB_Event_FirstEvent
			TAB_Event_SecondEvent.TabVisible = True
			TAB_TransientData_SecondTransient.TabVisible = True
			
			TAB_TransientData_FirstTransient.Text =  "First Transient"
			TAB_TransientData_SecondTransient.Text =  "Second Transient"
			
			TAB_Event_FirstEvent.Text = "First Event"
			TAB_Event_SecondEvent.Text = "Second Event"
			
			TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
			TAB_Event.Visible = True
		End If
		
		PreviousType = 3
		If HighlightOn Then Call ToggleHighlightTwice()
		
	End Sub
	
	Private Sub OPT_StartTransient_Single_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_StartTransient_Single.CheckedChanged
		
		'Is the user starting before or ending
		If PreviousType <> 1 Then
			If PreviousType = 0 Then
				Call HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
				Call LoadEventsinCombo(CMB_EventParameter_FirstEvent)
				FRM_EventTab_FirstEvent.Visible = True
				CMB_EventParameter_FirstEvent.Visible = True
				LBL_EventParameter_FirstEvent.Visible = True
			End If
			
			TAB_Event_FirstEvent.TabVisible = True
			TAB_Event.SelectedTab = TAB_Event_FirstEvent
			TAB_Event_SecondEvent.TabVisible = False
			TAB_TransientData_SecondTransient.TabVisible = False
			
			TAB_TransientData_FirstTransient.Text = "Transient"
			TAB_Event_FirstEvent.Text = "Event"
			
			TAB_Event.Visible = True
		End If
		
		PreviousType = 1
		If HighlightOn Then
			Call ToggleHighlightTwice()
		End If
		
	End Sub
	
	Private Sub OPT_StartTransient_Time_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_StartTransient_Time.CheckedChanged

		' Time mode hides the whole event tab and the second transient tab. It leaves the event
		' frames untouched, and other modes reset them on the switch from type 0.
		TAB_Event.Visible = False
		TAB_TransientData_SecondTransient.TabVisible = False
		TAB_TransientData_FirstTransient.Text = "Transient"
		
		PreviousType = 0
		If HighlightOn Then
			Call ToggleHighlightTwice()
		End If
		
	End Sub
	
	Private Sub OPT_InitialPressure_Head_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_InitialPressure_Head.CheckedChanged
		
		' The first argument picks the unit family for the initial-pressure combo: 0 for head, 1
		' for pressure.
		LoadInitialPressureUnits(0, CMB_InitialPressureUnits, False)
		
	End Sub
	
	Private Sub OPT_InitialPressure_Pressure_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_InitialPressure_Pressure.CheckedChanged
		
		LoadInitialPressureUnits(1, CMB_InitialPressureUnits, False)
		
	End Sub
	
	Private Sub mEditGrid_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mEditGrid.ItemClicked

		' The wait cursor stays on while the chosen action runs and is reset at the end.
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		Dim GridRef As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
		' The target grid follows the selected spec tab. TAB_Pipes maps to the volume grid. On the
		' transient tab, the first transient grid is used when it is visible, otherwise the
		' second.
		If TAB_Specs.SelectedTab Is TAB_Pipes Then
			GridRef = GRD_SurgeTankVolume
		ElseIf TAB_Specs.SelectedTab Is TAB_Transient Then
			If GRD_TransientData_FirstTransient.Visible Then
				GridRef = GRD_TransientData_FirstTransient
			Else
				GridRef = GRD_TransientData_SecondTransient
			End If
		End If

		' The menu is hidden before the action, so dialogs opened by paste, import or the offset
		' tools do not appear under it.
		mEditGrid.Hide()
		
		' Menu items are matched by Name, so renaming a menu item changes which action runs.
		Select Case e.ClickedItem.Name
			Case mPaste.Name
				SpecWindowPasteMultipliers(GridRef, False)
			Case mClear.Name
				With GridRef
					' Clearing content also erases the header row and the numbering column, so the
					' matching header builder runs at once. On the transient tab this rewrites the
					' headers of both transient grids.
					.Clear(C1.Win.C1FlexGrid.ClearFlags.Content)
					If TAB_Specs.SelectedTab Is TAB_Pipes Then
						LoadVolumeGridHeaders()
					ElseIf TAB_Specs.SelectedTab Is TAB_Transient Then
						LoadTransientGridHeaders()
					End If
				End With
			Case mImport.Name
				SpecWindowImportMultipliers(GridRef, 0, False)
			Case mCopy.Name
				SpecWindowCopyMultipliers(GridRef, False, False)
			Case mAddTime.Name
				SpecWindowAddTimeOffset(GridRef, Me)
			Case mChangeMaxDataPoints.Name
				ChangeMaxAllowedDataPoints(GridRef, Me)
		End Select
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub TAB_TransientData_FirstTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAB_TransientData_FirstTransient.Click
		
		' Only the frame on the clicked tab stays enabled, so input goes to one transient at a
		' time.
		FRM_TransientTab_FirstTransient.Enabled = True
		FRM_TransientTab_SecondTransient.Enabled = False
	
	End Sub
	
	Private Sub TAB_TransientData_SecondTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAB_TransientData_SecondTransient.Click
		
		FRM_TransientTab_FirstTransient.Enabled = False
		FRM_TransientTab_SecondTransient.Enabled = True
		
	End Sub
	
	Private Sub TAB_Event_FirstEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAB_Event_FirstEvent.Click
		
		' Same rule for the event frames: clicking the first event tab enables its frame and
		' disables the second.
		FRM_EventTab_FirstEvent.Enabled = True
		FRM_EventTab_SecondEvent.Enabled = False
		
	End Sub
End Class
