Option Strict Off
Option Explicit On

' The slurry models listed in the slurry model combos; their numbers are the viscosity model
' numbers (ViscosityModel.aes) of the settling slurry methods.
Friend Class SlurryModel
    Friend Enum SlurryModelEnum
        None = 0
        PolydisperseRoot = 5
        Mehta2004 = 9
        Model4CM = 10
    End Enum
End Class

Namespace MODELS
    Friend Class Slurry
        Inherits SlurryModel
    End Class
End Namespace
