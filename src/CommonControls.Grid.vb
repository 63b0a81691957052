Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

'############################################################################################################
' The grid helpers of CommonControls, on the classic flex grid: column and cell alignment and
' colours, the check-box grids (a header row per section, then one row per setting: check box and
' label in column 1, value in column 2, the setting's code in the row data), sizing, data entry
' grids that keep one blank row at the bottom, and the checked rows of a grid.
'############################################################################################################

Partial Friend Module CommonControls

    ' How SetFormStyles dresses a window's grids.
    Friend Enum FormStyleEnum
        None = 0
        FTForm = 1
        IPV = 2
    End Enum

#Region "Alignment and colours"

    ' Aligns the data cells of column Col, and its first FixedRows rows (the headings) as
    ' FixedAlignment.
    Friend Sub SetGridColAlignment(ByVal Grid As C1FlexGridClassic, ByVal Alignment As TextAlignEnum, ByVal Col As Integer, Optional ByVal FixedRows As Integer = 1, Optional ByVal FixedAlignment As TextAlignEnum = TextAlignEnum.CenterCenter)
        If Col < 0 OrElse Col >= Grid.Cols Then Exit Sub
        Grid.ColAlignment(Col) = CType(Alignment, AlignmentSettings)
        For r As Integer = 0 To Grid.Rows - 1
            Grid.Cell(CellPropertySettings.flexcpAlignment, r, Col) = If(r < FixedRows, FixedAlignment, Alignment)
        Next
    End Sub
    Friend Sub SetGridCellAlignment(ByVal Grid As C1FlexGridClassic, ByVal Alignment As TextAlignEnum, ByVal Row As Integer, ByVal Col As Integer)
        Grid.Cell(CellPropertySettings.flexcpAlignment, Row, Col) = Alignment
    End Sub

    ' Colours the background of one cell, or of the block from (Row1, Col1) to (Row2, Col2).
    Friend Sub SetGridCellColor(ByVal Grid As C1FlexGridClassic, ByVal BackColor As Color, ByVal Row1 As Integer, ByVal Col1 As Integer, Optional ByVal Row2 As Integer = -1, Optional ByVal Col2 As Integer = -1)
        If Row2 < 0 Then Row2 = Row1
        If Col2 < 0 Then Col2 = Col1
        Grid.Cell(CellPropertySettings.flexcpBackColor, Row1, Col1, Row2, Col2) = BackColor
    End Sub
    ' The text of one cell: its colour (back to the grid's with ClearGridTextColor), italic or bold.
    Friend Sub SetGridTextColor(ByVal Grid As C1FlexGridClassic, ByVal ForeColor As Color, ByVal Row As Integer, ByVal Col As Integer)
        Grid.Cell(CellPropertySettings.flexcpForeColor, Row, Col) = ForeColor
    End Sub
    Friend Sub ClearGridTextColor(ByVal Grid As C1FlexGridClassic, ByVal Row As Integer, ByVal Col As Integer)
        Grid.Cell(CellPropertySettings.flexcpForeColor, Row, Col) = Color.Empty
    End Sub
    Friend Sub SetGridCellItalic(ByVal Grid As C1FlexGridClassic, ByVal Italic As Boolean, ByVal Row As Integer, ByVal Col As Integer)
        Grid.Cell(CellPropertySettings.flexcpFontItalic, Row, Col) = Italic
    End Sub
    Friend Sub SetGridCellBold(ByVal Grid As C1FlexGridClassic, ByVal Bold As Boolean, ByVal Row As Integer, ByVal Col As Integer)
        Grid.Cell(CellPropertySettings.flexcpFontBold, Row, Col) = Bold
    End Sub
    ' Writes the cell's text in the colour that stands out on its background (reversed design alert
    ' colours); Invert False gives it back the normal text colour.
    Friend Sub SetGridCellColorInvert(ByVal Grid As C1FlexGridClassic, Optional ByVal Invert As Boolean = True, Optional ByVal Row As Integer = -1, Optional ByVal Col As Integer = -1)
        If Row < 0 OrElse Col < 0 Then Exit Sub
        Dim fore As Color = SystemColors.WindowText
        If Invert Then
            Dim back As Object = Grid.Cell(CellPropertySettings.flexcpBackColor, Row, Col)
            If TypeOf back Is Color AndAlso DirectCast(back, Color).GetBrightness < 0.5 Then fore = Color.White
        End If
        Grid.Cell(CellPropertySettings.flexcpForeColor, Row, Col) = fore
    End Sub

    ' Turns a grid on or off; ChangeColor greys a grid that is off.
    Friend Sub EnableGrid(ByVal Grid As C1FlexGridClassic, ByVal Enabled As Boolean, Optional ByVal ChangeColor As Boolean = False)
        Grid.Enabled = Enabled
        If ChangeColor OrElse Enabled Then Grid.BackColor = If(Enabled, SystemColors.Window, SystemColors.Control)
    End Sub

    ' Dresses the window's grids alike: the window's font, heading colours and grid lines.
    Friend Sub SetFormStyles(ByVal Owner As Control, Optional ByVal Style As FormStyleEnum = FormStyleEnum.None)
        If Owner Is Nothing Then Exit Sub
        For Each g As C1FlexGridClassic In ControlsIn(Owner).OfType(Of C1FlexGridClassic)()
            g.Font = Owner.Font
            g.BackColorFixed = SystemColors.Control
            g.ForeColorFixed = SystemColors.ControlText
            g.GridColor = SystemColors.ControlDark
            g.BackColorBkg = If(Style = FormStyleEnum.None, SystemColors.AppWorkspace, SystemColors.Window)
        Next
    End Sub

#End Region

#Region "Check box grids"

    ' Adds a section heading row: an outline node whose rows can be folded away (StartCollapsed
    ' folds them at once). Checkable puts a check box beside it that picks the whole section.
    Friend Function AddCheckBoxGridHeaderSection(ByVal Grid As C1FlexGridClassic, ByVal Title As String, Optional ByVal Level As Integer = 0, Optional ByVal Col As Integer = 0, Optional ByVal Checkable As Boolean = True, Optional ByVal StartCollapsed As Boolean = False) As Boolean
        If Grid.Cols < 3 Then Grid.Cols = 3
        Dim r As Integer = Grid.Rows
        Grid.Rows = r + 1
        Grid.TextMatrix(r, Col) = Title
        Grid.RowData(r) = Title
        Grid.IsSubtotal(r) = True
        Grid.Cell(CellPropertySettings.flexcpBackColor, r, 0, r, Grid.Cols - 1) = SystemColors.Control
        If StartCollapsed Then Grid.IsCollapsed(r) = True
        If Checkable Then Grid.Cell(CellPropertySettings.flexcpChecked, r, 0) = CellCheckedSettings.flexUnchecked
        Return True
    End Function

    ' Adds a setting row: Label with an unchecked box in column 1 (column 0 for a row inside an
    ' outline section), Value in column 2, and as row data the setting's code (Key when given). A
    ' value edited from a list (EditType not 0) keeps the list, "|"-separated, in the value cell's
    ' data; the label cell's data holds EditType.
    Friend Function AddCheckBoxGridRow(ByVal Grid As C1FlexGridClassic, ByVal Label As String, ByVal Value As Object, Optional ByVal EditType As Integer = 0, Optional ByVal RowData As Object = 0, Optional ByVal ComboList As String = "", Optional ByVal InSection As Boolean = False, Optional ByVal Key As String = "") As Boolean
        If Grid.Cols < 3 Then Grid.Cols = 3
        Dim r As Integer = Grid.Rows
        Grid.Rows = r + 1
        Grid.TextMatrix(r, 1) = Label
        Grid.TextMatrix(r, 2) = If(Value Is Nothing, "", Value.ToString)
        Grid.RowData(r) = If(String.IsNullOrEmpty(Key), RowData, Key)
        Grid.Cell(CellPropertySettings.flexcpChecked, r, If(InSection, 0, 1)) = CellCheckedSettings.flexUnchecked
        Grid.Cell(CellPropertySettings.flexcpData, r, 1) = EditType
        If EditType <> 0 Then Grid.Cell(CellPropertySettings.flexcpData, r, 2) = ComboList
        Return True
    End Function

    Private Function IsChecked(ByVal Grid As C1FlexGridClassic, ByVal Row As Integer, ByVal Col As Integer) As Boolean
        Dim v As Object = Grid.Cell(CellPropertySettings.flexcpChecked, Row, Col)
        Return v IsNot Nothing AndAlso Not TypeOf v Is String AndAlso CInt(v) = CellCheckedSettings.flexChecked
    End Function

    ' How many of the rows below the headings are checked in column Col.
    Friend Function NumberOfSelectedItemsInGrid(ByVal Grid As C1FlexGridClassic, ByVal Col As Integer) As Integer
        Dim n As Integer
        For r As Integer = Grid.FixedRows To Grid.Rows - 1
            If IsChecked(Grid, r, Col) Then n += 1
        Next
        Return n
    End Function
    ' "Prefix n of m" for the rows FirstRow to LastRow checked in column 0.
    Friend Function BuildSelectedItemCountDescriptionForGrids(ByVal Grid As C1FlexGridClassic, ByVal FirstRow As Integer, ByVal LastRow As Integer, ByVal Prefix As String) As String
        Dim n As Integer
        For r As Integer = FirstRow To LastRow
            If IsChecked(Grid, r, 0) Then n += 1
        Next
        Return Prefix & " " & n & " of " & Math.Max(LastRow - FirstRow + 1, 0)
    End Function
    ' Hides the rows not checked in column Col, or (Hide False) shows every row again.
    Friend Sub HideGridUncheckedRows(ByVal Grid As C1FlexGridClassic, ByVal Col As Integer, ByVal Hide As Boolean)
        For r As Integer = Grid.FixedRows To Grid.Rows - 1
            Grid.RowHidden(r) = Hide AndAlso Not IsChecked(Grid, r, Col)
        Next
    End Sub

    ' Keeps which rows are checked in column Col, to tell later whether the user changed them.
    Friend Sub StoreGridSelections(ByVal Grid As C1FlexGridClassic, ByVal Col As Integer, ByRef NumSelected As Integer, ByRef Selected() As Boolean, Optional ByVal SkipFixedRows As Boolean = True)
        NumSelected = Grid.Rows
        ReDim Selected(Math.Max(Grid.Rows - 1, 0))
        For r As Integer = If(SkipFixedRows, Grid.FixedRows, 0) To Grid.Rows - 1
            Selected(r) = IsChecked(Grid, r, Col)
        Next
    End Sub
    Friend Function CheckGridSelectionChanged(ByVal Grid As C1FlexGridClassic, ByVal Col As Integer, ByVal NumSelected As Integer, ByVal Selected() As Boolean, Optional ByVal SkipFixedRows As Boolean = True) As Boolean
        If NumSelected <> Grid.Rows OrElse Selected Is Nothing Then Return True
        For r As Integer = If(SkipFixedRows, Grid.FixedRows, 0) To Grid.Rows - 1
            If Selected(r) <> IsChecked(Grid, r, Col) Then Return True
        Next
        Return False
    End Function

    ' Folds every outline section of the grid.
    Friend Sub CollapseEntireGrid(ByVal Grid As C1FlexGridClassic)
        For r As Integer = 0 To Grid.Rows - 1
            If Grid.IsSubtotal(r) Then Grid.IsCollapsed(r) = True
        Next
    End Sub

#End Region

#Region "Rows, sizes and cells"

    ' The row at or below FirstRow whose row data is ObjIndex; -1 when there is none.
    Friend Function GridRowForObjIndex(ByVal Grid As C1FlexGridClassic, ByVal ObjIndex As Integer, Optional ByVal FirstRow As Integer = 1) As Integer
        For r As Integer = FirstRow To Grid.Rows - 1
            Dim d As Object = Grid.RowData(r)
            If d IsNot Nothing AndAlso IsNumeric(d) AndAlso CInt(d) = ObjIndex Then Return r
        Next
        Return -1
    End Function
    ' The row and the column under a point of the grid (mouse coordinates); -1 outside the cells.
    Friend Function GridRowForY(ByVal Grid As C1FlexGridClassic, ByVal Y As Integer) As Integer
        Return Grid.HitTest(New Point(1, Y)).Row
    End Function
    Friend Function GridColForX(ByVal Grid As C1FlexGridClassic, ByVal X As Integer) As Integer
        Return Grid.HitTest(New Point(X, 1)).Column
    End Function

    ' Fits the columns to their text with ExtraSpace pixels to spare, and the heading rows to their
    ' lines. The last two flags also fit the data rows' heights and stretch the last column.
    Friend Sub SizeGridGeneric(ByVal Grid As C1FlexGridClassic, ByVal ExtraSpace As Integer, Optional ByVal FirstCol As Integer = 0, Optional ByVal SizeDataRows As Boolean = False, Optional ByVal ExtendLastCol As Boolean = False)
        For c As Integer = Math.Max(FirstCol, 0) To Grid.Cols - 1
            Grid.AutoSizeCol(c, ExtraSpace)
        Next
        For r As Integer = 0 To If(SizeDataRows, Grid.Rows, Grid.FixedRows) - 1
            Grid.AutoSizeRow(r)
        Next
        Grid.ExtendLastCol = ExtendLastCol
    End Sub
    ' Fits only the heights of the heading rows and of the last row.
    Friend Sub SizeGridGenericTopBottomRowsOnly(ByVal Grid As C1FlexGridClassic, ByVal ExtraSpace As Integer, Optional ByVal FirstCol As Integer = 0)
        For r As Integer = 0 To Grid.FixedRows - 1
            Grid.AutoSizeRow(r)
        Next
        If Grid.Rows > Grid.FixedRows Then Grid.AutoSizeRow(Grid.Rows - 1)
    End Sub

    ' A data entry grid holds the most data points a table may have (the General Preferences'
    ' maximum, which Change Maximum Allowed Data Points raises) below its FixedRows heading rows.
    Friend Sub SetGridMaxRows(ByVal Grid As C1FlexGridClassic, Optional ByVal FixedRows As Integer = 1)
        Grid.Rows = FixedRows + ComponentData.GeneralPref.MaxDataPointsInTables
    End Sub
    ' Sizes a data entry grid for NumDataPoints rows of data below FixedRows heading rows, with the
    ' blank entry row when AddBlankRow.
    Friend Sub ResetMaxGridRowsOnDataLoad(ByVal Grid As C1FlexGridClassic, ByVal NumDataPoints As Integer, Optional ByVal FixedRows As Integer = 1, Optional ByVal AddBlankRow As Boolean = True)
        Grid.Rows = FixedRows + Math.Max(NumDataPoints, 0) + If(AddBlankRow, 1, 0)
    End Sub

    ' Strips from the cell of column Col and row Row (every row below the fixed and frozen heading
    ' rows when Row is -1)
    ' what cannot be part of a number; MaxPoints decimal points are kept.
    Friend Sub RemoveNonNumericInGrid(ByVal Grid As C1FlexGridClassic, ByVal Col As Integer, ByVal Row As Integer, Optional ByVal MaxPoints As Integer = 1)
        If Col < 0 OrElse Col >= Grid.Cols Then Exit Sub
        If Row = -1 Then
            For r As Integer = Grid.FixedRows + Grid.FrozenRows To Grid.Rows - 1
                RemoveNonNumericInGrid(Grid, Col, r, MaxPoints)
            Next
            Exit Sub
        End If
        If Row < 0 OrElse Row >= Grid.Rows Then Exit Sub
        Dim s As String = Grid.TextMatrix(Row, Col)
        If IsNumeric(s) OrElse s = "" Then Exit Sub
        Dim sep As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim b As New Text.StringBuilder, points As Integer
        For Each ch As Char In s
            If Char.IsDigit(ch) OrElse ((ch = "-"c OrElse ch = "+"c) AndAlso b.Length = 0) Then
                b.Append(ch)
            ElseIf ch.ToString = sep AndAlso points < MaxPoints Then
                b.Append(ch) : points += 1
            End If
        Next
        Grid.TextMatrix(Row, Col) = b.ToString
    End Sub

    ' The magnitude check of every filled cell of column Col below the headings; the message names
    ' the value as LongName (Name when that is empty).
    Friend Sub CheckGridParameterMagnitude(ByVal Grid As C1FlexGridClassic, ByVal Col As Integer, ByVal Name As String, ByVal LongName As String, ByVal MinValue As Double, ByVal MinType As magnitudeValueTypeEnum, ByVal MaxValue As Double, ByVal MaxType As magnitudeValueTypeEnum, ByRef ErrorFlag As Boolean)
        For r As Integer = Grid.FixedRows To Grid.Rows - 1
            Dim s As String = Grid.TextMatrix(r, Col).Trim
            If s = "" Then Continue For
            Dim failed As Boolean
            CheckParameterMagnitudeAsValue(s, If(LongName = "", Name, LongName), MinValue, MinType, MaxValue, MaxType, True, "", failed)
            If failed Then ErrorFlag = True : Exit Sub
        Next
    End Sub

    ' An integer kept in a cell's data (0 when there is none).
    Friend Function GetGridCellDataInteger(ByVal Grid As C1FlexGridClassic, ByVal Row As Integer, ByVal Col As Integer) As Integer
        Dim d As Object = Grid.Cell(CellPropertySettings.flexcpData, Row, Col)
        Return If(d IsNot Nothing AndAlso IsNumeric(d), CInt(d), 0)
    End Function
    Friend Sub SetGridCellDataInteger(ByVal Grid As C1FlexGridClassic, ByVal Value As Integer, ByVal Row As Integer, ByVal Col As Integer)
        Grid.Cell(CellPropertySettings.flexcpData, Row, Col) = Value
    End Sub

    ' Puts the grid's text on the clipboard, a line per row and tabs between the cells.
    Friend Sub CopyGridToClipboard(ByVal Grid As C1FlexGridClassic)
        Dim b As New Text.StringBuilder
        For r As Integer = 0 To Grid.Rows - 1
            If Grid.RowHidden(r) Then Continue For
            For c As Integer = 0 To Grid.Cols - 1
                b.Append(If(c > 0, vbTab, "")).Append(Grid.TextMatrix(r, c))
            Next
            b.AppendLine()
        Next
        If b.Length > 0 Then Clipboard.SetText(b.ToString)
    End Sub

#End Region

End Module
