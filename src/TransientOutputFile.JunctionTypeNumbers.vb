Option Strict Off
Option Explicit On

' TransientOutputFile: the junction type numbers its transient records are written by.
Partial Friend Class TransientOutputFile

    Friend Enum ValueTypeEnum
        TypeBranch = JunctionTypeEnum.BRANCH
        TypeTank = JunctionTypeEnum.TANK
        TypeTankVented = JunctionTypeEnum.TANK
        TypeValve = JunctionTypeEnum.VALVE
        TypeControlValve = JunctionTypeEnum.CONTROL_VALVE
        TypeCheckValve = JunctionTypeEnum.CHECK_VALVE
        TypeOrifice = JunctionTypeEnum.ORIFICE
        TypeSpray = JunctionTypeEnum.SPRAY
        TypePump = JunctionTypeEnum.PUMP
        TypeRelief = JunctionTypeEnum.RELIEF_VALVE
        TypeGasAccumulator = JunctionTypeEnum.GAS_ACCUMULATOR
        TypeLiquidAccumulator = JunctionTypeEnum.LIQUID_ACCUMULATOR
        TypeSurgeTank = JunctionTypeEnum.SURGE_TANK
        TypeAirValve = JunctionTypeEnum.AIR_VALVE
        TypeWeir = JunctionTypeEnum.WEIR
        TypeTurbine = JunctionTypeEnum.TURBINE
    End Enum

    ''' <summary>The junction type number of a short type name ("Pump", "RV", "CO" ...); 0 for a name not known.</summary>
    Private Shared Function GetJctTypeNumber(ByVal ShortName As String) As Integer
        Select Case ShortName.ToUpperInvariant
            Case "BRANCH" : Return ValueTypeEnum.TypeBranch
            Case "TANK" : Return ValueTypeEnum.TypeTank
            Case "VALVE" : Return ValueTypeEnum.TypeValve
            Case "CO" : Return ValueTypeEnum.TypeOrifice ' the control orifice, whose back pressure the junction input data writes
            Case "CHECK" : Return ValueTypeEnum.TypeCheckValve
            Case "SPRAYER", "SPRAY" : Return ValueTypeEnum.TypeSpray
            Case "PUMP" : Return ValueTypeEnum.TypePump
            Case "RV" : Return ValueTypeEnum.TypeRelief
            Case "ACCUM" : Return ValueTypeEnum.TypeGasAccumulator
            Case "LIQACCUM" : Return ValueTypeEnum.TypeLiquidAccumulator
            Case "SURGETANK" : Return ValueTypeEnum.TypeSurgeTank
            Case "AIRVALVE" : Return ValueTypeEnum.TypeAirValve
            Case "WEIR" : Return ValueTypeEnum.TypeWeir
            Case "TURBINE" : Return ValueTypeEnum.TypeTurbine
        End Select
        Return 0
    End Function

    ''' <summary>The flow type number (flwTypeEnum) of "Volume" or "Mass".</summary>
    Private Shared Function GetVariableFlowTypeNumber(ByVal FlowName As String) As Integer
        If String.Compare(FlowName, "Volume", True) = 0 Then Return flwTypeEnum.flwVolumeFlow
        Return flwTypeEnum.flwMassFlow
    End Function


    ' Control valve loss type of a valve given by its position, pump category of a turbine.
    Friend Class DataStructures
        Friend Enum EnumLossType
            VALVEPRPOSITION = 3
        End Enum
        Friend Enum EnumPumpCategory
            PUMP = 0
            HYDRAULICTURBINE = 1
        End Enum
    End Class
    ' Special output flag index of a vented tank's pressure.
    Friend Enum EnumTanks
        Vented = 7
    End Enum
End Class
