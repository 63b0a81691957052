''' <summary>
''' A junction label of a profile graph: the junction (its index as text), where along the X
''' axis it sits (first the point number, then the X value), the points plotted up to it and the
''' series whose X values place it.
''' </summary>
Friend Class JunctionLabelData
    Friend JctIndex As String
    Friend XValue As Single
    Friend NumPoints As Integer
    Friend XSeriesIndex As Integer

    Friend Sub New(ByVal JctIndex As String, ByVal XValue As Single, ByVal NumPoints As Integer, ByVal XSeriesIndex As Integer)
        Me.JctIndex = JctIndex
        Me.XValue = XValue
        Me.NumPoints = NumPoints
        Me.XSeriesIndex = XSeriesIndex
    End Sub
End Class
