' Stands in for DevExpress.XtraTreeList (a tree of nodes with cell values shown in columns).
Namespace DevExpress.XtraTreeList
    Public Class TreeList
        Inherits Control
    End Class
End Namespace

Namespace DevExpress.XtraTreeList.Nodes
    Public Class TreeListNode
    End Class
    Public Class TreeListNodes
        Inherits List(Of TreeListNode)
    End Class
End Namespace
