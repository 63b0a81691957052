Imports System.Windows.Forms

''' <summary>
''' Chooses the scenarios whose results are shown together (graphs of several scenarios). It
''' starts from the scenario manager's selected scenarios and on OK replaces that selection with
''' the scenarios checked. With DisableCurrent the current scenario stays checked.
''' </summary>
Friend Class SelectScenario_Form
    Inherits Form

    Friend DisableCurrent As Boolean

    Friend WithEvents LST_Scenarios As New CheckedListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False, .CheckOnClick = True}
    Friend WithEvents BTN_OK As New Button With {.Text = "OK", .Width = 75, .DialogResult = DialogResult.OK}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Width = 75, .DialogResult = DialogResult.Cancel}

    Friend Sub New()
        Text = "Select Scenarios"
        Size = New Drawing.Size(380, 420)
        MinimizeBox = False
        ShowInTaskbar = False
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.AddRange(New Control() {BTN_Cancel, BTN_OK})
        Controls.Add(LST_Scenarios)
        Controls.Add(Buttons)
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
    End Sub

    Private Sub SelectScenario_Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Placed left of a window near the screen's left edge, its list had started off the screen
        Left = Math.Max(Left, Screen.FromControl(Me).WorkingArea.Left)
        With ComponentData.ScenarioMgr
            Dim Selected As New List(Of Integer)
            For i As Integer = 1 To .NumberOfSelectedScenarios()
                Selected.Add(.Item(i))
            Next
            For i As Integer = 1 To .NumScenarios
                LST_Scenarios.Items.Add(TrimScenarioName(.Scenario(i).FullPath), Selected.Contains(i) Or (DisableCurrent And i = .CurrentNumber))
            Next
        End With
    End Sub

    Private Sub LST_Scenarios_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles LST_Scenarios.ItemCheck
        If DisableCurrent And e.Index + 1 = ComponentData.ScenarioMgr.CurrentNumber Then e.NewValue = CheckState.Checked
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        With ComponentData.ScenarioMgr
            .ClearSelectedScenarios()
            For Each i As Integer In LST_Scenarios.CheckedIndices
                .AddToSelectedScenarios(i + 1)
            Next
        End With
    End Sub
End Class
