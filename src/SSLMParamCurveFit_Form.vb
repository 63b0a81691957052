Imports DevExpress.XtraCharts
Imports System.Text
Imports DevExpress.Utils
Imports System.Drawing
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

#Region "SSLMParamCurveFit_Form"
''' <summary>
''' Dialog that fits a log-log line to velocity versus head-term test points. Results go back
''' through SolidM and RawDataObj, and check states are encoded as signs on the head term.
''' </summary>
Friend Class SSLMParamCurveFit_Form
    Inherits System.Windows.Forms.Form
    Private GraphHasBeenCustomizedHere As Boolean
    Friend RawDataObj As RawDataSet
    Friend SolidM As Single  'The SolidM (M parameter) value for Operating Liquid or Solids group when IsWaterSlurry=True
    Friend IsWaterSlurry As Boolean ' If False, then operating liquid is non-water (oil); if TRUE then water (this affects title for Y-axis)
    Private LoadFlag As Boolean
    Friend HelpContextID As Integer
    ''' <summary>
    ''' Grid columns in top table
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum SlurryMColumns
        colFixed = 0
        colApplied = 1
        colVelocity = 2
        colHeadTerm = 3
    End Enum
    ''' <summary>
    ''' Grid rows in top table
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum SlurryMRows
        rowFixed = 0
        rowParameterUnits = 1
    End Enum
    Private RowOnFocus As Integer
    Private ColOnFocus As Integer

    ''' <summary>
    ''' Plot the gumbul curve fit
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DisplayKVsXiLogLogPlot()
        ' Xiint is indexed as (K row, d* column), which matches Kint and dint.
        Dim Xiint(5, 7) As Single
        Dim dint(7) As Single
        Dim Kint(5) As Single
        Dim Kcount As Integer
        Dim Kdata As Integer

        If GlobalDeclarations.EXE_Mode Then On Error Resume Next


        '    Set up data from Gumbel Table

        Kint(0) = 0.1
        Kint(1) = 0.2
        Kint(2) = 0.3
        Kint(3) = 0.4
        Kint(4) = 1#

        dint(0) = 1
        dint(1) = 3
        dint(2) = 5
        dint(3) = 10
        dint(4) = 20
        dint(5) = 40
        dint(6) = 100

        Xiint(0, 0) = 0.26
        Xiint(0, 1) = 0.28
        Xiint(0, 2) = 0.31
        Xiint(0, 3) = 0.36
        Xiint(0, 4) = 0.35
        Xiint(0, 5) = 0.3
        Xiint(0, 6) = 0.25
        Xiint(1, 0) = 0.41
        Xiint(1, 1) = 0.43
        Xiint(1, 2) = 0.45
        Xiint(1, 3) = 0.5
        Xiint(1, 4) = 0.48
        Xiint(1, 5) = 0.44
        Xiint(1, 6) = 0.4
        Xiint(2, 0) = 0.57
        Xiint(2, 1) = 0.58
        Xiint(2, 2) = 0.6
        Xiint(2, 3) = 0.64
        Xiint(2, 4) = 0.62
        Xiint(2, 5) = 0.58
        Xiint(2, 6) = 0.56
        Xiint(3, 0) = 0.72
        Xiint(3, 1) = 0.72
        Xiint(3, 2) = 0.73
        Xiint(3, 3) = 0.77
        Xiint(3, 4) = 0.75
        Xiint(3, 5) = 0.71
        Xiint(3, 6) = 0.68
        Xiint(4, 0) = 1#
        Xiint(4, 1) = 1#
        Xiint(4, 2) = 1#
        Xiint(4, 3) = 1#
        Xiint(4, 4) = 1#
        Xiint(4, 5) = 1#
        Xiint(4, 6) = 1#
        ' Clearing first matters: the series names below are set by index 0 to 3 and assume these
        ' are the only series.
        With GRA_Curve
            .Series.Clear()
        End With
        With GRA_Curve
            .AxisX.Logarithmic = True
            .AxisY.Logarithmic = True

            .Titles(0).Visibility = DefaultBoolean.True
            .Titles(0).Text = "Terminal Velocity Ratio of Non-Spherical Particle to Spherical"

            'X
            .AxisX.Title.Text = "d*"
            'Y
            .AxisY.Title.Text = "Velocity Ratio Parameter (Xi)"

            ' Only the first four K rows are plotted. Their order must match the names set below.
            For Kdata = 0 To 3
                Dim Series1 As New Series("New", ViewType.Line)
                For Kcount = 0 To 6
                    Series1.Points.Add(New SeriesPoint(dint(Kcount), New Double() {Xiint(Kdata, Kcount)}))
                Next Kcount
                Dim index As Integer = GRA_Curve.Series.Add(Series1)

                GRA_Curve(index).Color = Color.DarkBlue
                GRA_Curve(index).LineMarkerOptions.Color = Color.DarkBlue
                GRA_Curve(index).LineMarkerOptions.BorderColor = Color.DarkBlue
                GRA_Curve(index).LineStyle.DashStyle = DashStyle.Solid
                GRA_Curve(index).LineMarkerOptions.Kind = MarkerKind.Square
            Next Kdata

            .Legend.Visibility = DefaultBoolean.True
            .Series(0).Name = "K = 0.1"
            .Series(1).Name = "K = 0.2"
            .Series(2).Name = "K = 0.3"
            .Series(3).Name = "K = 0.4"
        End With
    End Sub
    ''' <summary>
    ''' User changes data in the grid
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub GRD_Data_AfterEdit(ByVal eventSender As System.Object, ByVal eventArgs As RowColEventArgs) Handles GRD_Data.AfterEdit
        ' Any edit makes the shown fit and M outdated, so the chart is cleared until the fit is
        ' run again.
        ColOnFocus = 0 : RowOnFocus = 0
        ClearGraph()
    End Sub
    Private Sub BTN_EditGrid_Click(sender As Object, eventArgs As EventArgs) Handles BTN_EditGrid.Click
        ' Opens the menu just below the button.
        mEditGrid.Show(CType(sender, Control), 0, CType(sender, Button).Height)
    End Sub
    ''' <summary>
    ''' User selects new units (that are in a list) from column 1
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub GRD_Data_ComboCloseUp(ByVal eventSender As System.Object, ByVal eventArgs As RowColEventArgs) Handles GRD_Data.ComboCloseUp
        If EXE_Mode Then On Error Resume Next
        Dim NewUnits As String
        With GRD_Data
            ' Closing the list on the same value needs no update.
            If .EditText = .TextMatrix(eventArgs.Row, eventArgs.Col) Then Return 'No change to handle
            NewUnits = .EditText
            .TextMatrix(eventArgs.Row, eventArgs.Col) = .EditText

            'Continue to handle changes to data in grid
            Select Case eventArgs.Row
                Case SlurryMRows.rowParameterUnits
                    If BTN_PrintGraph.Enabled Then
                        UpdateXAxis()
                        SizeGrid(False)
                    End If
            End Select

            .Refresh()
        End With
        RowOnFocus = 0 : ColOnFocus = 0
    End Sub
    ''' <summary>
    ''' Set focus on one cell when start editing the table
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub GRD_Data_BeforeEdit(ByVal eventSender As System.Object, ByVal eventArgs As RowColEventArgs) Handles GRD_Data.BeforeEdit
        If EXE_Mode Then On Error Resume Next
        With GRD_Data
            ' ComboList applies to whichever cell is edited next. It is reset here so only the
            ' velocity units cell gets the unit list.
            If (ColOnFocus = 0 And RowOnFocus = 0) Then .ComboList = ""
            eventArgs.Cancel = False

            ' Column 0 holds row labels and is never editable.
            If eventArgs.Col < SlurryMColumns.colApplied Then
                ColOnFocus = 0 : RowOnFocus = 0
                eventArgs.Cancel = True 'Titles are not editable
                Return
            End If
            ' Returns before the row checks so that toggling the checkbox column is never
            ' cancelled.
            If eventArgs.Col = SlurryMColumns.colApplied Then
                Return 'special checkmark cell
            End If
            Select Case eventArgs.Row
                Case SlurryMRows.rowParameterUnits
                    ' The head-term units cell shows "--" and is fixed.
                    If eventArgs.Col = SlurryMColumns.colApplied Or eventArgs.Col = SlurryMColumns.colHeadTerm Then
                        eventArgs.Cancel = True
                    ElseIf eventArgs.Col = SlurryMColumns.colVelocity Then
                        .ComboList = GetGridComboUnitString(3, False)
                    End If
                    If eventArgs.Cancel = True Then
                        ColOnFocus = 0 : RowOnFocus = 0
                        Return
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Replace units in x-axis
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateXAxis()
        Dim XUnits As String = CStr(GRD_Data.Cell(CellPropertySettings.flexcpText, SlurryMRows.rowParameterUnits, SlurryMColumns.colVelocity, SlurryMRows.rowParameterUnits, SlurryMColumns.colVelocity))
        With GRA_Curve
            .AxisX.Title.Text = FlowParameterText(2, 0)
            If Not String.IsNullOrEmpty(XUnits) Then
                .AxisX.Title.Text = .AxisX.Title.Text & " (" & XUnits & ")"
            End If
        End With
    End Sub
    ''' <summary>
    ''' Actually transfers user-selectable units back to RawDataObj
    ''' </summary>
    ''' <remarks> Does not transfer any actual data values, only the units.</remarks>
    Private Sub TransferUnits()

        If EXE_Mode Then On Error Resume Next

        If RawDataObj IsNot Nothing Then
            With RawDataObj
                ' Row 1, column 2 is the velocity units cell. The head term is unitless, so Y
                ' units are stored as None.
                .XUnits = CStr(GRD_Data.Cell(CellPropertySettings.flexcpText, 1, 2, 1, 2))
                .YUnits(1) = "None"
            End With
        End If
    End Sub
    ''' <summary>
    ''' Place the raw data into an external clipboard form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BTN_CopyGridData_Click()
        Err.Clear() 'Clear error object
        With GRD_Data
            ' Copies only the velocity and head-term values from the first data row down. Units
            ' and check states are not put on the clipboard.
            .Select(2, SlurryMColumns.colVelocity, .Rows - 1, SlurryMColumns.colHeadTerm)
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(.Clip)

        End With
    End Sub
    ''' <summary>
    ''' Picks data from the text or clipboard
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BTN_ImportFile_Click()

        Dim ExampleMessage As String
        Dim AFTFileName As String
        Dim Cancel As Integer
        Dim sepType As GlobalDeclarations.sepTypeEnum
        Dim file_single As Integer
        Dim IgnoreFirstLine As Boolean
        Dim dialogRes As DialogResult
        Dim frmImportFileFormat As ImportFileFormat_Form

        Dim strFilter As String
        Dim selExt As String

        strFilter = "All (*.*)|*.*|Text (*.txt)|*.txt|Data (*.dat)|*.dat|CSV (*.csv)|*.csv"
        selExt = "csv"
        dialogRes = DisplayOpenFileDialog("Import File", strFilter, selExt, "*.csv", Me, Nothing)

        If dialogRes = DialogResult.Cancel Then
            Exit Sub
        End If
        If Err.Number Then
            'Little error handling.  Most error conditions are
            'handled in the following ImportTableFromFile Sub.

            Dim builder As New StringBuilder
            builder.AppendLine("The following error occurred while opening file:")
            builder.AppendLine()
            builder.Append(" "c, 6).AppendLine(CMDialogErrorCheck(Err.Number))

            ShowMessage(builder, MessageBoxButtons.OK, MessageBoxIcon.Error, Me)
            Exit Sub
        End If

        If EXE_Mode Then On Error Resume Next
        ' The table is cleared once a file is chosen, before the format dialog opens. If that
        ' dialog is cancelled, the table stays empty.
        ClearGrid()

        AFTFileName = FORMMDI.CMDialogOpen.FileName
        file_single = 0

        ' Sample line shown in the format dialog, matching the table layout of use flag, velocity
        ' and unit.
        ExampleMessage = "Use, " & FlowParameterText(2, 1) & ", None"
        frmImportFileFormat = New ImportFileFormat_Form
        frmImportFileFormat.ShowResistanceFormat(AFTFileName, ExampleMessage)
        dialogRes = frmImportFileFormat.ShowDialog
        If dialogRes <> DialogResult.OK Then
            frmImportFileFormat.Dispose()
            Return
        End If
        sepType = frmImportFileFormat.Separator
        IgnoreFirstLine = frmImportFileFormat.IgnoreFirstLine
        frmImportFileFormat.Dispose()

        Cancel = -1
        ImportRawDataFromFile(GRD_Data, AFTFileName, file_single, sepType, IgnoreFirstLine, Cancel, 2, -1, 2, 2, False)

        If String.IsNullOrEmpty(AFTFileName) Or Cancel = -1 Then  'Cancel returns TRUE if file error occurred
            FORMMDI.CMDialogOpen.FileName = ""
        End If
        CommonControls.RemoveNonNumericInGrid(GRD_Data, SlurryMColumns.colVelocity, -1, 1)
        CommonControls.RemoveNonNumericInGrid(GRD_Data, SlurryMColumns.colHeadTerm, -1, 1)
    End Sub
    ''' <summary>
    ''' Transfers contents of clipboard into table 
    ''' </summary>
    ''' <remarks>
    ''' Intrepets that the first NON-EMPTY column UNLESS it lands on the
    ''' Term column
    ''' </remarks>
    Private Sub BTN_PasteFromClipboard_Click()
        Dim Ncols As Integer
        Dim s As String, Check1stline As String
        Dim StartCopyCol As Integer, EndCopyCol As Integer, FindEnd As Integer

        Err.Clear() 'Clear error object
        With GRD_Data
            s = My.Computer.Clipboard.GetText
            If String.IsNullOrEmpty(s) Then Exit Sub

            ' The column count comes from the tabs in the first clipboard line only. Example:
            ' "1.5<tab>0.2<CR><LF>..." holds one tab, so Ncols is 2.
            FindEnd = s.IndexOf(vbCrLf) 'See if there is a Chr(13) & Chr(10) character
            If FindEnd = -1 Then FindEnd = s.Length()  'If can't find, then set to length of string
            Check1stline = s.Substring(0, FindEnd)    'Get 1stline of string up to Chr(13) & Chr(10)
            Ncols = CInt(CommonStrings.CountCharacterOccurence(Check1stline, Microsoft.VisualBasic.vbTab) + 1) 'Count tabs plus 1 equals # of columns

            ' With the grid's four columns, a clipboard of three or more columns is pasted into
            ' the velocity and head-term columns only.
            If Ncols >= (.Cols - 1) Then
                StartCopyCol = SlurryMColumns.colVelocity : EndCopyCol = .Cols - 1
            ElseIf Ncols > 0 And .Col + Ncols - 1 <= (.Cols - 1) Then
                StartCopyCol = .Col : EndCopyCol = .Col + Ncols - 1
            ElseIf Ncols > 0 Then
                ' Pastes that do not fit from the current column are anchored at the velocity
                ' column. With four grid columns, a two-column paste started from column 3
                ' lands here.
                StartCopyCol = SlurryMColumns.colVelocity : EndCopyCol = SlurryMColumns.colVelocity + Ncols - 1
            Else
                If .Col = 0 Then .Col = SlurryMColumns.colFixed + 1
                StartCopyCol = .Col : EndCopyCol = .Cols - 1
            End If
            ' Moves the paste start below the units row so units are never overwritten.
            If .Row < SlurryMRows.rowParameterUnits + 1 Then .Row = SlurryMRows.rowParameterUnits + 1
            .Select(.Row, StartCopyCol, .Rows - 1, EndCopyCol)
            .Clip = My.Computer.Clipboard.GetText 'Perform the paste
            ' Text that is not numeric is removed from the pasted cells before any fit reads them.
            CommonControls.RemoveNonNumericInGrid(GRD_Data, SlurryMColumns.colVelocity, -1, 1)
            CommonControls.RemoveNonNumericInGrid(GRD_Data, SlurryMColumns.colHeadTerm, -1, 1)
            .Select(.Row, StartCopyCol) 'Select 1st row and column
        End With
    End Sub
    ''' <summary>
    ''' User presses CANCEL
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' User requests help
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click
        HelpSource.AFTHelp(HelpContextID).OpenHelpFile()
    End Sub
    ''' <summary>
    ''' User presses OK to accept values
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks>Taken out Call EvalParameterEdits because we are not allowing user to edit parameters here...only curve data</remarks>
    Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click
        Dim i As Integer
        With GRD_Data
            'Change unchecked rows in column 1 (CheckBoxes) into negative signs in column 3
            For i = SlurryMRows.rowParameterUnits + 1 To (.Rows - 1)
                ' OK stores an unchecked row by negating its head term text. ShowSlurryForm
                ' reverses this: a negative stored Y leaves the box unchecked and the absolute
                ' value is shown. Any change to this sign rule has to change both places.
                If .Cell(CellPropertySettings.flexcpChecked, i, SlurryMColumns.colApplied, i, SlurryMColumns.colApplied) = CellCheckedSettings.flexUnchecked Then
                    .TextMatrix(i, SlurryMColumns.colHeadTerm) = "-" & .TextMatrix(i, SlurryMColumns.colHeadTerm)   ' turn head loss neg if cc is unchecked
                End If
            Next
        End With
        'Transfer raw map data from table into RawDataObj here..this object holds data anytime table is changed.  Only Clear button clears the current data
        RawDataObj.TransferDataFromGrid(GRD_Data, SlurryMRows.rowParameterUnits + 1, 1, 1, 0)
        ' Same cell as the velocity units cell.
        RawDataObj.XUnits = GRD_Data.TextMatrix(1, 2)

        'Set flag and close form
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Actually fit the data
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub BTN_PerformCurveFit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_PerformCurveFit.Click
        Dim i As Integer
        Dim NumUsed As Integer, NumNotUsed As Integer
        Dim Degree As Integer
        Dim Cx(), Cy(), Clx(), Cly() As Single
        Dim series2 As Series, series3 As Series, series4 As Series

        Dim maxx As Single
        Dim minx As Single
        Dim YMAX As Single
        Dim YMIN As Single
        Dim VELOCITY As RawDataSet
        Dim msg1 As String

        ' The arrays are filled from index 1, so index 0 is never used. The upper bound Rows - 2
        ' equals the number of data rows (row 2 to Rows - 1), so NumUsed cannot overrun them.
        ReDim Cx(GRD_Data.Rows - 2)
        ReDim Cy(GRD_Data.Rows - 2)
        ReDim Clx(GRD_Data.Rows - 2)
        ReDim Cly(GRD_Data.Rows - 2)

        series2 = New Series("new1", ViewType.Point) 'Points used for the curve fit
        series3 = New Series("new2", ViewType.Point) 'Points not used for the curve fit
        series4 = New Series("new3", ViewType.Line) 'Fitted curve
        GRA_Curve.Series.Clear()

        VELOCITY = New RawDataSet
        ' A throwaway RawDataSet is used only to find the smallest velocity and head term.
        ' Negative values are rejected here because logarithms of them are taken below.
        VELOCITY.TransferDataFromGrid(GRD_Data, SlurryMRows.rowParameterUnits + 1, 1, 0, 0)  'checks for velocity and head term minimum values below
        minx = CSng(VELOCITY.GetMinXValue)
        YMIN = CSng(VELOCITY.GetMinYValue(1))
        VELOCITY = Nothing
        If minx < 0 Then
            msg1 = "Cannot have negative velocity values in the table."
            ShowMessage(msg1, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            Exit Sub
        End If
        If YMIN < 0 Then
            msg1 = "Cannot have negative values of 'im-iw' in the table."
            ShowMessage(msg1, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            Exit Sub
        End If
        '
        '    Import data from PrimaryGrid
        '
        maxx = -1.0E+29F : minx = 1.0E+29F  'Set for data selection range in table
        NumUsed = 0 : NumNotUsed = 0 'Initialize counters for # of data USED and NOT USED for the curve fit. They are changed in the loop just below.
        With GRD_Data
            For i = 2 To (.Rows - 1) 'Units row is row #1 so data rows start with #2 here
                ' Rows with either cell empty are skipped entirely. They are not plotted, not
                ' fitted and not part of the line's range.
                If Not (String.IsNullOrEmpty(.TextMatrix(i, SlurryMColumns.colVelocity))) And Not (String.IsNullOrEmpty(.TextMatrix(i, SlurryMColumns.colHeadTerm))) Then
                    If .Cell(CellPropertySettings.flexcpChecked, i, SlurryMColumns.colApplied, i, SlurryMColumns.colApplied) = CellCheckedSettings.flexChecked Then 'data points
                        NumUsed = NumUsed + 1
                        Cx(NumUsed) = CommonNumbers.CSingle(.TextMatrix(i, SlurryMColumns.colVelocity))
                        Cy(NumUsed) = CommonNumbers.CSingle(.TextMatrix(i, SlurryMColumns.colHeadTerm))
                        Clx(NumUsed) = CommonNumbers.log10(Cx(NumUsed))
                        Cly(NumUsed) = CommonNumbers.log10(Cy(NumUsed))
                        series2.Points.Add(New SeriesPoint(CommonNumbers.CSingle(.TextMatrix(i, SlurryMColumns.colVelocity)), New Double() {CommonNumbers.CSingle(.TextMatrix(i, SlurryMColumns.colHeadTerm))}))
                    Else 'Check points
                        NumNotUsed = NumNotUsed + 1
                        series3.Points.Add(New SeriesPoint(CommonNumbers.CSingle(.TextMatrix(i, SlurryMColumns.colVelocity)), New Double() {CommonNumbers.CSingle(.TextMatrix(i, SlurryMColumns.colHeadTerm))}))
                    End If
                    ' The range includes unchecked points, so the fitted line is drawn across them
                    ' as well.
                    maxx = CSng(CommonNumbers.Maximum(maxx, CommonNumbers.CSingle(.TextMatrix(i, SlurryMColumns.colVelocity))))
                    minx = CSng(CommonNumbers.Minimum(minx, CommonNumbers.CSingle(.TextMatrix(i, SlurryMColumns.colVelocity))))
                End If
            Next
        End With
        ' With fewer than two checked points no line can be fitted. The chart is cleared, and
        ' SolidM keeps whatever value it had before.
        If NumUsed <= 1 Then
            ClearGraph()
            Exit Sub
        End If
        'Determine polynomial degree and perform curve fit
        GRA_Curve.CrosshairEnabled = DevExpress.Utils.DefaultBoolean.False

        ' Always true after the guard above.
        If NumUsed >= 2 Then
            Degree = 1
            Dim Coef(Degree) As Single
            ' The fit works on log10 values, so the fitted curve is a straight line on the log
            ' axes set below. The argument 1 is the polynomial degree, which gives two
            ' coefficients.
            Call CommonNumbers.PolyCurveFit(Clx, Cly, NumUsed, 1, Coef)

            ' Both ends of the fitted line come from the log-log coefficients, with Coef(0) as the
            ' intercept and Coef(1) as the slope. minx and maxx cover every row that has data,
            ' checked or not, so the line spans all plotted points. Example: Coef = (1, -0.5) with
            ' minx 1 and maxx 100 gives YMIN 10 and YMAX 1.
            YMAX = 10 ^ (Coef(0) + Coef(1) * CommonNumbers.log10(maxx))
            YMIN = 10 ^ (Coef(0) + Coef(1) * CommonNumbers.log10(minx))

            Dim point0 As PointF = New PointF(minx, YMIN)
            series4.Points.Add(New SeriesPoint(minx, New Double() {YMIN}))

            point0.X = maxx
            point0.Y = YMAX
            series4.Points.Add(New SeriesPoint(point0.X, New Double() {point0.Y}))

            ' Let's draw some lines

            SolidM = -Coef(1)
            GRA_Curve.Titles(0).Text = "M = " & CommonNumbers.FormattedNumber(SolidM, SolidM, SolidM, 3)
            GRA_Curve.Titles(0).Font = New Font("Arial", 16, FontStyle.Bold)
            GRA_Curve.Titles(0).Visible = True

            ' Series are added after the fit so that the index of each series is known for
            ' styling.
            Dim ind1 As Integer = GRA_Curve.Series.Add(series2)
            Dim ind2 As Integer = GRA_Curve.Series.Add(series3)
            Dim ind3 As Integer = GRA_Curve.Series.Add(series4)

            ' Set the point markers
            GRA_Curve.SeriesPointView(ind1).PointMarkerOptions.Kind = MarkerKind.Circle 'Points used for the curve fit
            GRA_Curve.SeriesPointView(ind1).PointMarkerOptions.Size = 4
            GRA_Curve.SeriesPointView(ind1).Color = Color.Blue

            GRA_Curve.SeriesPointView(ind2).PointMarkerOptions.Kind = MarkerKind.ThinCross 'Points not used for the curve fit
            GRA_Curve.SeriesPointView(ind2).PointMarkerOptions.Size = 6
            GRA_Curve.SeriesPointView(ind2).Color = Color.LightGray

            GRA_Curve(ind3).LineMarkerOptions.Kind = MarkerKind.Cross
            GRA_Curve(ind3).LineStyle.DashStyle = DashStyle.Solid 'Curve line through the data
            GRA_Curve(ind3).LineStyle.Thickness = 2
            GRA_Curve(ind3).Color = Color.Red

            ' Log axes turned ON automatically
            GRA_Curve.AxisX.Logarithmic = True
            GRA_Curve.AxisY.Logarithmic = True
        End If

        ' ========================================= Graph display chart X vs Y-axes =========================================
        'autoscale commands
        GRA_Curve.AxisX.WholeRange.SideMarginsValue = 0
        GRA_Curve.AxisY.WholeRange.SideMarginsValue = 0
        ' Auto ranges with zero side margins let the axes hug the data before ScaleMe runs.
        GRA_Curve.AxisX.WholeRange.Auto = True
        GRA_Curve.AxisY.WholeRange.Auto = True
        GRA_Curve.AxisY2.WholeRange.Auto = True

        GRA_Curve.ScaleMe()

        If IsWaterSlurry Then
            GRA_Curve.AxisY.Title.Text = "(im - iw)/(Sm - Sw)"
        Else
            GRA_Curve.AxisY.Title.Text = "(im - if)/(Sm - Sf)"
        End If
        GRA_Curve.AxisY.Title.Visibility = DefaultBoolean.True

        If CommonStrings.UnitsExist(GRD_Data.TextMatrix(1, 2)) Then
            GRA_Curve.AxisX.Title.Text = "Velocity " & CommonStrings.AddParen(GRD_Data.TextMatrix(1, 2))
        Else
            GRA_Curve.AxisX.Title.Text = "Velocity " & CommonStrings.AddParen(ComponentData.ParameterData.PreferredUnits(3))
        End If
        GRA_Curve.AxisX.Title.Visibility = DefaultBoolean.True


    End Sub

    ''' <summary>
    ''' Print the graph
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub BTN_PrintGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_PrintGraph.Click
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Handles key presses
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub SlurryMRawDataForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Integer = eventArgs.KeyData \ &H10000
        If eventArgs.Modifiers = Keys.Control And eventArgs.KeyCode = Keys.K Then
            Exit Sub
        End If
        Select Case KeyCode
            Case Keys.F1
                BTN_Help_Click(BTN_Help, New System.EventArgs())
                KeyCode = 0
        End Select
    End Sub
    ''' <summary>
    ''' Form Load
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub SlurryMRawDataForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If ComponentData.GeneralPref.EnterToCloseForm Then
            ' Enter closes the dialog with OK only when the general preference allows it.
            Me.AcceptButton = BTN_OK
        Else
            Me.AcceptButton = Nothing
        End If
        If EXE_Mode Then On Error Resume Next

        Call CommonControls.SetFonts(Me)

        GraphHasBeenCustomizedHere = False
        Cursor.Current = Cursors.WaitCursor

        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' User want to customize
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub BTN_CustomGraph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_CustomGraph.Click
        GraphHasBeenCustomizedHere = True
    End Sub
    ''' <summary>
    ''' Initial load of the form
    ''' </summary>
    ''' <param name="SourceForm">Incoming form (slurry y or liquid y) that calls this form and takes data from it</param>
    ''' <remarks></remarks>
    Friend Sub ShowSlurryForm(ByRef SourceForm As Object)
        If EXE_Mode Then On Error Resume Next
        Cursor.Current = Cursors.WaitCursor
        LoadFlag = True
        HelpContextID = 144
        ClearGraph()

        ' The dialog works on its own RawDataSet instance and fills it from the caller only when
        ' the caller reports stored data. The caller's object is never replaced.
        RawDataObj = Nothing
        RawDataObj = New RawDataSet

        Dim r1, c1 As Integer
        'Slurry Data Here
        With SourceForm
            ' Only these two caller types supply data. Any other caller gets an empty table.
            If TypeOf SourceForm Is AS_Fluid_LiquidUC Then 'liquid
                If CType(SourceForm, AS_Fluid_LiquidUC).LocalSlurryMRawDataUsed = 0 Or CType(SourceForm, AS_Fluid_LiquidUC).LocalSlurryMRawData Is Nothing Then
                Else 'Some Data exists in grid
                    RawDataObj.CopyMeFrom(CType(SourceForm, AS_Fluid_LiquidUC).LocalSlurryMRawData)
                End If
            ElseIf TypeOf SourceForm Is AS_SSLSolidsSlurryDefUC Then 'solids
                If CType(SourceForm, AS_SSLSolidsSlurryDefUC).LocalSlurryMRawDataUsed = 0 Or CType(SourceForm, AS_SSLSolidsSlurryDefUC).LocalSlurryMRawData Is Nothing Then
                Else 'Some Data exists in grid
                    RawDataObj.CopyMeFrom(CType(SourceForm, AS_SSLSolidsSlurryDefUC).LocalSlurryMRawData)
                End If
            End If
        End With

        ' Four columns match SlurryMColumns. SizeGrid sets the same count again.
        GRD_Data.Cols = 4
        CommonControls.SetGridMaxRows(GRD_Data, 2)

        With SourceForm
            GRD_Data.Cell(CellPropertySettings.flexcpText, 0, SlurryMColumns.colApplied, 0, SlurryMColumns.colApplied) = "Use"
            GRD_Data.Cell(CellPropertySettings.flexcpText, SlurryMRows.rowParameterUnits, SlurryMColumns.colApplied, SlurryMRows.rowParameterUnits, SlurryMColumns.colApplied) = "--"
            GRD_Data.Cell(CellPropertySettings.flexcpText, 0, SlurryMColumns.colVelocity, 0, SlurryMColumns.colVelocity) = FlowParameterText(2, 2)
            If CommonStrings.UnitsExist(RawDataObj.XUnits) Then GRD_Data.Cell(CellPropertySettings.flexcpText, SlurryMRows.rowParameterUnits, SlurryMColumns.colVelocity, SlurryMRows.rowParameterUnits, SlurryMColumns.colVelocity) = RawDataObj.XUnits Else GRD_Data.Cell(CellPropertySettings.flexcpText, SlurryMRows.rowParameterUnits, SlurryMColumns.colVelocity, SlurryMRows.rowParameterUnits, SlurryMColumns.colVelocity) = ComponentData.ParameterData.PreferredUnits(3)

            ' IsWaterSlurry must be set before this method is called, because the column header
            ' and the Y-axis title are chosen from it here.
            If IsWaterSlurry Then
                GRD_Data.Cell(CellPropertySettings.flexcpText, 0, SlurryMColumns.colHeadTerm, 0,
                        SlurryMColumns.colHeadTerm) = "(im-iw)/(Sm-Sw)"
            Else
                GRD_Data.Cell(CellPropertySettings.flexcpText, 0, SlurryMColumns.colHeadTerm, 0,
                        SlurryMColumns.colHeadTerm) = "(im-if)/(Sm-Sf)"
            End If

        End With

        GRD_Data.Cell(CellPropertySettings.flexcpText, SlurryMRows.rowParameterUnits, SlurryMColumns.colHeadTerm, SlurryMRows.rowParameterUnits, SlurryMColumns.colHeadTerm) = "--"

        With GRD_Data
            ' The data value 1 marks the velocity column for the extra margin that SizeGrid adds.
            ' It leaves room for the unit combo's drop button.
            .Cell(CellPropertySettings.flexcpData, SlurryMRows.rowParameterUnits, SlurryMColumns.colVelocity, SlurryMRows.rowParameterUnits, SlurryMColumns.colVelocity) = 1
            For c1 = 1 To (.Cols - 1) 'set alignment of the units row
                .Cell(CellPropertySettings.flexcpAlignment, SlurryMRows.rowParameterUnits, c1, SlurryMRows.rowParameterUnits, c1) = AlignmentSettings.flexAlignLeftCenter
            Next
            .FixedAlignment(SlurryMColumns.colFixed) = AlignmentSettings.flexAlignCenterBottom : .ColAlignment(SlurryMColumns.colFixed) = AlignmentSettings.flexAlignCenterBottom
            GRD_Data.Cell(CellPropertySettings.flexcpText, 0, SlurryMColumns.colFixed, 0, SlurryMColumns.colFixed) = "Param."
            GRD_Data.Cell(CellPropertySettings.flexcpText, 1, SlurryMColumns.colFixed, 1, SlurryMColumns.colFixed) = "Units"

            For r1 = 2 To (.Rows - 1)
                ' Grid row 2 is labelled 1.
                .TextMatrix(r1, SlurryMColumns.colFixed) = CommonStrings.ToSTR(r1 - 1) 'first data row is numbered 1
                .Cell(CellPropertySettings.flexcpPictureAlignment, r1, SlurryMColumns.colApplied, r1, SlurryMColumns.colApplied) = PictureAlignmentSettings.flexPicAlignCenterCenter 'Put the checkmark box inside
                ' Every data row starts checked. The loop below then sets the real state for rows
                ' that hold stored points.
                .Cell(CellPropertySettings.flexcpChecked, r1, SlurryMColumns.colApplied, r1, SlurryMColumns.colApplied) = CellCheckedSettings.flexChecked 'Check the checkmark
            Next r1

            'HEADERS
            .FixedAlignment(SlurryMColumns.colApplied) = AlignmentSettings.flexAlignCenterBottom : .ColAlignment(SlurryMColumns.colApplied) = AlignmentSettings.flexAlignCenterCenter
            GRD_Data.Cell(CellPropertySettings.flexcpAlignment, SlurryMRows.rowParameterUnits, SlurryMColumns.colApplied, SlurryMRows.rowParameterUnits, SlurryMColumns.colApplied) = AlignmentSettings.flexAlignCenterCenter

            .FixedAlignment(SlurryMColumns.colVelocity) = AlignmentSettings.flexAlignCenterBottom : .ColAlignment(SlurryMColumns.colVelocity) = AlignmentSettings.flexAlignRightBottom
            .FixedAlignment(SlurryMColumns.colHeadTerm) = AlignmentSettings.flexAlignCenterBottom : .ColAlignment(SlurryMColumns.colHeadTerm) = AlignmentSettings.flexAlignRightBottom
            GRD_Data.Cell(CellPropertySettings.flexcpAlignment, SlurryMRows.rowParameterUnits, SlurryMColumns.colHeadTerm, SlurryMRows.rowParameterUnits, SlurryMColumns.colHeadTerm) = AlignmentSettings.flexAlignCenterCenter

        End With
        With GRD_Data
            ' Stored points are numbered from 1 and go into grid row r1 + 1, below the units row.
            For r1 = 1 To RawDataObj.NumDataPoints
                ' Reverses the encoding from OK: Y >= 0 means the row was checked, and a negative
                ' Y means it was unchecked.
                If RawDataObj.YValue(r1, 1) >= 0 Then
                    GRD_Data.Cell(CellPropertySettings.flexcpChecked, r1 + 1, SlurryMColumns.colApplied, r1 + 1, SlurryMColumns.colApplied) = CellCheckedSettings.flexChecked
                Else
                    GRD_Data.Cell(CellPropertySettings.flexcpChecked, r1 + 1, SlurryMColumns.colApplied, r1 + 1, SlurryMColumns.colApplied) = CellCheckedSettings.flexUnchecked
                End If
                .TextMatrix(r1 + 1, SlurryMColumns.colVelocity) = CommonStrings.ToSTR(RawDataObj.XValue(r1))
                ' Head terms whose magnitude does not exceed the threshold from
                ' GetSpecialOutputFlags(0, True) are shown as blank cells. Blank rows are skipped
                ' by the fit.
                If Math.Abs(RawDataObj.YValue(r1, 1)) > GetSpecialOutputFlags(0, True) Then
                    .TextMatrix(r1 + 1, SlurryMColumns.colHeadTerm) = CommonStrings.ToSTR(Math.Abs(RawDataObj.YValue(r1, 1)))
                Else
                    .TextMatrix(r1 + 1, SlurryMColumns.colHeadTerm) = ""
                End If
            Next r1
        End With
        With GRA_Curve
            If IsWaterSlurry Then
                .AxisY.Title.Text = "(im - iw)/(Sm - Sw)"
            Else
                .AxisY.Title.Text = "(im - if)/(Sm - Sf)"
            End If

            If CommonStrings.UnitsExist(GRD_Data.TextMatrix(1, 2)) Then
                .AxisX.Title.Text = "Velocity " & CommonStrings.AddParen(GRD_Data.TextMatrix(1, 2))
            Else
                .AxisX.Title.Text = "Velocity " & CommonStrings.AddParen(ComponentData.ParameterData.PreferredUnits(3))
            End If

        End With

        SizeGrid(False)

        ' Runs the fit at load time so the chart and the M title reflect the incoming data
        ' straight away.
        BTN_PerformCurveFit_Click(BTN_PerformCurveFit, New System.EventArgs())

        LoadFlag = False 'Set to false to enable filling in the cells
        Cursor.Current = Cursors.WaitCursor
        GRD_Data.FrozenRows = 1 'must be here because it causes AfterEdit event and computations to take place
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Clears the data in the table
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearGrid()
        With GRD_Data
            ' Clears only the velocity and head-term values from the first data row down.
            ' Checkmarks and units are kept.
            .Cell(CellPropertySettings.flexcpText, 2, SlurryMColumns.colVelocity, .Rows - 1, SlurryMColumns.colHeadTerm) = ""
        End With
    End Sub
    ''' <summary>
    ''' Loads the data from the table into a new dataset
    ''' </summary>
    ''' <param name="ncol">What column to load (either velocity or head term)</param>
    ''' <param name="NumberOfDataPoints">Total number of data points that are actually used to CURVE fit (not count)</param>
    ''' <param name="x">Float array for velocity</param>
    ''' <param name="Y">Y array to hold either velocity (V) or head term (ncol=3)</param>
    ''' <remarks>This creates arrays X and Y that aare used for displaying VELOCITY vs HEAD TERM (first chart on form)</remarks>
    Private Sub LoadDataFromGrid(ByRef ncol As Integer, ByRef NumberOfDataPoints As Integer, ByRef x() As Single, ByRef Y() As Single)
        If EXE_Mode Then On Error Resume Next
        Dim I As Integer
        With GRD_Data
            ' The arrays are filled from index 1 and are trimmed below only when at least one
            ' value was found.
            ReDim x(.Rows)
            ReDim Y(.Rows)
            NumberOfDataPoints = 0
            For I = SlurryMRows.rowParameterUnits + 1 To (.Rows - 1)
                If Not String.IsNullOrEmpty(.TextMatrix(I, SlurryMColumns.colApplied)) Then
                    If Not (String.IsNullOrEmpty(.TextMatrix(I, ncol))) Then
                        NumberOfDataPoints = NumberOfDataPoints + 1
                        Y(NumberOfDataPoints) = CommonNumbers.CSingle(.TextMatrix(I, ncol)) 'y value
                        x(NumberOfDataPoints) = CommonNumbers.CSingle(.TextMatrix(I, 1)) 'x value from grid
                    End If
                End If
            Next I
        End With

        If NumberOfDataPoints > 0 And NumberOfDataPoints < GRD_Data.Rows Then
            ReDim Preserve x(NumberOfDataPoints), Y(NumberOfDataPoints)
        End If

    End Sub
    ''' <summary>
    ''' Resize grid width to fit columns
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SizeGrid(Optional ByRef SuppressVisibleChange As Boolean = False)
        If EXE_Mode Then On Error Resume Next

        Dim TempWidth As Single
        Dim r1, c1 As Integer
        ' Added to each flagged column and once more to the total grid width.
        Dim extramargin As Single = 21
        Dim MinGridWidth As Single

        With GRD_Data
            If Not SuppressVisibleChange Then
                ' The grid is hidden while rows and columns are resized and shown again
                ' afterwards.
                .Visible = False
            End If
            MinGridWidth = .Width

            .Cols = 4
            .RowHeight(0) = 45
            For r1 = 1 To (.Rows - 1)
                .RowHeight(r1) = 17
            Next r1

            .AutoSizeCols(0, 0, .Rows - 1, .Cols - 1, 0, AutoSizeFlags.None)

            TempWidth = .ColWidth(SlurryMColumns.colFixed)
            For c1 = 1 To (.Cols - 1)
                TempWidth = TempWidth + .ColWidth(c1)
                ' Columns whose units cell carries data > 0 get the extra margin. Example: column
                ' widths 40, 30, 60 and 80 with only velocity flagged give 210 + 21, plus a final
                ' 21, for a grid width of 252.
                If .Cell(CellPropertySettings.flexcpData, SlurryMRows.rowParameterUnits, c1) > 0 Then
                    .ColWidth(c1) = .ColWidth(c1) + extramargin  'slightly bigger than others
                    TempWidth = TempWidth + extramargin
                End If
            Next
            'Set grid width to minimum width found above
            .Width = (TempWidth + extramargin)
            If Not SuppressVisibleChange Then
                .Visible = True
            End If
        End With
    End Sub
    ''' <summary>
    ''' The title is cleared with the series so a stale M is not shown. SolidM itself is left
    ''' unchanged.
    ''' </summary>
    Private Sub ClearGraph()
        GRA_Curve.Series.Clear()
        GRA_Curve.Titles(0).Text = ""
    End Sub
    Private Sub BTN_ClearRawData_Click()
        Dim response As DialogResult
        Dim msg1 As String
        Dim curs1 As Cursor

        Try
            curs1 = Cursor.Current
            Cursor.Current = Cursors.Default
            msg1 = "Clear all table data?"
            ' Asks before clearing, because the table data cannot be recovered afterwards.
            response = ShowMessage(msg1, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me)
            If response = Windows.Forms.DialogResult.Yes Then
                ClearGrid()
                ClearGraph()
            End If
            ' Puts back the cursor that was set by the menu handler.
            Cursor.Current = curs1
        Catch objException As Exception
            ShowMessage(objException, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Select all in table even if data are present
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BTN_SelectGrid_All_Click(sender As Object, e As EventArgs) Handles BTN_SelectGrid_All.Click
        Try
            Dim col1 As Integer = SlurryMColumns.colApplied
            With GRD_Data
                ' Sets every data row, including empty ones. Check states change which points the
                ' fit uses, so the graph is cleared.
                .Cell(CellPropertySettings.flexcpChecked, 2, col1, .Rows - 1, col1) = CellCheckedSettings.flexChecked
            End With
            ClearGraph()
        Catch objException As Exception
            ShowMessage(objException, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Invert which rows selected in table
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BTN_SelectGrid_Invert_Click(sender As Object, e As EventArgs) Handles BTN_SelectGrid_Invert.Click
        Try
            Dim r1 As Integer
            ' Column 1 is the checkbox column, colApplied.
            Dim col1 As Integer = 1
            With GRD_Data
                For r1 = 2 To (.Rows - 1)
                    If .Cell(CellPropertySettings.flexcpChecked, r1, col1, r1, col1) = CellCheckedSettings.flexChecked Then
                        .Cell(CellPropertySettings.flexcpChecked, r1, col1, r1, col1) = CellCheckedSettings.flexUnchecked
                    Else
                        .Cell(CellPropertySettings.flexcpChecked, r1, col1, r1, col1) = CellCheckedSettings.flexChecked
                    End If
                Next
            End With
            ClearGraph()
        Catch objException As Exception
            ShowMessage(objException, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Select none even when data are present
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BTN_SelectGrid_None_Click(sender As Object, e As EventArgs) Handles BTN_SelectGrid_None.Click
        Try
            Dim col1 As Integer = SlurryMColumns.colApplied
            With GRD_Data
                .Cell(CellPropertySettings.flexcpChecked, 2, col1, .Rows - 1, col1) = CellCheckedSettings.flexUnchecked
            End With
            ClearGraph()
        Catch objException As Exception
            ShowMessage(objException, Me, "")
        End Try
    End Sub
    Private Sub mEditGrid_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles mEditGrid.ItemClicked
        Me.Cursor = Cursors.WaitCursor
        Me.mEditGrid.Hide()
        Select Case e.ClickedItem.Name
            Case mPaste.Name
                BTN_PasteFromClipboard_Click()
                ClearGraph()
            Case mClear.Name
                BTN_ClearRawData_Click()
            Case mImport.Name
                ' Restores the normal cursor before the file and format dialogs open.
                Cursor.Current = Cursors.Default
                BTN_ImportFile_Click()
                ClearGraph()
            Case mCopy.Name
                BTN_CopyGridData_Click()
            Case mChangeMaxDataPoints.Name
                ComponentData.ChangeMaxAllowedDataPoints(GRD_Data, Me)
        End Select
        ' After any menu action, the selection returns to the first data row in the checkbox
        ' column.
        GRD_Data.Select(2, 1)
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub GRD_Data_BeforeMouseDown(sender As Object, e As BeforeMouseDownEventArgs) Handles GRD_Data.BeforeMouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Shows the table menu at the mouse position. Cancelling the event stops the grid from
            ' handling the right-click itself.
            Me.mEditGrid.Show(CType(sender, Control), e.X, e.Y)
            e.Cancel = True
        Else
            Return
        End If
    End Sub
    Private Sub GRD_Data_SetupEditor(sender As Object, e As RowColEventArgs) Handles GRD_Data.SetupEditor
        ' Gives the cell editor the same menu, so right-click works while a cell is being edited.
        GRD_Data.Editor.ContextMenuStrip = Me.mEditGrid
    End Sub
    Private Sub BTN_EditLossGrid_Click(sender As Object, e As EventArgs)

    End Sub
    Private Sub GRD_Data_MouseDown(sender As Object, e As MouseEventArgs) Handles GRD_Data.MouseDown
        ' Clicking a velocity or head-term data cell opens its editor at once.
        If GRD_Data.Row > SlurryMRows.rowParameterUnits And GRD_Data.Col > SlurryMColumns.colApplied Then
            GRD_Data.StartEditing()
        End If
    End Sub
    Private Sub GRD_Data_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_Data.MouseWheel
        With GRD_Data
            ' Each wheel notch scrolls the grid by five rows.
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow = .TopRow - 5
            ElseIf e.Delta < 0 And .BottomRow < GRD_Data.Rows Then
                .TopRow = .TopRow + 5
            End If
        End With
    End Sub
    Private Sub GRD_Data_KeyDownEdit(sender As Object, e As KeyEditEventArgs) Handles GRD_Data.KeyDownEdit
        ' Ctrl+V inside a cell editor also runs the table paste, which clears the fit.
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            ' Focus is moved off the grid before the paste runs.
            BTN_SelectGrid_All.Focus()
            BTN_PasteFromClipboard_Click()
            ClearGraph()
            GRD_Data.Select(2, 1)
        End If
    End Sub

End Class

#End Region
