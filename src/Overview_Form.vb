Imports Northwoods.Go

''' <summary>
''' The overview window: the whole Workspace drawn small (DiagramMap observes the Workspace
''' diagram), with the part shown in the Workspace marked.
''' </summary>
Friend Class Overview_Form
    Inherits Form

    Friend ReadOnly DiagramMap As New GoOverview With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "Overview"
        FormBorderStyle = FormBorderStyle.SizableToolWindow
        ShowInTaskbar = False
        ClientSize = New Size(240, 180)
        Controls.Add(DiagramMap)
    End Sub

    ' Scales the overview so the whole model fits in it.
    Friend Sub ZoomToFit()
        If DiagramMap.Observed Is Nothing Then Exit Sub
        Dim Bounds As RectangleF = DiagramMap.Observed.Document.Bounds
        If Bounds.Width <= 0 OrElse Bounds.Height <= 0 Then Exit Sub
        DiagramMap.DocScale = CSng(Math.Min(DiagramMap.Width / (Bounds.Width + 40), DiagramMap.Height / (Bounds.Height + 40)))
        DiagramMap.DocPosition = New PointF(Bounds.X - 20, Bounds.Y - 20)
    End Sub

End Class

Partial Module GlobalDeclarations
    Private mFormOverview As Overview_Form
    'The overview window, made when first wanted
    Friend ReadOnly Property FormOverview As Overview_Form
        Get
            If mFormOverview Is Nothing OrElse mFormOverview.IsDisposed Then mFormOverview = New Overview_Form
            Return mFormOverview
        End Get
    End Property
End Module
