' Turns the selections on this graph data form into a new graph, carrying over titles and axis
' settings the user edited on the previous graph. GenerateNewGraph first snapshots the current
' graphs with BuildSavedGraphSetFormats, then calls BuildGraph, then SaveGraphFormat reapplies the
' snapshot. The snapshot is a Hashtable keyed by the entries of FORMGraph.GraphFormatIndexes:
' entry 0 holds the top graph's format, and entry i holds child format i-1. A kept title or header
' is cleared when that axis's units or parameter changed. GetTimeStepRangeForScenario clamps the
' active tab's user time range to the transient output file and converts it to time step indices.
' Option Compare Text makes every "=" and "<>" string test in the file case-insensitive.
Option Compare Text

Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting
Imports AFTGraphFunctions.AFTGraphInstruction_Standard

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one GraphMultiPump entry for a junction tag and appends it to
    ''' DataGraphSet.MultiPumps, so each call adds a new entry even if the tag is already present.
    ''' </summary>
    Sub SetMultiPumpItem(tag As Integer)

        Dim item As New GraphMultiPump

        item.Tag = tag

        ' A tag of 0 skips the index lookup: the entry gets Tag 99999999 and index 0, while any
        ' other tag keeps its own value and looks up its pump data index.
        If tag = 0 Then
            item.Tag = 99999999
            item.index = 0
        Else
            item.index = GetPumpDataIndexFromJctTag(tag)
        End If

        item.show = True
        item.showCatalog = True

        ' PORAOR acts as two bits: bit 0 sets showPOR and bit 1 sets showAOR, so 1 gives POR only,
        ' 2 AOR only and 3 both; values outside 0 to 3 leave both flags untouched here.
        Select Case DataGraphSet.PORAOR
            Case 0
                item.showAOR = False
                item.showPOR = False
            Case 1
                item.showAOR = False
                item.showPOR = True
            Case 2
                item.showAOR = True
                item.showPOR = False
            Case 3
                item.showAOR = True
                item.showPOR = True
        End Select

        DataGraphSet.MultiPumps.Add(item)

    End Sub

    ''' <summary>
    ''' Input is of format  Tag\Character Code\Pipe Number \Character Code\Inlet|Outlet for Position Name
    ''' </summary>
    Sub ConvertPipeList()

        ' Converted entries are collected here, and List1 is only replaced after the whole pass
        ' has finished.
        Dim newlist As New List(Of String)

        If DataGraphSet.List1.Count > 0 Then
            ' Only the first entry is tested for the char 19 separator; if it is absent, the list
            ' is treated as already converted and is left untouched.
            If DataGraphSet.List1.Item(0).Contains(Convert.ToChar(19)) Then

                For Each item1 As String In DataGraphSet.List1

                    Try
                        Dim New_ID As String = ""
                        Dim posname As String = ""
                        ' main(0) is the pipe number, and main(1) is split again on char 20 into
                        ' the inlet/outlet word and an optional position name.
                        Dim main As String() = item1.Split(Convert.ToChar(19))
                        Dim Pipe_No As Integer = CInt(main(0))
                        Dim [sub] As String() = main(1).Split(Convert.ToChar(20))
                        ' ToUpper is redundant for the comparisons below because Option Compare
                        ' Text already makes them case-insensitive.
                        Dim InletOutlet As String = [sub](0).ToString.ToUpper

                        If InletOutlet = "INLET" Then
                            New_ID = "pi"
                        ElseIf InletOutlet = "OUTLET" Then
                            New_ID = "pe"
                        Else
                            ' Any word other than INLET or OUTLET becomes a position entry that
                            ' needs the second char 20 piece; when that piece is missing, the
                            ' index error is swallowed by the Catch below and the entry is
                            ' dropped.
                            New_ID = "po"
                            posname = "s" & [sub](1)
                        End If

                        ' The pipe number is zero-padded to six digits, e.g. "12" plus OUTLET
                        ' gives "pe000012", and "5" with position piece "2" gives "po000005s2";
                        ' numbers with six or more digits are not padded.
                        newlist.Add(New_ID & CInt(main(0)).ToString.PadLeft(6, "0"c) & posname)

                    Catch ex As Exception

                    End Try

                Next

                ' Clearing and refilling the list keeps the same List1 object, so any other holder
                ' of that reference sees the converted entries.
                DataGraphSet.List1.Clear()

                For Each item In newlist
                    DataGraphSet.List1.Add(item)
                Next

            End If

        End If
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs)
        ' Opens the help topic for this graph data selection window.
        Call AFTHelp(HelpEnum.Select_Graph_Data_Window).OpenHelpFile()
    End Sub
    ''' <summary> Loads Output Units Combo with Allowable Engineering Units for each type of Output and selects applicable default units </summary>
    Sub LoadPipeTransientGraphComboBox(ByRef Combo As AFTUnitComboBox, ByVal Index As Integer, ByVal Units As String)
        Try
            ' A UnitType of -1 returns before anything is loaded, so the combo keeps its existing
            ' contents.
            If ComponentData.PipeTransOutputParams(Index).UnitType = -1 Then Exit Sub
            LoadUnitsInCombo(Combo, ComponentData.PipeTransOutputParams(Index).UnitType)

            ' The requested units are selected only when UnitsExist recognizes them; otherwise the
            ' selection made by LoadUnitsInCombo stands.
            If UnitsExist(Units) Then Call Change_ComboBox_ListIndex(Combo, Units, False, False, False)
        Catch ex As Exception
            ' In EXE mode the exception is written to the log; otherwise it is shown to the user
            ' as an error message.
            If EXE_Mode = True Then
                WriteLog(ex)
            Else
                MsgBoxtoErrorMsg(ex.ToString, Nothing, Nothing)
            End If
        End Try
    End Sub
    ''' <summary> Loads Output Units Combo with Allowable Engineering Units for each type of Output and selects applicable default units </summary>
    Friend Sub LoadJctTransientComboBox(ByRef Combo As AFTUnitComboBox, ByVal Index As Integer, ByVal Units As String)
        ' In EXE mode, On Error Resume Next makes any failure fall through to the next statement;
        ' in other modes, errors propagate to the caller.
        If EXE_Mode = True Then On Error Resume Next
        Dim ctl As OutputParameter
        Dim Combo_Item As Integer

        'Handle Junction Properties combo box
        ctl = ComponentData.JctTransGraphOutputParams(Index)

        If ctl.UnitType = -1 Then Exit Sub
        LoadUnitsInCombo(Combo, ctl.UnitType)

        If UnitsExist(Units) Then Call Change_ComboBox_ListIndex(Combo, Units)

        ctl = Nothing
    End Sub

    ''' <summary>
    ''' These change handlers only re-run ValidateMe so the form's state follows each new selection.
    ''' </summary>
    Private Sub CHKLST_ComponentsSelectedSolutions_SelectedIndexChanged(sender As Object, e As EventArgs)
        ValidateMe()
    End Sub

    Private Sub CHKLST_PipesGradeline_SelectedIndexChanged(sender As Object, e As EventArgs)
        ValidateMe()
    End Sub

    Private Sub CHK_ShowIndividualPumpCurves_CheckedChanged(sender As Object, e As EventArgs) Handles chk_PvSShowIndividualPumpCurves.CheckedChanged
        ' Composite curves are offered only when individual curves are shown, at least three pumps
        ' are checked and their curves are identical. Otherwise the option is disabled and also
        ' unchecked, so a hidden checked state cannot carry into the graph.
        If chk_PvSShowIndividualPumpCurves.Checked = True And chklst_PvSMultiplePumps.CheckedItems.Count > 2 And CheckPumpCurvesIdentical() = True Then
            chk_PvSShowCompositePumpCurvesEnabled(True)
        Else
            chk_PvSShowCompositePumpCurvesEnabled(False)
            chk_PvSShowCompositePumpCurves.CheckState = Windows.Forms.CheckState.Unchecked
        End If
        ValidateMe()
    End Sub

    Private Sub CHK_ValveStateChangesPumpSystem_CheckedChanged(sender As Object, e As EventArgs) Handles chk_PvSValveStateChanges.CheckedChanged
        ValidateMe()
    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(sender As Object, e As EventArgs)
        ValidateMe()
    End Sub

    Private Sub CHK_ShowCompositePumpCurves_CheckedChanged(sender As Object, e As EventArgs) Handles chk_PvSShowCompositePumpCurves.CheckedChanged
        ValidateMe()
    End Sub

    Private Sub CHK_CompositeEfficiencyCurve_CheckedChanged(sender As Object, e As EventArgs)
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Gets time step range for current graph
    ''' </summary>
    ''' <param name="ForceFullTimeRange">If true, ignores time range currently set on graph selection form</param>
    ''' <remarks>Sets properties for time step range</remarks>
    Friend Function GetTimeStepRangeForScenario(ByVal ScenarioIndex As Integer, Optional ByVal UserTimeUnits As String = "seconds", Optional ByVal ForceFullTimeRange As Boolean = False) As AFTGraphInstruction_Standard.TimeRangeInfo

        Dim startTime As Single
        Dim stopTime As Single
        Dim timestep As Single
        Dim freq As Integer

        Dim UserStartTime As Single
        Dim UserStoptime As Single

        Dim UseFullTimeRange As Boolean
        Dim val As Tuple(Of Single, Single)

        'Open file
        With GlobalDeclarations.TransOutFile
            ' The scenario's transient output file is opened here and closed below, before the
            ' result is built.
            .OpenFile(False, ScenarioIndex, False, False)

            'Get data
            startTime = TransOutFile.GetStartTimeSecondsForData
            stopTime = TransOutFile.GetStopTimeSecondsForData
            timestep = TransOutFile.GetTimeStepSecondsForData
            freq = TransOutFile.GetFrequencyForData

            ' When ForceFullTimeRange is set, the user range is never read; val stays Nothing,
            ' which is safe only because the branch below takes the full range in that case.
            If ForceFullTimeRange = False Then
                val = GetUserTimeRange(UseFullTimeRange)
            End If

            If UseFullTimeRange = True Or ForceFullTimeRange = True Then
                UserStartTime = startTime
                UserStoptime = stopTime
            Else

                ' User times are divided by the factor to get seconds; e.g. with a factor of 2, a
                ' user range of 10 to 30 becomes 5 to 15.
                Dim UserUnitsConversionFactor As Single = Convert_From_seconds(UserTimeUnits)
                UserStartTime = val.Item1 / UserUnitsConversionFactor
                UserStoptime = val.Item2 / UserUnitsConversionFactor

                'Make sure user input times are within range of data in file
                If UserStartTime < startTime Then UserStartTime = startTime
                If UserStoptime > stopTime Then UserStoptime = stopTime

            End If

            'Check if time range user time range is just a single time step
            If UserStoptime - UserStartTime = 0 Then
                UserStartTime = startTime
                UserStoptime = stopTime
            End If

            'Get time step indices
            Dim ActualStartTimeIndex As Integer = GlobalDeclarations.TransOutFile.GetNearestTimeStepInFile(UserStartTime)
            Dim ActualStopTimeIndex As Integer = GlobalDeclarations.TransOutFile.GetNearestTimeStepInFile(UserStoptime)

            'Close file
            .CloseFile(False)

            'Set new time range
            Return New AFTGraphInstruction_Standard.TimeRangeInfo(ActualStartTimeIndex, UserStartTime, ActualStopTimeIndex, UserStoptime, freq)

        End With

    End Function

    ''' <summary>
    ''' Reads the start and stop text of the currently selected tab, in the user's units. The
    ''' Profile tab always uses the full range, and the other listed tabs use it unless their
    ''' user-specified option is checked. For an unlisted tab, UseFullTimeRange keeps its incoming
    ''' value and both times stay NaN.
    ''' </summary>
    Private Function GetUserTimeRange(ByRef UseFullTimeRange As Boolean) As Tuple(Of Single, Single)

        Dim UserStartTime As Single = Single.NaN
        Dim UserStoptime As Single = Single.NaN

        If tab_Specs.SelectedTabPage Is tab_Profile Then
            UseFullTimeRange = True
        ElseIf tab_Specs.SelectedTabPage Is tab_TransientJct Then
            If opt_TransientJunctionsTimeUserSpecified.Checked = True Then
                UseFullTimeRange = False
                UserStartTime = CSingle(txt_TransientJunctionsStartTime.Text, False, False)
                UserStoptime = CSingle(txt_TransientJunctionsStoptime.Text, False, False)
            Else
                UseFullTimeRange = True
            End If
        ElseIf tab_Specs.SelectedTabPage Is tab_XTS Then
            If opt_XTSTimeRange_UserSpecified.Checked = True Then
                UseFullTimeRange = False
                UserStartTime = CSingle(txt_XTSTimeRangeStart.Text, False, False)
                UserStoptime = CSingle(txt_XTSTimeRangeStop.Text, False, False)
            Else
                UseFullTimeRange = True
            End If
        ElseIf tab_Specs.SelectedTabPage Is tab_TransientPipe Then
            If opt_TransientPipeStartStoptimeUserSpecified.Checked = True Then
                UseFullTimeRange = False
                UserStartTime = CSingle(txt_TransientPipeStartTime.Text, False, False)
                UserStoptime = CSingle(txt_TransientPipeStoptime.Text, False, False)
            Else
                UseFullTimeRange = True
            End If
        ElseIf tab_Specs.SelectedTabPage Is tab_Forces Then
            If opt_StartStoptimeForce_UserSpecified.Checked = True Then
                UseFullTimeRange = False
                UserStartTime = CSingle(txt_StartTimeForce.Text, False, False)
                UserStoptime = CSingle(txt_Stoptimeforce.Text, False, False)
            Else
                UseFullTimeRange = True
            End If
        End If

        Return Tuple.Create(Of Single, Single)(UserStartTime, UserStoptime)

    End Function

    Private Sub btnApply_Click(sender As Object, e As EventArgs)
        ' Apply always asks to keep the previous formatting.
        GenerateNewGraph(True)
    End Sub

    ''' <summary>
    ''' Returns True only when BuildGraph succeeds; False on a failed build or any exception, with
    ''' the exception shown to the user.
    ''' </summary>
    Function GenerateNewGraph(ByVal KeepPreviousFormatting As Boolean)

        Dim SavedFormats As Hashtable

        ' The load error text is reset before the build, so any message left afterwards comes from
        ' this run.
        GraphParamsLoadError = ""

        ' The tiler's graph list is cleared before the rebuild so it only ends up holding graphs
        ' created by this build.
        FORMGraph.docGraphTiler.GraphsAndChildren.Clear()

        FORMMDI.DeactivateHelperForms(False)
        Call CloseMSOutputFiles()

        Try
            Call FORMMDI.GraphList.GraphProcessStart(False)
            FORMGraph.AnimationMode = GlobalDeclarations.AnimationModeEnum.AnimationModeStop

            Dim CurrentGraphSetName As String = ""
            Dim SaveFormat As New CGraphSetFormat

            ' Must run before BuildGraph because it reads the graphs that the build replaces. It
            ' may also set KeepPreviousFormatting to False through ByRef when no graph exists,
            ' which skips SaveGraphFormat below.
            SavedFormats = BuildSavedGraphSetFormats(KeepPreviousFormatting, SaveFormat, CurrentGraphSetName)

            FORMGraph.Generated = True

            If BuildGraph("") = True Then
                ' DoEvents processes pending window messages so the new graphs are laid out before
                ' formats are reapplied.
                Application.DoEvents()

                If KeepPreviousFormatting = True Then Call SaveGraphFormat(SaveFormat, SavedFormats)

                Me.Cursor = Cursors.Default
                ' As a modal dialog, the form closes with an OK result; a modeless form stays
                ' open.
                If Me.Modal = True Then
                    Me.Close()
                    Me.DialogResult = DialogResult.OK
                End If

                ' Restores the graph set name captured before the rebuild; it stays empty when
                ' there was no previous graph.
                FORMGraph.GraphGraphset.Name = CurrentGraphSetName
                FORMGraph.GraphPropertiesChanged(FORMGraph.GraphGraphset)

                'Fix Graph Displays
                Dim AllGraphs As List(Of Graph_UC)
                AllGraphs = FORMGraph.GetGraphs
                ' Stacked formatting is triggered through the last graph in the list.
                AllGraphs.Item(AllGraphs.Count - 1).FormatStackedGraphs()

                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Call ShowMessage(ex, Me, "")
            Return False
        Finally

            ' Runs on success, failure or exception, so GraphProcessEnd always pairs with the
            ' GraphProcessStart call above.
            Call FORMMDI.GraphList.GraphProcessEnd(False, True)

            ' With fixed Y scaling, junction series and the stacked zoom are reset so the kept
            ' axis limits take effect on the new data.
            If FORMGraph.GraphGraphset.Format.AutoScaleY = False Then
                'Fix Graph Displays
                FORMGraph.ResetJunctionSeries()
                FORMGraph.ZoomStackedGraphs()

            End If

        End Try

    End Function

    ''' <summary>
    ''' Snapshots the current graphs before a rebuild. Previous units, parameter and graph type go
    ''' onto Format for graph 0 and onto FormatChildList(i-1) for later graphs. A Keep value is
    ''' recorded only when the title text differs from its Tag, meaning the user edited it. Sets
    ''' SaveFormatting to False when no graph exists.
    ''' </summary>
    Private Function BuildSavedGraphSetFormats(ByRef SaveFormatting As Boolean, ByRef Format As CGraphSetFormat, ByRef CurrentGraphSetName As String) As Hashtable

        Dim SavedFormats As New Hashtable
        Dim Graphs As List(Of Graph_UC)
        Dim i As Integer

        If FORMGraph.GraphExists = False Then
            SaveFormatting = False
        Else
            Format.SetProperties(FORMGraph)
            CurrentGraphSetName = FORMGraph.GraphGraphset.Name

            'Record previous units from each Graph
            Graphs = FORMGraph.GetGraphs
            For i = 0 To Graphs.Count - 1

                ' Graphs with neither an X nor a Y title tag have no units to record and are
                ' skipped.
                If Graphs.Item(i).GraphAxisX.Title.Tag Is Nothing And Graphs.Item(i).GraphAxisY.Title.Tag Is Nothing Then Continue For

                If i = 0 Then
                    Format.PrevGraphType = Graphs.Item(i).GraphGraphset.GraphType
                    Format.PrevXUnits = Graphs.Item(i).GraphTitleGetUnits(Graphs.Item(i).GraphAxisX.Title.Tag)
                    Format.PrevYUnits = Graphs.Item(i).GraphTitleGetUnits(Graphs.Item(i).GraphAxisY.Title.Tag)
                    Format.PrevY2Units = Graphs.Item(i).GraphTitleGetUnits(Graphs.Item(i).GraphAxisY2.Title.Tag)
                    Format.PrevXParm = Graphs.Item(i).GraphTitleGetParm(Graphs.Item(i).GraphAxisX.Title.Tag)
                    Format.PrevYParm = Graphs.Item(i).GraphTitleGetParm(Graphs.Item(i).GraphAxisY.Title.Tag)
                    Format.PrevY2Parm = Graphs.Item(i).GraphTitleGetParm(Graphs.Item(i).GraphAxisY2.Title.Tag)

                    ' The header is compared with its Tag, and KeepHeader stores the header
                    ' without its time part.
                    If Graphs.Item(i).GraphHeader.Tag.ToString <> Graphs.Item(i).GraphHeader.Text Then Format.KeepHeader = Graphs.Item(i).GraphHeaderNoTime
                    If Not Graphs.Item(i).GraphAxisX.Title.Tag.ToString = Graphs.Item(i).GraphAxisX.Title.Text Then Format.KeepX = Graphs.Item(i).GraphAxisX.Title.Text
                    If Not Graphs.Item(i).GraphAxisY.Title.Tag.ToString = Graphs.Item(i).GraphAxisY.Title.Text Then Format.KeepY = Graphs.Item(i).GraphAxisY.Title.Text
                    If Graphs.Item(i).GraphAxisY2.Title.Tag Is Nothing Then
                    Else
                        ' Y2 is kept only when it has a tag and that tag differs from the Y2 title
                        ' text on FORMGraph.
                        If Not Graphs.Item(i).GraphAxisY2.Title.Tag.ToString = FORMGraph.GraphAxisY2.Title.Text Then Format.KeepY2 = Graphs.Item(i).GraphAxisY2.Title.Text
                    End If
                Else
                    ' Graphs beyond the child list length have nowhere to record their state and
                    ' are skipped.
                    If i - 1 < Format.FormatChildList.Count Then
                        Format.FormatChildList(i - 1).PrevGraphType = Graphs.Item(i).GraphGraphset.GraphType
                        Format.FormatChildList(i - 1).PrevXUnits = Graphs.Item(i).GraphTitleGetUnits(Graphs.Item(i).GraphAxisX.Title.Tag)
                        Format.FormatChildList(i - 1).PrevYUnits = Graphs.Item(i).GraphTitleGetUnits(Graphs.Item(i).GraphAxisY.Title.Tag)
                        Format.FormatChildList(i - 1).PrevY2Units = Graphs.Item(i).GraphTitleGetUnits(Graphs.Item(i).GraphAxisY2.Title.Tag)
                        Format.FormatChildList(i - 1).PrevXParm = Graphs.Item(i).GraphTitleGetParm(Graphs.Item(i).GraphAxisX.Title.Tag)
                        Format.FormatChildList(i - 1).PrevYParm = Graphs.Item(i).GraphTitleGetParm(Graphs.Item(i).GraphAxisY.Title.Tag)
                        Format.FormatChildList(i - 1).PrevY2Parm = Graphs.Item(i).GraphTitleGetParm(Graphs.Item(i).GraphAxisY2.Title.Tag)

                        'Header keep value does not change
                        If Graphs.Item(i).GraphHeader.Tag.ToString <> Graphs.Item(i).GraphHeader.Text Then Format.FormatChildList(i - 1).KeepHeader = Graphs.Item(i).GraphHeaderNoTime
                        If Not Graphs.Item(i).GraphAxisX.Title.Tag.ToString = Graphs.Item(i).GraphAxisX.Title.Text Then Format.FormatChildList(i - 1).KeepX = Graphs.Item(i).GraphAxisX.Title.Text
                        If Not Graphs.Item(i).GraphAxisY.Title.Tag.ToString = Graphs.Item(i).GraphAxisY.Title.Text Then Format.FormatChildList(i - 1).KeepY = Graphs.Item(i).GraphAxisY.Title.Text
                        If Graphs.Item(i).GraphAxisY2.Title.Tag Is Nothing Then
                        Else
                            If Not Graphs.Item(i).GraphAxisY2.Title.Tag.ToString = FORMGraph.GraphAxisY2.Title.Text Then Format.FormatChildList(i - 1).KeepY2 = Graphs.Item(i).GraphAxisY2.Title.Text
                        End If
                    End If
                End If
            Next

            ' Guarantees at least one key, so the top format is always stored, under -1 when no
            ' indexes were recorded.
            If FORMGraph.GraphFormatIndexes.Count = 0 Then FORMGraph.GraphFormatIndexes.Add(-1)

            ' Maps format indexes to snapshots; e.g. indexes {-1, 4, 7} give -1 to Format, 4 to
            ' child 0 and 7 to child 1. A duplicate key makes Hashtable.Add throw, and that index
            ' is skipped.
            For i = 0 To FORMGraph.GraphFormatIndexes.Count - 1
                Try
                    If i = 0 Then
                        SavedFormats.Add(FORMGraph.GraphFormatIndexes(i), Format)
                    Else
                        If Format.FormatChildList.Count > i - 1 Then
                            SavedFormats.Add(FORMGraph.GraphFormatIndexes(i), Format.FormatChildList(i - 1))
                        End If
                    End If
                Catch ex As Exception

                End Try
            Next

            ' The top format's child list is emptied because the children are now stored under
            ' their own keys; the child objects stay reachable through the Hashtable.
            CType(SavedFormats(FORMGraph.GraphFormatIndexes(0)), CGraphSetFormat).FormatChildList.Clear()

        End If

        Return SavedFormats

    End Function

    ''' <summary>
    ''' Runs after BuildGraph. It refreshes the graph set format from FORMGraph and stamps each
    ''' format with its index. If the graph type changed, it resets graph 0 to a default format.
    ''' Otherwise it merges each graph's saved snapshot with its new units and reapplies the kept
    ''' titles.
    ''' </summary>
    Private Sub SaveGraphFormat(ByRef Format As CGraphSetFormat, ByRef SavedFormats As Hashtable)

        Dim Graphs As List(Of Graph_UC)
        Dim i As Integer
        Dim ChangeafterDraw As Boolean
        Dim NewFormat As CGraphSetFormat

        FORMGraph.GraphGraphset.Format.SetProperties(FORMGraph)

        'Record previous formats
        For i = 0 To FORMGraph.GraphFormatIndexes.Count - 1
            If i = 0 Then
                ' Stamping indexes lets the lookups below match each rebuilt graph with the
                ' snapshot saved under the same key; the child list needs one entry per extra
                ' index.
                FORMGraph.GraphGraphset.Format.GraphFormatIndex = FORMGraph.GraphFormatIndexes(i)
            Else
                FORMGraph.GraphGraphset.Format.FormatChildList(i - 1).GraphFormatIndex = FORMGraph.GraphFormatIndexes(i)
            End If
        Next

        Graphs = FORMGraph.GetGraphs()
        ChangeafterDraw = False
        ' A changed graph type makes the saved titles and scales meaningless, so they are
        ' discarded instead of reapplied.
        If Not Format.PrevGraphType = Graphs.Item(0).GraphGraphset.GraphType Then ChangeafterDraw = True

        If ChangeafterDraw = True Then
            ' Any failure during the reset is swallowed, leaving the graph as BuildGraph drew it.
            Try
                'Force reset
                Graphs.Item(0).GraphReset(Graph_UC.GraphAreaEnum.Graph)
                Graphs.Item(0).GraphGraphset.Format = New CGraphSetFormat
            Catch ex As Exception

            End Try
        Else

            'Record previous units from each Graph
            For i = 0 To Graphs.Count - 1

                If Graphs.Item(i).GraphAxisX.Title.Tag Is Nothing And Graphs.Item(i).GraphAxisY.Title.Tag Is Nothing Then Continue For

                Dim SaveChildFormat As CGraphSetFormat
                If i = 0 Then
                    ' A graph without a saved snapshot gets a fresh default format, so nothing is
                    ' kept for it.
                    If SavedFormats.Contains(Graphs.Item(i).GraphGraphset.Format.GraphFormatIndex) Then
                        SaveChildFormat = CType(SavedFormats(Graphs.Item(i).GraphGraphset.Format.GraphFormatIndex), CGraphSetFormat)
                    Else
                        SaveChildFormat = New CGraphSetFormat
                    End If

                Else
                    If SavedFormats.Contains(Graphs.Item(0).GraphGraphset.Format.FormatChildList.Item(i - 1).GraphFormatIndex) Then
                        SaveChildFormat = CType(SavedFormats(Graphs.Item(0).GraphGraphset.Format.FormatChildList.Item(i - 1).GraphFormatIndex), CGraphSetFormat)
                    Else
                        SaveChildFormat = New CGraphSetFormat
                    End If

                End If

                ' The new units and parameters are read from the rebuilt graph's title tags, for
                ' comparison with the Prev values recorded before the build.
                SaveChildFormat.NewXUnits = Graphs.Item(i).GraphTitleGetUnits(Graphs.Item(i).GraphAxisX.Title.Tag)
                SaveChildFormat.NewYUnits = Graphs.Item(i).GraphTitleGetUnits(Graphs.Item(i).GraphAxisY.Title.Tag)
                SaveChildFormat.NewY2Units = Graphs.Item(i).GraphTitleGetUnits(Graphs.Item(i).GraphAxisY2.Title.Tag)
                SaveChildFormat.NewXParm = Graphs.Item(i).GraphTitleGetParm(Graphs.Item(i).GraphAxisX.Title.Tag)
                SaveChildFormat.NewYParm = Graphs.Item(i).GraphTitleGetParm(Graphs.Item(i).GraphAxisY.Title.Tag)
                SaveChildFormat.NewY2Parm = Graphs.Item(i).GraphTitleGetParm(Graphs.Item(i).GraphAxisY2.Title.Tag)

                'Check if Units or Parm changed
                If (SaveChildFormat.NewXUnits <> SaveChildFormat.PrevXUnits) Or (SaveChildFormat.NewXParm <> SaveChildFormat.PrevXParm) Then
                    SaveChildFormat.KeepX = ""
                    SaveChildFormat.KeepHeader = ""
                    SaveChildFormat.AutoScaleX = True
                End If
                If (SaveChildFormat.NewYUnits <> SaveChildFormat.PrevYUnits) Or (SaveChildFormat.NewYParm <> SaveChildFormat.PrevYParm) Then
                    SaveChildFormat.KeepY = ""
                    SaveChildFormat.KeepHeader = ""
                    SaveChildFormat.AutoScaleY = True
                End If
                If (SaveChildFormat.NewY2Units <> SaveChildFormat.PrevY2Units) Or (SaveChildFormat.NewY2Parm <> SaveChildFormat.PrevY2Parm) Then
                    SaveChildFormat.KeepY2 = ""
                    SaveChildFormat.AutoScaleY2 = True
                End If

                SaveChildFormat.ApplyProperties(Graphs.Item(i), False)

                ' Marks the format as changed, which tab_Paint uses to choose the edited highlight
                ' color.
                Graphs.Item(i).GraphGraphset.OriginalFormat = ""
                Graphs.Item(i).GraphGraphset.ChangedFormat = True

                'Relabel Axis and Title
                If SaveChildFormat.KeepHeader <> "" Then

                    'Keep time in title if text
                    If Graphs.Item(i).GraphHeader.Text.Contains(vbNewLine) = True Then
                        Graphs.Item(i).GraphHeader.Text = SaveChildFormat.KeepHeader & Graphs.Item(i).GraphHeader.Text.Substring(Graphs.Item(i).GraphHeader.Text.IndexOf(vbNewLine))
                    Else
                        Graphs.Item(i).GraphHeader.Text = SaveChildFormat.KeepHeader
                    End If


                End If
                ' Empty Keep values leave the titles BuildGraph generated.
                If SaveChildFormat.KeepX <> "" Then Graphs.Item(i).GraphAxisX.Title.Text = SaveChildFormat.KeepX
                If SaveChildFormat.KeepY <> "" Then Graphs.Item(i).GraphAxisY.Title.Text = SaveChildFormat.KeepY
                If SaveChildFormat.KeepY2 <> "" Then Graphs.Item(i).GraphAxisY2.Title.Text = SaveChildFormat.KeepY2

                'Add to the format
                If i = 0 Then
                    NewFormat = SaveChildFormat
                Else
                    NewFormat.FormatChildList.Add(SaveChildFormat)
                End If

            Next
        End If

    End Sub

    Private Sub tab_Forces_MouseMove(sender As Object, e As MouseEventArgs) Handles tab_PvS.MouseMove
    End Sub

    ''' <summary>
    ''' When modal, the tab is filled with the system control color and its panels are set to match.
    ''' Otherwise, panels are highlighted by graph state: new (empty name), edited format, or
    ''' unchanged.
    ''' </summary>
    Private Sub tab_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles tab_PvS.Paint, tab_SystemCurve.Paint, tab_TransientPipe.Paint

        If Me.DesignMode Then Exit Sub

        Dim Ctl As Windows.Forms.Control
        Ctl = CType(sender, Windows.Forms.Control)

        If Modal = True Then
            ' Only the clip area is filled because that is the region being repainted.
            e.Graphics.FillRectangle(SystemBrushes.Control, e.Graphics.ClipBounds)
            For Each obj As Windows.Forms.Control In Ctl.Controls
                If TypeOf obj Is Panel Then
                    ' Panels that already have the color are skipped, so BackColor is not
                    ' reassigned and does not invalidate the panel again on every paint.
                    If obj.BackColor.Equals(SystemColors.Control) Then Continue For
                    obj.BackColor = SystemColors.Control
                End If
            Next
            Exit Sub
        End If


        Dim p_Color As Color
        ' The order matters: an unnamed graph set counts as new even when its format has also
        ' changed.
        If FORMGraph.GraphGraphset.Name = "" Then
            p_Color = GraphHighlightcolorEditNew
        ElseIf FORMGraph.GraphGraphset.ChangedFormat = True Then
            p_Color = GraphHighlightcolorEdit
        Else
            p_Color = GraphHighlightcolor
        End If

        For Each obj As Windows.Forms.Control In Ctl.Controls
            If TypeOf obj Is Panel Then
                If obj.BackColor.Equals(p_Color) Then Continue For
                obj.BackColor = p_Color

            End If
        Next

    End Sub

    Private Sub tab_SizeChanged(sender As Object, e As EventArgs)
        If Me.DesignMode Then Exit Sub
        ' Layout is recalculated only when both the form and the resized tab are visible.
        If Me.Visible = True Then
            If CType(sender, Windows.Forms.Control).Visible = True Then ResizeMe()
        End If
    End Sub

    Private Sub GraphDataForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Any resize of the form recalculates the layout.
        ResizeMe()
    End Sub


End Class
