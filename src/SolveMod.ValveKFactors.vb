Option Strict Off
Option Explicit On

Imports System.Math

Partial Module SolveMod

#Region "Properties to solve flow - these are only subprograms"

    ''' <summary>
    ''' Find the loss coefficient associated with a swing check valve
    ''' </summary>
    ''' <param name="JctIndex"></param>
    ''' <param name="mdot">Flow rate through the valve</param>
    ''' <returns>The loss coefficient</returns>
    Private Function FindKFactorSwingCheckValve _
        (ByRef JctIndex As Integer, ByRef LossType As Integer, ByRef mdot As Double, ByRef PipeIndex As Integer, Optional ByRef PipeAreaForLoss As Single = -1) As Double

        '-----------------------------------------------------------------------
        '     This routine finds the loss coefficient associated with a swing check
        '     valve.
        '-----------------------------------------------------------------------
        Dim CurrentPipeIndex As Integer 'used to lookup check valve data
        Dim SpringConstant, DiskWeightLbf, LeverTotalWeightlbf, DiskAreaFt2, LengthToCGFt, LeverCGLocationFt, LeverAngle As Single
        Dim ValveOrientationAngle, ThetaNew, ThetaNewDegrees, Error_Renamed, ThetaI, ThetaS As Single
        Dim ThetaMinDeg, ThetaMaxDeg, Z1 As Single
        Dim a1, b1, c1, d1, Slope As Single
        Dim CvSwingCheckValve, KSwingCheckValve As Single
        Dim DegToRadians, CMParameterK, Rho, mdotMinimum As Single
        Dim NewtonPassCount, InnerPassCount As Integer
        Dim ConvergenceCriteria As Single
        Dim found As Boolean
        Dim IterationDecay As Single
        Dim LossValueUserCv As Single

        ' Non-check-valve junctions get 0.
        If JctObj(JctIndex).JctType <> JunctionModelEnum.JctCheckValve Then Exit Function

        '     DegToRadians is used to convert degrees to radians
        DegToRadians = PI / 180

        With JctObj(JctIndex).JCheckValve
            DiskWeightLbf = .DiskWeightLbf
            DiskAreaFt2 = .DiskAreaFt2
            LengthToCGFt = .LengthToCGFt
            SpringConstant = .SpringConstant
            ThetaI = .ThetaS
            ThetaMinDeg = .ThetaMin
            ThetaMaxDeg = .ThetaMax
            ValveOrientationAngle = .ValveOrientationAngle
            LeverCGLocationFt = .LeverCGLocationFt
            LeverTotalWeightlbf = .LeverTotalWeightlbf
            LeverAngle = .LeverAngle
            ' For any other loss type LossValueUserCv stays 0.
            Select Case .LossType
                Case CheckValve.CheckValveLossTypes.LossValueUser
                    LossValueUserCv = .LossValueUser
                Case CheckValve.CheckValveLossTypes.LossValueKUsCV
                    LossValueUserCv = Kv_To_Cv(.LossValueUser)
            End Select
        End With

        With JctObj(JctIndex)
            If .PipeIndexSigned(1) > 0 Then
                CurrentPipeIndex = .PipeIndex(1)
            Else
                CurrentPipeIndex = .PipeIndex(2)
            End If
        End With
        '
        '     Initialize iteration pass counter.
        '-----------------------------------------------------------------------
        NewtonPassCount = 0
        ConvergenceCriteria = 0.00001

        '-----------------------------------------------------------------------
        '     First set the initial value of Theta.
        '-----------------------------------------------------------------------
        ThetaS = (ThetaMaxDeg + ThetaMinDeg) / 2

        '     set the density for the calculations
        Rho = GetRhoAtJct(JctIndex, CurrentPipeIndex)
        ' These constants at ThetaMinDeg feed only mdotMinimum; they are fetched again at ThetaS
        ' before the iteration.
        JctObj(JctIndex).JCheckValve.GetCvThetaLineConstants(JctIndex, ThetaMinDeg, a1, b1, c1, d1)
        Z1 = DiskWeightLbf * LengthToCGFt
        CMParameterK = 144.0 * LengthToCGFt * DiskAreaFt2 / (0.0022280100000000003 ^ 2 * Rho * 62.375)
        ' This is the flow at which the flow torque with the user Cv balances the closing torques
        ' at ThetaMinDeg, as Sqrt(Cv ^ 2 / K * torque); for example Cv 10, K 4 and torque 1 give
        ' Sqrt(100 / 4 * 1) = 5. A negative torque sum makes Sqrt return NaN, the comparison below
        ' is then false, and the iteration runs.
        mdotMinimum = Sqrt(LossValueUserCv ^ 2.0# / CMParameterK * (Z1 * Cos((ThetaMinDeg - ValveOrientationAngle) * DegToRadians) +
                                     LeverTotalWeightlbf * LeverCGLocationFt * Cos((ThetaMinDeg - ValveOrientationAngle - LeverAngle) * DegToRadians) +
                                     SpringConstant * (ThetaI - ThetaMinDeg) +
                                     d1 * ThetaMinDeg + c1))
        ' At or above this flow the disk rests at ThetaMinDeg and the user Cv applies without
        ' iteration.
        If mdot >= mdotMinimum Then 'if incoming flow is greater than the minimum valve flow, make the Cv the user-entered value and the theta the angle where the valve opens
            CvSwingCheckValve = LossValueUserCv
            ThetaNewDegrees = ThetaMinDeg
        Else 'mdot < mdotMinimum
            InnerPassCount = 0
            IterationDecay = 1
            found = False
            '
            '     Set parameters for swing loop.
            '-----------------------------------------------------------------------
            JctObj(JctIndex).JCheckValve.GetCvThetaLineConstants(JctIndex, ThetaS, a1, b1, c1, d1)
            '
            '     Set the starting slope values for the Newton-Raphson loop.
            '-----------------------------------------------------------------------
            'The Error_Renamed represents torque on the disk with non-zero values meaning a closed valve.
            '(theta is the angle from closed).
            Error_Renamed = Z1 * Cos((ThetaS - ValveOrientationAngle) * DegToRadians) + LeverTotalWeightlbf * LeverCGLocationFt * Cos((ThetaS - ValveOrientationAngle - LeverAngle) * DegToRadians) + SpringConstant * (ThetaI - ThetaS) + d1 * ThetaS + c1 - CMParameterK * mdot * Abs(mdot) / (b1 * ThetaS + a1) ^ 2.0#
            Slope = 2.0# * CMParameterK * b1 * mdot * Abs(mdot) / (a1 + b1 * ThetaS) ^ 3 + Z1 * Sin((ValveOrientationAngle - ThetaS) * DegToRadians) * DegToRadians + LeverTotalWeightlbf * LeverCGLocationFt * DegToRadians * Sin((ValveOrientationAngle + LeverAngle - ThetaS) * DegToRadians) - SpringConstant + d1
            '
            '     Starting Newton-Raphson pass with ThetaS.
            '-----------------------------------------------------------------------
            If Abs(Error_Renamed) < ConvergenceCriteria Then GoTo L3400

            Do While (Not found)

                'complete Newton-Raphson iteration.
                NewtonPassCount = NewtonPassCount + 1
                ' Damped Newton step; IterationDecay starts at 1.
                ThetaNew = ThetaS - Error_Renamed / Slope * IterationDecay
                '
                '     Check to see if the new value of Theta is outside the limits.
                '-----------------------------------------------------------------------
                If ThetaNew < ThetaMinDeg Then
                    ' An out-of-range step is replaced by halving toward the limit, so theta stays
                    ' within ThetaMinDeg..ThetaMaxDeg; once theta is already within 0.001 degrees
                    ' of a limit, the loop ends pinned there.
                    ThetaNew = (ThetaS + ThetaMinDeg) / 2
                    If Abs(ThetaS - ThetaMinDeg) < 0.001 Then found = True
                ElseIf ThetaNew > ThetaMaxDeg Then
                    ThetaNew = (ThetaMaxDeg + ThetaS) / 2
                    If Abs(ThetaS - ThetaMaxDeg) < 0.001 Then found = True
                End If
                '
                '     Use new theta value to find new error and slope.
                '-----------------------------------------------------------------------
                JctObj(JctIndex).JCheckValve.GetCvThetaLineConstants(JctIndex, ThetaNew, a1, b1, c1, d1)
                ' The line constants depend on the angle, so they are fetched again before the
                ' residual is evaluated.
                Error_Renamed = Z1 * Cos((ThetaNew - ValveOrientationAngle) * DegToRadians) + LeverTotalWeightlbf * LeverCGLocationFt * Cos((ThetaNew - ValveOrientationAngle - LeverAngle) * DegToRadians) + SpringConstant * (ThetaI - ThetaNew) - CMParameterK * mdot * Abs(mdot) / (b1 * ThetaNew + a1) ^ 2.0# + d1 * ThetaNew + c1
                Slope = 2.0# * CMParameterK * b1 * mdot * Abs(mdot) / (a1 + b1 * ThetaNew) ^ 3 - Z1 * DegToRadians * Sin((ThetaNew - ValveOrientationAngle) * DegToRadians) - LeverTotalWeightlbf * LeverCGLocationFt * DegToRadians * Sin((ThetaNew - ValveOrientationAngle - LeverAngle) * DegToRadians) - SpringConstant + d1
                ' The step is committed before the convergence tests, so ThetaS holds the last
                ' evaluated angle at L3400.
                ThetaS = ThetaNew
                '
                '     Check for iteration to find a solution.
                '-----------------------------------------------------------------------

                If NewtonPassCount > 10000 Then
                    ' Each time 10000 passes run out, the step scale is cut by 10 and counting
                    ' restarts; the fifth exhaustion stops, so at most 5 rounds run and the
                    ' smallest scale is 0.0001. Exiting here leaves NewtonPassCount above 10000,
                    ' which the code after L3400 uses to tell a give-up from convergence.
                    If InnerPassCount > 3 Then
                        found = True
                        Exit Do
                    Else
                        IterationDecay = IterationDecay * 0.1#
                        InnerPassCount = InnerPassCount + 1
                        NewtonPassCount = 0
                    End If
                Else
                    '     1) Does the error match the error criteria?
                    If Abs(Error_Renamed) <= ConvergenceCriteria Then
                        found = True
                        GoTo L3400 'When yes,  It has found a solution so exit Do Loop.
                        '     2) First does ThetaS differ from zero, if so check the relative error
                    ElseIf Abs(ThetaS) > 1 Then
                        ' The relative test is used only beyond 1 degree, so small angles do not
                        ' inflate the ratio.
                        If Abs(Error_Renamed / ThetaS) <= ConvergenceCriteria Then
                            found = True
                            GoTo L3400 'When yes,  It has found a solution so exit Do Loop.
                        End If
                    End If
                End If
            Loop

L3400:
            ThetaNewDegrees = ThetaS

            ' Only the give-up exit leaves the count above 10000; convergence and the limit exits
            ' set found with the count at or below it.
            If NewtonPassCount > 10000 Then
                ' Looser tolerance than the converged case: within 0.01 degrees of the closed
                ' limit counts as closed.
                If Abs(ThetaNewDegrees - ThetaMaxDeg) < 0.01 Then
                    '     Valve is closed.
                    JctObj(JctIndex).JCheckValve.SwingCheckValveClosedOnTorque = True
                    JctObj(JctIndex).JCheckValve.SteadyTheta = ThetaMaxDeg
                    ' A closed valve uses Cv 0.01, as the translating valve's closed cases do.
                    CvSwingCheckValve = 0.01
                Else
                    '     Error in convergence.
                    If EXE_Mode = False Then
                    End If
                    ' Returns 0 and leaves the Cv, Kv and theta stored from the previous call
                    ' unchanged.
                    SolverError = SolverErrorEnum.CHKVLV_SWINGCHK_ITERATION_ERROR
                    Exit Function
                End If
            Else
                ' ThetaMaxDeg is the closed position and ThetaMinDeg the position where the user
                ' Cv applies.
                If Abs(ThetaNewDegrees - ThetaMaxDeg) < 0.001 Then
                    '     Valve is closed.
                    JctObj(JctIndex).JCheckValve.SwingCheckValveClosedOnTorque = True
                    JctObj(JctIndex).JCheckValve.SteadyTheta = 0
                    CvSwingCheckValve = 0.01
                ElseIf Abs(ThetaNewDegrees - ThetaMinDeg) < 0.001 Then
                    'the valve is at its minimum angle, so the user-entered Cv applies
                    JctObj(JctIndex).JCheckValve.SteadyTheta = ThetaMinDeg
                    CvSwingCheckValve = LossValueUserCv
                Else
                    'this is the normal case of having run the iteration and found the valve's theta -
                    'store the theta, then get the theta-line-based Cv and K factor for pipe solving
                    JctObj(JctIndex).JCheckValve.GetCvThetaLineConstants(JctIndex, ThetaNewDegrees, a1, b1, c1, d1)
                    JctObj(JctIndex).JCheckValve.SteadyTheta = ThetaNewDegrees
                    ' Cv is read off the line at the solved angle, for example a1 2, b1 0.5 and
                    ' theta 20 degrees give 12.
                    CvSwingCheckValve = b1 * ThetaNewDegrees + a1
                End If
            End If
        End If

        KSwingCheckValve = K_From_Cv_Fathom(PipeIndex, CvSwingCheckValve)
        ' This refers K to the junction base area; for example a ratio of 0.5 multiplies K by 4.
        KSwingCheckValve = KSwingCheckValve / JctObj(JctIndex).BaseAreaRatio() ^ 2.0#
        FindKFactorSwingCheckValve = KSwingCheckValve

        With JctObj(JctIndex).JCheckValve
            .LastCv = CvSwingCheckValve
            .SteadyCV = CvSwingCheckValve
            .LastKv = Cv_To_Kv(CvSwingCheckValve)
            .SteadyKv = Cv_To_Kv(CvSwingCheckValve)
            ' Stored after the branches above, so SteadyTheta ends as the solved angle on every
            ' path that reaches here.
            .SteadyTheta = ThetaNewDegrees
        End With

        Exit Function

    End Function


    ''' <summary>
    ''' Solves the disk position from the balance of weight, spring and flow force, returns the K
    ''' factor and stores the Cv, Kv and position on the valve.
    ''' </summary>
    Private Function FindKFactorTranslatingCheckValve _
        (ByRef JctIndex As Integer, ByRef LossType As Integer, ByRef mdot As Double, ByRef PipeIndex As Integer, Optional ByRef PipeAreaForLoss As Single = -1) As Double

        '-----------------------------------------------------------------------
        '     This routine finds the loss coefficient associated with a translating
        '     check valve.
        '-----------------------------------------------------------------------
        Dim CurrentPipeIndex As Integer 'used for looking up check valve data
        Dim SpringConstant, a1, DiskWeightLbf, b1, Cv_Translating, DiskAreaFt2, ValveOrientationAngle As Single
        Dim DegToRadians, CMParameterK As Single
        Dim FullCloseLengthFt, ZeroForceLengthFt, ZInit, Rho, LossValueUserCv As Single
        Dim XNew, Error_Renamed, Slope As Single
        Dim NewtonPassCount, InnerPassCount As Integer
        Dim ConvergenceCriteria As Single
        Dim UnhinderedPosition As Single
        Dim LastXPosition As Single
        Dim found As Boolean 'has solved for valve's position, either at closed or at user's loss coefficient
        Dim iterationDecay As Single
        Dim KTranslatingCheckValve As Single

        If JctObj(JctIndex).JctType <> JunctionModelEnum.JctCheckValve Then Exit Function

        DegToRadians = PI / 180

        With JctObj(JctIndex).JCheckValve
            DiskWeightLbf = .DiskWeightLbf
            DiskAreaFt2 = .DiskAreaFt2
            FullCloseLengthFt = .FullCloseLengthFt
            SpringConstant = .SpringConstant
            ZeroForceLengthFt = .ZeroForceLengthFt
            ValveOrientationAngle = .ValveOrientationAngle
            Select Case .LossType
                Case CheckValve.CheckValveLossTypes.LossValueUser
                    LossValueUserCv = .LossValueUser
                Case CheckValve.CheckValveLossTypes.LossValueKUsCV
                    LossValueUserCv = Kv_To_Cv(.LossValueUser)
            End Select
        End With

        With JctObj(JctIndex)
            If .PipeIndexSigned(1) > 0 Then
                CurrentPipeIndex = .PipeIndex(1)
            Else
                CurrentPipeIndex = .PipeIndex(2)
            End If
        End With
        '
        '     Initialize iteration pass counter.
        '-----------------------------------------------------------------------
        NewtonPassCount = 0
        ConvergenceCriteria = 0.0001

        '     Set the starting position to 1/2 the full close length.
        '-----------------------------------------------------------------------
        ZInit = FullCloseLengthFt / 2
        Rho = GetRhoAtJct(JctIndex, CurrentPipeIndex)
        '
        ' calculate the constant k for the flow force
        '-----------------------------------------------------------------------
        CMParameterK = 144.0 * DiskAreaFt2 / (0.0022280100000000003 ^ 2 * Rho * 62.375)


        '     The error term has two component parts, the weight of the disk and
        '     the spring force.
        '-----------------------------------------------------------------------

        UnhinderedPosition = Sqrt(LossValueUserCv ^ 2.0# / CMParameterK * (DiskWeightLbf * Sin(ValveOrientationAngle * DegToRadians) + SpringConstant * ZeroForceLengthFt))

        ' If the bracketed force sum is negative, Sqrt returns NaN, this comparison is false and
        ' the iteration runs.
        If mdot >= UnhinderedPosition Then 'if incoming flow is greater than flow at maximum unhindered position, set the Cv to the user-entered value.
            Cv_Translating = LossValueUserCv
            LastXPosition = 0.0# 'valve is open (not closed on force or torque) and x position is zero.
        Else 'mdot < UnhinderedPosition

            InnerPassCount = 0
            iterationDecay = 1
            found = False

            'get the values at the starting position and compute the slope there

            JctObj(JctIndex).JCheckValve.GetCvLengthLineConstants(JctIndex, ZInit, a1, b1)

            ' The residual is the weight component along the valve axis plus the spring force at
            ' X, minus the flow force.
            Error_Renamed = DiskWeightLbf * Sin(ValveOrientationAngle * DegToRadians) + SpringConstant * (ZeroForceLengthFt - ZInit) - CMParameterK * mdot * Abs(mdot) / (b1 * ZInit + a1) ^ 2.0#
            Slope = 2.0# * (CMParameterK * b1 * mdot ^ 2.0#) / (a1 + b1 * ZInit) ^ 3 - SpringConstant

            ' Jumps straight to the result with the midpoint position and a pass count of 0.
            If Abs(Error_Renamed) < ConvergenceCriteria Then GoTo FindValveOrFindK

            Do While (Not found)

                NewtonPassCount = NewtonPassCount + 1
                '
                '     Complete Newton-Raphson iteration.
                '-----------------------------------------------------------------------
                XNew = ZInit - Error_Renamed / Slope * iterationDecay
                'check the position of the solved XNew value
                If XNew < 0.0# Then
                    ' Halving toward 0 or toward FullCloseLengthFt keeps X inside
                    ' 0..FullCloseLengthFt; X = 0 is open and X = FullCloseLengthFt is closed.
                    XNew = ZInit / 2
                    If Abs(ZInit) < 0.001 Then found = True 'valve is open
                ElseIf XNew > FullCloseLengthFt Then
                    XNew = (FullCloseLengthFt + ZInit) / 2
                    If Abs(ZInit - FullCloseLengthFt) < 0.001 Then found = True 'valve is closed on force (mdot)
                End If
                ''
                'get the new linear Cv-X constants for the new X value
                '-----------------------------------------------------------------------
                JctObj(JctIndex).JCheckValve.GetCvLengthLineConstants(JctIndex, XNew, a1, b1)
                'Compute the error function and the slope
                Error_Renamed = DiskWeightLbf * Sin(ValveOrientationAngle * DegToRadians) + SpringConstant * (ZeroForceLengthFt - XNew) - CMParameterK * mdot * Abs(mdot) / (b1 * XNew + a1) ^ 2.0#
                Slope = 2.0# * (CMParameterK * b1 * mdot ^ 2.0#) / (a1 + b1 * XNew) ^ 3 - SpringConstant

                'use the new value of X and the new error and slope for the next iteration
                ZInit = XNew

                'Check for iteration to find a solution.
                If NewtonPassCount > 10000 Then
                    ' Same restart scheme as the swing valve but allowing 7 rounds, down to a step
                    ' scale of 0.000001.
                    If InnerPassCount > 5 Then
                        found = True
                        Exit Do
                    Else
                        iterationDecay = iterationDecay * 0.1
                        InnerPassCount = InnerPassCount + 1
                        NewtonPassCount = 0
                    End If
                Else
                    '     1) Does the error match the error criteria?
                    If Abs(Error_Renamed) <= ConvergenceCriteria Then
                        found = True
                        GoTo FindValveOrFindK 'When yes, then it has found a solution.
                        '     2) First does the position differ from zero, if so check to see
                        '        if residual divided by the position is less than the error
                        '        criteria.
                    ElseIf Abs(ZInit) > 1 Then
                        If Abs(Error_Renamed / ZInit) <= ConvergenceCriteria Then
                            found = True
                            GoTo FindValveOrFindK 'When yes, then it has found a solution.
                        End If
                    End If
                End If
            Loop
FindValveOrFindK:

            'Newton iteration is finished when program comes here. If it finds the solution, then calculate kfactor and
            'if it does not find the solution, then it checks if the valve is closed or there is an iteration error

            LastXPosition = ZInit
            If NewtonPassCount > 10000 Then
                ' Within 10% of the stroke counts as closed; for example a 0.5 ft stroke accepts
                ' positions within 0.05 ft of closed.
                If Abs(LastXPosition - FullCloseLengthFt) < FullCloseLengthFt * 0.1 Then 'if error is less than 10% of the full close length then valve is closed, otherwise iteration problem
                    '     Valve is closed.
                    JctObj(JctIndex).JCheckValve.TransCheckValveClosedOnForce = True
                    Cv_Translating = 0.01 'make almost-closed.
                Else
                    ' Returns 0 without updating the stored Cv, Kv or position.
                    SolverError = SolverErrorEnum.CHKVLV_SWINGCHK_ITERATION_ERROR ' is a translating valve!
                    Exit Function
                End If
            Else
                'X is the length from closed for the translating valve.
                If Abs(LastXPosition - FullCloseLengthFt) < 0.001 Then
                    '     Valve is closed due to mdot force.
                    JctObj(JctIndex).JCheckValve.TransCheckValveClosedOnForce = True
                    JctObj(JctIndex).JCheckValve.SteadyXPos = FullCloseLengthFt
                    Cv_Translating = 0.01
                ElseIf Abs(LastXPosition) < 0.001 Then
                    'the valve is fully open, so the user-entered Cv applies
                    JctObj(JctIndex).JCheckValve.SteadyXPos = 0
                    Cv_Translating = LossValueUserCv
                Else
                    'the normal case found the valve at the correct position, so lookup Cv-X
                    'store X, Cv, K, etc in the object
                    JctObj(JctIndex).JCheckValve.GetCvLengthLineConstants(JctIndex, LastXPosition, a1, b1)
                    JctObj(JctIndex).JCheckValve.SteadyXPos = LastXPosition
                    Cv_Translating = b1 * LastXPosition + a1
                End If

            End If 'NewtonPassCount > 10000
        End If

        KTranslatingCheckValve = K_From_Cv_Fathom(PipeIndex, Cv_Translating)
        KTranslatingCheckValve = KTranslatingCheckValve / JctObj(JctIndex).BaseAreaRatio() ^ 2.0#
        FindKFactorTranslatingCheckValve = KTranslatingCheckValve

        With JctObj(JctIndex).JCheckValve
            .LastCv = Cv_Translating
            .SteadyCV = Cv_Translating
            .LastKv = Cv_To_Kv(Cv_Translating)
            .SteadyKv = Cv_To_Kv(Cv_Translating)
            ' Set last so SteadyXPos matches LastXPosition on every path that reaches here, which
            ' is 0 when the flow exceeds the threshold above.
            .SteadyXPos = LastXPosition
        End With

        Exit Function

    End Function   '_______________________KTRANSLATINGCHECKVALVE_____________________


    '
    '*****************************************************************************
    '*****************************************************************************
    '*****************************************************************************


    ''' <summary>
    ''' Calculate the flow pressure loss coefficient based on the Cv
    ''' </summary>
    ''' <param name="JctIndex"></param>
    ''' <param name="mdot"></param>
    ''' <param name="PipeIndex"></param>
    ''' <param name="PipeAreaForLoss">The loss coefficient area</param>
    ''' <returns></returns>
    ''' <remarks>Loss type is not currently used</remarks>
    Private Function FindKFactorReliefValve _
        (ByVal JctIndex As Integer, ByVal LossType As Integer, ByVal mdot As Double, ByVal DP As Double,
         ByVal PipeIndex As Integer, Optional ByVal PipeAreaForLoss As Single = -1) As Double

        Dim Kp_ReliefValve As Double
        Dim KCorrectionFactor As Single
        Dim mdotj As Single    'flow rate through the relief valve junction
        Dim P1 As Double       'static pressure upstream of the valve
        Dim P2 As Double       'reference pressure of the Cv-pressure line
        Dim Rho As Single      'Density
        Dim Temp As Double
        Dim X1 As Double
        Dim X2 As Double
        Dim YR As Double
        Dim C6 As Double
        Dim C7 As Double
        Dim Cv_ReliefValve As Single
        Dim End1 As Integer
        Dim Jside As Integer
        Dim aux(0 To 3) As Single ' work array, coefficients of the polynomial equation
        Dim NREAL1 As Integer
        Dim Delp1 As Double, Root2 As Double, Root3 As Double, RootToMath As Double

        If JctObj(JctIndex).JctType <> JunctionModelEnum.JctReliefValve Then Exit Function

        With ComponentData.SystemData
            If .VariableProperties = 1 Or .ViscosityData.Formulation <> ViscosityModelEnum.constant Then
                KCorrectionFactor = GetKCorrectForNonnewtonian(JctIndex, PipeIndex, JctObj(JctIndex).JReliefValve.LossType, -1, -1.2201901E+20F, False)
            Else
                KCorrectionFactor = 1.0
            End If
        End With

        With JctObj(JctIndex).JReliefValve
            ' Other loss types return 0.
            If Not (.LossType = ReliefValve.ReliefValveLossTypes.JunctionArea Or .LossType = ReliefValve.ReliefValveLossTypes.NoLoss) Then Exit Function

            ' The default -1 selects the pipe's solver-reduced area; the parameter is ByVal, so
            ' the caller's value is not changed.
            If PipeAreaForLoss < 0 Then PipeAreaForLoss = PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)

            ' Returns -1 and leaves LastCv unchanged.
            If JctObj(JctIndex).SpecialCondition = 5 Then
                Cv_ReliefValve = 0
                Kp_ReliefValve = -1.0# '-1 = an invalid K factor
                FindKFactorReliefValve = Kp_ReliefValve
                Exit Function
            End If

            ' Returns before the LastCv store below.
            If JctObj(JctIndex).SpecialCondition = 2 Then 'fully open
                ' Dividing by Sqrt(DesignFactor): MaxCv 10 with DesignFactor 4 gives Cv 5.
                Cv_ReliefValve = .MaxCv / JctObj(JctIndex).DesignFactor ^ 0.5#
                Kp_ReliefValve = K_From_Cv_Fathom(PipeIndex, Cv_ReliefValve)
                Kp_ReliefValve = Kp_ReliefValve / JctObj(JctIndex).BaseAreaRatio() ^ 2.0#
                FindKFactorReliefValve = Kp_ReliefValve
                Exit Function
            End If

            ' Flow and density are rescaled by the same constants used in the check valve K
            ' groups.
            mdotj = FindFlowVariable(JctIndex, PipeIndex, 0, mdot, PipeAreaForLoss, -1) / 0.0022280100000000003
            Rho = GetRhoAtJct(JctIndex, PipeIndex) / 62.375

            If .ValveType = 1 And .Balanced Then
                'get the upstream pipe of the junction
                Dim UpstreamPipe, DownstreamPipe As Integer
                With JctObj(JctIndex)
                    If .PipeIndexSigned(1) > 0 Then
                        UpstreamPipe = .PipeIndex(1)
                    Else
                        UpstreamPipe = .PipeIndex(2)
                    End If
                End With
                DownstreamPipe = FindPipeEndpoint(UpstreamPipe, JctIndex)
                P1 = StaticPress(JctObj(JctIndex).OutputPressureStag, mdot, PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced), GetRhoAtJct(JctIndex, PipeIndex))

                ' Above overpressure the valve takes the full design-reduced Cv.
                If P1 > .PrOverpressure Then
                    Cv_ReliefValve = .MaxCv / JctObj(JctIndex).DesignFactor ^ 0.5#
                Else
                    If .VariableDataType = ReliefValve.VariableType.Polynomial Then
                        X1 = 0.0#
                        YR = .MaxCv / JctObj(JctIndex).DesignFactor ^ 0.5#

                        ' The line runs from Cv 0 at PrBlowdown to the full Cv at PrOverpressure;
                        ' for example blowdown 100, overpressure 150 and YR 10 give slope 0.2, so
                        ' P1 125 gives Cv 5.
                        GetStraightLineEqn(.PrBlowdown, X1, .PrOverpressure, YR, C6, C7)

                        Cv_ReliefValve = P1 * C6 + C7
                    Else
                        Cv_ReliefValve = .RawDataSetCv.GetInterpolatedValueSolverUnits(P1, 1, False, 0, False, False, False) / JctObj(JctIndex).DesignFactor ^ 0.5#
                    End If
                    ' A pressure below blowdown gives a negative Cv; the last Cv is then halved
                    ' and the relaxation is halved too, so it persists smaller for later calls.
                    If Cv_ReliefValve < 0 Then
                        Cv_ReliefValve = .LastCv / 2
                        .InternalBalancedRelaxation /= 2
                    Else
                        ' Under-relaxation toward the new Cv: last 8, target 4 and relaxation 0.5
                        ' give 6.
                        Cv_ReliefValve = .LastCv - .InternalBalancedRelaxation * (.LastCv - Cv_ReliefValve)
                    End If
                End If

            Else
                If .Balanced Then
                    P2 = .PrBlowdown - .BackPressureSolver
                    If .VariableDataType = ReliefValve.VariableType.Polynomial Then
                        X1 = 0.0#
                        YR = .MaxCv / JctObj(JctIndex).DesignFactor ^ 0.5#
                        X2 = .PrBlowdown - .BackPressureSolver
                        Temp = .PrOverpressure - .BackPressureSolver
                    ElseIf .VariableDataType = ReliefValve.VariableType.Tabular Then
                        With .RawDataSetCv
                            End1 = .NumDataPoints - 1
                            ' Walks the table segments until the capacity at the segment's upper
                            ' point, YR * Sqrt(Temp / Rho), exceeds the flow; if none does, the
                            ' last segment's values remain. With fewer than two points the loop
                            ' does not run, all four values stay 0 and Cv ends as 0.
                            For Jside = 1 To End1
                                X1 = .YValueSolverUnits(Jside, 1) / JctObj(JctIndex).DesignFactor ^ 0.5#
                                YR = .YValueSolverUnits(Jside + 1, 1) / JctObj(JctIndex).DesignFactor ^ 0.5#
                                X2 = .XValueSolverUnits(Jside) - JctObj(JctIndex).JReliefValve.BackPressureSolver
                                Temp = .XValueSolverUnits(Jside + 1) - JctObj(JctIndex).JReliefValve.BackPressureSolver

                                If mdotj < YR * (Temp / Rho) ^ 0.5 Then Exit For

                            Next
                        End With
                    End If
                Else 'falling outlet pressure
                    P2 = .PrBlowdownDiff
                    If .VariableDataType = ReliefValve.VariableType.Polynomial Then
                        X1 = 0.0#
                        YR = .MaxCv / JctObj(JctIndex).DesignFactor ^ 0.5#
                        X2 = .PrBlowdownDiff
                        Temp = .PrOverpressureDiff
                    ElseIf .VariableDataType = ReliefValve.VariableType.Tabular Then
                        With .RawDataSetCv
                            End1 = .NumDataPoints - 1
                            For Jside = 1 To End1
                                X1 = .YValueSolverUnits(Jside, 1) / JctObj(JctIndex).DesignFactor ^ 0.5#
                                YR = .YValueSolverUnits(Jside + 1, 1) / JctObj(JctIndex).DesignFactor ^ 0.5#
                                X2 = .XValueSolverUnits(Jside)
                                Temp = .XValueSolverUnits(Jside + 1)

                                If mdotj < YR * (Temp / Rho) ^ 0.5 Then Exit For

                            Next
                        End With
                    End If
                End If

                ' C6 is the segment slope of Cv against pressure.
                GetStraightLineEqn(X2, X1, Temp, YR, C6, C7)
                ' A flat segment has zero slope, so Cv is constant and the cubic is skipped, which
                ' also avoids dividing by C6.
                If X1 = YR Then
                    Cv_ReliefValve = X1
                Else
                    ' The cubic comes from flow = Cv * Sqrt(dP / Rho) with Cv = X1 + C6 * (dP -
                    ' X2) along the selected segment; squaring and dividing by C6 ^ 2 gives dP ^ 3
                    ' + 2 * (X1 / C6 - X2) * dP ^ 2 + (X1 / C6 - X2) ^ 2 * dP - mdotj ^ 2 * Rho /
                    ' C6 ^ 2 = 0.
                    aux(3) = 1.0#
                    aux(2) = (2.0# * (X1 - C6 * X2) / C6)
                    aux(1) = (((X1 - C6 * X2) ^ 2.0#) / (C6 ^ 2.0#))
                    aux(0) = ((-mdotj ^ 2.0#) * Rho / (C6 ^ 2.0#))

                    CUBIC(aux(3), aux(2), aux(1), aux(0), Root2, Root3, RootToMath, NREAL1)

                    If NREAL1 = 1 Then
                        Delp1 = Root2
                    Else
                        Delp1 = Root3
                    End If

                    ' Cv is capped at the design-reduced maximum; there is no lower cap here.
                    Cv_ReliefValve = (C6 * (Delp1 - X2) + X1)
                    If Cv_ReliefValve > .MaxCv / JctObj(JctIndex).DesignFactor ^ 0.5# Then Cv_ReliefValve = .MaxCv / JctObj(JctIndex).DesignFactor ^ 0.5#
                End If
            End If
        End With

        ' At zero flow the Cv path is bypassed and K is built from density, area and G.
        If mdot <> 0 Then
            Kp_ReliefValve = K_From_Cv_Fathom(PipeIndex, Cv_ReliefValve)
        Else
            Kp_ReliefValve = 2 * GetRhoAtJct(JctIndex, PipeIndex) * PipeAreaForLoss ^ 2 * G
        End If
        Kp_ReliefValve = Kp_ReliefValve / JctObj(JctIndex).BaseAreaRatio() ^ 2.0#
        FindKFactorReliefValve = Kp_ReliefValve
        ' LastCv is the base for the relaxation of the balanced branch on the next call.
        JctObj(JctIndex).JReliefValve.LastCv = Cv_ReliefValve

    End Function

#End Region  'Properties to solve flow - these are only subprograms


End Module
