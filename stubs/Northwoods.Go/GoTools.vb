' Stands in for Northwoods GoDiagram (Northwoods.Go) tools: GoTool, the GoToolManager that a view
' starts with, and the standard tools for clicking and selecting, dragging the selection and
' rubber-band selection; resizing and relinking are not done here.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Namespace Northwoods.Go

    ''' <summary>A mode of handling the mouse in a view; the view passes its input to its Tool.</summary>
    Public Class GoTool
        Private ReadOnly myView As GoView
        Public Property CurrentObject As GoObject

        Public Sub New(view As GoView)
            myView = view
        End Sub

        Public ReadOnly Property View As GoView
            Get
                Return myView
            End Get
        End Property

        Public ReadOnly Property Selection As GoSelection
            Get
                Return myView.Selection
            End Get
        End Property

        Public ReadOnly Property LastInput As GoInputEventArgs
            Get
                Return myView.LastInput
            End Get
        End Property

        Public ReadOnly Property FirstInput As GoInputEventArgs
            Get
                Return myView.FirstInput
            End Get
        End Property

        Public Overridable Function CanStart() As Boolean
            Return True
        End Function

        Public Overridable Sub Start()
        End Sub

        Public Overridable Sub [Stop]()
            CurrentObject = Nothing
        End Sub

        ''' <summary>Hands the view back to its DefaultTool.</summary>
        Public Sub StopTool()
            If myView.Tool Is Me Then myView.Tool = Nothing
        End Sub

        Public Overridable Sub DoMouseDown()
        End Sub

        Public Overridable Sub DoMouseMove()
        End Sub

        Public Overridable Sub DoMouseUp()
        End Sub

        Public Overridable Sub DoMouseWheel()
            myView.DoWheel(LastInput)
        End Sub

        ''' <summary>Selects the object at the input point: Control toggles it, Shift adds it,
        ''' otherwise it becomes the only selection; nothing there clears the selection.</summary>
        Public Overridable Sub DoSelect(evt As GoInputEventArgs)
            If Not myView.AllowSelect Then Return
            CurrentObject = myView.PickObject(True, False, evt.DocPoint, True)
            If CurrentObject Is Nothing Then
                If Not evt.Control AndAlso Not evt.Shift Then Selection.Clear()
            ElseIf evt.Control Then
                Selection.Toggle(CurrentObject)
            ElseIf evt.Shift Then
                Selection.Add(CurrentObject)
            ElseIf Not (evt.IsContextButton AndAlso Selection.Contains(CurrentObject)) Then
                Selection.Select(CurrentObject)
            End If
        End Sub

        ''' <summary>Raises the view's click event for the object at the input point (the
        ''' innermost one).</summary>
        Public Overridable Sub DoClick(evt As GoInputEventArgs)
            Dim obj = myView.PickObject(True, False, evt.DocPoint, False)
            If obj Is Nothing OrElse evt.IsContextButton Then Return
            If evt.DoubleClick Then
                myView.RaiseObjectDoubleClicked(New GoObjectEventArgs(obj, evt))
            Else
                myView.RaiseObjectSingleClicked(New GoObjectEventArgs(obj, evt))
            End If
        End Sub
    End Class

    ''' <summary>The view's default tool: on a press it starts the first MouseDownTools tool that
    ''' can start, on a drag the first MouseMoveTools one, on a release the first MouseUpTools one.</summary>
    Public Class GoToolManager
        Inherits GoTool

        Public Sub New(view As GoView)
            MyBase.New(view)
        End Sub

        Private Function StartFirst(tools As List(Of GoTool)) As GoTool
            For Each t In tools
                If t IsNot Nothing AndAlso t.CanStart() Then
                    View.Tool = t
                    Return t
                End If
            Next
            Return Nothing
        End Function

        Public Overrides Sub DoMouseDown()
            Dim t = StartFirst(View.MouseDownTools)
            If t IsNot Nothing Then t.DoMouseDown()
        End Sub

        Public Overrides Sub DoMouseMove()
            If LastInput.Buttons = MouseButtons.None Then Return
            Dim d = SystemInformation.DragSize
            If Math.Abs(LastInput.ViewPoint.X - FirstInput.ViewPoint.X) < d.Width AndAlso Math.Abs(LastInput.ViewPoint.Y - FirstInput.ViewPoint.Y) < d.Height Then Return
            Dim t = StartFirst(View.MouseMoveTools)
            If t IsNot Nothing Then t.DoMouseMove()
        End Sub

        Public Overrides Sub DoMouseUp()
            Dim t = StartFirst(View.MouseUpTools)
            If t IsNot Nothing Then t.DoMouseUp()
        End Sub
    End Class

    ''' <summary>A click: selects and raises the click events.</summary>
    Public Class GoToolSelecting
        Inherits GoTool

        Public Sub New(view As GoView)
            MyBase.New(view)
        End Sub

        Public Overrides Sub DoMouseUp()
            DoSelect(LastInput)
            DoClick(LastInput)
            If View.AllowSelect Then View.RaiseSelectionFinished(EventArgs.Empty)
            StopTool()
        End Sub
    End Class

    ''' <summary>Dragging with the left button from a movable object moves the selection.</summary>
    Public Class GoToolDragging
        Inherits GoTool
        Private myLast As PointF
        Private myMoved As List(Of GoObject)

        Public Sub New(view As GoView)
            MyBase.New(view)
        End Sub

        Public Overrides Function CanStart() As Boolean
            If Not View.AllowMove OrElse FirstInput.Buttons <> MouseButtons.Left Then Return False
            Dim obj = View.PickObject(True, False, FirstInput.DocPoint, True)
            Return obj IsNot Nothing AndAlso obj.DraggingObject.CanMove()
        End Function

        Public Overrides Sub Start()
            Dim obj = View.PickObject(True, False, FirstInput.DocPoint, True)
            If obj IsNot Nothing AndAlso Not Selection.Contains(obj) Then DoSelect(FirstInput)
            CurrentObject = If(obj Is Nothing, Nothing, obj.DraggingObject)
            myLast = FirstInput.DocPoint
            ' Only the outermost selected movable objects move; their parts go with them.
            myMoved = Selection.CopyArray().Select(Function(o) o.DraggingObject).Distinct().
                Where(Function(o) o.CanMove() AndAlso o.Document Is View.Document AndAlso Not HasSelectedParent(o)).ToList()
            View.Document.Moving.UnionWith(myMoved)
        End Sub

        Private Function HasSelectedParent(o As GoObject) As Boolean
            Dim p As GoObject = o.Parent
            While p IsNot Nothing
                If Selection.Contains(p) Then Return True
                p = p.Parent
            End While
            Return False
        End Function

        Public Overrides Sub DoMouseMove()
            Dim p = LastInput.DocPoint
            If View.GridSnapDrag = GoViewSnapStyle.Jump AndAlso CurrentObject IsNot Nothing Then
                ' The grabbed object's location jumps from grid point to grid point.
                Dim loc = CurrentObject.Location
                Dim target = View.Grid.SnapPoint(New PointF(loc.X + p.X - myLast.X, loc.Y + p.Y - myLast.Y), CurrentObject, View)
                MoveBy(target.X - loc.X, target.Y - loc.Y)
                myLast = New PointF(myLast.X + target.X - loc.X, myLast.Y + target.Y - loc.Y)
            Else
                MoveBy(p.X - myLast.X, p.Y - myLast.Y)
                myLast = p
            End If
        End Sub

        Private Sub MoveBy(dx As Single, dy As Single)
            If myMoved Is Nothing OrElse (dx = 0 AndAlso dy = 0) Then Return
            For Each o In myMoved
                Dim loc = o.Location
                o.DoMove(View, loc, New PointF(loc.X + dx, loc.Y + dy))
            Next
        End Sub

        Public Overrides Sub DoMouseUp()
            DoMouseMove()
            If View.GridSnapDrag = GoViewSnapStyle.After AndAlso CurrentObject IsNot Nothing Then
                Dim loc = CurrentObject.Location
                Dim target = View.Grid.SnapPoint(loc, CurrentObject, View)
                MoveBy(target.X - loc.X, target.Y - loc.Y)
            End If
            Dim moved = FirstInput.DocPoint <> myLast
            StopTool()
            If moved Then View.RaiseSelectionMoved(EventArgs.Empty)
        End Sub

        Public Overrides Sub [Stop]()
            If myMoved IsNot Nothing Then View.Document.Moving.ExceptWith(myMoved)
            myMoved = Nothing
            MyBase.Stop()
        End Sub
    End Class

    ''' <summary>Dragging with the left button from the background draws a box and selects what
    ''' it holds (by the view's SelectInRectangleStyle).</summary>
    Public Class GoToolRubberBanding
        Inherits GoTool

        Public Sub New(view As GoView)
            MyBase.New(view)
        End Sub

        Public Overrides Function CanStart() As Boolean
            Return View.AllowSelect AndAlso FirstInput.Buttons = MouseButtons.Left AndAlso View.PickObject(True, False, FirstInput.DocPoint, True) Is Nothing
        End Function

        Public ReadOnly Property Box As Rectangle
            Get
                Dim a = FirstInput.ViewPoint, b = LastInput.ViewPoint
                Return Rectangle.FromLTRB(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Max(a.X, b.X), Math.Max(a.Y, b.Y))
            End Get
        End Property

        Public Overrides Sub DoMouseMove()
            View.Marquee = Box
            View.Invalidate()
        End Sub

        Public Overrides Sub DoMouseUp()
            Dim b = Box
            StopTool()
            DoRubberBand(b)
        End Sub

        ''' <summary>Selects in the box (view coordinates); a tiny box acts as a click.</summary>
        Public Overridable Sub DoRubberBand(b As Rectangle)
            If b.Width < 2 AndAlso b.Height < 2 Then
                DoSelect(LastInput)
                DoClick(LastInput)
            Else
                View.SelectInRectangle(View.ConvertViewToDoc(b))
            End If
        End Sub

        Public Overrides Sub [Stop]()
            View.Marquee = Rectangle.Empty
            View.Invalidate()
            MyBase.Stop()
        End Sub
    End Class

    ''' <summary>Resizing by a selection handle; handles are only drawn here, so it never starts.</summary>
    Public Class GoToolResizing
        Inherits GoTool

        Public Sub New(view As GoView)
            MyBase.New(view)
        End Sub

        Public Overrides Function CanStart() As Boolean
            Return False
        End Function
    End Class

    ''' <summary>Reconnecting a link end by its handle; never starts here.</summary>
    Public Class GoToolRelinking
        Inherits GoTool

        Public Sub New(view As GoView)
            MyBase.New(view)
        End Sub

        Public Overrides Function CanStart() As Boolean
            Return False
        End Function
    End Class

End Namespace
