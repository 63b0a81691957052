' Fills and reads the selection controls of the graph-data form. It builds the solution-parameter
' checklist from the pipe or junction output tables, loads the transient XTS parameter and unit
' choices into tvw_XTSParameters, and keeps each Y unit combo in step with its Y parameter.
' Helpers turn list, checklist and group selections into 1-based pipe-tag arrays or lists, and
' CalcNumPlots counts plots for each form usage. Grid edit handlers map a row to a flow path in
' FORMGraph.GraphGrTransObj, then reverse its pipes or swap its common pipe. Option Compare Text
' makes the = and <> tests on grid text case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraBars
Imports DevExpress.XtraCharts
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

	'Form Kind (Transient|SS;Whatif|Saved...)
	'Vaiables used to keep track of changes in GRaph Title and called Property Page
	
    Public WithEvents cmb_XTSYUnits As AFTUnitComboBox
    ''' <summary>
    ''' The count of checked items here is the XTS plot count returned by CalcNumPlots.
    ''' </summary>
    Public WithEvents chklst_XTSObjects As AFTCheckedListBox
    ''' <summary>
    ''' Cleared and refilled by Load_ListBoxes. Each item's value is the index into the pipe or
    ''' junction output table.
    ''' </summary>
    Public WithEvents chklst_SolutionsParameters As AFTCheckedListBox
    ''' <summary>
    ''' The selected item's Value is cast to objtypesEnum, and that type picks which transient
    ''' output table is indexed.
    ''' </summary>
    Public WithEvents cmb_XTSTypes As AFTComboBox
    ''' <summary>
    ''' cmb_XTSParameterY_SelectedIndexChanged pairs this combo with cmb_XTSYUnits.
    ''' </summary>
    Public WithEvents cmb_XTSParameterY As AFTComboBox
    ''' <summary>
    ''' cmb_XTSParameterY_SelectedIndexChanged pairs this combo with cmb_XTSY2Units.
    ''' </summary>
    Public WithEvents cmb_XTSParameterY2 As AFTComboBox
    Public WithEvents cmb_XTSY2Units As AFTUnitComboBox


    ''' <summary>
    ''' Rebuilds the parameter checklist from scratch, so no earlier entries survive a change of
    ''' solution type or component filter.
    ''' </summary>
    Private Sub Load_ListBoxes()

        chklst_SolutionsParameters.AFTList.Clear()

        ' This stays False for any solution index other than 1. That includes -1, when nothing is
        ' selected.
        Dim DisplayMin As Boolean
        Select Case cmb_SolutionsParameter.SelectedIndex
            Case 0 'Steady State
                DisplayMin = False
            Case 1 'Transient
                DisplayMin = True
        End Select

        ' Filter 0 lists pipe parameters and filter 1 lists junction parameters. Any other index
        ' leaves the list empty after the Clear.
        Select Case cmb_SolutionsComponentsFilter.SelectedIndex
            Case 0
                For I As Integer = 1 To 196
                    With PipeOutputParams(I)
                        ' A parameter is listed when DisplayStatus is positive. In transient mode
                        ' (DisplayMin True) a status of exactly 0 also qualifies, so transient
                        ' lists can be longer than steady-state ones.
                        If .DisplayStatus > 0 Or (DisplayMin And .DisplayStatus >= 0) Then
                            Select Case I
                                Case 56, 57, 114 'skip-- status not available for output in GRaph Output? 
                                Case Else
                                    ' The value stored is the array index I, so later lookups
                                    ' index PipeOutputParams directly.
                                    chklst_SolutionsParameters.AFTListAdd(.OutputCtrlName, I)
                            End Select
                        End If
                    End With
                Next
            Case 1
                ' Junction parameters run 1 to 69 and go through the same status test. Three fixed
                ' indices are excluded.
                For I As Integer = 1 To 69
                    With JctOutputParams(I)
                        If .DisplayStatus > 0 Or (DisplayMin And .DisplayStatus >= 0) Then
                            Select Case I
                                Case 31, 32, 40 'skip-- status not available for output in GRaph Output? 
                                Case Else
                                    chklst_SolutionsParameters.AFTListAdd(.OutputCtrlName, I)
                            End Select
                        End If
                    End With
                Next
        End Select
    End Sub
	''' <summary>
	''' Returns True unconditionally, so any caller gating a steady crossplot on it always proceeds.
	''' </summary>
	Private Function IsSteadyCrossplotAllowed() As Boolean
        IsSteadyCrossplotAllowed = True
    End Function

    Private Sub LST_SinglePumps_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles lst_PvSSinglePumps.SelectedIndexChanged
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Marks the form dirty only when an object is actually selected. A -1 index, as when the list
    ''' is being cleared, changes nothing.
    ''' </summary>
    Private Sub LST_TransientXTSObjects_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs)
        With chklst_XTSObjects
            If .SelectedIndex < 0 Then Exit Sub
        End With
        DirtySet = True
    End Sub

    ''' <summary>
    ''' One handler serves both Y parameter combos. The sender picks the matching unit combo, so Y
    ''' and Y2 stay independent.
    ''' </summary>
    Private Sub cmb_XTSParameterY_SelectedIndexChanged(Sender As Object, eventArgs As EventArgs)
        Dim UnitsCBO As AFTUnitComboBox
        Dim YCombo As AFTComboBox
        If Sender Is cmb_XTSParameterY Then
            YCombo = cmb_XTSParameterY
            UnitsCBO = cmb_XTSYUnits
        Else
            YCombo = cmb_XTSParameterY2
            UnitsCBO = cmb_XTSY2Units
        End If
        ' Without an object type there is no table to index, so the handler leaves before touching
        ' any dirty flag.
        If cmb_XTSTypes.SelectedIndex < 0 Then Exit Sub         'catch exception
        Dim ObjType As objtypesEnum = cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value
        If ObjType < 0 Then Exit Sub
        ' These title, legend and axis flags are set before the Y selection is checked. A later
        ' early exit still leaves them set, though DirtySet and ValidateMe are skipped.
        DirtyLeftTitle = True
        DirtyLegend = True
        DirtyGraphTitle = True
        DirtyYAxis = True
        Dim YUnit As String = UnitsCBO.Text
        Dim RetFlag As Boolean
        With YCombo
            If .SelectedIndex < 0 Then Exit Sub
            ' A selected value of -1 means no parameter. The bind start/end pair resets the unit
            ' combo, and the handler exits without reloading units.
            If .AFTListSelectedValue = -1 Then
                UnitsCBO.BindStart()
                UnitsCBO.BindEnd()
                Exit Sub
            Else
                ' The item's Value is the index into the output table for the current object type,
                ' not the combo position.
                Dim CtrlCurIndex As Integer = YCombo.Items(.SelectedIndex).Value
                Dim CurUnit As String
                Dim Param As OutputParameter
                Select Case ObjType
                    Case objtypesEnum.objtypePipeTransient
                        Param = PipeTransOutputParams(CtrlCurIndex)
                    Case objtypesEnum.objtypeJctTransient
                        Param = JctTransOutputParams(CtrlCurIndex)
                    Case objtypesEnum.objtypePumpTransient
                        Param = PumpTransSumOutputParams(CtrlCurIndex)
                    Case objtypesEnum.objtypeValveTransient
                        Param = ValveTransSumOutputParams(CtrlCurIndex)
                    Case objtypesEnum.objtypeHexTransient
                        Param = HexTransSumOutputParams(CtrlCurIndex)
                    Case objtypesEnum.objtypeTankTransient
                        Param = TankTransSumOutputParams(CtrlCurIndex)
                End Select
                With Param
                    If .UnitType >= 0 Then
                        ' A non-negative UnitType picks the preferred unit from ParameterData. A
                        ' negative UnitType means the parameter has no units, hence "None".
                        CurUnit = ParameterData.PreferredUnits(.UnitType)
                    Else
                        CurUnit = "None"
                    End If
                    LoadOutputUnitsCombo(UnitsCBO, ObjType, CtrlCurIndex, CurUnit)
                End With
            End If
            ' Reselects the unit captured before the reload when it is still offered. The three
            ' False flags go through to Change_ComboBox_ListIndex unchanged.
            RetFlag = Change_ComboBox_ListIndex(UnitsCBO, YUnit, False, False, False)
        End With
        DirtySet = True
        ValidateMe()
    End Sub
	Private Sub LST_TransientXTSTypes_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs)
    End Sub
    ''' <summary>
    ''' Fills tvw_XTSParameters from the items of cmb for the current object type. It picks a
    ''' default parameter, stamps it on every top-level node, loads the unit choices for each
    ''' parameter row, then sets the display switches and calls CheckUnits.
    ''' </summary>
    Public Sub LoadXTSParameters(cmb As AFTComboBox)

        Dim UnitType As Integer
        Dim DefaultParam As Integer = -1
        Dim Param As OutputParameter
        Dim CurUnits As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)
        ' With no object type selected the tree is left as it was, not cleared.
        If cmb_XTSTypes.SelectedIndex = -1 Then Exit Sub
        Dim CurUnit As String
        Dim ObjType As objtypesEnum = cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value

        With tvw_XTSParameters
            .ParametersClear()
            For Each itm As AFTListItem In cmb.Items
                Select Case ObjType
                    Case objtypesEnum.objtypePipeTransient
                        Param = PipeTransOutputParams(itm.Value)
                        Select Case itm.Value
                            ' These four values take priority over the first ordinary item, in the
                            ' order 14, 8, 9, 15. For items 3, 9, 8: 3 becomes the default, 9
                            ' replaces it because the default is not 14 or 8, and 8 replaces 9.
                            ' The result is 8.
                            Case 8, 9, 14, 15  ''emergency criterias
                                If itm.Value = 14 Then DefaultParam = itm.Value
                                If itm.Value = 8 Then
                                    If DefaultParam <> 14 Then DefaultParam = itm.Value
                                End If
                                If itm.Value = 9 Then
                                    If DefaultParam <> 14 And DefaultParam <> 8 Then DefaultParam = itm.Value
                                End If
                                If itm.Value = 15 Then
                                    If DefaultParam <> 14 And DefaultParam <> 9 And DefaultParam <> 8 Then DefaultParam = itm.Value
                                End If
                            Case Else
                                ' The first non-priority item becomes the default only if nothing
                                ' has been chosen yet. A priority value met later still overrides
                                ' it.
                                If DefaultParam = -1 Then DefaultParam = itm.Value
                        End Select
                    Case objtypesEnum.objtypeJctTransient
                        Param = JctTransOutputParams(itm.Value)
                        ' For junctions, valves, heat exchangers and tanks the default is the
                        ' first item's Param.ID, not its combo Value.
                        If DefaultParam = -1 Then DefaultParam = Param.ID
                    Case objtypesEnum.objtypePumpTransient
                        Param = PumpTransSumOutputParams(itm.Value)
                        Select Case itm.Value
                            Case 6 'min (NPSHa-NPSHr)
                                ' Value 6 becomes the default whenever it appears, even after
                                ' another item has already been chosen.
                                DefaultParam = itm.Value
                            Case Else
                                If DefaultParam = -1 Then DefaultParam = itm.Value
                        End Select

                    Case objtypesEnum.objtypeValveTransient
                        Param = ValveTransSumOutputParams(itm.Value)
                        If DefaultParam = -1 Then DefaultParam = Param.ID
                    Case objtypesEnum.objtypeHexTransient
                        Param = HexTransSumOutputParams(itm.Value)
                        If DefaultParam = -1 Then DefaultParam = Param.ID
                    Case objtypesEnum.objtypeTankTransient
                        Param = TankTransSumOutputParams(itm.Value)
                        If DefaultParam = -1 Then DefaultParam = Param.ID
                End Select
                UnitType = Param.UnitType
                CurUnit = itm.Name
                ' Each parameter is added under the combo item's display name, with its combo
                ' Value and its unit type.
                .ParametersAdd(CurUnit, itm.Value, UnitType)
            Next
            ' Each top-level node and its first child, if present, gets DefaultParam in the
            ' parameter column. Deeper children are not touched.
            For Each Param_Node As DevExpress.XtraTreeList.Nodes.TreeListNode In tvw_XTSParameters.tvw_Params.Nodes
                Param_Node.SetValue(.clParameter, DefaultParam)
                If Param_Node.Nodes.Count > 0 Then
                    Param_Node.Nodes(0).SetValue(.clParameter, DefaultParam)
                End If
            Next

            .RENVEVIADefaultParameter = DefaultParam
            .UnitsClear()
            ' Column 1 of each row holds the parameter index. Rows with a value of -1 or less get
            ' no units.
            For Each row As System.Data.DataRow In .ParametersAndUnits.Tables(0).Rows
                Try
                    If row(1) > -1 Then
                        Select Case ObjType
                            Case objtypesEnum.objtypePipeTransient
                                UnitType = PipeTransOutputParams(row(1)).UnitType
                            Case objtypesEnum.objtypeJctTransient
                                UnitType = JctTransOutputParams(row(1)).UnitType
                            Case objtypesEnum.objtypePumpTransient
                                UnitType = PumpTransSumOutputParams(row(1)).UnitType
                            Case objtypesEnum.objtypeValveTransient
                                UnitType = ValveTransSumOutputParams(row(1)).UnitType
                            Case objtypesEnum.objtypeHexTransient
                                UnitType = HexTransSumOutputParams(row(1)).UnitType
                            Case objtypesEnum.objtypeTankTransient
                                UnitType = TankTransSumOutputParams(row(1)).UnitType
                        End Select
                        If UnitType >= 0 Then
                            CurUnit = ParameterData.PreferredUnits(UnitType)
                        Else
                            CurUnit = "None"
                        End If
                        ' A UnitType of -1 clears the working dictionary, so the parameter gets no
                        ' unit entries. Otherwise the dictionary is replaced by the units for that
                        ' unit type, keyed by integer.
                        Select Case ObjType
                            Case objtypesEnum.objtypePipeTransient
                                If PipeTransOutputParams(row(1)).UnitType = -1 Then
                                    CurUnits.Clear()
                                Else
                                    CurUnits = LoadUnitsInDictionary(PipeTransOutputParams(row(1)).UnitType)
                                End If
                            Case objtypesEnum.objtypeJctTransient
                                If JctTransOutputParams(row(1)).UnitType = -1 Then
                                    CurUnits.Clear()
                                Else
                                    CurUnits = LoadUnitsInDictionary(JctTransOutputParams(row(1)).UnitType)
                                End If
                            Case objtypesEnum.objtypePumpTransient
                                If PumpTransSumOutputParams(row(1)).UnitType = -1 Then
                                    CurUnits.Clear()
                                Else
                                    CurUnits = LoadUnitsInDictionary(PumpTransSumOutputParams(row(1)).UnitType)
                                End If
                            Case objtypesEnum.objtypeValveTransient
                                If ValveTransSumOutputParams(row(1)).UnitType = -1 Then
                                    CurUnits.Clear()
                                Else
                                    CurUnits = LoadUnitsInDictionary(ValveTransSumOutputParams(row(1)).UnitType)
                                End If
                            Case objtypesEnum.objtypeHexTransient
                                If HexTransSumOutputParams(row(1)).UnitType = -1 Then
                                    CurUnits.Clear()
                                Else
                                    CurUnits = LoadUnitsInDictionary(HexTransSumOutputParams(row(1)).UnitType)
                                End If
                            Case objtypesEnum.objtypeTankTransient
                                If TankTransSumOutputParams(row(1)).UnitType = -1 Then
                                    CurUnits.Clear()
                                Else
                                    CurUnits = LoadUnitsInDictionary(TankTransSumOutputParams(row(1)).UnitType)
                                End If
                        End Select
                        ' Each unit is added with its key and the row's UnitType, so CheckUnits
                        ' can match units to parameters by type.
                        For Each K As Integer In CurUnits.Keys
                            .UnitsAdd(CurUnits.Item(K), K, UnitType)
                        Next
                    End If
                Catch ex As Exception
                End Try
            Next
            ' Maximum, minimum and steady-state display are switched off and design alerts on,
            ' whatever the previous settings were.
            .RENVEVIAShowMaximum = False
            .RENVEVIAShowMinimum = False
            .RENVEVIAShowSteadyState = False
            .RENVEVIAShowDesignAlerts = True
            .CheckUnits()

        End With

    End Sub

	''' <summary>
	''' Selects every item in the list box. The ByRef parameter is only read through.
	''' </summary>
	Private Sub SelectAll(ByRef List1 As AFTListBox)
		Dim I As Integer
		With List1
			For I = 0 To .Items.Count - 1
				.SetSelected(I, True)
			Next 
		End With
	End Sub
	''' <summary>
	''' ErrorFlag is cleared on entry, so only the gradeline branch can return it as True. Any usage
	''' not listed returns 0, the Integer default.
	''' </summary>
	Private Function CalcNumPlots(ByRef ErrorFlag As Boolean) As Integer
		
		'Called for all graphs-Local info form used by each graph type
		ErrorFlag = False
		Select Case mFormUsageType
            Case formusageEnum.formusageTransientWHPipeData
                CalcNumPlots = lst_TransientPipeSections.Items.Count
            Case formusageEnum.formusageTransientWHJctData
                CalcNumPlots = lst_TransientJunctions.Items.Count
            Case formusageEnum.formusageGraphProfile
                ' ErrorFlag was just cleared, so this branch always yields 10.
                If ErrorFlag Then
                    CalcNumPlots = 0
                Else
                    CalcNumPlots = 10
                End If
            Case formusageEnum.formusageGraphGradeline

                'check for unsolved constant steady-> error msg included
                Show_TransientGradelineOnPath(ErrorFlag, True)
                If ErrorFlag Then
                    CalcNumPlots = 0
                Else
                    CalcNumPlots = FORMGraph.GraphGrTransObj.NumGradelinePlots
                End If
            Case formusageEnum.formusageTransientXTSData
                CalcNumPlots = chklst_XTSObjects.CheckedItems.Count
            Case formusageEnum.formusageTransientWHForceData
                CalcNumPlots = NumberOfSelectedItemsInGrid(GRD_ForcesGraphData, 0)
        End Select
	End Function
	
    ''' <summary>
    ''' Fills a 1-based array with the Number of each selected pipe, in list order, mapping each
    ''' item's Value through PipeObj. With 3 items selected the array has 4 slots, index 0 is
    ''' unused, and slots 1 to 3 hold the numbers.
    ''' </summary>
    Private Sub GetPipeArrayFromList(ByRef List1 As AFTListBox, ByRef SelectedPipeTags As Integer(), ByRef NumPipes As Integer)
        Dim I, J As Integer
        With List1
            NumPipes = .SelectedItems.Count
            ReDim SelectedPipeTags(NumPipes)
            J = 0
            For I = 0 To .Items.Count - 1
                If .GetSelected(I) = True Then
                    J = J + 1
                    Dim val As Integer = List1.Items(I).Value
                    SelectedPipeTags(J) = PipeObj(val).Number
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Unlike the list-box overload, this stores each checked item's Value directly without mapping
    ''' it through PipeObj. Indeterminate items count as unchecked.
    ''' </summary>
    Private Sub GetPipeArrayFromList(ByRef List1 As AFTCheckedListBox, ByRef SelectedPipeTags As Integer(), ByRef NumPipes As Integer)
        Dim K As Integer = 1
        NumPipes = List1.CheckedItems.Count
        For I As Integer = 0 To List1.Items.Count - 1
            If List1.GetItemCheckState(I) = CheckState.Indeterminate Or List1.GetItemCheckState(I) = CheckState.Unchecked Then Continue For
            ' The array grows by one slot per checked item, so K always points at the next free
            ' 1-based slot.
            ReDim Preserve SelectedPipeTags(K)
            SelectedPipeTags(K) = List1.Items(I).Value
            K += 1
        Next
        ' The length is the checked count plus the unused slot 0, so subtracting 1 gives the
        ' count. Two checked items give length 3 and NumPipes 2.
        NumPipes = SelectedPipeTags.Length - 1
    End Sub

    ''' <summary>
    ''' Appends checked Values without clearing the list first, so the caller's list keeps any
    ''' earlier contents.
    ''' </summary>
    Private Sub GetPipeListFromList(ByRef List1 As AFTCheckedListBox, ByRef SelectedPipeTags As List(Of Integer))

        For I As Integer = 0 To List1.Items.Count - 1
            If List1.GetItemCheckState(I) = CheckState.Indeterminate Or List1.GetItemCheckState(I) = CheckState.Unchecked Then Continue For
            SelectedPipeTags.Add(List1.Items(I).Value)
        Next
    End Sub

    ''' <summary>
    ''' Clears the list, then adds each selected item's pipe Number, looked up through PipeObj by
    ''' the item's Value.
    ''' </summary>
    Private Sub GetPipeListFromList(ByRef List1 As AFTListBox, ByRef SelectedPipeTags As List(Of Integer))
        Dim I, J As Integer
        SelectedPipeTags.Clear()
        With List1
            For I = 0 To .Items.Count - 1
                If .GetSelected(I) = True Then
                    J = List1.Items(I).Value
                    SelectedPipeTags.Add(PipeObj(J).Number)
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Copies only group tags that PipeIndexFromTag resolves to a positive index, packed into a
    ''' 1-based array. A group of 4 tags with 1 unresolved gives NumPipes 3 and an array trimmed to
    ''' indices 0 to 3. The array is Nothing when no tag resolves.
    ''' </summary>
    Private Sub GetPipeTagsFromGroup(ByRef group1 As Group_Cls, ByRef SelectedPipeTags As Integer(), ByRef NumPipes As Integer)

        Dim I As Integer
        NumPipes = 0
        With group1
            If .NumPipes > 0 Then
                ReDim SelectedPipeTags(.NumPipes)
                For I = 1 To .NumPipes
                    If PipeIndexFromTag(.PipeTag(I)) > 0 Then
                        NumPipes = NumPipes + 1
                        SelectedPipeTags(NumPipes) = .PipeTag(I)
                    End If
                Next I
                If NumPipes > 0 Then
                    ReDim Preserve SelectedPipeTags(NumPipes)
                Else
                    SelectedPipeTags = Nothing
                End If
            Else
                NumPipes = 0
                SelectedPipeTags = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' List form of GetPipeTagsFromGroup: the list is cleared and receives only tags that resolve
    ''' to a pipe index.
    ''' </summary>
    Private Sub GetPipeTagsListFromGroup(ByRef group1 As Group_Cls, ByRef SelectedPipeTags As List(Of Integer))

        Dim I As Integer
        SelectedPipeTags.Clear()
        With group1
            If .NumPipes > 0 Then
                For I = 1 To .NumPipes
                    If PipeIndexFromTag(.PipeTag(I)) > 0 Then
                        SelectedPipeTags.Add(.PipeTag(I))
                    End If
                Next I
            Else
                SelectedPipeTags.Clear()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Applies a profile grid edit to the flow path whose index equals the grid row. Column 1 and
    ''' header row 0 are ignored, and so is every edit when no profile paths exist.
    ''' </summary>
    Private Sub GRD_PipesProfile_AfterEdit(eventSender As Object, eventArgs As RowColEventArgs)
        ColOnFocus = 0
        RowOnFocus = 0
        If eventArgs.Col = 1 Or eventArgs.Row = 0 Then Exit Sub
        If FORMGraph.GraphGrTransObj.NumProfileFlowPaths < 1 Then Exit Sub
        With FORMGraph.GraphGrTransObj(eventArgs.Row)
            Select Case eventArgs.Col
                Case 0
                    ' Column 0 is a checkbox, and its checked state becomes the path's Selected
                    ' flag.
                    If GRD_ProfilePipes.Cell(Classic.CellPropertySettings.flexcpChecked, eventArgs.Row, eventArgs.Col, eventArgs.Row, eventArgs.Col) = Classic.CellCheckedSettings.flexChecked Then
                        .Selected = True
                    Else
                        .Selected = False
                    End If
                Case 2
                    ' Column 2 offers the path's two end pipes. Choosing the pipe that is
                    ' currently last reverses the path. Display names are compared when both pipe
                    ' indices resolve, and raw tags parsed with CInt otherwise.
                    If .PipeIndexFirst > 0 And .PipeIndexLast > 0 Then
                        If PipeObj(.PipeIndexLast).NumberAndName(False, 1, True) = GRD_ProfilePipes.TextMatrix(eventArgs.Row, eventArgs.Col) Then
                            .ReverseObjects()
                        End If
                    Else
                        If .PipeTagLast = CInt(GRD_ProfilePipes.TextMatrix(eventArgs.Row, eventArgs.Col)) Then
                            .ReverseObjects()
                        End If
                    End If
                Case 3
                    ' Column 3 holds the common pipe, which switches between the first and last
                    ' tags. In the name branch it switches when the chosen text differs from the
                    ' current common pipe. In the tag branch it switches when the text equals the
                    ' current common tag.
                    If .PipeIndexCommon > 0 Then
                        If PipeObj(.PipeIndexCommon).NumberAndName(False, 1, True) <> GRD_ProfilePipes.TextMatrix(eventArgs.Row, eventArgs.Col) Then
                            If .PipeTagFirst = .PipeTagCommon Then
                                .PipeTagCommon = .PipeTagLast
                            Else
                                .PipeTagCommon = .PipeTagFirst
                            End If
                        End If

                    Else
                        If .PipeTagCommon = CInt(GRD_ProfilePipes.TextMatrix(eventArgs.Row, eventArgs.Col)) Then
                            If .PipeTagFirst = .PipeTagCommon Then
                                .PipeTagCommon = .PipeTagLast
                            Else
                                .PipeTagCommon = .PipeTagFirst
                            End If
                        End If
                    End If
            End Select
        End With
        DirtySet = True
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Builds the drop-down for a profile grid cell. ComboList is reset first, so a cell that exits
    ''' early edits as plain text.
    ''' </summary>
    Private Sub GRD_PipesProfile_BeforeEdit(eventSender As Object, eventArgs As RowColEventArgs)
        GRD_ProfilePipes.ComboList = ""
        Dim separator As String = "|"
        If eventArgs.Col <= 1 Then
            'do NOT allow first two columns to be edited
            ColOnFocus = 0
            RowOnFocus = 0
            Exit Sub
        End If
        ' A cell whose data is 0 gets no drop-down.
        If GRD_ProfilePipes.Cell(Classic.CellPropertySettings.flexcpData, eventArgs.Row, eventArgs.Col, eventArgs.Row, eventArgs.Col) = 0 Then Exit Sub
        If FORMGraph.GraphGrTransObj.NumProfileFlowPaths < 1 Then Exit Sub
        With FORMGraph.GraphGrTransObj(eventArgs.Row)
            ' Only paths with more than one pipe get a two-entry list. Single-pipe paths still
            ' reach DirtySet with an empty ComboList.
            If .NumPipes > 1 Then
                If .PipeIndexFirst > 0 And .PipeIndexLast > 0 Then
                    'changes of the lists to objectindex instead of pipetags-existing solved graphs were not handled for missing objects.
                    If .PipeTagFirst < .PipeTagLast Then
                        GRD_ProfilePipes.ComboList = PipeObj(.PipeIndexFirst).NumberAndName(False, 1, True) & separator & PipeObj(.PipeIndexLast).NumberAndName(False, 1, True)
                    Else
                        GRD_ProfilePipes.ComboList = PipeObj(.PipeIndexLast).NumberAndName(False, 1, True) & separator & PipeObj(.PipeIndexFirst).NumberAndName(False, 1, True)
                    End If
                Else
                    If .PipeTagFirst < .PipeTagLast Then
                        GRD_ProfilePipes.ComboList = ToSTR(FORMGraph.GraphGrTransObj(eventArgs.Row).PipeTagFirst) & separator & ToSTR(FORMGraph.GraphGrTransObj(eventArgs.Row).PipeTagLast)
                    Else
                        GRD_ProfilePipes.ComboList = ToSTR(FORMGraph.GraphGrTransObj(eventArgs.Row).PipeTagLast) & separator & ToSTR(FORMGraph.GraphGrTransObj(eventArgs.Row).PipeTagFirst)
                    End If
                End If
            End If
        End With
        DirtySet = True
    End Sub

    ''' <summary>
    ''' Applies a gradeline grid edit with the same column rules as the profile grid, but to
    ''' GradelineFlowPaths(row). Any exception is swallowed, and ValidateMe and DirtySet still run
    ''' afterwards.
    ''' </summary>
    Private Sub GRD_GradelinePipes_AfterEdit(eventSender As Object, eventArgs As RowColEventArgs)
        Try
            ColOnFocus = 0
            RowOnFocus = 0
            If eventArgs.Col = 1 Or eventArgs.Row = 0 Then Exit Sub
            With FORMGraph.GraphGrTransObj.GradelineFlowPaths(eventArgs.Row)
                Select Case eventArgs.Col
                    Case 0
                        If GRD_GradelinePipes.Cell(Classic.CellPropertySettings.flexcpChecked, eventArgs.Row, eventArgs.Col, eventArgs.Row, eventArgs.Col) = Classic.CellCheckedSettings.flexChecked Then
                            .Selected = True
                        Else
                            .Selected = False
                        End If
                    Case 2
                        ' Column 2 reverses the path when the pipe that is currently last is
                        ' chosen. Names are compared when both indices resolve, and tags are
                        ' compared otherwise.
                        If .PipeIndexFirst > 0 And .PipeIndexLast > 0 Then
                            If PipeObj(.PipeIndexLast).NumberAndName(False, 1, True) = GRD_GradelinePipes.TextMatrix(eventArgs.Row, eventArgs.Col) Then
                                .ReverseObjects()
                            End If
                        Else
                            If .PipeTagLast = CInt(GRD_GradelinePipes.TextMatrix(eventArgs.Row, eventArgs.Col)) Then
                                .ReverseObjects()
                            End If
                        End If
                    Case 3
                        ' Column 3 switches the common pipe between the first and last tags, using
                        ' the same name and tag tests as the profile grid.
                        If .PipeIndexCommon > 0 Then
                            If PipeObj(.PipeIndexCommon).NumberAndName(False, 1, True) <> GRD_GradelinePipes.TextMatrix(eventArgs.Row, eventArgs.Col) Then
                                If .PipeTagFirst = .PipeTagCommon Then
                                    .PipeTagCommon = .PipeTagLast
                                Else
                                    .PipeTagCommon = .PipeTagFirst
                                End If
                            End If

                        Else
                            If .PipeTagCommon = CInt(GRD_GradelinePipes.TextMatrix(eventArgs.Row, eventArgs.Col)) Then
                                If .PipeTagFirst = .PipeTagCommon Then
                                    .PipeTagCommon = .PipeTagLast
                                Else
                                    .PipeTagCommon = .PipeTagFirst
                                End If
                            End If
                        End If
                End Select
            End With
        Catch ex As Exception
        End Try
        ValidateMe()
        DirtySet = True
    End Sub

End Class
