' Lists every scenario, all checked at first, and on Import hands the checked ones and the clear
' option to Workspace_Layers_Module through its shared fields ScenariosToImport and
' ClearBeforeImport. It fills those fields before it calls ImportLayersFromAssistant, whose
' returned totals feed the summary message.
Imports System.Windows.Forms

''' <summary>
''' The Workspace Layers Import Assistant: carries the visual settings of a model made before
''' Workspace Layers over into layers, for the scenarios checked (all at first), optionally
''' clearing the existing layers first, and reports how many layers were made.
''' </summary>
Friend Class WorkspaceLayers_Import_Form
    Inherits Form

    Friend WithEvents LST_Scenarios As New CheckedListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False, .CheckOnClick = True}
    Friend WithEvents CHK_ClearBeforeImport As New CheckBox With {.Text = "Remove the existing layers first", .Dock = DockStyle.Bottom, .Height = 24}
    Friend WithEvents BTN_Import As New Button With {.Text = "Import", .Width = 75}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Width = 75, .DialogResult = DialogResult.Cancel}

    Friend Sub New()
        Text = "Workspace Layers Import Assistant"
        Size = New Drawing.Size(420, 420)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.AddRange(New Control() {BTN_Cancel, BTN_Import})
        Controls.AddRange(New Control() {LST_Scenarios, New Label With {.Text = "Scenarios whose visual settings become layers:", .Dock = DockStyle.Top, .Height = 20}, CHK_ClearBeforeImport, Buttons})
        ' Keeps the Fill-docked list at the front of the z-order, so it docks last and gets only
        ' the room the label, checkbox and button bar leave.
        LST_Scenarios.BringToFront()
        CancelButton = BTN_Cancel
        With ComponentData.ScenarioMgr
            ' Scenarios are numbered from 1, so list index i-1 holds scenario i, which the click
            ' handler relies on.
            For i As Integer = 1 To .NumScenarios
                LST_Scenarios.Items.Add(TrimScenarioName(.Scenario(i).FullPath), True)
            Next
        End With
    End Sub

    Private Sub BTN_Import_Click(sender As Object, e As EventArgs) Handles BTN_Import.Click
        ' With nothing checked the click does nothing and the dialog stays open.
        If LST_Scenarios.CheckedIndices.Count = 0 Then Exit Sub
        ' A new list each time, so picks from an earlier import don't carry over.
        Workspace_Layers_Module.ScenariosToImport = New List(Of Integer)
        For Each i As Integer In LST_Scenarios.CheckedIndices
            ' Maps the zero-based list index back to the scenario number, so index 0 becomes
            ' scenario 1.
            Workspace_Layers_Module.ScenariosToImport.Add(i + 1)
        Next
        Workspace_Layers_Module.ClearBeforeImport = CHK_ClearBeforeImport.Checked
        Dim Totals() As Integer = Workspace_Layers_Module.ImportLayersFromAssistant()
        ' Reads the first and fourth totals. For example, 12 and 3 give "12 layer(s) were created
        ' for 3 scenario(s)."
        ShowMessage(Totals(0) & " layer(s) were created for " & Totals(3) & " scenario(s).", MessageBoxButtons.OK, MessageBoxIcon.Information, Me)
        ' Setting DialogResult closes the modal dialog with OK.
        DialogResult = DialogResult.OK
    End Sub
End Class
