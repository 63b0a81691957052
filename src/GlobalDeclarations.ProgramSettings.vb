Partial Module GlobalDeclarations

#Region "Program settings"
    'The message of the last error a routine met
    Friend ErrMsg As String = ""
    'What went wrong while the model loaded
    Friend ModelLoadError As ModelLoadErrorEnum
    'A batch run that shows no windows or messages
    Friend SilentBatchRun As Boolean
    'The program runs as the pulsation (PFA) program alone
    Friend PulsePakMode As Boolean
    Friend StartPulsePak As startpulsepakEnum
    'Scenario groups of the general kind may be made
    Friend AllowGeneralScenarioGroups As Boolean
    'The largest model the licence allows
    Friend MaxAllowedPipes As Integer = 100000
    Friend MaxAllowedJcts As Integer = 100000
    'Help opens the online pages instead of the help file
    Friend UseURLHelpLinks As Boolean
    'Graphs are copied as the graph control's own image
    Friend UseNewGraphCopyMethod As Boolean = True
    Friend EnableBrownGarnerelFeatures As Boolean
    'Set while the Workspace renumbers objects, so the renumbering tag may be taken
    Friend RenumberFlag As Boolean
    'The most previous files (File menu) and recent fluids kept
    Friend Const NumLastFiles As Integer = 4
    Friend Const MaxRecentFluids As Integer = 10

    'The product name and version (RENVEVIA names of AFTAppName and AFTAppNameVer)
    Friend ReadOnly Property RENVEVIAAppNameVer As String
        Get
            Return AFTAppNameVer
        End Get
    End Property
#End Region

#Region "Licence and protection (as read from the INI file; the key check itself decides)"
    Friend ProtectionMode As protectmodeEnum = protectmodeEnum.protectmodeELicense
    Friend ChempakProtectionMode As protectmodeEnum = protectmodeEnum.protectmodeELicense
    Friend ProtectionCheckType As Integer
    Friend ChempakProtectionCheckType As Integer
    Friend AppProtectionID As String = ""
    Friend AppKeyType As Integer
    Friend AppLicenseNum As String = ""
    Friend DebugTokens, DebugCheckTime, CheckTokenOnlyAtStart, AllowAFTAPI As Boolean
    Friend USBNetworkIdleTimeMin As Integer = 720
    Friend SeminarInstall As Boolean
    Friend SemRD As String = ""
#End Region

#Region "Model file"
    'The output file of the active scenario
    Friend OutputFileName As String = ""
    'The program version that first wrote the model, and the model's previous name
    Friend ProjectOrigAppVer As String = ""
    Friend ProjectPathNamePrev As String = ""
    'The folder of the model file
    Friend ReadOnly Property ProjectDir As String
        Get
            If String.IsNullOrEmpty(ProjectPathName) Then Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            Return IO.Path.GetDirectoryName(IO.Path.GetFullPath(ProjectPathName))
        End Get
    End Property
    'The font of printed and exported text
    Friend PrintFontName As String = "Courier New"
    Friend PrintFontSize As Single = 10
    Friend PrintFontBold, PrintFontItalic As Boolean
    'How objects whose number a pasted or merged scenario already holds are taken: left out, or
    'renumbered up from their number + IncrementObjTagBy
    Friend IgnoreDuplicateOjects As Boolean
    Friend IncrementDuplicateOjects As Boolean
    Friend IncrementObjTagBy As Integer = 1
    Friend ShowMisaVoMenu As Boolean
    Friend ShowAnnotationsInCurrentScenario As Boolean
    'Absolute roughness (feet) of the ATKF friction correction; not above 0 uses 0.00015
    Friend UserATKFRoughnessFeet As Single = -1
#End Region

    'Transient data of a junction: absolute values, or percents of the steady value
    Friend Enum AFTDependentValues
        AbsoluteValues = 0
        PercentOfDefault = 1
    End Enum

    'Junction type numbers a junction window sets its type object up with (JctTypeEnum)
    Friend Enum JunctionTypeLists
        CheckValve = JctTypeEnum.jctCheckValve
    End Enum

    'The checklist items the scenario loading sets (ChecklistEnum)
    Friend Enum ChecklistSelections
        FLUID = ChecklistEnum.analysisDefineFluid
        SECTIONS = ChecklistEnum.checkListSectionPipes
    End Enum

End Module
