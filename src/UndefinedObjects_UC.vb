Imports System.Windows.Forms

''' <summary>
''' Lists the pipes and junctions whose data is not yet complete (not Defined). It sits in a panel
''' of the workspace, which BarBTN_Close hides, or in the Analysis Setup window
''' (AnalysisSetupUsage), where the caller hides the close button. Refresh re-reads the model.
''' </summary>
Friend Class UndefinedObjects_UC
    Inherits UserControl

    Friend AnalysisSetupUsage As Boolean
    Friend WithEvents LST_Undefined As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Friend WithEvents BarBTN_Close As New DevExpress.XtraBars.BarButtonItem With {.Caption = "Close"}
    Friend WithEvents BTN_Refresh As New Button With {.Text = "Refresh", .Dock = DockStyle.Bottom}
    Friend WithEvents BTN_Close As New Button With {.Text = "Close", .Dock = DockStyle.Bottom}

    Friend Sub New()
        Controls.Add(LST_Undefined)
        Controls.Add(BTN_Refresh)
        Controls.Add(BTN_Close)
    End Sub

    Private Sub UndefinedObjects_UC_Load(sender As Object, e As EventArgs) Handles Me.Load
        BTN_Close.Visible = BarBTN_Close.Visibility <> DevExpress.XtraBars.BarItemVisibility.Never
        FillList()
    End Sub

    Friend Sub FillList()
        LST_Undefined.Items.Clear()
        For i As Integer = 1 To MaxPipeIndex
            If Not PipeObj(i).Defined Then LST_Undefined.Items.Add(PipeObj(i).NumberAndName(True, 1, False))
        Next
        For j As Integer = 1 To MaxJctIndex
            If Not JctObj(j).Defined Then LST_Undefined.Items.Add(JctObj(j).NumberAndName(True, 1, False))
        Next
        If LST_Undefined.Items.Count = 0 Then LST_Undefined.Items.Add("All pipes and junctions are defined.")
    End Sub

    Private Sub BTN_Refresh_Click(sender As Object, e As EventArgs) Handles BTN_Refresh.Click
        FillList()
    End Sub

    Private Sub CloseMe(sender As Object, e As EventArgs) Handles BTN_Close.Click
        Visible = False
    End Sub

    Private Sub BarBTN_Close_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarBTN_Close.ItemClick
        Visible = False
    End Sub
End Class
