Option Strict Off
Option Explicit On

' The four quadrant data window's named values: the pump's flow and pressure kinds, and the
' kinds of its inertia estimate and its transformation to rated conditions.
Partial Public Class FourQuadDataEntry_Form

    Friend NotInheritable Class PumpJunction
        Friend Enum PumpFlowTypes
            VOL_FLOW_TYPE = FlowTypeEnum.VF
            MAS_FLOW_TYPE = FlowTypeEnum.MF
        End Enum
        Friend Enum PumpPressureTypes
            HEAD_TYPE = PressTypeEnum.HR
            PRESSURE_TYPE = PressTypeEnum.PR
        End Enum
    End Class

    Friend NotInheritable Class FourQuadTestParameters
        Friend Enum eFlowtype_Inertia
            Volumetric = FlowTypeEnum.VF
            Mass = FlowTypeEnum.MF
        End Enum
        Friend Enum ePressuretype_Inertia
            HGL = PressTypeEnum.HR
            Pressure = PressTypeEnum.PR
        End Enum
        'Units_Mod family of the head
        Friend Enum eLengthType_Inertia
            Feet = UnitFamilyEnum.Length
        End Enum
        'Pump.FourQuadEntry_TransformType and FourQuadRatedConditions
        Friend Enum eTransformationType
            BEP = 0
            SSOP = 1
            CustomFlow = 2
        End Enum
        Friend Enum eBaseOperatingPoint
            BEP = RatedConditionEnum.BEP
            SSOP = 1
        End Enum
    End Class

End Class
