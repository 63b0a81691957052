Option Strict Off
Option Explicit On

' Where a window's fluid comes from, in the fluid windows' numbering (GetFluidTypeFromForm).
Partial Module ComponentData

    Friend NotInheritable Class FluidData
        Friend Enum FluidDatabases
            primaryDB = 1
            chempakDB = 2
            projectDB = 3
            steamtableDB = 4
            bayerLiquor = 5
            refPropDB = 6
            projectREFPROPDB = 7
        End Enum
    End Class

End Module
