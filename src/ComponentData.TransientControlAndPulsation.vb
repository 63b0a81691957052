' Holds the settings records that the ComponentData module keeps for a transient simulation, for
' pulsation frequency analysis, for model defaults and for workspace display. The transient and
' pulsation records each turn a parameter ID into a multi-line, readable summary string built from
' their current fields. Each of those two records also has a CopyMeFrom that copies another
' instance field by field. The pulsation record owns a DataTable of per-frequency results whose
' columns are created on first use and whose rows are emptied on later use, so InitializeDataTable
' must run before rows are added or a copy is made. The defaults record needs Initialize to
' allocate its array and list before either is used.
Imports System.Collections.Generic
Imports System.Data
Imports System.Math
Imports System.Runtime.InteropServices
Imports DevExpress.XtraEditors
Imports ImpControls
Imports FileIOLibrary
Imports ImpClases

Partial Module ComponentData


#Region "Scenario Parameters Class"

    ''' <summary>
    ''' Holds ALL the transient control properites (those properties required to control an Impulse simulation).
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Structure TransientControlStyle
        ''' <summary>
        ''' IDs for the summary groups of transient settings. Values start at 1, and
        ''' GetTransientControlParameterValue chooses its text by these values.
        ''' </summary>
        Friend Enum TransientControlParameterID
            TransCtrlAnalysisType = 1
            TransCtrlIDTimeDuration = 2
            TransCtrlIDFiniteTankSettings = 3
            TransCtrlIDCavitationSettings = 4
            TransCtrlIDArtificialTransientSettings = 5
            TransCtrlIDVariableResistance = 6
            TransCtrlIDThreading = 7
            TransCtrlIDAdvanced = 8
            TransCtrlIDCheckpoint = 9
        End Enum

        ''' <summary>
        ''' Builds a display string for one settings group from this structure's current fields,
        ''' joining lines with vbNewLine. iScenario only matters for the time-duration group: a
        ''' value above 0 takes the time step from that scenario's sectioning properties instead of
        ''' the local TimeStep. An ID with no matching Case, such as TransCtrlAnalysisType, leaves
        ''' the result as Nothing.
        ''' </summary>
        Friend Function GetTransientControlParameterValue(ByVal TransCtrlID As TransientControlParameterID, Optional ByVal iScenario As Integer = 0) As Object
            Dim ParameterValue As Object
            Select Case TransCtrlID
                Case TransientControlParameterID.TransCtrlIDTimeDuration

                    Dim strTimeDurVal As String
                    ' Time values are printed only when TimeUnits passes CommonStrings.UnitsExist.
                    ' Otherwise all four lines read Undefined, including Total Time Steps, even
                    ' though that value has no unit.
                    If CommonStrings.UnitsExist(TimeUnits) Then
                        strTimeDurVal = strTimeDurVal & "Start Time = " & StartTime & " " & TimeUnits
                        strTimeDurVal = strTimeDurVal & vbNewLine & "Stop Time = " & StopTime & " " & TimeUnits
                        ' For a scenario, the sectioning value is appended as returned, with no
                        ' unit added here. Otherwise the local value and its unit follow, e.g.
                        ' TimeStep 0.001 with TimeStepUnits "sec" gives "Time Step = 0.001 sec".
                        strTimeDurVal = strTimeDurVal & vbNewLine & "Time Step = " &
                                        If(iScenario > 0, ' For Scenarios use the Scenario Sectioning time step
                                    ScenarioMgr.Scenario(iScenario).GetScenarioSectioningProps.GetSectioningParameterValue(SectioningProperties.SectioningParameterID.SectioningIDTimeStep, -1), ' Use the local TimeStep value
                                    TimeStep & " " & TimeStepUnits)
                        ' TotalTimeSteps is printed as stored and is not recomputed from the start
                        ' time, stop time and time step.
                        strTimeDurVal = strTimeDurVal & vbNewLine & "Total Time Steps = " & TotalTimeSteps
                    Else
                        strTimeDurVal = strTimeDurVal & "Start Time = Undefined"
                        strTimeDurVal = strTimeDurVal & vbNewLine & "Stop Time = Undefined"
                        strTimeDurVal = strTimeDurVal & vbNewLine & "Time Step = Undefined"
                        strTimeDurVal = strTimeDurVal & vbNewLine & "Total Time Steps = Undefined"
                    End If
                    ParameterValue = strTimeDurVal
                Case TransientControlParameterID.TransCtrlIDFiniteTankSettings
                    Dim strTankVal As String
                    ' DifferenceMethod 0 yields a single line with no tolerances shown. Any other
                    ' value lists the four iteration settings, and a value of 0 or less prints as
                    ' Undefined, e.g. RelativeTolerance 0 gives "Relative = Undefined".
                    If DifferenceMethod = 0 Then
                        ParameterValue = "Forward Difference"
                    Else
                        strTankVal = strTankVal & "Relative = " & If(RelativeTolerance > 0, RelativeTolerance, "Undefined")
                        strTankVal = strTankVal & vbNewLine & "Absolute = "
                        ' The absolute tolerance is tested by its unit string rather than its
                        ' value, so a zero tolerance with a recognised unit is still printed as a
                        ' number.
                        If CommonStrings.UnitsExist(AbsoluteToleranceUnits) Then
                            strTankVal = strTankVal & AbsoluteTolerance & " " & AbsoluteToleranceUnits
                        Else
                            strTankVal = strTankVal & "Undefined"
                        End If
                        strTankVal = strTankVal & vbNewLine & "Relaxation = " & If(Relaxation > 0, Relaxation, "Undefined")
                        strTankVal = strTankVal & vbNewLine & "Maximum = " & If(MaxIterations > 0, MaxIterations, "Undefined")
                        ParameterValue = strTankVal
                    End If

                Case TransientControlParameterID.TransCtrlIDCavitationSettings
                    ' Only models 0, 1 and 2 have cases; any other value leaves ParameterValue as
                    ' Nothing. Model 2 adds the void fraction and its reference pressure to the
                    ' Psi line that model 1 shows.
                    If CavitationModel = 0 Then
                        ParameterValue = "Not Modeled"
                    ElseIf CavitationModel = 1 Then
                        ParameterValue = "Discrete Vapor Cavity Model" & vbNewLine & "Psi = " & PSI
                    ElseIf CavitationModel = 2 Then
                        Dim strGasCavVal As String
                        strGasCavVal = "Discrete Gas Cavity Model" & vbNewLine & "Psi = " & PSI
                        strGasCavVal = strGasCavVal & vbNewLine & "Initial Void Fraction = " & VoidFraction
                        ' The reference pressure is shown in its user unit; the
                        ' VoidReferencePressurePSIA value copied in CopyMeFrom does not appear in
                        ' this text.
                        strGasCavVal = strGasCavVal & vbNewLine & "Void Fraction Reference Pressure = " & VoidFractionReferencePressure & " " & VoidFractionReferencePressureUnits
                        ParameterValue = strGasCavVal
                    End If
                Case TransientControlParameterID.TransCtrlIDArtificialTransientSettings
                    Dim strArtTranVal As String
                    ' All three lines are always written with no Undefined check. The criteria is
                    ' shown as a percent, and the minimum flow is shown with its own unit string.
                    strArtTranVal = "Stop Run if Artificial Transient is Detected = " & If(StopOnArtificialTransient, "Yes", "No")
                    strArtTranVal = strArtTranVal & vbNewLine & "Criteria = " & ArtificialTransientCriteria & "%"
                    strArtTranVal = strArtTranVal & vbNewLine & "Ignore Flows Less Than " & ArtificialTransientMinFlowCriteria & " " & ArtificialTransientMinFlowCriteriaUnits
                    ParameterValue = strArtTranVal

                Case TransientControlParameterID.TransCtrlIDVariableResistance
                    ' A TransientFrictionModel outside the three tested members leaves the result
                    ' as Nothing.
                    If TransientFrictionModel = transientFrictionModelEnum.FixedSteady Then
                        ParameterValue = "Constant"
                    ElseIf TransientFrictionModel = transientFrictionModelEnum.TV_Simple Then
                        ParameterValue = "Time Varying - Simple"
                    ElseIf TransientFrictionModel = transientFrictionModelEnum.TV_Brunone Then
                        ParameterValue = "Time Varying - Advanced - Unsteady Brunone"
                    End If

                Case TransientControlParameterID.TransCtrlIDThreading
                    ' Only the UseThreads flag is shown. The thread counts NumPipeCalcThreads and
                    ' NumPipeTransientThreads are not part of this summary.
                    ParameterValue = If(UseThreads, "Automatic", "None")
                Case TransientControlParameterID.TransCtrlIDAdvanced
                    Dim strAdvance As String
                    ' In the relaxation, tolerance and iteration fields, a stored -1 prints as
                    ' "Default" and any other number prints as is. NumDecelPoints has no such
                    ' sentinel and is always printed as a number.
                    strAdvance = "Vaccum Breaker Valve Relaxation = " & If(AirValveRelax = -1, "Default", AirValveRelax)
                    strAdvance = strAdvance & vbNewLine & "Vaccum Breaker Valve Relative Tolerance = " & If(AirValveTol = -1, "Default", AirValveTol)
                    strAdvance = strAdvance & vbNewLine & "Vaccum Breaker Valve Max. Iterations = " & If(AirValveMaxIter = -1, "Default", AirValveMaxIter)
                    strAdvance = strAdvance & vbNewLine & "Vaccum Breaker Valve Allow Sub-Atmospheric = " & If(AllowSubAtmosphericAirValve, "Yes", "No")
                    strAdvance = strAdvance & vbNewLine & "Pump Startup Relaxation = " & If(PumpStartRelax = -1, "Default", PumpStartRelax)
                    strAdvance = strAdvance & vbNewLine & "Pump Trip Relaxation = " & If(PumpTripRelax = -1, "Default", PumpTripRelax)
                    strAdvance = strAdvance & vbNewLine & "Allow Negative dP = " & If(AllowNegativeDP, "Yes", "No")
                    strAdvance = strAdvance & vbNewLine & "Relief Valve Relaxation = " & If(ReliefValveRelax = -1, "Default", ReliefValveRelax)
                    strAdvance = strAdvance & vbNewLine & "Check Valve Number of Deceleration Points = " & NumDecelPoints
                    ' Any CavitationPressureType other than StaticType is labelled Stagnation.
                    strAdvance = strAdvance & vbNewLine & "Cavitation Pressure Type = " & If(CavitationPressureType = StagStaticTypeEnum.StaticType, "Static", "Stagnation")
                    strAdvance = strAdvance & vbNewLine & "Cavitation Show Up/Downstream Profile = " & If(ShowUpDownProfileValues, "Yes", "No")
                    strAdvance = strAdvance & vbNewLine & "Allow Force Component Selection = " & If(ShowForceComponentsCheckboxes, "Yes", "No")
                    strAdvance = strAdvance & vbNewLine & "Use Direct Overall Reaction Method = " & If(UseDirectOverallReactionMethod, "Yes", "No")
                    ParameterValue = strAdvance
                Case TransientControlParameterID.TransCtrlIDCheckpoint
                    Dim strCheckpoint As String
                    strCheckpoint = "Write checkpoint at end of run = " & If(CheckpointWriteAtEndOfRun, "Yes", "No")
                    ' The error file limit is printed through ToString with no Undefined check, so
                    ' 0 prints as "0".
                    strCheckpoint = strCheckpoint & vbNewLine & "Maximum checkpoint files to write on error = " & CheckpointOnErrorFileLimit.ToString

                    Dim strLine As String
                    ' Each of the four checkpoint triggers prints the prefix that Text returns for
                    ' its option. When the option is not Never, the trigger's value follows (time
                    ' with unit, step, interval or final step count); when it is Never, a sentence
                    ' with no value is printed instead.
                    If CheckpointCreateAtTimeOpt <> CheckpointDiagFreq.Never Then
                        strLine = Text(CheckpointCreateAtTimeOpt) + "create a checkpoint file at time = " + CheckpointSpecifiedTime.ToString + CheckpointSpecifiedTimeUnits
                    Else
                        strLine = Text(CheckpointCreateAtTimeOpt) + "create a checkpoint file at a specified time."
                    End If
                    strCheckpoint = strCheckpoint & vbNewLine & strLine

                    If CheckpointCreateAtStepOpt <> CheckpointDiagFreq.Never Then
                        strLine = Text(CheckpointCreateAtStepOpt) + "create a checkpoint file at time step = " + CheckpointSpecifiedStep.ToString
                    Else
                        strLine = Text(CheckpointCreateAtStepOpt) + "create a checkpoint file at a specified time step."
                    End If
                    strCheckpoint = strCheckpoint & vbNewLine & strLine

                    If CheckpointCreateAtPeriodicStepOpt <> CheckpointDiagFreq.Never Then
                        ' The interval is printed as a step count, e.g. an interval of 50 gives
                        ' "every = 50 steps."
                        strLine = Text(CheckpointCreateAtPeriodicStepOpt) + "create a checkpoint file periodically, every = " + CheckpointSpecifiedStepInterval.ToString + " steps."
                    Else
                        strLine = Text(CheckpointCreateAtPeriodicStepOpt) + "create a checkpoint file periodically."
                    End If
                    strCheckpoint = strCheckpoint & vbNewLine & strLine

                    If CheckpointCreateForFinalStepsOpt <> CheckpointDiagFreq.Never Then
                        strLine = Text(CheckpointCreateForFinalStepsOpt) + "create a checkpoint file for the final = " + CheckpointSpecifiedFinalStepCount.ToString + " successful time steps."
                    Else
                        strLine = Text(CheckpointCreateForFinalStepsOpt) + "create a checkpoint for the final successful time steps."
                    End If
                    strCheckpoint = strCheckpoint & vbNewLine & strLine

                    ParameterValue = strCheckpoint
            End Select

            Return ParameterValue
        End Function

        ''' <summary>
        ''' Copies each settings field listed below from another instance into this one, one
        ''' assignment per field. A field added to the structure but not listed here keeps its old
        ''' value after the copy. The argument is passed ByVal, so the caller's source structure is
        ''' not changed.
        ''' </summary>
        Friend Sub CopyMeFrom(ByVal OtherTransientControl As TransientControlStyle)
            StartTime = OtherTransientControl.StartTime
            StopTime = OtherTransientControl.StopTime
            TimeUnits = OtherTransientControl.TimeUnits
            ' The seconds-based fields are copied directly rather than recomputed from the times
            ' and units, so they match this instance's times only to the extent they matched in
            ' the source.
            StartTimeSeconds = OtherTransientControl.StartTimeSeconds
            StopTimeSeconds = OtherTransientControl.StopTimeSeconds
            Frequency = OtherTransientControl.Frequency
            TotalTimeSteps = OtherTransientControl.TotalTimeSteps

            TimeStep = OtherTransientControl.TimeStep
            TimeStepUnits = OtherTransientControl.TimeStepUnits
            TimeStepSeconds = OtherTransientControl.TimeStepSeconds
            TimeFormat = OtherTransientControl.TimeFormat

            '' Finite Tank Settings Structure

            DifferenceMethod = OtherTransientControl.DifferenceMethod
            RelativeTolerance = OtherTransientControl.RelativeTolerance
            AbsoluteTolerance = OtherTransientControl.AbsoluteTolerance
            AbsoluteToleranceUnits = OtherTransientControl.AbsoluteToleranceUnits
            MaxIterations = OtherTransientControl.MaxIterations
            Relaxation = OtherTransientControl.Relaxation
            ' AbsoluteToleranceFt is copied together with the tolerance in user units, so both
            ' forms stay paired as in the source.
            AbsoluteToleranceFt = OtherTransientControl.AbsoluteToleranceFt


            CavitationModel = OtherTransientControl.CavitationModel
            TransientFrictionModel = OtherTransientControl.TransientFrictionModel

            '' Threading Structure
            UseThreads = OtherTransientControl.UseThreads
            ' The thread counts are copied even though the threading summary shows only
            ' UseThreads.
            NumPipeCalcThreads = OtherTransientControl.NumPipeCalcThreads
            NumPipeTransientThreads = OtherTransientControl.NumPipeTransientThreads


            '' Artificial Transient Structure
            StopOnArtificialTransient = OtherTransientControl.StopOnArtificialTransient
            ArtificialTransientCriteria = OtherTransientControl.ArtificialTransientCriteria
            ArtificialTransientMinFlowCriteria = OtherTransientControl.ArtificialTransientMinFlowCriteria
            ArtificialTransientMinFlowCriteriaUnits = OtherTransientControl.ArtificialTransientMinFlowCriteriaUnits

            '' Cavitation Parameters Structure
            PSI = OtherTransientControl.PSI
            VoidFraction = OtherTransientControl.VoidFraction
            VoidFractionReferencePressure = OtherTransientControl.VoidFractionReferencePressure
            VoidFractionReferencePressureUnits = OtherTransientControl.VoidFractionReferencePressureUnits
            VoidReferencePressurePSIA = OtherTransientControl.VoidReferencePressurePSIA

            '' Advanced Controls Structure
            CavitationPressureType = OtherTransientControl.CavitationPressureType
            AirValveRelax = OtherTransientControl.AirValveRelax
            AirValveTol = OtherTransientControl.AirValveTol
            AirValveMaxIter = OtherTransientControl.AirValveMaxIter
            AllowSubAtmosphericAirValve = OtherTransientControl.AllowSubAtmosphericAirValve
            PumpStartRelax = OtherTransientControl.PumpStartRelax
            PumpTripRelax = OtherTransientControl.PumpTripRelax
            ReliefValveRelax = OtherTransientControl.ReliefValveRelax
            ShowUpDownProfileValues = OtherTransientControl.ShowUpDownProfileValues
            NumDecelPoints = OtherTransientControl.NumDecelPoints
            AllowNegativeDP = OtherTransientControl.AllowNegativeDP
            ShowForceComponentsCheckboxes = OtherTransientControl.ShowForceComponentsCheckboxes
            UseDirectOverallReactionMethod = OtherTransientControl.UseDirectOverallReactionMethod

            ''Checkpoint Diagnostics Structure
            CheckpointWriteAtEndOfRun = OtherTransientControl.CheckpointWriteAtEndOfRun
            CheckpointOnErrorFileLimit = OtherTransientControl.CheckpointOnErrorFileLimit
            CheckpointCreateAtTimeOpt = OtherTransientControl.CheckpointCreateAtTimeOpt
            CheckpointSpecifiedTime = OtherTransientControl.CheckpointSpecifiedTime
            CheckpointSpecifiedTimeUnits = OtherTransientControl.CheckpointSpecifiedTimeUnits
            CheckpointCreateAtStepOpt = OtherTransientControl.CheckpointCreateAtStepOpt
            CheckpointSpecifiedStep = OtherTransientControl.CheckpointSpecifiedStep
            CheckpointCreateAtPeriodicStepOpt = OtherTransientControl.CheckpointCreateAtPeriodicStepOpt
            CheckpointSpecifiedStepInterval = OtherTransientControl.CheckpointSpecifiedStepInterval
            CheckpointCreateForFinalStepsOpt = OtherTransientControl.CheckpointCreateForFinalStepsOpt
            CheckpointSpecifiedFinalStepCount = OtherTransientControl.CheckpointSpecifiedFinalStepCount
        End Sub

    End Structure

    ''' <summary>
    ''' Settings and results for pulsation frequency analysis. It covers pulse placement and size,
    ''' pump geometry for the phase lag and pulsation frequency, filtering options, and a DataTable
    ''' of per-component frequencies.
    ''' </summary>
    Public Structure PFAParamsStruct 'Pulsation Frequency Analysis

        ''' <summary>
        ''' Keys for the two pulsation summary groups. GetPulsationParamDictionary maps them to
        ''' titles, and GetPulsationParameterValue maps them to text.
        ''' </summary>
        Friend Enum PulsationParamID
            PulseProperties = 1
            FrequencyAnalysis = 2
        End Enum

        'Pulse Properties
        Public PFAPulseLocationTag As Integer       'applied junction
        ''' <summary>
        ''' The summary prints PFAPulseLocationTag, where 0 or less reads Undefined. This index is
        ''' only carried along by CopyMeFrom in this code.
        ''' </summary>
        Public PFAPulseLocationJctIndex As Integer       'applied junction
        Public PFAPulseStartTime As Single
        Public PFAPulseStartTimeUnits As String
        ''' <summary>
        ''' GetPulsationParameterValue treats 0 as Automatic and any other value as a user-entered
        ''' magnitude.
        ''' </summary>
        Public PFAPulseMagnitudeType As Integer     'automatic or user selected
        Public PFAUserPulseMagnitudeValue As Single   'User selected pulse magnitude value
        Public PFAPulseMagnitudeUnits As String
        Public PFAPulseMagnitudeValue As Single     'value used in the frequency analysis equations
        Public PFAPulseSource As PFAPulseSourceEnum     'Pulse source type

        'parameters needed for the determination of the phase lag
        Public PFAPumpNumHeads As Integer           '# of discharge heads for a triplex pump
        Public PFAPumpSpeed As Single               'user input pump rotational speed, also PFAUserRPM
        Public PFAPumpSpeedBuffer As Single         'enter in % +/-, this % is added to the negative, or subtracted from the positive the selected speed
        Public PFAUseFiltering As Boolean
        Public PFAFilterType As Integer
        Public PFAFilterOrder As Integer
        Public PFAFilterRipple As Single
        Public PFACutoffFequencyType As pfacutofftypeEnum
        Public PFACutoffFrequency As Single

        'for the determination of the pulsation frequency
        Public PFAPumpMinRPM As Single
        Public PFAPumpMinRPMUnits As String
        Public PFAPumpBore As Single
        Public PFAPumpBoreUnits As String
        Public PFAPumpStroke As Single
        Public PFAPumpStrokeUnits As String
        Public PFAPumpRodLength As Single
        Public PFAPumpRodLengthUnits As String
        Public PFAPumpClearance As Single
        Public PFAPumpClearanceUnits As String
        Public PFAPumpSuctionPress As Single
        Public PFAPumpSuctionPressUnits As String
        Public PFAPumpDischargePress As Single
        Public PFAPumpDischargePressUnits As String
        Public PFAPhaseLag As Single

        'Results from the analysis, results from the equations
        Public PFAScenarioRPM As Single
        Public PFAScenarioFreq As Single  'Hz
        Public MinNumFequencySamples As Integer
        Public MaxSimulationTime As Integer
        Public MaxSimulationTimeUnits As String

        Public DataTableForPFA As DataTable  'This table represents the table structure that is used to store each components frequencies for the magnitude and phase lag versus the node and index
        'This structure will contian the components frequency and the magnitude of the frequency.

        Public PFAUserRPM As Single
        Public PFAGraphFrequencyResolution As String
        Public PFASteadyStatePulsationTolerance As Single ' % - if the values of the first and last peaks are within the percent then you have reached steady state pulsations
        Public PFAStepsToEliminateWHTransients As Integer ' used to remove the transients in the Waterhammer results that occur at the beginnning of the simulation

        ''' <summary>
        ''' Has no body; the results table is prepared separately by InitializeDataTable.
        ''' </summary>
        Friend Sub Initialize()
        End Sub

        ''' <summary>
        ''' Ensures that DataTableForPFA exists, has its eight typed columns and holds no rows.
        ''' Frequency and Pump Speed are Double, User Selected is Boolean, and Row, Column, Pipe,
        ''' Section and Point Index are Integer. The first call builds the table; later calls keep
        ''' the columns and remove only the rows.
        ''' </summary>
        Friend Sub InitializeDataTable()
            'If the data table is empty I need to set up the structure.
            If DataTableForPFA Is Nothing Then
                Dim dcFrequencyColumn As New DataColumn("Frequency", GetType(Double))
                Dim dcPumpSpeedColumn As New DataColumn("Pump Speed", GetType(Double))
                Dim dcUserSelectedColumn As New DataColumn("User Selected", GetType(Boolean))
                Dim dcRowColumn As New DataColumn("Row", GetType(Integer))
                Dim dcColumnColumn As New DataColumn("Column", GetType(Integer))
                Dim dcPipeColumn As New DataColumn("Pipe", GetType(Integer))
                Dim dcSectionColumn As New DataColumn("Section", GetType(Integer))
                Dim dcPointIndexColumn As New DataColumn("Point Index", GetType(Integer))
                'Frequency Resolutio should be the difference between the selected frequencies.
                DataTableForPFA = New DataTable
                DataTableForPFA.Columns.Add(dcFrequencyColumn)
                DataTableForPFA.Columns.Add(dcPumpSpeedColumn)
                DataTableForPFA.Columns.Add(dcUserSelectedColumn)
                DataTableForPFA.Columns.Add(dcRowColumn)
                DataTableForPFA.Columns.Add(dcColumnColumn)
                DataTableForPFA.Columns.Add(dcPipeColumn)
                DataTableForPFA.Columns.Add(dcSectionColumn)
                DataTableForPFA.Columns.Add(dcPointIndexColumn)
            Else
                ' Clear empties the existing table object in place. A structure copy shares this
                ' same reference, so every copy that holds this table also sees it emptied.
                DataTableForPFA.Clear()
            End If
        End Sub
        ''' <summary>
        ''' Copies all pulsation settings and results from another instance. InitializeDataTable
        ''' runs first so this instance's table exists and is empty. The source table is then
        ''' duplicated with Copy, which gives this instance its own table with the source's columns
        ''' and rows. If the source has no table, this one keeps an empty table with the default
        ''' columns.
        ''' </summary>
        Friend Sub CopyMeFrom(ByRef OtherPFAParamStruct As PFAParamsStruct)
            InitializeDataTable()
            PFAPulseLocationTag = OtherPFAParamStruct.PFAPulseLocationTag
            PFAPulseLocationJctIndex = OtherPFAParamStruct.PFAPulseLocationJctIndex
            PFAPulseStartTime = OtherPFAParamStruct.PFAPulseStartTime
            PFAPulseStartTimeUnits = OtherPFAParamStruct.PFAPulseStartTimeUnits
            PFAPulseMagnitudeType = OtherPFAParamStruct.PFAPulseMagnitudeType
            PFAUserPulseMagnitudeValue = OtherPFAParamStruct.PFAUserPulseMagnitudeValue
            PFAPulseMagnitudeUnits = OtherPFAParamStruct.PFAPulseMagnitudeUnits
            PFAPulseMagnitudeValue = OtherPFAParamStruct.PFAPulseMagnitudeValue
            PFAPulseSource = OtherPFAParamStruct.PFAPulseSource
            PFAPumpNumHeads = OtherPFAParamStruct.PFAPumpNumHeads
            PFAPumpSpeed = OtherPFAParamStruct.PFAPumpSpeed
            PFAPumpSpeedBuffer = OtherPFAParamStruct.PFAPumpSpeedBuffer
            PFAUseFiltering = OtherPFAParamStruct.PFAUseFiltering
            PFAFilterType = OtherPFAParamStruct.PFAFilterType
            PFAFilterOrder = OtherPFAParamStruct.PFAFilterOrder
            PFAFilterRipple = OtherPFAParamStruct.PFAFilterRipple
            PFACutoffFequencyType = OtherPFAParamStruct.PFACutoffFequencyType
            PFACutoffFrequency = OtherPFAParamStruct.PFACutoffFrequency

            'Pump Properties
            PFAPumpMinRPM = OtherPFAParamStruct.PFAPumpMinRPM
            PFAPumpMinRPMUnits = OtherPFAParamStruct.PFAPumpMinRPMUnits
            PFAPumpBore = OtherPFAParamStruct.PFAPumpBore
            PFAPumpBoreUnits = OtherPFAParamStruct.PFAPumpBoreUnits
            PFAPumpStroke = OtherPFAParamStruct.PFAPumpStroke
            PFAPumpStrokeUnits = OtherPFAParamStruct.PFAPumpStrokeUnits
            PFAPumpRodLength = OtherPFAParamStruct.PFAPumpRodLength
            PFAPumpRodLengthUnits = OtherPFAParamStruct.PFAPumpRodLengthUnits
            PFAPumpClearance = OtherPFAParamStruct.PFAPumpClearance
            PFAPumpClearanceUnits = OtherPFAParamStruct.PFAPumpClearanceUnits
            PFAPumpSuctionPress = OtherPFAParamStruct.PFAPumpSuctionPress
            PFAPumpSuctionPressUnits = OtherPFAParamStruct.PFAPumpSuctionPressUnits
            PFAPumpDischargePress = OtherPFAParamStruct.PFAPumpDischargePress
            PFAPumpDischargePressUnits = OtherPFAParamStruct.PFAPumpDischargePressUnits
            PFAPhaseLag = OtherPFAParamStruct.PFAPhaseLag
            PFASteadyStatePulsationTolerance = OtherPFAParamStruct.PFASteadyStatePulsationTolerance
            PFAStepsToEliminateWHTransients = OtherPFAParamStruct.PFAStepsToEliminateWHTransients

            ''Results fromt he analysis, contains all the scenarios results.
            PFAScenarioRPM = OtherPFAParamStruct.PFAScenarioRPM
            ' The scenario RPM and frequency results are copied as stored, not recalculated from
            ' the pump properties above.
            PFAScenarioFreq = OtherPFAParamStruct.PFAScenarioFreq
            MinNumFequencySamples = OtherPFAParamStruct.MinNumFequencySamples
            MaxSimulationTime = OtherPFAParamStruct.MaxSimulationTime
            MaxSimulationTimeUnits = OtherPFAParamStruct.MaxSimulationTimeUnits
            ' After InitializeDataTable the left-hand test always holds, so whether a copy is made
            ' depends only on the source having a table.
            If Not DataTableForPFA Is Nothing AndAlso Not OtherPFAParamStruct.DataTableForPFA Is Nothing Then
                DataTableForPFA = OtherPFAParamStruct.DataTableForPFA.Copy
                ' AcceptChanges marks the copied rows as unchanged, so later change tracking
                ' starts from the copied state.
                DataTableForPFA.AcceptChanges()
            End If
            PFAUserRPM = OtherPFAParamStruct.PFAUserRPM
            PFAGraphFrequencyResolution = OtherPFAParamStruct.PFAGraphFrequencyResolution
        End Sub

        ''' <summary>
        ''' Returns a new dictionary that maps each PulsationParamID value, stored as an Integer
        ''' key, to its display title.
        ''' </summary>
        Friend Function GetPulsationParamDictionary() As Dictionary(Of Integer, String)
            Dim PulsationParamDictionary As New Dictionary(Of Integer, String)
            ' When EXE_Mode is True, On Error Resume Next makes an error in the Add calls skip to
            ' the next statement instead of being raised. Otherwise, errors pass up to the caller.
            If EXE_Mode = True Then
                On Error Resume Next
            End If
            With PulsationParamDictionary
                .Add(PulsationParamID.PulseProperties, "Pulse Properties")
                .Add(PulsationParamID.FrequencyAnalysis, "Frequency Analysis")
            End With
            Return PulsationParamDictionary
        End Function

        ''' <summary>
        ''' Builds the display text for one pulsation group from the current fields. An ID outside
        ''' the two cases returns Nothing.
        ''' </summary>
        Friend Function GetPulsationParameterValue(ByVal PulsationParamID As PulsationParamID) As Object
            Dim strPulseVal As String
            Dim ParameterValue As Object
            Select Case PulsationParamID
                Case PulsationParamID.PulseProperties  'NOTE: Re-select only matters when the pulse source is "Filter from WaterHammer results"
                    ' A tag of 0 or less prints Undefined. For a user magnitude, only a positive
                    ' value is printed with its unit, e.g. 12.5 with "psi" gives "Magnitude = 12.5
                    ' psi"; 0 or less prints Undefined.
                    strPulseVal = "Applied Junction Number: " & If(PFAPulseLocationTag > 0, PFAPulseLocationTag, "Undefined")
                    If PFAPulseMagnitudeType = 0 Then
                        'Automatic
                        strPulseVal = strPulseVal & vbNewLine & "Magnitude = Automatic"
                    Else
                        strPulseVal = strPulseVal & vbNewLine & "Magnitude = " & If(PFAUserPulseMagnitudeValue > 0, PFAUserPulseMagnitudeValue & " " & PFAPulseMagnitudeUnits, "Undefined")
                    End If
                    ParameterValue = strPulseVal
                Case PulsationParamID.FrequencyAnalysis
                    Dim strFreqAnalysisVal As String
                    ' Cutoff frequency and minimum sample count print Undefined unless they are
                    ' positive. The cutoff is printed without a unit.
                    strFreqAnalysisVal = "Cutoff Frequency = " & If(PFACutoffFrequency > 0, PFACutoffFrequency, "Undefined")
                    strFreqAnalysisVal = strFreqAnalysisVal & vbNewLine & "Minimum Number of Frequency Samples = " & If(MinNumFequencySamples > 0, MinNumFequencySamples, "Undefined")
                    ParameterValue = strFreqAnalysisVal
            End Select
            Return ParameterValue
        End Function
    End Structure

    ''' <summary>
    ''' Model-wide defaults and preferences, such as last-used pipe values, unit preferences and
    ''' design factors. Initialize must be called before PreferredUnits or UnitIndustries is used,
    ''' because both start as Nothing.
    ''' </summary>
    Structure ParameterSpecs

        '' DEFAULTS
        '' Pipe
        Public UseLastPipeAsDefault As Integer
        Public DefaultMaterial As String '' default to Steel
        '' Structure
        Public LossType As Integer            '' default to K-Factor
        Public ElevationSpecified As Integer  '' eleveation (-15), slope (-16,J,H)
        Public DefaultElevation As Single    '' rise or drop of structure elevation change to users standard, first unit defined in units manager.
        Public DefaultElevationUnits As String    '' units
        '' Components
        Public PressureType As Integer        '' default to gauge
        Public FlowType As Integer            '' doesnt do a thing
        Public PowerEffType As Integer        '' deafault first pump onwards
        '' General
        Public UnitSystem As Integer

        ''' <summary>
        ''' Sized by Initialize to indexes 0 through 44, which is 45 entries in all.
        ''' </summary>
        Public PreferredUnits() As String
        Public SIDefault As Boolean
        Public UnitFilter As unitcommonlevelEnum             '' filter flag detects units filter level: basic, common, intermediate, advanced
        Public UnitIndustries As List(Of Integer) '' filter flag detects units filter industry: Water, Wastewater, Oil/Gas
        Public DesignFactorPipe As Single
        Public DesignFactorPipeLosses As Single
        Public DesignFactorJct As Single
        Public DesignFactorPump As Single
        Public DesignFactorHeatTransfer As Single
        Public Highlight As Integer
        Public MaxDataPointsInTablesThisModel As Integer 'Initialized when model is loaded or saved
        Public TankDefaultUseElevation As Integer 'New tanks default to using Pressure head to calculate elevation customization.  0 = Don't use pressure head; 1 = Use now specified pressure head; 2 = Use pressure head at beginning of view
        Public ControlValveDefaultAlwaysControl As Boolean 'New control valves default to AlwaysControl = True

        Public LastMaterial As String
        Public LastSize As String
        Public LastType As String
        Public LastElevation As Single
        Public LastElevationUnits As String

        ''' <summary>
        ''' Allocates the array and the list. ReDim without Preserve discards any earlier
        ''' PreferredUnits contents, and UnitIndustries is replaced with a new empty list, so
        ''' calling this again resets both.
        ''' </summary>
        Friend Sub Initialize()
            ReDim PreferredUnits(44)
            UnitIndustries = New List(Of Integer)
        End Sub
    End Structure

    ''' <summary>
    ''' Holds ALL the "look and feel" of the Workspace.
    ''' </summary>
    ''' <remarks></remarks>
    Partial Structure WorkspaceInfo

        '' Grids
        Public GridSizeIndex As Integer        '' 0-5 & 9
        Public ShowGrid As Boolean
        Public GridLineStyle As Integer 'Teh code has a circular reference on these, so now handling of the grid is done using the GoDrawingTools.DrawingTool.Grid
        Public SnapToGrid As Integer

        Public PipeDrawMode As PipeDrawModeEnum
        Public PipeLineThickness As Integer
        Public ReverseCTRL As Integer
        Public VaryThickness As Integer
        ''' <summary>
        ''' Two-dimensional array that is not allocated in this structure; its values are in the
        ''' unit named by DiaThickUnits.
        ''' </summary>
        Public DiaThickValues(,) As Single
        Public DiaThickUnits As String
        ''' <summary>
        ''' Uses a System.Drawing dash pattern for pipes displayed as closed.
        ''' </summary>
        Public ClosedPipeStyle As System.Drawing.Drawing2D.DashStyle
        Public ArrowsOnPipes As Integer
        Public AutoAdjust As Boolean '' fix only small pipes - done
        Public JctIconStyle As JctIconStyleEnum
        Public JunctionIconSize As Integer
        Public JctLabelLoc As Integer
        Public ShowClosedJctBorder As Integer       '' ClosedJctDisplay
        Public AutoIncPipeLabel As Integer 'Follow Follow Select sort control
        Public AutoIncJctLabel As Integer 'Follow Follow Select sort control
        Public ShowNameNum As Integer 'decide whether to show or hide workspace component labels


        Public UseShiftForLabelDrags As Integer


        '' Colors
        '' Label colors
        Public PipeLabelColor As Color
        Public JctLabelColor As Color
        '' Components colors
        Public WorkspaceBaseColor As Color
        Public WorkspaceChildColor As Color
        Public WorkspaceGrandChildColor As Color
        Public WorkspaceGen3Color As Color
        Public WorkspaceGen4Color As Color
        Public WorkspaceOptimizedColor As Color
        Public UndefinedColor As Color
        '' Components drawing colors
        Public PipeColor As Color
        Public SelectColor As Color
        Public ClosedJctColor As Color
        Public GridColor As Color
        Public WkspFont As Font

        Public InflowSymbol As Char
        Public OutflowSymbol As Char

        Public ClosedPipeSymbol As Char
        Public ClosedJctSymbol As Char

        Public PipeFittingSymbol As Char

        Public TransientSpecialConditionSymbol As Char
        Public TransientExistsSymbol As Char
        Public InfinitePipeSpecialConditionSymbol As Char
        Public GSCVariable As Char
        Public GSCGoal As Char

        ''two below are handled by FAST so don't need 
        Public ReverseSelectBehavior As Integer 'with the move of main control to the workspace
        Public Popup As Boolean
        Public BackgroundPictureScaling As Single ' Value Multiplied by the 100 for percent
        Public UseFlowSymbols As Integer
        Public UseClosedSymbols As Integer
        Public ForceUpdateConnections As Integer

        Public MaxDiameter As Single 'used in calculating the ratio for the color table 
        Public MinDiameter As Single 'used in calculating the ratio for the color table 
        Public ColorArray() As Integer 'This is the number version number of the color - stored differently than MatLABs rgb values
        Public ColorKey As Integer 'the number of values in the ColorArray, or the max index of the array
        Public ColorOffSet As Integer 'the position in the array - this allows a user to change the color table mid model run.
        ''' <summary>
        ''' Array of Double that is not allocated in this structure, so code that reads it must
        ''' first check that it has been sized.
        ''' </summary>
        Public ColorRGB() As Double

    End Structure

#End Region

End Module
