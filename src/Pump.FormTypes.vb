Option Strict Off
Option Explicit On

' The pump's category, type, control and four quadrant codes under the names the pump window
' transfers them with (the numbers the window loads them from).
Partial Friend Class Pump

    'PumpCategory
    Friend Enum DesignType
        PumpCurve = 0
        PositiveDisplacement = 1
        InterstageControl = 2
        Fans = 3
        PressureActivatedTurbine = 4
        CompressorMap = 5
    End Enum

    'PumpType
    Friend Enum PumpTypes
        PumpCurve = 0
        VolumeFlowFixed = 1
        MassFlowFixed = 2
        HeadRiseFixed = 3
        PressureRiseFixed = 4
        FixedCompressionRatio = 5
        FixedCompressionRatio_ReciprocatingCompressorCurve = 6
    End Enum
    Friend Const PumpTypeStd As Integer = PumpTypes.PumpCurve

    'ControlType; 0 when no control units are given
    Friend Enum PumpControlTypes
        NoPumpControl = 0
    End Enum

    'FourQuadRatedConditions and FourQuadSource when no four quadrant model is used
    Friend Enum fourquadpointEnum
        No4QPoint = -1
    End Enum

    'FlowType: volumetric (0) or mass (1) flow; a compressor's corrected (2) or non-dimensional
    '(3) mass flow; velocity (4) as the loss curves name it
    Friend Enum FlowTypeEnum
        FLOW_TYPE_GPM = 0
        VolumetricFlowRate = 0
        TYPE_VOLFLOW = 0
        FLOW_TYPE_LBPERS = 1
        MassFlowRate = 1
        TYPE_MASSFLOW = 1
        CorrectedMassFlow = 2
        NonDimensionalMassFlow = 3
        TYPE_VELOCITY = 4
    End Enum

    'PressureType: head (0) or pressure (1)
    Friend Enum HeadOrEnergyTypeEnum
        UNIT_TYPE_FEET = 0
        UNIT_TYPE_PSI = 1
    End Enum

End Class
