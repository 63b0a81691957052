' Reads a scenario's transient-control settings from the model input into a TransientControlStyle
' record that the caller passes by reference. The current scenario (index 0), or the indexed
' scenario held by ScenarioMgr, first sends its data to the file-read module with
' SendDataToReadMod; that call must come before any lookup. Each setting is then fetched by key
' through GetInputLine and parsed with the CommonNumbers converters. A key that is not found
' leaves the caller's existing field value in place, so the incoming record supplies the defaults.
' Along the way the routine works out start and stop times in seconds, forces Frequency to 1 when
' ScenarioTypeFlag is 1, and normalizes the cavitation model and PSI.
Option Strict Off
Option Explicit On

Partial Friend Class Scenario

    ''' <summary>
    ''' Scenario type code for this instance. BuildTransientControlData tests it for the value 1,
    ''' which overrides the Frequency read from the input. For another scenario it reads that
    ''' scenario's own flag through ScenarioMgr.
    ''' </summary>
    Friend ScenarioTypeFlag As Integer
#Region "Control Section Methods"

    ''' <summary>
    ''' Fills LocalTransientControlUDT field by field, with one GetInputLine lookup per key, in the
    ''' order the keys are listed. ScenarioIndex picks whose data is loaded and whose type flag is
    ''' checked, and it is not changed here. When GlobalDeclarations.EXE_Mode is set, On Error
    ''' Resume Next makes any runtime error, such as a failed conversion, move on to the next
    ''' statement, so the remaining keys are still read.
    ''' </summary>
    Private Sub BuildTransientControlData(ByRef ScenarioIndex As Integer, ByRef LocalTransientControlUDT As ComponentData.TransientControlStyle, ByRef ErrLocation As String)

        'Arguments: [ScenarioIndex] As Integer
        'Calls: SendDataToReadMod

        If GlobalDeclarations.EXE_Mode Then On Error Resume Next
        Dim Found As Integer, InputString As String
        Dim LineCnt As Integer = 0
        Found = 0
        ' ErrLocation starts empty and is then handed to every GetInputLine call below.
        ErrLocation = ""
        'Read the Transient Data
        If ScenarioIndex = 0 Then 'Current Scenario
            ' Index 0 means this instance: its own data is sent before any key is looked up.
            SendDataToReadMod(5)
        Else
            ' Any other index loads that scenario's data instead. The lookups below then read from
            ' it, not from this instance.
            ComponentData.ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(5)
        End If
        'Start Time
        ModelFileRead_Mod.GetInputLine("StartTime", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        ' Found > 0 means the key was present and InputString holds its text. Otherwise StartTime
        ' keeps whatever value the caller's record already had.
        If Found > 0 Then LocalTransientControlUDT.StartTime = CommonNumbers.CSingle(InputString, True, False)
        'Stop Time
        ModelFileRead_Mod.GetInputLine("StopTime", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.StopTime = CommonNumbers.CSingle(InputString, True, False)
        'Temporal Units
        ModelFileRead_Mod.GetInputLine("TimeUnits", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        ' The units text is stored exactly as read and is used only to scale the two times just
        ' below.
        If Found > 0 Then LocalTransientControlUDT.TimeUnits = InputString

        ' This runs after StartTime, StopTime and TimeUnits are all read, and it runs even when
        ' none of those keys was found, using the values already in the record. For example,
        ' StartTime 2 with units for which Convert_To_seconds returns 60 gives StartTimeSeconds
        ' 120.
        LocalTransientControlUDT.StartTimeSeconds = LocalTransientControlUDT.StartTime * Units_Mod.Convert_To_seconds(LocalTransientControlUDT.TimeUnits)
        LocalTransientControlUDT.StopTimeSeconds = LocalTransientControlUDT.StopTime * Units_Mod.Convert_To_seconds(LocalTransientControlUDT.TimeUnits)
        'Frequency
        ModelFileRead_Mod.GetInputLine("Frequency", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        ' The value read here can still be replaced by the step-test override that follows.
        If Found > 0 Then LocalTransientControlUDT.Frequency = CommonNumbers.CInteger(InputString, False)

        'Reset frequency for Step Test Scenarios
        If ScenarioIndex = 0 AndAlso ScenarioTypeFlag = 1 Then
            ' This check comes after the Frequency read, so a type flag of 1 wins over the file
            ' value. Index 0 checks this instance's flag, to match the data sent by
            ' SendDataToReadMod above.
            LocalTransientControlUDT.Frequency = 1
        ElseIf ScenarioIndex > 0 AndAlso ComponentData.ScenarioMgr.Scenario(ScenarioIndex).ScenarioTypeFlag = 1 Then
            ' For a nonzero index, the flag comes from the scenario that supplied the data, not
            ' from this instance.
            LocalTransientControlUDT.Frequency = 1
        End If

        'Total Time Steps
        ModelFileRead_Mod.GetInputLine("TotalSteps", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.TotalTimeSteps = CommonNumbers.CInteger(InputString, False)

        ModelFileRead_Mod.GetInputLine("ModelCavitation", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.CavitationModel = CommonNumbers.CInteger(InputString, False)

        ' The remap happens before Psi is read, so the default test below sees 1 in place of -1.
        If LocalTransientControlUDT.CavitationModel = -1 Then LocalTransientControlUDT.CavitationModel = 1 'Don't allow Legacy Transient runs.
        'PSI' only used for cavitation model.
        ModelFileRead_Mod.GetInputLine("Psi", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        ' A PSI found in the input is taken as given here; the range check below still applies to
        ' it.
        If Found > 0 Then
            LocalTransientControlUDT.PSI = CommonNumbers.CSingle(InputString, True, False)
        Else
            ' With no Psi key, the value 0.5 is used only for cavitation model 1. Any other model
            ' keeps the PSI already in the record.
            If LocalTransientControlUDT.CavitationModel = 1 Then
                LocalTransientControlUDT.PSI = 0.5
            End If
        End If
        ' Any PSI outside 0 to 1, whether read or carried over, becomes 0.5. For example, 1.2
        ' becomes 0.5, while 0 and 1 are kept.
        If LocalTransientControlUDT.PSI < 0 Or LocalTransientControlUDT.PSI > 1 Then
            LocalTransientControlUDT.PSI = 0.5
        End If


        ModelFileRead_Mod.GetInputLine("VoidFraction", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.VoidFraction = CommonNumbers.CSingle(InputString, True, False)

        ModelFileRead_Mod.GetInputLine("VoidFractionPressure", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.VoidFractionReferencePressure = CommonNumbers.CSingle(InputString, True, False)

        ModelFileRead_Mod.GetInputLine("VoidFractionPressureUnits", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.VoidFractionReferencePressureUnits = InputString
        ' The psia value is recomputed only when UnitsExist accepts the units string. Otherwise
        ' VoidReferencePressurePSIA keeps its earlier value, even if a new VoidFractionPressure
        ' was read.
        If CommonStrings.UnitsExist(LocalTransientControlUDT.VoidFractionReferencePressureUnits) Then
            LocalTransientControlUDT.VoidReferencePressurePSIA = Units_Mod.ConvertPressure(LocalTransientControlUDT.VoidFractionReferencePressure, LocalTransientControlUDT.VoidFractionReferencePressureUnits, "psia", -1)
        End If
        'Variable Resistance Method
        ModelFileRead_Mod.GetInputLine("VariableResistance", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.TransientFrictionModel = CommonNumbers.CInteger(InputString, False)
        'Separate threads for concurrent transient run and friction factor calculations
        ModelFileRead_Mod.GetInputLine("UseThreads", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then
            ' The flag is parsed as an integer, not with CBoolean like the later on/off keys.
            LocalTransientControlUDT.UseThreads = CommonNumbers.CInteger(InputString, False)
        End If
        ModelFileRead_Mod.GetInputLine("NumPipeCalcThreads", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        ' The two thread counts are read independently and are not checked against UseThreads
        ' here.
        If Found > 0 Then LocalTransientControlUDT.NumPipeCalcThreads = CommonNumbers.CInteger(InputString, False)
        ModelFileRead_Mod.GetInputLine("NumPipeTransientThreads", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.NumPipeTransientThreads = CommonNumbers.CInteger(InputString, False)

        ModelFileRead_Mod.GetInputLine("StopOnArtificialTransient", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.StopOnArtificialTransient = CommonNumbers.CInteger(InputString, False)

        ModelFileRead_Mod.GetInputLine("Criteria", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.ArtificialTransientCriteria = CommonNumbers.CSingle(InputString, True, False)

        ModelFileRead_Mod.GetInputLine("CriteriaMinFlow", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        ' The minimum-flow criterion and its units, read next, are stored as separate fields, and
        ' no unit conversion is applied to them here.
        If Found > 0 Then LocalTransientControlUDT.ArtificialTransientMinFlowCriteria = CommonNumbers.CSingle(InputString, True, False)

        ModelFileRead_Mod.GetInputLine("CriteriaMinFlowUnits", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.ArtificialTransientMinFlowCriteriaUnits = InputString
        ModelFileRead_Mod.GetInputLine("CavitationPressureType", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.CavitationPressureType = CommonNumbers.CInteger(InputString, False)
        'Air Valve Relaxation Factor
        ModelFileRead_Mod.GetInputLine("VacValveRelax", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.AirValveRelax = CommonNumbers.CSingle(InputString, True, False)
        'AirValveTol
        ModelFileRead_Mod.GetInputLine("VacValveTol", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.AirValveTol = CommonNumbers.CSingle(InputString, True, False)
        'AirValveMaxIter
        ModelFileRead_Mod.GetInputLine("VacValveMaxIter", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.AirValveMaxIter = CommonNumbers.CSingle(InputString, True, False)
        'Subatmospheric air valve flag
        ModelFileRead_Mod.GetInputLine("AllowSubAtmosphericVB", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        ' CBoolean turns this key's text into the on/off flag, and the same applies to the other
        ' Boolean keys below.
        If Found > 0 Then LocalTransientControlUDT.AllowSubAtmosphericAirValve = CommonNumbers.CBoolean(InputString)
        ModelFileRead_Mod.GetInputLine("PumpStartRelax", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.PumpStartRelax = CommonNumbers.CSingle(InputString, True, False)
        ModelFileRead_Mod.GetInputLine("PumpTripRelax", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.PumpTripRelax = CommonNumbers.CSingle(InputString, True, False)
        'Relief Valve Relaxation Factor (RelaxRelief)
        ModelFileRead_Mod.GetInputLine("ReliefValveRelax", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.ReliefValveRelax = CommonNumbers.CSingle(InputString, True, False)
        'ShowUpDownProfileValues
        ModelFileRead_Mod.GetInputLine("ShowUpDownProfileValues", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.ShowUpDownProfileValues = CommonNumbers.CBoolean(InputString)
        'NumPipeDecelPoints
        ModelFileRead_Mod.GetInputLine("NumDecelPoints", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.NumDecelPoints = CommonNumbers.CInteger(InputString, False)

        'AllowNegativeDP
        ModelFileRead_Mod.GetInputLine("AllowNegativeDP", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.AllowNegativeDP = CommonNumbers.CBoolean(InputString)
        ModelFileRead_Mod.GetInputLine("ShowForceComponentsCheckboxes", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.ShowForceComponentsCheckboxes = CommonNumbers.CBoolean(InputString)
        ModelFileRead_Mod.GetInputLine("UseDirectOverallReactionMethod", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.UseDirectOverallReactionMethod = CommonNumbers.CBoolean(InputString)

        ' Each checkpoint key below is optional on its own: a missing key leaves just that field
        ' as it was.
        ModelFileRead_Mod.GetInputLine("CheckpointWriteAtEndOfRun", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.CheckpointWriteAtEndOfRun = CommonNumbers.CBoolean(InputString)
        ModelFileRead_Mod.GetInputLine("CheckpointOnErrorFileLimit", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.CheckpointOnErrorFileLimit = CommonNumbers.CInteger(InputString, False)

        ModelFileRead_Mod.GetInputLine("CheckpointCreateAtTime", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.CheckpointCreateAtTimeOpt = CommonNumbers.CInteger(InputString, False)
        ModelFileRead_Mod.GetInputLine("CheckpointSpecifiedTime", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        ' This is parsed as a Double. Its units text is stored raw, with no conversion to seconds,
        ' unlike StartTime and StopTime.
        If Found > 0 Then LocalTransientControlUDT.CheckpointSpecifiedTime = CommonNumbers.CDouble(InputString, False, False)
        ModelFileRead_Mod.GetInputLine("CheckpointSpecifiedTimeUnits", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.CheckpointSpecifiedTimeUnits = InputString


        ' Each checkpoint trigger comes as an option code followed by its own count or interval.
        ' This routine reads both without checking one against the other.
        ModelFileRead_Mod.GetInputLine("CheckpointCreateAtStep", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.CheckpointCreateAtStepOpt = CommonNumbers.CInteger(InputString, False)
        ModelFileRead_Mod.GetInputLine("CheckpointSpecifiedStep", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.CheckpointSpecifiedStep = CommonNumbers.CInteger(InputString, False)
        ModelFileRead_Mod.GetInputLine("CheckpointCreateAtPeriodicStep", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.CheckpointCreateAtPeriodicStepOpt = CommonNumbers.CInteger(InputString, False)
        ModelFileRead_Mod.GetInputLine("CheckpointSpecifiedStepInterval", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.CheckpointSpecifiedStepInterval = CommonNumbers.CInteger(InputString, False)
        ModelFileRead_Mod.GetInputLine("CheckpointCreateForFinalSteps", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        If Found > 0 Then LocalTransientControlUDT.CheckpointCreateForFinalStepsOpt = CommonNumbers.CInteger(InputString, False)
        ModelFileRead_Mod.GetInputLine("CheckpointSpecifiedFinalStepCount", Found, InputString, ErrLocation)
        If Found = 0 And LineCnt Then Exit Sub
        ' This is the last key read, so the record is complete once the lookup finishes.
        If Found > 0 Then LocalTransientControlUDT.CheckpointSpecifiedFinalStepCount = CommonNumbers.CInteger(InputString, False)

        If Not LineCnt Then ErrLocation = ""

    End Sub
#End Region 'Control Section Methods
End Class
