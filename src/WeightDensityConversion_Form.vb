Friend Class WeightDensityConversion_Form
    Inherits System.Windows.Forms.Form
End Class
