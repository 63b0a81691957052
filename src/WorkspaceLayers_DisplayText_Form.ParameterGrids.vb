' Drives the two parameter grids of a display-text settings control: an outline grid of available
' output parameters, where group header rows carry RowData "0", and a selections grid listing the
' parameters chosen for the focused layer. Every parameter row in both grids carries RowData
' "group|id", and the parsing helpers split it to find the parameter's entry in its group's
' OutputParameter array. Selections arrive either from DisplayTextSpecByLayer when a layer is
' loaded or from double-clicks on the available grid. Each change is followed by resizing and
' re-highlighting, and user changes also by BuildSelectedParametersList and
' SelectedParametersChanged. The mouse-enter handlers of both grids share TTGrid and TTMouseRow
' with a tooltip timer, and Option Compare Text makes string comparisons such as RowData = "0"
' case-insensitive.
Option Compare Text

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports CommonStrings
Imports ComponentData
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports Region


Partial Friend Class WorkspaceLayers_DisplayText_Form
    Inherits System.Windows.Forms.UserControl

    Public ToolTip1 As ToolTip
    ''' <summary>
    ''' While set, the available grid's SelChange handler returns at once.
    ''' </summary>
    Private LoadFlag As Boolean

    ''' <summary>
    ''' Row indices of GRD_SelectedParameters that SetSelectedRowsHighlight paints with
    ''' SelectedColor and white text; row 0 is the header, so only indices from 1 matter.
    ''' </summary>
    Private SelectedRows As List(Of Integer)
    Private SelectedColor As Color
    ''' <summary>
    ''' Colours for selection rows whose parameter no longer applies, as decided in
    ''' SetSelectedRowsHighlight.
    ''' </summary>
    Private NoLongerAvailableBackColor As Color
    Private NoLongerAvailableTextColor As Color
    ''' <summary>
    ''' A selection row whose group is absent from this list is drawn with the no-longer-available
    ''' colours.
    ''' </summary>
    Private ParamGroupAvailable As List(Of OutputParamGroupEnum)

    ''' <summary>
    ''' Pipes loads pipe parameter combinations; any other value loads junction combinations.
    ''' </summary>
    Friend Usage As FormUsage
    ''' <summary>
    ''' Press position captured in BeforeMouseDown and later handed to GridClickedInValidRegion by
    ''' the click handler.
    ''' </summary>
    Private MouseX_PipeResults As Integer
    Private MouseY_PipeResults As Integer
    ''' <summary>
    ''' Collapse state of the row under the mouse before the press, so the click handler can tell
    ''' whether the click expanded or collapsed a group.
    ''' </summary>
    Private Collapsed_PipeResults As Boolean
    ''' <summary>
    ''' Last cell of the available grid the mouse entered or the selection moved to.
    ''' </summary>
    Private MouseCol_AvailableParams As Integer
    Private MouseRow_AvailableParams As Integer
    ''' <summary>
    ''' Set on key down in the selections grid and cleared by any key up in that grid or on the
    ''' form.
    ''' </summary>
    Private CtrlPressed As Boolean
    Private ShiftPressed As Boolean

    ''' <summary>
    ''' Compared on each cell entry so the tooltip timer restarts only when the mouse reaches a
    ''' different row.
    ''' </summary>
    Private MouseRow_Selections As Integer

    ''' <summary>
    ''' When true, a click on the selections grid opens the context menu instead of doing nothing.
    ''' </summary>
    Private RightClick As Boolean

    ''' <summary>
    ''' Grid and row the tooltip timer acts on; both mouse-enter handlers overwrite them when the
    ''' row changes.
    ''' </summary>
    Private TTGrid As C1FlexGridClassic
    Private TTMouseRow As Integer

    ''' <summary>
    ''' Bitmap per parameter group, drawn centred in column 0 of selection rows; groups without an
    ''' entry get no picture.
    ''' </summary>
    Private Icons As Dictionary(Of OutputParamGroupEnum, Bitmap)

    Private TTController As ToolTipController

    Friend WithEvents GRD_AvailableParameters As AFTGrid
    Friend WithEvents GRD_SelectedParameters As C1FlexGridClassic
    Public WithEvents BTN_AddParam As Button

    Private Sub LoadSelectedParameters()


        ' The focused tree node must exist and carry a LayerRow in its Tag, otherwise this cast
        ' fails.
        Dim LayerID As Integer = CType(FORMMDI.WorkspaceLayers.TreeList_Layer.FocusedNode.Tag, Workspace_Layers_DS.LayerRow).LayerID

        ' Rows are appended to whatever the grid already holds; a layer with no stored spec adds
        ' nothing but the grid is still resized and re-highlighted.
        If DisplayTextSpecByLayer.ContainsKey(LayerID) Then
            If Usage = FormUsage.Pipes Then
                For Each ParamCombo In DisplayTextSpecByLayer(LayerID).PipeParameterCombinations
                    LoadParameterIntoGrid(ParamCombo)
                Next

            Else
                For Each ParamCombo In DisplayTextSpecByLayer(LayerID).JunctionParameterCombinations
                    LoadParameterIntoGrid(ParamCombo)
                Next
            End If


        End If

        ResizeGrids()
        SetSelectedRowsHighlight()

    End Sub
    ''' <summary>
    ''' Appends one selection row for a stored combination: column 0 holds the group icon, column 1
    ''' the name, column 2 the units, with the unit family index kept as column 2's cell data for
    ''' the units editor. The ID's sign is kept in RowData but its absolute value indexes the group
    ''' array; for example group 5 with ID -3 reads element 3 and stores "5|-3".
    ''' </summary>
    Friend Sub LoadParameterIntoGrid(ParamCombo As ParameterCombination)

        Dim GroupEnum = ParamCombo.Group
        Dim ParamID = ParamCombo.ID
        Dim Units = ParamCombo.Units

        ' These four groups are skipped entirely, so no row, icon or RowData is added for them.
        If GroupEnum = OutputParamGroupEnum.paramGroupJctDR Or GroupEnum = OutputParamGroupEnum.paramGroupPipeDR Or GroupEnum = OutputParamGroupEnum.paramGroupPmpDR Or GroupEnum = OutputParamGroupEnum.paramGroupVlvDR Then
            Exit Sub

        Else
            'Normal output params

            Dim ParamGroup As OutputParameter() = GetOutputParamGroupFromGroupNumber(GroupEnum)

            ' A UnitType of -1 means the parameter has no unit family; storing it later makes the
            ' units editor cancel.
            Dim UnitIndex As Integer = ParamGroup(Math.Abs(ParamID)).UnitType

            ' The stored unit survives only when it exists and the parameter has a unit family, in
            ' which case it is passed with the family index through GetCustomDisplayUnit.
            If CommonStrings.UnitsExist(Units) Then
                If UnitIndex > -1 Then
                    Units = GetCustomDisplayUnit(UnitIndex, Units)
                Else

                    'Units should already be blank but enforce this here
                    Units = ""
                End If
            Else
                Units = ""
            End If


            ' Here the ID's sign selects the prefix: a positive ID gets the language string for
            ' Max, zero or negative gets Min, both placed before the parameter name.
            If (GetAppNumber("") = 9 Or GetAppNumber("") = 20) AndAlso GroupEnum = OutputParamGroupEnum.paramGroupPipeTransient Then
                'If TransAT or SlurryAT, then add the Max/Min string to the param name in the param lookups.

                'Add Max/Min to the Name
                If ParamID > 0 Then
                    GRD_SelectedParameters.AddItem(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max", "", "", "", "", "", "") & " " & ParamGroup(Math.Abs(ParamID)).OutputCtrlName & vbTab & Units)
                    GRD_SelectedParameters.Cell(CellPropertySettings.flexcpData, GRD_SelectedParameters.Rows - 1, 2) = UnitIndex

                Else
                    GRD_SelectedParameters.AddItem(vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min", "", "", "", "", "", "") & " " & ParamGroup(Math.Abs(ParamID)).OutputCtrlName & vbTab & Units)
                    GRD_SelectedParameters.Cell(CellPropertySettings.flexcpData, GRD_SelectedParameters.Rows - 1, 2) = UnitIndex
                End If
            Else
                GRD_SelectedParameters.AddItem(vbTab & ParamGroup(Math.Abs(ParamID)).OutputCtrlName & vbTab & Units)
                GRD_SelectedParameters.Cell(CellPropertySettings.flexcpData, GRD_SelectedParameters.Rows - 1, 2) = UnitIndex
            End If


        End If

        ' Rows - 1 is the row just appended above.
        If Icons.ContainsKey(GroupEnum) Then
            GRD_SelectedParameters.Cell(CellPropertySettings.flexcpPicture, GRD_SelectedParameters.Rows - 1, 0) = Icons(GroupEnum)
            GRD_SelectedParameters.Cell(CellPropertySettings.flexcpPictureAlignment, GRD_SelectedParameters.Rows - 1, 0) = PictureAlignmentSettings.flexPicAlignCenterCenter
        End If

        ' Written as "group|id" with the signed ID, the format that the RowData parsing helpers
        ' and SetSelectedRowsHighlight split on "|".
        GRD_SelectedParameters.RowData(GRD_SelectedParameters.Rows - 1) = CInt(GroupEnum) & "|" & ParamID


    End Sub
    ''' <summary>
    ''' Resets the available-parameters grid to three columns with no fixed rows, an outline tree
    ''' with symbols in column 0 and outline merging; only column 2 accepts edits.
    ''' </summary>
    Private Sub Initialize_GRD_Results(GRD As AFTGrid)

        With GRD
            .Clear()
            .AllowEditing = True
            .FixedCols = 0
            .FixedRows = 0
            .Rows = 0
            .Cols = 3
            .ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WhenEditing
            .MergeCells = MergeSettings.flexMergeOutline
            .GridLines = GridStyleSettings.flexGridFlatHorz
            .OutlineCol = 0
            .OutlineBar = OutlineBarSettings.flexOutlineBarSymbols
            .ColumnCollection(0).AllowEditing = False
            .ColumnCollection(1).AllowEditing = False
            .ColumnCollection(2).AllowEditing = True
        End With



    End Sub
    ''' <summary>
    ''' Resets the selections grid to one fixed header row captioned Parameter and Units over three
    ''' columns; only the units column is editable and sorting, resizing and merging are off.
    ''' </summary>
    Private Sub Initialize_GRD_Selections(GRD As C1FlexGridClassic)

        With GRD
            .Clear()

            .Rows = 1
            .Cols = 3
            .FixedCols = 0
            .FixedRows = 1
            .ColumnCollection(0).AllowEditing = False
            .ColumnCollection(1).AllowEditing = False
            .ColumnCollection(2).AllowEditing = True
            .ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WhenEditing

            .AllowEditing = True
            .AllowSorting = AllowSortingEnum.None
            .AllowResizing = AllowResizingEnum.None
            .AllowMerging = AllowMergingEnum.None

            .AllowDragging = CType(-1, C1.Win.C1FlexGrid.AllowDraggingEnum)

            .TextMatrix(0, 1) = "Parameter"
            .TextMatrix(0, 2) = "Units"

        End With

    End Sub
    Private Sub GRD_PipeResults_MouseEnter(sender As Object, e As EventArgs)
        'Don't think we need to do anything
    End Sub
    ''' <summary>
    ''' Runs before the grid handles the press, so the recorded collapse state is the one before any
    ''' expand or collapse; the row is the one last entered.
    ''' </summary>
    Private Sub GRD_PipeResults_BeforeMouseDown(sender As Object, e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs)
        Collapsed_PipeResults = GRD_AvailableParameters.IsCollapsed(MouseRow_AvailableParams)
        MouseX_PipeResults = e.X
        MouseY_PipeResults = e.Y
    End Sub
    ''' <summary>
    ''' On entering a new row both the standard tooltip and the hint are hidden and the timer
    ''' restarted for that row; entering column 0 stops the timer so no tooltip appears there.
    ''' </summary>
    Private Sub GRD_PipeResults_MouseEnterCell(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs)
        If e.Row <> MouseRow_AvailableParams Then
            ToolTip1.Hide(GRD_AvailableParameters)
            ToolTip1.SetToolTip(GRD_AvailableParameters, "")

            TIM_Tooltip.Stop()
            TTController.HideHint()
            TIM_Tooltip.Start()
            TTGrid = GRD_AvailableParameters
            TTMouseRow = e.Row
        End If

        ' Tests the column of the cell being entered.
        If e.Col < 1 Then
            TIM_Tooltip.Stop()
        End If

        MouseCol_AvailableParams = e.Col
        MouseRow_AvailableParams = e.Row

    End Sub
    Private Sub GRD_PipeResults_Click(sender As Object, e As EventArgs)
        ' Clicks outside the region GridClickedInValidRegion accepts are ignored.
        If GridClickedInValidRegion(GRD_AvailableParameters, MouseX_PipeResults, MouseY_PipeResults) = False Then Exit Sub

        If GRD_AvailableParameters.RowData(MouseRow_AvailableParams) = "0" Then
            ' On a header row, a change in collapse state since the press means the click toggled
            ' the group, and nothing more is done.
            If GRD_AvailableParameters.IsCollapsed(MouseRow_AvailableParams) <> Collapsed_PipeResults Then
                Exit Sub
            End If
        End If


    End Sub
    Private Sub GRD_PipeResults_SelChange(sender As Object, e As EventArgs)
        If LoadFlag Then Exit Sub
        ' The selection's top-left cell replaces the mouse position, but only when non-negative.
        If GRD_AvailableParameters.Selection.r1 >= 0 Then MouseRow_AvailableParams = GRD_AvailableParameters.Selection.r1
        If GRD_AvailableParameters.Selection.c1 >= 0 Then MouseCol_AvailableParams = GRD_AvailableParameters.Selection.c1

        If GRD_AvailableParameters.RowData(MouseRow_AvailableParams) = "0" Then
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Walks upward from the row above ChildRow to the nearest header row. Example: header at row 4
    ''' with children 5 to 7; ChildRow 7 checks rows 6, 5, then 4 and returns 4. A header must exist
    ''' above the child row for the walk to stop.
    ''' </summary>
    Private Function GetGroupHeaderRowFromChildRow(GRD As AFTGrid, ChildRow As Integer) As Integer

        Dim TempRow = ChildRow - 1

        While GRD.RowData(TempRow) <> "0"
            TempRow -= 1
        End While
        GetGroupHeaderRowFromChildRow = TempRow

    End Function
    Private Sub SetGroupHeaderCheckBox(GRD As AFTGrid, GroupHeaderRow As Integer)

        'Toggles the group header check box status for the supplied row based on the status of its child rows

        Dim AllChecked As Boolean = True
        Dim AnyChecked As Boolean = False

        ' Runs over the children up to the next header row or the end of the grid; the I = Rows
        ' check stops before reading past the last row.
        For I As Integer = GroupHeaderRow + 1 To GRD.Rows

            If I = GRD.Rows Then Exit For
            If GRD.RowData(I) = "0" Then Exit For
            If GRD.GetCellCheck(I, 0) = CheckEnum.TSChecked Then
                AnyChecked = True
            Else
                AllChecked = False
            End If

        Next

        ' Some but not all checked gives grayed, all checked gives checked; a header with no
        ' children also counts as all checked, since AllChecked stays True.
        If AnyChecked = True And AllChecked = False Then
            GRD.SetCellCheck(GroupHeaderRow, 0, CheckEnum.TSGrayed)
        ElseIf AllChecked = True Then
            GRD.SetCellCheck(GroupHeaderRow, 0, CheckEnum.TSChecked)
        Else
            GRD.SetCellCheck(GroupHeaderRow, 0, CheckEnum.TSUnchecked)
        End If

    End Sub
    ''' <summary>
    ''' Header rows split to a single field, so both helpers return 0 and element 0 of group 0 is
    ''' returned.
    ''' </summary>
    Private Function GetIndividualParamObjFromRowData(GRD As AFTGrid, Row As Integer) As OutputParameter
        Dim ParamGroup As OutputParamGroupEnum = GetParamGroupEnumFromRowData(GRD, Row)
        Dim ParamID As Integer = GetParamIDFromRowData(GRD, Row)
        Dim ParamObj = GetOutputParamGroupFromGroupNumber(ParamGroup)

        Return ParamObj(Math.Abs(ParamID))
    End Function
    Private Function GetParamGroupEnumFromRowData(GRD As AFTGrid, Row As Integer) As Integer

        Dim RowDataString As String = GRD.RowData(Row)
        Dim v As String() = RowDataString.Split(New Char() {"|"c})

        ' Anything other than exactly two fields, including a header's "0", yields 0.
        If v.Length <> 2 Then Return 0

        'Group Enum
        Return CInt(v(0))

    End Function
    Private Function GetParamIDFromRowData(GRD As AFTGrid, Row As Integer) As Integer

        Dim RowDataString As String = GRD.RowData(Row)
        Dim v As String() = RowDataString.Split(New Char() {"|"c})

        If v.Length <> 2 Then Return 0

        'Param ID
        Return CInt(v(1))

    End Function
    ''' <summary>
    ''' Overloads for the classic grid type with the same parsing as the AFTGrid versions.
    ''' </summary>
    Private Function GetParamGroupEnumFromRowData(GRD As C1FlexGridClassic, Row As Integer) As Integer

        Dim RowDataString As String = GRD.RowData(Row)
        Dim v As String() = RowDataString.Split(New Char() {"|"c})

        If v.Length <> 2 Then Return 0

        'Group Enum
        Return CInt(v(0))

    End Function
    Private Function GetParamIDFromRowData(GRD As C1FlexGridClassic, Row As Integer) As Integer

        Dim RowDataString As String = GRD.RowData(Row)
        Dim v As String() = RowDataString.Split(New Char() {"|"c})

        If v.Length <> 2 Then Return 0

        'Param ID
        Return CInt(v(1))

    End Function
    ''' <summary>
    ''' Returns the second RowData field, the same value GetParamIDFromRowData gives.
    ''' </summary>
    Private Function GetOutputDataDisplayOrderIndexFromRowData(GRD As AFTGrid, Row As Integer) As Integer

        Dim RowDataString As String = GRD.RowData(Row)
        Dim v As String() = RowDataString.Split(New Char() {"|"c})

        If v.Length <> 2 Then Return 0

        'Param ID
        Return CInt(v(1))

    End Function
    Private Sub OPT_ShowAllPipeResults_CheckedChanged(sender As Object, e As EventArgs)
        ' Expands every header row and clears the hidden flag on every parameter row.
        For I As Integer = 0 To GRD_AvailableParameters.Rows - 1
            If GRD_AvailableParameters.RowData(I) = "0" Then
                GRD_AvailableParameters.IsCollapsed(I) = False
            Else
                GRD_AvailableParameters.RowHidden(I) = False
            End If
        Next

    End Sub
    Private Sub OPT_CollapsePipeResults_CheckedChanged(sender As Object, e As EventArgs)
        ' Collapses every header row while clearing the hidden flag on every parameter row.
        For I As Integer = 0 To GRD_AvailableParameters.Rows - 1
            If GRD_AvailableParameters.RowData(I) = "0" Then
                GRD_AvailableParameters.IsCollapsed(I) = True
            Else
                GRD_AvailableParameters.RowHidden(I) = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns how many objects a group covers: 1 for pipe, junction and special groups, a count of
    ''' JctObj entries 1 to MaxJctIndex with matching JctType for pump, valve and tank groups, and
    ''' the force set count for forces. Example: two junctions of type 17 give 2 for the pump
    ''' groups. With no declared return type it returns Object, and unlisted groups return Nothing.
    ''' </summary>
    Private Function GetNumObjType(GroupEnum As OutputParamGroupEnum)

        Select Case GroupEnum

            Case OutputParamGroupEnum.paramGroupPipeSpecial, OutputParamGroupEnum.paramGroupJctSpecial
                GetNumObjType = 1

            Case OutputParamGroupEnum.paramGroupPipe, OutputParamGroupEnum.paramGroupPipeTransient, OutputParamGroupEnum.paramGroupPipeHT, OutputParamGroupEnum.paramGroupSlurry, OutputParamGroupEnum.paramGroupSlurryTransient, OutputParamGroupEnum.paramGroupPipeSizing
                GetNumObjType = 1

            Case OutputParamGroupEnum.paramGroupJct, OutputParamGroupEnum.paramGroupJctTransient
                GetNumObjType = 1

            Case OutputParamGroupEnum.paramGroupPmpSmry, OutputParamGroupEnum.paramGroupPmpTransient
                'Get Number of pumps
                Dim NumPumps As Integer = 0
                For I As Integer = 1 To MaxJctIndex
                    If JctObj(I).JctType = 17 Then NumPumps += 1
                Next
                GetNumObjType = NumPumps

            Case OutputParamGroupEnum.paramGroupValveSmry, OutputParamGroupEnum.paramGroupValveTransient
                'Get Number of valves
                Dim NumValves As Integer = 0
                For I As Integer = 1 To MaxJctIndex
                    If JctObj(I).JctType = 8 Or
                        JctObj(I).JctType = 9 Or
                        JctObj(I).JctType = 10 Or
                        JctObj(I).JctType = 21 Or
                        JctObj(I).JctType = 27 Or
                        JctObj(I).JctType = 25 Then NumValves += 1
                Next
                GetNumObjType = NumValves

            Case OutputParamGroupEnum.paramGroupTankSmry, OutputParamGroupEnum.paramGroupTankTransient
                'Get Number of Surge Tanks
                Dim NumSurgeTanks As Integer = 0
                For I As Integer = 1 To MaxJctIndex
                    If JctObj(I).JctType = 2 Then NumSurgeTanks += 1
                Next
                GetNumObjType = NumSurgeTanks

            Case OutputParamGroupEnum.paramGroupForces
                'Get Number of forces sets
                GetNumObjType = ForceSetManager.NumberofForceSets


        End Select

    End Function


    Private Sub GRD_PipeResults_MouseWheel(sender As Object, e As MouseEventArgs)
        With GRD_AvailableParameters
            ' Each wheel notch moves TopRow by five rows; up only while TopRow is at least 1, down
            ' only while BottomRow is below Rows.
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With

    End Sub
    Private Sub GRD_PipeResults_BeforeEdit(sender As Object, e As RowColEventArgs)
        Dim GRD As AFTGrid = CType(sender, AFTGrid)

        ' Only columns 0 and 2 may start an edit; every other column is cancelled.
        If e.Col = 2 Then
        ElseIf e.Col = 0 Then
        Else
            e.Cancel = True
        End If

    End Sub
    Private Sub GRD_PipeSelections_AfterDragRow(sender As Object, e As C1.Win.C1FlexGrid.DragRowColEventArgs)
        ' A row dropped onto its own position is ignored.
        If e.Row = e.Position Then Exit Sub
        Dim SelectedRow As Integer = e.Row
        Dim Position As Integer = e.Position


    End Sub
    ''' <summary>
    ''' Builds the units dropdown before a units cell is edited, from the family index stored as
    ''' that cell's data. Column 2 on the header row and any column other than 0 and 2 are
    ''' cancelled, as is a row whose index is -1.
    ''' </summary>
    Private Sub GRD_PipeSelections_BeforeEdit(sender As Object, e As RowColEventArgs)
        Dim GRD As C1.Win.C1FlexGrid.C1FlexGrid = CType(sender, C1.Win.C1FlexGrid.C1FlexGrid)

        Dim SI As Boolean = ParameterData.UnitSystem = 1
        Dim US As Boolean = ParameterData.UnitSystem = 2
        ' UA hides every unit that is not common-level, but only under the common filter with no
        ' industries chosen.
        Dim UA As Boolean = ParameterData.UnitFilter = unitcommonlevelEnum.unitcommonlevelCommon And ParameterData.UnitIndustries.Count <= 0


        If e.Col = 2 And e.Row > 0 Then

            Dim ut As Integer = GRD_SelectedParameters.Cell(CellPropertySettings.flexcpData, e.Row, 2)

            If ut > -1 Then


                Dim ComboList As String = ""
                For I As Integer = 1 To UnitFamily(ut).NumUnits

                    ' With UnitSystem 1 units marked 2 are skipped and with 2 units marked 1; any
                    ' other value keeps both.
                    If UnitFamily(ut).UnitType(I).UnitSystem = 2 And SI Then
                        Continue For
                    ElseIf UnitFamily(ut).UnitType(I).UnitSystem = 1 And US Then
                        Continue For
                    End If

                    If UnitFamily(ut).UnitType(I).CommonLevel <> unitcommonlevelEnum.unitcommonlevelCommon And UA Then
                        Continue For
                    End If

                    ComboList &= UnitFamily(ut).UnitType(I).AlternateUnit
                    ' A separator follows every unit except the family's last, so a filtered-out
                    ' last unit leaves a trailing "|": units A, B, C with C skipped build "A|B|",
                    ' trimmed to "A|B".
                    If I <> UnitFamily(ut).NumUnits Then ComboList &= "|"
                Next
                GRD.ComboList = ComboList.TrimEnd("|"c)


            Else
                e.Cancel = True
            End If
        ElseIf e.Col <> 0 Then
            e.Cancel = True
        End If

    End Sub
    Private Sub GRD_PipeResults_DoubleClick(sender As Object, e As EventArgs)

        ' Header rows have RowData "0", which splits to one field, so this tests for a group
        ' header.
        If GRD_AvailableParameters.RowData(GRD_AvailableParameters.Row).ToString.Split(New Char() {"|"c}).Length = 1 Then
            'User Double clicked on a group row
            'Add the group of parameters

            If EXE_Mode = False Then
                Dim I As Integer = GRD_AvailableParameters.Row + 1

                ' Adds each child until the grid ends or the next header; hidden rows are skipped,
                ' so only visible parameters of the group are added.
                Do Until I = GRD_AvailableParameters.Rows OrElse GRD_AvailableParameters.RowData(I).ToString.Split(New Char() {"|"c}).Length = 1

                    If GRD_AvailableParameters.RowHidden(I) = True Then
                        I += 1
                        Continue Do
                    End If

                    AddParameterToGrid(GRD_AvailableParameters, GRD_SelectedParameters, I)
                    I += 1

                Loop
            End If
        Else

            AddParameterToGrid(GRD_AvailableParameters, GRD_SelectedParameters, GRD_AvailableParameters.Row)

        End If

        ' Size and highlight are refreshed for the new rows, and the list is rebuilt before
        ' listeners are notified.
        ResizeGrids()
        BuildSelectedParametersList()
        SelectedParametersChanged()
        SetSelectedRowsHighlight()

    End Sub
    ''' <summary>
    ''' Copies one available row into the selections grid: the name from column 1, units from
    ''' ParameterData.PreferredUnits for the row's family passed through GetCustomDisplayUnit, or
    ''' blank when the index is -1. The index goes into column 2's cell data for the units dropdown
    ''' and RowData is copied unchanged, keeping "group|id".
    ''' </summary>
    Private Sub AddParameterToGrid(GRD_Params As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, GRD_Selections As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ParamRow As Integer)

        'Adds a parameter from GRD_Params to GRD_Selections
        Dim UnitIndex = CInt(GRD_Params.Cell(CellPropertySettings.flexcpData, ParamRow, 2))

        Dim OutputUnit As String

        If UnitIndex > -1 Then
            OutputUnit = GetCustomDisplayUnit(UnitIndex, ParameterData.PreferredUnits(UnitIndex))
        Else
            OutputUnit = ""
        End If

        GRD_Selections.AddItem(vbTab & GRD_Params.TextMatrix(ParamRow, 1) & vbTab & OutputUnit)
        GRD_Selections.Cell(CellPropertySettings.flexcpData, GRD_Selections.Rows - 1, 2) = UnitIndex

        ' The first RowData field picks the icon, so ParamRow must be a parameter row, not a
        ' header.
        Dim GroupInt = CInt(GRD_Params.RowData(ParamRow).ToString.Split(New Char() {"|"c})(0))

        If Icons.ContainsKey(GroupInt) Then
            GRD_Selections.Cell(CellPropertySettings.flexcpPicture, GRD_Selections.Rows - 1, 0) = Icons(GroupInt)
            GRD_Selections.Cell(CellPropertySettings.flexcpPictureAlignment, GRD_Selections.Rows - 1, 0) = PictureAlignmentSettings.flexPicAlignCenterCenter
        End If

        GRD_Selections.RowData(GRD_Selections.Rows - 1) = GRD_Params.RowData(ParamRow)


    End Sub
    Friend Sub ResizeGrids()
        ' Only the selections grid is sized here.
        SizeGridGeneric(GRD_SelectedParameters, 10, 0, False, False)
    End Sub
    ''' <summary>
    ''' Repaints every selection row below the header: rows in SelectedRows get SelectedColor with
    ''' white text, and other rows are shown white on black, or in the no-longer-available colours
    ''' and italics when their parameter no longer applies.
    ''' </summary>
    Friend Sub SetSelectedRowsHighlight()


        With GRD_SelectedParameters

            For I As Integer = 1 To .Rows - 1
                If SelectedRows.Contains(I) Then
                    .Cell(CellPropertySettings.flexcpBackColor, I, 0, I, .Cols - 1) = SelectedColor
                    .Cell(CellPropertySettings.flexcpForeColor, I, 0, I, .Cols - 1) = Color.White
                Else

                    Dim BackColor As Color
                    Dim FORECOLOR As Color

                    ' Every selection row must carry two-field RowData, since index 1 is read
                    ' directly.
                    Dim GroupEnum = CInt(GRD_SelectedParameters.RowData(I).ToString.Split(New Char() {"|"c})(0))
                    Dim ParamID = CInt(GRD_SelectedParameters.RowData(I).ToString.Split(New Char() {"|"c})(1))

                    Dim ParamGroup = GetOutputParamGroupFromGroupNumber(GroupEnum)

                    ' A row is marked unavailable when its group is not in ParamGroupAvailable or
                    ' fails the InputType and IsThereOutput test, or when a transient group meets
                    ' a steady analysis and the parameter is not input-type.
                    If Not (ParamGroupAvailable.Contains(GroupEnum) AndAlso (Not ParamGroup(Math.Abs(ParamID)).InputType And Not OutputData.IsThereOutput) = 0) OrElse ((IsParamGroupTransient(GroupEnum) AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady) And Not ParamGroup(Math.Abs(ParamID)).InputType) Then
                        BackColor = NoLongerAvailableBackColor
                        FORECOLOR = NoLongerAvailableTextColor
                        .Cell(CellPropertySettings.flexcpFontItalic, I, 0, I, .Cols - 1) = True
                    Else
                        BackColor = Color.White
                        FORECOLOR = Color.Black
                    End If

                    .Cell(CellPropertySettings.flexcpBackColor, I, 0, I, .Cols - 1) = BackColor
                    .Cell(CellPropertySettings.flexcpForeColor, I, 0, I, .Cols - 1) = FORECOLOR
                End If
            Next

        End With

    End Sub
    ''' <summary>
    ''' Moves every selected row one place up or down, then rebuilds the list and notifies
    ''' listeners.
    ''' </summary>
    Private Sub ReorderParams(sender As Object, e As EventArgs) Handles BTN_MoveParameter_Up.Click, BTN_MoveParameter_Down.Click
        If GRD_SelectedParameters.SelectedRows = 0 Then Exit Sub

        If sender Is BTN_MoveParameter_Up Then
            'Up
            For I = 1 To GRD_SelectedParameters.Rows - 1
                If GRD_SelectedParameters.IsSelected(I) Then
                    If I - 1 > 0 Then
                        GRD_SelectedParameters.RowPosition(I) = I - 1
                    End If
                End If
            Next
        Else
            'Down
            For I = GRD_SelectedParameters.Rows - 1 To 0 Step -1
                If GRD_SelectedParameters.IsSelected(I) Then
                    If I + 1 < GRD_SelectedParameters.Rows Then
                        GRD_SelectedParameters.RowPosition(I) = I + 1
                    End If
                End If
            Next
        End If

        BuildSelectedParametersList()
        SelectedParametersChanged()

    End Sub
    Private Sub GRD_PipeSelections_MouseEnter(sender As Object, e As EventArgs)
    End Sub
    Private Sub GRD_PipeSelections_Click(sender As Object, e As EventArgs)

        ' The menu opens at the cursor converted to the grid's client coordinates.
        If RightClick Then
            'Popup for right click
            mSelectedParams.Show(CType(sender, Control), GRD_SelectedParameters.PointToClient(Cursor.Position))
        Else

        End If


    End Sub
    Private Sub GRD_PipeSelections_KeyDown(sender As Object, e As KeyEventArgs)

        ' Ctrl is read from the modifiers and Shift from the key code; when Ctrl is held, Shift is
        ' not recorded.
        If e.Control = True Then
            CtrlPressed = True
        ElseIf e.KeyCode = Keys.ShiftKey Then
            ShiftPressed = True
        End If

    End Sub
    Private Sub GRD_PipeSelections_KeyUp(sender As Object, e As KeyEventArgs)

        ' Any key release clears both flags, whichever key went up.
        CtrlPressed = False
        ShiftPressed = False

    End Sub
    Private Sub WorkspaceLayers_DisplayText_Form_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp


        CtrlPressed = False
        ShiftPressed = False

    End Sub
    ''' <summary>
    ''' Uses the same timer restart as the available grid, but only when the mouse reaches a
    ''' different row; column 0 stops the timer.
    ''' </summary>
    Private Sub GRD_PipeSelections_MouseEnterCell(sender As Object, e As RowColEventArgs)
        If e.Row <> MouseRow_Selections Then

            TIM_Tooltip.Stop()
            TTController.HideHint()
            TIM_Tooltip.Start()
            TTGrid = GRD_SelectedParameters
            TTMouseRow = e.Row


        End If
        If e.Col < 1 Then
            TIM_Tooltip.Stop()
        End If

        MouseRow_Selections = e.Row

    End Sub
    Private Sub WorkspaceLayers_DisplayText_Form_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Centres the add button vertically against the selections grid's height, rounding down,
        ' and keeps the button panel two pixels left of the grid.
        BTN_AddParam.Top = Int(GRD_SelectedParameters.Height / 2 - BTN_AddParam.Height / 2)
        PNL_SelectedParamButtoms.Left = GRD_SelectedParameters.Left - 2
    End Sub

    Private Sub txtFilter_TextChanged(sender As Object, e As EventArgs) Handles txtFilter.TextChanged
        ' Every edit of the filter text re-runs FilterParams immediately.
        FilterParams()
    End Sub

End Class
