' Stands in for Northwoods GoDiagram (Northwoods.Go) collections and the document model:
' GoCollection, GoSelection, GoLayer, GoLayerCollection, their enumerators, GoDocument and
' GoUndoManager (which can undo the moves made in a transaction; its edits redo them).
Imports System.Collections.Generic
Imports System.Drawing

Namespace Northwoods.Go

    ''' <summary>Walks a snapshot of a list of objects.</summary>
    Public Class GoCollectionEnumerator
        Implements IEnumerator(Of GoObject)
        Private ReadOnly myItems As GoObject()
        Private myIndex As Integer = -1

        Friend Sub New(items As IEnumerable(Of GoObject))
            myItems = items.ToArray()
        End Sub

        Public ReadOnly Property Current As GoObject Implements IEnumerator(Of GoObject).Current
            Get
                Return myItems(myIndex)
            End Get
        End Property

        Private ReadOnly Property Current1 As Object Implements IEnumerator.Current
            Get
                Return Current
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            myIndex += 1
            Return myIndex < myItems.Length
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            myIndex = -1
        End Sub

        Public Function GetEnumerator() As GoCollectionEnumerator
            Return Me
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>An ordered set of objects.</summary>
    Public Class GoCollection
        Implements IEnumerable(Of GoObject)
        Friend Items As New List(Of GoObject)

        Public Overridable Sub Add(obj As GoObject)
            If obj IsNot Nothing AndAlso Not Items.Contains(obj) Then Items.Add(obj)
        End Sub

        Public Overridable Function Remove(obj As GoObject) As Boolean
            Return Items.Remove(obj)
        End Function

        Public Overridable Sub Clear()
            For Each obj In Items.ToArray()
                Remove(obj)
            Next
        End Sub

        Public Function Contains(obj As GoObject) As Boolean
            Return obj IsNot Nothing AndAlso Items.Contains(obj)
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public ReadOnly Property First As GoObject
            Get
                Return If(Items.Count = 0, Nothing, Items(0))
            End Get
        End Property

        Public ReadOnly Property Last As GoObject
            Get
                Return If(Items.Count = 0, Nothing, Items(Items.Count - 1))
            End Get
        End Property

        Public Sub AddRange(coll As IEnumerable(Of GoObject))
            For Each obj In coll.ToArray()
                Add(obj)
            Next
        End Sub

        Public Function CopyArray() As GoObject()
            Return Items.ToArray()
        End Function

        Public Function GetEnumerator() As GoCollectionEnumerator
            Return New GoCollectionEnumerator(Items)
        End Function

        Private Function GetEnumerator1() As IEnumerator(Of GoObject) Implements IEnumerable(Of GoObject).GetEnumerator
            Return GetEnumerator()
        End Function

        Private Function GetEnumerator2() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>The objects selected in one view; the first is the primary selection.</summary>
    Public Class GoSelection
        Inherits GoCollection
        Private ReadOnly myView As GoView

        Public Sub New(view As GoView)
            myView = view
        End Sub

        Public Overrides Sub Add(obj As GoObject)
            If obj Is Nothing OrElse Contains(obj) Then Return
            MyBase.Add(obj)
            If myView IsNot Nothing Then
                myView.RaiseObjectGotSelection(New GoSelectionEventArgs(obj))
                myView.Invalidate()
            End If
        End Sub

        Public Overrides Function Remove(obj As GoObject) As Boolean
            If Not MyBase.Remove(obj) Then Return False
            ' Removal here only asks the view to repaint and raises no ObjectLostSelection event.
            ' In GoDiagram, the view reports each object that leaves the selection.
            If myView IsNot Nothing Then myView.Invalidate()
            Return True
        End Function

        ''' <summary>The first selected object, or Nothing.</summary>
        Public ReadOnly Property Primary As GoObject
            Get
                Return If(Count > 0, Items(0), Nothing)
            End Get
        End Property

        ''' <summary>Makes obj the only selected object.</summary>
        Public Sub [Select](obj As GoObject)
            For Each o In Items.ToArray()
                If o IsNot obj Then Remove(o)
            Next
            Add(obj)
        End Sub

        Public Sub Toggle(obj As GoObject)
            If Contains(obj) Then Remove(obj) Else Add(obj)
        End Sub
    End Class

    ''' <summary>One layer of a document; later objects are painted over earlier ones.</summary>
    Public Class GoLayer
        Inherits GoCollection
        Private ReadOnly myDocument As GoDocument
        Public Property AllowSelect As Boolean = True
        Public Property AllowMove As Boolean = True
        Private myVisible As Boolean = True

        Friend Sub New(doc As GoDocument)
            myDocument = doc
        End Sub

        Public ReadOnly Property Document As GoDocument
            Get
                Return myDocument
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return myVisible
            End Get
            Set(value As Boolean)
                myVisible = value
                myDocument.InvalidateViews()
            End Set
        End Property

        Public Overrides Sub Add(obj As GoObject)
            If obj Is Nothing OrElse obj.myLayer Is Me Then Return
            If obj.myParent IsNot Nothing Then obj.myParent.Remove(obj)
            If obj.myLayer IsNot Nothing Then obj.myLayer.Remove(obj)
            Items.Add(obj)
            obj.myLayer = Me
            obj.InvalidateViews()
        End Sub

        Public Overrides Function Remove(obj As GoObject) As Boolean
            If obj Is Nothing OrElse obj.myLayer IsNot Me Then Return False
            obj.InvalidateViews()
            Items.Remove(obj)
            obj.myLayer = Nothing
            myDocument.Removed(obj)
            Return True
        End Function

        ''' <summary>Puts obj in this layer just after dest, or last when dest is Nothing.</summary>
        Public Sub MoveAfter(dest As GoObject, obj As GoObject)
            Add(obj)
            Items.Remove(obj)
            Dim i = If(dest Is Nothing, -1, Items.IndexOf(dest))
            Items.Insert(If(i < 0, Items.Count, i + 1), obj)
            obj.InvalidateViews()
        End Sub

        ''' <summary>Puts obj in this layer just before dest, or first when dest is Nothing.</summary>
        Public Sub MoveBefore(dest As GoObject, obj As GoObject)
            Add(obj)
            Items.Remove(obj)
            Dim i = If(dest Is Nothing, -1, Items.IndexOf(dest))
            Items.Insert(If(i < 0, 0, i), obj)
            obj.InvalidateViews()
        End Sub
    End Class

    ''' <summary>The ordered layers of a document, painted first to last.</summary>
    Public Class GoLayerCollection
        Implements IEnumerable(Of GoLayer)
        Private ReadOnly myDocument As GoDocument
        Friend ReadOnly Layers As New List(Of GoLayer)

        Friend Sub New(doc As GoDocument)
            myDocument = doc
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Layers.Count
            End Get
        End Property

        Public ReadOnly Property [Default] As GoLayer
            Get
                Return myDocument.DefaultLayer
            End Get
        End Property

        Public ReadOnly Property Bottom As GoLayer
            Get
                Return Layers(0)
            End Get
        End Property

        Public Function CreateNewLayerAfter(dest As GoLayer) As GoLayer
            Dim l As New GoLayer(myDocument)
            Dim i = If(dest Is Nothing, -1, Layers.IndexOf(dest))
            Layers.Insert(If(i < 0, Layers.Count, i + 1), l)
            Return l
        End Function

        Public Function GetEnumerator() As IEnumerator(Of GoLayer) Implements IEnumerable(Of GoLayer).GetEnumerator
            Return Layers.ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>Walks the top-level objects of all layers, bottom layer first.</summary>
    Public Class GoLayerCollectionObjectEnumerator
        Inherits GoCollectionEnumerator

        Friend Sub New(layers As IEnumerable(Of GoLayer))
            MyBase.New(layers.SelectMany(Function(l) l.Items))
        End Sub

        Public Shadows Function GetEnumerator() As GoLayerCollectionObjectEnumerator
            Return Me
        End Function
    End Class

    ''' <summary>The model a GoView shows: objects in layers, in document coordinates.</summary>
    Public Class GoDocument
        Implements IEnumerable(Of GoObject)
        Private ReadOnly myLayers As GoLayerCollection
        Private mySuspends As Boolean
        Friend ReadOnly Views As New List(Of GoView)
        ' Objects the dragging tool is moving; links among them are moved whole, not by their ports.
        Friend ReadOnly Moving As New HashSet(Of GoObject)
        Public Property DefaultLayer As GoLayer
        Public Property LinksLayer As GoLayer
        Public Property UndoManager As New GoUndoManager

        Public Sub New()
            myLayers = New GoLayerCollection(Me)
            DefaultLayer = myLayers.CreateNewLayerAfter(Nothing)
            LinksLayer = DefaultLayer
        End Sub

        Public ReadOnly Property Layers As GoLayerCollection
            Get
                Return myLayers
            End Get
        End Property

        ''' <summary>While True the views are not repainted; setting it False repaints them.</summary>
        Public Property SuspendsUpdates As Boolean
            Get
                Return mySuspends
            End Get
            Set(value As Boolean)
                mySuspends = value
                If Not value Then InvalidateViews()
            End Set
        End Property

        Public Sub InvalidateViews()
            If mySuspends Then Return
            For Each v In Views
                v.InvalidateDocument()
            Next
        End Sub

        Public Sub Add(obj As GoObject)
            DefaultLayer.Add(obj)
        End Sub

        Public Sub Remove(obj As GoObject)
            If obj Is Nothing Then Return
            If obj.myParent IsNot Nothing Then
                obj.myParent.Remove(obj)
            ElseIf obj.myLayer IsNot Nothing AndAlso obj.myLayer.Document Is Me Then
                obj.myLayer.Remove(obj)
            End If
        End Sub

        ' A removed object leaves the selection of every view, and so do its selected parts.
        Friend Sub Removed(obj As GoObject)
            For Each v In Views
                For Each Selected In v.Selection.CopyArray()
                    Dim Part As GoObject = Selected
                    While Part IsNot Nothing AndAlso Part IsNot obj
                        Part = Part.Parent
                    End While
                    If Part IsNot Nothing Then v.Selection.Remove(Selected)
                Next
            Next
        End Sub

        Public Function Contains(obj As GoObject) As Boolean
            Return obj IsNot Nothing AndAlso obj.Document Is Me
        End Function

        Public Sub Clear()
            For Each l In myLayers.Layers
                l.Clear()
            Next
            InvalidateViews()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return myLayers.Layers.Sum(Function(l) l.Count)
            End Get
        End Property

        Public Function GetEnumerator() As GoLayerCollectionObjectEnumerator
            Return New GoLayerCollectionObjectEnumerator(myLayers.Layers)
        End Function

        Private Function GetEnumerator1() As IEnumerator(Of GoObject) Implements IEnumerable(Of GoObject).GetEnumerator
            Return GetEnumerator()
        End Function

        Private Function GetEnumerator2() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

        ''' <summary>The union of the bounds of all visible objects.</summary>
        Public ReadOnly Property Bounds As RectangleF
            Get
                Dim r = RectangleF.Empty, any = False
                For Each obj As GoObject In Me
                    If Not obj.CanView() Then Continue For
                    r = If(any, RectangleF.Union(r, obj.Bounds), obj.Bounds)
                    any = True
                Next
                Return r
            End Get
        End Property

        Public Function StartTransaction() As Boolean
            Return UndoManager.StartTransaction()
        End Function

        Public Function FinishTransaction(name As String) As Boolean
            Return UndoManager.FinishTransaction(name)
        End Function

        Public Sub AbortTransaction()
            UndoManager.AbortTransaction()
        End Sub

        ''' <summary>The topmost object at p (a leaf object, or with selectableOnly the
        ''' selectable object it belongs to).</summary>
        Public Function PickObject(p As PointF, selectableOnly As Boolean) As GoObject
            For li = myLayers.Layers.Count - 1 To 0 Step -1
                Dim l = myLayers.Layers(li)
                If Not l.Visible Then Continue For
                For i = l.Items.Count - 1 To 0 Step -1
                    Dim found = l.Items(i).Pick(p, selectableOnly)
                    If found IsNot Nothing Then Return found
                Next
            Next
            Return Nothing
        End Function

        ''' <summary>The top-level objects inside (Contained) or touching (IntersectsBounds) rect; with
        ''' SelectableOnly, the selectable parts of a group that is not selectable.</summary>
        Public Function PickObjectsInRectangle(rect As RectangleF, pickstyle As GoPickInRectangleStyle, coll As GoCollection, max As Integer) As GoCollection
            If coll Is Nothing Then coll = New GoCollection
            Dim selectableOnly = (CInt(pickstyle) And 16) <> 0
            Dim contained = (pickstyle And GoPickInRectangleStyle.Contained) <> 0
            For li = myLayers.Layers.Count - 1 To 0 Step -1
                Dim l = myLayers.Layers(li)
                If Not l.Visible Then Continue For
                For i = l.Items.Count - 1 To 0 Step -1
                    If coll.Count >= max Then Return coll
                    PickInRectangle(l.Items(i), rect, selectableOnly, contained, coll, max)
                Next
            Next
            Return coll
        End Function

        ' A group that cannot be selected itself (a node) offers its selectable parts instead.
        Private Shared Sub PickInRectangle(obj As GoObject, rect As RectangleF, selectableOnly As Boolean, contained As Boolean, coll As GoCollection, max As Integer)
            If Not obj.CanView() OrElse coll.Count >= max Then Return
            If selectableOnly AndAlso Not obj.CanSelect() Then
                If TypeOf obj Is GoGroup Then
                    For Each c In CType(obj, GoGroup).ToList()
                        PickInRectangle(c, rect, selectableOnly, contained, coll, max)
                    Next
                End If
                Return
            End If
            Dim b = obj.Bounds
            If If(contained, rect.Contains(b), rect.IntersectsWith(b) OrElse rect.Contains(b)) Then coll.Add(obj)
        End Sub
    End Class

    ''' <summary>A change that can be undone and then redone.</summary>
    Public Interface IGoUndoableEdit
        Function CanUndo() As Boolean
        Sub Undo()
        Function CanRedo() As Boolean
        Sub Redo()
    End Interface

    ''' <summary>The objects changed in one transaction, with how they looked before it (and,
    ''' once undone, after it, for redoing).</summary>
    Public Class GoUndoManagerCompoundEdit
        Implements IGoUndoableEdit
        Private ReadOnly myManager As GoUndoManager
        Friend ReadOnly Before As New Dictionary(Of GoObject, Object)
        Private myAfter As Dictionary(Of GoObject, Object)

        Friend Sub New(manager As GoUndoManager)
            myManager = manager
        End Sub

        Public Function CanUndo() As Boolean Implements IGoUndoableEdit.CanUndo
            Return myAfter Is Nothing
        End Function

        Public Function CanRedo() As Boolean Implements IGoUndoableEdit.CanRedo
            Return myAfter IsNot Nothing
        End Function

        Public Sub Undo() Implements IGoUndoableEdit.Undo
            If Not CanUndo() Then Return
            myAfter = New Dictionary(Of GoObject, Object)
            For Each kv In Before
                myAfter(kv.Key) = kv.Key.SaveState()
            Next
            Restore(Before)
        End Sub

        Public Sub Redo() Implements IGoUndoableEdit.Redo
            If Not CanRedo() Then Return
            Restore(myAfter)
            myAfter = Nothing
        End Sub

        Private Sub Restore(states As Dictionary(Of GoObject, Object))
            myManager.Undoing = True
            Try
                For Each kv In states.Reverse()
                    kv.Key.RestoreState(kv.Value)
                Next
            Finally
                myManager.Undoing = False
            End Try
        End Sub
    End Class

    ''' <summary>Keeps, for each finished transaction, how the objects changed in it looked
    ''' before, so the last ones can be undone.</summary>
    Public Class GoUndoManager
        Private myCurrent As GoUndoManagerCompoundEdit
        Private ReadOnly myDone As New Stack(Of GoUndoManagerCompoundEdit)

        Public Function StartTransaction() As Boolean
            ' A second call while a transaction is open returns False and opens nothing new. In
            ' GoDiagram, transactions nest instead, and each call raises the transaction level.
            If myCurrent IsNot Nothing Then Return False
            myCurrent = New GoUndoManagerCompoundEdit(Me)
            Return True
        End Function

        Public Function FinishTransaction(name As String) As Boolean
            If myCurrent Is Nothing Then Return False
            ' The name argument is ignored and stored nowhere. In GoDiagram, it becomes the
            ' presentation name of the finished compound edit.
            If myCurrent.Before.Count > 0 Then myDone.Push(myCurrent)
            myCurrent = Nothing
            Return True
        End Function

        ''' <summary>Ends the open transaction and forgets it.</summary>
        Public Sub AbortTransaction()
            ' Objects changed since StartTransaction keep their new state, because the recorded
            ' earlier states are simply discarded. In GoDiagram, aborting rolls those changes
            ' back.
            myCurrent = Nothing
        End Sub

        Public Sub Clear()
            myCurrent = Nothing
            myDone.Clear()
        End Sub

        ''' <summary>The last finished transaction, the one Undo undoes; Nothing when there is none.</summary>
        Public ReadOnly Property UndoEdit As IGoUndoableEdit
            Get
                Return If(myDone.Count = 0, Nothing, myDone.Peek())
            End Get
        End Property

        Friend Property Undoing As Boolean

        Friend Sub Record(obj As GoObject)
            If myCurrent Is Nothing OrElse Undoing OrElse myCurrent.Before.ContainsKey(obj) Then Return
            myCurrent.Before(obj) = obj.SaveState()
        End Sub

        Public Sub Undo()
            If myCurrent IsNot Nothing Then FinishTransaction("")
            If myDone.Count = 0 Then Return
            ' The undone edit is popped and kept nowhere, so this manager has nothing left to
            ' redo. In GoDiagram, the undone edit stays in the manager for its Redo.
            myDone.Pop().Undo()
        End Sub
    End Class

End Namespace
