Friend Class ReliefValve_Form
    Inherits System.Windows.Forms.Form
End Class
