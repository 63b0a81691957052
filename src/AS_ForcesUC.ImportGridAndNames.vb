' Imports force sets into the GRD_ForcePairs grid, generates row names from the junctions at the
' pipe ends, handles grid navigation and loading, and checks rows before export.
' ForceImport_AddForceSetToGrid turns a parsed list of strings into a row and writes each location
' as "station (distance)". mForces_GenerateNames_ItemClicked later reads that text back to find
' the station. Both methods share the grid's fixed column layout: name in column 2, start pipe
' tag, length and station in columns 4 to 6, end pipe tag, length and station in columns 7 to 9.
' BTN_Forces_GenerateName_Click sets the text of the naming menu and then shows it.
Imports DevExpress.XtraEditors
Imports C1.Win.C1FlexGrid.Classic
Partial Public Class AS_ForcesUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The values are passed straight to the grid as column numbers, next to literal column numbers
    ''' in the same calls, so changing a value moves data to another column.
    ''' </summary>
    Private Enum ForceSetFields
        Type = 0
        Name = 1
        StartPipeTag = 2
        StartPipeLength = 3
        EndPipeTag = 4
        EndPipeLength = 5
        GroupName = 6
        AmbientPressure = 7
        ExitArea = 8
        X = 9
        Y = 10
        Z = 11
    End Enum


    ''' <summary>
    ''' Appends one grid row from an imported field list. ForceSet(0) is the type text, (1) the
    ''' name, (2) and (3) the start pipe tag and length, and for non-Point types (4) and (5) the end
    ''' pipe tag and length. The number of fields after these depends on the type.
    ''' </summary>
    Private Sub ForceImport_AddForceSetToGrid(ByVal ForceSet As List(Of String))
        'add row to grid
        Dim aFoundPipeTag As Integer
        Dim aClosestStationIndex As Integer
        Dim aClosestStationDist As Single
        Dim aGridRow As Integer
        Dim aEndLengthFeet As Single
        Dim aEndLength As Single
        Dim aAmbPressColIndex As Integer
        Dim lastLocIndex As Integer
        Dim my_FSAmbientPressureRef As ForceSetAmbientPressureRefEnum = ForceSetAmbientPressureRefEnum.ATMOSPHERIC_PRESSURE

        ' In EXE_Mode a failing step, such as a non-numeric pipe tag, is skipped and the row is
        ' still added with whatever cells were filled.
        If EXE_Mode Then On Error Resume Next

        With GRD_ForcePairs
            .Rows += 1
            ' Row 0 is the header, so the new row's index also serves as its 1-based force set
            ' number, which is shown in the first column.
            aGridRow = .Rows - 1

            'Initialize the entire Data Struct for this Row
            .InitCellDataStructForRow(aGridRow)

            'set up rows of grid
            .set_TextMatrix(aGridRow, ForceSetFields.Type, aGridRow)
            .set_Cell(CellPropertySettings.flexcpPictureAlignment, aGridRow, ForceSetFields.Type, aGridRow, ForceSetFields.Type, PictureAlignmentSettings.flexPicAlignLeftCenter)
            .set_Cell(CellPropertySettings.flexcpChecked, aGridRow, 1, aGridRow, 1, CellCheckedSettings.flexChecked)   'Initialize the Group Column
            .set_Cell(CellPropertySettings.flexcpPictureAlignment, aGridRow, 1, aGridRow, 1, PictureAlignmentSettings.flexPicAlignCenterCenter)

            ' Each import alias collapses to one of three display types in column 3. For example,
            ' "Difference (3+ Pipes)" is shown as "Difference". Later naming and validation read
            ' only this column.
            Select Case ForceSet(0)
                Case "Point"
                    .ComboIndex = 0
                    .set_TextMatrix(aGridRow, 3, "Point")
                Case "Difference", "Difference (3+ Pipes)"
                    .ComboIndex = 1
                    .set_TextMatrix(aGridRow, 3, "Difference")
                Case "Difference Exit", "Difference Exit (3+ Pipes)"
                    .set_TextMatrix(aGridRow, 3, "Difference Exit")
            End Select

            .set_TextMatrix(aGridRow, 2, ForceSet(1))                 'Name
            .set_TextMatrix(aGridRow, 4, ForceSet(2))                 'StartPipe Tag
            .set_TextMatrix(aGridRow, 5, ForceSet(3))                 'Start Length

            ' The typed length is converted to feet, snapped to the nearest station on the pipe,
            ' and the station's distance is converted back to display units. A station 3 at 1.5
            ' units is written as "3 (1.5)". The name generator relies on this "index (" layout.
            aFoundPipeTag = PipeIndexFromTag(CInt(ForceSet(2)))         '3rd entry in ForceSet is StartPipeTag
            aEndLengthFeet = Convert_To_Feet(CMB_LengthUnits.SelectedItem.ToString) * ForceSet(3)   '4rd entry in ForceSet is StartLength
            FindClosestPipeStation(aFoundPipeTag, aEndLengthFeet, aClosestStationIndex, aClosestStationDist)
            aEndLength = CStr(aClosestStationDist * GetConversionFactor(0, "feet", CMB_LengthUnits.Text))
            .set_TextMatrix(aGridRow, 6, CStr(aClosestStationIndex) & " (" & FormatStandard(CSng(CStr(aEndLength)), False) & ")")   'Start Index

            ' Point sets have no end location. Every other type fills columns 7 to 9 from fields 4
            ' and 5 in the same way as the start location.
            Select Case ForceSet(0)            'ForceSetType
                Case "Point"
                    'Nothing
                Case Else
                    .set_TextMatrix(aGridRow, ForceSetFields.AmbientPressure, ForceSet(4))  'EndPipe Tag
                    'Set StartLength and Index
                    Dim aStartLengthFeet As Single = Convert_To_Feet(CMB_LengthUnits.SelectedItem.ToString) * ForceSet(5)   '6rd entry in ForceSet is StartLength
                    Dim aStartLength As Single = aStartLengthFeet * GetConversionFactor(0, "feet", CMB_LengthUnits.Text)
                    .set_TextMatrix(aGridRow, ForceSetFields.ExitArea, CStr(aStartLength))
                    aFoundPipeTag = PipeIndexFromTag(CInt(ForceSet(4)))         '5rd entry in ForceSet is StartPipeTag
                    aEndLengthFeet = Convert_To_Feet(CMB_LengthUnits.SelectedItem.ToString) * ForceSet(5)   '6rd entry in ForceSet is StartLength
                    FindClosestPipeStation(aFoundPipeTag, aEndLengthFeet, aClosestStationIndex, aClosestStationDist)
                    aEndLength = CStr(aClosestStationDist * GetConversionFactor(0, "feet", CMB_LengthUnits.Text))
                    .set_TextMatrix(aGridRow, ForceSetFields.X, CStr(aClosestStationIndex) & " (" & FormatStandard(CSng(CStr(aEndLength)), False) & ")")   'Start Index

            End Select

            ' Only Point and Exit types carry an ambient pressure. With the user option on, it is
            ' read from the type's own field position (4, 6 or 7). Otherwise the system ambient
            ' pressure is converted to the selected units.
            If ForceSet(0) = "Point" Or ForceSet(0) = "Difference Exit" Or ForceSet(0) = "Difference Exit (3+ Pipes)" Then
                Select Case ForceSet(0)
                    Case "Point"
                        aAmbPressColIndex = If(OPT_AmbientPressure_User.Checked, 4, -1)
                    Case "Difference Exit"
                        aAmbPressColIndex = If(OPT_AmbientPressure_User.Checked, 6, -1)
                    Case "Difference Exit (3+ Pipes)"
                        aAmbPressColIndex = If(OPT_AmbientPressure_User.Checked, 7, -1)
                End Select
                If aAmbPressColIndex > 0 Then
                    .set_TextMatrix(aGridRow, 11, ForceSet(aAmbPressColIndex))
                Else
                    .set_TextMatrix(aGridRow, 11, CStr(ConvertPressure(SystemData.AmbientPressure, SystemData.AmbientPressureUnits, Me.CMB_AmbientPressureUnits.Text, -1)))
                End If
            End If

            'Set LastLocationIndex so can start parsing at the next index.
            lastLocIndex = ForceImport_GetNumExpectedFieldsForType(ForceSet(0))

            'Set Groupname
            .set_TextMatrix(aGridRow, 10, "")
            If ForceSet(0).Contains("Exit") Then
                .set_TextMatrix(aGridRow, 12, ForceSet(lastLocIndex - 1))       '11th entry in ForceSet is GroupName
            End If

            ' When the list is longer than the expected count, the next three entries are copied
            ' to columns 14 to 16.
            If ForceSet.Count > lastLocIndex Then
                .set_TextMatrix(aGridRow, 14, ForceSet(lastLocIndex))
                .set_TextMatrix(aGridRow, 15, ForceSet(lastLocIndex + 1))
                .set_TextMatrix(aGridRow, 16, ForceSet(lastLocIndex + 2))
            End If

        End With

        ' The first data row sets the grid alignment. Each later row receives a copy of the cell
        ' data structure, because a row added by incrementing Rows starts without one.
        If aGridRow = 1 Then
            ForceSetManager.SetForceGridAlignment(GRD_ForcePairs)
        Else
            'Finnaly, Need to Copy CellDataStruct to the last row as it is initianly uninit when added to the grid.
            GRD_ForcePairs.CopyCellDataStructToLastRow()
        End If

        SetForceSetGridColors(aGridRow)

        If OPT_AmbientPressure_Atmospheric.Checked = True Then
            my_FSAmbientPressureRef = ForceSetAmbientPressureRefEnum.ATMOSPHERIC_PRESSURE
        ElseIf OPT_AmbientPressure_User.Checked = True Then
            my_FSAmbientPressureRef = ForceSetAmbientPressureRefEnum.USER_SPECIFIED_PRESSURE
        End If
        ' Column sizing depends on the ambient pressure choice, which the option buttons decide
        ' when the grid is sized.
        ForceSetManager.SizeForcePairGrid(GRD_ForcePairs, my_FSAmbientPressureRef)

        ' Swapping needs at least one data row, and Rows counts the header.
        If GRD_ForcePairs.Rows <= 1 Then
            BTN_SwapNodes.Enabled = False
        Else
            BTN_SwapNodes.Enabled = True
        End If

        With GRD_ForcePairs
            If .Rows > 1 Then
                .Select(1, ForceSetFields.Name, 0, 0)
            End If
        End With

        ' Refreshes the selected-count label over the data rows 1 to Rows-1.
        LBL_ForceSetCount.Text = BuildSelectedItemCountDescriptionForGrids(GRD_ForcePairs, 1, GRD_ForcePairs.Rows - 1, "Selected:")     'Force Sets
    End Sub

    ''' <summary>
    ''' While errors exist, focus is forced back so the user cannot leave the grid with invalid
    ''' entries.
    ''' </summary>
    Private Sub GRD_ForcePairs_LostFocus(sender As Object, e As EventArgs) Handles GRD_ForcePairs.LostFocus
        If ErrorsExist = True Then GRD_ForcePairs.Focus()
    End Sub

    ''' <summary>
    ''' Wheel scrolling moves TopRow by five rows in each direction. It moves up only when TopRow is
    ''' at least 1, and down only while the last visible row is before the end.
    ''' </summary>
    Private Sub GRD_ForcePairs_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_ForcePairs.MouseWheel
        'This function allows the scroll bar to move when the mouse scroll wheel is used to move up and down the grid.
        With Me.GRD_ForcePairs
            If e.Delta > 0 And .TopRow >= 1 Then                   'IF scrolling up -
                .TopRow -= 5                                       ' -- AND if already at the first row (Top row), DO NOTHING, otherwise move up 5 rows (one Scroll unit)
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then         'IF scrolling dowm -
                .TopRow += 5                                       ' -- AND if already at the last row (bottom row), DO NOTHING ,otherwise move down 5 rows (one Scroll unit)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Renames rows from the junctions at the pipe ends where their stations sit. The clicked menu
    ''' item selects the rows: the current row (row 1 if none is selected), rows still named with
    ''' the default "Force Set" prefix, or every row.
    ''' </summary>
    Private Sub mForces_GenerateNames_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles mForces_GenerateNames.ItemClicked
        Dim i As Integer
        Dim aSearchStr As String
        Dim aStartNodeName As String
        Dim aEndNodeName As String
        Dim aNewName As String
        Dim aForceSetType As String
        Dim aPipeIndex As Integer
        Dim aPipeNeighborJctNum As String
        Dim aPipeNumEnd As String
        Dim aPipeNumJctNum As String
        Dim aJctNum As Integer
        Dim aEndJctNum As Integer
        Dim LastValidIndexFound As Integer
        Dim aCharPos As Integer
        Dim aCopyNum As String
        Dim NameStr As String
        Dim aRow As Integer

        Dim lRowsToCheck As New List(Of Integer)

        Select Case True
            Case e.ClickedItem Is mUpdateSelected
                With GRD_ForcePairs
                    If .Row > 0 Then
                        lRowsToCheck.Add(.Row)
                    Else
                        lRowsToCheck.Add(1)
                    End If
                End With

            Case e.ClickedItem Is mUpdateDefault
                With GRD_ForcePairs
                    If .Rows > 1 Then
                        For aRow = 1 To .Rows - 1
                            NameStr = .get_TextMatrix(aRow, 2)
                            If NameStr.StartsWith("Force Set") Then
                                lRowsToCheck.Add(aRow)
                            End If
                        Next aRow
                    End If
                End With

            Case e.ClickedItem Is mUpdateAll
                With GRD_ForcePairs
                    If .Rows > 1 Then
                        For aRow = 1 To .Rows - 1
                            lRowsToCheck.Add(aRow)
                        Next
                    End If
                End With
        End Select

        With GRD_ForcePairs
            For Each aFSRow As Integer In lRowsToCheck
                'Initialize
                aNewName = String.Empty

                ' With only the header row there is nothing to rename, so the whole method exits.
                If .Rows <= 1 Then Exit Sub

                'Get start pipe number
                aPipeIndex = PipeIndexFromTag(CInteger(.get_TextMatrix(aFSRow, 4), False))
                aSearchStr = .get_TextMatrix(aFSRow, 6)
                aCharPos = InStr(aSearchStr, "(")      'find junction number (starting with 1) closest to ForceStationLocation
                ' Cutting two characters before "(" drops the space and the parenthesis. For "3
                ' (1.5)", InStr returns 3 and Left(…, 1) gives "3".
                aPipeNumEnd = Strings.Left(aSearchStr, aCharPos - 2)
                aCopyNum = CInteger(aPipeNumEnd, False)

                ' Station 0 is the upstream end of the pipe and station NSections is the
                ' downstream end. A station between them has no junction to name, so the row is
                ' skipped. A junction index of 0 means no junction is attached, and that row is
                ' skipped too.
                If aCopyNum = 0 Then  'At beginning of pipe
                    aJctNum = PipeObj(aPipeIndex).UpstreamJctIndex
                    If aJctNum = 0 Then Continue For

                    aStartNodeName = JctObj(aJctNum).Name
                    aPipeNeighborJctNum = "J" & CStr(JctObj(aJctNum).Number)

                ElseIf aCopyNum = PipeObj(aPipeIndex).NSections Then  ' at end of pipe
                    aJctNum = PipeObj(aPipeIndex).DownstreamJctIndex
                    If aJctNum = 0 Then Continue For
                    aStartNodeName = JctObj(aJctNum).Name
                    aPipeNeighborJctNum = "J" & CStr(JctObj(aJctNum).Number)
                Else
                    Continue For
                End If

                'Set ending node of start pipe
                aForceSetType = .get_TextMatrix(aFSRow, 3)
                If aForceSetType = "Point" Then   'just copy end junction as the name
                    ' A junction whose name still equals its type's default text is named by its
                    ' number instead. For example, junction 7 becomes "J7".
                    If aStartNodeName <> ComponentData.JunctionTypeText(JctObj(aJctNum).JctType) Then
                        aNewName = aStartNodeName
                    Else
                        aNewName = aPipeNeighborJctNum
                    End If
                Else
                    'Get end pipe number
                    aPipeIndex = PipeIndexFromTag(CInteger(.get_TextMatrix(aFSRow, 7), False))
                    aSearchStr = .get_TextMatrix(aFSRow, 9)
                    aCharPos = InStr(aSearchStr, "(")      'find junction number (starting with 1) closest to ForceStationLocation
                    aPipeNumEnd = Strings.Left(aSearchStr, aCharPos - 2)
                    aCopyNum = CInteger(aPipeNumEnd, False)

                    'Set ending node of end pipe
                    If aCopyNum = PipeObj(aPipeIndex).NSections Then      'At the End of end pipe
                        aEndJctNum = PipeObj(aPipeIndex).DownstreamJctIndex
                        If aEndJctNum = 0 Then Continue For
                        aEndNodeName = JctObj(aEndJctNum).Name
                        aPipeNumJctNum = "J" & CStr(JctObj(aEndJctNum).Number)

                        'set end node of pipe first
                        If aStartNodeName <> ComponentData.JunctionTypeText(JctObj(aJctNum).JctType) AndAlso aEndNodeName <> ComponentData.JunctionTypeText(JctObj(aEndJctNum).JctType) Then            ' only one node is a junction node
                            aNewName = aStartNodeName & "-" & aEndNodeName
                        ElseIf aStartNodeName = ComponentData.JunctionTypeText(JctObj(aJctNum).JctType) AndAlso aEndNodeName = ComponentData.JunctionTypeText(JctObj(aEndJctNum).JctType) Then      ' both nodes are junctions
                            aNewName = aPipeNeighborJctNum & "-" & aPipeNumJctNum
                        ElseIf aStartNodeName = ComponentData.JunctionTypeText(JctObj(aJctNum).JctType) Then
                            aNewName = aPipeNeighborJctNum & "-" & aEndNodeName
                        ElseIf aEndNodeName = ComponentData.JunctionTypeText(JctObj(aEndJctNum).JctType) Then
                            aNewName = aStartNodeName & "-" & aPipeNumJctNum
                        End If
                    ElseIf aCopyNum = 0 Then              'At the beginning of end pipe
                        aEndJctNum = PipeObj(aPipeIndex).UpstreamJctIndex
                        If aEndJctNum = 0 Then Continue For
                        aEndNodeName = JctObj(aEndJctNum).Name
                        aPipeNumJctNum = "J" & CStr(JctObj(aEndJctNum).Number)

                        'set end node of pipe first
                        If aStartNodeName <> ComponentData.JunctionTypeText(JctObj(aJctNum).JctType) AndAlso aEndNodeName <> ComponentData.JunctionTypeText(JctObj(aEndJctNum).JctType) Then            ' only one node is a junction node
                            aNewName = aStartNodeName & "-" & aEndNodeName
                        ElseIf aStartNodeName = ComponentData.JunctionTypeText(JctObj(aJctNum).JctType) AndAlso aEndNodeName = ComponentData.JunctionTypeText(JctObj(aEndJctNum).JctType) Then      ' both nodes are junctions
                            aNewName = aPipeNeighborJctNum & "-" & aPipeNumJctNum
                        ElseIf aStartNodeName = ComponentData.JunctionTypeText(JctObj(aJctNum).JctType) Then
                            aNewName = aPipeNeighborJctNum & "-" & aEndNodeName
                        ElseIf aEndNodeName = ComponentData.JunctionTypeText(JctObj(aEndJctNum).JctType) Then
                            aNewName = aStartNodeName & "-" & aPipeNumJctNum
                        End If
                    End If
                End If

                ' Other rows' names are gathered, with this row's own name blanked so it never
                ' counts as a clash. Renames made earlier in the loop are already in the grid, so
                ' later rows see them.
                If Not String.IsNullOrEmpty(aNewName) Then
                    'Check for duplicates
                    Dim aNames(.Rows - 1) As String
                    For i = 1 To .Rows - 1
                        If i = aFSRow Then
                            aNames(i) = ""
                        Else
                            aNames(i) = .get_TextMatrix(i, 2)
                        End If
                    Next
                    ' Exact matches raise the suffix base to 0. Names that start with the new name
                    ' and carry "(n)" raise it to n. With "Tank-J4" and "Tank-J4 (2)" present the
                    ' base is 2, so the row becomes "Tank-J4 (3)". With only "Tank-J4" present it
                    ' becomes "Tank-J4 (1)".
                    LastValidIndexFound = -1   '-1 means that no matches were found so no new index is required, otherwise it is an index number >=0

                    For i = 1 To .Rows - 1
                        If Not String.IsNullOrEmpty(aNames(i)) Then
                            If aNames(i) = aNewName Then
                                LastValidIndexFound = Maximum(LastValidIndexFound, 0)
                            ElseIf aNames(i).StartsWith(aNewName) Then  'just checking the names starts with this name (and not does it contain it)
                                If aNames(i).Contains("(") And aNames(i).Contains(")") Then
                                    Dim aParenthesisIndex As Integer = InStr(aNames(i), "(")
                                    NameStr = Mid(aNames(i), aParenthesisIndex + 1)
                                    Dim aCloseParenthesisIndex As Integer = InStr(NameStr, ")")
                                    NameStr = Strings.Left(NameStr, aCloseParenthesisIndex - 1)
                                    Dim TmpIdx = CInteger(NameStr, False)
                                    LastValidIndexFound = Maximum(LastValidIndexFound, TmpIdx)
                                End If
                            End If
                        End If
                    Next

                    If LastValidIndexFound <> -1 Then aNewName = aNewName & " (" & CStr(LastValidIndexFound + 1) & ")"

                    .set_TextMatrix(aFSRow, 2, aNewName)
                End If
            Next

            ' The name column is refitted after renaming.
            .AutoSizeCol(2, 20)
        End With

    End Sub

    ''' <summary>
    ''' Shows the row the Selected item will rename: the current row when it is a valid data row,
    ''' otherwise row 1, which matches the fallback in the menu handler. The menu opens just below
    ''' the button.
    ''' </summary>
    Private Sub BTN_Forces_GenerateName_Click(sender As Object, e As EventArgs) Handles BTN_Forces_GenerateName.Click
        Dim ss As Object = GRD_ForcePairs.Row
        If ss > 0 And ss < GRD_ForcePairs.Rows Then
            mUpdateSelected.Text = "Rename Row " & ss & " Using Start/End Junction Names"
        Else
            mUpdateSelected.Text = "Rename Row 1 Using Start/End Junction Names"
        End If
        mForces_GenerateNames.Show(sender, 0, DirectCast(sender, Button).Height)
    End Sub

#Region "Edit controls"

    'Node Names
    Private Sub GRD_ForcePairs_KeyDownEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_ForcePairs.KeyDownEdit
        ' The Right arrow moves to the next column during editing. In the last column it ends the
        ' edit in place.
        With GRD_ForcePairs
            If e.KeyCode = System.Windows.Forms.Keys.Right Then                                                                 'Right Arrow Key
                If e.Col < .Cols - 1 Then
                    .Select(e.Row, .Col + 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = System.Windows.Forms.Keys.Left Then                                                              'Left Arrow Key
                ' The Left arrow stops at the Name column and ends the edit there instead of
                ' moving into the earlier columns.
                If e.Col > ForceSetFields.Name Then
                    .Select(e.Row, .Col - 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' The control stays hidden, with Loadflag set, while existing force sets are cleaned up,
    ''' checked and matched to the pipe output stations.
    ''' </summary>
    Private Sub AS_ForcesUC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor

        If EXE_Mode Then On Error Resume Next

        Me.Visible = False
        Loadflag = True
        SetFormStyles(Me, 0)
        SetFonts(Me)

        'Clear all old forceSet tags
        ForceSetManager.ClearAllUnusedTags()

        'Check units and perform conversions if neccessary
        ForceSetManager.CheckForceSetsForProblems(False, True, True, True)

        ForceSetManager.CheckandUpdatePipeOutputStations()

        ' The swap button starts disabled. Adding rows enables it.
        BTN_SwapNodes.Enabled = False

        Cursor.Current = Cursors.Default

        Loadflag = False
        Me.Cursor = Cursors.Default
        Me.Visible = True
    End Sub

#End Region

    ''' <summary>
    ''' Returns False at the first checked row whose start and end use the same pipe tag and the
    ''' same text in the start and end length columns. The comparison is on text, so "10" and "10.0"
    ''' count as different.
    ''' </summary>
    Friend Function ForceSetsOK_xStream() As Boolean
        'xStream does not allow both start and end of pipe/jct locations to be the same location
        Dim i As Integer

        'Now we must ensure that the start knot and the start length and the end knot and the end length are not the same for all pipe pairs
        With GRD_ForcePairs
            For i = 1 To .Rows - 1
                ' Only rows whose RowData is positive are checked.
                If .RowData(i) > 0 Then      'row checked for use
                    If .get_TextMatrix(i, 4) = .get_TextMatrix(i, 7) And _
                       .get_TextMatrix(i, 5) = .get_TextMatrix(i, 8) Then
                        ShowMessage("Force Sets cannot have the same Start Pipe, Start Location and End Pipe, End Location. Try the Point Force Type to specify a single location.", MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                        Return False        'not OK
                    End If
                End If
            Next i
        End With
        Return True             'OK
    End Function

    ''' <summary>
    ''' Returns the two location choices as one string separated by "|".
    ''' </summary>
    Private Function LocationCombo() As String
        Return "Inlet|Outlet"
    End Function

End Class
