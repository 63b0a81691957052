' Builds the three selection grids of the graph data form from the model state. The profile and
' gradeline grids list general pipe groups that resolve to one flow path, and the force grid lists
' the force sets marked to be applied. For each accepted group, the profile and gradeline routines
' clear the matching flow-path collection on FORMGraph.GraphGrTransObj and then append one path
' with its pipes and junctions, so data row n pairs with path n. Group rows keep their WkspGroups
' index in RowData and force rows keep the force set ID. Both group routines end by clearing the
' workspace groups' change flag.
Imports System.Collections.Generic
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid
Imports EGIS.ShapeFileLib
Imports System.Math
Imports System.Windows.Forms
Imports DevExpress.XtraVerticalGrid.Events
Imports DevExpress.Utils
Imports System.IO
Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses in the partial class can bind to these controls'
    ''' events.
    ''' </summary>
    Public WithEvents lst_ForceWarnings As AFTListBox
    Public WithEvents btn_ForcesWarningHelp As System.Windows.Forms.Button
    ''' <summary>
    ''' Holds one row per applied force set. RowData is the set's ForceSetID, not its position in
    ''' ForceSetManager.
    ''' </summary>
    Public WithEvents GRD_ForcesGraphData As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    ''' <summary>
    ''' Holds one row per accepted general group. RowData is the group's index in WkspGroups, and
    ''' data row n matches profile flow path n.
    ''' </summary>
    Public WithEvents GRD_ProfilePipes As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    ''' <summary>
    ''' Built the same way as GRD_ProfilePipes, but it pairs with the gradeline flow paths.
    ''' </summary>
    Public WithEvents GRD_GradelinePipes As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    ''' <summary>
    ''' Filled with force set names and IDs in the same order as the force grid rows.
    ''' </summary>
    Public WithEvents chklst_Forces As AFTCheckedListBox

    ''' <summary>
    ''' Rebuilds GRD_ProfilePipes and the profile flow paths together, so the two have to be rebuilt
    ''' in step.
    ''' </summary>
    Private Sub SetupProfileGrid()


        ' Without calculation output there is nothing to plot, so the grid, the paths and the
        ' change flag are left as they were.
        If OutputData.IsThereOutput = eYesNo.eYes Then
        Else
            Exit Sub
        End If

        ' The same early exit happens when no workspace groups exist.
        If WkspGroups Is Nothing Then Exit Sub

        ' The same three lists are passed to GetPipeTagsListFromGroup and FindFlowPath for every
        ' group, so each row reads whatever those calls left in them for the current group.
        Dim pipetaglist As New List(Of Integer)
        Dim pipelist As New List(Of Integer)
        Dim jctlist As New List(Of Integer)
        ' Empty or Nothing after FindFlowPath means the group formed a usable path. An exception
        ' message is treated the same as a reported error.
        Dim ErrList As String
        ' Becomes True only for a water hammer transient analysis with animated output chosen, and
        ' then stays True for later groups in the same call.
        Dim IsWH As Boolean

        With GRD_ProfilePipes

            Dim j As Integer
            Dim Row As Integer = 0

            ' Cutting the grid back to one row keeps only the header and drops rows from any
            ' earlier build. The profile paths are cleared just below, so rows and paths restart
            ' together.
            .Rows = 1 'Initialize grid.
            .Cols = 4

            FORMGraph.GraphGrTransObj.ClearProfileFlowPaths()
            .ShowButtons = ShowButtonsEnum.Always

            .TextMatrix(Row, 0) = ""
            .TextMatrix(Row, 1) = "Pipe Group"
            .TextMatrix(Row, 2) = "Start Pipe"
            .TextMatrix(Row, 3) = "Common"

            ' Only the group name column is read-only. The check box and the two pipe columns
            ' accept edits.
            .ColumnCollection(0).AllowEditing = True
            .ColumnCollection(1).AllowEditing = False
            .ColumnCollection(2).AllowEditing = True
            .ColumnCollection(3).AllowEditing = True

            Dim Index As Integer = 0
            ' Groups are numbered from 1 through NumGroups.
            For i As Integer = 1 To WkspGroups.NumGroups  'Step through the groups. Add groups that are not the calculated tanks.

                ' Only general groups holding at least one pipe are offered. And evaluates both
                ' sides, so the group is read twice even when the pipe count is zero.
                If WkspGroups(i).NumPipes > 0 And WkspGroups(i).GroupType = Group_Cls.grouptypeEnum.grouptypeGeneral Then
                    GetPipeTagsListFromGroup(WkspGroups(i), pipetaglist)

                    Try
                        ' The water hammer case calls the five-argument FindFlowPath with IsWH.
                        ' All other analysis types use the four-argument call.
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                            If Opt_ProfileAnimateOutput.Checked Then
                                IsWH = True
                            End If
                            FindFlowPath(pipetaglist, pipelist, jctlist, ErrList, IsWH)
                        Else
                            FindFlowPath(pipetaglist, pipelist, jctlist, ErrList)
                        End If

                    Catch ex As Exception
                        ErrList = ex.Message
                    End Try

                    ' A rejected group gets no row, so row numbers count only accepted groups. For
                    ' example, if groups 1 and 3 pass and group 2 fails, rows 1 and 2 carry
                    ' RowData 1 and 3.
                    If String.IsNullOrEmpty(ErrList) Then 'Don't make groups comprised of separate subnetworks.

                        .Rows += 1
                        Index = .Rows - 1
                        .TextMatrix(Index, 1) = WkspGroups.Item(i).GroupName
                        .Cell(CellPropertySettings.flexcpChecked, Index, 0, Index, 0) = CellCheckedSettings.flexUnchecked

                        ' Storing the group index is needed because row numbers and group numbers
                        ' drift apart once any group is skipped.
                        .RowData(Index) = i

                        ' The new path becomes number NumProfileFlowPaths, which equals Index, so
                        ' the calls below reach it through that count.
                        FORMGraph.GraphGrTransObj.AddProfileFlowPath()

                        'Add pipes to the flow path object in the order they appear in the flow direction.
                        For j = 1 To pipetaglist.Count
                            ' Reads pipelist at positions 1 through the group's pipe count, in
                            ' flow order.
                            FORMGraph.GraphGrTransObj.ProfileFlowPaths(FORMGraph.GraphGrTransObj.NumProfileFlowPaths).AddPipe(pipelist.Item(j))
                        Next j

                        ' A PipeIndexFirst above zero means the first pipe maps to a PipeObj
                        ' entry, whose number and name fill the Start Pipe cell. Otherwise the raw
                        ' tag from pipelist(1) is shown as text.
                        If FORMGraph.GraphGrTransObj.ProfileFlowPaths(FORMGraph.GraphGrTransObj.NumProfileFlowPaths).PipeIndexFirst > 0 Then
                            'Set Start pipe property
                            .TextMatrix(Index, 2) = PipeObj(FORMGraph.GraphGrTransObj.ProfileFlowPaths(FORMGraph.GraphGrTransObj.NumProfileFlowPaths).PipeIndexFirst).NumberAndName(, 1)

                            'Set Common property initially to be same as Start pipe
                            .TextMatrix(Index, 3) = .TextMatrix(Index, 2)
                        Else
                            ' With no PipeObj match, both the Start Pipe and Common cells show the
                            ' bare tag number.
                            .TextMatrix(Index, 2) = CStr(pipelist.Item(1))
                            .TextMatrix(Index, 3) = .TextMatrix(Index, 2)
                        End If

                        ' The path's common pipe starts as its first pipe tag, which matches the
                        ' Common column's initial text.
                        FORMGraph.GraphGrTransObj.ProfileFlowPaths(FORMGraph.GraphGrTransObj.NumProfileFlowPaths).PipeTagCommon = pipelist.Item(1)

                        'Add junctions to the flow path path
                        For j = 1 To pipetaglist.Count + 1
                            ' A series path of n pipes touches n+1 junctions, so jctlist is read
                            ' at positions 1 through n+1. For example, 3 pipes give 3 AddPipe
                            ' calls and 4 AddJct calls.
                            FORMGraph.GraphGrTransObj.ProfileFlowPaths(FORMGraph.GraphGrTransObj.NumProfileFlowPaths).AddJct(jctlist.Item(j))
                        Next j

                        ' The path takes its name from the grid cell, so the row and the path
                        ' share the same group name.
                        FORMGraph.GraphGrTransObj.ProfileFlowPaths(FORMGraph.GraphGrTransObj.NumProfileFlowPaths).GroupName = .TextMatrix(Index, 1)
                        ' The 1/0 flag is stored as cell data, while AllowEditing stays on for the
                        ' whole column. A single-pipe group gets 0 because its start and common
                        ' pipe can only be that one pipe.
                        If pipetaglist.Count > 1 Then
                            'Make some properties editable if there is more than one pipe in the group
                            .Cell(CellPropertySettings.flexcpData, Index, 2, Index, 2) = 1
                            .Cell(CellPropertySettings.flexcpData, Index, 3, Index, 3) = 1
                        Else
                            .Cell(CellPropertySettings.flexcpData, Index, 2, Index, 2) = 0
                            .Cell(CellPropertySettings.flexcpData, Index, 3, Index, 3) = 0
                        End If
                    End If

                End If
            Next i

        End With 'GRD_ProfilePipes

        'Format grid
        If FORMGraph.GraphGrTransObj.NumProfileFlowPaths > 0 Then

            Dim Col As Integer

            With GRD_ProfilePipes

                'Set up grid column properties
                'Check box column
                Col = 0
                .ColAlignment(Col) = AlignmentSettings.flexAlignCenterCenter
                ' Applies only to data rows 1 through Rows-1, leaving the header out. At least one
                ' data row exists here because a path was added.
                .Cell(CellPropertySettings.flexcpPictureAlignment, 1, Col, .Rows - 1, Col) = PictureAlignmentSettings.flexPicAlignCenterCenter
                .FixedAlignment(Col) = AlignmentSettings.flexAlignCenterCenter
                ' Sizes the check box column on its own. The whole grid is auto-sized again after
                ' the branch.
                .AutoSize(Col)

                Col = 1
                .ColAlignment(Col) = AlignmentSettings.flexAlignLeftCenter
                .FixedAlignment(Col) = AlignmentSettings.flexAlignCenterCenter


                Col = 2
                .ColAlignment(Col) = AlignmentSettings.flexAlignLeftCenter
                .FixedAlignment(Col) = AlignmentSettings.flexAlignCenterCenter

                Col = 3
                .ColAlignment(Col) = AlignmentSettings.flexAlignLeftCenter
                .FixedAlignment(Col) = AlignmentSettings.flexAlignCenterCenter

            End With

        Else
            'Remove profile option if there are no paths available
            If cmb_ProfilePathType.SelectedIndex = 1 Then
                cmb_ProfilePathType.SelectedIndex = 0
            End If
        End If

        With GRD_ProfilePipes
            ' Runs whether or not any path was found, so the header-only grid is sized too.
            .AutoSizeCols()
        End With 'GRD_ProfilePipes

        ' Reached only after a full rebuild. The early exits above leave the flag untouched.
        WkspGroups.ClearChangeFlag()

    End Sub

    ''' <summary>
    ''' Follows the same steps as SetupProfileGrid for the gradeline paths. It has no output or
    ''' Nothing checks, always uses the four-argument FindFlowPath, and skips the final
    ''' AutoSizeCols. The optional argument is not read here.
    ''' </summary>
    Private Sub SetupGradelineGrid(Optional ByRef AllTransientDataRequired As Boolean = False)

        Dim Index As Integer
        Dim pipetaglist As New List(Of Integer)
        Dim pipelist As New List(Of Integer)
        Dim jctlist As New List(Of Integer)
        Dim ErrList As String


        With GRD_GradelinePipes

            Dim j As Integer
            Dim Row As Integer = 0

            .Rows = 1 'Initialize grid.
            .Cols = 4

            ' Clearing the gradeline paths alongside the row reset keeps row n paired with
            ' gradeline path n.
            FORMGraph.GraphGrTransObj.ClearGradelineFlowPaths()

            .TextMatrix(Row, 0) = ""
            .TextMatrix(Row, 1) = "Pipe Group"
            .TextMatrix(Row, 2) = "Start Pipe"
            .TextMatrix(Row, 3) = "Common"

            .ColumnCollection(0).AllowEditing = True
            .ColumnCollection(1).AllowEditing = False
            .ColumnCollection(2).AllowEditing = True
            .ColumnCollection(3).AllowEditing = True

            .ShowButtons = ShowButtonsEnum.Always

            ' WkspGroups must already be set, because this routine reads it without a check.
            For i As Integer = 1 To WkspGroups.NumGroups  'Step through the groups. Add groups that are not the calculated tanks.
                If WkspGroups.Item(i).NumPipes > 0 And WkspGroups.Item(i).GroupType = Group_Cls.grouptypeEnum.grouptypeGeneral Then
                    GetPipeTagsListFromGroup(WkspGroups(i), pipetaglist)
                    Try
                        FindFlowPath(pipetaglist, pipelist, jctlist, ErrList)
                    Catch ex As Exception
                        ErrList = ex.Message
                    End Try

                    ' As in the profile grid, only groups that resolve to one path get a row.
                    If String.IsNullOrEmpty(ErrList) Then 'Don't make groups comprised of separate subnetworks.
                        .Rows += 1
                        Index = .Rows - 1
                        .TextMatrix(Index, 1) = WkspGroups.Item(i).GroupName
                        .Cell(CellPropertySettings.flexcpChecked, Index, 0, Index, 0) = CellCheckedSettings.flexUnchecked

                        .RowData(Index) = i

                        ' The new path is numbered NumGradelineFlowPaths, which matches Index.
                        FORMGraph.GraphGrTransObj.AddGradelineFlowPath()

                        'Add pipes to the flow path object in the order they appear in the flow direction.
                        For j = 1 To pipetaglist.Count
                            FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.NumGradelineFlowPaths).AddPipe(pipelist.Item(j))
                        Next j

                        ' The same rule as the profile grid: show the PipeObj number and name when
                        ' one is found, otherwise show the raw tag.
                        If FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.NumGradelineFlowPaths).PipeIndexFirst > 0 Then
                            'Set Start pipe property
                            .TextMatrix(Index, 2) = PipeObj(FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.NumGradelineFlowPaths).PipeIndexFirst).NumberAndName(, 1)

                            'Set Common property initially to be same as Start pipe
                            .TextMatrix(Index, 3) = .TextMatrix(Index, 2)
                        Else
                            .TextMatrix(Index, 2) = CStr(pipelist.Item(1))
                            .TextMatrix(Index, 3) = .TextMatrix(Index, 2)
                        End If

                        ' The common pipe starts as the first pipe tag in flow order.
                        FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.NumGradelineFlowPaths).PipeTagCommon = pipelist.Item(1)

                        'Add junctions to the flow path path
                        For j = 1 To pipetaglist.Count + 1
                            ' Reads one more junction than pipes, matching a series path's end
                            ' nodes.
                            FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.NumGradelineFlowPaths).AddJct(jctlist.Item(j))
                        Next j

                        FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.NumGradelineFlowPaths).GroupName = .TextMatrix(Index, 1)
                        ' Marks whether the Start Pipe and Common cells offer a choice, using the
                        ' same 1/0 convention as the profile grid.
                        If pipetaglist.Count > 1 Then
                            'Make some properties editable if there is more than one pipe in the group
                            .Cell(CellPropertySettings.flexcpData, Index, 2, Index, 2) = 1
                            .Cell(CellPropertySettings.flexcpData, Index, 3, Index, 3) = 1
                        Else
                            .Cell(CellPropertySettings.flexcpData, Index, 2, Index, 2) = 0
                            .Cell(CellPropertySettings.flexcpData, Index, 3, Index, 3) = 0
                        End If
                    End If

                End If
            Next i

        End With 'GRD_GradelinePipes

        'Format grid
        If FORMGraph.GraphGrTransObj.NumGradelineFlowPaths > 0 Then

            Dim Col As Integer

            With GRD_GradelinePipes

                'Set up grid column properties
                'Check box column
                Col = 0
                .ColAlignment(Col) = AlignmentSettings.flexAlignCenterCenter
                ' There is at least one data row here, so the range from 1 to Rows-1 is valid.
                .Cell(CellPropertySettings.flexcpPictureAlignment, 1, Col, .Rows - 1, Col) = PictureAlignmentSettings.flexPicAlignCenterCenter
                .FixedAlignment(Col) = AlignmentSettings.flexAlignCenterCenter
                .AutoSize(Col)

                Col = 1
                .ColAlignment(Col) = AlignmentSettings.flexAlignLeftCenter
                .FixedAlignment(Col) = AlignmentSettings.flexAlignCenterCenter


                Col = 2
                .ColAlignment(Col) = AlignmentSettings.flexAlignLeftCenter
                .FixedAlignment(Col) = AlignmentSettings.flexAlignCenterCenter

                Col = 3
                .ColAlignment(Col) = AlignmentSettings.flexAlignLeftCenter
                .FixedAlignment(Col) = AlignmentSettings.flexAlignCenterCenter

            End With

        Else
            'Remove gradeline option if there are no paths available
            If cmb_ProfilePathType.SelectedIndex = 1 Then
                cmb_ProfilePathType.SelectedIndex = 0
            End If
        End If

        ' Clears the change flag after the rebuild, as the profile routine does.
        WkspGroups.ClearChangeFlag()

    End Sub

    ''' <summary>
    ''' Rebuilds the force grid and chklst_Forces from ForceSetManager, shows warnings when they
    ''' apply, and appends a profile flow path for each listed set of a handled type. The optional
    ''' argument is not read.
    ''' </summary>
    Private Sub SetupForcePairGraphGrid(Optional ByRef AllTransientDataRequired As Boolean = False)
        ' All warning controls start hidden and are shown again only when a message is added
        ' below.
        btn_ForcesWarningHelp.Visible = False
        pnl_ForcesWarnings.Visible = False
        pnl_ForceWarningsList.Visible = False

        With Pipe_Mod.ForceSetManager
            Dim NumDataSets As Integer = .NumberofForceSets
            Dim NodeType As Integer
            Dim AmbientPressure As Single
            Dim ForceSetName As String
            Dim index As Integer

            Dim FromPipeTag As String
            Dim ToPipeTag As String
            Dim FromPipePathLength As String
            Dim ToPipePathLength As String

            Dim FromPipeStationLengthFeet As Single
            Dim ToPipeStationLengthFeet As Single

            Dim Col As Integer
            Dim Row As Integer = 0

            Dim LengthUnits As String
            Dim AmbientPressureUnits As String
            Dim AmbientPressureUsage As Integer

            ' Units are read once from the manager and go into the header text. The station
            ' lengths below are converted into the same length units.
            LengthUnits = .ForceSetLengthUnits
            AmbientPressureUnits = .ForceSetAmbientPressureUnits
            AmbientPressureUsage = .ForceSetAmbientPressureUsage

            'Empty force warning list
            lst_ForceWarnings.BindStart()
            lst_ForceWarnings.BindEnd()

            With GRD_ForcesGraphData
                ' Cleared with an empty bind so that its entries restart in step with the rebuilt
                ' grid rows.
                chklst_Forces.BindStart()
                chklst_Forces.BindEnd()

                .Rows = 1 'Initialize grid.
                ' The ten columns are Plot, node name and type, the start pipe with its length and
                ' station, the end pipe with its length and station, and ambient pressure.
                .Cols = 10

                .TextMatrix(Row, 0) = "Plot"
                .TextMatrix(Row, 1) = "Node Name"
                .TextMatrix(Row, 2) = "Node Type"
                .TextMatrix(Row, 3) = "Start Pipe"
                .TextMatrix(Row, 4) = "Length to Start" & ControlChars.NewLine & "Node (" & LengthUnits & ")"
                .TextMatrix(Row, 5) = "Start Station" & ControlChars.NewLine & "(Actual Length)"
                .TextMatrix(Row, 6) = "End Pipe"
                .TextMatrix(Row, 7) = "Length to End" & ControlChars.NewLine & "Node (" & LengthUnits & ")"
                .TextMatrix(Row, 8) = "End Station" & ControlChars.NewLine & "(Actual Length)"
                .TextMatrix(Row, 9) = "Ambient" & ControlChars.NewLine & "Pressure (" & AmbientPressureUnits & ")"

                ' The loop starts at 1, so the Plot column keeps its own edit setting while the
                ' nine text columns become read-only.
                For ColIndex As Integer = 1 To .Cols - 1
                    .ColumnCollection(ColIndex).AllowEditing = False
                Next ColIndex

                If NumDataSets <> 0 Then

                    ' The constant-density note appears only for variable property models.
                    If SystemData.VariableProperties = eYesNo.eYes Then
                        'Add warning to User

                        With lst_ForceWarnings
                            ' The WARNINGS header is added only when the list is still empty.
                            If .Items.Count = 0 Then
                                .AFTListAdd("WARNINGS")
                            End If
                            .AFTListAdd("")
                            .AFTListAdd("Transient Forces are calculated assuming a constant density.")
                            .AFTListAdd("This may not be a valid assumption for variable density models.")
                            .Visible = True
                            btn_ForcesWarningHelp.Visible = True
                            pnl_ForcesWarnings.Visible = True
                            pnl_ForceWarningsList.Visible = True
                        End With

                    End If

                    ' Enabled here because the no-data branch disables it.
                    .Enabled = True

                    For i As Integer = 1 To NumDataSets
                        ' A skipped set adds no row, so row numbers can differ from set numbers.
                        ' This is why RowData holds the ID.
                        If Not Pipe_Mod.ForceSetManager(i).Apply Then
                            'Only display force sets that are to be applied to transient model
                            Continue For
                        End If

                        .Rows += 1
                        index = .Rows - 1
                        .RowData(index) = ForceSetManager(i).ForceSetID

                        With ForceSetManager(i)
                            ' Each added row gets exactly one checklist entry, in the same order.
                            chklst_Forces.AFTListAdd(.ForceSetName, .ForceSetID)

                            ' Copies fields into locals by type. Grade pressure sets read no To
                            ' pipe values and are the only ones whose ambient pressure is read.
                            Select Case .ForceSetType
                                Case Pipe_Mod.ForceSetType_GT.FittingForce, Pipe_Mod.ForceSetType_GT.FittingHead
                                    ForceSetName = .ForceSetName
                                    NodeType = .ForceSetType
                                    FromPipeTag = .FromPipeTag
                                    FromPipePathLength = .FromPipeLength
                                    ToPipeTag = .ToPipeTag
                                    ToPipePathLength = .ToPipeLength

                                Case Pipe_Mod.ForceSetType_GT.GradePressure
                                    ForceSetName = .ForceSetName
                                    NodeType = .ForceSetType
                                    FromPipeTag = .FromPipeTag

                                    FromPipePathLength = .FromPipeLength
                                    AmbientPressure = .AmbientPressure

                                Case Pipe_Mod.ForceSetType_GT.ConnectedPipeContentChange, Pipe_Mod.ForceSetType_GT.ForcesConnectedPipeContentChange
                                    ForceSetName = .ForceSetName
                                    NodeType = .ForceSetType
                                    FromPipeTag = .FromPipeTag
                                    FromPipePathLength = .FromPipeLength
                                    ToPipeTag = .ToPipeTag
                                    ToPipePathLength = .ToPipeLength

                            End Select
                        End With 'ForceSetManager(i)

                        ' Fills the row by type. Each handled type unchecks the Plot cell and sets
                        ' its data flag to 1, and a type not listed leaves the row with only its
                        ' RowData.
                        Select Case ForceSetManager(i).ForceSetType

                            Case Pipe_Mod.ForceSetType_GT.FittingForce, Pipe_Mod.ForceSetType_GT.FittingHead

                                .Cell(CellPropertySettings.flexcpChecked, index, 0, index, 0) = CellCheckedSettings.flexUnchecked
                                .Cell(CellPropertySettings.flexcpData, index, 0, index, 0) = 1

                                .TextMatrix(index, 1) = ForceSetName
                                .TextMatrix(index, 2) = GetNodeTypeText(NodeType)

                                .TextMatrix(index, 3) = FromPipeTag
                                .TextMatrix(index, 4) = FromPipePathLength

                                .TextMatrix(index, 6) = ToPipeTag
                                .TextMatrix(index, 7) = ToPipePathLength

                                ' The stored length is in feet and is scaled by the factor from
                                ' feet to the force set length units before display.
                                FromPipeStationLengthFeet = ForceSetManager(i).FromPipeStationLengthFeet * GetConversionFactor(0, "feet", ForceSetManager.ForceSetLengthUnits)
                                ' The station cell reads "station (length)". The length passes
                                ' through ToSTR and CSng before FormatStandard, so what gets
                                ' formatted is the value after that string round trip.
                                .TextMatrix(index, 5) = CommonStrings.ToSTR(ForceSetManager(i).FromPipeStation) & " (" & CommonStrings.FormatStandard(CSng(CommonStrings.ToSTR(FromPipeStationLengthFeet))) & ")"

                                ToPipeStationLengthFeet = ForceSetManager(i).ToPipeStationLengthFeet * GetConversionFactor(0, "feet", ForceSetManager.ForceSetLengthUnits)
                                .TextMatrix(index, 8) = CommonStrings.ToSTR(ForceSetManager(i).ToPipeStation) & " (" & CommonStrings.FormatStandard(CSng(CommonStrings.ToSTR(ToPipeStationLengthFeet))) & ")"

                                ' Each listed set of a handled type also appends a profile flow
                                ' path, so NumProfileFlowPaths grows by one for each such row.
                                FORMGraph.GraphGrTransObj.AddProfileFlowPath()

                            ' Grade pressure rows fill only the start side and ambient pressure.
                            ' The End Pipe, length and station columns stay blank.
                            Case Pipe_Mod.ForceSetType_GT.GradePressure

                                .Cell(CellPropertySettings.flexcpChecked, index, 0, index, 0) = CellCheckedSettings.flexUnchecked
                                .Cell(CellPropertySettings.flexcpData, index, 0, index, 0) = 1

                                .TextMatrix(index, 1) = ForceSetName
                                .TextMatrix(index, 2) = GetNodeTypeText(NodeType)
                                .TextMatrix(index, 3) = FromPipeTag
                                .TextMatrix(index, 4) = FromPipePathLength

                                FromPipeStationLengthFeet = ForceSetManager(i).FromPipeStationLengthFeet * GetConversionFactor(0, "feet", ForceSetManager.ForceSetLengthUnits)
                                .TextMatrix(index, 5) = CommonStrings.ToSTR(ForceSetManager(i).FromPipeStation) & " (" & CommonStrings.FormatStandard(CSng(CommonStrings.ToSTR(FromPipeStationLengthFeet))) & ")"

                                'Ambient Pressure
                                .TextMatrix(index, 9) = AmbientPressure


                                FORMGraph.GraphGrTransObj.AddProfileFlowPath()

                            ' Content change sets fill both pipe sides, the same way as fitting
                            ' sets.
                            Case Pipe_Mod.ForceSetType_GT.ConnectedPipeContentChange, Pipe_Mod.ForceSetType_GT.ForcesConnectedPipeContentChange

                                .Cell(CellPropertySettings.flexcpChecked, index, 0, index, 0) = CellCheckedSettings.flexUnchecked
                                .Cell(CellPropertySettings.flexcpData, index, 0, index, 0) = 1

                                .TextMatrix(index, 1) = ForceSetName
                                .TextMatrix(index, 2) = GetNodeTypeText(NodeType)
                                .TextMatrix(index, 3) = FromPipeTag
                                .TextMatrix(index, 4) = FromPipePathLength

                                .TextMatrix(index, 6) = ToPipeTag

                                .TextMatrix(index, 7) = ToPipePathLength

                                FromPipeStationLengthFeet = ForceSetManager(i).FromPipeStationLengthFeet * GetConversionFactor(0, "feet", ForceSetManager.ForceSetLengthUnits)
                                .TextMatrix(index, 5) = CommonStrings.ToSTR(ForceSetManager(i).FromPipeStation) & " (" & CommonStrings.FormatStandard(CSng(CommonStrings.ToSTR(FromPipeStationLengthFeet))) & ")"

                                ToPipeStationLengthFeet = ForceSetManager(i).ToPipeStationLengthFeet * GetConversionFactor(0, "feet", ForceSetManager.ForceSetLengthUnits)
                                .TextMatrix(index, 8) = CommonStrings.ToSTR(ForceSetManager(i).ToPipeStation) & " (" & CommonStrings.FormatStandard(CSng(CommonStrings.ToSTR(ToPipeStationLengthFeet))) & ")"

                                FORMGraph.GraphGrTransObj.AddProfileFlowPath()

                        End Select
                    Next i

                    ' Formatting runs once, after all rows exist.
                    FormatForceSetGraphGrid()

                    Try
                        ' Col is never assigned in this routine, so it is 0, the Plot column. Any
                        ' exception, such as one from an empty row range, is swallowed so that
                        ' setup still finishes.
                        .Cell(CellPropertySettings.flexcpPictureAlignment, 1, Col, .Rows - 1, Col) = PictureAlignmentSettings.flexPicAlignCenterCenter
                    Catch ex As Exception

                    End Try


                Else
                    ' With no force sets the grid is disabled, and the user gets guidance instead.
                    .Enabled = False
                    'Add warning to User
                    With lst_ForceWarnings
                        ' The list was emptied above, so this blank line is added only if
                        ' something is already in it.
                        If .Items.Count > 0 Then
                            .AFTListAdd("")
                        End If
                        .AFTListAdd("No Force Set Data is currently available.")
                        .AFTListAdd("Enter Force Set data in the Transient Control window.")
                        .Visible = True
                        btn_ForcesWarningHelp.Visible = True
                        pnl_ForcesWarnings.Visible = True
                        pnl_ForceWarningsList.Visible = True
                    End With

                    With lst_ForceWarnings
                        ' The messages above are already in the list, so the WARNINGS header is
                        ' not added on this path, and the constant-density note follows after a
                        ' blank line.
                        If .Items.Count = 0 Then
                            .AFTListAdd("WARNINGS")
                        End If
                        .AFTListAdd("")
                        .AFTListAdd("Transient Forces are calculated assuming a constant density.")
                        .AFTListAdd("This may not be a valid assumption for variable density models.")
                        .Visible = True
                        btn_ForcesWarningHelp.Visible = True
                        pnl_ForcesWarnings.Visible = True
                        pnl_ForceWarningsList.Visible = True
                    End With
                End If


            End With 'GRD_ForcesGraphData


        End With 'Pipe_Mod.ForceSetManager

    End Sub

#Region " Public Properties"
    ''' <summary>
    ''' An auto-implemented Boolean, which is False until it is set.
    ''' </summary>
    Friend Property AutoRun() As Boolean

#End Region


#Region " Events"
    ''' <summary>
    ''' The signature fits an EventHandler delegate. The sender is converted implicitly to
    ''' XtraTabPage, and that conversion fails if the sender is another type.
    ''' </summary>
    Public Sub PageVisibleChanged(ByVal o As Object, ByVal e As EventArgs)
        Dim page As DevExpress.XtraTab.XtraTabPage
        page = o
    End Sub

#End Region

End Class
