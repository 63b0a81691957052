Option Strict Off
Option Explicit On

Imports Northwoods.Go
Imports AFT_ViewLayer_dot_Net
Imports DevExpress.XtraRichEdit.Model
Imports DevExpress.Utils.DXPadding
Imports DevExpress.Utils

Imports DevExpress.XtraEditors

Partial Friend Class JunctionCommon

    Private mvarNumber As Integer

    Public TransientDataExtrapolated As Boolean
    Public TransEventFlag As Integer
    Public StartIndex As Integer
    Public EventStartTime As Single
    Public EventStartTimeOffset As Single
    Public TimeLastEvent As Double
    Public PressureLocalPrevious As Double
    Public FlowLocalPrevious As Double
    Public NumTransientMessages As Integer

    'for keeping track of transient warning messages that occur during a run

    Public ReadOnly Property TransientMessages(ByVal Index As Integer) As String
        Get
            ' Callers use one-based indexes while the list is zero-based. Index 1 reads the first
            ' message, and an Index of 0 raises.
            TransientMessages = mvarTransientMessagesList.Item(Index - 1)

        End Get
    End Property

    Public ReadOnly Property TransientMessageTime(ByVal Index As Integer) As Single
        Get
            ' One-based like TransientMessages, so index n pairs the time with message n.
            TransientMessageTime = mvarTransientMessageTimeList.Item(Index - 1)
        End Get
    End Property

    Public PartialConnectedPipeStatus As Integer
    Public GasPocketExists As Boolean
    Public SavedErrorMessageExists As Boolean

    Public Property TransientJctNetFlow As Double
    Public TransientJctPressure As Double

    'used by Safety Values and Check Valves
    Public VaporPressure As Single
    Public rho As Single

    Public Property VRObject As AFTView_Junction

    Friend LaminarOrNonNewtonianCorrectionValue As Double
    Friend LaminarOrNonNewtonianCorrectionWasApplied As Boolean
    Friend SoundPowerLevel As Double

    Public ReadOnly Property GoJunction() As AFTView_Junction
        Get
            GoJunction = mGoJunction
        End Get
    End Property

    Public Property Locked() As Boolean
        Get
            ' Lock state is read from the image alone, while the setter changes both the image and
            ' the label.
            Locked = Not mGoJunction.Image.Movable
        End Get
        Set(ByVal Value As Boolean)
            mGoJunction.Image.Movable = Not Value
            mGoJunction.AFTLabel.Movable = Not Value
        End Set
    End Property
    Public Property LabelX() As Single
        Get
            LabelX = GoJunction.AFTLabel.Left - GoJunction.Image.Left
        End Get
        Set(ByVal value As Single)
            ' The center is captured before the label moves. Once the view is gone, the label move
            ' can shift the icon, and the saved center is written back.
            Dim CenterXTemp As Single = CenterX
            Dim CenterYTemp As Single = CenterY
            GoJunction.AFTLabel.Left = GoJunction.Image.Left + value
            If GoJunction.View Is Nothing Then
                'this keeps the AutoLabelPosition from moving icon when creating objects in VR
                CenterX = CenterXTemp
                CenterY = CenterYTemp
            End If
        End Set
    End Property
    Public Property LabelY() As Single
        Get
            LabelY = GoJunction.AFTLabel.Top - GoJunction.Image.Top
        End Get
        Set(ByVal value As Single)
            ' Same guard as LabelX: the center is restored when GoJunction.View is Nothing.
            Dim CenterXTemp As Single = CenterX
            Dim CenterYTemp As Single = CenterY
            GoJunction.AFTLabel.Top = GoJunction.Image.Top + value
            If GoJunction.View Is Nothing Then
                'this keeps the AutoLabelPosition from moving icon when creating objects in VR
                CenterX = CenterXTemp
                CenterY = CenterYTemp
            End If
        End Set
    End Property
    Public Property WSLabelColor As Drawing.Color
    Public Property WSLabelFont As Drawing.Font
    Public Property WSLabelFontItalic As Integer
    Public Property WSLabelFontBold As Integer
    Public Property WSLabelFontSize As Single
    Public Property WSLabelFontname As String

    Public JctType As Integer
    Public JctDataAppNum As Integer
    Public JctDataVersion As Integer
    Private mvarName As String = ""
    Private mvarTempNumPipes As Integer
    Private mvarPipeNumber() As Integer
    Private mvarImageSize As Single
    Public IconRotation As Integer
    Public IconIndex As Integer
    Public Defined As Boolean
    Private mvarElevation As Single
    Private mvarElevationOut As Single
    Private mvarElevationUnits As String
    Public SecondElevationUsed As Integer
    Public XActual As Single
    Public YActual As Single
    Public ZActual As Single
    Public ActualXYZUnits As String
    Public DesignFactor As Single
    Private mvarInitialPressureType As Integer
    Private mvarInitialPressure As Double
    Private mvarInitialPressureUnits As String
    Private mvarInitialTemperature As Double
    Private mvarInitialTemperatureUnits As String
    Public NumInitialConcentrations As Integer
    Public CustomName As String
    Public RawDataFileName As String
    Private mvarSpecialCondition As Integer
    Private mvarModelStatus As Integer
    Public JctClosedBy As String
    Public WorkspaceID As Integer
    Public VRLabelX As Single
    Public VRLabelY As Single
    Public ShowNameNum As Integer
    Public ShowOnWorkspace As Integer
    Public ShowInModelData As Integer
    Public ShowInOutput As Integer
    Public ShowOnVR As Integer
    Private mvarNotes As String
    Public TransientOutput As Integer
    Public StartRecord As Integer
    Public WSLabelDefaultLocation As Boolean

    Public Property LabelText() As String
        Get
            LabelText = GoJunction.AFTLabel.Text
        End Get
        Set(ByVal value As String)
            GoJunction.AFTLabel.Text = value
        End Set
    End Property

    Public NumDesignAlerts As Integer

    Private mvarDesignAlertSetID() As Integer
    ''' <summary>
    ''' As the Default property, indexing the junction itself reads and writes the design-alert set
    ''' ID, so jct(i) is jct.DesignAlertSetID(i). The index is passed straight to the array without
    ''' a bounds check.
    ''' </summary>
    Default Public Property DesignAlertSetID(ByVal Index As Integer) As Integer
        Get
            DesignAlertSetID = mvarDesignAlertSetID(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarDesignAlertSetID(Index) = Value
        End Set
    End Property
    Private mvarDesignAlertVersion() As Integer
    Public Property DesignAlertVersion(ByVal Index As Integer) As Integer
        Get
            DesignAlertVersion = mvarDesignAlertVersion(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarDesignAlertVersion(Index) = Value
        End Set
    End Property
    Private mvarDesignAlertObjType() As Integer
    Public Property DesignAlertObjType(ByVal Index As Integer) As Integer
        Get
            DesignAlertObjType = mvarDesignAlertObjType(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarDesignAlertObjType(Index) = Value
        End Set
    End Property

    Private mvarJctIndex As Integer

    Private mvarInternalType As Object

    Private mvarAirValve As AirValve
    Private mvarAreaChange As AreaChange
    Private mvarBranch As Branch
    Private mvarCheckValve As CheckValve
    Private mvarControlValve As ControlValve
    Private mvarDeadEnd As DeadEnd
    Private mvarElbow As Bend
    Private mvarFlowKnown As AssignedFlow
    Private mvarGasAccumulator As GasAccumulator
    Private mvarGenComp As GeneralComponent
    Private mvarLiqAccumulator As LiquidAccumulator
    Private mvarPressureKnown As AssignedPressure
    Private mvarPump As Pump
    Private mvarReliefValve As ReliefValve
    Private mvarTank As Tank
    Private mvarSpray As Spray
    Private mvarSurgeTank As SurgeTank
    Private mvarTeeWye As TeeWye
    Private mvarValve As Valve
    Private mvarVolBal As VolumeBalance
    Private mvarWeir As Weir
    Private mvarTurbine As Turbine
    Private mvarOrifice As Orifice
    Private mvarScreen As Screen_Cls
    Private mvarVenturi As Venturi

    Public NumPopUpLines As Integer
    Public SPID As String
    Public SPObjType As String
    Public SPDrawingID As String
    Public SPOPCID As String
    Public SPImageCenterX As Single
    Public SPImageCenterY As Single
    Private mvarNumPropDefs As Integer
    Private mvarPropDefString() As String
    Private mvarPropDefStatus() As Integer

    Public JctTypeIndex As Integer
    Public Selected As Boolean
    Public ImageIndex As Integer
    Public VRIndex As Integer
    Public WSLabelIndex As Integer
    Public FirstNameLine As String
    Public SecondNameLine As String
    Public ScenarioName As String

    Private mvarJctElevation As Single
    Private mvarJctElevationOut As Single
    Private mvarSolutionStatus As Integer
    Private mvarMaxNumPipes As Integer
    Private mvarAbsoluteLabelX As Single
    Private mvarAbsoluteLabelY As Single

    Public SourceJctNumber As Integer
    Public CustomJctStatusFlag As customjctstatusEnum
    Public JctDoneStatus As Integer
    Public OutputGridRow As Integer
    Public OutputTransGridStartRow As Integer
    Public OutputSumTransGridStartRow As Integer

    Private mvarNumCostTypeAmounts As Integer
    Private mvarCostType() As Integer
    Private mvarCostTypeAmount() As Double
    Private mvarCostTypeDBDesc() As String
    Private mvarContinousConstraintStatus(,) As Integer
    Private mvarMaxNumConstParams As Integer
    Public OriginalTotalCost As Single
    Public NumDiscreteCostInfo As Integer
    Private mvarDiscreteCostType() As Integer
    Private mvarDiscreteCostAmount() As Double
    Private mvarDiscreteCostSize() As Double
    Private mvarDiscreteCostDBDesc() As String
    Private mvarDiscreteCostTable() As String
    Private mvarNumCostItems As Integer
    Public CostNeeded As Boolean
    Public CostDataAvailable As Boolean

    ' Junction information relate to K-Base object creation.
    Public KbaseComponentType As Integer
    Public IsKBaseJct As Boolean
    Private mvarNumKBaseCosts As Integer
    Private mvarKBaseCostIndex() As Integer

    'these variables are used to store component specific information and for debugging
    Public OutputPressureStag As Double
    Public OutputPressureStatic As Double
    Public OutputTemperatureStag As Double
    Public OutputTemperatureStatic As Double
    Public OutputEnthalpyStag As Double
    Public OutputRg As Double

    Public PipeAreaForLossSqFt As Single
    Public JctEqnNumber As Integer
    Private mvarCdASolver As Double
    Private mvarOutputConc() As Double
    Private mvarOutputConcSave() As Double
    Private mvarNumConcentrations As Integer

    Public IsDynamicMixture As Boolean
    Public FluidComposition() As Double

    'Used to display and save results between runs
    Public FlowJct As Double
    Public OutputMassFlowAcc As Double 'used for GasAccumulator, LiqAccumulator, and SurgeTank
    Public OutputVolFlowAcc As Double
    Public OutputMassFlowThruAcc As Double
    Public OutputVolFlowThruAcc As Double
    Public FluidIndex As Integer
    Public FluidGroup As Integer
    Public FluidPipeIndex As Integer
    Public OldOutputPressureStag As Double
    Private mvarRecentOutputTemperatureStag As Double
    Private mvarRecentOutputPressureStag As Double

    Private mvarPipeIndex() As Integer
    Private mvarNumLegsAtJct As Integer
    Private mvarLegsAtJct() As Integer
    Public NumClosedLegsAtJct As Integer 'All pipes flagged as closedby will be accounted for here.
    Public JctInWhichLeg As Integer
    Public LegPositionIndex As Integer

    Public SpecialConditionSolver As Integer
    Public SpecialConditionForTimeStep As Integer 'Used for linking elbows during reverse flow condition.
    Public GSCDesignVariableDirty As Boolean
    Public GSCDesignVariableElevation As Boolean
    Public IsGSCGoal As Boolean
    Public IsGSCVariable As Boolean

    Public PctDependentValues As Integer

    Public TransientSpecialCondition As Integer
    Public AbsoluteTime As Integer

    Public TransientData0 As RawDataSet
    Public TransientData1 As RawDataSet
    Public TransientData2 As RawDataSet

    Public TransientExists As Boolean
    Public JctHasEvents As Boolean 'Is true when the junction has at least one event.
    '                   It is set false when the SC is applied and revert to false when it is lifted.

    'used by transient solver and potentially others
    Public PartialPipeIndex As Integer
    Public SolverCost As Double
    Public SolverCustomName As String
    Private mvarStoredCdAUser As Single
    Public InitialCost As Double

    Private LoadFlag As Boolean
    Public ThisIsATempObj As Boolean

    Private mvarErrorString As String
    Private mvarErrorArray() As String
    Private mvarNumErrorArray As Integer

    'These were move from AssignedFlow object to make them available to all components
    Public SystemCurveIsFixedFlow As Boolean
    Public SystemCurveMdot As Single
    Public SystemCurvePipeIndexWithFlow As Integer

    'for dynamic mixtures only
    Public CurveRefDensitySolver As Single

    'used for WS label creation
    Private IsNumberShown As Boolean
    Private IsNameShown As Boolean

    ' *******************************************************************************************
    ' ***********  GoBase Methods, Properties ***************************************************
    ' *******************************************************************************************

    Public Function CheckAndSetIconColors(ByRef RGBSetting As Short) As Double
        ' FirstIndex is Static, so it is shared across every call on this instance and survives
        ' between calls. The result therefore depends on the order of earlier calls.
        Static FirstIndex As Integer

        ' This function takes an index number and returns a specific color value for the
        ' image of that Index.

        Select Case RGBSetting
            ' A negative setting resets the counter and reads the color cell for its absolute
            ' value, so -2 uses cell 2.
            Case -3 To -1
                ' Used for Legend Objects
                FirstIndex = 0
                ' Shapes for Legend Objects are Reversed.
                CheckAndSetIconColors = WorkspacePref.ColorRGB(Math.Abs(RGBSetting)) / MatLibTest.MatrixInfo(Math.Abs(RGBSetting))
            Case 1 To 3
                ' Each consecutive call with a setting of 1 to 3 bumps the counter until a legend
                ' or out-of-range call resets it.
                FirstIndex = FirstIndex + 1
                CheckAndSetIconColors = WorkspacePref.ColorRGB(RGBSetting) / MatLibTest.MatrixInfo(RGBSetting)
            Case Else
                FirstIndex = 0
                ' Any setting outside -3..-1 and 1..3 falls back to cell 1 and resets the counter.
                CheckAndSetIconColors = WorkspacePref.ColorRGB(1) / MatLibTest.MatrixInfo(1)
        End Select

        If FirstIndex = 0 Then
            ' This area is used for just one shape per color
            If GeneralDebugFlag = gendebugEnum.gendebugMatLib Then
                WriteDebugLineToFile("CheckAndSetIconColors = " & CheckAndSetIconColors, 0, "", 1, 0, False)
            End If
        Else
            ' This is used as quick fix for drawing more than one icon that uses the same cell
            ' in the colors matrix.
            CheckAndSetIconColors = CheckAndSetIconColors * FirstIndex ' Fast, no longer uses rand seed.
            If GeneralDebugFlag = gendebugEnum.gendebugMatLib Then
                WriteDebugLineToFile("CheckAndSetIconColors = " & CheckAndSetIconColors, 0, "", 1, 0, False)
            End If
        End If

    End Function

    Friend ReadOnly Property SpecialConditionOptions As System.Collections.Generic.Dictionary(Of SpecCondEnum, String)
        Get
            ' Late-bound through mvarInternalType, so this raises until a specific junction type
            ' is attached.
            SpecialConditionOptions = mvarInternalType.SpecialConditionOptions
        End Get
    End Property

    ''' <summary>
    ''' this determines the center of the component Junction
    ''' </summary>
    ''' <value>X Coordinate</value>
    ''' <returns>X Coordinate</returns>
    ''' <remarks>this sets the Left and Top properties of the objects in the Junction Component </remarks>
    Public Property CenterX() As Single
        Get
            CenterX = GoJunction.Center.X
        End Get
        Set(ByVal Value As Single)
            ' Negative coordinates are clamped to 0, so the icon can never be placed left of or
            ' above the canvas origin.
            If Value < 0 Then Value = 0
            mGoJunction.Center = New PointF(Value, GoJunction.Center.Y)
        End Set
    End Property

    ''' <summary>
    ''' this determines the center of the component Junction
    ''' </summary>
    ''' <value>Y Coordinate</value>
    ''' <returns>Y Coordinate</returns>
    ''' <remarks>this sets the Left and Top properties of the objects in the Junction Component </remarks>
    Public Property CenterY() As Single
        Get
            CenterY = GoJunction.Center.Y
        End Get
        Set(ByVal Value As Single)
            ' Clamped to 0 for the same reason as CenterX.
            If Value < 0 Then Value = 0
            mGoJunction.Center = New PointF(GoJunction.Center.X, Value)
        End Set
    End Property

    Public Property CostType(ByVal Index As Integer) As Integer
        Get
            ' The error trap is armed only when EXE_Mode is set. Otherwise an array that was never
            ' dimensioned raises to the caller instead of returning 0.
            If EXE_Mode Then On Error GoTo ErrSection
            If Index >= 0 And Index <= mvarNumCostTypeAmounts Then
                CostType = mvarCostType(Index)
            End If
            Exit Property
ErrSection:
            CostType = 0
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error GoTo ErrSection

            ' Slot 0 is never written through this setter. Out-of-range indexes are ignored
            ' silently.
            If Index <> 0 Then
                If Index > 0 And Index <= mvarNumCostTypeAmounts Then
                    mvarCostType(Index) = Value
                End If
            End If
            Exit Property
ErrSection:
            Debug.Print("Number not found in list.")
        End Set
    End Property

    Public Property CostTypeAmount(ByVal Index As Integer) As Double
        Get
            If EXE_Mode Then On Error GoTo ErrSection
            ' Index 0 is accepted here and returns the running total kept by the setter. An index
            ' outside 0..mvarNumCostTypeAmounts leaves the default of 0.
            If Index >= 0 And Index <= mvarNumCostTypeAmounts Then
                CostTypeAmount = mvarCostTypeAmount(Index)
            End If
            Exit Property
ErrSection:
            CostTypeAmount = 0
        End Get
        Set(ByVal Value As Double)
            Dim jj As Integer
            If EXE_Mode Then On Error GoTo ErrSection

            ' Index 0 cannot be written directly because it holds the derived total. Out-of-range
            ' writes are dropped, but the total is still recomputed.
            If Index > 0 And Index <= mvarNumCostTypeAmounts Then
                mvarCostTypeAmount(Index) = Value
            Else
                Debug.Print("Invalid Index")
            End If
            ' Slot 0 is rebuilt as the sum of slots 1..mvarNumCostTypeAmounts after every write.
            ' Only amounts above GetSpecialOutputFlags(0, True) are added, so flagged values do
            ' not enter the total. For example, slots of 10, 25 and a flagged value give a total
            ' of 35.
            mvarCostTypeAmount(0) = 0#
            For jj = 1 To mvarNumCostTypeAmounts
                If mvarCostTypeAmount(jj) > GetSpecialOutputFlags(0, True) Then
                    mvarCostTypeAmount(0) = mvarCostTypeAmount(0) + mvarCostTypeAmount(jj)
                End If
            Next jj
            Exit Property
ErrSection:
            Debug.Print("Invalid Index")
        End Set
    End Property

    Public ReadOnly Property EventFirstLocation(ByVal Index As Integer) As Integer
        Get
            EventFirstLocation = mvarEventFirstLocation(Index)
        End Get
    End Property

    Public ReadOnly Property EventFirstObject(ByVal Index As Integer) As Integer
        Get
            EventFirstObject = mvarEventFirstObject(Index)
        End Get
    End Property

    Public ReadOnly Property EventFirstObjectIndex(ByVal Index As Integer) As Integer
        Get
            EventFirstObjectIndex = mvarEventFirstObjectIndex(Index)
        End Get
    End Property

    Public ReadOnly Property EventOperator(ByVal Index As Integer) As Integer
        Get
            EventOperator = mvarEventOperator(Index)
        End Get
    End Property

    Public ReadOnly Property EventParameter(ByVal Index As Integer) As Integer
        Get
            EventParameter = mvarEventParameter(Index)
        End Get
    End Property

    Public ReadOnly Property EventSecondLocation(ByVal Index As Integer) As Integer
        Get
            EventSecondLocation = mvarEventSecondLocation(Index)
        End Get
    End Property

    Public ReadOnly Property EventSecondObject(ByVal Index As Integer) As Integer
        Get
            EventSecondObject = mvarEventSecondObject(Index)
        End Get
    End Property

    Public ReadOnly Property EventSecondObjectIndex(ByVal Index As Integer) As Integer
        Get
            EventSecondObjectIndex = mvarEventSecondObjectIndex(Index)
        End Get
    End Property

    Public ReadOnly Property EventValueSolver(ByVal Index As Integer) As Single
        Get
            EventValueSolver = mvarEventValueSolver(Index)
        End Get
    End Property

    Public ReadOnly Property RepeatTransient(ByVal Index As Integer) As Boolean
        Get
            ' Any nonzero stored value reads as True.
            RepeatTransient = CBool(mvarRepeatTransient(Index))
        End Get
    End Property

    Private mvarNumCostDBsUsed As Integer
    Private mvarCostDBDesc() As String
    Private mvarNumEnergyCostDBsUsed As Integer
    Private mvarEnergyCostDBDesc() As String
    Private mvarNumCostMults As Integer
    Private mvarCostMultUnits As String
    Private mvarCostMultType() As optobjCostTypeEnum
    Private mvarCostMultValue() As Single

    Private mvarNumMaxCostGps As Integer
    Private mvarMaxCostGroupType() As optobjCostTypeEnum
    Private mvarMaxCostGroupName() As String
    Public NumService As Integer
    Public ServiceUnits As String
    Public ServiceStart As Single
    Public ServiceEnd As Single

    Public ZeroCostIfOptIsInitial As Integer


#Region "JctType Properties"

    Public ReadOnly Property GetJctTypeVerNum(ByVal LocalJctType As Integer) As Integer
        ' It is used to electronic time stamp the objects to handle different versions
        ' in saved workspaces and models.
        Get
            Select Case LocalJctType
                Case 0
                    ' Type 0 asks this junction's own type object for its version through late
                    ' binding. That raises when mvarInternalType is Nothing.
                    Return mvarInternalType.JctTypeVerNum
                Case jtypeAirValve
                    Return JAirValve.JctTypeVerNum
                Case jtypeAreaChange
                    Return JAreaChange.JctTypeVerNum
                Case jtypeBranch
                    Return JBranch.JctTypeVerNum
                Case jtypeCheckValve
                    Return JCheckValve.JctTypeVerNum
                Case jtypeControlValve
                    Return JControlValve.JctTypeVerNum
                Case jtypeDeadEnd
                    Return JDeadEnd.JctTypeVerNum
                Case JtypeElbow
                    Return JElbow.JctTypeVerNum
                Case jTypeFlowKnown
                    Return JFlowKnown.JctTypeVerNum
                Case jtypeGasAccumulator
                    Return JGasAccumulator.JctTypeVerNum
                Case jtypeGeneralComponent
                    Return JGenComp.JctTypeVerNum
                Case jtypeLiquidAccumulator
                    Return JLiquidAccumulator.JctTypeVerNum
                Case jtypeOrifice
                    Return JOrifice.JctTypeVerNum
                Case jtypeAssignedPressure
                    Return JPresKnown.JctTypeVerNum
                Case jtypePump
                    Return JPump.JctTypeVerNum
                Case jtypeReliefValve
                    Return JReliefValve.JctTypeVerNum
                Case jTypeTank
                    Return JTank.JctTypeVerNum
                Case jtypeScreen
                    Return JScreen.JctTypeVerNum
                Case jtypeSpray
                    Return JSpray.JctTypeVerNum
                Case jtypeSurgeTank
                    Return JSurgeTank.JctTypeVerNum
                Case jTypeTeeWye
                    Return JTeeWye.JctTypeVerNum
                Case jtypeValve
                    Return JValve.JctTypeVerNum
                Case jtypeWeir
                    Return JWeir.JctTypeVerNum
                Case jtypeTurbine
                    Return JTurbine.JctTypeVerNum
                Case jtypeVenturi
                    Return JVenturi.JctTypeVerNum
                ' Unknown type numbers return 0 instead of raising, so 0 also means "no version".
                Case Else
                    Return 0
            End Select
        End Get
    End Property
#End Region

    Public ReadOnly Property GetNumErrorArray() As Integer
        Get
            GetNumErrorArray = mvarNumErrorArray
        End Get

    End Property

    Public ReadOnly Property NumOpenLegsAtJct() As Integer
        Get
            ' Closed legs are subtracted from all legs, so 4 legs with 1 closed give 3. This stays
            ' correct only while NumClosedLegsAtJct never exceeds mvarNumLegsAtJct.
            NumOpenLegsAtJct = mvarNumLegsAtJct - NumClosedLegsAtJct
        End Get
    End Property

    Public ReadOnly Property JctUsesGeneralConstraints() As Boolean
        Get

            JctUsesGeneralConstraints = False
            Select Case JctType
                Case jtypePump, jtypeControlValve
                    ' Pumps and control valves never report general constraints, even when their
                    ' type object has them.
                    JctUsesGeneralConstraints = False
                Case Else
                    ' A late-bound call on mvarInternalType, so a junction without a type object
                    ' raises here.
                    If mvarInternalType.JctHasConstraints Then
                        JctUsesGeneralConstraints = True
                    End If
            End Select
        End Get
    End Property

    Public ReadOnly Property LegsAtJct(ByVal Index As Integer) As Integer
        Get
            If Index > 0 And Index <= mvarNumLegsAtJct Then
                ' The leg sign is stripped here, and LegsAtJctSigned keeps it. An index outside
                ' 1..mvarNumLegsAtJct returns 0.
                LegsAtJct = Math.Abs(mvarLegsAtJct(Index))
            End If
        End Get
    End Property
    Public ReadOnly Property LegsAtJctSigned(ByVal Index As Integer) As Integer
        Get
            If Index > 0 And Index <= mvarNumLegsAtJct Then
                LegsAtJctSigned = mvarLegsAtJct(Index)
            End If
        End Get
    End Property

    ''' <summary>
    ''' <para>
    ''' This property returns the total for a specific cost type for a junction. </para>
    ''' </summary>
    ''' <value></value>
    ''' <returns>Single</returns>
    ''' <remarks>
    ''' <para>
    ''' The difference between costamount and costype is that mvarCostTypeAmount.Count is the
    ''' total for all instances of optional constraints, while newcalc costamount are set as a
    ''' series of input dB and optional constraints that are summed in this property.
    ''' </para>
    ''' </remarks>
    Public ReadOnly Property GetCostForType(ByVal LocalCostType As optobjCostTypeEnum) As Single
        Get
            If EXE_Mode Then On Error GoTo ErrSection
            Dim jj As Integer

            GetCostForType = 0

            For jj = 1 To mvarNumCostTypeAmounts
                If mvarCostType(jj) = LocalCostType Then
                    ' Only the first slot whose type matches is returned. Later slots with the
                    ' same cost type are not added.
                    GetCostForType = mvarCostTypeAmount(jj)
                    Exit For
                End If
            Next jj

            ' A matching amount at or below GetSpecialOutputFlags(0, True) is reported as 0, the
            ' same rule the CostTypeAmount setter uses when building the total.
            If GetCostForType > GetSpecialOutputFlags(0, True) Then
                Exit Property
            Else
                GetCostForType = 0
            End If

            Exit Property
ErrSection:
            Debug.Print("Error in GetCostForType")
            GetCostForType = 0
        End Get
    End Property

    Public ReadOnly Property GetErrorArray(ByVal Index As Integer) As String
        Get

            ' The error list is one-based. Index 0 or an index above mvarNumErrorArray returns
            ' Nothing.
            If Index > 0 And Index <= mvarNumErrorArray Then
                GetErrorArray = mvarErrorArray(Index)
            End If
        End Get
    End Property

    Public ReadOnly Property NumLegsAtJct() As Integer
        Get
            NumLegsAtJct = mvarNumLegsAtJct
        End Get

    End Property

    Public Property PipeIndex(ByVal Index As Integer) As Integer
        ' This property works correctly for sequential pipe tags, but may not
        ' work correctly for pipes with non-sequential tag numbers, so GetUpstreamPipeIndex
        ' needs to be handled differently.
        Get

            PipeIndex = 0
            If JctType = jtypeTeeWye Or JctType = 27 Then
                If Index > 0 Or Index <= 3 Then
                    PipeIndex = mvarPipeIndex(Index)
                End If

            Else
                ' An index outside 1..mvarNumberOfPipes returns 0, so 0 means no pipe.
                If Index > 0 And Index <= mvarNumberOfPipes Then
                    PipeIndex = mvarPipeIndex(Index)
                End If
            End If

        End Get
        Set(ByVal Value As Integer)
            ' Index 0 is a reset command. The array is reallocated without Preserve, so every
            ' stored index is cleared, and Value is ignored.
            If Index = 0 Then
                If JctType = jtypeTeeWye Or JctType = 27 Then
                    ' Tee/wye and JctType 27 always get a fixed three-slot array. Other types are
                    ' sized to mvarMaxNumPipes, which must be set before this reset.
                    ReDim mvarPipeIndex(3)
                Else
                    ReDim mvarPipeIndex(mvarMaxNumPipes)
                End If
            Else
                If JctType = jtypeTeeWye Or JctType = 27 Then
                    If Index > 0 Or Index <= 3 Then
                        mvarPipeIndex(Index) = Value
                    End If
                Else
                    If Index > 0 And Index <= mvarNumberOfPipes Then
                        mvarPipeIndex(Index) = Value
                    End If
                End If
            End If

        End Set

    End Property

    Public ReadOnly Property PipeIndexSigned(ByVal Index As Integer) As Integer

        Get

            ' Made into a property as it is a quick index lookup function.
            PipeIndexSigned = 0
            If JctType = jtypeTeeWye Or JctType = 27 Then
                If Index > 0 Or Index <= 3 Then
                    PipeIndexSigned = mvarPipeIndex(Index)
                End If

            Else
                If Index > 0 And Index <= mvarNumberOfPipes Then
                    PipeIndexSigned = mvarPipeIndex(Index)
                End If
            End If

            ' The sign is only applied when a stored index exists. If the slot is empty the result
            ' is 0 even though the tag may be known.
            If PipeIndexSigned > 0 Then
                ' A pipe's sign comes from its tag in mvarPipeNumber, not from the stored index,
                ' so a tag of -5 with a stored index of 3 gives -3. A stored index of 0 stays 0
                ' and carries no direction.
                PipeIndexSigned = Math.Sign(mvarPipeNumber(Index)) * PipeIndexSigned
            End If
        End Get

    End Property

    Public ReadOnly Property AbsoluteLabelX_VR() As Single
        Get
            ' A VRLabelX at or below -999990 means no offset has been set, and the label then sits
            ' at CenterX. Any larger value, including negative ones, is an offset from the center.
            If VRLabelX > -999990 Then    'set if the user moved label to left of CenterX
                AbsoluteLabelX_VR = VRLabelX + CenterX
            Else
                AbsoluteLabelX_VR = CenterX
            End If
        End Get
    End Property

    Public ReadOnly Property AbsoluteLabelY_VR() As Single
        Get
            ' Same unset rule as AbsoluteLabelX_VR, measured from CenterY.
            If VRLabelY > -999990 Then
                AbsoluteLabelY_VR = VRLabelY + CenterY
            Else
                AbsoluteLabelY_VR = CenterY
            End If
        End Get
    End Property

    Public ReadOnly Property GetFirstOpenUpstreamPipeIndex(Optional ByVal ReturnSigned As Boolean = False) As Integer
        Get
            If EXE_Mode Then On Error GoTo ErrSection

            GetFirstOpenUpstreamPipeIndex = 0
            Dim jj As Integer

            For jj = 1 To mvarNumberOfPipes
                If mvarPipeNumber(jj) > 0 Then  'If this loops through all legs, it should find the flow into this jct.
                    ' mvarPipeIndex is filled lazily here from the tag the first time it is
                    ' needed, so this getter can change the pipe index cache as a side effect.
                    If mvarPipeIndex(jj) = 0 Then mvarPipeIndex(jj) = PipeIndexFromTag(mvarPipeNumber(jj))
                    ' Only pipes with an empty PipeClosedBy count as open. This relies on
                    ' PipeClosedBy never being Nothing, because .Length is called on it directly.
                    If PipeObj(mvarPipeIndex(jj)).PipeClosedBy.Length = 0 Then
                        GetFirstOpenUpstreamPipeIndex = mvarPipeIndex(jj)
                        Exit For
                    End If
                End If
            Next jj

            ' When no positive-tag pipe is open, the first connected pipe is returned whatever its
            ' direction or closed state. Callers cannot tell this fallback from a real open
            ' upstream pipe.
            If (GetFirstOpenUpstreamPipeIndex = 0) And (mvarNumberOfPipes > 0) Then
                If ReturnSigned = True Then
                    ' The signed path uses the stored index only and does not look up the tag, so
                    ' an unfilled slot 1 returns 0 here.
                    GetFirstOpenUpstreamPipeIndex = PipeIndexSigned(1)
                Else
                    GetFirstOpenUpstreamPipeIndex = mvarPipeIndex(1)
                    If GetFirstOpenUpstreamPipeIndex = 0 Then GetFirstOpenUpstreamPipeIndex = PipeIndexFromTag(mvarPipeNumber(1))
                End If
            End If

            Exit Property
ErrSection:
            GetFirstOpenUpstreamPipeIndex = 0
        End Get
    End Property

    ' This property works fine for sequential pipe tags, but does not handle non sequential pipe tags which would also
    ' indicate a need to rewrite several other routines.
    Public ReadOnly Property GetUpstreamPipeIndex(Optional ByVal AllowMoreThanTwoPipes As Boolean = False) As Integer
        Get

            If EXE_Mode Then On Error GoTo ErrSection

            Dim jj As Integer
            'performance improvement section to quickly get the upstream pipeindex
            If mvarNumberOfPipes > 2 And Not AllowMoreThanTwoPipes Then
                ' With more than two pipes there is no single upstream pipe, so 0 is returned
                ' unless AllowMoreThanTwoPipes is set. Callers must treat 0 as "no pipe".
                Return 0   'obviously not going to work
            Else
                GetUpstreamPipeIndex = 0

                For jj = 1 To mvarNumberOfPipes
                    If mvarPipeNumber(jj) > 0 Then  'If this loops through all legs, it should find the flow into this jct.
                        ' The first positive tag in slot order wins. With AllowMoreThanTwoPipes
                        ' and several inflows, the rest are ignored. The index is looked up from
                        ' the tag on every call and not read from mvarPipeIndex.
                        GetUpstreamPipeIndex = PipeIndexFromTag(mvarPipeNumber(jj))
                        Exit For
                    End If
                Next jj
            End If
            Exit Property
ErrSection:
            GetUpstreamPipeIndex = 0
        End Get
    End Property

    Public ReadOnly Property GetDownstreamPipeIndex() As Integer
        Get
            If EXE_Mode Then On Error GoTo ErrSection
            Dim jj As Integer
            If mvarNumberOfPipes > 2 Then
                ' Unlike the upstream lookup, there is no override here, so any junction with more
                ' than two pipes always gets 0.
                Return 0
            Else
                GetDownstreamPipeIndex = 0

                For jj = 1 To mvarNumberOfPipes
                    If mvarPipeNumber(jj) < 0 Then  'If this loops through all legs, it should find the flow out of this jct.
                        GetDownstreamPipeIndex = PipeIndexFromTag(mvarPipeNumber(jj))
                        Exit For
                    End If
                Next jj
            End If
            Exit Property
ErrSection:
            GetDownstreamPipeIndex = 0
        End Get
    End Property

    Public Property ImageSize() As Single
        Get
            ImageSize = mvarImageSize
        End Get
        Set(ByVal Value As Single)
            mvarImageSize = Value
            ' The size is stored before the image is refreshed, so UpdateJctImageSize sees the new
            ' value.
            UpdateJctImageSize()
        End Set
    End Property

    ''' <summary>
    ''' this property points at the actual Type for this Junction
    ''' </summary>
    ''' <value>returns the specif Junction Type </value>
    ''' <remarks>this then allows the specific Junction Type data to be accessed through this Junction using TheJunction.Jctype.parameter</remarks>
    Public ReadOnly Property SpecificJunctionType() As Object
        ' This function should be used to access all specific component data when
        ' it is located in a Partial Class.
        Get
            ' Nothing means no specific component has been attached yet, and callers must check
            ' for it before using members late-bound.
            If mvarInternalType Is Nothing Then      '           Returns mvarInternalType value, if specific JunctionType has been defined.
                SpecificJunctionType = Nothing
            Else
                SpecificJunctionType = mvarInternalType
            End If
        End Get
    End Property


    Public ReadOnly Property ModifiedDescendantsExist() As Boolean
        Get
            ' Always False for junctions.
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Get the location of the upper left corner of the image for the icon
    ''' </summary>
    ''' <value>this sets the Left and Top properties of the objects in the Junction Component</value>
    ''' <returns>JunctionCommon.mGoJunction.image.Left</returns>
    ''' <remarks>
    ''' Does not allow the user to set the AbsoluteLabelX which is the
    ''' mGoJunction.AFTLabel.Left property.  The user must set the
    ''' mGoJunction.AFTLabel.Left property directly to move the object.
    ''' </remarks>
    Public ReadOnly Property AbsoluteLabelX() As Single
        Get
            ' Read-only. The label moves only through AFTLabel.Left or the LabelX offset.
            AbsoluteLabelX = GoJunction.AFTLabel.Left
        End Get
    End Property
    'Does not allow the user to set the AbsoluteLabelY which is the
    'mGoJunction.AFTLabel.Top property.  The user must set the
    'mGoJunction.AFTLabel.Top property directly to move the object.
    Public ReadOnly Property AbsoluteLabelY() As Single
        Get
            AbsoluteLabelY = GoJunction.AFTLabel.Top
        End Get
    End Property

End Class
