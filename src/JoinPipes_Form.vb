Imports System.Windows.Forms

''' <summary>
''' Lists the junctions that can be joined with their neighbouring pipes (JoinManager's table)
''' and joins those checked when the user presses Join; the result is then OK. With
''' OnlyJoinable the junctions that cannot be joined are left out of the list.
''' </summary>
Friend Class JoinPipes_Form
    Inherits Form

    Private Manager As JoinPipes.JoinManager
    Friend WithEvents GRD_Joins As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False}
    Friend WithEvents BTN_Join As New Button With {.Text = "Join", .Width = 80}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Width = 80, .DialogResult = DialogResult.Cancel}
    Private ReadOnly LBL_Note As New Label With {.Dock = DockStyle.Top, .Height = 28, .Padding = New Padding(4, 8, 4, 0),
        .Text = "Transient runtime can be substantially reduced by joining pipes/junctions."}

    Friend Sub New(ByVal JoinManager As JoinPipes.JoinManager, ByVal OnlyJoinable As Boolean)
        Manager = JoinManager
        Text = "Join Pipes/Junctions"
        Size = New Drawing.Size(720, 420)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.AddRange(New Control() {BTN_Cancel, BTN_Join})
        Controls.Add(GRD_Joins)
        Controls.Add(LBL_Note)
        Controls.Add(Buttons)
        CancelButton = BTN_Cancel
        Dim View As New DataView(Manager.Data.JoinTable)
        If OnlyJoinable Then View.RowFilter = "Type <> " & CInt(JoinPipes.JoinManager.JoinType.NotJoinable)
        GRD_Joins.DataSource = View
    End Sub

    Private Sub GRD_Joins_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles GRD_Joins.DataBindingComplete
        ' The junction by its number; its index and its selection and display flags stay the manager's own
        For Each Column As DataGridViewColumn In GRD_Joins.Columns
            Column.ReadOnly = Column.DataPropertyName <> "Join"
            Column.Visible = Not {"Index", "Selected", "Shown"}.Contains(Column.DataPropertyName)
        Next
        GRD_Joins.Columns("Tag").HeaderText = "Junction"
        GRD_Joins.Columns("Type").HeaderText = "Join Type"
        For Each Column In {Tuple.Create("Join", 40), Tuple.Create("Tag", 70), Tuple.Create("Name", 110), Tuple.Create("Details", 300), Tuple.Create("Type", 160)}
            GRD_Joins.Columns(Column.Item1).Width = Column.Item2
        Next
    End Sub

    ' The join type by its name, e.g. "Joinable With Data Loss"
    Private Sub GRD_Joins_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles GRD_Joins.CellFormatting
        If GRD_Joins.Columns(e.ColumnIndex).DataPropertyName = "Type" AndAlso TypeOf e.Value Is Integer Then
            e.Value = System.Text.RegularExpressions.Regex.Replace([Enum].GetName(GetType(JoinPipes.JoinManager.JoinType), e.Value), "(?<=[a-z])(?=[A-Z])", " ")
            e.FormattingApplied = True
        End If
    End Sub

    Private Sub BTN_Join_Click(sender As Object, e As EventArgs) Handles BTN_Join.Click
        GRD_Joins.EndEdit()
        Dim Tags As New List(Of Integer)
        For Each Row As JoinPipesDataSet.JoinTableRow In Manager.Data.JoinTable
            If Row.Join And Row.Type <> JoinPipes.JoinManager.JoinType.NotJoinable Then Tags.Add(Row.Tag)
        Next
        For Each Tag As Integer In Tags
            Manager.ExecuteJoin(Tag)
        Next
        DialogResult = DialogResult.OK
    End Sub
End Class
