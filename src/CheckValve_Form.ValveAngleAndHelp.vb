' Validates the check valve's spring torque and its fully open and fully closed angle entries when
' the user leaves those boxes, and routes a shared grid edit popup menu to whichever grid the
' current tab shows. It also plots Cv against angle from the Cv grid, highlights the selected
' dynamic performance curve among the chart's line series, and handles the orientation options and
' help buttons. Each validation handler shows a warning through ShowMessage and selects the
' rejected text for retyping, but it never resets the value. The two edit buttons only open the
' menu, and the ItemClicked handler chooses the target grid from the tab and visibility state at
' the moment of the click. Option Compare Text makes the string comparisons in this class ignore
' case, including the Select Case on menu item names.
Option Compare Text

Imports DevExpress.XtraCharts

Partial Class CheckValve_Form
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' Runs when focus leaves the closed-valve torque box. Empty text returns at once, so nothing
    ''' is converted; any other text must convert with CSingle. The two warnings below are mutually
    ''' exclusive, because one needs the torque above 1e-6 and the other needs it below zero, so a
    ''' single leave shows at most one message.
    ''' </summary>
    Private Sub TXT_ValveClosedTorque_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_ValveClosedTorque.Leave
        If String.IsNullOrEmpty(TXT_ValveClosedTorque.Text) Then
            Exit Sub
        End If

        ' Any value from zero up to 1e-6 is rewritten as "0.0". Negative values are left as
        ' entered for the checks below.
        If CSingle(TXT_ValveClosedTorque.Text) >= 0 And CSingle(TXT_ValveClosedTorque.Text) <= 0.000001 Then
            TXT_ValveClosedTorque.Text = "0.0"
        End If

        ' Compares against the spring constant box. For example, a spring constant of 0 with a
        ' torque of 5 shows this message. A spring constant of 0 with a torque of 0.0000005
        ' passes, because that torque was just rewritten to 0.0, which is not above 1e-6.
        If CSingle(TXT_SpringConstant.Text) < 0.000001 And CSingle(TXT_ValveClosedTorque.Text) > 0.000001 Then
            ShowMessage("If the Spring Constant is zero, then the Spring Torque With Valve Closed must also be zero.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            With TXT_ValveClosedTorque
                ' Focus and selection are applied only while the box is enabled and visible. The
                ' rejected text stays in place, fully selected, so the user can type over it.
                If .Enabled And .Visible Then
                    If .Enabled And .Visible Then .Focus()
                    .SelectionStart = 0
                    .SelectionLength = .Text.Length
                End If
            End With
        End If

        ' Negative values reach this check unchanged, because the rewrite above only covers 0 to
        ' 1e-6. For example, -2 shows this message.
        If CSingle(TXT_ValveClosedTorque.Text) < 0 Then
            ShowMessage("Spring torque when valve is closed must be greater than or equal to zero.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            With TXT_ValveClosedTorque
                If .Enabled And .Visible Then
                    If .Enabled And .Visible Then .Focus()
                    .SelectionStart = 0
                    .SelectionLength = .Text.Length
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Applies two independent checks, so one leave can show two messages. For example, an open
    ''' angle of 95 with a closed angle of 80 fails the 0 to 90 range and then also fails the
    ''' ordering check, because 95 &gt;= 80.
    ''' </summary>
    Private Sub TXT_FullyOpenAngle_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_FullyOpenAngle.Leave
        If Not String.IsNullOrEmpty(TXT_FullyOpenAngle.Text) Then
            If CSingle(TXT_FullyOpenAngle.Text) < 0 Or CSingle(TXT_FullyOpenAngle.Text) > 90 Then
                ShowMessage("Angle when fully open must be greater than or equal to zero, and less than or equal to 90.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                With TXT_FullyOpenAngle
                    If .Enabled And .Visible Then
                        If .Enabled And .Visible Then .Focus()
                        .SelectionStart = 0
                        .SelectionLength = .Text.Length
                    End If
                End With
            End If
        End If

        ' The ordering check runs only when both angle boxes hold text. Equal angles are rejected,
        ' because the test is >=. For example, open 30 and closed 30 shows this message.
        If Not String.IsNullOrEmpty(TXT_FullyOpenAngle.Text) And Not String.IsNullOrEmpty(TXT_FullyClosedAngle.Text) Then
            If CSingle(TXT_FullyOpenAngle.Text) >= CSingle(TXT_FullyClosedAngle.Text) Then
                ShowMessage("Angle when fully open must be less than Angle when fully closed.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                With TXT_FullyOpenAngle
                    If .Enabled And .Visible Then
                        If .Enabled And .Visible Then .Focus()
                        .SelectionStart = 0
                        .SelectionLength = .Text.Length
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the fully open handler with the same two checks. Here the focus and selection go to
    ''' the closed-angle box, so the box the user just left is the one that gets corrected.
    ''' </summary>
    Private Sub TXT_FullyClosedAngle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_FullyClosedAngle.Leave
        If Not String.IsNullOrEmpty(TXT_FullyClosedAngle.Text) Then
            If CSingle(TXT_FullyClosedAngle.Text) < 0 Or CSingle(TXT_FullyClosedAngle.Text) > 90 Then
                ShowMessage("Angle when fully closed must be greater than or equal to zero, and less than or equal to 90.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                With TXT_FullyClosedAngle
                    If .Enabled And .Visible Then
                        If .Enabled And .Visible Then .Focus()
                        .SelectionStart = 0
                        .SelectionLength = .Text.Length
                    End If
                End With
            End If
        End If

        ' Uses the same >= comparison as the fully open handler, so the two handlers accept
        ' exactly the same pairs of angles, and only the message wording and the focused box
        ' differ.
        If Not String.IsNullOrEmpty(TXT_FullyOpenAngle.Text) And Not String.IsNullOrEmpty(TXT_FullyClosedAngle.Text) Then
            If CSingle(TXT_FullyOpenAngle.Text) >= CSingle(TXT_FullyClosedAngle.Text) Then
                ShowMessage("Angle when fully closed must be greater than Angle when fully open.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                With TXT_FullyClosedAngle
                    If .Enabled And .Visible Then
                        If .Enabled And .Visible Then .Focus()
                        .SelectionStart = 0
                        .SelectionLength = .Text.Length
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' The edit popup is shared with other grids. Hiding the two time-related items leaves only the
    ''' plain grid actions visible. Offsetting by the button's height opens the menu just below the
    ''' button.
    ''' </summary>
    Private Sub BTN_EditCvThetaGrid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_EditCvThetaGrid.Click

        mAddTime.Visible = False
        mCvVsTime.Visible = False

        mEditGrid.Show(DirectCast(sender, Control), 0, DirectCast(sender, Button).Height)

    End Sub


    ''' <summary>
    ''' Picks the target grid from the current UI state. On the valve model tab it takes the loss
    ''' multiplier grid when TAB_Curve is visible, and the Cv-versus-angle grid otherwise. On the
    ''' transient tab it takes whichever of the opening or closing grids is visible. Both transient
    ''' grids share one grid type, so Clear reloads the same headers for either.
    ''' </summary>
    Private Sub mEditGrid_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mEditGrid.ItemClicked

        ' The wait cursor covers whichever action runs below and is reset to the default after the
        ' Select Case.
        Me.Cursor = Cursors.WaitCursor

        Dim tmpGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Dim tmpGridType As meditGridTypeEnum
        If TAB_Specs.SelectedTab Is TAB_ValveModel Then
            If TAB_Curve.Visible = True Then
                tmpGrid = GRD_LossMultiplier
                tmpGridType = meditGridTypeEnum.meditGridTypeMultipliers
            Else
                tmpGrid = GRD_CvVsTheta
                tmpGridType = meditGridTypeEnum.meditGridTypeCvTheta
            End If

        ElseIf TAB_Specs.SelectedTab Is TAB_Transient Then

            If GRD_TransientData_OpeningTransient.Visible = True Then
                tmpGrid = GRD_TransientData_OpeningTransient
                tmpGridType = meditGridTypeEnum.meditGridTypeOpenClosing
            Else
                tmpGrid = GRD_TransientData_ClosingTransient
                tmpGridType = meditGridTypeEnum.meditGridTypeOpenClosing
            End If

        End If

        mEditGrid.Hide()

        ' Matches the clicked item by its Name. Under Option Compare Text this comparison ignores
        ' case. An item that matches none of the cases only restores the cursor.
        Select Case e.ClickedItem.Name

            Case mPaste.Name
                SpecWindowPasteMultipliers(tmpGrid, False)

            Case mClear.Name
                ' Clearing with the Content flag empties the cells. The branches below then
                ' rebuild the headers for the grid type that was cleared, using the loader that
                ' matches that type.
                tmpGrid.Clear(C1.Win.C1FlexGrid.ClearFlags.Content)

                If tmpGridType = meditGridTypeEnum.meditGridTypeMultipliers Then
                    If TAB_Specs.SelectedTab Is TAB_ValveModel Then
                        ' The multiplier headers depend on the selected loss model. Cv passes the
                        ' extra true flags and the count 8, Kv and K pass false and 0, and when
                        ' none of the three is checked the call passes an empty label.
                        If OPT_Loss_Cv.Checked Then
                            SpecWindowLoadMultiplierHeaders(Me, True, "Cv", True, True, True, 8)
                        ElseIf OPT_Loss_KvConstant.Checked Then
                            SpecWindowLoadMultiplierHeaders(Me, True, "Kv", True, False, False, 0)
                        ElseIf OPT_Loss_KConstant.Checked Then
                            SpecWindowLoadMultiplierHeaders(Me, True, "K", True, False, False, 0)
                        Else
                            SpecWindowLoadMultiplierHeaders(Me, False, "", True, False, False, 0)
                        End If
                        ' The grid is resized only after its headers have been reloaded, so the
                        ' sizing works on the restored header layout.
                        SizeGridGeneric(tmpGrid, 10, 0, False, False)
                    End If

                ElseIf tmpGridType = meditGridTypeEnum.meditGridTypeCvTheta Then
                    LoadValveCvDataGridHeaders()
                ElseIf tmpGridType = meditGridTypeEnum.meditGridTypeOpenClosing Then
                    LoadTransientGridHeaders()
                End If

            Case mImport.Name
                SpecWindowImportMultipliers(tmpGrid, 0, False)

            Case mCopy.Name
                SpecWindowCopyMultipliers(tmpGrid, False, False)

            Case mChangeMaxDataPoints.Name
                ChangeMaxAllowedDataPoints(tmpGrid, Me)

        End Select

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds one data set from GRD_CvVsTheta and shows it in a quick graph. Each row whose column
    ''' 1 is numeric adds a point, with column 1 as X and column 2 as Y. For example, a row of "10",
    ''' "2.5" adds the point (10, 2.5). A row of "20", "" adds X 20 with the special flag value as
    ''' Y. Rows with non-numeric text in column 1 are skipped.
    ''' </summary>
    Private Sub BTN_ShowCVThetaGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim xyarray(2) As Single
        Dim tmp1 As Integer
        Dim tmp2 As Integer
        Dim tmp3 As Integer
        Dim RDS(1) As RawDataSet
        Dim LastRow As Integer

        RDS(1) = New RawDataSet

        With RDS(1)

            ' Sets up a single Y group. Its X units come from the preferred units table, and its Y
            ' values have no units.
            .ResetNumYGroups(1)

            .XUnits = ComponentData.ParameterData.PreferredUnits(24)
            .YUnits(1) = "None"

        End With

        ' With LastRow at 2, the inner loop reads only column 2, so only xyarray(2) is filled and
        ' passed on.
        LastRow = 2

        ' The loop starts at row 1, which skips the header row 0, and runs through the last row
        ' index, Rows - 1.
        For tmp2 = 1 To GRD_CvVsTheta.Rows - 1

            If IsNumeric(GRD_CvVsTheta.TextMatrix(tmp2, 1)) Then
                For tmp3 = 2 To LastRow
                    If IsNumeric(GRD_CvVsTheta.TextMatrix(tmp2, tmp3)) Then
                        xyarray(tmp3) = CSingle(GRD_CvVsTheta.TextMatrix(tmp2, tmp3))
                    Else
                        xyarray(tmp3) = CSingle(ToSTR(GetSpecialOutputFlags(3, False))) ' set flag
                    End If
                Next

                ' When EXE_Mode is true, On Error Resume Next makes later runtime errors in this
                ' procedure continue at the next statement instead of being raised.
                If EXE_Mode Then
                    On Error Resume Next
                End If

                tmp1 = RDS(1).AddXYData(CSingle(GRD_CvVsTheta.TextMatrix(tmp2, 1)), xyarray(2), 1, -2, False)
            End If
        Next tmp2

        ' The graph is shown only for the Cv and Kv loss options, and only the Y axis label
        ' differs between them. With any other option the data set is built but nothing is
        ' displayed.
        If OPT_Loss_Cv.Checked Then
            DisplayQuickGraphData(Me, RDS(1), "Θ", "Cv", "Junction J" & ToSTR(FormJctObj.Number), 0, "", "", "", 1, -1, 100000, -1, -1, True)
        ElseIf OPT_Loss_KvConstant.Checked Then
            DisplayQuickGraphData(Me, RDS(1), "Θ", "Kv", "Junction J" & ToSTR(FormJctObj.Number), 0, "", "", "", 1, -1, 100000, -1, -1, True)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' When the fluid deceleration estimate is selected, user performance data shows the Cv data
    ''' frame and hides the reference label, and the other choice does the reverse. The series
    ''' styling below requires each series View to be a LineSeriesView and each Tag to hold a
    ''' TextAnnotation, because both are cast with DirectCast.
    ''' </summary>
    Private Sub CMB_DynPerformance_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_DynPerformance.SelectedIndexChanged
        Dim tmpStr As String

        If OPT_EstimateFluidVel.Checked Then
            If OPT_PerfData_User.Checked Then
                GRA_DynPerformance.Visible = True
                LBL_ThorleyReference.Visible = False
                FRM_ValveCvData.Visible = True
            Else
                GRA_DynPerformance.Visible = True
                LBL_ThorleyReference.Visible = True
                FRM_ValveCvData.Visible = False
            End If
        End If

        ' Returning here also skips the dimensional size caution refresh at the end, so that label
        ' keeps its previous state when there are no series or no selection.
        If SeriesList.Count = 0 Or CMB_DynPerformance.SelectedIndex = -1 Then Exit Sub

        ' Selection 0 with non-user data draws every curve in its own color and dash style at
        ' thickness 2, with black labels that are made visible. Any other case greys out all the
        ' curves and then highlights one of them.
        If ((CMB_DynPerformance.SelectedIndex = 0) And (OPT_PerfData_User.Checked = False)) Then

            For Each tmp In SeriesList.Values

                If tmp.Series Is Nothing Then Continue For
                With DirectCast(tmp.Series.View, LineSeriesView)
                    .Color = tmp.SeriesLineColor
                    .LineStyle.DashStyle = tmp.SeriesLineDashStyle
                    .EnableAntialiasing = DevExpress.Utils.DefaultBoolean.True
                    .LineStyle.Thickness = 2
                    DirectCast(tmp.Series.Tag, TextAnnotation).Visible = True
                    DirectCast(tmp.Series.Tag, TextAnnotation).TextColor = Color.Black
                End With
            Next

        Else

            ' Every curve is first drawn grey, dashed and at thickness 1. Label visibility is not
            ' changed here, so labels keep whatever visibility they had before.
            For Each tmp In SeriesList.Values

                If tmp.Series Is Nothing Then Continue For
                With DirectCast(tmp.Series.View, LineSeriesView)
                    .Color = Color.Gray
                    .LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Dash
                    .EnableAntialiasing = DevExpress.Utils.DefaultBoolean.True
                    .LineStyle.Thickness = 1
                    DirectCast(tmp.Series.Tag, TextAnnotation).TextColor = Color.Gray
                End With
            Next

            If SeriesList.ContainsKey(CMB_DynPerformance.AFTListSelectedNameText) Or SeriesList.ContainsKey("User Defined") Then

                Dim tmp As DataSeries
                ' When a "User Defined" series exists it is highlighted in preference to the
                ' series named by the combo selection, even if both keys are present.
                If SeriesList.ContainsKey("User Defined") Then
                    tmp = SeriesList("User Defined")
                Else
                    tmp = SeriesList(CMB_DynPerformance.AFTListSelectedNameText)
                End If

                If tmp.Series IsNot Nothing Then
                    With DirectCast(tmp.Series.View, LineSeriesView)
                        .LineStyle.Thickness = 3
                        .LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Solid

                        DirectCast(tmp.Series.Tag, TextAnnotation).TextColor = Color.Red
                        .Color = Color.Red

                    End With
                End If

            End If

        End If

        ' The caution label shows the text returned by the check and is hidden when that text is
        ' empty.
        tmpStr = CheckPipeSizeValidForCheckValveType(False)
        If tmpStr <> "" Then
            LBL_DimensionalSizeCaution.Text = tmpStr
            LBL_DimensionalSizeCaution.Visible = True
        Else
            LBL_DimensionalSizeCaution.Text = ""
            LBL_DimensionalSizeCaution.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Builds the help text line by line. Pairs of blank lines separate the three model
    ''' descriptions. ChrW(160) inserts non-breaking spaces that keep the journal volume pieces
    ''' together when the message wraps.
    ''' </summary>
    Private Sub BTN_ForceBalance_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ForceBalance_Help.Click

        Dim sb As New System.Text.StringBuilder()
        sb.AppendLine("User Specified:")
        sb.AppendLine()

        sb.AppendLine("  The User Specified check valve model opens and closes")
        sb.AppendLine("  based on user-defined values for forward velocity to")
        sb.AppendLine("  close, and delta pressure to reopen.")
        sb.AppendLine("  The valve will open and close instantaneously.")

        sb.AppendLine()
        sb.AppendLine()

        sb.AppendLine("Estimate from Fluid Deceleration (no reopen):")
        sb.AppendLine()
        sb.AppendLine("  This model attempts to predict, and use the maximum reverse")
        sb.AppendLine("  velocity at which the valve will close, based on experimental")
        sb.AppendLine("  predictions involving fluid deceleration and various check")
        sb.AppendLine("  valve types found in the following sources:")
        sb.AppendLine()
        sb.AppendLine("    Thorley, A.R.D. , ""Fluid Transients In Pipeline Systems"",")
        sb.AppendLine("    D&L George, Ltd., Copyright 2004, Pp. 264-265.")
        sb.AppendLine()
        sb.AppendLine("     Ballun, John V., ""A Methodology for Predicting Check Valve")
        sb.AppendLine("     Slam"",Journal AWWA," & ChrW(160) & "Vol." & ChrW(160) & "99, No. 3, pp. 60-65, March 2007")
        sb.AppendLine()
        sb.AppendLine("  Once the valve closes, it will not reopen.")

        sb.AppendLine()
        sb.AppendLine()

        sb.AppendLine("Force Balance:")
        sb.AppendLine()
        sb.AppendLine("  The force balance models are based on work published in:")
        sb.AppendLine()
        sb.AppendLine("     Wylie and Steeter, ""Fluid Transients in Systems"", ")
        sb.AppendLine("     Prentice-Hall, Inc., Copyright 1993, Pp.134-135.")
        sb.AppendLine()
        sb.AppendLine("  This model uses a force balance to estimate the valve")
        sb.AppendLine("  rate and position over time, for either a swing check valve")
        sb.AppendLine("  or a translating, or linear motion check valve.")

        ShowMessage(sb.ToString, MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)

    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when the option is unchecked, so the early exit makes only the
    ''' newly checked option act. Both fixed orientations clear the angle box and disable it.
    ''' </summary>
    Private Sub OPT_ValveOrientation_Horizontal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_ValveOrientation_Horizontal.CheckedChanged
        If OPT_ValveOrientation_Horizontal.Checked = False Then Exit Sub
        CMB_ValveOrientationAngle.Text = ""
        CMB_ValveOrientationAngle.Enabled = False
    End Sub

    Private Sub OPT_ValveOrientation_Vertical_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_ValveOrientation_Vertical.CheckedChanged
        If OPT_ValveOrientation_Vertical.Checked = False Then Exit Sub
        CMB_ValveOrientationAngle.Text = ""
        CMB_ValveOrientationAngle.Enabled = False
    End Sub

    ''' <summary>
    ''' Choosing a specified angle reloads the angle stored on the junction's check valve data into
    ''' the box and enables it for editing.
    ''' </summary>
    Private Sub OPT_ValveOrientation_SpecifyAngle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If OPT_ValveOrientation_SpecifyAngle.Checked = False Then Exit Sub
        CMB_ValveOrientationAngle.Text = FormJctObj.JCheckValve.ValveOrientationAngle
        CMB_ValveOrientationAngle.Enabled = True
    End Sub

    ''' <summary>
    ''' Opens the help topic on estimating swing check valve inertia.
    ''' </summary>
    Private Sub BTN_Help_SwingCheckInertia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Help_SwingCheckInertia.Click
        AFTHelp(HelpEnum.Estimating_Swing_Check_Valve_Inertia).OpenHelpFile()
    End Sub

    ''' <summary>
    ''' Opens the help topic on estimating swing check valve submerged weight.
    ''' </summary>
    Private Sub BTN_Help_SubmergedWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Help_SubmergedWeight.Click
        AFTHelp(HelpEnum.Estimating_Swing_Check_Valve_Submerged_Weight).OpenHelpFile()
    End Sub

    Private Sub BTN_ValvePerfHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ValvePerformanceHelp.Click
        AFTHelp(HelpEnum.Check_Valve_Specifications_Window).OpenHelpFile()
    End Sub

    Private Sub BTN_Constraints_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Constraints.Click
    End Sub

    Private Sub BTN_CVGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_CVGuide.Click
    End Sub

    ''' <summary>
    ''' The text is joined with Append and AppendLine, and the builder itself, not a string, is
    ''' passed to ShowMessage.
    ''' </summary>
    Private Sub BTN_CVInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_CVInfo.Click
        Dim sb As New System.Text.StringBuilder()
        sb.Append("Cv and Xt as defined in ANSI/ISA-75.01.01-2012 (60534-2-1 MOD), Flow Equations for Sizing Control Valves, Approved August 27, 2012.")
        sb.Append("Note that there are numerous other definitions of Cv for gas valves which yield different pressure drop predictions than ANSI/ISA-75.01.01-2012 (60534-2-1 MOD).")
        sb.AppendLine(" Data for valve Kv, if defined according to ANSI/ISA-75.01.01-2012 (60534-2-1 MOD), can be converted to Cv by the following relationship: Kv = 0.865 * Cv")
        sb.AppendLine()
        sb.AppendLine("FL and FD are correction factors to Cv for non-turbulent flow, also defined in ANSI/ISA-75.01.01-2012 (60534-2-1 MOD). If the flow is turbulent, FD and FL do not impact results.")
        sb.AppendLine()
        sb.AppendLine("Entering valve inner diameter allows calculation of pressure losses due to inlet and outlet pipe area changes, as specified in ANSI/ISA-75.01.01-2012 (60534-2-1 MOD).")
        ShowMessage(sb, MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)

    End Sub


    ''' <summary>
    ''' Opens the same shared edit menu as the Cv grid button. The target grid is still chosen from
    ''' the tab and visibility state at click time, not from which button opened the menu.
    ''' </summary>
    Private Sub BTN_EditLossGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_EditLossGrid.Click
        mAddTime.Visible = False
        mCvVsTime.Visible = False
        mEditGrid.Show(DirectCast(sender, Control), 0, DirectCast(sender, Button).Height)
    End Sub
    ''' <summary>
    ''' Shows the FD help text through the same builder-to-ShowMessage pattern as the other info
    ''' buttons.
    ''' </summary>
    Private Sub BTN_FDInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_FDInfo.Click
        Dim sb As New System.Text.StringBuilder()
        sb.Append("FD is a correction factor to Cv for non-turbulent flow, defined in ANSI/ISA-75.01.01-2012 (60534-2-1 MOD).")
        sb.AppendLine(" If this value is available from the manufacturer, the manufacturer value shuld be used.")
        sb.AppendLine()
        sb.AppendLine("If the flow is turbulent, FD does not impact results and is thus not needed.")
        ShowMessage(sb, MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)
    End Sub
    ''' <summary>
    ''' Shows the FL help text the same way as the FD button, with only the factor name changed.
    ''' </summary>
    Private Sub BTN_FLInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_FLInfo.Click
        Dim sb As New System.Text.StringBuilder()
        sb.Append("FL is a correction factor to Cv for non-turbulent flow, defined in ANSI/ISA-75.01.01-2012 (60534-2-1 MOD).")
        sb.AppendLine(" If this value is available from the manufacturer, the manufacturer value shuld be used.")
        sb.AppendLine()
        sb.AppendLine("If the flow is turbulent, FL does not impact results and is thus not needed.")
        ShowMessage(sb, MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)
    End Sub

    ''' <summary>
    ''' Delegates the nominal inner diameter lookup to GetNominalID, passing this form.
    ''' </summary>
    Private Sub BTN_GetNominalID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_GetNominalID.Click
        GetNominalID(Me)
    End Sub

    ''' <summary>
    ''' Explains the valve inner diameter field, including when it should be left blank.
    ''' </summary>
    Private Sub BTN_IDInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_IDInfo.Click
        Dim sb As New System.Text.StringBuilder()
        sb.AppendLine("Entering valve inner diameter allows calculation of pressure losses due to inlet and outlet pipe area changes, as specified in ANSI/ISA-75.01.01-2012 (60534-2-1 MOD). If the pipe and valve diameters are the same this data will have no effect.")
        sb.AppendLine()
        sb.AppendLine("If area change losses are accounted for elsewhere, this field should be left blank.")
        ShowMessage(sb, MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)
    End Sub

    ''' <summary>
    ''' Always scales GRD_LossMultiplier, whichever tab is showing, and passes "diameter" with the
    ''' column arguments 2 and 3.
    ''' </summary>
    Private Sub BTN_ScaleMultiplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ScaleMultiplier.Click
        SpecWindowMultiplierScale(GRD_LossMultiplier, "diameter", 2, 3)
    End Sub

    Private Sub BTN_SetJctCost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SetJctCost.Click
    End Sub

    Private Sub BTN_SizingSummary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SizingSummary.Click
    End Sub

    ''' <summary>
    ''' The maximum axis value is stored on the junction's specific type before the curve display is
    ''' redrawn from the junction object. The box text must convert with CSingle.
    ''' </summary>
    Private Sub BTN_UpdateGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_UpdateGraph.Click
        FormJctObj.SpecificJunctionType.MaxGraphX = CSingle(TXT_MaxAxisValue.Text)
        DisplaySpecWinCurveData(Me, FormJctObj, 0)
    End Sub

End Class
