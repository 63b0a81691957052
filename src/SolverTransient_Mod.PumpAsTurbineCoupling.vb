Option Strict Off
Option Explicit On

Partial Module SolverTransient_Mod
#Region "running pump as a turbine"
    Private Sub PumpAsTurbineCalcCoupled(ByRef jct As Integer, ByRef CurrentTime As Single)

        'call when the pump is turning and the turbine is transferring power back to the motor
        'use flow and speed to compute power generated
        'if the power is positive then things are fine
        'if the power is negative, then pull the data back to assume that the speed is near 0 but positive
        'compute the flow with that assumtion
        'then just adjust the power to be zero and keep going with the flow already computed
        'but simulate a clutch - meaning: go ahead and update the flow to match the speed, but mark the speed
        'as the old speed to make it appear that the pump is trying to decelerate
        'when the control valve closes, the tank outflow will ramp to zero and then the pump will stop
        'then this routine will be called again but will operate independently

        Dim spd As Single
        Dim newPumpFlow As Double
        Dim UpstreamNegativeC_JT As Double, UpstreamPositiveC_JT As Double, DnstrmNegativeC_JT As Double, DnstrmPositiveC_JT As Double
        Dim CurrentUpstreamPipeID_JT As Integer, CurrentDownstreamPipeID_JT As Integer
        Dim CurrentUpstreamPipeSmpID_JT As Long, CurrentDownstreamPipeSmpID_JT As Long

        Call GetConnectingPipeSectionNums(jct, CurrentUpstreamPipeID_JT, CurrentUpstreamPipeSmpID_JT, CurrentDownstreamPipeID_JT, CurrentDownstreamPipeSmpID_JT)
        Call GetCharacteristicConstants(CurrentUpstreamPipeID_JT, CurrentUpstreamPipeSmpID_JT, CurrentDownstreamPipeID_JT, CurrentDownstreamPipeSmpID_JT, _
           UpstreamNegativeC_JT, UpstreamPositiveC_JT, DnstrmNegativeC_JT, DnstrmPositiveC_JT)

        'first compute the current to the pump
        'this is the flow that will translate across the junction
        Dim pmp As Pump = GlobalDeclarations.JctObj(jct).JPump
        ' Speed is taken from the control parameter at the current time, with SteadySpeed passed
        ' in.
        spd = CSng(GetControlParameterValue(jct, CurrentTime, pmp.SteadySpeed, -1, -1, False, False, False, 1, 0.0F))
        newPumpFlow = PumpAsTurbineFlowCalcKnownSpeed(jct, UpstreamNegativeC_JT, UpstreamPositiveC_JT, DnstrmNegativeC_JT, DnstrmPositiveC_JT, spd, CurrentTime)
        ' Junction data is updated only when the flow exceeds the threshold from
        ' GetSpecialOutputFlags. The DGCM model passes True in the final argument.
        If newPumpFlow > Common_Mod.GetSpecialOutputFlags(0, True) And Not (ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM) Then
            Call UpdateData_KnownFlow(jct, newPumpFlow, False, 0, 0.0F, False, False)
        ElseIf newPumpFlow > Common_Mod.GetSpecialOutputFlags(0, True) And ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
            Call UpdateData_KnownFlow(jct, newPumpFlow, False, 0, 0.0F, False, True)
        End If
        ' LastPumpFlow is stored with the opposite sign to the turbine flow.
        GlobalDeclarations.JctObj(jct).JPump.LastPumpFlow = -newPumpFlow

        pmp = Nothing

    End Sub
    Private Sub PumpAsTurbineCalcDecoupled(ByRef jct As Integer, ByRef CurrentTime As Single)

        'call when the pump speed has crossed over 0.0 and is now attempting to run as a turbine
        'but not enough energy is knocking down the tank 
        'need to iterate to compute speed and flow with no rotor att - no power at the motor
        'the shaft will accelerte if the power generated is positive
        'the shaft wlil decelerate if it is negative
        'but at some point the negative power generated no longer tries to turn the rotor but it
        'simply runs it at 0.0 speed and takes what it can from the non-rotating flow

        Dim CurrentUpstreamPipeID_JT As Integer, CurrentDownstreamPipeID_JT As Integer
        Dim CurrentUpstreamPipeSmpID_JT As Long, CurrentDownstreamPipeSmpID_JT As Long
        Call GetConnectingPipeSectionNums(jct, CurrentUpstreamPipeID_JT, CurrentUpstreamPipeSmpID_JT, CurrentDownstreamPipeID_JT, CurrentDownstreamPipeSmpID_JT)
        Dim UpstreamNegativeC_JT As Double, UpstreamPositiveC_JT As Double, DnstrmNegativeC_JT As Double, DnstrmPositiveC_JT As Double
        Call GetCharacteristicConstants(CurrentUpstreamPipeID_JT, CurrentUpstreamPipeSmpID_JT, CurrentDownstreamPipeID_JT, CurrentDownstreamPipeSmpID_JT, _
           UpstreamNegativeC_JT, UpstreamPositiveC_JT, DnstrmNegativeC_JT, DnstrmPositiveC_JT)

        Dim NewSpeed_JT As Double
        Dim UpdatedSpeed_JT As Double
        Dim TotalMoments_JT As Double
        Dim CalcturbinTotMoments_JT As Double
        Dim ReferenceChange_JT As Double 'the roted, datum based shaft moments
        Dim Torque_JT As Double 'actual torque applied to the rotor
        Dim Power_JT As Double
        Dim SpeedError_JT As Double
        'the next values are for the Pegasus Iterative Technique but will be used
        'for the numerical newton method
        Dim ErrorTol As Double = 0.0001
        Dim LowerBound As Double = 0.0
        Dim MinimumY As Double
        Dim bUpperBound As Boolean = False
        Dim UpperBound As Double
        Dim Denominator As Double
        Dim LastX As Double 'first N-method
        Dim LastY As Double 'first P-method
        Dim AlphaOfX As Double
        Dim ErrorFixForFirstLoop As Double = 0.00001
        Dim IterationCounter As Integer
        Dim bConverged As Boolean = False
        Dim bDoneFirstLoop As Boolean = False
        Dim MaxIts_PAT As Integer = 1000
        AlphaOfX = 1.0
        Dim newPumpFlow As Double

        'establish the starting guess based on a prior speed and torque
        'compute hydraulic torque based on power and speed only
        'use friction and hydraulic moments to add to rotor
        Dim pmp As Pump = GlobalDeclarations.JctObj(jct).JPump

        If pmp.LastTurbineSpeed = 0.0 Then
            'shouldn't be at the point of no speed
            Torque_JT = 0.0
        Else
            ' Torque comes from the stored power divided by speed times WR. At zero speed this is
            ' skipped, which both avoids a division by zero and starts the shaft with no applied
            ' torque.
            Torque_JT = pmp.LastTurbinePower / (pmp.LastTurbineSpeed * pmp.WR)
        End If

        'both moment sums are in solver units of ft-pounds
        ReferenceChange_JT = Torque_JT

        'estimate speed based on what speed is
        NewSpeed_JT = pmp.LastTurbineSpeed + ReferenceChange_JT * (DeltaTime * 32.17404 / (pmp.WR * pmp.InertiaSolver))

        ' A decoupled shaft is never allowed to run backward, so a negative speed estimate is
        ' clamped to zero before iterating.
        If NewSpeed_JT < 0.0 Then NewSpeed_JT = 0.0

        'iterate on the next speed until everything balances
        For IterationCounter = 0 To MaxIts_PAT
            'update flow based on this speed
            'use guessed / estimated speed to derive flow
            newPumpFlow = PumpAsTurbineFlowCalcKnownSpeed(jct, UpstreamNegativeC_JT, UpstreamPositiveC_JT, DnstrmNegativeC_JT, DnstrmPositiveC_JT, NewSpeed_JT, CurrentTime)

            'power t = torque t * omega t = torque t * speed * WR
            If NewSpeed_JT > 0.0 Then
                ' Power is computed for one pump, with the flow divided by NumberParallelPumps.
                Power_JT = pmp.CalcPowerSolverUnits(pmp.CurrentConfig, newPumpFlow / pmp.NumberParallelPumps, True, NewSpeed_JT, False) 'this turbine power is HPs
                'convert back to ft-lb
                CalcturbinTotMoments_JT = Power_JT / (NewSpeed_JT * pmp.WR)
            Else
                ' At zero speed the shaft is not driven, so no power or moment is counted.
                Power_JT = 0.0
                CalcturbinTotMoments_JT = 0.0
            End If

            TotalMoments_JT = CalcturbinTotMoments_JT

            'include both torques, averaged over the time step
            UpdatedSpeed_JT = pmp.LastTurbineSpeed + (TotalMoments_JT + ReferenceChange_JT) * (DeltaTime * 32.17404 / (2.0 * pmp.WR * pmp.InertiaSolver))

            'found error
            SpeedError_JT = NewSpeed_JT - UpdatedSpeed_JT
            'test if updated value is close enough
            If Math.Abs(SpeedError_JT) < ErrorTol OrElse (NewSpeed_JT = 0.0 AndAlso SpeedError_JT > 0.0) Then
                bConverged = True
                Exit For
            End If
            'determine new boundries
            'found a negative error (too small) so set as a new lower bound
            If SpeedError_JT < 0.0 Then
                'set the lowerbound
                'only set the lower bound if it is the largest negative error
                'do not set the lower bound to a smaller negative number
                If NewSpeed_JT > LowerBound Then LowerBound = NewSpeed_JT
            Else 'found a positive error (too big) which will be an upper bound
                ' MinimumY keeps the smallest guess that gave a positive error, so the bracket
                ' only narrows.
                If (bUpperBound And (NewSpeed_JT < MinimumY)) Or (Not bUpperBound) Then
                    MinimumY = NewSpeed_JT
                    'set this to true.  From now on you will
                    'always have an upper bound
                    bUpperBound = True
                End If
            End If
            ' Passes alternate: one pass stores the point and nudges the speed by
            ' ErrorFixForFirstLoop, and the next takes a secant step through the stored and
            ' current points. Then the cycle repeats.
            If bDoneFirstLoop Then
                Denominator = (LastY - SpeedError_JT) / (LastX - NewSpeed_JT)
                'next guess is the present one - the current error divided by the denominator
                UpperBound = NewSpeed_JT - AlphaOfX * SpeedError_JT / Denominator
                If bUpperBound Then
                    'check if the upperbound is in range
                    If (UpperBound < LowerBound) Or (UpperBound > MinimumY) Then
                        'reset upperbound to the average
                        UpperBound = (LowerBound + MinimumY) / 2.0
                    End If
                End If
                bDoneFirstLoop = False
            Else
                LastY = SpeedError_JT
                LastX = NewSpeed_JT
                'next guess is the present one plus a small error fix
                UpperBound = NewSpeed_JT + ErrorFixForFirstLoop
                bDoneFirstLoop = True
            End If
            NewSpeed_JT = UpperBound
        Next IterationCounter

        pmp = Nothing

        ' On failure only the solver error is set. The stored turbine state and junction data keep
        ' their previous values.
        If Not bConverged Then
            'bad iteration solution
            TransientSolverError = SolverErrorEnum.PUMP_INERTIA_ERROR
        Else

            'save the speed 
            With GlobalDeclarations.JctObj(jct).JPump
                .LastTurbineFlow = newPumpFlow
                .LastTurbineSpeed = NewSpeed_JT
                .LastTurbinePower = Power_JT
                ' The pressure difference across the pump comes from the characteristic constants,
                ' the junction hydro term and the flow.
                .LastDP = (UpstreamPositiveC_JT - UpstreamNegativeC_JT + DP_JctHydro(jct)) + ((DnstrmPositiveC_JT + DnstrmNegativeC_JT) * newPumpFlow)
                .LastOmega = NewSpeed_JT * .WR
                .LastPower = CSng(Power_JT)
            End With

            'don't forget that the data is still active with the old flow - so, update the data
            'to match the newPumpFlow because the speed now matches the flow
            Call UpdateData_KnownFlow(jct, newPumpFlow, False, 0, 0.0F, False, True)

        End If

    End Sub
    Private Function isStillCoupled(ByRef jct As Integer, ByRef CurrentTime As Single) As Boolean

        'Call this when the pump was coupled at the last step and the turbine was generating power at the motor
        'if the power is still positive then things are fine
        'if the power is negative, then pull the data back to assume that the speed is near 0 but positive
        'compute the flow with that assumption
        'then just adjust the power to be zero and keep going with the flow already computed
        'but simulate a clutch - meaning:  stop the coupling between the flow and speed and let the shaft speed
        ' drop to zero because of the friction
        'as the friction turns to zero, the shaft speed will go to zero and the flow and the control valve will remain in the same position

        isStillCoupled = True

        Dim flowCurrToPmp As Double, omegaCurrRPMSI As Double, curTurbinePower As Double

        Dim pmp As Pump = GlobalDeclarations.JctObj(jct).JPump

        ' The decision uses the flow and speed saved at the last step, not a new solution.
        flowCurrToPmp = pmp.LastTurbineFlow
        omegaCurrRPMSI = pmp.LastTurbineSpeed

        ' With no positive speed, power is not computed. curTurbinePower stays zero and the pump
        ' counts as decoupled.
        If omegaCurrRPMSI > 0.0 Then
            curTurbinePower = pmp.CalcPowerSolverUnits(pmp.CurrentConfig, flowCurrToPmp / pmp.NumberParallelPumps, True, omegaCurrRPMSI, False) 'this turbine power is HPs
        Else
            isStillCoupled = False
        End If

        ' Power of exactly zero also decouples.
        If curTurbinePower <= 0.0 Then
            isStillCoupled = False
        End If

        If isStillCoupled Then
            ' Stored power is refreshed only while still coupled.
            pmp.LastTurbinePower = curTurbinePower
            pmp.LastPower = CSng(curTurbinePower)
        ElseIf Not isStillCoupled Then

            GlobalDeclarations.JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "decoupled from generator"), CurrentTime)

            ' The counter is raised first, so the new warning goes into the last element of the
            ' resized array.
            GlobalDeclarations.NumStoredWarnings += 1
            ReDim Preserve GlobalDeclarations.StoredWarnings(GlobalDeclarations.NumStoredWarnings)

            With GlobalDeclarations.StoredWarnings(GlobalDeclarations.NumStoredWarnings)
                .WarningLevel = Output_Mod.warninglevelEnum.warninglevelCaution
                .LangGroup = GlobalDeclarations.LangGroupEnum.langgroupJCT_STATUS
                .MsgString = "Pump As Turbine " & GlobalDeclarations.JctObj(jct).NumberAndName(False, 1, True) & " decoupled from its generator" & " at time " & CurrentTime & " seconds because the power dropped to zero"
                .ObjType = ComponentData.objtypesEnum.objtypeJct
                .ObjIndex = jct
            End With

        End If

        pmp = Nothing

    End Function
#End Region

End Module
