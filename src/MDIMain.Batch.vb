Imports DevExpress.XtraBars

' The main window's batch command: File > Batch Run.
Partial Class MDIMain

    'The Batch Run window takes the list; Run runs it (RunBatch reads the window's choices)
    Private Sub tb_File_BatchRun_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_File_BatchRun.ItemClick
        FormBatchManager = New BatchManager_Form
        If FormBatchManager.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then RunBatch()
    End Sub

End Class
