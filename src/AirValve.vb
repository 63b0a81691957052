' Keeps one air valve's settings, turns them into the constants and starting state a transient run
' uses, and shows them on the editing screens. ParseJctTypeData and BuildJctTypeData read and
' write 27 settings in one fixed comma order, and the scenario code counts the same slots one by
' one. Grid, pop-up and model-data methods key their rows and columns by the jctVacValvelistItems
' codes. JctConnectionsOK and JctPropertiesOK append checklist entries that
' GetPropertyDefinedString reads back, after its -2 reset has sized the arrays. SetupTransientData
' must run after edits, and the checkpoint methods save and restore the run state it starts.
Option Strict Off
''' <summary>
''' An instance can hold one branch's own valve data or serve as the type-level template reached
''' through AllJctTypeObj.JAirValve. TransferMDSettings and CopyJctTypeDataFromGrid copy values
''' between instances of this class.
''' </summary>
Friend Class AirValve
    ' Stores variables related to air valves

#Region " Data Storage For Each Branch "

    ''' <summary>
    ''' These nine run-state fields, from DelayTimer through Zone, are exactly the ones
    ''' BuildCheckpoint and LoadCheckpoint copy. A field added to this group has to be added to both
    ''' methods, or it will not survive a checkpoint restore.
    ''' </summary>
    Friend DelayTimer As Double ' The amount of time that the valve's open (used to delay response of valve to pressure conditions)
    ''' <summary>
    ''' SetupTransientData sets this from InitalGasMass converted with Convert_To_lbm. When the
    ''' result is positive, it also drives the starting GasVolume and the choice of Zone.
    ''' </summary>
    Public GasMass As Double ' The amount of gas within the air valve
    ''' <summary>
    ''' SetupTransientData first sets this to CrackPressurePSIA. It replaces it with the parent
    ''' junction's OutputPressureStag only when there is initial gas mass.
    ''' </summary>
    Public GasPressure As Double ' The pressure of the gas within the air valve (ft of lq)
    Public GasVolume As Double 'The volume of the gas within the air valve (CF)
    Public LastFlowIn As Double ' The flow in entering in during the last call for the valve (positive indicates net flow in, negative indicates net flow out)
    Public LastLiquidFlowOut As Double ' The flow of water exiting during the last loop

    ''' <summary>
    ''' At setup this starts as GasPressure divided by GasExternalPressurePSIA, so with no initial
    ''' gas it is cracking pressure over external pressure.
    ''' </summary>
    Public PRatio As Double ' Stores the ratio Pout/Pin during low point air admission (only used when needed)
    Public UseIntOrifice As Boolean ' Tells whether the intermediate orifice is being used
    ''' <summary>
    ''' SetupTransientData sets 3 or 4 when gas pressure is above external pressure, and 1 or 2 when
    ''' it is below. The 4 and 1 cases are those past the critical ratio. The value stays 0 without
    ''' initial gas or when the needed orifice area is not positive.
    ''' </summary>
    Public Zone As Integer ' Stores the flow zone of the valve (0 if no gas flow)


#End Region

#Region " Data Records For All Branches - Steady State "

    Public CrackPressureType As Integer 'Gives the significance of the cracking pressure (1 = pressure of ambient at highpoint, 0 = value is used)
    ''' <summary>
    ''' With CrackPressureType 0, SetupTransientData scales this through feet and liquid density
    ''' into PSIA. With type 1 it is converted directly as a pressure. GetCrackPressureUnitFamily
    ''' switches the display family to match the type.
    ''' </summary>
    Public CrackPressure As Single 'The cracking pressure of the valve (pressure above ambient at high point)
    Public CrackPressureUnits As String
    Public CdA_In As Single 'CdA for inflow
    Public CdA_InUnits As String
    Public CdA_Out As Single 'CdA for outflow
    Public CdA_OutUnits As String
    ''' <summary>
    ''' Third discharge area. SetupTransientData converts it into CdAIntermediateOutFt2 only when
    ''' ValveType is 3, and JctPropertiesOK checks its units only for that type.
    ''' </summary>
    Public CdA_Intermediate_Out As Single
    Public CdA_Intermediate_OutUnits As String
    Public IntermediateOrificeTriggerType As Integer 'Type for the trigger value for the intermediate orifice (0 = pressure, 1 = gas flowrate)
    Public IntermediateOrificeTrigger As Single 'Value used to trigger the intermediate orifice (either gas flowrate or pressure)
    Public IntermediateOrificeTriggerUnits As String
    Public LiquidTemperatureType As Integer 'Gives the type of liquid temperature in the air valve ( 0 = same as fluid property type, 1 = specified in units)
    Public LiquidTemperature As Single 'Gives the liquid temperature in the air valve (when not specified in fluid properties)
    Public LiquidTemperatureUnits As String
    Public GasExternalTemperature As Single 'Gives the gas temperature (Must be specified even in variable g runs)
    Public GasExternalTemperatureUnits As String
    Public GasExternalPressure As Single  'Gives the gas pressure (Must be specified even in variable g runs)
    Public GasExternalPressureUnits As String
    Public GasType As Integer 'Indicates the type of gas (0 = Air, 1 = non-air)
    Public GasMolWt As Single 'Gives the molecular weight of gas (assumed to be air if 28.97)
    Public GAMMA As Single 'Gives the specific heat ratio (Cp/Cv) for the gas (assumed t be air if 1.4)
    ''' <summary>
    ''' Zero means the valve starts without gas, so SetupTransientData leaves GasVolume and Zone at
    ''' 0. ChangeJctSpecificParams accepts only positive values for it.
    ''' </summary>
    Public InitalGasMass As Single 'Gives the mass of the gas at the beginning of the run (assumed atmospheric pressure)
    Public InitalGasMassUnits As String
    ''' <summary>
    ''' JctConnectionsOK uses this flag. When it is True, exactly one connected pipe is required.
    ''' When it is False, exactly two pipes are required, and their pipe numbers must have opposite
    ''' signs.
    ''' </summary>
    Public SingleConnectingPipe As Boolean 'Tells if the valve connects to only one pipe
    ''' <summary>
    ''' The shown code handles values 0 to 3. Type 0 uses separate inflow and outflow areas. Type 1
    ''' derives both from the inflow area and never gets the outflow zones 3 or 4 at setup. Type 2
    ''' derives both from the outflow area and never gets inflow zones 1 or 2. Type 3 adds an
    ''' intermediate outflow orifice and its trigger.
    ''' </summary>
    Public ValveType As Integer 'Used to describe the calculation method used by the air valve

    Public PrCrack As Single ' Gas pressure at valve at which air will begin to be released

    ' Variables for loss factor calculations
    Private mvarOptimizeFlag As Integer
    Private mvarNumMDParameters As Integer 'Gives the number of model data parameters displayed for the branch type
    ''' <summary>
    ''' One-based list of model-data parameter codes, mixing common codes with the
    ''' jctVacValvelistItems values. mvarNumMDParameters is the count in use, and element 0 is never
    ''' read by the loops here.
    ''' </summary>
    Private mvarMDParameters() As Integer 'Gives the actual parameters displayed for the branch type
    ''' <summary>
    ''' Snapshot filled by MakeTempJctTypeMDSettings and replayed by ResetJctTypeMDToTempSettings.
    ''' It is set to Nothing when the snapshot is discarded or the class terminates.
    ''' </summary>
    Private mvarMDStore As DynamicArray 'Used to temporarily store values of mddefinitions
    Private mvarBaseAreaSqFt As Single 'Area used for loss factor calculation
    Private mvarSolverLossValue As Single 'Solver loss factor (for debugging)

    ' Variables for transient effects
    Public ValveState As Integer ' Tells if the valve is open or closed

#End Region

#Region " Data For All Branch Types "

    ''' <summary>
    ''' Capability flags for this branch type, all set by InitializeJctType. For example, special
    ''' conditions are supported, but events, constraints, cost data and pipe values are not.
    ''' </summary>
    Public JctHasPipeValues As Boolean
    Public JctHasRestrictedArea As Boolean
    Public JctHasConstraints As Boolean
    Public JctHasEvents As Boolean
    Public JctHasCostData As Boolean
    Public JctSupportsSpecialCondition As Boolean
    Public JctSupportsTransientData As Boolean
    Public JctSupportsTransientDataInOutfile As Boolean
    Public JctSupportsReferencePressure As Boolean
    Public JctDirectionalType As Boolean
    Public NumTransientDataTypes As Integer
    Public NumTransientOutput As Integer
    Public JctTypeName As String 'Contains name of the branch type
    Public JctTypeVerNum As Integer 'Used to verify the version number of the branch
    Public ParentJctIndex As Integer 'Gives the index of this branch type in the component array
    ''' <summary>
    ''' JctConnectionsOK keeps this equal to the parent junction's current NumberOfPipes each time
    ''' it runs.
    ''' </summary>
    Public NumJctTypePipes As Integer 'Number of pipes connected to branch type
    ''' <summary>
    ''' Set to 2 at construction. It is handed to callers through the MaxNumPipes argument of
    ''' InitializeJctType.
    ''' </summary>
    Private mvarMaxNumPipes As Integer 'Maximum number of pipes that can connect to branch type
    Private mvarTransientSpecialCondition As Integer
    ''' <summary>
    ''' Number of filled entries in the array last returned by FillJctTypePopUp. Callers need it
    ''' because that array has spare slots beyond the last message.
    ''' </summary>
    Public NumJctTypePopUpLines As Integer 'Number of pop-up lines 

    ' Data source information for each branch type value
    Private mvarDataOrigin() As String 'Gives the origin of each data value
    Private mvarDataOriginDisplay() As String 'Gives the origin of each data value as it is displayed through pop-up
    ''' <summary>
    ''' The checklist count shared by JctConnectionsOK, JctPropertiesOK and
    ''' GetPropertyDefinedString. Entries start at index 1, and a status of 1 means defined while 0
    ''' means undefined.
    ''' </summary>
    Private mvarNumPropDefs As Integer 'Number of data definitions for branch
    Private mvarPropDefString() As String 'String used to define each branch data definition
    Private mvarPropDefStatus() As Integer  'Status of each branch data definition

#End Region

#Region " Other Public Variables "

    ''' <summary>
    ''' Values in this group are derived from the user fields by SetupTransientData, using the
    ''' Convert_To_* and Convert* calls there. They keep stale numbers after an edit until that
    ''' method runs again.
    ''' </summary>
    Public CrackPressurePSIA As Single
    Public CrackPressureDP As Single
    Public IntermediateOrificeTriggerPSIA As Single
    Public IntermediateOrificeTriggerCFS As Single
    Public CdAInFt2 As Single
    Public CdAOutFt2 As Single
    Public CdAIntermediateOutFt2 As Single
    ''' <summary>
    ''' Set only for ValveType 3 with a pressure trigger, as trigger PSIA over external PSIA.
    ''' Otherwise it keeps whatever it held before.
    ''' </summary>
    Public PRatioIntOrifice As Single
    Public GasExternalPressurePSIA As Single
    Public GasExternalTemperatureR As Single
    ''' <summary>
    ''' Orifice coefficients. Each Sonic value is area times external PSIA, divided by the square
    ''' root of a temperature, times the Mach-1 flow function. Each Sub value rescales its Sonic
    ''' partner by sqrt(2·GAMMA/(GasConstant·(GAMMA−1))), divided by that flow function and
    ''' multiplied by the fixed factors also used in MachFunction.
    ''' </summary>
    Public CSubIn As Single
    Public CSonicOut As Single
    Public CSubOut As Single
    Public CSonicOutIntermediate As Single
    Public CSubOutIntermediate As Single
    ''' <summary>
    ''' Exponents set from GAMMA in SetupTransientData: exp1 = 2/GAMMA and exp2 = (GAMMA+1)/GAMMA.
    ''' For GAMMA 1.4 they are 1.4286 and 1.7143.
    ''' </summary>
    Public exp1 As Single
    Public exp2 As Single
    ''' <summary>
    ''' Set in SetupTransientData to GasTemperature × GasConstant × fixed factor ÷
    ''' GasExternalPressurePSIA. It is the same product that turns mass into volume at setup,
    ''' divided by external pressure instead of gas pressure.
    ''' </summary>
    Public CMult As Single
    Public FlowSonicIn As Single
    Public GasConstant As Single
    ''' <summary>
    ''' Used for the outflow constants, CMult and the starting GasVolume. SetupTransientData presets
    ''' it to -1 and then fills it from the system temperature, the first pipe's output temperature
    ''' or LiquidTemperature.
    ''' </summary>
    Public GasTemperature As Single
    ''' <summary>
    ''' Set to (1+(GAMMA−1)/2)^(−GAMMA/(GAMMA−1)). For GAMMA 1.4 that is 1.2^−3.5 ≈ 0.5283, and its
    ''' reciprocal of about 1.893 is the ratio threshold for zones 1 and 4.
    ''' </summary>
    Public PRatioCritical As Single
    Private mvarAA() As Double
    Private mvarBB() As Double
    Private mvarCC() As Double

    Public PRatioDelta As Single

    Public NumValveConstants As Integer

    ''' <summary>
    ''' A value of zero or less is shown as "Unspecified" in FillJctTypeGrid. BuildJctTypeData
    ''' stores it as the last of the 27 fields.
    ''' </summary>
    Friend DelaySetpoint As Double ' Delay before the valve responds (seconds)

#End Region

#Region " Private Enumerations "

    ''' <summary>
    ''' Codes 101 to 114 serve several roles. They are grid RowData keys, model-data parameter
    ''' codes, dictionary keys in GetJctTypeMDParamDictionary and, minus 100, the slots in
    ''' mvarDataOrigin. A new item must keep that offset and be handled in each of those places.
    ''' </summary>
    Private Enum jctVacValvelistItems
        jctVacValvelistSpecialCondition = 101
        jctVacValvelistCrackPressure = 102
        jctVacValvelistCdA_In = 103
        jctVacValvelistCdA_Out = 104
        jctVacValvelistGasExternalTemperature = 105
        jctVacValvelistGasExternalPressure = 106
        jctVacValvelistGasMassInitial = 107
        jctVacValvelistGasProperties = 108
        jctVacValvelistLiquidTemperature = 109
        jctVacValvelistSinglePipe = 110
        jctVacValvelistValveType = 111
        jctVacValvelistCdA_Intermediate_Out = 112
        jctVacValvelistIntermediateOrificeTrigger = 113
        jctVacValvelistDelaySetpoint = 114
    End Enum

#End Region

#Region " Variables "

    ''' <summary>
    ''' True while ParseJctTypeData or CopyJctTypeFrom writes fields. Each of them saves the earlier
    ''' value first and puts it back at the end.
    ''' </summary>
    Private LoadFlag As Boolean

#End Region

    Public Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)
    End Sub

    ''' <summary>
    ''' CBool turns 0 into False and any other integer into True, so passing 1 or -1 both set the
    ''' flag.
    ''' </summary>
    Public Sub SetLoadFlagForObj(ByRef LoadFlagValue As Integer)

        ' Sets the loadflag, used by global optimization

        LoadFlag = CBool(LoadFlagValue)

    End Sub

    ''' <summary>
    ''' Copies from the source junction's air valve into this instance only the fields whose rows
    ''' are checked in column 1. Rows are identified by the jctVacValvelistItems code that
    ''' FillJctTypeGrid stored as RowData.
    ''' </summary>
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As JunctionCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean

        ' If source is JDB, copies the junction's data from the grid screen display to the branch type variables in the JunctionDB
        Dim RowCount As Integer
        Dim CopyStatus As Boolean
        Dim JAirValve As AirValve

        ' In EXE_Mode, any runtime error is skipped and the next statement runs. A failing row
        ' therefore leaves the copy partly done instead of raising an error.
        If EXE_Mode Then On Error Resume Next


        CopyStatus = False
        JAirValve = SourceJct.JAirValve

        For RowCount = 0 To GEGrid.Rows - 1
            If GEGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, RowCount, 1) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
                ' RowData holds the code stored by FillJctTypeGrid, and Option Strict Off lets
                ' that object compare against the enum values. Rows with other codes are not
                ' copied here, such as the special condition row and the parent's common rows.
                Select Case GEGrid.RowData(RowCount)

                    Case jctVacValvelistItems.jctVacValvelistValveType
                        ValveType = JAirValve.ValveType

                    Case jctVacValvelistItems.jctVacValvelistCdA_In
                        CdA_In = JAirValve.CdA_In
                        CdA_InUnits = JAirValve.CdA_InUnits

                    Case jctVacValvelistItems.jctVacValvelistCdA_Out
                        CdA_Out = JAirValve.CdA_Out
                        CdA_OutUnits = JAirValve.CdA_OutUnits

                    ' Checking either the intermediate CdA row or the trigger row also copies
                    ' ValveType. The source's valve type therefore comes along with those
                    ' settings.
                    Case jctVacValvelistItems.jctVacValvelistCdA_Intermediate_Out
                        ValveType = JAirValve.ValveType
                        CdA_Intermediate_Out = JAirValve.CdA_Intermediate_Out
                        CdA_Intermediate_OutUnits = JAirValve.CdA_Intermediate_OutUnits

                    Case jctVacValvelistItems.jctVacValvelistGasExternalTemperature
                        GasExternalTemperature = JAirValve.GasExternalTemperature
                        GasExternalTemperatureUnits = JAirValve.GasExternalTemperatureUnits

                    Case jctVacValvelistItems.jctVacValvelistGasExternalPressure
                        GasExternalPressure = JAirValve.GasExternalPressure
                        GasExternalPressureUnits = JAirValve.GasExternalPressureUnits

                    Case jctVacValvelistItems.jctVacValvelistGasMassInitial
                        InitalGasMass = JAirValve.InitalGasMass
                        InitalGasMassUnits = JAirValve.InitalGasMassUnits

                    ' The three gas rows all carry code 108. Checking any one of them copies the
                    ' gas type, molecular weight and GAMMA together.
                    Case jctVacValvelistItems.jctVacValvelistGasProperties
                        GasType = JAirValve.GasType
                        GasMolWt = JAirValve.GasMolWt
                        GAMMA = JAirValve.GAMMA

                    Case jctVacValvelistItems.jctVacValvelistCrackPressure
                        CrackPressureType = JAirValve.CrackPressureType
                        CrackPressure = JAirValve.CrackPressure
                        CrackPressureUnits = JAirValve.CrackPressureUnits

                    Case jctVacValvelistItems.jctVacValvelistIntermediateOrificeTrigger
                        ValveType = JAirValve.ValveType
                        IntermediateOrificeTriggerType = JAirValve.IntermediateOrificeTriggerType
                        IntermediateOrificeTrigger = JAirValve.IntermediateOrificeTrigger
                        IntermediateOrificeTriggerUnits = JAirValve.IntermediateOrificeTriggerUnits

                    Case jctVacValvelistItems.jctVacValvelistLiquidTemperature
                        LiquidTemperatureType = JAirValve.LiquidTemperatureType
                        LiquidTemperature = JAirValve.LiquidTemperature
                        LiquidTemperatureUnits = JAirValve.LiquidTemperatureUnits

                    Case jctVacValvelistItems.jctVacValvelistSinglePipe
                        SingleConnectingPipe = JAirValve.SingleConnectingPipe

                    Case jctVacValvelistItems.jctVacValvelistDelaySetpoint
                        DelaySetpoint = JAirValve.DelaySetpoint

                End Select

            End If

        Next RowCount

        JAirValve = Nothing

        ' CopyStatus is never set to True in this method, so the caller receives False whatever
        ' was copied.
        Return CopyStatus

    End Function
    ''' <summary>
    ''' Picks the unit family passed to GetCustomDisplayUnit for the cracking pressure. Type 1 uses
    ''' 6, the same family the gas pressure is shown with, and every other type uses 0.
    ''' </summary>
    Private Function GetCrackPressureUnitFamily() As Integer

        If CrackPressureType = 1 Then
            Return 6
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Unit family for the trigger value. A pressure trigger (type 0) uses 11 and a flowrate
    ''' trigger (type 1) uses 4. Any other type reaches the final Return Nothing, which an Integer
    ''' function returns as 0.
    ''' </summary>
    Private Function GetIntTriggerUnitFamily() As Integer

        If IntermediateOrificeTriggerType = 0 Then
            Return 11
        ElseIf IntermediateOrificeTriggerType = 1 Then
            Return 4
        End If

        Return Nothing

    End Function
    ''' <summary>
    ''' Adds one checkbox row per setting under a "Valve Model" header, then the parent's common
    ''' rows and the special condition under "Optional". Each row's RowData code is what
    ''' CopyJctTypeDataFromGrid later reads to decide which field a checked row stands for.
    ''' </summary>
    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As JunctionCommon)

        ' Fills the junction type specific grid for the junction type
        Dim ReturnVal As Boolean
        Dim SpCharacter As String
        Dim NAString As String

        If EXE_Mode Then On Error Resume Next


        If DecimalSymbol <> CommonStrings.GetSepTypeCharacter(GlobalDeclarations.sepTypeEnum.SepTypeComma) Then
            SpCharacter = CommonStrings.GetSepTypeCharacter(GlobalDeclarations.sepTypeEnum.SepTypeComma)
        Else
            SpCharacter = CommonStrings.GetSepTypeCharacter(GlobalDeclarations.sepTypeEnum.septypeColon)
        End If
        NAString = "Unspecified"

        ' Initialize the grid
        ReturnVal = AddCheckBoxGridHeaderSection(GEGrid, "Valve Model", 0, 0, False, False)

        ' GetVacValveTypeText turns the numeric ValveType into display text. The row is added for
        ' any value, even one outside 0 to 3.
        ReturnVal = AddCheckBoxGridRow(GEGrid, "Valve Type", GetVacValveTypeText(ValveType, False), 0, jctVacValvelistItems.jctVacValvelistValveType, "", False, "")
        ' Each value-with-units row falls back to "Unspecified" when UnitsExist rejects the stored
        ' unit string. In that case the number itself is not shown.
        If UnitsExist(CdA_InUnits) Then
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Inflow CdA", CStr(CdA_In & " " & Units_Mod.GetCustomDisplayUnit(1, CdA_InUnits)), 0, jctVacValvelistItems.jctVacValvelistCdA_In, "", False, "")
        Else
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Inflow CdA", NAString, 0, jctVacValvelistItems.jctVacValvelistCdA_In, "", False, "")
        End If
        If UnitsExist(CdA_OutUnits) Then
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Outflow CdA", CStr(CdA_Out & " " & Units_Mod.GetCustomDisplayUnit(1, CdA_OutUnits)), 0, jctVacValvelistItems.jctVacValvelistCdA_Out, "", False, "")
        Else
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Outflow CdA", NAString, 0, jctVacValvelistItems.jctVacValvelistCdA_Out, "", False, "")
        End If
        If UnitsExist(CdA_Intermediate_OutUnits) Then
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Int. Outflow CdA", CStr(CdA_Intermediate_Out & " " & Units_Mod.GetCustomDisplayUnit(1, CdA_Intermediate_OutUnits)), 0, jctVacValvelistItems.jctVacValvelistCdA_Intermediate_Out, "", False, "")
        Else
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Int. Outflow CdA", NAString, 0, jctVacValvelistItems.jctVacValvelistCdA_Intermediate_Out, "", False, "")
        End If
        ' The trigger row is added only for trigger types 0 and 1. Any other type adds no trigger
        ' row at all.
        Select Case IntermediateOrificeTriggerType
            Case 0
                If UnitsExist(IntermediateOrificeTriggerUnits) Then
                    ReturnVal = AddCheckBoxGridRow(GEGrid, "Int. Orifice Trigger", CStr("Pressure = " & IntermediateOrificeTrigger & " " & Units_Mod.GetCustomDisplayUnit(11, IntermediateOrificeTriggerUnits)), 0, jctVacValvelistItems.jctVacValvelistIntermediateOrificeTrigger, "", False, "")
                Else
                    ReturnVal = AddCheckBoxGridRow(GEGrid, "Int. Orifice Trigger", "Pressure = " & NAString, 0, jctVacValvelistItems.jctVacValvelistIntermediateOrificeTrigger, "", False, "")
                End If
            Case 1
                If UnitsExist(IntermediateOrificeTriggerUnits) Then
                    ReturnVal = AddCheckBoxGridRow(GEGrid, "Int. Orifice Trigger", CStr("Flowrate = " & IntermediateOrificeTrigger & " " & Units_Mod.GetCustomDisplayUnit(4, IntermediateOrificeTriggerUnits)), 0, jctVacValvelistItems.jctVacValvelistIntermediateOrificeTrigger, "", False, "")
                Else
                    ReturnVal = AddCheckBoxGridRow(GEGrid, "Int. Orifice Trigger", "Flowrate = " & NAString, 0, jctVacValvelistItems.jctVacValvelistIntermediateOrificeTrigger, "", False, "")
                End If
        End Select

        If SingleConnectingPipe = True Then
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Number of Connecting Pipes", "1", 0, jctVacValvelistItems.jctVacValvelistSinglePipe, "", False, "")
        Else
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Number of Connecting Pipes", "2", 0, jctVacValvelistItems.jctVacValvelistSinglePipe, "", False, "")
        End If

        ' Add the fields used by rigor model
        If GasType = 0 Then
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Gas Type", "Air", 0, jctVacValvelistItems.jctVacValvelistGasProperties, "", False, "")
        Else
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Gas Type", "User Specified Gas", 0, jctVacValvelistItems.jctVacValvelistGasProperties, "", False, "")
        End If
        ' Molecular weight and Cp/Cv are shown only when positive. They reuse the gas-properties
        ' code, so these rows and the gas type row act as one group for copying.
        If GasMolWt > 0 Then
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Gas Mol. Wt.", CStr(GasMolWt), 0, jctVacValvelistItems.jctVacValvelistGasProperties, "", False, "")
        Else
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Gas Mol. Wt.", NAString, 0, jctVacValvelistItems.jctVacValvelistGasProperties, "", False, "")
        End If
        If GAMMA > 0 Then
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Cp/Cv", CStr(GAMMA), 0, jctVacValvelistItems.jctVacValvelistGasProperties, "", False, "")
        Else
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Cp/Cv", NAString, 0, jctVacValvelistItems.jctVacValvelistGasProperties, "", False, "")
        End If
        If UnitsExist(GasExternalPressureUnits) Then
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Gas Pressure", CStr(GasExternalPressure & " " & Units_Mod.GetCustomDisplayUnit(6, GasExternalPressureUnits)), 0, jctVacValvelistItems.jctVacValvelistGasExternalPressure, "", False, "")
        Else
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Gas Pressure", NAString, 0, jctVacValvelistItems.jctVacValvelistGasExternalPressure, "", False, "")
        End If
        If UnitsExist(GasExternalTemperatureUnits) Then
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Gas Temperature", CStr(GasExternalTemperature & " " & Units_Mod.GetCustomDisplayUnit(7, GasExternalTemperatureUnits)), 0, jctVacValvelistItems.jctVacValvelistGasExternalTemperature, "", False, "")
        Else
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Gas Temperature", NAString, 0, jctVacValvelistItems.jctVacValvelistGasExternalTemperature, "", False, "")
        End If
        If UnitsExist(InitalGasMassUnits) Then
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Initial Gas Mass", CStr(InitalGasMass & " " & Units_Mod.GetCustomDisplayUnit(28, InitalGasMassUnits)), 0, jctVacValvelistItems.jctVacValvelistGasMassInitial, "", False, "")
        Else
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Initial Gas Mass", NAString, 0, jctVacValvelistItems.jctVacValvelistGasMassInitial, "", False, "")
        End If

        ' Initialize the white fields (these can be optional)
        If UnitsExist(CrackPressureUnits) Then
            ' The unit family depends on CrackPressureType, so the same unit string can display
            ' differently after the type changes.
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Cracking Pressure", CStr(CrackPressure & " " & Units_Mod.GetCustomDisplayUnit(GetCrackPressureUnitFamily(), CrackPressureUnits)), 0, jctVacValvelistItems.jctVacValvelistCrackPressure, "", False, "")
        Else
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Cracking Pressure", NAString, 0, jctVacValvelistItems.jctVacValvelistCrackPressure, "", False, "")
        End If
        ' A liquid temperature of type 0 is shown as "From Fluid Properties" whatever number or
        ' units are stored.
        If LiquidTemperatureType = 0 Then
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Liquid Temperature", "From Fluid Properties", 0, jctVacValvelistItems.jctVacValvelistLiquidTemperature, "", False, "")
        Else
            If UnitsExist(LiquidTemperatureUnits) Then
                ReturnVal = AddCheckBoxGridRow(GEGrid, "Liquid Temperature", CStr(LiquidTemperature & " " & Units_Mod.GetCustomDisplayUnit(7, LiquidTemperatureUnits)), 0, jctVacValvelistItems.jctVacValvelistLiquidTemperature, "", False, "")
            Else
                ReturnVal = AddCheckBoxGridRow(GEGrid, "Liquid Temperature", NAString, 0, jctVacValvelistItems.jctVacValvelistLiquidTemperature, "", False, "")
            End If
        End If
        If DelaySetpoint > 0 Then
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Delay Setpoint", CStr(DelaySetpoint & " seconds"), 0, jctVacValvelistItems.jctVacValvelistDelaySetpoint, "", False, "")
        Else
            ReturnVal = AddCheckBoxGridRow(GEGrid, "Delay Setpoint", NAString, 0, jctVacValvelistItems.jctVacValvelistDelaySetpoint, "", False, "")
        End If

        ' Initialize the yellow fields
        ReturnVal = AddCheckBoxGridHeaderSection(GEGrid, "Optional", 0, 0, False, False)
        ' The parent's common junction rows are inserted before the special condition row. Those
        ' rows are not among the codes CopyJctTypeDataFromGrid handles.
        Parent.FillEditGridJctCommon(GEGrid, Parent, False)
        ' Only special conditions 0, 1 and 5 get a row. Any other value adds none.
        Select Case Parent.SpecialCondition
            Case 0
                ReturnVal = AddCheckBoxGridRow(GEGrid, "Special Condition", "None", 0, jctVacValvelistItems.jctVacValvelistSpecialCondition, "", False, "")
            Case 1
                ReturnVal = AddCheckBoxGridRow(GEGrid, "Special Condition", "Closed", 0, jctVacValvelistItems.jctVacValvelistSpecialCondition, "", False, "")
            Case 5
                ReturnVal = AddCheckBoxGridRow(GEGrid, "Special Condition", "Ignore", 0, jctVacValvelistItems.jctVacValvelistSpecialCondition, "", False, "")
        End Select

    End Function
    ''' <summary>
    ''' Returns True when the liquid temperature is user-specified. Otherwise it requires
    ''' temperature data from Fluid Properties, or from the first connected pipe when properties
    ''' vary. On failure it writes one message into ErrorMessage and returns False.
    ''' </summary>
    Public Function SteadyTransientConsistent(ByRef ParentObj As JunctionCommon, ByRef ErrorMessage As String, Optional ByVal ReturnIssuesOnly As Boolean = False) As Boolean

        ' Tells if the fields needed in the branch type are specified in both steady and transient mode
        ' Returns true if no errors, and false if error messages exist (if error then fills errormessage to explain what is wrong)
        Dim ErrorReturn As Boolean
        Dim TestPipeIndex As Integer

        ErrorReturn = True

        ' With constant properties, the check fails if the first project fluid has FluidType 0 or
        ' the system temperature units are outside family 7, the family used for temperatures
        ' elsewhere in this class.
        If LiquidTemperatureType <> 1 Then
            If ComponentData.SystemData.VariableProperties = 0 Then
                If ComponentData.SystemData.ProjectFluid(1).FluidType = 0 Or Units_Mod.IsUnitsInFamily(7, ComponentData.SystemData.TemperatureUnits) = False Then
                    ErrorMessage = "A 'User Specified' liquid temperature is needed in the Air Valve Specifications window because Fluid Properties does not have temperature data."
                    ErrorReturn = False
                End If
            Else
                ' With variable properties, only the junction's first connected pipe,
                ' PipeIndex(1), is tested for a fluid type and temperature units.
                TestPipeIndex = GlobalDeclarations.JctObj(ParentJctIndex).PipeIndex(1)
                If PipeObj(TestPipeIndex).FluidType = 0 Or Units_Mod.IsUnitsInFamily(7, PipeObj(TestPipeIndex).FluidTemperatureUnits) = False Then
                    ErrorMessage = "A 'User Specified' liquid temperature is needed in the Air Valve Specifications window because connecting pipes do not have temperature data."
                    ErrorReturn = False
                End If
            End If
        End If

        SteadyTransientConsistent = ErrorReturn

    End Function
    Public Function GetTransientTextData() As String

    End Function

    ''' <summary>
    ''' Compressible flow function at Mach M1:
    ''' M1·sqrt(gamma1/Rg)·(1+(gamma1−1)/2·M1²)^(−(gamma1+1)/(2(gamma1−1))), times fixed factors.
    ''' For M1 = 1 and gamma1 = 1.4, the bracket term is 1.2^−3 ≈ 0.5787. With Rg 53.34,
    ''' sqrt(1.4/53.34) ≈ 0.162. Zero Mach returns 0 without evaluating the powers.
    ''' </summary>
    Private Function MachFunction(ByVal M1 As Double, ByVal gamma1 As Double, ByVal Rg As Double) As Double

        ' Gives the flow function at Mach number M1

        If M1 <> 0 Then
            MachFunction = (M1 * CommonNumbers.Sqrt(gamma1 / Rg)) * (1 + M1 ^ 2 * (gamma1 - 1) / 2) ^ (-(gamma1 + 1) / (2 * (gamma1 - 1))) * CommonNumbers.Sqrt(32.17404) / 0.0069444438888889
        Else
            MachFunction = 0
        End If

    End Function
    Public Sub ParseJctTypeDataImp1(ByRef DataString As String, ByRef IPos As Long, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef ErrFlag As Integer)
    End Sub
    ''' <summary>
    ''' Reading returns the stored value. Writing also pushes the value to the parent junction
    ''' object whenever ParentJctIndex is positive, so the two stay in step.
    ''' </summary>
    Public Property TransientSpecialCondition() As Integer
        Get
            TransientSpecialCondition = mvarTransientSpecialCondition
        End Get
        Set(ByVal Value As Integer)
            mvarTransientSpecialCondition = Value
            ' When ParentJctIndex is 0, for example before the instance is attached to a junction,
            ' only the local copy changes.
            If ParentJctIndex > 0 Then GlobalDeclarations.JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
        End Set
    End Property

    ''' <summary>
    ''' Converts the user settings into solver units, builds the orifice constants from the gas
    ''' properties and resets the run-state fields. It picks the starting Zone from initial gas mass
    ''' and pressure. It reads the parent junction and its first pipe, so those must already be set
    ''' up.
    ''' </summary>
    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)

        ' Initializes the data for transient model use

        Dim PipeIndex As Integer
        Dim Hgas1 As Single

        ' The crack-pressure conversion and the PipeIndex lookup happen only for valve types 0 to
        ' 3. The later fallback to the pipe's output temperature relies on that PipeIndex.
        Select Case ValveType

            Case 0, 1, 2, 3

                PipeIndex = GlobalDeclarations.JctObj(ParentJctIndex).PipeIndex(1)

                ' Crack pressure
                If CrackPressureType = 0 Then
                    ' For type 0, the value is converted to feet and multiplied by the parent
                    ' junction's rho and a fixed factor. The result is a pressure built from a
                    ' liquid head.
                    CrackPressurePSIA = CrackPressure * Units_Mod.Convert_To_Feet(CrackPressureUnits) * GlobalDeclarations.JctObj(ParentJctIndex).rho * 0.0069444438888889
                    If Not ComponentData.SystemData.VariableGExists Then
                        ' Without variable gravity, the junction's second elevation is subtracted.
                        ' The remainder is turned into pressure with the first pipe's HToP, and
                        ' the ambient pressure at that elevation is added, so the final figure is
                        ' absolute.
                        CrackPressurePSIA = (CrackPressurePSIA - GlobalDeclarations.JctObj(ParentJctIndex).JctElevation(2)) * GlobalDeclarations.PipeObj(PipeIndex).HToP + GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalDeclarations.JctObj(ParentJctIndex).JctElevation(2), 0)
                    End If
                ElseIf CrackPressureType = 1 Then
                    ' Type 1 converts the entered value straight to PSIA with ConvertPressure. Any
                    ' other CrackPressureType leaves CrackPressurePSIA as it was.
                    CrackPressurePSIA = ConvertPressure(CrackPressure, CrackPressureUnits, "", -1)
                End If

        End Select

        ' The cracking pressure is the gas pressure with respect to below ambient units = much less actual pressure
        GasExternalPressurePSIA = ConvertPressure(GasExternalPressure, GasExternalPressureUnits, "", -1)
        ' ConvertTemperature is called with an empty target unit. The result is used as an
        ' absolute temperature under a square root below, so it must be positive.
        GasExternalTemperatureR = ConvertTemperature(GasExternalTemperature, GasExternalTemperatureUnits, "")
        ' Difference between external gas pressure and cracking pressure. For example, 14.7 PSIA
        ' external and 12.7 PSIA cracking give 2.0.
        CrackPressureDP = GasExternalPressurePSIA - CrackPressurePSIA
        ' Type 1 mirrors the inflow area into the outflow area and type 2 does the reverse. Types
        ' outside 0 to 3 leave both areas as they were.
        Select Case ValveType

            Case 0
                CdAInFt2 = CdA_In * Convert_To_Feet_Squared(CdA_InUnits)
                CdAOutFt2 = CdA_Out * Convert_To_Feet_Squared(CdA_OutUnits)

            Case 1
                CdAInFt2 = CdA_In * Convert_To_Feet_Squared(CdA_InUnits)
                CdAOutFt2 = CdAInFt2

            Case 2
                CdAOutFt2 = CdA_Out * Convert_To_Feet_Squared(CdA_OutUnits)
                CdAInFt2 = CdAOutFt2

            Case 3
                CdAInFt2 = CdA_In * Convert_To_Feet_Squared(CdA_InUnits)
                CdAOutFt2 = CdA_Out * Convert_To_Feet_Squared(CdA_OutUnits)
                ' The intermediate area is converted only here. Other valve types keep the earlier
                ' CdAIntermediateOutFt2, which a new instance holds as 0.
                CdAIntermediateOutFt2 = CdA_Intermediate_Out * Convert_To_Feet_Squared(CdA_Intermediate_OutUnits)
                Select Case IntermediateOrificeTriggerType
                    Case 0
                        ' The converted trigger is stored as an offset above the external
                        ' pressure. A converted trigger of 2 with 14.7 PSIA external gives 16.7
                        ' PSIA.
                        IntermediateOrificeTriggerPSIA = ConvertPressure(IntermediateOrificeTrigger, IntermediateOrificeTriggerUnits, "", -1) + GasExternalPressurePSIA
                    Case 1
                        ' A flowrate trigger is converted to CFS, and the pressure trigger field
                        ' is not touched.
                        IntermediateOrificeTriggerCFS = IntermediateOrificeTrigger * Convert_To_CFS(IntermediateOrificeTriggerUnits)
                End Select

        End Select

        ' Initialize states of valve for both steady and transient runs
        GasMass = InitalGasMass * Convert_To_lbm(InitalGasMassUnits)
        ' The starting volume is 0 unless the initial-mass branch further down recomputes it.
        GasVolume = 0
        ' The -1 stays only if LiquidTemperatureType is 0 and the first project fluid's FluidType
        ' is below 1. In that case neither branch below assigns a temperature.
        GasTemperature = -1

        'If the valve temperature type is equal to 0 (user specified from fluid properties), use the inflow temperature for the initial temperature.
        If LiquidTemperatureType = 0 Then

            ' If at least one variable property, use  inlet temperature (otherwise, user-specified temperature is used wherever temperature used)
            If ComponentData.SystemData.ProjectFluid(1).FluidType >= 1 Then
                ' The system temperature is used only when properties are constant, the system has
                ' temperature units and the first project fluid's IndependentVariableType is 0.
                ' Otherwise the value comes from OutputPipeTemperature(1) of the first connected
                ' pipe.
                If ComponentData.SystemData.VariableProperties = 0 AndAlso UnitsExist(ComponentData.SystemData.TemperatureUnits) AndAlso ComponentData.SystemData.ProjectFluid(1).IndependentVariableType = 0 Then
                    GasTemperature = ConvertTemperature(ComponentData.SystemData.Temperature, ComponentData.SystemData.TemperatureUnits, "")
                Else
                    GasTemperature = PipeObj(PipeIndex).OutputPipeTemperature(1)
                End If
            End If

        Else

            'If the valve temperature type is equal to 1 (user specified), use the user-specified value converted into Rankine
            GasTemperature = ConvertTemperature(LiquidTemperature, LiquidTemperatureUnits, "")

        End If

        ' Gas constant for the gas (ft lb/lb oR)
        GasConstant = 1.9858532979618 / GasMolWt / 0.00128506746
        ' User in calculating several constants in orifice equation
        exp1 = 2 / GAMMA
        ' For GAMMA 1.4 this is 2.4/1.4 ≈ 1.7143, paired with exp1 ≈ 1.4286.
        exp2 = (GAMMA + 1) / GAMMA
        ' The flow function at Mach 1 is the choked value. It scales the sonic constants and is
        ' divided back out of the subsonic ones.
        Hgas1 = MachFunction(1, GAMMA, GasConstant)
        ' Choked inflow uses the external gas pressure and the external temperature. Doubling
        ' CdAInFt2 or external PSIA doubles it, and quadrupling the temperature halves it.
        FlowSonicIn = CdAInFt2 * GasExternalPressurePSIA / GasExternalTemperatureR ^ 0.5 * Hgas1
        ' Divides out Hgas1 and applies the subsonic factor sqrt(2·GAMMA/(GasConstant·(GAMMA−1))).
        ' The same pattern is repeated for both outflow paths.
        CSubIn = FlowSonicIn * (2 * GAMMA / (GasConstant * (GAMMA - 1))) ^ 0.5 / Hgas1 * CommonNumbers.Sqrt(32.17404) / 0.0069444438888889
        ' Outflow constants use GasTemperature, the valve's gas temperature, not the external gas
        ' temperature used for inflow.
        CSonicOut = CdAOutFt2 * GasExternalPressurePSIA / GasTemperature ^ 0.5 * Hgas1
        CSubOut = CSonicOut * (2 * GAMMA / (GasConstant * (GAMMA - 1))) ^ 0.5 / Hgas1 * CommonNumbers.Sqrt(32.17404) / 0.0069444438888889
        ' This uses CdAIntermediateOutFt2, which is set only for ValveType 3. For other types it
        ' reflects whatever value that field already held.
        CSonicOutIntermediate = CdAIntermediateOutFt2 * GasExternalPressurePSIA / GasTemperature ^ 0.5 * Hgas1
        CSubOutIntermediate = CSonicOutIntermediate * (2 * GAMMA / (GasConstant * (GAMMA - 1))) ^ 0.5 / Hgas1 * CommonNumbers.Sqrt(32.17404) / 0.0069444438888889

        ' Save constants (based on cracking pressure dP 
        GasPressure = CrackPressurePSIA
        ' With no initial gas, GasPressure is still the cracking pressure here. The ratio starts
        ' as cracking PSIA over external PSIA.
        PRatio = GasPressure / GasExternalPressurePSIA
        ' Depends only on GAMMA. With 1.4 it is about 0.5283, so zones 1 and 4 need a pressure
        ' ratio above about 1.893.
        PRatioCritical = (1 + (GAMMA - 1) / 2) ^ (-GAMMA / (GAMMA - 1))
        ' Set only for a type 3 valve with a pressure trigger. A flow trigger leaves
        ' PRatioIntOrifice untouched.
        If ValveType = 3 And IntermediateOrificeTriggerType = 0 Then PRatioIntOrifice = IntermediateOrificeTriggerPSIA / GasExternalPressurePSIA
        ' Computed with the external pressure, so it is a fixed per-run factor independent of the
        ' current GasPressure.
        CMult = GasTemperature * GasConstant * 0.0069444438888889 / GasExternalPressurePSIA

        ' Flow history and zone are cleared before the initial-mass branch can set a zone.
        LastFlowIn = 0
        LastLiquidFlowOut = 0
        Zone = 0

        ' Adjust the mass of the air based upon the initial pressure
        If GasMass > 0 Then
            ' With trapped gas, the starting gas pressure is taken from the parent junction's
            ' stagnation output pressure, not from the cracking pressure.
            GasPressure = GlobalDeclarations.JctObj(ParentJctIndex).OutputPressureStag
            ' Ideal-gas volume from mass, temperature and pressure: doubling GasMass doubles
            ' GasVolume, and doubling GasPressure halves it.
            GasVolume = GasMass * GasTemperature * GasConstant * 0.0069444438888889 / GasPressure

            ' Add to the mass of the air
            If ValveType <> 1 AndAlso GasPressure / GasExternalPressurePSIA > 1 / PRatioCritical Then
                If CdAOutFt2 > 0 Then Zone = 4
            ElseIf ValveType <> 1 AndAlso GasPressure > GasExternalPressurePSIA Then
                If CdAOutFt2 > 0 Then Zone = 3
            ElseIf ValveType <> 2 AndAlso GasExternalPressurePSIA / GasPressure > 1 / PRatioCritical Then
                If CdAInFt2 > 0 Then Zone = 1
            ElseIf ValveType <> 2 AndAlso GasExternalPressurePSIA > GasPressure Then
                If CdAInFt2 > 0 Then Zone = 2
            End If
        End If

    End Sub
    ''' <summary>
    ''' The input comes back unchanged. Comparisons made with it therefore see the whole string.
    ''' </summary>
    Public Function RemoveNonCustomData(ByVal InString As String) As String

        ' Returns string with only the junction type specific data remaining (removes pipe connection and name data).
        ' Allows two JcT copy to compare only the custom type data.

        If EXE_Mode Then On Error Resume Next

        RemoveNonCustomData = InString

    End Function
    Public Sub UpdateLossFactor(Optional ByRef diaChangeType As GlobalDeclarations.diaChangeEnum = diaChangeEnum.diaInput)

        ' Computes the loss factor K using the current physical sizes of the junction.

        Dim LFKtemp As Single
        Dim dRatio As Single
        Dim Parent As JunctionCommon

        ' Compute the loss factor
        If mvarBaseAreaSqFt > 0 Then
            Parent = GlobalDeclarations.JctObj(ParentJctIndex)
            dRatio = Parent.BaseAreaRatio()
            ' dRatio comes from the parent's BaseAreaRatio. The value is the diameter of a circle
            ' of area mvarBaseAreaSqFt/dRatio: an area of 0.7854 with a ratio of 1 gives 1.0.
            LFKtemp = CommonNumbers.Sqrt(4 * mvarBaseAreaSqFt / dRatio / 3.1415927)
            Parent = Nothing
        End If

    End Sub
    ''' <summary>
    ''' PrevLineNumber drives a small protocol. -2 resets the checklist. Another negative value
    ''' counts entries whose status equals ReturnStatus and returns the count in PrevLineNumber.
    ''' Zero or more returns the next match after that index, with its index in PrevLineNumber, or 0
    ''' and "" when none remain. A ReturnStatus of 2 matches every entry.
    ''' </summary>
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)

        ' Gives the data definition string for the branch type

        Dim LoopCount As Integer
        Dim LineCount As Integer
        Dim TrueLineCount As Integer

        If EXE_Mode Then On Error Resume Next


        ' This is the only place the checklist arrays are sized. The -2 call must therefore come
        ' before JctConnectionsOK or JctPropertiesOK append entries, and again before each new
        ' round of checks.
        If PrevLineNumber = -2 Then
            ' Setup the arrays for use in returning definition strings 
            mvarNumPropDefs = 0
            ' An upper bound of 10 fits one round of checks. JctConnectionsOK adds one entry and
            ' JctPropertiesOK at most nine (valve type 0 or 3), filling indices 1 to 10.
            ReDim mvarPropDefString(10)
            ReDim mvarPropDefStatus(10)
        Else
            ' Counting always scans from entry 1. A search resumes just after the index returned
            ' by the previous call.
            If PrevLineNumber < 0 Then
                LineCount = 1
            Else
                LineCount = PrevLineNumber + 1
            End If
            ' Past the last entry, the not-found pair is returned. A count call on an empty
            ' checklist also ends here, with 0.
            If LineCount > mvarNumPropDefs Then
                ' Not finding any of appropriate type (ran through entire array)
                PrevLineNumber = 0
                DefinedString = ""
            Else
                ' Search through the array for reqested status data definitions
                TrueLineCount = 0
                For LoopCount = LineCount To mvarNumPropDefs
                    ' Example with statuses 1, 0, 1 and ReturnStatus 1. A count call returns 2.
                    ' Searches starting from 0 and 1 return entries 1 and 3, and starting from 3
                    ' returns 0 with "".
                    If mvarPropDefStatus(LoopCount) = ReturnStatus Or ReturnStatus = 2 Then
                        If PrevLineNumber < 0 Then
                            ' Still counting number of lines of the correct status
                            TrueLineCount = TrueLineCount + 1
                        Else
                            ' Found the line of the correct status
                            If DefinitionOnly Then
                                DefinedString = mvarPropDefString(LoopCount)
                            Else
                                ' In the full form, the Defined or Undefined suffix comes from the
                                ' entry's own status. This matters when ReturnStatus 2 mixes both
                                ' kinds.
                                If mvarPropDefStatus(LoopCount) = 0 Then
                                    DefinedString = mvarPropDefString(LoopCount) & " = Undefined"
                                Else
                                    DefinedString = mvarPropDefString(LoopCount) & " = Defined"
                                End If
                            End If
                            ' Returning the found index lets the caller pass it back in to
                            ' continue the search after it.
                            PrevLineNumber = LoopCount
                            Exit For
                        End If
                    Else
                        ' Reaching the last entry without a match ends a search (not a count) with
                        ' the not-found values.
                        If LoopCount = mvarNumPropDefs And PrevLineNumber >= 0 Then
                            ' Not found any of appropriate type (ran through entire array)
                            PrevLineNumber = 0
                            DefinedString = ""
                        End If
                    End If
                Next LoopCount
                ' A value that is still negative means a counting pass; the count is returned in
                ' PrevLineNumber.
                If PrevLineNumber < 0 Then
                    ' Only a counting pass still has a negative PrevLineNumber here, because a
                    ' found entry or the not-found case has already set it to zero or more.
                    PrevLineNumber = TrueLineCount
                    DefinedString = ""
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' With ClearTempOnly, the snapshot is discarded and the current list is kept. Otherwise the
    ''' list is rebuilt from the snapshot, so MakeTempJctTypeMDSettings must have run first to fill
    ''' mvarMDStore.
    ''' </summary>
    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)

        ' For a selection and possibily reordering of MD parameters, sets the temporary values to the ones
        ' associated with the actual branch. 
        ' If ClearTempOnly sets to true, never compays the mass as loaded into MDStore. Otherwise, copies
        ' the making temporary changes to use MDStore for comparison in realgrid prior to setting as the default for actual branch

        Dim LoopCount As Integer
        Dim TempVal As Integer

        If EXE_Mode Then On Error Resume Next


        ' Setting the store to Nothing leaves no snapshot, so a later rebuild call has nothing to
        ' replay.
        If ClearTempOnly Then
            ' Clear out the store array (to prevent a copy)
            mvarMDStore = Nothing
        Else
            ' Clear current definitions (and not make active)
            ClearAllJctTypeMDParams()

            ' Set temporary values equal to values for actual branch
            With mvarMDStore
                ' Codes are replayed in stored order through SetJctTypeMDParam, which appends each
                ' new one. The rebuilt list follows the snapshot's order, and a code stored twice
                ' is added only once.
                For LoopCount = 1 To .NumElements
                    TempVal = CType(mvarMDStore(LoopCount), Integer)
                    SetJctTypeMDParam(TempVal, True)
                    ' The value written back is the one just read, so the snapshot keeps its
                    ' contents after the rebuild.
                    mvarMDStore(LoopCount) = TempVal
                Next LoopCount
            End With
        End If

    End Sub
    ''' <summary>
    ''' Takes a snapshot of the current parameter codes in list order, replacing any earlier
    ''' snapshot. ResetJctTypeMDToTempSettings can then restore it.
    ''' </summary>
    Public Sub MakeTempJctTypeMDSettings()

        Dim LoopCount As Integer

        If EXE_Mode Then On Error Resume Next

        ' Set up the temporary storage area
        mvarMDStore = Nothing
        mvarMDStore = New DynamicArray
        With mvarMDStore
            For LoopCount = 1 To mvarNumMDParameters
                .AddElement(mvarMDParameters(LoopCount), -1)
            Next LoopCount
        End With

    End Sub
    ''' <summary>
    ''' Reads the current count. Assignments to this property are ignored, so the count changes only
    ''' through the MD methods.
    ''' </summary>
    Public Property NumMDParams() As Integer
        Get
            NumMDParams = mvarNumMDParameters
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property
    ''' <summary>
    ''' As the default property, an instance indexed like an array returns the code at that 1-based
    ''' position. Indexes outside 1 to the count return 0, and assignments are ignored.
    ''' </summary>
    Default Public Property MDParam(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next


            If Index > 0 And Index <= mvarNumMDParameters Then
                MDParam = CType(mvarMDParameters(Index), Integer)
            End If

        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property
    ''' <summary>
    ''' Replaces this branch's parameter list with a copy of the type-level list, keeping the same
    ''' order and count.
    ''' </summary>
    Public Sub TransferMDSettings()

        ' Transfers the parameter selection info from jcttypeobj to a given branch of the same type

        Dim LoopCount As Integer
        Dim TypeObj As AirValve

        If EXE_Mode Then On Error Resume Next

        ' The type-level instance is reached through AllJctTypeObj, not through the parent
        ' junction.
        TypeObj = AllJctTypeObj.JAirValve

        ' Copy the parameter definitions
        mvarNumMDParameters = TypeObj.NumMDParams()
        ' The array is sized to the count, so the elements used are 1 to the count and element 0
        ' stays unused.
        ReDim mvarMDParameters(mvarNumMDParameters)
        For LoopCount = 1 To mvarNumMDParameters
            mvarMDParameters(LoopCount) = CType(TypeObj.MDParam(LoopCount), Integer)
        Next LoopCount

        TypeObj = Nothing

    End Sub
    ''' <summary>
    ''' Appends one tab-led cell per grid column for the given code. The number of cells for each
    ''' code must match the columns LoadJctTypeMDHeader creates for it: two for a value with units,
    ''' three for gas properties, and one for valve type, pipe count and delay.
    ''' </summary>
    Public Sub FillJctTypeMDGrid(ByRef ParentObj As JunctionCommon, ByRef ParamNum As Integer, ByRef ClipSB As System.Text.StringBuilder)

        ' Adds data for a MD parameter to an existing grid
        ' Used by junctionDB to display junction type params

        If EXE_Mode Then On Error Resume Next


        ' Codes not handled here, such as the special condition, append nothing. Those columns are
        ' left to the caller.
        Select Case ParamNum

            Case jctVacValvelistItems.jctVacValvelistValveType
                ClipSB.Append(ControlChars.Tab & GetVacValveTypeText(ValveType, False))

            Case jctVacValvelistItems.jctVacValvelistCrackPressure
                If UnitsExist(CrackPressureUnits) Then
                    ClipSB.Append(ControlChars.Tab & CrackPressure)
                    ClipSB.Append(ControlChars.Tab & Units_Mod.GetCustomDisplayUnit(GetCrackPressureUnitFamily(), CrackPressureUnits).Trim)
                Else
                    ' Missing units append two empty cells, so the row stays aligned with the
                    ' value and units columns.
                    ClipSB.Append(ControlChars.Tab & ControlChars.Tab)
                End If

            Case jctVacValvelistItems.jctVacValvelistCdA_In
                If UnitsExist(CdA_InUnits) Then
                    ClipSB.Append(ControlChars.Tab & CdA_In)
                    ClipSB.Append(ControlChars.Tab & Units_Mod.GetCustomDisplayUnit(1, CdA_InUnits).Trim)
                Else
                    ClipSB.Append(ControlChars.Tab & ControlChars.Tab)
                End If

            Case jctVacValvelistItems.jctVacValvelistCdA_Out
                If UnitsExist(CdA_OutUnits) Then
                    ClipSB.Append(ControlChars.Tab & CdA_Out)
                    ClipSB.Append(ControlChars.Tab & Units_Mod.GetCustomDisplayUnit(1, CdA_OutUnits).Trim)
                Else
                    ClipSB.Append(ControlChars.Tab & ControlChars.Tab)
                End If

            Case jctVacValvelistItems.jctVacValvelistCdA_Intermediate_Out
                If UnitsExist(CdA_Intermediate_OutUnits) Then
                    ClipSB.Append(ControlChars.Tab & CdA_Intermediate_Out)
                    ClipSB.Append(ControlChars.Tab & Units_Mod.GetCustomDisplayUnit(1, CdA_Intermediate_OutUnits).Trim)
                Else
                    ClipSB.Append(ControlChars.Tab & ControlChars.Tab)
                End If

            Case jctVacValvelistItems.jctVacValvelistIntermediateOrificeTrigger
                If UnitsExist(IntermediateOrificeTriggerUnits) Then
                    ClipSB.Append(ControlChars.Tab & IntermediateOrificeTrigger)
                    ClipSB.Append(ControlChars.Tab & Units_Mod.GetCustomDisplayUnit(GetIntTriggerUnitFamily(), IntermediateOrificeTriggerUnits).Trim)
                Else
                    ClipSB.Append(ControlChars.Tab & ControlChars.Tab)
                End If

            Case jctVacValvelistItems.jctVacValvelistGasExternalPressure
                If UnitsExist(GasExternalPressureUnits) Then
                    ClipSB.Append(ControlChars.Tab & GasExternalPressure)
                    ClipSB.Append(ControlChars.Tab & Units_Mod.GetCustomDisplayUnit(6, GasExternalPressureUnits).Trim)
                Else
                    ClipSB.Append(ControlChars.Tab & ControlChars.Tab)
                End If

            Case jctVacValvelistItems.jctVacValvelistGasExternalTemperature
                If UnitsExist(GasExternalTemperatureUnits) Then
                    ClipSB.Append(ControlChars.Tab & GasExternalTemperature)
                    ClipSB.Append(ControlChars.Tab & Units_Mod.GetCustomDisplayUnit(7, GasExternalTemperatureUnits).Trim)
                Else
                    ClipSB.Append(ControlChars.Tab & ControlChars.Tab)
                End If

            Case jctVacValvelistItems.jctVacValvelistGasMassInitial
                If UnitsExist(InitalGasMassUnits) Then
                    ClipSB.Append(ControlChars.Tab & InitalGasMass)
                    ClipSB.Append(ControlChars.Tab & Units_Mod.GetCustomDisplayUnit(28, InitalGasMassUnits).Trim)
                Else
                    ClipSB.Append(ControlChars.Tab & ControlChars.Tab)
                End If

            ' Gas properties always fill three cells (type, molecular weight, GAMMA). A
            ' non-positive number leaves its cell empty instead of dropping it.
            Case jctVacValvelistItems.jctVacValvelistGasProperties
                If GasType = 0 Then
                    ClipSB.Append(ControlChars.Tab & "Air")
                Else
                    ClipSB.Append(ControlChars.Tab & "Other")
                End If
                If GasMolWt > 0 Then
                    ClipSB.Append(ControlChars.Tab & GasMolWt)
                Else
                    ClipSB.Append(ControlChars.Tab)
                End If
                If GAMMA > 0 Then
                    ClipSB.Append(ControlChars.Tab & GAMMA)
                Else
                    ClipSB.Append(ControlChars.Tab)
                End If

            ' Type 0 writes a text cell and an empty units cell. Any other type writes the number
            ' and its temperature units without checking that the units exist.
            Case jctVacValvelistItems.jctVacValvelistLiquidTemperature
                If LiquidTemperatureType = 0 Then
                    ClipSB.Append(ControlChars.Tab & "From Fluid Properties")
                    ClipSB.Append(ControlChars.Tab)
                Else
                    ClipSB.Append(ControlChars.Tab & LiquidTemperature)
                    ClipSB.Append(ControlChars.Tab & Units_Mod.GetCustomDisplayUnit(7, LiquidTemperatureUnits).Trim)
                End If

            Case jctVacValvelistItems.jctVacValvelistSinglePipe
                If SingleConnectingPipe = True Then
                    ClipSB.Append(ControlChars.Tab & "1")
                Else
                    ClipSB.Append(ControlChars.Tab & "2")
                End If

            Case jctVacValvelistItems.jctVacValvelistDelaySetpoint
                ClipSB.Append(ControlChars.Tab & DelaySetpoint)

        End Select

    End Sub
    ''' <summary>
    ''' Returns display text for one parameter code. Missing units give "Undefined". A code not
    ''' listed, such as the special condition 101, leaves the result at Nothing.
    ''' </summary>
    Public Function GetMDParameterValue(ByVal ParentJct As JunctionCommon, ByVal ModelDataID As Integer) As String

        ' Gets value of a given paramter defined by model data parameter code.
        ' Used by formchoosepipes to show the transient-specific data
        ' Typically well be overridden by jctobj with more specific code

        Select Case ModelDataID

            Case jctVacValvelistItems.jctVacValvelistValveType
                GetMDParameterValue = GetVacValveTypeText(ValveType, False)

            Case jctVacValvelistItems.jctVacValvelistCrackPressure
                If UnitsExist(CrackPressureUnits) Then
                    GetMDParameterValue = CrackPressure & " " & Units_Mod.GetCustomDisplayUnit(GetCrackPressureUnitFamily(), CrackPressureUnits).Trim
                Else
                    GetMDParameterValue = "Undefined"
                End If

            Case jctVacValvelistItems.jctVacValvelistCdA_In
                If UnitsExist(CdA_InUnits) Then
                    GetMDParameterValue = CdA_In & " " & Units_Mod.GetCustomDisplayUnit(1, CdA_InUnits).Trim
                Else
                    GetMDParameterValue = "Undefined"
                End If

            Case jctVacValvelistItems.jctVacValvelistCdA_Out
                If UnitsExist(CdA_OutUnits) Then
                    GetMDParameterValue = CdA_Out & " " & Units_Mod.GetCustomDisplayUnit(1, CdA_OutUnits).Trim
                Else
                    GetMDParameterValue = "Undefined"
                End If

            Case jctVacValvelistItems.jctVacValvelistCdA_Intermediate_Out
                If UnitsExist(CdA_Intermediate_OutUnits) Then
                    GetMDParameterValue = CdA_Intermediate_Out & " " & Units_Mod.GetCustomDisplayUnit(1, CdA_Intermediate_OutUnits).Trim
                Else
                    GetMDParameterValue = "Undefined"
                End If

            Case jctVacValvelistItems.jctVacValvelistIntermediateOrificeTrigger
                If UnitsExist(IntermediateOrificeTriggerUnits) Then
                    GetMDParameterValue = IntermediateOrificeTrigger & " " & Units_Mod.GetCustomDisplayUnit(GetIntTriggerUnitFamily(), IntermediateOrificeTriggerUnits).Trim
                Else
                    GetMDParameterValue = "Undefined"
                End If

            Case jctVacValvelistItems.jctVacValvelistGasExternalPressure
                If UnitsExist(GasExternalPressureUnits) Then
                    GetMDParameterValue = GasExternalPressure & " " & Units_Mod.GetCustomDisplayUnit(6, GasExternalPressureUnits).Trim
                Else
                    GetMDParameterValue = "Undefined"
                End If

            Case jctVacValvelistItems.jctVacValvelistGasExternalTemperature
                If UnitsExist(GasExternalTemperatureUnits) Then
                    GetMDParameterValue = GasExternalTemperature & " " & Units_Mod.GetCustomDisplayUnit(7, GasExternalTemperatureUnits).Trim
                Else
                    GetMDParameterValue = "Undefined"
                End If

            Case jctVacValvelistItems.jctVacValvelistGasMassInitial
                If UnitsExist(InitalGasMassUnits) Then
                    GetMDParameterValue = InitalGasMass & " " & Units_Mod.GetCustomDisplayUnit(28, InitalGasMassUnits).Trim
                Else
                    GetMDParameterValue = "Undefined"
                End If

            Case jctVacValvelistItems.jctVacValvelistGasProperties
                Dim TempString As String = ""
                If GasType = 0 Then
                    TempString = TempString & "Type = Air, "
                Else
                    TempString = TempString & "Type = Other, "
                End If
                If GasMolWt > 0 Then
                    TempString = TempString & "Molecular Weight = " & GasMolWt & ", "
                Else
                    TempString = TempString & "Molecular Weight = N/A, "
                End If
                If GAMMA > 0 Then
                    TempString = TempString & "Gamma (Cp/Cv) = " & GAMMA
                Else
                    TempString = TempString & "Gamma (Cp/Cv) = N/A"
                End If
                GetMDParameterValue = TempString

            Case jctVacValvelistItems.jctVacValvelistLiquidTemperature
                If LiquidTemperatureType = 0 Then
                    GetMDParameterValue = "From Fluid Properties"
                Else
                    GetMDParameterValue = LiquidTemperature & " " & Units_Mod.GetCustomDisplayUnit(7, LiquidTemperatureUnits).Trim
                End If

            Case jctVacValvelistItems.jctVacValvelistSinglePipe
                If SingleConnectingPipe = True Then
                    GetMDParameterValue = "1"
                Else
                    GetMDParameterValue = "2"
                End If

            Case jctVacValvelistItems.jctVacValvelistDelaySetpoint
                ' Option Strict Off lets the Double delay convert implicitly to the String result,
                ' with no units added.
                GetMDParameterValue = DelaySetpoint

        End Select

    End Function
    ''' <summary>
    ''' For each code it adds one or more header columns, advancing the caller's GridCol by
    ''' reference. After the call, GridCol points at the last column written, ready for the next
    ''' code.
    ''' </summary>
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)

        ' Sets the junction type display header for special branches

        If EXE_Mode Then On Error Resume Next


        With LocalGrid

            Select Case ParamNum

                Case jctVacValvelistItems.jctVacValvelistValveType
                    ' Each column is added by first advancing GridCol and then writing into it.
                    ' The header row text goes into the cell selected by .Col.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Valve Type"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case jctVacValvelistItems.jctVacValvelistCrackPressure
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Cracking" & ControlChars.CrLf & "Pressure"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Cracking" & ControlChars.CrLf & "Pressure Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case jctVacValvelistItems.jctVacValvelistCdA_In
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Inflow" & ControlChars.CrLf & "CdA"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Inflow" & ControlChars.CrLf & "CdA Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case jctVacValvelistItems.jctVacValvelistCdA_Out
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Outflow" & ControlChars.CrLf & "CdA"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Outflow" & ControlChars.CrLf & "CdA Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case jctVacValvelistItems.jctVacValvelistCdA_Intermediate_Out
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Int. Outflow" & ControlChars.CrLf & "CdA"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Int. Outflow" & ControlChars.CrLf & "CdA Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case jctVacValvelistItems.jctVacValvelistIntermediateOrificeTrigger
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Trigger" & ControlChars.CrLf & "Value"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Trigger" & ControlChars.CrLf & "Value Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case jctVacValvelistItems.jctVacValvelistGasExternalPressure
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Gas" & ControlChars.CrLf & "Pressure"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Gas" & ControlChars.CrLf & "Pressure Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case jctVacValvelistItems.jctVacValvelistGasExternalTemperature
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Gas" & ControlChars.CrLf & "Temperature"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Gas" & ControlChars.CrLf & "Temperature Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case jctVacValvelistItems.jctVacValvelistGasMassInitial
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Gas Initial" & ControlChars.CrLf & "Mass"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Gas Initial" & ControlChars.CrLf & "Mass Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                ' Gas properties take three columns, to match the three cells FillJctTypeMDGrid
                ' appends for this code.
                Case jctVacValvelistItems.jctVacValvelistGasProperties
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Gas" & ControlChars.CrLf & "Type"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Gas" & ControlChars.CrLf & "Mol. Wt."
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Cp/Cv"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case jctVacValvelistItems.jctVacValvelistLiquidTemperature
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Liquid" & ControlChars.CrLf & "Temperature"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Liquid" & ControlChars.CrLf & "Temperature Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case jctVacValvelistItems.jctVacValvelistSinglePipe
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Number of" & ControlChars.CrLf & "Pipes"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case jctVacValvelistItems.jctVacValvelistDelaySetpoint
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Delay" & ControlChars.CrLf & "Setpoint"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)


            End Select

        End With

    End Sub
    ''' <summary>
    ''' Linear search over the 1-based list. It returns the first position holding Param, so with
    ''' duplicates the earlier one is reported, and it returns 0 when the code is absent.
    ''' </summary>
    Public Function MDParamIndex(ByVal Param As Integer) As Integer

        ' Given param code number, gives index in parameter definitions 
        ' Returns 0 if Param not found

        Dim i As Integer

        If EXE_Mode Then On Error Resume Next


        MDParamIndex = 0
        For i = 1 To mvarNumMDParameters
            If mvarMDParameters(i) = Param Then
                MDParamIndex = i
                Exit For
            End If
        Next i

    End Function
    ''' <summary>
    ''' Adds or removes one code, keeping the rest in order. Selecting a code already present or
    ''' deselecting an absent one changes nothing, so duplicates are not created here.
    ''' </summary>
    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)

        ' Sets a given MD parameter for the branch type

        Dim LoopCount As Integer
        Dim Index As Integer

        If EXE_Mode Then On Error Resume Next


        Index = MDParamIndex(Param)
        If Selected = True And Index = 0 Then
            ' Define a parameter that is currently not part of the definition       
            mvarNumMDParameters = mvarNumMDParameters + 1
            ' The array's upper bound grows by one to match the new count, and the new code goes
            ' at the end.
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param
        ElseIf Selected = False And Index > 0 Then
            ' Remove the parameter from this jcttype
            For LoopCount = Index + 1 To mvarNumMDParameters
                ' Entries after the removed position slide down one place. For example, removing
                ' 102 from 111, 102, 103 leaves 111, 103.
                mvarMDParameters(LoopCount - 1) = mvarMDParameters(LoopCount)
            Next LoopCount
            mvarNumMDParameters = mvarNumMDParameters - 1
            ' After shrinking, the upper bound again equals the count.
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If

    End Sub
    ''' <summary>
    ''' Fills the caller's dictionary with every selectable code and its display label.
    ''' Dictionary.Add throws on a key already present, and in EXE_Mode, Resume Next skips such an
    ''' entry.
    ''' </summary>
    Friend Sub GetJctTypeMDParamDictionary(ByRef LocalDictionary As Dictionary(Of Integer, String))

        ' Returns the list of model data parameters, and their descriptions, for addition to the choose parameters TLV
        ' Keys are Param code, and descriptions are used for display in the TLV

        If EXE_Mode Then On Error Resume Next


        With LocalDictionary
            ' These literal keys are the jctVacValvelistItems values, so they match the codes
            ' stored in the parameter list and grid rows.
            .Add(101, "Special Condition")
            .Add(111, "Valve Type")
            .Add(102, "Cracking Pressure")
            .Add(103, "Inflow CdA")
            .Add(104, "Outflow CdA")
            .Add(112, "Int. Outflow CdA")
            .Add(113, "Int. Orifice Trigger")
            .Add(106, "Gas Pressure")
            .Add(105, "Gas Temperature")
            .Add(107, "Gas Initial Mass")
            ' Code 108 covers all gas properties (type, molecular weight and Cp/Cv), though the
            ' label names only the molecular weight.
            .Add(108, "Gas Mol. Wt.")
            .Add(109, "Liquid Temperature")
            .Add(110, "Number Connecting Pipes")
            .Add(114, "Delay Setpoint")
        End With

    End Sub
    ''' <summary>
    ''' True when the code is anywhere in the current parameter list. Position does not matter.
    ''' </summary>
    Friend Function JctTypeMDParamIsSelected(ByVal iMDParam As Integer) As Boolean

        ' Returns true if a given list box contains the fields defined for the branch type

        JctTypeMDParamIsSelected = (MDParamIndex(iMDParam) > 0)

    End Function
    ''' <summary>
    ''' Checks each list item whose Value is a code in the current list and unchecks every other
    ''' item. The list then mirrors the current selection.
    ''' </summary>
    Friend Sub SelectJctTypeMDParamsInListBox(ByVal LocalList As AFTCheckedListBox)

        ' Selects items in a given list box based upon the parameters in the branch type

        With LocalList
            For i As Integer = 0 To .AFTList.Count - 1
                ' Each item's Value is passed straight to JctTypeMDParamIsSelected, so it must
                ' hold a parameter code.
                .SetItemChecked(i, JctTypeMDParamIsSelected(LocalList.AFTList(i).Value))
            Next
        End With

    End Sub
    Public Function GetCustomHeader() As String
        Return "[Gas Valve List]"
    End Function
    ''' <summary>
    ''' Reads the 27 fields in exactly the order BuildJctTypeData writes them, advancing IPos after
    ''' each, with ErrFlag passed to every read. The optional version and application arguments do
    ''' not change the sequence in this method.
    ''' </summary>
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0)

        ' Retrieves the various parameters from the model data
        ' CustomJctDataOnly gives whether to gather all valve data or only that which differs from the default valve (used in the jctel frames)
        Dim OldLoadFlag As Boolean

        If EXE_Mode Then On Error Resume Next


        ' Use loadflag to prevent setting off the events tied to a change of any data
        OldLoadFlag = LoadFlag
        ' Loading mode is switched on before any field is assigned, so field changes made here are
        ' marked as part of a load.
        LoadFlag = True

        Call GetIntegerData(DataString, IPos, SepType, CrackPressureType, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, CrackPressure, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, CrackPressureUnits, ErrFlag, True)
        Call GetSingleData(DataString, IPos, SepType, CdA_In, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, CdA_InUnits, ErrFlag, True)
        Call GetSingleData(DataString, IPos, SepType, CdA_Out, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, CdA_OutUnits, ErrFlag, True)
        Call GetIntegerData(DataString, IPos, SepType, LiquidTemperatureType, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, LiquidTemperature, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, LiquidTemperatureUnits, ErrFlag, True)

        Call GetIntegerData(DataString, IPos, SepType, GasType, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, GasMolWt, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, GAMMA, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, GasExternalTemperature, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, GasExternalTemperatureUnits, ErrFlag, True)
        Call GetSingleData(DataString, IPos, SepType, GasExternalPressure, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, GasExternalPressureUnits, ErrFlag, True)
        Call GetSingleData(DataString, IPos, SepType, InitalGasMass, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, InitalGasMassUnits, ErrFlag, True)
        Call GetBooleanData(DataString, IPos, SepType, SingleConnectingPipe, ErrFlag)
        ' ValveType comes after the pipe flag and before the intermediate orifice fields. Moving
        ' any read breaks every field that follows it.
        Call GetIntegerData(DataString, IPos, SepType, ValveType, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, CdA_Intermediate_Out, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, CdA_Intermediate_OutUnits, ErrFlag, True)
        Call GetIntegerData(DataString, IPos, SepType, IntermediateOrificeTriggerType, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, IntermediateOrificeTrigger, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, IntermediateOrificeTriggerUnits, ErrFlag, True)

        ' The delay setpoint is the last field, matching the final append in BuildJctTypeData.
        Call GetSingleData(DataString, IPos, SepType, DelaySetpoint, ErrFlag)

        ' Ensure that the parent loads with no initial special condition if valve is blank
        If ParentJctIndex > 0 Then
            ' A special condition of -1 on the parent is turned into 0, so a loaded valve starts
            ' with no special condition.
            If GlobalDeclarations.JctObj(ParentJctIndex).SpecialCondition = -1 Then GlobalDeclarations.JctObj(ParentJctIndex).SpecialCondition = 0
        End If

        ' Optimize flag initialization
        mvarOptimizeFlag = -1

        LoadFlag = False
        LoadFlag = OldLoadFlag

    End Sub
    ''' <summary>
    ''' Resets all user settings to the defaults for a new valve and clears the run-state switches
    ''' used here. It reports the type name and pipe limit back through the ByRef arguments and sets
    ''' SpcCond to 0.
    ''' </summary>
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)

        ' Initialize the class on loading
        If EXE_Mode Then On Error Resume Next


        LoadFlag = False
        ' JctName and MaxNumPipes are outputs, filled from values set in the constructor helper.
        JctName = JctTypeName
        MaxNumPipes = mvarMaxNumPipes
        SpcCond = 0
        ValveState = 1
        ' The default cracking pressure is type 1 with value 1 and no units yet. JctPropertiesOK
        ' therefore treats it as undefined until units are given, if UnitsExist rejects "None".
        CrackPressureType = 1
        CrackPressure = 1
        CrackPressureUnits = "None"
        CdA_In = -1
        CdA_Out = -1
        CdA_Intermediate_Out = -1
        CdA_InUnits = "None"
        CdA_OutUnits = "None"
        CdA_Intermediate_OutUnits = "None"
        IntermediateOrificeTriggerType = 0
        IntermediateOrificeTrigger = 0
        IntermediateOrificeTriggerUnits = "None"
        GasExternalTemperature = 70
        GasExternalTemperatureUnits = "deg. F"
        GasExternalPressure = 0
        GasExternalPressureUnits = "None"
        GasType = 0
        ' Air defaults: the field comments name 28.97 and 1.4 as the air values. GasType 0 is
        ' shown as "Air".
        GasMolWt = 28.97
        GAMMA = 1.4
        InitalGasMass = 0
        ' Initial gas mass units come from the preferred units at index 28, the same index used as
        ' the display family for this value.
        InitalGasMassUnits = ComponentData.ParameterData.PreferredUnits(28)
        LiquidTemperatureType = 0
        LiquidTemperature = 0
        LiquidTemperatureUnits = "None"

        ' Optimize flag initialization
        mvarOptimizeFlag = -1

        DelaySetpoint = 0
        SingleConnectingPipe = False
        ValveType = 0
        UseIntOrifice = False
        ' Assigning through the property also pushes -1 to the parent junction when ParentJctIndex
        ' is already positive.
        TransientSpecialCondition = -1
        JctHasPipeValues = False
        JctHasRestrictedArea = False
        JctHasConstraints = False
        JctHasEvents = False
        JctHasCostData = False
        JctSupportsSpecialCondition = True
        JctSupportsTransientData = False
        JctSupportsTransientDataInOutfile = True
        JctSupportsReferencePressure = False
        JctDirectionalType = True
        ' Three output columns are declared for the transient special condition, and there are no
        ' transient data record types.
        NumTransientOutput = 3 ' Number of table columns for the output for the special condition
        NumTransientDataTypes = 0 ' Number of different types of transient data records

    End Sub
    ''' <summary>
    ''' Writes the 27 settings, each preceded by a comma, so the result starts with a comma. Numbers
    ''' go through CDecimalWrite, units are trimmed and the flag uses CBooleanWrite.
    ''' </summary>
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String

        ' Constructs the string to store the data for special branches

        Dim DataString As New System.Text.StringBuilder

        If EXE_Mode Then On Error Resume Next


        ' This order must match ParseJctTypeData, the 27-slot loop in BuildJctTypeScenarioData and
        ' the slot map in SetDataOrigin. A change here has to be made in all four places.
        DataString.Append("," & CDecimalWrite(CrackPressureType))
        DataString.Append("," & CDecimalWrite(CrackPressure))
        DataString.Append("," & Trim(CrackPressureUnits))
        DataString.Append("," & CDecimalWrite(CdA_In))
        DataString.Append("," & Trim(CdA_InUnits))
        DataString.Append("," & CDecimalWrite(CdA_Out))
        DataString.Append("," & Trim(CdA_OutUnits))
        DataString.Append("," & CDecimalWrite(LiquidTemperatureType))
        DataString.Append("," & CDecimalWrite(LiquidTemperature))
        DataString.Append("," & Trim(LiquidTemperatureUnits))

        ' Data for cases where the gas properties are specified
        DataString.Append("," & CDecimalWrite(GasType))
        DataString.Append("," & CDecimalWrite(GasMolWt))
        DataString.Append("," & CDecimalWrite(GAMMA))
        DataString.Append("," & CDecimalWrite(GasExternalTemperature))
        DataString.Append("," & Trim(GasExternalTemperatureUnits))
        DataString.Append("," & CDecimalWrite(GasExternalPressure))
        DataString.Append("," & Trim(GasExternalPressureUnits))
        DataString.Append("," & CDecimalWrite(InitalGasMass))
        DataString.Append("," & Trim(InitalGasMassUnits))

        ' Single connection pipe used
        DataString.Append("," & CBooleanWrite(SingleConnectingPipe))

        ' New valve type variable added (initially was existing part of pipeline entry)
        DataString.Append("," & CDecimalWrite(ValveType))

        DataString.Append("," & CDecimalWrite(CdA_Intermediate_Out))
        DataString.Append("," & Trim(CdA_Intermediate_OutUnits))
        DataString.Append("," & CDecimalWrite(IntermediateOrificeTriggerType))
        DataString.Append("," & CDecimalWrite(IntermediateOrificeTrigger))
        DataString.Append("," & Trim(IntermediateOrificeTriggerUnits))
        DataString.Append("," & CDecimalWrite(DelaySetpoint))

        ' The result has no trailing separator, and the caller receives it as a plain String.
        BuildJctTypeData = DataString.ToString

    End Function

    ''' <summary>
    ''' Returns a 1-based string array whose element 0 is unused. The count of filled lines is
    ''' stored in NumJctTypePopUpLines. TypeFlag 2 lists every setting, while other values list the
    ''' special condition and the items the current valve type needs or has set.
    ''' </summary>
    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As JunctionCommon)

        ' Returns an array giving the description of each parameter for the junction type
        ' TypeFlag is flag variable (0 = brief message of important items, 2 = all messages)

        Dim NAString As String
        Dim MaxMessages As Integer
        Dim MessageString() As String
        Dim MessageCount As Integer

        If EXE_Mode Then On Error Resume Next


        NAString = "Unspecified"
        ' Twenty-seven slots are more than enough: with TypeFlag 2 the code below adds at most 16
        ' lines.
        MaxMessages = 27 ' Maximum length is 27
        ReDim MessageString(MaxMessages)
        MessageCount = 0

        ' Closed and Ignore are always reported. None is reported only in the full listing.
        Select Case Parent.SpecialCondition
            Case 0
                If TypeFlag = 2 Then ' Need to also tell what is needed for none and ignore special conditions
                    MessageCount = MessageCount + 1
                    MessageString(MessageCount) = "Special Condition: None"
                End If
            Case 1
                ' Don't need additional tests if closed
                MessageCount = MessageCount + 1
                MessageString(MessageCount) = "Special Condition: Closed"
            Case 5
                ' Don't need additional tests if ignore
                MessageCount = MessageCount + 1
                MessageString(MessageCount) = "Special Condition: Ignore"
        End Select

        MessageCount = MessageCount + 1
        MessageString(MessageCount) = "Valve Type: " & GetVacValveTypeText(ValveType, False)
        If UnitsExist(CrackPressureUnits) Then
            MessageCount = MessageCount + 1
            MessageString(MessageCount) = "Cracking Pressure = " & CrackPressure & " " & Units_Mod.GetCustomDisplayUnit(GetCrackPressureUnitFamily(), CrackPressureUnits)
        ElseIf ValveType <= 1 Or TypeFlag = 2 Then
            MessageCount = MessageCount + 1
            MessageString(MessageCount) = "Cracking Pressure = " & NAString
        End If
        ' And binds tighter than Or in VB, so this reads ((type 1 or 3) and delay > 0) or TypeFlag
        ' 2. A type 3 valve with a delay of 0 shows no line in brief mode, and with 5 it does.
        If (ValveType = 1 Or ValveType = 3) And DelaySetpoint > 0 Or TypeFlag = 2 Then
            MessageCount = MessageCount + 1
            MessageString(MessageCount) = "Delay Setpoint = " & CStr(DelaySetpoint & " seconds")
        End If
        If UnitsExist(CdA_InUnits) Then
            MessageCount = MessageCount + 1
            MessageString(MessageCount) = "Inflow CdA = " & CdA_In & " " & Units_Mod.GetCustomDisplayUnit(1, CdA_InUnits)
        ElseIf ValveType = 0 Or ValveType = 1 Or TypeFlag = 2 Then
            MessageCount = MessageCount + 1
            MessageString(MessageCount) = "Inflow CdA = " & NAString
        End If
        If UnitsExist(CdA_OutUnits) Then
            MessageCount = MessageCount + 1
            MessageString(MessageCount) = "Outflow CdA = " & CdA_Out & " " & Units_Mod.GetCustomDisplayUnit(1, CdA_OutUnits)
        ElseIf ValveType = 0 Or ValveType = 2 Or TypeFlag = 2 Then
            MessageCount = MessageCount + 1
            MessageString(MessageCount) = "Outflow CdA = " & NAString
        End If

        ' Intermediate orifice lines appear for type 3 or in the full listing. Two slots are
        ' reserved before the trigger text is chosen.
        If ValveType = 3 Or TypeFlag = 2 Then
            MessageCount = MessageCount + 1
            If UnitsExist(CdA_Intermediate_OutUnits) Then
                MessageString(MessageCount) = "Int. Outflow CdA = " & CdA_Intermediate_Out & " " & Units_Mod.GetCustomDisplayUnit(1, CdA_Intermediate_OutUnits)
            Else
                MessageString(MessageCount) = "Int. Outflow CdA = " & NAString
            End If

            MessageCount = MessageCount + 1
            Select Case IntermediateOrificeTriggerType
                Case 0
                    If UnitsExist(IntermediateOrificeTriggerUnits) Then
                        MessageString(MessageCount) = "Int. Orifice Trigger: Pressure = " & IntermediateOrificeTrigger & " " & Units_Mod.GetCustomDisplayUnit(11, IntermediateOrificeTriggerUnits)
                    ElseIf ValveType <= 1 Or TypeFlag = 2 Then
                        MessageString(MessageCount) = "Int. Orifice Trigger: Pressure = " & NAString
                    End If
                Case 1
                    If UnitsExist(IntermediateOrificeTriggerUnits) Then
                        MessageString(MessageCount) = "Int. Orifice Trigger: Flowrate = " & IntermediateOrificeTrigger & " " & Units_Mod.GetCustomDisplayUnit(4, IntermediateOrificeTriggerUnits)
                    ElseIf ValveType <= 1 Or TypeFlag = 2 Then
                        MessageString(MessageCount) = "Int. Orifice Trigger: Flowrate = " & NAString
                    End If
            End Select
        End If

        ' External gas pressure and temperature lines are always added, showing "Unspecified" when
        ' their units are missing.
        MessageCount = MessageCount + 1
        If UnitsExist(GasExternalPressureUnits) Then
            MessageString(MessageCount) = "Gas Pressure = " & GasExternalPressure & " " & Units_Mod.GetCustomDisplayUnit(6, GasExternalPressureUnits)
        Else
            MessageString(MessageCount) = "Gas Pressure = " & NAString
        End If
        MessageCount = MessageCount + 1
        If UnitsExist(GasExternalTemperatureUnits) Then
            MessageString(MessageCount) = "Gas Temperature = " & GasExternalTemperature & " " & Units_Mod.GetCustomDisplayUnit(7, GasExternalTemperatureUnits)
        Else
            MessageString(MessageCount) = "Gas Temperature = " & NAString
        End If

        ' Initial gas mass is listed in brief mode only when it is positive.
        If InitalGasMass > 0 Or TypeFlag = 2 Then
            MessageCount = MessageCount + 1
            If UnitsExist(InitalGasMassUnits) Then
                MessageString(MessageCount) = "Initial Gas Mass = " & InitalGasMass & " " & Units_Mod.GetCustomDisplayUnit(28, InitalGasMassUnits)
            Else
                MessageString(MessageCount) = "Initial Gas Mass = " & NAString
            End If
        End If

        ' The three gas lines appear for a user-specified gas or in the full listing. In the full
        ' listing with GasType 0, the first of them reads "Air".
        If GasType = 1 Or TypeFlag = 2 Then
            MessageCount = MessageCount + 1
            If GasType = 0 Then
                MessageString(MessageCount) = "Air"
            Else
                MessageString(MessageCount) = "User Specified Gas"
            End If
            MessageCount = MessageCount + 1
            If GasMolWt > 0 Then
                MessageString(MessageCount) = "Gas Mol. Wt. = " & GasMolWt
            Else
                MessageString(MessageCount) = "Gas Mol. Wt. = " & NAString
            End If
            MessageCount = MessageCount + 1
            If GAMMA > 0 Then
                MessageString(MessageCount) = "Cp/Cv = " & GAMMA
            Else
                MessageString(MessageCount) = "Cp/Cv = " & NAString
            End If

        End If

        ' Liquid temperature appears in brief mode only when user-specified. The full listing
        ' shows "From Fluid Properties" for type 0.
        If LiquidTemperatureType = 1 Or TypeFlag = 2 Then
            MessageCount = MessageCount + 1
            If LiquidTemperatureType = 0 Then
                MessageString(MessageCount) = "Liquid Temperature= From Fluid Properties"
            Else
                If UnitsExist(LiquidTemperatureUnits) Then
                    MessageString(MessageCount) = "Liquid Temperature = " & LiquidTemperature & " " & Units_Mod.GetCustomDisplayUnit(7, LiquidTemperatureUnits)
                Else
                    MessageString(MessageCount) = "Liquid Temperature = " & NAString
                End If
            End If
        End If

        If (TypeFlag = 2) Then
            MessageCount = MessageCount + 1
            If (SingleConnectingPipe = True) Then
                MessageString(MessageCount) = "Number of Connecting Pipes = 1"
            Else
                MessageString(MessageCount) = "Number of Connecting Pipes = 2"
            End If
        End If

        ' Callers should read only elements 1 to this count, because the array has unused slots
        ' beyond it.
        NumJctTypePopUpLines = MessageCount

        ' The function has no declared return type, so under Option Strict Off it returns the
        ' array as an Object.
        Return MessageString

    End Function
    ''' <summary>
    ''' Copies every user setting from another branch's air valve, with LoadFlag held True during
    ''' the copy. Run-state fields and derived constants are not copied and are left for
    ''' SetupTransientData.
    ''' </summary>
    Public Sub CopyJctTypeFrom(ByRef OtherJct As JunctionCommon, Optional ByRef CopyLevel As Integer = 0)

        ' Copies the branch type-specific data for a branch of the same type to this branch

        Dim Source As AirValve
        Dim OldLoadFlag As Boolean

        If EXE_Mode Then On Error Resume Next


        OldLoadFlag = LoadFlag
        LoadFlag = True

        ' 25 is the same type code the constructor helper passes to JunctionTypeText. A junction
        ' of any other type is ignored and nothing changes.
        If OtherJct.JctType = 25 Then
            Source = OtherJct.JAirValve
            ValveType = Source.ValveType
            CdA_In = Source.CdA_In
            CdA_Out = Source.CdA_Out
            CdA_Intermediate_Out = Source.CdA_Intermediate_Out
            CdA_InUnits = Source.CdA_InUnits
            CdA_OutUnits = Source.CdA_OutUnits
            CdA_Intermediate_OutUnits = Source.CdA_Intermediate_OutUnits
            GasExternalTemperature = Source.GasExternalTemperature
            GasExternalTemperatureUnits = Source.GasExternalTemperatureUnits
            GasExternalPressure = Source.GasExternalPressure
            GasExternalPressureUnits = Source.GasExternalPressureUnits
            InitalGasMass = Source.InitalGasMass
            InitalGasMassUnits = Source.InitalGasMassUnits
            LiquidTemperatureType = Source.LiquidTemperatureType
            LiquidTemperature = Source.LiquidTemperature
            LiquidTemperatureUnits = Source.LiquidTemperatureUnits
            GasType = Source.GasType
            GasMolWt = Source.GasMolWt
            GAMMA = Source.GAMMA
            CrackPressureType = Source.CrackPressureType
            CrackPressure = Source.CrackPressure
            CrackPressureUnits = Source.CrackPressureUnits
            IntermediateOrificeTriggerType = Source.IntermediateOrificeTriggerType
            IntermediateOrificeTrigger = Source.IntermediateOrificeTrigger
            IntermediateOrificeTriggerUnits = Source.IntermediateOrificeTriggerUnits
            DelaySetpoint = Source.DelaySetpoint
            SingleConnectingPipe = Source.SingleConnectingPipe
            Source = Nothing
        End If

        ' LoadFlag is restored to its earlier value, not forced to False. A copy made during a
        ' load therefore leaves loading mode on.
        LoadFlag = OldLoadFlag

    End Sub
    ''' <summary>
    ''' Checks the pipe count against SingleConnectingPipe and that the first pipe number is
    ''' nonzero. It updates NumJctTypePipes and appends one "Pipe Connections" checklist entry whose
    ''' status mirrors the result.
    ''' </summary>
    Public Function JctConnectionsOK(ByRef Parent As JunctionCommon) As Boolean

        ' Assess whether the connections for the branch are OK.
        ' OkFlag returns true if the connections make sense, and defines all the optional connection information needed for the junction

        Dim OkFlag As Boolean

        OkFlag = True
        If SingleConnectingPipe = True Then
            If Parent.NumberOfPipes <> 1 Then OkFlag = False
        Else
            If Parent.NumberOfPipes <> 2 Then OkFlag = False
            ' With two pipes, their numbers must have opposite signs. For example, 5 and -7 give
            ' signs 1 and -1, which sum to 0 and pass, while 5 and 7 sum to 2 and fail.
            If Math.Sign(Parent.PipeNumber(1)) + Math.Sign(Parent.PipeNumber(2)) <> 0 Then OkFlag = False
        End If
        ' Whatever the pipe-count mode, a zero first pipe number fails the check.
        If Parent.PipeNumber(1) = 0 Then OkFlag = False
        If NumJctTypePipes <> Parent.NumberOfPipes Then NumJctTypePipes = Parent.NumberOfPipes
        ' The entry is appended to the existing checklist without resetting it. This relies on
        ' GetPropertyDefinedString(-2) having run before this round of checks.
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
        If OkFlag = True Then
            mvarPropDefStatus(mvarNumPropDefs) = 1
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 0
        End If
        Return OkFlag

    End Function
    ''' <summary>
    ''' Each check appends one checklist entry with status 1 or 0, and every check runs even after
    ''' an earlier one fails, so the checklist is complete. Which CdA and trigger checks run depends
    ''' on ValveType, and the result is False if any entry is 0.
    ''' </summary>
    Public Function JctPropertiesOK(ByRef Parent As JunctionCommon, ByVal AllowExtendedResults As Boolean) As Boolean

        ' Returns true if the branch type is appropriately specified for a enough data for a run, supporting incomplete types when appropriate

        Dim OkFlag As Boolean
        Dim PipeIndex As Integer

        OkFlag = True

        ' Check for adequate units
        If ValveType = 0 Or ValveType = 1 Then
            ' Inflow CdA units are required only for types 0 and 1, and outflow only for types 0
            ' and 2. Type 3 is checked instead for its intermediate CdA and trigger.
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Inflow CdA"
            If UnitsExist(CdA_InUnits) = False Then
                OkFlag = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If
        If ValveType = 0 Or ValveType = 2 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Outflow CdA"
            If UnitsExist(CdA_OutUnits) = False Then
                OkFlag = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' For type 3, the intermediate CdA and trigger entries need units. Their numeric values
        ' are not checked here.
        If ValveType = 3 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Intermediate Outflow CdA"
            If UnitsExist(CdA_Intermediate_OutUnits) = False Then
                OkFlag = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Cracking Pressure"
        If UnitsExist(CrackPressureUnits) = False Then
            OkFlag = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        If ValveType = 3 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Intermediate Orifice Trigger"
            If UnitsExist(IntermediateOrificeTriggerUnits) = False Then
                OkFlag = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Gas External Pressure"
        If UnitsExist(GasExternalPressureUnits) = False Then
            OkFlag = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Gas External Temperature"
        If UnitsExist(GasExternalTemperatureUnits) = False Then
            OkFlag = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Gas Mol. Wt."
        ' Only a user-specified gas with a negative value fails. Zero passes here, though the grid
        ' shows it as "Unspecified".
        If GasType = 1 And GasMolWt < 0 Then
            OkFlag = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Gas Cp/Cv"
        If GasType = 1 And GAMMA < 0 Then
            OkFlag = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Liquid Temperature"
        ' A user-specified liquid temperature needs units. Otherwise the fluid must supply
        ' temperature data.
        If LiquidTemperatureType = 1 Then
            If UnitsExist(LiquidTemperatureUnits) = False Then
                OkFlag = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        Else
            ' With more than one project fluid, the upstream pipe's fluid decides. With a single
            ' fluid, the first project fluid decides.
            If ComponentData.SystemData.NumberOfProjectFluids > 1 Then
                ' A zero upstream pipe index means no upstream pipe was found, and the entry
                ' fails.
                PipeIndex = Parent.GetUpstreamPipeIndex(False)
                If PipeIndex <> 0 Then
                    If PipeObj(PipeIndex).FluidType = 0 Then
                        OkFlag = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
                Else
                    OkFlag = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                End If
            Else
                If ComponentData.SystemData.ProjectFluid(1).FluidType = 0 Then
                    OkFlag = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If
        End If

        ' Delay setpoint
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Delay Setpoint"
        Dim parseValue As Single
        ' Fails only when the text of DelaySetpoint will not parse as a Single and the value is
        ' not positive. Values such as 0 or 2.5 pass.
        If Single.TryParse(CStr(DelaySetpoint), parseValue) = False AndAlso Not (DelaySetpoint > 0) Then
            OkFlag = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        JctPropertiesOK = OkFlag

    End Function
    ''' <summary>
    ''' Walks the scenario and parent strings in step, one slot at a time, handing each pair to
    ''' CompareDataString with DataString and DataSource. For ActionType 4, each slot that came from
    ''' the scenario has its origin recorded under ScenarioName.
    ''' </summary>
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Long, ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer, ByRef ParentPos As Long, ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer, ByRef JctTypeDataSource As datasourceEnum, Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1, Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0) As String

        ' Creates a string containing the scenario information for the branch type
        ' Follows the same structure as buildjctScenariodata

        Dim DataSource As datasourceEnum
        Dim DataString As String
        Dim LoopCount As Integer
        Dim ScenarioItemString As String
        Dim ParentItemString As String
        Dim ScenarioPointerIncrement As Integer
        Dim ParentPointerIncrement As Integer

        If EXE_Mode Then On Error Resume Next

        DataString = ""
        ' The 27 here must equal the number of fields BuildJctTypeData writes. A new stored field
        ' has to raise this count and be added to SetDataOrigin.
        For LoopCount = 1 To 27
            Call GetStringData(ScenarioString, IPos, SepType, ScenarioItemString, ScenarioPointerIncrement, True)
            Call GetStringData(ParentString, ParentPos, SepType, ParentItemString, ParentPointerIncrement, True)
            Call CompareDataString(ActionType, DataString, ScenarioItemString, ParentItemString, DataSource, JctTypeDataSource, ScenarioPointerIncrement, ParentPointerIncrement, 0)
            ' Only ActionType 4 records origins, and only for slots whose value came from the
            ' scenario.
            If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(LoopCount, ScenarioName)
        Next LoopCount

        Return DataString

    End Function
    ''' <summary>
    ''' Maps a field slot to the origin entry of the parameter that owns it. Several slots share one
    ''' parameter, for example value, units and type for the cracking pressure.
    ''' </summary>
    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)
        'Sets the appropriate data source to the jct type

        If EXE_Mode Then On Error Resume Next


        ' Origin indices are parameter codes minus 100. Slot 25, a trigger field, therefore writes
        ' origin 13, which belongs to code 113, and slots outside 1 to 27 change nothing.
        Select Case SlotNumber
            Case 1, 2, 3 'Cracking Pressure and Type
                mvarDataOrigin(2) = ScenarioName
            Case 4, 5 'Inflow CdA
                mvarDataOrigin(3) = ScenarioName
            Case 6, 7 'Outflow CdA
                mvarDataOrigin(4) = ScenarioName
            Case 8 To 10 'Liquid Temperature
                mvarDataOrigin(9) = ScenarioName
            Case 11 To 13 'Gas properties
                mvarDataOrigin(8) = ScenarioName
            Case 14, 15 'Gas External Temperature
                mvarDataOrigin(5) = ScenarioName
            Case 16, 17 'Gas External Pressure
                mvarDataOrigin(6) = ScenarioName
            Case 18, 19 'Initial Gas Mass
                mvarDataOrigin(7) = ScenarioName
            Case 20 'Single pipe flag
                mvarDataOrigin(10) = ScenarioName
            Case 21 'Valve Type
                mvarDataOrigin(11) = ScenarioName
            Case 22, 23 'Intermediate outflow CdA
                mvarDataOrigin(12) = ScenarioName
            Case 24 To 26 'Intermediate Orifice Trigger
                mvarDataOrigin(13) = ScenarioName
            Case 27 'Delay Setpoint
                mvarDataOrigin(14) = ScenarioName
        End Select

    End Sub
    ''' <summary>
    ''' Sets the type name from JunctionTypeText(25), which is the same code CopyJctTypeFrom
    ''' accepts. It also sets the pipe limit to 2, an empty parameter list and the version number
    ''' checked when reading files.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        ' Initialize the class on loading

        ' Set name of junction
        JctTypeName = JunctionTypeText(25)

        ' Set maximum number of pipes (initial setting)
        mvarMaxNumPipes = 2

        ' Set the model data parameter numbers (initial setting)
        mvarNumMDParameters = 0

        ' Set the version number for checking on reading file
        ' 3.2 Adds intermediate orifice trigger pressure to the grid screen
        JctTypeVerNum = 8

    End Sub
    Public Sub New()
        ' The bound of 15 covers origin indices 2 to 14 used by SetDataOrigin. These arrays must
        ' be sized before any scenario origin is recorded.
        ReDim mvarDataOrigin(15)
        ReDim mvarDataOriginDisplay(15)
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Builds the default list as NumBefore common codes, then the eight valve codes, then NumAfter
    ''' common codes. With NumBefore 2 and NumAfter 3, the list holds 13 entries, the valve codes
    ''' sit at positions 3 to 10, and common entries 3 to 5 move to 11 to 13.
    ''' </summary>
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)

        ' Sets the parameters and defaults associated with junction type
        Dim LoopCount As Integer
        Dim InsertCount As Integer

        If EXE_Mode Then On Error Resume Next


        ' This must equal the number of valve codes assigned below. The intermediate CdA, trigger,
        ' initial mass, liquid temperature and pipe count are selectable but not in the defaults.
        InsertCount = 8

        ' Redefine the common array to accomodate new values
        mvarNumMDParameters = NumBefore + InsertCount + NumAfter
        ReDim mvarMDParameters(mvarNumMDParameters)

        ' Straight copy preceding definitions common to all types
        For LoopCount = 1 To NumBefore
            mvarMDParameters(LoopCount) = CommonArray(LoopCount)
        Next LoopCount

        ' Set the jcttype-specific defaults

        ' Item of data at this location (new item)
        mvarMDParameters(NumBefore + 1) = CType(jctVacValvelistItems.jctVacValvelistValveType, Integer)

        ' Item of data at this location (previously in jctel, now in jcttype)
        mvarMDParameters(NumBefore + 2) = CType(jctVacValvelistItems.jctVacValvelistCrackPressure, Integer)
        mvarMDParameters(NumBefore + 3) = CType(jctVacValvelistItems.jctVacValvelistCdA_In, Integer)
        mvarMDParameters(NumBefore + 4) = CType(jctVacValvelistItems.jctVacValvelistCdA_Out, Integer)
        mvarMDParameters(NumBefore + 5) = CType(jctVacValvelistItems.jctVacValvelistGasExternalPressure, Integer)
        mvarMDParameters(NumBefore + 6) = CType(jctVacValvelistItems.jctVacValvelistGasExternalTemperature, Integer)
        mvarMDParameters(NumBefore + 7) = CType(jctVacValvelistItems.jctVacValvelistGasProperties, Integer)
        mvarMDParameters(NumBefore + 8) = CType(jctVacValvelistItems.jctVacValvelistDelaySetpoint, Integer)

        ' Straight copy succeeding definitions common to all types
        For LoopCount = 1 To NumAfter
            ' The trailing common codes are read from just after the leading ones in CommonArray.
            ' CommonArray must hold NumBefore + NumAfter entries from index 1.
            mvarMDParameters(NumBefore + InsertCount + LoopCount) = CommonArray(NumBefore + LoopCount)
        Next LoopCount

    End Sub
    ''' <summary>
    ''' Empties the parameter list. ResetJctTypeMDToTempSettings calls it before replaying a
    ''' snapshot.
    ''' </summary>
    Public Sub ClearAllJctTypeMDParams()

        ' Resets the parameter definitions for the branch type

        If EXE_Mode Then On Error Resume Next

        mvarNumMDParameters = 0
        ' The count is 0 with a small array left in place. Appends through SetJctTypeMDParam start
        ' again at index 1.
        ReDim mvarMDParameters(1)

    End Sub
    ''' <summary>
    ''' Drops any snapshot held by MakeTempJctTypeMDSettings.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()

        ' Clear the MDStore storage area
        mvarMDStore = Nothing

    End Sub
    ''' <summary>
    ''' The only branch is Case Else, so every old code is returned unchanged.
    ''' </summary>
    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer

        ' Looks up and converts old I4 parameter to current param
        ' In I4 v1.0 must add 100 to the old param

        Select Case OldI4Param
            Case Else
                ConvertI4MDParam = CType(OldI4Param, Integer)
        End Select

    End Function
    ''' <summary>
    ''' Applies one change request to a valve setting and returns an error code. For settings with
    ''' units, missing units are filled from the request or from SolverUnits. A new value is stored
    ''' only if it passes the checks in its case, and unknown parameter IDs return
    ''' chngerrInvalidParamID.
    ''' </summary>
    Public Function ChangeJctSpecificParams(ByRef PrameterID As ComponentData.ChangeParamsEnum, ByRef ChangeCode As ComponentData.ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String, Optional ByVal SetInfo As FileIO_Mod.APISetInfo = Nothing, Optional ByVal NewUnitsParam As String = Nothing) As ComponentData.ChangeObjErrorEnum

        ' Makes changes to the air valve specific data
        Dim SinParam As Single
        Dim IntParam As Integer
        Dim NewValue As Single
        Dim ErrorReturn As ComponentData.ChangeObjErrorEnum

        If EXE_Mode Then On Error Resume Next


        ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrNone
        Select Case PrameterID

            ' The special condition is validated but not stored here. Only 0 and 5 are accepted.
            Case ComponentData.ChangeParamsEnum.prmPipeSpecialCond
                IntParam = NewIntParam
                If IntParam = 0 Or IntParam = 5 Then
                    ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrNone
                Else
                    ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                End If
                ChangeJctSpecificParams = ErrorReturn
                Exit Function

                ' Change of paramters unique to this junction
            Case ComponentData.ChangeParamsEnum.prmJctAirValveType
                IntParam = ValveType
                ' ChangeSingleValue receives ChangeCode, the new value and a working copy of the
                ' current value. The copy is stored only if no error comes back and it is zero or
                ' more.
                ChangeSingleValue(ChangeCode, NewIntParam, IntParam, ErrorReturn)
                If ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                    ' Only a result of zero or more is stored.
                    If IntParam >= 0 Then
                        ValveType = IntParam
                    Else
                        ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If
                ChangeJctSpecificParams = ErrorReturn
                Exit Function

            Case ComponentData.ChangeParamsEnum.prmJctAirValveOrificeCdAInflow
                ' A missing or "None" unit keeps the existing units, or uses SolverUnits(1) when
                ' there are none. Units are assigned before the value is checked, so a rejected
                ' value still leaves the new units in place.
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If UnitsExist(CdA_InUnits) = False Then
                        CdA_InUnits = SolverUnits(1)
                    End If
                Else
                    CdA_InUnits = NewUnitsParam
                End If
                SinParam = CdA_In
                ' Only a positive area is stored. Zero or a negative result returns
                ' chngerrParamValueInvalid and leaves the old CdA.
                ChangeSingleValue(ChangeCode, NewSingleParam, SinParam, ErrorReturn)
                If ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                    If SinParam > 0 Then
                        CdA_In = SinParam
                    Else
                        ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If
                ChangeJctSpecificParams = ErrorReturn
                Exit Function
                'Orifice CdA tags
            Case ComponentData.ChangeParamsEnum.prmJctAirValveOrificeCdAOutflow
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If UnitsExist(CdA_OutUnits) = False Then
                        CdA_OutUnits = SolverUnits(1)
                    End If
                Else
                    CdA_OutUnits = NewUnitsParam
                End If
                SinParam = CdA_Out
                ChangeSingleValue(ChangeCode, NewSingleParam, SinParam, ErrorReturn)
                If ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                    If SinParam > 0 Then
                        CdA_Out = SinParam
                    Else
                        ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If
                ChangeJctSpecificParams = ErrorReturn
                Exit Function

            Case ComponentData.ChangeParamsEnum.prmJctAirValveOrificeCdAIntermediate
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If UnitsExist(CdA_Intermediate_OutUnits) = False Then
                        CdA_Intermediate_OutUnits = SolverUnits(1)
                    End If
                Else
                    CdA_Intermediate_OutUnits = NewUnitsParam
                End If
                SinParam = CdA_Intermediate_Out

                ChangeSingleValue(ChangeCode, NewSingleParam, SinParam, ErrorReturn)
                If ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                    If SinParam > 0 Then
                        CdA_Intermediate_Out = SinParam
                    Else
                        ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If
                ChangeJctSpecificParams = ErrorReturn
                Exit Function

                'Gas Pressure
            Case ComponentData.ChangeParamsEnum.prmJctAirValveGasPressure


                ' Gas pressure follows the same units rule, with SolverUnits(6) as the fallback
                ' family.
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If UnitsExist(GasExternalPressureUnits) = False Then
                        GasExternalPressureUnits = SolverUnits(6)
                    End If
                Else
                    GasExternalPressureUnits = NewUnitsParam
                End If
                SinParam = GasExternalPressure
                ChangeSingleValue(ChangeCode, NewSingleParam, SinParam, ErrorReturn)
                If ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                    'check if units exist
                    If UnitsExist(GasExternalPressureUnits) = False Then
                        ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrParamNoUnits
                    Else
                        'if a positive value is give, change the gas pressure
                        If SinParam > 0 Then
                            GasExternalPressure = SinParam
                        Else
                            'Otherwise, convert the value into psia
                            NewValue = ConvertPressure(SinParam, GasExternalPressureUnits, "psia", -1)
                            ' A zero or negative entry is kept only when ConvertPressure turns it
                            ' into a positive psia value. The entered number is what gets stored,
                            ' not the converted one.
                            If NewValue > 0 Then
                                GasExternalPressure = SinParam
                            Else
                                ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                End If
                ChangeJctSpecificParams = ErrorReturn
                Exit Function

                'Gas Temperature
            Case ComponentData.ChangeParamsEnum.prmJctAirValveGasTemperature
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If UnitsExist(GasExternalTemperatureUnits) = False Then
                        GasExternalTemperatureUnits = SolverUnits(7)
                    End If
                Else
                    GasExternalTemperatureUnits = NewUnitsParam
                End If
                SinParam = GasExternalTemperature
                ChangeSingleValue(ChangeCode, NewSingleParam, SinParam, ErrorReturn)
                If ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                    If UnitsExist(GasExternalTemperatureUnits) = False Then
                        ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrParamNoUnits
                    Else
                        ' A non-positive temperature is kept when it is above zero in Rankine. For
                        ' example, a Fahrenheit value below zero is still well above absolute zero
                        ' and passes.
                        If SinParam > 0 Then
                            GasExternalTemperature = SinParam
                        Else
                            'Otherwise, convert the value into Rankine
                            NewValue = ConvertTemperature(SinParam, GasExternalTemperatureUnits, "deg. R")
                            If NewValue > 0 Then
                                GasExternalTemperature = SinParam
                            Else
                                ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                End If
                ChangeJctSpecificParams = ErrorReturn
                Exit Function


            Case ComponentData.ChangeParamsEnum.prmJctAirValveInitialGasMass
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If UnitsExist(InitalGasMassUnits) = False Then
                        InitalGasMassUnits = SolverUnits(28)
                    End If
                Else
                    InitalGasMassUnits = NewUnitsParam
                End If
                SinParam = InitalGasMass
                ChangeSingleValue(ChangeCode, NewSingleParam, SinParam, ErrorReturn)
                If ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                    If SinParam > 0 Then
                        InitalGasMass = SinParam
                    Else
                        ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If
                ChangeJctSpecificParams = ErrorReturn
                Exit Function

            Case ComponentData.ChangeParamsEnum.prmJctAirValveCrackPressure
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If UnitsExist(CrackPressureUnits) = False Then
                        CrackPressureUnits = SolverUnits(6)
                    End If
                Else
                    CrackPressureUnits = NewUnitsParam
                End If
                SinParam = CrackPressure

                ChangeSingleValue(ChangeCode, NewSingleParam, SinParam, ErrorReturn)
                If ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                    If UnitsExist(CrackPressureUnits) = False Then
                        ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrParamNoUnits
                    Else
                        ' A positive cracking pressure is stored as entered. Zero or negative is
                        ' allowed only for CrackPressureType 1 and only when it converts to a
                        ' positive psia value.
                        If SinParam > 0 Then
                            CrackPressure = SinParam
                        Else
                            'if the crack pressure type is like type pressure, if value entered is less than 0 convert into psia
                            If CrackPressureType = 1 Then
                                NewValue = ConvertPressure(SinParam, CrackPressureUnits, "psia", -1)
                                If NewValue > 0 Then
                                    CrackPressure = SinParam
                                Else
                                    ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                                End If
                            Else
                                ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                End If
                ChangeJctSpecificParams = ErrorReturn
                Exit Function

                'Intermediate Orifice Trigger in case of type 3
            Case ComponentData.ChangeParamsEnum.prmJctAirValveTrigger
                ' The trigger has no unit fallback, so it fails with chngerrParamNoUnits unless
                ' units are already set. Non-positive values are allowed only for a pressure
                ' trigger that converts to positive psia.
                SinParam = IntermediateOrificeTrigger
                ChangeSingleValue(ChangeCode, NewSingleParam, SinParam, ErrorReturn)
                If ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                    If UnitsExist(IntermediateOrificeTriggerUnits) = False Then
                        ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrParamNoUnits
                    Else
                        If SinParam > 0 Then
                            IntermediateOrificeTrigger = SinParam
                        Else
                            If IntermediateOrificeTriggerType = 0 Then
                                NewValue = ConvertPressure(SinParam, IntermediateOrificeTriggerUnits, "psia", -1)
                                If NewValue > 0 Then
                                    IntermediateOrificeTrigger = SinParam
                                Else
                                    ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                                End If
                            Else
                                ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                End If
                ChangeJctSpecificParams = ErrorReturn
                Exit Function

            ' chngerrInvalidParamID is returned for any parameter this valve does not handle.
            Case Else
                ErrorReturn = ComponentData.ChangeObjErrorEnum.chngerrInvalidParamID
        End Select

        ChangeJctSpecificParams = ErrorReturn

    End Function

    ''' <summary>
    ''' The getter and setter read and write mvarOptimizeFlag directly, with no range checks. The
    ''' stored value is -1 after InitializeJctType or ParseJctTypeData.
    ''' </summary>
    Public Property OptimizeFlag() As Integer
        Get
            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set(ByVal Value As Integer)

            ' Gives an integer flag used in some optimizations at the beginning of a run

            If EXE_Mode Then On Error Resume Next


            mvarOptimizeFlag = Value

        End Set
    End Property

    ''' <summary>
    ''' Captures the nine run-state fields for a later LoadCheckpoint. User settings and derived
    ''' constants are not included, so they must match when the checkpoint is restored.
    ''' </summary>
    Public Function BuildCheckpoint() As Checkpoint.CheckpointAirValve

        Dim Chk As New Checkpoint.CheckpointAirValve

        Chk.DelayTimer = Me.DelayTimer
        Chk.GasMass = Me.GasMass
        Chk.GasPressure = Me.GasPressure
        Chk.GasVolume = Me.GasVolume
        Chk.LastFlowIn = Me.LastFlowIn
        Chk.LastLiquidFlowOut = Me.LastLiquidFlowOut
        Chk.PRatio = Me.PRatio
        Chk.UseIntOrifice = Me.UseIntOrifice
        Chk.Zone = Me.Zone

        Return Chk

    End Function

    ''' <summary>
    ''' Restores the same nine fields BuildCheckpoint saves. It assumes the constants from
    ''' SetupTransientData are already in place for this valve.
    ''' </summary>
    Public Sub LoadCheckpoint(ByVal Chk As Checkpoint.CheckpointAirValve)

        Me.DelayTimer = Chk.DelayTimer
        Me.GasMass = Chk.GasMass
        Me.GasPressure = Chk.GasPressure
        Me.GasVolume = Chk.GasVolume
        Me.LastFlowIn = Chk.LastFlowIn
        Me.LastLiquidFlowOut = Chk.LastLiquidFlowOut
        Me.PRatio = Chk.PRatio
        Me.UseIntOrifice = Chk.UseIntOrifice
        Me.Zone = Chk.Zone

    End Sub

    ''' <summary>
    ''' Built on first access and then reused. It stays Nothing until SpecialConditionOptions is
    ''' read.
    ''' </summary>
    Private mvarSpecialConditionOptions As Dictionary(Of SpecCondEnum, String)
    Public ReadOnly Property SpecialConditionOptions() As Dictionary(Of SpecCondEnum, String)
        Get
            ' The dictionary is filled once with None and Ignore. Later reads return the same
            ' instance, so changes a caller makes to it persist.
            If mvarSpecialConditionOptions Is Nothing Then
                mvarSpecialConditionOptions = New Dictionary(Of SpecCondEnum, String)
                mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_NONE, "None")
                mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_IGNORE, "Ignore Air Valve")
            End If
            Return mvarSpecialConditionOptions
        End Get
    End Property

End Class
