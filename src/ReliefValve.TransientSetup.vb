Option Strict Off
Option Explicit On

Partial Friend Class ReliefValve

    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)
        Dim P1 As Integer, P2 As Integer
        Dim TestUnits As String

        'Script for transient.
        'At this point, all of the transient data has been validated.
        ' PIPENET_WARNING: Ensure that the solver doesn't use this until it's calculating the transient.
        ' The transient starts in the valve state the steady run left, as the junction status
        ' (open or closed) the transient solver reads.
        TransientState = JctObj(ParentJctIndex).GetJctState()
        TransientStateLastStep = TransientState
        TransientStartTime = 0
        SwitchRVToPressureControl = False

        ' A special condition of 1 or more clears all three flags. Otherwise the opening and
        ' closing flags are set, and TransientExists is set when either of them is set.
        If TransientSpecialCondition >= 1 Then
            TransientExists = False
            TransientExistsOpening = False
            TransientExistsClosing = False
        Else
            TransientExistsOpening = mvarTransientData(RelativeTimeEnum.RT_Opening).YDataVaries(1)
            TransientExistsClosing = mvarTransientData(RelativeTimeEnum.RT_Closing).YDataVaries(1)
            TransientExists = TransientExistsOpening Or TransientExistsClosing
        End If
        'Calculate the lossAreaMultiplier:
        'This loss area multiplier makes distinct relative loss properties
        'Possible, as the loss properties are based on pipe diameters, and
        'Therefore flow areas.  Multiplying the loss by this lossAreaMultiplier
        'Allows large diameter splits and small diameter splits to
        'Reference the same loss properties even though the joined pipe
        'is of a different size..
        P1 = JctObj(ParentJctIndex).PipeIndex(1)
        ' The area ratio is squared; for example, a pipe area of 0.5 ft² against a base area of
        ' 1.0 ft² gives 0.25. This needs BaseAreaSqFt to be a positive area, and CalcBaseArea
        ' leaves it at -1 when no area can be resolved.
        LossAreaMultiplier = (PipeObj(P1).Area(diaChangeEnum.diaSolverReduced) / BaseAreaSqFt) ^ 2

        'Calculate the Steady CV and KV value.
        Select Case LossType
            Case 0 'CV
                SteadyCV = mvarUserLossValue
                SteadyKV = Cv_To_Kv(SteadyCV)
            Case 7 'KV
                SteadyCV = Kv_To_Cv(mvarUserLossValue)
                SteadyKV = mvarUserLossValue
            Case 1 'K
                SteadyK = mvarUserLossValue * LossAreaMultiplier
                ' A zero K sets both CV and KV to -1 instead of converting.
                If SteadyK = 0 Then
                    SteadyCV = -1
                    SteadyKV = -1
                Else
                    SteadyCV = Cv_From_K_Fathom(P1, SteadyK, diaChangeEnum.diaSolverReduced)
                    SteadyKV = Cv_To_Kv(SteadyCV)
                End If
            Case 3, 5, 8 'No Loss Data
                SteadyCV = MaxCv
        End Select

        ' Type 12 is not in the Select above; its K comes from the junction constant at index 0.
        If LossType = 12 Then 'From solve from flowArea and Pdrop..
            SteadyK = JctConstant(ParentJctIndex, 0)
            SteadyCV = Cv_From_K_Fathom(P1, SteadyK, diaChangeEnum.diaSolverReduced)
            SteadyKV = Cv_To_Kv(SteadyCV)
        End If

        'Reset the LastCv to 0, as we want to update the LastCv to the TransientCV each time.
        'This is necessary, as PipeNet is guessing the LastCV before we calculate it.  The
        'Result is that we see a liklihood of stalling during a sonic transient at time = 0.
        If JctObj(ParentJctIndex).SpecialCondition = jctSpecialEnum.jctBackPressureRG Then
            LastCv = 0
            LastKv = 0
        End If

        ' Flow is read in lbm/sec only for an open junction. Both arrays are used from index 1,
        ' and index 0 is not read.
        If JctObj(ParentJctIndex).GetJctState() = jctstatusEnum.jctstatusOpen Then
            Dim JctList(1) As Integer
            Dim ValueList(1) As Double
            JctList(1) = ParentJctIndex
            GetValveSumOutputVars(1, JctList, ValueList, 3, "lbm/sec", 1, True, -1, False)
            LastValveFlow = CSng(ValueList(1))
        Else
            LastValveFlow = 0
        End If

        If LossType = 5 Or LossType = 8 Then
            If JctObj(ParentJctIndex).JReliefValve.VariableDataType = 0 Then
                TestUnits = CrackPressureUnits
                ' Units outside both the per-square-inch and length families take the reciprocal
                ' of the junction's average head-to-pressure factor. Units in either family use 1.
                If Not IsUnitsInFamily(cUnitTypes.unitAreaNamesPerInch2, TestUnits) And Not IsUnitsInFamily(cUnitTypes.unitLengths, TestUnits) Then
                    FactorCvDP = 1 / HToPJctAvg(ParentJctIndex, G, True, False)
                Else
                    FactorCvDP = 1
                End If
            Else 'Variable = Data Set.
                If CurveFitType = 2 Then
                    RDSetIndexCV = RawDataManager.GetDataSetIndex(JctObj(ParentJctIndex).RawDataFileName)
                    ' When no data set is found, or CurveFitType is not 2, FactorCvDP keeps its
                    ' earlier value.
                    If RDSetIndexCV > 0 Then
                        TestUnits = RawDataManager(RDSetIndexCV).XUnits
                        If Not IsUnitsInFamily(cUnitTypes.unitAreaNamesPerInch2, TestUnits) And Not IsUnitsInFamily(cUnitTypes.unitLengths, TestUnits) Then
                            FactorCvDP = 1 / HToPJctAvg(ParentJctIndex, G, True, False)
                        Else
                            FactorCvDP = 1
                        End If
                    End If
                End If
            End If
        End If

        ' Most of these variables also should be named *Solver
        If Not JctObj(ParentJctIndex).JReliefValve.Balanced Then 'Not Balanced...
            Select Case CrackPressureType
                Case 0
                    ' When variable gravity exists nothing in this branch runs, so every *Solver
                    ' value keeps what it held before this call. The factor 0.0069444438888889 is
                    ' 1/144, square feet to square inches; for example, 10 ft of head with Rho
                    ' 62.4 gives 10 * 62.4 / 144 = 4.33 before any elevation or ambient terms.
                    ' Back pressure alone is made absolute here, losing the head of elevation 2
                    ' and gaining ambient pressure at elevation 1.
                    If Not SystemData.VariableGExists Then
                        'Upstream Pressure pressures in absolute feet:
                        If UnitsExist(BackPressureUnits) Then BackPressureSolver = CSng(BackPressure * Convert_To_Feet(BackPressureUnits) * JctObj(ParentJctIndex).Rho * 0.0069444438888889 - JctObj(ParentJctIndex).JctElevation(2) * JctObj(ParentJctIndex).Rho * 0.0069444438888889 + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0))
                        'Downstream Pressures should be feet DDP:
                        BlowdownPressureSolver = CSng(BlowdownPressure * Convert_To_Feet(BlowdownPressureUnits) * JctObj(ParentJctIndex).Rho * 0.0069444438888889)
                        ' Crack, blowdown and overpressure stay differential for a non-balanced
                        ' valve, with no elevation or ambient terms, unlike back pressure.
                        CrackPressureSolver = CSng(CrackPressure * Convert_To_Feet(CrackPressureUnits) * JctObj(ParentJctIndex).Rho * 0.0069444438888889)

                        'Overpressure, if needed during transient is downstream..
                        If UnitsExist(OverPressureUnits) Then OverpressureSolver = CSng(OverPressure * Convert_To_Feet(OverPressureUnits) * JctObj(ParentJctIndex).Rho * 0.0069444438888889)
                    End If

                Case 1
                    If UnitsExist(BackPressureUnits) Then BackPressureSolver = ConvertPressure(BackPressure, BackPressureUnits, "", -1)
                    ' Non-balanced setpoints convert to psid here; the balanced branch below
                    ' converts to psia.
                    BlowdownPressureSolver = ConvertPressure(BlowdownPressure, BlowdownPressureUnits, "psid", -1)
                    CrackPressureSolver = ConvertPressure(CrackPressure, CrackPressureUnits, "psid", -1)

                    If UnitsExist(OverPressureUnits) Then OverpressureSolver = ConvertPressure(OverPressure, OverPressureUnits, "psid", -1)
            End Select
        Else 'Balanced valve...
            Select Case CrackPressureType
                Case 0
                    ' As in the non-balanced branch, variable gravity skips all of this and leaves
                    ' the *Solver values unchanged.
                    If Not SystemData.VariableGExists Then
                        ' For a balanced valve every setpoint is absolute: the elevation 2 head
                        ' comes off before scaling and ambient pressure at elevation 1 is added.
                        If UnitsExist(BackPressureUnits) Then BackPressureSolver = CSng((BackPressure * Convert_To_Feet(BackPressureUnits) - JctObj(ParentJctIndex).JctElevation(2)) * JctObj(ParentJctIndex).Rho * 0.0069444438888889 + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0))
                        BlowdownPressureSolver = CSng((BlowdownPressure * Convert_To_Feet(BlowdownPressureUnits) - JctObj(ParentJctIndex).JctElevation(2)) * JctObj(ParentJctIndex).Rho * 0.0069444438888889 + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0))
                        If UseRemoteSensing Then
                            Dim FT As Single 'Ambient pressure at the remote pipe.
                            Dim RemoteP As Integer
                            ' With remote sensing the crack setpoints use the remote pipe's
                            ' elevation, density and ambient pressure, not the junction's.
                            FT = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(PipeIndexFromTag(RemotePipeNumber)).PipeElevationFeet(RemoteLocationType), 0)
                            RemoteP = PipeIndexFromTag(RemotePipeNumber)
                            ' PIPENET_ISSUE: !!! Doesn't have relative time property for high and low remote crack pressures, or for remote overpressure.
                            CrackPressureSolver = CSng((RemoteSetpointHigh * Convert_To_Feet(RemoteSetpointHighUnits) - PipeObj(RemoteP).PipeElevationFeet(RemoteLocationType)) * PipeObj(RemoteP).Rho * 0.0069444438888889 + FT)
                            If UseSurgeAnticipation Then
                                CrackPressureLowSolver = CSng((RemoteSetpointLow * Convert_To_Feet(RemoteSetpointLowUnits) - PipeObj(RemoteP).PipeElevationFeet(RemoteLocationType)) * PipeObj(RemoteP).Rho * 0.0069444438888889 + FT)
                            Else
                                ' Without surge anticipation the low crack setpoint is 0.
                                CrackPressureLowSolver = 0
                            End If
                        Else
                            Dim pAmb As Single
                            pAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                            'Change so that the crack pressure is always the upstream crack pressure, not downstream...
                            CrackPressureSolver = CSng((CrackPressure * Convert_To_Feet(CrackPressureUnits) - JctObj(ParentJctIndex).JctElevation(2)) * JctObj(ParentJctIndex).Rho * 0.0069444438888889 + pAmb)
                        End If
                        If UnitsExist(OverPressureUnits) Then OverpressureSolver = CSng((OverPressure * Convert_To_Feet(OverPressureUnits) - JctObj(ParentJctIndex).JctElevation(2)) * JctObj(ParentJctIndex).Rho * 0.0069444438888889 + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0))
                    End If

                Case 1
                    If UnitsExist(BackPressureUnits) Then BackPressureSolver = ConvertPressure(BackPressure, BackPressureUnits, "psia", -1)
                    BlowdownPressureSolver = ConvertPressure(BlowdownPressure, BlowdownPressureUnits, "psia", -1)
                    If UseRemoteSensing Then
                        'Add Remote Sensing Pressure Here: 6/3/2002
                        ' PIPENET_ISSUE: !!! Doesn't have relative time property for high and low remote crack pressures, or for remote overpressure.
                        CrackPressureSolver = ConvertPressure(RemoteSetpointHigh, RemoteSetpointHighUnits, "psia", -1)
                        If UseSurgeAnticipation Then
                            CrackPressureLowSolver = ConvertPressure(RemoteSetpointLow, RemoteSetpointLowUnits, "psia", -1)
                        Else
                            CrackPressureLowSolver = 0
                        End If
                    Else
                        CrackPressureSolver = ConvertPressure(CrackPressure, CrackPressureUnits, "psia", -1)
                    End If

                    If UnitsExist(OverPressureUnits) Then OverpressureSolver = ConvertPressure(OverPressure, OverPressureUnits, "psia", -1)
            End Select
        End If

        Select Case ValveType
            Case 1, 2
                P1 = JctObj(ParentJctIndex).PipeIndex(1)
                P2 = FindPipeEndpoint(P1, ParentJctIndex)
                ' Valve types 1 and 2 start the transient from the stagnation pressure at the end
                ' of the first pipe that meets this junction.
                JctObj(ParentJctIndex).TransientJctPressure = PipeObj(P1).OutputPressureStag(P2)
        End Select

        ' StartIndex is reset on every setup.
        StartIndex = 0

    End Sub
    ''' <summary>
    ''' Returns True without touching ErrorMessage when transient features are hidden, the analysis
    ''' is steady, or TransientSpecialCondition is not active. Otherwise ErrorMessage is cleared and
    ''' rebuilt from the collected messages.
    ''' </summary>
    Public Function SteadyTransientConsistent(ByRef ParentObj As CodeBase.JunctionCommon, ByRef ErrorMessage As String, Optional ByVal ReturnIssuesOnly As Boolean = False) As Boolean
        'This routine performs a consistency check between steady and transient data.
        'Returns False if there is an issue with transient consistency,
        'and builds a message describing each issue.

        Dim msgs As List(Of String)
        Dim localCvLoss As Boolean
        Dim LocalKLoss As Boolean
        Dim EQLoss As Boolean
        Dim RelativeToSteadystate As Boolean, ReadValveFlowValue As Boolean
        Dim UserVarValue As Single
        Dim LossName As String, LossLongName As String, ValveFlowvariableName As String
        Dim UserVarUnits As String, ValveFlowUnits As String
        Dim NoteMessage As String

        Dim ValveFlowValueNoRelativeS0 As Double
        Dim ValveFlowValueNoRelativeS As Single
        Dim ValveFlowValueNoRelativeS2 As Single
        Dim ValveFlowUnitsB As String

        Dim ValveFlowValueRelativeS0 As Single, ValveFlowValueRelativeS As Single
        Dim ValveFlowValueRelativeS2 As Single

        Dim UserVarValueRelativeS0 As Single, UserVarValueRelativeS As Single, UserVarValueRelativeS2 As Single

        Dim ClosingFlowValueRelativeS0 As Single, ClosingFlowValueRelativeS2 As Single
        Dim ClosingUserVarValueRelativeS0 As Single, ClosingUserVarValueRelativeS2 As Single

        Dim UserVarValueNoRelativeS0 As Single, UserVarValueNoRelativeS As Single
        Dim UserVarValueNoRelativeS2 As Single
        Dim UserVarUnitsB As String

        'Set up all of the local labels and values needed for consistency check.  This routine is set up to
        'handle cases of no/relative transients, with closed/not closed initial and closing specials.
        'Essentially, this procedure sets up a bunch of variables representing the initial transient value of
        'The transient.
        'These variables are named UserVarValueNoRelativeS0, in the case of the user input variable, and
        'FlowValueNoRelativeS0 if flow was contemplated as the control variable.
        If Not ShowTransientFeatures() Then
            SteadyTransientConsistent = True
            Exit Function
        End If
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            SteadyTransientConsistent = True
            Exit Function
        End If

        'Messages will later be combined into the returned messages.

        'The check is essentially to protect the user, by ensuring that the user doesn't specify:
        '1) relative to special condition where the special condition is set to none
        '2) Relative to Special condition where the special condition is set to open, the initial transient value is not zero, and the steady state flow is zero
        'This procedure is valid for relative to special condition.  It also confirms the initial transient value is the same as the steady state value for
        'Specified transients.


        ErrorMessage = ""

        msgs = New List(Of String)

        'Expected behavior:
        'Setup needed variables:
        localCvLoss = TransientData(RelativeTimeEnum.RT_Opening).NumDataPoints > 0 AndAlso ParentObj.SpecialCondition = jctSpecialEnum.jctActive
        LocalKLoss = TransientData(RelativeTimeEnum.RT_Closing).NumDataPoints > 0 AndAlso ParentObj.SpecialCondition = jctSpecialEnum.jctFixedFlow
        EQLoss = localCvLoss Or LocalKLoss

        If TransientSpecialCondition <> jctSpecialEnum.jctActive Then
            'We are not in the special condition used to define the transient, so we should never get to do this..
            'We have to be in the opposite condition before we get to do this.
            SteadyTransientConsistent = True
            Exit Function
        End If

        If EQLoss = True Then
            'Set up the assorted label variables...
            RelativeToSteadystate = CBool(PctDependentValues = 1)
            ' For any other application ReadValveFlowValue stays False, which skips every flow
            ' comparison below.
            If GetAppNumber("") = AppType.pnetCodeValve OrElse (GetAppNumber("") = AppType.pnetPipenet AndAlso XTSEnabled) Then ReadValveFlowValue = True
            Select Case LossType
                ' The closed reference value is 0 for Cv, Kv and area, and -1 for K. The opening
                ' check compares the initial transient value against it.
                Case 0
                    UserVarValue = LossValueUser
                    LossName = "Cv"
                    LossLongName = "Cv"
                    UserVarUnits = LossName
                    ValveFlowValueNoRelativeS0 = 0
                Case 7
                    UserVarValue = LossValueUser
                    LossName = "Kv"
                    LossLongName = "Kv"
                    UserVarUnits = LossName
                    ValveFlowValueNoRelativeS0 = 0
                Case 12
                    UserVarValue = FlowArea
                    LossName = FlowAreaUnits
                    LossLongName = "Area"
                    UserVarUnits = TransientData(RelativeTimeEnum.RT_Opening).YUnits(1)
                    ValveFlowValueNoRelativeS0 = 0
                Case 1
                    UserVarValue = LossValueUser
                    LossName = "K"
                    LossLongName = "K Factor"
                    UserVarUnits = LossName
                    ValveFlowValueNoRelativeS0 = -1
            End Select

            'Get the Valve Flow value relative to steady state:
            'Only for Pipenet or codeValve
            ValveFlowValueRelativeS = -1
            ValveFlowUnits = "n/a"
            ValveFlowvariableName = "n/a"
            ' This stays 0, so every GetInterpolatedValue call below reads its table at X = 0, the
            ' initial transient point.
            UserVarValueRelativeS = 0

            UserVarUnitsB = ParameterData.PreferredUnits(CommonUnitTypes.unitPercentFull)
            If ParentObj.SpecialCondition = jctSpecialEnum.jctFixedFlow And LocalKLoss = True Then
                UserVarValueNoRelativeS0 = TransientData(RelativeTimeEnum.RT_Opening).XValue(0)
            Else
                UserVarValueNoRelativeS0 = TransientData(RelativeTimeEnum.RT_Opening).XValue(1)
            End If
            'In some cases this value can be extrapolated.  The extrapolation is
            'fine, as comparisons will generally be done with actual steady state
            'But in the case where they show up to even 3 or 4 decimal places to be continuous,
            'Then we just force the initial transient value to what it needs to be.  We extrapolate
            'Instead of interpolating, for numerical reasons.
            If Not NearRealNumbers(UserVarValueNoRelativeS0, UserVarValueRelativeS, 0.999) Then
                NoteMessage = " Note: Initial value was determined by extrapolation to " & _
                    UserVarValueRelativeS.ToString & " " & UserVarUnitsB
                NoteMessage = NoteMessage & "."
            End If

            'Get the appropriate variables for the opening transients
            ValveFlowValueNoRelativeS2 = TransientData(RelativeTimeEnum.RT_Opening).YValue(1, 1)
            ValveFlowValueRelativeS0 = TransientData(RelativeTimeEnum.RT_Opening).GetInterpolatedValue(UserVarValueRelativeS, 1, True, False, 0)
            ValveFlowValueRelativeS2 = TransientData(RelativeTimeEnum.RT_Opening).YValue(TransientData(RelativeTimeEnum.RT_Opening).NumDataPoints, 1)
            UserVarValueNoRelativeS2 = TransientData(RelativeTimeEnum.RT_Opening).YValue(1, 2)
            UserVarValueRelativeS0 = TransientData(RelativeTimeEnum.RT_Opening).GetInterpolatedValue(UserVarValueRelativeS, 2, True, False, 0)
            UserVarValueRelativeS2 = TransientData(RelativeTimeEnum.RT_Opening).YValue(TransientData(RelativeTimeEnum.RT_Opening).NumDataPoints, 2)

            'Get the appropriate variables for the closing transients
            ValveFlowValueNoRelativeS = TransientData(RelativeTimeEnum.RT_Closing).YValue(1, 1)
            ClosingFlowValueRelativeS0 = TransientData(RelativeTimeEnum.RT_Closing).GetInterpolatedValue(UserVarValueRelativeS, 1, True, False, 0)
            ClosingFlowValueRelativeS2 = TransientData(RelativeTimeEnum.RT_Closing).YValue(TransientData(RelativeTimeEnum.RT_Closing).NumDataPoints, 1)
            UserVarValueNoRelativeS = TransientData(RelativeTimeEnum.RT_Closing).YValue(1, 2)
            ClosingUserVarValueRelativeS0 = TransientData(RelativeTimeEnum.RT_Closing).GetInterpolatedValue(UserVarValueRelativeS, 2, True, False, 0)
            ClosingUserVarValueRelativeS2 = TransientData(RelativeTimeEnum.RT_Closing).YValue(TransientData(RelativeTimeEnum.RT_Closing).NumDataPoints, 2)

            ' Verify that cases where the special condition is Closed, the initial transient value is also closed..
            If localCvLoss = True Then
                'Special Condition did not specify closed
                If RelativeToSteadystate Then
                    msgs.Add(
                        "The transient is specified as Relative to Steady-State, and the special condition is set to None (the valve is closed). This combination is not meaningful and is not allowed.")
                Else
                    If ValveFlowValueRelativeS0 <> ValveFlowValueNoRelativeS0 Then
                        msgs.Add("The special condition is set to Closed, but the initial transient " & LossLongName & " (" & _
                            FormatStandard(ValveFlowValueRelativeS0, True) & " " & UserVarUnits & ") is not the closed value (" & _
                            ((ValveFlowValueNoRelativeS0).ToString & " " & UserVarUnits) & ")." & NoteMessage)
                    End If
                    'Chekc wheter the pipenet flows can really be the same.
                    If ReadValveFlowValue Then
                        If Not NearRealNumbers(UserVarValueRelativeS0, ValveFlowValueRelativeS, 0.999) Then

                            msgs.Add("The initial transient " & ValveFlowvariableName & " (" & _
                                        FormatStandard(UserVarValueRelativeS0, True) & " " & ValveFlowUnitsB & ") must equal the steady " & ValveFlowvariableName & " (" & _
                                        FormatStandard(ValveFlowValueRelativeS, True) & " " & ValveFlowUnits & ")." & NoteMessage)
                        End If
                    End If
                End If
            End If

            If LocalKLoss = True Then
                'Special condition did specify open
                If RelativeToSteadystate Then
                    'Initial transient value not 100% open x
                    If Not ClosingFlowValueRelativeS0 = 100 Then
                        msgs.Add("The transient is specified as Relative to Steady-State, so the initial transient " & LossLongName & " (" & _
                                    FormatStandard(ClosingFlowValueRelativeS0, True) & "%) must equal 100%." & NoteMessage)
                    End If
                    If ReadValveFlowValue Then
                        If Not ClosingUserVarValueRelativeS0 = 100 Then
                            msgs.Add("The transient is specified as Relative to Steady-State, so the initial transient " & ValveFlowvariableName & " (" & _
                                        FormatStandard(ClosingUserVarValueRelativeS0, True) & "%) must equal 100%." & NoteMessage)
                        End If
                    End If
                Else
                    If Not NearRealNumbers(ClosingFlowValueRelativeS0, UserVarValue, 0.999) Then
                        'initial transient value different from steady state
                        msgs.Add("The initial transient " & LossLongName & " (" & _
                                    FormatStandard(ClosingFlowValueRelativeS0, True) & " " & UserVarUnits & ") must equal the steady " & LossLongName & " (" & _
                                    FormatStandard(UserVarValue, True) & " " & LossName & ")." & NoteMessage)
                    End If
                    If ReadValveFlowValue Then
                        If Not NearRealNumbers(ClosingUserVarValueRelativeS0, ValveFlowValueRelativeS, 0.999) Then
                            msgs.Add("The initial transient " & ValveFlowvariableName & " (" & _
                                        FormatStandard(ClosingUserVarValueRelativeS0, True) & " " & ValveFlowUnitsB & ") must equal the steady " & ValveFlowvariableName & " (" & _
                                        FormatStandard(ValveFlowValueRelativeS, True) & " " & ValveFlowUnits & ")." & NoteMessage)
                        End If
                    End If
                End If
                'End of LocalKLoss Case:
            End If

            If RelativeToSteadystate = False Then
                If LossName <> UserVarUnits Then
                    msgs.Add("The transient " & LossLongName & " units (" & _
                                UserVarUnits & ") are not the same as the steady " & LossLongName & " units (" & _
                                LossName & ").")
                End If

                If RelativeToSteadystate = False Then
                    If ReadValveFlowValue AndAlso Not ValveFlowUnits = ValveFlowUnitsB Then
                        msgs.Add("The transient " & ValveFlowvariableName & " units (" & _
                                    ValveFlowUnitsB & ") are not the same as the steady " & ValveFlowvariableName & " units (" & _
                                    ValveFlowUnits & ").")
                    End If
                End If
            End If
        End If

        If msgs.Count = 0 Then
            SteadyTransientConsistent = True
        Else
            ' With ReturnIssuesOnly the header and the closing question are dropped, leaving only
            ' the list. Chr(149) is the bullet, and each item ends with a blank line.
            If Not ReturnIssuesOnly Then
                ErrorMessage = "Transient input has one or more inconsistencies:" & vbCrLf
            End If
            ErrorMessage = ErrorMessage & vbCrLf
            For Each ms As String In msgs
                ErrorMessage = ErrorMessage & Chr(149) & " " & ms & vbCrLf & vbCrLf
            Next
            If Not ReturnIssuesOnly Then
                ErrorMessage = ErrorMessage & vbCrLf & "The transient cannot run until these problems are addressed." & vbCrLf & "Would you like to return to the property window?"
            End If
            SteadyTransientConsistent = False
        End If
    End Function
    ''' <summary>
    ''' SetLossMultDiamUnitFactor must run first. The factor starts at 0, which would read every
    ''' diameter at X = 0. For example, with table X in inches the factor is 12, so 0.5 ft reads the
    ''' table at 6.
    ''' </summary>
    Public Function GetLossMultiplierFromDiameter(ByRef LocalDiamFt As Single) As Single
        Dim TestPercent As Single
        If EXE_Mode Then On Error Resume Next
        TestPercent = lossMultDiamUnitFactor * LocalDiamFt
        With mvarLossMultipliers
            GetLossMultiplierFromDiameter = .GetInterpolatedValue(TestPercent, 1, True, False, 0)
            ' The GetSpecialOutputFlags(0, True) threshold is tested first, and results below it
            ' are replaced by GetSpecialOutputFlags(3, False). Any other negative result becomes
            ' 0.
            If GetLossMultiplierFromDiameter < GetSpecialOutputFlags(0, True) Then
                GetLossMultiplierFromDiameter = GetSpecialOutputFlags(3, False)
            ElseIf GetLossMultiplierFromDiameter < 0 Then
                GetLossMultiplierFromDiameter = 0
            End If
        End With
    End Function
    Public Sub SetLossMultDiamUnitFactor()
        With mvarLossMultipliers
            ' Unknown units give a factor of 1, which passes the diameter in feet straight to the
            ' table.
            If UnitsExist(.XUnits) Then
                lossMultDiamUnitFactor = Convert_From_Feet(.XUnits)
            Else
                lossMultDiamUnitFactor = 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' Resolves BaseAreaSqFt from mvarBaseAreaType. Type 2 gives an area and type 3 a diameter.
    ''' Types 0 and 4 use the first pipe, and types 1 and 5 use the second pipe, or the first when
    ''' only one is attached. Types 0 and 1 take the solver area, and types 4 and 5 the reduced
    ''' area.
    ''' </summary>
    Private Sub CalcBaseArea()
        Dim PipeIndex As Integer
        Dim PipeNum As Integer
        Dim NewBaseArea As Single
        Dim CurrentBaseArea As Single

        ' Nothing changes while LoadFlag is set, or when ParentJctIndex is 0; BaseAreaSqFt keeps
        ' its value.
        If LoadFlag Then Exit Sub

        'Default return...No Area...
        NewBaseArea = -1
        ' -1 means no area. Unknown units, or a pipe tag with no index, store -1.
        CurrentBaseArea = BaseAreaSqFt

        ' PipeIndex holds the junction index here; it only becomes a pipe index after
        ' PipeIndexFromTag.
        PipeIndex = System.Math.Abs(ParentJctIndex)
        If PipeIndex = 0 Then Exit Sub

        Select Case mvarBaseAreaType
            Case 2
                If UnitsExist(mvarBaseAreaUnits) Then
                    NewBaseArea = mvarBaseAreaValue * Convert_To_Feet_Squared(mvarBaseAreaUnits)
                End If
            Case 3
                If UnitsExist(mvarBaseAreaUnits) Then
                    ' 0.785398175 is pi/4. For example, a 6 in diameter is 0.5 ft, giving
                    ' 0.785398175 * 0.25 = 0.196 ft².
                    NewBaseArea = 0.785398175 * (mvarBaseAreaValue * Convert_To_Feet(mvarBaseAreaUnits)) ^ 2
                End If
            Case 0, 4
                PipeNum = System.Math.Abs(JctObj(PipeIndex).PipeNumber(1))
                PipeIndex = PipeIndexFromTag(PipeNum)
                If PipeIndex Then
                    If mvarBaseAreaType = 0 Then
                        NewBaseArea = PipeObj(PipeIndex).Area(diaChangeEnum.diaSolver)
                    ElseIf mvarBaseAreaType = 4 Then
                        NewBaseArea = PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)
                    End If
                End If
                ' Pipe-derived types clear the user value and set the units to "None", so the
                ' earlier user input is lost.
                mvarBaseAreaValue = 0
                mvarBaseAreaUnits = "None"
            Case 1, 5
                If JctObj(PipeIndex).NumberOfPipes > 1 Then
                    PipeNum = System.Math.Abs(JctObj(PipeIndex).PipeNumber(2))
                Else
                    PipeNum = System.Math.Abs(JctObj(PipeIndex).PipeNumber(1))
                End If
                PipeIndex = PipeIndexFromTag(PipeNum)
                If PipeIndex Then
                    If mvarBaseAreaType = 1 Then
                        NewBaseArea = PipeObj(PipeIndex).Area(diaChangeEnum.diaSolver)
                    ElseIf mvarBaseAreaType = 5 Then
                        NewBaseArea = PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)
                    End If
                End If
                mvarBaseAreaValue = 0
                mvarBaseAreaUnits = "None"
        End Select
        If NewBaseArea <> CurrentBaseArea Then BaseAreaSqFt = NewBaseArea
    End Sub


    ''' <summary>
    ''' Walks the property list one line per call. A PrevLineNumber of -2 resets to an empty list
    ''' with 10 slots. Any other negative value counts the matching lines and returns the count in
    ''' PrevLineNumber. A value of 0 or more returns the next matching line after it and stores that
    ''' line's index in PrevLineNumber. When nothing is left it returns an empty string with
    ''' PrevLineNumber 0.
    ''' </summary>
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        Dim LineCnt As Integer, PrevCnt As Integer

        If EXE_Mode Then On Error Resume Next
        If PrevLineNumber = -2 Then
            ' Reset all of the variables and arrays to the class's default settings
            mvarNumPropDefs = 0
            ReDim mvarPropDefString(10)
            ReDim mvarPropDefStatus(10)
            Exit Sub
        End If

        LineCnt = PrevLineNumber + 1
        If PrevLineNumber < 0 Then LineCnt = 1 ' There was nothing defined last time...Reset

        If LineCnt > mvarNumPropDefs Then
            PrevLineNumber = 0 ' Clear the listbox on the next pass
            DefinedString = ""
            Exit Sub
        End If

        PrevCnt = 0
        ' Lines are numbered from 1; slot 0 of both arrays is not used.
        For LineCnt = LineCnt To mvarNumPropDefs
            ' propDefinedAll matches every status.
            If (mvarPropDefStatus(LineCnt) = ReturnStatus) Or (ReturnStatus = GetPropertyStatusEnum.propDefinedAll) Then
                If PrevLineNumber < 0 Then
                    PrevCnt = PrevCnt + 1
                Else
                    If DefinitionOnly Then
                        DefinedString = mvarPropDefString(LineCnt)
                    Else
                        If mvarPropDefStatus(LineCnt) = GetPropertyStatusEnum.propUndefined Then
                            DefinedString = mvarPropDefString(LineCnt) & " = Undefined"
                        Else
                            DefinedString = mvarPropDefString(LineCnt) & " = Defined"
                        End If
                    End If
                    PrevLineNumber = LineCnt
                    Exit For
                End If
            ElseIf LineCnt = mvarNumPropDefs And PrevLineNumber >= 0 Then
                ' Found the last line
                PrevLineNumber = 0 ' Clear the listbox on the next pass
                DefinedString = ""
            End If
        Next LineCnt
        ' Only in count mode is PrevLineNumber still negative after the loop.
        If PrevLineNumber < 0 Then
            PrevLineNumber = PrevCnt
            DefinedString = ""
        End If
    End Sub
End Class
