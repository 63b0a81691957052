' Declares the shared enums and structures that the ComponentData module uses for user
' preferences, toolbox defaults, output grid layout, object kinds and parameter-level edits read
' from a spreadsheet. None of it has behavior: the enums give names to integer codes, and the
' structures group fields that other code fills and reads. Several enums give the same number to
' different names, so a stored code only has meaning alongside its context, such as an object kind
' paired with a parameter ID. Option Strict Off lets code in this file convert between Integer and
' these enums, or narrow numeric types, without explicit casts.
Option Strict Off
Option Explicit On

#Region "Imports"

Imports ImpulseFluidProperty.FluidPropertyTypes
Imports DevExpress.XtraEditors
Imports VB = Microsoft.VisualBasic
Imports System.Math


#End Region

Partial Module ComponentData


    ''' <summary>
    ''' The values are fixed explicitly at 0, 1 and 2, so a stored integer maps back to the same
    ''' choice even if the members are reordered.
    ''' </summary>
    Public Enum CheckpointDiagFreq
        Always = 0
        OnError = 1
        Never = 2
    End Enum

    ''' <summary>
    ''' Dim on a structure member makes it Public, so callers set these fields directly. A fresh
    ''' instance has AutoShowGraphGuide False and every Color field equal to Color.Empty until
    ''' something assigns it.
    ''' </summary>
    Public Structure GuideSettingsStruct

        Dim AutoShowGraphGuide As Boolean
        Dim DirectionBubbleBackColor As System.Drawing.Color
        Dim DirectionBubbleTextColor As System.Drawing.Color
        Dim DirectionBubbleArrowColor As System.Drawing.Color
        Dim GuideFirstLevelTileBackColor As System.Drawing.Color
        Dim GuideSecondLevelTileBackColor As System.Drawing.Color
        Dim GuideThridLevelTileBackColor As System.Drawing.Color

    End Structure

    ''' <summary>
    ''' As a value type, assigning this structure copies the ScenarioColors reference, not its
    ''' elements, so two copies share and change one color array.
    ''' </summary>
    Public Structure ModelDataPref
        Dim MDDisplayType As MDDisplayTypeEnum
        ''' <summary>
        ''' Kept beside ScenarioColors as its count, but the structure does not tie the two
        ''' together: the array field is Nothing until code dimensions it, so check both before
        ''' indexing.
        ''' </summary>
        Dim NumScenarioColors As Integer
        Dim ScenarioColors() As System.Drawing.Color
        Dim DataChangeType As Integer
        Dim DataChangeColor As System.Drawing.Color
        Dim HeaderColor As System.Drawing.Color
        Dim FixedColColor As System.Drawing.Color
        Dim ShowGridsBW As Boolean
        Dim PipeElevStyle As Integer
        Dim ShowJctRawData As Integer
        Dim ShowDesignAlerts As Integer
        Dim ShowForceSets As Integer   'Off in Election Box
        Dim IncludeBillOfMaterials As Integer   'Off in Election Box
        Dim ShowJctConnectors As Boolean

    End Structure

    ''' <summary>
    ''' Members take 0 and 1 implicitly.
    ''' </summary>
    Friend Enum MDDisplayTypeEnum
        mddisplaytypeCurrentOnly
        mddisplaytypeAncentors
    End Enum

    ''' <summary>
    ''' Holds three count and array pairs: NumDefaultFolders with DefaultFolders,
    ''' NumDatabaseLocations with DatabaseLocations, and NumBackupLocations with BackupLocations.
    ''' Each array starts as Nothing and each String field starts as Nothing rather than an empty
    ''' string, so readers must handle both before use. Copying the structure shares the arrays.
    ''' </summary>
    Public Structure GeneralPrefDef


        Dim ShowStartUpWindow As Boolean
        Dim ShowNewVersionWelcomeAtStartup As Integer
        Dim ShowVisualReportWindow As Boolean
        Dim ShowOrthoTips As Boolean
        Dim ShowASFluidAccuracy As Boolean
        Dim ShowForceSetSummaryMessage As Boolean
        Dim ConfirmClearOutput As Integer
        Dim SaveLastScenario As Integer
        Dim PromptWhenOpening As Integer
        Dim HighlightRequired As Boolean
        Dim HighlightColor As Color
        Dim MaxDataPointsInTables As Integer
        Dim NumFlashes As Integer
        Dim EnterToCloseForm As Boolean
        Dim DefaultFolder As String
        Dim NumDefaultFolders As Integer
        Dim DefaultFolders() As String
        Dim NumDatabaseLocations As Integer
        Dim DatabaseLocations() As String
        Dim NumBackupLocations As Integer
        Dim BackupLocations() As String
        ''' <summary>
        ''' AutoSave is an Integer and RecoveryFileEnabled a Boolean, so the two timer settings are
        ''' tested differently even though both pair with a minutes field.
        ''' </summary>
        Dim AutoSave As Integer
        Dim AutoSaveMinutes As Integer
        Dim NumBackups As Integer
        Dim RecoveryFileEnabled As Boolean
        Dim RecoveryFileMinutes As Integer
        Dim FilesInUnicode As Boolean
        Dim WaterhammerAssistantEachRun As Integer
        Dim ExtrapolateData As Integer
        Dim AlwaysSaveTransientJctData As Boolean
        Dim CavitationPressureType As GlobalDeclarations.StagStaticTypeEnum
        Dim ShowSectioningDetails As Integer
        Dim ShowActivateModulesStartup As Boolean
        Dim GraphAnimationFilePreference As String
        Dim NFPAAccessMode As GlobalDeclarations.NFPAmodeEnum
        Dim NFPAHWValue As Single
        Dim NFPAPipeMaterial As String
        Dim NFPAAmbientPressure As Single
        Dim NFPAAmbientPressureUnits As String
        Dim LockAfterRun As Boolean
        Dim ScenCompareShowAllObjs As Boolean
        Dim ScenCompareShowAllParams As Boolean
        Dim ScenCompareColorDifferences As Boolean
    End Structure


    ''' <summary>
    ''' Holds three parallel sets of icon, rotation and color, under the User, AFT and Revert
    ''' prefixes, plus two positions. A new instance has every Integer at 0 and every Color at
    ''' Color.Empty.
    ''' </summary>
    Public Structure ToolboxInfo
        Dim Position As Integer
        Dim UserDefaultIcon As Integer
        Dim UserDefaultRotation As Integer
        Dim AFTPosition As Integer
        Dim AFTDefaultIcon As Integer
        Dim AFTDefaultRotation As Integer
        Dim ShowShortcutButton As Boolean
        Dim ShowShortcutLabel As Boolean
        Dim AFTDefaultColor As Color
        Dim UserDefaultColor As Color
        Dim RevertDefaultIcon As Integer
        Dim RevertDefaultRotation As Integer
        Dim RevertDefaultColor As Color
    End Structure

    ''' <summary>
    ''' Members without a value count up from the one before, so paramGroupPipe is 0 and
    ''' paramGroupJctSpecial is 22.
    ''' </summary>
    Friend Enum OutputParamGroupEnum
        paramGroupPipe = 0
        paramGroupPipeTransient
        paramGroupPipeHT
        paramGroupSlurry
        paramGroupSlurryTransient
        paramGroupPipeSizing
        paramGroupJct
        paramGroupJctTransient
        paramGroupPmpSmry
        paramGroupPmpTransient
        paramGroupHexSmry
        paramGroupHexTransient
        paramGroupValveSmry
        paramGroupValveTransient
        paramGroupTankSmry
        paramGroupTankTransient
        paramGroupPipeDR
        paramGroupJctDR
        paramGroupPmpDR
        paramGroupVlvDR
        paramGroupForces
        paramGroupPipeSpecial
        paramGroupJctSpecial
        ''' <summary>
        ''' An alias of paramGroupPipeHT with the value 2. A member following it with no value would
        ''' therefore take 3, not 23.
        ''' </summary>
        paramGroupHT = paramGroupPipeHT
        ''' <summary>
        ''' Set explicitly to 23 and 24 because of the alias above, so the run continues directly
        ''' after paramGroupJctSpecial (22).
        ''' </summary>
        OutParmGroupCostValue = 23
        OutParmGroupFracLiquid = 24

    End Enum

    ''' <summary>
    ''' Describes one displayed output parameter: which ParamID, the units text it shows in, and the
    ''' grid columns it fills.
    ''' </summary>
    Friend Structure OutputDisplayStruct
        Dim ParamID As Integer
        Dim OutputDisplayUnits As String
        Dim GridColumn As Integer
        Dim TransMaxMinGridCol As Integer
    End Structure

    Friend Enum JctIconStyleEnum
        jcticonstyleClassic
        jcticonstyleTransparent
    End Enum


    Friend Enum pfacutofftypeEnum
        pfacutofftypeUser
        pfacutofftypePDPump
    End Enum

    ''' <summary>
    ''' transteeNone is 0 and the rest count up by one, so transteePrintDebug is 6.
    ''' </summary>
    Friend Enum TransTeeOptEnum
        transteeNone = 0
        transteeFlowAvg
        transteeKFactorAvg
        transteeKeepPatern
        transteeKeepSteady
        transteeLimitK
        transteePrintDebug
    End Enum

    ''' <summary>
    ''' Line (0) and Orthogonal (-1) equal CInt(False) and CInt(True) in Visual Basic, so a Boolean
    ''' converted to Integer lands on one of these two modes.
    ''' </summary>
    Friend Enum PipeDrawModeEnum
        Line = 0
        Orthogonal = -1
        Isometric = 1
    End Enum

    Friend Enum kcorrectTypeEnum
        kcorrectPipeFriction = 0
        kcorrectATKF = 1
        kcorrectNone_DEAD = 2
    End Enum

    ''' <summary>
    ''' Holds two numbering schemes in one enum: report and window kinds first, then junction kinds
    ''' that take their numbers from junction type counts. The schemes overlap. For example,
    ''' objtypeValve and objtypeEnergy are both 8, and ObjTypeTank and objtypePipe are both 2. The
    ''' caller must know which scheme a value comes from.
    ''' </summary>
    Friend Enum objtypesEnum


        ''' <summary>
        ''' objtypeBoth is 0 and the following members count up to 8 at objtypeEnergy; the next
        ''' explicit value jumps to 11.
        ''' </summary>
        objtypeBoth = 0
        objtypeJct
        objtypePipe
        objtypeGroup
        objtypeAnnotation
        objtypeAddLoss
        objtypeRawData
        objtypeFlange_DEAD
        objtypeEnergy
        objtypePipeInternal = 11
        objtypePipeOptOutput = 12
        objtypePipeJctAnnotation = 13
        objtypeSummaryTables = 20
        objtypePumpSummary = 21
        objtypeHexSummary = 22
        objtypeValveSummary = 23
        objtypeCostReport = 24
        objtypePipeHTOutput = 30
        objtypeTankSummary = 26
        objtypeSlurryOutput = 27
        objtypeDatabase = 30
        objtypePipeTransient = 31
        objtypeJctTransient = 32
        objtypePumpTransient = 33
        objtypeHexTransient = 34
        objtypeValveTransient = 35
        objtypeTankTransient = 36
        objtypePipeRangeSet = 37
        objtypeSlurryTransient = 38
        objtypeForceSet = 39
        objtypeProfileGraph = 40
        ''' <summary>
        ''' Counts up from objtypeProfileGraph (40), so this is 41 and each following member adds
        ''' one, ending at 58 with objtypeCostReportJcts.
        ''' </summary>
        objTypePumpSystemCurveGraph
        objtypeGSCVariable
        objtypeGSCGoal
        objtypeSlurrySystemCurveGraph
        objtypePipeTransientMaxMin
        objtypeForceGraph
        objtypePFAGraph
        objtypeXTSTransientGraph
        objtypeTransientPipeGraph
        objtypeTransientJctGraph
        objtypeSizingPipeDesignReq
        objtypeSizingJctDesignReq
        objtypeSizingPumpDesignReq
        objtypeSizingControlValveDesignReq
        objtypeSizingDatabaseSources
        objtypeSizingSizingTable
        objtypeCostReportPipes
        objtypeCostReportJcts

        ''' <summary>
        ''' Equals objtypeCostReportJcts (58). Adding a member to the run above raises the values
        ''' after it but leaves this value at 58.
        ''' </summary>
        objtypeLast = 58
        'Junction kinds of the other programs' data, and the projection report; the pump, valve and tank
        'kinds here are the junction type numbers whose counts (NumberOfComponentTypes) they read. The
        'valve kinds are this program's valves of the valve summary (8 valve, 9 control valve, 10 check
        'valve, 21 relief valve, 27 three-way valve), as the output counts them
        objtypePump = 17
        ''' <summary>
        ''' Same value as objtypePump, so the two names are interchangeable in comparisons.
        ''' </summary>
        objtypeJctPump = 17
        objtypeVariPump = 62
        objtypeValve = 8
        objtypeCheckValve = 10
        objtypeFlowCntl = 9
        objtypePressReducing = 27
        objtypePreRelief = 21
        objtypeReliefValve = 21
        objtypeHeatExchanger = 69
        objtypeSurgeTank = 70
        ''' <summary>
        ''' Shares 2 with objtypePipe.
        ''' </summary>
        ObjTypeTank = 2
        objtypeTank_Pressurized = 72
        ''' <summary>
        ''' Shares 27 with objtypePressReducing and objtypeSlurryOutput.
        ''' </summary>
        ObjTypeFCV = 27
        ''' <summary>
        ''' These four names reuse the valve numbers 8, 9, 10 and 21 from above, so each compares
        ''' equal to the matching valve kind.
        ''' </summary>
        objtypeCV_Spear_Manual = 8
        objtypeCV_Spear_Auto = 9
        objtypeCV_Needle = 10
        objtypeCV_ControlPack = 21
        objtypeProjectionReport = 78
        objtypeJctGE = 79
        objtypeJctWQ = 80
        objtypeJctControlValve = 81
        objtypeSizingBranch = 82
        objtypeBranchParams = 83
        ''' <summary>
        ''' An alias, so it follows objtypeSlurryTransient (38) if that value changes.
        ''' </summary>
        objtypeSlurryTransientOut = objtypeSlurryTransient


    End Enum

    ''' <summary>
    ''' Thousands takes 3 implicitly from Hundreds (2). The values are not contiguous, so they
    ''' cannot serve as array indexes.
    ''' </summary>
    Friend Enum unitstyleEnum
        unitstyleWholeUnits = 0
        unitstyleHundreds = 2
        unitstyleThousands
        unitstyleMillions = 6
        unitstyleBillions = 9
        unitstyleTrillions = 12

    End Enum

 

    ''' <summary>
    ''' Members take 0, 1 and 2 implicitly.
    ''' </summary>
    Friend Enum PFAPulseSourceEnum
        PFAPulseSourcePDPump
        PFAPulseSourceOther
        PFAtodevice

    End Enum

    ''' <summary>
    ''' Pairs a delta kind and its units text with the upstream and downstream junction numbers the
    ''' delta is taken between.
    ''' </summary>
    Public Structure JctDeltaType
        Dim DeltaType As Integer
        Dim JctDeltaUnits As String
        Dim UpJct As Integer
        Dim DownJct As Integer
    End Structure

    ''' <summary>
    ''' Each measured Single carries its units as a separate string, ID with IDUnits and Roughness
    ''' with RoughnessUnits, so a value is read only together with its units text.
    ''' </summary>
    Public Structure CustomMaterialInfo
        Dim Material As String
        Dim Size As String
        Dim Type As String
        Dim ID As Single
        Dim IDUnits As String
        Dim RoughnessType As Integer
        Dim Roughness As Single
        Dim RoughnessUnits As String
        Dim SourceDBIndex As Integer
    End Structure

    ''' <summary>
    ''' Name and Icon of one custom component, with SourceDBIndex holding the same kind of source
    ''' index as CustomMaterialInfo.
    ''' </summary>
    Public Structure CustomComponentList
        Dim Name As String
        Dim Icon As Integer
        Dim SourceDBIndex As Integer
    End Structure

    ''' <summary>
    ''' Pipe parameters and common junction parameters share the numbers 1 through 9. For example,
    ''' prmPipeDesignFctAddLoss and prmJctCommElevIn are both 1. A value only identifies a parameter
    ''' when the object kind is known.
    ''' </summary>
    Public Enum ChangeParamsEnum
        prmPipeDesignFctAddLoss = 1
        prmPipeDesignFctHT = 2
        prmPipeDesignFct = 3
        prmPipeSpecialCond = 4
        prmPipeOptLevel = 5
        prmPipeScaleFactor = 6
        prmPipeName = 7
        prmPipeInitialGuessFlowrate = 8
        ''' <summary>
        ''' Pipe numbers skip 9, 14 and 21 through 29.
        ''' </summary>
        prmPipeLength = 10
        prmPipeNominalSizeSet = 11
        prmPipeNominalSizeInc = 12
        prmPipeNominalTypeSet = 13
        prmPipeID = 15
        prmPipeDuctHeight = 16
        prmPipeDuctWidth = 17
        prmPipeFlowArea = 18
        prmPipeWetPerim = 19
        prmPipeSpecifiedLoss = 20
        prmPipeRoughnessValue = 30
        prmPipeHeatFlux = 31
        prmPipeHeatRate = 32
        prmPipeAmbTemp = 33
        prmPipeAmbVelocity = 34
        prmPipeSoilTemp = 35
        prmPipeBuriedDepth = 36
        prmPipeWallThickness = 37
        prmPipeModElasticity = 38
        prmPipePoissonRatio = 39
        prmPipeUserWavespeed = 40
        prmPipeUserExtConvectionCoeff = 41
        prmPipeUserIntConvectionCoeff = 42
        prmPipeAnnularOD = 43
        prmPipeAnnularID = 44
        prmPipeMaterial = 45
        ''' <summary>
        ''' Common junction parameters reuse the pipe numbers and skip 6.
        ''' </summary>
        prmJctCommElevIn = 1
        prmJctCommElevOut = 2
        prmJctCommDesignFct = 3
        prmJctCommSpecialCond = 4
        prmJctCommOptLevel = 5
        prmJctCommName = 7
        prmJctCommInitialGuessPressure = 8
        prmJctCommInitialGuessTemperature = 9
        ''' <summary>
        ''' Each junction kind has its own block of numbers (100s for branch, 200s for tank, 1700s
        ''' for pump, 2800s for weir), so numbers do not collide between two junction kinds.
        ''' </summary>
        prmJctAirValveType = 2500
        prmJctAirValveOrificeCdAInflow = 2501
        prmJctAirValveOrificeCdAOutflow = 2502
        prmJctAirValveOrificeCdAIntermediate = 2503
        prmJctAirValveGasPressure = 2504
        prmJctAirValveGasTemperature = 2505
        prmJctAirValveInitialGasMass = 2506
        prmJctAirValveCrackPressure = 2507
        prmJctAirValveTrigger = 2508
        prmJctAChangeLossValue = 500
        prmJctAChangeCdA = 501
        prmJctBranchImposedFlow = 100
        prmJctBranchImposedTemp = 101
        prmJctCheckVlvLossValue = 1000
        prmJctCheckVlvFBArea = 1001
        prmJctCheckVlvEstVelDecelerationInterval = 1002
        prmJctCheckVlvFBSwingDistanceToCG = 1003
        prmJctCheckVlvCustomVelForwardCloseVelocity = 1004
        prmJctCheckVlvFBSwingInertia = 1005
        prmJctCheckVlvFBTransMaxLength = 1006
        prmJctCheckVlvEstVelMinVelocityToOpen = 1007
        prmJctCheckVlvCustomVelPressureToOpen = 1008
        prmJctCheckVlvFBSpringConst = 1009
        prmJctCheckVlvFBTransSpringForce = 1010
        prmJctCheckVlvFBSwingSpringTorque = 1011
        prmJctCheckVlvFBWeight = 1012
        prmJctCheckVlvXt = 1013
        prmJctCheckVlvCdA = 1014
        prmJctCtrlValveSetting = 900
        prmJctCtrlValveFullOpenLoss = 901
        prmJctCtrlValveXt = 902
        prmJctElbowLossValue = 600
        prmJctElbowCdA = 601
        prmJctFlowKnownFlowSet = 300
        prmJctFlowKnownFlowTemp = 301
        prmJctGasAccInitialGas = 2200
        prmJctGasAccPolyConst = 2201
        prmJctGasAccTankVolume = 2202
        prmJctGasAccTankHeight = 2203
        prmJctGasAccTankLength = 2204
        prmJctGasAccTankDiameter = 2205
        prmJctGasAccTankMaxGasVolume = 2206
        prmJctGasAccTankMinGasVolume = 2207
        prmJctGasAccTankPrechargePress = 2208
        prmJctGasAccTankPrechargeVol = 2209
        prmJctGasAccTankPrechargeTemp = 2210
        prmJctGenCompLossValue = 2000
        prmJctGenCompCdA = 2001
        prmJctHEXLossValue = 1500
        prmJctHEXHeatRate = 1501
        prmJctHEXControlTemp = 1502
        prmJctHEXSecFlow = 1503
        prmJctHEXSecTemp = 1504
        prmJctHEXSecSpecHeat = 1505
        prmJctHEXOverallHTCoef = 1506
        prmJctHEXHTArea = 1507
        prmJctHEXDesignFctHT = 1508
        prmJctLiquidAccInitialVolume = 2300
        prmJctLiquidAccElasticity = 2301
        prmJctOrificeLossValue = 1200
        prmJctOrificeBackPres = 1201
        prmJctOrificeBackTemp = 1202
        prmJctOrificeAreaOrDiameter = 1203
        prmJctOrificeCdA = 1204
        prmJctPresKnownPressureSet = 400
        prmJctPresKnownTemp = 401
        prmJctPresKnownCdA = 402
        prmJctPumpSpeed = 1700
        prmJctPumpFlow = 1701
        prmJctPumpControlPoint = 1702
        prmJctPumpSpeedRPM = 1703
        prmJctPumpChkVlvVelToClose = 1704
        prmJctPumpChkVlvDeltaHeadReopen = 1705
        prmJctPumpSubmergedSuctionPress = 1706
        prmJctPumpImpellerRatioPct = 1707
        prmJctPumpPDNumHeads = 1708
        prmJctPumpPDOperatingSpeed = 1709
        prmJctPumpNominalEff = 1710
        prmJctPumpSurfacePressureHGL = 1711
        prmJctPumpLiquidDepth = 1712
        prmJctPumpSuctionTeperature = 1713
        prmJctPumpPolyConst = 1714
        prmJctReliefVlvLossValue = 2100
        prmJctReliefVlvSetPres = 2101
        prmJctReliefVlvBackPres = 2102
        prmJctReliefVlvXt = 2103
        prmJctReliefVlvCdA = 2104
        prmJctReliefVlvBlowdownPres = 2105
        prmJctReliefVlvOverPres = 2106
        prmJctReliefVlvRemoteHighPres = 2107
        prmJctReliefVlvRemoteLowPres = 2108
        prmJctReliefVlvExitTemp = 2109
        prmJctScreenLossValue = 1400
        prmJctScreenCdA = 1401
        prmJctSprayLossValue = 1600
        prmJctSprayFlowArea = 1601
        prmJctSprayNumHoles = 1602
        prmJctSprayExitPres = 1603
        prmJctSprayExitTemp = 1604
        prmJctSprayCdA = 1605
        prmJctSprayGeometry = 1606
        prmJctSprayExitType = 1607
        prmJctSprayLossType = 1608
        prmJctSurgeTankSurfacePres = 2400
        prmJctSurgeTankContArea = 2401
        prmJctTankSurfPres = 200
        prmJctTankTemp = 201
        prmJctTankLiqSurfElev = 202
        prmJctTankLiqSurfType = 203
        prmJctTankBottomElev = 204
        prmJctTankArea = 205
        prmJctThreeWayValveOpenPercentage = 2700
        prmJctVlvLossValue = 800
        prmJctVlvRestrictArea = 801
        prmJctVlvOpenPercentage = 802
        prmJctVlvBackPres = 803
        prmJctVlvBackTemp = 804
        prmJctVlvXt = 805
        prmJctVlvCdA = 806
        prmJctVenturiLossValue = 1300
        prmJctVenturiCdA = 1301
        prmJctVenturiFlowArea = 1302
        prmJctWeirType = 2800
        prmJctWeirSurfacePres = 2801
        prmJctWeirNotchWidth = 2802
        prmJctWeirChannelWidth = 2803
        prmJctWeirUpstreamBottomElev = 2804
        prmJctWeirUpstreamWeirHeight = 2805
        prmJctWeirUpstreamArea = 2806
        prmJctWeirDownstreamBottomElev = 2807
        prmJctWeirDownstreamWeirHeight = 2808
        prmJctWeirDownstreamArea = 2809
    End Enum

    ''' <summary>
    ''' Spreadsheet difference structure
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure ExcelChangeLine
        ''' <summary>
        ''' Private inside the module, so only code in ComponentData can create or read these lines.
        ''' </summary>
        Dim ObjType As ComponentData.objtypesEnum
        Dim ObjID As Integer
        ''' <summary>
        ''' Read only together with ObjType, because ChangeParamsEnum values repeat between pipes
        ''' and junctions.
        ''' </summary>
        Dim PrameterID As ComponentData.ChangeParamsEnum
        Dim ChangeCode As ComponentData.ChangeCodeEnum
        ''' <summary>
        ''' NewSingleParam, NewIntParam and NewStringParam are three typed slots for the new value,
        ''' and ChangeValueAsString holds it as text. The field that applies depends on the
        ''' parameter being changed.
        ''' </summary>
        Dim NewSingleParam As Single
        Dim NewIntParam As Integer
        Dim NewStringParam As String
        Dim ScenarioPath As String
        Dim ScenarioIndex As Integer
        Dim ChangeValueAsString As String
        Dim ErrorFlag As ComponentData.ChangeObjErrorEnum
        Dim ExcelErrorString As String
        ''' <summary>
        ''' The spreadsheet row the change was read from, kept next to ErrorFlag and
        ''' ExcelErrorString.
        ''' </summary>
        Dim RowNum As Integer
    End Structure
End Module
