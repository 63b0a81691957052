' Choices of the general preferences as the INI reading names them.
Friend NotInheritable Class GlobalEnumerations

    ' What Read_INI_GeneralPref loads the defaults for first: everything, or the items asked for.
    Friend Enum LoadOptions
        DoNotSpecifyLoadAll = 0
        LoadSpecified = 1
    End Enum

    ' ComplexityLevel values.
    Friend Enum ComplexityLevelChoicesEnum
        Advanced = 100
    End Enum

    Friend Enum SaveLastScenarioChoicesEnum
        SaveLastScenario = -1
        PromptForSavedScenarioAtStartup = 0
    End Enum

    Friend Enum PromptWhenOpeningChoicesEnum
        Prompt = -1
        Automatic = 0
    End Enum

End Class
