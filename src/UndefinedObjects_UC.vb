Friend Class UndefinedObjects_UC
    Inherits System.Windows.Forms.UserControl
End Class
