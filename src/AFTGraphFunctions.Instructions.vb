' Holds the instruction, series and data types that graphing code fills in and reads when it
' builds profile, pump-versus-system and similar graphs. AFTGraphInstruction_Standard turns
' profile flow paths into a pipe label and carries small nested helper types. The parameter and
' force info classes hold axis units and display flags. AFTGraphInstruction_PumpvSystem keeps
' per-pump curve settings keyed by pump tag and builds temporary junction copies from JctObj. Its
' answers depend on the global EnableMisaVoFeatures switch. AFTSeries and AFTGraphData carry the
' plotted points, compute axis extremes across series and reorder series for drawing.
Partial Module AFTGraphFunctions

    Partial Friend Class AFTGraphInstruction_Standard
        Inherits AFTGraphFunctions.AFTGraphInstruction

        ' The X axis units the graph is drawn in.
        Friend XUnits As String

        ''' <summary>
        ''' Builds a suffix listing the pipes of each profile flow path group, in the dictionary's
        ''' key order. For example, group A with PipeIndices {3, 5} and group B with four indices
        ''' whose first and last pipes are numbered 1 and 7 give ", Pipe 3, 5, Pipe 1 - 7", where
        ''' "Pipe" is the localized string.
        ''' </summary>
        Friend Function ProfilePipeString() As String

            ' Both GetAppNumber calls always run, because And does not short-circuit; any other
            ' graph type or application number returns an empty string.
            If GraphType = GlobalDeclarations.GraphTypeEnum.Profile And GetAppNumber("") <> 1 And GetAppNumber("") <> 6 Then
                ' The text starts with a separator so that callers can append it straight after a
                ' title; the cntG check only separates later groups.
                Dim NameStr As String = ", "
                Dim cntG As Integer = 0
                For Each GroupName As String In ProfilePlotFlowPathByGroupName.Keys
                    If cntG > 0 Then NameStr &= ", "
                    Dim PipeCount As Integer = ProfilePlotFlowPathByGroupName.Item(GroupName).PipeIndices.Count
                    '2 pipes per flow path
                    If PipeCount <= 2 Then
                        Dim cnt As Integer = 0
                        For Each pi As Integer In ProfilePlotFlowPathByGroupName.Item(GroupName).PipeIndices
                            NameStr &= If(cnt = 0, LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & PipeObj(pi).Number, ", " & PipeObj(pi).Number)
                            cnt += 1
                        Next
                    Else 'more than 2
                        ' The range uses the first and last entries in list order, not the lowest
                        ' and highest pipe numbers.
                        Dim firstPipeTag As Integer = PipeObj(ProfilePlotFlowPathByGroupName.Item(GroupName).PipeIndices.Item(0)).Number
                        Dim lasttPipeTag As Integer = PipeObj(ProfilePlotFlowPathByGroupName.Item(GroupName).PipeIndices.Item(ProfilePlotFlowPathByGroupName.Item(GroupName).PipeIndices.Count - 1)).Number
                        NameStr &= LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & firstPipeTag & " - " & lasttPipeTag
                    End If
                    cntG += 1
                Next
                Return NameStr
            Else
                Return ""
            End If


        End Function

        ''' <summary>
        ''' Pairs a time step with its time in seconds for the start and the stop of a range; the
        ''' default constructor puts both at step 0 and 0 seconds with frequency 0.
        ''' </summary>
        Friend Class TimeRangeInfo
            Friend StartTimeSecondsByTimeStep As KeyValuePair(Of Integer, Single)
            Friend StopTimeSecondsByTimeStep As KeyValuePair(Of Integer, Single)
            Friend FileDataFrequency As Integer
            Public Sub New()
                StartTimeSecondsByTimeStep = New KeyValuePair(Of Integer, Single)(0, 0.0)
                StopTimeSecondsByTimeStep = New KeyValuePair(Of Integer, Single)(0, 0.0)
                FileDataFrequency = 0
            End Sub
            ''' <summary>
            ''' The second values arrive as strings and are converted implicitly to Single, so they
            ''' must hold numeric text or the conversion throws.
            ''' </summary>
            Public Sub New(StartTimeStep As Integer, StartTimeSeconds As String, StopTimeStep As Integer, StopTimeSeconds As String, FileDataFrequencyIn As Integer)
                StartTimeSecondsByTimeStep = New KeyValuePair(Of Integer, Single)(StartTimeStep, StartTimeSeconds)
                StopTimeSecondsByTimeStep = New KeyValuePair(Of Integer, Single)(StopTimeStep, StopTimeSeconds)
                FileDataFrequency = FileDataFrequencyIn
            End Sub
        End Class
        ''' <summary>
        ''' An ordered list of pipe indices and junction indices into the global object arrays;
        ''' ProfilePipeString relies on the order of PipeIndices.
        ''' </summary>
        Friend Class FlowPathSimple
            Friend PipeIndices As List(Of Integer)
            Friend JctIndices As List(Of Integer)
            Public Sub New()
                PipeIndices = New List(Of Integer)
                JctIndices = New List(Of Integer)
            End Sub
        End Class
        Friend Enum AnimationMode
            None
            Solver
            Output
        End Enum
    End Class

    ''' <summary>
    ''' Describes one plotted parameter, with its units, unit families and display flags, plus any
    ''' parameters linked to it.
    ''' </summary>
    Friend Class AFTGraphParameterInfo

        Friend ParameterName As String
        Friend ParameterID As Integer

        Friend XUnits As String
        Friend XUnitFamily As Integer
        Friend YUnits As String
        Friend YUnitFamily As Integer
        Friend FormatIndex As Integer
        Friend ShowDesignAlerts As Boolean
        Friend ShowMax As Boolean
        Friend ShowMin As Boolean
        Friend ShowSteadyState As Boolean
        Friend LinkedParameters As List(Of AFTGraphFunctions.AFTGraphParameterInfo)
        ''' <summary>
        ''' The -1 values for ParameterID and the unit families mark them as unset. FormatIndex is
        ''' left at 0, and each instance gets its own empty LinkedParameters list.
        ''' </summary>
        Public Sub New()
            ParameterName = ""
            ParameterID = -1
            XUnits = ""
            XUnitFamily = -1
            YUnits = ""
            YUnitFamily = -1
            ShowDesignAlerts = False
            ShowMax = True
            ShowMin = True
            ShowSteadyState = False
            LinkedParameters = New List(Of AFTGraphFunctions.AFTGraphParameterInfo)
        End Sub
        Public Sub New(ParameterNameIn As String, ParameterIDIn As Integer, XUnitsIn As String, XUnitFamilyIn As Integer, YUnitsIn As String, YUnitFamilyIn As Integer)
            ParameterName = ParameterNameIn
            ParameterID = ParameterIDIn
            XUnits = XUnitsIn
            XUnitFamily = XUnitFamilyIn
            YUnits = YUnitsIn
            YUnitFamily = YUnitFamilyIn
            ShowDesignAlerts = False
            ShowMax = True
            ShowMin = True
            ShowSteadyState = False
            LinkedParameters = New List(Of AFTGraphFunctions.AFTGraphParameterInfo)
        End Sub
        ''' <summary>
        ''' Replaces only the four display flags; the name, units and linked parameters stay as they
        ''' are.
        ''' </summary>
        Friend Sub UpdateParameterSettings(NewShowDesignAlerts As Boolean, NewShowMax As Boolean, NewShowMin As Boolean, NewShowSteadyState As Boolean)
            ShowDesignAlerts = NewShowDesignAlerts
            ShowMax = NewShowMax
            ShowMin = NewShowMin
            ShowSteadyState = NewShowSteadyState
        End Sub
    End Class

    Friend Class AFTGraphForceInfo

        Friend ForceSetIDs As List(Of Integer)
        Friend XUnits As String
        Friend YUnits As String
        Friend Y2Units As String
        Friend IncludeMomentum As Boolean
        Friend IncludeFriction As Boolean

        ''' <summary>
        ''' Starts with an empty ForceSetIDs list and with both momentum and friction included.
        ''' </summary>
        Public Sub New(XUnitsIn As String, YUnitsIn As String, Y2UnitsIn As String)
            ForceSetIDs = New List(Of Integer)
            XUnits = XUnitsIn
            YUnits = YUnitsIn
            Y2Units = Y2UnitsIn
            IncludeMomentum = True
            IncludeFriction = True
        End Sub
    End Class

    Friend Class AFTGraphInstruction_PumpvSystem
        Inherits AFTGraphFunctions.AFTGraphInstruction
        Friend PumpSysCurveType As PumpSystemCurveTypeEnum
        ''' <summary>
        ''' Keyed by pump tag. The key 99999999 holds the composite set, which
        ''' GetCompositeCurveSetAndDetach takes out.
        ''' </summary>
        Friend PumpCurveSetByTag As Dictionary(Of Integer, AFTGraphInstruction_PumpvSystem.PumpSystemCurveSeriesSet)
        Friend FlowType As GlobalDeclarations.FlowTypeEnum
        Friend FlowUnits As String
        Friend PressureType As GlobalDeclarations.PressureTypeEnum
        Friend PressureUnits As String
        ''' <summary>
        ''' Only the keys are read in this class; CreateControlValveRestorationPoints ignores the
        ''' Boolean values.
        ''' </summary>
        Friend IgnoreControlValveByTag As Dictionary(Of Integer, Boolean)        'inserted in SystemCurve app - bypass control valves
        Friend FlowRange As Tuple(Of Boolean, Single, Single)
        Friend CurveGenerationType As PumpSystemCurveGenerationEnum
        Friend ShowEfficiencyCurves As Boolean
        Friend NumberOfPointsPerCurve As Integer
        Friend ShowIndividualPumpCurves As Boolean
        Friend ShowCompositeCurveCombinations As Boolean
        Friend PumpData() As GraphData_Form.JctInfo
        Friend PumpStationInfo As List(Of GlobalDeclarations.PumpStationClass)
        Friend CurveExplanation As System.Text.StringBuilder = New System.Text.StringBuilder
        Friend AORPORProc As New Graph.AORPORProcessor
        Friend SlurryInfo As AFTGraphFunctions.SlurryInfo
        Friend SlurryFlowPath As AFTGraphInstruction_Standard.FlowPathSimple
        Friend SlurryFlowParamName As String
        Friend SlurryPressureParamName As String
        Friend SlurryShowWaterCurve As Boolean
        Friend SlurryShowPumpCurve As Boolean
        ''' <summary>
        ''' Only the two dictionaries are created here, so PumpData, PumpStationInfo and the other
        ''' reference fields stay Nothing until assigned.
        ''' </summary>
        Public Sub New()
            IgnoreControlValveByTag = New Dictionary(Of Integer, Boolean)
            PumpCurveSetByTag = New Dictionary(Of Integer, AFTGraphInstruction_PumpvSystem.PumpSystemCurveSeriesSet)
        End Sub
        ''' <summary>
        ''' Scans PumpData linearly and returns the first entry whose Number equals the tag, so
        ''' PumpData must be assigned before this is called.
        ''' </summary>
        Friend Function GetPumpData(PumpTag As Integer) As GraphData_Form.JctInfo
            Dim TheInfo As GraphData_Form.JctInfo
            For Each jd In PumpData
                If jd.Number = PumpTag Then
                    TheInfo = jd
                    Exit For
                End If
            Next
            Return TheInfo
        End Function
        ''' <summary>
        ''' Stations are matched by junction index, so the tag is converted first. The result is
        ''' Nothing when there is no station list, EnableMisaVoFeatures is off, or no station
        ''' matches.
        ''' </summary>
        Friend Function GetPumpStationData(PumpTag As Integer) As GlobalDeclarations.PumpStationClass
            If PumpStationInfo Is Nothing Then Return Nothing
            If EnableMisaVoFeatures Then
                Dim PumpJctIndex As Integer = JctIndexFromTag(PumpTag)
                For Each PumpStationI In PumpStationInfo
                    If PumpStationI.PumpJctIndex = PumpJctIndex Then
                        Return PumpStationI
                    End If
                Next
            End If
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns whichever key the dictionary enumerates first, which can be the composite key
        ''' 99999999 if that set is still present; an empty dictionary gives -1.
        ''' </summary>
        Friend Function GetFirstCurveSetPumpTag() As Integer
            For Each PumpTag In PumpCurveSetByTag.Keys
                Return PumpTag
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Takes a temporary copy of the current junction for each tag, with its node and branch
        ''' data, after setting the copy's type to TankOrReservoir. The result is keyed by tag
        ''' rather than index.
        ''' </summary>
        Friend Function CreateControlValveRestorationPoints() As Dictionary(Of Integer, JunctionCommon)
            Dim ReturnObj As New Dictionary(Of Integer, JunctionCommon)
            For Each PumpTag In IgnoreControlValveByTag.Keys
                Dim PumpIndex As Integer = JctIndexFromTag(PumpTag)
                ReturnObj.Add(PumpTag, New JunctionCommon)
                ReturnObj(PumpTag).InitializeJctType(JunctionTypeEnum.TankOrReservoir)
                ReturnObj(PumpTag).ThisIsATempObj = True
                ReturnObj(PumpTag).CopyMeFrom(JctObj(PumpIndex), CopyBranchEnum.CopyNodeAndBranchData)
            Next
            Return ReturnObj
        End Function
        ''' <summary>
        ''' Makes a one-off copy of a single junction, addressed by index rather than tag, using the
        ''' same FixedHeadPumpPwr setup as CreatePumpRestorationPoints.
        ''' </summary>
        Friend Function CreatePumpRestorationPoint(PumpIndex As Integer) As JunctionCommon
            Dim ReturnObj As New JunctionCommon
            ReturnObj.InitializeJctType(JunctionTypeEnum.FixedHeadPumpPwr)
            ReturnObj.ThisIsATempObj = True
            ReturnObj.CopyMeFrom(JctObj(PumpIndex), CopyBranchEnum.CopyNodeAndBranchData)
            Return ReturnObj
        End Function

        ''' <summary>
        ''' Builds one temporary FixedHeadPumpPwr copy of the live junction, with its node and
        ''' branch data, for each tag that has curve settings.
        ''' </summary>
        Friend Function CreatePumpRestorationPoints() As Dictionary(Of Integer, JunctionCommon)
            Dim ReturnObj As New Dictionary(Of Integer, JunctionCommon)
            For Each PumpTag In PumpCurveSetByTag.Keys
                Dim PumpIndex As Integer = JctIndexFromTag(PumpTag)
                ' A tag that JctIndexFromTag maps below zero is skipped, so the result can have
                ' fewer entries than PumpCurveSetByTag.
                If PumpIndex < 0 Then
                    Continue For
                End If
                Dim newJct As New JunctionCommon
                newJct.InitializeJctType(JunctionTypeEnum.FixedHeadPumpPwr)
                newJct.ThisIsATempObj = True
                newJct.CopyMeFrom(JctObj(PumpIndex), CopyBranchEnum.CopyNodeAndBranchData)
                ReturnObj.Add(PumpTag, newJct)
            Next
            Return ReturnObj
        End Function

        Friend Function GetCompositeCurveSetAndDetach() As AFTGraphFunctions.AFTGraphInstruction_PumpvSystem.PumpSystemCurveSeriesSet
            ' Removing the composite set means later loops over PumpCurveSetByTag see only real
            ' pump tags. A second call returns Nothing.
            If Not PumpCurveSetByTag.ContainsKey(99999999) Then Return Nothing
            Dim returnObj As AFTGraphFunctions.AFTGraphInstruction_PumpvSystem.PumpSystemCurveSeriesSet = PumpCurveSetByTag(99999999)
            PumpCurveSetByTag.Remove(99999999)
            Return returnObj
        End Function
        ''' <summary>
        ''' With EnableMisaVoFeatures on, each set's ShowCorrected or ShowCatalog decides. With it
        ''' off, corrected curves are never reported, and catalog curves follow
        ''' ShowIndividualPumpCurves. An empty PumpCurveSetByTag falls through and returns False.
        ''' </summary>
        Friend Function AreAnyIndividualPumpsShown(CheckCorrections As Boolean) As Boolean

            If EnableMisaVoFeatures Then
                For Each PumpTag In PumpCurveSetByTag.Keys
                    If CheckCorrections Then
                        If PumpCurveSetByTag(PumpTag).ShowCorrected Then
                            Return True
                        End If
                    Else
                        If PumpCurveSetByTag(PumpTag).ShowCatalog Then
                            Return True
                        End If
                    End If
                Next
            Else
                If ShowIndividualPumpCurves Then
                    If CheckCorrections Then
                        Return False
                    Else
                        Return True
                    End If
                Else
                    Return False
                End If
            End If

        End Function
        ''' <summary>
        ''' This returns False when EnableMisaVoFeatures is off or no set has Show100Curve,
        ''' including when PumpCurveSetByTag is empty.
        ''' </summary>
        Friend Function AreAnyFullSpeedPumpsShown() As Boolean

            If EnableMisaVoFeatures Then
                For Each PumpTag In PumpCurveSetByTag.Keys
                    If PumpCurveSetByTag(PumpTag).Show100Curve Then
                        Return True
                    End If
                Next
            Else
                Return False
            End If

        End Function
        ''' <summary>
        ''' This returns False when EnableMisaVoFeatures is off or no set has ShowMinCurve,
        ''' including when PumpCurveSetByTag is empty.
        ''' </summary>
        Friend Function AreAnyMinSpeedPumpsShown() As Boolean

            If EnableMisaVoFeatures Then
                For Each PumpTag In PumpCurveSetByTag.Keys
                    If PumpCurveSetByTag(PumpTag).ShowMinCurve Then
                        Return True
                    End If
                Next
            Else
                Return False
            End If

        End Function

        Friend Enum PumpSystemCurveGenerationEnum
            Enhanced
            Traditional
        End Enum
        Friend Enum PumpSystemCurveTypeEnum
            SinglePump
            Parallel
            Series
            InterstageBleed
        End Enum
        ''' <summary>
        ''' Display switches for one pump's curves. GetCurvesToPlotByLoop turns them into the plot
        ''' groups for that pump.
        ''' </summary>
        Friend Class PumpSystemCurveSeriesSet
            Friend ShowCurve As Boolean 'Dependent on overall graph's
            Friend Show100Curve As Boolean
            Friend ShowMinCurve As Boolean
            Friend ShowAOR As Boolean 'Dependent on overall graph's
            Friend ShowPOR As Boolean  'Dependent on overall graph's
            Friend ShowCatalog As Boolean
            Friend ShowCorrected As Boolean
            Friend ShowCorrection As Boolean
            ''' <summary>
            ''' ShowCatalog, ShowCorrected and ShowCorrection are not set here and keep their False
            ''' default.
            ''' </summary>
            Public Sub New()
                ShowCurve = True
                Show100Curve = False
                ShowMinCurve = False
                ShowAOR = False
                ShowPOR = False
            End Sub
            ''' <summary>
            ''' Returns plot groups keyed 0, 1, 2 in a fixed order: full-speed curve, catalog or
            ''' defined curve, then minimum-speed curve. Each group lists the curve first, followed
            ''' by its AOR or POR overlays. For example, with EnableMisaVoFeatures on, Show100Curve,
            ''' ShowCatalog and ShowAOR set, and pump speed not 1, the result is {0: [CurveAt100,
            ''' AOR], 1: [CurveAsDefined]}.
            ''' </summary>
            Friend Function GetCurvesToPlotByLoop(PumpIndex As Integer) As Dictionary(Of Integer, List(Of PlotType))

                Dim returnObj As New Dictionary(Of Integer, List(Of PlotType))

                If EnableMisaVoFeatures Then
                    If Show100Curve Then
                        ' Each key is the count before the add, so keys stay contiguous from 0
                        ' whichever curves are switched off, and Count - 1 always names the group
                        ' just added.
                        returnObj.Add(returnObj.Count, New List(Of PlotType))
                        returnObj(returnObj.Count - 1).Add(PlotType.CurveAt100)
                        If ShowAOR Then returnObj(returnObj.Count - 1).Add(PlotType.AOR)
                        If ShowPOR Then returnObj(returnObj.Count - 1).Add(PlotType.POR)
                    End If
                    If ShowCatalog Then
                        returnObj.Add(returnObj.Count, New List(Of PlotType))
                        returnObj(returnObj.Count - 1).Add(PlotType.CurveAsDefined)
                        ' The catalog curve only gets AOR and POR overlays when the pump's speed
                        ' equals 1; the Corrected and Correction markers join the same group
                        ' regardless of speed.
                        If JctObj(PumpIndex).JPump.Speed = 1 Then
                            If ShowAOR Then returnObj(returnObj.Count - 1).Add(PlotType.AOR)
                            If ShowPOR Then returnObj(returnObj.Count - 1).Add(PlotType.POR)
                        End If
                        If ShowCorrected Then returnObj(returnObj.Count - 1).Add(PlotType.Corrected)
                        If ShowCorrection Then returnObj(returnObj.Count - 1).Add(PlotType.Correction)
                    End If
                    If ShowMinCurve Then
                        returnObj.Add(returnObj.Count, New List(Of PlotType))
                        returnObj(returnObj.Count - 1).Add(PlotType.CurveAtMin)
                        If ShowAOR Then returnObj(returnObj.Count - 1).Add(PlotType.AOR)
                        If ShowPOR Then returnObj(returnObj.Count - 1).Add(PlotType.POR)
                    End If
                Else
                    If Show100Curve Then
                        returnObj.Add(returnObj.Count, New List(Of PlotType))
                        returnObj(returnObj.Count - 1).Add(PlotType.CurveAt100)
                        If ShowAOR Then returnObj(returnObj.Count - 1).Add(PlotType.AOR)
                        If ShowPOR Then returnObj(returnObj.Count - 1).Add(PlotType.POR)
                    End If
                    ' Without EnableMisaVoFeatures, ShowCurve decides the defined curve and its
                    ' overlays are added unconditionally, with no speed check.
                    If ShowCurve Then
                        returnObj.Add(returnObj.Count, New List(Of PlotType))
                        returnObj(returnObj.Count - 1).Add(PlotType.CurveAsDefined)
                        If ShowAOR Then returnObj(returnObj.Count - 1).Add(PlotType.AOR)
                        If ShowPOR Then returnObj(returnObj.Count - 1).Add(PlotType.POR)
                    End If
                    If ShowMinCurve Then
                        returnObj.Add(returnObj.Count, New List(Of PlotType))
                        returnObj(returnObj.Count - 1).Add(PlotType.CurveAtMin)
                        If ShowAOR Then returnObj(returnObj.Count - 1).Add(PlotType.AOR)
                        If ShowPOR Then returnObj(returnObj.Count - 1).Add(PlotType.POR)
                    End If
                End If
                Return returnObj
            End Function
        End Class
        Friend Enum PlotType
            CurveAsDefined
            CurveAt100
            CurveAtMin
            AOR
            POR
            Corrected
            Correction
        End Enum
    End Class

    ''' <summary>
    ''' One plotted line: parallel X and Y point lists, the parameter they show and the axis they
    ''' are drawn on (1 by default, 2 for the secondary axis).
    ''' </summary>
    Friend Class AFTSeries
        Friend PlotSeries As Boolean = True
        Friend Name As String
        Friend XData As List(Of Single)
        Friend YData As List(Of Single)

        Friend ParameterInfo As AFTGraphParameterInfo
        Friend DisplayAxis As Integer
        Friend IsDesignAlertSeries As Boolean
        Friend ScenarioIndex As Integer

        Public Sub New()
            Name = ""
            XData = New List(Of Single)
            YData = New List(Of Single)
            ParameterInfo = New AFTGraphParameterInfo
            IsDesignAlertSeries = False
            DisplayAxis = 1
            ScenarioIndex = -1
        End Sub
        ''' <summary>
        ''' The point lists are copied into new lists, so later changes to the caller's lists do not
        ''' affect the series, while ParameterInfoIn is stored as the same object.
        ''' </summary>
        Public Sub New(NameIn As String, XDataIn As List(Of Single), YDataIn As List(Of Single), ParameterInfoIn As AFTGraphFunctions.AFTGraphParameterInfo, GraphTypeIn As GlobalDeclarations.GraphTypeEnum, Optional DisplayAxisIn As Integer = 1)
            Name = NameIn
            XData = New List(Of Single)
            XData.AddRange(XDataIn)
            YData = New List(Of Single)
            YData.AddRange(YDataIn)
            ParameterInfo = ParameterInfoIn
            IsDesignAlertSeries = False
            DisplayAxis = DisplayAxisIn
        End Sub

        ''' <summary>
        ''' Starts from the opposite extreme and scans the chosen list. An empty list therefore
        ''' returns Single.MinValue for a maximum; for a minimum it returns Single.MaxValue unless
        ''' the clamp below applies. For example, a maximum over {3, 7, 5} gives 7.
        ''' </summary>
        Friend Function MaxOrMinXOrY(MaxMinFlag As GlobalDeclarations.MaxMinEnum, isX As Boolean, Optional ForceYTo0 As Boolean = True) As Single
            Dim ReturnVal As Single = If(MaxMinFlag = GlobalDeclarations.MaxMinEnum.MaxFlag, Single.MinValue, Single.MaxValue)
            For Each S As Single In If(isX, XData, YData)
                If MaxMinFlag = GlobalDeclarations.MaxMinEnum.MaxFlag Then
                    If S > ReturnVal Then ReturnVal = S
                Else
                    If S < ReturnVal Then ReturnVal = S
                End If
            Next
            ' A positive minimum is clamped to 0 so the axis includes zero; this applies whether
            ' isX is True or False. For example, {3, 7, 5} gives 0, while {-2, 4} keeps -2.
            If MaxMinFlag = GlobalDeclarations.MaxMinEnum.MinFlag And ForceYTo0 AndAlso ReturnVal > 0 Then ReturnVal = 0
            Return ReturnVal
        End Function
    End Class

    Partial Friend Class AFTGraphData
        Friend FormatIndex As Integer


        Friend AnySkipped As Boolean = False
        Friend MaxNumSkipped As Integer = 1
        ''' <summary>
        ''' Starts with empty titles and no series.
        ''' </summary>
        Public Sub New()
            Title = ""
            XTitle = ""
            YTitles = New List(Of String)
            Series = New List(Of AFTSeries)
        End Sub
        ''' <summary>
        ''' Combines the per-series extremes for one axis; every series call uses the default
        ''' ForceYTo0, so minimums come back at most 0.
        ''' </summary>
        Friend Function MaximumOrMinimumXValueInAnySeries(MaxMinFlag As GlobalDeclarations.MaxMinEnum, IsX As Boolean, Optional isY2 As Boolean = False) As Single
            Dim ReturnVal As Single = If(MaxMinFlag = GlobalDeclarations.MaxMinEnum.MaxFlag, Single.MinValue, Single.MaxValue)
            For Each S As AFTSeries In Series
                ' With isY2 only series on axis 2 count. A primary Y request skips axis-2 series,
                ' and an X request uses every series.
                If isY2 And Not S.DisplayAxis = 2 Then Continue For
                If IsX = False And isY2 = False And S.DisplayAxis = 2 Then Continue For
                Dim maxMin As Single = S.MaxOrMinXOrY(MaxMinFlag, IsX)
                If MaxMinFlag = GlobalDeclarations.MaxMinEnum.MaxFlag Then
                    If maxMin > ReturnVal Then ReturnVal = maxMin
                Else
                    If maxMin < ReturnVal Then ReturnVal = maxMin
                End If
            Next
            ' A result at or below the special-output threshold becomes 1 for a maximum or 0 for a
            ' minimum, so the axis keeps a usable range.
            If ReturnVal <= GetSpecialOutputFlags(SpecialOutputFlagEnum.ZeroMaxEnum, False) Then ReturnVal = If(MaxMinFlag = GlobalDeclarations.MaxMinEnum.MaxFlag, 1, 0)
            ' If no series was counted the sentinel survives, and it is replaced with 1 or 0 in
            ' the same way.
            If ReturnVal = If(MaxMinFlag = GlobalDeclarations.MaxMinEnum.MaxFlag, Single.MinValue, Single.MaxValue) Then ReturnVal = If(MaxMinFlag = GlobalDeclarations.MaxMinEnum.MaxFlag, 1, 0)
            Return ReturnVal
        End Function

        ''' <summary>
        ''' Stable split in two passes: all ordinary series first, then the design alert series,
        ''' each keeping its original relative order. Series is then replaced with the new list.
        ''' </summary>
        Friend Sub ReorderDesignAlertSeries()
            Dim New_Series As New List(Of AFTSeries)
            For pass As Integer = 0 To 1
                For Each AFTS In Series
                    If pass = 0 And AFTS.IsDesignAlertSeries = True Then
                        Continue For
                    ElseIf pass = 1 And AFTS.IsDesignAlertSeries = False Then
                        Continue For
                    End If
                    New_Series.Add(AFTS)
                Next
            Next
            Series = New_Series
        End Sub

        ''' <summary>
        ''' Orders series in eight passes by substring matches on Name. The order is system curves,
        ''' composite pump curves, corrected individual curves, plain individual curves, correction
        ''' curves, POR, AOR, then everything else. A series goes in at the first pass it matches,
        ''' so a composite curve whose name also contains "POR" lands in pass 1, not pass 5.
        ''' </summary>
        Friend Sub ReorderPvSSeries()
            Dim New_Series As New List(Of AFTSeries)
            For pass As Integer = 0 To 7
                For Each AFTS In Series
                    Dim SeriesMeetsPassInst As Boolean = False
                    Select Case pass
                        Case 0
                            If AFTS.Name.Contains("System Curve") Then
                                SeriesMeetsPassInst = True
                            End If
                        Case 1
                            If AFTS.Name.Contains("Composite " & PumpTypeText & " Curve") Then
                                SeriesMeetsPassInst = True
                            End If
                        Case 2
                            If AFTS.Name.Contains(PumpTypeText & " Curve Corrected") And Not AFTS.Name.Contains("Composite") Then
                                SeriesMeetsPassInst = True
                            End If
                        Case 3
                            ' Excluding "Correct" also keeps out names containing "Corrected" or
                            ' "Correction", which passes 2 and 4 handle.
                            If AFTS.Name.Contains(PumpTypeText & " Curve") And Not AFTS.Name.Contains("Composite") And Not AFTS.Name.Contains("Correct") Then
                                SeriesMeetsPassInst = True
                            End If
                        Case 4
                            If AFTS.Name.Contains(PumpTypeText & " Correction") Then
                                SeriesMeetsPassInst = True
                            End If
                        Case 5
                            If AFTS.Name.Contains("POR") Then
                                SeriesMeetsPassInst = True
                            End If
                        Case 6
                            If AFTS.Name.Contains("AOR") Then
                                SeriesMeetsPassInst = True
                            End If
                        Case 7
                            ' Pass 7 picks up every series not yet placed, so no series is dropped
                            ' and the count is unchanged.
                            If Not New_Series.Contains(AFTS) Then
                                SeriesMeetsPassInst = True
                            End If
                    End Select
                    If SeriesMeetsPassInst Then
                        ' AFTSeries does not override Equals, so this Contains check compares
                        ' references and keeps each series object from being added twice.
                        If Not New_Series.Contains(AFTS) Then
                            New_Series.Add(AFTS)
                        End If
                    End If
                Next
            Next
            Series = New_Series
        End Sub
    End Class
End Module
