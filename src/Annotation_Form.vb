Friend Class Annotation_Form
    Inherits System.Windows.Forms.Form
End Class
