Option Strict Off
Option Explicit On

''' <summary>The pipes and junctions in order of their numbers (tags), and sorting that needs the model's names.</summary>
Partial Friend Module CommonSort

    Friend Sub Sort_Double_Array(ByRef Values() As Double, ByVal N As Integer, ByVal SortOrder As GlobalDeclarations.sortEnum)
        SortWith(Values, N, SortOrder = GlobalDeclarations.sortEnum.sortDescending, Function(a, b) a.CompareTo(b))
    End Sub

    ''' <summary>
    ''' Fills Indexes(1..Count) in order of number. sortsetAll: every pipe or junction index, Count
    ''' being how many; sortsetUser: the indexes already in the array; sortsetTagRegistry: the
    ''' indexes of every tag in the registry, Count set to how many (GetSortedObjTag gives the tag).
    ''' ByName sorts on the name instead of the number.
    ''' </summary>
    Friend Sub SortedObjects(ByVal ObjType As ComponentData.objtypesEnum, ByVal SortSet As sortsetEnum, ByRef Count As Integer, ByRef Indexes() As Integer, Optional ByVal ByName As Integer = 0)
        Dim IsPipe As Boolean = (ObjType = ComponentData.objtypesEnum.objtypePipe)
        Select Case SortSet
            Case sortsetEnum.sortsetAll
                ReDim Indexes(Math.Max(Count, 1))
                For i As Integer = 1 To Count
                    Indexes(i) = i
                Next
            Case sortsetEnum.sortsetTagRegistry
                Dim Register As TagRegistry = If(IsPipe, ComponentData.PipeTagRegister, ComponentData.JctTagRegister)
                Count = Register.Count
                ReDim Indexes(Math.Max(Count, 1))
                For i As Integer = 1 To Count
                    Indexes(i) = i
                Next
            Case Else
                If Indexes Is Nothing Then Count = 0 : Exit Sub
        End Select
        Dim Keys(Count) As Integer, Names(Count) As String
        For i As Integer = 1 To Count
            If SortSet = sortsetEnum.sortsetTagRegistry Then
                Keys(i) = CInt(GetSortedObjTag(ObjType, Indexes(i)))
            ElseIf IsPipe Then
                Keys(i) = PipeObj(Indexes(i)).Number : Names(i) = PipeObj(Indexes(i)).Name
            Else
                Keys(i) = JctObj(Indexes(i)).Number : Names(i) = JctObj(Indexes(i)).Name
            End If
        Next
        If ByName <> 0 AndAlso SortSet <> sortsetEnum.sortsetTagRegistry Then
            SortWith(Names, Count, False, Function(a, b) String.Compare(a, b, StringComparison.CurrentCultureIgnoreCase), Indexes)
        Else
            SortWith(Keys, Count, False, Function(a, b) a.CompareTo(b), Indexes)
        End If
    End Sub

    ''' <summary>The tag of entry Index of the pipe or junction tag registry.</summary>
    Friend Function GetSortedObjTag(ByVal ObjType As ComponentData.objtypesEnum, ByVal Index As Integer) As Integer
        If ObjType = ComponentData.objtypesEnum.objtypePipe Then Return ComponentData.PipeTagRegister(Index).TagNumber
        Return ComponentData.JctTagRegister(Index).TagNumber
    End Function

    ''' <summary>The junction type of entry Index of the junction tag registry.</summary>
    Friend Function GetSortedJctType(ByVal Index As Integer) As Integer
        Return ComponentData.JctTagRegister(Index).ObjJctType
    End Function

    ''' <summary>Number and name of registry entry Index: from the model when it is in this scenario, else "P" or "J" and the number.</summary>
    Friend Function GetObjNameAndNumber(ByVal ObjType As ComponentData.objtypesEnum, ByVal Index As Integer, ByVal Count As Integer, ByVal Indexes() As Integer) As String
        Dim Tag As Integer = GetSortedObjTag(ObjType, Index)
        If ObjType = ComponentData.objtypesEnum.objtypePipe Then
            Dim PipeIndex As Integer = PipeIndexFromTag(Tag)
            Return If(PipeIndex > 0, PipeObj(PipeIndex).NumberAndName(True, 1, False), "P" & ToSTR(Tag))
        End If
        Dim JctIndex As Integer = JctIndexFromTag(Tag)
        Return If(JctIndex > 0, JctObj(JctIndex).NumberAndName(True, 1, False), "J" & ToSTR(Tag))
    End Function

End Module
