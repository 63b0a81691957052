' Handles the check valve form's option-button and grid events that decide how the valve's loss is
' specified and edited. Choosing a loss model (Cv, Kv, K or resistance curve) does several things:
' it relabels the loss entry box, sets the junction's curve fit type when the form is not loading,
' and rearranges controls through LossControlArrangement. It also shows or hides the curve tabs
' and reloads the multiplier and transient grid headers. Editing the constants grid runs in order:
' BeforeEdit blocks cells that may not be edited and fills the dropdown lists, ComboCloseUp saves
' the picked index in NewGridComboIndex, and AfterEdit writes that index or the typed text into
' FormJctObj.SpecificJunctionType and redraws the curve. While LoadFlag is set, these handlers
' skip their writes to the junction object, so filling the form does not change its data.
Option Compare Text

Partial Class CheckValve_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iSpecWinCurveData
    Implements iSpecWinOptimization

#Region "Option Click"

    Private Sub OPT_DeltaPressureType_Head_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_DeltaPressureType_Head.CheckedChanged
        ' In EXE_Mode, an error in any later statement is skipped so the remaining UI updates
        ' still run; outside EXE_Mode, errors propagate to the caller.
        If EXE_Mode Then On Error Resume Next
        If Not LoadFlag Then ChkCustomVal(Me.CMB_CustomList)
        ' Head is a length, so the units combo is refilled with length units; the pressure option
        ' below refills the same combo with pressure-difference units.
        Load_Length_Units(Me.CMB_DeltaPressureUnits)
        ' HighlightOn is tested as a truth value here; the loss handlers test it against -1, which
        ' is the numeric value of True in VB, so both forms take the same branch.
        If HighlightOn Then ToggleHighlightTwice()
        Me.LBL_DeltaPressure.Text = "Delta Head:"
    End Sub

    Private Sub OPT_DeltaPressureType_Pressure_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_DeltaPressureType_Pressure.CheckedChanged
        If EXE_Mode Then On Error Resume Next
        If Not LoadFlag Then ChkCustomVal(Me.CMB_CustomList)
        Load_PressureDifferential_Units(Me.CMB_DeltaPressureUnits)
        If HighlightOn Then ToggleHighlightTwice()
        Me.LBL_DeltaPressure.Text = "Delta Pressure:"
    End Sub

    ''' <summary>
    ''' CheckedChanged is raised when a radio button is cleared as well as when it is set, and this
    ''' handler runs the same steps in both cases.
    ''' </summary>
    Private Sub OPT_Loss_Cv_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Loss_Cv.CheckedChanged
        If EXE_Mode Then On Error Resume Next
        If Not LoadFlag Then ChkCustomVal(Me.CMB_CustomList)
        '   Make sure current value is either 0 or 1 if switching to this option
        If Not LoadFlag Then FormJctObj.SpecificJunctionType.CurveFitType = curvefittypeEnums.curvefittypePolynomial
        '   Change arrangement of controls
        LossControlArrangement(Me, 0)
        Me.LBL_Loss.Text = "Full Open Cv:"
        ' The label's width changes with its text, so the entry box is placed 5 pixels past the
        ' label's right edge; for example, a label at Left 10 with Width 80 puts the box at 95.
        Me.TXT_Loss.Left = Me.LBL_Loss.Left + Me.LBL_Loss.Width + 5
        ' The Cv and Kv handlers reload these valve grid headers; the K handler does not call this
        ' method.
        LoadValveCvDataGridHeaders()
        ' The closing-velocity and delta-pressure frames appear only while the user-specified
        ' fluid velocity option is checked, and are hidden otherwise.
        If Me.OPT_UserSpecFluidVel.Checked Then
            Me.FRM_CloseVelocity.Visible = True
            Me.FRM_DeltaPressure.Visible = True
        Else
            Me.FRM_CloseVelocity.Visible = False
            Me.FRM_DeltaPressure.Visible = False
        End If
        ' With automated sizing, the tab control stays visible at its first page while the graph
        ' and parameter pages are hidden. Without automated sizing, the whole tab control is
        ' hidden. The resistance-curve handler reverses both settings.
        If IsAutomatedSizingUsedAny() Then
            '       Show graph tab/Hide curve tab
            Me.TAB_Curve.SelectedIndex = 0
            Me.TAB_Curve_Graph.TabVisible = False
            Me.TAB_Parameters.TabVisible = False
        Else
            Me.TAB_Curve.Visible = False
        End If
        ' The constant-loss handlers pass True, a loss label and 1; the resistance-curve handler
        ' passes False, omits the label and passes True as the last argument.
        SpecWindowLoadMultiplierHeaders(Me, True, "Cv", 1)
        With Me.TXT_Loss
            ' Focus is requested only when the box is enabled and visible, since a disabled or
            ' hidden control cannot take focus.
            If .Enabled = True And .Visible = True Then
                .Focus()
            End If
        End With
        LoadTransientGridHeaders()
        SizeGridGeneric(Me.GRD_Constants, 10)
        ' ToggleHighlightTwice runs last, after every control above has been moved, shown or
        ' hidden.
        If HighlightOn = -1 Then ToggleHighlightTwice()
    End Sub

    Private Sub OPT_Loss_KvConstant_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Loss_KvConstant.CheckedChanged
        If EXE_Mode Then On Error Resume Next
        If Not LoadFlag Then ChkCustomVal(Me.CMB_CustomList)
        '   Make sure current value is either 0 or 1 if switching to this option
        If Not LoadFlag Then FormJctObj.SpecificJunctionType.CurveFitType = curvefittypeEnums.curvefittypePolynomial
        '   Change arrangement of controls
        LossControlArrangement(Me, 0)
        Me.LBL_Loss.Text = "Full Open Kv:"
        Me.TXT_Loss.Left = Me.LBL_Loss.Left + Me.LBL_Loss.Width + 5
        LoadValveCvDataGridHeaders()
        If Me.OPT_UserSpecFluidVel.Checked Then
            Me.FRM_CloseVelocity.Visible = True
            Me.FRM_DeltaPressure.Visible = True
        Else
            Me.FRM_CloseVelocity.Visible = False
            Me.FRM_DeltaPressure.Visible = False
        End If
        If IsAutomatedSizingUsedAny() Then
            '       Show graph tab/Hide curve tab
            Me.TAB_Curve.SelectedIndex = 0
            Me.TAB_Curve_Graph.TabVisible = False
            Me.TAB_Parameters.TabVisible = False
        Else
            Me.TAB_Curve.Visible = False
        End If
        SpecWindowLoadMultiplierHeaders(Me, True, "Kv", 1)
        With Me.TXT_Loss
            If .Enabled = True And .Visible = True Then .Focus()
        End With
        LoadTransientGridHeaders()
        SizeGridGeneric(Me.GRD_Constants, 10)
        If HighlightOn = -1 Then ToggleHighlightTwice()
    End Sub

    Private Sub OPT_Loss_KConstant_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Loss_KConstant.CheckedChanged
        If EXE_Mode Then On Error Resume Next
        If Not LoadFlag Then ChkCustomVal(Me.CMB_CustomList)
        '   Make sure current value is either 0 or 1 if switching to this option
        If Not LoadFlag Then FormJctObj.SpecificJunctionType.CurveFitType = curvefittypeEnums.curvefittypePolynomial
        '   Change arrangement of controls
        LossControlArrangement(Me, 0)
        Me.LBL_Loss.Text = "Full Open K:"
        Me.TXT_Loss.Left = Me.LBL_Loss.Left + Me.LBL_Loss.Width + 5
        If Me.OPT_UserSpecFluidVel.Checked Then
            Me.FRM_CloseVelocity.Visible = True
            Me.FRM_DeltaPressure.Visible = True
        Else
            Me.FRM_CloseVelocity.Visible = False
            Me.FRM_DeltaPressure.Visible = False
        End If
        If IsAutomatedSizingUsedAny() Then
            '       Show graph tab/Hide curve tab
            Me.TAB_Curve.SelectedIndex = 0
            Me.TAB_Curve_Graph.TabVisible = False
            Me.TAB_Parameters.TabVisible = False
        Else
            Me.TAB_Curve.Visible = False
        End If
        SpecWindowLoadMultiplierHeaders(Me, True, "K", 1)
        With Me.TXT_Loss
            If .Enabled = True And .Visible = True Then .Focus()
        End With
        LoadTransientGridHeaders()
        SizeGridGeneric(Me.GRD_Constants, 10)
        If HighlightOn = -1 Then ToggleHighlightTwice()
    End Sub

    Private Sub OPT_Loss_ResistanceCurve_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Loss_ResistanceCurve.CheckedChanged
        If EXE_Mode Then On Error Resume Next
        If Not LoadFlag Then ChkCustomVal(Me.CMB_CustomList)
        If Not LoadFlag Then
            ' The stored fit type is kept if it lies from Polynomial to XYInterpolation inclusive;
            ' any value below or above that range is reset to Polynomial. This differs from the
            ' constant-loss handlers, which always force Polynomial.
            If (FormJctObj.SpecificJunctionType.CurveFitType < curvefittypeEnums.curvefittypePolynomial) Or _
          (FormJctObj.SpecificJunctionType.CurveFitType > curvefittypeEnums.curvefittypeXYInterpolation) Then
                FormJctObj.SpecificJunctionType.CurveFitType = curvefittypeEnums.curvefittypePolynomial
            End If
        End If
        Me.TAB_Curve.Visible = True
        Me.TAB_Curve_Graph.TabVisible = True
        Me.TAB_Parameters.TabVisible = True
        ' With automated sizing, the first page is selected; otherwise page index 2 is opened.
        If IsAutomatedSizingUsedAny() Then TAB_Curve.SelectedIndex = 0 Else TAB_Curve.SelectedIndex = 2
        LossControlArrangement(Me, 1)
        ' Mode 0 is used when the option is chosen; AfterEdit redraws with modes 2 and 3.
        DisplaySpecWinCurveData(Me, FormJctObj, 0)
        SpecWindowLoadMultiplierHeaders(Me, False, , True)
        With Me.BTN_Constants
            ' The focus move and the button flash happen only after loading, so opening a valve
            ' that already uses a curve does not flash the button.
            If .Visible = True And .Enabled = True And LoadFlag = False Then
                .Focus()
                ButtonFlash(True)
            End If
        End With
        LoadTransientGridHeaders()
        SizeGridGeneric(Me.GRD_Constants, 10)
        If HighlightOn = -1 Then ToggleHighlightTwice()
    End Sub

#End Region

#Region "User Option Checks"
    Private Sub OPT_InitialPressure_Head_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_InitialPressure_Head.CheckedChanged
        ' Argument 0 loads the head unit list into the initial-pressure combo, and 1 loads the
        ' pressure unit list.
        LoadInitialPressureUnits(0, Me.CMB_InitialPressureUnits)
    End Sub

    Private Sub OPT_InitialPressure_Pressure_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_InitialPressure_Pressure.CheckedChanged
        LoadInitialPressureUnits(1, Me.CMB_InitialPressureUnits)
    End Sub

    Private Sub OPT_IncludeCost_DoNotInclude_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_IncludeCost_DoNotInclude.CheckedChanged
    End Sub

    Private Sub OPT_IncludeCost_CostReportOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_IncludeCost_CostReportOnly.CheckedChanged
    End Sub

    Private Sub OPT_IncludeCost_All_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_IncludeCost_All.CheckedChanged
    End Sub

#End Region

    Private Sub GRD_Constants_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_Constants.AfterEdit
        ' The focus trackers are cleared on every edit before the row's data type is examined.
        RowOnFocusConst = 0
        ColOnFocusConst = 0
        With Me.GRD_Constants
            ' RowData identifies what a row holds, so the handler branches on the row's role
            ' rather than on its index.
            Select Case .RowData(e.Row)
                Case GridDataType.gridDataTypeFlowParameter
                    ' NewGridComboIndex was saved by ComboCloseUp. When it differs from the
                    ' current flow type, the units row directly below (e.Row + 1) is reset to that
                    ' type's preferred unit. For example, choosing velocity writes
                    ' PreferredUnits(3), and Reynolds is given "None". The chosen unit is then
                    ' also stored as FlowUnits.
                    If FormJctObj.SpecificJunctionType.FlowType <> NewGridComboIndex Then
                        FormJctObj.SpecificJunctionType.FlowType = NewGridComboIndex
                        Select Case FormJctObj.SpecificJunctionType.FlowType
                            Case FlowTypeEnum.TYPE_VOLFLOW
                                .TextMatrix(e.Row + 1, e.Col) = ParameterData.PreferredUnits(4)
                            Case FlowTypeEnum.TYPE_MASSFLOW
                                .TextMatrix(e.Row + 1, e.Col) = ParameterData.PreferredUnits(5)
                            Case FlowTypeEnum.TYPE_VELOCITY
                                .TextMatrix(e.Row + 1, e.Col) = ParameterData.PreferredUnits(3)
                            Case FlowTypeEnum.TYPE_REYNOLDS
                                .TextMatrix(e.Row + 1, e.Col) = "None"
                        End Select
                        FormJctObj.SpecificJunctionType.FlowUnits = .TextMatrix(e.Row + 1, e.Col)
                    End If
                    DisplaySpecWinCurveData(Me, FormJctObj, 2)
                    DisplaySpecWinCurveData(Me, FormJctObj, 3)
                Case GridDataType.gridDataTypeFlowUnits
                    FormJctObj.SpecificJunctionType.FlowUnits = .Text
                    DisplaySpecWinCurveData(Me, FormJctObj, 2)
                Case GridDataType.gridDataTypePressureParameter
                    ' Same pattern as the flow parameter: a changed pressure type resets the row
                    ' below to PreferredUnits(0) for HGL or PreferredUnits(11) for pressure, and
                    ' that text becomes PressureUnits.
                    If FormJctObj.SpecificJunctionType.PressureType <> NewGridComboIndex Then
                        FormJctObj.SpecificJunctionType.PressureType = NewGridComboIndex
                        Select Case FormJctObj.SpecificJunctionType.PressureType
                            Case PressureTypeEnum.TYPE_HGL
                                .TextMatrix(e.Row + 1, e.Col) = ParameterData.PreferredUnits(0)
                            Case PressureTypeEnum.TYPE_PRESSURE
                                .TextMatrix(e.Row + 1, e.Col) = ParameterData.PreferredUnits(11)
                        End Select
                        FormJctObj.SpecificJunctionType.PressureUnits = .TextMatrix(e.Row + 1, e.Col)
                    End If
                    DisplaySpecWinCurveData(Me, FormJctObj, 2)
                    DisplaySpecWinCurveData(Me, FormJctObj, 3)
                Case GridDataType.gridDataTypePressureUnits
                    FormJctObj.SpecificJunctionType.PressureUnits = .Text
                    DisplaySpecWinCurveData(Me, FormJctObj, 2)
                ' Rows whose RowData is GridDataTypeLossConstants or higher hold curve constants,
                ' and the offset picks the constant's index; for example, RowData equal to
                ' GridDataTypeLossConstants + 2 stores into CurveFitConstant(2).
                Case Is >= GridDataType.GridDataTypeLossConstants
                    With FormJctObj.SpecificJunctionType
                        ' A zero or negative graph maximum is replaced by 50 before the axis box
                        ' is refreshed, so after this step the box always shows a positive value.
                        If .MaxGraphX <= 0 Then .MaxGraphX = 50
                        If .MaxGraphX > 0 Then Me.TXT_MaxAxisValue.Text = ToSTR(.MaxGraphX)
                    End With
                    FormJctObj.SpecificJunctionType.CurveFitConstant(.RowData(e.Row) - GridDataType.GridDataTypeLossConstants) = CSingle(.Text)
                    DisplaySpecWinCurveData(Me, FormJctObj, 2)
            End Select
        End With
    End Sub

    Private Sub GRD_Constants_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_Constants.BeforeEdit
        ' Column 0 and rows with RowData of zero or less are read-only: the edit is cancelled and
        ' the focus trackers are reset.
        If e.Col < 1 Or GRD_Constants.RowData(e.Row) <= 0 Then
            ColOnFocusConst = 0
            RowOnFocusConst = 0
            e.Cancel = True
        Else
            ' The combo list is cleared first, so only parameter and unit cells in column 1 edit
            ' as dropdowns and every other editable cell edits as plain text.
            Me.GRD_Constants.ComboList = ""
            If e.Col = 1 Then
                With Me.GRD_Constants
                    Select Case .RowData(e.Row)
                        Case GridDataType.gridDataTypeFlowParameter
                            .ComboList = GetGridPipeString(.RowData(e.Row), , , , False)
                        Case GridDataType.gridDataTypeFlowUnits
                            ' The unit list is built from the current flow type, so it matches the
                            ' parameter chosen in the row above; pressure units follow the same
                            ' rule.
                            .ComboList = GetGridPipeString(.RowData(e.Row), FormJctObj.SpecificJunctionType.FlowType, , , False)
                        Case GridDataType.gridDataTypePressureParameter
                            .ComboList = GetGridPipeString(.RowData(e.Row), , , , False)
                        Case GridDataType.gridDataTypePressureUnits
                            .ComboList = GetGridPipeString(.RowData(e.Row), FormJctObj.SpecificJunctionType.PressureType, , , False)
                    End Select
                End With
            End If
        End If
    End Sub

    Private Sub GRD_LossMultiplier_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_LossMultiplier.AfterEdit
        RowOnFocus = 0
        ColOnFocus = 0
    End Sub

    Private Sub GRD_Constants_ComboCloseUp(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_Constants.ComboCloseUp
        ' AfterEdit reads this saved index, so it depends on this close-up firing before the edit
        ' ends.
        NewGridComboIndex = Me.GRD_Constants.ComboIndex
    End Sub

    Private Sub GRD_Constants_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_Constants.KeyDownEdit
    End Sub

    Private Sub GRD_LossMultiplier_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_LossMultiplier.BeforeEdit
    End Sub

    Private Sub GRD_LossMultiplier_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_LossMultiplier.BeforeMouseDown
        ' A right click opens the edit menu at the cursor with the add-time item hidden, and
        ' cancels the event so the grid does not handle the click itself.
        If e.Button = MouseButtons.Right Then
            Me.mAddTime.Visible = False
            Me.mEditGrid.Show(sender, e.X, e.Y)
            e.Cancel = True
        Else
        End If
    End Sub

    Private Sub GRD_LossMultiplier_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_LossMultiplier.KeyDownEdit
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            ' Focus moves off the grid's open editor before the clipboard rows are pasted into the
            ' multiplier grid.
            Me.BTN_EditLossGrid.Focus()
            SpecWindowPasteMultipliers(Me.GRD_LossMultiplier, False)
        End If
    End Sub

    Private Sub GRD_LossMultiplier_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_LossMultiplier.SetupEditor
        ' The cell editor gets the same context menu as the grid, so a right click inside an open
        ' cell offers the same commands.
        Me.GRD_LossMultiplier.Editor.ContextMenuStrip = Me.mEditGrid
    End Sub

End Class
