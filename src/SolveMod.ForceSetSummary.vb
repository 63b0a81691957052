Option Explicit On


Imports C1.Win.C1FlexGrid.Classic
Imports DevExpress.XtraCharts
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports System.Reflection
Imports System.Reflection.Emit
Imports C1.Win.C1Ribbon
Imports DevExpress.XtraBars
Imports NationalInstruments.Analysis.Math.FunctionBase
Imports DevExpress.XtraTab

Partial Module SolveMod

#Region "Output Routines"

    ''' <summary>
    ''' Builds the force summary grid with one row per applied force set and one column per
    ''' configured output parameter. When SetupOutput is True the tab page and grid are created from
    ''' scratch. When it is False the existing grid's cells and headers are rewritten in place.
    ''' </summary>
    Private Sub DispForceSetSummary(Optional ByRef SetupOutput As Boolean = True)
        ' --------------------------------------------------------------------------------------------
        ' Purpose-  This routine displays the results of the Transient Analysis Force Sets
        ' For each Time step
        '
        ' --------------------------------------------------------------------------------------------
        Dim NumForceSets As Integer
        Dim Row As Integer
        Dim numRows As Integer
        Dim Col As Integer
        Dim MaxForceTime As Double
        Dim MaxForce As Double
        Dim FSforcePtIndex As Integer
        Dim GrpFSIndex As Integer
        Dim ForceSetIdx As Integer
        Dim i As Integer
        Dim TempDispForce() As Double
        Dim UnitIndex As Integer
        Dim SelectedFSIndxs() As Integer
        Dim ForceSumOutputIDs() As ForceSumOutputEnum
        Dim UnitsStr() As String
        Dim CurRow As Integer = 0
        Dim ParamIndex As Integer

        If HideForceSummaryInOutput Then Exit Sub
        Dim MultScenarios As Boolean
        Dim Convert_L_To_TF As Boolean
        'Initialize varaibles
        If OutputData.MultiScenDisplay = MultiScenDispEnum.multiscendispSEPARATE Then
            MultScenarios = False
            Convert_L_To_TF = False
        Else
            MultScenarios = True
            Convert_L_To_TF = True
        End If
        ' Output-file-only mode always counts as combined scenarios, whatever the display setting.
        If UseOutputFileOnly Then MultScenarios = True

        If OutputData.NumForceSumParamsUsed = 0 Then Exit Sub

        ' CurRow counts grid columns, not rows. Each parameter takes one column, and each
        ' pressure-head style parameter takes a second column right after it for its time. For
        ' example, with parameters A, PressureHead and B, the columns are A=1, PressureHead=2, its
        ' time=3 and B=4, so GridColumn stores 1, 2 and 4.
        CurRow = 0
        For ParamIndex = 1 To OutputData.NumForceSumParamsUsed
            CurRow = CurRow + 1
            ' Both arrays are 1-based to match the grid columns. Element 0 is never used.
            ReDim Preserve ForceSumOutputIDs(CurRow)
            ReDim Preserve UnitsStr(CurRow)

            ForceSumOutputIDs(CurRow) = CType(OutputData.DisplayOrderForceSum(ParamIndex).ParamID, ForceSumOutputEnum)
            UnitsStr(CurRow) = OutputData.DisplayOrderForceSum(ParamIndex).OutputDisplayUnits
            ' GridColumn gets the parameter's own column, never the time column added below it.
            OutputData.DisplayOrderForceSum(ParamIndex).GridColumn = CurRow

            Select Case ForceSumOutputParams(ForceSumOutputIDs(CurRow)).ID
                Case OutputDispParamEnum.outDispPressureHead
                    CurRow = CurRow + 1
                    ReDim Preserve ForceSumOutputIDs(CurRow)
                    ReDim Preserve UnitsStr(CurRow)
                    ' The time column has no parameter of its own. It takes its units from the
                    ' transient time units.
                    ForceSumOutputIDs(CurRow) = ForceSumOutputEnum.forcesumoutputMaxAbsForceTime
                    UnitsStr(CurRow) = TransientControl.TimeUnits

                Case OutputDispParamEnum.outDispMaxPositivePressureHead
                    CurRow = CurRow + 1
                    ReDim Preserve ForceSumOutputIDs(CurRow)
                    ReDim Preserve UnitsStr(CurRow)
                    ForceSumOutputIDs(CurRow) = ForceSumOutputEnum.forcesumoutputMaxPositiveForceTime
                    UnitsStr(CurRow) = TransientControl.TimeUnits

                Case OutputDispParamEnum.outDispMaxNegativePressureHead
                    CurRow = CurRow + 1
                    ReDim Preserve ForceSumOutputIDs(CurRow)
                    ReDim Preserve UnitsStr(CurRow)
                    ForceSumOutputIDs(CurRow) = ForceSumOutputEnum.forcesumoutputMaxNegativeForceTime
                    UnitsStr(CurRow) = TransientControl.TimeUnits
            End Select
        Next ParamIndex

        ' SelectedFSIndxs is sized from this count and then filled from the Apply flags below. The
        ' two must agree, or the fill loop writes past the end of the array.
        NumForceSets = ForceSetManager.NumAppliedForceSets()    'Get the number of applied Fset in Group ID order
        If NumForceSets = 0 Then Exit Sub

        'Get number of forces that will be displayed
        ReDim SelectedFSIndxs(NumForceSets)
        ForceSetIdx = 0
        For GrpFSIndex = 1 To ForceSetManager.NumberofForceSets
            If ForceSetManager(GrpFSIndex).Apply Then
                ForceSetIdx = ForceSetIdx + 1
                ' Maps display row number to force set group index. For example, if sets 2 and 5
                ' are applied, row 1 maps to 2 and row 2 maps to 5.
                SelectedFSIndxs(ForceSetIdx) = GrpFSIndex
            End If
        Next

        ' The extra row is the header row 0.
        numRows = (NumForceSets + 1)
        If numRows <= 1 Then
            FORMOutput.GRD_ForceSummary.Visible = False
            Exit Sub
        End If

        ' Loop through the Transient Analysis ForceSets Cells and
        ' update the grid.
        ' Shows information on the selected Task Network
        FORMOutput.GRD_ForceSummary.Visible = True

        'Tell the user what you are doing
        FORMMDI.displayStatus("Preparing Output -- Force Set Summary Results")
        ' Lets the status text paint before the formatting loop runs.
        Application.DoEvents()

        ' Holds NumForceSets + 1 builders, so builder N lines up with grid row N. Builder 0 is
        ' never filled.
        Dim FSForceOutput As New List(Of Text.StringBuilder)
        For i = 0 To NumForceSets
            FSForceOutput.Add(New Text.StringBuilder())
        Next

        For Col = 1 To CurRow
            If ForceSumOutputParams(ForceSumOutputIDs(Col)).TextOnlyOutput Then
                Dim Values(NumForceSets) As String
                Call GetForceSetTextOnlyVars(NumForceSets, SelectedFSIndxs, Values, ForceSumOutputIDs(Col), 0)
                For Row = 1 To NumForceSets
                    ' Every field ends with a tab. Each row string is a tab-delimited line with
                    ' one field per column.
                    FSForceOutput(Row).Append(Values(Row)).Append(ControlChars.Tab)
                Next
            Else
                ' The array is re-dimensioned for every column, so values never carry over from
                ' the previous column.
                ReDim TempDispForce(NumForceSets)
                Call GetForceSetOutputVars(NumForceSets, SelectedFSIndxs, TempDispForce, ForceSumOutputIDs(Col), UnitsStr(Col), 0)
                ' The extremes are found once per column, so every row in a column is formatted
                ' against the same values.
                Call Find_MaxMin_AbsoluteValues_In_Array(TempDispForce, NumForceSets, MaxForce, MaxForceTime)
                For Row = 1 To NumForceSets
                    FSforcePtIndex = SelectedFSIndxs(Row)
                    ' Values at or below the first special flag are markers, not data. They are
                    ' shown as their special text instead of a number.
                    If TempDispForce(Row) > GetSpecialOutputFlags(0) Then
                        FSForceOutput(Row).Append(FormattedNumber(TempDispForce(Row), MaxForce, MaxForceTime, OutputData.Digits)).Append(ControlChars.Tab)
                    Else
                        FSForceOutput(Row).Append(GetSpecialOutputText(TempDispForce(Row))).Append(ControlChars.Tab)
                    End If
                Next
            End If

        Next

        ' Clears any VB Err state left from the formatting calls.
        Call Err.Clear()
        'Set the columns properties

        If SetupOutput Then
            ' A new tab page is created only on first setup. A refresh reuses the page and grid
            ' that already exist.
            Dim NewTabPage As New AFTTabPage
            With NewTabPage
                .Name = "Force_Summary_Output_Table"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Forces")
                .Tag = ToSTR(TabSelEnum.tabselFORCES)
                .Controls.Add(FORMOutput.GRD_ForceSummary)
                .BackColor = Drawing.SystemColors.Control
            End With
            FORMOutput.TAB_PipeOutput.TabPages.Add(NewTabPage)
        End If


        With FORMOutput.GRD_ForceSummary
            If SetupOutput Then
                .Visible = False
                .Clear()
                .Tag = FORMOutput.GridTagForceSummary
                .Dock = System.Windows.Forms.DockStyle.Fill
                .InitAFTGrid(FORMOutput.Name)
                .Rows = numRows
                ' Column 0 holds the row number, so there is one more column than parameters.
                .Cols = CurRow + 1
            End If


            For Row = 1 To NumForceSets
                If SetupOutput Then
                    ' The row number is prepended, and the whole tab-delimited string is split
                    ' across the cells from column 0 to the last column.
                    FSForceOutput(Row).Insert(0, Row.ToString & ControlChars.Tab)
                    .Cell(CellPropertySettings.flexcpText, Row, 0, Row, .Cols - 1) = FSForceOutput(Row).ToString
                    .InitCellDataStructForRow(Row)
                Else
                    ' The refresh path writes through a selection and Clip instead, and leaves the
                    ' row and column counts unchanged.
                    .Row = Row
                    .RowSel = Row
                    .Col = 0
                    .ColSel = CurRow
                    .Clip = Row.ToString & ControlChars.Tab & FSForceOutput(Row).ToString
                End If
                ' RowData keeps the force set group index, so later code can map a grid row back
                ' to its force set.
                .RowData(Row) = SelectedFSIndxs(Row)
            Next

            For Row = 1 To NumForceSets

                With FORMOutput
                    SetGridCellColor(.GRD_ForceSummary, Color.White, Row, 1, Row, CurRow)
                End With

            Next Row

            ' Only the header row exists. The tab is removed so that no empty table is shown.
            If .Rows = 1 Then
                .Visible = False
                With FORMOutput
                    Call RemoveTabFromTabStrip(.TAB_PipeOutput, "Force_Summary_Output_Table")
                End With
            Else
                'Set the columns Units Indexes
                'Set the col text values
                .Row = 0
                .Col = 0
                For Col = 1 To CurRow
                    Dim Param As OutputParameter
                    .Col = Col
                    .Row = 0
                    ' Headers are single-line only on a refresh with wrapping turned off. First
                    ' setup always uses three-line headers.
                    If SetupOutput = False And ComponentData.OutputData.WrapHeaders = OutputWrapHeaderEnum.outputwrapheaderNO Then
                        .Text = ComponentData.ForceSumOutputParams(CInt(ForceSumOutputIDs(Col))).HeaderText(UnitsStr(Col))
                    Else
                        .Text = ComponentData.ForceSumOutputParams(CInt(ForceSumOutputIDs(Col))).HeaderText3Lines(UnitsStr(Col))
                    End If
                    .AutoSizeCol(Col)

                    If Not ForceSumOutputParams(ForceSumOutputIDs(Col)).TextOnlyOutput Then
                        'Numeric - right justify
                        SetGridColAlignment(FORMOutput.GRD_ForceSummary, _
                            C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    Else
                        'Text - left justify
                        SetGridColAlignment(FORMOutput.GRD_ForceSummary, _
                            C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If

                    ' A negative UnitType marks a column with no unit conversion.
                    If ForceSumOutputParams(ForceSumOutputIDs(Col)).UnitType < 0 Then
                        'Text data type or number of decimal places in integer
                        UnitIndex = -1
                    Else
                        'Negative 1 if the grid is string else the index to the units
                        Param = ForceSumOutputParams(ForceSumOutputIDs(Col))
                        UnitIndex = GetUnitIndex(Param.UnitType, UnitsStr(Col))
                        Param = Nothing
                    End If
                    ' ColData is -1 for unitless columns; otherwise it is the unit index for the
                    ' column's units.
                    .ColData(Col) = UnitIndex

                Next Col

                If SetupOutput Then
                    ' Column 0 is center-aligned only when scenarios are displayed separately.
                    If Convert_L_To_TF Then
                    Else
                        Call SetGridColAlignment(FORMOutput.GRD_ForceSummary, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                End If
                'Size the row Label (0) Col to Fit
                If Convert_L_To_TF Then
                    .AutoSizeCol(0)
                    ' With combined scenarios, column 0 gets 20 extra width beyond its auto-size.
                    .ColWidth(0) = CInt(.ColWidth(0) + 20)
                Else
                    .AutoSizeCol(0)
                End If

                'Turn off the cursor
                .Row = -1
                ' Row and Col of -1 leave no cell selected.
                .Col = -1
                .TopRow = 1
                .LeftCol = 1

                .Visible = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns True only for a check valve junction with SpecialCondition 0 whose inertia model is
    ''' swing check or translating disk. Any other junction falls through with the default False.
    ''' </summary>
    Private Function JctIsInertialCheckValve(ByVal JctIndex As Integer) As Boolean
        ' ---------------------------------------------------------------
        '  History:
        '   Created 06/09/99
        '   Modified 4/12/04 to add the Translating Disk Check Valves
        '       Must review all Check valve code during next revision
        ' ---------------------------------------------------------------

        If JctObj(JctIndex).JctType = JunctionType.jctypeCHECKVALVE And _
            JctObj(JctIndex).SpecialCondition = 0 Then
            'This Junction has a check valve,
            If JctObj(JctIndex).JCheckValve.ValveInertiaModel = CheckValve.checkvalveInertiaType.SwingCheck Then
                JctIsInertialCheckValve = True
            ElseIf JctObj(JctIndex).JCheckValve.ValveInertiaModel = CheckValve.checkvalveInertiaType.TranslatingDisk Then
                JctIsInertialCheckValve = True
            Else
                JctIsInertialCheckValve = False
            End If
        End If

    End Function

#End Region

    ''' <summary>
    ''' Maps the two output flags for momentum and friction onto the four include types.
    ''' </summary>
    Friend Function GetForceIncludeIndexFromOutputCtrl() As ForceSet.includetypeEnum

        If ComponentData.OutputData.ForceIncMomemtum = False And ComponentData.OutputData.ForceIncFriction = False Then
            Return ForceSet.includetypeEnum.NOmomentum_NOfriction
        ElseIf ComponentData.OutputData.ForceIncMomemtum = False And ComponentData.OutputData.ForceIncFriction = True Then
            Return ForceSet.includetypeEnum.NOmomentum_YESfriction
        ElseIf ComponentData.OutputData.ForceIncMomemtum = True And ComponentData.OutputData.ForceIncFriction = False Then
            Return ForceSet.includetypeEnum.YESmomentum_NOfriction
        Else
            Return ForceSet.includetypeEnum.YESmomentum_YESfriction
        End If
    End Function
    ''' <summary>
    ''' Returns the localized description of an include type. With AddParens the result has a
    ''' leading space, as in " (friction only)".
    ''' </summary>
    Friend Function GetForceIncludeString(ByVal ForceInclude As ForceSet.includetypeEnum, _
        ByVal UseAbreviatedText As Boolean, ByVal AddParens As Boolean) As String

        ' The English text is also the lookup key in the system checks language group, so
        ' rewording it changes which translation is found.
        Dim bid As String     'Specifies why this force set is not used in the analysis

        If UseAbreviatedText = True Then
            Select Case ForceInclude
                Case ForceSet.includetypeEnum.NOmomentum_NOfriction
                    bid = "no momentum or friction"
                Case ForceSet.includetypeEnum.NOmomentum_YESfriction
                    bid = "friction only"
                Case ForceSet.includetypeEnum.YESmomentum_NOfriction
                    bid = "momentum only"
                Case ForceSet.includetypeEnum.YESmomentum_YESfriction
                    bid = "momentum and friction"
            End Select
        Else
            Select Case ForceInclude
                Case ForceSet.includetypeEnum.NOmomentum_NOfriction
                    bid = "includes neither momentum nor friction"
                Case ForceSet.includetypeEnum.NOmomentum_YESfriction
                    bid = "includes friction only"
                Case ForceSet.includetypeEnum.YESmomentum_NOfriction
                    bid = "includes momentum only"
                Case ForceSet.includetypeEnum.YESmomentum_YESfriction
                    bid = "includes both momentum and friction"
            End Select
        End If

        If AddParens Then
            Return " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, bid) & ")"
        Else
            Return LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, bid)
        End If

    End Function

    ''' <summary>
    ''' Finds the shared inlet and outlet junctions for every pump station junction in a group. All
    ''' pump junctions must march to the same inlet, or ErrorFlag is 3. All must march to the same
    ''' outlet, or ErrorFlag is 4.
    ''' </summary>
    Friend Sub SetCommonPumpStationStruct_DEAD(ByVal GroupIndex As Integer, ByRef PumpStationInfo As PumpStationClass, ByRef ErrorFlag As Integer)
        'Junctions at Pump station
        'DispJctIndex  - is the Junction Index in JctObj() with the pump or TrunJctIndex if Trunion at pump
        'TrunJctIndex  - is the Junction Index in JctObj() of the Trunion Jct (0 = No Trunion)
        '               An Trunion serves  Joining the suction or discharge side of a pump station
        '               to the rest of the liquids in the system by providing additional connections
        '               to either the suction or discharge sides of the pump station
        'InletJctIndex - is the Junction Index in JctObj() for the beginning of the Pump Station
        'OutletJctIndex - is the Junction Index in JctObj() for the End of the Pump Station
        'GroupIndex     - is the index of the wkspgroup that contains the entire pump station sub-group
        '
        ' --------------------------------------------------------------------------
        Dim i As Integer
        Dim PumpJctIndex As Integer
        Dim PipeIndex As Integer
        Dim JunctionIndex As Integer
        Dim JIdxColl As New List(Of Integer)
        Dim Jpos As New List(Of Integer)
        Dim InletC As New List(Of Integer)
        Dim OutletC As New List(Of Integer)
        Dim InletJctIndex As Integer
        Dim OutletJctIndex As Integer


        ErrorFlag = 0
        'Error Flags have the following meanings:
        ' 1 - Flagged if the GroupIndex is not in the program
        ' 2 - Flagged if the any subgroup is in the Group
        ' 3 - Flagged if the number of Trunions is > 1
        ' 4 - Flagged if the Group Does not contain pipes - LikelyNo Pump Station in group

        If GroupIndex = 0 Then
            ' A zero group index reports flag 4, not flag 1.
            ErrorFlag = 4
            Exit Sub
        End If

        'First check allot of the assumption.
        If WkspGroups(GroupIndex).NumSubGroups > 0 Then
            'No subgroup is allowed in the group
            ErrorFlag = 2
            Exit Sub
        End If

        'Must have pipes in the Group
        With WkspGroups(GroupIndex)
            ' Group object indices are refreshed before the junction and pipe lists are read.
            Call .SetObjectIndices()

            'Get the Junction index
            For i = 1 To .NumJcts
                JunctionIndex = .JctIndex(i)
                If JunctionIndex = 0 Then GoTo SkipJunction
                If JctObj(JunctionIndex).JctType = JunctionType.jctypePUMPSTATION Then
                    JIdxColl.Add(JunctionIndex)
                    Jpos.Add(i)
                    ' JctDoneStatus is reset for every junction in the group, pump or not.
                    JctObj(JunctionIndex).JctDoneStatus = 0
                Else
                    JctObj(JunctionIndex).JctDoneStatus = 0
                End If
SkipJunction:
            Next i
        End With

        With WkspGroups(GroupIndex)
            For i = 1 To .NumPipes
                PipeIndex = .PipeIndex(i)
                If PipeIndex = 0 Then GoTo SkipPipe

SkipPipe:
            Next i
        End With

        For Each PumpJctIndex In JIdxColl

            Call FindCommonEndpointJct(GroupIndex, PumpJctIndex, 1, InletJctIndex)  'March from Pump to Found Junction on The Suction Size
            InletC.Add(InletJctIndex)


        Next PumpJctIndex

        If InletC.Count = 0 Then
            ErrorFlag = 4
            Exit Sub
        End If

        ' Every pump's inlet is compared with the first one found.
        InletJctIndex = InletC.Item(0)
        For i = 1 To InletC.Count - 1
            If InletJctIndex <> InletC.Item(i) Then
                ErrorFlag = 3
                Exit Sub
            End If
        Next


        For Each PumpJctIndex In JIdxColl

            Call FindCommonEndpointJct(GroupIndex, PumpJctIndex, 2, OutletJctIndex) 'March from Pump to Found Junction on The Discharge Side
            OutletC.Add(OutletJctIndex)

        Next PumpJctIndex

        OutletJctIndex = OutletC.Item(0)
        For i = 1 To OutletC.Count - 1
            If OutletJctIndex <> OutletC.Item(i) Then
                ErrorFlag = 4
                Exit Sub
            End If
        Next

        With PumpStationInfo
            .GroupIndex = GroupIndex
            .InletJctIndex = InletJctIndex
            .OutletJctIndex = OutletJctIndex
        End With
    End Sub
    ''' <summary>
    ''' Fills PumpStationInfo for one pump junction by marching from it to the group boundary on its
    ''' suction and discharge sides. The flow point count is reset to 0.
    ''' </summary>
    Friend Sub SetPumpStationClassObj(ByVal GroupIndex As Integer, ByVal PumpJctIndex As Integer, ByRef PumpStationInfo As PumpStationClass, ByRef ErrorFlag As Integer)


        'GroupIndex     - is the index of the wkspgroup that contains the entire pump station sub-group
        '
        ' --------------------------------------------------------------------------
        Dim InletJctIndex As Integer
        Dim OutletJctIndex As Integer

        ErrorFlag = 0
        'Error Flags have the following meanings:
        ' 1 - Flagged if the GroupIndex is not in the program
        ' 2 - Flagged if the any subgroup is in the Group
        ' 3 - Flagged if the number of Trunions is > 1
        ' 4 - Flagged if the Group Does not contain pipes - LikelyNo Pump Station in group

        If GroupIndex = 0 Or PumpJctIndex = 0 Then
            ErrorFlag = 4
            Exit Sub
        End If

        'First check allot of the assumption.
        If WkspGroups(GroupIndex).NumSubGroups > 0 Then
            'No subgroup is allowed in the group
            ErrorFlag = 2
            Exit Sub
        End If

        'Must have pipes and the PumpJctIndex in the Group
        With WkspGroups(GroupIndex)
            ' Indices are refreshed before the membership test below relies on them.
            Call .SetObjectIndices()
            If Not .IsJctInGroup(JctObj(PumpJctIndex).Number) Then
                ErrorFlag = 1
                Exit Sub
            End If

        End With

        Call FindCommonEndpointJct(GroupIndex, PumpJctIndex, 1, InletJctIndex)  'March from Pump to Found Junction on The Suction Size

        Call FindCommonEndpointJct(GroupIndex, PumpJctIndex, 2, OutletJctIndex) 'March from Pump to Found Junction on The Discharge Side

        With PumpStationInfo
            .PumpJctIndex = PumpJctIndex
            .GroupIndex = GroupIndex
            .InletJctIndex = InletJctIndex
            .OutletJctIndex = OutletJctIndex
            .NumFlowPoints = 0
        End With

    End Sub
    ''' <summary>
    ''' Walks from StartJctIndex through connected pipes in MarchDirection (1 or 2) and returns the
    ''' last junction reached. The walk stops at a dead end, at a junction already visited, or at
    ''' the first junction outside the group, which is then returned itself. A start junction that
    ''' is closed returns -2.
    ''' </summary>
    Private Sub FindCommonEndpointJct(ByVal GroupIndex As Integer, ByVal StartJctIndex As Integer, ByVal MarchDirection As Integer, ByRef SourceJctIndex As Integer)
        ' --------------------------------------------------------------------------------------
        '  History:
        '   Created 06/09/99
        '   Modified 04/18/02 to change FindSourceJctIndex to SourceJctIndex for InletBC_Mod
        '   Modified 03/14/02 to terminate if the march has already been done, prevents loops
        '       from spinning.  Swist 880
        ' --------------------------------------------------------------------------------------
        Dim Finished As Boolean
        Dim FindJctIndex As Integer
        Dim FindPipeIndex As Integer
        Dim Acount As Integer
        Dim JctIndexLast As Integer         'PV index of the last junction found
        Dim JctIndexCollect As New List(Of Integer)

        Finished = False

        'Terminate the march if the pipe is closed
        If JctObj(StartJctIndex).JctClosedBy.Length > 0 Then
            SourceJctIndex = -2
            Exit Sub
        End If

        FindJctIndex = StartJctIndex

        Do While Not Finished
            JctIndexLast = FindJctIndex

            ' Visited junctions are recorded so that a loop in the network ends the march instead
            ' of spinning.
            JctIndexCollect.Add(FindJctIndex)

            ' Two-pipe junctions, except submerged pumps, are passed straight through. Every other
            ' junction scans all its pipes for one that leads on.
            If JctObj(FindJctIndex).MaxNumPipes = 2 AndAlso Not IsSubmergedPump(FindJctIndex) Then
                FindPipeIndex = JctObj(FindJctIndex).PipeIndex(MarchDirection)
                If FindPipeIndex = 0 Then
                    'if found the end, terminate
                    Finished = True
                Else
                    'Skip closed pipes
                    If PipeObj(FindPipeIndex).PipeClosedBy.Length > 0 Or PipeObj(FindPipeIndex).OutputFlowPipe = 0.0 Then GoTo SkipPipe
                    'Skip open pipes
                    If JctObj(FindJctIndex).PipeIndexSigned(MarchDirection) > 0 And MarchDirection = 1 Then GoTo SkipPipe
                    ' If the signed connection does not match the march direction, the march
                    ' leaves through the opposite pipe slot.
                    If JctObj(FindJctIndex).PipeIndexSigned(MarchDirection) < 0 And MarchDirection = 2 Then GoTo SkipPipe
                    If MarchDirection = 1 Then
                        FindPipeIndex = JctObj(FindJctIndex).PipeIndex(2)
                    Else
                        FindPipeIndex = JctObj(FindJctIndex).PipeIndex(1)
                    End If

                End If
SkipPipe:
                If FindPipeIndex = 0 Then
                    Finished = True
                ElseIf Not WkspGroups(GroupIndex).IsPipeInGroup(PipeObj(FindPipeIndex).Number) Then
                    Finished = True
                End If

            Else    'Junction has no features
                For Acount = 1 To JctObj(FindJctIndex).NumberOfPipes
                    FindPipeIndex = JctObj(FindJctIndex).PipeIndex(Acount)
                    If FindPipeIndex = 0 Then GoTo SkipLoop

                    'Skip closed pipes
                    If PipeObj(FindPipeIndex).PipeClosedBy.Length > 0 Or PipeObj(FindPipeIndex).OutputFlowPipe = 0.0 Then GoTo SkipLoop
                    ' The first open, flowing pipe in the group is taken if its sign matches the
                    ' direction: positive for 1, negative for 2.
                    If JctObj(FindJctIndex).PipeIndexSigned(Acount) > 0 And MarchDirection = 1 Then
                        'Sends MOC flow down the pipe from the jct
                        If WkspGroups(GroupIndex).IsPipeInGroup(PipeObj(FindPipeIndex).Number) Then Exit For
                    ElseIf JctObj(FindJctIndex).PipeIndexSigned(Acount) < 0 And MarchDirection = 2 Then 'Sends MOC flow at the jct, Use the Sign convention to determine if
                        'the pipe is connected the this jct by comparing the pipe numbers. 0 Mean not attachedd and the Sign does not matter
                        '  - is flowing away from the Junction By - is flowing toward jct
                        If WkspGroups(GroupIndex).IsPipeInGroup(PipeObj(FindPipeIndex).Number) Then Exit For
                    End If

SkipLoop:
                    ' Reset on every skipped or unmatched pipe. A scan that finds no match
                    ' therefore leaves 0 and ends the march.
                    FindPipeIndex = 0
                Next Acount
                If FindPipeIndex = 0 Then Finished = True
            End If

            If Not Finished Then
                ' The next junction is read from the pipe's end on the march side.
                FindJctIndex = PipeObj(FindPipeIndex).JctIndexAtPipeEnd(MarchDirection)
                If FindJctIndex = 0 Then
                    Finished = True
                ElseIf JctIndexCollect.Contains(FindJctIndex) Then
                    Finished = True
                ElseIf Not WkspGroups(GroupIndex).IsJctInGroup(JctObj(FindJctIndex).Number) Then
                    ' A junction outside the group becomes the result, unlike the other stop
                    ' cases, which return the last junction inside.
                    JctIndexLast = FindJctIndex
                    Finished = True
                End If
            End If
        Loop

        'Output JctIndex    :   Index to the left JctIndex Unless that = 0 then 0
        SourceJctIndex = JctIndexLast
    End Sub

    ''' <summary>
    ''' Warns about every surge tank whose steady-state liquid height exceeds its physical height.
    ''' All offending tanks are listed in one message.
    ''' </summary>
    Private Sub CheckUnknowHeightJcts()
        ' --------------------------------------------------------------------------------------
        '   History Created on 4/16/2010
        ' --------------------------------------------------------------------------------------
        Dim MsgStr As String = ""
        Dim JctIndex As Integer
        Dim TankHeight As Single
        Dim LiquidHeight As Single
        Dim NumSurgeTanks As Integer = ComponentData.NumberOfComponentTypes(JunctionType.jctypeSURGETANK)

        If NumSurgeTanks <= 0 Then Exit Sub
        ' This loop indexes the surge tank list, not JctObj.
        For JctIndex = 1 To NumSurgeTanks
            ' Only tanks that use no reference pressure and have recognized height units are
            ' checked.
            If JctSurgeTank(JctIndex).JSurgeTank.UseReferencePressure = 0 And UnitsExist(JctSurgeTank(JctIndex).JSurgeTank.TankHeightUnits) Then
                JctSurgeTank(JctIndex).JSurgeTank.SetupTransientData()
                ' The liquid height is converted from feet to the tank's own height units, so it
                ' can be compared with TankHeight. For example, 10 ft in meters is 3.048.
                LiquidHeight = CSng(JctSurgeTank(JctIndex).JSurgeTank.LiquidHeightFt * _
                        Convert_From_Feet(JctSurgeTank(JctIndex).JSurgeTank.TankHeightUnits))
                TankHeight = JctSurgeTank(JctIndex).JSurgeTank.TankHeight
                If LiquidHeight > TankHeight Then
                    ' The error is recorded, but the loop continues so that every offending tank
                    ' is reported.
                    SolverError = SolverErrorEnum.SURGE_TANK_HEIGHT_ERROR
                    ' The explanatory header is added only before the first tank in the list.
                    If String.IsNullOrEmpty(MsgStr) Then
                        MsgStr = "During the steady-state calculations, the liquid height in the following surge tanks is greater than the physical tank height."
                        MsgStr = MsgStr & ControlChars.Cr & ControlChars.Cr
                    End If
                    MsgStr &= ControlChars.Cr & JctSurgeTank(JctIndex).NumberAndName
                    ' The value is passed as its own extremes, so each number is formatted on its
                    ' own.
                    MsgStr &= " calculated liquid height = " & FormattedNumber(LiquidHeight, LiquidHeight, LiquidHeight, ComponentData.OutputData.Digits) & _
                        " (" & JctSurgeTank(JctIndex).JSurgeTank.TankHeightUnits & ")"
                    MsgStr &= ", actual tank height = " & FormattedNumber(TankHeight, TankHeight, TankHeight, ComponentData.OutputData.Digits) & _
                        " (" & JctSurgeTank(JctIndex).JSurgeTank.TankHeightUnits & ")"
                End If
            End If
        Next
        If Not String.IsNullOrEmpty(MsgStr) Then
            ShowMessage(MsgStr, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

End Module
