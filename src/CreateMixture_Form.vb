Friend Class CreateMixture_Form
    Inherits System.Windows.Forms.Form
End Class
