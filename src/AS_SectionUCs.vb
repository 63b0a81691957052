' Each panel copies its section's data when built, registers named entries of that copy with the
' field editor base, and reads them back when its transfer method is called. Panels that register
' a sub-object (hl, hm or PFAData) assign the result of ReadFields back to it. Panels that
' register the whole copy discard that result. The modules panel also enables each switch from its
' token state, and the tolerance and iterations panels tie CalledFromMenu to the control's Enabled
' flag.
Option Strict Off
Option Explicit On

' The analysis setup panels of the modules, cavitation, positive displacement pump, tolerance,
' iterations and threading sections. Each edits a copy of its section's data; TransferData puts
' the entries into that copy, which the Analysis Setup window copies back.

Friend Class AS_ModulesUC
    Inherits AS_FieldEditorUC
    Friend ModulesData As New AnalysisSetup.ModulesData

    Friend Sub New(ByVal DataIn As AnalysisSetup.ModulesData)
        ModulesData.CopyMeFrom(DataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
        AddFields(ModulesData, "GSC_ON", "XTS_ON", "SSL_ON", "ANS_ON", "PFA_ON")
        ' Runs after AddFields, so each name passed to EnableField is already registered.
        ActiveModulesChanged()
    End Sub

    ' A module can be switched only while its licence is checked out.
    Friend Sub ActiveModulesChanged()
        ' Any token state other than checked out disables that switch. Calling this again after
        ' the tokens change makes the fields follow them.
        With ModulesData
            EnableField("GSC_ON", .GSCToken = copyproStateEnum.copyproStateCheckedOut)
            EnableField("XTS_ON", .XTSToken = copyproStateEnum.copyproStateCheckedOut)
            EnableField("SSL_ON", .SSLToken = copyproStateEnum.copyproStateCheckedOut)
            EnableField("ANS_ON", .ANSToken = copyproStateEnum.copyproStateCheckedOut)
            EnableField("PFA_ON", .PFAToken = copyproStateEnum.copyproStateCheckedOut)
        End With
    End Sub

    Friend Sub Transfer_ModulesData()
        ' The return value is not kept here, unlike the panels that register only a sub-object.
        ReadFields(ModulesData)
    End Sub

End Class

Friend Class AS_CavitationUC
    Inherits AS_FieldEditorUC
    Friend CavitationData As New AnalysisSetup.TransientData

    Friend Sub New(ByVal DataIn As AnalysisSetup.TransientData)
        CavitationData.CopyMeFrom(DataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
        ' Only the hl part is registered, so the rest of the copy keeps the values copied from
        ' DataIn.
        AddFields(CavitationData.hl, "CavitationModel", "PSI", "VoidFraction", "VoidFractionReferencePressure")
    End Sub

    Friend Sub TransferData()
        ' The value ReadFields returns replaces hl in the copy.
        CavitationData.hl = ReadFields(CavitationData.hl)
    End Sub
End Class

Friend Class AS_PFAPDPumpSettingsUC
    Inherits AS_FieldEditorUC
    Friend PFAData As New AnalysisSetup.PulsationData
    ''' <summary>
    ''' A second copy of DataIn with no field bound to it, so it keeps the incoming values while
    ''' PFAData is edited.
    ''' </summary>
    Friend InitialPFAData As New AnalysisSetup.PulsationData

    Friend Sub New(ByVal DataIn As AnalysisSetup.PulsationData)
        PFAData.CopyMeFrom(DataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
        InitialPFAData.CopyMeFrom(DataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
        ' The pump's heads, speed and speed buffer are the pulse setup's (its cutoff frequency)
        AddFields(PFAData.PFAData, "PFAPumpMinRPM", "PFAPumpBore", "PFAPumpStroke", "PFAPumpRodLength", "PFAPumpClearance",
                  "PFAPumpSuctionPress", "PFAPumpDischargePress")
    End Sub

    Friend Sub TransferData()
        PFAData.PFAData = ReadFields(PFAData.PFAData)
    End Sub
End Class

Friend Class AS_ToleranceUC
    Inherits AS_FieldEditorUC
    Friend ToleranceData As New AnalysisSetup.SolutionControlData
    ' False while a solution runs: the entries are then shown but not changed.
    Friend Property CalledFromMenu As Boolean
        Get
            ' In Windows Forms, a disabled control also disables its child controls, so every
            ' entry follows this flag.
            Return Enabled
        End Get
        Set(ByVal Value As Boolean)
            Enabled = Value
        End Set
    End Property

    Friend Enum SolutionControlDataBlock
        Tolerance = 0
        Iterations = 1
        All = 2
    End Enum

    Friend Sub New(ByVal DataIn As AnalysisSetup.SolutionControlData)
        ToleranceData.CopyMeFrom(DataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
        ' The tolerance and iterations panels each hold their own copy of the solution control
        ' data and register different hm entries.
        AddFields(ToleranceData.hm, "PressureType", "AbsPressureType", "AbsPressure", "RelPressure", "UseExhaustivePressureTolerance",
                  "FlowType", "AbsFlowType", "AbsFlow", "RelFlow")
    End Sub

    Friend Sub TransferSolutionData(ByVal Block As SolutionControlDataBlock)
        ' Only hm is replaced, with the value ReadFields returns; the other parts of the copy stay
        ' as copied.
        ToleranceData.hm = ReadFields(ToleranceData.hm)
    End Sub
End Class

Friend Class AS_IterationsUC
    Inherits AS_FieldEditorUC
    Friend IterationData As New AnalysisSetup.SolutionControlData
    ' False while a solution runs: the entries are then shown but not changed.
    Friend Property CalledFromMenu As Boolean
        Get
            Return Enabled
        End Get
        Set(ByVal Value As Boolean)
            Enabled = Value
        End Set
    End Property

    Friend Enum SolutionControlDataBlock
        Tolerance = 0
        Iterations = 1
        All = 2
    End Enum

    Friend Sub New(ByVal DataIn As AnalysisSetup.SolutionControlData)
        IterationData.CopyMeFrom(DataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
        AddFields(IterationData.hm, "MaxIterations", "KeepHistory", "RelaxationType", "FlowRelaxation", "PressureRelaxation", "ResistanceRelaxation")
    End Sub

    Friend Sub TransferSolutionData(ByVal Block As SolutionControlDataBlock)
        IterationData.hm = ReadFields(IterationData.hm)
    End Sub
End Class

Friend Class AS_ThreadingUC
    Inherits AS_FieldEditorUC
    Friend ThreadingData As New AnalysisSetup.MiscData

    Friend Sub New(ByVal DataIn As AnalysisSetup.MiscData)
        ThreadingData.CopyMeFrom(DataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
        ' UseThreads is the only entry this panel registers.
        AddFields(ThreadingData, "UseThreads")
    End Sub

    Friend Sub TransferData()
        ' As in the modules panel, the return value of ReadFields is not kept.
        ReadFields(ThreadingData)
    End Sub
End Class
