Imports System.Windows.Forms

''' <summary>
''' The Batch Run window (FormBatchManager): the list RunBatch runs one entry after the other, either
''' model files or the current model's scenarios. In a list of model files a line may also be a
''' directive that holds for the entries after it: EXPORT, CONVERT, CHECKPOINTCREATE, CHECKPOINTRUN,
''' or JSON_EXPORT=folder\ (the compare export, written into that folder); RunBatch reads them from
''' the model-file entries only, so in the scenarios list each line is a scenario. Run fills the
''' batch list (BatchFiles, NumberOfBatchFiles, BatchRunTypeSelected) and closes with OK; the caller
''' runs it.
''' </summary>
Friend Class BatchManager_Form
    Inherits Form

    Friend WithEvents OPT_ProjectFiles As New RadioButton With {.Text = "Model files", .AutoSize = True, .Checked = True}
    Friend WithEvents OPT_Scenarios As New RadioButton With {.Text = "Scenarios of the current model", .AutoSize = True}
    Friend WithEvents LST_Files As New ListBox With {.Dock = DockStyle.Fill, .HorizontalScrollbar = True, .IntegralHeight = False}
    Friend WithEvents TXT_Entry As New TextBox With {.Width = 210}
    Friend WithEvents BTN_Add As New Button With {.Text = "Add", .Width = 80}
    Friend WithEvents BTN_Browse As New Button With {.Text = "Browse...", .Width = 80}
    Friend WithEvents BTN_Remove As New Button With {.Text = "Remove", .Width = 80}
    Friend WithEvents CHK_File As New CheckBox With {.Text = "Save output file", .AutoSize = True}
    Friend WithEvents CHK_PDFFile As New CheckBox With {.Text = "Save output PDF file", .AutoSize = True}
    Friend WithEvents BTN_Run As New Button With {.Text = "Run", .Width = 90}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Width = 90, .DialogResult = DialogResult.Cancel}

    Friend Sub New()
        Text = "Batch Run"
        Size = New Drawing.Size(620, 440)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        Dim RunType As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 28}
        RunType.Controls.AddRange(New Control() {OPT_ProjectFiles, OPT_Scenarios})
        Dim Entry As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34}
        Entry.Controls.AddRange(New Control() {New Label With {.Text = "Model file or directive", .AutoSize = True, .Margin = New Padding(3, 7, 0, 0)}, TXT_Entry, BTN_Add, BTN_Browse, BTN_Remove})
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.AddRange(New Control() {BTN_Cancel, BTN_Run, CHK_PDFFile, CHK_File})
        Controls.AddRange(New Control() {LST_Files, RunType, Entry, Buttons})
        LST_Files.BringToFront()
        AcceptButton = BTN_Run
        CancelButton = BTN_Cancel
    End Sub

    'The scenarios choice lists the model's scenarios; entries not to run are removed
    Private Sub OPT_Scenarios_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_Scenarios.CheckedChanged
        LST_Files.Items.Clear()
        BTN_Browse.Enabled = Not OPT_Scenarios.Checked
        If Not OPT_Scenarios.Checked Then Exit Sub
        For i As Integer = 1 To ScenarioMgr.NumScenarios
            LST_Files.Items.Add(ScenarioMgr.Scenario(i).FullPath)
        Next
    End Sub

    'Adds the typed line: a model file's path, a scenario's path or a directive
    Private Sub BTN_Add_Click(sender As Object, e As EventArgs) Handles BTN_Add.Click
        If TXT_Entry.Text.Trim.Length = 0 Then Exit Sub
        LST_Files.Items.Add(TXT_Entry.Text.Trim)
        TXT_Entry.Text = ""
    End Sub

    Private Sub BTN_Browse_Click(sender As Object, e As EventArgs) Handles BTN_Browse.Click
        Using Dlg As New OpenFileDialog With {.Title = "Add Models", .Filter = "Models (*.imp)|*.imp", .Multiselect = True}
            If Dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            LST_Files.Items.AddRange(Dlg.FileNames)
        End Using
    End Sub

    Private Sub BTN_Remove_Click(sender As Object, e As EventArgs) Handles BTN_Remove.Click
        If LST_Files.SelectedIndex >= 0 Then LST_Files.Items.RemoveAt(LST_Files.SelectedIndex)
    End Sub

    'The batch list is read from index 1
    Private Sub BTN_Run_Click(sender As Object, e As EventArgs) Handles BTN_Run.Click
        If LST_Files.Items.Count = 0 Then Exit Sub
        NumberOfBatchFiles = LST_Files.Items.Count
        ReDim BatchFiles(NumberOfBatchFiles)
        For i As Integer = 1 To NumberOfBatchFiles
            BatchFiles(i) = CStr(LST_Files.Items(i - 1))
        Next
        BatchRunTypeSelected = If(OPT_Scenarios.Checked, BatchRunTypeEnum.SelectedScenarios, BatchRunTypeEnum.ProjectFileList)
        DialogResult = DialogResult.OK
    End Sub

End Class
