Friend Class DBShowContent_Form
    Inherits System.Windows.Forms.Form
End Class
