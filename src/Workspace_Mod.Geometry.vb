Imports Northwoods.Go

' Points, lines and rectangles of the Workspace.
Partial Friend Module Workspace_Mod

    ' A screen point (the Windows POINT structure).
    Friend Structure POINTAPI
        Dim X As Integer
        Dim Y As Integer
    End Structure

    ' The pipe friction models the pipe import sets (RoughnessTypeEnum).
    Friend Const HW_C_VALUES As Integer = RoughnessTypeEnum.Roughness_HazWill
    Friend Const DW_ROUGHNESS_FT As Integer = RoughnessTypeEnum.Roughness_Colebrook

    ' A point of the screen (a drop's X, Y) in document coordinates of the view.
    Friend Function TranslateDiagramPoint(ByVal X As Integer, ByVal Y As Integer, ByVal View As GoView) As PointF
        Return View.ConvertViewToDoc(View.PointToClient(New Point(X, Y)))
    End Function

    Private Function DistanceToSegment(ByVal P As PointF, ByVal A As PointF, ByVal B As PointF) As Double
        Dim dx As Double = B.X - A.X, dy As Double = B.Y - A.Y
        Dim t As Double = If(dx = 0 AndAlso dy = 0, 0, ((P.X - A.X) * dx + (P.Y - A.Y) * dy) / (dx * dx + dy * dy))
        t = Math.Max(0, Math.Min(1, t))
        Return Math.Sqrt((P.X - (A.X + t * dx)) ^ 2 + (P.Y - (A.Y + t * dy)) ^ 2)
    End Function

    ' Whether the point X, Y lies within Tolerance of the line from X1, Y1 to X2, Y2.
    Friend Function IsMouseClickOnLine(ByVal X As Single, ByVal Y As Single, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal Tolerance As Single) As Boolean
        Return DistanceToSegment(New PointF(X, Y), New PointF(X1, Y1), New PointF(X2, Y2)) <= Tolerance
    End Function

    ' Whether the line from A to B crosses or lies in the rectangle.
    Friend Function SegemntIntersectsRectangle(ByVal A As PointF, ByVal B As PointF, ByVal Rect As RectangleF) As Boolean
        If Rect.Contains(A) OrElse Rect.Contains(B) Then Return True
        Dim Corners As PointF() = {New PointF(Rect.Left, Rect.Top), New PointF(Rect.Right, Rect.Top), New PointF(Rect.Right, Rect.Bottom), New PointF(Rect.Left, Rect.Bottom)}
        For i As Integer = 0 To 3
            If SegmentsCross(A, B, Corners(i), Corners((i + 1) Mod 4)) Then Return True
        Next
        Return False
    End Function

    Private Function SegmentsCross(ByVal P1 As PointF, ByVal P2 As PointF, ByVal Q1 As PointF, ByVal Q2 As PointF) As Boolean
        Dim d1 As Double = Cross(Q1, Q2, P1), d2 As Double = Cross(Q1, Q2, P2)
        Dim d3 As Double = Cross(P1, P2, Q1), d4 As Double = Cross(P1, P2, Q2)
        Return ((d1 > 0 AndAlso d2 < 0) OrElse (d1 < 0 AndAlso d2 > 0)) AndAlso ((d3 > 0 AndAlso d4 < 0) OrElse (d3 < 0 AndAlso d4 > 0))
    End Function

    Private Function Cross(ByVal A As PointF, ByVal B As PointF, ByVal C As PointF) As Double
        Return CDbl(B.X - A.X) * (C.Y - A.Y) - CDbl(B.Y - A.Y) * (C.X - A.X)
    End Function

End Module
