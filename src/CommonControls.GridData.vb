Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Module CommonControls

    ''' <summary>
    ''' Whether a data grid holds data: some scrollable row (from FirstRow, or the first under the
    ''' fixed rows when it is -1) has text in one of the columns FirstCol to LastCol (the last
    ''' column when -1), or in all of them with AllColumns.
    ''' </summary>
    Friend Function GridHasData(ByVal Grid As C1FlexGridClassic, Optional ByVal FirstCol As Integer = 1, Optional ByVal LastCol As Integer = -1,
                                Optional ByVal FirstRow As Integer = -1, Optional ByVal AllColumns As Boolean = False) As Boolean
        If Grid Is Nothing Then Return False
        If LastCol < 0 OrElse LastCol >= Grid.Cols Then LastCol = Grid.Cols - 1
        If FirstRow < 0 Then FirstRow = Grid.FixedRows
        For Row As Integer = FirstRow To Grid.Rows - 1
            Dim Filled As Integer = 0
            For Col As Integer = FirstCol To LastCol
                If Not String.IsNullOrWhiteSpace(Grid.TextMatrix(Row, Col)) Then Filled += 1
            Next
            If If(AllColumns, Filled = LastCol - FirstCol + 1, Filled > 0) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Clears a grid as the classic grid's Clear does (Where, What); with NumRows above 0 the grid
    ''' is left with that many rows under the fixed ones.
    ''' </summary>
    Friend Sub ClearGridGeneralized(ByVal Grid As C1FlexGridClassic, ByVal NumRows As Integer, ByVal Where As ClearWhereSettings, ByVal What As ClearWhatSettings)
        Grid.Clear(Where, What)
        If NumRows > 0 Then Grid.Rows = Grid.FixedRows + NumRows
    End Sub

    ''' <summary>
    ''' The number of the pipe in the row of a junction window's pipe grid at height Y (the pipe
    ''' number is in column 0); 0 when there is none.
    ''' </summary>
    Friend Function GridPipeNumber(ByVal Grid As C1FlexGridClassic, ByVal Y As Integer) As Integer
        Dim Row As Integer = Grid.HitTest(New Drawing.Point(1, Y)).Row
        If Row < Grid.FixedRows OrElse Row >= Grid.Rows Then Return 0
        Return CInt(Val(Grid.TextMatrix(Row, 0).Replace("P", "")))
    End Function

End Module
