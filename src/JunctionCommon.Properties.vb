' Exposes a junction's state as properties: raw and feet-converted elevations, connected pipe
' numbers, status and initial-condition fields, cost counts, and typed accessors for whichever
' specific component object the junction holds. Several setters keep derived state in step:
' Elevation, ElevationOut and ElevationUnits refresh the feet values mvarJctElevation and
' mvarJctElevationOut, and changes to the pipe count or junction index are pushed into
' mvarInternalType. Setting Number renumbers the junction across the tag register, scenarios,
' graphics tags, bookmarks, workspace groups, raw data, connected pipes, every junction's event
' links and layers. All of those updates receive the old tag, so mvarNumber takes the new value
' only at the end. RemoveDisconnectedDBs prunes cost database entries that no longer resolve, and
' the two recent-output methods save and restore OutputTemperatureStag and OutputPressureStag as a
' pair.
Option Strict Off
Option Explicit On

Partial Friend Class JunctionCommon
    ' ********************************************************************************************
    ' This class module contains the declaration and code to manage a JunctionCommon object.
    ' ********************************************************************************************

    ' Class level variables

    ' Input variable for initial geometry processing


    Public ReadOnly Property OptLinking() As Object
        Get
            ' When EXE_Mode is set, any error below is skipped instead of raised, so the property
            ' can come back with its default value (Nothing for Object) rather than failing; the
            ' other setters and getters that open with this line behave the same way.
            If EXE_Mode Then On Error Resume Next

            ' AndAlso means the optimization level is read only when automated sizing is in use.
            ' Link data is returned only for discrete optimization; every other case returns the
            ' integer 0, so callers must handle either whatever LinkData returns or a plain
            ' number.
            If IsAutomatedSizingUsedAny() AndAlso JctOptimizationLevel = optlevelEnum.optlevelDiscrete Then
                OptLinking = mvarInternalType.LinkData()
            Else
                OptLinking = 0
            End If
        End Get
    End Property

    Public Property JctIndex() As Integer
        Get
            JctIndex = mvarJctIndex
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error Resume Next

            ' Only a real change is stored and forwarded, so mvarInternalType carries the same
            ' parent index as this junction; if no internal type exists yet, the index is kept
            ' only here.
            If JctIndex <> Value Then
                mvarJctIndex = Value
                If mvarInternalType IsNot Nothing Then
                    mvarInternalType.ParentJctIndex = mvarJctIndex
                End If
            End If
        End Set
    End Property

    Public ReadOnly Property JOrifice() As Orifice
        Get
            ' When mvarOrifice is Nothing the assignment is skipped and the property returns
            ' Nothing, so callers must test for Nothing when the junction is of another kind;
            ' every J-prefixed accessor in this class follows this pattern.
            If mvarOrifice IsNot Nothing Then JOrifice = mvarOrifice
        End Get
    End Property

    Public ReadOnly Property JPresKnown() As AssignedPressure
        Get
            If mvarPressureKnown IsNot Nothing Then JPresKnown = mvarPressureKnown
        End Get
    End Property

    Public ReadOnly Property JPump() As Pump
        Get
            If mvarPump IsNot Nothing Then JPump = mvarPump
        End Get
    End Property

    Public ReadOnly Property JTank() As Tank
        Get
            If mvarTank IsNot Nothing Then JTank = mvarTank
        End Get
    End Property

    Public ReadOnly Property JScreen() As Screen_Cls
        Get
            If mvarScreen IsNot Nothing Then JScreen = mvarScreen
        End Get
    End Property
    Public ReadOnly Property JSpray() As Spray
        Get
            If mvarSpray IsNot Nothing Then JSpray = mvarSpray
        End Get
    End Property
    Public ReadOnly Property JTeeWye() As TeeWye
        Get
            If mvarTeeWye IsNot Nothing Then JTeeWye = mvarTeeWye
        End Get
    End Property

    Public Property Notes() As String
        Get
            Notes = mvarNotes
        End Get
        Set(ByVal Value As String)
            mvarNotes = Value
        End Set
    End Property

    Public Property SolutionStatus() As Integer
        Get
            SolutionStatus = mvarSolutionStatus
        End Get
        Set(ByVal Value As Integer)
            mvarSolutionStatus = Value
        End Set
    End Property

    Public Property ModelStatus() As Integer
        Get
            ModelStatus = mvarModelStatus
        End Get
        Set(ByVal Value As Integer)
            mvarModelStatus = Value
        End Set
    End Property

    Public Property SpecialCondition() As Integer
        Get
            SpecialCondition = mvarSpecialCondition
        End Get
        Set(ByVal Value As Integer)
            mvarSpecialCondition = Value
            ' The value is also written to SpecialConditionSolver, so both hold the same value
            ' after every assignment made through this setter.
            SpecialConditionSolver = mvarSpecialCondition
        End Set
    End Property

    Public Property InitialTemperatureUnits() As String
        Get
            InitialTemperatureUnits = mvarInitialTemperatureUnits
        End Get
        Set(ByVal Value As String)
            mvarInitialTemperatureUnits = Value
        End Set
    End Property
    Public Property InitialTemperature() As Double
        Get
            InitialTemperature = mvarInitialTemperature
        End Get
        Set(ByVal Value As Double)
            mvarInitialTemperature = Value
        End Set
    End Property

    Public Property InitialPressureUnits() As String
        Get
            InitialPressureUnits = mvarInitialPressureUnits
        End Get
        Set(ByVal Value As String)
            mvarInitialPressureUnits = Value
        End Set
    End Property
    Public Property InitialPressure() As Double
        Get
            InitialPressure = mvarInitialPressure
        End Get
        Set(ByVal Value As Double)
            mvarInitialPressure = Value
        End Set
    End Property

    Public Property InitialPressureType() As Integer
        Get
            InitialPressureType = mvarInitialPressureType
        End Get
        Set(ByVal Value As Integer)
            mvarInitialPressureType = Value
        End Set
    End Property

    ' Note: this property is reported in feet (ft).
    Public ReadOnly Property JctElevation(Optional ByVal Location As Integer = 1) As Single
        Get
            ' Location 1, or any location when no second elevation is used, returns the inlet
            ' value; Location 2 returns the outlet value; any other Location falls back to the
            ' inlet value. Example: with SecondElevationUsed off, JctElevation(2) returns
            ' mvarJctElevation even if ElevationOut differs.
            If Location = 1 Or Not SecondElevationUsed Then
                JctElevation = mvarJctElevation
            ElseIf Location = 2 Then
                JctElevation = mvarJctElevationOut
            Else
                JctElevation = mvarJctElevation
            End If
        End Get
    End Property

    Public Property ElevationUnits() As String
        Get
            ElevationUnits = mvarElevationUnits
        End Get
        Set(ByVal Value As String)
            'UPGRADE_NOTE: On Error was changed to On Error Resume Next. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CE2965B9-C2A5-476A-B7CD-CAF6C0D71DF0"'
            If EXE_Mode Then On Error Resume Next

            ' Valid units are trimmed, stored, and used to rescale the raw Elevation and
            ' ElevationOut, so changing units never alters the raw numbers. Example: Elevation 10
            ' with a conversion factor of 2 gives mvarJctElevation 20. Unknown units set the name
            ' to "None" and both feet values to 0, while the raw values stay intact for a later
            ' valid assignment.
            If UnitsExist(Value) Then
                mvarElevationUnits = Value.Trim()

                mvarJctElevation = Convert_To_Feet(mvarElevationUnits) * mvarElevation
                ' A nonzero SecondElevationUsed converts the separate outlet elevation; otherwise
                ' the outlet feet value copies the inlet one, keeping the pair consistent for
                ' JctElevation.
                If SecondElevationUsed <> 0 Then
                    mvarJctElevationOut = Convert_To_Feet(mvarElevationUnits) * mvarElevationOut
                Else
                    mvarJctElevationOut = mvarJctElevation
                End If
            Else
                mvarElevationUnits = "None"

                mvarJctElevation = 0
                mvarJctElevationOut = 0
            End If
        End Set
    End Property

    Public Property Elevation() As Single
        Get
            Elevation = mvarElevation
        End Get
        Set(ByVal Value As Single)
            'UPGRADE_NOTE: On Error was changed to On Error Resume Next. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CE2965B9-C2A5-476A-B7CD-CAF6C0D71DF0"'
            If EXE_Mode Then On Error Resume Next

            ' Only a changed value triggers recomputation. With unknown units the raw value is
            ' stored but the feet values keep their previous contents. The outlet feet value
            ' follows the inlet only while no second elevation is used.
            If mvarElevation <> Value Then
                mvarElevation = Value

                If UnitsExist(mvarElevationUnits) Then
                    mvarJctElevation = Convert_To_Feet(mvarElevationUnits) * mvarElevation

                    If Not SecondElevationUsed Then
                        mvarJctElevationOut = mvarJctElevation
                    End If
                End If
            End If
        End Set
    End Property

    Public ReadOnly Property PipeNumber(ByVal Index As Integer) As Integer
        Get
            'UPGRADE_NOTE: On Error was changed to On Error Resume Next. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CE2965B9-C2A5-476A-B7CD-CAF6C0D71DF0"'
            If EXE_Mode Then On Error Resume Next

            ' Tee/wye and three-way valve junctions are bounded at three connections regardless of
            ' mvarNumberOfPipes; other types use the current pipe count. Out-of-range indexes
            ' return 0 instead of raising, e.g. Index 4 on a tee returns 0. A stored number can
            ' carry a sign, which the Number setter passes to UpdateJctTag.
            If JctType = JctTypeEnum.jctTeeWye Or JctType = JunctionTypeEnum.THREE_WAY_VALVE Then
                If Index <= 0 Or Index > 3 Then
                    PipeNumber = 0
                Else
                    PipeNumber = mvarPipeNumber(Index)
                End If
            Else
                If Index <= 0 Or Index > mvarNumberOfPipes Then
                    PipeNumber = 0
                Else
                    PipeNumber = mvarPipeNumber(Index)
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reads through the private mvarNumberOfPipes property, so the value comes from
    ''' mvarTempNumPipes.
    ''' </summary>
    Public ReadOnly Property NumberOfPipes() As Integer
        Get
            NumberOfPipes = mvarNumberOfPipes
        End Get
    End Property

    Public Property Name() As String
        Get
            Name = mvarName
        End Get
        Set(ByVal Value As String)
            'UPGRADE_NOTE: On Error was changed to On Error Resume Next. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CE2965B9-C2A5-476A-B7CD-CAF6C0D71DF0"'
            If EXE_Mode Then On Error Resume Next

            ' The name is cleaned before comparison, so a value that differs only in what
            ' Clean_String removes counts as unchanged: GraphicsChange is not set and the label is
            ' not refreshed.
            Value = Clean_String(Value, Nothing)

            If mvarName <> Value Then
                ' Temporary objects never set GraphicsChange; the label is refreshed only when not
                ' loading.
                If Not ThisIsATempObj Then
                    GraphicsChange = True
                End If

                mvarName = Value

                If Not LoadFlag Then UpdateJctLabel(True)
            End If
        End Set
    End Property

    Public ReadOnly Property NumCostDBsUsed() As Integer
        Get
            NumCostDBsUsed = mvarNumCostDBsUsed
        End Get
    End Property

    Public ReadOnly Property NumCostItems() As Integer
        Get
            NumCostItems = mvarNumCostItems
        End Get
    End Property

    Public ReadOnly Property NumCostMults() As Integer
        Get
            NumCostMults = mvarNumCostMults
        End Get
    End Property

    ' Backing store function for CC
    Public Property Number() As Integer
        Get
            Number = mvarNumber
        End Get
        Set(ByVal Value As Integer)
            ' *************************************************************
            ' * Change Case - Property procedure
            ' *
            ' * Changes the tag number of the current object.
            ' *************************************************************

            Dim Cmp2Index As Integer
            Dim EventSegment As Integer
            Dim EventParmType As Integer
            Dim JctIndex2 As Integer
            Dim PipeIndex As Integer
            Dim PipeIndex2 As Integer
            Dim JunctionIndex As Integer

            'UPGRADE_NOTE: On Error was changed to On Error Resume Next. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CE2965B9-C2A5-476A-B7CD-CAF6C0D71DF0"'
            If EXE_Mode Then On Error Resume Next

            ' Nothing happens when the tag is unchanged. Every update below receives the old tag
            ' through mvarNumber and the new one through Value, so mvarNumber must keep the old
            ' value until all of them have run.
            If Value <> mvarNumber Then
                ' Make an Event Log entry
                If Not LoadFlag Then
                    ' While LoadFlag is set, the tag register, scenarios, graphics tags,
                    ' bookmarks, workspace groups, raw data and pump takeoff links are left alone;
                    ' the design alert, pipe, event, PFA and layer updates that follow run in
                    ' every case.
                    ComponentData.JctTagRegister.ChangeTag(mvarNumber, Value, ComponentData.ScenarioMgr.CurrentPathName, JctIndex, JctType)
                    ComponentData.ScenarioMgr.Scenario(ComponentData.ScenarioMgr.CurrentNumber).ChangeScenarioJctPipe(ComponentData.objtypesEnum.objtypeJct, mvarNumber, Value, mvarName, JctType)
                    ComponentData.ScenarioMgr.ChangeChildrenTags(1, ComponentData.ScenarioMgr.CurrentPathName, mvarNumber, Value, mvarName, JctType)

                    ' Update any tag numbers and/or object types associated with the
                    ' tags displayed on the graphics window.
                    GraphItemsUpdateJctTags(mvarNumber, Value)

                    ' Update any tag numbers associated with a bookmarks.
                    ComponentData.Bookmarks.ChangeBookmarkTag(mvarNumber, Value, 1)

                    ' Update any tag numbers in the workspace groups.
                    ComponentData.WkspGroups.ChangeObjTag(ComponentData.objtypesEnum.objtypeJct, mvarNumber, Value)


                    ' Update any tag numbers associated with raw data blocks.
                    If Not EmptyString(RawDataFileName) Then
                        'Remove the current datafilename-jctnum tag from matrix
                        ComponentData.RawDataManager.RemoveRawDataReference(RawDataFileName, mvarNumber, ComponentData.ScenarioMgr.CurrentNumber)
                        ' The raw data reference moves by removing the old-tag entry for the
                        ' current scenario and adding one under the new tag.
                        JctIndex2 = ComponentData.RawDataManager.AddRawDataReference(RawDataFileName, Value, ComponentData.ScenarioMgr.CurrentNumber, 1)
                    End If

                    ' If this component is a SPR, update the sprDataFile dimension
                    If JctType = JctTypeEnum.JctPump Then
                        ' Pump junctions also have mvarInternalType relink their raw data from the
                        ' old tag to the new one.
                        Call mvarInternalType.UpdateRawDataLink(mvarNumber, Value)
                    End If

                    ' For category 2 pumps the partner pump's link back to this pump is updated.
                    ' The upstream partner is used when one is set, otherwise the downstream one,
                    ' so at most one partner changes per renumber. Example: with
                    ' UpstreamJctForTakeoffCalcs 7, junction 7's pump gets
                    ' DownstreamJctForTakeoffCalcs = Value.
                    If JctType = JctTypeEnum.JctPump AndAlso JPump.PumpCategory = 2 Then
                        If JPump.UpstreamJctForTakeoffCalcs > 0 Then
                            JctObj(Workspace_Mod.JctIndexFromTag(JPump.UpstreamJctForTakeoffCalcs)).JPump.DownstreamJctForTakeoffCalcs = Value
                        ElseIf JPump.DownstreamJctForTakeoffCalcs > 0 Then
                            JctObj(Workspace_Mod.JctIndexFromTag(JPump.DownstreamJctForTakeoffCalcs)).JPump.UpstreamJctForTakeoffCalcs = Value
                        End If
                    End If
                End If

                ' If Design Alerts exist for this component, we need to update the associated maps that consist of collections of
                ' tags.
                If NumDesignAlerts > 0 Then ComponentData.DesignAlertMgr.ReMapAllObjectsAndSets()

                If Not ThisIsATempObj Then
                    GraphicsChange = True
                End If

                ' Each connected pipe is located by the absolute value of its stored number, and
                ' the sign is passed to UpdateJctTag along with the new tag. A pipe whose PipeObj
                ' entry is Nothing is skipped.
                For PipeIndex = 1 To mvarNumberOfPipes

                    PipeIndex2 = Workspace_Mod.PipeIndexFromTag(System.Math.Abs(mvarPipeNumber(PipeIndex)))
                    If PipeObj(PipeIndex2) IsNot Nothing Then
                        JctIndex2 = PipeObj(PipeIndex2).UpdateJctTag(System.Math.Sign(mvarPipeNumber(PipeIndex)), Value, JctIndex, True, False)
                    End If
                Next PipeIndex

                'update all assoc, elev, and assign elev' tags
                Cmp2Index = mvarNumber
                ' Every junction's events are scanned for references to the old tag. For transient
                ' types at or above single-event, segments 0 and 1 are both checked, and a
                ' first-object link equal to the old tag is rewritten only when that segment's
                ' parameter type is at least 1. An old tag of 0 is never rewritten, so unset links
                ' are not captured.
                For JunctionIndex = 1 To MaxJctIndex
                    With JctObj(JunctionIndex).SpecificJunctionType
                        If .JctHasEvents Then
                            Select Case .AbsoluteTime
                                Case Is >= TransientTypeEnum.TransientTypeSingleEvent
                                    For EventSegment = 0 To 1
                                        EventParmType = EventParameterType(.EventParameter(EventSegment))

                                        If EventParmType >= 1 And Cmp2Index > 0 Then
                                            If .EventFirstObject(EventSegment) = Cmp2Index Then .EventFirstObject(EventSegment) = Value
                                        End If
                                    Next EventSegment
                            End Select
                        End If
                    End With
                Next JunctionIndex

                ' The pulse location tag follows the renumber only under pfaAccessUse, and never
                ' when the old tag is 0.
                If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
                    If ComponentData.PFAParameters.PFAPulseLocationTag = mvarNumber And mvarNumber <> 0 Then ComponentData.PFAParameters.PFAPulseLocationTag = Value
                End If

                ' Layers are renumbered while mvarNumber still holds the old tag, which they need
                ' to find the entry.
                LayerRenumberObject(mvarNumber, Value, False)

                mvarNumber = Value

                ' The label is redrawn after the new tag is stored so it shows the new number;
                ' during loading it is not redrawn.
                If Not LoadFlag Then UpdateJctLabel(True)
            End If
        End Set
    End Property

    Public ReadOnly Property MaxNumPipes() As Integer
        Get
            MaxNumPipes = mvarMaxNumPipes
        End Get
    End Property

    ''' <summary>
    ''' Like JOrifice, returns Nothing unless this junction holds a valve object.
    ''' </summary>
    Public ReadOnly Property JValve() As Valve
        Get
            If mvarValve IsNot Nothing Then JValve = mvarValve
        End Get
    End Property

    Public ReadOnly Property JVolBal() As VolumeBalance
        Get
            If mvarVolBal IsNot Nothing Then JVolBal = mvarVolBal
        End Get
    End Property

    Public ReadOnly Property JBranch() As Branch
        Get
            If mvarBranch IsNot Nothing Then JBranch = mvarBranch
        End Get
    End Property

    Public ReadOnly Property JControlValve() As ControlValve
        Get
            If mvarControlValve IsNot Nothing Then JControlValve = mvarControlValve
        End Get
    End Property

    Public ReadOnly Property JDeadEnd() As DeadEnd
        Get
            If mvarDeadEnd IsNot Nothing Then JDeadEnd = mvarDeadEnd
        End Get
    End Property

    Public ReadOnly Property JVenturi() As Venturi
        Get
            If mvarVenturi IsNot Nothing Then JVenturi = mvarVenturi
        End Get
    End Property

    Public ReadOnly Property JElbow() As Bend
        Get
            If mvarElbow IsNot Nothing Then JElbow = mvarElbow
        End Get
    End Property

    Public ReadOnly Property JFlowKnown() As AssignedFlow
        Get
            If mvarFlowKnown IsNot Nothing Then JFlowKnown = mvarFlowKnown
        End Get
    End Property

    Public ReadOnly Property JGenComp() As GeneralComponent
        Get
            If mvarGenComp IsNot Nothing Then JGenComp = mvarGenComp
        End Get
    End Property

    Public ReadOnly Property JCheckValve() As CheckValve
        Get
            If mvarCheckValve IsNot Nothing Then JCheckValve = mvarCheckValve
        End Get
    End Property

    Public ReadOnly Property JReliefValve() As ReliefValve
        Get
            If mvarReliefValve IsNot Nothing Then JReliefValve = mvarReliefValve
        End Get
    End Property

    Public ReadOnly Property JAreaChange() As AreaChange
        Get
            If mvarAreaChange IsNot Nothing Then JAreaChange = mvarAreaChange
        End Get
    End Property

    Public ReadOnly Property JGasAccumulator() As GasAccumulator
        Get
            If mvarGasAccumulator IsNot Nothing Then JGasAccumulator = mvarGasAccumulator
        End Get
    End Property

    Public ReadOnly Property JAirValve() As AirValve
        Get
            If mvarAirValve IsNot Nothing Then JAirValve = mvarAirValve
        End Get
    End Property

    Public ReadOnly Property JLiquidAccumulator() As LiquidAccumulator
        Get
            If mvarLiqAccumulator IsNot Nothing Then JLiquidAccumulator = mvarLiqAccumulator
        End Get
    End Property

    Public ReadOnly Property JSurgeTank() As SurgeTank
        Get
            If mvarSurgeTank IsNot Nothing Then JSurgeTank = mvarSurgeTank
        End Get
    End Property

    Public ReadOnly Property JTurbine() As Turbine
        Get
            If mvarTurbine IsNot Nothing Then JTurbine = mvarTurbine
        End Get
    End Property

    Public ReadOnly Property JWeir() As Weir
        Get
            If mvarWeir IsNot Nothing Then JWeir = mvarWeir
        End Get
    End Property

    Public ReadOnly Property JctSupportsTransientData() As Boolean
        Get
            ' Reads straight through mvarInternalType with no EXE_Mode handling, so it requires
            ' mvarInternalType to be set.
            JctSupportsTransientData = mvarInternalType.JctSupportsTransientData
        End Get
    End Property

    ' the definitive set for temporary number of pipes.
    Private Property mvarNumberOfPipes() As Integer
        Get
            ' The pipe count lives in mvarTempNumPipes; assigning through this property also
            ' pushes a changed count to mvarInternalType.NumJctTypePipes, while writing
            ' mvarTempNumPipes directly does not.
            mvarNumberOfPipes = mvarTempNumPipes
        End Get
        Set(ByVal Value As Integer)
            If mvarTempNumPipes <> Value Then
                mvarTempNumPipes = Value
                If mvarInternalType IsNot Nothing Then mvarInternalType.NumJctTypePipes = Value
            End If
        End Set
    End Property

    Public ReadOnly Property JctOptimizationLevel() As optlevelEnum
        Get
            If EXE_Mode Then On Error Resume Next

            ' OptimizeFlag is cast to optlevelEnum; with EXE_Mode set, a failure such as a missing
            ' mvarInternalType leaves the enum default 0.
            JctOptimizationLevel = CType(mvarInternalType.OptimizeFlag, optlevelEnum)
        End Get
    End Property

    Public ReadOnly Property KBaseCostIndex(ByVal Index As Integer) As Integer
        Get
            ' Indexes outside 1 to mvarNumKBaseCosts return 0, the Integer default, rather than
            ' raising.
            If Index > 0 And Index <= mvarNumKBaseCosts Then KBaseCostIndex = mvarKBaseCostIndex(Index)
        End Get
    End Property

    Public ReadOnly Property NumCostTypeAmounts() As Integer
        Get
            NumCostTypeAmounts = mvarNumCostTypeAmounts
        End Get
    End Property

    Public ReadOnly Property NumEnergyCostDBsUsed() As Integer
        Get
            NumEnergyCostDBsUsed = mvarNumEnergyCostDBsUsed
        End Get
    End Property

    Public ReadOnly Property NumKBaseCosts() As Integer
        Get
            NumKBaseCosts = mvarNumKBaseCosts
        End Get
    End Property

    Public ReadOnly Property NumMaxCostGroups() As Integer
        Get
            NumMaxCostGroups = mvarNumMaxCostGps
        End Get
    End Property

    Public Property ElevationOut() As Single
        Get
            ElevationOut = mvarElevationOut
        End Get
        Set(ByVal Value As Single)
            'UPGRADE_NOTE: On Error was changed to On Error Resume Next. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CE2965B9-C2A5-476A-B7CD-CAF6C0D71DF0"'
            If EXE_Mode Then On Error Resume Next

            ' Unlike the Elevation setter, this recomputes the outlet feet value whenever the
            ' units are known, even with SecondElevationUsed off; JctElevation still reports the
            ' inlet value for Location 2 in that case, and the next Elevation change overwrites
            ' it.
            If mvarElevationOut <> Value Then
                mvarElevationOut = Value

                If UnitsExist(mvarElevationUnits) Then
                    mvarJctElevationOut = Convert_To_Feet(mvarElevationUnits) * mvarElevationOut
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns True when any cost database entry is missing or no longer sees its pricing field.
    ''' With CheckOnly nothing is removed and the scan stops at the first problem; otherwise each
    ''' removal restarts the scan from the first entry until a full pass finds nothing. If no
    ''' entries are left afterwards, "%ALL%" is added back.
    ''' </summary>
    Public Function RemoveDisconnectedDBs(Optional ByRef CheckOnly As Boolean = False) As Boolean

        If EXE_Mode Then On Error Resume Next

        Dim DBNum As Integer, i As Integer
        Dim Retrying As Boolean
        Dim tempstr As String

        RemoveDisconnectedDBs = False

        Retrying = True
        While Retrying

            Retrying = False

            'Remove any non-allocated data bases
            For i = 1 To mvarNumCostDBsUsed
                ' The scan stops at "%ALL%", so that entry and any entries after it are never
                ' checked or removed.
                If mvarCostDBDesc(i) = "%ALL%" Then Exit For  'Do not remove this string

                tempstr = mvarCostDBDesc(i)

                ' A DBNum of 0 means the description no longer matches a loaded database;
                ' otherwise the index is used to test whether the field is still connected.
                DBNum = GetDBIndex(tempstr)
                If DBNum = 0 Then
                    'Data base is now missing and must be removed. User has already been alerted.
                    If Not CheckOnly Then
                        Call RemoveCostDB(tempstr, False)
                        Retrying = True
                    End If
                    RemoveDisconnectedDBs = True
                    Exit For
                    ' Need to test pricing field individually
                ElseIf Not ComponentData.DatabaseObj(DBNum).IsDBFieldConnected(11) Then
                    'Cost object does not see field anymore
                    If Not CheckOnly Then
                        Call RemoveCostDB(tempstr, False)
                        Retrying = True
                    End If
                    RemoveDisconnectedDBs = True
                    Exit For
                End If
            Next i

        End While

        'If they have removed all DBs from the list, automatically use the "All database" option
        If mvarNumCostDBsUsed = 0 Then Call AddCostDB("%ALL%", False)

        'Do same for energy DBs
        If JctType = JctTypeEnum.JctPump Then

            ' Energy cost databases are pruned the same way for pump junctions only, testing field
            ' 15 and passing True to RemoveCostDB and AddCostDB so the energy list is changed
            ' instead of the cost list.
            Retrying = True
            While Retrying

                Retrying = False

                'Remove any non-allocated data bases
                For i = 1 To mvarNumEnergyCostDBsUsed
                    If mvarEnergyCostDBDesc(i) = "%ALL%" Then Exit For  'Do not remove this string

                    tempstr = mvarEnergyCostDBDesc(i)

                    DBNum = GetDBIndex(tempstr)
                    If DBNum = 0 Then
                        'Data base is now missing and must be removed. User has already been alerted.
                        If Not CheckOnly Then
                            Call RemoveCostDB(tempstr, True)
                            Retrying = True
                        End If
                        RemoveDisconnectedDBs = True
                        Exit For
                        ' Need to test pricing field individually
                    ElseIf Not ComponentData.DatabaseObj(DBNum).IsDBFieldConnected(15) Then
                        'Cost object does not see field anymore
                        If Not CheckOnly Then
                            Call RemoveCostDB(tempstr, True)
                            Retrying = True
                        End If
                        RemoveDisconnectedDBs = True
                        Exit For
                    End If
                Next i

            End While

            'If they have removed all DBs from the list, automatically use the "All database" option
            If mvarNumEnergyCostDBsUsed = 0 Then Call AddCostDB("%ALL%", True)

        End If

    End Function

    Public Sub SaveRecentOutputToTempVars()
        ' Saves the current OutputTemperatureStag and OutputPressureStag so
        ' LoadRecentOutputFromTempVars can restore them later; a second save overwrites the first.
        mvarRecentOutputTemperatureStag = OutputTemperatureStag
        mvarRecentOutputPressureStag = OutputPressureStag

    End Sub

    Public Sub LoadRecentOutputFromTempVars()

        ' Restores the pair from the most recent SaveRecentOutputToTempVars call, so the two calls
        ' must be made in save-then-load order for the outputs to be meaningful.
        OutputTemperatureStag = mvarRecentOutputTemperatureStag
        OutputPressureStag = mvarRecentOutputPressureStag

    End Sub
End Class
