' Unit families are numbered here twice, as UnitTypeEnum and as plain Integer constants for the
' pump and other data forms, and both kinds of number index Units_Mod.UnitFamily. SolverUnits
' turns such a number into that family's base unit. The constants repeat the enum's numbers, so
' piPressureUnits 6 is the same family as unitsPressure.
Option Explicit On

Partial Module GlobalDeclarations

    ''' <summary>Unit family of an output parameter; the values index Units_Mod.UnitFamily and ParameterData.PreferredUnits.</summary>
    Friend Enum UnitTypeEnum
        ''' <summary>
        ''' Several names share a number and stand for one family: 0 is head, length and custom
        ''' distance alike, and 4 is both volumetric flow and flow; numbers such as 15, 16 and 18
        ''' have no name here.
        ''' </summary>
        unitsHead = 0
        unittypeLENGTH = 0
        unitsCustomDistanceUnits = 0
        unitsArea = 1
        unitsVolume = 2
        unitsVolumeAccumulate = 2
        unitsVelocity = 3
        unitsVolumetricFlow = 4
        unittypeFLOW = 4
        unitsMassFlow = 5
        unitsPressure = 6
        unitsTemperature = 7
        unitsDensity = 8
        UnitsW = 8
        unitsPower = 9
        unitsDiameter = 10
        UnitsD = 10
        unitsPressureLoss = 11
        unitsPressureAbs = 12
        UnitsK = 12
        unitsPressureLossPerLength = 13
        unitsHeatFlux = 14
        unitsHeatTransferCoef = 17
        unitsViscositydyn = 19
        unitsSpecificEnergyConsumption = 21
        unitsFraction = 22
        unitsTime = 24
        utTime = 24
        unitsHeatRate = 25
        unitsMass = 28
        unitsMassFlUnitsAccumulate = 28
        unitsHeadLossPerLength = 30
        unitsSpecificVolume = 31
        unittypeROTATION_INERTIA = 32
        unitsTorque = 33
        unittypeTORQUE = 33
        unitsEnergy = 34
        unitsCurrency = 35
        unitsFORCE = 36
        unitsAngle = 37
        unitsSoundPowerLevel = 40
        unitsResistance = 43
    End Enum

    Friend Enum ePrimaryUnitsFamily
        ''' <summary>
        ''' Same number as unitsPressure.
        ''' </summary>
        Pressure = 6
    End Enum

    ' Unit families of pump parameters and of the pump data forms.
    Friend Const piSectionHeadUnits As Integer = 0
    Friend Const piVolumeFlowUnits As Integer = 4
    Friend Const piMassFlowUnits As Integer = 5
    Friend Const piVelocityUnits As Integer = 3
    Friend Const piPressureUnits As Integer = 6
    Friend Const piTemperatureUnits As Integer = 7
    Friend Const piDensityUnits As Integer = 8
    Friend Const piPowerUnits As Integer = 9
    Friend Const piSizeUnits As Integer = 10
    ''' <summary>
    ''' Pressure rise uses family 11, the pressure loss family, and moment of inertia uses 32, the
    ''' rotation inertia family.
    ''' </summary>
    Friend Const piPressureRiseUnits As Integer = 11
    Friend Const piMassMomentInertiaUnits As Integer = 32
    Friend Const piVolumeUnits As Integer = 2
    Friend Const unitsLengthFamily As Integer = 0
    Friend Const unitsVolumeFamily As Integer = 2
    Friend Const unitsVelocityFamily As Integer = 3
    Friend Const unitsFlowFamily As Integer = 4
    Friend Const unitsFlowMassFamily As Integer = 5
    Friend Const unitsTempFamily As Integer = 7
    Friend Const unitsDensityFamily As Integer = 8
    Friend Const unitsLengthSmallFamily As Integer = 10
    Friend Const unitsPressureDifFamily As Integer = 11
    Friend Const unitsPressureAbsFamily As Integer = 12
    ''' <summary>
    ''' Friction factor is 18, a number UnitTypeEnum leaves unnamed.
    ''' </summary>
    Friend Const unitsFrictionFactorFamily As Integer = 18

    ''' <summary>The solver (base) unit of a unit family.</summary>
    Friend Function SolverUnits(ByVal Family As Integer) As String
        ' Family goes straight in as an index, so it must be a valid family number;
        ' SolverUnits(unitsPressureAbsFamily) reads UnitFamily(12).BaseUnit.
        Return Units_Mod.UnitFamily(Family).BaseUnit
    End Function

End Module
