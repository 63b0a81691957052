Option Strict Off
Option Explicit On

Partial Friend Class ExcelExportManager_Form

    ' Keeps the window's items and workbook in the export list (the table given to SetInitialInfo
    ' as a new item); it also works without the window shown.
    Friend Sub SaveExportItems()
        GRD_Items.EndEdit()
        For Each Row As DataGridViewRow In GRD_Items.Rows
            Dim Item As ExcelExportItem = Row.Tag
            Item.ApplyToExport = CBool(Row.Cells("Apply").Value)
            Item.SheetName = If(Row.Cells("SheetName").Value, "").ToString.Trim
            Item.StartCell = If(Row.Cells("StartCell").Value, "").ToString.Trim.ToUpperInvariant
            Item.EndCell = EndCellOf(Item)
        Next
        If NewItem IsNot Nothing AndAlso Not ExcelExportMgr.GetExcelExportItemList.Contains(NewItem) Then ExcelExportMgr.AddExportItem(NewItem)
        ExcelExportMgr.FileLocationType = CMB_FileLocationType.SelectedIndex
        ExcelExportMgr.WorkBookPathName = TXT_WorkBookPathName.Text.Trim
        ExcelExportMgr.AutoExportAfterRun = CHK_AutoExportAfterRun.Checked
    End Sub

    ' The last cell an item fills from its start cell: a row per object under the header and units
    ' rows, a column per parameter after the object names (single value, column, row, table).
    Private Shared Function EndCellOf(ByVal Item As ExcelExportItem) As String
        Dim Row As Integer, Col As Integer, Letters As String = ""
        CommonStrings.ConvertExcelCellReferenceToRC(Item.StartCell, Row, Col, Letters)
        Dim Params As New List(Of Integer)
        FileIO_Mod.GetListOfOutputParams(Item.SourceObjectType, Params, New List(Of Integer), New List(Of String), 0)
        Dim Objects As Integer = If(Item.ExportType Mod 2 = 1, FileIO_Mod.GetSortedTagIndexList(Item.SourceObjectType).Count, 1)
        Dim Columns As Integer = If(Item.ExportType >= 2, Params.Count, 1)
        ' A max/min parameter takes the max and the min, each with its time and station.
        If Item.SourceObjectType = ComponentData.objtypesEnum.objtypePipeTransientMaxMin Then Columns *= 6
        Return CommonStrings.BuildExcelA1String(Row + Objects + 1, Col + Columns)
    End Function

End Class
