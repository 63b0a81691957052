<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDIMain
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MNU_Main = New System.Windows.Forms.MenuStrip()
        Me.MNU_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNU_FileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.STA_Main = New System.Windows.Forms.StatusStrip()
        Me.STA_Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PRG_Main = New System.Windows.Forms.ToolStripProgressBar() With {.Visible = False}
        Me.MNU_Main.SuspendLayout()
        Me.STA_Main.SuspendLayout()
        Me.SuspendLayout()
        '
        'MNU_Main
        '
        Me.MNU_Main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNU_File})
        Me.MNU_Main.Name = "MNU_Main"
        '
        'MNU_File
        '
        Me.MNU_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNU_FileExit})
        Me.MNU_File.Name = "MNU_File"
        Me.MNU_File.Text = "&File"
        '
        'MNU_FileExit
        '
        Me.MNU_FileExit.Name = "MNU_FileExit"
        Me.MNU_FileExit.Text = "E&xit"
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
        Me.Controls.Add(Me.MNU_Main)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MNU_Main
        Me.Name = "MDIMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MNU_Main.ResumeLayout(False)
        Me.MNU_Main.PerformLayout()
        Me.STA_Main.ResumeLayout(False)
        Me.STA_Main.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MNU_Main As System.Windows.Forms.MenuStrip
    Friend WithEvents MNU_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_FileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents STA_Main As System.Windows.Forms.StatusStrip
    Friend WithEvents STA_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PRG_Main As System.Windows.Forms.ToolStripProgressBar
End Class
