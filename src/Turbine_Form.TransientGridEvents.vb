' Copies the junction's transient, event and cost settings from the form into FormJctObj.JTurbine,
' and handles the controls that feed those settings. TransferTransientData reads both transient
' grids and both event tabs into the Turbine object; the grid handlers keep column 0 read-only,
' accept only numbers and steer the selection with arrow and Enter keys. The start-transient
' option handlers show or hide the event and second-transient tabs, and use the shared
' PreviousType field so that event combos are reloaded only when a tab newly appears. The
' constraint buttons and list re-run the sizing-tab check after every change, and the
' connected-pipe labels jump to, or pop up data for, the pipe whose number they show. Option
' Compare Text makes string comparisons such as the "None" tests case-insensitive.
Option Compare Text
#Region "Imports"

Imports RENVEVIAListControls_Ver10
Imports C1.Win.C1FlexGrid.Classic
#End Region

Partial Friend Class Turbine_Form
  Inherits System.Windows.Forms.Form

#Region "Update"
#Region "TransferTransientData"

  ''' <summary>
  ''' Slots 0 and 1 of the Turbine's transient arrays are always refilled from their grids, even
  ''' when only one transient is in use. Event slots are written only as far as AbsoluteTime allows.
  ''' Setting the Y units and resetting the special condition must come after the grid transfer,
  ''' because both depend on what the transfer stored.
  ''' </summary>
  Private Sub TransferTransientData()
    Dim jct As Turbine = FormJctObj.JTurbine
    Dim i As Integer
    For i = 0 To 1
      Select Case i
        Case 0
          ' The slot is cleared before the grid is read, so the stored data for this index comes
          ' only from the grid's current rows. RepeatTransient takes the checkbox's CheckState
          ' value rather than a Boolean.
          jct.ClearAllTransientData(i, False)
          jct.TransientData(i).TransferDataFromGrid(GRD_TransientData_FirstTransient, 1, 1, 1, 0)
          jct.RepeatTransient(i) = CHK_RepeatTransient_FirstTransient.CheckState
        Case 1
          jct.ClearAllTransientData(i, False)
          jct.TransientData(i).TransferDataFromGrid(GRD_TransientData_SecondTransient, 1, 1, 1, 0)
          jct.RepeatTransient(i) = CHK_RepeatTransient_SecondTransient.CheckState
      End Select
    Next i
    ' AbsoluteTime works as an event count in the loop below. With 0 no event fields are read,
    ' with 1 only the first event is read, and with 2 or more both are read; for example, a value
    ' of 3 also reads both.
    jct.AbsoluteTime = GetOption(FRM_Event, 0)
    ' The current TransientSpecialCondition is passed as GetOption's second argument, in the same
    ' way that 0 is passed for AbsoluteTime above.
    jct.TransientSpecialCondition = GetOption(FRM_ApplyTransient, jct.TransientSpecialCondition)
    ' This is set after TransferDataFromGrid, so it overrides whatever units the transfer left in
    ' YUnits(1) for both transients.
    jct.TransientData(0).YUnits(1) = "Percent"
    jct.TransientData(1).YUnits(1) = "Percent"
    For i = 0 To 1
      Select Case i
        Case 0
          If jct.AbsoluteTime >= 1 Then
            jct.EventParameter(i) = CMB_EventParameter_FirstEvent.AFTListSelectedValue()
            ' Parameter 31 takes its operator from the multi-condition user control held in the
            ' event frame's Tag. The first character of that control's current ID is dropped and
            ' the rest is converted, so an ID of "x12" gives 12. Locations and objects get the
            ' fixed values 0, 0, -1 and -1. EventValue is not written on this path, so it keeps
            ' its earlier value.
            If jct.EventParameter(i) = 31 Then
              jct.EventOperator(i) = CInteger(CType(FRM_EventTab_FirstEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID.Substring(1), False)
              jct.EventValueUnits(i) = "sec"
              jct.EventFirstLocation(i) = 0
              jct.EventFirstObject(i) = 0
              jct.EventSecondLocation(i) = -1
              jct.EventSecondObject(i) = -1
            Else
              jct.EventOperator(i) = CMB_EventOperator_FirstEvent.AFTListSelectedValue
              ' An empty value box stores 0 with units "None". Any other text is converted by
              ' CommonNumbers.CSingle, and the units come from the trimmed combo text.
              If String.IsNullOrEmpty(TXT_EventValue_FirstEvent.Text) = False Then
                jct.EventValue(i) = CommonNumbers.CSingle(TXT_EventValue_FirstEvent.Text, False, False)
                jct.EventValueUnits(i) = Trim(CMB_EventValueUnits_FirstEvent.Text)
              Else
                jct.EventValue(i) = 0
                jct.EventValueUnits(i) = "None"
              End If
              ' Each location and object field is copied only when its combo has a selection. When
              ' SelectedIndex is -1, the value already stored in the Turbine is kept.
              If CMB_EventFirstLocation_FirstEvent.SelectedIndex >= 0 Then jct.EventFirstLocation(i) = CMB_EventFirstLocation_FirstEvent.AFTListSelectedValue
              If CMB_EventFirstObject_FirstEvent.SelectedIndex >= 0 Then jct.EventFirstObject(i) = CMB_EventFirstObject_FirstEvent.AFTListSelectedValue
              If CMB_EventSecondLocation_FirstEvent.SelectedIndex >= 0 Then jct.EventSecondLocation(i) = CMB_EventSecondLocation_FirstEvent.AFTListSelectedValue
              If CMB_EventSecondObject_FirstEvent.SelectedIndex >= 0 Then jct.EventSecondObject(i) = CMB_EventSecondObject_FirstEvent.AFTListSelectedValue
            End If
          End If
        Case 1
          ' This mirrors the first event, using the second-event controls. It runs only when
          ' AbsoluteTime is 2 or more.
          If jct.AbsoluteTime >= 2 Then
            jct.EventParameter(i) = CMB_EventParameter_SecondEvent.AFTListSelectedValue()
            If jct.EventParameter(i) = 31 Then
              jct.EventOperator(i) = CInteger(CType(FRM_EventTab_SecondEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID.Substring(1), False)
              jct.EventValueUnits(i) = "sec"
              jct.EventFirstLocation(i) = 0
              jct.EventFirstObject(i) = 0
              jct.EventSecondLocation(i) = -1
              jct.EventSecondObject(i) = -1
            Else
              jct.EventOperator(i) = CMB_EventOperator_SecondEvent.AFTListSelectedValue
              If String.IsNullOrEmpty(TXT_EventValue_SecondEvent.Text) = False Then
                jct.EventValue(i) = CommonNumbers.CSingle(TXT_EventValue_SecondEvent.Text, False, False)
                jct.EventValueUnits(i) = Trim(CMB_EventValueUnits_SecondEvent.Text)
              Else
                jct.EventValue(i) = 0
                jct.EventValueUnits(i) = "None"
              End If
              If CMB_EventFirstLocation_SecondEvent.SelectedIndex >= 0 Then jct.EventFirstLocation(i) = CMB_EventFirstLocation_SecondEvent.AFTListSelectedValue
              If CMB_EventFirstObject_SecondEvent.SelectedIndex >= 0 Then jct.EventFirstObject(i) = CMB_EventFirstObject_SecondEvent.AFTListSelectedValue
              If CMB_EventSecondLocation_SecondEvent.SelectedIndex >= 0 Then jct.EventSecondLocation(i) = CMB_EventSecondLocation_SecondEvent.AFTListSelectedValue
              If CMB_EventSecondObject_SecondEvent.SelectedIndex >= 0 Then jct.EventSecondObject(i) = CMB_EventSecondObject_SecondEvent.AFTListSelectedValue
            End If
          End If
      End Select
    Next i
    ' In global-edit usage the reset below is skipped, so a special condition survives even when
    ' neither transient has points.
    Select Case mvarFormUsage
      Case GlobalDeclarations.specwinUsageEnum.specwinUsageGlobalEdit
        GoTo SkipGlobalEdit
      Case Else
    End Select
    ' A special condition with no data behind it is cleared. It falls back to 0 only when both
    ' transients have zero points; And evaluates both counts.
    If jct.TransientSpecialCondition > 0 Then
      If (jct.TransientData(0).NumDataPoints = 0 And jct.TransientData(1).NumDataPoints = 0) Then
        jct.TransientSpecialCondition = 0
      End If
    End If
SkipGlobalEdit:
    ' This only releases the local reference; the Turbine object stays owned by FormJctObj.
    jct = Nothing
  End Sub
  Private Sub BTN_SetJctCost_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SetJctCost.Click

  End Sub

  Private Sub TransferOptimizationData()
    ' Errors are suppressed only when EXE_Mode is set; otherwise they propagate to the caller.
    If EXE_Mode Then On Error Resume Next
    ' The Cost tab's options store 0, 2 (cost report only) and 3 (cost in sizing); with none checked
    ' OptimizeFlag keeps its value.
    If OPT_IncludeCost_DoNotInclude.Checked Then
      FormJctObj.JTurbine.OptimizeFlag = 0
    ElseIf OPT_IncludeCost_CostReportOnly.Checked Then
      FormJctObj.JTurbine.OptimizeFlag = 2
    ElseIf OPT_IncludeCost_All.Checked Then
      FormJctObj.JTurbine.OptimizeFlag = 3
    End If
  End Sub
  Private Sub BTN_Constraints_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Constraints.Click

  End Sub
  Private Sub BTN_SizingSummary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SizingSummary.Click

  End Sub
  '*****
  Private Sub LST_Constraints_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_Constraints.SelectedIndexChanged
    ' The sizing tab's state is rechecked on every change in constraint selection, using the
    ' sizing option and the number of constraints checked.
    CheckOptimizationOnTab(TAB_Sizing, GetOption(FRM_Sizing, -1) - 1, GetOption(FRM_Sizing, -1), LST_Constraints.CheckedItems.Count)
  End Sub
#End Region
#End Region

#Region "Transient"
  ''' <summary>
  ''' Column 0 can never enter edit mode, so only columns 1 and up accept typed values.
  ''' </summary>
  Private Sub GRD_TransientData_FirstTransient_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_FirstTransient.BeforeEdit
    If e.Col < 1 Then
      e.Cancel = True
    Else
    End If
  End Sub
  Private Sub GRD_TransientData_FirstTransient_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_TransientData_FirstTransient.KeyDownEdit
    Dim FlxGrd As C1FlexGridClassic
    ' The match needs the modifiers to be exactly Control, so Ctrl+Shift+V does not paste. Focus
    ' moves to the grid's edit button before SpecWindowPasteMultipliers pastes into the grid.
    If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
      BTN_EditTransGrid_FirstTransient.Focus()
      SpecWindowPasteMultipliers(GRD_TransientData_FirstTransient, False)
    End If
    FlxGrd = GRD_TransientData_FirstTransient
    ' Right moves to the next column, Left moves to the previous one but never below column 1, and
    ' Enter moves down a row. At the edge the current cell is reselected and editing ends. For
    ' example, editing row 3, column 3 of a four-column grid with Right ends the edit there, while
    ' in column 2 it would select column 3.
    If e.KeyCode = Keys.Right Then
      If e.Col < FlxGrd.Cols - 1 Then
        FlxGrd.Select(e.Row, FlxGrd.Col + 1)
      Else
        FlxGrd.Select(e.Row, e.Col)
        FlxGrd.FinishEditing()
      End If
    ElseIf e.KeyCode = Keys.Left Then
      If e.Col > 1 Then
        FlxGrd.Select(e.Row, FlxGrd.Col - 1)
      Else
        FlxGrd.Select(e.Row, e.Col)
        FlxGrd.FinishEditing()
      End If
    ElseIf e.KeyCode = Keys.Enter Then
      If e.Row < FlxGrd.Rows - 1 Then
        FlxGrd.Select(e.Row + 1, FlxGrd.Col)
      Else
        FlxGrd.Select(e.Row, e.Col)
        FlxGrd.FinishEditing()
      End If

    End If
    FlxGrd = Nothing
  End Sub
  ''' <summary>
  ''' This mirrors the first transient grid: column 0 stays read-only.
  ''' </summary>
  Private Sub GRD_TransientData_SecondTransient_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_SecondTransient.BeforeEdit
    If e.Col < 1 Then
      e.Cancel = True
    Else
    End If
  End Sub
  ''' <summary>
  ''' This is the same Ctrl+V paste and arrow/Enter navigation as the first transient grid, applied
  ''' to the second grid and its edit button.
  ''' </summary>
  Private Sub GRD_TransientData_SecondTransient_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_TransientData_SecondTransient.KeyDownEdit
    Dim FlxGrd As C1FlexGridClassic
    If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
      BTN_EditTransGrid_SecondTransient.Focus()
      SpecWindowPasteMultipliers(GRD_TransientData_SecondTransient, False)
    End If
    FlxGrd = GRD_TransientData_SecondTransient
    If e.KeyCode = Keys.Right Then
      If e.Col < FlxGrd.Cols - 1 Then
        FlxGrd.Select(e.Row, FlxGrd.Col + 1)
      Else
        FlxGrd.Select(e.Row, e.Col)
        FlxGrd.FinishEditing()
      End If
    ElseIf e.KeyCode = Keys.Left Then
      If e.Col > 1 Then
        FlxGrd.Select(e.Row, FlxGrd.Col - 1)
      Else
        FlxGrd.Select(e.Row, e.Col)
        FlxGrd.FinishEditing()
      End If
    ElseIf e.KeyCode = Keys.Enter Then
      If e.Row < FlxGrd.Rows - 1 Then
        FlxGrd.Select(e.Row + 1, FlxGrd.Col)
      Else
        FlxGrd.Select(e.Row, e.Col)
        FlxGrd.FinishEditing()
      End If
    End If
    FlxGrd = Nothing
  End Sub
  ''' <summary>
  ''' An empty cell is accepted. Any other text must parse as a Double under the current culture, so
  ''' "1.5e3" passes and "abc" shows the message. Setting e.Cancel rejects the entered value, and
  ''' the user is asked to enter a new one.
  ''' </summary>
  Private Sub GRD_TransientData_FirstTransient_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_TransientData_FirstTransient.ValidateEdit
    Dim Proceed As Boolean
    Dim uaa As Double
    Dim response As String
    Dim FlxGrid As C1FlexGridClassic
    '**************************
    'Only allow real numbers
    '**************************
    Proceed = True
    FlxGrid = GRD_TransientData_FirstTransient
    If String.IsNullOrEmpty(FlxGrid.EditText) = False Then
      uaa = 0
      If Double.TryParse(FlxGrid.EditText, uaa) = False Then
        Proceed = False
        response = "Only real numbers are allowed. Please enter a new value."
        ShowMessage(response, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
      End If
    End If
    If Not Proceed Then
      e.Cancel = True
    Else
      e.Cancel = False
    End If
    FlxGrid = Nothing
  End Sub
  ''' <summary>
  ''' This applies the same numeric check to the second transient grid.
  ''' </summary>
  Private Sub GRD_TransientData_SecondTransient_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_TransientData_SecondTransient.ValidateEdit
    Dim Proceed As Boolean
    Dim uaa As Double
    Dim response As String
    '**************************
    'Only allow real numbers
    '**************************
    Proceed = True
    Dim FlxGrid As C1FlexGridClassic = GRD_TransientData_SecondTransient
    If String.IsNullOrEmpty(FlxGrid.EditText) = False Then
      uaa = 0
      If Double.TryParse(FlxGrid.EditText, uaa) = False Then
        Proceed = False
        response = "Only real numbers are allowed. Please enter a new value."
        ShowMessage(response, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
      End If
    End If
    If Not Proceed Then
      e.Cancel = True
    Else
      e.Cancel = False
    End If
    FlxGrid = Nothing
  End Sub
  ''' <summary>
  ''' mAddTime is made visible before the edit menu opens. The menu is anchored at the button's left
  ''' edge, one button-height down, so it appears just below the button.
  ''' </summary>
  Private Sub BTN_EditTransGrid_SecondTransient_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_EditTransGrid_SecondTransient.Click
    mAddTime.Visible = True
    mEditGrid.Show(CType(sender, Control), 0, CType(sender, Button).Height)
  End Sub
  Private Sub BTN_ShowGraph_FirstTransient_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_ShowGraph_FirstTransient.Click
    ' Argument 0 selects the first transient and 1 selects the second, matching the slot indexes
    ' used in TransferTransientData.
    UpdateTransGraph((0))
  End Sub
  Private Sub BTN_ShowGraph_SecondTransient_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_ShowGraph_SecondTransient.Click
    UpdateTransGraph((1))
  End Sub
  Private Sub BTN_ShowGraph_FhData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_ShowGraph_FhData.Click
    ' Argument 0 graphs the Fh data and 1 graphs the Fb data.
    UpdateFhFbGraph((0))
  End Sub
  Private Sub BTN_ShowGraph_FbData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_ShowGraph_FbData.Click
    UpdateFhFbGraph((1))
  End Sub
#End Region

#Region "Events"
  ''' <summary>
  ''' A combo with no selection (SelectedIndex -1) is ignored. Otherwise the first event frame is
  ''' rebuilt for the chosen parameter, with event index 0.
  ''' </summary>
  Private Sub CMB_EventParameter_FirstEvent_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_EventParameter_FirstEvent.SelectedIndexChanged
    With CMB_EventParameter_FirstEvent
      If .SelectedIndex < 0 Then GoTo cleanup
      LoadFieldsforEvent(CMB_EventParameter_FirstEvent.AFTListSelectedValue, FRM_EventTab_FirstEvent, Me, 0)
cleanup:
    End With
  End Sub
  ''' <summary>
  ''' This does the same for the second event frame, with event index 1.
  ''' </summary>
  Private Sub CMB_EventParameter_SecondEvent_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_EventParameter_SecondEvent.SelectedIndexChanged
    With CMB_EventParameter_SecondEvent
      If .SelectedIndex < 0 Then GoTo cleanup
      LoadFieldsforEvent(CMB_EventParameter_SecondEvent.AFTListSelectedValue, FRM_EventTab_SecondEvent, Me, 1)
cleanup:
    End With
  End Sub

#End Region

#Region "Nav Tree"
  '*****
  Private Sub TAB_TransientData_FirstTransient_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TAB_TransientData_FirstTransient.Click
    ' Enabling one transient frame and disabling the other means only the clicked tab's controls
    ' take input.
    FRM_TransientTab_FirstTransient.Enabled = True
    FRM_TransientTab_SecondTransient.Enabled = False
  End Sub
  Private Sub TAB_TransientData_SecondTransient_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TAB_TransientData_SecondTransient.Click
    FRM_TransientTab_FirstTransient.Enabled = False
    FRM_TransientTab_SecondTransient.Enabled = True
  End Sub
  '*****
  Private Sub TAB_Event_FirstEvent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TAB_Event_FirstEvent.Click
    ' The event tabs follow the same rule: only the clicked event's frame stays enabled.
    FRM_EventTab_FirstEvent.Enabled = True
    FRM_EventTab_SecondEvent.Enabled = False
  End Sub
  Private Sub TAB_Event_SecondEvent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TAB_Event_SecondEvent.Click
    FRM_EventTab_FirstEvent.Enabled = False
    FRM_EventTab_SecondEvent.Enabled = True
  End Sub

  Private Sub BTN_SelectConstraint_All_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_SelectConstraint_All.Click
    ' This call must come before the check below, so that the checked count it receives reflects
    ' the new selection.
    ListSelect(-1, LST_Constraints, True)
    ' The sizing option is passed both minus one and as returned, so a sizing option of 2 sends 1
    ' and 2, together with the current count of checked constraints.
    CheckOptimizationOnTab(TAB_Sizing, GetOption(FRM_Sizing, -1) - 1, GetOption(FRM_Sizing, -1), LST_Constraints.CheckedItems.Count)
  End Sub

  Private Sub BTN_SelectConstraint_Invert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_SelectConstraint_Invert.Click
    ' As with the select-all button, the list is changed before the check, so the check sees the
    ' new checked count.
    ListSelect(1, LST_Constraints, True)
    CheckOptimizationOnTab(TAB_Sizing, GetOption(FRM_Sizing, -1) - 1, GetOption(FRM_Sizing, -1), LST_Constraints.CheckedItems.Count)
  End Sub

  Private Sub BTN_SelectConstraint_None_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_SelectConstraint_None.Click
    ListSelect(0, LST_Constraints, True)
    CheckOptimizationOnTab(TAB_Sizing, GetOption(FRM_Sizing, -1) - 1, GetOption(FRM_Sizing, -1), LST_Constraints.CheckedItems.Count)
  End Sub
#End Region

#Region "Upstream/Downstream Pipes"

  Private Sub LBL_ConnectedPipe_Downstream_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBL_ConnectedPipe_Downstream.DoubleClick
    ' A label showing "None" (in any case, under Option Compare Text) has no pipe to jump to.
    ' Otherwise the label number is treated as a pipe tag and mapped to an index. JumpToPipeIndex
    ' must be set before BTN_Jump_Click is called directly, because that handler is invoked with
    ' BTN_Jump as its sender.
    If LBL_ConnectedPipe_Downstream.Text = "None" Then Exit Sub
    JumpToPipeIndex = PipeIndexFromTag(CInteger(LBL_ConnectedPipe_Downstream.Text, False))
    BTN_Jump_Click(BTN_Jump, New System.EventArgs())
  End Sub

  Private Sub LBL_ConnectedPipe_Upstream_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBL_ConnectedPipe_Upstream.DoubleClick
    ' This is the same jump, using the upstream label's pipe number.
    If LBL_ConnectedPipe_Upstream.Text = "None" Then Exit Sub
    JumpToPipeIndex = PipeIndexFromTag(CInteger(LBL_ConnectedPipe_Upstream.Text, False))
    BTN_Jump_Click(BTN_Jump, New System.EventArgs())
  End Sub

#End Region

#Region "Transient"

  ''' <summary>
  ''' PreviousType records the last start mode, as set by these handlers: 0 for time, 1 for single,
  ''' 2 for dual cyclic and 3 for dual sequential. Reselecting dual cyclic skips straight to the
  ''' end. From mode 0 both event frames are reset and reloaded; from mode 1 only the second is;
  ''' from mode 3 neither is, so entered event data survives a switch between the two dual modes.
  ''' The handler does not test Checked, so it also runs when this option is unchecked.
  ''' </summary>
  Private Sub OPT_StartTransient_DualCyclic_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_StartTransient_DualCyclic.CheckedChanged
    If PreviousType = 2 Then GoTo SetPreviousType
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
SetPreviousType:
    PreviousType = 2
    If HighlightOn Then ToggleHighlightTwice()
  End Sub
  Private Sub OPT_StartTransient_DualSequential_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_StartTransient_DualSequential.CheckedChanged
    ' This follows the same reload rules as dual cyclic, with 3 as the stored mode. Coming from
    ' mode 2, no event frame is rebuilt.
    If PreviousType = 3 Then GoTo SetPreviousType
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
SetPreviousType:
    PreviousType = 3
    If HighlightOn Then ToggleHighlightTwice()
  End Sub
  Private Sub OPT_StartTransient_Single_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_StartTransient_Single.CheckedChanged
    ' Only a switch from time mode reloads the first event. Leaving a dual mode just hides the
    ' second-event and second-transient tabs, and drops "First" from the remaining tab captions.
    If PreviousType = 1 Then GoTo SetPreviousType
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
SetPreviousType:
    PreviousType = 1
    If HighlightOn Then ToggleHighlightTwice()
  End Sub
  Private Sub OPT_StartTransient_Time_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_StartTransient_Time.CheckedChanged
    ' The whole event tab control is hidden. Resetting PreviousType to 0 makes the next
    ' event-based mode reload its event combos.
    TAB_Event.Visible = False
    TAB_TransientData_SecondTransient.TabVisible = False
    TAB_TransientData_FirstTransient.Text = "Transient"
    PreviousType = 0
    If HighlightOn Then ToggleHighlightTwice()
  End Sub

  Private Sub OPT_InitialPressure_Head_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_InitialPressure_Head.CheckedChanged
    ' Head loads unit list 0 and pressure loads list 1 into the same combo. The two handlers run
    ' on both check and uncheck, so the combo reflects whichever handler ran last.
    LoadInitialPressureUnits(0, CMB_InitialPressureUnits, False)
  End Sub
  Private Sub OPT_InitialPressure_Pressure_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_InitialPressure_Pressure.CheckedChanged
    LoadInitialPressureUnits(1, CMB_InitialPressureUnits, False)
  End Sub
#End Region

#Region "Design and Costing"
  Private Sub OPT_IncludeCost_All_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_IncludeCost_All.CheckedChanged

  End Sub
  Private Sub OPT_IncludeCost_CostReportOnly_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_IncludeCost_CostReportOnly.CheckedChanged

  End Sub
  Private Sub OPT_IncludeCost_DoNotInclude_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_IncludeCost_DoNotInclude.CheckedChanged

  End Sub

#End Region

#Region "Connected pipes"
  'Downstream Pipes
  Private Sub LBL_DownstreamPipe_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_DownstreamPipe.MouseDown
    ' A right press shows the pipe popup for the number in the downstream connected-pipe label. If
    ' that text does not convert, for example "None", CInt throws, the exception is swallowed and
    ' no popup appears.
    If e.Button = System.Windows.Forms.MouseButtons.Right Then
      Try
        Dim mFromNodeIndex As Integer = CInt(LBL_ConnectedPipe_Downstream.Text)
        globalToolTipShow(objtypesEnum.objtypePipe, mFromNodeIndex, LBL_ConnectedPipe_Downstream, PopUpConstants.popupSelectData, False)
      Catch ex As System.Exception
      End Try
    End If
  End Sub

  Private Sub LBL_DownstreamPipe_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_DownstreamPipe.MouseUp
    ' Releasing the right button hides the popup, so the data shows only while the button is held
    ' down.
    If e.Button = System.Windows.Forms.MouseButtons.Right Then
      globalToolTip.Hide()
    End If
  End Sub

  'Upstream Pipes
  Private Sub LBL_UpstreamPipe_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_UpstreamPipe.MouseDown
    ' This is the upstream counterpart: it reads LBL_ConnectedPipe_Upstream, and a label whose
    ' text does not convert shows nothing.
    If e.Button = System.Windows.Forms.MouseButtons.Right Then
      Try
        Dim mToNodeIndex As Integer = CInt(LBL_ConnectedPipe_Upstream.Text)
        globalToolTipShow(objtypesEnum.objtypePipe, mToNodeIndex, LBL_ConnectedPipe_Upstream, PopUpConstants.popupSelectData, False)
      Catch ex As System.Exception
      End Try
    End If
  End Sub

  Private Sub LBL_UpstreamPipe_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_UpstreamPipe.MouseUp
    ' Hiding the popup on right-button release pairs it with the upstream MouseDown handler above.
    If e.Button = System.Windows.Forms.MouseButtons.Right Then
      globalToolTip.Hide()
    End If
  End Sub
#End Region

End Class
