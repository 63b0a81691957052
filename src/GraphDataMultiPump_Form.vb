Friend Class GraphDataMultiPump_Form
    Inherits System.Windows.Forms.Form
End Class
