' Moves the selected force-set row in the force-pair grid down one place by swapping its cell
' values with the row beneath. The current row's check state, row tag and editable columns are
' saved first. The lower row's values are copied up, then the saved values are written down. The
' station columns 6 and 9 are rebuilt for both rows from their pipe tag and length, not copied.
' Row colors, grid size, the selection and the Up/Down button states are then refreshed.
Imports C1.Win.C1FlexGrid.Classic

Partial Public Class AS_ForcesUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Row 0 is the fixed header, so the handler exits there. On the last data row nothing is
    ''' swapped; it only reselects the row and refreshes the buttons.
    ''' </summary>
    Private Sub BTN_MoveForceSet_Down_Click(sender As Object, e As EventArgs) Handles BTN_MoveForceSet_Down.Click

        Dim GridForcePairs As AFTGrid = GRD_ForcePairs
        Dim lTag As Integer
        Dim sType As String
        Dim sDescription As String
        Dim sPipeTag As String
        Dim sLength As String
        Dim sFromPipeTag As String
        Dim sFromLength As String
        Dim sToPipeTag As String
        Dim sToLength As String
        Dim sDirection As String
        Dim sVectors As List(Of String)
        Dim nPipeIndex As Integer
        Dim sngLengthUserUnits As Single
        Dim sngLengthFeet As Single
        Dim sngStationLengthUserUnits As Single
        Dim iStation As Integer
        Dim sngDistance As Single
        ' Starts as atmospheric, so the grid is sized for atmospheric pressure if neither
        ' ambient-pressure option is checked.
        Dim enmPressureRefType As Pipe_Mod.ForceSetAmbientPressureRefEnum = Pipe_Mod.ForceSetAmbientPressureRefEnum.ATMOSPHERIC_PRESSURE
        Dim bChecked As CellCheckedSettings

        'verify the cursor is not on the fixed header row
        If GridForcePairs.Row < 1 Then Exit Sub

        'get checked state of the affected row
        If GridForcePairs.Cell(CellPropertySettings.flexcpChecked, GridForcePairs.Row, 1, GridForcePairs.Row, 1) = CellCheckedSettings.flexChecked Then
            ' The check state is captured now because the swap overwrites this row's check cell
            ' with the lower row's state before the saved value is written below.
            bChecked = CellCheckedSettings.flexChecked
        Else
            bChecked = CellCheckedSettings.flexUnchecked
        End If

        'get all data in the affected row and save it
        lTag = CInt(GridForcePairs.RowData(GridForcePairs.Row))
        ' Every swapped column is saved before any cell changes. Columns 6 and 9 are skipped
        ' because they are recomputed after the swap. Column 13 is neither saved nor copied, so it
        ' keeps its value in each row.
        sType = GridForcePairs.TextMatrix(GridForcePairs.Row, 3)
        sDescription = GridForcePairs.TextMatrix(GridForcePairs.Row, 2)
        sPipeTag = GridForcePairs.TextMatrix(GridForcePairs.Row, 4)
        sLength = GridForcePairs.TextMatrix(GridForcePairs.Row, 5)
        sFromPipeTag = GridForcePairs.TextMatrix(GridForcePairs.Row, 7)
        sFromLength = GridForcePairs.TextMatrix(GridForcePairs.Row, 8)
        sToPipeTag = GridForcePairs.TextMatrix(GridForcePairs.Row, 10)
        sToLength = GridForcePairs.TextMatrix(GridForcePairs.Row, 11)
        sDirection = GridForcePairs.TextMatrix(GridForcePairs.Row, 12)
        ' The three vector columns 14, 15 and 16 are saved in order, so list index 0 holds column
        ' 14.
        sVectors = New List(Of String)(New String() {GridForcePairs.TextMatrix(GridForcePairs.Row, 14),
                                                     GridForcePairs.TextMatrix(GridForcePairs.Row, 15),
                                                     GridForcePairs.TextMatrix(GridForcePairs.Row, 16)})

        'get data for row that lies below the affected row and move it up 
        If GridForcePairs.Row < GridForcePairs.Rows - 1 Then
            ' Rows - 1 is the last data row, so a swap happens only when a row exists beneath. The
            ' lower row's check state is copied up first.
            If GridForcePairs.Cell(CellPropertySettings.flexcpChecked, GridForcePairs.Row + 1, 1, GridForcePairs.Row + 1, 1) = CellCheckedSettings.flexChecked Then
                GridForcePairs.Cell(CellPropertySettings.flexcpChecked, GridForcePairs.Row, 1, GridForcePairs.Row, 1) = CellCheckedSettings.flexChecked
            Else
                GridForcePairs.Cell(CellPropertySettings.flexcpChecked, GridForcePairs.Row, 1, GridForcePairs.Row, 1) = CellCheckedSettings.flexUnchecked
            End If
            ' The row tag travels with the values so each grid row still identifies the same force
            ' set after the swap.
            GridForcePairs.RowData(GridForcePairs.Row) = GridForcePairs.RowData(GridForcePairs.Row + 1)
            GridForcePairs.TextMatrix(GridForcePairs.Row, 3) = GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 3)
            GridForcePairs.TextMatrix(GridForcePairs.Row, 2) = GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 2)
            GridForcePairs.TextMatrix(GridForcePairs.Row, 4) = GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 4)
            GridForcePairs.TextMatrix(GridForcePairs.Row, 5) = GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 5)
            GridForcePairs.TextMatrix(GridForcePairs.Row, 7) = GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 7)
            GridForcePairs.TextMatrix(GridForcePairs.Row, 8) = GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 8)
            GridForcePairs.TextMatrix(GridForcePairs.Row, 10) = GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 10)
            GridForcePairs.TextMatrix(GridForcePairs.Row, 11) = GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 11)
            GridForcePairs.TextMatrix(GridForcePairs.Row, 12) = GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 12)
            ' The loop copies the vector columns from the X-coordinate column through 16. It
            ' matches the three saved columns only while that enum value is 14.
            For enmCols As ForceSetManager_Cls.grdForceSetColEnum = ForceSetManager_Cls.grdForceSetColEnum.grdForceSetColUnitVectorXCoord To 16
                GridForcePairs.TextMatrix(GridForcePairs.Row, enmCols) = GridForcePairs.TextMatrix(GridForcePairs.Row + 1, enmCols)
            Next enmCols

            'convert the length to feet, find the closest pipe station and show it with its length
            nPipeIndex = PipeIndexFromTag(CommonNumbers.CInteger(GridForcePairs.TextMatrix(GridForcePairs.Row, 4), False))
            ' Station text is derived, not copied. Example: with a unit worth 2 feet, a length of
            ' 5 becomes 10 feet. If the nearest station is 3 at 9 feet, converting back gives 4.5,
            ' and column 6 shows "3 (4.5)".
            sngLengthUserUnits = CommonNumbers.CSingle(GridForcePairs.TextMatrix(GridForcePairs.Row, 5), False, False)
            sngLengthFeet = sngLengthUserUnits * GetConversionFactor(UnitTypes.LENGTH, CMB_LengthUnits.Text, "feet")
            ' FindClosestPipeStation returns the station index and its distance in feet through
            ' iStation and sngDistance.
            FindClosestPipeStation(nPipeIndex, sngLengthFeet, iStation, sngDistance)
            sngStationLengthUserUnits = sngDistance * GetConversionFactor(UnitTypes.LENGTH, "feet", CMB_LengthUnits.Text)
            GridForcePairs.TextMatrix(GridForcePairs.Row, 6) = iStation & " (" & CommonStrings.FormatStandard(CStr(sngStationLengthUserUnits), False) & ")"
            'repeat for "from" grid columns
            If GridForcePairs.TextMatrix(GridForcePairs.Row, 3) <> "Point" Then
                ' Only non-"Point" types use a "from" location, so their column 9 gets a station.
                ' A "Point" row has column 9 cleared so no stale text from the old row stays. The
                ' "to" columns 10 and 11 are copied without a derived station column.
                nPipeIndex = PipeIndexFromTag(CommonNumbers.CInteger(GridForcePairs.TextMatrix(GridForcePairs.Row, 7), False))
                sngLengthUserUnits = CommonNumbers.CSingle(GridForcePairs.TextMatrix(GridForcePairs.Row, 8), False, False)
                sngLengthFeet = sngLengthUserUnits * GetConversionFactor(UnitTypes.LENGTH, CMB_LengthUnits.Text, "feet")
                FindClosestPipeStation(nPipeIndex, sngLengthFeet, iStation, sngDistance)
                sngStationLengthUserUnits = sngDistance * GetConversionFactor(UnitTypes.LENGTH, "feet", CMB_LengthUnits.Text)
                GridForcePairs.TextMatrix(GridForcePairs.Row, 9) = iStation & " (" & CommonStrings.FormatStandard(CStr(sngStationLengthUserUnits), False) & ")"
            Else
                GridForcePairs.TextMatrix(GridForcePairs.Row, 9) = ""
            End If
            ' The saved values of the moving row are now written into the row beneath, which
            ' completes the swap.
            GridForcePairs.Cell(CellPropertySettings.flexcpChecked, GridForcePairs.Row + 1, 1, GridForcePairs.Row + 1, 1) = bChecked
            GridForcePairs.RowData(GridForcePairs.Row + 1) = lTag
            GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 3) = sType
            GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 2) = sDescription
            GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 4) = sPipeTag
            GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 5) = sLength
            GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 7) = sFromPipeTag
            GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 8) = sFromLength
            GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 10) = sToPipeTag
            GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 11) = sToLength
            GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 12) = sDirection
            For enmCols As ForceSetManager_Cls.grdForceSetColEnum = ForceSetManager_Cls.grdForceSetColEnum.grdForceSetColUnitVectorXCoord To 16
                ' Subtracting the X-coordinate column turns the grid column into a list index:
                ' column 14 maps to 0 and column 16 maps to 2.
                GridForcePairs.TextMatrix(GridForcePairs.Row + 1, enmCols) = sVectors(enmCols - ForceSetManager_Cls.grdForceSetColEnum.grdForceSetColUnitVectorXCoord)
            Next enmCols

            'convert the length to feet, find the closest pipe station and show it with its length
            nPipeIndex = PipeIndexFromTag(CommonNumbers.CInteger(GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 4), False))
            ' The same feet conversion and station lookup runs for the moved row at its new
            ' position. Column 6 cannot be copied, because it belongs to the lower row's old data.
            sngLengthUserUnits = CommonNumbers.CSingle(GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 5), False, False)
            sngLengthFeet = sngLengthUserUnits * GetConversionFactor(UnitTypes.LENGTH, CMB_LengthUnits.Text, "feet")
            FindClosestPipeStation(nPipeIndex, sngLengthFeet, iStation, sngDistance)
            sngStationLengthUserUnits = sngDistance * GetConversionFactor(UnitTypes.LENGTH, "feet", CMB_LengthUnits.Text)
            GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 6) = iStation & " (" & CommonStrings.FormatStandard(CStr(sngStationLengthUserUnits), False) & ")"
            'repeat for "from" grid columns
            If GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 3) <> "Point" Then
                nPipeIndex = PipeIndexFromTag(CommonNumbers.CInteger(GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 7), False))
                sngLengthUserUnits = CommonNumbers.CSingle(GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 8), False, False)
                sngLengthFeet = sngLengthUserUnits * GetConversionFactor(UnitTypes.LENGTH, CMB_LengthUnits.Text, "feet")
                FindClosestPipeStation(nPipeIndex, sngLengthFeet, iStation, sngDistance)
                sngStationLengthUserUnits = sngDistance * GetConversionFactor(UnitTypes.LENGTH, "feet", CMB_LengthUnits.Text)
                GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 9) = iStation & " (" & CommonStrings.FormatStandard(CStr(sngStationLengthUserUnits), False) & ")"
            Else
                GridForcePairs.TextMatrix(GridForcePairs.Row + 1, 9) = ""
            End If

            'refresh colors of both adjusted rows
            SetForceSetGridColors(GridForcePairs.Row + 1)
            ' Both rows are recolored because color depends on the row contents, which have just
            ' been exchanged.
            SetForceSetGridColors(GridForcePairs.Row)

            'resize force pair grid
            If OPT_AmbientPressure_Atmospheric.Checked = True Then
                ' The ambient-pressure option decides how SizeForcePairGrid lays out the grid. If
                ' neither option is checked, the atmospheric default is used.
                enmPressureRefType = Pipe_Mod.ForceSetAmbientPressureRefEnum.ATMOSPHERIC_PRESSURE
            ElseIf OPT_AmbientPressure_User.Checked = True Then
                enmPressureRefType = Pipe_Mod.ForceSetAmbientPressureRefEnum.USER_SPECIFIED_PRESSURE
            End If
            ForceSetManager.SizeForcePairGrid(GRD_ForcePairs, enmPressureRefType)

            'move cell cursor down
            GridForcePairs.Row += 1
            ' Row is incremented first so the selection spans columns 0 to 11 of the moved row at
            ' its new position.
            GridForcePairs.Select(GridForcePairs.Row, 0, GridForcePairs.Row, 11)
            GridForcePairs.Focus()
        Else
            ' On the last row no swap happens, but the row is still selected and the grid focused
            ' so keyboard use continues.
            GridForcePairs.Select(GridForcePairs.Row, 0, GridForcePairs.Row, 11)
            GridForcePairs.Focus()
        End If

        'update Up/Down buttons for the cursor row position
        If GridForcePairs.Row = 1 Then
            ' Row can only be 1 here when the cursor did not move, meaning the grid has one data
            ' row. The expression on the next line then disables Down as well.
            BTN_MoveForceSet_Up.Enabled = False
            BTN_MoveForceSet_Down.Enabled = (GridForcePairs.Row < GridForcePairs.Rows - 1)
        ElseIf GridForcePairs.Row = GridForcePairs.Rows - 1 Then
            ' On the last data row the row can only move up.
            BTN_MoveForceSet_Up.Enabled = True
            BTN_MoveForceSet_Down.Enabled = False
        Else
            ' An interior row can move either way.
            BTN_MoveForceSet_Up.Enabled = True
            BTN_MoveForceSet_Down.Enabled = True
        End If

        ' Set leftcol back to 1
        GridForcePairs.LeftCol = 1

    End Sub
End Class
