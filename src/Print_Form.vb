Friend Class Print_Form
    Inherits System.Windows.Forms.Form
End Class
