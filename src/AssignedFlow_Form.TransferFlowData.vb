' Copies the entries of the assigned-flow junction window into the junction object and handles the
' window's tab, grid, event and unit events. Transfer_Flow_Data is the main path. It transfers the
' common junction data first and then fills FormJctObj.JFlowKnown: flow, reference pressure, the
' two transient grids, the transient mode and its events, and the periodic settings. It then
' transfers optimization and transient data, rebuilds the design alerts and may reset CustomName.
' Several handlers reload the transient grid headers and unit lists when an option changes. The
' two grids share the same edit rules: column 0 is read-only, keys navigate between cells and each
' edit is checked for a number.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic


Partial Friend Class AssignedFlow_Form
	Inherits System.Windows.Forms.Form
	Implements Junction_Mod.iCommonJunctionForm
	Implements Junction_Mod.iCommonJunctionTransientform

    ''' <summary>
    ''' Writes every control value back into FormJctObj; ChangeTag is only passed on to
    ''' XferCommonJctData. Steps that compare against stored values (the graphics check and the
    ''' pulse time-step reset) must run before the fields they read are overwritten.
    ''' </summary>
    Private Sub Transfer_Flow_Data(ByVal ChangeTag As Boolean)
        ' In EXE_Mode a failing conversion or cast skips just that statement, so the property
        ' keeps its earlier value and the rest of the transfer still runs; in other modes the
        ' error reaches the caller.
        If EXE_Mode Then On Error Resume Next

        Dim tmpDataKey As String
        Dim tmpDataSource As datasourceEnum
        Dim iTransIndex As Integer

        'Transfer Common Data
        Call XferCommonJctData(Me, ChangeTag)

        ' Every dotted member inside this block refers to JFlowKnown, not to the junction itself.
        With FormJctObj.JFlowKnown

            ' If neither option button is checked, FlowType keeps its stored value.
            If (OPT_Flow_Volumetric.Checked = True) Then
                .FlowType = AssignedFlow.flowRadioEnum.VolumetricFlow
            ElseIf (OPT_Flow_Mass.Checked = True) Then
                .FlowType = AssignedFlow.flowRadioEnum.MassFlow
            End If

            ' These checks read the stored Position and Flow before they are replaced below;
            ' moving the Position assignment above them would stop the inflow/outflow cases from
            ' ever matching. For example, stored Flow 0 with the box showing 5 sets
            ' GraphicsChange, while 5 changed to 7 does not. GraphicsChange is only ever set True
            ' here, never cleared.
            If (OPT_Location_Inflow.Checked = True) And (.Position = AssignedFlow.flowOptionEnum.OutFlow) Then
                GraphicsChange = True
            ElseIf (OPT_Location_Outflow.Checked = True) And (.Position = AssignedFlow.flowOptionEnum.InFlow) Then
                GraphicsChange = True
            ElseIf (CSingle(TXT_Flow.Text, False, False) = 0) And (.Flow <> 0) Then
                GraphicsChange = True
            ElseIf (CSingle(TXT_Flow.Text, False, False) <> 0) And (.Flow = 0) Then
                GraphicsChange = True
            End If
            If (OPT_Location_Inflow.Checked = True) Then
                .Position = AssignedFlow.flowOptionEnum.InFlow
            ElseIf (OPT_Location_Outflow.Checked = True) Then
                .Position = AssignedFlow.flowOptionEnum.OutFlow
            End If

            'If the Flow has a value
            If (Not String.IsNullOrEmpty(TXT_Flow.Text)) Then
                ' Compares the stored Flow against the typed value before it is overwritten. When
                ' NearRealNumbers rejects them as near, pulse access is in use and this junction's
                ' Number equals the pulse location tag, the sectioning time step is reset to 0.
                If Not NearRealNumbers(.Flow, CSingle(TXT_Flow.Text, False, False), 0.99999) Then
                    'Reset Timestep value for existing Pulse
                    If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
                        If FormJctObj.Number = PFAParameters.PFAPulseLocationTag Then
                            SectioningData.TimeStep = 0
                        End If
                    End If
                End If

                ' Flow is written only when the box has text; a blank box leaves the earlier Flow
                ' in place.
                .Flow = CSingle(TXT_Flow.Text, False, False)
                .FlowUnits = CMB_FlowUnits.Text

                ' SelectedIndex is stored as is, so a slurry combo with no selection stores -1.
                If SSLEnabled Then .SlurryFlowType = CInt(CMB_FlowTypeSlurry.SelectedIndex)

            Else
                'Transfer some data so OutStatusDataStr will look ok when exiting form
                'and clicking on Report Button - don't want to have to check for blank
                .FlowType = ParameterData.FlowType
                ' Flow itself is left untouched here, and the FlowType set from the option buttons
                ' above is replaced by ParameterData.FlowType.
                .FlowUnits = "None"
            End If

            ' Unlike Flow, the loss value has no blank-text guard and takes whatever CSingle
            ' returns for the box's text.
            .LossValue = CSingle(TXT_Loss.Text, False, False)

            'Transfer Reference Pressure Values
            If (CHK_ReferencePressure.CheckState = CheckState.Checked) Then

                ' When the reference pressure box is checked, the type follows the Head/Pressure
                ' option buttons; if neither is checked, the stored type stays.
                .UseReferencePressure = xtpbool.True

                If OPT_ReferencePressure_Head.Checked Then
                    .ReferencePressureType = ReferencePressureTypeEnum.Head
                ElseIf OPT_ReferencePressure_Pressure.Checked Then
                    .ReferencePressureType = ReferencePressureTypeEnum.Pressure
                End If

                ' A blank value keeps the earlier ReferencePressure number but marks its units
                ' "None".
                If Not String.IsNullOrEmpty(TXT_ReferencePressure.Text) Then
                    .ReferencePressure = CSingle(TXT_ReferencePressure.Text, False, False)
                    .ReferencePressureUnits = CMB_ReferencePressureUnits.Text
                Else
                    .ReferencePressureUnits = "None"
                End If

            Else
                ' Unchecking resets all four reference pressure fields to fixed defaults, so no
                ' stale value or units stay behind.
                .UseReferencePressure = xtpbool.False
                .ReferencePressureType = ReferencePressureTypeEnum.Head
                .ReferencePressure = 0
                .ReferencePressureUnits = "None"
            End If

            'Transfer Transient Stuff
            For iTransIndex = 0 To 1

                ' Each transient is cleared before its grid is read, so rows deleted from a grid
                ' do not survive in the stored data.
                Call .ClearAllTransientData(iTransIndex, False, 1)

                Select Case iTransIndex

                    Case 0 '1st Transient 
                        Call .TransientData(iTransIndex).TransferDataFromGrid(GRD_TransientData_FirstTransient, 1, 1, 1, 0)
                        ' Under Option Strict Off the CheckState value is stored as its number:
                        ' Unchecked 0, Checked 1, Indeterminate 2.
                        .RepeatTransient(iTransIndex) = CHK_RepeatTransient_FirstTransient.CheckState

                    Case 1 '2nd Transient 
                        Call .TransientData(iTransIndex).TransferDataFromGrid(GRD_TransientData_SecondTransient, 1, 1, 1, 0)
                        .RepeatTransient(iTransIndex) = CHK_RepeatTransient_SecondTransient.CheckState
                End Select
            Next iTransIndex

            ' If neither button is checked, PctDependentValues keeps its stored value, and the Y
            ' units chosen below follow that stored value.
            If OPT_AbsoluteTransient_Absolute.Checked Then
                .PctDependentValues = TransientCriteriaEnum.Absolute
            ElseIf OPT_AbsoluteTransient_Relative.Checked Then
                .PctDependentValues = TransientCriteriaEnum.Relative
            End If

            ' The event loop below compares AbsoluteTime with >=. Values at or above Single enable
            ' the first event, and values at or above DualCyclic enable the second.
            If OPT_StartTransient_Time.Checked Then
                .AbsoluteTime = StartTransientEnum.Time
            ElseIf OPT_StartTransient_Single.Checked Then
                .AbsoluteTime = StartTransientEnum.Single
            ElseIf OPT_StartTransient_DualCyclic.Checked Then
                .AbsoluteTime = StartTransientEnum.DualCyclic
            ElseIf OPT_StartTransient_DualSequential.Checked Then
                .AbsoluteTime = StartTransientEnum.DualSequential
            End If

            'If PERCENT than set Ys units to percent
            If .PctDependentValues = TransientCriteriaEnum.Absolute Then
                ' Absolute values use the stored flow units, falling back to the combo text when
                ' UnitsExist rejects them, as can happen after a blank flow box stored "None".
                If UnitsExist(.FlowUnits) Then
                    tmpDataKey = .FlowUnits
                Else
                    tmpDataKey = CMB_FlowUnits.Text
                End If

                'Save the Y Values Units
                .TransientData(0).YUnits(1) = tmpDataKey
                .TransientData(1).YUnits(1) = tmpDataKey
            Else
                ' Relative transients are entered as percentages, so both Y columns are labelled
                ' Percent whatever the flow units.
                .TransientData(0).YUnits(1) = "Percent"
                .TransientData(1).YUnits(1) = "Percent"
            End If

            ' This second pass reads AbsoluteTime, so it has to come after AbsoluteTime is
            ' assigned above.
            For iTransIndex = 0 To 1
                Select Case iTransIndex

                    Case 0 '1st Transient 
                        ' The first event is stored only when the start mode is at or above
                        ' Single; otherwise its event fields keep their earlier values.
                        If .AbsoluteTime >= StartTransientEnum.Single Then
                            .EventParameter(iTransIndex) = CMB_EventParameter_FirstEvent.AFTListSelectedValue
                            If .EventParameter(iTransIndex) = eventEnum.EvMultiCondition Then
                                ' For a multi-condition event, EventOperator holds the number
                                ' after the first character of the control's current ID; for
                                ' example, an ID of "M4" stores 4. The frame's Tag must hold a
                                ' TransEventMultiCondition_UC, or the cast fails. The remaining
                                ' event fields get fixed values.
                                .EventOperator(iTransIndex) = CInteger(CType(FRM_EventTab_FirstEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID.Substring(1), False)
                                .EventValueUnits(iTransIndex) = "sec"
                                .EventFirstLocation(iTransIndex) = LocationChoiceEnum.Pipe
                                .EventFirstObject(iTransIndex) = 0
                                .EventSecondLocation(iTransIndex) = -1
                                .EventSecondObject(iTransIndex) = -1
                            Else
                                .EventOperator(iTransIndex) = CMB_EventOperator_FirstEvent.AFTListSelectedValue
                                ' A blank event value is stored as 0 with units "None" rather than
                                ' being converted.
                                If TXT_EventValue_FirstEvent.Text <> "" Then
                                    .EventValue(iTransIndex) = CSingle(TXT_EventValue_FirstEvent.Text, False, False)
                                    .EventValueUnits(iTransIndex) = CMB_EventValueUnits_FirstEvent.Text.Trim
                                Else
                                    .EventValue(iTransIndex) = 0
                                    .EventValueUnits(iTransIndex) = "None"
                                End If
                                ' A combo with no selection (SelectedIndex -1) leaves the matching
                                ' stored location or object unchanged.
                                If CMB_EventFirstLocation_FirstEvent.SelectedIndex >= 0 Then .EventFirstLocation(iTransIndex) = CMB_EventFirstLocation_FirstEvent.AFTListSelectedValue
                                If CMB_EventFirstObject_FirstEvent.SelectedIndex >= 0 Then .EventFirstObject(iTransIndex) = CMB_EventFirstObject_FirstEvent.AFTListSelectedValue
                                If CMB_EventSecondLocation_FirstEvent.SelectedIndex >= 0 Then .EventSecondLocation(iTransIndex) = CMB_EventSecondLocation_FirstEvent.AFTListSelectedValue
                                If CMB_EventSecondObject_FirstEvent.SelectedIndex >= 0 Then .EventSecondObject(iTransIndex) = CMB_EventSecondObject_FirstEvent.AFTListSelectedValue
                            End If
                        End If

                    Case 1 '2nd Transient 
                        ' The second event needs a start mode at or above DualCyclic. Apart from
                        ' that, it mirrors the first-event block using the SecondEvent controls
                        ' and index 1.
                        If .AbsoluteTime >= StartTransientEnum.DualCyclic Then
                            .EventParameter(iTransIndex) = CMB_EventParameter_SecondEvent.AFTListSelectedValue
                            If .EventParameter(iTransIndex) = eventEnum.EvMultiCondition Then
                                .EventOperator(iTransIndex) = CInteger(CType(FRM_EventTab_SecondEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID.Substring(1), False)
                                .EventValueUnits(iTransIndex) = "sec"
                                .EventFirstLocation(iTransIndex) = LocationChoiceEnum.Pipe
                                .EventFirstObject(iTransIndex) = 0
                                .EventSecondLocation(iTransIndex) = -1
                                .EventSecondObject(iTransIndex) = -1
                            Else
                                .EventOperator(iTransIndex) = CMB_EventOperator_SecondEvent.AFTListSelectedValue
                                If TXT_EventValue_SecondEvent.Text <> "" Then
                                    .EventValue(iTransIndex) = CSingle(TXT_EventValue_SecondEvent.Text, False, False)
                                    .EventValueUnits(iTransIndex) = CMB_EventValueUnits_SecondEvent.Text.Trim
                                Else
                                    .EventValue(iTransIndex) = 0
                                    .EventValueUnits(iTransIndex) = "None"
                                End If
                                If CMB_EventFirstLocation_SecondEvent.SelectedIndex >= 0 Then .EventFirstLocation(iTransIndex) = CMB_EventFirstLocation_SecondEvent.AFTListSelectedValue
                                If CMB_EventFirstObject_SecondEvent.SelectedIndex >= 0 Then .EventFirstObject(iTransIndex) = CMB_EventFirstObject_SecondEvent.AFTListSelectedValue
                                If CMB_EventSecondLocation_SecondEvent.SelectedIndex >= 0 Then .EventSecondLocation(iTransIndex) = CMB_EventSecondLocation_SecondEvent.AFTListSelectedValue
                                If CMB_EventSecondObject_SecondEvent.SelectedIndex >= 0 Then .EventSecondObject(iTransIndex) = CMB_EventSecondObject_SecondEvent.AFTListSelectedValue
                            End If

                        End If

                End Select
            Next iTransIndex

            ' CBool of a CheckState gives False only for Unchecked; both Checked and Indeterminate
            ' give True.
            .Periodic = CBool(CHK_Periodic.CheckState)
            .ChoppedSine = CBool(CHK_ChoppedSine.CheckState)
            ' Frequency and amplitude are converted without a blank check, and amplitude units are
            ' trimmed like the event units.
            .Frequency = CSingle(TXT_Frequency.Text, False, False)
            .Amplitude = CSingle(TXT_Amplitude.Text, False, False)
            .AmplitudeUnits = CMB_AmplitudeUnits.Text.Trim

            ' Outside global edit, a special-condition flag of 1 is cleared to 0 when both
            ' transients hold no data points. This relies on the grids having been transferred
            ' earlier in this method.
            Select Case mvarFormUsage
                Case specwinUsageEnum.specwinUsageGlobalEdit
                    '/* Do nothing - Always on */
                Case Else
                    If .TransientSpecialCondition = 1 Then
                        If .TransientData(0).NumDataPoints = 0 And .TransientData(1).NumDataPoints = 0 Then .TransientSpecialCondition = 0
                    End If
            End Select

        End With

        ' These run only after JFlowKnown has been fully filled from the window.
        Call TransferOptimizationData()
        Call TransferTransientData()

        ' The alerts are cleared and then re-added from the checked list items, so unchecking an
        ' alert removes it. Each alert is added by its list Value, with 2 and the junction object
        ' type.
        With FormJctObj
            .ClearAllDesignAlerts()
            Dim li As AFTListItem
            For Each li In Me.LST_DesignAlerts.CheckedItems
                .AddDesignAlert(li.Value, 2, objtypesEnum.objtypeJct)
            Next
        End With

        ' Runs only for a junction that carries a custom name. It builds the type and scenario
        ' data strings and strips non-custom fields unless the window is in custom-junction edit.
        ' CustomName is reset to "None" when AreAllFieldsNull returns False for the result.
        If Not EmptyString(FormJctObj.CustomName) Then
            'Build the Data Strings
            Dim JctTypeString As String = FormJctObj.JFlowKnown.BuildJctTypeData(True)
            Dim JctTypeScenarioString As String = FormJctObj.JFlowKnown.BuildJctTypeScenarioData(3, 2, JctTypeString, 0, 2, OriginalCustomData, 0, 0, tmpDataSource, "", -1, 0, 0, 0)
            If FormUsage <> specwinUsageEnum.specwinUsageCustomJctEdit Then JctTypeScenarioString = FormJctObj.JFlowKnown.RemoveNonCustomData(JctTypeScenarioString)

            If Not AreAllFieldsNull(JctTypeScenarioString, 0) Then FormJctObj.CustomName = "None"
        End If

    End Sub

    ''' <summary>
    ''' While a spec window is opening, the handler only pumps pending messages and returns.
    ''' Otherwise it refreshes the status list when the Status tab is the one selected, then updates
    ''' the tab indicators.
    ''' </summary>
    Private Sub TAB_Specs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TAB_Specs.SelectedPageChanged
        If FORMWorkspace.OpeningSpecWindow Then
            System.Windows.Forms.Application.DoEvents()
            Exit Sub
        End If

        If TAB_Status.IsSelected Then Call UpdateStatusList()

        Call CheckTransientOnTab()
        Call CheckOptionalDataOnTab()
        Call CheckDesignAlertsOnTab()

        Exit Sub
    End Sub
    ''' <summary>
    ''' The design alerts tab shows image 3 while any alert is checked and no image (-1) when none
    ''' is.
    ''' </summary>
    Private Sub CheckDesignAlertsOnTab()
        With TAB_DesignAlerts
            .Text = TAB_DesignAlerts.Text.Trim

            If LST_DesignAlerts.CheckedItems.Count > 0 Then
                .ImageIndex = 3
            Else
                .ImageIndex = -1
            End If

        End With
    End Sub

    Private Sub TXT_Flow_Leave_DEAD(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Flow.Leave
    End Sub

    ''' <summary>
    ''' Enabling one event frame disables the other, so only the chosen event's panel accepts input;
    ''' the next three handlers follow the same pattern.
    ''' </summary>
    Private Sub TAB_FirstEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FRM_EventTab_FirstEvent.Enabled = True
        FRM_EventTab_SecondEvent.Enabled = False
    End Sub

    Private Sub TAB_SecondEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FRM_EventTab_SecondEvent.Enabled = True
        FRM_EventTab_FirstEvent.Enabled = False
    End Sub
    Private Sub TAB_FirstTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAB_TransientData_FirstTransient.Click
        FRM_TransientTab_FirstTransient.Enabled = True
        FRM_TransientTab_SecondTransient.Enabled = False
    End Sub

    Private Sub TAB_SecondTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FRM_TransientTab_SecondTransient.Enabled = True
        FRM_TransientTab_FirstTransient.Enabled = False
    End Sub

    ''' <summary>
    ''' The edit menu opens at the button's bottom-left corner: x is 0 and y is the button height.
    ''' The sender must be a Button for the cast to succeed.
    ''' </summary>
    Private Sub BTN_EditTransGrid_FirstTransient_Click(sender As Object, e As EventArgs)
        mEditGrid.Show(sender, 0, DirectCast(sender, Button).Height)
    End Sub

    Private Sub BTN_EditTransGrid_SecondTransient_Click(sender As Object, e As EventArgs)
        mEditGrid.Show(sender, 0, DirectCast(sender, Button).Height)
    End Sub

    ''' <summary>
    ''' The menu acts on the first transient grid whenever it is visible and otherwise on the
    ''' second. The menu is hidden before the chosen action runs.
    ''' </summary>
    Private Sub mEditGrid_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs)
        Me.Cursor = Cursors.WaitCursor

        Dim myGrid As C1FlexGridClassic
        If GRD_TransientData_FirstTransient.Visible = True Then
            myGrid = GRD_TransientData_FirstTransient
        Else
            myGrid = GRD_TransientData_SecondTransient
        End If

        mEditGrid.Hide()

        Select Case e.ClickedItem.Name
            Case mPaste.Name

            Case mClear.Name
                ' Clearing content empties every cell, header cells included, so the headers are
                ' reloaded right after.
                myGrid.Clear(ClearFlags.Content)
                Call LoadTransientGridHeaders()

            Case mImport.Name
                SpecWindowImportMultipliers(myGrid, 0, False)

            Case mCopy.Name
                SpecWindowCopyMultipliers(myGrid, False, False)

            Case mAddTime.Name
                SpecWindowAddTimeOffset(myGrid, Me)

            Case mChangeMaxDataPoints.Name
                ChangeMaxAllowedDataPoints(myGrid, Me)

        End Select

        ' The wait cursor set on entry is restored only when the handler reaches this line.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' "None" means no pipe is connected. Otherwise the label text is read as a pipe number and
    ''' mapped to an index with PipeIndexFromTag. The jump handler is then called directly, as if
    ''' the Jump button had been clicked.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Downstream_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LBL_ConnectedPipe_Downstream.DoubleClick
        If Me.LBL_ConnectedPipe_Downstream.Text = "None" Then Exit Sub

        Me.JumpToPipeIndex = PipeIndexFromTag(CInteger(Me.LBL_ConnectedPipe_Downstream.Text, False))

        Call BTN_Jump_Click(Me.BTN_Jump, New System.EventArgs())

    End Sub
    Private Sub LBL_ConnectedPipe_Upstream_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LBL_ConnectedPipe_Upstream.DoubleClick
        If Me.LBL_ConnectedPipe_Upstream.Text = "None" Then Exit Sub

        Me.JumpToPipeIndex = PipeIndexFromTag(CInteger(Me.LBL_ConnectedPipe_Upstream.Text, False))

        Call BTN_Jump_Click(Me.BTN_Jump, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Nothing happens when no parameter is selected. Otherwise LoadFieldsforEvent rebuilds the
    ''' event frame for the chosen parameter, and 0 marks the first event, the same slot index
    ''' Transfer_Flow_Data uses.
    ''' </summary>
    Private Sub CMB_EventParameter_FirstEvent_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_EventParameter_FirstEvent.SelectedIndexChanged

        With CMB_EventParameter_FirstEvent
            If .SelectedIndex < 0 Then Exit Sub

            Call LoadFieldsforEvent(CMB_EventParameter_FirstEvent.AFTListSelectedValue, _
                                    FRM_EventTab_FirstEvent, Me, 0)
        End With
    End Sub

    ''' <summary>
    ''' Same as the first-event handler, but for the second event frame, slot 1.
    ''' </summary>
    Private Sub CMB_EventParameter_SecondEvent_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_EventParameter_SecondEvent.SelectedIndexChanged
        With CMB_EventParameter_SecondEvent
            If .SelectedIndex < 0 Then Exit Sub

            Call LoadFieldsforEvent(CMB_EventParameter_SecondEvent.AFTListSelectedValue, _
                                    FRM_EventTab_SecondEvent, Me, 1)
        End With
    End Sub

    ''' <summary>
    ''' The number passed selects the transient: 0 for the first and 1 for the second, matching the
    ''' transient indices used in the transfer.
    ''' </summary>
    Private Sub BTN_ShowGraph_FirstTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ShowGraph_FirstTransient.Click
        UpdateTransGraph(0)
    End Sub

    Private Sub BTN_ShowGraph_SecondTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ShowGraph_SecondTransient.Click
        UpdateTransGraph(1)
    End Sub

    ''' <summary>
    ''' Column 0 is read-only; only columns 1 and above accept edits. The second grid's handler
    ''' keeps the same rule.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_BeforeEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_FirstTransient.BeforeEdit
        If e.Col < 1 Then
            e.Cancel = True
        Else

        End If
    End Sub

    Private Sub GRD_TransientData_SecondTransient_BeforeEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
        If e.Col < 1 Then
            e.Cancel = True
        Else

        End If
    End Sub

    ''' <summary>
    ''' Ctrl+V moves focus to the grid's edit button, taking it out of the cell editor, and then
    ''' pastes into the grid. Right and Left arrows move between columns 1 and Cols-1 and Enter
    ''' moves down a row; at an edge the cell stays selected and editing ends.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_KeyDownEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_TransientData_FirstTransient.KeyDownEdit
        Dim grd As C1FlexGridClassic

        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            Me.BTN_EditTransGrid_FirstTransient.Focus()
            SpecWindowPasteMultipliers(GRD_TransientData_FirstTransient, False)
        End If

        grd = GRD_TransientData_FirstTransient

        If e.KeyCode = Keys.Right Then
            If e.Col < grd.Cols - 1 Then
                grd.Select(e.Row, grd.Col + 1)
            Else
                grd.Select(e.Row, e.Col)
                grd.FinishEditing()
            End If
        ElseIf e.KeyCode = Keys.Left Then
            ' The left edge is column 1, not 0, because column 0 cannot be edited.
            If e.Col > 1 Then
                grd.Select(e.Row, grd.Col - 1)
            Else
                grd.Select(e.Row, e.Col)
                grd.FinishEditing()
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            If e.Row < grd.Rows - 1 Then
                grd.Select(e.Row + 1, grd.Col)
            Else
                grd.Select(e.Row, e.Col)
                grd.FinishEditing()
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty edit is accepted. Any other text must parse as a Single with the current culture:
    ''' "1.5e2" passes, while "abc" shows the message and sets Cancel, which keeps the editor open.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_ValidateEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_TransientData_FirstTransient.ValidateEdit
        Dim grd As C1FlexGridClassic = GRD_TransientData_FirstTransient
        Dim tmpFloat As Single


        If Not String.IsNullOrEmpty(grd.EditText) Then
            If Not Single.TryParse(grd.EditText, tmpFloat) Then
                ShowMessage("Only real numbers are allowed. Please enter a new value.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                e.Cancel = True
                Exit Sub
            End If
        End If

        e.Cancel = False
    End Sub

    Private Sub GRD_TransientData_SecondTransient_KeyDownEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs)
        Dim grd As C1FlexGridClassic

        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            Me.BTN_EditTransGrid_SecondTransient.Focus()
            SpecWindowPasteMultipliers(GRD_TransientData_SecondTransient, False)
        End If

        grd = GRD_TransientData_SecondTransient

        If e.KeyCode = Keys.Right Then
            If e.Col < grd.Cols - 1 Then
                grd.Select(e.Row, grd.Col + 1)
            Else
                grd.Select(e.Row, e.Col)
                grd.FinishEditing()
            End If
        ElseIf e.KeyCode = Keys.Left Then
            If e.Col > 1 Then
                grd.Select(e.Row, grd.Col - 1)
            Else
                grd.Select(e.Row, e.Col)
                grd.FinishEditing()
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            If e.Row < grd.Rows - 1 Then
                grd.Select(e.Row + 1, grd.Col)
            Else
                grd.Select(e.Row, e.Col)
                grd.FinishEditing()
            End If
        End If
    End Sub

    Private Sub GRD_TransientData_SecondTransient_ValidateEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs)
        Dim grd As C1FlexGridClassic = GRD_TransientData_SecondTransient
        Dim tmpFloat As Single

        ' This grid tests with IsNullOrWhiteSpace, so text of only spaces is accepted here, while
        ' the first grid sends it to TryParse and rejects it.
        If Not String.IsNullOrWhiteSpace(grd.EditText) Then
            If Not Single.TryParse(grd.EditText, tmpFloat) Then
                ShowMessage("Only real numbers are allowed. Please enter a new value.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                e.Cancel = True
                Exit Sub
            End If
        End If

        e.Cancel = False
    End Sub

    ''' <summary>
    ''' The grid headers are reloaded to follow the chosen mode. When both buttons share a group,
    ''' one switch raises CheckedChanged on both of them, so the headers load twice.
    ''' </summary>
    Private Sub OPT_AbsoluteTransient_Absolute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_AbsoluteTransient_Absolute.CheckedChanged
        Call LoadTransientGridHeaders()
    End Sub

    Private Sub OPT_AbsoluteTransient_Relative_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_AbsoluteTransient_Relative.CheckedChanged
        Call LoadTransientGridHeaders()
    End Sub

    ''' <summary>
    ''' ChkCustomVal runs only outside form loading. The error trap is set after it, so errors in
    ''' ChkCustomVal are not suppressed. The flow and amplitude combos then get mass-flow units, and
    ''' the grid headers are rebuilt.
    ''' </summary>
    Private Sub OPT_Flow_Mass_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Flow_Mass.CheckedChanged
        If LoadFlag = False Then Call ChkCustomVal(CMB_CustomList)
        If EXE_Mode Then On Error Resume Next
        Call Load_MassFlowRate_Units(CMB_FlowUnits)
        Call Load_MassFlowRate_Units(CMB_AmplitudeUnits)
        Call LoadTransientGridHeaders()

    End Sub

    ''' <summary>
    ''' Same sequence as the mass handler, but it loads volumetric flow units into both combos.
    ''' </summary>
    Private Sub OPT_Flow_Volumetric_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Flow_Volumetric.CheckedChanged
        If LoadFlag = False Then Call ChkCustomVal(CMB_CustomList)
        If EXE_Mode Then On Error Resume Next
        Call Load_VolumetricFlowRate_Units(CMB_FlowUnits)
        Call Load_VolumetricFlowRate_Units(CMB_AmplitudeUnits)
        Call LoadTransientGridHeaders()

    End Sub

    Private Sub OPT_IncludeCost_All_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub OPT_IncludeCost_CostReportOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub OPT_IncludeCost_DoNotInclude_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Loads head units into the initial pressure combo; the Pressure handler below loads pressure
    ''' units into the same combo.
    ''' </summary>
    Private Sub OPT_InitialPressure_Head_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call LoadInitialPressureUnits(ReferencePressureTypeEnum.Head, CMB_InitialPressureUnits, False)
    End Sub

    Private Sub OPT_InitialPressure_Pressure_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call LoadInitialPressureUnits(ReferencePressureTypeEnum.Pressure, CMB_InitialPressureUnits, False)
    End Sub

End Class
