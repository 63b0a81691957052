Option Compare Text

Partial Class GraphData_Form
    Inherits System.Windows.Forms.Form

#Region "Class and Variable Declarations"

#Region "Force Sets"

#Region "Pressure vs. System Flow Specific Variables"

    'List of current Pumps in the system

    'List of current Control Valves in the system

    'List of current Junctions in the system

#End Region 'Pressure vs. System Flow Specific Variables

#End Region

#End Region

    Public WithEvents lbl_PvSValveStateChanges As System.Windows.Forms.Label
    Public WithEvents txt_PvSFlowEnd As TextBox
    Public WithEvents txt_PvSFlowStart As TextBox

    Public Sub FormatForceSetGraphGrid()
        Dim rowidx As Integer
        ' White is given to the cells that the row rules below leave uncoloured.
        Dim cleardif = Drawing.ColorTranslator.FromOle(RGB(255, 255, 255))
        FormatForceSetGraphAlignment()

        'Colors the two End Node Columns and three sum columns
        With GRD_ForcesGraphData
            Try
                ' Every data row first gets the start-node colour in columns 3 to 5. The checks
                ' below only recolour columns 6 to 9.
                Call CommonControls.SetGridCellColor(GRD_ForcesGraphData, StartNodeColorLight, 1, 3, .Rows - 1, 5)
                ' Row 0 is never recoloured. Because of Option Compare Text, the column 2 label
                ' tests ignore case.
                For rowidx = 1 To .Rows - 1
                    'Colors the two End Node Columns and three sum columns with normal _
                    'colors for the differential row without the last column that contains _
                    'a checkbox which is set to no color
                    If (.TextMatrix(rowidx, 2) = "Difference" Or .TextMatrix(rowidx, 2) = "Difference (3+ Pipes)") Then
                        Call CommonControls.SetGridCellColor(GRD_ForcesGraphData, EndNodeColorLight, rowidx, 6, rowidx, 8)
                        Call CommonControls.SetGridCellColor(GRD_ForcesGraphData, cleardif, rowidx, 9, rowidx, 9)

                        'Colors the two End Node Columns and three sum columns with no color _
                        'for the Point and Total rows and also the last checkbox column
                    ElseIf (.TextMatrix(rowidx, 2) = "Point") Then
                        Call CommonControls.SetGridCellColor(GRD_ForcesGraphData, cleardif, rowidx, 6, rowidx, 8)
                        ' Point rows are the only ones whose column 9 gets the window background
                        ' colour.
                        Call CommonControls.SetGridCellColor(GRD_ForcesGraphData, SystemColors.Window, rowidx, 9, rowidx, 9)
                        'Colors the two End Node Columns and three sum columns with normal _
                        'colors for the differential row without the last column that contains _
                        'a checkbox which is set to no color
                    ElseIf (.TextMatrix(rowidx, 2) = "Difference Exit" Or .TextMatrix(rowidx, 2) = "Difference Exit (3+ Pipes)") Then
                        Call CommonControls.SetGridCellColor(GRD_ForcesGraphData, EndNodeColorLight, rowidx, 6, rowidx, 8)
                        Call CommonControls.SetGridCellColor(GRD_ForcesGraphData, cleardif, rowidx, 9, rowidx, 9)
                    Else
                        ' Any other label is logged. Those rows keep only the columns 3 to 5
                        ' colouring, and columns 6 to 9 stay as they were.
                        Call WriteLog()
                    End If
                Next rowidx
            Catch ex As Exception
                ' A failure part way through is logged, not raised. Rows already coloured keep
                ' their new colours.
                Call WriteLog()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds PumpData from the open pumps, ordered by junction number, then fills flows and
    ''' multistage pairing.
    ''' </summary>
    Private Sub SetupPumpData()

        'Define variables
        Dim JctIdx As Integer
        Dim rowidx As Integer
        Dim PumpNumbers() As Integer
        ' ReDim without Preserve discards the previous rows, so closed or removed pumps disappear.
        ' These arrays are 1-based and slot 0 is unused.
        ReDim PumpData(NumberOfComponentTypes(17))
        ReDim PumpNumbers(NumberOfComponentTypes(17))

        NumPumpsWithFlow = 0

        'Determine number of pumps that are not closed
        For JctIdx = 1 To NumberOfComponentTypes(17)
            ' In a transient XTS analysis no pump is counted, so every pump list ends up empty.
            If FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeTransientXTS Then
                With JctPump(JctIdx)
                    If String.IsNullOrEmpty(.JctClosedBy) Then
                        NumPumpsWithFlow += 1
                        PumpNumbers(NumPumpsWithFlow) = .Number
                    End If
                End With
            End If
        Next JctIdx
        ' Only PumpNumbers is trimmed. PumpData keeps its full length, and its unused rows have
        ' Number left as Nothing.
        ReDim Preserve PumpNumbers(NumPumpsWithFlow)

        'Sort pump numbers
        Call Sort_Integer_Array(PumpNumbers, NumPumpsWithFlow)

        'Load pump data
        For rowidx = 1 To NumPumpsWithFlow
            JctIdx = JctIndexFromTag(PumpNumbers(rowidx))
            With JctObj(JctIdx)
                PumpData(rowidx).Number = ToSTR(PumpNumbers(rowidx))
                PumpData(rowidx).JctName = .Name
            End With
        Next rowidx

        For rowidx = 1 To NumPumpsWithFlow
            JctIdx = JctIndexFromTag(PumpNumbers(rowidx))
            PumpData(rowidx).GroupSelected = JctObj(JctIdx).JPump.PipingGroup
        Next rowidx

        'Fill in the actual flow data
        UpdatePumpFlowData()

    End Sub

    Private Sub UpdatePumpFlowData()
        Dim pfnvar As Single
        Dim PumpIdx As Integer
        Dim JctIdx As Integer
        Dim UnitLabel As String  'Flow Units
        Dim CurveUsedForRunoutFlow As Boolean
        Dim PipeIndex As Integer
        Dim PipeArea As Single
        Dim Speed As Single
        Dim JctData() As Double = Nothing

        ' Reset here so that repeated refreshes count pairs afresh instead of adding to the
        ' previous total.
        NumPumpsMultistagePairs = 0

        ' JctData is indexed by junction index, not by pump row, so it is sized to MaxJctIndex.
        ReDim JctData(MaxJctIndex)

        For PumpIdx = 1 To NumPumpsWithFlow
            JctIdx = JctIndexFromTag(PumpData(PumpIdx).Number)

            With JctObj(JctIdx).JPump

                'set unit label...CALL FOR LEFT TO RIGHT CASE!
                If cmb_PvSXUnits.SelectedIndex >= 0 Then
                    UnitLabel = cmb_PvSXUnits.AFTListSelectedNameText()
                Else
                    UnitLabel = ParameterData.PreferredUnits(5)
                End If

                ' The flow in the units chosen: volumetric (30) when the X units are, else mass (29)
                Call GetJctOutputVars(JctData, If(cmb_PvSXUnits.SelectedIndex >= 0 And cmb_PVSFlowType.SelectedIndex = 0, 30, 29), UnitLabel, JctIdx, vbTrue, -1, vbFalse, , vbTrue)
                pfnvar = JctData(JctIdx)

                ' The branches differ only in the last FormattedNumber argument (4 against 6).
                If EnableMisaVoFeatures Then
                    PumpData(PumpIdx).Flow = FormattedNumber(pfnvar, pfnvar, pfnvar, 4)
                Else
                    PumpData(PumpIdx).Flow = FormattedNumber(pfnvar, pfnvar, pfnvar, 6)
                End If

                PumpData(PumpIdx).FlowUnits = UnitLabel
                ' Fields are separated by two spaces, e.g. "12  P1  (350 gpm)".
                PumpData(PumpIdx).ListString = PumpData(PumpIdx).Number & "  " & PumpData(PumpIdx).JctName & _
                    "  (" & PumpData(PumpIdx).Flow & " " & PumpData(PumpIdx).FlowUnits & ")"


                '***************************************************************************************************
                'Determine if data will be based on runout curve or simply 20% greater than current pump flow (junk/dummy curve)
                'If no runout curves exist then use dummy large flow value
                If .CurrentConfig = 0 Then          'No runout curve for current Pump
                    ' CurrentConfig 0 means there is no runout curve, so the 120% estimate below
                    ' is used.
                    CurveUsedForRunoutFlow = vbFalse

                    'No runout curves exist for any of the bleed Pump curves
                Else
                    'Current runout curve for current Pump configuration has a runout flow value
                    If UnitsExist(.PumpConfig(.CurrentConfig).RunoutFlowUnits) Then
                        CurveUsedForRunoutFlow = vbTrue

                        'No runout flow
                    Else
                        ' Without runout units the end of curve is 1.2 times the formatted Flow
                        ' text read back, e.g. "350" gives 420. Rounding in Flow carries into this
                        ' value.
                        CurveUsedForRunoutFlow = vbFalse
                    End If
                End If


                'Store end-of-curve flow based on raw flow data if not a runout curve
                If Not CurveUsedForRunoutFlow Then
                    'Store 120% of current flow as the flow at the end-of-curve
                    PumpData(PumpIdx).FlowEndOfCurve = CommonNumbers.CSingle(PumpData(PumpIdx).Flow, False, False) * 1.2

                Else
                    ' Runout flow scales with speed and impeller ratio, e.g. 500 x 0.9 x 0.95 =
                    ' 427.5 in the runout units.
                    Speed = GetPumpSpeedLocal(JctIdx, True)
                    'Get the current runout flow
                    PumpData(PumpIdx).FlowEndOfCurve = .PumpConfig(.CurrentConfig).RunoutFlow * Speed * .ImpellerRatio

                    'Make sure the runout flow units are the same as the Pump runout flow if meet special situation
                    If .PumpConfig(.CurrentConfig).RunoutFlowUnits <> UnitLabel Then
                        ' Conversion happens only when the runout units differ from the list unit.
                        ' With Option Compare Text, case differences alone do not count.
                        Select Case .PumpConfig(.CurrentConfig).RunoutFlowType
                            Case 0 'VolFlowType
                                PumpData(PumpIdx).FlowEndOfCurve *= GetConversionFactor(4, .PumpConfig(.CurrentConfig).RunoutFlowUnits, "ft3/sec")
                                PipeIndex = JctObj(JctIdx).PipeIndex(1)
                                If cmb_PvSXUnits.SelectedIndex >= 0 And cmb_PVSFlowType.SelectedIndex = 0 Then
                                    PumpData(PumpIdx).FlowEndOfCurve *= GetConversionFactor(4, "ft3/sec", UnitLabel)
                                Else
                                    PumpData(PumpIdx).FlowEndOfCurve *= PipeObj(PipeIndex).rho
                                    PumpData(PumpIdx).FlowEndOfCurve *= GetConversionFactor(5, "lbm/sec", UnitLabel)
                                End If
                            Case 1 'MassFlowType
                                ' Mass-flow runout values convert straight from their own units to
                                ' UnitLabel.
                                PumpData(PumpIdx).FlowEndOfCurve *= GetConversionFactor(5, .PumpConfig(.CurrentConfig).RunoutFlowUnits, UnitLabel)
                        End Select
                    End If
                End If
                '***************************************************************************************************


                '***************************************************************************************************
                'Locate if there is a multistage Pump located downstream of the current single Pump
                If .PumpCategory = 2 Then
                    ' Encoding of DownstreamJctForTakeoffCalcs: -1 means not category 2, and 0
                    ' means category 2 without a pair. A positive value is the paired downstream
                    ' junction number, which only type 0 can have.
                    If .PumpType = 0 Then
                        PumpData(PumpIdx).DownstreamJctForTakeoffCalcs = .DownstreamJctForTakeoffCalcs

                        'If multistage Pump was found, determine if it is the last multistage Pump or a Pump upstream of it
                        If .DownstreamJctForTakeoffCalcs > 0 Then
                            NumPumpsMultistagePairs += 1
                        Else
                            PumpData(PumpIdx).DownstreamJctForTakeoffCalcs = 0
                        End If


                        'It is not a Pump located upstream of a multistage Pump
                    Else
                        PumpData(PumpIdx).DownstreamJctForTakeoffCalcs = 0
                    End If

                    'It is not a multistage Pump
                Else
                    PumpData(PumpIdx).DownstreamJctForTakeoffCalcs = -1
                End If
                '***************************************************************************************************

            End With
        Next PumpIdx

    End Sub

    Private Sub UpdatePumpListBox()
        Dim PumpIdx As Integer
        Dim NewlyIdentifiedPumps As New SortedDictionary(Of Integer, String)
        Dim CurrentSelection As Integer

        'exit this sub if the Pump data has not yet been setup
        If PumpData Is Nothing Then Exit Sub

        'Create the list that will be passed to the list box
        For PumpIdx = 1 To PumpData.Length - 1
            ' Skips the unused rows that PumpData keeps past NumPumpsWithFlow.
            If PumpData(PumpIdx).Number Is Nothing Then Continue For
            ' Curve type index 3 lists only paired pumps, and every other type lists only pumps
            ' marked -1. Category 2 pumps without a pair therefore appear in neither.
            If cmb_PvSCurveType.SelectedIndex <> 3 Then 'we are doing all other options
                If PumpData(PumpIdx).DownstreamJctForTakeoffCalcs = -1 Then
                    ' SortedDictionary.Add throws ArgumentException if a junction number is added
                    ' twice. The key is the text Number converted to Integer.
                    NewlyIdentifiedPumps.Add(PumpData(PumpIdx).Number, PumpData(PumpIdx).ListString)
                End If
            Else
                'build list using downstream jct
                If PumpData(PumpIdx).DownstreamJctForTakeoffCalcs > 0 Then
                    ' Paired entries read "pump/downstream junction", with each part taken from
                    ' NumberAndName.
                    Dim DJct As Integer = JctIndexFromTag(PumpData(PumpIdx).DownstreamJctForTakeoffCalcs)
                    NewlyIdentifiedPumps.Add(PumpData(PumpIdx).Number,
                                             JctObj(JctIndexFromTag(PumpData(PumpIdx).Number)).NumberAndName(True, 1, False) & "/" &
                                                JctObj(DJct).NumberAndName(True, 1, False))
                End If
            End If
        Next PumpIdx

        'Determine current selected item
        CurrentSelection = lst_PvSSinglePumps.SelectedIndex

        'Load the list
        If lst_PvSSinglePumps.AFTList.Count = 0 Then
            lst_PvSSinglePumps.BindStart()
            lst_PvSSinglePumps.BindEnd()
        End If

        ' Items are matched by junction number, so the selection survives reordering.
        Call UpdateAFTListBox(lst_PvSSinglePumps, NewlyIdentifiedPumps)

        'update checked list box
        If chklst_PvSMultiplePumps.AFTList.Count = 0 Then
            chklst_PvSMultiplePumps.BindStart()
            chklst_PvSMultiplePumps.BindEnd()
        End If

        ' The flag covers only the rebuild. The handler is then called once directly with Nothing
        ' for both arguments, so it must accept a null sender and null event args.
        suppressPvSMultiplePumpsCheck = True
        Call UpdateAFTCheckedListBox(chklst_PvSMultiplePumps, NewlyIdentifiedPumps)
        suppressPvSMultiplePumpsCheck = False
        Call chklst_PvSMultiplePumps_ItemCheck(Nothing, Nothing)

        ' Multiple selection in the tree is allowed only for curve type indices 1 and 2.
        If cmb_PvSCurveType.SelectedIndex > 0 And cmb_PvSCurveType.SelectedIndex < 3 Then
            tvw_PVSMultiPump.SelectMultiple = True
        Else
            tvw_PVSMultiPump.SelectMultiple = False
        End If
        tvw_PVSMultiPump.AddPumps(NewlyIdentifiedPumps)
        tvw_PVSMultiPump.ResizeTree()

    End Sub

    ''' <summary>
    ''' Syncs lst with newlist by item value. Existing values get new text, new values are added,
    ''' and values missing from newlist are removed. The previous selection is restored by value,
    ''' not by position.
    ''' </summary>
    Public Sub UpdateAFTListBox(lst As AFTListBox, newlist As SortedDictionary(Of Integer, String))
        Dim cindex As Integer = lst.AFTListSelectedValue
        Dim RemoveList As New List(Of Integer)
        Dim SelectList As New List(Of Integer)
        Dim tempindex As Integer
        For Each kvp In newlist.Keys
            tempindex = lst.AFTListGetIndex(kvp)
            If tempindex > -1 Then
                lst.AFTListChangeNameText(tempindex, newlist(kvp))
            Else
                lst.AFTListAdd(newlist(kvp), kvp)
            End If
        Next
        ' Removals are collected first and applied after this loop, because deleting inside it
        ' would shift item indices.
        For index = 0 To lst.Items.Count - 1
            If newlist.ContainsKey(lst.Items(index).value) = False Then
                RemoveList.Add(lst.Items(index).value)
            End If
        Next
        For Each tempindex In RemoveList
            lst.AFTDeleteItem(tempindex)
        Next
        lst.BindEnd()
        lst.AFTListSetSelectedItem(cindex, True)
    End Sub
    ''' <summary>
    ''' Same sync as UpdateAFTListBox, but checks are saved by value first. After the rebuild every
    ''' item is unchecked, then values still present are rechecked, so new items start unchecked.
    ''' </summary>
    Public Sub UpdateAFTCheckedListBox(lst As AFTCheckedListBox, newlist As SortedDictionary(Of Integer, String))
        Dim CheckList As New List(Of Integer)
        Dim RemoveList As New List(Of Integer)
        Dim SelectList As New List(Of Integer)
        Dim tempindex As Integer
        Dim aitem As CodeBase.AFTListItem
        For Each aitem In lst.CheckedItems()
            CheckList.Add(aitem.Value)
        Next
        For Each kvp In newlist.Keys
            tempindex = lst.AFTListGetIndex(kvp)
            If tempindex > -1 Then
                lst.AFTListChangeNameText(tempindex, newlist(kvp))
            Else
                lst.AFTListAdd(newlist(kvp), kvp)
            End If
        Next
        For index = 0 To lst.Items.Count - 1
            If newlist.ContainsKey(lst.Items(index).value) = False Then
                RemoveList.Add(lst.Items(index).value)
            End If
        Next
        For Each tempindex In RemoveList
            lst.AFTDeleteItem(tempindex)
        Next
        lst.BindEnd()
        ' All checks are cleared first so that no check stays on whatever item now sits at a
        ' previously checked index.
        For index = 0 To lst.Items.Count - 1
            lst.SetItemChecked(index, False)
        Next
        For Each id In CheckList
            tempindex = lst.AFTListGetIndex(id)
            If tempindex > -1 Then
                lst.SetItemChecked(tempindex, True)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Loads CVData rows 1 through NumCVsThatControl with every valve checked and none selected,
    ''' then enables the panels only when the list has items.
    ''' </summary>
    Private Sub UpdateControlValveListBox()
        Dim index As Integer

        With chklst_PvSControlValves

            'Load the list
            .BindStart()
            For index = 1 To NumCVsThatControl
                .AFTListAdd(CVData(index).ListString, CVData(index).Number)
            Next index
            .BindEnd()
            For index = 1 To NumCVsThatControl
                .SetItemChecked(.AFTListGetIndex(CVData(index).ListString), True)
            Next index

            'Clear the selected index
            .SelectedItems.Clear()
            .SelectedIndex = -1
        End With

        'If there are no items in the list box
        If chklst_PvSControlValves.Items.Count = 0 Then
            'Disable the panel containing the list boxes
            pnl_PVSControlValves.Enabled = False
            pnl_PvSControlValvesDDLeft.Enabled = False
        Else
            'Enable the panel contining the list boxes
            pnl_PVSControlValves.Enabled = True
            pnl_PvSControlValvesDDLeft.Enabled = True
        End If

        If NumberOfComponentTypes Is Nothing Then Exit Sub
        ' The valve-state option needs at least one component of type 10 or 21 and at least one
        ' listed control valve.
        If ((NumberOfComponentTypes(10) > 0 Or _
             NumberOfComponentTypes(21) > 0) And _
             chklst_PvSControlValves.Items.Count > 0) Then
            chk_PvSValveStateChanges.Enabled = True
            lbl_PvSValveStateChanges.Enabled = True
        Else
            chk_PvSValveStateChanges.Enabled = False
            lbl_PvSValveStateChanges.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Collects control valves that are not valve type 3, are not closed and have SpecialCondition
    ''' 0, sorted by junction number.
    ''' </summary>
    Friend Sub SetupControlValveData()
        Dim rowidx As Integer
        Dim JctIdx As Integer
        Dim JctNums() As Integer

        'Prepare control valve data
        NumCVsThatControl = 0
        ' NumCVsThatControl is cleared before this exit, so with no control valves nothing is
        ' listed even if CVData still holds older rows.
        If NumberOfComponentTypes(9) = 0 Then Exit Sub

        ReDim CVData(NumberOfComponentTypes(9))

        ReDim JctNums(NumberOfComponentTypes(9))


        For JctIdx = 1 To NumberOfComponentTypes(9)
            With GlobalDeclarations.JctControlValve(JctIdx)
                'Only add in a control valve if it is not a flow control and not closed
                If (.JControlValve.ValveType <> 3 And String.IsNullOrEmpty(.JctClosedBy)) And .SpecialCondition = 0 Then 'valve is not closed not copied nor PRV->check valve
                    NumCVsThatControl += 1
                    JctNums(NumCVsThatControl) = .Number
                End If
            End With
        Next JctIdx

        ' With no qualifying valve, CVData is already re-dimensioned and empty, and no flow update
        ' runs.
        If NumCVsThatControl = 0 Then Exit Sub

        ' Create enough space in the control valve number array
        ReDim Preserve JctNums(NumCVsThatControl)

        'Sort the control valve array from lowest junction number to highest number
        Call Sort_Integer_Array(JctNums, NumCVsThatControl)

        'Load the control valve data structure
        For rowidx = 1 To NumCVsThatControl
            JctIdx = JctIndexFromTag(JctNums(rowidx))
            With GlobalDeclarations.JctObj(JctIdx)
                CVData(rowidx).Number = ToSTR(JctNums(rowidx))
                CVData(rowidx).JctName = .Name
            End With
        Next rowidx

        'update flow
        Call UpdateControlValveFlowData()

    End Sub
    Private Sub UpdateControlValveFlowData()
        Dim rowidx As Integer
        Dim JctIdx As Integer
        Dim UnitLabel As String
        Dim pfnvar As Single
        Dim JctData() As Double = Nothing

        ReDim JctData(MaxJctIndex)

        For rowidx = 1 To NumCVsThatControl
            JctIdx = JctIndexFromTag(CVData(rowidx).Number)

            With JctObj(JctIdx).JControlValve
                If cmb_PvSXUnits.SelectedIndex >= 0 Then
                    UnitLabel = cmb_PvSXUnits.AFTListSelectedNameText()
                Else
                    UnitLabel = ParameterData.PreferredUnits(5)
                End If

                Call GetJctOutputVars(JctData, If(cmb_PvSXUnits.SelectedIndex >= 0 And cmb_PVSFlowType.SelectedIndex = 0, 30, 29), UnitLabel, JctIdx, vbTrue, -1, vbFalse, , vbTrue)
                pfnvar = JctData(JctIdx)

                'Load the control valve data structure
                CVData(rowidx).Flow = FormattedNumber(pfnvar, pfnvar, pfnvar, 6)
                CVData(rowidx).FlowUnits = UnitLabel
                CVData(rowidx).ListString = CVData(rowidx).Number & "  " & CVData(rowidx).JctName & _
                        "  (" & CVData(rowidx).Flow & " " & CVData(rowidx).FlowUnits & ")"
            End With
        Next rowidx

    End Sub
    ''' <summary>
    ''' Precondition: GetBleedPumpCurves returns at least four lists, and the fourth holds at least
    ''' two points. Otherwise the indexing below throws.
    ''' </summary>
    Private Sub DrawSinglePumpMultiStage(ByRef ErrorFlag As Boolean)

        Dim pumpjct As Integer, numpts As Integer
        Dim FlowType As FlowTypeEnum, FlowUnits As String, PressureType As PressureTypeEnum, PressureUnits As String
        Dim PumpCurves As List(Of List(Of PointF))
        Dim st As Single, en As Single
        Dim tempstr As String
        Dim asng As Boolean = False
        Dim anint As Boolean = False
        Dim aspt As List(Of PointF)
        Dim cseries As DevExpress.XtraCharts.Series
        Dim adif As PointF, AddFlowRFG As PointF
        'load series
        pumpjct = lst_PvSSinglePumps.AFTListSelectedValue
        tempstr = txt_PvSFlowStart.Text
        st = CSingle(tempstr, asng, anint)
        tempstr = txt_PvSFlowEnd.Text
        anint = False
        asng = False
        en = CSingle(tempstr, anint, asng)
        ' The data-point count is parsed from the combo text, so that text must be an integer.
        numpts = CInt(cmb_PvSDataPoints.AFTListSelectedNameText)
        ' Flow type index 0 means volumetric and any other means mass. Pressure type index 0 means
        ' HGL and any other means pressure.
        If cmb_PVSFlowType.SelectedIndex = 0 Then
            FlowType = FlowTypeEnum.TYPE_VOLFLOW
        Else
            FlowType = FlowTypeEnum.TYPE_MASSFLOW
        End If

        FlowUnits = cmb_PvSXUnits.AFTListSelectedNameText
        If cmb_PvSPressureType.SelectedIndex = 0 Then
            PressureType = PressureTypeEnum.TYPE_HGL
        Else
            PressureType = PressureTypeEnum.TYPE_PRESSURE
        End If
        PressureUnits = cmb_PvSYUnits.AFTListSelectedNameText
        PumpCurves = GetBleedPumpCurves(pumpjct, st, en, numpts, FlowType, FlowUnits, PressureType, PressureUnits)

        cseries = FORMGraph.GraphSeriesSwiftNew()
        aspt = PumpCurves(0)
        For Each adif In aspt
            FORMGraph.GraphSeriesAddPoint(cseries, adif.X, adif.Y, True)
        Next
        FORMGraph.GRA_Data.Series.Add(cseries)


        cseries = FORMGraph.GraphSeriesSwiftNew()
        aspt = PumpCurves(1)
        For Each adif In aspt
            FORMGraph.GraphSeriesAddPoint(cseries, adif.X, adif.Y, True)
        Next
        FORMGraph.GRA_Data.Series.Add(cseries)


        cseries = FORMGraph.GraphSeriesSwiftNew()
        aspt = PumpCurves(2)
        For Each adif In aspt
            FORMGraph.GraphSeriesAddPoint(cseries, adif.X, adif.Y, True)
        Next
        FORMGraph.GRA_Data.Series.Add(cseries)

        ' After this call, MSPRecords holds only the two point records added below.
        FORMGraph.MSPRecords.Clear()
        cseries = FORMGraph.GraphSeriesSwiftNew()
        AddFlowRFG = PumpCurves(3)(0)
        FORMGraph.GraphSeriesAddPoint(cseries, AddFlowRFG.X, AddFlowRFG.Y, True)
        FORMGraph.GRA_Data.Series.Add(cseries)
        ' Record indices 3 and 4 match these single-point series only when GRA_Data held no series
        ' before this call, since series are added in order 0 to 4.
        FORMGraph.MSPRecords.Add(New Graph_UC.SeriesAndPointIndex(3, 0, AddFlowRFG.Y))

        cseries = FORMGraph.GraphSeriesSwiftNew()
        AddFlowRFG = PumpCurves(3)(1)
        FORMGraph.GraphSeriesAddPoint(cseries, AddFlowRFG.X, AddFlowRFG.Y, True)
        FORMGraph.GRA_Data.Series.Add(cseries)
        FORMGraph.MSPRecords.Add(New Graph_UC.SeriesAndPointIndex(4, 0, AddFlowRFG.Y))

        ' ErrorFlag is set False only when this line is reached. An exception above leaves its
        ' value unchanged.
        ErrorFlag = False
    End Sub

    Private Sub UpdateSystemJctFlowData()
        Dim rowidx As Integer
        Dim JctIdx As Integer
        Dim UnitLabel As String
        Dim pfnvar As Single
        Dim JctData() As Double = Nothing

        ReDim JctData(MaxJctIndex)

        For rowidx = 1 To NumSystemJcts
            JctIdx = JctIndexFromTag(SystemJctData(rowidx).Number)

            pfnvar = JctData(JctIdx)

            'Load the junction data structure
            SystemJctData(rowidx).Flow = FormattedNumber(pfnvar, pfnvar, pfnvar, 6)
            SystemJctData(rowidx).FlowUnits = UnitLabel
            SystemJctData(rowidx).ListString = SystemJctData(rowidx).Number & "  " & SystemJctData(rowidx).JctName & _
                    "  (" & SystemJctData(rowidx).Flow & " " & SystemJctData(rowidx).FlowUnits & ")"
        Next rowidx

    End Sub

    Private Sub Load_SystemJctsIntoList()
        Dim rowidx As Integer
        Dim modifiedstring As String
        'Load the list
        With cmb_SystemJunctions
            .BindStart()
            For rowidx = 1 To NumSystemJcts
                'Need to see if there is a junction control tag number
                If SystemJctData(rowidx).ListString.Contains(" (") Then
                    ' LastIndexOf keeps any " (" inside the name. For example, "5  Tank  (12.3
                    ' lbm/sec)" becomes "5  Tank " with one trailing space, because the match
                    ' starts at the second space before "(".
                    modifiedstring = SystemJctData(rowidx).ListString.Substring(0, SystemJctData(rowidx).ListString.LastIndexOf(" ("))
                Else
                    modifiedstring = SystemJctData(rowidx).ListString
                End If
                .AFTListAdd(modifiedstring, SystemJctData(rowidx).Number)
            Next rowidx
            .BindEnd()
        End With
    End Sub

    ''' <summary>
    ''' Returns True as soon as a listed junction has a different JctType from the one at JctIndex.
    ''' For pumps (type 17) with CheckForPAT, a different PumpCategory also counts. An empty list
    ''' returns False.
    ''' </summary>
    Private Function ListHasDifferentJctType(ByRef List1 As AFTListBox, ByRef JctIndex As Integer, ByRef CheckForPAT As Boolean) As Boolean
        Dim rowidx As Integer
        Dim InputJctType As Integer
        Dim JctNum As Integer
        Dim JctIdx As Integer

        'Init variables
        ListHasDifferentJctType = vbFalse

        'Get jct type of selected junction
        InputJctType = JctObj(JctIndex).JctType

        'Compare jct types now....only return True for different jct types if the list is not empty
        With List1
            For rowidx = 0 To .Items.Count - 1
                JctNum = List1.Items(rowidx).Value
                JctIdx = JctIndexFromTag(JctNum)

                ' List values that map to no junction index are ignored.
                If JctIdx > 0 Then
                    'Added this to support Graphing for SFPs with different types of energy pumps
                    If JctObj(JctIdx).JctType <> InputJctType Then
                        Return vbTrue
                    Else
                        'Added this condition for Bleed
                        If CheckForPAT AndAlso InputJctType = JctTypeEnum.jctPump Then
                            If JctObj(JctIndex).JPump.PumpCategory <> JctObj(JctIdx).JPump.PumpCategory Then
                                Return vbTrue
                            End If
                        End If
                    End If
                End If
            Next rowidx
        End With
    End Function

    ''' <summary>
    ''' Rebuilds SystemJctData from open junctions with exactly one pipe and JctType 2, 3, 4 or 16,
    ''' ordered by junction number.
    ''' </summary>
    Private Sub SetupSystemJctData()
        'This function loads all of the junctions designated as System junctions
        Dim JctIdx As Integer
        Dim rowidx As Integer
        Dim JctNumbers() As Integer

        'Dimension the Analysis object
        ReDim SystemJctData(MaxJctIndex)
        ReDim JctNumbers(MaxJctIndex)

        'Count the number of System jcts....each jct will only be counted once for each time it appears in all of the graphs
        NumSystemJcts = 0

        'Loop through all possible junctions
        For JctIdx = 1 To MaxJctIndex
            With JctObj(JctIdx)
                'Only include junctions which have 1 pipe and reservoirs
                If .NumberOfPipes = 1 Then
                    Select Case .JctType
                        Case 2, 3, 4, 16

                            'Only include if the jct is not closed
                            If String.IsNullOrEmpty(.JctClosedBy) Then
                                NumSystemJcts += 1
                                JctNumbers(NumSystemJcts) = .Number
                            End If
                        Case Else

                    End Select
                End If
            End With
        Next JctIdx

        ' The ReDim above already cleared SystemJctData, so an empty result leaves no stale rows.
        If NumSystemJcts = 0 Then Exit Sub

        ' Create enough space in the junction number array
        ReDim Preserve JctNumbers(NumSystemJcts)

        'Sort the junction array from lowest junction number to highest number
        Call Sort_Integer_Array(JctNumbers, NumSystemJcts)

        'Load the junction data structure
        For rowidx = 1 To NumSystemJcts
            JctIdx = JctIndexFromTag(JctNumbers(rowidx))
            With JctObj(JctIdx)
                SystemJctData(rowidx).Number = ToSTR(JctNumbers(rowidx))
                SystemJctData(rowidx).JctName = .Name
            End With
        Next rowidx

        ' Any error in the flow update is discarded. Numbers and names loaded above stay, but Flow
        ' and ListString can be unset from the failing row onward.
        Try
            'Update the System jct flow data
            UpdateSystemJctFlowData()
        Catch ex As Exception

        End Try
    End Sub

End Class
