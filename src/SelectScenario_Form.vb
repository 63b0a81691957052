Friend Class SelectScenario_Form
    Inherits System.Windows.Forms.Form
End Class
