' Enumerations the program reaches through Fluid_Mod; where a member is compared with a number
' or kept in model and INI files it carries that number.

Partial Module Fluid_Mod

    Friend Enum eUsageTypes
        ShowAllFluids = 0
    End Enum

End Module
