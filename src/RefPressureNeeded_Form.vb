Friend Class RefPressureNeeded_Form
    Inherits System.Windows.Forms.Form
End Class
