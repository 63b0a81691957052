' Fills TempArray with one junction output quantity, chosen by OutType, for a single junction or a
' range of junctions. Values come either from live solver state or from an output file. Each case
' loops the same way: GetJctIndexOrValueFromOutFile returns either a positive junction number, in
' which case the value is built from JctObj, PipeObj and solver arrays, or a stored value through
' its last argument, which is then used directly. Numbers above the GetSpecialOutputFlags(0, True)
' threshold are treated as real values and, when ConvertUnits is set, are scaled into Units.
' Values at or below that threshold pass through unconverted. Before the Select, the routine
' settles the time step, whether to read from the file, and the index range that every case relies
' on.
Option Strict Off
Option Explicit On

Imports NationalInstruments
Imports System.Math
Imports System.IO

Partial Module SolveMod

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'SEND OUTPUT VARIABLES SPECIFIC TO JUNCTIONS
    'TYPES 1-21 AND 27-69.


    'HGL and EGL USE UNITS FROM ELEVATION GRID
    Friend Sub GetJctOutputVars(ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByVal TimeStep As Integer = -1, Optional ByVal UseOutputFile As Boolean = False, Optional ByRef PrimaryWindow As Integer = PrimaryWindowEnum.OutputWindow, Optional ByVal CallFromRun As Boolean = True)
        Dim I As Integer
        Dim StartJct As Integer
        Dim EndJct As Integer
        ' Set on every loop pass by GetJctIndexOrValueFromOutFile. A positive number selects live
        ' junction data through JctObj and the solver arrays. Any other value means the number
        ' returned in the lookup's last argument is used instead.
        Dim JctNumber As Integer
        Dim inblockpres As Double
        Dim outblockpres As Double
        Dim JunctionPressure As Double
        Dim PipeIndex As Integer
        Dim pipearea As Single
        Dim endpoint As Integer
        ' Also reused as a scratch variable: it holds the velocity through the restricted area in
        ' cases 45 and 49 and receives the stored value in case 66.
        Dim GradeLine As Double
        ' Generic receiver for the value returned by the file lookup. Depending on the case it
        ' carries a pressure, temperature, flow, status code or factor, not only a flow.
        Dim JctOutputFlow As Double
        ' Reused in case 35 to receive the stored heat flow rate, not just temperature
        ' differences.
        Dim DeltaT As Double
        ' Declared Single, so ambient pressures assigned here are narrowed from Double under
        ' Option Strict Off. Case 66 also reuses it to hold the first pipe's friction factor.
        Dim PressAmb As Single
        Dim PDrop As Single
        Dim JctTemperature As Double
        ' Starts at zero as an uninitialised local and stays zero until a case assigns it. It is
        ' forced to 1 below when ConvertUnits is False, so each dhconv multiply then leaves the
        ' value unchanged.
        Dim dhconv As Single
        Dim gravity As Single
        Dim pipe As Pipe_Cls
        ' Starts from UseOutputFile but may be switched on below for time-dependent analyses. This
        ' makes the lookups read from the file whenever a time step is known.
        Dim JctOutputInFile As Boolean
        Dim volflowunits As Integer

        JctOutputInFile = UseOutputFile

        ' Steady and water-hammer transient analyses ignore the caller's TimeStep. An Index -1
        ' request that uses the output file gets step 0, and every other request gets -1. TimeStep
        ' is ByVal, so none of these changes reach the caller.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            If Index = -1 Then
                If UseOutputFile Then
                    TimeStep = 0
                Else
                    TimeStep = -1
                End If
            Else
                TimeStep = -1
            End If
        Else
            ' For the remaining analysis types, an explicit step is kept. Only a TimeStep of -1
            ' with file reading requested is replaced by the current step of the surge window or
            ' the output window, chosen by PrimaryWindow.
            If TimeStep = -1 And JctOutputInFile Then
                If PrimaryWindow = PrimaryWindowEnum.SurgeWindow Then
                    TimeStep = FORMVisual.CurrentStep
                Else
                    TimeStep = FORMOutput.CurrentStep
                End If
            End If
            ' After this line, any non-negative step implies file reading, even when UseOutputFile
            ' was False. For example, a TimeStep of 5 passed with UseOutputFile False still reads
            ' the stored value for step 5.
            If TimeStep >= 0 Then JctOutputInFile = True
        End If

        ' Index > 0 asks for one junction, so only TempArray(Index) is written. Index -1 walks the
        ' NumItems rows of MSJctOutput. Zero or any other negative walks every junction up to
        ' MaxJctIndex. TempArray must be dimensioned to at least EndJct.
        If Index > 0 Then
            StartJct = Index : EndJct = Index
        ElseIf Index = -1 Then
            StartJct = 1 : EndJct = MSJctOutput.NumItems
        Else
            StartJct = 1 : EndJct = MaxJctIndex
        End If

        ' With this in place, the cases that convert need to reassign dhconv only inside their If
        ' ConvertUnits blocks. The unconverted path shares the same multiply.
        If ConvertUnits = False Then
            dhconv = 1
        End If

        ' OutType selects the quantity. Each case writes TempArray(StartJct) through
        ' TempArray(EndJct), and Case Else fills that range with the index-3 special flag.
        Select Case OutType

            Case 1 'FIRST JUNCTION PRESSURE
                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)

                    'GET JUNCTION PRESSURE VALUE
                    If JctNumber > 0 Then
                        ' The second index of InOutJctPress matches OutType in cases 1 to 4, so
                        ' each pressure case reads its own column.
                        JunctionPressure = InOutJctPress(JctNumber, 1)
                    Else
                        JunctionPressure = JctOutputFlow
                    End If

                    'IF A VARIABLE IS SET, CAN'T DO UNIT CONVERSIONS
                    If JunctionPressure > GetSpecialOutputFlags(0, True) And ConvertUnits Then
                        ' Gauge units need the ambient pressure at the same point. For a live
                        ' junction it is taken at the first elevation. For file data, the stored
                        ' first-side ambient pressure is read back instead. Absolute units pass
                        ' zero ambient to ConvertPressure.
                        If IsPressAbsolute(Units) = False Then
                            If JctNumber > 0 Then
                                'GET AMBIENT PRESSURE
                                PressAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctNumber).JctElevation(1), 0)
                            Else
                                ' The file lookup is reused here with the ambient-pressure
                                ' parameter code in place of OutType, returning that stored
                                ' ambient value through PressAmb.
                                GetJctIndexOrValueFromOutFile(Index, I, OutputParameters.pParameterJunctionFirstPressureAmbient, TimeStep, JctOutputInFile, JctNumber, PressAmb)
                            End If
                        Else
                            PressAmb = 0
                        End If
                        TempArray(I) = ConvertPressure(JunctionPressure,, Units, PressAmb)
                    Else
                        TempArray(I) = JunctionPressure
                    End If

                Next I

            ' Second pressure: same steps as case 1, but the ambient pressure comes from
            ' JctElevation(2) or the stored second-side ambient value.
            Case 2 'SECOND JUNCTION PRESSURE
                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)

                    'GET JUNCTION PRESSURE VALUE
                    If JctNumber > 0 Then
                        JunctionPressure = InOutJctPress(JctNumber, 2)
                    Else
                        JunctionPressure = JctOutputFlow
                    End If

                    'IF A VARIABLE IS SET, CAN'T DO UNIT CONVERSIONS
                    If JunctionPressure > GetSpecialOutputFlags(0, True) And ConvertUnits Then
                        If IsPressAbsolute(Units) = False Then
                            If JctNumber > 0 Then
                                'GET AMBIENT PRESSURE
                                PressAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctNumber).JctElevation(2), 0)
                            Else
                                GetJctIndexOrValueFromOutFile(Index, I, OutputParameters.pParameterJunctionSecondPressureAmbient, TimeStep, JctOutputInFile, JctNumber, PressAmb)
                            End If
                        Else
                            PressAmb = 0
                        End If
                        TempArray(I) = ConvertPressure(JunctionPressure,, Units, PressAmb)
                    Else
                        TempArray(I) = JunctionPressure
                    End If

                Next I

            ' Inlet pressure: pairs with the first elevation and the first-side ambient value,
            ' like case 1.
            Case 3 'INLET PRESSURE
                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)

                    'GET JUNCTION PRESSURE VALUE
                    If JctNumber > 0 Then
                        JunctionPressure = InOutJctPress(JctNumber, 3)
                    Else
                        JunctionPressure = JctOutputFlow
                    End If

                    'IF A VARIABLE IS SET, CAN'T DO UNIT CONVERSIONS
                    If JunctionPressure > GetSpecialOutputFlags(0, True) And ConvertUnits Then
                        If IsPressAbsolute(Units) = False Then
                            If JctNumber > 0 Then
                                'GET AMBIENT PRESSURE
                                PressAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctNumber).JctElevation(1), 0)
                            Else
                                GetJctIndexOrValueFromOutFile(Index, I, OutputParameters.pParameterJunctionFirstPressureAmbient, TimeStep, JctOutputInFile, JctNumber, PressAmb)
                            End If
                        Else
                            PressAmb = 0
                        End If
                        TempArray(I) = ConvertPressure(JunctionPressure,, Units, PressAmb)
                    Else
                        TempArray(I) = JunctionPressure
                    End If
                Next I

            ' Outlet pressure: pairs with the second elevation and the second-side ambient value,
            ' like case 2.
            Case 4 'OUTLET PRESSURE
                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)

                    'GET JUNCTION PRESSURE VALUE
                    If JctNumber > 0 Then
                        JunctionPressure = InOutJctPress(JctNumber, 4)
                    Else
                        JunctionPressure = JctOutputFlow
                    End If

                    'IF A VARIABLE IS SET, CAN'T DO UNIT CONVERSIONS
                    If JunctionPressure > GetSpecialOutputFlags(0, True) And ConvertUnits Then
                        If IsPressAbsolute(Units) = False Then
                            If JctNumber > 0 Then
                                'GET AMBIENT PRESSURE
                                PressAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctNumber).JctElevation(2), 0)
                            Else
                                GetJctIndexOrValueFromOutFile(Index, I, OutputParameters.pParameterJunctionSecondPressureAmbient, TimeStep, JctOutputInFile, JctNumber, PressAmb)
                            End If
                        Else
                            PressAmb = 0
                        End If
                        TempArray(I) = ConvertPressure(JunctionPressure,, Units, PressAmb)
                    Else
                        TempArray(I) = JunctionPressure
                    End If
                Next I

            ' Static pressure drop starts from the total drop DP_Jct. For a live junction with
            ' exactly two pipes, each pipe's dynamic pressure is subtracted after being multiplied
            ' by the sign returned for its signed index. Example: DP_Jct 10, pipe 1 dynamic 2 with
            ' sign +1, pipe 2 dynamic 3 with sign -1, gives 10 - 2 + 3 = 11.
            Case 5 'STATIC PRESSURE DROP
                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)
                    If JctNumber > 0 Then
                        PDrop = DP_Jct(JctNumber)
                    Else
                        PDrop = JctOutputFlow
                    End If
                    If PDrop > GetSpecialOutputFlags(0, True) Then
                        If JctNumber > 0 Then
                            'CALCULATE DYNAMIC PRESSURE TERMS!!!
                            With JctObj(JctNumber)
                                ' Junctions with any other pipe count keep DP_Jct unchanged as
                                ' their static drop.
                                If .NumberOfPipes = 2 Then
                                    ' Pipe entrance
                                    PipeIndex = JctObj(JctNumber).PipeIndex(1)
                                    PDrop = PDrop - DynPressureInPipe_Fathom(PipeObj(PipeIndex).OutputFlowPipe, PipeIndex) * CommonNumbers.Sign(JctObj(JctNumber).PipeIndexSigned(1), True)

                                    ' Pipe exit
                                    PipeIndex = JctObj(JctNumber).PipeIndex(2)
                                    PDrop = PDrop - DynPressureInPipe_Fathom(PipeObj(PipeIndex).OutputFlowPipe, PipeIndex) * CommonNumbers.Sign(JctObj(JctNumber).PipeIndexSigned(2), True)
                                End If
                            End With
                        End If
                        ' The result is a pressure difference, so no ambient pressure is passed to
                        ' ConvertPressure. Stored file values above the threshold are converted
                        ' the same way.
                        If ConvertUnits Then
                            TempArray(I) = ConvertPressure(PDrop,, Units)
                        Else
                            TempArray(I) = PDrop
                        End If
                    Else
                        ' A flagged drop that is still above the index-2 threshold is replaced by
                        ' the index-3 flag. A flagged drop at or below it is copied as is.
                        If PDrop > GetSpecialOutputFlags(2, True) Then
                            TempArray(I) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(I) = PDrop
                        End If
                    End If
                Next I

            ' Total junction pressure drop, from DP_Jct or the stored value. It is converted as a
            ' difference with no ambient, and only when above the threshold.
            Case 6
                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)

                    'GET JUNCTION DELTA P VALUE
                    If JctNumber > 0 Then
                        PDrop = DP_Jct(JctNumber)
                    Else
                        PDrop = JctOutputFlow
                    End If

                    If PDrop > GetSpecialOutputFlags(0, True) And ConvertUnits Then
                        TempArray(I) = ConvertPressure(PDrop,, Units)
                    Else
                        TempArray(I) = PDrop
                    End If

                Next I

            ' The four grade-line outputs share one length factor, set once before the loop.
            Case 7, 8, 9, 10 'GRADE LINES
                If ConvertUnits Then 'CONVERT UNITS FROM FEET
                    dhconv = Convert_From_Feet(Units)
                End If
                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, GradeLine)


                    ' For a live junction, the value the file lookup left in GradeLine is
                    ' overwritten by GetJctGradeLine for this OutType. Both branches then apply
                    ' the same threshold test and scaling.
                    If JctNumber > 0 Then
                        GradeLine = GetJctGradeLine(JctNumber, OutType)
                        If GradeLine > GetSpecialOutputFlags(0, True) Then
                            TempArray(I) = dhconv * GradeLine
                        Else
                            TempArray(I) = GradeLine
                        End If
                    Else
                        If GradeLine > GetSpecialOutputFlags(0, True) Then
                            TempArray(I) = dhconv * GradeLine
                        Else
                            TempArray(I) = GradeLine
                        End If
                    End If

                Next I

            Case 11 'HYDRODYNAMIC PRESSURE TERM
                ' If G is zero, the standard 32.17404 ft/s² is used, so PToH never receives a zero
                ' gravity.
                gravity = G
                If gravity = 0 Then gravity = 32.17404
                If ConvertUnits Then 'CONVERT UNITS FROM FEET
                    dhconv = Convert_From_Feet(Units)
                End If
                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)

                    'GET JUNCTION HYDRODYNAMIC PRESSURE DROP
                    If JctNumber > 0 Then
                        ' DP_Jct less DP_JctHydro is turned into a head with PToH for the
                        ' junction's first pipe and the chosen gravity, then scaled by the length
                        ' factor. With ConvertUnits False, dhconv is 1 and the head is returned in
                        ' feet.
                        PDrop = DP_Jct(JctNumber) - DP_JctHydro(JctNumber)
                        If PDrop > GetSpecialOutputFlags(0, True) Then
                            TempArray(I) = (dhconv * PDrop) * PToH(JctObj(JctNumber).PipeIndex(1), gravity)
                        Else
                            TempArray(I) = PDrop
                        End If
                    Else
                        ' Stored heads are already heads, so they only receive the length factor,
                        ' and only when above the threshold.
                        If JctOutputFlow > GetSpecialOutputFlags(0, True) And ConvertUnits Then
                            TempArray(I) = dhconv * JctOutputFlow
                        Else
                            TempArray(I) = JctOutputFlow
                        End If
                    End If

                Next I

            Case 12 'SUM OF MINOR LOSSES VIA "MINLOSS" SUBROUTINE

            Case 13 'SUM VOLUME VIA "MINLOSS" SUBROUTINE

            Case 14 'INLET TEMPERATURE

                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)

                    'GET JUNCTION TEMPERATURE VALUE
                    If JctNumber > 0 Then
                        ' During a run, InOutJctTemp always supplies the inlet temperature.
                        ' Otherwise, pressure-known, flow-known and tank junctions with any pipe
                        ' count other than one report their solver object's TemperatureSolver.
                        ' Single-pipe junctions of those types and all other types use
                        ' InOutJctTemp.
                        If CallFromRun Then
                            JctTemperature = InOutJctTemp(JctNumber, "Inlet", False)
                        Else
                            With JctObj(JctNumber)
                                Select Case .JctType
                                    Case JctTypeEnum.PresKnown
                                        If .NumberOfPipes = 1 Then
                                            JctTemperature = InOutJctTemp(JctNumber, "Inlet", False)
                                        Else
                                            JctTemperature = .JPresKnown.TemperatureSolver
                                        End If
                                    Case JctTypeEnum.FlowKnown
                                        If .NumberOfPipes = 1 Then
                                            JctTemperature = InOutJctTemp(JctNumber, "Inlet", False)
                                        Else
                                            JctTemperature = .JFlowKnown.TemperatureSolver
                                        End If
                                    Case JctTypeEnum.TankNormal
                                        If .NumberOfPipes = 1 Then
                                            JctTemperature = InOutJctTemp(JctNumber, "Inlet", False)
                                        Else
                                            JctTemperature = .JTank.TemperatureSolver
                                        End If
                                    Case Else
                                        JctTemperature = InOutJctTemp(JctNumber, "Inlet", False)
                                End Select
                            End With
                        End If
                    Else
                        JctTemperature = JctOutputFlow
                    End If

                    ' Temperatures are absolute values, so ConvertTemperature handles any offset
                    ' of the target scale. Flagged values are left unconverted.
                    If JctTemperature > GetSpecialOutputFlags(0, True) And ConvertUnits Then
                        TempArray(I) = ConvertTemperature(JctTemperature,, Units)
                    Else
                        TempArray(I) = JctTemperature
                    End If

                Next I

            Case 15 'OUTLET TEMPERATURE

                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)

                    'GET JUNCTION TEMPERATURE VALUE
                    If JctNumber > 0 Then
                        ' Unlike the inlet case, pressure-known, flow-known and tank junctions
                        ' report TemperatureSolver whatever their pipe count when not called from
                        ' a run.
                        If CallFromRun Then
                            JctTemperature = InOutJctTemp(JctNumber, "Outlet", False)
                        Else
                            With JctObj(JctNumber)
                                Select Case .JctType
                                    Case JctTypeEnum.PresKnown
                                        JctTemperature = .JPresKnown.TemperatureSolver
                                    Case JctTypeEnum.FlowKnown
                                        JctTemperature = .JFlowKnown.TemperatureSolver
                                    Case JctTypeEnum.TankNormal
                                        JctTemperature = .JTank.TemperatureSolver
                                    Case Else
                                        JctTemperature = InOutJctTemp(JctNumber, "Outlet", False)
                                End Select
                            End With
                        End If
                    Else
                        JctTemperature = JctOutputFlow
                    End If

                    If JctTemperature > GetSpecialOutputFlags(0, True) And ConvertUnits Then
                        TempArray(I) = ConvertTemperature(JctTemperature,, Units)
                    Else
                        TempArray(I) = JctTemperature
                    End If

                Next I

            ' Delta temperature is inlet minus outlet. Each side is converted separately before
            ' subtracting, so any scale offset cancels. Example: values of 500 and 480 shifted by
            ' -459.67 become 40.33 and 20.33, still 20 apart.
            Case 16 'DELTA TEMPERATURE

                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, DeltaT)

                    'GET JUNCTION DELTA TEMPERATURE
                    If JctNumber > 0 Then
                        JctTemperature = InOutJctTemp(JctNumber, "Inlet", False)
                        ' If either the inlet or the outlet temperature is at or below the
                        ' threshold, the entry gets the index-4 flag rather than a partial
                        ' difference.
                        If JctTemperature > GetSpecialOutputFlags(0, True) Then
                            If ConvertUnits Then
                                JctTemperature = ConvertTemperature(JctTemperature,, Units)
                            End If
                            TempArray(I) = JctTemperature
                            JctTemperature = InOutJctTemp(JctNumber, "Outlet", False)
                            If JctTemperature > GetSpecialOutputFlags(0, True) Then
                                If ConvertUnits Then
                                    JctTemperature = ConvertTemperature(JctTemperature,, Units)
                                End If
                                TempArray(I) = TempArray(I) - JctTemperature
                            Else
                                TempArray(I) = GetSpecialOutputFlags(4, False)
                            End If
                        Else
                            TempArray(I) = GetSpecialOutputFlags(4, False)
                        End If

                    Else
                        ' A stored delta is already a difference, so it is scaled by the
                        ' Convert_From_DeltaRankine factor, which applies no offset. dhconv is set
                        ' here inside the loop because this case has no setup before it.
                        If DeltaT > GetSpecialOutputFlags(0, True) Then
                            If ConvertUnits Then
                                dhconv = Convert_From_DeltaRankine(Units)
                            End If
                            TempArray(I) = dhconv * DeltaT
                        Else
                            TempArray(I) = DeltaT
                        End If
                    End If

                Next I

            Case 17

            Case 18

            Case 19

            Case 20

            Case 21

            Case 27, 28 'VOLUMETRIC, MASS FLOW IMBALANCE
                ' volflowunits tells FlowImbalance whether to return mass (1) or volume (0). The
                ' conversion factor is chosen to match: lbm/s for mass, ft³/s for volume.
                Select Case OutType
                    Case OutputParameters.pParameterJunctionMassFlowImbalance
                        If ConvertUnits Then
                            dhconv = Convert_from_lbm_s(Units)
                        End If
                        volflowunits = 1
                    Case OutputParameters.pParameterJunctionVolumeFlowImbalance
                        If ConvertUnits Then
                            dhconv = Convert_From_CFS(Units)
                        End If
                        volflowunits = 0
                End Select

                For I = StartJct To EndJct
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)
                    If JctNumber > 0 Then
                        ' The live imbalance is negated before scaling. For example, a
                        ' FlowImbalance of 0.5 with a factor of 1 is written as -0.5.
                        TempArray(I) = -dhconv * FlowImbalance(JctNumber, volflowunits)
                    Else
                        ' A stored mass imbalance from a scenario other than
                        ' ScenarioMgr.CurrentNumber gets the index-3 flag instead of a converted
                        ' number. This applies when DisplayScenario mode is active and Units are
                        ' standard/normal flow units. All other stored values are multiplied by
                        ' the factor.
                        If OutType = OutputParameters.pParameterJunctionMassFlowImbalance AndAlso OutputData.MultiScenDisplay = MultiScenDisplayEnum.DisplayScenario AndAlso MSOutputScenarioIndex(MSJctOutput.MSOutScenIndex(I)) <> ScenarioMgr.CurrentNumber AndAlso IsStdNormFlow(Units) Then
                            TempArray(I) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(I) = dhconv * JctOutputFlow
                        End If
                    End If

                Next I

            Case 29, 30 'VOLUMETRIC, MASS FLOW MASS BALANCE
                ' The mapping here is tested against the volume member first. Any other OutType in
                ' this case takes the mass path with the lbm/s factor.
                If OutType = OutputParameters.pParameterJunctionVolumeFlowMassBalance Then
                    If ConvertUnits Then
                        dhconv = Convert_From_CFS(Units)
                    End If
                    volflowunits = 0
                Else
                    If ConvertUnits Then
                        dhconv = Convert_from_lbm_s(Units)
                    End If
                    volflowunits = 1
                End If


                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)

                    'GET JUNCTION FLOW IMBALANCE VALUE
                    If JctNumber > 0 Then
                        With JctObj(JctNumber)
                            ' The chain sets the index-3 flag, first match wins, for: junctions
                            ' with more than two pipes, two-pipe tanks or pressure-known
                            ' junctions, impellers with a positive JctEqnNumber, two-pipe type-1
                            ' junctions with a non-zero FlowJct, and ReliefValveType 3.
                            If .NumberOfPipes > 2 Then
                                TempArray(I) = GetSpecialOutputFlags(3, False)
                            ElseIf (.JctType = JctTypeEnum.TankNormal Or .JctType = JctTypeEnum.PresKnown) And .NumberOfPipes = 2 Then
                                TempArray(I) = GetSpecialOutputFlags(3, False)
                            ElseIf .JctType = JctTypeEnum.Impeller And .JctEqnNumber > 0 Then
                                TempArray(I) = GetSpecialOutputFlags(3, False)
                            ElseIf .JctType = 1 And .NumberOfPipes = 2 And JctObj(JctNumber).FlowJct <> 0 Then
                                TempArray(I) = GetSpecialOutputFlags(3, False)
                            ElseIf ReliefValveType(JctNumber) = 3 Then
                                TempArray(I) = GetSpecialOutputFlags(3, False)
                            Else
                                ' Otherwise the first pipe's flow is reported with sign +1.
                                ' Impellers take the sign of PipeIndexSigned(1). If the first pipe
                                ' has a special condition or lies in a closed solver leg, the
                                ' second pipe and its sign are used instead, provided it exists
                                ' and has no special condition.
                                Dim ThisPipe As Integer = JctObj(JctNumber).PipeIndex(1)
                                Dim ThisSign As Integer = 1
                                If .JctType = JctTypeEnum.Impeller Then
                                    ThisSign = Math.Sign(JctObj(JctNumber).PipeIndexSigned(1))
                                    If PipeObj(ThisPipe).SpecialConditionSolver <> 0 OrElse SolverLegObj(PipeObj(ThisPipe).PipeInWhichLeg).LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                                        If JctObj(JctNumber).PipeIndex(2) > 0 Then
                                            If PipeObj(JctObj(JctNumber).PipeIndex(2)).SpecialConditionSolver = 0 Then
                                                ThisPipe = JctObj(JctNumber).PipeIndex(2)
                                                ThisSign = Math.Sign(JctObj(JctNumber).PipeIndexSigned(2))
                                            End If
                                        End If
                                    End If
                                End If

                                ' Volume flow is mass flow divided by the pipe density. For
                                ' example, 10 lbm/s at rho 62.4 gives about 0.160 ft³/s before
                                ' dhconv and the sign are applied.
                                If volflowunits = 0 Then
                                    'Return volume flow rate (ft^3/sec)
                                    TempArray(I) = dhconv * PipeObj(ThisPipe).OutputFlowPipe / PipeObj(ThisPipe).rho * ThisSign
                                Else
                                    'Return lbm flow rate (lbm/sec)
                                    TempArray(I) = dhconv * PipeObj(ThisPipe).OutputFlowPipe * ThisSign
                                End If
                            End If

                        End With
                    Else 'output variable is set
                        ' Stored values follow the same scenario and standard/normal-flow flag
                        ' rule as the mass imbalance. Values that are flagged, or that are not
                        ' being converted, are copied straight through.
                        If JctOutputFlow > GetSpecialOutputFlags(0, True) And ConvertUnits Then
                            If OutType = OutputParameters.pParameterJunctionMassFlowMassBalance AndAlso OutputData.MultiScenDisplay = MultiScenDisplayEnum.DisplayScenario AndAlso MSOutputScenarioIndex(MSJctOutput.MSOutScenIndex(I)) <> ScenarioMgr.CurrentNumber AndAlso IsStdNormFlow(Units) Then
                                TempArray(I) = GetSpecialOutputFlags(3, False)
                            Else
                                TempArray(I) = dhconv * JctOutputFlow
                            End If
                        Else
                            'for all other variables, no units
                            TempArray(I) = JctOutputFlow
                        End If
                    End If

                Next I

            ' Heat flow rate: stored values above the threshold are scaled by the Btu/s factor.
            ' For a live junction, the index-3 flag is written when IsHeatTransferModeled returns
            ' False.
            Case 35 'HEAT FLOW RATE
                If ConvertUnits Then
                    dhconv = Convert_From_Btu_p_s(Units)
                End If
                For I = StartJct To EndJct
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, DeltaT)
                    If JctNumber > 0 Then
                        If IsHeatTransferModeled() = False Then
                            TempArray(I) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If DeltaT > GetSpecialOutputFlags(0, True) Then
                            TempArray(I) = dhconv * DeltaT
                        Else
                            TempArray(I) = DeltaT
                        End If
                    End If
                Next I

            Case 34 'volume time history curve for special condition tanks

            ' Tank junctions report their initial liquid elevation (LiquidElevationFt at
            ' LiqLevelInitial); other junctions report JctElevation(1). Live and stored values
            ' alike get the length factor.
            Case 36 'TANK_ELEVATION
                If ConvertUnits Then
                    dhconv = Convert_From_Feet(Units)
                End If
                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JunctionPressure)

                    'GET JUNCTION LIQUID ELEVATION
                    If JctNumber > 0 Then
                        With JctObj(JctNumber)
                            If .JctType = JctTypeEnum.TankNormal Then
                                TempArray(I) = dhconv * .JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                            Else
                                TempArray(I) = dhconv * .JctElevation(1)
                            End If

                        End With
                    Else
                        TempArray(I) = dhconv * JunctionPressure
                    End If
                Next I

            ' FinalKFactor is dimensionless, so no unit factor is applied in either branch.
            Case 38 'FINAL K-FACTOR
                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)


                    If JctNumber > 0 Then
                        TempArray(I) = FinalKFactor(JctNumber)
                        ' A negative K on junction types 9 or 28, or any K on a type-17 pump whose
                        ' PumpCategory is FunctionOfSpeed, becomes the index-3 flag.
                        If TempArray(I) < 0 AndAlso (JctObj(JctNumber).JctType = 9 Or JctObj(JctNumber).JctType = 28) Then  '9 is control valve
                            TempArray(I) = GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JctNumber).JctType = 17 AndAlso JctObj(JctNumber).JPump.PumpCategory = PumpCategoryEnum.FunctionOfSpeed Then
                            TempArray(I) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        TempArray(I) = JctOutputFlow
                    End If

                Next I

            ' Static pressure at the junction's restricted area, derived from the first pipe.
            ' FindPipeEndpoint picks the end of that pipe at this junction. The stagnation
            ' pressure there is turned into static pressure using the pipe flow, its density and
            ' the restricted area.
            Case 45

                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)
                    If JctNumber > 0 Then
                        PipeIndex = JctObj(JctNumber).PipeIndex(1)
                        endpoint = FindPipeEndpoint(PipeIndex, JctNumber)
                        pipearea = CSng(GetJctRestrictedArea(JctNumber))
                        ' The velocity through the restricted area is used only as a validity
                        ' gate. A velocity at or below the threshold gives the index-3 flag
                        ' instead of a pressure.
                        GradeLine = Velocity(PipeObj(PipeIndex).OutputFlowPipe, PipeObj(PipeIndex).rho, pipearea)
                        'STATIC PRESSURE IS NOT CALCULATED FOR TOTAL CROSS SECTION AREA
                        If pipearea > 0 Then
                            JunctionPressure = StaticPress(PipeObj(PipeIndex).OutputPressureStag(endpoint), PipeObj(PipeIndex).OutputFlowPipe, pipearea, PipeObj(PipeIndex).rho)
                        End If
                        If GradeLine > GetSpecialOutputFlags(0, True) Then
                            If ConvertUnits Then
                                TempArray(I) = ConvertPressure(JunctionPressure,, Units)
                            Else
                                TempArray(I) = JunctionPressure
                            End If
                        Else
                            TempArray(I) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        ' Stored static pressures are converted without an ambient argument when
                        ' above the threshold, and are otherwise copied.
                        If JctOutputFlow > GetSpecialOutputFlags(0, True) And ConvertUnits Then
                            TempArray(I) = ConvertPressure(JctOutputFlow,, Units)
                        Else
                            TempArray(I) = JctOutputFlow
                        End If
                    End If

                Next I

            Case 46

            Case 47

            Case 48

            ' Velocity through the restricted area, from the first pipe's flow and density, scaled
            ' by the ft/s factor. A velocity at or below the threshold becomes the index-3 flag.
            Case 49

                If ConvertUnits Then
                    dhconv = Convert_From_FPS(Units)
                End If

                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)
                    If JctNumber > 0 Then
                        PipeIndex = JctObj(JctNumber).PipeIndex(1)
                        pipearea = CSng(GetJctRestrictedArea(JctNumber))
                        GradeLine = Velocity(PipeObj(PipeIndex).OutputFlowPipe, PipeObj(PipeIndex).rho, pipearea)
                        If GradeLine > GetSpecialOutputFlags(0, True) Then
                            TempArray(I) = dhconv * GradeLine
                        Else
                            TempArray(I) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If JctOutputFlow > GetSpecialOutputFlags(0, True) And ConvertUnits Then
                            TempArray(I) = dhconv * JctOutputFlow
                        Else
                            TempArray(I) = JctOutputFlow
                        End If
                    End If

                Next I

            Case 50

            ' Tank bottom elevation: non-tank junctions report JctElevation(2). Tank junctions
            ' report the same initial liquid elevation as case 36. Stored values get the length
            ' factor.
            Case 51 'TANK_BOTTOM_ELEVATION
                If ConvertUnits Then 'CONVERT UNITS FROM FEET
                    dhconv = Convert_From_Feet(Units)
                End If

                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JunctionPressure)
                    If JctNumber > 0 Then
                        With JctObj(JctNumber)
                            If .JctType = JctTypeEnum.TankNormal Then
                                TempArray(I) = dhconv * .JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                            Else
                                TempArray(I) = dhconv * .JctElevation(2)
                            End If
                        End With
                    Else
                        TempArray(I) = dhconv * JunctionPressure
                    End If

                Next I

            Case 52 'HYDROGRAPH HEAD

                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JunctionPressure)

                    'GET JUNCTION PRESSURE VALUE
                    If JctNumber > 0 Then
                        ' The threshold test is made on the total DP_Jct before DP_JctHydro is
                        ' subtracted. For example, DP_Jct 12 and DP_JctHydro 4 give 8, which is
                        ' then converted as a difference with no ambient.
                        PDrop = DP_Jct(JctNumber)
                        If PDrop > GetSpecialOutputFlags(0, True) Then
                            PDrop = PDrop - DP_JctHydro(JctNumber)
                            If ConvertUnits Then
                                TempArray(I) = ConvertPressure(PDrop,, Units)
                            Else
                                TempArray(I) = PDrop
                            End If
                        Else
                            TempArray(I) = PDrop
                        End If
                    Else
                        If JunctionPressure > GetSpecialOutputFlags(0, True) And ConvertUnits Then
                            TempArray(I) = ConvertPressure(JunctionPressure,, Units)
                        Else
                            TempArray(I) = JunctionPressure
                        End If
                    End If

                Next I

            Case 53 'HYDRODYNAMIC FORCE (EXCLUDING MOMENTUM TERM)

                If ConvertUnits Then
                    ' A single factor is formed by converting a pressure of 1 into Units with no
                    ' ambient. It is then applied to DP_JctHydro or to the stored value.
                    dhconv = ConvertPressure(1,, Units)
                End If

                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JunctionPressure)


                    'GET JUNCTION HYDRODYNAMIC PRESSURE DROP
                    If JctNumber > 0 Then
                        TempArray(I) = dhconv * DP_JctHydro(JctNumber)
                    Else
                        TempArray(I) = dhconv * JunctionPressure
                    End If

                Next I

            Case 54 'DESIGN FACTOR

                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)


                    If JctNumber > 0 Then
                        ' The design factor is copied without units, from JctObj or from the
                        ' stored value.
                        TempArray(I) = JctObj(JctNumber).DesignFactor
                    Else
                        TempArray(I) = JctOutputFlow
                    End If
                Next I

            Case 55 'TOTAL MASS FLOW RATE

                If ConvertUnits Then
                    dhconv = Convert_From_lbm(Units)
                End If

                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)

                    ' Accumulated totals are only produced for transient analyses; steady analyses
                    ' get the index-3 flag. The steady check comes before the time-step check, so
                    ' a steady request never reaches the zero case.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(I) = GetSpecialOutputFlags(3, False)
                    Else
                        ' TimeStep here is the value settled before the Select. A caller passing
                        ' 0, or a window whose current step is 0, receives zero for this entry.
                        If TimeStep = 0 Then
                            'set mass not calculated correctly in file yet for first timestep during run
                            TempArray(I) = 0
                        ElseIf JctNumber > 0 Then
                            ' The live accumulator is tested against the threshold and then
                            ' multiplied by the lbm factor. It is a total mass, not a rate.
                            If JctObj(JctNumber).OutputMassFlowAcc > GetSpecialOutputFlags(0, True) Then
                                ' calculate algebraic sum of mass flow through connected pipes(not including hydrographs)
                                TempArray(I) = JctObj(JctNumber).OutputMassFlowAcc
                                TempArray(I) = dhconv * TempArray(I)
                            End If
                        Else 'output variable is set
                            If JctOutputFlow > GetSpecialOutputFlags(0, True) Then
                                TempArray(I) = dhconv * JctOutputFlow
                            Else
                                'for all other variables, no units
                                TempArray(I) = JctOutputFlow
                            End If
                        End If
                    End If

                Next I

            ' Same rules as case 55, reading OutputVolFlowAcc and scaling by the cubic-foot
            ' factor.
            Case 56 'TOTAL VOLUMETRIC FLOW RATE

                If ConvertUnits Then
                    dhconv = Convert_From_Feet_Cubed(Units)
                End If

                For I = StartJct To EndJct

                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)

                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(I) = GetSpecialOutputFlags(3, False)
                    Else
                        If TimeStep = 0 Then
                            'set volume not calculated correctly in file yet for first timestep during run
                            TempArray(I) = 0
                        ElseIf JctNumber > 0 Then
                            If JctObj(JctNumber).OutputVolFlowAcc > GetSpecialOutputFlags(0, True) Then
                                ' calculate algebraic sum of volume flow through connected pipes(not including hydrographs)
                                TempArray(I) = JctObj(JctNumber).OutputVolFlowAcc
                                TempArray(I) = dhconv * TempArray(I)
                            End If
                        Else 'output variable is set
                            If JctOutputFlow > GetSpecialOutputFlags(0, True) Then
                                TempArray(I) = dhconv * JctOutputFlow
                            Else
                                'for all other variables, no units
                                TempArray(I) = JctOutputFlow
                            End If
                        End If
                    End If

                Next I

            ' Same rules as case 55, but reading the through-junction accumulator
            ' OutputMassFlowThruAcc.
            Case 57 'TOTAL MASS FLOW RATE thru Junction

                If ConvertUnits Then
                    dhconv = Convert_From_lbm(Units)
                End If

                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)


                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(I) = GetSpecialOutputFlags(3, False)
                    Else
                        If TimeStep = 0 Then
                            'set mass not calculated correctly in file yet for first timestep during run
                            TempArray(I) = 0
                        ElseIf JctNumber > 0 Then
                            If JctObj(JctNumber).OutputMassFlowThruAcc > GetSpecialOutputFlags(0, True) Then
                                ' calculate algebraic sum of mass flow through connected pipes(not including hydrographs)
                                TempArray(I) = JctObj(JctNumber).OutputMassFlowThruAcc
                                TempArray(I) = dhconv * TempArray(I)
                            End If
                        Else 'output variable is set
                            If JctOutputFlow > GetSpecialOutputFlags(0, True) Then
                                TempArray(I) = dhconv * JctOutputFlow
                            Else
                                'for all other variables, no units
                                TempArray(I) = JctOutputFlow
                            End If
                        End If
                    End If

                Next I

            ' Same rules as case 56, but reading the through-junction accumulator
            ' OutputVolFlowThruAcc.
            Case 58 'TOTAL VOLUMETRIC FLOW RATE thru Junction

                If ConvertUnits Then
                    dhconv = Convert_From_Feet_Cubed(Units)
                End If

                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)


                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(I) = GetSpecialOutputFlags(3, False)
                    Else
                        If TimeStep = 0 Then
                            'set volume not calculated correctly in file yet for first timestep during run
                            TempArray(I) = 0
                        ElseIf JctNumber > 0 Then
                            If JctObj(JctNumber).OutputVolFlowThruAcc > GetSpecialOutputFlags(0, True) Then
                                ' calculate algebraic sum of volume flow through connected pipes(not including hydrographs)
                                TempArray(I) = JctObj(JctNumber).OutputVolFlowThruAcc
                                TempArray(I) = dhconv * TempArray(I)
                            End If
                        Else 'output variable is set
                            If JctOutputFlow > GetSpecialOutputFlags(0, True) Then
                                TempArray(I) = dhconv * JctOutputFlow
                            Else
                                'for all other variables, no units
                                TempArray(I) = JctOutputFlow
                            End If
                        End If
                    End If

                Next I

            ' Cases 59 to 62 copy status codes as plain numbers, with no threshold test or
            ' conversion. Live values are implicitly converted to Double under Option Strict Off.
            Case 59 'MODEL STATUS

                For I = StartJct To EndJct

                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)

                    If JctNumber > 0 Then
                        TempArray(I) = JctObj(JctNumber).ModelStatus
                    Else
                        TempArray(I) = JctOutputFlow
                    End If

                Next I

            Case 60 'SOLUTION STATUS

                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)


                    If JctNumber > 0 Then
                        TempArray(I) = JctObj(JctNumber).SolutionStatus
                    Else
                        TempArray(I) = JctOutputFlow
                    End If

                Next I

            Case 61 'SPECIAL CONDITION

                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)

                    If JctNumber > 0 Then
                        TempArray(I) = JctObj(JctNumber).SpecialConditionSolver
                    Else
                        TempArray(I) = JctOutputFlow
                    End If

                Next I

            Case 62 'JUNCTION STATE

                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)


                    If JctNumber > 0 Then
                        ' GetJctState supplies the live state code. Stored values pass through
                        ' unchanged.
                        TempArray(I) = JctObj(JctNumber).GetJctState
                    Else
                        TempArray(I) = JctOutputFlow
                    End If

                Next I

            Case 63 'VALVE TYPE

                For I = StartJct To EndJct

                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)

                    If JctNumber > 0 Then
                        ' Only control valves carry a valve type. Every other junction type
                        ' reports 0.
                        Select Case JctObj(JctNumber).JctType
                            Case JctTypeEnum.ControlValve
                                TempArray(I) = JctObj(JctNumber).JControlValve.ValveType
                            Case Else
                                TempArray(I) = 0
                        End Select
                    Else
                        TempArray(I) = JctOutputFlow
                    End If

                Next I

            Case 64 'UPSTREAM AMBIENT PRESSURE

                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)


                    If JctNumber > 0 Then
                        ' Ambient pressure at the first elevation. Case 65 does the same with the
                        ' second elevation.
                        inblockpres = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctNumber).JctElevation(1))
                    Else
                        inblockpres = JctOutputFlow
                    End If


                    ' Both live and stored ambient values are converted whenever ConvertUnits is
                    ' set, with no threshold test and no ambient argument.
                    If ConvertUnits Then
                        TempArray(I) = ConvertPressure(inblockpres,, Units,)
                    Else
                        TempArray(I) = inblockpres
                    End If

                Next I

            Case 65 'DOWNSTREAM AMBIENT PRESSURE

                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)


                    If JctNumber > 0 Then
                        outblockpres = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctNumber).JctElevation(2))
                    Else
                        outblockpres = JctOutputFlow
                    End If

                    If ConvertUnits Then
                        TempArray(I) = ConvertPressure(outblockpres,, Units,)
                    Else
                        TempArray(I) = outblockpres
                    End If

                Next I

            ' Reports the junction's losses as an equivalent pipe length, L = K × D / f. K is
            ' FinalKFactor, D is the first pipe's IDFeet and f is that pipe's friction factor. For
            ' example, K 2, D 0.5 ft and f 0.02 give 50 ft before the length factor.
            Case 66 'NON-PIPE FRICTION FACTOR (EXCLUDING JUNCTION FRICTION)
                If ConvertUnits Then 'CONVERT UNITS FROM FEET
                    dhconv = Convert_From_Feet(Units)
                End If

                For I = StartJct To EndJct

                    'GET VALUES
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, GradeLine)


                    If JctNumber > 0 Then
                        PipeIndex = JctObj(JctNumber).PipeIndex(1)

                        ' f_factor is evaluated at the pipe's current output flow and parked in
                        ' PressAmb. The local pipe reference is cleared once the value has been
                        ' read.
                        If PipeIndex > 0 Then
                            pipe = PipeObj(PipeIndex)
                            PressAmb = f_factor(PipeIndex, pipe.OutputFlowPipe)
                            pipe = Nothing
                        End If

                        ' Control valves always get the index-3 flag. Valves whose LossType is LWC
                        ' report their EquivLengthSolver directly, scaled by the length factor.
                        If JctObj(JctNumber).JctType = JctTypeEnum.ControlValve Then
                            TempArray(I) = GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JctNumber).JctType = JctTypeEnum.Valve Then
                            If JctObj(JctNumber).JValve.LossType = MinorLossTypeEnum.LWC Then
                                TempArray(I) = JctObj(JctNumber).JValve.EquivLengthSolver * dhconv
                            Else
                                With PipeObj(PipeIndex)
                                    ' Both the friction factor and the pipe flow must be non-zero,
                                    ' otherwise the index-3 flag is written. VB's And evaluates
                                    ' both comparisons every time.
                                    If PressAmb <> 0 And .OutputFlowPipe <> 0 Then
                                        'VALVE NON-PIPE DUE TO VALVE TYPE
                                        TempArray(I) = JctConstant(JctNumber, 0) * PipeObj(PipeIndex).IDFeet / PressAmb * dhconv
                                        'VALVE NON-PIPE DUE TO MINOR LOSSES
                                        TempArray(I) = FinalKFactor(JctNumber) * PipeObj(PipeIndex).IDFeet / PressAmb * dhconv
                                    Else
                                        TempArray(I) = GetSpecialOutputFlags(3, False)
                                    End If
                                End With
                            End If
                        ElseIf JctObj(JctNumber).JctType = JctTypeEnum.Elbow Then
                            ' Elbow type 5 reports its stored equivalent length. Type 4 and all
                            ' remaining elbow types use the K × D / f form with the same zero
                            ' checks.
                            If JctObj(JctNumber).JElbow.ElbowType = 5 Then
                                'LWC LOSS LENGTH
                                TempArray(I) = JctObj(JctNumber).JElbow.EquivLengthSolver * dhconv
                            ElseIf JctObj(JctNumber).JElbow.ElbowType = 4 Then
                                With PipeObj(PipeIndex)
                                    If PressAmb <> 0 And .OutputFlowPipe <> 0 Then
                                        'MINOR LOSSES IN TERMS OF A PIPE
                                        TempArray(I) = FinalKFactor(JctNumber) * PipeObj(PipeIndex).IDFeet / PressAmb * dhconv
                                    Else
                                        TempArray(I) = GetSpecialOutputFlags(3, False)
                                    End If
                                End With
                            Else
                                With PipeObj(PipeIndex)
                                    If PressAmb <> 0 And .OutputFlowPipe <> 0 Then
                                        TempArray(I) = JctConstant(JctNumber, 0) * PipeObj(PipeIndex).IDFeet / PressAmb * dhconv
                                        TempArray(I) = FinalKFactor(JctNumber) * PipeObj(PipeIndex).IDFeet / PressAmb * dhconv
                                    Else
                                        TempArray(I) = GetSpecialOutputFlags(3, False)
                                    End If
                                End With
                            End If
                        Else
                            ' Every other junction type uses the first pipe's friction factor and
                            ' diameter in the same K × D / f form.
                            With PipeObj(PipeIndex)
                                If PressAmb <> 0 And .OutputFlowPipe <> 0 Then
                                    'PIPE NON-PIPE DUE TO TYPE OF PIPE
                                    TempArray(I) = JctConstant(JctNumber, 0) * PipeObj(PipeIndex).IDFeet / PressAmb * dhconv
                                    'PIPE NON-PIPE DUE TO MINOR LOSSES
                                    TempArray(I) = FinalKFactor(JctNumber) * PipeObj(PipeIndex).IDFeet / PressAmb * dhconv
                                Else
                                    TempArray(I) = GetSpecialOutputFlags(3, False)
                                End If
                            End With
                        End If
                    Else
                        ' Stored equivalent lengths are multiplied by the length factor directly.
                        TempArray(I) = GradeLine * dhconv
                    End If

                Next I

            Case 67 ' laminar or non-Newtonian correction value
                For I = StartJct To EndJct
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)

                    If JctNumber > 0 Then
                        ' The laminar or non-Newtonian correction value is copied raw, from JctObj
                        ' or from the stored value.
                        TempArray(I) = JctObj(JctNumber).LaminarOrNonNewtonianCorrectionValue
                    Else
                        TempArray(I) = JctOutputFlow
                    End If
                Next

            ' This case is matched by its OutputParameters name rather than a literal number. It
            ' copies the sound power level with no conversion.
            Case OutputParameters.pParameterJunctionSoundPowerLevel
                For I = StartJct To EndJct
                    Call GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, JctOutputInFile, JctNumber, JctOutputFlow)

                    If JctNumber > 0 Then
                        TempArray(I) = JctObj(JctNumber).SoundPowerLevel
                    Else
                        TempArray(I) = JctOutputFlow
                    End If
                Next

            Case Else

                For I = StartJct To EndJct
                    ' An unrecognised OutType fills the whole requested range with the index-3
                    ' flag, so callers get a flag rather than whatever TempArray held before.
                    TempArray(I) = GetSpecialOutputFlags(3, False)
                Next I

        End Select

    End Sub


End Module
