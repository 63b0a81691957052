' The constructor lays out a two-column grid with captions above the pipe and junction lists, then
' fills each list in index order. That order lets the Workspace Selection rule map list position i
' back to PipeObj(i + 1) or JctObj(i + 1). AllowOnlyObjType hides a column by hiding its list and
' caption and setting its width to 0. Each check button passes one rule to SetChecks, which
' applies it to every item of each visible list. Of the buttons, only OK and Cancel carry a
' DialogResult, so the others leave the window open.
Imports System.Windows.Forms

''' <summary>
''' Picks pipes and junctions by check marks: all, none, the inverse, or those selected on the
''' workspace. The lists hold every pipe and junction in index order (item value = index), so
''' item i is object i + 1. AllowOnlyObjType shows only pipes (objtypePipe, 2) or only
''' junctions (1); 0 shows both. OK returns DialogResult.OK.
''' </summary>
Friend Class SelectSpecial_Form
    Inherits Form

    Friend WithEvents LST_ShowPipes As New AFTCheckedListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False, .CheckOnClick = True}
    Friend WithEvents LST_ShowJcts As New AFTCheckedListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False, .CheckOnClick = True}
    Friend WithEvents BTN_All As New Button With {.Text = "All", .Width = 60}
    Friend WithEvents BTN_None As New Button With {.Text = "None", .Width = 60}
    Friend WithEvents BTN_Invert As New Button With {.Text = "Invert", .Width = 60}
    Friend WithEvents BTN_Workspace As New Button With {.Text = "Workspace Selection", .Width = 130}
    Friend WithEvents BTN_OK As New Button With {.Text = "OK", .Width = 70, .DialogResult = DialogResult.OK}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Width = 70, .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' Row 0 holds the two captions and row 1 the two lists; the AllowOnlyObjType setter finds each
    ''' caption by its cell position.
    ''' </summary>
    Private Lists As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 2}
    Private mvarAllowOnlyObjType As Integer

    ''' <summary>CheckWorkspaceSelection: start with the objects selected on the workspace checked.</summary>
    Friend Sub New(ByVal CheckWorkspaceSelection As Boolean)
        Text = "Select Special"
        Size = New Drawing.Size(520, 460)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        Lists.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        Lists.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        ' The caption row sizes to its label, and the list row takes all the remaining height.
        Lists.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Lists.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Lists.Controls.Add(New Label With {.Text = "Pipes", .AutoSize = True}, 0, 0)
        Lists.Controls.Add(New Label With {.Text = "Junctions", .AutoSize = True}, 1, 0)
        Lists.Controls.Add(LST_ShowPipes, 0, 1)
        Lists.Controls.Add(LST_ShowJcts, 1, 1)
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34}
        Buttons.Controls.AddRange(New Control() {BTN_All, BTN_None, BTN_Invert, BTN_Workspace, BTN_OK, BTN_Cancel})
        ' Buttons is added last, so it docks to the bottom first and Lists fills the space left
        ' above it.
        Controls.Add(Lists)
        Controls.Add(Buttons)
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
        ' The list is filled from index 1 in order, so list position i holds pipe i + 1;
        ' BTN_Workspace_Click relies on this.
        For i As Integer = 1 To MaxPipeIndex
            LST_ShowPipes.AFTListAdd(PipeObj(i).NumberAndName(True, 1, False), i)
        Next
        For j As Integer = 1 To MaxJctIndex
            LST_ShowJcts.AFTListAdd(JctObj(j).NumberAndName(True, 1, False), j)
        Next
        If CheckWorkspaceSelection Then BTN_Workspace.PerformClick()
    End Sub

    Friend Property AllowOnlyObjType As Integer
        Get
            Return mvarAllowOnlyObjType
        End Get
        Set(value As Integer)
            mvarAllowOnlyObjType = value
            'Read from value: a list's Visible stays False until the window shows, which had
            'given both columns no width; a list's caption goes with it
            Dim ShowPipes As Boolean = value <> ComponentData.objtypesEnum.objtypeJct, ShowJcts As Boolean = value <> ComponentData.objtypesEnum.objtypePipe
            LST_ShowPipes.Visible = ShowPipes : Lists.GetControlFromPosition(0, 0).Visible = ShowPipes
            LST_ShowJcts.Visible = ShowJcts : Lists.GetControlFromPosition(1, 0).Visible = ShowJcts
            ' Percent columns share the width in proportion to their values, so with one column at
            ' 0 the other 50 percent column takes the full width.
            Lists.ColumnStyles(0).Width = If(ShowPipes, 50, 0)
            Lists.ColumnStyles(1).Width = If(ShowJcts, 50, 0)
        End Set
    End Property

    Private Sub SetChecks(ByVal Rule As Func(Of AFTCheckedListBox, Integer, Boolean))
        For Each List As AFTCheckedListBox In {LST_ShowPipes, LST_ShowJcts}
            ' A list hidden by AllowOnlyObjType is skipped, so its checks stay as they were.
            If Not List.Visible Then Continue For
            For i As Integer = 0 To List.Items.Count - 1
                List.SetItemChecked(i, Rule(List, i))
            Next
        Next
    End Sub

    Private Sub BTN_All_Click(sender As Object, e As EventArgs) Handles BTN_All.Click
        SetChecks(Function(l, i) True)
    End Sub

    Private Sub BTN_None_Click(sender As Object, e As EventArgs) Handles BTN_None.Click
        SetChecks(Function(l, i) False)
    End Sub

    Private Sub BTN_Invert_Click(sender As Object, e As EventArgs) Handles BTN_Invert.Click
        ' Each item's new state depends only on its own current state, so reading and setting in
        ' one pass inverts every item.
        SetChecks(Function(l, i) Not l.GetItemChecked(i))
    End Sub

    Private Sub BTN_Workspace_Click(sender As Object, e As EventArgs) Handles BTN_Workspace.Click
        ' The object array is chosen by the list; position i maps to object i + 1 because the
        ' lists were filled from index 1 in order.
        SetChecks(Function(l, i) If(l Is LST_ShowPipes, PipeObj(i + 1).Selected, JctObj(i + 1).Selected))
    End Sub
End Class
