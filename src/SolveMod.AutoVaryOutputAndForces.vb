Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Text

Partial Module SolveMod

    ''Writes one line of auto-vary valve results for the current cycle time to the valve's output file.
    ''@pre The transient output file exists for the current run
    ''@post One tab separated line is appended to the auto-vary output file of the valve
    ''@param JctIndex Index of the junction of the auto-vary valve
    ''@param ThisIsThePrimaryValve TRUE to calculate the forces, FALSE to write the force results saved by the primary valve
    Private Sub AutoVaryWriteOutput(ByVal JctIndex As Integer, ByVal ThisIsThePrimaryValve As Boolean)
        Dim ValvePipeIndex As Integer
        Dim SteadyFlowCFS As Single
        Dim i As Integer
        Dim OutputLine As New StringBuilder
        Dim CycleFrequency As Single
        Dim NumDigits As Integer
        Dim FlowValues(1) As Single
        NumDigits = 4
        Dim NumPoints As Long
        Dim MaxValue, MinValue, OutValue, StartTime, EndTime, FlowVolume, CycleVolume As Single
        Dim NumCycles As Integer
        Dim AvgMaxFlow, AvgMaxVelocity, OpenTime, AvgOpenVelocity, SteadyVelocity As Single
        Dim SupplyPipeIndex As Integer
        Dim OtherPipeIndex As Integer
        Dim ValveNum As Integer
        Dim IncludeMomentum, IncludeFriction As Boolean
        Dim StartStep, StopStep As Long
        Dim NumSteps As Integer
        Dim MaxForce, MaxForceTime As Single
        Dim StepNum As Long
        Dim ForceValues() As Single

        ''Find the number of this valve among the auto-vary valves
        For i = 1 To GlobalDeclarations.NumAutoVaryValves
            If JctIndex = GlobalDeclarations.AutoVaryValveJctIndex(i) Then
                ValveNum = i
                Exit For
            End If
        Next i

        ' The valve pipe is the junction's first pipe. The supply pipe is the first pipe of the
        ' first known-pressure junction.
        ValvePipeIndex = GlobalDeclarations.JctObj(JctIndex).PipeIndex(1)
        SupplyPipeIndex = GlobalDeclarations.JctPressureKnown(1).PipeIndex(1)

        ''Find the first other pipe
        For i = 1 To GlobalDeclarations.MaxPipeIndex
            If i = SupplyPipeIndex Then Continue For
            If i = ValvePipeIndex Then Continue For
            If GlobalDeclarations.PipeObj(i).JctIndexAtPipeEnd(2) <> 8 Then
                OtherPipeIndex = i
                Exit For
            End If
        Next i

        ''Cycle time and frequency
        OutputLine.Append(CommonNumbers.FormattedNumber(GlobalDeclarations.AutoVaryCurrentCycleTime_ms, GlobalDeclarations.AutoVaryCurrentCycleTime_ms, GlobalDeclarations.AutoVaryCurrentCycleTime_ms, NumDigits))
        ' Example: a 40 ms cycle gives 25 Hz.
        CycleFrequency = 1000 / GlobalDeclarations.AutoVaryCurrentCycleTime_ms
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(CycleFrequency, CycleFrequency, CycleFrequency, NumDigits))
        ' Two empty columns follow the frequency. The positions of all later columns depend on
        ' them.
        OutputLine.Append(vbTab)
        OutputLine.Append(vbTab)

        ''Steady flow through the valve
        SteadyFlowCFS = GlobalDeclarations.AutoVaryValveSteadyVolFlow * Units_Mod.Convert_To_CFS(GlobalDeclarations.AutoVaryValveSteadyVolFlowUnits)
        OutValue = SteadyFlowCFS * Units_Mod.Convert_From_CFS("gal/min")
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(OutValue, OutValue, OutValue, NumDigits))
        OutValue = SteadyFlowCFS * Units_Mod.Convert_From_CFS("liter/min")
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(OutValue, OutValue, OutValue, NumDigits))

        ' The transient output file must be open before the range and integrated reads below. If
        ' it cannot be opened, nothing is appended for this cycle time.
        GlobalDeclarations.TransOutFile.OpenFile(False, -1, False, False)
        If Not GlobalDeclarations.TransOutFile.FileIsOpen Then Exit Sub

        ''Find the start and end of the whole cycles to be evaluated
        StartTime = 0
        ' StartTime becomes the first whole multiple of the cycle period at or after the
        ' performance start time. The cycle period must be positive, because these loops advance
        ' only by it.
        Do Until StartTime >= GlobalDeclarations.AutoVaryValvePerformanceStartTime_sec
            StartTime = StartTime + GlobalDeclarations.AutoVaryCurrentCycleTime_ms / 1000
        Loop
        EndTime = StartTime
        ' EndTime first reaches the first multiple at or after the stop time. One period is then
        ' taken off, so only whole cycles that end before the stop time are evaluated.
        Do Until EndTime >= ComponentData.TransientControl.StopTimeSeconds
            EndTime = EndTime + GlobalDeclarations.AutoVaryCurrentCycleTime_ms / 1000
        Loop
        EndTime = EndTime - GlobalDeclarations.AutoVaryCurrentCycleTime_ms / 1000
        ' Example: a 50 ms cycle, a start of 0.12 s and a stop of 1.0 s give StartTime 0.15,
        ' EndTime 0.95 and 16 cycles. The times are built by repeated Single addition, so the
        ' quotient is not exactly whole before NearInteger.
        NumCycles = CommonNumbers.NearInteger((EndTime - StartTime) * 1000 / GlobalDeclarations.AutoVaryCurrentCycleTime_ms, True)
        If NumCycles < 1 Then
            GlobalDeclarations.TransOutFile.CloseFile(False)
            Exit Sub
        End If

        ''Average of the peak flows of each cycle
        AvgMaxFlow = 0
        For i = 1 To NumCycles
            ' Each window covers exactly one cycle, from StartTime + (i-1)T to StartTime + iT. The
            ' flow is read at the last section of the valve pipe.
            GlobalDeclarations.TransOutFile.GetRangePipeWHValues(GlobalDeclarations.transFilePipeEnum.transFilePipeVolFlowDown, GlobalDeclarations.PipeObj(ValvePipeIndex).Number, GlobalDeclarations.PipeObj(ValvePipeIndex).NSections, NumPoints, FlowValues, StartTime + (i - 1) * GlobalDeclarations.AutoVaryCurrentCycleTime_ms / 1000, StartTime + i * GlobalDeclarations.AutoVaryCurrentCycleTime_ms / 1000, -1, -1, "None", True, False, Nothing)
            ' The absolute peak of each cycle is summed, then averaged over NumCycles.
            CommonNumbers.Find_MaxMin_AbsoluteValues_In_Array(FlowValues, NumPoints, MaxValue, MinValue)
            AvgMaxFlow = AvgMaxFlow + MaxValue
        Next i
        AvgMaxFlow = AvgMaxFlow / NumCycles
        ' Flow in cfs divided by CdA in ft² gives a velocity in ft/s.
        AvgMaxVelocity = AvgMaxFlow / GlobalDeclarations.AutoVaryValveCdA_ft2
        OutValue = AvgMaxFlow * Units_Mod.Convert_From_CFS("gal/min")
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(OutValue, OutValue, OutValue, NumDigits))
        OutValue = AvgMaxFlow * Units_Mod.Convert_From_CFS("liter/min")
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(OutValue, OutValue, OutValue, NumDigits))

        ''Volume passed over the evaluated cycles
        FlowVolume = GlobalDeclarations.TransOutFile.GetSinglePipeTransWHValue(GlobalDeclarations.transFilePipeEnum.transFilePipeVolFlowDownIntegrated, GlobalDeclarations.PipeObj(ValvePipeIndex).Number, GlobalDeclarations.PipeObj(ValvePipeIndex).NSections, EndTime, -1, "None", True)
        FlowVolume = FlowVolume - GlobalDeclarations.TransOutFile.GetSinglePipeTransWHValue(GlobalDeclarations.transFilePipeEnum.transFilePipeVolFlowDownIntegrated, GlobalDeclarations.PipeObj(ValvePipeIndex).Number, GlobalDeclarations.PipeObj(ValvePipeIndex).NSections, StartTime, -1, "None", True)
        ' Example: 2 ft³ over 16 cycles lasting 0.8 s gives 0.125 ft³ per cycle. FlowVolume is
        ' then reused as the mean flow rate, 2.5 cfs.
        CycleVolume = FlowVolume / NumCycles
        FlowVolume = FlowVolume / (EndTime - StartTime)
        OutValue = FlowVolume * Units_Mod.Convert_From_CFS("gal/min")
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(OutValue, OutValue, OutValue, NumDigits))
        OutValue = FlowVolume * Units_Mod.Convert_From_CFS("liter/min")
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(OutValue, OutValue, OutValue, NumDigits))
        ' Mean flow over steady flow is a dimensionless ratio, as are the two velocity ratios
        ' below.
        OutValue = FlowVolume / (GlobalDeclarations.AutoVaryValveSteadyVolFlow * Units_Mod.Convert_To_CFS(GlobalDeclarations.AutoVaryValveSteadyVolFlowUnits))
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(OutValue, OutValue, OutValue, NumDigits))
        OutValue = CycleVolume * Units_Mod.Convert_From_Feet_Cubed("gal")
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(OutValue, OutValue, OutValue, NumDigits))
        OutValue = CycleVolume * Units_Mod.Convert_From_Feet_Cubed("liter")
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(OutValue, OutValue, OutValue, NumDigits))

        ''Velocities
        OutValue = AvgMaxVelocity
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(OutValue, OutValue, OutValue, NumDigits))
        OutValue = AvgMaxVelocity * Units_Mod.Convert_From_FPS("meters/sec")
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(OutValue, OutValue, OutValue, NumDigits))
        ' Example: a 50 ms cycle at a 40 % duty cycle is open 0.02 s per cycle. The open velocity
        ' spreads the cycle volume over that time only.
        OpenTime = GlobalDeclarations.AutoVaryCurrentCycleTime_ms / 1000 * GlobalDeclarations.AutoVaryValveDutyCycle_pct / 100
        AvgOpenVelocity = CycleVolume / OpenTime / GlobalDeclarations.AutoVaryValveCdA_ft2
        OutValue = AvgOpenVelocity
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(OutValue, OutValue, OutValue, NumDigits))
        OutValue = AvgOpenVelocity * Units_Mod.Convert_From_FPS("meters/sec")
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(OutValue, OutValue, OutValue, NumDigits))
        SteadyVelocity = GlobalDeclarations.AutoVaryValveSteadyVolFlow * Units_Mod.Convert_To_CFS(GlobalDeclarations.AutoVaryValveSteadyVolFlowUnits) / GlobalDeclarations.AutoVaryValveCdA_ft2
        ' Both velocities are divided by the steady velocity through the same CdA.
        OutValue = AvgMaxVelocity / SteadyVelocity
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(OutValue, OutValue, OutValue, NumDigits))
        OutValue = AvgOpenVelocity / SteadyVelocity
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(OutValue, OutValue, OutValue, NumDigits))

        ''Pressures at the end of the valve pipe
        MaxValue = GlobalDeclarations.PipeObj(ValvePipeIndex).HPTMaxStatPressAtEnd
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MaxValue, MaxValue, MaxValue, NumDigits))
        ' Each pressure is written twice, first as stored and then converted to kPa.
        MaxValue = Units_Mod.ConvertPressure(MaxValue, "", "kPa", -1)
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MaxValue, MaxValue, MaxValue, NumDigits))
        MinValue = GlobalDeclarations.PipeObj(ValvePipeIndex).HPTMinStatPressAtEnd
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MinValue, MinValue, MinValue, NumDigits))
        MinValue = Units_Mod.ConvertPressure(MinValue, "", "kPa", -1)
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MinValue, MinValue, MinValue, NumDigits))

        ''Max and min pressures in all pipes
        MaxValue = 0
        ' The minimum starts high so the first pipe replaces it. The maximum starts at 0, so it is
        ' never reported below 0.
        MinValue = 1.0E+10F
        For i = 1 To GlobalDeclarations.MaxPipeIndex
            If GlobalDeclarations.PipeObj(i).HPTMaxStatPress > MaxValue Then MaxValue = GlobalDeclarations.PipeObj(i).HPTMaxStatPress
            If GlobalDeclarations.PipeObj(i).HPTMinStatPress < MinValue Then MinValue = GlobalDeclarations.PipeObj(i).HPTMinStatPress
        Next i
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MaxValue, MaxValue, MaxValue, NumDigits))
        MaxValue = Units_Mod.ConvertPressure(MaxValue, "", "kPa", -1)
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MaxValue, MaxValue, MaxValue, NumDigits))
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MinValue, MinValue, MinValue, NumDigits))
        MinValue = Units_Mod.ConvertPressure(MinValue, "", "kPa", -1)
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MinValue, MinValue, MinValue, NumDigits))

        ''Vapor pressure
        OutValue = GlobalDeclarations.PipeObj(ValvePipeIndex).vp(1)
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(OutValue, OutValue, OutValue, NumDigits))
        OutValue = Units_Mod.ConvertPressure(GlobalDeclarations.PipeObj(ValvePipeIndex).vp(1), "", "kPa", -1)
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(OutValue, OutValue, OutValue, NumDigits))

        ''Pressures in the supply pipe
        MaxValue = GlobalDeclarations.PipeObj(SupplyPipeIndex).HPTMaxStatPress
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MaxValue, MaxValue, MaxValue, NumDigits))
        MaxValue = Units_Mod.ConvertPressure(MaxValue, "", "kPa", -1)
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MaxValue, MaxValue, MaxValue, NumDigits))
        MinValue = GlobalDeclarations.PipeObj(SupplyPipeIndex).HPTMinStatPress
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MinValue, MinValue, MinValue, NumDigits))
        MinValue = Units_Mod.ConvertPressure(MinValue, "", "kPa", -1)
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MinValue, MinValue, MinValue, NumDigits))

        ''Pressures in the other pipe
        MaxValue = GlobalDeclarations.PipeObj(OtherPipeIndex).HPTMaxStatPress
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MaxValue, MaxValue, MaxValue, NumDigits))
        MaxValue = Units_Mod.ConvertPressure(MaxValue, "", "kPa", -1)
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MaxValue, MaxValue, MaxValue, NumDigits))
        MinValue = GlobalDeclarations.PipeObj(OtherPipeIndex).HPTMinStatPress
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MinValue, MinValue, MinValue, NumDigits))
        MinValue = Units_Mod.ConvertPressure(MinValue, "", "kPa", -1)
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MinValue, MinValue, MinValue, NumDigits))

        ''Pressures at the end of the valve pipe
        MaxValue = GlobalDeclarations.PipeObj(ValvePipeIndex).HPTMaxStatPressAtEnd
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MaxValue, MaxValue, MaxValue, NumDigits))
        MaxValue = Units_Mod.ConvertPressure(MaxValue, "", "kPa", -1)
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MaxValue, MaxValue, MaxValue, NumDigits))
        MinValue = GlobalDeclarations.PipeObj(ValvePipeIndex).HPTMinStatPressAtEnd
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MinValue, MinValue, MinValue, NumDigits))
        MinValue = Units_Mod.ConvertPressure(MinValue, "", "kPa", -1)
        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MinValue, MinValue, MinValue, NumDigits))

        ''Maximum forces of the applied force sets
        If ForceSetManager.NumAppliedForceSets(True) > 0 Then
            ' Only the primary valve calculates forces and stores them per force set. Other valves
            ' copy the values stored by the last primary run, so the primary valve must be written
            ' first for each cycle time or the others repeat the previous cycle time's forces.
            If ThisIsThePrimaryValve Then
                IncludeMomentum = GlobalDeclarations.AutoVaryIncludeMomemtum
                IncludeFriction = GlobalDeclarations.AutoVaryIncludeFriction
                GlobalDeclarations.FormGlobalMesssage.ShowGenericMessage(GlobalDeclarations.RENVEVIAAppName, "Calculating forces to write output report file. This may take several minutes. Please wait.", False)
                ' This lets the message paint before the long force calculation blocks the
                ' interface.
                Application.DoEvents()
                StartStep = Output_Mod.GetNearestTimeStep(ComponentData.TransientControl.StartTimeSeconds, False)
                StopStep = Output_Mod.GetNearestTimeStep(ComponentData.TransientControl.StopTimeSeconds, False)
                ' Example: steps 0 to 1000 with a frequency of 10 give 101 force points.
                NumSteps = CommonNumbers.NearLong((StopStep - StartStep) / ComponentData.TransientControl.Frequency + 1, False)
                For i = 1 To ForceSetManager.NumberofForceSets
                    If ForceSetManager.ForceSet(i).Apply Then
                        ' The array runs from 0 to NumSteps. Only 1 to NumSteps are scanned below.
                        ReDim ForceValues(NumSteps)
                        ForceSetManager.CalcTransientForce(NumSteps, IncludeMomentum, IncludeFriction, i, ForceValues, ComponentData.TransientControl.StartTimeSeconds, ComponentData.TransientControl.StopTimeSeconds, False)
                        MaxForce = 0
                        MaxForceTime = 0
                        For StepNum = 1 To NumSteps
                            ' The peak is chosen by magnitude but keeps its sign. Strict
                            ' comparison keeps the earliest step on ties, and an all-zero series
                            ' reports 0 at time 0.
                            If Math.Abs(ForceValues(StepNum)) > Math.Abs(MaxForce) Then
                                MaxForce = ForceValues(StepNum)
                                MaxForceTime = (StepNum - 1) * ComponentData.TransientControl.Frequency * ComponentData.TransientControl.TimeStepSeconds + ComponentData.TransientControl.StartTimeSeconds
                            End If
                        Next StepNum
                        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MaxForce, MaxForce, MaxForce, NumDigits))
                        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MaxForceTime, MaxForceTime, MaxForceTime, NumDigits))
                        ForceSetManager.ForceSet(i).AutoVaryMaxForceCurrentRun = MaxForce
                        ForceSetManager.ForceSet(i).AutoVaryMaxForceCurrentRunTime = MaxForceTime
                        ' The overall maximum spans all cycle times of the auto-vary run. It also
                        ' records the cycle time that produced it.
                        If Math.Abs(MaxForce) > Math.Abs(ForceSetManager.ForceSet(i).AutoVaryMaxForceOverall) Then
                            ForceSetManager.ForceSet(i).AutoVaryMaxForceOverall = MaxForce
                            ForceSetManager.ForceSet(i).AutoVaryMaxForceOverallTime = MaxForceTime
                            ForceSetManager.ForceSet(i).AutoVaryMaxForceCycleTime = GlobalDeclarations.AutoVaryCurrentCycleTime_ms
                        End If
                    End If
                Next i
            Else
                For i = 1 To ForceSetManager.NumberofForceSets
                    If ForceSetManager.ForceSet(i).Apply Then
                        MaxForce = ForceSetManager.ForceSet(i).AutoVaryMaxForceCurrentRun
                        MaxForceTime = ForceSetManager.ForceSet(i).AutoVaryMaxForceCurrentRunTime
                        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MaxForce, MaxForce, MaxForce, NumDigits))
                        OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MaxForceTime, MaxForceTime, MaxForceTime, NumDigits))
                    End If
                Next i
            End If
        End If

        ''Max and min pressures of each pipe
        For i = 1 To GlobalDeclarations.MaxPipeIndex
            MaxValue = GlobalDeclarations.PipeObj(i).HPTMaxStatPress
            OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MaxValue, MaxValue, MaxValue, NumDigits))
            MaxValue = Units_Mod.ConvertPressure(MaxValue, "", "kPa", -1)
            OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MaxValue, MaxValue, MaxValue, NumDigits))
            MinValue = GlobalDeclarations.PipeObj(i).HPTMinStatPress
            OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MinValue, MinValue, MinValue, NumDigits))
            MinValue = Units_Mod.ConvertPressure(MinValue, "", "kPa", -1)
            OutputLine.Append(vbTab & CommonNumbers.FormattedNumber(MinValue, MinValue, MinValue, NumDigits))
        Next i

        ' The transient file is closed before the valve file is opened.
        GlobalDeclarations.TransOutFile.CloseFile(False)

        ' The valve file is opened in append mode and closed after one line, so each call adds
        ' exactly one line and no handle is held between cycle times.
        FileOpen(GlobalDeclarations.AutoVaryFileNum(ValveNum), GlobalDeclarations.AutoVaryFileNameFullPath(ValveNum), OpenMode.Append)
        PrintLine(GlobalDeclarations.AutoVaryFileNum(ValveNum), OutputLine.ToString())
        FileClose(GlobalDeclarations.AutoVaryFileNum(ValveNum))

    End Sub

    ''Checks whether output has been generated for the current scenario.
    ''@return TRUE or FALSE, depending on whether there is output for the current scenario
    ''@pre none
    ''@post none
    ''@date 04/08/2010
    ''@version 6.00

    Friend Function IsCurrentScenarioOutputDisplayed() As Boolean

        ' In multi-scenario display, output counts only if the current scenario is in the
        ' displayed list. Otherwise the single output flag decides.
        IsCurrentScenarioOutputDisplayed = False
        If ComponentData.OutputData.MultiScenDisplay = 1 Then
            For i As Integer = 1 To MSOutputNumScenarios
                If MSOutputScenarioIndex(i) = ComponentData.ScenarioMgr.CurrentNumber Then _
                    IsCurrentScenarioOutputDisplayed = True
            Next i
        Else
            If ComponentData.OutputData.IsThereOutput Then _
                IsCurrentScenarioOutputDisplayed = True
        End If

    End Function

    ''Reset the model state flags and any other miscellaneous states that have been changed.
    ''@remarks This subroutine is called when the model solution is unsuccessful or canceled by the
    ''user.  This will essentially restore the state of the model to the state it had once
    ''the user pressed the solve button.
    ''@pre none
    ''@post none
    ''@date 10/25/2011
    ''@version 7.00
    Friend Sub ResetModelToOnCancel()
        Dim LocalDescription As String
        Dim LocalCaption As String

        ' The status is cleared before it is set again. GraphicsChange makes the model be redrawn
        ' after the cancel.
        ClearModelStatus(True)
        GlobalDeclarations.GraphicsChange = True
        ' Error text is logged only when the debug flag asks for cancel details.
        If GlobalDeclarations.GeneralDebugFlag = GlobalDeclarations.gendebugEnum.gendebugInterCancel Then
            LocalDescription = "ClearModelStatus Error = " + Err.Description
            CommonFiles.WriteDebugLineToFile(LocalDescription, 0, "", 1, 0, False)
        End If
        SetModelStatus(False, False, True)
        If GlobalDeclarations.GeneralDebugFlag = GlobalDeclarations.gendebugEnum.gendebugInterCancel Then
            LocalCaption = "SetModelStatus Error = " + Err.Description
            CommonFiles.WriteDebugLineToFile(LocalCaption, 0, "", 1, 0, False)
        End If
    End Sub

	'' 
	''Retrieve the pipe HT results and create the strings needed to be output to the HTMainForm results screen.
	''@remarks This routine is basically the same as GetPipeResultARG.for.  The difference is that the values
	'' are trapped here to be displayed by the calling routine to the screen display fields.
	''@pre none
	''@post
	'' PipeParamValue(.)
	'' InletText(.)
	'' OutletText(.)
	''@param PipeIndex Address of the pipe to be queried
	''@param NumInsulations Address of Highest numbered index of insulations on this pipe
	''@param TAmb Address of temperature of surrounding ambient.  Also, String with type of units
	''@param InletText Address Array of Text output characters Total number of characters is 1 character for
	''                         TInsulation, wall temperature, TFluid.Total number of characters is 1 character for
	''                         vp, hp, BL_eta, InsulationConductivity, HeatTransferCoefficient, Resistance,
	''                         heat, QDot, mDot, ReynoldsNumber, dThermoDx + 2 characters for From and To node #s.
	''                         Total is NumInsulations * 3 + (numpipeparams +2) * 2 + 2.
	''@param OutletText Address Array of Text output characters
	''@param LocalTemperatureUnits the current temperature units for the display
	''@date 10/29/2011
	''@version 7.00
    Friend Sub GetPipeHTResultStrings(ByRef PipeIndex As Integer, ByRef NumInsulations As Integer, ByRef InletText As String(), ByRef OutletText As String(), ByRef TAmb As String, ByRef LocalTemperatureUnits As String, NumPipeParams As Integer, PipeParams() As Integer, PipeParamUnits() As String, ByRef PipeParamValue() As Double)

    End Sub

    Private Sub CalcAllForceOutputValues_DEAD()
    End Sub

	''This routine writes the force information of the current time step
	''@remarks This routine calculates the forces of each applied force set for the current time step
	'' and updates the max, min, average and RMS values of the force set.
	''@pre none
	''@post none
	''@param CurrentTimeStep The current time step being solved
	''@param CurrentTime The Current time (in seconds) in the transient
	''@date 10/29/2011
	''@version 7.00
	Friend Sub CalcForceOutputValuesForCurrentTimeStep(ByVal CurrentTimeStep As Long, ByVal CurrentTime As Single)

		Dim AllIncludes As Boolean
		Dim AllInclusive As Boolean
		Dim i, j As Integer
		Dim ForceString As String = ""
		Dim DebugThis As Boolean = False
		''Make sure there is at least one force set
		If ForceSetManager.NumberofForceSets = 0 Then Exit Sub
		''Cycle through all forces
		For i = 1 To ForceSetManager.NumberofForceSets
			If (ForceSetManager.ForceSet(i).Apply) Then
				' Details are logged only for the selected force set, and only when
				' WriteForceCalcDetails is 0.
				If GlobalDeclarations.WriteOutputForceSetNum = i And GlobalDeclarations.WriteForceCalcDetails = 0 Then
					DebugThis = True
				Else
					DebugThis = False
				End If
				' The array holds four contributions, 0 to 3. It is created anew for each force
				' set, so in the direct reaction method only element 3 is set and elements 0 to 2
				' stay zero.
				Dim LocalForce(3) As Single
				AllIncludes = True
				AllInclusive = True
				If ComponentData.TransientControl.UseDirectOverallReactionMethod Then
					LocalForce(3) = ForceSetManager.CalcTransientForceByAcceleration(i, ComponentData.TransientControl.TimeStepSeconds)
					ForceSetManager.SaveForceToSet(i, LocalForce(3))
				Else
					ForceSetManager.CalcTransientForce(1, AllIncludes, AllInclusive, i, LocalForce, CurrentTime, CurrentTimeStep, True)
				End If
				With ForceSetManager.ForceSet(i)
					If DebugThis Then ForceString = CurrentTime.ToString
					''Increment the number of force data points by 1
					If CurrentTimeStep = 0 Then
						.NumForcePoints = 1
					Else
						.NumForcePoints = .NumForcePoints + 1
					End If
					''Go through each of the four system forces that can contribute to the force set
					For j = 0 To 3
						''Find the max and min values
						If CurrentTimeStep = 0 Then
							.MaxForceIncludes(j) = LocalForce(j)
							.MaxForceTimeIncludes(j) = CurrentTime
							.MinForceIncludes(j) = LocalForce(j)
							.MinForceTimeIncludes(j) = CurrentTime
						Else
							If LocalForce(j) > .MaxForceIncludes(j) Then
								.MaxForceIncludes(j) = LocalForce(j)
								.MaxForceTimeIncludes(j) = CurrentTime
							End If
							If LocalForce(j) < .MinForceIncludes(j) Then
								.MinForceIncludes(j) = LocalForce(j)
								.MinForceTimeIncludes(j) = CurrentTime
							End If
						End If
						''Sum up the force for computing the average later
						If CurrentTimeStep = 0 Then
							' The average accumulates absolute values and the RMS accumulates
							' squares. Both become statistics only in FinalizeAllForceCalcs.
							.AvgForceIncludes(j) = System.Math.Abs(LocalForce(j))
							.RMSForceIncludes(j) = LocalForce(j) ^ 2
						Else
							.AvgForceIncludes(j) = .AvgForceIncludes(j) + System.Math.Abs(LocalForce(j))
							.RMSForceIncludes(j) = .RMSForceIncludes(j) + LocalForce(j) ^ 2
						End If

						''Loop through the design alerts of the force set and check the DA hit status of the force set.
						For k As Integer = 1 To .NumDesignAlerts
							ComponentData.DesignAlertMgr.DesignAlertSet(k).CheckDAHitStatusForceSets(.ForceSetID, LocalForce, CurrentTimeStep)
						Next

						' Each debug line holds the time followed by the four force contributions,
						' separated by commas.
						If DebugThis Then ForceString = ForceString + "," + LocalForce(j).ToString
					Next j

					If DebugThis Then
						CommonFiles.WriteDebugLineToFile(ForceString, 0, "", 1, 0, True)
					End If
				End With
			End If
		Next i

	End Sub


	''   This routine calculates statistics on the system forces
	Friend Sub FinalizeAllForceCalcs()

		For i As Integer = 1 To ForceSetManager.NumberofForceSets
			If ForceSetManager.ForceSet(i).Apply Then
				With ForceSetManager.ForceSet(i)
					' With no force points the sums are left undivided rather than divided by
					' zero.
					If .NumForcePoints > 0 Then
						'' The average and RMS values are taken over the number of force points
						For j As Integer = 0 To 3
							' Example: forces of 3 and -4 give an average of 3.5 and an RMS of
							' sqrt(12.5), about 3.54. Each call divides again, so this must run
							' exactly once after the last time step.
							.AvgForceIncludes(j) = .AvgForceIncludes(j) / .NumForcePoints
							.RMSForceIncludes(j) = CommonNumbers.Sqrt(.RMSForceIncludes(j) / .NumForcePoints)
						Next j
					End If
				End With
			End If
		Next i

	End Sub


End Module
