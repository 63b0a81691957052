' The Model Data window (FORMInput): the model's input shown as lists and tables, filled by
' ModelData_Mod (FormInputFillData).
Friend Class ModelData_Form

    'A table for each junction type (1 to 29), put on its tab by FillMDJctGrid
    Friend GRDLST_JunctionInput As New List(Of AFTGrid)
    'Where a junction or pipe window opened from here asks this window to go on closing
    Friend JumpToJctIndex, JumpToPipeIndex As Integer
    Friend ActiveControlLast As Control
    Friend PrintFormat As PrintFormatProps

    Public Sub New()
        InitializeComponent()
        For JctType As Integer = 0 To 29
            GRDLST_JunctionInput.Add(New AFTGrid With {.Name = "GRDLST_JunctionInput" & JctType, .Visible = False})
        Next
        PrintFormat = New PrintFormatProps(Me)
    End Sub

    'Which sections the print and file output offer
    Friend Sub SetupPrintFormatting()
        PrintFormat.Setup(TAB_MDGeneral, TAB_MDPipes, TAB_MDJunctions, Nothing, True)
    End Sub

    Private Sub ModelData_Form_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        FORMMDI.ActiveContentChanged(Me)
    End Sub

    Private Sub ModelData_Form_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If Visible Then ModelData_Mod.ArrangeFormInput()
    End Sub

    Private Sub ModelData_Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'A primary window is hidden, not closed, until the program ends
        If e.CloseReason = CloseReason.UserClosing Then e.Cancel = True : Hide()
    End Sub

    Private Sub Controls_Enter(sender As Object, e As EventArgs) Handles GRD_PipeInput.Enter, GRD_PipeLossInput.Enter, LST_GeneralInput.Enter
        ActiveControlLast = CType(sender, Control)
    End Sub

End Class
