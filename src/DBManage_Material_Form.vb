''' <summary>
''' The pipe material database window; the curve-fit window takes its material data from it
''' (CurveFit_Form.XferPipeMaterialDataFromForm).
''' </summary>
Friend Class DBManage_Material_Form
    Inherits System.Windows.Forms.Form
End Class
