Friend Class GraphDataMultiGraph_Form
    Inherits System.Windows.Forms.Form
End Class
