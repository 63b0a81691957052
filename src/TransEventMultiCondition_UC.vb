Friend Class TransEventMultiCondition_UC
    Inherits System.Windows.Forms.UserControl
End Class
