''' <summary>
''' Holds the settings and solver state of a control element whose flow is assigned: flow rate,
''' direction, temperature, loss factor, periodic and reference-pressure options, two transient data
''' sets and two event definitions. ParseJctTypeData and BuildJctTypeData read and write these
''' fields in one fixed comma-separated order, and the grid, pop-up and model-data methods render
''' them. Before a run, SetupInitialSolverData and SetupTransientData turn the user-unit flow into
''' FlowSolver, and GetSolverValueInUserUnits converts it back. JctConnectionsOK and JctPropertiesOK
''' append checks to a list that GetPropertyDefinedString reads after a reset with -2.
''' InitializeJctType must run after New to create both transient data sets.
''' </summary>
Friend Class AssignedFlow

    ' ****************************************************
    ' Contains the All Junction Type Variables
    ' ****************************************************
    Public PInfTMinus1 As Double 'Junction stagnation pressure for last computational cycle
    ''' <summary>
    ''' This value and the eleven like it around it, PInfTMinus1 through VVNSec2TMinus2, are seeded
    ''' from the connected pipe's steady results only when SetupTransientData finds
    ''' TransientSpecialCondition set to SPECIAL_INFINITE; in every other case that method sets them
    ''' to zero. BuildCheckpoint and LoadCheckpoint save and restore exactly this set plus
    ''' FlowSolver, so any new history value has to be added to both of them.
    ''' </summary>
    Public FlowInfTMinus1 As Double 'Junction flow for last computational cycle
    Public PNSec1TMinus2 As Double 'Pressure in last section of last line from last cycle
    Public PNSec2TMinus3 As Double 'Pressure in 2nd to last section of last line from last cycle
    Public PNSec2TMinus2 As Double 'Pressure in 2nd to last section of last line from 2 cycles prior
    Public FlowNSec1TMinus2 As Double 'Flow in last section from last cycle
    Public FlowNSec2TMinus3 As Double 'Flow in 2nd to last section of last line from last cycle
    Public FlowNSec2TMinus2 As Double 'Flow in 2nd to last section of last line from 2 cycles prior
    Public VVInfTMinus1 As Double 'Velocity in junction for last computational cycle
    Public VVNSec1TMinus2 As Double 'Velocity in last section of last line from last cycle
    Public VVNSec2TMinus3 As Double 'Velocity in 2nd to last section of last line from last cycle
    Public VVNSec2TMinus2 As Double 'Velocity in 2nd to last section of last line from 2 cycles prior
    ''' <summary>
    ''' Solver-side flow. SetupInitialSolverData sets it to SteadyFlow times SlurryFlowMultiplier,
    ''' SetupTransientData sets it to SteadyFlow alone, and GetSolverValueInUserUnits reads it back,
    ''' dividing by the parent junction's rho first when FlowType is 0.
    ''' </summary>
    Public FlowSolver As Double 'flow value used by solver.
    ''' <summary>
    ''' Selects the unit path: 0 converts through Convert_To_CFS and then multiplies by the parent
    ''' junction's rho, 1 converts through Convert_To_lbm_s. GetFlowUnitFamily maps 0 to
    ''' UnitType.flowrate and 1 to UnitType.massflow, and the same choice governs how Amplitude is
    ''' converted and displayed. Other values match none of these branches.
    ''' </summary>
    Public FlowType As Integer 'type of flow used to make flow rate representation
    ''' <summary>
    ''' User flow value in FlowUnits. ChangeJctSpecificParams only accepts values above zero, and
    ''' TransferSolverValuesToUser may temporarily replace it with a solver result, keeping the user
    ''' value in mvarStoredFlow until it is called again with ResetFlag set.
    ''' </summary>
    Public Flow As Single 'Flow rate
    Public FlowUnits As String 'size units of flow 
    ''' <summary>
    ''' JctConnectionsOK rewrites this to agree with the sign of the single connected pipe number,
    ''' and GetSolverValueInUserUnits negates the transient result when it is 1. Values other than 0
    ''' or 1 produce no Flow Type grid row, pop-up entry or model-data cell.
    ''' </summary>
    Public Position As Integer 'flow into (index equals 0) or out of (Index equals 1) the flow control element
    ''' <summary>
    ''' Only inflow (Position 0) requires temperature units in JctPropertiesOK, and the pop-up lists
    ''' a defined temperature only for inflow.
    ''' </summary>
    Public Temperature As Single 'flow temperature
    Public TemperatureUnits As String 'temperature units
    Public LossValue As Single 'used to represent a pressure drop across a pipe
    Public FluidName As String 'name of fluid displayed on library
    Public SlurryFlowType As Integer 'Settling slurry flow text as used in the steady report ("Case" column in output)
    ''' <summary>
    ''' Read back by the display methods as 5 "Sized", 3 "Cost in Sizing", 2 "Cost Report Only" and
    ''' anything else "None". ChangeJctSpecificParams refuses every change while it is -1 and
    ''' accepts only 0, 2 or 3 as new values.
    ''' </summary>
    Private mvarOptimizeFlag As Integer 'optimization flag
    Public JctCostDBDesc As String 'Name of the cost database to use for this control element
    ''' <summary>
    ''' Two slots, 0 and 1, allocated by New; the RawDataSet objects themselves are created in
    ''' InitializeJctType, so the slots are Nothing before that runs. Slot 0 alone decides
    ''' TransientExists, while slot 1 is shown and checked as the second transient.
    ''' </summary>
    Private mvarTransientData() As RawDataSet 'Transient data arrays
    ''' <summary>
    ''' A value of 1 marks the transient values as percent of steady state:
    ''' SteadyTransientConsistent then requires the initial transient flow to be exactly 100 and
    ''' skips the unit comparison, and the outputs label the column as a percent. Zero means
    ''' absolute values expected in FlowUnits.
    ''' </summary>
    Public PctDependentValues As Integer 'Transient data values are specified as percent of steady-state value
    ''' <summary>
    ''' Backing store for TransientSpecialCondition; writes should go through the property so they
    ''' also reach the parent junction.
    ''' </summary>
    Private mvarTransientSpecialCondition As Integer 'Special condition for the controller during the transient.
    Public Property TransientFlowChoked As Boolean 'Flow for this control device has become choked during the steady or transient solution
    ''' <summary>
    ''' Two Integer flags, one per transient slot, exposed as Boolean by RepeatTransient. Because
    ''' CInt(True) is -1 in VB, a True written through the property is stored as -1, while
    ''' ParseJctTypeData stores whatever integer the input holds.
    ''' </summary>
    Private mvarRepeatTransient() As Integer
    ''' <summary>
    ''' 0 starts at the simulation start time, 1 waits for a single event, 2 and 3 use two events
    ''' (cyclic or sequential). Values of 2 or more enable the second event checks in
    ''' JctPropertiesOK and bring the second data set into the text summary.
    ''' </summary>
    Public AbsoluteTime As Integer 'Transient is initiated at a certain absolute time
    ''' <summary>
    ''' Each event array holds two slots, first and second event. InitializeJctType sets parameter,
    ''' operator, locations and objects to -1, and a negative parameter is shown as undefined,
    ''' unspecified or not existing everywhere it is read.
    ''' </summary>
    Private mvarEventParameter() As Integer
    Private mvarEventOperator() As Integer
    Private mvarEventValue() As Single
    Private mvarEventValueUnits() As String
    Private mvarEventFirstLocation() As Integer
    Private mvarEventFirstObject() As Integer
    Private mvarEventSecondLocation() As Integer
    Private mvarEventSecondObject() As Integer
    Public Periodic As Integer 'True if transient is to be considered periodic.
    Public ChoppedSine As Integer
    ''' <summary>
    ''' InitializeJctType starts this at -1, and every display path treats a value of zero or less
    ''' as unspecified.
    ''' </summary>
    Public Frequency As Single 'Periodic frequency
    Public Amplitude As Single 'Periodic amplitude
    Public AmplitudeUnits As String
    ''' <summary>
    ''' When set, JctPropertiesOK fails unless ReferencePressureUnits exist; ReferencePressureType
    ''' then picks gauge or absolute units for display.
    ''' </summary>
    Public UseReferencePressure As Integer 'True if reference pressure is used to calculate the flow
    Public ReferencePressureType As Integer 'Pressure type (i.e. Absolute or Gauge))
    Public ReferencePressure As Single 'Pressure value
    Public ReferencePressureUnits As String 'Pressure units
    ''' <summary>
    ''' Count of entries in mvarMDParameters, which is read from index 1 to this count.
    ''' SetJctTypeMDParam, SetMDDefaults, TransferMDSettings and ClearAllJctTypeMDParams each resize
    ''' the array together with this count so the two stay in step.
    ''' </summary>
    Private mvarNumMDParameters As Integer 'Number of parameters
    Private mvarMDParameters() As Integer
    ''' <summary>
    ''' Snapshot of the model-data parameter list taken by MakeTempJctTypeMDSettings and replayed by
    ''' ResetJctTypeMDToTempSettings when an edit of a shared object is cancelled.
    ''' </summary>
    Private mvarMDStore As DynamicArray 'temporary storage
    Public ReferencePressurePSIA As Single 'Reference Pressure recast in PSIA
    '
    '*****  previous variable used to be in control element const.
    '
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
    '*****  previous variable used to be in control element variables
    '
    Public JctTypeName As String 'Text name of this junction type
    Public JctTypeVerNum As Integer 'version number for this junction type; increases when a new variable is added to the code
    Public ParentJctIndex As Integer 'Index of the parent junction for this control device
    ''' <summary>
    ''' JctConnectionsOK copies the parent's pipe count here each time it runs.
    ''' </summary>
    Public NumJctTypePipes As Integer 'Keeps track of the pipes attached to a control device once this count is determined
    ''' <summary>
    ''' Set to 1 in Class_Initialize_Renamed and handed to callers through InitializeJctType.
    ''' </summary>
    Private mvarMaxNumPipes As Integer 'max number of pipes allowed
    ''' <summary>
    ''' Set by FillJctTypePopUp to the index of the last buffer entry it filled, counting from 1.
    ''' </summary>
    Public NumJctTypePopUpLines As Integer
    '
    '*****  previous variable used to be in control element outfile data
    '
    Private mvarStoredFlow As Single
    Private mvarStoredElevation As Single
    Private mvarStoredTemperature As Single
    '
    '*****  previous variable used to be in control element infile data
    '
    Private mvarNumPropDefs As Integer
    Private mvarPropDefString() As String
    Private mvarPropDefStatus() As Integer
    ''' <summary>
    ''' Set by SetupInitialSolverData for the transient solvers and by SetupTransientData: False
    ''' whenever TransientSpecialCondition is SPECIAL_CLOSED or above, otherwise whether slot 0
    ''' reports varying Y data. GetSolverValueInUserUnits gives a transient value only while this is
    ''' True.
    ''' </summary>
    Public TransientExists As Boolean 'Indicates whether transient data exists
    ''' <summary>
    ''' Flow converted to solver units before any slurry multiplier; forced to zero when the parent
    ''' junction's special condition is SPECIAL_CLOSED.
    ''' </summary>
    Public SteadyFlow As Single 'Steady flow based on the combination of the flow, units and temperature
    ''' <summary>
    ''' Starts at 1 so the steady flow is unchanged until SetupInitialSolverData asks
    ''' GetSlurryFlowMultiplier for the value that applies.
    ''' </summary>
    Public SlurryFlowMultiplier As Single 'Multiplier to account for settling conditions.
    ''' <summary>
    ''' Amplitude converted by the same FlowType rules as the flow in SetupTransientData; zero when
    ''' AmplitudeUnits do not exist.
    ''' </summary>
    Public AmplitudeSolver As Single 'Amplitude used during the transient solution
    Public ResistanceDataExists As Boolean 'indicates whether resistance data exists
    ''' <summary>
    ''' Set from RJct in SetupTransientData; ResistanceDataExists becomes True only when this is
    ''' above zero.
    ''' </summary>
    Private mvarResistance As Single 'resistance value (used by the solver)
    Private mvarEventFirstObjectIndex() As Integer
    Private mvarEventSecondObjectIndex() As Integer
    ''' <summary>
    ''' Filled from Temperature in SetupInitialSolverData and overwritten by
    ''' TransferXTSAndGSCValuesToSolver for the temperature parameter; TemperatureSteady keeps the
    ''' value from setup.
    ''' </summary>
    Public TemperatureSolver As Double 'Temperature value used by solver
    Public TemperatureSteady As Double 'Initial temperature used by solver; this is a fixed value during the transient solution
    Public StartIndex As Integer
    Public InfinitePipeCavitationReached As Boolean
    Public HeatType As Integer 'Heat transfer type for flow specifications.
    '
    ' This data structure holds the value, units, and dataset number for each item in the
    ' junction menu, indexed by its gridcellID.
    '
    Private mvarDataOrigin() As String
    Private mvarDataOriginDisplay() As String
    '
    ' **************************************
    '
    Private mvarSpecialConditionOptions As Dictionary(Of SpecCondEnum, String)
    ''' <summary>
    ''' Built on first read and then reused. Only None and Flow Off are offered, the same two
    ''' special conditions ChangeJctSpecificParams accepts.
    ''' </summary>
    Public ReadOnly Property SpecialConditionOptions As Dictionary(Of SpecCondEnum, String)
        Get
            If mvarSpecialConditionOptions Is Nothing Then
                mvarSpecialConditionOptions = New Dictionary(Of SpecCondEnum, String)
                mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_NONE, "None")
                mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_CLOSED, "Flow Off")
            End If
            Return mvarSpecialConditionOptions
        End Get
    End Property
    '
    ' **************************************
    '
    Private Enum jctflowknownlistItems
        jctflowknownlistSpecialCondition = 101
        jctflowknownlistPosition = 102
        jctflowknownlistFlow = 103
        jctflowknownlistTemperature = 104
        jctflowknownlistLossValue = 105
        jctflowknownlistFluid = 106
        jctflowknownlistOptFlag = 107
        jctflowknownlistCostDBDesc = 108
        jctflowknownlistFirstTransientData = 109
        jctflowknownlistSecondTransientData = 110
        jctflowknownlistPctValues = 111
        jctflowknownlistTransientSpecialCondition = 112
        jctflowknownlistRepeatTransient = 113
        jctflowknownlistAbsoluteTime = 114
        jctflowknownlistFirstEvent = 115
        jctflowknownlistSecondEvent = 116
        jctflowknownlistPeriodic = 117
        jctflowknownlidtChoppedSine = 118
        jctflowknownlistFrequency = 119
        jctflowknownlistAmplitude = 120
        jctflowknownlistReferencePressure = 121
    End Enum
    '
    ' ****************************************************
    '
    Public ReadOnly Property Resistance As Single
        Get
            ' Read-only view of the value computed in SetupTransientData; zero until that method
            ' has run.
            Return mvarResistance
        End Get
    End Property
    '
    ' ****************************************************
    '
    Public ReadOnly Property NumMDParams As Integer
        Get
            Return mvarNumMDParameters
        End Get
    End Property
    '
    ' ****************************************************
    '
    Default Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
        Get
            ' Default property. Indexes run from 1 to NumMDParams; any other index returns 0.
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumMDParameters Then
                MDParam = mvarMDParameters(Index)
            End If
        End Get
    End Property
    '
    ' ****************************************************
    '
    Public Property TransientData(Index As Integer) As RawDataSet
        Get
            ' No range check: only indexes 0 and 1 exist, and each slot holds Nothing until
            ' InitializeJctType runs.
            TransientData = mvarTransientData(Index)
        End Get
        Set(Value As RawDataSet)
            mvarTransientData(Index) = Value
        End Set
    End Property
    '
    ' ****************************************************
    '
    Public Property TransientSpecialCondition As Integer
        Get
            TransientSpecialCondition = mvarTransientSpecialCondition
        End Get
        Set(Value As Integer)
            mvarTransientSpecialCondition = Value
            '
            ' Store the special condition in the parent junction for this
            '
            If ParentJctIndex > 0 Then JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
        End Set
    End Property
    '
    ' ****************************************************
    '
    Public Property OptimizeFlag As Integer
        Get
            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set(Value As Integer)
            If EXE_Mode Then On Error Resume Next

            mvarOptimizeFlag = Value
        End Set
    End Property
    '
    ' ****************************************************
    '
    Public Property EventFirstLocation(Index As Integer) As Integer
        Get
            EventFirstLocation = mvarEventFirstLocation(Index)
        End Get
        Set(Value As Integer)
            mvarEventFirstLocation(Index) = Value
        End Set
    End Property
    '
    ' ****************************************************
    '
    Public Property EventFirstObject(Index As Integer) As Integer
        Get
            EventFirstObject = mvarEventFirstObject(Index)
        End Get
        Set(Value As Integer)
            mvarEventFirstObject(Index) = Value
        End Set
    End Property
    '
    ' ****************************************************
    '
    Public Property EventFirstObjectIndex(Index As Integer) As Integer
        Get
            EventFirstObjectIndex = mvarEventFirstObjectIndex(Index)
        End Get
        Set(Value As Integer)
            mvarEventFirstObjectIndex(Index) = Value
        End Set
    End Property
    '
    ' ****************************************************
    '
    Public Property EventOperator(Index As Integer) As Integer
        Get
            EventOperator = mvarEventOperator(Index)
        End Get
        Set(Value As Integer)
            mvarEventOperator(Index) = Value
        End Set
    End Property
    '
    ' ****************************************************
    '
    Public Property EventParameter(Index As Integer) As Integer
        Get
            EventParameter = mvarEventParameter(Index)
        End Get
        Set(Value As Integer)
            mvarEventParameter(Index) = Value
        End Set
    End Property
    '
    ' ****************************************************
    '
    Public Property EventSecondLocation(Index As Integer) As Integer
        Get
            EventSecondLocation = mvarEventSecondLocation(Index)
        End Get
        Set(Value As Integer)
            mvarEventSecondLocation(Index) = Value
        End Set
    End Property
    '
    ' ****************************************************
    '
    Public Property EventSecondObject(Index As Integer) As Integer
        Get
            EventSecondObject = mvarEventSecondObject(Index)
        End Get
        Set(Value As Integer)
            mvarEventSecondObject(Index) = Value
        End Set
    End Property
    '
    ' ****************************************************
    '
    Public Property EventSecondObjectIndex(Index As Integer) As Integer
        Get
            EventSecondObjectIndex = mvarEventSecondObjectIndex(Index)
        End Get
        Set(Value As Integer)
            mvarEventSecondObjectIndex(Index) = Value
        End Set
    End Property
    '
    ' ****************************************************
    '
    Public Property EventValue(Index As Integer) As Single
        Get
            EventValue = mvarEventValue(Index)
        End Get
        Set(Value As Single)
            mvarEventValue(Index) = Value
        End Set
    End Property
    '
    ' ****************************************************
    '
    Public Property EventValueUnits(Index As Integer) As String
        Get
            EventValueUnits = mvarEventValueUnits(Index)
        End Get
        Set(Value As String)
            mvarEventValueUnits(Index) = Value
        End Set
    End Property
    '
    ' ****************************************************
    '
    Public Property RepeatTransient(Index As Integer) As Boolean
        Get
            ' CBool turns any nonzero stored integer into True, so a stored 1 from input and a -1
            ' written through this property read the same way.
            RepeatTransient = CBool(mvarRepeatTransient(Index))
        End Get
        Set(Value As Boolean)
            mvarRepeatTransient(Index) = CInt(Value)
        End Set
    End Property
    '
    '****************************************************
    '
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As JunctionCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean
        ' Copies only the rows whose check box in column 1 is ticked, using each row's RowData
        ' code to decide which field group to take from SourceJct's JFlowKnown. Returns True when
        ' at least one transient data set was refused because its units conflict; a refused set is
        ' left as it was and three explanatory messages go to the parent junction's error array.
        If EXE_Mode Then On Error Resume Next
        '
        '     Copies the data from a generic grid control to this object
        '
        Dim temp_carryover As String
        Dim row As Integer
        Dim OtherJFlowKnown As AssignedFlow
        Dim TransientError As Boolean
        '
        TransientError = False
        OtherJFlowKnown = SourceJct.JFlowKnown
        For row = 0 To GEGrid.Rows - 1
            If GEGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, row, 1) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
                Select Case GEGrid.RowData(row)
                    Case jctflowknownlistItems.jctflowknownlistPosition
                        Position = OtherJFlowKnown.Position
                    Case jctflowknownlistItems.jctflowknownlistFluid
                        FluidName = OtherJFlowKnown.FluidName
                    Case jctflowknownlistItems.jctflowknownlistFlow
                        FlowType = OtherJFlowKnown.FlowType
                        Flow = OtherJFlowKnown.Flow
                        FlowUnits = OtherJFlowKnown.FlowUnits
                        SlurryFlowType = OtherJFlowKnown.SlurryFlowType
                    Case jctflowknownlistItems.jctflowknownlistTemperature
                        Temperature = OtherJFlowKnown.Temperature
                        TemperatureUnits = OtherJFlowKnown.TemperatureUnits
                    Case jctflowknownlistItems.jctflowknownlistLossValue
                        LossValue = OtherJFlowKnown.LossValue
                    Case jctflowknownlistItems.jctflowknownlistOptFlag
                        OptimizeFlag = OtherJFlowKnown.OptimizeFlag
                    Case jctflowknownlistItems.jctflowknownlistFirstTransientData
                        ' The comparison uses this object's FlowUnits at the moment the row is
                        ' reached. FillJctTypeGrid adds the Flow Rate row before the transient
                        ' rows, so if both are ticked the new flow units are already in place.
                        ' Transient units of "Percent" always pass; any other transient units must
                        ' equal FlowUnits exactly.
                        If FlowUnits <> OtherJFlowKnown.TransientData(0).YUnits(1) And OtherJFlowKnown.TransientData(0).YUnits(1) <> "Percent" Then
                            'copy it to the transient error array
                            temp_carryover = "Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & OtherJFlowKnown.TransientData(0).YUnits(1) & ") do not match original Flow Specification units (" & FlowUnits & ")."
                            Call JctObj(ParentJctIndex).AddStringToErrorArray(temp_carryover)
                            temp_carryover = "  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Flow Specification units"
                            Call JctObj(ParentJctIndex).AddStringToErrorArray(temp_carryover)
                            temp_carryover = "  -- on the Flow Model tab, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Flow Specification."
                            Call JctObj(ParentJctIndex).AddStringToErrorArray(temp_carryover)
                            TransientError = True
                        Else
                            ' The slot is cleared to one Y group with "None" units before
                            ' CopyMeFrom is called on it.
                            Call ClearAllTransientData(0, False, 1)
                            TransientData(0).CopyMeFrom(OtherJFlowKnown.TransientData(0))
                            ' The percent flag is copied together with the data set because it
                            ' decides how the copied values are read.
                            PctDependentValues = OtherJFlowKnown.PctDependentValues
                        End If
                    Case jctflowknownlistItems.jctflowknownlistSecondTransientData
                        If FlowUnits <> OtherJFlowKnown.TransientData(1).YUnits(1) And OtherJFlowKnown.TransientData(1).YUnits(1) <> "Percent" Then
                            'copy it to the transient error array
                            temp_carryover = "Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & OtherJFlowKnown.TransientData(1).YUnits(1) & ") do not match original Flow Specification units (" & FlowUnits & ")."
                            Call JctObj(ParentJctIndex).AddStringToErrorArray(temp_carryover)
                            temp_carryover = "  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Flow Specification units"
                            Call JctObj(ParentJctIndex).AddStringToErrorArray(temp_carryover)
                            temp_carryover = "  -- on the Flow Model tab, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Flow Specification."
                            Call JctObj(ParentJctIndex).AddStringToErrorArray(temp_carryover)
                            TransientError = True
                        Else
                            Call ClearAllTransientData(1, False, 1)
                            TransientData(1).CopyMeFrom(OtherJFlowKnown.TransientData(1))
                            PctDependentValues = OtherJFlowKnown.PctDependentValues
                        End If
                    Case jctflowknownlistItems.jctflowknownlistTransientSpecialCondition
                        ' Assigning through the property also pushes the value to the parent
                        ' junction.
                        TransientSpecialCondition = OtherJFlowKnown.TransientSpecialCondition
                    Case jctflowknownlistItems.jctflowknownlistRepeatTransient
                        RepeatTransient(0) = OtherJFlowKnown.RepeatTransient(0)
                        RepeatTransient(1) = OtherJFlowKnown.RepeatTransient(1)
                    Case jctflowknownlistItems.jctflowknownlistAbsoluteTime
                        AbsoluteTime = OtherJFlowKnown.AbsoluteTime
                    Case jctflowknownlistItems.jctflowknownlistFirstEvent
                        EventParameter(0) = OtherJFlowKnown.EventParameter(0)
                        EventOperator(0) = OtherJFlowKnown.EventOperator(0)
                        EventValue(0) = OtherJFlowKnown.EventValue(0)
                        EventValueUnits(0) = OtherJFlowKnown.EventValueUnits(0)
                        EventFirstLocation(0) = OtherJFlowKnown.EventFirstLocation(0)
                        EventFirstObject(0) = OtherJFlowKnown.EventFirstObject(0)
                        EventSecondLocation(0) = OtherJFlowKnown.EventSecondLocation(0)
                        EventSecondObject(0) = OtherJFlowKnown.EventSecondObject(0)
                    Case jctflowknownlistItems.jctflowknownlistSecondEvent
                        EventParameter(1) = OtherJFlowKnown.EventParameter(1)
                        EventOperator(1) = OtherJFlowKnown.EventOperator(1)
                        EventValue(1) = OtherJFlowKnown.EventValue(1)
                        EventValueUnits(1) = OtherJFlowKnown.EventValueUnits(1)
                        EventFirstLocation(1) = OtherJFlowKnown.EventFirstLocation(1)
                        EventFirstObject(1) = OtherJFlowKnown.EventFirstObject(1)
                        EventSecondLocation(1) = OtherJFlowKnown.EventSecondLocation(1)
                        EventSecondObject(1) = OtherJFlowKnown.EventSecondObject(1)
                    Case jctflowknownlistItems.jctflowknownlistPeriodic
                        Periodic = OtherJFlowKnown.Periodic
                    Case jctflowknownlistItems.jctflowknownlidtChoppedSine
                        ChoppedSine = OtherJFlowKnown.ChoppedSine
                    Case jctflowknownlistItems.jctflowknownlistFrequency
                        Frequency = OtherJFlowKnown.Frequency
                    Case jctflowknownlistItems.jctflowknownlistAmplitude
                        Amplitude = OtherJFlowKnown.Amplitude
                        AmplitudeUnits = OtherJFlowKnown.AmplitudeUnits
                    Case jctflowknownlistItems.jctflowknownlistReferencePressure
                        UseReferencePressure = OtherJFlowKnown.UseReferencePressure
                        ReferencePressureType = OtherJFlowKnown.ReferencePressureType
                        ReferencePressure = OtherJFlowKnown.ReferencePressure
                        ReferencePressureUnits = OtherJFlowKnown.ReferencePressureUnits
                End Select
            End If
        Next
        OtherJFlowKnown = Nothing
        Return TransientError
    End Function
    '
    ' ****************************************************
    '
    Private Function GetFlowUnitFamily() As Integer
        ' Returns the unit family used to display Flow and Amplitude. FlowType values other than 0
        ' or 1 reach the end with no Return, so the function yields Integer's default of 0.
        If FlowType = 0 Then
            Return UnitType.flowrate
        ElseIf FlowType = 1 Then
            Return UnitType.massflow
        End If
    End Function
    '
    ' ****************************************************
    '
    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As JunctionCommon)

        '     Fills the junction property table for the given device in the generic table control box

        Dim jctflowknowntext As String
        Dim Row As Integer
        Dim temp As Boolean
        '
        If EXE_Mode Then On Error Resume Next
        '
        ' Make sure that the Elevation row (no longer present) is now treated like
        ' a layout object and does not show up in the grid.
        With GEGrid
            ' Scans upward from the last row because RemoveItem shifts the rows below it; walking
            ' backwards keeps the indexes still to visit valid. A row labelled Inlet Elevation in
            ' column 3 is renamed Elevation and any Outlet Elevation row is dropped.
            For Row = .Rows - 1 To 0 Step -1
                If .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, Row, 3) = "Inlet Elevation" Then
                    .TextMatrix(Row, 3) = "Elevation"
                ElseIf .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, Row, 3) = "Outlet Elevation" Then
                    .RemoveItem(Row)
                End If
            Next Row
        End With
        '
        jctflowknowntext = "Unspecified"
        '
        ' Fill in Flow Specification
        '
        temp = AddCheckBoxGridHeaderSection(GEGrid, "Flow Model", 0, 0, False, False)
        '
        If Position = 0 Then
            'flow into element
            temp = AddCheckBoxGridRow(GEGrid, "Flow Type", "Inflow", 0, jctflowknownlistItems.jctflowknownlistPosition, "", False, "")
        ElseIf Position = 1 Then
            'flow out of element
            temp = AddCheckBoxGridRow(GEGrid, "Flow Type", "Outflow", 0, jctflowknownlistItems.jctflowknownlistPosition, "", False, "")
        End If
        ' The flow row shows a value only when FlowUnits exist; in settling slurry mode its label
        ' also carries SlurryFlowText for SlurryFlowType.
        If UnitsExist(FlowUnits) Then
            If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                temp = AddCheckBoxGridRow(GEGrid, "Flow Rate " & SlurryFlowText(SlurryFlowType), ToSTR(Flow) & " " & GetCustomDisplayUnit(GetFlowUnitFamily(), FlowUnits), 0, jctflowknownlistItems.jctflowknownlistFlow, "", False, "")
            Else
                temp = AddCheckBoxGridRow(GEGrid, "Flow Rate", ToSTR(Flow) & " " & GetCustomDisplayUnit(GetFlowUnitFamily(), FlowUnits), 0, jctflowknownlistItems.jctflowknownlistFlow, "", False, "")
            End If
        Else
            temp = AddCheckBoxGridRow(GEGrid, "Flow Rate", jctflowknowntext, 0, jctflowknownlistItems.jctflowknownlistFlow, "", False, "")
        End If
        If UnitsExist(TemperatureUnits) Then
            temp = AddCheckBoxGridRow(GEGrid, "Flow Temperature", ToSTR(Temperature) & " " & GetCustomDisplayUnit(UnitType.temp, TemperatureUnits), 0, jctflowknownlistItems.jctflowknownlistTemperature, "", False, "")
        Else
            ' Without temperature units the row appears only when heat transfer is modeled, so a
            ' model without heat transfer shows no temperature row at all.
            If IsHeatTransferModeled() Then temp = AddCheckBoxGridRow(GEGrid, "Flow Temperature", jctflowknowntext, 0, jctflowknownlistItems.jctflowknownlistTemperature, "", False, "")
        End If
        '
        ' If transient is not hidden from the user, add the transient information
        '
        If ShowTransientFeatures() Then
            temp = AddCheckBoxGridHeaderSection(GEGrid, "Transient Data", 0, 0, False, False)
            '
            If mvarEventParameter(0) < 0 Then
                temp = AddCheckBoxGridRow(GEGrid, "First Event", "Undefined", 0, jctflowknownlistItems.jctflowknownlistFirstEvent, "", False, "")
            Else
                temp = AddCheckBoxGridRow(GEGrid, "First Event", GetEventText(EventParameter(0), False), 0, jctflowknownlistItems.jctflowknownlistFirstEvent, "", False, "")
            End If
            If mvarEventParameter(1) < 0 Then
                temp = AddCheckBoxGridRow(GEGrid, "Second Event", "Undefined", 0, jctflowknownlistItems.jctflowknownlistSecondEvent, "", False, "")
            Else
                temp = AddCheckBoxGridRow(GEGrid, "Second Event", GetEventText(EventParameter(1), False), 0, jctflowknownlistItems.jctflowknownlistSecondEvent, "", False, "")
            End If
            '
            Select Case AbsoluteTime
                Case 0
                    temp = AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Start Time", 0, jctflowknownlistItems.jctflowknownlistAbsoluteTime, "", False, "")
                Case 1
                    temp = AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Single Event", 0, jctflowknownlistItems.jctflowknownlistAbsoluteTime, "", False, "")
                Case 2
                    temp = AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Cyclic Dual Events", 0, jctflowknownlistItems.jctflowknownlistAbsoluteTime, "", False, "")
                Case 3
                    temp = AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Sequential Dual Events", 0, jctflowknownlistItems.jctflowknownlistAbsoluteTime, "", False, "")
            End Select
            'periodic
            If Periodic = True Then
                temp = AddCheckBoxGridRow(GEGrid, "Periodic Flow", "Apply", 0, jctflowknownlistItems.jctflowknownlistPeriodic, "", False, "")
                If ChoppedSine = True Then
                    temp = AddCheckBoxGridRow(GEGrid, "Waveform", "Chopped Sine Wave", 0, jctflowknownlistItems.jctflowknownlidtChoppedSine, "", False, "")
                Else
                    temp = AddCheckBoxGridRow(GEGrid, "Waveform", "Standard Sine Wave", 0, jctflowknownlistItems.jctflowknownlidtChoppedSine, "", False, "")
                End If
                If Frequency > 0 Then
                    temp = AddCheckBoxGridRow(GEGrid, "Frequency", ToSTR(Frequency) & " /s", 0, jctflowknownlistItems.jctflowknownlistFrequency, "", False, "")
                Else
                    temp = AddCheckBoxGridRow(GEGrid, "Frequency", jctflowknowntext, 0, jctflowknownlistItems.jctflowknownlistFrequency, "", False, "")
                End If
                If UnitsExist(AmplitudeUnits) Then
                    temp = AddCheckBoxGridRow(GEGrid, "Amplitude", ToSTR(Amplitude) & " " & GetCustomDisplayUnit(GetFlowUnitFamily(), AmplitudeUnits), 0, jctflowknownlistItems.jctflowknownlistAmplitude, "", False, "")
                Else
                    temp = AddCheckBoxGridRow(GEGrid, "Amplitude", jctflowknowntext, 0, jctflowknownlistItems.jctflowknownlistAmplitude, "", False, "")
                End If
            Else
                temp = AddCheckBoxGridRow(GEGrid, "Periodic Flow", "Not Used", 0, jctflowknownlistItems.jctflowknownlistPeriodic, "", False, "")
            End If
            ' Each transient data row reports only what YDataVaries says for Y group 1 of that
            ' slot.
            If mvarTransientData(0).YDataVaries(1) Then
                temp = AddCheckBoxGridRow(GEGrid, "First Transient Data", "Apply New Transient Data", 0, jctflowknownlistItems.jctflowknownlistFirstTransientData, "", False, "")
            Else
                temp = AddCheckBoxGridRow(GEGrid, "First Transient Data", "None", 0, jctflowknownlistItems.jctflowknownlistFirstTransientData, "", False, "")
            End If
            If mvarTransientData(1).YDataVaries(1) Then
                temp = AddCheckBoxGridRow(GEGrid, "Second Transient Data", "Apply New Transient Data", 0, jctflowknownlistItems.jctflowknownlistSecondTransientData, "", False, "")
            Else
                temp = AddCheckBoxGridRow(GEGrid, "Second Transient Data", "None", 0, jctflowknownlistItems.jctflowknownlistSecondTransientData, "", False, "")
            End If
            ' The two integer flags are combined with Or, so either slot repeating shows Yes.
            If mvarRepeatTransient(0) Or mvarRepeatTransient(1) Then
                temp = AddCheckBoxGridRow(GEGrid, "Repeat Transient", "Yes", 0, jctflowknownlistItems.jctflowknownlistRepeatTransient, "", False, "")
            Else
                temp = AddCheckBoxGridRow(GEGrid, "Repeat Transient", "No", 0, jctflowknownlistItems.jctflowknownlistRepeatTransient, "", False, "")
            End If
            Select Case TransientSpecialCondition
                Case SpecCondEnum.SPECIAL_NONE
                    temp = AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "None", 0, jctflowknownlistItems.jctflowknownlistTransientSpecialCondition, "", False, "")
                Case SpecCondEnum.SPECIAL_CLOSED
                    temp = AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "Ignore Transient Data", 0, jctflowknownlistItems.jctflowknownlistTransientSpecialCondition, "", False, "")
                Case SpecCondEnum.SPECIAL_INFINITE
                    temp = AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "No Reflections (Infinite Pipe)", 0, jctflowknownlistItems.jctflowknownlistTransientSpecialCondition, "", False, "")
            End Select
        End If
        '
        ' Fill in auxiliary data ***********************************************
        '
        temp = AddCheckBoxGridHeaderSection(GEGrid, "Optional", 0, 0, False, False)
        'special conditions section:
        Parent.FillEditGridJctCommon(GEGrid, Parent, False)
        '
        Select Case Parent.SpecialCondition
            Case SpecCondEnum.SPECIAL_NONE
                temp = AddCheckBoxGridRow(GEGrid, "Special Condition", "None", 0, jctflowknownlistItems.jctflowknownlistSpecialCondition, "", False, "")
            Case SpecCondEnum.SPECIAL_CLOSED
                temp = AddCheckBoxGridRow(GEGrid, "Special Condition", "Flow Off", 0, jctflowknownlistItems.jctflowknownlistSpecialCondition, "", False, "")
        End Select
        'end special conditions section
        If LossValue > 0 Then
            temp = AddCheckBoxGridRow(GEGrid, "Loss Factor", ToSTR(LossValue), 0, jctflowknownlistItems.jctflowknownlistLossValue, "", False, "")
        Else
            temp = AddCheckBoxGridRow(GEGrid, "Loss Factor", "0", 0, jctflowknownlistItems.jctflowknownlistLossValue, "", False, "")
        End If
        'get the type of reference pressure to use by the pressure unit family
        Dim ReferencePressureUnitFamily As Integer
        If Me.ReferencePressureType = PressureType.PRESSURE_TYPE_GA Then
            ReferencePressureUnitFamily = UnitType.pressuregauge
        Else
            ReferencePressureUnitFamily = UnitType.pressureabs
        End If
        If Me.UseReferencePressure = True Then
            temp = AddCheckBoxGridRow(GEGrid, "Reference Pressure", ToSTR(Me.ReferencePressure) & " " & GetCustomDisplayUnit(ReferencePressureUnitFamily, Me.ReferencePressureUnits), 0, jctflowknownlistItems.jctflowknownlistReferencePressure, "", False, "")
        Else
            temp = AddCheckBoxGridRow(GEGrid, "Reference Pressure", jctflowknowntext, 0, jctflowknownlistItems.jctflowknownlistReferencePressure, "", False, "")
        End If
        '
    End Function
    '
    ' ****************************************************
    '
    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ValueToSet As Single = 0)
        ' Acts only for the All and GSC value types; for the GSC temperature parameter it copies
        ' ValueToSet into TemperatureSolver, which GetSolverValueInUserUnits later converts back.
        If solverValueType = solverValueTypeEnum.solverValueTypeAll Or solverValueType = solverValueTypeEnum.solverValueTypeGSC Then
            Select Case GSCParameter
                Case solverGSCValueTypeEnum.solverGSCFlow
                Case solverGSCValueTypeEnum.solverGSCTemp
                    TemperatureSolver = ValueToSet
            End Select
        End If
        '
    End Sub
    '
    ' ****************************************************
    '
    Public Function GetSolverValueInUserUnits(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0) As Single
        '
        ReturnUnits = ""
        Select Case solverValueType
            Case solverValueTypeEnum.solverValueTypeXTS
                ' For the XTS value type a result is produced only while TransientExists is True;
                ' otherwise the result is 0 and the units stay empty.
                If TransientExists Then
                    If FlowType = 1 Then
                        SolverValue = CSng(FlowSolver)
                        GetSolverValueInUserUnits = SolverValue * Convert_from_lbm_s(FlowUnits, -1, -1, -1)
                    ElseIf FlowType = 0 Then
                        ' For volumetric flow the solver quantity is divided by the parent
                        ' junction's rho before Convert_From_CFS, undoing the multiplication by
                        ' rho in the setup methods. Example: FlowSolver 124.8 with rho 62.4 gives
                        ' SolverValue 2, which is then multiplied by the Convert_From_CFS factor
                        ' for FlowUnits.
                        SolverValue = CSng(FlowSolver / JctObj(ParentJctIndex).rho)
                        GetSolverValueInUserUnits = SolverValue * Convert_From_CFS(FlowUnits)
                    End If
                    ' Both the returned value and SolverValue change sign, so a solver value of 2
                    ' is reported as -2; the GSC flow branch below has no such sign change.
                    If Position = 1 Then
                        ' if flow is out of junction, then transient should be inverted relative to steady
                        GetSolverValueInUserUnits = -GetSolverValueInUserUnits
                        SolverValue = -SolverValue
                    End If
                    ReturnUnits = FlowUnits
                End If
            Case solverValueTypeEnum.solverValueTypeGSC
                Select Case GSCParameter
                    Case solverGSCValueTypeEnum.solverGSCFlow
                        If FlowType = 1 Then
                            SolverValue = CSng(FlowSolver)
                            GetSolverValueInUserUnits = SolverValue * Convert_from_lbm_s(FlowUnits, -1, -1, -1)
                        ElseIf FlowType = 0 Then
                            SolverValue = CSng(FlowSolver / JctObj(ParentJctIndex).rho)
                            GetSolverValueInUserUnits = SolverValue * Convert_From_CFS(FlowUnits)
                        End If
                        ReturnUnits = FlowUnits
                    Case solverGSCValueTypeEnum.solverGSCTemp
                        SolverValue = CSng(TemperatureSolver)
                        ' The solver temperature is converted into TemperatureUnits, and those
                        ' units are returned with it.
                        GetSolverValueInUserUnits = ConvertTemperature(SolverValue, "", TemperatureUnits)
                        ReturnUnits = TemperatureUnits
                End Select
        End Select
        '
    End Function
    '
    ' ****************************************************
    '
    Public Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)
        '
        ' This function is called once either at the beginning of a transient solution (with zero or one event), or
        ' at the beginning of the XTS solver or the steady-state solver. In the case of a transient, there may be
        ' a second call at the time of the second transient event. If a transient begins with multiple event criteria,
        ' any call to this routine is delayed until all of the events have been triggered.
        '
        '
        If SolverType = analysisTypeEnum.analysisTypeTransientXTS Or SolverType = analysisTypeEnum.analysisTypeTransientWH Then
            ' Only the two transient solver types reset StartIndex and TransientExists; a steady
            ' call leaves them as they were. A TransientSpecialCondition of SPECIAL_CLOSED or
            ' above switches the transient data off entirely.
            StartIndex = 0
            If TransientSpecialCondition >= SpecCondEnum.SPECIAL_CLOSED Then
                TransientExists = False
            Else
                TransientExists = mvarTransientData(0).YDataVaries(1)
            End If
        End If
        '
        FlowSolver = 0#
        If UnitsExist(FlowUnits) Then
            Select Case FlowType
                Case 0
                    ' Example: Flow 2 in units whose Convert_To_CFS factor is 0.5, with rho 62.4,
                    ' gives SteadyFlow 2 × 0.5 × 62.4 = 62.4. FlowType 1 is multiplied by no
                    ' density because Convert_To_lbm_s already gives pounds-mass per second.
                    SteadyFlow = Flow * Convert_To_CFS(FlowUnits) * JctObj(ParentJctIndex).rho
                Case 1
                    SteadyFlow = Flow * Convert_To_lbm_s(FlowUnits, -1, -1)
            End Select
        End If
        'special condition for control devices:
        If JctObj(ParentJctIndex).SpecialCondition = SpecCondEnum.SPECIAL_CLOSED Then SteadyFlow = 0
        '
        SlurryFlowMultiplier = GetSlurryFlowMultiplier(ParentJctIndex, JctObj(ParentJctIndex).PipeIndex(1), SlurryFlowType, FlowType)
        '
        FlowSolver = SteadyFlow * SlurryFlowMultiplier
        ' Temperature is converted only when its units exist; otherwise both temperature fields
        ' keep their earlier values. TemperatureSteady is the fixed copy that later solver updates
        ' do not touch.
        If UnitsExist(TemperatureUnits) Then
            TemperatureSolver = ConvertTemperature(Temperature, TemperatureUnits, "")
            TemperatureSteady = TemperatureSolver
        End If

    End Sub
    '
    ' ****************************************************
    '
    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)
        '
        ' This function is called when either an XTS or a WH-I-T steady solution has been completed and
        ' the solver is about to begin solving the transient results. It is only called once per control 
        ' device during a transient.
        '
        Dim PipeIndex As Integer
        Dim StartLine As Integer
        Dim EndLine As Integer
        Dim SsPres As Single
        Dim Vel As Single
        '
        ' Initialize Variables
        '
        FlowSolver = 0.0#
        StartIndex = 0
        If TransientSpecialCondition >= SpecCondEnum.SPECIAL_CLOSED Then
            TransientExists = False
        Else
            TransientExists = mvarTransientData(0).YDataVaries(1)
        End If
        'setup for this control device:
        'set the resistance value if it is needed:
        ResistanceDataExists = False
        With JctObj(ParentJctIndex)
            PipeIndex = .PipeIndex(1)
            mvarResistance = CSng(RJct(ParentJctIndex, PipeIndex, PipeObj(PipeIndex).OutputFlowPipe, 0.0#, -1, 0.0#, False, False))
            If ResistanceDataExists = False Then
                If mvarResistance > 0.0 Then ResistanceDataExists = True
            End If
        End With
        '
        ' Setup for the steady-state solver
        '
        If UnitsExist(FlowUnits) Then
            Select Case FlowType
                Case 0
                    SteadyFlow = Flow * Convert_To_CFS(FlowUnits) * JctObj(ParentJctIndex).rho
                Case 1
                    SteadyFlow = Flow * Convert_To_lbm_s(FlowUnits, -1, -1)
            End Select
        End If
        'special condition for control devices:
        If JctObj(ParentJctIndex).SpecialCondition = SpecCondEnum.SPECIAL_CLOSED Then SteadyFlow = 0
        ' Unlike SetupInitialSolverData, no slurry multiplier is applied here, so FlowSolver
        ' equals SteadyFlow.
        FlowSolver = SteadyFlow
        'setup for this control device:
        AmplitudeSolver = 0.0#
        If UnitsExist(AmplitudeUnits) Then
            Select Case FlowType
                Case 0
                    AmplitudeSolver = Amplitude * Convert_To_CFS(AmplitudeUnits) * JctObj(ParentJctIndex).rho
                Case 1
                    AmplitudeSolver = Amplitude * Convert_To_lbm_s(AmplitudeUnits, -1, -1)
            End Select
        End If
        'specific to 'No Reflections'
        If TransientSpecialCondition = SpecCondEnum.SPECIAL_INFINITE Then
            PipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
            FlowInfTMinus1 = PipeObj(PipeIndex).OutputFlowPipe
            FlowNSec1TMinus2 = FlowInfTMinus1
            FlowNSec2TMinus3 = FlowInfTMinus1
            FlowNSec2TMinus2 = FlowInfTMinus1
            ' The sign of the signed pipe index selects which end of the section arrays touches
            ' the junction: positive means the end at NSections, with neighbours NSections-1 and
            ' NSections-2; negative means the end at 0, with neighbours 1 and 2, since EndLine -
            ' StartLine and EndLine - 2*StartLine then count upward. Example: 10 sections with a
            ' positive sign use sections 10, 9 and 8.
            If JctObj(ParentJctIndex).PipeIndexSigned(1) > 0 Then
                StartLine = 1
                EndLine = PipeObj(PipeIndex).NSections
            Else
                StartLine = -1
                EndLine = 0
            End If
            With PipeObj(PipeIndex)
                SsPres = CSng(.PStagSecNew(EndLine))
                PNSec1TMinus2 = .PStagSecNew(EndLine - StartLine)
                ' The virtual value beyond the pipe mirrors the neighbour about the end value: an
                ' end pressure of 100 and a neighbour of 104 give PInfTMinus1 = 2 × 100 - 104 =
                ' 96. Velocity uses the same rule below.
                PInfTMinus1 = 2.0! * SsPres - PNSec1TMinus2
                ' With fewer than two sections there is no second neighbour, so the second-to-last
                ' history values keep whatever they held before.
                If .NSections >= 2 Then
                    PNSec2TMinus3 = .PStagSecNew(EndLine - 2 * StartLine)
                    PNSec2TMinus2 = PNSec2TMinus3
                End If
                Vel = CSng(.VVSecNew(EndLine))
                VVNSec1TMinus2 = .VVSecNew(EndLine - StartLine)
                VVInfTMinus1 = 2.0! * Vel - VVNSec1TMinus2
                If .NSections >= 2 Then
                    VVNSec2TMinus3 = .VVSecNew(EndLine - 2 * StartLine)
                    VVNSec2TMinus2 = VVNSec2TMinus3
                End If
            End With
        Else
            ' Without the no-reflection condition all history is zero, so a checkpoint taken later
            ' holds zeros for these fields.
            PInfTMinus1 = 0.0#
            FlowInfTMinus1 = 0.0#
            PNSec1TMinus2 = 0.0#
            PNSec2TMinus3 = 0.0#
            PNSec2TMinus2 = 0.0#
            FlowNSec1TMinus2 = 0.0#
            FlowNSec2TMinus3 = 0.0#
            FlowNSec2TMinus2 = 0.0#
            VVInfTMinus1 = 0.0#
            VVNSec1TMinus2 = 0.0#
            VVNSec2TMinus3 = 0.0#
            VVNSec2TMinus2 = 0.0#
        End If
        '
        InfinitePipeCavitationReached = False
        '
    End Sub
    '
    ' ****************************************************
    '
    Public Function SteadyTransientConsistent(ByRef ParentObj As JunctionCommon, ByRef ErrorMessage As String, Optional ByVal ReturnIssuesOnly As Boolean = False) As Boolean
        '
        ' Check the initial transient of this control element against the steady state
        ' this problem only matters for the special condition and periodic initiation types
        ' for all others, the transient value is imposed over the steady state
        '
        Dim ErrorMessages As List(Of String)
        Dim TransientDataExists As Boolean
        Dim X0handled As Boolean
        '
        Dim OTHER_BDRY_CNDTN_CONTROL As Boolean
        '
        Dim SteadyOrig As Single
        Dim SteadyFUnits As String
        Dim FlowLabel As String
        '
        Dim SteadyTorig As Single
        Dim SteadyTUnits As String
        Dim TempLabel As String
        '
        Dim FirstUnits As String
        Dim SecondUnits As String
        '
        Dim PerOfSteadyTestX0 As Boolean
        Dim InitialTime As Single
        Dim TimeUnits As String
        Dim X0ReportText As String
        '
        Dim FirstOrig As Single
        Dim FirstX0 As Single
        Dim FirstFinal As Single
        Dim SecondOrig As Single
        Dim SecondX0 As Single
        Dim SecondFinal As Single
        '
        Dim FirstOriginalT As Single
        Dim FirstX0T As Single
        Dim FirstFinalT As Single
        Dim SecondOriginalT As Single
        Dim SecondX0T As Single
        Dim SecondFinalT As Single
        '
        If ComponentData.ShowTransientFeatures() = False Then Return True
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Return True
        ErrorMessage = ""
        ErrorMessages = New List(Of String)
        '
        ' Here we check the connection between the steady-state and the transient condition
        ' They must match for some special condition types
        '
        TransientDataExists = TransientData(0).NumDataPoints > 0
        'check only the special condition type "Steady" for the control devices
        If TransientSpecialCondition = SpecCondEnum.SPECIAL_NONE AndAlso TransientDataExists Then
            PerOfSteadyTestX0 = PctDependentValues = 1
            ' OTHER_BDRY_CNDTN_CONTROL switches on the temperature checks, which use Y group 2 of
            ' slot 0; it depends only on GetAppNumber and XTSEnabled.
            If GetAppNumber("") = 20 Then
                OTHER_BDRY_CNDTN_CONTROL = True
            ElseIf GetAppNumber("") = 6 AndAlso XTSEnabled Then
                OTHER_BDRY_CNDTN_CONTROL = True
            End If
            SteadyOrig = Flow
            SteadyFUnits = FlowUnits
            FlowLabel = "flow"
            SteadyTorig = Temperature
            SteadyTUnits = TemperatureUnits
            TempLabel = "temperature"
            FirstUnits = TransientData(0).YUnits(1)
            SecondUnits = TransientData(0).YUnits(2) 'this is where the second units are used
            ' X0handled is True only for the two dual-event modes and gates just the repeat check
            ' of the second data set.
            If AbsoluteTime = 2 Or AbsoluteTime = 3 Then
                X0handled = True
            Else
                X0handled = False
            End If
            'this code block is the check to look at time starting at t=0 as opposed to the first data point
            TimeUnits = ComponentData.ParameterData.PreferredUnits(UnitType.time)
            If AbsoluteTime = 0 Then
                InitialTime = ComponentData.TransientControl.StartTimeSeconds * Convert_From_seconds(TimeUnits)
            Else
                InitialTime = 0
            End If
            'Set the X0 time (used in the check) if it is not the start time.
            Dim TestTime As Single = TransientData(0).XValue(1)
            ' When the first data point's time is not near the initial time, each message quoting
            ' an initial value carries a note that the value was extrapolated to that time.
            If NearRealNumbers(TestTime, InitialTime, 0.999) = False Then
                X0ReportText = " Note: Initial value was determined by extrapolation to " & InitialTime.ToString() & " " & TimeUnits
                If AbsoluteTime = 0 Then X0ReportText &= " (Simulation Start Time)." Else X0ReportText &= "."
            End If
            ' For each slot and each Y group the first stored value, the value interpolated at the
            ' initial time and the last stored value are gathered; the first and last serve the
            ' repeat checks and the interpolated one the steady match.
            FirstOrig = TransientData(0).YValue(1, 1)
            FirstX0 = TransientData(0).GetInterpolatedValue(InitialTime, 1, True, False, 0)
            FirstFinal = TransientData(0).YValue(TransientData(0).NumDataPoints, 1)
            FirstOriginalT = TransientData(0).YValue(1, 2)
            FirstX0T = TransientData(0).GetInterpolatedValue(InitialTime, 2, True, False, 0)
            FirstFinalT = TransientData(0).YValue(TransientData(0).NumDataPoints, 2)
            SecondOrig = TransientData(1).YValue(1, 1)
            SecondX0 = TransientData(1).GetInterpolatedValue(InitialTime, 1, True, False, 0)
            SecondFinal = TransientData(1).YValue(TransientData(1).NumDataPoints, 1)
            SecondOriginalT = TransientData(1).YValue(1, 2)
            SecondX0T = TransientData(1).GetInterpolatedValue(InitialTime, 2, True, False, 0)
            SecondFinalT = TransientData(1).YValue(TransientData(1).NumDataPoints, 2)
            Dim DataMatches As Boolean
            ' With Flow Off on the parent junction, percent data is refused outright; absolute
            ' data must start at exactly zero flow, and its temperature must match the steady
            ' temperature only when OTHER_BDRY_CNDTN_CONTROL is set.
            If ParentObj.SpecialCondition = SpecCondEnum.SPECIAL_CLOSED Then
                If PerOfSteadyTestX0 Then
                    ErrorMessages.Add("The transient is specified as Relative to Steady-State, and the special condition is set to Flow Off. This combination is not meaningful and is not allowed.")
                Else
                    'need to check flow being zero via the transient special condition anyway, even though SS cond is binding
                    If FirstX0 <> 0.0 Then 'if this first point is 0, then there is nothing else to consider in terms of data matching; if the special condition is flow off, then SS and T must all be zero, and that only requires testing X0 for that special condition.
                        ErrorMessages.Add("The special condition is set to Flow Off, but the initial transient " & FlowLabel & " (" & FormatStandard(FirstX0, True) & " " & FirstUnits & ") is not zero." & X0ReportText)
                    End If
                    If OTHER_BDRY_CNDTN_CONTROL Then DataMatches = NearRealNumbers(FirstX0T, SteadyTorig, 0.999) Else DataMatches = True
                    If DataMatches = False Then
                        ErrorMessages.Add("The initial transient " & TempLabel & " (" & FormatStandard(FirstX0T, True) & " " & SecondUnits & ") must equal the steady " & TempLabel & " (" & FormatStandard(SteadyTorig, True) & " " & SteadyTUnits & ")." & X0ReportText)
                    End If
                End If
            Else
                If PerOfSteadyTestX0 = True Then
                    ' The percent test is exact rather than through NearRealNumbers, so an
                    ' interpolated initial value of 99.9 is reported.
                    If FirstX0 <> 100.0! Then
                        ErrorMessages.Add("The transient is specified as Relative to Steady-State, so the initial transient " & FlowLabel & " (" & FormatStandard(FirstX0, True) & "%) must equal 100%." & X0ReportText)
                    End If
                    'this is added for the "Special Condition Time Period for Heat Transfer" feature
                    If OTHER_BDRY_CNDTN_CONTROL Then
                        If FirstX0T <> 100.0! Then
                            ErrorMessages.Add("The transient is specified as Relative to Steady-State, so the initial transient " & TempLabel & " (" & FormatStandard(FirstX0T, True) & "%) must equal 100%." & X0ReportText)
                        End If
                    End If
                Else
                    ' Absolute data is compared with Flow through NearRealNumbers, using the same
                    ' tolerance argument as every other comparison here.
                    If NearRealNumbers(FirstX0, SteadyOrig, 0.999) = False Then
                        ErrorMessages.Add("The initial transient " & FlowLabel & " (" & FormatStandard(FirstX0, True) & " " & FirstUnits & ") must equal the steady " & FlowLabel & " (" & FormatStandard(SteadyOrig, True) & " " & SteadyFUnits & ")." & X0ReportText)
                    End If
                    'this check is added for the "Special Condition Time Period for Heat Transfer" feature
                    If OTHER_BDRY_CNDTN_CONTROL Then
                        If NearRealNumbers(FirstX0T, SteadyTorig, 0.999) = False Then
                            ErrorMessages.Add("The initial transient " & TempLabel & " (" & FormatStandard(FirstX0T, True) & " " & SecondUnits & ") must equal the steady " & TempLabel & " (" & FormatStandard(SteadyTorig, True) & " " & SteadyTUnits & ")." & X0ReportText)
                        End If
                    End If
                End If
            End If

            ' Unit agreement is required only for absolute data, where the transient values must
            ' be in the same units as the steady flow and temperature.
            If PerOfSteadyTestX0 = False Then
                'flow
                If SteadyFUnits <> FirstUnits Then
                    ErrorMessages.Add("The transient " & FlowLabel & " units (" & FirstUnits & ") are not the same as the steady " & FlowLabel & " units (" & SteadyFUnits & ").")
                End If
                'this check is added for the "Special Condition Time Period for Heat Transfer" feature
                If OTHER_BDRY_CNDTN_CONTROL Then
                    If SteadyTUnits <> SecondUnits Then
                        ErrorMessages.Add("The transient " & TempLabel & " units (" & SecondUnits & ") are not the same as the steady " & TempLabel & " units (" & SteadyTUnits & ").")
                    End If
                End If
            End If

            ' A repeating set must end where it starts, so the first and final values of group 1,
            ' and of group 2 when temperatures are checked, must be near each other.
            If RepeatTransient(0) Then
                If NearRealNumbers(FirstOrig, FirstFinal, 0.999) = False Then
                    ErrorMessages.Add("The first transient is set to repeat. The first " & FlowLabel & " value (" & FormatStandard(FirstOrig, True) & " " & FirstUnits & ") must equal the final " & FlowLabel & " value (" & FormatStandard(FirstFinal, True) & " " & FirstUnits & ").")
                End If
                'this check is added for the "Special Condition Time Period for Heat Transfer" feature
                If OTHER_BDRY_CNDTN_CONTROL Then
                    If NearRealNumbers(FirstOriginalT, FirstFinalT, 0.999) = False Then
                        ErrorMessages.Add("The first transient is set to repeat. The first " & TempLabel & " value (" & FormatStandard(FirstOriginalT, True) & " " & SecondUnits & ") must equal the final " & TempLabel & " value (" & FormatStandard(FirstFinalT, True) & " " & SecondUnits & ").")
                    End If
                End If
            End If
            ' The second set's repeat flag is checked only for the dual-event modes.
            If X0handled = True Then
                If RepeatTransient(1) Then
                    If NearRealNumbers(SecondOrig, SecondFinal, 0.999) = False Then
                        ErrorMessages.Add("The second transient is set to repeat. The first " & FlowLabel & " value (" & FormatStandard(SecondOrig, True) & " " & FirstUnits & ") must equal the final " & FlowLabel & " value (" & FormatStandard(SecondFinal, True) & " " & FirstUnits & ").")
                    End If
                    'this check is added for the "Special Condition Time Period for Heat Transfer" feature
                    If OTHER_BDRY_CNDTN_CONTROL Then
                        If NearRealNumbers(SecondOriginalT, SecondFinalT, 0.999) = False Then
                            ErrorMessages.Add("The second transient is set to repeat. The first " & TempLabel & " value (" & FormatStandard(SecondOriginalT, True) & " " & SecondUnits & ") must equal the final " & TempLabel & " value (" & FormatStandard(SecondFinalT, True) & " " & SecondUnits & ").")
                        End If
                    End If
                End If
            End If

        End If
        'return the results
        If ErrorMessages.Count = 0 Then Return True
        If ReturnIssuesOnly = False Then ErrorMessage = "Transient input has one or more inconsistencies:" & vbCrLf
        ErrorMessage &= vbCrLf
        For Each Item As String In ErrorMessages
            ErrorMessage &= Chr(149) & " " & Item & vbCrLf & vbCrLf
        Next
        If ReturnIssuesOnly = False Then ErrorMessage &= vbCrLf & "The transient cannot run until these problems are addressed." & vbCrLf & "Would you like to return to the property window?"
        Return False
    End Function
    '
    ' ****************************************************
    '
    Public Sub TransferSolverValuesToUser(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)

        ' Works as a swap pair: a call with ResetFlag False saves the user value and shows the
        ' solver value, and a later call with ResetFlag True puts the saved value back. Two False
        ' calls in a row would save the solver value over the user value, so the calls must
        ' alternate.
        If solverValueType = solverValueTypeEnum.solverValueTypeAll Or solverValueType = solverValueTypeEnum.solverValueTypeGSC Then
            Select Case GSCParameter
                Case solverGSCValueTypeEnum.solverGSCFlow
                    If ResetFlag = False Then
                        mvarStoredFlow = Flow 'storing data in local variable
                        Flow = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0)
                    Else
                        Flow = mvarStoredFlow 'restoring data from local variable
                    End If
                Case solverGSCValueTypeEnum.solverGSCTemp
                    If ResetFlag = False Then
                        mvarStoredTemperature = Temperature 'storing data in local variable
                        Temperature = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0)
                    Else
                        Temperature = mvarStoredTemperature 'restoring data from local variable
                    End If
            End Select
        End If

    End Sub
    '****************************************************
    '
    Public Function GetTransientTextData() As String
        '
        ' This function returns a string that summarizes the output
        ' transient data for a control device
        '
        Dim main_string As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim temp_data As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim ChangeTransCounter As Integer
        Dim SVarCounter As Integer
        Dim SubCounter As Integer
        Dim SRow As Integer
        '
        If _
           mvarTransientData(0).YDataVaries(1) _
           Or mvarTransientData(1).YDataVaries(1) _
        Then
            '
            'legend
            main_string.Append(JctObj(ParentJctIndex).NumberAndName(True, 1, False)).Append(" Transient Data:")    'indicate that the junction is specified as a transient, and its number/name
            If TransientSpecialCondition = SpecCondEnum.SPECIAL_CLOSED Then main_string.Append(vbCrLf).Append(vbTab).Append("Transient Special Condition set - transient data will be ignored")
            If PctDependentValues = 1 Then main_string.Append(vbCrLf).Append(vbTab).Append("Dependent values are a percent of steady-state values")
            'set the times and rows of data to be considered
            ChangeTransCounter = 0
            SubCounter = 0
            Select Case AbsoluteTime
                Case 0 'Time Data
                    main_string.Append(vbCrLf).Append(vbTab).Append("Time Data")
                Case 1 'Single Event
                    main_string.Append(vbCrLf).Append(vbTab).Append("Single Event Transient Data")
                Case 2 'Cyclic Dual Event
                    main_string.Append(vbCrLf).Append(vbTab).Append("First Event of Cyclic Dual Event Transient Data")
                    SubCounter = 1
                Case 3 'Sequential Dual Event
                    main_string.Append(vbCrLf).Append(vbTab).Append("First Event of Sequential Dual Event Transient Data")
                    SubCounter = 1
            End Select
            '
            ' Loop over possible data sets
            '
            For SVarCounter = ChangeTransCounter To SubCounter
                If mvarTransientData(SVarCounter).YDataVaries(1) Then
                    'subheader
                    If SVarCounter = 1 Then
                        main_string.Append(vbCrLf)
                        Select Case AbsoluteTime
                            Case 2
                                main_string.Append(vbCrLf).Append(vbTab).Append("Second Event of Cyclic Dual Event Transient Data")
                            Case 3
                                main_string.Append(vbCrLf).Append(vbTab).Append("Second Event of Sequential Dual Event Transient Data")
                        End Select
                    End If 'skip the subheader if SVarCounter<1, since the heading has already been added above the loop
                    'special subheader to indicate event criteria
                    If AbsoluteTime >= 1 Then
                        main_string.Append(vbCrLf).Append(vbTab).Append("Event Parameter: ").Append(GetEventText(mvarEventParameter(SVarCounter), False))
                        Select Case EventParameterType(mvarEventParameter(SVarCounter))
                            Case -1
                                main_string.Append(vbCrLf).Append(vbTab).Append("Event Location: Pipe ").Append(ToSTR(mvarEventFirstObject(SVarCounter)))
                                If mvarEventFirstLocation(SVarCounter) = 1 Then
                                    main_string.Append(" inlet")
                                Else
                                    main_string.Append(" outlet")
                                End If
                            Case -2
                                main_string.Append(vbCrLf).Append(vbTab).Append("Event First Location: Pipe ").Append(ToSTR(mvarEventFirstObject(SVarCounter)))
                                If mvarEventFirstLocation(SVarCounter) = 1 Then
                                    main_string.Append(" inlet")
                                Else
                                    main_string.Append(" outlet")
                                End If
                                main_string.Append(vbCrLf).Append(vbTab).Append("Event Second Location: Pipe ").Append(ToSTR(mvarEventSecondObject(SVarCounter)))
                                If mvarEventSecondLocation(SVarCounter) = 1 Then
                                    main_string.Append(" inlet")
                                Else
                                    main_string.Append(" outlet")
                                End If

                            Case 1, 2, 3
                                main_string.Append(vbCrLf).Append(vbTab).Append("Event Location: Junction ").Append(ToSTR(mvarEventFirstObject(SVarCounter)))
                        End Select
                        ' Parameter 31 gets no criteria entry; 0 to 7 and 11 to 32 print operator,
                        ' value and units, while 8, 9 and 10 print a valve state, with the second
                        ' argument True only for 10.
                        If mvarEventParameter(SVarCounter) <> 31 Then
                            main_string.Append(vbCrLf).Append(vbTab).Append("Event Criteria: ")
                            Select Case mvarEventParameter(SVarCounter)
                                Case 0 To 7, 11 To 32
                                    main_string.Append(GetOperatorText(mvarEventOperator(SVarCounter))).Append(" ").Append(ToSTR(mvarEventValue(SVarCounter))).Append(" ").Append(mvarEventValueUnits(SVarCounter))
                                Case 8, 9
                                    main_string.Append(GetValveStateText(mvarEventOperator(SVarCounter), False))
                                Case 10
                                    main_string.Append(GetValveStateText(mvarEventOperator(SVarCounter), True))
                            End Select
                        End If
                    End If
                    'flow	tempT
                    If FlowType = 0 Then
                        main_string.Append(vbCrLf).Append(vbTab).Append("Time").Append(vbTab).Append("Vol. Flow Rate ")
                    ElseIf FlowType = 1 Then
                        main_string.Append(vbCrLf).Append(vbTab).Append("Time").Append(vbTab).Append("Mass Flow Rate ")
                    End If
                    ' PctDependentValues is compared with False, that is 0, so zero prints the
                    ' flow units and any other value the percent heading. Only the time and Y
                    ' group 1 are listed for each data point.
                    If PctDependentValues = False Then
                        main_string.Append(AddParen(FlowUnits, False))
                    Else
                        main_string.Append(AddParen("Percent of Steady Value", False))
                    End If
                    'data points
                    temp_data.Clear()
                    For SRow = 1 To mvarTransientData(SVarCounter).NumDataPoints
                        temp_data.Append(vbCrLf & vbTab & mvarTransientData(SVarCounter).XValue(SRow).ToString() & vbTab & mvarTransientData(SVarCounter).YValue(SRow, 1).ToString())
                    Next SRow
                    main_string.Append(temp_data.ToString)
                    'special condition to indicate whether the transient repeats
                    If mvarRepeatTransient(SVarCounter) = True Then
                        main_string.Append(vbCrLf).Append(vbTab).Append("Repeat data at end")
                    End If
                End If
            Next SVarCounter
        End If
        '
        Return main_string.ToString()
        '
    End Function
    '
    ' ****************************************************
    '
    Public Function ChangeJctSpecificParams(ByRef PrameterID As ChangeParamsEnum, ByRef ChangeCode As ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String, Optional SetInfo As FileIO_Mod.APISetInfo = Nothing, Optional NewUnitsParam As String = Nothing) As ChangeObjErrorEnum
        '
        ' This function lets the user change the variables stored in the control device
        ' specific to a control device. Generic parameters (pressure, initial conditions)
        ' are handled by the control device itself. This function is where new parameters
        ' would be added to the control device code; accept a parameter code, check it
        ' using the tested functions ChangeIntegerValue, ChangeSingleValue, etc., and 
        ' return any new parameters to the control device set/get function. This insures
        ' that the code is analogous throughout the junction, and prevents inappropriate
        ' changes to the data.
        '
        If EXE_Mode Then On Error Resume Next
        Dim CheckingVal As Single
        Dim OutGoing As Integer
        Dim ErrCheck As ChangeObjErrorEnum
        '
        ErrCheck = ChangeObjErrorEnum.chngerrNone
        '
        Select Case PrameterID
            ' The special condition is only validated here, not stored: None and Flow Off return
            ' no error and anything else returns chngerrParamValueInvalid.
            Case ChangeParamsEnum.prmPipeSpecialCond
                'Special condition. 0=>'None', 1=>'Flow Off', 2=> 'Infinite Pipe'
                OutGoing = NewIntParam
                If OutGoing = SpecCondEnum.SPECIAL_NONE Or OutGoing = SpecCondEnum.SPECIAL_CLOSED Then
                    ErrCheck = ChangeObjErrorEnum.chngerrNone
                Else
                    'invalid condition or one not allowed for Junction types
                    ErrCheck = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If
                ChangeJctSpecificParams = ErrCheck
                Exit Function
                '
            Case ChangeParamsEnum.prmPipeOptLevel
                'Degree of optimization to apply. -1 => No variable data.
                If OptimizeFlag <> -1 Then
                    OutGoing = OptimizeFlag
                    ChangeIntegerValue(ChangeCode, NewIntParam, OutGoing, ErrCheck)
                    If ErrCheck = ChangeObjErrorEnum.chngerrNone Then
                        If OutGoing = 0 Or OutGoing = 2 Or OutGoing = 3 Then
                            OptimizeFlag = OutGoing
                        Else
                            ErrCheck = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ErrCheck = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If
                ChangeJctSpecificParams = ErrCheck
                Exit Function
                '
            Case ChangeParamsEnum.prmJctFlowKnownFlowSet
                ' Units are handled first: Nothing or "None" keeps the current FlowUnits, falling
                ' back to SolverUnits(5) only when none exist, and any other string replaces them
                ' before the value is checked, so a refused value still leaves the new units in
                ' place.
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If UnitsExist(FlowUnits) = False Then FlowUnits = SolverUnits(5) 'this is an error condition
                Else
                    FlowUnits = NewUnitsParam
                End If
                CheckingVal = Flow
                ChangeSingleValue(ChangeCode, NewSingleParam, CheckingVal, ErrCheck)
                If ErrCheck = ChangeObjErrorEnum.chngerrNone Then
                    ' Zero and negative flows are refused, so Flow stays above zero through this
                    ' path.
                    If CheckingVal > 0.0# Then
                        Flow = CheckingVal
                    Else
                        ErrCheck = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If
                ChangeJctSpecificParams = ErrCheck
                Exit Function
                '
            Case ChangeParamsEnum.prmJctFlowKnownFlowTemp
                'flow temperature
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If UnitsExist(TemperatureUnits) = False Then TemperatureUnits = SolverUnits(UnitType.temp) 'this is an error condition
                Else
                    TemperatureUnits = NewUnitsParam
                End If
                ' Temperatures change only when heat transfer is modeled; otherwise
                ' chngerrParamConflict is returned after the units above were already handled. A
                ' positive value is taken directly; a zero or negative one is taken only if it
                ' converts to a positive deg. R value, so a below-zero reading on a relative scale
                ' is accepted while one below absolute zero is not.
                If IsHeatTransferModeled() Then
                    CheckingVal = Temperature
                    ChangeSingleValue(ChangeCode, NewSingleParam, CheckingVal, ErrCheck)
                    If ErrCheck = ChangeObjErrorEnum.chngerrNone Then
                        If CheckingVal > 0.0# Then
                            Temperature = CheckingVal
                        Else
                            Dim converted_temp As Single = ConvertTemperature(CheckingVal, TemperatureUnits, "deg. R")
                            If converted_temp > 0.0# Then
                                Temperature = CheckingVal
                            Else
                                ErrCheck = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                Else
                    ErrCheck = ChangeObjErrorEnum.chngerrParamConflict
                End If
                ChangeJctSpecificParams = ErrCheck
                Exit Function
                '
            Case Else
                ErrCheck = ChangeObjErrorEnum.chngerrInvalidParamID
                ChangeJctSpecificParams = ErrCheck
                Exit Function
        End Select
    End Function
    '
    ' ****************************************************
    '
    Public Function RemoveNonCustomData(ByRef InString As String) As String
        If EXE_Mode Then On Error Resume Next
        'input the combined boundary condition information, strips default data
        Dim outstring As String
        '
        outstring = InString
        RemoveNonCustomData = outstring
    End Function
    '
    ' ****************************************************
    '
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        '
        ' Gets the "PropertyDefined" string array, depending on the return status and line number
        '
        ' The PrevLineNumber value is initialized by the calling function to zero; at the
        ' value of -2, the function will initialize the counters
        '
        If EXE_Mode Then On Error Resume Next
        Dim CalStartLine As Integer
        Dim Counter As Integer
        Dim CalCount As Integer
        '
        If PrevLineNumber = -2 Then
            '
            ' Initialize counters
            '
            mvarNumPropDefs = 0
            ReDim mvarPropDefString(10)
            ReDim mvarPropDefStatus(10)
        Else
            '
            ' Check to see if we are reaching the end of the variables
            '
            If PrevLineNumber < 0 Then
                CalStartLine = 1
            Else
                CalStartLine = PrevLineNumber + 1
            End If
            If CalStartLine > mvarNumPropDefs Then
                PrevLineNumber = 0
                DefinedString = ""
            Else
                ' Example: statuses 1, 0, 1 and ReturnStatus 1. Starting from 0 the first call
                ' returns entry 1 and sets the cursor to 1, the second skips entry 2 and returns
                ' entry 3, and the third starts past the end and returns 0 with an empty string. A
                ' call with -1 returns 2.
                CalCount = 0
                For Counter = CalStartLine To mvarNumPropDefs
                    If _
                       mvarPropDefStatus(Counter) = ReturnStatus _
                       Or ReturnStatus = 2 _
                    Then
                        If PrevLineNumber < 0 Then
                            CalCount = CalCount + 1
                        Else
                            ' DefinitionOnly returns just the label; otherwise status 0 adds " =
                            ' Undefined" and any other status " = Defined".
                            If DefinitionOnly Then
                                DefinedString = mvarPropDefString(Counter)
                            Else
                                If mvarPropDefStatus(Counter) = 0 Then
                                    DefinedString = mvarPropDefString(Counter) & " = Undefined"
                                Else
                                    DefinedString = mvarPropDefString(Counter) & " = Defined"
                                End If
                            End If
                            PrevLineNumber = Counter
                            Exit For
                        End If
                    Else
                        ' Reaching the last entry without a match ends the walk the same way as
                        ' starting past the end.
                        If Counter = mvarNumPropDefs And PrevLineNumber >= 0 Then
                            PrevLineNumber = 0
                            DefinedString = ""
                        End If
                    End If
                Next Counter

                If PrevLineNumber < 0 Then
                    PrevLineNumber = CalCount
                    DefinedString = ""
                End If
            End If
        End If
    End Sub
    '
    ' ****************************************************
    '
    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        '
        '     This entry resets the modeldata of a control device type to its temporary settings
        '     (intended for use when a shared object is edited and the user cancels)
        '
        Dim Counter As Integer
        '
        If EXE_Mode Then On Error Resume Next
        ' ClearTempOnly only drops the snapshot. Otherwise the current list is cleared and rebuilt
        ' from the snapshot in its stored order, so MakeTempJctTypeMDSettings must have run first;
        ' SetJctTypeMDParam skips any duplicate while replaying.
        If ClearTempOnly Then
            mvarMDStore = Nothing
            Exit Sub
        End If
        '
        ' Initialize variables
        '
        ClearAllJctTypeMDParams()
        With mvarMDStore
            For Counter = 1 To .NumElements
                SetJctTypeMDParam(.Element(Counter), True)
            Next Counter
        End With
    End Sub
    '
    ' ****************************************************
    '
    Public Sub MakeTempJctTypeMDSettings()
        Dim Counter As Integer
        '
        '   MakeTempJctTypeMdSetting (modeldata temp settings)
        '     This entry stores the modeldata of the junction type as its temporary settings
        '     (intended for use when shared object is edited and user cancels)
        '
        If EXE_Mode Then On Error Resume Next
        ' The previous snapshot is replaced, not merged, so only the latest call can be restored.
        mvarMDStore = Nothing 'clean internal parameters
        mvarMDStore = New DynamicArray
        For Counter = 1 To mvarNumMDParameters
            mvarMDStore.AddElement(mvarMDParameters(Counter), -1)
        Next Counter
    End Sub
    '
    ' ****************************************************
    '
    Public Sub TransferMDSettings()
        Dim Counter As Integer
        Dim OtherJFlowKnown As AssignedFlow
        '
        If EXE_Mode Then On Error Resume Next
        ' Copies the list held by the shared AllJctTypeObj's JFlowKnown, replacing this object's
        ' list and count; entries are copied from index 1.
        OtherJFlowKnown = AllJctTypeObj.JFlowKnown
        mvarNumMDParameters = OtherJFlowKnown.NumMDParams
        ReDim mvarMDParameters(mvarNumMDParameters)
        For Counter = 1 To mvarNumMDParameters
            mvarMDParameters(Counter) = OtherJFlowKnown.MDParam(Counter)
        Next Counter
        OtherJFlowKnown = Nothing
    End Sub
    '
    ' ****************************************************
    '
    Public Sub FillJctTypeMDGrid(ByRef ParentObj As JunctionCommon, ByRef ParamNum As Integer, ByRef ClipSB As System.Text.StringBuilder)
        '
        ' Starts string builder, used to copy and paste junction type data into a spreadsheet.
        ' Adds basic information, such as pipe diameters, roughness, etc...
        '
        If EXE_Mode Then On Error Resume Next
        ' Appends one tab-prefixed cell per header column that LoadJctTypeMDHeader adds for the
        ' same parameter: two for flow, or three in settling slurry mode, two for temperature, two
        ' for amplitude and one for the others listed. The transient cells depend on
        ' ShowTransientFeatures in both methods, so changing a column count means changing both.
        Select Case ParamNum
            Case jctflowknownlistItems.jctflowknownlistPosition
                If Position = 0 Then
                    ClipSB.Append(vbTab & "Inflow")
                ElseIf Position = 1 Then
                    ClipSB.Append(vbTab & "Outflow")
                End If
            Case jctflowknownlistItems.jctflowknownlistFlow
                If UnitsExist(FlowUnits) Then
                    ClipSB.Append(vbTab & ToSTR(Flow))
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(GetFlowUnitFamily(), FlowUnits).Trim())
                    If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then ClipSB.Append(vbTab & SlurryFlowText(SlurryFlowType))
                Else
                    ClipSB.Append(vbTab & vbTab)
                    If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then ClipSB.Append(vbTab)
                End If
            Case jctflowknownlistItems.jctflowknownlistTemperature
                If UnitsExist(TemperatureUnits) Then
                    ClipSB.Append(vbTab & ToSTR(Temperature))
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitType.temp, TemperatureUnits).Trim())
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            Case jctflowknownlistItems.jctflowknownlistFluid
                If EmptyString(FluidName) = False Then
                    ClipSB.Append(vbTab & FluidName.Trim())
                Else
                    ClipSB.Append(vbTab)
                End If
            Case jctflowknownlistItems.jctflowknownlistLossValue
                ClipSB.Append(vbTab & ToSTR(LossValue))
            Case jctflowknownlistItems.jctflowknownlistFirstTransientData
                If ShowTransientFeatures() Then
                    ' The first set is reported by its point count and the second by whether its Y
                    ' group 1 varies, so the two columns use different tests.
                    If mvarTransientData(0).NumDataPoints <> 0 Then
                        ClipSB.Append(vbTab & "Yes")
                    Else
                        ClipSB.Append(vbTab & "No")
                    End If
                End If
            Case jctflowknownlistItems.jctflowknownlistSecondTransientData
                If ShowTransientFeatures() Then
                    If mvarTransientData(1).YDataVaries(1) Then
                        ClipSB.Append(vbTab & "Yes")
                    Else
                        ClipSB.Append(vbTab & "No")
                    End If
                End If
            Case jctflowknownlistItems.jctflowknownlistPctValues
                If ShowTransientFeatures() Then
                    ' The header for this column reads Absolute Transient Data, so Yes here means
                    ' PctDependentValues is 0.
                    If PctDependentValues = False Then
                        ClipSB.Append(vbTab & "Yes")
                    Else
                        ClipSB.Append(vbTab & "No")
                    End If
                End If
            Case jctflowknownlistItems.jctflowknownlistTransientSpecialCondition
                If ShowTransientFeatures() Then
                    Select Case TransientSpecialCondition
                        Case SpecCondEnum.SPECIAL_NONE
                            ClipSB.Append(vbTab & "None")
                        Case SpecCondEnum.SPECIAL_CLOSED
                            ClipSB.Append(vbTab & "Ignore Transient")
                        Case SpecCondEnum.SPECIAL_INFINITE
                            ClipSB.Append(vbTab & "No Reflections")
                    End Select
                End If
            Case jctflowknownlistItems.jctflowknownlistRepeatTransient
                If ShowTransientFeatures() Then
                    If mvarRepeatTransient(0) Then
                        ClipSB.Append(vbTab & "Yes")
                    Else
                        ClipSB.Append(vbTab & "No")
                    End If
                End If
            Case jctflowknownlistItems.jctflowknownlistAbsoluteTime
                If ShowTransientFeatures() Then
                    If AbsoluteTime = 0 Then
                        ClipSB.Append(vbTab & "Start Time")
                    Else
                        ClipSB.Append(vbTab & "Event")
                    End If
                End If
            Case jctflowknownlistItems.jctflowknownlistPeriodic
                If Periodic Then
                    ClipSB.Append(vbTab & "Yes")
                Else
                    ClipSB.Append(vbTab & "No")
                End If
            Case jctflowknownlistItems.jctflowknownlidtChoppedSine
                If ChoppedSine Then
                    ClipSB.Append(vbTab & "Yes")
                Else
                    ClipSB.Append(vbTab & "No")
                End If
            Case jctflowknownlistItems.jctflowknownlistFrequency
                If Frequency > 0.0# Then
                    ClipSB.Append(vbTab & ToSTR(Frequency))
                Else
                    ClipSB.Append(vbTab)
                End If
            Case jctflowknownlistItems.jctflowknownlistAmplitude
                If UnitsExist(AmplitudeUnits) And Periodic <> 0 Then
                    ClipSB.Append(vbTab & ToSTR(Amplitude))
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(GetFlowUnitFamily(), AmplitudeUnits).Trim())
                Else
                    'add two blank tabs here to line up with amplitude units
                    ClipSB.Append(vbTab & vbTab)
                End If
            Case jctflowknownlistItems.jctflowknownlistFirstEvent
                If ShowTransientFeatures() Then
                    If mvarEventParameter(0) >= 0 Then
                        ClipSB.Append(vbTab & "Exists")
                    Else
                        ClipSB.Append(vbTab & "Does Not Exist")
                    End If
                End If
            Case jctflowknownlistItems.jctflowknownlistSecondEvent
                If ShowTransientFeatures() Then
                    If mvarEventParameter(1) >= 0 Then
                        ClipSB.Append(vbTab & "Exists")
                    Else
                        ClipSB.Append(vbTab & "Does Not Exist")
                    End If
                End If
            Case jctflowknownlistItems.jctflowknownlistOptFlag
                If mvarOptimizeFlag = 5 Then
                    ClipSB.Append(vbTab & "Sized")
                ElseIf mvarOptimizeFlag = 3 Then
                    ClipSB.Append(vbTab & "Cost in Sizing")
                ElseIf mvarOptimizeFlag = 2 Then
                    ClipSB.Append(vbTab & "Cost Report Only")
                Else
                    ClipSB.Append(vbTab & "None")
                End If
        End Select
    End Sub
    '
    ' ****************************************************
    '
    Public Function GetMDParameterValue(ParentJct As JunctionCommon, ModelDataID As Integer) As Object 'This method returns the value of a parameter for a junction type (mainly intended for use by the XML output routine).
        '
        Select Case ModelDataID
            Case jctflowknownlistItems.jctflowknownlistPosition
                If Position = 0 Then
                    Return "Inflow"
                ElseIf Position = 1 Then
                    Return "Outflow"
                End If
            Case jctflowknownlistItems.jctflowknownlistFlow
                If UnitsExist(FlowUnits) Then
                    ' In settling slurry mode the SlurryFlowText is appended directly after the
                    ' units, with no separating space.
                    Return ToSTR(Flow) & " " & GetCustomDisplayUnit(GetFlowUnitFamily(), FlowUnits).Trim() & If(SlurryMode() = slurrymodeEnum.slurrymodeSettling, SlurryFlowText(SlurryFlowType), "")
                Else
                    Return "Undefined"
                End If
            Case jctflowknownlistItems.jctflowknownlistTemperature
                If UnitsExist(TemperatureUnits) Then
                    Return ToSTR(Temperature) & " " & GetCustomDisplayUnit(UnitType.temp, TemperatureUnits).Trim()
                Else
                    Return "N/A"
                End If
            Case jctflowknownlistItems.jctflowknownlistFluid
                If EmptyString(FluidName) = False Then
                    Return FluidName.Trim()
                Else
                    Return "N/A"
                End If
            Case jctflowknownlistItems.jctflowknownlistLossValue
                Return ToSTR(LossValue)
            Case jctflowknownlistItems.jctflowknownlistFirstTransientData
                If ShowTransientFeatures() Then
                    If mvarTransientData(0).YDataVaries(1) Then
                        ' Header names and curve type are written into the stored data set itself
                        ' before it is returned, so the data set keeps them after the call.
                        ' Percent data gets a percent heading; otherwise the heading follows
                        ' FlowType.
                        With mvarTransientData(0)
                            .HeaderColumnNames.Clear()
                            .HeaderColumnNames.Add("Data" & vbCrLf & "Point")
                            .HeaderColumnNames.Add("Time")
                            If PctDependentValues = False Then
                                .HeaderColumnNames.Add(If(FlowType = 0, "Vol. Flow", "Mass Flow"))
                            Else
                                .HeaderColumnNames.Add("% Flow of " & vbCrLf & "Steady State")
                            End If
                            .CurveType = curvefittypeEnums.curvefittypeXYInterpolation
                            Return Tuple.Create("Yes - Table", mvarTransientData(0))
                        End With
                    Else
                        Return "No"
                    End If
                Else
                    Return Nothing
                End If
            Case jctflowknownlistItems.jctflowknownlistSecondTransientData
                If ShowTransientFeatures() Then
                    If mvarTransientData(1).YDataVaries(1) Then
                        With mvarTransientData(1)
                            .HeaderColumnNames.Clear()
                            .HeaderColumnNames.Add("Data" & vbCrLf & "Point")
                            .HeaderColumnNames.Add("Time")
                            If PctDependentValues = False Then
                                .HeaderColumnNames.Add(If(FlowType = 0, "Vol. Flow", "Mass Flow"))
                            Else
                                .HeaderColumnNames.Add("% Flow of " & vbCrLf & "Steady State")
                            End If
                            .CurveType = curvefittypeEnums.curvefittypeXYInterpolation
                            Return Tuple.Create("Yes - Table", mvarTransientData(1))
                        End With
                    Else
                        Return "No"
                    End If
                Else
                    Return Nothing
                End If
            Case jctflowknownlistItems.jctflowknownlistPctValues
                If ShowTransientFeatures() Then
                    If PctDependentValues = False Then
                        Return "Yes"
                    Else
                        Return "No"
                    End If
                Else
                    Return Nothing
                End If
            Case jctflowknownlistItems.jctflowknownlistTransientSpecialCondition
                If ShowTransientFeatures() Then
                    Select Case TransientSpecialCondition
                        Case SpecCondEnum.SPECIAL_NONE
                            Return "None"
                        Case SpecCondEnum.SPECIAL_CLOSED
                            Return "Ignore Transient"
                        Case SpecCondEnum.SPECIAL_INFINITE
                            Return "Infinite Pipe"
                        ' A value of -1 reads N/A; any other value without a case returns Nothing.
                        Case -1
                            Return "N/A"
                    End Select
                End If
            Case jctflowknownlistItems.jctflowknownlistRepeatTransient
                If ShowTransientFeatures() Then
                    If mvarRepeatTransient(0) Then
                        Return "Yes"
                    Else
                        Return "No"
                    End If
                Else
                    Return Nothing
                End If
            Case jctflowknownlistItems.jctflowknownlistAbsoluteTime
                If ShowTransientFeatures() Then
                    If AbsoluteTime = 0 Then
                        Return "Start Time"
                    Else
                        Return "Event"
                    End If
                Else
                    Return Nothing
                End If
            Case jctflowknownlistItems.jctflowknownlistPeriodic
                If Periodic Then
                    Return "Yes"
                Else
                    Return "No"
                End If
            Case jctflowknownlistItems.jctflowknownlidtChoppedSine
                If ChoppedSine Then
                    Return "Yes"
                Else
                    Return "No"
                End If
            Case jctflowknownlistItems.jctflowknownlistFrequency
                If Frequency > 0.0# Then
                    Return ToSTR(Frequency)
                Else
                    Return "N/A"
                End If
            Case jctflowknownlistItems.jctflowknownlistAmplitude
                If UnitsExist(AmplitudeUnits) And Periodic <> 0 Then
                    Return ToSTR(Amplitude) & " " & GetCustomDisplayUnit(GetFlowUnitFamily(), AmplitudeUnits).Trim()
                ElseIf Periodic Then
                    Return "Undefined"
                Else
                    Return "N/A"
                End If
            Case jctflowknownlistItems.jctflowknownlistFirstEvent
                If ShowTransientFeatures() Then
                    If mvarEventParameter(0) >= 0 Then
                        Return "Exists"
                    Else
                        Return "Does Not Exist"
                    End If
                Else
                    Return Nothing
                End If
            Case jctflowknownlistItems.jctflowknownlistSecondEvent
                If ShowTransientFeatures() Then
                    If mvarEventParameter(1) >= 0 Then
                        Return "Exists"
                    Else
                        Return "Does Not Exist"
                    End If
                Else
                    Return Nothing
                End If
            Case jctflowknownlistItems.jctflowknownlistOptFlag
                If mvarOptimizeFlag = 5 Then
                    Return "Sized"
                ElseIf mvarOptimizeFlag = 3 Then
                    Return "Cost in Sizing"
                ElseIf mvarOptimizeFlag = 2 Then
                    Return "Cost Report Only"
                Else
                    Return "None"
                End If
        End Select
        '
    End Function
    '
    ' ****************************************************
    '
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)
        '
        If EXE_Mode Then On Error Resume Next
        ' GridCol is ByRef and advanced once per added column, so the caller passes the last used
        ' column and gets back the new last one. Example: GridCol 4 before the flow parameter ends
        ' at 6, or 7 in settling slurry mode. Parameters without a case add nothing.
        With LocalGrid
            Select Case ParamNum
                Case jctflowknownlistItems.jctflowknownlistPosition
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Type"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctflowknownlistItems.jctflowknownlistFlow
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Flow"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Flow" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Flow" & vbCrLf & "Type"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case jctflowknownlistItems.jctflowknownlistTemperature
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Temperature"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Temperature" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctflowknownlistItems.jctflowknownlistFluid
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Fluid"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctflowknownlistItems.jctflowknownlistLossValue
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Loss" & vbCrLf & "Factor"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctflowknownlistItems.jctflowknownlistFirstTransientData
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "First Transient" & vbCrLf & "Data"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case jctflowknownlistItems.jctflowknownlistSecondTransientData
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Second Transient" & vbCrLf & "Data"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case jctflowknownlistItems.jctflowknownlistFirstEvent
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "First" & vbCrLf & "Event"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case jctflowknownlistItems.jctflowknownlistSecondEvent
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Second" & vbCrLf & "Event"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case jctflowknownlistItems.jctflowknownlistPctValues
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Absolute" & vbCrLf & "Transient Data"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case jctflowknownlistItems.jctflowknownlistTransientSpecialCondition
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & vbCrLf & "Special Condition"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case jctflowknownlistItems.jctflowknownlistRepeatTransient
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Repeat" & vbCrLf & "Transient"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case jctflowknownlistItems.jctflowknownlistAbsoluteTime
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & vbCrLf & "Start"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case jctflowknownlistItems.jctflowknownlistPeriodic
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Periodic" & vbCrLf & "Flow"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctflowknownlistItems.jctflowknownlidtChoppedSine
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Chopped" & vbCrLf & "Sine"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctflowknownlistItems.jctflowknownlistFrequency
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Frequency" & vbCrLf & "1/s"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctflowknownlistItems.jctflowknownlistAmplitude
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Periodic" & vbCrLf & "Amplitude"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Periodic" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctflowknownlistItems.jctflowknownlistReferencePressure
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbCrLf & "Pressure"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbCrLf & "Pressure Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctflowknownlistItems.jctflowknownlistOptFlag
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Sizing" & vbCrLf & "Level"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctflowknownlistItems.jctflowknownlistCostDBDesc
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Jct. Cost" & vbCrLf & "Library"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
            End Select
        End With
    End Sub
    '
    ' ****************************************************
    '
    Public Function MDParamIndex(ByRef Param As Integer) As Integer
        Dim counter As Integer
        '
        If EXE_Mode Then On Error Resume Next
        ' Linear search returning the 1-based position of Param, or 0 when absent;
        ' JctTypeMDParamIsSelected relies on 0 meaning not selected.
        MDParamIndex = 0
        For counter = 1 To mvarNumMDParameters
            If mvarMDParameters(counter) = Param Then
                MDParamIndex = counter
                Exit For
            End If
        Next counter
    End Function
    '
    ' ****************************************************
    '
    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
        Dim ParamIndex As Integer
        Dim counter As Integer
        '
        If EXE_Mode Then On Error Resume Next
        ' Selecting appends at the end only if absent, so the list never holds duplicates;
        ' deselecting shifts later entries down by one and shrinks the array. Example: list 101,
        ' 103, 105 with 103 deselected becomes 101, 105 with a count of 2. Other combinations
        ' change nothing.
        ParamIndex = MDParamIndex(Param)
        If Selected = True And ParamIndex = 0 Then
            'Add the Param to the MData parameter list.
            mvarNumMDParameters = mvarNumMDParameters + 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param
        ElseIf Selected = False And ParamIndex > 0 Then
            For counter = ParamIndex + 1 To mvarNumMDParameters
                mvarMDParameters(counter - 1) = mvarMDParameters(counter)
            Next counter
            mvarNumMDParameters = mvarNumMDParameters - 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If
    End Sub


    '
    ' ****************************************************
    '
    Friend Sub GetJctTypeMDParamDictionary(ByRef LocalDictionary As Dictionary(Of Integer, String))
        If EXE_Mode Then On Error Resume Next
        ' Dictionary.Add throws on an existing key, so the dictionary must not already hold these
        ' codes. Temperature, fluid and reference pressure are not offered here; transient entries
        ' depend on ShowTransientFeatures and sizing entries on IsAutomatedSizingUsedAny.
        With LocalDictionary
            '
            ' Common user parameters
            '
            .Add(jctflowknownlistItems.jctflowknownlistSpecialCondition, "Special Condition")
            .Add(jctflowknownlistItems.jctflowknownlistPosition, "Flow Type")
            .Add(jctflowknownlistItems.jctflowknownlistFlow, "Flow")
            .Add(jctflowknownlistItems.jctflowknownlistLossValue, "Loss factors")
            '
            ' Transient data (only when transient features are shown)
            '
            If ShowTransientFeatures() Then
                .Add(jctflowknownlistItems.jctflowknownlistFirstTransientData, "First Transient Data")
                .Add(jctflowknownlistItems.jctflowknownlistSecondTransientData, "Second Transient Data")
                .Add(jctflowknownlistItems.jctflowknownlistPctValues, "Absolute Transient Data")
                .Add(jctflowknownlistItems.jctflowknownlistTransientSpecialCondition, "Transient Special Condition")
                .Add(jctflowknownlistItems.jctflowknownlistRepeatTransient, "Repeat Transient")
                .Add(jctflowknownlistItems.jctflowknownlistAbsoluteTime, "Transient Start")
                .Add(jctflowknownlistItems.jctflowknownlistPeriodic, "Periodic Flow")
                .Add(jctflowknownlistItems.jctflowknownlidtChoppedSine, "Chopped Sine")
                .Add(jctflowknownlistItems.jctflowknownlistFrequency, "Periodic Frequency")
                .Add(jctflowknownlistItems.jctflowknownlistAmplitude, "Periodic Amplitude")
                .Add(jctflowknownlistItems.jctflowknownlistFirstEvent, "First Event")
                .Add(jctflowknownlistItems.jctflowknownlistSecondEvent, "Second Event")
            End If
            '
            ' Optimization/costing data is accessible if there is something to optimize
            '
            If IsAutomatedSizingUsedAny() Then
                .Add(jctflowknownlistItems.jctflowknownlistOptFlag, "Sizing Level")
                .Add(jctflowknownlistItems.jctflowknownlistCostDBDesc, "Cost Library")
            End If

        End With
    End Sub
    '
    ' ****************************************************
    '
    Friend Function JctTypeMDParamIsSelected(iMDParam As Integer) As Boolean
        Return MDParamIndex(iMDParam) > 0
    End Function
    '
    ' ****************************************************
    '
    Friend Sub SelectJctTypeMDParamsInListBox(ByVal LocalList As AFTCheckedListBox)
        With LocalList
            ' Ticks each list item whose Value is in the current model-data list and unticks the
            ' rest.
            For i As Integer = 0 To .AFTList.Count - 1
                .SetItemChecked(i, JctTypeMDParamIsSelected(LocalList.AFTList(i).Value))
            Next
        End With
    End Sub
    '
    ' ****************************************************
    '
    Public Function GetCustomHeader() As String
        Return "[Flow List]"
    End Function
    '
    ' ****************************************************
    '
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0.0!)
        '
        ' Parse the data string from the input file. Certain types of information appear
        ' during json input as a subset of the data appearing for standalone input.
        '
        ' Use the standard input parse routine to retrieve the data value types
        '
        If EXE_Mode Then On Error Resume Next
        Dim temp_type_int As Integer
        Dim temp_string As String
        Dim ParameterCounter As Integer
        '
        GetIntegerData(DataString, IPos, SepType, FlowType, ErrFlag) 'flow type
        GetSingleData(DataString, IPos, SepType, Flow, ErrFlag) 'flow value
        GetStringData(DataString, IPos, SepType, FlowUnits, ErrFlag, True) 'flow units
        GetIntegerData(DataString, IPos, SepType, Position, ErrFlag) 'flow position
        GetSingleData(DataString, IPos, SepType, Temperature, ErrFlag) 'flow temperature
        GetStringData(DataString, IPos, SepType, TemperatureUnits, ErrFlag, True) 'flow temperature units
        GetSingleData(DataString, IPos, SepType, LossValue, ErrFlag) 'loss value
        GetStringData(DataString, IPos, SepType, temp_string, ErrFlag, True) 'fluid name
        ' The fluid name is read through AddFluidComma, matching the RemoveFluidComma call
        ' BuildJctTypeData uses when writing it.
        FluidName = AddFluidComma(temp_string, True)
        ' CustomJctDataOnly skips the optimization, cost and transient fields, the same ones
        ' BuildJctTypeData leaves out under that flag.
        If CustomJctDataOnly = False Then
            GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag) 'optimization flag
            GetStringData(DataString, IPos, SepType, temp_string, ErrFlag, True) 'cost database description
            JctCostDBDesc = AddFluidComma(temp_string, True)
            '
        End If
        If CustomJctDataOnly = False Then
            GetIntegerData(DataString, IPos, SepType, PctDependentValues, ErrFlag) 'transient percent dependent values
            GetIntegerData(DataString, IPos, SepType, temp_type_int, ErrFlag) 'transient special condition
            ' Assigned through the property so the parent junction also receives the value when
            ' ParentJctIndex is already set.
            TransientSpecialCondition = temp_type_int
            GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(0), ErrFlag) 'transient repeat
            GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(1), ErrFlag) 'transient repeat
            GetIntegerData(DataString, IPos, SepType, temp_type_int, ErrFlag) 'transient start
            AbsoluteTime = temp_type_int
            ' Each event reads eight values in a fixed order: parameter, operator, value, units,
            ' first location, first object, second location and second object.
            For ParameterCounter = 0 To 1
                GetIntegerData(DataString, IPos, SepType, mvarEventParameter(ParameterCounter), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventOperator(ParameterCounter), ErrFlag)
                GetSingleData(DataString, IPos, SepType, mvarEventValue(ParameterCounter), ErrFlag)
                GetStringData(DataString, IPos, SepType, mvarEventValueUnits(ParameterCounter), ErrFlag, True)
                GetIntegerData(DataString, IPos, SepType, mvarEventFirstLocation(ParameterCounter), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventFirstObject(ParameterCounter), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventSecondLocation(ParameterCounter), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventSecondObject(ParameterCounter), ErrFlag)
            Next ParameterCounter
            'Clear transient data sets now, because it must be cleared during initialization but before loading second parameter
            Call ClearAllTransientData(0, False, 1)
            mvarTransientData(0).ParseDataSetData(DataString, IPos, True)
            'Clear current transient data sets
            Call ClearAllTransientData(1, False, 1)
            mvarTransientData(1).ParseDataSetData(DataString, IPos, True)
        End If
        GetIntegerData(DataString, IPos, SepType, SlurryFlowType, ErrFlag) 'Settling slurry flow type
        'if not settling slurry mode, then set flow type to default ("specified")
        If SlurryMode() <> slurrymodeEnum.slurrymodeSettling Then SlurryFlowType = 0
        'wh4.0 parameters added
        If DataStringVersion >= 3 Then
            GetIntegerData(DataString, IPos, SepType, Periodic, ErrFlag) 'periodic
            GetIntegerData(DataString, IPos, SepType, ChoppedSine, ErrFlag) 'chopped sine
            GetSingleData(DataString, IPos, SepType, Frequency, ErrFlag) 'frequency
            GetSingleData(DataString, IPos, SepType, Amplitude, ErrFlag) 'Amplitude
            GetStringData(DataString, IPos, SepType, AmplitudeUnits, ErrFlag, True) 'Amplitude Units
            GetIntegerData(DataString, IPos, SepType, UseReferencePressure, ErrFlag) 'Use Reference Pressure
            GetIntegerData(DataString, IPos, SepType, ReferencePressureType, ErrFlag) 'Reference Pressure Type
            GetSingleData(DataString, IPos, SepType, ReferencePressure, ErrFlag) 'Reference Pressure
            GetStringData(DataString, IPos, SepType, ReferencePressureUnits, ErrFlag, True) 'Reference Pressure Units
        End If
        ' HeatType is the last field for every data string version.
        GetIntegerData(DataString, IPos, SepType, HeatType, ErrFlag) 'HeatType
        '
    End Sub
    '
    ' ****************************************************
    '
    Public Sub ClearAllTransientData(ByRef Index As Integer, Optional ByRef TerminateObject As Boolean = False, Optional NumYGroups As Integer = 1)
        '
        ' Clears the transient data set whose index is given.
        '  if terminateobject, removes object (normal clear sets size to zero).
        '
        If TerminateObject Then
            mvarTransientData(Index) = Nothing
        Else
            With mvarTransientData(Index)
                .ClearAllXYData()
                .ResetNumYGroups(NumYGroups)
                .XUnits = ComponentData.ParameterData.PreferredUnits(UnitType.time)
                For y As Integer = 1 To NumYGroups
                    .YUnits(y) = "None"
                Next y
            End With
        End If
        '
    End Sub
    '
    ' ****************************************************
    '
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        '
        ' This entry is executed once only
        '
        '     Initialization for input data
        If EXE_Mode Then On Error Resume Next
        ' JctName, MaxNumPipes and SpcCond are outputs handed back to the caller, and SpcCond
        ' always comes back 0. The transient data sets are created below, so this must run before
        ' any method that reads them.
        JctName = JctTypeName
        'MaxNumPipes
        MaxNumPipes = mvarMaxNumPipes
        '
        ' Initialization for input data
        '
        SpcCond = 0 'initialize special condition as no special condition
        Flow = 0.0! 'flow value
        FlowUnits = "None" 'solver flow units
        Position = 0 'flow is into flow control device 
        TemperatureUnits = "None"
        LossValue = 0.0! 'used to represent a pressure drop across a pipe
        FluidName = "None"
        SlurryFlowType = 0 'default to specified flow for settling slurry
        SlurryFlowMultiplier = 1.0! 'default to no change in steady-state solver
        HeatType = PHHeatTypeEnum.PHHeatTypeNone 'default heat type
        '
        'INPUT SECTION
        For count As Integer = 0 To 1
            mvarTransientData(count) = New RawDataSet
            With mvarTransientData(count)
                .ResetNumYGroups(1)
                .XUnits = ComponentData.ParameterData.PreferredUnits(UnitType.time)
                .YUnits(1) = "None"
            End With
            ' -1 marks each event field as undefined, which the display and check methods read as
            ' no event chosen.
            mvarEventParameter(count) = -1
            mvarEventOperator(count) = -1
            mvarEventValueUnits(count) = "None"
            mvarEventFirstLocation(count) = -1
            mvarEventFirstObject(count) = -1
            mvarEventSecondLocation(count) = -1
            mvarEventSecondObject(count) = -1
        Next count
        '
        'INPUT SECTION
        PctDependentValues = 0
        ' Set through the property, so the parent junction is also updated when ParentJctIndex is
        ' already set.
        TransientSpecialCondition = SpecCondEnum.SPECIAL_NONE
        mvarRepeatTransient(0) = 0
        mvarRepeatTransient(1) = 0
        AbsoluteTime = 0
        mvarOptimizeFlag = 0
        JctCostDBDesc = "NA"
        Periodic = 0
        ChoppedSine = 0
        ' -1 is read as unspecified by every frequency display.
        Frequency = -1.0!
        AmplitudeUnits = "None"
        UseReferencePressure = 0
        ' The reference pressure type starts from the model's current pressure type.
        ReferencePressureType = ComponentData.ParameterData.PressureType
        ReferencePressureUnits = "None"
        '
        '
        JctHasPipeValues = False
        JctHasRestrictedArea = False
        JctHasConstraints = False
        ' This type supports events, special conditions, transient data and reference pressure,
        ' but reports no pipe values, restricted area, constraints or cost data, and two transient
        ' data types.
        JctHasEvents = True
        JctHasCostData = False
        JctSupportsSpecialCondition = True
        JctSupportsTransientData = True
        JctSupportsTransientDataInOutfile = False
        JctSupportsReferencePressure = True
        JctDirectionalType = False
        NumTransientOutput = 0
        NumTransientDataTypes = 2
        '
    End Sub
    '
    ' ****************************************************
    '
    Public Sub AddTransientData(ByRef Index As Integer, ByRef Time As Single, ByRef Trans As Single)
        Dim Counter As Integer

        If EXE_Mode Then On Error Resume Next
        'add time and value to the transient data set
        With mvarTransientData(Index)
            ' Each call appends one time and value pair to Y group 1 of the chosen slot; the
            ' remaining arguments are passed to AddXYData as they stand.
            Counter = .AddXYData(Time, Trans, 1, -2, False)
        End With
    End Sub
    '****************************************************
    '
    Public Sub TransientUpdate()
        Exit Sub
    End Sub
    '
    ' ****************************************************
    '
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        '
        ' Writes information about this control device
        '
        Dim OutString As System.Text.StringBuilder
        Dim counter As Integer
        '
        OutString = New System.Text.StringBuilder
        If EXE_Mode Then On Error Resume Next
        ' The string starts with a comma because the first append is empty, and each field follows
        ' as ",value". Numeric fields pass through CDecimalWrite and unit strings are trimmed;
        ' ParseJctTypeData must read them back in exactly this order.
        OutString.Append("") 'Type header removed
        OutString.Append("," & CDecimalWrite(ToSTR(FlowType))) 'flow type
        OutString.Append("," & CDecimalWrite(ToSTR(Flow))) 'flow value
        OutString.Append("," & FlowUnits.Trim()) 'flow units
        OutString.Append("," & CDecimalWrite(ToSTR(Position))) 'flow position
        OutString.Append("," & CDecimalWrite(ToSTR(Temperature))) 'flow temperature
        OutString.Append("," & TemperatureUnits.Trim()) 'flow temperature units
        OutString.Append("," & CDecimalWrite(ToSTR(LossValue))) 'loss value
        OutString.Append("," & RemoveFluidComma(FluidName, "", True)) 'fluid name
        ' The optimization, cost and transient blocks are left out under CustomJctDataOnly,
        ' mirroring ParseJctTypeData.
        If CustomJctDataOnly = False Then
            OutString.Append("," & CDecimalWrite(ToSTR(mvarOptimizeFlag))) 'optimization flag
            OutString.Append("," & RemoveFluidComma(JctCostDBDesc, "", True)) 'cost database description
            '
        End If
        If CustomJctDataOnly = False Then
            OutString.Append("," & CDecimalWrite(ToSTR(PctDependentValues))) 'transient percent dependent values flag
            OutString.Append("," & CDecimalWrite(ToSTR(TransientSpecialCondition))) 'transient special condition
            OutString.Append("," & CDecimalWrite(ToSTR(mvarRepeatTransient(0)))) 'transient repeat
            OutString.Append("," & CDecimalWrite(ToSTR(mvarRepeatTransient(1)))) 'transient repeat
            OutString.Append("," & CDecimalWrite(ToSTR(AbsoluteTime))) 'transient start
            ' Both events write the same eight fields in the order ParseJctTypeData reads them.
            For counter = 0 To 1
                OutString.Append("," & CDecimalWrite(ToSTR(mvarEventParameter(counter))))
                OutString.Append("," & CDecimalWrite(ToSTR(mvarEventOperator(counter))))
                OutString.Append("," & CDecimalWrite(ToSTR(mvarEventValue(counter))))
                OutString.Append("," & mvarEventValueUnits(counter).Trim())
                OutString.Append("," & CDecimalWrite(ToSTR(mvarEventFirstLocation(counter))))
                OutString.Append("," & CDecimalWrite(ToSTR(mvarEventFirstObject(counter))))
                OutString.Append("," & CDecimalWrite(ToSTR(mvarEventSecondLocation(counter))))
                OutString.Append("," & CDecimalWrite(ToSTR(mvarEventSecondObject(counter))))
            Next counter
            ' Each data set serialises itself through BuildDataSetData after both events have been
            ' written.
            OutString.Append("," & mvarTransientData(0).BuildDataSetData(True))
            OutString.Append("," & mvarTransientData(1).BuildDataSetData(True))
        End If
        ' SlurryFlowType is written without CDecimalWrite; from here on every field is written
        ' regardless of the data version.
        OutString.Append("," & ToSTR(SlurryFlowType).Trim())
        OutString.Append("," & CDecimalWrite(ToSTR(Periodic))) 'periodic
        OutString.Append("," & CDecimalWrite(ToSTR(ChoppedSine))) 'chopped sine
        OutString.Append("," & CDecimalWrite(ToSTR(Frequency))) 'Frequency
        OutString.Append("," & CDecimalWrite(ToSTR(Amplitude))) 'Amplitude
        OutString.Append("," & AmplitudeUnits.Trim()) 'Amplitude Units
        OutString.Append("," & CDecimalWrite(ToSTR(UseReferencePressure))) 'UseReferencePressure
        OutString.Append("," & CDecimalWrite(ToSTR(ReferencePressureType))) 'ReferencePressure Type
        OutString.Append("," & CDecimalWrite(ToSTR(ReferencePressure))) 'ReferencePressure
        OutString.Append("," & ReferencePressureUnits.Trim()) 'ReferencePressure Units
        'heat transfer variables (moved here from pipes because they deal with both the control device and its pipes, and ONLY the control device appears in this menu)
        OutString.Append("," & CDecimalWrite(ToSTR(HeatType)))
        BuildJctTypeData = OutString.ToString()
    End Function
    '
    ' ****************************************************
    '
    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As JunctionCommon)

        Dim jctflowknowntext As String
        Dim Counter As Integer
        Dim DisplayBuffer() As String
        '
        If EXE_Mode Then On Error Resume Next
        jctflowknowntext = "Unspecified"
        '
        ReDim DisplayBuffer(20)
        Counter = 0
        Select Case Parent.SpecialCondition
            Case SpecCondEnum.SPECIAL_NONE
                If TypeFlag = 2 Then
                    Counter = Counter + 1
                    DisplayBuffer(Counter) = "Special Condition: None"
                End If
            Case SpecCondEnum.SPECIAL_CLOSED
                Counter = Counter + 1
                DisplayBuffer(Counter) = "Special Condition: Closed"
        End Select
        '
        If Position = 0 Then
            Counter = Counter + 1
            DisplayBuffer(Counter) = "Flow Type: Inflow"
        ElseIf Position = 1 Then
            Counter = Counter + 1
            DisplayBuffer(Counter) = "Flow Type: Outflow"
        End If
        If UnitsExist(FlowUnits) Then
            Counter = Counter + 1
            DisplayBuffer(Counter) = "Flow Rate: " & ToSTR(Flow) & " " & GetCustomDisplayUnit(GetFlowUnitFamily(), FlowUnits)
            If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then DisplayBuffer(Counter) = DisplayBuffer(Counter) & " " & AddParen(SlurryFlowText(SlurryFlowType), False)
        Else
            If TypeFlag = 2 Then
                Counter = Counter + 1
                DisplayBuffer(Counter) = "Flow Rate: " & jctflowknowntext
            End If
        End If

        'Temperature
        If UnitsExist(TemperatureUnits) And Position = 0 Then
            Counter = Counter + 1
            DisplayBuffer(Counter) = "Flow Temperature: " & ToSTR(Temperature) & " " & GetCustomDisplayUnit(UnitType.temp, TemperatureUnits)
        ElseIf (TypeFlag = 2) And IsHeatTransferModeled() = True Then
            Counter = Counter + 1
            DisplayBuffer(Counter) = "Flow Temperature: " & jctflowknowntext
        End If

        If LossValue > 0 Then
            Counter = Counter + 1
            DisplayBuffer(Counter) = "Loss Factor= " & ToSTR(LossValue)
        ElseIf TypeFlag = 2 Then
            Counter = Counter + 1
            DisplayBuffer(Counter) = "Loss Factor= 0"
        End If
        '

        'generate first and second transient event descriptions
        Dim FirstEventText As String
        Dim SecondEventText As String
        ' Both event descriptions are built before deciding whether they are shown.
        GenerateTransientEventStrings(mvarEventParameter, mvarEventOperator, mvarEventValue, mvarEventValueUnits, mvarEventFirstLocation, mvarEventFirstObject, mvarEventSecondLocation, mvarEventSecondObject, FirstEventText, SecondEventText)

        'First and second events
        If ShowTransientFeatures() Then
            ' Event entries appear when TypeFlag is 2 or when the transient is event-started and
            ' at least one event is defined; the second event entry also needs a dual-event mode
            ' or TypeFlag 2.
            If _
               TypeFlag = 2 _
               Or (AbsoluteTime >= 1 And (mvarEventParameter(0) >= 0 Or mvarEventParameter(1) >= 0)) _
            Then
                'first event
                Counter = Counter + 1
                If mvarEventParameter(0) < 0 Then
                    If TypeFlag = 2 Then
                        DisplayBuffer(Counter) = "First Event = " & "Unspecified"
                    End If
                Else
                    DisplayBuffer(Counter) = "First Event = " & FirstEventText
                End If
                'second event
                If AbsoluteTime >= 2 Or TypeFlag = 2 Then
                    Counter = Counter + 1
                    If mvarEventParameter(1) < 0 Then
                        If TypeFlag = 2 Then
                            DisplayBuffer(Counter) = "Second Event = " & "Unspecified"
                        End If
                    Else
                        DisplayBuffer(Counter) = "Second Event = " & SecondEventText
                    End If
                End If
            End If
            'this code block provides strings for both the first and second transient events in the flow model or pressure model
            If _
               (mvarTransientData(0).YDataVaries(1) = True) _
               Or (mvarTransientData(1).YDataVaries(1) = True) _
               Or (TypeFlag = 2) _
            Then
                Counter = Counter + 1
                'transient initiation
                Select Case AbsoluteTime
                    Case 0 'Time Data
                        DisplayBuffer(Counter) = "Transient Initiation: Start Time"
                    Case 1 'Single Event
                        DisplayBuffer(Counter) = "Transient Initiation: Single Event"
                    Case 2 'Cyclic Dual Event
                        DisplayBuffer(Counter) = "Transient Initiation: Cyclic Dual Events"
                    Case 3 'Sequential Dual Event
                        DisplayBuffer(Counter) = "Transient Initiation: Sequential Dual Events"
                End Select
                'first transient data
                Counter = Counter + 1
                DisplayBuffer(Counter) = "First Transient Data"
                If mvarTransientData(0).YDataVaries(1) Then
                    DisplayBuffer(Counter) = DisplayBuffer(Counter) & " = Exists"
                Else
                    DisplayBuffer(Counter) = DisplayBuffer(Counter) & " = Unspecified"
                End If
                'second transient data
                If AbsoluteTime >= 2 Or TypeFlag = 2 Then
                    Counter = Counter + 1
                    DisplayBuffer(Counter) = "Second Transient Data"
                    If mvarTransientData(1).YDataVaries(1) Then
                        DisplayBuffer(Counter) = DisplayBuffer(Counter) & " = Exists"
                    Else
                        DisplayBuffer(Counter) = DisplayBuffer(Counter) & " = Unspecified"
                    End If
                End If
                'repeat control
                If TypeFlag = 2 Then
                    Counter = Counter + 1
                    DisplayBuffer(Counter) = "Repeat Transient= "
                    If mvarRepeatTransient(0) Or mvarRepeatTransient(1) Then
                        DisplayBuffer(Counter) = DisplayBuffer(Counter) & "Yes"
                    Else
                        DisplayBuffer(Counter) = DisplayBuffer(Counter) & "No"
                    End If
                End If
                Select Case TransientSpecialCondition
                    Case SpecCondEnum.SPECIAL_NONE
                        If TypeFlag = 2 Then
                            Counter = Counter + 1
                            DisplayBuffer(Counter) = "Transient Special Condition: None"
                        End If
                    Case SpecCondEnum.SPECIAL_CLOSED
                        Counter = Counter + 1
                        DisplayBuffer(Counter) = "Transient Special Condition: Ignore Data"
                    Case SpecCondEnum.SPECIAL_INFINITE
                        Counter = Counter + 1
                        DisplayBuffer(Counter) = "Transient Special Condition: No Reflections"
                End Select
            Else
                ' Without any transient data the no-reflection condition is still listed.
                Select Case TransientSpecialCondition
                    Case SpecCondEnum.SPECIAL_INFINITE
                        Counter = Counter + 1
                        DisplayBuffer(Counter) = "Transient Special Condition: No Reflections"
                End Select
            End If
        End If
        '

        If Periodic = True Then
            Counter = Counter + 1
            DisplayBuffer(Counter) = "Periodic Flow is used"
            'waveform
            Counter = Counter + 1
            If ChoppedSine = True Then
                DisplayBuffer(Counter) = "Chopped Sine Wave"
            Else
                DisplayBuffer(Counter) = "Standard Sine Wave"
            End If
            If Frequency > 0.0# Then
                Counter = Counter + 1
                DisplayBuffer(Counter) = "Frequency= " & ToSTR(Frequency) & " /s"
            ElseIf TypeFlag = 2 Then
                Counter = Counter + 1
                DisplayBuffer(Counter) = "Frequency= " & jctflowknowntext
            End If
            If UnitsExist(AmplitudeUnits) Then
                Counter = Counter + 1
                DisplayBuffer(Counter) = "Amplitude= " & ToSTR(Amplitude) & " " & GetCustomDisplayUnit(GetFlowUnitFamily(), AmplitudeUnits)
            ElseIf TypeFlag = 2 Then
                Counter = Counter + 1
                DisplayBuffer(Counter) = "Amplitude= " & jctflowknowntext
            End If
        ElseIf TypeFlag = 2 Then
            Counter = Counter + 1
            DisplayBuffer(Counter) = "No Periodic Flow"
        End If
        '
        NumJctTypePopUpLines = Counter
        ' Returns the whole buffer; callers read entries 1 to NumJctTypePopUpLines.
        FillJctTypePopUp = DisplayBuffer
    End Function
    '****************************************************
    '
    Public Sub CopyOptimizationData(ByRef OtherFlowKnown As AssignedFlow)
        If EXE_Mode Then On Error Resume Next
        '
        With OtherFlowKnown
            ' Only the optimization flag is copied.
            mvarOptimizeFlag = .OptimizeFlag
        End With
        '
    End Sub
    '
    ' ****************************************************
    '
    Public Sub CopyJctTypeFrom(ByRef OtherJct As JunctionCommon)

        Dim Counter As Integer
        Dim OtherJFlowKnown As AssignedFlow
        '
        If EXE_Mode Then On Error Resume Next
        ' Copies only when the other junction's JctType is 3, the index whose JunctionTypeText
        ' names this type in Class_Initialize_Renamed; other types leave this object unchanged.
        ' Each transient slot is cleared before CopyMeFrom is called on it.
        If OtherJct.JctType = 3 Then
            OtherJFlowKnown = OtherJct.JFlowKnown
            FlowType = OtherJFlowKnown.FlowType
            Flow = OtherJFlowKnown.Flow
            FlowUnits = OtherJFlowKnown.FlowUnits
            Position = OtherJFlowKnown.Position
            Temperature = OtherJFlowKnown.Temperature
            TemperatureUnits = OtherJFlowKnown.TemperatureUnits
            LossValue = OtherJFlowKnown.LossValue
            FluidName = OtherJFlowKnown.FluidName
            SlurryFlowType = OtherJFlowKnown.SlurryFlowType
            CopyOptimizationData(OtherJct.JFlowKnown)
            PctDependentValues = OtherJFlowKnown.PctDependentValues
            TransientSpecialCondition = OtherJFlowKnown.TransientSpecialCondition
            RepeatTransient(0) = OtherJFlowKnown.RepeatTransient(0)
            RepeatTransient(1) = OtherJFlowKnown.RepeatTransient(1)
            AbsoluteTime = OtherJFlowKnown.AbsoluteTime
            For Counter = 0 To 1
                mvarEventParameter(Counter) = OtherJFlowKnown.EventParameter(Counter)
                mvarEventOperator(Counter) = OtherJFlowKnown.EventOperator(Counter)
                mvarEventValue(Counter) = OtherJFlowKnown.EventValue(Counter)
                mvarEventValueUnits(Counter) = OtherJFlowKnown.EventValueUnits(Counter)
                mvarEventFirstLocation(Counter) = OtherJFlowKnown.EventFirstLocation(Counter)
                mvarEventFirstObject(Counter) = OtherJFlowKnown.EventFirstObject(Counter)
                mvarEventSecondLocation(Counter) = OtherJFlowKnown.EventSecondLocation(Counter)
                mvarEventSecondObject(Counter) = OtherJFlowKnown.EventSecondObject(Counter)
                Call ClearAllTransientData(Counter, False, 1)
                mvarTransientData(Counter).CopyMeFrom(OtherJFlowKnown.TransientData(Counter))
            Next Counter
            Periodic = OtherJFlowKnown.Periodic
            ChoppedSine = OtherJFlowKnown.ChoppedSine
            Frequency = OtherJFlowKnown.Frequency
            Amplitude = OtherJFlowKnown.Amplitude
            AmplitudeUnits = OtherJFlowKnown.AmplitudeUnits
            UseReferencePressure = OtherJFlowKnown.UseReferencePressure
            ReferencePressureType = OtherJFlowKnown.ReferencePressureType
            ReferencePressure = OtherJFlowKnown.ReferencePressure
            ReferencePressureUnits = OtherJFlowKnown.ReferencePressureUnits
            HeatType = OtherJFlowKnown.HeatType
            OtherJFlowKnown = Nothing
        End If
    End Sub
    '
    ' ****************************************************
    '
    Public Function JctConnectionsOK(ByRef Parent As JunctionCommon) As Boolean
        '
        ' Only called during steady-solver loop
        '
        Dim OK As Boolean
        '
        'Check to see if there is only one pipe connected
        OK = True
        ' Exactly one pipe is required. With one pipe, Position is first made to agree with the
        ' sign of its pipe number: positive becomes outflow (1) and negative becomes inflow (0).
        ' Example: pipe number 5 with Position 0 becomes Position 1, and the sign test below then
        ' passes.
        If Parent.NumberOfPipes <> 1 Then OK = False
        If Parent.NumberOfPipes = 1 Then
            If Parent.PipeNumber(1) > 0 And Position = 0 Then 'Input is set properly
                Position = 1
            ElseIf Parent.PipeNumber(1) < 0 And Position = 1 Then ' Force output to be right
                Position = 0
            End If
        End If
        ' Inflow needs a negative pipe number and outflow a positive one; a pipe number of 0 fails
        ' both tests.
        If Position = 0 Then
            If Math.Sign(Parent.PipeNumber(1)) >= 0 Then OK = False
        Else
            If Math.Sign(Parent.PipeNumber(1)) <= 0 Then OK = False
        End If

        If NumJctTypePipes <> Parent.NumberOfPipes Then NumJctTypePipes = Parent.NumberOfPipes

        'Report the status of the check.
        mvarNumPropDefs = mvarNumPropDefs + 1
        ' Appends a "Pipe Connections" entry with status 1 for pass and 0 for fail; the list must
        ' have been reset through GetPropertyDefinedString first.
        mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
        If OK Then
            mvarPropDefStatus(mvarNumPropDefs) = 1
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 0
        End If
        JctConnectionsOK = OK

    End Function
    '
    ' ****************************************************
    '
    Public Function JctPropertiesOK(ByRef Parent As JunctionCommon, ByRef AllowExtendedResults As Boolean) As Boolean
        '
        ' Here we check to determine if the variables set up for this control device are
        ' appropriate for a solution
        '
        Dim TempOK As Boolean
        '
        TempOK = True
        'interested in the flow for the input data or the temperature for the output data
        'flow
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Flow Rate"
        If UnitsExist(FlowUnits) = False Then
            TempOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If
        'temperature
        If IsHeatTransferModeled() Then
            ' The temperature entry is added only when heat transfer is modeled, and only inflow
            ' fails without temperature units.
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Flow Temperature"
            If UnitsExist(TemperatureUnits) = False And Position = 0 Then
                TempOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If
        'event value if event active
        '   first event
        If AbsoluteTime >= 1 And EventParameterType(EventParameter(0)) <= 2 Then
            If AbsoluteTime = 1 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Event Value"
            Else
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "First Event Value"
            End If
            If UnitsExist(EventValueUnits(0)) = False Then
                TempOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If
        '   second event
        If AbsoluteTime >= 2 And EventParameterType(EventParameter(1)) <= 2 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Value"
            If UnitsExist(EventValueUnits(1)) = False Then
                TempOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If
        'event operator if event active
        '   first event
        If AbsoluteTime >= 1 Then
            If AbsoluteTime = 1 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Event Operator"
            Else
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "First Event Operator"
            End If
            ' An operator of 2 or any negative operator fails the check.
            If EventOperator(0) = 2 Or EventOperator(0) < 0 Then
                TempOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If
        '   second event
        If AbsoluteTime >= 2 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Operator"
            If EventOperator(1) = 2 Or EventOperator(1) < 0 Then
                TempOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If
        ' are there multi conditional events that use '=' as their operator? then this is an error.
        Dim multiCondition As TransientEventMultiCondition
        Dim simpleConditionName As String
        ' For parameter 31 the operator names a multi-condition: operator 7 becomes the key
        ' "M007". The entry starts as passing and fails when any simple condition inside uses
        ' operatorEqualTo; an operator of 0 or below, or a key missing from
        ' TransientEventMultiConditionList, leaves it passing.
        If AbsoluteTime >= 1 And EventParameter(0) = 31 Then
            If AbsoluteTime = 1 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Multi-Condition Operator"
            Else
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "First Event Multi-Condition Operator"
            End If
            mvarPropDefStatus(mvarNumPropDefs) = 1
            If EventOperator(0) > 0 Then
                'it's a multi-condition operator
                If TransientEventMultiConditionList.ContainsKey("M" & Format(EventOperator(0), "000")) Then
                    multiCondition = TransientEventMultiConditionList("M" & Format(EventOperator(0), "000"))
                    For Each simpleConditionName In multiCondition.Events
                        If TransientEventSimpleList(simpleConditionName).Data.EventOperator = operatorEnum.operatorEqualTo Then
                            TempOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                            Exit For
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If
                    Next
                End If
            End If

        End If
        If AbsoluteTime >= 2 And EventParameter(1) = 31 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Multi-Condition Operator"
            mvarPropDefStatus(mvarNumPropDefs) = 1
            If EventOperator(1) > 0 Then
                If TransientEventMultiConditionList.ContainsKey("M" & Format(EventOperator(1), "000")) Then
                    multiCondition = TransientEventMultiConditionList("M" & Format(EventOperator(1), "000"))
                    For Each simpleConditionName In multiCondition.Events
                        If TransientEventSimpleList(simpleConditionName).Data.EventOperator = operatorEnum.operatorEqualTo Then
                            TempOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                            Exit For
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If
                    Next
                End If

            End If
        End If

        ' This check adds no entry to the property list; it only affects the returned result.
        If _
           UseReferencePressure _
           And UnitsExist(ReferencePressureUnits) = False _
        Then
            TempOK = False
        End If

        JctPropertiesOK = TempOK
    End Function
    '
    ' ****************************************************
    '
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer, ByRef ParentPos As Integer, ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer, ByRef JctTypeDataSource As datasourceEnum, Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1, Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0) As String
        '
        ' Check all data in the control devices for differences
        ' Return the string of scenario data that should be added to the parent data string
        '
        If EXE_Mode Then On Error Resume Next
        Dim ScenarioDataStr As String
        Dim IData As String
        Dim JData As String
        Dim IError As Integer
        Dim JError As Integer
        Dim ScenarioVal As datasourceEnum
        Dim counter As Integer
        '
        ScenarioDataStr = ""
        '
        ' Initialize variables
        '
        If ScenarioAppNum < 0 Then
            ScenarioDataVer = JctTypeVerNum
            ParentDataVer = JctTypeVerNum
        End If
        'compare data for standard parent and scenario data
        'first 8 variables include the data lists that appear at the top of the flow control form; values only appear in the infile after optimization
        For counter = 1 To 8
            Call GetStringData(ScenarioString, IPos, SepType, IData, IError, True)
            Call GetStringData(ParentString, ParentPos, SepType, JData, JError, True)
            Call CompareDataString(ActionType, ScenarioDataStr, IData, JData, ScenarioVal, JctTypeDataSource, IError, JError, 0)
            If ActionType = 4 Then
                If ScenarioVal = datasourceEnum.datasourceScenario Then
                    'indicate that this data is not the same as the parent data for carry over of values
                    Call SetDataOrigin(counter, ScenarioName)
                End If
            End If
        Next counter
        'special condition if transient data does not exist
        If ActionType <> 3 Then
            For counter = 9 To 10
                Call GetStringData(ScenarioString, IPos, SepType, IData, IError, True)
                Call GetStringData(ParentString, ParentPos, SepType, JData, JError, True)
                Call CompareDataString(ActionType, ScenarioDataStr, IData, JData, ScenarioVal, JctTypeDataSource, IError, JError, 0)
                If ActionType = 4 Then
                    If ScenarioVal = datasourceEnum.datasourceScenario Then
                        'indicate that this data is not the same as the parent data for carry over of values
                        Call SetDataOrigin(counter, ScenarioName)
                    End If
                End If
            Next counter
        End If
        'compare flow/pressure values
        If ActionType <> 3 Then
            For counter = 11 To 31
                Call GetStringData(ScenarioString, IPos, SepType, IData, IError, True)
                Call GetStringData(ParentString, ParentPos, SepType, JData, JError, True)
                Call CompareDataString(ActionType, ScenarioDataStr, IData, JData, ScenarioVal, JctTypeDataSource, IError, JError, 0)
                If ActionType = 4 Then
                    If ScenarioVal = datasourceEnum.datasourceScenario Then
                        'indicate that this data is not the same as the parent data for carry over of values
                        Call SetDataOrigin(counter, ScenarioName)
                    End If
                End If
            Next counter
        End If
        'compare first transient data set information 32
        counter = 32
        If ActionType <> 3 Then
            ' Each transient data set is compared as one unit by the scenario manager rather than
            ' field by field.
            IData = ComponentData.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, ScenarioVal, JctTypeDataSource, ScenarioName)
            ScenarioDataStr = ScenarioDataStr & IData
            If ActionType = 4 Then
                If ScenarioVal = datasourceEnum.datasourceScenario Then
                    'indicate that this data is not the same as the parent data for carry over of values
                    Call SetDataOrigin(counter, ScenarioName)
                End If
            End If
        End If
        'compare second transient data set information 33
        counter = 33
        If ActionType <> 3 Then
            IData = ComponentData.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, ScenarioVal, JctTypeDataSource, ScenarioName)
            ScenarioDataStr = ScenarioDataStr & IData
            If ActionType = 4 Then
                If ScenarioVal = datasourceEnum.datasourceScenario Then
                    'indicate that this data is not the same as the parent data for carry over of values
                    Call SetDataOrigin(counter, ScenarioName)
                End If
            End If
        End If
        'compare initial data values
        For counter = 34 To 43
            Call GetStringData(ScenarioString, IPos, SepType, IData, IError, True)
            Call GetStringData(ParentString, ParentPos, SepType, JData, JError, True)
            Call CompareDataString(ActionType, ScenarioDataStr, IData, JData, ScenarioVal, JctTypeDataSource, IError, JError, 0)
            If ActionType = 4 Then
                If ScenarioVal = datasourceEnum.datasourceScenario Then
                    'indicate that this data is not the same as the parent data for carry over of values
                    Call SetDataOrigin(counter, ScenarioName)
                End If
            End If
        Next counter
        '
        BuildJctTypeScenarioData = ScenarioDataStr
        '
    End Function
    '
    ' ****************************************************
    '
    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)
        '
        ' Updates the data origin array for the control devices
        ' Call this routine if information "SlotNumber" was originated by scenario "ScenarioName"
        '
        If EXE_Mode Then On Error Resume Next
        'if a control device appears in every analysis in a file, then scenarios may not appear in menus; the
        'data origin arrays are therefore not updated for control devices
        Exit Sub
    End Sub
    '
    ' ****************************************************
    '
    'UPGRADE_NOTE: Class_Initialize was upgraded to Class_Initialize_Renamed.
    Private Sub Class_Initialize_Renamed()
        ' Runs once from New. The type name comes from JunctionTypeText(3), the same index
        ' CopyJctTypeFrom checks.
        JctTypeName = ComponentData.JunctionTypeText(3)
        mvarMaxNumPipes = 1
        mvarNumMDParameters = 0
        JctTypeVerNum = 8 'flow control devices have to be versions after 2.20 for the new event criteria.

    End Sub
    '
    ' ****************************************************
    '
    Public Sub New()
        MyBase.New()

        '
        ' Initializes the transient data arrays
        '
        ReDim mvarTransientData(1)
        ' ReDim with 1 gives indexes 0 and 1, one per event or transient slot; the data set slots
        ' stay Nothing until InitializeJctType. The data origin arrays get 21 entries.
        ReDim mvarRepeatTransient(1)
        ReDim mvarEventParameter(1)
        ReDim mvarEventOperator(1)
        ReDim mvarEventValue(1)
        ReDim mvarEventValueUnits(1)
        ReDim mvarEventFirstLocation(1)
        ReDim mvarEventFirstObject(1)
        ReDim mvarEventSecondLocation(1)
        ReDim mvarEventSecondObject(1)
        ReDim mvarEventFirstObjectIndex(1)
        ReDim mvarEventSecondObjectIndex(1)
        ReDim mvarDataOrigin(20)
        ReDim mvarDataOriginDisplay(20)
        '
        ' Initializes the current variables
        '
        Call Class_Initialize_Renamed()
        '
    End Sub
    '
    ' ****************************************************
    '
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)
        If EXE_Mode Then On Error Resume Next
        ' Builds the default list as NumBefore entries from CommonArray, then this type's twelve
        ' codes, then NumAfter more from CommonArray, which is read from index 1 to NumBefore +
        ' NumAfter. Example: NumBefore 2 and NumAfter 1 give 15 entries, with CommonArray(3)
        ' landing at position 15.
        Dim NumCurrentParams As Integer = 12
        Dim Counter As Integer
        '
        mvarNumMDParameters = NumBefore + NumCurrentParams + NumAfter
        ReDim mvarMDParameters(mvarNumMDParameters)
        For Counter = 1 To NumBefore
            mvarMDParameters(Counter) = CommonArray(Counter)
        Next Counter
        mvarMDParameters(NumBefore + 1) = jctflowknownlistItems.jctflowknownlistSpecialCondition
        mvarMDParameters(NumBefore + 2) = jctflowknownlistItems.jctflowknownlistPosition
        mvarMDParameters(NumBefore + 3) = jctflowknownlistItems.jctflowknownlistFlow
        mvarMDParameters(NumBefore + 4) = jctflowknownlistItems.jctflowknownlistLossValue
        mvarMDParameters(NumBefore + 5) = jctflowknownlistItems.jctflowknownlistFirstTransientData
        mvarMDParameters(NumBefore + 6) = jctflowknownlistItems.jctflowknownlistTransientSpecialCondition
        mvarMDParameters(NumBefore + 7) = jctflowknownlistItems.jctflowknownlistPeriodic
        mvarMDParameters(NumBefore + 8) = jctflowknownlistItems.jctflowknownlidtChoppedSine
        mvarMDParameters(NumBefore + 9) = jctflowknownlistItems.jctflowknownlistFrequency
        mvarMDParameters(NumBefore + 10) = jctflowknownlistItems.jctflowknownlistAmplitude
        mvarMDParameters(NumBefore + 11) = jctflowknownlistItems.jctflowknownlistFirstEvent
        mvarMDParameters(NumBefore + 12) = jctflowknownlistItems.jctflowknownlistSecondEvent
        For Counter = 1 To NumAfter
            mvarMDParameters(NumBefore + NumCurrentParams + Counter) = CommonArray(NumBefore + Counter)
        Next Counter
    End Sub
    '
    ' ****************************************************
    '
    Public Sub ClearAllJctTypeMDParams()
        '
        ' Clears all model data items to remove selected Parameters from models
        '
        If EXE_Mode Then On Error Resume Next
        ' Leaves a two-element array with a count of 0, so SetJctTypeMDParam grows it from there.
        mvarNumMDParameters = 0
        ReDim mvarMDParameters(1)
    End Sub
    '
    ' ****************************************************
    '
    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer
        '
        ' Convert the Model Data parameters for Single Control Element
        ' Return the same value if the parameter is unchanged (most cases)
        '
        Select Case OldI4Param
            ' The old codes overlap the new ones, for example old 104 becomes 105 while new 104 is
            ' the temperature code, so each stored value must be converted exactly once. Codes
            ' below 104 or above 118 are returned unchanged.
            Case 104 : Return jctflowknownlistItems.jctflowknownlistLossValue
            Case 105 : Return jctflowknownlistItems.jctflowknownlistFluid
            Case 106 : Return jctflowknownlistItems.jctflowknownlistFirstTransientData
            Case 107 : Return jctflowknownlistItems.jctflowknownlistSecondTransientData
            Case 108 : Return jctflowknownlistItems.jctflowknownlistPctValues
            Case 109 : Return jctflowknownlistItems.jctflowknownlistTransientSpecialCondition
            Case 110 : Return jctflowknownlistItems.jctflowknownlistRepeatTransient
            Case 111 : Return jctflowknownlistItems.jctflowknownlistAbsoluteTime
            Case 112 : Return jctflowknownlistItems.jctflowknownlistPeriodic
            Case 113 : Return jctflowknownlistItems.jctflowknownlidtChoppedSine
            Case 114 : Return jctflowknownlistItems.jctflowknownlistFrequency
            Case 115 : Return jctflowknownlistItems.jctflowknownlistAmplitude
            Case 116 : Return jctflowknownlistItems.jctflowknownlistFirstEvent
            Case 117 : Return jctflowknownlistItems.jctflowknownlistSecondEvent
            Case 118 : Return jctflowknownlistItems.jctflowknownlistReferencePressure
            Case Else : Return OldI4Param
        End Select
    End Function
    '
    ' ****************************************************
    '
    'UPGRADE_NOTE: Class_Terminate was upgraded to Class_Terminate_Renamed.
    Private Sub Class_Terminate_Renamed()
        '
        ' Removes the object that contains the stored (temporary) model data
        '
        mvarMDStore = Nothing
    End Sub
    '
    ' ****************************************************
    '
    Public Function BuildCheckpoint() As Checkpoint.CheckpointAssignedFlow
        '
        ' Builds the checkpoint data structure for this control
        Dim TempCheckpoint As New Checkpoint.CheckpointAssignedFlow

        '
        TempCheckpoint.PInfTMinus1 = PInfTMinus1
        ' Saves the twelve history values and FlowSolver only; TransientExists, StartIndex and the
        ' other setup results are not included.
        TempCheckpoint.FlowInfTMinus1 = FlowInfTMinus1
        TempCheckpoint.PNSec1TMinus2 = PNSec1TMinus2
        TempCheckpoint.PNSec2TMinus3 = PNSec2TMinus3
        TempCheckpoint.PNSec2TMinus2 = PNSec2TMinus2
        TempCheckpoint.FlowNSec1TMinus2 = FlowNSec1TMinus2
        TempCheckpoint.FlowNSec2TMinus3 = FlowNSec2TMinus3
        TempCheckpoint.FlowNSec2TMinus2 = FlowNSec2TMinus2
        TempCheckpoint.VVInfTMinus1 = VVInfTMinus1
        TempCheckpoint.VVNSec1TMinus2 = VVNSec1TMinus2
        TempCheckpoint.VVNSec2TMinus3 = VVNSec2TMinus3
        TempCheckpoint.VVNSec2TMinus2 = VVNSec2TMinus2
        TempCheckpoint.FlowSolver = FlowSolver

        Return TempCheckpoint
    End Function
    '
    ' ****************************************************
    '
    Public Sub LoadCheckpoint(ByVal Chk As Checkpoint.CheckpointAssignedFlow)
        ' Restores exactly the fields BuildCheckpoint saves, so any field added there must be read
        ' back here too.
        PInfTMinus1 = Chk.PInfTMinus1
        FlowInfTMinus1 = Chk.FlowInfTMinus1
        PNSec1TMinus2 = Chk.PNSec1TMinus2
        PNSec2TMinus3 = Chk.PNSec2TMinus3
        PNSec2TMinus2 = Chk.PNSec2TMinus2
        FlowNSec1TMinus2 = Chk.FlowNSec1TMinus2
        FlowNSec2TMinus3 = Chk.FlowNSec2TMinus3
        FlowNSec2TMinus2 = Chk.FlowNSec2TMinus2
        VVInfTMinus1 = Chk.VVInfTMinus1
        VVNSec1TMinus2 = Chk.VVNSec1TMinus2
        VVNSec2TMinus3 = Chk.VVNSec2TMinus3
        VVNSec2TMinus2 = Chk.VVNSec2TMinus2
        FlowSolver = Chk.FlowSolver
    End Sub
End Class
