' Refreshes the resistance factor RSpray for each spray junction and each open relief-valve
' junction, using the flow currently summed at that junction. The loss type picks the method: a
' least-squares polynomial in flow, a raw-data curve looked up by flow, a K factor derived from
' the relief valve's pressure drop, or a closed form built from K, KV, Cv or CdA values. Depending
' on the branch, the result is then scaled by the junction's DesignFactor and by
' GetKCorrectForNonnewtonian for the drop pipe. RSpray is set to -1 when flow is zero, the data
' set is not found or the pressure drop is not positive. Junction flow is also stored as
' ExitFlowrate on sprays and as MDotSpray on relief valves.
Option Strict Off
Option Explicit On

Imports System.Math
Imports ImpComponents

Partial Module SolveMod

    ''' <summary>
    ''' Walks junctions 1 through MaxJctIndex and reads JctObj, JctConstant, PipeObj, SystemData and
    ''' RawDataManager. The only result is what it writes onto each junction's spray or relief-valve
    ''' object.
    ''' </summary>
    Private Sub UpdateSprayJcts_Fathom()
        Dim BranchStartedWith As Integer
        Dim L As Integer
        Dim AvgDensAtJct As Single
        Dim FlowAtJct As Single
        Dim DataFile As Integer
        Dim LastP As Single, NowP As Single
        Dim DataY As Single
        Dim SprayAtJct As Spray
        Dim ValveAtJct As ReliefValve
        Dim SprayUnits As String
        Dim XCorrect As Single
        Dim TestDiameter As Single
        Dim Dummy As Single
        Dim DropPipeIndex As Integer
        Dim DP As Single
        Dim Dummy2 As Double
        Dim i As Integer, j As Integer

        'Update the flow nodes (branches that need to compute a flow at a specified node)
        For i = 1 To MaxJctIndex
            ' A spray junction whose loss type matches none of the branches below still gets its
            ' ExitFlowrate updated after the If block.
            If JctObj(i).JctType = JunctionDescriptor.jncSprayJct Then
                If JctObj(i).JSpray.LossType = klossValveCurve Then
                    FlowAtJct = SumFlowAtJct(i)
                    SprayAtJct = JctObj(i).JSpray
                    ' For volumetric curves the density is set to 1, so the polynomial terms below
                    ' are not divided by density.
                    If SprayAtJct.FlowType = ktFlowTypeMass Then
                        AvgDensAtJct = AvgRhoAtJct(i)
                    Else
                        AvgDensAtJct = 1
                    End If
                    'Curve fit type either least squared or specified data points
                    If SprayAtJct.CurveFitType = ktcfLeastSquared Then   '3,1/27/99
                        ' Zero flow is caught first because the j=0 and j=1 terms raise flow to a
                        ' negative power and would become infinite.
                        If FlowAtJct = 0 Then
                            SprayAtJct.RSpray = -1
                        ElseIf FlowAtJct = 0 And JctConstant(i, 2) = 0 Then
                            SprayAtJct.RSpray = 1
                        Else
                            SprayAtJct.RSpray = 0
                            For j = 0 To 4
                                ' RSpray = sum over j=0..4 of C_j / rho^j * Q^(j-2). Worked
                                ' example with rho=1, Q=2 and constants (4,0,3,0,0): 4*2^-2 +
                                ' 3*2^0 = 1 + 3 = 4. A curve holding only C_2 gives a constant
                                ' RSpray.
                                SprayAtJct.RSpray = SprayAtJct.RSpray + JctConstant(i, j) / (AvgDensAtJct ^ j) * ((FlowAtJct) ^ (j - 2))
                            Next j
                            'Correct for multiple pipes condition
                            If JctObj(i).NumberOfPipes > 1 Then
                                ' The design factor and the property correction apply only when
                                ' the junction has more than one pipe.
                                SprayAtJct.RSpray = SprayAtJct.RSpray * JctObj(i).DesignFactor
                                'Correct for variable properties
                                If SystemData.VariableProperties = ktTRUE Or SystemData.ViscosityData.aes <> ktFALSE Then
                                    ' Finds the first connected pipe flagged as an output-flow
                                    ' pipe. If none is flagged, it falls back to the first pipe.
                                    ' The bound check runs before the next PipeIndex read, so j
                                    ' never passes NumberOfPipes. The polynomial's j is reused
                                    ' here.
                                    j = 1
                                    Do While PipeObj(JctObj(i).PipeIndex(j)).OutputFlowPipe = ktFALSE
                                        j = j + 1
                                        If j > JctObj(i).NumberOfPipes Then
                                            j = 1
                                            Exit Do
                                        End If
                                    Loop
                                    DropPipeIndex = JctObj(i).PipeIndex(j)
                                    SprayAtJct.RSpray = SprayAtJct.RSpray * GetKCorrectForNonnewtonian(i, DropPipeIndex, SprayAtJct.LossType, -1, FlowAtJct, False)
                                End If
                            End If
                        End If
                    ElseIf SprayAtJct.CurveFitType = ktcfDataPoints Then '2,1/27/99
                        'Data points, using first data set at junction
                        XCorrect = 1.0#
                        If SprayAtJct.FlowType = ktFlowTypeMass Then
                            ' For mass-flow curves the lookup key is flow divided by the average
                            ' junction density.
                            LastP = FlowAtJct / AvgRhoAtJct(i)
                        Else
                            LastP = FlowAtJct
                        End If
                        DataFile = RawDataManager.GetDataSetIndex(JctObj(i).RawDataFileName)
                        If DataFile > 0 Then
                            ' Interpolates the first Y column of the junction's raw data set at
                            ' LastP.
                            NowP = RawDataManager.Item(DataFile).GetInterpolatedValueSolverUnits(LastP, 1, True, 0, False, False, False)
                            SprayUnits = RawDataManager.Item(DataFile).YUnits(1)
                            ' Y values already in a pressure unit are used directly. Other values
                            ' are multiplied by HToP, evaluated for the junction's first pipe.
                            If Units_Mod.IsUnitsInFamily(kuPstd, SprayUnits) Then
                                DataY = XCorrect * NowP
                            Else
                                DataY = XCorrect * NowP * HToP(JctObj(i).PipeIndex(1), G, True, False)
                            End If
                            If FlowAtJct <> 0 Then
                                ' RSpray is the looked-up value divided by flow squared. For
                                ' example, DataY=50 at Q=5 gives 50/25 = 2.
                                SprayAtJct.RSpray = DataY / (FlowAtJct ^ 2)
                                'Correct for multiple pipes condition
                                If JctObj(i).NumberOfPipes > 1 Then
                                    SprayAtJct.RSpray = SprayAtJct.RSpray * JctObj(i).DesignFactor
                                    'Correct for variable properties
                                    If SystemData.VariableProperties = ktTRUE Or SystemData.ViscosityData.aes <> ktFALSE Then
                                        j = 1
                                        Do While PipeObj(JctObj(i).PipeIndex(j)).OutputFlowPipe = ktFALSE
                                            j = j + 1
                                            If j > JctObj(i).NumberOfPipes Then
                                                j = 1
                                                Exit Do
                                            End If
                                        Loop
                                        DropPipeIndex = JctObj(i).PipeIndex(j)
                                        SprayAtJct.RSpray = SprayAtJct.RSpray * GetKCorrectForNonnewtonian(i, DropPipeIndex, SprayAtJct.LossType, -1, FlowAtJct, False)
                                    End If
                                End If
                            Else
                                ' Zero flow cannot be divided out, so -1 is written instead.
                                SprayAtJct.RSpray = -1
                            End If
                        Else
                            ' -1 is also written when the raw data file name is not found among
                            ' the loaded data sets.
                            SprayAtJct.RSpray = -1
                        End If
                    End If
                ElseIf (JctObj(i).JSpray.LossType = klossK Or JctObj(i).JSpray.LossType = klossCvCdA) And _
                    JctObj(i).JctEqnNumber <> 0 And SprayJctIsOpen(i) = True Then
                    'Figure out which pipe leg is the DROP leg so I Know which area to use
                    j = 1
                    ' Same drop-pipe search as above. Here it runs before the formula because the
                    ' non-Newtonian correction below always needs it.
                    Do While PipeObj(JctObj(i).PipeIndex(j)).OutputFlowPipe = ktFALSE
                        j = j + 1
                        If j > JctObj(i).NumberOfPipes Then
                            j = 1
                            Exit Do
                        End If
                    Loop
                    DropPipeIndex = JctObj(i).PipeIndex(j)

                    SprayAtJct = JctObj(i).JSpray
                    ' The closed form depends only on CdA times the sparger hole count and on the
                    ' average junction density, not on flow. It is used only when the junction has
                    ' an equation number and SprayJctIsOpen reports it open.
                    SprayAtJct.RSpray = 1 / (2 * ((SprayAtJct.CdASolver * SprayAtJct.SpargerHolesSolver) ^ 2) * AvgRhoAtJct(i) * 32.17404 / 0.0069444438888889)
                    If JctObj(i).NumberOfPipes > 1 Then SprayAtJct.RSpray = JctObj(i).DesignFactor * SprayAtJct.RSpray
                    ' Unlike the curve branches, this correction is applied whatever the pipe
                    ' count or property settings.
                    SprayAtJct.RSpray = SprayAtJct.RSpray * GetKCorrectForNonnewtonian(i, DropPipeIndex, SprayAtJct.LossType, -1, SumFlowAtJct(i), False)
                End If
                ' Runs for every spray junction, whichever branch was taken.
                JctObj(i).JSpray.ExitFlowrate = SumFlowAtJct(i)
            ElseIf ReliefValveType(i) = JunctionDescriptor.jncReliefValve And JctObj(i).SpecialCondition <> kSCRVNoFlow _
               And JctObj(i).GetJctState = jctstatusEnum.jctstatusOpen Then
                ' Reached only for relief valves that are open and not marked with the no-flow
                ' special condition.
                If JctObj(i).JReliefValve.LossType = klossValveCurve Then
                    'Curve fit type either least squared or specified data points
                    FlowAtJct = SumFlowAtJct(i)
                    ' The junction flow is stored on the valve before RSpray is computed,
                    ' including when RSpray ends up as -1.
                    JctObj(i).JReliefValve.MDotSpray = FlowAtJct
                    ValveAtJct = JctObj(i).JReliefValve
                    If ValveAtJct.FlowType = ktFlowTypeMass Then
                        AvgDensAtJct = AvgRhoAtJct(i)
                    Else
                        AvgDensAtJct = 1
                    End If
                    ' Same polynomial and data-point logic as the spray branch, applied to the
                    ' relief valve object.
                    If ValveAtJct.CurveFitType = ktcfLeastSquared Then
                        If FlowAtJct = 0 Then
                            ValveAtJct.RSpray = -1
                        ElseIf FlowAtJct = 0 And JctConstant(i, 2) = 0 Then
                            ValveAtJct.RSpray = 1
                        Else
                            ValveAtJct.RSpray = 0
                            For j = 0 To 4
                                ValveAtJct.RSpray = ValveAtJct.RSpray + JctConstant(i, j) / (AvgDensAtJct ^ j) * ((FlowAtJct) ^ (j - 2))
                            Next j
                            'Correct for multiple pipes condition
                            If JctObj(i).NumberOfPipes > 1 Then
                                ValveAtJct.RSpray = ValveAtJct.RSpray * JctObj(i).DesignFactor
                                'Correct for variable properties
                                If SystemData.VariableProperties = ktTRUE Or SystemData.ViscosityData.aes <> ktFALSE Then
                                    j = 1
                                    Do While PipeObj(JctObj(i).PipeIndex(j)).OutputFlowPipe = ktFALSE
                                        j = j + 1
                                        If j > JctObj(i).NumberOfPipes Then
                                            j = 1
                                            Exit Do
                                        End If
                                    Loop
                                    DropPipeIndex = JctObj(i).PipeIndex(j)
                                    ValveAtJct.RSpray = ValveAtJct.RSpray * GetKCorrectForNonnewtonian(i, DropPipeIndex, ValveAtJct.LossType, -1, FlowAtJct, False)
                                End If
                            End If
                        End If
                    ElseIf ValveAtJct.CurveFitType = ktcfDataPoints Then
                        'Data points, using first data set at junction
                        XCorrect = 1.0#
                        If ValveAtJct.FlowType = ktFlowTypeMass Then
                            LastP = FlowAtJct / AvgRhoAtJct(i)
                        Else
                            LastP = FlowAtJct
                        End If
                        DataFile = RawDataManager.GetDataSetIndex(JctObj(i).RawDataFileName)
                        If DataFile > 0 Then
                            NowP = RawDataManager.Item(DataFile).GetInterpolatedValueSolverUnits(LastP, 1, True, 0, False, False, False)
                            SprayUnits = RawDataManager.Item(DataFile).YUnits(1)
                            If Units_Mod.IsUnitsInFamily(kuPstd, SprayUnits) Then
                                DataY = XCorrect * NowP
                            Else
                                ' Non-pressure Y units are converted with the first pipe's HToP,
                                ' as in the spray branch.
                                DataY = XCorrect * NowP * HToP(JctObj(i).PipeIndex(1), G, True, False)
                            End If
                            If FlowAtJct <> 0 Then
                                ValveAtJct.RSpray = DataY / (FlowAtJct ^ 2)
                                'Correct for multiple pipes condition
                                If JctObj(i).NumberOfPipes > 1 Then
                                    ValveAtJct.RSpray = ValveAtJct.RSpray * JctObj(i).DesignFactor
                                    'Correct for variable properties
                                    If SystemData.VariableProperties = ktTRUE Or SystemData.ViscosityData.aes <> ktFALSE Then
                                        j = 1
                                        Do While PipeObj(JctObj(i).PipeIndex(j)).OutputFlowPipe = ktFALSE
                                            j = j + 1
                                            If j > JctObj(i).NumberOfPipes Then
                                                j = 1
                                                Exit Do
                                            End If
                                        Loop
                                        DropPipeIndex = JctObj(i).PipeIndex(j)
                                        ValveAtJct.RSpray = ValveAtJct.RSpray * GetKCorrectForNonnewtonian(i, DropPipeIndex, ValveAtJct.LossType, -1, FlowAtJct, False)
                                    End If
                                End If
                            Else
                                ValveAtJct.RSpray = -1
                            End If
                        Else
                            ValveAtJct.RSpray = -1
                        End If
                    End If
                ElseIf JctObj(i).JReliefValve.LossType = klossReliefValvePressure Or JctObj(i).JReliefValve.LossType = klossReliefValveRatio Then
                    'Need to compute the k factor from the data in the raw data file when they are using pressure ratio methods
                    FlowAtJct = SumFlowAtJct(i)
                    ' Pressure and ratio methods derive K from the current pressure drop, so the
                    ' flow is recorded first and each leg's solution values are transferred next.
                    JctObj(i).JReliefValve.MDotSpray = FlowAtJct
                    'when they calc the R factor here they need a pressure drop across the relief
                    'valve.  Now with the change I just made to ValvesAndPumps JC will be set here
                    'for the pressure drop across the relief valve.  So can calc R factor here
                    For L = 1 To JctObj(i).NumLegsAtJct
                        BranchStartedWith = JctObj(i).LegsAtJct(L)
                        ' This loop must finish before GetReliefValveDP is called just below.
                        XferSolutionVars(BranchStartedWith, False, True, False, 0)
                    Next L

                    DP = GetReliefValveDP(i, 1, True)
                    ' A zero or negative drop gives no usable K, so RSpray is set to -1 and no K
                    ' lookup is done.
                    If DP <= 0 Then
                        JctObj(i).JReliefValve.RSpray = -1
                    Else
                        With JctObj(i).JReliefValve
                            ' Here the drop pipe is chosen by the sign of the second signed pipe
                            ' index, not by the output-flow search. A positive value selects the
                            ' second pipe; otherwise the first pipe is used.
                            If JctObj(i).PipeIndexSigned(2) > 0 Then
                                DropPipeIndex = JctObj(i).PipeIndex(2)
                            Else
                                DropPipeIndex = JctObj(i).PipeIndex(1)
                            End If
                            Dummy2 = FindKFactorReliefValve(i, .LossType, FlowAtJct, DP, DropPipeIndex, -1)
                            ' RSpray grows with the K factor and falls with density and the square
                            ' of the drop pipe's reduced area. Density comes from GetRhoAtJct for
                            ' the drop pipe, not from the junction average. DesignFactor is
                            ' applied here even when there is a single pipe.
                            .RSpray = JctObj(i).DesignFactor * Dummy2 * 0.5 * 0.0069444438888889 / (32.17404 * GetRhoAtJct(i, DropPipeIndex) * PipeObj(DropPipeIndex).Area(diaChangeEnum.diaSolverReduced) ^ 2)
                            .RSpray = .RSpray * GetKCorrectForNonnewtonian(i, DropPipeIndex, .LossType, -1, FlowAtJct, False)
                        End With
                    End If
                Else
                    ' K, KV and Cv/CdA forms are evaluated only for junctions with an equation
                    ' number. The flow is still recorded after this block either way.
                    If JctObj(i).JctEqnNumber <> 0 AndAlso (JctObj(i).JReliefValve.LossType = klossK _
                        Or JctObj(i).JReliefValve.LossType = klossKV _
                        Or JctObj(i).JReliefValve.LossType = klossCvCdA) Then
                        j = 1
                        Do While PipeObj(JctObj(i).PipeIndex(j)).OutputFlowPipe = ktFALSE
                            j = j + 1
                            If j > JctObj(i).NumberOfPipes Then
                                j = 1
                                Exit Do
                            End If
                        Loop
                        DropPipeIndex = JctObj(i).PipeIndex(j)
                        With JctObj(i).JReliefValve
                            If (.LossType = klossK) Then
                                ' RSpray = 1 / ((loss value * multiplier)^2 * rho * constants). A
                                ' larger flow coefficient gives a smaller resistance, falling with
                                ' its square.
                                .RSpray = 1 / ((.LossValue(diaChangeEnum.diaSolver) * .LossMultiplierValue) ^ 2 * AvgRhoAtJct(i) * _
                                    62.375 * 4.964028560100001E-06)
                            ' KV values go through Kv_To_Cv first and then use the same form as
                            ' the K case.
                            ElseIf .LossType = klossKV Then
                                'Need to do a conversion of KV to Cv
                                .RSpray = 1 / ((Kv_To_Cv(.LossValue(diaChangeEnum.diaSolver)) * .LossMultiplierValue) ^ 2 * AvgRhoAtJct(i) * _
                                    62.375 * 4.964028560100001E-06)
                            Else
                                ' The loss value is passed to Cv_From_K_Fathom as a diameter
                                ' together with the drop pipe, and the returned Cv is scaled by
                                ' the multiplier.
                                TestDiameter = .LossValue(diaChangeEnum.diaSolver)
                                Dummy = Cv_From_K_Fathom(DropPipeIndex, TestDiameter, diaChangeEnum.diaSolverReduced) * .LossMultiplierValue
                                .RSpray = 1 / ((Dummy ^ 2) * AvgRhoAtJct(i) * _
                                    62.375 * 4.964028560100001E-06)
                            End If
                            ' As in the curve branches, the design factor applies only with more
                            ' than one pipe.
                            If JctObj(i).NumberOfPipes > 1 Then
                                .RSpray = JctObj(i).DesignFactor * .RSpray
                            End If

                            ' The non-Newtonian correction here uses a fresh SumFlowAtJct rather
                            ' than a stored flow value.
                            .RSpray = .RSpray * GetKCorrectForNonnewtonian(i, DropPipeIndex, .LossType, -1, SumFlowAtJct(i), False)
                        End With

                    End If
                    ' The valve flow is refreshed for every open relief valve that reaches this
                    ' Else, even when no RSpray was computed.
                    FlowAtJct = SumFlowAtJct(i)
                    JctObj(i).JReliefValve.MDotSpray = FlowAtJct
                End If
            End If
        Next i
    End Sub


    Private Sub UpdateTemperatures(ByRef TemperatureConvergenceFlag As Boolean, ByRef PIterations As Integer, ByRef THIterations As Integer, ByRef FlowIterations As Integer)

    End Sub

End Module
