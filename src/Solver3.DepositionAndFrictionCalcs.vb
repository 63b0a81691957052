' Checks solved pipes and junctions for slurry and non-Newtonian validity conditions and posts
' warnings through MessageManager, and supplies the friction-factor and Hedstrom-number routines
' used by the solver. The check routines walk PipeObj or JctObj from index 1 to the maximum index.
' They skip closed or solids-free pipes and pick the viscosity model from SystemData in
' constant-property runs or from each pipe in variable-property runs. Each warning carries a list
' of preformatted strings converted into the user's preferred units. The friction routines are
' iterative: Bingham uses fixed-point iteration, Herschel-Bulkley uses a bracketed Newton solver
' with one retry on a lower bracket, and power law uses a smooth blend of laminar and turbulent
' terms. Any of the iterative routines that fails to converge sets the shared SolverError flag but
' still returns its last estimate.
Option Strict Off
Option Explicit On

Imports AFT.clsSolidsProperties
Imports CodeBase.Fluid_Mod

Partial Module Solver3

    'Check for deposition velocity violations pipe velocity or slurry transport velocity
    Friend Sub CheckDepositionVelocity()
        Dim i As Integer
        Dim tvel As Single
        Dim vs As Single
        Dim velstring As String
        Dim velstring2 As String
        Dim convertfactor As Single

        Dim thisPipe As Pipe_Cls
        Dim ViscositySelect As viscModelConsts
        ' With constant properties the model is read once here; with variable properties it is
        ' overwritten per pipe inside the loop, so the test below always sees the current pipe's
        ' model.
        If SystemData.VariableProperties = constantEnum.Constant Then
            ViscositySelect = SystemData.ViscosityData.aes
        End If
        Dim m_List As List(Of String)

        ' Steady runs compute the check here from final pipe results, while transient runs only
        ' report flags and values recorded on each pipe during the transient calculation.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            For i = 1 To MaxPipeIndex
                thisPipe = PipeObj(i)
                If SystemData.VariableProperties = constantEnum.Variable Then
                    ViscositySelect = thisPipe.ViscosityData.aes
                End If
                ' Only pipes whose fluid has at least one solid, that are not closed (empty
                ' PipeClosedBy) and that carry nonzero flow are tested; the rest produce no
                ' message.
                If SystemData.ProjectFluid(thisPipe.FluidIndex).NumSolidsAdded >= 1 And thisPipe.PipeClosedBy = "" And Math.Abs(thisPipe.OutputFlowPipe) > 0 Then
                    ' Velocity is mass flow divided by density times area, taken as a magnitude so
                    ' reverse flow is tested the same way. For example, flow 100 through area 0.5
                    ' at rho 62.4 gives tvel = 100 / 31.2 ≈ 3.21.
                    tvel = Math.Abs(thisPipe.OutputFlowPipe / (thisPipe.Area(diaChangeEnum.diaSolverReduced) * thisPipe.rho))
                    ' Both settling-velocity sources are multiplied by 3.28084, the metres-to-feet
                    ' factor, so vs is in ft/s like tvel before the comparison.
                    If ViscositySelect = viscModelConsts.viscFourComponentModel Then
                        vs = Get4CMMaxSettlingVelocity(i, -1) * 3.28084
                    Else
                        vs = thisPipe.SLROutput_Vsm50 * 3.28084
                    End If


                    ' The comparison is strict and is done in ft/s before any unit conversion, so
                    ' the result does not depend on the user's display units.
                    If tvel < vs Then


                        ' Both velocities get the same factor only after the test, and only to
                        ' build readable message text.
                        convertfactor = Convert_From_FPS(ParameterData.PreferredUnits(ParameterEnum.VelocityInd))
                        tvel = tvel * convertfactor
                        velstring = FormattedNumber(tvel, tvel, tvel, OutputData.Digits) + " " + ParameterData.PreferredUnits(ParameterEnum.VelocityInd)
                        vs = vs * convertfactor
                        velstring2 = FormattedNumber(vs, vs, vs, OutputData.Digits) + " " + ParameterData.PreferredUnits(ParameterEnum.VelocityInd)



                        ' The message arguments are ordered pipe label, pipe velocity, then
                        ' deposition velocity.
                        m_List = New List(Of String)
                        m_List.Add(thisPipe.NumberAndName(False, 1, True))
                        m_List.Add(velstring)
                        m_List.Add(velstring2)
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeVelocityBelowDeposition, m_List, thisPipe.Number, False)

                    End If
                End If
                thisPipe = Nothing
            Next i
        ElseIf FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then


            For i = 1 To MaxPipeIndex
                Dim thisPipe2 As Pipe_Cls
                thisPipe2 = PipeObj(i)

                ' The transient flag and its stored velocities and time are in ft/s and seconds.
                ' This is why Convert_From_FPS and Convert_From_seconds are applied before
                ' formatting.
                If thisPipe2.TransWarnFlag_DepositionVelocityViolated Then

                    convertfactor = Convert_From_FPS(ParameterData.PreferredUnits(ParameterEnum.VelocityInd))
                    tvel = thisPipe2.TransWarnFlag_DepositionVelocityViolatedVmValue * convertfactor
                    velstring = FormattedNumber(tvel, tvel, tvel, OutputData.Digits) + " " + ParameterData.PreferredUnits(ParameterEnum.VelocityInd)
                    vs = thisPipe2.TransWarnFlag_DepositionVelocityViolatedVsmValue * convertfactor
                    velstring2 = FormattedNumber(vs, vs, vs, OutputData.Digits) + " " + ParameterData.PreferredUnits(ParameterEnum.VelocityInd)

                    ' convertfactor and tvel are reused here for the time value, so the velocity
                    ' strings must be built first.
                    convertfactor = Convert_From_seconds(ParameterData.PreferredUnits(ParameterEnum.timeinddataoutput))
                    tvel = thisPipe2.TransWarnFlag_DepositionVelocityViolatedTime * convertfactor
                    Dim timestring As String
                    timestring = FormattedNumber(tvel, tvel, tvel, OutputData.Digits) + " " + ParameterData.PreferredUnits(ParameterEnum.timeinddataoutput)

                    Dim m_List3 As New List(Of String)
                    m_List3.Add(thisPipe2.NumberAndName(False, 1, True))
                    m_List3.Add(velstring)
                    m_List3.Add(velstring2)
                    ' The transient message carries a fourth argument, the time of the violation,
                    ' after the two velocities.
                    m_List3.Add(timestring)
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeVelocityBelowDeposition, m_List3, thisPipe2.Number, True)

                End If
                thisPipe2 = Nothing

            Next
        End If

    End Sub
    'Check for Wasp and Durand validity conditions
    Friend Sub CheckWaspDurandValidityConditions()

        'Exit if not using a Wasp or Durand model
        If SystemData.VariableProperties = constantEnum.Constant AndAlso Not SystemData.ViscosityData.aes = viscModelConsts.viscWASPMethod Then Exit Sub

        ' Cv and Cvw95 hold slurry concentration outputs, while nomtheta, theta2 and theta3
        ' receive segment angles from GetPipeAngleValues.
        Dim i As Integer, Cv As Single, Cvw95 As Single, slopetheta As Single, nomtheta As Single, theta2 As Single, theta3 As Single
        Dim Cvs As String, Cvws95 As String, angle As String
        Dim PipeViscModel As viscModelConsts

        For i = 1 To MaxPipeIndex

            Dim thisPipe = PipeObj(i)
            ' The early exit above only covers constant-property runs, so in variable-property
            ' runs the model is checked pipe by pipe here and non-WASP pipes are skipped.
            If SystemData.VariableProperties = constantEnum.Variable Then
                PipeViscModel = thisPipe.ViscosityData.aes
            Else
                PipeViscModel = SystemData.ViscosityData.aes
            End If

            If Not PipeViscModel = viscModelConsts.viscWASPMethod Then Continue For

            'Check for flow in pipe and no slurry transport velocity
            If SystemData.ProjectFluid(thisPipe.FluidIndex).NumSolidsAdded >= 1 And thisPipe.PipeClosedBy = "" And Math.Abs(thisPipe.OutputFlowPipe) > 0 Then
                Cv = thisPipe.SLROutput_C_CA
                Cvw95 = thisPipe.SLROutput_C_CA95

                ' Concentration bands: above 0.8 is tested against the homogeneous limits, below
                ' 0.1 gives the below-heterogeneous message, and values from 0.1 to 0.8 post no
                ' concentration message. For example, Cv 0.85 with Cvw95 0.6 under LiuDezhong
                ' gives the homogeneous-range message with both values.
                If Cv > 0.8 Then
                    ' Check ranges for transitional upper limit
                    If Cvw95 > 0.5 And SystemData.ProjectFluid(thisPipe.FluidIndex).SedimentationVelocityModel = WaspSedimentationVelocityModel.LiuDezhong Then
                        Cvs = FormattedNumber(Cv, Cv, Cv, OutputData.Digits)
                        Cvws95 = FormattedNumber(Cvw95, Cvw95, Cvw95, OutputData.Digits)
                        Dim m_List As New List(Of String)
                        m_List.Add(thisPipe.NumberAndName(False, 1, True))
                        m_List.Add(Cvs)
                        m_List.Add(Cvws95)
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.WaspDurandLiuDezhongHomogeneousRange, m_List, thisPipe.Number, False)
                    ElseIf SystemData.ProjectFluid(thisPipe.FluidIndex).SedimentationVelocityModel <> 0 Then
                        Cvs = FormattedNumber(Cv, Cv, Cv, OutputData.Digits)
                        Dim m_List As New List(Of String)
                        m_List.Add(thisPipe.NumberAndName(False, 1, True))
                        m_List.Add(Cvs)
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.WaspDurandPseudoHomogeneousRange, m_List, thisPipe.Number, False)
                    End If

                ElseIf Cv < 0.1 Then
                    Cvs = FormattedNumber(Cv, Cv, Cv, OutputData.Digits)
                    Dim m_List As New List(Of String)
                    m_List.Add(thisPipe.NumberAndName(False, 1, True))
                    m_List.Add(Cvs)
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.WaspDurandBelowHeterogeneousRange, m_List, thisPipe.Number, False)
                End If

                'Check slope angle in sections of pipe - condition on pipe shape more restrictive
                For j As Integer = 1 To thisPipe.NumLengthSegments
                    thisPipe.GetPipeAngleValues(j, nomtheta, theta2, theta3)
                    If Math.Abs(nomtheta) >= 8 And Math.Abs(nomtheta) < 18 Then
                        ' The angle is scaled to the preferred angle unit only for the message
                        ' text, after the band test.
                        slopetheta = Convert_From_DegreesAngle(ParameterData.PreferredUnits(ParameterEnum.Angleminsdegrees))
                        nomtheta = nomtheta * slopetheta
                        angle = FormattedNumber(nomtheta, nomtheta, nomtheta, OutputData.Digits) + " " + ParameterData.PreferredUnits(ParameterEnum.Angleminsdegrees)
                        Dim m_List As New List(Of String)
                        m_List.Add(thisPipe.NumberAndName(False, 1, True))
                        m_List.Add(angle)


                        ' A multi-segment pipe reports once, on its first segment in a band, with
                        ' the intermediate-elevations message, and Exit For stops checking its
                        ' other segments.
                        If thisPipe.NumLengthSegments = 1 Then
                            MessageManager.addMessage(MessageMgr.messageTypeEnum.WaspDurandAngleLimitationSmall, m_List, thisPipe.Number, False)
                        Else
                            MessageManager.addMessage(MessageMgr.messageTypeEnum.WaspDurandAngleLimitationSmallIntermediateElevations, m_List, thisPipe.Number, False)
                            Exit For
                        End If
                    ElseIf Math.Abs(nomtheta) >= 18 Then
                        slopetheta = Convert_From_DegreesAngle(ParameterData.PreferredUnits(ParameterEnum.Angleminsdegrees))
                        nomtheta = nomtheta * slopetheta
                        angle = FormattedNumber(nomtheta, nomtheta, nomtheta, OutputData.Digits) + " " + ParameterData.PreferredUnits(ParameterEnum.Angleminsdegrees)
                        Dim m_List As New List(Of String)
                        m_List.Add(thisPipe.NumberAndName(False, 1, True))
                        m_List.Add(angle)


                        If thisPipe.NumLengthSegments = 1 Then
                            MessageManager.addMessage(MessageMgr.messageTypeEnum.WaspDurandAngleLimitationMedium, m_List, thisPipe.Number, False)
                        Else
                            MessageManager.addMessage(MessageMgr.messageTypeEnum.WaspDurandAngleLimitationMediumIntermediateElevations, m_List, thisPipe.Number, False)
                            Exit For
                        End If
                    End If
                Next
            End If
            thisPipe = Nothing
        Next i
    End Sub

    Friend Function SSLVsmEstimate(ByVal PipeIndex As Integer) As Single
        ' Purpose  : Estimate settling velocity based on laminar formula, large distance
        '            from walls formula.  This estimate is used during the solution process.
        '            Estimate will only be "accepted" if it passes "real" solution checks.
        ' Inputs   : PipeIndex, index to pipe
        ' Outputs  : SSLVsmEstimate, settling velocity estimate (fps)
        ' *********************************************************************
        Dim vsm As Single
        Dim temp As Single
        Dim f As Single
        Dim RoughnessTemp As Single
        Dim PipeViscModel As viscModelConsts
        Dim thispipe As Pipe_Cls
        thispipe = PipeObj(PipeIndex)
        'Default
        SSLVsmEstimate = 0

        'Return nothing if there are no solids in the fluid
        If SystemData.ProjectFluid(thispipe.FluidIndex).SolidVolFraction <= 0 Or SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).NumSolidsAdded = 0 Then
            Exit Function

            'Use user vsm values if given
        ElseIf SystemData.ProjectFluid(thispipe.FluidIndex).VsmValue > 0 And UnitsExist(SystemData.ProjectFluid(thispipe.FluidIndex).VsmUnits) Then
            SSLVsmEstimate = SystemData.ProjectFluid(thispipe.FluidIndex).VsmValue * Convert_to_FPS(SystemData.ProjectFluid(thispipe.FluidIndex).VsmUnits)

            'Estimate vsm values
        Else
            If SystemData.VariableProperties = constantEnum.Constant Then
                PipeViscModel = SystemData.ViscosityData.aes
            Else
                PipeViscModel = thispipe.ViscosityData.aes
            End If

            'Get fdarcy - value is kept here.  Value is NOT overwritten.
            If thispipe.RoughnessTypeSelect(diaChangeEnum.diaSolver) = FrictionMethods.fPreDefined Then
                RoughnessTemp = thispipe.DesignFactor(diaChangeEnum.diaSolver) * thispipe.RoughnessSelect(diaChangeEnum.diaSolver)
            Else
                If Workspace_Mod.SlurryMode() = slurrymodeEnum.slurrymodeSettling Then

                    'Assume a turbulent velocity to determine roughness
                    Dim nomvel As Double = 10 * thispipe.rho * thispipe.Area(diaChangeEnum.diaSolverReduced)
                    RoughnessTemp = f_factor(PipeIndex, nomvel, -1, True, -1, False, -1)
                Else
                    RoughnessTemp = thispipe.RoughnessSelect(diaChangeEnum.diaSolver)
                End If
            End If

            ' The large-distance-from-wall form is used only for the Wilson-Addie-Clift model with
            ' a positive d50 below 0.15. All other cases use the (0.018 / RoughnessTemp)^0.13
            ' multiplier.
            If thispipe.SLROutput_d50 > 0 And PipeViscModel = viscModelConsts.viscWilsonAddieClift Then
                If thispipe.SLROutput_d50 < 0.15 Then
                    'Large distance from wall correction
                    f = thispipe.SLROutput_d50 / (thispipe.IDMeters * 1000 * thispipe.SLROutput_Cd50)
                    ' Worked example: d50 0.1, ID 0.1 m and Cd50 1 give f = 0.1 / (0.1 * 1000 * 1)
                    ' = 0.001, so temp = 2 + 0.3 * (-3) = 1.1.
                    temp = 2 + 0.3 * CommonNumbers.log10(f)
                    ' 19.62 is 2g in m/s², so vsm comes out in m/s. For example, temp 1.1, ID 0.2,
                    ' Sm - Sf = 0.3 and solids fraction 0.2 give 1.1 * sqrt(5.886) ≈ 2.67 m/s.
                    vsm = temp * CommonNumbers.Sqrt(19.62 * thispipe.IDMeters * (thispipe.SLROutput_Sm - thispipe.SLROutput_Sf) / SystemData.ProjectFluid(thispipe.FluidIndex).SolidVolFraction)
                Else
                    ' When RoughnessTemp equals 0.018 this multiplier is exactly 1, and smaller
                    ' values raise it slowly because of the 0.13 power.
                    temp = (0.018 / RoughnessTemp) ^ 0.13
                    vsm = temp * CommonNumbers.Sqrt(19.62 * thispipe.IDMeters * (thispipe.SLROutput_Sm - thispipe.SLROutput_Sf) / SystemData.ProjectFluid(thispipe.FluidIndex).SolidVolFraction)
                End If
            Else
                temp = (0.018 / RoughnessTemp) ^ 0.13
                vsm = temp * CommonNumbers.Sqrt(19.62 * thispipe.IDMeters * (thispipe.SLROutput_Sm - thispipe.SLROutput_Sf) / SystemData.ProjectFluid(thispipe.FluidIndex).SolidVolFraction)
            End If

            ' temp goes negative when f is below about 2.15e-7 (log10 below -6.67), and this clamp
            ' keeps the estimate at zero instead.
            If vsm < 0 Then vsm = 0

            ' Converts m/s to ft/s to match the documented fps output, so 2.67 m/s becomes about
            ' 8.76 ft/s.
            SSLVsmEstimate = vsm * 3.28084
        End If
        thispipe = Nothing
    End Function

    Friend Sub CheckVariableDensityUse()
        ' The check only applies with variable properties, because constant properties give one
        ' density everywhere.
        If SystemData.VariableProperties = constantEnum.Constant Then Exit Sub

        Dim i As Integer, j As Integer, fluidInd As Integer, dens As Single, densOkay As Boolean, fluidOkay As Boolean
        Dim fluidname As String
        Dim densokaynum As Boolean


        Dim densityMessageAdded As Boolean = False

        ' For each junction, the first open connected pipe sets the reference density and fluid
        ' name, and each later open pipe is compared against it. Closed pipes are ignored, so a
        ' junction needs at least two open pipes to be flagged.
        For i = 1 To MaxJctIndex
            densOkay = False
            fluidOkay = True
            densokaynum = False
            Dim thisJct As JunctionCommon = JctObj(i)
            For j = 1 To thisJct.NumberOfPipes
                If String.IsNullOrEmpty(PipeObj(thisJct.PipeIndex(j)).PipeClosedBy) Then
                    If Not densokaynum Then
                        dens = PipeObj(thisJct.PipeIndex(j)).rho
                        fluidname = PipeObj(thisJct.PipeIndex(j)).FluidName
                        densokaynum = True
                    Else
                        If densokaynum Then
                            ' Here densOkay = True means a density change was found that should be
                            ' reported; it is not a pass result.
                            If Not NearRealNumbers(dens, PipeObj(thisJct.PipeIndex(j)).rho, 0.99999) Then densOkay = True
                            If fluidname <> PipeObj(thisJct.PipeIndex(j)).FluidName Then fluidOkay = False
                        End If
                    End If
                End If
            Next

            ' Surge tanks are never reported, and pumps are reported only when their connected
            ' fluids differ by name.
            If thisJct.JctType = JunctionType.jctSurgeTank Then
                densOkay = False
            ElseIf thisJct.JctType = JunctionType.jctPump And fluidOkay = True Then
                densOkay = False
            End If
            If densOkay Then
                Dim m_List As New List(Of String)

                m_List.Add(thisJct.NumberAndName(False, 1, True))
                MessageManager.addMessage(MessageMgr.messageTypeEnum.JctDensityChange, m_List, thisJct.Number, False)
                densityMessageAdded = True
            End If
            thisJct = Nothing
        Next

        ' After all junctions, one application-level message is added if any junction was flagged;
        ' it uses -1 because it belongs to no single object.
        If densityMessageAdded Then
            Dim m_List2 As New List(Of String)

            m_List2.Add(AFTAppName)
            MessageManager.addMessage(MessageMgr.messageTypeEnum.AppPerformsMassBalance, m_List2, -1, False)
        End If

    End Sub

    '---------------------------------------------------------------------------
    ' *********************************************************************
    '   Purpose:       Calculation of the Bingham friction factor.
    '   Inputs:        NRe - Bingham Reynolds number
    '                  NHe - Hedstrom number
    '   Outputs:       fBinghamPlasticCalc (as the return value) - Bingham friction
    '               factor.
    ' *********************************************************************

    Friend Function fBinghamPlasticCalc(ByVal NRe As Double, ByVal NHe As Double) As Single


        Dim fOld_Renamed As Double
        Dim f As Double
        Dim sqrtfB As Double
        Dim Convergence As Single
        Dim constC As Double
        Dim FracError As Single
        Dim Iteration As Long
        Dim IterationLimit As Long
        Dim BinghamResult As Double

        ' The loop stops once the error is below 1e-6 or after 10000 iterations, whichever comes
        ' first.
        Convergence = 10 ^ (-6) '1.0D-06
        FracError = 1.0#
        IterationLimit = 10000
        Iteration = 0
        'N.B. Change this to 30000 to work like FM v3.5.
        fOld_Renamed = 0.0#

        ' The starting guess drops the He^4 term. It is then refined by fixed-point iteration on f
        ' = 16/Re [1 + He/(6 Re) - He^4 / (3 f^3 Re^7)]. For example, with He = 0 and Re = 1000, f
        ' = 0.016 and the first iteration gives zero error.
        f = (16.0# / NRe) * (1.0# + 1.0# / 6.0# * (NHe / NRe))
        While Not (FracError < Convergence Or Iteration > IterationLimit)
            Iteration = Iteration + 1
            fOld_Renamed = f
            f = (16.0# / NRe) * (1.0# + 1.0# / 6.0# * (NHe / NRe) - 1.0# / 3.0# * (NHe ^ 4.0# / (fOld_Renamed ^ 3.0# * NRe ^ 7.0#)))
            ' Values above 1 use relative change and smaller ones use absolute change, so the 1e-6
            ' tolerance is not over-strict for large friction factors.
            If fOld_Renamed > 1 Then    'Reduces bias in convergence tolerance with changing magnitude of the value
                FracError = Math.Abs((f - fOld_Renamed) / fOld_Renamed)
            Else
                FracError = Math.Abs(f - fOld_Renamed)
            End If

        End While
        ' SolverError is set only if the cap was exceeded and the error is still above ten times
        ' the tolerance. In every case the last f is used.
        If Iteration > IterationLimit Then
            If FracError > Convergence * 10 Then
                SolverError = SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
            End If
        End If

        ' Multiplying by 4 turns the Fanning value into a Darcy value; this laminar part is then
        ' blended with a turbulent term.
        sqrtfB = f * 4.0#
        Dim sqrtf, e As Double
        'N.B. In FM 3.6 The laminar upper Reynolds number 'NReB1' was replaced by a fixed value of 2000, which avoids a discntinuity in hte friction factor vs. Reynolds number graph.
        e = -1.47 * (1.0# + 0.146 * Math.Exp(-0.000029 * NHe))
        constC = 4.0# * 10 ^ e / NRe ^ 0.193
        sqrtf = 1.7 + 40000.0# / NRe
        ' When the turbulent share is under 0.1%, the laminar value is used directly and the
        ' large-exponent power is skipped. For example, constC 0.001 with sqrtfB 2 gives a share
        ' of 0.0005.
        If constC / (sqrtfB + constC) < 0.001 Then
            BinghamResult = sqrtfB
        Else
            ' A Double overflow gives Infinity rather than an exception, so both the Infinity
            ' check and the Catch fall back to the laminar value.
            Err.Clear()
            Try
                BinghamResult = (sqrtfB ^ sqrtf + constC ^ sqrtf) ^ (1.0# / sqrtf)
                If Double.IsInfinity(BinghamResult) Then 'Errors are just tossed in V10.  Just set to a default condition
                    BinghamResult = sqrtfB
                End If
            Catch ex As Exception
                BinghamResult = sqrtfB
            End Try

        End If

        fBinghamPlasticCalc = BinghamResult
    End Function

    '---------------------------------------------------------------------------
    ' *********************************************************************
    '    Purpose:       Calculation of the power-law friction factor.
    '    Inputs:       NRePL is Laminar Reynolds number with no yield strength
    '                  consideration.
    ' *********************************************************************

    Friend Function fPowerLawCalc(ByVal NRePL As Single, ByVal n As Single) As Single
        Dim fLam As Single
        Dim fTurb As Single
        Dim fTrans As Single
        Dim Exponent1 As Single
        Dim Rc_Local As Single
        ' fLam is the laminar Darcy value. The critical Reynolds number rises as n falls below 1:
        ' n = 1 gives 2100 and n = 0.6 gives 2450.
        fLam = 64 / NRePL
        fTurb = 4.0# * (0.0682 * n ^ -0.5) / NRePL ^ (1.0# / (1.87 + 2.39 * n))
        fTrans = 0.000716 * Math.Exp(-5.24 * n) * NRePL ^ (0.414 + 0.757 * n)
        Rc_Local = 2100 + 875 * (1 - n)

        Exponent1 = NRePL - Rc_Local
        ' More than 500 below critical, the turbulent weight 1/(1 + 4^500) is negligible, so the
        ' pure laminar value is returned.
        If Exponent1 < -500.0# Then
            fPowerLawCalc = fLam
        Else
            Dim f As Single
            ' This logistic weight is 0.5 at the critical Reynolds number, 1/17 ≈ 0.059 at 2 below
            ' and 16/17 ≈ 0.94 at 2 above, giving a smooth laminar-to-turbulent switch.
            f = 1.0# / (1.0# + 4.0# ^ (-Exponent1))
            ' The -8 power sum acts as a smooth minimum of the turbulent and transition terms, and
            ' that value is blended with the laminar term using the weight.
            fPowerLawCalc = (1 - f) * fLam + f / (fTurb ^ -8.0# + fTrans ^ -8.0#) ^ (1.0# / 8.0#)

        End If

    End Function


    '---------------------------------------------------------------------------

    ' *********************************************************************
    '     Purpose:       Calculation of the Herschel-Bulkley friction factor.
    ' *********************************************************************


    Friend Function fHerschelBulkleyCalc(ByVal NReHB As Double, ByVal n As Single, ByVal NHeHB As Double, ByVal NReHBCr As Double, ByVal Rho1 As Single, ByVal V As Single, ByVal Sy As Single) As Single

        Dim HBLam_Renamed As Double
        Dim HBTur5 As Double
        Dim IterationLimit_Renamed As Integer
        Dim Convergence_Renamed As Double

        Dim HBTransP As Double
        Dim A As Double
        Dim Friction As Double

        Dim J As Double
        Dim APower As Double

        Convergence_Renamed = 0.00001
        Dim UpperLimXA As Double
        Dim LowerLimXA As Double
        Dim InitialXA As Double

        IterationLimit_Renamed = 10000
        ' XA is the unknown Fanning-type factor searched between 12.8/Re and 1000 times that,
        ' starting at 160/Re. For example, Re 1000 gives a bracket of 0.0128 to 12.8 with a start
        ' of 0.16.
        LowerLimXA = 12.8 / NReHB
        UpperLimXA = 1000.0# * LowerLimXA
        InitialXA = 160 / NReHB

        'Begin Newton method routines here
        Dim solver As New CodeBase.CommonRootFinders.NewtonBracketed(LowerLimXA, UpperLimXA, InitialXA, IterationLimit_Renamed, Convergence_Renamed)
        Dim ErrorCode As CommonRootFinders.RootFinderErrorEnum
        Dim XA As Double

        ' Above the critical Reynolds number the turbulent relation is solved; otherwise the
        ' laminar relation involving the yield-stress ratio J is solved.
        If NReHB > NReHBCr Then

            Do
                'Solve the equation:
                XA = solver.GetNextEvaluation(False)

                Try
                    HBLam_Renamed = 16.0# * (2.0# * NHeHB) ^ (n / (2 - n)) * (n / (3 * n + 1)) ^ (2 * n / (2 - n)) / (XA * NReHB ^ (2 / (2 - n))) 'Dupire et al. 2011, JNNFM, Eq. (38a) and (39a) on page 757
                    ' The residual is HBTur5^-2 - XA, so the root is where XA equals 1/HBTur5².
                    HBTur5 = 0.45 - 2.75 / n + 1.97 * Math.Log(1.0# - HBLam_Renamed) / n + 1.97 * Math.Log(NReHB * ((3 * n + 1) / (4 * n)) ^ n * XA ^ (1 - n / 2)) / n  'From Eqs. (49) & (39a)
                    ' HBTransP is the derivative of that residual with respect to XA; the final -1
                    ' is the derivative of the -XA term.
                    HBTransP = -2.0# * HBTur5 ^ -3.0# * (1.97 / n) * ((1.0# - HBLam_Renamed) ^ -1.0# * (16.0# * (2.0# * NHeHB) ^ (n / (2 - n)) * (n / (3 * n + 1)) ^ (2 * n / (2 - n)) / NReHB ^ (2 / (2 - n))) / XA ^ 2.0# + (1.0# - n / 2) / XA) - 1.0#
                    Friction = HBTur5 ^ -2.0# - XA
                    solver.AddEvaluation(XA, Friction, HBTransP)

                Catch
                    'Tell root finder that there was a problem with this value.
                    solver.AddErroredEvaluation(XA)

                End Try
            Loop Until solver.IterationComplete(ErrorCode)
            If ErrorCode <> CommonRootFinders.RootFinderErrorEnum.None Then
                ErrorCode = CommonRootFinders.RootFinderErrorEnum.None
                ' The retry searches just below the original lower limit, from old lower/1000 up
                ' to 0.95 × old lower. For Re 1000 that is 0.0000128 to 0.01216.
                UpperLimXA = 0.95 * LowerLimXA
                LowerLimXA = LowerLimXA / 1000
                Dim retrySolver As New CodeBase.CommonRootFinders.NewtonBracketed(LowerLimXA, UpperLimXA, InitialXA, IterationLimit_Renamed, Convergence_Renamed)

                Do
                    'Solve the equation:
                    XA = retrySolver.GetNextEvaluation(False)

                    Try
                        HBLam_Renamed = 16.0# * (2.0# * NHeHB) ^ (n / (2 - n)) * (n / (3 * n + 1)) ^ (2 * n / (2 - n)) / (XA * NReHB ^ (2 / (2 - n))) 'Dupire et al. 2011, JNNFM, Eq. (38a) and (39a) on page 757
                        HBTur5 = 0.45 - 2.75 / n + 1.97 * Math.Log(1.0# - HBLam_Renamed) / n + 1.97 * Math.Log(NReHB * ((3 * n + 1) / (4 * n)) ^ n * XA ^ (1 - n / 2)) / n 'From Eqs. (49) & (39a)
                        HBTransP = -2.0# * HBTur5 ^ -3.0# * (1.97 / n) * ((1.0# - HBLam_Renamed) ^ -1.0# * (16.0# * (2.0# * NHeHB) ^ (n / (2 - n)) * (n / (3 * n + 1)) ^ (2 * n / (2 - n)) / NReHB ^ (2 / (2 - n))) / XA ^ 2.0# + (1.0# - n / 2) / XA) - 1.0# 'Dimensionless form of Eq. (47)
                        Friction = HBTur5 ^ -2.0# - XA
                        retrySolver.AddEvaluation(XA, Friction, HBTransP)

                    Catch
                        'Tell root finder that there was a problem with this value.
                        retrySolver.AddErroredEvaluation(XA)

                    End Try
                Loop Until retrySolver.IterationComplete(ErrorCode)
            End If
            ' SolverError is set only if the retry also ended with a root-finder error.
            If ErrorCode <> CommonRootFinders.RootFinderErrorEnum.None Then
                SolverError = SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
            End If
        Else
            Do
                'Solve the equation:
                XA = solver.GetNextEvaluation(False)

                Try
                    ' J is the ratio of yield stress to wall shear stress, taking wall shear as XA
                    ' · ρV²/2. The residual 16/(APower · Re) - XA is then solved for XA.
                    J = Sy / (XA * Rho1 * V ^ 2.0# / 2.0#)
                    APower = (3 * n + 1) ^ n * (1.0# - J) ^ (1 + n) * ((1.0# - J) ^ 2.0# / (3 * n + 1) + 2.0# * J * (1.0# - J) / (2 * n + 1) + J ^ 2.0# / (1 + n)) ^ n
                    A = (1.0# - J) ^ 2.0# / (3 * n + 1) + 2.0# * J * (1.0# - J) / (2 * n + 1) + J ^ 2.0# / (1 + n)
                    HBTransP = -16.0# / APower ^ 2.0# / NReHB * (3 * n + 1) ^ n * (-Sy / (0.5 * XA ^ 2.0# * Rho1 * V ^ 2.0#)) * (1.0# - J) ^ n * A ^ n * ((1.0# - J) * 2.0# * n * A ^ -1.0# * (J - 1 / (3 * n + 1) + (-2.0# * J + 1 / (2 * n + 1)) + J / (1 + n)) - (1 + n)) - 1.0#
                    Friction = 16.0 / (APower * NReHB) - XA
                    solver.AddEvaluation(XA, Friction, HBTransP)

                Catch
                    'Tell root finder that there was a problem with this value.
                    solver.AddErroredEvaluation(XA)

                End Try
            Loop Until solver.IterationComplete(ErrorCode)
            If ErrorCode <> CommonRootFinders.RootFinderErrorEnum.None Then
                'Use simple approach for laminar friction factor
                ErrorCode = CommonRootFinders.RootFinderErrorEnum.None
                UpperLimXA = 0.95 * LowerLimXA
                LowerLimXA = LowerLimXA / 1000
                Dim localsolver As New CodeBase.CommonRootFinders.NewtonBracketed(LowerLimXA, UpperLimXA, InitialXA, IterationLimit_Renamed, Convergence_Renamed)

                Do
                    'Solve the equation:
                    XA = localsolver.GetNextEvaluation(False)

                    Try
                        J = Sy / (XA * Rho1 * V ^ 2.0# / 2.0#)
                        APower = (3 * n + 1) ^ n * (1.0# - J) ^ (1 + n) * ((1.0# - J) ^ 2.0# / (3 * n + 1) + 2.0# * J * (1.0# - J) / (2 * n + 1) + J ^ 2.0# / (1 + n)) ^ n
                        A = (1.0# - J) ^ 2.0# / (3 * n + 1) + 2.0# * J * (1.0# - J) / (2 * n + 1) + J ^ 2.0# / (1 + n)
                        HBTransP = -16.0# / APower ^ 2.0# / NReHB * (3 * n + 1) ^ n * (-Sy / (0.5 * XA ^ 2.0# * Rho1 * V ^ 2.0#)) * (1.0# - J) ^ n * A ^ n * ((1.0# - J) * 2.0# * n * A ^ -1.0# * (J - 1 / (3 * n + 1) + (-2.0# * J + 1 / (2 * n + 1)) + J / (1 + n)) - (1 + n)) - 1.0#
                        Friction = 16.0 / (APower * NReHB) - XA
                        localsolver.AddEvaluation(XA, Friction, HBTransP)

                    Catch
                        'Tell root finder that there was a problem with this value.
                        localsolver.AddErroredEvaluation(XA)

                    End Try
                Loop Until localsolver.IterationComplete(ErrorCode)
            End If
            If ErrorCode <> CommonRootFinders.RootFinderErrorEnum.None Then
                SolverError = SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
            End If

        End If


        ' XA is multiplied by 4 to give a Darcy-type factor; after a failed solve this is the last
        ' trial value.
        fHerschelBulkleyCalc = XA * 4
    End Function

    '    ' *********************************************************************
    'Bingham, H-B, Power law and  Newtonian offshoots
    Friend Function HedstromNumber(ByVal PipeIndex As Integer) As Double
        Dim HD As Double
        Dim thispipe As Pipe_Cls
        Dim TempYieldStrength As Single, TempRC As Single, Tempvfldrho As Single

        thispipe = PipeObj(PipeIndex)

        ' A nonpositive pipe density falls back to the system density converted to lbm/ft³.
        If thispipe.rho > 0 Then Tempvfldrho = thispipe.rho Else Tempvfldrho = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
        Select Case SystemData.VariableProperties
            Case constantEnum.Variable
                TempYieldStrength = thispipe.ViscosityData.SyBinghamSolver
                TempRC = thispipe.ViscosityData.RcBinghamSolver
            Case constantEnum.Constant
                With SystemData.ViscosityData 'BINGHAM2B
                    TempYieldStrength = .SyBinghamSolver
                    TempRC = .RcBinghamSolver
                End With
        End Select

        ' He = D² ρ τy / μ² with D in feet. For example, D = 0.5, ρ = 62.4, τy = 1 and coefficient
        ' 0.01 give 156000.
        HD = thispipe.IDFeet(diaChangeEnum.diaSolverReduced) ^ 2 * Tempvfldrho * TempYieldStrength / TempRC ^ 2
        thispipe = Nothing
        Return HD

    End Function

    Friend Function HedstromNumberHB(ByVal PipeIndex As Integer) As Double
        Dim HD As Double

        Dim thispipe = PipeObj(PipeIndex)
        Dim TempYieldStrength As Single, TempKHB As Single, Tempvfldrho As Single, TempnHB As Single

        If thispipe.rho > 0 Then Tempvfldrho = thispipe.rho Else Tempvfldrho = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
        Select Case SystemData.VariableProperties
            Case constantEnum.Variable
                TempYieldStrength = thispipe.ViscosityData.SyHerschelBulkleySolver
                TempKHB = thispipe.ViscosityData.KHerschelBulkleySolver
                TempnHB = thispipe.ViscosityData.nHerschelBulkleySolver
            Case constantEnum.Constant
                With SystemData.ViscosityData 'BINGHAM2B
                    TempYieldStrength = .SyHerschelBulkleySolver
                    TempKHB = .KHerschelBulkleySolver
                    TempnHB = .nHerschelBulkleySolver

                End With
        End Select
        ' Generalised form D² ρ τy^((2-n)/n) / K^(2/n). With n = 1 it reduces to the Bingham
        ' expression above, with K in place of the plastic coefficient.
        HD = thispipe.IDFeet(diaChangeEnum.diaSolverReduced) ^ 2 * Tempvfldrho * TempYieldStrength ^ ((2 - TempnHB) / TempnHB) / (TempKHB) ^ (2 / TempnHB)
        thispipe = Nothing
        Return HD

    End Function
    '   ' *********************************************************************

#Region "Dispersed Pipe Optimization"

    Private Sub DispGenCostConstraintWarning(ByVal LocalList As System.Windows.Forms.ListBox)
        Dim AbsError As Double
        Dim unitst As unitstyleEnum
        Dim fmt As String, descript As String

    End Sub

#End Region

    Private Function EquivalentLengthMultiplier(ByVal ipipe As Integer, ByVal mdot As Double) As Single
        'This functions converts mdot in GPM to frictional equivalent
        'length multiplier for a solid containing slurry.
        Dim fnew As Single, MinorLoss As Double
        Dim gamma As Single, Tmpvfldrho As Single

        Dim thispipe As Pipe_Cls
        thispipe = PipeObj(ipipe)

        'TMpvfldrho is to allow overriding the upstream density
        If thispipe.rho > 0 Then
            ' A positive pipe density is used; otherwise the fixed value of 62.375 is used.
            Tmpvfldrho = thispipe.rho
        Else
            Tmpvfldrho = 62.375 ' 500 degree F, 1500 psia

        End If

        gamma = 1E+06 * GPM_FPS
        ' The product of density, area and gamma gives the nominal mass flow at which the
        ' reference friction factor is taken.
        MinorLoss = Tmpvfldrho * thispipe.Area(diaChangeEnum.diaInputReduced) * gamma

        fnew = f_factor(ipipe, MinorLoss, -1, False, -1, False, -1) 'Nominal value excluding solids

        ' The result is the ratio of the f_factor value at mdot, with its sixth argument True, to
        ' the nominal reference value. For example, 0.03 over 0.02 gives 1.5.
        EquivalentLengthMultiplier = f_factor(ipipe, mdot, -1, False, -1, True, -1) / fnew  'does not need length conversion.
        thispipe = Nothing

    End Function


End Module
