' Turns transient pipe results into chart series. A profile plot lays each flow path's pipes end
' to end along X and samples one output parameter at every compute section, taken from the
' transient output file, from steady-state values or from the solver's live arrays. SetupGraph
' must run first to fix the unit factors and offsets for the primary axis and, optionally, a
' second Y axis. PlotProfile then fills the shared XData/YData arrays and hands them to LoadChart,
' which builds DevExpress series on the first call and afterwards refreshes only the animated
' ones. Flow paths live in 1-based arrays with a placeholder at slot 0, and per-plot index arrays
' map plot numbers to paths. The offset routines line up paths that share an end pipe, and the
' scale routines derive Y axis limits from file extremes and from points already plotted.
Imports DevExpress.XtraCharts

Friend Class GraphTransient

    ''' <summary>
    ''' Primary Y axis conversion, set by SetupGraph: a plotted value is OffSetY + FactorY * base
    ''' value, so with a factor of 2 and an offset of 10 a base value of 3 plots as 16. The scale
    ''' routines apply the same pair to the file extremes they read.
    ''' </summary>
    Private FactorY As Single
    Private OffSetY As Single
    ''' <summary>
    ''' Scale from feet to the X axis units, derived by SetupGraph through Convert_From_Feet;
    ''' PlotProfile multiplies path offsets and pipe lengths by it to place every point.
    ''' </summary>
    Private FactorX As Single
    Private mvarOffSetX As Single
    ''' <summary>
    ''' Unit labels kept from SetupGraph. Besides labelling, YUnits decides in PlotProfile and
    ''' SetupMaxMinVals whether pressures are absolute or must be converted to gauge with an ambient
    ''' pressure.
    ''' </summary>
    Private XUnits As String
    Private YUnits As String

    ''' <summary>
    ''' Point arrays kept between calls and rebuilt by PlotProfile only on a first or multi-scenario
    ''' plot. The row is the series number and the column the point number, both starting at 1. An X
    ''' of -1 marks an unused point that LoadChart skips, and an X of -1 in column 0 marks a row
    ''' that LoadChart moves onto the second Y axis.
    ''' </summary>
    Private XData(,) As Single
    ''' <summary>
    ''' Y values for the same cells as XData; PlotProfile writes NaN wherever it has no usable value
    ''' for a point.
    ''' </summary>
    Private YData(,) As Single
    ''' <summary>
    ''' Axis limits produced by SetupMaxMinVals: YMin/YMax for the primary axis and Y2Min/Y2Max for
    ''' the second. All four are reset to 0 at the start of each call.
    ''' </summary>
    Friend Property YMin() As Double
    Friend Property YMax() As Double
    Friend Property Y2Min() As Double
    Friend Property Y2Max() As Double
    ''' <summary>
    ''' Second-axis counterparts of FactorY, OffSetY and FactorX. SetupGraph fills them only when it
    ''' is called with Y2 set, and PlotProfile reads them on its second axis pass.
    ''' </summary>
    Private mvarFactorYY2 As Single
    Private mvarOffSetYY2 As Single
    Private mvarFactorXY2 As Single
    Private mvarOffSetXY2 As Single
    Private XUnitsY2 As String
    Private YUnitsY2 As String

    ''' <summary>
    ''' Parameter plotted on each axis. PlotProfile and SetupMaxMinVals treat OutputParameterY2 = -1
    ''' as meaning there is no second axis; any other value doubles the number of series rows.
    ''' </summary>
    Private OutputParameter As transFilePipeEnum
    Private OutputParameterY2 As transFilePipeEnum

    ''' <summary>
    ''' Count of profile flow paths. Entries in the array run from 1 to this count, slot 0 holds a
    ''' placeholder created in the constructor, and each AddProfileFlowPath grows the array by one
    ''' slot.
    ''' </summary>
    Private mvarNumProfileFlowPaths As Integer
    Private mvarProfileFlowPaths() As FlowPath

    ''' <summary>
    ''' Same layout as the profile paths; used by the gradeline offset, point-count and scale
    ''' routines.
    ''' </summary>
    Private mvarNumGradelineFlowPaths As Integer
    Private mvarGradelineFlowPaths() As FlowPath

    ''' <summary>
    ''' Used as the For Step in LoadChart, which resets 0 to 1 because a zero step would never
    ''' advance. A value of 3 keeps columns 1, 4, 7 and so on.
    ''' </summary>
    Friend SkipData As Integer  'skipdata every nth piont

    ''' <summary>
    ''' Number of profile plots. Setting it resizes the plot-to-path map, so valid plot indexes run
    ''' from 1 to this value.
    ''' </summary>
    Private mvarNumProfilePlots As Integer
    Friend NumProfileDesignLimits As Integer
    ''' <summary>
    ''' Column count for XData/YData. It must be at least the point count of the longest profile
    ''' path, which GetMaxPointsInAnyProfileFlowPath computes as the sum over pipes of compute
    ''' sections plus one.
    ''' </summary>
    Friend NumProfilePoints As Integer
    'Profile Plot Index to flow path index
    Private mvarProfileFlowPathIndexForPlot() As Integer

    'gradeline plot info

    Private mvarNumGradelinePlots As Integer

    Friend NumGradelineDesignLimits As Integer
    Friend NumGradelinePoints As Integer

    'Gradeline Plot Index to flow path index
    Private mvarGradelineFlowPathIndexForPlot() As Integer
    ''' <summary>
    ''' Parameter chosen for each gradeline plot, stored as an Integer and cast back to
    ''' transFilePipeEnum by the scale routines. It is resized together with the gradeline path map
    ''' so entries stay paired by plot index.
    ''' </summary>
    Private mvarGradelineParameterForPlot() As Integer
    Friend NumStaticPlots As Integer
    ''' <summary>
    ''' Seconds spent building point arrays, summed across PlotProfile calls from DateAndTime.Timer
    ''' differences. SetupGraph resets it together with TimeTransferringToGraph.
    ''' </summary>
    Friend TimeBuildingArray As Single
    Friend TimeTransferringToGraph As Single
    ''' <summary>
    ''' Maps a scenario index to a dictionary from pipe tag to that pipe's index in the transient
    ''' output file; PlotProfile reads it for steady-state elevations. This dictionary and the ones
    ''' below start empty in the constructor.
    ''' </summary>
    Friend Property TransOutInfoPipes As Dictionary(Of Integer, Dictionary(Of Integer, Integer))
    Friend Property TransOutInfoJcts As Dictionary(Of Integer, Dictionary(Of Integer, Integer))
    Friend Property TransOutInfoPipeTransWHOutType As Dictionary(Of Integer, List(Of Integer))
    Friend Property PipeNumComputeSec As Dictionary(Of Integer, List(Of Integer))
    Friend Property TransOutInfoPipeSecNums As Dictionary(Of Integer, Dictionary(Of Integer, Integer))
    Friend Property TransOutInfoTransientInfo As Dictionary(Of Integer, TransientInfo)

    ''' <summary>
    ''' Timing settings of one transient run: step size, step count, output frequency, start and
    ''' stop times, and analysis type, stored per key in TransOutInfoTransientInfo.
    ''' </summary>
    Friend Structure TransientInfo
        Dim TimeStepSeconds As Single
        Dim NumberOfTimeSteps As Integer
        Dim Frequency As Integer
        Dim StartTimeSeconds As Single
        Dim StopTimeSeconds As Single
        Dim XTSFlag As analysisTypeEnum
    End Structure

    ''' <summary>
    ''' Chooses the unit conversion for one axis and stores it, with the parameter and unit labels,
    ''' in either the primary or the second-axis fields. Only the Y factor depends on the parameter.
    ''' Pressures get a factor only for absolute units, because gauge units need an ambient pressure
    ''' that PlotProfile applies point by point; temperatures can get an offset as well. Parameters
    ''' listed without a body keep factor 1 and offset 0. The X factor always converts feet to
    ''' TempXUnits. Must run before PlotProfile and the scale routines, which read these fields.
    ''' </summary>
    Friend Sub SetupGraph(ByRef TempOutputParameter As transFilePipeEnum, ByRef TempXUnits As String, ByRef TempYUnits As String, Y2 As Boolean)
        ' TempOutputParameter integer value
        ' TempXUnits X Units label
        ' TempYUnits Y Units label

        Dim YFActor As Single
        Dim YOffSet As Single

        ' Defaults for every parameter not matched below and for a second axis with unknown units:
        ' base values pass through unchanged.
        YFActor = 1

        YOffSet = 0
        ' A second axis whose unit label UnitsExist rejects is plotted in base units rather than
        ' converted.
        If Y2 = True And UnitsExist(TempYUnits) = False Then
            YFActor = 1
        Else
            Select Case TempOutputParameter
                Case transFilePipeEnum.transFilePipePressureStag, transFilePipeEnum.transFilePipePressureStatic
                    ' For absolute pressure units the factor is the size of 1 psia in those units,
                    ' so a base value in psia times the factor gives the shown value. Gauge units
                    ' keep factor 1 here and are converted point by point in PlotProfile.
                    If IsPressAbsolute(TempYUnits) = True Then
                        YFActor = ConvertPressure(1, "psia", TempYUnits, -1)
                    Else
                        YFActor = 1
                    End If
                Case transFilePipeEnum.transFilePipeTemperature, transFilePipeEnum.transFilePipeTemperatureStag
                    ' The only case that can set YOffSet; every other case leaves it at 0, so only
                    ' temperatures get a nonzero offset.
                    GetTemperatureConversionConstants(TempYUnits, YFActor, YOffSet)
                Case transFilePipeEnum.transFilePipeEGL, transFilePipeEnum.transFilePipeHGL, transFilePipeEnum.transFilePipeElevation
                    ' Head and elevation values are stored in feet and use the same length
                    ' conversion as the X axis, which lets them share an axis with elevation.
                    YFActor = Convert_From_Feet(TempYUnits)
                Case transFilePipeEnum.transFilePipeMassFlow, transFilePipeEnum.transFilePipeMassFlowUp, transFilePipeEnum.transFilePipeMassFlowDown
                    ' Flow, velocity and volume factors convert from the base units the file
                    ' reader returns when asked for base units.
                    YFActor = Convert_from_lbm_s(TempYUnits, -1, -1, -1)
                Case transFilePipeEnum.transFilePipeVolFlow, transFilePipeEnum.transFilePipeVolFlowUp, transFilePipeEnum.transFilePipeVolFlowDown
                    YFActor = Convert_From_CFS(TempYUnits)
                Case transFilePipeEnum.transFilePipeVelocity, transFilePipeEnum.transFilePipeVelocityUp, transFilePipeEnum.transFilePipeVelocityDown
                    YFActor = Convert_From_FPS(TempYUnits)
                Case transFilePipeEnum.transFilePipeVaporVolume
                    YFActor = Convert_From_Feet_Cubed(TempYUnits)
                Case transFilePipeEnum.transFilePipeVaporVolumePct
                    YFActor = Convert_From_decimal(TempYUnits)
                Case transFilePipeEnum.transFilePipeVmVsm
                    YFActor = 1
                Case transFilePipeEnum.transFilePipeIm
                    YFActor = Convert_From_FtPerFt(TempYUnits)
                Case transFilePipeEnum.transFilePipeFFactor
                    YFActor = 1
                ' The parameters listed from here on fall through with factor 1 and offset 0, so
                ' their base values are plotted as read.
                Case transFilePipeEnum.transFilePipeCumLength
                Case transFilePipeEnum.transFilePipeMassFlowIntegrated
                Case transFilePipeEnum.transFilePipeMassFlowUpIntegrated
                Case transFilePipeEnum.transFilePipeMassFlowDownIntegrated
                Case transFilePipeEnum.transFilePipeVolFlowIntegrated
                Case transFilePipeEnum.transFilePipeVolFlowUpIntegrated
                Case transFilePipeEnum.transFilePipeVolFlowDownIntegrated
                Case transFilePipeEnum.transFilePipeLiquidHeight
                Case transFilePipeEnum.transFilePipeLiquidElevation
                Case transFilePipeEnum.transFilePctLiquidFull
                Case transFilePipeEnum.transFileLiquidStation
                Case transFilePipeEnum.transFilePipeName
                Case transFilePipeEnum.transFilePipeReynoldsNum
                Case transFilePipeEnum.transFilePipeReynoldsNumUp
                Case transFilePipeEnum.transFilePipeReynoldsNumDown
                Case transFilePipeEnum.transFilePipeEnthalpy
                Case transFilePipeEnum.transFilePipeEnthalpyStag
            End Select
        End If


        ' The X factor is recomputed from the X units on every call, and the X offset is always 0.
        If Y2 = True Then
            OutputParameterY2 = TempOutputParameter
            XUnitsY2 = TempXUnits
            mvarFactorXY2 = Convert_From_Feet(XUnitsY2)
            mvarOffSetXY2 = 0
            YUnitsY2 = TempYUnits
            mvarFactorYY2 = YFActor
            mvarOffSetYY2 = YOffSet
        Else
            OutputParameter = TempOutputParameter
            XUnits = TempXUnits
            FactorX = Convert_From_Feet(XUnits)
            mvarOffSetX = 0
            YUnits = TempYUnits
            FactorY = YFActor
            OffSetY = YOffSet
        End If
        ' Resetting the timers here makes the totals cover only the plots drawn since the last
        ' axis setup.
        TimeBuildingArray = 0
        TimeTransferringToGraph = 0
    End Sub
    ''' <summary>
    ''' Chart control that PlotProfile, the LoadChart routines and SetupMaxMinScale write into; it
    ''' must be assigned before any of them run.
    ''' </summary>
    Friend Property FRMGraph() As Graph_UC
    Friend ReadOnly Property NumProfileFlowPaths() As Integer
        Get
            NumProfileFlowPaths = mvarNumProfileFlowPaths
        End Get
    End Property

    Friend ReadOnly Property NumGradelineFlowPaths() As Integer
        Get
            NumGradelineFlowPaths = mvarNumGradelineFlowPaths
        End Get
    End Property
    ''' <summary>
    ''' Default property. It returns the path at Index for 0 through the count, where 0 is the
    ''' placeholder; outside that range the getter never assigns, so it returns Nothing.
    ''' </summary>
    Default Friend ReadOnly Property ProfileFlowPaths(ByVal Index As Integer) As FlowPath
        Get
            If Index >= 0 And Index <= mvarNumProfileFlowPaths Then
                ProfileFlowPaths = mvarProfileFlowPaths(Index)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same range rule as ProfileFlowPaths: index 0 is the placeholder and anything outside 0 to
    ''' the count returns Nothing.
    ''' </summary>
    Friend ReadOnly Property GradelineFlowPaths(ByVal Index As Integer) As FlowPath
        Get
            If Index >= 0 And Index <= mvarNumGradelineFlowPaths Then
                GradelineFlowPaths = mvarGradelineFlowPaths(Index)
            End If
        End Get
    End Property


    ''' <summary>
    ''' Setting a positive value resizes the map with ReDim Preserve and keeps entries already set.
    ''' The array gets Value + 1 slots, so indexes 1 to Value are usable and slot 0 is not used. A
    ''' value of 0 or less drops the map, after which the indexed property ignores every index.
    ''' </summary>
    Friend Property NumProfilePlots() As Integer
        Get
            NumProfilePlots = mvarNumProfilePlots
        End Get
        Set(ByVal Value As Integer)
            mvarNumProfilePlots = Value
            If mvarNumProfilePlots > 0 Then
                ReDim Preserve mvarProfileFlowPathIndexForPlot(mvarNumProfilePlots)
            Else
                mvarProfileFlowPathIndexForPlot = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' Resizes both gradeline maps together so a plot's path and parameter stay paired; otherwise
    ''' the same rules as NumProfilePlots apply.
    ''' </summary>
    Friend Property NumGradelinePlots() As Integer
        Get
            NumGradelinePlots = mvarNumGradelinePlots
        End Get
        Set(ByVal Value As Integer)
            mvarNumGradelinePlots = Value
            If mvarNumGradelinePlots > 0 Then
                ReDim Preserve mvarGradelineFlowPathIndexForPlot(mvarNumGradelinePlots)
                ReDim Preserve mvarGradelineParameterForPlot(mvarNumGradelinePlots)
            Else
                mvarGradelineFlowPathIndexForPlot = Nothing
                mvarGradelineParameterForPlot = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes are limited to 1 through NumGradelinePlots; a read outside that range
    ''' returns 0 and a write outside it is ignored.
    ''' </summary>
    Friend Property GradelineFlowPathIndexForPlot(ByVal Index As Integer) As Integer
        Get
            If Index >= 1 And Index <= NumGradelinePlots Then
                GradelineFlowPathIndexForPlot = mvarGradelineFlowPathIndexForPlot(Index)
            End If
        End Get
        Set(ByVal Value As Integer)
            If Index >= 1 And Index <= NumGradelinePlots Then
                mvarGradelineFlowPathIndexForPlot(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Profile plot to flow path map, with the same range rule. A negative stored index means the
    ''' plot has no path, and the offset, point-count and scale routines skip it. A read outside the
    ''' range returns 0, which is the placeholder path.
    ''' </summary>
    Friend Property ProfileFlowPathIndexForPlot(ByVal Index As Integer) As Integer
        Get
            If Index >= 1 And Index <= NumProfilePlots Then
                ProfileFlowPathIndexForPlot = mvarProfileFlowPathIndexForPlot(Index)
            End If
        End Get
        Set(ByVal Value As Integer)
            If Index >= 1 And Index <= NumProfilePlots Then
                mvarProfileFlowPathIndexForPlot(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same range rule; the stored value is a transFilePipeEnum member kept as an Integer.
    ''' </summary>
    Friend Property GradelineParameterForPlot(ByVal Index As Integer) As Integer
        Get
            If Index >= 1 And Index <= NumGradelinePlots Then
                GradelineParameterForPlot = mvarGradelineParameterForPlot(Index)
            End If
        End Get
        Set(ByVal Value As Integer)
            If Index >= 1 And Index <= NumGradelinePlots Then
                mvarGradelineParameterForPlot(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Puts a new FlowPath in slot 0 of each path array, so index 0 resolves to an object until the
    ''' paths are cleared with ClearZero.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        ReDim mvarProfileFlowPaths(0)
        mvarProfileFlowPaths(0) = New FlowPath
        ReDim mvarGradelineFlowPaths(0)
        mvarGradelineFlowPaths(0) = New FlowPath
    End Sub
    ''' <summary>
    ''' Starts with SkipData at 1 so every point is plotted, and creates the dictionaries and plot
    ''' lists empty so callers can add to them without null checks. The placeholder paths are
    ''' created last.
    ''' </summary>
    Friend Sub New()
        SkipData = 1
        TransOutInfoPipes = New Dictionary(Of Integer, Dictionary(Of Integer, Integer))
        TransOutInfoJcts = New Dictionary(Of Integer, Dictionary(Of Integer, Integer))
        TransOutInfoPipeTransWHOutType = New Dictionary(Of Integer, List(Of Integer))
        PipeNumComputeSec = New Dictionary(Of Integer, List(Of Integer))
        TransOutInfoPipeSecNums = New Dictionary(Of Integer, Dictionary(Of Integer, Integer))
        TransOutInfoTransientInfo = New Dictionary(Of Integer, TransientInfo)
        ProfilePlots = New List(Of paramValEnum)
        ProfileGroups = New List(Of Integer)
        GradelinePlots = New List(Of paramValGradelineEnum)
        GradelineGroups = New List(Of Integer)
        AnimationPlots = New Hashtable
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Releases every profile and gradeline path, including the slot 0 placeholders.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()

        Dim ClearZero As Boolean

        ClearZero = True
        ClearProfileFlowPaths(ClearZero)


        ClearZero = True
        ClearGradelineFlowPaths(ClearZero)

    End Sub

    ''' <summary>
    ''' Releases paths from the last down to 1 and sets the count to 0. The array keeps its length
    ''' until the next AddProfileFlowPath, whose ReDim Preserve sizes it to count + 1 slots. With
    ''' ClearZero the placeholder at slot 0 is released too, so index 0 then returns Nothing.
    ''' </summary>
    Friend Sub ClearProfileFlowPaths(Optional ByRef ClearZero As Boolean = False)

        Dim I As Integer

        For I = NumProfileFlowPaths To 1 Step -1
            mvarProfileFlowPaths(I) = Nothing
        Next I

        ' The count is reset after the loop because the loop bound reads it through
        ' NumProfileFlowPaths.
        mvarNumProfileFlowPaths = 0

        If ClearZero = True Then
            mvarProfileFlowPaths(0) = Nothing
        End If

    End Sub


    ''' <summary>
    ''' Gradeline counterpart of ClearProfileFlowPaths, with the same handling of slot 0.
    ''' </summary>
    Friend Sub ClearGradelineFlowPaths(Optional ByRef ClearZero As Boolean = False)

        Dim I As Integer

        For I = NumGradelineFlowPaths To 1 Step -1
            mvarGradelineFlowPaths(I) = Nothing
        Next I

        mvarNumGradelineFlowPaths = 0

        If ClearZero = True Then
            mvarGradelineFlowPaths(0) = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Appends an empty FlowPath at the next index. With 2 paths the count becomes 3, the array is
    ''' resized to slots 0 to 3, and the caller fills the new path through ProfileFlowPaths(3).
    ''' </summary>
    Friend Sub AddProfileFlowPath()

        mvarNumProfileFlowPaths = mvarNumProfileFlowPaths + 1
        ReDim Preserve mvarProfileFlowPaths(mvarNumProfileFlowPaths)
        mvarProfileFlowPaths(mvarNumProfileFlowPaths) = New FlowPath
    End Sub

    ''' <summary>
    ''' Gradeline counterpart of AddProfileFlowPath; the caller fills the new path through
    ''' GradelineFlowPaths at the new count.
    ''' </summary>
    Friend Sub AddGradelineFlowPath()

        mvarNumGradelineFlowPaths = mvarNumGradelineFlowPaths + 1
        ReDim Preserve mvarGradelineFlowPaths(mvarNumGradelineFlowPaths)
        mvarGradelineFlowPaths(mvarNumGradelineFlowPaths) = New FlowPath
    End Sub
    Friend Property ProfilePlotMaxDesignAlert As Boolean
    Friend Property ProfilePlotMinDesignAlert As Boolean
    Friend Property GradeLinePlotMaxDesignAlert As Boolean
    Friend Property GradeLinePlotMinDesignAlert As Boolean

    ''' <summary>
    ''' Plot kinds for the profile series. PlotProfile starts its loop at index 1, so entry 0 never
    ''' produces a series; each later entry yields one series per group per axis.
    ''' </summary>
    Friend Property ProfilePlots As List(Of paramValEnum)
    ''' <summary>
    ''' Flow path indexes, one per group. Every group repeats the full set of plot kinds from
    ''' ProfilePlots, so the series order is grouped by path.
    ''' </summary>
    Friend Property ProfileGroups As List(Of Integer)
    Friend Property GradelinePlots As List(Of paramValGradelineEnum)
    Friend Property GradelineGroups As List(Of Integer)
    ''' <summary>
    ''' Series numbers that PlotProfile registers on the first plot for the two animated kinds, used
    ''' as both key and value. Later LoadChart calls refresh only these series.
    ''' </summary>
    Friend Property AnimationPlots As Hashtable
    ''' <summary>
    ''' Running extremes for each axis. PlotProfile resets the minimums to Single.MaxValue and the
    ''' maximums to Single.MinValue, so the first value CheckMaxorMin sees replaces them.
    ''' </summary>
    Friend Property MinY1 As Single
    Friend Property MinY2 As Single
    Friend Property MaxY1 As Single
    Friend Property MaxY2 As Single
    ''' <summary>
    ''' Widens one running extreme. isMax picks the maximum or the minimum, and Y = 1 selects the
    ''' primary axis while any other Y selects the second. With MaxY1 at 5, a call with 7, 1, True
    ''' sets it to 7, while a call with 3 leaves it unchanged.
    ''' </summary>
    Friend Sub CheckMaxorMin(value As Single, Y As Integer, isMax As Boolean)
        If isMax Then
            If Y = 1 Then
                If value > MaxY1 Then
                    MaxY1 = value
                End If
            Else
                If value > MaxY2 Then
                    MaxY2 = value
                End If
            End If
        Else
            If Y = 1 Then
                If value < MinY1 Then
                    MinY1 = value
                End If
            Else
                If value < MinY2 Then
                    MinY2 = value
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Fills XData and YData for every profile series and sends them to LoadChart. Series are
    ''' numbered axis first, then group, then plot kind: with two kinds after entry 0, two groups
    ''' and a second axis, series 1 to 4 are on the primary axis and 5 to 8 on the second. X
    ''' positions and static series are built only on the first plot or for a multi-scenario plot;
    ''' other calls recompute only the animated kinds and reuse the stored X. localTimeStep picks
    ''' the file time step, and -2 blanks every Y value.
    ''' </summary>
    Friend Sub PlotProfile(Optional ByRef Time As Single = 0, Optional ByRef localTimeStep As Integer = -1, Optional ByRef FirstPlot As Boolean = False, Optional ByRef DesignAlerts As String() = Nothing, Optional ScenarioIndex As Integer = 0, Optional IsMultiScenario As Boolean = False)
        Dim ON_Gradeline As Boolean = False
        Dim ON_Problem As Boolean = False
        Dim I As Integer

        Dim Mod2 As Integer
        Dim Mod2end As Integer
        Dim SeriesNum As Integer

        Dim j As Integer
        Dim ProfilePipe, ProfilePipebottom As Integer
        Dim Pipe, Jct, j2 As Integer, rr As Integer
        Dim K As Integer, localdzdx As Integer

        Dim PressAmbient As Single
        Dim XSeg As Single, k2 As Integer
        Dim Val1 As Single, Val2 As Single, Val3 As Single
        Dim MaxMin As MaxMinEnum

        Dim ProfilePipeTag As Integer
        Dim TransFileIndex As Integer
        Dim PipeSeg As Integer
        Dim TempValue As Single
        Dim TempValue2 As Single
        Dim LiquidInereia As Single
        Dim PipeProfileDist As Single
        Dim PipeProfileDistTemp As Single

        Dim JctData As JunctionLabelData
        Dim JunctionLabel As Hashtable = New Hashtable
        Dim PointSet As Hashtable = New Hashtable
        Dim Timestamp As Single
        Dim TimeStepAtTime As Integer
        Dim TestingMaxMin As Boolean = False

        Dim OutputParameterTemp As transFilePipeEnum
        Dim FactorXTemp, FactorYTemp, OffSetTemp As Single
        Dim YUnitsTemp As String
        Dim YFactorIndexCounter As Integer

        ' Number of axis passes. A second axis doubles the series rows, and the main loop runs
        ' once per axis.
        If (OutputParameterY2 = -1) Then
            YFactorIndexCounter = 1
        Else
            YFactorIndexCounter = 2
        End If

        ' Starts the timing of the array build, which is added to TimeBuildingArray just before
        ' LoadChart.
        Timestamp = DateAndTime.Timer

        ' Only file-animated plots need a time step; otherwise TimeStepAtTime stays 0. A
        ' localTimeStep of 0 or more is used directly, and any other value is replaced by the
        ' stored step nearest to Time.
        If ProfilePlots.Contains(paramValEnum.paramValAnimateOutfile) Then
            If localTimeStep >= 0 Then
                TimeStepAtTime = localTimeStep
            Else
                TimeStepAtTime = CInt(TransOutFile.GetNearestTimeStepInFile(Time))
            End If

        End If

        If TestingMaxMin Then
            NumProfilePoints = GetMaxPointsInAnyProfileFlowPath(TimeStepAtTime)
            FORMGraph.GraphGrTransObj.NumProfilePoints = NumProfilePoints
        End If

        ' New arrays are needed whenever the X layout may change: on the first plot and on every
        ' multi-scenario plot. Otherwise the previous arrays are reused and only animated rows are
        ' overwritten.
        If FirstPlot = True Or IsMultiScenario Or TestingMaxMin Then
            MinY1 = Single.MaxValue
            MinY2 = Single.MaxValue
            MaxY1 = Single.MinValue
            MaxY2 = Single.MinValue

            ' Rows are plots times groups times axes, plus a spare row 0; 3 plots, 2 groups and a
            ' second axis give 12 rows. The loops below write one row per ProfilePlots entry after
            ' index 0, so NumProfilePlots must be at least ProfilePlots.Count - 1, and
            ' NumProfilePoints must cover the longest path.
            ReDim YData(NumProfilePlots * ProfileGroups.Count * YFactorIndexCounter, NumProfilePoints)
            ReDim XData(NumProfilePlots * ProfileGroups.Count * YFactorIndexCounter, NumProfilePoints)

            For I = 1 To NumProfilePlots * ProfileGroups.Count * YFactorIndexCounter
                For Mod2 = 1 To NumProfilePoints
                    ' Every point starts as -1, so columns that a shorter path never reaches are
                    ' skipped by LoadChart.
                    XData(I, Mod2) = -1
                Next
                ' Rows in the second half belong to the second axis, and column 0 is set to -1 to
                ' tell LoadChart to move them onto Y2. The exception is when both axes plot a
                ' head-type value (EGL, HGL or elevation); those rows then stay on the primary
                ' axis.
                If (YFactorIndexCounter = 2) Then
                    If I > (NumProfilePlots * ProfileGroups.Count) Then
                        If ((Me.OutputParameter = transFilePipeEnum.transFilePipeEGL Or Me.OutputParameter = transFilePipeEnum.transFilePipeHGL Or Me.OutputParameter = transFilePipeEnum.transFilePipeElevation) And (OutputParameterY2 = transFilePipeEnum.transFilePipeEGL Or OutputParameterY2 = transFilePipeEnum.transFilePipeHGL Or OutputParameterY2 = transFilePipeEnum.transFilePipeElevation)) Then
                        Else
                            XData(I, 0) = -1
                        End If
                    End If
                End If
            Next

        End If

        If FirstPlot Then
            ' Junction labels are rebuilt from scratch only when the series themselves are
            ' rebuilt.
            FRMGraph.JunctionLabels.Clear()
        End If


        Dim NumProfilePlotsTemp As Integer = NumProfilePlots
        If OutputParameterY2 = -1 Then
            If ProfilePlotMaxDesignAlert = True Then
                NumProfilePlotsTemp -= 1
            End If
            If ProfilePlotMinDesignAlert = True Then
                NumProfilePlotsTemp -= 1
            End If
        Else
            If ProfilePlotMaxDesignAlert = True Then
                NumProfilePlotsTemp -= 2
            End If
            If ProfilePlotMinDesignAlert = True Then
                NumProfilePlotsTemp -= 2
            End If
        End If

        ' SeriesNum counts every plot kind of every group on every axis, including kinds skipped
        ' on animation frames, so it always equals the array row and the chart series order.
        SeriesNum = 1
        For YFactorIndex = 1 To YFactorIndexCounter
            ' Each pass uses the parameter and conversion of its own axis, as stored by
            ' SetupGraph.
            If (YFactorIndex = 1) Then
                OutputParameterTemp = Me.OutputParameter
                FactorXTemp = FactorX
                FactorYTemp = FactorY
                OffSetTemp = OffSetY
                YUnitsTemp = YUnits
            Else
                OutputParameterTemp = Me.OutputParameterY2
                FactorXTemp = Me.mvarFactorXY2
                FactorYTemp = Me.mvarFactorYY2
                OffSetTemp = Me.mvarOffSetYY2
                YUnitsTemp = Me.YUnitsY2
            End If

            For profilegroup = 0 To ProfileGroups.Count - 1
                For k2 = 1 To ProfilePlots.Count - 1
                    ProfilePipe = ProfileGroups(profilegroup)
                    ' Static kinds (steady state, max, min and design limits) are computed once,
                    ' on the first plot; later calls touch only the two animated kinds.
                    If (FirstPlot Or ProfilePlots(k2) = paramValEnum.paramValAnimateOutfile Or ProfilePlots(k2) = paramValEnum.paramValAnimateSolver) Then
                        If FirstPlot Or IsMultiScenario Or TestingMaxMin Then

                            ' Start X of the path: the offset from SetupProfileOffsets in X units,
                            ' so paths that end at a shared pipe line up.
                            PipeProfileDist = FactorXTemp * ProfileFlowPaths(ProfilePipe).FlowPathLengthFeetOffSet
                        End If
                        ' Mod2 is the running point number along the whole path, restarted for
                        ' each series.
                        Mod2 = 0


                        ' Pipes are walked in path order; JctIndex and JctTag give the junction at
                        ' the start of each pipe, and JctIndex at the next position gives the
                        ' junction at its far end.
                        For ProfilePipebottom = 1 To ProfileFlowPaths(ProfilePipe).NumPipes
                            Pipe = ProfileFlowPaths(ProfilePipe).PipeIndex(ProfilePipebottom)
                            Jct = ProfileFlowPaths(ProfilePipe).JctIndex(ProfilePipebottom)
                            ProfilePipeTag = ProfileFlowPaths(ProfilePipe)(ProfilePipebottom)
                            j = ProfileFlowPaths(ProfilePipe).JctTag(ProfilePipebottom)
                            ' FindPipeEndpoint tells which end of the pipe meets the path's
                            ' junction. Below, this decides whether sections are read forward or
                            ' reversed, so every pipe is traversed in the direction of the path.
                            j2 = FindPipeEndpoint(Pipe, Jct)
                            ' File index of the pipe, looked up by its tag, for reading its length
                            ' and its section count.
                            TransFileIndex = TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, ProfilePipeTag, 0)
                            If (FirstPlot Or IsMultiScenario Or TestingMaxMin) Then


                                ' Pipe length from the output file, scaled to X units; each
                                ' section point sits at an equal share of it.
                                PipeProfileDistTemp = FactorXTemp * TransOutFile.GetPipeInputValue(TransFileIndex, TransientOutputFile.PipeInputDataEnum.pipeinputLenTotFeet, 0)
                            End If
                            rr = Mod2
                            ' Compute sections of this pipe in the file. The loop visits section
                            ' boundaries 0 through this count, giving count + 1 points, so the
                            ' junction shared by consecutive pipes appears twice at the same X.
                            Mod2end = TransOutFile.PipeNumComputeSec(TransFileIndex)

                            For K = 0 To Mod2end
                                Mod2 = Mod2 + 1
                                ' NaN means there is no second value at this point; only split
                                ' upstream/downstream quantities set it.
                                TempValue2 = Single.NaN

                                ' With Mod2end at 4, an endpoint of 1 reads sections 0, 1, 2, 3, 4
                                ' in that order, and any other endpoint reads 4, 3, 2, 1, 0.
                                If j2 = 1 Then
                                    localdzdx = K
                                Else
                                    localdzdx = (Mod2end - K)
                                End If

                                Select Case ProfilePlots(k2)
                                    ' Max and min envelopes come from the file's summary over the
                                    ' whole run; they are read in base units and then converted
                                    ' for the axis.
                                    Case paramValEnum.paramValMax, paramValEnum.paramValMin
                                        Select Case ProfilePlots(k2)
                                            Case paramValEnum.paramValMax
                                                MaxMin = MaxMinEnum.MaxFlag
                                            Case paramValEnum.paramValMin
                                                MaxMin = MaxMinEnum.MinFlag
                                        End Select
                                        Select Case OutputParameterTemp
                                            ' When the cavitation model is not NoCavVapor, flow
                                            ' quantities have separate upstream and downstream
                                            ' values. The upstream value becomes the main point,
                                            ' and the downstream value becomes an extra point at
                                            ' the same X.
                                            Case transFilePipeEnum.transFilePipeMassFlow
                                                If TransientControl.CavitationModel = GTypeEnum.NoCavVapor Then
                                                    TempValue = OffSetTemp + FactorYTemp * GetMaxMinSummaryValue(transFilePipeEnum.transFilePipeMassFlow, ProfilePipeTag, localdzdx, MaxMin, "None", True)
                                                Else
                                                    TempValue = OffSetTemp + FactorYTemp * GetMaxMinSummaryValue(transFilePipeEnum.transFilePipeMassFlowUp, ProfilePipeTag, localdzdx, MaxMin, "None", True)
                                                    TempValue2 = OffSetTemp + FactorYTemp * GetMaxMinSummaryValue(transFilePipeEnum.transFilePipeMassFlowDown, ProfilePipeTag, localdzdx, MaxMin, "None", True)
                                                End If
                                            Case transFilePipeEnum.transFilePipeVolFlow
                                                If TransientControl.CavitationModel = GTypeEnum.NoCavVapor Then
                                                    TempValue = OffSetTemp + FactorYTemp * GetMaxMinSummaryValue(transFilePipeEnum.transFilePipeVolFlow, ProfilePipeTag, localdzdx, MaxMin, "None", True)
                                                Else
                                                    TempValue = OffSetTemp + FactorYTemp * GetMaxMinSummaryValue(transFilePipeEnum.transFilePipeVolFlowUp, ProfilePipeTag, localdzdx, MaxMin, "None", True)
                                                    TempValue2 = OffSetTemp + FactorYTemp * GetMaxMinSummaryValue(transFilePipeEnum.transFilePipeVolFlowDown, ProfilePipeTag, localdzdx, MaxMin, "None", True)
                                                End If

                                            Case transFilePipeEnum.transFilePipeVelocity
                                                If TransientControl.CavitationModel = GTypeEnum.NoCavVapor Then
                                                    TempValue = OffSetTemp + FactorYTemp * GetMaxMinSummaryValue(transFilePipeEnum.transFilePipeVelocity, ProfilePipeTag, localdzdx, MaxMin, "None", True)
                                                Else
                                                    TempValue = OffSetTemp + FactorYTemp * GetMaxMinSummaryValue(transFilePipeEnum.transFilePipeVelocityUp, ProfilePipeTag, localdzdx, MaxMin, "None", True)
                                                    TempValue2 = OffSetTemp + FactorYTemp * GetMaxMinSummaryValue(transFilePipeEnum.transFilePipeVelocityDown, ProfilePipeTag, localdzdx, MaxMin, "None", True)
                                                End If
                                            Case transFilePipeEnum.transFilePipeReynoldsNum
                                                If TransientControl.CavitationModel = GTypeEnum.NoCavVapor Then
                                                    TempValue = OffSetTemp + FactorYTemp * GetMaxMinSummaryValue(transFilePipeEnum.transFilePipeReynoldsNum, ProfilePipeTag, localdzdx, MaxMin, "None", True)
                                                Else
                                                    TempValue = OffSetTemp + FactorYTemp * GetMaxMinSummaryValue(transFilePipeEnum.transFilePipeReynoldsNumUp, ProfilePipeTag, localdzdx, MaxMin, "None", True)
                                                    TempValue2 = OffSetTemp + FactorYTemp * GetMaxMinSummaryValue(transFilePipeEnum.transFilePipeReynoldsNumDown, ProfilePipeTag, localdzdx, MaxMin, "None", True)
                                                End If
                                            Case Else
                                                ' Parameters without a split value read the summary
                                                ' directly for the plotted parameter.
                                                TempValue = OffSetTemp + FactorYTemp * GetMaxMinSummaryValue(OutputParameterTemp, ProfilePipeTag, localdzdx, MaxMin, "None", True)
                                        End Select


                                    ' Steady-state values: elevation comes straight from the file
                                    ' by section. Other parameters come from the start time in the
                                    ' file when the pipe's TransientOutputType is 0, and are
                                    ' otherwise interpolated linearly between the pipe's two end
                                    ' sections.
                                    Case paramValEnum.paramValSteadyState


                                        If OutputParameterTemp = transFilePipeEnum.transFilePipeElevation Then


                                            ' TransOutInfoPipes maps the scenario and pipe tag to
                                            ' the file index; a missing scenario or tag raises
                                            ' KeyNotFoundException.
                                            TempValue = OffSetTemp + FactorYTemp * TransOutFile.GetPipeZSecElev(TransOutInfoPipes(ScenarioIndex)(ProfilePipeTag), localdzdx)

                                        Else


                                            If (PipeObj(Pipe).TransientOutputType = 0) Then
                                                TempValue = OffSetTemp + FactorYTemp * GetSinglePipeValue(OutputParameterTemp, ProfilePipeTag, localdzdx, TransientControl.StartTimeSeconds, -1, "None", True)
                                            Else
                                                Select Case OutputParameterTemp

                                                    Case transFilePipeEnum.transFilePipeHGL, transFilePipeEnum.transFilePipeEGL, transFilePipeEnum.transFilePipePressureStag
                                                        If PipeObj(Pipe).NumLengthSegments > 1 And OutputParameterTemp = transFilePipeEnum.transFilePipePressureStag Then
                                                            ' For stagnation pressure on pipes with
                                                            ' more than one length segment, the linear value is
                                                            ' corrected by the gap between the section's
                                                            ' elevation and the straight line joining the pipe's
                                                            ' end elevations. A section below that line gets a
                                                            ' higher value. With a single length segment, or for
                                                            ' head, the correction is taken as 0.
                                                            XSeg = PipeObj(Pipe).LengthTotalFeet * localdzdx / PipeObj(Pipe).NSections
                                                            ' The section elevation is compared with the
                                                            ' straight line between the pipe's end elevations at
                                                            ' the same distance. With ends at 100 and 200 and 4
                                                            ' sections, section 2 lies on the line at 150; a
                                                            ' section at 140 is 10 below it, so the correction
                                                            ' is positive.
                                                            Dim val1dist As Single = PipeObj(Pipe).ZSec(localdzdx)
                                                            Dim val2dist As Single = Interpolate_Y(XSeg, 0, PipeObj(Pipe).LengthTotalFeet, PipeObj(Pipe).ZSec(0), PipeObj(Pipe).ZSec(PipeObj(Pipe).NSections))
                                                            LiquidInereia = (val2dist - val1dist) * PipeObj(Pipe).rho * SystemData.Gravity _
                                                                * 0.0069444438888889
                                                            LiquidInereia = OffSetTemp + FactorYTemp * LiquidInereia
                                                        Else
                                                            ' With a single length segment the section
                                                            ' elevations are taken to follow the straight line,
                                                            ' so no correction is added.
                                                            LiquidInereia = 0
                                                        End If
                                                        ' Linear interpolation by section number: end values
                                                        ' of 60 and 40 over 4 sections give 55 at section 1
                                                        ' before conversion.
                                                        TempValue = OffSetTemp + FactorYTemp * CommonNumbers.Interpolate_Y(localdzdx, 0, PipeObj(Pipe).NSections, GetSinglePipeValue(OutputParameterTemp, ProfilePipeTag, 0, TransientControl.StartTimeSeconds, -1, "None", True), GetSinglePipeValue(OutputParameterTemp, ProfilePipeTag, PipeObj(Pipe).NSections, TransientControl.StartTimeSeconds, -1, "None", True))
                                                        TempValue += LiquidInereia
                                                    Case Else
                                                        TempValue = OffSetTemp + FactorYTemp * CommonNumbers.Interpolate_Y(localdzdx, 0, PipeObj(Pipe).NSections, GetSinglePipeValue(OutputParameterTemp, ProfilePipeTag, 0, TransientControl.StartTimeSeconds, -1, "None", True), GetSinglePipeValue(OutputParameterTemp, ProfilePipeTag, PipeObj(Pipe).NSections, TransientControl.StartTimeSeconds, -1, "None", True))
                                                End Select

                                            End If
                                        End If

                                    Case paramValEnum.paramValAnimateOutfile
                                        ' Registers this series on the first plot so later
                                        ' LoadChart calls refresh it. The ContainsKey check keeps
                                        ' a repeated first plot from raising a duplicate-key error
                                        ' in Hashtable.Add.
                                        If (FirstPlot And Not AnimationPlots.ContainsKey(SeriesNum)) Then
                                            AnimationPlots.Add(SeriesNum, SeriesNum)
                                        End If
                                        ' File values are read at TimeStepAtTime in base units and
                                        ' then converted; split flow quantities follow the same
                                        ' upstream/downstream rule as the envelopes.
                                        Select Case OutputParameterTemp
                                            Case transFilePipeEnum.transFilePipeMassFlow

                                                If TransientControl.CavitationModel = GTypeEnum.NoCavVapor Then
                                                    TempValue = OffSetTemp + FactorYTemp * GetSinglePipeValue(transFilePipeEnum.transFilePipeMassFlow, ProfilePipeTag, localdzdx, 0, TimeStepAtTime, "None", True)
                                                Else
                                                    TempValue = OffSetTemp + FactorYTemp * GetSinglePipeValue(transFilePipeEnum.transFilePipeMassFlowUp, ProfilePipeTag, localdzdx, 0, TimeStepAtTime, "None", True)
                                                    TempValue2 = OffSetTemp + FactorYTemp * GetSinglePipeValue(transFilePipeEnum.transFilePipeMassFlowDown, ProfilePipeTag, localdzdx, 0, TimeStepAtTime, "None", True)
                                                End If
                                            Case transFilePipeEnum.transFilePipeVolFlow
                                                If TransientControl.CavitationModel = GTypeEnum.NoCavVapor Then
                                                    TempValue = OffSetTemp + FactorYTemp * GetSinglePipeValue(transFilePipeEnum.transFilePipeVolFlow, ProfilePipeTag, localdzdx, 0, TimeStepAtTime, "None", True)
                                                Else
                                                    TempValue = OffSetTemp + FactorYTemp * GetSinglePipeValue(transFilePipeEnum.transFilePipeVolFlowUp, ProfilePipeTag, localdzdx, 0, TimeStepAtTime, "None", True)
                                                    TempValue2 = OffSetTemp + FactorYTemp * GetSinglePipeValue(transFilePipeEnum.transFilePipeVolFlowDown, ProfilePipeTag, localdzdx, 0, TimeStepAtTime, "None", True)
                                                End If
                                            Case transFilePipeEnum.transFilePipeVelocity
                                                If TransientControl.CavitationModel = GTypeEnum.NoCavVapor Then
                                                    TempValue = OffSetTemp + FactorYTemp * GetSinglePipeValue(transFilePipeEnum.transFilePipeVelocity, ProfilePipeTag, localdzdx, 0, TimeStepAtTime, "None", True)
                                                Else
                                                    TempValue = OffSetTemp + FactorYTemp * GetSinglePipeValue(transFilePipeEnum.transFilePipeVelocityUp, ProfilePipeTag, localdzdx, 0, TimeStepAtTime, "None", True)
                                                    TempValue2 = OffSetTemp + FactorYTemp * GetSinglePipeValue(transFilePipeEnum.transFilePipeVelocityDown, ProfilePipeTag, localdzdx, 0, TimeStepAtTime, "None", True)
                                                End If
                                            Case transFilePipeEnum.transFilePipeReynoldsNum
                                                If TransientControl.CavitationModel = GTypeEnum.NoCavVapor Then
                                                    TempValue = OffSetTemp + FactorYTemp * GetSinglePipeValue(transFilePipeEnum.transFilePipeReynoldsNum, ProfilePipeTag, localdzdx, 0, TimeStepAtTime, "None", True)
                                                Else
                                                    TempValue = OffSetTemp + FactorYTemp * GetSinglePipeValue(transFilePipeEnum.transFilePipeReynoldsNumUp, ProfilePipeTag, localdzdx, 0, TimeStepAtTime, "None", True)
                                                    TempValue2 = OffSetTemp + FactorYTemp * GetSinglePipeValue(transFilePipeEnum.transFilePipeReynoldsNumDown, ProfilePipeTag, localdzdx, 0, TimeStepAtTime, "None", True)
                                                End If
                                            Case Else

                                                TempValue = OffSetTemp + FactorYTemp * GetSinglePipeValue(OutputParameterTemp, ProfilePipeTag, localdzdx, 0, TimeStepAtTime, "None", True)
                                        End Select


                                    ' Solver-animated values are read from the pipe's current
                                    ' solver arrays instead of the file, so they follow the
                                    ' running solution rather than saved steps.
                                    Case paramValEnum.paramValAnimateSolver
                                        If (FirstPlot And Not AnimationPlots.ContainsKey(SeriesNum)) Then
                                            AnimationPlots.Add(SeriesNum, SeriesNum)
                                        End If


                                        With PipeObj(Pipe)
                                            Val2 = .FlowUpSecNew(localdzdx)
                                            Val3 = .FlowDnSecNew(localdzdx)
                                            ' Val2 and Val3 are the upstream and downstream
                                            ' section flows, and Val1 is their mean; 10 and 6 give
                                            ' 8.
                                            Val1 = 0.5 * (Val3 + Val2)
                                        End With

                                        Select Case OutputParameterTemp



                                            Case transFilePipeEnum.transFilePipePressureStag

                                                TempValue = PipeObj(Pipe).PStagSecNew(localdzdx)
                                            Case transFilePipeEnum.transFilePipePressureStatic
                                                ' Static pressure is stagnation pressure minus AP
                                                ' times the squared mean flow. With a cavitation
                                                ' model beyond IVModel it is not allowed below the
                                                ' vapor pressure vp(1).
                                                TempValue = PipeObj(Pipe).PStagSecNew(localdzdx) - PipeObj(Pipe).AP * Val1 ^ 2
                                                If TempValue < PipeObj(Pipe).vp(1) And TransientControl.CavitationModel > GTypeEnum.IVModel Then
                                                    TempValue = PipeObj(Pipe).vp(1)
                                                End If

                                            Case transFilePipeEnum.transFilePipeEGL
                                                ' Head lines convert gauge pressure (pressure minus
                                                ' ambient) to head with HToP and add the section
                                                ' elevation. HGL does the same with the clamped
                                                ' static pressure.
                                                TempValue = (PipeObj(Pipe).PStagSecNew(localdzdx) - SystemData.PAmbientPSIA) / PipeObj(Pipe).HToP + PipeObj(Pipe).ZSec(localdzdx)
                                            Case transFilePipeEnum.transFilePipeHGL
                                                Dim f As Single = PipeObj(Pipe).PStagSecNew(localdzdx) - PipeObj(Pipe).AP * Val1 ^ 2
                                                If f < PipeObj(Pipe).vp(1) And TransientControl.CavitationModel > GTypeEnum.IVModel Then
                                                    f = PipeObj(Pipe).vp(1)
                                                End If
                                                TempValue = (f - SystemData.PAmbientPSIA) / PipeObj(Pipe).HToP + PipeObj(Pipe).ZSec(localdzdx)


                                            Case transFilePipeEnum.transFilePipeMassFlow
                                                If TransientControl.CavitationModel = GTypeEnum.NoCavVapor Then
                                                    TempValue = Val1
                                                Else
                                                    TempValue = Val2
                                                    TempValue2 = Val3
                                                End If
                                            Case transFilePipeEnum.transFilePipeMassFlowUp
                                                TempValue = Val2
                                            Case transFilePipeEnum.transFilePipeMassFlowDown
                                                TempValue = Val3
                                            Case transFilePipeEnum.transFilePipeVolFlow
                                                If TransientControl.CavitationModel = GTypeEnum.NoCavVapor Then
                                                    ' Volumetric flow is mass flow divided by density.
                                                    TempValue = Val1 / PipeObj(Pipe).rho
                                                Else
                                                    TempValue = Val2 / PipeObj(Pipe).rho
                                                    TempValue2 = Val3 / PipeObj(Pipe).rho
                                                End If
                                            Case transFilePipeEnum.transFilePipeVolFlowUp
                                                TempValue = Val2 / PipeObj(Pipe).rho
                                            Case transFilePipeEnum.transFilePipeVolFlowDown
                                                TempValue = Val3 / PipeObj(Pipe).rho

                                            Case transFilePipeEnum.transFilePipeVelocity
                                                If TransientControl.CavitationModel = GTypeEnum.NoCavVapor Then
                                                    ' Velocity is mass flow divided by density times the
                                                    ' solver's reduced flow area.
                                                    TempValue = Val1 / (PipeObj(Pipe).rho * PipeObj(Pipe).Area(diaChangeEnum.diaSolverReduced))
                                                Else
                                                    TempValue = Val2 / (PipeObj(Pipe).rho * PipeObj(Pipe).Area(diaChangeEnum.diaSolverReduced))
                                                    TempValue2 = Val3 / (PipeObj(Pipe).rho * PipeObj(Pipe).Area(diaChangeEnum.diaSolverReduced))
                                                End If
                                            Case transFilePipeEnum.transFilePipeVelocityUp
                                                TempValue = Val2 / (PipeObj(Pipe).rho * PipeObj(Pipe).Area(diaChangeEnum.diaSolverReduced))
                                            Case transFilePipeEnum.transFilePipeVelocityDown
                                                TempValue = Val3 / (PipeObj(Pipe).rho * PipeObj(Pipe).Area(diaChangeEnum.diaSolverReduced))


                                            Case transFilePipeEnum.transFilePipeVaporVolume
                                                TempValue = PipeObj(Pipe).VVSecNew(localdzdx)
                                                ' Negative vapor volumes are shown as 0.
                                                If TempValue < 0 Then TempValue = 0

                                            Case transFilePipeEnum.transFilePipeVmVsm
                                                TempValue = PipeObj(Pipe).VmVsmSecNew(localdzdx)
                                            Case transFilePipeEnum.transFilePipeIm
                                                TempValue = PipeObj(Pipe).ImSecNew(localdzdx)
                                            Case transFilePipeEnum.transFilePipeFFactor
                                                TempValue = PipeObj(Pipe).ffactorSecNew(localdzdx)

                                            Case transFilePipeEnum.transFilePipeReynoldsNum

                                                If TransientControl.CavitationModel = GTypeEnum.NoCavVapor Then
                                                    ' Reynolds numbers are computed from the chosen flow
                                                    ' with Re_Fathom; split flows give one number per
                                                    ' direction.
                                                    TempValue = Re_Fathom(Pipe, Val1, False)
                                                Else
                                                    TempValue = Re_Fathom(Pipe, Val2, False)
                                                    TempValue2 = Re_Fathom(Pipe, Val3, False)
                                                End If

                                            Case transFilePipeEnum.transFilePipeReynoldsNumUp
                                                TempValue = Re_Fathom(Pipe, Val2, False)
                                            Case transFilePipeEnum.transFilePipeReynoldsNumDown
                                                TempValue = Re_Fathom(Pipe, Val3, False)

                                            Case transFilePipeEnum.transFilePipeElevation
                                                TempValue = PipeObj(Pipe).ZSec(localdzdx)
                                        End Select

                                        ' Solver values are all in base units, so the axis
                                        ' conversion is applied here once to both values.
                                        ' Single.Equals, unlike =, treats NaN as equal to NaN,
                                        ' which is why it serves as the NaN test here and below.
                                        TempValue = OffSetTemp + FactorYTemp * TempValue
                                        If Not TempValue2.Equals(Single.NaN) Then
                                            TempValue2 = OffSetTemp + FactorYTemp * TempValue2
                                        End If

                                    ' Design-limit series: DesignAlertExists_Impulse reports
                                    ' whether the pipe has a limit for this parameter and bound,
                                    ' writing the limit into TempValue and any alert text into the
                                    ' string.
                                    Case paramValEnum.paramValDesignAlertMax, paramValEnum.paramValDesignAlertMin
                                        Dim x As Boolean
                                        Dim TempAlert As String = "", tempAlert2 As String = ""
                                        If ProfilePlots(k2) = paramValEnum.paramValDesignAlertMax Then

                                            x = PipeObj(Pipe).DesignAlertExists_Impulse(OutputParameterTemp, MaxMinEnum.MaxFlag, TempValue, TempAlert)
                                        Else
                                            x = PipeObj(Pipe).DesignAlertExists_Impulse(OutputParameterTemp, MaxMinEnum.MinFlag, TempValue, tempAlert2)
                                        End If

                                        ' Alert text goes into the caller's array by slot: 0 and 1
                                        ' for the primary axis maximum and minimum, 2 and 3 for
                                        ' the second axis. A caller plotting two axes must
                                        ' therefore pass at least four slots.
                                        If DesignAlerts Is Nothing Then

                                        Else
                                            If TempAlert = "" Then

                                            Else
                                                If (YFactorIndex = 1) Then
                                                    DesignAlerts(0) = TempAlert
                                                Else
                                                    DesignAlerts(2) = TempAlert
                                                End If
                                            End If
                                            If tempAlert2 = "" Then

                                            Else
                                                If (YFactorIndex = 1) Then
                                                    DesignAlerts(1) = tempAlert2
                                                Else
                                                    DesignAlerts(3) = tempAlert2
                                                End If
                                            End If
                                        End If
                                        If x Then
                                            Select Case OutputParameterTemp
                                                ' Pressure limits skip the axis factor. Absolute
                                                ' units are converted here directly from psia, and
                                                ' gauge units are converted with ambient pressure in
                                                ' the pressure branch further down. Every other
                                                ' parameter gets the axis factor and offset.
                                                Case transFilePipeEnum.transFilePipePressureStag, transFilePipeEnum.transFilePipePressureStatic
                                                    If IsPressAbsolute(YUnitsTemp) Then
                                                        TempValue = ConvertPressure(TempValue, "psia", YUnitsTemp, -1)
                                                    End If
                                                    GoTo NEXTPlot
                                            End Select
                                            TempValue = OffSetTemp + FactorYTemp * TempValue
NEXTPlot:
                                        Else
                                            ' A pipe without a limit leaves the point as NaN.
                                            TempValue = Single.NaN
                                        End If

                                End Select


                                ' X is the path position of the pipe start plus this pipe's length
                                ' fraction. With the pipe starting at 100, a length of 50 and 4
                                ' sections, section K = 2 lands at 125.
                                If FirstPlot = True Or IsMultiScenario Then
                                    XData(SeriesNum, Mod2) = PipeProfileDist + PipeProfileDistTemp * K / Mod2end
                                End If

                                ' A time step of -2 blanks the series while keeping its X layout.
                                If localTimeStep = -2 Then
                                    YData(SeriesNum, Mod2) = Single.NaN

                                ElseIf OutputParameterTemp = transFilePipeEnum.transFilePipeIm Then
                                    ' Negative values of this parameter are not drawn.
                                    If TempValue >= 0 Then
                                        YData(SeriesNum, Mod2) = TempValue
                                    Else
                                        YData(SeriesNum, Mod2) = Single.NaN
                                    End If

                                ElseIf OutputParameterTemp = transFilePipeEnum.transFilePipeTemperatureInnerSurface Or OutputParameterTemp = transFilePipeEnum.transFilePipeTemperatureOuterSurface Or OutputParameterTemp = transFilePipeEnum.transFilePipeTemperatureSelectLoc Then
                                    ' Surface and selected-location temperatures not above the
                                    ' flag value from GetSpecialOutputFlags are left as NaN.
                                    If TempValue > GetSpecialOutputFlags(0, True) Then
                                        YData(SeriesNum, Mod2) = TempValue
                                    Else
                                        YData(SeriesNum, Mod2) = Single.NaN
                                    End If
                                ElseIf OutputParameterTemp = transFilePipeEnum.transFilePipePressureStag Or OutputParameterTemp = transFilePipeEnum.transFilePipePressureStatic Then
                                    ' Pressure values arrive in psia. For gauge units the ambient
                                    ' pressure enters through ConvertPressure: from the file or
                                    ' system data when ambient pressure is constant, and otherwise
                                    ' from the local elevation.
                                    If Not IsPressAbsolute(YUnitsTemp) Then
                                        If (SystemData.AmbientPressureVariation = AmbientPressureVariationEnum.ConstantPressure) Then
                                            If IsMultiScenario Then
                                                PressAmbient = TransOutFile.GetPAmbientTransValue(0)
                                            Else
                                                PressAmbient = SystemData.PAmbientPSIA
                                            End If
                                        Else
                                            Dim PlotType As paramValEnum = ProfilePlots(k2)
                                            ' With PipeSeg at 0, GetSingleValue returns the
                                            ' elevation of segment index 0 of this pipe, and
                                            ' ambient pressure is looked up at that elevation.
                                            Dim location As Single = GetSingleValue(PlotType, ProfilePipeTag, PipeSeg, GraphProfileEnum.GraphProfileElevation, TimeStepAtTime, IsMultiScenario)
                                            If IsMultiScenario Then
                                                PressAmbient = TransOutFile.GetPAmbientTransValue(location)
                                            Else
                                                PressAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, location, 0)
                                            End If
                                        End If
                                        TempValue = ConvertPressure(TempValue, "psia", YUnitsTemp, PressAmbient)
                                    End If
                                    YData(SeriesNum, Mod2) = TempValue

                                Else
                                    ' All remaining parameters are stored exactly as converted.
                                    YData(SeriesNum, Mod2) = TempValue
                                End If

                                ' Second values are kept in a hashtable keyed by series and point
                                ' number, so LoadChart can add them as a second point at the same
                                ' X.
                                If Not TempValue2.Equals(Single.NaN) Then
                                    PointSet.Add(New Point(SeriesNum, Mod2), TempValue2)
                                End If
                            Next K
                            ' The next pipe starts where this one ended.
                            If FirstPlot = True Or IsMultiScenario Or TestingMaxMin Then

                                PipeProfileDist += PipeProfileDistTemp
                            End If

                            If FirstPlot Then


                                ' The path's first junction is labelled only for the first series
                                ' of the whole call, because JunctionLabel is local to the call
                                ' and not cleared per series; the label sits at point 1.
                                If JunctionLabel.Count = 0 Then
                                    JctData = New JunctionLabelData(CStr(ProfileFlowPaths(ProfilePipe).JctIndex(1)), 1, 0, SeriesNum - 1)
                                    If Not JunctionLabel.ContainsKey(JctData.JctIndex) Then JunctionLabel.Add(JctData.JctIndex, JctData)

                                End If

                                ' Each pipe's far junction is labelled at the last point written
                                ' for that pipe. Labels are keyed by junction index, so a junction
                                ' reached again by another pipe, path or series keeps its first
                                ' label.
                                JctData = New JunctionLabelData(CStr(ProfileFlowPaths(ProfilePipe).JctIndex(ProfilePipebottom + 1)), Mod2, Mod2 - 1, SeriesNum - 1)
                                If Not JunctionLabel.ContainsKey(JctData.JctIndex) Then JunctionLabel.Add(JctData.JctIndex, JctData)
                            End If

                        Next ProfilePipebottom

                    End If
                    ' Incremented even for kinds skipped on animation frames, so later rows keep
                    ' their numbers.
                    SeriesNum += 1
                Next k2
            Next profilegroup
        Next
        ' Only the array building is timed here; the chart update that follows is not included.
        TimeBuildingArray += DateAndTime.Timer - Timestamp

        Timestamp = DateAndTime.Timer

        If FirstPlot Then
            ' Labels hold a point number in XValue and the series row less one in XSeriesIndex.
            ' Here the point number is replaced by the actual X of that point before the label is
            ' handed to the chart.
            For Each JctData In JunctionLabel.Values
                JctData.XValue = XData(JctData.XSeriesIndex + 1, CInt(JctData.XValue))
                FRMGraph.JunctionLabels.Add(JctData)
            Next
        End If


        ' XData and YData stay in the fields after this call, so the next animation frame reuses
        ' the X layout built here.
        LoadChart(XData, YData, FirstPlot, PointSet, ScenarioIndex)
    End Sub
    ''' <summary>
    ''' Thin wrapper over the output file reader. PlotProfile passes "None" and True and applies the
    ''' axis conversion to the result itself.
    ''' </summary>
    Function GetSinglePipeValue(ByRef Param As transFilePipeEnum, ByRef Pipetag As Integer, ByRef nSec As Long,
                         Optional ByRef Time As Single = 0, Optional ByRef localTimeStep As Long = -1,
                         Optional ByRef Units As String = "None", Optional ByRef ReturnInBaseUnits As Boolean = False) As Single
        GetSinglePipeValue = TransOutFile.GetSinglePipeTransWHValue(Param, Pipetag, nSec, Time, localTimeStep, Units, ReturnInBaseUnits)
    End Function
    ''' <summary>
    ''' Thin wrapper for whole-run maximum or minimum summaries, used by PlotProfile in the same
    ''' base-unit way.
    ''' </summary>
    Function GetMaxMinSummaryValue(ByRef Param As transFilePipeEnum, ByRef PipeTag As Integer, ByRef nSec As Long, ByRef MaxMin As MaxMinEnum,
                            Optional ByRef Units As String = "None", Optional ByRef ReturnInBaseUnits As Boolean = False) As Single
        GetMaxMinSummaryValue = TransOutFile.GetMaxMinTransWHSummaryValue(Param, PipeTag, nSec, MaxMin, Units, ReturnInBaseUnits)
    End Function

    ''' <summary>
    ''' Pushes the point arrays into the chart. On a first plot it creates one series per row,
    ''' clearing existing series only for scenario 0 so later scenarios append their own. On later
    ''' calls it refills only the rows registered in AnimationPlots, locating each chart series by
    ''' row and scenario. Points with X = -1 are skipped, columns are thinned by SkipData, and an
    ''' extra point is added at the same X wherever Extrapoints holds a value for that row and
    ''' column.
    ''' </summary>
    Public Sub LoadChart(x(,) As Single, y(,) As Single, FirstPlot As Boolean, Optional Extrapoints As Collections.Hashtable = Nothing, Optional ScenarioIndex As Integer = 0)

        If SkipData = 0 Then
            SkipData = 1
        End If
        ' Layout, repaint refresh and hit testing are turned off and the chart is put in init mode
        ' while points are added; layout resumes and init ends after the loops.
        FRMGraph.GRA_Data.SuspendLayout()
        FRMGraph.GRA_Data.RefreshDataOnRepaint = False
        FRMGraph.GRA_Data.CacheToMemory = True
        FRMGraph.GRA_Data.RuntimeHitTesting = False

        FRMGraph.GRA_Data.BeginInit()
        Dim I As Integer
        Dim ONSeriesCheck As Boolean
        Dim Yaxisseries2 As Integer = -1
        If FirstPlot Then
            If ScenarioIndex = 0 Then
                FRMGraph.GRA_Data.Series.Clear()
            End If
            For I = 1 To x.GetUpperBound(0)
                Dim series1 As Series = FRMGraph.GraphSeriesSwiftNew()
                Try
                    For J = 1 To y.GetUpperBound(1) Step SkipData
                        If Not x(I, J) = -1 Then
                            FRMGraph.GraphSeriesAddPoint(series1, x(I, J), y(I, J), True)
                            If Extrapoints Is Nothing Then

                            Else
                                ' The lookup builds a new Point, so it relies on Point keys
                                ' comparing by their coordinates.
                                If Extrapoints.ContainsKey(New Point(I, J)) Then
                                    FRMGraph.GraphSeriesAddPoint(series1, x(I, J), CSng(Extrapoints(New Point(I, J))), True)
                                End If
                            End If
                        End If


                    Next
                Catch ex As Exception
                    ' A failure while filling one series is logged and the series is still added,
                    ' so series positions stay aligned with rows.
                    WriteLog(ex)
                End Try
                FRMGraph.GRA_Data.Series.Add(series1)
                ' Remembers the first row marked for the second axis; because the marked rows are
                ' the second half, every later row is also a Y2 row.
                If x(I, 0) = -1 Then
                    If Yaxisseries2 = -1 Then
                        Yaxisseries2 = I
                    End If

                End If
            Next


        Else
            For I = 1 To x.GetUpperBound(0)
                ' Rows not registered as animated keep the points drawn on the first plot.
                If (AnimationPlots.ContainsKey(I)) Then
                    Try
                        Dim seriesindex As Integer = ScenarioIndex
                        Dim series1 As Series
                        ' For scenario 0 the row maps straight to the series index. For later
                        ' scenarios each earlier scenario is taken to own ProfilePlots.Count - 1
                        ' series, doubled with a second axis: with 4 entries, a second axis and
                        ' scenario 2, row 2 maps to 6 * 2 + 1 = 13.
                        If ScenarioIndex = 0 Then
                            series1 = FRMGraph.GRA_Data.Series(I - 1)
                        Else
                            Dim temp As Integer = ProfilePlots.Count - 1
                            If OutputParameterY2 > 0 Then
                                temp += temp
                            End If
                            temp *= ScenarioIndex
                            temp += I - 1
                            series1 = FRMGraph.GRA_Data.Series(temp)
                        End If

                        ' The series is hidden while its points are replaced and then given back
                        ' its previous visibility. An exception skips the rest of the refill and
                        ' is not reported.
                        ONSeriesCheck = series1.Visible
                        series1.Visible = False
                        series1.Points.Clear()
                        For J = 1 To y.GetUpperBound(1) Step SkipData
                            If Not x(I, J) = -1 Then
                                FRMGraph.GraphSeriesAddPoint(series1, x(I, J), y(I, J), True)
                                If Extrapoints Is Nothing Then

                                Else
                                    If Extrapoints.ContainsKey(New Point(I, J)) Then
                                        FRMGraph.GraphSeriesAddPoint(series1, x(I, J), CSng(Extrapoints(New Point(I, J))), True)
                                    End If
                                End If

                            End If


                        Next
                        series1.Visible = ONSeriesCheck
                    Catch ex As Exception

                    End Try
                End If

            Next
        End If


        FRMGraph.GRA_Data.ResumeLayout()
        FRMGraph.GRA_Data.EndInit()

        ' Moves the trailing second-axis series onto Y2. With 6 series and the first Y2 row at 4,
        ' K runs over series 5, 4 and 3, which are rows 6, 5 and 4. On later calls Yaxisseries2
        ' stays -1, so axis assignments made on the first plot are left as they are.
        If Yaxisseries2 > -1 Then
            FORMGraph.GraphAxisY2AddSwift()
            For K = FORMGraph.GRA_Data.Series.Count - 1 To FORMGraph.GRA_Data.Series.Count - Yaxisseries2 + 1 Step -1
                CType(CType(FORMGraph.GRA_Data.Series(K).View, DevExpress.XtraCharts.SwiftPlotSeriesView), DevExpress.XtraCharts.SwiftPlotSeriesViewBase).AxisY = FORMGraph.GraphAxisY2
            Next

        End If

    End Sub

    ''' <summary>
    ''' Adds one series per row of x and y, optionally clearing the chart first. Points with X = -1
    ''' are skipped and columns are thinned by skipdata, which must be at least 1 because, unlike
    ''' SkipData in LoadChart, it is not corrected. A series whose added points all have NaN in both
    ''' X and Y, or that gets no points, is hidden.
    ''' </summary>
    Public Sub LoadChartGR(x(,) As Single, y(,) As Single, skipdata As Integer, ClearGraph As Boolean)
        Dim I As Integer, J As Integer
        Dim series1 As Series

        Try

            Dim SeriesArrayList As List(Of Series) = New List(Of Series)

            If ClearGraph = True Then
                FRMGraph.GRA_Data.Series.Clear()
            End If
            For I = 1 To x.GetUpperBound(0)

                series1 = FRMGraph.GraphSeriesSwiftNew()

                Try
                    Dim Addpoint As Boolean = False
                    For J = 1 To y.GetUpperBound(1) Step skipdata

                        ' A point counts as drawable if either coordinate is a number; NaN
                        ' coordinates are still passed to the chart.
                        If Not x(I, J) = -1 Then
                            If Not x(I, J).Equals(Single.NaN) Then
                                Addpoint = True
                            End If
                            If Not y(I, J).Equals(Single.NaN) Then
                                Addpoint = True
                            End If
                            FRMGraph.GraphSeriesAddPoint(series1, x(I, J), y(I, J), True)

                        End If

                    Next
                    If Addpoint Then
                    Else
                        series1.Visible = False
                    End If
                Catch ex As Exception
                    WriteLog(ex)
                End Try
                ' Series are collected and added with one AddRange after every row is built; a
                ' failure inside one row is logged and that series is still included.
                SeriesArrayList.Add(series1)

            Next

            FRMGraph.GRA_Data.Series.AddRange(SeriesArrayList.ToArray)


        Catch ex As Exception
            WriteLog(ex)

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Same series building as LoadChartGR, but it never clears the chart. With MovetoY2 set, each
    ''' new series is given the axis returned by GraphAxisY2AddSwift, which is called once per
    ''' series.
    ''' </summary>
    Public Sub LoadChartGRY2(x(,) As Single, y(,) As Single, skipdata As Integer, Optional MovetoY2 As Boolean = True)
        Dim I As Integer, J As Integer, series1 As Series

        Try
            Dim SeriesArrayList As List(Of Series) = New List(Of Series)

            For I = 1 To x.GetUpperBound(0)

                series1 = FRMGraph.GraphSeriesSwiftNew()

                Try
                    Dim Addpoint As Boolean = False
                    For J = 1 To y.GetUpperBound(1) Step skipdata

                        If Not x(I, J) = -1 Then
                            If Not x(I, J).Equals(Single.NaN) Then
                                Addpoint = True
                            End If
                            If Not y(I, J).Equals(Single.NaN) Then
                                Addpoint = True
                            End If
                            FRMGraph.GraphSeriesAddPoint(series1, x(I, J), y(I, J), True)

                        End If

                    Next
                    If Addpoint Then
                    Else
                        series1.Visible = False
                    End If
                Catch ex As Exception
                    WriteLog(ex)
                End Try
                SeriesArrayList.Add(series1)

            Next

            FRMGraph.GRA_Data.Series.AddRange(SeriesArrayList.ToArray)

            If MovetoY2 Then
                For Each series1W In SeriesArrayList


                    CType(CType(series1W.View, SwiftPlotSeriesView), SwiftPlotSeriesViewBase).AxisY = FORMGraph.GraphAxisY2AddSwift()
                Next
            End If


        Catch ex As Exception
            WriteLog(ex)

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Returns the largest point count over the mapped profile paths, counting each pipe's compute
    ''' sections in the file plus one, which matches the points PlotProfile writes. Pipes with 4 and
    ''' 6 sections give 5 + 7 = 12. Plots mapped to a negative index are skipped, and with no plots
    ''' the result is 0.
    ''' </summary>
    Friend Function GetMaxPointsInAnyProfileFlowPath(TimeStep As Integer) As Integer

        Dim ProfilePipe, profilepipe2, profilepipebottom As Integer
        Dim Pipe As Integer, numpoints As Integer, Maxpoints As Integer

        Dim j As Integer
        For j = 1 To NumProfilePlots
            numpoints = 0
            ProfilePipe = ProfileFlowPathIndexForPlot(j)
            If ProfilePipe < 0 Then GoTo NextProfile
            With ProfileFlowPaths(ProfilePipe)




                For profilepipebottom = 1 To .NumPipes
                    Pipe = .PipeIndex(profilepipebottom)

                    ' The pipe's Number serves as its tag for the file lookup.
                    profilepipe2 = TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, PipeObj(Pipe).Number, 0)
                    numpoints += TransOutFile.PipeNumComputeSec(profilepipe2) + 1
                Next

            End With

            If numpoints > Maxpoints Then
                Maxpoints = numpoints
            End If

NextProfile:
        Next

        Return Maxpoints

    End Function

    ''' <summary>
    ''' Same count for gradeline paths, taking each pipe's section count from the pipe objects
    ''' instead of the file; 3 and 5 sections give 4 + 6 = 10.
    ''' </summary>
    Friend Function GetMaxPointsInAnyGradelineFlowPath() As Integer

        Dim GradeLinePipe, profilepipebottom As Integer
        Dim Pipe As Integer, numpoints As Integer, Maxpoints As Integer

        Dim j As Integer
        For j = 1 To NumGradelinePlots
            numpoints = 0
            GradeLinePipe = GradelineFlowPathIndexForPlot(j)
            If GradeLinePipe < 0 Then GoTo NextGradeline
            With GradelineFlowPaths(GradeLinePipe)


                For profilepipebottom = 1 To .NumPipes
                    Pipe = .PipeIndex(profilepipebottom)

                    numpoints += +PipeObj(Pipe).NSections + 1
                Next

            End With
            If numpoints > Maxpoints Then
                Maxpoints = numpoints
            End If

NextGradeline:
        Next

        Return Maxpoints

    End Function

    ''' <summary>
    ''' Gives each mapped profile path a starting X so that paths sharing an end pipe line up. For
    ''' an unset path, every other unset path with the same PipeIndexCommon joins its group. If the
    ''' common pipe is the last pipe of both, the group is right-aligned: lengths of 300 and 500
    ''' give offsets of 200 and 0, so both end at 500 ft. If the common pipe is the first of both,
    ''' or the cases are mixed, the offsets are 0 and the paths start together.
    ''' </summary>
    Friend Sub SetupProfileOffsets()


        Dim I As Integer, PipeIndex As Integer
        Dim MaY_OffSet As Single
        Dim ON_Problem As Boolean


        Dim Index2 As Integer, K As Integer

        For I = 1 To NumProfilePlots
            PipeIndex = ProfileFlowPathIndexForPlot(I)
            If PipeIndex >= 0 Then
                ' -1 marks an offset as not yet set; the loop below looks only at paths still
                ' carrying it.
                ProfileFlowPaths(PipeIndex).FlowPathLengthFeetOffSet = -1
            End If
        Next I


        ' Each pass sets the offset of every path it finds unset. A pass that found a shared pipe
        ' is therefore followed by one more pass, which finds nothing left and ends the loop.
        ON_Problem = True

        Do While ON_Problem
            ON_Problem = False
            For I = 1 To NumProfilePlots
                MaY_OffSet = -1
                PipeIndex = ProfileFlowPathIndexForPlot(I)
                If PipeIndex < 0 Then GoTo NextFP
                With ProfileFlowPaths(PipeIndex)


                    If .FlowPathLengthFeetOffSet < 0 Then
                        For K = 1 To NumProfilePlots
                            Index2 = ProfileFlowPathIndexForPlot(K)

                            ' Partners are other mapped paths that are still unset; the same path
                            ' mapped to two plots is not compared with itself.
                            If Index2 >= 0 AndAlso Index2 <> PipeIndex AndAlso ProfileFlowPaths(Index2).FlowPathLengthFeetOffSet < 0 Then

                                If .PipeIndexCommon = ProfileFlowPaths(Index2).PipeIndexCommon Then
                                    ON_Problem = True

                                    If .PipeIndexCommon = .PipeIndexFirst And ProfileFlowPaths(Index2).PipeIndexCommon = ProfileFlowPaths(Index2).PipeIndexFirst Then
                                    ElseIf .PipeIndexCommon = .PipeIndexLast And ProfileFlowPaths(Index2).PipeIndexCommon = ProfileFlowPaths(Index2).PipeIndexLast Then
                                        ' The longest length in the group becomes the common end.
                                        ' The path itself is included, so its own offset is never
                                        ' negative.
                                        If .PathLengthFeet > MaY_OffSet Then
                                            MaY_OffSet = .PathLengthFeet
                                        End If
                                        If ProfileFlowPaths(Index2).PathLengthFeet > MaY_OffSet Then
                                            MaY_OffSet = ProfileFlowPaths(Index2).PathLengthFeet
                                        End If
                                    Else
                                    End If

                                End If

                            End If

                        Next K

                        ' MaY_OffSet stays -1 unless the paths share their last pipe, so
                        ' left-aligned and mixed groups get offset 0.
                        If MaY_OffSet > 0 Then
                            .FlowPathLengthFeetOffSet = MaY_OffSet - .PathLengthFeet
                        Else
                            .FlowPathLengthFeetOffSet = 0
                        End If

                        ' Partners get their offsets from the same maximum now, which marks them
                        ' as set so they are not processed again as a lead path.
                        For K = 1 To NumProfilePlots
                            Index2 = ProfileFlowPathIndexForPlot(K)
                            If Index2 >= 0 AndAlso Index2 <> PipeIndex AndAlso ProfileFlowPaths(Index2).FlowPathLengthFeetOffSet < 0 Then

                                If .PipeIndexCommon = ProfileFlowPaths(Index2).PipeIndexCommon Then
                                    If MaY_OffSet > 0 Then
                                        ProfileFlowPaths(Index2).FlowPathLengthFeetOffSet = MaY_OffSet - ProfileFlowPaths(Index2).PathLengthFeet
                                    Else
                                        ProfileFlowPaths(Index2).FlowPathLengthFeetOffSet = 0
                                    End If
                                End If
                            End If
                        Next K

                    End If
                End With
NextFP:
            Next I

        Loop

        ' Any path still at -1 is set to 0, so no unset marker reaches PlotProfile.
        For I = 1 To NumProfilePlots
            PipeIndex = Me.ProfileFlowPathIndexForPlot(I)
            If PipeIndex >= 0 Then
                If ProfileFlowPaths(PipeIndex).FlowPathLengthFeetOffSet < 0 Then ProfileFlowPaths(PipeIndex).FlowPathLengthFeetOffSet = 0
            End If
        Next I

    End Sub

    ''' <summary>
    ''' Returns a profile value for a pipe at the end of length segment PipeSeg. It reads the pipe
    ''' objects for a steady-state plot of a single scenario, and the output file otherwise.
    ''' Elevation returns the segment-end elevation directly. Segment 0, and any parameter that is
    ''' not a head, pressure or temperature, use the pipe's inlet value; the last segment uses the
    ''' outlet value; inner segments interpolate between inlet and outlet by cumulative length.
    ''' </summary>
    Private Function GetSingleValue(ByRef PlotType As paramValEnum, ByRef PipeTag As Integer, ByRef PipeSeg As Integer, ByRef OutputParameter As GraphProfileEnum, ByRef TimeStep As Integer, IsMultiScenario As Boolean) As Single

        Dim PipeIndex As Integer, PipeSegIndex As Integer, NumPipes As Integer

        Dim Value1 As Single, Value2 As Single, Value3 As Single, Value0 As Single
        Dim OutputTypeval As Integer, bl As Single, bh As Single
        Dim PvsS As Boolean
        Dim Pvalues() As Double


        ' PipeIndex is used for pipe-object data and to size the array that GetPipeOutputVars
        ' fills.
        PipeIndex = PipeIndexFromTag(PipeTag)

        Select Case OutputParameter
            ' Elevation needs no output-type lookup and jumps straight to the return.
            Case GraphProfileEnum.GraphProfileElevation
                If IsMultiScenario Then
                    PipeSegIndex = GetTransFileIndexFromTag(0, TransObjTypeEnum.TransObjTypePipe, PipeTag, 0)
                    Value0 = TransOutFile.GetPipeInputValue(PipeSegIndex, TransientOutputFile.PipeInputDataEnum.pipeinputSegElevs, PipeSeg)
                Else
                    Value0 = PipeObj(PipeIndex).LengthSegmentEndElevFeet(PipeSeg)
                End If
                GoTo AfterPStats
            Case GraphProfileEnum.GraphProfileEGL, GraphProfileEnum.GraphProfileHGL, GraphProfileEnum.GraphProfilePressureStagnation, GraphProfileEnum.GraphProfilePressureStatic, GraphProfileEnum.GraphProfileTemperature, GraphProfileEnum.GraphProfileTemperatureWall, GraphProfileEnum.GraphProfileTemperatureOuterSurf
                PvsS = False
            Case Else
                ' PvsS marks parameters that are taken from the inlet at every segment.
                PvsS = True
        End Select

        PipeSegIndex = GetTransFileIndexFromTag(0, TransObjTypeEnum.TransObjTypePipe, PipeTag, 0)

        If IsMultiScenario Then
            ' The number of length segments decides which segment end counts as the outlet; it
            ' comes from the file for several scenarios and from the pipe object otherwise.
            NumPipes = CInt(TransOutFile.GetPipeInputValue(PipeSegIndex, TransientOutputFile.PipeInputDataEnum.pipeinputNumLenSegs, 0))
        Else
            NumPipes = PipeObj(PipeIndex).NumLengthSegments
        End If

        If PipeSeg = 0 Or PvsS Then

            ' The parameter table names the output type to read at the inlet.
            OutputTypeval = Graphics.PipeProfileParameters(OutputParameter).InletPipeOutputType
            If PlotType = paramValEnum.paramValSteadyState And Not IsMultiScenario Then

                ' The array is sized to PipeIndex so that GetPipeOutputVars can write this pipe's
                ' value at that index.
                ReDim Pvalues(PipeIndex)

                Dim ProfilePipeTag As String = "", WHF As Boolean = False, SDF As Boolean = False

                GetPipeOutputVars(Pvalues, OutputTypeval, ProfilePipeTag, PipeIndex, SDF, WHF, TimeStep, False)
                Value0 = Pvalues(PipeIndex)
            Else
                Value0 = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, PipeSegIndex, OutputTypeval, 0, TimeStep, "None", True, 0)
            End If

        ElseIf PipeSeg = NumPipes Then
            ' The last segment end is the pipe outlet, so the outlet output type is read.
            OutputTypeval = Graphics.PipeProfileParameters(OutputParameter).OutletPipeOutputType

            If PlotType = paramValEnum.paramValSteadyState And Not IsMultiScenario Then

                ReDim Pvalues(PipeIndex)

                Dim ProfilePipeTag As String = "", WHF As Boolean = False, SDF As Boolean = False

                GetPipeOutputVars(Pvalues, OutputTypeval, ProfilePipeTag, PipeIndex, SDF, WHF, TimeStep, False)
                Value0 = Pvalues(PipeIndex)
            Else
                Value0 = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, PipeSegIndex, OutputTypeval, 0, TimeStep, "None", True, 0)

            End If

        Else
            Select Case OutputParameter
                ' Inner segments of head and temperature parameters: inlet and outlet values are
                ' interpolated by cumulative length. A segment ending 30 along a pipe of length
                ' 120, with inlet 10 and outlet 6, gives 9.
                Case GraphProfileEnum.GraphProfileEGL, GraphProfileEnum.GraphProfileHGL, GraphProfileEnum.GraphProfileTemperature, GraphProfileEnum.GraphProfileTemperatureInnerSurf, GraphProfileEnum.GraphProfileTemperatureOuterSurf
                    'Start PipeStats Values
                    If PlotType = paramValEnum.paramValSteadyState And Not IsMultiScenario Then
                        OutputTypeval = Graphics.PipeProfileParameters(OutputParameter).InletPipeOutputType
                        ReDim Pvalues(PipeIndex)
                        Dim ProfilePipeTag As String = "", WHF As Boolean = False, SDF As Boolean = False

                        GetPipeOutputVars(Pvalues, OutputTypeval, ProfilePipeTag, PipeIndex, SDF, WHF, TimeStep, False)
                        Value1 = Pvalues(PipeIndex)

                        OutputTypeval = Graphics.PipeProfileParameters(OutputParameter).OutletPipeOutputType
                        ReDim Pvalues(PipeIndex)
                        ProfilePipeTag = ""
                        WHF = False : SDF = False

                        GetPipeOutputVars(Pvalues, OutputTypeval, ProfilePipeTag, PipeIndex, SDF, WHF, TimeStep, False)
                        Value2 = Pvalues(PipeIndex)
                    Else
                    End If

                    If IsMultiScenario Then
                        Dim PipeLen As Single = TransOutFile.GetPipeInputValue(PipeSegIndex, TransientOutputFile.PipeInputDataEnum.pipeinputLenTotFeet, 0)
                        Dim dist1 As Single = TransOutFile.GetPipeCumLengthToSeg(PipeSegIndex, PipeSeg)
                        Value0 = Interpolate_Y(dist1, 0, PipeLen, Value1, Value2)
                    Else
                        With PipeObj(PipeIndex)

                            Value0 = Interpolate_Y(.LengthCumulative(PipeSeg), 0, .LengthTotalFeet, Value1, Value2)
                        End With
                    End If

                ' Pressures also get an elevation correction: the straight-line elevation between
                ' the pipe ends minus the segment's actual end elevation, times HToP. An
                ' interpolated 45 with a line elevation of 100, an actual elevation of 90 and HToP
                ' of 0.5 gives 45 + 5 = 50.
                Case GraphProfileEnum.GraphProfilePressureStagnation, GraphProfileEnum.GraphProfilePressureStatic
                    'Start PipeStats Values
                    If PlotType = paramValEnum.paramValSteadyState And Not IsMultiScenario Then
                        OutputTypeval = Graphics.PipeProfileParameters(OutputParameter).InletPipeOutputType
                        ReDim Pvalues(PipeIndex)
                        Dim ProfilePipeTag As String = "", WHF As Boolean = False, SDF As Boolean = False

                        GetPipeOutputVars(Pvalues, OutputTypeval, ProfilePipeTag, PipeIndex, SDF, WHF, TimeStep, False)
                        Value1 = Pvalues(PipeIndex)

                        OutputTypeval = Graphics.PipeProfileParameters(OutputParameter).OutletPipeOutputType
                        ReDim Pvalues(PipeIndex)
                        ProfilePipeTag = ""
                        WHF = False : SDF = False

                        GetPipeOutputVars(Pvalues, OutputTypeval, ProfilePipeTag, PipeIndex, SDF, WHF, TimeStep, False)
                        Value2 = Pvalues(PipeIndex)
                    Else
                    End If

                    If IsMultiScenario Then
                        Dim PipeLen As Single = TransOutFile.GetPipeInputValue(PipeSegIndex, TransientOutputFile.PipeInputDataEnum.pipeinputLenTotFeet, 0)
                        Dim dist1 As Single = TransOutFile.GetPipeCumLengthToSeg(PipeSegIndex, PipeSeg)
                        Value0 = Interpolate_Y(dist1, 0, PipeLen, Value1, Value2)


                        ' In the multi-scenario branch the end elevations and HToP come from the
                        ' file; bl and bh are reused for different quantities in turn.
                        bl = TransOutFile.GetPipeInputValue(PipeSegIndex, TransientOutputFile.PipeInputDataEnum.pipeinputBeginElevFeet, 0)
                        bh = TransOutFile.GetPipeInputValue(PipeSegIndex, TransientOutputFile.PipeInputDataEnum.pipeinputEndElevFeet, 0)
                        Value3 = Interpolate_Y(dist1, 0, PipeLen, bl, bh)

                        bh = TransOutFile.GetPipeInputValue(PipeSegIndex, TransientOutputFile.PipeInputDataEnum.pipeinputSegElevs, PipeSeg)
                        bl = TransOutFile.GetPipeInputValue(PipeSegIndex, TransientOutputFile.PipeInputDataEnum.pipeinputHtoP, 0)
                        Value0 = Value0 + (Value3 - bh) * bl
                    Else
                        With PipeObj(PipeIndex)

                            Value0 = Interpolate_Y(.LengthCumulative(PipeSeg), 0, .LengthTotalFeet, Value1, Value2)
                            ' PipeElevationFeet(1) and (2) are the pipe's end elevations, giving
                            ' the straight line the correction is measured from.
                            Value3 = Interpolate_Y(.LengthCumulative(PipeSeg), 0, .LengthTotalFeet, .PipeElevationFeet(1), .PipeElevationFeet(2))
                            bh = .LengthSegmentEndElevFeet(PipeSeg)
                            Value0 = Value0 + (Value3 - bh) * .HToP
                        End With
                    End If

                Case Else

            End Select

        End If
AfterPStats:
        GetSingleValue = Value0

    End Function

    ''' <summary>
    ''' Sets the primary Y axis range and tick spacing. It gathers the overall max and min from the
    ''' file for every pipe of every mapped path (profiles for PlotType 0, gradeline heads and
    ''' pressures for 1), then widens them with every finite point already in the chart. Both ends
    ''' are then rounded outward to a round multiple of their leading decade, and a tick count sig
    ''' is chosen that divides the span evenly.
    ''' </summary>
    Friend Sub SetupMaxMinScale(ByRef Graph1 As ChartControl, ByRef PlotType As Integer)

        Dim seriesIndex2 As Integer, Y As Integer, R As Integer, PipeTag As Integer
        Dim TotPipeNumber As Integer, Index2 As Integer, K As Integer
        Dim GradelineParameter As transFilePipeEnum
        Dim MaY As Double
        ' Sentinels: if nothing widens them, Max stays below Min and the axis is reset instead of
        ' scaled.
        Dim Max As Double = -1.0E+30
        Dim Min As Double = 1.0E+30

        Dim rng As Double, fact As Double, mstart As Double, mend As Double, sig As Double, prevMax As Double, prevMin As Double, ticCount As Double, ticMin As Double
        Select Case PlotType


            Case 0 'Profile
                For Y = 1 To NumProfilePlots
                    PipeTag = ProfileFlowPathIndexForPlot(Y)
                    If PipeTag < 0 Then GoTo NextPointProfile

                    With ProfileFlowPaths(PipeTag)
                        For R = 1 To .NumPipes
                            TotPipeNumber = .Pipe(R)

                            Index2 = GetTransFileIndexFromTag(0, TransObjTypeEnum.TransObjTypePipe, TotPipeNumber, 0)
                            ' File extremes are read in base units and converted with the primary
                            ' axis factor and offset.
                            MaY = OffSetY + FactorY * TransOutFile.GetMaxMinWHValueOverall(OutputParameter, TotPipeNumber, K, MaxMinEnum.MaxFlag, "None", True)
                            If MaY > Max Then Max = MaY
                            MaY = OffSetY + FactorY * TransOutFile.GetMaxMinWHValueOverall(OutputParameter, TotPipeNumber, K, MaxMinEnum.MinFlag, "None", True)
                            If MaY < Min Then Min = MaY
                        Next R
                    End With
NextPointProfile:
                Next Y

            Case 1
                For Y = 1 To NumGradelinePlots
                    PipeTag = GradelineFlowPathIndexForPlot(Y)
                    If PipeTag < 0 Then GoTo NextPointGradeline
                    ' Only head and pressure gradelines contribute file extremes; other parameters
                    ' are covered by the chart points below.
                    GradelineParameter = CType(GradelineParameterForPlot(Y), transFilePipeEnum)
                    With GradelineFlowPaths(PipeTag)
                        For R = 1 To .NumPipes
                            TotPipeNumber = .Pipe(R)

                            Index2 = GetTransFileIndexFromTag(0, TransObjTypeEnum.TransObjTypePipe, TotPipeNumber, 0)

                            Select Case GradelineParameter
                                Case transFilePipeEnum.transFilePipeEGL, transFilePipeEnum.transFilePipeHGL, transFilePipeEnum.transFilePipePressureStag, transFilePipeEnum.transFilePipePressureStatic

                                    MaY = OffSetY + FactorY * TransOutFile.GetMaxMinWHValueOverall(GradelineParameter, TotPipeNumber, K, MaxMinEnum.MaxFlag, "None", True)
                                    If MaY > Max Then Max = MaY
                                    MaY = OffSetY + FactorY * TransOutFile.GetMaxMinWHValueOverall(GradelineParameter, TotPipeNumber, K, MaxMinEnum.MinFlag, "None", True)
                                    If MaY < Min Then Min = MaY
                                Case transFilePipeEnum.transFilePipeElevation
                                    Try
                                    Catch ex As Exception
                                    End Try
                            End Select

                        Next R
                    End With
NextPointGradeline:
                Next Y

        End Select
        With Graph1
            For seriesIndex2 = 0 To .Series.Count - 1
                For R = 0 To .Series(seriesIndex2).Points.Count - 1
                    ' Chart points add values the file extremes do not cover, such as steady-state
                    ' or design-limit series; infinite and NaN values are ignored.
                    MaY = .Series(seriesIndex2).Points(R).Values(0)
                    If Not (Double.IsInfinity(MaY) Or Double.IsNaN(MaY)) Then
                        If MaY > Max Then Max = MaY
                        If MaY < Min Then Min = MaY
                    End If
                Next R
            Next seriesIndex2
        End With


        ' Equal or inverted limits cannot form a range, so the chart's default scaling is
        ' restored.
        If Max <= Min Then
            FRMGraph.GraphSetMinMaxReset(Graph1)
            Exit Sub
        Else
            rng = Max - Min
            If Math.Abs(Max) > Math.Abs(Min) Then 'Set factor for searching for significant digits
                fact = Math.Abs(fact / Max)
            Else
                fact = Math.Abs(fact / Min)
            End If
            Dim e As Double, s As Double
            ' Default tick count, used whenever no branch below picks another.
            sig = 4
            ' All values at or above 0 with the range larger than the minimum: the axis starts at
            ' 0 and the end is Max rounded up.
            If (rng > Min) And (Min >= 0) Then
                mstart = 0
                ' prevMax is the decade of Max with its sign; Int floors the base-10 logarithm, so
                ' 370 gives 100 and 0.37 gives 0.1. Max 370 then has a ratio of 3.7, an end of 400
                ' and 8 ticks of 50.
                prevMax = (10 ^ Int(Math.Log(Math.Abs(Max)) / Math.Log(10))) * Math.Sign(Max) 'Significant digit of max

                e = Math.Abs(Max / prevMax)
                If e < 1.2 Then
                    mend = 1.2 * prevMax
                    sig = 6
                ElseIf e < 1.5 Then
                    mend = 1.5 * prevMax
                    sig = 3
                ElseIf e < 2 Then
                    mend = 2 * prevMax
                    sig = 4
                ElseIf e < 3 Then
                    mend = 3 * prevMax
                    sig = 6
                ElseIf e < 4 Then
                    mend = 4 * prevMax
                    sig = 8
                ElseIf e < 5 Then
                    mend = 5 * prevMax
                    sig = 5
                ElseIf e < 6 Then
                    mend = 6 * prevMax
                    sig = 6
                ElseIf e < 8 Then
                    mend = 8 * prevMax
                    sig = 4
                Else
                    mend = 10 * prevMax
                    sig = 4
                End If
            ElseIf (rng > Math.Abs(Max)) And (Max <= 0) Then
                ' Mirror case for all values at or below 0: the axis ends at 0 and Min is rounded
                ' away from zero; Min -370 gives a start of -400 and 8 ticks.
                mend = 0
                prevMin = (10 ^ Int(Math.Log(Math.Abs(Min)) / Math.Log(10))) * Math.Sign(Min) 'Significant digit of Min

                s = Math.Abs(Min / prevMin)
                If s < 1.2 Then
                    mstart = 1.2 * prevMin
                    sig = 6
                ElseIf s < 1.5 Then
                    mstart = 1.5 * prevMin
                    sig = 3
                ElseIf s < 2 Then
                    mstart = 2 * prevMin
                    sig = 4
                ElseIf s < 3 Then
                    mstart = 3 * prevMin
                    sig = 6
                ElseIf s < 4 Then
                    mstart = 4 * prevMin
                    sig = 8
                ElseIf s < 5 Then
                    mstart = 5 * prevMin
                    sig = 5
                ElseIf s < 6 Then
                    mstart = 6 * prevMin
                    sig = 6
                ElseIf s < 8 Then
                    mstart = 8 * prevMin
                    sig = 4
                Else
                    mstart = 10 * prevMin
                    sig = 4
                End If
            Else

                ' Both ends are rounded on their own decades. The branches below differ by whether
                ' the two decades are equal and by the signs and sizes of Min and Max.
                prevMax = (10 ^ Int(Math.Log(Math.Abs(Max)) / Math.Log(10))) * Math.Sign(Max) 'Significant digit of max
                prevMin = (10 ^ Int(Math.Log(Math.Abs(Min)) / Math.Log(10))) * Math.Sign(Min) 'Significant digit of Min
                ' Same decade for both ends, for example Max 170 and Min 130 with decade 100: Max
                ' rounds up to 200.
                If prevMax = prevMin Then

                    e = Math.Abs(Max / prevMax)
                    If e < 1.2 Then
                        mend = 1.2 * prevMax
                    ElseIf e < 1.5 Then
                        mend = 1.5 * prevMax
                    ElseIf e < 2 Then
                        mend = 2 * prevMax
                    ElseIf e < 3 Then
                        mend = 3 * prevMax
                    ElseIf e < 4 Then
                        mend = 4 * prevMax
                    ElseIf e < 5 Then
                        mend = 5 * prevMax
                    ElseIf e < 6 Then
                        mend = 6 * prevMax
                    ElseIf e < 8 Then
                        mend = 8 * prevMax
                    Else
                        mend = 10 * prevMax
                    End If

                    ' A positive Min rounds down by one step, so 130 becomes 120. The tick count
                    ' follows the span: 200 - 120 = 80 is 0.8 of the decade, giving 4 ticks of 20.
                    If Min > 0 Then
                        s = Math.Abs(Min / prevMin)
                        If s < 1.2 Then
                            mstart = 1 * prevMin
                        ElseIf s < 1.5 Then
                            mstart = 1.2 * prevMin
                        ElseIf s < 2 Then
                            mstart = 1.5 * prevMin
                        ElseIf s < 3 Then
                            mstart = 2 * prevMin
                        ElseIf s < 4 Then
                            mstart = 3 * prevMin
                        ElseIf s < 5 Then
                            mstart = 4 * prevMin
                        ElseIf s < 6 Then
                            mstart = 5 * prevMin
                        ElseIf s < 8 Then
                            mstart = 6 * prevMin
                        Else
                            mstart = 8 * prevMin
                        End If

                        If NearRealNumbers((mend - mstart), 0.2 * prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers((mend - mstart), 0.3 * prevMax, 0.99999) Then
                            sig = 6
                        ElseIf NearRealNumbers((mend - mstart), 0.5 * prevMax, 0.99999) Then
                            sig = 5
                        ElseIf NearRealNumbers((mend - mstart), 0.8 * prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers((mend - mstart), 1 * prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers((mend - mstart), 1.5 * prevMax, 0.99999) Then
                            sig = 3
                        ElseIf NearRealNumbers((mend - mstart), 1.8 * prevMax, 0.99999) Then
                            sig = 9
                        ElseIf NearRealNumbers((mend - mstart), 2 * prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers((mend - mstart), 2.5 * prevMax, 0.99999) Then
                            sig = 5
                        ElseIf NearRealNumbers((mend - mstart), 3 * prevMax, 0.99999) Then
                            sig = 6
                        ElseIf NearRealNumbers((mend - mstart), 4 * prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers((mend - mstart), 5 * prevMax, 0.99999) Then
                            sig = 5
                        ElseIf NearRealNumbers((mend - mstart), 6 * prevMax, 0.99999) Then
                            sig = 6
                        Else
                            sig = 4
                        End If

                    ElseIf Math.Abs(Min) < Max And Max > 0 Then
                        ' Min negative but smaller in size than Max: Min rounds away from zero on
                        ' its own decade, and the tick count follows how mend compares with
                        ' multiples of its decade.
                        s = Math.Abs(Min / prevMin)
                        If s < 1.2 Then
                            mstart = 1.2 * prevMin
                        ElseIf s < 1.5 Then
                            mstart = 1.5 * prevMin
                        ElseIf s < 2 Then
                            mstart = 2 * prevMin
                        ElseIf s < 3 Then
                            mstart = 3 * prevMin
                        ElseIf s < 4 Then
                            mstart = 4 * prevMin
                        ElseIf s < 5 Then
                            mstart = 5 * prevMin
                        ElseIf s < 6 Then
                            mstart = 6 * prevMin
                        ElseIf s < 8 Then
                            mstart = 8 * prevMin
                        Else
                            mstart = 10 * prevMin
                        End If
                        If NearRealNumbers(mend, prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers(mend, 1.2 * prevMax, 0.99999) Then
                            sig = 12
                        ElseIf NearRealNumbers(mend, 1.5 * prevMax, 0.99999) Then
                            sig = 6
                        ElseIf NearRealNumbers(mend, 2 * prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers(mend, 3 * prevMax, 0.99999) Then
                            sig = 6
                        ElseIf NearRealNumbers(mend, 4 * prevMax, 0.99999) Then
                            sig = 8
                        ElseIf NearRealNumbers(mend, 5 * prevMax, 0.99999) Then
                            sig = 10
                        ElseIf NearRealNumbers(mend, 6 * prevMax, 0.99999) Then
                            sig = 6
                        ElseIf NearRealNumbers(mend, 8 * prevMax, 0.99999) Then
                            sig = 8
                        ElseIf NearRealNumbers(mend, 10 * prevMax, 0.99999) Then
                            sig = 10
                        Else
                            sig = 4
                        End If

                    ElseIf Math.Abs(Min) > Math.Abs(Max) And Max > 0 Then
                        ' Min larger in size than a positive Max: the range is made symmetric
                        ' about 0 by setting the end to the negated start.
                        s = Math.Abs(Min / prevMin)
                        If s < 1.2 Then
                            mstart = 1.2 * prevMin
                        ElseIf s < 1.5 Then
                            mstart = 1.5 * prevMin
                        ElseIf s < 2 Then
                            mstart = 2 * prevMin
                        ElseIf s < 3 Then
                            mstart = 3 * prevMin
                        ElseIf s < 4 Then
                            mstart = 4 * prevMin
                        ElseIf s < 5 Then
                            mstart = 5 * prevMin
                        ElseIf s < 6 Then
                            mstart = 6 * prevMin
                        ElseIf s < 8 Then
                            mstart = 8 * prevMin
                        Else
                            mstart = 10 * prevMin
                        End If
                        mend = -mstart


                        If NearRealNumbers(mend, prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers(mend, 1.2 * prevMax, 0.99999) Then
                            sig = 12
                        ElseIf NearRealNumbers(mend, 1.5 * prevMax, 0.99999) Then
                            sig = 6
                        ElseIf NearRealNumbers(mend, 2 * prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers(mend, 3 * prevMax, 0.99999) Then
                            sig = 6
                        ElseIf NearRealNumbers(mend, 4 * prevMax, 0.99999) Then
                            sig = 8
                        ElseIf NearRealNumbers(mend, 5 * prevMax, 0.99999) Then
                            sig = 10
                        ElseIf NearRealNumbers(mend, 6 * prevMax, 0.99999) Then
                            sig = 6
                        ElseIf NearRealNumbers(mend, 8 * prevMax, 0.99999) Then
                            sig = 8
                        ElseIf NearRealNumbers(mend, 10 * prevMax, 0.99999) Then
                            sig = 10
                        Else
                            sig = 4
                        End If

                    Else
                        ' Remaining cases, such as both values negative in one decade: both ends
                        ' are rounded on their own decades, and the tick count follows the span
                        ' between them.
                        s = Math.Abs(Min / prevMin)

                        If s < 1.2 Then
                            mstart = 1.2 * prevMin
                        ElseIf s < 1.5 Then
                            mstart = 1.5 * prevMin
                        ElseIf s < 2 Then
                            mstart = 2 * prevMin
                        ElseIf s < 3 Then
                            mstart = 3 * prevMin
                        ElseIf s < 4 Then
                            mstart = 4 * prevMin
                        ElseIf s < 5 Then
                            mstart = 5 * prevMin
                        ElseIf s < 6 Then
                            mstart = 6 * prevMin
                        ElseIf s < 8 Then
                            mstart = 8 * prevMin
                        Else
                            mstart = 10 * prevMin
                        End If
                        e = Math.Abs(Max / prevMax)

                        If e < 1.2 Then
                            mend = 1 * prevMax
                        ElseIf e < 1.5 Then
                            mend = 1.2 * prevMax
                        ElseIf e < 2 Then
                            mend = 1.5 * prevMax
                        ElseIf e < 3 Then
                            mend = 2 * prevMax
                        ElseIf e < 4 Then
                            mend = 3 * prevMax
                        ElseIf e < 5 Then
                            mend = 4 * prevMax
                        ElseIf e < 6 Then
                            mend = 5 * prevMax
                        ElseIf e < 8 Then
                            mend = 6 * prevMax
                        Else
                            mend = 8 * prevMax
                        End If
                        If NearRealNumbers((mstart - mend), 0.2 * prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers((mstart - mend), 0.3 * prevMax, 0.99999) Then
                            sig = 6
                        ElseIf NearRealNumbers((mstart - mend), 0.5 * prevMax, 0.99999) Then
                            sig = 5
                        ElseIf NearRealNumbers((mstart - mend), 0.8 * prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers((mstart - mend), 1 * prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers((mstart - mend), 1.5 * prevMax, 0.99999) Then
                            sig = 3
                        ElseIf NearRealNumbers((mstart - mend), 1.8 * prevMax, 0.99999) Then
                            sig = 9
                        ElseIf NearRealNumbers((mstart - mend), 2 * prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers((mstart - mend), 2.5 * prevMax, 0.99999) Then
                            sig = 5
                        ElseIf NearRealNumbers((mstart - mend), 3 * prevMax, 0.99999) Then
                            sig = 6
                        ElseIf NearRealNumbers((mstart - mend), 4 * prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers((mstart - mend), 5 * prevMax, 0.99999) Then
                            sig = 5
                        ElseIf NearRealNumbers((mstart - mend), 6 * prevMax, 0.99999) Then
                            sig = 6
                        Else
                            sig = 4
                        End If
                    End If
                Else
                    ' Different decades: Max rounds up on its decade, and Min is handled by the
                    ' same sign cases as above; when Min is positive the tick count is tied to
                    ' multiples of the decade of Min.
                    e = Math.Abs(Max / prevMax)
                    If e < 1.2 Then
                        mend = 1.2 * prevMax
                    ElseIf e < 1.5 Then
                        mend = 1.5 * prevMax
                    ElseIf e < 2 Then
                        mend = 2 * prevMax
                    ElseIf e < 3 Then
                        mend = 3 * prevMax
                    ElseIf e < 4 Then
                        mend = 4 * prevMax
                    ElseIf e < 5 Then
                        mend = 5 * prevMax
                    ElseIf e < 6 Then
                        mend = 6 * prevMax
                    ElseIf e < 8 Then
                        mend = 8 * prevMax
                    Else
                        mend = 10 * prevMax
                    End If
                    If Min > 0 Then
                        s = Math.Abs(Min / prevMin)

                        If s < 1.2 Then
                            mstart = 1 * prevMin
                        ElseIf s < 1.5 Then
                            mstart = 1.2 * prevMin
                        ElseIf s < 2 Then
                            mstart = 1.5 * prevMin
                        ElseIf s < 3 Then
                            mstart = 2 * prevMin
                        ElseIf s < 4 Then
                            mstart = 3 * prevMin
                        ElseIf s < 5 Then
                            mstart = 4 * prevMin
                        ElseIf s < 6 Then
                            mstart = 5 * prevMin
                        ElseIf s < 8 Then
                            mstart = 6 * prevMin
                        Else
                            mstart = 8 * prevMin
                        End If

                        If NearRealNumbers((mend - mstart), 2 * prevMin, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers((mend - mstart), 4 * prevMin, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers((mend - mstart), 5 * prevMin, 0.99999) Then
                            sig = 5
                        ElseIf NearRealNumbers((mend - mstart), 6 * prevMin, 0.99999) Then
                            sig = 6
                        ElseIf NearRealNumbers((mend - mstart), 7 * prevMin, 0.99999) Then
                            sig = 7
                        ElseIf NearRealNumbers((mend - mstart), 9 * prevMin, 0.99999) Then
                            sig = 9
                        ElseIf NearRealNumbers((mend - mstart), 12 * prevMin, 0.99999) Then
                            sig = 6
                        Else
                            sig = 4
                        End If
                    ElseIf Math.Abs(Min) < Max And Max > 0 Then
                        s = Math.Abs(Min / prevMin)

                        If s < 1.2 Then
                            mstart = 1.2 * prevMin
                        ElseIf s < 1.5 Then
                            mstart = 1.5 * prevMin
                        ElseIf s < 2 Then
                            mstart = 2 * prevMin
                        ElseIf s < 3 Then
                            mstart = 3 * prevMin
                        ElseIf s < 4 Then
                            mstart = 4 * prevMin
                        ElseIf s < 5 Then
                            mstart = 5 * prevMin
                        ElseIf s < 6 Then
                            mstart = 6 * prevMin
                        ElseIf s < 8 Then
                            mstart = 8 * prevMin
                        Else
                            mstart = 10 * prevMin
                        End If
                        If NearRealNumbers(mend, prevMax, 0.99999) Then
                            sig = 2
                        ElseIf NearRealNumbers(mend, 1.2 * prevMax, 0.99999) Then
                            sig = 6
                        ElseIf NearRealNumbers(mend, 1.5 * prevMax, 0.99999) Then
                            sig = 3
                        ElseIf NearRealNumbers(mend, 2 * prevMax, 0.99999) Then
                            sig = 2
                        ElseIf NearRealNumbers(mend, 3 * prevMax, 0.99999) Then
                            sig = 3
                        ElseIf NearRealNumbers(mend, 4 * prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers(mend, 5 * prevMax, 0.99999) Then
                            sig = 5
                        ElseIf NearRealNumbers(mend, 6 * prevMax, 0.99999) Then
                            sig = 3
                        ElseIf NearRealNumbers(mend, 8 * prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers(mend, 10 * prevMax, 0.99999) Then
                            sig = 5
                        Else
                            sig = 2
                        End If
                    ElseIf Math.Abs(Min) > Math.Abs(Max) And Max > 0 Then
                        WriteLog()
                        s = Math.Abs(Min / prevMin)

                        If s < 1.2 Then
                            mstart = 1.2 * prevMin
                        ElseIf s < 1.5 Then
                            mstart = 1.5 * prevMin
                        ElseIf s < 2 Then
                            mstart = 2 * prevMin
                        ElseIf s < 3 Then
                            mstart = 3 * prevMin
                        ElseIf s < 4 Then
                            mstart = 4 * prevMin
                        ElseIf s < 5 Then
                            mstart = 5 * prevMin
                        ElseIf s < 6 Then
                            mstart = 6 * prevMin
                        ElseIf s < 8 Then
                            mstart = 8 * prevMin
                        Else
                            mstart = 10 * prevMin
                        End If
                        mend = -mstart


                        If NearRealNumbers(mend, prevMax, 0.99999) Then
                            sig = 2
                        ElseIf NearRealNumbers(mend, 1.2 * prevMax, 0.99999) Then
                            sig = 6
                        ElseIf NearRealNumbers(mend, 1.5 * prevMax, 0.99999) Then
                            sig = 3
                        ElseIf NearRealNumbers(mend, 2 * prevMax, 0.99999) Then
                            sig = 2
                        ElseIf NearRealNumbers(mend, 3 * prevMax, 0.99999) Then
                            sig = 3
                        ElseIf NearRealNumbers(mend, 4 * prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers(mend, 5 * prevMax, 0.99999) Then
                            sig = 5
                        ElseIf NearRealNumbers(mend, 6 * prevMax, 0.99999) Then
                            sig = 3
                        ElseIf NearRealNumbers(mend, 8 * prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers(mend, 10 * prevMax, 0.99999) Then
                            sig = 5
                        Else
                            sig = 2
                        End If

                    Else
                        s = Math.Abs(Min / prevMin)
                        If s < 1.2 Then
                            mstart = 1.2 * prevMin
                        ElseIf s < 1.5 Then
                            mstart = 1.5 * prevMin
                        ElseIf s < 2 Then
                            mstart = 2 * prevMin
                        ElseIf s < 3 Then
                            mstart = 3 * prevMin
                        ElseIf s < 4 Then
                            mstart = 4 * prevMin
                        ElseIf s < 5 Then
                            mstart = 5 * prevMin
                        ElseIf s < 6 Then
                            mstart = 6 * prevMin
                        ElseIf s < 8 Then
                            mstart = 8 * prevMin
                        Else
                            mstart = 10 * prevMin
                        End If
                        e = Math.Abs(Max / prevMax)

                        If e < 1.2 Then
                            mend = 1 * prevMax
                        ElseIf e < 1.5 Then
                            mend = 1.2 * prevMax
                        ElseIf e < 2 Then
                            mend = 1.5 * prevMax
                        ElseIf e < 3 Then
                            mend = 2 * prevMax
                        ElseIf e < 4 Then
                            mend = 3 * prevMax
                        ElseIf e < 5 Then
                            mend = 4 * prevMax
                        ElseIf e < 6 Then
                            mend = 5 * prevMax
                        ElseIf e < 8 Then
                            mend = 6 * prevMax
                        Else
                            mend = 8 * prevMax
                        End If
                        If NearRealNumbers((mstart - mend), 2 * prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers((mstart - mend), 4 * prevMax, 0.99999) Then
                            sig = 4
                        ElseIf NearRealNumbers((mstart - mend), 5 * prevMax, 0.99999) Then
                            sig = 5
                        ElseIf NearRealNumbers((mstart - mend), 6 * prevMax, 0.99999) Then
                            sig = 6
                        ElseIf NearRealNumbers((mstart - mend), 7 * prevMax, 0.99999) Then
                            sig = 7
                        ElseIf NearRealNumbers((mstart - mend), 9 * prevMax, 0.99999) Then
                            sig = 9
                        ElseIf NearRealNumbers((mstart - mend), 12 * prevMax, 0.99999) Then
                            sig = 6
                        Else
                            sig = 4
                        End If
                    End If
                End If
            End If

            With Graph1
                ' A start at 0 or above, or an end at 0 or below, divides the span into sig ticks.
                If mstart >= 0 Or mend <= 0 Then
                    rng = (mend - mstart) / sig
                    ticCount = mend
                    ticMin = mstart
                Else
                    ' A range crossing 0 uses steps of mend / sig and extends the start to the
                    ' first whole step beyond mstart, so a tick falls on 0. mend 400 and sig 8
                    ' give steps of 50, and an mstart of -120 becomes -150. If no step within 10
                    ' exceeds it, ticMin keeps its initial 0.
                    rng = mend / sig
                    ticCount = mend
                    For K = 1 To 10
                        If K * rng > Math.Abs(mstart) Then
                            ticMin = -(K * rng)
                            Exit For
                        End If
                    Next K

                End If

                Dim TickHalf As Double = CDbl(RoundNumber(rng / 2, 0, 4))
                ' The rounded limits and tick spacing are applied first; the limits are then
                ' overwritten with the unrounded ticCount and ticMin.
                FRMGraph.GraphAxisY.WholeRange.SetMinMaxValues(RoundNumber(ticMin, -1, 2), RoundNumber(ticCount, 1, 2))
                FRMGraph.GraphSetTicks(FRMGraph.GRA_Data, Graph_UC.GraphAreaEnum.Y1AxisScale, 1, CDbl(RoundNumber(rng, 0, 4)))
                FRMGraph.GraphAxisY.WholeRange.MaxValue = ticCount
                FRMGraph.GraphAxisY.WholeRange.MinValue = ticMin

            End With
        End If

    End Sub

    ''' <summary>
    ''' Computes YMin/YMax and, with a second axis, Y2Min/Y2Max from the file's overall extremes
    ''' across the pipes of each mapped path. The limits are written after every plot, so the final
    ''' values are those gathered up to the last plot; a plot with no path still writes the running
    ''' values.
    ''' </summary>
    Friend Sub SetupMaxMinVals(ByRef PlotType As Integer)

        Dim Index2 As Integer, Y As Integer, R As Integer, PipeTag As Integer
        Dim Max As Double = -1.0E+30
        Dim Min As Double = 1.0E+30
        Dim MaY As Double
        Dim Time As Integer, IsLocalUnits As Boolean
        Dim StartLoop As Integer = 1, StartPlot As Integer, EndLoop As Integer
        Dim OutputParameterTemp As transFilePipeEnum
        Dim FactorYTemp As Single, OffSetTemp As Single
        Dim tempPipeNum As Integer
        ' All four limits start at 0, so an axis that is not computed reports 0 to 0.
        YMin = 0
        YMax = 0
        Y2Min = 0
        Y2Max = 0


        If OutputParameterY2 = -1 Then
        Else
            ' Z runs once per axis. Each pass restarts Max and Min from the extreme Double values,
            ' so an axis whose plots add no values ends with YMax at Double.MinValue and YMin at
            ' Double.MaxValue.
            StartLoop = 2
        End If

        For Z = 1 To StartLoop
            Max = Double.MinValue
            Min = Double.MaxValue

            Select Case PlotType


                Case 0 'Profile
                    If Z = 1 Then
                        StartPlot = 1
                        If StartLoop = 1 Then
                            EndLoop = NumProfilePlots
                        Else
                            EndLoop = NumProfilePlots * 2
                        End If
                        ' The first pass uses the primary conversion, and the second pass uses the
                        ' second-axis parameter and conversion.
                        OutputParameterTemp = OutputParameter
                        FactorYTemp = FactorY
                        OffSetTemp = OffSetY

                    Else
                        StartPlot = 1
                        EndLoop = NumProfilePlots
                        OutputParameterTemp = OutputParameterY2
                        FactorYTemp = mvarFactorYY2
                        OffSetTemp = mvarOffSetYY2
                    End If

                    For Y = StartPlot To EndLoop
                        PipeTag = ProfileFlowPathIndexForPlot(Y)
                        IsLocalUnits = False
                        If Z = 1 Then
                            ' Units in family 6 that IsPressAbsolute reports as not absolute are
                            ' handled locally: the file is asked for values already in those
                            ' units, so the factor and offset are not applied.
                            If IsUnitsInFamily(6, YUnits) Then
                                If Not IsPressAbsolute(YUnits) Then IsLocalUnits = True
                            End If

                        Else
                            If IsUnitsInFamily(6, YUnitsY2) Then
                                If Not IsPressAbsolute(YUnitsY2) Then IsLocalUnits = True
                            End If
                        End If
                        ' Jumping here still writes the running limits for this plot.
                        If PipeTag < 0 Then GoTo NextPointProfile

                        With ProfileFlowPaths(PipeTag)
                            For R = 1 To .NumPipes
                                tempPipeNum = .Pipe(R)

                                Index2 = GetTransFileIndexFromTag(0, TransObjTypeEnum.TransObjTypePipe, tempPipeNum, 0)
                                If IsLocalUnits Then
                                    If Z = 1 Then
                                        MaY = TransOutFile.GetMaxMinWHValueOverall(OutputParameterTemp, tempPipeNum, Time, MaxMinEnum.MaxFlag, YUnits, False)
                                        If MaY > Max Then Max = MaY
                                        MaY = TransOutFile.GetMaxMinWHValueOverall(OutputParameterTemp, tempPipeNum, Time, MaxMinEnum.MinFlag, YUnits, False)
                                        If MaY < Min Then Min = MaY
                                    Else
                                        MaY = TransOutFile.GetMaxMinWHValueOverall(OutputParameterTemp, tempPipeNum, Time, MaxMinEnum.MaxFlag, YUnitsY2, False)
                                        If MaY > Max Then Max = MaY
                                        MaY = TransOutFile.GetMaxMinWHValueOverall(OutputParameterTemp, tempPipeNum, Time, MaxMinEnum.MinFlag, YUnitsY2, False)
                                        If MaY < Min Then Min = MaY
                                    End If


                                Else
                                    MaY = OffSetTemp + FactorYTemp * TransOutFile.GetMaxMinWHValueOverall(OutputParameterTemp, tempPipeNum, Time, MaxMinEnum.MaxFlag, "None", True)
                                    ' Converted values not above the flag value from
                                    ' GetSpecialOutputFlags are left out of the limits.
                                    If MaY > GetSpecialOutputFlags(0, True) Then
                                        If MaY > Max Then Max = MaY
                                    End If
                                    MaY = OffSetTemp + FactorYTemp * TransOutFile.GetMaxMinWHValueOverall(OutputParameterTemp, tempPipeNum, Time, MaxMinEnum.MinFlag, "None", True)
                                    If MaY > GetSpecialOutputFlags(0, True) Then
                                        If MaY < Min Then Min = MaY
                                    End If
                                End If
                            Next R
                        End With
NextPointProfile:
                        If Z = 1 Then
                            YMax = Max
                            YMin = Min
                        Else
                            Y2Max = Max
                            Y2Min = Min
                        End If

                    Next Y

                ' Gradeline limits use the primary axis conversion, and only head and pressure
                ' parameters change them.
                Case 1
                    For Y = 1 To NumGradelinePlots
                        PipeTag = GradelineFlowPathIndexForPlot(Y)
                        OutputParameterTemp = CType(GradelineParameterForPlot(Y), transFilePipeEnum)
                        With GradelineFlowPaths(PipeTag)
                            For R = 1 To .NumPipes
                                tempPipeNum = .Pipe(R)

                                Index2 = GetTransFileIndexFromTag(0, TransObjTypeEnum.TransObjTypePipe, tempPipeNum, 0)

                                Select Case OutputParameterTemp
                                    Case transFilePipeEnum.transFilePipeEGL, transFilePipeEnum.transFilePipeHGL, transFilePipeEnum.transFilePipePressureStag, transFilePipeEnum.transFilePipePressureStatic

                                        MaY = OffSetY + FactorY * TransOutFile.GetMaxMinWHValueOverall(OutputParameterTemp, tempPipeNum, Time, MaxMinEnum.MaxFlag, "None", True)
                                        If MaY > Max Then Max = MaY
                                        MaY = OffSetY + FactorY * TransOutFile.GetMaxMinWHValueOverall(OutputParameterTemp, tempPipeNum, Time, MaxMinEnum.MinFlag, "None", True)
                                        If MaY < Min Then Min = MaY
                                    Case transFilePipeEnum.transFilePipeElevation
                                        Try
                                            MaY = OffSetY + FactorY * PipeObj(tempPipeNum).ZSec(Time)
                                        Catch ex As Exception
                                        End Try
                                End Select

                            Next R
                        End With
                        YMax = Max
                        YMin = Min

                    Next Y

            End Select

        Next
    End Sub
    Private Function GetMaxMinValue(ByRef PipeIndex As Integer, ByRef PipeSeg As Integer, ByRef OutputParameter As GraphProfileEnum, Optional ByRef MaxMin As MaxMinEnum = MaxMinEnum.MinFlag) As Single

    End Function

    ''' <summary>
    ''' Gradeline counterpart of SetupProfileOffsets. It marks offsets with -1, groups unset paths
    ''' by shared PipeIndexCommon, and right-aligns a group when the shared pipe ends both paths, so
    ''' lengths of 300 and 500 give offsets of 200 and 0.
    ''' </summary>
    Friend Sub SetupGradelineOffsets()


        Dim I As Integer, PipeIndex As Integer
        Dim MaY_OffSet As Single
        Dim ON_Problem As Boolean


        Dim Index2 As Integer, K As Integer

        For I = 1 To NumGradelinePlots
            PipeIndex = GradelineFlowPathIndexForPlot(I)
            If PipeIndex >= 0 Then
                GradelineFlowPaths(PipeIndex).FlowPathLengthFeetOffSet = -1
            End If
        Next I

        ' The loop ends after a pass in which no unset path shares a common pipe with another;
        ' each pass sets every unset path it reaches.
        ON_Problem = True
        Do While ON_Problem
            ON_Problem = False
            For I = 1 To NumGradelinePlots
                MaY_OffSet = -1
                PipeIndex = GradelineFlowPathIndexForPlot(I)
                If PipeIndex < 0 Then GoTo NextGraPa


                If GradelineFlowPaths(PipeIndex).FlowPathLengthFeetOffSet < 0 Then
                    For K = 1 To NumGradelinePlots
                        Index2 = GradelineFlowPathIndexForPlot(K)
                        If Index2 <> PipeIndex And GradelineFlowPaths(Index2).FlowPathLengthFeetOffSet < 0 Then

                            If GradelineFlowPaths(PipeIndex).PipeIndexCommon = GradelineFlowPaths(Index2).PipeIndexCommon Then
                                ON_Problem = True

                                If GradelineFlowPaths(PipeIndex).PipeIndexCommon = GradelineFlowPaths(PipeIndex).PipeIndexFirst And GradelineFlowPaths(Index2).PipeIndexCommon = GradelineFlowPaths(Index2).PipeIndexFirst Then
                                ElseIf GradelineFlowPaths(PipeIndex).PipeIndexCommon = GradelineFlowPaths(PipeIndex).PipeIndexLast And GradelineFlowPaths(Index2).PipeIndexCommon = GradelineFlowPaths(Index2).PipeIndexLast Then
                                    ' The longest length in the group becomes the common end, and
                                    ' the lead path is included so its own offset stays
                                    ' non-negative.
                                    If GradelineFlowPaths(PipeIndex).PathLengthFeet > MaY_OffSet Then
                                        MaY_OffSet = GradelineFlowPaths(PipeIndex).PathLengthFeet
                                    End If
                                    If GradelineFlowPaths(Index2).PathLengthFeet > MaY_OffSet Then
                                        MaY_OffSet = GradelineFlowPaths(Index2).PathLengthFeet
                                    End If
                                Else

                                End If

                            End If
                        End If

                    Next K

                    ' MaY_OffSet stays -1 unless the paths share their last pipe, so left-aligned
                    ' and mixed groups get offset 0.
                    If MaY_OffSet > 0 Then
                        GradelineFlowPaths(PipeIndex).FlowPathLengthFeetOffSet = MaY_OffSet - GradelineFlowPaths(PipeIndex).PathLengthFeet
                    Else
                        GradelineFlowPaths(PipeIndex).FlowPathLengthFeetOffSet = 0
                    End If

                    ' Partners sharing the common pipe take their offsets from the same maximum
                    ' and are marked as set.
                    For K = 1 To NumGradelinePlots
                        Index2 = GradelineFlowPathIndexForPlot(K)
                        If Index2 <> PipeIndex And GradelineFlowPaths(Index2).FlowPathLengthFeetOffSet < 0 Then
                            If GradelineFlowPaths(PipeIndex).PipeIndexCommon = GradelineFlowPaths(Index2).PipeIndexCommon Then
                                If MaY_OffSet > 0 Then
                                    GradelineFlowPaths(Index2).FlowPathLengthFeetOffSet = MaY_OffSet - GradelineFlowPaths(Index2).PathLengthFeet
                                Else
                                    GradelineFlowPaths(Index2).FlowPathLengthFeetOffSet = 0
                                End If


                            End If
                        End If
                    Next K

                End If
NextGraPa:
            Next I

        Loop

        ' Any path still at -1 is set to 0, so no unset marker reaches the plotting code.
        For I = 1 To NumGradelinePlots
            PipeIndex = GradelineFlowPathIndexForPlot(I)
            If PipeIndex >= 0 Then

                If GradelineFlowPaths(PipeIndex).FlowPathLengthFeetOffSet < 0 Then GradelineFlowPaths(PipeIndex).FlowPathLengthFeetOffSet = 0

            End If
        Next I

    End Sub

End Class
