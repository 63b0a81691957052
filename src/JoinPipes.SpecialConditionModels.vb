Option Strict Off
Option Explicit On

Partial Module JoinPipes

    'Special conditions of a pipe or junction that close it: closed (SpecCondEnum.SPECIAL_CLOSED),
    'closed at both ends, and no flow with both ends closed
    Friend Enum specconModels
        specconModelClosed = SpecCondEnum.SPECIAL_CLOSED
        specconModelBothClosed = 9
        specconModelNoFlowBothClosed = 10
    End Enum
    'TransientSpecialCondition of a junction whose transient ends in a closed connection
    Friend Const pkstConnectionClosed As Integer = 2

End Module
