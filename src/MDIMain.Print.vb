Imports DevExpress.XtraBars

' The main window's File > Print and File > Export Output commands.
Partial Class MDIMain

    'Prints the active primary window on the printer chosen in the print dialog
    Private Sub tb_File_Print_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_File_Print.ItemClick
        If CMDialogPrint.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        Try
            Select Case PrimaryWindowActive
                Case PrimaryWindowEnum.WORKSPACE_WINDOW
                    PrintWorkspaceDialog()
                Case PrimaryWindowEnum.MODEL_DATA_WINDOW
                    PrintInputDialog()
                Case PrimaryWindowEnum.OUTPUT_WINDOW
                    PrintOutputDialog()
                Case PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
                    PrintGraphDialog()
                Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                    PrintVisualResultsDialog()
            End Select
        Catch ex As Drawing.Printing.InvalidPrinterException
            'No printer is installed, or the chosen one is not found
            ShowMessage(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    'Writes the sections of the Output window (or of the Model Data window when it is active) to a
    'comma separated or tab separated file
    Private Sub tb_File_ExportOutput_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_File_ExportOutput.ItemClick
        If DisplaySaveFileDialog("Export Output", "csv (*.csv)|*.csv|Text (*.txt)|*.txt", ".csv", "*.csv", Me) <> DialogResult.OK Then Exit Sub
        ExportOutput(CMDialogSave.FileName, If(CMDialogSave.FilterIndex = 1, ",", vbTab), Convert.ToChar(34))
    End Sub

End Class
