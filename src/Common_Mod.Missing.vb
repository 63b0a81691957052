' A junction's SpecialCondition as the transient solver reads it.

Partial Friend Module Common_Mod

    ' 0 none, 1 off (closed, no flow), 2 off with flow through: a control valve held fully open
    Friend Enum specialConditionEnum
        CONTROLVALVE_ALWAYS_OPEN = 2
    End Enum

End Module
