Imports C1.Win.C1FlexGrid.Classic

' The Edit menu of the data grids of the junction and pipe windows: paste, copy, import and
' scale. Data rows start below the fixed header rows; column 0 is the point number when the
' grid has a fixed column.
Partial Module ComponentData

    ' The first data column and row of a grid.
    Private Function DataCol(ByVal Grid As C1FlexGridClassic) As Integer
        Return Math.Max(Grid.FixedCols, 0)
    End Function
    Private Function DataRow(ByVal Grid As C1FlexGridClassic) As Integer
        Return Math.Max(Grid.FixedRows, 0)
    End Function

    ' Writes tab- and line-separated text into the grid from the current cell (the first data
    ' cell when the current one is fixed), adding rows as needed. With FromTop the block goes
    ' to the first data row.
    Private Sub PutTextInGrid(ByVal Grid As C1FlexGridClassic, ByVal Text As String, ByVal FromTop As Boolean)
        If String.IsNullOrEmpty(Text) Then Exit Sub
        Dim Lines As String() = Text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).TrimEnd(ControlChars.Lf).Split(ControlChars.Lf)
        Dim r0 As Integer = If(FromTop OrElse Grid.Row < DataRow(Grid), DataRow(Grid), Grid.Row)
        Dim c0 As Integer = If(FromTop OrElse Grid.Col < DataCol(Grid), DataCol(Grid), Grid.Col)
        If Grid.Rows < r0 + Lines.Length Then Grid.Rows = r0 + Lines.Length
        For i As Integer = 0 To Lines.Length - 1
            Dim Cells As String() = Lines(i).Split(New Char() {ControlChars.Tab, ","c})
            For j As Integer = 0 To Cells.Length - 1
                If c0 + j >= Grid.Cols Then Exit For
                Grid.TextMatrix(r0 + i, c0 + j) = Cells(j).Trim
            Next
            If Grid.FixedCols > 0 Then Grid.TextMatrix(r0 + i, 0) = CStr(r0 + i - DataRow(Grid) + 1)
        Next
    End Sub

    ''' <summary>Pastes the clipboard text into a data grid at its current cell.</summary>
    Friend Sub SpecWindowPasteMultipliers(ByVal Grid As C1FlexGridClassic, Optional ByVal FromTop As Boolean = False)
        If Clipboard.ContainsText Then PutTextInGrid(Grid, Clipboard.GetText, FromTop)
    End Sub

    ''' <summary>
    ''' Puts the data of a grid on the clipboard: the selected block, or with CopyAllRows every
    ''' data row and with CopyAllCols every data column of it (a single cell selected copies all).
    ''' </summary>
    Friend Sub SpecWindowCopyMultipliers(ByVal Grid As C1FlexGridClassic, Optional ByVal CopyAllRows As Boolean = False, Optional ByVal CopyAllCols As Boolean = False)
        Dim r1 As Integer = Math.Min(Grid.Row, Grid.RowSel), r2 As Integer = Math.Max(Grid.Row, Grid.RowSel)
        Dim c1 As Integer = Math.Min(Grid.Col, Grid.ColSel), c2 As Integer = Math.Max(Grid.Col, Grid.ColSel)
        If r1 = r2 AndAlso c1 = c2 Then CopyAllRows = True : CopyAllCols = True
        If CopyAllRows OrElse r1 < DataRow(Grid) Then r1 = DataRow(Grid) : r2 = Grid.Rows - 1
        If CopyAllCols OrElse c1 < DataCol(Grid) Then c1 = DataCol(Grid) : c2 = Grid.Cols - 1
        Dim b As New Text.StringBuilder
        For r As Integer = r1 To r2
            Dim Line As New Text.StringBuilder
            For c As Integer = c1 To c2
                If c > c1 Then Line.Append(vbTab)
                Line.Append(Grid.TextMatrix(r, c))
            Next
            If Line.ToString.Trim(ControlChars.Tab, " "c) <> "" Then b.AppendLine(Line.ToString)
        Next
        If b.Length > 0 Then Clipboard.SetText(b.ToString)
    End Sub

    ''' <summary>
    ''' Reads the data of a grid from a text file the user picks (values separated by tabs or
    ''' commas, a line a point); lines that do not start with a number are skipped. With
    ''' FromCurrent the data go in at the current cell, else from the first data row.
    ''' </summary>
    Friend Sub SpecWindowImportMultipliers(ByVal Grid As C1FlexGridClassic, Optional ByVal FilterIndex As Integer = 0, Optional ByVal FromCurrent As Boolean = False)
        Using Dlg As New OpenFileDialog With {.Filter = "Text Files (*.txt;*.csv)|*.txt;*.csv|All Files (*.*)|*.*", .FilterIndex = Math.Max(1, FilterIndex + 1), .Title = "Import Data"}
            If Dlg.ShowDialog <> DialogResult.OK Then Exit Sub
            Dim b As New Text.StringBuilder
            For Each Line As String In IO.File.ReadAllLines(Dlg.FileName)
                Dim First As String = Line.Trim.Split(New Char() {ControlChars.Tab, ","c})(0).Trim
                If IsNumeric(First) Then b.Append(Line.Trim).Append(vbLf)
            Next
            If Not FromCurrent Then
                For r As Integer = DataRow(Grid) To Grid.Rows - 1
                    For c As Integer = DataCol(Grid) To Grid.Cols - 1
                        Grid.TextMatrix(r, c) = ""
                    Next
                Next
            End If
            PutTextInGrid(Grid, b.ToString, Not FromCurrent)
        End Using
    End Sub

    ''' <summary>
    ''' Multiplies the numbers in columns FirstCol to LastCol of a grid by a factor the user
    ''' enters (the multipliers of a curve against its independent variable, named by XName).
    ''' </summary>
    Friend Sub SpecWindowMultiplierScale(ByVal Grid As C1FlexGridClassic, ByVal XName As String, ByVal FirstCol As Integer, ByVal LastCol As Integer)
        Dim Answer As String = InputBox("Scale factor for the multipliers (the " & XName & " values stay as they are):", "Scale Multipliers", "1")
        If Not IsNumeric(Answer) Then Exit Sub
        Dim Factor As Double = CDbl(Answer)
        For r As Integer = DataRow(Grid) To Grid.Rows - 1
            For c As Integer = FirstCol To Math.Min(LastCol, Grid.Cols - 1)
                If IsNumeric(Grid.TextMatrix(r, c)) Then Grid.TextMatrix(r, c) = ToSTR(CDbl(Grid.TextMatrix(r, c)) * Factor)
            Next
        Next
    End Sub

End Module
