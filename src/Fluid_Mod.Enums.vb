' Enumerations the program reaches through Fluid_Mod; where a member is compared with a number
' or kept in model and INI files it carries that number.

Partial Module Fluid_Mod

    Friend Enum eUsageTypes
        ShowAllFluids = 0
    End Enum

    Friend Enum fluidtypeEnum
        AFTStandard = 0
        Baker = 1
        BayerLiquorFluid = 2
        bayerType = 3
        fltypeMIXTURE = 4
        fltypeSPECIFIED = 5
        FLUID_CEDERWALL = 6
        FLUID_COMMERCIAL_STEEL = 7
        FLUID_LIQUID = 8
        FLUID_MIXTURE = 9
        FLUID_SINGLE_PHASE_GAS = 10
        FLUID_SINGLE_PHASE_REFRIGERENT = 11
        FLUID_SLURRY = 12
        FLUID_SUPERCRITICAL_GAS = 13
        FLUID_TYPE_ASME = 14
        FLUID_TYPE_CHEMPAK = 15
        FLUID_TYPE_CUSTOM = 16
        FLUID_TYPE_LDBPURE = 17
        FLUID_TYPE_PURE = 18
        FLUID_TYPE_REFPROP_MIX = 19
        FLUID_TYPE_REFPROP_PURE = 20
        FLUID_WHITE_COLEBROOK = 21
        fluidAdvancedSlurry = 22
        fluidBayer = 23
        fluidCoolProp = 24
        fluidCustom = 25
        fluidPCSAFT = 26
        fluidRefProp = 27
        fluidSteam = 28
        fluidTypeAFT = 29
        fluidtypeChempakConstant = 30
        fluidtypeChempakMixture = 31
        fluidtypeChempakPhase = 32
        fluidtypeCoolPropConstant = 33
        fluidtypeCoolPropMixture = 34
        fluidtypeHTFMixture = 35
        fluidtypeLiquid = 36
        fluidtypeMin = 37
        fluidtypeProjectFluid = 38
        fluidtypeSolidsSlurry = 39
        ftChemPak = 40
        ftGas = 41
        ftLiquid = 42
        ftOther = 43
        ftr1111 = 44
        ftr1234 = 45
        ftRefProp = 46
        ftRefPropMixture = 47
        ftSteam = 48
        idChempak = 49
        idPureFluidMixture = 50
        idRefPropFluid = 51
        idRefPropMixture = 52
        idSteamCalc = 53
        Liquid = 54
        liquidType = 55
        MixtureFluid = 56
        PFBC = 57
        TwoPhase = 58
        Unspecified = 59
        UserSpecified = 60
        WaterAirBayer = 61
    End Enum

End Module
