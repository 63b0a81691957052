Imports System.Drawing.Drawing2D
Imports Northwoods.Go

''' <summary>A text on the diagram that belongs to a pipe, junction or annotation (ParentObj),
''' with a special-condition symbol text drawn after it in its own colour.</summary>
Friend Class AFTDiagramLabel
    Inherits GoText
    Friend Property ParentObj As GoObject
    Friend Property SCLabelText As String = ""
    Friend Property SCLabelColor As Color = Color.Red
    Friend Property Tag As Object

    Public Shadows Property Font As Font
        Get
            Return MyBase.Font
        End Get
        Set(value As Font)
            If value Is Nothing Then Return
            FamilyName = value.FontFamily.Name
            FontSize = value.SizeInPoints
            Bold = value.Bold
        End Set
    End Property

    Public Overrides Sub Paint(g As System.Drawing.Graphics, view As GoView)
        MyBase.Paint(g, view)
        If String.IsNullOrEmpty(SCLabelText?.Trim) Then Return
        Using f = MyBase.Font, b As New SolidBrush(SCLabelColor)
            g.DrawString(SCLabelText, f, b, Right, Top)
        End Using
    End Sub
End Class

''' <summary>A junction's icon; dragging it drags its junction.</summary>
Friend Class AFTDiagramImage
    Inherits GoImage

    Public Sub New()
        DragsNode = True
    End Sub

    Friend ReadOnly Property AFTJunction As JunctionCommon
        Get
            Dim j = TryCast(Parent, AFTView_Junction)
            Return If(j Is Nothing, Nothing, j.AFTJunction)
        End Get
    End Property

    ' The junction's port covers its icon, so pipe ends follow the icon.
    Protected Overrides Sub OnBoundsChanged(old As RectangleF)
        Dim j = TryCast(Parent, AFTView_Junction)
        If j IsNot Nothing AndAlso j.Port IsNot Nothing Then j.Port.Bounds = Bounds
    End Sub
End Class

''' <summary>A junction on the diagram: its icon and the port pipes connect to; its label is a
''' separate document object that moves with it.</summary>
Friend Class AFTView_Junction
    Inherits GoNode
    Friend Property AFTJunction As JunctionCommon
    Friend Property AFTPaintSelected As Boolean
    Friend Property VisibleInLayer As Boolean = True
    Private myImage As AFTDiagramImage
    Private myPort As GoPort
    Private myLabel As AFTDiagramLabel

    Public Sub New()
        Selectable = False
        myImage = New AFTDiagramImage With {.Bounds = New RectangleF(0, 0, 32, 32)}
        myPort = New GoPort With {.Selectable = False, .Pen = Nothing, .Bounds = myImage.Bounds}
        ' The icon goes on top of the port, so a click finds the icon.
        Add(myPort)
        Add(myImage)
        myLabel = New AFTDiagramLabel With {.ParentObj = Me}
    End Sub

    Friend ReadOnly Property Image As AFTDiagramImage
        Get
            Return myImage
        End Get
    End Property

    Friend ReadOnly Property Port As GoPort
        Get
            Return myPort
        End Get
    End Property

    Friend ReadOnly Property AFTLabel As AFTDiagramLabel
        Get
            Return myLabel
        End Get
    End Property

    Public Overrides Function CanView() As Boolean
        Return VisibleInLayer AndAlso MyBase.CanView()
    End Function

    ' A move of the junction (not a resize) carries its label along.
    Protected Overrides Sub OnBoundsChanged(old As RectangleF)
        Dim b = Bounds
        If myLabel Is Nothing OrElse b.Size <> old.Size OrElse myLabel.Document Is Nothing Then Return
        myLabel.Position = New PointF(myLabel.Left + b.X - old.X, myLabel.Top + b.Y - old.Y)
    End Sub

    ''' <summary>Places the label beside the icon at the given side or corner.</summary>
    Friend Sub AFTAlignLabel(align As AFTDiagramAlign)
        Dim i = myImage.Bounds, w = myLabel.Width, h = myLabel.Height, gap = 2.0F
        Dim x = i.X + (i.Width - w) / 2, y = i.Y + (i.Height - h) / 2
        Select Case align
            Case AFTDiagramAlign.TopLeft, AFTDiagramAlign.Left, AFTDiagramAlign.BottomLeft : x = i.Left - w - gap
            Case AFTDiagramAlign.TopRight, AFTDiagramAlign.Right, AFTDiagramAlign.BottomRight : x = i.Right + gap
        End Select
        Select Case align
            Case AFTDiagramAlign.TopLeft, AFTDiagramAlign.TopCenter, AFTDiagramAlign.TopRight : y = i.Top - h - gap
            Case AFTDiagramAlign.BottomLeft, AFTDiagramAlign.BottomCenter, AFTDiagramAlign.BottomRight : y = i.Bottom + gap
        End Select
        myLabel.Position = New PointF(x, y)
    End Sub

    ''' <summary>Moves the junction so its icon's centre sits on the nearest grid point.</summary>
    Friend Sub AFTSnapToGrid(view As GoView, actionSet As Integer)
        Dim c = myImage.Center, p = view.Grid.SnapPoint(c, Me, view)
        Position = New PointF(Left + p.X - c.X, Top + p.Y - c.Y)
    End Sub

    ''' <summary>Removes the hex links attached to this junction from their document.</summary>
    Friend Sub RemoveHexLink()
        For Each l In myPort.SourceLinks.Concat(myPort.DestinationLinks).OfType(Of AFTDiagramHexLink)().ToList()
            myPort.RemoveLink(l)
            If l.Document IsNot Nothing Then l.Document.Remove(l)
        Next
    End Sub

    Public Overrides Sub Paint(g As System.Drawing.Graphics, view As GoView)
        MyBase.Paint(g, view)
        If Not AFTPaintSelected Then Return
        Using p As New Pen(view.PrimarySelectionColor, 2) With {.DashStyle = DashStyle.Dot}
            Dim b = RectangleF.Inflate(myImage.Bounds, 2, 2)
            g.DrawRectangle(p, b.X, b.Y, b.Width, b.Height)
        End Using
    End Sub

    Public Overrides Function CopyObject(env As Dictionary(Of GoObject, GoObject)) As GoObject
        Dim c = CType(MyBase.CopyObject(env), AFTView_Junction)
        Dim lbl = CType(myLabel.CopyObject(env), AFTDiagramLabel)
        lbl.ParentObj = c
        Return c
    End Function
End Class

''' <summary>The stroke of a pipe, drawn by its pipe (colours, thickness, colour maps); not
''' selectable itself, so a press on it picks (and drags) its pipe.</summary>
Friend Class AFTDiagramPipeRealLink
    Inherits GoLink
    ''' <summary>The junction snap point (isometric) preferred for the end being dragged; -1 for none.</summary>
    Friend Property SnapPreferredPointIndex As Integer = -1

    Public Overrides Sub Paint(g As System.Drawing.Graphics, view As GoView)
        Dim pipe = TryCast(Parent, AFTView_Pipe)
        If pipe Is Nothing OrElse PointsCount < 2 Then
            MyBase.Paint(g, view)
        Else
            pipe.PaintRoute(g, view, CopyPointsArray())
        End If
    End Sub
End Class

''' <summary>A pipe on the diagram: its stroke (RealLink) and label, linked from one junction
''' port to another.</summary>
Friend Class AFTView_Pipe
    Inherits GoGroup
    Implements IGoLink
    Private myRealLink As AFTDiagramPipeRealLink
    Private myLabel As AFTDiagramLabel
    Private myFromPort As GoPort
    Private myToPort As GoPort
    Friend Property AFTPipe As Pipe_Cls
    ' Visual Report colours: the colour-map colour, thickness and dash style.
    Friend Property ColorMapColor As Color
    Friend Property ColorMapLineThickness As Single
    Friend Property ColorMapDashStyle As DashStyle = DashStyle.Solid
    ' Workspace layers: the layer colour (Transparent lets ColorBlend show) and thickness (-1: none).
    Friend Property LayerColor As Color = Color.Transparent
    Friend Property LayerThickness As Single = -1
    Friend Property VisibleInLayer As Boolean = True
    ''' <summary>Colours along the pipe, at fractions of its length.</summary>
    Friend Property ColorBlend As ColorBlend
    Friend Property SectionCoords As Dictionary(Of Integer, List(Of PointF))
    Friend Property SectionGaps As Dictionary(Of Integer, List(Of PointF))
    Friend Property SectionEnds As Dictionary(Of Integer, List(Of PointF))
    Friend Property SectionTriangles As Dictionary(Of Integer, List(Of PointF()))

    Public Sub New(labelText As String)
        myRealLink = New AFTDiagramPipeRealLink With {.Pen = New Pen(Color.Black, 2), .Selectable = False}
        Add(myRealLink)
        myLabel = New AFTDiagramLabel With {.ParentObj = Me, .Text = labelText}
        Add(myLabel)
    End Sub

    Friend ReadOnly Property RealLink As AFTDiagramPipeRealLink
        Get
            Return myRealLink
        End Get
    End Property

    Friend Property AFTLabel As AFTDiagramLabel
        Get
            Return myLabel
        End Get
        Set(value As AFTDiagramLabel)
            If value Is myLabel OrElse value Is Nothing Then Return
            Remove(myLabel)
            myLabel = value
            value.ParentObj = Me
            Add(value)
        End Set
    End Property

    Friend ReadOnly Property Label As AFTDiagramLabel
        Get
            Return myLabel
        End Get
    End Property

    Public Property FromPort As GoPort Implements IGoLink.FromPort
        Get
            Return myFromPort
        End Get
        Set(value As GoPort)
            Dim old = myFromPort
            If old Is value Then Return
            myFromPort = value
            If old IsNot Nothing AndAlso old IsNot myToPort Then old.RemoveLink(Me)
            If value IsNot Nothing Then value.AddDestinationLink(Me)
        End Set
    End Property

    Public Property ToPort As GoPort Implements IGoLink.ToPort
        Get
            Return myToPort
        End Get
        Set(value As GoPort)
            Dim old = myToPort
            If old Is value Then Return
            myToPort = value
            If old IsNot Nothing AndAlso old IsNot myFromPort Then old.RemoveLink(Me)
            If value IsNot Nothing Then value.AddSourceLink(Me)
        End Set
    End Property

    Friend ReadOnly Property FromNode As GoObject
        Get
            Return If(myFromPort Is Nothing, Nothing, myFromPort.ParentNode)
        End Get
    End Property

    Friend ReadOnly Property ToNode As GoObject
        Get
            Return If(myToPort Is Nothing, Nothing, myToPort.ParentNode)
        End Get
    End Property

    ''' <summary>The pipe's end at a moved junction follows it.</summary>
    Public Sub OnPortMoved(port As GoPort, dx As Single, dy As Single) Implements IGoLink.OnPortMoved
        Dim n = myRealLink.PointsCount
        If n = 0 Then Return
        If port Is myFromPort Then myRealLink.SetPoint(0, New PointF(myRealLink.GetPoint(0).X + dx, myRealLink.GetPoint(0).Y + dy))
        If port Is myToPort Then myRealLink.SetPoint(n - 1, New PointF(myRealLink.GetPoint(n - 1).X + dx, myRealLink.GetPoint(n - 1).Y + dy))
        UpdateRoute()
    End Sub

    Public Property Pen As Pen
        Get
            Return myRealLink.Pen
        End Get
        Set(value As Pen)
            myRealLink.Pen = value
        End Set
    End Property

    Public Property PenColor As Color
        Get
            Return myRealLink.PenColor
        End Get
        Set(value As Color)
            myRealLink.PenColor = value
        End Set
    End Property

    Public Property PenWidth As Single
        Get
            Return myRealLink.PenWidth
        End Get
        Set(value As Single)
            myRealLink.PenWidth = value
        End Set
    End Property

    Public Overrides Function CanView() As Boolean
        Return VisibleInLayer AndAlso MyBase.CanView()
    End Function

    ''' <summary>Sets the stroke from the pipe's data: its link or own colour (else the workspace
    ''' default) and thickness, dashed in the closed-pipe style when closed symbols are used.</summary>
    Friend Sub SetPipeProperties(view As GoView)
        If AFTPipe Is Nothing Then Return
        Dim c = AFTPipe.WkspLinkPipeColor
        If c.IsEmpty Then c = If(AFTPipe.PipeColor.IsEmpty, ComponentData.WorkspacePref.PipeColor, AFTPipe.PipeColor)
        Dim p As New Pen(c, GetPipeThickness(AFTPipe))
        If ComponentData.WorkspacePref.UseClosedSymbols = -1 AndAlso AFTPipe.SpecialCondition = 1 Then p.DashStyle = ComponentData.WorkspacePref.ClosedPipeStyle
        Pen = p
    End Sub

    ''' <summary>While a pipe is drawn in the orthogonal style, its bend follows its ends.</summary>
    Friend Sub UpdateRoute()
        Dim v = TryCast(View, AFTDiagram)
        If v Is Nothing OrElse v.AFTPipeDrawStyle <> AFTDiagram.AFTPipeDrawStyleEnum.Orthogonal OrElse myRealLink.PointsCount <> 3 Then Return
        myRealLink.SetPoint(1, New PointF(myRealLink.GetPoint(2).X, myRealLink.GetPoint(0).Y))
    End Sub

    ''' <summary>Drops inner vertices that repeat a neighbour or lie on the line through their neighbours.</summary>
    Friend Sub RemoveExtraVerticies_New()
        Dim i = 1
        While i < myRealLink.PointsCount - 1
            Dim a = myRealLink.GetPoint(i - 1), b = myRealLink.GetPoint(i), c = myRealLink.GetPoint(i + 1)
            Dim cross = (b.X - a.X) * (c.Y - a.Y) - (b.Y - a.Y) * (c.X - a.X)
            If a = b OrElse b = c OrElse Math.Abs(cross) < 0.01 Then myRealLink.RemovePoint(i) Else i += 1
        End While
    End Sub

    Friend Function PipeIsInRectangle(r As RectangleF) As Boolean
        Return myRealLink.CopyPointsArray().All(Function(p) r.Contains(p))
    End Function

    ''' <summary>True when any piece of the pipe's route touches r.</summary>
    Friend Function PipeIntersectsRectangle(r As RectangleF) As Boolean
        Dim pts = myRealLink.CopyPointsArray()
        If pts.Any(Function(p) r.Contains(p)) Then Return True
        Dim corners = {New PointF(r.Left, r.Top), New PointF(r.Right, r.Top), New PointF(r.Right, r.Bottom), New PointF(r.Left, r.Bottom)}
        For i = 0 To pts.Length - 2
            For k = 0 To 3
                If SegmentsCross(pts(i), pts(i + 1), corners(k), corners((k + 1) Mod 4)) Then Return True
            Next
        Next
        Return False
    End Function

    Private Shared Function SegmentsCross(a As PointF, b As PointF, c As PointF, d As PointF) As Boolean
        Dim s1 = Side(a, b, c), s2 = Side(a, b, d), s3 = Side(c, d, a), s4 = Side(c, d, b)
        Return s1 * s2 <= 0 AndAlso s3 * s4 <= 0 AndAlso Not (s1 = 0 AndAlso s2 = 0)
    End Function

    Private Shared Function Side(a As PointF, b As PointF, p As PointF) As Integer
        Return Math.Sign((b.X - a.X) * (p.Y - a.Y) - (b.Y - a.Y) * (p.X - a.X))
    End Function

    ''' <summary>With snapping on (GridSnapDrag After), moves each bend of the pipe to its nearest
    ''' grid point. Its ends stay: on its junctions, where the drawing put them (on the grid or on a
    ''' junction's icon, vw_MouseDown and vw_MouseMove) or where a deleted junction left them, so
    ''' that Undo of the delete finds them on its icon again, wherever it stands. A pipe read from a
    ''' model file (not yet joined to its data) keeps its points as saved.</summary>
    Friend Sub AFTSnapToGrid(view As GoView, actionSet As Integer)
        If view.GridSnapDrag <> GoViewSnapStyle.After OrElse AFTPipe Is Nothing Then Return
        For i = 1 To myRealLink.PointsCount - 2
            myRealLink.SetPoint(i, view.Grid.SnapPoint(myRealLink.GetPoint(i), Me, view))
        Next
    End Sub

    ''' <summary>Draws the route: a colour blend along its length, else the colour-map colour, the
    ''' layer colour or the pen's; while the diagram animates, dashes run from start to end.</summary>
    Friend Sub PaintRoute(g As System.Drawing.Graphics, view As GoView, pts As PointF())
        Dim basePen = If(Pen, Pens.Black)
        Dim width = If(LayerThickness > 0, LayerThickness, If(ColorMapLineThickness > 0, ColorMapLineThickness, basePen.Width))
        Dim color = basePen.Color
        If Not LayerColor.IsEmpty AndAlso LayerColor.A > 0 Then color = LayerColor
        If Not ColorMapColor.IsEmpty Then color = ColorMapColor
        Dim dash = If(ColorMapDashStyle <> DashStyle.Solid, ColorMapDashStyle, basePen.DashStyle)
        Dim d = TryCast(view, AFTDiagram)
        Dim animate = d IsNot Nothing AndAlso d.TimerAnimate.Enabled
        Dim blend = ColorBlend
        If blend IsNot Nothing AndAlso blend.Colors IsNot Nothing AndAlso blend.Positions IsNot Nothing AndAlso blend.Colors.Length > 0 AndAlso blend.Colors.Length = blend.Positions.Length AndAlso (LayerColor.IsEmpty OrElse LayerColor.A = 0) Then
            Dim cum(pts.Length - 1) As Single
            For i = 1 To pts.Length - 1
                cum(i) = cum(i - 1) + CSng(Math.Sqrt((pts(i).X - pts(i - 1).X) ^ 2 + (pts(i).Y - pts(i - 1).Y) ^ 2))
            Next
            Dim total = cum(pts.Length - 1)
            For k = 0 To blend.Colors.Length - 1
                Dim f0 = blend.Positions(k), f1 = If(k + 1 < blend.Positions.Length, blend.Positions(k + 1), 1.0F)
                If blend.Colors.Length = 1 Then f0 = 0 : f1 = 1
                Dim piece = PointsBetween(pts, cum, f0 * total, f1 * total)
                If piece.Count < 2 Then Continue For
                Using p As New Pen(blend.Colors(k), width) With {.DashStyle = dash}
                    g.DrawLines(p, piece.ToArray())
                End Using
            Next
            Return
        End If
        Using p As New Pen(color, width) With {.DashStyle = If(animate, DashStyle.Dash, dash)}
            If animate Then p.DashOffset = -d.AnimateStep
            g.DrawLines(p, pts)
        End Using
    End Sub

    ' The part of the route from length a to length b.
    Private Shared Function PointsBetween(pts As PointF(), cum As Single(), a As Single, b As Single) As List(Of PointF)
        Dim result As New List(Of PointF)
        For i = 0 To pts.Length - 2
            Dim l0 = cum(i), l1 = cum(i + 1)
            If l1 < a OrElse l0 > b OrElse l1 = l0 Then Continue For
            Dim t0 = Math.Max(0, (a - l0) / (l1 - l0)), t1 = Math.Min(1, (b - l0) / (l1 - l0))
            Dim p0 As New PointF(pts(i).X + (pts(i + 1).X - pts(i).X) * t0, pts(i).Y + (pts(i + 1).Y - pts(i).Y) * t0)
            Dim p1 As New PointF(pts(i).X + (pts(i + 1).X - pts(i).X) * t1, pts(i).Y + (pts(i + 1).Y - pts(i).Y) * t1)
            If result.Count = 0 OrElse result(result.Count - 1) <> p0 Then result.Add(p0)
            result.Add(p1)
        Next
        Return result
    End Function

    ' A copy is not connected to any junction.
    Public Overrides Function CopyObject(env As Dictionary(Of GoObject, GoObject)) As GoObject
        Dim c = CType(MyBase.CopyObject(env), AFTView_Pipe)
        c.myFromPort = Nothing
        c.myToPort = Nothing
        Return c
    End Function
End Class

''' <summary>A link between two junctions drawn by the program (not a pipe); a Visual Report copy
''' keeps its workspace original.</summary>
Friend Class AFTDiagramHexLink
    Inherits GoLink
    Friend Property ParentAFTDiagramHexLink As AFTDiagramHexLink
End Class

''' <summary>An annotation's leader line (or the line of a line annotation); point 0 is the free
''' end, point 1 sits on the annotation's edge (the side given by lockedalign, or the nearest).</summary>
Friend Class AFTDiagramAnnotationLine
    Inherits GoStroke
    Friend Property parentAnnotation As AFTView_Annotation
    ''' <summary>0: the point on the annotation follows the nearest side; 1 to 4: top, right, bottom, left.</summary>
    Friend Property lockedalign As Integer

    Public Sub New()
        AddPoint(PointF.Empty)
        AddPoint(PointF.Empty)
    End Sub

    ''' <summary>A new leader line hangs from the middle of the annotation's bottom.</summary>
    Friend Sub SetInitialLineAlign()
        lockedalign = 3
        If parentAnnotation Is Nothing Then Return
        Dim b = parentAnnotation.Bounds
        SetPoint(0, New PointF(b.X + b.Width / 2, b.Bottom))
        Attach()
    End Sub

    ''' <summary>Puts point 1 on the annotation's edge.</summary>
    Friend Sub Attach()
        If parentAnnotation Is Nothing OrElse PointsCount < 2 Then Return
        If parentAnnotation.BorderShape = Annotation.AnnotationShapeEnum.Line Then Return
        Dim b = parentAnnotation.Bounds, far = GetPoint(0)
        Dim spots = {New PointF(b.X + b.Width / 2, b.Top), New PointF(b.Right, b.Y + b.Height / 2), New PointF(b.X + b.Width / 2, b.Bottom), New PointF(b.Left, b.Y + b.Height / 2)}
        Dim k = lockedalign - 1
        If k < 0 OrElse k > 3 Then
            k = 0
            For i = 1 To 3
                If Dist(spots(i), far) < Dist(spots(k), far) Then k = i
            Next
        End If
        SetPoint(1, spots(k))
    End Sub

    Private Shared Function Dist(a As PointF, b As PointF) As Single
        Return CSng(Math.Sqrt((a.X - b.X) ^ 2 + (a.Y - b.Y) ^ 2))
    End Function
End Class

''' <summary>A text annotation: its text (from the annotation data) in a border shape, with a
''' leader line that is a separate document object.</summary>
Friend Class AFTView_Annotation
    Inherits GoNode
    Friend Property AFTAnnotation As Annotation
    Friend Property BackgroundColor As Color = Color.Empty
    Friend Property borderColor As Color = Color.Black
    Friend Property TextColor As Color = Color.Black
    Private myShape As Annotation.AnnotationShapeEnum = Annotation.AnnotationShapeEnum.Rectangle
    Private myLine As AFTDiagramAnnotationLine

    Public Sub New()
        PickableBackground = True
        Line = New AFTDiagramAnnotationLine With {.Visible = False}
    End Sub

    Friend Property Line As AFTDiagramAnnotationLine
        Get
            Return myLine
        End Get
        Set(value As AFTDiagramAnnotationLine)
            myLine = value
            If value IsNot Nothing Then value.parentAnnotation = Me
        End Set
    End Property

    Friend Property BorderShape As Annotation.AnnotationShapeEnum
        Get
            Return myShape
        End Get
        Set(value As Annotation.AnnotationShapeEnum)
            myShape = value
            InvalidateViews()
        End Set
    End Property

    ' The leader line stays on the annotation's edge.
    Protected Overrides Sub OnBoundsChanged(old As RectangleF)
        If myLine IsNot Nothing Then myLine.Attach()
    End Sub

    Public Overrides Sub Paint(g As System.Drawing.Graphics, view As GoView)
        Dim b = Bounds
        If myShape <> Annotation.AnnotationShapeEnum.Line Then
            Using path = ShapePath(b), pen As New Pen(If(borderColor.IsEmpty, Color.Black, borderColor))
                If Not BackgroundColor.IsEmpty Then
                    Using br As New SolidBrush(BackgroundColor)
                        g.FillPath(br, path)
                    End Using
                End If
                g.DrawPath(pen, path)
            End Using
        End If
        If AFTAnnotation Is Nothing OrElse String.IsNullOrEmpty(AFTAnnotation.Text) Then Return
        Using br As New SolidBrush(TextColor), sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
            g.DrawString(AFTAnnotation.Text, If(AFTAnnotation.TextFont, SystemFonts.DefaultFont), br, b, sf)
        End Using
    End Sub

    Private Function ShapePath(b As RectangleF) As GraphicsPath
        Dim path As New GraphicsPath
        Dim cx = b.X + b.Width / 2, cy = b.Y + b.Height / 2
        Select Case myShape
            Case Annotation.AnnotationShapeEnum.Ellipse
                path.AddEllipse(b)
            Case Annotation.AnnotationShapeEnum.RoundedRectangle
                Dim r = Math.Max(1, Math.Min(b.Width, b.Height) / 4)
                path.AddArc(b.X, b.Y, r * 2, r * 2, 180, 90)
                path.AddArc(b.Right - r * 2, b.Y, r * 2, r * 2, 270, 90)
                path.AddArc(b.Right - r * 2, b.Bottom - r * 2, r * 2, r * 2, 0, 90)
                path.AddArc(b.X, b.Bottom - r * 2, r * 2, r * 2, 90, 90)
                path.CloseFigure()
            Case Annotation.AnnotationShapeEnum.Diamond
                path.AddPolygon({New PointF(cx, b.Top), New PointF(b.Right, cy), New PointF(cx, b.Bottom), New PointF(b.Left, cy)})
            Case Annotation.AnnotationShapeEnum.Triangle
                path.AddPolygon({New PointF(cx, b.Top), New PointF(b.Right, b.Bottom), New PointF(b.Left, b.Bottom)})
            Case Annotation.AnnotationShapeEnum.Hexagon, Annotation.AnnotationShapeEnum.Octagon, Annotation.AnnotationShapeEnum.Pentagon
                Dim n = If(myShape = Annotation.AnnotationShapeEnum.Hexagon, 6, If(myShape = Annotation.AnnotationShapeEnum.Octagon, 8, 5))
                Dim pts(n - 1) As PointF
                For i = 0 To n - 1
                    Dim a = -Math.PI / 2 + i * 2 * Math.PI / n + If(n Mod 2 = 0, Math.PI / n, 0)
                    pts(i) = New PointF(cx + CSng(Math.Cos(a)) * b.Width / 2, cy + CSng(Math.Sin(a)) * b.Height / 2)
                Next
                path.AddPolygon(pts)
            Case Annotation.AnnotationShapeEnum.Cloud
                ' Overlapping puffs around the edge, one every quarter of the shorter side.
                Dim r = Math.Max(2, Math.Min(b.Width, b.Height) / 4)
                Dim x = b.Left
                While x < b.Right
                    path.AddEllipse(x - r / 2, b.Top - r / 2, r, r)
                    path.AddEllipse(x - r / 2, b.Bottom - r / 2, r, r)
                    x += r
                End While
                Dim y = b.Top
                While y < b.Bottom
                    path.AddEllipse(b.Left - r / 2, y - r / 2, r, r)
                    path.AddEllipse(b.Right - r / 2, y - r / 2, r, r)
                    y += r
                End While
            Case Else
                path.AddRectangle(b)
        End Select
        Return path
    End Function
End Class

''' <summary>The Visual Report's time caption during a pipe animation: an annotation without a
''' leader line.</summary>
Friend Class AFTAnimationTimeAnnotation
    Inherits AFTView_Annotation

    Public Sub New()
        Line = Nothing
    End Sub
End Class

''' <summary>The Visual Report's colour scale during a pipe animation: the animation colours from
''' the scale maximum at the top to the minimum at the bottom, with eleven values beside them.</summary>
Friend Class AFTAnimationColorMapAnnotation
    Inherits GoNode
    Friend Property BackgroundColor As Color = Color.White
    Friend Property borderColor As Color = Color.Black
    Friend Property TextColor As Color = Color.Black

    Public Sub New()
        PickableBackground = True
        Bounds = New RectangleF(0, 0, 230, 218)
    End Sub

    Public Overrides Function ContainsPoint(p As PointF) As Boolean
        Return Bounds.Contains(p)
    End Function

    Public Overrides Sub Paint(g As System.Drawing.Graphics, view As GoView)
        Dim b = Bounds
        Using br As New SolidBrush(BackgroundColor), pen As New Pen(borderColor), tb As New SolidBrush(TextColor)
            g.FillRectangle(br, b)
            g.DrawRectangle(pen, b.X, b.Y, b.Width, b.Height)
            Dim f = If(VisualOutput.LegendFont, SystemFonts.DefaultFont)
            Dim lh = g.MeasureString("0", f).Height
            Dim units = VisualOutput.AnimateParameterUnits
            g.DrawString(If(String.IsNullOrEmpty(units) OrElse units = "None", "", "(" & units & ")"), f, tb, b.X + 6, b.Y + 6)
            Dim colors = FORMVisual.PipeAnimationColors
            Dim bar As New RectangleF(b.X + 10, b.Y + 12 + lh * 1.5F, 40, b.Height - lh * 2.5F - 18)
            If colors IsNot Nothing AndAlso colors.Length > 0 AndAlso bar.Height > 0 Then
                For i = 0 To colors.Length - 1
                    ' The last colour is the maximum, drawn at the top.
                    Dim y0 = bar.Bottom - bar.Height * (i + 1) / colors.Length
                    Using cb As New SolidBrush(colors(i))
                        g.FillRectangle(cb, bar.X, y0, bar.Width, bar.Height / colors.Length + 1)
                    End Using
                Next
            End If
            g.DrawRectangle(pen, bar.X, bar.Y, bar.Width, bar.Height)
            Dim smax = VisualOutput.AnimateScaleMax, smin = VisualOutput.AnimateScaleMin
            For i = 0 To 10
                Dim v = smax - (smax - smin) * i / 10
                g.DrawString(CSng(v).ToString("G4"), f, tb, bar.Right + 4, bar.Y + bar.Height * i / 10 - lh / 2)
            Next
        End Using
    End Sub
End Class

''' <summary>The objects waiting to be pasted, moved as one until they are placed.</summary>
Friend Class AFTView_PrePaste
    Inherits GoGroup
End Class

''' <summary>The Workspace background picture, loaded from ImagePath; it cannot be selected.</summary>
Friend Class AFTView_BackgroundImage
    Inherits GoImage
    Private myPath As String = ""

    Public Sub New()
        Selectable = False
        Movable = False
    End Sub

    Friend Property ImagePath As String
        Get
            Return myPath
        End Get
        Set(value As String)
            myPath = If(value, "")
            Dim old = Image
            If myPath = "" Then
                Image = Nothing
            Else
                Using fs As New IO.FileStream(myPath, IO.FileMode.Open, IO.FileAccess.Read)
                    Image = New Bitmap(System.Drawing.Image.FromStream(fs))
                End Using
            End If
            If old IsNot Nothing Then old.Dispose()
        End Set
    End Property

    Friend ReadOnly Property Img As Image
        Get
            Return Image
        End Get
    End Property
End Class

''' <summary>A legend box: rows of text, each with its font, alignment, colours and padding,
''' stacked top to bottom and as wide as the widest row.</summary>
Friend Class GoAFTLegend
    Inherits GoObject

    Private Class Row
        Friend Text As String
        Friend Font As Font
        Friend Align As ContentAlignment
        Friend Fore As Color
        Friend Back As Color
        Friend Pad As Padding
        Friend Size As SizeF
    End Class

    Private ReadOnly myRows As New List(Of Row)

    Friend Sub ClearText()
        myRows.Clear()
        Measure()
    End Sub

    Friend Sub AddText(text As String, font As Font, bold As Boolean, align As ContentAlignment, foreColor As Color, backColor As Color, pad As Padding)
        Dim f = If(font, SystemFonts.DefaultFont)
        If bold Then f = New Font(f, f.Style Or FontStyle.Bold)
        myRows.Add(New Row With {.Text = If(text, ""), .Font = f, .Align = align, .Fore = foreColor, .Back = backColor, .Pad = pad})
        Measure()
    End Sub

    Private Sub Measure()
        Dim w = 0.0F, h = 0.0F
        Using bmp As New Bitmap(1, 1), g = System.Drawing.Graphics.FromImage(bmp)
            For Each r In myRows
                Dim s = g.MeasureString(If(r.Text = "", " ", r.Text), r.Font)
                r.Size = New SizeF(s.Width + r.Pad.Horizontal, s.Height + r.Pad.Vertical)
                w = Math.Max(w, r.Size.Width)
                h += r.Size.Height
            Next
        End Using
        Bounds = New RectangleF(Bounds.Location, New SizeF(w, h))
    End Sub

    Public Overrides Sub Paint(g As System.Drawing.Graphics, view As GoView)
        Dim b = Bounds
        If myRows.Count = 0 Then Return
        g.FillRectangle(Brushes.White, b)
        Dim y = b.Y
        For Each r In myRows
            Dim cell As New RectangleF(b.X, y, b.Width, r.Size.Height)
            If Not r.Back.IsEmpty Then
                Using br As New SolidBrush(r.Back)
                    g.FillRectangle(br, cell)
                End Using
            End If
            Dim inner As New RectangleF(cell.X + r.Pad.Left, cell.Y + r.Pad.Top, cell.Width - r.Pad.Horizontal, cell.Height - r.Pad.Vertical)
            Dim col = CInt(Math.Log(r.Align, 2)) Mod 4
            Using br As New SolidBrush(If(r.Fore.IsEmpty, Color.Black, r.Fore)), sf As New StringFormat With {.LineAlignment = StringAlignment.Center,
                .Alignment = If(col = 0, StringAlignment.Near, If(col = 1, StringAlignment.Center, StringAlignment.Far))}
                g.DrawString(r.Text, r.Font, br, inner, sf)
            End Using
            y += r.Size.Height
        Next
        g.DrawRectangle(Pens.Black, b.X, b.Y, b.Width, b.Height)
    End Sub
End Class

''' <summary>A title text on the Workspace or Visual Report.</summary>
Friend Class GoAFTText
    Inherits GoText
End Class
