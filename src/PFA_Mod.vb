''' <summary>
''' Sets up and runs the pulsation frequency analysis. It turns the pulse or pump settings in
''' ComponentData.PFAParameters into module-level timing values, builds a time-domain forcing
''' function for the chosen junction, low-pass filters it, and takes FFTs of it and of the solver's
''' section pressures. CalculatePulsationSetupVariables must run before
''' CalculateSectionPipesVariables, because the second reads the half period mvardta and the window
''' mvarTprime that the first sets. The block sizes and sample rates both produce are shared state
''' for the FFT, filter and pulse routines. ProcessPipeStationPressureData divides each chosen
''' section's pressure spectrum by the forcing spectrum and fills a keyed DataTable, which
''' GetPFAFrequencyData filters into a view. CalcPDPumpForceFunction writes one pump cycle into the
''' junction's transient table, and CheckAPI674 compares section pressure spectra and minimum
''' pressures against limits, posting results through the message manager.
''' </summary>
Module PFA_Mod

    ''' <summary>
    ''' Per-section record of the single worst amplitude exceedance found by CheckAPI674. Being a
    ''' Structure, the copy added to the sorted list is independent of the local variable that
    ''' CheckAPI674 reassigns for the next section.
    ''' </summary>
    Private Structure maxAPIViolationForPipeSection
        Friend violatedAPILimitation As Boolean
        Friend pipeNumber As Integer
        Friend pipeStation As Integer
        Friend harmonicFrequency As Single
        Friend amplitude As Single
        Friend amplitudeLimit As Single
        Friend maxPercentOfLimit As Single

        ''' <summary>
        ''' Starts a section record with no violation. The pipe number is read from PipeObj at
        ''' pipeIndex, and pipeSection is stored as the station.
        ''' </summary>
        Sub New(ByVal pipeIndex As Integer, ByVal pipeSection As Integer)
            violatedAPILimitation = False
            pipeNumber = GlobalDeclarations.PipeObj(pipeIndex).Number
            pipeStation = pipeSection
            ' -1 marks frequency, amplitude and limit as not yet recorded; they stay -1 unless
            ' UpdateMaxViolationData runs.
            harmonicFrequency = -1
            amplitude = -1
            amplitudeLimit = -1
            ' Zero lets the first exceedance, which is always above 100 percent, replace it in
            ' CheckAPI674's comparison.
            maxPercentOfLimit = 0
        End Sub

        ''' <summary>
        ''' Overwrites all four worst-case values together. CheckAPI674 calls it only when the new
        ''' percentage beats maxPercentOfLimit, so the record keeps the largest exceedance of the
        ''' section. It does not set violatedAPILimitation; the caller sets that separately.
        ''' </summary>
        Friend Sub UpdateMaxViolationData(ByVal newFrequency As Single, ByVal newAmplitude As Single, ByVal newAmplitudeLimit As Single, ByVal newPercentOfLimit As Single)
            harmonicFrequency = newFrequency
            amplitude = newAmplitude
            amplitudeLimit = newAmplitudeLimit
            maxPercentOfLimit = newPercentOfLimit
        End Sub
    End Structure

    Private mvarPeakMagnitude As Double
    ''' <summary>
    ''' Half the period of the cutoff frequency in seconds, set by CalculatePulsationSetupVariables.
    ''' CalculateSectionPipesVariables divides it by the solver step to get the decimation factor.
    ''' </summary>
    Private mvardta As Double
    ''' <summary>
    ''' Solver time step in seconds, copied from TransientControl by CalculateSectionPipesVariables.
    ''' </summary>
    Private mvardtb As Double
    ''' <summary>
    ''' Decimated sample spacing: mvarDecimationFactor whole solver steps, or one solver step when
    ''' that factor is zero.
    ''' </summary>
    Private mvardtc As Double
    ''' <summary>
    ''' Length in seconds of the pressure window. CalculatePulsationSetupVariables sets it to 60 and
    ''' copies it into mvarTprime.
    ''' </summary>
    Private mvarTmin As Double
    Private mvarT1 As Double
    ''' <summary>
    ''' Power-of-two FFT length for section pressures in a PFA scenario, sized to cover mvarTprime
    ''' at spacing mvardtc.
    ''' </summary>
    Private mvarPressureResponseBlockSize As Integer
    Private mvarPressureResponseSampleRate As Double
    Private mvarTprime As Double 'PressureResponseTime
    ''' <summary>
    ''' Seconds needed to collect PressureResponseBlockSize decimated samples, rounded up; the run's
    ''' stop time is raised to at least this.
    ''' </summary>
    Private mvarTc As Double
    ''' <summary>
    ''' Power-of-two FFT and filter length for the forcing function, and for pressures outside PFA
    ''' scenarios. SetPFAParamsForOPS can overwrite it.
    ''' </summary>
    Private mvarForcingFunctionBlockSize As Integer
    ''' <summary>
    ''' Solver samples per second, 1 / mvardtb. LPF builds its filter at this rate, so the
    ''' normalization routines swap it temporarily through SetPFAParamsForOPS.
    ''' </summary>
    Private mvarForcingFunctionSampleRate As Single
    Private mvarDecimatedBlockSize As Integer
    Private mvarDecimatedSampleRate As Single
    ''' <summary>
    ''' Steady flow read from the pulse junction by CopySteadyStateFlowFromJunction, in that
    ''' junction's own flow units.
    ''' </summary>
    Private mvarInitialSteadyStateFlow As Single
    ''' <summary>
    ''' Number of solver steps between kept pressure samples in a PFA scenario.
    ''' </summary>
    Private mvarDecimationFactor As Integer
    ''' <summary>
    ''' Built fresh by each GetPFAFrequencyData call and filled through
    ''' AddRowToFrequencyResponseDataTable.
    ''' </summary>
    Private FrequencyResponseDataTable As DataTable
    Private UserSelectedFrequencyGraphPointsDataTable As DataTable
    Private mvarUserFreqSelectionList As New List(Of String)
    ''' <summary>
    ''' Pulse start time, steady flow and pulse peak as converted by GeneratePulse into time-step
    ''' and requested flow units. LPF reads the steady flow afterwards to add it back to filtered
    ''' deviations.
    ''' </summary>
    Private mvarPulseStartTimeInUnits As Double
    Private mvarSteadyStateFlowInUnits As Double
    Private mvarPulseMagnitudeInUnits As Double
    ''' <summary>
    ''' Floating host for the frequency panel. When it holds controls, ShowFreqSelectPanel and
    ''' HideFreqSelectPanel toggle it instead of the docked panel.
    ''' </summary>
    Friend frmPFAFloat As New Form
    Private mvarChangeHarmonicHeaders As Boolean = False

    Friend Enum ExcitePumpFreqCellTypeEnum
        Unavailable = -1
        NotSelected = 0
        Selected = 1
    End Enum

    Friend Property ChangeHarmonicHeaders As Boolean
        Get
            Return mvarChangeHarmonicHeaders
        End Get
        Set(value As Boolean)
            mvarChangeHarmonicHeaders = value
        End Set
    End Property


    Friend ReadOnly Property PeakMagnitude As Double
        Get
            Return mvarPeakMagnitude
        End Get
    End Property
    Friend ReadOnly Property dta As Single
        Get
            Return mvardta
        End Get
    End Property
    Friend ReadOnly Property dtb As Single
        Get
            Return mvardtb
        End Get
    End Property

    Friend ReadOnly Property ForcingFunctionBlockSize As Integer
        Get
            Return mvarForcingFunctionBlockSize
        End Get
    End Property

    Friend ReadOnly Property ForcingFunctionSampleRate As Single
        Get
            Return mvarForcingFunctionSampleRate
        End Get
    End Property

    Friend ReadOnly Property DecimationFactor As Integer
        Get
            Return mvarDecimationFactor
        End Get
    End Property
    Friend ReadOnly Property dtc As Integer
        Get
            Return mvardtc
        End Get
    End Property
    Friend ReadOnly Property Tmin As Integer
        Get
            Return mvarTmin
        End Get
    End Property
    Friend ReadOnly Property Tprime As Integer
        Get
            Return mvarTprime
        End Get
    End Property
    Friend ReadOnly Property T1 As Integer
        Get
            Return mvarT1
        End Get
    End Property
    Friend ReadOnly Property Tc As Single
        Get
            Return mvarTc
        End Get
    End Property

    ''' <summary>
    ''' This property and DecimationBlockSize return the pressure-response rate and length, the same
    ''' fields read by the two properties that follow.
    ''' </summary>
    Friend ReadOnly Property DecimationSampleRate As Single
        Get
            Return mvarPressureResponseSampleRate
        End Get
    End Property

    Friend ReadOnly Property DecimationBlockSize As Integer
        Get
            Return mvarPressureResponseBlockSize
        End Get
    End Property

    Friend ReadOnly Property PressureResponseBlockSize As Integer
        Get
            Return mvarPressureResponseBlockSize
        End Get
    End Property

    Friend ReadOnly Property PressureResponseSampleRate As Single
        Get
            Return mvarPressureResponseSampleRate
        End Get
    End Property

    Friend ReadOnly Property GetSteadyStateFlow As Single
        Get
            Return mvarInitialSteadyStateFlow
        End Get
    End Property

    ''' <summary>
    ''' Refreshes mvarInitialSteadyStateFlow from the junction named by PFAPulseLocationTag, and
    ''' makes that junction's flow units the pulse magnitude units. Only a fixed-flow pump or an
    ''' assigned mass or volume flow updates the values. Any other junction type, a nonpositive tag
    ''' or an empty slot leaves both the flow and the units as they were.
    ''' </summary>
    Friend Sub CopySteadyStateFlowFromJunction()
        If ComponentData.PFAParameters.PFAPulseLocationTag <= 0 Then Exit Sub
        If GlobalDeclarations.JctObj(JctIndexFromTag(ComponentData.PFAParameters.PFAPulseLocationTag)) Is Nothing = True Then Exit Sub
        With GlobalDeclarations.JctObj(JctIndexFromTag(ComponentData.PFAParameters.PFAPulseLocationTag))
            Select Case .JctType
                Case GlobalDeclarations.jctTypeEnum.jctPumpIndex
                    ' Pumps that are not fixed-flow are skipped, so their design value never
                    ' becomes the steady flow.
                    If .JPump.IsFixedFlowPump Then
                        mvarInitialSteadyStateFlow = .JPump.DesignFlowHead
                        ComponentData.PFAParameters.PFAPulseMagnitudeUnits = .JPump.DesignFlowHeadUnits
                    End If
                Case GlobalDeclarations.jctTypeEnum.jctAssignedFlow
                    With .JFlowKnown
                        Select Case .FlowType
                            Case GlobalDeclarations.flwTypeEnum.flwMassFlow, GlobalDeclarations.flwTypeEnum.flwVolumeFlow
                                mvarInitialSteadyStateFlow = .Flow
                                ComponentData.PFAParameters.PFAPulseMagnitudeUnits = .FlowUnits
                        End Select
                    End With
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Sets the pulse peak from the steady flow, which it refreshes first, so the peak always
    ''' follows the junction's current value. Type 0 doubles the steady flow and type 1 adds the
    ''' user value on top of it; any other type leaves the peak unchanged.
    ''' </summary>
    Friend Sub CalculatePulseMagnitude(ByRef PFAData As ComponentData.PFAParamsStruct)

        CopySteadyStateFlowFromJunction()

        Select Case PFAData.PFAPulseMagnitudeType

            Case 0  '2X
                ' With steady flow 100 the peak is 200, and the user value is reset to -1 so it no
                ' longer reads as entered.
                PFAData.PFAPulseMagnitudeValue = 2 * mvarInitialSteadyStateFlow
                PFAData.PFAUserPulseMagnitudeValue = -1

            Case 1  'User defined
                If PFAData.PFAUserPulseMagnitudeValue >= 0 Then
                    ' The user value is the rise above steady flow: steady 100 and user 50 give a
                    ' peak of 150.
                    PFAData.PFAPulseMagnitudeValue = PFAData.PFAUserPulseMagnitudeValue + mvarInitialSteadyStateFlow
                Else
                    ' -1 marks the peak as undefined when no user value has been given.
                    PFAData.PFAPulseMagnitudeValue = -1
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Derives PFACutoffFrequency only for the positive-displacement pump type. A user cutoff is
    ''' kept as entered, and other types are left untouched.
    ''' </summary>
    Friend Sub CalculateCutoffFrequency(ByRef PFAData As ComponentData.PFAParamsStruct)

        Select Case PFAData.PFACutoffFequencyType

            Case ComponentData.pfacutofftypeEnum.pfacutofftypeUser

            Case ComponentData.pfacutofftypeEnum.pfacutofftypePDPump
                ' Fewer than one head, a nonpositive speed or a negative buffer sets the cutoff to
                ' -1. CalculatePulsationSetupVariables then leaves mvardta unchanged.
                If PFAData.PFAPumpNumHeads < 1 Or PFAData.PFAPumpSpeed <= 0 Or PFAData.PFAPumpSpeedBuffer < 0 Then
                    PFAData.PFACutoffFrequency = -1
                Else
                    ' Speed is raised by the buffer percent, converted from per-minute to
                    ' per-second, and multiplied by 6 and the head count: 3 heads at 300 rpm with
                    ' a 10 percent buffer give 6 * 3 * 330 / 60 = 99 Hz.
                    PFAData.PFACutoffFrequency = 6 * PFAData.PFAPumpNumHeads * (PFAData.PFAPumpSpeed + PFAData.PFAPumpSpeed * PFAData.PFAPumpSpeedBuffer / 100) / 60
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Prepares the pulse-side timing: cutoff, half period, the fixed 60-second window and the
    ''' pulse peak. It must precede CalculateSectionPipesVariables, which reads mvardta and
    ''' mvarTprime.
    ''' </summary>
    Friend Sub CalculatePulsationSetupVariables(ByRef PFAData As ComponentData.PFAParamsStruct)

        'The following variables assume that SteadyStateFlow, PulseMagnitude, FilterOrder & FilterRipple are
        'all known input values for determining the Pressure Wave.

        CalculateCutoffFrequency(PFAData)

        ' A cutoff of zero or less keeps the previous mvardta.
        If PFAData.PFACutoffFrequency <= 0 Then
        Else
            ' Half the cutoff period: 99 Hz gives 1 / 198, about 0.00505 seconds.
            mvardta = 1 / (2 * PFAData.PFACutoffFrequency)
        End If

        mvarTmin = 60
        mvarTprime = mvarTmin

        ' Runs last and, through CopySteadyStateFlowFromJunction, also refreshes the steady flow
        ' from the junction.
        CalculatePulseMagnitude(PFAData)

    End Sub

    ''' <summary>
    ''' Derives block sizes and sample rates from the solver step and the values set by
    ''' CalculatePulsationSetupVariables, and may lengthen the run. Example with a 0.001 s step and
    ''' mvardta 0.00505: forcing rate 1000 Hz, forcing block 8192, decimation 5, spacing 0.005,
    ''' pressure block 16384, pressure rate 200 Hz, and Tc 82 s.
    ''' </summary>
    Friend Sub CalculateSectionPipesVariables()

        With ComponentData.TransientControl

            mvardtb = .TimeStepSeconds

            ' Assumes a positive time step; the block-size formula below also takes the logarithm
            ' of this step.
            mvarForcingFunctionSampleRate = 1 / mvardtb

            'Subroutine will make ForcingFunctionBlockSize a power of 2 by truncating (similar to decimation factor)
            Dim x As Integer

            ' Exponent of the smallest power of two strictly above 5 / dtb, so the block spans
            ' more than 5 seconds. With dtb 0.001, log2(5000) is about 12.29, Int gives 12 and x
            ' is 13.
            x = 1 + Int((Math.Log(5) - Math.Log(mvardtb)) / Math.Log(2))

            ' 2^13 = 8192 samples, which is 8.192 seconds at 0.001 s.
            mvarForcingFunctionBlockSize = 2 ^ x

            ' Whole solver steps per half cutoff period, truncated: 0.00505 / 0.001 gives 5. It is
            ' 0 when the solver step is longer than mvardta.
            mvarDecimationFactor = Int(mvardta / mvardtb)
            mvardtc = mvarDecimationFactor * mvardtb
            ' A zero factor would give zero spacing and an infinite rate, so the spacing falls
            ' back to one solver step.
            If mvardtc = 0 Then mvardtc = mvardtb
            ' Exponent of the smallest power of two above mvarTprime / mvardtc: 60 / 0.005 =
            ' 12000, log2 is about 13.55, so the exponent is 14 and the block becomes 16384.
            mvarPressureResponseBlockSize = 1 + Int((Math.Log(mvarTprime) - Math.Log(mvardtc)) / Math.Log(2))
            mvarPressureResponseBlockSize = 2 ^ mvarPressureResponseBlockSize
            mvarPressureResponseSampleRate = 1 / mvardtc
            ' Seconds needed to fill the pressure block: 16384 / 200 = 81.92, rounded up to 82.
            mvarTc = Math.Ceiling(mvarPressureResponseBlockSize / mvarPressureResponseSampleRate)
            ' Lengthening the run makes the solver output hold a full pressure block after
            ' decimation. A stop time that is already longer is kept.
            If .StopTimeSeconds < mvarTc Then .StopTimeSeconds = mvarTc
        End With

    End Sub

    ''' <summary>
    ''' Builds a rectangular pulse two samples wide, starting at the pulse time, in FlowUnits. For
    ''' graphing it spans all solver steps and shows absolute flow. Otherwise it spans
    ''' ForcingFunctionBlockSize samples and holds only the rise above steady flow, which is the
    ''' form LPF and the FFTs work on. Steady flow and peak are converted only for assigned mass or
    ''' volume flows and for fixed-flow pumps of those two kinds; for anything else the module
    ''' fields keep what they last held.
    ''' </summary>
    Friend Function GeneratePulse(ByVal FlowUnits As String, Optional ByVal IsForGraph As Boolean = False) As RawDataSet

        Dim FinishedPulse As New RawDataSet
        Dim TopPulled As Boolean = False
        ' Counts down the samples still at peak; starting from 2, exactly two consecutive samples
        ' carry the peak.
        Dim L As Integer = 2
        Dim Instant As Single
        Dim JO As JunctionCommon
        Dim i As Integer

        With FinishedPulse
            .ResetNumYGroups(1)
            .XUnits = ComponentData.TransientControl.TimeStepUnits
            .YUnits(1) = FlowUnits
        End With

        'Check whether PulseStartTime is zero
        'if it is then give it value of DeltaT
        'This is done to avoid division by zero error

        Instant = ComponentData.PFAParameters.PFAPulseStartTime * Units_Mod.GetConversionFactor(24, ComponentData.PFAParameters.PFAPulseStartTimeUnits, ComponentData.TransientControl.TimeStepUnits)
        ' The round trip through text moves the Single result into the Double field through
        ' CommonNumbers' parser.
        mvarPulseStartTimeInUnits = CommonNumbers.CDouble(Instant.ToString, False, False)

        ' The junction is looked up without a Nothing check, so a tag that resolves to an existing
        ' junction is a precondition.
        JO = GlobalDeclarations.JctObj(JctIndexFromTag(ComponentData.PFAParameters.PFAPulseLocationTag))
        Select Case JO.JctType

            Case GlobalDeclarations.jctTypeEnum.jctAssignedFlow

                With JO.JFlowKnown

                    Select Case .FlowType

                        Case GlobalDeclarations.flwTypeEnum.flwVolumeFlow

                            'Calculate Steady-State Flow in terms of FlowUnits
                            Instant = mvarInitialSteadyStateFlow * Units_Mod.GetConversionFactor(4, .FlowUnits, FlowUnits)
                            mvarSteadyStateFlowInUnits = CommonNumbers.CDouble(Instant.ToString, False, False)

                            'Calculate the peak magnitude in terms of FlowUnits
                            Instant = ComponentData.PFAParameters.PFAPulseMagnitudeValue * Units_Mod.GetConversionFactor(4, .FlowUnits, FlowUnits)
                            mvarPulseMagnitudeInUnits = CommonNumbers.CDouble(CStr(Instant), False, False)

                        Case GlobalDeclarations.flwTypeEnum.flwMassFlow

                            'Calculate Steady-State Flow in terms of FlowUnits
                            Instant = mvarInitialSteadyStateFlow * Units_Mod.GetConversionFactor(5, .FlowUnits, FlowUnits)
                            mvarSteadyStateFlowInUnits = CommonNumbers.CDouble(Instant.ToString, False, False)

                            'Calculate the peak magnitude in terms of FlowUnits
                            Instant = ComponentData.PFAParameters.PFAPulseMagnitudeValue * Units_Mod.GetConversionFactor(5, .FlowUnits, FlowUnits)
                            mvarPulseMagnitudeInUnits = CommonNumbers.CDouble(Instant.ToString, False, False)

                    End Select

                End With

            Case GlobalDeclarations.jctTypeEnum.jctPumpIndex

                With JO.JPump
                    If .IsFixedFlowPump Then
                        Select Case .PumpType

                            Case GlobalDeclarations.pumpTypeEnum.pumpVolumeFlowRate

                                'Calculate Steady-State Flow in terms of FlowUnits
                                Instant = mvarInitialSteadyStateFlow * Units_Mod.GetConversionFactor(4, .DesignFlowHeadUnits, FlowUnits)
                                mvarSteadyStateFlowInUnits = CommonNumbers.CDouble(Instant.ToString, False, False)

                                'Calculate the peak magnitude in terms of FlowUnits
                                Instant = CDbl(ComponentData.PFAParameters.PFAPulseMagnitudeValue.ToString) * Units_Mod.GetConversionFactor(4, .DesignFlowHeadUnits, FlowUnits)
                                mvarPulseMagnitudeInUnits = CommonNumbers.CDouble(Instant.ToString, False, False)

                            Case GlobalDeclarations.pumpTypeEnum.pumpMassFlowRate

                                'Calculate Steady-State Flow in terms of FlowUnits
                                Instant = mvarInitialSteadyStateFlow * Units_Mod.GetConversionFactor(5, .DesignFlowHeadUnits, FlowUnits)
                                mvarSteadyStateFlowInUnits = CommonNumbers.CDouble(Instant.ToString, False, False)

                                'Calculate the peak magnitude in terms of FlowUnits
                                Instant = ComponentData.PFAParameters.PFAPulseMagnitudeValue * Units_Mod.GetConversionFactor(5, .DesignFlowHeadUnits, FlowUnits)
                                mvarPulseMagnitudeInUnits = CommonNumbers.CDouble(Instant.ToString, False, False)

                        End Select

                    End If
                End With

        End Select

        ' Example: with a 0.005 step and a start of 0, the peak lands on samples 1 and 2 (times
        ' 0.005 and 0.010), and sample 0 stays at steady flow.
        If mvarPulseStartTimeInUnits = 0 Then

            mvarPulseStartTimeInUnits = CommonNumbers.CDouble(ComponentData.TransientControl.TimeStep.ToString, False, False)

        End If

        If IsForGraph Then

            FinishedPulse.ReDimNumRows(ComponentData.TransientControl.TotalTimeSteps, False, False)

            With ComponentData.TransientControl
                For i = 0 To .TotalTimeSteps - 1

                    ' Times are compared in time-step units, the same units the start time was
                    ' converted to. With start 0.01 and step 0.005, samples 0 and 1 are steady,
                    ' samples 2 and 3 are at peak, and the rest are steady.
                    Select Case i * .TimeStep

                        Case Is < mvarPulseStartTimeInUnits

                            FinishedPulse.AddXYData(i * .TimeStep, CommonNumbers.CSingle(mvarSteadyStateFlowInUnits.ToString, False, False), 1, i + 1, False)

                        Case Is >= mvarPulseStartTimeInUnits

                            If Not TopPulled Then
                                FinishedPulse.AddXYData(i * .TimeStep, CommonNumbers.CSingle(mvarPulseMagnitudeInUnits.ToString, False, False), 1, i + 1, False)
                                L = L - 1
                                If L = 0 Then TopPulled = True
                            Else
                                FinishedPulse.AddXYData(i * .TimeStep, CommonNumbers.CSingle(mvarSteadyStateFlowInUnits.ToString, False, False), 1, i + 1, False)
                            End If
                    End Select

                Next i
            End With

        Else

            ' The forcing-function length sets the row count, so the FFT and the filter see a
            ' power-of-two block.
            FinishedPulse.ReDimNumRows(mvarForcingFunctionBlockSize, False, False)

            With ComponentData.TransientControl
                For i = 0 To mvarForcingFunctionBlockSize - 1
                    Select Case i * .TimeStep
                        Case Is < mvarPulseStartTimeInUnits

                            ' Zero deviation before and after the pulse; LPF adds the steady flow
                            ' back later.
                            FinishedPulse.AddXYData(i * .TimeStep, CommonNumbers.CSingle(CStr(0), False, False), 1, i + 1, False)

                        Case Is >= mvarPulseStartTimeInUnits

                            If Not TopPulled Then
                                ' Peak minus steady flow: steady 100 and peak 150 give 50 on the
                                ' two pulse samples.
                                FinishedPulse.AddXYData(i * .TimeStep, CommonNumbers.CSingle(mvarPulseMagnitudeInUnits.ToString, False, False) - CommonNumbers.CSingle(mvarSteadyStateFlowInUnits.ToString, False, False), 1, i + 1, False)
                                L = L - 1
                                If L = 0 Then TopPulled = True
                            Else
                                FinishedPulse.AddXYData(i * .TimeStep, CommonNumbers.CSingle(CStr(0), False, False), 1, i + 1, False)
                            End If

                    End Select

                Next i
            End With
        End If

        Return FinishedPulse

    End Function

    ''' <summary>
    ''' Single-sided amplitude spectrum of the first Y column. Bin i sits at i *
    ''' ForcingFunctionSampleRate / ForcingFunctionBlockSize Hz, and its magnitude is scaled by 2 /
    ''' ForcingFunctionBlockSize. The input is therefore expected to hold exactly that block, as
    ''' GeneratePulse produces without IsForGraph.
    ''' </summary>
    Friend Function FFTPulse(ByVal RawDataSetIn As RawDataSet) As RawDataSet

        Dim FrequencyResponse As New RawDataSet
        Dim frequency As Double
        Dim Magnitude As Double
        Dim myMagnitude As Double
        Dim SolutionArray(RawDataSetIn.NumDataPoints - 1) As NationalInstruments.ComplexDouble
        Dim ArrayTimeDataRetrievedFromRawSet As Single()
        Dim ArrayToCompose(RawDataSetIn.NumDataPoints - 1) As Double
        Dim EmptyArray(RawDataSetIn.NumDataPoints - 1) As Double
        Dim i As Integer

        RawDataSetIn.GetYDataIntoArray(1, ArrayTimeDataRetrievedFromRawSet, 1, 0, -1, True)
        ' Each Single passes through its string form into Double.Parse; below, these real parts
        ' are paired with zero imaginary parts.
        ArrayToCompose = Array.ConvertAll(ArrayTimeDataRetrievedFromRawSet, Function(a As Single) Double.Parse(a))
        Erase ArrayTimeDataRetrievedFromRawSet
        SolutionArray = NationalInstruments.ComplexDouble.ComposeArray(ArrayToCompose, EmptyArray)

        ' The FFT runs in place on SolutionArray.
        NationalInstruments.Analysis.Dsp.Transforms.Fft(SolutionArray)

        With FrequencyResponse
            .ResetNumYGroups(1)
            .XUnits = "Hz"
            .YUnits(1) = RawDataSetIn.YUnits(1)
            .ReDimNumRows(SolutionArray.Length, False, False)
        End With

        For i = 0 To SolutionArray.Length - 1

            ' At 1000 Hz with 8192 samples, the bins are about 0.122 Hz apart.
            frequency = i * mvarForcingFunctionSampleRate / mvarForcingFunctionBlockSize
            Magnitude = SolutionArray(i).Magnitude
            ' Doubling folds the mirrored upper half into each lower bin, and dividing by the
            ' block length turns the FFT sum into an amplitude; a sinusoid of amplitude 1.0 on an
            ' exact bin reads 1.0.
            myMagnitude = (2 / mvarForcingFunctionBlockSize) * Magnitude
            FrequencyResponse.AddXYData(frequency, myMagnitude, 1, i + 1, False)

        Next

        Return FrequencyResponse

    End Function

    ''' <summary>
    ''' Runs a Chebyshev low-pass filter, built from the PFA order, cutoff and ripple at
    ''' ForcingFunctionSampleRate, over the first Y column. In OPS mode the output keeps the input's
    ''' X values one for one. Otherwise it spans all solver steps: inside the forcing block it adds
    ''' the steady flow back to the filtered values, and beyond the block it holds steady flow.
    ''' </summary>
    Friend Function LPF(ByRef TimeDomainFunction As RawDataSet, ByVal FlowUnits As String, Optional ByVal ThisIsOPSForcingFunction As Boolean = False) As RawDataSet
        ' The filter's sample rate is read here, so callers that swap ForcingFunctionSampleRate
        ' through SetPFAParamsForOPS must do so before calling.
        Dim mvarLPF As New NationalInstruments.Analysis.Dsp.Filters.ChebyshevLowpassFilter(ComponentData.PFAParameters.PFAFilterOrder,
                                                                                           ForcingFunctionSampleRate,
                                                                                           ComponentData.PFAParameters.PFACutoffFrequency,
                                                                                           ComponentData.PFAParameters.PFAFilterRipple)

        Dim FlowFromFile As Single()
        Dim FinalFilteredFunction(TimeDomainFunction.NumDataPoints - 1) As Double
        Dim InputDataDoubles As Double()
        Dim i As Integer
        Dim LPFFlow As Double
        Dim Instant As Double
        Dim FinalRawData As New RawDataSet


        TimeDomainFunction.GetYDataIntoArray(1, FlowFromFile, 1, 0, -1, True)
        InputDataDoubles = Array.ConvertAll(FlowFromFile, Function(a As Single) Double.Parse(a))
        FinalFilteredFunction = mvarLPF.FilterData(InputDataDoubles)

        With FinalRawData

            .ResetNumYGroups(1)
            .XUnits = ComponentData.TransientControl.TimeStepUnits
            .YUnits(1) = FlowUnits
            If ThisIsOPSForcingFunction Then
                .ReDimNumRows(TimeDomainFunction.NumDataPoints, False, False)
                For i = 0 To TimeDomainFunction.NumDataPoints - 1
                    .AddXYData(TimeDomainFunction.XValue(i + 1), CSng(FinalFilteredFunction(i)), 1, i + 1, True)
                Next

            Else
                ' Non-OPS output is aligned to solver steps and indexes FinalFilteredFunction by
                ' step number, so the filtered array must cover every step inside the forcing
                ' block.
                .ReDimNumRows(ComponentData.TransientControl.TotalTimeSteps, False, False)
                With ComponentData.TransientControl
                    For i = 0 To .TotalTimeSteps - 1
                        Instant = i * .TimeStep
                        Select Case Instant
                            ' Steps 0 to ForcingFunctionBlockSize - 1 carry filtered data; with
                            ' 8192 samples at 0.001 s that reaches 8.191 s.
                            Case Is <= (mvarForcingFunctionBlockSize - 1) * .TimeStep
                                ' Adding the steady flow to the filtered deviation turns
                                ' GeneratePulse's zero-based pulse back into absolute flow.
                                LPFFlow = CommonNumbers.CSingle(FinalFilteredFunction(i).ToString, False, False) + CommonNumbers.CSingle(mvarSteadyStateFlowInUnits.ToString, False, False)
                                FinalRawData.AddXYData(CommonNumbers.CSingle(Instant.ToString, False, False), CommonNumbers.CSingle(LPFFlow.ToString, False, False), 1, i + 1, False)
                            Case Else
                                FinalRawData.AddXYData(CommonNumbers.CSingle(Instant.ToString, False, False), CommonNumbers.CSingle(mvarSteadyStateFlowInUnits.ToString, False, False), 1, i + 1, False)
                        End Select
                    Next i
                End With
            End If
        End With

        Return FinalRawData

    End Function

    ''' <summary>
    ''' Same spectrum as FFTPulse, but with arrays fixed at ForcingFunctionBlockSize and the Y axis
    ''' labeled in the preferred pressure units.
    ''' </summary>
    Friend Function FFTLPF(ByVal RawDataSetIn As RawDataSet) As RawDataSet

        Dim FrequencyResponse As New RawDataSet
        Dim Frequency As Double
        Dim Magnitude As Double
        Dim myMagnitude As Double
        Dim SolutionArray(mvarForcingFunctionBlockSize - 1) As NationalInstruments.ComplexDouble
        Dim ArrayTimeDataRetrievedFromRawSet As Single()
        Dim ArrayToCompose(mvarForcingFunctionBlockSize - 1) As Double
        Dim EmptyArray(mvarForcingFunctionBlockSize - 1) As Double
        Dim i As Integer

        RawDataSetIn.GetYDataIntoArray(1, ArrayTimeDataRetrievedFromRawSet, 1, mvarForcingFunctionBlockSize, -1, True)

        ArrayToCompose = Array.ConvertAll(ArrayTimeDataRetrievedFromRawSet, Function(a As Single) Double.Parse(a))
        Erase ArrayTimeDataRetrievedFromRawSet
        SolutionArray = NationalInstruments.ComplexDouble.ComposeArray(ArrayToCompose, EmptyArray)

        NationalInstruments.Analysis.Dsp.Transforms.Fft(SolutionArray)

        With FrequencyResponse
            .ResetNumYGroups(1)
            .XUnits = "Hz"

            ' Units come from the preferred pressure setting, not from the input data set.
            .YUnits(1) = ComponentData.GetPreferredPressureUnits(1, False)

            .ReDimNumRows(mvarForcingFunctionBlockSize, False, False)

        End With

        For i = 0 To mvarForcingFunctionBlockSize - 1

            ' Bin spacing and the 2 / N scaling match FFTPulse.
            Frequency = i * mvarForcingFunctionSampleRate / mvarForcingFunctionBlockSize
            Magnitude = SolutionArray(i).Magnitude
            myMagnitude = (2 / mvarForcingFunctionBlockSize) * Magnitude
            FrequencyResponse.AddXYData(Frequency, myMagnitude, 1, i + 1, False)

        Next

        Return FrequencyResponse

    End Function

    ''' <summary>
    ''' Pressure amplitude spectrum for graphing. In a PFA scenario it uses the pressure-response
    ''' block and rate; otherwise it uses the forcing block and rate. It skips input element 0 and
    ''' transforms the next BlockSize values, so the input must hold at least BlockSize + 1 values
    ''' or Array.Copy throws. The complex spectrum is passed back for the bin-by-bin division in
    ''' ProcessPipeStationPressureData.
    ''' </summary>
    Friend Sub FFTPSIForGraphing(ByVal DataToFFTIn As Single(), ByRef FrequencyList As List(Of Double), ByRef MagnitudeList As List(Of Double), Optional ByRef ComplexDataArrayReturned() As NationalInstruments.ComplexDouble = Nothing)

        Dim BlockSize As Integer
        Dim SampleRate As Double

        If ComponentData.ScenarioMgr.ActiveScenario.ScenarioTypeFlag = ComponentData.eScenarioType.PFA Then
            BlockSize = mvarPressureResponseBlockSize
            SampleRate = mvarPressureResponseSampleRate
        Else
            BlockSize = mvarForcingFunctionBlockSize
            SampleRate = mvarForcingFunctionSampleRate
        End If

        Dim FrequencyResponse As New RawDataSet
        Dim Magnitude As Double
        Dim SolutionArray(BlockSize - 1) As NationalInstruments.ComplexDouble
        Dim ArrayTimeDataRetrievedFromRawSet(BlockSize - 1) As Double
        Dim ArrayToCompose(DataToFFTIn.Length - 1) As Double
        Dim EmptyArray(BlockSize - 1) As Double
        Dim i As Integer

        ArrayToCompose = Array.ConvertAll(DataToFFTIn, Function(a As Single) Double.Parse(a))
        Erase DataToFFTIn

        ' Starting at index 1 skips the first sample and takes exactly one block.
        Array.Copy(ArrayToCompose, 1, ArrayTimeDataRetrievedFromRawSet, 0, BlockSize)

        Erase ArrayToCompose

        SolutionArray = NationalInstruments.ComplexDouble.ComposeArray(ArrayTimeDataRetrievedFromRawSet, EmptyArray)

        NationalInstruments.Analysis.Dsp.Transforms.Fft(SolutionArray)

        ComplexDataArrayReturned = SolutionArray

        For i = 0 To BlockSize - 1

            ' Bin i is at i * SampleRate / BlockSize Hz: at 200 Hz with 16384 samples, bin 1 is
            ' about 0.0122 Hz.
            FrequencyList.Add(i * SampleRate / BlockSize)

            Magnitude = SolutionArray(i).Magnitude
            MagnitudeList.Add((2 / BlockSize) * Magnitude)
        Next

    End Sub

    ''' <summary>
    ''' Spectrum over the whole input minus its first and last values, at the solver rate. An input
    ''' of n values gives n - 2 points: 1002 values produce a 1000-point FFT whose bins are 1 /
    ''' (1000 * step) Hz apart.
    ''' </summary>
    Friend Sub FFTPressureWave_API618(ByVal DataToFFTIn As Single(), ByRef FrequencyList As List(Of Double), ByRef AmplitudeList As List(Of Double))

        Dim BlockSize As Integer
        Dim SampleRate As Double
        Dim Magnitude As Double
        Dim ArrayToCompose() As Double
        Dim EmptyArray() As Double
        Dim i As Integer

        SampleRate = 1 / ComponentData.TransientControl.TimeStepSeconds

        ' BlockSize is one less than the input length, and the transform uses BlockSize - 1
        ' points.
        BlockSize = DataToFFTIn.Length - 1

        Dim ArrayTimeDataRetrievedFromRawSet(BlockSize - 2) As Double

        ReDim EmptyArray(BlockSize - 2)

        ReDim ArrayToCompose(BlockSize - 2)

        Dim SolutionArray(BlockSize - 2) As NationalInstruments.ComplexDouble

        ArrayToCompose = Array.ConvertAll(DataToFFTIn, Function(a As Single) Double.Parse(a))
        Erase DataToFFTIn

        ' Copies indices 1 through n - 2, dropping the first and last samples.
        Array.Copy(ArrayToCompose, 1, ArrayTimeDataRetrievedFromRawSet, 0, BlockSize - 1)

        Erase ArrayToCompose

        SolutionArray = NationalInstruments.ComplexDouble.ComposeArray(ArrayTimeDataRetrievedFromRawSet, EmptyArray)

        NationalInstruments.Analysis.Dsp.Transforms.Fft(SolutionArray)

        For i = 0 To BlockSize - 2

            FrequencyList.Add(i * SampleRate / (BlockSize - 1))

            Magnitude = SolutionArray(i).Magnitude
            AmplitudeList.Add((2 / (BlockSize - 1)) * Magnitude)

        Next

    End Sub

    ''' <summary>
    ''' Forcing-block spectrum of section pressures, used by CheckAPI674. In a PFA scenario it
    ''' returns with both lists untouched. Otherwise it takes ForcingFunctionBlockSize samples
    ''' starting at index 1, so the input must hold at least one more value than that.
    ''' </summary>
    Friend Sub FFTPressureWave_API674(ByVal DataToFFTIn As Single(), ByRef FrequencyList As List(Of Double), ByRef AmplitudeList As List(Of Double))

        Dim BlockSize As Integer
        Dim SampleRate As Double
        Dim FrequencyResponse As New RawDataSet
        Dim Magnitude As Double
        Dim ArrayToCompose() As Double
        Dim EmptyArray() As Double
        Dim i As Integer

        If ComponentData.ScenarioMgr.ActiveScenario.ScenarioTypeFlag <> ComponentData.eScenarioType.PFA Then

            BlockSize = mvarForcingFunctionBlockSize
            SampleRate = mvarForcingFunctionSampleRate

            ReDim EmptyArray(BlockSize - 1)

            Dim ArrayTimeDataRetrievedFromRawSet(BlockSize - 1) As Double

            ReDim ArrayToCompose(DataToFFTIn.Length - 1)

            Dim SolutionArray(BlockSize - 1) As NationalInstruments.ComplexDouble

            ArrayToCompose = Array.ConvertAll(DataToFFTIn, Function(a As Single) Double.Parse(a))
            Erase DataToFFTIn

            ' CheckAPI674 fills its arrays from index 1, so starting the copy at 1 skips their
            ' unused slot 0.
            Array.Copy(ArrayToCompose, 1, ArrayTimeDataRetrievedFromRawSet, 0, BlockSize)

            Erase ArrayToCompose

            SolutionArray = NationalInstruments.ComplexDouble.ComposeArray(ArrayTimeDataRetrievedFromRawSet, EmptyArray)

            NationalInstruments.Analysis.Dsp.Transforms.Fft(SolutionArray)

            For i = 0 To BlockSize - 1

                FrequencyList.Add(i * SampleRate / BlockSize)

                Magnitude = SolutionArray(i).Magnitude
                AmplitudeList.Add((2 / BlockSize) * Magnitude)

            Next

        End If

    End Sub

    ''' <summary>
    ''' Forcing-function spectrum, sized and spaced like FFTPSIForGraphing so that both spectra
    ''' share bins and can be divided bin by bin. Unlike the pressure version it starts at index 0,
    ''' because OriginalData is filled from 0.
    ''' </summary>
    Friend Sub FFTForcingFunctionForGraphing(ByVal DataToFFTIn As Single(), ByRef FrequencyList As List(Of Double), ByRef MagnitudeList As List(Of Double), ByRef ComplexDataArrayReturned() As NationalInstruments.ComplexDouble)

        Dim BlockSize As Integer
        Dim SampleRate As Double

        If ComponentData.ScenarioMgr.ActiveScenario.ScenarioTypeFlag = ComponentData.eScenarioType.PFA Then
            BlockSize = mvarPressureResponseBlockSize
            SampleRate = mvarPressureResponseSampleRate
        Else
            BlockSize = mvarForcingFunctionBlockSize
            SampleRate = mvarForcingFunctionSampleRate
        End If

        Dim Magnitude As Double
        Dim SolutionArray(BlockSize - 1) As NationalInstruments.ComplexDouble
        Dim ArrayTimeDataRetrievedFromRawSet(BlockSize - 1) As Double
        Dim ArrayToCompose(DataToFFTIn.Length - 1) As Double
        Dim EmptyArray(BlockSize - 1) As Double
        Dim i As Integer

        ArrayToCompose = Array.ConvertAll(DataToFFTIn, Function(a As Single) Double.Parse(a))
        Erase DataToFFTIn

        ' Copies BlockSize values from index 0; the input must hold at least BlockSize values.
        Array.Copy(ArrayToCompose, 0, ArrayTimeDataRetrievedFromRawSet, 0, BlockSize)

        Erase ArrayToCompose

        SolutionArray = NationalInstruments.ComplexDouble.ComposeArray(ArrayTimeDataRetrievedFromRawSet, EmptyArray)

        NationalInstruments.Analysis.Dsp.Transforms.Fft(SolutionArray)

        ComplexDataArrayReturned = SolutionArray

        For i = 0 To BlockSize - 1

            FrequencyList.Add(i * SampleRate / BlockSize)

            Magnitude = SolutionArray(i).Magnitude
            MagnitudeList.Add((2 / BlockSize) * Magnitude)

        Next

    End Sub

    ''' <summary>
    ''' Creates an empty frequency-response table. The key on Pipe, Section and PointIndex makes
    ''' each point unique, so a repeated triple is refused when added.
    ''' </summary>
    Friend Function InitializeFrequencyResponseDataTable() As DataTable

        Dim myTable As New DataTable
        Dim myDataColumn1 As New DataColumn("Pipe", GetType(Integer))
        Dim myDataColumn2 As New DataColumn("Section", GetType(Integer))
        Dim myDataColumn3 As New DataColumn("PointIndex", GetType(Integer))
        Dim myDataColumn4 As New DataColumn("Argument", GetType(Double))
        Dim myDataColumn5 As New DataColumn("Value", GetType(Double))

        myTable.Columns.Add(myDataColumn1)
        myTable.Columns.Add(myDataColumn2)
        myTable.Columns.Add(myDataColumn3)
        myTable.Columns.Add(myDataColumn4)
        myTable.Columns.Add(myDataColumn5)

        myTable.PrimaryKey = New DataColumn() {myTable.Columns(0), myTable.Columns(1), myTable.Columns(2)}

        Return myTable

    End Function

    ''' <summary>
    ''' Appends one point. When the row breaks the primary key or a column type it returns False
    ''' instead of throwing, and the table is left unchanged.
    ''' </summary>
    Friend Function AddRowToFrequencyResponseDataTable(pipe As Integer, section As Integer, index As Integer, x As Double, y As Double) As Boolean

        Dim myDataRow As DataRow = FrequencyResponseDataTable.NewRow

        Try
            myDataRow(0) = pipe
            myDataRow(1) = section
            myDataRow(2) = index
            myDataRow(3) = x
            myDataRow(4) = y
            FrequencyResponseDataTable.Rows.Add(myDataRow)
            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the frequency table for the given pipe,section items, then returns a view filtered
    ''' to those items and sorted by pipe, section and point. Any exception is shown to the user,
    ''' and the returned view is then Nothing.
    ''' </summary>
    Friend Function GetPFAFrequencyData(ByVal PipesAndSections As List(Of String), ByVal PressureUnits As String, ByVal FlowUnits As String) As DataView
        Dim myDataView As DataView
        Dim PipeSectionAsString As String

        Try

            FrequencyResponseDataTable = InitializeFrequencyResponseDataTable()
            ProcessPipeStationPressureData(PipesAndSections, PressureUnits, FlowUnits)
            FrequencyResponseDataTable.AcceptChanges()

            PipeSectionAsString = ""

            For Each item In PipesAndSections
                ' Item "12,3" becomes "12 AND Section = 3", and the loop appends "(Pipe = 12 AND
                ' Section = 3) OR"; any letter P is removed first.
                Dim s As String = item.Trim.ToUpper.Replace("P", "").Replace(",", " AND Section = ")
                PipeSectionAsString = PipeSectionAsString & "(Pipe = " & s & ") OR"
            Next

            If PipeSectionAsString <> "" Then
                ' Drops the trailing " OR"; two items give "(Pipe = 12 AND Section = 3) OR(Pipe =
                ' 14 AND Section = 0)".
                PipeSectionAsString = PipeSectionAsString.Substring(0, PipeSectionAsString.Length - 3)
            End If

            ' An empty list leaves the filter empty, so the view shows every row.
            myDataView = New DataView(FrequencyResponseDataTable, PipeSectionAsString, "Pipe, Section, PointIndex", DataViewRowState.CurrentRows)

        Catch ex As Exception
            Common_Mod.ShowMessage(ex, Nothing, "")
        End Try

        Return myDataView

    End Function

    ''' <summary>
    ''' For each pipe,section item, reads the static pressure history, transforms it and writes rows
    ''' to FrequencyResponseDataTable. With FlowUnits "None" the rows are the pressure amplitudes;
    ''' otherwise each row is the magnitude of the pressure spectrum divided by the forcing spectrum
    ''' at that bin. The transient output file is opened here and closed in Finally even if a step
    ''' throws.
    ''' </summary>
    Private Sub ProcessPipeStationPressureData(PipesAndSections As List(Of String), ByVal PressureUnits As String, ByVal FlowUnits As String)

        Dim psiData() As Single
        Dim singles() As Single
        Dim NumSingles As Integer
        Dim DeltaFrequency As Double

        Dim myPipeList As New List(Of Integer)
        Dim mySectionList As New List(Of Integer)
        Dim PipeTag As Integer
        Dim TimeStep As Single
        Dim FrequencyCount As Integer

        Dim NumTimeSteps As Integer
        Dim StartTimeStep As Integer
        Dim TimeStepInterval As Integer
        Dim i As Integer

        ' Each item must be two integers separated by a comma; CInt throws on anything else.
        For Each pipeAndSection In PipesAndSections
            Dim myData() As String = pipeAndSection.Split(","c)
            myPipeList.Add(CInt(myData(0)))
            mySectionList.Add(CInt(myData(1)))
        Next

        ' In a PFA scenario every TimeStepInterval-th pressure sample is kept, which gives the
        ' decimated spacing mvardtc.
        TimeStepInterval = mvarDecimationFactor
        ' PointIndex keeps counting across all items, so it is unique in the whole table rather
        ' than per pipe.
        FrequencyCount = 0

        GlobalDeclarations.TransOutFile.OpenFile(False, -1, False, False)

        Try
        For myPipeIndex As Integer = 0 To myPipeList.Count - 1

            Dim id As Integer = PipeIndexFromTag(myPipeList(myPipeIndex))
            Dim section As Integer = mySectionList(myPipeIndex)
            StartTimeStep = 0
            ' Requests all solver steps, starting from step 0.
            NumTimeSteps = ComponentData.TransientControl.TotalTimeSteps - 1
            TimeStep = ComponentData.TransientControl.TimeStepSeconds

            Dim ListOfFrequencies_ForPSI As New List(Of Double)
            Dim ListOfMagnitudes_ForPSI As New List(Of Double)
            Dim ListOfFrequencies_ForForcingFunction As New List(Of Double)
            Dim ListOfMagnitudes_ForForcingFunction As New List(Of Double)

            Dim BlockSize As Integer
            Dim SampleRate As Single
            If ComponentData.ScenarioMgr.ActiveScenario.ScenarioTypeFlag = ComponentData.eScenarioType.PFA Then
                BlockSize = mvarPressureResponseBlockSize
                SampleRate = mvarPressureResponseSampleRate
            Else
                BlockSize = mvarForcingFunctionBlockSize
                SampleRate = mvarForcingFunctionSampleRate
                ' Outside PFA the pressure is used at the full solver rate, and the interval stays
                ' 1 for every later item.
                TimeStepInterval = 1
            End If

            Dim OriginalData(BlockSize - 1) As Single
            Dim ComplexArray(BlockSize - 1) As NationalInstruments.ComplexDouble
            Dim ComplexArrayForced(BlockSize - 1) As NationalInstruments.ComplexDouble

            ReDim OriginalData(BlockSize - 1)

            'solution of FFT is return as an argument
            'it is just to simplify polar and cartesian math
            'for plotting purposes

            'make a single array of pressures for 1 pipe, 1 section across time

            GlobalDeclarations.TransOutFile.GetRangePipeWHValues(GlobalDeclarations.transFilePipeEnum.transFilePipePressureStatic, GlobalDeclarations.PipeObj(id).Number, section, PipeTag, psiData, 0, -1, StartTimeStep, NumTimeSteps, PressureUnits, False, False, Nothing)

            If ComponentData.ScenarioMgr.ActiveScenario.ScenarioTypeFlag = ComponentData.eScenarioType.PFA Then
                ' A zero decimation factor would make the Step below 0, so the interval falls back
                ' to every sample.
                If mvarDecimationFactor = 0 Then TimeStepInterval = 1
                If ComponentData.TransientControl.Frequency = 1 Then
                    Dim k As Integer = 0
                    ' Sized from the count that GetRangePipeWHValues returns through PipeTag. With
                    ' interval 5, samples 0, 5, 10 and so on move to slots 0, 1, 2.
                    Dim New_PSIData(Int(PipeTag / TimeStepInterval)) As Single
                    For j As Integer = 0 To psiData.Length - 1 Step TimeStepInterval
                        New_PSIData(k) = psiData(j)
                        k = k + 1
                    Next
                    Erase psiData
                    psiData = New_PSIData
                    Erase New_PSIData
                End If
            End If

            ' ComplexArray receives the raw complex spectrum for the division further down.
            FFTPSIForGraphing(psiData, ListOfFrequencies_ForPSI, ListOfMagnitudes_ForPSI, ComplexArray)

            Select Case FlowUnits
                Case "None"

                    For i = 0 To ListOfFrequencies_ForPSI.Count - 1
                        Dim F As Double = ListOfFrequencies_ForPSI(i)
                        Dim M As Double = ListOfMagnitudes_ForPSI(i)

                        AddRowToFrequencyResponseDataTable(myPipeList(myPipeIndex), section, FrequencyCount, F, M)

                        FrequencyCount = FrequencyCount + 1
                    Next
                Case Else

                    Dim PulseAsRawDataSet As RawDataSet
                    Dim LPFPulseAsRawDataSet As RawDataSet

                    'FFT the Forcing Function
                    If ComponentData.ScenarioMgr.ActiveScenario.ScenarioTypeFlag = ComponentData.eScenarioType.PFA Then
                        ' The pulse deviation is filtered at the full solver rate, then sampled at
                        ' the decimation interval so its spacing matches the pressure samples.
                        PulseAsRawDataSet = GeneratePulse(FlowUnits, False)
                        LPFPulseAsRawDataSet = LPF(PulseAsRawDataSet, FlowUnits, False)

                        ' YValue is 1-based, hence i + 1. With block 16384 and interval 5 the last
                        ' row read is 81916. CalculateSectionPipesVariables raised the stop time
                        ' to Tc (82 s, or 82000 steps at 0.001 s), so LPF's step-aligned output is
                        ' long enough.
                        For i = 0 To (BlockSize - 1) * TimeStepInterval Step TimeStepInterval
                            OriginalData(i / TimeStepInterval) = LPFPulseAsRawDataSet.YValue(i + 1, 1)
                        Next
                    Else

                        Dim NewRawData As New RawDataSet

                        ' Outside PFA the forcing is the one-cycle table that
                        ' CalcPDPumpForceFunction wrote into the junction's transient data.
                        With GlobalDeclarations.JctObj(ComponentData.PFAParameters.PFAPulseLocationJctIndex)

                            Select Case .JctType

                                Case GlobalDeclarations.jctTypeEnum.jctAssignedFlow
                                    NewRawData.CopyMeFrom(.JFlowKnown.TransientData(0))

                                Case GlobalDeclarations.jctTypeEnum.jctPumpIndex
                                    NewRawData.CopyMeFrom(.JPump.TransientData(0))

                            End Select
                        End With
                        ' CalcPDPumpForceFunction makes the last point equal to the first.
                        ' Dropping it keeps that value from appearing twice where the tiled copies
                        ' join.
                        If NewRawData.NumDataPoints < BlockSize Then NewRawData.RemoveRow(NewRawData.NumDataPoints)
                        NewRawData.GetYDataIntoArray(1, singles, 1, 0, NumSingles, True)
                        Dim q As Integer = 0
                        ' Repeats the cycle end to end until BlockSize samples are filled; a
                        ' 204-point cycle fills 8192 slots with about 40 copies.
                        While q < BlockSize
                            For S = 0 To NumSingles - 1
                                OriginalData(q) = singles(S)
                                q = q + 1
                                If q = BlockSize Then Exit While
                            Next
                        End While

                    End If

                    ' Uses the same block size and rate as the pressure FFT, so bin i refers to
                    ' the same frequency in both spectra.
                    FFTForcingFunctionForGraphing(OriginalData, ListOfFrequencies_ForForcingFunction, ListOfMagnitudes_ForForcingFunction, ComplexArrayForced)

                    For i = 0 To BlockSize - 1
                        'Main frequency domain function
                        Dim ComplexCoefficient = ComplexArray(i) / ComplexArrayForced(i)

                        ' Pressure amplitude per unit of forcing, at the pressure bin's frequency.
                        AddRowToFrequencyResponseDataTable(myPipeList(myPipeIndex), section, FrequencyCount, ListOfFrequencies_ForPSI(i), ComplexCoefficient.Magnitude)
                        FrequencyCount = FrequencyCount + 1
                    Next
            End Select

            ' Only the pump pulse source reports a resolution. It is taken once, from bin 1 of the
            ' first item, which equals SampleRate / BlockSize.
            If ComponentData.PFAParameters.PFAPulseSource = ComponentData.PFAPulseSourceEnum.PFAPulseSourcePDPump Then
                If DeltaFrequency = 0 Then DeltaFrequency = ListOfFrequencies_ForPSI(1)
            End If


        Next

        Finally
            GlobalDeclarations.TransOutFile.CloseFile(False)
        End Try

        If ComponentData.PFAParameters.PFAPulseSource = ComponentData.PFAPulseSourceEnum.PFAPulseSourcePDPump Then

            ' Scientific format with Digits - 1 decimals: Digits 4 gives "0.000E+00", and 200 /
            ' 16384 shows as 1.221E-02.
            Dim FormatString As String = "0." & New String("0"c, ComponentData.OutputData.Digits - 1) & "E+00"
            Dim myData As String = Format(DeltaFrequency, FormatString)
            GlobalDeclarations.FORMMDI.PulsationMgrControl1.LBL_FreqRes.Text = "Frequency Resolution: " & myData & " Hz"

            ComponentData.PFAParameters.PFAGraphFrequencyResolution = myData

        End If

    End Sub

    ''' <summary>
    ''' Checks every required PFA input and returns False if any fails; all checks run, none stops
    ''' the others. The pulse location must resolve to a junction; user magnitudes need known units
    ''' and a positive value; filtering needs an order from 1 to 10 and a positive ripple.
    ''' </summary>
    Friend Function IsPFADefined() As Boolean

        Dim p As Boolean = True

        With ComponentData.PFAParameters

            ' Index 0 means the tag found no junction.
            If JctIndexFromTag(.PFAPulseLocationTag) = 0 Then
                p = False
            End If

            If .PFAPulseMagnitudeType = 1 Then 'User

                If Not UnitsExist(.PFAPulseMagnitudeUnits) Then
                    p = False
                End If
                If .PFAPulseMagnitudeValue <= 0 Then
                    p = False
                End If
            End If

            If .PFAUseFiltering Then
                If .PFAFilterOrder < 1 Or .PFAFilterOrder > 10 Then
                    p = False
                End If
                If .PFAFilterRipple <= 0 Then
                    p = False
                End If
            End If

            Dim uaa As String = ""

            If Common_Mod.GetAppNumber(uaa) = 9 Then
                If .PFACutoffFequencyType = ComponentData.pfacutofftypeEnum.pfacutofftypeUser Then
                    If .PFACutoffFrequency <= 0 Then
                        p = False
                    End If
                ' A pump-based cutoff needs at least one head, a speed of at least 1 and a buffer
                ' from 0 to 100 percent, which are the inputs CalculateCutoffFrequency uses.
                ElseIf .PFACutoffFequencyType = ComponentData.pfacutofftypeEnum.pfacutofftypePDPump Then
                    If .PFAPumpNumHeads < 1 Then
                        p = False
                    End If
                    If .PFAPumpSpeed < 1 Then
                        p = False
                    End If
                    If .PFAPumpSpeedBuffer < 0 Or .PFAPumpSpeedBuffer > 100 Then
                        p = False
                    End If


                End If
            Else
                uaa = ""
                If Common_Mod.GetAppNumber(uaa) = 20 Then
                    If .PFACutoffFrequency <= 0 Then
                        p = False
                    End If

                End If

            End If

            ' Pump geometry, clearance and both pressures feed CalcPDPumpForceFunction, so
            ' whenever the cutoff type is the pump type each must be positive and have recognized
            ' units.
            If .PFACutoffFequencyType = ComponentData.pfacutofftypeEnum.pfacutofftypePDPump Then
                If Not UnitsExist(.PFAPumpMinRPMUnits) Then
                    p = False
                End If
                If .PFAPumpMinRPM <= 0 Then
                    p = False
                End If
                If Not UnitsExist(.PFAPumpBoreUnits) Then
                    p = False
                End If
                If .PFAPumpBore <= 0 Then
                    p = False
                End If
                If Not UnitsExist(.PFAPumpStrokeUnits) Then
                    p = False
                End If
                If .PFAPumpStroke <= 0 Then
                    p = False
                End If
                If Not UnitsExist(.PFAPumpRodLengthUnits) Then
                    p = False
                End If
                If .PFAPumpRodLength <= 0 Then
                    p = False
                End If
                If Not UnitsExist(.PFAPumpClearanceUnits) Then
                    p = False
                End If
                If .PFAPumpClearance <= 0 Then
                    p = False
                End If
                If Not UnitsExist(.PFAPumpSuctionPressUnits) Then
                    p = False
                End If
                If .PFAPumpSuctionPress <= 0 Then
                    p = False
                End If
                If Not UnitsExist(.PFAPumpDischargePressUnits) Then
                    p = False
                End If
                If .PFAPumpDischargePress <= 0 Then
                    p = False
                End If
            End If

        End With

        Return p

    End Function

    ''' <summary>
    ''' Validates the PFA setup, shows every problem found in one dialog, and returns False when
    ''' there is any. It recomputes the setup variables first, which can lengthen the stop time. It
    ''' then checks the pulse start and the junction, and in a PFA scenario checks that the
    ''' junction's steady flow, units and transient table still match what the pulse was built from.
    ''' </summary>
    Friend Function CheckPFADataIsConsistent() As Boolean
        Dim r As String
        Dim errList As New List(Of String)

        If Not IsPFADefined() Then
            errList.Add("The PFA data is not defined.")
        Else

            ' Must run before the start-time test, because CalculateSectionPipesVariables can
            ' raise StopTimeSeconds to Tc.
            CalculatePulsationSetupVariables(ComponentData.PFAParameters)
            CalculateSectionPipesVariables()

            With ComponentData.PFAParameters

                If .PFAPulseStartTime * Units_Mod.Convert_To_seconds(.PFAPulseStartTimeUnits) > ComponentData.TransientControl.StopTimeSeconds Then
                    errList.Add("The pulse start time is past the end time of the model.")
                End If

                Dim JO As JunctionCommon = Nothing
                r = "None"
                ' If the lookup or the name call throws, r stays "None" and the per-type checks
                ' below are skipped.
                Try
                    JO = GlobalDeclarations.JctObj(JctIndexFromTag(.PFAPulseLocationTag))
                    r = JO.NumberAndName(True, 1, False)
                Catch ex As Exception
                    errList.Add("The junction to apply the pulse to is not defined.")
                End Try

                If ComponentData.ScenarioMgr.ActiveScenario.ScenarioTypeFlag = ComponentData.eScenarioType.PFA And JO IsNot Nothing Then
                    If r <> "None" Then

                        Dim J As JunctionCommon = JO

                        'Check that last transient values on the Junction initialized PFA output validity
                        With J

                            Select Case .JctType

                                Case GlobalDeclarations.jctTypeEnum.jctPumpIndex
                                    If .JPump.IsFixedFlowPump Then
                                        If .JPump.DesignFlowHead <> mvarInitialSteadyStateFlow Or .JPump.DesignFlowHeadUnits <> ComponentData.PFAParameters.PFAPulseMagnitudeUnits Then
                                            errList.Add("The pump (" & r & ") where the pulse is applied has a different steady-state flow than when first set up for the PFA Module.")
                                        End If
                                        ' A table with fewer than 4 points is reported as invalid
                                        ' before its values are read.
                                        If .JPump.TransientData(0).NumDataPoints < 4 Then
                                            errList.Add("The transient data on the pump (" & r & ") where the pulse was applied is no longer valid.")
                                        Else
                                            Dim q, w As Single
                                            ' The first and the next-to-last points must both
                                            ' equal the steady flow. YValue is 1-based, so
                                            ' NumDataPoints - 1 is the second-to-last row.
                                            q = .JPump.TransientData(0).YValue(1, 1)
                                            w = .JPump.TransientData(0).YValue(.JPump.TransientData(0).NumDataPoints - 1, 1)
                                            If q <> w Or q <> mvarInitialSteadyStateFlow Then
                                                errList.Add("The transient data on the pump (" & r & ") where the pulse was applied is no longer valid.")
                                            End If
                                        End If
                                    Else
                                        errList.Add("The pump (" & r & ") where the pulse is applied is no longer set to a fixed-flow pump, which is required by the PFA Module.")
                                    End If

                                Case GlobalDeclarations.jctTypeEnum.jctAssignedFlow
                                    With .JFlowKnown

                                        Select Case .FlowType

                                            Case GlobalDeclarations.flwTypeEnum.flwVolumeFlow, GlobalDeclarations.flwTypeEnum.flwMassFlow
                                                If .Flow <> mvarInitialSteadyStateFlow Or .FlowUnits <> ComponentData.PFAParameters.PFAPulseMagnitudeUnits Then
                                                    errList.Add("The assigned flow (" & r & ") where the pulse is applied has a different steady-state flow than when first set up for the PFA Module.")
                                                End If

                                                If .TransientData(0).NumDataPoints < 4 Then
                                                    errList.Add("The transient data on the assigned flow (" & r & ") where the pulse was applied is no longer valid.")
                                                Else
                                                    Dim q, w As Single
                                                    q = .TransientData(0).YValue(1, 1)
                                                    w = .TransientData(0).YValue(.TransientData(0).NumDataPoints - 1, 1)
                                                    If q <> w Or q <> mvarInitialSteadyStateFlow Then
                                                        errList.Add("The transient data on the assigned flow (" & r & ") where the pulse was applied is no longer valid.")
                                                    End If
                                                End If

                                            Case Else
                                                errList.Add("The junction (" & r & ") where the pulse is applied is no longer set to a fixed-flow pump or an assigned flow, which is required by the PFA Module.")
                                        End Select

                                    End With
                            End Select
                        End With
                    End If
                End If
            End With

        End If

        If errList.Count > 0 Then
            Dim g As New General_Info_Form
            With g
                .HideHelp()
                .Text = "Errors With PFA Data"
                .LBL_Header.Text = "Data Errors:"
                .ShowDataWithList(0, 0, errList, True, True)
            End With
            g.StartPosition = FormStartPosition.CenterParent
            g.ShowDialog(GlobalDeclarations.FORMWorkspace)
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Shows the frequency panel only when the PFA data is complete, output exists and the scenario
    ''' is not Pulsation_PSI. It recomputes the setup variables first, so the panel reads current
    ''' block sizes and rates.
    ''' </summary>
    Friend Sub ShowFreqSelectPanel()

        If IsPFADefined() = True And ComponentData.OutputData.IsThereOutput And ComponentData.ScenarioMgr.ActiveScenario.ScenarioTypeFlag <> ComponentData.eScenarioType.Pulsation_PSI Then
            CalculatePulsationSetupVariables(ComponentData.PFAParameters)
            CalculateSectionPipesVariables()

            ' A populated floating form means the panel lives there, so only that form is shown.
            If frmPFAFloat.Controls.Count > 0 Then
                frmPFAFloat.Visible = True
            Else
                GlobalDeclarations.FORMMDI.PulsationMgrControl1.Visible = True

                GlobalDeclarations.FORMMDIControls.MdiControlsGraph1.pnlPFA.Visible = True
                GlobalDeclarations.FORMMDIControls.MdiControlsGraph1.Splitter2.Visible = True

                ' The docked layout gives the top tab a quarter of the graph control's height and
                ' the PFA panel a third.
                GlobalDeclarations.FORMMDIControls.MdiControlsGraph1.TabTop.Height = GlobalDeclarations.FORMMDIControls.MdiControlsGraph1.Height / 4
                GlobalDeclarations.FORMMDIControls.MdiControlsGraph1.pnlPFA.Height = GlobalDeclarations.FORMMDIControls.MdiControlsGraph1.Height / 3
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors ShowFreqSelectPanel: it hides the floating form if that form holds the panel, and
    ''' the docked controls otherwise.
    ''' </summary>
    Friend Sub HideFreqSelectPanel()

        If frmPFAFloat.Controls.Count > 0 Then
            frmPFAFloat.Visible = False
        Else
            GlobalDeclarations.FORMMDI.PulsationMgrControl1.Visible = False
            GlobalDeclarations.FORMMDIControls.MdiControlsGraph1.pnlPFA.Visible = False
            GlobalDeclarations.FORMMDIControls.MdiControlsGraph1.Splitter2.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Lists the junctions that can take a pulse, meaning every assigned flow and every
    ''' mass-flow-rate pump. Each is keyed by junction index with its number and name, and they are
    ''' added in ascending junction number. Example: index 5 numbered 10 and index 2 numbered 30 are
    ''' added as 5, then 2.
    ''' </summary>
    Friend Function GetValidPFAJunctionList() As Dictionary(Of Integer, String)

        Dim myList As New Dictionary(Of Integer, String)
        Dim i As Integer
        ' Both arrays are 1-based; slot 0 stays unused, and globalNumber counts the filled slots.
        Dim myIntegerIndexArray(MaxJctIndex) As Integer
        Dim myNumberArrayToSort(MaxJctIndex) As Integer
        Dim globalNumber As Integer = 0
        Dim sortIndex As Integer

        '1st get the junctions to sort & display
        For i = 1 To MaxJctIndex
            Select Case JctObj(i).JctType
                Case GlobalDeclarations.jctTypeEnum.jctAssignedFlow
                    globalNumber = globalNumber + 1
                    myIntegerIndexArray(globalNumber) = i
                    myNumberArrayToSort(globalNumber) = JctObj(i).Number
                Case GlobalDeclarations.jctTypeEnum.jctPumpIndex
                    If JctObj(i).JPump.PumpType = GlobalDeclarations.pumpTypeEnum.pumpMassFlowRate Then
                        globalNumber = globalNumber + 1
                        myIntegerIndexArray(globalNumber) = i
                        myNumberArrayToSort(globalNumber) = JctObj(i).Number
                    End If
            End Select
        Next i

        'sort junctions by number.
        Sort_Integer_Array_With_IntegerData(myNumberArrayToSort, myIntegerIndexArray, globalNumber, False)

        'Add junctions in sorted order from the sorted junction array
        For sortIndex = 1 To globalNumber
            myList.Add(myIntegerIndexArray(sortIndex), JctObj(myIntegerIndexArray(sortIndex)).NumberAndName(True, 1, False))
        Next sortIndex

        Return myList

    End Function

    ''' <summary>
    ''' Collects pumps of type 6, keyed by junction number, so the SortedList returns them in
    ''' ascending number. Two pumps sharing a number make Add throw.
    ''' </summary>
    Friend Function GetListOfReciprocatingCompressors() As SortedList(Of Integer, String)

        Dim ListOfReciprocatingCompressors As New SortedList(Of Integer, String)
        Dim i As Integer

        For i = 1 To MaxJctIndex
            With JctObj(i)
                Select Case .JctType
                    Case GlobalDeclarations.jctTypeEnum.jctPumpIndex
                        If .JPump.PumpType = 6 Then 'reciprocating compressor pump type
                            ListOfReciprocatingCompressors.Add(.Number, .NumberAndName(True, 1, False))
                        End If
                End Select
            End With
        Next

        Return ListOfReciprocatingCompressors
    End Function

    Friend Sub CalcPDPumpForceFunction_DEAD(ByRef RunningRPM As Single)

    End Sub

    ''' <summary>
    ''' Writes one cycle of positive-displacement pump flow into the pulse junction's transient
    ''' table and sets the junction's steady value to the cycle's first point. A single-head profile
    ''' is tabulated over one revolution, summed over all heads at evenly spaced offsets, scaled to
    ''' the junction's units and optionally low-pass filtered; CalculatePulseTimeSteps then stores
    ''' PFAStepsToEliminateWHTransients. With no heads it returns at once. A junction that is
    ''' neither an assigned flow nor a pump leaves after the profile is built, without writing
    ''' anything.
    ''' </summary>
    Friend Sub CalcPDPumpForceFunction(ByRef RunningRPM As Single, ByVal LPFtheForcingFunction As Boolean)

        'Function will generate a time history of the positive displacement pump flow
        'based upon the running RPM value, with its samples spaced evenly around the length of a pump cycle.
        'E.g., if the pump cycle is 2 seconds long, and the time step is
        '.005 seconds, there will be 400 samples around a pump cycle.
        'For a pump with p cylinders, the time series of one cylinder is added together p times,
        'each shifted by 360/p degrees of crankshaft rotation.

        Dim PumpPeriodInSeconds As Double
        ' One revolution in seconds: 300 rpm gives 0.2 s.
        PumpPeriodInSeconds = 60 / (ComponentData.PFAParameters.PFAScenarioRPM)

        Dim tp As Integer 'time step
        Dim varTheta As Single, varPhi As Single, RadianAngle As Single

        Dim sinA As Single, cosA As Single, sqrtFactor As Single
        Dim varR As Single, varV As Single, varA As Single, varf As Single, varw As Single

        Dim varD As Single, varS As Single, varH As Single, varR2 As Single
        Dim varOmega As Single, varCv As Single, varCp As Single

        Dim varp1 As Single, varp2 As Single
        Dim varf23 As Single
        Dim varf22 As Single
        Dim varR22 As Single
        Dim varR23 As Single
        Dim varCv2 As Single
        Dim varCp1 As Single

        Dim varx As Single

        Dim PDPumpForcingFunction() As Single
        Dim PDPumpSuctionFunction() As Single
        Dim index() As Integer

        Dim SuctionDensity As Single, DischargeDensity As Single

        Dim TimeList As New RawDataSet
        Dim TempRawData As New RawDataSet
        Dim JOIndex As Integer
        Dim PipeLine As Integer
        Dim psiLine As Integer
        Dim myscale As Single

        Dim UseNormalization As Boolean = True

        If ComponentData.PFAParameters.PFAPumpNumHeads <= 0 Then Exit Sub

        JOIndex = JctIndexFromTag(ComponentData.PFAParameters.PFAPulseLocationTag)

        'locate the pipe where the pressure is returned.
        psiLine = 0
        ' psiLine picks which profile is stored: 1 keeps the discharge sum and 2 keeps the suction
        ' sum.
        Select Case GlobalDeclarations.JctObj(JOIndex).JctType

            Case GlobalDeclarations.jctTypeEnum.jctAssignedFlow

                ' The sign of the first connected pipe decides which pressure is treated as local.
                ' The other side's density is derived from this pipe's density with a linear
                ' bulk-modulus correction.
                If GlobalDeclarations.JctObj(JOIndex).PipeIndexSigned(1) > 0 Then
                    PipeLine = GlobalDeclarations.JctObj(JOIndex).PipeIndex(1)
                    psiLine = 1
                    'Assumes suction pressure is at the assigned flow
                    varp1 = Units_Mod.ConvertPressure(ComponentData.PFAParameters.PFAPumpSuctionPress, ComponentData.PFAParameters.PFAPumpSuctionPressUnits, "psia", -1)
                    SuctionDensity = GlobalDeclarations.PipeObj(PipeLine).rho
                    varp2 = Units_Mod.ConvertPressure(ComponentData.PFAParameters.PFAPumpDischargePress, ComponentData.PFAParameters.PFAPumpDischargePressUnits, "psia", -1)
                    ' Example: a 1000 psia rise over a bulk modulus of 300000 raises the density
                    ' by about 0.33 percent.
                    DischargeDensity = SuctionDensity * (1 + (varp2 - varp1) / GlobalDeclarations.PipeObj(PipeLine).bulkMod)
                ElseIf GlobalDeclarations.JctObj(JOIndex).PipeIndexSigned(1) < 0 Then
                    PipeLine = GlobalDeclarations.JctObj(JOIndex).PipeIndex(1)
                    psiLine = 2
                    'Assumes discharge pressure is at the assigned flow
                    varp2 = Units_Mod.ConvertPressure(ComponentData.PFAParameters.PFAPumpDischargePress, ComponentData.PFAParameters.PFAPumpDischargePressUnits, "psia", -1)
                    DischargeDensity = GlobalDeclarations.PipeObj(PipeLine).rho
                    varp1 = Units_Mod.ConvertPressure(ComponentData.PFAParameters.PFAPumpSuctionPress, ComponentData.PFAParameters.PFAPumpSuctionPressUnits, "psia", -1)
                    SuctionDensity = DischargeDensity * (1 + (varp1 - varp2) / GlobalDeclarations.PipeObj(PipeLine).bulkMod)

                End If

            Case GlobalDeclarations.jctTypeEnum.jctPumpIndex
                'Assumes discharge pressure is at the pump
                PipeLine = GlobalDeclarations.JctObj(JOIndex).GetDownstreamPipeIndex
                psiLine = 2
                varp2 = Units_Mod.ConvertPressure(ComponentData.PFAParameters.PFAPumpDischargePress, ComponentData.PFAParameters.PFAPumpDischargePressUnits, "psia", -1)
                DischargeDensity = GlobalDeclarations.PipeObj(PipeLine).rho
                varp1 = Units_Mod.ConvertPressure(ComponentData.PFAParameters.PFAPumpSuctionPress, ComponentData.PFAParameters.PFAPumpSuctionPressUnits, "psia", -1)
                SuctionDensity = DischargeDensity * (1 + (varp1 - varp2) / GlobalDeclarations.PipeObj(PipeLine).bulkMod)
        End Select

        'Long Table Actually used in the calculations

        Dim LongTableLength As Integer

        ' The table length is a multiple of 2 * heads, so each head offset and the half revolution
        ' fall on whole samples. Example: 0.2 s, 3 heads and a 0.001 s step give 0.2 / 0.006 =
        ' 33.3; Int gives 33, so there are 2 * 3 * 34 = 204 intervals with head offsets of 68.
        LongTableLength = 2 * ComponentData.PFAParameters.PFAPumpNumHeads * (1 + Int((PumpPeriodInSeconds) / (2 * ComponentData.PFAParameters.PFAPumpNumHeads * ComponentData.TransientControl.TimeStepSeconds)))
        ReDim PDPumpForcingFunction(LongTableLength)
        ReDim PDPumpSuctionFunction(LongTableLength)
        ReDim index(ComponentData.PFAParameters.PFAPumpNumHeads)

        'the time list will have values from t = 0 to t = PumpPeriod in seconds
        'all the time values should be equally spaced from 0 ... PumpPeriodinSeconds.

        varA = PumpPeriodInSeconds / LongTableLength

        ' Degrees per sample, equal to 360 / LongTableLength: about 1.765 for 204, so tp runs from
        ' 0 to exactly 360 degrees.
        varf = 360 * varA / PumpPeriodInSeconds

        ' Stroke and rod length are converted to inches. varR2, half the stroke, is the crank
        ' radius used in the position formula.
        varR = ComponentData.PFAParameters.PFAPumpStroke * Units_Mod.Convert_To_Feet(ComponentData.PFAParameters.PFAPumpStrokeUnits) * 12 'feet to inches

        varV = ComponentData.PFAParameters.PFAPumpRodLength * Units_Mod.Convert_To_Feet(ComponentData.PFAParameters.PFAPumpRodLengthUnits) * 12 'feet to inches

        varR2 = varR / 2 'inches

        ' varS scales with the square of the bore in inches, and below it turns piston speed into
        ' flow.
        varS = 0.785398175 * (ComponentData.PFAParameters.PFAPumpBore * Units_Mod.Convert_To_Feet(ComponentData.PFAParameters.PFAPumpBoreUnits) * 12) ^ 2

        varD = ComponentData.PFAParameters.PFAPumpBore * Units_Mod.Convert_To_Feet(ComponentData.PFAParameters.PFAPumpBoreUnits) * 12

        varH = varS - 0.785398175 * Math.Pow(varD, 2)

        ' Crank speed in radians per second: 300 rpm gives about 31.4.
        varOmega = Math.PI * ComponentData.PFAParameters.PFAScenarioRPM / 30

        ' Clearance percent as a fraction: 10 becomes 0.1.
        varCv = ComponentData.PFAParameters.PFAPumpClearance / 100
        varCp = ComponentData.PFAParameters.PFAPumpClearance / 100

        ' Piston positions at which flow starts, shifted from the stroke ends by the clearance and
        ' the density ratio. With clearance 0.1 and discharge density 1 percent above suction,
        ' varCv1min is about 0.999 * varR and varCv1max about 0.0109 * varR.
        Dim varCv1min As Single = varR * (1 + varCv * (SuctionDensity - DischargeDensity) / SuctionDensity)
        Dim varCv1max As Single = varR * (1 - SuctionDensity / DischargeDensity) * (1 + varCv)

        Dim varCv2min As Single = varR * (1 + varCp * (SuctionDensity - DischargeDensity) / SuctionDensity)
        Dim varCv2max As Single = varR * (1 - SuctionDensity / DischargeDensity) * (1 + varCp)

        For tp = 0 To LongTableLength

            varTheta = tp * varA
            varPhi = tp * varf
            RadianAngle = Math.PI * varPhi / 180

            sinA = Math.Sin(RadianAngle)
            cosA = Math.Cos(RadianAngle)

            ' Square root of the rod length squared minus the crank radius squared times sin
            ' squared.
            sqrtFactor = CommonNumbers.Sqrt(Math.Pow(varV, 2) - Math.Pow(varR2, 2) * Math.Pow(sinA, 2))

            ' Piston position: varR at 0 degrees (cos is 1 and the root is varV) and 0 at 180
            ' degrees.
            varx = varR2 * (1 + cosA) - varV + sqrtFactor

            ' Time derivative of the position above. It is negative from 0 to 180 degrees and
            ' positive from 180 to 360, so the gated terms below come out non-negative.
            varw = -1 * varR2 * varOmega * sinA * (1 + varR / 2 * cosA / sqrtFactor)

            varf23 = varw * varS / 28.8

            ' Discharge flows only in the first half turn, and only after the piston has moved
            ' below varCv1min. The minus sign makes the flow from the negative speed positive.
            If varPhi > 180 Then
                varR23 = 0
            ElseIf varx > varCv1min Then
                varR23 = 0
            Else
                varR23 = -varf23
            End If

            ' Suction flows only in the second half turn, once the piston passes varCv1max.
            If varPhi < 180 Then
                varR22 = 0
            ElseIf varx < varCv1max Then
                varR22 = 0
            Else
                varR22 = varf23
            End If

            varf22 = varw * varH / 28.8

            ' varCv2 and varCp1 apply the same gating to the varH term, using the positions varR -
            ' varCv2min and varR - varCv2max.
            If varPhi < 180 Then
                varCv2 = 0
            ElseIf varx < varR - varCv2min Then
                varCv2 = 0
            Else
                varCv2 = varf22
            End If
            If varPhi > 180 Then
                varCp1 = 0
            ElseIf varx > varR - varCv2max Then
                varCp1 = 0
            Else
                varCp1 = -varf22
            End If

            If varPhi > 360 Then
                PDPumpForcingFunction(tp) = 0
                PDPumpSuctionFunction(tp) = 0
            Else
                PDPumpForcingFunction(tp) = varR23 + varCv2
                PDPumpSuctionFunction(tp) = varR22 + varCp1
                ' Values below 0.000001, including any negative values, are set to zero.
                If PDPumpForcingFunction(tp) < 0.000001 Then PDPumpForcingFunction(tp) = 0
                If PDPumpSuctionFunction(tp) < 0.000001 Then PDPumpSuctionFunction(tp) = 0
            End If
        Next tp

        ' The default scale of 1 applies when the pump type matches neither branch below.
        myscale = 1

        Select Case GlobalDeclarations.JctObj(JOIndex).JctType

            Case GlobalDeclarations.jctTypeEnum.jctAssignedFlow
                With GlobalDeclarations.JctObj(JOIndex).JFlowKnown
                    ' Resizing to LongTableLength + 1 rows makes room for the full cycle,
                    ' including the 360-degree point.
                    .TransientData(0).ReDimNumRows(LongTableLength + 1, False, False)
                    If .FlowType = GlobalDeclarations.flwTypeEnum.flwVolumeFlow Then
                        ' Profile values are taken as ft3/min; other volume units get a conversion
                        ' factor from ft3/min.
                        If .FlowUnits = "ft3/min" Then
                            myscale = 1
                        Else
                            myscale = Units_Mod.GetConversionFactor(4, "ft3/min", .FlowUnits)
                        End If
                    Else
                        ' Mass flow: divide by 60, multiply by the suction density, then convert
                        ' from lbm/sec to the junction's units.
                        myscale = 1 / 60
                        myscale = myscale * SuctionDensity * Units_Mod.GetConversionFactor(5, "lbm/sec", .FlowUnits)
                    End If
                End With
            Case GlobalDeclarations.jctTypeEnum.jctPumpIndex
                With GlobalDeclarations.JctObj(JOIndex).JPump

                    .TransientData(0).ReDimNumRows(LongTableLength + 1, False, False)

                    If .PumpType = GlobalDeclarations.pumpTypeEnum.pumpVolumeFlowRate Then
                        If .DesignFlowHeadUnits = "ft3/min" Then
                            myscale = 1 'cfm
                        Else
                            myscale = Units_Mod.GetConversionFactor(4, "ft3/min", .DesignFlowHeadUnits)
                        End If
                    ElseIf .PumpType = GlobalDeclarations.pumpTypeEnum.pumpMassFlowRate Then
                        myscale = 1 / 60
                        myscale = myscale * SuctionDensity * Units_Mod.GetConversionFactor(5, "lbm/sec", .DesignFlowHeadUnits)
                    End If
                End With
            Case Else
                Exit Sub
        End Select


        Dim HeadsMod As Integer = ComponentData.PFAParameters.PFAPumpNumHeads

        'Create the index list for calculating the forcing function for a pump with
        'multiple heads.

        For tp = 1 To HeadsMod
            ' Evenly spaced head offsets: with 3 heads and 204 intervals they are 0, 68 and 136.
            index(tp) = (tp - 1) * (LongTableLength) / ComponentData.PFAParameters.PFAPumpNumHeads
        Next

        TimeList.ReDimNumRows(LongTableLength + 1, False, False)
        TempRawData.ReDimNumRows(LongTableLength + 1, False, False)

        Dim DischargeAmplitude As Single, SuctionAmplitude As Single, RefIndex As Integer
        Dim p As Integer

        For tp = 0 To LongTableLength
            DischargeAmplitude = 0
            SuctionAmplitude = 0

            For p = 1 To ComponentData.PFAParameters.PFAPumpNumHeads
                RefIndex = tp + index(p)
                ' Wraps by LongTableLength rather than LongTableLength + 1, because samples 0 and
                ' LongTableLength are the same angle: tp 150 with offset 136 reads 286 - 204 = 82.
                If RefIndex > LongTableLength Then RefIndex = RefIndex - LongTableLength

                DischargeAmplitude = DischargeAmplitude + PDPumpForcingFunction(RefIndex)
                SuctionAmplitude = SuctionAmplitude + PDPumpSuctionFunction(RefIndex)

            Next

            If psiLine = 1 Then
                TimeList.AddXYData(CSng(tp * varA), CSng(DischargeAmplitude * myscale), 1, tp + 1, True)

            ElseIf psiLine = 2 Then
                TimeList.AddXYData(CSng(tp * varA), CSng(SuctionAmplitude * myscale), 1, tp + 1, True)
            End If

        Next tp

        ' Filtering path: the cycle is made evenly spaced, normalized, filtered at its own sample
        ' rate, de-normalized, and read back starting past the midpoint of the processed record.
        If LPFtheForcingFunction Then

            Dim MeanPointValue As Single
            Dim StdDev As Single
            Dim temp1 As Single
            Dim AdTempValue As Single
            Dim Pt As Integer
            Dim DefaultSampleRate As Single
            Dim NormalizationSampleRate As Single

            TempRawData.CopyMeFrom(TimeList)
            TempRawData.DuplicateEvenlySpacedData(True)

            'Use the sample rate of the evenly spaced data while filtering
            DefaultSampleRate = ForcingFunctionSampleRate
            ' The filter rate comes from the spacing of the evenly spaced copy and is set only for
            ' the filter call; the original rate is restored at the end.
            NormalizationSampleRate = 1 / (TempRawData.XValue(2) - TempRawData.XValue(1))
            SetPFAParamsForOPS(-1, NormalizationSampleRate)

            'Normalize the data by its mean and standard deviation
            If UseNormalization Then
                ' Mean and population standard deviation (divided by the count). Scaling to zero
                ' mean and unit spread gives the filter input on a fixed scale, and the same two
                ' numbers restore the original scale afterwards.
                MeanPointValue = 0
                For tp = 1 To TempRawData.NumDataPoints
                    MeanPointValue = MeanPointValue + TempRawData.YValue(tp, 1)
                Next
                MeanPointValue = MeanPointValue / TempRawData.NumDataPoints

                StdDev = 0
                For tp = 1 To TempRawData.NumDataPoints
                    StdDev = StdDev + (TempRawData.YValue(tp, 1) - MeanPointValue) ^ 2
                Next
                StdDev = Math.Abs(StdDev / TempRawData.NumDataPoints)
                StdDev = Math.Sqrt(StdDev)

                For tp = 1 To TempRawData.NumDataPoints
                    temp1 = (TempRawData.YValue(tp, 1) - MeanPointValue) / StdDev
                    TempRawData.SetYValue(tp, temp1, 1)
                Next
            End If

            ' OPS mode keeps the copy's own X values instead of mapping them onto solver steps.
            TempRawData = LPF(TempRawData, ComponentData.PFAParameters.PFAPulseMagnitudeUnits, True)

            If UseNormalization Then
                For tp = 1 To TempRawData.NumDataPoints
                    temp1 = TempRawData.YValue(tp, 1) * StdDev + MeanPointValue
                    TempRawData.SetYValue(tp, temp1, 1)
                Next
            End If

            ' Reading starts just after the midpoint of the processed record, found by integer
            ' division: a 410-point record starts reading at row 206.
            Pt = TempRawData.NumDataPoints \ 2

            For tp = 1 To TimeList.NumDataPoints - 1
                Pt = Pt + 1
                AdTempValue = TempRawData.YValue(Pt, 1)
                TimeList.SetYValue(tp, AdTempValue, 1)
            Next

            ' The last point copies the first, so the cycle closes on the same value.
            TimeList.SetYValue(TimeList.NumDataPoints, TimeList.YValue(1, 1), 1)

            'Set the sample rate back to the value at the start of this procedure
            SetPFAParamsForOPS(-1, DefaultSampleRate)

        End If

        'Copy the forcing function to the transient data of the junction
        Select Case GlobalDeclarations.JctObj(JOIndex).JctType

            Case GlobalDeclarations.jctTypeEnum.jctAssignedFlow
                For tp = 1 To TimeList.NumDataPoints
                    GlobalDeclarations.JctObj(JOIndex).JFlowKnown.TransientData(0).AddXYData(TimeList.XValue(tp), TimeList.YValue(tp, 1), 1, tp, True)
                Next

            Case GlobalDeclarations.jctTypeEnum.jctPumpIndex
                For tp = 1 To TimeList.NumDataPoints
                    GlobalDeclarations.JctObj(JOIndex).JPump.TransientData(0).AddXYData(TimeList.XValue(tp), TimeList.YValue(tp, 1), 1, tp, True)
                Next

        End Select

        ' The junction's steady flow becomes the cycle's first value, which
        ' CheckPFADataIsConsistent later compares against.
        Select Case GlobalDeclarations.JctObj(JOIndex).JctType

            Case GlobalDeclarations.jctTypeEnum.jctAssignedFlow
                GlobalDeclarations.JctObj(JOIndex).JFlowKnown.Flow = GlobalDeclarations.JctObj(JOIndex).JFlowKnown.TransientData(0).YValue(1, 1)

            Case GlobalDeclarations.jctTypeEnum.jctPumpIndex
                GlobalDeclarations.JctObj(JOIndex).JPump.DesignFlowHead = GlobalDeclarations.JctObj(JOIndex).JPump.TransientData(0).YValue(1, 1)

        End Select

        CalculatePulseTimeSteps()

    End Sub


    ''' <summary>
    ''' Scans from StartIndex to NumPoints inclusive for the first value at or above ValueToCheck -
    ''' TolOnValue. If there is none and StartIndex is above 1, it searches again from 0 to
    ''' StartIndex. No match returns 0, the same result as a match at index 0.
    ''' </summary>
    Private Function GetArrayIndexForPoint(ByRef LocalArray() As Single, ByRef NumPoints As Integer, ByRef ValueToCheck As Single, Optional ByRef StartIndex As Integer = 0, Optional ByVal TolOnValue As Single = 0) As Integer

        For i As Integer = StartIndex To NumPoints
            If LocalArray(i) >= ValueToCheck - TolOnValue Then
                GetArrayIndexForPoint = i
                Exit Function
            End If
        Next

        If StartIndex > 1 Then
            For i As Integer = 0 To StartIndex
                If LocalArray(i) >= ValueToCheck - TolOnValue Then
                    GetArrayIndexForPoint = i
                    Exit Function
                End If
            Next
        End If

    End Function


    ''' <summary>
    ''' Checks every section of every pipe against two limits and posts the results. From the stored
    ''' static pressures it finds each section's lowest value and compares it with 1.1 times the
    ''' pipe's vapor pressure. It then compares each spectrum bin below the cutoff with an amplitude
    ''' limit that falls with frequency, keeping each section's worst exceedance. Up to ten of the
    ''' worst are listed, followed by the worst vapor-margin location.
    ''' </summary>
    Friend Sub CheckAPI674()

        Dim currentPipe As Integer, k As Integer, J As Integer
        Dim MaxSPressure As Single, MinMaxSPressure As Single, FlowingMargin As Single
        Dim NumViolations_SP As Integer
        Dim worstPipeIndex As Integer
        Dim worstSectionIndex As Integer
        Dim worstStaticPressure As Single
        Dim worstStaticPressureInUnits As Single
        Dim worstStaticPressureString As String
        Dim PField As Single, tlim As Single, tAmp As Single
        Dim ShortListOfStaticPressures() As Single
        Dim DimensionlessPercentOfExceedance As Single
        Dim highestPressureAPIViolationForASection As maxAPIViolationForPipeSection
        Dim maxPressureDataListOrderedByMostServereViolation As New SortedList(Of Single, maxAPIViolationForPipeSection)
        Dim numberOfPeaksDisplayed As Integer
        Dim myMessageArguments As New List(Of String)
        Dim numViolations As Integer 'number of API limitation violated by a pipe section.
        Dim ampIndex As Integer
        Dim i As Integer
        Dim MaxNumberToDisplay As Integer

        'check for no static pressure data from the transient
        If SolverTransient_Mod.StaticPressureOfAllSectionsAcrossAllTime.Count = 0 Then
            Exit Sub
        End If

        ' Returns without posting messages if the output file cannot be opened.
        GlobalDeclarations.TransOutFile.OpenFile(False, -1, False, False)
        If Not GlobalDeclarations.TransOutFile.FileIsOpen Then Exit Sub

        NumViolations_SP = 0
        worstPipeIndex = 0
        numViolations = 0

        'For Each pipe in system
        For currentPipe = 1 To GlobalDeclarations.MaxPipeIndex

            'Determine Vapor Pressure Margin
            FlowingMargin = 1.1 * GlobalDeclarations.PipeObj(currentPipe).vp(1)

            'Get RPM data for the pipe
            PField = ComponentData.PFAParameters.PFAScenarioRPM / 60
            'Calculate Limiting Resonance Factor
            tlim = 100 / Math.Sqrt(GlobalDeclarations.PipeObj(currentPipe).IDFeet(GlobalDeclarations.diaChangeEnum.diaSolverReduced) * 12 * PField)

            ' tlim depends on the pipe's reduced inside diameter in inches and the running speed
            ' in Hz: 6 inches at 300 rpm (5 Hz) gives 100 / sqrt(30), about 18.26. Sections run
            ' from 0 to NSections inclusive.
            For k = 0 To GlobalDeclarations.PipeObj(currentPipe).NSections

                ' MinMaxSPressure starts at 1e30, so the first sample replaces it.
                MaxSPressure = -9.0E+29
                MinMaxSPressure = 1.0E+30
                ' Slot 0 stays unused; the steps fill slots 1 to TotalTimeSteps.
                ReDim ShortListOfStaticPressures(ComponentData.TransientControl.TotalTimeSteps)

                'This is taking the pressure for all time at a particular pipe section.
                For J = 1 To ComponentData.TransientControl.TotalTimeSteps
                    ' Stored pressures are indexed [step][pipe][section], all zero-based.
                    ShortListOfStaticPressures(J) = SolverTransient_Mod.StaticPressureOfAllSectionsAcrossAllTime(J - 1)(currentPipe - 1)(k)
                    If ShortListOfStaticPressures(J) < MinMaxSPressure Then MinMaxSPressure = ShortListOfStaticPressures(J)
                Next J

                'Check the lowest static pressure against the vapor pressure margin
                If MinMaxSPressure < FlowingMargin Then
                    NumViolations_SP = NumViolations_SP + 1
                    ' The first violation always sets the worst location; later ones replace it
                    ' only when lower.
                    If NumViolations_SP = 1 Or MinMaxSPressure < worstStaticPressure Then
                        worstPipeIndex = currentPipe
                        worstSectionIndex = k
                        worstStaticPressure = MinMaxSPressure
                    End If
                End If

                Dim frequencyList As New List(Of Double)
                Dim amplitudeList As New List(Of Double)

                ' In a PFA scenario this returns empty lists, so the loop below does nothing and
                ' no section is flagged.
                FFTPressureWave_API674(ShortListOfStaticPressures, frequencyList, amplitudeList)

                highestPressureAPIViolationForASection = New maxAPIViolationForPipeSection(currentPipe, k)
                ' Starts at bin 1, skipping the 0 Hz mean, and stops at the first bin at or above
                ' the cutoff.
                For ampIndex = 1 To frequencyList.Count - 1
                    If frequencyList(ampIndex) >= ComponentData.PFAParameters.PFACutoffFrequency Then Exit For

                    'Pressure amplitude limit at this frequency
                    tAmp = tlim / Math.Sqrt(frequencyList(ampIndex) / PField)

                    ' The limit is tlim / sqrt(f / PField): at 10 Hz with PField 5 it is 18.26 /
                    ' sqrt(2), about 12.91.
                    If amplitudeList(ampIndex) > tAmp Then
                        highestPressureAPIViolationForASection.violatedAPILimitation = True
                        ' Amplitude 15 against a limit of 12.91 gives about 116.2 percent.
                        DimensionlessPercentOfExceedance = amplitudeList(ampIndex) / tAmp * 100

                        ' Only the bin with the largest percentage is kept for the section.
                        If DimensionlessPercentOfExceedance > highestPressureAPIViolationForASection.maxPercentOfLimit Then
                            highestPressureAPIViolationForASection.UpdateMaxViolationData(frequencyList(ampIndex), amplitudeList(ampIndex), tAmp, DimensionlessPercentOfExceedance)
                        End If
                    End If
                Next

                If highestPressureAPIViolationForASection.violatedAPILimitation = True Then
                    numViolations = numViolations + 1
                    ' The list is keyed by percentage of the limit, so it runs from mildest to
                    ' worst. A section with exactly the same percentage as one already listed is
                    ' counted but not listed.
                    If Not maxPressureDataListOrderedByMostServereViolation.ContainsKey(highestPressureAPIViolationForASection.maxPercentOfLimit) Then
                        maxPressureDataListOrderedByMostServereViolation.Add(highestPressureAPIViolationForASection.maxPercentOfLimit, highestPressureAPIViolationForASection)
                    End If
                End If

            Next k

        Next currentPipe

        ' Display data to screen...

        If numViolations > 0 Then

            myMessageArguments = New List(Of String)
            myMessageArguments.Add(numViolations.ToString)
            GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.PFANumMaxPeakExceeded, myMessageArguments, -1, False)

            myMessageArguments = New List(Of String)
            myMessageArguments.Add(numViolations.ToString)
            GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.PSNumItems, myMessageArguments, -1, False)

            MaxNumberToDisplay = 10
            If maxPressureDataListOrderedByMostServereViolation.Count > MaxNumberToDisplay Then
                numberOfPeaksDisplayed = MaxNumberToDisplay
                myMessageArguments = New List(Of String)
                myMessageArguments.Add(MaxNumberToDisplay.ToString)
                GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.PSMostSevere, myMessageArguments, -1, False)
            Else
                numberOfPeaksDisplayed = maxPressureDataListOrderedByMostServereViolation.Count
            End If

            ' Walks back from the end of the sorted list, where the worst entries are: with 15
            ' entries and 10 shown, i runs from 14 down to 5.
            For i = maxPressureDataListOrderedByMostServereViolation.Count - 1 To maxPressureDataListOrderedByMostServereViolation.Count - numberOfPeaksDisplayed Step -1
                With maxPressureDataListOrderedByMostServereViolation.Values(i)
                    If ComponentData.ParameterData.SIDefault = False Then
                        myMessageArguments = New List(Of String)
                        myMessageArguments.Add(.pipeNumber.ToString)
                        myMessageArguments.Add(.pipeStation.ToString)
                        myMessageArguments.Add(CommonNumbers.FormatNum(.amplitudeLimit.ToString, 3, 0))
                        myMessageArguments.Add(CommonNumbers.FormatNum(.harmonicFrequency.ToString, 3, 0))
                        myMessageArguments.Add(CommonNumbers.FormatNum(.amplitude.ToString, 3, 0))
                        myMessageArguments.Add(CommonNumbers.FormatNum(.maxPercentOfLimit.ToString, 3, 0))
                        GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.PSItemsPSI, myMessageArguments, -1, False)
                    Else
                        ' In SI, the limit and the amplitude are converted from psia to KPa before
                        ' formatting.
                        Dim limQ As Single = Units_Mod.ConvertPressure(.amplitudeLimit, "psia", "KPa", -1)
                        Dim ampQ As Single = Units_Mod.ConvertPressure(.amplitude, "psia", "KPa", -1)
                        myMessageArguments = New List(Of String)
                        myMessageArguments.Add(.pipeNumber.ToString)
                        myMessageArguments.Add(.pipeStation.ToString)
                        myMessageArguments.Add(CommonNumbers.FormatNum(limQ.ToString, 3, 0))
                        myMessageArguments.Add(CommonNumbers.FormatNum(.harmonicFrequency.ToString, 3, 0))
                        myMessageArguments.Add(CommonNumbers.FormatNum(ampQ.ToString, 3, 0))
                        myMessageArguments.Add(CommonNumbers.FormatNum(.maxPercentOfLimit.ToString, 3, 0))
                        GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.PSItemsKPA, myMessageArguments, -1, False)
                    End If
                End With
            Next
        Else
            GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.PFAAllPeakPressOK, myMessageArguments, -1, False)

            myMessageArguments = New List(Of String)
            GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.PSAllOK, myMessageArguments, -1, False)
        End If

        ' The vapor-margin report names the worst location and counts the others as
        ' NumViolations_SP - 1.
        If NumViolations_SP > 0 And worstPipeIndex > 0 Then

            myMessageArguments = New List(Of String)
            myMessageArguments.Add(GlobalDeclarations.PipeObj(worstPipeIndex).NumberAndName(True, 1, True))
            myMessageArguments.Add(worstSectionIndex.ToString)
            worstStaticPressureInUnits = Units_Mod.ConvertPressure(worstStaticPressure, "psid", ComponentData.ParameterData.PreferredUnits(11), -1)
            worstStaticPressureString = CommonNumbers.FormattedNumber(worstStaticPressureInUnits, worstStaticPressureInUnits, worstStaticPressureInUnits, -1)
            myMessageArguments.Add(worstStaticPressureString.ToString)
            myMessageArguments.Add(ComponentData.ParameterData.PreferredUnits(11))
            myMessageArguments.Add((NumViolations_SP - 1).ToString)
            GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.PFAVaporPress, myMessageArguments, -1, False)

            myMessageArguments = New List(Of String)
            myMessageArguments.Add(GlobalDeclarations.PipeObj(worstPipeIndex).NumberAndName(True, 1, True))
            myMessageArguments.Add(worstSectionIndex.ToString)
            myMessageArguments.Add(Units_Mod.ConvertPressure(worstStaticPressure, "psid", ComponentData.ParameterData.PreferredUnits(11), -1).ToString)
            myMessageArguments.Add(ComponentData.ParameterData.PreferredUnits(11))
            GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.PSBelowVaporMargins, myMessageArguments, -1, False)

            If NumViolations_SP > 1 Then
                myMessageArguments = New List(Of String)
                myMessageArguments.Add((NumViolations_SP - 1).ToString)
                GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.PSLocationsBelowVaporMargins, myMessageArguments, -1, False)
            End If

        Else
            myMessageArguments = New List(Of String)
            GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.PFAAllVaporPressOK, myMessageArguments, -1, False)

            myMessageArguments = New List(Of String)
            GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.PSAllVaporMarginsOK, myMessageArguments, -1, False)
        End If

        GlobalDeclarations.TransOutFile.CloseFile(False)

    End Sub

    Friend Sub CheckAPI618()

        Dim currentPipe, k As Integer
        Dim TempStr As String
        Dim ShortListOfStaticPressures() As Single
        Dim MaxPressureViolationData As maxAPIViolationForPipeSection
        Dim DpFlag As New SortedList(Of Single, maxAPIViolationForPipeSection)
        Dim MaxNumberToDisplay As Integer
        Dim myMessageArguments As New List(Of String)

    End Sub

    Friend Function CreateAPI618LimitCurveForGraphs(ByVal pipeTag As Integer, ByVal pipeSection As Integer, ByVal units As String) As Tuple(Of Boolean, List(Of Single), List(Of Single))

        Dim myStatus As Boolean = True
        Dim freq As List(Of Single)
        Dim PressureLimit As List(Of Single)
        Dim i As Integer

        freq = New List(Of Single)
        PressureLimit = New List(Of Single)

        Dim beg As Integer = CInt(ComponentData.TransientControl.StartTimeSeconds)
        Dim endr As Integer = CInt(ComponentData.TransientControl.StopTimeSeconds)

    End Function
    ''' <summary>
    ''' Returns 101 points of the amplitude limit, from 0 Hz to the cutoff, in the given pressure
    ''' units, using the same formula as CheckAPI674. The status item is always True.
    ''' </summary>
    Friend Function CreateAPI674LimitCurveForGraphs(ByVal pipeTag As Integer, ByVal units As String) As Tuple(Of Boolean, List(Of Single), List(Of Single))

        Dim freq As List(Of Single)
        Dim PressureLimit As List(Of Single)
        Dim PipeIndex As Integer
        Dim RPM, Tlim As Double, speed As Single, PressureAmpLimit As Single
        Dim d2 As Double

        freq = New List(Of Single)
        PressureLimit = New List(Of Single)

        PipeIndex = PipeIndexFromTag(pipeTag)
        RPM = ComponentData.PFAParameters.PFAScenarioRPM / 60
        Tlim = 100 / Math.Sqrt(PipeObj(PipeIndex).IDFeet(GlobalDeclarations.diaChangeEnum.diaSolverReduced) * 12 * RPM)

        For pointIndex As Integer = 0 To 100
            ' The frequency steps in hundredths of the cutoff. At pointIndex 0 the frequency is 0,
            ' and Tlim / Sqrt(0) evaluates to positive infinity in floating point.
            speed = ComponentData.PFAParameters.PFACutoffFrequency * pointIndex / 100
            d2 = speed / RPM
            PressureAmpLimit = Tlim / Math.Sqrt(d2)
            ' Subtracting the conversion of 0 from that of 1 gives the unit slope without any
            ' offset between scales, so the amplitude converts as a pressure difference.
            PressureAmpLimit = PressureAmpLimit * (Units_Mod.ConvertPressure(1, "psia", units, -1) - Units_Mod.ConvertPressure(0, "psia", units, -1))
            freq.Add(speed)
            PressureLimit.Add(PressureAmpLimit)

        Next

        Return Tuple.Create(True, freq, PressureLimit)

    End Function

    ''' <summary>
    ''' Finds the multiple of the pump period that comes closest to a whole number of solver steps,
    ''' searching until a candidate reaches 10000 steps. It stores that step count in
    ''' PFAStepsToEliminateWHTransients.
    ''' </summary>
    Private Sub CalculatePulseTimeSteps()

        Dim PeriodToCheck As Double = 60 / ComponentData.PFAParameters.PFAScenarioRPM
        Dim MaxSolverSteps As Integer = 10000
        Dim TestStep As Single
        Dim TestFrac As Single, MinFrac As Single = 10000
        Dim MinFracIndex As Integer
        Dim MinTestStep As Single
        Dim indexOfPulseTime As Integer
        Dim pulseTime As Single
        Dim Search As Integer = 0

        'Search for the number of pump periods that is closest to a whole number of solver time steps
        Do
            Search = Search + 1

            ' With period 0.2 s and step 0.003: Search 1 gives 66.67 steps, 2 gives 133.33, and 3
            ' gives 200.00.
            TestStep = Search * PeriodToCheck / ComponentData.TransientControl.TimeStepSeconds
            TestFrac = TestStep - Math.Truncate(TestStep)
            ' Distance to the nearest integer: a fraction of 0.67 becomes 0.33.
            If TestFrac > 0.5 Then
                TestFrac = Math.Abs(1.0! - TestFrac)
            End If

            ' The strict less-than keeps the earliest multiple among ties.
            If TestFrac < MinFrac Then
                MinFrac = TestFrac
                MinFracIndex = Search
            End If

        Loop While TestStep < MaxSolverSteps

        'Return the minimum time step needed to accurately
        '   solve the rotating pressure step.
        MinTestStep = MinFracIndex * PeriodToCheck

        ' Rounds to the nearest step: 3 periods of 0.2 s at 0.003 s is 200 steps.
        indexOfPulseTime = CInt(Int(0.5 + (MinTestStep / ComponentData.TransientControl.TimeStepSeconds)))
        pulseTime = indexOfPulseTime * ComponentData.TransientControl.TimeStepSeconds

        ComponentData.PFAParameters.PFAStepsToEliminateWHTransients = indexOfPulseTime

    End Sub

    ''' <summary>
    ''' Overrides the forcing block size or sample rate. A value of 0 or below leaves that field
    ''' unchanged, so callers pass -1 to change only the other one.
    ''' </summary>
    Friend Sub SetPFAParamsForOPS(ByVal BlockSize As Integer, ByVal SampleRate As Single)

        If BlockSize > 0 Then mvarForcingFunctionBlockSize = BlockSize
        If SampleRate > 0 Then mvarForcingFunctionSampleRate = SampleRate

    End Sub

    ''' <summary>
    ''' Low-pass filters a time history after normalizing it, and returns a copy of the input whose
    ''' Y values are replaced from the filtered record, as in the filtering path of
    ''' CalcPDPumpForceFunction. The forcing sample rate is swapped for the record's own rate during
    ''' filtering and restored afterwards.
    ''' </summary>
    Friend Function LPFWithNormalization(ByRef InputRawData As RawDataSet) As RawDataSet

        Dim mvarLPF As New RawDataSet
        Dim myRecord As New RawDataSet
        Dim AddBackNormalization As Boolean = True
        Dim MeanPointValue As Single
        Dim StdDev As Single
        Dim temp1 As Single
        Dim Pt As Integer
        Dim AdTempValue As Single
        Dim DefaultSampleRate As Single
        Dim NormalizationSampleRate As Single

        'Copy the time-history forcing function to mvarLPF & myRecord
        myRecord.CopyMeFrom(InputRawData)
        ' myRecord keeps the original X values; mvarLPF is the working copy that is resampled and
        ' filtered.
        mvarLPF.CopyMeFrom(InputRawData)

        'Make sure the records are equally time spaced
        mvarLPF.DuplicateEvenlySpacedData(True)

        'Use the sample rate of the evenly spaced data while filtering
        DefaultSampleRate = ForcingFunctionSampleRate
        ' The rate comes from the first spacing of the evenly spaced copy: samples 0.001 s apart
        ' give 1000 Hz.
        NormalizationSampleRate = 1 / (mvarLPF.XValue(2) - mvarLPF.XValue(1))
        SetPFAParamsForOPS(-1, NormalizationSampleRate)

        'Normalize the data by its mean and standard deviation
        If AddBackNormalization Then
            With mvarLPF
                MeanPointValue = 0
                For i As Integer = 1 To .NumDataPoints
                    MeanPointValue = MeanPointValue + .YValue(i, 1)
                Next i
                MeanPointValue = MeanPointValue / .NumDataPoints

                StdDev = 0

                For i As Integer = 1 To .NumDataPoints
                    StdDev = StdDev + (.YValue(i, 1) - MeanPointValue) ^ 2
                Next i

                StdDev = Math.Abs(StdDev / .NumDataPoints)
                StdDev = Math.Sqrt(StdDev)

                For i As Integer = 1 To .NumDataPoints
                    temp1 = (.YValue(i, 1) - MeanPointValue) / StdDev
                    .SetYValue(i, temp1, 1)
                Next i
            End With
        End If

        'Get a low-pass filtered pressure of the normalized data
        mvarLPF = LPF(mvarLPF, ComponentData.PFAParameters.PFAPulseMagnitudeUnits, True)

        If AddBackNormalization Then
            With mvarLPF
                For i As Integer = 1 To .NumDataPoints
                    temp1 = .YValue(i, 1) * StdDev + MeanPointValue
                    .SetYValue(i, temp1, 1)
                Next i
            End With
        End If

        ' The read position starts past the midpoint, found by integer division, matching
        ' CalcPDPumpForceFunction.
        Pt = mvarLPF.NumDataPoints \ 2
        Dim index As Integer

        For index = 1 To myRecord.NumDataPoints - 1

            Pt = Pt + 1
            AdTempValue = mvarLPF.YValue(Pt, 1)
            myRecord.SetYValue(index, AdTempValue, 1)

        Next index

        ' The last value is set equal to the first, so the returned cycle begins and ends on the
        ' same value.
        myRecord.SetYValue(myRecord.NumDataPoints, myRecord.YValue(1, 1), 1)

        'Set the sample rate back to the value at the start of this procedure
        SetPFAParamsForOPS(-1, DefaultSampleRate)

        Return myRecord

    End Function


End Module
