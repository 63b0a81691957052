Imports System.Windows.Forms
Imports System.Reflection
Imports Xunit
Imports CodeBase

' Rules that an enum's number or a shared helper's parameters decide, as the first code's callers
' use them.
Public Class EnumRuleTests

    ' Junction type numbers: a reservoir's loss data takes its pipes' K (not the area change's), a
    ' control valve's ValveType 0 is a PRV and 2 an FCV, a standard fluid is no Chempak fluid, a valve
    ' without varying data has no transient data, and a force set kept as type 1 reads back as a Point.
    <Fact>
    Public Sub JunctionAndFluidNumbersDecideTheirCases()
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = GlobalDeclarations.FORMMDI
        Main.Show()
        GlobalDeclarations.ViewerVersion = False
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(2, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(9, GlobalDeclarations.JunctionTypeEnum), 400, 200, 0, False, Nothing, "")
            SolveMod.SetJctLossData(1, True, False)
            Assert.False(SolveMod.JctIsPRV(1))
            GlobalDeclarations.JctObj(2).JControlValve.ValveType = 0
            Assert.True(SolveMod.JctIsPRV(2))
            GlobalDeclarations.JctObj(2).JControlValve.ValveType = 2
            Assert.True(SolveMod.JctIsFCV(2))
            Assert.False(SolveMod.JctIsPRV(2))
            Assert.Equal(0, Solver3.ChempakFluidIndex())
            ' a valve without varying data has no transient data
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(8, GlobalDeclarations.JunctionTypeEnum), 600, 200, 0, False, Nothing, "")
            Assert.False(GlobalDeclarations.JctObj(3).TransientDataExists())

            Dim PointSet As New ForceSet, ReadBack As New ForceSet
            PointSet.ForceSetType = 1
            ReadBack.ParseData(PointSet.BuildData())
            Assert.Equal(CShort(GlobalDeclarations.enumForceSetNodeType.NodeTypePoint), ReadBack.ForceSetType)
            ' a Point set has no To pipe, so two that differ only there are the same set
            ReadBack.ToPipeTag = 5
            Assert.True(PointSet.IsEquivalentTo(ReadBack))
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The check messages and data lists pass one string of lines; each line is an item.
    <Fact>
    Public Sub AddStringArrayToListBoxTakesOneStringALine()
        Using List As New AFTListBox
            CommonControls.AddStringArrayToListBox(List, "Pipe 1 - first" & vbCrLf & vbCrLf & "Pipe 2 - second", True)
            Assert.Equal(2, List.Items.Count)
            Assert.Equal("Pipe 2 - second", List.Items(1).ToString)
        End Using
    End Sub

    ' specifiedOrBetter with the dummy maximum 1 (lessThanOrEqualTo) means greater than 0; a box the
    ' window disables is not checked.
    <Fact>
    Public Sub MagnitudeSpecifiedOrBetterIsGreaterThanZero()
        Dim Failed As Boolean
        CommonControls.CheckParameterMagnitudeAsValue("25", "Tank Area", 0, GlobalDeclarations.magnitudeValueTypeEnum.specifiedOrBetter, 1, GlobalDeclarations.magnitudeValueTypeEnum.lessThanOrEqualTo, False, "", Failed)
        Assert.False(Failed)
        CommonControls.CheckParameterMagnitudeAsValue("0", "Tank Area", 0, GlobalDeclarations.magnitudeValueTypeEnum.specifiedOrBetter, 1, GlobalDeclarations.magnitudeValueTypeEnum.lessThanOrEqualTo, False, "", Failed)
        Assert.True(Failed)
        Using Box As New TextBox With {.Text = "x", .Enabled = False}
            Failed = False
            CommonControls.CheckParameterMagnitude(Box, "Tank Area", 0, GlobalDeclarations.magnitudeValueTypeEnum.specifiedOrBetter, 1, GlobalDeclarations.magnitudeValueTypeEnum.lessThanOrEqualTo, Failed, False)
            Assert.False(Failed)
        End Using
    End Sub

    ' The curve fit windows pass (column, -1) to clean every data row of one column.
    <Fact>
    Public Sub RemoveNonNumericInGridCleansAColumnsRows()
        Dim Grid As New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Grid.Cols = 4 : Grid.Rows = 4 : Grid.FixedRows = 1
        Grid.TextMatrix(0, 2) = "Velocity"
        Grid.TextMatrix(1, 2) = "12a" : Grid.TextMatrix(3, 2) = "3.5 ft/s" : Grid.TextMatrix(1, 3) = "7b"
        CommonControls.RemoveNonNumericInGrid(Grid, 2, -1, 1)
        Assert.Equal("Velocity", Grid.TextMatrix(0, 2))
        Assert.Equal("12", Grid.TextMatrix(1, 2))
        Assert.Equal("3.5", Grid.TextMatrix(3, 2))
        Assert.Equal("7b", Grid.TextMatrix(1, 3))
    End Sub

End Class
