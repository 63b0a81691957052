Friend Class CustomizeIcon_Form
    Inherits System.Windows.Forms.Form
End Class
