' Fills the valve summary page of the output window with one grid row per entry in
' MSValveSumOutput and one column per chosen valve summary parameter. Each column's cell text is
' built first in per-row string buffers, either from text-only values or from numbers formatted
' against the column's largest and smallest absolute values. With SetupOutput the tab page and
' grid are created and rows are added; without it the existing rows are overwritten in place, so a
' setup pass must have run first. Rows may be tinted by scenario and grouped by object, and the
' tab is removed again if no row ends up in the grid.
Option Compare Text

Imports System.Data.OleDb
Imports DevExpress.Data.Filtering
Imports DevExpress.Utils
Imports DevExpress.XtraCharts.Native
Imports DevExpress.XtraSpreadsheet.Model
Imports DevExpress.XtraTab
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.SpectralMeasurements
Partial Module SolveMod

    ''' <summary>
    ''' TimeStep is passed on to the value and row-label lookups. SetupOutput chooses between
    ''' building the grid from scratch and refreshing an existing one.
    ''' </summary>
    Private Sub DispGenVlvData(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        Dim i As Integer
        Dim Item As Integer
        Dim ObjIndex As Integer
        Dim NumMSScenarios As Integer
        Dim MaxVal As Double
        Dim MinVal As Double
        Dim LastMSScenarioID As Integer

        Dim CurOutParamIndex As Integer
        Dim NumOutCols As Integer
        Dim DispColIndex() As Integer
        Dim DispColUnits() As String
        Dim DispCol As Integer
        Dim DisplayItemIndex() As Integer

        Dim j As Integer
        Dim TabIndex As Integer
        Dim strTxt() As String

        Dim val As Double()

        Dim CurUnitIndex As Integer

        Dim GridTextLine As String
        Dim GridTextArray As List(Of System.Text.StringBuilder)

        Dim ShowMS As Boolean
        Dim ShowMSColors As Boolean
        Dim TabsTemp As AFTTab
        Dim NewTabPage As AFTTabPage

        ' Multi-scenario display and scenario colouring go together, except that output read only
        ' from file always shows multi-scenario data but keeps the colour setting.
        If ComponentData.OutputData.MultiScenDisplay = AFTRepeatedGridColorEnum.DisplayGridColorOff Then
            ShowMS = False
            ShowMSColors = False
        Else
            ShowMS = True
            ShowMSColors = True
        End If

        If UseOutputFileOnly Then
            ShowMS = True
        End If

        If MSValveSumOutput.NumItems = 0 Then Exit Sub
        If ComponentData.OutputData.NumValveSumParamsUsed = 0 Then Exit Sub

        FORMMDI.displayStatus("Preparing Output -- Valve Results")
        Application.DoEvents()

        ' The arrays are 1-based, so slot 0 is unused; with 3 parameters in use they hold indexes
        ' 1 to 3.
        ReDim DispColIndex(ComponentData.OutputData.NumValveSumParamsUsed)
        ReDim DispColUnits(ComponentData.OutputData.NumValveSumParamsUsed)

        For DispCol = 1 To ComponentData.OutputData.NumValveSumParamsUsed
            NumOutCols = NumOutCols + 1
            DispColIndex(NumOutCols) = ComponentData.OutputData.DisplayOrderValveSum(DispCol).ParamID
            DispColUnits(NumOutCols) = ComponentData.OutputData.DisplayOrderValveSum(DispCol).OutputDisplayUnits
            ' Records each parameter's grid column back on its display-order entry. Grid column 0
            ' holds the row name, so data column n lands in grid column n.
            ComponentData.OutputData.DisplayOrderValveSum(DispCol).GridColumn = NumOutCols
        Next DispCol


        NumMSScenarios = MSValveSumOutput.NumItems
        If NumMSScenarios = 0 Then Exit Sub

        ReDim DisplayItemIndex(NumMSScenarios)

        ' Maps grid row i (1-based) to the output item, which the value getters receive as
        ' DisplayItemIndex.
        For i = 1 To NumMSScenarios
            DisplayItemIndex(i) = MSValveSumOutput(i)
        Next i

        LastMSScenarioID = NumMSScenarios + 1

        If NumMSScenarios = 0 Then Exit Sub

        GridTextArray = New List(Of System.Text.StringBuilder)

        ' Builds one buffer per row plus an unused buffer at index 0, so buffer i matches grid row
        ' i.
        For i = 0 To NumMSScenarios
            GridTextArray.Add(New System.Text.StringBuilder)
        Next i

        ' Works column by column, and every pass appends one tab-terminated cell to every row
        ' buffer, which keeps the cells of all rows aligned under the same columns.
        For CurUnitIndex = 1 To NumOutCols
            If ComponentData.ValveSumOutputParams(DispColIndex(CurUnitIndex)).TextOnlyOutput Then
                ReDim strTxt(NumMSScenarios)
                Call GetValveSumTextOnlyVars(NumMSScenarios, DisplayItemIndex, strTxt, DispColIndex(CurUnitIndex), -1, -1)
                For i = 1 To NumMSScenarios
                    GridTextArray(i).Append(strTxt(i)).Append(vbTab)
                Next
            Else
                ReDim val(NumMSScenarios)
                Call GetValveSumOutputVars(NumMSScenarios, DisplayItemIndex, val, DispColIndex(CurUnitIndex), DispColUnits(CurUnitIndex), -1, True, TimeStep, ShowMS)
                ' MaxVal and MinVal are found over the whole column, so every number in a column
                ' is formatted with the same span of magnitudes.
                Call Find_MaxMin_AbsoluteValues_In_Array(val, NumMSScenarios, MaxVal, MinVal)
                For i = 1 To NumMSScenarios
                    ' Values at or below the special-output flag threshold are shown as their
                    ' special text instead of a number.
                    If val(i) > GetSpecialOutputFlags(0, True) Then
                        GridTextArray(i).Append(FormattedNumber(val(i), MaxVal, MinVal, ComponentData.OutputData.Digits)).Append(vbTab)
                    Else
                        GridTextArray(i).Append(GetSpecialOutputText(val(i))).Append(vbTab)
                    End If
                Next i
            End If
        Next CurUnitIndex

        Err.Clear()

        ' A new tab page hosts the existing summary grid control and uses the same tag as the
        ' grid.
        If SetupOutput Then
            'create the tabs first and add controls to tabs
            TabsTemp = FORMOutput.TAB_GeneralOutput
            NewTabPage = New AFTTabPage
            With NewTabPage
                .Name = "Valve_Summary"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "Valve Summary", "", "", "", "", "", "")
                .Tag = FORMOutput.GridTagSummary(OutputPageEnum.PAGE_VALVE_SUMMARY)
                .Controls.Add(FORMOutput.GRDLST_Summary(OutputPageEnum.PAGE_VALVE_SUMMARY))
                .BackColor = SystemColors.Control
            End With
            TabsTemp.TabPages.Add(NewTabPage)
            TabsTemp = Nothing
        End If

        With FORMOutput.GRDLST_Summary(OutputPageEnum.PAGE_VALVE_SUMMARY)
            ' Setup empties the grid, leaves only header row 0, and adds one column more than the
            ' parameter count for the name column. With 3 parameters that gives 4 columns.
            If SetupOutput Then
                .Visible = False
                .Clear()
                .Tag = FORMOutput.GridTagSummary(OutputPageEnum.PAGE_VALVE_SUMMARY)
                .Dock = DockStyle.Fill
                .InitAFTGrid(FORMOutput.Name, True)
                ObjIndex = 0
                .Rows = 1
                .Cols = NumOutCols + 1 'Include column for name
            End If

            'Add Rows and fill column zero
            For i = 1 To NumMSScenarios
                If SetupOutput Then
                    ' Row 0 is the header, so each AddItem here becomes grid row i. The name cell
                    ' and the buffered cells are joined with a tab into one delimited line.
                    GridTextLine = GetRowTextWithSpclCondSymbol(ComponentData.objtypesEnum.objtypeValveSummary, i, ShowMS, TimeStep) & vbTab & GridTextArray(i).ToString
                    Dim r As C1.Win.C1FlexGrid.Row = .AddItem(GridTextLine)
                    .InitCellDataStructForRow(i)
                Else
                    ' The refresh path selects row i from column 0 to the last column and writes
                    ' the whole tab-delimited line at once through Clip. This needs row i to exist
                    ' already.
                    .Row = i
                    .RowSel = i
                    .Col = 0
                    .ColSel = NumOutCols
                    .Clip = GetRowTextWithSpclCondSymbol(ComponentData.objtypesEnum.objtypeValveSummary, i, ShowMS, TimeStep) & vbTab & GridTextArray(i).ToString
                End If
                ' RowData holds the row's object index, which the grouping loop below compares
                ' between rows.
                .RowData(i) = MSValveSumOutput.CurrentScenarioObjIndex(i)
            Next i

            'Set Background Colors
            For i = 1 To NumMSScenarios
                ' Only the data columns from 1 to NumOutCols are coloured. The name column keeps
                ' its own style.
                If ShowMSColors Then
                    Call SetGridCellColor(FORMOutput.GRDLST_Summary(OutputPageEnum.PAGE_VALVE_SUMMARY),
                            MSOutputScenarioColor(MSValveSumOutput.MSOutScenIndex(i)), i, 1, i, NumOutCols)
                Else
                    Call SetGridCellColor(FORMOutput.GRDLST_Summary(OutputPageEnum.PAGE_VALVE_SUMMARY),
                            Color.White, i, 1, i, NumOutCols)
                End If
                If ShowMSColors Then
                    ' A new group starts whenever the object index changes from the previous row.
                    ' That row is made a subtotal row with a top border. For RowData 5, 5, 7 this
                    ' marks rows 1 and 3, since ObjIndex starts at 0.
                    If ObjIndex <> .RowData(i) Then
                        .OutlineCol = 0
                        .OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarSimple
                        .IsSubtotal(i) = True
                        .DrawTopBorder(i, 0, i, NumOutCols, 1)
                    Else
                        .IsSubtotal(i) = False
                    End If
                    ObjIndex = CInt(.RowData(i))
                End If
            Next i

            ' Only the header row remains, so there is nothing to show; the tab is dropped and the
            ' method returns before headers are written.
            If .Rows = 1 Then
                'remove tabs
                With FORMOutput
                    CommonControls.RemoveTabFromTabStrip(.TAB_GeneralOutput, "Valve_Summary")
                End With
                Exit Sub
            End If

            'Show Column Headers
            .Row = 0
            .Col = 0
            ' The name column header is two lines, "Jct" and "(Steady)", passed through the
            ' language lookup.
            .TextMatrix(0, 0) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "", "", "") & vbCrLf & "(" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Steady", "", "", "", "", "", "") & ")"
            For j = 1 To NumOutCols
                .Col = j
                .Row = 0
                ' Header text is written only during setup, as one line or three lines depending
                ' on the wrap-headers option. A refresh keeps the existing headers but still
                ' resizes and aligns the columns.
                If (SetupOutput And ComponentData.OutputData.WrapHeaders = AFT_YESNO.No) Then
                    .Text = ComponentData.ValveSumOutputParams(DispColIndex(j)).HeaderText(DispColUnits(j))
                ElseIf (SetupOutput) Then
                    .Text = ComponentData.ValveSumOutputParams(DispColIndex(j)).HeaderText3Lines(DispColUnits(j))
                End If

                Call .AutoSizeCol(j)

                ' Numeric columns and text-only columns get different alignment codes.
                If Not ComponentData.ValveSumOutputParams(DispColIndex(j)).TextOnlyOutput Then
                    Call SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputPageEnum.PAGE_VALVE_SUMMARY),
                          8, j, 1, 3)
                Else
                    Call SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputPageEnum.PAGE_VALVE_SUMMARY),
                          2, j, 1, 3)
                End If
                With ComponentData.ValveSumOutputParams(DispColIndex(j))
                    ' ColData records the unit index of the column's display units, or -1 when the
                    ' parameter has no unit type.
                    If .UnitType >= 0 Then
                        CurOutParamIndex = Units_Mod.GetUnitIndex(.UnitType, DispColUnits(j))
                    Else
                        CurOutParamIndex = -1
                    End If
                End With
                .ColData(j) = CurOutParamIndex
            Next j
            If SetupOutput Then
                If ShowMSColors Then
                    Call SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputPageEnum.PAGE_VALVE_SUMMARY),
                          2, 0, 1, 4)
                Else
                    Call SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputPageEnum.PAGE_VALVE_SUMMARY),
                             5, 0, 1, 4)
                End If
            End If

            If ShowMSColors Then
                Call .AutoSizeCol(0)
                ' With scenario colours on, column 0 gets 20 extra width units after auto-sizing.
                .ColWidth(0) = .ColWidth(0) + 20
            Else
                Call .AutoSizeCol(0)
            End If

            ' Clears the current cell and scrolls to the first data row and column before the grid
            ' is shown again.
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
            .Visible = True
        End With
    End Sub

End Module
