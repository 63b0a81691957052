Partial Friend Class Workspace_Form

    ' Releases the pipe and junction drawing buttons of the toolbox.
    Friend Sub SetDrawToolsToUp()
        ToolboxPipe.Checked = False
        clearJctCheck()
    End Sub

    ' Clears the Workspace selection; with Redraw the Workspace is repainted at once.
    Friend Sub NoItemsSelected(ByVal Redraw As Boolean)
        DiagramWS.Selection.Clear()
        UpdateStaticEditMenus()
        If Redraw Then DiagramWS.Refresh()
    End Sub

    ' Shows the vertex handles of a pipe (its line is selected for reshaping).
    Friend Sub ShowPipeHandles(ByVal PipeIndex As Integer)
        If PipeIndex < 1 OrElse PipeIndex > MaxPipeIndex Then Exit Sub
        Dim Link As AFTDiagramPipeRealLink = PipeObj(PipeIndex).GoPipe.RealLink
        If Link IsNot Nothing AndAlso Not DiagramWS.Selection.Contains(Link) Then DiagramWS.Selection.Add(Link)
    End Sub

    ' Hides the vertex handles of the pipes; with Redraw the Workspace is repainted.
    Friend Sub HidePipeHandles(ByVal Redraw As Boolean)
        For Each o As Northwoods.Go.GoObject In DiagramWS.Selection.CopyArray
            If TypeOf o Is AFTDiagramPipeRealLink Then DiagramWS.Selection.Remove(o)
        Next
        If Redraw Then DiagramWS.Invalidate()
    End Sub

End Class
