' Describes what a graph should plot and builds the localized main and axis titles for a graph
' from such a description. AFTGraphInstruction carries only the graph type, and
' GetGraphMainTitleAndAxesTitles uses that type to pick which derived instruction to cast to: the
' pump-vs-system kind for pump and slurry system curves, and AFTGraphInstruction_Standard for the
' rest. Title text comes from GlobalDeclarations.LanguageObj.GetLangString. For standard graphs
' the function also calls FORMGraphData.SetupScenarios, so building titles changes form state as
' well. The remaining classes are plain holders of intermediate values for profile series,
' pump-vs-system pumps and slurry conditions.
Option Strict On

Imports System.Windows.Forms.DataVisualization
Partial Module AFTGraphFunctions

#Region "Instructions Class & SubClasses"

#Region "Instructions Classes"
    ''' <summary>
    ''' Base instruction; GraphType must match the runtime class, because
    ''' GetGraphMainTitleAndAxesTitles casts with CType, and a mismatched class raises
    ''' InvalidCastException.
    ''' </summary>
    Friend Class AFTGraphInstruction
        Friend GraphType As GraphTypeEnum
    End Class

    Partial Friend Class AFTGraphInstruction_Standard
        Inherits AFTGraphInstruction

        ''' <summary>
        ''' Dictionary by Pipe Index of the stations to plot for the pipe
        ''' </summary>
        Friend PipeStationsByIndex As New Dictionary(Of Integer, List(Of Integer))

        ''' <summary>
        ''' List of junction indices to plot for this graph
        ''' </summary>
        Friend JctIndices As New List(Of Integer)

        ''' <summary>
        ''' Dictionary by Scenario Number of the Global Time Step range to plot for the scenario
        ''' </summary>
        Friend TimeStepRangeByScenario As New Dictionary(Of Integer, TimeRangeInfo)

        ''' <summary>
        ''' List of the parameters to plot on the graph in order. If multiple parameters are on the same axis, then the first of those parameters is listed first
        ''' </summary>
        Friend Parameters As New List(Of AFTGraphParameterInfo)

        ''' <summary>
        ''' Information about the Force Set to Plot. Only applies when the GraphType = Forces
        ''' </summary>
        Friend ForceSetInfo As AFTGraphForceInfo

        ''' <summary>
        ''' Maps the groups named A, B, ... to a Flow Path object. Only applies when the Graph Type = Profile
        ''' </summary>
        Friend ProfilePlotFlowPathByGroupName As New Dictionary(Of String, FlowPathSimple)

        Friend TransientXTSObjType As ComponentData.objtypesEnum

        ''' <summary>
        ''' Starts as None, so a graph is not animated unless a caller sets a mode.
        ''' </summary>
        Friend AnimateMode As AnimationMode = AnimationMode.None

        Friend AnimationUnits As String

        ''' <summary>
        ''' Counts one plot per listed pipe station plus one per junction; parameters and scenarios
        ''' do not multiply the count. For example, pipe 1 with stations {0, 5}, pipe 3 with {2} and
        ''' two junctions gives 2 + 1 + 2 = 5, and duplicate entries are counted as they stand.
        ''' </summary>
        Public Function NumPlots() As Integer
            Dim Total% = 0
            For Each PipeIndex In PipeStationsByIndex.Keys
                Total += PipeStationsByIndex(PipeIndex).Count
            Next
            Total += JctIndices.Count
            Return Total
        End Function
    End Class

#End Region 'Instructions Classes

#Region "Working Data Classes"
    ''' <summary>
    ''' Holds one profile series as separate X and Y lists; nothing here keeps their lengths equal,
    ''' so code that fills them must add to both together for points to pair by position.
    ''' </summary>
    Private Class ProfileSeriesRawData
        Friend XData As New List(Of Single)
        Friend YData As New List(Of Single)
    End Class

    ''' <summary>
    ''' Per-pump working values for a pump-vs-system calculation: unit conversion factors, the
    ''' current operating point, end-of-curve state and the previous flow, efficiency and pressure
    ''' drop.
    ''' </summary>
    Private Class PvS_PumpWorkingData
        Friend PumpIndex As Integer
        Friend PumpObj As JunctionCommon
        Friend PumpConfig As PumpConfig
        Friend FactorFlow As Single
        Friend FactorDp As Single
        Friend HToP As Single
        Friend FactorFlowToMDot As Single
        Friend FactorDPFromPSID As Single
        Friend FactorDPFromFeet As Single
        Friend Speed As Single
        Friend DP As Single
        Friend FlowSplitFactor As Single
        Friend PumpStationInfo As GlobalDeclarations.PumpStationClass
        Friend EndOfCurve As Single ' point where pump reaches max flow/head
        Friend PumpAtEndOfCurve As Boolean ' this pump is at the end of curve - i.e. the flow has reached/exceeded the maximum flow on one of the pump curves
        Friend ShowCorrection As Boolean
        Friend PumpRunningAtThisFlow As Boolean
        Friend RhoLocal As Single
        Friend DoesPumpNeedCurve As Boolean
        Friend FlowToUse As Single
        Friend Efficiency As Single
        Friend LastEff As Single
        Friend LastFlow As Single
        ''' <summary>
        ''' These two flags are given an explicit False, which matches the default every other
        ''' Boolean field here already gets.
        ''' </summary>
        Friend DoesPumpNeedCatalogCurve As Boolean = False
        Friend DoesPumpNeedCorrectedCurve As Boolean = False
        Friend DPMod As Single
        Friend LastDP As Single
    End Class

    ''' <summary>
    ''' Groups the slurry flow and property values, plus a flag about whether pumps exist and all
    ''' have curves.
    ''' </summary>
    Friend Class SlurryInfo
        Friend SlurryVsm As Single
        Friend SlurryMdot As Single
        Friend SlurryV As Single
        Friend SlurryQ As Single
        Friend SlurryID As Single
        Friend SlurryRho As Single
        Friend SlurryPumpsExistAllHaveCurves As Boolean
        Friend SlurrySs As Single
        Friend SlurryCvd As Single
    End Class

#End Region 'Working Data Classes

#End Region 'Instructions Class & SubClasses

    ''' <summary>
    ''' Returns (MainTitle, XTitle, YTitle, Y2Title) in that order. Y2Title is set only when a
    ''' standard graph parameter has linked parameters, and X and Y titles stay Nothing for a
    ''' standard graph with no parameters.
    ''' </summary>
    Function GetGraphMainTitleAndAxesTitles(Instruction As AFTGraphInstruction) As Tuple(Of String, String, String, String)
        ' Only MainTitle starts as an empty string, so the branches below can append to it with
        ' &=; the other titles stay Nothing unless a branch assigns them.
        Dim MainTitle$, XTitle$, YTitle$, Y2Title$ : MainTitle = ""
        If Instruction.GraphType = GraphTypeEnum.PumpVsSystemCurve Then
            Dim MyInstruction = CType(Instruction, AFTGraphInstruction_PumpvSystem)
            Dim PumpTagString$ = ""
            Dim PumpNumberInTitle = False
            Dim FirstPumpFound = True
            ' Builds a comma-separated tag list, skipping tag 99999999. Keys 12, 99999999 and 15
            ' give "12, 15" and set PumpNumberInTitle, while a single usable tag gives "12" and
            ' leaves it False.
            For Each PumpTag In MyInstruction.PumpCurveSetByTag.Keys
                If PumpTag = 99999999 Then Continue For
                If Not FirstPumpFound Then
                    PumpTagString &= ", "
                    PumpNumberInTitle = True
                End If
                PumpTagString &= CStr(PumpTag)
                FirstPumpFound = False
            Next
            ' Interstage bleed graphs and single-pump graphs get a per-pump title; any other graph
            ' with several pump tags goes to the composite branch.
            If MyInstruction.PumpSysCurveType = AFTGraphInstruction_PumpvSystem.PumpSystemCurveTypeEnum.InterstageBleed OrElse MyInstruction.PumpCurveSetByTag.Count = 1 Then
                Dim PumpJct = JctIndexFromTag(MyInstruction.GetFirstCurveSetPumpTag)
                ' The "curve vs." prefix is added only when the first curve-set pump resolves to a
                ' junction and its PumpType is zero or less; otherwise the title starts directly
                ' with the system-curve part.
                If PumpJct > 0 AndAlso GlobalDeclarations.JctObj(PumpJct).JPump.PumpType <= 0 Then
                    Dim TagString$ = ""
                    ' A liquid program (1 or 9) draws a pump, as PumpTypeText names it
                    If GetAppNumber(TagString) = 1 Or GetAppNumber(TagString) = 9 Then
                        ' Is Pump
                        If MyInstruction.PumpSysCurveType = AFTGraphInstruction_PumpvSystem.PumpSystemCurveTypeEnum.InterstageBleed Then
                            MainTitle = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Interstage Bleed Pump Curve")
                        Else
                            MainTitle = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pump Curve")
                        End If
                    Else
                        ' Is FAN
                        MainTitle = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Compressor/Fan Curve")
                    End If
                    ' The trailing localized "vs." makes the prefix read into the system-curve
                    ' text appended next.
                    MainTitle &= " " & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " "
                End If
                Dim TagString2$ = ""
                If GetAppNumber(TagString2) = 1 Or GetAppNumber(TagString2) = 9 Then
                    ' Is Pump
                    If MyInstruction.PumpSysCurveType = AFTGraphInstruction_PumpvSystem.PumpSystemCurveTypeEnum.InterstageBleed Then
                        ' Interstage bleed titles read "Flow - <pump>", with "/<downstream
                        ' junction>" added when the pump names one.
                        MainTitle &= GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Flow")
                        ' Takes the first dictionary key as it stands, without the 99999999 check
                        ' used when building PumpTagString.
                        Dim PumpTag = MyInstruction.PumpCurveSetByTag.Keys(0)
                        Dim PumpToplot As Integer = PumpTag
                        Dim index = Workspace_Mod.JctIndexFromTag(PumpToplot)
                        If index > 0 Then
                            MainTitle &= " - " & GlobalDeclarations.JctObj(index).NumberAndName(True, 1, False)
                            ' Not (tag <= 0) means only a positive downstream tag is looked up,
                            ' and it is appended only if it resolves to a junction index above
                            ' zero.
                            If Not GlobalDeclarations.JctObj(index).JPump.DownstreamJctForTakeoffCalcs <= 0 Then
                                Dim DownstreamJunction = Workspace_Mod.JctIndexFromTag(GlobalDeclarations.JctObj(index).JPump.DownstreamJctForTakeoffCalcs)
                                If DownstreamJunction > 0 Then
                                    MainTitle &= "/" & GlobalDeclarations.JctObj(DownstreamJunction).NumberAndName(True, 1, False)
                                End If
                            End If
                        End If
                    Else
                        ' Passes the comma-separated tag list together with a language key that
                        ' contains the xxxx placeholder.
                        MainTitle &= GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve for Pump xxxx", PumpTagString)
                    End If
                Else
                    ' Is FAN
                    MainTitle &= GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve for Compressor/Fan xxxx", PumpTagString)
                End If
            Else
                ' If any listed pump resolves to a junction with PumpType above zero,
                ' CompositeType suppresses the "Composite ... Curve vs." prefix and the title
                ' begins at "System Curve".
                Dim CompositeType As Boolean : CompositeType = False
                For Each PumpTag In MyInstruction.PumpCurveSetByTag.Keys
                    Dim PumpToplot As Integer = PumpTag
                    Dim index = Workspace_Mod.JctIndexFromTag(PumpToplot)
                    If index > 0 AndAlso GlobalDeclarations.JctObj(index).JPump.PumpType > 0 Then CompositeType = True
                Next
                If Not CompositeType Then
                    Dim TagString As String = ""
                    If GetAppNumber(TagString) = 1 Or GetAppNumber(TagString) = 9 Then
                        ' Is Pump
                        MainTitle = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Composite Pump Curve")
                    Else
                        MainTitle = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Composite Compressor/Fan Curve")
                    End If
                    MainTitle &= " " & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " "
                End If
                MainTitle &= GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve")
                Dim TagString2$ = ""
                If GetAppNumber(TagString2) = 1 Or GetAppNumber(TagString2) = 9 Then
                    ' Chooses the singular or plural key from PumpNumberInTitle. Tags 12 and 15
                    ' select "Pumps xxxx" with "12, 15", and a lone tag 12 selects "Pump xxxx".
                    MainTitle &= " - " & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pump" & If(PumpNumberInTitle, "s", "") & " xxxx", PumpTagString)
                Else
                    MainTitle &= " - " & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Compressor/Fan" & If(PumpNumberInTitle, "s", "") & " xxxx", PumpTagString)
                End If
            End If
            ' Each axis title is a localized parameter name followed by the custom display unit in
            ' parentheses; the pressure name is requested with TotalPressure as its second
            ' argument.
            XTitle = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, FlowParameterText(CInt(MyInstruction.FlowType), 0)) & " (" & GetCustomDisplayUnit(MyInstruction.FlowUnits) & ")"
            YTitle = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, PressureParameterText(CInt(MyInstruction.PressureType), CInt(PressureTypeEnum.TotalPressure), 0, False)) & " (" & GetCustomDisplayUnit(MyInstruction.PressureUnits) & ")"
        ElseIf Instruction.GraphType = GraphTypeEnum.SlurrySystemCurve Then
            ' Slurry system curves reuse the pump-vs-system instruction class but take their axis
            ' parameter names from its slurry fields.
            Dim MyInstruction = CType(Instruction, AFTGraphInstruction_PumpvSystem)
            MainTitle = ""
            ' The pump or fan "vs." prefix appears only when the slurry graph is set to show the
            ' pump curve.
            If MyInstruction.SlurryShowPumpCurve Then
                If GetAppNumber("") = 1 Or GetAppNumber("") = 9 Then
                    ' Is Pump
                    MainTitle = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pump")
                Else
                    ' Is FAN
                    MainTitle = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Compressor/Fan")
                End If
                MainTitle &= " " & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " "
            End If
            MainTitle &= GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve")
            XTitle = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, MyInstruction.SlurryFlowParamName) & " (" & GetCustomDisplayUnit(MyInstruction.FlowUnits) & ")"
            YTitle = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, MyInstruction.SlurryPressureParamName) & " (" & GetCustomDisplayUnit(MyInstruction.PressureUnits) & ")"
        Else
            ' All other graph types must be standard instructions, or the cast fails.
            Dim MyInstruction = CType(Instruction, AFTGraphInstruction_Standard)
            Dim AxisTitle As String = Nothing
            ' Set Titles
            Select Case MyInstruction.GraphType
                Case GraphTypeEnum.Profile
                    Dim TagString As String = ""
                    ' "Flow Length" is used when the app number is 1 or 6, or when the analysis is
                    ' steady; otherwise the general "Length" string is used.
                    Dim PumpsExist As Boolean = (GetAppNumber(TagString) = 1 Or GetAppNumber(TagString) = 6) OrElse GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady
                    If PumpsExist Then
                        AxisTitle = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Flow Length")
                    Else
                        AxisTitle = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Length")
                    End If
                    ' SetupScenarios gets True as its second argument only for the transient graph
                    ' types; graph types not listed here leave AxisTitle as Nothing, which
                    ' String.Concat treats as empty.
                    GlobalDeclarations.FORMGraphData.SetupScenarios(False, False)
                Case GraphTypeEnum.TransientPipe, GraphTypeEnum.TransientJct, GraphTypeEnum.TransientXTS
                    AxisTitle = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")
                    GlobalDeclarations.FORMGraphData.SetupScenarios(False, True)
                Case GraphTypeEnum.Forces
                    AxisTitle = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")
                    GlobalDeclarations.FORMGraphData.SetupScenarios(False, False)
            End Select
            ' Set Main and Axis Titles
            For Each Plot In MyInstruction.Parameters
                ' Each parameter overwrites the titles, so the returned titles come from the last
                ' entry in Parameters, and an empty list leaves MainTitle as "".
                Dim Title$ = Plot.ParameterName
                If Instruction.GraphType = GraphTypeEnum.Forces Then
                    ' Forces graphs get a fixed "Force vs. Time" main title that ignores the
                    ' parameter name.
                    Dim SSTitle() = {GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Force"), " ", GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs."), " ", GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")}
                    MainTitle = String.Concat(SSTitle)
                Else
                    If Instruction.GraphType = GraphTypeEnum.Profile Then
                        ' Max/Min prefixes apply only when steady state is not shown. With both
                        ' flags set, a parameter named Pressure becomes "Maximum / Minimum
                        ' Pressure".
                        If (Plot.ShowMax Or Plot.ShowMin) And Not Plot.ShowSteadyState Then
                            If Plot.ShowMax And Plot.ShowMin Then
                                Title = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Maximum") & " / " & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Minimum") & " " & Title
                            ElseIf Plot.ShowMax Then
                                Title = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Maximum") & " " & Title
                            ElseIf Plot.ShowMin Then
                                Title = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Minimum") & " " & Title
                            End If
                        End If
                    End If
                    ' Linked parameter names join the main title, so Pressure linked to Velocity
                    ' gives "Pressure, Velocity vs. Length" followed by the pipe string.
                    For Each LinkedPlot In Plot.LinkedParameters
                        Title &= "," & " " & LinkedPlot.ParameterName
                    Next
                    MainTitle = String.Concat(Title, " vs. ", AxisTitle, MyInstruction.ProfilePipeString())
                End If

                ' The X title pairs the graph's axis word with the parameter's own X unit family
                ' and unit.
                XTitle = String.Concat(AxisTitle, " ", CommonStrings.AddParen(GetCustomDisplayUnit(Plot.XUnitFamily, Plot.XUnits), False))
                ' The Y title uses the plain parameter name, not the Max/Min-prefixed Title, and
                ' leaves out the unit when UnitsExist reports none.
                YTitle = String.Concat(Plot.ParameterName, If(Not CommonStrings.UnitsExist(Plot.YUnits), "", " " & CommonStrings.AddParen(GetCustomDisplayUnit(Plot.YUnitFamily, Plot.YUnits), False)))

                For Each LinkedPlot In Plot.LinkedParameters
                    ' With several linked parameters, only the last one's name and unit survive in
                    ' Y2Title.
                    Y2Title = String.Concat(LinkedPlot.ParameterName, If(Not CommonStrings.UnitsExist(LinkedPlot.YUnits), "", " " & CommonStrings.AddParen(GetCustomDisplayUnit(LinkedPlot.YUnitFamily, LinkedPlot.YUnits), False)))
                Next
            Next
        End If
        Return Tuple.Create(MainTitle, XTitle, YTitle, Y2Title)
    End Function


End Module
