Imports System.Windows.Forms

''' <summary>
''' Edits an annotation of a diagram (the workspace or the Visual Report) in a property grid.
''' ShowAnnotation takes the annotation the caller lifted out of the diagram; it goes back into
''' the diagram's document when the window closes.
''' </summary>
Friend Class Annotation_Form
    Inherits Form

    Friend ParentFormType As GlobalDeclarations.FormType
    Private Diagram As AFTDiagram
    Private GoAnnotation As AFTView_Annotation
    Friend WithEvents PRP_Annotation As New PropertyGrid With {.Dock = DockStyle.Fill, .ToolbarVisible = False}
    Friend WithEvents BTN_OK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}

    Friend Sub New()
        Text = "Annotation"
        Size = New Drawing.Size(360, 480)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        Controls.Add(PRP_Annotation)
        Controls.Add(BTN_OK)
        AcceptButton = BTN_OK
    End Sub

    Friend Sub ShowAnnotation(ByVal OnDiagram As AFTDiagram, ByVal Annotation As AFTView_Annotation)
        Diagram = OnDiagram
        GoAnnotation = Annotation
        PRP_Annotation.SelectedObject = Annotation
    End Sub

    Private Sub Annotation_Form_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If Diagram IsNot Nothing AndAlso GoAnnotation IsNot Nothing Then Diagram.Document.Add(GoAnnotation)
    End Sub
End Class
