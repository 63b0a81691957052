Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math




Partial Module SolveMod

    '********************************
    '******* Global Variables *******
    '********************************

    '***** End Global Variables *****

    '================ Pipe and Jct Flow calculated variable ==================
    Friend Function FindFlowVariable(ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByVal FlowType As Integer, ByVal mdot As Double, ByRef PipeAreaForK As Single, Optional ByRef Rho1 As Single = -1) As Single
        'This function finds the "VarMdot" or "Reynolds number" needed in the pressure loss function based on the flow type of the loss node.
        'This is why almost all pressure loss functions have FindFlowVariable as an input...
        Select Case FlowType 'i.e. the value of Loop Node (Junction or Pipe).FlowType:
            Case 0  'the pipe friction loss (constants C0-C4) is related to a velocity (proportional to u^2),
                FindFlowVariable = Math.Abs(mdot) / GetRhoAtJct(JctIndex, PipeIndex)
                'VarMdot variable has units ft^4/sec^2
            Case 1  'the pipe or juncton friction loss (constants C0-C4) is related to a mass flow,
                FindFlowVariable = Math.Abs(mdot)
                'VarMdot variable has units ft3/sec
            Case 2  'the pipe or juncton friction loss (constants C0-C4) is related to a mass flow,
                FindFlowVariable = Math.Abs(mdot) / (GetRhoAtJct(JctIndex, PipeIndex) * PipeAreaForK)
                'VarMdot variable has units ft^3/sec/ft2 or ft/s
            Case 3  'note this loss type can handle both transient and steady state
                ' Unlike cases 0-2, the signed mdot is passed here. FlowType values other than 0-3
                ' return 0.
                FindFlowVariable = Re_Fathom(PipeIndex, mdot, False)
                'VarMdot variable is the Reynolds number based on inside diameter of the pipe (unitless)
        End Select
    End Function

    Friend Function FindJct3KFactor(ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByRef mdot As Double) As Double
        'Calculates and returns the 3-K K-value, thread to this pipe
        Dim Vel As Single
        Dim K1 As Single
        Dim K2 As Single
        Dim K3 As Single
        Dim D_in_inches As Single
        Dim a, b As Double

        ' The 3-K diameter term expects inches, so feet are multiplied by 12.
        D_in_inches = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced) * 12 'Note: We don't want to use the Nonnewt version of ID

        ' The first term's divisor is whatever Re_Fathom returns with its Non-Newtonian flag set,
        ' despite the name Vel.
        Vel = Re_Fathom(PipeIndex, mdot, True)   'Note forced Nonnewtonian

        If JctObj(JctIndex).JctType = 8 Then   'Valve
            With JctObj(JctIndex).JValve
                If .Darby3KLossType = 11 Then    'Defined by user 
                    K1 = .LossValue(diaChangeEnum.diaInput)
                    K2 = .LossValue2(diaChangeEnum.diaInput)
                    K3 = .LossValue3(diaChangeEnum.diaInput)
                Else
                    Junction_Mod.Darby3KLossTypeValues_Valves(.Darby3KLossType, K1, K2, K3)
                End If

            End With
        ElseIf JctObj(JctIndex).JctType = 6 Then   'Bend
            With JctObj(JctIndex).JElbow
                If .Darby3KLossType = 16 Then   'Defined by user 
                    K1 = .LossValue(diaChangeEnum.diaInput)
                    K2 = .LossValue2(diaChangeEnum.diaInput)
                    K3 = .LossValue3(diaChangeEnum.diaInput)
                Else
                    Junction_Mod.Darby3KLossTypeValues_Elbows(.Darby3KLossType, K1, K2, K3)
                End If
            End With
        End If

        b = 0.3 'exponent
        ' This is the 3-K form K1/x + K2·(1 + K3/D^0.3), with D in inches. For example, D = 8
        ' gives 8^0.3 ≈ 1.866, so with K2 = 0.1 and K3 = 4 the second term is 0.1 × (1 + 2.144) ≈
        ' 0.314.
        a = K1 / Vel + K2 * (1 + K3 / D_in_inches ^ b)  'Note ^ means exponentiation in this case D_IN_Inches ^ b = D_in_inches to the exponent b

        ' K is rescaled to the base area by dividing by the area ratio squared.
        a = a / (JctObj(JctIndex).BaseAreaRatio ^ 2)

        FindJct3KFactor = a

        Return FindJct3KFactor

    End Function

    'Finds the Leq/D of the fitting
    Friend Function FindJctEquivLengthFactor(ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByRef mdot As Double) As Double

        Dim f As Double

        ' Only valve and bend junctions get f·Leq/D. Any other junction type returns 0.
        If JctObj(JctIndex).JctType = 8 Then   'Valve
            'Find f for this valve...
            f = f_factor(PipeIndex, mdot, -1, False, -1, True, -1)
            f = (f * JctObj(JctIndex).JValve.EquivLengthSolver) / PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced)
        ElseIf JctObj(JctIndex).JctType = 6 Then   'Bend
            'Find f for this bend...
            f = f_factor(PipeIndex, mdot, -1, False, -1, True, -1)
            f = (f * JctObj(JctIndex).JElbow.EquivLengthSolver) / PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced)
        End If

        FindJctEquivLengthFactor = f

        Return f


    End Function

    Friend Function FindKFactor(ByRef JctIndex As Integer, ByVal LossType As Integer, ByVal FlowType As Integer, ByVal mdot As Double, ByRef PipeIndex As Integer, Optional ByVal PipeAreaForLoss As Single = -1, Optional ByVal ForceNewtonian As Boolean = False) As Double
        'Junction K factor is calculated here.
        Dim KFactorResult As Single
        Dim VarMdot As Single
        Dim KcorrectNonNewt As Single
        Dim KCorrectPtr As Integer
        Dim Units As String
        Dim a As Single  'Temp variable

        'Sometimes mdot is too small, producing results that are out of tabular range. 
        ' Set minimum velocity of 0.00001 fps to prevent the out of range problem, set new Mdot.
        Dim Vel As Single 'velocity used to re-calc mdot...
        Dim VelMin As Single 'Min velocity value for mdot to prevent out of Range error

        ' A negative area means "use the pipe's reduced area". The same area is used for the
        ' velocity, the flow variable and the K conversion.
        If PipeAreaForLoss < 0 Then PipeAreaForLoss = PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)

        With ComponentData.SystemData


            Vel = Math.Abs(mdot) / PipeAreaForLoss / GetRhoAtJct(JctIndex, PipeIndex)
            VelMin = 0.00001
            ' With a positive area and density, the floored mdot is never zero. The mdot = 0
            ' fallbacks further down are then reached only when the area or density is zero.
            If Vel < VelMin Then
                Vel = VelMin
                ' The floor makes mdot positive whatever its sign was. For example, with area 0.1
                ' and density 62 it becomes 0.00062 × 0.1 × 62 = 6.2E-6. Because mdot is ByVal,
                ' the caller's value is not changed. Every later use of mdot in this function sees
                ' the floored value.
                mdot = Vel * PipeAreaForLoss * GetRhoAtJct(JctIndex, PipeIndex)

            End If

            ' A PDCV junction never gets a non-Newtonian correction, whatever method is selected.
            If JctIsPDCV(JctIndex) Then
                KcorrectNonNewt = 1.0F
            ElseIf .KCorrectForNonnewtonianMethod = ComponentData.kcorrectTypeEnum.kcorrectATKF Then
                If ComponentData.TransientControl.TransientFrictionModel = transientFrictionModelEnum.TV_Simple Or ComponentData.TransientControl.TransientFrictionModel = transientFrictionModelEnum.TV_Brunone Then
                    ' For the TV_Simple and TV_Brunone transient friction models, the pipe comes
                    ' from GetPipeIndexForArea rather than PipeIndex, and the floored mdot is
                    ' passed.
                    KcorrectNonNewt = GetKCorrectForNonnewtonian(JctIndex, Solver3.GetPipeIndexForArea(JctIndex), LossType, -1, mdot, False)
                Else
                    ' This branch and the non-ATKF branch below pass a fixed constant instead of
                    ' this call's mdot. The correction there therefore never follows the current
                    ' flow.
                    KcorrectNonNewt = GetKCorrectForNonnewtonian(JctIndex, PipeIndex, LossType, -1, -1.2201901E+20F, ForceNewtonian)
                End If
            ElseIf .VariableProperties = 1 Or .ViscosityData.ZeroShear <> 0 Then  'Methods other than ATKF
                KcorrectNonNewt = GetKCorrectForNonnewtonian(JctIndex, PipeIndex, LossType, -1, -1.2201901E+20F, ForceNewtonian)
            Else
                KcorrectNonNewt = 1
            End If
        End With    'SystemData


        Select Case LossType   'JunctionType, not FlowType
            Case 0, 12
                'Note: pipe OR VARIABLE loss-code (fully defined with standard friction formula and exposed coefficient).
                KFactorResult = KcorrectNonNewt * JctConstant(JctIndex, 0)
            Case 7 'Fixed K value 
                'Fixed loss-coefficient (definition uses constant constant).
                KFactorResult = KcorrectNonNewt * JctConstant(JctIndex, 0)
            Case 1, 13	 'From loss-code table or user defined loss eq. 
                KFactorResult = KcorrectNonNewt * JctConstant(JctIndex, 0)
            Case 2
                VarMdot = FindFlowVariable(JctIndex, PipeIndex, FlowType, mdot, PipeAreaForLoss, -1)
                KFactorResult = KcorrectNonNewt * VarKSum(JctIndex, VarMdot) / (JctObj(JctIndex).BaseAreaRatio ^ 2)
            Case 3, 5, 8
                'From the unscaled, degree 5 polynomial loss coefficient with user-defined or hardwired values,
                'or from interpolated raw data.
                If JctObj(JctIndex).SpecificJunctionType.CurveFitType = curvefittypeEnums.curvefittypeXYInterpolation Then
                    VarMdot = FindFlowVariable(JctIndex, PipeIndex, FlowType, mdot, PipeAreaForLoss, -1)
                    ' For loss type 3 with mass-flow input, the lookup key is scaled by the
                    ' reference-density ratio before interpolation. When the result is in unit
                    ' family 11, it is multiplied back by the same ratio.
                    If LossType = 3 And FlowType = 1 Then
                        VarMdot /= JctObj(JctIndex).RefDensityRatio(JctObj(JctIndex).Rho)
                    End If
                    KCorrectPtr = ComponentData.RawDataManager.GetDataSetIndex(JctObj(JctIndex).RawDataFileName)
                    ' If the raw data file is not found, K is 0 rather than an error.
                    If KCorrectPtr > 0 Then
                        'Get raw data value...
                        'Specify to not limit the value here
                        a = ComponentData.RawDataManager(KCorrectPtr).GetInterpolatedValueSolverUnits(VarMdot, 1, True, 0, False, False, False)
                        Units = ComponentData.RawDataManager(KCorrectPtr).YUnits(1)
                        If Units_Mod.IsUnitsInFamily(11, Units) Then
                            a = KcorrectNonNewt * a
                            If LossType = 3 Then a *= JctObj(JctIndex).RefDensityRatio(JctObj(JctIndex).Rho)
                        Else
                            ' Data outside unit family 11 is converted with HToP using the
                            ' junction's first connected pipe, not PipeIndex.
                            a = KcorrectNonNewt * a * HToP(JctObj(JctIndex).PipeIndex(1), G, True, False)
                        End If
                        If mdot <> 0 Then
                            ' This inverts dp = K·mdot²/(2·rho·A²) to get K from the looked-up
                            ' pressure drop. The constants convert the pressure units to the
                            ' solver's pressure and mass units.
                            KFactorResult = 2 * a / 0.0069444438888889 * 32.17404 * GetRhoAtJct(JctIndex, PipeIndex) * PipeAreaForLoss ^ 2 / mdot ^ 2
                        Else 'mdot=0 -> velocity cannot be used -> find K from the other formula ...
                            ' Here K does not depend on the looked-up value a.
                            KFactorResult = 2 * GetRhoAtJct(JctIndex, PipeIndex) * PipeAreaForLoss ^ 2 * G
                        End If
                        ' The loss multiplier is applied only on the interpolated-data path, not
                        ' to the polynomial result.
                        KFactorResult *= JctObj(JctIndex).SpecificJunctionType.LossMultiplierValue
                    Else
                        KFactorResult = 0 'Prevent throwing an error.
                    End If
                Else
                    VarMdot = FindFlowVariable(JctIndex, PipeIndex, FlowType, mdot, PipeAreaForLoss, -1)
                    a = KcorrectNonNewt * VarDPSum(JctIndex, VarMdot)
                    ' This branch uses a 1E-10 threshold, while the interpolation branch above
                    ' tests for exactly zero. Either way, the fallback gives 2·rho·A²·G.
                    If Math.Abs(mdot) > 0.0000000001 Then
                        KFactorResult = 2 * a / 0.0069444438888889 * 32.17404 * GetRhoAtJct(JctIndex, PipeIndex) * PipeAreaForLoss ^ 2 / mdot ^ 2
                    Else
                        KFactorResult = 2 * GetRhoAtJct(JctIndex, PipeIndex) * PipeAreaForLoss ^ 2 * G
                    End If
                End If
                ' This applies to both the interpolated and the polynomial results. For example, a
                ' ratio of 0.5 multiplies K by 4.
                KFactorResult = KFactorResult / (JctObj(JctIndex).BaseAreaRatio ^ 2)
        End Select

        ' Loss types not listed above return 0.
        Return KFactorResult

    End Function

    '================ Miscellaneous Functions ==================
    Friend Function FindKnownFlowInLeg(ByRef Leg As Integer) As Single
        FindKnownFlowInLeg = 0

        ' Check the first and last jct in the leg (endpoints) for a known flow.
        Dim i As Integer
        Dim j As Integer
        Dim KnownFlow As Boolean
        Dim tempFlow As Single
        KnownFlow = False
        tempFlow = 0
        ' Both ends are checked. If both ends give a known flow, the second end's value replaces
        ' the first.
        For i = 1 To 2
            ' checks for direction on flow into or out of end junctions
            j = SolverLegObj(Leg).JctIndexAtEndPoint(i)
            Select Case JctObj(j).JctType
                Case 10
                    If JctObj(j).GetJctState() = jctstatusEnum.jctstatusClosed Then
                        tempFlow = 0
                        KnownFlow = True
                    End If
                Case 3
                    ' At the first end the junction flow keeps its sign. At the last end it is
                    ' negated, so the result is in the leg's own direction.
                    If i = 1 Then
                        tempFlow = JctObj(j).FlowJct
                    Else
                        tempFlow = -JctObj(j).FlowJct
                    End If
                    KnownFlow = True
                Case 11
                    tempFlow = 0
                    KnownFlow = True


                Case 17   'Pump
                    If JctObj(j).GetJctState() = jctstatusEnum.jctstatusClosed And
                                    JctObj(j).JPump.IntegralCheckValve Then
                        tempFlow = 0
                        KnownFlow = True
                    Else

                        ' We can't assume that we know the flows into or out of the pump end junctions.  8/5/2010
                        With JctObj(j).JPump
                            If .IsFixedFlowPump Or .IsControlFlowPump Then
                                'Assign correct sign for the flow
                                If i = 1 Then
                                    ' The sign depends on whether the pump's first pipe is the
                                    ' leg's first pipe. A submerged pump always keeps the junction
                                    ' flow's sign at the first end.
                                    If (JctObj(j).PipeIndex(1) = SolverLegObj(Leg).PipeIndex(1)) And Not .SubmergedPump Then
                                        tempFlow = -JctObj(j).FlowJct 'Pump Flow the opposite of external
                                    Else
                                        tempFlow = JctObj(j).FlowJct 'Pump Flow the same as external
                                    End If
                                Else 'i=2=last jct
                                    If JctObj(j).PipeIndex(1) = SolverLegObj(Leg).LastPipeIndex(False) Then
                                        tempFlow = JctObj(j).FlowJct 'Pump Flow the same as external
                                    Else
                                        tempFlow = -JctObj(j).FlowJct 'Pump Flow the opposite of external
                                    End If
                                End If
                                KnownFlow = True
                            End If
                        End With        'JctObj(J).JPump
                    End If       'Integral Flapper check valve that is closed

                Case 9   'Fill/Drain
                    If JctIsFCV(j) Then
                        'Assign correct sign for the flow
                        If i = 1 Then
                            ' The same sign rule as a fixed-flow pump applies here, without the
                            ' submerged exception.
                            If JctObj(j).PipeIndex(1) = SolverLegObj(Leg).PipeIndex(1) Then
                                tempFlow = -JctObj(j).FlowJct 'Fill/Drain Flow the opposite of external
                            Else
                                tempFlow = JctObj(j).FlowJct 'Fill/Drain Flow the same as external
                            End If
                        Else 'i=2=last jct
                            If JctObj(j).PipeIndex(1) = SolverLegObj(Leg).LastPipeIndex(False) Then
                                tempFlow = JctObj(j).FlowJct 'Fill/Drain Flow the same as external
                            Else
                                tempFlow = -JctObj(j).FlowJct 'Fill/Drain Flow the opposite of external
                            End If
                        End If
                        KnownFlow = True
                    End If
                    'Set known flow = 0 if spray valve is closed (spray loss equation = 0)
                Case 16   'Spray
                    If Not SprayJctIsOpen(j) And JctObj(j).JctEqnNumber = 0 Then
                        tempFlow = 0
                        KnownFlow = True
                    End If
                Case 21   'Relief valve
                    Select Case JctObj(j).JReliefValve.ValveType
                        Case 1, 2
                            ' We have some valves that are closed by default, having a back flowing pipe after a relief has opened this
                            'valve would mess up the valve later opening.
                            If JctObj(j).GetJctState() = jctstatusEnum.jctstatusClosed Then
                                tempFlow = 0
                                KnownFlow = True
                            End If
                        Case Else
                    End Select  'JctObj(J).JReliefValve.ValveType
                Case Else
                    If IsDeadEndType(j) Then
                        tempFlow = 0
                        KnownFlow = True
                    Else
                        If JctObj(j).SystemCurveIsFixedFlow Then
                            tempFlow = JctObj(j).SystemCurveMdot
                            KnownFlow = True
                        End If
                    End If
            End Select          'JctType
        Next i

        ' This only ever marks a leg as variable. A leg already marked otherwise is left alone
        ' when an end has a known flow.
        If KnownFlow = False Then
            SolverLegObj(Leg).LegType = SolverLegObject.legtypeEnum.legtypeVariable
        End If
        ' This returns 0 when no end gives a known flow, as well as when the known flow is zero.
        FindKnownFlowInLeg = tempFlow
        Return FindKnownFlowInLeg
    End Function

    Private Function IsBranchType(ByRef JctIndex As Integer) As Boolean
        'Returns true if the junction is a balancing junction.
        Dim balancingjct As Boolean

        balancingjct = False

        With JctObj(JctIndex)

            Select Case .JctType
                Case 1   'Branch junction
                    ' A branch with fewer than three pipes counts as balancing only when it has a
                    ' boundary flow.
                    If .NumberOfPipes >= 3 Then
                        balancingjct = True    'is balancing jct unless 2-way
                    ElseIf .JBranch.IsThereBoundaryFlow Then
                        balancingjct = True ' Treating boundary flow as a balancing jct.
                    End If
                Case 2 'Tank jct
                    ' Tanks and accumulators held at a reference pressure are never balancing
                    ' junctions.
                    If .NumberOfPipes >= 3 And Not .JTank.IsReferencePressure Then balancingjct = True
                Case 22  'Gas accumulator jct
                    If .NumberOfPipes >= 3 AndAlso Not .JGasAccumulator.UseReferencePressure Then balancingjct = True
                Case 23  'Pressure Source jct
                    If .NumberOfPipes >= 3 Then balancingjct = True
                    'is balancing jct unless 2-way
                Case 24   'Surge Tank jct
                    ' A one-way surge tank whose check valve starts in state 1 is balancing
                    ' regardless of its reference-pressure setting.
                    If .NumberOfPipes >= 3 And .JSurgeTank.OneWaySurgeTank And .JSurgeTank.InitialCheckValveState = 1 Then
                        balancingjct = True
                    ElseIf .NumberOfPipes >= 3 And .JSurgeTank.UseReferencePressure = 0 Then
                        balancingjct = True
                    End If

            End Select          'JctType
        End With    'JctObj(JctIndex)


        Return balancingjct
    End Function

    Function FindPipeEndpoint(ByVal PipeIndex As Integer, JctIndex As Integer) As Integer   'Returns 1 when the J-P connection is at pipe endpoint 1
        If PipeIndex = 0 Then
            Return 1    'dummy pipe function, should not happen
        End If

        With PipeObj(PipeIndex)
            ' If the same junction is at both ends, 1 is returned. A junction at neither end
            ' returns 0.
            If .UpstreamJctIndex = JctIndex Then
                Return 1
            ElseIf .DownstreamJctIndex = JctIndex Then
                Return 2
            Else
                'Error
                Return 0
            End If
        End With
    End Function

    ' Calculates the tee or wye loss for the flow direction found below and returns the loss
    Friend Function FindTeeLoss(ByRef JctIndex As Integer, ByRef PipeIndex As Integer, Optional ByRef TimeStep As Integer = -1, Optional ByRef TransientFlow As Boolean = False) As Single
        'Calculates the pressure drop for Tees only.
        'SolverLegObj() must be set for steady state

        Dim sign(3) As Integer
        Dim mdots_abs(3) As Double
        Dim TangleDeg As Single
        Dim PipeEndpoint As Integer
        Dim LossValue As Single
        Dim DirPipeIndex As Integer
        Dim LegIndex As Integer
        Dim i As Integer
        Dim TotalFlowIn As Single
        Dim MinFlow As Single
        Dim Mdot2 As Single
        Dim InFlowBranch As Integer

        TangleDeg = JctObj(JctIndex).JTeeWye.Angle
        MinFlow = 0
        Mdot2 = Math.Abs(PipeObj(PipeIndex).OutputFlowPipe)
        TotalFlowIn = 0
        For i = 1 To 3
            DirPipeIndex = JctObj(JctIndex).PipeIndexSigned(i)
            ' Steady flows come from the solver legs, so SolverLegObj must be current. Otherwise,
            ' flows come from the end sections of the pipes.
            If TimeStep < 0 And Not TransientFlow Then
                'steady state
                LegIndex = PipeObj(Math.Abs(DirPipeIndex)).PipeInWhichLeg
                ' After this, a positive index means flow leaves the junction at the leg end.
                DirPipeIndex *= SolverLegObj(LegIndex).GetPipeDirectionSign(DirPipeIndex)    'set sign + for out of jct, - into jct, for jcts at end of leg
                With SolverLegObj(LegIndex)
                    TotalFlowIn += Math.Abs(.FlowLeg)
                    Select Case Math.Abs(DirPipeIndex)
                        Case JctObj(JctIndex).PipeIndex(1)
                            ' The branch sign is the direction sign times the flow sign, so zero
                            ' flow gives a zero sign.
                            sign(1) = Math.Sign(DirPipeIndex) * Math.Sign(.FlowLeg)
                            mdots_abs(1) = Math.Abs(.FlowLeg)
                        Case JctObj(JctIndex).PipeIndex(2)
                            sign(2) = Math.Sign(DirPipeIndex) * Math.Sign(.FlowLeg)
                            mdots_abs(2) = Math.Abs(.FlowLeg)
                        Case JctObj(JctIndex).PipeIndex(3)
                            sign(3) = Math.Sign(DirPipeIndex) * Math.Sign(.FlowLeg)
                            mdots_abs(3) = Math.Abs(.FlowLeg)
                    End Select
                End With
            Else  'transient
                'Tee flow is taken from the pipe output flows saved by the transient solve.
                'PipeEndPoint indicates whether the Jct-Pipe connection occurs on pipe endpoint 1
                PipeEndpoint = FindPipeEndpoint(Math.Abs(DirPipeIndex), JctIndex)
                Dim OutFlow As Double
                With PipeObj(Math.Abs(DirPipeIndex))
                    'Section 0 for an upstream jct, .NSections if downstream
                    If PipeEndpoint = 1 Then
                        ' If FindPipeEndpoint returns 0, the downstream end section is read.
                        OutFlow = .FlowUpSecNew(0)
                    Else
                        OutFlow = .FlowDnSecNew(.NSections)
                    End If
                End With
                ' In this path Mdot2 is taken as an absolute value, like the steady value above.
                If Math.Abs(DirPipeIndex) = PipeIndex Then
                    'Overwrite mdot2 value with the pipe output flow
                    Mdot2 = Math.Abs(OutFlow)
                End If

                ' This sums absolute flows over all three branches. For example, 10, 6 and 4 give
                ' 20.
                TotalFlowIn += Math.Abs(OutFlow)
                Select Case Math.Abs(DirPipeIndex)
                    Case JctObj(JctIndex).PipeIndex(1)
                        sign(1) = Math.Sign(DirPipeIndex) * Math.Sign(OutFlow)
                        mdots_abs(1) = Math.Abs(OutFlow)
                    Case JctObj(JctIndex).PipeIndex(2)
                        sign(2) = Math.Sign(DirPipeIndex) * Math.Sign(OutFlow)
                        mdots_abs(2) = Math.Abs(OutFlow)
                    Case JctObj(JctIndex).PipeIndex(3)
                        sign(3) = Math.Sign(DirPipeIndex) * Math.Sign(OutFlow)
                        mdots_abs(3) = Math.Abs(OutFlow)
                End Select
            End If

        Next


        ' now balancing tee mdots
        MinFlow = MinFlow * TotalFlowIn
        ' All small mdots in a junction should be set to zero.  5/4/04
        For i = 1 To 3
            ' The threshold is MinFlow times the summed flow. With MinFlow at 0, no branch flow is
            ' cleared here.
            If Math.Abs(mdots_abs(i)) < MinFlow Then mdots_abs(i) = 0
        Next

        Select Case JctObj(JctIndex).JTeeWye.TransKFactorCalcType
            Case ComponentData.TransTeeOptEnum.transteeFlowAvg
                ' The flows are stored before averaging, so the current step is included in the
                ' average that replaces them.
                If TimeStep > -1 And TransientFlow Then
                    Dim PipeIdx As Integer
                    ' Store the flows for each pipe so that we average them over time.
                    For i = 1 To 3
                        PipeIdx = JctObj(JctIndex).PipeIndex(i)
                        JctObj(JctIndex).JTeeWye.StoreFlowSplitParams(TimeStep, PipeIdx, 1, sign(i) * mdots_abs(i), 0, 0)
                    Next i
                    ' Finally, get the average flow for this pipe.
                    For i = 1 To 3
                        PipeIdx = JctObj(JctIndex).PipeIndex(i)
                        mdots_abs(i) = JctObj(JctIndex).JTeeWye.GetAvgFlowSplitFlow(PipeIdx, sign(i) * mdots_abs(i))
                        ' Get the sign of the new TF flow from this pipe
                        sign(i) = Math.Sign(mdots_abs(i))
                        ' The sign is taken from the averaged flow, so averaging can change the
                        ' flow pattern chosen below.
                        mdots_abs(i) = Math.Abs(mdots_abs(i))
                    Next i
                End If

            Case ComponentData.TransTeeOptEnum.transteeNone

            Case Else
                If GeneralDebugFlag = gendebugEnum.gendebugTees Then
                    If TimeStep > -1 And TransientFlow Then
                        Dim PipeIdx As Integer
                        ' Store the flows for each pipe so that we average them over time.
                        For i = 1 To 3
                            PipeIdx = JctObj(JctIndex).PipeIndex(i)
                            JctObj(JctIndex).JTeeWye.StoreFlowSplitParams(TimeStep, PipeIdx, 1, sign(i) * mdots_abs(i), 0, 0)
                        Next i
                    End If
                End If
        End Select

        ' When every branch sign is zero, the function returns before any flow-split data is
        ' stored.
        If sign(1) = 0 And sign(2) = 0 And sign(3) = 0 Then
            Return 0
        ElseIf sign(1) = 0 Then 'now check each pipe to see if flowing was previously zero.

            If JctObj(JctIndex).PipeIndexSigned(1) > 0 Then
                If sign(2) <= 0 And sign(3) >= 0 Then
                    'No flow out of pipe 1 and flow is out of pipe 3
                    InFlowBranch = 2
                Else
                    InFlowBranch = 6
                End If
            Else
                If sign(2) <= 0 And sign(3) >= 0 Then
                    'No flow into pipe 1 and flow is into pipe 3
                    InFlowBranch = 5
                Else
                    InFlowBranch = 3
                End If
            End If
        ElseIf sign(2) = 0 Then

            If JctObj(JctIndex).PipeIndexSigned(2) > 0 Then
                If sign(1) <= 0 And sign(3) >= 0 Then
                    'No flow out of pipe 2 and flow is out of pipe 3
                    InFlowBranch = 4
                Else
                    InFlowBranch = 6
                End If
            Else
                If sign(1) <= 0 And sign(3) >= 0 Then
                    'No flow into pipe 2 and flow is into pipe 3
                    InFlowBranch = 5
                Else
                    InFlowBranch = 1
                End If
            End If
        ElseIf sign(3) = 0 Then

            If JctObj(JctIndex).PipeIndexSigned(3) > 0 Then
                If sign(1) <= 0 And sign(2) >= 0 Then
                    'No flow out of pipe 3 and flow is out of pipe 2
                    InFlowBranch = 4
                Else
                    InFlowBranch = 2
                End If
            Else
                If sign(1) <= 0 And sign(2) >= 0 Then
                    'No flow into pipe 3 and flow is into pipe 2
                    InFlowBranch = 3
                Else
                    InFlowBranch = 1
                End If
            End If
        Else
            ' If no pattern below matches, InFlowBranch stays 0 and is passed as such to the loss
            ' routine.
            If sign(1) > 0 And sign(2) <= 0 And sign(3) <= 0 Then
                'joining flow, from 1, results in base case
                InFlowBranch = 1
            ElseIf sign(1) >= 0 And sign(2) < 0 And sign(3) > 0 Then
                'joining flow, from 2 results in  221(1) =rotates to 212(2)
                InFlowBranch = 2
            ElseIf sign(1) <= 0 And sign(2) > 0 And sign(3) <= 0 Then
                'joining flow, from 3 results in  221(3) = rotates to 121(2)  (122(3)23 = 231 (1))
                InFlowBranch = 3
            ElseIf sign(1) < 0 And sign(2) >= 0 And sign(3) > 0 Then
                'joining flow, from 4 results in  211(3) = rotates 211(2)
                InFlowBranch = 4
            ElseIf sign(1) < 0 And sign(2) < 0 And sign(3) > 0 Then
                'joining flow, from 5 results in  211(3) = rotates  112(2)
                InFlowBranch = 5
            ElseIf sign(1) > 0 And sign(2) > 0 And sign(3) < 0 Then
                'joining flow, from 6 results in  221(3) = rotates  212(2)
                InFlowBranch = 6
            End If
        End If

        Select Case JctObj(JctIndex).JTeeWye.TYType  'find tee or wye loss
            Case 0   'Tee
                LossValue = TeeStraightLoss(mdots_abs, InFlowBranch, JctIndex, PipeIndex, TangleDeg)
            Case 1   'Rounded tee
                LossValue = TeeStraightLossRounded(mdots_abs, InFlowBranch, JctIndex, PipeIndex, TangleDeg)
            Case 2   'Tee with area change
                LossValue = TeeAreaChangeLoss(mdots_abs, InFlowBranch, JctIndex, PipeIndex, TangleDeg)
            Case 3   'Wye
                LossValue = WyeLoss(mdots_abs, InFlowBranch, JctIndex, PipeIndex, TangleDeg)
        End Select

        ' A negative loss is clamped to 0 only when some branch has zero flow.
        If LossValue < 0 And (sign(1) = 0 Or sign(2) = 0 Or sign(3) = 0) Then
            LossValue = 0
        ElseIf Mdot2 < MinFlow Then
            LossValue = 0
        End If

        ' In a transient, the branch pattern and the raw loss are stored for this step, then
        ' replaced by the time-averaged K.
        If TimeStep > -1 And TransientFlow Then
            JctObj(JctIndex).JTeeWye.StoreFlowSplitParams(TimeStep, PipeIndex, 3, 0, 0, InFlowBranch)
            JctObj(JctIndex).JTeeWye.StoreFlowSplitParams(TimeStep, PipeIndex, 2, 0, LossValue, 0)
            ' Get the average K Factor
            LossValue = JctObj(JctIndex).JTeeWye.GetAvgFlowSplitK(PipeIndex, LossValue)
        ElseIf Not TransientFlow Then
            'Thermal and steady
            Dim PipeIdx As Integer
            ' Store the flows for each pipe so that we average them over time.
            For i = 1 To 3
                PipeIdx = JctObj(JctIndex).PipeIndex(i)
                ' Steady and thermal runs always store into step 0 and return the loss without
                ' averaging. A transient call with a negative TimeStep stores nothing.
                JctObj(JctIndex).JTeeWye.StoreFlowSplitParams(0, PipeIdx, 1, sign(i) * mdots_abs(i), 0, 0)
            Next i
            JctObj(JctIndex).JTeeWye.StoreFlowSplitParams(0, PipeIndex, 2, 0, LossValue, 0)
            JctObj(JctIndex).JTeeWye.StoreFlowSplitParams(0, PipeIndex, 3, 0, 0, InFlowBranch)
        End If

        Return LossValue

    End Function

    ' Returns the closed-by tag up to the first junction or pipe tag after its first character, marked with "+".
    Private Function FirstClsBy(ByRef ClosedByTag As String) As String
        Dim firstIdx As Integer
        If String.IsNullOrEmpty(ClosedByTag) Then Return ""

        ' The search starts at index 1, so a leading J or P is skipped. J is preferred even when a
        ' P comes first. For example, "J12P5" gives "J12+" and "P3J7P2" gives "P3+".
        firstIdx = ClosedByTag.IndexOf("J", 1)
        If firstIdx = -1 Then firstIdx = ClosedByTag.IndexOf("P", 1)
        ' If there is no later J or P, the tag is returned unchanged without a "+".
        If firstIdx = -1 Then Return ClosedByTag

        Return ClosedByTag.Substring(0, firstIdx) & "+"
    End Function

    Private Function FlowEnergyIntoJct(ByRef JctIndex As Integer) As Single
    End Function

    Friend Function NetFlowIntoJunction(ByVal JctIndex As Integer, Optional ByVal FlowType As Integer = 1) As Single
        'Returns the net flow into the junction from its connected pipes.
        Dim PipeIdx As Integer
        Dim NetFlow As Single = 0
        Dim i As Integer

        For i = 1 To JctObj(JctIndex).NumberOfPipes
            PipeIdx = JctObj(JctIndex).PipeIndexSigned(i)
            With PipeObj(Math.Abs(PipeIdx))
                ' A positive signed index means the pipe's flow leaves the junction, and a
                ' negative index means it enters. For example, +3 carrying 5 and -4 carrying 8
                ' give a net inflow of 3.
                If PipeIdx > 0 Then
                    Select Case FlowType
                        ' Volume flow divides by each pipe's own density.
                        Case 0  'volume flow
                            NetFlow = NetFlow - .OutputFlowPipe / .rho
                        Case 1  'mass flow
                            NetFlow = NetFlow - .OutputFlowPipe
                    End Select
                ElseIf PipeIdx < 0 Then
                    PipeIdx = Math.Abs(PipeIdx)
                    Select Case FlowType
                        Case 0  'volume flow
                            NetFlow = NetFlow + .OutputFlowPipe / .rho
                        Case 1  'mass flow
                            NetFlow = NetFlow + .OutputFlowPipe
                    End Select
                End If
            End With
        Next i

        ' A type 19 junction's own flow is subtracted only for mass flow. FlowType values other
        ' than 0 and 1 give 0.
        If JctObj(JctIndex).JctType = 19 Then
            Select Case FlowType
                Case 0
                Case 1
                    NetFlow = NetFlow - JctObj(JctIndex).FlowJct
            End Select
        End If

        Return NetFlow
    End Function

    Private Function fMiller(ByRef PipeIndex As Integer, ByRef mdot As Double) As Single
        Dim DEF5280 As Single
        Dim Re As Single
        Dim GGC As Single
        Dim eos As Single             'New eo/D value.
        Dim MillerVariables As Single 'Temp variable.
        Dim TempN As Integer          'Counter
        Dim TempD As Single, TempCleq As Single
        Dim VEL As Single
        Dim SL As Single
        Dim D As Single
        Dim ConvergenceTolerance As Single = 0.0001

        ' Zero flow returns 1 instead of dividing by zero velocity.
        If mdot = 0 Then
            SL = 1
            fMiller = SL
            Exit Function
        End If

        With PipeObj(PipeIndex)

            D = .IDFeet(diaChangeEnum.diaSolverReduced) / 0.08333333
            ' Assumes single pipe or compresses to single pipe via a flow
            ' splitting algorithm (not yet written).
            Re = mdot / .rho / 0.0015595627777777777 / PipeObj(PipeIndex).NumParallelPipes
            ' Calculate defaults for use in Moody's equations.

            VEL = mdot / .rho / .Area(diaChangeEnum.diaSolverReduced)
            GGC = .mu / 0.00067197
            DEF5280 = .rho / 62.375
            ' Miller's method, see internet paper on flow line calculations.
            TempN = 1
            TempD = 10
            TempCleq = 0
            ' The iteration starts at 10 with the previous value 0, so at least one pass runs. It
            ' stops after a relative change below 1E-4 or after 100 passes.
            Do Until (Math.Abs((TempD - TempCleq) / TempD) < ConvergenceTolerance) Or TempN > 100
                TempCleq = TempD
                MillerVariables = DEF5280 * D ^ 3 * TempD / GGC ^ 2
                MillerVariables = CommonNumbers.log10(MillerVariables) + 4.35
                TempD = (Re * 5.9113 / MillerVariables) ^ 2 * DEF5280 / D ^ 5
                TempN += 1
            Loop                       ' Iterate until converged or 100 iterations.
            ' See oak ridge natl. lab report (K-DSC-B7) for even more accurate method.
            eos = TempD * .LengthTotalFeet / 5280
            ' The loss per length is multiplied by the pipe length, then converted to a friction
            ' factor through the 2·D/(L·rho·V²) form. A negative mdot gives the same value, since
            ' it only appears squared.
            SL = 2 * eos / 0.0069444438888889 * 32.17404 * .IDFeet(diaChangeEnum.diaSolverReduced) / .LengthTotalFeet / .rho / VEL ^ 2
            fMiller = SL
        End With    'PipeObj(PipeIndex)
    End Function

    Private Function fMITCrude(ByRef PipeIndex As Integer, ByRef mdot As Double) As Single
        Dim VEL As Single
        Dim ND As Single
        Dim vis As Single
        Dim REY As Single
        Dim F As Single
        Dim DP As Single
        Dim SPGC As Single

        ' Zero flow returns 1 instead of dividing by zero velocity.
        If mdot = 0 Then
            fMITCrude = 1
            Exit Function
        End If

        With PipeObj(PipeIndex)

            VEL = mdot / .rho / .Area(diaChangeEnum.diaSolverReduced)
            ND = .IDFeet(diaChangeEnum.diaSolverReduced) / 0.08333333
            REY = mdot / .rho / 0.0015595627777777777 / PipeObj(PipeIndex).NumParallelPipes * 24
            vis = Pump_Mod.Convert_to_CStoke((.mu), (.rho))
            F = 0.0119 * REY / ND / vis ' reynolds number
            ' The three pieces meet. At F = 0.135, 0.00207/0.135 = 0.015333, and at F = 0.4 the
            ' power law gives about 0.010965. These are the two end values of the linear piece.
            If F <= 0.135 Then
                DP = 0.00207 * (1 / F)
            ElseIf F > 0.4 Then
                DP = 0.0018 + 0.00662 * (1 / F) ^ 0.355
            Else
                ' The line runs from T at 0.135 to B at 0.4, a span of 0.265.
                Dim T As Single = 0.015333333
                Dim B As Single = 0.010964878
                Dim M As Single = (B - T) / 0.265
                Dim c As Single = B - M * 0.4
                DP = M * F + c
            End If
            SPGC = 0.241 * DP * REY ^ 2 * (.rho / 62.375) / ND ^ 5
            ' F is reused here: it now holds the loss scaled by the length, not the group above.
            F = SPGC * .LengthTotalFeet / 5280
            fMITCrude = 2 * F / 0.0069444438888889 * 32.17404 * .IDFeet(diaChangeEnum.diaSolverReduced) / .LengthTotalFeet / .rho / VEL ^ 2
        End With
    End Function

End Module
