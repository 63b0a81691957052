Friend Class PipeSplit_Form
    Inherits System.Windows.Forms.Form
End Class
