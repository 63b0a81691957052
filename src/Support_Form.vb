Friend Class Support_Form
    Inherits System.Windows.Forms.Form
End Class
