''' <summary>
''' A growable list of values numbered from 1, used to keep a snapshot of model data parameters
''' (MakeTempJctTypeMDSettings) and the force sets, fluid groups and GSC items a scenario applies.
''' </summary>
Friend Class DynamicArray

    Private ReadOnly mvarElements As New List(Of Object)

    Friend ReadOnly Property NumElements As Integer
        Get
            Return mvarElements.Count
        End Get
    End Property

    ''' <summary>The element at Index (1 to NumElements).</summary>
    Default Friend Property Item(ByVal Index As Integer) As Object
        Get
            Return mvarElements(Index - 1)
        End Get
        Set(ByVal value As Object)
            mvarElements(Index - 1) = value
        End Set
    End Property

    Friend ReadOnly Property Value(ByVal Index As Integer) As Object
        Get
            Return Item(Index)
        End Get
    End Property

    Friend ReadOnly Property Element(ByVal Index As Integer) As Object
        Get
            Return Item(Index)
        End Get
    End Property

    Friend ReadOnly Property ElementByIndex(ByVal Index As Integer) As Object
        Get
            Return Item(Index)
        End Get
    End Property

    ''' <summary>Inserts Element at Position (1 to NumElements + 1); -1 adds it at the end.</summary>
    Friend Sub AddElement(ByVal Element As Object, Optional ByVal Position As Integer = -1)
        If Position < 1 Or Position > mvarElements.Count Then
            mvarElements.Add(Element)
        Else
            mvarElements.Insert(Position - 1, Element)
        End If
    End Sub

    Friend Sub ClearAllElements()
        mvarElements.Clear()
    End Sub

    ''' <summary>Makes this array a copy of Source's elements; Nothing leaves it empty.</summary>
    Friend Sub CopyArrayFrom(ByVal Source As DynamicArray)
        mvarElements.Clear()
        If Source IsNot Nothing Then mvarElements.AddRange(Source.mvarElements)
    End Sub

    ''' <summary>
    ''' The elements as one line, separated by the SepType character and led by their count when
    ''' IncludeCount is set (as ForceSetsApplied is written and read back).
    ''' </summary>
    Friend Function BuildDataString(ByVal SepType As Integer, ByVal IncludeCount As Boolean) As String
        Dim Parts As New List(Of String)
        If IncludeCount Then Parts.Add(CStr(mvarElements.Count))
        For Each E As Object In mvarElements
            Parts.Add(CStr(E))
        Next
        Return String.Join(GetSepTypeCharacter(SepType), Parts)
    End Function

End Class
