' Enumerations the program reaches through GlobalDeclarations; where a member is compared with a number
' or kept in model and INI files it carries that number.

Partial Module GlobalDeclarations

    ''' <summary>
    ''' Numbered 0 to 4 in declared order. 0 to 3 match StartTransientEnum's Time, Single,
    ''' DualCyclic and DualSequential; StartTime (4) has no counterpart there.
    ''' </summary>
    Friend Enum AbsoluteTimeEnum
        AbsoluteTimeTime = 0
        AbsoluteTimeSingle = 1
        AbsoluteTimeDualCyclic = 2
        AbsoluteTimeDualSequential = 3
        StartTime = 4
    End Enum

    ''' <summary>
    ''' The two models take 0 and 1, so a variable left unset reads as the 4-component Durand model.
    ''' </summary>
    Friend Enum AESEnum
        Slurry_Durand_4_comp_Model = 0
        Slurry_Durand_WaspDurand_tplus_Model = 1
    End Enum

    Friend Enum aesMethodEnum
        ''' <summary>
        ''' Its only member is 0, the value every new variable of this type starts with.
        ''' </summary>
        aesTBNeutralyBuoyantSlurryMethod = 0
    End Enum

    Friend Enum AFTCurveFitTypeEnum
        ''' <summary>
        ''' No member is 0, so a variable left unset holds a value neither name covers. The declared
        ''' order changes nothing, since each value is explicit.
        ''' </summary>
        Interpolated = 2
        Polynomial = 1
    End Enum

    Friend Enum aftCylindricalGeomEnum
        ''' <summary>
        ''' Square, Tall and Wide take 0 to 2. MetadataEnum numbers the same words 74, 75 and 93, so
        ''' a cast between the two does not map one shape onto the other.
        ''' </summary>
        SquareTask = 0
        TallTask = 1
        WideTask = 2
    End Enum

    Friend Enum aftHASPKeyType
        ''' <summary>
        ''' The only member is 0, the value of an unset variable.
        ''' </summary>
        None = 0
    End Enum

    Friend Enum aftOptimizeRetType
        ''' <summary>
        ''' 1 is CostReportOnly, as in optlevelEnum. Here 2 and 3 are DependentCase and Sized, while
        ''' optlevelEnum has Discrete at 2 and DependentDesignCase at 3, so the same number names
        ''' different levels.
        ''' </summary>
        CostInSizing = 0
        CostReportOnly = 1
        DependentCase = 2
        Sized = 3
    End Enum

    Friend Enum AFTRepeatedGridColorEnum
        ''' <summary>
        ''' The only member, 0, is also what an unset variable holds.
        ''' </summary>
        DisplayGridColorOff = 0
    End Enum

    Friend Enum aftRestraintTypeEnum
        ''' <summary>
        ''' The four restraint kinds take 0 to 3 in alphabetical order of their names.
        ''' </summary>
        BuriedPipeWavespeedIncrease = 0
        RockConstrainedBuriedPipe = 1
        RockConstrainedExposedPipe = 2
        SoilConstrainedBuriedPipe = 3
    End Enum

    Friend Enum aftSpecialConditionEnum
        ''' <summary>
        ''' None 0, Closed 1 and Open 2 equal SpecCondEnum's SPECIAL_NONE, SPECIAL_CLOSED and
        ''' SPECIAL_OPEN.
        ''' </summary>
        None = 0
        Closed = 1
        Open = 2
    End Enum

    Friend Enum aftTrueFalseDefaultEnum
        ''' <summary>
        ''' No member is named for true. An unset variable is 0, so it reads as aftDefault.
        ''' </summary>
        aftDefault = 0
        aftFalse = 1
    End Enum

    Friend Enum aftVRShowEnum
        ''' <summary>
        ''' Three display choices, 0 to 2; an unset variable shows the data block.
        ''' </summary>
        Data_Block = 0
        Number = 1
        Name = 2
    End Enum

    ' An air valve's ValveType as its window stores it (0 dual, 1 vacuum breaker, 2 gas release, 3 three
    ' stage) under the names the transient solver gives them: a vacuum breaker lets no gas out, a gas
    ' release lets none in
    Friend Enum AirValveEnum
        ''' <summary>
        ''' No member is 0, the dual valve named above, so a dual valve matches none of these names;
        ''' a new variable of this type also starts at 0.
        ''' </summary>
        airInletValve = 2
        airIntermediateValve = 3
        gasAccumulatorValve = 1
    End Enum

    Friend Enum AlignObjectsEnum
        ''' <summary>
        ''' Six alignments numbered 0 to 5 in alphabetical order.
        ''' </summary>
        Bottoms = 0
        Centers = 1
        Lefts = 2
        Middles = 3
        Rights = 4
        Tops = 5
    End Enum

    Friend Enum AllowDraggingEnum
        ''' <summary>
        ''' The only member, 0, is also the default of a new variable.
        ''' </summary>
        Columns = 0
    End Enum

    Friend Enum AllowMergingEnum
        ''' <summary>
        ''' None is 0, so an unset variable already reads as None.
        ''' </summary>
        None = 0
    End Enum

    Friend Enum AllowResizingEnum
        ''' <summary>
        ''' None is 0, the default of a new variable.
        ''' </summary>
        None = 0
    End Enum

    Friend Enum AllowSortingEnum
        ''' <summary>
        ''' None is 0, the value an unset variable holds.
        ''' </summary>
        None = 0
    End Enum

    Friend Enum alternateLossMethodEnum
        ''' <summary>
        ''' None is 0, and the English and Metric equivalent-length forms follow as 1 and 2.
        ''' </summary>
        alternateLossMethodNone = 0
        alternateLossMethodEquivLength_English = 1
        alternateLossMethodEquivLength_Metric = 2
    End Enum

    Friend Enum AmbientPressureVariationEnum
        ''' <summary>
        ''' The three choices take 0 to 2. APVEnum repeats the same names with the same numbers, so
        ''' a cast between the two keeps the choice.
        ''' </summary>
        ConstantPressure = 0
        SubZeroDensity = 1
        UseTable = 2
    End Enum

    ' As kept in scenario files: 1 steady only, 2 extended-time transient, 3 waterhammer transient
    Friend Enum analysisTypeEnum
        ''' <summary>
        ''' Each stored value has two names (1 Steady and SteadyState, 2 TransientXTS and
        ''' TransEnsemble, 3 TransientWH and TransSingle). ToString of such a value gives only one
        ''' of its names.
        ''' </summary>
        analysisTypeSteady = 1
        analysisTypeSteadyState = 1
        analysisTypeTransientXTS = 2
        analysisTypeTransientWH = 3
        ''' <summary>
        ''' 4 to 6 lie past the three stored kinds listed above.
        ''' </summary>
        analysisTypeSteadyMOC = 4
        analysisTypeExtendTS = 5
        analysisTypeSINGLE = 6
        analysisTypeTransSingle = 3
        analysisTypeTransEnsemble = 2
    End Enum

    Friend Enum AnimationModeEnum
        ''' <summary>
        ''' 0 to 5 run in declared order, and NotUsed 0 is what an unset mode holds.
        ''' </summary>
        AnimationModeNotUsed = 0
        AnimationModeInitialize = 1
        AnimationModePause = 2
        AnimationModePlay = 3
        AnimationModeStop = 4
        AnimationModeTerminate = 5
        'the graph animates the transient while the solver runs, or replays it paused step by step
        enumLive = AnimationModePlay
        ''' <summary>
        ''' enumLive resolves to 3 and enumReplay to 2, so a test for Play or Pause also matches
        ''' them, and ToString of 3 may give either name.
        ''' </summary>
        enumReplay = AnimationModePause
        ' The solver's own animation while a transient runs (no code sets these yet).
        modeANIMATION_TRANSIENT_RAPID = 6
        modeANIMATION_TRANSIENT_ONEBYONE = 7
        ''' <summary>
        ''' Step takes 8, after 6 and 7, so the values run 0 to 8 with no gap.
        ''' </summary>
        AnimationModeStep = 8
    End Enum

    Friend Enum APPID
        ''' <summary>
        ''' Two ids, 0 and 1; an unset variable reads as HYDROGRADE.
        ''' </summary>
        HYDROGRADE = 0
        LIQT_FE = 1
    End Enum

    ' The applications as GetAppNumber numbers them (appNumbers)
    Friend Enum applicationTypeEnum
        ''' <summary>
        ''' Fathom 1, Arrow 6, Impulse 9 and XStream 20 equal the appNumbers members of the same
        ''' names, so a cast between the two keeps the application. No member is 0.
        ''' </summary>
        appTypeArrow = 6
        appTypeFathom = 1
        appTypeImpulse = 9
        appTypeXStream = 20
    End Enum

    Friend Enum AppNumberEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        DormeFen = 0
    End Enum

    ' Application numbers kept in model files; appNumberCurrent marks data of this program's own
    ' current format (no application's number: the readers' old-version conversions test the others)
    Friend Enum appNumbers
        ''' <summary>
        ''' appNumberNone 0 is the value of an unset variable.
        ''' </summary>
        appNumberNone = 0
        appNumberFathom = 1
        appNumberMercury = 2
        appNumberArrow = 6
        appNumberTitan = 7
        appNumberImpulse = 9
        appNumberXStream = 20
        appNumberPSIM = 30
        ''' <summary>
        ''' impTransient and impHammer both equal appNumberImpulse's 9, so all three compare equal.
        ''' </summary>
        impTransient = 9
        impHammer = 9
        ''' <summary>
        ''' The only negative member. Enum.GetValues orders values as unsigned numbers, so -1 comes
        ''' after 30 there.
        ''' </summary>
        appNumberCurrent = -1
    End Enum

    Friend Enum AppType
        ''' <summary>
        ''' 0 and 1; an unset variable reads as pnetCodeValve.
        ''' </summary>
        pnetCodeValve = 0
        pnetPipenet = 1
    End Enum

    Friend Enum aps_ans_sizingmodeEnum
        ''' <summary>
        ''' None is 0, so an unset sizing mode means no sizing; Unavailable 1 and Network 2 follow.
        ''' </summary>
        aps_ans_sizingmodeNone = 0
        aps_ans_sizingmodeUnavailable = 1
        aps_ans_sizingmodeNetwork = 2
    End Enum

    Friend Enum APVEnum
        ''' <summary>
        ''' Same names and numbers as AmbientPressureVariationEnum.
        ''' </summary>
        ConstantPressure = 0
        SubZeroDensity = 1
        UseTable = 2
    End Enum

    Friend Enum AreaChangeEnum
        ''' <summary>
        ''' Contraction 0 and Expansion 1.
        ''' </summary>
        Contraction = 0
        Expansion = 1
    End Enum

    Friend Enum AThetaType
        ''' <summary>
        ''' The only member, 0, is the default of a new variable.
        ''' </summary>
        trad = 0
    End Enum

    Friend Enum backupEnum
        ''' <summary>
        ''' backupPipesAndJunctions is 2, not the Or of the other two (0 and 1), so these are not
        ''' flags to combine.
        ''' </summary>
        backupJunctions = 0
        backupPipes = 1
        backupPipesAndJunctions = 2
    End Enum

    Friend Enum BalanceDetailEnum
        ''' <summary>
        ''' The only member, 0, is the default of a new variable.
        ''' </summary>
        BalDtlOn = 0
    End Enum

    Friend Enum BalanceEnums
        ''' <summary>
        ''' Two balance choices, 0 and 1.
        ''' </summary>
        BalancePressureAndConcentration = 0
        BalancePressureAndEnergy = 1
    End Enum

    Friend Enum basearealocationEnum
        ''' <summary>
        ''' basearealocationEnum and eBaseAreaTypes list the same six locations in the same order.
        ''' BaseAreaTypeEnum puts upstream first, so Upstream is 2 here and 0 there.
        ''' </summary>
        Downstream = 0
        DOWNSTREAM_REDUCED_AREA = 1
        Upstream = 2
        UPSTREAM_REDUCED_AREA = 3
        userarea = 4
        UserDiameter = 5
    End Enum

    Friend Enum BaseAreaTypeEnum
        ''' <summary>
        ''' The reduced areas are 4 and 5 here but 1 and 3 in basearealocationEnum, so converting
        ''' between the two takes a lookup by name, not a cast.
        ''' </summary>
        baseareaUpstream = 0
        baseareaDownstream = 1
        baseareaUserArea = 2
        baseareaUserDiameter = 3
        baseareaUpstreamReduced = 4
        baseareaDownstreamReduced = 5
    End Enum

    Friend Enum BaseJunctionType
        ''' <summary>
        ''' None 0 is the unset value; 1 to 7 follow in order.
        ''' </summary>
        None = 0
        JunctTypeENUM = 1
        SpecialConditions = 2
        TransientSpecialConditions = 3
        Failed_Closed = 4
        Failed_Open = 5
        SuddeOpen = 6
        IgnoreData = 7
        ''' <summary>
        ''' Nothing takes 8. 9 is also the control valve's number in JctTypeEnum and ComponentEnum.
        ''' </summary>
        ControlValve = 9
    End Enum

    Friend Enum basLosstypeEnums
        ''' <summary>
        ''' Ten loss types numbered 0 to 9; K is 0, the unset value.
        ''' </summary>
        basLossTypeK = 0
        basLosstypeK45 = 1
        basLossTypeK90 = 2
        basLosstypeKV = 3
        basLossTypeMinorRes = 4
        basLossTypeRD = 5
        basLosstypeSPLIT = 6
        basLosstypeVariableCV = 7
        basLossTypeVariableK = 8
        basLosstypeVariableKv = 9
    End Enum

    Friend Enum BatchRunTypeEnum
        ''' <summary>
        ''' Three batch kinds, 0 to 2.
        ''' </summary>
        AutomaticVariation = 0
        ProjectFileList = 1
        SelectedScenarios = 2
    End Enum

    Friend Enum BCEnums
        ''' <summary>
        ''' Pump is 0 and the four keys take 1 to 4.
        ''' </summary>
        Pump = 0
        MINIMUM_SPEED_KEY = 1
        PIPING_GROUP_KEY = 2
        POR_SETTINGS_KEY = 3
        AOR_SETTINGS_KEY = 4
    End Enum

    Friend Enum BooleanEnum
        ''' <summary>
        ''' No is 0 and there is no Yes member, so only 0 has a name.
        ''' </summary>
        No = 0
    End Enum

    Friend Enum cavitationModelEnum
        ''' <summary>
        ''' None repeats cavitationModelNone at 0.
        ''' </summary>
        cavitationModelNone = 0
        ''' <summary>
        ''' DGCM is declared first but holds 2; DVCM holds 1.
        ''' </summary>
        cavitationModelDGCM = 2
        cavitationModelDVCM = 1
        None = 0
    End Enum

    Friend Enum CavitationModelType
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        CavitationModelNone = 0
    End Enum

    Friend Enum CavitationModelUsedEnum
        ''' <summary>
        ''' cavNone is 0, the value of an unset variable.
        ''' </summary>
        cavNone = 0
    End Enum

    Friend Enum CavitationTypeEnum
        ''' <summary>
        ''' Two cavitation types, 0 and 1.
        ''' </summary>
        cavitationRAVINOKKE = 0
        cavitationWYLIE = 1
    End Enum

    Friend Enum cavTypeEnum
        ''' <summary>
        ''' NoCavitation is 0, as in transientCavitateEnum.
        ''' </summary>
        NoCavitation = 0
    End Enum

    Friend Enum CBoolEnum
        ''' <summary>
        ''' The only member, named for true, is 0. That is the value an unset variable already holds
        ''' and the number CInt gives for False.
        ''' </summary>
        cBoolTrue = 0
    End Enum

    ' The check box states of the grids' cells, numbered as the grid's own (C1FlexGrid CheckEnum) that
    ' they are compared with and written to
    Friend Enum CheckEnum
        ''' <summary>
        ''' The values run 1 to 5 with no 0, so an unset variable of this type holds a state no
        ''' member names.
        ''' </summary>
        Checked = 1
        Unchecked = 2
        TSChecked = 3
        TSUnchecked = 4
        TSGrayed = 5
    End Enum

    Friend Enum ChecklistEnum
        ''' <summary>
        ''' 2, 5 and 8 each have two or three names, so a Select Case on a checklist value stops at
        ''' the first Case that lists any of them. A value cannot tell which of its names was meant.
        ''' </summary>
        analysisActive = 5
        analysisDefineFluid = 2
        checkListFrictionFactorWarnings = 8
        checkListSectionPipes = 8
        checkListTransientControl = 5
        checkListValvePositions = 5
        checkListOptimizationControl = 9
        checkListDefinePipesJcts = 3
        checkListSystemProperties = 2
        ''' <summary>
        ''' 0 is also what an unset checklist variable holds.
        ''' </summary>
        checkListSolutionControl = 0
        ''' <summary>
        ''' 10 to 12 follow the highest shared value, 9.
        ''' </summary>
        checkListGSCSettings = 10
        checkListCostSettings = 11
        checkListPFAParameters = 12
    End Enum

    Friend Enum checkvalveCurveFitType
        ''' <summary>
        ''' Three fit choices, 0 to 2; an unset variable means interpolating the raw data.
        ''' </summary>
        RawDataInterpolation = 0
        UseDefinedCurveValues = 1
        UseNewCurveValues = 2
    End Enum

    Friend Enum checkvalvedynperfDataSource
        ''' <summary>
        ''' The B-prefixed sources take 0 to 6 and the T-prefixed ones take 7 to 12, each run in
        ''' alphabetical order.
        ''' </summary>
        BBall = 0
        BDualDisc = 1
        BResilientHinge = 2
        BResilientHingeWithSpring = 3
        BSilent = 4
        BSwing = 5
        BTiltedDisc = 6
        TMovingBall = 7
        TNozzleStrong = 8
        TNozzleWeak = 9
        TSplitDiscStrong = 10
        TSplitDiscWeak = 11
        TSwing = 12
    End Enum

    Friend Enum checkvalveFluidMassType
        ''' <summary>
        ''' None 0, Calculated 1 and User 2.
        ''' </summary>
        None = 0
        Calculated = 1
        User = 2
    End Enum

    Friend Enum checkvalveLossType
        ''' <summary>
        ''' Cvfactor is 0 and KvFactor 2 here, while eLossTypes keeps ConstantCv at 0 and ConstantKv
        ''' at 7, so the two do not convert by cast.
        ''' </summary>
        Cvfactor = 0
        Ffactor = 1
        KvFactor = 2
        LossCoeff = 3
    End Enum

    Friend Enum checkvalvePerformanceDataType
        ''' <summary>
        ''' Three data kinds, 0 to 2; Dimensional is the unset value.
        ''' </summary>
        Dimensional = 0
        NonDimensional = 1
        UserDefined = 2
    End Enum

    Friend Enum checkvalvetransientEnum
        ''' <summary>
        ''' none is 0, so an unset variable means no transient setting.
        ''' </summary>
        none = 0
        Ignore = 1
    End Enum

    'A check valve's TransientSpecialCondition as its output names it (-1 when none applies)
    Friend Enum checkvalveTransientMode
        ''' <summary>
        ''' The list starts at -1, so an unset variable (0) reads as checkvalveClosed, not as no
        ''' mode.
        ''' </summary>
        checkvalveNoModeUsed = -1
        checkvalveClosed = 0
        checkvalveIgnoreTransient = 1
        checkvalveInfinitePipe = 2
    End Enum

    'A check valve's CurveFitType: 1 or -2 a fit of constants; 2 the raw data set, where no fit applies
    Friend Enum checkvalveCurveFitMethod
        ''' <summary>
        ''' The only member is 2, so the fits of constants (1 and -2) have no member here.
        ''' </summary>
        NotApplicable = 2
    End Enum

    'LossType of a valve or control valve: Cv (0) or Kv (7), as ValveLossTypeEnum
    Friend Enum ValveLossEnum
        ''' <summary>
        ''' Both members take their numbers from ValveLossTypeEnum and hold no literal of their own.
        ''' </summary>
        VNCv = ValveLossTypeEnum.Cv
        VNKv = ValveLossTypeEnum.Kv
    End Enum

    Friend Enum chemErrorEnum
        ''' <summary>
        ''' Four chemistry error kinds, 0 to 3, in alphabetical order.
        ''' </summary>
        HighPressure = 0
        HighTemp = 1
        LowPressure = 2
        LowTemp = 3
    End Enum

    Friend Enum ChempakStatusEnum
        ''' <summary>
        ''' Available is 0, the unset value.
        ''' </summary>
        chempakAvailable = 0
        ChempakDirModeStart = 1
    End Enum

    Friend Enum CJOutputEnum
        ''' <summary>
        ''' Inlet 0 and outlet 1.
        ''' </summary>
        pIn = 0
        pOut = 1
    End Enum

    Friend Enum CLegTypeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        leg_VariableVoidage = 0
    End Enum

    Friend Enum CollectionIDEnum
        ''' <summary>
        ''' collPipes is 0, the value of an unset variable.
        ''' </summary>
        collPipes = 0
    End Enum

    Friend Enum ColUnitsEnum
        ''' <summary>
        ''' Two column kinds, 0 and 1.
        ''' </summary>
        colVelocityOrVelocitySquared = 0
        colViscosity = 1
    End Enum

    Friend Enum CommonUnitTypes
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        unitPercentFull = 0
    End Enum

    Friend Enum ComparisonType
        ''' <summary>
        ''' ctNone is 0, so an unset comparison is none.
        ''' </summary>
        ctNone = 0
    End Enum

    Friend Enum ComplexityEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        Complexity_Intermediate = 0
    End Enum

    Friend Enum ComplexityLevelEnum
        ''' <summary>
        ''' The single member is 100, so a new variable of this type (0) is not ComplexityLevel_New.
        ''' </summary>
        ComplexityLevel_New = 100
    End Enum

    Friend Enum CompNameEnum
        ''' <summary>
        ''' 17 is the pump's number in JctTypeEnum.
        ''' </summary>
        COMPPUMP = 17
    End Enum

    ' compType's members are junction type numbers (the solver compares .JctType with them);
    ' no junction type is a boundary or a spray head
    Friend Enum ComponentClass
        compType = 0
        ''' <summary>
        ''' The rest follow JctTypeEnum's numbers for the pump, check, relief and control valves,
        ''' spray, reservoir, surge tank, gas accumulator and valve.
        ''' </summary>
        CompPump = 17
        CompCheckValve = 10
        CompReliefValve = 21
        CompControlValve = 9
        CompSprayDischarge = 16
        CompReservoir = 2
        CompSurgeTank = 24
        CompGasAccumulator = 22
        compValve = 8
        CompBoundary = -1
        ''' <summary>
        ''' reliefValveType (11), angleType (13), directType (14), backPressureType (15) and spring
        ''' (16) take the numbers that JctTypeEnum gives the dead end, general component, screen,
        ''' heat exchanger and spray. A JctType compare against them therefore matches those
        ''' junctions, and 16 also equals CompSprayDischarge.
        ''' </summary>
        reliefValveType = 11
        CompSprayHead = -2
        angleType = 13
        directType = 14
        backPressureType = 15
        spring = 16
    End Enum

    ' Junction type numbers as kept in model files (1 to 29); the rest are other kinds
    Friend Enum ComponentEnum
        ''' <summary>
        ''' NO (100) is the one member past 29. The list has no member for several junction numbers,
        ''' among them 3, 4, 19 and 22 to 26.
        ''' </summary>
        JctAreaChange = 5
        JctBend = 6
        JctBranch = 1
        JctCheckValve = 10
        JctControlValve = 9
        JctDeadEnd = 11
        JctGenComp = 13
        JctHex = 15
        JctJetPump = 18
        JctOrifice = 12
        JctPumpSuction = 17
        JctReliefValve = 21
        JctReservoir = 2
        JctScreen = 14
        JctSprayDischarge = 16
        JctTeeWye = 7
        JctThreeWayValve = 27
        JctValve = 8
        JctVenturi = 20
        NO = 100
    End Enum

    Friend Enum componenttype
        ''' <summary>
        ''' Pump and pumpenum share 17. tankintakeenum is 8 and crbreakerenum 25, the numbers
        ''' JctTypeEnum gives Valve and jctAirValve.
        ''' </summary>
        controlenum = 9
        crbreakerenum = 25
        cvbckflenum = 10
        hrtexchgrenum = 15
        Pump = 17
        pumpenum = 17
        reliefenum = 21
        reservoirenum = 2
        tankintakeenum = 8
        VolBal = 19
    End Enum

    Friend Enum ComponentTypeIndexEnum
        ''' <summary>
        ''' 17 is the pump's junction number.
        ''' </summary>
        iJPump = 17
    End Enum

    Friend Enum CompressorMapTypeEnum
        ''' <summary>
        ''' Corrected 0 and non-dimensional 1.
        ''' </summary>
        TYPE_CORRECTED = 0
        TYPE_NONDIMENSIONAL = 1
    End Enum

    ' Junction types (JctType) under the names the steady loss setup (SetJctLossData) gives them; the
    ' four cases that take SetPipeSpecificJctKValues are the types whose pipes carry their own K.
    Friend Enum CompType
        ''' <summary>
        ''' Covers 1 to 29 except 26 and 27. cJSPRAY and cJSparyCommon share 16, so either name
        ''' matches a spray.
        ''' </summary>
        cJPump = 17
        cJVSource = 25
        cJChange = 5
        cJPipeConn = 1
        cJCheckValve = 10
        cJControl = 9
        cJDeadEnd = 11
        cJElbow = 6
        cJFlowPath = 3
        cJJunction = 22
        cJGeneralComponent = 13
        cJGenJunction = 18
        cJHeatExchanger = 15
        cJOutlet = 23
        cJOrifice = 12
        cJPipe = 2
        cJReliefValve = 21
        cJSurgeTank = 7
        cJScreen = 14
        cJTee = 24
        cJSPRAY = 16
        cJSparyCommon = 16
        cJMeter = 4
        cJSystem = 19
        cJValve = 8
        cJVenturi = 20
        cJTank1 = 28
        cJTank2 = 29
    End Enum

    Friend Enum CompTypeEnum
        ''' <summary>
        ''' comptypePRV and comptypeValve share 9, so a value of 9 cannot tell them apart; jet 18,
        ''' pump 17, spray 16 and three-way valve 27 are the JctTypeEnum numbers.
        ''' </summary>
        comptypeJet = 18
        comptypePRV = 9
        comptypePump = 17
        comptypeSpray = 16
        comptypeThreeWayValve = 27
        comptypeValve = 9
        'a critical-flow valve, which no junction type of this program is
        comptypeValveCrit = 0
        ''' <summary>
        ''' The cross-section kind is 3, the flow known number in JctTypeEnum.
        ''' </summary>
        comptypeXsection = 3
    End Enum

    Friend Enum ComputationType
        ''' <summary>
        ''' None 0 and CalcFlow 1.
        ''' </summary>
        None = 0
        CalcFlow = 1
    End Enum

    Friend Enum conctypeEnum
        ''' <summary>
        ''' Four concentration bases, 0 to 3, in alphabetical order.
        ''' </summary>
        conctypeGramsPerLiter = 0
        conctypeMassFraction = 1
        conctypeSolidsRatio = 2
        conctypeVolFraction = 3
    End Enum

    Friend Enum CondSourceTypeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        User_Specified = 0
    End Enum

    Friend Enum ConstantDensityUsedEnum
        ''' <summary>
        ''' densityConstant is 0, the unset value.
        ''' </summary>
        densityConstant = 0
    End Enum

    Friend Enum constantEnum
        ''' <summary>
        ''' Constant 0 and Variable 1, as in fluidVariablePropertiesEnum's first two members.
        ''' </summary>
        Constant = 0
        Variable = 1
    End Enum

    Friend Enum ConstsUsedEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        RawDataTable = 0
    End Enum

    Friend Enum controlPressureTypeEnum
        ''' <summary>
        ''' Static is 0, the unset value.
        ''' </summary>
        utcControlPresStatic = 0
    End Enum

    Friend Enum ControlTypeEnum
        ''' <summary>
        ''' ControlNotSet 0 is what an unset variable holds. Each fixed value is followed by its
        ''' FromTable form (flow 1 and 2, downstream pressure 3 and 4, upstream pressure 5 and 6).
        ''' </summary>
        ControlNotSet = 0
        fixedFlowDownstream = 1
        fixedFlowFromTable = 2
        fixedPressureDownstream = 3
        fixedPressureFromTable = 4
        fixedPressureUpstream = 5
        fixedPressureUpstreamFromTable = 6
    End Enum

    Friend Enum ControlValveEnum
        ''' <summary>
        ''' PRV 0, PSV 1 and FCV 2 match cvclassEnum, CVEnums, cvvalveEnums and eValveType, which
        ''' also have PDCV 3; this enum has no member for 3.
        ''' </summary>
        FCV = 2
        PRV = 0
        PSV = 1
    End Enum

    Friend Enum ControlValveTypeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        DIRECTIONALFLOW = 0
    End Enum

    Friend Enum CopEnum
        ''' <summary>
        ''' Three copy directions, 0 to 2.
        ''' </summary>
        copyFromTempJct = 0
        copyToOriginalOrder = 1
        copyToParallelJct = 2
    End Enum

    Friend Enum CopyBranchEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        CopyNodeAndBranchData = 0
    End Enum

    Friend Enum CopyMeFromEnum
        ''' <summary>
        ''' formtoglobal is 0, the unset value.
        ''' </summary>
        formtoglobal = 0
    End Enum

    Friend Enum copyproStateEnum
        ''' <summary>
        ''' Unknown is 0, so an unset state reads as unknown.
        ''' </summary>
        copyproStateUnknown = 0
        copyproStateCheckedOut = 1
        copyproStateNotValid = 2
        copyproStateRequested = 3
    End Enum

    Friend Enum CorrectionEnum
        ''' <summary>
        ''' NoCorrection is 0, the default of a new variable.
        ''' </summary>
        NoCorrection = 0
    End Enum

    Friend Enum costcalcmodeEnum
        ''' <summary>
        ''' Full cost is 0, the unset value.
        ''' </summary>
        costcalcFullCost = 0
    End Enum

    Friend Enum CostTypeEnum
        ''' <summary>
        ''' Construction is 0, the default of a new variable.
        ''' </summary>
        CostTypeConstruction = 0
    End Enum

    Friend Enum CurveFittingType
        ''' <summary>
        ''' Affinity is 0, the unset value.
        ''' </summary>
        Affinity = 0
    End Enum

    Friend Enum CurveFitTypeEnum
        ''' <summary>
        ''' 2 has four names (cftRawData, curvefittypeRawDataFileID, INTERPOLATION and xyCurveFit)
        ''' and 1 has two (curvefittypeNormalCurveFit and Polynomial); no member is 0.
        ''' </summary>
        cftRawData = 2
        curvefittypeNormalCurveFit = 1
        curvefittypeRawDataFileID = 2
        ' A fluid's fits as Fluid reads them; a solid's as the curve fit list gives them
        exponentialCooperCurveFit = -6
        exponentialCurveFit = -5
        functionCurveFit = -7
        INTERPOLATION = 2
        Polynomial = 1
        ''' <summary>
        ''' The fluid fits are negative (-3, -5, -6 and -7), apart from the positive raw, polynomial
        ''' and 10 values; -1, -2 and -4 have no member.
        ''' </summary>
        polynomialCurveFit = -3
        xyCurveFit = 2
        ''' <summary>
        ''' 10 stands apart from both the 1 and 2 fits and the negative ones.
        ''' </summary>
        datavarCurveWithRawData = 10
    End Enum

    Friend Enum curvefittypeEnums
        ''' <summary>
        ''' Nine types, 0 to 8. Polynomial is 1 as in CurveFitTypeEnum, but XY interpolation is 5
        ''' here, not 2.
        ''' </summary>
        curvefittypeConstant = 0
        curvefittypePolynomial = 1
        curvefittypePolynomialFluid = 2
        curvefittypeSpecialValve = 3
        curvefittypeVariableK = 4
        curvefittypeXYInterpolation = 5
        curvefittypeSpline = 6
        curvefittypeNeural = 7
        curvefittypeLogData = 8
    End Enum

    Friend Enum CurveFitTypes
        ''' <summary>
        ''' 2 equals CurveFitTypeEnum.cftRawData and PumpCurveFitTypeEnum.RawData.
        ''' </summary>
        RawCurveData = 2
    End Enum

    Friend Enum CustomDataType
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        CustomJunctionType = 0
    End Enum

    Friend Enum customjctstatusEnum
        ''' <summary>
        ''' None is 0, the value an unset status holds.
        ''' </summary>
        None = 0
    End Enum

    ' A control valve's ValveType: 0 PRV, 1 PSV, 2 FCV, 3 PDCV (ControlValve), here and in the enums below
    Friend Enum cvclassEnum
        ''' <summary>
        ''' FCV is declared first, but the numbers follow ValveType; CVEnums, cvvalveEnums and
        ''' eValveType repeat the same four values.
        ''' </summary>
        cvclassFCV = 2
        cvclassPDV = 3
        cvclassPRV = 0
        cvclassPSV = 1
    End Enum

    Friend Enum CVEnums
        ''' <summary>
        ''' Same four numbers as cvclassEnum.
        ''' </summary>
        jctFCV = 2
        jctPDCV = 3
        jctPRV = 0
        jctPSV = 1
    End Enum

    Friend Enum CVFailedCause
        ''' <summary>
        ''' Six failure causes, 0 to 5, with the inlet causes first and the outlet causes after.
        ''' </summary>
        CVFailedInletAddPressureNeeded = 0
        CVFailedInletBacklowAddPressureNeeded = 1
        CVFailedInletBacklowPressureDrops = 2
        CVFailedOutletAddPressureNeeded = 3
        CVFailedOutletBackflowAddPressureNeeded = 4
        CVFailedOutletBackflowPressureDrops = 5
    End Enum

    Friend Enum CVFailureActionEnums
        ''' <summary>
        ''' Open is 0, the unset value.
        ''' </summary>
        CVFailureAction_Open = 0
    End Enum

    Friend Enum cvFromToTypeEnum
        ''' <summary>
        ''' The two directions are 0 and 1.
        ''' </summary>
        cvFromToTypeKnownPressureFromTo = 0
        cvFromToTypeKnownPressureToFrom = 1
    End Enum

    Friend Enum CVOptimizeEnums
        ''' <summary>
        ''' Sized is 2 here, as in PipeOptLevelEnum.
        ''' </summary>
        CVOptimize_CostNoSize = 0
        CVOptimize_CostSize = 1
        CVOptimize_Sized = 2
    End Enum

    Friend Enum cvoverrideFunctionEnum
        ''' <summary>
        ''' None 0 and five override functions, 1 to 5.
        ''' </summary>
        cvoverrideFunctionNone = 0
        cvoverrideFunctionHighFlow = 1
        cvoverrideFunctionHighOutletPressure = 2
        cvoverrideFunctionLowInletPressure = 3
        cvoverrideFunctionPressure = 4
        cvoverrideFunctionLowFlow = 5
    End Enum

    Friend Enum cvoverrideStateEnum
        ''' <summary>
        ''' Normal 0 is the unset state.
        ''' </summary>
        cvoverrideStateNormal = 0
        cvoverrideStateOverrideActive = 1
    End Enum

    Friend Enum cvStagStaticType
        ''' <summary>
        ''' Stagnation 0 and Static 1, as in StagStaticTypeEnum.
        ''' </summary>
        cvStagStaticTypeStagnation = 0
        cvStagStaticTypeStatic = 1
    End Enum

    Friend Enum cvStateEnum
        ''' <summary>
        ''' Twelve states, 0 to 11, in alphabetical order. cvStateOff is 8, so an unset variable
        ''' reads as cvStateClosingTowardsControl, not as off.
        ''' </summary>
        cvStateClosingTowardsControl = 0
        cvStateClosingTowardsFailure = 1
        cvStateControlling = 2
        cvStateCvTrasnsientAfterControl = 3
        cvStateFailedClosed = 4
        cvStateFailedClosedPermanent = 5
        cvStateFailedOpen = 6
        cvStateFailedOpenPermanent = 7
        cvStateOff = 8
        cvStateOpeningTowardsControl = 9
        cvStateOpeningTowardsFailure = 10
        cvStateOverrideControl = 11
    End Enum

    Friend Enum CVTypeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        SimpleGenVolCtrlValve = 0
    End Enum

    Friend Enum cvvalveEnums
        ''' <summary>
        ''' Same four numbers as cvclassEnum.
        ''' </summary>
        FCVtype = 2
        PDCVtype = 3
        PRVtype = 0
        PSVtype = 1
    End Enum

    Friend Enum CVvsPctEnums
        ''' <summary>
        ''' Table 0 and single value 1.
        ''' </summary>
        CVvsPct_Table = 0
        CVvsPct_Value = 1
    End Enum

    Friend Enum DatabaseEnum
        ''' <summary>
        ''' Three databases, 0 to 2.
        ''' </summary>
        AFTStandard_Database = 0
        ASMESteam_Database = 1
        BayerLiquor_Database = 2
    End Enum

    Friend Enum datasourceEnum
        ''' <summary>
        ''' Parent 0 is the unset source.
        ''' </summary>
        datasourceParent = 0
        datasourceScenario = 1
        datasourceHydraulic = 2
    End Enum

    Friend Enum DataSourceType
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        datasourceSpecWinGrid = 0
    End Enum

    Friend Enum DataTypeEnum
        ''' <summary>
        ''' 0 to 9 follow alphabetical order, and Dependent 10 is added after them.
        ''' </summary>
        AspenData = 0
        DoubleData = 1
        Quadratic_0 = 2
        Quadratic_1 = 3
        Segment = 4
        SingleData = 5
        Spectrum = 6
        SteamTables = 7
        User_Specified = 8
        WaterInterpolation = 9
        Dependent = 10
    End Enum

    Friend Enum DELTAPRESTypeEnum
        ''' <summary>
        ''' PCT is 0, the unset value.
        ''' </summary>
        PCT = 0
    End Enum

    Friend Enum DemoEnum
        ''' <summary>
        ''' Both members are 1 and none is 0, so an unset variable matches neither, and
        ''' LIMITED_VERSION equals STUDENT_VERSION in any compare.
        ''' </summary>
        LIMITED_VERSION = 1
        STUDENT_VERSION = 1
    End Enum

    Friend Enum DemoTypeEnum
        ''' <summary>
        ''' Eight types, 0 to 7. NotDemo is 7, so an unset variable (0) reads as ChempakLimited, not
        ''' as NotDemo.
        ''' </summary>
        ChempakLimited = 0
        ChempakLimitedCalc = 1
        demoChempak = 2
        demoChempakWOpt = 3
        demoTypeWithAnnotation = 4
        modifiedDemo = 5
        modifiedFullDemo = 6
        NotDemo = 7
    End Enum

    Friend Enum DemoTypes
        ''' <summary>
        ''' Two options, 0 and 1.
        ''' </summary>
        Option3_6_13 = 0
        Options1_3_6_13 = 1
    End Enum

    Friend Enum DensityTypeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        VariableConstituent = 0
    End Enum

    Friend Enum DesignAlertMsgEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        DesignAlertUserSpecified = 0
    End Enum

    Friend Enum DesignAltype
        ''' <summary>
        ''' ObjectData is 0, the unset value.
        ''' </summary>
        ObjectData = 0
    End Enum

    Friend Enum DesignPumpCodeEnum
        ''' <summary>
        ''' Seven pump codes, 0 to 6; Unspecified is 5, so an unset variable reads as API_610.
        ''' </summary>
        API_610 = 0
        HI_9_6_3_a = 1
        HI_9_6_3_b = 2
        HI_9_6_3_c = 3
        HI_9_6_3_d = 4
        Unspecified = 5
        UserSpecified = 6
    End Enum

    Friend Enum diaChangeEnum
        ''' <summary>
        ''' Each diameter source is paired with its reduced form, the reduced kind being the base
        ''' plus 1: input 0 and 1, solver 2 and 3, ANS sized 4 and 5.
        ''' </summary>
        diaInput = 0
        diaInputReduced = 1
        diaSolver = 2
        diaSolverReduced = 3
        diaANSSized = 4
        diaANSSizedReduced = 5
    End Enum

    Friend Enum diaFluidType
        ''' <summary>
        ''' Standard_Fluid is 0, the unset value.
        ''' </summary>
        Standard_Fluid = 0
    End Enum

    Friend Enum diaShowOnWorkspaceEnum
        ''' <summary>
        ''' Shown is 1 here, while ShowOnWorkspaceEnum.Show is 5.
        ''' </summary>
        NotShown = 0
        Shown = 1
    End Enum

    Friend Enum DimensionEnum
        ''' <summary>
        ''' dimLength is 0, the default of a new variable.
        ''' </summary>
        dimLength = 0
    End Enum

    Friend Enum DirectConnectEnum
        ''' <summary>
        ''' 7 is the tee/wye's number in JctTypeEnum.
        ''' </summary>
        Teewye = 7
    End Enum

    Friend Enum DoneStatusEnum
        ''' <summary>
        ''' Done is 0, so an unset status reads as done.
        ''' </summary>
        Done = 0
        NotDone = 1
    End Enum

    Friend Enum DualGraphType
        ''' <summary>
        ''' Three graph types, 0 to 2.
        ''' </summary>
        MultiplePumps = 0
        MultiplePumpsShutoffSpecifiedSpeed = 1
        SinglePump = 2
    End Enum

    Friend Enum DynamicPropertyEnum
        ''' <summary>
        ''' Bulk modulus 0, density 1 and viscosity 2.
        ''' </summary>
        BulkModulus = 0
        Density = 1
        Viscosity = 2
    End Enum

    Friend Enum eBaseAreaTypes
        ''' <summary>
        ''' Same six locations and numbers as basearealocationEnum.
        ''' </summary>
        DownstreamPipeArea = 0
        DownstreamPipeReducedArea = 1
        UpstreamPipeArea = 2
        UpstreamPipeReducedArea = 3
        UserSpecifiedArea = 4
        UserSpecifiedDiameter = 5
    End Enum

    Friend Enum eClosingProfileTypes
        ''' <summary>
        ''' Pressure and Time are 2 and 3 here but 1 and 2 in eOpeningProfileTypes, which has no
        ''' Never member.
        ''' </summary>
        eclInstant = 0
        eclNever = 1
        eclPressure = 2
        eclTime = 3
    End Enum

    ' Junction type numbers as kept in model files (1 to 29); the rest are other kinds
    Friend Enum eComponentType
        ''' <summary>
        ''' Covers 1 to 29 except 15, 18 and 26; no member lies past 29.
        ''' </summary>
        cieAirtValve = 25
        cieAreaChange = 5
        cieBranch = 1
        cieCheckVlv = 10
        cieControlVlv = 9
        cieDeadEnd = 11
        cieElbow = 6
        cieFlowJct = 3
        cieGasAccumulator = 22
        cieGenComp = 13
        cieLiquidAccumulator = 23
        cieOrifice = 12
        ciePressureJct = 4
        ciePump = 17
        cieReliefVlv = 21
        cieScreen = 14
        cieSpray = 16
        cieSurgeTank = 24
        cieTank = 2
        cieTeeWye = 7
        cieThreeWayValve = 27
        cieTurbine = 29
        cieValve = 8
        cieVenturi = 20
        cieVolumeBal = 19
        cieWeir = 28
        ''' <summary>
        ''' ControlValve, pump and relief repeat 9, 17 and 21 under second names.
        ''' </summary>
        ControlValve = 9
        pump = 17
        relief = 21
    End Enum

    Friend Enum eControlValveTransientType
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        eTransientControl = 0
    End Enum

    Friend Enum eCurveFitTypes
        ''' <summary>
        ''' XYinterpolated 2 matches CurveFitTypeEnum.INTERPOLATION, but PolynomialFit is 0 here
        ''' where that enum's Polynomial is 1.
        ''' </summary>
        PolynomialFit = 0
        PowerFit = 1
        XYinterpolated = 2
    End Enum

    Friend Enum editEnum
        ''' <summary>
        ''' None 0, Copy 1 and GO 2.
        ''' </summary>
        EditNone = 0
        EditCopy = 1
        EditGO = 2
    End Enum

    Friend Enum EEventTypes
        ''' <summary>
        ''' NoEvent is 0, the unset value.
        ''' </summary>
        NoEvent = 0
    End Enum

    Friend Enum eExpIndependentVariableType
        ''' <summary>
        ''' Composition 0 and Concentration 1.
        ''' </summary>
        Composition = 0
        Concentration = 1
    End Enum

    Friend Enum eFileType
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        TransientOutputFile = 0
    End Enum

    Friend Enum eFlowType
        ''' <summary>
        ''' Volumetric is 0, the unset value.
        ''' </summary>
        Volumetric = 0
    End Enum

    ' A pump's FlowType: volumetric (0) or mass (1) flow, as Pump.FlowTypeEnum numbers it.
    Friend Enum EFlowTypeEnum
        ''' <summary>
        ''' flwTypeEnum and flowENUM number the same two kinds the other way round (mass 0, volume
        ''' 1), so a cast swaps them.
        ''' </summary>
        VolumetricFlowRate = 0
        MassFlowRate = 1
    End Enum

    Friend Enum eFluidType
        ''' <summary>
        ''' NotSet 0, then 1 to 16 in alphabetical order. These differ from FluidTypeEnum's stored
        ''' numbers (ChemPak is 3 here, FLUID_TYPE_CHEMPAK 2 there), so the two do not convert by
        ''' cast.
        ''' </summary>
        NotSet = 0
        BayerLiquor = 1
        CEA = 2
        ChemPak = 3
        Exp = 4
        ft100Percent = 5
        ftBayer = 6
        ftLiquid = 7
        ftREFPROPDLL = 8
        ftRefPropPT = 9
        ftSteam = 10
        ftSteam_PT = 11
        kBayerLiquorFluid = 12
        NonComp = 13
        RefProp = 14
        Standard = 15
        Steam = 16
    End Enum

    Friend Enum eForceSetTypes
        ''' <summary>
        ''' Point is 2 here but NodeTypePoint is 1 in enumForceSetNodeType.
        ''' </summary>
        Difference = 0
        DifferenceFreeFlow = 1
        Point = 2
    End Enum

    Friend Enum eFormType
        ''' <summary>
        ''' Input 0 and Output 1, as in eInOutTypes.
        ''' </summary>
        Input = 0
        Output = 1
    End Enum

    Friend Enum eInOutTypes
        ''' <summary>
        ''' Same two numbers as eFormType.
        ''' </summary>
        Input = 0
        Output = 1
    End Enum

    Friend Enum eJunctionType
        ''' <summary>
        ''' The only member is 8, and no member is 0.
        ''' </summary>
        TrialString = 8
    End Enum

    ' Junction type numbers as kept in model files (1 to 29); the rest are other kinds
    Friend Enum eJunctionTypes
        ControlValve = 9
        Pump = 17
        PressureKnown = 4
        ReliefValve = 21
        TankLevel = 2
        SprayDischarge = 16
        SurgeTank = 24
        ''' <summary>
        ''' The other kinds take 100 to 106; Boundary is 1, the branch's number in JctTypeEnum.
        ''' </summary>
        Afd = 100
        Area = 101
        Gas = 102
        BranchWye = 7
        Junction = 103
        BearingSpaceBodyAndPlate = 104
        RootsBlowerSpace = 105
        GasTank = 22
        Blank = 106
        Boundary = 1
        CheckValve = 10
        FlowKnown = 3
        Valve = 8
    End Enum

    Friend Enum eJuncType
        ''' <summary>
        ''' 2 is the tank's number in JctTypeEnum.
        ''' </summary>
        eTankJunc = 2
    End Enum

    Friend Enum ElbowType
        ''' <summary>
        ''' Darby 0 and table 1.
        ''' </summary>
        Darby = 0
        FromTable = 1
    End Enum

    'Loss types as the relief valve stores them: 0 constant Cv, 1 constant K, 7 constant Kv, 5 a Cv curve
    Friend Enum eLossTypes
        ''' <summary>
        ''' The stored types 0, 1, 5 and 7 keep their low numbers, and the other names take 100 to
        ''' 105, so none of them collide.
        ''' </summary>
        AGA = 100
        CdA = 101
        ConstantCkV = 102
        ConstantCv = 0
        ConstantCvOverride = 103
        ConstantK = 1
        ConstantKv = 7
        GPA = 104
        VariableCv = 5
        VariableCvOverride = 105
    End Enum

    ' A pump's MaxEfficiencyType as the pump window stores it: its head correction option plus its
    ' BEP flow option (Calculated From Curve 0, User Specified 1), so a user BEP flow is 2.
    Friend Enum EMaxEffType
        ''' <summary>
        ''' No member is 0 or 1, so an unset variable matches neither name.
        ''' </summary>
        UserDefinedFlowRate = 2
        UserDefinedHydraulicPowerAndFlowRate = 3
    End Enum

    Friend Enum enamForceSetAmbientPressureType
        ''' <summary>
        ''' The two ambient pressure choices, 0 and 1.
        ''' </summary>
        AmbientAtmSpecific = 0
        AmbientForceSetSpecific = 1
    End Enum

    Friend Enum EnthalpyModelEnum
        ''' <summary>
        ''' Table 0, reference 1 and generalized 2.
        ''' </summary>
        EnthalpyModelTable = 0
        EnthalpyModelReference = 1
        EnthalpyModelGeneralized = 2
    End Enum

    Friend Enum enumDynPumpBndryType
        ''' <summary>
        ''' Steady is 0, the default of a new variable.
        ''' </summary>
        Steady = 0
    End Enum

    ' A force set's type as kept: Difference, Point, Difference (3+ Pipes), Difference Exit, Difference Exit (3+ Pipes)
    Friend Enum enumForceSetNodeType
        ''' <summary>
        ''' Point sits at 1, so the difference types are 0, 2, 3 and 4; Difference 0 is the unset
        ''' value.
        ''' </summary>
        NodeTypeDifference = 0
        NodeTypePoint = 1
        NodeTypeDifferenceMulti = 2
        NodeTypeDifferenceExit = 3
        NodeTypeDifferenceExitMulti = 4
    End Enum

    Friend Enum enumGSCVariableTypes
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        gscThickness3 = 0
    End Enum

    Friend Enum enumJctType
        ''' <summary>
        ''' typNONE is 0, the unset value.
        ''' </summary>
        typNONE = 0
    End Enum

    Friend Enum enumJunctionType
        ''' <summary>
        ''' 17 is the pump's junction number.
        ''' </summary>
        PUMP = 17
    End Enum

    Friend Enum enumPumpCategory
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        PumpVariablePressureFlow = 0
    End Enum

    Friend Enum enumStartTransientType
        ''' <summary>
        ''' Only time (0) lines up with StartTransientEnum. Single is 3 here and 1 there, so convert
        ''' between them by name.
        ''' </summary>
        StartTransientAtTime = 0
        StartTransientOnConditionDualCyclic = 1
        StartTransientOnConditionDualSequential = 2
        StartTransientOnConditionSingle = 3
    End Enum

    Friend Enum enumTransDataType
        ''' <summary>
        ''' Absolute 0 and relative (percent) 1.
        ''' </summary>
        AbsoluteTransData_SurfacePressure = 0
        RelativeTransData_SurfacePressurePct = 1
    End Enum

    Friend Enum enumUnitsType
        ''' <summary>
        ''' Area is 0, the default of a new variable.
        ''' </summary>
        Area = 0
    End Enum

    Friend Enum enumUseAreaDataType
        ''' <summary>
        ''' Pipe area 0 and volume data 1.
        ''' </summary>
        DefinePipeArea = 0
        DefineVolumeData = 1
    End Enum

    Friend Enum eOpeningProfileTypes
        ''' <summary>
        ''' Instant 0, pressure 1 and time 2.
        ''' </summary>
        eopInstant = 0
        eopPressure = 1
        eopTime = 2
    End Enum

    Friend Enum eParameterType
        ''' <summary>
        ''' Temperature is 0, the unset value.
        ''' </summary>
        Temperature = 0
    End Enum

    Friend Enum ePipeFluidType
        ''' <summary>
        ''' Five fluid kinds, 0 to 4; an unset variable reads as compressible gas.
        ''' </summary>
        CompressibleGas = 0
        Incompressible_Basic = 1
        Pure_Fluid = 2
        Slurries = 3
        Solids_Entry_Liquid_Exit = 4
    End Enum

    Friend Enum ePumpEffDeratingType
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        DeratingSameAsHead = 0
    End Enum

    Friend Enum ePumpMaxEfficiencyType
        ''' <summary>
        ''' Three sources, 0 to 2; an unset variable reads as the data sheet.
        ''' </summary>
        FROM_DATA_SHEET = 0
        FROM_HI_ESTIMATE = 1
        USE_HI_CALCULATION = 2
    End Enum

    Friend Enum ePumpSlurryDeratingType
        ''' <summary>
        ''' Settling is 0, the unset value.
        ''' </summary>
        Settling = 0
    End Enum

    Friend Enum ePumpType
        ''' <summary>
        ''' Centrifugal 0 and positive displacement 1.
        ''' </summary>
        CentrifugalPump = 0
        PositiveDisplacement = 1
    End Enum

    Friend Enum ePumpViscosityDeratingType
        ''' <summary>
        ''' None is 0, so an unset variable means no viscosity derating.
        ''' </summary>
        None = 0
        HIViscosityCorrection = 1
    End Enum

    Friend Enum equivLengthFittingTypeEnum
        ''' <summary>
        ''' Four fitting types, 0 to 3, in alphabetical order.
        ''' </summary>
        equivLengthFittingTypeElbow = 0
        equivLengthFittingTypeTee = 1
        equivLengthFittingTypeUserAdded = 2
        equivLengthFittingTypeValve = 3
    End Enum

    ' A relief valve's ValveType: 1 internal, 2 at an exit, 3 inline exit (ReliefValve)
    Friend Enum eReliefValveType
        ''' <summary>
        ''' No member is 0, so an unset ValveType matches no relief valve kind.
        ''' </summary>
        InlineExit = 3
        ValveAtExit = 2
        ValveInternal = 1
    End Enum

    Friend Enum eScnType
        ''' <summary>
        ''' Design is 0, the default of a new variable.
        ''' </summary>
        Design = 0
    End Enum

    Friend Enum eValveType
        ''' <summary>
        ''' Same four numbers as cvclassEnum.
        ''' </summary>
        FCV = 2
        PDCV = 3
        PRV = 0
        PSV = 1
    End Enum

    Friend Enum eVariableDataTypes
        ''' <summary>
        ''' Polynomial 0 and setpoint-based 1.
        ''' </summary>
        Polynomial = 0
        VariableBasedOnSetpoints = 1
    End Enum

    'Event parameters as the junction data stores them and the transient solver's event check
    '(SolverTransient_Mod.StartNewEvents) reads them: 8 to 10 are the check, relief and control
    'valve states, 31 a multi-condition event; the rest compare a value
    Friend Enum eventEnum
        ''' <summary>
        ''' eventTime 0 is also what an unset event parameter holds.
        ''' </summary>
        eventTime = 0
        eventStaticPressure = 1
        eventStagPressure = 2
        eventMassFlow = 3
        eventVolFlow = 4
        eventHGL = 5
        eventEGL = 6
        eventPumpSpeed = 7
        eventCheckValve = 8
        eventReliefValve = 9
        eventControlValve = 10
        eventJctDiffPress = 11
        eventJctDiffStagPress = 12
        eventJctDiffHGL = 13
        eventJctDiffEGL = 14
        eventPipeDiffPress = 15
        eventPipeDiffStagPress = 16
        eventPipeDiffHGL = 17
        eventPipeDiffEGL = 18
        eventSprayOutflow = 19
        eventReservoirGradeline = 20
        eventReservoirLiquidHeight = 21
        eventVelocity = 22
        eventTimeDiff = 23
        eventReservoirSurfacePressure = 24
        eventValvePercentOpen = 25
        eventSurgeTankGradeline = 26
        eventSurgeTankLiquidHeight = 27
        eventValveCv = 28
        eventValveKv = 29
        ''' <summary>
        ''' A range test from 1 to 32 over value events also takes in the multi-condition 31.
        ''' </summary>
        eventReservoirLiquidVolume = 30
        eventMultiCondition = 31
        eventGasAccumulatorLiquidHeight = 32
        ''' <summary>
        ''' EvMultiCondition repeats 31, so either name matches a stored multi-condition event.
        ''' </summary>
        EvMultiCondition = 31
    End Enum

    Friend Enum eventNumberEnumType
        ''' <summary>
        ''' 0 and 1, the same as TransientEventEnum's FIRST_EVENT and NEXT_EVENT.
        ''' </summary>
        FirstEvent = 0
        SecondEvent = 1
    End Enum

    'Event parameters the event lists do not offer (design alerts, their status, a pump's status), numbered
    'past eventEnum so that no listed event (Time is 0) is taken for one
    Friend Enum EventParamTypeEnum
        ''' <summary>
        ''' 33 to 35 follow eventEnum's highest value, 32.
        ''' </summary>
        DAStatus_Type = 33
        DesignAlert_Type = 34
        PumpStatus_Type = 35
    End Enum

    Friend Enum EventStartEnum
        ''' <summary>
        ''' StartTime is 0, the default of a new variable.
        ''' </summary>
        StartTime = 0
    End Enum

    Friend Enum ExeNameEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        Impulse = 0
    End Enum

    Friend Enum ExitTypeEnum
        ''' <summary>
        ''' Pressure is 0, the unset value.
        ''' </summary>
        Pressure = 0
    End Enum

    Friend Enum FailureTypeEnum
        ''' <summary>
        ''' Closed 0 and open 1.
        ''' </summary>
        FailureTypeClosed = 0
        FailureTypeOpen = 1
    End Enum

    Friend Enum FittingsEnum
        ''' <summary>
        ''' Six fittings, 0 to 5, in alphabetical order.
        ''' </summary>
        CheckValve = 0
        Contraction = 1
        elbow = 2
        GenComp = 3
        Orifice = 4
        valve = 5
    End Enum

    Friend Enum flowENUM
        ''' <summary>
        ''' Mass 0 and volumetric 1, the reverse of EFlowTypeEnum.
        ''' </summary>
        flowMass = 0
        flowVolumetric = 1
    End Enum

    Friend Enum FlowRateType
        ''' <summary>
        ''' Normal 0 and mass 1.
        ''' </summary>
        Normal = 0
        Mass = 1
    End Enum

    Friend Enum FlowType_ENUM
        ''' <summary>
        ''' Volume is 0, the default of a new variable.
        ''' </summary>
        Volume = 0
    End Enum

    Friend Enum FlowTypeEnum
        ''' <summary>
        ''' Several values carry more than one name: 0 is AbsFlow, TYPE_VOLFLOW and VOLUMETRIC_MODE;
        ''' 1 is CorrectedMassFlow, MASS_MODE, RelFlow and TYPE_MASSFLOW; 3 is FlowAnd,
        ''' flowcorrected and TYPE_CORRECTED_FLOW. ToString of such a value gives only one of them.
        ''' </summary>
        AbsFlow = 0
        CorrectedMassFlow = 1
        FlowAnd = 3
        flowcorrected = 3
        flownondimensional = 4
        FlowOr = 2
        flowvolume = 6
        Mass = 7
        MASS_MODE = 1
        MassCorrected = 9
        MassFlow = 10
        MassFlowRate = 11
        MassNonDimensional = 12
        MF = 13
        NonDimensionalMassFlow = 14
        RelFlow = 1 ' the flow tolerance kinds 0 to 3 as the solver reads SolutionData.FlowType
        Reynolds = 16
        TYPE_8VD = 17
        TYPE_MASSFLOW = 1
        TYPE_VELOCITY = 19
        TYPE_VOLFLOW = 0 ' a pump's and a graph's flow kinds as the pump stores them and FlowParameterText reads them
        Velocity = 21
        VF = 22
        Volumetric = 23
        VOLUMETRIC_MODE = 0
        VolumetricFlowRate = 25
        ''' <summary>
        ''' TYPE_CORRECTED_FLOW, TYPE_NONDIMENSIONAL_FLOW and TYPE_REYNOLDS take 3, 4 and 16 from
        ''' the members they name.
        ''' </summary>
        TYPE_CORRECTED_FLOW = flowcorrected
        TYPE_NONDIMENSIONAL_FLOW = flownondimensional
        TYPE_REYNOLDS = Reynolds
        ''' <summary>
        ''' 26 is the highest value; 5, 8, 15, 18, 20 and 24 have no member.
        ''' </summary>
        flowtypeCurveFit = 26
    End Enum

    Friend Enum fltPropertyDatabaseEnum
        ''' <summary>
        ''' Unknown 0 is the unset value. Steam 4, Bayer 5 and REFPROP 6 and 7 carry the same
        ''' numbers as in FluidTypeEnum and fluidLibraryTypeEnum.
        ''' </summary>
        fltUnknownDatabase = 0
        fltUserDefinedDatabase = 1
        fltChempakDatabase = 2
        fltOldCHEMPAKDatabase = 3
        fltSteamDatabase = 4
        fltBayerLiquor = 5
        fltREFPROPDatabase = 6
        fltREFPROPMixtureDatabase = 7
    End Enum

    Friend Enum FluidGroupTypeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        ChempakFluid = 0
    End Enum

    Friend Enum FluidIndVarEnum
        ''' <summary>
        ''' Quality is declared first but is 2; temperature is 0 and strain 1.
        ''' </summary>
        fluidIndVarQuality = 2
        fluidIndVarTemperature = 0
        fluidIndVarStrain = 1
    End Enum

    Friend Enum fluidLibraryTypeEnum
        fluidLibraryAFT = 0 'the unspecified fluid (GetFluidTypeFromForm's last choice); the standard library is 1
        ''' <summary>
        ''' 2 to 7 match FluidTypeEnum's Chempak, Chempak mixture, steam, Bayer and REFPROP pure and
        ''' mixture numbers.
        ''' </summary>
        fluidLibraryASMESteam = 4
        fluidLibraryBayer = 5
        fluidLibraryChempak = 2
        fluidLibraryChempakMixture = 3
        fluidLibraryRefProp = 6
        fluidLibraryRefPropMixture = 7
    End Enum

    Friend Enum FluidPropertiesEnum
        ''' <summary>
        ''' constant is 0, the default of a new variable.
        ''' </summary>
        constant = 0
    End Enum

    Friend Enum FluidPropertiesType
        ''' <summary>
        ''' Undefined is 0, so an unset variable reads as undefined.
        ''' </summary>
        fptPUndefined = 0
        fptCustomPVariable = 1
        fptLibraryPVariable = 2
        fptPVariable = 3
        fptPVConstant = 4
    End Enum

    Friend Enum fluidPropertyTypeEnum
        ''' <summary>
        ''' Two numberings overlap here. The fluidProperty names run 0 to 11 and the fp names
        ''' restart at 0, so fpDensity equals fluidPropertyBulkModulus, and a value alone cannot say
        ''' which list it came from.
        ''' </summary>
        fluidPropertyBulkModulus = 0
        fluidPropertyConductivity = 1
        fluidPropertyDensity = 2
        fluidPropertyDensityTable = 3
        fluidPropertyEnthalpy = 4
        fluidPropertyRigidityCoef = 5
        fluidPropertySpecHeat = 6
        fluidPropertySpecificHeat = 7
        fluidPropertyThermCond = 8
        fluidPropertyVaporPressure = 9
        fluidPropertyViscosity = 10
        fluidPropertyYieldStress = 11
        fpDensity = 0 ' the fluid library window's property numbers (GetFluidPropertyText)
        fpDynamicViscosity = 1
        fpSpecificHeat = 2
        fpThermalConductivity = 3
        fpVaporPressure = 4
        fpBulkModOfElasticity = 5
        fpRigidityCoef = 6
        fpYieldPoint = 7
        ''' <summary>
        ''' fluidDensity and fluidproperty_DensityTable take 2 and 3 from the members they name; 20
        ''' and 21 stand apart from both runs.
        ''' </summary>
        fluidDensity = fluidPropertyDensity
        fluidproperty_DensityTable = fluidPropertyDensityTable
        fluidproperty_EnthalpyTable = 20
        fluidHeatOfVaporization = 21
    End Enum

    Friend Enum FluidSourceType
        ''' <summary>
        ''' GasFluid is 0, the default of a new variable.
        ''' </summary>
        GasFluid = 0
    End Enum

    Friend Enum fluidType
        ''' <summary>
        ''' Most values carry two names: 0 ftypeIdealGas and stmcalcTypeStandard, 1 ftypeLiquidWater
        ''' and stmcalcTypeLookupTable, 2 MIXTURE and stmcalcTypePropsGenerator, 3 SLURRY and
        ''' stmcalcTypeWWShell, 6 UserMix and stmcalcTypeRefPropNBS, 7 SingleLiquid and
        ''' stmcalcTypeRefPropNist.
        ''' </summary>
        ftypeIdealGas = 0
        ftypeLiquidWater = 1
        MIXTURE = 2
        SLURRY = 3
        stmcalcTypeBayer = 5
        stmcalcTypeStandard = 0
        UserMix = 6
        SingleLiquid = 7
        RefProp = 8
        CoolProp = 9
        IF97 = 10
        stmcalcTypeLookupTable = 1
        stmcalcTypePropsGenerator = 2
        stmcalcTypeWWShell = 3
        stmcalcTypeSteam = 4
        stmcalcTypeRefPropNBS = 6
        stmcalcTypeRefPropNist = 7
    End Enum

    ' Fluid source as the fluid windows number it: 0 none, 1 standard liquid, 2 and 3 Chempak pure and mixture, 4 steam, 5 Bayer liquor, 6 and 7 REFPROP pure and mixture; the other kinds from 200 on
    Friend Enum FluidTypeEnum
        ''' <summary>
        ''' Every stored number carries many names (13 for 1 alone), all equal in any compare;
        ''' ToString of a value gives only one of them.
        ''' </summary>
        fluidtypeMin = 0
        Unspecified = 0
        AFTStandard = 1
        FLUID_LIQUID = 1
        fluidTypeAFT = 1
        fluidtypeLiquid = 1
        ftLiquid = 1
        Liquid = 1
        liquidType = 1
        StandardFluid = 1
        fluidtypeStandard = 1
        PureFluid = 1
        ftIdealLiquid = 1
        ftCavitatingLiquid = 1
        fluidtypeProjectFluid = 1
        FLUID_TYPE_CHEMPAK = 2
        fluidtypeChempakConstant = 2
        fluidtypeChempakPhase = 2
        ftChemPak = 2
        idChempak = 2
        Chempak = 2
        fluidtypePhase = 2
        ftGasSinglePhase = 2
        fluidtypeChempakMixture = 3
        ChemPakVLE = 3
        other_Antoine = 3
        ftGasMultiphase = 3
        fluidtypeSolidsSlurry = 3
        FLUID_TYPE_ASME = 4
        fluidSteam = 4
        ftSteam = 4
        idSteamCalc = 4
        Steam = 4
        fluidtypeSTMCALCSteam = 4
        StmASME = 4
        StmNist = 4
        ftSteamLiquidVapor = 4
        BayerLiquorFluid = 5
        bayerType = 5
        fluidBayer = 5
        WaterAirBayer = 5
        BayerLiquor = 5
        fluidtypeBayer = 5
        Alcoa = 5
        Baker = 5
        FLUID_TYPE_REFPROP_PURE = 6
        fluidRefProp = 6
        ftRefProp = 6
        idRefPropFluid = 6
        RefPropCycle = 6
        fluidtypeNistRefProp = 6
        REFPROP = 6
        other_RefProp = 6
        fluidTypeRef7 = 6
        FLUID_TYPE_REFPROP_MIX = 7
        ftRefPropMixture = 7
        idRefPropMixture = 7
        RefPropMix = 7
        fluidtypeREFPROPMixture = 7
        EntrainedAir = 7
        ftRefpropMix = 7
        other_Table = 7
        fluidTypeRef9 = 7
        ''' <summary>
        ''' The other kinds run 201 to 231 with 221 and 222 unused.
        ''' </summary>
        fltypeMIXTURE = 201
        fltypeSPECIFIED = 202
        FLUID_CEDERWALL = 203
        FLUID_COMMERCIAL_STEEL = 204
        FLUID_MIXTURE = 205
        FLUID_SINGLE_PHASE_GAS = 206
        FLUID_SINGLE_PHASE_REFRIGERENT = 207
        FLUID_SLURRY = 208
        FLUID_SUPERCRITICAL_GAS = 209
        FLUID_TYPE_CUSTOM = 210
        FLUID_TYPE_LDBPURE = 211
        FLUID_TYPE_PURE = 212
        FLUID_WHITE_COLEBROOK = 213
        fluidAdvancedSlurry = 214
        fluidCoolProp = 215
        fluidCustom = 216
        fluidPCSAFT = 217
        fluidtypeCoolPropConstant = 218
        fluidtypeCoolPropMixture = 219
        fluidtypeHTFMixture = 220
        ftGas = 223
        ftOther = 224
        ftr1111 = 225
        ftr1234 = 226
        idPureFluidMixture = 227
        MixtureFluid = 228
        PFBC = 229
        TwoPhase = 230
        UserSpecified = 231
    End Enum

    Friend Enum FluidTypes
        ''' <summary>
        ''' Four kinds, 0 to 3, in alphabetical order.
        ''' </summary>
        Bayer = 0
        ExternalGas = 1
        Mixture = 2
        Simple = 3
    End Enum

    Friend Enum FluidVariableEnum
        ''' <summary>
        ''' Constant is 0, the unset value.
        ''' </summary>
        Constant = 0
    End Enum

    Friend Enum fluidVariablePropertiesEnum
        ''' <summary>
        ''' Constant 0 and variable 1, followed by the two heat transfer forms, 2 and 3.
        ''' </summary>
        fluidVariablePropertiesConstant = 0
        fluidVariablePropertiesVariable = 1
        fluidVariablePropertiesHeatTransfer = 2
        fluidVariablePropertiesHeatTransferMultiFluid = 3
    End Enum

    Friend Enum flwTypeEnum
        ''' <summary>
        ''' Mass 0 and volume 1, the reverse of EFlowTypeEnum.
        ''' </summary>
        flwMassFlow = 0
        flwVolumeFlow = 1
    End Enum

    ' A force set's type (enumForceSetNodeType numbers): Point (1) has no To pipe, the two exit types (3, 4) an exit area
    Friend Enum ForceSetTypeEnum
        ''' <summary>
        ''' ConstantForce and FORCE_SET_TYPE_BOTTOM_MASS_FLOW both equal 1. Nothing names 0 or 2, so
        ''' an unset variable is none of these.
        ''' </summary>
        ConstantForce = 1 ' a Point set: no end pipe (enumForceSetNodeType.NodeTypePoint)
        FORCE_SET_TYPE_BOTTOM_MASS_FLOW = 1
        FORCE_SET_TYPE_INLET_FLOW = 3
        FORCE_SET_TYPE_OUTLET_FLOW = 4
    End Enum

    ' The force summary's parameter numbers (ForceSumOutputParams, Output_Mod)
    Friend Enum ForceSumOutputEnum
        ''' <summary>
        ''' Numbered 1 to 15 with no 0, 8 or 9; the declared order is not numeric, which changes no
        ''' value.
        ''' </summary>
        forcesumoutputAvgForce = 10
        forcesumoutputForceSetName = 1
        forcesumoutputFromNode = 12
        forcesumoutputFromNodeStation = 13
        forcesumoutputMaxAbsForce = 2
        forcesumoutputMaxAbsForceTime = 3
        forcesumoutputMaxNegativeForce = 6
        forcesumoutputMaxNegativeForceTime = 7
        forcesumoutputMaxPositiveForce = 4
        forcesumoutputMaxPositiveForceTime = 5
        forcesumoutputRMS = 11
        forcesumoutputToNode = 14
        forcesumoutputToNodeStation = 15
    End Enum

    Friend Enum FormEnum
        ''' <summary>
        ''' formSystem is 0, the default of a new variable.
        ''' </summary>
        formSystem = 0
    End Enum

    Friend Enum FORMMDIbutEnum
        ''' <summary>
        ''' All defined 0 and fluids 1.
        ''' </summary>
        modelStateButAllDefined = 0
        modelStateButFluids = 1
    End Enum

    Friend Enum formmodeEnum
        ''' <summary>
        ''' AdvancedSlurry 1 and SimpleSlurry 2 match slrSlurryTypeEnum's advanced and simple
        ''' numbers.
        ''' </summary>
        formmodeNormal = 0
        formmodeAdvancedSlurry = 1
        formmodeSimpleSlurry = 2
    End Enum

    Friend Enum FormsPresentEnum
        ''' <summary>
        ''' Three windows, 0 to 2.
        ''' </summary>
        frmProjectFluids = 0
        frmSystemData = 1
        frmTransientControl = 2
    End Enum

    Friend Enum FormUsageEnum
        ''' <summary>
        ''' Four usages, 0 to 3.
        ''' </summary>
        FlowsheetSlurryUsage = 0
        formUsageConditions = 1
        formusageFluidDefinitionSystem = 2
        formUsageTreeSystem = 3
    End Enum

    Friend Enum FormUsageTypeEnum
        ''' <summary>
        ''' Five usages, 0 to 4, in alphabetical order.
        ''' </summary>
        EditSolidFromPVTool = 0
        formPipingSystem = 1
        formUsageTypeGlobals = 2
        formUsageTypeSinglePipe = 3
        FormUsageTypeSystem = 4
    End Enum

    Friend Enum FormUsageTypes
        ''' <summary>
        ''' Database 0 and data viewing 1.
        ''' </summary>
        iDatabase = 0
        iDataViewing = 1
    End Enum

    Friend Enum formUseEnum
        ''' <summary>
        ''' Three uses, 0 to 2.
        ''' </summary>
        formReadInFile = 0
        formReadInFromEditingPipe = 1
        formSystemSetup = 2
    End Enum

    Friend Enum FourQuadAngleIncrementEnum
        ''' <summary>
        ''' NotSet is 0, so an unset variable reads as not set.
        ''' </summary>
        NotSet = 0
    End Enum

    Friend Enum FourQuadSourceEnum
        ''' <summary>
        ''' NotSet is 0, the value of an unset variable.
        ''' </summary>
        NotSet = 0
    End Enum

    Friend Enum FourQuadTransformationTypeEnum
        ''' <summary>
        ''' BEP 0, custom 1 and SSOP 2.
        ''' </summary>
        fqtBEP = 0
        fqtCustom = 1
        fqtSSOP = 2
    End Enum

    Friend Enum fractiontypeEnum
        ''' <summary>
        ''' Mass is 0, the only member.
        ''' </summary>
        fractiontypeMass = 0
    End Enum

    Friend Enum FracType
        ''' <summary>
        ''' Mass 0 and mole 1, one below the FRACTYPE_MASS (1) and FRACTYPE_MOLE (2) constants, so
        ''' the two schemes differ by one.
        ''' </summary>
        pFracMass = 0
        pFracMole = 1
    End Enum

    Friend Enum gammainterpolationEnum
        ''' <summary>
        ''' Standard is 0, the default of a new variable.
        ''' </summary>
        GammaStandard = 0
    End Enum

    Friend Enum gammasourceEnum
        ''' <summary>
        ''' User is 0, the unset value.
        ''' </summary>
        gammasourceUser = 0
    End Enum

    Friend Enum geDialogFieldID
        ''' <summary>
        ''' Design limits 0 and notes 1.
        ''' </summary>
        geJctDesignLimits = 0
        geJctNotes = 1
    End Enum

    Friend Enum geJctListEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        InitialPressure_list = 0
    End Enum

    Friend Enum gendebugEnum
        ''' <summary>
        ''' None 0 is the unset value, and eight debug areas follow as 1 to 8.
        ''' </summary>
        gendebugNone = 0
        gendebugCPLoad = 1
        gendebugFileRedirect = 2
        gendebugInterCancel = 3
        gendebugMatLib = 4
        gendebugModelRun = 5
        gendebugSpecWinClose = 6
        gendebugStatup = 7
        gendebugTees = 8
    End Enum

    Friend Enum GeometryEnum
        ''' <summary>
        ''' Five geometries, 0 to 4. geoCylindrical 1 matches PipeGeomEnum.Cylinder, but
        ''' PipeGeometryEnum puts Cylinder at 2.
        ''' </summary>
        geoAnnular = 0
        geoCylindrical = 1
        geoHelicalCoil = 2
        geoOpenChannel = 3
        geoRectangular = 4
    End Enum

    Friend Enum GetPropertyStatusEnum
        ''' <summary>
        ''' Undefined 0 and all defined 1.
        ''' </summary>
        propUndefined = 0
        propDefinedAll = 1
    End Enum

    Friend Enum GraphOptionsEnum
        ''' <summary>
        ''' Two profile options are followed by fifteen transient ones, 2 to 16, in alphabetical
        ''' order.
        ''' </summary>
        ProfileSteadyPipe = 0
        ProfileTransientPipe = 1
        TransientAirValve = 2
        TransientCheckValve = 3
        TransientCommonJct = 4
        TransientControlValve = 5
        TransientGasAccu = 6
        TransientLiquidAccu = 7
        TransientPipe = 8
        TransientPump = 9
        TransientReliefValve = 10
        TransientReservoir = 11
        TransientSpray = 12
        TransientSurgeTank = 13
        TransientTurbine = 14
        TransientValve = 15
        TransientWeir = 16
    End Enum

    Friend Enum GraphProfileEnum
        ''' <summary>
        ''' Fifteen profile quantities, 0 to 14, in alphabetical order.
        ''' </summary>
        GraphProfileEGL = 0
        GraphProfileElevation = 1
        GraphProfileFrictionFactor = 2
        GraphProfileHGL = 3
        GraphProfileMassFlowrate = 4
        GraphProfilePressureStagnation = 5
        GraphProfilePressureStatic = 6
        GraphProfileResidenceTime = 7
        GraphProfileReynoldsNumber = 8
        GraphProfileTemperature = 9
        GraphProfileTemperatureInnerSurf = 10
        GraphProfileTemperatureOuterSurf = 11
        GraphProfileTemperatureWall = 12
        GraphProfileVelocity = 13
        GraphProfileVolumetricFlowrate = 14
    End Enum

    Friend Enum GraphTypeEnum
        ''' <summary>
        ''' Seven graph types, 0 to 6.
        ''' </summary>
        Forces = 0
        Profile = 1
        PumpVsSystemCurve = 2
        SlurrySystemCurve = 3
        TransientJct = 4
        TransientPipe = 5
        TransientXTS = 6
    End Enum

    Friend Enum GridDataType
        ''' <summary>
        ''' The flow, power and pressure pairs run 0 to 5, each parameter even and its units odd. 6
        ''' to 9 are unused before loss constants at 10.
        ''' </summary>
        gridDataTypeFlowParameter = 0
        gridDataTypeFlowUnits = 1
        gridDataTypePowerParameter = 2
        gridDataTypePowerUnits = 3
        gridDataTypePressureParameter = 4
        gridDataTypePressureUnits = 5
        GridDataTypeLossConstants = 10
    End Enum

    Friend Enum grouptypeEnum
        ''' <summary>
        ''' Three cost groups, 0 to 2.
        ''' </summary>
        grouptypeMaxCostPumpInstall = 0
        grouptypeMaxCostPumpMaint = 1
        grouptypeMaxCostPumpMaterial = 2
    End Enum

    Friend Enum gscAccessEnum
        ''' <summary>
        ''' Use is 0 here, while pfaAccessEnum puts Use at 1 after its Unavailable 0.
        ''' </summary>
        gscAccessUse = 0
        gscAccessIgnore = 1
    End Enum

    Friend Enum GSCEnum
        ''' <summary>
        ''' Flow 0, head 1, power 2 and speed 3.
        ''' </summary>
        Flow = 0
        Head = 1
        Power = 2
        Speed = 3
    End Enum

    Friend Enum GTypeEnum
        ''' <summary>
        ''' No cavitation vapour 0 and IV model 1.
        ''' </summary>
        NoCavVapor = 0
        IVModel = 1
    End Enum

    Friend Enum HighlightOnEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        DesignAlertOn = 0
    End Enum

    Friend Enum HITrueFalse
        ''' <summary>
        ''' The only member, named for true, is 0, the value an unset variable holds.
        ''' </summary>
        HITrue = 0
    End Enum

    Friend Enum HRGap_Insulation
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        gapInsulationIndex = 0
    End Enum

    ' Pipe heat transfer model (0 = none modelled)
    Friend Enum HT
        ''' <summary>
        ''' Models whose names contain Convection take 4 to 6 and 8 to 11, with BuriedPipe 7 between
        ''' them, so no single range covers them.
        ''' </summary>
        Adiabatic = 0
        Isothermal = 1
        HeatFlux = 2
        FixedHeatRate = 3
        Convection = 4
        Convection_HeatFlux = 5
        Convection_HeatTrace = 6
        BuriedPipe = 7
        HeatFluxConvection = 8
        HeatFluxWithConvection = 9
        HeatFluxWithConvectionOverall = 10
        ConvectionReverse = 11
    End Enum

    Friend Enum HTPropertyVariationEnum
        ''' <summary>
        ''' Constant 0 and variable 1.
        ''' </summary>
        propertyVariationConstant = 0
        propertyVariationVariable = 1
    End Enum

    Friend Enum ImageListEnum
        ''' <summary>
        ''' Two entries, 0 and 1.
        ''' </summary>
        FilterIcon = 0
        WarningIcon = 1
    End Enum

    Friend Enum ImpellerDerateLinkEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        Above = 0
    End Enum

    Friend Enum ImpellerSizeRatioEnum
        ''' <summary>
        ''' Same numbering as ImpellerVariation and VariationTypeEnum: none or fixed 0, ratio 1,
        ''' size 2.
        ''' </summary>
        None = 0
        ImpellerRatio = 1
        ImpellerSize = 2
    End Enum

    Friend Enum ImpellerVariation
        ''' <summary>
        ''' Fixed 0 is the unset value.
        ''' </summary>
        ImpellerVariationFixed = 0
        ImpellerVariationRatio = 1
        ImpellerVariationSize = 2
    End Enum

    Friend Enum imptypeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        ImpDia = 0
    End Enum

    Friend Enum IndependentPropertyVariableEnum
        ''' <summary>
        ''' Temperature is 0, as in independentVariableEnum and FluidIndVarEnum.
        ''' </summary>
        IndepVarTemperature = 0
        IndepVarPressure = 1
        IndepVarSpecificVolume = 2
        IndepVarVapPressure = 3
    End Enum

    Friend Enum independentVariableEnum
        ''' <summary>
        ''' Temperature is 0 here too; altitude and absolute head loss follow.
        ''' </summary>
        ivTemperature = 0
        ivAltitude = 1
        ivAbsoluteHeadLoss = 2
    End Enum

    Friend Enum indvartype
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        h_p = 0
    End Enum

    Friend Enum InitialPressTypeEnum
        ''' <summary>
        ''' The single member is 1, and no member is 0.
        ''' </summary>
        pressuretype = 1
    End Enum

    Friend Enum InputTypePipeEnum
        ''' <summary>
        ''' The values are sparse (0, 105, 108 to 115, 169, 170 and 176) and not declared in numeric
        ''' order.
        ''' </summary>
        PIPE_FLOW_RATE = 0
        PIPE_FLUID_LABEL = 109
        PIPE_HEAT_TRANSFER = 108
        PIPE_LABEL = 114
        PIPE_LAM_CORR = 176
        PIPE_MAT_TYPE = 113
        PIPE_MATERIAL = 111
        PIPE_NODES = 110
        PIPE_OPT_MAT_TYPE = 170
        PIPE_OPT_SIZE = 169
        PIPE_ROUGH = 105
        PIPE_SIZE = 112
        PIPE_STATUS = 115
    End Enum

    Friend Enum InternalReportFileType
        ''' <summary>
        ''' Three report kinds, 0 to 2.
        ''' </summary>
        repAtBuilt = 0
        reportLeastDistance = 1
        reportMediumDistance = 2
    End Enum

    Friend Enum InterpolationAccuracyEnum
        ''' <summary>
        ''' Two pairs name the same choice: the fltheatTransfer names hold 0 and 1, and High and
        ''' Standard hold 2 and 3, so a test against one pair misses the other.
        ''' </summary>
        fltheatTransferInterpHighAccuracy = 0
        fltheatTransferInterpStandardAccuracy = 1
        High = 2
        Standard = 3
    End Enum

    Friend Enum interpolationmethodEnum
        ''' <summary>
        ''' Standard is 0, the default of a new variable.
        ''' </summary>
        InterpolationmethodStandard = 0
    End Enum

    Friend Enum JctConditionEnum
        ''' <summary>
        ''' None 0 and branch relief 1.
        ''' </summary>
        NoneSolver = 0
        BranchRelief = 1
    End Enum

    Friend Enum JctDAParamEnum
        ''' <summary>
        ''' Nine design alert parameters, 0 to 8, in alphabetical order.
        ''' </summary>
        JctDADownstreamEGLOut = 0
        JctDADownstreamHGLOut = 1
        JctDADownstreamPStag = 2
        JctDADownstreamPStatic = 3
        JctDADPTotal = 4
        JctDAUpstreamEGLIn = 5
        JctDAUpstreamHGLIn = 6
        JctDAUpstreamPStag = 7
        JctDAUpstreamPStatic = 8
    End Enum

    Friend Enum JctDAPumpParamEnum
        ''' <summary>
        ''' Nine pump parameters, 0 to 8, in alphabetical order.
        ''' </summary>
        JctDAPumpDH = 0
        JctDAPumpDownstreamPStagSI = 1
        JctDAPumpDownstreamPStaticSI = 2
        JctDAPumpDP = 3
        JctDAPumpQMass = 4
        JctDAPumpQVol = 5
        JctDAPumpSpeed = 6
        JctDAPumpUpstreamPStagSI = 7
        JctDAPumpUpstreamPStaticSI = 8
    End Enum

    Friend Enum JctDatColEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        colJctStatusCode = 0
    End Enum

    Friend Enum JctDAValveParamEnum
        ''' <summary>
        ''' JctDADownstreamPStatic is 0 here but 3 in JctDAParamEnum, so the same name stands for a
        ''' different number in each.
        ''' </summary>
        JctDADownstreamPStatic = 0
        JctDAValveCv = 1
        JctDAValveDH = 2
        JctDAValveDP = 3
        JctDAValveK = 4
        JctDAValveKv = 5
        JctDAValvePctOpen = 6
        JctDAValveQMass = 7
        JctDAValveQVol = 8
        JctDAValveUpstreamPStatic = 9
    End Enum

    Friend Enum JctGSCParamEnum
        ''' <summary>
        ''' Elevation 0, pressure 1 and temperature 2.
        ''' </summary>
        JctElevation = 0
        JctPressure = 1
        JctTemperature = 2
    End Enum

    Friend Enum JctModelStatusEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        JctStatusSolutionIterative = 0
    End Enum

    Friend Enum JctOutNumEnum
        ''' <summary>
        ''' The two artificial outputs are negative, and 0 and 1 have no member, so an unset
        ''' variable matches nothing here.
        ''' </summary>
        jctoutArtHead = -1
        jctoutArtPressure = -2
        jctoutCavOutput = 2
        jctoutForce = 3
        jctoutLoss = 4
    End Enum

    Friend Enum jctPipeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        jctPipeLargerDia = 0
    End Enum

    Friend Enum JctPumpCategoryEnum
        ''' <summary>
        ''' Station 0 and system drive 1.
        ''' </summary>
        PumpStation = 0
        PumpSystemDrive = 1
    End Enum

    ' A pump's special condition as its window stores it: 1 off and closed to flow, 2 off with flow through
    Friend Enum JctSpecConditionEnum
        ''' <summary>
        ''' No member is 0, so an unset variable matches neither condition; 2 is declared before 1.
        ''' </summary>
        Condition2 = 2
        CondOpen = 1
    End Enum

    Friend Enum jctSpecialEnum
        ''' <summary>
        ''' Active 0 is the unset value.
        ''' </summary>
        jctActive = 0
        jctBackPressureRG = 1
        jctFixedFlow = 2
    End Enum

    ' Junction model status; above jctstatusAdequate the junction cannot do what it is set to
    Friend Enum jctstatusEnum
        ''' <summary>
        ''' Above the threshold of 3 lie closing 4, closed 5 (also CLOSED_), opening or blocked 6,
        ''' and runout or relief open 7. The shared numbers make each pair indistinguishable.
        ''' </summary>
        jctstatusOpen = 0
        jctstatusAlwaysControl = 1
        jctstatusAdequate = 3
        jctstatusInadequate = 2
        jctstatusClosed = 5
        CLOSED_ = 5
        jctstatusClosing = 4
        jctstatusOpening = 6
        jctstatusRunoutPDF = 7
        jctstatusReliefOpen = 7
        jctstatusBlocked = 6
    End Enum

    Friend Enum JctTransientOutputEnum
        ''' <summary>
        ''' JctNoOutput is 0, the unset value.
        ''' </summary>
        JctNoOutput = 0
    End Enum

    Friend Enum JctType
        ''' <summary>
        ''' PDCV 9 is the control valve number the other junction enums use, and LateralAttached 3
        ''' shares the flow known number.
        ''' </summary>
        PDCV = 9
        Pump = 17
        Tank = 2
        LateralAttached = 3
    End Enum

    ' Junction type numbers as kept in model files (1 to 29); the rest are other kinds
    Friend Enum JctTypeEnum
        ''' <summary>
        ''' Most junction numbers carry several names, all equal in any compare. ToString of such a
        ''' value returns one of them, not necessarily the one the code wrote.
        ''' </summary>
        ccontrolvalve = 9
        ClosedAllPipesIn = 100
        ClosedbySysCurveJct = 101
        ControlValve = 9
        'the control valve, as the leg status (SolveMod.DetermineLegStatus) reads it (JctIsPRV/PSV/FCV, JControlValve)
        CVn = 9
        CVRV = 103
        CVs = 10
        CVsw = 10
        Elbow = 6
        gvalve = 8
        Impeller = 104
        jctAirValve = 25
        jctAreaChange = 5
        Jctassignedflow = 3
        JctBoundary = 105
        jctBranch = 1
        jctCapacity = 106
        jctCheckValve = 10
        JctCheckVlv = 10
        JctCntlVlv = 9
        jctComboTeeWye = 7
        jctComboTeeWyeSpecial = 7
        jctControlValve = 9
        jctCTRLVALVE = 9
        jctDeadEnd = 11
        jctElbow = 6
        jctENTRANCEHEADLOSS = 107
        ''' <summary>
        ''' Expander 138 and reducer 139 are the highest values.
        ''' </summary>
        jctExpander = 138
        jctFCV = 9
        jctFlowKnown = 3
        jctGasAccumulator = 22
        jctGenComp = 13
        jctGENERALHEADLOSS = 108
        jctGENERALLOSS = 109
        jctHeatExchanger = 15
        jctHX = 15
        jctINFLOWCONTROLSTRUCTURE = 110
        jctJETPUMP = 18
        jctLiqAccumulator = 23
        JctManVlv = 8
        jctMultiWye = 7
        jctNode = 111
        jctNOFRICTIONLOSS = 112
        ''' <summary>
        ''' jctNone, JctPipe, lblankjunction and pipejunction all hold 0, the value of an unset
        ''' variable, which lies outside the 1 to 29 junction range.
        ''' </summary>
        jctNone = 0
        jctOrifice = 12
        jctOther = 113
        jctPCV = 9
        JctPipe = 0
        jctPipeEntranceBorda = 114
        jctPipeEntranceMitered = 115
        JctPresKnown = 4
        jctPressureKnown = 4
        jctPressureVessel = 2
        JctPRVBurstDisk = 21
        jctPump = 17
        jctPumpIndex = 17
        jctReducer = 139
        jctReliefValve = 21
        jctRISERBLOWOFFVALVE = 8
        jctScreen = 14
        jctSpray = 16
        jctStartValve = 8
        jctSUCTAP = 116
        jctSurgeTank = 24
        jctTank = 2
        jctTCV = 9
        jctTee = 7
        jctTeeWye = 7
        ''' <summary>
        ''' 68 lies above 29 and below the 100 range of the other kinds.
        ''' </summary>
        jctTreeValve = 68
        JctTurbine = 29
        jctTypeAccumTank = 22
        jcttypeActuator = 117
        jcttypeBranchFlow = 1
        jctTypeCheckValve = 10
        jcttypeConstGageCounterPress = 118
        jcttypeConstPressure = 4
        jcttypeCV = 119
        jcttypeFLO = 120
        jctTypeFlowKnown = 3
        jcttypeGCVRef = 121
        jctTypeHeatExchangerPTM = 15
        jctTypeInfiniteRadiusBendAdjust = 6
        jcttypeJetpump = 18
        jctTypePolynomial = 122
        JctTypePresKnown = 4
        JctTypePressureValveH = 8
        jcttypePump = 17
        jctTypePumpCrv = 17
        jcttypeReliefValve = 21
        JctTypeReservoir = 2
        jctTypeSimple = 123
        jcttypeSpray = 16
        jctTypeSurgeTank = 24
        JctTypeTank = 2
        'the control valve, as JctIsFCV/PRV/PSV/PDCV read it (JControlValve)
        jcttypeValve = 9
        jcttypeVesselBurst = 2
        jctTypeVolCompensatingChokeOrifice = 12
        JctValve = 8
        jctVALVERECIRCPUMP = 17
        jctVenturi = 20
        jctVolBalance = 19
        jctWeir = 28
        jctWye = 7
        jTPump = 17
        lassignedflow = 3
        lassignedhead = 124
        lblankjunction = 0
        lcheckvalve = 10
        lcriticaldepth = 125
        levelvessel = 2
        lfreesurface = 126
        lgasaccumulator = 22
        lgasmassbc = 127
        lgasvolbc = 128
        lhglassigned = 4
        liftingelev = 129
        lookupelev = 130
        lorifice = 12
        lpump = 17
        lreliefvalve = 21
        lreservoir = 2
        lsurgetankhgl = 24
        ltwophaseboundary = 131
        lvalve = 8
        MassFluxRateJct = 3
        MFRn = 3
        ''' <summary>
        ''' 29 equals NUMJCTTYPES and JunctionTypeEnum.JUNCTION_LAST, and it is also the turbine's
        ''' number, so a value of 29 is both the count and the turbine.
        ''' </summary>
        numJctTypes = 29
        OpenBranch = 1
        pipejunction = 0
        PresKnown = 4
        PressureReference = 132
        PressureReferenceAsControlValve = 9
        Pump = 17
        regulator = 133
        tankjct = 2
        TankNormal = 2
        Turbine = 29
        TCHECKVALVE = 10
        TCONTROLVALVE = 9
        TPUMP = 17
        TRELIEFVALVE = 21
        TVALVE = 8
        ''' <summary>
        ''' The other kinds run from 100 to 139, with 102, 135 and 137 unused.
        ''' </summary>
        TwoPipeCVs = 134
        Valve = 8
        Reservoir = 2
        UserDefinedSource = 3
        AirChamber = 136
        SurgeTank = 24
        FlowKnown = 3
        jctReliefNO = 21
        jctTypeOrifice = 12
        jctTypeRestOrfc = 12
        ''' <summary>
        ''' The JT names list each model file type once more; JTdowndrill holds 20, the same number
        ''' as jctVenturi.
        ''' </summary>
        JTairvalve = 25
        JTareachange = 5
        JTbranch = 1
        JTcheckvalve = 10
        JTcontrolvalve = 9
        JTdeadend = 11
        JTbend = 6
        JTflowknown = 3
        JTgasaccumulator = 22
        JTgeneralcomponent = 13
        JTliquidaccumulator = 23
        JTturbine = 29
        JTpressureknown = 4
        JTreliefvalve = 21
        JTreservoir = 2
        JTspray = 16
        JTsurgetank = 24
        JTteewye = 7
        JTvalve = 8
        JTvolumebalance = 19
        JTdowndrill = 20
        JTscreen = 14
        JTorifice = 12
        JTweir = 28
    End Enum

    Friend Enum JDataTypeEnum
        ''' <summary>
        ''' jdatatypeBlank is 0, the unset value.
        ''' </summary>
        jdatatypeBlank = 0
    End Enum

    Friend Enum Junction_Type
        ''' <summary>
        ''' 17 is the pump's junction number.
        ''' </summary>
        PUMP = 17
    End Enum

    ' Junction type numbers as kept in model files (1 to 29); the rest are other kinds
    Friend Enum JunctionEnum
        ExternalFlow = 3
        ExternalPressure = 4
        ''' <summary>
        ''' FCV is 9, the number of every control valve kind; Pump and PumpJct share 17.
        ''' </summary>
        FCV = 9
        GasAccumulator = 22
        Pump = 17
        PumpJct = 17
        ReliefValve = 21
        SurgeTank = 24
        Tank = 2
        Weir = 28
    End Enum

    Friend Enum JunctionEnums
        ''' <summary>
        ''' 29 is the turbine's junction number.
        ''' </summary>
        junctionTURBINE = 29
    End Enum

    Friend Enum JunctionKindEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        PipeAngle = 0
    End Enum

    Friend Enum JunctionLocalType
        ''' <summary>
        ''' Air valve 25, check valve 10, control valve 9 and pump 17 are the JctTypeEnum numbers.
        ''' </summary>
        AIRVALVE = 25
        CHECKVALVE = 10
        CONTROLVALVE = 9
        PUMP = 17
    End Enum

    ' The Kv loss type of the valves (0 Cv, 1 K, 7 Kv)
    Friend Enum JunctionLossType
        ''' <summary>
        ''' 7 is the only member, so an unset variable (0) is a loss type this enum leaves unnamed.
        ''' </summary>
        Kv = 7
    End Enum

    Friend Enum JunctionModelEnum
        ''' <summary>
        ''' Check valve 10 and relief valve 21.
        ''' </summary>
        JctCheckValve = 10
        JctReliefValve = 21
    End Enum

    Friend Enum JunctionObjectTypes
        ''' <summary>
        ''' 2 is the tank's junction number.
        ''' </summary>
        TankJctObj = 2
    End Enum

    Friend Enum JunctionParamEnum
        ''' <summary>
        ''' Thirty-four relief valve parameters, 0 to 33, in alphabetical order.
        ''' </summary>
        jprvBackPress = 0
        jprvBaseArea = 1
        jprvBleedType = 2
        jprvCdAFlowArea = 3
        jprvConstraintList = 4
        jprvConstraintOptions = 5
        jprvCostFlag = 6
        jprvCrackPress = 7
        jprvCurveFitCoeffs = 8
        jprvCvKvUserXtInfo = 9
        jprvDarcyFrictionFactor = 10
        jprvDarcyFrictionFactorList = 11
        jprvDensityCorrection = 12
        jprvExitTemperature = 13
        jprvFanningFrictionFactor = 14
        jprvFlowPressUnits = 15
        jprvIsValveBalanced = 16
        jprvLossType = 17
        jprvLossValue = 18
        jprvPercentLossOption = 19
        jprvPipeAreaOption = 20
        jprvRate = 21
        jprvRemoteSensing = 22
        jprvSetPressClosing = 23
        jprvSetPressOpening = 24
        jprvTransientParam = 25
        jprvTransientRFBL = 26
        jprvTransientRTBL = 27
        jprvValveBlowPress = 28
        jprvValveGeometry = 29
        jprvValveIDFlowArea = 30
        jprvValveOverPress = 31
        jprvValveType = 32
        jprvVariableDataType = 33
    End Enum

    Friend Enum JunctionSubType
        ''' <summary>
        ''' 2 is the tank's junction number.
        ''' </summary>
        TanksTransJunction = 2
    End Enum

    ' Junction type numbers as kept in model files (1 to 29); the rest are other kinds
    Friend Enum JunctionTypeEnum
        ''' <summary>
        ''' Valve, control, check and relief valve come first with their junction numbers.
        ''' </summary>
        jctTypeValve = 8
        jctTypeControlValve = 9
        jctTypeCheckValve = 10
        jctTypeReliefValve = 21
        AIR_VALVE = 25
        AREA_CHANGE = 5
        BRANCH = 1
        CHECK_VALVE = 10
        CONTROL_VALVE = 9
        CONTROL_VALVE_TYPE = 9
        DCV_Junc = 100
        DEAD_END = 11
        ELBOW = 6
        FixedHeadPumpPwr = 17
        FLOW_KNOWN = 3
        FlowMeter = 101
        GAS_ACCUMULATOR = 22
        GENCOMP = 13
        HEAT_EXCH = 15
        HEAT_EXCHANGER = 15
        HXsJunc = 15
        jAccum = 102
        jCheckValve = 10
        jctoption = 103
        JctType_SVBR = 104
        JctTypeBranchCentrifugalPump = 17
        JctTypeBranchCheckValve = 10
        JctTypeBranchControlValve = 9
        JctTypeBranchReliefValve = 21
        ''' <summary>
        ''' JctTypeBranchValve is 1, the branch's number, while the other JctTypeBranch names take
        ''' their valve's or pump's number.
        ''' </summary>
        JctTypeBranchValve = 1
        JET_PUMP = 18
        jOrifice = 12
        jPump = 17
        jReliefValve = 21
        jSingleLine = 105
        jSpecial = 106
        jSurgeTank = 24
        jTank = 2
        jTee = 7
        jTypePump = 17
        jTypeReliefValve = 21
        jtypisGasAccumulator = 22
        JUNCTION_LAST = 29
        jValve = 8
        LIQUID_ACCUMULATOR = 23
        ORIFICE = 12
        PRESSURE_KNOWN = 4
        PRV_Junc = 21
        PUMP = 17
        PumpJunc = 17
        RELIEF_VALVE = 21
        RELIEF_VALVE_TYPE = 21
        SCREEN_LOSS = 14
        SEPARATOR_JCT = 26
        SPRAY = 16
        SURGE_TANK = 24
        TANK = 2
        TANK_TYPE = 2
        TankJunc = 2
        TankOrReservoir = 2
        TC_Junc = 107
        Tee = 7
        TEE_AND_WYE = 7
        THREE_WAY_VALVE = 27
        TM_Junc = 108
        TranslatingCheckValve = 10
        TURBINE = 29
        UserValve = 8
        VALVE = 8
        VENTURI = 20
        VOLUME_BALANCE = 19
        WEIR = 28
        PKNOWN = 4
        jFlowKnown = 3
        jPresKnown = 4
        jSpray = 16
        jReservoir = 2
        ''' <summary>
        ''' The other kinds fill 100 to 117 with no gap, though they are declared out of order.
        ''' </summary>
        FlowDivider = 109
        FlowCombining = 110
        SwingCheck = 10
        PipeCap = 11
        JctFDHeader = 111
        JctIDHeader = 112
        JctPipeEntrance = 113
        JctPipeExit = 114
        JctValveEntrance = 116
        JctValveExit = 117
        JctVessel = 2
        JctBodyForceDP = 115
        JctFlowBoundaryCondition = 3
        JctPressureBoundaryCondition = 4
        ''' <summary>
        ''' STANDARD is 0, the value of an unset variable, which is outside the junction range.
        ''' </summary>
        STANDARD = 0
    End Enum

    Friend Enum JunctionTypes
        ''' <summary>
        ''' Valve2 is 6, the elbow's number in JctTypeEnum; Valve itself is 8.
        ''' </summary>
        PUMP_JUNCTION = 17
        Valve = 8
        Orifice = 12
        Screen = 14
        CheckValve = 10
        ReliefValve = 21
        Valve2 = 6
    End Enum

    Friend Enum LangEnum
        ''' <summary>
        ''' English is 0, the default of a new variable.
        ''' </summary>
        English = 0
    End Enum

    Friend Enum LangGroupEnum
        ''' <summary>
        ''' Twenty-one text groups, 0 to 20, in alphabetical order.
        ''' </summary>
        langgroupEVENT_MESSAGES = 0
        langgroupEXCEL_INFO = 1
        langgroupGENERAL = 2
        langgroupGRAPH_INFO = 3
        langgroupHEX_INFO = 4
        langgroupJCT_STATUS = 5
        langgroupJCT_TRANS_INFO = 6
        langgroupJCT_TYPE = 7
        langgroupMENUS = 8
        langgroupOVERALL_VALUES = 9
        langgroupPIPE_SPECS = 10
        langgroupPIPE_TRANS_INFO = 11
        langgroupPUMP_INFO = 12
        langgroupRIGHTS_MANAGEMENT = 13
        langgroupSOLUTION_INFO = 14
        langgroupSPECIAL_VALVE_INFO = 15
        langgroupSTARTUP_CONTROL = 16
        langgroupSYSTEM_CHECKS = 17
        langgroupSYSTEM_PROPERTIES = 18
        langgroupTANK_INFO = 19
        langgroupVALVE_INFO = 20
    End Enum

    Friend Enum languageNames
        ''' <summary>
        ''' English 0 and user-specified 1.
        ''' </summary>
        English = 0
        UserSpecified = 1
    End Enum

    Friend Enum LayerCatEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        laycatPrimary = 0
    End Enum

    Friend Enum LayerFillTypeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        FillTypeColorMap = 0
    End Enum

    ''' <summary>The LayerObjectType of the layer data set's objects.</summary>
    Friend Enum LayerObjectTypeEnum
        ''' <summary>
        ''' Jct 1 and Pipe 2 match WorkspaceComponentEnum and ObjectType's JctObj and PipeObj. 0 and
        ''' 3 have no member, so Annotation 4 is not the next number.
        ''' </summary>
        Jct = 1
        Pipe = 2
        Annotation = 4
    End Enum

    Friend Enum LegTypeEnum
        ''' <summary>
        ''' Pressurized pipe 0 and pump/valve 1.
        ''' </summary>
        Pressurized_Pipe = 0
        Pump_Valve = 1
    End Enum

    Friend Enum LibEnum_PropertyValidityEnum
        ''' <summary>
        ''' Bad 0 and OK 1, the same as the PRPDEF_INVALID and PRPDEF_VALID constants.
        ''' </summary>
        cPropDefBad = 0
        cPropDefOK = 1
    End Enum

    Friend Enum LibEnum_SubmergedPumpEnum
        ''' <summary>
        ''' NotSet is 0, the unset value.
        ''' </summary>
        NotSet = 0
    End Enum

    Friend Enum LiqLevelEnum
        ''' <summary>
        ''' Three levels, 0 to 2.
        ''' </summary>
        LiqLevelAll = 0
        LiqLevelHydro = 1
        LiqLevelInitial = 2
    End Enum

    Friend Enum LocationChoiceEnum
        ''' <summary>
        ''' Pipe is 0, the default of a new variable.
        ''' </summary>
        Pipe = 0
    End Enum

    Friend Enum logfileTypeEnum
        ''' <summary>
        ''' logfileGSC to logfileXTS (2 to 5) equal ModuleEnum's GSC to XTS, so a cast from a module
        ''' number to this type gives that module's log file.
        ''' </summary>
        logfileApp = 0
        logfileChempak = 1
        logfileGSC = 2
        logfilePFA = 3
        logfileSSL = 4
        logfileXTS = 5
    End Enum

    Friend Enum LookupListEnum
        ''' <summary>
        ''' Two lookup lists, 0 and 1.
        ''' </summary>
        LookupList_RefProp = 0
        LookupList_RENVEVIAStandard = 1
    End Enum

    Friend Enum lossModelEnum
        ''' <summary>
        ''' Eleven loss models, 0 to 10, in alphabetical order.
        ''' </summary>
        lossModelCD = 0
        lossModelCV = 1
        lossModelCvPolynomial = 2
        lossModelK = 3
        lossModelKV = 4
        lossModelKv_metric = 5
        lossModelKVariable = 6
        lossModelPolynomial = 7
        lossModelSpecific = 8
        lossModelXTCompressible = 9
        lossModelXTIncompressible = 10
    End Enum

    Friend Enum LossTypes
        ''' <summary>
        ''' CoefficientKv is 1 here, while JunctionLossType.Kv and eLossTypes.ConstantKv are 7.
        ''' </summary>
        CoefficientCv = 0
        CoefficientKv = 1
        K_Factor = 2
        K_Variable = 3
        ResistanceCurve = 4
    End Enum

    Friend Enum MaterialFractionTypeEnum
        ''' <summary>
        ''' Mass 0 and mole 1, as in FracType.
        ''' </summary>
        MassFraction = 0
        MoleFraction = 1
    End Enum

    ' The pump window's head correction options number 0 (Assume Flow at BEP), 1 (Base Correction
    ' on BEP) and 2 (Warman De-Rating); the rated speed option is none of them.
    Friend Enum MaxEfficiencyEnum
        meDataSpecified = 0
        ''' <summary>
        ''' 3 lies just past the three head correction options 0 to 2.
        ''' </summary>
        meRatedSpeed_NonIteratedRatedSpeedVCorr = 3
    End Enum

    ' A pump's MaxEfficiencyType as its junction type grid reads it: Warman De-Rating is stored as
    ' -1 (see EMaxEffType).
    Friend Enum MaxEfficiencyMethodEnum
        WarmanMethod = -1
        ''' <summary>
        ''' No member is 0, so an unset variable matches neither name.
        ''' </summary>
        ZeroPointOrAllFlow = 1
    End Enum

    Friend Enum MaxMinEnum
        ''' <summary>
        ''' MaxFlag and MaxOverTime share 1, and MinFlag and MinOverTime share 0. 2 and 3 are
        ''' unused, and the rest run 4 to 7.
        ''' </summary>
        MaxFlag = 1
        MinFlag = 0
        MaxOverTime = 1 ' the transient summary's max and min are over all time
        MinOverTime = 0
        maxWHValue = 4
        minWHValue = 5
        MaxMinAverage = 6
        MaxForceFlag = 7
    End Enum

    Friend Enum MenuAreaEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        Menu_Output = 0
    End Enum

    Friend Enum MenuIndexEnum
        ''' <summary>
        ''' Seven menu groups, 0 to 6, in alphabetical order.
        ''' </summary>
        Component = 0
        Elbow = 1
        Insulation = 2
        Resistance = 3
        Tee = 4
        VAF = 5
        Valve = 6
    End Enum

    ' A solid's mesh data: -1 none, else the mesh type lists' values (the curve fit window's and
    ' the slurry and fluid panels'), each kept with its points in the solid's record
    Friend Enum MeshTypeEnum
        ''' <summary>
        ''' 0, 1 and 2 each carry four names and -1 carries two. An unset variable holds 0, not the
        ''' -1 of no data.
        ''' </summary>
        meshTypeUndefined = -1
        NoMeshData = -1
        meshTypeUserSpecifiedMesh = 0
        meshUserSpecified = 0
        MassBased = 0
        mtTyler = 0
        meshTypePreDefinedMesh = 1
        meshTylerPredefined = 1
        MeshBased = 1
        Tyler = 1
        mtUS = 1
        meshTypeGranulometricSpreadDist = 2
        meshGranulometric = 2
        UserDefined = 2
        mtASTM = 2
    End Enum

    Friend Enum MetadataEnum
        ''' <summary>
        ''' The values cover 0 to 100 with no gap, but the declared order is mostly alphabetical, so
        ''' a name's place in the list does not predict its number (Tag is 1, Length 7).
        ''' </summary>
        AmbientFluidName = 0
        AmbientFluidVelocity = 99
        AmbientTemperature = 2
        AverageTemperature = 3
        BuriedPipePercentWavespeedIncreased = 43
        Char_Stock = 71
        Charge_Capacity = 44
        Constraints = 100
        CritInterval = 8
        DatabaseKey = 34
        Defined = 10
        Delta_T = 64
        Design_Alert_List = 12
        Design_Factor = 42
        Design_Factor_HT = 14
        Design_Factor_Loss = 15
        Diameter = 16
        DurationdegCxHr = 17
        EquivLenUnit = 18
        FlowQuantity = 19
        Fluid_BulkModulus = 20
        Fluid_Density = 21
        Fluid_Name = 22
        Fluid_Pressure = 23
        Fluid_Temperature = 24
        Fluid_Viscosity = 25
        Geometry = 26
        Heat_Removed_or_Added = 27
        Heat_Transfer = 37
        HeatPumpEfficiency = 29
        HeatTraceType = 30
        HFWithConvection_or_U = 31
        HT_Num_Turns_PerLen = 32
        HT_Power_PerLen = 33
        ID = 9
        IDUnitsOnly = 35
        Impedance = 36
        Initial_Flow = 28
        InsideFilmCoeff = 38
        IsJctConnector = 39
        IsOptimized = 41
        Jct_Connectors = 40
        Losses = 13
        Material = 4
        Material_Type = 6
        ModulusElasticity = 45
        Nominal_Duty = 46
        NonCylinder_Dim1 = 47
        NonCylinder_Dim2 = 48
        NonCylinder_Flow_Area = 49
        NonCylinder_Hydraulic_Diam = 50
        NonCylinder_Wetted_Perimeter = 51
        NumLenSegments = 52
        NumParallelPipes = 53
        Optimization = 54
        OutsideFilmCoeff = 55
        PartialFullPct = 56
        PipeSizeDesignation = 57
        PoissonRatio = 58
        Pump_Motor = 59
        ReferencePressure = 60
        RestraintType = 61
        RestraintValue = 62
        RockSoilRigidity = 63
        Roughness_Spec = 11
        ScalingFactor = 65
        Show_In_Output = 66
        Show_On_VR = 67
        ShowEquivalentLengths = 68
        ShowNameNumberCutbacks = 69
        ShowOnWorkspace = 70
        Size = 5
        Special_Condition = 72
        Speed = 73
        Square = 74
        Tall = 75
        Tall_Flow_Area = 76
        Tall_Height = 77
        Tall_Hydraulic_Diam = 78
        Tall_Wetted_Perimeter = 79
        ThermalExpCoeff = 80
        Trace_Flux = 81
        TSMax = 82
        TSMin = 83
        UseAmbientFluid = 84
        V_P = 85
        Variable_Speed_Drive = 86
        Viscosity_Data = 87
        Viscosity_Model = 88
        Viscosity_NewtLaminar = 89
        WallThickness = 90
        Wavespeed = 91
        WavespeedSource = 92
        Wide = 93
        Wide_Flow_Area = 94
        Wide_Height = 95
        Wide_Hydraulic_Diam = 96
        Wide_Wetted_Perimeter = 97
        ZeroCostIfOptIsInitial = 98
        Tag = 1
        Length = 7
    End Enum

    Friend Enum MinorLossTypeEnum
        ''' <summary>
        ''' Three loss kinds, 0 to 2.
        ''' </summary>
        LWC = 0
        eBranchTypes = 1
        eUpstreamPipeEnd = 2
    End Enum

    Friend Enum modeComponentType_Enum
        ''' <summary>
        ''' Pump 17 and weir 28, the junction numbers.
        ''' </summary>
        mCompPump = 17
        mCompWeir = 28
    End Enum

    Friend Enum ModelLoadErrorEnum
        ''' <summary>
        ''' NoErrors is 2, so an unset variable (0) reads as FluidsHaveBeenUpdated.
        ''' </summary>
        FluidsHaveBeenUpdated = 0
        FluidUpdateInBaseScenario = 1
        NoErrors = 2
    End Enum

    Friend Enum ModelOptionType
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        ViscModelOption = 0
    End Enum

    Friend Enum ModelSaveFlagEnum
        ''' <summary>
        ''' modelIsSaved is 2, so an unset flag (0) reads as modelCancelChangeMade.
        ''' </summary>
        modelCancelChangeMade = 0
        modelDummyFlagForUserCancel = 1
        modelIsSaved = 2
        modelNotSavedDoNotEraseOutput = 3
        modelNotSavedEraseOutputRequired = 4
        modelNotSavedWithFullBuildOutputCheckStarted = 5
        PreCheckEqualsFalse = 6
    End Enum

    Friend Enum modelStatusEnum
        ''' <summary>
        ''' The four statuses run 1 to 4 with no 0, so an unset variable matches none of them.
        ''' </summary>
        modelStatusNoFlow = 1
        modelStatusFullyClosed = 2
        modelGasVolumeOutOfBounds = 3
        modelPumpIsDecoupled = 4
    End Enum

    Friend Enum modJunctionTypeEnum
        ''' <summary>
        ''' The junction numbers for surge tank, tank, flow, pressure, air valve, spray and valve.
        ''' </summary>
        SurgeTank = 24
        TANK = 2
        FLOW = 3
        PRESSURE = 4
        AIR_VALVE = 25
        SPRAY_DISCHARGE = 16
        VALVE = 8
    End Enum

    Friend Enum ModuleEnum
        ''' <summary>
        ''' Six modules, 0 to 5, in alphabetical order.
        ''' </summary>
        ModuleANS = 0
        ModuleAPS = 1
        ModuleGSC = 2
        ModulePFA = 3
        ModuleSSL = 4
        ModuleXTS = 5
    End Enum

    Friend Enum modUnitType
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        custom_Unit_status_enum = 0
    End Enum

    Friend Enum MsgBox_ButtonsEnum
        ''' <summary>
        ''' OK_Button is 0, the unset value.
        ''' </summary>
        OK_Button = 0
    End Enum

    Friend Enum MsgBox_IconsEnum
        ''' <summary>
        ''' Critical_Icon is 0, the default of a new variable.
        ''' </summary>
        Critical_Icon = 0
    End Enum

    Friend Enum MultiScenDispEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        multiscendispSEPARATE = 0
    End Enum

    Friend Enum MultiScenDisplayEnum
        Controller = 0
        CurrentOnly = 1
        DisplayScenario = 2
        ScenInColumns = 3
        ''' <summary>
        ''' Single is a Visual Basic keyword, so the brackets let it serve as a member name.
        ''' </summary>
        [Single] = 4
    End Enum

    Friend Enum MultiScenErrorEnum
        ''' <summary>
        ''' multiscenerrorNone and multiscenerrorNoError share 0; 1 has no member.
        ''' </summary>
        multiscenerrorNone = 0
        multiscenerrorNoError = 0
        multiscenerrorNoOutputFile = 2
        multiscenerrorXTSDeltaTime = 3
        multiscenerrorXTSFrequency = 4
        multiscenerrorXTSStartTime = 5
        multiscenerrorXTSSteps = 6
    End Enum

    Friend Enum myJunctionType
        ''' <summary>
        ''' Control valve 9, relief 21, spray 16 and tank 2, the junction numbers.
        ''' </summary>
        jctCV = 9
        jctRelief = 21
        jctSpray = 16
        jctTank = 2
    End Enum

    Friend Enum NFPAmodeEnum
        ''' <summary>
        ''' Unavailable is 0, the unset value.
        ''' </summary>
        NFPAmodeUnavailable = 0
    End Enum

    Friend Enum NPSHCurveFitTypeEnum
        ''' <summary>
        ''' Coefficients only 0 and raw data 1.
        ''' </summary>
        npshByCoefficientsOnly = 0
        npshByRawDataSet = 1
    End Enum

    Friend Enum ObjectType
        ''' <summary>
        ''' Valve 8, PCV 9, Pcheck 10, Pump 17 and PRV 21 equal JctTypeEnum's valve, control valve,
        ''' check valve, pump and relief valve numbers.
        ''' </summary>
        idPipe = 0
        JctObj = 1
        PipeObj = 2
        Pump = 17
        Valve = 8
        Pcheck = 10
        PRV = 21
        PCV = 9
    End Enum

    Friend Enum ObjItemTypeEnum
        ''' <summary>
        ''' Three item kinds, 0 to 2.
        ''' </summary>
        ObjtypeForceSummary = 0
        ObjTypeSTLStructure = 1
        ObjTypeStructLib = 2
    End Enum

    Friend Enum ObjSelectEnum
        ''' <summary>
        ''' ObjSelectAll is 0, the unset value.
        ''' </summary>
        ObjSelectAll = 0
    End Enum

    Friend Enum OpenPctProfileEnum
        ''' <summary>
        ''' None is 0, the default of a new variable.
        ''' </summary>
        None = 0
    End Enum

    Friend Enum operatorEnum
        ''' <summary>
        ''' EqualTo (0) and operatorEqualTo (2) differ, and operatorStateClosed shares 2 with
        ''' operatorEqualTo.
        ''' </summary>
        EqualTo = 0
        operatorEqualTo = 2 ' an event's Equal To (TestEvent's 2), which the multi-condition checks refuse
        operatorStateClosed = 2
    End Enum

    Friend Enum optimizecodeEnum
        ''' <summary>
        ''' Cost 0, sized 1 and best sized 2.
        ''' </summary>
        OPTCOST = 0
        OPTSIZED = 1
        OPTSIZEDBEST = 2
    End Enum

    Friend Enum optimizeEnum
        ''' <summary>
        ''' NotSet 0, flow 1 and link 2.
        ''' </summary>
        NotSet = 0
        optimizeFlow = 1
        optimizeLink = 2
    End Enum

    Friend Enum OptimizeFlagType
        ''' <summary>
        ''' Three pump flags, 0 to 2.
        ''' </summary>
        pump_cost = 0
        pump_cost_optimize = 1
        pump_sized = 2
    End Enum

    Friend Enum OptimizeTypeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        Opt = 0
    End Enum

    Friend Enum OptionOffOn_Enum
        ''' <summary>
        ''' Same single member as OptionOnOff_Enum.
        ''' </summary>
        on_TW = 0
    End Enum

    Friend Enum OptionOnOff_Enum
        ''' <summary>
        ''' on_TW is 0, the value an unset variable holds.
        ''' </summary>
        on_TW = 0
    End Enum

    ' Sizing level of a pipe or junction (its OptimizeFlag)
    Friend Enum optlevelEnum
        ''' <summary>
        ''' optlvlNone and optlevelNone share 0, the value of an unset flag.
        ''' </summary>
        optlvlNone = 0
        optlevelNone = 0
        optlevelCostReportOnly = 1
        optlevelDiscrete = 2
        optlevelDependentDesignCase = 3
    End Enum

    ' Cost types, the ones summed per item up to optobjCostTypeOther
    Friend Enum optobjCostTypeEnum
        ''' <summary>
        ''' None 0 lies outside the summed run 1 to 6; the quantity types 7 to 10 follow Other.
        ''' </summary>
        optobjCostTypeNone = 0
        optobjCostTypeMaterial = 1
        optobjCostTypeInstallation = 2
        optobjCostTypeOperation = 3
        optobjCostTypeMaintenance = 4
        optobjCostTypeDowntime = 5
        optobjCostTypeOther = 6
        optobjCostTypeFlowVolume = 7
        optobjCostTypeInnerSurface = 8
        optobjCostTypePipeWeight = 9
        optobjCostTypePipeFluidWeight = 10
    End Enum

    Friend Enum OutParamObjType
        ''' <summary>
        ''' Seven object types, 0 to 6, in alphabetical order.
        ''' </summary>
        CompTypeJunction = 0
        CompTypePipe = 1
        CompTypePump = 2
        CompTypeReport = 3
        CompTypeSlurry = 4
        CompTypeTank = 5
        CompTypeValve = 6
    End Enum

    Friend Enum OutputDisplayStatusEnum
        ''' <summary>
        ''' Always 0 and never 1.
        ''' </summary>
        DisplayParamAlways = 0
        DisplayParamNever = 1
    End Enum

    Friend Enum OutputFlagsEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        NUMERIC_1PARAM_ONLY = 0
    End Enum

    Friend Enum OutputGroupEnum
        ''' <summary>
        ''' Ten output groups, 0 to 9, in alphabetical order.
        ''' </summary>
        Density = 0
        Flow_Gradeline = 1
        FluidModel = 2
        HeatTransfer = 3
        LossCoeff = 4
        Other = 5
        Sizing = 6
        Temperatures = 7
        Viscosity = 8
        VolumeEnergy = 9
    End Enum

    Friend Enum OutputPageEnum
        ''' <summary>
        ''' The single member is 3, and no member is 0.
        ''' </summary>
        PAGE_VALVE_SUMMARY = 3
    End Enum

    Friend Enum OutputParameterSpecialConditionsEnum
        ''' <summary>
        ''' Six conditions, 0 to 5, in alphabetical order.
        ''' </summary>
        paramoAvgHasDown = 0
        paramoIntegChk = 1
        paramoIntegContNoChk = 2
        paramoIntegNoChk = 3
        paramoNeverArchive = 4
        paramoSlurryOnly = 5
    End Enum

    Friend Enum OutputStatusEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        AccHeadCalcError = 0
    End Enum

    Friend Enum OutputTypes
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        PlotAllStations = 0
    End Enum

    Friend Enum OutputWrapHeaderEnum
        ''' <summary>
        ''' NO is 0, the unset value.
        ''' </summary>
        outputwrapheaderNO = 0
    End Enum

    Friend Enum p_h_inputsEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        KnownPressureAndLiqLevel = 0
    End Enum

    Friend Enum ParamEnum
        ''' <summary>
        ''' TimeUnits is 0, the unset value.
        ''' </summary>
        TimeUnits = 0
    End Enum

    Friend Enum parameterDataEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        CheckValveLoss = 0
    End Enum

    Friend Enum ParameterEnum
        ''' <summary>
        ''' Seven parameters, 0 to 6.
        ''' </summary>
        Angleminsdegrees = 0
        ParamWavespeed = 1
        Pressure = 2
        SimTime = 3
        timeinddataoutput = 4
        TransientTime = 5
        VelocityInd = 6
    End Enum

    Friend Enum parameterEnumType
        BooleanMultiCondition = 31 ' the event list's Multi-Condition (eventEnum.eventMultiCondition)
        ''' <summary>
        ''' Speed is 1, and no member is 0.
        ''' </summary>
        Speed = 1
    End Enum

    Friend Enum ParameterKeyEnum
        ''' <summary>
        ''' Time is 0, the default of a new variable.
        ''' </summary>
        Time = 0
    End Enum

    ' Event parameters (eventEnum codes), grouped in the ranges Pipe_Mod.EventParameterType tests: 0 time,
    ' -1 a pipe's value, 1 a junction's value, 2 a difference across a junction, 3 a valve's state (no
    ' units), -2 a difference between pipes
    Friend Enum ParameterListEnum
        ''' <summary>
        ''' ColebrookSecondValEvent and HazenWillEvent share 32; the values are declared out of
        ''' order and skip many numbers.
        ''' </summary>
        PressureEvent = 0
        PulseWavePeriodEvent = 1
        SpeedPumpQNEvent = 6
        DiameterEvent = 7
        ElasticityEvent = 24
        SpeedEvent = 30
        RoughnessEvent = 19
        DuctAspectRatioEvent = 20
        VarCdEvent = 11
        TimeDelayEvent = 14
        DemandEvent = 8
        LossCoeffEvent = 10
        LeakKEvent = 15
        LeakDiameterEvent = 18
        ColebrookEvent = 21
        ColebrookSecondValEvent = 32
        HazenWillEvent = 32
    End Enum

    Friend Enum ParameterUnitCategoryEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        PUC_TEMPERATURE = 0
    End Enum

    Friend Enum ParameterUnitEnums
        ''' <summary>
        ''' unitsCvNoDimensions takes its number from RENVEVIAUnitsEnum.Cv_LossCoeff, while
        ''' unitsDimensionlessKCoefficient is the literal 1.
        ''' </summary>
        unitsCvNoDimensions = RENVEVIAUnitsEnum.Cv_LossCoeff
        unitsDimensionlessKCoefficient = 1
    End Enum

    Friend Enum ParamsEnum
        ''' <summary>
        ''' DeflectionFromStraightPct 0 is the unset value; the rest count down from -1 to -8 in
        ''' declared order.
        ''' </summary>
        PIPE_DeflectionFromStraightPct = 0
        PIPE_PRESS_AVG_SOLIDS_STEADY = -1
        PIPE_PRESS_BOTTOM_FILTERCAKE_STEADY = -2
        PIPE_PRESS_SOLIDS_N_SIDE_OF_FILTER_CAKE_STEADY = -3
        PIPE_PRESS_SOLIDS_OF_FILTER_CAKE_STEADY = -4
        PIPE_PRESS_SOLIDS_S_SIDE_OF_FILTER_CAKE_STEADY = -5
        PIPE_Pressure_End = -6
        PIPE_Pressure_Start = -7
        PIPE_TotNeutronAbsorpWtPerUnitLen = -8
    End Enum

    Friend Enum paramValEnum
        ''' <summary>
        ''' Eight value kinds, 0 to 7, in alphabetical order.
        ''' </summary>
        paramValAnimateOutfile = 0
        paramValAnimateSolver = 1
        paramValDesignAlertMax = 2
        paramValDesignAlertMin = 3
        paramValMax = 4
        paramValMin = 5
        paramValSteadyState = 6
        paramValTime = 7
    End Enum

    Friend Enum paramValGradelineEnum
        ''' <summary>
        ''' The EGL and HGL kinds run in the same order, so an HGL kind is its EGL kind plus 6
        ''' (EGLMax 3 gives HGLMax 9).
        ''' </summary>
        None = 0
        EGLAnimateOutfile = 1
        EGLAnimateSolver = 2
        EGLMax = 3
        EGLMin = 4
        EGLSteadyState = 5
        Elevation = 6
        HGLAnimateOutfile = 7
        HGLAnimateSolver = 8
        HGLMax = 9
        HGLMin = 10
        HGLSteadyState = 11
        ' the design alert's allowed maximum and minimum gradelines
        EGLDesignAlertMax = 12
        ''' <summary>
        ''' For the design alert kinds the step is 2 instead (EGLDesignAlertMax 12,
        ''' HGLDesignAlertMax 14).
        ''' </summary>
        EGLDesignAlertMin = 13
        HGLDesignAlertMax = 14
        HGLDesignAlertMin = 15
    End Enum

    Friend Enum PartialPipeStatusEnum
        ''' <summary>
        ''' PipeFull 0 is the unset value, followed by four partial or drained states.
        ''' </summary>
        PipeFull = 0
        AllButFirstRemoved_CavitationNowAtStart = 1
        AllButLastAdded_CavitationInMiddle = 2
        AllButLastRemoved_CavitationNowAtEnd = 3
        PipeDrained = 4
    End Enum

    Friend Enum PartialStatusEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        PartialClosing = 0
    End Enum

    ' The slots of a solid's properties as its windows number them (GetSolidPropertyText, the
    ' curve fit window's columns): 0 density, 1 specific heat, 2 conductivity, 7 bulk modulus
    Friend Enum ParticlePropertyEnum
        ''' <summary>
        ''' 6 has no member, so the slots are not a continuous 0 to 7.
        ''' </summary>
        pcDensity = 0
        pcSpecificHeat = 1
        pcThermalConductivity = 2
        pcNotUsed1 = 3
        pcNotUsed2 = 4
        pcNotUsed3 = 5
        pcBulkModulus = 7
    End Enum

    Friend Enum PctDependenceEnum
        ''' <summary>
        ''' Constant 0 and user entered 1.
        ''' </summary>
        ConstantPercent = 0
        UserEntered = 1
    End Enum

    Friend Enum PctDepEnum
        OFF = 0
        ''' <summary>
        ''' On is a Visual Basic keyword, so the brackets let it serve as a member name.
        ''' </summary>
        [ON] = 1
    End Enum

    ' A positive displacement pump's PD_FlowrateType as its window writes it: 0 fixed (steady) flow,
    ' 1 periodic simple, 2 periodic detailed (from the plunger's bore, stroke and rod length)
    Friend Enum PDFlowrateEnum
        ''' <summary>
        ''' No member names 1, the periodic simple flow; PDFlowrateTypeEnum names all three.
        ''' </summary>
        AverageFlowRatePlungerPump = 2
        SteadyFlowRate = 0
    End Enum

    Friend Enum PDFlowrateTypeEnum
        ''' <summary>
        ''' PositiveDisplacementType numbers the same three steps the same way: fixed 0, average or
        ''' simple 1, detailed 2.
        ''' </summary>
        PeriodicDetailed = 2
        PeriodicSimple = 1
        Steady = 0
    End Enum

    Friend Enum PercentDependentValuesEnum
        ''' <summary>
        ''' Current velocity 0 and final velocity 1.
        ''' </summary>
        PctDependentCurrentVelocity = 0
        PctDependentFinalVelocity = 1
    End Enum

    Friend Enum pfaAccessEnum
        ''' <summary>
        ''' Unavailable 0 is the unset value, then use 1 and ignore 2.
        ''' </summary>
        pfaAccessUnavailable = 0
        pfaAccessUse = 1
        pfaAccessIgnore = 2
    End Enum

    Friend Enum PFAFilterTypeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        PFAChebyshev1stKind = 0
    End Enum

    Friend Enum PFAPulseMagnitudeTypeEnum
        ''' <summary>
        ''' Automatic 0 and user 1.
        ''' </summary>
        PFAPulseMagnitudeTypeAuto = 0
        PFAPulseMagnitudeTypeUser = 1
    End Enum

    ' AssignedFlow.HeatType, the assigned flow window's Heat Transfer Basis (none picked, Temperature, Enthalpy)
    Friend Enum PHHeatTypeEnum
        ''' <summary>
        ''' None 0 is the unset value.
        ''' </summary>
        PHHeatTypeNone = 0
        PHHeatTypeTemperature = 1
        PHHeatTypeEnthalpy = 2
    End Enum

    Friend Enum PhysicalPropertyTypeEnum
        ''' <summary>
        ''' The only member is 1, so an unset variable (0) is no fit type named here.
        ''' </summary>
        Constant = 1 'a one-constant polynomial, the only fit type the solid writes and reads with its constants
    End Enum

    Friend Enum PipeDatColEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        colPipeStatusCode = 0
    End Enum

    'A junction's pipe by its PipeIndex: 1 the pipe into it, 2 the pipe out (CheckCvBounds)
    Friend Enum PipeEndEnum
        ''' <summary>
        ''' PipeEndType uses the same 1 and 2, and neither enum has a member for 0.
        ''' </summary>
        peDownStream = 2
        peUpStream = 1
    End Enum

    Friend Enum PipeEndType
        ''' <summary>
        ''' Same numbers as PipeEndEnum.
        ''' </summary>
        PipeDownStream = 2
        PipeUpStream = 1
    End Enum

    Friend Enum pipeExtConvectionEnum
        ''' <summary>
        ''' Forced 0, then horizontal and vertical free convection.
        ''' </summary>
        ForcedConvection = 0
        FreeConvectionHoriz = 1
        FreeConvectionVert = 2
    End Enum

    Friend Enum PipeGeomEnum
        ''' <summary>
        ''' Four geometries, 0 to 3; Cylinder is 1 here.
        ''' </summary>
        Annulus = 0
        Cylinder = 1
        Rectangular_Duct = 2
        User_Specified_Generic = 3
    End Enum

    Friend Enum PipeGeometryEnum
        ''' <summary>
        ''' Cylinder is 2 here but 1 in PipeGeomEnum and GeometryEnum.
        ''' </summary>
        Annulus = 0
        Coil = 1
        Cylinder = 2
        Duct = 3
        HalfFullTrapezoid = 4
    End Enum

    Friend Enum PipeGridComboListEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        pgclUndefinedEquipmentList = 0
    End Enum

    Friend Enum PipeInternalParameters
        ''' <summary>
        ''' Mass flow 0 and x 1.
        ''' </summary>
        PIPE_INTERNAL_MDOT = 0
        PIPE_INTERNAL_X = 1
    End Enum

    Friend Enum pipeMaterialPropertyEnum
        ''' <summary>
        ''' Bulk modulus 0 and Poisson ratio 1.
        ''' </summary>
        pipeMaterialPropertyBulkModulus = 0
        pipeMaterialPropertyPoissonRatio = 1
    End Enum

    Friend Enum PipeOptLevelEnum
        ''' <summary>
        ''' CostInSize 0 and CostOnly 1 match aftOptimizeRetType's first two, but Sized is 2 here
        ''' and 3 there.
        ''' </summary>
        pplOptCostInSize = 0
        pplOptCostOnly = 1
        pplOptSized = 2
    End Enum

    Friend Enum pipeorientationEnum
        ''' <summary>
        ''' Four orientations, 0 to 3, in alphabetical order.
        ''' </summary>
        pipeorientationAngled = 0
        pipeorientationHorizontal = 1
        pipeorientationMixed = 2
        pipeorientationVertical = 3
    End Enum

    Friend Enum PipePropertiesEnum
        ''' <summary>
        ''' Five pipe properties, 0 to 4.
        ''' </summary>
        Density = 0
        ElastModulus = 1
        PoissonRatio = 2
        SpecificHeat = 3
        ThermalConduc = 4
    End Enum

    Friend Enum PipeScreenEnum
        ''' <summary>
        ''' InputTypePipeEnum.PIPE_STATUS is 115; this member of the same name is 0.
        ''' </summary>
        PIPE_STATUS = 0
    End Enum

    ' FullyOpen is the status code 6 (Fully Open) of the junctions' special conditions
    Friend Enum pipestatusEnum
        ''' <summary>
        ''' OPEN1 is 1 and UserOpen 2; 3 to 5 have no member.
        ''' </summary>
        FullyOpen = 6
        OPEN1 = 1
        UserOpen = 2
    End Enum

    Friend Enum PipeTransientOutputTypeEnum
        ''' <summary>
        ''' PipeOutputNone is 0 here, while pipeTransOutFileEnum puts none at 4 and every section at
        ''' 0.
        ''' </summary>
        PipeOutputNone = 0
    End Enum

    ' A pipe's TransientOutputType: 0 every section, 1 both ends, 2 the inlet, 3 the outlet, 4 none, 5 the user's sections
    Friend Enum pipeTransOutFileEnum
        ''' <summary>
        ''' None is declared first, but the numbers follow the comment's order; TransientOutputEnum
        ''' gives the same six numbers.
        ''' </summary>
        pipeTransOutFileNone = 4
        pipeTransOutFileAll = 0
        pipeTransOutFileInOut = 1
        pipeTransOutFileUser = 5
        pipeTransOutFileIn = 2
        pipeTransOutFileOut = 3
    End Enum

    Friend Enum PopUpConstants
        ''' <summary>
        ''' All data 0 and selected data 1.
        ''' </summary>
        popupAllData = 0
        popupSelectData = 1
    End Enum

    Friend Enum PositiveDisplacementFlowrateEnum
        ''' <summary>
        ''' NotSet is 0, the unset value.
        ''' </summary>
        NotSet = 0
    End Enum

    Friend Enum PositiveDisplacementType
        ''' <summary>
        ''' Fixed 0, average 1 and detailed 2, declared out of order.
        ''' </summary>
        FlowrateAverage = 1
        FlowrateDetailed = 2
        FlowrateFixed = 0
    End Enum

    ' A pump's PowerType as its curve data keeps it (pumptypeeffEnum): 0 efficiency, 1 power
    Friend Enum PowerTypeEnum
        ''' <summary>
        ''' DEVELOPED_MODE and Power share 1, and Efficiency and EFFICIENCY_MODE share 0; TYPE_EFFIC
        ''' is 4, outside the stored 0 and 1.
        ''' </summary>
        DEVELOPED_MODE = 1
        Efficiency = 0
        EFFICIENCY_MODE = 0
        Power = 1
        TYPE_EFFIC = 4
    End Enum

    Friend Enum PresenterOptionEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        wavespeed = 0
    End Enum

    Friend Enum PressArrangeEnum
        ''' <summary>
        ''' Four arrangements, 0 to 3, in alphabetical order.
        ''' </summary>
        AllSidesMissing = 0
        BothSidesReference = 1
        DownstreamReference = 2
        UpstreamReference = 3
    End Enum

    Friend Enum PressTypeEnum
        ''' <summary>
        ''' HR and pressTypeAbs share 0, and PR and pressTypeGage share 1; RS is 4, and 2 and 3 have
        ''' no member.
        ''' </summary>
        HR = 0
        PR = 1
        pressTypeAbs = 0
        pressTypeGage = 1
        RS = 4
    End Enum

    Friend Enum PressureAmbientLocationEnum
        ''' <summary>
        ''' Four locations, 0 to 3.
        ''' </summary>
        inJunction = 0
        inPipe = 1
        UseElevation = 2
        UsePipeIndex = 3
    End Enum

    Friend Enum PressureCommon
        ''' <summary>
        ''' The single member is 6, and no member is 0.
        ''' </summary>
        pMinimum = 6 ' InOutJctPress's direction that gives the lower of the junction's two sides
    End Enum

    Friend Enum PressureDropLossTypeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        FunctionOfLocalValveOpeningPercent = 0
    End Enum

    Friend Enum PressureEnum
        ''' <summary>
        ''' Gauge is 0, the unset value.
        ''' </summary>
        PressureType_Gauge = 0
    End Enum

    Friend Enum PressureOrHeadType
        ''' <summary>
        ''' Head 0 and pressure 1, as in ReferencePressureTypeEnum and PressureTypeEnum's HEAD_MODE
        ''' and PRESSURE_MODE.
        ''' </summary>
        Head = 0
        Pressure = 1
    End Enum

    Friend Enum PressureType
        ''' <summary>
        ''' Gauge 0 and vapour 1.
        ''' </summary>
        PRESSURE_TYPE_GA = 0
        Vapor = 1
    End Enum

    Friend Enum PressureTypeEnum
        ''' <summary>
        ''' 0 is AbsPressure, Head, HEAD_MODE and TYPE_HGL; 1 is PRESSURE_MODE, RelPressure,
        ''' SinglePhasePressure and TYPE_PRESSURE; 3 is PressureAnd and pressTypeInlet.
        ''' </summary>
        AbsPressure = 0
        Head = 0 ' a curve's Head and Pressure as a pump stores its PressureType (HEAD_MODE, PRESSURE_MODE)
        HEAD_MODE = 0
        pressTypeInlet = 3
        pressTypeOutlet = 4
        PRESSURE_MODE = 1
        PressureAnd = 3
        pressurecompressionratio = 7
        pressurecompressionratioISO = 8
        PressureDifferential = 9
        pressuredynamic = 10
        PressureOr = 2
        PressureType_OnlyStag = 12
        PressureType_Stagnation_Available_Static_Available = 13
        PressureType_Static_Only = 14
        ptypeHead = 15
        ptypePressure = 16
        RelPressure = 1 ' the pressure tolerance kinds 0 to 3 as the solver reads SolutionData.PressureType
        SinglePhaseCompressionRatio = 18
        SinglePhasePressure = 1
        SinglePhaseStagnationRatio = 20
        TotalPressure = 21
        TYPE_HGL = 0 ' head and pressure as a pump stores its PressureType
        TYPE_JM = 23
        TYPE_PRESSURE = 1
        TYPE_PRESSURE_GRADIENT = 25
        TYPE_SHEARSTRESS_TAU = 26
        PressureInputElev = 27
        PressureInputP = 28
        ''' <summary>
        ''' 23 and 25 are each shared by a TYPE_ name and a pressuretype name; 5, 6, 11, 17, 19 and
        ''' 22 have no member.
        ''' </summary>
        pressuretypeCurveFit = 23
        pressuretypeExpressionEvaluator = 24
        pressuretypeAdvanceCompressor = 25
    End Enum

    ' Primary window numbers as ChangeMenus takes them
    Friend Enum PrimaryWindowEnum
        ''' <summary>
        ''' OUTPUT_WINDOW and OutputWindow share 3. No member is 0, so an unset window number
        ''' matches none.
        ''' </summary>
        WORKSPACE_WINDOW = 1
        MODEL_DATA_WINDOW = 2
        OUTPUT_WINDOW = 3
        OutputWindow = 3
        GRAPH_RESULTS_WINDOW = 4
        VISUAL_REPORT_WINDOW = 5
        SIZING_WINDOW = 6
        SurgeWindow = 7
    End Enum

    Friend Enum ProductTypeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        ImprovedPLUS = 0
    End Enum

    ' A project fluid's FluidType for the Chempak pure fluid (2) and mixture (3), as Fluid.FluidTypeEnum
    Friend Enum ProjectFluidType
        ''' <summary>
        ''' No member is 0, so an unset variable is neither Chempak kind.
        ''' </summary>
        HighSolver_Chempak = 3
        LowSolver_Chempak = 2
    End Enum

    Friend Enum PropertyDefinitionTypeEnum
        ''' <summary>
        ''' Four definition types, 0 to 3, in alphabetical order.
        ''' </summary>
        ClosedSystem = 0
        OpenSystemMaxWork = 1
        PipeData = 2
        PressureDrop = 3
    End Enum

    Friend Enum PropertyIndexEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        Wavespeed = 0
    End Enum

    Friend Enum PropStateEnum
        ''' <summary>
        ''' CalcedState is 0, the unset value.
        ''' </summary>
        CalcedState = 0
    End Enum

    Friend Enum protectmodeEnum
        ''' <summary>
        ''' Three protection modes, 0 to 2.
        ''' </summary>
        protectmodeELicense = 0
        protectmodeNoProtection = 1
        protectmodeUSBKey = 2
    End Enum

    Friend Enum PulseTypeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        PulseTypeTrans = 0
    End Enum

    Friend Enum PumpAboveBelowSetpointEnum
        ''' <summary>
        ''' Above is 0 and Below 2 here, whereas yesnoEnum gives AboveCurve 1 and BelowCurve 2.
        ''' </summary>
        Above = 0
        Always = 1
        Below = 2
    End Enum

    Friend Enum PumpAngleRefEnum
        ''' <summary>
        ''' Two angle references, 0 and 1.
        ''' </summary>
        PumpAngleGlobalFromNegXAxis = 0
        PumpAngleGlobalFromPosXAxis = 1
    End Enum

    Friend Enum PumpCategories
        ''' <summary>
        ''' None 0 is the unset value.
        ''' </summary>
        PumpCategoryNONE = 0
        PumpCategoryCompressorMap = 1
        PumpCategoryGeneralCentrifugal = 2
    End Enum

    Friend Enum PumpCategoryEnum
        ''' <summary>
        ''' The last four names reuse 0, 1, 2 and 4, so VariableSpeed equals PositiveDisp and
        ''' FixedSpeed equals FunctionOfSpeed in any compare.
        ''' </summary>
        CENTRIFUGAL = 0
        CENTRIFUGALBLEED = 1
        FunctionOfSpeed = 2
        pgPumpAsTurbine = 3
        PositiveDisp = 4
        pumpAsTurbine = 5
        PumpCategoryDrum = 6
        pumpcategoryPumpAsTurbine = 7
        pumpCentrifugal = 8
        pumpVariableSpeed = 9
        Turbine = 10
        Standard = 0
        VariableLevel = 1
        FixedSpeed = 2
        VariableSpeed = 4
    End Enum

    Friend Enum PumpCategoryType
        ''' <summary>
        ''' Seven categories, 0 to 6, in alphabetical order.
        ''' </summary>
        AxialFan = 0
        Centrifugal = 1
        CentrifugalFan = 2
        CentrifugalInterstageBleed = 3
        MultiStageAxial = 4
        PositiveDisplacement = 5
        StagnationCurveContinuous = 6
    End Enum

    Friend Enum PumpCatEnum
        ''' <summary>
        ''' pumpAsTurbine and Turbine share 4, and no member is 0.
        ''' </summary>
        CompressorMap = 5
        PumpCategoryPD = 1
        pumpAsTurbine = 4
        Turbine = 4
    End Enum

    Friend Enum PumpCateogryEnum
        ''' <summary>
        ''' 4, the same value as PumpCatEnum's turbine members.
        ''' </summary>
        PUMP_AS_TURBINE = 4
    End Enum

    Friend Enum pumpCompStagType
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        StagPress = 0
    End Enum

    Friend Enum PumpConfigRepresentationType
        ''' <summary>
        ''' HeadFlow is 0, the unset value.
        ''' </summary>
        HeadFlow = 0
    End Enum

    Friend Enum PumpControlEnum
        ''' <summary>
        ''' ControlNotSet is 0, the default of a new variable.
        ''' </summary>
        ControlNotSet = 0
    End Enum

    Friend Enum PumpControlExceededEnum
        ''' <summary>
        ''' NotSet is 0, the unset value.
        ''' </summary>
        NotSet = 0
    End Enum

    Friend Enum PumpControlPressureEnum
        ''' <summary>
        ''' Stagnation is 0, the default of a new variable.
        ''' </summary>
        PumpControlPressureStagnation = 0
    End Enum

    ' Pump control codes as the pump junction keeps them
    Friend Enum PumpControlType
        ''' <summary>
        ''' 0 has two names, as do 1 (volume flow and Flow_Controller) and 2 (mass flow and
        ''' Efficiency_Controller); 102 to 104 stand apart from the codes 0 to 6.
        ''' </summary>
        cntrlTypeSpeed = 0
        Constant_Speed = 0
        cntrlTypeVolumeFlow = 1
        cntrlTypeMassFlow = 2
        cntrlTypeDischargeHead = 3
        cntrlTypeDischargePressure = 4
        cntrlTypeSuctionHead = 5
        cntrlTypeSuctionPressure = 6
        Flow_Controller = 1
        Efficiency_Controller = 2
        One_Way_Check_Valve = 102
        Check_Valve_Controller = 103
        On_Off = 104
    End Enum

    Friend Enum PumpCtrlEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        FlowDirUncontrolledUnknownPressNotSet = 0
    End Enum

    Friend Enum PumpCtrlIfExceededEnum
        ''' <summary>
        ''' NotExceeded is 2, so an unset variable reads as MaxControlExceeded.
        ''' </summary>
        MaxControlExceeded = 0
        MinControlExceeded = 1
        NotExceeded = 2
    End Enum

    Friend Enum PumpCtrlStagnationStaticEnum
        ''' <summary>
        ''' Stagnation is 0, the unset value.
        ''' </summary>
        Stagnation = 0
    End Enum

    Friend Enum PumpCtrlTypeEnum
        ''' <summary>
        ''' NoControl, CTPCSpeed and VariableSpeed all hold 0. 1 to 6 follow PumpControlType's
        ''' order, and the velocity heads add 7 and 8.
        ''' </summary>
        NoControl = 0
        CTPCSpeed = 0
        VariableSpeed = 0
        PumpCtrlTypeVolFlow = 1
        PumpCtrlTypeMassFlow = 2
        PumpCtrlTypeHeadDischarge = 3
        PumpCtrlTypePressureDischarge = 4
        PumpCtrlTypeHeadSuction = 5
        PumpCtrlTypePressureSuction = 6
        DischargeVelocityHead = 7
        SuctionVelocityHead = 8
    End Enum

    Friend Enum PumpCurveFitTypeEnum
        ''' <summary>
        ''' 1 and 2 with no 0, the same numbers as PumpExtCurveFittingType.
        ''' </summary>
        FiveETAsConstants = 1
        RawData = 2
    End Enum

    Friend Enum PumpCurveTypeEnum
        ''' <summary>
        ''' Linear 0, polynomial 1 and manufacturer's curves 2.
        ''' </summary>
        curvefitLinear = 0
        curvefitPoly = 1
        ManufacturersCurves = 2
    End Enum

    Friend Enum PumpEquationEnum
        ''' <summary>
        ''' Curve fit 0 and XY data 1.
        ''' </summary>
        PumpCurveFit = 0
        PumpXYData = 1
    End Enum

    Friend Enum PumpExtCurveFittingType
        ''' <summary>
        ''' No member is 0, so an unset variable matches neither.
        ''' </summary>
        PUMP_CONST = 1
        PUMP_XY_INTERPOLATE = 2
    End Enum

    Friend Enum PumpFlowTypeEnum
        ''' <summary>
        ''' density is 0, so an unset variable reads as density, not as a flow kind.
        ''' </summary>
        density = 0
        MassFlowRate = 1
        pftVolumetric = 2
        VolumeFlowRate = 3
    End Enum

    Friend Enum PumpFourQuadAngletype
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        alphaVersusV = 0
    End Enum

    Friend Enum PumpHeatPercentageType
        ''' <summary>
        ''' Three heat kinds, 0 to 2.
        ''' </summary>
        HeatValue = 0
        IdealEfficiency = 1
        Inefficiency = 2
    End Enum

    Friend Enum PumpImpellerVariationTypeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        SeriesOfRatios = 0
    End Enum

    Friend Enum PumpLinkEnum
        ''' <summary>
        ''' NotSet is 0, the unset value.
        ''' </summary>
        NotSet = 0
    End Enum

    ' As EMaxEffType: Assume Flow at BEP 0, Base Correction on BEP with a calculated flow 1 and with
    ' a user flow 2.
    Friend Enum PumpMaxEfficiencyTypes
        ''' <summary>
        ''' NotYetSet is 3, not 0, so an unset variable reads as NoMaxEfficiency.
        ''' </summary>
        MaxEfficiencyByCurve = 1
        NoMaxEfficiency = 0
        NotYetSet = 3
        UserMaxEfficiencyByFlow = 2
    End Enum

    Friend Enum PumpModelCategoryEnum
        ''' <summary>
        ''' Four categories, 0 to 3, in alphabetical order.
        ''' </summary>
        FromVFD = 0
        SimplePositiveDisplacement = 1
        SpeedControlled = 2
        Turbine = 3
    End Enum

    Friend Enum PumpOperationEnum
        ''' <summary>
        ''' NotSet 0 is the unset value, and three operations follow.
        ''' </summary>
        NotSet = 0
        PumpOperationNormal = 1
        PumpOperationStartup = 2
        PumpOperationTripped = 3
    End Enum

    Friend Enum pumpPowerTypeENUM
        ''' <summary>
        ''' Efficiency 0 and power 1, as in pumptypeeffEnum and PowerTypeEnum.
        ''' </summary>
        pumpPowerTypeEfficiency = 0
        pumpPowerTypePower = 1
    End Enum

    Friend Enum PumpPressureTypeEnum
        CompressionRatio = 8
        ''' <summary>
        ''' HeadRise 0 and PressureRise 1 match PressureTypeEnum's HEAD_MODE and PRESSURE_MODE; 2
        ''' and 4 to 7 have no member.
        ''' </summary>
        HeadRise = 0
        PressureRise = 1
        StaticPressure = 3
    End Enum

    Friend Enum PumpRunoutFlowEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        VolumeFlowRate = 0
    End Enum

    Friend Enum PumpSlurryDeratingType
        ''' <summary>
        ''' NoDerating is 0, the unset value.
        ''' </summary>
        NoDerating = 0
    End Enum

    Friend Enum PumpSlurryEffDeratingType
        ''' <summary>
        ''' SameAsHead is 0, the default of a new variable.
        ''' </summary>
        SameAsHead = 0
    End Enum

    Friend Enum pumpSpecialConditionEnum
        ''' <summary>
        ''' None 0 and transient 1.
        ''' </summary>
        NoSpecialCondition = 0
        PumpTransientSpecialCondition = 1
    End Enum

    Friend Enum PumpStateEnum
        ''' <summary>
        ''' Off is 0, so an unset pump state reads as off.
        ''' </summary>
        Off = 0
    End Enum

    ' The pump summary's output parameters, numbered as Output_Mod's PumpSum ids that the output
    ' windows store, the transient output file writes (1 to 55) and GetPumpSumOutputVars reads;
    ' those that are no parameter of the tables follow from 56
    Friend Enum pumpsumOutputEnum
        ''' <summary>
        ''' Within 1 to 55, the numbers 16, 30 to 46, 54 and 55 have no member here; 56 to 76 run
        ''' with no gap.
        ''' </summary>
        pumpsumVolumeFlow = 1
        pumpsumMassFlow = 2
        pumpsumDP = 3
        pumpsumDH = 4
        pumpsumOverallEff = 5
        pumpsumSpeed = 6
        pumpsumOverallPower = 7
        pumpsumBEP = 8
        pumpsumPctBEP = 9
        pumpsumNPSHA = 10
        pumpsumNPSHR = 11
        pumpsumCH = 12
        pumpsumCQ = 13
        pumpsumCE = 14
        pumpsumName = 15
        pumpsumVolumeFlowAcc = 17
        pumpsumMassFlowAcc = 18
        pumpsumOverallPowerAcc = 19
        pumpsumIdealPowerAcc = 20
        pumpsumShaftPowerAcc = 21
        pumpsumMotorPowerAcc = 22
        pumpsumNumPumps = 23
        pumpsumImpellerInfo = 24
        pumpsumModel = 25
        pumpsumPStaticIn = 26
        pumpsumPStaticOut = 27
        pumpsumPStagIn = 28
        pumpsumPStagOut = 29
        pumpsumPDAccHead = 47
        pumpsumAORLower = 48
        pumpsumAORUpper = 49
        pumpsumPORLower = 50
        pumpsumPORUpper = 51
        pumpsumRhoInlet = 52
        pumpsumSpeedRPM = 53
        eSolvedFlow = 56
        eSolvedMassFlow = 57
        FlowRate = 58
        MassFlowRate = 59
        P_Flow = 60
        P_FracModDes = 61
        P_Head = 62
        pumpsumEnergyCost = 63
        pumpsumIdealPower = 64
        pumpsumMotorEff = 65
        pumpsumMotorPower = 66
        pumpsumNPSHMarginAbsolute = 67
        pumpsumNPSHMarginRatio = 68
        pumpsumPumpEff = 69
        pumpsumRFd = 70
        pumpsumRFq = 71
        pumpsumRFr = 72
        pumpsumRFt = 73
        pumpsumShaftPower = 74
        pumpsumSteadyCurveType = 75
        pumpsumVFDEff = 76
    End Enum

    Friend Enum pumptakeoffConfig
        ''' <summary>
        ''' Downstream 0 and upstream 1.
        ''' </summary>
        DownStreamOfTakeoff = 0
        UpstreamOfTakeoff = 1
    End Enum

    ' The pump's TransientModel numbers (Pump_Mod.GetPumpModelText, Pump.GetTransientTypeText)
    Friend Enum PumpTransientMethodEnum
        ''' <summary>
        ''' 0 to 7 each appear once, declared out of order.
        ''' </summary>
        NoTransientModeling = 0
        QuasiSteadyFC = 7
        QuasiSteadyOC = 6
        UseForceTransient = 1
        UseFourQuadrantCurve = 5
        UseInterpolatedTripCurve = 3
        UsePerformanceCurve = 4
        UseTripCurve = 2
    End Enum

    Friend Enum PumpTransientModeEnum
        ''' <summary>
        ''' None 0, elastic surge tank 1 and rigid column 2.
        ''' </summary>
        ptNone = 0
        ptElasticSurgeTank = 1
        ptRigidColumn = 2
    End Enum

    Friend Enum pumptransientmodelEnum
        ''' <summary>
        ''' 3 carries four names (TripInertiaFourQuad, SSWHFourQuad, PumpTransient3 and
        ''' Curve_PowerFail), 6 four, and 4 two; DSFourQuad 0 is the unset value.
        ''' </summary>
        DSFourQuad = 0
        PumpTransientModelStartFourQuadKnownTorque = 6 ' the pump window's startup and trip on the four quadrant curve
        PumpTransientModelTripInertiaFourQuad = 3
        SSWHFourQuad = 3
        ThermalFourQuad = 4
        PumpTransient3 = 3
        PumpTransient6 = 6
        Variable = 1 ' the pump window's speed vs. time (1, 4 four quadrant), trip (2, 3 four quadrant) and startup (5, 6 four quadrant), as StartNewEvents writes their event messages
        VariableFourQuad = 4
        Curve_Tripped = 2
        Curve_PowerFail = 3
        GOOS_HPS = 5
        GOOS_Static = 6
        GOOS_Turbine = 6
    End Enum

    ' Pump type codes as the pump junction keeps them
    Friend Enum PumpType
        ''' <summary>
        ''' 0 to 6 in declared order, with NormalCentrifugal 0 as the unset value. PumpTypeEnum
        ''' gives 3 to 5 to head rise, pressure rise and compression ratio as here.
        ''' </summary>
        NormalCentrifugal = 0
        FixedDischargeFlow = 1
        ConstantSpeed = 2
        FixedHeadRise = 3
        FixedDischargePressure = 4
        FixedCompRatio = 5
        PD_Pump = 6
    End Enum

    Friend Enum pumptypeeffEnum
        ''' <summary>
        ''' Efficiency 0 and power 1.
        ''' </summary>
        pteff = 0
        ptpower = 1
    End Enum

    Friend Enum PumpTypeEnum
        ''' <summary>
        ''' None is -1, so an unset variable (0) reads as one of the eight names for 0, not as None.
        ''' </summary>
        None = -1
        ''' <summary>
        ''' The names apart from 0 to 6 take 101 to 147.
        ''' </summary>
        Centrifugal = 101
        CentrifugalPump = 0
        Compressor = 103
        CompressorCylinder = 104
        Counter = 105
        EmpiricalCurve = 0
        FHP = 107
        FixedCompressionRatio = 5
        FixedDeltaHead = 3
        FixedDeltaP = 4
        FixedFlowRate = 1
        FixedHeadPump = 112
        FixedMassFlowRate = 2
        FixedPressurePump = 114
        FixedSpeed = 115
        HR = 116
        MF = 117
        PC = 118
        PDMetering = 119
        PDPump = 120
        POSITIVEDISP = 121
        PositiveDisplacementPumps_Gear_and_vane = 122
        PositiveDisplacementPumps_Other = 123
        PR = 124
        PUMPASTURBINE = 125
        pumpMassFlowRate = 126
        PumpTypeConstantFullSpeedCurve = 127
        PumpTypeConstantFullSpeedHead = 128
        PumpTypeCurve = 0
        pumptypedefaultBEP = 0
        pumpTypeExternalMethod = 130
        PumpTypeFixedCompressionRatio = 5
        PumpTypeFixedHeadRise = 3
        PumpTypeFixedPressureRise = 4
        pumpTypeFlatHeadConstant = 131
        pumpTypeFlatPowerLawFlowHead = 132
        PumpTypeMassFlow = 2
        pumpTypeNoSolve = 133
        pumpTypePowerLawFlowHead = 134
        pumptypePUMPCRVE = 0
        pumpTypeSingleHQ = 0
        PumpTypeVolFlow = 1
        pumpVolumeFlowRate = 136
        ReciprocatingPD = 6
        SensFlow = 138
        SinglePointPump = 0 ' the pump with its curve, the one type the pump summary gives a speed, BEP and RPM
        SinglePump = 140
        VF = 141
        pumptypeFIXVOLFLOW = 1
        pumptypeFIXMASSFLOW = 2
        pumptypeFIXHEADRISE = 3
        pumptypePRESRISE = 4
        pumptypeCOMPRATIO = 5
        pumptypeRECPCOMPR = 6
        ptControlDischargePressure = 142
        ptControlSuctionPressure = 143
        ptFixedSpeed = 144
        ptVSD_DynamicHead_SysCurve_Pump = 145
        ptControlDischarge_Pressure_Drop = 146
        ptControlDischargeFlow = 147
        jctTypePump = 0
    End Enum

    Friend Enum PumpTypEnum
        ''' <summary>
        ''' Three pump types, 0 to 2.
        ''' </summary>
        Cent = 0
        DAFNormalPumpType = 1
        JetCntrlPumpType = 2
    End Enum

    Friend Enum RatedConditionEnum
        ''' <summary>
        ''' The single member is 1, and no member is 0.
        ''' </summary>
        BEP = 1
    End Enum

    Friend Enum RawDataTypeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        NodeRawData = 0
    End Enum

    Friend Enum refdensityEnum
        ''' <summary>
        ''' NoCorrection 0 is the unset value.
        ''' </summary>
        NoCorrection = 0
        UserSpecified = 1
        WaterAtSTP = 2
    End Enum

    Friend Enum ReferencePressureTypeEnum
        ''' <summary>
        ''' Head 0 and pressure 1, as in PressureOrHeadType.
        ''' </summary>
        Head = 0
        Pressure = 1
    End Enum

    Friend Enum refInletConditionsEnum
        ''' <summary>
        ''' ISO 0 and user 1.
        ''' </summary>
        ISO = 0
        UserSpecified = 1
    End Enum

    Friend Enum RelativeTimeEnum
        ''' <summary>
        ''' Closing 0 and opening 1.
        ''' </summary>
        RT_Closing = 0
        RT_Opening = 1
    End Enum

    Friend Enum RelaxationTypeEnum
        ''' <summary>
        ''' Automatic is 0, the default of a new variable.
        ''' </summary>
        Automatic = 0
    End Enum

    Friend Enum ReliefValveModelType
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        ReliefSpray = 0
    End Enum

    Friend Enum RelValLossEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        REL_VAL_LOSS_C_V = 0
    End Enum

    Friend Enum relValPressureEnum
        ''' <summary>
        ''' Feet 0 and psid 1.
        ''' </summary>
        REL_VAL_PRES_FEET = 0
        REL_VAL_PRES_PSID = 1
    End Enum

    Friend Enum RemoteJctEnum
        ''' <summary>
        ''' NotSet is 0, the unset value.
        ''' </summary>
        NotSet = 0
    End Enum

    Friend Enum RemoteJctInOutEnum
        ''' <summary>
        ''' Suction is 0, the default of a new variable.
        ''' </summary>
        Suction = 0
    End Enum

    Friend Enum ResultEnum
        ''' <summary>
        ''' NPSHR 0 and pump efficiency 1.
        ''' </summary>
        RESULT_NPSHR = 0
        RESULT_PUMPEFFICIENCY = 1
    End Enum

    Friend Enum ReverseFlowType
        ''' <summary>
        ''' Unknown is -1, so an unset variable reads as ReverseFlowNotAllowed.
        ''' </summary>
        ReverseFlowTypeUnknown = -1
        ReverseFlowNotAllowed = 0
    End Enum

    Friend Enum RoughnessTypeEnum
        ''' <summary>
        ''' Nine roughness types, 0 to 8.
        ''' </summary>
        Roughness_Colebrook = 0
        Roughness_DarcyF = 1
        Roughness_eps = 2
        Roughness_epsD = 3
        Roughness_HazWill = 4
        Roughness_Millimeters = 5
        roughnessAbsolute = 6
        roughnessPipeMaterialAbsolute = 7
        roughnessPipeMaterialTransAbsolute = 8
    End Enum

    Friend Enum runmodeEnumType
        ''' <summary>
        ''' normalop is 0, the unset value.
        ''' </summary>
        normalop = 0
    End Enum

    Friend Enum RV_DataType
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        DATA_TYPE_SIMPLE = 0
    End Enum

    Friend Enum RVPilotEnum
        ''' <summary>
        ''' Back pressure relief 0 and closed 1.
        ''' </summary>
        rvpilotBackPressureRelief = 0
        rvpilotClosed = 1
    End Enum

    Friend Enum ScenarioTypeEnum
        ''' <summary>
        ''' Three scenario types, 0 to 2.
        ''' </summary>
        ProgrammingMode = 0
        Run_ATmosphericDeterministic_PressureVariableFrequency = 1
        scenarioTypeMultiEvent = 2
    End Enum

    ' A pipe's TransientOutputType: 0 every section, 1 both ends, 2 the inlet, 3 the outlet, 4 none, 5 the user's sections
    Friend Enum SectionInputType
        AllSections = 0
        MaxandMinPipeSections = 5
        MaxandMinVferSection = 2
        MaxandMinXSection = 1
        MaxandSSXSection = 3
        NoSection = 4
    End Enum

    Friend Enum sepTypeEnum
        ''' <summary>
        ''' SepTypeComma and cComma share 1; none is 0.
        ''' </summary>
        SepTypeNone = 0
        SepTypeComma = 1
        cComma = 1
        septypeColon = 2
        sepTypeTab = 3
        septypeAny = 4
        General = 5
    End Enum

    Friend Enum ShowButtonsEnum
        ''' <summary>
        ''' Always 0 and when editing 1.
        ''' </summary>
        Always = 0
        WhenEditing = 1
    End Enum

    Friend Enum ShowInModelDataEnum
        ''' <summary>
        ''' HideFromUser is 0, so an unset variable hides.
        ''' </summary>
        HideFromUser = 0
    End Enum

    Friend Enum ShowOnWorkspaceEnum
        ''' <summary>
        ''' The single member is 5, and no member is 0.
        ''' </summary>
        Show = 5
    End Enum

    Friend Enum SimpleJunctionType
        ''' <summary>
        ''' 17 is the pump's junction number.
        ''' </summary>
        PumpType = 17
    End Enum

    Friend Enum SinglePhaseEnum
        ''' <summary>
        ''' phasenotSet is 0, the unset value.
        ''' </summary>
        phasenotSet = 0
    End Enum

    Friend Enum SizeMeshTypeEnum
        ''' <summary>
        ''' Mesh 0 and particle 1.
        ''' </summary>
        Mesh = 0
        Particle = 1
    End Enum

    Friend Enum slrSlurryTypeEnum
        ''' <summary>
        ''' NotSet 0 is the unset value.
        ''' </summary>
        slurrytypeNotSet = 0
        slurrytypeAdvanved = 1
        slurrytypeSimple = 2
    End Enum

    Friend Enum slurrycalcEnum
        ''' <summary>
        ''' Six calculation kinds, 0 to 5.
        ''' </summary>
        Calculated = 0
        LandHanratty = 1
        slurrycalcDetailed = 2
        slurrycalcMinimal = 3
        slurrycalcSimple = 4
        slurrycalcSimplified = 5
    End Enum

    Friend Enum SlurryDerateEnum
        ''' <summary>
        ''' NotSet is 0, the default of a new variable.
        ''' </summary>
        NotSet = 0
    End Enum

    Friend Enum SlurryDerateImpellerLinkEnum
        ''' <summary>
        ''' Linked 0 and user value 1.
        ''' </summary>
        Linked = 0
        UseUserValue = 1
    End Enum

    ' Slurry derate method codes as DerateMethodText reads them
    Friend Enum SlurryDerateMethodEnum
        SlurryDerateMethodNone = 0
        SlurryDerateMethodHI = 1
        ''' <summary>
        ''' Auto shares 1 with SlurryDerateMethodHI.
        ''' </summary>
        Auto = 1
        SlurryDerateMethodWarman = 2
        SlurryDerateMethodUser = 3
        SlurryDerateMethod4CMHI = 4
    End Enum

    Friend Enum SlurryDeratingEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        UseZandiCorrelation = 0
    End Enum

    Friend Enum SlurryEffDeratingEnum
        ''' <summary>
        ''' None is 0, the unset value.
        ''' </summary>
        None = 0
    End Enum

    Friend Enum SlurryFlowEnum
        ''' <summary>
        ''' NotSet is 0, the default of a new variable.
        ''' </summary>
        NotSet = 0
    End Enum

    Friend Enum SlurryImpellerLinkType
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        SeeConfig = 0
    End Enum

    Friend Enum slurrymodeEnum
        ''' <summary>
        ''' slurrymodeNone and slurryModeOFF share 0.
        ''' </summary>
        slurrymodeNone = 0
        slurryModeOFF = 0
        slurrymodeSettling = 1
        slurrymodeJalbelia = 2
        slurrymodeAlcoa = 3
        ''' <summary>
        ''' ModeHeterogeneous resolves to 1 and ModeHomogeneous to 2.
        ''' </summary>
        ModeHeterogeneous = slurrymodeSettling
        ModeHomogeneous = slurrymodeJalbelia
    End Enum

    Friend Enum slurrymodulesAccessEnum
        ''' <summary>
        ''' Settling is 1 here as in slurrymodeEnum, but 0 is Disable and Unavailable is 2.
        ''' </summary>
        slurrymodulesDisable = 0
        slurrymodulesSettling = 1
        slurrymodulesUnavailable = 2
    End Enum

    Friend Enum SlurryOutputEnum
        ''' <summary>
        ''' 0 to 87 in declared order, with no gaps and no shared values.
        ''' </summary>
        C_CA = 0
        C_CA95 = 1
        CvmHeterogeneousNeutralBuoyance = 2
        CvmLoop = 3
        d50 = 4
        d50_FullyStratified = 5
        d50_Heterogeneous = 6
        d50_PseudoHomogeneous = 7
        d85 = 8
        d_FullyStratified = 9
        Dens_Fluid_PseudoHomogeneous = 10
        Dens_Slurry = 11
        dHdp = 12
        dHdp_Avg = 13
        dHdp_m = 14
        Dia = 15
        Diam = 16
        dPdL_Total = 17
        dPf_Total = 18
        dPFL = 19
        dPsdL_FullyStrat = 20
        dPsdL_Heterogenous = 21
        dPsdL_PsuedoHomogenous = 22
        dPsdL_Sf = 23
        fm_f = 24
        fw = 25
        He = 26
        i_Fines = 27
        i_FullyStrat = 28
        i_Heterogenous = 29
        i_PsuedoHomogenous = 30
        iHeterogeneousNB = 31
        iLoop = 32
        im = 33
        im_f = 34
        ImSlurry = 35
        j_Fines = 36
        j_FullyStrat = 37
        j_Heterogenous = 38
        j_PsuedoHomogenous = 39
        jm = 40
        jmDimensionless = 41
        M_Settle_Concentration = 42
        MassFlowRate = 43
        Mdot_at_VelocityMin = 44
        Mdot_Carrier = 45
        Mdot_Concentrate = 46
        mu = 47
        Mu_Fluid_PseudoHomogeneous = 48
        mu_Liquid = 49
        NR = 50
        PctSolids = 51
        PctSolidsm = 52
        PipeAngle = 53
        PipeAngleBeta = 54
        Ql_at_VelocityMin = 55
        QrtClearLiq = 56
        QrtSlurry = 57
        QrtSlurryC = 58
        Qt_Limit = 59
        S_Settle_Concentration = 60
        S_Slurry = 61
        Settle_Concentration = 62
        SettleVel = 63
        SlurMassFlow = 64
        slurryoutName = 65
        slurryoutRe = 66
        Sm_Minus_Sf = 67
        Sm_Sf = 68
        T2_Factor_PseudoHomogeneous = 69
        Tau = 70
        Velocity = 71
        Velocity1MeterPerSecond = 72
        Velocity2MeterPerSecond = 73
        Velocity50 = 74
        VelocityLimit = 75
        VelocityMin_FullyStratified = 76
        VelocityMin_FullyStratifiedNeutralBuoyance = 77
        VelocityMin_Heterogeneous = 78
        VelocityMin_HeterogeneousNeutralBuoyance = 79
        VelocityMin_man = 80
        VelocitySpecific = 81
        Vsm50 = 82
        Vt50 = 83
        X_Fines = 84
        X_FullyStrat = 85
        X_Heterogenous = 86
        X_PsuedoHomogenous = 87
    End Enum

    ' The same numbers as ParticlePropertyEnum, which Solid's properties select on
    Friend Enum SolidPropEnum
        ''' <summary>
        ''' 3 to 6 have no member.
        ''' </summary>
        SolidDensity = 0
        SpecificHeat = 1
        SolidConductivity = 2
        SolidBulkMod = 7
    End Enum

    Friend Enum SolidPropertyEnums
        ''' <summary>
        ''' Bulk modulus is 0 here but 7 in SolidPropEnum and ParticlePropertyEnum.
        ''' </summary>
        SOLIDBULKMODULUS = 0
        SOLIDCP = 1
        SOLIDMPOWCURVEFIT = 2
        SOLIDTHERMALCONDUCTIVITY = 3
    End Enum

    Friend Enum SolidsModelEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        Solids_Model = 0
    End Enum

    Friend Enum solidsourceEnum
        ''' <summary>
        ''' 0 is solidsourceNone and solidsourceNoSolids, 1 Database and UserDefinedMass, 2 User and
        ''' CalculateMass.
        ''' </summary>
        solidsourceNone = 0
        solidsourceDatabase = 1
        solidsourceUser = 2
        solidsourceNoSolids = 0
        solidsourceUserDefinedMass = 1
        solidsourceCalculateMass = 2
    End Enum

    Friend Enum solidsPropertyEnum
        EmptyProp = 0
        ''' <summary>
        ''' New is a Visual Basic keyword, so the brackets let it serve as a member name; it shares
        ''' 0 with EmptyProp.
        ''' </summary>
        [New] = 0 ' a new solid: every property is loaded
        solidsPropertyBulkModulus = 1
        solidsPropertyD100 = 2
        solidsPropertyD50 = 3
        solidsPropertyD85 = 4
        SolidsPropertyDensity = 5
        solidsPropertyMExponent = 6
        solidsPropertyPSD = 7
        solidsPropertyVoVs = 8
    End Enum

    Friend Enum SolidTypeEnum
        ''' <summary>
        ''' Generic is 0, the default of a new variable.
        ''' </summary>
        Generic = 0
    End Enum

    Friend Enum SolStatusEnum
        ''' <summary>
        ''' No success 0 and too small 1.
        ''' </summary>
        SolStatusNoSuccess = 0
        SolStatusTooSmall = 1
    End Enum

    Friend Enum SolutionStageEnum
        ''' <summary>
        ''' SolutionComplete is 0, so an unset stage reads as complete.
        ''' </summary>
        SolutionComplete = 0
        SolutionError = 1
        SolverInitialized = 2
        SolverRunning = 3
        TransientComplete = 4
        TransientRunning = 5
    End Enum

    Friend Enum solverGSCValueTypeEnum
        ''' <summary>
        ''' Flow 0 and temperature 1.
        ''' </summary>
        solverGSCFlow = 0
        solverGSCTemp = 1
    End Enum

    Friend Enum SOLVErrEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        NoLimitVDepStyl = 0
    End Enum

    Friend Enum solverValueTypeEnum
        ''' <summary>
        ''' All 0, GSC 1 and XTS 2.
        ''' </summary>
        solverValueTypeAll = 0
        solverValueTypeGSC = 1
        solverValueTypeXTS = 2
    End Enum

    Friend Enum solveStatusEnum
        ''' <summary>
        ''' Three statuses, 0 to 2.
        ''' </summary>
        BlockageBehind = 0
        BlockageDownstream = 1
        SolvedAndUsedInTransientLeg = 2
    End Enum

    Friend Enum sonicspeedmethodEnum
        ''' <summary>
        ''' Standard is 0, the default of a new variable.
        ''' </summary>
        Sonicspeedmethodstandard = 0
    End Enum

    Friend Enum sortEnum
        ''' <summary>
        ''' Its one member, 0, is descending, so an unset sort variable already reads as descending.
        ''' </summary>
        sortDescending = 0
    End Enum

    Friend Enum sortsetEnum
        ''' <summary>
        ''' All 0, user 1 and tag registry 2.
        ''' </summary>
        sortsetAll = 0
        sortsetUser = 1
        sortsetTagRegistry = 2
    End Enum

    ' Special condition of a junction; SPECIAL_CLOSED and above are set
    Friend Enum SpecCondEnum
        ''' <summary>
        ''' UnSolved -1 lies below NONE. SPECIAL_INFINITE shares 2 with SPECIAL_OPEN, 6 has no
        ''' member, and SPECIAL_INFINITE_PIPE is 7.
        ''' </summary>
        SpecCond_UnSolved = -1
        SPECIAL_NONE = 0
        SPECIAL_CLOSED = 1
        SPECIAL_OPEN = 2
        SPECIAL_OPEN_NEVER_CONTROL = 3
        SPECIAL_IGNORE = 4
        SPECIAL_IGNORE_TRANSIENT = 5
        SPECIAL_INFINITE = 2
        SPECIAL_INFINITE_PIPE = 7
        SPECIAL_UNDOC1 = 8
    End Enum

    Friend Enum SpecConditionEnum
        SpecCondActive = 1 ' SPECIAL_CLOSED: the output rows show the closed symbol
        ''' <summary>
        ''' SpecCondActive and SpecCondForwardActive share 1; no member is 0.
        ''' </summary>
        SpecCondForwardActive = 1
        SpecCondReverseActive = 2
    End Enum

    Friend Enum SpecialConditionCodeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        scolStatusCode = 0
    End Enum

    Friend Enum specialConditionEnum
        ''' <summary>
        ''' None and specialConditionNone share 0.
        ''' </summary>
        None = 0
        cPipeSettlingNoDeterm = 1
        failed_closed = 2
        failed_open = 3
        NoCondition = 4
        Normal = 5
        OFF = 6
        OFF_PASSFLOW = 7
        specialConditionClosed = 8
        specialConditionFixedFlow = 9
        specialConditionOpen = 10
        JctTransBoundaryConditions = 11
        JctTransInteriorPipe = 12
        NodeEmptyPipeExists = 13
        specialConditionNone = 0
        ''' <summary>
        ''' This reuses 2, the number failed_closed holds.
        ''' </summary>
        CONTROLVALVE_ALWAYS_OPEN = 2 ' a control valve's special condition 2: off with flow through, held open
    End Enum

    Friend Enum SpecialConditionEnums
        ''' <summary>
        ''' SpecialCondition_InfinitePipe is 2, as SPECIAL_INFINITE is in SpecCondEnum.
        ''' </summary>
        SpecialCondition_None = 0
        SpecialCondition_Ignore = 1
        SpecialCondition_InfinitePipe = 2
        SpecialCondition_NA = 3
    End Enum

    Friend Enum specialJctCondEnum
        ''' <summary>
        ''' BackOff and IsClosed both resolve to 1, and NoFlowCondition to 2.
        ''' </summary>
        BackOff = SpecConditionEnum.SpecCondForwardActive ' no flow on the valve's forward row
        IsClosed = 1
        NoFlowCondition = SpecConditionEnum.SpecCondReverseActive
    End Enum

    Friend Enum SpecialOutputFlagsEnum
        ''' <summary>
        ''' RNA output 0 and zero max 1.
        ''' </summary>
        RNAOutput = 0
        ZeroMaxEnum = 1
    End Enum

    Friend Enum specifiedEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        ElevSpecIndividual = 0
    End Enum

    Friend Enum specwinUsageEnum
        ''' <summary>
        ''' Normal 0 is the unset usage, and six others follow as 1 to 6.
        ''' </summary>
        specwinUsageNormal = 0
        specwinUsageCustomJctEdit = 1
        specwinUsageCustomJctReview = 2
        specwinUsageDataReview = 3
        specwinUsageGlobalEdit = 4
        specwinUsageNormalNoJump = 5
        specwinUsageTransientDataReview = 6
    End Enum

    Friend Enum SSLderateeffEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        SSLDerateUsingTDH = 0
    End Enum

    Friend Enum SSLderateimplinkEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        SSLImpDiameterLinked = 0
    End Enum

    Friend Enum SSLderatemethodEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        SSLDeratingByImpeller = 0
    End Enum

    Friend Enum StagnationEnum
        ''' <summary>
        ''' NotSet is 0, the unset value.
        ''' </summary>
        NotSet = 0
    End Enum

    Friend Enum StagStaticTypeEnum
        ''' <summary>
        ''' Stagnation 0 and static 1.
        ''' </summary>
        StagnationType = 0
        StaticType = 1
    End Enum

    Friend Enum startpulsepakEnum
        ''' <summary>
        ''' Default 0, ask 1 and first 2.
        ''' </summary>
        startpulsepakDefault = 0
        startpulsepakAskIfBothFound = 1
        startpulsepakFirst = 2
    End Enum

    Friend Enum StartTransientEnum
        Time = 0
        ''' <summary>
        ''' Single is a Visual Basic keyword, so the brackets let it serve as a member name.
        ''' </summary>
        [Single] = 1
        DualCyclic = 2
        DualSequential = 3
    End Enum

    Friend Enum StateModelEnum
        ''' <summary>
        ''' Ten state models, 0 to 9, in alphabetical order.
        ''' </summary>
        StateModelChempak = 0
        StateModelIdealGas = 1
        StateModelPengRobinson = 2
        StateModelRedlichKwong = 3
        StateModelRefProp = 4
        StateModelSoaveRedlichKwong = 5
        StateModelSteamTables = 6
        StateModelTable = 7
        StateModelThreeParameter = 8
        StateModelZConstant = 9
    End Enum

    Friend Enum SubmergedPumpEnum
        ''' <summary>
        ''' No is 0, the unset value.
        ''' </summary>
        No = 0
    End Enum

    Friend Enum SubmergedPumpModels
        ''' <summary>
        ''' NotModeled is 0, the default of a new variable.
        ''' </summary>
        NotModeled = 0
    End Enum

    Friend Enum SubmergedPumpSurfaceTypeEnum
        ''' <summary>
        ''' Head 0, pressure 1 and surface conditions 2.
        ''' </summary>
        Head = 0
        Pressure = 1
        SurfaceConditions = 2
    End Enum

    Friend Enum TableInterpolationEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        TableNotDependent = 0
    End Enum

    Friend Enum TabSelEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        tabselFORCES = 0
    End Enum

    Friend Enum TabularEffEnum
        ''' <summary>
        ''' NotSet is 0, the unset value.
        ''' </summary>
        NotSet = 0
    End Enum

    Friend Enum tankCapType
        ''' <summary>
        ''' unspecified is 1, not 0, so an unset cap reads as Flat.
        ''' </summary>
        Flat = 0
        unspecified = 1
        semiElliptical = 2
        spherical = 3
        ASME_F_and_D = 4
        ASME_80_10_F_and_D = 5
        ASME_80_6_F_and_D = 6
    End Enum

    ' The first finite tank type: Tank.TankType 1 (open) and 2 (closed); 0 is the infinite reservoir
    Friend Enum tankFinTankTypeEnum
        ''' <summary>
        ''' The single member is 1, and no member is 0.
        ''' </summary>
        tankFinTankVertical = 1
    End Enum

    Friend Enum TankTypeEnum
        ' Type 0, the infinite reservoir, holds its liquid surface as a boundary condition (a
        ' lagoon, never drained); type 1, the open tank, has a height to overflow (Tank.TankType).
        boundarycondition = 0
        ''' <summary>
        ''' boundarycondition and Lagoon share 0.
        ''' </summary>
        Lagoon = 0
        Elevation = 1
        TANKTYPE_CYLINDER = 2
    End Enum

    Friend Enum TeeYType
        ''' <summary>
        ''' Three tee forms, 0 to 2.
        ''' </summary>
        YTY = 0
        AYABY = 1
        BYABY = 2
    End Enum

    Friend Enum TemperatureType
        ''' <summary>
        ''' The four scales run 1 to 4 with no 0, so an unset variable matches none.
        ''' </summary>
        Celsius = 1
        Fahrenheit = 2
        Kelvin = 3
        Rankine = 4
    End Enum

    Friend Enum textoptEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        textoptLegendUnits = 0
    End Enum

    Friend Enum textTypeEnum
        ''' <summary>
        ''' Identifier 0, name 1 and number 2.
        ''' </summary>
        textIsJctIdentifier = 0
        textIsJctShowName = 1
        textIsJctShowNumber = 2
    End Enum

    Friend Enum ThreadedSaveStatusChoicesEnum
        ''' <summary>
        ''' 1 and 2 with no 0, so an unset status matches neither.
        ''' </summary>
        RecoveryFileActive = 1
        FileSaveInProgress = 2
    End Enum

    Friend Enum TraceTypeEnum
        ''' <summary>
        ''' Flux is 0, the default of a new variable.
        ''' </summary>
        Flux = 0
    End Enum

    ' The pipe transient output parameters (PipeTransOutputParams) as SetUpOutputParamObjects numbers
    ' them; quantities it has no number for are numbered past them
    Friend Enum transFilePipeEnum
        ''' <summary>
        ''' The numbered quantities take 1 to 33 (except 23) and 53; the rest fill 101 to 124 with
        ''' no gap.
        ''' </summary>
        transFileLiquidStation = 26
        transFilePctLiquidFull = 25
        transFilePipeBeta = 101
        transFilePipeCumLength = 16
        transFilePipeDensity = 102
        transFilePipeDensityStag = 103
        transFilePipeDynamicViscosity = 104
        transFilePipeEGL = 3
        transFilePipeElevation = 15
        transFilePipeEnthalpy = 105
        transFilePipeEnthalpyStag = 106
        transFilePipeFFactor = 30
        transFilePipeGamma = 107
        transFilePipeHGL = 4
        transFilePipeIm = 29
        transFilePipeLiquidElevation = 24
        transFilePipeLiquidHeight = 108
        transFilePipeMachNumber = 109
        transFilePipeMassFlow = 5
        transFilePipeMassFlowDown = 7
        transFilePipeMassFlowDownIntegrated = 19
        transFilePipeMassFlowIntegrated = 17
        transFilePipeMassFlowUp = 6
        transFilePipeMassFlowUpIntegrated = 18
        transFilePipeMassFluidStation = 110
        transFilePipeName = 27
        transFilePipePm = 111
        transFilePipePressureStag = 1
        transFilePipePressureStatic = 2
        transFilePipeReynoldsNum = 31
        transFilePipeReynoldsNumDown = 33
        transFilePipeReynoldsNumUp = 32
        transFilePipeSonicVelocity = 112
        transFilePipeSpecHeat = 113
        transFilePipeTemperature = 114
        transFilePipeTemperatureInnerSurface = 115
        transFilePipeTemperatureOuterSurface = 116
        transFilePipeTemperatureSaturation = 117
        transFilePipeTemperatureSelectLoc = 118
        transFilePipeTemperatureStag = 119
        transFilePipeTemperatureSuperheat = 120
        transFilePipeVaporVolume = 14
        transFilePipeVaporVolumeBubble = 121
        transFilePipeVaporVolumePct = 53
        transFilePipeVelocity = 11
        transFilePipeVelocityDown = 13
        transFilePipeVelocityUp = 12
        transFilePipeVisc = 122
        transFilePipeVm = 123
        transFilePipeVmVsm = 28
        transFilePipeVolFlow = 8
        transFilePipeVolFlowDown = 10
        transFilePipeVolFlowDownIntegrated = 22
        transFilePipeVolFlowIntegrated = 20
        transFilePipeVolFlowUp = 9
        transFilePipeVolFlowUpIntegrated = 21
        transFilePipeWm = 124
    End Enum

    Friend Enum transGraphChartType
        ''' <summary>
        ''' Six chart types, 0 to 5.
        ''' </summary>
        transchartHeatExchanger = 0
        transchartJunction = 1
        transchartPipe = 2
        transchartPump = 3
        transchartSimpleReservoirNodes = 4
        transchartValve = 5
    End Enum

    Friend Enum transientCavitateEnum
        ''' <summary>
        ''' NoCavitation is 0, as in cavTypeEnum.
        ''' </summary>
        NoCavitation = 0
    End Enum

    Friend Enum transientCavitationModelEnum
        ''' <summary>
        ''' The single member is 2, and no member is 0.
        ''' </summary>
        Add_Void_Node = 2
    End Enum

    Friend Enum transientCavitationType
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        VaporPressure = 0
    End Enum

    Friend Enum TransientCriteriaEnum
        ''' <summary>
        ''' Absolute 0 and relative 1.
        ''' </summary>
        Absolute = 0
        Relative = 1
    End Enum

    Friend Enum TransientDataInputEnums
        ''' <summary>
        ''' Failure 0, startup 1 and coefficient 2.
        ''' </summary>
        TransientDataInput_Failure = 0
        TransientDataInput_Startup = 1
        TransientDataInput_TransientCoeff = 2
    End Enum

    ' Transient data modes (time data, then single and dual events); and the event order
    Friend Enum TransientEventEnum
        ''' <summary>
        ''' The modes (0 to 3) and the event order (0 and 1) share this type, so FIRST_EVENT equals
        ''' TIME_DATA and NEXT_EVENT equals SINGLE_TRANSIENT.
        ''' </summary>
        TIME_DATA = 0
        SINGLE_TRANSIENT = 1
        CYCLIC_TRANSIENT = 2
        SEQUENTIAL_TRANSIENT = 3
        FIRST_EVENT = 0
        NEXT_EVENT = 1
    End Enum

    Friend Enum TransientEventInitEnum
        ''' <summary>
        ''' StartTime is 3 here but 0 in transientEventInitiationEnum and StartTransientEnum, so
        ''' convert between them by name.
        ''' </summary>
        CyclicDualEvents = 0
        SequentialDualEvents = 1
        SingleEvent = 2
        StartTime = 3
    End Enum

    ' AbsoluteTime: 0 time, 1 a single event, 2 two events cycling, 3 two events in sequence
    Friend Enum transientEventInitiationEnum
        ''' <summary>
        ''' Declared out of order, the numbers match StartTransientEnum's Time, Single, DualCyclic
        ''' and DualSequential.
        ''' </summary>
        initiateDualCycling = 2
        initiateDualSequence = 3
        initiateOnCycle = 1
        initiateWithTime = 0
    End Enum

    Friend Enum TransientEventItemEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        transEventMultiCondition = 0
    End Enum

    Friend Enum TransientEventParamEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        ParameterFromExpression = 0
    End Enum

    Friend Enum TransientEventTypeEnums
        ''' <summary>
        ''' Off 0 and on 1.
        ''' </summary>
        TransientEventType_Off = 0
        TransientEventType_On = 1
    End Enum

    ' The values the Transient Friction panel's list gives (Simple -1, Brunone 1) and the model
    ' file's VariableResistance stores
    Friend Enum transientFrictionModelEnum
        ''' <summary>
        ''' FixedSteady 0, between Simple -1 and Brunone 1, is what an unset model holds.
        ''' </summary>
        FixedSteady = 0
        TV_Simple = -1
        TV_Brunone = 1
    End Enum

    Friend Enum TransientModelEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        chEXPERT = 0
    End Enum

    Friend Enum TransientOrSteadyStateEnum
        ''' <summary>
        ''' SteadyState is 0, the unset value.
        ''' </summary>
        SteadyState = 0
    End Enum

    ' Pipe output stations, as GetPipeSectionOutfileText numbers them
    Friend Enum TransientOutputEnum
        ''' <summary>
        ''' The same numbers as pipeTransOutFileEnum, member for member.
        ''' </summary>
        transientOutputAll = 0
        transientOutputEnds = 1
        transientOutputUpstream = 2
        transientOutputDownstream = 3
        transientOutputNone = 4
        transientOutputPresetLocation = 5
    End Enum

    ' The pipe flow a flow path takes its direction from: the volumetric flow (GetPipeOutputVars 3)
    Friend Enum TransientOutputType
        ''' <summary>
        ''' The single member is 3, and no member is 0.
        ''' </summary>
        LastSOAValue = 3
    End Enum

    ' A pipe's TransientOutputType: 0 every section, 1 both ends, 2 the inlet, 3 the outlet, 4 none, 5 the user's sections
    Friend Enum TransientOutputTypeEnum
        ''' <summary>
        ''' TransientOutputNone and No_output share 4.
        ''' </summary>
        TransientOutputNone = 4
        Interior_Nodes = 5
        Interior_Nodes_and_System_Outlet = 0
        No_output = 4
        System_Inlet = 2
        System_Inlet_and_Outlet = 1
        System_Outlet = 3
    End Enum

    ' Pipe_Mod.EventParameterType: 0 and -1 pipe events, 1 to 3 junction events
    Friend Enum transientParamTypeEnums
        ''' <summary>
        ''' Only the two pipe codes have members; the junction codes 1 to 3 have none.
        ''' </summary>
        eventtypePIPE_EVENT = 0
        eventtypePIPE_EVENT_TWO = -1
    End Enum

    ' Pump.TransientModel as the pump window stores it (Pump_Mod.GetPumpModelText): 0 none, 1 and 4
    ' speed vs. time, 2 trip and 5 startup with inertia on the pump curve, 3 trip, 6 startup and 7
    ' no transient on the four quadrant curve; PumpCalc's cases read a trip as event flag 1 in
    ' PowerLossWithInertia and PumpCheck, a startup as flag 1 in PowerTwoStage and CheckSimple.
    Friend Enum transientPumpModelEnum
        ''' <summary>
        ''' Members run 0 to 7 in declared order, one name for each stored model.
        ''' </summary>
        TransientModelPowerGrid = 0
        TransientModelTransCurve = 1
        TransientModelPowerLossWithInertia = 2
        TransientModelPumpCheckWithInertia = 3
        TransientModelPumpCheck = 4
        TransientModelPowerTwoStage = 5
        TransientModelCheckSimpleWithInertia = 6
        TransientModelCheckSimple = 7
    End Enum

    Friend Enum TransientRepeatEnum
        ''' <summary>
        ''' Off is 0, the default of a new variable.
        ''' </summary>
        Off = 0
    End Enum

    Friend Enum transientSpecConEnums
        ''' <summary>
        ''' Force main 0 and infinite pipe 1.
        ''' </summary>
        transientSpecConForceMain = 0
        transientSpecConInfinitePipe = 1
    End Enum

    Friend Enum transientspecialConditionEnum
        ''' <summary>
        ''' 0, 1 and 2 each carry two names (NormalTransient and
        ''' transientSpecialConditionInfinitePipe share 2), and 3 has one.
        ''' </summary>
        TransientSpecialConditionNone = 0
        IgnoreTransient = 1
        NormalTransient = 2
        TransientSpecialConditionIgnoreTransientData = 3
        transientSpecialConditionInfinitePipe = 2
        TransientSpecialIgnore = 1
        TransientSpecialNone = 0
    End Enum

    Friend Enum TransientSpecialEnum
        ''' <summary>
        ''' Default is a Visual Basic keyword, so the brackets let it serve as a member name.
        ''' </summary>
        [Default] = 0
        IgnoreTransients = 1
    End Enum

    Friend Enum TransientTypeEnum
        ''' <summary>
        ''' TransientTypeNormal, TransientTypeSingleEvent and FixedXChange all hold 1, and Startup
        ''' shares 2 with TransientTypeDualEventCyclic.
        ''' </summary>
        TransientTypeNormal = 1
        TransientTypeSingleEvent = 1
        TransientTypeDualEventCyclic = 2
        FixedXChange = 1 ' the pump window's transient types (Pump_Form's currentTransientType): speed vs. time 1,
        HCL = 4
        InertialStart = 5
        InertialTrip = 6
        Shutdown = 3 ' a startup's start data 3,
        Startup = 2 ' and a trip's restart curve 2
    End Enum

    ' Junction parameters of the transient output file, numbered as the junction transient graph table (JctTransGraphOutputParams) that the graphs pass them from (the in/out pairs 65 to 78 run mass flow, volumetric flow, static and stagnation pressure, HGL, EGL, velocity)
    Friend Enum transJctOutEnum
        ''' <summary>
        ''' transJctOutPStaticIn and transJctOutPStagOut repeat the All numbers 69 and 72.
        ''' </summary>
        transJctOutAllDPTotal = 62
        transJctOutAllDPFriction = 63
        transJctOutAllDH = 64
        transJctOutAllMdotIn = 65
        transJctOutAllMdotOut = 66
        transJctOutAllVolFlowIn = 67
        transJctOutAllVolFlowOut = 68
        transJctOutAllPStaticIn = 69
        transJctOutAllPStaticOut = 70
        transJctOutAllPStagIn = 71
        transJctOutAllPStagOut = 72
        transJctOutAllHGLIn = 73
        transJctOutAllHGLOut = 74
        transJctOutAllEGLIn = 75
        transJctOutAllEGLOut = 76
        transJctOutAllVelocityIn = 77
        transJctOutAllVelocityOut = 78
        transJctOutWeirUpLiquidHeight = 36
        transJctOutWeirDownLiquidHeight = 37
        transJctOutReliefValveOutMassFlow = 28
        transJctOutReliefValveOutVolFlow = 29
        transJctOutWeirMassFlow = 32
        transJctOutWeirVolFlow = 33
        transJctOutLiqAccumVolume = 50
        transJctOutTurbineSpeed = 51
        transJctOutTurbineGateOpenPct = 52
        transJctOutTankSurfElev = 58
        transJctOutPumpSpeed = 5
        transJctOutPumpDPTotal = 59
        transJctOutPumpDH = 61
        transJctOutValveCv = 24
        transJctOutControlValveCv = 25
        transJctOutCheckValveCv = 26
        transJctOutReliefValveCv = 27
        transJctOutValveK = 44
        transJctOutControlValveK = 45
        transJctOutCheckValveK = 46
        transJctOutReliefValveK = 47
        transJctOutValvePctOpen = 48
        transJctOutControlValvePctOpen = 49
        transJctOutTankLiquidHeight = 57
        transJctOutTankInMassFlow = 53
        transJctOutTankInVolFlow = 54
        transJctOutReliefValveOutMassFlowIntegrated = 30
        transJctOutReliefValveOutVolFlowIntegrated = 31
        transJctOutWeirMassFlowIntegrated = 34
        transJctOutWeirVolFlowIntegrated = 35
        transJctOutTankInMassFlowIntegrated = 55
        transJctOutTankInVolFlowIntegrated = 56
        transJctOutValveKv_Metric = 40
        transJctOutControlValveKv_Metric = 41
        transJctOutCheckValveKv_Metric = 42
        transJctOutReliefValveKv_Metric = 43
        transJctOutWeirUpGradeline = 38
        transJctOutWeirDownGradeline = 39
        transJctOutMassFlowIn = 59
        transJctOutPStaticIn = 69
        transJctOutPStagOut = 72
        transJctOutEGLOut = 78
        transJctOutPumpDPFriction = 60
        transjctoutJctpress = 201
        transjctoutJctsum = 202
        transjctoutPumpBEP = 94
        'the level a tank's and a surge tank's records hold, where GetRangeJunctionWHValues reads it
        transFileTankLiquidHeight = transJctOutTankLiquidHeight
        ''' <summary>
        ''' transFileTankLiquidHeight resolves to 57 and this member to 14, taken from a member
        ''' declared further down.
        ''' </summary>
        transFileSurgeLiquidHeight = transJctOutSurgeTankLiquidHeight
        transJctOutAirValveGasVolumeTotal = 19
        transJctOutPumpTorqueMotor = 80
        transJctOutPumpTorqueHydraulic = 81
        transJctOutPumpPower = 79
        transJctOutPumpRPMSpeed = 101
        ''' <summary>
        ''' 2 to 23 hold the gas accumulator, spray, surge tank, air valve and branch outputs, with
        ''' pump speed at 5.
        ''' </summary>
        transJctOutGasAccumInMassFlow = 2
        transJctOutGasAccumInVolFlow = 3
        transJctOutSurgeTankLiquidHeight = 14
        transJctOutSurgeTankSurfElev = 15
        transJctOutGasAccumPressure = 4
        transJctOutAirValveGasMassTotal = 18
        transJctOutGasAccumLiqHeight = 95
        transJctOutPump4QAngle = 93
        transJctOutSprayOutVolFlow = 7
        transJctOutSurgeTankInVolFlow = 11
        transJctOutAirValveInVolFlow = 17
        transJctOutBranchOutVolFlow = 21
        transJctOutSprayOutMassFlowIntegrated = 8
        transJctOutSurgeTankInMassFlowIntegrated = 12
        transJctOutBranchOutMassFlowIntegrated = 22
        transJctOutSprayOutVolFlowIntegrated = 9
        transJctOutSurgeTankInVolFlowIntegrated = 13
        transJctOutBranchOutVolFlowIntegrated = 23
        transJctOutGasAccumLiqVol = 96
        transJctOutGasAccumPctGasVolToTotalTank = 97
        transJctOutGasAccumPctGasVolToMaxVol = 98
        transJctOutGasAccumPctGasVolToMinVol = 99
        transJctOutSprayOutMassFlow = 6
        transJctOutSurgeTankInMassFlow = 10
        transJctOutAirValveInMassFlow = 16
        transJctOutBranchOutMassFlow = 20
    End Enum

    Friend Enum TransObjTypeEnum
        ''' <summary>
        ''' The numbers follow the alphabetical list except that FluidJctInfo and Tank trade places
        ''' (17 and 2).
        ''' </summary>
        TransObjTypeAddLossCostReport = 0
        TransObjTypeChempakIR = 1
        TransObjTypeFluidJctInfo = 17
        TransObjTypeFluidPipeInfo = 3
        TransObjTypeGoal = 4
        TransObjTypeHex = 5
        TransObjTypeJct = 6
        TransObjTypeJctCostReport = 7
        TransObjTypeOptCV = 8
        TransObjTypeOptGenJct = 9
        TransObjTypeOptPipe = 10
        TransObjTypeOptPump = 11
        TransObjTypePipe = 12
        TransObjTypePipeCostReport = 13
        TransObjTypePipeHT = 14
        TransObjTypePump = 15
        TransObjTypeSlurry = 16
        TransObjTypeTank = 2
        TransObjTypeValve = 18
        TransObjTypeVariable = 19
    End Enum

    Friend Enum transWHOutputTypeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        transWHGridOutput = 0
    End Enum

    Friend Enum TripleStateEnum
        ''' <summary>
        ''' None is 0, the unset value.
        ''' </summary>
        None = 0
    End Enum

    Friend Enum tristateTvpEnum
        ''' <summary>
        ''' tvpNotSet is 0, the default of a new variable.
        ''' </summary>
        tvpNotSet = 0
    End Enum

    Friend Enum TrueFalseEnum
        ''' <summary>
        ''' The only member, named for true, is 0, the value an unset variable holds.
        ''' </summary>
        aftTrue = 0
    End Enum

    Friend Enum TVSimpleTypeEnum
        ''' <summary>
        ''' Four solution methods, 0 to 3.
        ''' </summary>
        Haaland_Newton = 0
        ModifiedSwamee_Fast_Method = 1
        Haaland_Fast_Method = 2
        Swamee_Fast_Method = 3
    End Enum

    Friend Enum UnitsOfMeasureCodeEnum
        ''' <summary>
        ''' si is 0, the default of a new variable.
        ''' </summary>
        si = 0
    End Enum

    Friend Enum UnitsTypeEnum
        ''' <summary>
        ''' E_SI and UnitUsed share 0.
        ''' </summary>
        E_SI = 0
        ENUM_FLOW_VOL = 1
        ENUM_FLOW_VOL_VAR = 2
        ENUM_LENGTH = 3
        unitMapScaleFactor = 4
        UnitsLength = 5
        unitsTemper = 6
        unitsTypeTIME_s = 7
        UnitUsed = 0
    End Enum

    Friend Enum UsageType
        ''' <summary>
        ''' Three usages, 0 to 2.
        ''' </summary>
        EDIT_FLUID = 0
        EDIT_FLUID_NO_PIPES = 1
        EDIT_PIPE_FLOW_PARAMS = 2
    End Enum

    Friend Enum ValveExitEnum
        ''' <summary>
        ''' openAtmos is 0, the unset value.
        ''' </summary>
        openAtmos = 0
    End Enum

    Friend Enum ValveModelTypesEnum
        ''' <summary>
        ''' Closed 0 and open 1.
        ''' </summary>
        vlvmodelClosed = 0
        vlvmodelOpen = 1
    End Enum

    Friend Enum valveSourceEnum
        ''' <summary>
        ''' Four valve sources, 0 to 3.
        ''' </summary>
        valveSourceDarby3K = 0
        valveSourceEquivLength = 1
        valveSourceHandbook = 2
        valveSourceUser = 3
    End Enum

    Friend Enum ValveStateEnum
        ''' <summary>
        ''' Closed 0 is the unset valve state.
        ''' </summary>
        Closed = 0
        VALVESTATECONTROL = 1
    End Enum

    Friend Enum ValveTypeEnum
        'the flow control valve, as DP_FCV_or_PumpFlow reads it (ControlValve.ValveType 2)
        flowbalancefcv = 2
        ''' <summary>
        ''' HCVValve 101 and ValveTypeSustainOutlet 102 lie outside 0 to 3.
        ''' </summary>
        HCVValve = 101
        ValveTypeFlowControl = 2
        ValveTypePressureDrop = 3
        ValveTypeSustainInlet = 1
        ValveTypeSustainOutlet = 102
        'the type whose control value SetJctLossData keeps in JctConstant: the PDCV (ControlValve.ValveType 3),
        'its set drop, which RJct turns into its loss (SolveMods, CONTROLVALVE_ONOFF); the PRV, PSV and FCV
        '(set points in PrSet / PressureControlSolver) keep their full open loss there
        ValveTypePressure = 3
        'the pressure sustaining valve (ControlValve.ValveType 1): with valvePRCV and valveFCV the third type
        'the transient sends to ControlValveCalc (ValveTypes.Outlet), as valvePDCV is the fourth
        valveHCV = 1
        valvePRCV = 0
        valveFCV = 2
        valvePDCV = 3
        ''' <summary>
        ''' Several numberings overlap on 0 to 3, so 3 is at once valvePDCV, ValveTypePressure,
        ''' ValveTypePressureDrop and ValveIntermediateOrifice.
        ''' </summary>
        ValveSimplePair = 0
        ValveInflowOnly = 1
        ValveOutflowOnly = 2
        ValveIntermediateOrifice = 3
    End Enum

    Friend Enum VariabalePropertyTypeEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        enumVariableSolids = 0
    End Enum

    Friend Enum VariablePropEnum
        ''' <summary>
        ''' None 0 and pipes 1.
        ''' </summary>
        vpNONE = 0
        vpPIPES = 1
    End Enum

    Friend Enum VariablePropertiesTypeEnum
        ''' <summary>
        ''' None 0, band 1, fluid 2 and mixture 3.
        ''' </summary>
        variablePropertiesNone = 0
        variablePropertiesBand = 1
        variablePropertiesFluid = 2
        variablePropertiesMixture = 3
    End Enum

    Friend Enum VariancePropertiesEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        VARIABLE_PROPERTIES_ON = 0
    End Enum

    Friend Enum VariationType
        ''' <summary>
        ''' Constant 0, polynomial 1 and tabular 2.
        ''' </summary>
        Constant = 0
        Polynomial = 1
        Tabular = 2
    End Enum

    Friend Enum VariationTypeEnum
        ''' <summary>
        ''' None 0, ratio 1 and size 2, as in ImpellerSizeRatioEnum.
        ''' </summary>
        VARIABLEIMPELLERVAR_NONE = 0
        VARIABLEIMPELLERVAR_RATIO = 1
        VARIABLEIMPELLERVAR_SIZE = 2
    End Enum

    Friend Enum VarPropertiesEnum
        ''' <summary>
        ''' NoVariable is 0, the unset value.
        ''' </summary>
        NoVariable = 0
    End Enum

    Friend Enum VaryThicknessEnum
        ''' <summary>
        ''' None 0 and all 1.
        ''' </summary>
        VaryThickness_None = 0
        VaryThickness_All = 1
    End Enum

    ' The viscosity model list's values (Load_ViscModel_Text: Newtonian 0, Duffy 1, BH 2, Power
    ' Law 3, Bingham 4, Herschel-Bulkley 8, 6), which the Viscosity Model panel selects on
    Friend Enum ViscConstTypeEnum
        ''' <summary>
        ''' 7 has no member, so Herschel-Bulkley (8) is not one past HomogeneousMixture (6).
        ''' </summary>
        ViscConstWater = 0
        ViscConstDuffyStock = 1
        ViscConstBlackHawkStock = 2
        ViscConstPowerLaw = 3
        ViscConstBingham = 4
        ViscConstOther = 5
        ViscConstHomogeneousMixture = 6
        ViscConstHerschelBulkLey = 8
    End Enum

    'Viscosity models as ViscosityModel stores them (GetViscText and the model lists of Pipe_Mod)
    Friend Enum viscModelConsts
        ''' <summary>
        ''' The model numbers share this type with the constant positions 1 to 3, so
        ''' viscDuffyDryness (1) equals viscDuffy and viscPowerLaw_n (2) equals viscBH in any
        ''' compare.
        ''' </summary>
        viscNewtonian = 0
        viscPowerLaw = 3
        viscBingham = 4
        viscWilsonAddieClift = 5
        viscNonNewtonianSlurryModel = 6
        viscHerschelBulkley = 8
        viscSRC2Layer = 9
        viscFourComponentModel = 10
        viscAusilio1998 = 11
        viscDiaoDurand = 12
        viscMOsheninKashani = 13
        viscThomasChienKlinzingVanden = 14
        viscWASPMethod = 15
        ''' <summary>
        ''' viscMissing is -1, so an unset model (0) reads as Newtonian, not missing.
        ''' </summary>
        viscMissing = -1
        ' the windows' other names for the stored model numbers
        viscConstant = 0
        viscNSLaboratory = 0
        viscDuffy = 1
        viscNSLDuffy = 1
        viscDuffyPower = 1
        viscBH = 2
        viscBlackhurst = 2
        viscNSLBHFixed = 2
        viscBrechtHellerPower = 2
        viscNSL_rheological = 3
        viscBinghamPlastic = 4
        ''' <summary>
        ''' viscNSL_PowerLaw is 4, the number of viscBingham, not viscPowerLaw's 3.
        ''' </summary>
        viscNSL_PowerLaw = 4
        viscNSL_Wilson = 5
        viscIMPCustomLoss = 6
        usersets = 6
        viscBHPart1 = 25
        viscNSL_HerschelBulkley = 8
        ' models the windows name that no model list offers (no fields of their own)
        viscParsons = 18
        ''' <summary>
        ''' 18 to 24 lie outside the model numbers above.
        ''' </summary>
        viscNSL_Schmidt = 19
        viscToms = 20
        viscNSL_Broomley = 21
        viscNSL_Casson = 22
        viscNSL_Friedman = 23
        viscNSL_Papanastasiou = 24
        ' positions of a model's constants in ViscosityModel.ViscosityConstant
        viscDuffyDryness = 1
        ''' <summary>
        ''' These positions reuse 1 to 3, the numbers of the Duffy, BH and power-law models.
        ''' </summary>
        viscDuffyCorrectionFactor = 2
        viscBlackDryness = 1
        viscPowerLaw_K = 1
        viscPowerLaw_n = 2
        viscBingham_K = 1
        viscBingham_n = 2
        viscHerschelBulkley_K = 1
        viscHerschelBulkley_N = 2
        viscHerschelBulkley_HB = 3
    End Enum

    ' Raw rheological data of the non-Newtonian constants: tube flow (8V/D) or shear rheometer (du/dy).
    Friend Enum NSLRawDataTypeEnum
        ''' <summary>
        ''' Tube flow 0 and viscosity data 1.
        ''' </summary>
        tubeFlowData = 0
        viscosityData = 1
    End Enum

    Friend Enum ViscosityCorrectionType
        ''' <summary>
        ''' NoViscosityCorrection is 0, the default of a new variable.
        ''' </summary>
        NoViscosityCorrection = 0
    End Enum

    ' A pump's viscosity correction kind: 0 none (SolveMod and the window's check box read 0 as no
    ' correction), so the user-defined settling slurry kind is another
    Friend Enum ViscosityCorrectionTypes
        ''' <summary>
        ''' The single member is 2; 1 has no member.
        ''' </summary>
        User_Defined_SSL_Viscosity = 2
    End Enum

    Friend Enum ViscosityCorrelationType
        ''' <summary>
        ''' Duffy is 1, as viscModelConsts.viscDuffy is, but BrechtHeller is 0 here and 2
        ''' (viscBrechtHellerPower) there.
        ''' </summary>
        BrechtHeller = 0
        Duffy = 1
    End Enum

    Friend Enum ViscosityModelEnum
        ''' <summary>
        ''' constant is 1 here, while viscModelConsts gives viscConstant 0.
        ''' </summary>
        BinghamReferenceDirect = 0
        constant = 1
    End Enum

    Friend Enum viscosityspecEnum
        ''' <summary>
        ''' The only member is 0, the default of a new variable.
        ''' </summary>
        viscspecSwamee = 0
    End Enum

    Friend Enum visualReportModeEnum
        ''' <summary>
        ''' Annotate is 1 in both this and workspaceModeEnum, but Pan is 3 here and 5 there.
        ''' </summary>
        visualreportModeNone = 0
        visualreportModeAnnotate = 1
        visualreportModeGroupDrag = 2
        visualreportModePan = 3
    End Enum

    Friend Enum VMVariablePropertiesEnum
        ComputeProperties = 0
        SolveConstantProperties = 1
    End Enum

    Friend Enum WaveSpeedEnum
        ''' <summary>
        ''' UserSpecified is 0, the unset value.
        ''' </summary>
        UserSpecified = 0
    End Enum

    Friend Enum WeirEquationEnum
        ''' <summary>
        ''' Francis 0 and Kindsvater-Carter 1.
        ''' </summary>
        Francis = 0
        KindsvaterCarter = 1
    End Enum

    Friend Enum WeirTypeEnum
        ''' <summary>
        ''' RectangularSharp 0 is the unset type; V-notch is 1 and Cipolletti 2.
        ''' </summary>
        Cipolletti = 2
        RectangularSharp = 0
        VNotchSharp = 1
    End Enum

    Friend Enum WorkspaceComponentEnum
        ''' <summary>
        ''' 1 and 2 with no 0, the same as LayerObjectTypeEnum's Jct and Pipe.
        ''' </summary>
        wkspComponentJct = 1
        wkspComponentPipe = 2
    End Enum

    ''' <summary>
    ''' None 0 is also workspaceModeSelectObjects, so the idle mode is what an unset mode variable
    ''' holds.
    ''' </summary>
    Friend Enum workspaceModeEnum
        workspaceModeNone = 0
        workspaceModeAnnotate = 1
        workspaceModeDrawMultipleJunctions = 2
        workspaceModeDrawMultiplePipe = 3
        workspaceModeDrawSinglePipe = 4
        workspaceModePan = 5
        workspaceModePrepaste = 6
        workspaceModeRenumberWizard = 7
        workspaceModeScreenCap = 8
        ' The idle mode, in which a double-click opens an object's window (vw_ObjectDoubleClicked)
        workspaceModeSelectObjects = workspaceModeNone
    End Enum

    Friend Enum wsTBBtnStateEnum
        ''' <summary>
        ''' None is 0, the default of a new variable.
        ''' </summary>
        None = 0
    End Enum

    ' 0 is No; Pump.ControlIfExceeded takes 1 above and 2 below (Pump.FillJctTypePopUp)
    Friend Enum yesnoEnum
        ''' <summary>
        ''' Declared out of order; No 0 is the unset value.
        ''' </summary>
        AboveCurve = 1
        BelowCurve = 2
        No = 0
    End Enum

End Module
