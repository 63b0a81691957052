Friend Class LibraryMgr_Form
    Inherits System.Windows.Forms.Form
End Class
