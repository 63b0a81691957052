Imports System.Windows.Forms

''' <summary>
''' Finds a pipe or junction on the workspace by number or name. ShowJump lists them all; the
''' text box narrows the list to those whose number and name hold the text typed. OK sets
''' JumpToPipeIndex or JumpToJctIndex (the other stays 0); Cancel leaves both 0.
''' </summary>
Friend Class FindWkspcObjects_Form
    Inherits Form

    Friend WithEvents TXT_Find As New TextBox With {.Dock = DockStyle.Top}
    Friend WithEvents LST_Objects As New AFTListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Friend WithEvents BTN_OK As New Button With {.Text = "Jump", .Width = 80}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Width = 80, .DialogResult = DialogResult.Cancel}

    Friend JumpToPipeIndex As Integer
    Friend JumpToJctIndex As Integer

    Friend Sub New()
        Text = "Jump to Pipe or Junction"
        Size = New Drawing.Size(360, 420)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.AddRange(New Control() {BTN_Cancel, BTN_OK})
        Controls.AddRange(New Control() {LST_Objects, New Label With {.Text = "Number or name:", .Dock = DockStyle.Top, .Height = 18}, Buttons})
        Controls.Add(TXT_Find)
        Controls.SetChildIndex(TXT_Find, 1)
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
    End Sub

    ''' <summary>Sets the window up to jump from the given window (its owner).</summary>
    Friend Sub ShowJump(ByVal CallingForm As Form)
        JumpToPipeIndex = 0
        JumpToJctIndex = 0
        If CallingForm IsNot Nothing Then StartPosition = FormStartPosition.CenterParent
        FillList()
    End Sub

    ''' <summary>Lists the pipes (value -index) and junctions (value +index) that match the text.</summary>
    Private Sub FillList()
        Dim Find As String = TXT_Find.Text.Trim.ToUpperInvariant
        LST_Objects.BindStart()
        LST_Objects.Items.Clear()
        For i As Integer = 1 To MaxPipeIndex
            Dim Item As String = PipeObj(i).NumberAndName(True, 1, False)
            If Item.ToUpperInvariant.Contains(Find) Then LST_Objects.AFTListAdd(Item, -i)
        Next
        For j As Integer = 1 To MaxJctIndex
            Dim Item As String = JctObj(j).NumberAndName(True, 1, False)
            If Item.ToUpperInvariant.Contains(Find) Then LST_Objects.AFTListAdd(Item, j)
        Next
        LST_Objects.BindEnd()
        If LST_Objects.Items.Count > 0 Then LST_Objects.SelectedIndex = 0
    End Sub

    Private Sub TXT_Find_TextChanged(sender As Object, e As EventArgs) Handles TXT_Find.TextChanged
        FillList()
    End Sub

    Private Sub Accept(sender As Object, e As EventArgs) Handles BTN_OK.Click, LST_Objects.DoubleClick
        If LST_Objects.SelectedIndex < 0 Then Exit Sub
        Dim Value As Integer = LST_Objects.AFTListSelectedValue
        JumpToPipeIndex = If(Value < 0, -Value, 0)
        JumpToJctIndex = If(Value > 0, Value, 0)
        DialogResult = DialogResult.OK
    End Sub
End Class
