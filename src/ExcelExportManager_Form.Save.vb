Option Strict Off
Option Explicit On

Partial Friend Class ExcelExportManager_Form

    ' Adds the table given to SetInitialInfo to the export list as a new item, without the window.
    Friend Sub SaveExportItems()
        If NewItemGrid IsNot Nothing Then ExcelExportMgr.AddExportItem(ExcelExportMgr.NewExportItem(NewItemGrid))
    End Sub

End Class
