Partial Module Workspace_Layers_Module

    ' Set while Duplicate Special copies objects with the layer style of the objects copied.
    Public DuplicateSpecial_CopyLayerStyle As Boolean

    ' Layer categories by the name the layer copying gives them.
    Friend Enum LayerCategory
        MainComponentLayer = LayerCategoryEnum.Standard
    End Enum

    Friend Function Distance(ByVal A As PointF, ByVal B As PointF) As Single
        Return CSng(Math.Sqrt((B.X - A.X) ^ 2 + (B.Y - A.Y) ^ 2))
    End Function

    ' The point Along document units from A toward B (at most B); with Along below 0, B itself.
    Friend Function GetPointOnLine(ByVal A As PointF, ByVal B As PointF, ByVal Along As Single) As PointF
        Dim d As Single = Distance(A, B)
        If Along < 0 OrElse d = 0 OrElse Along >= d Then Return If(Along < 0 OrElse d > 0, B, A)
        Return New PointF(A.X + (B.X - A.X) * Along / d, A.Y + (B.Y - A.Y) * Along / d)
    End Function

End Module
