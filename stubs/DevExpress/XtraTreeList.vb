' Stands in for DevExpress.XtraTreeList (a tree of nodes holding one value per column, shown in a Windows Forms tree view).
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes

Namespace DevExpress.XtraTreeList
    Public Class TreeList
        Inherits TreeView
        Public ReadOnly Property Columns As New TreeListColumnCollection
        Public Shadows ReadOnly Property Nodes As TreeListNodes
        Public Sub New()
            Nodes = New TreeListNodes(Me, Nothing)
        End Sub
        ' Adds a node under parent (or at the top) holding values in column order.
        Public Function AppendNode(values As Object, parent As TreeListNode) As TreeListNode
            Dim n As New TreeListNode(Me, If(TryCast(values, Object()), {values}))
            If parent Is Nothing Then Nodes.Add(n) Else parent.Nodes.Add(n)
            Return n
        End Function
        ' Every node, depth first.
        Public Function GetNodeList() As List(Of TreeListNode)
            Dim l As New List(Of TreeListNode)
            Dim walk As Action(Of TreeListNodes) = Sub(ns)
                                                       For Each n In ns
                                                           l.Add(n) : walk(n.Nodes)
                                                       Next
                                                   End Sub
            walk(Nodes)
            Return l
        End Function
        Public Sub ClearNodes()
            Nodes.Clear()
        End Sub
        ' The selected node.
        Public Property FocusedNode As TreeListNode
            Get
                Return If(SelectedNode Is Nothing, Nothing, TryCast(SelectedNode.Tag, TreeListNode))
            End Get
            Set(v As TreeListNode)
                SelectedNode = If(v Is Nothing, Nothing, v.View)
            End Set
        End Property
        ' Puts the children of node (the top nodes when Nothing) in the order of a column's values.
        Public Sub Sort(node As TreeListNode, column As Columns.TreeListColumn, order As SortOrder, recursive As Boolean)
            Dim list = If(node Is Nothing, Nodes, node.Nodes)
            Dim sorted = list.OrderBy(Function(n) n.GetValue(column), Comparer(Of Object).Default).ToList()
            If order = SortOrder.Descending Then sorted.Reverse()
            list.Clear()
            For Each n In sorted
                list.Add(n)
                If recursive Then Sort(n, column, order, True)
            Next
        End Sub
        ' Commits the value of a cell being edited; the nodes here are edited by code only, so there is none.
        Public Sub PostEditor()
        End Sub
        Friend Function ColumnIndex(col As Object) As Integer
            If TypeOf col Is TreeListColumn Then Return Columns.IndexOf(CType(col, TreeListColumn))
            If TypeOf col Is String Then Return Columns.FindIndex(Function(c) c.FieldName = CStr(col) OrElse c.Name = CStr(col))
            Return CInt(col)
        End Function
    End Class
End Namespace

Namespace DevExpress.XtraTreeList.Columns
    Public Class TreeListColumn
        Public Property Name As String = ""
        Public Property FieldName As String = ""
        Public Property Caption As String = ""
        Public Property Visible As Boolean = True
        Public Property VisibleIndex As Integer
        Public Property Width As Integer = 75
        Public ReadOnly Property OptionsColumn As New OptionsColumn
    End Class
    ' What the user may do with a column: a fixed width keeps it from being resized.
    Public Class OptionsColumn
        Public Property FixedWidth As Boolean
    End Class
    Public Class TreeListColumnCollection
        Inherits List(Of TreeListColumn)
        Public Function ColumnByName(name As String) As TreeListColumn
            Return Find(Function(c) c.Name = name)
        End Function
        Public Function ColumnByFieldName(name As String) As TreeListColumn
            Return Find(Function(c) c.FieldName = name)
        End Function
    End Class
End Namespace

Namespace DevExpress.XtraTreeList.Nodes
    Public Class TreeListNodes
        Inherits System.Collections.ObjectModel.Collection(Of TreeListNode)
        Private ReadOnly Tree As TreeList, Owner As TreeListNode
        Friend Sub New(tree As TreeList, owner As TreeListNode)
            Me.Tree = tree : Me.Owner = owner
        End Sub
        Private Function Views() As TreeNodeCollection
            Return If(Owner Is Nothing, CType(Tree, TreeView).Nodes, Owner.View.Nodes)
        End Function
        Protected Overrides Sub InsertItem(index As Integer, item As TreeListNode)
            MyBase.InsertItem(index, item)
            item.ParentNode = Owner
            Views().Insert(index, item.View)
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Views().Remove(Me(index).View)
            MyBase.RemoveItem(index)
        End Sub
        Protected Overrides Sub ClearItems()
            Views().Clear()
            MyBase.ClearItems()
        End Sub
    End Class
    Public Class TreeListNode
        Friend ReadOnly View As New TreeNode
        Private ReadOnly Tree As TreeList
        Private ReadOnly Values As New List(Of Object)
        Public ReadOnly Property Nodes As TreeListNodes
        Public Property ParentNode As TreeListNode
        Friend Sub New(tree As TreeList, values As Object())
            Me.Tree = tree : Me.Values.AddRange(values)
            Nodes = New TreeListNodes(tree, Me)
            View.Tag = Me
            ShowText()
        End Sub
        Public Property Tag As Object
        Public Property Checked As Boolean
            Get
                Return View.Checked
            End Get
            Set(v As Boolean)
                View.Checked = v
            End Set
        End Property
        Public Property Expanded As Boolean
            Get
                Return View.IsExpanded
            End Get
            Set(v As Boolean)
                If v Then View.Expand() Else View.Collapse()
            End Set
        End Property
        Public ReadOnly Property Level As Integer
            Get
                Return If(ParentNode Is Nothing, 0, ParentNode.Level + 1)
            End Get
        End Property
        Public Function GetValue(col As Object) As Object
            Dim i = Tree.ColumnIndex(col)
            Return If(i >= 0 AndAlso i < Values.Count, Values(i), Nothing)
        End Function
        Public Sub SetValue(col As Object, value As Object)
            Dim i = Tree.ColumnIndex(col)
            If i < 0 Then Return
            While Values.Count <= i
                Values.Add(Nothing)
            End While
            Values(i) = value
            ShowText()
        End Sub
        ''' <summary>
        ''' Gives the plain Convert.ToString of the value, while DevExpress builds the display text
        ''' through the column's format and editor, so formatted numbers and dates can read
        ''' differently there.
        ''' </summary>
        Public Function GetDisplayText(col As Object) As String
            Return Convert.ToString(GetValue(col))
        End Function
        ' The tree view shows the node's visible column values side by side.
        Private Sub ShowText()
            Dim parts As New List(Of String)
            For i = 0 To Values.Count - 1
                If i >= Tree.Columns.Count OrElse Tree.Columns(i).Visible Then
                    If Not TypeOf Values(i) Is Boolean AndAlso (Values(i) Is Nothing OrElse Type.GetTypeCode(Values(i).GetType()) <> TypeCode.Object) Then parts.Add(Convert.ToString(Values(i)))
                End If
            Next
            View.Text = String.Join("   ", parts.Where(Function(p) p <> ""))
        End Sub
    End Class
End Namespace
