Friend Class PipeFittingLoss_Form
    Inherits System.Windows.Forms.Form
End Class
