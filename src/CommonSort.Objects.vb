Option Strict Off
Option Explicit On

Partial Friend Module CommonSort

    ''' <summary>
    ''' Order(1 to Count) gets the indexes 1 to Count of the pipes or junctions (ObjType) in the
    ''' order of their numbers, ascending, or descending when Direction is 1. SortSet (a
    ''' sortsetEnum) names the callers' set; every object is sorted.
    ''' </summary>
    Friend Sub SortedObjects(ByVal ObjType As Integer, ByVal SortSet As Integer, ByVal Count As Integer, ByRef Order() As Integer, Optional ByVal Direction As Integer = 0)
        Dim Keys(Math.Max(Count, 0)) As Integer
        ReDim Order(Math.Max(Count, 0))
        Dim N As Integer
        For I As Integer = 1 To Count
            Dim Number As Integer
            If ObjType = ComponentData.objtypesEnum.objtypePipe Then
                If PipeObj(I) Is Nothing Then Continue For
                Number = PipeObj(I).Number
            Else
                If JctObj(I) Is Nothing Then Continue For
                Number = JctObj(I).Number
            End If
            N += 1
            Order(N) = I
            Keys(N) = Number
        Next
        Dim Idx() As Integer = Enumerable.Range(1, N).OrderBy(Function(K) Keys(K)).ToArray
        If Direction = 1 Then Array.Reverse(Idx)
        Dim Sorted(Math.Max(Count, 0)) As Integer
        For K As Integer = 0 To N - 1
            Sorted(K + 1) = Order(Idx(K))
        Next
        Order = Sorted
    End Sub

    ' The number and name of the pipe or junction (ObjType) at index Index of a sorted order.
    Friend Function GetObjNameAndNumber(ByVal ObjType As Integer, ByVal Index As Integer, ByVal Count As Integer, ByVal Order() As Integer) As String
        If ObjType = ComponentData.objtypesEnum.objtypePipe Then Return PipeObj(Index).NumberAndName()
        Return JctObj(Index).NumberAndName()
    End Function

    ' The number (tag) of the pipe or junction at index Index.
    Friend Function GetSortedObjTag(ByVal ObjType As Integer, ByVal Index As Integer) As Integer
        If ObjType = ComponentData.objtypesEnum.objtypePipe Then Return PipeObj(Index).Number
        Return JctObj(Index).Number
    End Function

    ' The junction type of the junction at index Index.
    Friend Function GetSortedJctType(ByVal Index As Integer) As Integer
        Return JctObj(Index).JctType
    End Function

End Module
