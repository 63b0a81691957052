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
    Default Friend Property Value(ByVal Index As Integer) As Object
        Get
            Return mvarElements(Index - 1)
        End Get
        Set(ByVal value As Object)
            mvarElements(Index - 1) = value
        End Set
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

End Class
