''' <summary>
''' The pipe fittings and losses window. Pipe_Mod selects its tab (TAB_Losses)
''' from the kind of loss being edited.
''' </summary>
Friend Class PipeFittingLoss_Form
    Inherits System.Windows.Forms.Form

    Friend WithEvents TAB_Losses As New System.Windows.Forms.TabControl With {.Dock = System.Windows.Forms.DockStyle.Fill}

    Public Sub New()
        Text = "Pipe Fittings & Losses"
        Controls.Add(TAB_Losses)
    End Sub
End Class
