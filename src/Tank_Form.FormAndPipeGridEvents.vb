' Handles the tank junction window's form-level and pipe-grid events. These cover the F2 highlight
' toggle that colours the input boxes the current tank settings need, the F5 and F1 shortcuts,
' setup before the form loads, and the connected-pipe grid's editing rules. Double-clicking the
' form runs the same key handler as F2, and double-clicking a pipe row jumps to that pipe through
' the jump button's handler. A grid edit passes BeforeEdit (which cells may change and which
' drop-down list is offered), then ValidateEdit (numeric checks, with a roundness ratio
' recomputing the loss column), then AfterEdit (depth sync and the same-elevation check).
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Partial Friend Class Tank_Form
	Inherits System.Windows.Forms.Form
	Implements iCommonJunctionForm
	Implements iCommonJunctionTransientform

	Friend RENVEVIAComboBoxesInitialized As Boolean
	''' <summary>
	''' When this flag is still False at setup, SetupFormBeforeLoad sets the form's ForeColor to the
	''' system window-text colour.
	''' </summary>
	Friend RENVEVIAListBoxesInitialized As Boolean

	Public WithEvents CMB_IconSize As AFTComboBox
	Public WithEvents CHK_DefaultIconSize As CheckBox
	Public WithEvents LBL_IconSize As Label
	''' <summary>
	''' The three start-transient options decide which event-value boxes F2 highlights: any of them
	''' highlights the first-event box, and only the two dual options also highlight the second.
	''' </summary>
	Public WithEvents OPT_StartTransient_DualSequential As RadioButton
	Public WithEvents OPT_StartTransient_Single As RadioButton
	Public WithEvents OPT_StartTransient_DualCyclic As RadioButton
	Public WithEvents TXT_EventValue_FirstEvent As TextBox
	Public WithEvents TXT_EventValue_SecondEvent As TextBox



#Region "Common Form Control Events"

	''' <summary>
	''' Routes through the key handler with a synthetic F2, so a double-click toggles highlighting
	''' exactly as the key does, including the isShown guard.
	''' </summary>
	Private Sub TankForm_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.DoubleClick
		TankForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
	End Sub

    Private Sub CHK_DefaultIconSize_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs)
        If Not isShown Then Exit Sub

        ' The check state goes through integer, string and boolean conversions, so Checked (1)
        ' disables the label and combo and Unchecked (0) enables them.
        LBL_IconSize.Enabled = Not CommonNumbers.CBoolean(CommonStrings.ToSTR(CInt(CHK_DefaultIconSize.CheckState)))
        CMB_IconSize.Enabled = LBL_IconSize.Enabled

        ' Unticking the default box loads the workspace's junction icon size into the combo; any
        ' failure in the lookup or the index assignment is swallowed, leaving the previous
        ' selection.
        If CHK_DefaultIconSize.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            Try
                CMB_IconSize.SelectedIndex = GetWSJctIconSizeIndex(WorkspacePref.JunctionIconSize)
            Catch ex As Exception
            End Try
        End If
    End Sub
	
	Private Sub TankForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If isShown Then
        Else
            Exit Sub		
        End If
		
		Dim KeyCode As Integer = eventArgs.KeyCode
        ' Dividing KeyData by &H10000 shifts the modifier bits down, e.g. Shift+F2 gives 1, Ctrl
        ' gives 2 and Alt gives 4.
        Dim Shift As Integer = eventArgs.KeyData \ &H10000
		' In EXE_Mode a runtime error anywhere below moves on to the next statement instead of
		' raising; in other modes errors propagate to the caller.
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		If KeyCode = System.Windows.Forms.Keys.F2 Then
			' The form keeps its own highlight flag, and the menu routine is called only when it
			' now disagrees with ParameterData.Highlight.
			HighlightOn = Not HighlightOn
            If HighlightOn <> ParameterData.Highlight Then FORMMDI.MNU_OptionsHighlight(True)
			
			Dim PreviewBackColor As System.Drawing.Color
            Dim BackgroundColor As System.Drawing.Color

            ' When highlighting, both colours are the highlight colour; when turning it off,
            ' editable boxes return to Window and inactive ones to Control.
            If HighlightOn = True Then
                PreviewBackColor = GetHighlightColor
                BackgroundColor = PreviewBackColor

                ' Density only needs input when variable properties are on and density is not held
                ' constant, so only then is its box highlighted.
                If SystemData.VariableProperties >= 1 And SystemData.ConstantDensity = vbFalse Then
                    TXT_LiquidDensity.BackColor = PreviewBackColor
                End If

                If OPT_StartTransient_Single.Checked Or OPT_StartTransient_DualCyclic.Checked Or OPT_StartTransient_DualSequential.Checked Then
                    TXT_EventValue_FirstEvent.BackColor = PreviewBackColor
                End If

                If OPT_StartTransient_DualCyclic.Checked Or OPT_StartTransient_DualSequential.Checked Then
                    TXT_EventValue_SecondEvent.BackColor = PreviewBackColor
                End If

                ' The needed-pipes warning is only made visible here when no pipes are connected;
                ' this handler never hides it.
                If FormJctObj.NumberOfPipes = 0 Then
                    LBL_NeededPipes.Visible = True
                End If

                '********* HEAT TRANSFER Analysis *********
                'Highlight liquid temperature box...
                If IsHeatTransferModeled() Then
                    TXT_LiquidTemperature.BackColor = PreviewBackColor
                End If

                ' Level-only highlights the elevation box, pressure-only the surface pressure box,
                ' and level-and-pressure both.
                Select Case CMB_Known_Initially.SelectedValue
                    Case TankKnownEnum.TankKnownLiquidLevelOnly
                        TXT_LiquidElevation.BackColor = PreviewBackColor
                    Case TankKnownEnum.TankKnownSurfacePressureOnly
                        TXT_SurfacePressure.BackColor = PreviewBackColor
                    Case TankKnownEnum.TankKnownLiquidLevelAndPressure
                        TXT_LiquidElevation.BackColor = PreviewBackColor
                        TXT_SurfacePressure.BackColor = PreviewBackColor
                End Select

                If OPT_ReservoirModel_FiniteClosed.Checked Then
                    TXT_Polytropic.BackColor = PreviewBackColor
                End If

                If OPT_ReservoirModel_FiniteOpen.Checked Or OPT_ReservoirModel_FiniteClosed.Checked Then
                    TXT_TankBottom.BackColor = PreviewBackColor
                    If OPT_TankArea_Constant.Checked Then
                        TXT_TankHeight.BackColor = PreviewBackColor
                        TXT_TankArea.BackColor = PreviewBackColor
                    End If
                End If

                If CHK_MaxPressure.CheckState = System.Windows.Forms.CheckState.Checked Then
                    TXT_MaxPressure.BackColor = PreviewBackColor
                End If

                If CHK_MinPressure.CheckState = System.Windows.Forms.CheckState.Checked Then
                    TXT_MinPressure.BackColor = PreviewBackColor
                End If

                ' A read-only depth box keeps the Control colour so it is not marked as an input.
                If TXT_PipeDepth.ReadOnly = True Then
                    TXT_PipeDepth.BackColor = System.Drawing.SystemColors.Control
                Else
                    TXT_PipeDepth.BackColor = PreviewBackColor
                End If
            Else
                PreviewBackColor = System.Drawing.SystemColors.Window
                BackgroundColor = System.Drawing.SystemColors.Control

                ' Density, temperature and both event boxes are reset to Window unconditionally,
                ' whatever options are set.
                TXT_LiquidDensity.BackColor = PreviewBackColor

                Select Case CMB_Known_Initially.SelectedValue
                    Case TankKnownEnum.TankKnownLiquidLevelOnly
                        TXT_LiquidElevation.BackColor = PreviewBackColor
                    Case TankKnownEnum.TankKnownSurfacePressureOnly
                        TXT_SurfacePressure.BackColor = PreviewBackColor
                    Case TankKnownEnum.TankKnownLiquidLevelAndPressure
                        TXT_LiquidElevation.BackColor = PreviewBackColor
                        TXT_SurfacePressure.BackColor = PreviewBackColor
                End Select

                If OPT_ReservoirModel_FiniteClosed.Checked Then
                    TXT_Polytropic.BackColor = PreviewBackColor
                End If

                If OPT_ReservoirModel_FiniteOpen.Checked Or OPT_ReservoirModel_FiniteClosed.Checked Then
                    TXT_TankBottom.BackColor = PreviewBackColor
                    If OPT_TankArea_Constant.Checked Then
                        TXT_TankHeight.BackColor = PreviewBackColor
                        TXT_TankArea.BackColor = PreviewBackColor
                    End If
                End If

                '********* HEAT TRANSFER Analysis *********
                'Un-Highlight liquid temperature box...
                TXT_LiquidTemperature.BackColor = PreviewBackColor

                TXT_EventValue_FirstEvent.BackColor = PreviewBackColor
                TXT_EventValue_SecondEvent.BackColor = PreviewBackColor

                If CHK_MaxPressure.CheckState = System.Windows.Forms.CheckState.Checked Then
                    TXT_MaxPressure.BackColor = PreviewBackColor
                Else
                    ' An unticked limit leaves its box with the Control colour so it reads as
                    ' inactive.
                    TXT_MaxPressure.BackColor = BackgroundColor
                End If

                If CHK_MinPressure.CheckState = System.Windows.Forms.CheckState.Checked Then
                    TXT_MinPressure.BackColor = PreviewBackColor
                Else
                    TXT_MinPressure.BackColor = BackgroundColor
                End If

                If TXT_PipeDepth.ReadOnly = True Then
                    TXT_PipeDepth.BackColor = BackgroundColor
                Else
                    TXT_PipeDepth.BackColor = PreviewBackColor
                End If
            End If

            ' Whichever branch ran, each of these two boxes ends up with the preview colour only
            ' when the selected Known Initially choice uses it.
            If CMB_Known_Initially.SelectedValue = TankKnownEnum.TankKnownLiquidLevelOnly Or CMB_Known_Initially.SelectedValue = TankKnownEnum.TankKnownLiquidLevelAndPressure Then TXT_LiquidElevation.BackColor = PreviewBackColor
            If CMB_Known_Initially.SelectedValue = TankKnownEnum.TankKnownSurfacePressureOnly Or CMB_Known_Initially.SelectedValue = TankKnownEnum.TankKnownLiquidLevelAndPressure Then TXT_SurfacePressure.BackColor = PreviewBackColor

            ' The warning label's background follows BackgroundColor: the highlight colour when on
            ' and Control when off.
            LBL_NeededPipes.BackColor = BackgroundColor

            EventOperatorUndefinedCheck()
		Else
			'Check shortcut for bringing up a junction
			If (eventArgs.Modifiers = System.Windows.Forms.Keys.Control) And eventArgs.KeyCode = System.Windows.Forms.Keys.K Then
				Exit Sub
			ElseIf KeyCode = System.Windows.Forms.Keys.F5 And MaxJctIndex > 1 And FormUsage <> specwinUsageEnum.specwinUsageNormalNoJump Then
				Select Case eventArgs.Modifiers
					Case System.Windows.Forms.Keys.Control
						JumpToJctIndex = FindNextJct(- CurrentJctIndex, False)
					Case System.Windows.Forms.Keys.Shift
                        JumpToJctIndex = FindNextJct(CurrentJctIndex, True)
					Case System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Control
						JumpToJctIndex = FindNextJct(- CurrentJctIndex, True)
					Case Else
						JumpToJctIndex = FindNextJct(CurrentJctIndex, False)
				End Select
                BTN_Jump_Click(BTN_Jump, New EventArgs())
				KeyCode = 0
			ElseIf KeyCode = System.Windows.Forms.Keys.F1 Then
                BTN_Help_Click(BTN_Help, New EventArgs())
                KeyCode = 0
			End If
		End If
	End Sub
	

	''' <summary>
	''' Runs the one-time setup in order: reset the cancel and jump state, bind the form object, and
	''' set the tab icons. isShown is then set before ArrangeForm and New_JctLoad, so handlers
	''' guarded by isShown respond while the junction loads.
	''' </summary>
	Private Sub SetupFormBeforeLoad()
		ChempakInitializedFlag = False
		Cancelled = False
		JumpToJctIndex = 0
		JumpToPipeIndex = 0
		
		If Not RENVEVIAComboBoxesInitialized Then
		End If
		
        If Not RENVEVIAListBoxesInitialized Then
            ForeColor = System.Drawing.SystemColors.WindowText
        End If
		
		SetFormObj()
		GridCellChange = False
		
		SetTabIconImages()
		TAB_Specs.ImageList = TabIcons
		isShown = True
		ArrangeForm()
		New_JctLoad()
		
		' The pipe grid allows cell editing but no sorting, resizing or merging; which cells may
		' actually be edited is decided per cell in BeforeEdit.
		With GRD_PipeData
            .ShowButtons = CType(2, C1.Win.C1FlexGrid.ShowButtonsEnum)
			.AllowEditing = True
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
			.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowDragging = CType(-1, C1.Win.C1FlexGrid.AllowDraggingEnum)
		End With
        ' The tank volume grid gets fixed widths of 45, 65 and 80 for its three columns and a
        ' 30-high header row.
        GRD_TankVolume.ColWidth(0) = 45
        GRD_TankVolume.ColWidth(1) = 65
        GRD_TankVolume.ColWidth(2) = 80
        GRD_TankVolume.RowHeight(0) = 30
		
		' *** Update Form Layout ***
		UpdateReservoirFormLayout()
		
	End Sub

#End Region

#Region "Pipe Data Grid Control Events"

	''' <summary>
	''' Only proceeds when a junction is current and GridLeftShow lies within the first column's
	''' width. The row's RowData holds the pipe tag, and 0 means the row has no pipe.
	''' </summary>
	Private Sub GRD_PipeData_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GRD_PipeData.DoubleClick
		Dim PipeTag As Integer

		If CurrentJctIndex = 0 Then
			Exit Sub
		ElseIf GridLeftShow > GRD_PipeData.ColWidth(0) Then 
			Exit Sub
		Else
			PipeTag = CInt(GRD_PipeData.RowData(GRD_PipeData.Row))
		End If
		If PipeTag = 0 Then Exit Sub
        JumpToPipeIndex = PipeIndexFromTag(PipeTag)
        BTN_Jump_Click(BTN_Jump, New EventArgs())
	End Sub
	
	''' <summary>
	''' Depth checks run after every edit. A change in column 2 (loss type) refills that row's
	''' values, and a depth edit with a single pipe copies row 1's depth into the depth text box.
	''' </summary>
	Private Sub GRD_PipeData_AfterEdit(ByVal eventSender As System.Object, ByVal eventargs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_PipeData.AfterEdit
		' This funcion resets the grid values after changing certain elements
		Dim Col, Row As Integer
		Dim TempCheck As Boolean

		RowOnFocus = 0
		ColOnFocus = 0

		CheckForPipeDepths()

		If eventargs.Col = 2 Then FillGridValuesBasedOnType(eventargs.Row, -1)
		If eventargs.Col = 6 And JctObj(CurrentJctIndex).NumberOfPipes = 1 Then TXT_PipeDepth.Text = GRD_PipeData(1, 6)

		TempCheck = False
		' Compares every pair of pipe depths and unticks the same-elevation box at the first
		' mismatch, e.g. depths 2, 2, 3 fail at row 1 against row 3. Nothing here re-ticks it when
		' all depths match.
		If JctObj(CurrentJctIndex).NumberOfPipes > 1 Then
			For Row = 1 To JctObj(CurrentJctIndex).NumberOfPipes
				For Col = 1 To JctObj(CurrentJctIndex).NumberOfPipes

					If GRD_PipeData(Row, 6) <> GRD_PipeData(Col, 6) Then
						TempCheck = True
						Exit For
					End If
				Next Col
				If TempCheck = True Then
					CHK_SamePipeElev.Checked = False
					Exit For
				End If
			Next Row
		End If
	End Sub
	
	Private Sub GRD_PipeData_BeforeEdit(ByVal eventSender As System.Object, ByVal eventargs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_PipeData.BeforeEdit
		Dim Splitter As String = "|"
		
		With GRD_PipeData
			' The combo list is cleared on every edit so only column 2 ever shows a drop-down.
			.ComboList = ""
			'Do not allow edits to any cell in units row
			If eventargs.Row = 0 Then
				ColOnFocus = 0
				RowOnFocus = 0
				eventargs.Cancel = True
				
				'Allow edits to change row
			ElseIf (eventargs.Col = 3) And (.TextMatrix(eventargs.Row, 2) = "Round") And (.TextMatrix(eventargs.Row, 3) <> "N/A") Then 
				
				
				'Allow edits to change row
			ElseIf eventargs.Col = 6 Then 
				
				'Only allow edit in the K factor column if the not the custom type
			ElseIf (eventargs.Col >= 4) And (.TextMatrix(eventargs.Row, 2) = "Custom") Then 
				
			ElseIf eventargs.Col = 2 Then 
				' Column 2 offers the four loss types; choosing one triggers the refill in
				' AfterEdit.
				.ComboList = "Custom" & Splitter & "Sharp" & Splitter & "Round" & Splitter & "Reentrant"
				
				' Otherwise, do not allow edit
			Else
				ColOnFocus = 0
				RowOnFocus = 0
				eventargs.Cancel = True
                Exit Sub       
			End If        
		End With
	End Sub
    
    Private Sub GRD_PipeData_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GRD_PipeData.MouseDown
        Dim PipeNum As Integer
		If eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
			Try 'Handles cases where the grid value is the empty string.
				If eventArgs.X < GRD_PipeData.ColWidth(0) And eventArgs.Y > GRD_PipeData.RowHeight(0) And CurrentJctIndex > 0 Then
					PipeNum = GridPipeNumber(GRD_PipeData, eventArgs.Y)
					globalToolTipShow(objtypesEnum.objtypePipe, PipeNum, GRD_PipeData, PopUpConstants.popupSelectData, False)
				End If
            Catch ex As Exception
			End Try
		End If

	End Sub

    Private Sub GRD_PipeData_MouseUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GRD_PipeData.MouseUp
        If EXE_Mode Then
            On Error Resume Next
        End If

        If eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
            globalToolTip.Hide()
        End If
    End Sub

    Private Sub GRD_PipeData_ValidateEdit(ByVal eventSender As System.Object, ByVal eventargs As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_PipeData.ValidateEdit
		
		Dim Prompt As String
		Dim CurrentValue As Single
		Dim LossValue As Single
		
		With GRD_PipeData
			' An emptied cell becomes 0 and skips the numeric checks.
			If String.IsNullOrEmpty(.EditText) Then
				.EditText = "0"
			ElseIf (eventargs.Col >= 3) Then
				' A non-numeric entry in column 3 or beyond is rejected with a message that names
				' depth, roundness ratio (loss type 2) or loss factor, depending on the column.
				If Not Single.TryParse(.EditText, LossValue) Then
					If eventargs.Col = 6 Then
						Prompt = "Only real numbers are allowed for pipe depth. Please enter a new pipe depth."
					ElseIf (eventargs.Col = 3) And GetLossTypeForRow(.Row) = 2 Then 
						Prompt = "Only real numbers are allowed for roundness ratios. Please enter a new roundness ratio."
					Else
						Prompt = "Only real numbers are allowed for loss factors. Please enter a new loss factor."
					End If
					ShowMessage(Prompt, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
					eventargs.Cancel = True
					Exit Sub
				End If
                    ' Columns 4 and 5 reject negatives; depth in column 6 has no sign check here.
                    If (eventargs.Col = 4) OrElse (eventargs.Col = 5) Then
                        If LossValue < 0 Then
                            Prompt = "Loss factors cannot be negative. Please enter a new loss factor."
                            ShowMessage(Prompt, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
                            eventargs.Cancel = True
                            Exit Sub
                        End If
                    ElseIf eventargs.Col = 3 Then
					
					' A valid roundness ratio overwrites the row's column 4 loss factor with
					' RoundLoss of that ratio, shown to at most four decimals.
					CurrentValue = LossValue
					.TextMatrix(eventargs.Row, 4) = RoundLoss(CurrentValue).ToString("0.####")
				End If
			End If
			
			' Reaching this point accepts the edit, including the empty-to-zero case.
			eventargs.Cancel = False
		End With
	End Sub
	
	Private Sub GRD_PipeData_SelChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GRD_PipeData.SelChange
		' Selection changes are ignored while the form is loading or a popup is showing.
		' GridCellChange is True only for the duration of this handler.
		If LoadFlag Then Exit Sub
		If Popup = vbTrue Then Exit Sub
		GridCellChange = True
        If GRD_PipeData.Visible And GRD_PipeData.Enabled Then GRD_PipeData.Focus()
		Select Case GRD_PipeData.Col

            ' The make-same button applies to K factors only on Custom rows; in the depth column
            ' its caption says depth or elevation according to the depth-type option, and any
            ' other column disables it.
            Case 4, 5
				If GRD_PipeData.TextMatrix(GRD_PipeData.Row, 2) = "Custom" Then
                    BTN_MakePipesSame.Text = "Make All Pipes Same &K Factor"
					BTN_MakePipesSame.Enabled = True
				Else
					BTN_MakePipesSame.Enabled = False
				End If
            Case 6
                If OPT_DepthType_Depth.Checked Then
                    BTN_MakePipesSame.Text = "Ma&ke All Pipes Same Depth"
                Else
                    BTN_MakePipesSame.Text = "Ma&ke All Pipes Same Elevation"
                End If
                BTN_MakePipesSame.Enabled = True

            Case Else
				BTN_MakePipesSame.Enabled = False
		End Select
		
		GridCellChange = False
		
	End Sub
	
#End Region 
End Class
