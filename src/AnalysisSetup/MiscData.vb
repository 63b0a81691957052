' Holds a snapshot of miscellaneous solver and display settings taken from the global
' ComponentData objects, so they can be edited, compared and written back as one analysis-setup
' group. Each field starts from its current global value when an instance is built. CopyMeFrom,
' IsEquivalentTo, GetMyDifferencesListRelativeTo and TransferDataToExternalObjects all use the
' same sub-section gate, so one Section value selects the same set of fields in every operation.
' Status rates each sub-section against hard-coded default values and combines those ratings when
' asked for the whole group. Edits stay local to the instance until TransferDataToExternalObjects
' pushes them back to ComponentData.
Namespace AnalysisSetup

    ''' <summary>
    ''' One instance belongs to the analysis-setup group that covers sectioning, artificial
    ''' transient detection, threading and advanced solver parameters; the base DataSection supplies
    ''' the overridable copy, compare, diff, transfer and status contract.
    ''' </summary>
    Friend Class MiscData : Inherits CodeBase.AnalysisSetup.DataSection

        ''' <summary>
        ''' Field initializers read the live global settings at construction time, so a freshly
        ''' created instance mirrors whatever ComponentData holds at that moment rather than fixed
        ''' defaults.
        ''' </summary>
        Friend NumPipeThermSections As Integer = ComponentData.SolutionData.NumPipeThermSections
        Friend NumHEXThermSections As Integer = ComponentData.SolutionData.NumHEXThermSections
        Friend StopOnArtificialTransient As Boolean = ComponentData.TransientControl.StopOnArtificialTransient
        Friend ArtificialTransientCriteria As Single = ComponentData.TransientControl.ArtificialTransientCriteria
        Friend ArtificialTransientMinFlowCriteria As Single = ComponentData.TransientControl.ArtificialTransientMinFlowCriteria
        ''' <summary>
        ''' Kept apart from the numeric criterion above; the two are joined into one display string,
        ''' for example 5 and "gal/min" giving "5 gal/min", by ArtificialTransientIgnoreFlowString.
        ''' </summary>
        Friend ArtificialTransientMinFlowCriteriaUnits As String = ComponentData.TransientControl.ArtificialTransientMinFlowCriteriaUnits
        Friend UseThreads As Boolean = ComponentData.TransientControl.UseThreads
        ''' <summary>
        ''' The Vac* fields here map to the AirValve* members of TransientControl, both when read in
        ''' at construction and when written back in TransferDataToExternalObjects.
        ''' </summary>
        Friend VacValveRelax As Single = ComponentData.TransientControl.AirValveRelax
        Friend VacValveTol As Single = ComponentData.TransientControl.AirValveTol
        Friend VacValveMaxIter As Integer = ComponentData.TransientControl.AirValveMaxIter
        ''' <summary>
        ''' Maps to TransientControl.AllowSubAtmosphericAirValve; the name differs only on this
        ''' side.
        ''' </summary>
        Friend AllowSubAtmosphericVB As Boolean = ComponentData.TransientControl.AllowSubAtmosphericAirValve
        Friend PumpStartRelax As Single = ComponentData.TransientControl.PumpStartRelax
        Friend PumpTripRelax As Single = ComponentData.TransientControl.PumpTripRelax
        Friend AllowNegativeDP As Boolean = ComponentData.TransientControl.AllowNegativeDP
        Friend ReliefValveRelax As Single = ComponentData.TransientControl.ReliefValveRelax
        Friend ShowUpDownProfileValues As Boolean = ComponentData.TransientControl.ShowUpDownProfileValues
        Friend ShowForceComponentsCheckboxes As Boolean = ComponentData.TransientControl.ShowForceComponentsCheckboxes
        Friend UseDirectOverallReactionMethod As Boolean = ComponentData.TransientControl.UseDirectOverallReactionMethod
        Friend NumDecelPoints As Integer = ComponentData.TransientControl.NumDecelPoints
        ''' <summary>
        ''' Sourced from SectioningData rather than TransientControl, yet it is copied, compared and
        ''' transferred with the AdvancedParameters sub-section.
        ''' </summary>
        Friend ShowIncludePipe As Integer = ComponentData.SectioningData.ShowIncludePipe
        ''' <summary>
        ''' Sourced from SolutionData and handled with AdvancedParameters; Status for that
        ''' sub-section does not test it, so changing it alone leaves the status at OptionalDefault.
        ''' </summary>
        Friend VsmMultiplier As Single = ComponentData.SolutionData.VsmMultiplier
        Friend EnergyBalance As Boolean
        Friend FlowBalance As Boolean
        Friend CheckRelaxResistance As Boolean
        Friend ResistanceTol As Single
        Friend DisableEnthalpyMatchLogic As Boolean
        Friend UseImprovedStagStaticMethod As Boolean
        Friend PressureMinAllowed As Single

        ''' <summary>
        ''' Copies field values from another instance, restricted to the sub-section requested; the
        ''' default ALL_SECTIONS_IN_GROUP copies every gated block.
        ''' </summary>
        Friend Overrides Sub CopyMeFrom(ByVal MiscDataIn As CodeBase.AnalysisSetup.DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
            ' TryCast yields Nothing for a null argument or for any other DataSection subtype, and
            ' in that case nothing is copied and no error is raised.
            Dim MiscDataToCopy As MiscData = TryCast(MiscDataIn, MiscData)
            If MiscDataToCopy IsNot Nothing Then
                With MiscDataToCopy
                    ' Each gate passes when either the whole group or that single sub-section is
                    ' requested; Or evaluates both sides, which is harmless here because the
                    ' comparisons have no side effects.
                    If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.NFPA Then
                    End If
                    If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.HeatTransferSectioning Then
                        Me.NumPipeThermSections = .NumPipeThermSections
                        Me.NumHEXThermSections = .NumHEXThermSections
                    End If
                    If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.ArtificialTransientDetection Then
                        Me.StopOnArtificialTransient = .StopOnArtificialTransient
                        Me.ArtificialTransientCriteria = .ArtificialTransientCriteria
                        Me.ArtificialTransientMinFlowCriteria = .ArtificialTransientMinFlowCriteria
                        Me.ArtificialTransientMinFlowCriteriaUnits = .ArtificialTransientMinFlowCriteriaUnits
                    End If
                    If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.Threading Then
                        Me.UseThreads = .UseThreads
                    End If
                    ' Every field in this block, including ShowIncludePipe and VsmMultiplier from
                    ' other ComponentData objects, moves together when AdvancedParameters is
                    ' selected.
                    If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.AdvancedParameters Then
                        Me.VacValveRelax = .VacValveRelax
                        Me.VacValveTol = .VacValveTol
                        Me.VacValveMaxIter = .VacValveMaxIter
                        Me.AllowSubAtmosphericVB = .AllowSubAtmosphericVB
                        Me.PumpStartRelax = .PumpStartRelax
                        Me.PumpTripRelax = .PumpTripRelax
                        Me.AllowNegativeDP = .AllowNegativeDP
                        Me.ReliefValveRelax = .ReliefValveRelax
                        Me.ShowUpDownProfileValues = .ShowUpDownProfileValues
                        Me.ShowForceComponentsCheckboxes = .ShowForceComponentsCheckboxes
                        Me.UseDirectOverallReactionMethod = .UseDirectOverallReactionMethod
                        Me.NumDecelPoints = .NumDecelPoints
                        Me.ShowIncludePipe = .ShowIncludePipe
                        Me.VsmMultiplier = .VsmMultiplier
                    End If
                    If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.TransientSolverAdvancedParameters Then
                    End If
                End With
            End If
        End Sub

        ''' <summary>
        ''' Returns True only when every field inside the selected sub-sections matches exactly;
        ''' fields outside the selection are ignored.
        ''' </summary>
        Friend Overrides Function IsEquivalentTo(ByVal MiscDataIn As CodeBase.AnalysisSetup.DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Boolean
            ' A null argument or one of another DataSection type fails the cast and goes to the
            ' Else branch, so it is never equivalent.
            Dim MiscDataToCompare As MiscData = TryCast(MiscDataIn, MiscData)
            If MiscDataToCompare IsNot Nothing Then
                With MiscDataToCompare
                    If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.NFPA Then
                    End If
                    If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.HeatTransferSectioning Then
                        ' Each check returns at the first mismatch, so later fields are not
                        ' examined once a difference is found.
                        If Not Me.NumPipeThermSections = .NumPipeThermSections Then Return False
                        If Not Me.NumHEXThermSections = .NumHEXThermSections Then Return False
                    End If
                    If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.ArtificialTransientDetection Then
                        If Not Me.StopOnArtificialTransient = .StopOnArtificialTransient Then Return False
                        ' Single values are compared with exact equality, so 0.5 and a value that
                        ' differs only in its last bit count as different.
                        If Not Me.ArtificialTransientCriteria = .ArtificialTransientCriteria Then Return False
                        If Not Me.ArtificialTransientMinFlowCriteria = .ArtificialTransientMinFlowCriteria Then Return False
                        ' The flow threshold and its units are compared separately here, whereas
                        ' the differences list compares them as one combined string.
                        If Not Me.ArtificialTransientMinFlowCriteriaUnits = .ArtificialTransientMinFlowCriteriaUnits Then Return False
                    End If
                    If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.Threading Then
                        If Not Me.UseThreads = .UseThreads Then Return False
                    End If
                    If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.AdvancedParameters Then
                        If Not Me.VacValveRelax = .VacValveRelax Then Return False
                        If Not Me.VacValveTol = .VacValveTol Then Return False
                        If Not Me.VacValveMaxIter = .VacValveMaxIter Then Return False
                        If Not Me.AllowSubAtmosphericVB = .AllowSubAtmosphericVB Then Return False
                        If Not Me.PumpStartRelax = .PumpStartRelax Then Return False
                        If Not Me.PumpTripRelax = .PumpTripRelax Then Return False
                        If Not Me.AllowNegativeDP = .AllowNegativeDP Then Return False
                        If Not Me.ReliefValveRelax = .ReliefValveRelax Then Return False
                        If Not Me.ShowUpDownProfileValues = .ShowUpDownProfileValues Then Return False
                        If Not Me.ShowForceComponentsCheckboxes = .ShowForceComponentsCheckboxes Then Return False
                        If Not Me.UseDirectOverallReactionMethod = .UseDirectOverallReactionMethod Then Return False
                        If Not Me.NumDecelPoints = .NumDecelPoints Then Return False
                        If Not Me.ShowIncludePipe = .ShowIncludePipe Then Return False
                        If Not Me.VsmMultiplier = .VsmMultiplier Then Return False
                    End If
                    If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.TransientSolverAdvancedParameters Then
                    End If
                End With
            Else
                ' Reached only when the cast failed.
                Return False
            End If
            ' Reached when every selected sub-section matched, or when the selection matched no
            ' gate at all.
            Return True
        End Function

        ''' <summary>
        ''' Builds a human-readable list with one line per differing field, passing the other
        ''' instance's value first and this instance's value second to GetDifferenceStringForInput.
        ''' </summary>
        Friend Overrides Function GetMyDifferencesListRelativeTo(ByVal MiscDataIn As CodeBase.AnalysisSetup.DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As System.Text.StringBuilder
            Dim myString As New System.Text.StringBuilder
            ' If the cast fails the builder stays empty, and an empty builder is returned rather
            ' than Nothing.
            Dim miscDataToCompare As MiscData = TryCast(MiscDataIn, MiscData)
            If miscDataToCompare IsNot Nothing Then
                With miscDataToCompare
                    If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.NFPA Then
                    End If
                    If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.HeatTransferSectioning Then
                        ' The quoted label is the text shown to the user for the setting, not the
                        ' field name.
                        If Not Me.NumPipeThermSections = .NumPipeThermSections Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Pipe Thermal Sections", .NumPipeThermSections, Me.NumPipeThermSections))
                        If Not Me.NumHEXThermSections = .NumHEXThermSections Then myString.AppendLine(DataSection.GetDifferenceStringForInput("HEX Thermal Sections", .NumHEXThermSections, Me.NumHEXThermSections))
                    End If
                    If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.ArtificialTransientDetection Then
                        If Not Me.StopOnArtificialTransient = .StopOnArtificialTransient Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Stop Run if Artificial Transient Detected", .StopOnArtificialTransient, Me.StopOnArtificialTransient))
                        If Not Me.ArtificialTransientCriteria = .ArtificialTransientCriteria Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Artificial Transient Criteria", .ArtificialTransientCriteria, Me.ArtificialTransientCriteria))
                        ' Comparing the combined strings reports the threshold and its units as a
                        ' single line, so a change of either, e.g. "5 gal/min" to "5 gpm", yields
                        ' one entry.
                        If Not Me.ArtificialTransientIgnoreFlowString = .ArtificialTransientIgnoreFlowString Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Ignore Flows Less Than", .ArtificialTransientIgnoreFlowString, Me.ArtificialTransientIgnoreFlowString))
                    End If
                    If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.Threading Then
                        ' The test uses the Boolean but the report shows ThreadingString, so the
                        ' user sees "Automatic" or "None" instead of True or False.
                        If Not Me.UseThreads = .UseThreads Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Transient Solver Threading", .ThreadingString, Me.ThreadingString))
                    End If
                    If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.AdvancedParameters Then
                        If Not Me.VacValveRelax = .VacValveRelax Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Air Valve Relaxation", .VacValveRelax, Me.VacValveRelax))
                        If Not Me.VacValveTol = .VacValveTol Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Air Valve Relative Tolerance", .VacValveTol, Me.VacValveTol))
                        If Not Me.VacValveMaxIter = .VacValveMaxIter Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Air Valve Maximum Iterations", .VacValveMaxIter, Me.VacValveMaxIter))
                        If Not Me.AllowSubAtmosphericVB = .AllowSubAtmosphericVB Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Air Valve Allow Sub-atmospheric", .AllowSubAtmosphericVB, Me.AllowSubAtmosphericVB))
                        If Not Me.PumpStartRelax = .PumpStartRelax Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Pump Startup Relaxation", .PumpStartRelax, Me.PumpStartRelax))
                        If Not Me.PumpTripRelax = .PumpTripRelax Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Pump Trip Relaxation", .PumpTripRelax, Me.PumpTripRelax))
                        If Not Me.AllowNegativeDP = .AllowNegativeDP Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Pump Allow Negative dP", .AllowNegativeDP, Me.AllowNegativeDP))
                        If Not Me.ReliefValveRelax = .ReliefValveRelax Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Relief Valve Relaxation", .ReliefValveRelax, Me.ReliefValveRelax))
                        If Not Me.ShowUpDownProfileValues = .ShowUpDownProfileValues Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Cavitation Show Up/Downstream Profile", .ShowUpDownProfileValues, Me.ShowUpDownProfileValues))
                        If Not Me.ShowForceComponentsCheckboxes = .ShowForceComponentsCheckboxes Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Force Set Show Component Selections", .ShowForceComponentsCheckboxes, Me.ShowForceComponentsCheckboxes))
                        If Not Me.UseDirectOverallReactionMethod = .UseDirectOverallReactionMethod Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Use Direct Overall Reaction Method", .UseDirectOverallReactionMethod, Me.UseDirectOverallReactionMethod))
                        If Not Me.NumDecelPoints = .NumDecelPoints Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Check Valve # Points for Deceleration", .NumDecelPoints, Me.NumDecelPoints))
                        If Not Me.ShowIncludePipe = .ShowIncludePipe Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Pipe Sectioning Show Consider Variance Column", .ShowIncludePipe, Me.ShowIncludePipe))
                        If Not Me.VsmMultiplier = .VsmMultiplier Then myString.AppendLine(DataSection.GetDifferenceStringForInput("Initial Velocity Guess Ratio V/Vsm", .VsmMultiplier, Me.VsmMultiplier))
                    End If
                    If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.TransientSolverAdvancedParameters Then
                    End If
                End With
            End If
            ' A leading line break is added only when at least one difference was written, so
            ' callers get either an empty builder or text that starts on a fresh line.
            If myString.Length > 0 Then
                myString.Insert(0, vbCrLf)
            End If
            Return myString
        End Function

        ''' <summary>
        ''' Writes this instance's values back into the global ComponentData objects for the
        ''' selected sub-sections, the reverse of the field initializers.
        ''' </summary>
        Friend Overrides Sub TransferDataToExternalObjects(Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
            With Me
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.NFPA Then
                End If
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.HeatTransferSectioning Then
                    ' Values are assigned straight across with no range checks, so whatever was
                    ' stored locally becomes the global setting.
                    ComponentData.SolutionData.NumPipeThermSections = .NumPipeThermSections
                    ComponentData.SolutionData.NumHEXThermSections = .NumHEXThermSections
                End If
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.ArtificialTransientDetection Then
                    ComponentData.TransientControl.StopOnArtificialTransient = .StopOnArtificialTransient
                    ComponentData.TransientControl.ArtificialTransientCriteria = .ArtificialTransientCriteria
                    ComponentData.TransientControl.ArtificialTransientMinFlowCriteria = .ArtificialTransientMinFlowCriteria
                    ComponentData.TransientControl.ArtificialTransientMinFlowCriteriaUnits = .ArtificialTransientMinFlowCriteriaUnits
                End If
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.Threading Then
                    ComponentData.TransientControl.UseThreads = .UseThreads
                End If
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.AdvancedParameters Then
                    ' The local Vac* names are written into the AirValve* members here.
                    ComponentData.TransientControl.AirValveRelax = .VacValveRelax
                    ComponentData.TransientControl.AirValveTol = .VacValveTol
                    ComponentData.TransientControl.AirValveMaxIter = .VacValveMaxIter
                    ComponentData.TransientControl.AllowSubAtmosphericAirValve = .AllowSubAtmosphericVB
                    ComponentData.TransientControl.PumpStartRelax = .PumpStartRelax
                    ComponentData.TransientControl.PumpTripRelax = .PumpTripRelax
                    ComponentData.TransientControl.AllowNegativeDP = .AllowNegativeDP
                    ComponentData.TransientControl.ReliefValveRelax = .ReliefValveRelax
                    ComponentData.TransientControl.ShowUpDownProfileValues = .ShowUpDownProfileValues
                    ComponentData.TransientControl.ShowForceComponentsCheckboxes = .ShowForceComponentsCheckboxes
                    ComponentData.TransientControl.UseDirectOverallReactionMethod = .UseDirectOverallReactionMethod
                    ComponentData.TransientControl.NumDecelPoints = .NumDecelPoints
                    ' ShowIncludePipe and VsmMultiplier are written to SectioningData and
                    ' SolutionData even though they travel with AdvancedParameters.
                    ComponentData.SectioningData.ShowIncludePipe = .ShowIncludePipe
                    ComponentData.SolutionData.VsmMultiplier = .VsmMultiplier
                End If
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.TransientSolverAdvancedParameters Then
                End If
            End With
        End Sub

        ''' <summary>
        ''' Rates one sub-section against its defaults, or for ALL_SECTIONS_IN_GROUP combines the
        ''' ratings of every sub-section that applies to the running application.
        ''' </summary>
        Friend Overrides Function Status(Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As CodeBase.AnalysisSetup.Status
            Select Case SubSection
                Case Section.NFPA
                    Return AnalysisSetup.Status.OptionalDefault
                Case Section.ArtificialTransientDetection
                    ' Missing units are checked first, so an unknown unit string makes the
                    ' sub-section Undefined even if every other value is at its default.
                    If Not CommonStrings.UnitsExist(Me.ArtificialTransientMinFlowCriteriaUnits) Then Return AnalysisSetup.Status.Undefined
                    ' A negative criterion is also Undefined; zero and positive values continue to
                    ' the default checks.
                    If Me.ArtificialTransientCriteria < 0.0 Then Return AnalysisSetup.Status.Undefined
                    ' The combined string must read exactly "0 gal/min" to count as default; a
                    ' threshold of 0 with units "gpm" gives "0 gpm" and is treated as
                    ' user-defined.
                    If Not Me.ArtificialTransientIgnoreFlowString = "0 gal/min" Then Return AnalysisSetup.Status.OptionalUserDefined
                    ' For example a criterion of 0.3 passes the validity checks above but differs
                    ' from 0.5, so the result is OptionalUserDefined.
                    If Me.ArtificialTransientCriteria <> 0.5 Then Return AnalysisSetup.Status.OptionalUserDefined
                    ' The remaining default is stopping the run on detection; only when all three
                    ' defaults hold does the sub-section report OptionalDefault.
                    If Me.StopOnArtificialTransient = False Then Return AnalysisSetup.Status.OptionalUserDefined
                    Return AnalysisSetup.Status.OptionalDefault
                Case Section.Threading
                    ' Threading on is the default state; turning it off marks the sub-section as
                    ' user-defined.
                    If Not Me.UseThreads Then Return AnalysisSetup.Status.OptionalUserDefined
                    Return AnalysisSetup.Status.OptionalDefault
                Case Section.HeatTransferSectioning
                    ' Both counts must be 10 to be default, so 12 pipe sections with 10 exchanger
                    ' sections is already user-defined.
                    If (Me.NumPipeThermSections <> 10) Or (Me.NumHEXThermSections <> 10) Then Return AnalysisSetup.Status.OptionalUserDefined
                    Return AnalysisSetup.Status.OptionalDefault
                Case Section.AdvancedParameters
                    ' For the relaxation, tolerance and iteration settings a stored value of -1
                    ' counts as default, and any other value is user-defined; this sub-section
                    ' never returns Undefined.
                    If Me.VacValveRelax <> -1 Then Return AnalysisSetup.Status.OptionalUserDefined
                    If Me.VacValveTol <> -1 Then Return AnalysisSetup.Status.OptionalUserDefined
                    If Me.VacValveMaxIter <> -1 Then Return AnalysisSetup.Status.OptionalUserDefined
                    If Me.AllowSubAtmosphericVB <> False Then Return AnalysisSetup.Status.OptionalUserDefined
                    If Me.PumpStartRelax <> -1 Then Return AnalysisSetup.Status.OptionalUserDefined
                    If Me.PumpTripRelax <> -1 Then Return AnalysisSetup.Status.OptionalUserDefined
                    If Me.ReliefValveRelax <> -1 Then Return AnalysisSetup.Status.OptionalUserDefined
                    ' CBool(0) is False, so this is the same check as the False comparisons below.
                    If Me.ShowUpDownProfileValues <> CBool(0) Then Return AnalysisSetup.Status.OptionalUserDefined
                    ' The deceleration point count defaults to 10, unlike the -1 used for the
                    ' relaxation settings above.
                    If Me.NumDecelPoints <> 10 Then Return AnalysisSetup.Status.OptionalUserDefined
                    If Me.AllowNegativeDP <> False Then Return AnalysisSetup.Status.OptionalUserDefined
                    If Me.ShowForceComponentsCheckboxes <> False Then Return AnalysisSetup.Status.OptionalUserDefined
                    If Me.UseDirectOverallReactionMethod <> False Then Return AnalysisSetup.Status.OptionalUserDefined
                    If Me.ShowIncludePipe <> 0 Then Return AnalysisSetup.Status.OptionalUserDefined
                    Return AnalysisSetup.Status.OptionalDefault
                Case Section.TransientSolverAdvancedParameters
                Case Section.ALL_SECTIONS_IN_GROUP
                    ' Starts as Defined and can only be lowered to Undefined; the loop never stops
                    ' early, so every applicable sub-section is evaluated.
                    Dim myStatus As AnalysisSetup.Status = AnalysisSetup.Status.Defined
                    ' Walks the Section values numerically from NFPA up to the fixed upper bound,
                    ' calling this same function recursively for each single sub-section.
                    For currentSection As Section = Section.NFPA To CType(38, Section)
                        ' Sub-sections not offered by the running application are skipped, so
                        ' their status cannot make the group Undefined.
                        If GlobalDeclarations.IsAnalysisSetupSectionValidForApp(currentSection) Then
                            ' A sub-section passes if its status is 0, OptionalDefault or
                            ' OptionalUserDefined; each test calls Status again, so one
                            ' sub-section may be evaluated up to three times.
                            If Me.Status(currentSection) <> 0 And Me.Status(currentSection) <> AnalysisSetup.Status.OptionalDefault And Me.Status(currentSection) <> AnalysisSetup.Status.OptionalUserDefined Then
                                myStatus = AnalysisSetup.Status.Undefined
                            End If
                        End If
                    Next
                    ' The group result is therefore Defined when every applicable sub-section
                    ' passes and Undefined otherwise.
                    Return myStatus
            End Select
        End Function

        Private Function xStreamAdvancedParamsStatus() As Status

        End Function

        ''' <summary>
        ''' With no As clause the function returns Object, and the &amp; operator makes that value a
        ''' String such as "0 gal/min"; it feeds both the differences list and the default test in
        ''' Status.
        ''' </summary>
        Private Function ArtificialTransientIgnoreFlowString()
            ' The Single is formatted by string concatenation, so 0 becomes "0" and 2.5 becomes
            ' "2.5" before the space and units are appended.
            Return Me.ArtificialTransientMinFlowCriteria & " " & Me.ArtificialTransientMinFlowCriteriaUnits
        End Function

        ''' <summary>
        ''' Display text for the threading choice used by the differences list: "Automatic" when
        ''' threads are enabled and "None" otherwise.
        ''' </summary>
        Private Function ThreadingString() As String
            If Me.UseThreads Then Return "Automatic"
            Return "None"
        End Function

    End Class

End Namespace
