Option Strict Off
Option Explicit On

Partial Module Graphics

    ''' <summary>
    ''' Colors the workspace pipes that sizing links together, one color for each link basis pipe
    ''' and the pipes linked to it; Mode -1 takes the link colors off. Redraw repaints the pipes.
    ''' </summary>
    Friend Sub ShowLinkPipesInColor(ByVal Mode As Integer, ByVal Redraw As Boolean)
        Dim Palette() As Color = {Color.Red, Color.Blue, Color.Green, Color.DarkOrange, Color.Magenta, Color.Teal, Color.Brown, Color.Purple}
        Dim Groups As New Dictionary(Of Integer, Color)
        For i As Integer = 1 To MaxPipeIndex
            If PipeObj(i) Is Nothing Then Continue For
            PipeObj(i).WkspLinkPipeColor = Color.Empty
            If Mode < 0 Then Continue For
            Dim Basis As Integer = PipeObj(i).GetUltimateLinkPipeIndex(True)
            If Basis <= 0 Then Continue For
            If Not Groups.ContainsKey(Basis) Then Groups(Basis) = Palette(Groups.Count Mod Palette.Length)
            PipeObj(i).WkspLinkPipeColor = Groups(Basis)
        Next
        If Not Redraw Then Exit Sub
        For i As Integer = 1 To MaxPipeIndex
            If PipeObj(i) IsNot Nothing AndAlso PipeObj(i).GoPipe IsNot Nothing Then PipeObj(i).GoPipe.SetPipeProperties(FORMWorkspace.DiagramWS)
        Next
    End Sub

End Module
