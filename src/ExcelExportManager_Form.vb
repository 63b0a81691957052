Imports System.Windows.Forms

''' <summary>
''' The Excel Export Manager window as the output tables open it: the export items (Apply To
''' Export, what is exported, the Worksheet and start cell it goes to), with the table being added
''' (SetInitialInfo with the grid) or the items it already holds selected (with their IDs), the
''' workbook they are exported to, Export After Run, and Export.
''' </summary>
Partial Friend Class ExcelExportManager_Form
    Inherits Form

    Friend WithEvents GRD_Items As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Friend WithEvents CMB_FileLocationType As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 150}
    Friend WithEvents TXT_WorkBookPathName As New TextBox With {.Width = 220}
    Friend WithEvents CHK_AutoExportAfterRun As New CheckBox With {.Text = "Export After Run", .AutoSize = True}
    Friend WithEvents BTN_Export As New Button With {.Text = "Export"}
    Friend WithEvents BTN_OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Friend Sub New()
        Text = "Excel Export Manager"
        Size = New Drawing.Size(640, 400)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        GRD_Items.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "Apply", .HeaderText = "Apply To Export", .FillWeight = 60})
        GRD_Items.Columns.Add("Item", "Item")
        GRD_Items.Columns.Add("SheetName", "Worksheet")
        GRD_Items.Columns.Add("StartCell", "Start Cell")
        GRD_Items.Columns("Item").ReadOnly = True
        ' FileLocationType: a new workbook, the workbook file named, or that workbook open in Excel
        CMB_FileLocationType.Items.AddRange({"New Workbook", "Workbook File", "Open Workbook"})
        CMB_FileLocationType.SelectedIndex = ExcelExportMgr.FileLocationType
        TXT_WorkBookPathName.Text = ExcelExportMgr.WorkBookPathName
        CHK_AutoExportAfterRun.Checked = ExcelExportMgr.AutoExportAfterRun
        Dim PNL_Bottom As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 64}
        PNL_Bottom.Controls.AddRange({New Label With {.Text = "Workbook", .AutoSize = True, .Margin = New Padding(3, 7, 0, 0)}, CMB_FileLocationType, TXT_WorkBookPathName, CHK_AutoExportAfterRun, BTN_Export, BTN_OK, BTN_Cancel})
        Controls.Add(GRD_Items)
        Controls.Add(PNL_Bottom)
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
        For Each Item As ExcelExportItem In ExcelExportMgr.GetExcelExportItemList
            AddItemRow(Item)
        Next
    End Sub

    ' The table being added (SetInitialInfo with the grid), for SaveExportItems.
    Private NewItem As ExcelExportItem

    Private Function AddItemRow(ByVal Item As ExcelExportItem) As DataGridViewRow
        Dim Row As DataGridViewRow = GRD_Items.Rows(GRD_Items.Rows.Add(Item.ApplyToExport, ExcelExportMgr.ConvertObjTypesEnumToString(Item.SourceObjectType) & " " & ExcelExportMgr.GetExportTypeFromKey(Item.ExportType) & If(Item.ObjectTag <> 0, " " & Item.ObjectTag, ""), Item.SheetName, Item.StartCell))
        Row.Tag = Item
        Return Row
    End Function

    Friend Sub SetInitialInfo(ByVal QuickGrid As AFTGrid)
        NewItem = ExcelExportMgr.NewExportItem(QuickGrid)
        NewItem.SheetName = ExcelExportMgr.ConvertObjTypesEnumToString(NewItem.SourceObjectType).Replace("/", " ")
        NewItem.StartCell = "A1"
        GRD_Items.ClearSelection()
        AddItemRow(NewItem).Selected = True
    End Sub

    Friend Sub SetInitialInfo(ByVal ExportItemIDs As List(Of Integer))
        GRD_Items.ClearSelection()
        For Each Row As DataGridViewRow In GRD_Items.Rows
            Row.Selected = ExportItemIDs.Contains(DirectCast(Row.Tag, ExcelExportItem).ExportItemID)
        Next
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        SaveExportItems()
    End Sub

    Private Sub BTN_Export_Click(sender As Object, e As EventArgs) Handles BTN_Export.Click
        SaveExportItems()
        ExcelExportMgr.ExecuteExcelExport(Me, True, True)
    End Sub
End Class
