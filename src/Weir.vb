Friend Class Weir

    ''' <summary>
    ''' Item ids for the weir's grid rows and model-data parameters. Only the first member has an
    ''' explicit value, so each later member takes the next integer: WeirType is 102,
    ''' SurfacePressure 104, WeirHeight 112, UpstreamArea 114 and CostDBDesc 134. These numbers are
    ''' stored in GEGrid.RowData and in mvarMDParameters, so inserting or reordering members changes
    ''' which stored id means which item.
    ''' </summary>
    Private Enum jctweirlistItems
        jctweirlistSpecialCondition = 101
        jctweirlistWeirType
        jctweirlistWeirEquation
        jctweirlistSurfacePressure
        jctweirlistNotchElevation
        jctweirlistNotchWidth
        jctweirlistChannelWidth
        jctweirlistDistToNotchBottom
        jctweirlistNumContractions
        jctweirlistDischargeCoeff
        jctweirlistVNotchAngle
        jctweirlistWeirHeight
        jctweirlistUpstreamBottomElev
        jctweirlistUpstreamArea
        jctweirlistUseUpstreamAreaData
        jctweirlistUpstreamAreaData
        jctweirlistDownstreamBottomElev
        jctweirlistDownstreamArea
        jctweirlistUseDownstreamAreaData
        jctweirlistDownstreamAreaData
        jctweirlistElevChange
        jctweirlistRefPressure
        jctweirlistFirstTransientData
        jctweirlistSecondTransientData
        jctweirlistPctValues
        jctweirlistTransientSpecialCondition
        jctweirlistRepeatTransient
        jctweirlistAbsoluteTime
        jctweirlistFirstEvent
        jctweirlistSecondEvent
        jctweirlistOptFlag
        jctweirlistOptConstraint
        jctweirlistLossMultipliers
        jctweirlistCostDBDesc
    End Enum

    ''' <summary>
    ''' Mass-flow state that BuildCheckpoint and LoadCheckpoint save and restore; these three fields
    ''' are the whole checkpoint content of a weir.
    ''' </summary>
    Public DownstreamTankMassAccRate As Double
    Public UpstreamTankMassAccRate As Double
    Public WeirMassFlow As Double
    ''' <summary>
    ''' Defaults to RectangularSharp in the constructor. FillJctTypeGrid uses it to choose between
    ''' the Notch Angle and Notch Width labels, and shows the Contractions row only for the
    ''' rectangular sharp type.
    ''' </summary>
    Public WeirType As WeirTypeEnum
    ''' <summary>
    ''' Defaults to Francis in the constructor; it is stored as an integer in the data string and
    ''' shown in the popup text.
    ''' </summary>
    Public WeirEquation As WeirEquationEnum
    ''' <summary>
    ''' Value in user units. It only counts as defined when UnitsExist accepts SurfacePressureUnits,
    ''' which InitializeJctType sets to "None". The solver copy is SurfacePressureSolver.
    ''' </summary>
    Public SurfacePressure As Single
    Public SurfacePressureUnits As String
    ''' <summary>
    ''' Notch bottom elevation. SetInitialElevationData converts it to feet to set the upstream
    ''' liquid elevation and the distance from each bottom up to the notch.
    ''' </summary>
    Public NotchElevation As Single
    Public NotchElevationUnits As String
    ''' <summary>
    ''' Converted to NotchWidthFt only for the rectangular sharp and Cipolletti types. For a V-notch
    ''' weir the grid still shows this value, under the label Notch Angle.
    ''' </summary>
    Public NotchWidth As Single
    Public NotchWidthUnits As String
    Public ChannelWidth As Single
    Public ChannelWidthUnits As String
    ''' <summary>
    ''' Defaults to 2. It is offered in the grid only for the rectangular sharp type, but it is
    ''' always written to and read from the data string.
    ''' </summary>
    Public NumContractions As Integer
    ''' <summary>
    ''' Defaults to 3.33 in the constructor. It is persisted with its units string and copied
    ''' between weirs, but no grid row, popup line or model-data column reads it.
    ''' </summary>
    Public DischargeCoeff As Single
    Public DischargeCoeffUnits As String
    ''' <summary>
    ''' Defaults to 90 in the constructor. It is written to and read from the data string right
    ''' after the discharge coefficient units.
    ''' </summary>
    Public VNotchAngle As Single
    Public UpstreamBottomElevation As Single
    Public UpstreamBottomElevationUnits As String
    ''' <summary>
    ''' Height of the upstream wall above its bottom. SetInitialElevationData turns it into
    ''' UpAreaHeightFt, which is 0 when units are missing. SetupTransientData turns it into
    ''' HeightWeirFt, which is -1 when units are missing or the value is not positive.
    ''' </summary>
    Public UpstreamWeirHeight As Single
    Public UpstreamWeirHeightUnits As String
    Public DownstreamBottomElevation As Single
    Public DownstreamBottomElevationUnits As String
    ''' <summary>
    ''' Persisted, copied and changeable through ChangeJctSpecificParams like the upstream height,
    ''' but neither setup method reads it.
    ''' </summary>
    Public DownstreamWeirHeight As Single
    Public DownstreamWeirHeightUnits As String
    ''' <summary>
    ''' Constant upstream area, used only while UseUpstreamAreaData is 0. SetupInitialSolverData
    ''' multiplies it by the square-feet factor of UpstreamAreaUnits to get UpstreamAreaFt2.
    ''' </summary>
    Public UpstreamArea As Single
    Public UpstreamAreaUnits As String
    Public DownstreamArea As Single
    Public DownstreamAreaUnits As String
    ''' <summary>
    ''' Area mode: 0 uses the constant UpstreamArea and any other value selects the height-area
    ''' table in mvarUpstreamAreaData. Display code tests for a value above 0,
    ''' SetupInitialSolverData tests for nonzero, and SetupTransientData tests for exactly 1, so
    ''' only 0 and 1 behave the same everywhere.
    ''' </summary>
    Public UseUpstreamAreaData As Integer
    Private mvarUpstreamAreaData As RawDataSet  'Stores raw data via its XY data setup
    ''' <summary>
    ''' Area mode with three states: 0 uses the constant DownstreamArea, and a positive value uses
    ''' the table in mvarDownstreamAreaData. A value of -1 marks an infinite downstream side: it has
    ''' no area (DownstreamAreaFt2 = 0), and JctConnectionsOK allows a single pipe.
    ''' </summary>
    Public UseDownstreamAreaData As Integer
    Private mvarDownstreamAreaData As RawDataSet    'Stores raw data via its XY data setup
    ''' <summary>
    ''' InitializeJctType sets this False and SetupInitialSolverData sets it True; it is not derived
    ''' from UseReferencePressure.
    ''' </summary>
    Public IsReferencePressure As Boolean
    ''' <summary>
    ''' Integer used as a boolean, with -1 meaning on. FillJctTypeGrid shows the reference height
    ''' only for -1. In SetupTransientData, Not 0 is -1 and Not 1 is -2, and both count as true, so
    ''' 0 and 1 alike leave FlowRateOut at 0.
    ''' </summary>
    Public UseReferencePressure As Integer
    ''' <summary>
    ''' The grid's reference-pressure row copies this value together with its units and
    ''' UseReferencePressure.
    ''' </summary>
    Public ReferenceLiquidUpHeight As Single
    Public ReferenceLiquidUpHeightUnits As String
    Public ReferenceLiquidDownHeight As Single
    Public ReferenceLiquidDownHeightUnits As String
    ''' <summary>
    ''' Two transient sets: slot 0 is the first transient and slot 1 the second, which the
    ''' dual-event modes use. Each set holds time as X and surface pressure as Y group 1, either in
    ''' SurfacePressureUnits or in percent.
    ''' </summary>
    Private mvarTransientData(1) As RawDataSet
    ''' <summary>
    ''' 1 means transient values are percents of the steady value and 0 means absolute values.
    ''' FillJctTypeMDGrid and GetMDParameterValue show Yes for 0 under the caption Absolute
    ''' Transient Data.
    ''' </summary>
    Public PctDependentValues As Integer
    ''' <summary>
    ''' Repeat flags per transient slot, stored as integers. The RepeatTransient property writes
    ''' CInt(True), so a set flag is -1, which is the value GetTransientTextData tests for.
    ''' </summary>
    Private mvarRepeatTransient(1) As Integer
    ''' <summary>
    ''' Transient initiation mode: 0 start time, 1 single event, 2 cyclic dual events, 3 sequential
    ''' dual events. Modes 2 and 3 bring in the second event and the second transient set.
    ''' </summary>
    Public AbsoluteTime As Integer
    ''' <summary>
    ''' Event definition arrays with one slot per event. A parameter below 0 means the event is
    ''' undefined; InitializeJctType sets every parameter, operator, location and object to -1.
    ''' </summary>
    Private mvarEventParameter(1) As Integer
    Private mvarEventOperator(1) As Integer
    Private mvarEventValue(1) As Single 'event value is in correct solver units as it is drawn from the pipe
    Private mvarEventValueUnits(1) As String
    Private mvarEventFirstLocation(1) As Integer
    Private mvarEventFirstObject(1) As Integer
    Private mvarEventSecondLocation(1) As Integer
    Private mvarEventSecondObject(1) As Integer
    ''' <summary>
    ''' Sizing level, compared against OptimizeFlagIsAutoSize, OptimizeFlagIsCostEst and
    ''' OptimizeFlagIsCostRept; InitializeJctType sets it to 0.
    ''' </summary>
    Private mvarOptimizeFlag As Integer
    Private mvarNumConstraints As Integer
    ''' <summary>
    ''' Constraint names, 1-based, with mvarNumConstraints as the count; slot 0 is never filled.
    ''' </summary>
    Private mvarConstraintName() As String
    Public JctCostDBDesc As String
    ''' <summary>
    ''' Count of selected model-data parameter ids, held in mvarMDParameters from index 1.
    ''' </summary>
    Private mvarNumMDParameters As Integer
    ''' <summary>
    ''' Selected item ids in display order, 1-based. Slot 0 is unused, and the array is resized on
    ''' each add or remove.
    ''' </summary>
    Private mvarMDParameters() As Integer
    ''' <summary>
    ''' Snapshot of mvarMDParameters taken by MakeTempJctTypeMDSettings and replayed by
    ''' ResetJctTypeMDToTempSettings.
    ''' </summary>
    Private mvarMDStore As DynamicArray

    ''' <summary>
    ''' Elevation in feet per connection, sized 0 to mvarMaxNumPipes by InitializeJctType. Index 1
    ''' is the upstream connection and index 2 the downstream one.
    ''' </summary>
    Private mvarPipeElevFt() As Single
    Private mvarPipeDepthFt() As Single  'Calculated during setup based on mvarPipeElevFt and the liquid elevation
    Private mvarPipeHydroPressurePsid() As Single   'Calculated during setup based on mvarPipeDepthFt

    'Weir elevation data in solver units
    Public ReferencePressurePSIA As Single
    ''' <summary>
    ''' Notch width in feet. SetInitialElevationData refreshes it only for the rectangular sharp and
    ''' Cipolletti types with defined units; otherwise the previous value stays.
    ''' </summary>
    Public NotchWidthFt As Single
    ''' <summary>
    ''' SetInitialElevationData recomputes this only while it is 0 or below, so once it is positive
    ''' it survives later setups.
    ''' </summary>
    Public TankDensity As Single 'Used to determine the density for the liquid in the hydrostatic pressure calculations
    ''' <summary>
    ''' Bottom of the upstream area in feet, taken from UpstreamBottomElevation or, when that has no
    ''' units, from the parent junction's first pipe elevation.
    ''' </summary>
    Public UpAreaBottomElevationFt As Single
    Public UpAreaHeightFt As Single
    ''' <summary>
    ''' Notch elevation minus UpAreaBottomElevationFt, clamped at 0, so a notch below the bottom
    ''' gives 0 rather than a negative height.
    ''' </summary>
    Public DistToNotchUpstreamFt As Single
    Public LiquidUpHeightSteady As Single   'Liquid upstream height used for steady state calculations
    Public LiquidUpElevationSteady As Single    'Liquid upstream elevation used for steady state calculations
    ''' <summary>
    ''' Derived the same way as the upstream bottom, but falling back to the parent junction's
    ''' second pipe elevation.
    ''' </summary>
    Public DownAreaBottomElevationFt As Single
    Public DownAreaHeightFt As Single
    ''' <summary>
    ''' Notch elevation minus DownAreaBottomElevationFt, clamped at 0.
    ''' </summary>
    Public DistToNotchDownstreamFt As Single
    Public LiquidDownHeightSteady As Single 'Liquid downstream height used for steady state calculations
    Public LiquidDownElevationSteady As Single  'Liquid downstream elevation used for steady state calculations

    ''' <summary>
    ''' Capability flags reset by InitializeJctType: all the Has flags become False, all the
    ''' Supports flags become True, and JctDirectionalType becomes False.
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
    ''' <summary>
    ''' InitializeJctType sets this to 0 and sets NumTransientOutput to 3.
    ''' </summary>
    Public NumTransientDataTypes As Integer
    Public NumTransientOutput As Integer    'The number of outputs in a transient (e.g. head and flowrate for a tank; pressure, head, and flowRate for the Pump and PRV) (suffix)
    Public JctTypeName As String
    Public JctTypeVerNum As Integer
    ''' <summary>
    ''' Index of the owning junction in JctObj. A value of 0 or below skips the parent writes in
    ''' TransientSpecialCondition, ParseJctTypeData and the pipe section of SetInitialElevationData,
    ''' while other methods index JctObj with it directly.
    ''' </summary>
    Public ParentJctIndex As Integer
    ''' <summary>
    ''' Number of attached pipes, synced to the parent's pipe count by JctConnectionsOK.
    ''' HydroPressAtPipe returns a pressure only for connection indexes from 1 to this value.
    ''' </summary>
    Public NumJctTypePipes As Integer
    ''' <summary>
    ''' Maximum pipe count, set to 2 by the constructor. It sizes the pipe arrays and caps the
    ''' connection count in JctConnectionsOK.
    ''' </summary>
    Private mvarMaxNumPipes As Integer
    ''' <summary>
    ''' 0 means none and 1 means ignore transient data; the public property mirrors every assignment
    ''' into the parent junction.
    ''' </summary>
    Private mvarTransientSpecialCondition As Integer
    Public NumJctTypePopUpLines As Integer
    Private mvarDataOrigin(35) As String
    Private mvarDataOriginDisplay(35) As String
    ''' <summary>
    ''' Count of entries in the property-definition list that the validation methods fill and
    ''' GetPropertyDefinedString reads; entries start at index 1.
    ''' </summary>
    Private mvarNumPropDefs As Integer
    ''' <summary>
    ''' Entry captions. GetPropertyDefinedString(-2) sizes this and the status array to 0..20, and
    ''' one pass of JctConnectionsOK plus JctPropertiesOK adds at most six entries.
    ''' </summary>
    Private mvarPropDefString() As String
    ''' <summary>
    ''' 1 when the matching entry is defined, 0 when it is not.
    ''' </summary>
    Private mvarPropDefStatus() As Integer
    ''' <summary>
    ''' Constant upstream area in square feet, or 0 when SetupInitialSolverData finds the
    ''' height-area table in use.
    ''' </summary>
    Public UpstreamAreaFt2 As Single
    Public DownstreamAreaFt2 As Single
    ''' <summary>
    ''' Weir height in feet for the transient setup, or -1 when no positive height with units is
    ''' given.
    ''' </summary>
    Public HeightWeirFt As Single
    Private mvarEventFirstObjectIndex(1) As Integer
    Private mvarEventSecondObjectIndex(1) As Integer
    ''' <summary>
    ''' SetupTransientData resets this to 0 before each transient.
    ''' </summary>
    Public CloseFlowrateSolver As Single
    Public DeltaPressureSolver As Single
    ''' <summary>
    ''' Flow out at transient start. It is 0, or, when the reference pressure flag is -1, the value
    ''' GetJctOutputVars returns for this junction in lbm/sec.
    ''' </summary>
    Public FlowRateOut As Double
    ''' <summary>
    ''' Surface pressure converted by ConvertPressure from SurfacePressureUnits; both setup methods
    ''' recompute it.
    ''' </summary>
    Public SurfacePressureSolver As Single
    Public TransientExists As Boolean   'Indicates that at least one of the transient data arrays exists and varies
    Public StartIndex As Integer    'Carries the starting index for the current transient or steady state methodology
    Public LastPressure As Single   'Important for keeping track of the solver pressure

    ''' <summary>
    ''' Drained state and time for each side. SetupTransientData clears both flags and both times at
    ''' the start of every transient.
    ''' </summary>
    Public UpstreamDrainedFlag As Boolean
    Public UpstreamDrainedTime As Single
    Public DownstreamDrainedFlag As Boolean
    Public DownstreamDrainedTime As Single
    ''' <summary>
    ''' True when SetLoadFlagForObj received any nonzero value.
    ''' </summary>
    Private LoadFlag As Boolean

    ''' <summary>
    ''' Built on the first read of SpecialConditionOptions.
    ''' </summary>
    Private mvarSpecialConditionOptions As Dictionary(Of SpecCondEnum, String)

    ''' <summary>
    ''' Converts stored input into solver values before a run. It marks the weir as a
    ''' reference-pressure object, converts the surface pressure, derives elevations through
    ''' SetInitialElevationData, then resolves each side's area. A side using a table gets an area
    ''' of 0 and has its table converted with SetupArraysInSolverUnits. For example,
    ''' UseDownstreamAreaData = 2 converts the downstream table, while -1 leaves it untouched with
    ''' area 0.
    ''' </summary>
    Public Sub SetupInitialSolverData(ByVal SolverType As analysisTypeEnum)
        Dim FirstFormValue As Double
        Dim SolveLoadFlag As Boolean

        IsReferencePressure = True

        'Set the single/dlls surface pressure
        SurfacePressureSolver = ConvertPressure(SurfacePressure, SurfacePressureUnits)

        ' Fills TankDensity, the notch distances, the starting liquid surfaces and the per-pipe
        ' hydrostatic pressures before the areas are resolved.
        SetInitialElevationData()

        ' Only 0 selects the constant area; any nonzero value, including a negative one, is
        ' treated as a table here.
        If UseUpstreamAreaData = 0 Then
            UpstreamAreaFt2 = UpstreamArea * Convert_To_Feet_Squared(UpstreamAreaUnits)
        Else
            UpstreamAreaFt2 = 0
            UpstreamAreaData.SetupArraysInSolverUnits()
        End If

        If UseDownstreamAreaData = 0 Then
            DownstreamAreaFt2 = DownstreamArea * Convert_To_Feet_Squared(DownstreamAreaUnits)
        ElseIf UseDownstreamAreaData = -1 Then
            ' -1 marks an infinite downstream side, so there is no area and no table to convert.
            DownstreamAreaFt2 = 0
        Else
            DownstreamAreaFt2 = 0
            DownstreamAreaData.SetupArraysInSolverUnits()
        End If
    End Sub
    ''' <summary>
    ''' Any nonzero value sets LoadFlag; the ByRef argument is only read.
    ''' </summary>
    Public Sub SetLoadFlagForObj(ByRef LoadFlagValue As Integer)
        LoadFlag = LoadFlagValue <> 0
    End Sub
    ''' <summary>
    ''' Default indexed property over the two transient slots, so indexing the object itself with 0
    ''' reaches the first set. An index other than 0 or 1 is out of range for the backing array.
    ''' </summary>
    Default Public Property TransientData(ByVal Index As Integer) As RawDataSet
        Get
            TransientData = mvarTransientData(Index)
        End Get
        Set(ByVal Value As RawDataSet)
            mvarTransientData(Index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Applies the checked rows of an edit grid. For each row whose column 1 checkbox is ticked,
    ''' the item id in RowData picks which fields are copied from SourceJct.JWeir. Rows run top to
    ''' bottom in the order FillJctTypeGrid added them, so a checked Surface Pressure row updates
    ''' SurfacePressureUnits before the transient rows compare units. Returns True when a transient
    ''' set was refused for a unit mismatch; ids without a case, such as the special condition,
    ''' change nothing here.
    ''' </summary>
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As JunctionCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean
        Dim RowNum As Integer
        Dim ErrMsg As Object
        Dim ErrorFound As Boolean

        'Initialize variables
        If EXE_Mode Then On Error Resume Next
        ErrorFound = False
        With SourceJct.JWeir
            For RowNum = 0 To GEGrid.Rows - 1
                ' Column 1 holds the checkbox that marks a row for copying.
                If GEGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, RowNum, 1) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
                    Select Case GEGrid.RowData(RowNum)

                        Case jctweirlistItems.jctweirlistWeirType
                            WeirType = .WeirType
                        Case jctweirlistItems.jctweirlistWeirEquation
                            WeirEquation = .WeirEquation
                        Case jctweirlistItems.jctweirlistNotchElevation
                            NotchElevation = .NotchElevation
                            NotchElevationUnits = .NotchElevationUnits
                        Case jctweirlistItems.jctweirlistNotchWidth
                            NotchWidth = .NotchWidth
                            NotchWidthUnits = .NotchWidthUnits
                        Case jctweirlistItems.jctweirlistChannelWidth
                            ChannelWidth = .ChannelWidth
                            ChannelWidthUnits = .ChannelWidthUnits
                        Case jctweirlistItems.jctweirlistNumContractions
                            NumContractions = .NumContractions
                        Case jctweirlistItems.jctweirlistUpstreamBottomElev
                            UpstreamBottomElevation = .UpstreamBottomElevation
                            UpstreamBottomElevationUnits = .UpstreamBottomElevationUnits
                        ' The Weir Height row carries the upstream height and its units only.
                        Case jctweirlistItems.jctweirlistWeirHeight
                            UpstreamWeirHeight = .UpstreamWeirHeight
                            UpstreamWeirHeightUnits = .UpstreamWeirHeightUnits
                        Case jctweirlistItems.jctweirlistDownstreamBottomElev
                            DownstreamBottomElevation = .DownstreamBottomElevation
                            DownstreamBottomElevationUnits = .DownstreamBottomElevationUnits
                        Case jctweirlistItems.jctweirlistUpstreamArea
                            UpstreamArea = .UpstreamArea
                            UpstreamAreaUnits = .UpstreamAreaUnits
                        Case jctweirlistItems.jctweirlistDownstreamArea
                            DownstreamArea = .DownstreamArea
                            DownstreamAreaUnits = .DownstreamAreaUnits
                        Case jctweirlistItems.jctweirlistSurfacePressure
                            SurfacePressure = .SurfacePressure
                            SurfacePressureUnits = .SurfacePressureUnits
                        Case jctweirlistItems.jctweirlistUseUpstreamAreaData
                            UseUpstreamAreaData = .UseUpstreamAreaData
                        Case jctweirlistItems.jctweirlistUpstreamAreaData
                            ' The stored table is reset to one Y group with feet on X before the
                            ' source table is copied in.
                            ClearAllUpstreamAreaData()
                            mvarUpstreamAreaData.CopyMeFrom(.UpstreamAreaData)
                        Case jctweirlistItems.jctweirlistUseDownstreamAreaData
                            UseDownstreamAreaData = .UseDownstreamAreaData
                        Case jctweirlistItems.jctweirlistDownstreamAreaData
                            ClearAllDownstreamAreaData()
                            mvarDownstreamAreaData.CopyMeFrom(.DownstreamAreaData)
                        Case jctweirlistItems.jctweirlistFirstTransientData
                            ' A set is accepted when its Y units equal this weir's
                            ' SurfacePressureUnits or are "Percent". Example: this weir is in psig
                            ' and the source set is in psia; with the Surface Pressure row
                            ' unchecked, the copy adds three error lines and keeps the old set.
                            ' With that row also checked and the source pressure in psia, psia is
                            ' copied first and the set is accepted.
                            If SurfacePressureUnits <> .TransientData(0).YUnits(1) And .TransientData(0).YUnits(1) <> "Percent" Then
                                ' The message is three lines added to the parent junction's error
                                ' list, naming the junction by its J number.
                                ErrMsg = "Junction J" & JctObj(ParentJctIndex).Number & " - New transient data units (" & .TransientData(0).YUnits(1) & ") do not match original Surface Pressure units (" & SurfacePressureUnits & ")."
                                JctObj(ParentJctIndex).AddStringToErrorArray(ErrMsg)
                                ErrMsg = "  -- Set the transient data units for J" & JctObj(ParentJctIndex).Number & " by selecting the correct Surface Pressure units"
                                JctObj(ParentJctIndex).AddStringToErrorArray(ErrMsg)
                                ErrMsg = "  -- on the Weir Model tab, or by applying changes to the J" & JctObj(ParentJctIndex).Number & " Surface Pressure."
                                JctObj(ParentJctIndex).AddStringToErrorArray(ErrMsg)
                                ErrorFound = True
                            Else
                                ClearAllTransientData(0)
                                Me.TransientData(0).CopyMeFrom(.TransientData(0))
                                ' PctDependentValues comes along with whichever transient set is
                                ' accepted, so copying only the second set still takes the
                                ' source's percent flag.
                                PctDependentValues = .PctDependentValues
                            End If
                        Case jctweirlistItems.jctweirlistSecondTransientData
                            If SurfacePressureUnits <> .TransientData(1).YUnits(1) And .TransientData(1).YUnits(1) <> "Percent" Then
                                ErrMsg = "Junction J" & JctObj(ParentJctIndex).Number & " - New transient data units (" & .TransientData(1).YUnits(1) & ") do not match original Surface Pressure units (" & SurfacePressureUnits & ")."
                                JctObj(ParentJctIndex).AddStringToErrorArray(ErrMsg)
                                ErrMsg = "  -- Set the transient data units for J" & JctObj(ParentJctIndex).Number & " by selecting the correct Surface Pressure units"
                                JctObj(ParentJctIndex).AddStringToErrorArray(ErrMsg)
                                ErrMsg = "  -- on the Weir Model tab, or by applying changes to the J" & JctObj(ParentJctIndex).Number & " Surface Pressure."
                                JctObj(ParentJctIndex).AddStringToErrorArray(ErrMsg)
                                ErrorFound = True
                            Else
                                ClearAllTransientData(1)
                                Me.TransientData(1).CopyMeFrom(.TransientData(1))
                                PctDependentValues = .PctDependentValues
                            End If
                        Case jctweirlistItems.jctweirlistTransientSpecialCondition
                            TransientSpecialCondition = .TransientSpecialCondition
                        Case jctweirlistItems.jctweirlistRepeatTransient
                            ' One row copies both repeat flags together.
                            RepeatTransient(0) = .RepeatTransient(0)
                            RepeatTransient(1) = .RepeatTransient(1)
                        Case jctweirlistItems.jctweirlistAbsoluteTime
                            AbsoluteTime = .AbsoluteTime
                        Case jctweirlistItems.jctweirlistFirstEvent
                            ' All eight fields of event slot 0 are copied as one unit under this
                            ' row.
                            EventParameter(0) = .EventParameter(0)
                            EventOperator(0) = .EventOperator(0)
                            EventValue(0) = .EventValue(0)
                            EventValueUnits(0) = .EventValueUnits(0)
                            EventFirstLocation(0) = .EventFirstLocation(0)
                            EventFirstObject(0) = .EventFirstObject(0)
                            EventSecondLocation(0) = .EventSecondLocation(0)
                            EventSecondObject(0) = .EventSecondObject(0)
                        Case jctweirlistItems.jctweirlistSecondEvent
                            EventParameter(1) = .EventParameter(1)
                            EventOperator(1) = .EventOperator(1)
                            EventValue(1) = .EventValue(1)
                            EventValueUnits(1) = .EventValueUnits(1)
                            EventFirstLocation(1) = .EventFirstLocation(1)
                            EventFirstObject(1) = .EventFirstObject(1)
                            EventSecondLocation(1) = .EventSecondLocation(1)
                            EventSecondObject(1) = .EventSecondObject(1)
                        ' The row carries the use flag and the upstream reference height with its
                        ' units.
                        Case jctweirlistItems.jctweirlistRefPressure
                            UseReferencePressure = .UseReferencePressure
                            ReferenceLiquidUpHeight = .ReferenceLiquidUpHeight
                            ReferenceLiquidUpHeightUnits = .ReferenceLiquidUpHeightUnits
                        Case jctweirlistItems.jctweirlistOptFlag
                            OptimizeFlag = .OptimizeFlag
                    End Select
                End If
            Next RowNum
        End With

        Return ErrorFound
    End Function
    ''' <summary>
    ''' Adds the weir's rows to a property edit grid, each tagged with a jctweirlistItems id that
    ''' CopyJctTypeDataFromGrid later reads back from RowData. It first renames the common Inlet
    ''' Elevation row to Elevation and removes the Outlet Elevation row. It then writes a Weir Model
    ''' section, a Transient Data section, and an Optional section that starts with the parent's
    ''' common rows. Values without units read Unspecified.
    ''' </summary>
    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As JunctionCommon) As Object
        Dim RowNum As Integer
        Dim FieldValue As String
        Dim Unspecified As String
        Dim SepChar As String
        Dim BooleanVar As Boolean
        Dim Displayed As Boolean

        'Modify the junction connection headers if they are an inlet/outlet
        If EXE_Mode Then On Error Resume Next
        If DecimalSymbol = GetSepTypeCharacter(sepTypeEnum.SepTypeComma) Then
            SepChar = GetSepTypeCharacter(sepTypeEnum.septypeColon)
        Else
            SepChar = GetSepTypeCharacter(sepTypeEnum.SepTypeComma)
        End If
        Unspecified = "Unspecified"
        With GEGrid
            ' Walking from the last row up keeps RemoveItem from shifting rows the loop has not
            ' reached yet.
            For RowNum = .Rows - 1 To 0 Step -1
                If .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, RowNum, 3) = "Inlet Elevation" Then
                    .TextMatrix(RowNum, 3) = "Elevation"
                ElseIf .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, RowNum, 3) = "Outlet Elevation" Then
                    .RemoveItem(RowNum)
                End If
            Next RowNum
        End With

        'Setup the header
        Displayed = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Weir Model")

        'Add floating point ranges
        BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Weir Type", GetWeirTypeText(WeirType), , jctweirlistItems.jctweirlistWeirType)
        ' A value is shown with its display unit only when its units string exists. Otherwise the
        ' row reads Unspecified but still carries the id, so it can still be checked and copied.
        If UnitsExist(SurfacePressureUnits) Then
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Surface Pressure", SurfacePressure & " " & GetCustomDisplayUnit(PressureUnitsGroup, SurfacePressureUnits), , jctweirlistItems.jctweirlistSurfacePressure)
        Else
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Surface Pressure", Unspecified, , jctweirlistItems.jctweirlistSurfacePressure)
        End If
        If UnitsExist(UpstreamWeirHeightUnits) Then
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Weir Height", UpstreamWeirHeight & " " & GetCustomDisplayUnit(ElevationUnitsGroup, UpstreamWeirHeightUnits), , jctweirlistItems.jctweirlistWeirHeight)
        Else
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Weir Height", Unspecified, , jctweirlistItems.jctweirlistWeirHeight)
        End If
        If UnitsExist(NotchElevationUnits) Then
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Notch Elevation", NotchElevation & " " & GetCustomDisplayUnit(ElevationUnitsGroup, NotchElevationUnits), , jctweirlistItems.jctweirlistNotchElevation)
        Else
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Notch Elevation", Unspecified, , jctweirlistItems.jctweirlistNotchElevation)
        End If
        ' A V-notch weir gets the label Notch Angle, but the row shows NotchWidth and carries the
        ' notch-width id, so copying it sets NotchWidth.
        If WeirType = WeirTypeEnum.VNotchSharp Then
            If UnitsExist(NotchWidthUnits) Then
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Notch Angle", NotchWidth & " " & GetCustomDisplayUnit(ElevationUnitsGroup, NotchWidthUnits), , jctweirlistItems.jctweirlistNotchWidth)
            Else
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Notch Angle", Unspecified, , jctweirlistItems.jctweirlistNotchWidth)
            End If
        Else
            If UnitsExist(NotchWidthUnits) Then
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Notch Width", NotchWidth & " " & GetCustomDisplayUnit(ElevationUnitsGroup, NotchWidthUnits), , jctweirlistItems.jctweirlistNotchWidth)
            Else
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Notch Width", Unspecified, , jctweirlistItems.jctweirlistNotchWidth)
            End If
        End If
        If UnitsExist(ChannelWidthUnits) Then
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Channel Width", ChannelWidth & " " & GetCustomDisplayUnit(ElevationUnitsGroup, ChannelWidthUnits), , jctweirlistItems.jctweirlistChannelWidth)
        Else
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Channel Width", Unspecified, , jctweirlistItems.jctweirlistChannelWidth)
        End If
        ' Only the rectangular sharp type gets a Contractions row, so for other types
        ' NumContractions cannot be copied from the grid.
        If WeirType = WeirTypeEnum.RectangularSharp Then
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Contractions", CStr(NumContractions), , jctweirlistItems.jctweirlistNumContractions)
        End If
        If UnitsExist(UpstreamBottomElevationUnits) Then
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Upstream Bottom Elevation", UpstreamBottomElevation & " " & GetCustomDisplayUnit(ElevationUnitsGroup, UpstreamBottomElevationUnits), , jctweirlistItems.jctweirlistUpstreamBottomElev)
        Else
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Upstream Bottom Elevation", Unspecified, , jctweirlistItems.jctweirlistUpstreamBottomElev)
        End If

        ' Above 0 shows the variable-area rows, and a table with no points shows Unspecified
        ' instead of Apply.
        If UseUpstreamAreaData > 0 Then
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Upstream Cross-Sectional Area", "Variable", , jctweirlistItems.jctweirlistUseUpstreamAreaData)
            If mvarUpstreamAreaData.NumDataPoints > 0 Then
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Variable Area Data", "Apply", , jctweirlistItems.jctweirlistUpstreamAreaData)
            Else
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Variable Area Data", Unspecified, , jctweirlistItems.jctweirlistUpstreamAreaData)
            End If
        Else
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Upstream Cross-Sectional Area", "Constant", , jctweirlistItems.jctweirlistUseUpstreamAreaData)
            If UnitsExist(UpstreamAreaUnits) Then
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Upstream Area", UpstreamArea & " " & GetCustomDisplayUnit(SectionalAreaUnitsGroup, UpstreamAreaUnits), , jctweirlistItems.jctweirlistUpstreamArea)
            Else
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Upstream Area", Unspecified, , jctweirlistItems.jctweirlistUpstreamArea)
            End If
        End If

        If UnitsExist(DownstreamBottomElevationUnits) Then
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Downstream Bottom Elevation", DownstreamBottomElevation & " " & GetCustomDisplayUnit(ElevationUnitsGroup, DownstreamBottomElevationUnits), , jctweirlistItems.jctweirlistDownstreamBottomElev)
        Else
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Downstream Bottom Elevation", Unspecified, , jctweirlistItems.jctweirlistDownstreamBottomElev)
        End If

        ' -1 (infinite) is not above 0, so it falls into the Constant rows showing DownstreamArea.
        If UseDownstreamAreaData > 0 Then
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Downstream Cross-Sectional Area", "Variable", , jctweirlistItems.jctweirlistUseDownstreamAreaData)
            If mvarDownstreamAreaData.NumDataPoints > 0 Then
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Variable Area Data", "Apply", , jctweirlistItems.jctweirlistDownstreamAreaData)
            Else
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Variable Area Data", Unspecified, , jctweirlistItems.jctweirlistDownstreamAreaData)
            End If
        Else
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Downstream Cross-Sectional Area", "Constant", , jctweirlistItems.jctweirlistUseDownstreamAreaData)
            If UnitsExist(DownstreamAreaUnits) Then
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Downstream Area", DownstreamArea & " " & GetCustomDisplayUnit(SectionalAreaUnitsGroup, DownstreamAreaUnits), , jctweirlistItems.jctweirlistDownstreamArea)
            Else
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Downstream Area", Unspecified, , jctweirlistItems.jctweirlistDownstreamArea)
            End If

        End If

        Displayed = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Transient Data")

        'Transient data is located here
        If mvarEventParameter(0) < 0 Then BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "First Event", "Undefined", , jctweirlistItems.jctweirlistFirstEvent) Else BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "First Event", GetEventText(EventParameter(0)), , jctweirlistItems.jctweirlistFirstEvent)
        If mvarEventParameter(1) < 0 Then BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Second Event", "Undefined", , jctweirlistItems.jctweirlistSecondEvent) Else BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Second Event", GetEventText(EventParameter(1)), , jctweirlistItems.jctweirlistSecondEvent)
        ' Modes outside 0 to 3 add no initiation row.
        Select Case AbsoluteTime
            Case 0
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Start Time", , jctweirlistItems.jctweirlistAbsoluteTime)
            Case 1
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Single Event", , jctweirlistItems.jctweirlistAbsoluteTime)
            Case 2
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Cyclic Dual Events", , jctweirlistItems.jctweirlistAbsoluteTime)
            Case 3
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Sequential Dual Events", , jctweirlistItems.jctweirlistAbsoluteTime)
        End Select
        ' YDataVaries(1) tests Y group 1 of the set; a set whose Y group 1 does not vary shows
        ' None.
        If mvarTransientData(0).YDataVaries(1) Then
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "First Transient Data", "Apply New Transient Data", , jctweirlistItems.jctweirlistFirstTransientData)
        Else
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "First Transient Data", "None", , jctweirlistItems.jctweirlistFirstTransientData)
        End If
        If mvarTransientData(1).YDataVaries(1) Then
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Second Transient Data", "Apply New Transient Data", , jctweirlistItems.jctweirlistSecondTransientData)
        Else
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Second Transient Data", "None", , jctweirlistItems.jctweirlistSecondTransientData)
        End If
        ' Or on the stored integers: -1 Or 0 gives -1, so a flag set in either slot shows Yes.
        If mvarRepeatTransient(0) Or mvarRepeatTransient(1) Then
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Repeat Transient", "Yes", , jctweirlistItems.jctweirlistRepeatTransient)
        Else
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Repeat Transient", "No", , jctweirlistItems.jctweirlistRepeatTransient)
        End If
        ' Only 0 and 1 add a row; any other value leaves the Transient Special Condition row out.
        Select Case TransientSpecialCondition
            Case 0
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "None", , jctweirlistItems.jctweirlistTransientSpecialCondition)
            Case 1
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "Ignore Transient Data", , jctweirlistItems.jctweirlistTransientSpecialCondition)
        End Select

        Displayed = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Optional")
        ' The parent's common rows come first in the Optional section, followed by the special
        ' condition row, which is added only for codes 0 and 5.
        Parent.FillEditGridJctCommon(GEGrid, Parent)
        Select Case Parent.SpecialCondition
            Case 0
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Special Condition", "None", , jctweirlistItems.jctweirlistSpecialCondition)
            Case 5
                BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Special Condition", "Ignore", , jctweirlistItems.jctweirlistSpecialCondition)
        End Select
        ' Only -1 counts as on; any other value shows Unspecified.
        If UseReferencePressure = -1 Then
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Reference Height", ReferenceLiquidUpHeight & " " & GetCustomDisplayUnit(ElevationUnitsGroup, ReferenceLiquidUpHeightUnits), , jctweirlistItems.jctweirlistRefPressure)
        Else
            BooleanVar = CommonControls.AddCheckBoxGridRow(GEGrid, "Reference Height", Unspecified, , jctweirlistItems.jctweirlistRefPressure)
        End If

    End Function

    ''' <summary>
    ''' Appends one time/value point to transient slot Index; the value AddXYData returns is
    ''' discarded.
    ''' </summary>
    Public Sub AddTransientData(ByRef Index As Integer, ByRef Time As Single, ByRef Trans As Single)
        Dim RetVal As Integer

        If EXE_Mode Then On Error Resume Next
        RetVal = mvarTransientData(Index).AddXYData(Time, Trans)

    End Sub
    ''' <summary>
    ''' With TerminateObject the slot is released. Otherwise the set is emptied and reset to one Y
    ''' group, with the preferred time units on X and "None" on Y, the same state InitializeJctType
    ''' creates.
    ''' </summary>
    Public Sub ClearAllTransientData(ByRef Index As Integer, Optional ByRef TerminateObject As Boolean = False)
        If TerminateObject Then
            mvarTransientData(Index) = Nothing
        Else
            With mvarTransientData(Index)
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = ParameterData.PreferredUnits(TimeUnitsGroup)
                .YUnits(1) = "None"
            End With
        End If
    End Sub
    ''' <summary>
    ''' Boolean view of the integer flags: any nonzero stored value reads as True, and True is
    ''' stored as -1 through CInt.
    ''' </summary>
    Public Property RepeatTransient(ByVal Index As Integer) As Boolean
        Get
            RepeatTransient = mvarRepeatTransient(Index)
        End Get
        Set(ByVal Value As Boolean)
            mvarRepeatTransient(Index) = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Indexed accessors for the two event slots, where 0 is the first event and 1 the second. The
    ''' setters store without checks, and the persistence methods use the backing arrays directly.
    ''' </summary>
    Public Property EventParameter(ByVal Index As Integer) As Integer
        Get
            EventParameter = mvarEventParameter(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventParameter(Index) = Value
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
    ''' <summary>
    ''' 1 means the inlet of the pipe in EventFirstObject; GetTransientTextData prints any other
    ''' value as the outlet.
    ''' </summary>
    Public Property EventFirstLocation(ByVal Index As Integer) As Integer
        Get
            EventFirstLocation = mvarEventFirstLocation(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstLocation(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Number of the pipe or junction the event refers to; GetTransientTextData prints it as it is.
    ''' </summary>
    Public Property EventFirstObject(ByVal Index As Integer) As Integer
        Get
            EventFirstObject = mvarEventFirstObject(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstObject(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' The second location and object are printed for events whose EventParameterType is -2, which
    ''' name two pipe ends.
    ''' </summary>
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
    Public Property EventFirstObjectIndex(ByVal Index As Integer) As Integer 'The index of the first event parameter's object
        Get
            EventFirstObjectIndex = mvarEventFirstObjectIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstObjectIndex(Index) = Value
        End Set
    End Property
    Public Property EventSecondObjectIndex(ByVal Index As Integer) As Integer 'The index of the second event parameter's object
        Get
            EventSecondObjectIndex = mvarEventSecondObjectIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondObjectIndex(Index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning also pushes the value to the parent junction when ParentJctIndex is above 0.
    ''' ParseJctTypeData, InitializeJctType, CopyJctTypeFrom and the grid copy all assign through
    ''' this setter, so each of them updates the parent too.
    ''' </summary>
    Public Property TransientSpecialCondition() As Integer
        Get
            TransientSpecialCondition = mvarTransientSpecialCondition
        End Get
        Set(ByVal Value As Integer)
            mvarTransientSpecialCondition = Value
            If ParentJctIndex > 0 Then
                JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
            End If
        End Set
    End Property
    Public Sub ParseJctTypeDataImp1(ByRef DataString As String, ByRef IPos As Long, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef ErrFlag As Integer)
    End Sub
    ''' <summary>
    ''' Prepares the weir for a transient run. It converts the surface pressure and both constant
    ''' areas, derives HeightWeirFt, clears the drained state and sets FlowRateOut from the
    ''' reference-pressure flag. It also converts the upstream table when the mode is 1 and resets
    ''' the solver accumulators. TransientExists ends True only when transient data is not ignored
    ''' and the first set varies.
    ''' </summary>
    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)
        Dim PipeElevFt(4) As Single
        Dim i As Integer, ii As Integer
        Dim PipeDepthFt(2) As Single
        Dim PipeDensity As Single
        Dim PipeHydroPressPsid(2) As Single
        Dim PressureUnits As String
        Dim TankHydroPressPsid As Single
        Dim FlowRate() As Double
        Dim Exp As rootEnum
        Dim BernieAreaFt2 As Single
        Dim LiquidUpElevFt As Single, LiquidDownElevFt As Single
        Dim LiquidUpHeightFt As Single, LiquidDownHeightFt As Single
        Dim Temp As Single
        Dim SolveLoadFlag As Boolean
        Dim Distance As Single  'When comparing two single, some digits are lost, so ensure there is sufficient tolerence for TRUE values.

        SurfacePressureSolver = ConvertPressure(SurfacePressure, SurfacePressureUnits)
        UpstreamAreaFt2 = UpstreamArea * Convert_To_Feet_Squared(UpstreamAreaUnits)
        ' The downstream area falls back to 0 when its units are missing.
        If UnitsExist(DownstreamAreaUnits) Then
            DownstreamAreaFt2 = DownstreamArea * Convert_To_Feet_Squared(DownstreamAreaUnits)
        Else
            DownstreamAreaFt2 = 0
        End If
        ' Both tests are evaluated. A height of 0 or missing units gives the -1 marker.
        If UnitsExist(UpstreamWeirHeightUnits) And UpstreamWeirHeight > 0 Then
            HeightWeirFt = UpstreamWeirHeight * Convert_To_Feet(UpstreamWeirHeightUnits)
        Else
            HeightWeirFt = -1
        End If

        'Setup the initial drained flag
        UpstreamDrainedFlag = False
        ' Each run starts with neither side drained and both drain times at 0.
        UpstreamDrainedTime = 0
        DownstreamDrainedFlag = False
        DownstreamDrainedTime = 0

        'Get the variable gravity information
        Dim GravFt As Single
        ' GravFt is local to this method. The constant-gravity branch scales SystemData.Gravity
        ' and the variable-gravity branch scales G, each multiplied by the parent junction's rho
        ' and a fixed factor.
        With JctObj(ParentJctIndex)
            If SystemData.VariableGExists = 0 Then
                'Constant gravity
                GravFt = .rho * SystemData.Gravity * 0.0069444438888889
            Else
                'Variable gravity
                GravFt = .rho * G * 0.0002158399718807119
            End If
        End With


        'Initialize the flowrate property so we will be initializing the initial pressure appropriately at the beginning of the transient
        If Not UseReferencePressure Then
            ' Not on the integer flag: Not 0 and Not 1 are both nonzero, so only -1 reaches the
            ' flow lookup and every other value starts with FlowRateOut at 0.
            FlowRateOut = 0
        Else
            ' The array is sized up to the parent index so GetJctOutputVars can write this
            ' junction's value at that index; output 27 is requested in lbm/sec.
            ReDim FlowRate(ParentJctIndex)
            Call GetJctOutputVars(FlowRate, 27, "lbm/sec", ParentJctIndex, True, , , 3)
            FlowRateOut = FlowRate(ParentJctIndex)
        End If

        ' Only a mode of exactly 1 converts the upstream table here, while SetupInitialSolverData
        ' converts it for any nonzero mode.
        If UseUpstreamAreaData = 1 Then mvarUpstreamAreaData.SetupArraysInSolverUnits()
        DeltaPressureSolver = 0
        CloseFlowrateSolver = 0
        StartIndex = 0
        ' A special condition of 1 or more turns the transient off; otherwise only the first set
        ' is tested for variation.
        If TransientSpecialCondition >= 1 Then
            TransientExists = False
        Else
            TransientExists = mvarTransientData(0).YDataVaries(1)
        End If

    End Sub

    ''' <summary>
    ''' Returns InString unchanged.
    ''' </summary>
    Public Function RemoveNonCustomData(ByRef InString As String) As String
        If EXE_Mode Then On Error Resume Next
        RemoveNonCustomData = InString
    End Function
    ''' <summary>
    ''' Serves the property-definition list through a call protocol on PrevLineNumber. -2 resets the
    ''' list and exits. Any other negative value counts the entries whose status equals ReturnStatus
    ''' (2 matches all) and returns that count in PrevLineNumber with an empty string. A value of 0
    ''' or more returns the next matching entry after that index and stores its index; once no entry
    ''' is left, it returns 0 and an empty string.
    ''' </summary>
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        Dim i As Integer
        Dim LineIndex As Integer
        Dim DefCount As Integer

        'This function handles monitoring the check items to verify the definition processing of the menus.

        If EXE_Mode Then On Error Resume Next
        ' The reset must run before JctConnectionsOK and JctPropertiesOK add entries, because they
        ' write into the arrays created here.
        If PrevLineNumber = -2 Then
            'Initial the processing of this information
            mvarNumPropDefs = 0
            ReDim mvarPropDefString(20)
            ReDim mvarPropDefStatus(20)
            Exit Sub
        End If

        ' Example with entry 1 "Upstream Area" (status 1), entry 2 "Surface Pressure" (status 0)
        ' and ReturnStatus 0. A call with -1 counts one match and returns 1. A call with 0 returns
        ' "Surface Pressure = Undefined" and sets 2. A call with 2 starts at 3, past the count,
        ' and returns 0 with an empty string.
        If PrevLineNumber < 0 Then
            'No items have been searched
            i = 1
        Else
            'Initialize the ability to return a string
            i = PrevLineNumber + 1
        End If

        'Begin the analysis of the propdef status and string
        If i > mvarNumPropDefs Then
            'There are no items in the propdef string not returned-what is left to return?
            PrevLineNumber = 0
            DefinedString = ""
            Exit Sub
        End If

        'Find the next item not returned with this status
        DefCount = 0
        For LineIndex = i To mvarNumPropDefs
            If mvarPropDefStatus(LineIndex) = ReturnStatus Or ReturnStatus = 2 Then
                'Before returning it though, make sure we return the right one for the address at that location.
                If PrevLineNumber < 0 Then
                    DefCount = DefCount + 1
                Else
                    'This is the item which is next in order with this status
                    If DefinitionOnly Then DefinedString = mvarPropDefString(LineIndex) Else If mvarPropDefStatus(LineIndex) = 0 Then DefinedString = mvarPropDefString(LineIndex) & " = Undefined" Else DefinedString = mvarPropDefString(LineIndex) & " = Defined"
                    'Set it to seleted so we won't return it again
                    PrevLineNumber = LineIndex
                    Exit For
                End If
            ElseIf LineIndex = mvarNumPropDefs And PrevLineNumber >= 0 Then
                'There are no items in the propdef string not returned-what is left to return?
                PrevLineNumber = 0
                ' Reached when the last entry does not match in return mode; it signals the end of
                ' the list the same way as running past the count does.
                DefinedString = ""
            End If
        Next LineIndex
        ' Counting mode ends here: the count replaces the negative marker, so the next call with 0
        ' starts returning entries from the top.
        If PrevLineNumber < 0 Then
            PrevLineNumber = DefCount
            DefinedString = ""
        End If
    End Sub
    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)
        If EXE_Mode Then On Error Resume Next

    End Sub
    ''' <summary>
    ''' With ClearTempOnly the snapshot is dropped. Otherwise the current list is emptied and each
    ''' snapshot id is re-added through SetJctTypeMDParam, which keeps the snapshot order and skips
    ''' duplicates. It expects a snapshot made by MakeTempJctTypeMDSettings.
    ''' </summary>
    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        Dim i As Integer

        If EXE_Mode Then On Error Resume Next
        If ClearTempOnly Then
            'Clear out the stored parameters
            mvarMDStore = Nothing
            Exit Sub
        End If

        'Reset back to the original settings
        Call ClearAllJctTypeMDParams()
        With mvarMDStore
            For i = 1 To .NumElements
                Call SetJctTypeMDParam(.Element(i), True)
            Next i
        End With
    End Sub
    ''' <summary>
    ''' Replaces any earlier snapshot with a new DynamicArray holding the current ids 1 to
    ''' mvarNumMDParameters in order.
    ''' </summary>
    Public Sub MakeTempJctTypeMDSettings()
        Dim i As Integer

        If EXE_Mode Then On Error Resume Next
        mvarMDStore = Nothing
        mvarMDStore = New DynamicArray
        For i = 1 To mvarNumMDParameters
            mvarMDStore.AddElement(mvarMDParameters(i))
        Next i
    End Sub
    ''' <summary>
    ''' Leaves an empty list backed by a two-slot array, which SetJctTypeMDParam grows from index 1.
    ''' </summary>
    Public Sub ClearAllJctTypeMDParams()
        If EXE_Mode Then On Error Resume Next
        mvarNumMDParameters = 0
        ReDim mvarMDParameters(1)

    End Sub
    ''' <summary>
    ''' Writes the column headers for one model-data item and advances GridCol past them. Items with
    ''' a value and units take two columns, the value right aligned and the units left aligned;
    ''' other items take one. Ids not listed, such as the special condition, add no column. For each
    ''' id, FillJctTypeMDGrid must append the same number of tab-led fields, or rows slip against
    ''' these headers.
    ''' </summary>
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)
        If EXE_Mode Then On Error Resume Next
        With LocalGrid
            Select Case ParamNum
                Case jctweirlistItems.jctweirlistWeirHeight
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Weir" & vbCrLf & "Height"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Weir Height" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol)
                Case jctweirlistItems.jctweirlistUpstreamArea
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Upstream" & vbCrLf & "Area"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Upstream Area" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol)
                Case jctweirlistItems.jctweirlistDownstreamArea
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Downstream" & vbCrLf & "Area"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Downstream Area" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol)
                Case jctweirlistItems.jctweirlistSurfacePressure
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Surface" & vbCrLf & "Pressure"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Surface Pressure" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol)
                Case jctweirlistItems.jctweirlistUseUpstreamAreaData
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Upstream Area" & vbCrLf & "Type"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol)
                Case jctweirlistItems.jctweirlistUpstreamAreaData
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Upstream Variable" & vbCrLf & "Area Data"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol)
                Case jctweirlistItems.jctweirlistUseDownstreamAreaData
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Downstream Area" & vbCrLf & "Type"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol)
                Case jctweirlistItems.jctweirlistDownstreamAreaData
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Downstream Variable" & vbCrLf & "Area Data"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol)
                Case jctweirlistItems.jctweirlistRefPressure
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbCrLf & "Liquid Ht."
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Reference" & vbCrLf & "Liquid Ht. Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol)
                Case jctweirlistItems.jctweirlistFirstTransientData
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "First Transient" & vbCrLf & "Data Exists"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol)
                Case jctweirlistItems.jctweirlistSecondTransientData
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Second Transient" & vbCrLf & "Data Exists"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol)
                Case jctweirlistItems.jctweirlistFirstEvent
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "First" & vbCrLf & "Event"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol)
                Case jctweirlistItems.jctweirlistSecondEvent
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Second" & vbCrLf & "Event"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol)
                ' The caption reads Absolute Transient Data, and the value column shows Yes when
                ' PctDependentValues is 0.
                Case jctweirlistItems.jctweirlistPctValues
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Absolute" & vbCrLf & "Transient Data"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol)
                Case jctweirlistItems.jctweirlistTransientSpecialCondition
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Transient" & vbCrLf & "Special Condition"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol)
                Case jctweirlistItems.jctweirlistRepeatTransient
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Repeat" & vbCrLf & "Transient"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol)
                Case jctweirlistItems.jctweirlistAbsoluteTime
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Transient" & vbCrLf & "Start"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol)
                ' The sizing column is centred, while the others are right or left aligned.
                Case jctweirlistItems.jctweirlistOptFlag
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Sizing" & vbCrLf & "Level"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, GridCol)
                Case jctweirlistItems.jctweirlistCostDBDesc
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Jct. Cost" & vbCrLf & "Library"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol)
            End Select
        End With

    End Sub
    ''' <summary>
    ''' Appends one tab-led field for each column LoadJctTypeMDHeader created for ParamNum. When a
    ''' value has no units, or its constant area is switched off, two tabs keep the value and units
    ''' columns aligned.
    ''' </summary>
    Public Sub FillJctTypeMDGrid(ByRef ParentObj As JunctionCommon, ByRef ParamNum As Integer, ByRef ClipSB As System.Text.StringBuilder)
        If EXE_Mode Then On Error Resume Next
        Select Case ParamNum
            Case jctweirlistItems.jctweirlistWeirHeight
                If UnitsExist(UpstreamWeirHeightUnits) Then
                    ClipSB.Append(vbTab & UpstreamWeirHeight)
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(ElevationUnitsGroup, UpstreamWeirHeightUnits).Trim)
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            Case jctweirlistItems.jctweirlistUpstreamArea
                ' A nonzero area mode leaves the constant value blank because the table defines
                ' the area.
                If UseUpstreamAreaData = 0 Then
                    If UnitsExist(UpstreamAreaUnits) Then
                        ClipSB.Append(vbTab & UpstreamArea)
                        ClipSB.Append(vbTab & GetCustomDisplayUnit(SectionalAreaUnitsGroup, UpstreamAreaUnits).Trim)
                    Else
                        ClipSB.Append(vbTab & vbTab)
                    End If
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            Case jctweirlistItems.jctweirlistDownstreamArea
                If UseDownstreamAreaData = 0 Then
                    If UnitsExist(DownstreamAreaUnits) Then
                        ClipSB.Append(vbTab & DownstreamArea)
                        ClipSB.Append(vbTab & GetCustomDisplayUnit(SectionalAreaUnitsGroup, DownstreamAreaUnits).Trim)
                    Else
                        ClipSB.Append(vbTab & vbTab)
                    End If
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            Case jctweirlistItems.jctweirlistSurfacePressure
                If UnitsExist(SurfacePressureUnits) Then
                    ClipSB.Append(vbTab & SurfacePressure)
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(PressureUnitsGroup, SurfacePressureUnits).Trim)
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            Case jctweirlistItems.jctweirlistUseUpstreamAreaData
                If UseUpstreamAreaData = 0 Then
                    ClipSB.Append(vbTab & "Constant Area")
                Else
                    ClipSB.Append(vbTab & "Non-Uniform Area")
                End If
            Case jctweirlistItems.jctweirlistUpstreamAreaData
                If UseUpstreamAreaData = 0 Then
                    ClipSB.Append(vbTab & "N/A")
                Else
                    If mvarUpstreamAreaData.NumDataPoints > 0 Then
                        ClipSB.Append(vbTab & "Exists")
                    Else
                        ClipSB.Append(vbTab & "Does Not Exist")
                    End If
                End If
            ' Negative means infinite, 0 constant and positive a table.
            Case jctweirlistItems.jctweirlistUseDownstreamAreaData
                If UseDownstreamAreaData < 0 Then
                    'Infinite
                    ClipSB.Append(vbTab & "Infinite")
                Else
                    If UseDownstreamAreaData = 0 Then
                        ClipSB.Append(vbTab & "Constant Area")
                    Else
                        ClipSB.Append(vbTab & "Non-Uniform Area")
                    End If
                End If
            Case jctweirlistItems.jctweirlistDownstreamAreaData
                If UseDownstreamAreaData < 0 Then
                    'Infinite
                    ClipSB.Append(vbTab & "N/A")
                Else
                    If UseDownstreamAreaData = 0 Then
                        ClipSB.Append(vbTab & "N/A")
                    Else
                        If mvarDownstreamAreaData.NumDataPoints > 0 Then
                            ClipSB.Append(vbTab & "Exists")
                        Else
                            ClipSB.Append(vbTab & "Does Not Exist")
                        End If
                    End If
                End If
            Case jctweirlistItems.jctweirlistRefPressure
                ' Integer And Boolean: True converts to -1, so any nonzero flag with defined units
                ' gives a nonzero result and the height is written.
                If UseReferencePressure And UnitsExist(ReferenceLiquidUpHeightUnits) Then
                    ClipSB.Append(vbTab & ReferenceLiquidUpHeight)
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(ElevationUnitsGroup, ReferenceLiquidUpHeightUnits).Trim)
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            Case jctweirlistItems.jctweirlistFirstTransientData
                If mvarTransientData(0).YDataVaries(1) Then
                    ClipSB.Append(vbTab & "Yes")
                Else
                    ClipSB.Append(vbTab & "No")
                End If
            Case jctweirlistItems.jctweirlistSecondTransientData
                If mvarTransientData(1).YDataVaries(1) Then
                    ClipSB.Append(vbTab & "Yes")
                Else
                    ClipSB.Append(vbTab & "No")
                End If
            Case jctweirlistItems.jctweirlistPctValues
                'This field is used to determine the value for absolute time data values (percentages)
                If PctDependentValues = 0 Then
                    ClipSB.Append(vbTab & "Yes")
                Else
                    ClipSB.Append(vbTab & "No")
                End If
            Case jctweirlistItems.jctweirlistTransientSpecialCondition
                ' Codes 0 to 2 each add one field.
                Select Case TransientSpecialCondition
                    Case 0
                        ClipSB.Append(vbTab & "None")
                    Case 1
                        ClipSB.Append(vbTab & "Ignore Transient")
                    Case 2
                        ClipSB.Append(vbTab & "No Reflections")
                End Select
            Case jctweirlistItems.jctweirlistRepeatTransient
                ' Only the first slot's repeat flag is reported.
                If mvarRepeatTransient(0) Then
                    ClipSB.Append(vbTab & "Yes")
                Else
                    ClipSB.Append(vbTab & "No")
                End If
            Case jctweirlistItems.jctweirlistAbsoluteTime
                ' Any nonzero initiation mode reads as Event.
                If AbsoluteTime = 0 Then
                    ClipSB.Append(vbTab & "Start Time")
                Else
                    ClipSB.Append(vbTab & "Event")
                End If
            Case jctweirlistItems.jctweirlistFirstEvent
                If mvarEventParameter(0) >= 0 Then
                    ClipSB.Append(vbTab & "Exists")
                Else
                    ClipSB.Append(vbTab & "Does Not Exist")
                End If
            Case jctweirlistItems.jctweirlistSecondEvent
                If mvarEventParameter(1) >= 0 Then
                    ClipSB.Append(vbTab & "Exists")
                Else
                    ClipSB.Append(vbTab & "Does Not Exist")
                End If
            Case jctweirlistItems.jctweirlistOptFlag
                ' Any flag value other than the three named ones shows None.
                If mvarOptimizeFlag = OptimizeFlagIsAutoSize Then
                    ClipSB.Append(vbTab & "Sized")
                ElseIf mvarOptimizeFlag = OptimizeFlagIsCostEst Then
                    ClipSB.Append(vbTab & "Cost in Sizing")
                ElseIf mvarOptimizeFlag = OptimizeFlagIsCostRept Then
                    ClipSB.Append(vbTab & "Cost Report Only")
                Else
                    ClipSB.Append(vbTab & "None")
                End If
            ' The cost library description is written as stored, without the RemoveFluidComma step
            ' used for the data string.
            Case jctweirlistItems.jctweirlistCostDBDesc
                ClipSB.Append(vbTab & JctCostDBDesc)
        End Select

    End Sub
    ''' <summary>
    ''' Returns the display value of one model-data item, mostly as a string. For a non-uniform area
    ''' with points, it relabels the stored table's columns as Data Point, Height and Area and sets
    ''' XY interpolation. It then returns a Tuple of "Exists - Table" and that table, and the stored
    ''' table keeps those settings afterwards. Ids without a case return Nothing.
    ''' </summary>
    Public Function GetMDParameterValue(ByVal ParentJct As JunctionCommon, ByVal ModelDataID As Integer) As Object
        Dim i As Integer
        Dim TempSavedString As String
        Dim TempData As Tuple(Of String, RawDataSet)
        Dim DisplayUnitsString As String

        Select Case ModelDataID
            Case jctweirlistItems.jctweirlistWeirHeight
                ' Units alone decide between the value and N/A, since the weir height has no
                ' constant/table switch.
                If UnitsExist(UpstreamWeirHeightUnits) Then
                    Return UpstreamWeirHeight & " " & GetCustomDisplayUnit(ElevationUnitsGroup, UpstreamWeirHeightUnits).Trim
                Else
                    Return "N/A"
                End If
            Case jctweirlistItems.jctweirlistUpstreamArea
                If UseUpstreamAreaData = 0 Then
                    If UnitsExist(UpstreamAreaUnits) Then
                        Return UpstreamArea & " " & GetCustomDisplayUnit(SectionalAreaUnitsGroup, UpstreamAreaUnits).Trim
                    Else
                        Return "Undefined"
                    End If
                Else
                    Return "N/A"
                End If
            Case jctweirlistItems.jctweirlistDownstreamArea
                If UseDownstreamAreaData = 0 Then
                    If UnitsExist(DownstreamAreaUnits) Then
                        Return DownstreamArea & " " & GetCustomDisplayUnit(SectionalAreaUnitsGroup, DownstreamAreaUnits).Trim
                    Else
                        Return "Undefined"
                    End If
                Else
                    Return "N/A"
                End If
            Case jctweirlistItems.jctweirlistSurfacePressure
                If UnitsExist(SurfacePressureUnits) Then
                    Return SurfacePressure & " " & GetCustomDisplayUnit(PressureUnitsGroup, SurfacePressureUnits).Trim
                Else
                    Return "Undefined"
                End If
            Case jctweirlistItems.jctweirlistUseUpstreamAreaData
                If UseUpstreamAreaData = 0 Then
                    Return "Constant Area"
                Else
                    Return "Non-Uniform Area"
                End If
            Case jctweirlistItems.jctweirlistUpstreamAreaData
                If UseUpstreamAreaData = 0 Then
                    Return "N/A"
                Else
                    If mvarUpstreamAreaData.NumDataPoints > 0 Then
                        With mvarUpstreamAreaData
                            .HeaderColumnNames.Clear()
                            .HeaderColumnNames.Add("Data" & vbCrLf & "Point")
                            .HeaderColumnNames.Add("Height")
                            .HeaderColumnNames.Add("Area")
                            .CurveType = curvefittypeEnums.curvefittypeXYInterpolation
                        End With
                        Return Tuple.Create("Exists - Table", mvarUpstreamAreaData)
                    Else
                        Return "Does Not Exist"
                    End If
                End If
            Case jctweirlistItems.jctweirlistUseDownstreamAreaData
                If UseDownstreamAreaData < 0 Then
                    'Infinite
                    Return "Infinite"
                Else
                    If UseDownstreamAreaData = 0 Then
                        Return "Constant Area"
                    Else
                        Return "Non-Uniform Area"
                    End If
                End If
            Case jctweirlistItems.jctweirlistDownstreamAreaData
                ' Infinite and constant modes both have no table to show.
                If UseDownstreamAreaData < 0 OrElse UseDownstreamAreaData = 0 Then
                    'Infinite || Constant Area
                    Return "N/A"
                Else
                    If mvarDownstreamAreaData.NumDataPoints > 0 Then
                        With mvarDownstreamAreaData
                            .HeaderColumnNames.Clear()
                            .HeaderColumnNames.Add("Data" & vbCrLf & "Point")
                            .HeaderColumnNames.Add("Height")
                            .HeaderColumnNames.Add("Area")
                            .CurveType = curvefittypeEnums.curvefittypeXYInterpolation
                        End With
                        Return Tuple.Create("Exists - Table", mvarDownstreamAreaData)
                    Else
                        Return "Does Not Exist"
                    End If
                End If
            Case jctweirlistItems.jctweirlistRefPressure
                If UseReferencePressure And UnitsExist(ReferenceLiquidUpHeightUnits) Then
                    Return ReferenceLiquidUpHeight & " " & GetCustomDisplayUnit(ElevationUnitsGroup, ReferenceLiquidUpHeightUnits).Trim
                Else
                    Return "N/A"
                End If
            Case jctweirlistItems.jctweirlistFirstTransientData
                If mvarTransientData(0).YDataVaries(1) Then
                    Return "Yes"
                Else
                    Return "No"
                End If
            Case jctweirlistItems.jctweirlistSecondTransientData
                If mvarTransientData(1).YDataVaries(1) Then
                    Return "Yes"
                Else
                    Return "No"
                End If
            Case jctweirlistItems.jctweirlistPctValues
                'This field is used to determine the value for absolute time data values (percentages)
                If PctDependentValues = 0 Then
                    Return "Yes"
                Else
                    Return "No"
                End If
            Case jctweirlistItems.jctweirlistTransientSpecialCondition
                ' Only when ShowTransientFeatures is true; -1 maps to N/A, and values outside -1
                ' to 2, or hidden transient features, return Nothing.
                If ShowTransientFeatures() Then
                    Select Case TransientSpecialCondition
                        Case 0
                            Return "None"
                        Case 1
                            Return "Ignore Transient"
                        Case 2
                            Return "Infinite Pipe"
                        Case -1
                            Return "N/A"
                    End Select
                End If
            Case jctweirlistItems.jctweirlistRepeatTransient
                If mvarRepeatTransient(0) Then
                    Return "Yes"
                Else
                    Return "No"
                End If
            Case jctweirlistItems.jctweirlistAbsoluteTime
                If AbsoluteTime = 0 Then
                    Return "Start Time"
                Else
                    Return "Event"
                End If
            Case jctweirlistItems.jctweirlistFirstEvent
                If mvarEventParameter(0) >= 0 Then
                    Return "Exists"
                Else
                    Return "Does Not Exist"
                End If
            Case jctweirlistItems.jctweirlistSecondEvent
                If mvarEventParameter(1) >= 0 Then
                    Return "Exists"
                Else
                    Return "Does Not Exist"
                End If
            Case jctweirlistItems.jctweirlistOptFlag
                If mvarOptimizeFlag = OptimizeFlagIsAutoSize Then
                    Return "Sized"
                ElseIf mvarOptimizeFlag = OptimizeFlagIsCostEst Then
                    Return "Cost in Sizing"
                ElseIf mvarOptimizeFlag = OptimizeFlagIsCostRept Then
                    Return "Cost Report Only"
                Else
                    Return "None"
                End If

        End Select
    End Function
    ''' <summary>
    ''' Section tag for the weir's custom data.
    ''' </summary>
    Public Function GetCustomHeader() As String
        Return "[Weir List]"
    End Function
    ''' <summary>
    ''' 1-based; an index outside 1 to mvarNumMDParameters returns 0. The setter ignores
    ''' assignments, so the list changes only through SetJctTypeMDParam, SetMDDefaults,
    ''' TransferMDSettings and the clear and reset methods.
    ''' </summary>
    Public Property MDParam(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumMDParameters Then MDParam = mvarMDParameters(Index)

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property
    Public Property NumMDParams() As Integer
        Get
            NumMDParams = mvarNumMDParameters
        End Get
        Set(ByVal Value As Integer)
            'This property is "SET" for backwards compatibility only
        End Set
    End Property
    ''' <summary>
    ''' Reads weir fields from DataString starting at IPos, in exactly the order BuildJctTypeData
    ''' writes them. Each Get call advances IPos past one field, so adding or moving a field means
    ''' changing this method, BuildJctTypeData and BuildJctTypeScenarioData together. With
    ''' CustomJctDataOnly the read stops after the reference height units, skipping events,
    ''' transient sets and flags, sizing data, constraints and the cost description.
    ''' </summary>
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0)    'code the early versions for future versions and automatic version
        Dim ConstraintNum As Integer
        Dim NumConstraints As Integer
        Dim StringData As String
        Dim i As Integer
        Dim IVal As Integer

        If EXE_Mode Then On Error Resume Next
        GetIntegerData(DataString, IPos, SepType, IVal, ErrFlag)
        ' The integer is stored into the enum field without a range check.
        WeirType = IVal
        GetIntegerData(DataString, IPos, SepType, IVal, ErrFlag)
        WeirEquation = IVal
        GetSingleData(DataString, IPos, SepType, SurfacePressure, ErrFlag)
        GetStringData(DataString, IPos, SepType, SurfacePressureUnits, ErrFlag)
        GetSingleData(DataString, IPos, SepType, NotchElevation, ErrFlag)
        GetStringData(DataString, IPos, SepType, NotchElevationUnits, ErrFlag)
        GetSingleData(DataString, IPos, SepType, NotchWidth, ErrFlag)
        GetStringData(DataString, IPos, SepType, NotchWidthUnits, ErrFlag)
        GetSingleData(DataString, IPos, SepType, ChannelWidth, ErrFlag)
        GetStringData(DataString, IPos, SepType, ChannelWidthUnits, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, NumContractions, ErrFlag)
        GetSingleData(DataString, IPos, SepType, DischargeCoeff, ErrFlag)
        GetStringData(DataString, IPos, SepType, DischargeCoeffUnits, ErrFlag)
        GetSingleData(DataString, IPos, SepType, VNotchAngle, ErrFlag)
        GetSingleData(DataString, IPos, SepType, UpstreamBottomElevation, ErrFlag)
        GetStringData(DataString, IPos, SepType, UpstreamBottomElevationUnits, ErrFlag)
        GetSingleData(DataString, IPos, SepType, UpstreamWeirHeight, ErrFlag)
        GetStringData(DataString, IPos, SepType, UpstreamWeirHeightUnits, ErrFlag)
        GetSingleData(DataString, IPos, SepType, UpstreamArea, ErrFlag)
        GetStringData(DataString, IPos, SepType, UpstreamAreaUnits, ErrFlag)
        GetSingleData(DataString, IPos, SepType, DownstreamBottomElevation, ErrFlag)
        GetStringData(DataString, IPos, SepType, DownstreamBottomElevationUnits, ErrFlag)
        GetSingleData(DataString, IPos, SepType, DownstreamWeirHeight, ErrFlag)
        GetStringData(DataString, IPos, SepType, DownstreamWeirHeightUnits, ErrFlag)
        GetSingleData(DataString, IPos, SepType, DownstreamArea, ErrFlag)
        GetStringData(DataString, IPos, SepType, DownstreamAreaUnits, ErrFlag)
        ' Each area table is reset before its data is parsed from the string.
        GetIntegerData(DataString, IPos, SepType, UseUpstreamAreaData, ErrFlag)
        ClearAllUpstreamAreaData()
        mvarUpstreamAreaData.ParseDataSetData(DataString, IPos, True)
        GetIntegerData(DataString, IPos, SepType, UseDownstreamAreaData, ErrFlag)
        ClearAllDownstreamAreaData()
        mvarDownstreamAreaData.ParseDataSetData(DataString, IPos, True)
        GetIntegerData(DataString, IPos, SepType, UseReferencePressure, ErrFlag)
        GetSingleData(DataString, IPos, SepType, ReferenceLiquidUpHeight, ErrFlag)
        GetStringData(DataString, IPos, SepType, ReferenceLiquidUpHeightUnits, ErrFlag)
        If CustomJctDataOnly = False Then
            ' For each event slot the order is parameter, operator, value, units, first location,
            ' first object, second location and second object; slot 0 is read completely before
            ' slot 1.
            For i = 0 To 1
                GetIntegerData(DataString, IPos, SepType, mvarEventParameter(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventOperator(i), ErrFlag)
                GetSingleData(DataString, IPos, SepType, mvarEventValue(i), ErrFlag)
                GetStringData(DataString, IPos, SepType, mvarEventValueUnits(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventFirstLocation(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventFirstObject(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventSecondLocation(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventSecondObject(i), ErrFlag)
            Next i
            ClearAllTransientData(0)
            mvarTransientData(0).ParseDataSetData(DataString, IPos, True)
            ClearAllTransientData(1)
            mvarTransientData(1).ParseDataSetData(DataString, IPos, True)
        End If
        If CustomJctDataOnly = False Then
            GetIntegerData(DataString, IPos, SepType, PctDependentValues, ErrFlag)
            ' Goes through the property, so the parent junction also receives the value.
            GetIntegerData(DataString, IPos, SepType, TransientSpecialCondition, ErrFlag)
            ' Repeat flags are read straight into the integer array, so a stored -1 stays -1.
            GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(0), ErrFlag)
            GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(1), ErrFlag)
            GetIntegerData(DataString, IPos, SepType, AbsoluteTime, ErrFlag)
        End If

        If CustomJctDataOnly = False Then
            GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag)
            ' Reads the count, then that many names. The names are appended to whatever list is
            ' already held, since ClearConstraints is not called here, and AddConstraint drops
            ' empty names.
            GetIntegerData(DataString, IPos, SepType, NumConstraints, ErrFlag)
            For ConstraintNum = 1 To NumConstraints
                GetStringData(DataString, IPos, SepType, StringData, ErrFlag)
                ' AddFluidComma pairs with the RemoveFluidComma call BuildJctTypeData applies to
                ' each name and to the cost description.
                StringData = AddFluidComma(StringData, True)
                Call AddConstraint(StringData)
            Next ConstraintNum
            GetStringData(DataString, IPos, SepType, StringData, ErrFlag)
            JctCostDBDesc = AddFluidComma(StringData, True)
        End If

        'Backward compatibility for the special condition
        If ParentJctIndex > 0 Then
            ' A stored special condition of -1 becomes 0 (none).
            If JctObj(ParentJctIndex).SpecialCondition = -1 Then
                JctObj(ParentJctIndex).SpecialCondition = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets the weir to an empty definition. It returns the type name and maximum pipe count
    ''' through the ByRef arguments and sizes the per-pipe arrays. It marks every units string
    ''' "None" and creates fresh area tables and transient sets. It marks both events undefined with
    ''' -1, clears the constraints and sets the capability flags. SpcCond always comes back as 0.
    ''' </summary>
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        Dim ii As Integer

        If EXE_Mode Then On Error Resume Next
        JctName = JctTypeName
        ' MaxNumPipes receives the current maximum and is written back unchanged. With the
        ' constructor's 2, the pipe arrays span 0 to 2, so indexes 1 and 2 are valid.
        MaxNumPipes = mvarMaxNumPipes
        SpcCond = 0
        mvarMaxNumPipes = MaxNumPipes
        ReDim mvarPipeElevFt(mvarMaxNumPipes)
        ReDim mvarPipeDepthFt(mvarMaxNumPipes)
        ReDim mvarPipeHydroPressurePsid(mvarMaxNumPipes)
        ChannelWidthUnits = "None"
        DischargeCoeffUnits = "None"
        NotchElevationUnits = "None"
        NotchWidthUnits = "None"
        SurfacePressureUnits = "None"
        UpstreamBottomElevationUnits = "None"
        UpstreamWeirHeightUnits = "None"
        UpstreamAreaUnits = "None"
        UseUpstreamAreaData = 0
        ' Area tables keep height in feet on X regardless of the preferred units.
        mvarUpstreamAreaData = New RawDataSet
        With mvarUpstreamAreaData
            .ResetNumYGroups(1)
            .XUnits = "feet"
            .YUnits(1) = "None"
        End With
        DownstreamBottomElevationUnits = "None"
        DownstreamWeirHeightUnits = "None"
        DownstreamAreaUnits = "None"
        UseDownstreamAreaData = 0
        IsReferencePressure = False
        mvarDownstreamAreaData = New RawDataSet
        With mvarDownstreamAreaData
            .ResetNumYGroups(1)
            .XUnits = "feet"
            .YUnits(1) = "None"
        End With
        UseReferencePressure = 0
        ReferenceLiquidUpHeightUnits = "None"
        ' Both transient slots get the preferred time units on X.
        For ii = 0 To 1
            mvarTransientData(ii) = New RawDataSet
            With mvarTransientData(ii)
                .ResetNumYGroups(1)
                .XUnits = ParameterData.PreferredUnits(TimeUnitsGroup)
                .YUnits(1) = "None"
            End With
            mvarEventParameter(ii) = -1
            mvarEventOperator(ii) = -1
            mvarEventValueUnits(ii) = "None"
            mvarEventFirstLocation(ii) = -1
            mvarEventFirstObject(ii) = -1
            mvarEventSecondLocation(ii) = -1
            mvarEventSecondObject(ii) = -1
        Next ii
        PctDependentValues = 0
        ' Goes through the property, so the parent junction is also set to 0 when ParentJctIndex
        ' is above 0.
        TransientSpecialCondition = 0
        mvarRepeatTransient(0) = 0
        mvarRepeatTransient(1) = 0
        AbsoluteTime = 0
        mvarOptimizeFlag = 0
        Call ClearConstraints()
        JctCostDBDesc = "NA"
        JctHasPipeValues = False
        JctHasRestrictedArea = False
        JctHasConstraints = False
        JctHasEvents = False
        JctHasCostData = False
        'Default to valid Jtype parameter values
        JctSupportsSpecialCondition = True
        JctSupportsTransientData = True
        JctSupportsTransientDataInOutfile = True
        JctSupportsReferencePressure = True
        JctDirectionalType = False
        NumTransientOutput = 3
        NumTransientDataTypes = 0
    End Sub
    ''' <summary>
    ''' Serialises the weir as comma-led fields, so the result starts with a comma; numbers pass
    ''' through CDecimalWrite and units are trimmed. Slots 1 and 2 are the weir type and equation,
    ''' slots 3 to 10 the surface pressure, notch elevation, notch width and channel width with
    ''' their units, and slot 11 the contractions. Slots 12 and 13 hold the discharge coefficient
    ''' and its units and slot 14 the V-notch angle. Slots 15 to 26 hold the upstream and downstream
    ''' bottom, height and area pairs, and slot 27 the upstream area mode.
    ''' </summary>
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        Dim CommaString As String
        Dim ii As Integer
        Dim RetStrSB As New System.Text.StringBuilder
        Dim ConstraintIndex As Integer

        If EXE_Mode Then On Error Resume Next
        Const CommaCode As String = ","
        RetStrSB.Append("")
        RetStrSB.Append(CommaCode & CDecimalWrite(CInt(WeirType)))
        RetStrSB.Append(CommaCode & CDecimalWrite(CInt(WeirEquation)))
        RetStrSB.Append(CommaCode & CDecimalWrite(SurfacePressure) & CommaCode & SurfacePressureUnits.Trim)
        RetStrSB.Append(CommaCode & CDecimalWrite(NotchElevation) & CommaCode & NotchElevationUnits.Trim)
        RetStrSB.Append(CommaCode & CDecimalWrite(NotchWidth) & CommaCode & NotchWidthUnits.Trim)
        RetStrSB.Append(CommaCode & CDecimalWrite(ChannelWidth) & CommaCode & ChannelWidthUnits.Trim)
        RetStrSB.Append(CommaCode & CDecimalWrite(NumContractions))
        RetStrSB.Append(CommaCode & CDecimalWrite(DischargeCoeff) & CommaCode & DischargeCoeffUnits.Trim)
        RetStrSB.Append(CommaCode & CDecimalWrite(VNotchAngle))
        RetStrSB.Append(CommaCode & CDecimalWrite(UpstreamBottomElevation) & CommaCode & UpstreamBottomElevationUnits.Trim)
        RetStrSB.Append(CommaCode & CDecimalWrite(UpstreamWeirHeight) & CommaCode & UpstreamWeirHeightUnits.Trim)
        RetStrSB.Append(CommaCode & CDecimalWrite(UpstreamArea) & CommaCode & UpstreamAreaUnits.Trim)
        RetStrSB.Append(CommaCode & CDecimalWrite(DownstreamBottomElevation) & CommaCode & DownstreamBottomElevationUnits.Trim)
        RetStrSB.Append(CommaCode & CDecimalWrite(DownstreamWeirHeight) & CommaCode & DownstreamWeirHeightUnits.Trim)
        RetStrSB.Append(CommaCode & CDecimalWrite(DownstreamArea) & CommaCode & DownstreamAreaUnits.Trim)
        ' The upstream table follows slot 27. Slot 29 is the downstream mode, then comes the
        ' downstream table, then slots 31 to 33 hold the reference flag, height and units;
        ' BuildJctTypeScenarioData counts the same slots.
        RetStrSB.Append(CommaCode & CDecimalWrite(UseUpstreamAreaData))
        RetStrSB.Append(CommaCode & mvarUpstreamAreaData.BuildDataSetData(True))
        RetStrSB.Append(CommaCode & CDecimalWrite(UseDownstreamAreaData))
        RetStrSB.Append(CommaCode & mvarDownstreamAreaData.BuildDataSetData(True))
        RetStrSB.Append(CommaCode & CDecimalWrite(UseReferencePressure))
        RetStrSB.Append(CommaCode & CDecimalWrite(ReferenceLiquidUpHeight) & CommaCode & ReferenceLiquidUpHeightUnits.Trim)
        If CustomJctDataOnly = False Then
            ' Slots 34 to 49 hold eight fields per event, in the order ParseJctTypeData reads
            ' them; the two transient tables follow.
            For ii = 0 To 1
                RetStrSB.Append(CommaCode & CDecimalWrite(mvarEventParameter(ii)))
                RetStrSB.Append(CommaCode & CDecimalWrite(mvarEventOperator(ii)))
                RetStrSB.Append(CommaCode & CDecimalWrite(mvarEventValue(ii)))
                RetStrSB.Append(CommaCode & mvarEventValueUnits(ii).Trim)
                RetStrSB.Append(CommaCode & CDecimalWrite(mvarEventFirstLocation(ii)))
                RetStrSB.Append(CommaCode & CDecimalWrite(mvarEventFirstObject(ii)))
                RetStrSB.Append(CommaCode & CDecimalWrite(mvarEventSecondLocation(ii)))
                RetStrSB.Append(CommaCode & CDecimalWrite(mvarEventSecondObject(ii)))
            Next ii
            RetStrSB.Append(CommaCode & mvarTransientData(0).BuildDataSetData(True))
            RetStrSB.Append(CommaCode & mvarTransientData(1).BuildDataSetData(True))
        End If
        If CustomJctDataOnly = False Then
            ' Slots 52 to 56 hold the percent flag, the transient special condition, both repeat
            ' flags and the initiation mode.
            RetStrSB.Append(CommaCode & CDecimalWrite(PctDependentValues))
            RetStrSB.Append(CommaCode & CDecimalWrite(TransientSpecialCondition))
            RetStrSB.Append(CommaCode & CDecimalWrite(mvarRepeatTransient(0)))
            RetStrSB.Append(CommaCode & CDecimalWrite(mvarRepeatTransient(1)))
            RetStrSB.Append(CommaCode & CDecimalWrite(AbsoluteTime))
        End If
        If CustomJctDataOnly = False Then
            ' Slot 57 is the sizing flag and slot 58 the constraint count; one field per
            ' constraint name follows, then the cost description. Names and description pass
            ' through RemoveFluidComma, which is paired with AddFluidComma on reading.
            RetStrSB.Append(CommaCode & CDecimalWrite(ToSTR(mvarOptimizeFlag)))
            RetStrSB.Append(CommaCode & CDecimalWrite(ToSTR(mvarNumConstraints)))
            For ConstraintIndex = 1 To mvarNumConstraints
                RetStrSB.Append(CommaCode & RemoveFluidComma(mvarConstraintName(ConstraintIndex), , True))
            Next ConstraintIndex
            RetStrSB.Append(CommaCode & RemoveFluidComma(JctCostDBDesc, , True))
        End If

        BuildJctTypeData = RetStrSB.ToString()

    End Function
    ''' <summary>
    ''' Builds hover-text lines for the weir in a 0..35 array whose lines start at index 1.
    ''' NumJctTypePopUpLines holds the count, so callers read entries 1 to that count. TypeFlag 2
    ''' asks for the full listing, with placeholder lines for unset items, while other values list
    ''' only what is defined. The most lines any path adds is 18.
    ''' </summary>
    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As JunctionCommon) As Object
        Dim ArraySize As Integer
        Dim Unspecified As String
        Dim PopUpText() As String

        If EXE_Mode Then On Error Resume Next
        Unspecified = "Unspecified"

        'Initialize the popup string as dimension N + 1 since this junction type only has a maximum of
        '   N to display, but the array index starts at 1, not 0.
        ArraySize = 35
        NumJctTypePopUpLines = 0
        ReDim PopUpText(ArraySize)
        ' The None condition is listed only in the full listing, while Ignore is always listed.
        Select Case Parent.SpecialCondition
            Case JctSpcNone
                If TypeFlag = 2 Then
                    NumJctTypePopUpLines = NumJctTypePopUpLines + 1
                    PopUpText(NumJctTypePopUpLines) = "Special Condition: None"
                End If
            Case JctSpcIgnore
                NumJctTypePopUpLines = NumJctTypePopUpLines + 1
                PopUpText(NumJctTypePopUpLines) = "Special Condition: Ignore"
        End Select

        ' These two fixed lines are added only in the full listing.
        If TypeFlag = 2 Then
            'Print pipe displaying
            NumJctTypePopUpLines = NumJctTypePopUpLines + 1
            PopUpText(NumJctTypePopUpLines) = "K Factor Data"
        End If
        If TypeFlag = 2 Then
            'Print pipe displaying
            NumJctTypePopUpLines = NumJctTypePopUpLines + 1
            PopUpText(NumJctTypePopUpLines) = "Pipe Elevation Deltas"
        End If

        NumJctTypePopUpLines = NumJctTypePopUpLines + 1
        PopUpText(NumJctTypePopUpLines) = "Weir Type = " & GetWeirTypeText(WeirType)
        NumJctTypePopUpLines = NumJctTypePopUpLines + 1
        ' This line carries the equation text from GetWeirEquationText.
        PopUpText(NumJctTypePopUpLines) = "Weir Type = " & GetWeirEquationText(WeirEquation)
        If UnitsExist(SurfacePressureUnits) Then
            NumJctTypePopUpLines = NumJctTypePopUpLines + 1
            PopUpText(NumJctTypePopUpLines) = "Surface Pressure= " & SurfacePressure & " " & GetCustomDisplayUnit(PressureUnitsGroup, SurfacePressureUnits)
        ElseIf TypeFlag = 2 Then
            NumJctTypePopUpLines = NumJctTypePopUpLines + 1
            PopUpText(NumJctTypePopUpLines) = "Surface Pressure = None"
        End If


        If UnitsExist(UpstreamWeirHeightUnits) Then
            NumJctTypePopUpLines = NumJctTypePopUpLines + 1
            PopUpText(NumJctTypePopUpLines) = "Weir Height= " & UpstreamWeirHeight & " " & GetCustomDisplayUnit(ElevationUnitsGroup, UpstreamWeirHeightUnits)
        ElseIf TypeFlag = 2 Then
            NumJctTypePopUpLines = NumJctTypePopUpLines + 1
            PopUpText(NumJctTypePopUpLines) = "Weir Height = None"
        End If

        ' Table mode takes precedence over units. Otherwise a constant area with units is shown,
        ' or else a None placeholder in the full listing.
        If UseUpstreamAreaData > 0 Then
            NumJctTypePopUpLines = NumJctTypePopUpLines + 1
            PopUpText(NumJctTypePopUpLines) = "Non-Uniform Upstream Area"
            If mvarUpstreamAreaData.NumDataPoints > 0 Then
                NumJctTypePopUpLines = NumJctTypePopUpLines + 1
                PopUpText(NumJctTypePopUpLines) = "Upstream Area Data Exists"
            Else
                NumJctTypePopUpLines = NumJctTypePopUpLines + 1
                PopUpText(NumJctTypePopUpLines) = "Upstream Area Data Does Not Exist"
            End If
        ElseIf UnitsExist(UpstreamAreaUnits) Then
            NumJctTypePopUpLines = NumJctTypePopUpLines + 1
            PopUpText(NumJctTypePopUpLines) = "Upstream Area= " & UpstreamArea & " " & GetCustomDisplayUnit(SectionalAreaUnitsGroup, UpstreamAreaUnits)
        ElseIf TypeFlag = 2 Then
            NumJctTypePopUpLines = NumJctTypePopUpLines + 1
            PopUpText(NumJctTypePopUpLines) = "Upstream Area = None"
        End If


        ' The downstream side adds the infinite case between the table and constant checks.
        If UseDownstreamAreaData > 0 Then
            NumJctTypePopUpLines = NumJctTypePopUpLines + 1
            PopUpText(NumJctTypePopUpLines) = "Non-Uniform Downstream Area"
            If mvarDownstreamAreaData.NumDataPoints > 0 Then
                NumJctTypePopUpLines = NumJctTypePopUpLines + 1
                PopUpText(NumJctTypePopUpLines) = "Downstream Area Data Exists"
            Else
                NumJctTypePopUpLines = NumJctTypePopUpLines + 1
                PopUpText(NumJctTypePopUpLines) = "Downstream Area Data Does Not Exist"
            End If
        ElseIf UseDownstreamAreaData = -1 Then
            NumJctTypePopUpLines = NumJctTypePopUpLines + 1
            PopUpText(NumJctTypePopUpLines) = "Infinite Downstream Area"
        ElseIf UnitsExist(DownstreamAreaUnits) Then
            NumJctTypePopUpLines = NumJctTypePopUpLines + 1
            PopUpText(NumJctTypePopUpLines) = "Downstream Area= " & DownstreamArea & " " & GetCustomDisplayUnit(SectionalAreaUnitsGroup, DownstreamAreaUnits)
        ElseIf TypeFlag = 2 Then
            NumJctTypePopUpLines = NumJctTypePopUpLines + 1
            PopUpText(NumJctTypePopUpLines) = "Downstream Area = None"
        End If

        'Transient data is located here
        Dim EventDesc1 As String, EventDesc2 As String
        ' Both event descriptions are built up front from the event arrays, whether or not they
        ' are shown.
        GenerateTransientEventStrings(mvarEventParameter, mvarEventOperator, mvarEventValue, mvarEventValueUnits, mvarEventFirstLocation, mvarEventFirstObject, mvarEventSecondLocation, mvarEventSecondObject, EventDesc1, EventDesc2)
        ' The event block appears in the full listing, or when an event mode is active and at
        ' least one event is defined, and the counter moves only when a line will be written. For
        ' example, TypeFlag 1, AbsoluteTime 1, a defined first event and an undefined second give
        ' one First Event line; the second event is not checked because the mode is below 2.
        If TypeFlag = 2 OrElse (AbsoluteTime >= 1 AndAlso (mvarEventParameter(0) >= 0 OrElse mvarEventParameter(1) >= 0)) Then
            If mvarEventParameter(0) >= 0 OrElse TypeFlag = 2 Then NumJctTypePopUpLines = NumJctTypePopUpLines + 1
            If mvarEventParameter(0) < 0 Then
                If TypeFlag = 2 Then PopUpText(NumJctTypePopUpLines) = "First Event = Unspecified"
            Else
                PopUpText(NumJctTypePopUpLines) = "First Event = " & EventDesc1
            End If
            If AbsoluteTime >= 2 OrElse TypeFlag = 2 Then
                If mvarEventParameter(1) >= 0 OrElse TypeFlag = 2 Then NumJctTypePopUpLines = NumJctTypePopUpLines + 1
                If mvarEventParameter(1) < 0 Then
                    If TypeFlag = 2 Then PopUpText(NumJctTypePopUpLines) = "Second Event = Unspecified"
                Else
                    PopUpText(NumJctTypePopUpLines) = "Second Event = " & EventDesc2
                End If
            End If
        End If

        ' The transient block appears when either set varies or the full listing is asked for. The
        ' second set line needs a dual-event mode or the full listing.
        If mvarTransientData(0).YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) Or TypeFlag = 2 Then
            NumJctTypePopUpLines = NumJctTypePopUpLines + 1
            Select Case AbsoluteTime
                Case 0
                    PopUpText(NumJctTypePopUpLines) = "Transient Initiation: Start Time"
                Case 1
                    PopUpText(NumJctTypePopUpLines) = "Transient Initiation: Single Event"
                Case 2
                    PopUpText(NumJctTypePopUpLines) = "Transient Initiation: Cyclic Dual Events"
                Case 3
                    PopUpText(NumJctTypePopUpLines) = "Transient Initiation: Sequential Dual Events"
            End Select
            NumJctTypePopUpLines = NumJctTypePopUpLines + 1
            PopUpText(NumJctTypePopUpLines) = "First Transient Data"
            If mvarTransientData(0).YDataVaries(1) Then
                PopUpText(NumJctTypePopUpLines) = PopUpText(NumJctTypePopUpLines) & " = Exists"
            Else
                PopUpText(NumJctTypePopUpLines) = PopUpText(NumJctTypePopUpLines) & " = Unspecified"
            End If
            If AbsoluteTime >= 2 OrElse TypeFlag = 2 Then
                NumJctTypePopUpLines = NumJctTypePopUpLines + 1
                PopUpText(NumJctTypePopUpLines) = "Second Transient Data"
                If mvarTransientData(1).YDataVaries(1) Then
                    PopUpText(NumJctTypePopUpLines) = PopUpText(NumJctTypePopUpLines) & " = Exists"
                Else
                    PopUpText(NumJctTypePopUpLines) = PopUpText(NumJctTypePopUpLines) & " = Unspecified"
                End If
            End If

            If TypeFlag = 2 Then
                NumJctTypePopUpLines = NumJctTypePopUpLines + 1
                PopUpText(NumJctTypePopUpLines) = "Repeat Transient= "
                If mvarRepeatTransient(0) Or mvarRepeatTransient(1) Then
                    PopUpText(NumJctTypePopUpLines) = PopUpText(NumJctTypePopUpLines) & "Yes"
                Else
                    PopUpText(NumJctTypePopUpLines) = PopUpText(NumJctTypePopUpLines) & "No"
                End If
            End If

            ' Code 0 appears only in the full listing, while codes 1 and 2 always add a line
            ' inside this block.
            Select Case TransientSpecialCondition
                Case 0
                    If TypeFlag = 2 Then
                        NumJctTypePopUpLines = NumJctTypePopUpLines + 1
                        PopUpText(NumJctTypePopUpLines) = "Transient Special Condition: None"
                    End If
                Case 1
                    NumJctTypePopUpLines = NumJctTypePopUpLines + 1
                    PopUpText(NumJctTypePopUpLines) = "Transient Special Condition: Ignore Data"
                Case 2
                    NumJctTypePopUpLines = NumJctTypePopUpLines + 1
                    PopUpText(NumJctTypePopUpLines) = "Transient Special Condition: No Reflections"
            End Select
        End If

        FillJctTypePopUp = PopUpText

    End Function
    ''' <summary>
    ''' Checks that the first transient set matches the steady surface pressure at the transient
    ''' start and that a repeating set ends on its first value. It returns True at once when
    ''' transient features are hidden or the analysis is steady. Each problem adds a sentence to
    ''' Issues; any issue makes the result False and turns ErrorMessage into a bulleted list, framed
    ''' by a heading and a closing question unless ReturnIssuesOnly is set.
    ''' </summary>
    Public Function SteadyTransientConsistent(ByRef ParentObj As JunctionCommon, ByRef ErrorMessage As String, Optional ReturnIssuesOnly As Boolean = False) As Boolean
        Dim Issues As List(Of String)
        Dim TransientDataValid As Boolean
        Dim TransientDataUseRelativeToSteadyState As Boolean
        Dim SteadySurfacePressureType As String
        Dim SteadySurfacePressureVal As Single
        Dim SteadySurfacePressureUnits As String
        Dim TransSurfacePressureUnits As String
        Dim EventVariesOrRepeats As Boolean
        Dim TransientStartTime As Single
        Dim TimeUnits As String
        Dim ExtrapolationNote As String

        If Not ShowTransientFeatures() OrElse FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Return True

        ErrorMessage = ""

        Issues = New List(Of String)

        'Determine if the transient needs to be checked
        TransientDataValid = Me.TransientData(0).NumDataPoints > 0
        ' Both conditions are required: special condition 0 and a first set with at least one
        ' point.
        If TransientSpecialCondition = 0 AndAlso TransientDataValid Then
            TransientDataUseRelativeToSteadyState = PctDependentValues = 1
            SteadySurfacePressureVal = SurfacePressure
            SteadySurfacePressureUnits = SurfacePressureUnits
            SteadySurfacePressureType = "surface pressure"
            TransSurfacePressureUnits = Me.TransientData(0).YUnits(1)
            ' Only the dual-event modes check the second set's repeat.
            EventVariesOrRepeats = AbsoluteTime = 2 Or AbsoluteTime = 3
            TimeUnits = ParameterData.PreferredUnits(TimeUnitsGroup)
            ' Start-time mode checks the value at the simulation start time, converted to the
            ' preferred time units; event modes check at time 0.
            If AbsoluteTime = 0 Then TransientStartTime = TransientControl.StartTimeSeconds * Convert_From_seconds(TimeUnits) Else TransientStartTime = 0

            'Find the initial transient values for both transients
            Dim TransientSurfacePressInitialStart As Single = Me.TransientData(0).XValue(1)
            ' When the first data point is not near the start time, the initial value comes from
            ' extrapolation, and the messages built from it carry this note.
            If Not NearRealNumbers(TransientSurfacePressInitialStart, TransientStartTime, 0.999) Then
                ExtrapolationNote = " Note: Initial value was determined by extrapolation to " & TransientStartTime.ToString() & " " & TimeUnits
                If AbsoluteTime = 0 Then ExtrapolationNote &= " (Simulation Start Time)." Else ExtrapolationNote &= "."
            End If
            Dim TransientSurfacePressInitialEnd As Single = Me.TransientData(0).YValue(1, 1)
            ' The starting value is interpolated at TransientStartTime rather than read from the
            ' first point, so a set that begins later still yields a value.
            Dim TransientSurfacePressureEnd As Single = Me.TransientData(0).GetInterpolatedValue(TransientStartTime, 1, True, False, 0)
            Dim TransientSurfacePressureFinal As Single = Me.TransientData(0).YValue(Me.TransientData(0).NumDataPoints, 1)
            Dim TransientSurfacePress2InitialEnd As Single = Me.TransientData(1).YValue(1, 1)
            Dim TransientSurfacePress2End As Single = Me.TransientData(1).GetInterpolatedValue(TransientStartTime, 1, True, False, 0)
            Dim TransientSurfacePress2Final As Single = Me.TransientData(1).YValue(Me.TransientData(1).NumDataPoints, 1)

            If TransientDataUseRelativeToSteadyState Then
                ' Relative mode compares exactly: 99.9% at the start time adds an issue, and only
                ' 100 passes.
                If TransientSurfacePressureEnd <> 100 Then
                    Issues.Add("The transient is specified as Relative to Steady-State, so the initial transient " & SteadySurfacePressureType & " (" & FormatStandard(TransientSurfacePressureEnd, True) & "%) must equal 100%." & ExtrapolationNote)
                End If
            Else
                ' Absolute mode compares against the steady value through NearRealNumbers, passing
                ' 0.999 as its tolerance argument.
                If Not NearRealNumbers(TransientSurfacePressureEnd, SteadySurfacePressureVal, 0.999) Then
                    Issues.Add("The initial transient " & SteadySurfacePressureType & " (" & FormatStandard(TransientSurfacePressureEnd, True) & " " & TransSurfacePressureUnits & ") must equal the steady " & SteadySurfacePressureType & " (" & FormatStandard(SteadySurfacePressureVal, True) & " " & SteadySurfacePressureUnits & ")." & ExtrapolationNote)
                End If
            End If
            ' Units are compared only for absolute values; a percent set has no pressure units to
            ' match.
            If TransientDataUseRelativeToSteadyState = False AndAlso SteadySurfacePressureUnits <> TransSurfacePressureUnits Then
                Issues.Add("The transient " & SteadySurfacePressureType & " units (" & TransSurfacePressureUnits & ") are not the same as the steady " & SteadySurfacePressureType & " units (" & SteadySurfacePressureUnits & ").")
            End If
            ' A repeating first set must end on its first value, checked with the same tolerance.
            If RepeatTransient(0) Then
                If Not NearRealNumbers(TransientSurfacePressInitialEnd, TransientSurfacePressureFinal, 0.999) Then
                    Issues.Add("The first transient is set to repeat. The first " & SteadySurfacePressureType & " value (" & FormatStandard(TransientSurfacePressInitialEnd, True) & " " & TransSurfacePressureUnits & ") must equal the final " & SteadySurfacePressureType & " value (" & FormatStandard(TransientSurfacePressureFinal, True) & " " & TransSurfacePressureUnits & ").")
                End If
            End If
            If EventVariesOrRepeats AndAlso RepeatTransient(1) Then
                If Not NearRealNumbers(TransientSurfacePress2InitialEnd, TransientSurfacePress2Final, 0.999) Then
                    Issues.Add("The second transient is set to repeat. The first " & SteadySurfacePressureType & " value (" & FormatStandard(TransientSurfacePress2InitialEnd, True) & " " & TransSurfacePressureUnits & ") must equal the final " & SteadySurfacePressureType & " value (" & FormatStandard(TransientSurfacePress2Final, True) & " " & TransSurfacePressureUnits & ").")
                End If
            End If
        End If

        If Issues.Count = 0 Then
            'No problem - return true 
            Return True
        Else
            ' In full mode a heading opens the message, and each issue follows as a Chr(149)
            ' bullet with a blank line after it.
            If ReturnIssuesOnly = False Then ErrorMessage = "Transient input has one or more inconsistencies:" & vbCrLf
            ErrorMessage &= vbCrLf
            For Each Issue As String In Issues
                ErrorMessage &= Chr(149) & " " & Issue & vbCrLf & vbCrLf
            Next
            If ReturnIssuesOnly = False Then ErrorMessage &= vbCrLf & "The transient cannot run until these problems are addressed." & vbCrLf & "Would you like to return to the property window?"
            Return False
        End If
    End Function
    ''' <summary>
    ''' Adds the weir's selectable model-data items and their captions to the caller's dictionary.
    ''' Dictionary.Add throws on a key that is already present, so the dictionary passed in must not
    ''' hold these ids. The sizing and cost items are added only when IsAutomatedSizingUsedAny is
    ''' true.
    ''' </summary>
    Friend Sub GetJctTypeMDParamDictionary(ByRef LocalDictionary As Dictionary(Of Integer, String))
        If EXE_Mode Then On Error Resume Next
        With LocalDictionary
            .Add(jctweirlistItems.jctweirlistSpecialCondition, "Special Condition")
            .Add(jctweirlistItems.jctweirlistWeirHeight, "Weir Height")
            .Add(jctweirlistItems.jctweirlistUpstreamArea, "Upstream Area")
            .Add(jctweirlistItems.jctweirlistDownstreamArea, "Downstream Area")
            .Add(jctweirlistItems.jctweirlistSurfacePressure, "Surface Pressure")
            .Add(jctweirlistItems.jctweirlistUseUpstreamAreaData, "Upstream Area Type")
            .Add(jctweirlistItems.jctweirlistUpstreamAreaData, "Upstream Area Data")
            .Add(jctweirlistItems.jctweirlistUseDownstreamAreaData, "Downstream Area Type")
            .Add(jctweirlistItems.jctweirlistDownstreamAreaData, "Downstream Area Data")
            .Add(jctweirlistItems.jctweirlistRefPressure, "Reference Liquid Ht.")
            .Add(jctweirlistItems.jctweirlistFirstTransientData, "First Transient Data Exists")
            .Add(jctweirlistItems.jctweirlistSecondTransientData, "Second Transient Data Exists")
            .Add(jctweirlistItems.jctweirlistPctValues, "Absolute Transient Data")
            .Add(jctweirlistItems.jctweirlistTransientSpecialCondition, "Transient Special Condition")
            .Add(jctweirlistItems.jctweirlistRepeatTransient, "Repeat Transient")
            .Add(jctweirlistItems.jctweirlistAbsoluteTime, "Transient Start")
            .Add(jctweirlistItems.jctweirlistFirstEvent, "First Event")
            .Add(jctweirlistItems.jctweirlistSecondEvent, "Second Event")
            If IsAutomatedSizingUsedAny() Then
                .Add(jctweirlistItems.jctweirlistOptFlag, "Sizing Level")
                .Add(jctweirlistItems.jctweirlistCostDBDesc, "Cost Library")
            End If
        End With
    End Sub
    ''' <summary>
    ''' An item counts as selected when MDParamIndex finds it in the list.
    ''' </summary>
    Friend Function JctTypeMDParamIsSelected(ByVal iMDParam As Integer) As Boolean
        Return MDParamIndex(iMDParam) > 0
    End Function
    ''' <summary>
    ''' Ticks each list entry whose Value id is in the current parameter list and unticks the rest.
    ''' </summary>
    Friend Sub SelectJctTypeMDParamsInListBox(ByVal LocalList As AFTCheckedListBox)
        With LocalList
            Dim i As Integer
            For i = 0 To .AFTList.Count - 1
                .SetItemChecked(i, JctTypeMDParamIsSelected(LocalList.AFTList(i).Value))
            Next
        End With
    End Sub
    ''' <summary>
    ''' Appends Param when Selected and absent, and removes it when not Selected and present; other
    ''' combinations change nothing, so duplicates never appear. Example: removing 104 from the list
    ''' 112, 104, 115 shifts 115 into position 2 and shrinks the count to 2.
    ''' </summary>
    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
        Dim ParamIndex As Integer
        Dim i As Integer
        If EXE_Mode Then On Error Resume Next
        ParamIndex = MDParamIndex(Param)
        If Selected And ParamIndex = 0 Then
            mvarNumMDParameters = mvarNumMDParameters + 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param
        ElseIf Not Selected And ParamIndex > 0 Then
            'Removing a parameter
            For i = ParamIndex + 1 To mvarNumMDParameters
                mvarMDParameters(i - 1) = mvarMDParameters(i)
            Next i
            mvarNumMDParameters = mvarNumMDParameters - 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If


    End Sub
    ''' <summary>
    ''' Linear search from index 1 that returns the first position holding Param, or 0 when it is
    ''' absent.
    ''' </summary>
    Public Function MDParamIndex(ByRef Param As Integer) As Integer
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
    ''' Copies all weir input from another junction whose type number is 28, the same number the
    ''' constructor passes to JunctionTypeText; other junction types change nothing. Area tables and
    ''' transient sets are reset before their contents are copied in. Sizing data and constraints
    ''' are not copied here; CopyOptimizationData handles them.
    ''' </summary>
    Public Sub CopyJctTypeFrom(ByRef OtherJct As JunctionCommon)
        Dim i As Integer
        If EXE_Mode Then On Error Resume Next
        If OtherJct.JctType = 28 Then
            With OtherJct.JWeir
                WeirType = .WeirType
                WeirEquation = .WeirEquation
                SurfacePressure = .SurfacePressure
                SurfacePressureUnits = .SurfacePressureUnits
                NotchElevation = .NotchElevation
                NotchElevationUnits = .NotchElevationUnits
                NotchWidth = .NotchWidth
                NotchWidthUnits = .NotchWidthUnits
                ChannelWidth = .ChannelWidth
                ChannelWidthUnits = .ChannelWidthUnits
                NumContractions = .NumContractions
                DischargeCoeff = .DischargeCoeff
                DischargeCoeffUnits = .DischargeCoeffUnits
                UpstreamBottomElevation = .UpstreamBottomElevation
                UpstreamBottomElevationUnits = .UpstreamBottomElevationUnits
                UpstreamWeirHeight = .UpstreamWeirHeight
                UpstreamWeirHeightUnits = .UpstreamWeirHeightUnits
                UpstreamArea = .UpstreamArea
                UpstreamAreaUnits = .UpstreamAreaUnits
                UseUpstreamAreaData = .UseUpstreamAreaData
                ClearAllUpstreamAreaData()
                mvarUpstreamAreaData.CopyMeFrom(.UpstreamAreaData)
                DownstreamBottomElevation = .DownstreamBottomElevation
                DownstreamBottomElevationUnits = .DownstreamBottomElevationUnits
                DownstreamWeirHeight = .DownstreamWeirHeight
                DownstreamWeirHeightUnits = .DownstreamWeirHeightUnits
                DownstreamArea = .DownstreamArea
                DownstreamAreaUnits = .DownstreamAreaUnits
                UseDownstreamAreaData = .UseDownstreamAreaData
                ClearAllDownstreamAreaData()
                mvarDownstreamAreaData.CopyMeFrom(.DownstreamAreaData)
                UseReferencePressure = .UseReferencePressure
                ReferenceLiquidUpHeight = .ReferenceLiquidUpHeight
                ReferenceLiquidUpHeightUnits = .ReferenceLiquidUpHeightUnits
                PctDependentValues = .PctDependentValues
                ' Goes through the property, so the parent junction also receives the copied
                ' condition.
                TransientSpecialCondition = .TransientSpecialCondition
                RepeatTransient(0) = .RepeatTransient(0)
                RepeatTransient(1) = .RepeatTransient(1)
                AbsoluteTime = .AbsoluteTime
                For i = 0 To 1
                    mvarEventParameter(i) = .EventParameter(i)
                    mvarEventOperator(i) = .EventOperator(i)
                    mvarEventValue(i) = .EventValue(i)
                    mvarEventValueUnits(i) = .EventValueUnits(i)
                    mvarEventFirstLocation(i) = .EventFirstLocation(i)
                    mvarEventFirstObject(i) = .EventFirstObject(i)
                    mvarEventSecondLocation(i) = .EventSecondLocation(i)
                    mvarEventSecondObject(i) = .EventSecondObject(i)
                    ' Each transient slot is reset and then filled from the source inside the same
                    ' loop pass as that slot's event.
                    ClearAllTransientData(i)
                    mvarTransientData(i).CopyMeFrom(.TransientData(i))
                Next i
            End With
        End If


    End Sub
    ''' <summary>
    ''' Checks the pipe count and records a Pipe Connections entry in the property-definition list.
    ''' An infinite downstream side needs exactly one pipe, and the first pipe number must be above
    ''' 0. Otherwise the count must be from 2 to mvarMaxNumPipes, so with the default maximum only
    ''' two pipes pass. It also copies the parent's pipe count into NumJctTypePipes.
    ''' </summary>
    Public Function JctConnectionsOK(ByRef Parent As JunctionCommon) As Boolean
        JctConnectionsOK = True
        If UseDownstreamAreaData < 0 Then
            If Parent.NumberOfPipes <> 1 Then
                JctConnectionsOK = False
            End If
            If Not Parent.PipeNumber(1) > 0 Then
                JctConnectionsOK = False
            End If
        ElseIf Parent.NumberOfPipes <= 1 Or Parent.NumberOfPipes > mvarMaxNumPipes Then
            JctConnectionsOK = False
        End If

        If NumJctTypePipes <> Parent.NumberOfPipes Then NumJctTypePipes = (Parent.NumberOfPipes)
        ' Relies on GetPropertyDefinedString(-2) having created the list arrays.
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
        If JctConnectionsOK Then
            mvarPropDefStatus(mvarNumPropDefs) = 1
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 0
        End If
    End Function
    ''' <summary>
    ''' Records a defined or undefined entry for each required value and returns False if any is
    ''' missing. The required values are upstream area units, downstream area units unless that side
    ''' is infinite, and surface pressure units. Event value units are also required in event modes
    ''' when the event parameter's EventParameterType is 2 or below.
    ''' </summary>
    Public Function JctPropertiesOK(ByRef Parent As JunctionCommon, ByRef AllowExtendedResults As Boolean) As Boolean
        JctPropertiesOK = True

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Upstream Area"
        If Not UnitsExist(UpstreamAreaUnits) Then
            JctPropertiesOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        If UseDownstreamAreaData >= 0 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Downstream Area"
            If Not UnitsExist(DownstreamAreaUnits) Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If


        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Surface Pressure"
        If Not UnitsExist(SurfacePressureUnits) Then
            JctPropertiesOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        ' And evaluates EventParameterType even when AbsoluteTime is 0. Mode 1 labels the entry
        ' Event Value, and modes 2 and 3 label it First Event Value.
        If AbsoluteTime >= 1 And EventParameterType(EventParameter(0)) <= 2 Then
            If AbsoluteTime = 1 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Event Value"
            Else
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "First Event Value"
            End If
            If Not UnitsExist(EventValueUnits(0)) Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' The second event is checked only in the dual-event modes.
        If AbsoluteTime >= 2 And EventParameterType(EventParameter(1)) <= 2 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Value"
            If Not UnitsExist(EventValueUnits(1)) Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If


    End Function
    ''' <summary>
    ''' Builds the default parameter list: the first NumBefore ids of CommonArray, then the nine
    ''' weir ids below, then the NumAfter ids that CommonArray holds from position NumBefore + 1.
    ''' Example: NumBefore 2 and NumAfter 1 give 12 entries, with the weir ids at positions 3 to 11
    ''' and CommonArray(3) at position 12.
    ''' </summary>
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)
        Dim i As Integer
        Dim NumItemsAdded As Integer

        If EXE_Mode Then On Error Resume Next

        'Weir junction type settings
        NumItemsAdded = 9

        mvarNumMDParameters = NumBefore + NumItemsAdded + NumAfter
        ReDim mvarMDParameters(mvarNumMDParameters)

        'Data preceding the initial list of parameters
        For i = 1 To NumBefore
            mvarMDParameters(i) = CommonArray(i)
        Next i

        'Set the default parameters
        mvarMDParameters(NumBefore + 1) = jctweirlistItems.jctweirlistSpecialCondition
        mvarMDParameters(NumBefore + 2) = jctweirlistItems.jctweirlistWeirHeight
        mvarMDParameters(NumBefore + 3) = jctweirlistItems.jctweirlistSurfacePressure
        mvarMDParameters(NumBefore + 4) = jctweirlistItems.jctweirlistUseUpstreamAreaData
        mvarMDParameters(NumBefore + 5) = jctweirlistItems.jctweirlistUpstreamArea
        mvarMDParameters(NumBefore + 6) = jctweirlistItems.jctweirlistUpstreamAreaData
        mvarMDParameters(NumBefore + 7) = jctweirlistItems.jctweirlistUseDownstreamAreaData
        mvarMDParameters(NumBefore + 8) = jctweirlistItems.jctweirlistDownstreamArea
        mvarMDParameters(NumBefore + 9) = jctweirlistItems.jctweirlistDownstreamAreaData

        'Data following the initial list of parameters
        For i = 1 To NumAfter
            mvarMDParameters(NumBefore + NumItemsAdded + i) = CommonArray(NumBefore + i)
        Next i


    End Sub
    ''' <summary>
    ''' Compares a scenario's weir string with its parent's slot by slot, advancing IPos and
    ''' ParentPos together and building RetStr through CompareDataString. The slots follow
    ''' BuildJctTypeData: 1 to 27 are scalars, 28 to 30 the area tables and downstream mode, and 31
    ''' to 33 the reference fields. Then 34 to 49 are events, 50 and 51 transient tables, 52 to 56
    ''' transient flags, 57 and 58 sizing, 60 cost. ActionType 3 stops after slot 33, and ActionType
    ''' 4 reports scenario-sourced slots to SetDataOrigin.
    ''' </summary>
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Long, ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer, ByRef ParentPos As Long, ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer, ByRef JctTypeDataSource As datasourceEnum, Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1, Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0) As String
        Dim RetStr As String
        Dim ScenarioVal As String, ParentVal As String
        Dim StrNumerals As Integer, ParentStrNumerals As Integer
        Dim i As Integer
        Dim TempDataCompare As String
        Dim TempDataSource As datasourceEnum
        Dim CheckCounter As Integer
        Dim NumToCompare As Integer
        Dim DataIPos As Integer
        Dim ParentDataIPos As Integer

        If EXE_Mode Then On Error Resume Next
        RetStr = ""
        For i = 1 To 27
            Call GetStringData(ScenarioString, IPos, SepType, ScenarioVal, StrNumerals, True)
            Call GetStringData(ParentString, ParentPos, SepType, ParentVal, ParentStrNumerals, True)
            Call CompareDataString(ActionType, RetStr, ScenarioVal, ParentVal, TempDataSource, JctTypeDataSource, StrNumerals, ParentStrNumerals, 0)
            If ActionType = 4 And TempDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
        Next
        'Read the Upstream Area Data and Add commas between since it is the same as in the header info
        NumToCompare = 28
        ' A table is compared as a single slot by ScenarioMgr.BuildRawDataScenarioData rather than
        ' field by field.
        TempDataCompare = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, TempDataSource, JctTypeDataSource, ScenarioName)
        RetStr &= TempDataCompare
        If ActionType = 4 And TempDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(NumToCompare, ScenarioName)
        For i = 29 To 29
            Call GetStringData(ScenarioString, IPos, SepType, ScenarioVal, StrNumerals, True)
            Call GetStringData(ParentString, ParentPos, SepType, ParentVal, ParentStrNumerals, True)
            Call CompareDataString(ActionType, RetStr, ScenarioVal, ParentVal, TempDataSource, JctTypeDataSource, StrNumerals, ParentStrNumerals, 0)
            If ActionType = 4 And TempDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
        Next
        'Read the Downstream Area Data and Add commas between since it is the same as in the header info
        NumToCompare = 30
        TempDataCompare = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, TempDataSource, JctTypeDataSource, ScenarioName)
        RetStr &= TempDataCompare
        If ActionType = 4 And TempDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(NumToCompare, ScenarioName)
        For i = 31 To 33
            Call GetStringData(ScenarioString, IPos, SepType, ScenarioVal, StrNumerals, True)
            Call GetStringData(ParentString, ParentPos, SepType, ParentVal, ParentStrNumerals, True)
            Call CompareDataString(ActionType, RetStr, ScenarioVal, ParentVal, TempDataSource, JctTypeDataSource, StrNumerals, ParentStrNumerals, 0)
            If ActionType = 4 And TempDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
        Next
        If ActionType <> 3 Then
            For i = 34 To 49
                Call GetStringData(ScenarioString, IPos, SepType, ScenarioVal, StrNumerals, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentVal, ParentStrNumerals, True)
                Call CompareDataString(ActionType, RetStr, ScenarioVal, ParentVal, TempDataSource, JctTypeDataSource, StrNumerals, ParentStrNumerals, 0)
                If ActionType = 4 And TempDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
            Next
        End If

        'Read the first transient data set
        If ActionType <> 3 Then
            ' Slots 50 and 51 are the two transient tables, compared as single slots like the area
            ' tables.
            NumToCompare = 50
            TempDataCompare = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, TempDataSource, JctTypeDataSource, ScenarioName)
            RetStr &= TempDataCompare
            If ActionType = 4 And TempDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(NumToCompare, ScenarioName)

            'Read the second transient data set
            NumToCompare = 51
            TempDataCompare = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, TempDataSource, JctTypeDataSource, ScenarioName)
            RetStr &= TempDataCompare
            If ActionType = 4 And TempDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(NumToCompare, ScenarioName)
        End If
        'Read the Transient Data
        If ActionType <> 3 Then
            For i = 52 To 56
                Call GetStringData(ScenarioString, IPos, SepType, ScenarioVal, StrNumerals, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentVal, ParentStrNumerals, True)
                Call CompareDataString(ActionType, RetStr, ScenarioVal, ParentVal, TempDataSource, JctTypeDataSource, StrNumerals, ParentStrNumerals, 0)
                If ActionType = 4 And TempDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
            Next
        End If
        If ActionType <> 3 Then
            For i = 57 To 58
                Call GetStringData(ScenarioString, IPos, SepType, ScenarioVal, StrNumerals, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentVal, ParentStrNumerals, True)
                ' For slot 58, SetCounterFieldInfo captures the constraint count in CheckCounter
                ' and sets the positions for the name comparison that follows; the other slot
                ' passes 0.
                If i = 58 Then
                    'read the number of constraints
                    SetCounterFieldInfo(ActionType, 1, CheckCounter, IPos, ScenarioString, DataIPos, ParentPos, ParentString, SepType, ScenarioVal, ParentVal, StrNumerals, ParentDataIPos, 0)
                Else
                    ParentDataIPos = 0
                End If
                Call CompareDataString(ActionType, RetStr, ScenarioVal, ParentVal, TempDataSource, JctTypeDataSource, StrNumerals, ParentStrNumerals, ParentDataIPos)
                If ActionType = 4 And TempDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
            Next
            'Read the constraint names
            NumToCompare = 2828
            ' Compares the variable-length list of constraint names, using CheckCounter as the
            ' count and the id held in NumToCompare.
            CompareVariableDataString(ActionType, 1, NumToCompare, 1, RetStr, CheckCounter, IPos, ScenarioString, DataIPos, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, ParentDataIPos, False, -999)
            ' Slot 60 is the cost description; the constraint names above occupy the position
            ' between it and slot 58.
            For i = 60 To 60
                Call GetStringData(ScenarioString, IPos, SepType, ScenarioVal, StrNumerals, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentVal, ParentStrNumerals, True)
                Call CompareDataString(ActionType, RetStr, ScenarioVal, ParentVal, TempDataSource, JctTypeDataSource, StrNumerals, ParentStrNumerals, 0)
                If ActionType = 4 And TempDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(i, ScenarioName)
            Next
        End If

        BuildJctTypeScenarioData = RetStr
    End Function
    ''' <summary>
    ''' Replaces this weir's parameter list with the one held by AllJctTypeObj.JWeir, read through
    ''' MDParam.
    ''' </summary>
    Public Sub TransferMDSettings()
        Dim i As Integer
        If EXE_Mode Then On Error Resume Next
        With AllJctTypeObj.JWeir
            mvarNumMDParameters = .NumMDParams
            ReDim mvarMDParameters(mvarNumMDParameters)
            For i = 1 To mvarNumMDParameters
                mvarMDParameters(i) = .MDParam(i)
            Next i
        End With

    End Sub
    ''' <summary>
    ''' Constructor defaults: type name from JunctionTypeText(28), two pipes, version 8, a
    ''' rectangular sharp weir with the Francis equation, a discharge coefficient of 3.33, two
    ''' contractions, a V-notch angle of 90, and constant areas on both sides. The data sets and
    ''' per-pipe arrays are created by InitializeJctType.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        JctTypeName = JunctionTypeText(28)
        mvarMaxNumPipes = 2
        mvarNumMDParameters = 0
        JctTypeVerNum = 8
        WeirType = WeirTypeEnum.RectangularSharp
        WeirEquation = WeirEquationEnum.Francis
        DischargeCoeff = 3.33
        NumContractions = 2
        VNotchAngle = 90
        UseUpstreamAreaData = 0
        UseDownstreamAreaData = 0
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Releases the parameter snapshot.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        mvarMDStore = Nothing
    End Sub
    ''' <summary>
    ''' Direct access to the upstream height-area table; assigning replaces the whole table.
    ''' </summary>
    Public Property UpstreamAreaData() As RawDataSet
        Get
            UpstreamAreaData = mvarUpstreamAreaData
        End Get
        Set(ByVal Value As RawDataSet)
            mvarUpstreamAreaData = Value
        End Set
    End Property
    Public Property DownstreamAreaData() As RawDataSet
        Get
            DownstreamAreaData = mvarDownstreamAreaData
        End Get
        Set(ByVal Value As RawDataSet)
            mvarDownstreamAreaData = Value
        End Set
    End Property
    ''' <summary>
    ''' Follows the same pattern as ClearAllTransientData, but resets X units to feet because the
    ''' table maps height to area.
    ''' </summary>
    Public Sub ClearAllUpstreamAreaData(Optional ByRef TerminateObject As Boolean = False)
        If TerminateObject Then
            mvarUpstreamAreaData = Nothing
        Else
            With mvarUpstreamAreaData
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = "feet"
                .YUnits(1) = "None"
            End With
        End If
    End Sub
    Public Sub ClearAllDownstreamAreaData(Optional ByRef TerminateObject As Boolean = False)
        If TerminateObject Then
            mvarDownstreamAreaData = Nothing
        Else
            With mvarDownstreamAreaData
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = "feet"
                .YUnits(1) = "None"
            End With
        End If
    End Sub
    ''' <summary>
    ''' Produces a text report of the transient data, or an empty string when neither set varies.
    ''' Start-time and single-event modes print only the first set, while dual-event modes print
    ''' both, each under its own heading. In event modes each set is preceded by its event
    ''' parameter, location and criteria. A Time / Surface Pressure table follows, plus a repeat
    ''' note when that slot's flag is -1.
    ''' </summary>
    Public Function GetTransientTextData() As String
        Dim StartTransient As Integer, EndTransient As Integer, EventIndex As Integer, jj As Integer
        Dim RetStrSB As New System.Text.StringBuilder

        'Write some introductory information
        If mvarTransientData(0).YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) Then
            RetStrSB.Append(JctObj(ParentJctIndex).NumberAndName(True, 1, False)).Append(" Transient Data:")
            If TransientSpecialCondition = 1 Then RetStrSB.Append(vbCrLf).Append(vbTab).Append("Transient Special Condition set - transient data will be ignored")
            If PctDependentValues = 1 Then RetStrSB.Append(vbCrLf).Append(vbTab).Append("Dependent values are a percent of steady-state values")
            'Print the first or both events
            StartTransient = 0
            EndTransient = 0
            Select Case AbsoluteTime
                Case 0
                    'Write Time Data
                    RetStrSB.Append(vbCrLf).Append(vbTab).Append("Time Data")
                Case 1
                    'Write Single Event transient data
                    RetStrSB.Append(vbCrLf).Append(vbTab).Append("Single Event Transient Data")
                Case 2
                    'Write Dual Cyclic Events transient data
                    RetStrSB.Append(vbCrLf).Append(vbTab).Append("First Event of Cyclic Dual Event Transient Data")
                    EndTransient = 1
                Case 3
                    'Write Dual Sequential Events transient data
                    RetStrSB.Append(vbCrLf).Append(vbTab).Append("First Event of Sequential Dual Event Transient Data")
                    EndTransient = 1
            End Select
            'Print the transient information
            For jj = StartTransient To EndTransient
                If mvarTransientData(jj).YDataVaries(1) Then
                    If jj = 1 Then
                        RetStrSB.Append(vbCrLf)
                        Select Case AbsoluteTime
                            Case 2
                                RetStrSB.Append(vbCrLf).Append(vbTab).Append("Second Event of Cyclic Dual Event Transient Data")
                            Case 3
                                RetStrSB.Append(vbCrLf).Append(vbTab).Append("Second Event of Sequential Dual Event Transient Data")
                        End Select
                    End If
                    If AbsoluteTime >= 1 Then
                        RetStrSB.Append(vbCrLf).Append(vbTab).Append("Event Parameter: ").Append(GetEventText(mvarEventParameter(jj)))
                        ' EventParameterType -1 names one pipe end, -2 two pipe ends, and 1 to 3 a
                        ' junction; location 1 prints inlet and anything else outlet.
                        Select Case EventParameterType(mvarEventParameter(jj))
                            Case -1
                                RetStrSB.Append(vbCrLf).Append(vbTab).Append("Event Location: Pipe ").Append(CStr(mvarEventFirstObject(jj)))
                                If mvarEventFirstLocation(jj) = 1 Then RetStrSB.Append(" inlet") Else RetStrSB.Append(" outlet")
                            Case -2
                                RetStrSB.Append(vbCrLf).Append(vbTab).Append("Event First Location: Pipe ").Append(CStr(mvarEventFirstObject(jj)))
                                If mvarEventFirstLocation(jj) = 1 Then RetStrSB.Append(" inlet") Else RetStrSB.Append(" outlet")
                                RetStrSB.Append(vbCrLf).Append(vbTab).Append("Event Second Location: Pipe ").Append(CStr(mvarEventSecondObject(jj)))
                                If mvarEventSecondLocation(jj) = 1 Then RetStrSB.Append(" inlet") Else RetStrSB.Append(" outlet")
                            Case 1, 2, 3
                                RetStrSB.Append(vbCrLf).Append(vbTab).Append("Event Location: Junction ").Append(CStr(mvarEventFirstObject(jj)))
                        End Select
                        RetStrSB.Append(vbCrLf).Append(vbTab).Append("Event Criteria: ")
                        ' Parameters 0 to 7 and 11 to 23 print the operator, value and units.
                        ' Parameters 8 and 9 print a valve state from the operator, and 10 prints
                        ' it with the extra flag set.
                        Select Case mvarEventParameter(jj)
                            Case 0 To 7, 11 To 23
                                RetStrSB.Append(GetOperatorText(mvarEventOperator(jj))).Append(" ").Append(CStr(mvarEventValue(jj))).Append(" ").Append(mvarEventValueUnits(jj))
                            Case 8, 9
                                'Units are not required for these settings
                                RetStrSB.Append(GetValveStateText(mvarEventOperator(jj)))
                            Case 10
                                RetStrSB.Append(GetValveStateText(mvarEventOperator(jj), True))
                        End Select
                    End If
                    RetStrSB.Append(vbCrLf).Append(vbTab).Append("Time").Append(vbTab).Append("Surface Pressure ")
                    ' The column heading uses the surface pressure units for absolute values and
                    ' Percent of Steady Value for percent sets.
                    If PctDependentValues = 0 Then
                        RetStrSB.Append(AddParen(SurfacePressureUnits))
                    Else
                        RetStrSB.Append(AddParen("Percent of Steady Value"))
                    End If
                    For EventIndex = 1 To mvarTransientData(jj).NumDataPoints
                        RetStrSB.Append(vbCrLf).Append(vbTab).Append(CStr(mvarTransientData(jj).XValue(EventIndex))).Append(vbTab).Append(CStr(mvarTransientData(jj).YValue(EventIndex, 1)))
                    Next EventIndex
                    If mvarRepeatTransient(jj) = -1 Then
                        RetStrSB.Append(vbCrLf).Append(vbTab).Append("Repeat data at end")
                    End If
                End If
            Next jj
        End If

        GetTransientTextData = RetStrSB.ToString()

    End Function
    ''' <summary>
    ''' Returns the parameter id unchanged.
    ''' </summary>
    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer
        ConvertI4MDParam = OldI4Param
    End Function

    'Properties of surface elevation info to allow default edits from other programs (like bernoulli to steady control volume)
    Public Property LiquidUpElevationFt() As Double
        Get
            ' SetInitialElevationData sets the backing value to the notch elevation.
            ' UpdatePipeDepthData reads it, so a newly assigned elevation changes the upstream
            ' depth only after that method runs.
            LiquidUpElevationFt = mvarLiquidUpElevationFt
        End Get
        Set(ByVal Value As Double)
            mvarLiquidUpElevationFt = Value
        End Set
    End Property
    ''' <summary>
    ''' Starts as the distance from the upstream bottom to the notch. Nothing here derives it from
    ''' the elevation, so whoever assigns one must keep the other consistent.
    ''' </summary>
    Public Property LiquidUpHeightFt() As Double
        Get
            LiquidUpHeightFt = mvarLiquidUpHeightFt
        End Get
        Set(ByVal Value As Double)
            mvarLiquidUpHeightFt = Value
        End Set
    End Property
    ''' <summary>
    ''' Starts at 0 from SetInitialElevationData; UpdatePipeDepthData subtracts the downstream pipe
    ''' elevation from it.
    ''' </summary>
    Public Property LiquidDownElevationFt() As Double
        Get
            LiquidDownElevationFt = mvarLiquidDownElevationFt
        End Get
        Set(ByVal Value As Double)
            mvarLiquidDownElevationFt = Value
        End Set
    End Property
    Public Property LiquidDownHeightFt() As Double
        Get
            LiquidDownHeightFt = mvarLiquidDownHeightFt
        End Get
        Set(ByVal Value As Double)
            mvarLiquidDownHeightFt = Value
        End Set
    End Property

    'Local variables to carry the elevation data for the up and downstream weirs
    Private mvarLiquidUpHeightFt As Double  'In feet above the liquid surface
    Private mvarLiquidUpElevationFt As Double   'Elevation of the water surface on the left
    ''' <summary>
    ''' Downstream counterparts; SetInitialElevationData resets both to 0.
    ''' </summary>
    Private mvarLiquidDownHeightFt As Double
    Private mvarLiquidDownElevationFt As Double

    ''' <summary>
    ''' Derives the geometry the solver starts from. It sets the tank density if not yet set, the
    ''' notch width in feet, the bottoms and notch distances on both sides, and the starting liquid
    ''' surfaces. It also fills the per-pipe elevations, depths and hydrostatic pressures. The
    ''' upstream surface starts level with the notch and the downstream surface at 0. PipeElevFt
    ''' with UpdateElevations calls it again, which resets any liquid elevations assigned since.
    ''' </summary>
    Private Sub SetInitialElevationData()
        'Take the density from either the system density settings (constant density)
        '   or the density of the first connected pipe (variable properties)
        If TankDensity <= 0 Then
            TankDensity = 0
            ' Constant density comes from the system settings, converted to lbm/ft3 when its units
            ' exist. With variable properties it comes from the first connected pipe, and it stays
            ' 0 when there is no parent or pipe.
            If (SystemData.VariableProperties = 0 Or SystemData.ConstantDensity = -1) Then
                If UnitsExist(SystemData.DensityUnits) Then TankDensity = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
            Else
                'Variable density being solved at end of iteration.  Set the density here
                If ParentJctIndex > 0 And JctObj(ParentJctIndex).NumberOfPipes > 0 Then TankDensity = PipeObj(JctObj(ParentJctIndex).PipeIndex(1)).rho
            End If
        End If

        'All weir types appear to use the notch width before any kind of summation of the area
        Select Case WeirType
            Case WeirTypeEnum.RectangularSharp, WeirTypeEnum.Cipolletti
                ' Other weir types leave NotchWidthFt as it was.
                If UnitsExist(NotchWidthUnits) Then
                    NotchWidthFt = NotchWidth * Convert_To_Feet(NotchWidthUnits)
                End If
        End Select

        'Set the bottom elevation of the upstream area in feet
        'The area is dependent on the combination of bottom elevation and the weir height
        If UnitsExist(UpstreamBottomElevationUnits) Then
            ' Without bottom units, the upstream bottom falls back to the parent junction's first
            ' pipe elevation.
            UpAreaBottomElevationFt = UpstreamBottomElevation * Convert_To_Feet(UpstreamBottomElevationUnits)
        Else
            'Use the pipe elevation if the user doesn't specify a elevation
            UpAreaBottomElevationFt = JctObj(ParentJctIndex).PipeElevationFeet(1)
        End If
        'Determine the height of the area on the left from the bottom
        If UnitsExist(UpstreamWeirHeightUnits) Then
            ' Missing height units give an upstream height of 0 rather than an error.
            UpAreaHeightFt = UpstreamWeirHeight * Convert_To_Feet(UpstreamWeirHeightUnits)
        Else
            UpAreaHeightFt = 0
        End If
        'Get the distance betwixt the bottom of the area on the left and the notch bottom
        DistToNotchUpstreamFt = NotchElevation * Convert_To_Feet(NotchElevationUnits) - UpAreaBottomElevationFt
        ' Example: a notch at 10 ft and an upstream bottom at 4 ft give 6 ft, while a bottom at 12
        ' ft would give -2 ft, clamped to 0.
        If DistToNotchUpstreamFt < 0 Then DistToNotchUpstreamFt = 0

        'Assign the elevation of the water surface on the left
        mvarLiquidUpElevationFt = NotchElevation * Convert_To_Feet(NotchElevationUnits)
        ' The upstream liquid starts level with the notch, so its height equals the notch
        ' distance; the Steady fields keep these starting values.
        mvarLiquidUpHeightFt = DistToNotchUpstreamFt
        LiquidUpHeightSteady = mvarLiquidUpHeightFt
        LiquidUpElevationSteady = mvarLiquidUpElevationFt

        'Set the bottom elevation of the downstream area in feet
        'The area is dependent on the combination of bottom elevation and the weir height
        If UnitsExist(DownstreamBottomElevationUnits) Then
            ' Without bottom units, the downstream bottom falls back to the parent junction's
            ' second pipe elevation.
            DownAreaBottomElevationFt = DownstreamBottomElevation * Convert_To_Feet(DownstreamBottomElevationUnits)
        Else
            'Use the pipe elevation if the user doesn't specify a elevation
            DownAreaBottomElevationFt = JctObj(ParentJctIndex).PipeElevationFeet(2)
        End If
        'Get the distance betwixt the bottom of the area on the right and the notch bottom
        DistToNotchDownstreamFt = NotchElevation * Convert_To_Feet(NotchElevationUnits) - DownAreaBottomElevationFt
        If DistToNotchDownstreamFt < 0 Then DistToNotchDownstreamFt = 0

        'Assign the elevation of the water surface on the right
        mvarLiquidDownElevationFt = 0
        ' The downstream surface elevation and height both start at 0, so downstream depths below
        ' are measured from elevation 0.
        mvarLiquidDownHeightFt = 0
        LiquidDownHeightSteady = mvarLiquidDownHeightFt
        LiquidDownElevationSteady = mvarLiquidDownElevationFt

        'Section added to get the deltas for elevations at transient start
        If ParentJctIndex > 0 Then
            ' Runs only with a valid parent whose elevation has units; otherwise the per-pipe
            ' arrays keep their earlier values.
            With JctObj(ParentJctIndex)
                If UnitsExist(.ElevationUnits) Then
                    mvarPipeElevFt(1) = .Elevation * Convert_To_Feet(.ElevationUnits)
                    ' With a second elevation, the downstream connection uses ElevationOut;
                    ' otherwise it shares the inlet elevation.
                    If .SecondElevationUsed Then
                        mvarPipeElevFt(2) = JctObj(ParentJctIndex).ElevationOut * Convert_To_Feet(JctObj(ParentJctIndex).ElevationUnits)
                    Else
                        mvarPipeElevFt(2) = mvarPipeElevFt(1)
                    End If
                    ' Depth is the liquid surface minus the pipe elevation, so a pipe above the
                    ' surface gets a negative depth.
                    mvarPipeDepthFt(1) = mvarLiquidUpElevationFt - mvarPipeElevFt(1)
                    mvarPipeDepthFt(2) = mvarLiquidDownElevationFt - mvarPipeElevFt(2)
                    ' The pressure is density times depth times G with fixed factors, clamped at
                    ' 0. Example: with the downstream surface at 0 and a pipe at 5 ft, the depth
                    ' is -5 ft and the pressure clamps to 0.
                    mvarPipeHydroPressurePsid(1) = TankDensity * mvarPipeDepthFt(1) * G * 0.0069444438888889 / 32.17404
                    If mvarPipeHydroPressurePsid(1) < 0 Then mvarPipeHydroPressurePsid(1) = 0
                    mvarPipeHydroPressurePsid(2) = TankDensity * mvarPipeDepthFt(2) * G * 0.0069444438888889 / 32.17404
                    If mvarPipeHydroPressurePsid(2) < 0 Then mvarPipeHydroPressurePsid(2) = 0
                End If
            End With
        End If

    End Sub
    ''' <summary>
    ''' Location 2 returns the downstream depth, and any other value returns the upstream one.
    ''' </summary>
    Public ReadOnly Property PipeDepthFt(ByVal Location As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Location = 2 Then
                'Downstream
                PipeDepthFt = mvarPipeDepthFt(2)
            Else
                'Upstream
                PipeDepthFt = mvarPipeDepthFt(1)
            End If
        End Get
    End Property
    ''' <summary>
    ''' With UpdateElevations, the whole elevation setup runs again first, which also resets the
    ''' liquid surfaces and pressures to their starting values.
    ''' </summary>
    Public ReadOnly Property PipeElevFt(ByVal Location As Integer, Optional ByVal UpdateElevations As Boolean = False) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If UpdateElevations Then SetInitialElevationData()
            If Location = 2 Then
                'Downstream
                PipeElevFt = mvarPipeElevFt(2)
            Else
                'Upstream
                PipeElevFt = mvarPipeElevFt(1)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Connection indexes outside 1 to NumJctTypePipes return 0 because the result keeps its
    ''' default.
    ''' </summary>
    Public ReadOnly Property HydroPressAtPipe(ByVal ConnectionIndex As Integer) As Single
        'This property returns the hydrostatic pressure betwixt the pipe elevation at the
        'attached pipe and the liquid height (on left if connected to pipe's inlet, downstream if not)
        Get
            If EXE_Mode Then On Error Resume Next
            If ConnectionIndex >= 1 And ConnectionIndex <= NumJctTypePipes Then HydroPressAtPipe = mvarPipeHydroPressurePsid(ConnectionIndex)
            If HydroPressAtPipe < 0 Then HydroPressAtPipe = 0
        End Get
    End Property
    ''' <summary>
    ''' Recomputes both depths and hydrostatic pressures from the current liquid elevations and the
    ''' pipe elevations stored by SetInitialElevationData, clamping pressures at 0 in the same way.
    ''' </summary>
    Public Sub UpdatePipeDepthData()
        'This method will update the pipe depth for any cases with two elevations - pipes with a single
        'elevation will not require rewriting

        'Get the elevation of the pipe minus the elevation of the liquid on the left
        mvarPipeDepthFt(1) = mvarLiquidUpElevationFt - mvarPipeElevFt(1)
        mvarPipeHydroPressurePsid(1) = TankDensity * mvarPipeDepthFt(1) * G * 0.0069444438888889 / 32.17404
        If mvarPipeHydroPressurePsid(1) < 0 Then mvarPipeHydroPressurePsid(1) = 0

        'Get the elevation of the pipe minus the elevation of the liquid on the right
        mvarPipeDepthFt(2) = mvarLiquidDownElevationFt - mvarPipeElevFt(2)
        mvarPipeHydroPressurePsid(2) = TankDensity * mvarPipeDepthFt(2) * G * 0.0069444438888889 / 32.17404
        If mvarPipeHydroPressurePsid(2) < 0 Then mvarPipeHydroPressurePsid(2) = 0

    End Sub
    ''' <summary>
    ''' Applies an external change to one weir parameter chosen by PrameterID. Value changes follow
    ''' one pattern: resolve optional new units, apply ChangeCode to a temporary copy through
    ''' ChangeSingleValue or ChangeIntegerValue, and write the field only when that succeeds and the
    ''' result passes the range check. Ids without a case return chngerrInvalidParamID.
    ''' </summary>
    Public Function ChangeJctSpecificParams(ByRef PrameterID As ChangeParamsEnum, ByRef ChangeCode As ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String, Optional ByVal SetInfo As APISetInfo = Nothing, Optional NewUnitsParam As String = Nothing) As ChangeObjErrorEnum
        'Special function to allow for this assessment of new values since they are being changed while reading in data
        'while the junction type variables are not in separate arrays

        Dim NewTempDataValues As RawDataSet
        Dim NewSingleTempDataValue As Single, SingleTempDataValueTime As Single
        Dim NewSingleTempDataValue2 As Single, SingleTempDataValueTime2 As Single
        Dim tempSingle As Single
        Dim tempInteger As Integer
        Dim ChangeJctSpecificParamsRet As ChangeObjErrorEnum

        If EXE_Mode Then On Error Resume Next
        ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrNone
        Select Case PrameterID
            ' Only validates the special condition code; this method does not store it.
            Case ChangeParamsEnum.prmPipeSpecialCond
                'Value is page ID of other place where it is also set up
                tempInteger = NewIntParam
                'See the DumpJunctionOutputData and JunctionType for available codes
                If tempInteger = JctSpcNone Or tempInteger = JctSpcIgnore Then
                    ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrNone
                Else
                    ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            ' A flag of -1 blocks all changes. The accepted new values are none, cost estimate and
            ' cost report; auto-size is rejected as invalid.
            Case ChangeParamsEnum.prmPipeOptLevel
                'Value is page ID of other place where it is also set up
                If OptimizeFlag <> -1 Then
                    tempInteger = OptimizeFlag
                    Call ChangeIntegerValue(ChangeCode, NewIntParam, tempInteger, ChangeJctSpecificParamsRet)
                    If ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrNone Then
                        If (tempInteger = OptimizeFlagNone Or tempInteger = OptimizeFlagIsCostEst Or tempInteger = OptimizeFlagIsCostRept) Then
                            OptimizeFlag = tempInteger
                        Else
                            ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            ' Any integer above 0 is accepted as a weir type.
            Case ChangeParamsEnum.prmJctWeirType
                tempInteger = WeirType
                Call ChangeIntegerValue(ChangeCode, NewIntParam, tempInteger, ChangeJctSpecificParamsRet)
                If ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrNone Then
                    If tempInteger > 0 Then
                        WeirType = tempInteger
                    Else
                        ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            ' Nothing or "None" keeps the stored units, filling in the solver default when none
            ' exist, and VB string comparison treats Nothing as empty, so the Or test does not
            ' fail on Nothing. Any other string replaces the units before the value changes.
            Case ChangeParamsEnum.prmJctWeirSurfacePres
                'Must pass in new units
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    'No new units passed in - if units exists, don't modify but modify the stored units
                    If Not UnitsExist(SurfacePressureUnits) Then SurfacePressureUnits = SolverUnits(6)
                Else
                    SurfacePressureUnits = NewUnitsParam
                End If
                tempSingle = SurfacePressure
                Call ChangeSingleValue(ChangeCode, NewSingleParam, tempSingle, ChangeJctSpecificParamsRet)
                If ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrNone Then
                    ' A positive value is stored directly. A value of zero or below is stored only
                    ' when ConvertPressure to psia gives a positive result.
                    If tempSingle > 0 Then
                        SurfacePressure = tempSingle
                    Else
                        Dim CheckVal As Single = ConvertPressure(tempSingle, SurfacePressureUnits, "psia")  'Converting from units
                        If CheckVal > 0 Then
                            SurfacePressure = tempSingle
                        Else
                            ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                End If

            ' The width, elevation and height cases share one rule: the result must be above 0, so
            ' a bottom elevation of 0 or below is also rejected.
            Case ChangeParamsEnum.prmJctWeirNotchWidth
                'Must pass in new units
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    'No new units passed in - if units exists, don't modify but modify the stored units
                    If Not UnitsExist(NotchWidthUnits) Then NotchWidthUnits = SolverUnits(0)
                Else
                    NotchWidthUnits = NewUnitsParam
                End If
                tempSingle = NotchWidth
                Call ChangeSingleValue(ChangeCode, NewSingleParam, tempSingle, ChangeJctSpecificParamsRet)
                If ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrNone Then
                    If tempSingle > 0 Then
                        NotchWidth = tempSingle
                    Else
                        ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            Case ChangeParamsEnum.prmJctWeirChannelWidth
                'Must pass in new units
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    'No new units passed in - if units exists, don't modify but modify the stored units
                    If Not UnitsExist(ChannelWidthUnits) Then ChannelWidthUnits = SolverUnits(0)
                Else
                    ChannelWidthUnits = NewUnitsParam
                End If
                tempSingle = ChannelWidth
                Call ChangeSingleValue(ChangeCode, NewSingleParam, tempSingle, ChangeJctSpecificParamsRet)
                If ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrNone Then
                    If tempSingle > 0 Then
                        ChannelWidth = tempSingle
                    Else
                        ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            Case ChangeParamsEnum.prmJctWeirUpstreamBottomElev
                'Must pass in new units
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    'No new units passed in - if units exists, don't modify but modify the stored units
                    If Not UnitsExist(UpstreamBottomElevationUnits) Then UpstreamBottomElevationUnits = SolverUnits(0)
                Else
                    UpstreamBottomElevationUnits = NewUnitsParam
                End If
                tempSingle = UpstreamBottomElevation
                Call ChangeSingleValue(ChangeCode, NewSingleParam, tempSingle, ChangeJctSpecificParamsRet)
                If ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrNone Then
                    If tempSingle > 0 Then
                        UpstreamBottomElevation = tempSingle
                    Else
                        ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            Case ChangeParamsEnum.prmJctWeirUpstreamWeirHeight
                'Must pass in new units
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    'No new units passed in - if units exists, don't modify but modify the stored units
                    If Not UnitsExist(UpstreamWeirHeightUnits) Then UpstreamWeirHeightUnits = SolverUnits(0)
                Else
                    UpstreamWeirHeightUnits = NewUnitsParam
                End If
                tempSingle = UpstreamWeirHeight
                Call ChangeSingleValue(ChangeCode, NewSingleParam, tempSingle, ChangeJctSpecificParamsRet)
                If ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrNone Then
                    If tempSingle > 0 Then
                        UpstreamWeirHeight = tempSingle
                    Else
                        ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            Case ChangeParamsEnum.prmJctWeirDownstreamBottomElev
                'Must pass in new units
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    'No new units passed in - if units exists, don't modify but modify the stored units
                    If Not UnitsExist(DownstreamBottomElevationUnits) Then DownstreamBottomElevationUnits = SolverUnits(0)
                Else
                    DownstreamBottomElevationUnits = NewUnitsParam
                End If
                tempSingle = DownstreamBottomElevation
                Call ChangeSingleValue(ChangeCode, NewSingleParam, tempSingle, ChangeJctSpecificParamsRet)
                If ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrNone Then
                    If tempSingle > 0 Then
                        DownstreamBottomElevation = tempSingle
                    Else
                        ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            Case ChangeParamsEnum.prmJctWeirDownstreamWeirHeight
                'Must pass in new units
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    'No new units passed in - if units exists, don't modify but modify the stored units
                    If Not UnitsExist(DownstreamWeirHeightUnits) Then DownstreamWeirHeightUnits = SolverUnits(0)
                Else
                    DownstreamWeirHeightUnits = NewUnitsParam
                End If
                tempSingle = DownstreamWeirHeight
                Call ChangeSingleValue(ChangeCode, NewSingleParam, tempSingle, ChangeJctSpecificParamsRet)
                If ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrNone Then
                    If tempSingle > 0 Then
                        DownstreamWeirHeight = tempSingle
                    Else
                        ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            ' The constant area can change only in constant mode; a table mode returns
            ' chngerrParamConflict and leaves the area unchanged.
            Case ChangeParamsEnum.prmJctWeirUpstreamArea
                tempSingle = UpstreamArea
                If UseUpstreamAreaData = 0 Then
                    Call ChangeSingleValue(ChangeCode, NewSingleParam, tempSingle, ChangeJctSpecificParamsRet)
                    If ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrNone Then
                        If tempSingle > 0 Then
                            UpstreamArea = tempSingle
                        Else
                            ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    'Constant upstream area is deactivated
                    ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrParamConflict
                End If

            ' Any nonzero mode, including -1 for infinite, returns chngerrParamConflict.
            Case ChangeParamsEnum.prmJctWeirDownstreamArea
                tempSingle = DownstreamArea
                If UseDownstreamAreaData = 0 Then
                    Call ChangeSingleValue(ChangeCode, NewSingleParam, tempSingle, ChangeJctSpecificParamsRet)
                    If ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrNone Then
                        If tempSingle > 0 Then
                            DownstreamArea = tempSingle
                        Else
                            ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    'Constant downstream area is deactivated
                    ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case Else
                'Value is not handled by this program
                ChangeJctSpecificParamsRet = ChangeObjErrorEnum.chngerrInvalidParamID

        End Select
        Return ChangeJctSpecificParamsRet
    End Function

#Region "Optimization"
    ''' <summary>
    ''' Backing store for the sizing level; the setter does no validation.
    ''' </summary>
    Public Property OptimizeFlag() As Integer
        Get
            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set(value As Integer)
            If EXE_Mode Then On Error Resume Next
            mvarOptimizeFlag = value
        End Set
    End Property
    ''' <summary>
    ''' Replaces this weir's sizing flag and constraint list with another weir's. The names pass
    ''' through AddConstraint, so empty names are dropped and the rest are trimmed.
    ''' </summary>
    Public Sub CopyOptimizationData(ByRef OtherValve As Weir)
        Dim ConstraintIndex As Integer, ConstraintCount As Integer
        Dim ConstraintName As String
        If EXE_Mode Then On Error Resume Next
        With OtherValve
            Call ClearConstraints()
            mvarOptimizeFlag = .OptimizeFlag
            ConstraintCount = .NumConstraints
            For ConstraintIndex = 1 To ConstraintCount
                ConstraintName = .ConstraintName(ConstraintIndex)
                Call AddConstraint(ConstraintName)
            Next ConstraintIndex
        End With
    End Sub
    ''' <summary>
    ''' Null or empty names are ignored; other names are trimmed and stored at the new last index
    ''' after the count is raised.
    ''' </summary>
    Public Sub AddConstraint(ByRef Name As String)
        'Add constraint
        If EXE_Mode Then On Error Resume Next
        If String.IsNullOrEmpty(Name) = True Then Exit Sub
        mvarNumConstraints = mvarNumConstraints + 1
        ReDim Preserve mvarConstraintName(mvarNumConstraints)
        mvarConstraintName(mvarNumConstraints) = Name.Trim
    End Sub
    ''' <summary>
    ''' Leaves an empty list backed by a two-slot array; slot 0 stays unused.
    ''' </summary>
    Public Sub ClearConstraints()
        mvarNumConstraints = 0
        ReDim mvarConstraintName(1)
    End Sub
    ''' <summary>
    ''' Out-of-range indexes are ignored, and the new name is stored untrimmed.
    ''' </summary>
    Public Sub RenameConstraint(ByRef Index As Integer, ByRef NewName As String)
        'Rename a constraint
        If Index > 0 And Index <= mvarNumConstraints Then
            mvarConstraintName(Index) = NewName
        End If
    End Sub
    ''' <summary>
    ''' Returns True and puts the 1-based position of the first exact match in ConstraintIndex, or
    ''' returns False and leaves ConstraintIndex as passed.
    ''' </summary>
    Public Function FindConstraint(ByRef ConstraintName As String, Optional ByRef ConstraintIndex As Integer = 0) As Boolean
        Dim i As Integer
        'Determine if the constraint information is already in the list, and return the constraint index if it is
        If EXE_Mode Then On Error Resume Next
        FindConstraint = False
        For i = 1 To mvarNumConstraints
            If mvarConstraintName(i) = ConstraintName Then
                FindConstraint = True
                ConstraintIndex = i
                Exit For
            End If
        Next i
    End Function
    ''' <summary>
    ''' Removes the name at ConstraintIndex; the ConstraintName argument is not compared. Example:
    ''' with names A, B, C and index 2, C shifts into slot 2, slot 3 is blanked and the list shrinks
    ''' to A, C. The function assigns no result, so it always returns False.
    ''' </summary>
    Public Function RemoveConstraint(ByRef ConstraintName As String, ByRef ConstraintIndex As Integer) As Boolean
        'Remove a constraint
        Dim i As Integer
        If EXE_Mode Then On Error Resume Next
        If ConstraintIndex < mvarNumConstraints Then
            For i = ConstraintIndex To mvarNumConstraints - 1
                mvarConstraintName(i) = mvarConstraintName(i + 1)
            Next i
        End If
        mvarConstraintName(i) = ""
        mvarNumConstraints = mvarNumConstraints - 1
        ReDim Preserve mvarConstraintName(mvarNumConstraints)
    End Function
    Public ReadOnly Property NumConstraints() As Integer
        Get
            NumConstraints = mvarNumConstraints
        End Get
    End Property
    ''' <summary>
    ''' Indexes outside 1 to NumConstraints give an empty string.
    ''' </summary>
    Public ReadOnly Property ConstraintName(ByVal Index As Integer) As String
        Get
            If EXE_Mode Then On Error Resume Next
            If Index <= 0 Or Index > mvarNumConstraints Then
                ConstraintName = ""
            Else
                ConstraintName = mvarConstraintName(Index)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same search as FindConstraint, but returns only the position, or 0 when the name is absent.
    ''' </summary>
    Public ReadOnly Property GetConstraintIndexForJunction(ByVal ConstraintName As String) As Integer
        Get
            Dim i As Integer
            If EXE_Mode Then On Error Resume Next
            GetConstraintIndexForJunction = 0
            For i = 1 To mvarNumConstraints
                If mvarConstraintName(i) = ConstraintName Then
                    GetConstraintIndexForJunction = i
                    Exit For
                End If
            Next i
        End Get
    End Property
#End Region

    Public Sub TransientUpdate()

    End Sub

    ''' <summary>
    ''' Captures the three mass-flow fields in a new checkpoint object; LoadCheckpoint restores the
    ''' same three.
    ''' </summary>
    Public Function BuildCheckpoint() As Checkpoint.CheckpointWeir
        Dim TempCheckpoint As New Checkpoint.CheckpointWeir

        TempCheckpoint.DownstreamTankMassAccRate = DownstreamTankMassAccRate
        TempCheckpoint.UpstreamTankMassAccRate = UpstreamTankMassAccRate
        TempCheckpoint.WeirMassFlow = WeirMassFlow

        BuildCheckpoint = TempCheckpoint
    End Function

    Public Sub LoadCheckpoint(Chk As Checkpoint.CheckpointWeir)
        DownstreamTankMassAccRate = Chk.DownstreamTankMassAccRate
        UpstreamTankMassAccRate = Chk.UpstreamTankMassAccRate
        WeirMassFlow = Chk.WeirMassFlow
    End Sub

    ''' <summary>
    ''' Built once, on first access, with the two options None and Ignore Weir; later reads return
    ''' the same dictionary.
    ''' </summary>
    Public ReadOnly Property SpecialConditionOptions As Dictionary(Of SpecCondEnum, String)
        Get
            If mvarSpecialConditionOptions Is Nothing Then
                mvarSpecialConditionOptions = New Dictionary(Of SpecCondEnum, String)
                mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_NONE, "None")
                mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_IGNORE, "Ignore Weir")
            End If
            Return mvarSpecialConditionOptions
        End Get
    End Property
End Class
