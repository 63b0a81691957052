' Holds a grid where the user chooses, for each pipe, which stations go to an output file: column
' 0 holds the pipe number, column 1 a check box, column 2 the output type text and columns 3 to 7
' up to five station numbers, with each row's RowData holding the pipe index. The constructor
' copies the caller's PipeSectioningData into OutStationData, and LoadData then fills the type
' combo and the grid from that copy. Grid edits go through BeforeEdit and AfterEdit, and
' TransferData writes the grid back into OutStationData. Loadflag is set while loading so that
' confirmation prompts and file-size refreshes are skipped. CheckandUpdatePipeOutputStations
' widens row settings so that force-set end stations are included in the output.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports C1.Win.C1FlexGrid.Classic
Imports CodeBase.AnalysisSetup

#Region "Output Stations Usercontrol"
Public Class AS_OutputStationsUC
    Inherits UserControl

    'SHARED DATA SECTION
    Friend OutStationData As PipeSectioningData

    'LOCAL VARIABLES
    Private Loadflag As Boolean = False


    ''' <summary>
    ''' InitializeComponent must run first, because LoadData fills CMB_PipeSectionTypes and
    ''' GRD_PipeSections, which it creates.
    ''' </summary>
    Friend Sub New(ByVal OutStationDataIn As PipeSectioningData)

        ' This call is required by the designer.
        InitializeComponent()

        'Copy passed data to local data
        OutStationData = New PipeSectioningData
        ' Copies the data for all sections in the group, so every pipe the grid lists has an entry
        ' in PipeOutputStations.
        OutStationData.CopyMeFrom(OutStationDataIn, Section.ALL_SECTIONS_IN_GROUP)

        'Load all the data on the form
        LoadData()

    End Sub

    ''' <summary>
    ''' Wraps the combo and grid fill in Loadflag so that no size re-estimate or prompt fires part
    ''' way through loading.
    ''' </summary>
    Private Sub LoadData()

        Dim I As Integer

        'Prevent loadflag checks when loading
        Loadflag = True

        'Load the pipe section types into the combo
        With CMB_PipeSectionTypes
            ' The list is filled between BindStart and BindEnd; each entry stores its index 0 to 5
            ' as its value, and BTN_Apply_Click compares that value to
            ' Section.CASE_SPECIFIC_LOCATIONS.
            .BindStart()
            For I = 0 To 5
                .AFTListAdd(GetPipeSectionOutfileText(I), I)
            Next
            .BindEnd()
            ' Starts the combo on the first type, index 0, so Apply always has a selection.
            .SelectedItem = .AFTList(0)
        End With

        'Load data in pipe station grid
        FillSectionGrid()

        'Done
        Loadflag = False

    End Sub

    ''' <summary>
    ''' Writes the grid back into OutStationData, starting at row 1 because row 0 holds the headers.
    ''' Each row's type index replaces Item1, while Item2 keeps the same list object. Only
    ''' case-specific rows have their station list rebuilt; other types leave Item2 as it was.
    ''' </summary>
    Friend Sub TransferData()

        Dim tempstations(0 To 5) As Integer
        Dim Row, IX As Integer
        Dim sc As Integer
        Dim pi As Integer

        With GRD_PipeSections
            For Row = 1 To .Rows - 1
                'Get the pipe from the grid
                pi = CInt(.RowData(Row))
                'Update the summary data
                OutStationData.PipeOutputStations(pi) = Tuple.Create(GetPipeSectionOutfileIndexFromText(.TextMatrix(Row, 2)), OutStationData.PipeOutputStations(pi).Item2)
                'If solely using case specific stations
                If OutStationData.PipeOutputStations(pi).Item1 = Section.CASE_SPECIFIC_LOCATIONS Then
                    ' The SortedList sorts the stations in ascending order and drops duplicates.
                    ' For example, cells 5, 2 and 5 give the stations 2 and 5.
                    Dim specificStations As New SortedList(Of Integer, Integer)
                    'Create a list of all the stations
                    For IX = 3 To 7
                        ' Blank cells are skipped, so the filled cells give the stations in any
                        ' order.
                        If Not EmptyString(.TextMatrix(Row, IX)) Then
                            sc = CInteger(.TextMatrix(Row, IX), False)
                            If Not specificStations.ContainsKey(sc) Then
                                specificStations.Add(sc, sc)
                            End If
                        End If
                    Next
                    'Empty the existing list and use newly created list
                    IX = 0
                    ' Overwrites the existing list by index, so the list must already hold
                    ' MAX_OUTPUT_STATIONS entries; five grid columns never give more keys than
                    ' that.
                    For Each key In specificStations.Keys
                        OutStationData.PipeOutputStations(pi).Item2(IX) = key
                        IX += 1
                    Next
                    'Empty the rest of the existing list
                    For kIX = IX To Section.MAX_OUTPUT_STATIONS - 1
                        ' Resets the unused trailing slots, so stations from an earlier, longer
                        ' list do not survive. With the stations 2 and 5, slots 2 onward become
                        ' EmptyInteger.
                        OutStationData.PipeOutputStations(pi).Item2(kIX) = GlobalDeclarations.EmptyInteger
                    Next
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' For each applied force set, finds the pipe and the nearest station of its From location and,
    ''' unless it is a point set, its To location. It then changes that pipe's grid row so the
    ''' station is written to output, keeping the stations already shown where it can. Only the grid
    ''' changes; TransferData must still run to store the result.
    ''' </summary>
    Private Sub CheckandUpdatePipeOutputStations()

        Dim TempPip(0 To 2) As Integer
        Dim TempStn(0 To 2) As Integer
        Dim RowStartingJunc As Integer
        Dim Row As Integer
        Dim FromOrTo As Integer
        Dim Match As Boolean
        Dim TempStnDist As Single
        Dim ClosestStationDist As Single
        Dim SetType As Integer
        Dim MatchStart As Boolean
        Dim MatchEnd As Boolean
        Dim IX As Integer

        ' The adjustment runs only when more than one force set is applied; otherwise the method
        ' just refreshes the size estimate.
        If ForceSetManager.NumAppliedForceSets(True) > 1 Then
            For I As Integer = 1 To Pipe_Mod.ForceSetManager.NumberofForceSets
                If Not Pipe_Mod.ForceSetManager(I).Apply Then
                    Continue For
                End If
                'Start with a From station
                TempPip(1) = PipeIndexFromTag(Pipe_Mod.ForceSetManager(I).FromPipeTag)
                ' The From distance is turned into the index of the closest station on that pipe,
                ' which is stored in TempStn(1); a To location uses slot 2 the same way.
                TempStnDist = CSingle(Pipe_Mod.ForceSetManager(I).FromPipeStationLengthFeet, False, False)
                FindClosestPipeStation(TempPip(1), TempStnDist, TempStn(1), ClosestStationDist)
                ' A point-type set has one location, so SetType 1 makes the end loop run once.
                If Pipe_Mod.ForceSetManager(I).ForceSetType = enumForceSetNodeType.NodeTypePoint Then
                    'If a specified force there will be no end
                    SetType = 1
                Else
                    'If here, the To end is meaningful
                    TempPip(2) = PipeIndexFromTag(Pipe_Mod.ForceSetManager(I).ToPipeTag)
                    TempStnDist = CSingle(Pipe_Mod.ForceSetManager(I).ToPipeStationLengthFeet, False, False)
                    FindClosestPipeStation(TempPip(2), TempStnDist, TempStn(2), ClosestStationDist)
                    SetType = 2
                End If
                ' MatchStart is set only when both ends lie on the same pipe. The cases below then
                ' add station 0 and NSections as well, or switch straight to the all-nodes type,
                ' so that one row covers both ends.
                MatchStart = False
                If SetType > 1 Then
                    If TempPip(1) = TempPip(2) Then
                        MatchStart = True
                    Else
                        MatchStart = False
                    End If
                End If
                'Run through twice, once for start and once for end
                With GRD_PipeSections
                    ' Handles the From end and then, for two-ended sets, the To end; each pass
                    ' uses its own pipe and station.
                    For FromOrTo = 1 To SetType
                        MatchEnd = False
                        'Find the corresponding entry in the grid
                        RowStartingJunc = 1
                        ' Scans the rows in order and stops at the first row whose RowData equals
                        ' the pipe index.
                        While RowStartingJunc <= .Rows - 1 And Not MatchEnd
                            If .RowData(RowStartingJunc) = TempPip(FromOrTo) Then
                                Row = RowStartingJunc
                                MatchEnd = True
                            End If
                            RowStartingJunc = RowStartingJunc + 1
                        End While
                        ' Branches on the combo index of the row's current type text; the case
                        ' numbers are the same 0 to 5 indices loaded into CMB_PipeSectionTypes.
                        Select Case GetPipeSectionOutfileIndexFromText(.TextMatrix(Row, 2))
                            Case 0 ' Ignore this pipe - no stations included in output
                                ' Continue For skips to the next end of the force set, because
                                ' this pipe writes no stations.
                                Continue For
                            ' A station at either end (0 or NSections) is already in the output.
                            ' Any inner station turns the row into case specific with 0, the
                            ' station and NSections; for example, with NSections 10 and station 4
                            ' the station cells become 0, 4, 10, None, None.
                            Case 1 ' Selected to appear in output but all nodes are output
                                'If the star or end doesn't match, make it a case specific selected, with 0 and NS selected
                                If TempStn(FromOrTo) = 0 Then
                                    'Do nothing, leave as it was
                                ElseIf TempStn(FromOrTo) = PipeObj(TempPip(FromOrTo)).NSections Then
                                    'Do nothing, leave as it was
                                Else
                                    'Change to case specific and put 0, TempStn, and NSections in
                                    .TextMatrix(Row, 2) = GetPipeSectionOutfileText(Section.CASE_SPECIFIC_LOCATIONS)
                                    .TextMatrix(Row, 3) = CStr(0)
                                    .TextMatrix(Row, 4) = CStr(TempStn(FromOrTo))
                                    .TextMatrix(Row, 5) = CStr(PipeObj(TempPip(FromOrTo)).NSections)
                                    .TextMatrix(Row, 6) = NoneString
                                    .TextMatrix(Row, 7) = NoneString
                                End If
                            ' Station 0 is already output, unless MatchStart requires both ends,
                            ' in which case the type becomes all nodes. Station NSections also
                            ' turns the row into all nodes. An inner station gives 0, the station
                            ' and, only with MatchStart, NSections.
                            Case 2 ' Selected to appear in output but start node is output
                                If TempStn(FromOrTo) = 0 Then
                                    If MatchStart Then
                                        'Change Setting to All nodes
                                        .TextMatrix(Row, 2) = GetPipeSectionOutfileText(Section.ALL_NODES)
                                    Else
                                        'Leave setting as it is
                                        'Do nothing, leave as it was
                                    End If
                                ElseIf TempStn(FromOrTo) = PipeObj(TempPip(FromOrTo)).NSections Then
                                    'Change Setting to All nodes
                                    .TextMatrix(Row, 2) = GetPipeSectionOutfileText(Section.ALL_NODES)
                                Else
                                    'Change to case specific and put 0, Tempstn, and NSections in
                                    .TextMatrix(Row, 2) = GetPipeSectionOutfileText(Section.CASE_SPECIFIC_LOCATIONS)
                                    .TextMatrix(Row, 3) = CStr(0)
                                    .TextMatrix(Row, 4) = CStr(TempStn(FromOrTo))
                                    If MatchStart Then
                                        .TextMatrix(Row, 5) = CStr(PipeObj(TempPip(FromOrTo)).NSections)
                                    Else
                                        .TextMatrix(Row, 5) = NoneString
                                    End If
                                    .TextMatrix(Row, 6) = NoneString
                                    .TextMatrix(Row, 7) = NoneString
                                End If
                            ' Station NSections is already output, unless MatchStart also requires
                            ' station 0. An inner station becomes case specific, listing 0, the
                            ' station and NSections when MatchStart is set, or else the station
                            ' followed by NSections.
                            Case 3 ' Selected to appear in output but end node is output
                                If TempStn(FromOrTo) = PipeObj(TempPip(FromOrTo)).NSections Then
                                    If MatchStart Then
                                        'Change Setting to All nodes
                                        .TextMatrix(Row, 2) = GetPipeSectionOutfileText(Section.ALL_NODES)
                                    Else
                                        'Leave setting as it is
                                        'Do nothing, leave as it was
                                    End If
                                Else
                                    'Change to case specific and put Tempstn and NSections in
                                    .TextMatrix(Row, 2) = GetPipeSectionOutfileText(Section.CASE_SPECIFIC_LOCATIONS)
                                    If MatchStart Then
                                        .TextMatrix(Row, 3) = CStr(0)
                                        .TextMatrix(Row, 4) = CStr(TempStn(FromOrTo))
                                        .TextMatrix(Row, 5) = CStr(PipeObj(TempPip(FromOrTo)).NSections)
                                    Else
                                        .TextMatrix(Row, 3) = CStr(TempStn(FromOrTo))
                                        .TextMatrix(Row, 4) = CStr(PipeObj(TempPip(FromOrTo)).NSections)
                                        .TextMatrix(Row, 5) = NoneString
                                    End If
                                    .TextMatrix(Row, 6) = NoneString
                                    .TextMatrix(Row, 7) = NoneString
                                End If
                            ' An end station changes the type to start and end or to end node, or
                            ' to all nodes when MatchStart is set. An inner station is listed
                            ' alone, or as 0, the station and NSections when MatchStart is set.
                            Case 4 ' Selected case specific, but none of the boundaries were output
                                'Should really check for the case where more than one match
                                If TempStn(FromOrTo) = 0 Then
                                    If MatchStart Then
                                        'Change to All Nodes
                                        .TextMatrix(Row, 2) = GetPipeSectionOutfileText(Section.ALL_NODES)
                                    Else
                                        'Change to Start and End
                                        .TextMatrix(Row, 2) = GetPipeSectionOutfileText(Section.START_AND_END)
                                    End If
                                ElseIf TempStn(FromOrTo) = PipeObj(TempPip(FromOrTo)).NSections Then
                                    If MatchStart Then
                                        'Change to All Nodes
                                        .TextMatrix(Row, 2) = GetPipeSectionOutfileText(Section.ALL_NODES)
                                    Else
                                        'Change to End Junction
                                        .TextMatrix(Row, 2) = GetPipeSectionOutfileText(Section.END_NODE)
                                    End If
                                Else
                                    'Change to case specific and add to station
                                    .TextMatrix(Row, 2) = GetPipeSectionOutfileText(Section.CASE_SPECIFIC_LOCATIONS)
                                    If MatchStart Then
                                        .TextMatrix(Row, 3) = CStr(0)
                                        .TextMatrix(Row, 4) = CStr(TempStn(FromOrTo))
                                        .TextMatrix(Row, 5) = CStr(PipeObj(TempPip(FromOrTo)).NSections)
                                    Else
                                        .TextMatrix(Row, 3) = CStr(TempStn(FromOrTo))
                                        .TextMatrix(Row, 4) = NoneString
                                        .TextMatrix(Row, 5) = NoneString
                                    End If
                                    .TextMatrix(Row, 6) = NoneString
                                    .TextMatrix(Row, 7) = NoneString
                                End If
                            ' Walks the station cells from column 3 to column 7. Without
                            ' MatchStart, the first None cell gets the station, and the walk stops
                            ' early if the station is already listed. With MatchStart, None cells
                            ' also take 0 and NSections once each, unless an existing cell already
                            ' holds them. If there is no room to add them, the walk stops.
                            Case 5 'Change the specific
                                'Add the station if it is not there
                                IX = 3
                                Match = False
                                Dim matchZero As Boolean = False
                                Dim matchNS As Boolean = False
                                While IX <= 7 And Not Match
                                    If MatchStart Then
                                        'Change to most general if one of the stations matches
                                        If .TextMatrix(Row, IX) = NoneString Then
                                            If Not matchZero Then
                                                'ensure there is space to add a zero
                                                If IX >= 7 Then
                                                    Exit While
                                                End If
                                                .TextMatrix(Row, IX) = CStr(0)
                                                matchZero = True
                                                Incr(IX)
                                            End If
                                            ' The station is written only if it is inner; an end
                                            ' station is already covered by the 0 or NSections
                                            ' entries.
                                            If CStr(TempStn(FromOrTo)) <> CStr(PipeObj(TempPip(FromOrTo)).NSections) And CStr(TempStn(FromOrTo)) <> CStr(0) Then
                                                .TextMatrix(Row, IX) = CStr(TempStn(FromOrTo))
                                                Incr(IX)
                                                Match = True
                                            End If
                                            If Not matchNS Then
                                                'ensure there is space to add a NSections
                                                If IX >= 7 Then
                                                    Exit While
                                                End If
                                                .TextMatrix(Row, IX) = CStr(PipeObj(TempPip(FromOrTo)).NSections)
                                                matchNS = True
                                                Incr(IX)
                                            End If
                                        ' Existing 0 and NSections cells are recorded, so those
                                        ' values are not added again into later None cells.
                                        ElseIf .TextMatrix(Row, IX) = CStr(0) Then
                                            matchZero = True
                                        ElseIf .TextMatrix(Row, IX) = CStr(PipeObj(TempPip(FromOrTo)).NSections) Then
                                            matchNS = True
                                        ElseIf .TextMatrix(Row, IX) = CStr(TempStn(FromOrTo)) Then
                                            Exit While
                                        End If
                                    Else
                                        If .TextMatrix(Row, IX) = NoneString Then
                                            .TextMatrix(Row, IX) = CStr(TempStn(FromOrTo))
                                            Match = True
                                        ElseIf .TextMatrix(Row, IX) = CStr(TempStn(FromOrTo)) Then
                                            Exit While
                                        End If
                                    End If
                                    Incr(IX)
                                End While
                                ' IX passes 7 when the walk reaches the last column without an
                                ' early exit, including when the last write lands in column 7.
                                ' Column 2 then shows the CUSTOM type text.
                                If IX > 7 Then
                                    'Add to column 2
                                    .TextMatrix(Row, 2) = GetPipeSectionOutfileText(Section.CUSTOM)
                                End If
                            Case Else
                                Continue For
                        End Select
                    Next FromOrTo
                End With
            Next I
        End If

        ' Always runs, including when no force sets qualified, so the parent's size estimate
        ' matches the grid.
        UpdateFileSizeEstimation()

    End Sub

    ''' <summary>
    ''' Sets every checked row to the combo's type. It refuses with a message when no row in column
    ''' 1 is checked, and asks for confirmation unless loading.
    ''' </summary>
    Private Sub BTN_Apply_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_Apply.Click
        Dim Response As System.Windows.Forms.DialogResult
        Dim Message As String
        Dim Row As Integer
        Dim Col As Integer
        Dim NoSelection As Boolean

        'Confirm a change is selected
        With GRD_PipeSections
            NoSelection = True
            For Row = 1 To .Rows - 1
                ' Only looks for the first checked row; one is enough to go on.
                If .Cell(CellPropertySettings.flexcpChecked, Row, 1, Row, 1) = CellCheckedSettings.flexChecked Then
                    NoSelection = False
                    Exit For
                End If
            Next Row
            If NoSelection Then
                'Error message if no pipe selected
                Message = "At least one item must be selected to change settings."
                Response = ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                Exit Sub
            End If

        End With

        'If not on the load...
        If Not Loadflag Then
            'Confirmation request
            Message = "Are you sure you want to change the selected pipe settings to: " & CMB_PipeSectionTypes.Text & "?"
            ' The default button is Button2 (No), so pressing Enter cancels the change.
            Response = ShowMessage(Message, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, DefaultButton:=MessageBoxDefaultButton.Button2)
            If Response = DialogResult.No Then
                Exit Sub
            End If
        End If

        'Change selected pipes
        With GRD_PipeSections
            For Row = 1 To .Rows - 1
                If .Cell(CellPropertySettings.flexcpChecked, Row, 1, Row, 1) = CellCheckedSettings.flexChecked Then
                    .TextMatrix(Row, 2) = CMB_PipeSectionTypes.Text
                    ' Uses the same rule as AfterEdit: case-specific rows keep their stations and
                    ' get None in blank cells, and every other type has columns 3 to 7 cleared.
                    ' BeforeEdit relies on this to decide which cells it opens.
                    If CMB_PipeSectionTypes.AFTListSelectedValue = Section.CASE_SPECIFIC_LOCATIONS Then
                        'If Case Specific, leave entries and enter None in blanks
                        For Col = 3 To 7
                            If .TextMatrix(Row, Col) = "" Then
                                .TextMatrix(Row, Col) = NoneString
                            End If
                        Next Col
                    Else
                        'If not Case Specific, clear entries
                        For Col = 3 To 7
                            .TextMatrix(Row, Col) = ""
                        Next Col
                    End If
                End If
            Next Row
        End With

        'Recompute Estimated File Size 
        UpdateFileSizeEstimation()

    End Sub

    ''' <summary>
    ''' After column 2 is edited, brings station columns 3 to 7 in line with the new type. The size
    ''' estimate is refreshed after any edit, whatever the column.
    ''' </summary>
    Private Sub GRD_PipeSections_AfterEdit(ByVal eventSender As Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_PipeSections.AfterEdit
        Dim Col As Integer

        With GRD_PipeSections
            If eventArgs.Col = 2 Then
                ' The edited text is turned back into its index so it can be compared with the
                ' Section constant.
                If GetPipeSectionOutfileIndexFromText(.TextMatrix(eventArgs.Row, eventArgs.Col)) = Section.CASE_SPECIFIC_LOCATIONS Then
                    'If Case Specific, leave entries and enter None in blanks
                    For Col = 3 To 7
                        If .TextMatrix(eventArgs.Row, Col) = "" Then
                            .TextMatrix(eventArgs.Row, Col) = NoneString
                        End If
                    Next Col
                Else
                    'If not Case Specific, clear entries
                    For Col = 3 To 7
                        .TextMatrix(eventArgs.Row, Col) = ""
                    Next Col
                End If
            End If
        End With
        UpdateFileSizeEstimation()
    End Sub


    ''' <summary>
    ''' Sets the drop-down list for the cell about to be edited, or cancels the edit. In EXE_Mode,
    ''' errors in this handler are passed over instead of raised.
    ''' </summary>
    Private Sub GRD_PipeSections_BeforeEdit(ByVal eventSender As Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_PipeSections.BeforeEdit
        Dim PipeIndex As Integer

        If EXE_Mode Then
            On Error Resume Next
        End If


        With GRD_PipeSections
            'Turn off Combo till passes tests
            .ComboList = ""

            ' Row 0 holds the headers and is never editable.
            If eventArgs.Row = 0 Then
                eventArgs.Cancel = True
                Exit Sub
            End If
            Select Case eventArgs.Col
                ' Columns 0 and 1 keep the empty ComboList set above, so any editing there has no
                ' drop-down list.
                Case 0
                Case 1
                Case 2
                    .ComboList = PipeSectionOutfileGridCombo()
                Case Else
                    'Only edit case specific, but there are
                    If GetPipeSectionOutfileIndexFromText(.TextMatrix(eventArgs.Row, 2)) = Section.CASE_SPECIFIC_LOCATIONS Then
                        PipeIndex = CInt(.RowData(eventArgs.Row))
                        .ComboList = PipeSectionsCombo(PipeIndex)
                    Else
                        eventArgs.Cancel = True
                        Exit Sub
                    End If
            End Select

        End With

    End Sub


    ''' <summary>
    ''' Builds the drop-down text for a station cell: station numbers 0 to NSections joined by the
    ''' pipe character, with "None" first unless No_EMPTY_VALUE is set. For example, NSections 3
    ''' gives "None|0|1|2|3", or "0|1|2|3" without the empty value.
    ''' </summary>
    Private Function PipeSectionsCombo(ByRef PipeIndex As Integer, Optional ByRef No_EMPTY_VALUE As Boolean = False) As String
        Dim ComboList As String
        Dim ComboSeparator As String
        Dim IX As Integer
        Dim PipeObjTemp As Pipe_Cls

        ComboSeparator = "|"
        'Get a reference to the pipe object
        PipeObjTemp = PipeObj(PipeIndex)
        If No_EMPTY_VALUE Then
            'For case specifics only do not add "None" to the combo list
            ComboList = ""
            For IX = 0 To PipeObjTemp.NSections
                'Add a section
                ComboList = ComboList & CStr(IX)
                ' The separator goes only between items, so the list has no trailing "|".
                If IX < PipeObjTemp.NSections Then
                    ComboList = ComboList & "|"
                End If
            Next IX
        Else
            ComboList = "None"
            For IX = 0 To PipeObjTemp.NSections
                'Add a section
                ComboList = ComboList & ComboSeparator & CStr(IX)
            Next IX
        End If
        PipeObjTemp = Nothing
        PipeSectionsCombo = ComboList

    End Function

    ''' <summary>
    ''' Rebuilds the grid from OutStationData: the header row, alignments and widths, then one row
    ''' per pipe in the order from SortedObjects. Each row is added as a tab-separated string with
    ''' cells for columns 0 to 7.
    ''' </summary>
    Private Sub FillSectionGrid()

        Dim objectId As Integer
        Dim PipeIndexlist(1) As Integer
        Dim StringFiller As String
        Dim ColIx As Integer

        'Sort the pipes
        SortedObjects(ComponentData.objtypesEnum.objtypePipe, sortsetEnum.sortsetAll, MaxPipeIndex, PipeIndexlist, 0)

        'fill grid
        With GRD_PipeSections
            .Clear()
            ' Leaves only the header row, so AddItem below appends pipe rows starting at row 1.
            .Rows = 1
            .Cols = 8
            .TextMatrix(0, 0) = "Pipe"
            .TextMatrix(0, 2) = "Stations" & vbNewLine & "In Output"
            .TextMatrix(0, 3) = "First" & vbNewLine & "Station"
            .TextMatrix(0, 4) = "Second" & vbNewLine & "Station"
            .TextMatrix(0, 5) = "Third" & vbNewLine & "Station"
            .TextMatrix(0, 6) = "Fourth" & vbNewLine & "Station"
            .TextMatrix(0, 7) = "Fifth" & vbNewLine & "Station"
            .RowHeight(0) = 450
            For ColIx = 0 To .Cols - 1
                .FixedAlignment(ColIx) = AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(ColIx) = AlignmentSettings.flexAlignCenterCenter
            Next
            'Size the grid
            SizeGridGeneric(GRD_PipeSections, 10, 0, False, False)
            'SET COLUMN WIDTHS
            .ColWidth(0) = 30
            .ColWidth(1) = 25
            .ColWidth(2) = 147
            .ColAlignment(2) = AlignmentSettings.flexAlignLeftCenter
            For RowIx As Integer = 1 To MaxPipeIndex
                'Get the pipe data
                objectId = PipeIndexlist(RowIx)
                Dim temp As Tuple(Of Integer, List(Of Integer)) = OutStationData.PipeOutputStations(objectId)
                'Start off the String
                StringFiller = CStr(PipeObj(objectId).Number)
                ' Two tabs leave column 1 empty for the check box before the type text in column
                ' 2.
                StringFiller = StringFiller & vbTab & vbTab & GetPipeSectionOutfileText(temp.Item1)
                If temp.Item1 = Section.CASE_SPECIFIC_LOCATIONS Then
                        ' Each of the MAX_OUTPUT_STATIONS slots becomes one station cell. A value
                        ' outside 0 to NSections, such as a reset slot, is shown as None; for
                        ' example, with NSections 10 a value of 12 shows None.
                        For sIx As Integer = 0 To Section.MAX_OUTPUT_STATIONS - 1
                            If temp.Item2(sIx) >= 0 And temp.Item2(sIx) <= PipeObj(objectId).NSections Then
                                StringFiller = StringFiller & vbTab & CStr(temp.Item2(sIx))
                            Else
                                StringFiller = StringFiller & vbTab & NoneString
                            End If
                        Next
                Else
                    ' Non-case-specific rows get five blank station cells, the same blank state
                    ' that AfterEdit and Apply give those types.
                    For Col As Integer = 2 To 6
                        StringFiller = StringFiller & vbTab & ""
                    Next
                End If
                'Send back the data
                .AddItem(StringFiller)
                ' The pipe index is stored as RowData, which TransferData, BeforeEdit and the
                ' force-set search use to find the pipe.
                .RowData(.Rows - 1) = objectId
                ' RowIx equals the new row's number, because each AddItem appends exactly one row
                ' after the header; every row starts unchecked.
                .Cell(CellPropertySettings.flexcpChecked, RowIx, 1, RowIx, 1) = CellCheckedSettings.flexUnchecked
                .Cell(CellPropertySettings.flexcpPictureAlignment, RowIx, 1, RowIx, 1) = AlignmentSettings.flexAlignCenterCenter
            Next RowIx
        End With

    End Sub

    ''' <summary>
    ''' The selection buttons pass their own code (-1, 0, 1, 2) to GridSelect for the check-box
    ''' column, then refresh the size estimate.
    ''' </summary>
    Private Sub BTN_SelectPipes_All_Click(sender As Object, e As EventArgs) Handles BTN_SelectPipes_All.Click
        GridSelect(-1, GRD_PipeSections, True)
        UpdateFileSizeEstimation()
    End Sub

    Private Sub BTN_SelectPipes_None_Click(sender As Object, e As EventArgs) Handles BTN_SelectPipes_None.Click
        GridSelect(0, GRD_PipeSections, True)
        UpdateFileSizeEstimation()
    End Sub

    Private Sub BTN_SelectPipes_Invert_Click(sender As Object, e As EventArgs) Handles BTN_SelectPipes_Invert.Click
        GridSelect(1, GRD_PipeSections, True)
        UpdateFileSizeEstimation()
    End Sub

    Private Sub BTN_SelectPipes_Workspace_Click(sender As Object, e As EventArgs) Handles BTN_SelectPipes_Workspace.Click
        GridSelect(2, GRD_PipeSections, True)
        UpdateFileSizeEstimation()
    End Sub

    ''' <summary>
    ''' Opens a selection dialog limited to pipes. If it is not cancelled, each row whose item at
    ''' Row - 1 is checked in the dialog's pipe list gets checked. This relies on the list order
    ''' matching the grid row order. Rows are only checked here, never cleared.
    ''' </summary>
    Private Sub BTN_SelectPipes_Special_Click(sender As Object, e As EventArgs) Handles BTN_SelectPipes_Special.Click
        Dim SpecialForm As SelectSpecial_Form
        Dim Row As Integer
        Dim SpecialFormCancelled As Boolean

        Cursor.Current = Cursors.WaitCursor
        SpecialForm = New SelectSpecial_Form(False)
        SpecialForm.AllowOnlyObjType = ComponentData.objtypesEnum.objtypePipe
        Cursor.Current = Cursors.Default
        'Keep an eye out for "Cancel" button presses
        SpecialForm.ShowDialog()
        SpecialFormCancelled = FormWasCancelled(SpecialForm)
        If SpecialFormCancelled Then
            'The Cancel button was pressed, Do not alter selections
            SpecialForm.Dispose()
            Exit Sub
        End If
        With GRD_PipeSections
            For Row = 1 To .Rows - 1
                If SpecialForm.LST_ShowPipes.GetItemChecked(Row - 1) Then
                    .Cell(CellPropertySettings.flexcpChecked, Row, 1) = CellCheckedSettings.flexChecked
                End If
            Next Row
        End With
        SpecialForm.Dispose()
        UpdateFileSizeEstimation()
    End Sub

    Private Sub GRD_PipeSections_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_PipeSections.MouseWheel
        With GRD_PipeSections
            ' Each wheel notch moves the top row by five, up for a positive Delta and down for a
            ' negative one.
            If e.Delta > 0 And .TopRow >= 1 Then .TopRow -= 5
            If e.Delta < 0 And .BottomRow < .Rows Then .TopRow += 5
        End With
    End Sub
    ''' <summary>
    ''' Selects the "All Stations" type, checks every row and runs Apply. Because Loadflag is
    ''' normally false, Apply still asks the user to confirm before changing rows.
    ''' </summary>
    Private Sub SetUpPipesAndJunctionsForPFA()
        'Make all pipe stations output
        CMB_PipeSectionTypes.AFTListSetSelectedItem("All Stations", True)
        'Add all the pipes to the list
        BTN_SelectPipes_All_Click(Me, Nothing)
        'And apply the change
        BTN_Apply_Click(Me, Nothing)
        'And update size
        UpdateFileSizeEstimation()
    End Sub
    ''' <summary>
    ''' Sends the estimate request to the parent form. It does nothing while loading or before the
    ''' control is placed on a form, and the cast requires that form to be an AnalysisSetup_Form.
    ''' </summary>
    Private Sub UpdateFileSizeEstimation()
        'Don't do anything during loading
        If Loadflag = True Then
            Exit Sub
        End If
        If Me.ParentForm Is Nothing Then Exit Sub
        Dim parentrf As AnalysisSetup_Form = CType(Me.ParentForm, AnalysisSetup_Form)
        parentrf.UpdateFileSizeEstimation()
    End Sub
End Class
#End Region
