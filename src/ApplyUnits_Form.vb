Friend Class ApplyUnits_Form
    Inherits System.Windows.Forms.Form
End Class
