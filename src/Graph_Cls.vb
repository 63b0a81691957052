Option Strict Off
Option Explicit On

''' <summary>
''' Text helpers of the graph list (the saved graph sets, CurrentGraphSets, and the groups they sit
''' in, CurrentGraphGroups), which is saved in the model file under [GRAPH GROUPS] and [GRAPH SETS].
''' </summary>
Friend Module GraphSets

    ' Separators of the one-line texts (control characters no entry holds): fields of a graph set,
    ' items of a list, fields of a list item, fields of a format, child formats, parts of a file line.
    Friend ReadOnly SepField As String = ChrW(30), SepItem As String = ChrW(31), SepSub As String = ChrW(29),
                    SepFormat As String = ChrW(28), SepChild As String = ChrW(27), SepLine As String = ChrW(26)

    Friend Function SplitText(ByVal Text As String, ByVal Sep As String) As String()
        If String.IsNullOrEmpty(Text) Then Return New String() {}
        Return Text.Split(New String() {Sep}, StringSplitOptions.None)
    End Function

    ''' <summary>Part Index of Parts, "" past the end.</summary>
    Friend Function PartOf(ByVal Parts() As String, ByVal Index As Integer) As String
        Return If(Index <= Parts.GetUpperBound(0), Parts(Index), "")
    End Function

    Friend Function ToBool(ByVal Text As String) As Boolean
        Return Text = "1" OrElse String.Equals(Text, "True", StringComparison.OrdinalIgnoreCase)
    End Function

    Friend Function ToInt(ByVal Text As String, Optional ByVal DefaultValue As Integer = 0) As Integer
        Dim v As Integer
        Return If(Integer.TryParse(Text, v), v, DefaultValue)
    End Function

    Friend Function ToSng(ByVal Text As String) As Single
        Dim v As Single
        Single.TryParse(Text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v)
        Return v
    End Function

    Friend Function SngText(ByVal Value As Single) As String
        Return Value.ToString("R", Globalization.CultureInfo.InvariantCulture)
    End Function

    Friend Function BoolText(ByVal Value As Boolean) As String
        Return If(Value, "1", "0")
    End Function

End Module

''' <summary>A group (folder) of the graph list, keyed by its Key in CurrentGraphGroups.</summary>
Friend Class CGraphGroup
    Friend Key As String
    Friend DisplayName As String = ""

    Friend Sub New(ByVal GroupKey As String)
        Key = GroupKey
    End Sub

    Friend Shared Sub SaveAllGraphGroups(ByVal SaveFile As IO.StreamWriter)
        If CurrentGraphGroups.Count = 0 Then Exit Sub
        SaveFile.WriteLine()
        SaveFile.WriteLine("[GRAPH GROUPS]")
        SaveFile.WriteLine("NumberOfGraphGroups =" & CurrentGraphGroups.Count.ToString)
        Dim n As Integer = 0
        For Each Group As CGraphGroup In CurrentGraphGroups.Values
            n += 1
            SaveFile.WriteLine("Graph Group " & n.ToString & " =" & Group.Key & SepField & Group.DisplayName)
        Next
    End Sub

    ''' <summary>Reads the groups of the [GRAPH GROUPS] section loaded by NEWLoadHeadingData.</summary>
    Friend Shared Sub ReadAllGraphGroups(ByVal FileDes As Integer, ByRef ErrMsg As String, ByVal AppNum As Integer, ByVal FileVersion As Single)
        Dim LineCount As Integer, Text As String = "", ErrLocation As String = ""
        ErrMsg = ""
        Call GetInputLine("NumberOfGraphGroups", LineCount, Text, ErrLocation)
        Dim Count As Integer = If(LineCount > 0, ToInt(Text.Trim), 0)
        For i As Integer = 1 To Count
            Call GetInputLine("Graph Group " & i.ToString, LineCount, Text, ErrLocation)
            If LineCount = 0 Then ErrMsg = "Graph group " & i.ToString & " is missing." : Continue For
            Dim Parts() As String = SplitText(Text, SepField)
            Dim Group As New CGraphGroup(PartOf(Parts, 0)) With {.DisplayName = PartOf(Parts, 1)}
            CurrentGraphGroups(Group.Key) = Group
        Next
    End Sub
End Class

''' <summary>One curve pair of a multi-parameter graph: the Y1 and Y2 parameters, their units and what to show.</summary>
Friend Class GraphMultiParms
    Friend Y1 As Integer = -1, Y2 As Integer = -1
    Friend Y1Show As Boolean, Y2Show As Boolean
    Friend Y1Units As String = "", Y2Units As String = "", Y1UnitsDisplay As String = "", Y2UnitsDisplay As String = ""
    Friend Y1Maximum As Boolean, Y1Minimum As Boolean, Y1SteadyState As Boolean, Y1DesignAlerts As Boolean
    Friend Y2Maximum As Boolean, Y2Minimum As Boolean, Y2SteadyState As Boolean, Y2DesignAlerts As Boolean

    Friend Function BuildData() As String
        Return String.Join(SepSub, Y1.ToString, Y2.ToString, BoolText(Y1Show), BoolText(Y2Show), Y1Units, Y2Units, Y1UnitsDisplay, Y2UnitsDisplay,
                           BoolText(Y1Maximum), BoolText(Y1Minimum), BoolText(Y1SteadyState), BoolText(Y1DesignAlerts),
                           BoolText(Y2Maximum), BoolText(Y2Minimum), BoolText(Y2SteadyState), BoolText(Y2DesignAlerts))
    End Function

    Friend Shared Function FromData(ByVal Text As String) As GraphMultiParms
        Dim p() As String = SplitText(Text, SepSub)
        Return New GraphMultiParms With {.Y1 = ToInt(PartOf(p, 0), -1), .Y2 = ToInt(PartOf(p, 1), -1), .Y1Show = ToBool(PartOf(p, 2)), .Y2Show = ToBool(PartOf(p, 3)),
            .Y1Units = PartOf(p, 4), .Y2Units = PartOf(p, 5), .Y1UnitsDisplay = PartOf(p, 6), .Y2UnitsDisplay = PartOf(p, 7),
            .Y1Maximum = ToBool(PartOf(p, 8)), .Y1Minimum = ToBool(PartOf(p, 9)), .Y1SteadyState = ToBool(PartOf(p, 10)), .Y1DesignAlerts = ToBool(PartOf(p, 11)),
            .Y2Maximum = ToBool(PartOf(p, 12)), .Y2Minimum = ToBool(PartOf(p, 13)), .Y2SteadyState = ToBool(PartOf(p, 14)), .Y2DesignAlerts = ToBool(PartOf(p, 15))}
    End Function
End Class

''' <summary>A pump on a pump-vs-system graph (Tag 99999999 for the composite curve) and which of its curves to show.</summary>
Friend Class GraphMultiPump
    Friend Tag As Integer
    Friend index As Integer
    Friend show As Boolean
    Friend showCatalog As Boolean
    Friend showCorrected As Boolean
    Friend showCorrection As Boolean
    Friend showFull As Boolean
    Friend ShowMin As Boolean
    Friend showAOR As Boolean
    Friend showPOR As Boolean

    Friend Function BuildData() As String
        Return String.Join(SepSub, Tag.ToString, index.ToString, BoolText(show), BoolText(showCatalog), BoolText(showCorrected),
                           BoolText(showFull), BoolText(ShowMin), BoolText(showAOR), BoolText(showPOR), BoolText(showCorrection))
    End Function

    Friend Shared Function FromData(ByVal Text As String) As GraphMultiPump
        Dim p() As String = SplitText(Text, SepSub)
        Return New GraphMultiPump With {.Tag = ToInt(PartOf(p, 0)), .index = ToInt(PartOf(p, 1)), .show = ToBool(PartOf(p, 2)), .showCatalog = ToBool(PartOf(p, 3)),
            .showCorrected = ToBool(PartOf(p, 4)), .showFull = ToBool(PartOf(p, 5)), .ShowMin = ToBool(PartOf(p, 6)), .showAOR = ToBool(PartOf(p, 7)), .showPOR = ToBool(PartOf(p, 8)), .showCorrection = ToBool(PartOf(p, 9))}
    End Function
End Class

Friend Class GraphMultiPumps
    Inherits List(Of GraphMultiPump)

    Friend Function ContainsTag(ByVal Tag As Integer) As Boolean
        Return Exists(Function(p) p.Tag = Tag)
    End Function
End Class

''' <summary>
''' The look of a graph that the user changed and that is kept when the graph is made again: titles
''' typed over the generated ones (Keep...), axis auto scaling, and the parameters and units the
''' titles were made for (Prev..., New...), with one child format for each further stacked graph.
''' </summary>
Friend Class CGraphSetFormat
    Friend GraphFormatIndex As Integer = -1
    Friend FormatChildList As New List(Of CGraphSetFormat)
    Friend KeepHeader As String = "", KeepX As String = "", KeepY As String = "", KeepY2 As String = ""
    Friend AutoScaleX As Boolean = True, AutoScaleY As Boolean = True, AutoScaleY2 As Boolean = True
    Friend PrevGraphType As Integer = -1
    Friend PrevXUnits As String = "", PrevYUnits As String = "", PrevY2Units As String = ""
    Friend PrevXParm As String = "", PrevYParm As String = "", PrevY2Parm As String = ""
    Friend NewXUnits As String = "", NewYUnits As String = "", NewY2Units As String = ""
    Friend NewXParm As String = "", NewYParm As String = "", NewY2Parm As String = ""

    Friend Function GetProperties() As String
        Dim Own As String = String.Join(SepFormat, GraphFormatIndex.ToString, KeepHeader, KeepX, KeepY, KeepY2, BoolText(AutoScaleX), BoolText(AutoScaleY), BoolText(AutoScaleY2),
                                        PrevGraphType.ToString, PrevXUnits, PrevYUnits, PrevY2Units, PrevXParm, PrevYParm, PrevY2Parm)
        For Each Child As CGraphSetFormat In FormatChildList
            Own &= SepChild & Child.GetProperties()
        Next
        Return Own
    End Function

    Friend Sub SetProperties(ByVal Properties As String)
        Dim Formats() As String = SplitText(Properties, SepChild)
        Dim p() As String = SplitText(PartOf(Formats, 0), SepFormat)
        GraphFormatIndex = ToInt(PartOf(p, 0), -1)
        KeepHeader = PartOf(p, 1) : KeepX = PartOf(p, 2) : KeepY = PartOf(p, 3) : KeepY2 = PartOf(p, 4)
        AutoScaleX = p.Length <= 5 OrElse ToBool(p(5)) : AutoScaleY = p.Length <= 6 OrElse ToBool(p(6)) : AutoScaleY2 = p.Length <= 7 OrElse ToBool(p(7))
        PrevGraphType = ToInt(PartOf(p, 8), -1)
        PrevXUnits = PartOf(p, 9) : PrevYUnits = PartOf(p, 10) : PrevY2Units = PartOf(p, 11)
        PrevXParm = PartOf(p, 12) : PrevYParm = PartOf(p, 13) : PrevY2Parm = PartOf(p, 14)
        FormatChildList.Clear()
        For i As Integer = 1 To Formats.GetUpperBound(0)
            Dim Child As New CGraphSetFormat
            Child.SetProperties(Formats(i))
            FormatChildList.Add(Child)
        Next
    End Sub

    ''' <summary>Takes the titles the user typed over the generated ones from the graph and its stacked graphs.</summary>
    Friend Sub SetProperties(ByVal Graph As Graph_UC)
        ReadTitles(Graph)
        FormatChildList.Clear()
        Dim Graphs As List(Of Graph_UC) = Graph.GetGraphs()
        For i As Integer = 1 To Graphs.Count - 1
            Dim Child As New CGraphSetFormat
            Child.ReadTitles(Graphs(i))
            FormatChildList.Add(Child)
        Next
    End Sub

    Private Sub ReadTitles(ByVal Graph As Graph_UC)
        KeepHeader = Typed(Graph.GraphHeader.Tag, Graph.GraphHeader.Text)
        KeepX = Typed(Graph.GraphAxisX.Title.Tag, Graph.GraphAxisX.Title.Text)
        KeepY = Typed(Graph.GraphAxisY.Title.Tag, Graph.GraphAxisY.Title.Text)
        KeepY2 = Typed(Graph.GraphAxisY2.Title.Tag, Graph.GraphAxisY2.Title.Text)
    End Sub

    ''' <summary>The shown title when it is not the generated one (kept in the Tag).</summary>
    Private Shared Function Typed(ByVal Generated As Object, ByVal Shown As String) As String
        If Generated Is Nothing OrElse Generated.ToString = Shown Then Return ""
        Return Shown
    End Function

    ''' <summary>Puts the kept titles on the graph (and, with IncludeChildren, the child formats on its stacked graphs).</summary>
    Friend Sub ApplyProperties(ByVal Graph As Graph_UC, ByVal IncludeChildren As Boolean)
        WriteTitles(Graph)
        If Not IncludeChildren Then Exit Sub
        Dim Graphs As List(Of Graph_UC) = Graph.GetGraphs()
        For i As Integer = 1 To Math.Min(Graphs.Count - 1, FormatChildList.Count)
            FormatChildList(i - 1).WriteTitles(Graphs(i))
        Next
    End Sub

    Private Sub WriteTitles(ByVal Graph As Graph_UC)
        If KeepHeader <> "" Then Graph.GraphHeader.Text = KeepHeader
        If KeepX <> "" Then Graph.GraphAxisX.Title.Text = KeepX
        If KeepY <> "" Then Graph.GraphAxisY.Title.Text = KeepY
        If KeepY2 <> "" Then Graph.GraphAxisY2.Title.Text = KeepY2
    End Sub
End Class

''' <summary>
''' A graph set: what the Graph Parameters window selected (graph type, parameters, objects, units,
''' scenarios, options) and the graph's format. Graph list items keep one each in their tree node's
''' Tag and in CurrentGraphSets; GetProperties and SetProperties turn the selections into one line
''' of text and back (a line starting "-1" marks parameters that could not be read).
''' </summary>
Friend Class Graph_Cls
    Friend Name As String = ""
    Friend GroupKey As String = ""
    Friend Format As New CGraphSetFormat
    Friend OriginalFormat As String = ""
    ''' <summary>The format was changed since the graph set was saved (its tab is painted in the edit colour).</summary>
    Friend ChangedFormat As Boolean

    Friend GraphType As Integer
    Friend AnalysisType As Integer = -1
    Friend XUnits As String = "", YUnits As String = ""
    Friend List1 As New List(Of String), List2 As New List(Of String), List3 As New List(Of String)
    Friend Parameters As New List(Of String)
    Friend Multiparams As New List(Of GraphMultiParms)
    Friend MultiPumps As New GraphMultiPumps
    Friend Scenarios As New List(Of Integer)
    Friend FlowRateStart As Single, FlowRateEnd As Single
    Friend FlowRateAuto As Boolean = True
    Friend FlowType As Integer, PressureType As Integer, PathType As Integer, CurveType As Integer
    Friend DataPointPerCurve As Integer, SearchMethod As Integer, GenerationMethod As Integer
    Friend ParameterFilter As Integer, ComponentsFilter As Integer
    Friend ShowDesignAlerts As Boolean, ShowSteadyState As Boolean
    Friend ShowMaxMin As Integer, ShowAnimationUsing As Integer, PORAOR As Integer
    Friend ShowIndividualPumpCurves As Boolean, ShowEfficiencyCurve As Boolean, ShowAllCompositeCombinations As Boolean
    Friend AllowValveStateChanges As Boolean
    Friend AutoRun As Boolean
    ''' <summary>The parameters were read from an older form of the text and may need checking.</summary>
    Friend Converted As Boolean

    Friend Sub New()
    End Sub

    ''' <summary>A copy of Other (a graph list item) to work on.</summary>
    Friend Sub New(ByVal Other As Graph_Cls)
        If Other Is Nothing Then Exit Sub
        Name = Other.Name : GroupKey = Other.GroupKey : OriginalFormat = Other.OriginalFormat
        SetProperties(Other.GetProperties())
        Format.SetProperties(Other.Format.GetProperties())
    End Sub

    Friend Function GetProperties() As String
        Dim f As New List(Of String) From {
            "1", GraphType.ToString, AnalysisType.ToString, XUnits, YUnits,
            String.Join(SepItem, List1), String.Join(SepItem, List2), String.Join(SepItem, List3), String.Join(SepItem, Parameters),
            String.Join(SepItem, Multiparams.ConvertAll(Function(m) m.BuildData())), String.Join(SepItem, MultiPumps.ConvertAll(Function(m) m.BuildData())),
            String.Join(SepItem, Scenarios), SngText(FlowRateStart), SngText(FlowRateEnd), BoolText(FlowRateAuto),
            FlowType.ToString, PressureType.ToString, PathType.ToString, CurveType.ToString, DataPointPerCurve.ToString, SearchMethod.ToString,
            GenerationMethod.ToString, ParameterFilter.ToString, ComponentsFilter.ToString, BoolText(ShowDesignAlerts), BoolText(ShowSteadyState),
            ShowMaxMin.ToString, ShowAnimationUsing.ToString, PORAOR.ToString, BoolText(ShowIndividualPumpCurves), BoolText(ShowEfficiencyCurve),
            BoolText(ShowAllCompositeCombinations), BoolText(AllowValveStateChanges), BoolText(AutoRun)}
        Return String.Join(SepField, f)
    End Function

    Friend Sub SetProperties(ByVal Properties As String)
        Dim p() As String = SplitText(Properties, SepField)
        Dim Lists = Function(i As Integer) New List(Of String)(SplitText(PartOf(p, i), SepItem))
        GraphType = ToInt(PartOf(p, 1)) : AnalysisType = ToInt(PartOf(p, 2), -1)
        XUnits = PartOf(p, 3) : YUnits = PartOf(p, 4)
        List1 = Lists(5) : List2 = Lists(6) : List3 = Lists(7) : Parameters = Lists(8)
        Multiparams = Lists(9).ConvertAll(Function(s) GraphMultiParms.FromData(s))
        MultiPumps = New GraphMultiPumps
        MultiPumps.AddRange(Lists(10).ConvertAll(Function(s) GraphMultiPump.FromData(s)))
        Scenarios = Lists(11).ConvertAll(Function(s) ToInt(s))
        FlowRateStart = ToSng(PartOf(p, 12)) : FlowRateEnd = ToSng(PartOf(p, 13)) : FlowRateAuto = ToBool(PartOf(p, 14))
        FlowType = ToInt(PartOf(p, 15)) : PressureType = ToInt(PartOf(p, 16)) : PathType = ToInt(PartOf(p, 17)) : CurveType = ToInt(PartOf(p, 18))
        DataPointPerCurve = ToInt(PartOf(p, 19)) : SearchMethod = ToInt(PartOf(p, 20)) : GenerationMethod = ToInt(PartOf(p, 21))
        ParameterFilter = ToInt(PartOf(p, 22)) : ComponentsFilter = ToInt(PartOf(p, 23))
        ShowDesignAlerts = ToBool(PartOf(p, 24)) : ShowSteadyState = ToBool(PartOf(p, 25))
        ShowMaxMin = ToInt(PartOf(p, 26)) : ShowAnimationUsing = ToInt(PartOf(p, 27)) : PORAOR = ToInt(PartOf(p, 28))
        ShowIndividualPumpCurves = ToBool(PartOf(p, 29)) : ShowEfficiencyCurve = ToBool(PartOf(p, 30))
        ShowAllCompositeCombinations = ToBool(PartOf(p, 31)) : AllowValveStateChanges = ToBool(PartOf(p, 32)) : AutoRun = ToBool(PartOf(p, 33))
        Converted = p.Length > 0 AndAlso p(0) <> "1"
    End Sub

    ''' <summary>Writes CurrentGraphSets: name, group, format and parameters of each.</summary>
    Friend Shared Sub SaveAllGraphSets(ByVal SaveFile As IO.StreamWriter)
        If CurrentGraphSets.Count = 0 Then Exit Sub
        SaveFile.WriteLine()
        SaveFile.WriteLine("[GRAPH SETS]")
        SaveFile.WriteLine("NumberOfGraphSets =" & CurrentGraphSets.Count.ToString)
        Dim n As Integer = 0
        For Each GraphSet As Graph_Cls In CurrentGraphSets
            n += 1
            SaveFile.WriteLine("Graph Set " & n.ToString & " =" & String.Join(SepLine, GraphSet.Name, GraphSet.GroupKey, GraphSet.Format.GetProperties(), GraphSet.GetProperties()))
        Next
    End Sub

    ''' <summary>Reads the graph sets of the [GRAPH SETS] section loaded by NEWLoadHeadingData into CurrentGraphSets.</summary>
    Friend Shared Sub ReadAllGraphSets(ByVal FileDes As Integer, ByRef ErrMsg As String, ByVal AppNum As Integer, ByVal FileVersion As Single)
        Dim LineCount As Integer, Text As String = "", ErrLocation As String = ""
        ErrMsg = ""
        CurrentGraphSets.Clear()
        Call GetInputLine("NumberOfGraphSets", LineCount, Text, ErrLocation)
        Dim Count As Integer = If(LineCount > 0, ToInt(Text.Trim), 0)
        For i As Integer = 1 To Count
            Call GetInputLine("Graph Set " & i.ToString, LineCount, Text, ErrLocation)
            If LineCount = 0 Then ErrMsg = "Graph list item " & i.ToString & " is missing." : Continue For
            Dim Parts() As String = SplitText(Text, SepLine)
            Dim GraphSet As New Graph_Cls With {.Name = PartOf(Parts, 0), .GroupKey = PartOf(Parts, 1)}
            GraphSet.Format.SetProperties(PartOf(Parts, 2))
            GraphSet.SetProperties(PartOf(Parts, 3))
            CurrentGraphSets.Add(GraphSet)
        Next
        FillGraphList()
    End Sub

    ''' <summary>The main window's graph list shows the groups as folders and each graph set under its group's folder.</summary>
    Friend Shared Sub FillGraphList()
        If FORMMDI Is Nothing OrElse FORMMDI.GraphList Is Nothing Then Exit Sub
        Dim Tree As TreeView = FORMMDI.GraphList.lst_Current
        Tree.Nodes.Clear()
        For Each Group As CGraphGroup In CurrentGraphGroups.Values
            Tree.Nodes.Add("G" & Group.Key, Group.DisplayName)
        Next
        For Each GraphSet As Graph_Cls In CurrentGraphSets
            ' folder keys carry a "G" in front: a tree finds no node by an empty key
            Dim FolderKey As String = "G" & GraphSet.GroupKey
            If Not Tree.Nodes.ContainsKey(FolderKey) Then Tree.Nodes.Add(FolderKey, If(GraphSet.GroupKey = "", "My Graphs", GraphSet.GroupKey))
            Tree.Nodes(FolderKey).Nodes.Add(GraphSet.Name, GraphSet.Name).Tag = GraphSet
        Next
    End Sub
End Class
