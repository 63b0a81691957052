Imports System.Reflection
Imports CodeBase
Imports Xunit

Public Class ModelDataTests

    ' A valve's K entered in its window shows in the valve table of the Model Data window, under
    ' its own heading after the columns all junctions have.
    <Fact>
    Public Sub ValveTableShowsTheValvesLoss()
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = GlobalDeclarations.FORMMDI
        Main.Show()
        GlobalDeclarations.ViewerVersion = False
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(8, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Using Frm As New JunctionSpec_Form(8)
                Frm.cCurrentJctIndex = GlobalDeclarations.MaxJctIndex
                Frm.cSetupFormBeforeLoad()
                Frm.Show()
                Frm.Fields(1).TXT_Value.Text = "2.5"
                Frm.BTN_OK.PerformClick()
            End Using
            GetType(MDIMain).GetMethod("tb_Window_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Window_ModelData, Nothing)})
            Dim Grid = GlobalDeclarations.FORMInput.GRDLST_JunctionInput(8)
            Dim Col = Enumerable.Range(0, Grid.Cols).First(Function(C) Grid.TextMatrix(0, C) = "Loss Value")
            Assert.Equal("2.5", Grid.TextMatrix(1, Col))
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

End Class
