' Transient-solver helpers for relief valves, discharge openings, pressure-controlled pumps and
' control valves, plus the step driver used when the transient is animated. The relief-valve
' routine finds exit flow and junction pressure from the characteristic constants of the two
' connected pipes. It fits a straight line to the valve's Cv curve around the current pressure,
' then solves it with relaxed Newton steps inside an outer relaxed loop. The discharge routine
' gets its flow from a quadratic orifice equation. The control-valve check trial-solves the
' connected pipe sections and then puts their saved values back. InitializeAnimation prepares
' input, links and events at step zero, and RunAnimationTransient advances one step per call,
' reporting any failure that the solver leaves in the shared TransientSolverError.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Module SolverTransient_Mod

    ''' <summary>
    ''' Finds the junction pressure and exit flow of a relief valve discharging to BackPressure,
    ''' using the characteristic constants cp1/BP1 and CM2/BM2 of the connected pipes, and returns
    ''' the equivalent valve Cv. JctPressure is read as the starting guess and overwritten. When
    ''' iteration fails to converge, the module-level TransientSolverError is set and the routine
    ''' returns early. An exception sets the ByRef LocalTransientSolverError instead.
    ''' </summary>
    Private Sub CalcFlowandPressForInlineExitRV(ByVal jct As Integer, ByVal cp1 As Double, ByVal CM2 As Double, ByVal BP1 As Double, ByVal BM2 As Double, ByVal BackPressure As Double, ByVal OverPressure As Double, ByVal BlowdownPressure As Double, ByRef FlowExitNew As Double, ByRef JctPressure As Double, ByRef ValveCv As Double, ByRef LocalTransientSolverError As SolveMod.SolverErrorEnum)

        Dim DPReserveFraction As Double
        Dim tolerance_Relative, tolerance_Absolute As Double
        Dim RejoinTolerance As Double
        Dim IterationCounter As Long
        Dim MaxIterations As Long
        Dim DeltaPressure, DeltaPressure1 As Double
        Dim maxError, currentError As Double
        Dim MaxFR_Pipe1 As Long
        Dim MaxFR_Pipe2 As Long
        Dim RejoinDeltaPressure As Double
        Dim PressureOld As Double
        Dim PressureOldInner As Double
        Dim relax As Double
        Dim PipePresBlowdown As Double
        Dim PipePresOver As Double
        Dim SlopeOfPipePressureLine As Double
        Dim Pressure1, Pressure2 As Double
        Dim Cv1, Cv2 As Double
        Dim PipePres1 As Double
        Dim PipePres2 As Double
        Dim constant As Double
        Dim CDFunctionsKnown, CDFunctionsUnknown As Object
        Dim maxIterationsPressure As Long
        Dim maxIterationsCdFunctionError As Double
        Dim PressureProfile0, PressureProfile1, PressureProfile2, pressureProfile3 As Double
        Dim FunctionValue0, FunctionValue1, FunctionValue2, FunctionValue3 As Double
        Dim iterationCounterPressureProfile As Long
        Dim weight0, weight1, weight2, weight3 As Double
        Dim S0, S1, S2, S3 As Double
        Dim PressureNew, denom, WeightedTargetPressure, WeightedTargetS, WeightedTargetPressureOverS As Double
        Dim maxIterationsPressureError As Double
        Dim cv_avg As Double
        Dim PercentRate As Double
        Dim MaxRateClosed As Double
        Dim MaxRateOpened As Double
        Dim MaxRateClosing As Double
        Dim MaxRateOpening As Double

        Try
            'Do an RV calculation for the case where the exit of the valve is free and the exit conditions
            'of the valve junction are determined by what ever flow is injected into the outlet of the valve
            'Determine desired downstream pressure based on percent CV

            Dim JR As ReliefValve = JctObj(jct).JReliefValve
            ' Used both on each Newton step and on each outer pass; a configured value outside (0,
            ' 1] is ignored and full steps of 1.0 are taken.
            Dim RelaxationFactor As Double
            If (ComponentData.TransientControl.ReliefValveRelax > 0.0 And _
                ComponentData.TransientControl.ReliefValveRelax <= 1.0) Then
                RelaxationFactor = ComponentData.TransientControl.ReliefValveRelax
            Else
                RelaxationFactor = 1.0
            End If

            DeltaPressure = 1.0
            tolerance_Absolute = 0.00001
            IterationCounter = 0
            MaxIterations = 1000
            DeltaPressure1 = 0.01
            maxIterationsPressure = 10000
            currentError = 1.0
            tolerance_Relative = 0.00001
            ' Pressure1 and Pressure2 bound the pressure difference over which Cv is defined. For
            ' simple data they are the blowdown and overpressure values above BackPressure, e.g.
            ' blowdown 100, over 110 and back 0 give 100 and 110. For table data they are the
            ' first and last X values of the Cv table, as-is for an unbalanced valve and less
            ' BackPressure for a balanced one.
            If JR.VariableDataType = RV_DataType.DATA_TYPE_SIMPLE Then
                Pressure1 = BlowdownPressure - BackPressure
                Pressure2 = OverPressure - BackPressure
            Else
                Dim TempRDS As RawDataSet = RawDataManager(JR.RDSetIndexCV)
                If Not JctObj(jct).JReliefValve.Balanced Then
                    Pressure1 = TempRDS.FirstValidSolverXValue(1)
                    Pressure2 = TempRDS.LastValidSolverXValue(1)
                Else
                    Pressure1 = TempRDS.FirstValidSolverXValue(1) - BackPressure
                    Pressure2 = TempRDS.LastValidSolverXValue(1) - BackPressure
                End If
                ' ******************************************
                ' UNITS WARNING:  POSSIBLE ERROR
                ' A UNIT CONVERSION MIGHT BE NEEEDED HERE
                ' ******************************************
                TempRDS = Nothing
            End If
            IterationCounter = 0
            DeltaPressure = 1.0
            ' Each pass fits a line to Cv around the current pressure difference, solves the
            ' junction with that line and relaxes the result; it stops when the relative pressure
            ' change drops below 1e-5 or after 1000 passes.
            Do Until DeltaPressure < tolerance_Absolute Or IterationCounter > MaxIterations
                IterationCounter = IterationCounter + 1
                PressureOld = JctPressure
                ' The difference is never allowed below the bottom of the Cv range: with Pressure1
                ' = 100, BackPressure = 0 and a guess of 95, both PipePres1 and JctPressure are
                ' raised to 100.
                PipePres1 = JctPressure - BackPressure
                If PipePres1 < Pressure1 Then
                    PipePres1 = Pressure1
                    JctPressure = BackPressure + PipePres1
                End If
                ' A second point a small step above gives the two points for the local line fit.
                ' If adding the step leaves a large value unchanged in floating point, the step is
                ' reset to 0.1% of PipePres1, and that new step is kept for later passes.
                PipePres2 = PipePres1 + DeltaPressure1
                If PipePres1 = PipePres2 Then
                    DeltaPressure1 = PipePres1 * 0.001
                    PipePres2 = PipePres1 + DeltaPressure1
                End If

                ' If the two points would straddle the top of the range, the second point is taken
                ' below instead so both stay inside it; e.g. PipePres1 = 109.995 with Pressure2 =
                ' 110 gives 109.985 rather than 110.005.
                If (PipePres1 < Pressure2 And PipePres2 > Pressure2) Then
                    PipePres2 = PipePres1 - DeltaPressure1
                End If
                ' ******************************************
                ' UNITS WARNING:  POSSIBLE ERROR
                ' BEFORE UNIT CONVERSION, CHECK UNITS!
                ' See sub CalcFlowandPressForInlineExitRV
                ' The reference comment mentions flow and pressure
                ' conversions.  Pressures are mentioned in the 
                ' comments here, but a flow calculation takes place.
                ' Also note that there are also some units being used
                ' for Cv here.  This may be a reference to GPM, which
                ' is a designation of the unit of flow.  Caution is
                ' advised when converting this code over.
                ' ******************************************
                ' UNITS WARNING:  POSSIBLE ERROR
                ' A UNIT CONVERSION MIGHT BE NEEEDED HERE
                ' ******************************************
                If JR.VariableDataType = RV_DataType.DATA_TYPE_SIMPLE Then
                    ' Simple data: Cv rises linearly from zero at the blowdown difference to MaxCv
                    ' over the square root of DesignFactor at the overpressure difference. With
                    ' 100, 110 and a reduced maximum of 50, the slope is 5 per unit pressure and
                    ' Cv1 at 102 is 10.
                    Call CommonNumbers.GetStraightLineEqn(BlowdownPressure - BackPressure, 0, OverPressure - BackPressure, JR.MaxCv / Pow(JctObj(jct).DesignFactor, 0.5), SlopeOfPipePressureLine, constant)
                    Cv1 = constant + SlopeOfPipePressureLine * PipePres1
                    Cv2 = constant + SlopeOfPipePressureLine * PipePres2
                    ' Beyond the overpressure difference Cv is held at the reduced maximum. Both
                    ' points are set to it and refitted, which gives a zero slope and sends the
                    ' solve below into the constant-coefficient branch.
                    If Cv1 > JR.MaxCv / Pow(JctObj(jct).DesignFactor, 0.5) Then
                        Cv1 = JR.MaxCv / Pow(JctObj(jct).DesignFactor, 0.5)
                        Cv2 = JR.MaxCv / Pow(JctObj(jct).DesignFactor, 0.5)
                        Call GetStraightLineEqn(PipePres1, Cv1, PipePres2, Cv2, SlopeOfPipePressureLine, constant)
                    End If

                Else
                    ' Table data: Cv is looked up at the pressure difference for an unbalanced
                    ' valve and at the absolute junction pressure (difference plus BackPressure)
                    ' for a balanced one, matching how Pressure1 and Pressure2 were read from the
                    ' same table.
                    If Not JctObj(jct).JReliefValve.Balanced Then
                        Cv1 = RawDataManager(JR.RDSetIndexCV).GetInterpolatedValueSolverUnits(PipePres1, _
                            1, False, 0, False, False, False)
                        ' ******************************************
                        ' UNITS WARNING:  POSSIBLE ERROR
                        ' A UNIT CONVERSION MIGHT BE NEEEDED HERE
                        ' ******************************************
                        Cv2 = RawDataManager(JR.RDSetIndexCV).GetInterpolatedValueSolverUnits(PipePres2, _
                            1, False, 0, False, False, False)
                        ' ******************************************
                        ' UNITS WARNING:  POSSIBLE ERROR
                        ' A UNIT CONVERSION MIGHT BE NEEEDED HERE
                        ' ******************************************
                    Else
                        Cv1 = RawDataManager(JR.RDSetIndexCV).GetInterpolatedValueSolverUnits(PipePres1 + BackPressure, _
                            1, False, 0, False, False, False)
                        ' ******************************************
                        ' UNITS WARNING:  POSSIBLE ERROR
                        ' BEFORE UNIT CONVERSION, CHECK UNITS!
                        ' ******************************************
                        ' ******************************************
                        ' UNITS WARNING:  POSSIBLE ERROR
                        ' A UNIT CONVERSION MIGHT BE NEEEDED HERE
                        ' ******************************************
                        Cv2 = RawDataManager(JR.RDSetIndexCV).GetInterpolatedValueSolverUnits(PipePres2 + BackPressure, _
                            1, False, 0, False, False, False)
                        ' ******************************************
                        ' UNITS WARNING:  POSSIBLE ERROR
                        ' BEFORE UNIT CONVERSION, CHECK UNITS!
                        ' ******************************************
                    End If

                    ' Table values are reduced by the square root of DesignFactor like the simple
                    ' maximum, and for loss types 7 and 8 converted from Kv to Cv through Single
                    ' precision, before the line Cv = constant + slope * difference is fitted.
                    Cv1 = Cv1 / (Pow(JctObj(jct).DesignFactor, 0.5))
                    Cv2 = Cv2 / (Pow(JctObj(jct).DesignFactor, 0.5))
                    If JR.LossType = 8 Or JR.LossType = 7 Then
                        Cv1 = Units_Mod.Kv_To_Cv(CSng(Cv1))
                        Cv2 = Units_Mod.Kv_To_Cv(CSng(Cv2))
                    End If
                    Call GetStraightLineEqn(PipePres1, Cv1, PipePres2, Cv2, SlopeOfPipePressureLine, constant)

                End If

                ' Both line coefficients are scaled by the square root of density and fixed
                ' factors, so that flow = (constant + slope * dP) * sqrt(dP) with dP = JctPressure
                ' - BackPressure.
                constant = constant * Pow(JctObj(jct).rho, 0.5) * 0.0022280100000000003 * 7.897784499465657
                SlopeOfPipePressureLine = SlopeOfPipePressureLine * Pow(JctObj(jct).rho, 0.5) * 0.0022280100000000003 * 7.897784499465657
                ' Zero slope: Newton's method solves (P - cp1)/BP1 + (P - CM2)/BM2 + constant *
                ' sign(dP) * sqrt(|dP|) = 0 for P; the sign and absolute value let dP go negative
                ' without taking the root of a negative number.
                If SlopeOfPipePressureLine = 0 Then
                    'This case is if pipe pressure drop
                    iterationCounterPressureProfile = 0
                    currentError = 1.0
                    ' Stops when the relative change is under 1e-5 (the absolute change if the
                    ' pressure is exactly zero) or after 10000 steps; each Newton step is relaxed
                    ' toward the previous value.
                    Do Until currentError < tolerance_Relative Or iterationCounterPressureProfile > maxIterationsPressure
                        PressureOldInner = JctPressure
                        iterationCounterPressureProfile = iterationCounterPressureProfile + 1
                        PressureProfile0 = (JctPressure - cp1) / BP1 + _
                            (JctPressure - CM2) / BM2 + _
                            constant * System.Math.Sign(JctPressure - BackPressure) * Pow(System.Math.Abs(JctPressure - BackPressure), 0.5)
                        FunctionValue0 = 1 / BP1 + _
                            1 / BM2 + _
                            0.5 * constant * Pow(System.Math.Abs(JctPressure - BackPressure), -0.5)
                        JctPressure = JctPressure - PressureProfile0 / FunctionValue0
                        JctPressure = PressureOldInner + RelaxationFactor * (JctPressure - PressureOldInner)
                        If JctPressure <> 0 Then
                            currentError = Abs((PressureOldInner - JctPressure) / JctPressure)
                        Else
                            currentError = Abs(PressureOldInner - JctPressure)
                        End If
                    Loop
                    ' Running out of steps counts as an error only if the last change is not a
                    ' valid number or exceeds ten times the tolerance, so a nearly converged
                    ' result is accepted.
                    If iterationCounterPressureProfile > maxIterationsPressure Then
                        If Not IsValidDouble(currentError) OrElse _
                            currentError > (tolerance_Relative * 10.0) Then
                            TransientSolverError = SolveMod.SolverErrorEnum.RELIEF_VALVE_ITERATION_ERROR
                            Exit Sub
                        End If
                    End If
                    ' Flow leaves only while the junction is above BackPressure; otherwise the
                    ' exit flow is zero.
                    If JctPressure > BackPressure Then
                        FlowExitNew = constant * Pow(JctPressure - BackPressure, 0.5)
                    Else
                        FlowExitNew = 0.0
                    End If
                Else
                    ' With a sloped line the flow is constant * sqrt(dP) + slope * dP^1.5. The
                    ' equation is divided through by the slope so the dP^1.5 term has coefficient
                    ' one. Its square roots of dP need JctPressure above BackPressure, which is
                    ' why that test comes first.
                    If JctPressure > BackPressure Then
                        iterationCounterPressureProfile = 0
                        currentError = 1.0
                        Do Until currentError < tolerance_Relative Or iterationCounterPressureProfile > maxIterationsPressure
                            PressureOldInner = JctPressure
                            iterationCounterPressureProfile = iterationCounterPressureProfile + 1
                            PressureProfile0 = (JctPressure - cp1) / (BP1 * SlopeOfPipePressureLine) + _
                                (JctPressure - CM2) / (BM2 * SlopeOfPipePressureLine) + _
                                constant / SlopeOfPipePressureLine * Pow(JctPressure - BackPressure, 0.5) + _
                                Pow((JctPressure - BackPressure), (3 / 2))
                            FunctionValue0 = 1 / (BP1 * SlopeOfPipePressureLine) + _
                                1 / (BM2 * SlopeOfPipePressureLine) + _
                                0.5 * constant / SlopeOfPipePressureLine * Pow(JctPressure - BackPressure, -0.5) + _
                                1.5 * Pow((JctPressure - BackPressure), (1 / 2))
                            JctPressure = JctPressure - PressureProfile0 / FunctionValue0
                            JctPressure = PressureOldInner + RelaxationFactor * (JctPressure - PressureOldInner)
                            If JctPressure <> 0 Then
                                currentError = Abs((PressureOldInner - JctPressure) / JctPressure)
                            Else
                                currentError = Abs(PressureOldInner - JctPressure)
                            End If
                        Loop
                        ' After 10000 steps the result is rejected if the last relative change is
                        ' more than ten times the tolerance.
                        If iterationCounterPressureProfile > maxIterationsPressure And currentError > (tolerance_Relative * 10.0) Then
                            TransientSolverError = SolveMod.SolverErrorEnum.RELIEF_VALVE_ITERATION_ERROR
                            Exit Sub
                        End If
                        FlowExitNew = (constant + SlopeOfPipePressureLine * (JctPressure - BackPressure)) * _
                            Pow(JctPressure - BackPressure, 0.5)
                    Else
                        ' At or below BackPressure the valve passes nothing, so the junction
                        ' pressure comes from InteriorPipePressure with zero added flow.
                        JctPressure = InteriorPipePressure(cp1, CM2, BP1, BM2, 0.0)
                        FlowExitNew = 0
                    End If
                End If
                ' Outer relaxation against the pressure at the start of this pass; the relative
                ' change measured here is what the outer loop tests.
                JctPressure = PressureOld + RelaxationFactor * (JctPressure - PressureOld)
                If JctPressure <> 0 Then
                    DeltaPressure = Abs((JctPressure - PressureOld) / JctPressure)
                Else
                    DeltaPressure = Abs(JctPressure - PressureOld)
                End If
            Loop
            ' ******************************************
            ' UNITS WARNING:  POSSIBLE ERROR
            ' BEFORE UNIT CONVERSION, CHECK UNITS!
            ' ******************************************
            ' Determine the Cv.
            Dim CvUncorrected As Double = FlowExitNew / JctObj(jct).rho / 0.0022280100000000003
            ' The equivalent Cv is the flow divided by rho and 0.00222801, times the square root
            ' of rho/62.375 over the final pressure difference across the valve.
            Dim DensityOfWaterFPS As Double = JctObj(jct).rho / 62.375
            Dim DeltaPressureValveFPS As Double = JctPressure - BackPressure
            ValveCv = CvUncorrected * System.Math.Sqrt(DensityOfWaterFPS / DeltaPressureValveFPS)
            ' Outer-loop exhaustion is judged like the inner loops: only an invalid final change,
            ' or one over ten times the tolerance, is an error. ValveCv and FlowExitNew have
            ' already been written when this exits.
            If IterationCounter > MaxIterations Then
                If Not IsValidDouble(DeltaPressure) OrElse _
                    DeltaPressure > (tolerance_Absolute * 10.0) Then
                    TransientSolverError = SolveMod.SolverErrorEnum.RELIEF_VALVE_ITERATION_ERROR
                    Exit Sub
                End If
            End If
            JR = Nothing
        Catch ex As Exception
            LocalTransientSolverError = SolveMod.SolverErrorEnum.RELIEF_VALVE_ITERATION_ERROR
        End Try
    End Sub

    ''' <summary>
    ''' Resets the saved error list so the next run starts empty; after Erase the array is Nothing
    ''' until it is re-dimensioned.
    ''' </summary>
    Friend Sub ClearSavedErrorMessages()
        NumSavedErrorMessages = 0
        Erase SavedErrorMessages
    End Sub

    ''' <summary>
    ''' Adds each saved message, indexes 1 through NumSavedErrorMessages, to List1, prefixed by the
    ''' localized critical-warning text between asterisks. The output form's warning level is set to
    ''' 5 whenever at least one message is listed.
    ''' </summary>
    Friend Sub DisplaySavedErrorMessages_DEAD(ByRef List1 As System.Windows.Forms.ListBox)
        Dim Index As Long
        For Index = 1 To NumSavedErrorMessages
            List1.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, _
                                                              "CRITICAL WARNING") & "*** " & SavedErrorMessages(Index))
            FORMOutput.WarningLevel = 5
        Next Index
    End Sub
    ''' <summary>
    ''' Returns the maximum opening or closing rate allowed at PercentCv from the relief valve's
    ''' rate table. PercentCv is ByRef, so clamping it to 0..100 also changes the caller's variable.
    ''' </summary>
    Private Function GetMaxRate(ByRef Jct As Integer, ByRef OpeningOrClosing As Integer, ByRef PercentCv As Single) As Single

        Dim LocalRate As Single

        If PercentCv > 100 Then
            PercentCv = 100
        End If
        If PercentCv < 0 Then
            PercentCv = 0
        End If

        Dim JR As ReliefValve = JctObj(Jct).JReliefValve
        Dim Index As Integer
        GetMaxRate = 0
        Select Case OpeningOrClosing
            Case JunctionValve.RATE_CLOSING
                ' Takes the first band with To percent <= PercentCv <= From percent, so From is
                ' the upper bound; with bands 100-50 and 50-0, a value of 50 matches the first.
                ' With no matching band the rate stays zero.
                For Index = 1 To JR.NumberofRateDataPoints
                    If PercentCv <= JR.FromRatePercent(Index) And PercentCv >= JR.ToRatePercent(Index) Then
                        LocalRate = JR.MaxUserClosingRate(Index)
                        Exit For
                    End If
                Next Index
                ' Only loss type 5 (returned as stored) and loss type 8 (converted from Kv to Cv)
                ' yield a rate. Any other loss type, or an OpeningOrClosing other than the two
                ' rate constants, returns 0.
                Select Case JR.LossType
                    Case 5
                        ' ******************************************
                        ' UNITS WARNING:  POSSIBLE ERROR
                        ' BEFORE UNIT CONVERSION, CHECK UNITS!
                        ' ******************************************
                        GetMaxRate = LocalRate
                        Exit Function
                    Case 8
                        ' ******************************************
                        ' UNITS WARNING:  CONVERSION OPTIONAL
                        ' BEFORE UNIT CONVERSION, CHECK UNITS!
                        ' ******************************************
                        GetMaxRate = Kv_To_Cv(LocalRate)
                        Exit Function
                End Select
            Case JunctionValve.RATE_OPENING
                For Index = 1 To JR.NumberofRateDataPoints
                    If PercentCv <= JR.FromRatePercent(Index) And PercentCv >= JR.ToRatePercent(Index) Then
                        LocalRate = JR.MaxUserOpeningRate(Index)
                        Exit For
                    End If
                Next Index
                Select Case JR.LossType
                    Case 5
                        ' ******************************************
                        ' UNITS WARNING:  POSSIBLE ERROR
                        ' BEFORE UNIT CONVERSION, CHECK UNITS!
                        ' ******************************************
                        GetMaxRate = LocalRate
                        Exit Function
                    Case 8
                        ' ******************************************
                        ' UNITS WARNING:  CONVERSION OPTIONAL
                        ' BEFORE UNIT CONVERSION, CHECK UNITS!
                        ' ******************************************
                        GetMaxRate = Kv_To_Cv(LocalRate)
                        Exit Function
                End Select
        End Select
        JR = Nothing

        Exit Function

    End Function

    ''' <summary>
    ''' Solves the flow leaving junction jct through an opening of effective area CdA to
    ''' ExitPressure, and the resulting junction pressure. SumJct supplies Pc1 and PB1 such that
    ''' pressure = (PB1 - flow) / Pc1. FlowExitOld picks the first flow direction tried and is the
    ''' root-finder's starting value.
    ''' </summary>
    Private Sub DischargeCalc(ByRef jct As Integer, ByRef CdA As Single, ByRef FlowExitOld As Double, ByRef ExitPressure As Single, ByRef FlowExitNew As Double, ByRef JctPressure As Double)

        Dim PB1 As Double
        Dim Pc1 As Double

        Dim coef(4) As Single
        Dim c1 As Double
        Dim temp_singlePC1UnknownValue As Single
        Dim TempBool1, TempBool2 As Boolean


        Call SumJct(jct, Pc1, PB1)
        Dim rootpointer As Common_Mod.rootEnum

        ' Putting that pressure into flow * |flow| = 2 * CdA^2 * rho * (P - ExitPressure) / pCon
        ' gives flow^2 + c1 * flow + c1 * (ExitPressure * Pc1 - PB1) = 0 for forward flow; for
        ' reverse flow the squared term is negated.
        If CdA > 0 Then

            c1 = 2 * Pow(CdA, 2) * JctObj(jct).rho / Pc1 / pCon
            coef(2) = 1
            coef(1) = c1
            coef(0) = c1 * (ExitPressure * Pc1 - PB1)

            ' ****************************
            ' FlowExitNew is > 0
            ' ****************************
            If FlowExitOld >= 0 Then
                TempBool1 = True
                TempBool2 = False
            Else
                coef(2) = -1
                TempBool1 = False
                TempBool2 = True
            End If

            rootpointer = FindRoot(coef, 2, temp_singlePC1UnknownValue, CSng(FlowExitOld), TempBool1, TempBool2, True, 0.00001F)

            ' The attempt is retried with both flags swapped when FindRoot returns a code below 5.
            ' It is also retried when the root's implied junction pressure lies above ExitPressure
            ' while TempBool2 is set, or below it while TempBool1 is set.
            If rootpointer < 5 Or (CSng((PB1 - temp_singlePC1UnknownValue) / Pc1) > ExitPressure And TempBool2) _
                Or (CSng((PB1 - temp_singlePC1UnknownValue) / Pc1) < ExitPressure And TempBool1) Then
                TempBool1 = Not TempBool1
                TempBool2 = Not TempBool2
                rootpointer = FindRoot(coef, 2, temp_singlePC1UnknownValue, CSng(FlowExitOld), TempBool1, TempBool2, True, 0.00001F)
            End If

            ' If the code is still 4 or less, the squared term's sign is reversed and the same
            ' two-attempt sequence runs again, starting from TempBool2 set.
            If rootpointer <= 4 Then

                coef(2) = -coef(2)
                TempBool1 = False
                TempBool2 = True
                rootpointer = FindRoot(coef, 2, temp_singlePC1UnknownValue, CSng(FlowExitOld), TempBool1, TempBool2, True, 0.00001F)

                If rootpointer < 5 Or (CSng((PB1 - temp_singlePC1UnknownValue) / Pc1) > ExitPressure And TempBool2) _
                    Or (CSng((PB1 - temp_singlePC1UnknownValue) / Pc1) < ExitPressure And TempBool1) Then
                    TempBool1 = Not TempBool1
                    TempBool2 = Not TempBool2
                    rootpointer = FindRoot(coef, 2, temp_singlePC1UnknownValue, CSng(FlowExitOld), TempBool1, TempBool2, True, 0.00001F)
                End If

            End If
            ' The root is held in a Single, so the flow has single precision. With CdA of zero or
            ' less, no flow leaves and the pressure is PB1 / Pc1.
            FlowExitNew = temp_singlePC1UnknownValue

            JctPressure = (PB1 - FlowExitNew) / Pc1
        Else
            JctPressure = PB1 / Pc1
            FlowExitNew = 0
        End If

    End Sub
    ''' <summary>
    ''' Prepares the model for stepwise animation and applies pipe, junction and event state at the
    ''' start time, returning early if CheckEventPipes fails. Error trapping is on only when both
    ''' EXE_Mode and ErrorTrap are set, and err_ is also reached on normal completion, so Err.Number
    ''' is cleared either way.
    ''' </summary>
    Friend Sub InitializeAnimation()

        If EXE_Mode And ErrorTrap Then
            On Error GoTo err_
        End If

        Dim result As Boolean

        SetupTransientInput(result)

        ConnectorLinks = IdentifyConnectorLinks()

        If Not CheckEventPipes() Then
            Exit Sub
        End If
        ' With a variable gravity table, the lookup index used at each step restarts at 1.
        If SystemData.VariableGExists Then SystemData.StartIndex = 1

        Call UpdateAllPipesAndJcts(0, 0)
        If EventsExist Then Call UpdateEvents(TransientStartTimeSeconds)

err_:
        Err.Number = 0
    End Sub

    ''' <summary>
    ''' Advances the animation by one step; the time is the start time plus CurrentStep time steps,
    ''' e.g. step 10 with 0.01 s steps from 0 gives 0.1 s. ErrorFlag is set and a message shown when
    ''' the solver leaves TransientSolverError nonzero, or when trapping is on and a runtime error
    ''' occurs.
    ''' </summary>
    Friend Sub RunAnimationTransient(ByRef CurrentStep As Long, ByRef ErrorFlag As Boolean)

        If EXE_Mode And ErrorTrap Then
            On Error GoTo err_
        End If

        ErrorFlag = False

        Dim CurrentTime As Single = TransientStartTimeSeconds + CurrentStep * DeltaTimeSingleStep
        If SystemData.VariableGExists Then
            ' The new G is in place before SolverTransient runs, so the step is solved with
            ' gravity at CurrentTime.
            G = SystemData.VariableGTable.GetInterpolatedValue(CurrentTime, 1, True, False, SystemData.StartIndex) * 32.17404
        End If
        Call SolverTransient(CurrentTime, CurrentStep)
        Call UpdateAllPipesAndJcts(CurrentStep, CurrentTime)

        If EventsExist Then Call UpdateEvents(CurrentTime)

        If TransientSolverError Then
            GoTo err_
        End If

        Exit Sub

err_:
        ErrorFlag = True
        ShowMessage("Error occurred while running Transient Solver." & vbCrLf & _
            GetErrorMessage(TransientSolverError), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, FORMSolutionProgress)
    End Sub
    ''' <summary>
    ''' Gives the speed fraction for a pressure-controlled pump whose integral check valve is
    ''' closed. The result is 1.0 when there is no integral check valve, or when the pump controls
    ''' neither suction nor discharge pressure.
    ''' </summary>
    Private Function PumpSpeedControlledPumpWithClosedCheckValve(ByRef jct As Integer, ByRef ControlPressure As Double, ByRef cp1 As Double) As Single

        Dim StaticHead As Double
        Dim ExitStaticPressure As Double
        Dim denominator As Double
        Dim JP As Pump = JctObj(jct).JPump
        PumpSpeedControlledPumpWithClosedCheckValve = 1.0

        If JP.IntegralCheckValve Then

            ' Suction control gives full speed if the reset mode is ReturnToMax or cp1 less the
            ' junction hydrostatic term is above the set point; otherwise it gives zero.
            If JP.IsControlSuctionPressurePump Then
                ExitStaticPressure = cp1
                If JP.ControlIfExceeded = PumpControlExceededReset.ReturnToMax Or _
                    ExitStaticPressure - DP_JctHydro(jct) > ControlPressure Then
                    PumpSpeedControlledPumpWithClosedCheckValve = 1.0
                Else
                    PumpSpeedControlledPumpWithClosedCheckValve = 0.0
                End If
            ElseIf JP.IsControlDischargePressurePump Then
                ' Discharge control needs a rise equal to the set point minus cp1 plus the
                ' hydrostatic term. The fraction is the square root of that over the rise from
                ' PumpDPTransient at zero flow, e.g. 25 against 100 gives 0.5. A non-positive
                ' zero-flow rise or a negative requirement gives 0.
                denominator = PumpDPTransient(jct, 0.0)
                ExitStaticPressure = cp1
                StaticHead = ControlPressure - cp1 + DP_JctHydro(jct)
                If denominator > 0 And StaticHead >= 0 Then
                    PumpSpeedControlledPumpWithClosedCheckValve = Pow(StaticHead / denominator, 0.5)
                Else
                    PumpSpeedControlledPumpWithClosedCheckValve = 0.0
                End If
            End If
        End If
        JP = Nothing
    End Function
    ''' <summary>
    ''' Decides whether a control valve can hold ControlPressure at this step. It trial-applies the
    ''' set point to the connected pipe sections, measures the resulting flow and pressure drop, and
    ''' afterwards writes back the four saved section arrays of both pipes.
    ''' </summary>
    Private Function ControlValveCanControl(ByRef jct As Integer, ByRef ControlPressure As Double, ByRef MaxCv As Single, ByRef LocalValveType As Integer, ByRef LocalStagnation As Integer) As Boolean

        Dim constant As Double
        Dim deltaP As Single
        Dim ValveMaxCv As Single
        Dim Qm As Double
        Dim cp1, cm1 As Double
        Dim PU1, Pd1 As Integer
        Dim Pu2, Pd2 As Long
        Dim BP1, BM1 As Double
        Dim Temp2Pipe1(2) As Double
        Dim Temp2Pipe2(2) As Double
        Dim Temp3Pipe1(2) As Double
        Dim Temp3Pipe2(2) As Double

        Call GetConnectingPipeSectionNums(jct, PU1, Pu2, Pd1, Pd2)
        Call GetCharacteristicConstants(PU1, Pu2, Pd1, Pd2, cp1, cm1, BP1, BM1)

        ' Saves stagnation pressure, both flows and VV at the connecting section of each pipe
        ' before the trial updates overwrite them.
        With PipeObj(PU1)
            Temp2Pipe1(1) = .PStagSecNew(Pu2)
            Temp3Pipe1(1) = .FlowUpSecNew(Pu2)
            Temp3Pipe2(1) = .FlowDnSecNew(Pu2)
            Temp2Pipe2(1) = .VVSecNew(Pu2)
        End With
        With PipeObj(Pd1)
            Temp2Pipe1(2) = .PStagSecNew(Pd2)
            Temp3Pipe1(2) = .FlowUpSecNew(Pd2)
            Temp3Pipe2(2) = .FlowDnSecNew(Pd2)
            Temp2Pipe2(2) = .VVSecNew(Pd2)
        End With
        With JctObj(jct).JControlValve

            ValveMaxCv = MaxCv
            ' With Option Strict Off, a nonzero MaxCv tests True, so a zero MaxCv is handled as a
            ' closed valve in the Else branch.
            If ValveMaxCv Then

                Select Case LocalValveType
                    Case JunctionControlValve.VLV_CNTRL_PRESSURE
                        ' Pressure type: the downstream pipe gets ControlPressure, with local
                        ' losses added when stagnation is selected and the BM(0) squared test
                        ' holds. The flow it then carries is imposed on the upstream pipe.
                        Call UpdateData_KnownPressure(jct, ControlPressure, False, Pd1, False, False, False)
                        If LocalStagnation = 1 Then
                            With PipeObj(Pd1)
                                If Abs(.BM(0) ^ 2) > Abs((.CM(0) - ControlPressure) * JctObj(jct).JControlValve.StaticMultiplier * 4.0) Then
                                    Call CalcLocalLosses(jct, ControlPressure, Pd1)
                                End If
                            End With
                        End If
                        Qm = PipeObj(Pd1).FlowUpSecNew(Pd2)
                        Call UpdateData_KnownFlow(jct, Qm, False, PU1, 0, False, False)
                    ' Flow type reverses the roles: ControlPressure goes to the upstream pipe, and
                    ' its flow is imposed downstream.
                    Case JunctionControlValve.VLV_CNTRL_FLOW
                        Call UpdateData_KnownPressure(jct, ControlPressure, False, PU1, False, False, False)
                        If LocalStagnation = 1 Then
                            Call CalcLocalLosses(jct, ControlPressure, PU1)
                        End If
                        Qm = PipeObj(PU1).FlowDnSecNew(Pu2)
                        Call UpdateData_KnownFlow(jct, Qm, False, Pd1, 0, False, False)
                End Select
                ' constant is the drop the valve needs at full opening for flow Qm, from (Qm /
                ' MaxCv)^2 over rho * 62.375 and a fixed factor. Control is possible only when the
                ' available drop between the pipes, less the hydrostatic term, is at least that
                ' and Qm is not negative.
                If ValveMaxCv > 0 Then
                    constant = Pow(Qm, 2) / Pow(ValveMaxCv, 2) / _
                        (JctObj(jct).rho * 62.375) / 4.964028560100001E-06
                Else
                    constant = 0
                End If
                deltaP = PipeObj(PU1).PStagSecNew(Pu2) - (PipeObj(Pd1).PStagSecNew(Pd2) + _
                    DP_JctHydro(jct))
                If deltaP < constant Or Qm < 0 Then
                    ControlValveCanControl = False
                Else
                    ControlValveCanControl = True
                End If
            Else
                ' Closed valve: zero flow is imposed on one pipe. Control is possible only if the
                ' other pipe's pressure is below ControlPressure downstream (pressure type) or
                ' above it upstream (flow type). Any other valve type returns False.
                Qm = 0
                Select Case LocalValveType
                    Case JunctionControlValve.VLV_CNTRL_PRESSURE
                        Call UpdateData_KnownFlow(jct, Qm, False, PU1, 0, False, False)
                        If PipeObj(Pd1).PStagSecNew(Pd2) < ControlPressure Then
                            ControlValveCanControl = True
                        Else
                            ControlValveCanControl = False
                        End If
                    Case JunctionControlValve.VLV_CNTRL_FLOW
                        Call UpdateData_KnownFlow(jct, Qm, False, Pd1, 0, False, False)
                        If PipeObj(PU1).PStagSecNew(Pu2) > ControlPressure Then
                            ControlValveCanControl = True
                        Else
                            ControlValveCanControl = False
                        End If
                End Select
            End If
        End With

        ' Writing the saved values back undoes the trial updates to these four arrays.
        With PipeObj(PU1)
            .PStagSecNew(Pu2) = Temp2Pipe1(1)
            .FlowUpSecNew(Pu2) = Temp3Pipe1(1)
            .FlowDnSecNew(Pu2) = Temp3Pipe2(1)
            .VVSecNew(Pu2) = Temp2Pipe2(1)
        End With
        With PipeObj(Pd1)
            .PStagSecNew(Pd2) = Temp2Pipe1(2)
            .FlowUpSecNew(Pd2) = Temp3Pipe1(2)
            .FlowDnSecNew(Pd2) = Temp3Pipe2(2)
            .VVSecNew(Pd2) = Temp2Pipe2(2)
        End With

    End Function
    ''' <summary>
    ''' Debug output: appends one tab-separated line per call to energy.txt, truncating the file
    ''' first when CreateFile is True. The line holds the time, the kinetic, pressure and total
    ''' energy summed over pipes 1 to 3, and the same three sums over pipes 4 to MaxPipeIndex.
    ''' Nothing is written in EXE_Mode.
    ''' </summary>
    Friend Sub dbgCalcAndWriteEnergy(ByRef CurrentTime As Single, Optional ByRef CreateFile As Boolean = False)

        If EXE_Mode Then Exit Sub

        Dim PipeNum As Integer
        Dim SectionNum As Long
        Dim TotalCurrentEnergy As Single
        Dim KineticEnergy As Single
        Dim TotalLiftzPressureEnergy As Single
        Dim LiftzEnergy As Single
        Dim temparea As Single
        Dim VelUp As Single
        Dim VelDn As Single
        Dim filename As String
        Dim FileNum As Integer
        Dim NumSecs As Long

        filename = BuildFilePath("energy.txt", 7, 0)
        FileNum = FreeFile()

        If CreateFile Then
            FileOpen(FileNum, filename, OpenMode.Output)
        Else
            FileOpen(FileNum, filename, OpenMode.Append)
        End If

        KineticEnergy = 0
        TotalCurrentEnergy = 0
        For PipeNum = 1 To 3
            With PipeObj(PipeNum)
                ' temparea is the whole pipe's length times its reduced area, used as the weight
                ' for every section of that pipe.
                temparea = .LengthTotalFeet * .Area(diaChangeEnum.diaSolverReduced)
                NumSecs = .NSections
                Dim IntSecNum As Long
                For SectionNum = 0 To NumSecs
                    IntSecNum = SectionNum
                    ' Interior sections count fully and the two end sections count half, a
                    ' trapezoidal sum. An end section has only its inward flow, so the outward
                    ' velocity is zero. Velocity is flow divided by area and rho.
                    Select Case True
                        Case IntSecNum = 0
                            VelUp = 0
                            VelDn = .FlowDnSecNew(SectionNum) / .Area(diaChangeEnum.diaSolverReduced) / .rho
                            TotalCurrentEnergy = TotalCurrentEnergy + .PStagSecNew(SectionNum) * temparea / 2.0 / pCon
                        Case IntSecNum = .NSections
                            VelUp = .FlowUpSecNew(SectionNum) / .Area(diaChangeEnum.diaSolverReduced) / .rho
                            VelDn = 0
                            TotalCurrentEnergy = TotalCurrentEnergy + .PStagSecNew(SectionNum) * temparea / 2.0 / pCon
                        Case Else
                            VelUp = .FlowUpSecNew(SectionNum) / .Area(diaChangeEnum.diaSolverReduced) / .rho
                            VelDn = .FlowDnSecNew(SectionNum) / .Area(diaChangeEnum.diaSolverReduced) / .rho
                            TotalCurrentEnergy = TotalCurrentEnergy + .PStagSecNew(SectionNum) * temparea / pCon
                    End Select
                    ' Per section this is 0.5 * rho * weight times the average of the two face
                    ' velocities squared.
                    KineticEnergy = KineticEnergy + 0.5 * .rho * temparea / 2.0 * _
                        (VelUp ^ 2 + VelDn ^ 2)
                Next SectionNum
            End With
        Next PipeNum

        LiftzEnergy = 0
        TotalLiftzPressureEnergy = 0
        ' Repeats the same sums for every remaining pipe into the second group.
        For PipeNum = 4 To MaxPipeIndex
            With PipeObj(PipeNum)
                temparea = .LengthTotalFeet * .Area(diaChangeEnum.diaSolverReduced)
                NumSecs = .NSections
                For SectionNum = 0 To NumSecs
                    Select Case SectionNum
                        Case 0
                            VelUp = 0
                            VelDn = .FlowDnSecNew(SectionNum) / .Area(diaChangeEnum.diaSolverReduced) / .rho
                            TotalLiftzPressureEnergy = TotalLiftzPressureEnergy + .PStagSecNew(SectionNum) * temparea / 2.0 / pCon
                        Case .NSections
                            VelUp = .FlowUpSecNew(SectionNum) / .Area(diaChangeEnum.diaSolverReduced) / .rho
                            VelDn = 0
                            TotalLiftzPressureEnergy = TotalLiftzPressureEnergy + .PStagSecNew(SectionNum) * temparea / 2.0 / pCon
                        Case Else
                            VelUp = .FlowUpSecNew(SectionNum) / .Area(diaChangeEnum.diaSolverReduced) / .rho
                            VelDn = .FlowDnSecNew(SectionNum) / .Area(diaChangeEnum.diaSolverReduced) / .rho
                            TotalLiftzPressureEnergy = TotalLiftzPressureEnergy + .PStagSecNew(SectionNum) * temparea / pCon
                    End Select
                    LiftzEnergy = LiftzEnergy + 0.5 * .rho * temparea / 2.0 * _
                        (VelUp ^ 2 + VelDn ^ 2)
                Next SectionNum
            End With
        Next PipeNum

        ' Columns are time, then kinetic, pressure and their total for pipes 1-3, then the same
        ' three for the other pipes.
        PrintLine(FileNum, CurrentTime & vbTab & KineticEnergy & vbTab & _
                            TotalCurrentEnergy & vbTab & _
                            TotalCurrentEnergy + KineticEnergy & vbTab & _
                            LiftzEnergy & vbTab & _
                            TotalLiftzPressureEnergy & vbTab & _
                            TotalLiftzPressureEnergy + LiftzEnergy)

        FileClose(FileNum)

    End Sub
    ''' <summary>
    ''' Returns a root of x^2 + B*x + c = 0, preferring a positive one.
    ''' </summary>
    Private Function PressureCalcDGCM(ByRef B As Double, ByRef c As Double, ByRef vp As Double) As Double

        Dim root, sqrtr, root1, root2, d, SquareRoot, discr As Double
        Dim temparg As Object

        Select Case 1
            Case 0
                If B Then
                    discr = 4 * Abs(c) / Pow(B, 2)
                    If Abs(discr) <= 0.0001 Then
                        If B < 0 Then
                            PressureCalcDGCM = -B + c / B
                        Else
                            PressureCalcDGCM = -c / B
                        End If
                    Else
                        If B < 0 Then
                            temparg = 1 - 4 * c / Pow(B, 2)
                            PressureCalcDGCM = -B / 2 * (1 + Sqrt(temparg))
                        Else
                            temparg = 1 - 4 * c / Pow(B, 2)
                            PressureCalcDGCM = -B / 2 * (1 - Sqrt(temparg))
                        End If
                    End If
                Else
                    If c < 0 Then
                        temparg = -c
                        PressureCalcDGCM = Sqrt(temparg)
                    Else
                        PressureCalcDGCM = vp + 0.0001
                    End If
                End If
            ' The selector is the constant 1, so this branch runs on every call.
            Case 1
                ' Computes one root as q = -0.5 * (B + s * sqrt(B^2 - 4c)), with s from Sign(B,
                ' True), in the usual cancellation-avoiding form; the other root is c / q.
                root1 = -0.5 * (B + Sign(B, True) * Sqrt(Pow(B, 2) - 4 * c))
                If root1 > 0 Then
                    PressureCalcDGCM = root1
                ElseIf root1 / c > 0 Then
                    PressureCalcDGCM = c / root1
                Else
                    ' Reached when neither root is positive, or when B^2 < 4c makes the square
                    ' root NaN and both tests fail. For B = 2, c = 5 the result is -c/B = -2.5;
                    ' for B = -2, c = 5 it is -B + c/B = -0.5.
                    If B < 0 Then
                        PressureCalcDGCM = -B + c / B
                    Else
                        PressureCalcDGCM = -c / B
                    End If
                End If
        End Select

        Exit Function

    End Function
End Module
