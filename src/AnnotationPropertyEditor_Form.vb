' Shows annotations in a property grid that fills the window; Initialize loads them, and the
' docked Close button ends the dialog with OK, also on Escape since it is the cancel button.
Imports System.Windows.Forms

''' <summary>Edits the properties of one or more workspace annotations in a property grid.</summary>
Friend Class AnnotationPropertyEditor_Form
    Inherits Form

    Friend WithEvents PRP_Annotation As New PropertyGrid With {.Dock = DockStyle.Fill, .ToolbarVisible = False}
    Friend WithEvents BTN_Close As New Button With {.Text = "Close", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}

    Friend Sub New()
        Text = "Annotation Properties"
        Size = New Drawing.Size(360, 480)
        MinimizeBox = False
        ShowInTaskbar = False
        Controls.Add(PRP_Annotation)
        Controls.Add(BTN_Close)
        CancelButton = BTN_Close
    End Sub

    Friend Sub Initialize(ByVal Annotations() As Annotation)
        ' With several annotations, the grid shows only properties they share, and an edit there
        ' goes to every selected annotation.
        PRP_Annotation.SelectedObjects = Annotations
    End Sub
End Class
