Friend Class WorkspaceLayers_Import_Form
    Inherits System.Windows.Forms.Form
End Class
