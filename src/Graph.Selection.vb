Namespace Graph

    ' The Workspace selection the graph menus are built for.
    Friend Module WorkspaceGraphSelection

        ' The tags of the junctions selected on the Workspace, from 1 (index 0 is not used).
        Friend ReadOnly Property SelectedWSJunctionTags As Integer()
            Get
                Dim Tags As New List(Of Integer) From {0}
                For Each JctIndex As Integer In SelectedObjs.GetSelectedJcts()
                    Tags.Add(JctObj(JctIndex).Number)
                Next
                Return Tags.ToArray
            End Get
        End Property

    End Module

End Namespace
