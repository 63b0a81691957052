' Handles the user actions on the force-set grid GRD_ForcePairs: moving a row up, checking all,
' none or the inverse, showing all or only checked rows, switching the ambient pressure reference,
' relabelling the exit-area header and launching a CSV import. The handlers share one column
' layout. Column 1 is the checkbox, 2 the name and 3 the force type. Columns 4, 5 and 6 are the
' from tag, distance and station text, and 7, 8 and 9 the same for the to end. Columns 10 to 12
' hold force, pressure and exit area, and 14 to 16 the coordinates. Row 0 is the header, and each
' handler that changes the selection rebuilds LBL_ForceSetCount from rows 1 to Rows-1.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid.Classic

Partial Class AS_ForcesUC
    Inherits System.Windows.Forms.UserControl

#Region "Private Class Variables"
#End Region


#Region "Move Up/Down Buttons"

    ''' <summary>
    ''' Swaps the selected row with the row above it in three steps: it snapshots the current row,
    ''' copies the upper row down over it, then writes the snapshot into the upper row. The station
    ''' columns 6 and 9 are never copied; they are recomputed for both rows from each row's tag and
    ''' distance.
    ''' </summary>
    Private Sub BTN_MoveForceSet_Up_Click(sender As Object, e As EventArgs) Handles BTN_MoveForceSet_Up.Click
        With GRD_ForcePairs
            ' Row 0 is the header, and a negative Row means nothing is selected, so there is
            ' nothing to move.
            If (.Row < 1) Then Exit Sub

            Dim iRowData As Integer
            Dim bCheckState As CellCheckedSettings
            ' The checkbox is stored as only two states, so any state other than checked is
            ' carried up as unchecked.
            If (.Cell(CellPropertySettings.flexcpChecked, .Row, 1, .Row, 1) = CellCheckedSettings.flexChecked) Then
                bCheckState = CellCheckedSettings.flexChecked
            Else
                bCheckState = CellCheckedSettings.flexUnchecked
            End If
            iRowData = CInt(.RowData(.Row))
            Dim sForceType As String = .TextMatrix(.Row, 3)
            Dim sName As String = .TextMatrix(.Row, 2)
            Dim sFromTag As String = .TextMatrix(.Row, 4)
            Dim sFromDistance As String = .TextMatrix(.Row, 5)
            Dim sToTag As String = .TextMatrix(.Row, 7)
            Dim sToDistance As String = .TextMatrix(.Row, 8)
            Dim sForceMagnitude As String = .TextMatrix(.Row, 10)
            Dim sPressureMagnitude As String = .TextMatrix(.Row, 11)
            Dim sExitArea As String = .TextMatrix(.Row, 12)
            ' The loops below index this list by the offset from grdForceSetColUnitVectorXCoord up
            ' to column 16, so its three entries line up with columns 14 to 16 when that enum
            ' value is 14.
            Dim sCoord As New List(Of String)({ .TextMatrix(.Row, 14),
                    .TextMatrix(.Row, 15), .TextMatrix(.Row, 16)})

            ' Row 1 is the first data row, so only rows below it can move up.
            If (.Row > 1) Then '** Not Top Row, So Move Up.

                '*** SWAP Rows' Checked Properties Around.
                If (.Cell(CellPropertySettings.flexcpChecked, .Row - 1, 1, .Row - 1, 1) = CellCheckedSettings.flexChecked) Then
                    .Cell(CellPropertySettings.flexcpChecked, .Row, 1, .Row, 1) = CellCheckedSettings.flexChecked
                Else
                    .Cell(CellPropertySettings.flexcpChecked, .Row, 1, .Row, 1) = CellCheckedSettings.flexUnchecked
                End If
                ' RowData travels with the row so that each force set keeps its own integer key
                ' after the swap.
                .RowData(.Row) = .RowData(.Row - 1)
                '** Move Tag And Data Up
                Dim iGridCol As ForceSetManager_Cls.grdForceSetColEnum
                ' The name column 2 is written after type column 3 here, but the order does not
                ' matter because each assignment reads only the upper row.
                .TextMatrix(.Row, 3) = .TextMatrix(.Row - 1, 3)
                .TextMatrix(.Row, 2) = .TextMatrix(.Row - 1, 2)
                .TextMatrix(.Row, 4) = .TextMatrix(.Row - 1, 4)
                .TextMatrix(.Row, 5) = .TextMatrix(.Row - 1, 5)
                .TextMatrix(.Row, 7) = .TextMatrix(.Row - 1, 7)
                .TextMatrix(.Row, 8) = .TextMatrix(.Row - 1, 8)

                .TextMatrix(.Row, 10) = .TextMatrix(.Row - 1, 10)
                .TextMatrix(.Row, 11) = .TextMatrix(.Row - 1, 11)
                .TextMatrix(.Row, 12) = .TextMatrix(.Row - 1, 12)

                For iGridCol = ForceSetManager_Cls.grdForceSetColEnum.grdForceSetColUnitVectorXCoord To 16
                    .TextMatrix(.Row, iGridCol) = .TextMatrix(CInt(.Row - 1), iGridCol)
                Next iGridCol

                '** Update "FROM" Abs. Pipe Distance Grid Values.
                Dim iPipe As Integer
                Dim lStation As Integer
                Dim fDistance As Single
                Dim fDistanceFT As Single
                Dim fDistanceConverted As Single
                Dim fStationDistanceFT As Single

                ' Column 6 is derived from the tag and distance. The tag is mapped to a pipe
                ' index, the distance is converted from the current length units to feet, and
                ' FindClosestPipeStation returns a station number and that station's distance in
                ' feet through its last two arguments. The distance is converted back to display
                ' units and shown as, for example, station 4 at 3 units giving "4 (3)" after
                ' FormatStandard.
                iPipe = PipeIndexFromTag(CommonNumbers.CInteger(.TextMatrix(.Row, 4)))
                fDistance = CommonNumbers.CSingle(.TextMatrix(.Row, 5))
                fDistanceFT = fDistance * GetConversionFactor(0, CMB_LengthUnits.Text, "feet")
                FindClosestPipeStation(iPipe, fDistanceFT, lStation, fStationDistanceFT)
                fDistanceConverted = fStationDistanceFT * GetConversionFactor(0, "feet", CMB_LengthUnits.Text)
                .TextMatrix(.Row, 6) = lStation & " (" & CommonStrings.FormatStandard(CStr(fDistanceConverted)) & ")"

                '** Update "TO" Abs. Pipe Distance Grid Values.
                If (.TextMatrix(.Row, 3) <> "Point") Then
                    iPipe = PipeIndexFromTag(CommonNumbers.CInteger(.TextMatrix(.Row, 7)))
                    fDistance = CommonNumbers.CSingle(.TextMatrix(.Row, 8))
                    fDistanceFT = fDistance * GetConversionFactor(0, CMB_LengthUnits.Text, "feet")
                    FindClosestPipeStation(iPipe, fDistanceFT, lStation, fStationDistanceFT)
                    fDistanceConverted = fStationDistanceFT * GetConversionFactor(0, "feet", CMB_LengthUnits.Text)
                    .TextMatrix(.Row, 9) = lStation & " (" & CommonStrings.FormatStandard(CStr(fDistanceConverted)) & ")"
                Else
                    .TextMatrix(.Row, 9) = ""
                End If

                '** Put Previous Row Data into New Row.
                .Cell(CellPropertySettings.flexcpChecked, CInt(.Row - 1), 1, CInt(.Row - 1), 1) = bCheckState
                ' The snapshot of the originally selected row now fills the row above, completing
                ' the swap.
                .RowData(CInt(.Row - 1)) = iRowData

                .TextMatrix(CInt(.Row - 1), 3) = sForceType
                .TextMatrix(CInt(.Row - 1), 2) = sName
                .TextMatrix(CInt(.Row - 1), 4) = sFromTag
                .TextMatrix(CInt(.Row - 1), 5) = sFromDistance
                .TextMatrix(CInt(.Row - 1), 7) = sToTag
                .TextMatrix(CInt(.Row - 1), 8) = sToDistance
                .TextMatrix(CInt(.Row - 1), 10) = sForceMagnitude
                .TextMatrix(CInt(.Row - 1), 11) = sPressureMagnitude
                .TextMatrix(CInt(.Row - 1), 12) = sExitArea

                ' The coordinate list was filled in column order, so subtracting the first
                ' coordinate column gives list indexes 0, 1 and 2.
                For iGridCol = ForceSetManager_Cls.grdForceSetColEnum.grdForceSetColUnitVectorXCoord To 16
                    .TextMatrix(CInt(.Row - 1), iGridCol) = sCoord(iGridCol - ForceSetManager_Cls.grdForceSetColEnum.grdForceSetColUnitVectorXCoord)
                Next iGridCol

                '** Update "FROM" Abs. Pipe Distance Grid Values
                iPipe = PipeIndexFromTag(CommonNumbers.CInteger(.TextMatrix(CInt(.Row - 1), 4)))
                ' The same station derivation as above, now applied to the upper row with its
                ' newly written values.
                fDistance = CommonNumbers.CSingle(.TextMatrix(CInt(.Row - 1), 5))
                fDistanceFT = fDistance * GetConversionFactor(0, CMB_LengthUnits.Text, "feet")
                FindClosestPipeStation(iPipe, fDistanceFT, lStation, fStationDistanceFT)
                fDistanceConverted = fStationDistanceFT * GetConversionFactor(0, "feet", CMB_LengthUnits.Text)
                .TextMatrix(CInt(.Row - 1), 6) = lStation & " (" & CommonStrings.FormatStandard(CStr(fDistanceConverted)) & ")"

                '** Update "TO" Abs. Pipe Distance Grid Values
                If (.TextMatrix(CInt(.Row - 1), 3) <> "Point") Then
                    ' The upper row's type decides whether it gets a TO station; for example a
                    ' Point row keeps an empty column 9.
                    iPipe = PipeIndexFromTag(CommonNumbers.CInteger(.TextMatrix(CInt(.Row - 1), 7)))
                    fDistance = CommonNumbers.CSingle(.TextMatrix(CInt(.Row - 1), 8))
                    fDistanceFT = fDistance * GetConversionFactor(0, CMB_LengthUnits.Text, "feet")
                    FindClosestPipeStation(iPipe, fDistanceFT, lStation, fStationDistanceFT)
                    fDistanceConverted = fStationDistanceFT * GetConversionFactor(0, "feet", CMB_LengthUnits.Text)
                    .TextMatrix(CInt(.Row - 1), 9) = lStation & " (" & CommonStrings.FormatStandard(CStr(fDistanceConverted)) & ")"
                Else
                    .TextMatrix(CInt(.Row - 1), 9) = ""
                End If

                '** Update Background Colors.
                SetForceSetGridColors(CInt(.Row - 1))
                ' Colors are refreshed for both swapped rows, because each row's contents, and so
                ' its coloring, has changed.
                SetForceSetGridColors(.Row)

                ' Atmospheric is the fallback when neither ambient pressure option is checked.
                Dim eAmbientPressureRef As ForceSetAmbientPressureRefEnum = ForceSetAmbientPressureRefEnum.ATMOSPHERIC_PRESSURE

                If (OPT_AmbientPressure_Atmospheric.Checked = True) Then
                    eAmbientPressureRef = ForceSetAmbientPressureRefEnum.ATMOSPHERIC_PRESSURE
                ElseIf (OPT_AmbientPressure_User.Checked = True) Then
                    eAmbientPressureRef = ForceSetAmbientPressureRefEnum.USER_SPECIFIED_PRESSURE
                End If

                ' The grid is resized with the current pressure reference, which decides whether
                ' the pressure column counts toward the layout.
                ForceSetManager.SizeForcePairGrid(GRD_ForcePairs, eAmbientPressureRef)
                ' The selection follows the moved force set into the upper row, so repeated clicks
                ' keep moving the same set.
                .Row = .Row - 1
                .Select(.Row, 0, .Row, 11)
                .Focus()
            Else  '** Top Row, Exit Routine With Checkbox Still Checked.
                ' On the top row nothing moves, but the row is reselected and the grid is focused
                ' so keyboard use continues.
                .Select(.Row, 0, .Row, 11)
                .Focus()
            End If
            '** Check and Set Button State.
            If (.Row = 1) Then
                ' On the top row Down stays available only if another data row exists below; with
                ' one data row Rows is 2 and both buttons end disabled.
                BTN_MoveForceSet_Up.Enabled = False
                BTN_MoveForceSet_Down.Enabled = (.Row < .Rows - 1)
            ElseIf (.Row = .Rows - 1) Then
                BTN_MoveForceSet_Up.Enabled = True
                BTN_MoveForceSet_Down.Enabled = False
            Else
                BTN_MoveForceSet_Up.Enabled = True
                BTN_MoveForceSet_Down.Enabled = True
            End If
            ' Scrolls the grid back to its first data column after the selection changes.
            .LeftCol = 1
        End With ' (GRD_ForcePairs)

    End Sub

    ''' <summary>
    ''' Checks every data row except those whose RowData is negative, which are forced unchecked.
    ''' </summary>
    Private Sub BTN_SelectGridPair_All_Click(sender As Object, e As EventArgs) Handles BTN_SelectGridPair_All.Click
        Dim lRow As Integer

        ' Errors are suppressed only when EXE_Mode is set; otherwise they propagate to the caller.
        If GlobalDeclarations.EXE_Mode Then On Error Resume Next

        ' A grid with only the header row has nothing to check.
        If (GRD_ForcePairs.Rows <= 1) Then
            Exit Sub
        End If

        With GRD_ForcePairs
            For lRow = 1 To .Rows - 1
                ' A negative RowData marks a row that may not be selected, so selecting all still
                ' leaves it unchecked.
                If .RowData(lRow) >= 0 Then
                    .Cell(CellPropertySettings.flexcpChecked, lRow, 1, lRow, 1) = CellCheckedSettings.flexChecked
                Else
                    .Cell(CellPropertySettings.flexcpChecked, lRow, 1, lRow, 1) = CellCheckedSettings.flexUnchecked
                End If
            Next
        End With

        LBL_ForceSetCount.Text = CommonControls.BuildSelectedItemCountDescriptionForGrids(GRD_ForcePairs, 1, GRD_ForcePairs.Rows - 1, "Selected:")
    End Sub

    ''' <summary>
    ''' Flips each row's checkbox, except that an unchecked row with negative RowData stays
    ''' unchecked.
    ''' </summary>
    Private Sub BTN_SelectGridPair_Invert_Click(sender As Object, e As EventArgs) Handles BTN_SelectGridPair_Invert.Click
        Dim lRow As Integer
        If GlobalDeclarations.EXE_Mode Then On Error Resume Next

        If (GRD_ForcePairs.Rows <= 1) Then
            Exit Sub
        End If

        With GRD_ForcePairs
            For lRow = 1 To .Rows - 1
                If .Cell(CellPropertySettings.flexcpChecked, lRow, 1, lRow, 1) = CellCheckedSettings.flexChecked Then
                    .Cell(CellPropertySettings.flexcpChecked, lRow, 1, lRow, 1) = CellCheckedSettings.flexUnchecked
                Else
                    If .RowData(lRow) >= 0 Then
                        .Cell(CellPropertySettings.flexcpChecked, lRow, 1, lRow, 1) = CellCheckedSettings.flexChecked
                    Else
                        .Cell(CellPropertySettings.flexcpChecked, lRow, 1, lRow, 1) = CellCheckedSettings.flexUnchecked
                    End If
                End If
            Next
        End With

        LBL_ForceSetCount.Text = CommonControls.BuildSelectedItemCountDescriptionForGrids(GRD_ForcePairs, 1, GRD_ForcePairs.Rows - 1, "Selected:")
    End Sub

    ''' <summary>
    ''' Clears the checkbox of every data row with one range call over column 1, rows 1 to Rows-1.
    ''' </summary>
    Private Sub BTN_SelectGridPair_None_Click(sender As Object, e As EventArgs) Handles BTN_SelectGridPair_None.Click
        If GlobalDeclarations.EXE_Mode Then On Error Resume Next

        If (GRD_ForcePairs.Rows <= 1) Then
            Exit Sub
        End If

        With GRD_ForcePairs
            .Cell(CellPropertySettings.flexcpChecked, 1, 1, .Rows - 1, 1) = CellCheckedSettings.flexUnchecked
        End With

        LBL_ForceSetCount.Text = CommonControls.BuildSelectedItemCountDescriptionForGrids(GRD_ForcePairs, 1, GRD_ForcePairs.Rows - 1, "Selected:")
    End Sub


#End Region

#Region "Force Set Grid Radio Buttons"
    ''' <summary>
    ''' Passing False to HideGridUncheckedRows makes every data row visible again.
    ''' </summary>
    Private Sub OPT_DisplayPairs_All_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_DisplayPairs_All.CheckedChanged
        CommonControls.HideGridUncheckedRows(GRD_ForcePairs, 1, False)
        LBL_ForceSetCount.Text = CommonControls.BuildSelectedItemCountDescriptionForGrids(GRD_ForcePairs, 1, GRD_ForcePairs.Rows - 1, "Selected:")
    End Sub
    ''' <summary>
    ''' Passing True hides the rows whose checkbox in column 1 is cleared.
    ''' </summary>
    Private Sub OPT_DisplayPairs_Selected_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_DisplayPairs_Selected.CheckedChanged
        CommonControls.HideGridUncheckedRows(GRD_ForcePairs, 1, True)
        LBL_ForceSetCount.Text = CommonControls.BuildSelectedItemCountDescriptionForGrids(GRD_ForcePairs, 1, GRD_ForcePairs.Rows - 1, "Selected:")
    End Sub
#End Region

#Region "Ambient Pressure Radio Button"
    ''' <summary>
    ''' CheckedChanged also fires when this option is cleared, so only the newly checked state does
    ''' any work. The units combo is locked to the system pressure units, column 11 is hidden, and
    ''' each row is filled with the system ambient pressure converted into those units.
    ''' </summary>
    Private Sub OPT_AmbientPressure_Atmospheric_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_AmbientPressure_Atmospheric.CheckedChanged
        If (OPT_AmbientPressure_Atmospheric.Checked = False) Then Exit Sub


        Dim bChangeResult As Boolean, iRow As Integer

        CMB_AmbientPressureUnits.Enabled = False
        bChangeResult = CommonControls.Change_ComboBox_ListIndex(CMB_AmbientPressureUnits, ComponentData.SystemData.PressureUnits)

        With GRD_ForcePairs
            .ColHidden(11) = True

            For iRow = 1 To GRD_ForcePairs.Rows - 1
                ' Difference force types get a blank pressure cell, whether they span two pipes or
                ' three or more.
                If (.TextMatrix(iRow, 3) <> "Difference" And
                        .TextMatrix(iRow, 3) <> "Difference (3+ Pipes)") Then
                    .TextMatrix(iRow, 11) = CStr(ConvertPressure(ComponentData.SystemData.AmbientPressure, ComponentData.SystemData.AmbientPressureUnits, CMB_AmbientPressureUnits.Text, -1))
                Else
                    .TextMatrix(iRow, 11) = ""
                End If
            Next iRow
        End With
    End Sub
    ''' <summary>
    ''' Unlocks the units combo and shows column 11 so the user can enter pressures; values already
    ''' in the column are kept.
    ''' </summary>
    Private Sub OPT_AmbientPressure_User_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_AmbientPressure_User.CheckedChanged
        If (OPT_AmbientPressure_User.Checked = False) Then Exit Sub

        CMB_AmbientPressureUnits.Enabled = True
        GRD_ForcePairs.ColHidden(11) = False

    End Sub
#End Region

#Region "Exit Area Units Handlers"
    ''' <summary>
    ''' The combo's Tag holds the unit text seen last time, and Text holds the current choice. Only
    ''' a real change rewrites the column 12 header, and the cell values are not converted. During
    ''' loading both the header and the Tag are left alone.
    ''' </summary>
    Private Sub CMB_ExitDiameterUnits_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_ExitAreaUnits.SelectedIndexChanged
        If Loadflag Then Exit Sub

        Dim sOldUnit As String = CMB_ExitAreaUnits.Text
        Dim sNewUnit As String = CStr(CMB_ExitAreaUnits.Tag)
        CMB_ExitAreaUnits.Tag = sOldUnit
        If sNewUnit <> sOldUnit Then

            With GRD_ForcePairs

                .TextMatrix(0, 12) = "Exit" & vbNewLine & "Area" & vbNewLine & CommonStrings.AddParen(CMB_ExitAreaUnits.Text, False)
            End With
        End If
    End Sub

#End Region

#Region "Misc. Utility Functions"
    ''' <summary>
    ''' Returns "Force Set N" with N one more than the highest number already used in that form. For
    ''' example, names "Force Set 2", "Force Set 7" and "Custom" give "Force Set 8". If no name
    ''' matches, or the grid has only its header, the result is "Force Set 1".
    ''' </summary>
    Private Function FindNewForceSetName() As String
        Dim iRow As Integer
        With GRD_ForcePairs
            If .Rows = 1 Then
                '** If blank, default to "Force Set 1".
                FindNewForceSetName = "Force Set 1"
            Else
                Dim vCurrNames() As String
                ' The array is sized to Rows so that index iRow matches the grid row; index 0 is
                ' left unused.
                ReDim vCurrNames(.Rows - 1)
                For iRow = 1 To .Rows - 1
                    vCurrNames(iRow) = .TextMatrix(iRow, 2)
                Next
                '** Two-part function:
                ' 1. Find highest "Force Set NN" name (NN being a number).
                ' 2. Add 1 to it and return.
                Dim iHighestNumber As Integer, iTmpNumber As Integer
                iHighestNumber = 0
                For iRow = 1 To CInt(.Rows - 1)
                    ' The number is whatever remains after removing "Force Set "; text that does
                    ' not parse as an integer, such as "Force Set A", is skipped. A negative
                    ' result never exceeds the starting value of 0.
                    If (vCurrNames(iRow) <> Nothing) AndAlso vCurrNames(iRow).StartsWith("Force Set") AndAlso Integer.TryParse(vCurrNames(iRow).Replace("Force Set ", ""), iTmpNumber) Then
                        iHighestNumber = CInt(CommonNumbers.Maximum(iHighestNumber, iTmpNumber))
                    End If
                Next
                FindNewForceSetName = "Force Set " & iHighestNumber + 1
            End If

        End With
    End Function
    ''' <summary>
    ''' Shows the import options dialog modally. Only if the user confirms with OK does it read the
    ''' CSV file, using the chosen overwrite list and path. The dialog is disposed whatever the
    ''' result.
    ''' </summary>
    Private Sub BTN_Import_Click(sender As Object, e As EventArgs) Handles BTN_Import.Click


        Dim MyForcesImportOptionsForm As ForceSetsImportOptions_Form = New ForceSetsImportOptions_Form(Me)
        Dim dr As DialogResult = MyForcesImportOptionsForm.ShowDialog(Me)

        If dr = DialogResult.OK Then
            ForceImport_ReadForceSetsFromCSVFile(MyForcesImportOptionsForm.OverwriteList, CStr(MyForcesImportOptionsForm.ImportFilePath), sender, e)


        End If
        MyForcesImportOptionsForm.Dispose()


    End Sub

#End Region

End Class
