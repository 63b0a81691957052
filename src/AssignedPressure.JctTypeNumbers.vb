Option Strict Off
Option Explicit On

Partial Friend Class AssignedPressure

    'The assigned pressure's junction type number
    Friend NotInheritable Class JctTypeNumbers
        Friend Enum JctTypeEnum
            JctTypePresKnown = GlobalDeclarations.JctTypeEnum.JctPresKnown
        End Enum
    End Class

End Class
