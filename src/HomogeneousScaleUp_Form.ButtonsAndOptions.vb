' Event handlers for the homogeneous scale-up dialog, covering command buttons, check boxes,
' option buttons and editing of the GRD_Data grid. The grid's row 1 holds the parameter types and
' row 2 their units. Rows from 3 on are data points, with flow in column 1, pressure in column 2
' and flow state in column 3. Most handlers that change data or settings clear GRA_Curve's series,
' so the plot stays empty until UpdateGraph redraws it. The OK handler validates the grid and
' stores the chosen units in XUnits and YUnits before closing with DialogResult OK.
Partial Class HomogeneousScaleUp_Form
    Inherits System.Windows.Forms.Form

#Region " Command Buttons "

    Private Sub BTN_AllLaminar_Click(sender As Object, e As EventArgs) Handles BTN_AllLaminar.Click
        SetLaminarRows()
    End Sub

    ''' <summary>
    ''' Writes "Laminar" into column 3 of every row from startrow to the last row; the default of 3
    ''' skips the header, type and units rows. If startrow is at or past Rows, the loop does
    ''' nothing.
    ''' </summary>
    Private Sub SetLaminarRows(Optional startrow As Integer = 3)
        Dim row As Long
        With GRD_Data
            For row = startrow To .Rows - 1
                .TextMatrix(row, 3) = "Laminar"
            Next row
        End With
        ' The existing curve was drawn with the old flow states, so it is cleared rather than left
        ' on show.
        GRA_Curve.Series.Clear()
    End Sub
    Private Sub BTN_CopyXYData_Click(sender As Object, e As EventArgs) Handles BTN_CopyXYData.Click
        CopyGraphData(GRA_Curve, Nothing)
    End Sub
    Private Sub BTN_CustomGraph_Click(sender As Object, e As EventArgs) Handles BTN_CustomGraph.Click
        ' The flag is set before the designer opens, so it stays true even if the user closes the
        ' designer without changing anything.
        GraphHasBeenCustomizedHere = True
        ' The designer edits GRA_Curve itself, and ShowDialog blocks until the user closes it.
        Dim designer = New DevExpress.XtraCharts.Designer.ChartDesigner(GRA_Curve)
        designer.ShowDialog()
    End Sub
    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click

        Dim Message As String
        Dim I As Integer
        Dim count As Integer

        ' The checks run in order (turbulent count, then diameter, then number of points), and
        ' only the first one that fails is reported.
        If NumTurbulent = 1 Then
            Message = "Cannot have a single turbulent data point because " _
                      & "turbulent interpolation cannot be performed with a single point. Either add more turbulent data " _
                      & "points are make the turbulent point laminar."
            ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)

        ElseIf CSingle((TXT_InnerDiameter.Text)) <= 0 Then
            ' Reached when the diameter text converts to zero or a negative number.
            Message = "Data not entered for Test Pipe Diameter. Cannot accept test data."
            ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
        Else

            ' A row counts as a point only when both its flow and pressure cells are non-empty.
            ' For example, if row 3 has flow only and rows 4 and 5 have both, count reaches 2 at
            ' row 5 and the loop stops.
            With GRD_Data
                'Count how many data points are defined by the user
                For I = 3 To .Rows - 1
                    'The two numbers that need to be entered in order to have a valid data point are the flow and the pressure value
                    If Not (((String.IsNullOrEmpty(.TextMatrix(I, 1))) Or (String.IsNullOrEmpty(.TextMatrix(I, 2))))) Then

                        ' count starts at its default of 0, so two increments mark the minimum
                        ' needed.
                        Incr(count)
                        'Once we have found at least two data points then we can exit this loop
                        If count >= 2 Then Exit For

                    End If

                Next
                'check if we have at least 2 data points
                If count <= 1 Then

                    Message = "At least two valid test data points are needed."
                    ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                Else 'If we have at least 2 data points, then here we are going to check the max data points
                    ' Rows - 2 - 1 removes the header row and the type and units rows, so a 13-row
                    ' grid gives 10. This counts every data row, filled or not, and only raises
                    ' the model maximum, never lowers it.
                    If (ParameterData.MaxDataPointsInTablesThisModel < (GRD_Data.Rows - 2 - 1)) Then
                        ParameterData.MaxDataPointsInTablesThisModel = (GRD_Data.Rows - 2 - 1)
                    End If


                    'Store the units
                    'Flow
                    Dim ows_paramval As FlowTypeEnum = CType(GetFlowTypeFromText(.TextMatrix(1, 1)), FlowTypeEnum)
                    ' The units text in row 2 is read under the type chosen in row 1. Each type's
                    ' category code here matches the one BeforeEdit uses to build that type's unit
                    ' list. A type that matches no case leaves XUnits unchanged.
                    Dim ows_units As String = .TextMatrix(2, 1)
                    Select Case ows_paramval
                        Case FlowTypeEnum.TYPE_MASSFLOW 'mdot
                            XUnits = GetRENVEVIAInternalUnit(5, ows_units)
                        Case FlowTypeEnum.TYPE_VELOCITY 'velocity
                            XUnits = GetRENVEVIAInternalUnit(3, ows_units)
                        Case FlowTypeEnum.TYPE_VOLFLOW 'volumetric flow
                            XUnits = GetRENVEVIAInternalUnit(4, ows_units)
                        Case FlowTypeEnum.TYPE_8VD 'pq
                            XUnits = GetRENVEVIAInternalUnit(39, ows_units)

                    End Select
                    'pressure
                    Dim ptype As PressureTypeEnum = CType(GetPressureTypeFromText(.TextMatrix(1, 2)), PressureTypeEnum)
                    ' The pressure units are handled the same way, and codes 30, 13 and 12 mirror
                    ' the lists offered in BeforeEdit. An unmatched type leaves YUnits unchanged.
                    ows_units = .TextMatrix(2, 2)
                    Select Case ptype
                        Case PressureTypeEnum.TYPE_JM 'JM
                            YUnits = GetRENVEVIAInternalUnit(30, ows_units)
                        Case PressureTypeEnum.TYPE_PRESSURE_GRADIENT 'Pressure gradient
                            YUnits = GetRENVEVIAInternalUnit(13, ows_units)
                        Case PressureTypeEnum.TYPE_SHEARSTRESS_TAU 'ShearTau
                            YUnits = GetRENVEVIAInternalUnit(12, ows_units)

                    End Select

                    'Return the data back to the calling routine
                    DialogResult = Windows.Forms.DialogResult.OK
                    ' DialogResult is set before Close so that the caller reads OK.
                    Me.Close()
                End If
            End With
        End If

    End Sub
    Private Sub BTN_PrintGraph_Click(sender As Object, e As EventArgs) Handles BTN_PrintGraph.Click
        ' Any error raised while printing is ignored, so the handler returns without a message.
        On Error Resume Next
        Printer_Mod.PrintGeneralGraph(GRA_Curve, Printer_Mod.ExportEnum.none)

    End Sub

    Private Sub CHK_CrossPlotCorrelation_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_CrossPlotCorrelation.CheckedChanged

        ' Checking the box enables the frame and selects Power when neither option is set. Setting
        ' Power this way fires its CheckedChanged handler, which redraws unless LoadFlag is true.
        ' Unchecking disables the frame and clears its options.
        If (CHK_CrossPlotCorrelation.Checked) Then
            EnableControlsInContainer(Me, FRM_CrossPlotCorrelation, True, False, True)
            If OPT_CrossPlotCorrelation_Power.Checked Or OPT_CrossPlotCorrelation_Bingham.Checked Then
            Else
                OPT_CrossPlotCorrelation_Power.Checked = True
            End If
        Else
            EnableControlsInContainer(Me, FRM_CrossPlotCorrelation, False, False, True)
            ClearOptions(FRM_CrossPlotCorrelation)
        End If
    End Sub
    Private Sub CHK_ScaleupPlots_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ScaleupPlots.CheckedChanged
        ' The graph is cleared whether the box is being checked or unchecked.
        GRA_Curve.Series.Clear()

        If (CHK_ScaleupPlots.Checked) Then
            EnableControlsInContainer(Me, FRM_ScaleupPlots, True, False, False)
            If OPT_PlotScaleUp_Multiple.Checked Or OPT_PlotScaleUp_Single.Checked Then
            Else
                ' Single is the default when neither plot option is already chosen.
                OPT_PlotScaleUp_Single.Checked = True
            End If
        Else
            ClearOptions(FRM_ScaleupPlots)
            EnableControlsInContainer(Me, FRM_ScaleupPlots, False, False, False)
            ' With a user-specified pipe material, the graph diameter text is cleared when
            ' scale-up plots are turned off.
            If CMB_GraphPipeMaterial.Text = "(User Specified)" Then TXT_GraphID.Text = ""
        End If
    End Sub
    Private Sub CHK_Turbulent_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Turbulent.CheckedChanged
        AllTurbulentAfterFirstTurbulent()
        ' The graph is cleared after the row states have been adjusted.
        GRA_Curve.Series.Clear()
    End Sub
    Private Sub CMB_InnerDiameterUnits_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_InnerDiameterUnits.SelectedIndexChanged
        ' When EXE_Mode is set, runtime errors in this handler are skipped.
        If EXE_Mode Then On Error Resume Next
        ' Unknown units exit before Tag is updated, so Tag keeps the last accepted units.
        If Not UnitsExist(CMB_InnerDiameterUnits.Text) Then Exit Sub
        Dim origID As Single
        Dim newID As Single
        With CMB_InnerDiameterUnits
            If Not (String.IsNullOrEmpty(TXT_InnerDiameter.Text)) Then
                'Mechanism for converting the n-r-n diameters
                If (IsMSTSelected(CMB_Material)) Then
                    Dim newuts As String = .Text
                    ' Tag holds the units that were selected before this change, because it is
                    ' written at the end of every accepted change.
                    Dim olduts As String = CMB_InnerDiameterUnits.Tag
                    origID = CSingle((TXT_InnerDiameter.Text))
                    If Not String.IsNullOrEmpty(olduts) And Not String.IsNullOrEmpty(newuts) Then
                        ' The value is converted through feet: old value × old units' to-feet
                        ' factor × new units' from-feet factor. For example, 3 with factors 0.5
                        ' and 4 becomes 6.
                        newID = (origID * Convert_To_Feet(CStr(olduts)) * Convert_From_Feet(CStr(newuts)))
                        TXT_InnerDiameter.Text = CStr(newID)
                    Else 'At least one of the units is bad
                        TXT_InnerDiameter.Text = ""
                    End If

                End If
            End If
            ' Records the current units as the starting point for the next conversion.
            .Tag = .Text
        End With
    End Sub
    Private Sub GRD_Data_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_Data.AfterEdit

        ' Resets the focus trackers after each edit, and clears the graph because the data has
        ' changed.
        ColOnFocus = 0
        RowOnFocus = 0

        GRA_Curve.Series.Clear()

    End Sub

    Private Sub GRD_Data_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_Data.BeforeMouseDown
        'enable right click to show menu only in grid (not row/col headers)
        If (e.Button = System.Windows.Forms.MouseButtons.Right) Then
            ' The edit menu opens at the cursor on a right click. Setting e.Cancel stops the grid
            ' from handling that mouse-down itself.
            mEditGrid.Show(CType(sender, Control), e.X, e.Y)
            e.Cancel = True
        Else
            'Else keep original left button click event
        End If
    End Sub
    Private Sub GRD_Data_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_Data.SetupEditor

        ' The cell editor gets the same context menu as the grid, so right-clicking while editing
        ' shows the same menu.
        GRD_Data.Editor.ContextMenuStrip = mEditGrid

    End Sub
    Private Sub GRD_Data_BeforeEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_Data.BeforeEdit
        If EXE_Mode Then On Error Resume Next
        Dim exitFlag As Boolean 'used instead of goto statements

        With GRD_Data
            ' ComboList is reset on every edit so a dropdown from the previous cell does not carry
            ' over; an empty list gives a plain text editor.
            .ComboList = ""
            exitFlag = False
            If (e.Col = 0 Or e.Row = 0) Then 'fixes issue 933
                exitFlag = True 'prevents editing of left and top cells
            ElseIf (e.Col = 3) And (e.Row = 1 Or e.Row = 2) Then
                exitFlag = True 'prevents editing of flow state columns
            Else
                Select Case e.Row
                    Case 1 'parameter type row
                        Select Case e.Col
                            Case 1 'flow column
                                ' The flow types offered come from FlowParameterText entries 1, 2,
                                ' 0 and 4, in that order.
                                .ComboList = FlowParameterText(1, 2) & "|" & FlowParameterText(2, 2) & "|" & FlowParameterText(0, 2) & "|" & FlowParameterText(4, 2)
                            Case 2 'pressure column
                                .ComboList = PressureParameterText(4, 2, 2, False) & "|" & PressureParameterText(6, 2, 2, False) & "|" & PressureParameterText(7, 2, 2, False)
                        End Select
                        If (exitFlag = True) Then Exit Sub
                    Case 2 'units row
                        Select Case e.Col
                            Case 1 'flow column
                                ' The units offered depend on the type currently in row 1, so
                                ' changing the type changes the list. A type that matches no case
                                ' leaves the editor as plain text.
                                Select Case GetFlowTypeFromText(.TextMatrix(1, 1))
                                    Case FlowTypeEnum.TYPE_VELOCITY
                                        .ComboList = GetGridComboUnitString(3, True)
                                    Case FlowTypeEnum.TYPE_MASSFLOW
                                        .ComboList = GetGridComboUnitString(5, True)
                                    Case FlowTypeEnum.TYPE_VOLFLOW
                                        .ComboList = GetGridComboUnitString(4, True)
                                    Case FlowTypeEnum.TYPE_8VD
                                        .ComboList = GetGridComboUnitString(39, True)
                                End Select
                            Case 2 'pressure column
                                Select Case GetPressureTypeFromText(.TextMatrix(1, 2))
                                    Case PressureTypeEnum.TYPE_JM
                                        .ComboList = GetGridComboUnitString(30, True)
                                    Case PressureTypeEnum.TYPE_PRESSURE_GRADIENT
                                        .ComboList = GetGridComboUnitString(13, True)

                                    Case PressureTypeEnum.TYPE_SHEARSTRESS_TAU
                                        .ComboList = GetGridComboUnitString(12, True) 'using Shear Stress because it allows the same units dimensions
                                End Select
                        End Select
                        If (exitFlag = True) Then Exit Sub
                    Case Else
                        If (e.Col = 3) Then
                            ' In data rows only the flow-state column gets a dropdown; flow and
                            ' pressure cells remain free text.
                            .ComboList = "Laminar|Turbulent"
                            If (exitFlag = True) Then Exit Sub
                        End If
                End Select
            End If
        End With
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        'Tell the world we cancelled
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub BTN_Graph_Click(sender As Object, e As EventArgs) Handles BTN_Graph.Click
        ' The graph is rebuilt before its tab is brought to the front.
        UpdateGraph()
        'And bring the graph to the front
        TAB_Data.SelectedTab = TAB_Graph

    End Sub
    Private Sub BTN_UpdateGraph_Click(sender As Object, e As EventArgs) Handles BTN_UpdateGraph.Click
        UpdateGraph()
    End Sub
    Private Sub BTN_Help_Click(sender As Object, e As EventArgs) Handles BTN_Help.Click
        AFTHelp(HelpEnum.Homogeneous_Scale_Up).OpenHelpFile()
    End Sub
#End Region



#Region " Option Buttons "


    Private Sub OPT_CrossPlotCorrelation_Bingham_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_CrossPlotCorrelation_Bingham.CheckedChanged
        ' Skipped while LoadFlag is true. Only the button becoming checked redraws, so switching
        ' between the two options redraws once.
        If (LoadFlag = True) Then : Exit Sub
        Else
            If (OPT_CrossPlotCorrelation_Bingham.Checked = False) Then : Exit Sub
            Else
                UpdateGraph()
            End If
        End If
    End Sub
    Private Sub OPT_CrossPlotCorrelation_Power_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_CrossPlotCorrelation_Power.CheckedChanged
        If (LoadFlag = True) Then : Exit Sub
        Else
            If (OPT_CrossPlotCorrelation_Power.Checked = False) Then : Exit Sub
            Else
                UpdateGraph()
            End If
        End If
    End Sub
    Private Sub OPT_GraphType_Linear_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_GraphType_Linear.CheckedChanged
        If (LoadFlag = True) Then : Exit Sub
        Else
            ' Only selecting Linear acts. It re-enables the cross-plot check box and sets the
            ' frame's enabled state from that box before redrawing.
            If (OPT_GraphType_Linear.Checked = False) Then
                'Do nothing
            Else 'If he turns graph type to linear automatically enable cross plot correlation
                CHK_CrossPlotCorrelation.Enabled = True
                EnableControlsInContainer(Me, FRM_CrossPlotCorrelation, IsCheckBoxChecked(CHK_CrossPlotCorrelation), False, True)
                UpdateGraph()
            End If
        End If

    End Sub

#End Region




End Class
