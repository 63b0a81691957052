' Stands in for Northwoods GoDiagram (Northwoods.Go) GoView and GoOverview: the Windows Forms
' controls that paint a GoDocument with GDI+, convert between view and document coordinates
' (DocScale, DocPosition), hit-test, keep a selection and pass the mouse to the current GoTool;
' with the view's enums, event arguments and grid.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Windows.Forms

Namespace Northwoods.Go

    Public Enum GoViewGridStyle
        None = 0
        Dot = 1
        Cross = 2
        Line = 3
    End Enum

    Public Enum GoViewSnapStyle
        None = 0
        Jump = 1
        After = 2
    End Enum

    ''' <summary>Which objects a rectangle picks: bit 1 wholly inside, bit 2 touching, bit 16
    ''' selectable ones only.</summary>
    Public Enum GoPickInRectangleStyle
        Contained = 1
        IntersectsBounds = 2
        AnyContained = 1
        AnyIntersectsBounds = 2
        SelectableOnlyContained = 17
        SelectableOnlyIntersectsBounds = 18
    End Enum

    ''' <summary>A mouse or keyboard input in a view, at a view point and a document point.</summary>
    Public Class GoInputEventArgs
        Inherits EventArgs
        Public Property DocPoint As PointF
        Public Property ViewPoint As Point
        Public Property Buttons As MouseButtons
        Public Property Modifiers As Keys
        Public Property Delta As Integer
        Public Property DoubleClick As Boolean

        Public Sub New()
        End Sub

        Public Sub New(evt As GoInputEventArgs)
            If evt Is Nothing Then Return
            DocPoint = evt.DocPoint : ViewPoint = evt.ViewPoint : Buttons = evt.Buttons
            Modifiers = evt.Modifiers : Delta = evt.Delta : DoubleClick = evt.DoubleClick
        End Sub

        Public ReadOnly Property Shift As Boolean
            Get
                Return (Modifiers And Keys.Shift) <> 0
            End Get
        End Property

        Public ReadOnly Property Control As Boolean
            Get
                Return (Modifiers And Keys.Control) <> 0
            End Get
        End Property

        Public ReadOnly Property IsContextButton As Boolean
            Get
                Return Buttons = MouseButtons.Right
            End Get
        End Property
    End Class

    Public Class GoObjectEventArgs
        Inherits GoInputEventArgs
        Private ReadOnly myObject As GoObject

        Public Sub New(obj As GoObject, evt As GoInputEventArgs)
            MyBase.New(evt)
            myObject = obj
        End Sub

        Public ReadOnly Property GoObject As GoObject
            Get
                Return myObject
            End Get
        End Property
    End Class

    Public Class GoSelectionEventArgs
        Inherits EventArgs
        Private ReadOnly myObject As GoObject

        Public Sub New(obj As GoObject)
            myObject = obj
        End Sub

        Public ReadOnly Property GoObject As GoObject
            Get
                Return myObject
            End Get
        End Property
    End Class

    ''' <summary>The view's grid: cell size, origin and snapping.</summary>
    Public Class GoGrid
        Public Property CellSize As New SizeF(50, 50)
        Public Property Origin As PointF
        Public Property PenWidth As Single

        ''' <summary>The grid point nearest p.</summary>
        Public Function SnapPoint(p As PointF, obj As GoObject, view As GoView) As PointF
            Dim w = If(CellSize.Width > 0, CellSize.Width, 1), h = If(CellSize.Height > 0, CellSize.Height, 1)
            Return New PointF(Origin.X + CSng(Math.Round((p.X - Origin.X) / w)) * w, Origin.Y + CSng(Math.Round((p.Y - Origin.Y) / h)) * h)
        End Function
    End Class

    ''' <summary>
    ''' Unlike GoDiagram's GoView, this control has no scroll bars and handles no keys, so Delete,
    ''' the arrow keys and copy or paste shortcuts do nothing here. The part shown moves only
    ''' through DocPosition, DocScale, ScrollLine and the wheel.
    ''' </summary>
    Public Class GoView
        Inherits Control

        Private myDocument As GoDocument
        Private ReadOnly mySelection As GoSelection
        Private myDocScale As Single = 1
        Private myDocPosition As PointF
        Private ReadOnly myDefaultTool As GoTool
        Private myTool As GoTool
        Private myUpdateCount As Integer
        Private myGridStyle As GoViewGridStyle
        Private myDefaultCursor As Cursor = Cursors.Default
        ' The rubber-band box, in view coordinates.
        Friend Marquee As Rectangle
        Public ReadOnly Property Grid As New GoGrid
        Public Property LastInput As New GoInputEventArgs
        Public Property FirstInput As New GoInputEventArgs
        Public ReadOnly Property MouseDownTools As New List(Of GoTool)
        Public ReadOnly Property MouseMoveTools As New List(Of GoTool)
        Public ReadOnly Property MouseUpTools As New List(Of GoTool)
        Public Property AllowSelect As Boolean = True
        Public Property AllowMove As Boolean = True
        ''' <summary>
        ''' AllowCopy and AllowDragOut are only stored. Nothing in these stubs reads them, so a drag
        ''' never copies and never leaves the control, unlike GoDiagram, where these flags govern
        ''' copying by drag and dragging out.
        ''' </summary>
        Public Property AllowCopy As Boolean = True
        Public Property AllowDragOut As Boolean
        Public Property SelectInRectangleStyle As GoPickInRectangleStyle = GoPickInRectangleStyle.SelectableOnlyContained
        Public Property GridSnapDrag As GoViewSnapStyle
        ''' <summary>
        ''' GridSnapResize, GridOriginRelative and GridUnboundedSpots are stored but never read.
        ''' Snapping here always uses Grid.Origin as it stands, whereas GoDiagram uses these
        ''' settings for resizing and placing the grid.
        ''' </summary>
        Public Property GridSnapResize As GoViewSnapStyle
        Public Property GridOriginRelative As Boolean
        Public Property GridUnboundedSpots As Integer
        Public Property GridLineColor As Color = Color.LightGray
        Public Property GridLineDashStyle As DashStyle = DashStyle.Solid
        Public Property GridLineDashPattern As Single()
        Public Property GridMajorLineColor As Color = Color.Gray
        Public Property GridMajorLineWidth As Single
        Public Property GridMajorLineDashStyle As DashStyle = DashStyle.Solid
        Public Property GridMajorLineDashPattern As Single()
        Public Property GridMajorLineFrequency As Size
        Public Property PrimarySelectionColor As Color = Color.Chartreuse
        Public Property SecondarySelectionColor As Color = Color.Cyan
        Public Property NoFocusSelectionColor As Color = Color.Gainsboro
        Public Property ShadowColor As Color = Color.Gray
        Public Property Border3DStyle As Border3DStyle = Border3DStyle.Flat
        Public Property BorderStyle As BorderStyle = BorderStyle.None
        ''' <summary>
        ''' Of the settings from here to DrawsXorMode, only PrintScale is read in these stubs.
        ''' Setting any of the others changes nothing here, while GoDiagram uses them for arrow-key
        ''' moves, context clicks, real-time dragging, greeking, port gravity and printing.
        ''' </summary>
        Public Property ArrowMoveSmall As Single = 1
        Public Property ArrowMoveLarge As Single = 10
        Public Property ContextClickSingleSelection As Boolean = True
        Public Property DragsRealtime As Boolean = True
        Public Property ExternalDragDropsOnEnter As Boolean
        Public Property PaintGreekScale As Single = 0.25
        Public Property PaintNothingScale As Single = 0.1
        Public Property PortGravity As Single = 100
        Public Property PrintScale As Single = 1
        Public Property PrintsViewObjects As Boolean
        Public Property ShowsNegativeCoordinates As Boolean = True
        Public Property DrawsXorMode As Boolean

        Public Event ObjectSingleClicked(sender As Object, e As GoObjectEventArgs)
        Public Event ObjectDoubleClicked(sender As Object, e As GoObjectEventArgs)
        Public Event ObjectGotSelection(sender As Object, e As GoSelectionEventArgs)
        Public Event SelectionFinished(sender As Object, e As EventArgs)
        Public Event SelectionMoved(sender As Object, e As EventArgs)

        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = Color.White
            mySelection = New GoSelection(Me)
            Document = New GoDocument
            myDefaultTool = New GoToolManager(Me)
            myTool = myDefaultTool
            MouseDownTools.Add(New GoToolResizing(Me))
            MouseDownTools.Add(New GoToolRelinking(Me))
            MouseMoveTools.Add(New GoToolDragging(Me))
            MouseMoveTools.Add(New GoToolRubberBanding(Me))
            MouseUpTools.Add(New GoToolSelecting(Me))
        End Sub

#Region "Document, selection, coordinates"
        Public Property Document As GoDocument
            Get
                Return myDocument
            End Get
            Set(value As GoDocument)
                If value Is Nothing OrElse value Is myDocument Then Return
                If myDocument IsNot Nothing Then myDocument.Views.Remove(Me)
                mySelection.Clear()
                myDocument = value
                value.Views.Add(Me)
                Invalidate()
            End Set
        End Property

        Public ReadOnly Property Selection As GoSelection
            Get
                Return mySelection
            End Get
        End Property

        ''' <summary>Copies the objects of sel into the document, moved by offset; with reselect the copies become the selection.</summary>
        Public Sub CopySelection(sel As GoSelection, offset As SizeF, reselect As Boolean)
            Dim Copies As New List(Of GoObject)
            For Each o As GoObject In sel.Items.ToArray()
                Dim c As GoObject = o.Copy()
                c.Position = New PointF(o.Position.X + offset.Width, o.Position.Y + offset.Height)
                Document.Add(c)
                Copies.Add(c)
            Next
            If reselect Then
                mySelection.Clear()
                For Each c In Copies
                    mySelection.Add(c)
                Next
            End If
        End Sub

        Public Property DocScale As Single
            Get
                Return myDocScale
            End Get
            Set(value As Single)
                If value <= 0 OrElse value = myDocScale Then Return
                myDocScale = value
                Invalidate()
            End Set
        End Property

        ''' <summary>The document point shown at the view's top-left corner.</summary>
        Public Property DocPosition As PointF
            Get
                Return myDocPosition
            End Get
            Set(value As PointF)
                If value = myDocPosition Then Return
                myDocPosition = value
                Invalidate()
            End Set
        End Property

        Friend Sub SetTransform(scale As Single, pos As PointF)
            myDocScale = scale
            myDocPosition = pos
        End Sub

        Public ReadOnly Property DocumentTopLeft As PointF
            Get
                Return myDocument.Bounds.Location
            End Get
        End Property

        Public ReadOnly Property PrintDocumentSize As SizeF
            Get
                Return PrintBounds().Size
            End Get
        End Property

        Private Function PrintBounds() As RectangleF
            Dim r = RectangleF.Empty, any = False
            For Each obj As GoObject In myDocument
                If Not obj.CanView() OrElse Not obj.Printable Then Continue For
                r = If(any, RectangleF.Union(r, obj.Bounds), obj.Bounds)
                any = True
            Next
            Return r
        End Function

        Public Function ConvertViewToDoc(p As Point) As PointF
            Return New PointF(p.X / myDocScale + myDocPosition.X, p.Y / myDocScale + myDocPosition.Y)
        End Function

        Public Function ConvertViewToDoc(r As Rectangle) As RectangleF
            Dim p = ConvertViewToDoc(r.Location)
            Return New RectangleF(p.X, p.Y, r.Width / myDocScale, r.Height / myDocScale)
        End Function

        ''' <summary>Scrolls by dx, dy lines of 16 pixels.</summary>
        Public Sub ScrollLine(dx As Single, dy As Single)
            DocPosition = New PointF(myDocPosition.X + dx * 16 / myDocScale, myDocPosition.Y + dy * 16 / myDocScale)
        End Sub

        ''' <summary>
        ''' vw is ignored, so only document objects are ever picked. GoDiagram's GoView also
        ''' searches the view's own layers when vw is true.
        ''' </summary>
        Public Function PickObject(doc As Boolean, vw As Boolean, p As PointF, selectableOnly As Boolean) As GoObject
            If Not doc OrElse (selectableOnly AndAlso Not AllowSelect) Then Return Nothing
            Return myDocument.PickObject(p, selectableOnly)
        End Function

        ''' <summary>
        ''' As in PickObject, vw and the view's own layers are ignored, and only the document is
        ''' searched.
        ''' </summary>
        Public Function PickObjectsInRectangle(doc As Boolean, vw As Boolean, rect As RectangleF, pickstyle As GoPickInRectangleStyle, coll As GoCollection, max As Integer) As GoCollection
            If Not doc Then Return If(coll, New GoCollection)
            Return myDocument.PickObjectsInRectangle(rect, pickstyle, coll, max)
        End Function

        ''' <summary>Selects every selectable object shown (of a group that is not selectable, its
        ''' selectable parts, as the rubber band does).</summary>
        Public Overridable Sub SelectAll()
            For Each obj As GoObject In PickObjectsInRectangle(True, False, myDocument.Bounds, GoPickInRectangleStyle.SelectableOnlyContained, Nothing, Integer.MaxValue)
                mySelection.Add(obj)
            Next
            RaiseSelectionFinished(EventArgs.Empty)
        End Sub

        ''' <summary>Selects the objects in rect (document coordinates) by SelectInRectangleStyle;
        ''' Shift adds to the selection and Control toggles, otherwise it is replaced.</summary>
        Public Overridable Sub SelectInRectangle(rect As RectangleF)
            Dim evt = LastInput
            If Not evt.Shift AndAlso Not evt.Control Then mySelection.Clear()
            For Each obj As GoObject In PickObjectsInRectangle(True, False, rect, SelectInRectangleStyle, Nothing, Integer.MaxValue)
                If evt.Control Then mySelection.Toggle(obj) Else mySelection.Add(obj)
            Next
            RaiseSelectionFinished(EventArgs.Empty)
        End Sub

        Public Function StartTransaction() As Boolean
            Return myDocument.StartTransaction()
        End Function

        Public Function FinishTransaction(name As String) As Boolean
            Return myDocument.FinishTransaction(name)
        End Function

        Public Sub AbortTransaction()
            myDocument.AbortTransaction()
        End Sub

        Public Sub Undo()
            myDocument.UndoManager.Undo()
        End Sub
#End Region

#Region "Tools"
        Public ReadOnly Property DefaultTool As GoTool
            Get
                Return myDefaultTool
            End Get
        End Property

        ''' <summary>The tool that gets the mouse; setting it stops the old one and starts the new
        ''' one, and Nothing means the DefaultTool.</summary>
        Public Property Tool As GoTool
            Get
                Return myTool
            End Get
            Set(value As GoTool)
                If value Is Nothing Then value = myDefaultTool
                If value Is myTool Then Return
                Dim old = myTool
                myTool = value
                old.Stop()
                value.Start()
            End Set
        End Property

        ''' <summary>Puts newtool in place of the mouse tool of type t; returns the old one.</summary>
        Public Function ReplaceMouseTool(t As Type, newtool As GoTool) As GoTool
            For Each list In {MouseDownTools, MouseMoveTools, MouseUpTools}
                For i = 0 To list.Count - 1
                    If t.IsInstanceOfType(list(i)) Then
                        Dim old = list(i)
                        list(i) = newtool
                        Return old
                    End If
                Next
            Next
            Return Nothing
        End Function

        ''' <summary>Control with the wheel zooms about the mouse; otherwise it scrolls (Shift:
        ''' sideways).</summary>
        Public Overridable Sub DoWheel(evt As GoInputEventArgs)
            If evt.Control Then
                Dim before = evt.DocPoint
                DocScale = CSng(Math.Max(0.01, Math.Min(10, myDocScale * (1 + evt.Delta / 1200.0))))
                Dim after = ConvertViewToDoc(evt.ViewPoint)
                DocPosition = New PointF(myDocPosition.X + before.X - after.X, myDocPosition.Y + before.Y - after.Y)
            ElseIf evt.Shift Then
                ScrollLine(-evt.Delta / 40.0F, 0)
            Else
                ScrollLine(0, -evt.Delta / 40.0F)
            End If
        End Sub

        Public Shadows Property DefaultCursor As Cursor
            Get
                Return myDefaultCursor
            End Get
            Set(value As Cursor)
                myDefaultCursor = value
            End Set
        End Property
#End Region

#Region "Events"
        Public Overridable Sub RaiseObjectSingleClicked(e As GoObjectEventArgs)
            RaiseEvent ObjectSingleClicked(Me, e)
        End Sub

        Public Overridable Sub RaiseObjectDoubleClicked(e As GoObjectEventArgs)
            RaiseEvent ObjectDoubleClicked(Me, e)
        End Sub

        Public Overridable Sub RaiseObjectGotSelection(e As GoSelectionEventArgs)
            RaiseEvent ObjectGotSelection(Me, e)
        End Sub

        Public Overridable Sub RaiseSelectionFinished(e As EventArgs)
            RaiseEvent SelectionFinished(Me, e)
        End Sub

        Public Overridable Sub RaiseSelectionMoved(e As EventArgs)
            RaiseEvent SelectionMoved(Me, e)
        End Sub
#End Region

#Region "Mouse"
        Private Sub UpdateInput(e As MouseEventArgs)
            LastInput = New GoInputEventArgs With {.ViewPoint = e.Location, .DocPoint = ConvertViewToDoc(e.Location),
                .Buttons = e.Button, .Modifiers = ModifierKeys, .Delta = e.Delta, .DoubleClick = FirstInput.DoubleClick}
        End Sub

        ' The view's MouseDown event is raised before the tool acts, MouseUp after it.
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            If Not Focused Then Focus()
            FirstInput = New GoInputEventArgs With {.DoubleClick = e.Clicks > 1}
            UpdateInput(e)
            FirstInput = New GoInputEventArgs(LastInput)
            MyBase.OnMouseDown(e)
            myTool.DoMouseDown()
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            UpdateInput(e)
            MyBase.OnMouseMove(e)
            myTool.DoMouseMove()
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            UpdateInput(e)
            myTool.DoMouseUp()
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            UpdateInput(e)
            MyBase.OnMouseWheel(e)
            Dim h = TryCast(e, HandledMouseEventArgs)
            If h IsNot Nothing AndAlso h.Handled Then Return
            myTool.DoMouseWheel()
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub
#End Region

#Region "Painting and printing"
        Public Sub BeginUpdate()
            myUpdateCount += 1
        End Sub

        Public Sub EndUpdate()
            If myUpdateCount > 0 Then myUpdateCount -= 1
            If myUpdateCount = 0 Then Invalidate()
        End Sub

        Friend Sub InvalidateDocument()
            If myUpdateCount = 0 Then Invalidate()
        End Sub

        Public Property GridStyle As GoViewGridStyle
            Get
                Return myGridStyle
            End Get
            Set(value As GoViewGridStyle)
                myGridStyle = value
                Invalidate()
            End Set
        End Property

        Public Property GridCellSize As SizeF
            Get
                Return Grid.CellSize
            End Get
            Set(value As SizeF)
                Grid.CellSize = value
                Invalidate()
            End Set
        End Property

        Public Property GridLineWidth As Single
            Get
                Return Grid.PenWidth
            End Get
            Set(value As Single)
                Grid.PenWidth = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim state = g.Save()
            g.ScaleTransform(myDocScale, myDocScale)
            g.TranslateTransform(-myDocPosition.X, -myDocPosition.Y)
            Dim clip = ConvertViewToDoc(e.ClipRectangle)
            PaintGrid(g, clip)
            PaintObjects(g, RectangleF.Inflate(clip, 30 / myDocScale, 30 / myDocScale), False)
            PaintViewObjects(g)
            g.Restore(state)
            If Not Marquee.IsEmpty Then
                Using p As New Pen(Color.Black) With {.DashStyle = DashStyle.Dot}
                    g.DrawRectangle(p, Marquee)
                End Using
            End If
            MyBase.OnPaint(e)
        End Sub

        Private Sub PaintGrid(g As Graphics, clip As RectangleF)
            If myGridStyle = GoViewGridStyle.None Then Return
            Dim o = Grid.Origin, w = Grid.CellSize.Width, h = Grid.CellSize.Height
            If w * myDocScale < 3 OrElse h * myDocScale < 3 Then Return
            Dim fx = GridMajorLineFrequency.Width, fy = GridMajorLineFrequency.Height
            Using minor As New Pen(GridLineColor, Grid.PenWidth) With {.DashStyle = GridLineDashStyle},
                  major As New Pen(GridMajorLineColor, GridMajorLineWidth) With {.DashStyle = GridMajorLineDashStyle}
                If GridLineDashStyle = DashStyle.Custom AndAlso GridLineDashPattern IsNot Nothing Then minor.DashPattern = GridLineDashPattern
                If GridMajorLineDashStyle = DashStyle.Custom AndAlso GridMajorLineDashPattern IsNot Nothing Then major.DashPattern = GridMajorLineDashPattern
                Dim i0 = CInt(Math.Floor((clip.Left - o.X) / w)), i1 = CInt(Math.Ceiling((clip.Right - o.X) / w))
                Dim j0 = CInt(Math.Floor((clip.Top - o.Y) / h)), j1 = CInt(Math.Ceiling((clip.Bottom - o.Y) / h))
                If myGridStyle = GoViewGridStyle.Line Then
                    For i = i0 To i1
                        g.DrawLine(If(fx > 0 AndAlso i Mod fx = 0, major, minor), o.X + i * w, clip.Top, o.X + i * w, clip.Bottom)
                    Next
                    For j = j0 To j1
                        g.DrawLine(If(fy > 0 AndAlso j Mod fy = 0, major, minor), clip.Left, o.Y + j * h, clip.Right, o.Y + j * h)
                    Next
                Else
                    Dim d = If(myGridStyle = GoViewGridStyle.Cross, 3, 1) / myDocScale
                    For i = i0 To i1
                        For j = j0 To j1
                            g.DrawLine(minor, o.X + i * w - d, o.Y + j * h, o.X + i * w + d, o.Y + j * h)
                            g.DrawLine(minor, o.X + i * w, o.Y + j * h - d, o.X + i * w, o.Y + j * h + d)
                        Next
                    Next
                End If
            End Using
        End Sub

        ' Paints the visible objects of every visible layer that lie in clip.
        Private Sub PaintObjects(g As Graphics, clip As RectangleF, printing As Boolean)
            For Each l In myDocument.Layers
                If Not l.Visible Then Continue For
                For Each obj In l.Items.ToArray()
                    If Not obj.Visible OrElse (printing AndAlso Not obj.Printable) Then Continue For
                    If obj.Bounds.IntersectsWith(clip) OrElse clip.Contains(obj.Bounds.Location) Then obj.Paint(g, Me)
                Next
            Next
        End Sub

        ''' <summary>Paints what belongs to the view, not the document: the selection handles.</summary>
        Friend Overridable Sub PaintViewObjects(g As Graphics)
            Dim hs = 6 / myDocScale
            For Each obj In mySelection.Items
                If obj.Document IsNot myDocument OrElse Not obj.CanView() Then Continue For
                Dim c = If(Not Focused, NoFocusSelectionColor, If(obj Is mySelection.First, PrimarySelectionColor, SecondarySelectionColor))
                Dim sel = If(obj.SelectionObject, obj)
                Dim pts As New List(Of PointF)
                Dim stroke = TryCast(sel, GoStroke)
                If stroke IsNot Nothing Then
                    pts.AddRange(stroke.CopyPointsArray())
                Else
                    Dim b = sel.Bounds
                    pts.AddRange({b.Location, New PointF(b.Right, b.Top), New PointF(b.Right, b.Bottom), New PointF(b.Left, b.Bottom)})
                End If
                Using br As New SolidBrush(c)
                    For Each p In pts
                        g.FillRectangle(br, p.X - hs / 2, p.Y - hs / 2, hs, hs)
                        g.DrawRectangle(Pens.Black, p.X - hs / 2, p.Y - hs / 2, hs, hs)
                    Next
                End Using
            Next
        End Sub

        ''' <summary>Prints the printable objects on one page at PrintScale.</summary>
        Public Overridable Sub Print()
            Using pd As New PrintDocument
                AddHandler pd.PrintPage, AddressOf PrintPage
                pd.Print()
            End Using
        End Sub

        Private Sub PrintPage(sender As Object, e As PrintPageEventArgs)
            Dim b = PrintBounds()
            e.Graphics.TranslateTransform(e.MarginBounds.X, e.MarginBounds.Y)
            e.Graphics.ScaleTransform(PrintScale, PrintScale)
            e.Graphics.TranslateTransform(-b.X, -b.Y)
            PaintObjects(e.Graphics, b, True)
            e.HasMorePages = False
        End Sub
#End Region
    End Class

    ''' <summary>A view that shows all of another view's document, scaled to fit, with a
    ''' rectangle around the part the observed view shows.</summary>
    Public Class GoOverview
        Inherits GoView
        Private myObserved As GoView
        Public ReadOnly Property OverviewRect As New GoRectangle With {.Selectable = False}

        ''' <summary>
        ''' The overview rectangle is not selectable and AllowMove is off, so dragging it never
        ''' scrolls the observed view, unlike GoDiagram's GoOverview, where dragging the rectangle
        ''' moves what the observed view shows.
        ''' </summary>
        Public Sub New()
            AllowSelect = False
            AllowMove = False
        End Sub

        Public Property Observed As GoView
            Get
                Return myObserved
            End Get
            Set(value As GoView)
                myObserved = value
                Document = If(value Is Nothing, New GoDocument, value.Document)
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim b = Document.Bounds
            If b.Width > 0 AndAlso b.Height > 0 AndAlso ClientSize.Width > 0 AndAlso ClientSize.Height > 0 Then
                SetTransform(Math.Min(ClientSize.Width / b.Width, ClientSize.Height / b.Height) * 0.95F, b.Location)
            End If
            MyBase.OnPaint(e)
        End Sub

        Friend Overrides Sub PaintViewObjects(g As Graphics)
            MyBase.PaintViewObjects(g)
            If myObserved Is Nothing Then Return
            Dim r = OverviewRect.Size
            If r.Width = 0 AndAlso r.Height = 0 Then Return
            OverviewRect.Bounds = myObserved.ConvertViewToDoc(myObserved.ClientRectangle)
            OverviewRect.Paint(g, Me)
        End Sub
    End Class

End Namespace
