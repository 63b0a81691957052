' Stands in for Northwoods GoDiagram (Northwoods.Go) drawing objects: GoShape, GoRectangle,
' GoEllipse, GoHandle, GoStroke, GoLink, GoText and GoImage, each painted with GDI+.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace Northwoods.Go

    ''' <summary>An object drawn with a pen and filled with a brush.</summary>
    Public Class GoShape
        Inherits GoObject
        Private myPen As Pen = Pens.Black
        Private myBrush As Brush

        Public Property Pen As Pen
            Get
                Return myPen
            End Get
            Set(value As Pen)
                myPen = value
                InvalidateViews()
            End Set
        End Property

        Public Property Brush As Brush
            Get
                Return myBrush
            End Get
            Set(value As Brush)
                myBrush = value
                InvalidateViews()
            End Set
        End Property

        Public Property PenColor As Color
            Get
                Return If(myPen Is Nothing, Color.Empty, myPen.Color)
            End Get
            Set(value As Color)
                Pen = New Pen(value, PenWidth)
            End Set
        End Property

        Public Property PenWidth As Single
            Get
                Return If(myPen Is Nothing, 0, myPen.Width)
            End Get
            Set(value As Single)
                Pen = New Pen(If(myPen Is Nothing, Color.Black, myPen.Color), value)
            End Set
        End Property

        Public Property BrushColor As Color
            Get
                Dim sb = TryCast(myBrush, SolidBrush)
                Return If(sb Is Nothing, Color.Empty, sb.Color)
            End Get
            Set(value As Color)
                Brush = New SolidBrush(value)
            End Set
        End Property

        Public Overrides Sub Paint(g As Graphics, view As GoView)
            Dim b = Bounds
            If myBrush IsNot Nothing Then g.FillRectangle(myBrush, b)
            If myPen IsNot Nothing Then g.DrawRectangle(myPen, b.X, b.Y, b.Width, b.Height)
        End Sub
    End Class

    Public Class GoRectangle
        Inherits GoShape
    End Class

    Public Class GoHandle
        Inherits GoShape
    End Class

    Public Class GoEllipse
        Inherits GoShape

        Public Overrides Sub Paint(g As Graphics, view As GoView)
            If Brush IsNot Nothing Then g.FillEllipse(Brush, Bounds)
            If Pen IsNot Nothing Then g.DrawEllipse(Pen, Bounds)
        End Sub

        Public Overrides Function ContainsPoint(p As PointF) As Boolean
            Dim b = Bounds
            If b.Width <= 0 OrElse b.Height <= 0 Then Return False
            Dim dx = (p.X - b.X - b.Width / 2) / (b.Width / 2), dy = (p.Y - b.Y - b.Height / 2) / (b.Height / 2)
            Return dx * dx + dy * dy <= 1
        End Function
    End Class

    ''' <summary>A polyline through a list of points; its bounds enclose the points.</summary>
    Public Class GoStroke
        Inherits GoShape
        Private myPoints As New List(Of PointF)

        Public ReadOnly Property PointsCount As Integer
            Get
                Return myPoints.Count
            End Get
        End Property

        Public Function GetPoint(i As Integer) As PointF
            Return myPoints(i)
        End Function

        Public Overridable Sub SetPoint(i As Integer, p As PointF)
            If myPoints(i) = p Then Return
            Changing()
            myPoints(i) = p
            PointsChanged()
        End Sub

        Public Function AddPoint(x As Single, y As Single) As Integer
            Return AddPoint(New PointF(x, y))
        End Function

        Public Overridable Function AddPoint(p As PointF) As Integer
            InsertPoint(myPoints.Count, p)
            Return myPoints.Count - 1
        End Function

        Public Overridable Sub InsertPoint(i As Integer, p As PointF)
            Changing()
            myPoints.Insert(i, p)
            PointsChanged()
        End Sub

        Public Overridable Sub RemovePoint(i As Integer)
            Changing()
            myPoints.RemoveAt(i)
            PointsChanged()
        End Sub

        Public Sub ClearPoints()
            Changing()
            myPoints.Clear()
            PointsChanged()
        End Sub

        Public Overridable Sub SetPoints(points As PointF())
            Changing()
            myPoints = New List(Of PointF)(points)
            PointsChanged()
        End Sub

        Public Function CopyPointsArray() As PointF()
            Return myPoints.ToArray()
        End Function

        ' The bounds follow the points.
        Private Sub PointsChanged()
            If myPoints.Count = 0 Then
                MyBase.Bounds = RectangleF.Empty
            Else
                Dim x0 = myPoints(0).X, y0 = myPoints(0).Y, x1 = x0, y1 = y0
                For Each p In myPoints
                    x0 = Math.Min(x0, p.X) : y0 = Math.Min(y0, p.Y)
                    x1 = Math.Max(x1, p.X) : y1 = Math.Max(y1, p.Y)
                Next
                MyBase.Bounds = New RectangleF(x0, y0, x1 - x0, y1 - y0)
            End If
            InvalidateViews()
        End Sub

        ' Moving or resizing the stroke moves and scales its points.
        Public Overrides Property Bounds As RectangleF
            Get
                Return MyBase.Bounds
            End Get
            Set(value As RectangleF)
                Dim old = MyBase.Bounds
                If old = value Then Return
                Dim sx As Single = If(old.Width > 0, value.Width / old.Width, 1)
                Dim sy As Single = If(old.Height > 0, value.Height / old.Height, 1)
                Changing()
                For i = 0 To myPoints.Count - 1
                    myPoints(i) = New PointF(value.X + (myPoints(i).X - old.X) * sx, value.Y + (myPoints(i).Y - old.Y) * sy)
                Next
                MyBase.Bounds = value
            End Set
        End Property

        Public Overrides Sub Paint(g As Graphics, view As GoView)
            If myPoints.Count > 1 AndAlso Pen IsNot Nothing Then g.DrawLines(Pen, myPoints.ToArray())
        End Sub

        ''' <summary>True within half the pen width plus 3 units of any segment.</summary>
        Public Overrides Function ContainsPoint(p As PointF) As Boolean
            Dim margin As Single = 3 + PenWidth / 2
            If Not RectangleF.Inflate(Bounds, margin, margin).Contains(p) Then Return False
            For i = 0 To myPoints.Count - 2
                Dim a = myPoints(i), b = myPoints(i + 1)
                Dim dx = b.X - a.X, dy = b.Y - a.Y, len2 = dx * dx + dy * dy
                Dim t As Single = If(len2 = 0, 0, Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / len2)))
                Dim ex = a.X + t * dx - p.X, ey = a.Y + t * dy - p.Y
                If ex * ex + ey * ey <= margin * margin Then Return True
            Next
            Return myPoints.Count = 1 AndAlso Math.Abs(myPoints(0).X - p.X) <= margin AndAlso Math.Abs(myPoints(0).Y - p.Y) <= margin
        End Function

        Public Overrides Function CopyObject(env As Dictionary(Of GoObject, GoObject)) As GoObject
            Dim c = CType(MyBase.CopyObject(env), GoStroke)
            c.myPoints = New List(Of PointF)(myPoints)
            Return c
        End Function

        Friend Overrides Function SaveState() As Object
            Return myPoints.ToArray()
        End Function

        Friend Overrides Sub RestoreState(state As Object)
            myPoints = New List(Of PointF)(CType(state, PointF()))
            PointsChanged()
        End Sub
    End Class

    ''' <summary>A stroke from one port to another; its ends follow the ports when they move.</summary>
    Public Class GoLink
        Inherits GoStroke
        Implements IGoLink
        Private myFromPort As GoPort
        Private myToPort As GoPort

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

        ''' <summary>
        ''' Only the end point at the moved port is shifted, by the change in the port's center; the
        ''' other points stay put. The GoDiagram GoLink instead recalculates its stroke from the
        ''' ports' positions when a port changes.
        ''' </summary>
        Public Sub OnPortMoved(port As GoPort, dx As Single, dy As Single) Implements IGoLink.OnPortMoved
            If PointsCount = 0 Then Return
            If port Is myFromPort Then SetPoint(0, New PointF(GetPoint(0).X + dx, GetPoint(0).Y + dy))
            If port Is myToPort Then
                Dim n = PointsCount - 1
                SetPoint(n, New PointF(GetPoint(n).X + dx, GetPoint(n).Y + dy))
            End If
        End Sub

        Public Overrides Function CopyObject(env As Dictionary(Of GoObject, GoObject)) As GoObject
            Dim c = CType(MyBase.CopyObject(env), GoLink)
            c.myFromPort = Nothing
            c.myToPort = Nothing
            Return c
        End Function
    End Class

    ''' <summary>A line of text; its size follows the text and font.</summary>
    Public Class GoText
        Inherits GoObject
        Private myText As String = ""
        Private myFamily As String = "Microsoft Sans Serif"
        Private mySize As Single = 10
        Private myBold As Boolean
        Private myTextColor As Color = Color.Black
        Public Property BackgroundColor As Color = Color.White
        Public Property TransparentBackground As Boolean = True

        Public Property Text As String
            Get
                Return myText
            End Get
            Set(value As String)
                myText = If(value, "")
                Measure()
            End Set
        End Property

        Public Property FamilyName As String
            Get
                Return myFamily
            End Get
            Set(value As String)
                myFamily = value
                Measure()
            End Set
        End Property

        Public Property FontSize As Single
            Get
                Return mySize
            End Get
            Set(value As Single)
                mySize = value
                Measure()
            End Set
        End Property

        Public Property Bold As Boolean
            Get
                Return myBold
            End Get
            Set(value As Boolean)
                myBold = value
                Measure()
            End Set
        End Property

        Public Property TextColor As Color
            Get
                Return myTextColor
            End Get
            Set(value As Color)
                myTextColor = value
                InvalidateViews()
            End Set
        End Property

        ''' <summary>The font of FamilyName, FontSize and Bold; setting it sets those three.</summary>
        Public Property Font As Font
            Get
                Return New Font(myFamily, mySize, If(myBold, FontStyle.Bold, FontStyle.Regular))
            End Get
            Set(value As Font)
                If value Is Nothing Then Return
                myFamily = value.FontFamily.Name : mySize = value.Size : myBold = value.Bold
                Measure()
            End Set
        End Property

        Private Sub Measure()
            Using bmp As New Bitmap(1, 1), g = Graphics.FromImage(bmp), f = Font
                Dim s = g.MeasureString(If(myText = "", " ", myText), f)
                Bounds = New RectangleF(Bounds.Location, s)
            End Using
        End Sub

        Public Overrides Sub Paint(g As Graphics, view As GoView)
            If Not TransparentBackground Then
                Using b As New SolidBrush(BackgroundColor)
                    g.FillRectangle(b, Bounds)
                End Using
            End If
            'A line at a time at the origin moved to its place: on a printer page Mono puts the
            'origin given to DrawString, and the lines under it, at 100/72 of their place
            Dim Lines = myText.Replace(vbCrLf, vbLf).Split(ControlChars.Lf)
            Dim State = g.Save()
            g.TranslateTransform(Bounds.X, Bounds.Y)
            Using f = Font, b As New SolidBrush(myTextColor)
                For Each Line In Lines
                    g.DrawString(Line, f, b, 0, 0)
                    g.TranslateTransform(0, Bounds.Height / Lines.Length)
                Next
            End Using
            g.Restore(State)
        End Sub
    End Class

    ''' <summary>A picture drawn to fill its bounds.</summary>
    Public Class GoImage
        Inherits GoObject
        Private myImage As Image

        Public Property Image As Image
            Get
                Return myImage
            End Get
            Set(value As Image)
                myImage = value
                If value IsNot Nothing Then Size = value.Size
                InvalidateViews()
            End Set
        End Property

        Public Overrides Sub Paint(g As Graphics, view As GoView)
            If myImage IsNot Nothing Then g.DrawImage(myImage, Bounds)
        End Sub
    End Class

End Namespace
