' Gives each junction kind a fixed integer with no gaps, so every value from 1 to 29 names exactly
' one kind.
Option Strict Off
Option Explicit On

''' <summary>Junction type numbers as the model files keep them (1 to 29).</summary>
Friend Enum GSBmod
    ''' <summary>
    ''' No member has the value 0, so a GSBmod variable left at its default matches none of these
    ''' names.
    ''' </summary>
    jctBranch = 1
    jctReservoir = 2
    jctFlowSpec = 3
    jctPressureSpec = 4
    jctAreaChange = 5
    jctGenericBend = 6
    jctTeeWye = 7
    jctValve = 8
    jctControlValve = 9
    jctCheckValve = 10
    jctDeadEnd = 11
    jctOrifice = 12
    jctGeneralCompo = 13
    jctScreen = 14
    jctHeatExchanger = 15
    jctSprayDischarge = 16
    jctPump = 17
    jctJetPump = 18
    jctVolumeBalance = 19
    jctVenturi = 20
    jctReliefValve = 21
    jctGasAccum = 22
    jctLiquidAccum = 23
    jctSurgeTank = 24
    jctAirValve = 25
    jctSeparator = 26
    jctThreeWayValve = 27
    jctWeir = 28
    jctTurbine = 29
End Enum
