' Builds the Model Data input form from the runtime model: the general summary list, the pipe loss
' grid, the notes list and the optional Force Sets, Design Alerts and Bill of Materials tabs, plus
' size and run-time estimates for transient output. FormInputFillData is the entry point. It sorts
' the input data first, then calls the fill routines in a fixed order, because the notes and grid
' fills read the sorted index lists. The optional-tab routines all follow one pattern: look for
' the tab by key, add or remove it to match the user preference, then refill its control only when
' the preference says to show it. Most routines write straight into controls on FORMInput and the
' shared model arrays, so they must run after the model is loaded.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors.Container
Imports Microsoft.VisualBasic.FileIO
Imports System.Collections
Imports System.Collections.Generic
Imports System.IO

Partial Module ModelData_Mod

#Region "  FillForm "

    '******************************************************************************
    '                  FillForm
    '******************************************************************************
    Public Function EmptyColumn(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal Column As Integer) As Integer
        'This function looks for anything in the specified column
        'of the specified grid.  If anything is found it returns 
        'zero; otherwise it returns -1.

        Dim Row As Integer

        ' Starts from "empty"; only a row whose column 0 parses to a number above 0 is checked, so
        ' blank or non-numeric label rows never count. A grid with only the header row returns -1.
        EmptyColumn = -1
        For Row = 1 To Grid1.Rows - 1
            ' Moves the grid's current cell to read Text, so the grid's Row and Col are left on
            ' the last cell visited.
            Grid1.Col = 0 : Grid1.Row = Row
            If CommonNumbers.CSingle(Grid1.Text, False, False) > 0 Then
                Grid1.Col = Column
                If Not String.IsNullOrEmpty(Grid1.Text) Then
                    EmptyColumn = 0
                    Exit For
                End If
            End If
        Next Row

    End Function

    Friend Sub FillGeneralList()

        ' In EXE mode a failing line is skipped and the rest still run, so the list may come out
        ' partial instead of raising an error.
        If EXE_Mode Then On Error Resume Next
        With FORMInput.LST_GeneralInput
            .Items.Clear()
            .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Title") & ": " & ComponentData.OutputData.Title.Trim())
            .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Input File") & ": " & ProjectPathName)
            ' The scenario path is listed only when the model has more than one scenario.
            If ScenarioMgr.NumScenarios > 1 Then
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Scenario") & ": " & ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).FullPath)
            End If
            .Items.Add(" ")
            .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Number Of Pipes") & "= " & ToSTR(MaxPipeIndex))
            .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Number Of Junctions") & "= " & ToSTR(MaxJctIndex))
            .Items.Add(" ")

            ' The transient output file name is shown only for the two transient analysis types.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Output File") & ": " & ScenarioMgr.ActiveScenario.TransientOutputFileNameFullPath)
            End If

            ' The helper routines below append their own lines to the same list, so their order
            ' here is the order on screen.
            GeneralSolutionControlInfo(FORMInput.LST_GeneralInput, -1, -1)

            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then

                .Items.Add(" ")
                .Items.Add("Transient Setup Parameters")

                GeneralTransientInfoImpulse(FORMInput.LST_GeneralInput)
            End If

            GeneralFluidInfo_FathomImpulse(FORMInput.LST_GeneralInput)

            GeneralSystemInfo(FORMInput.LST_GeneralInput)

            If FORMMDI.PFAAccess = pfaAccessEnum.pfaAccessUse Then

                GeneralPFAInfo(FORMInput.LST_GeneralInput, True)

            End If

            ' Shown only when the user value lies in 0 to 0.1 inclusive; any value outside that
            ' range leaves the line out.
            If UserMinFlowSplit >= 0 And UserMinFlowSplit <= 0.1 Then
                AddBlankLineIfNeeded(FORMInput.LST_GeneralInput)
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "User minimum tee flow split") & " = " & ToSTR(UserMinFlowSplit))
            End If

            ' Here -1 is the value that turns this option on, so only that exact value adds the
            ' line.
            If UseStaticPressureAtDeadTee = -1 Then
                AddBlankLineIfNeeded(FORMInput.LST_GeneralInput)
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Use static pressure at detailed tees with dead branches"))
            End If

        End With
    End Sub
    ''' <summary>
    ''' Returns megabytes. The result is the time-series data (pipe node values and junction
    ''' parameters, written every Frequency steps over TotalTimeSteps + 1 steps) plus a fixed block
    ''' per pipe station. Example with no cavitation (2 bytes common, 12 extra), 100 pipe node
    ''' values, 10 junction values, 999 steps, Frequency 10 and two pipes of 9 sections (20
    ''' stations): 4*2*100*1000/10 = 80000, plus 4*10*1000/10 = 4000, plus 4*20*12 = 960, giving
    ''' 84960 bytes, or about 0.085 MB.
    ''' </summary>
    Friend Function EstimatedOutFileSize() As Single

        Dim TotNumPipeNodeVariables As Long
        Dim NumJctVariables As Long
        Dim commonBytes As Integer
        Dim extraBytes As Integer
        Dim m As Integer
        Dim totPipeStations As Long

        TotNumPipeNodeVariables = TotalNumberOfPipeStationsWritten()
        NumJctVariables = TotalNumberOfJunctionParametersWritten()

        commonBytes = 0

        ' With a cavitation model each station stores more data, so both byte counts grow.
        If TransientControl.CavitationModel > 0 Then
            commonBytes = 4
            extraBytes = 18
        Else
            commonBytes = 2
            extraBytes = 12
        End If

        totPipeStations = 0
        ' Each pipe has NSections + 1 computing stations, so the sum runs over pipes 1 to
        ' MaxPipeIndex.
        For m = 1 To MaxPipeIndex
            totPipeStations += PipeObj(m).NSections + 1
        Next m

        With TransientControl
            ' A Frequency of 0 or below skips the time-series terms, which also avoids dividing by
            ' zero; only the per-station block is then counted.
            If .Frequency > 0 Then
                'Times 4 because there are four variables (head, flow, and two bytes for vapor pressure and gas....
                EstimatedOutFileSize = 4 * commonBytes * TotNumPipeNodeVariables * (.TotalTimeSteps + 1) / .Frequency
                EstimatedOutFileSize += 4 * NumJctVariables * (.TotalTimeSteps + 1) / .Frequency
            End If

        End With
        ' This per-station term is added whatever the Frequency is.
        EstimatedOutFileSize += 4 * totPipeStations * extraBytes

        EstimatedOutFileSize /= 1000000.0F 'Convert to MB

    End Function
    ''' <summary>
    ''' Returns the average cost per computation times the work: pipe stations times time steps
    ''' times a friction-model multiplier, plus a weighted count of output operations. Example:
    ''' average 1E-05, 20 stations, 1000 steps, Brunone-free simple model (multiplier 3) gives
    ''' 1E-05*20*1000*3 = 0.6. With 100 pipe node values, 2 common bytes, 10 junction values and
    ''' Frequency 10, output ops = (100*2*1001 + 10*1001) \ 10 = 21021, adding 0.74*1E-05*21021,
    ''' about 0.156, for a total near 0.756 in the units of TimePerComputation.
    ''' </summary>
    Friend Function EstimatedRunTime() As Single

        Dim TotNumPipeNodeVariables As Long
        Dim NumJctVariables As Long
        Dim commonBytes As Integer
        Dim extraBytes As Integer
        Dim m As Integer
        Dim totPipeStations As Long
        Dim TotalComputationsPerTimeStep As Long
        Dim OutputOpsPerTimeStep As Long
        Dim Dimension As Integer
        Dim avgTimePerComputation As Single
        Dim PipeModelSpeedMultiplier As Single

        ' Only these three friction models set a multiplier; any other value leaves it at 0, so
        ' the computation term drops out and only the output term remains.
        Select Case TransientControl.TransientFrictionModel
            Case transientFrictionModelEnum.FixedSteady
                PipeModelSpeedMultiplier = 1.0
            Case transientFrictionModelEnum.TV_Simple
                PipeModelSpeedMultiplier = 3
            Case transientFrictionModelEnum.TV_Brunone
                PipeModelSpeedMultiplier = 3.3
        End Select

        TotNumPipeNodeVariables = TotalNumberOfPipeStationsWritten()
        NumJctVariables = TotalNumberOfJunctionParametersWritten()

        ' The byte counts match EstimatedOutFileSize so the output-operation count follows the
        ' same cavitation rule.
        commonBytes = 0

        If TransientControl.CavitationModel > 0 Then
            commonBytes = 4
            extraBytes = 18
        Else
            commonBytes = 2
            extraBytes = 12
        End If

        totPipeStations = 0
        For m = 1 To MaxPipeIndex
            totPipeStations += PipeObj(m).NSections + 1
        Next m

        ' Loads the measured TimePerComputation samples and their count before they are averaged
        ' below.
        Call Read_INI_RuntimeEstimates()
        avgTimePerComputation = 0
        ' With no measured samples a built-in per-computation time is used; otherwise the plain
        ' mean of samples 1 to NumberofTimePerComputation is taken.
        If NumberofTimePerComputation = 0 Then
            avgTimePerComputation = 6.27E-06
        Else
            For Dimension = 1 To NumberofTimePerComputation
                avgTimePerComputation += TimePerComputation(Dimension)
            Next Dimension
            avgTimePerComputation /= NumberofTimePerComputation
        End If

        With TransientControl
            TotalComputationsPerTimeStep = totPipeStations
            ' Unlike the file-size estimate this counts operations, not bytes, and uses integer
            ' division by Frequency, so remainders are dropped.
            OutputOpsPerTimeStep = TotNumPipeNodeVariables * commonBytes * (.TotalTimeSteps + 1)
            OutputOpsPerTimeStep += NumJctVariables * (.TotalTimeSteps + 1)
            ' A Frequency of 0 keeps the undivided count rather than dividing by zero.
            If (TransientControl.Frequency <> 0) Then
                OutputOpsPerTimeStep = OutputOpsPerTimeStep \ TransientControl.Frequency
            End If

            EstimatedRunTime = avgTimePerComputation * (TotalComputationsPerTimeStep * TransientControl.TotalTimeSteps * PipeModelSpeedMultiplier)
            'Got the number below by testing on actual simulations
            EstimatedRunTime += 0.74 * avgTimePerComputation * OutputOpsPerTimeStep

        End With

    End Function
    ''' <summary>
    ''' Writes the header row (row 0) of the pipe loss grid. Columns 0 and 1 are fixed; every later
    ''' column takes its text from AddLossCats and AddLossTypes at the same index, so those arrays
    ''' must line up with the grid columns.
    ''' </summary>
    Public Sub FillPipeLossColHead()

        Dim col As Integer

        If EXE_Mode Then On Error Resume Next

        With FORMInput.GRD_PipeLossInput

            .Row = 0
            'Go through each column ...
            For col = 0 To .Cols - 1

                .Col = col

                ' Header cells are centered at the top, data cells centered, so multi-line headers
                ' read from the top.
                Call SetGridColAlignment(FORMInput.GRD_PipeLossInput, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop, col, 1, _
                                        C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

                Select Case col
                    Case 0
                        .Text = "Pipe"
                    Case 1
                        .Text = "Total K"
                    Case Else
                        ' Special-category columns show only the type; all others show the
                        ' category text, a line break, then the type.
                        If AddLossCats(col) = FittingLossItem.addlossCatEnum.addlossCatSpecial Then
                            .Text = AddLossTypes(col)
                        Else
                            .Text = AddLossMgr.GetAddLossCatText(AddLossCats(col), 0) & vbCrLf & AddLossTypes(col)
                        End If
                End Select

                ' Stores the column index as the cell's data string, so the header keeps its
                ' column number whatever text it shows.
                Call SetGridCellDataString(FORMInput.GRD_PipeLossInput, CStr(col), 0, col)
            Next col

            ' Clears the current cell and scrolls back to the first data row and column so the
            ' grid opens at its top-left.
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
        End With

    End Sub

    ''' <summary>
    ''' Builds one tab-separated row: pipe number (with " - scenario" when a scenario name is
    ''' given), then the total K or "Variable", then one value per loss column from column 2 onward.
    ''' </summary>
    Private Sub FillMDPipeLossGrid(ByVal RowFill As Integer, ByRef FillPipeIndex As Integer, ByRef ScenarioName As String, _
                                    ByRef GridRowColor As System.Drawing.Color, ByRef LossFound As Boolean)

        'Read pipe loss data for one pipe from arrays and put into grid
        'FillPipeIndex < 0 means nothing is filled
        'RowFill = grid row to fill data into
        '             = 0 means add a new item to the end of the grid and fill the data in
        'ScenarioName - hidden pipe reference for multi-scenario models - use "" if single scenario
        'GridRowColor - if <> White, then this is the color for the data row (when multi-scenario used)


        Dim lineStr As String
        ' Sum of the positive loss values across the row; shown in column 1 unless any value is
        ' variable.
        Dim totK As Single
        Dim dataVal As Single
        ' A column is marked as holding data when any pipe writes a non-zero value to it.
        Dim Col As Integer
        ' Never set before the loop, so it starts False and becomes True only when some column
        ' reports a negative value.
        Dim VariableFlag As Boolean
        Dim myGrid As AFTGrid

        ' A negative pipe index leaves the grid and LossFound untouched.
        If FillPipeIndex >= 0 Then

            LossFound = False

            myGrid = FORMInput.GRD_PipeLossInput

            totK = 0
            dataVal = 0

            lineStr = ""

            For Col = 2 To myGrid.Cols - 1
                ' PipeLossCellString returns the cell text and passes the numeric value back
                ' through dataVal; a negative value marks a variable loss.
                lineStr = lineStr & vbTab & PipeLossCellString(FillPipeIndex, Col, dataVal)

                ' Example: column values 0.5, 0 and 1.2 give totK 1.7 and LossFound True; the zero
                ' adds nothing and does not mark its column. If any value were negative, the total
                ' column would read "Variable" instead.
                If dataVal < 0.0 Then
                    VariableFlag = True
                    LossFound = True
                    myGrid.ColData(Col) = True
                ElseIf dataVal > 0 Then
                    totK = totK + dataVal
                    LossFound = True
                    myGrid.ColData(Col) = True
                End If
            Next Col

            If Not VariableFlag Then
                ' Prepended before the pipe number is added, so the total lands in column 1.
                lineStr = Format(totK, "###0.0#") & lineStr
            Else
                lineStr = "Variable" & lineStr
            End If

            If ScenarioName = "" Then
                lineStr = Format(PipeObj(FillPipeIndex).Number, "###0") & vbTab & lineStr
            Else
                lineStr = Format(PipeObj(FillPipeIndex).Number, "###0") & " - " & ScenarioName & vbTab & lineStr
            End If

            '------- Fill results into grid ---------
            If RowFill = 0 Then
                'Add the line
                myGrid.AddItem(lineStr)
                ' AddItem automatically adds a row to the Grid so we must 
                ' reinitialize the internal array.
                myGrid.InitCellDataStructForRow(myGrid.Rows - 1)
                ' The row color is applied from column 1 to the last column, leaving the pipe
                ' number column in its default color.
                If GridRowColor <> System.Drawing.Color.White Then
                    Call SetGridCellColor(FORMInput.GRD_PipeLossInput, GridRowColor, myGrid.Rows - 1, 1, myGrid.Rows - 1, myGrid.Cols() - 1)
                End If
            Else
                'Overwrite the line
                myGrid.Row = RowFill : myGrid.Col = 0
                ' Selecting the whole row and assigning Clip spreads the tab-separated fields
                ' across the selected cells, replacing the existing row in place.
                myGrid.RowSel = RowFill : myGrid.ColSel = myGrid.Cols - 1
                myGrid.Clip = lineStr
            End If
            ' Resets the current cell and scroll position after either branch so callers find the
            ' grid at its top-left.
            myGrid.Row = -1
            myGrid.Col = -1
            myGrid.TopRow = 1
            myGrid.LeftCol = 1

        End If

    End Sub
    Public Function FindNextGridJctNumber_DEAD(ByVal JctType As Integer, ByRef j As Integer, ByRef JctIndex As Integer, _
                                             ByRef JctTag As Integer) As Integer
        'JctType - current junction type being filled
        'j - current index into junction grid 
        'JctTag - index in junction object array of next junction data row

    End Function
    ''' <summary>
    ''' The call order matters: sorting comes first because the grid and notes fills walk the sorted
    ''' index lists, and the design-alert objects are remapped before the alert lists are filled.
    ''' The wait cursor is shown during the fill and the previous cursor is restored at the end.
    ''' </summary>
    Public Sub FormInputFillData()

        'Routine to fill initial input grids from runtime model data
        Dim cursorState As System.Windows.Forms.Cursor
        Dim i As Integer

        If EXE_Mode Then On Error Resume Next
        cursorState = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Call SortInputDataByTag()

        i = 0 : Call FillMDPipeGrid(i)

        ' Both counters start at 0 and are passed by reference to the junction fill.
        i = 0 : Dim iScen As Integer = 0 : Call FillMDJctGrid(i, iScen)
        Call FillMDJctTransient()
        Call FillOrHideJctRawData()

        Call FillGeneralList()

        Call FillMDNotes()

        DesignAlertMgr.ReMapAllObjectsAndSets()
        Call FillJctDesignAlerts()
        Call FillorHidePipeDesignAlerts()

        Call FillForceSetsModelData()

        Call SetFormStyles(FORMInput, 0)

        FORMInput.TAB_MDPipes.SelectedTab = FORMInput.TAB_Pipes

        System.Windows.Forms.Cursor.Current = cursorState
        ' Base font size 8.25 is scaled by the zoom track value as a percent; a zoom of 120 gives
        ' 9.9.
        SetFontsize(FORMInput, (FORMInput.tb_ZoomGlobalTrack.EditValue) / 100 * 8.25, 3)
    End Sub

#End Region

    ''' <summary>
    ''' Shows or hides the Force Sets tab to match the user preference, then refills its grid with
    ''' the force set units when the tab is shown. A preference other than Yes or No leaves the tab
    ''' as it is.
    ''' </summary>
    Friend Sub FillForceSetsModelData()
        Dim FoundIt As Boolean
        Dim LengthUnits As String
        Dim AmbientPressureUsage As Integer
        Dim AmbientPressureUnits As String, ExitAreaUnits As String
        Dim tabAdded As AFTTabPage

        ' A tab index above 0 is treated as the tab being present.
        If GetTabIndex(FORMInput.TAB_MDPipes, -9999, "Force_Sets") > 0 Then
            FoundIt = True
        Else
            FoundIt = False
        End If

        ' The tab is created only when it is wanted and missing, so repeated calls never add a
        ' second copy.
        If MDPref.ShowForceSets = cmnPrefsShow.Yes And Not FoundIt Then
            With FORMInput.TAB_MDPipes
                tabAdded = New AFTTabPage 'Dev Express implemetation
                With tabAdded
                    .Name = "Force_Sets"
                    .Text = "Force Sets"
                    .Padding = New System.Windows.Forms.Padding(8)
                    .Controls.Add(FORMInput.GRD_ForcePairs)
                    .BackColor = System.Drawing.SystemColors.Control
                End With
                ' The grid fills the whole tab page and is made visible once it is hosted there.
                FORMInput.GRD_ForcePairs.Dock = System.Windows.Forms.DockStyle.Fill
                FORMInput.GRD_ForcePairs.Visible = True
                .TabPages.Add(tabAdded)
            End With
        ElseIf MDPref.ShowForceSets = cmnPrefsShow.No And FoundIt Then
            Call CommonControls.RemoveTabFromTabStrip(FORMInput.TAB_MDPipes, "Force_Sets")
        End If

        ' The grid is refilled on every call while the preference is Yes, even when the tab
        ' already existed.
        If MDPref.ShowForceSets = cmnPrefsShow.Yes Then
            LengthUnits = ForceSetManager.ForceSetLengthUnits
            AmbientPressureUsage = ForceSetManager.ForceSetAmbientPressureUsage
            AmbientPressureUnits = ForceSetManager.ForceSetAmbientPressureUnits
            ExitAreaUnits = ForceSetManager.ForceSetExitAreaUnits
            ForceSetManager.FillForceSetGrid(FORMInput.GRD_ForcePairs, True, False, LengthUnits, AmbientPressureUsage, AmbientPressureUnits, ExitAreaUnits)
        End If
    End Sub

    ''' <summary>
    ''' Same add-or-remove pattern as the Force Sets tab, applied to the Design Alerts tab on the
    ''' junctions tab strip.
    ''' </summary>
    Friend Sub FillJctDesignAlerts()
        Dim FoundIt As Boolean
        Dim iTab As Integer
        Dim tabAdded As AFTTabPage


        With FORMInput.TAB_MDJunctions
            iTab = GetTabIndex(FORMInput.TAB_MDJunctions, -9999, "Junction_Design_Alerts")
        End With
        If iTab > 0 Then
            FoundIt = True
        Else
            FoundIt = False
        End If

        If MDPref.ShowDesignAlerts = cmnPrefsShow.Yes And Not FoundIt Then
            With FORMInput.TAB_MDJunctions
                tabAdded = New AFTTabPage 'Dev Express implemetation
                With tabAdded
                    .Name = "Junction_Design_Alerts"
                    .Text = "Design Alerts"
                    .Tag = ToSTR(-1)
                    .Padding = New System.Windows.Forms.Padding(8)
                    .Controls.Add(FORMInput.LST_JctDesignAlerts)
                    .BackColor = System.Drawing.SystemColors.Control
                End With
                FORMInput.LST_JctDesignAlerts.Dock = System.Windows.Forms.DockStyle.Fill
                FORMInput.LST_JctDesignAlerts.Visible = True
                .TabPages.Add(tabAdded)
            End With
        ElseIf MDPref.ShowDesignAlerts = cmnPrefsShow.No And FoundIt Then
            Call CommonControls.RemoveTabFromTabStrip(FORMInput.TAB_MDJunctions, "Junction_Design_Alerts")
        End If

        If MDPref.ShowDesignAlerts = cmnPrefsShow.Yes Then
            ' Only the junction call passes True; the summary calls that follow pass False, and
            ' the call order sets the order of the groups in the list.
            DesignAlertMgr.FillDesignAlertMDList(FORMInput.LST_JctDesignAlerts, objtypesEnum.objtypeJct, -1, True)
            DesignAlertMgr.FillDesignAlertMDList(FORMInput.LST_JctDesignAlerts, objtypesEnum.objtypePumpSummary, -1, False)
            DesignAlertMgr.FillDesignAlertMDList(FORMInput.LST_JctDesignAlerts, objtypesEnum.objtypeValveSummary, -1, False)
            DesignAlertMgr.FillDesignAlertMDList(FORMInput.LST_JctDesignAlerts, objtypesEnum.objtypeHexSummary, -1, False)
            DesignAlertMgr.FillDesignAlertMDList(FORMInput.LST_JctDesignAlerts, objtypesEnum.objtypeTankSummary, -1, False)
        End If
    End Sub

    Friend Sub FillPipeDesignAlerts_DEAD()
    End Sub
    ''' <summary>
    ''' Lists the scenario notes, then the notes of each pipe and junction in sorted input order,
    ''' under section headers. Character code 21 separates lines inside a note, so each part becomes
    ''' its own list item.
    ''' </summary>
    Friend Sub FillMDNotes()

        Dim PipeIndex As Integer
        Dim JctIndex As Integer
        Dim m, p As Integer
        Dim TheseNotes() As String, txt As String

        If EXE_Mode Then On Error Resume Next
        With FORMInput.LST_GeneralNotes
            .Items.Clear()

            '=== SCENARIO NOTES
            .Items.Add("=============== SCENARIO ===============")

            ' Splits by hand on the separator: text before each separator is added, an empty line
            ' when the separator comes first, and the remainder after the last separator. Example:
            ' "a", sep, sep, "b" gives "a", "", "b".
            If ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).Notes.Length > 0 Then
                txt = ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).Notes
                p = txt.IndexOf(System.Convert.ToChar(21))
                While p <> -1
                    If p = 0 Then
                        .Items.Add("")
                    Else
                        .Items.Add(txt.Substring(0, p))
                    End If

                    txt = txt.Substring(p + 1)

                    p = txt.IndexOf(System.Convert.ToChar(21))
                End While
                .Items.Add(txt)
            End If


            '=== PIPE NOTES
            .Items.Add("")
            .Items.Add("")
            .Items.Add("=============== PIPES ===============")

            For m = 1 To MaxPipeIndex
                ' Walks pipes through the sorted list, so the list must hold at least MaxPipeIndex
                ' entries; it is filled by SortInputDataByTag.
                PipeIndex = PipeSortedListForInput.Values(m - 1)

                ' Pipes hidden from the user are skipped, as are pipes with no notes, so they get
                ' no header line.
                If PipeObj(PipeIndex).ShowInModelData <> ShowInModelDataEnum.HideFromUser Then

                    If PipeObj(PipeIndex).Notes.Length > 0 Then
                        .Items.Add("")
                        .Items.Add(">>>>> Pipe " & PipeObj(PipeIndex).NumberAndName(False, 2, False) & " <<<<<")
                        ' Split gives the same lines as the hand loop above, including an empty
                        ' line for each adjacent pair of separators.
                        TheseNotes = PipeObj(PipeIndex).Notes.Split(System.Convert.ToChar(21))
                        For Each txt In TheseNotes
                            .Items.Add(txt)
                        Next

                    End If

                End If
            Next m

            '=== JUNCTION NOTES
            .Items.Add("")
            .Items.Add("")
            .Items.Add("================ JUNCTIONS ===============")

            For m = 1 To MaxJctIndex
                ' Junctions follow the same sorted-order and hide rules as pipes.
                JctIndex = JctSortedListForInput.Values(m - 1)

                If JctObj(JctIndex).ShowInModelData <> ShowInModelDataEnum.HideFromUser Then

                    If JctObj(JctIndex).Notes.Length > 0 Then
                        .Items.Add("")
                        .Items.Add(">>>>> Junction " & JctObj(JctIndex).NumberAndName(False, 2, False) & " <<<<<")
                        TheseNotes = JctObj(JctIndex).Notes.Split(System.Convert.ToChar(21))
                        For Each txt In TheseNotes
                            .Items.Add(txt)
                        Next
                    End If

                End If
            Next m


        End With
    End Sub


    ''' <summary>
    ''' Resizes every input grid; the wait cursor is shown while resizing and then restored.
    ''' </summary>
    Friend Sub ArrangeFormInput()
        'Called from MDI before widths of form sub-windows change....

        If FORMInput Is Nothing Then Exit Sub
        ' The Nothing check runs before errors are suppressed, so a form that was never created
        ' exits at once.
        If EXE_Mode Then On Error Resume Next

        Dim cursorState As System.Windows.Forms.Cursor
        cursorState = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        SizeAllInputGrids()

        ' Only a visible form resets the undo state to none and refreshes the edit menus after the
        ' resize.
        If FORMInput.Visible Then
            FORMWorkspace.UndoFlag = editEnum.EditNone
            Call UpdateEditMenus()
        End If

        System.Windows.Forms.Cursor.Current = cursorState

    End Sub

    Friend Sub FillMDGSC()
    End Sub

#Region "Joint Operations"

#Region " Generic Functions "

    ''' <summary>
    ''' Same add-or-remove tab pattern as the other optional tabs, keyed by "TAB_BillOfMaterials" on
    ''' the general tab strip.
    ''' </summary>
    Private Sub FillMDBillOfMaterials()

        Dim foundit As Boolean
        Dim tabAdded As AFTTabPage

        With FORMInput.TAB_MDGeneral
            ' Presence is checked by looking the tab up by key and testing that the collection
            ' contains it.
            If .TabPages.Contains(.TabPageFromKey("TAB_BillOfMaterials")) Then
                foundit = True
            Else
                foundit = False
            End If
        End With
        If MDPref.IncludeBillOfMaterials = cmnPrefsInclude.Yes And Not foundit Then
            With FORMInput.TAB_MDGeneral
                tabAdded = New AFTTabPage 'Dev Express implemetation
                With tabAdded
                    .Name = "TAB_BillOfMaterials"
                    .Text = "Bill of Materials"

                    .Tag = ToSTR(0)
                    .Padding = New System.Windows.Forms.Padding(8)
                    .Controls.Add(FORMInput.LST_BillOfMaterials)
                    .BackColor = System.Drawing.SystemColors.Control
                End With
                FORMInput.LST_BillOfMaterials.Dock = System.Windows.Forms.DockStyle.Fill

                .TabPages.Add(tabAdded)
            End With
        ElseIf MDPref.IncludeBillOfMaterials = cmnPrefsInclude.No And foundit Then
            Call CommonControls.RemoveTabFromTabStrip(FORMInput.TAB_MDGeneral, "TAB_BillOfMaterials")
            ' The list is also hidden once its tab is removed.
            FORMInput.LST_BillOfMaterials.Visible = False
        End If

        ' When the preference is No, the list is not reloaded.
        If MDPref.IncludeBillOfMaterials = cmnPrefsInclude.No Then Exit Sub 'Nothing more to do if we delete it.

        ' The list is reloaded and shown on every call while the preference is Yes.
        Call LoadBillOfMaterials(FORMInput.LST_BillOfMaterials, True, False)
        FORMInput.LST_BillOfMaterials.Visible = True
    End Sub
    Private Function GridRowForObjTag(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef ObjTag As Integer, _
                            Optional ByRef Col As Integer = 0) As Integer

        GridRowForObjTag = 0

    End Function

    Public Sub HideEmptyColumns(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
    End Sub


#End Region

#Region "Non Transient Transient Operations"


#End Region

#End Region

End Module
