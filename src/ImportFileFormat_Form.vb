Friend Class ImportFileFormat_Form
    Inherits System.Windows.Forms.Form
End Class
