Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Module CommonControls

    ' The index of the item of a list or combo box whose text (or internal name) is Text; -1 when
    ' none. With MatchCase the case counts; with PartialMatch an item starting with Text will do.
    Friend Function Find_ListBox_ListIndex(ByVal List As Object, ByVal Text As String, Optional ByVal MatchCase As Boolean = False, Optional ByVal PartialMatch As Boolean = False) As Integer
        Dim Cmp As StringComparison = If(MatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        Text = If(Text, "").Trim
        For i As Integer = 0 To List.Items.Count - 1
            Dim Item As Object = List.Items(i)
            Dim Names As New List(Of String) From {If(Item?.ToString, "").Trim}
            If TypeOf Item Is AFTListItem Then Names.Add(DirectCast(Item, AFTListItem).Name.Trim)
            For Each Name As String In Names
                If String.Equals(Name, Text, Cmp) OrElse (PartialMatch AndAlso Name.StartsWith(Text, Cmp)) Then Return i
            Next
        Next
        Return -1
    End Function

    ' Selects the item whose text is Text; True when the selection changed.
    Friend Function Change_ListBox_ListIndex(ByVal List As Object, ByVal Text As String, Optional ByVal MatchCase As Boolean = False, Optional ByVal PartialMatch As Boolean = False, Optional ByVal SelectFirstIfNone As Boolean = False) As Boolean
        Dim i As Integer = Find_ListBox_ListIndex(List, Text, MatchCase, PartialMatch)
        If i < 0 AndAlso SelectFirstIfNone AndAlso List.Items.Count > 0 Then i = 0
        If i < 0 OrElse i = List.SelectedIndex Then Return False
        List.SelectedIndex = i
        Return True
    End Function

    ' Makes the form just tall enough to show Ctl with Margin pixels below it.
    Friend Sub SetFormHeight(ByVal Frm As Form, ByVal Ctl As Control, ByVal Margin As Integer)
        Frm.ClientSize = New Size(Frm.ClientSize.Width, Ctl.Bottom + Margin)
    End Sub

    ' Shows or hides a form's control box (the system menu and the buttons of its title bar).
    Friend Sub AddOrRemoveControlBox(ByVal Frm As Form, ByVal Show As Boolean)
        Frm.ControlBox = Show
    End Sub

End Module

Partial Friend Module CommonControls

    Friend Function GetGridCellDataString(ByVal Grid As C1FlexGridClassic, ByVal Row As Integer, ByVal Col As Integer) As String
        Dim d As Object = Grid.Cell(CellPropertySettings.flexcpData, Row, Col)
        Return If(d Is Nothing, "", d.ToString)
    End Function

    Friend Sub SetGridCellDataString(ByVal Grid As C1FlexGridClassic, ByVal Value As String, ByVal Row As Integer, ByVal Col As Integer)
        Grid.Cell(CellPropertySettings.flexcpData, Row, Col) = Value
    End Sub

    ' Takes out the columns (from FirstCol, and past the fixed ones and the columns grouped
    ' with ColData 1) whose data cells are all empty; the columns after move left with their
    ' text and cell data.
    Friend Sub RemoveUnusedColumns(ByVal Grid As C1FlexGridClassic, ByVal FirstCol As Integer)
        Dim c As Integer = Grid.Cols - 1
        Do While c >= Math.Max(FirstCol, Grid.FixedCols)
            Dim Used As Boolean = CInt(Val(If(Grid.ColData(c), 0).ToString)) = 1
            For r As Integer = Grid.FixedRows To Grid.Rows - 1
                If Used Then Exit For
                Used = Grid.TextMatrix(r, c).Trim <> ""
            Next
            If Not Used Then
                For cc As Integer = c To Grid.Cols - 2
                    For r As Integer = 0 To Grid.Rows - 1
                        Grid.TextMatrix(r, cc) = Grid.TextMatrix(r, cc + 1)
                        Grid.Cell(CellPropertySettings.flexcpData, r, cc) = Grid.Cell(CellPropertySettings.flexcpData, r, cc + 1)
                    Next
                    Grid.ColData(cc) = Grid.ColData(cc + 1)
                Next
                Grid.Cols -= 1
            End If
            c -= 1
        Loop
    End Sub

    ' Sets the font size of the grids and lists on a form (and in its containers).
    Friend Sub SetFontsize(ByVal Parent As Control, ByVal Size As Single, ByVal Depth As Integer)
        For Each Ctl As Control In Parent.Controls
            If TypeOf Ctl Is C1FlexGridClassic OrElse TypeOf Ctl Is ListBox Then
                Ctl.Font = New Font(Ctl.Font.FontFamily, Math.Max(1, Size), Ctl.Font.Style)
            ElseIf Ctl.HasChildren Then
                SetFontsize(Ctl, Size, Depth)
            End If
        Next
    End Sub

End Module

Partial Friend Module CommonControls

    ''' <summary>
    ''' With the rows of a model data grid listed by scenario ancestry, marks (in red) the cells
    ''' of Row (every data row when Row is 0) whose value differs from the row above it, the same
    ''' object's data in the parent scenario. A row of another object is not compared.
    ''' </summary>
    Friend Sub ShowDataChangesOnGrid(ByVal Grid As C1FlexGridClassic, ByVal Row As Integer, ByVal RowColor As Object)
        Dim First As Integer = If(Row > 0, Row, Grid.FixedRows + 1)
        Dim Last As Integer = If(Row > 0, Row, Grid.Rows - 1)
        For r As Integer = Math.Max(First, Grid.FixedRows + 1) To Math.Min(Last, Grid.Rows - 1)
            If Grid.TextMatrix(r, 0) <> Grid.TextMatrix(r - 1, 0) Then Continue For
            For c As Integer = 1 To Grid.Cols - 1
                If Grid.TextMatrix(r, c) <> Grid.TextMatrix(r - 1, c) Then Grid.Cell(CellPropertySettings.flexcpForeColor, r, c) = Color.Red
            Next
        Next
    End Sub

End Module
