Option Strict Off
Option Explicit On

' What the solids and slurry control is opened for.
Partial Friend Class AS_SSLSolidsSlurryDefUC

    Friend Enum SlurryFormUsageEnum
        SlurryDef = 0
        Solids = 1
    End Enum

End Class
