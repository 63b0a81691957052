Friend Class DBManage_Material_Form
    Inherits System.Windows.Forms.Form
End Class
