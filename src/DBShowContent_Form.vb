' Shows a database file's text and prints it, reading the file from the path held in
' LBL_DBFileName. Show and Print start disabled, so the caller must fill both labels and enable
' the buttons. Print loads the text first if it is still empty, copies its lines into PrintLines,
' and the PrintPage handler uses them up page by page.
Imports System.Windows.Forms

''' <summary>
''' Shows a custom database file: its description (LBL_DBName) and file (LBL_DBFileName); Show
''' lists the file's content and Print prints it.
''' </summary>
Friend Class DBShowContent_Form
    Inherits Form

    Friend WithEvents LBL_DBName As New Label With {.Dock = DockStyle.Top, .Height = 20}
    Friend WithEvents LBL_DBFileName As New Label With {.Dock = DockStyle.Top, .Height = 20}
    Friend WithEvents TXT_Content As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False}
    Friend WithEvents BTN_Show As New Button With {.Text = "Show", .Width = 75, .Enabled = False}
    Friend WithEvents BTN_Print As New Button With {.Text = "Print", .Width = 75, .Enabled = False}
    Friend WithEvents BTN_Close As New Button With {.Text = "Close", .Width = 75, .DialogResult = DialogResult.OK}
    Private WithEvents PrintDoc As New Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Lines still to print; each Print click refills it, and PrintDoc_PrintPage removes lines as
    ''' they are drawn.
    ''' </summary>
    Private PrintLines As New Queue(Of String)

    Friend Sub New()
        Text = "Database Content"
        Size = New Drawing.Size(620, 460)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.AddRange(New Control() {BTN_Close, BTN_Print, BTN_Show})
        Controls.AddRange(New Control() {TXT_Content, LBL_DBFileName, LBL_DBName, Buttons})
        ' Keeping the Fill text box at the front makes it dock last, so it fills only the space
        ' the top labels and bottom buttons leave.
        TXT_Content.BringToFront()
        CancelButton = BTN_Close
    End Sub

    Private Sub BTN_Show_Click(sender As Object, e As EventArgs) Handles BTN_Show.Click
        Try
            TXT_Content.Text = IO.File.ReadAllText(LBL_DBFileName.Text)
        Catch ex As Exception
            ShowMessage("The database file could not be read: " & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
        End Try
    End Sub

    Private Sub BTN_Print_Click(sender As Object, e As EventArgs) Handles BTN_Print.Click
        ' An empty box means Show has not run, so the file is read first and the printout is not
        ' blank.
        If TXT_Content.Text = "" Then BTN_Show.PerformClick()
        PrintLines = New Queue(Of String)(TXT_Content.Lines)
        PrintDoc.DocumentName = LBL_DBName.Text
        Using Dlg As New PrintDialog With {.Document = PrintDoc}
            If Dlg.ShowDialog(Me) = DialogResult.OK Then PrintDoc.Print()
        End Using
    End Sub

    Private Sub PrintDoc_PrintPage(sender As Object, e As Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        Dim Y As Single = e.MarginBounds.Top
        Dim LineHeight As Single = TXT_Content.Font.GetHeight(e.Graphics)
        ' A line is printed only if it fits whole above the bottom margin; e.g. margins 100 to
        ' 1000 with 20-unit lines fit 45 lines.
        While PrintLines.Count > 0 And Y + LineHeight <= e.MarginBounds.Bottom
            e.Graphics.DrawString(PrintLines.Dequeue, TXT_Content.Font, Drawing.Brushes.Black, e.MarginBounds.Left, Y)
            Y += LineHeight
        End While
        ' Asks for another page while lines remain.
        e.HasMorePages = PrintLines.Count > 0
    End Sub
End Class
