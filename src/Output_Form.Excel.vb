' The Output window's tables are added to the Excel export from their right-click menu: the cell,
' row, column or (from the top left cell) the whole table under the mouse goes to the Excel Export
' Manager as a new item, or, when it is already listed, as ExcelExportMgr.ForExistingItems says.
Partial Friend Class Output_Form

    Private ReadOnly MNU_ExcelExport As New ContextMenuStrip
    Private WithEvents MNU_ExcelExport_Add As ToolStripItem = MNU_ExcelExport.Items.Add("Add to Excel Export Manager")

    Private Sub SetUpExcelExportMenu()
        For Each Grid As AFTGrid In New AFTGrid() {GRD_PipeOutput, GRD_TransientPipeOutput, GRD_TransientPipeMaxMin, GRD_PipeSlurry, GRD_ForceSummary}.Concat(GRDLST_JunctionOutput).Concat(GRDLST_Summary)
            Grid.ContextMenuStrip = MNU_ExcelExport
        Next
    End Sub

    Private Sub MNU_ExcelExport_Add_Click(sender As Object, e As EventArgs) Handles MNU_ExcelExport_Add.Click
        Dim Grid As AFTGrid = DirectCast(MNU_ExcelExport.SourceControl, AFTGrid)
        Dim ExportItemIDs As New List(Of Integer)
        Using Form As New ExcelExportManager_Form
            If ExcelExportMgr.ExportItemAlreadyExists(Grid, ExportItemIDs) Then
                ExcelExportMgr.ForExistingItemsAsk(Form, Grid, ExportItemIDs)
            Else
                Form.SetInitialInfo(Grid)
                If ExcelExportMgr.OpenWhenAdding Then Form.ShowDialog(Me) Else Form.SaveExportItems()
            End If
        End Using
    End Sub

End Class
