' Builds the header captions of a C1FlexGrid for the model-data parameters of a tank junction, and
' keeps this object's list of those parameters in step with a shared tank instance.
' LoadJctTypeMDHeader is called once per parameter code with a running column index that it
' advances ByRef, so repeated calls lay the headers out from left to right.
' ClearAllJctTypeMDParams empties the list held in mvarNumMDParameters and mvarMDParameters, and
' TransferMDSettings refills both from AllJctTypeObj.JTank. The header layout and the parameter
' list are separate paths: the header method reads mvarMaxNumPipes but neither of the two list
' fields.
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid
Partial Friend Class Tank

    ''' <summary>
    ''' Writes the caption for one parameter code and sets the alignment of each new column. GridCol
    ''' comes in as the last column already used and goes out as the last column written, so passing
    ''' the same variable to each call in turn places headers side by side. Only .Col is changed
    ''' here, so captions land in whatever row the caller left selected. Most codes write a value
    ''' column and, when the value carries units, a second units column, so GridCol usually grows by
    ''' one or two.
    ''' </summary>
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)
        ' With EXE_Mode set, a failing statement is skipped and the next one runs, so a bad column
        ' index leaves GridCol advanced with no caption written; otherwise the error reaches the
        ' caller.
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim PipeNum As Integer

        With LocalGrid
            ' A code with no matching Case writes nothing and returns GridCol unchanged, as do the
            ' transient codes 121 to 129 while transient features are hidden, so a caller that
            ' sizes the grid ahead has to count columns the same way.
            Select Case ParamNum

                ' The value column is aligned RightBottom and its units column LeftBottom; every
                ' two-column case below follows this pair, each passing 1 and CenterTop as the
                ' other arguments and setting the fixed-cell alignment to centre-top.
                Case 103 'GRID_COL_SURGE_SURFPRES 'surface pressure
                    GridCol = GridCol + 1
                    ' Setting .Col picks the target column, and .Text then writes to the cell at
                    ' that column in the currently selected row.
                    .Col = GridCol : .Text = "Surface" & vbCrLf & "Pressure"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Surface" & vbCrLf & "Pressure Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                Case 114 ' JCT_MODEL
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Tank Model"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                Case 115 'tank elevation
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Liquid Elev."
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Liquid Elev." & vbCrLf & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                ' The fluid column has no units column and takes LeftBottom, the alignment used
                ' elsewhere for unit columns.
                Case 110 'global fluid variable
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Fluid"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                Case 116 'this paramter is not saved
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Known Parameters" & vbCrLf & "Initially"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                Case 117 'tank bottom elevation
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Tank Bottom" & vbCrLf & "Elev."
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Tank Bottom" & vbCrLf & "Elev. Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                Case 118 'tank height
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Tank Height"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Tank Height" & vbCrLf & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                Case 119 'tank area
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Tank Area"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Tank Area" & vbCrLf & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                Case 120 'polytropic constant
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Polytropic" & vbCrLf & "Constant"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                Case 130 'maximum pressure
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Max Pressure"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Max Pressure" & vbCrLf & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                Case 131 'minimum pressure
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Min Pressure"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Min Pressure" & vbCrLf & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                Case 104  'density
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Density"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Density" & vbCrLf & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                Case 134 'boolean variable, update density with temperature
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Update Dens. With Temp."
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                Case 105  'temperature
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Temperature"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Temperature" & vbCrLf & "Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                ' Energy and concentration take CenterBottom, the same as the depth-as-elevation
                ' and sizing-level columns further down.
                Case 106  'energy
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Balance" & vbCrLf & "Energy"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                Case 107  'concentration
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Balance" & vbCrLf & "Concentration"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                ' Writes one column per pipe slot from 1 to mvarMaxNumPipes, each captioned with
                ' its pipe number, and no shared units column. For example, with mvarMaxNumPipes =
                ' 3 and GridCol entering as 5, columns 6, 7 and 8 are written and GridCol returns
                ' as 8. A value of 0 or less skips the loop and adds no column.
                Case 108 'inlet and outlet resistance for pipes
                    For PipeNum = 1 To mvarMaxNumPipes
                        GridCol = GridCol + 1
                        .Col = GridCol : .Text = "(Pipe #" & ToSTR(PipeNum) & ")" & vbCrLf & "K In, K Out"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    Next PipeNum

                ' Writes the same per-pipe columns as code 108, right-aligned, followed by one
                ' units column shared by all pipes. With three pipes and GridCol entering as 5,
                ' the pipes fill columns 6 to 8, the units caption goes in 9, and GridCol returns
                ' as 9. With mvarMaxNumPipes at 0, only the units column is added.
                Case 109 'depth for atmospheric tanks
                    For PipeNum = 1 To mvarMaxNumPipes
                        GridCol = GridCol + 1
                        .Col = GridCol : .Text = "(Pipe #" & ToSTR(PipeNum) & ")" & vbCrLf & "Depth/Elev."
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    Next PipeNum
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Pipe Depth/" & vbCrLf & "Elev. Units"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                Case 111 'is depth entered as elevation?
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Depth As" & vbCrLf & "Elevation"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                ' Each transient code from 121 to 129 adds its column only while
                ' ComponentData.ShowTransientFeatures is true, so turning that flag off moves
                ' every later header one column left for each hidden code.
                Case 121 'is the component transient
                    If ComponentData.ShowTransientFeatures Then
                        GridCol = GridCol + 1
                        .Col = GridCol : .Text = "Transient" & vbCrLf & "Model"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    End If

                Case 122 'first transient data exists
                    If ComponentData.ShowTransientFeatures Then
                        GridCol = GridCol + 1
                        .Col = GridCol : .Text = "First Transient" & vbCrLf & "Data Exists"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    End If

                Case 123 'second transient data exists
                    If ComponentData.ShowTransientFeatures Then
                        GridCol = GridCol + 1
                        .Col = GridCol : .Text = "Second Transient" & vbCrLf & "Data Exists"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    End If

                Case 124 'is transient data absolute?
                    If ComponentData.ShowTransientFeatures Then
                        GridCol = GridCol + 1
                        .Col = GridCol : .Text = "Absolute" & vbCrLf & "Transient Data"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    End If

                Case 125 'special condition for transient?
                    If ComponentData.ShowTransientFeatures Then
                        GridCol = GridCol + 1
                        .Col = GridCol : .Text = "Transient" & vbCrLf & "Special Condition"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    End If

                Case 126 'repeat events for transient
                    If ComponentData.ShowTransientFeatures Then
                        GridCol = GridCol + 1
                        .Col = GridCol : .Text = "Repeat" & vbCrLf & "Transient"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    End If

                Case 127 'start time
                    If ComponentData.ShowTransientFeatures Then
                        GridCol = GridCol + 1
                        .Col = GridCol : .Text = "Transient" & vbCrLf & "Start"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    End If

                Case 128 'first event
                    If ComponentData.ShowTransientFeatures Then
                        GridCol = GridCol + 1
                        .Col = GridCol : .Text = "First" & vbCrLf & "Event"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    End If

                Case 129 'second event
                    If ComponentData.ShowTransientFeatures Then
                        GridCol = GridCol + 1
                        .Col = GridCol : .Text = "Second" & vbCrLf & "Event"
                        CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop
                    End If

                Case 112 'sizing level
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Sizing" & vbCrLf & "Level"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

                Case 113 'fitting loss method for combo
                    GridCol = GridCol + 1
                    .Col = GridCol : .Text = "Jct. Cost" & vbCrLf & "Library"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .FixedAlignment(GridCol) = AlignmentSettings.flexAlignCenterTop

            End Select
        End With

    End Sub
    ''' <summary>
    ''' Empties the model-data parameter list: the count goes to 0 and the array is recreated
    ''' without Preserve, dropping every stored entry. ReDim with bound 1 leaves slots 0 and 1, so
    ''' the array stays non-empty even with a zero count, and a loop from 1 to the count does not
    ''' touch it.
    ''' </summary>
    Public Sub ClearAllJctTypeMDParams()
        If EXE_Mode Then
            On Error Resume Next
        End If

        mvarNumMDParameters = 0
        ReDim mvarMDParameters(1)

    End Sub
    ''' <summary>
    ''' Replaces this object's parameter list with the one held by the shared tank
    ''' AllJctTypeObj.JTank. The count is copied first, the array is resized to that count, and each
    ''' entry from 1 up is read through MDParam. Any entries this object held before are discarded
    ''' by the ReDim.
    ''' </summary>
    Public Sub TransferMDSettings()

        ' With EXE_Mode set, a failing read is skipped and the loop moves on, leaving that slot at
        ' its default value; otherwise the error reaches the caller.
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim ParamCount As Integer
        Dim MDSettings As Tank

        ' Tank is a class, so this takes a reference to the shared instance rather than a copy;
        ' nothing below writes to it.
        MDSettings = AllJctTypeObj.JTank

        mvarNumMDParameters = MDSettings.NumMDParams
        ' The upper bound equals the count so that the 1-based loop fits; slot 0 is left unused.
        ' For example, NumMDParams = 4 gives slots 0 to 4, with 1 to 4 filled. A count of 0 gives
        ' a one-slot array and skips the loop.
        ReDim mvarMDParameters(mvarNumMDParameters)

        ' The source list is read by index from 1 to the count, matching the bounds used for this
        ' object's array.
        For ParamCount = 1 To mvarNumMDParameters
            mvarMDParameters(ParamCount) = MDSettings.MDParam(ParamCount)
        Next ParamCount

        ' Clears only the local reference; the shared JTank object itself is left as it was.
        MDSettings = Nothing

    End Sub


End Class
