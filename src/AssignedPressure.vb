Option Strict Off
Option Explicit On

Imports System.Linq
Imports System.Text
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports VB = Microsoft.VisualBasic

Friend Class AssignedPressure

    ''' <summary>
    ''' History values for the no-reflection boundary (TransientSpecialCondition = 2).
    ''' SetupTransientData seeds the P and Flow members from the first connected pipe when that
    ''' condition is set and zeroes them otherwise. The VV members are assigned in this class only
    ''' by LoadCheckpoint. BuildCheckpoint and LoadCheckpoint save and restore these twelve values
    ''' plus LastPressure, so a new history field has to be added to both.
    ''' </summary>
    Public PInfTMinus1 As Double
    Public FlowInfTMinus1 As Double
    Public PNSec1TMinus2 As Double
    Public PNSec2TMinus3 As Double
    Public PNSec2TMinus2 As Double
    Public FlowNSec1TMinus2 As Double
    Public FlowNSec2TMinus3 As Double
    Public FlowNSec2TMinus2 As Double
    Public VVInfTMinus1 As Double
    Public VVNSec1TMinus2 As Double
    Public VVNSec2TMinus3 As Double
    Public VVNSec2TMinus2 As Double
    ''' <summary>
    ''' Seeded with PressureSteady by SetupInitialSolverData for the two transient analysis types,
    ''' and carried through checkpoints.
    ''' </summary>
    Public LastPressure As Single
    ''' <summary>
    ''' Per-pipe arrays indexed by the junction's pipe slot, 1 to mvarMaxNumPipes; slot 0 is
    ''' allocated but not used. Only InitializeJctType sizes them. The K_In, K_Out and
    ''' ElevationDelta properties bound their index by NumJctTypePipes, while most other routines
    ''' here index these arrays directly.
    ''' </summary>
    Private mvarK_In() As Single
    Private mvarK_Out() As Single
    Private mvarElevationDelta() As Single
    ''' <summary>
    ''' Pressure-type flag: 0 is shown as stagnation pressure and any other value as static.
    ''' ParseJctTypeData turns a negative stored value into 1. JctConnectionsOK rejects a value of 1
    ''' on a junction with more than one pipe, and SetupTransientData computes a nonzero
    ''' StaticMultiplier only when the flag is not 0.
    ''' </summary>
    Public Stagnation As Integer
    Public Pressure As Single
    Public PressureUnits As String
    Public Temperature As Single
    Public TemperatureUnits As String
    ''' <summary>
    ''' Stored as Integer but tested against True in the display routines. A Boolean written into it
    ''' under Option Strict Off becomes -1 or 0.
    ''' </summary>
    Public BalanceEnergy As Integer
    Public BalanceConcentration As Integer
    Private mvarRestrictedArea As Single 'units of Feet squared
    Private mvarRestrictedAreaUnits As String
    Public FluidName As String
    Public BaseAreaType_Renamed As Integer
    Public BaseAreaValue As Single
    Public BaseAreaUnits As String
    Public ElevationDeltaUnits As String
    ''' <summary>
    ''' The two transient tables: index 0 is the first transient and index 1 the second. They stay
    ''' Nothing until InitializeJctType creates them, and every transient routine here dereferences
    ''' both without a Nothing check.
    ''' </summary>
    Dim mvarTransientData(1) As RawDataSet
    ''' <summary>
    ''' 0 means the transient Y values are absolute pressures in PressureUnits. 1 means they are a
    ''' percent of the steady value, which SteadyTransientConsistent then expects to start at
    ''' exactly 100.
    ''' </summary>
    Public PctDependentValues As Integer
    ''' <summary>
    ''' 0 none, 1 ignore transient data, 2 no reflections (infinite pipe), as the display routines
    ''' label them. Writes go through the TransientSpecialCondition property so the owning junction
    ''' receives the same value.
    ''' </summary>
    Private mvarTransientSpecialCondition As Integer
    ''' <summary>
    ''' Integers behind the Boolean RepeatTransient property; index 0 belongs to the first transient
    ''' and index 1 to the second.
    ''' </summary>
    Private mvarRepeatTransient(1) As Integer
    ''' <summary>
    ''' Transient initiation mode: 0 start time, 1 single event, 2 cyclic dual events, 3 sequential
    ''' dual events. Values of 2 or more make the second event and second table relevant.
    ''' </summary>
    Public AbsoluteTime As Integer
    Public HeatType As Integer
    ''' <summary>
    ''' Event definitions, two slots each: slot 0 is the first event and slot 1 the second.
    ''' InitializeJctType sets the integer members to -1, and the display code treats a negative
    ''' EventParameter as an event that is not defined.
    ''' </summary>
    Private mvarEventParameter(1) As Integer
    Private mvarEventOperator(1) As Integer
    Private mvarEventValue(1) As Single
    Private mvarEventValueUnits(1) As String
    Private mvarEventFirstLocation(1) As Integer
    Private mvarEventFirstObject(1) As Integer
    Private mvarEventSecondLocation(1) As Integer
    Private mvarEventSecondObject(1) As Integer
    ''' <summary>
    ''' Sizing level. ChangeJctSpecificParams accepts only 0, 2 or 3 and refuses any change while
    ''' the stored value is -1. The model-data text also recognises 5.
    ''' </summary>
    Private mvarOptimizeFlag As Integer
    Public JctCostDBDesc As String
    Public Periodic As Integer
    Public ChoppedSine As Integer
    Public Frequency As Single
    Public Amplitude As Single
    Public AmplitudeUnits As String
    ''' <summary>
    ''' Selected model-data parameter IDs, kept 1-based in mvarMDParameters with their count in
    ''' mvarNumMDParameters. SetJctTypeMDParam adds and removes entries, MakeTempJctTypeMDSettings
    ''' snapshots the list into mvarMDStore, and ResetJctTypeMDToTempSettings restores it.
    ''' </summary>
    Private mvarNumMDParameters As Integer
    Private mvarMDParameters() As Integer
    Private mvarMDStore As DynamicArray 'Storage for temporary version of model data settings
    ''' <summary>
    ''' Restricted area converted to square feet. Both the RestrictedArea setter and the
    ''' RestrictedAreaUnits setter recompute it whenever the units are valid.
    ''' </summary>
    Public RestrictedAreaSqFt As Single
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
    ''' <summary>
    ''' Set to 2 by InitializeJctType, matching the two transient tables.
    ''' </summary>
    Public NumTransientDataTypes As Integer
    Public NumTransientOutput As Integer
    Public JctTypeName As String
    Public JctTypeVerNum As Integer
    Public ParentJctIndex As Integer
    ''' <summary>
    ''' Pipe count used as the bound for the K and elevation accessors and for the per-pipe loops in
    ''' ParseJctTypeData and BuildJctTypeData. JctConnectionsOK resets it to the parent junction's
    ''' pipe count, so a stored record must be read with the same count it was written with.
    ''' </summary>
    Public NumJctTypePipes As Integer
    ''' <summary>
    ''' Capacity of the per-pipe arrays. It is set to 25 when the object is constructed, and it sets
    ''' the number of per-pipe columns in the model-data grid.
    ''' </summary>
    Private mvarMaxNumPipes As Integer
    Public NumJctTypePopUpLines As Integer
    ''' <summary>
    ''' Elevation deltas converted to feet by SetupTransientData and read through PipeElevDeltaFt.
    ''' Slots keep their earlier contents when ElevationDeltaUnits is not valid.
    ''' </summary>
    Dim mvarPipeElevDeltaFt() As Single

    'solver variables
    Public TransientExists As Boolean
    ''' <summary>
    ''' Steady pressure in solver units, computed in SetupInitialSolverData with ambient pressure
    ''' taken at the junction's elevation.
    ''' </summary>
    Public PressureSteady As Single
    ''' <summary>
    ''' Per-pipe resistances built by SetupTransientData and re-sized there to the current pipe
    ''' count. The Resistance property returns them unless a TV friction model is active.
    ''' </summary>
    Private mvarResistanceIn() As Single
    Private mvarResistanceOut() As Single
    Public ResistanceDataExists As Boolean 'used to determine if W-H pipes need to add resistance to Tees
    Public AmplitudeSolver As Single
    ''' <summary>
    ''' Zero when Stagnation is 0; otherwise derived in SetupTransientData from the density and
    ''' reduced area of the first connected pipe.
    ''' </summary>
    Public StaticMultiplier As Single
    Private mvarEventFirstObjectIndex(1) As Integer
    Private mvarEventSecondObjectIndex(1) As Integer
    Public PressureSolver As Single
    Public TemperatureSolver As Single
    Public TemperatureSteady As Single
    ''' <summary>
    ''' Set to 1 or -1 inside SetupTransientData while the infinite-pipe history is seeded, and
    ''' reset to 0 at the end of SetupTransientData and SetupInitialSolverData.
    ''' </summary>
    Public StartIndex As Integer
    Public InfinitePipeCavitationReached As Boolean
    ''' <summary>
    ''' User values saved by TransferSolverValuesToUser before it overwrites them, so a later call
    ''' with ResetFlag restores them.
    ''' </summary>
    Private mvarStoredPressure As Single
    Private mvarStoredElevation As Single
    Private mvarStoredTemperature As Single
    'Model data listing defintions
    Private mvarNumPropDefs As Integer
    ''' <summary>
    ''' Property-definition checklist. GetPropertyDefinedString with PrevLineNumber = -2 resets it
    ''' to room for ten entries (slots 1 to 10). JctConnectionsOK and JctPropertiesOK then append
    ''' one entry per check: status 1 means defined and 0 means undefined.
    ''' </summary>
    Private mvarPropDefString() As String
    Private mvarPropDefStatus() As Integer
    'Data origin for Scenario Manager
    Private mvarDataOrigin() As String
    ''' <summary>
    ''' Both origin arrays are sized to slots 0 to 20 in the constructor.
    ''' </summary>
    Private mvarDataOriginDisplay() As String

    Public Property StaticKChoked As Boolean

    ''' <summary>
    ''' Copies chosen groups of settings from SourceJct's data into this object, one group for each
    ''' checked row of the grid. Column 1 of each row holds the checkbox, and RowData holds one of
    ''' the jctpresknownlistItems codes that FillJctTypeGrid passes to AddCheckBoxGridRow. The
    ''' result is True only when a transient table was refused because of a unit mismatch; in that
    ''' case the explanation lines are added to the owning junction's error array and the old table
    ''' is kept. Rows are handled top to bottom, so a Pressure row above a transient row updates
    ''' PressureUnits before the units check runs.
    ''' </summary>
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As JunctionCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean
        If EXE_Mode Then On Error Resume Next

        Dim i As Integer
        CopyJctTypeDataFromGrid = False
        Dim pipeIndex As Integer
        Dim pCtr As Integer
        Dim jctPressKnown As AssignedPressure
        ' Holds a reference to the source's object, not a copy. The assignments below read the
        ' source's live values.
        jctPressKnown = SourceJct.JPresKnown
        For i = 0 To GEGrid.Rows - 1
            'If the row is checked,
            If GEGrid.Cell(CellPropertySettings.flexcpChecked, i, 1) = CellCheckedSettings.flexChecked Then
                ' RowData codes with no Case here, such as header rows, are skipped.
                Select Case GEGrid.RowData(i)
                    Case jctpresknownlistItems.jctpresknownFluid
                        FluidName = jctPressKnown.FluidName
                    Case jctpresknownlistItems.jctpresknownPressure
                        Stagnation = jctPressKnown.Stagnation
                        Pressure = jctPressKnown.Pressure
                        PressureUnits = jctPressKnown.PressureUnits
                    Case jctpresknownlistItems.jctpresknownTemperature
                        Temperature = jctPressKnown.Temperature
                        TemperatureUnits = jctPressKnown.TemperatureUnits
                    Case jctpresknownlistItems.jctpresknownBalEnergy
                        BalanceEnergy = jctPressKnown.BalanceEnergy
                    Case jctpresknownlistItems.jctpresknownBalConcentration
                        BalanceConcentration = jctPressKnown.BalanceConcentration
                    Case jctpresknownlistItems.jctpresknownKFactors
                        ' When the pipe counts match, each pipe copies its own slot. Otherwise
                        ' every pipe of this junction gets the source's pipe 1 values; for
                        ' example, with three pipes here and two on the source, slots 1 to 3 all
                        ' receive the source's K_In(1) and K_Out(1).
                        For pCtr = 1 To NumJctTypePipes
                            If NumJctTypePipes = SourceJct.NumberOfPipes Then
                                pipeIndex = pCtr
                            Else
                                pipeIndex = 1
                            End If
                            mvarK_In(pCtr) = jctPressKnown.K_In(pipeIndex)
                            mvarK_Out(pCtr) = jctPressKnown.K_Out(pipeIndex)
                        Next pCtr
                    Case jctpresknownlistItems.jctpresknownElevDelta
                        For pCtr = 1 To NumJctTypePipes
                            If NumJctTypePipes = SourceJct.NumberOfPipes Then
                                pipeIndex = pCtr
                            Else
                                pipeIndex = 1
                            End If
                            ' Same pipe-matching rule as the K factors. The units are copied once
                            ' after the loop.
                            mvarElevationDelta(pCtr) = jctPressKnown.ElevationDelta(pipeIndex)
                        Next pCtr
                        ElevationDeltaUnits = jctPressKnown.ElevationDeltaUnits
                    Case jctpresknownlistItems.jctpresknownCdA
                        ' The area is set first, converted with the old units, and then the units
                        ' setter converts again, so RestrictedAreaSqFt ends up consistent with
                        ' both new values.
                        RestrictedArea = jctPressKnown.RestrictedArea
                        RestrictedAreaUnits = jctPressKnown.RestrictedAreaUnits
                    Case jctpresknownlistItems.jctpresknownBaseArea
                        BaseAreaType_Renamed = jctPressKnown.BaseAreaType_Renamed
                        BaseAreaValue = jctPressKnown.BaseAreaValue
                        BaseAreaUnits = jctPressKnown.BaseAreaUnits
                    Case jctpresknownlistItems.jctpresknownlistOptFlag
                        OptimizeFlag = jctPressKnown.OptimizeFlag
                    Case jctpresknownlistItems.jctpresknownFirstTransientData
                        ' A table whose first Y column is in "Percent" is always accepted.
                        ' Otherwise its units must equal this junction's PressureUnits; for
                        ' example, pressure in psia and a table in bar gives three error lines and
                        ' a True result.
                        If PressureUnits <> jctPressKnown.TransientData(0).YUnits(1) And jctPressKnown.TransientData(0).YUnits(1) <> "Percent" Then
                            GlobalDeclarations.JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(GlobalDeclarations.JctObj(ParentJctIndex).Number) & " - New transient data units (" & jctPressKnown.TransientData(0).YUnits(1) & ") do not match original Pressure units (" & PressureUnits & ").")
                            GlobalDeclarations.JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(GlobalDeclarations.JctObj(ParentJctIndex).Number) & " by selecting the correct Pressure units")
                            GlobalDeclarations.JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Pressure Model tab, or by applying changes to the J" & ToSTR(GlobalDeclarations.JctObj(ParentJctIndex).Number) & " Pressure.")
                            CopyJctTypeDataFromGrid = True
                        Else
                            ' Empties the target table and resets its units before CopyMeFrom
                            ' fills it.
                            ClearAllTransientData(0)
                            mvarTransientData(0).CopyMeFrom(jctPressKnown.TransientData(0))
                            ' The percent flag travels with the table so the copied values keep
                            ' their meaning. Copying the second table also overwrites the flag set
                            ' by the first.
                            PctDependentValues = jctPressKnown.PctDependentValues
                        End If
                    Case jctpresknownlistItems.jctpresknownSecondTransientData
                        If PressureUnits <> jctPressKnown.TransientData(1).YUnits(1) And jctPressKnown.TransientData(1).YUnits(1) <> "Percent" Then
                            GlobalDeclarations.JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(GlobalDeclarations.JctObj(ParentJctIndex).Number) & " - New transient data units (" & jctPressKnown.TransientData(1).YUnits(1) & ") do not match original Pressure units (" & PressureUnits & ").")
                            GlobalDeclarations.JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(GlobalDeclarations.JctObj(ParentJctIndex).Number) & " by selecting the correct Pressure units")
                            GlobalDeclarations.JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Pressure Model tab, or by applying changes to the J" & ToSTR(GlobalDeclarations.JctObj(ParentJctIndex).Number) & " Pressure.")
                            CopyJctTypeDataFromGrid = True
                        Else
                            ClearAllTransientData(1)
                            mvarTransientData(1).CopyMeFrom(jctPressKnown.TransientData(1))
                            PctDependentValues = jctPressKnown.PctDependentValues
                        End If
                    Case jctpresknownlistItems.jctpresknownTransientSpecialCondition
                        TransientSpecialCondition = jctPressKnown.TransientSpecialCondition
                    Case jctpresknownlistItems.jctpresknownRepeatTransient
                        ' One grid row carries both repeat flags.
                        RepeatTransient(0) = jctPressKnown.RepeatTransient(0)
                        RepeatTransient(1) = jctPressKnown.RepeatTransient(1)
                    Case jctpresknownlistItems.jctpresknownAbsoluteTime
                        AbsoluteTime = jctPressKnown.AbsoluteTime
                    Case jctpresknownlistItems.jctpresknownFirstEvent
                        EventParameter(0) = jctPressKnown.EventParameter(0)
                        EventOperator(0) = jctPressKnown.EventOperator(0)
                        EventValue(0) = jctPressKnown.EventValue(0)
                        EventValueUnits(0) = jctPressKnown.EventValueUnits(0)
                        EventFirstLocation(0) = jctPressKnown.EventFirstLocation(0)
                        EventFirstObject(0) = jctPressKnown.EventFirstObject(0)
                        EventSecondLocation(0) = jctPressKnown.EventSecondLocation(0)
                        EventSecondObject(0) = jctPressKnown.EventSecondObject(0)
                    Case jctpresknownlistItems.jctpresknownSecondEvent
                        EventParameter(1) = jctPressKnown.EventParameter(1)
                        EventOperator(1) = jctPressKnown.EventOperator(1)
                        EventValue(1) = jctPressKnown.EventValue(1)
                        EventValueUnits(1) = jctPressKnown.EventValueUnits(1)
                        EventFirstLocation(1) = jctPressKnown.EventFirstLocation(1)
                        EventFirstObject(1) = jctPressKnown.EventFirstObject(1)
                        EventSecondLocation(1) = jctPressKnown.EventSecondLocation(1)
                        EventSecondObject(1) = jctPressKnown.EventSecondObject(1)
                    Case jctpresknownlistItems.jctpresknownPeriodic
                        Periodic = jctPressKnown.Periodic
                    Case jctpresknownlistItems.jctpresknownChoppedSine
                        ChoppedSine = jctPressKnown.ChoppedSine
                    Case jctpresknownlistItems.jctpresknownFrequency
                        Frequency = jctPressKnown.Frequency
                    Case jctpresknownlistItems.jctpresknownAmplitude
                        Amplitude = jctPressKnown.Amplitude
                        AmplitudeUnits = jctPressKnown.AmplitudeUnits
                End Select
            End If
        Next i

        ' Only the local reference is released; the source object is untouched.
        jctPressKnown = Nothing
    End Function

    ''' <summary>
    ''' Builds the checkbox grid used to choose which settings to copy, grouped under section
    ''' headers. Each row is tagged with a jctpresknownlistItems code for CopyJctTypeDataFromGrid.
    ''' Values without valid units show "Unspecified". No return value is assigned.
    ''' </summary>
    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As JunctionCommon)
        If EXE_Mode Then On Error Resume Next

        Dim i As Integer
        Dim ITEMFound As Boolean
        Dim NotDefined As String
        NotDefined = "Unspecified"

        With GEGrid
            'Correct any ITS variable names that were mislabeled - enhancement 8/8/05
            For i = .Rows - 1 To 0 Step -1
                ' Rows are scanned from the bottom so RemoveItem does not shift rows that have not
                ' been visited yet. "Inlet Elevation" in column 3 is renamed and "Outlet
                ' Elevation" rows are removed.
                If .Cell(CellPropertySettings.flexcpText, i, 3) = "Inlet Elevation" Then
                    .TextMatrix(i, 3) = "Elevation"
                ElseIf .Cell(CellPropertySettings.flexcpText, i, 3) = "Outlet Elevation" Then
                    .RemoveItem(i)
                End If
            Next i
        End With

        ' ITEMFound is overwritten by every call and never read, so the return values of these
        ' helper calls have no effect here.
        ITEMFound = AddCheckBoxGridHeaderSection(GEGrid, "Pressure Model", 0, 0, False, False)

        If UnitsExist(PressureUnits) Then
            ' Stagnation 0 gives the stagnation label and any other value the static label, the
            ' same mapping used by the pop-up and model-data text.
            If Stagnation = 0 Then
                ITEMFound = AddCheckBoxGridRow(GEGrid, "Pressure", ToSTR(Me.Pressure) & " " & GetCustomDisplayUnit(6, Me.PressureUnits) & " (stagnation)", 0, jctpresknownlistItems.jctpresknownPressure, "", False, "")
            Else
                ITEMFound = AddCheckBoxGridRow(GEGrid, "Pressure", ToSTR(Me.Pressure) & " " & GetCustomDisplayUnit(6, Me.PressureUnits) & " (static)", 0, jctpresknownlistItems.jctpresknownPressure, "", False, "")
            End If
        Else
            ITEMFound = AddCheckBoxGridRow(GEGrid, "Pressure", NotDefined, 0, jctpresknownlistItems.jctpresknownPressure, "", False, "")
        End If

        If UnitsExist(TemperatureUnits) Then
            ITEMFound = AddCheckBoxGridRow(GEGrid, "Temperature", ToSTR(Me.Temperature) & " " & GetCustomDisplayUnit(7, Me.TemperatureUnits), 0, jctpresknownlistItems.jctpresknownTemperature, "", False, "")
        Else
            ' An undefined temperature gets a row only when heat transfer is modeled; a defined
            ' one always gets a row.
            If IsHeatTransferModeled() Then
                ITEMFound = AddCheckBoxGridRow(GEGrid, "Temperature", NotDefined, 0, jctpresknownlistItems.jctpresknownTemperature, "", False, "")
            End If
        End If

        If IsHeatTransferModeled() Then
            If Me.BalanceEnergy = True Then
                ITEMFound = AddCheckBoxGridRow(GEGrid, "Energy balance", "On", 0, jctpresknownlistItems.jctpresknownBalEnergy, "", False, "")
            Else
                ITEMFound = AddCheckBoxGridRow(GEGrid, "Energy balance", "Off", 0, jctpresknownlistItems.jctpresknownBalEnergy, "", False, "")
            End If
        End If

        ITEMFound = AddCheckBoxGridHeaderSection(GEGrid, "Loss Coefficients", 0, 0, False, False)
        ' The K factor and elevation delta rows carry fixed text rather than values, because the
        ' copy applies the whole per-pipe set.
        ITEMFound = AddCheckBoxGridRow(GEGrid, "K Factor Data", "Apply New K Factor Data", 0, jctpresknownlistItems.jctpresknownKFactors, "", False, "")

        ITEMFound = AddCheckBoxGridRow(GEGrid, "Pipe Elevation Deltas", "Apply New Pipe Elevation Deltas", 0, jctpresknownlistItems.jctpresknownElevDelta, "", False, "")

        ' The whole transient section, including events, periodic pressure and tables, is added
        ' only when transient features are shown.
        If ShowTransientFeatures() Then
            'Transient model
            ITEMFound = AddCheckBoxGridHeaderSection(GEGrid, "Transient Data", 0, 0, False, False)
            ' A negative parameter is the "no event" marker set by InitializeJctType.
            If EventParameter(0) < 0 Then
                ITEMFound = AddCheckBoxGridRow(GEGrid, "First Event", "Undefined", 0, jctpresknownlistItems.jctpresknownFirstEvent, "", False, "")
            Else
                ITEMFound = AddCheckBoxGridRow(GEGrid, "First Event", GetEventText(EventParameter(0), False), 0, jctpresknownlistItems.jctpresknownFirstEvent, "", False, "")
            End If
            If EventParameter(1) < 0 Then
                ITEMFound = AddCheckBoxGridRow(GEGrid, "Second Event", "Undefined", 0, jctpresknownlistItems.jctpresknownSecondEvent, "", False, "")
            Else
                ITEMFound = AddCheckBoxGridRow(GEGrid, "Second Event", GetEventText(EventParameter(1), False), 0, jctpresknownlistItems.jctpresknownSecondEvent, "", False, "")
            End If

            ' AbsoluteTime values outside 0 to 3 add no row.
            Select Case Me.AbsoluteTime
                Case 0
                    ITEMFound = AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Start Time", 0, jctpresknownlistItems.jctpresknownAbsoluteTime, "", False, "")
                Case 1
                    ITEMFound = AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Single Event", 0, jctpresknownlistItems.jctpresknownAbsoluteTime, "", False, "")
                Case 2
                    ITEMFound = AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Cyclic Dual Events", 0, jctpresknownlistItems.jctpresknownAbsoluteTime, "", False, "")
                Case 3
                    ITEMFound = AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Sequential Dual Events", 0, jctpresknownlistItems.jctpresknownAbsoluteTime, "", False, "")
            End Select

            'Periodic Pressure added to Option Set section 10/29/03
            If Me.Periodic = True Then
                ' Waveform, frequency and amplitude rows are listed only when periodic pressure is
                ' on. A frequency of 0 or less, such as the -1 set by InitializeJctType, shows as
                ' unspecified.
                ITEMFound = AddCheckBoxGridRow(GEGrid, "Periodic Pressure", "Apply", 0, jctpresknownlistItems.jctpresknownPeriodic, "", False, "")
                'Waveform added to Option Set section 10/29/03
                If Me.ChoppedSine = True Then
                    ITEMFound = AddCheckBoxGridRow(GEGrid, "Waveform", "Chopped Sine Wave", 0, jctpresknownlistItems.jctpresknownChoppedSine, "", False, "")
                Else
                    ITEMFound = AddCheckBoxGridRow(GEGrid, "Waveform", "Standard Sine Wave", 0, jctpresknownlistItems.jctpresknownChoppedSine, "", False, "")
                End If

                If Frequency > 0 Then
                    ITEMFound = AddCheckBoxGridRow(GEGrid, "Frequency", ToSTR(Me.Frequency) & " /s", 0, jctpresknownlistItems.jctpresknownFrequency, "", False, "")
                Else
                    ITEMFound = AddCheckBoxGridRow(GEGrid, "Frequency", NotDefined, 0, jctpresknownlistItems.jctpresknownFrequency, "", False, "")
                End If

                If UnitsExist(AmplitudeUnits) Then
                    ITEMFound = AddCheckBoxGridRow(GEGrid, "Amplitude", ToSTR(Me.Amplitude) & " " & GetCustomDisplayUnit(11, Me.AmplitudeUnits), 0, jctpresknownlistItems.jctpresknownAmplitude, "", False, "")
                Else
                    ITEMFound = AddCheckBoxGridRow(GEGrid, "Amplitude", NotDefined, 0, jctpresknownlistItems.jctpresknownAmplitude, "", False, "")
                End If
            Else
                ITEMFound = AddCheckBoxGridRow(GEGrid, "Periodic Pressure", "Not Used", 0, jctpresknownlistItems.jctpresknownPeriodic, "", False, "")
            End If

            ' A table counts as present only when YDataVaries reports that its first Y column
            ' varies. A table with a constant value shows "None".
            If mvarTransientData(0).YDataVaries(1) Then
                ITEMFound = AddCheckBoxGridRow(GEGrid, "First Transient Data", "Apply New Transient Data", 0, jctpresknownlistItems.jctpresknownFirstTransientData, "", False, "")
            Else
                ITEMFound = AddCheckBoxGridRow(GEGrid, "First Transient Data", "None", 0, jctpresknownlistItems.jctpresknownFirstTransientData, "", False, "")
            End If
            If mvarTransientData(1).YDataVaries(1) Then
                ITEMFound = AddCheckBoxGridRow(GEGrid, "Second Transient Data", "Apply New Transient Data", 0, jctpresknownlistItems.jctpresknownSecondTransientData, "", False, "")
            Else
                ITEMFound = AddCheckBoxGridRow(GEGrid, "Second Transient Data", "None", 0, jctpresknownlistItems.jctpresknownSecondTransientData, "", False, "")
            End If
            ' The integer flags are combined with a bitwise Or, so any nonzero repeat flag on
            ' either table shows "Yes".
            If (mvarRepeatTransient(0) Or mvarRepeatTransient(1)) Then
                ITEMFound = AddCheckBoxGridRow(GEGrid, "Repeat Transient", "Yes", 0, jctpresknownlistItems.jctpresknownRepeatTransient, "", False, "")
            Else
                ITEMFound = AddCheckBoxGridRow(GEGrid, "Repeat Transient", "No", 0, jctpresknownlistItems.jctpresknownRepeatTransient, "", False, "")
            End If

            ' Special condition values other than 0, 1 and 2 add no row.
            Select Case Me.TransientSpecialCondition
                Case 0
                    ITEMFound = AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "None", 0, jctpresknownlistItems.jctpresknownTransientSpecialCondition, "", False, "")
                Case 1
                    ITEMFound = AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "Ignore Transient Data", 0, jctpresknownlistItems.jctpresknownTransientSpecialCondition, "", False, "")
                Case 2
                    ITEMFound = AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "No Reflections (Infinite Pipe)", 0, jctpresknownlistItems.jctpresknownTransientSpecialCondition, "", False, "")
            End Select
        End If

        ITEMFound = AddCheckBoxGridHeaderSection(GEGrid, "Optional", 0, 0, False, False)

        ' The parent junction's common rows go after the "Optional" header.
        Parent.FillEditGridJctCommon(GEGrid, Parent, False)

        If UnitsExist(RestrictedAreaUnits) Then
        Else
        End If

    End Function

    ''' <summary>
    ''' This subroutine copies the current transient values for the junction to the solver control.
    ''' It works a lot like the CopyJctValueToXTS routine; however, this one copies the JctType
    ''' class, not the junction class
    ''' </summary>
    ''' <param name="solverValueType">Indicates what solver variables to copy to (GSC, XTS, or both)</param>
    ''' <param name="GSCParameter">Only needed if the solverValueType is GSC in order to identify which GSC variable to transfer the value to.</param>
    ''' <REFERENCE>SVWTR code in MainControl.bas (copyToXTS routine)
    ''' </REFERENCE>
    ''' <remarks>Migrated from CodeBase.Junction_Cls on 7/20</remarks>

    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ValueToSet As Single = 0)
        ' Only the GSC path does anything. A call for XTS alone changes nothing, and only the
        ' pressure and temperature parameters are accepted. ValueToSet is stored as given, so the
        ' caller supplies it in solver units.
        Select Case solverValueType
            Case solverValueTypeEnum.solverValueTypeAll, solverValueTypeEnum.solverValueTypeGSC
                Select Case GSCParameter
                    Case JctGSCParamEnum.JctPressure
                        PressureSolver = ValueToSet
                    Case JctGSCParamEnum.JctTemperature
                        TemperatureSolver = ValueToSet
                End Select
        End Select

    End Sub

    ''' <summary>
    ''' This routine transfers the solver's GSC values to the user's values (e.g. for estimations)
    ''' </summary>
    ''' <param name="solverValueType">Indicates what solver variables to copy to (GSC, XTS, or both)</param>
    ''' <param name="GSCParameter">Only needed if the solverValueType is GSC in order to identify which GSC variable to transfer the value to.</param>
    ''' <reference>OPSUP_GSC.XLS form</reference>
    ''' <remarks>Migrated from CodeBase.Junction_Cls 7/20
    ''' Summer 2020. This routine could be used by SolverControl2012's estimate tool.
    '''</remarks>
    Public Sub TransferSolverValuesToUser(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)

        ' With ResetFlag False, the current user value is saved and then replaced by the solver
        ' value converted to user units through GetSolverValueInUserUnits. With ResetFlag True,
        ' the saved value is put back. The restore only makes sense after a save for the same
        ' parameter; otherwise it writes whatever the stored field last held. Elevation is read
        ' from and written to the owning junction rather than this object.
        Select Case solverValueType
            Case solverValueTypeEnum.solverValueTypeAll, solverValueTypeEnum.solverValueTypeGSC
                Select Case GSCParameter
                    Case JctGSCParamEnum.JctPressure
                        If ResetFlag = False Then
                            mvarStoredPressure = Pressure
                            Pressure = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0)
                        Else
                            Pressure = mvarStoredPressure
                        End If
                    Case JctGSCParamEnum.JctElevation
                        If ResetFlag = False Then
                            mvarStoredElevation = JctObj(ParentJctIndex).Elevation
                            JctObj(ParentJctIndex).Elevation = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0)
                        Else
                            JctObj(ParentJctIndex).Elevation = mvarStoredElevation
                        End If
                    Case JctGSCParamEnum.JctTemperature
                        If ResetFlag = False Then
                            mvarStoredTemperature = Temperature
                            Temperature = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0)
                        Else
                            Temperature = mvarStoredTemperature
                        End If
                End Select
        End Select

    End Sub

    Public Function GetTransientTextData() As String
        Dim TransCount As Integer
        Dim FirstTransient As Integer
        Dim SecondTransient As Integer
        Dim i As Integer
        Dim TransientTextString As New StringBuilder

        ' Returns an empty string when neither table's first Y column varies. Otherwise it returns
        ' a tab-indented, multi-line report headed by the junction's number and name.
        If Me.TransientData(0).YDataVaries(1) Or Me.TransientData(1).YDataVaries(1) Then
            TransientTextString.Append(JctObj(ParentJctIndex).NumberAndName(True, 1, False)).Append(" Transient Data:")
            If Me.TransientSpecialCondition = 1 Then TransientTextString.Append(ControlChars.NewLine).Append(ControlChars.Tab).Append("Transient Special Condition set - transient data will be ignored")
            If Me.PctDependentValues = 1 Then TransientTextString.Append(ControlChars.NewLine).Append(ControlChars.Tab).Append("Dependent values are a percent of steady-state values")

            ' Only the dual-event modes (AbsoluteTime 2 or 3) raise the loop's upper bound to 1.
            ' In the other modes the second table is never listed, even if it holds data.
            FirstTransient = 0
            SecondTransient = 0
            Select Case Me.AbsoluteTime
                Case 0 'Time data
                    TransientTextString.Append(ControlChars.NewLine).Append(ControlChars.Tab).Append("Time Data")
                Case 1 'Single Event Data
                    TransientTextString.Append(ControlChars.NewLine).Append(ControlChars.Tab).Append("Single Event Transient Data")
                Case 2 ' Dual Event Data
                    TransientTextString.Append(ControlChars.NewLine).Append(ControlChars.Tab).Append("First Event of Cyclic Dual Event Transient Data")
                    SecondTransient = 1
                Case 3 ' Dual Event Data
                    TransientTextString.Append(ControlChars.NewLine).Append(ControlChars.Tab).Append("First Event of Sequential Dual Event Transient Data")
                    SecondTransient = 1
            End Select

            'Cycle through the transients if dual.
            For TransCount = FirstTransient To SecondTransient
                ' A table whose first Y column does not vary is skipped entirely, along with its
                ' event lines.
                If Me.TransientData(TransCount).YDataVaries(1) Then
                    If TransCount = 1 Then
                        TransientTextString.Append(ControlChars.NewLine)
                        Select Case Me.AbsoluteTime
                            Case 2 'Cyclic Dual Event Data
                                TransientTextString.Append(ControlChars.NewLine).Append(ControlChars.Tab).Append("Second Event of Cyclic Dual Event Transient Data")
                            Case 3 ' Dual Event Data
                                TransientTextString.Append(ControlChars.NewLine).Append(ControlChars.Tab).Append("Second Event of Sequential Dual Event Transient Data")
                        End Select
                    End If
                    ' Event lines appear only for event-started transients. Time-started
                    ' transients list just the data points.
                    If Me.AbsoluteTime >= 1 Then 'Event data
                        TransientTextString.Append(ControlChars.NewLine).Append(ControlChars.Tab).Append("Event Parameter: ").Append(GetEventText(Me.EventParameter(TransCount), False))
                        ' EventParameterType groups the parameter: -1 is a pipe location, -2 a
                        ' pair of pipe locations, and 1 to 3 a junction. Location value 1 prints
                        ' "inlet" and every other value prints "outlet".
                        Select Case EventParameterType(EventParameter(TransCount))
                            Case -1 'Pipe event
                                TransientTextString.Append(ControlChars.NewLine).Append(ControlChars.Tab).Append("Event Location: Pipe ").Append(ToSTR(Me.EventFirstObject(TransCount)))
                                If Me.EventFirstLocation(TransCount) = 1 Then
                                    TransientTextString.Append(" inlet")
                                Else
                                    TransientTextString.Append(" outlet")
                                End If
                            Case -2 'Junction pair event
                                TransientTextString.Append(ControlChars.NewLine).Append(ControlChars.Tab).Append("Event First Location: Pipe ").Append(ToSTR(Me.EventFirstObject(TransCount)))
                                If Me.EventFirstLocation(TransCount) = 1 Then
                                    TransientTextString.Append(" inlet")
                                Else
                                    TransientTextString.Append(" outlet")
                                End If
                                TransientTextString.Append(ControlChars.NewLine).Append(ControlChars.Tab).Append("Event Second Location: Pipe ").Append(ToSTR(Me.EventSecondObject(TransCount)))
                                If Me.EventSecondLocation(TransCount) = 1 Then
                                    TransientTextString.Append(" inlet")
                                Else
                                    TransientTextString.Append(" outlet")
                                End If
                            Case 1, 2, 3 'Single junction event
                                TransientTextString.Append(ControlChars.NewLine).Append(ControlChars.Tab).Append("Event Location: Junction ").Append(ToSTR(Me.EventFirstObject(TransCount)))
                        End Select
                        ' Parameter 31 is printed through the multi-condition list instead of an
                        ' operator and value.
                        If Me.EventParameter(TransCount) <> 31 Then
                            TransientTextString.Append(ControlChars.NewLine & ControlChars.Tab & "Event Criteria: ")
                            Select Case Me.EventParameter(TransCount)
                                ' Parameters 8, 9 and 10 print a valve state from the operator
                                ' code, with 10 passing True to GetValveStateText. The others
                                ' print operator, value and units. Parameter 31 never reaches this
                                ' Select.
                                Case 0 To 7, 11 To 32
                                    TransientTextString.Append(GetOperatorText(Me.EventOperator(TransCount)) & " " & ToSTR(Me.EventValue(TransCount)) & " " & Me.EventValueUnits(TransCount))
                                Case 8, 9
                                    TransientTextString.Append(GetValveStateText(Me.EventOperator(TransCount), False))
                                Case 10
                                    TransientTextString.Append(GetValveStateText(Me.EventOperator(TransCount), True))
                            End Select
                        Else
                            ' The operator is the multi-condition number, looked up under "M" plus
                            ' three digits; for example, operator 7 gives key "M007".
                            TransientTextString.Append(TransientEventMod.GetMultiConditionEventInfo(TransientEventMod.TransientEventMultiConditionList("M" & Format(Me.EventOperator(TransCount), "000")), 5, TransientEventMod.TransientEventSimpleList, TransientEventMod.TransientEventMultiConditionList)) 'This gets the multi-condition text.
                        End If
                    End If

                    ' The column heading uses PressureUnits for absolute tables and a percent
                    ' label when PctDependentValues is nonzero.
                    TransientTextString.Append(ControlChars.NewLine).Append(ControlChars.Tab).Append("Time").Append(ControlChars.Tab).Append("Pressure ")
                    If Me.PctDependentValues = 0 Then
                        TransientTextString.Append(AddParen(PressureUnits, False))
                    Else
                        TransientTextString.Append(AddParen("Percent of Steady Value", False))
                    End If
                    ' Prints points 1 to NumDataPoints as time and first Y column pairs.
                    For i = 1 To Me.TransientData(TransCount).NumDataPoints
                        TransientTextString.Append(ControlChars.NewLine & ControlChars.Tab & ToSTR(Me.TransientData(TransCount).XValue(i)) & ControlChars.Tab & ToSTR(Me.TransientData(TransCount).YValue(i, 1)))
                    Next i
                    ' The Integer flag is compared with True, which converts to -1 under Option
                    ' Strict Off. Only -1, the value the RepeatTransient setter stores for True,
                    ' prints the repeat line.
                    If mvarRepeatTransient(TransCount) = True Then
                        TransientTextString.Append(ControlChars.NewLine).Append(ControlChars.Tab).Append("Repeat data at end")
                    End If
                End If
            Next TransCount
        End If
        ' Releasing the builder afterwards does not affect the string already returned.
        GetTransientTextData = TransientTextString.ToString

        TransientTextString = Nothing
    End Function

    Public Function GetSolverValueInUserUnits(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0) As Single

        ' ReturnUnits is cleared first and SolverValue is overwritten with the raw solver value,
        ' so both ByRef arguments change even when no branch matches. In that case the function
        ' returns 0, for example for XTS when TransientExists is False.
        ReturnUnits = ""

        Select Case solverValueType
            Case solverValueTypeEnum.solverValueTypeXTS
                If Me.TransientExists Then
                    SolverValue = Me.PressureSolver
                    ' ConvertPressure is given the ambient pressure at the junction's first
                    ' elevation as its last argument, the same ambient value
                    ' SetupInitialSolverData used for the forward conversion.
                    Dim TempAmbient As Single = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(Me.ParentJctIndex).JctElevation(1), 0)
                    GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", Me.PressureUnits, TempAmbient)
                    ReturnUnits = Me.PressureUnits
                End If
            Case solverValueTypeEnum.solverValueTypeGSC
                Select Case GSCParameter
                    Case JctGSCParamEnum.JctPressure
                        SolverValue = Me.PressureSolver
                        Dim TempAmbient As Single = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(Me.ParentJctIndex).JctElevation(1), 0)
                        GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", Me.PressureUnits, TempAmbient)
                        ReturnUnits = Me.PressureUnits
                    Case JctGSCParamEnum.JctElevation
                        SolverValue = JctObj(Me.ParentJctIndex).JctElevation(1)
                        ' The junction's elevation is scaled by the factor Convert_From_Feet
                        ' returns for the junction's ElevationUnits.
                        GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(JctObj(Me.ParentJctIndex).ElevationUnits)
                        ReturnUnits = JctObj(Me.ParentJctIndex).ElevationUnits
                    Case JctGSCParamEnum.JctTemperature
                        SolverValue = Me.TemperatureSolver
                        ' Temperature conversion needs no ambient value; the empty source unit is
                        ' passed as it is for pressure.
                        GetSolverValueInUserUnits = ConvertTemperature(SolverValue, "", Me.TemperatureUnits)
                        ReturnUnits = Me.TemperatureUnits
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Sets up initial values for the solver based on what main conditions.
    ''' </summary>
    ''' <remarks>
    ''' Migrated from Junction and JctType. Extensive changes to variables for JctType
    ''' 5/4/2019
    '''</remarks>
    Public Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)
        Dim TempAmbient As Single
        ' The same ambient value has to be used wherever pressures move between user and solver
        ' units, or the round trip through GetSolverValueInUserUnits will not match.
        TempAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(Me.ParentJctIndex).JctElevation(1), 0)
        ' Converts the user pressure into solver units; the empty target unit is passed for solver
        ' units.
        Me.PressureSteady = ConvertPressure(Me.Pressure, Me.PressureUnits, "", TempAmbient)
        Me.PressureSolver = Me.PressureSteady
        '////////////////////////////////////////////////////////////////////////////////////////////////////
        If UnitsExist(TemperatureUnits) Then
            ' When TemperatureUnits is not valid, TemperatureSteady and TemperatureSolver keep
            ' whatever they held before.
            Me.TemperatureSteady = ConvertTemperature(Me.Temperature, TemperatureUnits, "")
            Me.TemperatureSolver = Me.TemperatureSteady
        End If
        '////////////////////////////////////////////////////////////////////////////////////////////////////
        If SolverType = analysisTypeEnum.analysisTypeTransientXTS Or SolverType = analysisTypeEnum.analysisTypeTransientWH Then
            ' For the two transient analysis types, TransientExists is False under any special
            ' condition and otherwise follows whether the first table's Y values vary. The second
            ' table does not affect it.
            Me.StartIndex = 0
            If Me.TransientSpecialCondition > 0 Then
                Me.TransientExists = False
            Else
                Me.TransientExists = Me.TransientData(0).YDataVaries(1)
            End If
            Me.LastPressure = Me.PressureSteady
        End If
    End Sub

    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)

        Dim pCtr As Integer
        Dim PipeIndex As Integer
        Dim TempAmbient As Single
        Dim TempNum As Single

        ' Cleared before the per-pipe loop, which sets it as soon as any pipe has a positive
        ' resistance.
        ResistanceDataExists = False
        'Determine mvarPSolver, which is based on the mvarPressure value and Stagnation flag
        TempAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(Me.ParentJctIndex).JctElevation(1), 0)
        ' Only PressureSolver is set here; PressureSteady is left as SetupInitialSolverData
        ' computed it.
        Me.PressureSolver = ConvertPressure(Me.Pressure, Me.PressureUnits, "", TempAmbient)
        'mvarPSolver is also adjusted to static pressure later in JCT_SETUP. This adjustment cannot occur
        'until after the connecting pipe's max initial flow has been determined. JCT_SETUP also
        'calculates the initial velocity at the junction.

        'StaticMultiplier is used in Pstrove calculation in TCAL_NEW
        If Me.Stagnation = 0 Then
            ' Stagnation pressure needs no static correction, so the multiplier is zero.
            Me.StaticMultiplier = 0
        Else
            'calculation based on pipe #1
            PipeIndex = JctObj(Me.ParentJctIndex).PipeIndex(1)
            ' The multiplier is 1 / (2·rho·A²) of the first connected pipe, with rho and the
            ' solver-reduced area, times the conversion factor. Other pipes do not affect it.
            Me.StaticMultiplier = 1 / (2 * PipeObj(PipeIndex).rho * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) ^ 2) * 0.0002158399718807119 'Convert from LB2S2/FT6 to PSI/((FT3/S)^2)
        End If

        'convert to solver Amplitude and Frequency
        If UnitsExist(AmplitudeUnits) And Me.Amplitude <> 0 Then
            ' A zero amplitude or invalid units give an AmplitudeSolver of 0. The conversion
            ' passes -1 as the ambient argument.
            Me.AmplitudeSolver = ConvertPressure(Me.Amplitude, Me.AmplitudeUnits, "", -1)
        Else
            'this junction is assigned a periodic pressure,but amplitude fields had not been set yet by user.
            Me.AmplitudeSolver = 0
        End If

        With JctObj(Me.ParentJctIndex)
            ' With no connected pipes the routine stops here. The resistance arrays, the
            ' infinite-pipe history, StartIndex, TransientExists and InfinitePipeCavitationReached
            ' all keep their previous values.
            If .NumberOfPipes = 0 Then Exit Sub
            ' Sized to NumberOfPipes + 1 so slots 1 to n match the junction's pipe slots. ReDim
            ' without Preserve drops the old values.
            ReDim mvarResistanceIn(.NumberOfPipes)
            ReDim mvarResistanceOut(.NumberOfPipes)
            For pCtr = 1 To .NumberOfPipes
                PipeIndex = .PipeIndex(pCtr)
                ' A pipe with zero flow gets resistances directly from K_In and K_Out, scaled by
                ' DesignFactor and divided by the junction density and the square of the reduced
                ' area; both signs of the pipe index use the same formula. A pipe with flow gets
                ' them from RJct.
                If .PipeIndexSigned(pCtr) > 0 And PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                    mvarResistanceIn(pCtr) = .DesignFactor * Me.K_In(pCtr) * 0.5 * 0.0069444438888889 / (32.17404 * .rho * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) ^ 2)
                    mvarResistanceOut(pCtr) = .DesignFactor * Me.K_Out(pCtr) * 0.5 * 0.0069444438888889 / (32.17404 * .rho * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) ^ 2)
                ElseIf .PipeIndexSigned(pCtr) < 0 And PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                    mvarResistanceIn(pCtr) = .DesignFactor * Me.K_In(pCtr) * 0.5 * 0.0069444438888889 / (32.17404 * .rho * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) ^ 2)
                    mvarResistanceOut(pCtr) = .DesignFactor * Me.K_Out(pCtr) * 0.5 * 0.0069444438888889 / (32.17404 * .rho * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) ^ 2)
                Else
                    'This condition exists in all normal circumstances
                    If Math.Sign(.PipeIndexSigned(pCtr)) = Math.Sign(PipeObj(PipeIndex).OutputFlowPipe) Then
                        ' The In resistance always receives the flow with the sign opposite to the
                        ' signed pipe index, and the Out resistance the flow with the same sign.
                        ' For example, with signed index +3 and flow -2, In uses RJct at -2 and
                        ' Out at +2.
                        mvarResistanceIn(pCtr) = RJct(ParentJctIndex, PipeIndex, -PipeObj(PipeIndex).OutputFlowPipe, 0, -1, 0, False, False)
                        mvarResistanceOut(pCtr) = RJct(ParentJctIndex, PipeIndex, PipeObj(PipeIndex).OutputFlowPipe, 0, -1, 0, False, False)
                    Else
                        mvarResistanceIn(pCtr) = RJct(ParentJctIndex, PipeIndex, PipeObj(PipeIndex).OutputFlowPipe, 0, -1, 0, False, False)
                        mvarResistanceOut(pCtr) = RJct(ParentJctIndex, PipeIndex, -PipeObj(PipeIndex).OutputFlowPipe, 0, -1, 0, False, False)
                    End If
                End If
                ' The flag is only ever raised inside the loop, so a single pipe with a positive
                ' In or Out value is enough.
                If ResistanceDataExists = False Then
                    If mvarResistanceIn(pCtr) > 0 Or mvarResistanceOut(pCtr) > 0 Then _
                        ResistanceDataExists = True
                End If
                ' Slot pCtr of the feet array must exist, so mvarMaxNumPipes must be at least the
                ' junction's pipe count.
                If UnitsExist(ElevationDeltaUnits) Then mvarPipeElevDeltaFt(pCtr) = mvarElevationDelta(pCtr) * Convert_To_Feet(ElevationDeltaUnits)
            Next pCtr
        End With

        'transfer pressure on the infinite pipe to the local variables

        If Me.TransientSpecialCondition = 2 Then
            'Exists only if Me.TransientSpecialCondition = 2
            PipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
            ' Under special condition 2 the history is seeded from the junction's first pipe. All
            ' four flow histories start at that pipe's current flow.
            Me.FlowInfTMinus1 = PipeObj(PipeIndex).OutputFlowPipe
            Me.FlowNSec1TMinus2 = Me.FlowInfTMinus1
            Me.FlowNSec2TMinus3 = Me.FlowInfTMinus1
            Me.FlowNSec2TMinus2 = Me.FlowInfTMinus1

            'Initialize interior J Pressures, Flow, and velocity
            'Note that Nsec1TMinus2 was initialized to be
            'the same as the entering solver block pressure.
            'If we take advantage of the "no-reflection"
            'characteristics here it is much easier to initialize
            'on the first timestep. However, that constraint no longer
            'applies once TCAL_NEW is reached.
            If JctObj(ParentJctIndex).PipeIndexSigned(1) > 0 Then
                'Flow is directed to pipe's first section
                StartIndex = 1
                ' A positive signed index takes the end at section NSections and steps inward with
                ' StartIndex 1. A negative one takes section 0 and steps inward with -1. Either
                ' way, pCtr - StartIndex is the next section into the pipe.
                pCtr = PipeObj(PipeIndex).NSections
            Else
                'Flow is directed to pipe's last section
                StartIndex = -1
                pCtr = 0
            End If
            With PipeObj(PipeIndex)
                TempNum = .PStagSecNew(pCtr)
                ' PInfTMinus1 is set to twice the end pressure minus the next section's pressure,
                ' an extrapolation one section past the end. For example, with end pressure 50 and
                ' next section 48, PInfTMinus1 = 52. For NSections = 10 on a positive index this
                ' reads sections 10, 9 and 8.
                PNSec1TMinus2 = .PStagSecNew(pCtr - StartIndex)
                'The derived J loss coefficient ensures that P2 = P3 if the pipe
                'characteristics were not altered in time. If alterations
                'take effect instantaneously, Pele Line ... is always
                'used to calculate this pressure
                PInfTMinus1 = (2 * TempNum) - PNSec1TMinus2
                ' With fewer than two sections the second-section pressures keep their previous
                ' values.
                If .NSections >= 2 Then
                    PNSec2TMinus3 = .PStagSecNew(pCtr - (2 * StartIndex))
                    PNSec2TMinus2 = PNSec2TMinus3
                End If
            End With
        Else
            ' Without the infinite-pipe condition all eight P and Flow histories are zeroed; the
            ' VV members are left alone.
            PInfTMinus1 = 0
            Me.FlowInfTMinus1 = 0
            PNSec1TMinus2 = 0
            PNSec2TMinus3 = 0
            PNSec2TMinus2 = 0
            FlowNSec1TMinus2 = 0
            FlowNSec2TMinus3 = 0
            FlowNSec2TMinus2 = 0
        End If 'Me.TransientSpecialCondition = 2

        'Only special condition used in JctType is for infinite pipe
        'StartIndex is always assinged to 0 in JctType.  In Junction
        'object, StartIndex is always assigned to 1.
        Me.StartIndex = 0
        ' Repeats the rule in SetupInitialSolverData: any special condition disables the
        ' transient, otherwise the first table's variation decides.
        If Me.TransientSpecialCondition > 0 Then
            Me.TransientExists = False
        Else
            Me.TransientExists = Me.TransientData(0).YDataVaries(1)
        End If
        ' The cavitation flag starts cleared for each new run.
        Me.InfinitePipeCavitationReached = False

    End Sub

    Public Function SteadyTransientConsistent(ByRef ParentObj As JunctionCommon, ByRef ErrorMessage As String, Optional ByVal ReturnIssuesOnly As Boolean = False) As Boolean
        'If transients are not show, don't worry about this check -- return TRUE
        If Not ComponentData.ShowTransientFeatures() Then Return True
        'If no transients (mostly legacy), allow to run in steady.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Return True

        ' Returns True before this point when transient features are hidden or the analysis is
        ' steady; in those cases ErrorMessage is left as the caller passed it.
        ErrorMessage = ""
        Dim ErrorDict As New List(Of String)
        ' Nothing is checked unless the special condition is 0 and the first table has at least
        ' one point, so the function then returns True with an empty message.
        Dim tdd0 As Boolean = Me.TransientData(0).NumDataPoints > 0

        If Me.TransientSpecialCondition = 0 And tdd0 Then
            Dim IsRelativeTransient As Boolean = PctDependentValues = 1
            Dim CheckTemp As Boolean
            Dim ExtrapolationNote As String = Nothing

            CheckTemp = False
            ' Temperature columns are checked only when GetAppNumber returns 20, or 6 with
            ' XTSEnabled. IsTransientTemp is set to the same value as CheckTemp.
            If GetAppNumber("") = 20 Then
                CheckTemp = True
            ElseIf GetAppNumber("") = 6 AndAlso XTSEnabled Then
                CheckTemp = True
            End If
            Dim IsTransientTemp As Boolean
            If CheckTemp Then
                IsTransientTemp = True
            Else
                IsTransientTemp = False
            End If

            Dim sPressurePoint As Single = Me.Pressure
            Dim sPressureUnits As String = Me.PressureUnits
            Dim sPressureName As String = "pressure"
            Dim sTemperaturePoint As Single = Me.Temperature
            Dim sTemperatureUnits As String = Me.TemperatureUnits
            Dim sTemperatureName As String = "temperature"
            ' The first table's second Y column supplies the temperature units, even though the
            ' variable is named for pressure.
            Dim sPressureYUnits_0 As String = Me.TransientData(0).YUnits(1)
            Dim sPressureYUnits_1 As String = Me.TransientData(0).YUnits(2)
            ' True only for the dual-event modes; it gates the repeat check of the second table
            ' below.
            Dim HasTransientTemp As Boolean = ((Me.AbsoluteTime = 2) Or (Me.AbsoluteTime = 3))
            Dim PreferredTimeUnits As String = ComponentData.ParameterData.PreferredUnits(24)
            Dim x0 As Single
            ' For a start-time transient, the table is compared at the simulation start time
            ' converted from seconds to the preferred time units (PreferredUnits slot 24). For
            ' example, a start of 0.5 s with seconds preferred gives x0 = 0.5. Event-started
            ' transients are compared at time 0.
            If Me.AbsoluteTime = 0 Then 'Start time
                x0 = ComponentData.TransientControl.StartTimeSeconds * Convert_From_seconds(PreferredTimeUnits)
            Else
                x0 = 0
            End If
            Dim X_Transient_Pressure_Start As Single = Me.TransientData(0).XValue(1) 'This is the time that transient pressure actually starts. It might be different from the transient start time (IE the start time might be negative and the pressure is interpolated to the start time).
            If Not NearRealNumbers(X_Transient_Pressure_Start, x0, 0.999) Then 'precision is so bad (up to 0.0005; up to 3 decimal places in tests) that I had to make it .999 or risk having false positives. Otherwise, a change in just thousandth decimal of a second would return an error
                ' When the first table point is not at x0, every initial-value message gets this
                ' note, because the compared value came from interpolation or extrapolation rather
                ' than a stored point.
                ExtrapolationNote = " Note: Initial value was determined by extrapolation to " & x0.ToString & " " & PreferredTimeUnits
                If Me.AbsoluteTime = 0 Then
                    ExtrapolationNote = ExtrapolationNote & " (Simulation Start Time)." 'Exceptions occur if initial time data coordinate is not 0.0 Value of 0.0 at start is forced.
                Else
                    ExtrapolationNote = ExtrapolationNote & "."
                End If
            End If

            ' Values 1_1 and 1_2 are the first and last stored points, used by the repeat check.
            ' The value named Last_1 is the value interpolated at x0, used by the steady-value
            ' check.
            Dim tPressureValue1_1 As Single = Me.TransientData(0).YValue(1, 1)
            Dim tPressureValueLast_1 As Single = Me.TransientData(0).GetInterpolatedValue(x0, 1, True, False, 0) 'I am interpolating pressures using RawDataSet to get pressure values at x0
            Dim tPressureValue1_2 As Single = Me.TransientData(0).YValue(Me.TransientData(0).NumDataPoints, 1)

            Dim tTemperatureValue1_1 As Single = Me.TransientData(0).YValue(1, 2)
            Dim tTemperatureValueLast_1 As Single = Me.TransientData(0).GetInterpolatedValue(x0, 2, True, False, 0)
            Dim tTemperatureValue1_2 As Single = Me.TransientData(0).YValue(Me.TransientData(0).NumDataPoints, 2)

            ' The second table is read the same way even when it is empty or unused; only the
            ' dual-mode repeat check uses these values.
            Dim tPressureValue2_1 As Single = Me.TransientData(1).YValue(1, 1)
            Dim tPressureValueLast_2 As Single = Me.TransientData(1).GetInterpolatedValue(x0, 1, True, False, 0)
            Dim tPressureValue2_2 As Single = Me.TransientData(1).YValue(Me.TransientData(1).NumDataPoints, 1)

            Dim tTemperatureValue2_1 As Single = Me.TransientData(1).YValue(1, 2)
            Dim tTemperatureValueLast_2 As Single = Me.TransientData(1).GetInterpolatedValue(x0, 2, True, False, 0)
            Dim tTemperatureValue2_2 As Single = Me.TransientData(1).YValue(Me.TransientData(1).NumDataPoints, 2)

            'Checking starts here
            'Is Relative Transient
            If IsRelativeTransient Then
                ' A relative transient must start at exactly 100 with no tolerance, so an
                ' interpolated 99.99 is reported.
                If tPressureValueLast_1 <> 100 Then
                    ErrorDict.Add("The transient is specified as Relative to Steady-State, so the initial transient " & sPressureName & " (" & FormatStandard(tPressureValueLast_1, True) & "%) must equal 100%." & ExtrapolationNote)
                End If
                If (IsTransientTemp = True) Then
                    If tTemperatureValueLast_1 <> 100 Then
                        ErrorDict.Add("The transient is specified as Relative to Steady-State, so the initial transient " & sTemperatureName & " (" & FormatStandard(tTemperatureValueLast_1, True) & "%) must equal 100%." & ExtrapolationNote)
                    End If
                End If
            Else 'Is Not Relative Transient
                ' The numbers are compared without unit conversion. A unit mismatch is reported
                ' separately below, so a wrong unit can produce two messages.
                If Not NearRealNumbers(tPressureValueLast_1, sPressurePoint, 0.999) Then
                    ErrorDict.Add("The initial transient " & sPressureName & " (" & FormatStandard(tPressureValueLast_1, True) & " " & sPressureYUnits_0 & ") must equal the steady " & sPressureName & " (" & FormatStandard(sPressurePoint, True) & " " & sPressureUnits & ")." & ExtrapolationNote)
                End If
                If (IsTransientTemp = True) Then
                    If Not NearRealNumbers(tTemperatureValueLast_1, sTemperaturePoint, 0.999) Then
                        ErrorDict.Add("The initial transient " & sTemperatureName & " (" & FormatStandard(tTemperatureValueLast_1, True) & " " & sPressureYUnits_1 & ") must equal the steady " & sTemperatureName & " (" & FormatStandard(sTemperaturePoint, True) & " " & sTemperatureUnits & ")." & ExtrapolationNote)
                    End If
                End If
            End If

            'Are Y units Y the same?
            If (IsRelativeTransient = False) Then
                ' Unit checks apply only to absolute transients, because percent tables carry no
                ' pressure unit.
                If sPressureUnits <> sPressureYUnits_0 Then
                    ErrorDict.Add("The transient " & sPressureName & " units (" & sPressureYUnits_0 & ") are not the same as the steady " & sPressureName & " units (" & sPressureUnits & ").")
                End If
                If (IsTransientTemp = True) Then
                    If sTemperatureUnits <> sPressureYUnits_1 Then
                        ErrorDict.Add("The transient " & sTemperatureName & " units (" & sPressureYUnits_1 & ") are not the same as the steady " & sTemperatureName & " units (" & sTemperatureUnits & ").")
                    End If
                End If
            End If

            ' A repeating table must end where it starts; for example, values 50, 60, 50 pass,
            ' while 50, 60, 55 add a message.
            If Me.RepeatTransient(0) = True Then
                If Not NearRealNumbers(tPressureValue1_1, tPressureValue1_2, 0.999) Then
                    ErrorDict.Add("The first transient is set to repeat. The first " & sPressureName & " value (" & FormatStandard(tPressureValue1_1, True) & " " & sPressureYUnits_0 & ") must equal the final " & sPressureName & " value (" & FormatStandard(tPressureValue1_2, True) & " " & sPressureYUnits_0 & ").")
                End If
                If (IsTransientTemp = True) Then
                    If Not NearRealNumbers(tTemperatureValue1_1, tTemperatureValue1_2, 0.999) Then
                        ErrorDict.Add("The first transient is set to repeat. The first " & sTemperatureName & " value (" & FormatStandard(tTemperatureValue1_1, True) & " " & sPressureYUnits_1 & ") must equal the final " & sTemperatureName & " value (" & FormatStandard(tTemperatureValue1_2, True) & " " & sPressureYUnits_1 & ").")
                    End If
                End If
            End If
            If HasTransientTemp Then
                If Me.RepeatTransient(1) = True Then
                    If Not NearRealNumbers(tPressureValue2_1, tPressureValue2_2, 0.999) Then
                        ErrorDict.Add("The second transient is set to repeat. The first " & sPressureName & " value (" & FormatStandard(tPressureValue2_1, True) & " " & sPressureYUnits_0 & ") must equal the final " & sPressureName & " value (" & FormatStandard(tPressureValue2_2, True) & " " & sPressureYUnits_0 & ").")
                    End If
                    If (IsTransientTemp = True) Then
                        If Not NearRealNumbers(tTemperatureValue2_1, tTemperatureValue2_2, 0.999) Then
                            ErrorDict.Add("The second transient is set to repeat. The first " & sTemperatureName & " value (" & FormatStandard(tTemperatureValue2_1, True) & " " & sPressureYUnits_1 & ") must equal the final " & sTemperatureName & " value (" & FormatStandard(tTemperatureValue2_2, True) & " " & sPressureYUnits_1 & ").")
                        End If
                    End If
                End If
            End If
        End If

        ' An empty list returns True, with ErrorMessage already cleared above.
        If ErrorDict.Count = 0 Then
            Return True
        Else
            If Not ReturnIssuesOnly Then
                ErrorMessage = "Transient input has one or more inconsistencies:" & ControlChars.NewLine
            End If
            ' Each issue becomes a bullet followed by a blank line. With ReturnIssuesOnly, the
            ' header and the closing question are left out so the caller can merge the issues into
            ' its own message.
            ErrorMessage = ErrorMessage & ControlChars.NewLine
            For Each override_str As String In ErrorDict
                ErrorMessage = ErrorMessage & Chr(149) & " " & override_str & ControlChars.NewLine & ControlChars.NewLine
            Next override_str
            If Not ReturnIssuesOnly Then
                ErrorMessage = ErrorMessage & ControlChars.NewLine & "The transient cannot run until these problems are addressed." _
                        & ControlChars.NewLine & "Would you like to return to the property window?"
            End If
            Return False
        End If
    End Function

    ''' <summary>
    ''' Default property, so obj(0) and obj.TransientData(0) are the same. Only 0 and 1 are valid
    ''' indexes. The setter swaps the stored reference and does not copy the data.
    ''' </summary>
    Default Public Property TransientData(ByVal Index As Integer) As RawDataSet
        Get
            TransientData = mvarTransientData(Index)
        End Get
        Set(ByVal Value As RawDataSet)
            mvarTransientData(Index) = Value
        End Set
    End Property

    Public Property TransientSpecialCondition() As Integer
        Get
            TransientSpecialCondition = mvarTransientSpecialCondition
        End Get
        Set(ByVal Value As Integer)
            ' Whenever ParentJctIndex is positive, the value is also pushed to the owning
            ' junction, so both keep the same special condition.
            mvarTransientSpecialCondition = Value

            'Ensure the junction object has the same value
            If ParentJctIndex > 0 Then JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition

        End Set
    End Property

    ''' <summary>
    ''' Restricted Area variable.
    ''' </summary>
    ''' <value>Restricted area as a single</value>
    ''' <returns>Restricted area as a single</returns>
    Public Property RestrictedArea() As Single
        Get
            RestrictedArea = mvarRestrictedArea
        End Get
        Set(ByVal Value As Single)
            ' Setting the area before its units converts it with the old units. The
            ' RestrictedAreaUnits setter then converts again, so setting both in either order
            ' leaves RestrictedAreaSqFt consistent.
            mvarRestrictedArea = Value
            If CodeBase.UnitsExist(mvarRestrictedAreaUnits) Then RestrictedAreaSqFt = mvarRestrictedArea * Convert_To_Feet_Squared(mvarRestrictedAreaUnits)
        End Set
    End Property

    ''' <summary>
    ''' Restricted Area units variable.
    ''' </summary>
    ''' <value>Restricted area units as a string</value>
    ''' <returns>Restricted area units as a string</returns>
    Public Property RestrictedAreaUnits() As String
        Get
            RestrictedAreaUnits = mvarRestrictedAreaUnits
        End Get
        Set(ByVal Value As String)
            mvarRestrictedAreaUnits = Value
            If CodeBase.UnitsExist(mvarRestrictedAreaUnits) Then RestrictedAreaSqFt = mvarRestrictedArea * Convert_To_Feet_Squared(mvarRestrictedAreaUnits)
        End Set
    End Property

    ''' <summary>
    ''' Always returns 1 for this junction type.
    ''' </summary>
    Public ReadOnly Property CdAMultiplier() As Single
        Get
            CdAMultiplier = 1
        End Get
    End Property

    ''' <summary>
    ''' This is an array, so the first value is the index (1-n, typically up to 25), and the second pair of parentheses is the actual data parameter.
    ''' </summary>
    ''' <remarks>
    ''' Index needs to be the same as in the property definition. So mvarPipeElevDeltaFt(1) is
    ''' the same as mvarElevationDelta(1).
    ''' </remarks>
    Public ReadOnly Property PipeElevDeltaFt(ByVal Index As Integer) As Single
        Get
            ' No range check: the index must be a valid pipe slot, and the value is meaningful
            ' only after SetupTransientData has filled it.
            PipeElevDeltaFt = mvarPipeElevDeltaFt(Index)
        End Get
    End Property

    Public ReadOnly Property NumMDParams() As Integer
        Get
            NumMDParams = mvarNumMDParameters
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 for any index outside 1 to the current count instead of raising an error.
    ''' </summary>
    Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next
            MDParam = 0
            If Index > 0 And Index <= mvarNumMDParameters Then MDParam = mvarMDParameters(Index)
        End Get
    End Property

    ''' <summary>
    ''' Reads outside 1 to NumJctTypePipes return 0 and writes there are ignored, so NumJctTypePipes
    ''' must be set before values are stored.
    ''' </summary>
    Public Property K_In(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next

            K_In = 0
            If Index >= 1 And Index <= Me.NumJctTypePipes Then K_In = mvarK_In(Index)

        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next

            If Index >= 1 And Index <= Me.NumJctTypePipes Then mvarK_In(Index) = Value
        End Set
    End Property

    Public Property K_Out(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next

            K_Out = 0
            If Index >= 1 And Index <= Me.NumJctTypePipes Then K_Out = mvarK_Out(Index)

        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next

            If Index >= 1 And Index <= Me.NumJctTypePipes Then mvarK_Out(Index) = Value
        End Set
    End Property

    Public Property OptimizeFlag() As Integer
        Get
            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error Resume Next
            mvarOptimizeFlag = Value
        End Set
    End Property

    Public Property ElevationDelta(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next

            ElevationDelta = 0
            If Index >= 1 And Index <= Me.NumJctTypePipes Then ElevationDelta = mvarElevationDelta(Index)

        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next

            If Index >= 1 And Index <= Me.NumJctTypePipes Then mvarElevationDelta(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' The event accessors below index straight into the two-slot arrays, 0 for the first event and
    ''' 1 for the second, without any range check.
    ''' </summary>
    Public Property EventFirstLocation(ByVal Index As Integer) As Integer
        Get

            EventFirstLocation = mvarEventFirstLocation(Index)

        End Get
        Set(ByVal Value As Integer)

            mvarEventFirstLocation(Index) = Value

        End Set
    End Property

    Public Property EventFirstObject(ByVal Index As Integer) As Integer
        Get

            EventFirstObject = mvarEventFirstObject(Index)

        End Get
        Set(ByVal Value As Integer)

            mvarEventFirstObject(Index) = Value

        End Set
    End Property

    Public Property EventFirstObjectIndex(ByVal Index As Integer) As Integer
        Get

            EventFirstObjectIndex = mvarEventFirstObjectIndex(Index)

        End Get
        Set(ByVal Value As Integer)

            mvarEventFirstObjectIndex(Index) = Value

        End Set
    End Property

    Public Property EventOperator(ByVal Index As Integer) As Integer
        Get

            EventOperator = mvarEventOperator(Index)

        End Get
        Set(ByVal Value As Integer)

            mvarEventOperator(Index) = Value

        End Set
    End Property

    Public Property EventParameter(ByVal Index As Integer) As Integer
        Get

            EventParameter = mvarEventParameter(Index)

        End Get
        Set(ByVal Value As Integer)

            mvarEventParameter(Index) = Value

        End Set
    End Property

    Public Property EventSecondLocation(ByVal Index As Integer) As Integer
        Get

            EventSecondLocation = mvarEventSecondLocation(Index)

        End Get
        Set(ByVal Value As Integer)

            mvarEventSecondLocation(Index) = Value

        End Set
    End Property

    Public Property EventSecondObject(ByVal Index As Integer) As Integer
        Get

            EventSecondObject = mvarEventSecondObject(Index)

        End Get
        Set(ByVal Value As Integer)

            mvarEventSecondObject(Index) = Value

        End Set
    End Property

    Public Property EventSecondObjectIndex(ByVal Index As Integer) As Integer
        Get

            EventSecondObjectIndex = mvarEventSecondObjectIndex(Index)

        End Get
        Set(ByVal Value As Integer)

            mvarEventSecondObjectIndex(Index) = Value

        End Set
    End Property

    Public Property EventValue(ByVal Index As Integer) As Single
        Get

            EventValue = mvarEventValue(Index)

        End Get
        Set(ByVal Value As Single)

            mvarEventValue(Index) = Value

        End Set
    End Property

    Public Property EventValueUnits(ByVal Index As Integer) As String
        Get

            EventValueUnits = mvarEventValueUnits(Index)

        End Get
        Set(ByVal Value As String)

            mvarEventValueUnits(Index) = Value

        End Set
    End Property

    Public Property RepeatTransient(ByVal Index As Integer) As Boolean
        Get

            ' A nonzero stored integer reads as True. The setter stores the Boolean converted to
            ' Integer, which is -1 for True and 0 for False.
            RepeatTransient = (mvarRepeatTransient(Index))

        End Get
        Set(ByVal Value As Boolean)

            mvarRepeatTransient(Index) = Value

        End Set
    End Property

    Public Sub TransientUpdate()
        'NOTE:  NO PIPE PROPERTIES are being changed at junctions during TCAL.
        '        We only are changing the delay time to = 1/2 Inf Pipe time when
        '       auto conditions are present.  Is this necessary?

    End Sub

    ''' <summary>
    ''' Applies one parameter change requested through the change API and returns an error code;
    ''' every Case exits the function on its own. A value is stored only after the helper reports no
    ''' error and the range rules below are met. Units changed along the way are restored when the
    ''' change fails.
    ''' </summary>
    Public Function ChangeJctSpecificParams(ByRef PrameterID As ChangeParamsEnum, ByRef ChangeCode As ChangeCodeEnum,
                                            ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String,
                                            Optional ByVal SetInfo As APISetInfo = Nothing,
                                            Optional ByVal NewUnitsParam As String = Nothing) _
                                            As ChangeObjErrorEnum
        If EXE_Mode Then On Error Resume Next

        Dim WrkSingle As Single
        Dim WrkInteger As Integer
        Dim tempSingle As Single

        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone
        Select Case PrameterID
            Case ChangeParamsEnum.prmPipeSpecialCond 'used for blockage demo
                ' Only validates the value (0 or 1 is accepted); nothing is stored.
                WrkInteger = NewIntParam
                If WrkInteger = 0 Or WrkInteger = 1 Then
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If
                Exit Function
            Case ChangeParamsEnum.prmPipeOptLevel
                ' A stored -1 refuses any change. ChangeIntegerValue applies ChangeCode and
                ' NewIntParam to a working copy, and only 0, 2 or 3 are then accepted.
                If Me.OptimizeFlag <> -1 Then
                    WrkInteger = Me.OptimizeFlag
                    'If the parameter change is OK, then update the value.
                    ChangeIntegerValue(ChangeCode, NewIntParam, WrkInteger, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        Select Case WrkInteger
                            Case 0, 2, 3
                                Me.OptimizeFlag = WrkInteger
                            Case Else
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End Select
                    End If
                Else
                    'If we are at the junction control level,
                    'this parameter should not be changed.
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If
                Exit Function
            Case ChangeParamsEnum.prmJctPresKnownPressureSet
                WrkSingle = Me.Pressure
                Dim OldPressureUnits As String = Me.PressureUnits
                ' With no new units, the current units are kept, or replaced by the solver
                ' pressure unit when they are not valid. The units change before the value is
                ' checked, so the check uses the new units.
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not (UnitsExist(Me.PressureUnits)) Then Me.PressureUnits = GlobalDeclarations.SolverUnits(6)
                Else
                    Me.PressureUnits = NewUnitsParam
                End If
                'If the parameter change is OK, then update the value.
                ChangeSingleValue(ChangeCode, NewSingleParam, WrkSingle, ChangeJctSpecificParams)
                If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                    ' A value of 0 or less is accepted only if it converts to a positive psia
                    ' value, which lets a negative gauge pressure through while refusing an
                    ' absolute pressure below zero.
                    If WrkSingle > 0 Then
                        Me.Pressure = WrkSingle
                    Else
                        tempSingle = ConvertPressure(WrkSingle, Me.PressureUnits, "psia", -1)
                        If tempSingle > 0 Then
                            Me.Pressure = WrkSingle
                        Else
                            ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                End If
                ' On any failure the previous units come back, so a failed change leaves both
                ' value and units as they were.
                If ChangeJctSpecificParams <> ChangeObjErrorEnum.chngerrNone Then Me.PressureUnits = OldPressureUnits
                Exit Function
            Case ChangeParamsEnum.prmJctPresKnownTemp
                Dim OldTemperatureUnits As String = Me.TemperatureUnits
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not (UnitsExist(Me.TemperatureUnits)) Then Me.TemperatureUnits = GlobalDeclarations.SolverUnits(7)
                Else
                    Me.TemperatureUnits = NewUnitsParam
                End If
                ' Without heat transfer the change is refused as a conflict. The units may have
                ' been switched above and are restored by the check that follows.
                If IsHeatTransferModeled() = True Then
                    WrkSingle = Me.Temperature
                    'If the parameter change is OK, then update the value.
                    ChangeSingleValue(ChangeCode, NewSingleParam, WrkSingle, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        If WrkSingle > 0 Then
                            Me.Temperature = WrkSingle
                        Else
                            ' Same positivity rule as pressure, tested in absolute (Rankine)
                            ' temperature.
                            tempSingle = ConvertTemperature(WrkSingle, Me.TemperatureUnits, "deg. R")
                            If tempSingle > 0 Then
                                Me.Temperature = WrkSingle
                            Else
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If
                If ChangeJctSpecificParams <> ChangeObjErrorEnum.chngerrNone Then Me.TemperatureUnits = OldTemperatureUnits
                Exit Function
            Case Else
                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrInvalidParamID
                Exit Function
        End Select
    End Function

    ''' <summary>
    ''' Updated 8/30/2022 for the TV implementation.
    ''' </summary>
    Public ReadOnly Property Resistance(ByVal Index As Integer, ByVal Direction As Integer) As Single
        Get
            ' Under the TV_Simple or TV_Brunone friction models, the resistance is recomputed on
            ' every read from the current loss coefficients, a non-Newtonian correction and the
            ' density at the junction. Under any other model it returns the values
            ' SetupTransientData stored.
            If ComponentData.TransientControl.TransientFrictionModel = transientFrictionModelEnum.TV_Simple _
                    Or ComponentData.TransientControl.TransientFrictionModel = transientFrictionModelEnum.TV_Brunone Then

                Dim K_Solver_Value As Single
                Dim SecIndex As Long
                Dim PipeIndex As Integer

                ' Direction 1 selects the In resistance and any other value the Out resistance. In
                ' both branches, a positive signed pipe index uses the pipe's last section and a
                ' negative one section 0 for the flow passed to the non-Newtonian correction.
                If Direction = 1 Then
                    PipeIndex = JctObj(ParentJctIndex).PipeIndex(Index)
                    'Use PipeIndexSigned to determine actual flow direction.
                    If JctObj(ParentJctIndex).PipeIndexSigned(Index) > 0 Then
                        'REFERENCE: TIF for OPSUP
                        '   PIPE FLOWS FROM JCT
                        'LAST SECTON VELOCITY AT T-1
                        SecIndex = PipeObj(PipeIndex).NSections
                        K_Solver_Value = KLJ_DownJctFlowNegative(PipeIndex) * GetKCorrectForNonnewtonian(ParentJctIndex, PipeIndex, 1, -1, PipeObj(PipeIndex).FlowDnSecOld(SecIndex), False)
                    Else
                        'Calculate steady state Resistance factor
                        SecIndex = 0
                        K_Solver_Value = KLJ_UpJctFlowPositive(PipeIndex) * GetKCorrectForNonnewtonian(ParentJctIndex, PipeIndex, 1, -1, PipeObj(PipeIndex).FlowDnSecOld(SecIndex), False)
                    End If
                    ' Same scaling as SetupTransientData's zero-flow formula, but with GetRhoAtJct
                    ' instead of the junction's stored density.
                    Return JctObj(ParentJctIndex).DesignFactor * K_Solver_Value * 0.5 * 0.0069444438888889 / (32.17404 * GetRhoAtJct(ParentJctIndex, PipeIndex) * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) ^ 2)
                Else
                    PipeIndex = JctObj(ParentJctIndex).PipeIndex(Index)
                    'Use PipeIndexSigned to determine actual flow direction.
                    If JctObj(ParentJctIndex).PipeIndexSigned(Index) > 0 Then
                        'REFERENCE: TIF for OPSUP
                        '   PIPE FLOWS FROM JCT
                        'LAST SECTON VELOCITY AT T-1
                        SecIndex = PipeObj(PipeIndex).NSections
                        K_Solver_Value = KLJ_DownJctFlowPositive(PipeIndex) * GetKCorrectForNonnewtonian(ParentJctIndex, PipeIndex, 1, -1, PipeObj(PipeIndex).FlowDnSecOld(SecIndex), False)
                    Else
                        'Calculate steady state Resistance factor
                        SecIndex = 0
                        K_Solver_Value = KLJ_UpJctFlowNegative(PipeIndex) * GetKCorrectForNonnewtonian(ParentJctIndex, PipeIndex, 1, -1, PipeObj(PipeIndex).FlowDnSecOld(SecIndex), False)
                    End If
                    Return JctObj(ParentJctIndex).DesignFactor * K_Solver_Value * 0.5 * 0.0069444438888889 / (32.17404 * GetRhoAtJct(ParentJctIndex, PipeIndex) * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) ^ 2)
                End If
            Else
                ' The stored arrays are read without a range check, so Index must lie within the
                ' pipe count used by the last SetupTransientData.
                If Direction = 1 Then
                    Return mvarResistanceIn(Index)
                Else
                    Return mvarResistanceOut(Index)
                End If
            End If
        End Get
    End Property

    Public Function RemoveNonCustomData(ByRef InString As String) As String
        If EXE_Mode Then On Error Resume Next

        ' Returns the input with field 14 of the comma-separated string nulled by
        ' NullFieldInString.
        RemoveNonCustomData = InString
        'Remove data items not used by this object.
        RemoveNonCustomData = NullFieldInString(RemoveNonCustomData, 14, sepTypeEnum.SepTypeComma)

    End Function

    ''' <summary>
    ''' Pages through the property-definition checklist one call at a time. PrevLineNumber = -2
    ''' resets the list. Any other negative value counts the entries whose status equals
    ''' ReturnStatus, or all entries when ReturnStatus is 2, and returns the count in
    ''' PrevLineNumber. A value of 0 or more returns the next matching entry after that slot,
    ''' updates PrevLineNumber to its slot, and returns 0 with an empty string when nothing is left.
    ''' </summary>
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        If EXE_Mode Then On Error Resume Next

        Dim i As Integer
        Dim FirstItem As Integer
        Dim ItemAddition As Integer

        If PrevLineNumber = -2 Then
            mvarNumPropDefs = 0
            ReDim mvarPropDefString(10)
            ReDim mvarPropDefStatus(10)
        Else
            ' For example, with statuses 1, 0, 1 and ReturnStatus 1: -1 returns 2, 0 returns slot
            ' 1, 1 skips slot 2 and returns slot 3, and 3 returns 0.
            If PrevLineNumber < 0 Then FirstItem = 1 Else FirstItem = PrevLineNumber + 1
            If FirstItem > mvarNumPropDefs Then
                PrevLineNumber = 0
                DefinedString = ""
            Else
                ItemAddition = 0
                For i = FirstItem To mvarNumPropDefs
                    ' ReturnStatus 2 acts as a wildcard matching both defined and undefined
                    ' entries.
                    If mvarPropDefStatus(i) = ReturnStatus Or ReturnStatus = 2 Then
                        If PrevLineNumber < 0 Then
                            ItemAddition = ItemAddition + 1
                        Else
                            If DefinitionOnly = True Then
                                DefinedString = mvarPropDefString(i)
                            Else
                                ' With DefinitionOnly False, the text gets " = Undefined" for
                                ' status 0 and " = Defined" for any other status.
                                If mvarPropDefStatus(i) = 0 Then DefinedString = mvarPropDefString(i) & " = Undefined" Else DefinedString = mvarPropDefString(i) & " = Defined"
                            End If
                            PrevLineNumber = i
                            Exit For
                        End If
                    Else
                        ' Reaching the last entry without a match ends the paging with 0 and an
                        ' empty string.
                        If i = mvarNumPropDefs And PrevLineNumber >= 0 Then
                            PrevLineNumber = 0
                            DefinedString = ""
                        End If
                    End If
                Next i
                ' In counting mode no text is returned, only the count.
                If PrevLineNumber < 0 Then
                    PrevLineNumber = ItemAddition
                    DefinedString = ""
                End If
            End If
        End If

    End Sub

    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        If EXE_Mode Then On Error Resume Next

        Dim MDGCtr As Integer
        ' ClearTempOnly just drops the snapshot. Otherwise the list is emptied and rebuilt from
        ' the snapshot in its saved order, which relies on an earlier MakeTempJctTypeMDSettings
        ' call.
        If ClearTempOnly Then
            mvarMDStore = Nothing
        Else
            ' Re-adding through SetJctTypeMDParam skips IDs already present, so duplicates in the
            ' snapshot collapse to one entry.
            ClearAllJctTypeMDParams()
            With mvarMDStore
                For MDGCtr = 1 To .NumElements
                    SetJctTypeMDParam(.Item(MDGCtr), True)
                Next MDGCtr
            End With
        End If
    End Sub

    Public Sub MakeTempJctTypeMDSettings()
        If EXE_Mode Then On Error Resume Next

        Dim MDGCtr As Integer
        mvarMDStore = Nothing
        mvarMDStore = New DynamicArray
        ' Copies the current selection, in order, into a fresh DynamicArray; later edits to the
        ' list do not change the snapshot.
        For MDGCtr = 1 To mvarNumMDParameters
            mvarMDStore.AddElement(mvarMDParameters(MDGCtr), -1)
        Next MDGCtr
    End Sub

    Public Sub TransferMDSettings()
        If EXE_Mode Then On Error Resume Next

        Dim MDGCtr As Integer
        ' Replaces this object's selection with the one held by the shared all-junction template's
        ' data.
        With AllJctTypeObj.JPresKnown
            mvarNumMDParameters = .NumMDParams
            ReDim mvarMDParameters(mvarNumMDParameters)
            For MDGCtr = 1 To mvarNumMDParameters
                mvarMDParameters(MDGCtr) = .MDParam(MDGCtr)
            Next MDGCtr
        End With
    End Sub

    Public Sub FillJctTypeMDGrid(ByRef ParentObj As JunctionCommon, ByRef ParamNum As Integer, ByRef ClipSB As System.Text.StringBuilder)
        If EXE_Mode Then On Error Resume Next

        Dim TempString As String
        Dim i As Integer

        ' Appends the cells for one model-data parameter to tab-separated clipboard text. Every
        ' cell is tab-prefixed, and undefined values still write empty cells, so pressure always
        ' adds three cells, temperature two and the pipe lists one per pipe slot, matching the
        ' columns LoadJctTypeMDHeader creates.
        Select Case ParamNum
            Case JctTypeListParamID.ItemNames
                If Not EmptyString(FluidName) Then
                    ClipSB.Append(ControlChars.Tab & FluidName.Trim())
                Else
                    ClipSB.Append(ControlChars.Tab)
                End If
            Case JctTypeListParamID.ItemPressure
                ' Here Stagnation 0 prints "Stagnation" and any other value prints "Static".
                If UnitsExist(PressureUnits) Then
                    ClipSB.Append(ControlChars.Tab & ToSTR(Pressure))
                    ClipSB.Append(ControlChars.Tab & GetCustomDisplayUnit(6, PressureUnits).Trim())
                    If Stagnation = 0 Then
                        ClipSB.Append(ControlChars.Tab & "Stagnation")
                    Else
                        ClipSB.Append(ControlChars.Tab & "Static")
                    End If
                Else
                    ClipSB.Append(ControlChars.Tab & ControlChars.Tab & ControlChars.Tab)
                End If
            Case JctTypeListParamID.ItemTemperature
                If UnitsExist(TemperatureUnits) Then
                    ClipSB.Append(ControlChars.Tab & ToSTR(Temperature))
                    ClipSB.Append(ControlChars.Tab & GetCustomDisplayUnit(7, TemperatureUnits).Trim())
                Else
                    ClipSB.Append(ControlChars.Tab & ControlChars.Tab)
                End If
            Case JctTypeListParamID.ItemBalanceEnergy
                If BalanceEnergy = True Then
                    ClipSB.Append(ControlChars.Tab & "Yes")
                Else
                    ClipSB.Append(ControlChars.Tab & "No")
                End If
            Case JctTypeListParamID.ItemBalanceConcentration
                If BalanceConcentration = True Then
                    ClipSB.Append(ControlChars.Tab & "Yes")
                Else
                    ClipSB.Append(ControlChars.Tab & "No")
                End If
            Case JctTypeListParamID.ItemRestrictedArea
                If UnitsExist(RestrictedAreaUnits) Then
                    ClipSB.Append(ControlChars.Tab & ToSTR(RestrictedArea))
                    ClipSB.Append(ControlChars.Tab & GetCustomDisplayUnit(1, RestrictedAreaUnits).Trim())
                Else
                    ClipSB.Append(ControlChars.Tab & ControlChars.Tab)
                End If
            Case JctTypeListParamID.ItemLossFactors 'Loss factors
                ' Writes one cell per possible pipe slot. Connected pipes show "(P<number>) Kin,
                ' Kout" using the absolute pipe number; for example, pipe -4 with K values 0.5 and
                ' 1.2 gives "(P4) 0.5, 1.2". Unused slots stay empty.
                For i = 1 To mvarMaxNumPipes
                    If i <= ParentObj.NumberOfPipes() Then
                        TempString = "(P" & ToSTR(System.Math.Abs(ParentObj.PipeNumber(i))) & ")"
                        TempString = TempString & " " & ToSTR(mvarK_In(i))
                        TempString = TempString & ", " & ToSTR(mvarK_Out(i))
                        ClipSB.Append(ControlChars.Tab & TempString)
                    Else
                        ClipSB.Append(ControlChars.Tab)
                    End If
                Next i
            Case JctTypeListParamID.ItemPipeElevationDeltas 'Pipe elevations
                For i = 1 To mvarMaxNumPipes
                    If i <= ParentObj.NumberOfPipes() Then
                        TempString = "(P" & ToSTR(System.Math.Abs(ParentObj.PipeNumber(i))) & ")"
                        TempString = TempString & " " & ToSTR(mvarElevationDelta(i))
                        ClipSB.Append(ControlChars.Tab & TempString)
                    Else
                        ClipSB.Append(ControlChars.Tab)
                    End If
                Next i
                ' The units cell follows the per-pipe cells and is written even when empty,
                ' matching the extra header column.
                If UnitsExist(ElevationDeltaUnits) Then
                    ClipSB.Append(ControlChars.Tab & GetCustomDisplayUnit(0, ElevationDeltaUnits).Trim())
                Else
                    ClipSB.Append(ControlChars.Tab)
                End If
            Case JctTypeListParamID.ItemFirstTransientDataExists
                If ShowTransientFeatures() Then
                    If mvarTransientData(0).YDataVaries(1) Then
                        ClipSB.Append(ControlChars.Tab & "Yes")
                    Else
                        ClipSB.Append(ControlChars.Tab & "No")
                    End If
                End If
            Case JctTypeListParamID.ItemSecondTransientDataExists
                If ShowTransientFeatures() Then
                    If mvarTransientData(1).YDataVaries(1) Then
                        ClipSB.Append(ControlChars.Tab & "Yes")
                    Else
                        ClipSB.Append(ControlChars.Tab & "No")
                    End If
                End If
            Case JctTypeListParamID.ItemAbsoluteTransientData
                If ShowTransientFeatures() Then
                    ' Writes "Yes" when the table holds absolute values (PctDependentValues 0).
                    If Me.PctDependentValues = 0 Then
                        ClipSB.Append(ControlChars.Tab & "Yes")
                    Else
                        ClipSB.Append(ControlChars.Tab & "No")
                    End If
                End If
            Case JctTypeListParamID.ItemTransientSpecialCondition
                If ShowTransientFeatures() Then
                    Select Case Me.TransientSpecialCondition
                        Case 0
                            ClipSB.Append(ControlChars.Tab & "None")
                        Case 1
                            ClipSB.Append(ControlChars.Tab & "Ignore Transient")
                        Case 2
                            ClipSB.Append(ControlChars.Tab & "Infinite Pipe")
                    End Select
                End If
            Case JctTypeListParamID.ItemRepeatTransient
                If ShowTransientFeatures() Then
                    If mvarRepeatTransient(0) Then
                        ClipSB.Append(ControlChars.Tab & "Yes")
                    Else
                        ClipSB.Append(ControlChars.Tab & "No")
                    End If
                End If
            Case JctTypeListParamID.ItemTransientStart
                If ShowTransientFeatures() Then
                    If Me.AbsoluteTime = 0 Then
                        ClipSB.Append(ControlChars.Tab & "Start Time")
                    Else
                        ClipSB.Append(ControlChars.Tab & "Event")
                    End If
                End If
            Case JctTypeListParamID.ItemFirstEvent
                If ShowTransientFeatures() Then
                    If Me.EventParameter(0) >= 0 Then
                        ClipSB.Append(ControlChars.Tab & "Exists")
                    Else
                        ClipSB.Append(ControlChars.Tab & "Does Not Exist")
                    End If
                End If
            Case JctTypeListParamID.ItemSecondEvent
                If ShowTransientFeatures() Then
                    If Me.EventParameter(1) >= 0 Then
                        ClipSB.Append(ControlChars.Tab & "Exists")
                    Else
                        ClipSB.Append(ControlChars.Tab & "Does Not Exist")
                    End If
                End If
            Case JctTypeListParamID.ItemPeriodicPressureUsed
                If Me.Periodic <> 0 Then 'Periodic pressure
                    ClipSB.Append(ControlChars.Tab & "Yes")
                Else
                    ClipSB.Append(ControlChars.Tab & "No")
                End If
            Case JctTypeListParamID.ItemPeriodicChoppedSine
                If Me.ChoppedSine <> 0 Then 'Periodic pressure
                    ClipSB.Append(ControlChars.Tab & "Yes")
                Else
                    ClipSB.Append(ControlChars.Tab & "No")
                End If
            Case JctTypeListParamID.ItemPeriodicFrequency
                If Me.Frequency > 0 Then 'Periodic pressure
                    ClipSB.Append(ControlChars.Tab & ToSTR(Me.Frequency))
                Else
                    ClipSB.Append(ControlChars.Tab)
                End If
            Case JctTypeListParamID.ItemPeriodicAmplitude
                ' Amplitude is written only when its units are valid and periodic pressure is on.
                If UnitsExist(Me.AmplitudeUnits) And Me.Periodic Then 'Periodic pressure
                    ClipSB.Append(ControlChars.Tab & ToSTR(Me.Amplitude))
                    ClipSB.Append(ControlChars.Tab & GetCustomDisplayUnit(11, Me.AmplitudeUnits).Trim())
                Else
                    ClipSB.Append(ControlChars.Tab & ControlChars.Tab)
                End If
            Case JctTypeListParamID.ItemSizeOptimize
                ' Flags other than 5, 3 and 2, including 0 and -1, print "None".
                If Me.OptimizeFlag = 5 Then
                    ClipSB.Append(ControlChars.Tab & "Sized")
                ElseIf Me.OptimizeFlag = 3 Then
                    ClipSB.Append(ControlChars.Tab & "Cost in Sizing")
                ElseIf Me.OptimizeFlag = 2 Then
                    ClipSB.Append(ControlChars.Tab & "Cost Report Only")
                Else
                    ClipSB.Append(ControlChars.Tab & "None")
                End If
        End Select
    End Sub

    Public Function GetMDParameterValue(ByVal ParentJct As JunctionCommon, ByVal ModelDataID As Integer) As Object
        Dim TempString As String
        Dim TempMultiString As String
        Dim i As Integer

        ' Returns the value of one model-data parameter as an Object. Most parameters give a
        ' string. A transient table that varies gives a Tuple of a label and the table itself.
        ' Unknown IDs, and transient items while transient features are hidden, return Nothing.
        Select Case ModelDataID
            Case JctTypeListParamID.ItemNames
                If Not EmptyString(FluidName) Then
                    GetMDParameterValue = FluidName.Trim()
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case JctTypeListParamID.ItemPressure
                If UnitsExist(PressureUnits) Then
                    'Changed from JctUnitsString to ToSTR - 10/05/2023
                    TempString = ToSTR(Me.Pressure) & " " & GetCustomDisplayUnit(6, PressureUnits).Trim()
                    If Stagnation = 0 Then
                        GetMDParameterValue = TempString & " (Stagnation)"
                    Else
                        GetMDParameterValue = TempString & " (Static)"
                    End If
                Else
                    GetMDParameterValue = "Undefined"
                End If
            Case JctTypeListParamID.ItemTemperature
                If UnitsExist(TemperatureUnits) Then
                    GetMDParameterValue = ToSTR(Me.Temperature) & " " & GetCustomDisplayUnit(7, TemperatureUnits).Trim()
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case JctTypeListParamID.ItemBalanceEnergy
                If BalanceEnergy = True Then
                    GetMDParameterValue = "Yes"
                Else
                    GetMDParameterValue = "No"
                End If
            Case JctTypeListParamID.ItemBalanceConcentration
                If BalanceConcentration = True Then
                    GetMDParameterValue = "Yes"
                Else
                    GetMDParameterValue = "No"
                End If
            Case JctTypeListParamID.ItemRestrictedArea
                If UnitsExist(RestrictedAreaUnits) Then
                    GetMDParameterValue = ToSTR(RestrictedArea) & " " & GetCustomDisplayUnit(1, RestrictedAreaUnits).Trim()
                Else
                    GetMDParameterValue = "N/A"
                End If
            ' Connected pipes are joined with "; "; for example, two pipes give "(P1) 0.5, 1; (P3)
            ' 0, 0". A junction with no pipes gives "Undefined".
            Case JctTypeListParamID.ItemLossFactors 'Loss factors
                TempString = ""
                For i = 1 To mvarMaxNumPipes
                    If i <= ParentJct.NumberOfPipes() Then
                        TempMultiString = "(P" & ToSTR(System.Math.Abs(ParentJct.PipeNumber(i))) & ")"
                        TempMultiString = TempMultiString & " " & ToSTR(mvarK_In(i))
                        TempMultiString = TempMultiString & ", " & ToSTR(mvarK_Out(i))
                        TempString = TempString & If(TempString = "", "", "; ") & TempMultiString
                    End If
                Next i
                If TempString = "" Then TempString = "Undefined"
                GetMDParameterValue = TempString
            Case JctTypeListParamID.ItemPipeElevationDeltas 'Pipe elevations
                TempString = ""
                For i = 1 To mvarMaxNumPipes
                    If i <= ParentJct.NumberOfPipes() Then
                        TempMultiString = "(P" & ToSTR(System.Math.Abs(ParentJct.PipeNumber(i))) & ")"
                        TempMultiString = TempMultiString & " " & ToSTR(mvarElevationDelta(i))
                        TempString = TempString & If(TempString = "", "", "; ") & TempMultiString
                    End If
                Next i
                ' The units are appended once after all pipes, not per pipe.
                If UnitsExist(ElevationDeltaUnits) Then TempString = TempString & " " & ElevationDeltaUnits.Trim()
                If TempString = "" Then TempString = "Undefined"
                GetMDParameterValue = TempString

                '////////////////////////////
                'Transient Model
                '////////////////////////////

            Case JctTypeListParamID.ItemFirstTransientDataExists
                If ShowTransientFeatures() Then
                    If mvarTransientData(0).YDataVaries(1) Then
                        ' The column titles and curve type are written into the stored table
                        ' itself on each call, so whoever receives the Tuple shares this object.
                        ' Titles depend on PctDependentValues and Stagnation.
                        With mvarTransientData(0)
                            .HeaderColumnNames.Clear()
                            .HeaderColumnNames.Add("Data" & ControlChars.NewLine & "Point")
                            .HeaderColumnNames.Add("Time")
                            If Me.PctDependentValues = 0 Then
                                If Me.Stagnation = 0 Then
                                    .HeaderColumnNames.Add("Stag. Press.")
                                Else
                                    .HeaderColumnNames.Add("Static Press.")
                                End If
                            Else
                                .HeaderColumnNames.Add("% Pressure of " & ControlChars.NewLine & "Steady State")
                            End If
                            .CurveType = curvefittypeEnums.curvefittypeXYInterpolation
                        End With
                        ' The Tuple holds the live table, not a copy.
                        GetMDParameterValue = Tuple.Create("Yes - Table", mvarTransientData(0))
                    Else
                        GetMDParameterValue = "No"
                    End If
                Else
                    'Exclude transient data if XTS model is disabled.
                End If
            Case JctTypeListParamID.ItemSecondTransientDataExists
                If ShowTransientFeatures() Then
                    If mvarTransientData(1).YDataVaries(1) Then
                        With mvarTransientData(1)
                            .HeaderColumnNames.Clear()
                            .HeaderColumnNames.Add("Data" & ControlChars.NewLine & "Point")
                            .HeaderColumnNames.Add("Time")
                            If Me.PctDependentValues = 0 Then
                                If Me.Stagnation = 0 Then
                                    .HeaderColumnNames.Add("Stag. Press.")
                                Else
                                    .HeaderColumnNames.Add("Static Press.")
                                End If
                            Else
                                .HeaderColumnNames.Add("% Pressure of " & ControlChars.NewLine & "Steady State")
                            End If
                            .CurveType = curvefittypeEnums.curvefittypeXYInterpolation
                        End With
                        GetMDParameterValue = Tuple.Create("Yes - Table", mvarTransientData(1))
                    Else
                        GetMDParameterValue = "No"
                    End If
                Else
                    'Exclude transient data if XTS model is disabled.
                End If
            Case JctTypeListParamID.ItemAbsoluteTransientData
                If ShowTransientFeatures() Then
                    If Me.PctDependentValues = 0 Then
                        GetMDParameterValue = "Yes"
                    Else
                        GetMDParameterValue = "No"
                    End If
                Else
                    'Exclude transient data if XTS model is disabled.
                End If
            Case JctTypeListParamID.ItemTransientSpecialCondition
                If ShowTransientFeatures() Then
                    Select Case Me.TransientSpecialCondition
                        Case 0
                            GetMDParameterValue = "None"
                        Case 1
                            GetMDParameterValue = "Ignore Transient"
                        Case 2
                            GetMDParameterValue = "Infinite Pipe"
                        ' -1 is the special-condition value InitializeJctType passes out through
                        ' SpcCond.
                        Case -1
                            GetMDParameterValue = "N/A"
                    End Select
                End If
            Case JctTypeListParamID.ItemRepeatTransient
                If ShowTransientFeatures() Then
                    If mvarRepeatTransient(0) Then
                        GetMDParameterValue = "Yes"
                    Else
                        GetMDParameterValue = "No"
                    End If
                Else
                    'Exclude transient data if XTS model is disabled.
                End If
            Case JctTypeListParamID.ItemTransientStart
                If ShowTransientFeatures() Then
                    If Me.AbsoluteTime = 0 Then
                        GetMDParameterValue = "Start Time"
                    Else
                        GetMDParameterValue = "Event"
                    End If
                Else
                    'Exclude transient data if XTS model is disabled.
                End If
            Case JctTypeListParamID.ItemFirstEvent
                If ShowTransientFeatures() Then
                    If Me.EventParameter(0) >= 0 Then
                        GetMDParameterValue = "Exists"
                    Else
                        GetMDParameterValue = "Does Not Exist"
                    End If
                Else
                    'Exclude transient data if XTS model is disabled.
                End If
            Case JctTypeListParamID.ItemSecondEvent
                If ShowTransientFeatures() Then
                    If Me.EventParameter(1) >= 0 Then
                        GetMDParameterValue = "Exists"
                    Else
                        GetMDParameterValue = "Does Not Exist"
                    End If
                Else
                    'Exclude transient data if XTS model is disabled.
                End If
            Case JctTypeListParamID.ItemPeriodicPressureUsed
                If Me.Periodic <> 0 Then 'Periodic pressure
                    GetMDParameterValue = "Yes"
                Else
                    GetMDParameterValue = "No"
                End If
            Case JctTypeListParamID.ItemPeriodicChoppedSine
                If Me.ChoppedSine <> 0 Then 'Periodic pressure
                    GetMDParameterValue = "Yes"
                Else
                    GetMDParameterValue = "No"
                End If
            Case JctTypeListParamID.ItemPeriodicFrequency
                If Me.Frequency > 0 Then 'Periodic pressure
                    GetMDParameterValue = ToSTR(Me.Frequency)
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case JctTypeListParamID.ItemPeriodicAmplitude
                If UnitsExist(Me.AmplitudeUnits) And Me.Periodic Then 'Periodic pressure
                    GetMDParameterValue = ToSTR(Me.Amplitude) & " " & GetCustomDisplayUnit(11, Me.AmplitudeUnits).Trim()
                Else
                    GetMDParameterValue = "N/A"
                End If
            ' The three labels match the values the sizing tools can set.
            Case JctTypeListParamID.ItemSizeOptimize
                If Me.OptimizeFlag = 5 Then
                    'This option can only be selected by opflag
                    GetMDParameterValue = "Sized"
                ElseIf Me.OptimizeFlag = 3 Then
                    'This option can only be selected by opflag
                    GetMDParameterValue = "Cost in Sizing"
                ElseIf Me.OptimizeFlag = 2 Then
                    'This option can only be selected by opflag
                    GetMDParameterValue = "Cost Report Only"
                Else
                    GetMDParameterValue = "None"
                End If
        End Select
    End Function

    ''' <summary>
    ''' Writes the header cells for one parameter. GridCol is advanced once per column written, so
    ''' the caller passes the last used column and receives the new last column. Each cell is
    ''' written by moving .Col and setting .Text on the grid's current row.
    ''' </summary>
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)
        If EXE_Mode Then On Error Resume Next

        Dim i As Integer

        With LocalGrid
            Select Case ParamNum
                Case JctTypeListParamID.ItemNames
                    ' The column counts here must match the cells FillJctTypeMDGrid appends for
                    ' the same parameter.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Fluid"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case JctTypeListParamID.ItemPressure
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pressure"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pressure" & ControlChars.NewLine & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pressure" & ControlChars.NewLine & "Type"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case JctTypeListParamID.ItemTemperature
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Temperature"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Temperature" & ControlChars.NewLine & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case JctTypeListParamID.ItemBalanceEnergy
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Balance" & ControlChars.NewLine & "Energy"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case JctTypeListParamID.ItemBalanceConcentration
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Balance" & ControlChars.NewLine & "Concentration"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case JctTypeListParamID.ItemLossFactors 'Loss factors
                    For i = 1 To mvarMaxNumPipes
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "(Pipe #" & ToSTR(i) & ")" & ControlChars.NewLine & "K In, K Out"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    Next i
                Case JctTypeListParamID.ItemPipeElevationDeltas 'Pipe elevations
                    For i = 1 To mvarMaxNumPipes
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "(Pipe #" & ToSTR(i) & ")" & ControlChars.NewLine & "Elev. Delta"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    Next i

                    'BASE AREA moved here 4/13/2017
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Elev. Delta" & ControlChars.NewLine & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                ' Restricted area adds no column.
                Case JctTypeListParamID.ItemRestrictedArea
                    'BASE AREA moved to above 4/13/2017
                Case JctTypeListParamID.ItemBaseArea
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Base" & ControlChars.NewLine & "Area"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Base Area" & ControlChars.NewLine & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

                    '////////////////////////////
                    'Transient Model
                    '////////////////////////////

                Case JctTypeListParamID.ItemFirstTransientDataExists
                    ' Transient columns are added only when transient features are shown, as in
                    ' FillJctTypeMDGrid, so hidden features leave no empty columns.
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "First Transient" & ControlChars.NewLine & "Data Exists"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    End If
                Case JctTypeListParamID.ItemSecondTransientDataExists
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Second Transient" & ControlChars.NewLine & "Data Exists"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    End If

                Case JctTypeListParamID.ItemFirstEvent
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "First" & ControlChars.NewLine & "Event"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    Else
                        'Exclude transient data if XTS model is disabled.
                    End If
                Case JctTypeListParamID.ItemSecondEvent
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Second" & ControlChars.NewLine & "Event"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    Else
                        'Exclude transient data if XTS model is disabled.
                    End If
                Case JctTypeListParamID.ItemAbsoluteTransientData
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Absolute" & ControlChars.NewLine & "Transient Data"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    Else
                        'Exclude transient data if XTS model is disabled.
                    End If
                Case JctTypeListParamID.ItemTransientSpecialCondition
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & ControlChars.NewLine & "Special Condition"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    Else
                        'Exclude transient data if XTS model is disabled.
                    End If
                Case JctTypeListParamID.ItemRepeatTransient
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Repeat" & ControlChars.NewLine & "Transient"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    Else
                        'Exclude transient data if XTS model is disabled.
                    End If
                Case JctTypeListParamID.ItemTransientStart
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & ControlChars.NewLine & "Start"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    Else
                        'Exclude transient data if XTS model is disabled.
                    End If

                Case JctTypeListParamID.ItemPeriodicPressureUsed
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Periodic" & ControlChars.NewLine & "Pressure"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case JctTypeListParamID.ItemPeriodicChoppedSine
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Chopped" & ControlChars.NewLine & "Sine"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case JctTypeListParamID.ItemPeriodicFrequency
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Frequency" & ControlChars.NewLine & "1/s"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case JctTypeListParamID.ItemPeriodicAmplitude
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Periodic" & ControlChars.NewLine & "Amplitude"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Periodic" & ControlChars.NewLine & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case JctTypeListParamID.ItemSizeOptimize
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Sizing" & ControlChars.NewLine & "Level"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case JctTypeListParamID.PDDBDesc 'This parameter is not displayed yet.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Jct. Cost" & ControlChars.NewLine & "Library"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
            End Select
        End With
    End Sub

    Public Sub ClearAllJctTypeMDParams()
        If EXE_Mode Then On Error Resume Next

        mvarNumMDParameters = 0
        ReDim mvarMDParameters(1) 'If no one selects anything, indicate that size and optimize are selected by default
    End Sub

    ''' <summary>
    ''' Adds Param at the end of the selection if it is not already there, or removes it and shifts
    ''' the later entries down one slot. For example, removing 106 from 102, 106, 113 leaves 102,
    ''' 113 with a count of 2.
    ''' </summary>
    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
        If EXE_Mode Then On Error Resume Next

        Dim J As Integer
        Dim MDIndex As Integer

        MDIndex = MDParamIndex(Param)
        If Selected Then
            ' Adding an ID already present does nothing, so the list never holds duplicates.
            If MDIndex = 0 Then 'Need to add
                mvarNumMDParameters = mvarNumMDParameters + 1
                ReDim Preserve mvarMDParameters(mvarNumMDParameters)
                mvarMDParameters(mvarNumMDParameters) = Param
            End If
        Else
            ' ReDim Preserve after the shift shrinks the array to the new count.
            If MDIndex > 0 Then 'Remove
                For J = MDIndex + 1 To mvarNumMDParameters
                    mvarMDParameters(J - 1) = mvarMDParameters(J)
                Next J
                mvarNumMDParameters = mvarNumMDParameters - 1
                ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Linear search returning the 1-based slot of Param, or 0 when it is not selected.
    ''' </summary>
    Public Function MDParamIndex(ByRef Param As Integer) As Integer
        If EXE_Mode Then On Error Resume Next

        Dim CtrI4 As Integer

        MDParamIndex = 0
        For CtrI4 = 1 To mvarNumMDParameters
            If mvarMDParameters(CtrI4) = Param Then
                MDParamIndex = CtrI4
                Exit For
            End If
        Next CtrI4
    End Function

    Friend Sub GetJctTypeMDParamDictionary(ByRef LocalDictionary As Dictionary(Of Integer, String))
        If EXE_Mode Then On Error Resume Next

        ' Dictionary.Add throws on a duplicate key, so the caller's dictionary must not already
        ' contain any of these IDs. Transient entries are added only when transient features are
        ' shown and sizing entries only when automated sizing is used.
        With LocalDictionary
            'Biggest to smallest
            .Add(JctTypeListParamID.ItemPressure, "Pressure")
            .Add(JctTypeListParamID.ItemLossFactors, "Loss Factors")
            .Add(JctTypeListParamID.ItemPipeElevationDeltas, "Pipe Elevation Deltas")

            '////////////////////////////
            'Transient Model
            '////////////////////////////

            If ShowTransientFeatures() Then
                .Add(JctTypeListParamID.ItemFirstTransientDataExists, "First Transient Data Exists") 'Pressure transient data exists in the transient data sets.
                .Add(JctTypeListParamID.ItemSecondTransientDataExists, "Second Transient Data Exists") 'Pressure transient data exists in the transient data sets.
                .Add(JctTypeListParamID.ItemAbsoluteTransientData, "Absolute Transient Data") 'Pressure transient data is absolute values (not relative to steady-state).
                .Add(JctTypeListParamID.ItemTransientSpecialCondition, "Transient Special Condition") 'Pressure transient modeling is being overridden by a special condition.
                .Add(JctTypeListParamID.ItemRepeatTransient, "Repeat Transient")
                .Add(JctTypeListParamID.ItemTransientStart, "Transient Start") 'Transient start value (time or event).
                .Add(JctTypeListParamID.ItemPeriodicPressureUsed, "Periodic Pressure") 'Artificial pressure applied.
                .Add(JctTypeListParamID.ItemPeriodicChoppedSine, "Chopped Sine") 'Artificial wave shape.
                .Add(JctTypeListParamID.ItemPeriodicFrequency, "Periodic Frequency") 'Frequency.
                .Add(JctTypeListParamID.ItemPeriodicAmplitude, "Periodic Amplitude") 'Amplitude of artificial pressure.
                .Add(JctTypeListParamID.ItemFirstEvent, "First Event") 'Label for first event
                .Add(JctTypeListParamID.ItemSecondEvent, "Second Event") 'Label for second event
            End If

            If IsAutomatedSizingUsedAny() Then
                .Add(JctTypeListParamID.ItemSizeOptimize, "Sizing Level") 'Size optimize flag
                .Add(JctTypeListParamID.PDDBDesc, "Cost Library") 'Pipe diamater database description
            End If
        End With

    End Sub

    ''' <summary>
    ''' True when the ID appears anywhere in the current selection.
    ''' </summary>
    Friend Function JctTypeMDParamIsSelected(ByVal iMDParam As Integer) As Boolean
        Return MDParamIndex(iMDParam) > 0
    End Function

    ''' <summary>
    ''' Walks the list from the top and sets each item's check from whether its Value is a selected
    ''' model-data ID.
    ''' </summary>
    Friend Sub SelectJctTypeMDParamsInListBox(ByVal LocalList As AFTCheckedListBox)
        With LocalList
            For ReverseCount As Integer = 0 To .AFTList.Count - 1
                .SetItemChecked(ReverseCount, JctTypeMDParamIsSelected(.AFTList(ReverseCount).Value))
            Next
        End With
    End Sub

    ''' <summary>
    ''' Fixed section header for this junction type's list.
    ''' </summary>
    Public Function GetCustomHeader() As String
        Return "[Pressure List]"
    End Function

    ''' <summary>
    ''' Three modes, chosen in order. If OtherJctIndex is 0 or more, pipe FromIndex of that
    ''' junction's data is copied into slot ToIndex here. If both indexes are positive, one pipe's
    ''' values move within this junction. If only ToIndex is positive, that slot is zeroed. K_In,
    ''' K_Out and elevation delta always move together.
    ''' </summary>
    Public Sub ShiftPipeValues(ByRef FromIndex As Integer, ByRef ToIndex As Integer, Optional ByRef OtherJctIndex As Integer = -1)
        If EXE_Mode Then On Error Resume Next

        Dim TempKIn As Single
        Dim TempKOut As Single
        Dim TempElevation As Single
        Dim tempCtr As Integer

        If OtherJctIndex >= 0 Then
            With JctObj(OtherJctIndex).JPresKnown
                mvarK_In(ToIndex) = .K_In(FromIndex)
                mvarK_Out(ToIndex) = .K_Out(FromIndex)
                mvarElevationDelta(ToIndex) = .ElevationDelta(FromIndex)
            End With
        ElseIf (FromIndex > 0 And ToIndex > 0) Then
            ' The moving pipe's values are held aside, the slots between are shifted by one, and
            ' the held values land at ToIndex. For example, 1 to 3 turns a, b, c into b, c, a, and
            ' 3 to 1 turns a, b, c into c, a, b.
            TempKIn = mvarK_In(FromIndex)
            TempKOut = mvarK_Out(FromIndex)
            TempElevation = mvarElevationDelta(FromIndex)
            If FromIndex < ToIndex Then
                'Decrease the pipe indices between the From and To Indices by 1
                For tempCtr = FromIndex To ToIndex - 1
                    mvarK_In(tempCtr) = mvarK_In(tempCtr + 1)
                    mvarK_Out(tempCtr) = mvarK_Out(tempCtr + 1)
                    mvarElevationDelta(tempCtr) = mvarElevationDelta(tempCtr + 1)
                Next tempCtr
            Else
                'Increase the pipe indices between To and From Indices by 1
                For tempCtr = FromIndex To ToIndex + 1 Step -1
                    mvarK_In(tempCtr) = mvarK_In(tempCtr - 1)
                    mvarK_Out(tempCtr) = mvarK_Out(tempCtr - 1)
                    mvarElevationDelta(tempCtr) = mvarElevationDelta(tempCtr - 1)
                Next tempCtr
            End If
            mvarK_In(ToIndex) = TempKIn
            mvarK_Out(ToIndex) = TempKOut
            mvarElevationDelta(ToIndex) = TempElevation
        ElseIf ToIndex > 0 Then
            ' Zeroes the target slot when there is no valid source slot.
            mvarK_In(ToIndex) = 0
            mvarK_Out(ToIndex) = 0
            mvarElevationDelta(ToIndex) = 0
        End If

    End Sub

    ''' <summary>
    ''' Reads the fields in exactly the order BuildJctTypeData writes them, moving IPos forward
    ''' field by field. ErrFlag passes to every reader. When CustomJctDataOnly is True, the
    ''' per-pipe, optimization and transient blocks are skipped both here and in BuildJctTypeData.
    ''' </summary>
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0)
        If EXE_Mode Then On Error Resume Next

        Dim LocalString As String
        Dim TempSing As Single
        Dim CtrVar As Integer
        Dim i As Integer

        If CustomJctDataOnly = False Then
            For i = 1 To NumJctTypePipes
                GetSingleData(DataString, IPos, SepType, mvarK_In(i), ErrFlag)
                GetSingleData(DataString, IPos, SepType, mvarK_Out(i), ErrFlag)
                ' Files identified by OrigFileAppNum together with ConvertFromVer = 2 have no
                ' elevation delta per pipe, so that field is not read for them.
                If OrigFileAppNum = appNumbers.appNumberArrow And ConvertFromVer = 2 Then
                    'There was no element height for ARROW II file
                Else
                    GetSingleData(DataString, IPos, SepType, mvarElevationDelta(i), ErrFlag)
                End If
            Next i
        End If

        GetIntegerData(DataString, IPos, SepType, Me.Stagnation, ErrFlag)
        ' A negative stored flag becomes 1, which the display code shows as static.
        If Stagnation < 0 Then Stagnation = 1

        '/////////////////////////////////////////////////////////////////////
        'Center of Improved Version 4 Model (based on WAPPA changes)
        GetSingleData(DataString, IPos, SepType, Me.Pressure, ErrFlag)
        GetStringData(DataString, IPos, SepType, Me.PressureUnits, ErrFlag, True)
        '/////////////////////////////////////////////////////////////////////

        '/////////////////////////////////////////////////////////////////////
        'Center of Improved Version 4 Model (based on WAPPA changes)
        GetSingleData(DataString, IPos, SepType, Me.Temperature, ErrFlag)
        ' The temperature and its units are read so IPos moves past them, but the values read are
        ' then discarded.
        GetStringData(DataString, IPos, SepType, Me.TemperatureUnits, ErrFlag, True)
        'Temperature units are fixed - 4/13/2017
        Me.Temperature = 0
        Me.TemperatureUnits = "None"
        '/////////////////////////////////////////////////////////////////////

        GetIntegerData(DataString, IPos, SepType, Me.BalanceEnergy, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, Me.BalanceConcentration, ErrFlag)

        '////////////////////////////////////////////////////////////////////
        'AREA HANDLING
        GetSingleData(DataString, IPos, SepType, TempSing, ErrFlag)
        ' Area is set before units, so the units setter computes RestrictedAreaSqFt from the new
        ' area.
        Me.RestrictedArea = TempSing
        GetStringData(DataString, IPos, SepType, LocalString, ErrFlag, True)
        Me.RestrictedAreaUnits = LocalString
        '////////////////////////////////////////////////////////////////////

        GetStringData(DataString, IPos, SepType, LocalString, ErrFlag, True)
        ' Text fields pass through AddFluidComma here and RemoveFluidComma when written.
        Me.FluidName = AddFluidComma(LocalString, True)

        '////////////////////////////////////////////////////////////////////
        'BASE AREA (Never used in operations models so I don't worry about area "moves" 11/13/2003)
        GetIntegerData(DataString, IPos, SepType, Me.BaseAreaType_Renamed, ErrFlag)
        GetSingleData(DataString, IPos, SepType, Me.BaseAreaValue, ErrFlag)
        GetStringData(DataString, IPos, SepType, Me.BaseAreaUnits, ErrFlag, True)
        '////////////////////////////////////////////////////////////////////

        GetStringData(DataString, IPos, SepType, Me.ElevationDeltaUnits, ErrFlag, True)

        If CustomJctDataOnly = False Then
            'Optimization section
            GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag)
            GetStringData(DataString, IPos, SepType, LocalString, ErrFlag, True)
            Me.JctCostDBDesc = AddFluidComma(LocalString, True)
        End If
        If CustomJctDataOnly = False Then
            GetIntegerData(DataString, IPos, SepType, Me.PctDependentValues, ErrFlag)
            ' The special condition goes through the property so the owning junction receives the
            ' parsed value.
            CtrVar = Me.TransientSpecialCondition
            GetIntegerData(DataString, IPos, SepType, CtrVar, ErrFlag) : Me.TransientSpecialCondition = CtrVar
            GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(0), ErrFlag)
            GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(1), ErrFlag)
            CtrVar = Me.AbsoluteTime
            GetIntegerData(DataString, IPos, SepType, CtrVar, ErrFlag) : Me.AbsoluteTime = CtrVar
            For i = 0 To 1
                GetIntegerData(DataString, IPos, SepType, mvarEventParameter(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventOperator(i), ErrFlag)
                GetSingleData(DataString, IPos, SepType, mvarEventValue(i), ErrFlag)
                GetStringData(DataString, IPos, SepType, mvarEventValueUnits(i), ErrFlag, True)
                GetIntegerData(DataString, IPos, SepType, mvarEventFirstLocation(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventFirstObject(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventSecondLocation(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventSecondObject(i), ErrFlag)
            Next i

            ' Each table is emptied and reset before ParseDataSetData reads it from the same
            ' string at IPos, so the tables must follow the event fields in the record.
            ClearAllTransientData(0)
            mvarTransientData(0).ParseDataSetData(DataString, IPos, True)

            ClearAllTransientData(1)
            mvarTransientData(1).ParseDataSetData(DataString, IPos, True)

            ' Absolute tables with points get their first Y units overwritten with PressureUnits.
            ' Percent tables keep their parsed units.
            If PctDependentValues = 0 Then
                If mvarTransientData(0).NumDataPoints > 0 Then mvarTransientData(0).YUnits(1) = PressureUnits
                If mvarTransientData(1).NumDataPoints > 0 Then mvarTransientData(1).YUnits(1) = PressureUnits
            End If
        End If

        'Artificial Pressure data - 10/30/03
        If DataStringVersion >= 3 Then
            ' The periodic-pressure block is read only when DataStringVersion is 3 or more.
            ' Otherwise those fields keep their earlier values, and HeatType is read in their
            ' place.
            GetIntegerData(DataString, IPos, SepType, Me.Periodic, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, Me.ChoppedSine, ErrFlag)
            GetSingleData(DataString, IPos, SepType, Me.Frequency, ErrFlag)
            GetSingleData(DataString, IPos, SepType, Me.Amplitude, ErrFlag)
            GetStringData(DataString, IPos, SepType, Me.AmplitudeUnits, ErrFlag, True)
        End If

        ' HeatType is the last field of the record, matching BuildJctTypeData.
        GetIntegerData(DataString, IPos, SepType, Me.HeatType, ErrFlag)

    End Sub

    Public Sub ClearAllTransientData(ByRef Index As Integer, Optional ByRef TerminateObject As Boolean = False, Optional ByVal NumYGroups As Integer = 1)
        ' With TerminateObject the table is released and the slot becomes Nothing. Otherwise it is
        ' emptied, set to NumYGroups Y columns, given the preferred time units (PreferredUnits
        ' slot 24) for X, and "None" for each Y column.
        If TerminateObject Then
            mvarTransientData(Index) = Nothing
        Else
            With mvarTransientData(Index)
                .ClearAllXYData()
                .ResetNumYGroups(NumYGroups)
                .XUnits = ComponentData.ParameterData.PreferredUnits(24)
                For J As Integer = 1 To NumYGroups
                    .YUnits(J) = "None"
                Next J
            End With
        End If
    End Sub

    Public Sub AddTransientData(ByRef Index As Integer, ByRef Time As Single, ByRef Trans As Single)
        If EXE_Mode Then On Error Resume Next

        Dim OrigNumPts As Integer
        With mvarTransientData(Index)
            ' Appends one time and value point to the first Y column of the chosen table. The
            ' returned count is not used.
            OrigNumPts = .AddXYData(Time, Trans, 1, -2, False)
        End With
        Exit Sub

    End Sub

    ''' <summary>
    ''' Resets every stored setting to its default and sizes the per-pipe arrays to mvarMaxNumPipes.
    ''' It must run before any per-pipe or transient routine. Through the ByRef arguments it returns
    ''' the type name, the pipe capacity and a special-condition code of -1.
    ''' </summary>
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        If EXE_Mode Then On Error Resume Next

        Dim MDGCtr As Integer
        JctName = Me.JctTypeName
        MaxNumPipes = mvarMaxNumPipes
        SpcCond = -1
        ' Assigns mvarMaxNumPipes back to itself through MaxNumPipes, so the capacity set at
        ' construction (25) is kept.
        mvarMaxNumPipes = MaxNumPipes
        ReDim mvarK_In(mvarMaxNumPipes)
        ReDim mvarK_Out(mvarMaxNumPipes)
        ReDim mvarElevationDelta(mvarMaxNumPipes)
        ReDim mvarPipeElevDeltaFt(mvarMaxNumPipes)
        Me.Stagnation = 0
        Me.Pressure = 0
        Me.PressureUnits = "None"
        Me.TemperatureUnits = "None"
        Me.BalanceEnergy = 0
        Me.BalanceConcentration = 0
        Me.RestrictedArea = 0
        Me.RestrictedAreaUnits = "None"
        Me.FluidName = "None"
        Me.BaseAreaType_Renamed = 0
        Me.BaseAreaValue = 0
        Me.BaseAreaUnits = "None"
        Me.ElevationDeltaUnits = "None"
        ' Both transient tables are created here with one Y column, preferred time units and Y
        ' units "None".
        For MDGCtr = 0 To 1
            mvarTransientData(MDGCtr) = New RawDataSet
            With mvarTransientData(MDGCtr)
                .ResetNumYGroups(1)
                .XUnits = ComponentData.ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"
            End With
            ' -1 marks each event slot as undefined, which the display and validation code test
            ' for.
            mvarEventParameter(MDGCtr) = -1
            mvarEventOperator(MDGCtr) = -1
            mvarEventValueUnits(MDGCtr) = "None"
            mvarEventFirstLocation(MDGCtr) = -1
            mvarEventFirstObject(MDGCtr) = -1
            mvarEventSecondLocation(MDGCtr) = -1
            mvarEventSecondObject(MDGCtr) = -1
        Next MDGCtr
        Me.PctDependentValues = 0
        Me.TransientSpecialCondition = 0
        mvarRepeatTransient(0) = 0
        mvarRepeatTransient(1) = 0
        Me.AbsoluteTime = 0
        mvarOptimizeFlag = 0
        Me.JctCostDBDesc = "NA"
        Me.Periodic = 0
        Me.ChoppedSine = 0
        ' A frequency of -1 reads as undefined wherever the code tests Frequency > 0.
        Me.Frequency = -1
        Me.AmplitudeUnits = "None"
        Me.HeatType = 0
        ' Capability flags describing what this junction type offers; transient data is supported,
        ' while costs, restricted area, constraints and special conditions are not.
        Me.JctHasPipeValues = True
        Me.JctHasRestrictedArea = False
        Me.JctHasConstraints = False
        Me.JctHasEvents = True
        Me.JctHasCostData = False
        Me.JctSupportsSpecialCondition = False
        Me.JctSupportsTransientData = True
        Me.JctSupportsTransientDataInOutfile = False
        Me.JctSupportsReferencePressure = False
        Me.JctDirectionalType = False
        Me.NumTransientOutput = 0 'used to be pressure variable now commented out in arow files.
        Me.NumTransientDataTypes = 2 'The only data for this junction is transient data

    End Sub

    ''' <summary>
    ''' Writes the record that ParseJctTypeData reads, in the same order. Every field is written
    ''' with a leading comma, so the result starts with a comma.
    ''' </summary>
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        Dim CtrVar As Integer
        Dim DataString As New System.Text.StringBuilder
        If EXE_Mode Then On Error Resume Next

        DataString.Append("")
        ' One K_In, K_Out and elevation delta triple per pipe up to NumJctTypePipes, so the reader
        ' must use the same pipe count.
        If CustomJctDataOnly = False Then
            Dim i As Integer
            For i = 1 To NumJctTypePipes
                DataString.Append("," & CDecimalWrite(ToSTR(mvarK_In(i))))
                DataString.Append("," & CDecimalWrite(ToSTR(mvarK_Out(i))))
                DataString.Append("," & CDecimalWrite(ToSTR(mvarElevationDelta(i))))
            Next i
        End If

        'Center of Improved Version 4 Model (based on WAPPA changes)
        DataString.Append("," & CDecimalWrite(ToSTR(Me.Stagnation)))
        ' Units and names are trimmed, and numbers go through ToSTR and then CDecimalWrite.
        DataString.Append("," & CDecimalWrite(ToSTR(Me.Pressure)))
        DataString.Append("," & Me.PressureUnits.Trim())

        DataString.Append("," & CDecimalWrite(ToSTR(Me.Temperature)))
        DataString.Append("," & Me.TemperatureUnits.Trim())
        DataString.Append("," & CDecimalWrite(ToSTR(Me.BalanceEnergy)))
        DataString.Append("," & CDecimalWrite(ToSTR(Me.BalanceConcentration)))

        '////////////////////////////////////////////////////////////////////
        'AREA HANDLING
        DataString.Append("," & CDecimalWrite(ToSTR(Me.RestrictedArea)))
        DataString.Append("," & Me.RestrictedAreaUnits.Trim())
        '////////////////////////////////////////////////////////////////////
        DataString.Append("," & RemoveFluidComma(Me.FluidName, "", True))

        '////////////////////////////////////////////////////////////////////
        'BASE AREA
        DataString.Append("," & CDecimalWrite(ToSTR(Me.BaseAreaType_Renamed)))
        DataString.Append("," & CDecimalWrite(ToSTR(Me.BaseAreaValue)))
        DataString.Append("," & Me.BaseAreaUnits.Trim())
        '////////////////////////////////////////////////////////////////////
        DataString.Append("," & Me.ElevationDeltaUnits.Trim())

        If CustomJctDataOnly = False Then
            'Optimization section
            DataString.Append("," & CDecimalWrite(ToSTR(mvarOptimizeFlag)))
            ' Names pass through RemoveFluidComma here, and ParseJctTypeData reverses this with
            ' AddFluidComma.
            DataString.Append("," & RemoveFluidComma(Me.JctCostDBDesc, "", True))
        End If
        If CustomJctDataOnly = False Then
            DataString.Append("," & CDecimalWrite(ToSTR(Me.PctDependentValues)))
            DataString.Append("," & CDecimalWrite(ToSTR(Me.TransientSpecialCondition)))
            DataString.Append("," & CDecimalWrite(ToSTR(mvarRepeatTransient(0))))
            DataString.Append("," & CDecimalWrite(ToSTR(mvarRepeatTransient(1))))
            DataString.Append("," & CDecimalWrite(ToSTR(Me.AbsoluteTime)))
            For CtrVar = 0 To 1
                DataString.Append("," & CDecimalWrite(ToSTR(mvarEventParameter(CtrVar))))
                DataString.Append("," & CDecimalWrite(ToSTR(mvarEventOperator(CtrVar))))
                DataString.Append("," & CDecimalWrite(ToSTR(mvarEventValue(CtrVar))))
                DataString.Append("," & mvarEventValueUnits(CtrVar).Trim())
                DataString.Append("," & CDecimalWrite(ToSTR(mvarEventFirstLocation(CtrVar))))
                DataString.Append("," & CDecimalWrite(ToSTR(mvarEventFirstObject(CtrVar))))
                DataString.Append("," & CDecimalWrite(ToSTR(mvarEventSecondLocation(CtrVar))))
                DataString.Append("," & CDecimalWrite(ToSTR(mvarEventSecondObject(CtrVar))))
            Next CtrVar

            ' Each table writes its own block through BuildDataSetData, which ParseDataSetData
            ' reads back in the same position.
            DataString.Append("," & mvarTransientData(0).BuildDataSetData(True))
            DataString.Append("," & mvarTransientData(1).BuildDataSetData(True))
        End If

        'Periodic Pressure data - 10/29/03
        DataString.Append("," & CDecimalWrite(ToSTR(Me.Periodic)))
        ' The periodic block is always written, while the reader takes it only for
        ' DataStringVersion 3 or above.
        DataString.Append("," & CDecimalWrite(ToSTR(Me.ChoppedSine)))
        DataString.Append("," & CDecimalWrite(ToSTR(Me.Frequency)))
        DataString.Append("," & CDecimalWrite(ToSTR(Me.Amplitude)))
        DataString.Append("," & Me.AmplitudeUnits.Trim())

        ' HeatType closes the record.
        DataString.Append("," & CDecimalWrite(ToSTR(Me.HeatType)))

        Return DataString.ToString()
    End Function

    ''' <summary>
    ''' Builds the lines of the junction pop-up. Lines go into slots 1 to i of an array with room
    ''' for 20 lines, slot 0 stays unused, and the count is stored in NumJctTypePopUpLines. TypeFlag
    ''' 2 lists every item, including unspecified ones; other values list only items that are
    ''' defined or in use.
    ''' </summary>
    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As JunctionCommon)
        If EXE_Mode Then On Error Resume Next

        Dim NotDefined As String
        NotDefined = "Unspecified"
        Dim i As Integer
        Dim TempArraySize As Integer
        Dim JctTypePopUpArray() As String

        TempArraySize = 20
        ReDim JctTypePopUpArray(TempArraySize)
        i = 0

        If UnitsExist(PressureUnits) Then
            i = i + 1
            JctTypePopUpArray(i) = "Pressure= " & ToSTR(Me.Pressure) & " " & GetCustomDisplayUnit(6, Me.PressureUnits)
            If (Me.Stagnation = 0) Then
                JctTypePopUpArray(i) = JctTypePopUpArray(i) & " (stagnation)"
            Else
                JctTypePopUpArray(i) = JctTypePopUpArray(i) & " (static)"
            End If
        Else
            ' Undefined items are listed only in the full listing (TypeFlag 2).
            If TypeFlag = 2 Then
                i = i + 1
                JctTypePopUpArray(i) = "Pressure= " & NotDefined
            End If
        End If

        If UnitsExist(TemperatureUnits) Then
            i = i + 1
            JctTypePopUpArray(i) = "Temperature= " & ToSTR(Me.Temperature) & " " & GetCustomDisplayUnit(7, Me.TemperatureUnits)
        Else
            If (TypeFlag = 2 And IsHeatTransferModeled()) Then
                i = i + 1
                JctTypePopUpArray(i) = "Temperature= " & NotDefined
            End If
        End If

        'Other popup values section added 10/29/2003
        If IsHeatTransferModeled() Or TypeFlag = 2 Then
            ' The energy balance line appears when heat transfer is modeled or in the full
            ' listing.
            i = i + 1
            If Me.BalanceEnergy = True Then
                JctTypePopUpArray(i) = "Energy Balance= ON"
            Else
                JctTypePopUpArray(i) = "Energy Balance= OFF"
            End If
        End If

        If TypeFlag = 2 Then
            i = i + 1
            JctTypePopUpArray(i) = "K Factor Data"
        End If
        If TypeFlag = 2 Then
            i = i + 1
            JctTypePopUpArray(i) = "Pipe Elevation Deltas"
        End If

        If UnitsExist(RestrictedAreaUnits) Then
        Else
            If TypeFlag = 2 Then
            End If
        End If


        'Transient Model
        Dim FirstEvent As String
        Dim SecondEvent As String
        ' Fills FirstEvent and SecondEvent with text built from the raw event arrays.
        GenerateTransientEventStrings(mvarEventParameter, mvarEventOperator, mvarEventValue, mvarEventValueUnits, mvarEventFirstLocation, mvarEventFirstObject, mvarEventSecondLocation, mvarEventSecondObject, FirstEvent, SecondEvent)


        ' Events are shown in the full listing, or for event-started transients with at least one
        ' defined event. The second event appears only for the dual modes (AbsoluteTime 2 or 3) or
        ' in the full listing.
        If TypeFlag = 2 Or (Me.AbsoluteTime >= 1 And (mvarEventParameter(0) >= 0 Or mvarEventParameter(1) >= 0)) Then
            If mvarEventParameter(0) < 0 Then
                If TypeFlag = 2 Then
                    i = i + 1
                    JctTypePopUpArray(i) = "First Event = Unspecified"
                End If
            Else
                i = i + 1
                JctTypePopUpArray(i) = "First Event = " & FirstEvent
            End If

            If Me.AbsoluteTime >= 2 Or TypeFlag = 2 Then
                If mvarEventParameter(1) < 0 Then
                    If TypeFlag = 2 Then
                        i = i + 1
                        JctTypePopUpArray(i) = "Second Event = Unspecified"
                    End If
                Else
                    i = i + 1
                    JctTypePopUpArray(i) = "Second Event = " & SecondEvent
                End If
            End If
        End If

        ' The transient block appears when either table varies or in the full listing. Otherwise
        ' only the no-reflections condition is mentioned, since it acts without any table.
        If Me.TransientData(0).YDataVaries(1) Or Me.TransientData(1).YDataVaries(1) Or TypeFlag = 2 Then
            i = i + 1
            Select Case Me.AbsoluteTime
                Case 0 'Time data
                    JctTypePopUpArray(i) = "Transient Initiation: Start Time"
                Case 1 'Single Event Data
                    JctTypePopUpArray(i) = "Transient Initiation: Single Event"
                Case 2 ' Cyclic dual event data
                    JctTypePopUpArray(i) = "Transient Initiation: Cyclic Dual Events"
                Case 3 ' Sequential dual event data
                    JctTypePopUpArray(i) = "Transient Initiation: Sequential Dual Events"
            End Select

            'Two transient data types now
            i = i + 1
            JctTypePopUpArray(i) = "First Transient Data"
            If Me.TransientData(0).YDataVaries(1) Then
                JctTypePopUpArray(i) = JctTypePopUpArray(i) & " = Exists"
            Else
                JctTypePopUpArray(i) = JctTypePopUpArray(i) & " = Unspecified"
            End If
            If Me.AbsoluteTime >= 2 Or TypeFlag = 2 Then
                i = i + 1
                JctTypePopUpArray(i) = "Second Transient Data"
                If Me.TransientData(1).YDataVaries(1) Then
                    JctTypePopUpArray(i) = JctTypePopUpArray(i) & " = Exists"
                Else
                    JctTypePopUpArray(i) = JctTypePopUpArray(i) & " = Unspecified"
                End If
            End If

            ' The repeat line combines both flags with Or and is shown only in the full listing.
            If TypeFlag = 2 Then
                i = i + 1
                JctTypePopUpArray(i) = "Repeat Transient= "
                If (mvarRepeatTransient(0) Or mvarRepeatTransient(1)) Then
                    JctTypePopUpArray(i) = JctTypePopUpArray(i) & "Yes"
                Else
                    JctTypePopUpArray(i) = JctTypePopUpArray(i) & "No"
                End If
            End If

            Select Case Me.TransientSpecialCondition
                Case 0
                    If TypeFlag = 2 Then
                        i = i + 1
                        JctTypePopUpArray(i) = "Transient Special Condition: None"
                    End If
                Case 1
                    i = i + 1
                    JctTypePopUpArray(i) = "Transient Special Condition: Ignore Data"
                Case 2
                    i = i + 1
                    JctTypePopUpArray(i) = "Transient Special Condition: No Reflections"
            End Select
        Else
            Select Case Me.TransientSpecialCondition
                Case 2
                    i = i + 1
                    JctTypePopUpArray(i) = "Transient Special Condition: No Reflections"
            End Select
        End If

        ' Periodic and ChoppedSine are Integers compared with True, which converts to -1.
        If Me.Periodic = True Then
            i = i + 1
            JctTypePopUpArray(i) = "Periodic Pressure is used"
            i = i + 1
            If Me.ChoppedSine = True Then
                JctTypePopUpArray(i) = "Chopped Sine Wave"
            Else
                JctTypePopUpArray(i) = "Standard Sine Wave"
            End If

            If Me.Frequency > 0 Then
                i = i + 1
                JctTypePopUpArray(i) = "Frequency= " & ToSTR(Me.Frequency) & " /s"

            Else
                If TypeFlag = 2 Then
                    i = i + 1
                    JctTypePopUpArray(i) = "Frequency= " & NotDefined
                End If
            End If

            If UnitsExist(Me.AmplitudeUnits) Then
                i = i + 1
                JctTypePopUpArray(i) = "Amplitude= " & ToSTR(Me.Amplitude) & " " & GetCustomDisplayUnit(11, Me.AmplitudeUnits)
            Else
                If TypeFlag = 2 Then
                    i = i + 1
                    JctTypePopUpArray(i) = "Amplitude= " & NotDefined
                End If
            End If
        Else
            If TypeFlag = 2 Then
                i = i + 1
                JctTypePopUpArray(i) = "No Periodic Pressure"
            End If
        End If

        ' Callers read the line count from this field rather than from the array bounds.
        Me.NumJctTypePopUpLines = i

        Return JctTypePopUpArray
    End Function

    Public Sub CopyOptimizationData(ByRef OtherPressureKnown As AssignedPressure)
        If EXE_Mode Then On Error Resume Next

        With OtherPressureKnown
            ' Copies only the sizing flag.
            mvarOptimizeFlag = .OptimizeFlag
        End With
    End Sub

    Public Sub CopyJctTypeFrom(ByRef OtherJct As JunctionCommon)
        If EXE_Mode Then On Error Resume Next

        Dim MDGCtr As Integer

        ' Copies nothing unless the other junction is of the same type. The per-pipe loop runs to
        ' the other junction's pipe count, so this object's arrays must be at least that large.
        If OtherJct.JctType = JctTypeNumbers.JctTypeEnum.JctTypePresKnown Then
            With OtherJct.JPresKnown
                Me.Stagnation = .Stagnation
                Me.Pressure = .Pressure
                Me.PressureUnits = .PressureUnits
                Me.Temperature = .Temperature
                Me.TemperatureUnits = .TemperatureUnits
                Me.BalanceEnergy = .BalanceEnergy
                Me.BalanceConcentration = .BalanceConcentration
                Me.RestrictedArea = .RestrictedArea
                Me.RestrictedAreaUnits = .RestrictedAreaUnits
                Me.FluidName = .FluidName
                Me.BaseAreaType_Renamed = .BaseAreaType_Renamed
                Me.BaseAreaValue = .BaseAreaValue
                Me.BaseAreaUnits = .BaseAreaUnits
                For MDGCtr = 1 To OtherJct.NumberOfPipes()
                    mvarK_In(MDGCtr) = .K_In(MDGCtr)
                    mvarK_Out(MDGCtr) = .K_Out(MDGCtr)
                    mvarElevationDelta(MDGCtr) = .ElevationDelta(MDGCtr)
                Next MDGCtr
                Me.ElevationDeltaUnits = .ElevationDeltaUnits
                Me.CopyOptimizationData(OtherJct.JPresKnown)
                Me.PctDependentValues = .PctDependentValues
                ' The special condition goes through the property, so the owning junction is
                ' updated too.
                Me.TransientSpecialCondition = .TransientSpecialCondition
                Me.RepeatTransient(0) = .RepeatTransient(0)
                Me.RepeatTransient(1) = .RepeatTransient(1)
                Me.AbsoluteTime = .AbsoluteTime
                For MDGCtr = 0 To 1
                    mvarEventParameter(MDGCtr) = .EventParameter(MDGCtr)
                    mvarEventOperator(MDGCtr) = .EventOperator(MDGCtr)
                    mvarEventValue(MDGCtr) = .EventValue(MDGCtr)
                    mvarEventValueUnits(MDGCtr) = .EventValueUnits(MDGCtr)
                    mvarEventFirstLocation(MDGCtr) = .EventFirstLocation(MDGCtr)
                    mvarEventFirstObject(MDGCtr) = .EventFirstObject(MDGCtr)
                    mvarEventSecondLocation(MDGCtr) = .EventSecondLocation(MDGCtr)
                    mvarEventSecondObject(MDGCtr) = .EventSecondObject(MDGCtr)
                    ' Each table is cleared before CopyMeFrom fills it from the other junction's
                    ' table.
                    Call ClearAllTransientData(MDGCtr)
                    mvarTransientData(MDGCtr).CopyMeFrom(.TransientData(MDGCtr))
                Next MDGCtr
                Me.Periodic = .Periodic
                Me.ChoppedSine = .ChoppedSine
                Me.Frequency = .Frequency
                Me.Amplitude = .Amplitude
                Me.AmplitudeUnits = .AmplitudeUnits
                Me.HeatType = .HeatType
            End With
        End If

    End Sub

    Public Function JctConnectionsOK(ByRef Parent As JunctionCommon) As Boolean
        JctConnectionsOK = True

        ' Valid connections mean one to mvarMaxNumPipes pipes, and exactly one pipe when
        ' Stagnation is 1.
        If Parent.NumberOfPipes < 1 Or Parent.NumberOfPipes > mvarMaxNumPipes Then
            JctConnectionsOK = False
        End If
        If Me.Stagnation = 1 And Parent.NumberOfPipes > 1 Then
            JctConnectionsOK = False
        End If
        ' As a side effect, NumJctTypePipes follows the parent's pipe count even when the check
        ' fails.
        If Me.NumJctTypePipes <> Parent.NumberOfPipes Then 'Default to the Parent's expected pipes
            Me.NumJctTypePipes = Parent.NumberOfPipes
        End If

        ' Appends a "Pipe Connections" entry to the checklist, so GetPropertyDefinedString must
        ' have reset it with -2 first.
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
        If JctConnectionsOK Then
            mvarPropDefStatus(mvarNumPropDefs) = 1
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 0
        End If
    End Function

    Public Function JctPropertiesOK(ByRef Parent As JunctionCommon, ByRef AllowExtendedResults As Boolean) As Boolean
        JctPropertiesOK = True

        ' Appends one checklist entry per check, each with status 1 or 0. The result is False if
        ' any check fails. The pressure check tests the literal "None" rather than calling
        ' UnitsExist.
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pressure"
        If Me.PressureUnits = "None" Then
            JctPropertiesOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        If IsHeatTransferModeled() Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Temperature"
            If UnitsExist(Me.TemperatureUnits) = False Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' Event value units are required only when EventParameterType returns 2 or less, which
        ' includes pipe, pipe-pair and some junction parameters. The first event is checked from
        ' AbsoluteTime 1 and the second from AbsoluteTime 2.
        If Me.AbsoluteTime >= 1 And EventParameterType(Me.EventParameter(0)) <= 2 Then
            If Me.AbsoluteTime = 1 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Event Value"
            Else
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "First Event Value"
            End If
            If (UnitsExist(Me.EventValueUnits(0)) = False) Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' The second event is checked only in the dual modes.
        If Me.AbsoluteTime >= 2 And EventParameterType(Me.EventParameter(1)) <= 2 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Value"
            If (UnitsExist(Me.EventValueUnits(1)) = False) Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        If Me.AbsoluteTime >= 1 Then
            If Me.AbsoluteTime = 1 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Event Operator"
            Else
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "First Event Operator"
            End If
            ' Operator code 2 and any negative code are invalid.
            If (Me.EventOperator(0) = 2) Or (Me.EventOperator(0) < 0) Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        If Me.AbsoluteTime >= 2 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Operator"
            If (Me.EventOperator(1) = 2) Or (Me.EventOperator(1) < 0) Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' For a multi-condition event (parameter 31), the entry starts as defined. It fails if the
        ' referenced multi-condition exists and any of its simple events uses the equal-to
        ' operator. Operators of 0 or less, or keys not in the list, leave it defined.
        If Me.AbsoluteTime >= 1 And Me.EventParameter(0) = 31 Then
            If Me.AbsoluteTime = 1 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Multi-Condition Operator"
            Else
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "First Event Multi-Condition Operator"
            End If
            mvarPropDefStatus(mvarNumPropDefs) = 1
            If Me.EventOperator(0) > 0 Then
                ' The key is "M" plus the operator formatted to three digits; for example,
                ' operator 12 gives "M012".
                If TransientEventMod.TransientEventMultiConditionList.ContainsKey("M" & Format(Me.EventOperator(0), "000")) Then
                    Dim thisMulti As TransientEventMultiCondition = TransientEventMod.TransientEventMultiConditionList("M" & Format(Me.EventOperator(0), "000"))
                    For Each thisEvent As String In thisMulti.Events
                        If TransientEventMod.TransientEventSimpleList(thisEvent).Data.EventOperator = operatorEnum.operatorEqualTo Then
                            'While the operatorNotEqualTo could also be used, equalTo is deemed more intuitive for the end user.
                            JctPropertiesOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                            Exit For
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If
                    Next thisEvent
                End If
            End If
        End If

        ' Same multi-condition test for the second event, only in the dual modes.
        If Me.AbsoluteTime >= 2 And Me.EventParameter(1) = 31 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Multi-Condition Operator"
            mvarPropDefStatus(mvarNumPropDefs) = 1
            If Me.EventOperator(1) > 0 Then
                If TransientEventMod.TransientEventMultiConditionList.ContainsKey("M" & Format(Me.EventOperator(1), "000")) Then
                    Dim thisMulti As TransientEventMultiCondition = TransientEventMod.TransientEventMultiConditionList("M" & Format(Me.EventOperator(1), "000"))
                    For Each thisEvent As String In thisMulti.Events
                        If TransientEventMod.TransientEventSimpleList(thisEvent).Data.EventOperator = operatorEnum.operatorEqualTo Then
                            JctPropertiesOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                            Exit For
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If
                    Next thisEvent
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Walks the scenario string and the parent string field by field in step, calling
    ''' CompareDataString for each field and appending its result to the returned text. RDSCounter
    ''' numbers the slots: 401 is the pipe count; 2 to 15, 41 to 45 and one final field are always
    ''' handled; 16 to 38 and the two raw-data blocks 39 and 40 are handled only when ActionType is
    ''' not 3. With ActionType 4, slots taken from the scenario are reported to SetDataOrigin.
    ''' </summary>
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer, ByRef ParentPos As Integer, ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer, ByRef JctTypeDataSource As datasourceEnum, Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1, Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0) As String
        If EXE_Mode Then On Error Resume Next
        Dim TempFirstVal As String
        Dim TempSecondVal As String
        Dim TempScenarioLgcVal As Integer
        Dim TempParentLgcVal As Integer
        Dim RDSCounter As Integer
        Dim DoLgcVal As datasourceEnum

        BuildJctTypeScenarioData = ""
        ' Without a scenario application number, both data versions default to this type's own
        ' version number.
        If ScenarioAppNum < 0 Then
            ScenarioDataVer = JctTypeVerNum
            ParentDataVer = JctTypeVerNum
        End If

        'Scenario Manager Data
        'Pipe count
        If ActionType <> 3 Then
            ' A negative scenario count whose magnitude equals the parent count is taken as the
            ' parent count; for example, -3 against 3 gives 3. Any other value passes through
            ' unchanged.
            RDSCounter = 401
            Dim FirstLocalPipeCount As Integer
            Dim SecondLocalPipeCount As Integer
            If NumScenarioPipes < 0 And System.Math.Abs(NumScenarioPipes) = NumParentPipes Then
                FirstLocalPipeCount = NumParentPipes
            Else
                FirstLocalPipeCount = NumScenarioPipes
            End If
            ' Application 6 with data version 0 passes 2 as the fourth argument; everything else
            ' passes 3.
            If ScenarioAppNum = 6 And ScenarioDataVer = 0 Then 'ScenarioDataVer variable has the value of the db file.
                SecondLocalPipeCount = CInt(-999) 'CInt(-999) is a default value to indicate don't add in a strings below this number if string if string is ""
                Call CompareVariableDataString(ActionType, 1, RDSCounter, 2, BuildJctTypeScenarioData, FirstLocalPipeCount, IPos, ScenarioString, NumParentPipes, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, 0, False, SecondLocalPipeCount)
            Else
                SecondLocalPipeCount = CInt(-999) 'CInt(-999) is a default value to indicate don't add in a strings below this number if string if string is ""
                Call CompareVariableDataString(ActionType, 1, RDSCounter, 3, BuildJctTypeScenarioData, FirstLocalPipeCount, IPos, ScenarioString, NumParentPipes, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, 0, False, SecondLocalPipeCount)
            End If
        End If

        ' Slots 2 to 15: fourteen fields, each read from both strings so IPos and ParentPos stay
        ' aligned.
        RDSCounter = 2
        Do Until RDSCounter > 15
            Call GetStringData(ScenarioString, IPos, SepType, TempFirstVal, TempScenarioLgcVal, True)
            Call GetStringData(ParentString, ParentPos, SepType, TempSecondVal, TempParentLgcVal, True)

            Call CompareDataString(ActionType, BuildJctTypeScenarioData, TempFirstVal, TempSecondVal, DoLgcVal, JctTypeDataSource, TempScenarioLgcVal, TempParentLgcVal, 0)
            If (ActionType = 4) And (DoLgcVal = datasourceEnum.datasourceScenario) Then
                Call SetDataOrigin(RDSCounter, ScenarioName)
            End If
            RDSCounter = RDSCounter + 1
        Loop

        ' Slots 16 and 17.
        If ActionType <> 3 Then
            RDSCounter = 16
            Do Until RDSCounter > 17
                Call GetStringData(ScenarioString, IPos, SepType, TempFirstVal, TempScenarioLgcVal, True)
                Call GetStringData(ParentString, ParentPos, SepType, TempSecondVal, TempParentLgcVal, True)

                Call CompareDataString(ActionType, BuildJctTypeScenarioData, TempFirstVal, TempSecondVal, DoLgcVal, JctTypeDataSource, TempScenarioLgcVal, TempParentLgcVal, 0)
                If (ActionType = 4) And (DoLgcVal = datasourceEnum.datasourceScenario) Then
                    Call SetDataOrigin(RDSCounter, ScenarioName)
                End If
                RDSCounter = RDSCounter + 1
            Loop
        End If

        ' Slots 18 to 38: twenty-one fields.
        If ActionType <> 3 Then
            RDSCounter = 18
            Do Until RDSCounter > 38
                Call GetStringData(ScenarioString, IPos, SepType, TempFirstVal, TempScenarioLgcVal, True)
                Call GetStringData(ParentString, ParentPos, SepType, TempSecondVal, TempParentLgcVal, True)

                Call CompareDataString(ActionType, BuildJctTypeScenarioData, TempFirstVal, TempSecondVal, DoLgcVal, JctTypeDataSource, TempScenarioLgcVal, TempParentLgcVal, 0)
                If (ActionType = 4) And (DoLgcVal = datasourceEnum.datasourceScenario) Then
                    Call SetDataOrigin(RDSCounter, ScenarioName)
                End If
                RDSCounter = RDSCounter + 1
            Loop
        End If

        'RDS 39 - Transient pressure.
        If ActionType <> 3 Then
            ' Raw-data blocks are compared as a unit by the scenario manager, which moves both
            ' positions past the block.
            RDSCounter = 39
            TempFirstVal = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, DoLgcVal, JctTypeDataSource, ScenarioName)
            BuildJctTypeScenarioData = BuildJctTypeScenarioData & TempFirstVal
            If (ActionType = 4) And (DoLgcVal = datasourceEnum.datasourceScenario) Then
                Call SetDataOrigin(RDSCounter, ScenarioName)
            End If
        End If

        'RDS 40 - Artificial pressure.
        If ActionType <> 3 Then
            RDSCounter = 40
            TempFirstVal = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, DoLgcVal, JctTypeDataSource, ScenarioName)
            BuildJctTypeScenarioData = BuildJctTypeScenarioData & TempFirstVal
            If (ActionType = 4) And (DoLgcVal = datasourceEnum.datasourceScenario) Then
                Call SetDataOrigin(RDSCounter, ScenarioName)
            End If
        End If

        ' Slots 41 to 45: five fields, read in every action type.
        RDSCounter = 41
        Do Until RDSCounter > 45
            Call GetStringData(ScenarioString, IPos, SepType, TempFirstVal, TempScenarioLgcVal, True)
            Call GetStringData(ParentString, ParentPos, SepType, TempSecondVal, TempParentLgcVal, True)

            Call CompareDataString(ActionType, BuildJctTypeScenarioData, TempFirstVal, TempSecondVal, DoLgcVal, JctTypeDataSource, TempScenarioLgcVal, TempParentLgcVal, 0)
            If (ActionType = 4) And (DoLgcVal = datasourceEnum.datasourceScenario) Then
                Call SetDataOrigin(RDSCounter, ScenarioName)
            End If
            RDSCounter = RDSCounter + 1
        Loop

        ' The final field has no slot number and is never reported to SetDataOrigin.
        Call GetStringData(ScenarioString, IPos, SepType, TempFirstVal, TempScenarioLgcVal, True)
        Call GetStringData(ParentString, ParentPos, SepType, TempSecondVal, TempParentLgcVal, True)

        Call CompareDataString(ActionType, BuildJctTypeScenarioData, TempFirstVal, TempSecondVal, DoLgcVal, JctTypeDataSource, TempScenarioLgcVal, TempParentLgcVal, 0)
    End Function

    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)
        If EXE_Mode Then On Error Resume Next
        Exit Sub 'Sub Was not used correctly and caused problems!
    End Sub

    ''' <summary>
    ''' Sets the type name, a capacity of 25 pipes, an empty model-data selection and data version
    ''' 8, which BuildJctTypeScenarioData uses as its default version.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        JctTypeName = JunctionTypeText(JctTypeEnum.JctTypePresKnown)
        mvarMaxNumPipes = 25
        mvarNumMDParameters = 0
        JctTypeVerNum = 8
    End Sub

    Public Sub New()
        MyBase.New()
        ' The data-origin arrays are sized before the remaining defaults are set.
        ReDim mvarDataOrigin(20)
        ReDim mvarDataOriginDisplay(20)
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Builds the default model-data selection: NumBefore common IDs, then this type's ten IDs,
    ''' then NumAfter common IDs. CommonArray must hold NumBefore + NumAfter entries from slot 1.
    ''' For example, NumBefore 2 and NumAfter 1 give thirteen entries with pressure in slot 3.
    ''' </summary>
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)
        If EXE_Mode Then On Error Resume Next

        Dim CtrVar As Integer
        Dim NumNew As Integer

        ' The ten codes below are the same numbers as the jctpresknownlistItems values at the end
        ' of the class.
        NumNew = 10
        mvarNumMDParameters = NumBefore + NumNew + NumAfter
        ReDim mvarMDParameters(mvarNumMDParameters)
        For CtrVar = 1 To NumBefore
            mvarMDParameters(CtrVar) = CommonArray(CtrVar)
        Next CtrVar
        mvarMDParameters(NumBefore + 1) = 102 'Pressure
        mvarMDParameters(NumBefore + 2) = 106 'Loss factors
        mvarMDParameters(NumBefore + 3) = 113 'First transient data exists
        mvarMDParameters(NumBefore + 4) = 116 'Transient special condition
        mvarMDParameters(NumBefore + 5) = 121 'Periodic pressure
        mvarMDParameters(NumBefore + 6) = 122 'Chopped sine
        mvarMDParameters(NumBefore + 7) = 123 'Periodic frequency
        mvarMDParameters(NumBefore + 8) = 124 'Periodic amplitude
        mvarMDParameters(NumBefore + 9) = 119 'First event
        mvarMDParameters(NumBefore + 10) = 120 'Second event
        ' The trailing common IDs come from CommonArray slots after the first NumBefore.
        For CtrVar = 1 To NumAfter
            mvarMDParameters(NumBefore + NumNew + CtrVar) = CommonArray(NumBefore + CtrVar)
        Next CtrVar

    End Sub

    ''' <summary>
    ''' Maps older model-data IDs 103 to 116 to the current JctTypeListParamID values; for example,
    ''' 105 becomes ItemFirstTransientDataExists. Any other ID is returned unchanged.
    ''' </summary>
    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer
        Select Case OldI4Param
            Case 103 'Loss factors
                ConvertI4MDParam = JctTypeListParamID.ItemLossFactors
            Case 104 'Elevation delta special condition became pipe elevation deltas
                ConvertI4MDParam = JctTypeListParamID.ItemPipeElevationDeltas
            Case 105 'First transient data settings
                ConvertI4MDParam = JctTypeListParamID.ItemFirstTransientDataExists
            Case 106 'Second transient data settings
                ConvertI4MDParam = JctTypeListParamID.ItemSecondTransientDataExists
            Case 107 'Absolute transient settings
                ConvertI4MDParam = JctTypeListParamID.ItemAbsoluteTransientData
            Case 108 'Transient special condition
                ConvertI4MDParam = JctTypeListParamID.ItemTransientSpecialCondition
            Case 109 'Repeat transient
                ConvertI4MDParam = JctTypeListParamID.ItemRepeatTransient
            Case 110 'Transient start
                ConvertI4MDParam = JctTypeListParamID.ItemTransientStart
            Case 115 'First event
                ConvertI4MDParam = JctTypeListParamID.ItemFirstEvent
            Case 116 'Second event
                ConvertI4MDParam = JctTypeListParamID.ItemSecondEvent
            Case 111 'Periodic pressure
                ConvertI4MDParam = JctTypeListParamID.ItemPeriodicPressureUsed
            Case 112 'Chopped sine
                ConvertI4MDParam = JctTypeListParamID.ItemPeriodicChoppedSine
            Case 113 'Periodic frequency
                ConvertI4MDParam = JctTypeListParamID.ItemPeriodicFrequency
            Case 114 'Periodic amplitude
                ConvertI4MDParam = JctTypeListParamID.ItemPeriodicAmplitude
            Case Else
                ConvertI4MDParam = OldI4Param
        End Select
    End Function
    ''' <summary>
    ''' Releases the model-data snapshot.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        mvarMDStore = Nothing
    End Sub

    ''' <summary>
    ''' Moves the per-pipe values so each stays with its pipe number after the junction's pipes are
    ''' reordered. OrigPipeTags lists the pipe numbers in their old order.
    ''' </summary>
    Public Sub ReorderPipeValues(ByRef OrigPipeTags() As Integer, ByVal NumOldPipes As Integer)
        If Not EXE_Mode Then On Error Resume Next

        Dim TempK_In(), TempK_Out(), TempElevDelta() As Single
        Dim OldCtr As Integer
        Dim NewCtr As Integer

        ' Does nothing without an owning junction or when the pipe count has changed, so only pure
        ' reorderings are handled.
        If ParentJctIndex <= 0 Then Exit Sub
        If NumOldPipes <> JctObj(ParentJctIndex).NumberOfPipes Then Exit Sub
        ' Temporary copies keep the source values intact while slots are overwritten.
        ReDim TempK_In(NumOldPipes) 'Resize the holding value to the original size
        ReDim TempK_Out(NumOldPipes) 'Resize the holding value to the original size
        ReDim TempElevDelta(NumOldPipes) 'Resize the holding value to the original size
        For OldCtr = 1 To NumOldPipes
            TempK_In(OldCtr) = mvarK_In(OldCtr)
            TempK_Out(OldCtr) = mvarK_Out(OldCtr)
            TempElevDelta(OldCtr) = mvarElevationDelta(OldCtr)
        Next OldCtr
        ' For each old slot, the new slot holding the same pipe number is found. For example, old
        ' order 5, 7 and new order 7, 5 send slot 1's values to slot 2 and slot 2's to slot 1.
        ' Pipes that kept their slot or are not found are left alone.
        For OldCtr = 1 To NumOldPipes
            For NewCtr = 1 To NumOldPipes
                If JctObj(ParentJctIndex).PipeNumber(NewCtr) = OrigPipeTags(OldCtr) Then Exit For
            Next NewCtr
            If NewCtr <> OldCtr And NewCtr <= NumOldPipes Then
                mvarK_In(NewCtr) = TempK_In(OldCtr)
                mvarK_Out(NewCtr) = TempK_Out(OldCtr)
                mvarElevationDelta(NewCtr) = TempElevDelta(OldCtr)
            End If
        Next OldCtr
    End Sub

#Region " All checkpoint code (not routine yet) "

    'Checkpoint code
    Public Function BuildCheckpoint() As Checkpoint.CheckpointAssignedPressure
        ' Copies the twelve boundary history values and LastPressure into a new checkpoint object;
        ' LoadCheckpoint must restore the same list.
        Dim IPOInstance As Checkpoint.CheckpointAssignedPressure
        IPOInstance = New Checkpoint.CheckpointAssignedPressure
        With IPOInstance
            .PInfTMinus1 = PInfTMinus1
            .FlowInfTMinus1 = FlowInfTMinus1
            .PNSec1TMinus2 = PNSec1TMinus2
            .PNSec2TMinus3 = PNSec2TMinus3
            .PNSec2TMinus2 = PNSec2TMinus2
            .FlowNSec1TMinus2 = FlowNSec1TMinus2
            .FlowNSec2TMinus3 = FlowNSec2TMinus3
            .FlowNSec2TMinus2 = FlowNSec2TMinus2
            .VVInfTMinus1 = VVInfTMinus1
            .VVNSec1TMinus2 = VVNSec1TMinus2
            .VVNSec2TMinus3 = VVNSec2TMinus3
            .VVNSec2TMinus2 = VVNSec2TMinus2
            .LastPressure = LastPressure

        End With

        BuildCheckpoint = IPOInstance

        IPOInstance = Nothing
    End Function

    ''' <summary>
    ''' Restores exactly the fields BuildCheckpoint saves.
    ''' </summary>
    Public Sub LoadCheckpoint(ByVal Chk As Checkpoint.CheckpointAssignedPressure)
        With Chk
            PInfTMinus1 = .PInfTMinus1
            FlowInfTMinus1 = .FlowInfTMinus1
            PNSec1TMinus2 = .PNSec1TMinus2
            PNSec2TMinus3 = .PNSec2TMinus3
            PNSec2TMinus2 = .PNSec2TMinus2
            FlowNSec1TMinus2 = .FlowNSec1TMinus2
            FlowNSec2TMinus3 = .FlowNSec2TMinus3
            FlowNSec2TMinus2 = .FlowNSec2TMinus2
            VVInfTMinus1 = .VVInfTMinus1
            VVNSec1TMinus2 = .VVNSec1TMinus2
            VVNSec2TMinus3 = .VVNSec2TMinus3
            VVNSec2TMinus2 = .VVNSec2TMinus2
            LastPressure = .LastPressure
        End With
    End Sub

#End Region

    Private mvarSpecialConditionOptions As Dictionary(Of SpecCondEnum, String)
    Public ReadOnly Property SpecialConditionOptions As Dictionary(Of SpecCondEnum, String)
        Get
            ' Created empty on first read; nothing in this class adds entries.
            If mvarSpecialConditionOptions Is Nothing Then
                mvarSpecialConditionOptions = New Dictionary(Of SpecCondEnum, String)
            End If
            Return mvarSpecialConditionOptions
        End Get
    End Property

    ''' <summary>
    ''' Codes that tag the rows of the copy grid. FillJctTypeGrid passes them to AddCheckBoxGridRow
    ''' and CopyJctTypeDataFromGrid maps them back, and SetMDDefaults uses the same numbers.
    ''' </summary>
    Private Enum jctpresknownlistItems As Integer
        jctpresknownSpecialCondition = 101
        jctpresknownPressure = 102
        jctpresknownTemperature = 103
        jctpresknownBalEnergy = 104
        jctpresknownBalConcentration = 105
        jctpresknownKFactors = 106
        jctpresknownFluid = 107
        jctpresknownCdA = 108
        jctpresknownBaseArea = 109
        jctpresknownElevDelta = 110
        jctpresknownlistOptFlag = 111
        jctpresknownlistCostDBDesc = 112
        jctpresknownFirstTransientData = 113
        jctpresknownSecondTransientData = 114
        jctpresknownPctValues = 115
        jctpresknownTransientSpecialCondition = 116
        jctpresknownRepeatTransient = 117
        jctpresknownAbsoluteTime = 118
        jctpresknownFirstEvent = 119
        jctpresknownSecondEvent = 120
        jctpresknownPeriodic = 121
        jctpresknownChoppedSine = 122
        jctpresknownFrequency = 123
        jctpresknownAmplitude = 124
    End Enum
End Class
