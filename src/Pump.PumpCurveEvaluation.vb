' Evaluates centrifugal pump performance at the current speed, impeller size and head, flow and
' efficiency factors. UpdatePumpCurveData and UpdatePATCurveData rescale the unadjusted
' configurations or raw data of each impeller set into the adjusted copies, and they record the
' Last* state, including density. GetPumpDP, GetPumpNPSH, GetPumpEfficiency and GetPumpAsTurbineDP
' read only the adjusted copies, so an update has to run after any change of speed, impeller or
' factors and before these are evaluated. Flow is split evenly among parallel pumps and head is
' multiplied by the number of series pumps. When the impeller size lies between two stored sets,
' the two sets' results are blended, and the bracket search assumes the sets are in ascending
' diameter order.
Partial Friend Class Pump

#Region "Pump variables"

    ' Each pump data set has two pump configuration instances and two raw data instances. One for unadjusted data
    ' and one for data adjusted for speed and impeller size


#End Region

#Region "Pump routines"

    ''' <summary>
    ''' Builds the efficiency data for the pump form plot by scaling the source raw data
    ''' by the flow and efficiency factors.
    ''' </summary>
    ''' <param name="SourceRawData"></param>
    ''' <param name="AdjustedRawData"></param>
    ''' <param name="NewCQ"></param>
    ''' <param name="NewCE"></param>
    ''' <remarks>
    ''' </remarks>
    Public Sub AdjustEffDataForPumpFormPlot(ByRef SourceRawData As RawDataSet, ByRef AdjustedRawData As RawDataSet, _
                                     ByRef NewCQ As Single, ByRef NewCE As Single)

        Dim i As Integer
        Dim TempFlow, TempOther As Single
        Dim NumMembers As Integer
        Dim ActualCQ As Single
        Dim ActualCE As Single

        ' The adjusted set is emptied first because AddXYData appends; without this, points from
        ' an earlier plot would stay mixed in with the new ones.
        AdjustedRawData.ClearAllXYData()

        ' NewCE is ByRef, so working copies are used: the slurry derating below can replace
        ' ActualCE without changing the caller's factor.
        ActualCE = NewCE
        ActualCQ = NewCQ

        With SourceRawData

            ' Points are indexed from 1. A source with no points leaves the adjusted set empty.
            For i = 1 To .NumDataPoints

                ' Flow is scaled by the flow factor, e.g. x = 100 with CQ = 0.9 gives 90.
                TempFlow = .XValue(i)
                TempFlow *= ActualCQ

                ' Member 3 is the efficiency column, the same member GetPumpEfficiency
                ' interpolates from raw data.
                NumMembers = 3

                ' In settling slurry mode, with a derate method of at least 1 and derating type 1,
                ' the derating value replaces the efficiency factor for every point. The test
                ' gives the same result on each pass.
                If SlurryMode() = slurrymodeEnum.slurrymodeSettling And SlurryDerateMethod >= 1 Then
                    If SlurryEffDeratingType = 1 Then
                        ActualCE = SlurryEffDeratingValue
                    End If

                End If

                TempOther = .YValue(i, NumMembers)
                ' Each efficiency point is scaled by the chosen factor, e.g. 0.80 with CE = 0.95
                ' gives 0.76.
                TempOther *= ActualCE

                AdjustedRawData.AddXYData(TempFlow, TempOther, NumMembers, 0, False)

            Next i

        End With

    End Sub
    ''' <summary>
    ''' Adjusts the pump curve fit constants for speed, impeller ratio and the head, flow and efficiency factors
    ''' </summary>
    ''' <param name="SourceConfig"></param>
    ''' <param name="AdjustedConfig"></param>
    ''' <param name="AdjustNPSH"></param>
    ''' <param name="AdjustEff"></param>
    ''' <param name="NewSpeed"></param>
    ''' <param name="NewImpellerRatio"></param>
    ''' <param name="NewCH"></param>
    ''' <param name="NewCQ"></param>
    ''' <param name="NewCE"></param>
    ''' <param name="AffinityExp"></param>
    ''' <remarks></remarks>
    Public Sub AdjustCurveFitsForPumpData(ByRef SourceConfig As PumpConfig, ByRef AdjustedConfig As PumpConfig, _
     ByVal AdjustNPSH As Boolean, ByVal AdjustEff As Boolean, ByVal NewSpeed As Single, ByVal NewImpellerRatio As Single, _
     ByVal NewCH As Single, ByVal NewCQ As Single, ByVal NewCE As Single, Optional ByVal AffinityExp As Single = 2.0F)

        Dim i As Integer

        ' A zero speed, impeller ratio or flow factor would divide by zero in the exponents below.
        ' The adjusted constants are left exactly as they were.
        If NewSpeed = 0.0! Or NewImpellerRatio = 0.0! Or NewCQ = 0.0! Then Exit Sub

        With SourceConfig

            For i = 0 To .NumCurveFitConsts - 1
                ' The head polynomial is H = sum of c_i Q^i. Constant i is scaled by CH * (speed *
                ' ratio)^(2 - i) / CQ^i. For example, with speed 0.5 and ratio 1, c0 = 100 becomes
                ' 25 (shutoff head goes with speed squared), c1 is halved and c2 is unchanged when
                ' CH = CQ = 1.
                AdjustedConfig.CurveFitConstantSolver(i) = .CurveFitConstantSolver(i) * NewCH * NewSpeed ^ (2 - i) * NewImpellerRatio ^ (2 - i) / NewCQ ^ i
            Next i

            ' NPSH constants use AffinityExp in place of the fixed 2 used for head. Under impeller
            ' variation type 1, only speed is applied and the impeller ratio is ignored. With
            ' exponent 2 and speed 0.5, c0 = 8 becomes 2.
            If AdjustNPSH Then
                For i = 0 To .NumNPSHCurveFitConsts - 1
                    If ImpellerVariationType = 1 Then
                        AdjustedConfig.NPSHCurveFitConstantSolver(i) = .NPSHCurveFitConstantSolver(i) * NewSpeed ^ (AffinityExp - i) / NewCQ ^ i

                    Else
                        AdjustedConfig.NPSHCurveFitConstantSolver(i) = .NPSHCurveFitConstantSolver(i) * NewSpeed ^ (AffinityExp - i) * NewImpellerRatio ^ (AffinityExp - i) / NewCQ ^ i
                    End If
                Next i
            End If

            If AdjustEff Then
                For i = 0 To .NumEffCurveFitConsts - 1

                    ' Power type 0: constant i is scaled by (speed * ratio)^-i * CE / CQ^i.
                    ' Efficiency at the shifted flow is therefore the original value times CE,
                    ' e.g. c0 = 0.2 with CE = 0.9 gives 0.18.
                    If PowerType = 0 Then
                        AdjustedConfig.EffCurveFitConstantSolver(i) = .EffCurveFitConstantSolver(i) * NewSpeed ^ (-i) * NewImpellerRatio ^ (-i) * NewCE / NewCQ ^ i

                    ElseIf PowerType = 1 Then
                        ' Power type 1 uses exponent 3 - i and the combined factor CH * CQ / CE.
                        ' At speed 0.5 and ratio 1, c0 is multiplied by 0.125 (cube of speed). Any
                        ' other power type leaves the adjusted efficiency constants untouched.
                        AdjustedConfig.EffCurveFitConstantSolver(i) = .EffCurveFitConstantSolver(i) * NewCH * NewCQ / NewCE _
                            * NewSpeed ^ (3 - i) * NewImpellerRatio ^ (3 - i) / (NewCQ ^ i)
                    End If
                Next i
            End If

        End With

    End Sub
    ''' <summary>
    ''' Pump-as-turbine scaling uses only turbine speed, with no impeller ratio or head, flow or
    ''' efficiency factors. The source is always the unadjusted configuration passed in, so repeated
    ''' calls do not compound.
    ''' </summary>
    Public Sub AdjustCurveFitsForPATData(ByVal SourceConfig As PumpConfig, ByRef AdjustedConfig As PumpConfig, _
   ByVal AdjustTurbinePower As Boolean, ByVal NewTurbineSpeed As Single)

        Dim i As Integer

        ' Zero speed returns at once and keeps the previous adjusted constants.
        If NewTurbineSpeed = 0.0! Then Exit Sub

        With SourceConfig

            For i = 0 To .NumCurveFitConsts - 1
                ' Head constant i is scaled by speed^(2 - i). At speed 1.2, c0 is multiplied by
                ' 1.44, c1 by 1.2 and c2 stays the same.
                AdjustedConfig.CurveFitConstantSolver(i) = .CurveFitConstantSolver(i) * NewTurbineSpeed ^ (2 - i)
            Next i
            ' When power data is adjusted, constant i is scaled by speed^(3 - i). At speed 1.2, c0
            ' is multiplied by 1.728.
            If AdjustTurbinePower Then
                For i = 0 To .NumEffCurveFitConsts - 1
                    AdjustedConfig.EffCurveFitConstantSolver(i) = .EffCurveFitConstantSolver(i) * NewTurbineSpeed ^ (3 - i)
                Next i
            End If
        End With

    End Sub
    ''' <summary>
    ''' Updates the pump curve data based on a change in state of the pump
    ''' either in speed or impeller diameter
    ''' </summary>
    ''' <param name="ImpellerSizeLocal"></param>
    ''' <param name="ImpellerRatioLocal"></param>
    ''' <param name="SpeedLocal"></param>
    ''' <param name="CHLocal"></param>
    ''' <param name="CQLocal"></param>
    ''' <param name="CELocal"></param>
    ''' <remarks>
    ''' </remarks>
    Public Sub UpdatePumpCurveData(ByRef ImpellerSizeLocal As Single, ByRef ImpellerRatioLocal As Single, ByRef SpeedLocal As Single, ByRef CHLocal As Single, ByRef CQLocal As Single, ByRef CELocal As Single)


        Dim j As Integer
        Dim ImpellerRatio As Single
        Dim rho As Single
        Dim AffinityExp As Single


        ' Without a parent junction nothing is adjusted, and the Last* values are not updated
        ' either.
        If ParentJctIndex <= 0 Then Exit Sub

        ' A standard pump (type 0) needs a current configuration of at least 1. Other pump types
        ' fall through the Select below without adjusting anything, but the Last* values are still
        ' recorded.
        If PumpType = 0 Then If CurrentConfig < 1 Then Exit Sub

        ' Density is read once. It is compared with LastRho below to decide whether the unadjusted
        ' solver constants must be rebuilt.
        rho = getDensity(0)
        Select Case PumpType
            Case 0

                ' Each impeller set at the current speed is adjusted independently, from index 1
                ' to NumImpellersAtRPM.
                For j = 1 To NumImpellersAtRPM


                    With mvarPumpConfigAdjusted(j)

                        If .NPSHDataExists Then 'Setting NPSH pump config data
                            ' A negative stored exponent selects the default of 2. When no NPSH
                            ' data exists the exponent is not set, but the same flag also switches
                            ' off the NPSH adjustment.
                            If .NPSHAffinityExponent >= 0 Then
                                AffinityExp = .NPSHAffinityExponent
                            Else
                                AffinityExp = 2.0!
                            End If

                        End If
                        ' Impeller ratio per variation type: 0 fixes it at 1, 1 takes the caller's
                        ' ratio, and 2 divides the requested size by this set's diameter, e.g. 10
                        ' / 12 = 0.833.
                        Select Case ImpellerVariationType
                            Case 0
                                ImpellerRatio = 1.0!

                            Case 1
                                ImpellerRatio = ImpellerRatioLocal
                            Case 2
                                ImpellerRatio = ImpellerSizeLocal / .ImpellerDiaSolver
                        End Select

                        ' Curve fit type 2 rescales raw data points. Every other type rescales
                        ' polynomial constants, which the evaluators read when the type is 1.
                        If .CurveFitType = 2 Then
                            AdjustRawDataForPumpData(mvarRawDataUnadjusted(j), mvarRawDataAdjusted(j), .NPSHDataExists, .EfficiencyDataExists, SpeedLocal, ImpellerRatio, CHLocal, CQLocal, CELocal, AffinityExp)
                        Else

                            ' The unadjusted solver constants are rebuilt from the parent junction
                            ' only when density has moved beyond the NearRealNumbers tolerance
                            ' relative to LastRho.
                            If Not NearRealNumbers(LastRho, rho, 0.99999) Then mvarPumpConfigUnadjusted(j).SetupSolverConstants(ParentJctIndex)

                            ' Scaling always starts from the unadjusted configuration and writes
                            ' into the adjusted one. Calling this twice with the same inputs
                            ' therefore gives the same result instead of scaling twice.
                            AdjustCurveFitsForPumpData(mvarPumpConfigUnadjusted(j), mvarPumpConfigAdjusted(j),
                            .NPSHDataExists, .EfficiencyDataExists, SpeedLocal, ImpellerRatio, CHLocal, CQLocal, CELocal, AffinityExp)

                        End If

                    End With


                Next j

        End Select

        ' The applied state is remembered. LastRho in particular drives the rebuild test on the
        ' next call.
        LastImpellerRatio = ImpellerRatioLocal
        LastImpellerSize = ImpellerSizeLocal
        LastSpeed = SpeedLocal
        LastCH = CHLocal
        LastCQ = CQLocal
        LastCE = CELocal
        LastRho = rho

        ' The solver speed follows the speed just applied to the curves.
        SpeedSolver = LastSpeed

    End Sub
    ''' <summary>
    ''' Updates the curve fit values for the pump as turbine data if the
    ''' turbine speed changes
    ''' </summary>
    ''' <param name="TurbineSpeedLocal"></param>
    ''' <remarks>
    ''' </remarks>
    Public Sub UpdatePATCurveData(TurbineSpeedLocal As Single)

        Dim rho As Single

        rho = getDensity(0)

        ' Pump-as-turbine curves use only impeller set 1.
        With mvarPumpConfigAdjusted(1)

            ' Raw data is rescaled for type 2; otherwise the polynomial constants are, after the
            ' same density-change rebuild used for pumps.
            If .CurveFitType = 2 Then
                AdjustRawDataForPATData(mvarRawDataUnadjusted(1), mvarRawDataAdjusted(1), .EfficiencyDataExists, TurbineSpeedLocal)
            Else
                If Not NearRealNumbers(LastRho, rho, 0.99999) Then mvarPumpConfigUnadjusted(1).SetupSolverConstants(ParentJctIndex)
                AdjustCurveFitsForPATData(mvarPumpConfigUnadjusted(1), mvarPumpConfigAdjusted(1), .EfficiencyDataExists, TurbineSpeedLocal)
            End If

        End With

        ' LastRho is shared with UpdatePumpCurveData, so either update resets the density
        ' baseline.
        LastRho = rho
        LastTurbineSpeed = TurbineSpeedLocal

    End Sub
    ''' <summary>
    ''' GetPumpDP gets the pressure rise across the pump for the given flow rate
    ''' at the current speed and impeller size
    ''' </summary>
    ''' <param name="mdot"></param>
    ''' <returns>
    ''' GetPumpDP
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GetPumpDP(ByVal mdot As Single) As Single

        Try


            Dim LowerBound As Integer
            Dim UpperBound As Integer
            Dim k As Integer
            Dim VolFlowPerPump As Single
            Dim CH As Single

            Dim CH1 As Single
            Dim CH2 As Single
            Dim CH3 As Single
            Dim ParImp As Single

            ' Flow is shared equally among parallel pumps, e.g. 300 over 3 pumps gives 100 per
            ' pump.
            VolFlowPerPump = mdot / NumberParallelPumps

            ' Types 3 and 4 use a fixed pressure rise. Dividing by the series count here cancels
            ' the multiplication at the end, so 90 with 3 pumps gives 30, then 90 again.
            If PumpType = 3 Or PumpType = 4 Then
                CH = PressureRiseSolver / NumberSeriesPumps
            Else
                ' At or below the smallest diameter, or with no impeller variation, set 1 is used
                ' as it stands and nothing is extrapolated in diameter.
                If ImpellerSizeSolver <= mvarPumpConfigAdjusted(1).ImpellerDiaSolver Or ImpellerVariationType = 0 Then
                    'Use the smallest impeller
                    If mvarPumpConfigAdjusted(1).CurveFitType = 1 Then
                        With mvarPumpConfigAdjusted(1)
                            CH = 0.0!

                            For k = 0 To .NumCurveFitConsts - 1
                                ' The polynomial is summed term by term, e.g. c = (100, 0, -0.01)
                                ' at Q = 50 gives 100 - 25 = 75.
                                CH += .CurveFitConstantSolver(k) * VolFlowPerPump ^ k
                            Next k

                        End With
                    Else
                        ' Member 1 is the head column of the adjusted raw data.
                        CH = mvarRawDataAdjusted(1).GetInterpolatedValueSolverUnits(VolFlowPerPump, 1, True, 0, False, False, False)
                    End If

                ElseIf ImpellerSizeSolver >= mvarPumpConfigAdjusted(NumImpellersAtRPM).ImpellerDiaSolver Then
                    'Use the largest impeller
                    If mvarPumpConfigAdjusted(NumImpellersAtRPM).CurveFitType = 1 Then
                        With mvarPumpConfigAdjusted(NumImpellersAtRPM)
                            CH = 0.0!

                            For k = 0 To .NumCurveFitConsts - 1
                                CH += .CurveFitConstantSolver(k) * VolFlowPerPump ^ k
                            Next k

                        End With
                    Else
                        CH = mvarRawDataAdjusted(NumImpellersAtRPM).GetInterpolatedValueSolverUnits(VolFlowPerPump, 1, True, 0, False, False, False)
                    End If

                Else
                    'The impeller size is between the impeller sets at the current speed
                    k = 1
                    ' Finds the first set whose diameter is at least the current size. This branch
                    ' excludes both ends, so the loop stops by NumImpellersAtRPM, provided
                    ' diameters ascend.
                    Do Until ImpellerSizeSolver <= mvarPumpConfigAdjusted(k).ImpellerDiaSolver
                        k += 1
                    Loop
                    ' Keeps LowerBound at 1 or more.
                    If k = 1 Then k = 2
                    LowerBound = k - 1
                    UpperBound = k

                    If mvarPumpConfigAdjusted(LowerBound).CurveFitType = 1 Then
                        With mvarPumpConfigAdjusted(LowerBound)
                            CH1 = 0.0!

                            For k = 0 To .NumCurveFitConsts - 1
                                CH1 += .CurveFitConstantSolver(k) * VolFlowPerPump ^ k
                            Next k

                        End With
                    Else
                        CH1 = mvarRawDataAdjusted(LowerBound).GetInterpolatedValueSolverUnits(VolFlowPerPump, 1, True, 0, False, False, False)
                    End If

                    If mvarPumpConfigAdjusted(UpperBound).CurveFitType = 1 Then
                        With mvarPumpConfigAdjusted(UpperBound)
                            CH2 = 0.0!

                            For k = 0 To .NumCurveFitConsts - 1
                                CH2 += .CurveFitConstantSolver(k) * VolFlowPerPump ^ k
                            Next k

                        End With
                    Else
                        CH2 = mvarRawDataAdjusted(UpperBound).GetInterpolatedValueSolverUnits(VolFlowPerPump, 1, True, 0, False, False, False)
                    End If

                    ' The mean of the two bracketing heads gives a third node.
                    CH3 = Avg_S(CH2, CH1)

                    ' The middle node is placed a quarter of the way from the lower diameter. For
                    ' diameters 10 and 12 with heads 100 and 120, the nodes are (10, 100), (10.5,
                    ' 110) and (12, 120).
                    ParImp = mvarPumpConfigAdjusted(LowerBound).ImpellerDiaSolver + 0.25 * _
                    (mvarPumpConfigAdjusted(UpperBound).ImpellerDiaSolver _
                    - mvarPumpConfigAdjusted(LowerBound).ImpellerDiaSolver)

                    CH = Interpolate_Quadratic(ImpellerSizeSolver, mvarPumpConfigAdjusted(LowerBound).ImpellerDiaSolver, _
                    ParImp, mvarPumpConfigAdjusted(UpperBound).ImpellerDiaSolver, CH1, CH3, CH2)

                End If
            End If

            ' Head per pump times the series count gives the total rise. If an exception is
            ' logged, the function returns its default of 0.
            GetPumpDP = CH * NumberSeriesPumps

        Catch ex As Exception
            WriteLog(ex)
        End Try

    End Function
    ''' <summary>
    ''' GetPumpAsTurbineDP gets the pressure change across the pump operating as a turbine for the given flow rate
    ''' </summary>
    ''' <param name="mdotTurbine"></param>
    ''' <param name="treatAsCoupled"></param>
    ''' <returns>
    ''' GetPumpAsTurbineDP
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GetPumpAsTurbineDP(ByVal mdotTurbine As Single, Optional ByVal treatAsCoupled As Boolean = False) As Single

        Dim CH As Single
        Dim i As Integer
        Dim VolFlowPerPump As Single

        Try

            ' Flow is split among parallel pumps and only set 1 is used, with no impeller
            ' blending.
            VolFlowPerPump = mdotTurbine / NumberParallelPumps
            If mvarPumpConfigAdjusted(1).CurveFitType = 1 Then
                With mvarPumpConfigAdjusted(1)
                    CH = 0.0!
                    For i = 0 To .NumCurveFitConsts - 1
                        CH += .CurveFitConstantSolver(i) * VolFlowPerPump ^ i
                    Next i
                End With
            Else
                CH = mvarRawDataAdjusted(1).GetInterpolatedValueSolverUnits(VolFlowPerPump, 1, True, 0, False, False, False)
            End If

            ' Per-pump change times the series count. On an exception the logged result is 0.
            GetPumpAsTurbineDP = CH * NumberSeriesPumps

        Catch ex As Exception
            WriteLog(ex)
        End Try

    End Function
    ''' <summary>
    ''' GetBEP - gets the best efficiency point flow rate from the pump at the current state
    ''' </summary>
    ''' <param name="PumpSpeed"></param>
    ''' <returns>
    ''' GetBEP
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GetBEP(Optional ByVal PumpSpeed As Graph.AORPORProcessor.PumpSpeedEnum = Graph.AORPORProcessor.PumpSpeedEnum.None) As Single

        Dim BEP As Single, ImpRatio As Single, rho As Single
        Dim Speed As Single
        Dim LowerLim As Integer, UpperLim As Integer
        Dim i As Integer
        Dim BepLo As Single, BepHi As Single

        Dim BEPLoHi As Single
        Dim BepHiLarger As Single

        ' Pump types other than 0 report the special output flag value instead of a computed flow.
        If PumpType <> 0 Then
            BEP = GetSpecialOutputFlags(3, False)

        Else
            rho = Me.getDensity(0)

            ' The impeller ratio is set here for variation types 0 and 1. Type 2 computes its own
            ' ratio per branch below.
            Select Case ImpellerVariationType
                Case 0

                    ImpRatio = 1.0!
                Case 1
                    ImpRatio = ImpellerRatioSolver
            End Select

            ' None takes the solver's current speed. MinSpeed takes the configured minimum when it
            ' is positive and otherwise the current speed. FullSpeed uses 1.
            Select Case PumpSpeed
                Case Graph.AORPORProcessor.PumpSpeedEnum.None
                    Speed = SolveMod.GetPumpSpeed(ParentJctIndex, False)
                Case Graph.AORPORProcessor.PumpSpeedEnum.MinSpeed
                    If MinPumpSpeed > 0.0 Then Speed = MinPumpSpeed Else Speed = SolveMod.GetPumpSpeed(ParentJctIndex, False)
                Case Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed
                    Speed = 1.0!
            End Select


            Select Case ImpellerVariationType
                Case 0, 1
                    ' The stored BEP flow scales linearly with impeller ratio and speed, then with
                    ' parallel count and CQ. For example, 500 * 0.9 * 0.8 = 360 before unit
                    ' conversion. If no stored BEP exists, the special flag value is returned.
                    If mvarBEP_Flow > 0.0! Then
                        Select Case FlowType
                            Case 0
                                BEP = ImpRatio * Speed * BEP_Flow * Convert_To_CFS(FlowUnits) * NumberParallelPumps * PumpCQ
                            Case 1
                                ' The mass-flow path divides by density and applies the junction's
                                ' reference density ratio. A non-positive density leaves BEP at 0.
                                If rho > 0.0 Then BEP = ImpRatio * Speed * BEP_Flow / rho * Convert_To_lbm_s(FlowUnits, -1, -1) * NumberParallelPumps * PumpCQ * JctObj(ParentJctIndex).RefDensityRatio(rho)
                        End Select
                    Else
                        BEP = GetSpecialOutputFlags(3, False)
                    End If

                Case 2
                    ' For type 2, each end set's calculated BEP from the unadjusted configuration
                    ' is scaled by the current size over that set's diameter.
                    If ImpellerSizeSolver <= mvarPumpConfigAdjusted(1).ImpellerDiaSolver Then
                        LowerLim = 1
                        UpperLim = 1

                        ImpRatio = ImpellerSizeSolver / mvarPumpConfigAdjusted(LowerLim).ImpellerDiaSolver
                        BepLo = mvarPumpConfigUnadjusted(LowerLim).BEPCalc

                        If BepLo > 0.0! Then
                            Select Case FlowType
                                Case 0
                                    BEP = ImpRatio * Speed * BepLo * Convert_To_CFS(FlowUnits) * NumberParallelPumps * PumpCQ
                                Case 1
                                    If rho > 0.0! Then BEP = ImpRatio * Speed * BepLo / rho * Convert_To_lbm_s(FlowUnits, -1, -1) * NumberParallelPumps * PumpCQ
                            End Select
                        Else
                            BEP = GetSpecialOutputFlags(3, False)
                        End If
                    ElseIf ImpellerSizeSolver >= mvarPumpConfigAdjusted(NumImpellersAtRPM).ImpellerDiaSolver Then
                        LowerLim = NumImpellersAtRPM
                        UpperLim = NumImpellersAtRPM

                        ImpRatio = ImpellerSizeSolver / mvarPumpConfigAdjusted(UpperLim).ImpellerDiaSolver
                        BepHi = mvarPumpConfigUnadjusted(UpperLim).BEPCalc
                        If BepHi > 0.0! Then
                            Select Case FlowType
                                Case 0
                                    BEP = ImpRatio * Speed * BepHi * Convert_To_CFS(FlowUnits) * NumberParallelPumps * PumpCQ
                                Case 1
                                    If rho > 0.0! Then BEP = ImpRatio * Speed * BepHi / rho * Convert_To_lbm_s(FlowUnits, -1, -1) * NumberParallelPumps * PumpCQ
                            End Select
                        Else
                            BEP = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        ' Find the impeller sizes the current impeller size falls between and
                        ' linearly interpolate the best efficiency flow between them
                        i = 1
                        ' Finds i with diameter(i) <= size < diameter(i + 1). The end branches
                        ' above guarantee that such a bracket exists.
                        Do Until ImpellerSizeSolver < mvarPumpConfigAdjusted(i + 1).ImpellerDiaSolver
                            i += 1
                        Loop
                        LowerLim = i
                        UpperLim = i + 1

                        ' Each neighbour's BEP is scaled to the current size before blending. With
                        ' diameters 10 and 12 and size 11, the lower BEP is multiplied by 1.1 and
                        ' the upper by 11 / 12.
                        ImpRatio = ImpellerSizeSolver / mvarPumpConfigAdjusted(LowerLim).ImpellerDiaSolver
                        BepLo = mvarPumpConfigUnadjusted(LowerLim).BEPCalc

                        Select Case FlowType
                            Case 0
                                BEPLoHi = ImpRatio * Speed * BepLo * Convert_To_CFS(FlowUnits) * NumberParallelPumps * PumpCQ
                            Case 1
                                If rho > 0.0! Then BEPLoHi = ImpRatio * Speed * BepLo / rho * Convert_To_lbm_s(FlowUnits, -1, -1) * NumberParallelPumps * PumpCQ
                        End Select

                        ImpRatio = ImpellerSizeSolver / mvarPumpConfigAdjusted(UpperLim).ImpellerDiaSolver
                        BepHi = mvarPumpConfigUnadjusted(UpperLim).BEPCalc
                        Select Case FlowType
                            Case 0
                                BepHiLarger = ImpRatio * Speed * BepHi * Convert_To_CFS(FlowUnits) * NumberParallelPumps * PumpCQ
                            Case 1
                                If rho > 0.0! Then BepHiLarger = ImpRatio * Speed * BepHi / rho * Convert_To_lbm_s(FlowUnits, -1, -1) * NumberParallelPumps * PumpCQ
                        End Select

                        ' Both scaled values must be positive for linear interpolation in
                        ' diameter; otherwise the special flag value is returned. At size 11
                        ' between 10 and 12, the result is their midpoint.
                        If BepHiLarger > 0.0! And BEPLoHi > 0.0! Then
                            BEP = Interpolate_Y(ImpellerSizeSolver, mvarPumpConfigAdjusted(LowerLim).ImpellerDiaSolver, mvarPumpConfigAdjusted(UpperLim).ImpellerDiaSolver, BEPLoHi, BepHiLarger)
                        Else
                            BEP = GetSpecialOutputFlags(3, False)
                        End If
                    End If
            End Select

        End If

        GetBEP = BEP

    End Function
    ''' <summary>
    ''' Solve NPSH requirement given mass flow rate at the current pump speed and impeller size
    ''' </summary>
    ''' <param name="mdot"></param>
    ''' <returns>
    ''' GetPumpNPSH
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GetPumpNPSH(ByVal mdot As Single) As Single

        Dim i, LowerBound, UpperBound As Integer
        Dim VolFlowPerPump As Single
        Dim NPSH As Single, NPSHLo As Single, NPSHHi As Single
        Dim ParImp As Single, NPSHHiLarger As Single


        VolFlowPerPump = mdot / NumberParallelPumps

        ' For types other than 0, the nominal NPSH is used only when it exceeds the special flag
        ' value. Otherwise the result stays 0.
        If Not PumpType = 0 Then
            If NominalNPSHFeet > GetSpecialOutputFlags(0, True) Then NPSH = NominalNPSHFeet
        Else
            ' Unlike head, NPSH uses set 1 for both variation types 0 and 1, so only type 2 blends
            ' between sets.
            If ImpellerSizeSolver <= mvarPumpConfigAdjusted(1).ImpellerDiaSolver Or ImpellerVariationType <= 1 Then
                'Use the smallest impeller
                If mvarPumpConfigAdjusted(1).CurveFitType = 1 Then
                    With mvarPumpConfigAdjusted(1)
                        NPSH = 0.0!

                        For i = 0 To .NumNPSHCurveFitConsts - 1
                            NPSH += .NPSHCurveFitConstantSolver(i) * VolFlowPerPump ^ i
                        Next i

                    End With
                Else
                    ' Member 2 is the NPSH column of the adjusted raw data.
                    NPSH = mvarRawDataAdjusted(1).GetInterpolatedValueSolverUnits(VolFlowPerPump, 2, True, 0, False, False, False)
                End If

            ElseIf ImpellerSizeSolver >= mvarPumpConfigAdjusted(NumImpellersAtRPM).ImpellerDiaSolver Then
                'Use the largest impeller
                If mvarPumpConfigAdjusted(NumImpellersAtRPM).CurveFitType = 1 Then
                    With mvarPumpConfigAdjusted(NumImpellersAtRPM)
                        NPSH = 0.0!

                        For i = 0 To .NumNPSHCurveFitConsts - 1
                            NPSH += .NPSHCurveFitConstantSolver(i) * VolFlowPerPump ^ i
                        Next i
                    End With
                Else
                    NPSH = mvarRawDataAdjusted(NumImpellersAtRPM).GetInterpolatedValueSolverUnits(VolFlowPerPump, 2, True, 0, False, False, False)

                End If

            Else

                i = 1
                ' Bracket search as in GetBEP: diameter(i) <= size < diameter(i + 1).
                Do Until ImpellerSizeSolver < mvarPumpConfigAdjusted(i + 1).ImpellerDiaSolver
                    i += 1
                Loop

                LowerBound = i
                UpperBound = i + 1

                If mvarPumpConfigAdjusted(LowerBound).CurveFitType = 1 Then
                    With mvarPumpConfigAdjusted(LowerBound)
                        NPSHLo = 0.0!
                        For i = 0 To .NumNPSHCurveFitConsts - 1
                            NPSHLo += .NPSHCurveFitConstantSolver(i) * VolFlowPerPump ^ i
                        Next i

                    End With
                Else

                    NPSHLo = mvarRawDataAdjusted(LowerBound).GetInterpolatedValueSolverUnits(VolFlowPerPump, 2, True, 0, False, False, False)
                End If
                If mvarPumpConfigAdjusted(UpperBound).CurveFitType = 1 Then
                    With mvarPumpConfigAdjusted(UpperBound)
                        NPSHHi = 0.0!

                        For i = 0 To .NumNPSHCurveFitConsts - 1
                            NPSHHi += .NPSHCurveFitConstantSolver(i) * VolFlowPerPump ^ i
                        Next i


                    End With
                Else
                    NPSHHi = mvarRawDataAdjusted(UpperBound).GetInterpolatedValueSolverUnits(VolFlowPerPump, 2, True, 0, False, False, False)
                End If

                ' The node construction matches GetPumpDP with the variable roles swapped. ParImp
                ' holds the mean NPSH, and NPSHHiLarger holds the diameter a quarter of the way
                ' up.
                ParImp = Avg_S(NPSHHi, NPSHLo)

                NPSHHiLarger = mvarPumpConfigAdjusted(LowerBound).ImpellerDiaSolver + 0.25 * _
                (mvarPumpConfigAdjusted(UpperBound).ImpellerDiaSolver _
                - mvarPumpConfigAdjusted(LowerBound).ImpellerDiaSolver)

                NPSH = Interpolate_Quadratic(ImpellerSizeSolver, mvarPumpConfigAdjusted(LowerBound).ImpellerDiaSolver, _
                NPSHHiLarger, mvarPumpConfigAdjusted(UpperBound).ImpellerDiaSolver, NPSHLo, ParImp, NPSHHi)

            End If

        End If

        Return NPSH

    End Function

    Public Sub ValidateFourQuadRatedConditions()

        ' Only transient models 0, 1, 2 and 5 reset rated-conditions option 2 to 0. Other models
        ' keep it, and GetPumpEfficiency can use it for models 3 to 7.
        Select Case TransientModel

            Case 0, 1, 2, 5

            Case Else
                Exit Sub
        End Select

        If FourQuadRatedConditions = 2 Then
            FourQuadRatedConditions = 0
        End If

    End Sub
    ''' <summary>
    ''' Gets the efficiency of the pump based on impeller size and speed information
    ''' at the current conditions.
    ''' </summary>
    ''' <param name="mdot"></param>
    ''' <param name="DoNotUseFourQuadrant"></param>
    ''' <returns>
    ''' GetPumpEfficiency
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GetPumpEfficiency(ByVal mdot As Single, _
    Optional ByVal DoNotUseFourQuadrant As Boolean = True) As Single

        Dim PctFlow As Double, HeadRelative As Double, PctPower As Double
        Dim LowerBound As Integer
        Dim UpperBound As Integer
        Dim k As Integer
        Dim Eff As Single
        Dim VolFlowPerPump As Single
        Dim Eff1 As Single
        Dim Eff2 As Single

        VolFlowPerPump = mdot / NumberParallelPumps

        ' Four-quadrant data is used only for transient models 3 to 7, option 2, and an explicit
        ' False argument. The default True skips it.
        Select Case TransientModel
            Case 3 To 7
                If (FourQuadRatedConditions = 2) And DoNotUseFourQuadrant = False Then

                    If VolFlowPerPump > 0.0# Then
                        Dim PipeIndex As Integer
                        Dim VolFlow As Single
                        ' Density comes from the first pipe of the parent junction. This assigns
                        ' rho, which is not declared locally, before the flow is converted from
                        ' ft3/sec to gal/min.
                        PipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
                        rho = PipeObj(PipeIndex).rho
                        VolFlow = VolFlowPerPump / rho * GetConversionFactor(4, "ft3/sec", "gal/min")
                        GetFourQuadrantPumpData(VolFlow, PctFlow, HeadRelative, PctPower, False, -100.0!)
                        ' The power percentage becomes a fraction, e.g. 75 gives 0.75.
                        GetPumpEfficiency = CSingle(CStr(PctPower), False, False) / 100.0!
                    Else
                        ' Zero or reverse flow gives zero efficiency on this path.
                        GetPumpEfficiency = 0.0!
                    End If
                    Exit Function
                End If
        End Select

        ' Efficiency defaults to 1 whenever no data or nominal value applies.
        Eff = 1.0!

        If PumpType <> 0 Then
            ' For non-standard pumps, a positive nominal efficiency is scaled by CE, e.g. 0.8 *
            ' 0.95 = 0.76.
            If NominalEfficiencyDecimal > 0.0 Then
                Eff = NominalEfficiencyDecimal * PumpCE
            End If

        ElseIf PowerType = 1 Then

            ' The efficiency is computed from its definition, using the dp across the pump and the pump power
            If mvarPumpConfigAdjusted(1).EfficiencyDataExists Then
                If mdot > 0.0! Then
                    Dim ActualCH As Single
                    Dim PumpActHP As Double
                    Dim PumpHydHP As Double

                    ' Power type 1 computes efficiency as a hydraulic value (head from GetPumpDP,
                    ' times mass flow, times a fixed factor) divided by GetPumpPower.
                    ActualCH = GetPumpDP(mdot) / GetHtoP()
                    PumpHydHP = ActualCH * mdot * 1.28506746E-03
                    PumpActHP = GetPumpPower(mdot)

                    ' Zero power leaves efficiency at the default of 1.
                    If Not PumpActHP = 0.0 Then Eff = CSng(PumpHydHP / PumpActHP)
                End If
            End If

        Else
            ' Set 1 is used at or below the smallest diameter or with no impeller variation;
            ' member 3 is efficiency.
            If ImpellerSizeSolver <= mvarPumpConfigAdjusted(1).ImpellerDiaSolver Or ImpellerVariationType = 0 Then
                If mvarPumpConfigAdjusted(1).CurveFitType = 1 Then
                    With mvarPumpConfigAdjusted(1)
                        Eff = 0.0!

                        For k = 0 To .NumEffCurveFitConsts - 1
                            Eff += .EffCurveFitConstantSolver(k) * VolFlowPerPump ^ k
                        Next k

                    End With
                Else
                    Eff = mvarRawDataAdjusted(1).GetInterpolatedValueSolverUnits(VolFlowPerPump, 3, True, 0, False, False, False)
                End If
            ElseIf ImpellerSizeSolver >= mvarPumpConfigAdjusted(NumImpellersAtRPM).ImpellerDiaSolver Then
                If mvarPumpConfigAdjusted(NumImpellersAtRPM).CurveFitType = 1 Then
                    With mvarPumpConfigAdjusted(NumImpellersAtRPM)
                        Eff = 0.0!

                        For k = 0 To .NumEffCurveFitConsts - 1
                            Eff += .EffCurveFitConstantSolver(k) * VolFlowPerPump ^ k
                        Next k

                    End With

                Else
                    Eff = mvarRawDataAdjusted(NumImpellersAtRPM).GetInterpolatedValueSolverUnits(VolFlowPerPump, 3, True, 0, False, False, False)
                End If
            Else
                k = 1
                ' Same bracket search as GetBEP and GetPumpNPSH.
                Do Until ImpellerSizeSolver < mvarPumpConfigAdjusted(k + 1).ImpellerDiaSolver
                    k += 1
                Loop
                LowerBound = k
                UpperBound = k + 1

                If mvarPumpConfigAdjusted(LowerBound).CurveFitType = 1 Then
                    With mvarPumpConfigAdjusted(LowerBound)
                        Eff1 = 0.0!


                        For k = 0 To .NumEffCurveFitConsts - 1
                            Eff1 += .EffCurveFitConstantSolver(k) * VolFlowPerPump ^ k
                        Next k


                    End With
                Else
                    Eff1 = mvarRawDataAdjusted(LowerBound).GetInterpolatedValueSolverUnits(VolFlowPerPump, 3, True, 0, False, False, False)
                End If
                If mvarPumpConfigAdjusted(UpperBound).CurveFitType = 1 Then
                    With mvarPumpConfigAdjusted(UpperBound)
                        Eff2 = 0.0!

                        For k = 0 To .NumEffCurveFitConsts - 1
                            Eff2 += .EffCurveFitConstantSolver(k) * VolFlowPerPump ^ k
                        Next k

                    End With
                Else
                    Eff2 = mvarRawDataAdjusted(UpperBound).GetInterpolatedValueSolverUnits(VolFlowPerPump, 3, True, 0, False, False, False)
                End If
                ' Between sets, efficiency is the plain mean of the neighbours, whatever the
                ' position in the bracket. For example, 0.70 and 0.80 give 0.75 for any size
                ' between them.
                Eff = Avg_S(Eff2, Eff1)

            End If
        End If

        GetPumpEfficiency = Eff

    End Function

#End Region


End Class
