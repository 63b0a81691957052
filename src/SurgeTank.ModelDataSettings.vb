' Records which scenario supplied each group of surge-tank data, and manages the tank's
' junction-type model-data parameters, kept as a count plus an array used from index 1.
' MakeTempJctTypeMDSettings puts the current parameters into a temporary store.
' ResetJctTypeMDToTempSettings either discards that store or clears the live list and re-adds each
' stored item through SetJctTypeMDParam, so a snapshot must exist before a full reset.
' LoadJctTypeMDHeader writes grid column headings for one parameter number and advances a shared
' column counter, so repeated calls place parameters side by side. When EXE_Mode is set, each
' routine ignores runtime errors and goes on to the next statement.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class SurgeTank

    ''' <summary>
    ''' Maps a data slot number onto a position in mvarDataOrigin and stores the scenario name
    ''' there. Several slots share one position, so whichever of them is set last decides the
    ''' recorded origin for the whole group.
    ''' </summary>
    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)
        ' The error handler is installed only in EXE mode. Otherwise a failure, such as a position
        ' outside the array's bounds, reaches the caller.
        If EXE_Mode Then On Error Resume Next

        ' Slot numbers with no case (for example 0 or 62) leave mvarDataOrigin unchanged, and
        ' position 1 is never written by this routine. Positions grow with slot number only up to
        ' slot 33. After that, slots 34 to 54 use positions 25 to 30, while slots 55 and 56 go
        ' back to positions 23 and 24.
        Select Case SlotNumber
            Case 1 : mvarDataOrigin(2) = ScenarioName
            Case 2 : mvarDataOrigin(3) = ScenarioName
            Case 3, 4 : mvarDataOrigin(4) = ScenarioName
            Case 5, 6 : mvarDataOrigin(5) = ScenarioName
            Case 7, 8 : mvarDataOrigin(6) = ScenarioName
            Case 9 : mvarDataOrigin(7) = ScenarioName
            Case 10, 11 : mvarDataOrigin(8) = ScenarioName
            Case 12, 13 : mvarDataOrigin(9) = ScenarioName
            Case 14 : mvarDataOrigin(10) = ScenarioName
            Case 15 : mvarDataOrigin(11) = ScenarioName
            Case 16, 17 : mvarDataOrigin(12) = ScenarioName
            Case 18, 19 : mvarDataOrigin(13) = ScenarioName
            Case 20, 21 : mvarDataOrigin(14) = ScenarioName
            Case 22, 23 : mvarDataOrigin(15) = ScenarioName
            ' Slot 24 and slots 57 to 61 all write position 16. For example, calling with slot 59
            ' overwrites whatever slot 24 recorded.
            Case 24, 57 To 61 : mvarDataOrigin(16) = ScenarioName
            Case 25 : mvarDataOrigin(17) = ScenarioName
            Case 26, 27 : mvarDataOrigin(18) = ScenarioName
            Case 28 : mvarDataOrigin(19) = ScenarioName
            Case 29 : mvarDataOrigin(20) = ScenarioName
            Case 30 : mvarDataOrigin(21) = ScenarioName
            Case 31 To 33 : mvarDataOrigin(22) = ScenarioName
            ' Slot 34 skips positions 23 and 24, which are reserved for slots 55 and 56 further
            ' down.
            Case 34 : mvarDataOrigin(25) = ScenarioName
            Case 35 : mvarDataOrigin(26) = ScenarioName
            Case 36, 37 : mvarDataOrigin(27) = ScenarioName
            Case 38 : mvarDataOrigin(28) = ScenarioName
            ' Eight consecutive slots share one position here, and the same happens for slots 47
            ' to 54 on the next case.
            Case 39 To 46 : mvarDataOrigin(29) = ScenarioName
            Case 47 To 54 : mvarDataOrigin(30) = ScenarioName
            Case 55 : mvarDataOrigin(23) = ScenarioName
            Case 56 : mvarDataOrigin(24) = ScenarioName
        End Select

    End Sub

    ''' <summary>
    ''' Either throws away the temporary parameter store or rebuilds the live parameter list from
    ''' it. The full path expects MakeTempJctTypeMDSettings to have filled mvarMDStore beforehand.
    ''' </summary>
    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        Dim K As Integer

        If EXE_Mode Then On Error Resume Next

        ' With ClearTempOnly set, only the store is released and the live parameters stay exactly
        ' as they are.
        If ClearTempOnly Then
            mvarMDStore = Nothing
        Else
            ' The live list is emptied first, so afterwards it holds only what is re-added from
            ' the store below rather than a mix of old and stored entries.
            ClearAllJctTypeMDParams()

            With mvarMDStore
                ' The store is read from element 1 to NumElements. A store with no elements leaves
                ' the live list empty after the clear above.
                For K = 1 To .NumElements
                    ' Each stored item goes back through SetJctTypeMDParam with True as its second
                    ' argument, rather than being written straight into the array.
                    SetJctTypeMDParam(.Item(K), True)
                Next K
            End With

        End If

    End Sub
    ''' <summary>
    ''' Takes a snapshot of the live parameter list into mvarMDStore so ResetJctTypeMDToTempSettings
    ''' can restore it later.
    ''' </summary>
    Public Sub MakeTempJctTypeMDSettings()
        Dim K As Integer

        If EXE_Mode Then On Error Resume Next

        ' Replacing the store with a new DynamicArray means any earlier snapshot is discarded
        ' rather than extended. Two calls in a row keep only the second list.
        mvarMDStore = Nothing
        mvarMDStore = New DynamicArray

        ' Only positions 1 to mvarNumMDParameters are taken, so position 0 is never included. With
        ' a count of 0 the loop does not run and the store is left empty.
        For K = 1 To mvarNumMDParameters
            mvarMDStore.AddElement(mvarMDParameters(K), -1)
        Next K

    End Sub
    ''' <summary>
    ''' Empties the live parameter list by zeroing its count and resizing the array.
    ''' </summary>
    Public Sub ClearAllJctTypeMDParams()
        If EXE_Mode Then On Error Resume Next

        mvarNumMDParameters = 0
        ' ReDim without Preserve drops every stored entry and leaves indices 0 and 1. The zero
        ' count is what marks the list as empty for the loops that read it.
        ReDim mvarMDParameters(1)

    End Sub
    ''' <summary>
    ''' Writes the column heading or headings for one parameter number. GridCol is passed by
    ''' reference and is advanced once per column written, so on return it points at the last column
    ''' used. The next call therefore continues in the following column.
    ''' </summary>
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)
        Dim I As Integer

        If EXE_Mode Then On Error Resume Next

        ' Only .Col is set here, so each heading goes into whatever row the grid currently has
        ' selected. The caller must position the grid on the header row before calling.
        With LocalGrid

            ' A parameter number with no case writes nothing and returns GridCol unchanged. The
            ' cases are not in numeric order (107 and 110 come before 105), which does not affect
            ' which one is chosen.
            Select Case ParamNum
                Case 102 'Form or loss K at pipe-bubble or pipe-node boundary.
                    ' One heading column is written per pipe slot. For example, with
                    ' mvarMaxNumPipes = 3 and GridCol = 5 on entry, headings "(Pipe #1)" to "(Pipe
                    ' #3)" go into columns 6 to 8, and GridCol comes back as 8.
                    For I = 1 To mvarMaxNumPipes
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "(Pipe #" & I & ")" & vbCrLf & "K In, K Out"
                        ' Value columns mostly use RightBottom alignment and unit columns
                        ' LeftBottom, though the per-pipe K columns here use LeftBottom. Every
                        ' call passes the same row 1 and CenterTop arguments.
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    Next I
                Case 103 'Surge Tank junction pipe elevation change.
                    ' As with case 102, there is one column per pipe slot, but a single shared
                    ' units column follows them. Three pipes therefore take four columns in total.
                    For I = 1 To mvarMaxNumPipes
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "(Pipe #" & I & ")" & vbCrLf & "Elev. Delta"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    Next I
                    ' The units column is written once, after the loop, and not once per pipe.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Elev. Delta" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 104 'Surge Tank height.
                    ' Most single-value parameters that carry units take two columns: the value
                    ' first, then its units. Flags such as 107 and 110 take only one.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank" & vbCrLf & "Height"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank Height" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 107 'Flow restrictor flag.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Flow" & vbCrLf & "Restrictor"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 110 'Connector pipe flag for Header Bubble.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Connector" & vbCrLf & "Pipe"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 105 'Surge Tank Area.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank" & vbCrLf & "Area"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank Area" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 106 'Surge Tank free water surface pressure.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Surface" & vbCrLf & "Pressure"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Surface Pressure" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' Both discharge coefficients take a column each, with no units column after them.
                Case 108 'Loss discharge coefficients.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Cd" & vbCrLf & "Inflow"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Cd" & vbCrLf & "Outflow"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 109 'Flow Area.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Flow" & vbCrLf & "Area"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Flow Area" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 111 'Friction factor.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Friction" & vbCrLf & "Factor"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 112 'Pipe diameter.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pipe" & vbCrLf & "Diameter"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pipe Diam." & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 113 'Pipe area.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pipe" & vbCrLf & "Area"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pipe Area" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 114 'Pipe length.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pipe" & vbCrLf & "Length"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pipe Length" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 115 'Elevation change.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pipe Elev." & vbCrLf & "Change"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pipe Elev." & vbCrLf & "Change Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' This parameter takes five columns in a fixed order: check-valve flag, Cv,
                ' opening pressure difference, its units, and the initial valve state.
                Case 116 'One-way tank (Check Valve Flag, Cv, ...
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "One-Way Tank -" & vbCrLf & "Check Valve"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Check Valve" & vbCrLf & "Cv"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Opening Delta" & vbCrLf & "Pressure"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Opening Delta" & vbCrLf & "Pressure Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Initial Check" & vbCrLf & "Valve State"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 117 'Dipping tube.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Dipping Tube"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 118 'Dipping tube bottom.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Dipping Tube" & vbCrLf & "Bottom"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Dipping Tube" & vbCrLf & "Bottom Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' Cases 119 to 130 each take one column, except 122, which adds a units column
                ' after the reference liquid height.
                Case 119
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Polytropic" & vbCrLf & "Constant"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 120
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank Area/Volume" & vbCrLf & "Type"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 121
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank Variable" & vbCrLf & "Volume Data"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 122
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbCrLf & "Liquid Ht."
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbCrLf & "Liquid Ht. Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 123
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "First Transient" & vbCrLf & "Data Exists"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 124
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Second Transient" & vbCrLf & "Data Exists"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' Cases 129 and 130 sit between 124 and 125. Position in the Select has no effect,
                ' because each number matches at most one case.
                Case 129
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "First" & vbCrLf & "Event"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 130
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Second" & vbCrLf & "Event"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 125
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Absolute" & vbCrLf & "Transient Data"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 126 'Transient Special Condition.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Transient" & vbCrLf & "Special Condition"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case 127 'Repeat transient.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Repeat" & vbCrLf & "Transient"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' This case writes a single column, so GridCol advances by exactly one.
                Case 128 'Transient start/end.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Transient" & vbCrLf & "Start"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
            End Select
        End With

    End Sub

End Class
