Imports System.Math


Partial Module GlobalDeclarations


    'Factor to convert pressure/mean hydraulic diameter to shear stress [lbf/ft2]
    'see Solve:TimeStep and UsTF_Vs_Dhadpt
    Friend UsConvFrct_Renamed As Single

End Module
