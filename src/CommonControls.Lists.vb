Partial Friend Module CommonControls

    ' The index of the item of a list or combo box whose text (or internal name) is Text; -1 when
    ' none. With MatchCase the case counts; with PartialMatch an item starting with Text will do.
    Friend Function Find_ListBox_ListIndex(ByVal List As Object, ByVal Text As String, Optional ByVal MatchCase As Boolean = False, Optional ByVal PartialMatch As Boolean = False) As Integer
        Dim Cmp As StringComparison = If(MatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        Text = If(Text, "").Trim
        For i As Integer = 0 To List.Items.Count - 1
            Dim Item As Object = List.Items(i)
            Dim Names As New List(Of String) From {If(Item?.ToString, "").Trim}
            If TypeOf Item Is AFTListItem Then Names.Add(DirectCast(Item, AFTListItem).Name.Trim)
            For Each Name As String In Names
                If String.Equals(Name, Text, Cmp) OrElse (PartialMatch AndAlso Name.StartsWith(Text, Cmp)) Then Return i
            Next
        Next
        Return -1
    End Function

    ' Selects the item whose text is Text; True when the selection changed.
    Friend Function Change_ListBox_ListIndex(ByVal List As Object, ByVal Text As String, Optional ByVal MatchCase As Boolean = False, Optional ByVal PartialMatch As Boolean = False, Optional ByVal SelectFirstIfNone As Boolean = False) As Boolean
        Dim i As Integer = Find_ListBox_ListIndex(List, Text, MatchCase, PartialMatch)
        If i < 0 AndAlso SelectFirstIfNone AndAlso List.Items.Count > 0 Then i = 0
        If i < 0 OrElse i = List.SelectedIndex Then Return False
        List.SelectedIndex = i
        Return True
    End Function

    ' Makes the form just tall enough to show Ctl with Margin pixels below it.
    Friend Sub SetFormHeight(ByVal Frm As Form, ByVal Ctl As Control, ByVal Margin As Integer)
        Frm.ClientSize = New Size(Frm.ClientSize.Width, Ctl.Bottom + Margin)
    End Sub

    ' Shows or hides a form's control box (the system menu and the buttons of its title bar).
    Friend Sub AddOrRemoveControlBox(ByVal Frm As Form, ByVal Show As Boolean)
        Frm.ControlBox = Show
    End Sub

End Module
