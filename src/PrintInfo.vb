''' <summary>
''' One report section the print dialog offers (PrintFormatProps): its title, whether it is found
''' by its tab page's Name (else by the page's Text), whether it is offered and selected, and the
''' tab page whose controls are printed.
''' </summary>
Friend Class PrintInfo
    Friend Property Text As String
    Friend Property ShowBasedOnTab As Boolean
    Friend Property Show As Boolean
    Friend Property Selected As Boolean
    Friend Property TabPage As AFTTabPage

    Friend Sub New(ByVal Text As String, ByVal ShowBasedOnTab As Boolean, ByVal Show As Boolean, ByVal Selected As Boolean, ByVal TabPage As AFTTabPage)
        Me.Text = Text
        Me.ShowBasedOnTab = ShowBasedOnTab
        Me.Show = Show
        Me.Selected = Selected
        Me.TabPage = TabPage
    End Sub
End Class
