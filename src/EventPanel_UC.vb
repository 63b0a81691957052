Friend Class EventPanel_UC
    Inherits System.Windows.Forms.UserControl
End Class
