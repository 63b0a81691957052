Friend Class AnnotationPropertyEditor_Form
    Inherits System.Windows.Forms.Form
End Class
