Option Strict Off
Option Explicit On

' The Range of MaxMinPipePress that asks for a pipe's extremes.
Partial Module Solver3

    ''' <summary>5 gives the pipe's maximum pressure and 6 its minimum.</summary>
    Friend Enum MaxMinType
        Lowest = 6
    End Enum

End Module
