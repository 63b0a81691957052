Imports System.Windows.Forms
Imports System.Reflection
Imports Xunit

Public Class ResultsTests

    ' The compare export reads the tables on the Output window's pages under their page's name,
    ' and names a control it cannot read by that control's own type.
    <Fact>
    Public Sub CompareExportReadsTheOutputPages()
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Main.Show()
        Dim Output = CodeBase.GlobalDeclarations.FORMOutput
        Output.GRD_PipeOutput.Rows = 2
        Output.GRD_PipeOutput.Cols = 2
        Output.GRD_PipeOutput.TextMatrix(1, 1) = "12.5"
        Dim Page As New CodeBase.AFTTabPage With {.Name = "Pipes"}
        Page.Controls.Add(Output.GRD_PipeOutput)
        Page.Controls.Add(New Label With {.Name = "Note"})
        Output.TAB_PipeOutput.TabPages.Add(Page)
        Dim Log As New List(Of String), Lists As New Dictionary(Of String, List(Of String))
        Dim Grids As New Dictionary(Of String, CodeBase.CompareTools.Compare_Export.Model.Grid)
        CodeBase.CompareTools.Tools.GetGrids(Log, Grids, Lists)
        Assert.Equal("12.5", Grids("Pipes").RawCellDataStrings(1)(1))
        Assert.Contains(Log, Function(Line) Line.Contains("'System.Windows.Forms.Label'"))
        Output.ClearFormOutputCtrls(2)
        Main.Close()
        Main.Dispose()
    End Sub

End Class
