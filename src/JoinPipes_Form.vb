Friend Class JoinPipes_Form
    Inherits System.Windows.Forms.Form
End Class
