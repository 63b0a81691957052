Option Strict Off
Option Explicit On

Imports System.Math

Partial Module Solver3

    ''' <summary>
    ''' Ref: Liu, Z., Liu, S., Zhao, Z., Zhang, X., & Zhang, Q. (2019). Critical velocity for flow of different size particles in horizontal concentric annulus. Powder Technology, 352, 90-102.
    ''' </summary>
    ''' <param name="Distribution_BandDecimal">mdot weighted average distribution - band decimal</param>
    ''' <param name="Distribution_ConcentrationGradient">Ratio of the pseudo-homogeneous mixture concentration within a specific band interval to the overall mean mixture concentration</param>
    ''' <returns>VcLiuDezhong in units of ft/s</returns>
    ''' <remarks></remarks>
    Private Function CalculateCriticalVelocity_LiuDezhong(ByVal Distribution_BandDecimal As List(Of Double), ByVal Distribution_SettlingVelocity As List(Of Double), ByVal Distribution_ConcentrationGradient As List(Of Double), ByVal Distribution_ParticleSizes As List(Of Double),
                                                          ByVal CarrierFluidDensity As Double, ByVal CarrierFluidViscosity As Double, ByVal pipeDiameter As Double, ByVal SolidDensity As Double, ByVal HomogeneousDensity As Double, ByVal Cv As Double) As Double
        ' Enumerable.Zip stops at the shorter list, so bands beyond the shorter length are
        ' dropped. A weighted gradient sum of 1 gives gammaTheta = 6.8571 and a Cv exponent of
        ' about 0.146.
        Dim gammaTheta As Double = (Distribution_ConcentrationGradient.Zip(Distribution_BandDecimal, Function(ConcentrationGradient, BandDecimal) ConcentrationGradient * BandDecimal).Select(Function(ConcentrationGradient) ConcentrationGradient)).Sum() * 4.2857 + 2.5714
        Dim sumWeightedOmega As Double = (Distribution_SettlingVelocity.Zip(Distribution_BandDecimal, Function(SettlingVelocity, BandDecimal) SettlingVelocity * BandDecimal).Select(Function(WeightedOmega) WeightedOmega)).Sum()
        ' These settling velocities use the carrier fluid's viscosity and density, unlike the
        ' Distribution_SettlingVelocity passed in. The formula uses the ratio of the two weighted
        ' sums, raised to the 1/6 power.
        Dim d_mean_Ps As List(Of Double) = CalculateSedimentationVelocities_LiuDezhong(CarrierFluidViscosity, CarrierFluidDensity, SolidDensity, Distribution_ParticleSizes)
        Dim dmean_Omega As Double = (d_mean_Ps.Zip(Distribution_BandDecimal, Function(SettlingVelocity, BandDecimal) SettlingVelocity * BandDecimal).Select(Function(WeightedOmega) WeightedOmega)).Sum()

        ' A zero sumWeightedOmega makes the last ratio divide by zero, and the result is not
        ' finite.
        Dim VcLiuDezhong As Double = 9.5 * Pow(9.81 * pipeDiameter * (SolidDensity / HomogeneousDensity - 1) * sumWeightedOmega, 1 / 3) *
                                     Pow(Cv, (1 / gammaTheta)) * Pow(dmean_Omega / sumWeightedOmega, 1 / 6)

        Return VcLiuDezhong
    End Function
    ''' <summary>
    ''' Ref: Fei, X., & Guo, L. (1996). Efficiency, critical velocity and graded concentration distribution for slurry transportation. Chinese Journal of Chemical Engineering, 4(1), 42-50.
    ''' </summary>
    Private Function CalculateCriticalVelocity_FeiXiangjun(ByVal Distribution_BandDecimal As List(Of Double), ByVal Distribution_ParticleSizes As List(Of Double),
                                                           ByVal DarcyFriction As Double, ByVal pipeDiameter As Double, ByVal SolidDensity As Double, ByVal SlurryDensity As Double, ByVal Cv As Double) As Double
        ' Determine the decimal volume fraction of each band and convert to a cumulative distribution in terms of band decimal
        Dim tempSum As Double
        Dim PSize As Double
        Dim YY As Double
        Dim TempRawDataSet As New RawDataSet

        ' Only the first two sizes are compared, so at least two entries are needed. List.Reverse
        ' works in place, so the caller's size and band lists come back in ascending order.
        If Distribution_ParticleSizes(0) > Distribution_ParticleSizes(1) Then
            Distribution_ParticleSizes.Reverse
            Distribution_BandDecimal.Reverse
        End If

        tempSum = 0.0
        For J As Integer = 0 To Distribution_BandDecimal.Count - 1
            ' Each X is the cumulative fraction at the middle of its band. For example, bands 0.2,
            ' 0.3 and 0.5 give X = 0.1, 0.35 and 0.75.
            PSize = tempSum + Distribution_BandDecimal(J) / 2.0#
            tempSum = tempSum + Distribution_BandDecimal(J)

            Dim InletXloc As Single = PSize ' X is the cumulative distribution
            Dim InletYloc As Single = Distribution_ParticleSizes(J)

            TempRawDataSet.AddXYData(InletXloc, InletYloc, 1, 0, False)  ' Add the data  1 =  INLET
            PSize = InletXloc ' PSize is now the X location returned in the raw dataset
        Next
        YY = TempRawDataSet.GetInterpolatedValue(0.9, 1, True, False, 0) * 0.000001 ' this is the y value at X = 0.9 cumulative distribution
        ' The 0.000001 is to convert the the diameter from micron to meters

        Dim VcFeiXiangjun As Double = (2.26 / Pow(DarcyFriction, 0.5)) * Pow(9.81 * pipeDiameter * (SolidDensity / SlurryDensity - 1), 0.5) *
                                      Pow(Cv, 0.25) * Pow(YY / pipeDiameter, 1 / 3)

        ' Vc = 2.26/√f · √(9.81·D·(s−1)) · Cv^0.25 · (d90/D)^(1/3). pipeDiameter must be in meters
        ' so that YY/pipeDiameter is dimensionless.
        Return VcFeiXiangjun
    End Function

    Private Function CalculateCriticalVelocity_Nomograph(ByVal Distribution_ParticleSizes As List(Of Double), ByVal pipeDiameter As Double, ByVal SG_Solid As Double) As Double

        Dim VcNomograph As Double
        ' Takes the largest velocity over all sizes, with each term cast to Single first. An empty
        ' size list makes Max throw.
        VcNomograph = Distribution_ParticleSizes.Select(Function(ParticleSize) ParticleSize).Select(Function(ParticleSize) CSng(ComponentData.SystemData.VelCri_CkFactor.f1(ParticleSize) * Pow(pipeDiameter * (SG_Solid - 1), 0.5))).Max()

        Return VcNomograph
    End Function

    ''' <summary>
    ''' Returns 10^(−1.8·Ws/(K·β·u*)), where Ws is the hindered settling velocity of the 95 percent
    ''' cumulative size.
    ''' </summary>
    Private Function CalculateCompositeConcentration_d95(ByVal SedimentationModel As Fluid_Mod.WaspSedimentationVelocityModel, ByVal HomogeneousDynamicViscosity As Double, ByVal HomogeneousDensity As Double, ByVal SolidDensity As Double,
                                                         ByVal Distribution_ParticleSizes As List(Of Double), ByVal Distribution_BandDecimal As List(Of Double),
                                                         ByVal K_ModifiedCarmenConstant As Double, ByVal Beta_IsmailConstant As Double, ByVal frictionVelocity_metersPerSec As Double) As Double

        Dim YY As Double
        Dim d95 As Double
        Dim PSize As Double
        Dim tempSum As Double
        Dim TempRawDataSet As New RawDataSet

        ' -------------------- Prepare data for interpolation of d95 -------------------
        If Distribution_ParticleSizes(0) > Distribution_ParticleSizes(1) Then
            ' This reordering also happens in place, so the caller's lists are changed.
            Distribution_ParticleSizes.Reverse
            Distribution_BandDecimal.Reverse
        End If

        tempSum = 0.0
        ' Ws stays 0 when the model is neither LiuDezhong nor RubyZanke, and the result is then 1.
        Dim Ws As Double
        For J As Integer = 0 To Distribution_BandDecimal.Count - 1
            PSize = tempSum + Distribution_BandDecimal(J) / 2.0
            tempSum = tempSum + Distribution_BandDecimal(J)

            Dim InletXloc As Single = PSize ' X is the cumulative distribution
            Dim InletYloc As Single = Distribution_ParticleSizes(J)

            TempRawDataSet.AddXYData(InletXloc, InletYloc, 1, 0, False)  ' Add the data  1 =  INLET
            PSize = InletXloc ' PSize is now the X location returned in the raw dataset
        Next
        YY = TempRawDataSet.GetInterpolatedValue(0.95, 1, True, False, 0) * 0.000001 ' this is the y value at X = 0.95 cumulative distribution
        ' The 0.000001 is to convert the the diameter from micron to meters

        ' ---------------------- Calculate the d95 based on hindered settling model ---------------------
        Select Case SedimentationModel

            Case Fluid_Mod.WaspSedimentationVelocityModel.LiuDezhong
                ' Dstar·Vstar equals the kinematic viscosity, so multiplying wsstar by
                ' Vstar turns the dimensionless velocity back into m/s.
                Dim Dstar As Double = Pow(HomogeneousDynamicViscosity / HomogeneousDensity, 2 / 3) /
            Pow(9.81 * (SolidDensity / HomogeneousDensity - 1), 1 / 3)
                Dim Vstar As Double = Pow(9.81 * (SolidDensity / HomogeneousDensity - 1) * (HomogeneousDynamicViscosity / HomogeneousDensity), 1 / 3)

                Dim dimensionlessD As Double = YY / Dstar
                ' For example, dimensionlessD = 10 gives wsstar ≈ 2.41.
                Dim wsstar As Double = 20.5209 / dimensionlessD * (Pow(1 + 0.105587812 * dimensionlessD ^ 1.5, 0.5) - 1) ^ 2

                Ws = wsstar * Vstar

            Case Fluid_Mod.WaspSedimentationVelocityModel.RubyZanke
                ' Calculate the fall velocity for the d95 (based on raw data interpolation)
                Dim Kv As Double = HomogeneousDynamicViscosity / HomogeneousDensity ' Kinematic viscosity - m^2/sec
                Dim R As Double = SolidDensity / HomogeneousDensity - 1
                ' Ws is in m/s when YY is in meters and Kv is in m²/s. A YY of 0 divides by zero.
                Ws = (10 * Kv / YY) * (Pow(1 + R * 9.81 * YY ^ 3 / (100 * Kv ^ 2), 0.5) - 1)

        End Select
        ' For Ws/(K·β·u*) = 0.5 the result is 10^−0.9 ≈ 0.126. Positive ratios give results below
        ' 1, and Ws = 0 gives exactly 1.
        d95 = Pow(10, (-1.8 * Ws) / (K_ModifiedCarmenConstant * Beta_IsmailConstant * frictionVelocity_metersPerSec))
        Return d95

    End Function

    ''' <summary>
    ''' Iterate to find Hanks friction factor for Bingham Plastic fluid in pipe flow. Ref: Chhabra, Applied Rheology
    ''' f_Hanks = 4_HanksF
    ''' </summary>
    ''' <param name="YieldStress"></param>
    ''' <param name="SlurryDensity"></param>
    ''' <param name="pipeDiameter"></param>
    ''' <param name="ApparentViscosity"></param>
    ''' <param name="ReynoldsSlurry"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function f_HanksBingham(ByVal YieldStress As Double, ByVal SlurryDensity As Double,
                                   ByVal pipeDiameter As Double, ByVal ApparentViscosity As Double, ByVal ReynoldsSlurry As Double) As Double

        ' HanksNumber below is τy·ρ·D²/μ². Both branches return a Darcy value: 4 times the Fanning
        ' factor in laminar flow, and 4·(x/Re)² in turbulent flow.
        Const EPSILON As Double = 0.000001 ' Typical epsilon
        Const MAXITER As Integer = 1000

        ' Declare Variables
        Dim HanksNumber As Double
        Dim RootFinderStatus As CommonRootFinders.RootFinderErrorEnum
        Dim x As Double
        Dim y As Double
        Dim yhat As Double

        Dim R_Lower_Bound As Double = 0
        Dim R_Upper_Bound As Double = 1
        Dim R_root As Double = R_Upper_Bound / 2
        Dim fr_Hanks As Double
        Dim R_critical As Double


        ' derivation of _HanksNumber
        ' f_Re = 16/Re
        ' Re = D*V*density/viscosity = (D/Daero)g(t)(Daero^2/v)
        ' Daero = (4*density*gc*D^3*Tau_y/(viscosity^2*3))^(1/2)
        ' g(t) = Re*(3*viscosity^2/(4*Daero^3*density))
        ' f*Re^2 = 16*Re
        HanksNumber = YieldStress * SlurryDensity * pipeDiameter ^ 2 / ApparentViscosity ^ 2

        ' The composite theory assumes that in laminar flow Re < Rc and f = 16/ReL. Since, ReL is by definition independent of PER yield stress,
        ' only one proper value of PER can compile with ReL = 16/f in the Re < Rc range and this is found by iteration. Hanks transition Reynolds number and laminar Reynolds number are related via the equation 
        ' ReL=1.8*Re*(1-2.133/Re+0.333/Re^4)
        ' The above equation cannot be solved explicitly to find ReL. However it can be solve iteratively.
        Dim BrentOb_5 As New CommonRootFinders.Brent(R_root, 0.5, 0.05, R_Lower_Bound, R_Upper_Bound, MAXITER, EPSILON, False, 5, 0)
        ' Solves R/(1−R)³ = He/16800 for R between 0 and 1. For example, He = 16800 gives R ≈
        ' 0.318.
        Do

            ' Get the next guess from the root finder
            R_root = BrentOb_5.GetNextEvaluation(False)

            Try
                ' The function to be solved is put in terms of "y = f(x)".
                ' Get the value of the objective function at this guess 
                fr_Hanks = (R_root / (1 - R_root) ^ 3) - HanksNumber / 16800

                ' Add the root and the function value evaluated to the solver
                BrentOb_5.AddEvaluation(R_root, fr_Hanks)
            Catch ex As Exception
                ' This code runs if an exception is thrown 
                ' Some times the solver will try to evaluate a value of R and F(R) that are nonsensical (ie. will produce and r)
                ' This is especially true when the solver is guessing values close to the limits of the bracket.  

                ' Tell the solver to throw this value away (do not put the missing point in the solver)
                BrentOb_5.AddErroredEvaluation(R_root)
            End Try
        Loop Until BrentOb_5.IterationComplete(RootFinderStatus)

        ' Test for solution errors
        If RootFinderStatus <> CommonRootFinders.RootFinderErrorEnum.rfeSuccess Then
            ' A failed solve only sets the global SolverError. The last R_root is still used for
            ' the transition values below.
            SolveMod.SolverError = SolveMod.SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
            'Note: Can return flag and force user to address here.
        End If

        ' Reynolds number at laminar-turbulent transition
        R_critical = (2 * HanksNumber / R_root) ^ 0.5

        ' Friction factor at laminar-turbulent transition
        fr_Hanks = ((1 - 4 / 3 * R_root + 1 / 3 * (R_root ^ 4)) * HanksNumber) / (8 * R_root)

        ' Special Case 1: Laminar Flow
        If ReynoldsSlurry <= fr_Hanks Then

            ' Numeric Solve for R
            ' Define bounds on the solver (Sets the max and min allowed values)
            R_Lower_Bound = 2 * HanksNumber / ReynoldsSlurry ^ 2  'Boundary to ensure turbulent flow
            ' This branch runs when ReynoldsSlurry is at or below fr_Hanks. At this point fr_Hanks
            ' holds the transition Reynolds number He·(1 − 4/3·R + R⁴/3)/(8·R) from the R just
            ' found, not a friction factor.
            R_Upper_Bound = 10
            x = R_Upper_Bound / 2

            ' Converge to a solution using Brent's Method
            Dim BrentOb_6 As New CommonRootFinders.Brent(x, 0.5, 0.05, R_Lower_Bound, R_Upper_Bound, MAXITER, EPSILON, False, 5, 0)
            ' x is the Fanning friction factor. The residual is zero when x/16 = 1/Re + He/(6·Re²)
            ' − He⁴/(3·x³·Re⁸).
            Do
                ' Get the next guess from the root finder
                x = BrentOb_6.GetNextEvaluation(False)

                Try
                    ' The function to be solved is put in terms of "y = f(x)".
                    ' Get the value of the objective function at this guess 
                    y = x / 16 - 1 / ReynoldsSlurry - HanksNumber / (6 * (ReynoldsSlurry ^ 2)) + (HanksNumber ^ 4) / (3 * (x ^ 3) * ReynoldsSlurry ^ 8)

                    ' Add the root and the function value evaluated to the solver
                    BrentOb_6.AddEvaluation(x, y)
                Catch ex As Exception
                    ' This code runs if an exception is thrown 
                    ' Some times the solver will try to evaluate a value of R and F(R) that are nonsensical (ie. will produce and r)
                    ' This is especially true when the solver is guessing values close to the limits of the bracket.  

                    ' Tell the solver to throw this value away (do not put the missing point in the solver)
                    BrentOb_6.AddErroredEvaluation(x)
                End Try
            Loop Until BrentOb_6.IterationComplete(RootFinderStatus)

            ' Test for solution errors
            If RootFinderStatus <> CommonRootFinders.RootFinderErrorEnum.rfeSuccess Then
                SolveMod.SolverError = SolveMod.SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
                'Note: Can return flag and force user to address here.
            End If

            ' Multiplying the Fanning value by 4 gives the Darcy value. It is returned even when
            ' the solve failed; in that case only SolverError is set.
            Return x * 4

        Else
            ' Numeric Solve for R
            ' Define bounds on the solver (Sets the max and min allowed values)
            R_Lower_Bound = R_critical
            ' The bracket runs from the transition value R_critical up to ReynoldsSlurry. Each
            ' guess integrates over 1000 segments with 4 integrand calls each, so every evaluation
            ' costs about 4000 calls.
            R_Upper_Bound = ReynoldsSlurry
            x = R_Upper_Bound / 2

            ' Converge to a solution using Brent's Method
            Dim BrentOb_7 As New CommonRootFinders.Brent(x, 100, 20, R_Lower_Bound, R_Upper_Bound, MAXITER, EPSILON, False, 5, 0)
            Do
                ' Get the next guess from the root finder
                x = BrentOb_7.GetNextEvaluation(False)

                Try
                    ' The function to be solved is put in terms of "y = f(x)".
                    ' Get the value of the objective function at this guess 
                    y = HanksTurbulentRoot(ReynoldsSlurry, x, HanksNumber, R_critical, 1000)

                    ' Add the root and the function value evaluated to the solver
                    BrentOb_7.AddEvaluation(x, y)
                Catch ex As Exception
                    ' This code runs if an exception is thrown 
                    ' Some times the solver will try to evaluate a value of R and F(R) that are nonsensical (ie. will produce and r)
                    ' This is especially true when the solver is guessing values close to the limits of the bracket.  

                    ' Tell the solver to throw this value away (do not put the missing point in the solver)
                    BrentOb_7.AddErroredEvaluation(x)
                End Try
            Loop Until BrentOb_7.IterationComplete(RootFinderStatus)

            ' Test for solution errors
            If RootFinderStatus <> CommonRootFinders.RootFinderErrorEnum.rfeSuccess Then
                SolveMod.SolverError = SolveMod.SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
                'Note: Can return flag and force user to address here.
            End If

            ' For example, x = 500 with ReynoldsSlurry = 10000 gives 4·0.0025 = 0.01.
            Return 4 * (x / ReynoldsSlurry) ^ 2 ' Solves Equation 3.47 in Chhabra applied

        End If

    End Function

    ''' <summary>
    ''' Over the caller's bracket, from R_critical to ReynoldsSlurry, Epsilon0 = 2·He/R_guess² runs
    ''' from R_root down to 2·He/Re². It equals R_root at the lower end because R_critical² =
    ''' 2·He/R_root, so it stays at or below R_root and DeltaEpsilon stays positive.
    ''' </summary>
    Private Function HanksTurbulentRoot(ByVal Reynolds As Double, ByVal R_guess As Double, ByVal HedstromNumber As Double, ByVal RCritical As Double, Optional ByVal DiscretizationCount As Integer = 1000) As Double

        ' Calculate value for Epsilon_o. This value is constant, it does not change with the discretization count
        Dim Epsilon0 As Double = 2 * HedstromNumber / R_guess ^ 2

        ' Determine the width of a discretization. This value is constant, it does not change for each integral evaluation. 
        Dim DeltaEpsilon As Double = (1 - Epsilon0) / DiscretizationCount ' Delta_Epsilon

        ' Instantiate the list object to store the integrals
        Dim IntegralList As New List(Of Double)
        ' The returned residual, Reynolds − R_guess²/2·integral, is zero at the R_guess that
        ' satisfies the turbulent relation.
        Dim IntegralValue As Double = 0

        Dim x0 As Double
        Dim x1 As Double
        Dim y0 As Double
        Dim y1 As Double
        Dim ym As Double
        Dim ym2 As Double

        ' Calculate the integral over each segment
        For Number As Integer = 0 To DiscretizationCount - 1 Step 1

            ' Each segment uses Simpson's 3/8 rule: the integrand at both ends and at the 1/3 and
            ' 2/3 points, weighted 1, 3, 3, 1 and multiplied by width/8.
            x0 = Epsilon0 + Number * DeltaEpsilon
            x1 = Epsilon0 + (Number + 1) * DeltaEpsilon

            ' Calculate the value of the integrand at the limits of each segment, and at 1/3 and 2/3 of the way along segment
            y0 = HanksTurbulentIntegrand(x0, Epsilon0, R_guess, HedstromNumber, RCritical)
            y1 = HanksTurbulentIntegrand(x1, Epsilon0, R_guess, HedstromNumber, RCritical)
            ym = HanksTurbulentIntegrand((2 * x0 + x1) / 3, Epsilon0, R_guess, HedstromNumber, RCritical)
            ym2 = HanksTurbulentIntegrand((x0 + 2 * x1) / 3, Epsilon0, R_guess, HedstromNumber, RCritical)

            ' Add the segment value.
            IntegralList.Add((y0 + 3 * ym + 3 * ym2 + y1) * (DeltaEpsilon / 8))

        Next

        ' Find the sum of all the segments
        IntegralValue = (IntegralList.Select(Function(Integrand) Integrand).Sum())

        ' Calculate the root for the numerical solve. 
        Return Reynolds - 0.5 * R_guess ^ 2 * IntegralValue

    End Function

    Private Function HanksTurbulentIntegrand(ByVal Epsilon As Double, ByVal Epsilon0 As Double, ByVal R_guess As Double, ByVal Hedstrom As Double, ByVal Rc As Double) As Double

        ' With Hedstrom = 0 this is 22. With Hedstrom = 1000 it is about 56.2.
        Dim Ustar As Double = (22 * (1 + 0.00352 * Hedstrom / (1 + 0.000504 * Hedstrom) ^ 2))
        Dim X As Double = (R_guess - Rc) / ((2 ^ (3 / 2)) * Ustar)
        Dim Omega As Double = Exp(-X * (1 - Epsilon))
        Dim G As Double = (Epsilon - Epsilon0) / (1 + (1 + 0.5 * (0.36 * R_guess) ^ 2 * (Epsilon - Epsilon0) * (1 - Epsilon) ^ 2 * (1 - Omega) ^ 2) ^ 0.5)

        ' G is zero at Epsilon = Epsilon0, so the integrand starts at zero at the lower limit.
        Return G * Epsilon ^ 2

    End Function

    ''' <summary>
    ''' Adds a message for each pipe end whose stagnation state is out of range. It returns at once
    ''' when ChempakFluidIndex is 0.
    ''' </summary>
    Friend Sub CheckChempakPropertyRange()

        If ChempakFluidIndex() = 0 Then
            Return
        End If

        If ComponentData.SystemData.NumberOfProjectFluids = 1 And Not (ComponentData.SystemData.ProjectFluid(1).FluidType = 2 Or ComponentData.SystemData.ProjectFluid(1).FluidType = 3) Then
            Return
        End If

        Dim PhaseType As Integer
        Dim PipeIndex As Integer
        Dim QualityAlarmFlag As Boolean = False

        Dim Temperature As Double
        Dim OutputArray As Integer

        Dim PhaseStr As String

        Dim Pressure As Double
        Dim PropUnitsStr As String
        Dim PropertyValue As Double
        Dim msg As String
        Dim msg_type As MessageMgr.messageTypeEnum
        Dim TimeStr As String


        For ThisPipeRow As Integer = 1 To GlobalDeclarations.MaxPipeIndex

            PipeIndex = SolveMod.PipeIndexFromRow(ThisPipeRow)
            ' make sure not a VLM pipe
            If (ComponentData.SystemData.NumberOfProjectFluids <> 1 And ComponentData.SystemData.ProjectFluid(GlobalDeclarations.PipeObj(PipeIndex).FluidIndex).FluidType <> 2 And ComponentData.SystemData.ProjectFluid(GlobalDeclarations.PipeObj(PipeIndex).FluidIndex).FluidType <> 3) Then
                ' With a single project fluid this test never skips, because the check at the top
                ' already returned unless that fluid is type 2 or 3.
                Continue For
            End If

            ' Don't include VLM pipes in constant mass
            If SolveMod.SolverLegObj(GlobalDeclarations.PipeObj(PipeIndex).PipeInWhichLeg).LegType >= CLegTypeEnum.leg_VariableVoidage Then
                Continue For
            End If

            ' Index 1 leads to the CPPipeInlet messages and index 2 to the CPPipeOutlet messages.
            For OutputArray = 1 To 2
                Temperature = GlobalDeclarations.PipeObj(PipeIndex).OutputTemperatureStag(OutputArray)
                Pressure = GlobalDeclarations.PipeObj(PipeIndex).OutputPressureStag(OutputArray)

                ' Check density range .
                PropertyValue = Chempak.AFTGetChempakPropertyPT(2, Pressure, Temperature, 0, PhaseType, 0, True, 1)

                ' Returning the phase tells us if we are in range
                If (PhaseType > 0) Then
                    Dim InletSelected As Boolean = False
                    Dim PressureUpperRange As Boolean = False
                    Dim TemperatureUpperRange As Boolean = False
                    Dim TimeStampMsg As Boolean = False
                    Dim MessageArray As New List(Of String)

                    ' Message arguments are, in order: the pipe name, the converted actual value,
                    ' the converted limit, and, only for transient runs, the time.
                    MessageArray.Add(GlobalDeclarations.PipeObj(PipeIndex).NumberAndName(False, 1, True))

                    Select Case OutputArray
                        Case 1
                            InletSelected = False
                        Case 2
                            InletSelected = True
                    End Select

                    Dim ThisValue As Double = Temperature
                    Dim ThisPressure As Double = Pressure
                    Select Case PhaseType
                        Case 1 ' Low temperature
                            PropUnitsStr = ComponentData.ParameterData.PreferredUnits(7)
                            PressureUpperRange = False
                            TemperatureUpperRange = False
                            MessageArray.Add(CommonStrings.ToSTR(Units_Mod.ConvertTemperature(CType(ThisValue, Single), "", PropUnitsStr)) & " " & PropUnitsStr)
                            MessageArray.Add(CommonStrings.ToSTR(Units_Mod.ConvertTemperature(SolveMod.CP_LowTemp, "", PropUnitsStr)) & " " & PropUnitsStr)

                        Case 2 ' High temperature
                            PropUnitsStr = ComponentData.ParameterData.PreferredUnits(7)
                            PressureUpperRange = False
                            TemperatureUpperRange = True
                            MessageArray.Add(CommonStrings.ToSTR(Units_Mod.ConvertTemperature(CType(ThisValue, Single), "", PropUnitsStr)) & " " & PropUnitsStr)
                            MessageArray.Add(CommonStrings.ToSTR(Units_Mod.ConvertTemperature(SolveMod.CP_HighTemp, "", PropUnitsStr)) & " " & PropUnitsStr)

                        Case 3 ' Low pressure
                            PropUnitsStr = ComponentData.ParameterData.PreferredUnits(6)
                            PressureUpperRange = True
                            TemperatureUpperRange = False
                            MessageArray.Add(CommonStrings.ToSTR(Units_Mod.ConvertPressure(CType(ThisPressure, Single), "", PropUnitsStr, -1)) & " " & PropUnitsStr)
                            MessageArray.Add(CommonStrings.ToSTR(Units_Mod.ConvertPressure(SolveMod.CP_LowPressure, "", PropUnitsStr, -1)) & " " & PropUnitsStr)

                        Case 4 ' High pressure
                            PropUnitsStr = ComponentData.ParameterData.PreferredUnits(6)
                            PressureUpperRange = True
                            TemperatureUpperRange = True
                            MessageArray.Add(CommonStrings.ToSTR(Units_Mod.ConvertPressure(CType(ThisPressure, Single), "", PropUnitsStr, -1)) & " " & PropUnitsStr)
                            MessageArray.Add(CommonStrings.ToSTR(Units_Mod.ConvertPressure(SolveMod.CP_HighPressure, "", PropUnitsStr, -1)) & " " & PropUnitsStr)
                    End Select

                    ' Optional time -- not displayed if not needed
                    If (GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS Or GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH) Then
                        TimeStampMsg = True
                        MessageArray.Add(CommonStrings.AddParen(TimeStr & " " & Units_Mod.GetCustomDisplayUnit(24, ComponentData.OutputData.TimeFormat), False))
                    End If

                    ' PressureUpperRange chooses a pressure message over a temperature one, and
                    ' TemperatureUpperRange chooses High over Low. A PhaseType above 4 leaves both
                    ' False and is reported as a low temperature, carrying only the pipe name.
                    If (InletSelected) Then
                        If (PressureUpperRange) Then
                            If (TemperatureUpperRange) Then
                                msg_type = MessageMgr.messageTypeEnum.CPPipeOutletPressureHigh
                            Else
                                msg_type = MessageMgr.messageTypeEnum.CPPipeOutletPressureLow
                            End If
                        Else
                            If (TemperatureUpperRange) Then
                                msg_type = MessageMgr.messageTypeEnum.CPPipeOutletTempHigh
                            Else
                                msg_type = MessageMgr.messageTypeEnum.CPPipeOutletTempLow
                            End If
                        End If
                    Else ' Pipe Inlet
                        If (PressureUpperRange) Then
                            If (TemperatureUpperRange) Then
                                msg_type = MessageMgr.messageTypeEnum.CPPipeInletPressureHigh
                            Else
                                msg_type = MessageMgr.messageTypeEnum.CPPipeInletPressureLow
                            End If
                        Else
                            If (TemperatureUpperRange) Then
                                msg_type = MessageMgr.messageTypeEnum.CPPipeInletTempHigh
                            Else
                                msg_type = MessageMgr.messageTypeEnum.CPPipeInletTempLow
                            End If
                        End If
                    End If

                    GlobalDeclarations.MessageManager.addMessage(msg_type, MessageArray, GlobalDeclarations.PipeObj(PipeIndex).Number, TimeStampMsg)

                End If


            Next OutputArray


        Next ThisPipeRow

    End Sub

    ''' <summary>
    ''' Returns 0 in batch mode or when every pipe with a material is found in the library.
    ''' Otherwise it shows the list of pipes that were not found and returns −35.
    ''' </summary>
    Friend Function CheckForUserPipeMaterials() As Integer

        ' if error in this function - let it go.  Other validations will take care of problems
        If GlobalDeclarations.EXE_Mode Then On Error Resume Next

        Dim m As Integer, g As Integer, d As Integer, h As Integer, l As Integer
        Dim thePipe As Pipe_Cls
        Dim errCount As Integer
        Dim errPipes() As Integer
        Dim PipeIndexes() As Integer
        Dim globalMessageVisible As Boolean = False
        Dim errorMessages() As String
        Dim oldCursor As Cursor
        Dim wmi_form As General_Info_Form
        Dim retCode As Integer

        CheckForUserPipeMaterials = 0

        If GlobalDeclarations.BatchMode Then Exit Function

        retCode = 0
        errCount = 0

        For m = 1 To GlobalDeclarations.MaxPipeIndex

            thePipe = GlobalDeclarations.PipeObj(m)

            With thePipe

                ' Pipes with no material (or the default "None") are neither checked nor reported.
                If CommonStrings.EmptyString(.Material) Then Continue For

                Call Pipe_Mod.GetPipeMST(.Material, .Size, .MaterialType, g, d, h)

                ' A 0 in any one of the three indexes counts as not found.
                If g = 0 Or d = 0 Or h = 0 Then

                    ' Material not found in library.  Add to array
                    errCount = errCount + 1
                    ' The arrays are filled from index 1, so element 0 stays unused.
                    ReDim Preserve errPipes(errCount)
                    ReDim Preserve PipeIndexes(errCount)
                    errPipes(errCount) = .Number
                    PipeIndexes(errCount) = m

                End If

            End With

        Next m

        If errCount > 0 Then

            ' Turn off global message form if visible
            If GlobalDeclarations.FormGlobalMesssage.Visible Then
                ' The global message form is hidden while the modal list is shown. Afterwards it
                ' is made visible again only if it was visible before.
                GlobalDeclarations.FormGlobalMesssage.Visible = False
                globalMessageVisible = True
            End If

            ' sort the pipes in the proper order
            Call _
                 CommonSort.Sort_Integer_Array_With_IntegerData(errPipes, PipeIndexes, errCount, False)

            ' Create warning message to display in form 
            ReDim errorMessages(errCount)
            For m = 1 To errCount
                With GlobalDeclarations.PipeObj(PipeIndexes(m))
                    errorMessages(m) = .NumberAndName(True, 2, False) & " -- " & .Material & ", " & .Size & ", " & .MaterialType
                End With
            Next m


            ' Get the current "standard" mouse cursor
            oldCursor = Cursor.Current
            Cursor.Current = Cursors.Default

            wmi_form = New General_Info_Form

            With wmi_form
                .LBL_Header.Text = "The material was not found in the library for the following pipes."
                .ShowDataWithArray(0, 0, errorMessages, errCount, True, True)
            End With

            wmi_form.ShowDialog()

            If globalMessageVisible Then
                GlobalDeclarations.FormGlobalMesssage.Visible = True
                GlobalDeclarations.FormGlobalMesssage.Refresh()
                globalMessageVisible = False
            End If

            retCode = -35
            Cursor.Current = oldCursor

        End If

        CheckForUserPipeMaterials = retCode

    End Function

    ''' <summary>
    '''  For power law fluid.
    ''' </summary>
    ''' <param name="PipeIndex"></param>
    ''' <param name="mdot"></param>
    ''' <param name="HB">optional. Pass True from HB fluid formulations</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function RePowerLaw(ByRef PipeIndex As Object, Optional ByVal mdot As Double = -1, Optional ByVal HB As Boolean = False) As Single

        Dim Rho As Single, K_Pl As Single, n_Pl As Single, ReynoldsSlurry As Single, Val1 As Double
        Dim thePipe As Pipe_Cls

        thePipe = GlobalDeclarations.PipeObj(PipeIndex)

        ' Get the pipe specific gravity
        If thePipe.rho > 0 Then
            ' Density is in lbm/ft³: the pipe's own value when positive, otherwise the system
            ' value converted.
            Rho = thePipe.rho
        Else
            ' Get the system specific gravity (lbm/ft^3)
            Rho = ComponentData.SystemData.Density * Units_Mod.Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
        End If

        ' Calculate bulk fluid average velocity (Single Phase)
        Select Case ComponentData.SystemData.VariableProperties

            ' Any VariableProperties value other than 0 or 1 leaves K_Pl and n_Pl at 0, and the
            ' result is not finite.
            Case 1
                ' get formulation coefficient from pipe object
                K_Pl = thePipe.ViscosityData.KPowerLawSolver
                n_Pl = thePipe.ViscosityData.nPowerLawSolver
                ' HB replaces both coefficients with the Herschel-Bulkley ones.
                If HB Then
                    K_Pl = thePipe.ViscosityData.KHerschelBulkleySolver
                    n_Pl = thePipe.ViscosityData.nHerschelBulkleySolver
                End If


            Case 0
                ' get formulation coefficient from system object
                With ComponentData.SystemData.ViscosityData
                    K_Pl = .KPowerLawSolver
                    n_Pl = .nPowerLawSolver
                    If HB Then
                        K_Pl = .KHerschelBulkleySolver
                        n_Pl = .nHerschelBulkleySolver
                    End If
                End With

        End Select

        ' Until the last step, ReynoldsSlurry holds the mean velocity |mdot|/(ρ·A). A zero or
        ' negative mdot, including the default −1, uses the pipe's solved flow instead.
        If mdot > 0 Then
            ReynoldsSlurry = CType(Abs(mdot) / (Rho * thePipe.Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)), Single)
        Else
            ReynoldsSlurry = CType(Abs(thePipe.OutputFlowPipe) / (Rho * thePipe.Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)), Single)
        End If

        Val1 = 8 * thePipe.IDFeet(GlobalDeclarations.diaChangeEnum.diaSolverReduced) ^ n_Pl


        ' This is the Metzner–Reed form. With n_Pl = 1 it reduces to ρ·V·D/K, because
        ' 8·D·V·ρ/(K·8) = ρ·V·D/K.
        RePowerLaw = CType(Val1 * ReynoldsSlurry ^ (2 - n_Pl) * Rho / (K_Pl * (2 * (3 * n_Pl + 1) / n_Pl) ^ n_Pl), Single)

        thePipe = Nothing

    End Function

    Friend Function ReBinghamPlastic(ByRef PipeIndex As Object, Optional ByVal mdot As Double = -1) As Single

        Dim Rho As Single
        Dim SYY As Single, RC As Single
        Dim ReynoldsSlurry As Single, AveVelocity As Single

        Dim thePipe As Pipe_Cls
        thePipe = GlobalDeclarations.PipeObj(PipeIndex)

        ' Get the pipe specific gravity
        If thePipe.rho > 0 Then
            Rho = thePipe.rho
        Else
            ' Get the system specific gravity
            Rho = ComponentData.SystemData.Density * Units_Mod.Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
        End If

        ' Calculate bulk fluid average velocity (Single Phase)
        If mdot > 0 Then
            AveVelocity = CType(mdot / (Rho * thePipe.Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)), Single)
        Else
            AveVelocity = CType(Abs(thePipe.OutputFlowPipe) / (Rho * thePipe.Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)), Single)
        End If


        ' Get the formulation coefficients and constants

        Select Case ComponentData.SystemData.VariableProperties

            Case 1
                SYY = thePipe.ViscosityData.SyBinghamSolver
                RC = thePipe.ViscosityData.RcBinghamSolver

            Case 0
                With ComponentData.SystemData.ViscosityData
                    SYY = .SyBinghamSolver
                    RC = .RcBinghamSolver
                End With

        End Select

        ' Re = D·V·ρ/RC, with D from IDFeet and ρ in lbm/ft³. A VariableProperties value other
        ' than 0 or 1 leaves RC at 0.
        ReynoldsSlurry = CType(thePipe.IDFeet(GlobalDeclarations.diaChangeEnum.diaSolverReduced) * AveVelocity * Rho / RC, Single)

        ReBinghamPlastic = ReynoldsSlurry

        thePipe = Nothing
    End Function

    Friend Function ReCriticalHerschelBulkley(ByRef PipeIndex As Object, ByVal NHeHB As Double) As Double
        Dim PseudoYieldStress As Single
        Dim CriticalDensity As Double, EstimatedCriticalDensity As Double
        Dim derv As Double
        Dim RC As Double
        Dim LowerBound As Double, UpperBound As Double, guess As Double
        Dim FunctionValue As Double, Error_Renamed As Single, MaxIter As Integer
        Dim RootFinderStatus As CommonRootFinders.RootFinderErrorEnum

        LowerBound = 0.99
        Error_Renamed = 0.000001
        MaxIter = 10000
        guess = 0
        UpperBound = 1


        Dim thePipe As Pipe_Cls
        thePipe = GlobalDeclarations.PipeObj(PipeIndex)

        ' Get the formulation coefficients and constants

        Select Case ComponentData.SystemData.VariableProperties

            Case 1
                ' PseudoYieldStress is read from nHerschelBulkleySolver and acts as the exponent
                ' in both equations below.
                PseudoYieldStress = thePipe.ViscosityData.nHerschelBulkleySolver

            Case 0
                With ComponentData.SystemData.ViscosityData
                    PseudoYieldStress = .nHerschelBulkleySolver
                End With

        End Select


        ' TO SOLVE THE EQN FOR CRITICAL DENSITY FOR POWER LAW BUBBLES
        Dim BrentOb As New CommonRootFinders.NewtonBracketed(guess, UpperBound, LowerBound, MaxIter, Error_Renamed)

        ' With PseudoYieldStress = 1 the leading factor 3232·3^1.5 is about 16794, so the equation
        ' comes close to the form R/(1−R)³ = He/16800 that f_HanksBingham solves.
        Do
            ' Get the next guess from the root finder
            CriticalDensity = BrentOb.GetNextEvaluation(False)

            Try
                ' The function to be solved is put in terms of "y = f(x)".
                ' Get the value of the objective function at this guess 
                FunctionValue = 3232 * (2 + PseudoYieldStress) ^ ((2 + PseudoYieldStress) / (1 + PseudoYieldStress)) * CriticalDensity ^ (2 / PseudoYieldStress - 1) / (PseudoYieldStress * (1 - CriticalDensity) ^ (2 / PseudoYieldStress + 1)) - NHeHB
                ' derv is the exact derivative of FunctionValue with respect to CriticalDensity,
                ' using the exponents 2/PseudoYieldStress − 1 and 2/PseudoYieldStress + 1. Any
                ' change to the objective must be repeated here, or the Newton steps will head the
                ' wrong way.
                derv = 3232 * (2 + PseudoYieldStress) ^ ((2 + PseudoYieldStress) / (1 + PseudoYieldStress)) * ((1 - CriticalDensity) ^ (2 / PseudoYieldStress + 1) * (2 / PseudoYieldStress - 1) * CriticalDensity ^ (2 / PseudoYieldStress - 2) + CriticalDensity ^ (2 / PseudoYieldStress - 1) * (2 / PseudoYieldStress + 1) * (1 - CriticalDensity) ^ (2 / PseudoYieldStress)) / (PseudoYieldStress * (1 - CriticalDensity) ^ (4 / PseudoYieldStress + 2))

                ' Add the root and the function value evaluated to the solver
                BrentOb.AddEvaluation(CriticalDensity, FunctionValue, derv)
            Catch ex As Exception
                ' This code runs if an exception is thrown 
                ' Some times the solver will try to evaluate a value of CriticalDensity that is nonsensical.  
                ' This is especially true when the solver is guessing values close to the limits of the bracket.  

                ' Tell the solver to throw this value away (do not put the missing point in the solver)
                BrentOb.AddErroredEvaluation(CriticalDensity)
            End Try
        Loop Until BrentOb.IterationComplete(RootFinderStatus)


        ' Check for a solution error
        If RootFinderStatus <> CommonRootFinders.RootFinderErrorEnum.rfeSuccess Then
            SolveMod.SolverError = SolveMod.SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
        End If

        ' TO SOLVE THE EQN FOR CRITICAL REYNOLDS NUMBER AND CRITICAL VELOCITY FOR POWER LAW BUBBLES
        EstimatedCriticalDensity = (3 * PseudoYieldStress + 1) ^ PseudoYieldStress * (1 - CriticalDensity) ^ (1 + PseudoYieldStress) *
            ((1 - CriticalDensity) ^ 2 / (3 * PseudoYieldStress + 1) + 2 * CriticalDensity * (1 - CriticalDensity) / (2 * PseudoYieldStress + 1) +
            CriticalDensity ^ 2 / (1 + PseudoYieldStress)) ^ PseudoYieldStress
        ' 6464 is twice the 3232 in the objective. This uses whatever CriticalDensity the solve
        ' ended on, even after a convergence failure.
        RC = 6464 * PseudoYieldStress * EstimatedCriticalDensity ^ (2 / PseudoYieldStress - 1) * (2 + PseudoYieldStress) ^ ((2 + PseudoYieldStress) / (1 + PseudoYieldStress)) /
             ((3 * PseudoYieldStress + 1) ^ 2 * (1 - CriticalDensity) ^ (2 / PseudoYieldStress + 1))
        ReCriticalHerschelBulkley = RC
        thePipe = Nothing

    End Function

End Module
