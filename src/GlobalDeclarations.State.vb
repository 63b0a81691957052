' Shared state of the running program, held as module fields that any code reads and writes:
' licence and demo level, application names, which add-on modules are on and their token states,
' the open model's name, path and highest object indexes, run time estimates, recent files and
' fluids, and the settings of automatic valve variation in batch runs. MaxPipeIndex and
' MaxJctIndex bound the loops over PipeObj and JctObj, so they must match those arrays after any
' change to them.
Partial Module GlobalDeclarations

#Region "Program and licence state"
    'True when running as the built program: routines then pass over run-time errors
    '(On Error Resume Next) instead of stopping in the debugger
    Friend EXE_Mode As Boolean = Not Debugger.IsAttached
    'Licence state: 0 = full licence, 1 to 4 = the demo levels (4 = read-only)
    Friend DemoType As Integer
    Friend ViewerVersion, AcademicVersion As Boolean
    ''' <summary>
    ''' Compared as a number: CL_NONE is 0, COMPLEXITY_HEATTRANSFER is set to CL_NONE, and
    ''' GlobalEnumerations names 100 Advanced.
    ''' </summary>
    Friend ComplexityLevel As Integer
    ''' <summary>
    ''' DT_NO_DEMO is the full licence value of DemoType.
    ''' </summary>
    Friend Const DT_NO_DEMO As Integer = 0, CL_NONE As Integer = 0
    Friend AppName As String = "", AppNameVer As String = "", AppVersion As String = "", AppRD As String = ""
    Friend AFTAppName As String = "", AFTAppNameVer As String = ""
    Friend ChempakVersionRequired As String = ""
    ''' <summary>
    ''' Returns AFTAppName unchanged, as RENVEVIAAppNameVer does AFTAppNameVer, so each pair of
    ''' names always agrees.
    ''' </summary>
    Friend ReadOnly Property RENVEVIAAppName As String
        Get
            Return AFTAppName
        End Get
    End Property
    Friend INI_FileName As String = ""
    Friend GeneralDebugFlag As gendebugEnum = gendebugEnum.gendebugNone
    ''' <summary>
    ''' Read once from the current culture when the module is first used; a later change of culture
    ''' leaves it as it was.
    ''' </summary>
    Friend DecimalSymbol As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    Friend BatchMode As Boolean
    Friend BatchRunTypeSelected As BatchRunTypeEnum
#End Region

#Region "Modules in use and their tokens"
    Friend XTSEnabled, SSLEnabled, PFAEnabled, ANSEnabled, GSCEnabled, APSEnabled As Boolean
    ''' <summary>
    ''' One token state for each module flag above except APS, whose state is APSTotkenState among
    ''' the INI options.
    ''' </summary>
    Friend GSCTotkenState, XTSTotkenState, SSLTotkenState, ANSTotkenState, PFATotkenState As copyproStateEnum
    Friend EnableMisaVoFeatures, EnableJalbeliaFeatures, EnableHPTFeatures As Boolean
    Friend VariableGUsed As Boolean
    Friend UseControlValveOverrides As Boolean
    Friend ChempakStatus As Integer
#End Region

#Region "Model"
    'Highest pipe and junction indexes in use (objects are indexed from 1)
    Friend MaxPipeIndex As Integer
    Friend MaxJctIndex As Integer
    ''' <summary>
    ''' While ProjectPathName is empty, ProjectDir gives the My Documents folder instead of the
    ''' model's folder.
    ''' </summary>
    Friend ProjectName As String = "Untitled"
    Friend ProjectPathName As String = ""
    Friend ModelSavedFlag As ModelSaveFlagEnum = ModelSaveFlagEnum.modelIsSaved
    Friend SuppressClearOutput As Boolean
    Friend GraphicsChange As Boolean
    'Application and version of the model file last opened
    Friend OriginalFileAppNum As appNumbers = appNumbers.appNumberCurrent
    Friend OriginalFileVersion As Single
    Friend CheckpointIsActive As Boolean
    Friend CheckpointStopTimeSeconds As Single
    Friend PipesSupportPartiallyFull As Boolean
    Friend UserMinFlowSplit As Single = -1
    Friend OutputFilePathName As String = "", OutputPDFFilePathName As String = ""
    Friend PrevAppVersion As String = ""
    Friend GeneralDebugValue As Single
    'Run time estimate: measured time per computation (1 to NumberofTimePerComputation, from
    'the INI file) and the counts of the run being estimated
    Friend NumberofTimePerComputation As Integer
    Friend TimePerComputation() As Single
    Friend TotalComputations, TotalDiskWrites As Double
    Friend TVSimpleType As Integer
    Friend WriteOutputForceSetNum As Integer = -1
    Friend WriteForceCalcDetails As Integer
    Friend ForceFilePipeStressSoftwareName As String = ""
    Friend GraphMaxTotalPoints As Integer = 500000
    Friend NumStoredWarnings As Integer
    Friend SolverTimeElapsed As New Stopwatch
    Friend FlashColor As Color = Color.Yellow
    ''' <summary>
    ''' Empty until SetTabIconImages fills it with 12 images; that routine returns at once if any
    ''' image is already there, so the list is filled only once.
    ''' </summary>
    Friend TabIcons As New ImageList
#End Region

#Region "Recent files and fluids (INI file)"
    'Most recent model files, 1 to 4
    Friend LastFile(4) As String
    Friend NumRecentFluids As Integer
    Friend RecentFluidList() As RecentFluid

    Friend Structure RecentFluid
        Friend Name, FluidString, PressureUnits, TemperatureUnits As String
        Friend FluidDBType, IsMixture, MassMoleFlag, Phase, Accuracy, ModelHT As Integer
        Friend Pressure, Temperature As Single
        Friend FluidIR As Long
    End Structure
#End Region

#Region "Automatic valve variation (batch runs)"
    'Up to six valves, indexed 1 to 6
    Friend NumAutoVaryValves As Integer
    ''' <summary>
    ''' Arrays declared (6) hold indexes 0 to 6, so with valves numbered 1 to 6 index 0 is unused;
    ''' NumAutoVaryValves above 6 would run past the end.
    ''' </summary>
    Friend AutoVaryValveJctTag(6), AutoVaryValveJctIndex(6), AutoVaryValvePhase(6), AutoVaryFileNum(6) As Integer
    Friend AutoVaryFileNameFullPath(6) As String
    Friend AutoVaryValveFullOpenCv, AutoVaryValveOpeningTime_ms, AutoVaryValveClosingTime_ms, AutoVaryValveDutyCycle_pct As Single
    Friend AutoVaryValveSearchMinTime_ms, AutoVaryValveSearchMaxTime_ms, AutoVaryValveSearchIncrTime_ms, AutoVaryCurrentCycleTime_ms As Single
    Friend AutoVaryValveSteadyVolFlow, AutoVaryValveCdA, AutoVaryValveCdA_ft2, AutoVaryValvePerformanceStartTime_sec As Single
    Friend AutoVaryValveSteadyVolFlowUnits As String = "", AutoVaryValveCdAUnits As String = ""
    Friend AutoVaryIncludeMomemtum, AutoVaryIncludeFriction As Boolean
#End Region



End Module
