' Drives several parts of the pump form: the four-quadrant operating-point trackbar, the periodic
' (positive displacement) flow graph, the rated-speed labels, the startup speed-reference options,
' and messages that explain why some options are disabled. UpdatePeriodicFlowGraph is the main
' path. It validates the text boxes for the simple or detailed periodic option, converts units,
' samples one rotation in one-degree steps, and plots flow against time on GRA_Periodic. In
' detailed mode it also writes the average flow back into the flow text box. The handlers share
' FormJctObj.JPump and the LoadFlag and FromTabSpecsPageChangedEvent flags. Those flags stop
' transient events from firing while the form is loading or changing tabs.
Option Compare Text
Option Strict Off
Option Explicit On
Imports Northwoods.Go
Imports DevExpress.XtraCharts

Partial Friend Class Pump_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm, iSpecWinCurveData, iCommonJunctionTransientform


    ''' <summary>
    ''' Only series whose legend text is "SPC" or "4QC" get a custom marker: a 20x3 pixel bar filled
    ''' with the series' legend colour. Setting DisposeLegendMarkerImage to True makes the chart
    ''' dispose of the bitmap after drawing it, so this handler never disposes it.
    ''' </summary>
    Private Sub GRA_Head_CustomDrawSeries(ByVal sender As Object, ByVal e As DevExpress.XtraCharts.CustomDrawSeriesEventArgs)
        If (e.LegendText = "SPC") Or (e.LegendText = "4QC") Then
            Dim ImageSize As New Rectangle(0, 0, 20, 3)
            Dim ReturnImage As New Bitmap(20, 3)
            ' The Using block disposes the Graphics, but the brush is a separate object, so it is
            ' disposed by hand before the block ends.
            Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(ReturnImage)
                Dim brush As Brush = New SolidBrush(e.LegendDrawOptions.Color)
                g.FillRectangle(brush, ImageSize)
                brush.Dispose()
            End Using
            e.LegendMarkerImage = ReturnImage
            e.DisposeLegendMarkerImage = True
        End If
    End Sub

#Region "GetMaxMinYValuesFromMC"
    ''' <summary>
    ''' Get Max and Min Y values from MC data using data as reference
    ''' </summary>
    ''' <param name="data">Rawdata reference</param>
    ''' <param name="max">Max Y value</param>
    ''' <param name="min">Min Y value</param>
    ''' <remarks></remarks>
    Private Sub GetMaxMinYValuesFromMC(ByVal data As RawDataSet, ByRef max As Double, ByRef min As Double)
        ' Starting max at the smallest Double and min at the largest means the first value read
        ' replaces both.
        max = Double.MinValue
        min = Double.MaxValue

        Try
            Dim dataNumDataPoints As Integer = data.NumDataPoints
            ' Reads column 1 of the data at indices 0 through NumDataPoints inclusive. Any
            ' exception from YValue sends both results to -1 in the Catch block.
            For i As Integer = 0 To dataNumDataPoints
                If data.YValue(i, 1) < min Then
                    min = data.YValue(i, 1)
                End If
                If data.YValue(i, 1) > max Then
                    max = data.YValue(i, 1)
                End If
            Next
        Catch ex As Exception
            max = -1
            min = -1
        End Try

        ' If no value was ever compared, the seeds are still in place, so each bound is reported
        ' as -1. The same -1 is used when an exception occurs.
        If max = Double.MinValue Then
            max = -1
        End If
        If min = Double.MaxValue Then
            min = -1
        End If

    End Sub


#End Region

#Region "4Q Trackbar"

    ''' <summary>
    ''' While the thumb is dragged, only the text box follows the value. The pump object and the
    ''' graphs are updated only in the MouseUp handler below.
    ''' </summary>
    Private Sub TRK_4QOP_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TRK_4QOP.ValueChanged
        TXT_4QOP_OP.Text = TRK_4QOP.Value


    End Sub

    ''' <summary>
    ''' On release, the value is stored as the tested operating point, and then both four-quadrant
    ''' graphs are redrawn.
    ''' </summary>
    Private Sub TRK_4QOP_mouseup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TRK_4QOP.MouseUp
        TXT_4QOP_OP.Text = TRK_4QOP.Value

        FormJctObj.JPump.FourQuadEntry_TransformTestedOP = TRK_4QOP.Value

        ' A zero operating point is replaced by half the trackbar maximum, rounded down; for
        ' example, Maximum 15 gives 7. The corrected value is then stored on the pump again, so
        ' the stored value is never 0. Setting Value raises ValueChanged, which rewrites the same
        ' number into the text box.
        If TRK_4QOP.Value = 0 Then
            TXT_4QOP_OP.Text = System.Math.Floor(TRK_4QOP.Maximum / 2)
            TRK_4QOP.Value = Math.Floor(TRK_4QOP.Maximum / 2)

            'Change Operating Point Values
            FormJctObj.JPump.FourQuadEntry_TransformTestedOP = TRK_4QOP.Value
        End If

        ' Update Four Quadrant Graphs
        DrawPumpCurveWith4Q(1)
        ' Graphs 1 and 2 are redrawn only after the operating point is final, so both reflect the
        ' same value.
        DrawPumpCurveWith4Q(2)

    End Sub

#End Region

#Region "4QC TrackBar"

    ''' <summary>
    ''' Acts only after loading is done, when a form object exists, the transform type is 1 and the
    ''' four-quadrant model is selected. Tab 0 moves the trackbar and its panel onto the pump curve
    ''' graph, and tab 2 moves them onto the efficiency graph. Other tabs leave them where they are,
    ''' but RevealAndPlace4QOPTrackbar still runs.
    ''' </summary>
    Private Sub GRA_Curve_SelectedTabChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (LoadFlag = False) Then
            If Not FormJctObj Is Nothing Then
                If (FormJctObj.JPump.FourQuadEntry_TransformType = 1) And (OPT_HydroModel_4Q.Checked) Then
                    Select Case TAB_Curve.SelectedIndex
                        Case 0
                            'Place Controls
                            GRA_Curve.Controls.Add(TRK_4QOP)
                            pnl_Tab_Curve_PumpGraph.Controls.Add(PNL_4QOP)
                        Case 2
                            'Place Controls
                            GRA_Efficiency.Controls.Add(TRK_4QOP)
                            pnl_TAB_Curve_EfficiencyGraph.Controls.Add(PNL_4QOP)
                    End Select
                    Call RevealAndPlace4QOPTrackbar()
                End If
            End If
        End If

    End Sub

#End Region


#Region "4. Pump Behavior and Curve Data... Periodic Methods"

    ''' <summary>
    ''' Rebuilds GRA_Periodic from the periodic inputs. On any failed check, the graph is emptied
    ''' and the method exits. Otherwise it computes flow for each degree of one rotation, with the
    ''' simple or detailed flow function, and plots it against elapsed time at the entered rpm.
    ''' </summary>
    Private Sub UpdatePeriodicFlowGraph()

        ' In EXE_Mode a runtime error skips to the next statement, so a failed conversion leaves
        ' that variable at its default instead of stopping the method.
        If EXE_Mode Then On Error Resume Next

        'Declare variables used by both OK and validate button
        Dim fFlowPressure As Single
        Dim iPumpHeads As Integer
        Dim fSpeedFraction As Single
        Dim fPumpRotationSpeed As Single
        Dim sFlowPressureUnits As String
        Dim fBore As Single, fStroke As Single, fRodLength As Single
        Dim fFlowRateUnitsConversionConstant As Single
        Dim bInputDataOK As Boolean
        ' With both factors at 1, iDivideInto is 360*1/1 = 360. The arrays then hold indices 0 to
        ' 360, which is 361 samples, one per degree from 0 to 360 inclusive.
        Dim iPeriodicQAngleFactor As Integer = 1  ' in radius
        Dim iPeriodicUnits As Integer = 1         ' in seconds
        Dim iDivideInto As Integer = CInt(360 * iPeriodicQAngleFactor / iPeriodicUnits)
        Dim fPeriodicFlowRate(iDivideInto) As Single
        Dim fPeriodicSpeed(iDivideInto) As Single
        Dim fPeriodicUnitTime(iDivideInto) As Single
        Dim i As Integer

        'Initialize
        bInputDataOK = True

        'Validate window entry data and set variables if OK
        If OPT_FixedCond_Periodic_Simple.Checked Then
            ' Simple mode requires a numeric flow, a head count and a numeric rpm. Detailed mode
            ' requires heads, rpm, bore, stroke and rod length, but not the flow box, because
            ' detailed mode writes the average flow into that box itself. If neither option is
            ' checked, the input is rejected.
            If TXT_AssignedFlowPressure.Text.Length = 0 Or (Not IsNumeric(TXT_AssignedFlowPressure.Text)) Then
                bInputDataOK = False
            ElseIf CMB_NumHeads.SelectedItem Is Nothing Then
                bInputDataOK = False
            ElseIf TXT_FixedCond_PeriodicRPM.Text.Length = 0 Or (Not IsNumeric(TXT_FixedCond_PeriodicRPM.Text)) Then
                bInputDataOK = False
            End If

        ElseIf OPT_FixedCond_Periodic_Detailed.Checked Then
            If CMB_NumHeads.SelectedItem Is Nothing Then
                bInputDataOK = False
            ElseIf TXT_FixedCond_PeriodicRPM.Text.Length = 0 Or (Not IsNumeric(TXT_FixedCond_PeriodicRPM.Text)) Then
                bInputDataOK = False
            ElseIf TXT_Bore.Text.Length = 0 Or (Not IsNumeric(TXT_Bore.Text)) Then
                bInputDataOK = False
            ElseIf TXT_Stroke.Text.Length = 0 Or (Not IsNumeric(TXT_Stroke.Text)) Then
                bInputDataOK = False
            ElseIf TXT_RodLength.Text.Length = 0 Or (Not IsNumeric(TXT_RodLength.Text)) Then
                bInputDataOK = False
            End If
        Else
            bInputDataOK = False
        End If

        If bInputDataOK Then

            'Set variables
            fFlowPressure = CSingle(TXT_AssignedFlowPressure.Text)
            sFlowPressureUnits = CMB_FlowPressureUnits.Text
            iPumpHeads = CInteger(CMB_NumHeads.SelectedItem)
            fPumpRotationSpeed = CSingle(TXT_FixedCond_PeriodicRPM.Text)
            ' Speed is entered as a percent, so 80 becomes a fraction of 0.8.
            fSpeedFraction = CSingle(TXT_Speed.Text) / 100

            'Check variables which can be checked
            If iPumpHeads < 0 Then
                bInputDataOK = False
            ElseIf fPumpRotationSpeed <= 0 Then
                bInputDataOK = False
            ElseIf fSpeedFraction < 0 Then
                bInputDataOK = False
            End If

        End If

        ' The units check runs even if earlier checks failed, so a rejected input can also fail
        ' here without changing the outcome.
        If Not (UnitsExist(sFlowPressureUnits)) Then
            bInputDataOK = False
        End If

        If bInputDataOK Then

            If OPT_FixedCond_Periodic_Simple.Checked Then

                'Check vars
                If fFlowPressure <= 0 Then
                    bInputDataOK = False
                End If

            ElseIf OPT_FixedCond_Periodic_Detailed.Checked Then

                'Set vars
                fBore = CSingle(TXT_Bore.Text) * Convert_To_Feet(CMB_BoreUnits.SelectedItem.ToString)
                fStroke = CSingle(TXT_Stroke.Text) * Convert_To_Feet(CMB_StrokeUnits.SelectedItem.ToString)
                fRodLength = CSingle(TXT_RodLength.Text) * Convert_To_Feet(CMB_RodLengthUnits.SelectedItem.ToString)

                'Check vars
                If fBore < 0 Then
                    bInputDataOK = False
                ElseIf fStroke < 0 Then
                    bInputDataOK = False
                ElseIf fRodLength < 0 Then
                    bInputDataOK = False
                End If

                'Set vars
                If OPT_Type_MassFlowFixed.Checked Then
                    If UnitsExist(SystemData.DensityUnits) Then
                        fFlowRateUnitsConversionConstant = Convert_from_lbm_s(sFlowPressureUnits) * SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
                    Else
                        bInputDataOK = False
                        ' Shows "-No Fluid-" in the flow box to tell the user why the graph will
                        ' be cleared.
                        TXT_AssignedFlowPressure.Text = "-No Fluid-"

                    End If
                Else
                    ' For volumetric flow, the constant is the Convert_From_CFS factor for the
                    ' selected units.
                    fFlowRateUnitsConversionConstant = Convert_From_CFS(sFlowPressureUnits)
                End If

            End If
        End If

        ' Clearing the series here keeps an old curve from staying on screen after its inputs have
        ' become invalid.
        If Not bInputDataOK Then
            GRA_Periodic.Series.Clear()
            Exit Sub
        End If

        'Calculate periodic vars
        For i = 0 To iDivideInto

            If OPT_FixedCond_Periodic_Simple.Checked Then

                ' The angle is i degrees converted to radians, so i = 90 gives about 1.5708. The
                ' simple function takes the entered flow, the number of heads and the speed
                ' fraction.
                fPeriodicFlowRate(i) = GetPDPumpPeriodicFlowUsingAngleSimple(fFlowPressure, iPumpHeads, CSng((i * iPeriodicUnits) * Math.PI / 180), fSpeedFraction)

            ElseIf OPT_FixedCond_Periodic_Detailed.Checked Then

                ' The detailed result is multiplied by the unit constant chosen above, so the
                ' plotted values are in the units shown in the flow-units box.
                fPeriodicFlowRate(i) = GetPDPumpPeriodicFlowUsingAngleDetailed(iPumpHeads, fBore, fStroke, fRodLength, fPumpRotationSpeed, _
                                                                               CSng((i * iPeriodicUnits) * Math.PI / 180), fSpeedFraction) * fFlowRateUnitsConversionConstant
            End If
            ' Despite its name, fPeriodicUnitTime holds the angle in radians, not a time.
            fPeriodicUnitTime(i) = CSng(((i * iPeriodicUnits) * Math.PI) / 180)
            ' Converts the angle to seconds: revolutions (angle divided by 2 pi) divided by rpm,
            ' times 60. For example, i = 180 at 1200 rpm gives 0.5 / 1200 * 60 = 0.025 s. A full
            ' turn at 60 rpm gives 1 s.
            fPeriodicSpeed(i) = CSng(((fPeriodicUnitTime(i) / (2 * System.Math.PI)) / (fPumpRotationSpeed)) * 60)
        Next

        ' Set to 1, the plot is time against flow. Values 0, 2 and 4 select other point pairs, and
        ' value 3 only has axis titles.
        Dim PeriodicGraphType As New Integer
        PeriodicGraphType = 1

        With GRA_Periodic
            .Series.Clear()

            'Add series to graph
            Dim GraphDataTitle As String = "New"
            ' All 361 points go into a single line series named "New".
            Dim NewSeries1 As New DevExpress.XtraCharts.Series(GraphDataTitle, ViewType.Line)

            For i = 0 To iDivideInto
                If PeriodicGraphType = 0 Then 'angle
                    Dim p As New PointF(CSng(fPeriodicUnitTime(i) * 180 / Math.PI), fPeriodicFlowRate(i))  'In degrees
                    NewSeries1.Points.Add(New DevExpress.XtraCharts.SeriesPoint(p.X, p.Y))
                ElseIf PeriodicGraphType = 1 Then 'time
                    Dim p As New PointF(CSng(fPeriodicSpeed(i)), fPeriodicFlowRate(i))
                    NewSeries1.Points.Add(New DevExpress.XtraCharts.SeriesPoint(p.X, p.Y))
                ElseIf PeriodicGraphType = 2 Then 'angle rad
                    Dim p As New PointF(CSng(fPeriodicUnitTime(i)), fPeriodicFlowRate(i))
                    NewSeries1.Points.Add(New DevExpress.XtraCharts.SeriesPoint(p.X, p.Y))
                ElseIf PeriodicGraphType = 4 Then 'angle vs time
                    Dim p As New PointF(CSng(fPeriodicSpeed(i)), CSng(fPeriodicUnitTime(i) * 180 / Math.PI))
                    NewSeries1.Points.Add(New DevExpress.XtraCharts.SeriesPoint(p.X, p.Y))
                End If
            Next i

            ' The series must be added before the default styles and axis ranges are set, because
            ' the ranges are read from the plotted data.
            .Series.Add(NewSeries1)
            .SetDefaultStyle(True)
            .SetDefaultLinesStyle()
            ' Widens the X range by 10% of its span and pins the minimum to 0. For example, 0 to
            ' 0.05 s becomes 0 to 0.055 s. The Y maximum gets the same 10% headroom, but the Y
            ' minimum is left alone.
            .AxisX.WholeRange.MaxValue += (.AxisX.WholeRange.MaxValue - .AxisX.WholeRange.MinValue) * 0.1
            .AxisX.WholeRange.MinValue = 0
            .AxisY.WholeRange.MaxValue += (.AxisY.WholeRange.MaxValue - .AxisY.WholeRange.MinValue) * 0.1

            'Set titles 
            If PeriodicGraphType = 0 Then 'angle
                .AxisX.Title.Text = "Angle (deg)"
                .AxisY.Title.Text = "Flow Rate (" & sFlowPressureUnits & ")"
            ElseIf PeriodicGraphType = 1 Then 'time
                .AxisX.Title.Text = "Time (sec)"
                .AxisY.Title.Text = "Flow Rate (" & sFlowPressureUnits & ")"
            ElseIf PeriodicGraphType = 2 Then 'angle rad
                .AxisX.Title.Text = "Angle (rads)"
                .AxisY.Title.Text = "Flow Rate (" & sFlowPressureUnits & ")"
            ElseIf PeriodicGraphType = 3 Then ' speed
                .AxisX.Title.Text = "Time (sec)"
                .AxisY.Title.Text = "Speed"
            ElseIf PeriodicGraphType = 4 Then ' angle vs time
                .AxisX.Title.Text = "Time (sec)"
                .AxisY.Title.Text = "Angle (deg)"
            End If

            'Get average flow and display
            If OPT_FixedCond_Periodic_Detailed.Checked Then
                Dim fAverageFlowRate As Single = GetAveragePDPumpFlow(iPumpHeads, fBore, fStroke, fRodLength, fPumpRotationSpeed, 1.0!) * fFlowRateUnitsConversionConstant
                ' The average is computed at a speed fraction of 1.0 and scaled by the same unit
                ' constant. It is shown with 0 decimals above 1000, 1 above 100, 2 above 10 and 3
                ' otherwise, so 250.44 displays as 250.4.
                TXT_AssignedFlowPressure.Text = FormatNumber(fAverageFlowRate, IIf(fAverageFlowRate > 1000, 0, IIf(fAverageFlowRate > 100, 1, IIf(fAverageFlowRate > 10, 2, 3))))
            End If
        End With


        With GRA_Periodic
            ' These axis settings come after the range adjustments. X has no side margins and
            ' starts at 0, while Y may exclude zero and uses automatic margins.
            .AxisX.WholeRange.SideMarginsValue = 0.0
            .AxisX.GridLines.Visible = True
            .AxisX.NumericScaleOptions.AutoGrid = True
            .AxisY.GridLines.Visible = True
            .AxisY.WholeRange.AlwaysShowZeroLevel = False
            .AxisY.NumericScaleOptions.AutoGrid = True
            .AxisY.WholeRange.AutoSideMargins = True
        End With

    End Sub
#End Region

#Region "Button drop down"

    Private Sub LBL_MCDisableInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBL_MCDisableInfo.Click
        ' Explains why the Standard Pump Curve option is disabled for trip or startup events, and
        ' which settings allow it.
        MsgBox("In order to use the Standard Pump Curve on a trip or startup event, reverse flow must be prevented. This can be accomplished by selecting 'Model Combined Check Valve and Pump' and ensuring close velocity >= 0." & vbCrLf & vbCrLf & _
                    "Alternatively, a trip or startup event with a Standard Pump Curve Hydraulic Model and without a Combined Check Valve may be simulated (without inertial data) by using the 'Speed vs. Time' event.", _
                    MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, AFTAppName)
    End Sub

    Private Sub BTN_CopySet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_CopySet.Click
        ' Copies the data of the periodic graph, passing Nothing for the second argument.
        Graphics.CopyGraphData(GRA_Periodic, Nothing)
    End Sub

    Private Sub BTN_CopyImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_CopyImage.Click
        ' Copies the periodic graph itself, not its data.
        Graphics.CopyGraph(GRA_Periodic)
    End Sub

#End Region

#Region "Ineria Calculations"

    ''' <summary>
    ''' When the estimated inertia option is active, re-raises its CheckedChanged handler so that
    ''' handler runs again with the newly chosen rotation units.
    ''' </summary>
    Private Sub CMB_InertRotUnits_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_InertRotUnits.DropDownClosed
        If (OPT_InertRot_Estimated.Checked) Then
            OPT_InertRot_Estimated_CheckedChanged(Me, New EventArgs())
        End If
    End Sub


#End Region

#Region "Speed Info Changed"

    ''' <summary>
    ''' The automatic four-quadrant handler is re-run only if that option is checked and the speed
    ''' parses as a positive number. It receives Nothing for both sender and arguments.
    ''' </summary>
    Private Sub TXT_Inert_PumpSpeed_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Inert_PumpSpeed.LostFocus
        Dim fTXTSpeed As Single = -1

        If OPT_HydroModel_4Q_Automatic.Checked AndAlso _
           Single.TryParse(TXT_Inert_PumpSpeed.Text, fTXTSpeed) AndAlso fTXTSpeed > 0 Then
            OPT_HydroModel_4Q_Automatic_CheckedChanged(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the inertia and four-quadrant enable states around the text update. The rated
    ''' speed is mirrored into the viscosity and startup labels, and an empty box shows "Undefined".
    ''' </summary>
    Private Sub TXT_Inert_PumpSpeed_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Inert_PumpSpeed.TextChanged
        SetEstTotalRotInertiaEnableState()

        If Not String.IsNullOrEmpty(TXT_Inert_PumpSpeed.Text) Then
            LBL_Visc_RatedRPM.Text = TXT_Inert_PumpSpeed.Text
        Else
            LBL_Visc_RatedRPM.Text = "Undefined"
        End If

        If Not String.IsNullOrEmpty(TXT_Inert_PumpSpeed.Text) Then
            LBL_Trans_Startup_RatedSpeed.Text = "(" & TXT_Inert_PumpSpeed.Text & "  rpm)"
        Else
            LBL_Trans_Startup_RatedSpeed.Text = "(Undefined)"
        End If

        SetFourQuadrantModelEnableState()
    End Sub

#End Region

#Region "Label/Text Click/change"

    ''' <summary>
    ''' Builds a numbered list of the reasons the inertia estimate is unavailable, with iCount
    ''' numbering each reason as it is added. Pump-as-turbine exits early with a single message. The
    ''' list is shown whether or not any reason was found.
    ''' </summary>
    Private Sub LBL_EstDisableInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBL_EstDisableInfo.Click
        Dim msg As String
        Dim iCount As Integer
        Dim idx As Integer
        Dim prpPump As Pump
        Dim upstreamPipe As Pipe_Cls
        Dim curSpeedText As TextBox
        Dim fSpeed As Single


        If OPT_Category_PAT.Checked Then
            ShowMessage("Estimated Total Rotating Inertia is not available for Pump as Turbine", MessageBoxButtons.OK, MessageBoxIcon.Information, Me)
            Exit Sub
        End If

        msg = "The Total Rotating Inertia cannot be estimated for the following reasons:" & vbNewLine
        iCount = 1

        idx = FormJctObj.GetUpstreamPipeIndex
        prpPump = FormJctObj.JPump

        With SystemData
            ' When VariableProperties is 1, density is read from the upstream pipe, which must
            ' exist (index above 0). Otherwise the system density and its units are checked.
            If .VariableProperties = 1 Then
                If idx > 0 Then
                    upstreamPipe = PipeObj(idx)
                    'SYSTEM DENSITY NOT DEFINED
                    If upstreamPipe.FluidDensity < 0 Or Not UnitsExist(upstreamPipe.FluidDensityUnits) Then
                        msg = msg & vbNewLine & iCount.ToString & ". System fluid must be defined."
                        iCount = iCount + 1
                    End If
                    upstreamPipe = Nothing

                Else
                    msg = msg & vbNewLine & iCount.ToString & ". An upstream pipe must be attached to this pump junction."
                    iCount = iCount + 1
                End If
            Else
                'SYSTEM DENSITY NOT DEFINED
                If .Density < 0 Or Not UnitsExist(.DensityUnits) Then
                    msg = msg & vbNewLine & iCount.ToString & ". System fluid must be defined."
                    iCount = iCount + 1
                End If
            End If

        End With
        With prpPump
            ' Curve checks are either/or: missing curve data hides the efficiency message, so at
            ' most one curve reason is listed.
            If .CurrentConfig <= 0 Then
                msg = msg & vbNewLine & iCount.ToString & ". Standard " & If(OPT_Category_PAT.Checked, "Turbine", "Pump") & " Curve data is not entered. (click 'Enter Curve Data...')"
                iCount = iCount + 1
            ElseIf Not .EfficiencyDataExists(0) Then
                msg = msg & vbNewLine & iCount.ToString & ". Standard " & If(OPT_Category_PAT.Checked, "Turbine", "Pump") & " Curve efficiency/power data is not entered. (click 'Enter Curve Data...')"
                iCount = iCount + 1
            End If

            ' The speed box checked is the turbine box for pump-as-turbine and the pump box
            ' otherwise. Only a parse failure adds a reason, so a value of 0 or a negative value
            ' passes this check.
            curSpeedText = If(OPT_Category_PAT.Checked, TXT_PAT_RatedTurbineSpeed, TXT_Inert_PumpSpeed)
            If Not Single.TryParse(curSpeedText.Text, fSpeed) Then
                msg = msg & vbNewLine & iCount.ToString & ". Rated " & If(OPT_Category_PAT.Checked, "Turbine", "Pump") & " Speed value is not entered."
                iCount = iCount + 1
            End If
        End With
        prpPump = Nothing


        ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Me)

    End Sub
    ''' <summary>
    ''' Explains why the four-quadrant model is unavailable. A controlled (variable speed) pump gets
    ''' one message and stops. Otherwise, missing curve or efficiency data, an unparsable rated
    ''' speed and a missing upstream pipe are each listed, numbered in order.
    ''' </summary>
    Private Sub LBL_4QDisableInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBL_4QDisableInfo.Click
        Dim msg As String
        Dim iCount As Integer
        Dim fSpeed As Single

        If OPT_Speed_Variable.Checked Then
            ShowMessage("Four Quadrant Curve cannot be used when Controlled Pump is selected.")
            ' Code should not flow into subsequent validation steps after the above call to ShowMessage(…)
            Exit Sub
        Else

            msg = "The Four Quadrant model cannot be selected for the following reasons:" & vbNewLine
            iCount = 1

            With FormJctObj.JPump
                If .CurrentConfig <= 0 Then
                    msg = msg & vbNewLine & iCount.ToString & ". Standard Pump Curve data is not entered. (click 'Enter Curve Data...')"
                    iCount = iCount + 1
                ElseIf Not .EfficiencyDataExists(0) Then
                    msg = msg & vbNewLine & iCount.ToString & ". Standard Pump Curve efficiency/power data is not entered. (click 'Enter Curve Data...')"
                    iCount = iCount + 1
                End If
            End With

            If Not Single.TryParse(TXT_Inert_PumpSpeed.Text, fSpeed) Then
                msg = msg & vbNewLine & iCount.ToString & ". Rated Pump Speed value is not entered."
                iCount = iCount + 1
            End If

            ' An index of 0 or less is treated as no upstream pipe.
            If FormJctObj.GetUpstreamPipeIndex <= 0 Then
                msg = msg & vbNewLine & iCount.ToString & ". An upstream pipe must be attached to this pump junction (this is only required to draw the Four Quadrant Comparison Curve)."
                iCount = iCount + 1
            End If

            ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Me)

        End If

    End Sub


#End Region

#Region "Rad Trans"

    ''' <summary>
    ''' CheckedChanged fires on both the button losing the check and the one gaining it, so the
    ''' early exit means only the newly checked option does the work. The shaft option disables both
    ''' the rated-speed label and the synchronous rpm box. Transient events fire only when the form
    ''' is not loading and the change did not come from a tab change.
    ''' </summary>
    Private Sub OPT_Trans_StartupSpeedShaft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Trans_StartupSpeedShaft.CheckedChanged
        If (OPT_Trans_StartupSpeedShaft.Checked = False) Then Exit Sub

        LBL_Trans_Startup_RatedSpeed.Enabled = False
        LoadTransientGridHeaders()
        ToggleHighlightTwice()

        TXT_Trans_StartupSpeedSyncRPM.Enabled = False
        If LoadFlag = False And FromTabSpecsPageChangedEvent = False Then
            Call FireStartTransientRadioButtonEvents()
        End If

        TXT_Trans_StartupSpeedSyncRPM.Enabled = False
    End Sub
    ''' <summary>
    ''' The rated pump option enables the label and refreshes its text from the rated pump speed
    ''' box, the same way the speed TextChanged handler does, so the label is current when the
    ''' option is chosen.
    ''' </summary>
    Private Sub OPT_Trans_StartupSpeedRatedPump_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Trans_StartupSpeedRatedPump.CheckedChanged
        If (OPT_Trans_StartupSpeedRatedPump.Checked = False) Then Exit Sub

        LBL_Trans_Startup_RatedSpeed.Enabled = True
        If Not String.IsNullOrEmpty(TXT_Inert_PumpSpeed.Text) Then
            LBL_Trans_Startup_RatedSpeed.Text = "(" & TXT_Inert_PumpSpeed.Text & "  rpm)"
        Else
            LBL_Trans_Startup_RatedSpeed.Text = "(Undefined)"
        End If

        LoadTransientGridHeaders()
        ToggleHighlightTwice()

        If LoadFlag = False And FromTabSpecsPageChangedEvent = False Then
            Call FireStartTransientRadioButtonEvents()
        End If

        TXT_Trans_StartupSpeedSyncRPM.Enabled = False
    End Sub
    ''' <summary>
    ''' The synchronous motor option enables the rpm box and moves focus there after the transient
    ''' events, so the user can type the synchronous speed at once.
    ''' </summary>
    Private Sub OPT_Trans_StartupSpeedSyncMotor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Trans_StartupSpeedSyncMotor.CheckedChanged
        If (OPT_Trans_StartupSpeedSyncMotor.Checked = False) Then Exit Sub

        LBL_Trans_Startup_RatedSpeed.Enabled = False

        LoadTransientGridHeaders()

        TXT_Trans_StartupSpeedSyncRPM.Enabled = True

        ToggleHighlightTwice()


        If LoadFlag = False And FromTabSpecsPageChangedEvent = False Then
            Call FireStartTransientRadioButtonEvents()
        End If

        TXT_Trans_StartupSpeedSyncRPM.Enabled = True
        TXT_Trans_StartupSpeedSyncRPM.Focus()

    End Sub


#End Region

#Region "Helper Button"
    ''' <summary>
    ''' Help text on when a Four Quadrant Curve is needed and on the automatic selection, linked to
    ''' the simulated performance curve help topic.
    ''' </summary>
    Private Sub BTN_Help_4Q_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Help_4Q.Click
        ShowMessage("Accurately accounting for operation outside the Standard Pump Curve region requires a Four Quadrant Curve. This includes operation in reverse flow and rotation, as well as past runout flow." & vbNewLine & vbNewLine &
                    "The Standard Pump Curve can be used to estimate reverse flow in some cases, but for any significant or sustained reverse flow a Four Quadrant Curve is necessary." & vbNewLine & vbNewLine & _
                    "Typical use of a Four Quadrant model involves estimating the behavior of the pump in all regions – if reverse flow is never encountered, the Standard Pump Curve is more accurate." & vbNewLine & vbNewLine &
                    "The ""Automatically Selected"" option uses an estimate of specific speed to choose a Four Quadrant Curve. This assumes the impeller is at maximum diameter and the pump is a single stage. It is recommended that the user visually review to verify that the selected Four Quadrant Curve qualitatively matches the Standard Pump Curve in the normal zone of operation.",
                    MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpEnum.Simulated_Performance_Curve)
    End Sub

    ''' <summary>
    ''' Help text saying the pump behaviour diagram and graphs are qualitative, with no help topic
    ''' attached.
    ''' </summary>
    Private Sub BTN_Help_PumpBehavior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Help_PumpBehavior.Click
        ShowMessage("This visual representation shows the possible flow and rotation through the pump with the current settings. The indication of reverse flow or rotation in this diagram does not guarantee they will occur during the transient." & vbNewLine & vbNewLine &
            "Similarly, the 'Quadrants Used' or 'Hydraulic Characteristics' graphs are only a qualitative indication of which data are used during simulation.",
            MessageBoxButtons.OK, MessageBoxIcon.Information, Me)
    End Sub

    ''' <summary>
    ''' Help text on motor or driver torque data and the choice of speed reference, linked to the
    ''' transient data help topic.
    ''' </summary>
    Private Sub BTN_Help_TransData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Help_TransData.Click
        ShowMessage("The torque applied to the shaft by the Motor or Driver must be known at all speeds." & vbNewLine & vbNewLine &
                    "Note that this is NOT pump torque, which increases unbounded." & vbNewLine & vbNewLine &
                    "Motor or Driver torque starts at a large non-zero value, and drops to zero at maximum speed." & vbNewLine & vbNewLine &
                    "It is most common that synchronous motor manufacturers supply torque information vs. percent of synchronous speed. Be careful with the selection of speed reference, as Rated Pump Speed is not the same as Rated Synchronous speed.",
                    MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpEnum.Transient_Data)
    End Sub
    ''' <summary>
    ''' Help text on total rotating inertia and sensitivity testing of the estimate, linked to the
    ''' rotating inertia help topic.
    ''' </summary>
    Private Sub BTN_Help_Inertia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Help_Inertia.Click
        ShowMessage("To accurately account for speed changes during a trip or startup, an accurate value of total rotating inertia is required." & vbNewLine & vbNewLine &
                    "This value must include the rotating inertia of all rotating components – the motor rotor, shaft, impeller, entrained liquid, and any other connected components." & vbNewLine & vbNewLine &
                    "If this value is not available, an estimate can be made based on statistical analysis of common pumps and motors. If the system is sensitive to speed change it is recommended to carry out sensitivity tests from double to half of the estimated inertia value.",
                    MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpEnum.Total_Rotating_Inert)
    End Sub

#End Region

End Class
