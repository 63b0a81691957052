Option Strict Off
Option Explicit On

Partial Module Chempak

    'The property AFTGetChempakPropertyPT returns (UnknownType)
    Friend Enum ChempakPropertyConstants
        AFT_CP_DENSITY = 2
    End Enum

End Module
