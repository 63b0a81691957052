' Gives integer unit family indexes many names. Within one enum several names may share a value:
' Pressure, PressureSG, PressureSealed and PressureAbsolute are all 6. The same name mostly keeps
' the same index across enums; Pressure is 6 in UnitFamilies, RENVEVIAUnitsEnum and
' UnitConstants.UnitFamilies. A member of any of these enums can therefore be passed, as an
' Integer, where LoadUnitsInCombo or ShownUnits want a family index.
Option Explicit On

' Unit family indexes under the names the forms and junction classes give them.
Partial Friend Module Units_Mod

    Friend Enum UnitFamilies
        DISTANCE = 0
        Pressure = 6
        PressureSG = 6
        PressureSealed = 6
        PressureAbsolute = 6
        FlowVol = 4
        FlowMass = 5
        Flux = 5
        Temperature = 7
        Time = 24
        ROTATIONAL_INERTIA = 32
        TORQUE = 33
        FORCE = 36
        ANGLE = 37
        FORCE_PER_LENGTH = 38
    End Enum

    Friend Enum UnitTypes
        LENGTH = 0
        ''' <summary>
        ''' ELEVATION_LOC equals LENGTH, so elevations are listed and converted with the length
        ''' family's units.
        ''' </summary>
        ELEVATION_LOC = 0
        AREA = 1
        VOLUME = 2
        PRESSURE = 6
        TEMPERATURE = 7
        DENSITY = 8
        HEAT_VOLUMETRIC = 25
    End Enum

    Friend Enum eUnitType
        utLength = 0
        utArea = 1
        utVolumeFlow = 4
        utMassFlow = 5
        utGageOrPressure = 6
        utXSectDimension = 10
        utDeltaPressure = 11
    End Enum

    Friend Enum enumUnits
        enULength = 0
        enUArea = 1
        enUPress = 6
        enUDensity = 8
    End Enum

    Friend Enum RENVEVIAUnitsEnum
        ''' <summary>
        ''' Kv and Cv_LossCoeff are negative, below every family index. ShownUnits returns an empty
        ''' list for them, so a combo loaded with either gets no items.
        ''' </summary>
        Kv = -3
        Cv_LossCoeff = -2
        Length = 0
        Velocity = 3
        SpecificVelocity = 3
        Flow_VolumetricUnit = 4
        Flow_MassUnit = 5
        Pressure = 6
        Temperature = 7
        MassDensity = 8
        Power = 9
        HeadLossPressure = 11
        Stress = 12
        ThermalConductivity = 15
        SpecificHeat = 16
        AbsoluteViscosity = 19
        SpecificEnthalpy = 21
        Fraction = 22
        HeatRate = 25
        Acceleration = 41
    End Enum

    Friend Enum UnitsEnum
        UnitsTemperature = 7
        UnitsPlasticViscosity = 19
        UnitsPercent = 22
        ut_Time = 24
    End Enum

    Friend Enum UnitsFamily
        ElevationFamily = 0
        Wavespeed = 3
        TemperatureFamily = 7
    End Enum

    Friend Enum eUnitsType
        VelocityPipe = 3
        Flow = 4
    End Enum

    Friend Enum UnitFamEnum
        FF_Length = 0
        ff_PRESSURE = 6
        ff_TEMPERATURE = 7
    End Enum

    Friend Enum UnitsFamilies
        eAreaFamily = 1
    End Enum

    Friend Enum UnitSystemFamilyEnum
        PressureFamily = 6
    End Enum

    Friend Enum cUnitTypes
        unitLengths = 0
        unitAreaNamesPerInch2 = 1
    End Enum

    Friend Enum UniTypeEnum
        unittypeLength = 0
    End Enum

    Friend Enum DataUnitsEnum
        uFlow = 4
        uPressure = 6
        uTime = 24
    End Enum

    Friend Enum UnitCodeEnum
        ucPower = 9
    End Enum

    Friend Enum UnitConversionType
        Flow = 4
    End Enum

    Friend Enum UnitsType
        MassFlowRate = 5
        ''' <summary>
        ''' Here Pressure is 11, the index UnitFamilyEnum calls DeltaPressure and eUnitType calls
        ''' utDeltaPressure, not the 6 the other enums give Pressure.
        ''' </summary>
        Pressure = 11
    End Enum

    Friend Enum eUnitAddin
        Length = 0
    End Enum

    Friend Enum eUnitFamily
        Flow = 4
    End Enum

    Friend Enum RENVEVIAUnitType
        TIME = 24
    End Enum

    Friend Enum Units
        unitsLength = 0
        unitsArea = 1
        unitsVelocity = 3
        unitsFlow = 4
        unitsMassFlow = 5
        unitsPressure = 6
        unitsDensity = 8
        unitsSize = 10
        unitsPressureDrop = 11
        TimeEnum = 24
        unitsMass = 28
        unitsMoI = 32
        unitsForce = 36
        unitsAngle = 37
        unitsSpringConstant = 42
    End Enum

    Friend Enum ctUnits
        ctTime = 24
    End Enum

    Friend NotInheritable Class UnitConstants
        ''' <summary>
        ''' This enum is nested in the class, apart from the module-level UnitFamilies, and is
        ''' reached as UnitConstants.UnitFamilies.
        ''' </summary>
        Friend Enum UnitFamilies
            Pressure = 6
            Temperature = 7
            Time = 24
        End Enum
    End Class

End Module
