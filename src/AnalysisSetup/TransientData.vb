' Holds an editable snapshot of the transient-analysis settings so they can be compared with
' another snapshot, listed as differences, rated for completeness and written back to the
' application. The constructor copies the global transient control and the main form's analysis
' type into the two fields. TransferDataToExternalObjects later pushes both back, and
' SyncInternalData refreshes only the control settings. Each comparison and status routine is
' split by Section. The summary case ALL_SECTIONS_IN_GROUP combines the per-section results,
' either by running every section block or by calling Status once for each section.
Namespace AnalysisSetup
''' <summary>
''' Settings for one analysis-setup group covering duration, cavitation, friction, checkpointing and
''' solver initialization. It carries the base class's copy, compare, status and transfer contract.
''' </summary>
Friend Class TransientData
    Inherits DataSection

#Region "Declarations"
    ''' <summary>
    ''' Working copy of the transient control settings. Data moves in and out of it only through
    ''' CopyMeFrom, never by plain assignment.
    ''' </summary>
    Friend hl As ComponentData.TransientControlStyle
    ''' <summary>
    ''' Copy of the main form's analysis type taken at construction. It is compared and reported
    ''' with the duration settings.
    ''' </summary>
    Friend TimeSimulation As GlobalDeclarations.analysisTypeEnum

#End Region

#Region "General"
    Public Sub New()
        MyBase.New()
        ' Take the current global settings so a new instance starts out equal to what the
        ' application holds.
        hl.CopyMeFrom(ComponentData.TransientControl)
        TimeSimulation = GlobalDeclarations.FORMMDI.AnalysisType
    End Sub

    ''' <summary>
    ''' Copies both fields from another TransientData. Any other DataSection type is ignored and
    ''' leaves this instance unchanged. SubSection is accepted but not consulted, so the whole group
    ''' is always copied.
    ''' </summary>
    Friend Overrides Sub CopyMeFrom(ByVal TransientDataIn As DataSection, _
                                    Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
        If TypeOf TransientDataIn Is TransientData Then
            With CType(TransientDataIn, TransientData)
                TimeSimulation = .TimeSimulation
            End With
            hl.CopyMeFrom(CType(TransientDataIn, TransientData).hl)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when every field checked by the requested section block matches. Any
    ''' DataSection that is not TransientData gives False. Each block returns on the first mismatch.
    ''' </summary>
    Friend Overrides Function IsEquivalentTo _
          (ByVal TransientDataIn As DataSection, _
           Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Boolean

        If TypeOf TransientDataIn Is TransientData Then
            With CType(TransientDataIn, TransientData)
                'DURATION
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.SimulationDuration Then
                    If .TimeSimulation <> TimeSimulation Then Return False
                    ' Start and stop times are each checked together with the shared TimeUnits. A
                    ' unit change alone therefore makes the duration differ.
                    If .hl.StartTime <> hl.StartTime Or .hl.TimeUnits <> hl.TimeUnits Then Return False
                    If .hl.StopTime <> hl.StopTime Or .hl.TimeUnits <> hl.TimeUnits Then Return False
                    If .hl.TimeStep <> hl.TimeStep Or .hl.TimeStepUnits <> hl.TimeStepUnits Then Return False
                    If .hl.Frequency <> hl.Frequency Then Return False
                End If

                'CAVITATION
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.Cavitation Then
                    If .hl.CavitationModel <> hl.CavitationModel Then Return False
                    If .hl.PSI <> hl.PSI Then Return False
                    If .hl.VoidFraction <> hl.VoidFraction Then Return False
                    ' Compared through the formatted string, so the reference pressure only counts
                    ' when the cavitation model is 2. For example, two instances both on model 1
                    ' yield "N/A" and match even if their stored pressures differ.
                    If .VoidReferenceString <> VoidReferenceString() Then Return False
                End If

                'FRICTION
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.TransientFriction Then
                    ' Compares the raw enum value, while the difference list below compares the
                    ' display text.
                    If (.hl.TransientFrictionModel <> hl.TransientFrictionModel) Then Return False
                End If
                'CHECKPOINT
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.TransientCheckpoint Then
                    If .hl.CheckpointCreateAtPeriodicStepOpt <> hl.CheckpointCreateAtPeriodicStepOpt Then Return False
                    If .hl.CheckpointCreateAtStepOpt <> hl.CheckpointCreateAtStepOpt Then Return False
                    If .hl.CheckpointCreateAtTimeOpt <> hl.CheckpointCreateAtTimeOpt Then Return False
                    If .hl.CheckpointCreateForFinalStepsOpt <> hl.CheckpointCreateForFinalStepsOpt Then Return False
                    If .hl.CheckpointOnErrorFileLimit <> hl.CheckpointOnErrorFileLimit Then Return False
                    If .hl.CheckpointSpecifiedFinalStepCount <> hl.CheckpointSpecifiedFinalStepCount Then Return False
                    If .hl.CheckpointSpecifiedStep <> hl.CheckpointSpecifiedStep Then Return False
                    If .hl.CheckpointSpecifiedStepInterval <> hl.CheckpointSpecifiedStepInterval Then Return False
                    If .hl.CheckpointSpecifiedTime <> hl.CheckpointSpecifiedTime Then Return False
                    If .hl.CheckpointSpecifiedTimeUnits <> hl.CheckpointSpecifiedTimeUnits Then Return False
                    If .hl.CheckpointWriteAtEndOfRun <> hl.CheckpointWriteAtEndOfRun Then Return False
                End If
                'SOLVER INITIALIZATION
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.TransientSolverInitiation Then

                End If
            End With
        Else
            ' A different section type is never equivalent.
            Return False
        End If
        ' Reached when no selected block found a mismatch. The solver-initialization block checks
        ' nothing, so requesting only that section always returns True for matching types.
        Return True

    End Function

    ''' <summary>
    ''' Builds one line per differing setting, using the same section blocks as IsEquivalentTo. Each
    ''' line comes from GetDifferenceStringForInput with the other instance's value first and this
    ''' instance's value second. The result is empty when the input is not TransientData or nothing
    ''' differs.
    ''' </summary>
    Friend Overrides Function GetMyDifferencesListRelativeTo _
        (ByVal TransientDataIn As DataSection, _
         Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) _
             As System.Text.StringBuilder

        Dim OutString As New System.Text.StringBuilder

        If TypeOf TransientDataIn Is TransientData Then
            With CType(TransientDataIn, TransientData)
                'DURATION
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.SimulationDuration Then
                    If .TimeSimulation <> TimeSimulation Then
                        OutString.AppendLine(GetDifferenceStringForInput("Time Simulation", .TimeSimulationText, TimeSimulationText))
                    End If
                    If .hl.StartTime <> hl.StartTime Or .hl.TimeUnits <> hl.TimeUnits Then
                        ' Value and unit are joined with a space. For example, StartTime 0 in
                        ' units "s" prints "0 s".
                        OutString.AppendLine(GetDifferenceStringForInput("Start Time", CStr(.hl.StartTime) & " " & .hl.TimeUnits, CStr(hl.StartTime) & " " & hl.TimeUnits))
                    End If
                    If .hl.StopTime <> hl.StopTime Or .hl.TimeUnits <> hl.TimeUnits Then
                        ' StopTimeString is used so that the -1 sentinel prints as "Undefined
                        ' (...)" instead of the raw number.
                        OutString.AppendLine(GetDifferenceStringForInput("Stop Time", .StopTimeString, StopTimeString))
                    End If
                    If .hl.TimeStep <> hl.TimeStep Or .hl.TimeStepUnits <> hl.TimeStepUnits Then
                        OutString.AppendLine(GetDifferenceStringForInput("Time Step", CStr(.hl.TimeStep) & " " & .hl.TimeStepUnits, CStr(hl.TimeStep) & " " & hl.TimeStepUnits))
                    End If
                    If .hl.Frequency <> hl.Frequency Then
                        OutString.AppendLine(GetDifferenceStringForInput("Output Save Frequency", CStr(.hl.Frequency), CStr(hl.Frequency)))
                    End If
                End If

                'CAVITATION
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.Cavitation Then
                    If .hl.CavitationModel <> hl.CavitationModel Then
                        OutString.AppendLine(GetDifferenceStringForInput("Cavitation Model", .CavitationModelString, CavitationModelString))
                    End If
                    If .hl.PSI <> hl.PSI Then
                        OutString.AppendLine(GetDifferenceStringForInput("PSI", CStr(.hl.PSI), CStr(hl.PSI)))
                    End If
                    If .hl.VoidFraction <> hl.VoidFraction Then
                        OutString.AppendLine(GetDifferenceStringForInput("Initial Void Fraction", CStr(.hl.VoidFraction), CStr(hl.VoidFraction)))
                    End If
                    If .VoidReferenceString <> VoidReferenceString() Then
                        OutString.AppendLine(GetDifferenceStringForInput("Void Fraction Reference Pressure", .VoidReferenceString(), VoidReferenceString()))
                    End If
                End If
                'FRICTION
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.TransientFriction Then
                    If (.FrictionModelString <> FrictionModelString) Then
                        OutString.AppendLine(GetDifferenceStringForInput("Pipe Friction During Simulation", .FrictionModelString(), FrictionModelString()))
                    End If
                End If
                'CHECKPOINT
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.TransientCheckpoint Then
                    If .hl.CheckpointCreateAtPeriodicStepOpt <> hl.CheckpointCreateAtPeriodicStepOpt Then
                        ' The option values are rendered through Text before CStr, unlike the
                        ' numeric values below, which use CStr directly.
                        OutString.AppendLine(GetDifferenceStringForInput("Checkpoint 'Create every'", CStr(Text(.hl.CheckpointCreateAtPeriodicStepOpt)), CStr(Text(hl.CheckpointCreateAtPeriodicStepOpt))))
                    End If
                    If .hl.CheckpointCreateAtStepOpt <> hl.CheckpointCreateAtStepOpt Then
                        OutString.AppendLine(GetDifferenceStringForInput("Checkpoint 'Create at time step'", CStr(Text(.hl.CheckpointCreateAtStepOpt)), CStr(Text(hl.CheckpointCreateAtStepOpt))))
                    End If
                    If .hl.CheckpointCreateAtTimeOpt <> hl.CheckpointCreateAtTimeOpt Then
                        OutString.AppendLine(GetDifferenceStringForInput("Checkpoint 'Create at time'", CStr(Text(.hl.CheckpointCreateAtTimeOpt)), CStr(Text(hl.CheckpointCreateAtTimeOpt))))
                    End If
                    If .hl.CheckpointCreateForFinalStepsOpt <> hl.CheckpointCreateForFinalStepsOpt Then
                        OutString.AppendLine(GetDifferenceStringForInput("Checkpoint 'Create for final'", CStr(Text(.hl.CheckpointCreateForFinalStepsOpt)), CStr(Text(hl.CheckpointCreateForFinalStepsOpt))))
                    End If
                    If .hl.CheckpointOnErrorFileLimit <> hl.CheckpointOnErrorFileLimit Then
                        OutString.AppendLine(GetDifferenceStringForInput("Checkpoint 'File count limit'", CStr(.hl.CheckpointOnErrorFileLimit), CStr(hl.CheckpointOnErrorFileLimit)))
                    End If
                    If .hl.CheckpointSpecifiedFinalStepCount <> hl.CheckpointSpecifiedFinalStepCount Then
                        OutString.AppendLine(GetDifferenceStringForInput("Checkpoint 'Create for the final _ time steps' value", CStr(.hl.CheckpointSpecifiedFinalStepCount), CStr(hl.CheckpointSpecifiedFinalStepCount)))
                    End If
                    If .hl.CheckpointSpecifiedStep <> hl.CheckpointSpecifiedStep Then
                        OutString.AppendLine(GetDifferenceStringForInput("Checkpoint 'Create at time step' value", CStr(.hl.CheckpointSpecifiedStep), CStr(hl.CheckpointSpecifiedStep)))
                    End If
                    If .hl.CheckpointSpecifiedStepInterval <> hl.CheckpointSpecifiedStepInterval Then
                        OutString.AppendLine(GetDifferenceStringForInput("Checkpoint 'Create every' value", CStr(.hl.CheckpointSpecifiedStepInterval), CStr(hl.CheckpointSpecifiedStepInterval)))
                    End If
                    If .hl.CheckpointSpecifiedTime <> hl.CheckpointSpecifiedTime Then
                        OutString.AppendLine(GetDifferenceStringForInput("Checkpoint 'Create at time' value", CStr(.hl.CheckpointSpecifiedTime), CStr(hl.CheckpointSpecifiedTime)))
                    End If
                    If .hl.CheckpointSpecifiedTimeUnits <> hl.CheckpointSpecifiedTimeUnits Then
                        OutString.AppendLine(GetDifferenceStringForInput("Checkpoint 'Create at time' units", .hl.CheckpointSpecifiedTimeUnits, hl.CheckpointSpecifiedTimeUnits))
                    End If
                    If .hl.CheckpointWriteAtEndOfRun <> hl.CheckpointWriteAtEndOfRun Then
                        OutString.AppendLine(GetDifferenceStringForInput("Checkpoint 'Write a checkpoint file at the end of the transient run'", CStr(.hl.CheckpointWriteAtEndOfRun), CStr(hl.CheckpointWriteAtEndOfRun)))
                    End If
                End If
                'SOLVER INITIALIZATION
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.TransientSolverInitiation Then

                End If
            End With
        End If

        ' A non-empty list begins with a line break. An empty result stays at length zero, so
        ' callers can test Length.
        If OutString.Length > 0 Then OutString.Insert(0, vbNewLine)
        Return OutString


    End Function
    ''' <summary>
    ''' Maps the two handled analysis types to labels. Any other value leaves the function result
    ''' Nothing.
    ''' </summary>
    Private Function TimeSimulationText() As String
        If TimeSimulation = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH Then
            TimeSimulationText = "Transient"
        ElseIf TimeSimulation = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady Then
            TimeSimulationText = "Steady Only"
        End If
    End Function
#End Region

#Region "DURATION"
    ''' <summary>
    ''' A DifferenceMethod of 0 means forward. Every non-zero value reports central.
    ''' </summary>
    Private Function DifferenceMethodString() As String
        If hl.DifferenceMethod = 0 Then
            Return "Forward Difference"
        Else
            Return "Central Difference"
        End If


    End Function
    ''' <summary>
    ''' A StopTime of -1 is shown as undefined but keeps its units. For example, -1 in "s" gives
    ''' "Undefined (s)", while 10 gives "10 s".
    ''' </summary>
    Private Function StopTimeString() As String
        If hl.StopTime = -1 Then
            Return "Undefined (" + hl.TimeUnits + ")"
        Else
            Return hl.StopTime.ToString + " " + hl.TimeUnits
        End If
    End Function
#End Region

#Region "CAVITATION"


    ''' <summary>
    ''' Only the model-2 cavitation setting uses a reference pressure. Every other model reports
    ''' "N/A", which also makes the stored pressure irrelevant to comparisons.
    ''' </summary>
    Private Function VoidReferenceString() As String
        If hl.CavitationModel = 2 Then
            Return CStr(hl.VoidFractionReferencePressure) + " " + hl.VoidFractionReferencePressureUnits
        Else
            Return "N/A"
        End If
    End Function
    ''' <summary>
    ''' Covers models 0, 1 and 2. Any other number leaves the result Nothing.
    ''' </summary>
    Private Function CavitationModelString() As String
        If hl.CavitationModel = 0 Then
            CavitationModelString = "None"
        ElseIf hl.CavitationModel = 1 Then
            CavitationModelString = "Discrete Vapor Cavity Model"
        ElseIf hl.CavitationModel = 2 Then
            CavitationModelString = "Discrete Gas Cavity Model"
        End If
    End Function
#End Region

#Region "FRICTION"
    ''' <summary>
    ''' Covers three friction enum members. Any other value leaves the result Nothing.
    ''' </summary>
    Private Function FrictionModelString() As String
        If hl.TransientFrictionModel = GlobalDeclarations.transientFrictionModelEnum.FixedSteady Then
            Return "Constant"
        ElseIf hl.TransientFrictionModel = GlobalDeclarations.transientFrictionModelEnum.TV_Simple Then
            Return "Time Varying (Simple)"
        ElseIf hl.TransientFrictionModel = GlobalDeclarations.transientFrictionModelEnum.TV_Brunone Then
            Return "Time Varying (Advanced - Unsteady Brunone)"
        End If
    End Function

#End Region

#Region "INSTANCE"

    ''' <summary>
    ''' Writes both fields back to the application-wide state. This is the reverse of the
    ''' constructor. SubSection is not consulted.
    ''' </summary>
    Friend Overrides Sub TransferDataToExternalObjects _
          (Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)

        GlobalDeclarations.FORMMDI.AnalysisType = TimeSimulation
        ComponentData.TransientControl.CopyMeFrom(hl)

    End Sub

    ''' <summary>
    ''' Rates a single section through its helper. For ALL_SECTIONS_IN_GROUP it starts at Defined
    ''' and drops to Undefined if any section valid for the application reports a status other than
    ''' Defined, OptionalDefault or OptionalUserDefined. A SubSection matching no Case returns the
    ''' function's default (zero) Status value.
    ''' </summary>
    Friend Overrides Function Status _
           (Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Status

        ' Defaults are loaded here, but the branches below call helpers that do their own loading
        ' where they need it.
        Dim userDefaults As New ComponentData.TransientControlStyle
        ComponentData.LoadTransientControlDefaults(userDefaults)
        With userDefaults
            Select Case SubSection
                Case Section.SimulationDuration
                    Status = DurationStatus()
                Case Section.Cavitation
                    Status = CavitationStatus()
                Case Section.TransientFriction
                    Status = FrictionStatus()
                Case Section.TransientSolverInitiation
                    Status = TransientInitiationStatus()
                Case Section.TransientCheckpoint
                    Status = TransientCheckpointStatus()
                Case Section.ALL_SECTIONS_IN_GROUP
                    Status = CodeBase.AnalysisSetup.Status.Defined
                    ' Walks the section values from SimulationDuration up to the fixed bound. Each
                    ' value re-enters Status, and sections without a Case here come back as the
                    ' default Status value.
                    For currentSection As Section = Section.SimulationDuration To CType(21, Section)
                        If IsAnalysisSetupSectionValidForApp(currentSection) Then
                            ' Status is evaluated up to three times for the same section within
                            ' this single condition.
                            If Me.Status(currentSection) <> CodeBase.AnalysisSetup.Status.Defined _
                                And Me.Status(currentSection) <> CodeBase.AnalysisSetup.Status.OptionalDefault _
                                And Me.Status(currentSection) <> CodeBase.AnalysisSetup.Status.OptionalUserDefined Then
                                Status = CodeBase.AnalysisSetup.Status.Undefined
                            End If
                        End If
                    Next
            End Select
        End With

    End Function

    ''' <summary>
    ''' A steady-only run needs no duration, so it reports OptionalDefault. Otherwise all checks
    ''' must pass for Defined. For example, StartTime 0, StopTime 10 and TimeStep 0.01 give Defined,
    ''' while the StopTime sentinel of -1 with StartTime 0 fails the first check and gives
    ''' Undefined.
    ''' </summary>
    Private Function DurationStatus() As Status
        Dim sOK As Boolean
        sOK = True

        ' Reads the main form's current analysis type rather than this instance's TimeSimulation
        ' copy.
        If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady Then
            Return CodeBase.AnalysisSetup.Status.OptionalDefault
        Else

            With hl
                If .StopTime <= .StartTime Then sOK = False
                ' A zero or negative step fails.
                If .TimeStep <= 0.0! Then sOK = False
                ' The total-step count is only required when XTSEnabled is set.
                If XTSEnabled And .TotalTimeSteps < 1 Then sOK = False
                Return CType(If(sOK, CodeBase.AnalysisSetup.Status.Defined, CodeBase.AnalysisSetup.Status.Undefined), Status)

            End With

        End If

    End Function

    ''' <summary>
    ''' Model 0 reports OptionalUserDefined and model 1 reports OptionalDefault without further
    ''' checks. Any other model needs a positive PSI, a positive void fraction and known pressure
    ''' units. For example, PSI 0 returns Undefined.
    ''' </summary>
    Private Function CavitationStatus() As Status
        With hl
            If .CavitationModel = 0 Then
                Return CodeBase.AnalysisSetup.Status.OptionalUserDefined
            ElseIf .CavitationModel = 1 Then
                Return CodeBase.AnalysisSetup.Status.OptionalDefault
            Else
                ' Written as Not (> 0), so any value that fails the greater-than test, including
                ' zero and negatives, is rejected.
                If Not (.PSI > 0) Then Return CodeBase.AnalysisSetup.Status.Undefined
                If Not (.VoidFraction > 0) Then Return CodeBase.AnalysisSetup.Status.Undefined
                If Not UnitsExist(.VoidFractionReferencePressureUnits) Then Return CodeBase.AnalysisSetup.Status.Undefined
                Return CodeBase.AnalysisSetup.Status.OptionalUserDefined
            End If
        End With


    End Function
    ''' <summary>
    ''' TV_Simple counts as the default choice. FixedSteady, TV_Brunone and any other value report
    ''' OptionalUserDefined.
    ''' </summary>
    Private Function FrictionStatus() As Status
        With hl
            If (.TransientFrictionModel = GlobalDeclarations.transientFrictionModelEnum.TV_Simple) Then Return CodeBase.AnalysisSetup.Status.OptionalDefault
            Return CodeBase.AnalysisSetup.Status.OptionalUserDefined
        End With


    End Function
    Private Function TransientInitiationStatus() As Status

        ' The condition is the constant True, so this always returns OptionalDefault.
        Return CType(If(True, CodeBase.AnalysisSetup.Status.OptionalDefault, CodeBase.AnalysisSetup.Status.OptionalUserDefined), Status)

    End Function
    ''' <summary>
    ''' Compares eleven checkpoint fields against freshly loaded user defaults. The result is
    ''' OptionalDefault only when all eleven match, and any single difference gives
    ''' OptionalUserDefined.
    ''' </summary>
    Private Function TransientCheckpointStatus() As Status
        Dim userDefaults As New ComponentData.TransientControlStyle
        ComponentData.LoadTransientControlDefaults(userDefaults)
        With userDefaults
            If (hl.CheckpointCreateAtPeriodicStepOpt = .CheckpointCreateAtPeriodicStepOpt _
            AndAlso hl.CheckpointCreateAtStepOpt = .CheckpointCreateAtStepOpt _
            AndAlso hl.CheckpointCreateAtTimeOpt = .CheckpointCreateAtTimeOpt _
            AndAlso hl.CheckpointCreateForFinalStepsOpt = .CheckpointCreateForFinalStepsOpt _
            AndAlso hl.CheckpointOnErrorFileLimit = .CheckpointOnErrorFileLimit _
            AndAlso hl.CheckpointSpecifiedFinalStepCount = .CheckpointSpecifiedFinalStepCount _
            AndAlso hl.CheckpointSpecifiedStep = .CheckpointSpecifiedStep _
            AndAlso hl.CheckpointSpecifiedStepInterval = .CheckpointSpecifiedStepInterval _
            AndAlso hl.CheckpointSpecifiedTime = .CheckpointSpecifiedTime _
            AndAlso hl.CheckpointSpecifiedTimeUnits = .CheckpointSpecifiedTimeUnits _
            AndAlso hl.CheckpointWriteAtEndOfRun = .CheckpointWriteAtEndOfRun) Then
                Return CodeBase.AnalysisSetup.Status.OptionalDefault
            Else
                Return CodeBase.AnalysisSetup.Status.OptionalUserDefined
            End If
        End With

    End Function

    ''' <summary>
    ''' Refreshes the control settings from the global copy but leaves TimeSimulation as it was.
    ''' </summary>
    Friend Sub SyncInternalData()
        hl.CopyMeFrom(ComponentData.TransientControl)
    End Sub
#End Region


End Class
End Namespace
