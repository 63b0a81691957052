Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.Windows.Forms

''' <summary>
''' Sorting for the program's 1-based arrays (element 0 is left alone): the first N elements of the
''' key array are sorted and the data arrays passed with them are kept in step. Also the list view
''' comparers and the sorted order of the pipes and junctions (CommonSort.Objects.vb).
''' </summary>
Partial Friend Module CommonSort

    Friend Enum sortsetEnum
        sortsetAll = 0          ' every object of the type, 1 to the count given
        sortsetUser = 1         ' the object indexes the caller passes in the array
        sortsetTagRegistry = 2  ' every tag in the tag registry, in all scenarios
    End Enum

    ''' <summary>Stable sort of Keys(1..N); every array in Carried is reordered the same way.</summary>
    Friend Sub SortWith(Of T)(ByVal Keys() As T, ByVal N As Integer, ByVal Descending As Boolean, ByVal Compare As Comparison(Of T), ByVal ParamArray Carried() As Array)
        If Keys Is Nothing Then Exit Sub
        N = Math.Min(N, Keys.GetUpperBound(0))
        For Each A As Array In Carried
            If A IsNot Nothing Then N = Math.Min(N, A.GetUpperBound(0))
        Next
        If N < 2 Then Exit Sub
        Dim Order As New List(Of Integer)
        For i As Integer = 1 To N
            Order.Add(i)
        Next
        ' List.Sort is not stable: ties fall back on the original position
        Order.Sort(Function(a As Integer, b As Integer)
                       Dim c As Integer = Compare(Keys(a), Keys(b))
                       If Descending Then c = -c
                       Return If(c <> 0, c, a.CompareTo(b))
                   End Function)
        Dim Arrays As New List(Of Array) From {Keys}
        For Each A As Array In Carried
            If A IsNot Nothing Then Arrays.Add(A)
        Next
        For Each A As Array In Arrays
            Dim Copy(N) As Object
            For i As Integer = 1 To N
                Copy(i) = A.GetValue(Order(i - 1))
            Next
            For i As Integer = 1 To N
                A.SetValue(Copy(i), i)
            Next
        Next
    End Sub

    Private Function CompareText(ByVal a As String, ByVal b As String) As Integer
        Return String.Compare(a, b, StringComparison.CurrentCultureIgnoreCase)
    End Function

    Friend Sub Sort_Integer_Array(ByRef Values() As Integer, ByVal N As Integer)
        SortWith(Values, N, False, Function(a, b) a.CompareTo(b))
    End Sub

    Friend Sub Sort_Integer_Array_With_IntegerData(ByRef Values() As Integer, ByRef Data() As Integer, ByVal N As Integer, Optional ByVal Descending As Boolean = False)
        SortWith(Values, N, Descending, Function(a, b) a.CompareTo(b), Data)
    End Sub

    Friend Sub Sort_String_Array(ByRef Values() As String, ByVal N As Integer)
        SortWith(Values, N, False, AddressOf CompareText)
    End Sub

    Friend Sub Sort_String_Array_With_LongData(ByRef Values() As String, ByRef Data() As Integer, ByVal N As Integer)
        SortWith(Values, N, False, AddressOf CompareText, Data)
    End Sub

    Friend Sub SortStringArrayWithIntegerDescending(ByRef Values() As String, ByRef Data() As Integer, ByVal N As Integer)
        SortWith(Values, N, True, AddressOf CompareText, Data)
    End Sub

    Friend Sub SortSingleArrayWithIntegerDescending(ByRef Values() As Single, ByRef Data() As Integer, ByVal N As Integer)
        SortWith(Values, N, True, Function(a, b) a.CompareTo(b), Data)
    End Sub

    Friend Sub SortSingleArrayWithStringDescending(ByRef Values() As Single, ByRef Data() As String, ByVal N As Integer)
        SortWith(Values, N, True, Function(a, b) a.CompareTo(b), Data)
    End Sub

    Friend Sub SortSingleArrayAscendingWithStringAndIntegerData(ByRef Values() As Single, ByRef Strings() As String, ByRef Data() As Integer, ByVal N As Integer)
        SortWith(Values, N, False, Function(a, b) a.CompareTo(b), Strings, Data)
    End Sub

    ''' <summary>Two cells' text: as numbers when both are numbers, else as text.</summary>
    Private Function CompareCells(ByVal x As ListViewItem, ByVal y As ListViewItem, ByVal Column As Integer) As Integer
        Dim a As String = If(Column < x.SubItems.Count, x.SubItems(Column).Text, "")
        Dim b As String = If(Column < y.SubItems.Count, y.SubItems(Column).Text, "")
        Dim da, db As Double
        If Double.TryParse(a, da) AndAlso Double.TryParse(b, db) Then Return da.CompareTo(db)
        Return CompareText(a, b)
    End Function

    ''' <summary>A list view's ListViewItemSorter that sorts on SortColumn in Order; a column header click sets them.</summary>
    Friend Class ListViewColumnSorter
        Implements System.Collections.IComparer
        Friend Property SortColumn As Integer = 0
        Friend Property Order As SortOrder = SortOrder.None

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            If Order = SortOrder.None Then Return 0
            Dim c As Integer = CompareCells(CType(x, ListViewItem), CType(y, ListViewItem), SortColumn)
            Return If(Order = SortOrder.Descending, -c, c)
        End Function
    End Class

    ''' <summary>Sorts a list view on one column, in the list view's own Sorting order.</summary>
    Friend Class ListViewItemComparer
        Implements System.Collections.IComparer
        Private mColumn As Integer

        Friend Sub New(ByVal Column As Integer)
            mColumn = Column
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim ItemX As ListViewItem = CType(x, ListViewItem)
            Dim c As Integer = CompareCells(ItemX, CType(y, ListViewItem), mColumn)
            Return If(ItemX.ListView IsNot Nothing AndAlso ItemX.ListView.Sorting = SortOrder.Descending, -c, c)
        End Function
    End Class

End Module
