' Keeps a check valve junction's editor form and its working copy FormJctObj in step. New_JctLoad
' fills FormJctObj from the stored junction JctObj, fills the lists and decides between editable
' and read-only. Transfer_CheckValve_Data copies the controls back into FormJctObj.JCheckValve:
' common junction data first, then the inertia model, losses, pressures, transient tables and base
' area, then the raw data link, the custom name check and design alerts. UpdateStatusList runs
' that transfer to refresh the status list. The event handlers keep dependent controls consistent,
' and LoadFlag stops ToggleHighlightTwice from acting until loading has finished.
Option Compare Text

Imports System.Math
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraNavBar
Imports DevExpress.Utils.Frames
Imports EGIS.ShapeFileLib

Partial Friend Class CheckValve_Form
    Inherits Form
    Implements iCommonJunctionForm, iSpecWinCurveData, iSpecWinOptimization

    Private Sub New_JctLoad()

        ' In EXE_Mode any error in the load is skipped and execution continues at the next
        ' statement, so the form still opens with whatever was filled; otherwise errors propagate
        ' to the caller.
        If EXE_Mode Then
            On Error Resume Next
        End If
        BTN_Cancel.Enabled = True

        'Put the form in Load status
        LoadFlag = True

        'New_JctLoad Code
        'Pipe correction logic is in Junction_Mod.FixMultiplePipeConnectionsToOneEndOfJunctionError
        Dim ErrorFlag As Integer
        Dim NumberOfConnectedPipes As Integer

        Dim Dummy As Integer
        ' FormJctObj is the copy the form edits; it is filled from JctObj here and compared
        ' against JctObj(CurrentJctIndex) again in Transfer_CheckValve_Data.
        With FormJctObj
            ' Index 0 is the global edit entry: the number and pipe controls are blanked, custom
            ' review copies all of JctObj(0), other usages take only its icon and rotation, and
            ' global edit then copies everything on top of those two fields.
            If CurrentJctIndex = 0 Then
                SetGlblEdt()
                'This is a global edit
                If FormUsage = specwinUsageEnum.specwinUsageCustomJctReview Then
                    .CopyMeFrom(JctObj(0), 1)
                Else
                    .IconIndex = JctObj(0).IconIndex
                    .IconRotation = JctObj(0).IconRotation
                End If
                If FormUsage = specwinUsageEnum.specwinUsageGlobalEdit Then
                    .CopyMeFrom(JctObj(0), 1)
                End If

            Else
                'Check to see if connectivity is correct
                NumberOfConnectedPipes = JctObj(CurrentJctIndex).SetConnectedPipes(True, False)

                'So to get what is in the data instead of the grid
                .CopyMeFrom(JctObj(CurrentJctIndex), 1)

                ' The number is shown only after CopyMeFrom so it reflects the stored data rather
                ' than the grid.
                TXT_JctNumber.Text = ToSTR(FormJctObj.Number)
                ' JctIndex is set after the copy so FormJctObj points at the junction being
                ' edited.
                .JctIndex = CurrentJctIndex

                '..but don't allow parent access
                .SpecificJunctionType.ParentJctIndex = -CurrentJctIndex
            End If

            'Initialize controls
            Call Load_Units()

            'Check if custom data exists in lists.
            Call LoadCustomData(CMB_CustomList, ComponentData.objtypesEnum.objtypeJct)
            'This should be after MeasurementUnits since JctList changes the units.
            Call LoadJctsIntoCombo(CMB_SameAs, 10, 0, FormJctObj.Number, False, False, True, False)
            'Get EPS Base Area option
            Call LoadUserBaseAreaTypes(CMB_BaseAreaType, 0, False)

            ' Dummy is passed as the first argument and ErrorFlag takes the result; a positive
            ' result adds a "Parent Junction Data" entry at position 0 of the Same As list with
            ' that value, and the list is left with nothing selected.
            Dummy = 1
            ErrorFlag = _
            ScenarioMgr.FindParentArrayIndex(Dummy, JctObj(CurrentJctIndex).Number)

            If ErrorFlag > 0 Then
                CMB_SameAs.AFTListInsert(0, "Parent Junction Data", ErrorFlag)
                CMB_SameAs.SelectedIndex() = -1
            End If 'ErrorFlag > 0 
            ' Runs after every combo above is filled, so the stored values load into lists that
            ' already hold their items.
            Call Load_CheckValveData()
            'Specific review for the global edit
            If FormUsage = specwinUsageEnum.specwinUsageDataReview _
             Or FormUsage = specwinUsageEnum.specwinUsageCustomJctReview Then
                ' Review usages and a read-only active scenario both lock the form; NormalNoJump
                ' only disables the jump button and leaves the data editable.
                SetupReadOnly()
            ElseIf ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
                SetupReadOnly()

            ElseIf FormUsage = specwinUsageEnum.specwinUsageNormalNoJump Then
                'Enable/Disable BTN_Jump
                BTN_Jump.Enabled = False

            End If 'FormUsage = specwinUsageDataReview OR CustomJctReview


            ' With no loss multiplier points and the graph tab visible, the second tab opens
            ' first; e.g. NumDataPoints 0 selects index 1, while 5 points select index 0.
            If _
            .JCheckValve.LossMultipliers.NumDataPoints = 0 And TAB_Curve_Graph.TabVisible Then
                TAB_Curve.SelectedIndex = 1
            Else
                TAB_Curve.SelectedIndex = 0
            End If 

            'Code to save and clear highlights
            HighlightOn = CheckHighlight()
            ' Sends one F2 to the form's key handler after the highlight state is saved in
            ' HighlightOn; ToggleHighlightTwice sends the same key in pairs.
            Call CheckValveForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))

        End With 'FormJctObj
        ' Until this point ToggleHighlightTwice does nothing, so control events raised while
        ' values were being loaded do not toggle highlights.
        LoadFlag = False

        ' An elevation still empty after loading is filled from the last elevation entered, along
        ' with its units combo.
        If String.IsNullOrEmpty(TXT_Elevation.Text) Then
            Call SetLastElevationData(CMB_ElevationUnits, TXT_Elevation)
        End If


        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Delegates to the shared pipe label routine with this form.
    ''' </summary>
    Private Sub SetConnectedPipeLabels()
        Call SetPipeLabels(Me, True)
    End Sub

    ''' <summary>
    ''' A global edit has no single junction, so the number and both pipe labels are cleared and
    ''' disabled; "None" is the text the pipe label double-click handlers check before jumping.
    ''' </summary>
    Private Sub SetGlblEdt()
        TXT_JctNumber.Text = ""
        TXT_JctNumber.Enabled = False
        LBL_JctNumber.Enabled = False
        BTN_Jump.Enabled = False
        LBL_UpstreamPipe.Enabled = False
        LBL_DownstreamPipe.Enabled = False
        LBL_ConnectedPipe_Upstream.Text = "None"
        LBL_ConnectedPipe_Upstream.Enabled = False
        LBL_ConnectedPipe_Downstream.Text = "None"
        LBL_ConnectedPipe_Downstream.Enabled = False
    End Sub

    ''' <summary>
    ''' Two F2 presses leave the toggle where it started; the pair is skipped while LoadFlag is set.
    ''' </summary>
    Private Sub ToggleHighlightTwice()
        'Toggle off/back on twice to avoid showing the changed object highlighted
        If Not (LoadFlag) Then
            Call CheckValveForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
            Call CheckValveForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
        End If

    End Sub

    ''' <summary>
    ''' ChangeTag only goes to XferCommonJctData. Every check valve field is rewritten on each call,
    ''' and controls that do not apply store fixed values (0, -1 or "None").
    ''' </summary>
    Private Sub Transfer_CheckValve_Data(ByVal ChangeTag As Boolean)
        Dim DataSourceString As datasourceEnum
        Dim tempString, tempString2 As String
        Dim Xvalues(9) As Single
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim Dummy As Integer
        ' Common junction fields are transferred first; everything below only touches the check
        ' valve part, the raw data link, the custom name and the design alerts.
        Call XferCommonJctData(Me, ChangeTag)

        With FormJctObj.JCheckValve


            'Set InertiaModel code

            If OPT_UserSpecFluidVel.Checked Then
                ' User-specified velocity uses the Traditional model with data source 0 and
                ' nondimensional data.
                .ValveInertiaModel = CheckValve.checkvalveInertiaType.Traditional
                .DynamicPerformanceDataSource = 0
                .PerformanceDataType = checkvalvePerformanceDataType.NonDimensional
            Else
                'Flow Dependent Velocity
                If OPT_EstimateFluidVel.Checked Then
                    'Set closed velocity
                    .ValveInertiaModel = CheckValve.checkvalveInertiaType.CloseOnDeceleration

                    'Find out which Data Source was used
                    If OPT_PerfData_Dim.Checked Then
                        ' Dimensional and nondimensional data take their source from the dynamic
                        ' performance combo; user-defined data always uses the UserDefinedData
                        ' source.
                        .PerformanceDataType = checkvalvePerformanceDataType.Dimensional
                        .DynamicPerformanceDataSource = CMB_DynPerformance.AFTListSelectedValue
                    ElseIf OPT_PerfData_NonDim.Checked Then
                        .PerformanceDataType = checkvalvePerformanceDataType.NonDimensional
                        .DynamicPerformanceDataSource = CMB_DynPerformance.AFTListSelectedValue
                    ElseIf OPT_PerfData_User.Checked Then
                        .PerformanceDataType = checkvalvePerformanceDataType.UserDefined
                        .DynamicPerformanceDataSource = CheckValve.checkvalveInputDataSourceType.UserDefinedData
                    End If

                    'PartOpenVelocity
                    If TXT_MinFullOpenVelocity.Text.Length > 0 Then
                        ' An empty minimum full-open velocity is stored as 0 with units "None".
                        .MinFullOpenVelocityUser = CSingle(TXT_MinFullOpenVelocity.Text, False, False)
                        .MinFullOpenVelocityUserUnits = CMB_MinFullOpenVelocityUnits.Text
                    Else
                        .MinFullOpenVelocityUser = 0
                        .MinFullOpenVelocityUserUnits = "None"
                    End If
                    'DecelCalcInt
                    If TXT_DecelCalcInt.Text.Length > 0 Then
                        ' An empty deceleration interval is stored as -1.
                        .DecelWindowSize = CSng(TXT_DecelCalcInt.Text)
                    Else
                        .DecelWindowSize = -1
                    End If
                Else
                    ' Force balance switches the model to SwingCheck only when the current model
                    ' is CloseOnDeceleration or Traditional; any other model already held, for
                    ' example one loaded from the data, is kept.
                    If OPT_ForceBalance.Checked Then
                        If .ValveInertiaModel = CheckValve.checkvalveInertiaType.CloseOnDeceleration _
                         Or .ValveInertiaModel = CheckValve.checkvalveInertiaType.Traditional Then
                            .ValveInertiaModel = CheckValve.checkvalveInertiaType.SwingCheck
                        End If
                        .DynamicPerformanceDataSource = 0
                        .PerformanceDataType = checkvalvePerformanceDataType.NonDimensional
                    End If
                End If
            End If


            'DynamicPerformance - Loss Type for dimensional data
            If OPT_Loss_Cv.Checked Then
                ' If no loss option is checked, LossType keeps its previous value, and that value
                ' decides the branch below.
                .LossType = CheckValve.checkvalveLossType.FlowCoefficientCv
            ElseIf OPT_Loss_KvConstant.Checked Then
                .LossType = CheckValve.checkvalveLossType.AverageLossCoeffKv
            ElseIf OPT_Loss_KConstant.Checked Then
                .LossType = CheckValve.checkvalveLossType.AverageLossCoeffK
            ElseIf OPT_Loss_ResistanceCurve.Checked Then
                .LossType = CheckValve.checkvalveLossType.ReynoldsCurve
            End If

            'Frame_DynamicPerformance
            .FD = 0 'Disabled
            ' FD, FL, ID and IDUnits are reset on every transfer.
            .FL = 0 'Disabled
            .ID = 0 'Disabled
            .IDUnits = "None" 'Disabled
            ' Loss types 2 and 3 store 0; any other type reads the loss text, and an empty box
            ' stores -1.
            Select Case .LossType
                Case 2, 3
                    .LossValueUser = 0 'Disabled
                Case Else
                    If (Not String.IsNullOrEmpty(TXT_Loss.Text)) Then
                        .LossValueUser = CSingle(TXT_Loss.Text, False, False)
                    Else
                        .LossValueUser = -1
                    End If
            End Select

            'DeltaP
            .DeltaPressureType = GetOption(FRM_DeltaPressure, -1)
            ' The value from GetOption is replaced by whichever head or pressure option is
            ' checked; if neither is checked, the GetOption value stays.
            If OPT_DeltaPressureType_Head.Checked Then
                .DeltaPressureType = ReferencePressureTypeEnum.Head
            ElseIf OPT_DeltaPressureType_Pressure.Checked Then
                .DeltaPressureType = ReferencePressureTypeEnum.Pressure
            End If

            ' Delta pressure is kept only when the box has text and user-specified velocity is
            ' chosen; any other combination stores 0 and "None".
            If Not (String.IsNullOrEmpty(TXT_DeltaPressure.Text)) And OPT_UserSpecFluidVel.Checked Then
                .DeltaPressure = CSingle(TXT_DeltaPressure.Text, False, False)
                .DeltaPressureUnits = CMB_DeltaPressureUnits.Text
            Else
                .DeltaPressure = 0 'Disabled
                .DeltaPressureUnits = "None" 'Disabled
            End If

            'Close Velocity
            If Not (String.IsNullOrEmpty(TXT_CloseVelocity.Text)) Then
                ' An empty close velocity is stored as 0 with units "None".
                .CloseVelocity = CSingle(TXT_CloseVelocity.Text, False, False)
                .CloseVelocityUnits = CMB_CloseVelocityUnits.Text
            Else
                .CloseVelocity = 0 'Disabled
                .CloseVelocityUnits = "None" 'Disabled
            End If

            'TransientSpecialCondition
            If OPT_SpecialCondition_Closed.Checked Then
                ' Reopening is allowed only when the special condition is Closed and the reopen
                ' box is checked; every other state stores false.
                If CHK_AllowReopen.Checked Then
                    .AllowOpenInTransient = True
                Else
                    .AllowOpenInTransient = False
                End If
            Else
                .AllowOpenInTransient = 0
            End If

            'Initial Conditions
            .ValveState = 0 'Disabled - always normal unless spec valve state

            'Base Area data
            .BaseAreaUnits = "None" 'Disabled
            ' No selection gives a negative value, which is clamped to 0 on the next line.
            .BaseAreaType = CMB_BaseAreaType.AFTListSelectedValue


            If .BaseAreaType < 0 Then .BaseAreaType = 0

            ' Only the user area and user diameter types read the text box and units; other types
            ' store 0 and "None".
            If .BaseAreaType = BaseAreaTypeEnum.baseareaUserArea Or .BaseAreaType = BaseAreaTypeEnum.baseareaUserDiameter Then
                .BaseAreaValue = CSingle(TXT_UserBaseArea.Text, False, False)
                .BaseAreaUnits = CMB_UserBaseAreaUnits.Text
            Else
                'Default value if the data is not shown.
                .BaseAreaValue = 0
                .BaseAreaUnits = "None" 'Disabled
            End If

            ' Each table is cleared before its grid is read, so rows deleted from a grid do not
            ' remain in the stored data.
            Call .ClearAllTransientData(0, False)

            Call .TransientData(0).TransferDataFromGrid( _
            GRD_TransientData_OpeningTransient, 1, 1, 1, DataSourceType.datasourceSpecWinGrid)

            Call .ClearAllTransientData(1, False)

            Call .TransientData(1).TransferDataFromGrid( _
             GRD_TransientData_ClosingTransient, 1, 1, 1, DataSourceType.datasourceSpecWinGrid)

            ' Same override pattern as the delta pressure type. The choice also sets column 1 of
            ' the Y units on both tables: "None" for absolute values, "Percent" for percent of
            ' default.
            .PctDependentValues = GetOption(FRM_TransientData, -1)
            If OPT_AbsoluteTransient_Absolute.Checked Then
                .PctDependentValues = AFTDependentValues.AbsoluteValues
            ElseIf OPT_AbsoluteTransient_Relative.Checked Then
                .PctDependentValues = AFTDependentValues.PercentOfDefault
            End If

            'Set the correct units on the TransientData objects
            If .PctDependentValues = AFTDependentValues.AbsoluteValues Then
                .TransientData(0).YUnits(1) = "None"
                .TransientData(1).YUnits(1) = "None"
            Else
                .TransientData(0).YUnits(1) = "Percent"
                .TransientData(1).YUnits(1) = "Percent"
            End If


            'If mvarTransientSpecialCondition invalid (>0) and no transient data in grids,
            'then reset mvarTransientSpecialCondition
            Select Case mvarFormUsage
                ' A global edit keeps the special condition as entered; elsewhere a positive
                ' condition is reset to 0 when both tables are empty, e.g. condition 1 with 0
                ' opening and 0 closing points becomes 0.
                Case specwinUsageEnum.specwinUsageGlobalEdit
                    'Do nothing
                Case Else
                    If .TransientSpecialCondition > 0 Then
                        If .TransientData(0).NumDataPoints = 0 And .TransientData(1).NumDataPoints = 0 Then
                            .TransientSpecialCondition = 0
                        End If
                    End If
            End Select

            With GRD_LossMultiplier
                'Clear the Multipliers before loading so old data is cleared
                Call FormJctObj.JCheckValve.ClearAllLossMultipliers(False)

                ' Multipliers are cleared first, and then their X units are taken from the
                ' diameter units combo.
                FormJctObj.JCheckValve.LossMultipliers.XUnits = CMB_MultiplierDiameterUnits.Text

                For Dummy = 1 To .Rows - 1
                Next Dummy
            End With 'GRD_LossMultiplier

            ' Optimization fields are transferred while still inside the check valve block.
            Call TransferOptimizationData()

        End With 'FormJctObj.JCheckValve

        ' A pending raw data object with a positive overwrite mode is stored. Mode 3 also updates
        ' every reference that used the old file name, which is why that call comes before
        ' RawDataFileName is replaced. Without a pending object, a changed non-empty file name
        ' sets the mode to 4.
        If TempRawDataObj IsNot Nothing And TempRawDataOverwrite > 0 Then
            Call ComponentData.SetRawData(TempRawDataObj, TempRawDataOverwrite)
            If TempRawDataOverwrite = 3 Then
                Call ComponentData.RawDataManager.UpdateDataForAllReferences(FormJctObj, 1, FormJctObj.RawDataFileName, TempRawDataObj.RefKey, 0)
            End If
            FormJctObj.RawDataFileName = TempRawDataObj.RefKey
        ElseIf FormJctObj.RawDataFileName <> JctObj(CurrentJctIndex).RawDataFileName And Not EmptyString(FormJctObj.RawDataFileName) Then
            TempRawDataOverwrite = 4
        End If

        'Check whether the custom data still matches
        If Not EmptyString(FormJctObj.CustomName) Then
            ' Builds the type data, then the scenario data compared against OriginalCustomData.
            ' Outside custom junction editing, non-custom fields are stripped first. If any field
            ' is left non-null, the custom link is dropped by setting CustomName to "None".
            tempString = FormJctObj.JCheckValve.BuildJctTypeData(True)
            tempString2 = FormJctObj.JCheckValve.BuildJctTypeScenarioData(3, 2, tempString, 0, 2, OriginalCustomData, 0, 0, DataSourceString, "", -1, 0, 0, 0)
            If Not (FormUsage = specwinUsageEnum.specwinUsageCustomJctEdit) Then
                tempString2 = FormJctObj.JCheckValve.RemoveNonCustomData(tempString2)
            End If
            If Not AreAllFieldsNull(tempString2, 1) Then
                FormJctObj.CustomName = "None"
            End If
        End If

        'Design alerts
        With FormJctObj
            ' Alerts are rebuilt from the checked items each time, so unchecking an item removes
            ' its alert.
            .ClearAllDesignAlerts()
            For Each DesignAlertItem As AFTListItem In LST_DesignAlerts.CheckedItems
                .AddDesignAlert(DesignAlertItem.Value, 2, ComponentData.objtypesEnum.objtypeJct)
            Next
        End With 'FormJctObj

    End Sub

    Private Sub UpdateStatusList()

        If EXE_Mode Then
            On Error Resume Next
        End If

        ' Transfers with ChangeTag False, so the status list reflects the current, still unsaved
        ' contents of the controls.
        Call Transfer_CheckValve_Data(False)

        'Transfer data to the status window
        Call FormJctObj.ShowSpecWindowStatus(LST_Undefined)

    End Sub

    ''' <summary>
    ''' Index 0 is the opening table and any other value is the closing table. The table is rebuilt
    ''' from the grid rows, skipping the header row; a row is kept only when both columns are
    ''' numeric, e.g. "0.5" and "" is skipped.
    ''' </summary>
    Private Sub UpdateTransGraph(ByRef Index As Integer)
        Dim Counter As Integer
        Dim GridData As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        If Index = 0 Then 'Opening Data
            GridData = GRD_TransientData_OpeningTransient
        Else 'Closing Data
            GridData = GRD_TransientData_ClosingTransient
        End If

        'Clear all data
        Call FormJctObj.JCheckValve.ClearAllTransientData(Index, False)

        With GridData
            For Counter = 1 To .Rows - 1
                If IsNumeric(.TextMatrix(Counter, 1)) Then
                    If IsNumeric(.TextMatrix(Counter, 2)) Then
                        Call FormJctObj.JCheckValve.AddTransientData(Index, CSingle(.TextMatrix(Counter, 1), False, False), CSingle(.TextMatrix(Counter, 2), False, False))
                    End If
                End If 
            Next Counter
        End With 

        With FormJctObj.JCheckValve.TransientData(Index)

            'Now copy data to database
            If .NumDataPoints > 0 Then
                ' Units come from the grid header row, and the graph opens only when at least one
                ' point was read.
                .XUnits = GridData.TextMatrix(0, 1)
                .YUnits(1) = GridData.TextMatrix(0, 2)
                Call DisplayQuickGraphData(Me, FormJctObj.JCheckValve.TransientData(Index), "", "", "Junction J" & ToSTR(FormJctObj.Number) & " Transient Data", 0, "", "", "", 1, -1, 100000, -1, -1, True)
            End If

        End With
    End Sub

    ''' <summary>
    ''' Shows image 3 on the tab when any design alert is checked and no image otherwise; the tab
    ''' text is trimmed each time.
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

    Private Sub CMB_BaseAreaType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_BaseAreaType.SelectedIndexChanged

        If EXE_Mode Then
            On Error Resume Next
        End If

        ' No selection clears the user value. Types 0, 1, 4 and 5 clear the value and disable it,
        ' type 2 loads area units and type 3 loads diameter units, focusing the box when it can
        ' take focus. Every branch ends at BindEnd, which pairs with BindStart.
        With CMB_BaseAreaType
            If .SelectedIndex < 0 Then
                Call CMB_UserBaseAreaUnits.BindStart()
                TXT_UserBaseArea.Text = ""
            Else
                Select Case CMB_BaseAreaType.AFTListSelectedValue
                    Case 0, 1, 4, 5 '5 user builds trim, use pipeid for loss adjustment
                        Call CMB_UserBaseAreaUnits.BindStart()
                        TXT_UserBaseArea.Text = ""
                        CMB_UserBaseAreaUnits.Enabled = False
                        Call EnableTextBox(TXT_UserBaseArea, False, True, False)
                    Case 2
                        CMB_UserBaseAreaUnits.Enabled = True
                        Call EnableTextBox(TXT_UserBaseArea, True, True, False)
                        Call Load_Area_Units(CMB_UserBaseAreaUnits)
                        With TXT_UserBaseArea
                            If .Enabled And .Visible Then .Focus()
                        End With 

                    Case 3
                        CMB_UserBaseAreaUnits.Enabled = True
                        Call EnableTextBox(TXT_UserBaseArea, True, True, False)
                        Call Load_Diameter_Units(CMB_UserBaseAreaUnits)

                        With TXT_UserBaseArea
                            If .Enabled And .Visible Then .Focus()
                        End With 
                End Select

            End If

            Call CMB_UserBaseAreaUnits.BindEnd()
        End With 'CMB_BaseAreaType

        ' Runs after the units combo is rebound, then toggles highlights, which does nothing while
        ' the form is loading.
        Call SetBaseAreaOnSpecWindow(Me)
        ToggleHighlightTwice()

    End Sub


    Private Sub BTN_SelectConstraint_None_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SelectConstraint_None.Click

        ' The argument selects none (0), all (-1) or invert (1). The tab mark is refreshed from
        ' the new checked count.
        Call ListSelect(0, LST_Constraints, True)

        ' The cost option picks the two numbers passed with the checked count: do not include
        ' gives -1 and 0, report only gives 0 and 1, all gives 2 and 1; with no option checked the
        ' tab is not refreshed.
        If OPT_IncludeCost_DoNotInclude.Checked Then
            Call CheckOptimizationOnTab(TAB_Sizing, -1, 0, LST_Constraints.CheckedItems.Count)
        ElseIf OPT_IncludeCost_CostReportOnly.Checked Then
            Call CheckOptimizationOnTab(TAB_Sizing, 0, 1, LST_Constraints.CheckedItems.Count)
        ElseIf OPT_IncludeCost_All.Checked Then 
            Call CheckOptimizationOnTab(TAB_Sizing, 1, 2, LST_Constraints.CheckedItems.Count)
        End If

    End Sub

    Private Sub LBL_ConnectedPipe_Downstream_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBL_ConnectedPipe_Downstream.DoubleClick

        ' The label holds the connected pipe's number, which is turned into a pipe index; the jump
        ' button handler is then reused with JumpToPipeIndex already set.
        If LBL_ConnectedPipe_Downstream.Text = "None" Then Exit Sub
        JumpToPipeIndex = PipeIndexFromTag(CInteger(LBL_ConnectedPipe_Downstream.Text, False))
        BTN_Jump_Click(BTN_Jump, New System.EventArgs())
    End Sub

    Private Sub LBL_ConnectedPipe_Upstream_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBL_ConnectedPipe_Upstream.DoubleClick

        ' Same as the downstream label, using the upstream pipe number.
        If LBL_ConnectedPipe_Upstream.Text = "None" Then Exit Sub
        JumpToPipeIndex = PipeIndexFromTag(CInteger(LBL_ConnectedPipe_Upstream.Text, False))
        BTN_Jump_Click(BTN_Jump, New System.EventArgs())
    End Sub

    Private Sub BTN_SelectConstraint_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SelectConstraint_All.Click

        ' Selects every constraint, then refreshes the tab with the same cost option mapping as
        ' the None button.
        Call ListSelect(-1, LST_Constraints, True)

        If OPT_IncludeCost_DoNotInclude.Checked Then
            Call CheckOptimizationOnTab(TAB_Sizing, -1, 0, LST_Constraints.CheckedItems.Count)
        ElseIf OPT_IncludeCost_CostReportOnly.Checked Then 
            Call CheckOptimizationOnTab(TAB_Sizing, 0, 1, LST_Constraints.CheckedItems.Count)
        ElseIf OPT_IncludeCost_All.Checked Then 
            Call CheckOptimizationOnTab(TAB_Sizing, 1, 2, LST_Constraints.CheckedItems.Count)
        End If 
    End Sub

    Private Sub BTN_SelectConstraint_Invert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SelectConstraint_Invert.Click

        ' Inverts the checked constraints, then refreshes the tab with the same cost option
        ' mapping.
        Call ListSelect(1, LST_Constraints, True)

        If OPT_IncludeCost_DoNotInclude.Checked Then
            Call CheckOptimizationOnTab(TAB_Sizing, -1, 0, LST_Constraints.CheckedItems.Count)
        ElseIf OPT_IncludeCost_CostReportOnly.Checked Then 
            Call CheckOptimizationOnTab(TAB_Sizing, 0, 1, LST_Constraints.CheckedItems.Count)
        ElseIf OPT_IncludeCost_All.Checked Then 
            Call CheckOptimizationOnTab(TAB_Sizing, 1, 2, LST_Constraints.CheckedItems.Count)
        End If

    End Sub


    Private Sub BTN_ShowGraph_Opening_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ShowGraph_OpeningTransient.Click
        ' 0 selects the opening table.
        UpdateTransGraph(0)
    End Sub

    Private Sub BTN_ShowGraph_Closing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ShowGraph_ClosingTransient.Click
        ' 1 selects the closing table.
        UpdateTransGraph(1)
    End Sub


    ''' <summary>
    ''' The picture next to the button acts as the same button.
    ''' </summary>
    Private Sub PIC_ButtonImage_EditLossGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PIC_ButtonImage_EditLossGrid.Click
        Call BTN_EditLossGrid_Click(BTN_EditLossGrid, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Both edit buttons show the same menu with the time and Cv items visible, opened just below
    ''' the clicked button by using its height as the Y offset.
    ''' </summary>
    Private Sub BTN_EditTransGrid_OpeningTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_EditTransGrid_OpeningTransient.Click
        mAddTime.Visible = True
        mCvVsTime.Visible = True
        mEditGrid.Show(sender, 0, CType(sender, Button).Height)
    End Sub

    Private Sub BTN_EditTransGrid_ClosingTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_EditTransGrid_ClosingTransient.Click
        mAddTime.Visible = True
        mCvVsTime.Visible = True
        mEditGrid.Show(sender, 0, CType(sender, Button).Height)
    End Sub

    ''' <summary>
    ''' Only the frame for the selected transient tab is enabled, so just one grid can be edited at
    ''' a time.
    ''' </summary>
    Private Sub TAB_OpeningTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAB_OpeningTransient.Click
        FRM_TransientTab_ClosingTransient.Enabled = False
        FRM_TransientTab_OpeningTransient.Enabled = True
    End Sub

    Private Sub TAB_ClosingTransient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAB_ClosingTransient.Click
        FRM_TransientTab_OpeningTransient.Enabled = False
        FRM_TransientTab_ClosingTransient.Enabled = True
    End Sub

    Private Sub OPT_AbsoluteTransient_Absolute_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_AbsoluteTransient_Absolute.CheckedChanged
        ' The grid headers are reloaded to match the absolute or percent choice, which
        ' Transfer_CheckValve_Data also uses to set the Y units.
        LoadTransientGridHeaders()
    End Sub

    Private Sub OPT_AbsoluteTransient_Relative_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_AbsoluteTransient_Relative.CheckedChanged
        LoadTransientGridHeaders()
    End Sub
End Class
