' Event handlers and a helper for a user control's grid of force sets, where each data row places
' a start and an end point on pipes. Column 3 holds the set type, columns 4 to 6 the start pipe
' number, length and nearest station, and columns 7 to 9 the same for the end point. Each station
' cell is derived the same way: the typed length is converted to feet, FindClosestPipeStation
' finds the nearest station, and the station's length is converted back and written as "station
' (length)". Duplicating a set calls the new-set handler first and then copies cells into the
' appended row. A negative RowData marks a row whose pipe is missing from the current scenario,
' and such rows are refused.
Imports C1.Win.C1FlexGrid.Classic

Partial Public Class AS_ForcesUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    '''   Duplicate the selected force set into a new row.
    ''' </summary>
    Private Sub BTN_DuplicateForcePair_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_DuplicateForcePair.Click

        ' SetIndex is the source row to copy, and NewForceSetRow is the row appended by the
        ' new-set handler.
        Dim SetIndex As Integer
        Dim NewForceSetRow As Integer
        Dim Col As Integer
        ' Atmospheric is kept when neither ambient pressure option is checked.
        Dim AmbientPressureReference As ForceSetAmbientPressureRefEnum = ForceSetAmbientPressureRefEnum.ATMOSPHERIC_PRESSURE

        With GRD_ForcePairs
            ' Row 0 is the header row, so a negative Row while data rows exist means nothing is
            ' selected, and the handler quietly returns.
            If .Row < 0 And .Rows > 1 Then Exit Sub
            ' A single row means only the header exists.
            If .Rows = 1 Then
                ShowMessage("There are no Force Sets to duplicate.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                Exit Sub

            ' With two or more data rows, the header alone does not say which set to copy.
            ElseIf .Row = 0 And .Rows > 2 Then
                ShowMessage("Please first select a row to duplicate.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                Exit Sub

            ' A negative RowData flags a set that refers to a pipe not present in the current
            ' scenario.
            ElseIf .RowData(.Row) < 0 Then
                ShowMessage("Cannot duplicate a Force Set which contains a pipe that does not exist in the current scenario.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                Exit Sub
            End If

            ' With exactly one data row, a header selection falls back to that row; for example
            ' Rows = 2 and Row = 0 gives SetIndex = 1.
            If .Row = 0 And .Rows = 2 Then
                SetIndex = 1
            Else
                SetIndex = .Row
            End If

            ' The new-set handler validates the pipes, appends a default row and names it
            ' uniquely, so the copy below relies on that row being the last one.
            BTN_NewForcePair_Click(BTN_NewForcePair, New System.EventArgs())
            NewForceSetRow = .Rows - 1

            ' The include checkbox in column 1 is copied as a checked state, not as text.
            .Cell(CellPropertySettings.flexcpChecked, NewForceSetRow, 1, NewForceSetRow, 1) = .Cell(CellPropertySettings.flexcpChecked, SetIndex, 1, SetIndex, 1)
            .TextMatrix(NewForceSetRow, 3) = .TextMatrix(SetIndex, 3)
            ' Both text and cell data are copied for pipes, lengths, stations and the later value
            ' columns; column 2 keeps the fresh unique name.
            For COL = 4 To 11
                .TextMatrix(NewForceSetRow, COL) = .TextMatrix(SetIndex, COL)
                .Cell(CellPropertySettings.flexcpData, NewForceSetRow, COL, NewForceSetRow, COL) = .Cell(CellPropertySettings.flexcpData, SetIndex, COL, SetIndex, COL)
            Next

            For COL = 14 To 16
                .TextMatrix(NewForceSetRow, COL) = .TextMatrix(SetIndex, COL)
                .Cell(CellPropertySettings.flexcpData, NewForceSetRow, COL, NewForceSetRow, COL) = .Cell(CellPropertySettings.flexcpData, SetIndex, COL, SetIndex, COL)
            Next

        End With

        ' The row is recoloured only after its type and values have been copied in.
        Call SetForceSetGridColors(NewForceSetRow)

        If OPT_AmbientPressure_Atmospheric.Checked Then
            AmbientPressureReference = ForceSetAmbientPressureRefEnum.ATMOSPHERIC_PRESSURE
        ElseIf OPT_AmbientPressure_User.Checked Then
            AmbientPressureReference = ForceSetAmbientPressureRefEnum.USER_SPECIFIED_PRESSURE
        End If

        ' The grid is resized for the chosen pressure reference after the copy changes cell
        ' contents.
        ForceSetManager.SizeForcePairGrid(GRD_ForcePairs, AmbientPressureReference)
        ' The selection count label is rebuilt over data rows 1 to Rows - 1.
        LBL_ForceSetCount.Text = BuildSelectedItemCountDescriptionForGrids(GRD_ForcePairs, 1, GRD_ForcePairs.Rows - 1, "Selected:")

    End Sub


    ''' <summary>
    '''   Set the selected start/end length to the length of its pipe
    ''' </summary>
    Private Sub BTN_SetToEndLength_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SetToEndLength.Click

        ' Only the current column matters: column 5 moves the start point to its pipe's far end,
        ' column 8 moves the end point, and any other column changes nothing.
        Dim PipeIndex As Integer
        Dim LengthToEndOfPipe As Single
        Dim LengthDisplay As Single
        Dim PipeStation As Integer
        Dim StationLength As Single

        With GRD_ForcePairs
            If Not .Rows > 1 Then Exit Sub
            If .Row < 1 Then Exit Sub
            If .RowData(.Row) < 0 Then
                ShowMessage("Cannot edit a force set which contains a pipe that does not exist in the current scenario.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                Exit Sub
            End If

            Select Case .Col
                Case 5
                    ' Column 4 stores the pipe number, which PipeIndexFromTag maps to an index
                    ' into PipeObj.
                    PipeIndex = PipeIndexFromTag(CInteger(.TextMatrix(.Row, 4)))
                    LengthToEndOfPipe = PipeObj(PipeIndex).LengthTotalFeet
                    ' The pipe length is held in feet and is scaled into the units chosen in
                    ' CMB_LengthUnits for display.
                    LengthDisplay = LengthToEndOfPipe * GetConversionFactor(eUnitAddin.Length, "feet", CMB_LengthUnits.Text)
                    .TextMatrix(.Row, .Col) = LengthDisplay
                    ' FindClosestPipeStation returns by reference the station number nearest the
                    ' given feet and that station's length in feet.
                    Call FindClosestPipeStation(PipeIndex, LengthToEndOfPipe, PipeStation, StationLength)
                    ' The station cell shows the station number followed by its length in display
                    ' units in parentheses.
                    .TextMatrix(.Row, 6) = PipeStation & " (" & FormatStandard(CStr(StationLength * GetConversionFactor(eUnitAddin.Length, "feet", CMB_LengthUnits.Text))) & ")"

                Case 8
                    ' The end point uses the pipe in column 7 and writes its station into column
                    ' 9.
                    PipeIndex = PipeIndexFromTag(CInteger(.TextMatrix(.Row, 7)))
                    LengthToEndOfPipe = PipeObj(PipeIndex).LengthTotalFeet
                    LengthDisplay = LengthToEndOfPipe * GetConversionFactor(eUnitAddin.Length, "feet", CMB_LengthUnits.Text)
                    .TextMatrix(.Row, .Col) = LengthDisplay
                    Call FindClosestPipeStation(PipeIndex, LengthToEndOfPipe, PipeStation, StationLength)
                    .TextMatrix(.Row, 9) = PipeStation & " (" & FormatStandard(CStr(StationLength * GetConversionFactor(eUnitAddin.Length, "feet", CMB_LengthUnits.Text))) & ")"
            End Select

            .Focus()
        End With
        ' The button is turned off after use.
        BTN_SetToEndLength.Enabled = False

    End Sub


    ''' <summary>
    ''' Appends a default force set that spans one whole pipe, with the start at length 0 and the
    ''' end at the pipe's full length. The duplicate handler also calls this method to create its
    ''' target row.
    ''' </summary>
    Private Sub BTN_NewForcePair_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_NewForcePair.Click

        Dim I As Integer
        Dim TwoPipes(1) As Integer
        Dim PipeIndex As Integer
        Dim LengthFeet As Single
        Dim LengthDisplay As Single
        Dim NewRow As Integer
        Dim AmbientPressureReference As ForceSetAmbientPressureRefEnum = ForceSetAmbientPressureRefEnum.ATMOSPHERIC_PRESSURE

        ' In EXE_Mode, run-time errors in this handler are skipped, not raised.
        If EXE_Mode Then On Error Resume Next

        ' Pipes are indexed from 1 to MaxPipeIndex, so a value below 1 means there are none.
        If MaxPipeIndex < 1 Then
            ShowMessage("There must be at least one pipe on the workspace in order to create a force set.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing)
            Exit Sub
        End If

        ' Every pipe that is not a junction connector needs a positive length, because the new row
        ' places its end point at the full pipe length.
        For I = 1 To MaxPipeIndex
            If Not PipeObj(I).isJctConnector Then
                If Not PipeObj(I).LengthTotalFeet > 0 Then
                    ShowMessage("There must be a length entered for all pipes on the workspace in order to create a force set.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing)
                    Exit Sub
                End If
            End If
        Next

        ' SortedObjects fills TwoPipes, and TwoPipes(1) becomes the pipe for both ends of the new
        ' set.
        Call SortedObjects(objtypesEnum.objtypePipe, sortsetEnum.sortsetAll, MaxPipeIndex, TwoPipes, 0)

        With GRD_ForcePairs
            .Rows += 1
            NewRow = .Rows - 1
            ' The cell data structure for the new row must exist before any of its cells are
            ' written.
            .InitCellDataStructForRow(NewRow)

            .TextMatrix(NewRow, 0) = NewRow
            .Cell(CellPropertySettings.flexcpPictureAlignment, NewRow, 0, NewRow, 0) = PictureAlignmentSettings.flexPicAlignLeftCenter
            ' A new set starts included (checked) in column 1.
            .Cell(CellPropertySettings.flexcpChecked, NewRow, 1, NewRow, 1) = CellCheckedSettings.flexChecked
            .Cell(CellPropertySettings.flexcpPictureAlignment, NewRow, 1, NewRow, 1) = PictureAlignmentSettings.flexPicAlignCenterCenter
            ' New sets default to the "Difference" type.
            .TextMatrix(NewRow, 3) = "Difference"
            .ComboIndex = 0
            .TextMatrix(NewRow, 2) = FindNewForceSetName()

            .TextMatrix(NewRow, 4) = PipeObj(TwoPipes(1)).Number
            ' The start point sits at length 0 of the pipe.
            .TextMatrix(NewRow, 5) = "0"

            ' PipeIndex receives the station number here, not a pipe index, and LengthFeet
            ' receives the station length.
            Call FindClosestPipeStation(TwoPipes(1), 0, PipeIndex, LengthFeet)
            LengthDisplay = LengthFeet * GetConversionFactor(eUnitAddin.Length, "feet", CMB_LengthUnits.Text)
            .TextMatrix(NewRow, 6) = PipeIndex & " (" & FormatStandard(CStr(LengthDisplay)) & ")"
            .TextMatrix(NewRow, 7) = CStr(PipeObj(TwoPipes(1)).Number)

            ' The end length is the full pipe length in display units; for example, a 250-foot
            ' pipe gives start 0 and end 250 times the feet-to-display factor.
            LengthFeet = PipeObj(TwoPipes(1)).LengthTotalFeet
            LengthDisplay = LengthFeet * GetConversionFactor(eUnitAddin.Length, "feet", CMB_LengthUnits.Text)
            LengthFeet = PipeObj(TwoPipes(1)).LengthTotalFeet
            LengthDisplay = LengthFeet * GetConversionFactor(eUnitAddin.Length, "feet", CMB_LengthUnits.Text)
            .TextMatrix(NewRow, 8) = LengthDisplay

            ' The end station is the one nearest the pipe's far end.
            Call FindClosestPipeStation(TwoPipes(1), PipeObj(TwoPipes(1)).LengthTotalFeet, PipeIndex, LengthFeet)
            LengthDisplay = LengthFeet * GetConversionFactor(eUnitAddin.Length, "feet", CMB_LengthUnits.Text)
            .TextMatrix(NewRow, 9) = PipeIndex & " (" & FormatStandard(CStr(LengthDisplay)) & ")"

        End With

        ' The first data row sets the grid's column alignment, and later rows copy the cell data
        ' structure down to the new last row.
        If NewRow = 1 Then
            ForceSetManager.SetForceGridAlignment(GRD_ForcePairs)
        Else
            GRD_ForcePairs.CopyCellDataStructToLastRow()
        End If
        Call SetForceSetGridColors(NewRow)

        ' The option buttons take precedence over the value read from
        ' FRM_PointForceAmbientPressure when either of them is checked.
        AmbientPressureReference = GetOption(FRM_PointForceAmbientPressure, -1)
        If OPT_AmbientPressure_Atmospheric.Checked Then
            AmbientPressureReference = ForceSetAmbientPressureRefEnum.ATMOSPHERIC_PRESSURE
        ElseIf OPT_AmbientPressure_User.Checked Then
            AmbientPressureReference = ForceSetAmbientPressureRefEnum.USER_SPECIFIED_PRESSURE
        End If

        ForceSetManager.SizeForcePairGrid(GRD_ForcePairs, AmbientPressureReference)

        ' A row was just added, so the swap button is enabled whenever any data row exists.
        If GRD_ForcePairs.Rows > 1 Then
            BTN_SwapNodes.Enabled = True
        Else
            BTN_SwapNodes.Enabled = False
        End If

        ' The grid scrolls to the new row and selects its name cell so it can be renamed at once.
        GRD_ForcePairs.TopRow = GRD_ForcePairs.Rows - 1
        GRD_ForcePairs.LeftCol = 1
        GRD_ForcePairs.Select(GRD_ForcePairs.Rows - 1, 2)
        LBL_ForceSetCount.Text = BuildSelectedItemCountDescriptionForGrids(GRD_ForcePairs, 1, GRD_ForcePairs.Rows - 1, "Selected:")

    End Sub

    ''' <summary>
    '''   Swaps the pipes on 2-pipe force sets.
    ''' </summary>
    Private Sub BTN_SwapNodes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SwapNodes.Click

        ' The start pipe and length (columns 4 and 5) are exchanged with the end pipe and length
        ' (columns 7 and 8). The station cells are then recomputed from the swapped values rather
        ' than swapped.
        Dim StartNode As String
        Dim EndNode As String
        Dim PipeIndex As Integer
        Dim PipeStation As Integer
        Dim LengthActual As Single
        Dim LengthFeet As Single
        Dim StationLength As Single
        Dim LengthDisplay As Single

        With GRD_ForcePairs
            If Not .Rows > 1 Then Exit Sub
            If .Row < 1 Then Exit Sub

            If .RowData(.Row) < 0 Then
                ShowMessage("Cannot swap nodes for a Force Set which contains a pipe that does not exist in the current scenario.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                Exit Sub
            End If

            StartNode = .TextMatrix(.Row, 4)
            EndNode = .TextMatrix(.Row, 5)
            .TextMatrix(.Row, 4) = .TextMatrix(.Row, 7)
            .TextMatrix(.Row, 5) = .TextMatrix(.Row, 8)
            .TextMatrix(.Row, 7) = StartNode
            .TextMatrix(.Row, 8) = EndNode

            PipeIndex = PipeIndexFromTag(CInteger(.TextMatrix(.Row, 4)))
            ' The length is read in display units and converted to feet before the station lookup.
            LengthActual = CSingle(.TextMatrix(.Row, 5))
            LengthFeet = LengthActual * GetConversionFactor(eUnitAddin.Length, Me.CMB_LengthUnits.Text, "feet")
            Call FindClosestPipeStation(PipeIndex, LengthFeet, PipeStation, StationLength)
            LengthDisplay = StationLength * GetConversionFactor(eUnitAddin.Length, "feet", Me.CMB_LengthUnits.Text)
            .TextMatrix(.Row, 6) = PipeStation & " (" & FormatStandard(CStr(LengthDisplay)) & ")"

            ' The same recompute is done for the new end point, writing column 9.
            PipeIndex = PipeIndexFromTag(CInteger(.TextMatrix(.Row, 7)))
            LengthActual = CSingle(.TextMatrix(.Row, 8))
            LengthFeet = LengthActual * GetConversionFactor(eUnitAddin.Length, Me.CMB_LengthUnits.Text, "feet")
            Call FindClosestPipeStation(PipeIndex, LengthFeet, PipeStation, StationLength)
            LengthDisplay = StationLength * GetConversionFactor(eUnitAddin.Length, "feet", Me.CMB_LengthUnits.Text)
            .TextMatrix(.Row, 9) = PipeStation & " (" & FormatStandard(CStr(LengthDisplay)) & ")"
        End With

    End Sub


    ''' <summary>
    '''   Update the ambient pressure column header for the new pressure units.
    ''' </summary>
    Private Sub CMB_AmbientPressureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_AmbientPressureUnits.SelectedIndexChanged

        ' Loadflag skips the update while the control is loading, and errors are ignored.
        On Error Resume Next
        If Loadflag Then Exit Sub

        ' The column 11 header gets three lines, with the units in parentheses as the last line.
        GRD_ForcePairs.TextMatrix(0, 11) = "Ambient" & vbCrLf & "Pressure" & vbCrLf & AddParen(CMB_AmbientPressureUnits.Text)
    End Sub


    ''' <summary>
    '''   Recalculate the start and end stations and update the column headers for the new length units
    ''' </summary>
    Private Sub CMB_LengthUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_LengthUnits.SelectedIndexChanged

        ' CMB_LengthUnits.Tag holds the units that were selected before this change.
        Dim I As Integer
        Dim StrNewUnits As String
        Dim StrOldUnits As String
        Dim StrLength As String
        Dim SngLength As Single
        Dim SngLengthElem As Single
        Dim Lngcode As Integer
        Dim StartStation As Integer
        Dim StartStationLength As Single
        Dim StartStationLengthDisplay As Single

        If Loadflag Then Exit Sub

        ' Errors such as non-numeric length text do not stop the loop over rows.
        On Error Resume Next

        StrNewUnits = CMB_LengthUnits.Text
        StrOldUnits = CStr(CMB_LengthUnits.Tag)
        ' The Tag is updated before the comparison, so the next change compares against these
        ' units.
        CMB_LengthUnits.Tag = StrNewUnits

        ' Reselecting the same units does nothing.
        If StrOldUnits <> StrNewUnits Then
            With GRD_ForcePairs

                For I = 1 To .Rows - 1

                    StrLength = .TextMatrix(I, 5)
                    SngLength = CSingle(StrLength)

                    Lngcode = PipeIndexFromTag(CInteger(.TextMatrix(I, 4)))
                    ' The length text in columns 5 and 8 is not rewritten; it is read as a value
                    ' in the newly selected units, and only the station cells are rebuilt from it.
                    SngLengthElem = SngLength * GetConversionFactor(eUnitAddin.Length, StrNewUnits, "feet")

                    Call FindClosestPipeStation(Lngcode, SngLengthElem, StartStation, StartStationLength)

                    StartStationLengthDisplay = StartStationLength * GetConversionFactor(eUnitAddin.Length, "feet", StrNewUnits)
                    .TextMatrix(I, 6) = StartStation & " (" & FormatStandard(CStr(StartStationLengthDisplay)) & ")"

                    StrLength = .TextMatrix(I, 8)
                    SngLength = CSingle(StrLength)

                    Lngcode = PipeIndexFromTag(CInteger(.TextMatrix(I, 7)))
                    SngLengthElem = SngLength * GetConversionFactor(eUnitAddin.Length, StrNewUnits, "feet")

                    Call FindClosestPipeStation(Lngcode, SngLengthElem, StartStation, StartStationLength)

                    StartStationLengthDisplay = StartStationLength * GetConversionFactor(eUnitAddin.Length, "feet", StrNewUnits)
                    .TextMatrix(I, 9) = StartStation & " (" & FormatStandard(CStr(StartStationLengthDisplay)) & ")"
                Next I

                ' The length and station headers are rebuilt so they name the new units.
                .TextMatrix(0, 5) = "Length To" & vbCrLf & "Start Node" & vbCrLf & AddParen(CMB_LengthUnits.Text)
                .TextMatrix(0, 6) = "Start Station" & vbCrLf & "(Actual Length in " & vbCrLf & CMB_LengthUnits.Text & ")"
                .TextMatrix(0, 8) = "Length To" & vbCrLf & "End Node" & vbCrLf & AddParen(CMB_LengthUnits.Text)
                .TextMatrix(0, 9) = "End Station" & vbCrLf & "(Actual Length in " & vbCrLf & CMB_LengthUnits.Text & ")"
            End With
        End If
    End Sub


    ''' <summary>
    '''   Update the start and end stations when the start and end lengths are edited. Also enable the 
    '''   swap nodes button as appropriate for this pair of forces. Resize all columns afterwards.
    ''' </summary>
    Private Sub GRD_ForcePairs_AfterEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_ForcePairs.AfterEdit

        Dim strText As String
        Dim StartPipe As Integer
        Dim LengthActual As Single
        Dim LengthFeet As Single
        Dim PipeStation As Integer
        Dim PipeIndex As Integer
        Dim LengthDisplay As Single
        Dim I As Integer

        With GRD_ForcePairs
            Select Case eventArgs.Col
                ' Only the name column is resized for a name edit.
                Case 2
                    .AutoSizeCol(2)

                Case 5
                    ' A start length edit recomputes only the start station in column 6.
                    StartPipe = PipeIndexFromTag(CInteger(.TextMatrix(eventArgs.Row, 4)))
                    LengthActual = CSingle(.TextMatrix(eventArgs.Row, eventArgs.Col))
                    LengthFeet = LengthActual * GetConversionFactor(eUnitAddin.Length, Me.CMB_LengthUnits.Text, "feet")
                    Call FindClosestPipeStation(StartPipe, LengthFeet, PipeStation, LengthDisplay)
                    ' LengthDisplay receives the station length in feet, which is converted to
                    ' display units and stored as text.
                    strText = LengthDisplay * GetConversionFactor(eUnitAddin.Length, "feet", Me.CMB_LengthUnits.Text)
                    .TextMatrix(eventArgs.Row, 6) = PipeStation & " (" & FormatStandard(strText) & ")"

                Case 8
                    ' An end length edit rebuilds the end station in column 9 and then sets the
                    ' swap button from the row's type.
                    StartPipe = PipeIndexFromTag(CInteger(.TextMatrix(eventArgs.Row, 7)))
                    LengthActual = CSingle(.TextMatrix(eventArgs.Row, eventArgs.Col))
                    LengthFeet = LengthActual * GetConversionFactor(eUnitAddin.Length, Me.CMB_LengthUnits.Text, "feet")
                    Call FindClosestPipeStation(StartPipe, LengthFeet, PipeStation, LengthDisplay)
                    strText = LengthDisplay * GetConversionFactor(eUnitAddin.Length, "feet", Me.CMB_LengthUnits.Text)
                    .TextMatrix(eventArgs.Row, 9) = PipeStation & " (" & FormatStandard(strText) & ")"

                    StartPipe = PipeIndexFromTag(CInteger(.TextMatrix(eventArgs.Row, 4)))
                    LengthActual = CSingle(.TextMatrix(eventArgs.Row, 5))
                    LengthFeet = LengthActual * GetConversionFactor(eUnitAddin.Length, Me.CMB_LengthUnits.Text, "feet")
                    Call FindClosestPipeStation(StartPipe, LengthFeet, PipeIndex, LengthDisplay)
                    ' The four difference types allow swapping; "Point" and any other text disable
                    ' it.
                    If .Cell(CellPropertySettings.flexcpText, eventArgs.Row, 3) = "Difference" Then
                        BTN_SwapNodes.Enabled = True
                    ElseIf .Cell(CellPropertySettings.flexcpText, eventArgs.Row, 3) = "Difference (3+ Pipes)" Then
                        BTN_SwapNodes.Enabled = True

                    ElseIf .Cell(CellPropertySettings.flexcpText, eventArgs.Row, 3) = "Point" Then
                        BTN_SwapNodes.Enabled = False

                    ElseIf .Cell(CellPropertySettings.flexcpText, eventArgs.Row, 3) = "Difference Exit" Then
                        BTN_SwapNodes.Enabled = True
                    ElseIf .Cell(CellPropertySettings.flexcpText, eventArgs.Row, 3) = "Difference Exit (3+ Pipes)" Then
                        BTN_SwapNodes.Enabled = True
                    Else
                        BTN_SwapNodes.Enabled = False
                    End If
            End Select
        End With     'GRD_ForcePairs
        ' After any edit, the count label is rebuilt and every column is resized.
        LBL_ForceSetCount.Text = BuildSelectedItemCountDescriptionForGrids(GRD_ForcePairs, 1, GRD_ForcePairs.Rows - 1, "Selected:")

        For I = 0 To GRD_ForcePairs.Cols - 1
            GRD_ForcePairs.AutoSizeCol(I, 20)
        Next

    End Sub

    ''' <summary>
    ''' Decides whether a cell may be edited, based on the set type text in column 3. Column 10 is
    ''' never editable, and an unrecognised type locks every column. "Point" locks the end columns 7
    ''' to 9 and column 12, and locks column 11 when atmospheric pressure is selected. Both
    ''' "Difference" types lock columns 11 and 12, while both "Difference Exit" types leave every
    ''' column except 10 editable. For example, a "Point" row at column 11 with user pressure
    ''' selected falls through to True.
    ''' </summary>
    Private Function CellEditable(ByVal Row As Integer, ByVal Col As Integer) As Boolean
        If Col = 10 Then Return False

        Select Case CStr(GRD_ForcePairs.Cell(CellPropertySettings.flexcpText, Row, 3))
            Case "Point"
                Select Case Col
                    Case 7, 8, 9, 12
                        Return False

                    Case 11
                        If OPT_AmbientPressure_Atmospheric.Checked Then Return False      'read only atmos pressure
                End Select

            Case "Difference", "Difference (3+ Pipes)"
                Select Case Col

                    Case 11, 12
                        Return False        'Disallow editing
                End Select

            Case "Difference Exit", "Difference Exit (3+ Pipes)"
                Return True                 'all editable

            Case Else                       'shouldn't happen
                Return False
        End Select

        Return True

    End Function


End Class
