' Handles the turbine form's interactive pieces: pop-ups for the connected pipes, the design-alert
' checklist, the four-quadrant and transient data grids, and the event operator combos.
' Design-alert check changes are written straight to the junction at JctObj(CurrentJctIndex), so
' that index must be set before the list is used. All four grids share the mEditGrid context menu.
' Whoever opens it sets whether Add Time shows, and mEditGrid_ItemClicked picks its target grid
' from the selected tabs, not from the control that opened it. The event tabs and transient-data
' tabs are kept paired, and LoadFlag mutes the operator handlers while the form is being filled.
' Option Compare Text makes string tests here, such as the tab-title check, case-insensitive.
Option Compare Text

Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid

Partial Friend Class Turbine_Form
    Inherits System.Windows.Forms.Form

    Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform

    '==============================================================================================
    '   CurrentJctIndex
    '       Holds the index (in JctObj) of the turbine currently displayed.
    '

    Private Sub LBL_ConnectedPipe_Downstream_MouseDown(
                            ByVal sender As System.Object,
                            ByVal e As System.Windows.Forms.MouseEventArgs
                          ) Handles LBL_ConnectedPipe_Downstream.MouseDown
        ' Only the right button is handled: pressing shows the pipe pop-up and releasing hides it
        ' in the MouseUp handler, so the pop-up lasts while the button is held. The label text is
        ' read as the pipe number, and if it is empty or not numeric CInt throws and the empty
        ' Catch ends the handler silently, so nothing appears.
        If e.Button = MouseButtons.Right Then
            Try
                Dim id As Integer
                id = CInt(LBL_ConnectedPipe_Downstream.Text)
                globalToolTipShow(ComponentData.objtypesEnum.objtypePipe,
                    CInt(LBL_ConnectedPipe_Downstream.Text),
                    LBL_ConnectedPipe_Downstream, PopUpConstants.popupSelectData, False)
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Hides the shared globalToolTip opened by the matching MouseDown handler; left clicks never
    ''' reach either handler.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Downstream_MouseUp(
                            ByVal sender As System.Object,
                            ByVal e As System.Windows.Forms.MouseEventArgs
                          ) Handles LBL_ConnectedPipe_Downstream.MouseUp
        If e.Button = MouseButtons.Right Then globalToolTip.Hide()
    End Sub

    Private Sub LBL_ConnectedPipe_Upstream_MouseDown(
                            ByVal sender As System.Object,
                            ByVal e As System.Windows.Forms.MouseEventArgs
                          ) Handles LBL_ConnectedPipe_Upstream.MouseDown
        ' Same press-to-show behaviour as the downstream label, reading the upstream pipe number
        ' from this label's text.
        If e.Button = MouseButtons.Right Then
            Try
                Dim id As Integer
                id = CInt(LBL_ConnectedPipe_Upstream.Text)
                globalToolTipShow(ComponentData.objtypesEnum.objtypePipe,
                    CInt(LBL_ConnectedPipe_Upstream.Text),
                    LBL_ConnectedPipe_Upstream, PopUpConstants.popupSelectData, False)
            Catch ex As Exception
            End Try
        End If

    End Sub

    Private Sub LBL_ConnectedPipe_Upstream_MouseUp(
                            ByVal sender As System.Object,
                            ByVal e As System.Windows.Forms.MouseEventArgs
                          ) Handles LBL_ConnectedPipe_Upstream.MouseUp
        If e.Button = MouseButtons.Right Then globalToolTip.Hide()
    End Sub

    Private Sub TurbineForm_Load(
                            ByVal sender As Object,
                            ByVal e As System.EventArgs
                          ) Handles MyBase.Load

        ' With the Enter-to-close preference on, Enter anywhere on the form triggers BTN_OK;
        ' otherwise Enter is left to the focused control.
        If ComponentData.GeneralPref.EnterToCloseForm Then
            Me.AcceptButton = BTN_OK
        Else
            Me.AcceptButton = Nothing
        End If

        SetFonts(Me)

        ' Headers are built at load so the four-quadrant grids have their layout before the user
        ' sees them; the same call runs again when either count box is validated.
        LoadGridHeaders_FourQuadData()
    End Sub

    Private Sub GRD_TransientData_FirstTransient_BeforeMouseDown(
                        ByVal sender As Object,
                        ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs
                      ) Handles GRD_TransientData_FirstTransient.BeforeMouseDown

        ' A right press opens the shared edit menu at the cursor with Add Time shown. Setting
        ' e.Cancel stops the grid from also acting on the press, so the current cell and selection
        ' are left as they were.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            mAddTime.Visible = True
            ToolStripSeparator2.Visible = True
            mEditGrid.Show(CType(sender, System.Windows.Forms.Control), e.X, e.Y)
            e.Cancel = True
        Else
        End If
    End Sub

    Private Sub GRD_TransientData_FirstTransient_SetupEditor(
                        ByVal sender As Object,
                        ByVal e As C1.Win.C1FlexGrid.RowColEventArgs
                      ) Handles GRD_TransientData_FirstTransient.SetupEditor

        ' While a cell is being edited the editor control owns the mouse, so giving it mEditGrid
        ' keeps right-click offering the same menu during editing.
        GRD_TransientData_FirstTransient.Editor.ContextMenuStrip = mEditGrid
    End Sub

    Private Sub GRD_TransientData_SecondTransient_BeforeMouseDown(
                        ByVal sender As Object,
                        ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs
                      ) Handles GRD_TransientData_SecondTransient.BeforeMouseDown
        ' Same right-click behaviour as the first transient grid, with Add Time also shown.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            mAddTime.Visible = True
            ToolStripSeparator2.Visible = True
            mEditGrid.Show(CType(sender, System.Windows.Forms.Control), e.X, e.Y)
            e.Cancel = True
        Else
        End If
    End Sub

    Private Sub GRD_TransientData_SecondTransient_SetupEditor(
                        ByVal sender As Object,
                        ByVal e As C1.Win.C1FlexGrid.RowColEventArgs
                      ) Handles GRD_TransientData_SecondTransient.SetupEditor

        ' Gives the second grid's cell editor the same menu as its grid.
        GRD_TransientData_SecondTransient.Editor.ContextMenuStrip = mEditGrid
    End Sub

    Private Sub TAB_Event_Click(
                            ByVal sender As System.Object,
                            ByVal e As System.EventArgs
                          ) Handles TAB_Event.Click

        ' Keeps the two tab sets in step: first event goes with first transient data, second with
        ' second, and any other tab falls back to the first pair.
        If TAB_Event_FirstEvent.IsSelected Then
            TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
        ElseIf TAB_Event_SecondEvent.IsSelected Then
            TAB_TransientData.SelectedTab = TAB_TransientData_SecondTransient
        Else
            TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
        End If
    End Sub

    Private Sub TAB_TransientData_Click(
                            ByVal sender As System.Object,
                            ByVal e As System.EventArgs
                          ) Handles TAB_TransientData.Click

        ' Mirror of TAB_Event_Click, so choosing either tab set moves the other to its partner
        ' tab.
        If TAB_TransientData_FirstTransient.IsSelected Then
            TAB_Event.SelectedTab = TAB_Event_FirstEvent
        ElseIf TAB_TransientData_SecondTransient.IsSelected Then
            TAB_Event.SelectedTab = TAB_Event_SecondEvent
        Else
            TAB_Event.SelectedTab = TAB_Event_FirstEvent
        End If
    End Sub

    Private Sub LST_DesignAlerts_ItemCheck(
                            ByVal sender As Object,
                            ByVal e As System.Windows.Forms.ItemCheckEventArgs
                          ) Handles LST_DesignAlerts.ItemCheck

        '   Update the jct array showing that design alert is in use
        If e.Index < 0 Then Exit Sub
        '   Get design alert ID for indexed item
        Dim daid As Integer
        ' Each list entry is an AFTListItem whose Value holds the design-alert set ID, not the
        ' list position.
        daid = CType(LST_DesignAlerts.Items(e.Index), AFTListItem).Value

        Dim value As Boolean
        ' ItemCheck fires before the box changes, so e.NewValue is the state being set, not the
        ' current one. The CheckState converts to False only for Unchecked; Checked and
        ' Indeterminate both become True.
        value = (e.NewValue)
        Dim daIndex As Integer
        daIndex = ComponentData.DesignAlertMgr.GetDAIndexFromSetID(daid)
        ' Only a positive index from the manager is written to the junction; a set ID that maps to
        ' zero or below changes nothing there, but the tab check below still runs.
        If daIndex > 0 Then
            JctObj(CurrentJctIndex).UpdateDesignAlertUsage(daIndex, value)
        End If
        CheckDesignAlertsOnTab()
    End Sub

    Private Sub LST_DesignAlerts_SelectedIndexChanged(
                            ByVal sender As System.Object,
                            ByVal e As System.EventArgs
                          ) Handles LST_DesignAlerts.SelectedIndexChanged
        CheckDesignAlertsOnTab()
    End Sub


    Private Sub BTN_DAAll_Click(
                            ByVal sender As System.Object,
                            ByVal e As System.EventArgs
                          ) Handles BTN_DAAll.Click
        ' The three selection buttons differ only in the first argument passed to ListSelect (-1,
        ' 0 or 1). Each then reruns CheckDesignAlertsOnTab so the tab state follows the list.
        ListSelect(-1, LST_DesignAlerts, True)
        CheckDesignAlertsOnTab()
    End Sub

    Private Sub BTN_DANone_Click(
                            ByVal sender As System.Object,
                            ByVal e As System.EventArgs
                          ) Handles BTN_DANone.Click
        ListSelect(0, LST_DesignAlerts, True)
        CheckDesignAlertsOnTab()
    End Sub

    Private Sub BTN_DAInvert_Click(
                            ByVal sender As System.Object,
                            ByVal e As System.EventArgs
                          ) Handles BTN_DAInvert.Click
        ListSelect(1, LST_DesignAlerts, True)
        CheckDesignAlertsOnTab()
    End Sub


    Private Sub BTN_DAManager_Click(
                            ByVal sender As System.Object,
                            ByVal e As System.EventArgs
                          ) Handles BTN_DAManager.Click

        Dim index As Integer
        Dim i As Integer
        '   Launch Design Alert Manager
        Dim w As New DesignAlertMgr_Form
        'TFS#4613
        w.HideObjectList = True

        ' The manager is modal, so the refresh below runs only after it closes, once any alert
        ' sets have been added or removed.
        w.ShowDialog(Me)

        '   Update checklist as appropriate for current Branch
        ComponentData.DesignAlertMgr.FillDesignAlertCheckedList(
                                LST_DesignAlerts, 1, False)
        ' Refilling may change the list's items and their order, so the junction's stored set IDs
        ' are found again by item data rather than by position. The loop is 1-based over
        ' NumDesignAlerts, and IDs no longer in the list (index below 0) are skipped. Each
        ' SetItemChecked that changes a box raises ItemCheck, which writes the same usage back to
        ' the junction.
        If CurrentJctIndex > 0 Then
            For i = 1 To JctObj(CurrentJctIndex).NumDesignAlerts
                index = Find_ListBox_ItemData_ListIndex(LST_DesignAlerts, JctObj(CurrentJctIndex).DesignAlertSetID(i))
                If index >= 0 Then LST_DesignAlerts.SetItemChecked(index, True)
            Next
        End If

        CheckDesignAlertsOnTab()

    End Sub


    Private Sub TXT_NumFourQuadAngleRows_Validated(
                            ByVal sender As Object,
                            ByVal e As System.EventArgs
                          ) Handles TXT_NumAngleIncr.Validated

        ' This handler is wired to TXT_NumAngleIncr. Rebuilding only on Validated means the grid
        ' changes shape once focus leaves the box, not on every keystroke.
        LoadGridHeaders_FourQuadData()

    End Sub

    Private Sub TXT_NumFourQuadGateColumns_Validated(
                            ByVal sender As Object,
                            ByVal e As System.EventArgs
                          ) Handles TXT_NumFourQuadGateColumns.Validated

        ' Rebuilds the four-quadrant headers so the grid's column layout follows the new count.
        LoadGridHeaders_FourQuadData()

    End Sub

    Private Sub BTN_EditFourQuadData_FhTab_Click(
                            ByVal sender As System.Object,
                            ByVal e As System.EventArgs
                          ) Handles BTN_EditFourQuadData_FhTab.Click,
                                    BTN_EditFourQuadData_FhTab.DropdownRectangleClicked,
                                    BTN_EditFourQuadData_FbTab.Click,
                                    BTN_EditFourQuadData_FbTab.DropdownRectangleClicked
        ' Both four-quadrant edit buttons, and their drop-down arrows, open the shared menu with
        ' Add Time and its separator hidden. The menu is placed just below the button by using the
        ' button's height as the y offset.
        mAddTime.Visible = False
        ToolStripSeparator2.Visible = False
        mEditGrid.Show(CType(sender, System.Windows.Forms.Control), 0, DirectCast(sender, System.Windows.Forms.Button).Height)

    End Sub

    Private Sub BTN_EditTransGrid_FirstTransient_Click(
                                    ByVal sender As System.Object,
                                    ByVal e As System.EventArgs
                                  ) Handles BTN_EditTransGrid_FirstTransient.Click,
                                            BTN_EditTransGrid_FirstTransient.DropdownRectangleClicked,
                                            BTN_EditTransGrid_SecondTransient.Click,
                                            BTN_EditTransGrid_SecondTransient.DropdownRectangleClicked
        ' The transient grid buttons open the same menu, but with Add Time and its separator
        ' shown.
        mAddTime.Visible = True
        ToolStripSeparator2.Visible = True
        mEditGrid.Show(CType(sender, System.Windows.Forms.Control), 0, DirectCast(sender, System.Windows.Forms.Button).Height)

    End Sub
    Private Sub mEditGrid_ItemClicked(
                        ByVal sender As Object,
                        ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs
                      ) Handles mEditGrid.ItemClicked
        Dim activeGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

        Me.Cursor = Cursors.WaitCursor

        ' The target grid comes only from which tabs are selected. If TAB_Specs is on neither the
        ' turbine-model tab nor the transient tab, activeGrid is never assigned.
        If TAB_Specs.SelectedTab Is TAB_TurbineModel Then
            If TAB_FhData.IsSelected Then activeGrid = Me.GRD_FH_FourQuadData Else activeGrid = Me.GRD_FB_FourQuadData
        ElseIf TAB_Specs.SelectedTab Is TAB_Transient Then
            If TAB_TransientData_FirstTransient.IsSelected Then activeGrid = Me.GRD_TransientData_FirstTransient Else activeGrid = Me.GRD_TransientData_SecondTransient
        End If

        ' The menu is closed and the wait cursor set before the chosen action runs, so a long
        ' paste or import does not leave the menu on screen.
        mEditGrid.Hide()

        Select Case e.ClickedItem.Name
            Case mPaste.Name
                SpecWindowPasteMultipliers(activeGrid, False)

            Case mClear.Name
                ' Clearing content also wipes header cells, so headers are rebuilt straight away:
                ' four-quadrant grids get their headers and a fresh size, and transient grids get
                ' theirs.
                activeGrid.Clear(ClearFlags.Content)
                If TAB_Specs.SelectedTab Is TAB_TurbineModel Then
                    LoadGridHeaders_FourQuadData()
                    SizeGridGeneric(activeGrid, 10, 0, False, False)
                ElseIf TAB_Specs.SelectedTab Is TAB_Transient Then
                    LoadTransientGridHeaders()
                End If

            Case mImport.Name
                SpecWindowImportMultipliers(activeGrid, 0, False)

            Case mCopy.Name
                'TFS 4031 - the Copy function for untitled grids on Transient tab then copy the grid to both four quad grids - this code assumes that all of the first transient tab is a four quad grid. 
                If TAB_TransientData_FirstTransient.IsSelected And TAB_TransientData_FirstTransient.Text = "Four Quadrant Data" Or TAB_TransientData_SecondTransient.IsSelected And TAB_TransientData_SecondTransient.Text = "Four Quadrant Data" Then
                    SpecWindowCopyMultipliers(activeGrid, True, False)
                Else
                    SpecWindowCopyMultipliers(activeGrid, False, False)
                End If

            Case mAddTime.Name
                SpecWindowAddTimeOffset(activeGrid, Me)

            Case mChangeMaxDataPoints.Name
                ComponentData.ChangeMaxAllowedDataPoints(activeGrid, Me)

        End Select

        Me.Cursor = Cursors.Default

    End Sub

#Region "CustomV2"

    Private Sub GRD_FB_FourQuadData_MouseWheel(
                            ByVal sender As System.Object,
                            ByVal e As System.Windows.Forms.MouseEventArgs
                          ) Handles GRD_FB_FourQuadData.MouseWheel
        With GRD_FB_FourQuadData
            ' Each wheel notch moves the view five rows whatever the size of Delta. Scrolling up
            ' happens only while TopRow is at least 1, and scrolling down only while the last
            ' visible row is before Rows; for example, a downward notch at TopRow 10 gives TopRow
            ' 15.
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    Private Sub GRD_FH_FourQuadData_MouseWheel(
                            ByVal sender As System.Object,
                            ByVal e As System.Windows.Forms.MouseEventArgs
                          ) Handles GRD_FH_FourQuadData.MouseWheel
        With GRD_FH_FourQuadData
            ' Same fixed five-row wheel step as the FB grid, applied to the FH grid.
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    Private Sub GRD_TransientData_FirstTransient_MouseWheel(
                            ByVal sender As System.Object,
                            ByVal e As System.Windows.Forms.MouseEventArgs
                          ) Handles GRD_TransientData_FirstTransient.MouseWheel
        With GRD_TransientData_FirstTransient
            ' Same fixed five-row wheel step, for the first transient grid.
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    Private Sub GRD_TransientData_SecondTransient_MouseWheel(
                            ByVal sender As System.Object,
                            ByVal e As System.Windows.Forms.MouseEventArgs
                          ) Handles GRD_TransientData_SecondTransient.MouseWheel
        With GRD_TransientData_SecondTransient
            ' Same fixed five-row wheel step, for the second transient grid.
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    Private Sub GRD_FH_FourQuadData_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_FH_FourQuadData.KeyDownEdit
        ' Ctrl+V inside the cell editor moves focus to the tab's edit button before pasting, so
        ' the paste runs on the grid rather than inside the open editor.
        If (e.Modifiers = Keys.Control) And (e.KeyCode = Keys.V) Then
            BTN_EditFourQuadData_FhTab.Focus()
            SpecWindowPasteMultipliers(GRD_FH_FourQuadData, False)
        End If

        With GRD_FH_FourQuadData
            ' Arrow keys and Enter move the editor from cell to cell. At the edge it stays put and
            ' finishes editing: Right stops at column Cols - 1, Left at column 1, and Enter at the
            ' last row. For example, with Cols = 5, Right in column 4 keeps the cell and commits.
            ' The bound is tested on e.Col or e.Row, but the move steps from the grid's current
            ' .Col.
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
            ElseIf e.KeyCode = Keys.Enter Then
                If e.Row < .Rows - 1 Then
                    .Select(e.Row + 1, .Col)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            End If
        End With
    End Sub

    Private Sub GRD_FB_FourQuadData_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_FB_FourQuadData.KeyDownEdit
        ' Same Ctrl+V handling as the FH grid, focusing the FB tab's edit button first.
        If (e.Modifiers = Keys.Control) And (e.KeyCode = Keys.V) Then
            BTN_EditFourQuadData_FbTab.Focus()
            SpecWindowPasteMultipliers(GRD_FB_FourQuadData, False)
        End If

        With GRD_FB_FourQuadData
            ' Same edge rules as the FH grid: Right stops at Cols - 1, Left at column 1, and Enter
            ' at the last row.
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
            ElseIf e.KeyCode = Keys.Enter Then
                If e.Row < .Rows - 1 Then
                    .Select(e.Row + 1, .Col)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            End If
        End With
    End Sub

#End Region


    Private Sub EventOperatorUndefinedCheck()
        ' Icons change only when the None option is checked; otherwise they are left as they were.
        ' For each event, a combo with no selection (-1) gets the undefined icon beside its value
        ' box, and a combo with a selection has the icon removed.
        If OPT_ApplyTransient_None.Checked Then
            If CMB_EventOperator_FirstEvent.SelectedIndex = -1 Then
                ShowControlUndefinedIcon(TXT_EventValue_FirstEvent, ArrowDirection.Right, ToolTip1, "Equal To is no longer available as an Event Condition")
            Else
                HideControlUndefinedIcon(TXT_EventValue_FirstEvent)
            End If
            If CMB_EventOperator_SecondEvent.SelectedIndex = -1 Then
                ShowControlUndefinedIcon(TXT_EventValue_SecondEvent, ArrowDirection.Right, ToolTip1, "Equal To is no longer available as an Event Condition")
            Else
                HideControlUndefinedIcon(TXT_EventValue_SecondEvent)
            End If
        End If
    End Sub

    Private Sub CMB_EventOperator_FirstEvent_SelectedIndexChanged(
                            ByVal sender As System.Object,
                            ByVal e As System.EventArgs
                          ) Handles CMB_EventOperator_FirstEvent.SelectedIndexChanged
        ' LoadFlag skips this while the form is being filled, so setting a stored operator at load
        ' cannot prune the list.
        If LoadFlag Then Exit Sub
        ' The entry at position 2 stays only while it is selected. Once the user picks anything
        ' else, or nothing (-1), it is removed, but only if position 2 still holds that operator's
        ' text with value 2, so a second pass cannot remove a different entry. A selection above 2
        ' is moved down one so the same operator stays chosen: selected index 4 becomes 3. That
        ' change raises this handler again, and the guard then finds nothing to remove.
        If Not (CMB_EventOperator_FirstEvent.SelectedIndex = 2) Then
            If CMB_EventOperator_FirstEvent.AFTList.Count > 2 AndAlso (CMB_EventOperator_FirstEvent.AFTList(2).Name = GetOperatorText(2) And CMB_EventOperator_FirstEvent.AFTList(2).Value = 2) Then
                CMB_EventOperator_FirstEvent.AFTList.Remove(CMB_EventOperator_FirstEvent.AFTList(2))
                If CMB_EventOperator_FirstEvent.SelectedIndex > 2 Then CMB_EventOperator_FirstEvent.SelectedIndex -= 1
            End If
        End If
        EventOperatorUndefinedCheck()
    End Sub

    Private Sub CMB_EventOperator_SecondEvent_SelectedIndexChanged(
                            ByVal sender As System.Object,
                            ByVal e As System.EventArgs
                          ) Handles CMB_EventOperator_SecondEvent.SelectedIndexChanged
        If LoadFlag Then Exit Sub
        ' Same pruning of the position-2 operator as for the first event combo, guarded in the
        ' same way by text and value.
        If Not (CMB_EventOperator_SecondEvent.SelectedIndex = 2) Then
            If CMB_EventOperator_SecondEvent.AFTList.Count > 2 AndAlso (CMB_EventOperator_SecondEvent.AFTList(2).Name = GetOperatorText(2) And CMB_EventOperator_SecondEvent.AFTList(2).Value = 2) Then
                CMB_EventOperator_SecondEvent.AFTList.Remove(CMB_EventOperator_SecondEvent.AFTList(2))
                If CMB_EventOperator_SecondEvent.SelectedIndex > 2 Then CMB_EventOperator_SecondEvent.SelectedIndex -= 1
            End If
        End If
        EventOperatorUndefinedCheck()
    End Sub

#Region "Help"
    Private Sub LBL_LayersInfoHelp_LinkClicked(
                            ByVal sender As System.Object,
                            ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs
                          ) Handles LBL_LayersInfoHelp.LinkClicked
        ' The link opens the help file at its home topic, not at a topic specific to this form.
        HelpSource.AFTHelp(HelpSource.HelpEnum.Home).OpenHelpFile()
    End Sub

#End Region


End Class
