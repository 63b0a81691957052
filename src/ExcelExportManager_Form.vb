Friend Class ExcelExportManager_Form
    Inherits System.Windows.Forms.Form
End Class
