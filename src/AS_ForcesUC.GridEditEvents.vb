Imports C1.Win.C1FlexGrid.Classic

Partial Public Class AS_ForcesUC
    Inherits System.Windows.Forms.UserControl

#Region "Force Set Variables"

#End Region

#Region "Force Set Editing Event Handlers"

    ''' <summary>
    ''' Row 0 and column 0 are fixed headers. Columns 6 and 9 are derived station text and are
    ''' filled only by code.
    ''' </summary>
    Private Sub GRD_ForcePairs_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_ForcePairs.BeforeEdit    'Before Edit Grid Cell Event
        '    ---------------------------------------------------------
        '    Force Pair Grid Before Edit Event Handler
        '    ---------------------------------------------------------
        If e.Row = 0 Or e.Col = 0 Then 'cant edit the fixed row or col
            e.Cancel = True
        ElseIf CellEditable(e.Row, e.Col) = False Then 'cant edit where we have blocked editing
            e.Cancel = True
        Else
            Dim Msg As String
            ' A negative RowData marks a force set whose pipes are missing from the current
            ' scenario. Every edit of such a row is cancelled.
            If GRD_ForcePairs.RowData(e.Row) < 0 Then
                Msg = "This force set has pipes which do not exist in the current scenario. It can only be edited in scenarios where the pipes exist."
                e.Cancel = True
            Else

                With GRD_ForcePairs
                    ' Cleared first so a list built for one column never carries over to a
                    ' plain-text column such as 2, 11 or 12.
                    .ComboList = ""
                    Select Case e.Col
                        Case 1
                            Exit Sub
                        Case 2
                            ' editable: use combo box for data entry
                        Case 3
                            ' editable: use combo box for data entry
                            .ComboList = NodeTypeCombo() 'put Close up on combo list.
                        Case 4
                            ' editable: use combo box for data entry, but must create dropdown
                            ' whenever the table is shown
                            .ComboList = PipeListCombo(True) 'put Close up on combo list.
                        Case 6
                            ' not editable, derived from pipe number = set by code
                            e.Cancel = True
                            Exit Sub
                        Case 7
                            ' editable: use combo box for data entry, but must create dropdown
                            ' whenever the table is shown
                            .ComboList = PipeListCombo(True) 'put Close up on combo list.
                        Case 9
                            ' not editable, derived from pipe number = set by code
                            e.Cancel = True
                            Exit Sub
                        Case 11
                        Case 12
                    End Select
                End With
            End If 'end if the pipes exist
        End If 'end check if the row is 0 or we are blocked.
    End Sub    ' BeforeEdit

    Private Sub GRD_ForcePairs_ComboCloseUp(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_ForcePairs.ComboCloseUp
        '    ---------------------------------------------------------
        '    Force Pair Grid Combo Close Up Event Handler
        '    ---------------------------------------------------------
        Dim StartPipeIndex As Integer
        Dim StartPipeNumber, EndPipeNumber As String
        Dim MinStation, ClosestStation, PipeLength, EndStation, Temp As Single
        Dim NearestStation As Integer
        Dim AmbientPressure As Pipe_Mod.ForceSetAmbientPressureRefEnum = Pipe_Mod.ForceSetAmbientPressureRefEnum.ATMOSPHERIC_PRESSURE
        With GRD_ForcePairs
            ' A negative index means no list item was chosen, so nothing in the row changes.
            If .ComboIndex < 0 Then Exit Sub
            'save the original pipe number from the drop down list (1, 2, 3, etc..)
            ' to the description format (##) format, and save as the ClosestStation Length.
            Select Case e.Col
                Case 4, 7
                    ' set the start and end pipe number tags
                    If PreviousPipe = .ComboIndex Then
                        'do nothing: no change
                        Exit Sub
                    End If
                    ' The chosen pipe is written into the cell before it is read back and parsed.
                    ' The station lookups below need the new pipe, not the old one.
                    .TextMatrix(e.Row, e.Col) = .EditText
                    StartPipeNumber = .TextMatrix(e.Row, e.Col)

                    ' The typed pipe number is a tag. It is mapped to an index into PipeObj, which
                    ' the station code below uses.
                    StartPipeIndex = PipeIndexFromTag(CommonNumbers.CInteger(StartPipeNumber, False))

                Case 3
                    ' set the status, then have to override the End Pipe No if the status is 'degenerate' to equal the Start Pipe No
                    ' also, since Start and End stations are always grayed out, go ahead and set their 
                    ' values here.
                    .TextMatrix(e.Row, e.Col) = .ComboItem(.ComboIndex)
                    ' Types 0 and 2, and types 3 and 4, work on a single pipe. The end pipe is
                    ' forced to the start pipe, and the end length is set to the pipe's full
                    ' length. Types 3 and 4 also refill the ambient pressure.
                    Select Case .ComboIndex
                        Case 0, 2
                            .TextMatrix(e.Row, 11) = "" ' clear anything here
                            .TextMatrix(e.Row, 12) = "" ' clear anything here
                            .TextMatrix(e.Row, 7) = .TextMatrix(e.Row, 4)
                            StartPipeIndex = PipeIndexFromTag(CommonNumbers.CInteger(.TextMatrix(e.Row, 7), False))
                            PipeLength = PipeObj(StartPipeIndex).LengthTotalFeet
                            ' Lengths are kept in feet and shown in the selected units. For
                            ' example, a 100 ft pipe shown in meters gives 100 * 0.3048 = 30.48.
                            Temp = PipeLength * GetConversionFactor(0, "feet", CMB_LengthUnits.Text)
                            .TextMatrix(e.Row, 8) = Temp
                            EndStation = PipeObj(StartPipeIndex).LengthTotalFeet
                            FindClosestPipeStation(StartPipeIndex, EndStation, NearestStation, PipeLength)
                            Temp = PipeLength * GetConversionFactor(0, "feet", CMB_LengthUnits.Text)
                            ' Station cells read as "station (length)", for example "3 (30.48)",
                            ' where the length is the station's position in display units.
                            .TextMatrix(e.Row, 9) = NearestStation & " (" & CommonStrings.FormatStandard(CStr(Temp), False) & ")"
                        Case 3, 4
                            .TextMatrix(e.Row, 11) = "" ' clear anything here
                            .TextMatrix(e.Row, 12) = "" ' clear anything here
                            .TextMatrix(e.Row, 7) = .TextMatrix(e.Row, 4)
                            StartPipeIndex = PipeIndexFromTag(CommonNumbers.CInteger(.TextMatrix(e.Row, 7), False))
                            PipeLength = PipeObj(StartPipeIndex).LengthTotalFeet
                            Temp = PipeLength * GetConversionFactor(0, "feet", CMB_LengthUnits.Text)
                            .TextMatrix(e.Row, 8) = Temp
                            EndStation = PipeObj(StartPipeIndex).LengthTotalFeet
                            FindClosestPipeStation(StartPipeIndex, EndStation, NearestStation, PipeLength)
                            Temp = PipeLength * GetConversionFactor(0, "feet", CMB_LengthUnits.Text)
                            .TextMatrix(e.Row, 9) = NearestStation & " (" & CommonStrings.FormatStandard(CStr(Temp), False) & ")"

                            ' handle the ambient pressures, because they dont exist for end condition start nodes.
                            If OPT_AmbientPressure_Atmospheric.Checked Then
                                .TextMatrix(e.Row, 11) = ConvertPressure(ComponentData.SystemData.AmbientPressure, ComponentData.SystemData.AmbientPressureUnits, CMB_AmbientPressureUnits.Text, -1)
                            ElseIf OPT_AmbientPressure_User.Checked Then
                                ' With a user-specified reference, 1 atm is filled in only as a
                                ' placeholder, converted to the selected units.
                                .TextMatrix(e.Row, 11) = ConvertPressure(1, "atm", CMB_AmbientPressureUnits.Text, -1) ' this value does not matter - end condition flow rate = 0 (sealed)
                            End If

                        ' This type has no end pipe, so end pipe, end length and end station
                        ' (columns 7 to 9) are blanked.
                        Case 1
                            ' remove end items from the grid because ther is nothing typed in any of these cells, so 
                            ' take them out of grid.
                            .Select(e.Row, 7, e.Row, 9)
                            .Clear(ClearWhereSettings.flexClearSelection, ClearWhatSettings.flexClearText)

                            If OPT_AmbientPressure_Atmospheric.Checked Then
                                .TextMatrix(e.Row, 11) = ConvertPressure(ComponentData.SystemData.AmbientPressure, ComponentData.SystemData.AmbientPressureUnits, CMB_AmbientPressureUnits.Text, -1)
                            ElseIf OPT_AmbientPressure_User.Checked Then
                                .TextMatrix(e.Row, 11) = ConvertPressure(1, "atm", CMB_AmbientPressureUnits.Text, -1) ' this value does not matter - end condition flow rate = 0 (sealed)
                            End If

                    End Select
                    .TextMatrix(e.Row, 10) = "N/A"
                    SetForceSetGridColors(e.Row)

                    If OPT_AmbientPressure_Atmospheric.Checked Then
                        AmbientPressure = Pipe_Mod.ForceSetAmbientPressureRefEnum.ATMOSPHERIC_PRESSURE
                    ElseIf OPT_AmbientPressure_User.Checked Then
                        AmbientPressure = Pipe_Mod.ForceSetAmbientPressureRefEnum.USER_SPECIFIED_PRESSURE
                    End If
                    ' The grid is resized after any node-type change because the ambient pressure
                    ' reference changes which columns are needed.
                    ForceSetManager.SizeForcePairGrid(GRD_ForcePairs, AmbientPressure)

            End Select

            Select Case e.Col
                ' A new start pipe resets the start length to 0 and the start station to the
                ' station nearest the pipe inlet.
                Case 4
                    ' set the closest station temporarily to the start/min station (car.xls: pg 1 line 8)
                    .TextMatrix(e.Row, 5) = "0"

                    MinStation = 0
                    FindClosestPipeStation(StartPipeIndex, MinStation, NearestStation, Temp)
                    Dim BB As Single = Temp * GetConversionFactor(0, "feet", CMB_LengthUnits.Text)
                    .TextMatrix(e.Row, 6) = NearestStation & " (" & CommonStrings.FormatStandard(CStr(BB), False) & ")"

                ' A new end pipe sets the end length to the full pipe length and the end station
                ' to the station nearest the pipe outlet.
                Case 7
                    ' set the closest station temporarily to the start/min station (car.xls: pg 1 line 8)
                    EndStation = PipeObj(StartPipeIndex).LengthTotalFeet
                    Temp = EndStation * GetConversionFactor(0, "feet", CMB_LengthUnits.Text)
                    ' EndPipeNumber holds the converted end length as text here, not a pipe
                    ' number.
                    EndPipeNumber = Temp ' initialize closest station calc (car.xls: Pg 1 line 9c)
                    .TextMatrix(e.Row, 8) = EndPipeNumber

                    FindClosestPipeStation(StartPipeIndex, EndStation, NearestStation, ClosestStation)
                    Temp = ClosestStation * GetConversionFactor(0, "feet", CMB_LengthUnits.Text)
                    .TextMatrix(e.Row, 9) = NearestStation & " (" & CommonStrings.FormatStandard(CStr(Temp), False) & ")"

            End Select
            ' this will reset the changes made in the mouse select: it puts the select cell "back" into the original state
            .Select(e.Row, e.Col)
        End With    ' .GRD_ForcePairs
    End Sub    ' ComboCloseUp

    Private Sub GRD_ForcePairs_ComboDropDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_ForcePairs.ComboDropDown
        '    ---------------------------------------------------------
        '    Force Pair Grid Combo Drop Down Event Handler
        '    ---------------------------------------------------------


        With GRD_ForcePairs
            ' Only the pipe columns need the starting index, for the no-change test in
            ' ComboCloseUp.
            If .ComboIndex >= 0 Then
                Select Case e.Col
                    Case 4, 7
                        PreviousPipe = .ComboIndex
                    Case Else
                        ' no action 
                End Select
            Else
                PreviousPipe = -1
            End If
        End With
    End Sub    ' GRD_ForcePairs_ComboDropDown

    Private Sub GRD_ForcePairs_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GRD_ForcePairs.MouseDown
        '    ---------------------------------------------------------
        '    Force Pair Grid Mouse Down Event Handler
        '    ---------------------------------------------------------
        Dim PipeIndex, R, C As Integer
        ' In EXE mode, errors in this handler are skipped so a click never stops the form.
        ' Otherwise they are raised.
        If GlobalDeclarations.EXE_Mode Then On Error Resume Next

        ' Only the header row exists, so there is nothing to move, swap or show.
        If GRD_ForcePairs.Rows <= 1 Then
            ' do nothing for no data
            Exit Sub
        End If
        ' get row and col
        C = CommonControls.GridColForX(GRD_ForcePairs, e.X)
        R = CommonControls.GridRowForY(GRD_ForcePairs, e.Y)
        With GRD_ForcePairs
            ' handle enabling and disabling move buttons
            If R = 1 Then
                BTN_MoveForceSet_Up.Enabled = False
                BTN_MoveForceSet_Down.Enabled = (R < .Rows - 1)
            ElseIf R = .Rows - 1 Then
                BTN_MoveForceSet_Up.Enabled = True
                BTN_MoveForceSet_Down.Enabled = False
            ElseIf (R > 1 And R < .Rows - 1) Then
                BTN_MoveForceSet_Up.Enabled = True
                BTN_MoveForceSet_Down.Enabled = True
            Else
                BTN_MoveForceSet_Up.Enabled = False
                BTN_MoveForceSet_Down.Enabled = False
            End If
            ' swapnodes button:
            If R > 0 Then
                ' Swapping nodes applies only to the two Difference node types.
                If .Cell(CellPropertySettings.flexcpText, R, 3) = "Difference" Then
                    BTN_SwapNodes.Enabled = True
                ElseIf .Cell(CellPropertySettings.flexcpText, R, 3) = "Difference (3+ Pipes)" Then
                    BTN_SwapNodes.Enabled = True
                Else
                    BTN_SwapNodes.Enabled = False
                End If
            End If
        End With    ' GRD_ForcePairs
        ' handle enabling and disabling setToEnd Length button:
        Select Case C
            ' Set-to-end applies only to the start and end length columns.
            Case 5
                If GRD_ForcePairs.Rows > 1 Then BTN_SetToEndLength.Enabled = True
            Case 8
                If GRD_ForcePairs.Rows > 1 Then BTN_SetToEndLength.Enabled = True
            Case Else
                BTN_SetToEndLength.Enabled = False
        End Select
        ' handle the right mouse button in selecting pipe
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If R = 0 Then Exit Sub
            ' only populate the few pipes where we have a combo list defined for the grid 
            If C = 4 Or C = 7 Then
                PipeIndex = PipeIndexFromTag(CommonNumbers.CInteger((GRD_ForcePairs.TextMatrix(R, C)), False))
                If PipeIndex <= 0 Then Exit Sub
            Else
                Exit Sub
            End If

            globalToolTipShow(PipeObj(PipeIndex), GRD_ForcePairs, PopUpConstants.popupSelectData, False)
        End If
    End Sub    ' GRD_ForcePairs_MouseDown


    Private Sub GRD_ForcePairs_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GRD_ForcePairs.MouseUp
        ' Hides the pipe popup opened by a right-click in MouseDown.
        globalToolTip.Hide()

    End Sub


    ''' <summary>
    ''' A cancelled edit keeps the cell in edit mode with the bad text, so the user must correct it
    ''' or escape.
    ''' </summary>
    Private Sub GRD_ForcePairs_ValidateEdit(sender As Object, e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_ForcePairs.ValidateEdit
        ' This event handles all of the data checking for the force sets. It is NOT triggered in the AFTGrid,
        ' but instead every time a cell leaves the edit mode.
        Dim Msg As String
        Dim i As Integer
        Dim result As Double
        With GRD_ForcePairs
            Select Case e.Col
                Case 2
                    ' just check to see whether the force set name has been chosen before, that's all
                    For i = 1 To (.Rows - 1)
                        If i = e.Row Then
                            ' do nothing
                        Else
                            If .TextMatrix(i, 2) = .EditText Then
                                Msg = "Force Set Name must be unique. Please select a different Force Set Name."
                                ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
                                e.Cancel = True
                                Exit Sub
                            End If
                        End If
                    Next
                Case 5, 8
                    ' check for a real number greater greater than zero. If yes, then proceed:
                    ' is the user deleting the input? Or, is it a number?
                    If String.IsNullOrEmpty(.EditText) = True Then
                        .EditText = "0.0"
                    ElseIf Double.TryParse(.EditText, result) = False Then
                        Msg = "Only real numbers are allowed for the length. Please enter a new length."
                        ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
                        e.Cancel = True
                        Exit Sub
                    ElseIf CommonNumbers.CSingle(.EditText, False, False) < 0 And (e.Col = 5 Or e.Col = 8) Then
                        Msg = "The length cannot be negative. Please enter a new length."
                        ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
                        e.Cancel = True
                        Exit Sub

                    End If
                    If e.Col = 8 Then
                        ' This check runs only when the start and end pipe numbers are the same.
                        ' For Difference and Point types, the end length may not be below the
                        ' start length. Equal lengths pass, and a blank length counts as 0.
                        If CommonNumbers.CInteger(.Cell(CellPropertySettings.flexcpText, e.Row, 4), False) = CommonNumbers.CInteger(.Cell(CellPropertySettings.flexcpText, e.Row, 7), False) Then
                            Dim StartPipeUserLength, EndPipeUserLength As Single
                            If .Cell(CellPropertySettings.flexcpText, e.Row, 5) <> "" Then
                                StartPipeUserLength = CommonNumbers.CSingle(.Cell(CellPropertySettings.flexcpText, e.Row, 5), False, False)
                            Else
                                StartPipeUserLength = 0
                            End If
                            If .EditText <> "" Then
                                EndPipeUserLength = CommonNumbers.CSingle(.EditText, False, False)
                            Else
                                EndPipeUserLength = 0
                            End If

                            Dim LengthError As Boolean = False
                            Select Case CStr(.Cell(CellPropertySettings.flexcpText, e.Row, 3))
                                Case "Difference", "Point"
                                    If StartPipeUserLength > EndPipeUserLength Then
                                        LengthError = True
                                    End If
                                Case Else
                                    LengthError = False
                            End Select
                            If LengthError = True Then
                                Msg = "End Length must be greater than Start Length."
                                ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
                                e.Cancel = True
                                ErrorsExist = True
                            Else
                                e.Cancel = False
                                ErrorsExist = False
                            End If
                        End If

                    End If

                ' An empty or non-numeric value is rejected. The sign is not checked here.
                Case 11
                    ' check for a real number, positive
                    If Double.TryParse(.EditText, result) = False Then
                        Msg = "Only real numbers are allowed for the ambient pressure. Please enter a new ambient pressure."
                        ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
                        e.Cancel = True
                        Exit Sub
                    End If
                Case 14, 15, 16
                    ' check for a real number
                    If .EditText <> "" Then
                        If Double.TryParse(.EditText, result) = False Then
                            Msg = "Only real numbers are allowed for the force unit vector coordinates. Please enter a new coordinate value."
                            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
                            e.Cancel = True
                            Exit Sub
                        End If
                    End If

                Case 12
                    ' check for a real number, positive. cannot be zero or negative
                    If Double.TryParse(.EditText, result) = False Then
                        Msg = "Only real numbers are allowed for the exit area. Please enter a new exit area."
                        ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
                        e.Cancel = True
                        Exit Sub
                    ElseIf CommonNumbers.CSingle(.EditText, False, False) <= 0 And e.Col = 12 Then
                        Msg = "The Exit Area must be greater than zero. Please enter a new area."
                        ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
                        e.Cancel = True
                        Exit Sub
                    Else
                        e.Cancel = False
                    End If

            End Select

        End With

    End Sub

#End Region

End Class
