Imports System.Windows.Forms

''' <summary>
''' The Excel Export Manager window as the output tables open it: it shows the table being added
''' (SetInitialInfo with the grid) or the export items it already holds (with their IDs).
''' </summary>
Partial Friend Class ExcelExportManager_Form
    Inherits Form

    Friend WithEvents LST_Items As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Friend WithEvents BTN_Close As New Button With {.Text = "Close", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}

    Friend Sub New()
        Text = "Excel Export Manager"
        Size = New Drawing.Size(420, 360)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        Controls.Add(LST_Items)
        Controls.Add(BTN_Close)
        CancelButton = BTN_Close
    End Sub

    ' The table being added (SetInitialInfo with the grid), for SaveExportItems.
    Private NewItemGrid As AFTGrid

    Friend Sub SetInitialInfo(ByVal QuickGrid As AFTGrid)
        NewItemGrid = QuickGrid
        LST_Items.Items.Clear()
        LST_Items.Items.Add("New item: " & If(QuickGrid.Tag, QuickGrid.Name).ToString)
    End Sub

    Friend Sub SetInitialInfo(ByVal ExportItemIDs As List(Of Integer))
        LST_Items.Items.Clear()
        For Each ID As Integer In ExportItemIDs
            LST_Items.Items.Add("Export item " & ID)
        Next
    End Sub
End Class
