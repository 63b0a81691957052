' Keeps the tank form's option buttons, unit lists and data grids consistent with one another. The
' thermodynamic and reservoir-model option handlers share one application-number guard. Past that
' guard they enable or disable frames, show or hide the transient tab and shift controls by fixed
' offsets. Changes to units and heat type rebuild the transient grid headers through
' LoadTransientGridHeaders. Setting another option's Checked property here raises that option's
' handler when the value actually changes, so one click can cascade through several handlers. With
' Option Compare Text, string comparisons such as control names and operator texts ignore case.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Imports System.Text
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports System.Windows.Forms.DataVisualization.Charting
Imports NationalInstruments.Analysis.Dsp
Imports NationalInstruments.Analysis.SignalGeneration

Partial Friend Class Tank_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm, iCommonJunctionTransientform
    ''' <summary>
    ''' The BTN_MakePipesSame button also routes here, which is why the sender's name is compared.
    ''' Late binding of sender.Name works because Option Strict is Off. Column 6 of GRD_PipeData
    ''' holds one depth or elevation value per pipe, with row i for pipe i.
    ''' </summary>
    Private Sub CHK_SamePipeElev_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_SamePipeElev.CheckedChanged
        Dim sb As New StringBuilder
        ' Nothing is done while CurrentJctIndex is 0, because JctObj(0) is not read for a pipe
        ' count.
        If CurrentJctIndex = 0 Then Exit Sub
        Try
            Dim vs As String
            ' When the button sends this and the box is unchecked, setting Checked raises
            ' CheckedChanged again with the checkbox as sender before this call goes on.
            If sender.Name = BTN_MakePipesSame.Name Then
                CHK_SamePipeElev.Checked = True
            End If
            ' The warning is shown only when turning the option on would overwrite values that
            ' differ. Matching values go straight to the copy step below.
            If CHK_SamePipeElev.Checked And DissimilarPipeDepthValues() Then
                If OPT_DepthType_Elevation.Checked Then
                    vs = "elevation"
                Else
                    vs = "depth"
                End If

                sb.Append("Setting all pipe " & vs & "s to a common value will cause previously entered pipe " & vs & " information to be lost:").AppendLine.AppendLine()

                Dim i As Integer
                For i = 1 To JctObj(CurrentJctIndex).NumberOfPipes
                    ' The listing stops as soon as row 1's cell is blank, so an empty first value
                    ' gives a message with no per-pipe lines.
                    If GRD_PipeData.Item(1, 6) = "" Then Exit For
                    sb.Append(Convert.ToChar(9)).Append("Pipe ").Append(i).Append(" ").Append(vs).Append(" = ").Append(GRD_PipeData.Item(i, 6)).Append(" ").AppendLine(CMB_PipeDepthUnits.Text)
                Next i
                sb.AppendLine()


                sb.Append("All pipe " & vs & "s will be set to: ").Append(GRD_PipeData.Item(1, 6)).Append(" ").AppendLine(CMB_PipeDepthUnits.Text)
                sb.AppendLine("Would you like to continue?")

                ' Button2 makes No the default, so pressing Enter keeps the separate pipe values.
                Dim response As DialogResult = ShowMessage(sb, MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Warning, Me, , System.Windows.Forms.MessageBoxDefaultButton.Button2)
                If response = DialogResult.No Then
                    ' Unchecking raises this handler again with Checked False, which runs the Else
                    ' branch: the box becomes read-only and shows "See Table". Only then does this
                    ' call exit.
                    CHK_SamePipeElev.Checked = False
                    Exit Sub
                End If
            End If
            ' Row 1 is the source. For example, with rows holding 10, 12 and 15, all three become
            ' 10, and TXT_PipeDepth shows 10 and becomes editable.
            If CHK_SamePipeElev.Checked Then
                TXT_PipeDepth.ReadOnly = False
                TXT_PipeDepth.Text = GRD_PipeData.Item(1, 6)
                Dim i As Integer
                For i = 1 To JctObj(CurrentJctIndex).NumberOfPipes
                    GRD_PipeData.Item(i, 6) = GRD_PipeData.Item(1, 6)
                Next
            Else
                TXT_PipeDepth.ReadOnly = True
                TXT_PipeDepth.Text = "See Table"
            End If

            ToggleHighlightTwice()

            UpdateReservoirFormLayout()

        Catch ex As Exception
            ShowMessage(ex, Me)
        End Try

    End Sub


    ''' <summary>
    ''' Fires on each selection change in the volume table. It copies the selected row's text in
    ''' columns 1 and 2 into the two info-panel labels, each on a second line below its caption.
    ''' </summary>
    Private Sub GRD_TankVolume_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles GRD_TankVolume.SelChange
        Dim volString As String
        Dim elevString As String

        ' display selected tank volume and tank level in info panel
        volString = GRD_TankVolume.get_TextMatrix(GRD_TankVolume.Row, 1)
        elevString = GRD_TankVolume.get_TextMatrix(GRD_TankVolume.Row, 2)
        LBL_TankVolume.Text = "Liquid Volume:" & ControlChars.CrLf & elevString
        LBL_TankLevel.Text = "Liquid Height:" & ControlChars.CrLf & volString
    End Sub


    ''' <summary>
    ''' Stores the table tab's current choice as the program-wide default. The default uses the VB
    ''' convention that True is -1 and False is 0, and is then written out through
    ''' Write_INI_TankDefaultUseElevation.
    ''' </summary>
    Private Sub BTN_DepthDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DepthDefault.Click
        If OPT_TableTab_DepthType_Elevation.Checked Then
            ComponentData.ParameterData.TankDefaultUseElevation = -1
        Else
            ComponentData.ParameterData.TankDefaultUseElevation = 0
        End If

        Write_INI_TankDefaultUseElevation()
    End Sub

    Private Sub OPT_TableTab_DepthType_Elevation_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_TableTab_DepthType_Elevation.CheckedChanged
        ' Only the option that became checked acts. The partner option's event, fired as it
        ' unchecks, exits here, so each switch is handled once.
        If Not OPT_TableTab_DepthType_Elevation.Checked Then Exit Sub

        If Not OPT_DepthType_Elevation.Checked Then
            ' The main-tab option is set and its handler is called explicitly with that option as
            ' sender, so both tabs show the same depth type.
            OPT_DepthType_Elevation.Checked = True
            OPT_DepthType_Elevation_CheckedChanged(OPT_DepthType_Elevation, New System.EventArgs())
        End If

    End Sub

    Private Sub OPT_TableTab_DepthType_Depth_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_TableTab_DepthType_Depth.CheckedChanged
        If Not OPT_TableTab_DepthType_Depth.Checked Then Exit Sub

        If Not OPT_DepthType_Depth.Checked Then
            OPT_DepthType_Depth.Checked = True
            OPT_DepthType_Depth_CheckedChanged(OPT_DepthType_Depth, New System.EventArgs())
        End If
    End Sub

    Private Sub OPT_HeatType_Temperature_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_HeatType_Temperature.CheckedChanged

    End Sub

    Private Sub OPT_HeatType_Enthalpy_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_HeatType_Enthalpy.CheckedChanged

    End Sub

    ''' <summary>
    ''' This has no Handles clause, so it runs only when attached with AddHandler or called
    ''' directly.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_KeyDownEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs)
        ' Focus moves to the edit button before SpecWindowPasteMultipliers fills the grid. A
        ' Ctrl+V key has no arrow or Enter key code, so the navigation checks below do nothing for
        ' it.
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            BTN_EditTransGrid_FirstTransient.Focus()
            SpecWindowPasteMultipliers(GRD_TransientData_FirstTransient, False)
        End If

        With GRD_TransientData_FirstTransient
            ' Right moves one column along while editing. At the last column (Cols - 1) it stays
            ' on the cell and commits the edit instead of wrapping.
            If e.KeyCode = Keys.Right Then
                If e.Col < .Cols - 1 Then
                    .Select(e.Row, .Col + 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = Keys.Left Then
                ' Left stops at column 1, so column 0 is never entered by this navigation.
                If e.Col > 1 Then
                    .Select(e.Row, .Col - 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = Keys.Enter Then
                ' Enter moves down one row in the same column. On the last row it commits the edit
                ' in place.
                If e.Row < .Rows - 1 Then
                    .Select(e.Row + 1, .Col)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same paste and arrow/Enter navigation as the first transient grid, applied to the second
    ''' grid and its edit button. There is no Handles clause here either.
    ''' </summary>
    Private Sub GRD_TransientData_SecondTransient_KeyDownEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs)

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

    ''' <summary>
    ''' A positive Delta is a wheel-up notch and scrolls back 5 rows. A negative Delta scrolls
    ''' forward 5 rows while BottomRow is still below Rows. For example, TopRow 7 becomes 2 after
    ''' one notch up.
    ''' </summary>
    Private Sub GRD_PipeData_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GRD_PipeData.MouseWheel
        'allows mousewheel scroll in Pipe Data grid
        With GRD_PipeData
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub


    ''' <summary>
    ''' Same wheel handling as the pipe grid, but 3 rows per notch, so TopRow 4 becomes 1 on one
    ''' notch up.
    ''' </summary>
    Private Sub GRD_TankVolume_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GRD_TankVolume.MouseWheel
        'allows mousewheel scroll in Volume Table
        With GRD_TankVolume
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 3
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 3
            End If
        End With
    End Sub

    ''' <summary>
    ''' Without a Handles clause, this 5-row wheel scrolling applies only once the handler is
    ''' attached elsewhere in the form.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'allows mousewheel scroll in Transient Data grid
        With GRD_TransientData_FirstTransient
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    Private Sub GRD_TransientData_SecondTransient_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'allows mousewheel scroll in Transient Data grid
        With GRD_TransientData_SecondTransient
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    ''' <summary>
    ''' The guard at the top exits unless GetAppNumber matches the first listed application, or the
    ''' second one with XTSEnabled set. Every thermodynamic handler below repeats the same test.
    ''' </summary>
    Private Sub FiniteInfinite_CheckedChanged() Handles OPT_ReservoirModel_FiniteClosed.CheckedChanged, OPT_ReservoirModel_InfiniteReservoir.CheckedChanged
        If Not GetAppNumber() = APP_NUMBER.ImpCAD_XTS AndAlso Not (GetAppNumber() = APP_NUMBER.Piezo_Series_II AndAlso XTSEnabled) Then Exit Sub

        If OPT_ReservoirModel_InfiniteReservoir.Checked Then
            ' An infinite reservoir has fixed conditions, so the finite tank frame is disabled.
            ' Known conditions and adiabatic behaviour are forced, which can fire their own
            ' handlers.
            EnableControlsInContainer(Me, FRM_FiniteTankParameters, False)
            FRM_TankConditions.Text = "Fixed Conditions"
            OPT_InitialCondition_Known.Checked = True
            OPT_ThermoAdiabatic.Checked = True
            TAB_Transient.PageVisible = True
            LoadTransientGridHeaders()
        Else
            EnableControlsInContainer(Me, FRM_FiniteTankParameters, True)
            FRM_TankConditions.Text = "Initial Conditions"
            ' A finite tank hides the transient tab, except when the heat/volume option still
            ' needs it.
            If Not OPT_ThermoHeatVol.Checked Then TAB_Transient.PageVisible = False
        End If
        If HighlightOn Then ToggleHighlightTwice()
    End Sub

    Private Sub OPT_ThermoAdiabatic_CheckedChanged() Handles OPT_ThermoAdiabatic.CheckedChanged
        If Not GetAppNumber() = APP_NUMBER.ImpCAD_XTS AndAlso Not (GetAppNumber() = APP_NUMBER.Piezo_Series_II AndAlso XTSEnabled) Then Exit Sub

        ' Only a finite closed tank reacts. Adiabatic enables the initial-condition frame and
        ' hides the transient tab. Leaving adiabatic forces known initial conditions and disables
        ' the frame.
        If OPT_ReservoirModel_FiniteClosed.Checked Then
            If OPT_ThermoAdiabatic.Checked = True Then
                EnableControlsInContainer(Me, FRM_InitialConditions, True)
                TAB_Transient.PageVisible = False
                FRM_InitialConditions.Enabled = True
            Else
                OPT_InitialCondition_Known.Checked = True
                EnableControlsInContainer(Me, FRM_InitialConditions, False)
            End If
            If HighlightOn Then ToggleHighlightTwice()
        End If
    End Sub

    Private Sub OPT_ThermoIsothermal_CheckedChanges() Handles OPT_ThermoIsothermal.CheckedChanged
        If Not GetAppNumber() = APP_NUMBER.ImpCAD_XTS AndAlso Not (GetAppNumber() = APP_NUMBER.Piezo_Series_II AndAlso XTSEnabled) Then Exit Sub

        ' Choosing isothermal for a finite tank forces known initial conditions and disables their
        ' frame. Unchecking changes nothing here apart from the highlight refresh.
        If OPT_ReservoirModel_FiniteClosed.Checked Then
            If OPT_ThermoIsothermal.Checked = True Then
                TAB_Transient.PageVisible = False
                OPT_InitialCondition_Known.Checked = True
                FRM_InitialConditions.Enabled = False
                EnableControlsInContainer(Me, FRM_InitialConditions, False)

            End If
            If HighlightOn Then ToggleHighlightTwice()
        End If
    End Sub

    Private Sub OPT_ThermoHeatVol_CheckedChanged() Handles OPT_ThermoHeatVol.CheckedChanged
        If Not GetAppNumber() = APP_NUMBER.ImpCAD_XTS AndAlso Not (GetAppNumber() = APP_NUMBER.Piezo_Series_II AndAlso XTSEnabled) Then Exit Sub

        ' The two branches are exact mirror images, shifting controls by 30 pixels. CheckedChanged
        ' fires only on a real change, so each check is followed by an uncheck and the offsets
        ' cancel out.
        If OPT_ThermoHeatVol.Checked Then
            TAB_Transient.PageVisible = True
            LoadTransientGridHeaders()
            LBL_InitialVolume.Text = "Initial Volume:"
            LBL_HeatUnits.Visible = True
            CMB_HeatUnits.Visible = True
            ' The heat-unit label and combo get fixed coordinates, with the combo 10 pixels right
            ' of the label and 3 pixels higher to line up the text.
            LBL_HeatUnits.Top = 25
            LBL_HeatUnits.Left = 10
            CMB_HeatUnits.Left = LBL_HeatUnits.Right + 10
            CMB_HeatUnits.Top = LBL_HeatUnits.Top - 3
            OPT_AbsoluteTransient_Absolute.Top = OPT_AbsoluteTransient_Absolute.Top + 30
            OPT_AbsoluteTransient_Relative.Top = OPT_AbsoluteTransient_Relative.Top + 30
            ' Tab Top rises by 30 while Height falls by 30, so its bottom edge stays put. For
            ' example, Top 100 and Height 400 become 130 and 370, and the bottom stays at 500. The
            ' grids shrink and the buttons move up by the same 30 to stay inside.
            TAB_TransientData.Height -= 30
            TAB_TransientData.Top += 30
            GRD_TransientData_FirstTransient.Height = GRD_TransientData_FirstTransient.Height - 30
            GRD_TransientData_SecondTransient.Height = GRD_TransientData_SecondTransient.Height - 30
            BTN_EditTransGrid_FirstTransient.Top = BTN_EditTransGrid_FirstTransient.Top - 30
            BTN_EditTransGrid_SecondTransient.Top = BTN_EditTransGrid_SecondTransient.Top - 30
            BTN_ShowGraph_FirstTransient.Top = BTN_ShowGraph_FirstTransient.Top - 30
            BTN_ShowGraph_SecondTransient.Top = BTN_ShowGraph_SecondTransient.Top - 30
            CHK_RepeatTransient_FirstTransient.Top = CHK_RepeatTransient_FirstTransient.Top - 30
            CHK_RepeatTransient_SecondTransient.Top = CHK_RepeatTransient_SecondTransient.Top - 30
            FRM_InitialConditions.Enabled = False

        Else
            ' Undoes each offset of the checked branch, restoring the original layout and hiding
            ' the heat-unit controls.
            LBL_InitialVolume.Text = "Fixed Volume:"
            LBL_HeatUnits.Visible = False
            CMB_HeatUnits.Visible = False
            OPT_AbsoluteTransient_Absolute.Top = OPT_AbsoluteTransient_Absolute.Top - 30
            OPT_AbsoluteTransient_Relative.Top = OPT_AbsoluteTransient_Relative.Top - 30
            TAB_TransientData.Height += 30
            TAB_TransientData.Top -= 30
            GRD_TransientData_FirstTransient.Height = GRD_TransientData_FirstTransient.Height + 30
            GRD_TransientData_SecondTransient.Height = GRD_TransientData_SecondTransient.Height + 30
            BTN_EditTransGrid_FirstTransient.Top = BTN_EditTransGrid_FirstTransient.Top + 30
            BTN_EditTransGrid_SecondTransient.Top = BTN_EditTransGrid_SecondTransient.Top + 30
            BTN_ShowGraph_FirstTransient.Top = BTN_ShowGraph_FirstTransient.Top + 30
            BTN_ShowGraph_SecondTransient.Top = BTN_ShowGraph_SecondTransient.Top + 30
            CHK_RepeatTransient_FirstTransient.Top = CHK_RepeatTransient_FirstTransient.Top + 30
            CHK_RepeatTransient_SecondTransient.Top = CHK_RepeatTransient_SecondTransient.Top + 30
        End If

        If HighlightOn Then ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' Both initial-condition options share this handler. Steady state disables the pressure and
    ''' temperature inputs, but only for a finite closed tank. Any other model leaves them enabled.
    ''' </summary>
    Private Sub FiniteInitialCondition_CheckedChanged() Handles OPT_InitialCondition_Known.CheckedChanged, OPT_InitialCondition_SS.CheckedChanged
        If Not GetAppNumber() = APP_NUMBER.ImpCAD_XTS AndAlso Not (GetAppNumber() = APP_NUMBER.Piezo_Series_II AndAlso XTSEnabled) Then Exit Sub

        If OPT_ReservoirModel_FiniteClosed.Checked Then
            If OPT_InitialCondition_SS.Checked Then
                LBL_TankPressure.Enabled = False
                LBL_TankTemperature.Enabled = False
                TXT_TankPressure.Enabled = False
                TXT_TankTemperature.Enabled = False
                CMB_TankPressureUnits.Enabled = False
                CMB_TankTemperatureUnits.Enabled = False
            Else
                LBL_TankPressure.Enabled = True
                LBL_TankTemperature.Enabled = True
                TXT_TankPressure.Enabled = True
                TXT_TankTemperature.Enabled = True
                CMB_TankPressureUnits.Enabled = True
                CMB_TankTemperatureUnits.Enabled = True
            End If
        Else
            LBL_TankPressure.Enabled = True
            LBL_TankTemperature.Enabled = True
            TXT_TankPressure.Enabled = True
            TXT_TankTemperature.Enabled = True
            CMB_TankPressureUnits.Enabled = True
            CMB_TankTemperatureUnits.Enabled = True
        End If
        If HighlightOn Then ToggleHighlightTwice()
    End Sub

    Private Sub CMB_TankPressureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_TankPressureUnits.SelectedIndexChanged
        ' An index below 0 means the selection was cleared, for example while the list is being
        ' refilled. The headers are rebuilt only for a real unit choice, so they show the new unit
        ' names.
        If CMB_TankPressureUnits.SelectedIndex < 0 Then Exit Sub

        LoadTransientGridHeaders()
        Exit Sub

    End Sub


    Private Sub CMB_TankTemperatureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_TankTemperatureUnits.SelectedIndexChanged
        If CMB_TankTemperatureUnits.SelectedIndex < 0 Then Exit Sub

        LoadTransientGridHeaders()
        Exit Sub

    End Sub

    Private Sub CMB_HeatUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_HeatUnits.SelectedIndexChanged
        If CMB_HeatUnits.SelectedIndex < 0 Then Exit Sub

        LoadTransientGridHeaders()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Shows fixed help text about the two transient accuracy methods. Nothing on the form is read
    ''' or changed.
    ''' </summary>
    Private Sub BTN_TransAccInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_TransAccInfo.Click
        Dim sb As New Text.StringBuilder

        sb.AppendLine("The Standard accuracy method is an explicit solution which only uses results from the previous time step.")
        sb.AppendLine()
        sb.AppendLine("The High accuracy method is an implicit solution which iterates on results from the previous and current time step.")
        sb.AppendLine()
        sb.Append("The Standard method provides sufficient accuracy in most situations due to the inherently small time steps in xStream.")
        sb.Append(" The High accuracy method will provide additional accuracy, but will lead to significantly longer run times.")
        ShowMessage(sb, MessageBoxButtons.OK, MessageBoxIcon.Information, Me)
    End Sub
    ''' <summary>
    ''' Pipe grid editing uses the same Right/Left/Enter rules as the transient grids, but there is
    ''' no paste handling.
    ''' </summary>
    Private Sub GRD_PipeData_KeyDownEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_PipeData.KeyDownEdit
        With GRD_PipeData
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

    ''' <summary>
    ''' Acts only while OPT_ApplyTransient_None is checked. An event operator combo with no
    ''' selection (index -1) gets an undefined-marker icon and tooltip on its value box. Otherwise
    ''' any icon there is removed.
    ''' </summary>
    Private Sub EventOperatorUndefinedCheck()

        With Me
            If .OPT_ApplyTransient_None.Checked Then
                If .CMB_EventOperator_FirstEvent.SelectedIndex = -1 Then
                    Graphics.ShowControlUndefinedIcon(.TXT_EventValue_FirstEvent, ArrowDirection.Right, .ToolTip1, "Equal To is no longer available as an Event Condition")
                Else
                    Graphics.HideControlUndefinedIcon(.TXT_EventValue_FirstEvent)
                End If
                If .CMB_EventOperator_SecondEvent.SelectedIndex = -1 Then
                    Graphics.ShowControlUndefinedIcon(.TXT_EventValue_SecondEvent, ArrowDirection.Right, .ToolTip1, "Equal To is no longer available as an Event Condition")
                Else
                    Graphics.HideControlUndefinedIcon(.TXT_EventValue_SecondEvent)
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' This has no Handles clause, so it runs only when attached or called. LoadFlag skips it
    ''' during form loading, when list contents and selection are still being set.
    ''' </summary>
    Private Sub CMB_EventOperator_FirstEvent_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        'this can happen prior to load
        If LoadFlag Then Exit Sub

        With Me

            'if not index of True then make sure it is not "Equal To"
            If Not .CMB_EventOperator_FirstEvent.SelectedIndex = 2 Then
                ' Entry 2 is removed only when it still carries the operator text and value for
                ' code 2 and is not the selected item. The removal also happens when nothing is
                ' selected (index -1), and the check below then flags the value box.
                If .CMB_EventOperator_FirstEvent.AFTList.Count > 2 AndAlso (.CMB_EventOperator_FirstEvent.AFTList.Item(2).Name = GetOperatorText(2) And .CMB_EventOperator_FirstEvent.AFTList.Item(2).Value = 2) Then
                    'remove "Equal To" in list, if present and not the selected item
                    .CMB_EventOperator_FirstEvent.AFTList.Remove(.CMB_EventOperator_FirstEvent.AFTList.Item(2))
                    'and decrement selected index when above "Equal To"
                    If .CMB_EventOperator_FirstEvent.SelectedIndex > 2 Then .CMB_EventOperator_FirstEvent.SelectedIndex -= 1
                End If
            End If

            EventOperatorUndefinedCheck()

        End With
    End Sub
End Class
