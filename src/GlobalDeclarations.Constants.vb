Partial Module GlobalDeclarations

#Region "Output flags"
    Friend Const DOES_NOT_EXIST_VALUE As Integer = -1
    Friend Const EmptyInteger As Integer = -1
#End Region

#Region "Property definition status"
    'Status of each property in a pipe or junction definition list
    Friend Const PRPDEF_INVALID As Integer = 0
    Friend Const PRPDEF_VALID As Integer = 1
#End Region

#Region "Junction types"
    'Junction type numbers run from 1 to 29
    Friend Const NUMJCTTYPES As Integer = 29
    Friend Const MaxJunctionTypes As Integer = 29
    'Junction kinds of the other programs: the valve, reservoir, pump and elbow kinds are this
    'program's junction types, the rest match none of them
    Friend Const enmValve As Integer = 8, enmReservoir As Integer = 2, enmPump As Integer = 17, enmElbow As Integer = 6, enmAirVac As Integer = 25
    Friend Const enmFixedHead As Integer = 201, enmDemandTank As Integer = 202, enmSprinkler As Integer = 203, enmUserLossElement As Integer = 204,
        enmPipeEntrance As Integer = 205, enmPipeExit As Integer = 206, enmFlowSetting As Integer = 207, enmPressureSetting As Integer = 208,
        enmLevelSetting As Integer = 209, enmPIDAutomationValve As Integer = 210, enmBiDensityValve As Integer = 211, enmPlngUserLossElement As Integer = 212,
        enmGVC_Barrel As Integer = 213, enmGVC_Orifice As Integer = 214, enmBDVValve As Integer = 215, enmInternalOrifice As Integer = 216,
        enmEndLine As Integer = 217, enmScadaValve As Integer = 218, enmRPValve As Integer = 219, enmPumWECEndCk As Integer = 220, enmDemandNode As Integer = 221
    'Transient data sets of those kinds
    Friend Const geValveDisabledTransData As Integer = 0, geReservoirTransData As Integer = 0, gePumpExtractionHours As Integer = 0
#End Region

#Region "Transient events"
    'Event location kinds, as Pipe_Mod.EventParameterType returns them
    Friend Const LOCID_PIPE As Integer = 1, LOCID_PIPEBETWEEN As Integer = -2, LOCID_RESERVOIR As Integer = 2, LOCID_TANK As Integer = 3, LOCID_SURGETANK As Integer = -1
    Friend Const PIPE_INLET As Integer = 1
    Friend Const TFTRUE As Boolean = True, TFFALSE As Boolean = False
    Friend Const bytFalse As Byte = 0
#End Region

#Region "Fluids"
    'Independent variable of fluid property tables
    Friend Const vartypeTemperature As Integer = 0, vartypeEnthalpy As Integer = 2, vartypeMoleFracGas As Integer = 3
    'Basis of mixture fractions
    Friend Const FRACTYPE_MASS As Integer = 1, FRACTYPE_MOLE As Integer = 2
    'Binary mixture property sets, numbered after the fluid types
    Friend Const BINARYMIX_CHEMPAK_SATURATED_LIQUID As Integer = 101, BINARYMIX_CHEMPAK_SUBCOOLED_LIQUID As Integer = 102, BINARYMIX_CUSTOM_STEAM As Integer = 103,
        BINARYMIX_REFPROP_TWO_PHASE As Integer = 104, BINARYMIX_REFPROP_SUBCOOLED_LIQUID As Integer = 105
#End Region


End Module
