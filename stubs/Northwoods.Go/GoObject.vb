' Stands in for Northwoods GoDiagram (Northwoods.Go) GoObject, GoGroup, GoNode and GoPort: the
' objects a GoDocument holds and a GoView draws. Bounds are in document coordinates.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms

Namespace Northwoods.Go

    Public Class GoObject
        Private myBounds As New RectangleF(0, 0, 10, 10)
        Friend myParent As GoGroup
        Friend myLayer As GoLayer
        Public Property Visible As Boolean = True
        Public Property Printable As Boolean = True
        Public Property Selectable As Boolean = True
        Public Property Movable As Boolean = True
        Public Property Resizable As Boolean = True
        ''' <summary>Dragging this object moves its ParentNode instead.</summary>
        Public Property DragsNode As Boolean

        Public Overridable Property Bounds As RectangleF
            Get
                Return myBounds
            End Get
            Set(value As RectangleF)
                SetBoundsCore(value)
            End Set
        End Property

        ' Stores new bounds without moving children; records the old state for undo first.
        Friend Sub SetBoundsCore(value As RectangleF)
            Dim old = myBounds
            If old = value Then Return
            Changing()
            myBounds = value
            OnBoundsChanged(old)
            If myParent IsNot Nothing Then myParent.ChildBoundsChanged()
            InvalidateViews()
        End Sub

        Friend Sub Changing()
            Dim doc = Document
            If doc IsNot Nothing Then doc.UndoManager.Record(Me)
        End Sub

        Protected Overridable Sub OnBoundsChanged(old As RectangleF)
        End Sub

        Public Property Position As PointF
            Get
                Return Bounds.Location
            End Get
            Set(value As PointF)
                Dim b = Bounds
                Bounds = New RectangleF(value, b.Size)
            End Set
        End Property

        Public Overridable Property Location As PointF
            Get
                Return Position
            End Get
            Set(value As PointF)
                Position = value
            End Set
        End Property

        Public Property Size As SizeF
            Get
                Return Bounds.Size
            End Get
            Set(value As SizeF)
                Bounds = New RectangleF(Bounds.Location, value)
            End Set
        End Property

        Public Property Center As PointF
            Get
                Dim b = Bounds
                Return New PointF(b.X + b.Width / 2, b.Y + b.Height / 2)
            End Get
            Set(value As PointF)
                Dim b = Bounds
                Bounds = New RectangleF(value.X - b.Width / 2, value.Y - b.Height / 2, b.Width, b.Height)
            End Set
        End Property

        Public Property Left As Single
            Get
                Return Bounds.X
            End Get
            Set(value As Single)
                Position = New PointF(value, Bounds.Y)
            End Set
        End Property

        Public Property Top As Single
            Get
                Return Bounds.Y
            End Get
            Set(value As Single)
                Position = New PointF(Bounds.X, value)
            End Set
        End Property

        Public Property Width As Single
            Get
                Return Bounds.Width
            End Get
            Set(value As Single)
                Size = New SizeF(value, Bounds.Height)
            End Set
        End Property

        Public Property Height As Single
            Get
                Return Bounds.Height
            End Get
            Set(value As Single)
                Size = New SizeF(Bounds.Width, value)
            End Set
        End Property

        Public ReadOnly Property Right As Single
            Get
                Return Bounds.Right
            End Get
        End Property

        Public ReadOnly Property Bottom As Single
            Get
                Return Bounds.Bottom
            End Get
        End Property

        Public ReadOnly Property Parent As GoGroup
            Get
                Return myParent
            End Get
        End Property

        ''' <summary>The closest node among this object and its parents, else the top-level object.</summary>
        Public ReadOnly Property ParentNode As GoObject
            Get
                Dim obj As GoObject = Me
                While obj IsNot Nothing
                    If TypeOf obj Is GoNode OrElse obj.myParent Is Nothing Then Return obj
                    obj = obj.myParent
                End While
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Layer As GoLayer
            Get
                Dim obj As GoObject = Me
                While obj.myParent IsNot Nothing
                    obj = obj.myParent
                End While
                Return obj.myLayer
            End Get
        End Property

        Public ReadOnly Property Document As GoDocument
            Get
                Dim l = Layer
                Return If(l Is Nothing, Nothing, l.Document)
            End Get
        End Property

        ''' <summary>The first view showing this object's document, if any.</summary>
        Public ReadOnly Property View As GoView
            Get
                Dim doc = Document
                Return If(doc Is Nothing, Nothing, doc.Views.FirstOrDefault())
            End Get
        End Property

        ''' <summary>The part of this object that shows the selection handles.</summary>
        Public Overridable ReadOnly Property SelectionObject As GoObject
            Get
                Return Me
            End Get
        End Property

        Public Overridable Function CanView() As Boolean
            If Not Visible Then Return False
            If myParent IsNot Nothing Then Return myParent.CanView()
            Return myLayer Is Nothing OrElse myLayer.Visible
        End Function

        Public Overridable Function CanSelect() As Boolean
            Dim l = Layer
            Return Selectable AndAlso (l Is Nothing OrElse l.AllowSelect)
        End Function

        Public Overridable Function CanMove() As Boolean
            Dim l = Layer
            Return Movable AndAlso (l Is Nothing OrElse l.AllowMove)
        End Function

        Public Overridable Sub Paint(g As Graphics, view As GoView)
        End Sub

        Public Overridable Function ContainsPoint(p As PointF) As Boolean
            Return Bounds.Contains(p)
        End Function

        ''' <summary>The object at p: this one, or with selectableOnly the first selectable one
        ''' among this object and its parents.</summary>
        Public Overridable Function Pick(p As PointF, selectableOnly As Boolean) As GoObject
            If Not CanView() OrElse Not ContainsPoint(p) Then Return Nothing
            If Not selectableOnly Then Return Me
            Dim obj As GoObject = Me
            While obj IsNot Nothing
                If obj.CanSelect() Then Return obj
                obj = obj.myParent
            End While
            Return Nothing
        End Function

        ''' <summary>The object the dragging tool moves when this one is dragged.</summary>
        Public ReadOnly Property DraggingObject As GoObject
            Get
                Dim n = If(DragsNode, ParentNode, Nothing)
                Return If(n, Me)
            End Get
        End Property

        ''' <summary>Called by the dragging tool for each moved object.</summary>
        Public Overridable Sub DoMove(view As GoView, origLoc As PointF, newLoc As PointF)
            Location = newLoc
        End Sub

        Public Sub InvalidateViews()
            Dim doc = Document
            If doc IsNot Nothing Then doc.InvalidateViews()
        End Sub

        Public Overridable Function GetContextMenuStrip(view As GoView) As ContextMenuStrip
            Return Nothing
        End Function

        ''' <summary>A detached copy, children included; fields of derived classes that refer to
        ''' copied objects refer to their copies.</summary>
        Public Function Copy() As GoObject
            Dim env As New Dictionary(Of GoObject, GoObject)
            Dim c = CopyObject(env)
            ' This re-points, by reflection, each GoObject field declared by a class outside this
            ' assembly to that object's copy. GoDiagram does no such thing: there a subclass must
            ' map its own references to copied objects in its CopyObject override.
            For Each copied In env.Values.ToArray()
                Dim t = copied.GetType()
                While t.Assembly IsNot GetType(GoObject).Assembly
                    For Each fi In t.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                        Dim v = TryCast(fi.GetValue(copied), GoObject), mapped As GoObject = Nothing
                        If v IsNot Nothing AndAlso env.TryGetValue(v, mapped) Then fi.SetValue(copied, mapped)
                    Next
                    t = t.BaseType
                End While
            Next
            Return c
        End Function

        ''' <summary>A detached copy; env maps each copied object to its copy, so overrides can
        ''' re-point their references to children.</summary>
        ''' <summary>Takes this object out of its group, or else out of its layer.</summary>
        Public Overridable Sub Remove()
            If myParent IsNot Nothing Then
                myParent.Remove(Me)
            ElseIf myLayer IsNot Nothing Then
                myLayer.Remove(Me)
            End If
        End Sub

        Public Overridable Function CopyObject(env As Dictionary(Of GoObject, GoObject)) As GoObject
            Dim found As GoObject = Nothing
            If env.TryGetValue(Me, found) Then Return found
            Dim c = CType(MemberwiseClone(), GoObject)
            c.myParent = Nothing
            c.myLayer = Nothing
            env(Me) = c
            Return c
        End Function

        ' Saved for undo; strokes add their points.
        Friend Overridable Function SaveState() As Object
            Return myBounds
        End Function

        Friend Overridable Sub RestoreState(state As Object)
            Bounds = CType(state, RectangleF)
        End Sub
    End Class

    ''' <summary>An object made of child objects; its bounds enclose theirs.</summary>
    Public Class GoGroup
        Inherits GoObject
        Implements IEnumerable(Of GoObject)

        Private myChildren As New List(Of GoObject)
        Private myMoving As Boolean
        Public Property PickableBackground As Boolean

        Public Overridable Sub Add(obj As GoObject)
            If obj Is Nothing OrElse obj.myParent Is Me Then Return
            If obj.myParent IsNot Nothing Then obj.myParent.Remove(obj)
            If obj.myLayer IsNot Nothing Then obj.myLayer.Remove(obj)
            myChildren.Add(obj)
            obj.myParent = Me
            ChildBoundsChanged()
            InvalidateViews()
        End Sub

        Public Overridable Overloads Function Remove(obj As GoObject) As Boolean
            If obj Is Nothing OrElse obj.myParent IsNot Me Then Return False
            InvalidateViews()
            myChildren.Remove(obj)
            obj.myParent = Nothing
            ChildBoundsChanged()
            Return True
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return myChildren.Count
            End Get
        End Property

        Public Function GetEnumerator() As GoCollectionEnumerator
            Return New GoCollectionEnumerator(myChildren)
        End Function

        Private Function GetEnumerator1() As IEnumerator(Of GoObject) Implements IEnumerable(Of GoObject).GetEnumerator
            Return GetEnumerator()
        End Function

        Private Function GetEnumerator2() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

        ' Moving or resizing the group moves and scales its children with it.
        Public Overrides Property Bounds As RectangleF
            Get
                Return MyBase.Bounds
            End Get
            Set(value As RectangleF)
                Dim old = MyBase.Bounds
                If old = value Then Return
                Changing()
                If myChildren.Count > 0 AndAlso Not myMoving Then
                    Dim sx As Single = If(old.Width > 0, value.Width / old.Width, 1)
                    Dim sy As Single = If(old.Height > 0, value.Height / old.Height, 1)
                    myMoving = True
                    Try
                        For Each c In myChildren
                            Dim b = c.Bounds
                            c.Bounds = New RectangleF(value.X + (b.X - old.X) * sx, value.Y + (b.Y - old.Y) * sy, b.Width * sx, b.Height * sy)
                        Next
                    Finally
                        myMoving = False
                    End Try
                End If
                SetBoundsCore(value)
            End Set
        End Property

        Friend Sub ChildBoundsChanged()
            If myMoving OrElse myChildren.Count = 0 Then Return
            Dim r = myChildren(0).Bounds
            For i = 1 To myChildren.Count - 1
                r = RectangleF.Union(r, myChildren(i).Bounds)
            Next
            SetBoundsCore(r)
        End Sub

        Public Overrides Sub Paint(g As Graphics, view As GoView)
            For Each c In myChildren
                If c.Visible Then c.Paint(g, view)
            Next
        End Sub

        Public Overrides Function Pick(p As PointF, selectableOnly As Boolean) As GoObject
            If Not CanView() Then Return Nothing
            For i = myChildren.Count - 1 To 0 Step -1
                Dim found = myChildren(i).Pick(p, selectableOnly)
                If found IsNot Nothing Then Return found
            Next
            If PickableBackground Then Return MyBase.Pick(p, selectableOnly)
            Return Nothing
        End Function

        Public Overrides Function CopyObject(env As Dictionary(Of GoObject, GoObject)) As GoObject
            Dim found As GoObject = Nothing
            If env.TryGetValue(Me, found) Then Return found
            Dim c = CType(MyBase.CopyObject(env), GoGroup)
            c.myChildren = New List(Of GoObject)
            For Each child In myChildren
                Dim cc = child.CopyObject(env)
                cc.myParent = c
                c.myChildren.Add(cc)
            Next
            Return c
        End Function

        Friend Overrides Function SaveState() As Object
            Dim states As New List(Of Object) From {Bounds}
            For Each c In myChildren
                states.Add(c.SaveState())
            Next
            Return states
        End Function

        Friend Overrides Sub RestoreState(state As Object)
            Dim states = CType(state, List(Of Object))
            myMoving = True
            Try
                For i = 0 To Math.Min(myChildren.Count, states.Count - 1) - 1
                    myChildren(i).RestoreState(states(i + 1))
                Next
            Finally
                myMoving = False
            End Try
            SetBoundsCore(CType(states(0), RectangleF))
        End Sub
    End Class

    ''' <summary>A group that stands for one node of a graph.</summary>
    Public Class GoNode
        Inherits GoGroup

        Private Iterator Function Ports(g As GoGroup) As IEnumerable(Of GoPort)
            For Each c In g
                If TypeOf c Is GoPort Then Yield CType(c, GoPort)
                If TypeOf c Is GoGroup Then
                    For Each p In Ports(CType(c, GoGroup))
                        Yield p
                    Next
                End If
            Next
        End Function

        ''' <summary>The links coming into this node's ports.</summary>
        Public ReadOnly Property SourceLinks As List(Of IGoLink)
            Get
                Return Ports(Me).SelectMany(Function(p) p.SourceLinks).Distinct().ToList()
            End Get
        End Property

        ''' <summary>The links going out of this node's ports.</summary>
        Public ReadOnly Property DestinationLinks As List(Of IGoLink)
            Get
                Return Ports(Me).SelectMany(Function(p) p.DestinationLinks).Distinct().ToList()
            End Get
        End Property
    End Class

    ''' <summary>A link between two ports: the port it comes from and the port it goes to.</summary>
    Public Interface IGoLink
        Property FromPort As GoPort
        Property ToPort As GoPort
        ''' <summary>The port moved by (dx, dy); the link's end at that port follows.</summary>
        Sub OnPortMoved(port As GoPort, dx As Single, dy As Single)
    End Interface

    ''' <summary>A place on a node where links connect.</summary>
    Public Class GoPort
        Inherits GoShape

        Private myLinks As New List(Of IGoLink)

        ''' <summary>The link comes into this port (this becomes its ToPort).</summary>
        Public Sub AddSourceLink(l As IGoLink)
            If Not myLinks.Contains(l) Then myLinks.Add(l)
            If l.ToPort IsNot Me Then l.ToPort = Me
        End Sub

        ''' <summary>The link goes out of this port (this becomes its FromPort).</summary>
        Public Sub AddDestinationLink(l As IGoLink)
            If Not myLinks.Contains(l) Then myLinks.Add(l)
            If l.FromPort IsNot Me Then l.FromPort = Me
        End Sub

        ''' <summary>Disconnects the link from this port at whichever end uses it.</summary>
        Public Sub RemoveLink(l As IGoLink)
            myLinks.Remove(l)
            If l.FromPort Is Me Then l.FromPort = Nothing
            If l.ToPort Is Me Then l.ToPort = Nothing
        End Sub

        Public Function ContainsLink(l As IGoLink) As Boolean
            Return myLinks.Contains(l)
        End Function

        ''' <summary>The links whose ToPort is this port.</summary>
        Public ReadOnly Property SourceLinks As List(Of IGoLink)
            Get
                Return myLinks.Where(Function(l) l.ToPort Is Me).ToList()
            End Get
        End Property

        ''' <summary>The links whose FromPort is this port.</summary>
        Public ReadOnly Property DestinationLinks As List(Of IGoLink)
            Get
                Return myLinks.Where(Function(l) l.FromPort Is Me).ToList()
            End Get
        End Property

        ' Links being dragged along with this port's node move whole instead.
        Protected Overrides Sub OnBoundsChanged(old As RectangleF)
            Dim b = Bounds
            Dim doc = Document
            If doc IsNot Nothing AndAlso doc.UndoManager.Undoing Then Return
            For Each l In myLinks.ToArray()
                Dim top = TryCast(l, GoObject)
                While top IsNot Nothing AndAlso top.Parent IsNot Nothing
                    top = top.Parent
                End While
                If doc IsNot Nothing AndAlso top IsNot Nothing AndAlso doc.Moving.Contains(top) Then Continue For
                l.OnPortMoved(Me, b.X + b.Width / 2 - (old.X + old.Width / 2), b.Y + b.Height / 2 - (old.Y + old.Height / 2))
            Next
        End Sub

        Public Overrides Function CopyObject(env As Dictionary(Of GoObject, GoObject)) As GoObject
            Dim c = CType(MyBase.CopyObject(env), GoPort)
            c.myLinks = New List(Of IGoLink)
            Return c
        End Function
    End Class

End Namespace
