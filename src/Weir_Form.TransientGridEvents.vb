' Handles the events of the form's transient, event and area sections. The two transient grids
' share one pattern: arrow-key navigation, paste on Ctrl+V and numeric validation. One context
' menu, mEditGrid, serves the transient grids and the upstream and downstream area grids;
' mEditGrid_ItemClicked picks its target grid from the selected tab, the menu's Tag and grid
' visibility. The start-transient options use the shared PreviousType to decide which event frames
' must be rebuilt before their tabs are shown. LoadFlag suppresses focus changes while the form is
' being filled, and HighlightOn re-applies highlighting after controls are enabled or disabled.
' Option Compare Text makes the string tests below ("Upstream", "None") case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class Weir_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform

    ''' <summary>
    ''' Ctrl+V matches only when Control is the sole modifier, so Ctrl+Shift+V does not paste. The
    ''' arrow keys then move the active editor across columns. Right advances to the next column
    ''' until the last one (index Cols - 1). Left goes back but never below column 1. At either edge
    ''' the current cell is reselected and editing is committed instead of moving. Example: with
    ''' Cols = 3 and the editor in column 2, Right stays in column 2 and finishes the edit.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_TransientData_FirstTransient.KeyDownEdit
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            BTN_EditTransGrid_FirstTransient.Focus()
            SpecWindowPasteMultipliers(GRD_TransientData_FirstTransient, False)
        End If

        With GRD_TransientData_FirstTransient
            If e.KeyCode = Keys.Right Then
                If e.Col < .Cols - 1 Then
                    .Select(e.Row, .Col + 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = Keys.Left Then
                If e.Col > 1 Then
                    .Select(e.Row, .Col - 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            End If

        End With
    End Sub
    ''' <summary>
    ''' Mirrors the first transient grid's handler for the second grid: the same Ctrl+V paste and
    ''' the same edge rules, with column 1 as the left limit and Cols - 1 as the right limit.
    ''' </summary>
    Private Sub GRD_TransientData_SecondTransient_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_TransientData_SecondTransient.KeyDownEdit
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            BTN_EditTransGrid_SecondTransient.Focus()
            SpecWindowPasteMultipliers(GRD_TransientData_SecondTransient, False)
        End If

        With GRD_TransientData_SecondTransient
            If e.KeyCode = Keys.Right Then
                If e.Col < .Cols - 1 Then
                    .Select(e.Row, .Col + 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = Keys.Left Then
                If e.Col > 1 Then
                    .Select(e.Row, .Col - 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' An empty edit is always accepted, so a user can blank a cell. Any other text must parse as a
    ''' Double under the current culture, for example "2.5" or "1e3". Text such as "abc" shows a
    ''' warning and sets e.Cancel, which keeps the editor open on the rejected value.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_TransientData_FirstTransient.ValidateEdit
        With GRD_TransientData_FirstTransient
            If Not String.IsNullOrEmpty(.EditText) Then
                Dim tempString As String = .EditText
                Dim tempValue As Double = 0
                If Not Double.TryParse(tempString, tempValue) Then
                    Dim msg As String = "Only real numbers are allowed. Please enter a new value."
                    ShowMessage(msg, , MessageBoxIcon.Exclamation, Me)
                    e.Cancel = True
                    Exit Sub
                End If
            End If
            e.Cancel = False
        End With
    End Sub
    ''' <summary>
    ''' Same validation as the first transient grid: blank text passes, non-numeric text is rejected
    ''' and the edit stays open.
    ''' </summary>
    Private Sub GRD_TransientData_SecondTransient_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_TransientData_SecondTransient.ValidateEdit
        With GRD_TransientData_SecondTransient
            If Not String.IsNullOrEmpty(.EditText) Then
                Dim tempString As String = .EditText
                Dim tempValue As Double = 0
                If Not Double.TryParse(tempString, tempValue) Then
                    Dim msg As String = "Only real numbers are allowed. Please enter a new value."
                    ShowMessage(msg, , MessageBoxIcon.Exclamation, Me)
                    e.Cancel = True
                    Exit Sub
                End If
            End If
            e.Cancel = False
        End With

    End Sub

    ''' <summary>
    ''' Drops the shared menu just below the button, using the button height as the Y offset, with
    ''' the add-time item shown because transient grids support time offsets. The menu's Tag is not
    ''' set here; ItemClicked finds the transient grid by which one is visible.
    ''' </summary>
    Private Sub BTN_EditTransGrid_FirstTransient_Click(sender As Object, e As EventArgs) Handles BTN_EditTransGrid_FirstTransient.Click
        mAddTime.Visible = True
        mEditGrid.Show(CType(sender, Control), 0, CType(sender, Button).Height)
    End Sub
    Private Sub BTN_EditTransGrid_SecondTransient_Click(sender As Object, e As EventArgs) Handles BTN_EditTransGrid_SecondTransient.Click
        mAddTime.Visible = True
        mEditGrid.Show(CType(sender, Control), 0, CType(sender, Button).Height)
    End Sub
    ''' <summary>
    ''' Index 0 selects the first transient for the graph; the second-transient button passes 1.
    ''' </summary>
    Private Sub BTN_ShowGraph_FirstTransient_Click(sender As Object, e As EventArgs) Handles BTN_ShowGraph_FirstTransient.Click
        UpdateTransGraph(0)
    End Sub
    Private Sub BTN_ShowGraph_SecondTransient_Click(sender As Object, e As EventArgs) Handles BTN_ShowGraph_SecondTransient.Click
        UpdateTransGraph(1)
    End Sub
    ''' <summary>
    ''' SelectedIndex is -1 while the combo is cleared or being reloaded, so fields are rebuilt only
    ''' for a real selection. The final argument 0 ties the loaded fields to the first event frame.
    ''' </summary>
    Private Sub CMB_EventParameter_FirstEvent_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_EventParameter_FirstEvent.SelectedIndexChanged
        With CMB_EventParameter_FirstEvent
            If .SelectedIndex < 0 Then Exit Sub
            LoadFieldsforEvent(CMB_EventParameter_FirstEvent.AFTListSelectedValue, FRM_EventTab_FirstEvent, Me, 0)
        End With
    End Sub
    ''' <summary>
    ''' Same as the first event combo, but fills the second event frame and passes index 1.
    ''' </summary>
    Private Sub CMB_EventParameter_SecondEvent_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_EventParameter_SecondEvent.SelectedIndexChanged
        With CMB_EventParameter_SecondEvent
            If .SelectedIndex < 0 Then Exit Sub
            LoadFieldsforEvent(CMB_EventParameter_SecondEvent.AFTListSelectedValue, FRM_EventTab_SecondEvent, Me, 1)
        End With
    End Sub
    ''' <summary>
    ''' CheckedChanged fires on both the option being cleared and the one being set, so only the
    ''' newly checked option continues. Constant mode takes a single value from the text box, so the
    ''' area grid and its edit button are disabled. Focus moves only when not loading, so filling
    ''' the form does not pull focus around.
    ''' </summary>
    Private Sub OPT_UpstreamArea_Constant_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_UpstreamArea_Constant.CheckedChanged
        If OPT_UpstreamArea_Constant.Checked = False Then Exit Sub


        EnableTextBox(TXT_UpstreamArea, True, False, False)
        CMB_UpstreamAreaUnits.Enabled = True

        EnableGrid(GRD_UpstreamArea, False, False)
        BTN_EditUpstreamAreaGrid.Enabled = False

        If LoadFlag = False Then
            With TXT_UpstreamArea
                If .Enabled And .Visible Then .Focus()
            End With
        End If


        If HighlightOn = True Then
            ToggleHighlightTwice()
        End If
    End Sub
    ''' <summary>
    ''' Variable mode reverses the constant setup: the grid becomes the input, and the text box is
    ''' disabled by the flags passed to EnableTextBox. Outside loading, the cursor is placed on row
    ''' 1, column 1 of the grid before it takes focus.
    ''' </summary>
    Private Sub OPT_UpstreamArea_Variable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_UpstreamArea_Variable.CheckedChanged
        If OPT_UpstreamArea_Variable.Checked = False Then Exit Sub


        EnableTextBox(TXT_UpstreamArea, False, True, True)
        CMB_UpstreamAreaUnits.Enabled = True

        EnableGrid(GRD_UpstreamArea, True, False)
        BTN_EditUpstreamAreaGrid.Enabled = True
        If LoadFlag = False Then
            With GRD_UpstreamArea
                If .Enabled And .Visible Then
                    .Row = 1 : .Col = 1
                    .Focus()
                End If
            End With
        End If

        If HighlightOn = True Then
            ToggleHighlightTwice()
        End If

    End Sub
    ''' <summary>
    ''' Downstream counterpart of the constant upstream option: text box enabled, grid and grid
    ''' button disabled, focus to the text box only outside loading.
    ''' </summary>
    Private Sub OPT_DownstreamArea_Constant_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_DownstreamArea_Constant.CheckedChanged
        If OPT_DownstreamArea_Constant.Checked = False Then Exit Sub


        EnableTextBox(TXT_DownstreamArea, True, False, False)
        CMB_DownstreamAreaUnits.Enabled = True

        EnableGrid(GRD_DownstreamArea, False, False)
        BTN_EditDownstreamAreaGrid.Enabled = False

        If LoadFlag = False Then
            With TXT_DownstreamArea
                If .Enabled And .Visible Then .Focus()
            End With
        End If

        If HighlightOn = True Then
            ToggleHighlightTwice()
        End If

    End Sub
    ''' <summary>
    ''' Downstream counterpart of the variable upstream option: grid enabled and focused at row 1,
    ''' column 1 when not loading.
    ''' </summary>
    Private Sub OPT_DownstreamArea_Variable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_DownstreamArea_Variable.CheckedChanged
        If OPT_DownstreamArea_Variable.Checked = False Then Exit Sub


        EnableTextBox(TXT_DownstreamArea, False, True, True)
        CMB_DownstreamAreaUnits.Enabled = True

        EnableGrid(GRD_DownstreamArea, True, False)
        BTN_EditDownstreamAreaGrid.Enabled = True
        If LoadFlag = False Then
            With GRD_DownstreamArea
                If .Enabled And .Visible Then
                    .Row = 1 : .Col = 1
                    .Focus()
                End If
            End With
        End If

        If HighlightOn = True Then
            ToggleHighlightTwice()
        End If

    End Sub
    ''' <summary>
    ''' Infinite needs no downstream area input, so the text box, units and grid are all disabled.
    ''' The elevation-same box is forced on and locked, and none of the other area options in this
    ''' file re-enable it. The connected-pipe labels are refreshed only when CurrentJctIndex is
    ''' above 0.
    ''' </summary>
    Private Sub OPT_DownstreamArea_Infinite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_DownstreamArea_Infinite.CheckedChanged
        If OPT_DownstreamArea_Infinite.Checked = False Then Exit Sub

        EnableTextBox(TXT_DownstreamArea, False, True, True)
        CMB_DownstreamAreaUnits.Enabled = False

        EnableGrid(GRD_DownstreamArea, False, False)
        BTN_EditDownstreamAreaGrid.Enabled = False

        CHK_ElevationSame.CheckState = CheckState.Checked
        CHK_ElevationSame.Enabled = False

        If LoadFlag = False Then
            With TXT_DownstreamArea
                If .Enabled And .Visible Then .Focus()
            End With
        End If

        If HighlightOn = True Then
            ToggleHighlightTwice()
        End If
        If CurrentJctIndex > 0 Then
            SetConnectedPipeLabels()
        End If


    End Sub
    ''' <summary>
    ''' Both absolute and relative options reload the transient grid headers without checking
    ''' Checked. One switch therefore rebuilds the headers twice, once for the cleared option and
    ''' once for the set option.
    ''' </summary>
    Private Sub OPT_AbsoluteTransient_Absolute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_AbsoluteTransient_Absolute.CheckedChanged
        LoadTransientGridHeaders()
    End Sub
    Private Sub OPT_AbsoluteTransient_Relative_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_AbsoluteTransient_Relative.CheckedChanged
        LoadTransientGridHeaders()
    End Sub

    'Show frames with new controls
    Private Sub OPT_StartTransient_DualCyclic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_StartTransient_DualCyclic.CheckedChanged


        ' PreviousType codes are 0 time-based, 1 single event, 2 dual cyclic and 3 dual
        ' sequential. The first event frame is rebuilt only when coming from time-based, since no
        ' event frame existed. The second is rebuilt when coming from time-based or single.
        ' Example: Single to Dual Cyclic keeps the first event's fields and rebuilds only the
        ' second; Dual Sequential to Dual Cyclic rebuilds neither and leaves the tabs as they are.
        If PreviousType <> 2 Then
            If PreviousType = 0 Then
                HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
                LoadEventsinCombo(CMB_EventParameter_FirstEvent)
                FRM_EventTab_FirstEvent.Visible = True
                CMB_EventParameter_FirstEvent.Visible = True
                LBL_EventParameter_FirstEvent.Visible = True

            End If
            If PreviousType <= 1 Then
                HideAllControlsinFrame(Me, FRM_EventTab_SecondEvent)
                LoadEventsinCombo(CMB_EventParameter_SecondEvent)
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

            TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
            TAB_Event.Visible = True
            TAB_Event.SelectedTab = TAB_Event_FirstEvent
        End If

        ' Recording the new mode here is what lets the next option change decide which frames it
        ' must rebuild.
        PreviousType = 2 'Set the new Previous Type

        If HighlightOn = True Then
            ToggleHighlightTwice()
        End If
    End Sub
    ''' <summary>
    ''' Same frame rules as dual cyclic (rebuild the first frame from 0, the second from 0 or 1),
    ''' then both event and transient tabs are shown with "First"/"Second" titles.
    ''' </summary>
    Private Sub OPT_StartTransient_DualSequential_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_StartTransient_DualSequential.CheckedChanged

        If PreviousType <> 3 Then

            If PreviousType = 0 Then
                HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
                LoadEventsinCombo(CMB_EventParameter_FirstEvent)
                FRM_EventTab_FirstEvent.Visible = True
                CMB_EventParameter_FirstEvent.Visible = True
                LBL_EventParameter_FirstEvent.Visible = True

            End If
            If PreviousType <= 1 Then
                HideAllControlsinFrame(Me, FRM_EventTab_SecondEvent)
                LoadEventsinCombo(CMB_EventParameter_SecondEvent)
                FRM_EventTab_SecondEvent.Visible = True
                CMB_EventParameter_SecondEvent.Visible = True
                LBL_EventParameter_SecondEvent.Visible = True
            End If

            TAB_Event_FirstEvent.TabVisible = True
            TAB_Event.SelectedTab = TAB_Event_FirstEvent
            TAB_Event_SecondEvent.TabVisible = True
            TAB_TransientData_SecondTransient.TabVisible = True
            TAB_TransientData_FirstTransient.Text = "First Transient"
            TAB_TransientData_SecondTransient.Text = "Second Transient"
            TAB_Event_FirstEvent.Text = "First Event"
            TAB_Event_SecondEvent.Text = "Second Event"
            TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
            TAB_Event.Visible = True
        End If

        PreviousType = 3 'Set the new Previous Type

        If HighlightOn = True Then
            ToggleHighlightTwice()
        End If
    End Sub
    ''' <summary>
    ''' Only a time-based start lacks the first event frame, so only PreviousType 0 rebuilds it. The
    ''' second event and second transient tabs are hidden, and the remaining tabs are retitled in
    ''' the singular.
    ''' </summary>
    Private Sub OPT_StartTransient_Single_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_StartTransient_Single.CheckedChanged

        If PreviousType <> 1 Then
            If PreviousType = 0 Then

                HideAllControlsinFrame(Me, FRM_EventTab_FirstEvent)
                LoadEventsinCombo(CMB_EventParameter_FirstEvent)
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

        PreviousType = 1 '=Single Event

        If HighlightOn = True Then
            ToggleHighlightTwice()
        End If

    End Sub
    ''' <summary>
    ''' Time-based starts use no events, so the whole event tab is hidden. Setting PreviousType to 0
    ''' makes the next event-based option rebuild its event frames from scratch.
    ''' </summary>
    Private Sub OPT_StartTransient_Time_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_StartTransient_Time.CheckedChanged

        TAB_Event.Visible = False
        TAB_TransientData_SecondTransient.TabVisible = False
        TAB_TransientData_FirstTransient.Text = "Transient"
        PreviousType = 0

        If HighlightOn = True Then
            ToggleHighlightTwice()
        End If

    End Sub

    ''' <summary>
    ''' Head (0) and pressure (1) each reload the unit list in the shared initial-pressure units
    ''' combo.
    ''' </summary>
    Private Sub OPT_InitialPressure_Head_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_InitialPressure_Head.CheckedChanged
        LoadInitialPressureUnits(0, CMB_InitialPressureUnits, False)
    End Sub
    Private Sub OPT_InitialPressure_Pressure_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_InitialPressure_Pressure.CheckedChanged
        LoadInitialPressureUnits(1, CMB_InitialPressureUnits, False)
    End Sub
    ''' <summary>
    ''' The target grid depends on the selected tab. On the weir model tab, the menu Tag set by the
    ''' area grids' right-click handlers chooses the upstream or downstream grid, and that side's
    ''' unit text is kept for rebuilding headers after a clear. On the transient tab, the visible
    ''' transient grid is used. The wait cursor covers the chosen action and is restored after it.
    ''' </summary>
    Private Sub mEditGrid_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mEditGrid.ItemClicked

        Me.Cursor = Cursors.WaitCursor
        Dim areaTag As String
        Dim selectedGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        If TAB_Specs.SelectedTab Is TAB_WeirModel Then
            If CType(sender, ContextMenuStrip).Tag = "Upstream" Then
                selectedGrid = GRD_UpstreamArea
                areaTag = CMB_UpstreamAreaUnits.Text
            Else
                selectedGrid = GRD_DownstreamArea
                areaTag = CMB_DownstreamAreaUnits.Text
            End If
        ElseIf TAB_Specs.SelectedTab Is TAB_Transient Then
            If GRD_TransientData_FirstTransient.Visible = True Then
                selectedGrid = GRD_TransientData_FirstTransient
            Else
                selectedGrid = GRD_TransientData_SecondTransient
            End If
        End If

        ' The menu is closed before the action runs, so dialogs opened by import, add-time or
        ' max-points appear with no menu still open.
        mEditGrid.Hide()
        Select Case e.ClickedItem.Name
            Case mPaste.Name
                SpecWindowPasteMultipliers(selectedGrid, False)
            Case mClear.Name
                ' Clearing content also wipes the header text, so headers are rewritten: area
                ' grids with their current unit text, transient grids through the shared header
                ' loader.
                selectedGrid.Clear(C1.Win.C1FlexGrid.ClearFlags.Content)

                If TAB_Specs.SelectedTab Is TAB_WeirModel Then
                    LoadAreaGridHeaders(selectedGrid, areaTag)
                ElseIf TAB_Specs.SelectedTab Is TAB_Transient Then
                    LoadTransientGridHeaders()
                End If
            Case mImport.Name
                SpecWindowImportMultipliers(selectedGrid, 0, False)
            Case mCopy.Name
                SpecWindowCopyMultipliers(selectedGrid, False, False)
            Case mAddTime.Name
                SpecWindowAddTimeOffset(selectedGrid, Me)
            Case mChangeMaxDataPoints.Name
                ChangeMaxAllowedDataPoints(selectedGrid, Me)
        End Select
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Only the frame for the clicked transient tab stays enabled, so edits reach just the
    ''' transient on view.
    ''' </summary>
    Private Sub TAB_TransientData_FirstTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAB_TransientData_FirstTransient.Click
        'set frame state for user to see first or second transient
        FRM_TransientTab_FirstTransient.Enabled = True
        FRM_TransientTab_SecondTransient.Enabled = False
    End Sub
    Private Sub TAB_TransientData_SecondTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAB_TransientData_SecondTransient.Click
        'set frame state for user to see first or second transient
        FRM_TransientTab_FirstTransient.Enabled = False
        FRM_TransientTab_SecondTransient.Enabled = True
    End Sub
    ''' <summary>
    ''' Enables only the clicked event's frame, matching the transient tab handlers.
    ''' </summary>
    Private Sub TAB_Event_FirstEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAB_Event_FirstEvent.Click
        'set frame state for user to see first or second event
        FRM_EventTab_FirstEvent.Enabled = True
        FRM_EventTab_SecondEvent.Enabled = False
    End Sub
    Private Sub TAB_Event_SecondEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAB_Event_SecondEvent.Click
        'set frame state for user to see first or second event
        FRM_EventTab_FirstEvent.Enabled = False
        FRM_EventTab_SecondEvent.Enabled = True
    End Sub
    ''' <summary>
    ''' Keeps the transient data tab in step with the event tab: second event shows the second
    ''' transient, and anything else falls back to the first.
    ''' </summary>
    Private Sub TAB_Event_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAB_Event.Click
        If TAB_Event_FirstEvent.IsSelected Then
            TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
        ElseIf TAB_Event_SecondEvent.IsSelected Then
            TAB_TransientData.SelectedTab = TAB_TransientData_SecondTransient
        Else
            TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
        End If

    End Sub
    ''' <summary>
    ''' Reverse of the event tab sync: the event tab follows the selected transient data tab,
    ''' defaulting to the first event.
    ''' </summary>
    Private Sub TAB_TransientData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAB_TransientData.Click
        If TAB_TransientData_FirstTransient.IsSelected Then
            TAB_Event.SelectedTab = TAB_Event_FirstEvent
        ElseIf TAB_TransientData_SecondTransient.IsSelected Then
            TAB_Event.SelectedTab = TAB_Event_SecondEvent
        Else
            TAB_Event.SelectedTab = TAB_Event_FirstEvent
        End If
    End Sub

    ''' <summary>
    ''' A right click opens the shared menu at the mouse point. It sets e.Cancel so the grid does
    ''' not also handle the click, which would change the selection or start editing. Other buttons
    ''' pass through to the grid.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_TransientData_FirstTransient.BeforeMouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            mAddTime.Visible = True
            mEditGrid.Show(CType(sender, Control), e.X, e.Y)
            e.Cancel = True
        Else


            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Gives the active cell editor the same menu, so a right click inside an open editor offers
    ''' the same grid actions.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_FirstTransient.SetupEditor
        GRD_TransientData_FirstTransient.Editor.ContextMenuStrip = mEditGrid
    End Sub

    ''' <summary>
    ''' Same right-click handling as the first transient grid, including the visible add-time item.
    ''' </summary>
    Private Sub GRD_TransientData_SecondTransient_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_TransientData_SecondTransient.BeforeMouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            mAddTime.Visible = True
            mEditGrid.Show(CType(sender, Control), e.X, e.Y)
            e.Cancel = True
        Else


            Exit Sub
        End If
    End Sub
    Private Sub GRD_TransientData_SecondTransient_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_SecondTransient.SetupEditor
        GRD_TransientData_SecondTransient.Editor.ContextMenuStrip = mEditGrid

    End Sub


    ''' <summary>
    ''' Attached to the upstream area grid. The add-time item is hidden because it applies only to
    ''' transient grids, and Tag is set to "Upstream" so ItemClicked acts on this grid.
    ''' </summary>
    Private Sub GRD_UpstreamVolume_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_UpstreamArea.BeforeMouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            mAddTime.Visible = False
            mEditGrid.Tag = "Upstream"
            mEditGrid.Show(CType(sender, Control), e.X, e.Y)
            e.Cancel = True
        Else

            Exit Sub
        End If
    End Sub
    Private Sub GRD_UpstreamVolume_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_UpstreamArea.SetupEditor
        GRD_UpstreamArea.Editor.ContextMenuStrip = mEditGrid
    End Sub

    ''' <summary>
    ''' Attached to the downstream area grid; its "Downstream" Tag routes ItemClicked to the
    ''' downstream grid and downstream units.
    ''' </summary>
    Private Sub GRD_DownstreamVolume_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_DownstreamArea.BeforeMouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            mAddTime.Visible = False
            mEditGrid.Tag = "Downstream"
            mEditGrid.Show(CType(sender, Control), e.X, e.Y)
            e.Cancel = True
        Else

            Exit Sub
        End If
    End Sub
    Private Sub GRD_DownstreamVolume_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_DownstreamArea.SetupEditor
        GRD_DownstreamArea.Editor.ContextMenuStrip = mEditGrid

    End Sub


    ''' <summary>
    ''' Control states are rearranged only after loading, so a programmatic selection during form
    ''' fill does not trigger the rearrangement.
    ''' </summary>
    Private Sub CMB_Equation_SelectedIndexChanged(sender As Object, e As EventArgs)
        If LoadFlag Then Exit Sub
        ArrangeControlStates()
    End Sub

    ''' <summary>
    ''' "None" means no pipe is connected. Otherwise the label text is read as a pipe tag number and
    ''' mapped to a pipe index. The jump handler is then called directly with BTN_Jump as sender, so
    ''' a double-click behaves like pressing the jump button.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Downstream_DoubleClick(sender As Object, e As EventArgs) Handles LBL_ConnectedPipe_Downstream.DoubleClick
        If LBL_ConnectedPipe_Downstream.Text = "None" Then Exit Sub
        JumpToPipeIndex = PipeIndexFromTag(CInteger(LBL_ConnectedPipe_Downstream.Text, False))
        BTN_Jump_Click(BTN_Jump, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Upstream counterpart of the downstream jump: same "None" check, tag-to-index mapping and
    ''' direct jump handler call.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Upstream_DoubleClick(sender As Object, e As EventArgs) Handles LBL_ConnectedPipe_Upstream.DoubleClick
        If LBL_ConnectedPipe_Upstream.Text = "None" Then Exit Sub
        JumpToPipeIndex = PipeIndexFromTag(CInteger(LBL_ConnectedPipe_Upstream.Text, False))
        BTN_Jump_Click(BTN_Jump, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Reads the connected-pipe label, not the clicked label, assigning its text to an Integer
    ''' through an implicit conversion. Text such as "None" throws, and the empty Catch then skips
    ''' the tooltip silently. The tooltip stays up until the matching right-button MouseUp hides it.
    ''' </summary>
    Private Sub LBL_DownstreamPipe_MouseDown(sender As Object, e As MouseEventArgs) Handles LBL_DownstreamPipe.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim TagN As Integer

            Try
                TagN = LBL_ConnectedPipe_Downstream.Text
                globalToolTipShow(objtypesEnum.objtypePipe, TagN, LBL_ConnectedPipe_Downstream, PopUpConstants.popupSelectData, False)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub LBL_DownstreamPipe_MouseUp(sender As Object, e As MouseEventArgs) Handles LBL_DownstreamPipe.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            globalToolTip.Hide()
        End If
    End Sub
End Class
