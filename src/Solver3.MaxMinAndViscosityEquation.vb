Option Strict Off
Option Explicit On

' The Range of MaxMinPipePress that asks for a pipe's extremes.
Partial Module Solver3

    ''' <summary>5 gives the pipe's maximum pressure and 6 its minimum.</summary>
    Friend Enum MaxMinType
        Lowest = 6
    End Enum

    ' The viscosity equation of a pipe's varying properties (ViscosityData.Equation_Selection).
    Friend Class Pipe
        Friend Enum equationSelectionEnum
            aCoefficient = 0
            bCoefficient = 1
            constantGP = 2
            billingtonEquations = 3
            powerLaw = 4
            saskatchewanBinghamPlastic = 5
            expTabForm = 6
            PolynominalCoefficients = 7
        End Enum
    End Class

End Module
