' Validates the pump junction form when it is closed, sets up the motor/VFD efficiency grid, and
' routes context-menu grid commands. DataOnCloseOK runs a chain of range checks, and each one can
' raise the shared MagError flag; a few explicit checks clear CloseFormFlag instead, and that flag
' is folded into MagError at the end. The efficiency grid handlers share RowOnFocusEff and
' ColOnFocusEff: BeforeEdit records the first cell edited, and AfterEdit resets both to zero. The
' mEditGrid menu opens from a right-click or from the edit button, and its ItemClicked handler
' picks the target grid from the selected tab.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class Pump_Form
    Inherits System.Windows.Forms.Form
	Implements Junction_Mod.iCommonJunctionForm
    Implements Junction_Mod.iCommonJunctionTransientform
	Implements Junction_Mod.iSpecWinCurveData
    ''' <summary>
    ''' Returns -1 when every entry passes and 0 when any check fails. Almost every check runs even
    ''' after an earlier one has failed; only the raw-data loop stops early. Failures are collected
    ''' in MagError, or in CloseFormFlag for the NPSH and raw-data checks.
    ''' </summary>
    Private Function DataOnCloseOK() As Integer
        ' In EXE_Mode a runtime error inside any check is skipped and execution moves on, so the
        ' result then depends only on the flags already set.
        If EXE_Mode Then On Error Resume Next
        ' Starts as success and is changed to 0 only by the final line.
        DataOnCloseOK = -1
        Dim RetValue As Integer
        Dim eString, strMsg As String
        Dim MagError As Boolean = False
        ' Reset to True on every close attempt, so a failure left over from an earlier attempt
        ' does not block this one.
        CloseFormFlag = True
        ' For an existing junction (index above zero), a blank number box is refilled from the
        ' stored junction instead of being reported; a non-blank number is checked for validity.
        If CurrentJctIndex > 0 Then
            If String.IsNullOrEmpty(TXT_JctNumber.Text) Then
                TXT_JctNumber.Text = ToSTR(JctObj(CurrentJctIndex).Number)
            Else
                Junction_Mod.ChkJctNum(Me, MagError)
            End If
        End If
        ' The last argument passes whether the pressure option, rather than the other
        ' initial-value option, is selected, so the entry is checked in the matching sense.
        CheckSpecWinPressure(TXT_InitialPressure, _
                                                CMB_InitialPressureUnits, _
                                                "Initial Pressure", _
                                                 MagError, _
                                                OPT_InitialPressure_Pressure.Checked)

        ' Must be strictly above zero; the second 0.0! has no effect because magnitudeNoMaximum
        ' disables the upper bound.
        CheckParameterMagnitude(TXT_MaxEffFlowRate, _
                                    "Best Efficiency Flow Rate", _
                                    0.0!, _
                               magnitudeMustBeGreaterThan, _
                                    0.0!, _
                                    magnitudeNoMaximum, _
                                    MagError)
        ' The reference NPSH elevation is required only when the same-elevation box is unchecked.
        ' A blank value clears CloseFormFlag rather than setting MagError.
        If CHK_ElevationSame.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            If String.IsNullOrEmpty(TXT_NPSHRefElevation.Text) Then
                strMsg = "Please enter a value for the reference NPSH elevation."
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Common_Mod.ShowMessage(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                CloseFormFlag = False
            End If
        End If
        
        ' The setpoint is checked only when the speed option is 1. Control options 1 and 2 take a
        ' flow that must be positive, and options 4 and 6 take a pressure checked with its units
        ' combo. Other options skip this check.
        If GetOption(FRM_Speed, -1) = 1 Then
            Select Case GetOption(FRM_Control, -1)
                Case 1, 2
                    CheckParameterMagnitude(TXT_ControlSetpoint, "Flow", 0.0!, magnitudeMustBeGreaterThan, 0.0!, magnitudeNoMaximum, MagError)
                Case 4, 6
                    CheckSpecWinPressure(TXT_ControlSetpoint, _
                                                    CMB_ControlSetpointUnits, _
                                                    "Control Pressure", _
                                                     MagError)
            End Select
        End If

        CheckParameterMagnitude(TXT_Speed, "Speed", 0.0!, magnitudeMustBeGreaterThan, 0.0!, magnitudeNoMaximum, MagError)
        CheckParameterMagnitude(TXT_DesignFactorJct, "Design Factor", 0.0!, magnitudeMustBeGreaterThan, 0.0!, magnitudeNoMaximum, MagError)

        ' RetValue is reused here to hold the control option index.
        RetValue = GetOption(FRM_Control, -1)
        If RetValue = 5 Or RetValue = 6 Then   'suction pressure
            If FRM_SubmergedPump.AFTCheckBox.CheckState = System.Windows.Forms.CheckState.Checked Then
                strMsg = "Cannot have a controlled suction pressure or head on a submerged pump."
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Common_Mod.ShowMessage(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                MagError = True
            End If
        End If

        'Supress invalid Raw Data warning message
        Dim i As Integer
        ' Each slot's overwrite flag is first reset to 0, and slots with config index -1 are
        ' marked -2 so they are not checked. When CheckRawData returns -1, the flag goes back to
        ' 0, closing is blocked, and the loop ends. For example, with three sets and a -1 on set
        ' 2, set 3 is neither reset nor checked and keeps its earlier flag.
        For i = 1 To NumTempRawData
            mvarTempRawDataOverwrite(i) = 0
            If mvarRawDataConfigIndex(i) = -1 Then
                mvarTempRawDataOverwrite(i) = -2
            Else
                If mvarTempRawDataObj(i) IsNot Nothing Then
                    CheckRawData(mvarTempRawDataObj(i), "pump curve raw data set", _
                                 mvarTempRawDataOverwrite(i), FormJctObj.Number)
                    If mvarTempRawDataOverwrite(i) = -1 Then
                        mvarTempRawDataOverwrite(i) = 0
                        CloseFormFlag = False

                        Exit For
                    End If
                End If
            End If
        Next i
        ' Any method at or above HI counts as slurry derating. The efficiency derating check below
        ' applies to every such method, and the Jalbelia branch is used only when the method is
        ' below HI.
        If CMB_DeratingMethod.SelectedValue >= SlurryDerateMethodEnum.SlurryDerateMethodHI Then
            If CMB_DeratingMethod.SelectedValue = SlurryDerateMethodEnum.SlurryDerateMethodHI Then
                ' Percent fines may range from 0 to 100, with both ends accepted.
                CheckParameterMagnitude(TXT_DeratePercentFines, "Slurry Percent Fines", _
                                         0.0!, magnitudeMustBeGreaterThanOrEqualTo, 100.0!, magnitudeMustBeLessThanOrEqualTo, MagError)

            ElseIf CMB_DeratingMethod.SelectedValue = SlurryDerateMethodEnum.SlurryDerateMethodUser Then
                ' Each user de-rating factor must lie in the range greater than 0 and at most 1.
                ' For example, 0 and 1.2 are rejected, while 0.85 and 1 are accepted.
                CheckParameterMagnitude(TXT_UserHeadDerating, "User Head De-Rating", _
                                        0.0!, magnitudeMustBeGreaterThan, _
                                        1.0!, magnitudeMustBeLessThanOrEqualTo, MagError)

                CheckParameterMagnitude(TXT_UserFlowDerating, "User Flow De-Rating", _
                                        0.0!, magnitudeMustBeGreaterThan, _
                                        1.0!, magnitudeMustBeLessThanOrEqualTo, MagError)

                CheckParameterMagnitude(TXT_UserEffDerating, "User Efficiency De-Rating", _
                                        0.0!, magnitudeMustBeGreaterThan, _
                                        1.0!, magnitudeMustBeLessThanOrEqualTo, MagError)
            End If
            ' Runs for every slurry method at or above HI, not only for the user method, and uses
            ' the same range as the user factors.
            If GetOption(FRM_EffDerating, -1) = 1 Then

                    CheckParameterMagnitude(TXT_EffDerating, "User-Specified Efficiency De-Rating Factor", _
                                                    0.0!, magnitudeMustBeGreaterThan, 1.0!, _
                                                    magnitudeMustBeLessThanOrEqualTo, MagError)

            End If
        ElseIf EnableJalbeliaFeatures Then
            ' Warman de-rating needs at least one pump configuration, and its current
            ' configuration must have impeller diameter units.
            If OPT_HeadCorrection_WarmanDerating.Checked Then
                If FormJctObj.JPump.NumConfigs = 0 Or (Not UnitsExist(FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).ImpellerDiaUnits)) Then
                    eString = "Jalbelia Implementation of the Warman Slurry De-Rating requires a pump configuration with an impeller diameter specified."
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    Common_Mod.ShowMessage(eString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    MagError = True
                End If
            End If
        End If
        ' Only transient models 3, 4, 6 and 7 can take rated conditions from BEP, and that choice
        ' needs efficiency data in set 0.
        Select Case CMB_TransientModel.AFTListSelectedValue()
            Case 3, 4, 6, 7
                If OPT_RatedConditions_BEP.Checked Then
                    If Not FormJctObj.JPump.EfficiencyDataExists(0) Then
                        eString = "BEP cannot be used to determine Four Quad Rated Conditions. No efficiency data has been entered for this pump."
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        Common_Mod.ShowMessage(eString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                        MagError = True
                    End If
                End If
            Case Else

        End Select

        ' The rated speed may stay blank (the four-quadrant model asks for it when it is used).
        CheckParameterMagnitude(TXT_Inert_PumpSpeed, "Rated Pump Speed", _
                                 0.0!, magnitudeMustBeGreaterThan, _
                                 0.0!, magnitudeNoMaximum, MagError, False)

        ' Rotating inertia and the synchronous motor speed below must be positive, and the last
        ' argument is omitted here, unlike the rated speed call just above.
        CheckParameterMagnitude(TXT_InertRot, "Rotating Inertia", _
                                 0.0!, magnitudeMustBeGreaterThan, _
                                 0.0!, magnitudeNoMaximum, MagError)

        CheckParameterMagnitude(TXT_Trans_StartupSpeedSyncRPM, "Synchronous Motor Speed", _
                         0.0!, magnitudeMustBeGreaterThan, _
                         0.0!, magnitudeNoMaximum, MagError)
        
        ' Only positive-displacement pumps are checked here, and the fixed-condition option
        ' decides which fields apply. Fixed mode checks the steady flow. Simple periodic mode
        ' checks the average flow and the speed. Detailed periodic mode checks the speed, bore,
        ' stroke and rod length.
        If OPT_Category_PD.Checked Then
            If OPT_FixedCond_Fixed.Checked Then
                CheckParameterMagnitude(TXT_AssignedFlowPressure, "Steady Flow Rate", _
                                 0.0!, magnitudeMustBeGreaterThan, _
                                 0.0!, magnitudeNoMaximum, MagError)
            ElseIf OPT_FixedCond_Periodic_Simple.Checked Then
                CheckParameterMagnitude(TXT_AssignedFlowPressure, "Average Flow Rate", _
                                 0.0!, magnitudeMustBeGreaterThan, _
                                 0.0!, magnitudeNoMaximum, MagError)
                CheckParameterMagnitude(TXT_FixedCond_PeriodicRPM, "Operating Speed", _
                                 0.0!, magnitudeMustBeGreaterThan, _
                                 0.0!, magnitudeNoMaximum, MagError)
            ElseIf OPT_FixedCond_Periodic_Detailed.Checked Then
                CheckParameterMagnitude(TXT_FixedCond_PeriodicRPM, "Operating Speed", _
                                 0.0!, magnitudeMustBeGreaterThan, _
                                 0.0!, magnitudeNoMaximum, MagError)
                CheckParameterMagnitude(TXT_Bore, "Bore", _
                                 0.0!, magnitudeMustBeGreaterThan, _
                                 0.0!, magnitudeNoMaximum, MagError)
                CheckParameterMagnitude(TXT_Stroke, "Stroke", _
                                 0.0!, magnitudeMustBeGreaterThan, _
                                 0.0!, magnitudeNoMaximum, MagError)
                CheckParameterMagnitude(TXT_RodLength, "Rod Length", _
                                0.0!, magnitudeMustBeGreaterThan, _
                                0.0!, magnitudeNoMaximum, MagError)
                ' Both lengths are converted to feet before they are compared, so mixed units
                ' compare correctly. For example, a rod of 6 inches is 0.5 ft, which is less than
                ' a 0.75 ft stroke, so the entry is rejected.
                If CSingle(TXT_RodLength.Text, False, False) * GetConversionFactor(10, CMB_RodLengthUnits.SelectedItem.ToString, "feet") < _
                   CSingle(TXT_Stroke.Text, False, False) * GetConversionFactor(10, CMB_StrokeUnits.SelectedItem.ToString, "feet") Then
                    strMsg = "Periodic Positive Displacement Pump: Stroke distance cannot be greater than the rod length."
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    Common_Mod.ShowMessage(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    MagError = True
                End If
            End If
        End If

        ' The speed column (column 2) of both transient grids must be at least zero. This applies
        ' only when the time-based transient, fixed speed and this hydraulic model option are all
        ' selected.
        If OPT_Trans_vTime.Checked And OPT_Speed_Fixed.Checked And OPT_HydroModel_MC.Checked Then
            CheckGridParameterMagnitude(GRD_TransientData_FirstTransient, _
                   2, "transient speed", "transient speed when using a Standard Pump Curve", _
                   0.0!, magnitudeGreaterThanOrEqualTo, 0.0!, magnitudeNoMinimum, _
                   MagError)

            CheckGridParameterMagnitude(GRD_TransientData_SecondTransient, _
                   2, "transient speed", "transient speed (second transient) when using a Standard Pump Curve", _
                   0.0!, magnitudeGreaterThanOrEqualTo, 0.0!, magnitudeNoMinimum, _
                   MagError)
        End If

        ' Folds the CloseFormFlag failures into MagError so that a single test sets the return
        ' value.
        If CloseFormFlag = False Then MagError = True
        If MagError Then DataOnCloseOK = 0
    End Function

    ''' <summary>
    ''' A double-click is handled exactly like pressing F2, by passing a synthetic F2 key event to
    ''' the KeyDown handler.
    ''' </summary>
    Private Sub PumpForm_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.DoubleClick
        PumpForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))
    End Sub

 
    ''' <summary>
    ''' Rebuilds the efficiency grid with five columns: a row-number column, then a power and
    ''' efficiency pair for the motor and another for the VFD. Any error is passed to ReportError
    ''' with this method's name.
    ''' </summary>
    Private Sub LoadEffGridHeaders()
        Const FuncName As String = "LoadEffGridHeaders"
        On Error GoTo ErrHandler
        Dim I As Integer

        ' The row limit is set before Clear, so the numbering loop and the colouring below use the
        ' resulting row count.
        SetGridMaxRows(GRD_EfficiencyData, 1)
        With GRD_EfficiencyData
            .Clear()
            .Cols = 5
            .TextMatrix(0, 0) = ""
            .TextMatrix(0, 1) = "Motor" & vbNewLine & "Power"
            .TextMatrix(0, 2) = "Motor" & vbNewLine & "Eff. (%)"
            .TextMatrix(0, 3) = "VFD" & vbNewLine & "Power"
            .TextMatrix(0, 4) = "VFD" & vbNewLine & "Eff. (%)"
            For I = 1 To .Rows - 1
                .TextMatrix(I, 0) = ToSTR(I)
            Next I
            ' Row numbers are centred, data cells are right-aligned, and all header cells are
            ' centred.
            .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            For I = 1 To .Cols - 1
                .ColAlignment(I) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter
                .FixedAlignment(I) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            Next I
            .AutoSize(0)
            ' Every data cell is painted with OptionalColor, and the label below shows the same
            ' colour as its legend.
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, _
                  1, 1, .Rows - 1, 4) = OptionalColor
        End With
        LBL_OptionalColor.BackColor = OptionalColor
        Exit Sub
ErrHandler:
        ReportError(Err, FuncName)
    End Sub
    Private Sub LoadStandardFourQuadDataIntoGrid_DEAD()
    End Sub

    ''' <summary>
    ''' Zeroing both indexes marks that no edit is in progress, so the next BeforeEdit records a new
    ''' cell.
    ''' </summary>
    Private Sub GRD_EfficiencyData_AfterEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs)
        RowOnFocusEff = 0
        ColOnFocusEff = 0
    End Sub
    Private Sub GRD_EfficiencyData_BeforeEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs)
        ' Column 0 holds only row numbers and cannot be edited.
        If eventArgs.Col < 1 Then
            ColOnFocusEff = 0
            RowOnFocusEff = 0
            eventArgs.Cancel = True
        Else
            ' Records the cell only when no edit is already tracked, so the first cell edited is
            ' kept.
            If ColOnFocusEff = 0 And RowOnFocusEff = 0 Then
                ColOnFocusEff = eventArgs.Col
                RowOnFocusEff = eventArgs.Row
            End If
        End If
    End Sub
    Private Sub GRD_EfficiencyData_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs)

        ' A right-click opens the grid command menu at the mouse position. Cancelling the event
        ' stops the grid's own mouse-down handling for that click.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then


            mEditGrid.Show(sender, e.X, e.Y)

            e.Cancel = True
        End If
    End Sub
    Private Sub GRD_EfficiencyData_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
        ' Gives the in-cell editor the same menu, so a right-click during an edit offers the same
        ' commands.
        GRD_EfficiencyData.Editor.ContextMenuStrip = mEditGrid
    End Sub
    ''' <summary>
    ''' An empty entry is accepted, which clears the cell. Non-numeric text is refused with a
    ''' message. A numeric entry must be zero or more, and the column header is used as its name in
    ''' any message. For example, "-5" is rejected and "85" is accepted.
    ''' </summary>
    Private Sub GRD_EfficiencyData_ValidateEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.ValidateEditEventArgs)
        Dim NewVal As Single
        Dim MagError As Boolean
        Dim eString As String
        With GRD_EfficiencyData
            If String.IsNullOrEmpty(.EditText) Then
            Else
                If Not Double.TryParse(.EditText, Nothing) Then
                    eString = "Only real numbers are allowed. Please enter a new value."
                    Common_Mod.ShowMessage(eString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    eventArgs.Cancel = True
                    Exit Sub
                Else
                    MagError = False
                    NewVal = CSingle(.EditText, False, False)
                    CheckParameterMagnitudeAsValue(NewVal, .TextMatrix(0, eventArgs.Col), 0.0!, magnitudeMustBeGreaterThanOrEqualTo, 0.0!, _
                                                  magnitudeNoMaximum, True, "", MagError)
                    If MagError Then
                        eventArgs.Cancel = True
                        Exit Sub
                    End If
                End If
            End If
            ' Set explicitly so that empty or valid entries are committed.
            eventArgs.Cancel = False
        End With
    End Sub
    Private Sub BTN_EditLossGrid_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_EditLossGrid.Click, _
                                                                                                                   BTN_EditLossGrid.DropdownRectangleClicked
        ' The add-time item and its separator are hidden whenever the menu is opened from this
        ' button.
        mAddTime.Visible = False
        ToolStripSeparator1.Visible = False
        ' Opens the menu just below the button, with its top-left corner at the button's
        ' bottom-left.
        mEditGrid.Show(Sender, 0, DirectCast(Sender, System.Windows.Forms.Button).Height)

    End Sub
    Private Sub mEditGrid_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dim CurrentGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        ' The optional tab targets the efficiency grid. The transient tab targets whichever
        ' transient grid is visible, and the first transient grid wins if both are visible.
        If TAB_Specs.SelectedTab Is TAB_Optional Then
            CurrentGrid = GRD_EfficiencyData
        ElseIf TAB_Specs.SelectedTab Is TAB_Transient Then
            If GRD_TransientData_FirstTransient.Visible Then
                CurrentGrid = GRD_TransientData_FirstTransient
            ElseIf GRD_TransientData_SecondTransient.Visible Then
                CurrentGrid = GRD_TransientData_SecondTransient
            End If
        End If
        ' The menu is closed before the command runs, so it does not stay open during imports or
        ' dialogs.
        mEditGrid.Hide()
        Select Case e.ClickedItem.Name
            Case mPaste.Name
                SpecWindowPasteMultipliers(CurrentGrid, False)
            Case mClear.Name
                ' Only the text in scrollable cells is cleared, so fixed header and row cells are
                ' kept. The transient grids then have their headers reloaded.
                ClearGridGeneralized(CurrentGrid, 0, C1.Win.C1FlexGrid.Classic.ClearWhereSettings.flexClearScrollable, C1.Win.C1FlexGrid.Classic.ClearWhatSettings.flexClearText)

                If TAB_Specs.SelectedTab Is TAB_Transient Then
                    'need to redo grid headers
                    LoadTransientGridHeaders()
                End If
            Case mImport.Name
                SpecWindowImportMultipliers(CurrentGrid, 0, False)
            Case mCopy.Name
                ' In VB, And binds tighter than Or, so this is true when either selected transient
                ' sub-tab is the Four Quadrant Data tab. That result selects the four-quadrant
                ' copy format.
                If TAB_TransientData_FirstTransient.IsSelected And TAB_TransientData_FirstTransient.Text = "Four Quadrant Data" _
                   Or TAB_TransientData_SecondTransient.IsSelected And TAB_TransientData_SecondTransient.Text = "Four Quadrant Data" Then
                    SpecWindowCopyMultipliers(CurrentGrid, True, False)
                Else
                    SpecWindowCopyMultipliers(CurrentGrid, False, False)
                End If
            Case mAddTime.Name
                SpecWindowAddTimeOffset(CurrentGrid, Me)
            Case mChangeMaxDataPoints.Name
                ChangeMaxAllowedDataPoints(CurrentGrid, Me)
        End Select
        ' Restores the cursor that was set to the wait cursor on entry.
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

End Class
