' Wrappers that pass text, integer and single arrays to SortRange, which reorders the keys over 1
' to Count and moves one companion array with them. The sort with two companion arrays sorts a
' copy of the keys together with an index list. It then uses that list to rebuild both companion
' arrays from snapshots.
Partial Friend Module CommonSort

    ''' <summary>Sorts text ascending (ignoring case) with its data carried along.</summary>
    Friend Sub Sort_String_Array_With_LongData(Of T)(ByRef Values() As String, ByRef Data() As T, ByVal Count As Integer)
        SortRange(Values, Data, Count, False, StringComparer.InvariantCultureIgnoreCase)
    End Sub

    Friend Sub SortIntegerArrayWithStringDescending(ByRef Values() As Integer, ByRef Texts() As String, ByVal Count As Integer)
        SortRange(Values, Texts, Count, True)
    End Sub

    ''' <summary>Sorts ascending with two arrays carried along.</summary>
    Friend Sub SortSingleArrayAscendingWithStringAndIntegerData(ByRef Values() As Single, ByRef Texts() As String, ByRef Items() As Integer, ByVal Count As Integer)
        ' Count is clipped so every array has index Count; lengths 5, 4 and 6 with Count 10 give
        ' 3.
        Count = Math.Min(Count, Math.Min(Values.Length, Math.Min(Texts.Length, Items.Length)) - 1)
        Dim Order(Count) As Integer
        For i As Integer = 1 To Count
            Order(i) = i
        Next
        Dim Keys As Single() = CType(Values.Clone, Single())
        ' Order moves with Keys, so Order(i) becomes the old index of the value that is now at
        ' place i.
        SortRange(Keys, Order, Count, False)
        ' The snapshots are needed because Texts(i) is overwritten while later rows may still read
        ' its old entry through Order.
        Dim OldTexts As String() = CType(Texts.Clone, String()), OldItems As Integer() = CType(Items.Clone, Integer())
        For i As Integer = 1 To Count
            Values(i) = Keys(i)
            Texts(i) = OldTexts(Order(i))
            Items(i) = OldItems(Order(i))
        Next
    End Sub

End Module
