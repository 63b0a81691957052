' Prepares solver state before an analysis and builds the text-only cells of the pump summary
' output. SetupInitialSolverData stops early when a fluid lookup has failed. Otherwise it resets
' the solver copies of junction settings, rebuilds relief valve Cv tables and counts finite tanks,
' then hands each junction and each pipe its own setup. SetupCachedFrictionConstants fills the
' per-pipe friction constants through CalcFrictionFactorConstants, copying them from an earlier
' pipe with the same MST key when nothing else differs. GetToppingArrIndex, IsSetToppingJct and
' the recursive IsPresJctIsolated read or mark the shared topping arrays and leg/junction status
' fields.
Option Compare Text
Option Strict Off
Option Explicit On

Imports RefpropMKWrapper
Partial Module SolveMod
	

	'----------------------------------------------------------------------
    Friend Sub GetPumpSumTextOnlyVars(ByRef NumDataObjs As Integer, ByRef RowPumpIndex() As Integer, ByRef TempStrArray() As String, ByRef OutType As GlobalDeclarations.pumpsumOutputEnum, ByRef Index As Integer)
        ' Fills TempStrArray with one text column of the pump summary, chosen by OutType. Each
        ' row's junction comes from GetPumpSumJctIndexOrValueFromOutFile through VarInt, and a
        ' VarInt of zero or less gives the not-applicable text. TempStrArray must cover every slot
        ' up to LoopLimit2.
        Dim Counter As Integer
        Dim VarInt As Integer
		Dim LoopLimit1 As Integer
		Dim LoopLimit2 As Integer
		
		' Index above zero fills only that row, for example Index=3 writes only TempStrArray(3).
		' Index=-1 covers every MSPumpSumOutput item. Zero or any other negative value covers rows
		' 1 to NumDataObjs.
		If Index > 0 Then
			LoopLimit1 = Index
			LoopLimit2 = Index 
		ElseIf Index = -1
			LoopLimit1 = 1
			LoopLimit2 = MSPumpSumOutput.NumItems
		Else
			LoopLimit1 = 1
			LoopLimit2 = NumDataObjs
		End If

        Dim tempVal As Double
        Select Case OutType
            '   Pump name
            Case GlobalDeclarations.pumpsumOutputEnum.pumpsumName
                For Counter = LoopLimit1 To LoopLimit2
                    ' Only VarInt is used from this call; the numeric value returned in tempVal is
                    ' ignored by every text column.
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, Counter, RowPumpIndex, CInteger(CStr(OutType)), 0, False, VarInt, tempVal)
                    If VarInt > 0 Then
                        TempStrArray(Counter) = GlobalDeclarations.JctObj(VarInt).Name
                    Else
                        TempStrArray(Counter) = GetSpecialOutputTextNA
                    End If
                Next Counter
                '   Number of pumps
            Case GlobalDeclarations.pumpsumOutputEnum.pumpsumNumPumps
                For Counter = LoopLimit1 To LoopLimit2
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, Counter, RowPumpIndex, CInteger(CStr(OutType)), 0, False, VarInt, tempVal)
                    If VarInt > 0 Then
                        With GlobalDeclarations.JctObj(VarInt).JPump
                            ' Parallel count is tested first, so a pump with both counts above 1
                            ' shows only its parallel count. For example, NumberParallelPumps=3
                            ' gives "3" plus the localized word for parallel, and counts of 1 and
                            ' 1 give "1".
                            If .NumberParallelPumps > 1 Then
                                TempStrArray(Counter) = ToSTR(.NumberParallelPumps) & " " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupPUMP_INFO, "parallel")
                            ElseIf .NumberSeriesPumps > 1 Then
                                TempStrArray(Counter) = ToSTR(.NumberSeriesPumps) & " " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupPUMP_INFO, "series")
                            Else
                                TempStrArray(Counter) = "1"
                            End If
                        End With
                    Else
                        TempStrArray(Counter) = GetSpecialOutputTextNA
                    End If
                Next Counter
                '   Impeller size
            Case GlobalDeclarations.pumpsumOutputEnum.pumpsumImpellerInfo
                For Counter = LoopLimit1 To LoopLimit2
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, Counter, RowPumpIndex, CInteger(CStr(OutType)), 0, False, VarInt, tempVal)
                    If VarInt > 0 Then
                        With GlobalDeclarations.JctObj(VarInt).JPump
                            ' An impeller size is only shown for pump-curve pumps that are not
                            ' pump-as-turbine; all others get the special numeric-only text.
                            If .PumpType <> GlobalDeclarations.PumpTypeEnum.pumptypePUMPCRVE Then
                                TempStrArray(Counter) = GetSpecialOutputText(GetSpecialOutputFlags(GlobalDeclarations.OutputFlagsEnum.NUMERIC_1PARAM_ONLY))
                            ElseIf .PumpCategory = GlobalDeclarations.PumpCateogryEnum.PUMP_AS_TURBINE Then
                                TempStrArray(Counter) = GetSpecialOutputText(GetSpecialOutputFlags(GlobalDeclarations.OutputFlagsEnum.NUMERIC_1PARAM_ONLY))
                            ElseIf .ImpellerVariationType = GlobalDeclarations.VariationTypeEnum.VARIABLEIMPELLERVAR_NONE Then
                                ' PumpConfig is indexed by CurrentConfig, so at least one config
                                ' and a current config of 1 or more are required before the
                                ' diameter can be read.
                                If .NumConfigs >= 1 And .CurrentConfig >= 1 Then
                                    If UnitsExist(.PumpConfig(.CurrentConfig).ImpellerDiaUnits) Then
                                        TempStrArray(Counter) = ToSTR(.PumpConfig(.CurrentConfig).ImpellerDia) & " " & .PumpConfig(.CurrentConfig).ImpellerDiaUnits
                                    Else
                                        TempStrArray(Counter) = GetSpecialOutputText(GetSpecialOutputFlags(GlobalDeclarations.OutputFlagsEnum.NUMERIC_1PARAM_ONLY))
                                    End If
                                Else
                                    TempStrArray(Counter) = GetSpecialOutputText(GetSpecialOutputFlags(GlobalDeclarations.OutputFlagsEnum.NUMERIC_1PARAM_ONLY))
                                End If
                            ElseIf .ImpellerVariationType = GlobalDeclarations.VariationTypeEnum.VARIABLEIMPELLERVAR_RATIO Then
                                If .NumConfigs >= 1 And .CurrentConfig >= 1 Then
                                    If UnitsExist(.PumpConfig(.CurrentConfig).ImpellerDiaUnits) Then
                                        TempStrArray(Counter) = ToSTR(.PumpConfig(.CurrentConfig).ImpellerDia) & " " & .PumpConfig(.CurrentConfig).ImpellerDiaUnits
                                        ' With the GSC variable type in use the percentage prefix
                                        ' is always added, otherwise only when the solved ratio is
                                        ' not 1. For example, a ratio of 0.955 on a 10 in impeller
                                        ' reads "95.5% of 10 in".
                                        If GlobalDeclarations.JctObj(VarInt).IsGSCVariableTypeUsed(GlobalDeclarations.OutputFlagsEnum.NUMERIC_1PARAM_ONLY) Then
                                            TempStrArray(Counter) = Format(.ImpellerRatioSolver * 100, "####.#") & "% of " & TempStrArray(Counter)
                                        Else
                                            If .ImpellerRatioSolver <> 1 Then
                                                TempStrArray(Counter) = Format(.ImpellerRatioSolver * 100, "####.#") & "% of " & TempStrArray(Counter)
                                            End If
                                        End If
                                    Else
                                        ' Without diameter units only the percentage of the solved
                                        ' ratio is shown.
                                        TempStrArray(Counter) = Format(.ImpellerRatioSolver * 100, "####.#") & "%"
                                    End If
                                Else
                                    TempStrArray(Counter) = GetSpecialOutputText(GetSpecialOutputFlags(GlobalDeclarations.OutputFlagsEnum.NUMERIC_1PARAM_ONLY))
                                End If
                            ElseIf .ImpellerVariationType = GlobalDeclarations.VariationTypeEnum.VARIABLEIMPELLERVAR_SIZE Then
                                If GlobalDeclarations.JctObj(VarInt).IsGSCVariableTypeUsed(GlobalDeclarations.OutputFlagsEnum.NUMERIC_1PARAM_ONLY) Then
                                    ' With the GSC type in use the solved size is scaled by
                                    ' Convert_From_Feet into the config's diameter units.
                                    ' Otherwise the entered ImpellerSize is shown with the
                                    ' localized "interpolated" label. Any variation type not
                                    ' tested here leaves the cell unchanged.
                                    TempStrArray(Counter) = FormatStandard(.ImpellerSizeSolver * Convert_From_Feet(.PumpConfig(.CurrentConfig).ImpellerDiaUnits), True) & " " & .PumpConfig(.CurrentConfig).ImpellerDiaUnits
                                Else
                                    TempStrArray(Counter) = ToSTR(.ImpellerSize) & " " & .PumpConfig(.CurrentConfig).ImpellerDiaUnits & " " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "interpolated")
                                End If
                            End If
                        End With
                    Else
                        TempStrArray(Counter) = GetSpecialOutputTextNA
                    End If
                Next Counter
                '   Pump model
            Case GlobalDeclarations.pumpsumOutputEnum.pumpsumModel
                For Counter = LoopLimit1 To LoopLimit2
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, Counter, RowPumpIndex, CInteger(CStr(OutType)), 0, False, VarInt, tempVal)
                    If VarInt > 0 Then
                        ' The localized curve or fixed-type label is picked by PumpType; a pump
                        ' type not listed leaves the cell unchanged.
                        Select Case GlobalDeclarations.JctObj(VarInt).JPump.PumpType
                            Case GlobalDeclarations.PumpTypeEnum.pumptypePUMPCRVE
                                If GlobalDeclarations.JctObj(VarInt).JPump.PumpCategory = GlobalDeclarations.PumpCateogryEnum.PUMP_AS_TURBINE Then
                                    TempStrArray(Counter) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupPUMP_INFO, "Pump As Turbine Curve")
                                Else
                                    TempStrArray(Counter) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupPUMP_INFO, "Pump Curve")
                                End If
                            Case GlobalDeclarations.PumpTypeEnum.pumptypeFIXVOLFLOW
                                TempStrArray(Counter) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupPUMP_INFO, "Fixed Vol. Flow")
                            Case GlobalDeclarations.PumpTypeEnum.pumptypeFIXMASSFLOW
                                TempStrArray(Counter) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupPUMP_INFO, "Fixed Mass Flow")
                            Case GlobalDeclarations.PumpTypeEnum.pumptypeFIXHEADRISE
                                TempStrArray(Counter) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupPUMP_INFO, "Fixed Head Rise")
                            Case GlobalDeclarations.PumpTypeEnum.pumptypePRESRISE
                                TempStrArray(Counter) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupPUMP_INFO, "Fixed Pressure Rise")
                            Case GlobalDeclarations.PumpTypeEnum.pumptypeCOMPRATIO
                                TempStrArray(Counter) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupPUMP_INFO, "Fixed Compression Ratio")
                            Case GlobalDeclarations.PumpTypeEnum.pumptypeRECPCOMPR
                                TempStrArray(Counter) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupPUMP_INFO, "Reciprocating Compressor")
                        End Select
                    Else
                        TempStrArray(Counter) = GetSpecialOutputTextNA
                    End If
                Next Counter
                '   Steady Curve
            Case GlobalDeclarations.pumpsumOutputEnum.pumpsumSteadyCurveType
                For Counter = LoopLimit1 To LoopLimit2
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, Counter, RowPumpIndex, CInteger(CStr(OutType)), 0, False, VarInt, tempVal)
                    If VarInt > 0 Then
                        ' Transient models 3 to 7 take the steady curve text from the
                        ' four-quadrant rated conditions; every other model passes 0. The returned
                        ' text is then used as the lookup key in the language table.
                        Select Case GlobalDeclarations.JctObj(VarInt).JPump.TransientModel
                            Case 3 To 7
                                TempStrArray(Counter) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupPUMP_INFO, Pump_Mod.GetSteadyStatePumpCurveText(JctObj(VarInt).JPump.FourQuadRatedConditions))
                            Case Else
                                TempStrArray(Counter) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupPUMP_INFO, Pump_Mod.GetSteadyStatePumpCurveText(0))
                        End Select
                    Else
                        TempStrArray(Counter) = GetSpecialOutputTextNA
                    End If
                Next Counter
            ' Any other OutType gives not-applicable text for every row in range.
            Case Else
                For Counter = LoopLimit1 To LoopLimit2
                    TempStrArray(Counter) = GetSpecialOutputTextNA
                Next Counter
        End Select
    End Sub
    '----------------------------------------------------------------------
    Friend Sub GetHexSumTextOnlyVars(ByRef NumDataObjs As Integer, ByRef RowHexIndex() As Integer, ByRef TempStrArray() As String, ByRef OutType As Integer, ByRef Index As Integer)
    End Sub
    '----------------------------------------------------------------------
    Friend Function GetToppingArrIndex(ByRef JctIndex As Integer, ByRef ActualOrDownstream As Integer) As Integer
        'variable to hold the return value
        GetToppingArrIndex = 0
        'variable for the For loop
        Dim J As Integer
        'if ActualOrDownstream = 1 then we are looking of the actual topping junction at this point
        'because of loop ties, there may be more than one actual junction in the system
        If ActualOrDownstream = 1 Then
            'loop through the actual topping junction array and check to see if it is the same as the junction in question
            For J = 1 To NumToppingJcts
                ' Returns the first matching 1-based slot, so a junction listed twice reports the
                ' lower slot. The same J indexes both ToppingJctIndex and SetToppingJctIndex.
                If ToppingJctIndex(J) = JctIndex Then
                    GetToppingArrIndex = J
                    Exit For
                End If
            Next J
            'if ActualOrDownstream is not 1 then if 2
        ElseIf ActualOrDownstream = 2 Then
            'if ActualOrDownstream = 2 we are looking for the junction with the actual topping junction downstream
            For J = 1 To NumToppingJcts
                ' A junction not found, or an ActualOrDownstream other than 1 or 2, leaves the
                ' result at 0.
                If SetToppingJctIndex(J) = JctIndex Then
                    GetToppingArrIndex = J
                    Exit For
                End If
            Next J
        End If
    End Function
    '----------------------------------------------------------------------
    Private Function IsPresJctIsolated(ByRef JctIndex As Integer, ByRef LegIndex As Integer) As Boolean
        'mark the input leg done and get the other junction in the leg
        'if the other junction is a boundary then return false
        'if the other junction is not a boundary then check the legs at that junction that are not started yet
        Dim OtherJctIndex As Integer
        Dim LegCounter As Integer
        Dim OtherLegIndex As Integer
        Dim ReturnValue As Boolean
        ' The leg is marked completed before anything else, so the recursion never walks back over
        ' it and loops in the network end.
        SolverLegObj(LegIndex).LegDoneStatus = SolverLegObject.GeneralSolverStatusEnum.solverstatusCOMPLETED
        OtherJctIndex = SolverLegObj(LegIndex).GetOtherJctIndex(JctIndex)
        ' Reaching a boundary marks that junction completed. The function's own result is never
        ' assigned on this path, so it returns its default False, which tells callers the start
        ' junction is not isolated.
        If IsJctABoundary(OtherJctIndex) Then
            JctObj(OtherJctIndex).JctDoneStatus = _
            SolverLegObject.GeneralSolverStatusEnum.solverstatusCOMPLETED
            ReturnValue = False
        Else
            ' Only legs still not started are followed. The first branch that reaches a boundary
            ' returns False at once, so legs later in the list keep their not-started status.
            For LegCounter = 1 To JctObj(OtherJctIndex).NumLegsAtJct
                OtherLegIndex = JctObj(OtherJctIndex).LegsAtJct(LegCounter)
                If SolverLegObj(OtherLegIndex).LegDoneStatus = _
                SolverLegObject.GeneralSolverStatusEnum.solverstatusNOTSTARTED Then
                    ReturnValue = IsPresJctIsolated(OtherJctIndex, OtherLegIndex)
                    'if any of the attached junctions are not isolated
                    'then this junction is not isolated so we return false
                    If ReturnValue = False Then
                        ' A False from any branch propagates up unchanged through every level of
                        ' the recursion.
                        IsPresJctIsolated = False
                        Exit Function
                    End If
                End If
            Next LegCounter
            'this is potentially troublesome because there may be ok
            'solver legs that have already been considered
            'this is as much a housekeeping function as anything
            IsPresJctIsolated = True
        End If
    End Function
    '----------------------------------------------------------------------
    Private Function IsSetToppingJct(ByRef JctIndex As Object) As Boolean
        'loop through the actual topping junction array and check to see if it is the same as the junction in question
        Dim J As Integer
        ' A plain yes/no version of the SetToppingJctIndex search in GetToppingArrIndex. JctIndex
        ' is an Object, so with Option Strict Off the comparison is late-bound.
        IsSetToppingJct = False
        For J = 1 To NumToppingJcts
            If SetToppingJctIndex(J) = JctIndex Then
                IsSetToppingJct = True
                Exit For
            End If
        Next J
    End Function
    '----------------------------------------------------------------------
    Friend Sub DbgPrintAllLegObjs(Optional ByRef LegNumber As Integer = 0)
        Dim Counter As Integer
        Dim LoopLimit1, LoopLimit2 As Integer
        ' A LegNumber of 0 prints every solver leg; any other value prints only that leg.
        If LegNumber = 0 Then
            LoopLimit1 = 1
            LoopLimit2 = NumSolverLegObjs
        Else
            LoopLimit1 = LegNumber
            LoopLimit2 = LegNumber
        End If
        For Counter = LoopLimit1 To LoopLimit2
            SolverLegObj(Counter).dbgPrintObjsInLeg()
        Next Counter
    End Sub
    '----------------------------------------------------------------------
    Private Sub DbgPrintClosedLegs()
        Dim LegCounter As Integer
        For LegCounter = 1 To NumSolverLegObjs
            If SolverLegObj(LegCounter).LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
            End If
        Next LegCounter
    End Sub
    '----------------------------------------------------------------------
    Private Sub SetupInitialSolverData(ByRef SolverType As GlobalDeclarations.analysisTypeEnum, Optional ByRef ClearMessagesFlag As Boolean = True)
        Dim JctLoopCounter As Integer
        Dim PipeLoopCounter As Integer
        Dim FileIndex As Integer

        ' The fluid setup sets SolverError. The water mole percent error is checked first, then
        ' missing system, mixture and convection fluids. The first hit returns before any junction
        ' or pipe state is touched.
        ConfigureProjectFluidCompositionArrays(SolverError)
        If SolverError = SolverErrorEnum.REFPROP_MIXTURE_MOLE_PERCENT_WATER Then
            Exit Sub
        ElseIf SystemFluidIRsNotFound.Count > 0 Then
            SolverError = SolverErrorEnum.REFPROP_FLUID_NOT_FOUND_INTERNAL
            Exit Sub
        ElseIf MixtureFluidIRsNotFound.Count > 0 Then
            SolverError = SolverErrorEnum.REFPROP_MIXTURE_COMPONENT_NOT_FOUND
            Exit Sub
        ElseIf ConvectionFluidsNotFound.Count > 0 Then
            SolverError = SolverErrorEnum.REFPROP_FLUID_NOT_FOUND_EXTERNAL
            Exit Sub
        End If

        ' Reset the dynamic element values 
        SetupMultiEventsForSolver()

        ' Reset here because the loop below counts finite tanks from scratch on each call.
        NumFiniteTanks = 0
        'loop through the junctions for the first initialization
        Dim thisJct As JunctionCommon
        For JctLoopCounter = 1 To MaxJctIndex
            thisJct = JctObj(JctLoopCounter)
            ' The solver works on its own copy of SpecialCondition, so the per-junction setup
            ' below can change it without altering the entered value.
            thisJct.SpecialConditionSolver = thisJct.SpecialCondition
            If thisJct.JctType = GlobalDeclarations.junctionTypeEnum.CONTROL_VALVE_TYPE Then
                ' Valve failure, added-pressure flag, failure time and override state are restored
                ' to their steady-state starting values before each run.
                thisJct.JControlValve.ValveFailed = False
                thisJct.JControlValve.ValveAddedPressure = False
                thisJct.JControlValve.ValveFailureTime = 0.0!
                thisJct.JControlValve.OverrideState = CType(thisJct.JControlValve.OverrideAtSteady, GlobalDeclarations.cvoverrideStateEnum)
            ElseIf thisJct.JctType = GlobalDeclarations.junctionTypeEnum.RELIEF_VALVE_TYPE Then
                If thisJct.JReliefValve.LossType = GlobalDeclarations.RelValLossEnum.REL_VAL_LOSS_C_V Then
                    ' The Cv table and its maxima are rebuilt from the raw data file on every
                    ' setup. If the file has no index above zero, the table stays cleared and
                    ' MaxCv and MaxFlow stay 0.
                    thisJct.JReliefValve.RawDataSetCv.ClearAllXYData()
                    Dim RawDataFileIndex As Integer = ComponentData.RawDataManager.GetDataSetIndex(GlobalDeclarations.JctObj(JctLoopCounter).RawDataFileName)
                    thisJct.JReliefValve.MaxCv = 0.0!
                    thisJct.JReliefValve.MaxFlow = 0.0!
                    thisJct.JReliefValve.LastCVSolver = 0.0!
                    If RawDataFileIndex > 0 Then
                        thisJct.JReliefValve.RawDataSetCv.ResetNumYGroups(1)
                        Dim dataSet As RawDataSet = RawDataManager.Item(RawDataFileIndex)
                        ' The raw data set's X units are overwritten with the valve's pressure
                        ' units, so the X values below are read in those units.
                        dataSet.XUnits = GlobalDeclarations.JctObj(JctLoopCounter).JReliefValve.PressureUnits
                        For FileIndex = 1 To dataSet.NumDataPoints
                            Dim cVal As Single = dataSet.YValue(FileIndex, 1)
                            Dim pVal As Single
                            Dim flowVal As Single
                            ' Density at the junction is taken on the side of its first pipe and
                            ' is used both for converting head to pressure and for the flow
                            ' estimate.
                            Dim rho As Single = GetRhoAtJct(JctLoopCounter, thisJct.PipeIndex(1))
                            If (thisJct.JReliefValve.PressureType = GlobalDeclarations.relValPressureEnum.REL_VAL_PRES_PSID) Then
                                ' Gauge pressure tables convert X straight to psid; head tables
                                ' convert X to feet and scale by density to get psid.
                                pVal = dataSet.XValue(FileIndex) * Units_Mod.Convert_To_psid(dataSet.XUnits) 'In psid
                            ElseIf GlobalDeclarations.JctObj(JctLoopCounter).JReliefValve.PressureType = GlobalDeclarations.relValPressureEnum.REL_VAL_PRES_FEET Then
                                pVal = dataSet.XValue(FileIndex) * Units_Mod.Convert_To_Feet(dataSet.XUnits) * rho * 0.0069444438888889 'In psid
                            End If
                            If rho > 0 Then
                                ' Flow is Cv times the square root of pVal*62.375/rho. For
                                ' example, Cv=10, pVal=25 and rho=62.375 give 10*5=50.
                                flowVal = cVal * Math.Pow(pVal * 62.375 / rho, 0.5)
                            End If
                            thisJct.JReliefValve.RawDataSetCv.AddXYData(pVal, cVal, 1)
                            ' MaxFlow and MaxCv hold running maxima over all table points.
                            thisJct.JReliefValve.MaxFlow = CommonNumbers.Maximum(thisJct.JReliefValve.MaxFlow, flowVal)
                            thisJct.JReliefValve.MaxCv = CommonNumbers.Maximum(thisJct.JReliefValve.MaxCv, cVal)
                        Next FileIndex
                        With thisJct.JReliefValve
                            ' X was converted to psid above, so the table units are fixed to
                            ' psid/None before SetupArraysInSolverUnits uses them.
                            .RawDataSetCv.XUnits = "psid"
                            .RawDataSetCv.YUnits(1) = "None"
                            'Do not use Feet for Table Lookup Units
                            .RawDataSetCv.SetupArraysInSolverUnits()
                        End With
                    End If
                End If 'JReliefVarlve.LossType = REL_VAL_LOSS_C_V Then
            ElseIf (thisJct.JctType = GlobalDeclarations.junctionTypeEnum.TANK_TYPE) Then
                ' Relies on the tank type enum order: every type at or above the vertical finite
                ' tank counts as a finite tank.
                If JctObj(JctLoopCounter).JTank.TankType >= GlobalDeclarations.tankFinTankTypeEnum.tankFinTankVertical Then
                    NumFiniteTanks = NumFiniteTanks + 1
                End If
            End If
        Next JctLoopCounter
        'call the individual junction and pipe objects to finish the setup of the solver data
        For JctLoopCounter = 1 To MaxJctIndex
            'NOTE THAT GOOD SPECIALCONDITIONSOLVERS IN THIS LOOP CAN BE ALTERED THROUGH SPECIAL CASES
            JctObj(JctLoopCounter).SetupInitialSolverData(SolverType, ClearMessagesFlag)
        Next JctLoopCounter
        ' Pipes are set up only after every junction has finished its own setup.
        For PipeLoopCounter = 1 To MaxPipeIndex
            PipeObj(PipeLoopCounter).SetupInitialSolverData(SolverType)
        Next PipeLoopCounter

    End Sub

    Private Sub SetupCachedFrictionConstants()
        ' Cache calculated values that depend only on Pipe Data for use to reduced solution time
        ' The following objects are disassociated from the solver data structure, so they
        ' should not change during the analysis.

        ' To reduce solution time when there are many identical parallel pipes,
        ' save the cached constants and copy when the following pipe parameters are the same:
        '    PipeData.Diameter1, .Diameter2, PipeData.DiaChangeFraction, _
        '    PipeData.MetalSpecHtIndex, PipeData.Roughness

        Dim MatchPipes As New Dictionary(Of String, Integer)
        ' MatchPipes maps an MST key to the first pipe whose constants were computed under that
        ' key. Only pipes with RoughnessTypeSelect 0 take part in the matching.
        For PipeLoopCounter As Integer = 1 To MaxPipeIndex
            If GlobalDeclarations.PipeObj(PipeLoopCounter).RoughnessTypeSelect = 0 Then
                If MatchPipes.ContainsKey(PipeObj(PipeLoopCounter).MST) Then
                    Dim PipeWithConstants As Integer
                    PipeWithConstants = MatchPipes.Item(PipeObj(PipeLoopCounter).MST)
                    ' Constants are copied only when roughness type and value also match and fluid
                    ' properties are not variable; otherwise the pipe is computed on its own.
                    If PipeObj(PipeLoopCounter).RoughnessType = PipeObj(PipeWithConstants).RoughnessType AndAlso
                        PipeObj(PipeLoopCounter).Roughness = PipeObj(PipeWithConstants).Roughness AndAlso
                        SystemData.VariableProperties = 0 Then
                        CalcFrictionFactorConstants(PipeLoopCounter, PipeWithConstants)
                    Else
                        ' A mismatched pipe is not added to MatchPipes, so later pipes with the
                        ' same key are still compared against the first registered pipe.
                        CalcFrictionFactorConstants(PipeLoopCounter)
                    End If
                Else
                    CalcFrictionFactorConstants(PipeLoopCounter)
                    ' The first pipe with a new key is computed before it is registered, so any
                    ' pipe that later copies from it finds its constants already filled.
                    MatchPipes.Add(PipeObj(PipeLoopCounter).MST, PipeLoopCounter)
                End If
            Else
                CalcFrictionFactorConstants(PipeLoopCounter)
            End If
        Next PipeLoopCounter

    End Sub

    ''' <summary>
    ''' A CopyFromPipeIndex of 0 computes all constants from this pipe. Any other value copies the
    ''' same fifteen fields from that pipe, which must already hold computed values.
    ''' </summary>
    Private Sub CalcFrictionFactorConstants(ByVal PipeIndex As Integer, Optional ByVal CopyFromPipeIndex As Integer = 0)
        With PipeObj(PipeIndex)
            If CopyFromPipeIndex = 0 Then
                'calculate constants needed in friction factor calculations for solver
                .ReynoldsConstant = .mu * .Area() / .IDFeet()
                .RelativeRoughness = .eps() / .IDFeet()
                .TransLaminar_MassFlow = SystemData.ReTransLam * .ReynoldsConstant
                .TransTurbulent_MassFlow = SystemData.ReTransTurb * .ReynoldsConstant
                ' These are the Swamee-Jain, Haaland and Colebrook forms, with Reynolds number
                ' replaced by mass flow over ReynoldsConstant. The A terms are the outer factors,
                ' B the roughness term and C the numerator of the Reynolds term; 0.5555556 is
                ' 1/1.8 for Haaland.
                .SwameeConstant_A = 0.5!
                .SwameeConstant_B = .RelativeRoughness / 3.7
                .SwameeConstant_C = 5.74 * (.ReynoldsConstant ^ 0.9)
                .HaalandConstant_A = 0.5555556!
                .HaalandConstant_B = (.RelativeRoughness / 3.7) ^ 1.11
                .HaalandConstant_C = 6.9 * .ReynoldsConstant
                .ColebrookConstant_A = 0.5!
                .ColebrookConstant_B = .RelativeRoughness / 3.7
                .ColebrookConstant_C = 2.51 * .ReynoldsConstant
                ' Laminar friction 64/Re at the laminar limit, for example 64/2300 = 0.0278, and
                ' the turbulent value from f_factor at the turbulent limit are the two ends of the
                ' transition line.
                Dim fLamTrans As Single = 64 / SystemData.ReTransLam
                Dim fTrans As Single = f_factor(.PipeIndex, .TransTurbulent_MassFlow)
                ' Transition friction is linear in mass flow between the two limits: slope and
                ' intercept pass through both end points.
                .Colebrook_Trans_Slope = (fTrans - fLamTrans) / (.TransTurbulent_MassFlow - .TransLaminar_MassFlow)
                .Colebrook_Trans_Intercept = fLamTrans - .Colebrook_Trans_Slope * .TransLaminar_MassFlow
            Else
                ' The copy path does no arithmetic, so every value matches the source pipe
                ' exactly.
                .ReynoldsConstant = PipeObj(CopyFromPipeIndex).ReynoldsConstant
                .RelativeRoughness = PipeObj(CopyFromPipeIndex).RelativeRoughness
                .TransLaminar_MassFlow = PipeObj(CopyFromPipeIndex).TransLaminar_MassFlow
                .TransTurbulent_MassFlow = PipeObj(CopyFromPipeIndex).TransTurbulent_MassFlow
                .SwameeConstant_A = PipeObj(CopyFromPipeIndex).SwameeConstant_A
                .SwameeConstant_B = PipeObj(CopyFromPipeIndex).SwameeConstant_B
                .SwameeConstant_C = PipeObj(CopyFromPipeIndex).SwameeConstant_C
                .HaalandConstant_A = PipeObj(CopyFromPipeIndex).HaalandConstant_A
                .HaalandConstant_B = PipeObj(CopyFromPipeIndex).HaalandConstant_B
                .HaalandConstant_C = PipeObj(CopyFromPipeIndex).HaalandConstant_C
                .ColebrookConstant_A = PipeObj(CopyFromPipeIndex).ColebrookConstant_A
                .ColebrookConstant_B = PipeObj(CopyFromPipeIndex).ColebrookConstant_B
                .ColebrookConstant_C = PipeObj(CopyFromPipeIndex).ColebrookConstant_C
                .Colebrook_Trans_Slope = PipeObj(CopyFromPipeIndex).Colebrook_Trans_Slope
                .Colebrook_Trans_Intercept = PipeObj(CopyFromPipeIndex).Colebrook_Trans_Intercept
            End If
        End With
    End Sub

    Friend Sub SetupTPLimits()
        With SolutionData
            ' Defaults are in Rankine and psia. The minimum is kept above zero because
            ' temperatures are divided by.
            MaxTemperatureLimit = 10000 'Rankine
            MinTemperatureLimit = 0.00001  'Rankine, approximates 0 K (Can't be zero rankine due to dividing by zero
            If UnitsExist(.MaxMinTemperatureLimitUnits) Then
                ' A stored limit above -10000 counts as set and is converted from the entered
                ' units. Otherwise, or when no units exist, the default stays in force.
                If .MaxTemperatureLimit > -10000 Then MaxTemperatureLimit = Units_Mod.ConvertTemperature(.MaxTemperatureLimit, .MaxMinTemperatureLimitUnits, "")
                If .MinTemperatureLimit > -10000 Then MinTemperatureLimit = Units_Mod.ConvertTemperature(.MinTemperatureLimit, .MaxMinTemperatureLimitUnits, "")
            End If

            MaxPressureLimit = 100000 'Psia
            MinPressureLimit = 0.001  'Psia
            If UnitsExist(.MaxMinPressureLimitUnits) Then
                ' Pressure limits follow the same rule as temperature: a value above -10000 with
                ' existing units replaces the default.
                If .MaxPressureLimit > -10000 Then MaxPressureLimit = Units_Mod.ConvertPressure(.MaxPressureLimit, .MaxMinPressureLimitUnits)
                If .MinPressureLimit > -10000 Then MinPressureLimit = Units_Mod.ConvertPressure(.MinPressureLimit, .MaxMinPressureLimitUnits)
            End If

            ' The flag is cleared on every call, so each setup starts with the limits enforced.
            IgnoreTPLimits = False


        End With

    End Sub
End Module
