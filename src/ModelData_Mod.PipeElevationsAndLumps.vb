Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid
Imports DevExpress.XtraTab
Imports Header
Imports System.Linq

Imports EGIS.ShapeFileLib
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.compatibility
Imports C1.Win.C1Command
Imports Northwoods.Go
Imports System.Windows.Forms.DataVisualization.Charting
Imports DevExpress

Partial Module ModelData_Mod

  Private Sub FillOrHidePipeElevations()
    If EXE_Mode Then On Error Resume Next

    Dim k As Integer, i As Integer, PipeIndex As Integer
    Dim NumEntries As Integer = 0
    Dim TempStr As String
    Dim PipeSeg As Single
    Dim PipeInputTabExists As Boolean
    Dim TempTabPage As AFTTabPage

    FORMInput.GRD_PipeElevation.Visible = False
    With FORMInput.GRD_PipeElevation
      ' Resetting to one row clears the previous fill but keeps the header row.
      .Rows = 1
      .Cols = 4

      'Disable tab page if no pipes have lumped elevations
      With FORMInput.TAB_MDPipes
        If .TabPages.Contains(.TabPageFromKey("Pipe_Elevations")) Then
          PipeInputTabExists = True
        Else
          PipeInputTabExists = False
        End If
      End With

      If Not MDPref.PipeElevStyle = CommonConstants.dontshowElev And Not PipeInputTabExists Then
        'add to tab control
        TempTabPage = New AFTTabPage
        With TempTabPage
          .Name = "Pipe_Elevations"
          .Text = "Pipe Elevations"
          .Tag = CommonStrings.ToSTR(TAB_INPUT_PIPEELEV)
          .Padding = New System.Windows.Forms.Padding(8)
          .Controls.Add(FORMInput.GRD_PipeElevation)
          .BackColor = System.Drawing.SystemColors.Control
        End With
        FORMInput.TAB_MDPipes.TabPages.Add(TempTabPage)
        PipeInputTabExists = True
        FORMInput.GRD_PipeElevation.Visible = True
      ElseIf Not MDPref.PipeElevStyle = CommonConstants.dontshowElev And PipeInputTabExists Then
        FORMInput.GRD_PipeElevation.Visible = True
      ElseIf (MDPref.PipeElevStyle = CommonConstants.dontshowElev Or MaxPipeIndex = 0) And PipeInputTabExists Then
        'remove from tab control
        CommonControls.RemoveTabFromTabStrip(FORMInput.TAB_MDPipes, "Pipe_Elevations")
        FORMInput.GRD_PipeElevation.Visible = False
        Exit Sub
      End If

      .Dock = System.Windows.Forms.DockStyle.Fill
      .InitAFTGrid(FORMInput.Name, True)

      'Fill or hide pipe elevations

      For PipeIndex = 1 To MaxPipeIndex
        ' The sorted list is zero-based and must hold at least MaxPipeIndex entries.
        k = PipeSortedListForInput.Values(PipeIndex - 1)

        If PipeObj(k).ShowInModelData Then
          Dim ShowPipeElev As Boolean = False

          Select Case MDPref.PipeElevStyle
            Case CommonConstants.showlumpedPipeElev
              If PipeObj(k).NumLengthSegments > 1 Then
                ShowPipeElev = True
              End If

            Case CommonConstants.showallLumpedPipeElev
              ' A single-segment pipe is also listed when its end elevation differs from its begin
              ' elevation.
              If PipeObj(k).NumLengthSegments > 1 Or PipeObj(k).BeginElevation <> PipeObj(k).LengthSegmentEndElev(PipeObj(k).NumLengthSegments) Then
                ShowPipeElev = True
              End If

            Case CommonConstants.showallPipeElev
              ShowPipeElev = True
          End Select

          If ShowPipeElev Then
            NumEntries = NumEntries + 1
            ' Header captions are written only for the first listed pipe. Each later pipe instead
            ' draws a border under the previous pipe's last row.
            If NumEntries = 1 Then
              .TextMatrix(0, 1) = "Length" & vbCrLf & "Along Pipe"
              .TextMatrix(0, 2) = "Length" & vbCrLf & "of Segement"
              .TextMatrix(0, 3) = "Elevation" & vbCrLf
              .RowHeight(0) = 29
            Else
              .DrawBottomBorder(.Rows - 1, 0, .Rows - 1, .Cols - 1, 1)
            End If
            TempStr = PipeObj(k).NumberAndName(True, 1, True)

            TempStr = TempStr & vbTab & "(" & PipeObj(k).LengthUnits & ")"
            TempStr = TempStr & vbTab & "(" & PipeObj(k).LengthUnits & ")"
            TempStr = TempStr & vbTab & "(" & PipeObj(k).ElevationUnits & ")"
            .AddItem(TempStr)
            .InitCellDataStructForRow(.Rows - 1)

            TempStr = ""
            ' Each pipe's block is a units row, a row at length 0 with the begin elevation, then
            ' one row per segment.
            TempStr = TempStr & vbTab & "0"
            TempStr = TempStr & vbTab & "n/a"
            TempStr = TempStr & vbTab & PipeObj(k).BeginElevation

            .AddItem(TempStr)
            .InitCellDataStructForRow(.Rows - 1)

            PipeSeg = 0
            For i = 1 To PipeObj(k).NumLengthSegments
              ' Length along pipe accumulates, so segments of 10 and 15 give rows at 10 and 25.
              PipeSeg = PipeSeg + PipeObj(k).LengthSegmentLength(i)
              TempStr = "" & vbTab & ToSTR(PipeSeg) & vbTab & PipeObj(k).LengthSegmentLength(i) & vbTab & PipeObj(k).LengthSegmentEndElev(i)
              .AddItem(TempStr)
              .InitCellDataStructForRow(.Rows - 1)
            Next 'each length segment
          End If 'show this pipe elevation
        End If 'Show in model data
      Next

      If NumEntries > 0 Then
        .AutoSizeCols()
        With FORMInput
          SetGridColAlignment(.GRD_PipeElevation, TextAlignEnum.CenterBottom, 0, 1, TextAlignEnum.CenterBottom)
          For i = 1 To .GRD_PipeElevation.Cols - 1
            SetGridColAlignment(.GRD_PipeElevation, TextAlignEnum.CenterBottom, i, 1, TextAlignEnum.CenterBottom)
          Next
        End With
      End If

      ' Row and Col of -1 leave no cell selected after the fill.
      .Row = -1 : .Col = -1
      .TopRow = 1
      .LeftCol = 1

    End With

    ' A tab that ends up with no listed pipes is removed so an empty grid is never shown.
    If NumEntries = 0 And PipeInputTabExists Then
      'remove from tab control
      CommonControls.RemoveTabFromTabStrip(FORMInput.TAB_MDPipes, "Pipe_Elevations")
      FORMInput.GRD_PipeElevation.Visible = False
    End If
  End Sub

  Private Function GetAddLossColumn(ByRef LocalCategory As FittingLossItem.addlossCatEnum, ByRef LocalAddLossType As String) As Integer
    'Get column associated with the input category and type of add loss

    Dim i As Integer
    GetAddLossColumn = 0

    ' The search starts at column 2. It returns the first matching category and type pair, or 0
    ' when none matches.
    For i = 2 To NumUniqueAddLoses
      If LocalCategory = AddLossCats(i) Then
        If LocalAddLossType = AddLossTypes(i) Then
          GetAddLossColumn = i
          Exit Function
        End If
      End If
    Next

  End Function

  'Get color to use for this scenario if scenario coloring is being used
  'otherwise return nothing
  Private Function GetScenarioColorToUse(ByRef ShowScenarioPath As String, ByRef WorkspaceScenarioLevel As Integer) As System.Drawing.Color
    ' Color.Empty tells the caller that no scenario coloring applies.
    If MDPref.NumScenarioColors = 0 Then
      GetScenarioColorToUse = System.Drawing.Color.Empty
    Else
      ' The level is the number of path separators, so it is compared directly with
      ' WorkspaceScenarioLevel.
      Dim ShownScenarioLevel As Integer = CommonStrings.CountCharacterOccurence(ShowScenarioPath, ScenarioMgr.ScenarioPathSeparator)

      Dim DifferenceInLevels, TempIndex As Integer
      DifferenceInLevels = WorkspaceScenarioLevel - ShownScenarioLevel

      If DifferenceInLevels > 0 And MDPref.NumScenarioColors = 1 Then
        GetScenarioColorToUse = System.Drawing.Color.Empty
      ElseIf DifferenceInLevels <= 0 Or MDPref.NumScenarioColors = 1 Then
        ' Scenarios at or below the workspace level always take the last color. With a single
        ' color, only those scenarios are colored.
        GetScenarioColorToUse = MDPref.ScenarioColors(MDPref.NumScenarioColors)
      Else
        If DifferenceInLevels <= MDPref.NumScenarioColors - 1 Then
          ' With 4 colors, a scenario 1 level above the workspace gets color 3 and one 3 levels
          ' above gets color 1.
          TempIndex = MDPref.NumScenarioColors - DifferenceInLevels
          GetScenarioColorToUse = MDPref.ScenarioColors(TempIndex)
        Else
          ' Past the first N-1 levels the colors cycle through indexes 1 to N-1. With 4 colors and
          ' a difference of 4, (4-1) Mod 3 = 0 gives index 3, so differences 1, 2, 3, 4 map to
          ' colors 3, 2, 1, 3.
          DifferenceInLevels = (DifferenceInLevels - 1) Mod (MDPref.NumScenarioColors - 1)
          TempIndex = MDPref.NumScenarioColors - 1 - DifferenceInLevels
          If TempIndex > 0 Then
            GetScenarioColorToUse = MDPref.ScenarioColors(TempIndex)
          Else
            GetScenarioColorToUse = MDPref.ScenarioColors(1)
          End If
        End If
      End If

    End If
  End Function

  Public Sub ModelDataToolbar_Click(ByRef Index As Object)
  End Sub

  Friend Sub LoadLumpPipes(ByRef LocalList As Object, ByVal SelectObjects As Boolean)
    ' The cast result is stored back into an Object, so the later calls remain late-bound under
    ' Option Strict Off.
    If TypeOf LocalList Is AFTListBox Then
      LocalList = CType(LocalList, AFTListBox)
    ElseIf TypeOf LocalList Is AFTCheckedListBox Then
      LocalList = CType(LocalList, AFTCheckedListBox)
    End If

    Dim PipeIndex1 As Integer, PipeIndex2 As Integer, PipeIndex As Integer
    Dim NumLumpPipes As Integer = 0
    Dim i As Integer, j As Integer, k As Integer
    Dim SameDia As Boolean, SameRoughness As Boolean, SameWavespeed As Boolean
    Dim LumpSourcePipeIndexes(MaxPipeIndex) As Integer
    Dim LumpSinkPipeIndexes(MaxPipeIndex) As Integer ' Holds target pipe (may be limited in size but shouldn't get used in the same instance)

    'Determine lumpable pipes
    '------------------------
    'ver 2833 these requirements have changed for the solver: Pipes may have different roughness -- special junction is thrown away and roughness assigned to new pipe

    Dim LumpSourceJunctionIndexes(MaxJctIndex) As Integer
    For j = 1 To MaxJctIndex ' 12/09: instead of 1 in spreadsheet
      With JctObj(j)
        If .NumberOfPipes = 2 Then
          'get the two pipe numbers involved based on the junction
          PipeIndex1 = PipeIndexFromTag(.PipeNumber(1))
          PipeIndex2 = PipeIndexFromTag(System.Math.Abs(.PipeNumber(2)))
          If .PipeNumber(1) < 0 And .PipeNumber(2) > 0 Then 'allows direction from 1 to 2
            PipeIndex1 = PipeIndexFromTag(System.Math.Abs(.PipeNumber(2)))
            PipeIndex2 = PipeIndexFromTag(System.Math.Abs(.PipeNumber(1)))
          Else
            PipeIndex1 = PipeIndexFromTag(.PipeNumber(1))
            PipeIndex2 = PipeIndexFromTag(System.Math.Abs(.PipeNumber(2)))
          End If
          SameDia = False
          SameRoughness = False
          SameWavespeed = False

          SameDia = NearRealNumbers(PipeObj(PipeIndex1).IDFeet(diaChangeEnum.diaSolverReduced), PipeObj(PipeIndex2).IDFeet(diaChangeEnum.diaSolverReduced), 0.99999)
          SameRoughness = (PipeObj(PipeIndex1).RoughnessType = PipeObj(PipeIndex2).RoughnessType And PipeObj(PipeIndex1).RoughnessUnits = PipeObj(PipeIndex2).RoughnessUnits) _
            And NearRealNumbers(PipeObj(PipeIndex1).Roughness, PipeObj(PipeIndex2).Roughness, 0.99999)

          'Check to see if both the pipe and the wavespeed unit types are the same and numbers are the same
          'Originally Junction was lumped ONLY if wavespeed unit exist before this code was written
          'Since Wavespeed is required (got rid of this option for edition 10) then previous code is no longer valid
          If UnitsExist(CStr(PipeObj(PipeIndex1).Wavespeed)) And UnitsExist(CStr(PipeObj(PipeIndex2).Wavespeed)) Then
            ' SameWavespeed stays False unless both wavespeeds carry units, so a junction is never
            ' lumped when either wavespeed has no units.
            SameWavespeed = ((PipeObj(PipeIndex1).WavespeedUnits = PipeObj(PipeIndex2).WavespeedUnits) _
            And NearRealNumbers(PipeObj(PipeIndex1).Wavespeed, PipeObj(PipeIndex2).Wavespeed, 0.99999))

          End If

          ' Only junctions with exactly two pipes of matching diameter, roughness and wavespeed
          ' reach here. Each lumped junction adds its second pipe as the source.
          If SameDia And SameRoughness And SameWavespeed Then
            'Set indexes if junction type is one that doesn't care
            '-----------------------------------------------------
            Select Case .JctType
              Case JunctionCommon.jctTypeConstants.jTypBoundFlow
                ' A boundary flow junction is lumped only when it has no flow units and neither
                ' branch has data points.
                If Not UnitsExist(.JBranch.BoundaryFlowUnits) And .JBranch(0).NumDataPoints = 0 And .JBranch(1).NumDataPoints = 0 Then
                  NumLumpPipes = NumLumpPipes + 1
                  LumpSourcePipeIndexes(NumLumpPipes) = PipeIndex2
                  'markers to allow refreshing pipe number lists in master database
                  PipeObj(PipeIndex2).LumpSourcePipeTag = PipeObj(PipeIndex1).Number
                  PipeObj(PipeIndex2).LumpSourceJctTag = JctObj(j).Number
                End If
              Case JunctionCommon.jctTypeConstants.jTypValve
                'For Mostly closed or open valves only lump if both valves closed or open?
                If Not .JValve(0).YDataVaries(1) And Not .JValve(1).YDataVaries(1) And .SpecialCondition = NoValveCondition Then
                  NumLumpPipes = NumLumpPipes + 1
                  LumpSourcePipeIndexes(NumLumpPipes) = PipeIndex2
                  'markers to allow refreshing pipe number lists in master database
                  PipeObj(PipeIndex2).LumpSourcePipeTag = PipeObj(PipeIndex1).Number
                  PipeObj(PipeIndex2).LumpSourceJctTag = JctObj(j).Number
                End If
              Case JunctionCommon.jctTypeConstants.jTypNotch
                'the same diameter code worked for the second pipe (Acutally these are now called weirs)
                'markers to allow refreshing pipe number lists in master database
                NumLumpPipes = NumLumpPipes + 1
                LumpSourcePipeIndexes(NumLumpPipes) = PipeIndex2
                PipeObj(PipeIndex2).LumpSourcePipeTag = PipeObj(PipeIndex1).Number
                PipeObj(PipeIndex2).LumpSourceJctTag = JctObj(j).Number
            End Select
          End If
        End If
      End With
    Next    ' each junction in the workspace

    'unload the allocation if not needed
    If NumLumpPipes = 0 Then Exit Sub
    ' Entries sit at indexes 1 to NumLumpPipes, and index 0 is unused. The array is trimmed to
    ' that count before sorting.
    ReDim Preserve LumpSourcePipeIndexes(NumLumpPipes)

    'sort the indexes in the same order as the slct_list box and later
    SortedObjects(objtypesEnum.objtypePipe, sortsetEnum.sortsetUser, NumLumpPipes, LumpSourcePipeIndexes, 0) 'sort pipes according to set

    'Add lumped pipes to the list box
    '--------------------------------

    LocalList.visible = False
    For i = 1 To NumLumpPipes
      k = LumpSourcePipeIndexes(i)
      LocalList.AFTListAdd(PipeObj(k).NumberAndName(False, 1, False), PipeObj(k).Number)
    Next i
    ' If pipes are selected in the workspace, only those are preselected. Otherwise every listed
    ' pipe is selected.
    If SelectObjects Then
      If SelectedObjs.NumSelectedPipes > 0 Then
        CommonControls.ListSelect(ListSelectEnum.ListSelectWorkspacePipes, LocalList, False)
      Else 'select all pipes
        CommonControls.ListSelect(ListSelectEnum.ListSelectAll, LocalList, False)
      End If
    End If

    LocalList.visible = True
  End Sub

  Public Sub ClearModelInput()
    'can be called to reset form after a failed status check

    If EXE_Mode Then On Error Resume Next

    With FORMInput
      'General tab
      '------------
      .TAB_MDGeneral.visible = True
      .LST_GeneralInput.Visible = True
      .LST_GeneralNotes.Visible = True

      'Pipes tab
      '------------
      .TAB_MDPipes.visible = True
      .GRD_PipeInput.Visible = True
      .GRD_PipeLossInput.Visible = True
      .LST_PipeDetail.Visible = True

      'Junctions Tab
      '-------------
      .TAB_MDJunctions.visible = True
      ' Junction grids are shown only for junction types valid in this application.
      For i As Integer = 1 To ComponentData.NUM_JUNC_Types
        If IsJctTypeValidForApp(i) Then
          .GRDLST_JunctionInput(i).Visible = True
        End If
      Next
      .LST_JunctionTransientInput.Visible = True
    End With
  End Sub

  Public Sub InputEditCopy()
    'This subroutine was doubling what the spreadsheet handler did when a cell was copied.
    'This cause an inactive flowsheet table to be copied to the clipboard and paste tables as static text
    'Removed to prevent this.

    If EXE_Mode Then On Error Resume Next

    Dim i As Integer, j As Integer, c0 As Integer, r0 As Integer, cL As Integer, rL As Integer
    Dim text As New System.Text.StringBuilder

    If TypeOf FORMInput.ActiveControlLast Is AftGrid Then
      With CType(FORMInput.ActiveControlLast, AftGrid)
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        'Copy the selected area into the clipboard
        '-----------------------------------------
        With CType(FORMInput.ActiveControlLast, AftGrid)
          r0 = .Row : rL = .RowSel
          'copy column header
          If r0 = 1 And rL = .Rows - 1 Then r0 = 0
          c0 = .Col : cL = .ColSel
          If c0 = 1 And cL = .Cols - 1 Then c0 = 0

          For i = r0 To rL
            ' Hidden rows are left out of the copied text.
            If Not .RowHidden(i) Then
              For j = c0 To cL
                If i = 0 Then
                  ' Header captions contain line breaks, which would split one row across several
                  ' clipboard lines.
                  text.Append(RemoveNotesCRLF(.TextMatrix(i, j), " ", True))
                Else
                  text.Append(.TextMatrix(i, j))
                End If

                ' Cells are tab-separated and each row ends with CRLF, so the text pastes as a
                ' table.
                If j < cL Then ' make sure it's not the last one
                  text.Append(vbTab)
                Else
                  text.Append(vbCrLf)
                End If
              Next j
            End If
          Next i
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
      End With
    ElseIf TypeOf FORMInput.ActiveControlLast Is ListBox Then
      'For listboxes
      '--------------
      With CType(FORMInput.ActiveControlLast, ListBox)
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        For i = 0 To .Items.Count - 1
          If .SelectedIndices.Contains(i) Then text.Append(.Items(i).ToString & vbCrLf)
        Next
      End With
    End If

    'Copy to clipboard
    '-------------------
    My.Computer.Clipboard.Clear()
    If text.Length > 0 Then My.Computer.Clipboard.SetText(text.ToString)
    FORMWorkspace.UndoFlag = editEnum.EditCopy
  End Sub

End Module
