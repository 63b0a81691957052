Imports System.Windows.Forms

''' <summary>
''' Lists the junctions that can be joined with their neighbouring pipes (JoinManager's table)
''' and joins those checked when the user presses Join; the result is then OK. With
''' OnlyJoinable the junctions that cannot be joined are left out of the list.
''' </summary>
Friend Class JoinPipes_Form
    Inherits Form

    Private Manager As JoinPipes.JoinManager
    Friend WithEvents GRD_Joins As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Friend WithEvents BTN_Join As New Button With {.Text = "Join", .Width = 80}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Width = 80, .DialogResult = DialogResult.Cancel}

    Friend Sub New(ByVal JoinManager As JoinPipes.JoinManager, ByVal OnlyJoinable As Boolean)
        Manager = JoinManager
        Text = "Join Pipes/Junctions"
        Size = New Drawing.Size(640, 420)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.AddRange(New Control() {BTN_Cancel, BTN_Join})
        Controls.Add(GRD_Joins)
        Controls.Add(Buttons)
        CancelButton = BTN_Cancel
        Dim View As New DataView(Manager.Data.JoinTable)
        If OnlyJoinable Then View.RowFilter = "Type <> " & CInt(JoinPipes.JoinManager.JoinType.NotJoinable)
        GRD_Joins.DataSource = View
    End Sub

    Private Sub GRD_Joins_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles GRD_Joins.DataBindingComplete
        For Each Column As DataGridViewColumn In GRD_Joins.Columns
            Column.ReadOnly = Column.DataPropertyName <> "Join"
        Next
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
