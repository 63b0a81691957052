' Keeps a working copy of the pulse analysis parameters, taken from the shared PFAParameters at
' construction and again by SyncInternalData, so edits can be compared or discarded before they
' reach the shared object. TransferDataToExternalObjects is the step that writes the copy back.
' IsEquivalentTo and GetMyDifferencesListRelativeTo compare two copies, split into a pulse setup
' subsection and a PD pump subsection. Status reports whether each subsection has its required
' values entered, treating -1 as a value not yet entered.
#Region "Imports"

Imports System.Text

Imports CodeBase.AnalysisSetup.ComponentData

#End Region

Namespace AnalysisSetup

    Friend Class PulsationData
        Inherits DataSection

#Region "Fields"

        ''' <summary>
        ''' Working copy of the pulse parameters; apart from construction, SyncInternalData and
        ''' TransferDataToExternalObjects, every method here reads or writes only this copy and not
        ''' PFAParameters.
        ''' </summary>
        Friend PFAData As PFAParamsStruct


        Friend MinSectionCount As Integer
        Friend MinDurationSeconds As Single

        ''' <summary>
        ''' Copied by CopyMeFrom but left out of IsEquivalentTo and the differences list, so a
        ''' change to this flag alone does not make two sections differ.
        ''' </summary>
        Friend PulsationSummarySuccessful_xStream As Boolean

#End Region

#Region "Constructors"

        Public Sub New()

            PFAData.CopyMeFrom(PFAParameters)

            ' A stored pulse location is kept only if its tag still maps to a junction of type 3
            ' or 17; a tag of zero or less is left alone.
            If PFAData.PFAPulseLocationTag > 0 Then
                Dim PulseJctIndex As Integer = Workspace_Mod.JctIndexFromTag(PFAData.PFAPulseLocationTag)

                ' OrElse stops before JctObj is indexed when the lookup gives zero or a negative
                ' index, which this code treats as no matching junction.
                If PulseJctIndex <= 0 OrElse (JctObj(PulseJctIndex).JctType <> 3 And JctObj(PulseJctIndex).JctType <> 17) Then
                    ' Index and tag are cleared together so the copy does not point at a junction
                    ' it has rejected; PulseSetupStatus then reports the pulse setup as Undefined
                    ' because the tag is 0.
                    PFAData.PFAPulseLocationJctIndex = 0
                    PFAData.PFAPulseLocationTag = 0
                End If
            End If

            MinSectionCount = -1
            MinDurationSeconds = -1.0F

        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Copies the whole parameter set and the summary flag from another PulsationData, whatever
        ''' SubSection is; input of any other type leaves this section unchanged.
        ''' </summary>
        Friend Overrides Sub CopyMeFrom(ByVal PulsationDataIn As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)

            Dim thisData = TryCast(PulsationDataIn, PulsationData)

            If thisData IsNot Nothing Then
                With thisData
                    Me.PFAData.CopyMeFrom(thisData.PFAData)

                    Me.PulsationSummarySuccessful_xStream = .PulsationSummarySuccessful_xStream

                End With
            End If
        End Sub

        ''' <summary>
        ''' Returns False at the first differing field. SubSection limits the checks: PFA_PulseSetup
        ''' runs only the first block and PFA_PDPumpSettings only the second, so two sections whose
        ''' pulse location tags differ still count as equivalent when asked about PFA_PDPumpSettings
        ''' alone.
        ''' </summary>
        Friend Overrides Function IsEquivalentTo(ByVal PulsationDataIn As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Boolean

            Dim thisData As PulsationData = TryCast(PulsationDataIn, PulsationData)

            If thisData IsNot Nothing Then
                With thisData.PFAData
                    If (SubSection = Section.PFA_PulseSetup) Or (SubSection = Section.ALL_SECTIONS_IN_GROUP) Then

                        If PFAData.PFAPulseLocationTag <> .PFAPulseLocationTag Then
                            Return False
                        End If

                        If PFAData.PFAPulseStartTime <> .PFAPulseStartTime Or
                            PFAData.PFAPulseStartTimeUnits <> .PFAPulseStartTimeUnits Then
                            Return False
                        End If

                        If PFAData.PFAPulseMagnitudeType <> .PFAPulseMagnitudeType Then
                            Return False
                        End If

                        If PFAData.PFAUserPulseMagnitudeValue <> .PFAUserPulseMagnitudeValue Then
                            Return False
                        End If

                        If PFAData.PFAPulseSource <> .PFAPulseSource Then
                            Return False
                        End If

                        ' The pulse sources were found equal just above, so testing this side's
                        ' source decides for both; head count and speeds matter only for a PD pump
                        ' source.
                        If PFAData.PFAPulseSource = PFAPulseSourceEnum.PFAPulseSourcePDPump Then
                            If PFAData.PFAPumpNumHeads <> .PFAPumpNumHeads Then
                                Return False
                            End If

                            If PFAData.PFAPumpSpeed <> .PFAPumpSpeed Then
                                Return False
                            End If

                            If PFAData.PFAPumpSpeedBuffer <> .PFAPumpSpeedBuffer Then
                                Return False
                            End If

                        End If

                        If PFAData.PFAUseFiltering <> .PFAUseFiltering Then
                            Return False
                        End If

                        ' Filter type, order and ripple are compared even when filtering is
                        ' switched off on both sides.
                        If PFAData.PFAFilterType <> .PFAFilterType Then
                            Return False
                        End If

                        If PFAData.PFAFilterOrder <> .PFAFilterOrder Then
                            Return False
                        End If

                        If PFAData.PFAFilterRipple <> .PFAFilterRipple Then
                            Return False
                        End If

                        If PFAData.PFACutoffFequencyType <> .PFACutoffFequencyType Then
                            Return False
                        End If

                        ' A cutoff frequency is compared only when it is user specified; with the
                        ' other cutoff type, differing frequencies still count as equivalent.
                        If PFAData.PFACutoffFequencyType = pfacutofftypeEnum.pfacutofftypeUser Then
                            If PFAData.PFACutoffFrequency <> .PFACutoffFrequency Then
                                Return False
                            End If
                        End If

                    End If

                    ' Pump geometry, pressures and their units are compared whatever the pulse
                    ' source is.
                    If (SubSection = Section.PFA_PDPumpSettings) Or (SubSection = Section.ALL_SECTIONS_IN_GROUP) Then

                        If PFAData.PFAPumpMinRPM <> .PFAPumpMinRPM Then
                            Return False
                        End If

                        If PFAData.PFAPumpBore <> .PFAPumpBore Then
                            Return False
                        End If

                        If PFAData.PFAPumpStroke <> .PFAPumpStroke Then
                            Return False
                        End If

                        If PFAData.PFAPumpRodLength <> .PFAPumpRodLength Then
                            Return False
                        End If

                        If PFAData.PFAPumpClearance <> .PFAPumpClearance Then
                            Return False
                        End If

                        If PFAData.PFAPumpSuctionPress <> .PFAPumpSuctionPress Then
                            Return False
                        End If

                        If PFAData.PFAPumpDischargePress <> .PFAPumpDischargePress Then
                            Return False
                        End If

                        If PFAData.PFAPumpMinRPMUnits <> .PFAPumpMinRPMUnits Then
                            Return False
                        End If

                        If PFAData.PFAPumpBoreUnits <> .PFAPumpBoreUnits Then
                            Return False
                        End If

                        If PFAData.PFAPumpStrokeUnits <> .PFAPumpStrokeUnits Then
                            Return False
                        End If

                        If PFAData.PFAPumpRodLengthUnits <> .PFAPumpRodLengthUnits Then
                            Return False
                        End If

                        If PFAData.PFAPumpClearanceUnits <> .PFAPumpClearanceUnits Then
                            Return False
                        End If

                        If PFAData.PFAPumpSuctionPressUnits <> .PFAPumpSuctionPressUnits Then
                            Return False
                        End If

                        If PFAData.PFAPumpDischargePressUnits <> .PFAPumpDischargePressUnits Then
                            Return False
                        End If

                    End If
                End With
            Else
                Return False
            End If

            Return True

        End Function

        ''' <summary>
        ''' Builds one line per differing item through GetDifferenceStringForInput, always passing
        ''' the other section's value before this section's. Unlike IsEquivalentTo, most pulse setup
        ''' items are compared through the display strings built further down, so a line appears
        ''' only when the shown text changes.
        ''' </summary>
        Friend Overrides Function GetMyDifferencesListRelativeTo(ByVal PulsationDataIn As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As StringBuilder

            Dim ThisSB As New System.Text.StringBuilder

            Dim thisData = TryCast(PulsationDataIn, PulsationData)

            If thisData IsNot Nothing Then
                With thisData
                    If (SubSection = Section.PFA_PulseSetup) Or (SubSection = Section.ALL_SECTIONS_IN_GROUP) Then

                        If PFAData.PFAPulseLocationTag <> .PFAData.PFAPulseLocationTag Then
                            ' A tag of 0 on the incoming side is shown as Undefined; this side's
                            ' tag is passed as it stands.
                            ThisSB.AppendLine(GetDifferenceStringForInput("Pulse Applied At", If(.PFAData.PFAPulseLocationTag = 0, "Undefined", .PFAData.PFAPulseLocationTag), PFAData.PFAPulseLocationTag))
                        End If

                        If PFAData.PFAPulseStartTime <> .PFAData.PFAPulseStartTime Or
                            PFAData.PFAPulseStartTimeUnits <> .PFAData.PFAPulseStartTimeUnits Then
                            ThisSB.AppendLine(GetDifferenceStringForInput("Pulse Start Time", CStr(.PFAData.PFAPulseStartTime) & " " & CStr(.PFAData.PFAPulseStartTimeUnits),
                                                                          CStr(PFAData.PFAPulseStartTime) & " " & CStr(PFAData.PFAPulseStartTimeUnits)))
                        End If

                        ' Comparing display text means, for example, that two sections with
                        ' magnitude type 0 both read Automatic and produce no line even if their
                        ' stored magnitude values differ.
                        If Me.PulseMagnitudeString <> .PulseMagnitudeString Then
                            ThisSB.AppendLine(GetDifferenceStringForInput("Pulse Magnitude", .PulseMagnitudeString, Me.PulseMagnitudeString))
                        End If

                        If PulseSourceString <> .PulseSourceString Then
                            ThisSB.AppendLine(GetDifferenceStringForInput("Pulse Source", .PulseSourceString, PulseSourceString))
                        End If

                        ' The filtering text names Chebyshev whatever PFAFilterType holds, so a
                        ' change of filter type alone adds no line; with filtering off, both sides
                        ' read None.
                        If LowPassFilteringString <> .LowPassFilteringString Then
                            ThisSB.AppendLine(GetDifferenceStringForInput("Low-Pass Filtering", .LowPassFilteringString, LowPassFilteringString))
                        End If

                        ' The cutoff text includes the frequency for both cutoff types, so here a
                        ' changed frequency is listed even in cases where IsEquivalentTo ignores
                        ' it.
                        If CutoffFrequencyString <> .CutoffFrequencyString Then
                            ThisSB.AppendLine(GetDifferenceStringForInput("Cutoff Frequency", .CutoffFrequencyString, CutoffFrequencyString))
                        End If

                    End If

                    If (SubSection = Section.PFA_PDPumpSettings) Or (SubSection = Section.ALL_SECTIONS_IN_GROUP) Then

                        ' Inside this With, a leading dot refers to the other section's PFAData,
                        ' while the unqualified PFAData is this section's.
                        With .PFAData
                            If PFAData.PFAPumpMinRPM <> .PFAPumpMinRPM Or
                                PFAData.PFAPumpMinRPMUnits <> .PFAPumpMinRPMUnits Then

                                ' The condition includes the units field, but the text always
                                ' labels the value RPM, so a change of units alone shows two
                                ' values that look the same.
                                ThisSB.AppendLine(GetDifferenceStringForInput("Minimum Pump Speed", CStr(.PFAPumpMinRPM) & " RPM", CStr(PFAData.PFAPumpMinRPM) & " RPM"))
                            End If

                            If PFAData.PFAPumpBore <> .PFAPumpBore Or
                                PFAData.PFAPumpBoreUnits <> .PFAPumpBoreUnits Then

                                ThisSB.AppendLine(GetDifferenceStringForInput("Bore", CStr(.PFAPumpBore) & " " & CStr(.PFAPumpBoreUnits), CStr(PFAData.PFAPumpBore) & " " & CStr(PFAData.PFAPumpBoreUnits)))
                            End If

                            If PFAData.PFAPumpStroke <> .PFAPumpStroke Or
                                PFAData.PFAPumpStrokeUnits <> .PFAPumpStrokeUnits Then

                                ThisSB.AppendLine(GetDifferenceStringForInput("Stroke", CStr(.PFAPumpStroke) & " " & CStr(.PFAPumpStrokeUnits), CStr(PFAData.PFAPumpStroke) & " " & CStr(PFAData.PFAPumpStrokeUnits)))
                            End If

                            If PFAData.PFAPumpRodLength <> .PFAPumpRodLength Or
                                PFAData.PFAPumpRodLengthUnits <> .PFAPumpRodLengthUnits Then

                                ThisSB.AppendLine(GetDifferenceStringForInput("Rod Length", CStr(.PFAPumpRodLength) & " " & CStr(.PFAPumpRodLengthUnits), CStr(PFAData.PFAPumpRodLength) & " " & CStr(PFAData.PFAPumpRodLengthUnits)))
                            End If

                            If PFAData.PFAPumpClearance <> .PFAPumpClearance Or
                                PFAData.PFAPumpClearanceUnits <> .PFAPumpClearanceUnits Then

                                ' As with pump speed, a change of units triggers the line, but
                                ' both values are printed with a percent sign.
                                ThisSB.AppendLine(GetDifferenceStringForInput("Clearance", CStr(.PFAPumpClearance) & "%", CStr(PFAData.PFAPumpClearance) & "%"))
                            End If

                            If PFAData.PFAPumpSuctionPress <> .PFAPumpSuctionPress Or
                                PFAData.PFAPumpSuctionPressUnits <> .PFAPumpSuctionPressUnits Then

                                ThisSB.AppendLine(GetDifferenceStringForInput("Suction Pressure", CStr(.PFAPumpSuctionPress) & " " & CStr(.PFAPumpSuctionPressUnits), CStr(PFAData.PFAPumpSuctionPress) & " " & CStr(PFAData.PFAPumpSuctionPressUnits)))
                            End If

                            If PFAData.PFAPumpDischargePress <> .PFAPumpDischargePress Or
                                PFAData.PFAPumpDischargePressUnits <> .PFAPumpDischargePressUnits Then

                                ThisSB.AppendLine(GetDifferenceStringForInput("Discharge Pressure", CStr(.PFAPumpDischargePress) & " " & CStr(.PFAPumpDischargePressUnits), CStr(PFAData.PFAPumpDischargePress) & " " & CStr(PFAData.PFAPumpDischargePressUnits)))
                            End If
                        End With

                    End If
                End With
            End If

            ' The leading newline is added only when some line was written, so an empty result
            ' means no differences in the requested subsections.
            If ThisSB.Length > 0 Then
                ThisSB.Insert(0, vbNewLine)
            End If

            Return ThisSB

        End Function

        ''' <summary>
        ''' Writes the complete working copy back to the shared parameters; SubSection is ignored,
        ''' so both subsections are applied together.
        ''' </summary>
        Friend Overrides Sub TransferDataToExternalObjects(Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)

            'Transfer data to global variables etc
            ComponentData.PFAParameters.CopyMeFrom(PFAData)

        End Sub

        ''' <summary>
        ''' Single subsections are handed to PulseSetupStatus and PDPumpStatus; for the whole group,
        ''' each subsection that applies to the running application is checked by calling Me.Status
        ''' with that one subsection.
        ''' </summary>
        Friend Overrides Function Status(Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Status

            Dim ThisStatus As Status

            Select Case SubSection

                Case Section.PFA_PulseSetup
                    ThisStatus = PulseSetupStatus()

                Case Section.PFA_PDPumpSettings
                    ThisStatus = PDPumpStatus()

                Case Section.ALL_SECTIONS_IN_GROUP

                    ' Starts at Defined and becomes Undefined once any checked subsection is not
                    ' Defined, OptionalDefault or OptionalUserDefined; when pfaAccess is set to
                    ' ignore, both helpers return OptionalDefault and the group stays Defined.
                    Dim OverallStatus As Status = CodeBase.AnalysisSetup.Status.Defined

                    ' Every Section value from PFA_PulseSetup through PFA_PDPumpSettings is
                    ' visited, including any declared numerically between them.
                    For PFASection As Section = Section.PFA_PulseSetup To Section.PFA_PDPumpSettings

                        If IsAnalysisSetupSectionValidForApp(PFASection) Then
                            If (Me.Status(PFASection) <> CodeBase.AnalysisSetup.Status.Defined) And
                                (Me.Status(PFASection) <> CodeBase.AnalysisSetup.Status.OptionalDefault) And
                                (Me.Status(PFASection) <> CodeBase.AnalysisSetup.Status.OptionalUserDefined) Then

                                OverallStatus = CodeBase.AnalysisSetup.Status.Undefined
                            End If
                        End If

                    Next

                    ThisStatus = OverallStatus

            End Select

            Return ThisStatus

        End Function

        ''' <summary>
        ''' Checks run in order and the first missing value returns Undefined; -1 marks a numeric
        ''' value that has not been entered. For example, a PD pump source with four heads but a
        ''' pump speed of -1 gives Undefined, while the same data with source Other passes that
        ''' check.
        ''' </summary>
        Private Function PulseSetupStatus() As Status

            If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessIgnore Then
                Return CodeBase.AnalysisSetup.Status.OptionalDefault
            Else
                ' A tag of 0 is what the constructor leaves when it has rejected the stored
                ' location.
                If PFAData.PFAPulseLocationTag <= 0 Then
                    Return CodeBase.AnalysisSetup.Status.Undefined
                End If

                If PFAData.PFAPulseMagnitudeType <> 0 Then 'user-defined pulse magnitude
                    If PFAData.PFAPulseMagnitudeValue = -1.0F Then
                        Return CodeBase.AnalysisSetup.Status.Undefined
                    End If
                End If

                ' The start time counts as defined only when UnitsExist recognises its units.
                If Not UnitsExist(PFAData.PFAPulseStartTimeUnits) Then
                    Return CodeBase.AnalysisSetup.Status.Undefined
                End If

                If PFAData.PFAPulseSource = PFAPulseSourceEnum.PFAPulseSourcePDPump Then
                    If PFAData.PFAPumpNumHeads = -1 Or PFAData.PFAPumpSpeed = -1.0F Or PFAData.PFAPumpSpeedBuffer = -1.0F Then
                        Return CodeBase.AnalysisSetup.Status.Undefined
                    End If
                End If

                ' Ripple is required only when filtering is on; the filter order is not checked.
                If PFAData.PFAUseFiltering Then
                    If PFAData.PFAFilterRipple = -1.0F Then
                        Return CodeBase.AnalysisSetup.Status.Undefined
                    End If
                End If

                ' Only a user-specified cutoff needs a frequency value.
                If PFAData.PFACutoffFequencyType = pfacutofftypeEnum.pfacutofftypeUser Then
                    If PFAData.PFACutoffFrequency = -1.0F Then
                        Return CodeBase.AnalysisSetup.Status.Undefined
                    End If
                End If

                Return CodeBase.AnalysisSetup.Status.Defined
            End If

        End Function

        ''' <summary>
        ''' With source Other, the pump settings are not needed and count as Defined. For a PD pump,
        ''' only the seven units fields are validated, by an ElseIf chain that stops at the first
        ''' unrecognised one; the numeric pump values are not checked here.
        ''' </summary>
        Private Function PDPumpStatus() As Status

            If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessIgnore Then
                Return CodeBase.AnalysisSetup.Status.OptionalDefault
            Else
                If PFAData.PFAPulseSource = PFAPulseSourceEnum.PFAPulseSourceOther Then
                    Return CodeBase.AnalysisSetup.Status.Defined
                End If

                With PFAData

                    If Not UnitsExist(.PFAPumpMinRPMUnits) Then
                        Return CodeBase.AnalysisSetup.Status.Undefined
                    ElseIf Not UnitsExist(.PFAPumpBoreUnits) Then
                        Return CodeBase.AnalysisSetup.Status.Undefined
                    ElseIf Not UnitsExist(.PFAPumpStrokeUnits) Then
                        Return CodeBase.AnalysisSetup.Status.Undefined
                    ElseIf Not UnitsExist(.PFAPumpRodLengthUnits) Then
                        Return CodeBase.AnalysisSetup.Status.Undefined
                    ElseIf Not UnitsExist(.PFAPumpClearanceUnits) Then
                        Return CodeBase.AnalysisSetup.Status.Undefined
                    ElseIf Not UnitsExist(.PFAPumpSuctionPressUnits) Then
                        Return CodeBase.AnalysisSetup.Status.Undefined
                    ElseIf Not UnitsExist(.PFAPumpDischargePressUnits) Then
                        Return CodeBase.AnalysisSetup.Status.Undefined
                    End If
                End With

                Return CodeBase.AnalysisSetup.Status.Defined

            End If

        End Function

        ''' <summary>
        ''' Display text used only by GetMyDifferencesListRelativeTo; magnitude type 0 reads
        ''' Automatic, and any other type shows the stored magnitude with its units.
        ''' </summary>
        Private Function PulseMagnitudeString() As String

            If PFAData.PFAPulseMagnitudeType = 0 Then
                Return "Automatic"
            Else
                Return "User (" & PFAData.PFAPulseMagnitudeValue & " " & PFAData.PFAPulseMagnitudeUnits & ")"
            End If

        End Function

        ''' <summary>
        ''' Head count and speeds appear in the text only for a PD pump source, so with source Other
        ''' their values never show up as differences.
        ''' </summary>
        Private Function PulseSourceString() As String

            If PFAData.PFAPulseSource = PFAPulseSourceEnum.PFAPulseSourcePDPump Then
                Return "Positive Displacement Pump (Num Heads = " & PFAData.PFAPumpNumHeads & ", Pump Speed = " & PFAData.PFAPumpSpeed & " RPM, Speed Buffer = " & PFAData.PFAPumpSpeedBuffer & " %)"
            Else
                Return "Other"
            End If

        End Function

        Private Function LowPassFilteringString() As String

            If PFAData.PFAUseFiltering Then
                Return "Filter Type = Chebyshev, Order = " & PFAData.PFAFilterOrder & ", Ripple Allowed = " & PFAData.PFAFilterRipple
            Else
                Return "None"
            End If

        End Function

        ''' <summary>
        ''' Both branches include the stored frequency; the label tells whether it was user
        ''' specified or taken from the PD pump characteristics.
        ''' </summary>
        Private Function CutoffFrequencyString() As String

            If PFAData.PFACutoffFequencyType = pfacutofftypeEnum.pfacutofftypeUser Then
                Return "User Specified (" & PFAData.PFACutoffFrequency & ")"
            Else
                Return "PD Pump Characteristics (" & PFAData.PFACutoffFrequency & ")"
            End If

        End Function

        ''' <summary>
        ''' Overwrites the working copy with the current shared parameters and discards any edits
        ''' not yet transferred; the summary flag is not touched, and the constructor's junction
        ''' check is not run again.
        ''' </summary>
        Friend Sub SyncInternalData()

            PFAData.CopyMeFrom(PFAParameters)

        End Sub

#End Region

    End Class

End Namespace
