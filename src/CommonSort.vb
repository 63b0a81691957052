''' <summary>
''' Sorting of the program's 1-based arrays (index 0 unused): Values(1 to Count), with a second
''' array moved along where one is given.
''' </summary>
Partial Friend Module CommonSort

    Private Sub SortRange(Of TKey, TItem)(ByVal Keys() As TKey, ByVal Items() As TItem, ByVal Count As Integer, ByVal Descending As Boolean, Optional ByVal Comparer As IComparer(Of TKey) = Nothing)
        If Keys Is Nothing Then Exit Sub
        Count = Math.Max(0, Math.Min(Count, Keys.Length - 1))
        If Items IsNot Nothing Then Count = Math.Min(Count, Items.Length - 1)
        If Count < 2 Then Exit Sub
        Dim Order = Enumerable.Range(1, Count).ToArray
        Dim Compare As IComparer(Of TKey) = If(Comparer, Collections.Generic.Comparer(Of TKey).Default)
        ' A stable sort, so equal values keep their order
        Dim Sorted = If(Descending, Order.OrderByDescending(Function(i) Keys(i), Compare), Order.OrderBy(Function(i) Keys(i), Compare)).ToArray
        Dim NewKeys = Sorted.Select(Function(i) Keys(i)).ToArray
        Dim NewItems = If(Items Is Nothing, Nothing, Sorted.Select(Function(i) Items(i)).ToArray)
        For i As Integer = 0 To Count - 1
            Keys(i + 1) = NewKeys(i)
            If Items IsNot Nothing Then Items(i + 1) = NewItems(i)
        Next
    End Sub

    Friend Sub Sort_Integer_Array(ByRef Values() As Integer, ByVal Count As Integer)
        SortRange(Of Integer, Integer)(Values, Nothing, Count, False)
    End Sub

    Friend Sub Sort_Integer_Array_With_IntegerData(ByRef Values() As Integer, ByRef Data() As Integer, ByVal Count As Integer, ByVal Descending As Boolean)
        SortRange(Values, Data, Count, Descending)
    End Sub

    ''' <summary>Sorts ascending, or descending for Direction 1 (GlobalDeclarations.sortEnum.sortDescending).</summary>
    Friend Sub Sort_Double_Array(ByRef Values() As Double, ByVal Count As Integer, Optional ByVal Direction As Integer = 0)
        SortRange(Of Double, Integer)(Values, Nothing, Count, Direction = 1)
    End Sub

    ''' <summary>Sorts text ascending, ignoring case.</summary>
    Friend Sub Sort_String_Array(ByRef Values() As String, ByVal Count As Integer)
        SortRange(Of String, Integer)(Values, Nothing, Count, False, StringComparer.InvariantCultureIgnoreCase)
    End Sub

    Friend Sub SortSingleArrayWithStringDescending(ByRef Values() As Single, ByRef Texts() As String, ByVal Count As Integer)
        SortRange(Values, Texts, Count, True)
    End Sub

    Friend Sub SortSingleArrayWithIntegerDescending(ByRef Values() As Single, ByRef Items() As Integer, ByVal Count As Integer)
        SortRange(Values, Items, Count, True)
    End Sub

    ' The sectioning search's candidates, smallest variance first.
    Friend Sub SortSingleArrayWithIntegerAscending(ByRef Values() As Single, ByRef Items() As Integer, ByVal Count As Integer)
        SortRange(Values, Items, Count, False)
    End Sub

    Friend Sub SortStringArrayWithIntegerDescending(ByRef Values() As String, ByRef Items() As Integer, ByVal Count As Integer)
        SortRange(Values, Items, Count, True, StringComparer.InvariantCultureIgnoreCase)
    End Sub

    ''' <summary>
    ''' Orders the rows of a ListView by the text of column SortColumn (numbers by value), in
    ''' Order; None leaves the rows as they are.
    ''' </summary>
    Friend Class ListViewColumnSorter
        Implements IComparer

        Friend Property SortColumn As Integer = 0
        Friend Property Order As SortOrder = SortOrder.None

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            If Order = SortOrder.None Then Return 0
            Dim Text1 As String = CellText(TryCast(x, ListViewItem)), Text2 As String = CellText(TryCast(y, ListViewItem))
            Dim Number1, Number2 As Double
            Dim Result As Integer
            If Double.TryParse(Text1, Number1) AndAlso Double.TryParse(Text2, Number2) Then
                Result = Number1.CompareTo(Number2)
            Else
                Result = String.Compare(Text1, Text2, StringComparison.CurrentCultureIgnoreCase)
            End If
            Return If(Order = SortOrder.Descending, -Result, Result)
        End Function

        Private Function CellText(ByVal Item As ListViewItem) As String
            If Item Is Nothing OrElse SortColumn < 0 OrElse SortColumn >= Item.SubItems.Count Then Return ""
            Return Item.SubItems(SortColumn).Text
        End Function
    End Class

End Module
