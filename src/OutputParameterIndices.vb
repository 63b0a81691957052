Option Strict Off
Option Explicit On

' Output parameter IDs the Visual Report singles out: the transient junction GSC value (the
' last of the 69 transient junction parameters) and the heat transfer convergence time of pipes.
Friend Enum JctOutputParametersIndices
    OutputParamJctGSCValue = 69
End Enum

Friend Enum PipeHTParameters
    ConvergeTime = 1
End Enum
