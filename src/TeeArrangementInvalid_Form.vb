Friend Class TeeArrangementInvalid_Form
    Inherits System.Windows.Forms.Form
End Class
