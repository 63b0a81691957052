Friend Class IconRotateSet_Form
    Inherits System.Windows.Forms.Form
End Class
