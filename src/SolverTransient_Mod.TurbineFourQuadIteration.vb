' Solves the turbine junction boundary condition for one transient step, and also holds the curve
' interpolation helpers and a vapor-cavity boundary routine for pump junctions.
' TurbineFourQuadIteration takes Y (dimensionless flow) and Pi_ (speed) as unknowns. It places
' them on the head and torque curves by the angle ATAN2(Y, Pi_) and iterates until both settle on
' a fixed pair of data points. It then writes Alpha, V, BETA and H back into JctObj(jct).JTurbine
' and passes the flow MR*V to UpdateData_KnownFlow. PumpVaporCalculations changes the end sections
' of the adjoining pipes in PipeObj, using PumpFlowCalcKnownSpeed for the pump flow. Any iteration
' overrun sets TransientSolverError and leaves the junction's stored state unchanged.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Module SolverTransient_Mod


    ''' <summary>
    ''' HeadData and TorqueData are read as equally spaced samples over angle, where index k sits at
    ''' angle (k-1) times the spacing. SpeedIsKnown holds Pi_ fixed and solves only for Y.
    ''' GatesAreClosed forces Y to zero and uses the first pair of data points at angle zero.
    ''' </summary>
    Private Sub TurbineFourQuadIteration(ByRef jct As Integer, ByRef CurrentTime As Single, ByRef HeadData() As Double, ByRef TorqueData() As Double, Optional ByVal SpeedIsKnown As Boolean = False, Optional ByVal GatesAreClosed As Boolean = False)

        Dim Ga As Double
        Dim Gb As Double
        Dim Da As Double
        Dim Gamma As Double
        Dim upPipeM As Integer
        Dim upPipeL As Integer
        Dim upPipeK As Integer
        Dim upPipeJ As Integer
        Dim i As Long
        Dim j As Long
        Dim Y As Double
        Dim Pi_ As Double
        Dim ThetaDegrees As Double
        Dim ThetaRad As Double
        Dim Theta1 As Double
        Dim J_Incr As Integer
        Dim FL As Double
        Dim J_IncrNew As Integer
        Dim HCoeff_L_Up As Double
        Dim HCoeff_L_Dn As Double
        Dim TorCoeff_L_Up As Double
        Dim TorCoeff_L_Dn As Double
        Dim k_ As Double
        Dim M_ As Double
        Dim n_ As Double
        Dim l_ As Double
        Dim VMinus As Double
        Dim VPlus As Double
        Dim AngleIncrUp As Double
        Dim RotationDirection As Double
        Dim ThetaTolerance As Single
        Dim BigNum As Double
        Dim IterationNumMax As Integer
        Dim DP_Jct As Single
        Dim HQuad_DV As Double
        Dim TorQuad_DV As Double
        Dim DAlpha As Double
        Dim DV As Double
        Dim K_HMaxTo2B As Double
        Dim J_Upper As Integer
        ' Both flags become True when their own update has converged, so the inner loop ends only
        ' when both are True.
        Dim NotConverged_Speed As Boolean
        Dim NotConverged As Boolean

        ' The connected pipe sections feed GetCharacteristicConstants, and its Ga, Da, Gb and
        ' Gamma make up the pipe side of the head balance in k_.
        GetConnectingPipeSectionNums(jct, upPipeM, upPipeK, upPipeL, upPipeJ)

        GetCharacteristicConstants(upPipeM, upPipeK, upPipeL, upPipeJ, Ga, Da, Gb, Gamma)

        ' Each inner solve may run past BigNum (1000) passes, and the outer segment search may run
        ' past IterationNumMax (1000) passes, before TransientSolverError is set.
        ThetaTolerance = 0.000001!
        BigNum = 1000.0#
        IterationNumMax = 1000
        i = 0
        j = 0
        DAlpha = 0
        DV = 0
        NotConverged_Speed = False
        NotConverged = False
        With JctObj(jct).JTurbine
            ' AngleIncrUp is the data spacing in degrees and RotationDirection is the same spacing
            ' in radians. For example, NumDataPoints = 90 gives 1 degree and about 0.017453 rad.
            AngleIncrUp = 90.0# / .WH.NumDataPoints
            RotationDirection = AngleIncrUp / 57.29577866666166

            DP_Jct = DP_JctHydro(jct)

            'Here we want to use the ending iterations as the new provisional values:
            Y = 2 * .V - .VOld
            ' Both unknowns start from a linear extrapolation of the last two steps. For example,
            ' V = 0.5 and VOld = 0.4 start Y at 0.6.
            Pi_ = 2 * .Alpha - .AlphaOld

            Do
                j = j + 1
                ' The inner counter is reset on each outer pass, so the BigNum limit applies to
                ' each pass separately.
                i = 0

                ' ******* Iterative Solution for new Turbine Speed and Flow (VNew and AlphaNew) *********
                Do 'Sucessive Substitution (Repeated until convergence)
                    i = i + 1 'This is the Error Counter to see iteration does not blow up

                    If (Not (GatesAreClosed)) Then

                        'The quadrant the pump is to be operated determined by the ThetaDegrees:
                        'On Each Iteration, Calculate ThetaDegrees and Check to see in which quadrant
                        'it is. If ThetaDegrees has changed quadrants, then pick the appropriate
                        'Head-Capacity-Speed data for that quadrant. After choosing data for the new
                        'quadrant, loop back to get new T and H, then loop back to the quadrant chooser
                        'to see if additional quadrant switches need to be made with the new ThetaDegrees
                        '******************** CHECKING DATA POINT NUMBERS *****************************
                        If ((Y = 0.0# And Pi_ = 0.0#)) Then
                            ' With zero flow and zero speed the angle is undefined, so it is taken
                            ' as zero.
                            ThetaDegrees = 0.0#
                            ThetaRad = 0.0#
                        Else
                            ThetaRad = ATAN2(Y, Pi_)
                        End If
                        ThetaDegrees = (57.29577866666166 * ThetaRad)

                        ' J_Incr is the lower data index of the segment that holds the angle. With
                        ' 1-degree spacing, 37.4 degrees gives Int(37.4)+1 = 38, so the segment
                        ' runs from point 38 (at 37 degrees) to point 39 (at 38 degrees).
                        J_Incr = CInt(Int(ThetaDegrees / AngleIncrUp) + 1)
                        ' Theta1 keeps the angle at the start of the latest inner pass. The check
                        ' after convergence compares it with the converged angle.
                        Theta1 = ThetaDegrees

                        J_Upper = J_Incr + 1
                        ' At the top of the table the last segment is reused and extended. For
                        ' example, with 90 points, J_Incr 90 becomes 89 and J_Upper becomes 90.
                        If (J_Upper > .WH.NumDataPoints) Then
                            J_Upper = .WH.NumDataPoints
                            J_Incr = J_Upper - 1
                        End If
                    Else
                        ' With the gates closed, flow is held at zero and the curve values come
                        ' from the first segment at angle zero.
                        Y = 0
                        ThetaDegrees = 0
                        ThetaRad = 0
                        J_Incr = 1
                        J_Upper = 2
                    End If

                    'Set up the calculation parameters in new Terms
                    HCoeff_L_Dn = (HeadData(J_Upper) - HeadData(J_Incr)) / RotationDirection
                    HCoeff_L_Up = HeadData(J_Upper) - J_Incr * HCoeff_L_Dn * RotationDirection
                    TorCoeff_L_Dn = (TorqueData(J_Upper) - TorqueData(J_Incr)) / RotationDirection
                    TorCoeff_L_Up = TorqueData(J_Upper) - J_Incr * TorCoeff_L_Dn * RotationDirection

                    'Calculate the curve fits for the head and torque:
                    HQuad_DV = HCoeff_L_Up + HCoeff_L_Dn * ThetaRad
                    TorQuad_DV = TorCoeff_L_Up + TorCoeff_L_Dn * ThetaRad
                    ' Head and torque equal the curve value times Pi_² + Y², so each residual and
                    ' derivative below carries this factor.
                    K_HMaxTo2B = Pi_ ^ 2 + Y ^ 2
                    ' k_ is the head-balance residual: turbine head minus the pipe-side terms. l_
                    ' is its derivative with respect to Y, where the slope term uses dθ/dY =
                    ' Pi_/(Pi_²+Y²).
                    k_ = .PR * K_HMaxTo2B * HQuad_DV - (Ga - Da - DP_Jct - .MR * Y * (Gb + Gamma))
                    l_ = .MR * (Gb + Gamma) + 2 * .PR * Y * HQuad_DV + .PR * HCoeff_L_Dn * Pi_
                    If (Not (SpeedIsKnown)) Then

                        'modified Newton-Raphson Iteration
                        M_ = .CTorque * (Pi_ - .Alpha) - .BETA - K_HMaxTo2B * TorQuad_DV
                        n_ = -.PR * HCoeff_L_Dn * Y + 2 * .PR * Pi_ * HQuad_DV
                        VMinus = -2 * Pi_ * TorQuad_DV + (TorCoeff_L_Dn * Y) + .CTorque
                        VPlus = 2 * Y * TorQuad_DV + (TorCoeff_L_Dn * Pi_)

                        If (n_ * VPlus - VMinus * l_ <> 0.0#) Then
                            ' DAlpha solves the two linear equations k_ + n_·dα + l_·dv = 0 and M_
                            ' + VMinus·dα + VPlus·dv = 0 by eliminating dv. When the determinant
                            ' is zero, only Y is corrected on this pass.
                            DAlpha = ((M_ * l_) - (k_ * VPlus)) / (n_ * VPlus - VMinus * l_)
                        Else
                            DAlpha = 0
                        End If

                        Pi_ = Pi_ + DAlpha
                        If (Pi_ < 0.0#) Then Pi_ = 0.0# 'Must be a positive & answer


                        ' An absolute test is used near zero speed and a relative test above 1.
                        ' For example, Pi_ = 5 with DAlpha = 4e-6 fails the absolute test but
                        ' passes the relative test at 8e-7.
                        NotConverged_Speed = False
                        If (System.Math.Abs(DAlpha) <= ThetaTolerance) Then
                            NotConverged_Speed = True
                        ElseIf (System.Math.Abs(Pi_) > 1.0#) Then
                            If (System.Math.Abs(DAlpha / Pi_) <= ThetaTolerance) Then _
                                    NotConverged_Speed = True
                        End If

                    Else
                        ' DAlpha is never set on this path, so it keeps its initial zero, and the
                        ' Y step below becomes the plain Newton step -k_/l_.
                        NotConverged_Speed = True

                    End If
                    If (Not GatesAreClosed) Then
                        If (l_ <> 0.0#) Then
                            ' The Y step comes from the head equation with the speed change
                            ' already applied. When l_ is zero, the step is zero and convergence
                            ' is then declared at once.
                            DV = (-(k_) / l_) - (((DAlpha * n_) / l_))
                        Else
                            DV = 0
                        End If
                        Y = Y + DV
                        NotConverged = False
                        If System.Math.Abs(DV) <= ThetaTolerance Then
                            NotConverged = True
                        ElseIf System.Math.Abs(Y) > 1.0# Then
                            If System.Math.Abs(DV / Y) <= ThetaTolerance Then _
                                    NotConverged = True
                        End If
                    Else
                        ' With the gates closed, flow is pinned at zero, so the loop ends as soon
                        ' as the speed converges.
                        DV = 0
                        Y = 0
                        NotConverged = True
                    End If

                Loop While Not ((NotConverged_Speed And NotConverged) Or i > BigNum)

                If i > BigNum Then
                    ' The routine exits before any write-back, so JTurbine keeps its previous step
                    ' values.
                    TransientSolverError = SolverErrorEnum.PUMP_FOUR_QUAD_ITERATION_ERROR
                    Exit Sub
                Else
                    If ((Y = 0.0# And Pi_ = 0.0#)) Then
                        ThetaDegrees = 0.0#
                        ThetaRad = 0.0#
                    Else
                        ' The angle is recomputed from the converged pair to check whether it
                        ' still lies in the segment whose coefficients were used.
                        ThetaRad = ATAN2(Y, Pi_)
                    End If
                    ThetaDegrees = (57.29577866666166 * ThetaRad)

                    J_IncrNew = CInt(Int(ThetaDegrees / AngleIncrUp) + 1)
                    ' A move to a neighbouring segment is accepted when the angle changed by less
                    ' than 0.001 degree, which means the root sits on a segment boundary. Any
                    ' other change causes another outer pass, and that pass picks its segment from
                    ' the new Y and Pi_.
                    If (System.Math.Abs(J_IncrNew - J_Incr) = 1 And Math.Abs(ThetaDegrees - Theta1) < 0.001) Then
                        J_Incr = J_IncrNew
                    End If

                End If

            Loop While Not (J_IncrNew = J_Incr Or j > IterationNumMax)

            If j > IterationNumMax Then
                TransientSolverError = SolverErrorEnum.PUMP_FOUR_QUAD_ITERATION_ERROR
                Exit Sub
            End If

            ' The old values are saved because the next step's starting guess extrapolates from .V
            ' and .VOld and from .Alpha and .AlphaOld.
            .AlphaOld = .Alpha
            .Alpha = Pi_
            .VOld = .V
            .V = Y

            ' The top-of-table clamp is applied again so the final torque fit uses the same
            ' segment rule as the iteration.
            J_Upper = J_Incr + 1
            If (J_Upper > .WH.NumDataPoints) Then
                J_Upper = .WH.NumDataPoints
                J_Incr = J_Upper - 1
            End If
            TorCoeff_L_Dn = (TorqueData(J_Upper) - TorqueData(J_Incr)) / RotationDirection
            TorCoeff_L_Up = TorqueData(J_Upper) - (J_Incr * TorCoeff_L_Dn * RotationDirection)
            TorQuad_DV = TorCoeff_L_Up + (TorCoeff_L_Dn * ThetaRad)
            ' BETA stores the torque at the converged state. The next step's M_ subtracts it as
            ' the previous torque.
            .BETA = TorQuad_DV * (.Alpha ^ 2 + .V ^ 2)
            ' The stored head uses TurbineQuadValue with InterpType 1, which is the three-point
            ' fit over HeadData unless UseLinear is set. The spacing is passed in radians to match
            ' ThetaRad.
            .H = TurbineQuadValue(jct, ThetaRad, RotationDirection, 1, HeadData, TorqueData) * (.Alpha ^ 2 + .V ^ 2)
            .ThetaDegrees = ThetaDegrees
            .ThetaRad = ThetaDegrees / 57.29577866666166
            ' The flow is MR times the dimensionless flow V, and it is also kept in
            ' LastTurbineFlow.
            FL = .MR * .V
            UpdateData_KnownFlow(jct, FL, False, 0, 0.0!, False, True)
            .LastTurbineFlow = FL
            .LastTurbineSpeed = .Alpha

        End With

    End Sub

    '--------------------------------------------------------------
    Friend Function PumpQuadValue(ByRef JctIndex As Integer, ByRef X As Double, ByRef DX As Double, ByRef InterpType As Long, Optional ByVal UseLinear As Integer = 0) As Double

        '**Indeterminate: Pump calculation on Jct index number that doesn't handle pumps

        '=========================================================
        'returns the Pump value (Head or Torque) at Theta= X  for & given Dimensionless Head or Torque Curve [Inputs: q^2/n^2; Output FH & FB]
        'DX is the increment of X values (ie, .1, .2, .4, etc.) which results in  X/DX values of 0,1,2,3...
        '=========================================================

        Dim ipt As Integer
        Dim fract As Double
        Dim J_Upper As Integer
        Dim J_Lower As Integer

        ' For a junction that is not a pump, the function exits without assigning a value and
        ' returns 0.
        If (JctObj(JctIndex).JctType <> JctTypeEnum.Pump) Then Exit Function
        ' Int rounds down, so fract lies in [0, 1). For example, X = 0.25 and DX = 0.1 give ipt 2,
        ' fract about 0.5, and J_Upper 3.
        ipt = Int(X / DX)
        fract = (X - ipt * DX) / DX
        J_Upper = ipt + 1
        ' Indices wrap around the table, so an index past NumAngleIncr becomes 1 and an index at
        ' or below zero becomes NumAngleIncr.
        If J_Upper > JctObj(JctIndex).JPump.NumAngleIncr Then
            J_Upper = 1
        ElseIf J_Upper <= 0 Then
            J_Upper = JctObj(JctIndex).JPump.NumAngleIncr
        End If
        ' J_Lower is the next point and J_Middle the previous one, and each wraps at its end of
        ' the table.
        J_Lower = J_Upper + 1
        Dim J_Middle As Integer = J_Upper - 1
        If J_Lower > JctObj(JctIndex).JPump.NumAngleIncr Then
            J_Lower = 1
        ElseIf J_Middle <= 0 Then
            J_Middle = JctObj(JctIndex).JPump.NumAngleIncr
        End If
        With JctObj(JctIndex).JPump

            If InterpType = 1 Then
                If UseLinear = 0 Then
                    ' This three-point quadratic passes through FH(J_Upper) at fract 0 and
                    ' FH(J_Lower) at fract 1. For example, J_Middle, J_Upper and J_Lower values of
                    ' 1, 2 and 4 at fract 0.5 give 2 + 0.25*(3 + 0.5) = 2.875.
                    PumpQuadValue = .FH(J_Upper) + 0.5 * fract * (.FH(J_Lower) - .FH(J_Middle) + fract * (.FH(J_Lower) + .FH(J_Middle) - 2 * .FH(J_Upper)))
                Else
                    PumpQuadValue = .FH(J_Upper) + fract * (.FH(J_Lower) - .FH(J_Upper))
                End If
            ElseIf InterpType = 2 Then
                ' Torque always uses the quadratic fit because UseLinear is not checked here. An
                ' InterpType other than 1 or 2 returns 0.
                PumpQuadValue = .FB(J_Upper) + 0.5 * fract * (.FB(J_Lower) - .FB(J_Middle) + fract * (.FB(J_Lower) + .FB(J_Middle) - 2 * .FB(J_Upper)))
            End If
        End With
    End Function

    ''' <summary>
    ''' Uses the same wrapped three-point or linear interpolation as PumpQuadValue, but on
    ''' caller-supplied FH and FB arrays sized by WH.NumDataPoints, and UseLinear applies to both. A
    ''' negative X rounds down, so X = -0.5*DX gives ipt -1, J_Upper wraps to the last point, and
    ''' fract is 0.5.
    ''' </summary>
    Friend Function TurbineQuadValue(ByRef JctIndex As Integer, ByRef X As Double, ByRef DX As Double, ByRef InterpType As Long, ByRef FH() As Double, ByRef FB() As Double, Optional ByVal UseLinear As Integer = 0) As Double
        '=========================================================
        'returns the Turbine value (Head, Torque) at Theta= X  for & given Dimensionless Head (FH() - related to q^2) or 
        'Torque (FB()) Curve [Inputs: q^2/n^2 (X); Output FH & FB]
        'DX is the increment of X values
        '=========================================================
        '
        'modified June 1993 to handle negative angles properly

        Dim ipt As Integer
        Dim fract As Double
        Dim J_Upper As Integer
        Dim J_Middle As Integer
        Dim J_Lower As Integer

        If (JctObj(JctIndex).JctType <> JctTypeEnum.Turbine) Then Exit Function
        ipt = Int(X / DX)
        fract = (X - ipt * DX) / DX
        J_Upper = ipt + 1
        If J_Upper > JctObj(JctIndex).JTurbine.WH.NumDataPoints Then
            J_Upper = 1
        ElseIf J_Upper <= 0 Then
            J_Upper = JctObj(JctIndex).JTurbine.WH.NumDataPoints
        End If
        J_Lower = J_Upper + 1
        J_Middle = J_Upper - 1
        If J_Lower > JctObj(JctIndex).JTurbine.WH.NumDataPoints Then
            J_Lower = 1
        ElseIf J_Middle <= 0 Then
            J_Middle = JctObj(JctIndex).JTurbine.WH.NumDataPoints
        End If
        With JctObj(JctIndex).JTurbine

            If InterpType = 1 Then
                If UseLinear = 0 Then
                    TurbineQuadValue = FH(J_Upper) + 0.5 * fract * (FH(J_Lower) - FH(J_Middle) + fract * (FH(J_Lower) + FH(J_Middle) - 2 * FH(J_Upper)))
                Else
                    TurbineQuadValue = FH(J_Upper) + fract * (FH(J_Lower) - FH(J_Upper))
                End If
            ElseIf InterpType = 2 Then
                If UseLinear = 0 Then
                    TurbineQuadValue = FB(J_Upper) + 0.5 * fract * (FB(J_Lower) - FB(J_Middle) + fract * (FB(J_Lower) + FB(J_Middle) - 2 * FB(J_Upper)))
                Else
                    TurbineQuadValue = FB(J_Upper) + fract * (FB(J_Lower) - FB(J_Upper))
                End If
            End If
        End With
    End Function

    ''' <summary>
    ''' Handles the pump boundary while vapor is present or forming. It tracks the vapor volume
    ''' VVSecNew in the last section of the upstream pipe and in section 0 of the downstream pipe,
    ''' and -1 marks a section with no vapor.
    ''' </summary>
    Private Sub PumpVaporCalculations(ByRef jct As Integer,
                                      ByRef alf As Single,
                                      ByRef Up_Pipe As Integer,
                                      ByRef Down_Pipe As Integer,
                                      ByRef cp As Double,
                                      ByRef CM As Double,
                                      ByRef BP As Double,
                                      ByRef BM As Double,
                                      ByRef CurrentTime As Single)

        Dim QPipeUpJct_VaporCalx As Double
        Dim VaporExistsAtJctOld As Boolean
        Dim VaporExistsAtJctNew As Boolean
        Dim PipeUp_Sect As Long
        Dim PipeDn_Sect As Long
        Dim Qp As Double
        Dim QM As Double
        Dim BPa As Double
        Dim BMa As Double
        Dim rho As Single
        Dim PressureNode_Last As Single
        Dim VaporExistsAtJctUpPipe As Boolean
        Dim VaporExistsAtJctDnPipe As Boolean
        Dim VaporCollapsedUpPipe As Boolean
        Dim VaporCollapsedDnPipe As Boolean

        '--------------------------------------------------
        'Pump-vapor calcs are complicated by the fact that the pressure at Point A in Pump calculations is not generally known to be
        'the stagnation head. The Pressure could be partially changed by the HGL Barrier routine, but it could be reversed due to
        'vapor formation. For now, this routine let's the Pressure at A and Z be what it is calculated to be.

        'It is possible that vapor can go from the pump and into the downstream piping through the vvSecNew variable in the PipeDn.
        '--------------------------------------------------

        'Need a flow between nodes equation at the vapor interface so that everything adds up which will start with the PipeDn:
        'This routine is largely copied from PipeVaporBoundary
        If (JctObj(jct).NumberOfPipes = 2) Then
            ' The upstream pipe is used only when the junction has two pipes. Otherwise Up_Pipe is
            ' set to 0, and the caller's variable changes too because it is passed ByRef.
            PipeUp_Sect = PipeObj(Up_Pipe).NSections
        Else
            Up_Pipe = 0
        End If
        PipeDn_Sect = 0
        ' Local copies of the characteristic coefficients are passed to every
        ' PumpFlowCalcKnownSpeed call in this routine.
        Qp = cp
        QM = CM
        BPa = BP
        BMa = BM
        rho = JctObj(jct).rho

        If (Not (VaporExistsAtJct(jct, 0, False))) Then
            If Not PressureLowerThanVaporPresAtJct(jct, 0) Then
                If (Up_Pipe <> 0) Then
                    With PipeObj(Up_Pipe)
                        ' There is no vapor now and the pressure is above vapor pressure, so both
                        ' sides are marked as having no vapor.
                        .VVSecNew(PipeUp_Sect) = -1.0#
                    End With
                End If
                If (Down_Pipe <> 0) Then
                    With PipeObj(Down_Pipe)
                        .VVSecNew(PipeDn_Sect) = -1.0#
                    End With
                End If
            Else
                ' The junction pressure is below vapor pressure, so each side is checked
                ' separately for static pressure below vp(1).
                VaporExistsAtJctUpPipe = False
                VaporExistsAtJctDnPipe = False
                If (Up_Pipe <> 0) Then
                    With PipeObj(Up_Pipe)
                        If (GetStaticPressure(Up_Pipe, PipeUp_Sect, .vp(1), False) < .vp(1)) Then VaporExistsAtJctUpPipe = True
                    End With
                End If
                With PipeObj(Down_Pipe)
                    If (GetStaticPressure(Down_Pipe, PipeDn_Sect, .vp(1), False) < .vp(1)) Then VaporExistsAtJctDnPipe = True
                End With
                If VaporExistsAtJctUpPipe And VaporExistsAtJctDnPipe Then
                    ' With cavities on both sides of the pump, no flow passes through it.
                    QPipeUpJct_VaporCalx = 0.0#
                Else
                    'Calculate The new q using the iterative solution
                    If (JctObj(jct).JPump.IntegralCheckValve) Then
                        ' PressureNode_Last is set only with an integral check valve. A submerged
                        ' pump measures it from SubmergedPressureSolver; otherwise it is the
                        ' upstream minus the downstream stagnation pressure. Without a check valve
                        ' it stays 0.
                        If (JctObj(jct).JPump.SubmergedPump <> 0) Then
                            PressureNode_Last = JctObj(jct).JPump.SubmergedPressureSolver - PipeObj(Down_Pipe).PStagSecNew(PipeDn_Sect)
                        Else
                            PressureNode_Last = PipeObj(Up_Pipe).PStagSecNew(PipeUp_Sect) - PipeObj(Down_Pipe).PStagSecNew(PipeDn_Sect)
                        End If
                    End If
                    QPipeUpJct_VaporCalx = PumpFlowCalcKnownSpeed(jct, Qp, QM, BPa, BMa, alf, CurrentTime, True, PressureNode_Last)
                End If
                If (Up_Pipe <> 0) Then
                    With PipeObj(Up_Pipe)
                        ' A side that starts to cavitate takes the pump flow on its pump face. Its
                        ' other face gets the flow found at vapor pressure, its pressure is held
                        ' at vapor stagnation pressure, and its first vapor volume is a
                        ' trapezoidal sum over DeltaTime starting from zero.
                        If (GetStaticPressure(Up_Pipe, PipeUp_Sect, .vp(1), False) < .vp(1)) Then
                            .FlowDnSecNew(PipeUp_Sect) = QPipeUpJct_VaporCalx
                            .FlowUpSecNew(PipeUp_Sect) = MP(.vp(1), Up_Pipe, PipeUp_Sect, True, 0.0#)
                            .PStagSecNew(PipeUp_Sect) = GetStagnationPressure(.vp(1), Up_Pipe, PipeUp_Sect)
                            .VVSecNew(PipeUp_Sect) = (0.5 * DeltaTime) * SumVol(.FlowUpSecOld(PipeUp_Sect), .FlowUpSecNew(PipeUp_Sect), .FlowDnSecOld(PipeUp_Sect), .FlowDnSecNew(PipeUp_Sect), rho)
                        End If
                    End With
                End If
                With PipeObj(Down_Pipe)
                    If (GetStaticPressure(Down_Pipe, PipeDn_Sect, .vp(1), False) < .vp(1)) Then
                        .FlowUpSecNew(PipeDn_Sect) = QPipeUpJct_VaporCalx
                        .FlowDnSecNew(PipeDn_Sect) = MM(.vp(1), Down_Pipe, PipeDn_Sect, True, 0.0#)
                        .PStagSecNew(PipeDn_Sect) = GetStagnationPressure(.vp(1), Down_Pipe, PipeDn_Sect)
                        .VVSecNew(PipeDn_Sect) = (0.5 * DeltaTime) * SumVol(.FlowUpSecOld(PipeDn_Sect), .FlowUpSecNew(PipeDn_Sect), .FlowDnSecOld(PipeDn_Sect), .FlowDnSecNew(PipeDn_Sect), rho)
                    End If
                End With

            End If

        Else 'Put temp values to test of the state of flow change at nodes after the vapor-liquid interface comes together. 
            VaporExistsAtJctUpPipe = False
            VaporExistsAtJctDnPipe = False
            ' A side counts as newly cavitating only if it had no vapor volume in the previous
            ' step.
            VaporExistsAtJctOld = False

            If (Up_Pipe <> 0) Then
                VaporExistsAtJctOld = PipeObj(Up_Pipe).VVSecOld(PipeUp_Sect, False) > 0.0#
            End If
            VaporExistsAtJctNew = PipeObj(Down_Pipe).VVSecOld(PipeDn_Sect, False) > 0.0#
            If (Up_Pipe <> 0) Then
                With PipeObj(Up_Pipe)
                    If (GetStaticPressure(Up_Pipe, PipeUp_Sect, .vp(1), False) < .vp(1) And Not VaporExistsAtJctOld) Then VaporExistsAtJctUpPipe = True
                End With
            End If
            With PipeObj(Down_Pipe)
                If (GetStaticPressure(Down_Pipe, PipeDn_Sect, .vp(1), False) < .vp(1) And Not VaporExistsAtJctNew) Then VaporExistsAtJctDnPipe = True
            End With

            If (Up_Pipe <> 0) Then
                With PipeObj(Up_Pipe)
                    ' While a side has vapor, its pressure stays at vapor pressure and its outer
                    ' flow comes from MP or MM.
                    If (VaporExistsAtJctUpPipe Or VaporExistsAtJctOld) Then
                        .FlowUpSecNew(PipeUp_Sect) = MP(.vp(1), Up_Pipe, PipeUp_Sect, True, 0.0#)
                        .PStagSecNew(PipeUp_Sect) = GetStagnationPressure(.vp(1), Up_Pipe, PipeUp_Sect)
                    End If
                End With
            End If

            With PipeObj(Down_Pipe)
                If (VaporExistsAtJctDnPipe Or VaporExistsAtJctNew) Then
                    .FlowDnSecNew(PipeDn_Sect) = MM(.vp(1), Down_Pipe, PipeDn_Sect, True, 0.0#)
                    .PStagSecNew(PipeDn_Sect) = GetStagnationPressure(.vp(1), Down_Pipe, PipeDn_Sect)
                End If
            End With

            'PUMP CALCULATIONS

            If (JctObj(jct).JPump.IntegralCheckValve) Then
                If (JctObj(jct).JPump.SubmergedPump <> 0) Then
                    PressureNode_Last = JctObj(jct).JPump.SubmergedPressureSolver - PipeObj(Down_Pipe).PStagSecNew(PipeDn_Sect)
                Else
                    PressureNode_Last = PipeObj(Up_Pipe).PStagSecNew(PipeUp_Sect) - PipeObj(Down_Pipe).PStagSecNew(PipeDn_Sect)
                End If
            End If

            ' The pump flow is found with the vapor-side pressures already fixed, and it is then
            ' set on both pump faces.
            QPipeUpJct_VaporCalx = PumpFlowCalcKnownSpeed(jct, Qp, QM, BPa, BMa, alf, CurrentTime, True, PressureNode_Last)

            If Up_Pipe <> 0 Then
                PipeObj(Up_Pipe).FlowDnSecNew(PipeUp_Sect) = QPipeUpJct_VaporCalx
            End If
            PipeObj(Down_Pipe).FlowUpSecNew(PipeDn_Sect) = QPipeUpJct_VaporCalx

            'GET THE VAPOR COLUMN LENGTHS TO AGREE AT THE PIPE-JUNCTION INTERFACE:
            If (VaporExistsAtJctOld Or VaporExistsAtJctUpPipe) Then
                If (Up_Pipe <> 0) Then
                    With PipeObj(Up_Pipe)
                        ' The vapor volume grows from its previous value by the trapezoidal net
                        ' inflow over the step.
                        .VVSecNew(PipeUp_Sect) = .VVSecOld(PipeUp_Sect, True) + (0.5 * DeltaTime) * SumVol(.FlowUpSecOld(PipeUp_Sect), .FlowUpSecNew(PipeUp_Sect), .FlowDnSecOld(PipeUp_Sect), .FlowDnSecNew(PipeUp_Sect), rho)
                    End With
                End If
            End If
            If (VaporExistsAtJctNew Or VaporExistsAtJctDnPipe) Then
                With PipeObj(Down_Pipe)
                    .VVSecNew(PipeDn_Sect) = .VVSecOld(PipeDn_Sect, True) + (0.5 * DeltaTime) * SumVol(.FlowUpSecOld(PipeDn_Sect), .FlowUpSecNew(PipeDn_Sect), .FlowDnSecOld(PipeDn_Sect), .FlowDnSecNew(PipeDn_Sect), rho)
                End With
            End If

            VaporCollapsedUpPipe = False
            VaporCollapsedDnPipe = False
            If (Up_Pipe <> 0) Then
                With PipeObj(Up_Pipe)
                    ' Only a cavity that existed in the previous step is marked collapsed when its
                    ' volume reaches zero or below.
                    If (.VVSecNew(PipeUp_Sect) <= 0.0# And VaporExistsAtJctOld) Then
                        VaporCollapsedUpPipe = True
                        .VVSecNew(PipeUp_Sect) = -1.0#
                    End If
                End With
            End If
            With PipeObj(Down_Pipe)
                If (.VVSecNew(PipeDn_Sect) <= 0.0# And VaporExistsAtJctNew) Then
                    VaporCollapsedDnPipe = True
                    .VVSecNew(PipeDn_Sect) = -1.0#
                End If
            End With

            ' After a collapse the pressure is no longer held at vapor pressure, so the pump flow
            ' is computed again from the updated stagnation pressures.
            If (VaporCollapsedUpPipe Or VaporCollapsedDnPipe) Then
                If (JctObj(jct).JPump.IntegralCheckValve) Then
                    If (JctObj(jct).JPump.SubmergedPump <> 0) Then
                        PressureNode_Last = JctObj(jct).JPump.SubmergedPressureSolver - PipeObj(Down_Pipe).PStagSecNew(PipeDn_Sect)
                    Else
                        PressureNode_Last = PipeObj(Up_Pipe).PStagSecNew(PipeUp_Sect) - PipeObj(Down_Pipe).PStagSecNew(PipeDn_Sect)
                    End If
                End If
                QPipeUpJct_VaporCalx = PumpFlowCalcKnownSpeed(jct, Qp, QM, BPa, BMa, alf, CurrentTime, True, PressureNode_Last)
                If Up_Pipe <> 0 And VaporCollapsedUpPipe Then
                    With PipeObj(Up_Pipe)
                        ' A collapsed section carries one flow on both faces. Its pressure comes
                        ' from PP, and it is clamped back to vapor stagnation pressure if the
                        ' static pressure is still below vp(1).
                        .FlowDnSecNew(PipeUp_Sect) = QPipeUpJct_VaporCalx
                        .FlowUpSecNew(PipeUp_Sect) = QPipeUpJct_VaporCalx
                        .PStagSecNew(PipeUp_Sect) = PP(QPipeUpJct_VaporCalx, Up_Pipe, PipeUp_Sect)
                        If (GetStaticPressure(Up_Pipe, PipeUp_Sect, .vp(1), False) < .vp(1)) Then
                            .PStagSecNew(PipeUp_Sect) = GetStagnationPressure(.vp(1), Up_Pipe, PipeUp_Sect)
                        End If
                    End With
                End If
                If (VaporCollapsedDnPipe) Then
                    With PipeObj(Down_Pipe)
                        .FlowDnSecNew(PipeDn_Sect) = QPipeUpJct_VaporCalx
                        .FlowUpSecNew(PipeDn_Sect) = QPipeUpJct_VaporCalx
                        ' The downstream collapse follows the same rule, with PM giving the
                        ' pressure from the pump flow.
                        .PStagSecNew(PipeDn_Sect) = PM(QPipeUpJct_VaporCalx, Down_Pipe, PipeDn_Sect)
                        If (GetStaticPressure(Down_Pipe, PipeDn_Sect, .vp(1), False) < .vp(1)) Then
                            .PStagSecNew(PipeDn_Sect) = GetStagnationPressure(.vp(1), Down_Pipe, PipeDn_Sect)
                        End If
                    End With
                End If
            End If
        End If
    End Sub

End Module
