Option Compare Text

Imports DevExpress.XtraCharts

Partial Friend Class Pump_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iSpecWinCurveData
    Implements iCommonJunctionTransientform


    Public WithEvents BTN_UpdateGraph_Pump As System.Windows.Forms.Button
    Public WithEvents TAB_Curve_EfficiencyGraph As AFTTabPage

    Private Sub RevealAndPlace4QOPTrackbar()

        ' While the form is loading, the trackbar and its panel are hidden instead of placed.
        If Not LoadFlag Then

            If FormUsage = specwinUsageEnum.specwinUsageGlobalEdit Then Exit Sub
            ' With no four-quadrant points or a "None" data source, the trackbar keeps whatever
            ' visibility it already had.
            If FormJctObj.JPump.FourQuadData.NumDataPoints < 1 Or _
                CMB_FourQuadDataSource.AFTListSelectedNameText.Contains("None") Then
                Exit Sub
            End If


            'Added Trackbar for 4QOP line
            TRK_4QOP.Visible = True
            PNL_4QOP.Visible = True

            TRK_4QOP.Width = GRA_Curve.Width
            TRK_4QOP.Left = GRA_Curve.Left
            ' This sits the trackbar 2 pixels above the bottom edge of the graph.
            TRK_4QOP.Top = GRA_Curve.Height - TRK_4QOP.Height - 2
            'Ensure that the transient 4QOP line does not overlay the trackbar
            GRA_Curve.Padding.Bottom = TRK_4QOP.Height
            GRA_Efficiency.Padding.Bottom = TRK_4QOP.Height
            GRA_NPSHR.Padding.Bottom = TRK_4QOP.Height

            'Ensure that the trackbar belongs to the correct tab.
            Select Case TAB_Curve.SelectedIndex
                Case 0 'Pump Graph Tab
                    ' Adding a control to a new parent removes it from its old one, so this moves
                    ' the trackbar off the other tab's graph. Tabs other than 0 and 2 leave the
                    ' parent unchanged.
                    GRA_Curve.Controls.Add(TRK_4QOP)
                    pnl_Tab_Curve_PumpGraph.Controls.Add(PNL_4QOP)

                Case 2 'Efficiency Tab
                    GRA_Efficiency.Controls.Add(TRK_4QOP)
                    pnl_TAB_Curve_EfficiencyGraph.Controls.Add(PNL_4QOP)

            End Select
            PNL_4QOP.Location = New Point(BTN_UpdateGraph_Pump.Right + 5, BTN_UpdateGraph_Pump.Top - 9)
            'Configure the Textbox that shows trackbar location
            TXT_4QOP_OP.BringToFront()
            TXT_4QOP_OP.Width = 47

            Dim MinX As Integer
            ' An axis with no range reports NaN, so the minimum falls back to 0.
            If GRA_Curve.AxisX.WholeRange.MinValue.ToString <> "NaN" Then
                MinX = CInteger(CStr(GRA_Curve.AxisX.WholeRange.MinValue), False)
            Else
                MinX = 0
            End If

            Dim MaxX As Integer
            'If the power graph is visible, the track bar is applicable to the efficiency graph, thus changes 
            'the trackbar's range based on this graph
            If TAB_Curve.SelectedTabPage Is TAB_Curve_EfficiencyGraph And FormJctObj.JPump.PowerType = 1 Then
                MaxX = CInt(Math.Floor(FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).MaxGraphX))
            Else
                If GRA_Curve.AxisX.WholeRange.MaxValue.ToString <> "NaN" Then
                    ' Index 0 is skipped, and the loop keeps the last point near zero, not the
                    ' first.
                    For i As Integer = 1 To GRA_Curve.Series(0).Points.Count - 1
                        If NearRealNumbers(GRA_Curve.Series(0).Points(i).Values(0), 0.01, 0.001) Then
                            'Found the Zero point, return X value
                            MaxX = CInt(GRA_Curve.Series(0).Points(i).Argument)
                        End If
                    Next
                    ' If no later point is near zero, or the match has a non-positive argument,
                    ' the configured graph maximum is used instead.
                    If MaxX <= 0 Then
                        MaxX = CInt(Math.Floor(FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).MaxGraphX))
                    End If
                Else
                    MaxX = 1
                End If
            End If


            'Establishes the maximum and minimum values for the trackbar and executes the event procedure that updates its value.
            TRK_4QOP.Minimum = If(MinX < TRK_4QOP.Maximum, MinX, TRK_4QOP.Maximum - 1)
            ' Each bound is kept at least 1 away from the other's current value, so the range is
            ' never empty. For example, with Maximum 10, a MinX of 15 gives Minimum 9.
            TRK_4QOP.Maximum = If(MaxX > TRK_4QOP.Minimum, MaxX, TRK_4QOP.Minimum + 1)
            ' A negative tested point means it is unset. It defaults to half the graph maximum, so
            ' 250 gives 125.
            If FormJctObj.JPump.FourQuadEntry_TransformTestedOP < 0 Then FormJctObj.JPump.FourQuadEntry_TransformTestedOP = CSng(Math.Floor(FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).MaxGraphX / 2))
            TXT_4QOP_OP.Text = CStr(FormJctObj.JPump.FourQuadEntry_TransformTestedOP)
            Me.SetSSOPValueOnTrackbar(MaxX)

            'Obtains point coordinates on trackbar in terms of the graph's values on the X axis
            Dim TrackBarPointCoordinatesStart, TrackBarPointCoordinatesStop As ControlCoordinates
            If TAB_Curve.SelectedTabPage Is TAB_Curve_EfficiencyGraph Then
                TrackBarPointCoordinatesStart = DirectCast(GRA_Efficiency.Diagram, XYDiagram).DiagramToPoint(GRA_Efficiency.AxisX.WholeRange.MinValue, GRA_Efficiency.AxisY.WholeRange.MinValue)
                TrackBarPointCoordinatesStop = DirectCast(GRA_Efficiency.Diagram, XYDiagram).DiagramToPoint(MaxX, GRA_Efficiency.AxisY.WholeRange.MaxValue)
            Else
                TrackBarPointCoordinatesStart = DirectCast(GRA_Curve.Diagram, XYDiagram).DiagramToPoint(GRA_Curve.AxisX.WholeRange.MinValue, GRA_Curve.AxisY.WholeRange.MinValue)
                TrackBarPointCoordinatesStop = DirectCast(GRA_Curve.Diagram, XYDiagram).DiagramToPoint(MaxX, GRA_Curve.AxisY.WholeRange.MaxValue)
            End If

            'Places the position and length of the trackbar on the active graph
            TRK_4QOP.Left = TrackBarPointCoordinatesStart.Point.X
            ' The width spans MinValue to MaxX in pixels, so the slider's ends line up with the
            ' graph's X range.
            TRK_4QOP.Width = TrackBarPointCoordinatesStop.Point.X - TrackBarPointCoordinatesStart.Point.X

        Else
            TRK_4QOP.Visible = False
            PNL_4QOP.Visible = False
        End If

    End Sub

End Class
