' Holds one snapshot of the settings for five modules. For each module it keeps an on/off flag, a
' mode and a token state, all read from the global declarations and the main form when an instance
' is built. CopyMeFrom copies all fifteen values from another instance. The equivalence check and
' the difference list compare only the SSL and PFA flags and modes. TransferDataToExternalObjects
' writes back only the SSL and PFA values, so the GSC, XTS and ANS values are captured and copied
' but never pushed out.
Namespace AnalysisSetup
Friend Class ModulesData
    Inherits DataSection

#Region "Fields"

    ''' <summary>
    ''' These initializers run when the instance is constructed, so each instance holds whatever the
    ''' globals and form properties were at that moment, not live values.
    ''' </summary>
    Friend GSC_ON As Boolean = GSCEnabled
    Friend XTS_ON As Boolean = XTSEnabled
    Friend SSL_ON As Boolean = SSLEnabled
    Friend ANS_ON As Boolean = ANSEnabled
    Friend PFA_ON As Boolean = PFAEnabled

    Friend GSCMode As gscAccessEnum = FORMMDI.gscAccess
    Friend XTSMode As analysisTypeEnum = FORMMDI.AnalysisType
    Friend SSLMode As slurrymodulesAccessEnum = FORMMDI.SlurryModulesAccess
    Friend ANSMode As aps_ans_sizingmodeEnum = FORMMDI.APS_ANS_SizingMode
    Friend PFAMode As pfaAccessEnum = FORMMDI.pfaAccess

    ''' <summary>
    ''' Token states are copied and written back for SSL and PFA, but no comparison here looks at
    ''' them.
    ''' </summary>
    Friend GSCToken As copyproStateEnum = GSCTotkenState
    Friend XTSToken As copyproStateEnum = XTSTotkenState
    Friend SSLToken As copyproStateEnum = SSLTotkenState
    Friend ANSToken As copyproStateEnum = ANSTotkenState
    Friend PFAToken As copyproStateEnum = PFATotkenState

#End Region

#Region "Constructors"

    Public Sub New()
        'does nothing special for now...
    End Sub

#End Region

#Region "Methods"


    ''' <summary>
    ''' Copies every field, tokens included, but only when the argument is a ModulesData. Nothing or
    ''' any other DataSection type leaves this instance untouched with no error. SubSection is
    ''' accepted but not used.
    ''' </summary>
    Friend Overrides Sub CopyMeFrom(ModulesDataIn As DataSection, Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
        Dim ModulesCopyFrom As ModulesData = TryCast(ModulesDataIn, ModulesData)

        If ModulesCopyFrom IsNot Nothing Then
            With ModulesCopyFrom
                GSC_ON = .GSC_ON
                XTS_ON = .XTS_ON
                SSL_ON = .SSL_ON
                ANS_ON = .ANS_ON
                PFA_ON = .PFA_ON

                GSCMode = .GSCMode
                XTSMode = .XTSMode
                SSLMode = .SSLMode
                ANSMode = .ANSMode
                PFAMode = .PFAMode

                GSCToken = .GSCToken
                XTSToken = .XTSToken
                SSLToken = .SSLToken
                ANSToken = .ANSToken
                PFAToken = .PFAToken
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns False for Nothing or a non-ModulesData argument. Otherwise only the SSL and PFA
    ''' flags and modes decide the result. Two instances that differ only in GSC, XTS or ANS
    ''' settings, or in any token, count as equivalent.
    ''' </summary>
    Friend Overrides Function IsEquivalentTo(ModulesDataIn As DataSection, Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Boolean
        Dim ModulesCompareTo As ModulesData = TryCast(ModulesDataIn, ModulesData)

        If ModulesCompareTo IsNot Nothing Then
            With ModulesCompareTo

                If Me.SSL_ON <> .SSL_ON Then Return False
                If (Me.SSLMode <> .SSLMode) Then Return False
                If Me.PFA_ON <> .PFA_ON Then Return False
                If (Me.PFAMode <> .PFAMode) Then Return False

            End With
        Else
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds one line per differing SSL or PFA field, passing the label, the other instance's
    ''' value, then this instance's value. Mode text comes from each instance's own
    ''' ModuleModeString. If the argument is the wrong type, or nothing differs, the builder is
    ''' returned empty.
    ''' </summary>
    Friend Overrides Function GetMyDifferencesListRelativeTo(ModulesDataIn As DataSection, Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Text.StringBuilder
        Dim DifferencesList As New System.Text.StringBuilder

        Dim ModulesCompareTo As ModulesData = TryCast(ModulesDataIn, ModulesData)

        If ModulesCompareTo IsNot Nothing Then
            With ModulesCompareTo
                If Me.SSL_ON <> .SSL_ON Then
                    DifferencesList.AppendLine(GetDifferenceStringForInput("SSL Enabled",
                                                                            CStr(.SSL_ON), CStr(Me.SSL_ON)))
                End If
                If (Me.SSLMode <> .SSLMode) Then
                    ' The leading dot calls ModuleModeString on the compared instance. This is
                    ' allowed because Private access is per class, not per instance.
                    DifferencesList.AppendLine(GetDifferenceStringForInput("SSL Mode", .ModuleModeString(ModuleEnum.ModuleSSL),
                                                                           Me.ModuleModeString(ModuleEnum.ModuleSSL)))
                End If
                If Me.PFA_ON <> .PFA_ON Then
                    DifferencesList.AppendLine(GetDifferenceStringForInput("PFA Enabled",
                                                                            CStr(.PFA_ON), CStr(Me.PFA_ON)))
                End If
                If (Me.PFAMode <> .PFAMode) Then
                    DifferencesList.AppendLine(GetDifferenceStringForInput("PFA Mode", .ModuleModeString(ModuleEnum.ModulePFA),
                                                                           Me.ModuleModeString(ModuleEnum.ModulePFA)))
                End If
            End With
        End If

        If DifferencesList.Length > 0 Then DifferencesList.Insert(0, vbNewLine) 'add a row only if there's something to show
        Return DifferencesList
    End Function

    ''' <summary>
    ''' Pushes only SSL and PFA state to the globals and the main form. Calling this after
    ''' CopyMeFrom therefore changes just those two modules externally.
    ''' </summary>
    Friend Overrides Sub TransferDataToExternalObjects(Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
        GlobalDeclarations.SSLEnabled = Me.SSL_ON
        FORMMDI.SlurryModulesAccess = Me.SSLMode
        GlobalDeclarations.SSLTotkenState = Me.SSLToken

        GlobalDeclarations.PFAEnabled = Me.PFA_ON
        FORMMDI.pfaAccess = Me.PFAMode
        GlobalDeclarations.PFATotkenState = Me.PFAToken
    End Sub

    Friend Overrides Function Status(Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As AnalysisSetup.Status
        Return AnalysisSetup.Status.OptionalDefault 'dummy so far. All optional for now
    End Function

    ''' <summary>
    ''' Maps the chosen module's current mode to display text by assigning to the function name. If
    ''' a mode matches none of the listed values in its branch, the return value stays Nothing. For
    ''' example, an XTS mode that is neither steady nor transient gives Nothing, and so does an ANS
    ''' mode outside the three listed.
    ''' </summary>
    Private Function ModuleModeString(ModuleIn As ModuleEnum) As String

        Select Case ModuleIn
            Case ModuleEnum.ModuleGSC
                If GSCMode = gscAccessEnum.gscAccessUse Then
                    ModuleModeString = "Use"
                ElseIf GSCMode = gscAccessEnum.gscAccessIgnore Then
                    ModuleModeString = "Ignore"
                Else
                    ModuleModeString = "Unavailable"
                End If
            Case ModuleEnum.ModuleXTS
                ' Steady XTS shows "Steady Only" only when the XTS token is checked out. With any
                ' other token state it shows "Unavailable", so the text depends on two fields.
                If XTSMode = analysisTypeEnum.analysisTypeSteady Then
                    If XTSToken = copyproStateEnum.copyproStateCheckedOut Then
                        ModuleModeString = "Steady Only"
                    Else
                        ModuleModeString = "Unavailable"
                    End If
                ElseIf XTSMode = analysisTypeEnum.analysisTypeTransientXTS Then
                    ModuleModeString = "Transient"
                End If
            Case ModuleEnum.ModuleSSL
                If SSLMode = slurrymodulesAccessEnum.slurrymodulesDisable Then
                    ModuleModeString = "Disable"
                ElseIf SSLMode = slurrymodulesAccessEnum.slurrymodulesSettling Then
                    ModuleModeString = "Settling"
                ElseIf SSLMode = slurrymodulesAccessEnum.slurrymodulesUnavailable Then
                    ModuleModeString = "Unavailable"
                End If
            Case ModuleEnum.ModuleANS
                If ANSMode = aps_ans_sizingmodeEnum.aps_ans_sizingmodeUnavailable Then
                    ModuleModeString = "Unavailable"
                ElseIf ANSMode = aps_ans_sizingmodeEnum.aps_ans_sizingmodeNone Then
                    ModuleModeString = "Not Used"
                ElseIf ANSMode = aps_ans_sizingmodeEnum.aps_ans_sizingmodeNetwork Then
                    ModuleModeString = "Network"
                End If
            Case ModuleEnum.ModulePFA
                If PFAMode = pfaAccessEnum.pfaAccessUnavailable Then
                    ModuleModeString = "Unavailable"
                ElseIf PFAMode = pfaAccessEnum.pfaAccessIgnore Then
                    ModuleModeString = "Ignore"
                ElseIf PFAMode = pfaAccessEnum.pfaAccessUse Then
                    ModuleModeString = "Use"
                End If
            ' Reached for any ModuleEnum value not handled above, producing a visible placeholder
            ' instead of Nothing.
            Case Else
                ModuleModeString = "MISSING_MOD"
        End Select
    End Function

#End Region

End Class
End Namespace
