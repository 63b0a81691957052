' Holds the settings and run state of a surge tank junction: tank geometry and gas pressure,
' one-way check valve options, flow restrictor and connector pipe data, per-pipe K factors and
' elevation deltas, accumulated volume data, transient data sets and events. The routine shown
' copies chosen groups of these settings from another junction's surge tank into this one. The
' caller passes a grid where each row has a checkbox in column 1 and a list-item code in RowData,
' and each checked row copies one group. Transient pressure data is copied only when its units
' match SurfacePressureUnits or are "Percent". A mismatch queues error lines on the parent
' junction and makes the copy return True.
Option Strict Off
Option Explicit On

Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.SpectralMeasurements
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class SurgeTank
    Public CheckValveState As Integer
    Public FlowRateOut As Double
    Public LastPressure As Single
    Public LiquidHeightFt As Double
    Public PressureGas As Double
    Public SurgeTankDrainedFlag As Boolean
    Public SurgeTankDrainedTime As Single
    ''' <summary>
    ''' Per-pipe inlet K factors; the grid copy fills indices 1 through NumJctTypePipes, matching
    ''' pipe numbers rather than starting at zero.
    ''' </summary>
    Private mvarK_In() As Single
    ''' <summary>
    ''' Per-pipe outlet K factors, filled over the same 1-based range and in the same loop as
    ''' mvarK_In, so the two arrays always come from the same source pipe.
    ''' </summary>
    Private mvarK_Out() As Single
    Public CloseFlowrateSolver As Single
    Public DeltaPressureSolver As Single
    ''' <summary>
    ''' Per-pipe elevation deltas, indexed 1 through NumJctTypePipes; all entries share the single
    ''' unit string ElevationDeltaUnits.
    ''' </summary>
    Private mvarElevationDelta() As Single
    Public ElevationDeltaUnits As String
    Public InitialLiquidHeight As Double
    Public InitialPressure As Double
    Public InitialOutFlow As Double
    Public SurfacePressureSolver As Single
    Public TankHeight As Single
    Public TankHeightUnits As String
    Public TankArea As Single
    Public TankAreaUnits As String
    Public SurfacePressure As Single
    Public SurfacePressureUnits As String
    Public OneWaySurgeTank As Integer
    Public CheckValveCv As Single
    Public DeltaPressureType As Integer
    Public DeltaPressure As Single
    Public DeltaPressureUnits As String
    Public InitialCheckValveState As Integer
    Public DippingTubeUsed As Integer
    Public DippingTubeBottom As Single
    Public DippingTubeBottomUnits As String
    Public Polytropic As Single
    Public FlowRestrictor As Integer
    Public Cd_In As Single
    Public Cd_Out As Single
    Public FlowArea As Single
    Public FlowAreaUnits As String
    Public ConnectorPipe As Integer
    Public FrictionFactor As Single
    Public PipeDiameter As Single
    Public PipeDiameterUnits As String
    Public PipeArea As Single
    Public PipeAreaUnits As String
    Public Length As Single
    Public LengthUnits As String
    Public ElevChange As Single
    Public ElevChangeUnits As String
    Public UseTankAccumulatedVolData As Integer
    ''' <summary>
    ''' Accumulated volume data for the tank; the grid copy clears it and then refills it from the
    ''' source rather than merging point by point.
    ''' </summary>
    Private mvarTankAccVolData As RawDataSet
    Public UseReferencePressure As Integer
    Public ReferenceLiquidHeight As Single
    Public ReferenceLiquidHeightUnits As String
    Public PctDependentValues As Integer
    Public AbsoluteTime As Integer
    Private mvarOptimizeFlag As Integer
    Private mvarNumMDParameters As Integer
    Private mvarMDParameters() As Integer
    Private mvarMDStore As DynamicArray
    Public ReferencePressurePSIA As Single          ' Used to set ReferencePressure and LastPressure for solver to that value in PSIA for Friction Factor
    Public JctHasPipeValues As Boolean         ' True if this junction has pipe configuration data
    Public JctHasRestrictedArea As Boolean
    Public JctHasConstraints As Boolean
    Public JctHasEvents As Boolean
    Public JctHasCostData As Boolean
    Public JctSupportsSpecialCondition As Boolean ' Dialog supports Special Condition
    Public JctSupportsTransientData As Boolean    ' Set in form_load for junction dialogs without Transient Data
    Public JctSupportsTransientDataInOutfile As Boolean    ' Indicates out files display transient data for surge tank
    Public JctSupportsReferencePressure As Boolean    ' Set if the junction dialog supports reference pressure
    Public JctDirectionalType As Boolean        ' Set to True if junction allows flow in one direction only
    Public NumTransientDataTypes As Integer     ' Number of transient data types the junction model may accept
    Public NumTransientOutput As Integer        ' Number of transient data types written to output file
    Public JctTypeName As String                ' Different for each junction type, Short filename preceeded by jct
    Public JctTypeVerNum As Integer
    Public ParentJctIndex As Integer
    Public NumJctTypePipes As Integer           ' Number of pipes needed for junction specific pipe data
    ''' <summary>
    ''' Backing field for a pipe-count limit; NumJctTypePipes, not this value, bounds the per-pipe
    ''' copy loops below.
    ''' </summary>
    Private mvarMaxNumPipes As Integer
    Public NumJctTypePopUpLines As Integer      ' Number of pop up form lines
    Private mvarTransientSpecialCondition As Integer
    Private mvarSpecialConditionOptions As Dictionary(Of SpecCondEnum, String)
    Private mvarNumPropDefs As Integer
    Dim mvarPropDefString() As String           ' Text string of property names which have default values available
    Dim mvarPropDefStatus() As Integer          ' Indicator of default status of a property (0=Don't use default, 1=Use Default; IO Form Fill, 2=Use Default, immediate)
    Public PipeDiameterFt As Single             ' Used to store interim conversion to ft of imperial data
    ''' <summary>
    ''' These *Ft fields hold values already converted to feet or square feet, so they are separate
    ''' from the user-entered values and unit strings above.
    ''' </summary>
    Public PipeAreaFt2 As Single
    Public PipeLengthFt As Single
    Public ElevChangeFt As Single
    Public OrificeAreaFt2 As Single
    Public AreaTankFt2 As Single
    Public HeightTankFt As Single
    Public DippingTubeBottomFt As Single
    ''' <summary>
    ''' Per-pipe inlet and outlet resistances; ResistanceDataExists records whether these arrays
    ''' carry data.
    ''' </summary>
    Private mvarResistanceIn() As Single
    Private mvarResistanceOut() As Single
    Public ResistanceDataExists As Boolean
    Private mvarPipeElevDeltaFt() As Single
    Public TransientExists As Boolean
    Public StartIndex As Integer
    Public SurgeTankOverflowFlag As Boolean
    Public SurgeTankOverflowTime As Single
    ''' <summary>
    ''' Set only through SetLoadFlagForObj in the code shown.
    ''' </summary>
    Private LoadFlag As Boolean

    Public Sub SetupInitialSolverData(SolverType As analysisTypeEnum)
    End Sub
    ''' <summary>
    ''' CBool turns 0 into False and any nonzero value into True, so 1 and -1 both set the flag; the
    ''' argument is ByRef but is never written.
    ''' </summary>
    Public Sub SetLoadFlagForObj(ByRef LoadFlagValue As Integer)
        LoadFlag = CBool(LoadFlagValue)
    End Sub

    ''' <summary>
    ''' Default indexed property, so obj(i) reads or replaces transient data set i directly; the
    ''' copy routine uses index 0 for the first set and index 1 for the second.
    ''' </summary>
    Default Public Property TransientData(ByVal Index As Integer) As RawDataSet
        Get
            TransientData = mvarTransientData(Index)
        End Get
        Set(ByVal value As RawDataSet)
            mvarTransientData(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' Copies the checked groups from SourceJct.JSurgeTank into this object. It returns False when
    ''' everything was accepted and True when at least one transient data set was rejected for
    ''' units. Later rows are still processed after a rejection.
    ''' </summary>
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As JunctionCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean
        ' In EXE mode any runtime error moves on to the next statement, so a failing assignment
        ' can leave a group partly copied while the return value still reflects only unit
        ' rejections.
        If EXE_Mode = True Then On Error Resume Next
        Dim i As Integer, RowValue As Integer
        Dim SourceJctIndex As Integer, PipeIndex As Integer

        ' Start from success; only the two transient units checks below change this.
        CopyJctTypeDataFromGrid = False

        Dim ConstObj As SurgeTank = SourceJct.JSurgeTank

        ' Every row from 0 is checked, including any header row, and RowData alone decides which
        ' group a checked row copies. Unchecked rows are skipped.
        For RowValue = 0 To GEGrid.Rows - 1
            If GEGrid.Cell(CellPropertySettings.flexcpChecked, RowValue, 1) = CellCheckedSettings.flexChecked Then
                Select Case GEGrid.RowData(RowValue)
                    Case jctsurgetanklistItems.jctsurgetanklistKFactors
                        For PipeIndex = 1 To NumJctTypePipes
                            ' If both junctions have the same pipe count, pipe i takes source pipe
                            ' i. Otherwise every pipe takes source pipe 1. For example, with 3
                            ' pipes here and 2 on the source, all three K_In entries get the
                            ' source's K_In(1). With NumJctTypePipes = 0 the loop does not run.
                            If NumJctTypePipes = SourceJct.NumberOfPipes Then
                                SourceJctIndex = PipeIndex
                            Else
                                SourceJctIndex = 1
                            End If
                            mvarK_In(PipeIndex) = ConstObj.K_In(SourceJctIndex)
                            mvarK_Out(PipeIndex) = ConstObj.K_Out(SourceJctIndex)
                        Next
                    Case jctsurgetanklistItems.jctsurgetanklistElevDelta
                        For PipeIndex = 1 To NumJctTypePipes
                            ' Same pipe mapping as for the K factors: one-to-one when the counts
                            ' match, otherwise source pipe 1 for every pipe.
                            If NumJctTypePipes = SourceJct.NumberOfPipes Then
                                SourceJctIndex = PipeIndex
                            Else
                                SourceJctIndex = 1
                            End If
                            mvarElevationDelta(PipeIndex) = ConstObj.ElevationDelta(SourceJctIndex)
                        Next
                        ' The units are copied once after the loop, because one unit string
                        ' applies to every pipe's elevation delta.
                        ElevationDeltaUnits = ConstObj.ElevationDeltaUnits
                    Case jctsurgetanklistItems.jctsurgetanklistTankHeight
                        TankHeight = ConstObj.TankHeight
                        TankHeightUnits = ConstObj.TankHeightUnits
                    Case jctsurgetanklistItems.jctsurgetanklistTankArea
                        TankArea = ConstObj.TankArea
                        TankAreaUnits = ConstObj.TankAreaUnits
                    Case jctsurgetanklistItems.jctsurgetanklistSurfacePressure
                        SurfacePressure = ConstObj.SurfacePressure
                        SurfacePressureUnits = ConstObj.SurfacePressureUnits
                    Case jctsurgetanklistItems.jctsurgetanklistFlowRestrictor
                        FlowRestrictor = ConstObj.FlowRestrictor
                    Case jctsurgetanklistItems.jctsurgetanklistCdFactors
                        Cd_In = ConstObj.Cd_In
                        Cd_Out = ConstObj.Cd_Out
                    Case jctsurgetanklistItems.jctsurgetanklistFlowArea
                        FlowArea = ConstObj.FlowArea
                        FlowAreaUnits = ConstObj.FlowAreaUnits
                    Case jctsurgetanklistItems.jctsurgetanklistConnectorPipe
                        ConnectorPipe = ConstObj.ConnectorPipe
                    Case jctsurgetanklistItems.jctsurgetanklistFricFactor
                        FrictionFactor = ConstObj.FrictionFactor
                    Case jctsurgetanklistItems.jctsurgetanklistPipeDiam
                        PipeDiameter = ConstObj.PipeDiameter
                        PipeDiameterUnits = ConstObj.PipeDiameterUnits
                    Case jctsurgetanklistItems.jctsurgetanklistPipearea
                        PipeArea = ConstObj.PipeArea
                        PipeAreaUnits = ConstObj.PipeAreaUnits
                    Case jctsurgetanklistItems.jctsurgetanklistLength
                        Length = ConstObj.Length
                        LengthUnits = ConstObj.LengthUnits
                    Case jctsurgetanklistItems.jctsurgetanklistElevChange
                        ElevChange = ConstObj.ElevChange
                        ElevChangeUnits = ConstObj.ElevChangeUnits
                    Case jctsurgetanklistItems.jctsurgetanklistOneWaySurgeTank
                        ' The check valve option, its Cv, delta pressure type, value and units,
                        ' and the initial valve state are copied as one group, so the valve
                        ' settings always come from the same source.
                        OneWaySurgeTank = ConstObj.OneWaySurgeTank
                        CheckValveCv = ConstObj.CheckValveCv
                        DeltaPressureType = ConstObj.DeltaPressureType
                        DeltaPressure = ConstObj.DeltaPressure
                        DeltaPressureUnits = ConstObj.DeltaPressureUnits
                        InitialCheckValveState = ConstObj.InitialCheckValveState
                    Case jctsurgetanklistItems.jctsurgetanklistUseTankAreaData
                        UseTankAccumulatedVolData = ConstObj.UseTankAccumulatedVolData
                    Case jctsurgetanklistItems.jctsurgetanklistTankAreaData
                        ' Insert Tank Area and Volume data here
                        ClearAllTankAccVolData(False)
                        ' The clear comes first so no points from the old data survive alongside
                        ' the source's points.
                        mvarTankAccVolData.CopyMeFrom(ConstObj.TankAccVolData)
                    Case jctsurgetanklistItems.jctsurgetanklistFirstTransientData
                        ' A set is rejected only when its Y units differ from this tank's
                        ' SurfacePressureUnits and are not "Percent". For example, local "psig"
                        ' against source "bar" is rejected, while source "Percent" is accepted
                        ' whatever the local units are. Because the local units are the reference,
                        ' the surface pressure units row must already hold the wanted units.
                        If SurfacePressureUnits <> ConstObj.TransientData(0).YUnits(1) And ConstObj.TransientData(0).YUnits(1) <> "Percent" Then
                            ' Three lines go into the parent junction's error array, so
                            ' ParentJctIndex must point at this tank's junction in JctObj.
                            JctObj(ParentJctIndex).AddStringToErrorArray(
                                "Junction J" &
                                JctObj(ParentJctIndex).Number &
                                " - New transient data units (" &
                                ConstObj.TransientData(0).YUnits(1) &
                                ") do not match original Surface Pressure units (" &
                                SurfacePressureUnits &
                                ").")
                            JctObj(ParentJctIndex).AddStringToErrorArray(
                                "  -- Set the transient data units for J" &
                                JctObj(ParentJctIndex).Number &
                                " by selecting the correct Surface Pressure units")
                            JctObj(ParentJctIndex).AddStringToErrorArray(
                                "  -- on the Tank Model tab, or by applying changes to the J" &
                                JctObj(ParentJctIndex).Number &
                                " Surface Pressure.")
                            ' Flags the rejection to the caller. Existing transient data 0 is left
                            ' untouched.
                            CopyJctTypeDataFromGrid = True
                        Else
                            ' The set is cleared before copying so none of its old points remain.
                            ' PctDependentValues is then taken from the same source as the data.
                            ClearAllTransientData(0, False)
                            Me.mvarTransientData(0).CopyMeFrom(ConstObj.TransientData(0))
                            PctDependentValues = ConstObj.PctDependentValues
                        End If
                    Case jctsurgetanklistItems.jctsurgetanklistSecondTransientData
                        ' The same units rule is applied to the second transient set, again
                        ' checked against SurfacePressureUnits.
                        If SurfacePressureUnits <> ConstObj.TransientData(1).YUnits(1) And ConstObj.TransientData(1).YUnits(1) <> "Percent" Then
                            JctObj(ParentJctIndex).AddStringToErrorArray(
                                "Junction J" &
                                JctObj(ParentJctIndex).Number &
                                " - New transient data units (" &
                                ConstObj.TransientData(1).YUnits(1) &
                                ") do not match original Surface Pressure units (" &
                                SurfacePressureUnits &
                                ").")
                            JctObj(ParentJctIndex).AddStringToErrorArray(
                                "  -- Set the transient data units for J" &
                                JctObj(ParentJctIndex).Number &
                                " by selecting the correct Surface Pressure units")
                            JctObj(ParentJctIndex).AddStringToErrorArray(
                                "  -- on the Tank Model tab, or by applying changes to the J" &
                                JctObj(ParentJctIndex).Number &
                                " Surface Pressure.")
                            ' Flags the rejection. Transient data 1 keeps its previous contents.
                            CopyJctTypeDataFromGrid = True
                        Else
                            ' The clear-then-copy order matches the first set, and
                            ' PctDependentValues is again copied from the source with the data.
                            ClearAllTransientData(1, False)
                            Me.mvarTransientData(1).CopyMeFrom(ConstObj.TransientData(1))
                            PctDependentValues = ConstObj.PctDependentValues
                        End If
                    Case jctsurgetanklistItems.jctsurgetanklistTransientSpecialCondition
                        TransientSpecialCondition = ConstObj.TransientSpecialCondition
                    Case jctsurgetanklistItems.jctsurgetanklistRepeatTransient
                        ' Both repeat flags are copied together, one for each transient data set.
                        RepeatTransient(0) = ConstObj.RepeatTransient(0)
                        RepeatTransient(1) = ConstObj.RepeatTransient(1)
                    Case jctsurgetanklistItems.jctsurgetanklistAbsoluteTime
                        AbsoluteTime = ConstObj.AbsoluteTime
                    Case jctsurgetanklistItems.jctsurgetanklistFirstEvent
                        ' All eight attributes of event 0 are copied together, so its parameter,
                        ' operator, value, units and both location/object pairs describe one
                        ' consistent event.
                        EventParameter(0) = ConstObj.EventParameter(0)
                        EventOperator(0) = ConstObj.EventOperator(0)
                        EventValue(0) = ConstObj.EventValue(0)
                        EventValueUnits(0) = ConstObj.EventValueUnits(0)
                        EventFirstLocation(0) = ConstObj.EventFirstLocation(0)
                        EventFirstObject(0) = ConstObj.EventFirstObject(0)
                        EventSecondLocation(0) = ConstObj.EventSecondLocation(0)
                        EventSecondObject(0) = ConstObj.EventSecondObject(0)
                    Case jctsurgetanklistItems.jctsurgetanklistSecondEvent
                        ' Event 1 is copied the same way, independently of event 0, so each event
                        ' has its own grid row.
                        EventParameter(1) = ConstObj.EventParameter(1)
                        EventOperator(1) = ConstObj.EventOperator(1)
                        EventValue(1) = ConstObj.EventValue(1)
                        EventValueUnits(1) = ConstObj.EventValueUnits(1)
                        EventFirstLocation(1) = ConstObj.EventFirstLocation(1)
                        EventFirstObject(1) = ConstObj.EventFirstObject(1)
                        EventSecondLocation(1) = ConstObj.EventSecondLocation(1)
                        EventSecondObject(1) = ConstObj.EventSecondObject(1)
                    Case jctsurgetanklistItems.jctsurgetanklistRefPressure
                        ' The reference pressure switch is copied with its liquid height and
                        ' units, so the height is always read in the units it was entered in.
                        UseReferencePressure = ConstObj.UseReferencePressure
                        ReferenceLiquidHeight = ConstObj.ReferenceLiquidHeight
                        ReferenceLiquidHeightUnits = ConstObj.ReferenceLiquidHeightUnits
                    Case jctsurgetanklistItems.jctsurgetanklistDippingTubeUse
                        ' Only the on/off setting is copied here; the bottom position has its own
                        ' row, so a tube can be enabled while keeping this tank's existing bottom
                        ' depth.
                        DippingTubeUsed = ConstObj.DippingTubeUsed
                    Case jctsurgetanklistItems.jctsurgetanklistDippingTubeBottom
                        DippingTubeBottom = ConstObj.DippingTubeBottom
                        DippingTubeBottomUnits = ConstObj.DippingTubeBottomUnits
                    Case jctsurgetanklistItems.jctsurgetanklistPolytropic
                        ' Polytropic is copied as a bare number with no unit string.
                        Polytropic = ConstObj.Polytropic
                End Select
            End If
        Next RowValue

        ' Releases only the local reference; the source junction's surge tank is not changed.
        ConstObj = Nothing

    End Function
End Class
