Partial Friend Module Junction_Mod

    ''' <summary>
    ''' Marks the sizing tab when the junction takes part in sizing: a cost option above the first
    ''' (CostOption, from 0) or constraints selected. SizingIndex is the option one below it.
    ''' </summary>
    Friend Sub CheckOptimizationOnTab(ByRef TAB_Sizing As AFTTabPage, ByVal SizingIndex As Integer, ByVal CostOption As Integer, ByVal NumConstraints As Integer)
        Dim Title As String = TAB_Sizing.Text.TrimEnd("*"c).TrimEnd()
        TAB_Sizing.Text = If(CostOption > 0 OrElse NumConstraints > 0, Title & " *", Title)
    End Sub

End Module
