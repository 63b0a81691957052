' Shows grid columns as a line chart in a modal dialog and lets the user edit, copy, print or
' close it. A caller creates the form and then calls ShowGridData for a numeric X column or
' ShowGridStationData for a station-text X column. Each of these reads rows RowStart through
' RowEnd from a C1FlexGrid, builds one DevExpress line series, places it on a chart in the tab
' control, and sets axis titles and ranges. Each then calls ShowDialog, so it returns only when
' the dialog closes. The toolbar buttons act on the first control of the selected tab page, which
' the code treats as the chart.
Imports System.Drawing.Imaging
Imports System.IO

Friend Class QuickGraph_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passing DisplayAsUC as True hides the close button; the rest of the setup is the same either
    ''' way.
    ''' </summary>
    Sub New(ByVal Optional DisplayAsUC As Boolean = False)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        If DisplayAsUC Then BTN_Close.Visible = False
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub QuickGraphForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' With the preference on, pressing Enter triggers BTN_Close and closes the form; otherwise
        ' Enter has no default button.
        If GeneralPref.EnterToCloseForm Then
            Me.AcceptButton = BTN_Close
        Else
            Me.AcceptButton = Nothing
        End If

        'SetX the fonts first so they display the first time right.
        SetFonts(Me)

        ' The size after designer layout and the font pass becomes the floor, so the user can
        ' enlarge the form but never shrink it below its opening size.
        Me.MinimumSize = Me.Size

        ' In EXE mode an error in any later statement of this handler is skipped and the next
        ' statement runs, so a failed step leaves that part of the setup undone instead of
        ' stopping the load.
        If EXE_Mode Then
            On Error Resume Next
        End If

        SetFonts(Me)

        SetFormStyles(Me, 0)

        ' Images are added in a fixed order and read back by index, so indexes 0 to 4 map to
        ' custom graph, copy data, copy, print and close; adding or reordering images must keep
        ' both blocks in step.
        Dim gallery As New ImageList
        If gallery.Images.Count = 0 Then
            gallery.Images.Add(My.Resources.renvevia16_chart_line_edit)
            gallery.Images.Add(My.Resources.renvevia16_database_copy)
            gallery.Images.Add(My.Resources.renvevia16_Copy)
            gallery.Images.Add(My.Resources.renvevia16_Print)
            gallery.Images.Add(My.Resources.renvevia16_close)
        End If
        BTN_CustomGraph.Image = gallery.Images(0)
        BTN_CopyData.Image = gallery.Images(1)
        BTN_Copy.Image = gallery.Images(2)
        BTN_Print.Image = gallery.Images(3)
        BTN_Close.Image = gallery.Images(4)

        ' The quick graph chart takes its fore and back colors from the main graph chart on
        ' FORMGraph.
        With GRA_Curve
            .ForeColor = FORMGraph.GRA_Data.ForeColor
            .BackColor = FORMGraph.GRA_Data.BackColor
        End With

        Icon = FORMMDI.Icon
    End Sub

    Private Sub BTN_CustomGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_CustomGraph.Click

        ' The selected tab's first control is cast to a chart, and the DevExpress chart designer
        ' edits that chart in place as a modal dialog.
        Dim TmpGRA As DevExpress.XtraCharts.ChartControl = TabControl1.SelectedTab.Controls(0)

        Dim designer As New DevExpress.XtraCharts.Designer.ChartDesigner(TmpGRA)
        designer.ShowDialog()

    End Sub

    Private Sub BTN_CopyData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_CopyData.Click
        Dim Tmp As DevExpress.XtraCharts.ChartControl = TabControl1.SelectedTab.Controls(0)
        Graphics.CopyGraphData(Tmp, Nothing)
    End Sub

    Private Sub BTN_Copy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Copy.Click

        ' The chart is rendered as a BMP into memory, and the stream is rewound so
        ' Image.FromStream reads from its start. The bitmap is put on the clipboard, and both
        ' bitmap and stream are disposed after that call.
        Dim ms As MemoryStream = New MemoryStream()
        Dim Tmp As AFTGraph = TabControl1.SelectedTabPage.Controls(0)
        Tmp.ExportToImage(ms, ImageFormat.Bmp)
        ms.Position = 0
        Dim bm As Bitmap = Image.FromStream(ms)
        Clipboard.SetImage(bm)
        bm.Dispose()
        ms.Dispose()

    End Sub

    Private Sub BTN_Print_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Print.Click
        Dim Tmp As DevExpress.XtraCharts.ChartControl = TabControl1.SelectedTab.Controls(0)
        Printer_Mod.PrintGeneralGraph(Tmp, Printer_Mod.ExportEnum.none)
    End Sub

    Private Sub BTN_Close_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Plots the X column against the Y column for rows RowStart through RowEnd. X text is passed
    ''' through GetEndParentheticalString before conversion, while a Y cell that isn't numeric
    ''' becomes NaN and is left out of the Y range. If no row has a numeric Y, an error message is
    ''' shown and the dialog never opens. UseTimeBasedX titles the X axis as time in display units;
    ''' otherwise the header of grid column 1 is used.
    ''' </summary>
    Public Sub ShowGridData(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic,
                            ByVal RowStart As Integer, ByVal RowEnd As Integer, ByVal ColumnX As Integer,
                            ByVal ColumnY As Integer, ByVal ObjectText As String, ByVal UseTimeBasedX As Boolean)

        'Use for standard curve fit graphing of a single X vs. a single Y column.
        Dim XValuesPoints() As Single
        Dim YValuesPoints() As Single
        Dim YUnit As String
        ' Stays True until any row yields a numeric Y, so it marks a column with no numbers at
        ' all.
        Dim YColumnData As Boolean = True

        'Exit if no row data displayed.
        If RowStart > RowEnd Then
            Exit Sub
        End If

        Me.Text = "Quick Graph"

        ' ReDim takes the upper bound, so each array holds RowEnd - RowStart + 1 points, one per
        ' row; rows 5 to 7 give 3.
        ReDim XValuesPoints(RowEnd - RowStart)
        ReDim YValuesPoints(RowEnd - RowStart)

        Dim ArrayPlace As Integer
        Dim Curve As DevExpress.XtraCharts.Series
        Dim XValue As Single
        Dim TmpVal As String

        For MM As Integer = RowStart To RowEnd
            ' ArrayPlace is raised before use, so ArrayPlace - 1 runs from 0 to the last slot.
            ArrayPlace = ArrayPlace + 1
            TmpVal = GetEndParentheticalString(Grid.TextMatrix(MM, ColumnX))
            'linear format - cooresponds with shown units
            XValue = CSingle(TmpVal)
            XValuesPoints(ArrayPlace - 1) = CSng(XValue)
            If IsNumeric(Grid.TextMatrix(MM, ColumnY)) = True Then
                YValuesPoints(ArrayPlace - 1) = CSingle(Grid.TextMatrix(MM, ColumnY))
                YColumnData = False
            Else
                YValuesPoints(ArrayPlace - 1) = Single.NaN
            End If
        Next

        'Exit without a graph if our column isn't filled with numeric values.
        If YColumnData Then
            Call ShowMessage("A Quick Graph cannot be created if there no numeric values in the column.",
                          MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Curve = New DevExpress.XtraCharts.Series(CStr("Curve Fit"), DevExpress.XtraCharts.ViewType.Line)
        For XValuesPlace As Integer = 0 To XValuesPoints.Length - 1
            Dim TmpPoint As New DevExpress.XtraCharts.SeriesPoint(XValuesPoints(XValuesPlace), New Double() {YValuesPoints(XValuesPlace)})
            Curve.Points.Add(TmpPoint)
        Next

        'Send the curve fit data to the graph and set it up to look like we want.
        Dim GRA_Graph As AFTGraph = TabControl1.SelectedTab.Controls(0)
        ' Clearing first leaves this curve as the only series on the chart.
        GRA_Graph.Series.Clear()
        GRA_Graph.Series.Add(Curve)
        GRA_Graph.AxisX.WholeRange.Auto = True
        GRA_Graph.AxisY.WholeRange.Auto = True

        GRA_Graph.SetDefaultStyle(False, Nothing, Nothing)

        GRA_Graph.AxisY.WholeRange.AlwaysShowZeroLevel = False
        GRA_Graph.AxisY.WholeRange.AutoSideMargins = True

        GRA_Graph(0).LineStyle.Thickness = 2
        GRA_Graph(0).MarkerVisibility = DevExpress.Utils.DefaultBoolean.False

        'Finally do the graph formatting against the current unit system.
        Dim XAxis As String
        If UseTimeBasedX Then
            XAxis = "Time " & AddParen(Units_Mod.GetCustomDisplayUnit(ctUnits.ctTime, YUnit), False)
        Else
            XAxis = Grid.TextMatrix(0, 1)
            XAxis = RemoveFluidComma(XAxis, "", True)
            XAxis = Non_vbCrLf_String(XAxis)
        End If

        Dim YAxis As String = Grid.TextMatrix(0, ColumnY)
        YAxis = RemoveFluidComma(YAxis, "", True)
        YAxis = Non_vbCrLf_String(YAxis)

        GRA_Graph.AxisX.Title.Text = XAxis
        GRA_Graph.AxisY.Title.Text = YAxis

        ' A non-empty ObjectText becomes both the tab caption and the visible chart title; without
        ' it the tab is captioned Graph 1 and the chart title is left as it was.
        If Not (String.IsNullOrEmpty(ObjectText)) Then
            'Switch graph to specified title.
            TabControl1.TabPages(TabControl1.SelectedIndex).Text = ObjectText
            GRA_Graph.Titles(0).Text = ObjectText
            GRA_Graph.Titles(0).Visibility = DevExpress.Utils.DefaultBoolean.True
            TabControl1.SelectedTabPage.Text = ObjectText
        Else
            TabControl1.TabPages(TabControl1.SelectedIndex).Text = "Graph 1"
        End If

        ' Each min starts at Single.MaxValue and each max at Single.MinValue, so the first point
        ' replaces both; NaN Y values are skipped and leave the Y range untouched.
        Dim XMin As Single = System.Single.MaxValue
        Dim XMax As Single = System.Single.MinValue
        Dim YMin As Single = System.Single.MaxValue
        Dim YMax As Single = System.Single.MinValue
        For MM As Integer = 0 To XValuesPoints.Length - 1
            If XValuesPoints(MM) < XMin Then
                XMin = XValuesPoints(MM)
            End If
            If XValuesPoints(MM) > XMax Then
                XMax = XValuesPoints(MM)
            End If
            If Not Single.IsNaN(YValuesPoints(MM)) Then
                If YValuesPoints(MM) < YMin Then
                    YMin = YValuesPoints(MM)
                End If
                If YValuesPoints(MM) > YMax Then
                    YMax = YValuesPoints(MM)
                End If
            End If
        Next

        'Make sure for best fit function we have a min of at least 1 unit in the axis otherwise singularity occures.
        If XMin = XMax Then
            Dim Val As Single = 0
            If XMax >= 1 Then
                Val = Math.Max(CInt(Math.Log10(XMax)) - 1, 1)
            ElseIf XMax > 0 Then
                Dim ValStr As String = XMax.ToString
                Dim Digits As Integer = ValStr.Length - ValStr.IndexOf(".") - 1
                Dim TStr As String = "."
                For MM As Integer = 0 To Digits - 2
                    TStr += "0"
                Next
                TStr += "1"
                Val = Convert.ToSingle(TStr)
            ElseIf XMax = 0 Then
                Val = 0.1
            End If
            XMax += Val
            If XMin <> 0 Then
                XMin -= Val
            End If
        End If
        ' Y uses the same pad, except YMin is always lowered, so a Y of 0 spans -0.1 to 0.1.
        If YMin = YMax Then
            Dim Val As Single = 0
            If YMax >= 1 Then
                Val = Math.Max(CInt(Math.Log10(YMax)) - 1, 1)
            ElseIf YMax > 0 Then
                Dim ValStr As String = YMax.ToString
                Dim Digits As Integer = ValStr.Length - ValStr.IndexOf(".") - 1
                Dim TStr As String = "."
                For MM As Integer = 0 To Digits - 2
                    TStr += "0"
                Next
                TStr += "1"
                Val = Convert.ToSingle(TStr)
            ElseIf YMax = 0 Then
                Val = 0.1
            End If
            YMax += Val
            YMin -= Val
        End If

        'Show graph here, it will be formatted even though showing time zero above can make the X axis look extremely bad.
        GRA_Graph.ScaleMeForGrid()
        FormatGraphVisualsBestFit(GRA_Graph, False, XMin, XMax, YMin, YMax, Double.NaN, Double.NaN, 10, False, False)

        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' Plots a Y column against station numbers parsed from the X column text. Each X cell is
    ''' searched for "--"; when it is found, the text RightX returns for the position just past the
    ''' marker is converted with CInteger. A cell without the marker counts as station 0. Unlike
    ''' ShowGridData, every Y cell is converted directly with CSingle, with no check for a column
    ''' lacking numbers.
    ''' </summary>
    Public Sub ShowGridStationData(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal RowStart As Integer,
                            ByVal RowEnd As Integer, ByVal ColumnX As Integer, ByVal ColumnY As Integer,
                            ByVal ObjectText As String)

        ' Both lists hold three slots: index 0 is the station bound, index 1 the Y bound, and
        ' index 2 a NaN that nothing here reads. XMin holds the minimums and XMax the maximums.
        Dim XMin As New List(Of Single)
        Dim XMax As New List(Of Single)
        'Use for standard curve fit graphing of a single X vs. a single Y column.
        Dim XValuesPoints() As Single
        Dim YValuesPoints() As Single

        'Exit if no row data displayed.
        If RowStart > RowEnd Then
            Exit Sub
        End If

        Me.Text = "Quick Graph"

        ' Arrays get one extra slot because slot 0 is never filled: ArrayPlace reaches 1 before
        ' the first row, and the series and range loops start at index 1. Rows 5 to 7 fill slots 1
        ' to 3 of a 4-slot array.
        ReDim XValuesPoints(RowEnd - RowStart + 1)
        ReDim YValuesPoints(RowEnd - RowStart + 1)

        Dim ArrayPlace As Integer
        Dim Stationing As Integer

        For rowIndex As Integer = RowStart To RowEnd
            ArrayPlace += 1
            Dim TextStationing As String = Grid.TextMatrix(rowIndex, ColumnX)
            ' InStr is 1-based and returns 0 when "--" is absent, which selects station 0 below.
            Dim ExitLocation As Integer = InStr(TextStationing, "--")
            If ExitLocation > 0 Then
                Dim StationPart As String = RightX(TextStationing, ExitLocation + 1)
                Stationing = CInteger(StationPart)
            Else
                Stationing = 0
            End If
            XValuesPoints(ArrayPlace) = Stationing
            YValuesPoints(ArrayPlace) = CSingle(Grid.TextMatrix(rowIndex, ColumnY))
            'Determine min and max values.
            If XMin.Count = 0 Then
                XMin.Add(Stationing)
                XMin.Add(YValuesPoints(ArrayPlace))
                XMin.Add(Single.NaN)
            Else
                If Stationing < XMin(0) Then
                    XMin(0) = Stationing
                End If
                If YValuesPoints(ArrayPlace) < XMin(1) Then
                    XMin(1) = YValuesPoints(ArrayPlace)
                End If
            End If
            If XMax.Count = 0 Then
                XMax.Add(Stationing)
                XMax.Add(YValuesPoints(ArrayPlace))
                XMax.Add(Single.NaN)
            Else
                If Stationing > XMax(0) Then
                    XMax(0) = Stationing
                End If
                If YValuesPoints(ArrayPlace) > XMax(1) Then
                    XMax(1) = YValuesPoints(ArrayPlace)
                End If
            End If
        Next

        Dim YAxis As String = Grid.TextMatrix(0, ColumnY)
        YAxis = RemoveFluidComma(YAxis, "", True)
        YAxis = Non_vbCrLf_String(YAxis)

        'Send the curve fit data to the graph and set it up to look like we want.
        Dim GRA_Graph As AFTGraph = TabControl1.TabPages(0).Controls(0)

        ' The default style is applied before the series is added, the reverse of the order in
        ' ShowGridData.
        GRA_Graph.SetDefaultStyle(True, Nothing, Nothing)

        GRA_Graph.Series.Clear()
        Dim ser1 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series("Series 1", DevExpress.XtraCharts.ViewType.Line)
        For i As Integer = 1 To XValuesPoints.Length - 1
            ser1.Points.Add(New DevExpress.XtraCharts.SeriesPoint(XValuesPoints(i), New Double() {YValuesPoints(i)}))
        Next

        GRA_Graph.Series.Add(ser1)

        GRA_Graph(0).LineStyle.Thickness = 2
        GRA_Graph(0).MarkerVisibility = DevExpress.Utils.DefaultBoolean.False
        GRA_Graph(0).Color = Color.Blue

        'Finally do the graph formatting against the current unit system.
        If String.IsNullOrWhiteSpace(ObjectText) Then
            TabControl1.SelectedTabPage.Text = "Graph 1"
        Else
            'Switch graph to specified title.
            GRA_Graph.Titles(0).Text = ObjectText
            GRA_Graph.Titles(0).Visibility = DevExpress.Utils.DefaultBoolean.True
            TabControl1.SelectedTabPage.Text = ObjectText
        End If

        ' X runs exactly from the lowest to the highest station, with no side margin and a grid
        ' step of one station.
        GRA_Graph.AxisX.WholeRange.SetMinMaxValues(XMin(0), XMax(0))
        GRA_Graph.AxisX.NumericScaleOptions.AutoGrid = False
        GRA_Graph.AxisX.WholeRange.SideMarginsValue = 0
        GRA_Graph.AxisX.GridLines.Visible = True
        GRA_Graph.AxisX.NumericScaleOptions.GridSpacing = 1
        GRA_Graph.AxisX.MinorCount = 1

        GRA_Graph.AxisX.Title.Visibility = DevExpress.Utils.DefaultBoolean.True
        GRA_Graph.AxisX.Title.Text = "Station #"

        GRA_Graph.AxisY.NumericScaleOptions.AutoGrid = True
        GRA_Graph.AxisY.GridLines.Visible = True
        ' Automatic side margins are switched on only to read the margin DevExpress computes. The
        ' saved value is then added to the Y maximum by hand, while automatic margins are off and
        ' set to 0.
        GRA_Graph.AxisY.WholeRange.AutoSideMargins = True
        Dim SaveMargins As Double = GRA_Graph.AxisY.WholeRange.SideMarginsValue
        GRA_Graph.AxisY.WholeRange.AutoSideMargins = False
        GRA_Graph.AxisY.WholeRange.SideMarginsValue = 0
        ' A positive Y minimum is pulled down to 0 so the axis starts at zero; a minimum of 0 or
        ' below is kept as it is.
        If XMin(1) > 0 Then
            XMin(1) = 0
        Else
            XMin(1) = XMin(1)
        End If
        XMax(1) += SaveMargins
        GRA_Graph.AxisY.WholeRange.SetMinMaxValues(XMin(1), XMax(1))

        GRA_Graph.AxisY.WholeRange.AlwaysShowZeroLevel = True

        GRA_Graph.AxisY.Title.Visibility = DevExpress.Utils.DefaultBoolean.True
        GRA_Graph.AxisY.Title.Text = YAxis

        ' These bounds repeat the list bounds over slots 1 onward but are padded separately and go
        ' only to FormatGraphVisualsBestFit, while the list bounds set the axis ranges above.
        Dim XMinTrue As Single = System.Single.MaxValue
        Dim XMaxTrue As Single = System.Single.MinValue
        Dim YMinTrue As Single = System.Single.MaxValue
        Dim YMaxTrue As Single = System.Single.MinValue
        For MM As Integer = 1 To XValuesPoints.Length - 1
            If XValuesPoints(MM) < XMinTrue Then
                XMinTrue = XValuesPoints(MM)
            End If
            If XValuesPoints(MM) > XMaxTrue Then
                XMaxTrue = XValuesPoints(MM)
            End If
            If YValuesPoints(MM) < YMinTrue Then
                YMinTrue = YValuesPoints(MM)
            End If
            If YValuesPoints(MM) > YMaxTrue Then
                YMaxTrue = YValuesPoints(MM)
            End If
        Next

        'Make sure for best fit function we have a min of at least 1 unit in the axis otherwise singularity occures.
        If XMinTrue = XMaxTrue Then
            ' Stations are integers, so the pad is integer. 1000 gives Log10 3 - 1 = 2, so 998 to
            ' 1002; the pad is never less than 1. A station of 0 or less gets no pad.
            Dim Val As Integer = 0
            If XMaxTrue > 0 Then
                Val = Math.Max(CInt(Math.Log10(XMaxTrue) - 1), 1)
            End If
            XMaxTrue += Val
            If XMinTrue <> 0 Then
                XMinTrue -= Val
            End If
        End If
        ' Same Y pad as in ShowGridData: a constant 0.5 gives .1, so 0.4 to 0.6.
        If YMinTrue = YMaxTrue Then
            Dim Val As Single = 0
            If YMaxTrue >= 1 Then
                Val = Math.Max(CInt(Math.Log10(YMaxTrue)) - 1, 1)
            ElseIf YMaxTrue > 0 Then
                Dim ValStr As String = YMaxTrue.ToString
                Dim Digits As Integer = ValStr.Length - ValStr.IndexOf(".") - 1
                Dim TStr As String = "."
                For MM As Integer = 0 To Digits - 2
                    TStr += "0"
                Next
                TStr += "1"
                Val = Convert.ToSingle(TStr)
            ElseIf YMaxTrue = 0 Then
                Val = 0.1
            End If
            YMaxTrue += Val
            YMinTrue -= Val
        End If


        'Show graph here, it will be formatted even though showing time zero above can make the X axis look extremely bad.
        GRA_Graph.ScaleMeForGrid()
        FormatGraphVisualsBestFit(GRA_Graph, False, XMinTrue, XMaxTrue, YMinTrue, YMaxTrue, Double.NaN, Double.NaN, 10, True, False)

        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' Axis scale changes on GRA_Curve are handed on to QuickGraphAxisChangedEvent with the same
    ''' sender and arguments.
    ''' </summary>
    Private Sub GRA_Curve_AxisScaleChanged(ByVal sender As Object, ByVal e As DevExpress.XtraCharts.AxisScaleChangedEventArgs) Handles GRA_Curve.AxisScaleChanged
        QuickGraphAxisChangedEvent(sender, e)
    End Sub

End Class
