Friend Class CopyDataFromPipeJct_Form
    Inherits System.Windows.Forms.Form
End Class
