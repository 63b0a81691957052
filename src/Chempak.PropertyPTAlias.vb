Option Strict Off
Option Explicit On

Partial Module Chempak

    ''' <summary>The P-T property call under its other name: the same as AFTGetChempakPropertyPT.</summary>
    Friend Function RENVEVIAGetChempakPropertyPT(UnknownType As Integer, P1 As Double, T1 As Double, SpecialProperties As Integer, ByRef ErrorFlag As Integer, Optional ByRef FluidPhase As Integer = 0,
                                                 Optional IncludeSolids As Boolean = True, Optional FluidIndex As Short = 1) As Double
        Return AFTGetChempakPropertyPT(UnknownType, P1, T1, SpecialProperties, ErrorFlag, FluidPhase, IncludeSolids, FluidIndex)
    End Function

End Module
