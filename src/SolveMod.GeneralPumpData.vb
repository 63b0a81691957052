' Fills two tabs of the general output: a pulsation summary list and a pump summary grid.
' DispGenPFAData can add a tab page that hosts the PFA list. It then rewrites the list as a header
' line, followed by the MessageManager summary and then the GeneralPFAInfo text. DispGenPumpData
' drops the flow, head and fraction parameters when no viscous pump correction exists. It builds
' one tab-delimited text row per MSPumpSumOutput item, then either sizes and fills the grid or
' rewrites existing rows through Clip. Headers, alignment, per-column unit indexes and an optional
' results diagram column are applied afterwards. SetupOutput True means a first build that creates
' the tab and sizes the grid; False only rewrites cell contents, so the grid must already have
' matching rows and columns.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports System.Text


Partial Module SolveMod


#Region " Variables "

    '                                 ' Otherwise they would all have to have an optional that we pass and then they have to check it every time.
#End Region


#Region " Display Results "

    '**************************************************************************************************
    '   DispGenPFAData
    '           Description:
    '               Displays pulsation/inducement results under "Pulsation Summary" tab of the general
    '               output. Also displays general compressor data.
    '               Called by DisplayOutput
    '**************************************************************************************************
    Private Sub DispGenPFAData(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        Dim OutputString As String
        Dim TAB As AFTTab
        Dim TPage As AFTTabPage

        ' DoEvents lets the status bar repaint before the list is rebuilt.
        FORMMDI.displayStatus("Preparing Output -- PFA Results")
        Windows.Forms.Application.DoEvents()

        ' Only a first build creates the tab page and moves the list onto it; a refresh reuses the
        ' page and only rewrites the list items.
        If SetupOutput Then
            'setup "Pulsation Summary" tab on general output
            TAB = FORMOutput.TAB_GeneralOutput
            TPage = New AFTTabPage
            With TPage
                .Name = "Pulsation_Summary"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pulsation Summary")
                .Tag = "Pulsation Summary"
                ' Adding LST_PFA to the page's Controls makes the page its parent, and the Fill
                ' dock set below makes it cover the page.
                .Controls.Add(FORMOutput.LST_PFA)
                .BackColor = SystemColors.Control
            End With
            FORMOutput.LST_PFA.Dock = DockStyle.Fill
            TAB.TabPages.Add(TPage)
        End If

        ' The list is cleared first so a refresh does not append to earlier lines; the header
        ' line, the message summary and the general info are then added in that order.
        FORMOutput.LST_PFA.Items.Clear()
        OutputString = "***** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "Checking API 674 Pulsation and Pressure Limits") & " *****"
        FORMOutput.LST_PFA.Items.Add(OutputString)
        MessageManager.displayPulsationSummary(FORMOutput.LST_PFA)
        GeneralPFAInfo(FORMOutput.LST_PFA, True)

    End Sub

    '**************************************************************************************************
    '   DispGenPumpData
    '           Description:
    '               Displays pump specific data under "Pump Summary" tab of the general
    '               output. This data comes from pumpsum, and sometimes from output file solutions.
    '   Called By:
    '               DisplayOutput  -- general output (control .frm)
    '               DisplayScenario  -- pump code output (pump .frm)
    '               CreatePumpTab  -- standalone control code
    '           
    '**************************************************************************************************
    Private Sub DispGenPumpData(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        Dim NumRows As Integer
        Dim i0 As Integer
        Dim Col As Integer
        Dim k As Integer
        Dim Max As Double
        Dim Min As Double
        Dim jct As Integer = 0
        Dim jcV As Integer
        Dim paramEnum() As GlobalDeclarations.pumpsumOutputEnum
        Dim UnitTypeString() As String
        Dim UnitTypeIndex As Integer
        Dim ViscPumpCorExist As Boolean
        Dim sText() As String
        Dim sOutput() As Double
        Dim Rng() As Integer 'index array
        Dim RowText As StringBuilder()
        ' Treated as a count of extra grid columns: it is added to column indexes, so when it is 1
        ' the diagram column is column 1 and every parameter column shifts right by one.
        Dim ResultsDiagCols As Integer = ComponentData.OutputData.ShowResultsDiagCol
        Dim CurColor As System.Drawing.Color
        Dim UseScenarioColor As Boolean
        Dim AllScenarios As Boolean
        Dim UseMultipleScens As Boolean
        Dim LastScenPC As Integer

        ' Only the single-scenario setting keeps UseMultipleScens False, and UseOutputFileOnly
        ' forces both AllScenarios and UseMultipleScens on regardless of that setting.
        If Not ComponentData.OutputData.MultiScenDisplay = GlobalDeclarations.MultiScenDisplayEnum.Single Then
            UseScenarioColor = False 'turning off multiscen display by default
            UseMultipleScens = True
            AllScenarios = False
        Else
            UseMultipleScens = False
            UseScenarioColor = False
            AllScenarios = False
        End If
        If UseOutputFileOnly Then
            AllScenarios = True
            UseMultipleScens = True
        End If

        ' Returning here happens before any tab is created, so no Pump Summary tab appears when
        ' there are no pumps or no selected parameters.
        If ComponentData.NumberOfComponentTypes(ComponentData.objtypesEnum.objtypePump) = 0 Then Exit Sub
        If ComponentData.OutputData.NumPumpSumParamsUsed = 0 Then Exit Sub


        FORMMDI.displayStatus(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Preparing Output") & " -- " & _
                                LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pump") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Results"))
        Windows.Forms.Application.DoEvents()
        'Determine if pump viscosity correction is done
        UpdateViscConst(True, 0)
        ViscPumpCorExist = ViscousPumpCorrectionsExist(0)


        ' Both arrays are sized to every used parameter and are 1-based, but only the first jct
        ' slots are filled. For example, with 5 parameters that include Flow and Head and no
        ' viscous correction, jct ends at 3 and the kept parameters fill slots 1 to 3 in display
        ' order.
        ReDim paramEnum(ComponentData.OutputData.NumPumpSumParamsUsed) 'enum indexed
        ReDim UnitTypeString(ComponentData.OutputData.NumPumpSumParamsUsed)
        For jcV = 1 To ComponentData.OutputData.NumPumpSumParamsUsed
            Select Case ComponentData.OutputData.DisplayOrderPumpSum(jcV).ParamID
                Case GlobalDeclarations.pumpsumOutputEnum.P_Flow, GlobalDeclarations.pumpsumOutputEnum.P_FracModDes, GlobalDeclarations.pumpsumOutputEnum.P_Head
                    If ViscPumpCorExist Then
                        jct = jct + 1
                        paramEnum(jct) = ComponentData.OutputData.DisplayOrderPumpSum(jcV).ParamID
                        UnitTypeString(jct) = ComponentData.OutputData.DisplayOrderPumpSum(jcV).OutputDisplayUnits
                        ' GridColumn records the parameter's position among the kept columns,
                        ' before the diagram offset; 0 marks a parameter that is not shown.
                        ComponentData.OutputData.DisplayOrderPumpSum(jcV).GridColumn = jct
                    Else
                        ComponentData.OutputData.DisplayOrderPumpSum(jcV).GridColumn = 0
                    End If

                Case Else  ' includes the remaining params for output, like P_MinFlow
                    jct = jct + 1
                    paramEnum(jct) = ComponentData.OutputData.DisplayOrderPumpSum(jcV).ParamID
                    UnitTypeString(jct) = ComponentData.OutputData.DisplayOrderPumpSum(jcV).OutputDisplayUnits
                    ComponentData.OutputData.DisplayOrderPumpSum(jcV).GridColumn = jct
            End Select
        Next jcV

        'do output here! ** one per multiscenario for 'pick list** of this code (if not artifical scenario)


        NumRows = MSPumpSumOutput.NumItems
        ' Rng copies the item indexes 1-based so the Get routines can read them by row number.
        If NumRows = 0 Then Exit Sub
        ReDim Rng(NumRows) 'will hold first NumRows elements of PumpObjectID_Ar()  
        For i0 = 1 To NumRows
            Rng(i0) = MSPumpSumOutput(i0)
        Next i0

        ' Col is used as the grid row count: row 0 for headers plus one row per item, so 3 pumps
        ' give 4 rows.
        Col = NumRows + 1

        If Col <= 1 Then
            Exit Sub
        End If
        ' SuspendLayout is paired with ResumeLayout both at the normal end and in the early exit
        ' for an empty grid.
        FORMOutput.GRDLST_Summary(1).SuspendLayout()
        ReDim RowText(NumRows)

        ' One builder per grid row; rows are numbered from 1 to match grid rows, with slot 0
        ' unused by the row loops.
        For i0 = 0 To NumRows
            RowText(i0) = New StringBuilder
        Next i0
        ' A leading tab reserves the diagram cell, so the parameter text starts one cell further
        ' right once the row label is inserted.
        If ResultsDiagCols = 1 Then
            For i0 = 1 To NumRows
                RowText(i0).Append(ControlChars.Tab)
            Next
        End If

        '*********** Store row text
        For k = 1 To jct
            ' Text-only parameters are fetched as strings; all others come back as numbers and
            ' need formatting.
            If ComponentData.PumpSumOutputParams(paramEnum(k)).TextOnlyOutput Then
                ReDim sText(NumRows)
                GetPumpSumTextOnlyVars(NumRows, Rng, sText, paramEnum(k), -1)
                For i0 = 1 To NumRows
                    RowText(i0).Append(sText(i0)).Append(ControlChars.Tab)
                Next i0
            Else  'time variable output
                ReDim sOutput(NumRows)
                Call GetPumpSumOutputVars(NumRows, Rng, sOutput, paramEnum(k), UnitTypeString(k), 0, ViscPumpCorExist, True, TimeStep, UseMultipleScens)

                ' The column's absolute maximum and minimum are passed to FormattedNumber, so each
                ' value is formatted against the range of its whole column.
                Find_MaxMin_AbsoluteValues_In_Array(sOutput, NumRows, Max, Min)
                For i0 = 1 To NumRows
                    ' Values at or below the GetSpecialOutputFlags threshold are flag codes, not
                    ' results, and are shown as text from GetSpecialOutputText.
                    If sOutput(i0) > GetSpecialOutputFlags() Then
                        RowText(i0).Append(FormattedNumber(sOutput(i0), Min, Max, ComponentData.OutputData.Digits)).Append(ControlChars.Tab)
                    Else
                        RowText(i0).Append(GetSpecialOutputText(sOutput(i0))).Append(ControlChars.Tab)
                    End If
                Next i0

            End If


            '*******************************************************
        Next k
        ' Resets the Visual Basic Err object before the grid work starts.
        Err.Clear()


        If SetupOutput Then
            'setup tab for pump summary
            Dim TAB As AFTTab = FORMOutput.TAB_GeneralOutput
            Dim TPage As New AFTTabPage
            With TPage
                .Name = "Pump_Summary"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Pump Summary")
                ' The page and the grid both carry GridTagSummary(1) as their Tag.
                .Tag = FORMOutput.GridTagSummary(1)
                .Controls.Add(FORMOutput.GRDLST_Summary(1))
                FORMOutput.GRDLST_Summary(1).Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
                .BackColor = SystemColors.Control
            End With
            TAB.TabPages.Add(TPage)
        End If
        With FORMOutput.GRDLST_Summary(1)
            If SetupOutput Then
                .Visible = False
                .Clear()
                .Tag = FORMOutput.GridTagSummary(1)
                .Dock = DockStyle.Fill
                .InitAFTGrid(FORMOutput.Name, True)
                ' Columns are the label column, then the diagram column if any, then the jct
                ' parameters: jct 3 with the diagram gives 5 columns, numbered 0 to 4.
                .Rows = Col   'row 1 is current object sizing sol for summary 
                .Cols = jct + 1 + ResultsDiagCols 'set cols here
            End If
            LastScenPC = 0
            'put values in grid***********************************************************

            For i0 = 1 To NumRows
                If SetupOutput Then
                    'insert column that lists jct
                    RowText(i0).Insert(0, GetRowTextWithSpclCondSymbol(ComponentData.objtypesEnum.objtypePumpSummary, i0, AllScenarios, TimeStep) + ControlChars.Tab)
                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, i0, 0, i0, .Cols - 1) = RowText(i0).ToString
                    .InitCellDataStructForRow(i0)
                Else
                    ' On a refresh, columns 0 to jct+ResultsDiagCols (the last column) are
                    ' selected and Clip is set, which also splits the text on tabs; grid rows here
                    ' run from 1, below the header row.
                    .Row = i0     'write row - index of first visible flex grid row is zero, but is 1 for this object
                    .RowSel = i0  'hightlight entire row 
                    .Col = 0
                    .ColSel = jct + ResultsDiagCols  'write entire row first (ignoring the summary page results diagram button column)
                    .Clip = GetRowTextWithSpclCondSymbol(ComponentData.objtypesEnum.objtypePumpSummary, i0, AllScenarios, TimeStep) + ControlChars.Tab + RowText(i0).ToString
                End If
                ' RowData keeps each row's current scenario object index, which the outline pass
                ' compares between consecutive rows.
                .RowData(i0) = MSPumpSumOutput.CurrentScenarioObjIndex(i0)
            Next i0

            For i0 = 1 To NumRows
                ' With scenario coloring each row takes its scenario's color; otherwise columns 1
                ' to the last column are painted white.
                If UseScenarioColor Then
                    CurColor = MSOutputScenarioColor(MSPumpSumOutput.MSOutScenIndex(i0))
                    CommonControls.SetGridCellColor(FORMOutput.GRDLST_Summary(1), CurColor, i0, 1, i0, jct + ResultsDiagCols)
                Else
                    CommonControls.SetGridCellColor(FORMOutput.GRDLST_Summary(1), Color.White, i0, 1, i0, jct + ResultsDiagCols)
                End If
                'set up outlining and subtotal lines to separate components
                If UseScenarioColor Then
                    'this part is for the multiscenario summary pumpsum
                    '-4, had a prob with artifical
                    If LastScenPC <> .RowData(i0) Then
                        ' A RowData change from the previous row starts a new group: the row
                        ' becomes an outline subtotal with a top border. Because LastScenPC starts
                        ' at 0, the first row starts a group unless its RowData is 0.
                        .OutlineCol = 0
                        .OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarSimple
                        .IsSubtotal(i0) = True
                        .DrawTopBorder(i0, 0, i0, jct + ResultsDiagCols, 1)
                    Else
                        .IsSubtotal(i0) = False
                    End If
                    LastScenPC = CInt(.RowData(i0))
                End If
            Next i0

            ' A grid holding only the header row has no pump rows, so the tab is removed and
            ' layout resumed before leaving.
            If .Rows = 1 Then
                'no valid pump components to display
                RemoveTabFromTabStrip(FORMOutput.TAB_GeneralOutput, "Pump_Summary")
                .ResumeLayout()
                Exit Sub
            Else
                .Row = 0
                .Col = 0
                'first row is current object sizing 
                .TextMatrix(0, 0) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct") & vbCrLf & "(" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Steady") & ")"
                For ColNum As Integer = 1 To jct
                    .Col = ColNum + ResultsDiagCols
                    .Row = 0    'column header
                    ' Single-line headers are used only on a refresh with WrapHeaders 0; a first
                    ' build always uses three-line headers.
                    If (Not SetupOutput) And ComponentData.OutputData.WrapHeaders = 0 Then
                        .Text = ComponentData.PumpSumOutputParams(paramEnum(ColNum)).HeaderText(UnitTypeString(ColNum))
                    Else
                        .Text = ComponentData.PumpSumOutputParams(paramEnum(ColNum)).HeaderText3Lines(UnitTypeString(ColNum))
                    End If
                    .AutoSizeCol(.Col)
                    If Not ComponentData.PumpSumOutputParams(paramEnum(ColNum)).TextOnlyOutput Then
                        ' Numeric columns are right-aligned and text columns left-aligned, with
                        ' the header row centered in both cases.
                        CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(1), TextAlignEnum.RightBottom, .Col, 1, TextAlignEnum.CenterTop)
                    Else
                        CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(1), TextAlignEnum.LeftBottom, .Col, 1, TextAlignEnum.CenterTop)
                    End If
                    UnitTypeIndex = -1
                    With ComponentData.PumpSumOutputParams(paramEnum(ColNum))
                        ' ColData stores the unit index for the column's display units; a negative
                        ' UnitType means the parameter has no units, and the column gets -1.
                        If Not .UnitType < 0 Then
                            UnitTypeIndex = Units_Mod.GetUnitIndex(.UnitType, UnitTypeString(ColNum))
                        Else
                            UnitTypeIndex = -1
                        End If
                    End With
                    .ColData(.Col) = UnitTypeIndex
                Next ColNum
                ' Nonzero ResultsDiagCols puts a "Show" cell in every row of column 1, widens it
                ' by 10 and keeps its buttons always visible.
                If ResultsDiagCols Then
                    .Col = 1

                    .Row = 0    'column header
                    If (Not SetupOutput) And ComponentData.OutputData.WrapHeaders = 0 Then
                        .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Results Diagram")
                    Else
                        .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Results") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Diagram")
                    End If
                    For i0 = 1 To NumRows
                        .TextMatrix(i0, .Col) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Show")
                    Next
                    CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(1), TextAlignEnum.CenterCenter, .Col, 1, TextAlignEnum.CenterCenter)
                    ' -1 marks the diagram column as having no unit type.
                    .ColData(.Col) = -1
                    .AutoSizeCol(.Col)
                    .ColWidth(.Col) = .ColWidth(.Col) + 10
                    .ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
                Else
                    .ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WhenEditing
                End If
                ' The row-label column's alignment is set only on a first build; a refresh keeps
                ' the alignment already applied.
                If SetupOutput Then
                    If UseScenarioColor Then
                        CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(1), TextAlignEnum.LeftBottom, 0, 1, TextAlignEnum.CenterCenter)
                    Else
                        CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(1), TextAlignEnum.CenterBottom, 0, 1, TextAlignEnum.CenterCenter)
                    End If
                End If
                ' With scenario coloring the label column gets 20 extra width beyond its autosized
                ' width.
                If UseScenarioColor Then
                    .AutoSizeCol(0)
                    .ColWidth(0) = .ColWidth(0) + 20
                Else
                    .AutoSizeCol(0)
                End If
            End If

            ' Row and Col of -1 clear the selection, and TopRow and LeftCol scroll the grid back
            ' to the first data cell. The grid is then made visible again, since a first build hid
            ' it while filling.
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
            .Visible = True
            .ResumeLayout()
        End With

    End Sub

#End Region

End Module
