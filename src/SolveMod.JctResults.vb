' Fills the junction output tabs from solved results and reports junctions whose transient data
' was extrapolated. DispJctResults first builds the list of displayable columns from the junction
' display order, skipping the artery head and pressure parameters. It then builds one
' tab-separated text line per output row, column by column. Each line is added to the
' all-junctions grid and to the grid for that junction's type, after which headers, alignment,
' unit indexes and multi-scenario outlines are set on every tab. When SetupOutput is True the tabs
' are rebuilt from scratch; when False only the data rows are cleared and refilled, so an earlier
' full setup must already exist.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Text
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Module SolveMod


    '-------------------------------------------------------------------------------
    Public Sub DispJctResults(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1, Optional CallFromRun As Boolean = True)
        '-------------------------------------------------------------------------------
        Dim SP() As Integer
        Dim PIDText() As String
        Dim OutputValue() As Double
        Dim OutResult() As String
        Dim MaxAbsVal As Single
        Dim MinAbsVal As Single
        Dim i As Integer
        Dim j As Integer
        Dim ValueColor As Color
        Dim OutAllMainText As List(Of StringBuilder) = New List(Of StringBuilder)
        Dim NumItems As Integer
        Dim NumRows As Integer
        Dim CurJctType As Integer
        Dim JctIndex As Integer
        Dim NumJctOfType() As Integer
        Dim TempStr As String
        Dim VarStr As String
        Dim TextStr As String
        Dim IsMultiScen As Boolean
        Dim IsMultiDsp As Boolean
        Dim TabPage As AFTTabPage
        Dim CurMaxJctType As Integer
        Dim col As Integer
        Dim PipeCnt As Integer
        Dim UnitIdx As Integer
        Dim SortIndex(29) As Integer
        Dim JctTypeText(29) As String

        ' Only a full rebuild clears the output controls; a data-only refresh keeps the existing
        ' tabs, headers and grids.
        If SetupOutput Then
            FORMOutput.ClearFormOutputCtrls(3)
        End If

        ' IsMultiScen drives per-scenario row colouring and subtotal outlines, while IsMultiDsp is
        ' passed to the value and row-label lookups.
        If ComponentData.OutputData.MultiScenDisplay = RENVEVIAScenarioData.ScenarioOutputOptions.CurrentScenarioOnly Then
            IsMultiDsp = False
            IsMultiScen = False
        Else
            IsMultiDsp = True
            IsMultiScen = True
        End If

        ' Output-file-only mode switches IsMultiDsp on without turning on scenario colouring or
        ' outlines.
        If UseOutputFileOnly Then
            IsMultiDsp = True
        End If

        '****JCT OUTPUT TO MAIN RESULT TAB
        If ComponentData.OutputData.NumJctParamsUsed <> 0 Then
            ' Both arrays are sized to the full parameter count but are filled only from index 1
            ' to PipeCnt, which is smaller when artery parameters are skipped; index 0 is unused.
            ReDim SP(ComponentData.OutputData.NumJctParamsUsed)
            ReDim PIDText(ComponentData.OutputData.NumJctParamsUsed)

            ' Example: for a display order of Loss, ArtHead, Flow, SP(1)=Loss and SP(2)=Flow,
            ' PipeCnt ends at 2, ArtHead gets GridColumn 0 (no column) and Flow gets GridColumn 2.
            For col = 1 To ComponentData.OutputData.NumJctParamsUsed
                Select Case ComponentData.OutputData.DisplayOrderJct(col).ParamID
                    Case JctOutNumEnum.jctoutArtHead, JctOutNumEnum.jctoutArtPressure
                        ComponentData.OutputData.DisplayOrderJct(col).GridColumn = 0
                        Continue For
                End Select

                PipeCnt = PipeCnt + 1
                SP(PipeCnt) = ComponentData.OutputData.DisplayOrderJct(col).ParamID
                PIDText(PipeCnt) = ComponentData.OutputData.DisplayOrderJct(col).OutputDisplayUnits
                ComponentData.OutputData.DisplayOrderJct(col).GridColumn = PipeCnt
            Next col

            ' With no output rows nothing is filled, but on a full setup the output controls have
            ' already been cleared above.
            NumItems = MSJctOutput.NumItems
            If NumItems = 0 Then
                Exit Sub
            End If

            ' Row 0 of each grid is the header, so data rows run from 1 to NumItems.
            NumRows = NumItems + 1

            ' With no displayable columns, all steady grid work is skipped and only the transient
            ' chart handling below runs.
            If PipeCnt = 0 Then
                GoTo CarryOn
            End If

            FORMMDI.displayStatus("Preparing Output -- Junction Results")
            ' DoEvents lets the status text paint before the long fill starts.
            System.Windows.Forms.Application.DoEvents()

            With FORMOutput.GRDLST_JunctionOutput(0)
                If SetupOutput Then
                    ' On a refresh, drawing stays suppressed until every grid is re-enabled near
                    ' the end of the method.
                    .Redraw = RedrawSettings.flexRDDirect
                Else
                    .Redraw = RedrawSettings.flexRDNone
                End If
                ' Leaves only the header row, so the AddItem calls below append data rows starting
                ' at row 1.
                .Rows = 1

                If NumRows = 1 Then
                    .Height = 15
                    .Enabled = False
                    Exit Sub
                End If

                'add a stringbuilder for each line
                For i = 0 To NumItems
                    OutAllMainText.Add(New StringBuilder)
                Next
                ' Column 0 holds the row label and columns 1 to PipeCnt hold the parameters.
                .Cols = PipeCnt + 1

                .Enabled = True
            End With '.... End With GRDJCT

            'Transfer Jct Type name to a sort array
            For col = 1 To 29
                JctTypeText(col) = JunctionTypeText(col)
                SortIndex(col) = col
            Next col
            Sort_String_Array_With_LongData(JctTypeText, SortIndex, 29)

            '****TABS IN JCT OUTPUT
            If SetupOutput Then
                '........Find out if this object is used and which will need an output tab
                With FORMOutput.TAB_JunctionOutput
                    .Visible = False
                    .TabPages.Clear()

                    'Add Junction table for all junctions & first table
                    TabPage = New AFTTabPage
                    With TabPage
                        .Name = "All_Junction_Table"
                        .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "All Junctions", "", "", "", "", "", "")
                        ' The Tag carries the grid's type number: 0 for all junctions, -1 for the
                        ' loss table and a positive value for a junction type. Later loops convert
                        ' the Tag with CInt to pick the grid they work on.
                        .Tag = ToSTR(0) 'this tag indicates the type of data it holds
                        .Controls.Add(FORMOutput.GRDLST_JunctionOutput(0)) 'add to the tab 1 set of contains grid, chart, legend, area for points
                        .BackColor = System.Drawing.SystemColors.Control
                    End With
                    FORMOutput.GRDLST_JunctionOutput(0).InitAFTGrid(FORMOutput.Name, True)
                    FORMOutput.GRDLST_JunctionOutput(0).Dock = Windows.Forms.DockStyle.Fill
                    .TabPages.Add(TabPage) 'add to the tab apges collection.

                    'Add junction loss table...
                    TabPage = New AFTTabPage
                    With TabPage
                        .Name = "Multiple_Loss_Table"
                        .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Multiple Losses", "", "", "", "", "", "")
                        .Tag = ToSTR(-1)
                        .Controls.Add(FORMOutput.GRD_JunctionLoss) 'add to the tab 1 set of contains grid, chart, legend, area for points
                        .BackColor = System.Drawing.SystemColors.Control
                    End With
                    FORMOutput.GRD_JunctionLoss.Dock = Windows.Forms.DockStyle.Fill
                    .TabPages.Add(TabPage) 'add to the tab apges collection.


                    ' A type gets a tab only if it is valid for the application and at least one
                    ' junction of that type is shown.
                    For j = 1 To 29
                        If IsJctTypeValidForApp(SortIndex(j)) Then
                            TabPage = New AFTTabPage
                            If Output_Mod.IsAtleastOneShown(SortIndex(j), 3) Then

                                TempStr = JctTypeText(j) & "_Table"

                                ' Spaces become underscores so the type name can be used as the
                                ' tab's Name.
                                TempStr = ReplaceStringWithString(TempStr, " ", "_", False)
                                With TabPage
                                    .Name = TempStr
                                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, JctTypeText(j), "", "", "", "", "", "")
                                    .Tag = ToSTR(SortIndex(j))
                                    .Controls.Add(FORMOutput.GRDLST_JunctionOutput(SortIndex(j))) 'add to the tab 1 set of contains grid, chart, legend, area for points
                                    .BackColor = System.Drawing.SystemColors.Control
                                End With
                                FORMOutput.GRDLST_JunctionOutput(SortIndex(j)).InitAFTGrid(FORMOutput.Name, True)
                                FORMOutput.GRDLST_JunctionOutput(SortIndex(j)).Dock = Windows.Forms.DockStyle.Fill
                                .TabPages.Add(TabPage) 'add to the tab apges collection.

                                'Setup the junction grid
                                FORMOutput.GRDLST_JunctionOutput(SortIndex(j)).Clear()
                                FORMOutput.GRDLST_JunctionOutput(SortIndex(j)).Cols = PipeCnt + 1
                                FORMOutput.GRDLST_JunctionOutput(SortIndex(j)).Rows = 1
                                If SetupOutput Then
                                    FORMOutput.GRDLST_JunctionOutput(SortIndex(j)).Redraw = RedrawSettings.flexRDDirect
                                Else
                                    FORMOutput.GRDLST_JunctionOutput(SortIndex(j)).Redraw = RedrawSettings.flexRDNone
                                End If
                            End If
                        End If
                    Next j
                End With
            Else 'this is not a full refill, only the data is to be refreshed, so clear the data only
                ' On a refresh only type grids (Tag > 0) are reset to their header row here; the
                ' main grid was reset above and the loss table (Tag -1) is left alone.
                For CurMaxJctType = 0 To (FORMOutput.TAB_JunctionOutput.TabPages.Count - 1)
                    CurJctType = CInt(FORMOutput.TAB_JunctionOutput.TabPages(CurMaxJctType).Tag)
                    If CurJctType > 0 Then
                        FORMOutput.GRDLST_JunctionOutput(CurJctType).Rows = 1
                    End If
                Next CurMaxJctType
            End If

            ' Each pass over a column appends one cell plus a tab to every row's builder, so after
            ' the loop each builder holds a complete data line in column order.
            For col = 1 To PipeCnt
                ' Text-only parameters are fetched as strings and appended as they are, without
                ' number formatting.
                If ComponentData.JctOutputParams(SP(col)).TextOnlyOutput = True Then
                    'PLACE A TEXT STRING INTO GRID AND MOVE ON
                    ReDim OutResult(NumItems)
                    GetJctInputVars(OutResult, SP(col), -1, -1)

                    For i = 1 To NumItems
                        OutAllMainText(i).Append(OutResult(i) & vbTab)
                    Next i
                    Continue For
                End If

                'GET THE ROUNDED (FORMATTED) RESULTS FOR OUTPUT NUMBER
                ReDim OutputValue(NumItems)
                ' Values for one parameter are fetched for all rows at once; the column's largest
                ' and smallest absolute values then let FormattedNumber format every cell in the
                ' column consistently.
                GetJctOutputVars(OutputValue, SP(col), PIDText(col), -1, True, TimeStep, IsMultiDsp, 3, CallFromRun)

                Find_MaxMin_AbsoluteValues_In_Array(OutputValue, NumItems, MaxAbsVal, MinAbsVal)


                For i = 1 To NumItems
                    ' Values above the special-output threshold are real numbers; values at or
                    ' below it are flags that GetSpecialOutputText turns into text.
                    If OutputValue(i) > GetSpecialOutputFlags(0, True) Then
                        OutAllMainText(i).Append(FormattedNumber(OutputValue(i), MaxAbsVal, MinAbsVal, ComponentData.OutputData.Digits)).Append(vbTab)
                    Else
                        OutAllMainText(i).Append(GetSpecialOutputText(OutputValue(i))).Append(vbTab)
                    End If
                Next i
            Next col

            Err.Clear()
            ' NumJctOfType counts the rows added to each type grid, indexed by type number 1 to
            ' 29.
            ReDim NumJctOfType(29)

            'Change output value to text and place in grid.
            'Store an associated object number for rowdata property so that, later,
            'something opens up when you click in the grid

            'Store the data also by type - allowing a reoutput by type in the JCTTYPE grid
            With FORMOutput.GRDLST_JunctionOutput(0)
                .Tag = FORMOutput.GridTagJct 'indicates its a junction output format grid
                For i = 1 To NumItems
                    ' The row label from GetRowTextWithSpclCondSymbol forms column 0, and the same
                    ' full line is added to both the main grid and the matching type grid.
                    TextStr = GetRowTextWithSpclCondSymbol(ComponentData.objtypesEnum.objtypeJct, i, IsMultiDsp, TimeStep) & vbTab & OutAllMainText(i).ToString
                    .AddItem(TextStr)
                    .InitCellDataStructForRow(i)
                    ' RowData keeps the junction index for each row, both to open the object from
                    ' a grid click and to detect row groups for the subtotal outline.
                    JctIndex = MSJctOutput.CurrentScenarioObjIndex(i)
                    .RowData(i) = JctIndex

                    '........MULTISCEN DISPLAY
                    If IsMultiScen Then
                        'Color full row of result with color assigned to the node in that scenario
                        ValueColor = MSOutputScenarioColor(MSJctOutput.MSOutScenIndex(i))

                        ' Only columns 1 to PipeCnt are coloured; the label column is left as it
                        ' is.
                        SetGridCellColor(FORMOutput.GRDLST_JunctionOutput(0), ValueColor, i, 1, i, PipeCnt)
                    Else
                        'Color full row of result with white
                        SetGridCellColor(FORMOutput.GRDLST_JunctionOutput(0), Color.White, i, 1, i, PipeCnt)
                    End If

                    '....... Add the matching results to the junction type tabs...
                    CurJctType = GlobalDeclarations.JctObj(JctIndex).JctType
                    NumJctOfType(CurJctType) = NumJctOfType(CurJctType) + 1
                    With FORMOutput.GRDLST_JunctionOutput(CurJctType)
                        .AddItem(TextStr)
                        ' Because the type grid starts with just a header row, NumJctOfType for
                        ' that type equals .Rows - 1 once AddItem has run, so both refer to the
                        ' new row.
                        .InitCellDataStructForRow(NumJctOfType(CurJctType))
                        .RowData(.Rows - 1) = JctIndex

                        '........MULTISCEN DISPLAY
                        If IsMultiScen Then
                            'Color full row of result with color assigned to the node in that scenario
                            ValueColor = MSOutputScenarioColor(MSJctOutput.MSOutScenIndex(i))

                            SetGridCellColor(FORMOutput.GRDLST_JunctionOutput(CurJctType), ValueColor, .Rows - 1, 1, .Rows - 1, PipeCnt)
                        Else
                            'Color full row of result with white
                            SetGridCellColor(FORMOutput.GRDLST_JunctionOutput(CurJctType), Color.White, .Rows - 1, 1, .Rows - 1, PipeCnt)
                        End If
                    End With
                Next i
            End With

            '.............Reset grid column and line positions
            For CurMaxJctType = 0 To (FORMOutput.TAB_JunctionOutput.TabPages.Count - 1)
                CurJctType = CInt(FORMOutput.TAB_JunctionOutput.TabPages(CurMaxJctType).Tag)
                If CurJctType >= 0 Then
                    With FORMOutput.GRDLST_JunctionOutput(CurJctType)
                        If CurJctType = 0 Then
                            .Tag = FORMOutput.GridTagJct 'indicates its a junction output format grid
                        Else
                            .Tag = FORMOutput.GridTagJctSet(CurJctType)
                        End If
                        .ColData(0) = 0
                        If CurJctType = 0 Then
                            ' The corner cell of the main grid reads "Jct" with "(Steady)" on a
                            ' second line.
                            .TextMatrix(0, 0) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "", "", "") & vbCrLf & "(" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Steady", "", "", "", "", "", "") & ")"
                        Else
                            'add (Steady) to the title line
                            TextStr = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, JunctionTypeText(CurJctType), "", "", "", "", "", "")
                            ' The type name is split across up to two lines, and "(Steady)" is
                            ' added as the last line.
                            Call SplitTextInTwo(TextStr, TempStr, VarStr)
                            TextStr = TempStr
                            If VarStr <> "" Then
                                TextStr = TextStr & vbCrLf & VarStr
                            End If
                            TextStr = TextStr & vbCrLf & "(" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Steady", "", "", "", "", "", "") & ")"
                            .TextMatrix(0, 0) = TextStr
                        End If

                        '-----------FILL IN THE DATA COLUMN HEADINGS FOR ALL GRIDS
                        JctIndex = 0
                        For col = 1 To PipeCnt
                            .Col = col
                            .Row = 0

                            ' Type grids copy their headers from the main grid, which sits on the
                            ' first tab and is processed first. Headers are written only on a full
                            ' setup, so a refresh keeps the existing ones.
                            If CurJctType = 0 Then
                                If SetupOutput And ComponentData.OutputData.WrapHeaders = 0 Then
                                    .Text = ComponentData.JctOutputParams(SP(col)).HeaderText(PIDText(col))
                                ElseIf SetupOutput Then
                                    .Text = ComponentData.JctOutputParams(SP(col)).HeaderText3Lines(PIDText(col)) 'HeaderText is 1 line, HeaderText3Lines is 3
                                End If
                            Else
                                'set the junction header identical to the main junction output header.
                                If SetupOutput Then
                                    .TextMatrix(0, col) = FORMOutput.GRDLST_JunctionOutput(0).TextMatrix(0, col)
                                End If
                            End If

                            ' Columns are autosized on both setup and refresh, so widths follow
                            ' the new data.
                            .AutoSizeCol(col)

                        Next col

                        '------------------------------------------------------------
                        If IsMultiScen Then
                            SetGridColAlignment(FORMOutput.GRDLST_JunctionOutput(CurJctType), TextAlignEnum.LeftBottom, 0, 1, TextAlignEnum.CenterCenter)
                            .Row = 0
                            .Col = 0
                        Else
                            SetGridColAlignment(FORMOutput.GRDLST_JunctionOutput(CurJctType), TextAlignEnum.CenterBottom, 0, 1, TextAlignEnum.CenterCenter)
                        End If
                        '------------------------------------------------------------

                        If IsMultiScen Then
                            .AutoSizeCol(0)
                            ' In multi-scenario mode, column 0 also carries the outline bar set
                            ' below, so it is made 20 wider than autosize gives.
                            .ColWidth(0) = .ColWidth(0) + 20
                        Else
                            .AutoSizeCol(0)
                        End If

                        '-------SETUP ALIGNMENT AND UNITS INDEX FOR SORTING
                        For col = 1 To PipeCnt
                            If ComponentData.JctOutputParams(SP(col)).TextOnlyOutput = False Then
                                Call SetGridColAlignment(FORMOutput.GRDLST_JunctionOutput(CurJctType), TextAlignEnum.RightBottom, col, 1, TextAlignEnum.CenterTop)
                            Else
                                Call SetGridColAlignment(FORMOutput.GRDLST_JunctionOutput(CurJctType), TextAlignEnum.LeftBottom, col, 1, TextAlignEnum.CenterTop)
                            End If

                            With ComponentData.JctOutputParams(SP(col))
                                If .UnitType >= 0 Then
                                    ' ColData stores a unit index for each column, used for
                                    ' sorting; it is -1 when the parameter has no unit type, and
                                    ' column 0 holds 0.
                                    UnitIdx = GetUnitIndex(.UnitType, PIDText(col))
                                Else
                                    UnitIdx = -1
                                End If
                            End With

                            .ColData(col) = UnitIdx
                        Next col

                        '-------SUBTOTALS?
                        If IsMultiScen Then
                            ' A row whose junction index differs from the previous row's starts a
                            ' new group and is marked as a subtotal with a top border. Example:
                            ' RowData values 5, 5, 7 mark rows 1 and 3 as subtotals and leave row
                            ' 2 unmarked.
                            For i = 1 To .Rows - 1
                                If JctIndex <> .RowData(i) Then
                                    .OutlineCol = 0
                                    .OutlineBar = OutlineBarSettings.flexOutlineBarSimple
                                    .IsSubtotal(i) = True
                                    .DrawTopBorder(i, 0, i, PipeCnt, 1)
                                Else
                                    .IsSubtotal(i) = False
                                End If
                                JctIndex = CInt(.RowData(i))
                            Next i

                        End If


                        ' Clears the current cell and scrolls back to the top-left data cell.
                        .Row = -1
                        .Col = -1
                        .TopRow = 1
                        .LeftCol = 1
                    End With
                End If
            Next CurMaxJctType

            ' Re-enables the drawing that was suppressed for the refresh, once all data and
            ' formatting are in place.
            If SetupOutput = False Then
                'show all grids
                For CurMaxJctType = 0 To (FORMOutput.TAB_JunctionOutput.TabPages.Count - 1)
                    CurJctType = CInt(FORMOutput.TAB_JunctionOutput.TabPages(CurMaxJctType).Tag)
                    If CurJctType >= 0 Then
                        FORMOutput.GRDLST_JunctionOutput(CurJctType).Redraw = RedrawSettings.flexRDDirect
                    End If
                Next CurMaxJctType
            End If

            ' The loss table is filled only when the current scenario is among those displayed,
            ' and only if a loss, cavitation or force parameter is in use; otherwise a full setup
            ' removes its tab.
            If ComponentData.OutputData.MultiScenDisplay = RENVEVIAScenarioData.ScenarioOutputOptions.CurrentScenarioOnly OrElse IsCurrentScenarioOutputDisplayed() Then
                If (IsJctOutputParameterUsed(JctOutNumEnum.jctoutLoss) Or IsJctOutputParameterUsed(JctOutNumEnum.jctoutCavOutput) Or IsJctOutputParameterUsed(JctOutNumEnum.jctoutForce)) Then
                    PrintJunctionLossToGrid(SetupOutput, TimeStep)
                ElseIf SetupOutput Then
                    RemoveTabFromTabStrip(FORMOutput.TAB_JunctionOutput, "Multiple_Loss_Table")
                    FORMOutput.GRD_JunctionLoss.Visible = False
                End If
            End If
        End If

CarryOn:

        'output undergrid chart for junction transient results
        If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) And (ComponentData.OutputData.NumJctTransParamsUsed > 0) And (TransientSolverError = SolverErrorEnum.NO_ERRORS) Then
            If SetupOutput Then
                Call DispJctTransientData()
            End If
        Else
            RemoveTabFromTabStrip(FORMOutput.TAB_JunctionOutput, "Junction_Transient_Data")

            FORMOutput.GRD_JunctionTransient.Visible = False
        End If

    End Sub

    Private Sub ChkArtificialTransients_DEAD()

    End Sub

    ''' <summary>
    ''' Walks the junction rows from 1 to MaxJctIndex, maps each row to a junction index and posts
    ''' one message for each junction whose transient data was extrapolated. The message type
    ''' depends on the ExtrapolateData preference: any setting other than No gives the extrapolated
    ''' message, and No gives the not-extended-to-stop message. Both carry the junction's number and
    ''' name.
    ''' </summary>
    Private Sub ChkExtrapolatedTransientData()
        Dim JI, I As Integer

        'Loop through junction transient output to find cases where extrapolated
        'transients are extented to the start and end of the run
        For I = 1 To GlobalDeclarations.MaxJctIndex
            JI = JctIndexFromRow(I)

            '...only report extrapolated data at the start and end of the run
            If JctObj(JI).TransientDataExtrapolated Then
                Dim MsgLst As New List(Of String)

                If ComponentData.GeneralPref.ExtrapolateData <> RENVEVIATripleStateOptions.No Then
                    MsgLst.Add(JctObj(JI).NumberAndName(False, 1, False))
                    GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.JctExtrapolatedTrans, MsgLst, JctObj(JI).Number, False)
                Else
                    MsgLst.Add(JctObj(JI).NumberAndName(False, 1, False))
                    GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.TransNotExtendToStop, MsgLst, JctObj(JI).Number, False)
                End If

            End If
        Next I

    End Sub

End Module
