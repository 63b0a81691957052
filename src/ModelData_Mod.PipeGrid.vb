' Fills the model-data pipe grid and the fittings-and-losses grid on the input form, and builds
' the summary text for one pipe's fitting losses in one loss column. FillMDPipeGrid either
' refreshes a single row in place or rebuilds both grids from the sorted pipe list. A rebuild
' shows either one row per pipe for the current scenario, or one row per ancestor scenario level
' once the pipe has appeared in that lineage. Each grid's RowData ties a row back to a pipe index.
' The shared AddLossCats, AddLossTypes and NumUniqueAddLoses values set during a rebuild define
' the loss columns, and PipeLossCellString reads them per column.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Xml.Serialization
Imports DevExpress.Utils
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraGrid

Partial Module ModelData_Mod

#Region "PipeGrid"
    ''' <summary>
    ''' A positive RowFill refreshes only that pipe grid row and its matching loss row, then exits
    ''' early. Zero or less rebuilds both grids. The single-row path also falls through to a full
    ''' rebuild when DidAddLossesChange reports that the pipe's added losses changed, because the
    ''' loss columns may then differ. RowFill is ByRef but is not reassigned here.
    ''' </summary>
    Friend Sub FillMDPipeGrid(ByRef RowFill As Integer)
        Dim PipeData As String, ScenarioData As String, ScenarioTotalPipeData As String, ScenarioList As String, PipeListData As String
        Dim thisScenario As Scenario, ScenarioIndex As Integer, PipeIndex As Integer, ScenarioPipeIndex As Integer, LineData As Integer
        Dim ColNum As Integer, ColFill As Integer, GridRow As Integer
        Dim PipeRowIndex As Integer, AddLossGridIndex As Integer, RowAdded As Boolean, UseColor As System.Drawing.Color
        Dim ScenarioDataValue As Integer, AddedRow As Boolean, LossRowAdded As Boolean

        ' Error skipping is turned on only in EXE_Mode. Otherwise any runtime error escapes to the
        ' caller with the grids still hidden.
        If EXE_Mode Then On Error Resume Next
        ' All four controls are hidden while they are refilled. Only the pipe and loss grids are
        ' shown again below. If a rebuild produces no pipe rows, the pipe grid stays hidden.
        FORMInput.GRD_PipeInput.Visible = False
        FORMInput.GRD_PipeLossInput.Visible = False
        FORMInput.LST_PipeDetail.Visible = False
        FORMInput.GRD_PipeElevation.Visible = False
        If RowFill > 0 Then
            ' RowData on an existing pipe row holds the real pipe index, so the refreshed row is
            ' filled from the actual pipe object, not from the temporary object in slot 0.
            PipeIndex = FORMInput.GRD_PipeInput.RowData(RowFill)
            Select Case MDPref.MDDisplayType
                Case MDDisplayTypeEnum.mddisplaytypeCurrentOnly
                    PipeObj(PipeIndex).FillMDGrid(RowFill, FORMInput.GRD_PipeInput, "")
                    SetGridCellAlignment(FORMInput.GRD_PipeInput, TextAlignEnum.CenterBottom, RowFill, 0)
                Case MDDisplayTypeEnum.mddisplaytypeAncentors
                    PipeObj(PipeIndex).FillMDGrid(RowFill, FORMInput.GRD_PipeInput, ScenarioMgr.ActiveScenario.Name)
                    SetGridCellAlignment(FORMInput.GRD_PipeInput, TextAlignEnum.LeftBottom, RowFill, 0)
                    ColNum = RowFill
                    With FORMInput.GRD_PipeInput
                        If MDPref.NumScenarioColors > 0 Then
                            ' The last entry of ScenarioColors is used as the colour of the
                            ' current scenario's row. Column 0 is left uncoloured by the call
                            ' below.
                            UseColor = MDPref.ScenarioColors(MDPref.NumScenarioColors)
                        Else
                            UseColor = FORMInput.GRD_PipeInput.BackColor
                        End If
                        SetGridCellColor(FORMInput.GRD_PipeInput, UseColor, ColNum, 1, ColNum, .Cols - 1)
                        ' The separating border is skipped on the grid's last row.
                        If ColNum < .Rows - 1 Then FORMInput.GRD_PipeInput.DrawBottomBorder(ColNum, 0, ColNum, .Cols - 1, 1)
                    End With
            End Select
            'Find fitting loss grid row
            GridRow = GridRowForObjIndex(FORMInput.GRD_PipeLossInput, PipeIndex, 1)
            ' ColNum is reused here as the loss grid row, or 0 when the pipe has no loss row. The
            ' loss grid is updated only when a matching row exists.
            ColNum = GridRow
            If DidAddLossesChange(PipeIndex) Then
            Else
                With FORMInput.GRD_PipeLossInput
                    If ColNum > 0 Then
                        Select Case MDPref.MDDisplayType
                            Case MDDisplayTypeEnum.mddisplaytypeCurrentOnly
                                If PipeObj(PipeIndex).AddLossObj.NumAddLosses > 0 Then
                                    FillMDPipeLossGrid(ColNum, PipeIndex, "", System.Drawing.Color.White, AddedRow)
                                Else
                                    ' Under current-only display, a pipe whose losses are now
                                    ' empty loses its loss row. The ancestor display instead keeps
                                    ' the row and only recolours it.
                                    FORMInput.GRD_PipeLossInput.RemoveItem(ColNum)
                                End If
                            Case MDDisplayTypeEnum.mddisplaytypeAncentors
                                If PipeObj(PipeIndex).AddLossObj.NumAddLosses > 0 Then
                                    'Only fill grid if there is actual data to show
                                    FillMDPipeLossGrid(ColNum, PipeIndex, ScenarioMgr.ActiveScenario.Name, System.Drawing.Color.White, AddedRow)
                                End If
                                With FORMInput.GRD_PipeLossInput
                                    'Add Bottom Border
                                    If MDPref.NumScenarioColors > 0 Then
                                        UseColor = MDPref.ScenarioColors(MDPref.NumScenarioColors)
                                    Else
                                        UseColor = FORMInput.GRD_PipeLossInput.BackColor
                                    End If
                                    SetGridCellColor(FORMInput.GRD_PipeLossInput, UseColor, ColNum, 1, ColNum, .Cols - 1)
                                    .Row = ColNum : .Col = 0
                                    If ColNum < .Rows - 1 Then
                                        .DrawBottomBorder(ColNum, 1, ColNum, .Cols - 1, 1)
                                    End If
                                End With

                        End Select
                    End If
                End With
                ' The rest of the single-row path repeats the end of a full rebuild: it refreshes
                ' the detail list, marks changes, re-docks and shows both grids, and resizes the
                ' columns.
                FillMDPipeDetail()
                If MDPref.DataChangeType > 0 And MDPref.MDDisplayType = MDDisplayTypeEnum.mddisplaytypeAncentors Then
                    'Show changes
                    ShowDataChangesOnGrid(FORMInput.GRD_PipeInput, (RowFill), UseColor)
                    If ColNum > 0 Then ShowDataChangesOnGrid(FORMInput.GRD_PipeLossInput, (ColNum), UseColor)
                End If
                FORMInput.TAB_Pipes.Controls.Add(FORMInput.GRD_PipeInput)
                FORMInput.GRD_PipeInput.Dock = DockStyle.Fill
                FORMInput.GRD_PipeInput.Visible = True
                FORMInput.TAB_FittingsAndLosses.Controls.Add(FORMInput.GRD_PipeLossInput)
                FORMInput.GRD_PipeLossInput.Dock = DockStyle.Fill
                FORMInput.GRD_PipeLossInput.Visible = True
                FORMInput.GRD_PipeInput.AutoSizeCols()
                FORMInput.GRD_PipeLossInput.AutoSizeCols()
                Exit Sub
            End If
        End If
        ColFill = 5
        ' The pipe grid is reduced to a single header row. Its column count comes from
        ' GeneralPipeDataObj, so every pipe row has the same parameter layout.
        FORMInput.GRD_PipeInput.Clear()
        FORMInput.GRD_PipeInput.InitAFTGrid(FORMInput.Name, True)
        ScenarioDataValue = ScenarioMgr.Generation
        GridRow = 0
        With FORMInput.GRD_PipeInput
            .Rows = 1
            .Cols = GeneralPipeDataObj.NumMDParams + 1
            .InitAFTGrid(FORMInput.Name, True)
        End With
        ' SetAddLossInfo must run before the loss grid is sized, because it sets
        ' NumUniqueAddLoses, which becomes the loss grid's column count.
        SetAddLossInfo(True) 'This will identify the different column groupings for data on FORMInput.GRD_PipeLossInput
        With FORMInput.GRD_PipeLossInput
            .Clear()
            .Rows = 1
            .Cols = NumUniqueAddLoses
            .InitAFTGrid(FORMInput.Name, True)
        End With
        GeneralPipeDataObj.ResetMDGridSize(FORMInput.GRD_PipeInput)
        'OK - start filling rows
        PipeObj(0) = Nothing
        ' Slot 0 of PipeObj is replaced with a fresh object flagged as temporary. In the ancestor
        ' display, each scenario level's merged data is parsed into it, and both grids are filled
        ' from index 0, so real pipes are left untouched.
        PipeObj(0) = New Pipe_Cls
        PipeObj(0).ThisIsATempObj = True
        ' FullPath of the current scenario is split segment by segment in the ancestor loop below,
        ' from the root down to the current scenario.
        ScenarioTotalPipeData = ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).FullPath
        For PipeIndex = 1 To MaxPipeIndex
            ' PipeSortedListForInput.Values is zero-based while PipeIndex runs from 1, hence the
            ' offset. PipeRowIndex is the real pipe index in display order.
            PipeRowIndex = PipeSortedListForInput.Values(PipeIndex - 1)
            ScenarioList = "" : RowAdded = False : LossRowAdded = False
            LineData = 1
            If PipeObj(PipeRowIndex).ShowInModelData Then
                Select Case MDPref.MDDisplayType
                    Case MDDisplayTypeEnum.mddisplaytypeCurrentOnly
                        'Ignore scenario base data
                        PipeRowIndex = PipeSortedListForInput.Values(PipeIndex - 1)
                        GridRow += 1
                        ' Passing row 0 to both fill calls appears to append a new row rather than
                        ' overwrite one. The loss row is kept and tagged with the pipe index only
                        ' when AddedRow reports that it received data; otherwise the trailing row
                        ' is removed.
                        PipeObj(PipeRowIndex).FillMDGrid(0, FORMInput.GRD_PipeInput, "")
                        FillMDPipeLossGrid(0, PipeRowIndex, "", System.Drawing.Color.White, AddedRow)
                        With FORMInput.GRD_PipeLossInput
                            If AddedRow Then
                                .RowData(.Rows - 1) = PipeRowIndex
                            Else
                                'Remove fitting loss grid row
                                .RemoveItem(.Rows - 1)
                            End If
                        End With

                    Case MDDisplayTypeEnum.mddisplaytypeAncentors
                        ' ColNum is reused as the status of GetStringData, where 0 means a path
                        ' segment was read into PipeData. ScenarioData grows one segment per pass.
                        ' For a path of three segments such as root, A and B, it becomes "root",
                        ' then root + separator + A, then the full path, and the loop stops when
                        ' reading fails.
                        GetStringData(ScenarioTotalPipeData, LineData, ColFill, PipeData, ColNum, True)
                        ScenarioData = PipeData
                        Do While ColNum = 0 'No errors ocurred while reading data
                            ScenarioIndex = ScenarioMgr.GetScenarioIndex(ScenarioData)
                            If ScenarioIndex = 0 Then Exit Do 'Error - scenario doesn't exist
                            thisScenario = ScenarioMgr.Scenario(ScenarioIndex)
                            ' A return of -1 means this scenario level holds no entry for the
                            ' pipe. Once any level has held one, RowAdded stays True, so every
                            ' deeper level also gets a row built from the merged ScenarioList
                            ' data. For example, a pipe first defined in A gives rows for A and B,
                            ' but none for root.
                            ScenarioPipeIndex = thisScenario.FindObjIndexInScenarioList(2, PipeObj(PipeRowIndex).Number, 0)
                            If ScenarioPipeIndex > -1 Then
                                RowAdded = True
                                PipeListData = thisScenario.ScenarioPipeListData(ScenarioPipeIndex, False)
                                ScenarioList = ScenarioMgr.BuildPipeScenarioData(4,
                                    ScenarioList, PipeListData, thisScenario.Name, False, appNumbers.appNumberCurrent, 0)
                            End If
                            If RowAdded Then
                                PipeObj(0).ParseData(ScenarioList, appNumbers.appNumberCurrent, 0)
                                GridRow += 1
                                PipeObj(0).FillMDGrid(0, FORMInput.GRD_PipeInput, PipeData)
                                ' Ancestor rows are tagged 0. After the loop, only the pipe's last
                                ' row (the current scenario) is retagged with PipeRowIndex, so
                                ' only that row maps back to the real pipe.
                                FORMInput.GRD_PipeInput.RowData(GridRow) = 0
                                If MDPref.NumScenarioColors > 0 Then
                                    With FORMInput.GRD_PipeInput
                                        ' The colour depends on the scenario path and the
                                        ' manager's Generation. An empty colour falls back to the
                                        ' grid's background.
                                        UseColor = GetScenarioColorToUse(ScenarioData, ScenarioDataValue)
                                        If UseColor.IsEmpty Then UseColor = FORMInput.GRD_PipeInput.BackColor
                                        SetGridCellColor(FORMInput.GRD_PipeInput, UseColor, GridRow, 1, GridRow, .Cols - 1)
                                    End With
                                Else
                                    UseColor = System.Drawing.Color.Empty
                                End If
                            End If
                            thisScenario = Nothing
                            'Is there is a fitting loss data at this node?
                            If RowAdded Then
                                'This code checks the the pipe with a Pipe Fitting Loss
                                FillMDPipeLossGrid(0, 0, PipeData, UseColor, AddedRow)
                                LossRowAdded = LossRowAdded Or AddedRow
                            End If
                            GetStringData(ScenarioTotalPipeData, LineData, ColFill, PipeData, ColNum, True)
                            ScenarioData &= ScenarioMgr.ScenarioPathSeparator & PipeData
                        Loop
                        FORMInput.GRD_PipeInput.RowData(GridRow) = PipeRowIndex
                        If PipeIndex <> MaxPipeIndex Then
                            With FORMInput.GRD_PipeInput
                                'Add Bottom Border
                                .DrawBottomBorder(GridRow, 0, GridRow, .Cols - 1, 1)
                            End With
                        End If
                        With FORMInput.GRD_PipeLossInput
                            If LossRowAdded Then
                                .RowData(.Rows - 1) = PipeRowIndex
                                If PipeIndex <> MaxPipeIndex Then
#Disable Warning BC42016 ' Conversion from 'Integer' to 'Short' may cause loss of significant digits.
                                    .DrawBottomBorder(.Rows - 1, 0, .Rows - 1, .Cols - 1, 1)
#Enable Warning BC42016 ' Conversion from 'Integer' to 'Short' may cause loss of significant digits.
                                End If
                            Else
                                'Remove fitting loss grid row
                                AddLossGridIndex = .Rows - 1
                                ' When no level produced loss data, rows are removed from the
                                ' bottom until reaching one tagged with a pipe index or the
                                ' header. This removes only this pipe's untagged rows. The
                                ' previous pipe's last row always carries a positive tag, so it
                                ' stops the loop.
                                Do Until AddLossGridIndex = 0 Or .RowData(AddLossGridIndex) > 0
                                    .RemoveItem(AddLossGridIndex)
                                    AddLossGridIndex -= 1
                                Loop
                            End If
                        End With
                End Select
            End If
        Next PipeIndex
        ' A GridRow of 0 means no pipe was shown, so headers and formatting are skipped.
        If GridRow = 0 Then
            FORMInput.GRD_PipeInput.Visible = False
        Else
            GeneralPipeDataObj.LoadMDHeader(FORMInput.GRD_PipeInput)
            With FORMInput.GRD_PipeInput
                .RowHeight(-1) = 15
                .RowHeight(0) = 29
                If .Rows > 1 Then
                    'Set Vertical Measurement and Tag Columns to left align for Multiple Scenario which descripancies
                    If MDPref.MDDisplayType = MDDisplayTypeEnum.mddisplaytypeAncentors Then
                        ' In the ancestor display, column 0 holds scenario names, so it is left
                        ' aligned. In the current-only display it is centred.
                        SetGridColAlignment(FORMInput.GRD_PipeInput, TextAlignEnum.LeftBottom, 0, 1, CType(-1, TextAlignEnum))
                        .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftBottom
                    Else
                        SetGridColAlignment(FORMInput.GRD_PipeInput, TextAlignEnum.CenterBottom, 0, 1, CType(-1, TextAlignEnum))
                        .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom
                    End If
                End If
                .AutoSizeCols()
                ' Selection is cleared with -1, and the view is scrolled back to the first data
                ' row and column.
                .Row = -1 : .Col = -1
                .TopRow = 1 : .LeftCol = 1
            End With

            'Set Fitting Loss Headers
            With FORMInput.GRD_PipeLossInput
                FillPipeLossColHead()
                'Initiate column groupings
                .ColData(0) = 1
                ' Columns 0 and 1 are marked in ColData before RemoveUnusedColumns runs. The loop
                ' below starts at column 2 and leaves these two columns as they are.
                .ColData(1) = 1
                RemoveUnusedColumns(FORMInput.GRD_PipeLossInput, 0)
                For ColNum = 2 To .Cols - 1
                    ' After unused columns are removed, each remaining column's category and type
                    ' are copied from the index stored as data in its header cell, in ascending
                    ' column order. This keeps AddLossCats and AddLossTypes aligned with the
                    ' columns as they now stand, which PipeLossCellString relies on.
                    AddLossCats(ColNum) = AddLossCats(CInt(GetGridCellDataString(FORMInput.GRD_PipeLossInput, 0, ColNum)))
                    AddLossTypes(ColNum) = AddLossTypes(CInt(GetGridCellDataString(FORMInput.GRD_PipeLossInput, 0, ColNum)))
                Next ColNum
                ' NumUniqueAddLoses is reset to the reduced column count, excluding column 0.
                NumUniqueAddLoses = FORMInput.GRD_PipeLossInput.Cols - 1
                .RowHeight(-1) = 15
                .RowHeight(0) = 29
                If .Rows > 1 Then
                    'Set Vertical Measurement and Tag Columns to left align for Multiple Scenario which descripancies
                    If MDPref.MDDisplayType = MDDisplayTypeEnum.mddisplaytypeAncentors Then
                        SetGridColAlignment(FORMInput.GRD_PipeLossInput, TextAlignEnum.LeftBottom, 0, 1, TextAlignEnum.CenterCenter)
                    Else
                        SetGridColAlignment(FORMInput.GRD_PipeLossInput, TextAlignEnum.CenterBottom, 0, 1, TextAlignEnum.CenterCenter)
                    End If
                End If
                .AutoSizeCols()
                .Row = -1 : .Col = -1
                .TopRow = 1 : .LeftCol = 1
            End With
            If MDPref.DataChangeType > 0 And MDPref.MDDisplayType = MDDisplayTypeEnum.mddisplaytypeAncentors Then
                'Show changes
                ShowDataChangesOnGrid(FORMInput.GRD_PipeInput, 0, Nothing)
                ' Both grids are scrolled to the top-left after change marking.
                FORMInput.GRD_PipeInput.TopRow = 0 : FORMInput.GRD_PipeInput.LeftCol = 0
                ShowDataChangesOnGrid(FORMInput.GRD_PipeLossInput, 0, Nothing)
                FORMInput.GRD_PipeLossInput.TopRow = 0 : FORMInput.GRD_PipeLossInput.LeftCol = 0
            End If
            FillMDPipeDetail()
            FillOrHidePipeElevations()
            FORMInput.TAB_Pipes.Controls.Add(FORMInput.GRD_PipeInput)
            FORMInput.GRD_PipeInput.Dock = DockStyle.Fill
            FORMInput.GRD_PipeInput.Visible = True
            FORMInput.TAB_FittingsAndLosses.Controls.Add(FORMInput.GRD_PipeLossInput)
            FORMInput.GRD_PipeLossInput.Dock = DockStyle.Fill
            FORMInput.GRD_PipeLossInput.Visible = True
            ' Tab number 2 is passed to SetPipeGridToTab after both grids are docked in their tab
            ' pages.
            SetPipeGridToTab(2)
        End If
    End Sub

    '***************************************************************************
    'We need this function here because Excel exports does not yet have a
    'solution for this foula and we don't want to lose extra info.
    'The function returns the string to display in the excel cell and returns
    'by reference the equivalent cumulative K value.
    '***************************************************************************
    Public Function PipeLossCellString(ByRef PipeIndex As Integer, Column As Integer, ByRef SumK As Single) As String
        ' Returns an empty string when the column has no matching losses. Returns the count
        ' followed by "(variable)", with SumK set to -1, when any matching item has a dynamic K.
        ' Otherwise it returns the count and the total K formatted as ###0.0#. For example, one
        ' library item with quantity 2 and K 0.3 gives SumK 0.6 and "2 (0.6)".
        Dim n As Integer, cnt As Integer = 0, PipeSumK As Single, thisPipeLoss As PipeFittingLoss
        Dim VariableK As Boolean = False
        SumK = 0
        thisPipeLoss = PipeObj(PipeIndex).AddLossObj
        'each add loss type
        For n = 1 To thisPipeLoss.NumAddLosses
            ' Only loss entries whose category equals this column's category are counted. The type
            ' is then matched by the text for special entries or by the library item type
            ' otherwise.
            If thisPipeLoss(n) = AddLossCats(Column) Then
                ' A category of 0 or a missing library index is handled as a special loss and
                ' matched through its category text. The text is compared with Option Compare Text
                ' in effect, so case does not matter.
                If thisPipeLoss(n) = 0 Or thisPipeLoss.LossIndex(n) = 0 Then
                    If ComponentData.AddLossMgr.GetAddLossCatText(FittingLossItem.addlossCatEnum.addlossCatSpecial, thisPipeLoss.LossID(n)) = AddLossTypes(Column) Then
                        cnt += thisPipeLoss.Quantity(n)
                        ' A special loss adds its calculated K once, not multiplied by Quantity,
                        ' unlike library items below. Its quantity still counts toward cnt.
                        PipeSumK = thisPipeLoss.CalcSpecialAddLoss(n)
                        SumK += PipeSumK
                    End If
                Else
                    If ComponentData.AddLossMgr.AddLossItem(thisPipeLoss.LossIndex(n)).AddLossType = AddLossTypes(Column) Then
                        cnt += thisPipeLoss.Quantity(n)
                        If ComponentData.AddLossMgr.AddLossItem(thisPipeLoss.LossIndex(n)).IsDynamicK Then
                            ' A dynamic-K item contributes only to the count. Once any matching
                            ' item is variable, the result reports "variable" and any fixed K
                            ' summed for other items is dropped.
                            VariableK = True
                        Else
                            PipeSumK = ComponentData.AddLossMgr.AddLossItem(thisPipeLoss.LossIndex(n)).CalcLossForItem(PipeIndex, 0, 0)
                            SumK += thisPipeLoss.Quantity(n) * PipeSumK
                        End If
                    End If
                End If
            End If
        Next n
        thisPipeLoss = Nothing
        ' With no dynamic item, a zero total or zero count returns an empty cell. A column whose
        ' matching items all have K of 0 therefore shows nothing.
        If (SumK = 0 Or cnt = 0) And Not VariableK Then
            Return ""
        ElseIf VariableK Then
            SumK = -1
            Return ToSTR(cnt) & " (variable)"
        Else
            If AddLossCats(Column) = FittingLossItem.addlossCatEnum.addlossCatSpecial Then
                ' The "Additional K" special type shows only the K in brackets. Its count is
                ' omitted from the text.
                If AddLossTypes(Column) = "Additional K" Then
                    Return "(" & Format(SumK, "###0.0#") & ")"
                Else
                    Return ToSTR(cnt) & " (" & Format(SumK, "###0.0#") & ")"
                End If
            Else
                Return ToSTR(cnt) & " (" & Format(SumK, "###0.0#") & ")"
            End If
        End If
    End Function

#End Region

End Module
