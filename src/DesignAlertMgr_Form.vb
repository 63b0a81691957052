Friend Class DesignAlertMgr_Form
    Inherits System.Windows.Forms.Form
End Class
