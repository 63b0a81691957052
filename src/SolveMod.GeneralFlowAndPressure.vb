' Runs after a solve to check and report network-wide results: warnings for tank connections below
' the tank bottom, total inflow and outflow, the cavitation model, junction flow imbalance
' messages, and the extreme static pressures. Report lines go into the general output list on the
' output form, and warnings go through the message manager. Junction and pipe data come from the
' shared global arrays, indexed from 1 to the current maximum index. Module-level tolerances and
' relaxation values drive FlowImbalance, which tests one junction's convergence by comparing its
' net flow with a tolerance built from its connected pipe flows. HazenWilliamsEffective
' back-calculates a Hazen-Williams coefficient from a pipe's solved flow and head loss.
Option Strict Off
Option Explicit On

Partial Module SolveMod

    ''' <summary>
    ''' Runs only for non-steady analyses. For tank types 1 and 2, it warns about each connected
    ''' pipe whose connection elevation is below the tank bottom. The message is keyed by the pipe
    ''' number and carries the pipe, the pipe elevation, the tank junction and the bottom elevation.
    ''' </summary>
    Private Sub CheckTankPipeElev()
        If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady Then Exit Sub
        Dim JctIndex, TankIndex, PipeNum, PipeIndex As Integer
        Dim ElevStr As String
        Dim PipeElev As Double
        For TankIndex = 1 To ComponentData.NumberOfComponentTypes(2)
            With GlobalDeclarations.JctTank(TankIndex).JTank
                If .TankType = 2 Or .TankType = 1 Then
                    JctIndex = GlobalDeclarations.JctTank(TankIndex).JctIndex
                    For PipeNum = 1 To GlobalDeclarations.JctTank(TankIndex).NumberOfPipes
                        ' Both sides of this test are in feet, so the comparison does not depend
                        ' on the units the user entered.
                        If .PipeElevFt(PipeNum, -1, False) < .BottomTankElevationFt Then
                            PipeIndex = GlobalDeclarations.JctTank(TankIndex).PipeIndex(PipeNum)
                            ' Converts the pipe elevation from feet into the units the tank bottom
                            ' was entered in, so both elevations in the message use the same unit.
                            PipeElev = Units_Mod.Convert_From_Feet(.TankElevationBottomUnits) * .PipeElevFt(PipeNum, -1, False)
                            ElevStr = CommonNumbers.FormattedNumber(PipeElev, PipeElev, PipeElev, 4)
                            ' Formats to 4 digits and then strips trailing decimal zeros, so an
                            ' elevation such as 12.5000 is shown as 12.5.
                            ElevStr = CommonStrings.RemoveDecimalZeroes(ElevStr, True)
                            ElevStr = ElevStr & " " & .TankElevationBottomUnits
                            Dim MsgData As New List(Of String)
                            MsgData.Add(GlobalDeclarations.PipeObj(PipeIndex).NumberAndName(False, 1, True))
                            MsgData.Add(ElevStr)
                            MsgData.Add(GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, True))
                            ' The bottom elevation is printed as stored, in its own entered units,
                            ' with no conversion.
                            MsgData.Add(.TankElevationBottom & " " & .TankElevationBottomUnits)
                            GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeElevBelowResevElev, MsgData, GlobalDeclarations.PipeObj(PipeIndex).Number, False)
                        End If
                    Next
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Runs only for steady analyses. It writes a total inflow line and a total outflow line.
    ''' TotalInFlow is called with direction 1 for inflow and -1 for outflow, and each result is
    ''' scaled from the internal unit into the preferred unit.
    ''' </summary>
    Private Sub DispGenFlow()
        If Not (GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady) Then Exit Sub
        Dim Units As String
        Dim TotalFlow As Single
        ' Flow type 0 uses the volumetric preferred unit (slot 4) and a conversion from cubic feet
        ' per second. Any other flow type uses the mass unit (slot 5) and a conversion from lbm/s.
        If ComponentData.ParameterData.FlowType = 0 Then
            Units = ComponentData.ParameterData.PreferredUnits(4)
            TotalFlow = Units_Mod.Convert_From_CFS(Units) * TotalInFlow(ComponentData.ParameterData.FlowType, 1)
            GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Add(GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupOVERALL_VALUES, "Total Inflow", "", "", "", "", "", "") & "= " & CommonNumbers.FormattedNumber(TotalFlow, TotalFlow, TotalFlow, ComponentData.OutputData.Digits) & " " & Units_Mod.GetCustomDisplayUnit(4, Units.Trim()))
            TotalFlow = Units_Mod.Convert_From_CFS(Units) * TotalInFlow(ComponentData.ParameterData.FlowType, -1)
            GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Add(GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupOVERALL_VALUES, "Total Outflow", "", "", "", "", "", "") & "= " & CommonNumbers.FormattedNumber(TotalFlow, TotalFlow, TotalFlow, ComponentData.OutputData.Digits) & " " & Units_Mod.GetCustomDisplayUnit(4, Units.Trim()))
        Else
            Units = ComponentData.ParameterData.PreferredUnits(5)
            TotalFlow = Units_Mod.Convert_from_lbm_s(Units, -1, -1, -1) * TotalInFlow(ComponentData.ParameterData.FlowType, 1)
            GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Add(GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupOVERALL_VALUES, "Total Inflow", "", "", "", "", "", "") & "= " & CommonNumbers.FormattedNumber(TotalFlow, TotalFlow, TotalFlow, ComponentData.OutputData.Digits) & " " & Units_Mod.GetCustomDisplayUnit(5, Units.Trim()))
            TotalFlow = Units_Mod.Convert_from_lbm_s(Units, -1, -1, -1) * TotalInFlow(ComponentData.ParameterData.FlowType, -1)
            GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Add(GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupOVERALL_VALUES, "Total Outflow", "", "", "", "", "", "") & "= " & CommonNumbers.FormattedNumber(TotalFlow, TotalFlow, TotalFlow, ComponentData.OutputData.Digits) & " " & Units_Mod.GetCustomDisplayUnit(5, Units.Trim()))
        End If
    End Sub

    ''' <summary>
    ''' Runs only for non-steady analyses. Cavitation model 1 or 2 adds a translated model line; any
    ''' other value adds nothing.
    ''' </summary>
    Private Sub DispGenCavModel()
        If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady Then Exit Sub
        Dim CavModel As String
        Select Case ComponentData.TransientControl.CavitationModel
            Case 1
                CavModel = "Discrete Vapor Cavity Model"
            Case 2
                CavModel = "Discrete Gas Cavity Model"
            Case Else
                Exit Sub
        End Select
        GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Add(GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Cavitation Model", "", "", "", "", "", "") & "= " & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, CavModel, "", "", "", "", "", ""))
    End Sub

    ''' <summary>
    ''' Reports junctions whose net flow is out of balance after the solve. The per-junction balance
    ''' is read through GetJctOutputVars with variable code 27, and each junction that exceeds ten
    ''' times the solver tolerance raises a JctFlowImbalance message.
    ''' </summary>
    Public Sub DispGenFlowBal()
        Dim FlowBal() As Double
        Dim JctIndex As Integer
        Dim IsImbalanced As Boolean
        Dim Units As String = ComponentData.GetPreferredFlowUnits(ComponentData.ParameterData.FlowType)
        ReDim FlowBal(GlobalDeclarations.MaxJctIndex)
        Dim Imbalance, ConvFlow As Single
        Dim TimeStep, FirstStep, LastStep, StepSize As Integer
        GetJctOutputVars(FlowBal, 27, "", 0, False, -1, False, 3, True)
        For JctIndex = 1 To GlobalDeclarations.MaxJctIndex
            ' Every entry above the special output flag is negated before testing. Entries at or
            ' below the flag are left unchanged and are skipped by the test below.
            If FlowBal(JctIndex) > Common_Mod.GetSpecialOutputFlags(0, True) Then FlowBal(JctIndex) = -FlowBal(JctIndex)
        Next
        FirstStep = 1
        LastStep = 1
        StepSize = 1
        ' FirstStep, LastStep and StepSize are all 1, so this loop runs once with TimeStep = 1.
        ' That value is only used for the time text in transient XTS messages.
        For TimeStep = FirstStep To LastStep Step StepSize
            For JctIndex = 1 To GlobalDeclarations.MaxJctIndex
                ' Skips the listed junction types, several of them only when they have a single
                ' pipe, and relief valves of type 3. In VB, And binds tighter than Or, so each
                ' "type And pipe count" pair is tested as a unit.
                If GlobalDeclarations.JctObj(JctIndex).JctType = 2 Or GlobalDeclarations.JctObj(JctIndex).JctType = 3 Or GlobalDeclarations.JctObj(JctIndex).JctType = 4 Or _
                   GlobalDeclarations.JctObj(JctIndex).JctType = 8 And GlobalDeclarations.JctObj(JctIndex).NumberOfPipes = 1 Or _
                   GlobalDeclarations.JctObj(JctIndex).JctType = 12 And GlobalDeclarations.JctObj(JctIndex).NumberOfPipes = 1 Or _
                   GlobalDeclarations.JctObj(JctIndex).JctType = 16 Or GlobalDeclarations.JctObj(JctIndex).JctType = 18 Or GlobalDeclarations.JctObj(JctIndex).JctType = 19 Or _
                   GlobalDeclarations.JctObj(JctIndex).JctType = 21 And GlobalDeclarations.JctObj(JctIndex).NumberOfPipes = 1 Or _
                   GlobalDeclarations.JctObj(JctIndex).JctType = 21 And ReliefValveType(JctIndex) = 3 Or _
                   GlobalDeclarations.JctObj(JctIndex).JctType = 26 Or _
                   GlobalDeclarations.JctObj(JctIndex).JctType = 28 And GlobalDeclarations.JctObj(JctIndex).NumberOfPipes = 1 Or _
                   GlobalDeclarations.JctObj(JctIndex).JctType = 17 And GlobalDeclarations.JctObj(JctIndex).NumberOfPipes = 1 Then
                    Continue For
                End If
                IsImbalanced = False
                Imbalance = CSng(FlowBal(JctIndex))
                ' For a type 1 junction with boundary flow units set, the solver boundary flow is
                ' subtracted. This means the specified external flow itself is not counted as
                ' imbalance.
                If GlobalDeclarations.JctObj(JctIndex).JctType = 1 Then
                    If CommonStrings.UnitsExist(GlobalDeclarations.JctObj(JctIndex).JBranch.BoundaryFlowUnits) Then
                        Imbalance = CSng(Imbalance - GlobalDeclarations.JctObj(JctIndex).JBranch.BoundaryFlowSolver)
                    End If
                End If
                ' Values at or below the special output flag carry no result and produce no
                ' message.
                If Imbalance > Common_Mod.GetSpecialOutputFlags(0, True) Then
                    ' Solution flow type 0 uses an absolute test. Other types scale the relative
                    ' tolerance by the largest flow into the junction: for example, with a
                    ' relative tolerance of 1e-4 and a maximum inflow of 50, the limit is 10 ×
                    ' 1e-4 × 50 = 0.05.
                    If ComponentData.SolutionData.FlowType = 0 Then
                        If Math.Abs(Imbalance) > 10.0F * AbsFlowTolerance Then IsImbalanced = True
                    Else
                        If Math.Abs(Imbalance) > 10.0F * RelFlowTolerance * MaxFlowIntoJct(JctIndex, 1, -1) Then IsImbalanced = True
                    End If
                    If IsImbalanced Then
                        ' Display units follow ParameterData.FlowType, while the tolerance test
                        ' above follows SolutionData.FlowType, so the two settings act
                        ' independently.
                        Select Case ComponentData.ParameterData.FlowType
                            Case 0
                                ' For volumetric display, the imbalance is divided by the average
                                ' density at the junction and then scaled from cubic feet per
                                ' second. The result goes into ConvFlow, leaving Imbalance itself
                                ' unchanged. For mass display, Imbalance is converted in place.
                                ConvFlow = Imbalance / Solver3.AvgRhoAtJct(JctIndex) * Units_Mod.Convert_From_CFS(Units)
                            Case 1
                                Imbalance = Imbalance * Units_Mod.Convert_from_lbm_s(Units, -1, -1, -1)
                        End Select
                    End If
                    If IsImbalanced Then
                        Dim MsgData As New List(Of String)
                        Select Case ComponentData.ParameterData.FlowType
                            Case 0
                                MsgData.Add(GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, True))
                                MsgData.Add(CommonStrings.ToSTR(ConvFlow) & " " & Units_Mod.GetCustomDisplayUnit(4, Units.Trim()))
                            Case 1
                                MsgData.Add(GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, True))
                                MsgData.Add(CommonStrings.ToSTR(Imbalance) & " " & Units_Mod.GetCustomDisplayUnit(5, Units.Trim()))
                        End Select
                        If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS Then
                            MsgData.Add(GlobalDeclarations.FORMOutput.CurrentTimeText(TimeStep, False))
                            ' MsgData(2) is the time text added just above, after the junction
                            ' name and the flow value. The time unit is appended only when the
                            ' time format index is 0.
                            If ComponentData.OutputData.TimeFormatIndex = 0 Then MsgData(2) = MsgData(2) & " " & Units_Mod.GetCustomDisplayUnit(24, ComponentData.OutputData.TimeFormat)
                        End If
                        GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.JctFlowImbalance, MsgData, GlobalDeclarations.JctObj(JctIndex).Number, False)
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns the net flow into a junction in FlowType units when it misses the convergence
    ''' tolerance, and 0 when it is within tolerance. The absolute tolerance gains AbsFlowTolerance
    ''' for each nonzero flow, meaning each connected pipe and the junction's own flow. The relative
    ''' tolerance gains the relative factor times each absolute flow. For example, pipe flows of 10,
    ''' -4 and -6 with a factor of 1e-3 give a relative tolerance of 0.02.
    ''' </summary>
    Private Function FlowImbalance(ByRef JctIndex As Integer, ByRef FlowType As Integer, Optional ByRef IncludeInflows As Boolean = True) As Single
        Dim Imbalance As Single
        Dim AbsTol As Single = 0
        Dim RelTol As Single = 0
        Dim FlowDiff As Single
        Dim PipeIndex As Integer
        Dim JctFlow, RelTolFactor As Single
        ' A positive lowered value overrides the normal relative tolerance factor.
        If FlowTolLoweredVal > 0 Then
            RelTolFactor = FlowTolLoweredVal
        Else
            RelTolFactor = RelFlowTolerance
        End If
        Dim DeltaP As Single
        Dim PipeNum As Integer
        For PipeNum = 1 To GlobalDeclarations.JctObj(JctIndex).NumberOfPipes
            PipeIndex = GlobalDeclarations.JctObj(JctIndex).PipeIndex(PipeNum)
            ' Absolute terms are skipped only in mode 1, which is purely relative. Relative terms
            ' are skipped only in mode 0, which is purely absolute.
            If Not (ComponentData.SolutionData.FlowType = 1) Then
                If Not (GlobalDeclarations.PipeObj(PipeIndex).OutputFlowPipe = 0) Then AbsTol = AbsTol + AbsFlowTolerance
            End If
            If ComponentData.SolutionData.FlowType <> 0 Then RelTol = CSng(RelTol + RelTolFactor * Math.Abs(GlobalDeclarations.PipeObj(PipeIndex).OutputFlowPipe))
        Next
        JctFlow = 0
        Select Case GlobalDeclarations.JctObj(JctIndex).JctType
            Case 1
                JctFlow = CSng(GlobalDeclarations.JctObj(JctIndex).FlowJct)
            Case 3
                JctFlow = CSng(GlobalDeclarations.JctObj(JctIndex).FlowJct)
            Case 19
                JctFlow = CSng(GlobalDeclarations.JctObj(JctIndex).FlowJct)
            Case 26
                JctFlow = CSng(GlobalDeclarations.JctObj(JctIndex).FlowJct)
            Case 16
                DeltaP = CSng(P_Exit(JctIndex) - GlobalDeclarations.JctObj(JctIndex).OutputPressureStag)
                ' Spray flow is computed as sign(ΔP)·√(|ΔP|/R). It is used only when the spray is
                ' open, has a nonzero resistance and has a solver equation; otherwise JctFlow
                ' stays 0.
                If SprayJctIsOpen(JctIndex) And Not (GlobalDeclarations.JctObj(JctIndex).JSpray.RSpray = 0) And GlobalDeclarations.JctObj(JctIndex).JctEqnNumber > 0 Then
                    JctFlow = CSng(Math.Sign(DeltaP) * Math.Sqrt(Math.Abs(DeltaP) / GlobalDeclarations.JctObj(JctIndex).JSpray.RSpray))
                End If
            Case 21
                If GlobalDeclarations.JctObj(JctIndex).JReliefValve.ValveType = 3 Then
                    If ReliefValveJctIsOpen(JctIndex) And Not (GlobalDeclarations.JctObj(JctIndex).JReliefValve.RSpray = 0) And GlobalDeclarations.JctObj(JctIndex).JctEqnNumber > 0 Then
                        ' Type 3 relief valves count their spray mass flow as leaving the
                        ' junction, hence the minus sign.
                        JctFlow = -GlobalDeclarations.JctObj(JctIndex).JReliefValve.MDotSpray
                    End If
                End If
        End Select
        If Not (ComponentData.SolutionData.FlowType = 1) Then
            If Not (JctFlow = 0) Then AbsTol = AbsTol + AbsFlowTolerance
        End If
        If ComponentData.SolutionData.FlowType <> 0 Then RelTol = RelTol + RelTolFactor * Math.Abs(JctFlow)
        ' Both tolerances are divided by the flow relaxation, so under-relaxation widens them. For
        ' example, a relaxation of 0.5 doubles a tolerance of 0.02 to 0.04. A positive lowered
        ' relaxation takes precedence over FlowRelax.
        If FlowRelaxLoweredVal > 0 Then
            RelTol = RelTol / FlowRelaxLoweredVal
            AbsTol = AbsTol / FlowRelaxLoweredVal
        Else
            RelTol = RelTol / FlowRelax
            AbsTol = AbsTol / FlowRelax
        End If
        ' The difference is taken on the flow-type-1 basis, and the junction's own flow is
        ' subtracted so that a specified or spray flow does not count as imbalance.
        FlowDiff = Math.Abs(NetFlowIntoJunction(JctIndex, 1) - JctFlow)
        Imbalance = 0
        ' Mode 0 tests only the absolute tolerance and mode 1 only the relative one. Mode 2 flags
        ' a junction only when both are exceeded, and mode 3 when either is exceeded. For any
        ' other mode, the result stays 0.
        Select Case ComponentData.SolutionData.FlowType
            Case 0
                If FlowDiff > AbsTol Then Imbalance = NetFlowIntoJunction(JctIndex, FlowType)
            Case 1
                If FlowDiff > RelTol Then Imbalance = NetFlowIntoJunction(JctIndex, FlowType)
            Case 2
                If FlowDiff > AbsTol And FlowDiff > RelTol Then Imbalance = NetFlowIntoJunction(JctIndex, FlowType)
            Case 3
                If FlowDiff > AbsTol Or FlowDiff > RelTol Then Imbalance = NetFlowIntoJunction(JctIndex, FlowType)
        End Select
        ' When the junction is within tolerance and IncludeInflows is False, the junction's own
        ' flow is returned instead of 0. For FlowType 0 it is divided by the average density at
        ' the junction; for FlowType 1 it is returned as is.
        If Imbalance = 0 And Not IncludeInflows Then
            Select Case FlowType
                Case 0
                    Imbalance = JctFlow / Solver3.AvgRhoAtJct(JctIndex)
                Case 1
                    Imbalance = JctFlow
            End Select
        End If
        Return Imbalance
    End Function

    Private Sub DispGenHexData(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
    End Sub

    Private Sub DispGenTankData(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
    End Sub

    Private Sub DispGenJctDeltas()
    End Sub

    Private Sub DispGenJetPump()
    End Sub

    ''' <summary>
    ''' Writes the highest and lowest static pressures found across all pipes. The steady pass
    ''' checks each pipe's inlet and outlet, plus the intermediate extremes of pipes with more than
    ''' one length segment. It records each extreme with its pipe number and a location code (1
    ''' inlet, 2 outlet, 3 intermediate) that indexes LocStr. For waterhammer transients that
    ''' finished without error, a second pass reads overall extremes from the transient output file.
    ''' </summary>
    Private Sub DispGenPress()
        Dim MaxPress, MinPress As Double
        Dim MaxPipeNum, MinPipeNum, MaxLoc, MinLoc As Integer
        Dim LocStr(3) As String
        GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Add("")
        Dim PressStr As String
        Dim PipeIndex As Integer
        Dim HasMidPress As Boolean
        Dim InletPress, OutletPress, MinMidPress, MaxMidPress As Single
        Dim MaxPipeIdx, MinPipeIdx, MaxStation, MinStation, StationNum As Integer
        Dim TransPress As Double
        LocStr(1) = " " & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Inlet", "", "", "", "", "", "")
        LocStr(2) = " " & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Outlet", "", "", "", "", "", "")
        LocStr(3) = " " & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Intermediate Elevation", "", "", "", "", "", "")
        ' Starting the minimum at 1e30 and the maximum at -1e30 means the first valid pressure
        ' replaces both.
        MinPress = 1.0E+30
        MaxPress = -MinPress
        For PipeIndex = 1 To GlobalDeclarations.MaxPipeIndex
            If GlobalDeclarations.PipeObj(PipeIndex).NumLengthSegments > 1 Then
                HasMidPress = True
                MinMidPress = MaxMinPipePress(PipeIndex, 6, False, False, True)
                MaxMidPress = MaxMinPipePress(PipeIndex, 5, False, False, True)
            Else
                HasMidPress = False
            End If
            InletPress = MaxMinPipePress(PipeIndex, 1, False, False, True)
            ' Inlet and outlet values at or below the special output flag are ignored.
            If InletPress > Common_Mod.GetSpecialOutputFlags(0, True) Then
                If InletPress > MaxPress Then
                    MaxPress = InletPress
                    MaxPipeNum = GlobalDeclarations.PipeObj(PipeIndex).Number
                    MaxLoc = 1
                End If
                If InletPress < MinPress Then
                    MinPress = InletPress
                    MinPipeNum = GlobalDeclarations.PipeObj(PipeIndex).Number
                    MinLoc = 1
                End If
            End If
            OutletPress = MaxMinPipePress(PipeIndex, 2, False, False, True)
            If OutletPress > Common_Mod.GetSpecialOutputFlags(0, True) Then
                If OutletPress > MaxPress Then
                    MaxPress = OutletPress
                    MaxPipeNum = GlobalDeclarations.PipeObj(PipeIndex).Number
                    MaxLoc = 2
                End If
                If OutletPress < MinPress Then
                    MinPress = OutletPress
                    MinPipeNum = GlobalDeclarations.PipeObj(PipeIndex).Number
                    MinLoc = 2
                End If
            End If
            If HasMidPress Then
                ' An intermediate value replaces the current extreme only if it is strictly beyond
                ' it and not nearly equal to it. As a result, an intermediate pressure that
                ' essentially matches an inlet or outlet value keeps that end's location.
                If Not CommonNumbers.NearRealNumbers(MaxPress, MaxMidPress, 0.99999) Then
                    If MaxMidPress > MaxPress Then
                        MaxPress = MaxMidPress
                        MaxPipeNum = GlobalDeclarations.PipeObj(PipeIndex).Number
                        MaxLoc = 3
                    End If
                End If
                If Not CommonNumbers.NearRealNumbers(MinPress, MinMidPress, 0.99999) Then
                    If MinMidPress < MinPress Then
                        MinPress = MinMidPress
                        MinPipeNum = GlobalDeclarations.PipeObj(PipeIndex).Number
                        MinLoc = 3
                    End If
                End If
            End If
        Next
        ' The empty source unit converts from the internal pressure unit into the preferred
        ' pressure unit (slot 6).
        MaxPress = Units_Mod.ConvertPressure(CSng(MaxPress), "", ComponentData.ParameterData.PreferredUnits(6), -1)
        MinPress = Units_Mod.ConvertPressure(CSng(MinPress), "", ComponentData.ParameterData.PreferredUnits(6), -1)
        ' A location code of 0 means no valid pressure was found, so no line is written.
        If MaxLoc > 0 Then
            PressStr = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupOVERALL_VALUES, "Maximum Steady-State Static Pressure is xxxx at Pipe yyyy", CommonNumbers.FormattedNumber(MaxPress, Math.Abs(MaxPress), Math.Abs(MaxPress), ComponentData.OutputData.Digits) & " " & Units_Mod.GetCustomDisplayUnit(6, ComponentData.ParameterData.PreferredUnits(6).Trim()), MaxPipeNum & LocStr(MaxLoc), "", "", "", "")
            GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Add(PressStr)
        End If
        If MinLoc > 0 Then
            PressStr = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupOVERALL_VALUES, "Minimum Steady-State Static Pressure is xxxx at Pipe yyyy", CommonNumbers.FormattedNumber(MinPress, Math.Abs(MinPress), Math.Abs(MinPress), ComponentData.OutputData.Digits) & " " & Units_Mod.GetCustomDisplayUnit(6, ComponentData.ParameterData.PreferredUnits(6).Trim()), MinPipeNum & LocStr(MinLoc), "", "", "", "")
            GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Add(PressStr)
        End If
        If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            GlobalDeclarations.TransOutFile.OpenFile(False, -1, False, False)
            ' If the transient file cannot be opened, the routine ends after the steady lines have
            ' been written.
            If Not GlobalDeclarations.TransOutFile.FileIsOpen Then Exit Sub
            ' The transient maximum starts at 0, so a pipe is recorded as the maximum only if its
            ' peak exceeds 0.
            MaxPress = 0
            MinPress = 1.0E+30
            For PipeIndex = 1 To GlobalDeclarations.MaxPipeIndex
                ' The station stored with each extreme is whatever StationNum holds after this
                ' call. A pipe whose maximum is NaN or infinite is skipped entirely, including its
                ' minimum lookup.
                TransPress = GlobalDeclarations.TransOutFile.GetMaxMinWHValueOverall(GlobalDeclarations.transFilePipeEnum.transFilePipePressureStatic, GlobalDeclarations.PipeObj(PipeIndex).Number, StationNum, GlobalDeclarations.MaxMinEnum.MaxFlag, "None", True)
                If Not (Double.IsNaN(TransPress) Or Double.IsInfinity(TransPress)) Then
                    If TransPress > MaxPress Then
                        MaxPress = TransPress
                        MaxPipeIdx = PipeIndex
                        MaxStation = StationNum
                    End If
                    TransPress = GlobalDeclarations.TransOutFile.GetMaxMinWHValueOverall(GlobalDeclarations.transFilePipeEnum.transFilePipePressureStatic, GlobalDeclarations.PipeObj(PipeIndex).Number, StationNum, GlobalDeclarations.MaxMinEnum.MinFlag, "None", True)
                    If TransPress < MinPress Then
                        MinPress = TransPress
                        MinPipeIdx = PipeIndex
                        MinStation = StationNum
                    End If
                End If
            Next
            ' The file stays open when UseOutputFileOnly is set.
            If Not UseOutputFileOnly Then
                GlobalDeclarations.TransOutFile.CloseFile(False)
            End If
            If MaxPipeIdx > 0 Then
                ' Transient file values are converted from psia, unlike the steady values above,
                ' which are converted from the internal unit.
                MaxPress = Units_Mod.ConvertPressure(CSng(MaxPress), "psia", ComponentData.ParameterData.PreferredUnits(6), -1)
                PressStr = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupOVERALL_VALUES, "Maximum Transient Static Pressure is xxxx at Pipe yyyy Station zzzz.", CommonNumbers.FormattedNumber(MaxPress, Math.Abs(MaxPress), Math.Abs(MaxPress), ComponentData.OutputData.Digits) & " " & Units_Mod.GetCustomDisplayUnit(6, ComponentData.ParameterData.PreferredUnits(6).Trim()), GlobalDeclarations.PipeObj(MaxPipeIdx).NumberAndName(False, 1, True), CommonStrings.ToSTR(MaxStation), "", "", "")
                GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Add(PressStr)
            End If
            If MinPipeIdx > 0 Then
                MinPress = Units_Mod.ConvertPressure(CSng(MinPress), "psia", ComponentData.ParameterData.PreferredUnits(6), -1)
                PressStr = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupOVERALL_VALUES, "Minimum Transient Static Pressure is xxxx at Pipe yyyy Station zzzz.", CommonNumbers.FormattedNumber(MinPress, Math.Abs(MinPress), Math.Abs(MinPress), ComponentData.OutputData.Digits) & " " & Units_Mod.GetCustomDisplayUnit(6, ComponentData.ParameterData.PreferredUnits(6).Trim()), GlobalDeclarations.PipeObj(MinPipeIdx).NumberAndName(False, 1, True), CommonStrings.ToSTR(MinStation), "", "", "")
                GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Add(PressStr)
            End If
        End If
    End Sub

    Private Sub DispGenTemp()
    End Sub

    ''' <summary>
    ''' Back-calculates an effective Hazen-Williams coefficient from the US-unit form V =
    ''' 1.318·C·R^0.63·S^0.54. Here V is the mass flow divided by (density × reduced area), R is a
    ''' quarter of the reduced inside diameter, and S is the head loss per total length, including
    ''' equivalent length. For example, V = 5 ft/s, D = 1 ft and S = 0.01 give C ≈ 5 / (1.318 ×
    ''' 0.4175 × 0.0832) ≈ 109.
    ''' </summary>
    Private Function HazenWilliamsEffective(ByRef PipeIndex As Integer, ByRef HeadLoss As Single, ByRef mdot As Single) As Single
        Dim C_HW As Single
        ' A zero mass flow returns 0. A nonpositive head loss returns special output flag 4,
        ' because the slope term needs a positive head loss.
        If mdot = 0 Then
            C_HW = 0
        Else
            With GlobalDeclarations.PipeObj(PipeIndex)
                If HeadLoss > 0 Then
                    C_HW = CSng(mdot / (.rho * .Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)) / (1.318 * (.IDFeet(GlobalDeclarations.diaChangeEnum.diaSolverReduced) / 4.0) ^ 0.63 * (HeadLoss / (.LengthTotalFeet + .PipeTotalEquivLengthFeet)) ^ 0.54))
                Else
                    C_HW = CSng(Common_Mod.GetSpecialOutputFlags(4, False))
                End If
            End With
        End If
        Return C_HW
    End Function

    ''' <summary>
    ''' Each pipe from index 1 to the maximum pipe index sets its own orientation through its own
    ''' method; nothing is computed here.
    ''' </summary>
    Private Sub SetPipeOrientation()
        Dim PipeIndex As Integer
        For PipeIndex = 1 To GlobalDeclarations.MaxPipeIndex
            GlobalDeclarations.PipeObj(PipeIndex).SetPipeOrientation()
        Next
    End Sub

End Module
