' Builds the graph display from the form's settings and applies any saved format for the named
' graph set. BuildGraph gets a list of graph data objects from BuildRENVEVIAGraphData. It plots
' the first into the main Graph_UC and each later one into a new child Graph_UC stacked in
' pnlMultiGraph. Both paths end in DisplaySingleGraphUCAndApplyFormat, which shows the data,
' applies the format and reports errors on the graph and on the form's error label.
' ApplyGraphPropertiesToTiledGraph then gives each child its own entry from the saved format's
' child list. Option Compare Text makes the string comparisons here case-insensitive.
Option Compare Text

Imports System.Windows.Forms.DataVisualization.Charting
Imports C1.Win.C1FlexGrid
Imports System.IO
Imports System.Reflection
Imports DevExpress.XtraDataLayout.DataLayoutControl
Imports CodeBase.CommonControls
Imports DevExpress.XtraSpreadsheet
Imports NationalInstruments.Analysis.Math
Imports DevExpress.XtraXmlSerializer
Imports DevExpress.XtraSpreadsheet.Import.Xls
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Designer.Native
Imports DevExpress.LookAndFeel.Helpers
Imports CodeBase.Graph
Imports CodeBase.Point
Imports Shapefile
Imports CodeBase.Common_Mod
Imports Structures
Imports AFTGraphFunctions
Imports DevExpress.Data.Browsing
Imports DevExpress.XtraGrid
Imports System.Runtime.CompilerServices
Imports Dataformfunctions
Imports AELGraphFunctions
Imports System.Dynamic
Imports DevExpress.XtraLayout.Utils
Imports System.Security.Cryptography
Imports CodeBase.GraphData_Form
Imports DevExpress.XtraBars.Docking2010.Views
Imports DevExpress.XtraDialogs
Imports DevExpress.XtraDialogs.Views
Imports DevExpress.Utils.Frames
Imports DevExpress.XtraEditors.Filtering
Imports DevExpress.Office.History
Imports C1.Framework
Imports CodeBase.CommonControls.InternetFunctions
Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Returns True after plotting every graph in the valid path; otherwise returns whatever
    ''' DisplaySingleGraphUCAndApplyFormat returns.
    ''' </summary>
    Friend Function BuildGraph(Optional GraphsetName As String = "") As Boolean

        ' Collects the FormatIndex of each plotted graph in loop order; they are added to
        ' GraphFormatIndexes only after the loop.
        Dim ScenarioIDXsExisting As New List(Of Integer)
        If tab_Specs.SelectedTabPage Is tab_PFA Then
            ' The PFA tab skips validation and graph building and only redisplays the current
            ' graph.
            Return DisplaySingleGraphUCAndApplyFormat(GraphsetName, -1)
        End If
        If ValidateMe() Then

            ' The tiler's graph registry and the graph are cleared first, so the loop below fills
            ' GraphsAndChildren from key 0.
            FORMGraph.docGraphTiler.GraphsAndChildren.Clear()
            FORMGraph.clear(False)
            Dim gravals = BuildRENVEVIAGraphData()
            ' Despite its name, this flag is True only for the first graph in the loop, which goes
            ' to the main control.
            Dim notfirst As Boolean = True
            ' Keeps the main control, because FORMGraph is passed to SetGraphForm for each child
            ' and handed back to GraphControl after the loop.
            Dim GraphControl = FORMGraph



            Dim AnimType = FORMGraph.AnimationType
            Dim SmallGraph As GraphTiler_UC = Nothing
            Dim SmallTabMain As BaseDocument = Nothing
            Dim smallgraphuc As Graph_UC


            'this is where the graph is created to plot in the actual main graph control, or a child of it.
            'Skip data
            Dim SomeSkipped As Boolean = False
            ' Holds the largest skip interval over all graphs, so one message after the loop
            ' covers them all; stays 1 if nothing was skipped.
            Dim MaxNumSkipped As Integer = 1

            For Each gra In gravals

                ScenarioIDXsExisting.Add(gra.FormatIndex)
                'got a result
                If notfirst Then
                    notfirst = False
                    If TypeOf gra Is AFTAnimatedGraphData Then
                        FORMGraph.AnimationGraph = gra
                        CType(gra, AFTAnimatedGraphData).Plot(FORMGraph, 0, False)
                        ' In Solver animation mode the controller's speed slider is capped at the
                        ' trackbar's middle value. Any error here is ignored so plotting goes on.
                        If CType(gra.GraphInstruction, AFTGraphInstruction_Standard).AnimateMode = AFTGraphInstruction_Standard.AnimationMode.Solver Then
                            Try
                                If FORMGraph.docGraphTiler.ControllerGraph IsNot Nothing Then
                                    If FORMGraph.docGraphTiler.ControllerGraph.sld_AnimateSpeed.Value > FORMGraph.docGraphTiler.RepositoryItemZoomTrackBar2.Middle Then FORMGraph.docGraphTiler.ControllerGraph.sld_AnimateSpeed.Value = FORMGraph.docGraphTiler.RepositoryItemZoomTrackBar2.Middle
                                End If
                            Catch ex As Exception

                            End Try

                        End If
                    Else
                        gra.Plot(FORMGraph, False, gravals.Count > 1)
                    End If

                    ' Ranges are stored as (min, max) pairs. The boolean flags choose the axis:
                    ' (True, False) for X, (False, False) for Y and (False, True) for the
                    ' secondary Y axis.
                    FORMGraph.XRange = Tuple.Create(Of Single, Single)(gra.MaximumOrMinimumXValueInAnySeries(MaxMinEnum.MinFlag, True, False), gra.MaximumOrMinimumXValueInAnySeries(MaxMinEnum.MaxFlag, True, False))
                    FORMGraph.YRange = Tuple.Create(Of Single, Single)(gra.MaximumOrMinimumXValueInAnySeries(MaxMinEnum.MinFlag, False, False), gra.MaximumOrMinimumXValueInAnySeries(MaxMinEnum.MaxFlag, False, False))
                    FORMGraph.Y2Range = Tuple.Create(Of Single, Single)(gra.MaximumOrMinimumXValueInAnySeries(MaxMinEnum.MinFlag, False, True), gra.MaximumOrMinimumXValueInAnySeries(MaxMinEnum.MaxFlag, False, True))

                    ' Child -1 marks the main graph, the only case where the saved graph set
                    ' format is applied here.
                    DisplaySingleGraphUCAndApplyFormat(GraphsetName, -1)

                    ' Read back after display so each child created later inherits the main
                    ' graph's animation type.
                    AnimType = FORMGraph.AnimationType
                    FORMGraph.docGraphTiler.GraphsAndChildren.Add(0, FORMGraph)

                    'just show once
                    If gra.AnySkipped Then
                        SomeSkipped = True
                        If MaxNumSkipped < gra.MaxNumSkipped Then MaxNumSkipped = gra.MaxNumSkipped
                    End If

                Else

                    ' Each later graph gets its own 100-pixel control docked to the top.
                    ' BringToFront places it in pnlMultiGraph's docking order.
                    smallgraphuc = New Graph_UC
                    ' The tiler and tab document are taken once, on the first child, so every
                    ' child shares the same ones.
                    If SmallGraph Is Nothing Then
                        SmallGraph = FORMGraph.docGraphTiler
                        SmallTabMain = FORMGraph.docTabMain
                    End If
                    smallgraphuc.docGraphTiler = SmallGraph
                    smallgraphuc.AnimationType = AnimType
                    smallgraphuc.docTabMain = SmallTabMain

                    smallgraphuc.Dock = DockStyle.Top
                    smallgraphuc.Height = 100
                    smallgraphuc.ScenarioIDXsExisting.AddRange(FORMGraph.ScenarioIDXsExisting)
                    GraphControl.pnlMultiGraph.Controls.Add(smallgraphuc)
                    smallgraphuc.BringToFront()


                    ' Children are keyed by the registry count at the time they are added, so keys
                    ' run 1, 2, 3... after the main graph's key 0.
                    FORMGraph.docGraphTiler.GraphsAndChildren.Add(FORMGraph.docGraphTiler.GraphsAndChildren.Count, smallgraphuc)
                    ' Called before plotting, because the plot, range and display calls below all
                    ' go through FORMGraph.
                    SetGraphForm(smallgraphuc)
                    If TypeOf gra Is AFTAnimatedGraphData Then
                        FORMGraph.AnimationGraph = gra
                        CType(gra, AFTAnimatedGraphData).Plot(FORMGraph, 0, False)
                    Else
                        gra.Plot(FORMGraph, False, gravals.Count > 1)
                    End If

                    FORMGraph.XRange = Tuple.Create(Of Single, Single)(gra.MaximumOrMinimumXValueInAnySeries(MaxMinEnum.MinFlag, True, False), gra.MaximumOrMinimumXValueInAnySeries(MaxMinEnum.MaxFlag, True, False))
                    FORMGraph.YRange = Tuple.Create(Of Single, Single)(gra.MaximumOrMinimumXValueInAnySeries(MaxMinEnum.MinFlag, False, False), gra.MaximumOrMinimumXValueInAnySeries(MaxMinEnum.MaxFlag, False, False))
                    FORMGraph.Y2Range = Tuple.Create(Of Single, Single)(gra.MaximumOrMinimumXValueInAnySeries(MaxMinEnum.MinFlag, False, True), gra.MaximumOrMinimumXValueInAnySeries(MaxMinEnum.MaxFlag, False, True))

                    ' Passing the panel's control count as Child makes the display call skip the
                    ' graph set format. The child's format comes from the next call.
                    DisplaySingleGraphUCAndApplyFormat("", GraphControl.pnlMultiGraph.Controls.Count)
                    ApplyGraphPropertiesToTiledGraph(GraphsetName, GraphControl)

                    'just show once
                    If gra.AnySkipped Then
                        SomeSkipped = True
                        If MaxNumSkipped < gra.MaxNumSkipped Then MaxNumSkipped = gra.MaxNumSkipped
                    End If
                End If

            Next gra
            ' With no graphs built for a named set, only the first error message is shown to the
            ' user.
            If gravals.Count = 0 And GraphsetName <> "" Then
                If FORMGraph.ErrorMessages.Count > 0 Then

                    ShowMessage(FORMGraph.ErrorMessages(0), MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            ' Points FORMGraph back at the main control after the children were plotted.
            SetGraphForm(GraphControl)


            For Each i As Integer In ScenarioIDXsExisting

                FORMGraph.GraphFormatIndexes.Add(i)
            Next

            If SomeSkipped Then
                ' For example, if one graph skipped every 2nd point and another every 4th, the
                ' message says once every 4 points.
                ShowMessage("Note: plotted once every " & MaxNumSkipped & " points to satisfy Maximum Graph Points of " & GraphMaxTotalPoints & "." & vbCrLf & "The Maximum Allowed Graph Points can be changed in User Options.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Return True
        Else

            ' -1 is recorded as the format index when validation fails and no graph data is built.
            FORMGraph.GraphFormatIndexes.Add(-1)

            Return DisplaySingleGraphUCAndApplyFormat(GraphsetName, -1)
        End If

    End Function


    ''' <summary>
    ''' Returns True only when the data is shown without error. Every failure path, including a
    ''' caught exception, returns False. The Finally block always updates the error label, resumes
    ''' layout and resizes.
    ''' </summary>
    Public Function DisplaySingleGraphUCAndApplyFormat(GraphsetName As String, Optional Child As Integer = -1) As Boolean
        Try
            lbl_Error.Visible = False


            ' A non-empty parameter load error skips display and goes to the last branch, which
            ' reports that error text.
            If GraphParamsLoadError = "" Then
                If ApplyLegendToCurrentGraph() Then

                    FORMGraph.GRA_Data.SuspendLayout()
                    FORMGraph.GraphGraphset.Name = GraphsetName
                    FORMGraph.GraphGraphset.SetProperties(GraphParamsSave())


                    ' ShowData returns an empty string on success; any other text is an error
                    ' message shown on the graph.
                    Dim errtxt As String = FORMGraph.ShowData(True)
                    If errtxt = "" Then
                        FORMGraph.GraphExists = True
                        FORMGraph.pnlMultiGraph.Visible = True
                        Dim Format As Graph_Cls = Nothing

                        ' The saved format is looked up only for a named set on the main graph.
                        ' Tiled children get theirs from ApplyGraphPropertiesToTiledGraph.
                        If GraphsetName <> "" And Child = -1 Then
                            Dim node = FindTreeNodeByText(FORMMDI.GraphList.lst_Current, GraphsetName)
                            If node Is Nothing Then

                                'this is just a new graph so there is no format to apply
                            Else
                                Try
                                    ' If the node's Tag is not a Graph_Cls, the cast error is
                                    ' swallowed and Format stays Nothing, the same as a new graph.
                                    Format = CType(node.Tag, Graph_Cls)
                                Catch ex As Exception

                                End Try

                            End If

                            If Format Is Nothing Then
                                'this is just a new graph so there is no format to apply
                            Else
                                ' Controls docked to the top are the tiled children made by
                                ' BuildGraph, so the main graph format is not applied to them.
                                If FORMGraph.Dock = DockStyle.Top Then

                                Else

                                    ' The saved format is copied in and applied to the control. It
                                    ' is then read back from the control and kept as
                                    ' OriginalFormat, the baseline after display.
                                    FORMGraph.GraphGraphset.Format.SetProperties(Format.Format.GetProperties())
                                    FORMGraph.GraphGraphset.Format.ApplyProperties(FORMGraph, True)
                                    FORMGraph.GraphGraphset.Format.SetProperties(FORMGraph)
                                    FORMGraph.GraphGraphset.OriginalFormat = FORMGraph.GraphGraphset.Format.GetProperties()
                                End If


                            End If
                        End If

                        FORMGraph.GRA_Data.ResumeLayout()
                        FORMGraph.ResizeMe()

                        If SkippedData Then
                            Dim nth = "th"
                            ' Picks the ordinal suffix, so 2 gives "2nd", 3 gives "3rd" and other
                            ' values such as 5 give "5th".
                            If skipdata = 2 Then
                                nth = "nd"
                            ElseIf skipdata = 3 Then
                                nth = "rd"
                            End If
                            FORMGraph.ErrorMessages.Add("This graph is plotting every " & skipdata & nth & " point because of data limitations.")
                            FORMGraph.lblError.Text = FORMGraph.ErrorMessages(0)
                        End If
                        FORMGraph.ResetJunctionSeries()
                        Return True
                    Else
                        ' On a display error the name and parameters are still saved to the graph
                        ' set, so it holds the current settings while the graph is cleared.
                        FORMGraph.GraphGraphset.Name = GraphsetName
                        FORMGraph.GraphGraphset.SetProperties(GraphParamsSave())


                        FORMGraph.lblError.Text = errtxt
                        FORMGraph.GRA_Data.ResumeLayout()
                        FORMGraph.clear(True)
                        FORMGraph.ResizeMe()
                    End If

                Else
                    ' When the legend cannot be applied, the cancel/error message is recorded only
                    ' if no graph is already shown. The existing graph stays untouched.
                    If FORMGraph.GraphExists = False Then
                        FORMGraph.GraphGraphset.Name = GraphsetName
                        FORMGraph.GraphGraphset.SetProperties(GraphParamsSave())


                        FORMGraph.ErrorMessages.Add("The action was cancelled or there was an error loading the parameters for this graph. Please check your parameters and re-generate.")
                        FORMGraph.clear(True)
                        FORMGraph.ResizeMe()
                    End If
                    Return False
                End If
            Else
                ' A parameter load error is reported in the same way, only when no graph exists
                ' yet.
                If FORMGraph.GraphExists = False Then
                    FORMGraph.GraphGraphset.Name = GraphsetName
                    FORMGraph.GraphGraphset.SetProperties(GraphParamsSave())

                    FORMGraph.ErrorMessages.Add(GraphParamsLoadError)
                    FORMGraph.clear(True)
                    FORMGraph.ResizeMe()
                End If

                Return False
            End If

        Catch ex As Exception
            ShowMessage(ex, Me, "")
        Finally

            'this puts the text back on the tab.
            If FORMGraph.ErrorMessages.Count > 0 Then
                lbl_Error.Text = ""
                ' With more than one scenario the form label stays blank and the text is shown
                ' only on the graph. With one scenario the first message is shown.
                If Me.DataGraphSet.Scenarios.Count > 1 Then
                    lbl_Error.Text = ""
                Else
                    lbl_Error.Text = FORMGraph.ErrorMessages(0)
                End If
                lbl_Error.Visible = True
                ' In modal mode the label is moved onto the currently selected tab page so it
                ' stays visible there.
                If Modal = True Then
                    tab_Specs.SelectedTabPage.Controls.Add(lbl_Error)
                Else

                End If

                lbl_Error.BringToFront()
            End If


            FORMGraph.GRA_Data.ResumeLayout()

            FORMGraph.pnlMultiGraph.Visible = True
            ResizeMe()
        End Try

    End Function
    ''' <summary>
    ''' Gives the newest tiled child its own format from the saved graph set's FormatChildList. It
    ''' does nothing for an unnamed set, a missing node or a tag that is not a Graph_Cls.
    ''' </summary>
    Private Sub ApplyGraphPropertiesToTiledGraph(GraphSetName As String, MainGraph As Graph_UC)
        Dim Format As Graph_Cls = Nothing
        If GraphSetName <> "" Then
            Dim node = FindTreeNodeByText(FORMMDI.GraphList.lst_Current, GraphSetName)
            If node IsNot Nothing Then


                Try
                    Format = CType(node.Tag, Graph_Cls)
                Catch ex As Exception

                End Try


            End If
            If Format IsNot Nothing Then


                ' The child's index is the panel's control count minus 2. For example, a count of
                ' 3 gives index 1, which is used only if FormatChildList has at least 2 entries.
                If Format.Format.FormatChildList.Count > 0 And Format.Format.FormatChildList.Count > (MainGraph.pnlMultiGraph.Controls.Count - 2) Then
                    'apply only to the sub control
                    FORMGraph.GraphGraphset.Format.SetProperties(Format.Format.FormatChildList(MainGraph.pnlMultiGraph.Controls.Count - 2).GetProperties())
                    ' Unlike the main graph path, the format is not read back from the control
                    ' before OriginalFormat is set.
                    FORMGraph.GraphGraphset.Format.ApplyProperties(FORMGraph, True)
                    FORMGraph.GraphGraphset.OriginalFormat = FORMGraph.GraphGraphset.Format.GetProperties()
                End If
            End If
        End If

    End Sub


End Class
