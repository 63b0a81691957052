' Copies a turbine junction's editor controls into the form's working junction object, builds the
' headers of the two transient grids and the two four-quadrant (FH/FB) grids, and plots grid
' contents on request. Transfer_Turbine_Data runs in a fixed order: common junction data, then
' turbine fields and both four-quadrant data sets, then optimization, transient, raw data, the
' custom-junction check and design alerts. Both graph routines first rebuild the junction's data
' from the grids, so showing a graph also commits what is in the grid. Option Compare Text makes
' every string comparison here, such as the "None" checks, case-insensitive.
Option Compare Text
#Region "Imports"
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports System.Windows.Forms
Imports CodeBase.GlobalDeclarations

#End Region

Partial Friend Class Turbine_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform

#Region "Member Data"
#End Region

#Region "Controls"
#End Region

#Region "Form Specific Property Page Routines"

    ''' <summary>
    ''' ChangeTag is only passed on to XferCommonJctData; the rest of the transfer ignores it.
    ''' </summary>
    Private Sub Transfer_Turbine_Data(ByVal ChangeTag As Boolean)
        Dim cdilstr As String
        Dim csiltype As datasourceEnum
        Dim csilstr As String
        Dim RowData(9) As Single
        Dim IOWNumRows As Integer

        ' In EXE_Mode a failing conversion, such as non-numeric text in a box, skips just that
        ' statement and the transfer continues; otherwise the error goes to the caller.
        If EXE_Mode Then On Error Resume Next
        'transfer common data
        XferCommonJctData(Me, ChangeTag)

        'transfer specific data
        With FormJctObj.JTurbine

            'dont change the connected pipes
            FormJctObj.SetConnectedPipes(True, False)

            'rated head
            If Not String.IsNullOrEmpty(TXT_RatedHead.Text) Then
                ' A value and its unit are written together; a blank box keeps the previous value
                ' but sets the unit to "None", and the same pattern repeats for flow, torque and
                ' inertia.
                .RatedHead = CSingle(TXT_RatedHead.Text, False, False)
                .RatedHeadUnits = CMB_RatedHeadUnits.Text
            Else
                .RatedHeadUnits = "None"
            End If

            'rated flow
            If Not String.IsNullOrEmpty(TXT_RatedFlow.Text) Then
                .RatedFlow = CSingle(TXT_RatedFlow.Text, False, False)
                .RatedFlowUnits = CMB_RatedFlowUnits.Text
            Else
                .RatedFlowUnits = "None"
            End If

            'rated torque
            If Not String.IsNullOrEmpty(TXT_RatedTorque.Text) Then
                .RatedTorque = CSingle(TXT_RatedTorque.Text, False, False)
                .RatedTorqueUnits = CMB_RatedTorqueUnits.Text
            Else
                .RatedTorqueUnits = "None"
            End If

            'inertia 
            If Not String.IsNullOrEmpty(TXT_Inertia.Text) Then
                .Inertia = CSingle(TXT_Inertia.Text, False, False)
                .InertiaUnits = CMB_InertiaUnits.Text
            Else
                .InertiaUnits = "None"
            End If

            'rated speed
            If Not String.IsNullOrEmpty(TXT_RatedSpeed.Text) Then
                ' Speeds, the two counts and the gate percent have no unit combo and nothing is
                ' reset when their box is blank; the old value stays.
                .RatedSpeed = TXT_RatedSpeed.Text
            End If

            'intial speed
            If Not String.IsNullOrEmpty(TXT_InitialSpeed.Text) Then
                .InitialSpeed = TXT_InitialSpeed.Text
            End If

            'number of angle increments
            If Not String.IsNullOrEmpty(TXT_NumAngleIncr.Text) Then
                ' The counts are stored here, but LoadGridHeaders_FourQuadData reads the text
                ' boxes directly when it sizes the grids.
                .NumFourQuadAngleRows = CSng(TXT_NumAngleIncr.Text)
            End If

            'number of gate columns
            If Not String.IsNullOrEmpty(TXT_NumFourQuadGateColumns.Text) Then
                .NumFourQuadGateColumns = CSng(TXT_NumFourQuadGateColumns.Text)
            End If

            'initial gate open percent
            If Not String.IsNullOrEmpty(TXT_InitialGateOpenPct.Text) Then
                .InitialGateOpenPercent = TXT_InitialGateOpenPct.Text
            End If

            ' four quadrant data
            IOWNumRows = GRD_FH_FourQuadData.Cols - 1
            ' The number of Y groups is the FH grid's column count minus the fixed angle column,
            ' e.g. 5 gate columns give Cols = 6 and 5 groups; it is applied to both WH and WB
            ' because both grids are sized identically.
            .WH.ResetNumYGroups(IOWNumRows)
            .WB.ResetNumYGroups(IOWNumRows)
            .WH.TransferDataFromGrid(GRD_FH_FourQuadData, 0, IOWNumRows, 1, 0)
            .WB.TransferDataFromGrid(GRD_FB_FourQuadData, 0, IOWNumRows, 1, 0)

        End With

        ' Optimization and transient transfers run after the turbine fields and before raw data
        ' and alerts.
        TransferOptimizationData()

        TransferTransientData()

        'raw data
        If (Not TempRawDataObj Is Nothing) And TempRawDataOverwrite > 0 Then
            ' With overwrite code 3, references are updated from the old RawDataFileName to the
            ' new key before that name is replaced, so the old name must still be in place at this
            ' call.
            SetRawData(TempRawDataObj, TempRawDataOverwrite)
            If TempRawDataOverwrite = 3 Then RawDataManager.UpdateDataForAllReferences(FormJctObj, 1, FormJctObj.RawDataFileName, TempRawDataObj.RefKey, 0)
            FormJctObj.RawDataFileName = TempRawDataObj.RefKey
        Else
            ' With no pending raw data, a file name that differs from the model's copy of this
            ' junction and is not "None" sets the overwrite code to 4.
            If FormJctObj.RawDataFileName <> JctObj(CurrentJctIndex).RawDataFileName And FormJctObj.RawDataFileName <> "None" Then
                TempRawDataOverwrite = 4
            End If
        End If

        'custom data check
        'there should never be custom data in a cept that is under 4 q data.  CEPTs should always be zero'ed above
        'the only time there should be data is if we are in the Custom Jct CEPT edit mode in which sections, dist, sm should
        'remain blanked out but the custom data should remain.
        If Not EmptyString(FormJctObj.CustomName) Then
            'get the cept data
            cdilstr = FormJctObj.JTurbine.BuildJctTypeData(True)
            ' The scenario data string is built from the turbine's type data so the remaining
            ' fields can be tested for content.
            csilstr = FormJctObj.JTurbine.BuildJctTypeScenarioData(3, 2, cdilstr, 0, 2, OriginalCustomData, 0, 0, csiltype, "", -1, 0, 0, 0)
            'remove the 4 q data from the string
            If FormUsage <> GlobalDeclarations.specwinUsageEnum.specwinUsageCustomJctEdit Then
                ' Outside custom junction edit mode the non-custom data is stripped, so only
                ' custom fields decide the outcome below.
                csilstr = FormJctObj.JTurbine.RemoveNonCustomData(csilstr)
            End If
            ' If any field in the string is still non-null, the custom name is reset to "None".
            If Not AreAllFieldsNull(csilstr, 1) Then
                FormJctObj.CustomName = "None"
            End If
        End If

        'design alerts
        With FormJctObj
            ' Alerts are cleared and re-added from the checked list, so unchecking an item removes
            ' that alert.
            .ClearAllDesignAlerts()

            For Each objitem As AFTListItem In LST_DesignAlerts.CheckedItems
                .AddDesignAlert(objitem.Value, 2, objtypesEnum.objtypeJct)
            Next
        End With

    End Sub

    ''' <summary>
    ''' Both transient grids get the same three-column layout: row number, time, and either gate
    ''' angle or gate percent.
    ''' </summary>
    Private Sub LoadTransientGridHeaders()
        Dim j As Integer
        Dim i As Integer
        Dim TransientGrid As C1FlexGridClassic

        'transient 
        For j = 0 To 1
            Select Case j
                Case 0
                    TransientGrid = GRD_TransientData_FirstTransient
                Case 1
                    TransientGrid = GRD_TransientData_SecondTransient
            End Select

            Call SetGridMaxRows(TransientGrid, 1)

            With TransientGrid
                .Cols = 3
                .TextMatrix(0, 0) = "Data" & vbCrLf & "Point"
                ' The time header shows the preferred unit through the custom display-unit lookup;
                ' UpdateTransGraph later reads this header back as the X units.
                .TextMatrix(0, 1) = "Time" & vbCrLf & "(" & GetCustomDisplayUnit(24, ParameterData.PreferredUnits(24)) & ")"
                ' Option 0 in the transient data frame labels column 2 as gate angle in degrees;
                ' any other choice labels it as gate open percent.
                If GetOption(FRM_TransientData, -1) = 0 Then
                    .TextMatrix(0, 2) = "Gate Angle" & vbCrLf & "(" & GetCustomDisplayUnit(37, "Deg") & ")"
                Else
                    .TextMatrix(0, 2) = "Gate Open %"
                End If

                ' Row 0 is the header, so data rows are numbered 1 to Rows - 1.
                For i = 1 To .Rows - 1
                    .TextMatrix(i, 0) = ToSTR(i)
                Next

                .FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                .FixedAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                .FixedAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter

                .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter
                .ColAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter

            End With
        Next

        SizeGridGenericTopBottomRowsOnly(GRD_TransientData_FirstTransient, 10, 0)
        SizeGridGenericTopBottomRowsOnly(GRD_TransientData_SecondTransient, 10, 0)

    End Sub

    Private Sub LoadGridHeaders_FourQuadData()
        Dim GrdSelected As Integer
        Dim FH_FB_Grid As Object
        Dim angle_incr As Single
        Dim i As Integer
        Dim gate_col As Single
        Dim num_angle_rows As Integer
        Dim num_gate_cols As Integer

        ' At least two angle rows are needed; with fewer the routine exits and both grids keep
        ' their old size and labels.
        num_angle_rows = CInteger(TXT_NumAngleIncr.Text, False)
        If num_angle_rows - 1 > 0 Then
            ' The angles span 0 to 90 degrees evenly, e.g. 7 rows give a step of 15 and labels
            ' 0.000, 15.000 ... 90.000.
            angle_incr = 90 / (num_angle_rows - 1)
        Else
            Exit Sub
        End If

        ' Gate columns are clamped to at least 1, and exactly 1 also exits, so a step of 100 /
        ' (count - 1) is never a division by zero.
        num_gate_cols = Math.Max(CInteger(TXT_NumFourQuadGateColumns.Text, False), 1)
        If num_gate_cols - 1 > 0 Then
            ' Gate headers span 0 to 100 % open, e.g. 5 columns give 25 and headers 0.0, 25.0,
            ' 50.0, 75.0, 100.0 % Open.
            gate_col = 100.0# / (num_gate_cols - 1)
        Else
            Exit Sub
        End If

        For GrdSelected = 1 To 2

            If GrdSelected = 1 Then
                FH_FB_Grid = GRD_FH_FourQuadData
            Else
                FH_FB_Grid = GRD_FB_FourQuadData
            End If

            'assign the row and col counts
            With FH_FB_Grid
                ' One extra row and column hold the fixed headers, so n angle rows give n + 1 grid
                ' rows.
                .Rows = Math.Max(CInteger(TXT_NumAngleIncr.Text, False) + 1, 1)
                .Cols = Math.Max(CInteger(TXT_NumFourQuadGateColumns.Text, False) + 1, 1)

                'set the grid labels
                .TextMatrix(0, 0) = "4 Quad" & vbCrLf & "Data Angle"
                .FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter

                For i = 1 To .Rows - 1
                    ' Row i shows (i - 1) * step, so row 1 is 0 and the last row is 90.
                    .TextMatrix(i, 0) = Format$((i - 1) * angle_incr, "##0.000")
                Next

                For i = 1 To .Cols - 1
                    .TextMatrix(0, i) = "Gate At:" & vbCrLf & Format$((i - 1) * gate_col, "##0.0") & " % Open"
                    .FixedAlignment(i) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(i) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter
                Next


                .AutoSizeRows()
                .AutoSizeCols()
            End With
        Next

    End Sub

    ''' <summary>
    ''' Shows image 3 on the design alerts tab while any alert is checked and removes the image (-1)
    ''' when none is.
    ''' </summary>
    Private Sub CheckDesignAlertsOnTab()

        With TAB_DesignAlerts
            .Text = Trim(TAB_DesignAlerts.Text)
            If LST_DesignAlerts.CheckedItems.Count > 0 Then
                .ImageIndex = 3
            Else
                .ImageIndex = -1
            End If
        End With
    End Sub

#End Region

#Region "Control Change Events"

    Private Sub BTN_ChangeIcon_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ChangeIcon.Click
        ChangeJctIcon(IMG_Icon, FormJctObj)
    End Sub

    ''' <summary>
    ''' The status list is only refreshed when its tab is the selected one, but the three tab
    ''' indicators are rechecked on every page change.
    ''' </summary>
    Private Sub TAB_Specs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TAB_Specs.SelectedPageChanged
        'do this check when any tab is clicked, make sure the undefined list is updated before it is visible
        With Me
            If .TAB_Status.IsSelected Then
                .UpdateStatusList()
            End If
            .CheckTransientOnTab()
            .CheckOptionalDataOnTab()
            .CheckDesignAlertsOnTab()
        End With
    End Sub

    Private Sub LST_Undefined_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_Undefined.SelectedIndexChanged
        ' Any selection in the undefined list is cleared at once whenever the list has items.
        If LST_Undefined.AFTList.Count > 0 Then
            LST_Undefined.SelectedIndex = -1
        End If
    End Sub

#End Region

#Region "Transient Routines"

    ''' <summary>
    ''' Index 0 uses the first transient grid and 1 the second; any other index returns without
    ''' changing data.
    ''' </summary>
    Private Sub UpdateTransGraph(ByRef Index As Integer)
        Dim i As Integer
        Dim TransientData As RawDataSet
        Dim TransientGrid As C1FlexGridClassic

        Select Case Index
            Case 0
                TransientGrid = GRD_TransientData_FirstTransient
            Case 1
                TransientGrid = GRD_TransientData_SecondTransient
            Case Else
                Exit Sub
        End Select

        With FormJctObj.JTurbine
            ' The junction's transient data for this index is replaced by the grid: only rows
            ' where both time and value are numeric are added, so blank or text rows are skipped.
            .ClearAllTransientData(Index, False)

            For i = 1 To TransientGrid.Rows - 1
                If IsNumeric(TransientGrid.TextMatrix(i, 1)) Then
                    If IsNumeric(TransientGrid.TextMatrix(i, 2)) Then
                        .AddTransientData(Index, CSingle(TransientGrid.TextMatrix(i, 1), False, False), CSingle(TransientGrid.TextMatrix(i, 2), False, False))
                    End If
                End If
            Next i
        End With

        TransientData = FormJctObj.JTurbine.TransientData(Index)
        ' The axis units come from the grid header text, and no graph is shown when no row
        ' produced a point.
        If TransientData.NumDataPoints > 0 Then
            TransientData.XUnits = TransientGrid.TextMatrix(0, 1)
            TransientData.YUnits(1) = TransientGrid.TextMatrix(0, 2)
            DisplayQuickGraphData(Me, FormJctObj.JTurbine.TransientData(Index), "", "", "Junction J" & ToSTR(FormJctObj.Number) & " Transient Data", 0, "", "", "", 1, -1, 100000, -1, -1, True)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Index 0 plots the FH grid into WH and index 1 the FB grid into WB.
    ''' </summary>
    Private Sub UpdateFhFbGraph(ByVal Index As Integer)
        Dim FHData As New RawDataSet, JunctionGraph As New QuickGraph_Form(False)
        Dim FHGrid As Object
        Dim grdtitle As String
        Dim PlotTitle As String
        Dim holdxunits As String
        Dim i As Integer

        Select Case Index
            Case 0
                FHData = FormJctObj.JTurbine.WH
                FHGrid = GRD_FH_FourQuadData
                grdtitle = "Four Quardart Head Data (FH)"
                PlotTitle = "Four Quadrant Head Ratio vs. Angle"
            Case 1
                FHData = FormJctObj.JTurbine.WB
                FHGrid = GRD_FB_FourQuadData
                grdtitle = "Four Quardart Torque Data (FB)"
                PlotTitle = "Four Quadrant Torque Ratio vs. Angle"
        End Select

        ' Headers are rebuilt first so the grid size matches the current counts in the text boxes
        ' before its data is read.
        LoadGridHeaders_FourQuadData()

        Dim NumYGroups As Integer = FHGrid.Cols - 1
        FHData.ResetNumYGroups(NumYGroups)
        FHData.TransferDataFromGrid(FHGrid, 0, NumYGroups, 1, 0)

        With JunctionGraph.GRA_Curve
            .Series.Clear()
            .SetDefaultStyle(True, Nothing, Nothing)
            .SetDefaultLinesStyle(-1, 0)
            ' The first data column is drawn first, named by its column header.
            holdxunits = FHGrid.Cell(CellPropertySettings.flexcpText, 0, 1)
            .DrawXYData(FHData, 1, False, 1, 1, holdxunits)

            .AxisX.Title.Visibility = DevExpress.Utils.DefaultBoolean.True
            .AxisX.Title.Text = "Four Quadrant Data Angle"
            .AxisX.Title.Font = New System.Drawing.Font(.AxisX.Title.Font.FontFamily, 10.0!)

            .AxisY.Title.Visibility = DevExpress.Utils.DefaultBoolean.True
            .AxisY.Title.Text = grdtitle
            .AxisY.Title.Font = New System.Drawing.Font(.AxisY.Title.Font.FontFamily, 10.0!)

            .Legend.Visibility = DevExpress.Utils.DefaultBoolean.True

            .Titles(0).Visibility = DevExpress.Utils.DefaultBoolean.True
            .Titles(0).Text = PlotTitle
            .Titles(0).Font = New System.Drawing.Font(.Titles(0).Font.FontFamily, 12.0!, FontStyle.Bold)
        End With

        Dim TempNumYGroups As Integer
        ' At most 30 gate columns are plotted; columns 2 onward are added one series each.
        TempNumYGroups = Math.Min(FHData.NumYGroups, 30)
        For i = 2 To TempNumYGroups
            Dim holdtitle As String = FHGrid.Cell(CellPropertySettings.flexcpText, 0, i)
            DrawXYDataOnGraph(JunctionGraph.GRA_Curve, FHData, i, False, 1, 1, holdtitle)
            ' GRA_Curve(i - 1) addresses the series for column i, counting from zero after the
            ' Series.Clear above. Columns 2 to 10 are solid, 11 to 20 thick dotted and 21 to 30
            ' thick dashed, each band reusing palette colors 1 to 10; e.g. column 13 gets color 3
            ' dotted.
            If i <= 10 Then
                JunctionGraph.GRA_Curve(i - 1).Color = GraphPreference.GraphLineColor(i)
                JunctionGraph.GRA_Curve(i - 1).LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Solid
                JunctionGraph.GRA_Curve(i - 1).MarkerVisibility = DevExpress.Utils.DefaultBoolean.False
            ElseIf i > 10 And i <= 20 Then
                JunctionGraph.GRA_Curve(i - 1).Color = GraphPreference.GraphLineColor(i - 10)
                JunctionGraph.GRA_Curve(i - 1).LineStyle.Thickness = 3
                JunctionGraph.GRA_Curve(i - 1).LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Dot
                JunctionGraph.GRA_Curve(i - 1).MarkerVisibility = DevExpress.Utils.DefaultBoolean.False
            ElseIf i > 20 Then
                JunctionGraph.GRA_Curve(i - 1).Color = GraphPreference.GraphLineColor(i - 20)
                JunctionGraph.GRA_Curve(i - 1).LineStyle.Thickness = 3
                JunctionGraph.GRA_Curve(i - 1).LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Dash
                JunctionGraph.GRA_Curve(i - 1).MarkerVisibility = DevExpress.Utils.DefaultBoolean.False
            End If
        Next

        ' The graph is modal and is disposed as soon as it is closed.
        JunctionGraph.ShowDialog()
        JunctionGraph.Dispose()

    End Sub
End Class
