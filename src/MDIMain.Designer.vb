<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDIMain
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            'The save timers go with the window, so none ticks on a window that is gone
            If disposing Then TIM_AutoSave.Dispose() : TIM_Recovery.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.STA_Main = New System.Windows.Forms.StatusStrip()
        Me.STA_Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PRG_Main = New System.Windows.Forms.ToolStripProgressBar() With {.Visible = False}
        Me.STA_Main.SuspendLayout()
        Me.SuspendLayout()
        '
        'STA_Main
        '
        Me.STA_Main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.STA_Status, Me.PRG_Main})
        Me.STA_Main.Name = "STA_Main"
        '
        'STA_Status
        '
        Me.STA_Status.Name = "STA_Status"
        Me.STA_Status.Spring = True
        Me.STA_Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MDIMain
        '
        Me.ClientSize = New System.Drawing.Size(1024, 700)
        Me.Controls.Add(Me.STA_Main)
        Me.IsMdiContainer = True
        Me.Name = "MDIMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.STA_Main.ResumeLayout(False)
        Me.STA_Main.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents STA_Main As System.Windows.Forms.StatusStrip
    Friend WithEvents STA_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PRG_Main As System.Windows.Forms.ToolStripProgressBar
End Class
