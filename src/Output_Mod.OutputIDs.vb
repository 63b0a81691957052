Option Strict Off
Option Explicit On

' The numbers of the output parameters of each table. They index PipeOutputParams,
' JctOutputParams and the summary tables and are their IDs; SetUpOutputParamObjects gives each
' number its texts and units, and the tables are 1 to the table's NumOutputs. Only the sizes
' the output style reads are Friend; the rest are the module's own.
Partial Module Output_Mod

    'Pipe steady state outputs, numbered as GetPipeOutputVars and GetPipeInputVars read them
    Private Const PipeVdot As Integer = 3, PipeMdot As Integer = 4, PipeV As Integer = 7, PipePstatIN As Integer = 8
    Private Const PipePstatOUT As Integer = 9, PipePstatAVG As Integer = 10, PipePstagIN As Integer = 11, PipePstagOUT As Integer = 12
    Private Const PipePstagAVG As Integer = 13, PipePstatMAX As Integer = 14, PipePstatMIN As Integer = 15, PipePdyn As Integer = 16
    Private Const PipePstatTOT As Integer = 17, PipePstatFTOT As Integer = 18, PipePstatKTOT As Integer = 19, PipePGRAV As Integer = 21
    Private Const PipePstagTOT As Integer = 22, PipePstagDXTOT As Integer = 23, PipePstatFWALLDX As Integer = 24, PipePstatGRAVDX As Integer = 25
    Private Const PipeHDX As Integer = 26, PipeHGLIN As Integer = 27, PipeHGLOUT As Integer = 28, PipeEGLIN As Integer = 29
    Private Const PipeEGLOUT As Integer = 30, PipeDH As Integer = 31, PipeTstagIN As Integer = 35, PipeTstagOUT As Integer = 36
    Private Const PipeTstagAVG As Integer = 37, PipeRhoAVG As Integer = 51, PipeRho As Integer = 52, PipeVisc As Integer = 61
    Private Const PipePVAP_IN As Integer = 62, PipePVAP_OUT As Integer = 63, PipePvapMIN As Integer = 68, PipeqHeatRate As Integer = 69
    Private Const PipeqHeatFlux As Integer = 70, PipeTWALLin As Integer = 71, PipeTwallOut As Integer = 72, PipeTwallAVG As Integer = 73
    Private Const PipeFWall As Integer = 74, PipeEnergyIn As Integer = 78, PipeEnergyOut As Integer = 79, PipeHTcINT As Integer = 80
    Private Const PipeHTcEXT As Integer = 168, PipeHTcTotal As Integer = 81, PipeFRic As Integer = 86, PipeRe As Integer = 89
    Private Const PipeMach As Integer = 90, PipeKfric_LID As Integer = 99, PipeKfitt As Integer = 100, PipeKtot As Integer = 101
    Private Const PipeL As Integer = 102, PipeA As Integer = 104, PipeRoughness As Integer = 105, PipeTAMB As Integer = 107
    Private Const PipeHTModel As Integer = 108, PipeFTypeName As Integer = 109, PipeJNumsCONNECTED As Integer = 110, PipeMaterial As Integer = 111
    Private Const PipeNoms As Integer = 112, PipeSch As Integer = 113, PipeName As Integer = 114, PipeStatus As Integer = 115
    Private Const PipeHSS As Integer = 116, PipeHDYN As Integer = 127, PipeTimeResi As Integer = 128, PipeLeq As Integer = 129
    Private Const PipeEIN As Integer = 130, PipeEOUT As Integer = 131, PipeDsgnFac As Integer = 132, PipeDsgnFacFl As Integer = 133
    Private Const PipeDsgnFacHT As Integer = 134, PipeSVOL As Integer = 137, PipeQAcc As Integer = 138, PipeMAcc As Integer = 139
    Private Const PipeEGL As Integer = 140, PipeHGL As Integer = 141, PipePstatTOTFRIC As Integer = 142, PipeSMSTAT As Integer = 143
    Private Const PipeSLVSTAT As Integer = 144, PipeSCSPCL As Integer = 145, PipeScalePct As Integer = 153, PipeFVol As Integer = 154
    Private Const PipeFMass As Integer = 174, PipeC As Integer = 156, PipePAMBin As Integer = 157, PipePAMBout As Integer = 158
    Private Const PipeSMAXP As Integer = 160, PipeSMINP As Integer = 161, PipeTcomm As Integer = 162, PipeChw As Integer = 163
    Private Const PipePVapMarginMin As Integer = 164, PipeOuterTempIn As Integer = 165, PipeOuterTempOut As Integer = 166, PipeOuterTempAvg As Integer = 167
    Private Const PipeNomsORIG As Integer = 169, PipeSchOrig As Integer = 170, PipeCostOrig As Integer = 171, PipeTotalR As Integer = 172
    Private Const PipeRecrit As Integer = 173, PipeLamNewtCorrectionStrength As Integer = 175, PipeLamNewtCorrectionState As Integer = 176, PipeP1 As Integer = 191
    Private Const PipeP2 As Integer = 192, PipeP3 As Integer = 193, PipeP4 As Integer = 194
    Private Const PipeNumOutputs As Integer = 196 'the transient output file's pipe record reads 1 to 196

    'Junction steady state outputs, numbered as GetJctOutputVars and GetJctInputVars read them
    Private Const JctPstatIN As Integer = 1, JctPstatOut As Integer = 2, JctPstagIN As Integer = 3, JctPstagOUT As Integer = 4
    Private Const JctPstatTot As Integer = 5, JctPstagTotNoPVap As Integer = 6, JctHGLIn As Integer = 7, JctHGLOut As Integer = 8
    Private Const JctEGLIN As Integer = 9, JctEGLOut As Integer = 10, JctDH As Integer = 11, JctPvap As Integer = 12
    Private Const JctPvapMIN As Integer = 13, JctPstatTotWithPVap As Integer = 14, JctQnet As Integer = 27, JctVnet As Integer = 28
    Private Const JctQthru As Integer = 29, JctVthru As Integer = 30, JctHeatTransfer As Integer = 35, JctEIN As Integer = 36
    Private Const JctJType As Integer = 37, JctK As Integer = 38, JctPIPE_NUMS_CONNECTED As Integer = 39, JctName As Integer = 40
    Private Const JctStatus As Integer = 41, JctElevOut As Integer = 51, JctPstatFric As Integer = 52, JctPstatGRAV As Integer = 53
    Private Const JctVapFrac As Integer = 50, JctDsgnFac As Integer = 54, JctMNetAcc As Integer = 55, JctQNetAcc As Integer = 56
    Private Const JctMThruAcc As Integer = 57, JctQThruAcc As Integer = 58, JctSMSTAT As Integer = 59, JctSLVSTAT As Integer = 60
    Private Const JctSCSPCL As Integer = 61, JctSSTAT As Integer = 62, JctSTYPE As Integer = 63, JctPAMBin As Integer = 64
    Private Const JctPAMBout As Integer = 65, JctLEQ_K As Integer = 66, JctLamNewtCorrectionStrength As Integer = 67, JctLamNewtCorrectionState As Integer = 68
    Private Const JctSoundPowerLevel As Integer = 69
    Private Const JctNumOutputs As Integer = 69 'the transient output file's junction record reads 1 to 69

    'Pump summary; the reciprocating pump report reads the acceleration head as 47
    Private Const PumpSumVR As Integer = 1, PumpSumMR As Integer = 2, PumpSumDP As Integer = 3, PumpSumH As Integer = 4
    Private Const PumpSumEFFOverall As Integer = 5, PumpSumSpeed As Integer = 6, PumpSumPOverall As Integer = 7, PumpSumBEP As Integer = 8
    Private Const PumpSumPercentBEP As Integer = 9, PumpSumNPSHA As Integer = 10, PumpSumNPSHR As Integer = 11, PumpSumCH As Integer = 12
    Private Const PumpSumCQ As Integer = 13, PumpSumCE As Integer = 14, PumpSumNAME As Integer = 15, PumpSumKPump As Integer = 16
    Private Const PumpSumVRACC As Integer = 17, PumpSumMRACC As Integer = 18, PumpSumPOverallAcc As Integer = 19, PumpSumPIDEAL As Integer = 20
    Private Const PumpSumPSHAFT As Integer = 21, PumpSumPMOT As Integer = 22, PumpSumNum_Pumps As Integer = 23, PumpSumImpellerInfo As Integer = 24
    Private Const PumpSumModel As Integer = 25, PumpSumPSTIN As Integer = 26, PumpSumPSTOUT As Integer = 27, PumpSumPTOTIN As Integer = 28
    Private Const PumpSumPTOTOUT As Integer = 29, PumpSum4QDRP As Integer = 30, PumpSumHAC As Integer = 47, PumpSumVRAORmin As Integer = 48
    Private Const PumpSumVRAORmax As Integer = 49, PumpSumVRPORmin As Integer = 50, PumpSumVRPORmax As Integer = 51, PumpSumRho As Integer = 52
    Private Const PumpSumRPM As Integer = 53, PumpSumCorrectedSpeedRPM As Integer = 54, PumpSumCorrectedFlow As Integer = 55
    Private Const PumpSumNumOutputs As Integer = 55

    'Valve summary
    Private Const ValveSumTYPE As Integer = 1, ValveSumVR As Integer = 2, ValveSumMR As Integer = 3, ValveSumDPSTAGFRIC As Integer = 4
    Private Const ValveSumDHFRIC As Integer = 5, ValveSumPSTATIN As Integer = 6, ValveSumPSTATOUT As Integer = 7, ValveSumCV As Integer = 8
    ' The state and name are 11 and 12, as GetValveSumTextOnlyVars reads them
    Private Const ValveSumKV As Integer = 9, ValveSumK As Integer = 10, ValveSumPCTOPEN As Integer = 18, ValveSumAREAOPEN As Integer = 19
    Private Const ValveSumSTATUS As Integer = 11, ValveSumNAME As Integer = 12, ValveSumVRACC As Integer = 15, ValveSumMRACC As Integer = 16
    Private Const ValveSumNumOutputs As Integer = 26 'the transient output file's valve record reads 1 to 26

    'Tank summary: 3 to 10 are set up by number
    Private Const TankSumNAME As Integer = 1, TankSumTANKPIPETYPE As Integer = 2, TankSumMRACC As Integer = 11
    Private Const TankSumNumOutputs As Integer = 16 'the transient output file's tank record reads 1 to 16

    'Cost report: 10 to 17 and 20 to 23 are set up by number
    Private Const CostReportTYPE As Integer = 1, CostReportNAME As Integer = 2
    Private Const CostReportNumOutputs As Integer = 23

    'The tables set up by number run to their highest number
    Private Const PipeTransNumOutputs As Integer = 53, JctNumTransGraphOutputs As Integer = 102, ForceSumNumOutputs As Integer = 16
    Private Const PipeNumSpecialParams As Integer = 5, JctNumSpecialParams As Integer = 3

    'Slurry outputs of a pipe, 1 to 88 (the slurry change texts and the transient output file
    'number them so)
    Private Enum SlurryCON
        SPIPE = 1
        SCVOL
        SCMASS
        SRHSLURRY
        SRHSOL
        SRHFLUID
        SIWFLUID
        SIMSLURRY
        SIJSLURRY
        SVISSLURRY
        SVISFLUID
        SV50
        SVT
        SVSM
        SM
        SD50
        SD85
        SDI
        SDHF
        SDHM
        SDP
        SVM
        SMMSLR
        SMMSOL
        SMMFLUID
        SVSLR
        SVRSOL
        SVRFLUID
        SHW
        SANGLE
        SREYN
        SDELIVSOL
        SFFRICSLR
        SFFRICFLUID
        SREMG = 36
        SIMINUSIW
        SVMSM
        SSPENGCON
        SVIMMIN
        SIMMIN
        SVRIMMIN
        SMMIMMIN
        SVSTD
        SJMSTD
        SVRSTD
        SMMSTD
        SVS
        SVMS
        S4CMXF
        S4CMXP
        S4CMXH
        S4CMXS
        SGI1
        SGI2
        SGI3
        SGI4
        SGJ1
        SGJ2
        SGJ3
        SGJ4
        SGP1
        SGP2
        SGP3
        SGP4
        SVSMH
        SVSMS
        SV50H
        SV50S
        SDIP
        SDIH
        SDIS
        SDIS0
        SWD_CVPCVPP
        SWD_CVPCVPPAT95S
        SWD_CVHOM
        SWD_CVHET
        SWD_RHOHM
        SWD_VISCHM
        SWD_FFRICHM
        SWD_IHM
        SWD_IHET
        SWD_D95
        SWD_YS
        SWD_HE
    End Enum
    Private Const NumSlurryVars As Integer = 88

    'The same sizes under the names the output style and the lists use
    Friend Const NUMPIPEPARAMS As Integer = PipeNumOutputs, NUMJCTPARAMS As Integer = JctNumOutputs, NUMPIPETRANSPARAMS As Integer = PipeTransNumOutputs
    Friend Const NUMPUMPSUMPARAMS As Integer = PumpSumNumOutputs, NUMVALVESUMPARAMS As Integer = ValveSumNumOutputs, NUMTANKSUMPARAMS As Integer = TankSumNumOutputs
    Friend Const NUMSLURRYPARAMS As Integer = NumSlurryVars, NUMFORCESUMPARAMS As Integer = ForceSumNumOutputs
    Private Const NumOfPipeParams As Integer = PipeNumOutputs, NumOfJctParams As Integer = JctNumOutputs
    Private Const NSOPid_Pipe As Integer = PipeNumOutputs, NSOPid_FJunc As Integer = JctNumOutputs, NSOPSum_Pump As Integer = PumpSumNumOutputs
    Private Const NSOPSum_Valve As Integer = ValveSumNumOutputs, NSOPSum_Tank As Integer = TankSumNumOutputs

    'Junction type an output parameter belongs to (OutputParameter.JctType): the junction type
    'numbers of the model files, 0 for every junction; a negative type leaves that type out
    Private Const CompTypeJunction As Integer = 0, CompTypeBranch As Integer = 1, CompTypeTank As Integer = 2, CompTypeValve As Integer = 8
    Private Const CompTypeControlValve As Integer = 9, CompTypeCheckValve As Integer = 10, CompTypeSpray As Integer = 16, CompTypePump As Integer = 17
    Private Const CompTypeReliefValve As Integer = 21, CompTypeGasAccum As Integer = 22, CompTypeLiqAccum As Integer = 23, CompTypeSurgeTank As Integer = 24
    Private Const CompTypeAirValve As Integer = 25, CompTypeWeir As Integer = 28, CompTypeTurbine As Integer = 29

    'DisplayStatus of an output parameter: -1 not available, 0 available, 1 shown, 2 shown and
    'frozen. Sort marks the integrated transient values, which the graphs offer (they skip only
    '-1) but the tables do not (they skip every negative status).
    Private Const ParamNotAvailable As Integer = 0, ParamDisplay As Integer = 1, ParamFrozen As Integer = 2
    Private Const DisplayStatusSort As Integer = -2

    'Tags of the Output window's pipe and junction tabs. The steady tables are 0 (all junctions)
    'or the junction type; the junction constraint tabs are TabJunctionConstraints and below,
    'their grid being -(Tag + ProtectedOutputTab).
    Private Const TabPipeInternal As Integer = -1, TabPipeComposition As Integer = -2, TabPipeConstraints As Integer = -3
    Private Const TabPipeOptionalOutput As Integer = -4, TabPipeDBSource As Integer = -5, TabPipeHeatTransfer As Integer = -6
    Private Const TabPipeTransient As Integer = -7, TabPipeResultantForce As Integer = -8, TabPipeMaxMin As Integer = -10
    Private Const TabJunctionLoss As Integer = -1, TabJunctionComposition As Integer = -2, TabJctDBSource As Integer = -3
    Private Const TabJunctionTransient As Integer = -4, TabJunctionConstraints As Integer = -100, ProtectedOutputTab As Integer = 100
    'The window number SetGeneralToTab, SetPipeGridToTab and SetJctGridToTab take for the Output window
    Private Const TabModelData As Integer = 3

    'Name of a numbered time format (OutputData.TimeFormatIndex 1 to 3); "" for any other number
    Private Function GetNumberFormatTextFromIndex(ByVal Index As Integer) As String
        Select Case Index
            Case 1 : Return "Fixed"
            Case 2 : Return "Scientific"
            Case 3 : Return "General"
        End Select
        Return ""
    End Function

End Module
