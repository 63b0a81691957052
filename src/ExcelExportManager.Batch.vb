Option Strict Off
Option Explicit On

Partial Friend Class ExcelExportManager
    ' A batch run exports as the Export window does: this Viewer is not able to export, and the
    ' batch list says so for the model.
    Friend Sub ExportBatchRun()
        Solver3.AddStringToBatchErrorArray("  - The Viewer is not able to export.")
    End Sub
End Class
