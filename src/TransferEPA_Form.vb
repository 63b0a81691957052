Friend Class TransferEPA_Form
    Inherits System.Windows.Forms.Form
End Class
