Friend Class SelectSpecial_Form
    Inherits System.Windows.Forms.Form
End Class
