' Redraws the form's chart of test-pipe data and, on request, of the same data scaled to other
' pipe diameters. UpdateGraph reads the test diameter and collects the target diameters: either
' one typed value, or up to ten distinct values that SetupUniqueDiameters gathers from the pipe
' objects. It then fetches the raw points and, when both flag groups are present, inserts the
' intersection of the two trend lines as an extra point marked with an X. It plots the raw series,
' one scaled series per target diameter and an optional Power Law or Bingham Plastic cross plot,
' then sets the axes and styles. The two methods share form-level state: UnscaledPipeID must be
' set before SetupUniqueDiameters runs, because it excludes that diameter, and NumUniqueDiameters
' and UniqueDiameters carry the result back.
Imports System.Math
Imports System.Array
Imports DevExpress.XtraSpreadsheet.Import.Xls
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraDialogs.Native
Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports Northwoods.Go.Geometries
Imports DevExpress.Utils

Imports PipeProject

Partial Friend Class HomogeneousScaleUp_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stops with a message and draws nothing further when the test diameter is not positive, when
    ''' fewer than two raw points exist, or when either flag group holds exactly one point. A
    ''' warning about the scale-up diameter can appear before those checks run.
    ''' </summary>
    Private Sub UpdateGraph()
        Dim SeriesIndex As Integer
        Dim XInterp() As Single
        Dim YInterp() As Single
        Dim XData() As Single
        Dim YData() As Single
        Dim JuncData() As Single
        Dim FlagData() As Integer
        Dim Xt(5) As Single
        Dim Pt(5) As Single
        Dim XA() As Single
        Dim PA() As Single
        Dim JuncA() As Single
        Dim JuncIndexA() As Integer
        Dim NumDataPts As Integer
        Dim Index As Integer
        Dim NumTransitions As Integer
        Dim Transitions() As Integer
        Dim LaminarOnly As Boolean
        Dim TurbulentOnly As Boolean
        Dim K As Integer
        Dim NumCrossPlotPoints As Integer
        Dim ErrorMessage As String
        Dim XTXA As Single
        Dim XTPA As Single
        Dim TotalSeries As Integer
        Dim Separator As String
        Dim Sort As Integer
        Dim DiameterValue As Single

        ' SeriesIndex starts at 1 for the raw series and grows by one per scale-up diameter. It
        ' later sizes Transitions, whose slot 1 holds the raw point count and slot Sort+1 the
        ' point count of each scaled curve.
        SeriesIndex = 1

        GRA_Curve.Series.Clear()
        LBL_GraphTransitionNote.Visible = False

        ' The test diameter is converted to feet here because SetupUniqueDiameters compares pipe
        ' diameters in feet against it. Text that CSingle cannot parse raises an exception instead
        ' of reaching the positive check below.
        UnscaledPipeID = CSingle(TXT_InnerDiameter.Text) * Units_Mod.Convert_To_Feet(CMB_InnerDiameterUnits.Text)

        NumUniqueDiameters = 0

        If CHK_ScaleupPlots.Checked = True Then
            If OPT_PlotScaleUp_Single.Checked = True Then
                ' A zero or negative typed scale-up diameter only shows a warning. The raw graph
                ' is still drawn with NumUniqueDiameters left at zero, which skips the scale-up
                ' block.
                If CSingle(TXT_GraphID.Text) <= 0 Then
                    ErrorMessage = "Data not entered for Scale-up Diameter. No Scale-up data plotted."
                    ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                Else
                    Incr(SeriesIndex)
                    NumUniqueDiameters = 1
                    ' UniqueDiameters is used from index 1, so one diameter needs an upper bound
                    ' of 1 and slot 0 stays unused.
                    ReDim UniqueDiameters(NumUniqueDiameters)
                    UniqueDiameters(NumUniqueDiameters) = CSingle(TXT_GraphID.Text) * Units_Mod.Convert_To_Feet(CMB_GraphIDUnits.Text)
                End If
            ElseIf OPT_PlotScaleUp_Multiple.Checked = True Then
                ' SetupUniqueDiameters reads the UnscaledPipeID assigned above, so it must run
                ' after that assignment.
                SetupUniqueDiameters()
                SeriesIndex = SeriesIndex + NumUniqueDiameters
            End If
        End If

        If UnscaledPipeID <= 0 Then
            ErrorMessage = "Data not entered for Test Pipe Diameter. Cannot create graph."
            ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            ' Sends the user to the raw-data tab and focuses the diameter box only if it can take
            ' focus.
            TAB_Data.SelectedTab = TAB_RawData
            With TXT_InnerDiameter
                If .Visible = True And .Enabled = True Then .Focus()
            End With
            Exit Sub
        End If

        With GRA_Curve
            .Series.Clear()

            'INITIAL CALCULATION OF UNTRANSISTION (ERRONEOUS) DATA

            CalculateRawDataGraphPoints(NumDataPts, XData, YData, JuncData, FlagData, Index, XInterp, YInterp)

            ' CalculateRawDataGraphPoints returns the point count, XData/YData, junction values
            ' and per-point flags. It also returns, in Index, the count used as NumTurbulent, and
            ' fills XInterp/YInterp as a parallel set that feeds the scale-up.
            If NumDataPts <= 1 Then
                ErrorMessage = "At least two valid data points are needed for scaled data. Cannot create graph."
                ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                TAB_Data.SelectedTab = TAB_RawData
                Exit Sub
            End If

            NumTurbulent = Index

            ' NumTransitions counts the points outside the turbulent group. It is also the index
            ' after which the trend-line intersection is inserted.
            NumTransitions = NumDataPts - NumTurbulent
            ' The first matching case wins, so with two points and one turbulent, Case 1 catches
            ' it before Case NumDataPts - 1. Both single-point cases are rejected because the
            ' intersection below needs two points on each side (K-2 and K+1 must exist). Example:
            ' NumDataPts 5 with NumTurbulent 3 gives NumTransitions 2 and falls to Case Else.
            Select Case NumTurbulent
                Case 1
                    ErrorMessage = "Cannot have a single turbulent data point because turbulent interpolation cannot be performed with a single point. Either add more turbulent data points are make the turbulent point laminar."
                    ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    Exit Sub
                Case NumDataPts - 1
                    ErrorMessage = "Cannot have a single laminar data point because laminar interpolation cannot be performed with a single point. Either add more laminar data points are make the laminar point turbulent."
                    ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    Exit Sub
                Case 0
                    LaminarOnly = True
                    TurbulentOnly = False
                Case NumDataPts
                    LaminarOnly = False
                    TurbulentOnly = True
                Case Else
                    LaminarOnly = False
                    TurbulentOnly = False
                    LBL_GraphTransitionNote.Visible = True
            End Select

            ReDim Transitions(SeriesIndex)
            Transitions(1) = NumDataPts
            ' With mixed data, points flagged 0 keep index K and every flagged point moves up one,
            ' leaving slot NumTransitions+1 for the intersection. This layout relies on the flag-0
            ' points being the first NumTransitions entries. Example: 5 points with NumTransitions
            ' 2 store flagged points 3..5 at 4..6, and slot 3 gets the intersection, giving 6
            ' points.
            If LaminarOnly = False And TurbulentOnly = False Then
                'INTERPOLATE TO GET CORRECT TREND IF BOTH LAMINAR AND TURBULENT DATA
                ReDim XA(NumDataPts + 1)
                ReDim PA(NumDataPts + 1)
                ReDim JuncA(NumDataPts + 1)
                ReDim JuncIndexA(NumDataPts + 1)
                For K = 1 To NumDataPts
                    If FlagData(K) = 0 Then
                        XA(K) = XData(K)
                        PA(K) = YData(K)
                    Else
                        XA(K + 1) = XData(K)
                        PA(K + 1) = YData(K)
                        JuncA(K + 1) = JuncData(K)
                        JuncIndexA(K + 1) = FlagData(K)
                        ' This runs once, at the first flagged point. The intersection fills the
                        ' gap at K with junction 0 and flag -1, the flag that later draws the X
                        ' marker.
                        If K = NumTransitions + 1 Then
                            'THIS POINT IS THE LAST LAMINAR POINT, SO IT NEEDS SPECIAL HANDLING
                            Xt(1) = XData(K - 2)
                            Xt(2) = XData(K - 1)
                            Xt(3) = XData(K)
                            Xt(4) = XData(K + 1)
                            Pt(1) = YData(K - 2)
                            Pt(2) = YData(K - 1)
                            Pt(3) = YData(K)
                            Pt(4) = YData(K + 1)
                            ' The first line runs through the two points before K and the second
                            ' through K and K+1; only slots 1 to 4 of Xt and Pt are used.
                            InterpolateTwoLineIntersection(Xt(1), Xt(2), Xt(3), Xt(4), Pt(1), Pt(2), Pt(3), Pt(4), XA(K), PA(K))
                            JuncA(K) = 0
                            JuncIndexA(K) = -1
                        End If
                    End If
                Next K

                ' The arrays are rebuilt one slot longer and refilled from the A copies, so all
                ' later code sees NumDataPts+1 points through Transitions(1).
                Transitions(1) = NumDataPts + 1
                ReDim XData(Transitions(1))
                ReDim YData(Transitions(1))
                ReDim JuncData(Transitions(1))
                ReDim FlagData(Transitions(1))
                ' Preserve keeps the existing interpolated values; the new last slot starts at
                ' zero until the shift below fills it.
                ReDim Preserve XInterp(Transitions(1))
                ReDim Preserve YInterp(Transitions(1))
                For K = 1 To Transitions(1)
                    XData(K) = XA(K)
                    YData(K) = PA(K)
                    JuncData(K) = JuncA(K)
                    FlagData(K) = JuncIndexA(K)
                Next K

                ' Walking downward moves each value up one slot without overwriting values not yet
                ' moved. Example with NumTransitions 2 and 6 slots: 6←5, 5←4, 4←3, 3←2. Afterwards
                ' slot 3 duplicates slot 2 until the intersection overwrites it.
                For K = Transitions(1) To NumTransitions + 1 Step -1
                    XInterp(K) = XInterp(K - 1)
                    YInterp(K) = YInterp(K - 1)
                Next K
                ' The old points NumTransitions-1 and NumTransitions, plus the old
                ' NumTransitions+1 and +2 (now at +2 and +3), define the two lines. This mirrors
                ' the raw-data intersection, so both array sets keep the same layout.
                Xt(1) = XInterp(NumTransitions - 1)
                Xt(2) = XInterp(NumTransitions)
                Xt(3) = XInterp(NumTransitions + 2)
                Xt(4) = XInterp(NumTransitions + 3)
                Pt(1) = YInterp(NumTransitions - 1)
                Pt(2) = YInterp(NumTransitions)
                Pt(3) = YInterp(NumTransitions + 2)
                Pt(4) = YInterp(NumTransitions + 3)
                InterpolateTwoLineIntersection(Xt(1), Xt(2), Xt(3), Xt(4), Pt(1), Pt(2), Pt(3), Pt(4), XInterp(NumTransitions + 1), YInterp(NumTransitions + 1))
            End If

            'PLOT UNTRANSITIONED DATA (COULD BE ERRONEOUS)

            Dim PlotSeries As Series = New Series("New", ViewType.Line)
            ' Chart points are zero-based while the data arrays start at 1, which is why the
            ' marker loop uses Points(K - 1).
            For K = 1 To Transitions(1)
                PlotSeries.Points.Add(New SeriesPoint(XData(K), YData(K)))
            Next K

            Dim UntransitionedSeriesIndex As Integer = GRA_Curve.Series.Add(PlotSeries)

            ' Square markers with a transparent fill and a border in the series colour produce
            ' hollow markers.
            GRA_Curve(UntransitionedSeriesIndex).LineMarkerOptions.Kind = MarkerKind.Square
            GRA_Curve(UntransitionedSeriesIndex).LineMarkerOptions.BorderColor = GRA_Curve(UntransitionedSeriesIndex).Color
            GRA_Curve(UntransitionedSeriesIndex).LineMarkerOptions.FillStyle.FillMode = FillMode.Solid
            GRA_Curve(UntransitionedSeriesIndex).LineMarkerOptions.Color = System.Drawing.Color.Transparent
            GRA_Curve(UntransitionedSeriesIndex).MarkerVisibility = DefaultBoolean.True

            For K = 1 To Transitions(1)
                ' Each point flagged -1, including the inserted intersection, gets an "X" label on
                ' a 24-unit tail pointing straight up (angle 90).
                If FlagData(K) = -1 Then
                    Dim newX As TextAnnotation
                    newX = PlotSeries.Points(K - 1).Annotations.AddTextAnnotation("X", "X")
                    newX.ConnectorStyle = AnnotationConnectorStyle.Tail
                    newX.Padding.All = 1
                    newX.ShapeKind = ShapeKind.Rectangle
                    newX.Border.Visibility = DefaultBoolean.True
                    newX.Border.Thickness = 1
                    newX.EnableAntialiasing = DefaultBoolean.True

                    newX.ShapePosition = New RelativePosition()
                    Dim rP As RelativePosition = TryCast(newX.ShapePosition, RelativePosition)
                    rP.Angle = 90
                    rP.ConnectorLength = 24
                End If
            Next K

            ' Whenever a cross plot option or scale-up is selected, the legend is shown and the
            ' raw series is named by the test diameter as typed, in its own units.
            If OPT_CrossPlotCorrelation_Power.Checked = True Or OPT_CrossPlotCorrelation_Bingham.Checked = True Or CHK_ScaleupPlots.Checked = True Then
                With GRA_Curve
                    .Legend.Visible = True
                    DiameterValue = CSingle(TXT_InnerDiameter.Text)
                    .Series(UntransitionedSeriesIndex).Name = FormattedNumber(DiameterValue, DiameterValue, DiameterValue, 3) & " " & CMB_InnerDiameterUnits.Text
                End With
            End If

            ' This block needs a chosen scale-up option and at least one diameter, so a rejected
            ' single entry, or no distinct pipe diameters, skips it.
            If (OPT_PlotScaleUp_Multiple.Checked = True Or OPT_PlotScaleUp_Single.Checked = True) And NumUniqueDiameters > 0 Then

                'Create Raw Data set with unsorted SLP values
                Dim RawData As New RawDataSet
                ' ScaledData is indexed from 1 like UniqueDiameters; slot 0 is unused.
                Dim ScaledData(NumUniqueDiameters) As RawDataSet
                With RawData
                    .ResetNumYGroups(2)
                    .XUnits = "feet/sec"
                    .YUnits(1) = "ft/100 ft"
                    .YUnits(2) = "None"
                    ' Group 1 holds the interpolated Y multiplied by 100 to match ft/100 ft. Group
                    ' 2 holds the flag on the same row, because the returned Index is passed back
                    ' in, so the -1 marker survives scaling. The source is XInterp/YInterp, not
                    ' XData/YData.
                    For K = 1 To Transitions(1) 'Add Unsorted SLP Data
                        Index = .AddXYData(XInterp(K), YInterp(K) * 100.0, 1)
                        Index = .AddXYData(XInterp(K), FlagData(K), 2, Index)
                    Next K
                End With

                ' The data is converted to solver units before NSLCalcScaledCurve reads it.
                RawData.SetupArraysInSolverUnits()
                For Sort = 1 To NumUniqueDiameters
                    Dim NewSeries As Series = New Series("New", ViewType.Line)
                    ' Each target diameter gets its own scaled data set. Its solver-unit velocity
                    ' and gradient are converted back to the user's flow and pressure units for
                    ' that diameter and slurry density.
                    NSLCalcScaledCurve(UnscaledPipeID, RawData, UniqueDiameters(Sort), ScaledData(Sort), RhoSlurry)
                    ' This fits because SeriesIndex was raised by NumUniqueDiameters, which gives
                    ' Transitions a slot for every scaled curve.
                    Transitions(Sort + 1) = ScaledData(Sort).NumDataPoints
                    For K = 1 To ScaledData(Sort).NumDataPoints
                        Dim newFlow As Single = GetUserFlowFromVelocity(ScaledData(Sort).XValueSolverUnits(K), UniqueDiameters(Sort), RhoSlurry)
                        Dim newPressure As Single = GetUserPressureFromJm(ScaledData(Sort).YValueSolverUnits(K, 1), UniqueDiameters(Sort), RhoSlurry)
                        NewSeries.Points.Add(New SeriesPoint(newFlow, newPressure))
                    Next
                    Dim ScaledSeriesIndex As Integer = GRA_Curve.Series.Add(NewSeries)

                    GRA_Curve(ScaledSeriesIndex).LineMarkerOptions.Kind = MarkerKind.Square
                    GRA_Curve(ScaledSeriesIndex).LineMarkerOptions.BorderColor = GRA_Curve(ScaledSeriesIndex).Color
                    GRA_Curve(ScaledSeriesIndex).LineMarkerOptions.FillStyle.FillMode = FillMode.Solid
                    GRA_Curve(ScaledSeriesIndex).LineMarkerOptions.Color = System.Drawing.Color.Transparent
                    GRA_Curve(ScaledSeriesIndex).MarkerVisibility = DefaultBoolean.True

                    For K = 1 To ScaledData(Sort).NumDataPoints
                        ' The flag group is read back, and the same X label is placed wherever it
                        ' equals -1.
                        If CInt(ScaledData(Sort).YValue(K, 2)) = -1 Then
                            Dim newX As TextAnnotation
                            newX = GRA_Curve.Series(ScaledSeriesIndex).Points(K - 1).Annotations.AddTextAnnotation("X", "X")
                            newX.ConnectorStyle = AnnotationConnectorStyle.Tail
                            newX.Padding.All = 1
                            newX.ShapeKind = ShapeKind.Rectangle
                            newX.Border.Visibility = DefaultBoolean.True
                            newX.Border.Thickness = 1
                            newX.EnableAntialiasing = DefaultBoolean.True

                            newX.ShapePosition = New RelativePosition()
                            Dim rP As RelativePosition = TryCast(newX.ShapePosition, RelativePosition)
                            rP.Angle = 90
                            rP.ConnectorLength = 24
                        End If
                    Next

                    ' In single mode the series name comes from the typed scale-up text and its
                    ' units. In multiple mode the feet value is converted into the test-diameter
                    ' units, so all scaled names share those units.
                    If OPT_PlotScaleUp_Single.Checked = True Then
                        .Legend.Visible = True
                        DiameterValue = CSingle(TXT_GraphID.Text)
                        .Series(ScaledSeriesIndex).Name = FormattedNumber(DiameterValue, DiameterValue, DiameterValue, 3) & " " & CMB_GraphIDUnits.Text
                    Else
                        .Legend.Visible = True
                        DiameterValue = CSingle(CStr(UniqueDiameters(Sort) * Units_Mod.Convert_From_Feet(CMB_InnerDiameterUnits.Text)))
                        .Series(ScaledSeriesIndex).Name = FormattedNumber(DiameterValue, DiameterValue, DiameterValue, 3) & " " & CMB_InnerDiameterUnits.Text
                    End If
                Next

            End If

            'PLOT LAMINAR CROSS PLOT

            If CHK_CrossPlotCorrelation.Checked = True Then
                ' XData and YData are overwritten here; the raw series has already been added, so
                ' its values are no longer needed. If neither correlation option is chosen,
                ' NumCrossPlotPoints stays 0 and the series is empty.
                If OPT_CrossPlotCorrelation_Power.Checked = True Then
                    CalculatePowerLawGraphPoints(NumCrossPlotPoints, XData, YData)
                ElseIf OPT_CrossPlotCorrelation_Bingham.Checked = True Then
                    CalculateBinghamPlasticGraphPoints(NumCrossPlotPoints, XData, YData)
                End If

                Dim CrossPlotSeries As Series = New Series("New", ViewType.Line)

                For K = 1 To NumCrossPlotPoints
                    CrossPlotSeries.Points.Add(New SeriesPoint(XData(K), YData(K)))
                Next K

                Dim CrossPlotSeriesIndex As Integer = .Series.Add(CrossPlotSeries)
                GRA_Curve(CrossPlotSeriesIndex).MarkerVisibility = DefaultBoolean.False
            End If

            ' Count-1 is the last series added, which is the cross plot only when the checkbox is
            ' on, so the naming below is guarded by that checkbox.
            Dim NewSeriesIndex As Integer = .Series.Count - 1
            'LABEL (NAME) THE LAMINAR CROSS PLOT
            If CHK_CrossPlotCorrelation.Checked = True And OPT_CrossPlotCorrelation_Power.Checked = True Then
                .Series(NewSeriesIndex).Name = "Power Law"
            ElseIf CHK_CrossPlotCorrelation.Checked = True And OPT_CrossPlotCorrelation_Bingham.Checked = True Then
                CalculateBinghamPlasticGraphPoints(NumCrossPlotPoints, XData, YData)

                .Series(NewSeriesIndex).Name = "Bingham Plastic"
            End If
        End With

        With GRA_Curve
            ' The default style is applied after all series exist, and the axis settings below
            ' then override it.
            .SetDefaultStyle()

            ' GetOption reads the selected graph tab. Option 0 gives linear axes with side margins
            ' of 10% of each current range; for example, an X range of 2 to 12 gets a margin of 1.
            ' Option 1 gives log-log axes fixed to 1 to 100 on both.
            Select Case GetOption(TAB_Graph)
                Case 0 'Linear
                    .AxisX.Logarithmic = False
                    .AxisY.Logarithmic = False
                    .AxisX.NumericScaleOptions.MinGridSpacingLength = 20
                    .AxisY.NumericScaleOptions.MinGridSpacingLength = 30
                    .AxisX.WholeRange.SideMarginsValue = (.AxisX.WholeRange.MaxValue - .AxisX.WholeRange.MinValue) * 0.1
                    .AxisY.WholeRange.SideMarginsValue = (.AxisY.WholeRange.MaxValue - .AxisY.WholeRange.MinValue) * 0.1
                Case 1 'Log-Log
                    .AxisX.Logarithmic = True
                    .AxisY.Logarithmic = True
                    .AxisY.WholeRange.MaxValue = 100
                    .AxisY.WholeRange.MinValue = 1
                    .AxisX.WholeRange.MaxValue = 100
                    .AxisX.WholeRange.MinValue = 1
                    .AxisX.NumericScaleOptions.AutoGrid = True
                    .AxisY.NumericScaleOptions.AutoGrid = True
                    .AxisX.MinorCount = 10
                    .AxisY.MinorCount = 10
                    .AxisX.Tickmarks.Length = 4
                    .AxisY.Tickmarks.Length = 4
                    .AxisX.Tickmarks.CrossAxis = True
                    .AxisY.MinorCount = 10
            End Select

            ' Axis titles come from the chosen flow and pressure parameters and the unit combos,
            ' not from the feet-based values used internally.
            .AxisX.Title.Text = FlowParameterText(GetFlowTypeFromText(CMB_SlurryFlowParameter.Text)) & " " & CommonStrings.AddParen(CMB_XUnits.Text)
            .AxisY.Title.Text = PressureParameterText(GetPressureTypeFromText(CMB_SlurryPressureParameter.Text), 2) & " " & CommonStrings.AddParen(CMB_YUnits.Text)


            ' In this last pass, when a cross plot exists it is the last series and is drawn red,
            ' 2 thick and without markers. Every other series gets hollow square markers again.
            Dim TotalSeriesCount As Integer = .Series.Count - 1
            For SeriesIndex = 0 To TotalSeriesCount
                If CHK_CrossPlotCorrelation.Checked = True And SeriesIndex = .Series.Count - 1 Then
                    GRA_Curve(SeriesIndex).Color = Color.Red
                    GRA_Curve(SeriesIndex).LineStyle.Thickness = 2
                    GRA_Curve(SeriesIndex).MarkerVisibility = DefaultBoolean.False
                Else
                    GRA_Curve(SeriesIndex).LineMarkerOptions.Kind = MarkerKind.Square
                    GRA_Curve(SeriesIndex).LineMarkerOptions.BorderColor = GRA_Curve(SeriesIndex).Color
                    GRA_Curve(SeriesIndex).LineMarkerOptions.FillStyle.FillMode = FillMode.Solid
                    GRA_Curve(SeriesIndex).LineMarkerOptions.Color = System.Drawing.Color.Transparent
                    GRA_Curve(SeriesIndex).MarkerVisibility = DefaultBoolean.True

                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Gathers up to ten distinct positive reduced solver diameters, in feet, from pipes 1 to
    ''' MaxPipeIndex, excluding any near the test diameter UnscaledPipeID. Results go into
    ''' UniqueDiameters from index 1, with the count in NumUniqueDiameters; both are reset first, so
    ''' repeated calls do not accumulate. Example: pipes of 0.5, 0.5 and 0.25 ft with a 0.25 ft test
    ''' pipe yield a single entry, 0.5.
    ''' </summary>
    Private Sub SetupUniqueDiameters()
        Dim IndexPipe As Integer
        Dim IndexDiameter As Integer
        Dim Found As Boolean
        Dim PipeDiameter As Single
        NumUniqueDiameters = 0
        UniqueDiameters = Nothing
        For IndexPipe = 1 To MaxPipeIndex
            Found = False
            PipeDiameter = PipeObj(IndexPipe).IDFeet(diaChangeEnum.diaSolverReduced)
            ' NearRealNumbers matches within a tolerance rather than by exact equality, so
            ' near-identical diameters count as the same. Non-positive diameters are treated as
            ' found and never added.
            If PipeObj(IndexPipe).IDFeet(diaChangeEnum.diaSolverReduced) <= 0 Or NearRealNumbers(PipeObj(IndexPipe).IDFeet(diaChangeEnum.diaSolverReduced), UnscaledPipeID) Then
                Found = True
            Else
                For IndexDiameter = 1 To NumUniqueDiameters
                    ' Each pipe is compared with every diameter kept so far, and the first match
                    ' ends the search.
                    If PipeObj(IndexPipe).IDFeet(diaChangeEnum.diaSolverReduced) > 0 And NearRealNumbers(PipeObj(IndexPipe).IDFeet(diaChangeEnum.diaSolverReduced), UniqueDiameters(IndexDiameter)) Then
                        Found = True
                        Exit For
                    End If
                Next
            End If

            If Found = False Then
                Incr(NumUniqueDiameters)
                ' ReDim Preserve grows the array by one while keeping earlier entries, starting
                ' from Nothing after the reset.
                ReDim Preserve UniqueDiameters(NumUniqueDiameters)
                UniqueDiameters(NumUniqueDiameters) = PipeDiameter
            End If

            ' Scanning stops after the tenth entry, so any later pipes are ignored even if their
            ' diameters are distinct.
            If NumUniqueDiameters >= 10 Then Exit For  'need a max to prevent overflow of screen (mainly)
        Next

    End Sub

End Class
