' Turns the tank form's controls into settings on the tank junction and keeps the form's grids,
' tabs and event fields consistent while the user edits. The transfer routines read option
' buttons, combo boxes and grids and write them onto FormJctObj.JTank, which is the state shared
' by the whole form. One context menu, mEditGrid, serves the tank volume grid and both transient
' grids; which grid an action hits is decided when an item is clicked, not when the menu opens.
' Option Compare Text makes string comparisons in this file case-insensitive, including the menu
' item name matching below.
Option Compare Text

#Region "Imports"

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

#End Region

Partial Friend Class Tank_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm, Junction_Mod.iCommonJunctionTransientform


    ''' <summary>
    ''' Runs the chosen grid edit command against whichever grid the user is looking at, with the
    ''' wait cursor shown while it works.
    ''' </summary>
    Private Sub mEditGrid_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs)

        Cursor = Cursors.WaitCursor

        Dim mGrid As C1FlexGridClassic
        ' The volume grid wins when its tab is selected. On any other tab the first transient grid
        ' is used if it is visible, otherwise the second, so the button that opened the menu does
        ' not pick the grid.
        If TAB_Specs.SelectedTab Is TAB_PipeDepthAndLossCoefficiencts Then
            mGrid = GRD_TankVolume
        ElseIf GRD_TransientData_FirstTransient.Visible Then
            mGrid = GRD_TransientData_FirstTransient
        Else
            mGrid = GRD_TransientData_SecondTransient
        End If

        mEditGrid.Hide()

        ' Items are matched by Name, and under Option Compare Text a name differing only in case
        ' still matches.
        Select Case e.ClickedItem.Name
            Case mPaste.Name
                SpecWindowPasteMultipliers(mGrid, False)
            Case mClear.Name
                ' Only the text in the non-fixed cells is cleared, so the header text is reloaded
                ' right after. Headers are reloaded only for the volume and transient tabs;
                ' clearing from any other tab reloads none.
                ClearGridGeneralized(mGrid, 0, ClearWhereSettings.flexClearScrollable, ClearWhatSettings.flexClearText)
                If TAB_Specs.SelectedTab Is TAB_PipeDepthAndLossCoefficiencts Then
                    LoadVolumeGridHeaders()
                ElseIf TAB_Specs.SelectedTab Is TAB_Transient Then
                    LoadTransientGridHeaders()
                End If
            Case mImport.Name
                ' The import selection and the two copy flags start fresh at 0 and False on every
                ' click, so no choice carries over between uses of the menu.
                Dim mSelection As Integer = 0
                SpecWindowImportMultipliers(mGrid, mSelection, False)
            Case mCopy.Name
                Dim mCopyAllTime As Boolean = False
                Dim mCopyAllData As Boolean = False
                SpecWindowCopyMultipliers(mGrid, mCopyAllTime, mCopyAllData)
            Case mAddTime.Name
                SpecWindowAddTimeOffset(mGrid, Me)
            Case mChangeMaxDataPoints.Name
                ChangeMaxAllowedDataPoints(mGrid, Me)

        End Select

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Reuses the temperature box's Leave handler so the density is recalculated in the newly
    ''' chosen units. With CHK_UpdateDensity unchecked, the density text is left as it was.
    ''' </summary>
    Private Sub CMB_LiquidDensityUnits_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles CMB_LiquidDensityUnits.SelectedIndexChanged

        'When the liquid density units are changed, update the displayed density
        If CHK_UpdateDensity.CheckState = CheckState.Checked Then
            TXT_LiquidTemperature_Leave(TXT_LiquidTemperature, New EventArgs())
        End If

    End Sub

    ''' <summary>
    ''' Copies the cost inclusion choice onto the tank's OptimizeFlag. If none of the three options
    ''' is checked, the flag keeps its earlier value.
    ''' </summary>
    Private Sub TransferOptimizationData()

        Dim mJctTank As Tank

        ' In EXE_Mode a failing statement is skipped and the next one runs, so a partial transfer
        ' does not raise an error.
        If EXE_Mode Then
            On Error Resume Next
        End If

        mJctTank = FormJctObj.JTank

        If OPT_IncludeCost_DoNotInclude.Checked Then
            mJctTank.OptimizeFlag = OptimizeFlagEnum.OptimizeFlagNoOptimize
        ElseIf OPT_IncludeCost_CostReportOnly.Checked Then
            mJctTank.OptimizeFlag = OptimizeFlagEnum.OptimizeFlagCostOnly
        ElseIf OPT_IncludeCost_All.Checked Then
            mJctTank.OptimizeFlag = OptimizeFlagEnum.OptimizeFlagAll
        End If

        ' Only the local reference is released; the tank object stays held by FormJctObj.
        mJctTank = Nothing

    End Sub
    ''' <summary>
    ''' Fits the shared tank form to this use. It hides tabs, options and rows, sets tab icons, and
    ''' closes up the space left by hidden controls.
    ''' </summary>
    Public Sub ArrangeForm()

        Dim mI As Integer
        Dim mStatus As Integer

        ' The three tab changes that follow each run only while mStatus is zero or more; otherwise
        ' a log entry is written instead.
        SetFormStyles(Me, FormStyleEnum.FTForm)
        If mStatus >= 0 Then
            TAB_ReservoirModel.TabVisible = True
        Else
            WriteLog()
        End If

        If mStatus >= 0 Then
            TAB_Specs.TabPages.Remove(TAB_TankModel)
        Else
            WriteLog()
        End If

        If mStatus >= 0 Then
            TAB_Specs.TabPages.Remove(TAB_Sizing)
        Else
            WriteLog()
        End If

        CHK_BalanceReservoirEnergy.Visible = False

        OPT_ReservoirModel_FiniteClosed.Visible = False
        ' The frame shrinks by exactly the height of the hidden option, so calling ArrangeForm a
        ' second time would shrink it again and move the frames below twice.
        FRM_ReservoirModel.Height -= OPT_ReservoirModel_FiniteClosed.Height

        FRM_Elevation.Visible = False

        ' Blue marks the first event or transient and green the second, the same on the event and
        ' transient tab strips.
        TAB_Event_FirstEvent.Image = My.Resources.renvevia16_Flag_Blue
        TAB_Event_SecondEvent.Image = My.Resources.renvevia16_Flag_Green
        TAB_TransientData_FirstTransient.Image = My.Resources.renvevia16_Flag_Blue
        TAB_TransientData_SecondTransient.Image = My.Resources.renvevia16_Flag_Green

        LBL_HeatUnits.Visible = False
        CMB_HeatUnits.Visible = False
        LBL_TransientType.Visible = False
        CMB_TransientModel.Visible = False
        ' All three frames move up by the same 21, so their spacing to each other is kept after
        ' the heat-unit and transient-type rows are hidden.
        FRM_ApplyTransient.Top = FRM_ApplyTransient.Top - 21
        FRM_Event.Top = FRM_Event.Top - 21
        FRM_TransientData.Top = FRM_TransientData.Top - 21

        ' Sets a single tab stop at 50 in the cost list box.
        mI = SetTabStopsInRENVEVIAListBox(LST_CostsInfo, {50})

        ' At complexity 100 and above, the design parts are hidden and the icon frame moves up
        ' under the display frame. For example, a display frame with Top 40 and Height 120 puts
        ' the icon frame at 167.
        If ComplexityLevel >= 100 Then
            Me.TAB_DesignAlerts.TabVisible = False
            Me.TAB_Sizing.TabVisible = False
            Me.FRM_Design.Visible = False
            Me.FRM_Icon.Top = Me.FRM_Display.Top + Me.FRM_Display.Height + 7
        End If

    End Sub
    ''' <summary>
    ''' Writes the transient settings from the form onto the tank. Some finite closed reservoir
    ''' cases wipe both transients instead of transferring them. Otherwise each transient is rebuilt
    ''' from its grid, then the mode options, Y units and start events are copied, and empty
    ''' transients reset the model and special condition.
    ''' </summary>
    Private Sub TransferTransientData()

        Dim mJctTank As Tank
        Dim mI As Integer
        Dim mUnitsString As String

        If EXE_Mode Then
            On Error Resume Next
        End If

        mJctTank = FormJctObj.JTank

        'Clear all the transient data before transferring the current data
        If OPT_ReservoirModel_FiniteClosed.Checked And String.IsNullOrEmpty(TXT_MaxPressure.Text) And CMB_TransientModel.AFTListSelectedValue = 3 And GridHasData(GRD_TransientData_FirstTransient, 1, 2, -1, False) Then
            mJctTank.ClearAllTransientData(0, False, 1)
            mJctTank.ClearAllTransientData(1, False, 1)
            mJctTank.TransientModel = 0

        ElseIf OPT_ReservoirModel_FiniteClosed.Checked AndAlso (OPT_ThermoAdiabatic.Checked OrElse OPT_ThermoIsothermal.Checked) Then
            mJctTank.ClearAllTransientData(0, False, 1)
            mJctTank.ClearAllTransientData(1, False, 1)
        Else
            ' A SelectedIndex of -1 means no model was picked, which is stored as model 0.
            If CMB_TransientModel.SelectedIndex >= 0 Then
                mJctTank.TransientModel = CMB_TransientModel.AFTListSelectedValue
            Else
                mJctTank.TransientModel = 0
            End If

            ' Each transient is cleared before it is reloaded from its grid, so rows removed in
            ' the grid do not survive in the tank. Index 0 pairs with the first grid and checkbox,
            ' and index 1 with the second.
            For mI = 0 To 1
                Select Case mI
                    Case 0
                        mJctTank.ClearAllTransientData(mI, False, 1)
                        mJctTank(mI).TransferDataFromGrid(GRD_TransientData_FirstTransient, 1, 1, 1, 0)
                        mJctTank.RepeatTransient(mI) = CHK_RepeatTransient_FirstTransient.CheckState
                    Case 1
                        mJctTank.ClearAllTransientData(mI, False, 1)
                        mJctTank(mI).TransferDataFromGrid(GRD_TransientData_SecondTransient, 1, 1, 1, 0)
                        mJctTank.RepeatTransient(mI) = CHK_RepeatTransient_SecondTransient.CheckState
                End Select
            Next mI

            ' If neither option is checked, the tank keeps its previous special condition.
            If OPT_ApplyTransient_None.Checked Then
                mJctTank.TransientSpecialCondition = TransientSpecialConditionEnum.TransientSpecialNone
            ElseIf OPT_ApplyTransient_Ignore.Checked Then
                mJctTank.TransientSpecialCondition = TransientSpecialConditionEnum.TransientSpecialIgnore
            End If

            If OPT_AbsoluteTransient_Absolute.Checked Then
                mJctTank.PctDependentValues = Tank.PctDependentValuesEnum.pctDependentAbsolute
            ElseIf OPT_AbsoluteTransient_Relative.Checked Then
                mJctTank.PctDependentValues = Tank.PctDependentValuesEnum.pctDependentPercent
            End If

            ' Later tests rely on the ordering of these values. Single or above enables the first
            ' start event, and DualCyclic or above also enables the second.
            If OPT_StartTransient_Time.Checked Then
                mJctTank.AbsoluteTime = AbsoluteTimeEnum.AbsoluteTimeTime
            ElseIf OPT_StartTransient_Single.Checked Then
                mJctTank.AbsoluteTime = AbsoluteTimeEnum.AbsoluteTimeSingle
            ElseIf OPT_StartTransient_DualCyclic.Checked Then
                mJctTank.AbsoluteTime = AbsoluteTimeEnum.AbsoluteTimeDualCyclic
            ElseIf OPT_StartTransient_DualSequential.Checked Then
                mJctTank.AbsoluteTime = AbsoluteTimeEnum.AbsoluteTimeDualSequential
            End If

            ' Absolute values take the units of the quantity being varied. An infinite reservoir
            ' uses liquid elevation units for model 1 and surface pressure units for model 2, a
            ' finite open one uses surface pressure, and a finite closed one uses maximum
            ' pressure. Relative values always use "Percent". Column 1 of both transients gets the
            ' same units.
            If mJctTank.PctDependentValues = Tank.PctDependentValuesEnum.pctDependentAbsolute Then
                If OPT_ReservoirModel_InfiniteReservoir.Checked Then
                    If CMB_TransientModel.AFTListSelectedValue = 1 Then
                        mUnitsString = CMB_LiquidElevationUnits.Text
                    ElseIf CMB_TransientModel.AFTListSelectedValue = 2 Then
                        mUnitsString = CMB_SurfacePressureUnits.Text
                    End If
                ElseIf OPT_ReservoirModel_FiniteOpen.Checked Then
                    mUnitsString = CMB_SurfacePressureUnits.Text
                ElseIf OPT_ReservoirModel_FiniteClosed.Checked Then
                    mUnitsString = CMB_MaxPressureUnits.Text
                End If

                mJctTank(0).YUnits(1) = mUnitsString
                mJctTank(1).YUnits(1) = mUnitsString
            Else
                mJctTank(0).YUnits(1) = "Percent"
                mJctTank(1).YUnits(1) = "Percent"
            End If

            For mI = 0 To 1
                Select Case mI
                    Case 0
                        ' With a Time start no event is written. A Single start writes only this
                        ' first event, leaving event 1 as it was.
                        If mJctTank.AbsoluteTime >= AbsoluteTimeEnum.AbsoluteTimeSingle Then
                            mJctTank.EventParameter(mI) = CMB_EventParameter_FirstEvent.AFTListSelectedValue
                            If mJctTank.EventParameter(mI) = EventEnum.EventMultiCondition Then
                                ' For a multi-condition event, EventOperator holds a number parsed
                                ' from the current condition ID after its first character is
                                ' dropped. For example, an ID of "X12" stores 12. The frame's Tag
                                ' must hold the multi-condition control set up for this event.
                                mJctTank.EventOperator(mI) = CommonNumbers.CInteger((CType(FRM_EventTab_FirstEvent.Tag, TransEventMultiCondition_UC)).EventMultiConditionCurrentID.Substring(1), False)
                                mJctTank.EventValueUnits(mI) = "sec"
                                mJctTank.EventFirstLocation(mI) = 0
                                mJctTank.EventFirstObject(mI) = 0
                                ' Locations and objects are fixed at 0 for the first pair and -1
                                ' for the second whenever a multi-condition event is stored.
                                mJctTank.EventSecondLocation(mI) = -1
                                mJctTank.EventSecondObject(mI) = -1
                            Else
                                mJctTank.EventOperator(mI) = CMB_EventOperator_FirstEvent.AFTListSelectedValue
                                ' An empty value box stores 0 with units "None" rather than
                                ' parsing the text.
                                If Not String.IsNullOrEmpty(TXT_EventValue_FirstEvent.Text) Then
                                    mJctTank.EventValue(mI) = CommonNumbers.CSingle(TXT_EventValue_FirstEvent.Text, False, False)
                                    mJctTank.EventValueUnits(mI) = CMB_EventValueUnits_FirstEvent.Text.Trim()
                                Else
                                    mJctTank.EventValue(mI) = CSng(0)
                                    mJctTank.EventValueUnits(mI) = "None"
                                End If

                                ' A combo with nothing selected leaves the tank's existing
                                ' location or object untouched instead of overwriting it.
                                If CMB_EventFirstLocation_FirstEvent.SelectedIndex >= 0 Then
                                    mJctTank.EventFirstLocation(mI) = CMB_EventFirstLocation_FirstEvent.AFTListSelectedValue
                                End If
                                If CMB_EventFirstObject_FirstEvent.SelectedIndex >= 0 Then
                                    mJctTank.EventFirstObject(mI) = CMB_EventFirstObject_FirstEvent.AFTListSelectedValue
                                End If
                                If CMB_EventSecondLocation_FirstEvent.SelectedIndex >= 0 Then
                                    mJctTank.EventSecondLocation(mI) = CMB_EventSecondLocation_FirstEvent.AFTListSelectedValue
                                End If
                                If CMB_EventSecondObject_FirstEvent.SelectedIndex >= 0 Then
                                    mJctTank.EventSecondObject(mI) = CMB_EventSecondObject_FirstEvent.AFTListSelectedValue
                                End If
                            End If
                        End If
                    Case 1
                        ' The second event is written only for the two dual start modes.
                        If mJctTank.AbsoluteTime >= AbsoluteTimeEnum.AbsoluteTimeDualCyclic Then
                            mJctTank.EventParameter(mI) = CMB_EventParameter_SecondEvent.AFTListSelectedValue
                            If mJctTank.EventParameter(mI) = EventEnum.EventMultiCondition Then
                                mJctTank.EventOperator(mI) = CommonNumbers.CInteger((CType(FRM_EventTab_SecondEvent.Tag, TransEventMultiCondition_UC)).EventMultiConditionCurrentID.Substring(1), False)
                                mJctTank.EventValueUnits(mI) = "sec"
                                mJctTank.EventFirstLocation(mI) = 0
                                mJctTank.EventFirstObject(mI) = 0
                                mJctTank.EventSecondLocation(mI) = -1
                                mJctTank.EventSecondObject(mI) = -1
                            Else
                                mJctTank.EventOperator(mI) = CMB_EventOperator_SecondEvent.AFTListSelectedValue
                                If Not String.IsNullOrEmpty(TXT_EventValue_SecondEvent.Text) Then
                                    mJctTank.EventValue(mI) = CommonNumbers.CSingle(TXT_EventValue_SecondEvent.Text, False, False)
                                    mJctTank.EventValueUnits(mI) = CMB_EventValueUnits_SecondEvent.Text.Trim()
                                Else
                                    mJctTank.EventValue(mI) = CSng(0)
                                    mJctTank.EventValueUnits(mI) = "None"
                                End If

                                If CMB_EventFirstLocation_SecondEvent.SelectedIndex >= 0 Then
                                    mJctTank.EventFirstLocation(mI) = CMB_EventFirstLocation_SecondEvent.AFTListSelectedValue
                                End If
                                If CMB_EventFirstObject_SecondEvent.SelectedIndex >= 0 Then
                                    mJctTank.EventFirstObject(mI) = CMB_EventFirstObject_SecondEvent.AFTListSelectedValue
                                End If
                                If CMB_EventSecondLocation_SecondEvent.SelectedIndex >= 0 Then
                                    mJctTank.EventSecondLocation(mI) = CMB_EventSecondLocation_SecondEvent.AFTListSelectedValue
                                End If
                                If CMB_EventSecondObject_SecondEvent.SelectedIndex >= 0 Then
                                    mJctTank.EventSecondObject(mI) = CMB_EventSecondObject_SecondEvent.AFTListSelectedValue
                                End If
                            End If
                        End If
                End Select
            Next mI

            ' Global editing keeps the special condition as entered. In any other use, a condition
            ' above None is reset to None when neither transient has data points.
            Select Case mvarFormUsage
                Case specwinUsageEnum.specwinUsageGlobalEdit

                Case Else

                    If (mJctTank.TransientSpecialCondition > TransientSpecialConditionEnum.TransientSpecialNone) Then
                        If (mJctTank(0).NumDataPoints = 0 And mJctTank(1).NumDataPoints = 0) Then
                            mJctTank.TransientSpecialCondition = TransientSpecialConditionEnum.TransientSpecialNone
                        End If
                    End If

            End Select

            ' With both transients empty, the model is set to 0 whatever the combo shows.
            If mJctTank(0).NumDataPoints = 0 And mJctTank(1).NumDataPoints = 0 Then
                mJctTank.TransientModel = 0
            End If

            mJctTank = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Column 0 of the volume grid cannot be edited. Besides cancelling, the form's focus markers
    ''' are set to No.
    ''' </summary>
    Private Sub GRD_TankVolume_BeforeEdit(eventSender As Object, eventArgs As RowColEventArgs)

        If eventArgs.Col < 1 Then
            ColOnFocus = GlobalDeclarations.BooleanEnum.No
            RowOnFocus = GlobalDeclarations.BooleanEnum.No
            eventArgs.Cancel = True
            Exit Sub
        End If

    End Sub

    Private Sub BTN_SetJctCost_Click(eventSender As System.Object, eventArgs As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Ctrl+V moves focus to the edit button, which takes it out of the cell editor, before pasting
    ''' into the whole volume grid.
    ''' </summary>
    Private Sub GRD_TankVolume_KeyDownEdit(eventSender As Object, e As KeyEditEventArgs) Handles GRD_TankVolume.KeyDownEdit
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            BTN_EditAreaGrid.Focus()
            SpecWindowPasteMultipliers(GRD_TankVolume, False)
        End If
        With GRD_TankVolume
            ' In these one-line Ifs, everything after Else (the Select and the FinishEditing)
            ' belongs to the Else branch. At the last column, the first editable column (1) or the
            ' last row, the cell stays selected and the edit is committed. Elsewhere the selection
            ' just moves one step.
            If e.KeyCode = Keys.Right Then
                If e.Col < .Cols - 1 Then .Select(e.Row, .Col + 1) Else .Select(e.Row, e.Col) : .FinishEditing()
            ElseIf e.KeyCode = Keys.Left Then
                ' The left limit is column 1, not 0, because column 0 is blocked from editing.
                If e.Col > 1 Then .Select(e.Row, .Col - 1) Else .Select(e.Row, e.Col) : .FinishEditing()
            ElseIf e.KeyCode = Keys.Enter Then
                If e.Row < .Rows - 1 Then .Select(e.Row + 1, .Col) Else .Select(e.Row, e.Col) : .FinishEditing()
            End If
        End With
    End Sub

    Private Sub GRD_TransientData_FirstTransient_BeforeEdit(sender As Object, e As RowColEventArgs)

        ' Column 0 of the first transient grid cannot be edited. Unlike the volume grid, the focus
        ' markers are left alone.
        If e.Col < 1 Then
            e.Cancel = True
            Exit Sub
        End If

    End Sub
    Private Sub GRD_TransientData_SecondTransient_BeforeEdit(sender As Object, e As RowColEventArgs)

        If e.Col < 1 Then
            e.Cancel = True
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Accepts an empty cell or any text Double.TryParse reads in the current culture, such as
    ''' "1e3" or "-2.5". Other text like "abc" shows a message, and cancelling keeps the editor open
    ''' on the bad value.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_ValidateEdit(sender As Object, e As ValidateEditEventArgs)

        With GRD_TransientData_FirstTransient

            If Not String.IsNullOrEmpty(.EditText) Then
                If Not Double.TryParse(.EditText, Nothing) Then
                    ShowMessage("Only real numbers are allowed. Please enter a new value.", 0, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.HelpNone, MessageBoxDefaultButton.Button1, Nothing, 0)
                    e.Cancel = True
                    Exit Sub
                End If
            End If

            e.Cancel = False

        End With

    End Sub
    ''' <summary>
    ''' Applies the same number check as the first transient grid to the second.
    ''' </summary>
    Private Sub GRD_TransientData_SecondTransient_ValidateEdit(sender As Object, e As ValidateEditEventArgs)

        With GRD_TransientData_SecondTransient

            If Not String.IsNullOrEmpty(.EditText) Then
                If Not Double.TryParse(.EditText, Nothing) Then
                    ShowMessage("Only real numbers are allowed. Please enter a new value.", 0, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.HelpNone, MessageBoxDefaultButton.Button1, Nothing, 0)
                    e.Cancel = True
                    Exit Sub
                End If
            End If

            e.Cancel = False

        End With

    End Sub
    ''' <summary>
    ''' Shows the add-time item and its separator, then opens the shared menu just below the button.
    ''' Its left edge is aligned with the button and its top sits one button height down.
    ''' </summary>
    Private Sub BTN_EditTransGrid_FirstTransient_Click(sender As Object, e As EventArgs)

        'Show the context menu
        mAddTime.Visible = True
        ToolStripSeparator1.Visible = True
        mEditGrid.Show(CType(sender, Control), 0, CType(sender, Button).Height)

    End Sub
    Private Sub BTN_EditTransGrid_SecondTransient_Click(sender As Object, e As EventArgs)

        'Show the context menu
        mAddTime.Visible = True
        ToolStripSeparator1.Visible = True
        mEditGrid.Show(CType(sender, Control), 0, CType(sender, Button).Height)

    End Sub
    Private Sub BTN_ShowGraph_FirstTransient_Click(sender As Object, e As EventArgs)

        ' Index 0 graphs the first transient; the second button passes 1.
        UpdateTransGraph(0)

    End Sub
    Private Sub BTN_ShowGraph_SecondTransient_Click(sender As Object, e As EventArgs)
        UpdateTransGraph(1)
    End Sub

    ''' <summary>
    ''' Rebuilds the first event's input fields for the chosen parameter in its own frame, tagged as
    ''' event 0. A SelectedIndex of -1 skips the rebuild.
    ''' </summary>
    Private Sub CMB_EventParameter_FirstEvent_SelectedIndexChanged(sender As Object, e As EventArgs)

        If CMB_EventParameter_FirstEvent.SelectedIndex >= 0 Then
            LoadFieldsforEvent(CMB_EventParameter_FirstEvent.AFTListSelectedValue, FRM_EventTab_FirstEvent, Me, 0)
        End If

    End Sub
    Private Sub CMB_EventParameter_SecondEvent_SelectedIndexChanged(sender As Object, e As EventArgs)

        If CMB_EventParameter_SecondEvent.SelectedIndex >= 0 Then
            ' The second event's fields go into FRM_EventTab_SecondEvent under index 1.
            LoadFieldsforEvent(CMB_EventParameter_SecondEvent.AFTListSelectedValue, FRM_EventTab_SecondEvent, Me, 1)
        End If

    End Sub
    ''' <summary>
    ''' Only the clicked tab's frame stays enabled, so the hidden event's fields cannot take input.
    ''' </summary>
    Private Sub TAB_Event_FirstEvent_Click(sender As Object, e As EventArgs)
        Me.FRM_EventTab_FirstEvent.Enabled = True
        Me.FRM_EventTab_SecondEvent.Enabled = False
    End Sub
    Private Sub TAB_Event_SecondEvent_Click(sender As Object, e As EventArgs)
        Me.FRM_EventTab_FirstEvent.Enabled = False
        Me.FRM_EventTab_SecondEvent.Enabled = True
    End Sub
    ''' <summary>
    ''' Applies the same rule to the transient tabs, enabling only the frame of the tab that was
    ''' clicked.
    ''' </summary>
    Private Sub TAB_TransientData_FirstTransient_Click(sender As Object, e As EventArgs)
        Me.FRM_TransientTab_FirstTransient.Enabled = True
        Me.FRM_TransientTab_SecondTransient.Enabled = False
    End Sub
    Private Sub TAB_TransientData_SecondTransient_Click(sender As Object, e As EventArgs)
        Me.FRM_TransientTab_FirstTransient.Enabled = False
        Me.FRM_TransientTab_SecondTransient.Enabled = True
    End Sub
    Private Sub CMB_Known_Initially_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_Known_Initially.SelectedIndexChanged

        ' Changes made before the form is shown are ignored, so loading the combo does not reset
        ' other controls.
        If isShown = False Then Exit Sub

        SetControlStatesForKnownInitial()
        ToggleHighlightTwice()

    End Sub
    ''' <summary>
    ''' Enables the elevation and pressure inputs that match what is known initially about the tank.
    ''' When pressure is in play, the reservoir is not finite closed and the box is empty, it fills
    ''' in default pressure units and the ambient pressure. A finite open reservoir then has its
    ''' transient model set up again.
    ''' </summary>
    Private Sub SetControlStatesForKnownInitial()

        Dim mDefaultPressureUnits As String
        Dim mBoolean As Boolean

        Select Case CMB_Known_Initially.SelectedValue
            Case GlobalDeclarations.TankKnownEnum.TankKnownLiquidLevelOnly
                LBL_LiquidElevation.Enabled = True
                EnableTextBox(TXT_LiquidElevation, True, False, False)
                CMB_LiquidElevationUnits.Enabled = True
                OPT_DepthType_Depth.Enabled = True
                OPT_LiquidSurfaceType_Absolute.Enabled = True
                OPT_LiquidSurfaceType_HeightFromBottom.Enabled = True
                LBL_SurfacePressure.Enabled = False
                EnableTextBox(TXT_SurfacePressure, False, True, True)
                CMB_SurfacePressureUnits.Enabled = False
            Case GlobalDeclarations.TankKnownEnum.TankKnownSurfacePressureOnly
                LBL_LiquidElevation.Enabled = False
                ' With only surface pressure known, the depth option is disabled and elevation is
                ' forced on. This prevents Depth from staying selected while it cannot be changed.
                EnableTextBox(TXT_LiquidElevation, False, True, True)
                CMB_LiquidElevationUnits.Enabled = False
                OPT_DepthType_Depth.Enabled = False
                OPT_DepthType_Elevation.Checked = True
                OPT_LiquidSurfaceType_Absolute.Enabled = False
                OPT_LiquidSurfaceType_HeightFromBottom.Enabled = False
                LBL_SurfacePressure.Enabled = True
                EnableTextBox(TXT_SurfacePressure, True, False, False)
                CMB_SurfacePressureUnits.Enabled = True
                If OPT_ReservoirModel_FiniteClosed.Checked = False Then
                    If String.IsNullOrEmpty(TXT_SurfacePressure.Text) Then
                        'Set the pressure units to the default value
                        If ComponentData.ParameterData.UnitSystem = UnitSystemEnum.UnitsUKEngineering OrElse (ComponentData.ParameterData.UnitSystem = UnitSystemEnum.UnitsSI And ComponentData.ParameterData.SIDefault = False) Then
                            mDefaultPressureUnits = "psig"
                        Else
                            mDefaultPressureUnits = "BarG"
                        End If
                        mBoolean = Change_ComboBox_ListIndex(CMB_SurfacePressureUnits, mDefaultPressureUnits, False, False, False)

                        'Set the pressure to the default value
                        If UnitsExist(ComponentData.SystemData.AmbientPressureUnits) Then
                            TXT_SurfacePressure.Text = ConvertPressure(ComponentData.SystemData.AmbientPressure, ComponentData.SystemData.AmbientPressureUnits, mDefaultPressureUnits, -1)
                        End If
                    End If
                End If
            ' With both level and pressure known, every input is enabled, and the same pressure
            ' default applies as in the pressure-only case.
            Case GlobalDeclarations.TankKnownEnum.TankKnownLiquidLevelAndPressure
                LBL_LiquidElevation.Enabled = True
                EnableTextBox(TXT_LiquidElevation, True, False, False)
                CMB_LiquidElevationUnits.Enabled = True
                OPT_DepthType_Depth.Enabled = True
                OPT_LiquidSurfaceType_Absolute.Enabled = True
                OPT_LiquidSurfaceType_HeightFromBottom.Enabled = True
                LBL_SurfacePressure.Enabled = True
                EnableTextBox(TXT_SurfacePressure, True, False, False)
                CMB_SurfacePressureUnits.Enabled = True
                If OPT_ReservoirModel_FiniteClosed.Checked = False Then
                    If String.IsNullOrEmpty(TXT_SurfacePressure.Text) Then
                        'Set the pressure units to the default value
                        If ComponentData.ParameterData.UnitSystem = UnitSystemEnum.UnitsUKEngineering OrElse (ComponentData.ParameterData.UnitSystem = UnitSystemEnum.UnitsSI And ComponentData.ParameterData.SIDefault = False) Then
                            mDefaultPressureUnits = "psig"
                        Else
                            mDefaultPressureUnits = "BarG"
                        End If
                        mBoolean = Change_ComboBox_ListIndex(CMB_SurfacePressureUnits, mDefaultPressureUnits, False, False, False)

                        'Set the pressure to the default value
                        If UnitsExist(ComponentData.SystemData.AmbientPressureUnits) Then
                            TXT_SurfacePressure.Text = ConvertPressure(ComponentData.SystemData.AmbientPressure, ComponentData.SystemData.AmbientPressureUnits, mDefaultPressureUnits, -1)
                        End If
                    End If
                End If
        End Select


        ' The transient model is set up again after every change of known initial state, but only
        ' for a finite open reservoir.
        If OPT_ReservoirModel_FiniteOpen.Checked = True Then
            SetupTransientModel()
        End If

    End Sub
    ''' <summary>
    ''' Only checking the Depth option acts here. It updates the zero-depth note, the grid header
    ''' and the layout, and mirrors the choice on the table tab's matching option.
    ''' </summary>
    Private Sub OPT_DepthType_Depth_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_DepthType_Depth.CheckedChanged

        If OPT_DepthType_Depth.Checked = True Then
            LBL_ZeroDepthMessage.Text = "Note: All pipes are currently specified as zero depth"
            SetGridDepthHeader()
            UpdateReservoirFormLayout()
            OPT_TableTab_DepthType_Depth.Checked = True
        End If

    End Sub


End Class
