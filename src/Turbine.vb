' Holds the user data and solver state of a turbine junction and supplies the turbine-specific
' parts that the shared junction code calls: file save and load, scenario merging, model-data and
' edit grids, property checks, and steady and transient setup. Rated values, initial speed and
' gate opening, and two four-quadrant tables (WH for head, WB for torque, one Y column per gate
' opening) are read by ParseJctTypeData and written by BuildJctTypeData in the same field order.
' For a run, SteadyStateK interpolates the tables at the initial gate opening to get a loss
' coefficient and BETA. SetupTransientData then derives the rated scales and copies the current
' state into the old-step fields. Validity checks fill a list through JctConnectionsOK and
' JctPropertiesOK, and GetPropertyDefinedString pages through that list after it has been reset
' with -2.
Imports System.Text
Imports CodeBase.CommonNumbers
Imports CodeBase.CommonStrings
Imports CodeBase.ComponentData
Imports CodeBase.Dialogs_Mod
Imports CodeBase.GlobalDeclarations
Imports CodeBase.JctType_Mod
Imports CodeBase.Junction_Mod
Imports CodeBase.JunctionCommon
Imports CodeBase.Load_Options_Mod
Imports CodeBase.RawDataSet
Imports CodeBase.Transient_Mod
Imports CodeBase.TransientEventMod
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid
Imports CodeBase.ModelFileRead_Mod
Imports CodeBase.FileIO_Mod
Imports CodeBase.Units_Mod
Imports CodeBase.Scenario_Mod
Imports pc = CodeBase.PropCalcs_Mod
'Turbine junction type
Class Turbine

    ''' <summary>
    ''' These are private tags that FillJctTypeGrid stores in the edit grid's RowData and that
    ''' CopyJctTypeDataFromGrid matches again. The special-condition and optimise items take their
    ''' numbers from PropertiesEnum, and the rest are fixed at 103 to 119. A new item therefore
    ''' needs a unique number here and a matching case in both of those methods.
    ''' </summary>
    Private Enum jctturbinelistItems
        jctturbinelistSpecialCondition = PropertiesEnum.jctSpecialCondition      ' 101
        jctturbinelistOptFlag = PropertiesEnum.jctOptFlag
        jctturbinelistCostDBDesc = 103

        jctturbinelistRatedHead = 104
        jctturbinelistRatedFlow = 105
        jctturbinelistRatedTorque = 106
        jctturbinelistRatedSpeed = 107
        jctturbinelistRotatingInertia = 108
        jctturbinelistInitialSpeed = 109
        jctturbinelistInitialOpenPct = 110
        jctturbinelistFourQuadData = 111
        jctturbinelistFirstTransientData = 112
        jctturbinelistSecondTransientData = 113
        jctturbinelistPctValues = 114
        jctturbinelistTransientSpecialCondition = 115
        jctturbinelistRepeatTransient = 116
        jctturbinelistAbsoluteTime = 117
        jctturbinelistFirstEvent = 118
        jctturbinelistSecondEvent = 119
    End Enum

    ''' <summary>
    ''' Dimensionless speed, set to InitialSpeed over RatedSpeed in SteadyStateK and
    ''' SetupTransientData; for example, 450 over 600 gives 0.75. AlphaOld keeps the previous value,
    ''' and both are saved in checkpoints.
    ''' </summary>
    Public Alpha As Double
    Public AlphaOld As Double
    ''' <summary>
    ''' Dimensionless torque term set by SteadyStateK from the torque table. It is zeroed when the
    ''' initial gate opening is at or below the closed tolerance.
    ''' </summary>
    Public BETA As Double

    ''' <summary>
    ''' The gate opening that the transient works with. SetupTransientData seeds it from
    ''' InitialGateOpenPercent, or with 0 under a junction special condition, and
    ''' SteadyTransientConsistent checks the first transient value against it.
    ''' </summary>
    Public GateOpenPercent As Single

    'the following variable "H" represents head in meters, not to be confused with head defined by the system or other devices
    Public H As Double

    Public LastTurbineFlow As Double
    Public LastTurbineSpeed As Double

    'theta is gate angle
    Public ThetaDeg As Double
    Public ThetaRad As Double
    ''' <summary>
    ''' Dimensionless flow: mass flow as a fraction of rated mass flow, set by SteadyStateK.
    ''' SetupTransientData copies it to VOld without recomputing it, so VOld holds whatever V was
    ''' before that call, for example the value SteadyStateK left.
    ''' </summary>
    Public V As Double
    Public VOld As Double

    'Four quadrant data is stored in the RawDataSet objects
    Public FourQuadDataAngleType As Integer
    Public AngleIncr As Integer
    Public NumAngleIncr As Integer

    'RawDataSet object for dimensionless head and torque data in the propeller turbine hill chart
    Public mvarWH As RawDataSet
    ''' <summary>
    ''' Torque table that pairs with WH: one row per angle and one Y group per gate column.
    ''' JctPropertiesOK needs at least NumFourQuadAngleRows rows in each table, and
    ''' GetInterpolatedFourQuadData reads the same number of rows from both.
    ''' </summary>
    Public mvarWB As RawDataSet

    'vars used for data manipulation in Propeller_Mod
    Public PR As Double
    Public TR As Double
    ''' <summary>
    ''' MR is the rated mass flow (rated flow converted to ft3/sec times density), and PR is the
    ''' rated head term. Both are computed in SetupRatedTurbineValues and again in
    ''' SetupTransientData, which get the density in different ways.
    ''' </summary>
    Public MR As Double
    Public ThetaDegrees As Double
    'CTorque is used in turbine and pump equations
    'it accounts for the time step and inertia
    Public CTorque As Double
    ''' <summary>
    ''' Rated angular speed built from RatedSpeed in RPM; 600 RPM gives about 62.83. It feeds
    ''' CTorque in SetupTransientData.
    ''' </summary>
    Public WR As Double

    'Transient Data is handled in Transient_Mod
    Public FourQuadSource As Integer

    Public FourQuadOutsideRange As Boolean
    Public FourQuadOutsideRangeFlag As Integer
    Public FourQuadOutsideRangeTime As Single

    'data- user defined turbine parameters
    Public RatedHead As Single
    Public RatedHeadUnits As String
    Public RatedFlow As Single
    Public RatedFlowUnits As String
    Public RatedSpeed As Single
    Public RatedTorque As Single
    Public RatedTorqueUnits As String
    Public InitialSpeed As Single
    Public Inertia As Single
    Public InertiaUnits As String
    Public InitialGateOpenPercent As Single
    Public GateIndex As Integer

    'variables necessary for manipulating and storing the data that is being passed by the GUI via x-y data grids
    Public NumFourQuadAngleRows As Integer
    ''' <summary>
    ''' Defaults to 11 gate columns, with NumFourQuadAngleRows at 19, both set by InitializeJctType.
    ''' Both are saved and parsed as plain integers, and only the row count is checked against the
    ''' tables in JctPropertiesOK.
    ''' </summary>
    Public NumFourQuadGateColumns As Integer

    'Array of RawDataSets for transient data.  Index is top level, second index is number of Y dependent types
    Private mvarTransientData(1) As RawDataSet
    ''' <summary>
    ''' A value of 1 marks transient gate values as a percent of steady values in
    ''' GetTransientTextData. The model-data grid shows "Yes" under "Absolute Transient Data" when
    ''' it is 0.
    ''' </summary>
    Public PctDependentValues As Integer
    ''' <summary>
    ''' Kept private so that every write goes through the TransientSpecialCondition property, which
    ''' mirrors the value to the parent junction.
    ''' </summary>
    Private mvarTransientSpecialCondition As Integer

    ' array, starting at 0, used to repeat transient if an  event occurs
    Public mvarRepeatTransient(1) As Integer

    ''' <summary>
    ''' How the transient starts: 0 lists time data, 1 is a single event whose checks are labelled
    ''' without "First", and 2 or more adds checks on the second event. SteadyTransientConsistent
    ''' treats only 2 and 3 as allowing a repeat check on the second data set.
    ''' </summary>
    Public AbsoluteTime As Integer
    Public Periodic As Integer
    Public ChoppedSine As Integer
    Public Frequency As Single
    Public Amplitude As Single
    Public AmplitudeUnits As String

    'structure array to hold definition of events that control transient data
    Private mvarEventParameter(1) As Integer
    Private mvarEventOperator(1) As Integer
    Private mvarEventValue(1) As Single
    Private mvarEventValueUnits(1) As String
    Private mvarEventFirstLocation(1) As Integer
    Private mvarEventFirstObject(1) As Integer
    Private mvarEventSecondLocation(1) As Integer
    Private mvarEventSecondObject(1) As Integer

    'Used to locate the current object identified with the First/Second object found in events.
    Public mvarEventFirstObjectIndex(1) As Integer
    Public mvarEventSecondObjectIndex(1) As Integer
    ''' <summary>
    ''' Set by SetupTransientData. It is true only when the first transient set has points and
    ''' TransientSpecialCondition is below 1.
    ''' </summary>
    Public TransientExists As Boolean

    'Optimize flag - indicates reporting level of costs and determines whether sizing can be done
    Private mvarOptimizeFlag As Integer
    'Jct cost database file description - matched to selected file during reading
    Public JctCostDBDesc As String
    'Number and parameters used to reset MD after jction type update call
    Private mvarNumMDParameters As Integer
    ''' <summary>
    ''' One-based list of selected model-data parameter IDs; slot 0 is not used and the length is
    ''' mvarNumMDParameters. MDParamIndex searches it, SetJctTypeMDParam grows or shrinks it, and
    ''' SetMDDefaults or TransferMDSettings rebuild it entirely.
    ''' </summary>
    Private mvarMDParameters() As Integer
    ''' <summary>
    ''' Snapshot of the selected IDs taken by MakeTempJctTypeMDSettings.
    ''' ResetJctTypeMDToTempSettings can restore it when the selection is abandoned.
    ''' </summary>
    Private mvarMDStore As DynamicArray
    'LoadFlag is set to indicate that the MD variables are being recovered during loading
    Private LoadFlag As Boolean

    'default constants that indicate whether an object has or can have a special condition
    'has can be specified by user, can can be an undocumented feature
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
    'Number of devices that are expected to have transient data
    Public NumTransientOutput As Integer

    'name and default constants that described basic behaviour of this type of junction
    Public JctTypeName As String
    ''' <summary>
    ''' Set to 8 when the object is created. ParseJctTypeData reads only strings with a version
    ''' above 7, and BuildJctTypeScenarioData uses this value when no scenario app number is given.
    ''' </summary>
    Public JctTypeVerNum As Integer

    'jucntion type-specific variables
    Public ParentJctIndex As Integer
    Public NumJctTypePipes As Integer
    ''' <summary>
    ''' Set to 2 at creation and returned by InitializeJctType. JctConnectionsOK separately insists
    ''' on exactly two connected pipes.
    ''' </summary>
    Private mvarMaxNumPipes As Integer
    Public NumJctTypePopUpLines As Integer

    Private mvarDataOrigin(10) As String
    Private mvarDataOriginDisplay(10) As String

    'Number of properties that need to be defined for simulation
    Private mvarNumPropDefs As Integer
    ''' <summary>
    ''' Parallel one-based lists filled by JctConnectionsOK and JctPropertiesOK, with status 1 for
    ''' defined and 0 for undefined. A GetPropertyDefinedString call with -2 sizes both lists to
    ''' index 16 and zeroes the count, so it must come before the checks append. The checks add at
    ''' most 15 entries: one connection entry, eight fixed property entries and up to six event
    ''' entries.
    ''' </summary>
    Private mvarPropDefString() As String
    Private mvarPropDefStatus() As Integer

    ''' <summary>
    ''' Setting WH or WB replaces the reference itself. CopyJctTypeFrom builds new sets rather than
    ''' assigning the source turbine's objects, so the two turbines never hold the same table
    ''' instance.
    ''' </summary>
    Public Property WH() As RawDataSet
        Get
            WH = mvarWH
        End Get
        Set(ByVal value As RawDataSet)
            mvarWH = value
        End Set
    End Property

    Public Property WB() As RawDataSet
        Get
            WB = mvarWB
        End Get
        Set(ByVal value As RawDataSet)
            mvarWB = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the value also writes it to the parent junction when ParentJctIndex is positive. A
    ''' turbine not yet attached to a junction keeps the value only locally.
    ''' </summary>
    Public Property TransientSpecialCondition() As Integer
        Get
            TransientSpecialCondition = mvarTransientSpecialCondition
        End Get
        Set(value As Integer)
            mvarTransientSpecialCondition = value
            If ParentJctIndex > 0 Then
                JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
            End If
        End Set
    End Property
    'Modeldata parameters
    'JctMDParameters are jct-type specific parameters that are user-definable and need to be carried through to the RPTFile
    Public ReadOnly Property NumMDParams() As Integer
        Get
            NumMDParams = mvarNumMDParameters
        End Get
    End Property
    ''' <summary>
    ''' Default indexer. Positions 1 to NumMDParams return the stored ID, and any other index,
    ''' including 0, returns 0. TransferMDSettings reads a template turbine's list through it.
    ''' </summary>
    Default Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
        Get
            'Returns the MD parameter stored at the given position
            'and can be used to restore the MD parameters during loading.
            If EXE_Mode Then
                On Error Resume Next
            End If
            If Index > 0 And Index <= mvarNumMDParameters Then
                MDParam = mvarMDParameters(Index)
            Else
                MDParam = 0
            End If
        End Get
    End Property

    Public Property OptimizeFlag() As Integer
        Get
            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set(value As Integer)
            If EXE_Mode Then
                On Error Resume Next
            End If
            mvarOptimizeFlag = value
        End Set
    End Property

    ''' <summary>
    ''' Recomputes MR and PR from the rated flow and head, using the rho of the parent junction's
    ''' first pipe read straight from PipeObj. The absolute value of ParentJctIndex is used, so a
    ''' negative index still finds its junction.
    ''' </summary>
    Public Sub SetupRatedTurbineValues()
        Dim PipeIndexVal As Integer
        Dim rho As Single

        PipeIndexVal = JctObj(Math.Abs(ParentJctIndex)).PipeIndex(1)
        rho = PipeObj(PipeIndexVal).rho
        'User for calculaton of dimesionless variables too, may need to move to sections
        'BUT then keep in mind inverse flow case and also inverse case for the dimensisionless head and torque "ratios"
        'that are read in
        MR = RatedFlow * rho * GetConversionFactor(UnitTypeEnum.unittypeFLOW, RatedFlowUnits, "ft3/sec")
        PR = RatedHead * Convert_To_Feet(RatedHeadUnits) * rho * 0.0069444438888889
    End Sub

    ''' <summary>
    ''' Returns -1 instead of a coefficient when the initial gate opening is at or below KTOL, or
    ''' when the parent junction has any special condition. Otherwise it builds a head loss from the
    ''' WH column interpolated at the initial gate opening and divides it by the squared velocity.
    ''' As side effects it sets Alpha, V and BETA, which SetupTransientData and the solver read
    ''' afterwards; Alpha and V are set even when -1 is returned.
    ''' </summary>
    Public Function SteadyStateK(ByVal MassFlow As Double, ByVal PipeArea As Single) As Double

        ' This function calculates the the loss coefficient required to produce
        ' specified values of flow and rotational speed for a turbine.
        ' Na is the initial speed, ie its speed at pipe flow of Qa, which the user
        ' must define in the model data for a turbine node (or node connection) when
        ' the the Turbine System Specification is active. Qa occurs when the
        ' steady state flow rate is equal to the servo tank rated flow.
        ' The loss coefficient K, is calculated when the flow rate is Qb where
        ' Qb is the flow rate when the junction is operating in stage 2b (see
        ' the Junction Stage Definitions technical note) and the speed of the
        ' turbine is Na. Both Na and Qb can flow in either direction through the
        ' turbine. When Qb flows in the opposite direction to Qa, Na is presumed
        ' to be negative, but the program still requires the user to supply a positive
        ' value of Na. Qa must flow in the turbine's nominal forward direction, in
        ' order to correctly calculate K

        Dim A As Double
        Dim B As Double
        Dim CVK As Double
        Dim Denom As Double
        Dim FH(1) As Double  'FH is Dimensionless head definition
        Dim FB(1) As Double  'FB is Dimensionless (ie hydraulic) torque definition
        Dim Flow As Double
        Dim KTOL As Double
        Dim PipeHeadLoss As Double
        Dim Density As Double
        Dim S As Integer
        Dim Theta As Double
        Dim LocalThetaDegrees As Double

        KTOL = 0.0000000001   'k Tolerance - if the opening percentage is less than this, go to closed solution

        ' getDensity takes its value from the system data, the junction's first pipe or the
        ' junction itself, depending on which is defined.
        S = 0
        'NOTE: getdensity never varies junction state, it must come from Junction properties
        'JctObj(ParentJctIndex).PipeIndex(1) - needs to use this version, JctIndex(1) is inaccurate
        Density = getDensity(S)
        ' now calculate the dimensionless variables for flow and rotational speed
        ' (note that these are the inverse of those used in the reference model.)

        Alpha = InitialSpeed / RatedSpeed
        ' Flow here is mass flow divided by density times area, so it has units of velocity. It is
        ' squared in the denominator of CVK below.
        Flow = MassFlow / (Density * PipeArea)
        ' At rated flow V is 1; flow against the rated direction gives a negative V and so moves
        ' Theta into another quadrant.
        V = MassFlow / (RatedFlow * Convert_To_CFS(RatedFlowUnits) * Density)

        ' The closed test comes before the table lookup, so a closed gate needs no four-quadrant
        ' data. BETA is zeroed, and -1 tells the caller that no K was computed.
        If InitialGateOpenPercent <= KTOL Then
            'the gate is closed
            SteadyStateK = -1
            BETA = 0
            Exit Function
        End If

        'need to determine the index for pipe values before proceeding.
        Call GetInterpolatedFourQuadData(InitialGateOpenPercent, FH, FB)

        ' now calculate K (assuming that the flow rate is not zero)

        If (JctObj(ParentJctIndex).SpecialCondition = 0) Then

            'Perform calcs to determine theta
            'NOTE - POSSIBLE NEG THETA - MUST CONVERT TO POSITIVE!!!
            Theta = ATAN2(V, Alpha)
            If Theta < 0 Then
                'sign and value are simple... convert to positive
                Theta = Theta + 6.2831854
            End If
            ' The degree value is used only to pick the table rows. Theta itself stays in the
            ' units ATAN2 returned, for the straight-line formula below.
            LocalThetaDegrees = 57.29577866666166 * Theta

            Dim AngleInterval As Double
            Dim LinIncrement As Double
            Dim IndexOne As Double
            ' The rows are spread evenly over 90 degrees. With 20 rows each interval is 4.5
            ' degrees, and LinIncrement is the same step in the units of Theta.
            AngleInterval = 90 / (WH.NumDataPoints)
            LinIncrement = 1.57079635 / (WH.NumDataPoints)
            'note that m is an integer value cast as a double and thus the need for the Int function call!
            IndexOne = Int(LocalThetaDegrees / AngleInterval) + 1
            Dim IndexTwo As Double
            IndexTwo = IndexOne + 1

            'Keep in sync with the GUI if it deviates for some reason.
            If IndexTwo >= WH.NumDataPoints Then
                IndexTwo = WH.NumDataPoints
                IndexOne = IndexTwo - 1
            End If

            'Compute linear estimate in lower right quadrant
            B = (FH(IndexTwo) - FH(IndexOne)) / LinIncrement  'Interpolated Slope
            A = FH(IndexTwo) - IndexOne * B * LinIncrement
            Denom = A + B * Theta

            ' The head ratio is scaled by the rated head in feet and by Alpha squared plus V
            ' squared. At Alpha 0.75 and V 0.75 that factor is 1.125.
            PipeHeadLoss = RatedHead * Convert_To_Feet(RatedHeadUnits) * (Alpha ^ 2 + V ^ 2) * Denom

            ' now calculate the flow through pipes
            ' use V homogeneous formulation
            CVK = PipeHeadLoss * 2 * 32.17404 / (Flow ^ 2)
            'preset return value
            SteadyStateK = CVK

            'Compute linear estimate in lower right quadrant
            B = (FB(IndexTwo) - FB(IndexOne)) / LinIncrement
            A = FB(IndexTwo) - IndexOne * B * LinIncrement
            Denom = A + B * Theta

            ' next step is needed to calculate beta (the desired solver parameter)
            BETA = (Alpha ^ 2 + V ^ 2) * Denom
        Else
            SteadyStateK = -1
        End If

    End Function

    ''' <summary>
    ''' Linearly interpolates both tables between the two gate columns that bracket
    ''' LocalGateOpenPercent, taking the columns as evenly spaced from 0 to 100 percent. Each output
    ''' is one-based with WH.NumDataPoints entries. FB is filled from WB over that same count, so WB
    ''' must have at least as many rows as WH.
    ''' </summary>
    Friend Sub GetInterpolatedFourQuadData(ByVal LocalGateOpenPercent As Single, ByRef FH_Interpolated() As Double, Optional ByRef FB_Interpolated() As Double = Nothing)
        Dim DeltaY As Single
        Dim Slope As Double
        Dim HeadValueSet1 As Single
        Dim HeadValueSet2 As Single
        Dim TValueSet1 As Single
        Dim TValueSet2 As Single
        Dim HeadInterp As Double
        Dim TInterp As Double
        Dim TotalPts As Integer
        Dim GateOpenPct As Double
        Dim LowerGateColumn As Integer
        Dim UpperGateColumn As Integer
        Dim DeltaX As Single
        Dim DeltaGateOpenPct As Double
        Dim i As Integer
        Dim j As Integer
        Dim NumGates As Integer

        NumGates = WH.NumYGroups
        TotalPts = WH.NumDataPoints

        GateOpenPct = LocalGateOpenPercent

        'set up arrays for interpolated data
        ReDim FH_Interpolated(TotalPts)
        ReDim FB_Interpolated(TotalPts)

        'bounding open percentages used for interpolation - these can be derived from the X-values
        If NumGates > 1 Then
            DeltaGateOpenPct = 100 / (NumGates - 1)
        Else
            DeltaGateOpenPct = 100
        End If
        ' Below 100 the lower column is the whole number of steps: 37 percent with a 10 percent
        ' step uses columns 3 and 4, which are Y groups 4 and 5. At 100 or above the last two
        ' columns are used, and openings above 100 extrapolate along them.
        If GateOpenPct < 100 Then
            LowerGateColumn = CInt(Int(GateOpenPct / DeltaGateOpenPct))
            UpperGateColumn = LowerGateColumn + 1
        Else
            UpperGateColumn = NumGates - 1
            LowerGateColumn = UpperGateColumn - 1
        End If

        ' DeltaX and DeltaY hold the gate percentages of the lower and upper columns (30 and 40 in
        ' the example), not differences.
        DeltaX = LowerGateColumn * DeltaGateOpenPct
        DeltaY = UpperGateColumn * DeltaGateOpenPct

        For i = 1 To TotalPts
            'sets the 1st and 2nd values to be interpolated
            HeadValueSet1 = WH.YValue(i, LowerGateColumn + 1)
            HeadValueSet2 = WH.YValue(i, UpperGateColumn + 1)

            'perform the necessary calculations to linearly interpolate an additional head value
            Slope = (HeadValueSet2 - HeadValueSet1) / (DeltaY - DeltaX)
            ' Example: 0.8 at 30 percent and 1.0 at 40 percent give a slope of 0.02, so 37 percent
            ' yields 0.8 + 0.02 * 7 = 0.94.
            HeadInterp = Slope * (GateOpenPct - DeltaX) + HeadValueSet1

            FH_Interpolated(i) = HeadInterp

        Next i

        'Performs same calculations as above, but for the B (torque) data
        For j = 1 To TotalPts
            TValueSet1 = WB.YValue(j, LowerGateColumn + 1)
            TValueSet2 = WB.YValue(j, UpperGateColumn + 1)

            Slope = (TValueSet2 - TValueSet1) / (DeltaY - DeltaX)
            TInterp = Slope * (GateOpenPct - DeltaX) + TValueSet1

            FB_Interpolated(j) = TInterp
        Next j

    End Sub

    ''' <summary>
    ''' Reads FH when InterpType is 1 or FB when it is 2, at position X on an evenly spaced grid of
    ''' step DX; any other InterpType returns 0. By default it fits a parabola through the row
    ''' before, the row itself and the row after. A nonzero UseLinear joins the row to the next row
    ''' only.
    ''' </summary>
    Public Function TurbineQuadValue(ByRef X As Double, ByRef DX As Double, ByRef InterpType As Long, ByRef FH() As Double, ByRef FB() As Double, Optional ByVal UseLinear As Integer = 0) As Double

        Dim J As Integer
        Dim Theta As Double
        Dim JP1 As Integer
        Dim JM1 As Integer

        ' J is the cell number and Theta the fraction into it. X of 5 with DX of 2 gives J 2 and
        ' Theta 0.5, and J then becomes row 3 of the one-based array.
        J = CInt(Int(X / DX))
        Theta = (X - J * DX) / DX

        ' Rows wrap around: a row past the last one maps to row 1, and zero or below maps to the
        ' last row. The table is therefore treated as one closed cycle.
        J = J + 1
        If J > WH.NumDataPoints Then
            J = 1
        ElseIf J <= 0 Then
            J = WH.NumDataPoints
        End If
        JP1 = J + 1
        JM1 = J - 1
        ' The neighbouring rows wrap in the same way, so row 1 takes the last row as its lower
        ' neighbour and the last row takes row 1 as its upper neighbour.
        If JP1 > WH.NumDataPoints Then
            JP1 = 1
        ElseIf JM1 <= 0 Then
            JM1 = WH.NumDataPoints
        End If

        If InterpType = 1 Then

            ' First case is when interpolating WH
            If UseLinear = 0 Then
                ' Example with Theta 0.5 and rows 2, 3 and 4 holding 1, 2 and 5: the result is 2 +
                ' 0.25 * (5 - 1 + 0.5 * (5 + 1 - 4)) = 3.25, against 3.5 from the linear form.
                TurbineQuadValue = FH(J) + 0.5 * Theta * (FH(JP1) - FH(JM1) + Theta * (FH(JP1) + FH(JM1) - 2 * FH(J)))
            Else
                TurbineQuadValue = FH(J) + Theta * (FH(JP1) - FH(J))
            End If
        ElseIf InterpType = 2 Then
            ' Next case is for when interpolating WB
            If UseLinear = 0 Then
                TurbineQuadValue = FB(J) + 0.5 * Theta * (FB(JP1) - FB(JM1) + Theta * (FB(JP1) + FB(JM1) - 2 * FB(J)))
            Else
                TurbineQuadValue = FB(J) + Theta * (FB(JP1) - FB(J))
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the head-to-pressure factor, trying sources in order. With no parent junction it
    ''' returns 0.43. With no first pipe it uses the system density times gravity. With a first pipe
    ''' in range it uses that pipe's HToP when positive, or else the junction density times gravity.
    ''' A first pipe index that is out of range or negative keeps 0.43, and in the pipe branch a
    ''' computed 0 also falls back to 0.43.
    ''' </summary>
    Public Function GetHtoP() As Single
        Dim LocalHtoP As Single
        Dim PipeIndexVal As Integer

        LocalHtoP = 0.43

        'conversion from ft H2O to psi
        If ParentJctIndex <= 0 Then
            GetHtoP = LocalHtoP
            Exit Function
        End If

        PipeIndexVal = JctObj(ParentJctIndex).PipeIndex(1)
        If PipeIndexVal = 0 Then
            'when QVHHoldFlag (QuickCalc Flag) is true, there are no pipes 
            LocalHtoP = getDensity(0) * SystemData.Gravity * 0.0069444438888889
        Else
            'if data is reasonable, set local value to the pipe HtoP or the pipe density value * g * ft_m
            If PipeIndexVal > 0 And PipeIndexVal <= MaxPipeIndex Then
                If PipeObj(PipeIndexVal).HToP > 0 Then
                    LocalHtoP = PipeObj(PipeIndexVal).HToP
                Else
                    LocalHtoP = JctObj(ParentJctIndex).rho * 0.0069444438888889 * SystemData.Gravity
                End If
            End If
            If LocalHtoP = 0 Then LocalHtoP = 0.43

        End If
        GetHtoP = LocalHtoP
    End Function

    ''' <summary>
    ''' Returns a density without failing for lack of data. With no parent junction it returns the
    ''' default. A first pipe index of 0 with defined system density units uses the system density
    ''' converted to lbm/ft3. A first pipe in range uses its rho when positive and otherwise keeps
    ''' the default. Any other case, including index 0 without system units, uses the parent
    ''' junction's rho.
    ''' </summary>
    Public Function getDensity(Optional ByRef Location As Integer = 0) As Single

        ' ensures a value for Density without invoking a fatal error under any circumstance
        Dim Density As Single
        Dim PipeIndexVal As Integer

        'this value is used when another is not specified.  It is NOT assumed to be incorrect (unlike other defaults) and is not underlined

        Density = 62.375

        'if the Jct Index is invalid, the UnitsExist check will never work, so check first.
        If ParentJctIndex <= 0 Then
            getDensity = Density
            Exit Function
        End If

        PipeIndexVal = JctObj(ParentJctIndex).PipeIndex(1)

        'Check the system units value if the pipe is JctIndex(1)=0
        If PipeIndexVal = 0 AndAlso UnitsExist(SystemData.DensityUnits) Then
            Density = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
        Else

            'Else look for a valid pipe
            'Pipe in index undefined to be safe, return the value of the node (below)
            If PipeIndexVal > 0 And PipeIndexVal <= MaxPipeIndex Then
                If PipeObj(PipeIndexVal).rho > 0 Then
                    Density = PipeObj(PipeIndexVal).rho
                End If
            Else
                'Default: use the node
                Density = JctObj(Math.Abs(ParentJctIndex)).rho
            End If
        End If
        getDensity = Density
    End Function

    ''' <summary>
    ''' Applies a change to one turbine parameter and returns success or the kind of error. The
    ''' special-condition case only checks that the integer is 0 or 1 and stores nothing here. The
    ''' optimisation case lets ChangeIntegerValue work out the new value from ChangeCode,
    ''' NewIntParam and the current flag into LocalI4, and keeps it only if it is 0, 2 or 3. Any
    ''' other ID returns chngerrInvalidParamID.
    ''' </summary>
    Public Function ChangeJctSpecificParams(ByRef PrameterID As ChangeParamsEnum, ByRef ChangeCode As ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String, Optional ByVal SetInfo As APISetInfo = Nothing, Optional ByVal NewUnitsParam As String = Nothing) As ChangeObjErrorEnum
        Dim LocalI4 As Integer
        Dim LocalType As ChangeObjErrorEnum
        'Attach temporary error handler for production code runs only
        If EXE_Mode Then
            On Error Resume Next
        End If
        LocalType = ChangeObjErrorEnum.chngerrNone

        Select Case PrameterID

            Case ChangeParamsEnum.prmPipeSpecialCond
                LocalI4 = NewIntParam
                If LocalI4 = 0 Or LocalI4 = 1 Then
                    LocalType = ChangeObjErrorEnum.chngerrNone
                Else
                    LocalType = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            Case ChangeParamsEnum.prmPipeOptLevel
                If OptimizeFlag <> -1 Then
                    LocalI4 = OptimizeFlag
                    Call ChangeIntegerValue(ChangeCode, NewIntParam, LocalI4, LocalType)
                    If LocalType = ChangeObjErrorEnum.chngerrNone Then
                        If LocalI4 = 0 Or LocalI4 = 2 Or LocalI4 = 3 Then
                            OptimizeFlag = LocalI4
                        Else
                            LocalType = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    LocalType = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If
            Case Else
                'This should never be reached, except by a coding error.
                LocalType = ChangeObjErrorEnum.chngerrInvalidParamID
        End Select
        ChangeJctSpecificParams = LocalType
    End Function

    ''' <summary>
    ''' Returns InString unchanged; nothing turbine-specific is removed.
    ''' </summary>
    Public Function RemoveNonCustomData(ByRef InString As String) As String
        If EXE_Mode Then
            On Error Resume Next
        End If
        RemoveNonCustomData = InString
    End Function

    ''' <summary>
    ''' ReturnStatus 0 selects undefined entries, 1 selects defined ones and 2 selects all. In
    ''' paging mode PrevLineNumber comes back as the index found, so passing it back continues after
    ''' it; at the end it comes back as 0 with an empty string. Example with statuses 1, 0, 1 and
    ''' ReturnStatus 0: a count call returns 1, a call with 0 returns entry 2 with " = Undefined"
    ''' and sets 2, and the next call returns 0.
    ''' </summary>
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)

        'PrevLineNumber = -2 initializes the property definition list
        'PrevLineNumber < 0 indicates that the number of matching lines is returned
        'PrevLineNumber >= 0 indicates that the next line of requested type (undefined or defined) is returned

        Dim i As Integer
        Dim NumMatches As Integer
        Dim UseLine As Integer

        If EXE_Mode Then
            On Error Resume Next
        End If
        ' -2 must be sent before JctConnectionsOK and JctPropertiesOK append entries, because it
        ' both zeroes the count and allocates the arrays they write into.
        If PrevLineNumber = -2 Then
            mvarNumPropDefs = 0
            ReDim mvarPropDefString(16)
            ReDim mvarPropDefStatus(16)
            Exit Sub
        End If

        If PrevLineNumber < 0 Then
            UseLine = 1
        Else
            UseLine = PrevLineNumber + 1
        End If

        ' Starting past the end, including on an empty list, gives 0 and an empty string. A count
        ' call on an empty list also returns 0.
        If UseLine > mvarNumPropDefs Then
            PrevLineNumber = 0
            DefinedString = ""
        Else
            NumMatches = 0
            For i = UseLine To mvarNumPropDefs
                If mvarPropDefStatus(i) = ReturnStatus Or ReturnStatus = 2 Then
                    If PrevLineNumber < 0 Then
                        NumMatches = NumMatches + 1
                    Else
                        If DefinitionOnly Then
                            DefinedString = mvarPropDefString(i)
                        Else
                            If mvarPropDefStatus(i) = 0 Then
                                DefinedString = mvarPropDefString(i) & " = Undefined"
                            Else
                                DefinedString = mvarPropDefString(i) & " = Defined"
                            End If
                        End If
                        PrevLineNumber = i
                        Exit For
                    End If
                Else
                    ' When the last entry does not match in paging mode, the end marker is set
                    ' here. A match on an earlier entry leaves the loop first.
                    If i = mvarNumPropDefs And PrevLineNumber >= 0 Then
                        PrevLineNumber = 0
                        DefinedString = ""
                    End If
                End If
            Next i
            If PrevLineNumber < 0 Then
                PrevLineNumber = NumMatches
                DefinedString = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores the list saved by MakeTempJctTypeMDSettings by emptying the current list and
    ''' re-adding each saved ID in order through SetJctTypeMDParam, which skips duplicates. With
    ''' ClearTempOnly it only drops the snapshot and leaves the current list as it is.
    ''' </summary>
    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        If EXE_Mode Then
            On Error Resume Next
        End If
        If ClearTempOnly Then
            mvarMDStore = Nothing
            Exit Sub
        End If

        ClearAllJctTypeMDParams()

        Dim i As Integer
        With mvarMDStore
            For i = 1 To .NumElements
                SetJctTypeMDParam(.ElementByIndex(i), True)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Copies the current IDs, in order, into a new DynamicArray, replacing any earlier snapshot.
    ''' </summary>
    Public Sub MakeTempJctTypeMDSettings()
        If EXE_Mode Then
            On Error Resume Next
        End If
        'Setup collection to be used in select MD params dialog.
        mvarMDStore = Nothing
        mvarMDStore = New DynamicArray
        Dim i As Integer
        For i = 1 To mvarNumMDParameters
            mvarMDStore.AddElement(mvarMDParameters(i), -1)
        Next
    End Sub

    ''' <summary>
    ''' Builds the default list as the first NumBefore common IDs, then the eight turbine IDs, then
    ''' the remaining NumAfter common IDs. CommonArray is read from index 1 to NumBefore plus
    ''' NumAfter. Example: NumBefore 3 and NumAfter 2 give 13 entries, with the turbine IDs in slots
    ''' 4 to 11 and CommonArray(4) and CommonArray(5) in slots 12 and 13.
    ''' </summary>
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)
        Dim i As Integer
        Dim NumDependentParameters As Integer
        If EXE_Mode Then
            On Error Resume Next
        End If
        ' This count must equal the number of turbine IDs assigned below, or the trailing common
        ' IDs land in the wrong slots.
        NumDependentParameters = 8
        mvarNumMDParameters = NumBefore + NumDependentParameters + NumAfter

        ReDim mvarMDParameters(mvarNumMDParameters)
        For i = 1 To NumBefore
            'The set of items from the common transient initiator parameters are placed first
            mvarMDParameters(i) = CommonArray(i)
        Next

        'then follow with the turbine parameters
        mvarMDParameters(NumBefore + 1) = ComponentData.PropertiesEnum.jctturbinelistRatedHead
        mvarMDParameters(NumBefore + 2) = ComponentData.PropertiesEnum.jctturbinelistRatedFlow
        mvarMDParameters(NumBefore + 3) = ComponentData.PropertiesEnum.jctturbinelistRatedTorque
        mvarMDParameters(NumBefore + 4) = ComponentData.PropertiesEnum.jctturbinelistRatedSpeed
        mvarMDParameters(NumBefore + 5) = ComponentData.PropertiesEnum.jctturbinelistRotatingInertia
        mvarMDParameters(NumBefore + 6) = ComponentData.PropertiesEnum.jctturbinelistInitialSpeed
        mvarMDParameters(NumBefore + 7) = ComponentData.PropertiesEnum.jctturbinelistInitialOpenPct
        mvarMDParameters(NumBefore + 8) = ComponentData.PropertiesEnum.jctturbinelistFourQuadData

        'then fill in the remaining parameters
        For i = 1 To NumAfter
            mvarMDParameters(NumBefore + NumDependentParameters + i) = CommonArray(NumBefore + i)
        Next
    End Sub
    ''' <summary>
    ''' Replaces this turbine's selected-ID list entirely with the list from the turbine template
    ''' held in AllJctTypeObj.
    ''' </summary>
    Public Sub TransferMDSettings()
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim i As Integer
        With AllJctTypeObj.JTurbine
            mvarNumMDParameters = .NumMDParams
            ReDim mvarMDParameters(mvarNumMDParameters)
            For i = 1 To mvarNumMDParameters
                mvarMDParameters(i) = .MDParam(i)
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Appends this turbine's cells for one model-data column to a tab-separated row; each cell
    ''' starts with a tab. Rated values append two cells (value and unit), or two empty cells when
    ''' undefined, so the column count matches the headers from LoadJctTypeMDHeader. Transient items
    ''' append nothing when ShowTransientFeatures is false, just as their headers are skipped.
    ''' </summary>
    Public Sub FillJctTypeMDGrid(ByRef ParentObj As JunctionCommon, ByRef ParamNum As Integer, ByRef ClipSB As StringBuilder)
        If EXE_Mode Then
            On Error Resume Next
        End If
        Select Case ParamNum
            Case ComponentData.PropertiesEnum.jctturbinelistRatedHead
                ' Head, flow and torque count as undefined when their unit does not exist. Speed,
                ' inertia, initial speed and gate opening use -1, the default from
                ' InitializeJctType, as their undefined value.
                If UnitsExist(RatedHeadUnits) Then
                    'split into two cells
                    ClipSB.Append(vbTab & CStr(RatedHead) & vbTab & GetCustomDisplayUnit(UnitTypeEnum.unittypeLENGTH, RatedHeadUnits))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistRatedFlow
                'split into two cells
                If UnitsExist(RatedFlowUnits) Then
                    ClipSB.Append(vbTab & CStr(RatedFlow) & vbTab & GetCustomDisplayUnit(UnitTypeEnum.unittypeFLOW, RatedFlowUnits))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistRatedTorque
                'split into two cells
                If UnitsExist(RatedTorqueUnits) Then
                    ClipSB.Append(vbTab & CStr(RatedTorque) & vbTab & GetCustomDisplayUnit(UnitTypeEnum.unittypeTORQUE, RatedTorqueUnits))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistRatedSpeed
                'split into two cells
                If RatedSpeed > -1 Then
                    ClipSB.Append(vbTab & CStr(RatedSpeed) & vbTab & "RPM")
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistRotatingInertia
                'split into two cells
                If Inertia > -1 Then
                    ClipSB.Append(vbTab & CStr(Inertia) & vbTab & GetCustomDisplayUnit(UnitTypeEnum.unittypeROTATION_INERTIA, InertiaUnits))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistInitialSpeed
                'split into two cells
                If InitialSpeed > -1 Then
                    ClipSB.Append(vbTab & CStr(InitialSpeed) & vbTab & "RPM")
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistInitialOpenPct
                If InitialGateOpenPercent > -1 Then
                    ClipSB.Append(vbTab & CStr(InitialGateOpenPercent))
                Else
                    ClipSB.Append(vbTab)
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistFourQuadData
                ' The data is shown as existing only when YDataVaries(1) is true for both the
                ' torque and the head table.
                If mvarWB.YDataVaries(1) And mvarWH.YDataVaries(1) Then
                    ClipSB.Append(vbTab & "Exists")
                Else
                    ClipSB.Append(vbTab & "Does Not Exist")
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistFirstTransientData
                If ShowTransientFeatures() Then
                    If mvarTransientData(0).YDataVaries(1) Then
                        ClipSB.Append(vbTab & "Yes")
                    Else
                        ClipSB.Append(vbTab & "No")
                    End If
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistSecondTransientData
                If ShowTransientFeatures() Then
                    If mvarTransientData(1).YDataVaries(1) Then
                        ClipSB.Append(vbTab & "Yes")
                    Else
                        ClipSB.Append(vbTab & "No")
                    End If
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistPctValues
                If ShowTransientFeatures() Then
                    ' A PctDependentValues of 0 is shown as Yes because this column's header reads
                    ' "Absolute Transient Data".
                    If PctDependentValues = 0 Then
                        ClipSB.Append(vbTab & "Yes")
                    Else
                        ClipSB.Append(vbTab & "No")
                    End If
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistTransientSpecialCondition
                If ShowTransientFeatures() Then
                    Select Case TransientSpecialCondition
                        Case GlobalDeclarations.SpecCondEnum.SPECIAL_NONE
                            ClipSB.Append(vbTab & "None")
                        Case GlobalDeclarations.SpecCondEnum.SPECIAL_IGNORE_TRANSIENT
                            ClipSB.Append(vbTab & "Ignore Transient")
                        Case Else
                            ClipSB.Append(vbTab)
                    End Select
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistRepeatTransient
                If ShowTransientFeatures() Then
                    ' Only the first slot is shown here. The edit grid instead shows Yes if either
                    ' slot repeats.
                    If mvarRepeatTransient(0) Then
                        ClipSB.Append(vbTab & "Yes")
                    Else
                        ClipSB.Append(vbTab & "No")
                    End If
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistAbsoluteTime
                If ShowTransientFeatures() Then
                    If AbsoluteTime = 0 Then
                        ClipSB.Append(vbTab & "Start Time")
                    Else
                        ClipSB.Append(vbTab & "Event")
                    End If
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistFirstEvent
                If ShowTransientFeatures() Then
                    If mvarEventParameter(0) >= 0 Then
                        ClipSB.Append(vbTab & "Exists")
                    Else
                        ClipSB.Append(vbTab & "Does Not Exist")
                    End If
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistSecondEvent
                If ShowTransientFeatures() Then
                    If mvarEventParameter(1) >= 0 Then
                        ClipSB.Append(vbTab & "Exists")
                    Else
                        ClipSB.Append(vbTab & "Does Not Exist")
                    End If
                End If

            Case ComponentData.PropertiesEnum.jctOptFlag
                ' Any value other than 5, 3 or 2, including 0 and -1, shows as None.
                If mvarOptimizeFlag = 5 Then
                    ClipSB.Append(vbTab & "Sized")
                Else
                    If mvarOptimizeFlag = 3 Then
                        ClipSB.Append(vbTab & "Cost in Sizing")
                    Else
                        If mvarOptimizeFlag = 2 Then
                            ClipSB.Append(vbTab & "Cost Report Only")
                        Else
                            ClipSB.Append(vbTab & "None")
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Returns the display value for one model-data column as an Object. It is usually a string,
    ''' "Undefined" when a rated value is missing, and for transient tables a Tuple of "Yes - Table"
    ''' with a relabelled copy of the set. Transient items return Nothing when transient features
    ''' are hidden, as do unlisted IDs and unlisted transient special conditions.
    ''' </summary>
    Public Function GetMDParameterValue(ParentJct As JunctionCommon, ModelDataID As Integer) As Object
        Select Case ModelDataID
            Case ComponentData.PropertiesEnum.jctturbinelistRatedHead
                If UnitsExist(RatedHeadUnits) Then
                    GetMDParameterValue = CStr(RatedHead) & " " & GetCustomDisplayUnit(UnitTypeEnum.unittypeLENGTH, RatedHeadUnits)
                Else
                    GetMDParameterValue = "Undefined"
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistRatedFlow
                If UnitsExist(RatedFlowUnits) Then
                    GetMDParameterValue = CStr(RatedFlow) & " " & GetCustomDisplayUnit(UnitTypeEnum.unittypeFLOW, RatedFlowUnits)
                Else
                    GetMDParameterValue = "Undefined"
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistRatedTorque
                If UnitsExist(RatedTorqueUnits) Then
                    GetMDParameterValue = CStr(RatedTorque) & " " & GetCustomDisplayUnit(UnitTypeEnum.unittypeTORQUE, RatedTorqueUnits)
                Else
                    GetMDParameterValue = "Undefined"
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistRatedSpeed
                If RatedSpeed > -1 Then
                    GetMDParameterValue = CStr(RatedSpeed) & " " & "RPM"
                Else
                    GetMDParameterValue = "Undefined"
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistRotatingInertia
                If Inertia > -1 Then
                    GetMDParameterValue = CStr(Inertia) & " " & GetCustomDisplayUnit(UnitTypeEnum.unittypeROTATION_INERTIA, InertiaUnits)
                Else
                    GetMDParameterValue = "Undefined"
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistInitialSpeed
                If InitialSpeed > -1 Then
                    GetMDParameterValue = CStr(InitialSpeed) & " " & "RPM"
                Else
                    GetMDParameterValue = "Undefined"
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistInitialOpenPct
                If InitialGateOpenPercent > -1 Then
                    GetMDParameterValue = CStr(InitialGateOpenPercent) & "%"
                Else
                    GetMDParameterValue = "Undefined"
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistFourQuadData
                If mvarWB.YDataVaries(1) And mvarWH.YDataVaries(1) Then
                    GetMDParameterValue = "Exists"
                Else
                    GetMDParameterValue = "Undefined"
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistFirstTransientData
                If ShowTransientFeatures() Then
                    If mvarTransientData(0).YDataVaries(1) Then
                        'For Optimization Study, return the linearized version of the RDS object 
                        Dim LocalRDS As New RawDataSet
                        LocalRDS.CopyMeFrom(mvarTransientData(0))
                        LocalRDS.HeaderColumnNames.Clear()
                        LocalRDS.HeaderColumnNames.Add("Data" & vbCrLf & "Point")
                        LocalRDS.HeaderColumnNames.Add("Time")
                        LocalRDS.HeaderColumnNames.Add("Gate Open %")
                        LocalRDS.CurveType = CurveFitTypeEnums.curvefittypeXYInterpolation
                        GetMDParameterValue = Tuple.Create("Yes - Table", LocalRDS)
                    Else
                        GetMDParameterValue = "No"
                    End If
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistSecondTransientData
                If ShowTransientFeatures() Then
                    If mvarTransientData(1).YDataVaries(1) Then
                        Dim LocalRDS As New RawDataSet
                        LocalRDS.CopyMeFrom(mvarTransientData(1))
                        LocalRDS.HeaderColumnNames.Clear()
                        LocalRDS.HeaderColumnNames.Add("Data" & vbCrLf & "Point")
                        LocalRDS.HeaderColumnNames.Add("Time")
                        LocalRDS.HeaderColumnNames.Add("Gate Open %")
                        LocalRDS.CurveType = CurveFitTypeEnums.curvefittypeXYInterpolation
                        GetMDParameterValue = Tuple.Create("Yes - Table", LocalRDS)
                    Else
                        GetMDParameterValue = "No"
                    End If
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistPctValues
                If ShowTransientFeatures() Then
                    If PctDependentValues = 0 Then
                        GetMDParameterValue = "Yes"
                    Else
                        GetMDParameterValue = "No"
                    End If
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistTransientSpecialCondition
                If ShowTransientFeatures() Then
                    Select Case TransientSpecialCondition
                        Case GlobalDeclarations.SpecCondEnum.SPECIAL_NONE
                            GetMDParameterValue = "None"
                        Case GlobalDeclarations.SpecCondEnum.SPECIAL_IGNORE_TRANSIENT
                            GetMDParameterValue = "Ignore Transient"
                        Case GlobalDeclarations.SpecCondEnum.SPECIAL_INFINITE_PIPE
                            GetMDParameterValue = "Infinite Pipe"
                        Case GlobalDeclarations.SpecCondEnum.SPECIAL_UNDOC1
                            GetMDParameterValue = "N/A"
                    End Select
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistRepeatTransient
                If ShowTransientFeatures() Then
                    If mvarRepeatTransient(0) Then
                        GetMDParameterValue = "Yes"
                    Else
                        GetMDParameterValue = "No"
                    End If
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistAbsoluteTime
                If ShowTransientFeatures() Then
                    If AbsoluteTime = 0 Then
                        GetMDParameterValue = "Start Time"
                    Else
                        GetMDParameterValue = "Event"
                    End If
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistFirstEvent
                If ShowTransientFeatures() Then
                    If mvarEventParameter(0) >= 0 Then
                        GetMDParameterValue = "Exists"
                    Else
                        GetMDParameterValue = "Does Not Exist"
                    End If
                End If

            Case ComponentData.PropertiesEnum.jctturbinelistSecondEvent
                If ShowTransientFeatures() Then
                    If mvarEventParameter(1) >= 0 Then
                        GetMDParameterValue = "Exists"
                    Else
                        GetMDParameterValue = "Does Not Exist"
                    End If
                End If

            Case ComponentData.PropertiesEnum.jctOptFlag
                If mvarOptimizeFlag = 5 Then
                    GetMDParameterValue = "Sized"
                Else
                    If mvarOptimizeFlag = 3 Then
                        GetMDParameterValue = "Cost in Sizing"
                    ElseIf mvarOptimizeFlag = 2 Then
                        GetMDParameterValue = "Cost Report Only"
                    Else
                        GetMDParameterValue = "None"
                    End If
                End If

        End Select

    End Function
    ''' <summary>
    ''' Writes the header text into the grid for one model-data item and advances GridCol past each
    ''' column it fills. The caller passes GridCol by reference and continues from the new value.
    ''' Rated and initial values take two columns and the rest one, which must match the cell count
    ''' that FillJctTypeMDGrid appends.
    ''' </summary>
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)
        If EXE_Mode Then
            On Error Resume Next
        End If

        With LocalGrid
            Select Case ParamNum
                Case ComponentData.PropertiesEnum.jctturbinelistRatedHead
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rated" & vbCrLf & "Head"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rated" & vbCrLf & "Head Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)


                Case ComponentData.PropertiesEnum.jctturbinelistRatedFlow
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rated" & vbCrLf & "Flow"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rated" & vbCrLf & "Flow Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case ComponentData.PropertiesEnum.jctturbinelistRatedTorque
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rated" & vbCrLf & "Torque"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rated" & vbCrLf & "Torque Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case ComponentData.PropertiesEnum.jctturbinelistRatedSpeed
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rated" & vbCrLf & "Speed"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rated" & vbCrLf & "Speed Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case ComponentData.PropertiesEnum.jctturbinelistRotatingInertia
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rotating" & vbCrLf & "Inertia"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Rotating" & vbCrLf & "Inertia Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case ComponentData.PropertiesEnum.jctturbinelistInitialSpeed
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Initial" & vbCrLf & "Speed"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Initial" & vbCrLf & "Speed Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case ComponentData.PropertiesEnum.jctturbinelistInitialOpenPct
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Initial" & vbCrLf & "Open Percent"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case ComponentData.PropertiesEnum.jctturbinelistFourQuadData
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Four Quad" & vbCrLf & "Data Exists"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case ComponentData.PropertiesEnum.jctturbinelistFirstTransientData
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "First Transient" & vbCrLf & "Data Exists"
                        Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If

                Case ComponentData.PropertiesEnum.jctturbinelistSecondTransientData
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Second Transient" & vbCrLf & "Data Exists"
                        Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case ComponentData.PropertiesEnum.jctturbinelistFirstEvent
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "First" & vbCrLf & "Event"
                        Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If

                Case ComponentData.PropertiesEnum.jctturbinelistSecondEvent
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Second" & vbCrLf & "Event"
                        Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case ComponentData.PropertiesEnum.jctturbinelistPctValues
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Absolute" & vbCrLf & "Transient Data"
                        Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If

                Case ComponentData.PropertiesEnum.jctturbinelistTransientSpecialCondition
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & vbCrLf & "Special Condition"
                        Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If

                Case ComponentData.PropertiesEnum.jctturbinelistRepeatTransient
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Repeat" & vbCrLf & "Transient"
                        Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If

                Case ComponentData.PropertiesEnum.jctturbinelistAbsoluteTime
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & vbCrLf & "Start"
                        Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If

                Case ComponentData.PropertiesEnum.jctOptFlag
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Sizing" & vbCrLf & "Level"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case ComponentData.PropertiesEnum.jctCostSizeLibrary
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Jct. Cost" & vbCrLf & "Library"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

            End Select
        End With
    End Sub
    ''' <summary>
    ''' Lists the IDs a user may choose as model-data columns, with their names. Transient items are
    ''' added only when ShowTransientFeatures is true, and the sizing items only when any automated
    ''' sizing is in use. Dictionary.Add raises on a key already present, so the dictionary passed
    ''' in must not already hold these IDs.
    ''' </summary>
    Friend Sub GetJctTypeMDParamDictionary(ByRef LocalDictionary As Dictionary(Of Integer, String))
        If EXE_Mode Then
            On Error Resume Next
        End If
        With LocalDictionary
            .Add(PropertiesEnum.jctturbinelistRatedHead, "Rated Head")
            .Add(PropertiesEnum.jctturbinelistRatedFlow, "Rated Flow")
            .Add(PropertiesEnum.jctturbinelistRatedTorque, "Rated Torque")
            .Add(PropertiesEnum.jctturbinelistRatedSpeed, "Rated Speed")
            .Add(PropertiesEnum.jctturbinelistRotatingInertia, "Rotating Inertia")
            .Add(PropertiesEnum.jctturbinelistInitialSpeed, "Initial Speed")
            .Add(PropertiesEnum.jctturbinelistInitialOpenPct, "Initial Open Percent")
            .Add(PropertiesEnum.jctturbinelistFourQuadData, "Four Quadrant Data")
            .Add(PropertiesEnum.jctSpecialCondition, "Special Condition")

            If ShowTransientFeatures() Then
                .Add(PropertiesEnum.jctturbinelistFirstTransientData, "First Transient Data Exists")
                .Add(PropertiesEnum.jctturbinelistSecondTransientData, "Second Transient Data Exists")
                .Add(PropertiesEnum.jctturbinelistPctValues, "Absolute Transient Data")
                .Add(PropertiesEnum.jctturbinelistTransientSpecialCondition, "Transient Special Condition")
                .Add(PropertiesEnum.jctturbinelistRepeatTransient, "Repeat Transient")
                .Add(PropertiesEnum.jctturbinelistAbsoluteTime, "Transient Start")
                .Add(PropertiesEnum.jctturbinelistFirstEvent, "First Event")
                .Add(PropertiesEnum.jctturbinelistSecondEvent, "Second Event")
            End If

            If IsAutomatedSizingUsedAny() Then
                .Add(PropertiesEnum.jctOptFlag, "Sizing Level")
                .Add(PropertiesEnum.jctCostSizeLibrary, "Cost Library")
            End If
        End With

    End Sub
    ''' <summary>
    ''' True when the ID appears anywhere in the selected list.
    ''' </summary>
    Friend Function JctTypeMDParamIsSelected(ByVal iMDParam As Integer) As Boolean
        JctTypeMDParamIsSelected = MDParamIndex(iMDParam) > 0
    End Function

    ''' <summary>
    ''' Sets each item's check mark from whether its Value is in the selected list, visiting items
    ''' from 0 to Count - 1.
    ''' </summary>
    Friend Sub SelectJctTypeMDParamsInListBox(ByVal LocalList As AFTCheckedListBox)

        With LocalList
            For i As Integer = 0 To .AFTList.Count - 1
                .SetItemChecked(i, JctTypeMDParamIsSelected(.AFTList(i).Value))
            Next
        End With

    End Sub
    ''' <summary>
    ''' Adding appends to the end only when the ID is absent. Removing shifts later IDs down one
    ''' slot and shrinks the array, so duplicates never enter and the order of the remaining IDs is
    ''' kept. Example: removing 7 from 5, 7, 9 leaves 5, 9, and adding 7 again gives 5, 9, 7.
    ''' </summary>
    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
        Dim ParamPosition As Integer
        Dim i As Integer
        If EXE_Mode Then
            On Error Resume Next
        End If
        'If param is already is model (selected) don't bother with it.
        ParamPosition = MDParamIndex(Param)
        If Selected And (ParamPosition = 0) Then
            'Add param to the model, it is already not present
            mvarNumMDParameters = mvarNumMDParameters + 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param
        ElseIf Not Selected And (ParamPosition > 0) Then
            'Remove param from the model, it is present
            For i = ParamPosition + 1 To mvarNumMDParameters
                mvarMDParameters(i - 1) = mvarMDParameters(i)
            Next
            mvarNumMDParameters = mvarNumMDParameters - 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If
    End Sub
    ''' <summary>
    ''' Returns the one-based position of the first match, or 0 when the ID is not selected.
    ''' </summary>
    Public Function MDParamIndex(ByRef Param As Integer) As Integer
        Dim i As Integer
        If EXE_Mode Then
            On Error Resume Next
        End If
        MDParamIndex = 0
        For i = 1 To mvarNumMDParameters
            If mvarMDParameters(i) = Param Then
                MDParamIndex = i
                Exit For
            End If
        Next i
    End Function

    Public Function GetCustomHeader() As String
        GetCustomHeader = "[Turbine List]"
    End Function

    ''' <summary>
    ''' Reads the turbine data back from a saved string in exactly the order BuildJctTypeData writes
    ''' it. Each Get call advances IPos past one field, and the table parsers advance it past a
    ''' whole data set. Only versions above 7 are read; older versions leave every field as it was.
    ''' With CustomJctDataOnly the optimisation and transient fields are not read.
    ''' </summary>
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As GlobalDeclarations.appNumbers = GlobalDeclarations.appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0)
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim LocalTransientSpecCond As Integer
        Dim LocalCostDesc As String

        Select Case DataStringVersion

            Case Is > 7
                ' Data string format: Delimiter = comma
                ' Values and units are read in turn, IPos is advanced by each Get... call
                ' General Turbine data
                GetSingleData(DataString, IPos, SepType, RatedHead, ErrFlag)
                GetStringData(DataString, IPos, SepType, RatedHeadUnits, ErrFlag, True)
                GetSingleData(DataString, IPos, SepType, RatedFlow, ErrFlag)
                GetStringData(DataString, IPos, SepType, RatedFlowUnits, ErrFlag, True)
                GetSingleData(DataString, IPos, SepType, RatedTorque, ErrFlag)
                GetStringData(DataString, IPos, SepType, RatedTorqueUnits, ErrFlag, True)
                GetSingleData(DataString, IPos, SepType, Inertia, ErrFlag)
                GetStringData(DataString, IPos, SepType, InertiaUnits, ErrFlag, True)
                GetSingleData(DataString, IPos, SepType, RatedSpeed, ErrFlag)
                GetSingleData(DataString, IPos, SepType, InitialSpeed, ErrFlag)
                GetSingleData(DataString, IPos, SepType, InitialGateOpenPercent, ErrFlag)
                GetIntegerData(DataString, IPos, SepType, NumFourQuadAngleRows, ErrFlag)
                GetIntegerData(DataString, IPos, SepType, NumFourQuadGateColumns, ErrFlag)

                ' The head table comes before the torque table, as in BuildJctTypeData.
                mvarWH.ParseDataSetData(DataString, IPos, True)
                mvarWB.ParseDataSetData(DataString, IPos, True)

                ' Extract Optimize flag
                If Not CustomJctDataOnly Then   ' CUST JCT FILE: Don't read optimization data
                    GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag)
                    GetStringData(DataString, IPos, SepType, LocalCostDesc, ErrFlag, True)
                    ' AddFluidComma is applied to the description read here, while
                    ' RemoveFluidComma is applied when it is written.
                    JctCostDBDesc = AddFluidComma(LocalCostDesc, True)
                End If

                If Not CustomJctDataOnly Then   ' CUST JCT FILE: Don't read Transient data
                    GetIntegerData(DataString, IPos, SepType, PctDependentValues, ErrFlag)
                    'Get the value into a nonpublic variable or it overwrites the property and ParentJctObject.Tturbine.SpecCond.
                    LocalTransientSpecCond = TransientSpecialCondition
                    GetIntegerData(DataString, IPos, SepType, LocalTransientSpecCond, ErrFlag)
                    ' Assigning through the property pushes the loaded value to the parent
                    ' junction as well.
                    TransientSpecialCondition = LocalTransientSpecCond
                    'allow for the eventuality that a "mix" is being used - some turbines repeating
                    GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(0), ErrFlag)
                    GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(1), ErrFlag)

                    GetIntegerData(DataString, IPos, SepType, AbsoluteTime, ErrFlag)

                    Dim i As Integer
                    ' Both event slots are read, eight fields each, whether or not they are in
                    ' use, because the writer always saves both.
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
                    ' Each transient set is reset to one empty Y group before parsing, so no
                    ' earlier points or units remain.
                    Call ClearAllTransientData(0, False)                  'Clear TransientData(0)
                    mvarTransientData(0).ParseDataSetData(DataString, IPos, True)

                    Call ClearAllTransientData(1, False)                  'Clear TransientData(1)
                    mvarTransientData(1).ParseDataSetData(DataString, IPos, True)
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Returns the type name, pipe limit and special condition to the caller and resets this
    ''' turbine to defaults. A value of -1 for speeds and gate opening, or "None" for units, marks
    ''' the value as not entered; an event parameter of -1 means no event. New empty WH, WB and
    ''' transient sets replace any existing ones.
    ''' </summary>
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        If EXE_Mode Then
            On Error Resume Next
        End If

        JctName = JctTypeName
        MaxNumPipes = mvarMaxNumPipes
        SpcCond = 0
        mvarOptimizeFlag = 0
        JctCostDBDesc = "NA"
        JctHasPipeValues = False
        JctHasRestrictedArea = False
        JctHasConstraints = False
        JctHasEvents = True
        JctHasCostData = False
        JctSupportsSpecialCondition = True
        JctSupportsTransientData = True
        JctSupportsTransientDataInOutfile = True
        JctSupportsReferencePressure = False
        JctDirectionalType = True
        NumTransientOutput = 2
        NumTransientDataTypes = 0

        'data arrays
        mvarWH = New RawDataSet
        mvarWB = New RawDataSet
        NumFourQuadAngleRows = 19 '  9 per page; 19 is rounding to the larger number 180/9 range is 0-180 = 20 (zero case doesn't show)
        NumFourQuadGateColumns = 11

        RatedSpeed = -1
        InitialSpeed = -1
        InitialGateOpenPercent = -1
        RatedHeadUnits = "None"
        RatedFlowUnits = "None"
        RatedTorqueUnits = "None"
        InertiaUnits = "None"

        Dim i As Integer
        ' Each transient set starts with one Y group, X units from the preferred time units and Y
        ' units of "None". ClearAllTransientData uses the same settings.
        For i = 0 To 1
            mvarEventParameter(i) = -1
            mvarTransientData(i) = New RawDataSet
            With mvarTransientData(i)
                ' Initialize to one dependent variable
                .ResetNumYGroups(1)
                .XUnits = ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"
            End With
        Next
        ' Set through the property, so the parent junction also gets SPECIAL_NONE when one is
        ' attached.
        TransientSpecialCondition = GlobalDeclarations.SpecCondEnum.SPECIAL_NONE
    End Sub

    ''' <summary>
    ''' Writes the turbine data as fields that each begin with a comma, so the result starts with a
    ''' comma. The order is thirteen scalar fields, the WH and WB sets, then (unless
    ''' CustomJctDataOnly) the flag and cost description, five transient settings, eight fields per
    ''' event slot and the two transient sets. ParseJctTypeData and BuildJctTypeScenarioData walk
    ''' this same layout, so a new field needs matching changes in all three.
    ''' </summary>
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        Dim JctDataBuilder As New System.Text.StringBuilder
        Dim i As Integer

        If EXE_Mode Then
            On Error Resume Next
        End If

        JctDataBuilder.Append("," + CDecimalWrite(ToSTR(RatedHead)))
        JctDataBuilder.Append("," + RatedHeadUnits.Trim)
        JctDataBuilder.Append("," + CDecimalWrite(ToSTR(RatedFlow)))
        JctDataBuilder.Append("," + RatedFlowUnits.Trim)
        JctDataBuilder.Append("," + CDecimalWrite(ToSTR(RatedTorque)))
        JctDataBuilder.Append("," + RatedTorqueUnits.Trim)
        JctDataBuilder.Append("," + CDecimalWrite(ToSTR(Inertia)))
        JctDataBuilder.Append("," + InertiaUnits.Trim)
        JctDataBuilder.Append("," + CDecimalWrite(ToSTR(RatedSpeed)))
        JctDataBuilder.Append("," + CDecimalWrite(ToSTR(InitialSpeed)))
        JctDataBuilder.Append("," + CDecimalWrite(ToSTR(InitialGateOpenPercent)))
        JctDataBuilder.Append("," + CDecimalWrite(ToSTR(NumFourQuadAngleRows)))
        JctDataBuilder.Append("," + CDecimalWrite(ToSTR(NumFourQuadGateColumns)))

        JctDataBuilder.Append("," + WH.BuildDataSetData(True))
        JctDataBuilder.Append("," + WB.BuildDataSetData(True))

        'Save the optimization flag.
        If Not CustomJctDataOnly Then
            JctDataBuilder.Append("," & CDecimalWrite(ToSTR(mvarOptimizeFlag)))
            JctDataBuilder.Append("," + RemoveFluidComma(JctCostDBDesc, "", True))
        End If

        If Not CustomJctDataOnly Then   ' CUST JCT FILE: Don't print out unwanted Transient data
            JctDataBuilder.Append("," + CDecimalWrite(ToSTR(PctDependentValues)))
            JctDataBuilder.Append("," + CDecimalWrite(ToSTR(TransientSpecialCondition)))
            JctDataBuilder.Append("," + CDecimalWrite(ToSTR(mvarRepeatTransient(0))))
            JctDataBuilder.Append("," + CDecimalWrite(ToSTR(mvarRepeatTransient(1))))
            JctDataBuilder.Append("," + CDecimalWrite(ToSTR(AbsoluteTime)))

            'for i in increments of 1
            For i = 0 To 1
                JctDataBuilder.Append("," + CDecimalWrite(ToSTR(mvarEventParameter(i))))
                JctDataBuilder.Append("," + CDecimalWrite(ToSTR(mvarEventOperator(i))))
                JctDataBuilder.Append("," + CDecimalWrite(ToSTR(mvarEventValue(i))))
                ' A missing unit string is written as an empty field so that every event still has
                ' eight fields for the reader.
                If mvarEventValueUnits(i) IsNot Nothing Then
                    JctDataBuilder.Append("," + mvarEventValueUnits(i).Trim)
                Else
                    JctDataBuilder.Append("," + "")
                End If
                JctDataBuilder.Append("," + CDecimalWrite(ToSTR(mvarEventFirstLocation(i))))
                JctDataBuilder.Append("," + CDecimalWrite(ToSTR(mvarEventFirstObject(i))))
                JctDataBuilder.Append("," + CDecimalWrite(ToSTR(mvarEventSecondLocation(i))))
                JctDataBuilder.Append("," + CDecimalWrite(ToSTR(mvarEventSecondObject(i))))
            Next i

            JctDataBuilder.Append("," + mvarTransientData(0).BuildDataSetData(True))
            JctDataBuilder.Append("," + mvarTransientData(1).BuildDataSetData(True))
        End If
        BuildJctTypeData = JctDataBuilder.ToString()
    End Function ' End BuildJunctionData

    ''' <summary>
    ''' Returns an array of eleven empty strings (indexes 0 to 10) and sets NumJctTypePopUpLines to
    ''' 0, so the pop-up gets no turbine-specific lines.
    ''' </summary>
    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As JunctionCommon) As Object
        Dim LocalText As String
        Dim MaxPopUpLines As Integer
        Dim LocalItemString() As String
        Dim LocalCountString() As Integer
        Dim i As Integer

        If EXE_Mode Then
            On Error Resume Next
        End If
        LocalText = "Unspecified"
        'choice of operation
        i = 0

        MaxPopUpLines = 10
        ReDim LocalItemString(MaxPopUpLines)
        ReDim LocalCountString(MaxPopUpLines)
        NumJctTypePopUpLines = i
        FillJctTypePopUp = LocalItemString
    End Function

    ''' <summary>
    ''' Copies only the optimisation flag from another turbine.
    ''' </summary>
    Public Sub CopyOptimizationData(ByRef OtherTurbine As Turbine)
        If EXE_Mode Then
            On Error Resume Next
        End If
        With OtherTurbine
            mvarOptimizeFlag = .OptimizeFlag
        End With
    End Sub

    ''' <summary>
    ''' Copies all turbine data from another junction when it is a turbine, and does nothing
    ''' otherwise. The tables and transient sets are copied into new or cleared objects rather than
    ''' sharing the source's references. LoadFlag is forced on during the copy and then put back to
    ''' its earlier value.
    ''' </summary>
    Public Sub CopyJctTypeFrom(ByRef OtherJct As JunctionCommon)
        Dim i As Integer
        Dim TempLoadFlag As Boolean
        If EXE_Mode Then
            On Error Resume Next
        End If
        If OtherJct.JctType = JunctionEnums.junctionTURBINE Then
            'Temporarily force load flag so transfer of special condition values can be done.
            TempLoadFlag = LoadFlag
            LoadFlag = True
            With OtherJct.JTurbine
                RatedHead = .RatedHead
                ' PR is recomputed from the copied head using this junction's GetHtoP, so it
                ' reflects this junction's pipe and fluid rather than the source's.
                PR = RatedHead * GetHtoP()
                RatedHeadUnits = .RatedHeadUnits
                RatedFlow = .RatedFlow
                RatedFlowUnits = .RatedFlowUnits
                RatedTorque = .RatedTorque
                RatedTorqueUnits = .RatedTorqueUnits
                RatedSpeed = .RatedSpeed
                InitialSpeed = .InitialSpeed
                Inertia = .Inertia
                InertiaUnits = .InertiaUnits
                NumFourQuadAngleRows = .NumFourQuadAngleRows
                NumFourQuadGateColumns = .NumFourQuadGateColumns
                WH = New RawDataSet
                WH.CopyMeFrom(.WH)
                WB = New RawDataSet
                WB.CopyMeFrom(.WB)
                InitialGateOpenPercent = .InitialGateOpenPercent
                CopyOptimizationData(OtherJct.JTurbine)
                PctDependentValues = .PctDependentValues
                ' Set through the property, so this turbine's parent junction is updated too.
                TransientSpecialCondition = .TransientSpecialCondition
                'note RepeatTransient is an integer array from 0 to 1 . . .
                RepeatTransient(0) = .RepeatTransient(0)
                RepeatTransient(1) = .RepeatTransient(1)
                AbsoluteTime = .AbsoluteTime
                'note EventParameter is also an integer array from 0 to 1 . . .
                For i = 0 To 1
                    EventParameter(i) = .EventParameter(i)
                    mvarEventOperator(i) = .EventOperator(i)
                    mvarEventValue(i) = .EventValue(i)
                    mvarEventValueUnits(i) = .EventValueUnits(i)
                    mvarEventFirstLocation(i) = .EventFirstLocation(i)
                    mvarEventFirstObject(i) = .EventFirstObject(i)
                    mvarEventSecondLocation(i) = .EventSecondLocation(i)
                    mvarEventSecondObject(i) = .EventSecondObject(i)
                    ' Clearing first resets the set to one Y group with default units before
                    ' CopyMeFrom fills it.
                    Call ClearAllTransientData(i, False)
                    mvarTransientData(i).CopyMeFrom(.TransientData(i))
                Next i
            End With
            LoadFlag = False
            LoadFlag = TempLoadFlag
        End If
    End Sub

    ''' <summary>
    ''' Requires exactly two connected pipes, records the pipe count, and appends "Pipe Connections"
    ''' to the definition list. It runs after the list reset and before JctPropertiesOK so that this
    ''' entry comes first.
    ''' </summary>
    Public Function JctConnectionsOK(ByRef Parent As JunctionCommon) As Boolean
        JctConnectionsOK = True

        'this was valve specific, but it makes sense to include it
        If Parent.NumberOfPipes <> 2 Then JctConnectionsOK = False
        'Store the number of pipes in the Turbine junction.
        'This only has meaning when the Turbine is the parent
        'Timing problems can cause this value to be zerp
        If NumJctTypePipes <> Parent.NumberOfPipes Then NumJctTypePipes = Parent.NumberOfPipes

        'This is first since it is almost always defined and always the first property
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
        If Not JctConnectionsOK Then
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

    End Function

    ''' <summary>
    ''' Appends one entry per check to the definition list and returns False if any check fails.
    ''' Every check still runs after a failure, so the list shows all missing items. The eight fixed
    ''' checks cover the rated values, the initial speed and gate opening, and the table row counts;
    ''' event checks are added only when AbsoluteTime is 1 or more.
    ''' </summary>
    Public Function JctPropertiesOK(ByRef Parent As JunctionCommon, ByRef AllowExtendedResults As Boolean) As Boolean
        JctPropertiesOK = True

        mvarNumPropDefs = mvarNumPropDefs + 1

        mvarPropDefString(mvarNumPropDefs) = "Rated Head"
        ' Head, flow, torque and inertia count as defined when their unit string exists. Speeds
        ' and gate opening count as defined when they are not negative.
        If Not UnitsExist(RatedHeadUnits) Then
            JctPropertiesOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Rated Flow"
        If Not UnitsExist(RatedFlowUnits) Then
            JctPropertiesOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Rated Torque"
        If Not UnitsExist(RatedTorqueUnits) Then
            JctPropertiesOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Rated Speed"
        If RatedSpeed < 0 Then
            JctPropertiesOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Rotating Inertia"
        If Not UnitsExist(InertiaUnits) Then
            JctPropertiesOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Initial Speed"
        If InitialSpeed < 0 Then
            JctPropertiesOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Initial Gate Open %"
        If InitialGateOpenPercent < 0 Then
            JctPropertiesOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Four Quadrant Head Data"
        ' Each table needs at least NumFourQuadAngleRows rows; extra rows still pass.
        If WH.NumDataPoints < NumFourQuadAngleRows Then
            JctPropertiesOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Four Quadrant Torque Data"
        If WB.NumDataPoints < NumFourQuadAngleRows Then
            JctPropertiesOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        ' Event value units are checked only when AbsoluteTime is 1 or more and EventParameterType
        ' gives 2 or less for the event's parameter. With AbsoluteTime 1 the entry is labelled
        ' without "First".
        If AbsoluteTime >= 1 And Pipe_Mod.EventParameterType(Me.EventParameter(0)) <= 2 Then
            If AbsoluteTime = 1 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Event Value"
            Else
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "First Event Value"
            End If
            If Not UnitsExist(Me.EventValueUnits(0)) Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

        End If

        If AbsoluteTime >= 2 And Pipe_Mod.EventParameterType(Me.EventParameter(1)) <= 2 Then

            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Value"
            If Not UnitsExist(Me.EventValueUnits(1)) Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        If AbsoluteTime >= 1 Then
            If AbsoluteTime = 1 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Event Operator"
            Else
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "First Event Operator"
            End If
            ' An operator below 0, or equal to operatorStateClosed, fails.
            If Me.EventOperator(0) = operatorEnum.operatorStateClosed Or Me.EventOperator(0) < 0 Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        If AbsoluteTime >= 2 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Operator"

            If Me.EventOperator(1) = operatorEnum.operatorStateClosed Or Me.EventOperator(1) < 0 Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        'if a multi-condition structure is used, each event must also be checked.
        If AbsoluteTime >= 1 And Me.EventParameter(0) = TransientEventItemEnum.transEventMultiCondition Then
            If AbsoluteTime = 1 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Multi-Condition Operator"
            Else
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "First Event Multi-Condition Operator"
            End If
            mvarPropDefStatus(mvarNumPropDefs) = 1
            'no equal conditions are allowed
            If Me.EventOperator(0) > 0 Then
                If TransientEventMultiConditionList.ContainsKey("M" & Format$(Me.EventOperator(0), "000")) Then
                    With TransientEventMultiConditionList("M" & Format$(Me.EventOperator(0), "000"))
                        For Each EventName As String In .Events
                            If TransientEventSimpleList(EventName).Data.EventOperator = operatorEnum.operatorEqualTo Then
                                JctPropertiesOK = False
                                mvarPropDefStatus(mvarNumPropDefs) = 0
                                Exit For
                            Else
                                mvarPropDefStatus(mvarNumPropDefs) = 1
                            End If


                        Next
                    End With
                End If
            End If
        End If

        ' Same multi-condition check for the second event, made only when AbsoluteTime is 2 or
        ' more.
        If AbsoluteTime >= 2 And Me.EventParameter(1) = TransientEventItemEnum.transEventMultiCondition Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Multi-Condition Operator"
            mvarPropDefStatus(mvarNumPropDefs) = 1
            'no equal conditions are allowed
            If Me.EventOperator(1) > 0 Then
                If TransientEventMultiConditionList.ContainsKey("M" & Format$(Me.EventOperator(1), "000")) Then
                    With TransientEventMultiConditionList("M" & Format$(Me.EventOperator(1), "000"))
                        For Each EventName As String In .Events
                            If TransientEventSimpleList(EventName).Data.EventOperator = operatorEnum.operatorEqualTo Then
                                JctPropertiesOK = False
                                mvarPropDefStatus(mvarNumPropDefs) = 0
                                Exit For
                            Else
                                mvarPropDefStatus(mvarNumPropDefs) = 1
                            End If


                        Next
                    End With
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Merges this turbine's part of a scenario string with its parent's, field by field in the
    ''' BuildJctTypeData layout. Slots 1 to 13 are the scalar fields, 14 and 15 the WH and WB sets,
    ''' 16 to 38 the optimisation, transient and event fields, and 39 and 40 the two transient sets.
    ''' IPos and ParentPos advance through both strings together. With ActionType 3 only the two
    ''' table slots are processed.
    ''' </summary>
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer, ByRef ParentPos As Integer, ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer, ByRef JctTypeDataSource As datasourceEnum, Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1, Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0) As String
        Dim LocalString1 As String
        Dim LocalString2 As String
        Dim Indx As Integer
        Dim ErrFlag1 As Integer
        Dim NewLocalString As String
        Dim LocalDataSource As datasourceEnum
        Dim ErrFlag2 As Integer
        Dim NumJctDataTypes As Integer

        If EXE_Mode Then
            On Error Resume Next
        End If
        NewLocalString = ""
        ' With no scenario app number, both version numbers are taken as this type's current
        ' version.
        If ScenarioAppNum < 0 Then
            ScenarioDataVer = JctTypeVerNum
            ParentDataVer = JctTypeVerNum
        End If
        'Don't allow intrinsic junction data to be modified except when CreateFlag is set
        'LengthDataExists and HDDataExists are optional type indicators
        If ActionType <> 3 Then
            ' Each pass reads one field from each string and hands both to CompareDataString,
            ' which builds NewLocalString and reports the data source. With ActionType 4, fields
            ' taken from the scenario go to SetDataOrigin, which returns at once for this type.
            For Indx = 1 To 13
                Call GetStringData(ScenarioString, IPos, SepType, LocalString1, ErrFlag1, True)
                Call GetStringData(ParentString, ParentPos, SepType, LocalString2, ErrFlag2, True)
                Call CompareDataString(ActionType, NewLocalString, LocalString1, LocalString2, LocalDataSource, JctTypeDataSource, ErrFlag1, ErrFlag2, 0)
                If (ActionType = 4) And (LocalDataSource = datasourceEnum.datasourceScenario) Then
                    Call SetDataOrigin(Indx, ScenarioName)
                End If

            Next Indx
        End If

        For Indx = 14 To 15
            NumJctDataTypes = Indx
            LocalString1 = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, LocalDataSource, JctTypeDataSource, ScenarioName)
            NewLocalString = NewLocalString + LocalString1
            If (ActionType = 4) And (LocalDataSource = datasourceEnum.datasourceScenario) Then
                Call SetDataOrigin(NumJctDataTypes, ScenarioName)
            End If
        Next Indx

        'Don't allow intrinsic junction data to be modified except when CreateFlag is set
        'LengthDataExists and HDDataExists are optional type indicators
        If ActionType <> 3 Then
            For Indx = 16 To 38
                Call GetStringData(ScenarioString, IPos, SepType, LocalString1, ErrFlag1, True)
                Call GetStringData(ParentString, ParentPos, SepType, LocalString2, ErrFlag2, True)
                Call CompareDataString(ActionType, NewLocalString, LocalString1, LocalString2, LocalDataSource, JctTypeDataSource, ErrFlag1, ErrFlag2, 0)
                If (ActionType = 4) And (LocalDataSource = datasourceEnum.datasourceScenario) Then
                    Call SetDataOrigin(Indx, ScenarioName)
                End If
            Next

        End If

        If ActionType <> 3 Then
            NumJctDataTypes = 39
            LocalString1 = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, LocalDataSource, JctTypeDataSource, ScenarioName)
            NewLocalString = NewLocalString + LocalString1
            If (ActionType = 4) And (LocalDataSource = datasourceEnum.datasourceScenario) Then
                Call SetDataOrigin(NumJctDataTypes, ScenarioName)
            End If
        End If

        If ActionType <> 3 Then
            NumJctDataTypes = 40
            LocalString1 = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, LocalDataSource, JctTypeDataSource, ScenarioName)
            NewLocalString = NewLocalString + LocalString1
            If (ActionType = 4) And (LocalDataSource = datasourceEnum.datasourceScenario) Then
                Call SetDataOrigin(NumJctDataTypes, ScenarioName)
            End If
        End If

        BuildJctTypeScenarioData = NewLocalString
    End Function

    ''' <summary>
    ''' Always returns 0 with empty units; the turbine reports no solver values this way.
    ''' </summary>
    Public Function GetSolverValueInUserUnits(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0) As Single
        ReturnUnits = ""
        GetSolverValueInUserUnits = 0
    End Function

    ''' <summary>
    ''' Builds a readable summary of the transient gate data, left empty unless at least one set has
    ''' varying data. Time-started and single-event transients list only the first set. The two
    ''' dual-event modes list both, each with its event description, followed by the time and
    ''' gate-open pairs and a repeat note.
    ''' </summary>
    Public Function GetTransientTextData() As String
        Dim TextString As New StringBuilder
        Dim DependentIndex As Integer
        Dim StartIndex As Integer
        Dim EndIndex As Integer
        Dim DataPtIndex As Integer

        If mvarTransientData(0).YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) Then
            TextString.Append(JctObj(ParentJctIndex).NumberAndName(True, 1, False) + " Transient Data:")
            If TransientSpecialCondition = GlobalDeclarations.SpecCondEnum.SPECIAL_IGNORE_TRANSIENT Then
                TextString.Append(vbCrLf + vbTab + "Transient Special Condition set - transient data will be ignored")
            End If
            If PctDependentValues = 1 Then
                TextString.Append(vbCrLf + vbTab + "Dependent values are a percent of steady-state values")
            End If

            StartIndex = 0
            EndIndex = 0
            Select Case AbsoluteTime
                Case 0
                    TextString.Append(vbCrLf + vbTab + "Time Data")
                Case transientEventInitiationEnum.initiateOnCycle
                    TextString.Append(vbCrLf + vbTab + "Single Event Transient Data")
                Case transientEventInitiationEnum.initiateDualCycling
                    TextString.Append(vbCrLf + vbTab + "First Event of Cyclic Dual Event Transient Data")
                    EndIndex = 1
                Case transientEventInitiationEnum.initiateDualSequence
                    TextString.Append(vbCrLf + vbTab + "First Event of Sequential Dual Event Transient Data")
                    EndIndex = 1
            End Select

            'for loops go from zero to one
            For DependentIndex = StartIndex To EndIndex
                If mvarTransientData(DependentIndex).YDataVaries(1) Then
                    If DependentIndex = 1 Then
                        TextString.Append(vbCrLf)
                        Select Case AbsoluteTime
                            Case transientEventInitiationEnum.initiateDualCycling
                                TextString.Append(vbCrLf + vbTab + "Second Event of Cyclic Dual Event Transient Data")
                            Case transientEventInitiationEnum.initiateDualSequence
                                TextString.Append(vbCrLf + vbTab + "Second Event of Sequential Dual Event Transient Data")
                        End Select
                    End If

                    If AbsoluteTime >= 1 Then
                        TextString.Append(vbCrLf + vbTab + "Event Parameter: " + GetEventText(mvarEventParameter(DependentIndex), False))
                        ' Pipe events name the pipe and say inlet or outlet, with location 1
                        ' meaning inlet. Types 1 to 3 name a junction instead.
                        Select Case Pipe_Mod.EventParameterType(mvarEventParameter(DependentIndex))

                            Case transientParamTypeEnums.eventtypePIPE_EVENT
                                TextString.Append(vbCrLf + vbTab + "Event Location: Pipe " & ToSTR(mvarEventFirstObject(DependentIndex)))
                                If mvarEventFirstLocation(DependentIndex) = 1 Then
                                    TextString.Append(" inlet")
                                Else
                                    TextString.Append(" outlet")
                                End If
                            Case transientParamTypeEnums.eventtypePIPE_EVENT_TWO
                                TextString.Append(vbCrLf + vbTab + "Event First Location: Pipe " & ToSTR(mvarEventFirstObject(DependentIndex)))
                                If mvarEventFirstLocation(DependentIndex) = 1 Then
                                    TextString.Append(" inlet")
                                Else
                                    TextString.Append(" outlet")
                                End If
                                TextString.Append(vbCrLf + vbTab + "Event Second Location: Pipe " & ToSTR(mvarEventSecondObject(DependentIndex)))
                                If mvarEventSecondLocation(DependentIndex) = 1 Then
                                    TextString.Append(" inlet")
                                Else
                                    TextString.Append(" outlet")
                                End If
                            Case 1, 2, 3
                                TextString.Append(vbCrLf + vbTab + "Event Location: Junction " & ToSTR(mvarEventFirstObject(DependentIndex)))
                        End Select

                        If Not mvarEventParameter(DependentIndex) = TransientEventItemEnum.transEventMultiCondition Then

                            TextString.Append(vbCrLf + vbTab + "Event Criteria: ")
                            ' Parameters 0 to 7 and 11 to 32 print the operator, value and units.
                            ' Parameters 8 and 9 print a valve state, and 10 passes True to
                            ' GetValveStateText.
                            Select Case mvarEventParameter(DependentIndex)
                                Case 0 To 7, 11 To 32
                                    TextString.Append(GetOperatorText(mvarEventOperator(DependentIndex)) + " " + ToSTR(mvarEventValue(DependentIndex)) + " " + mvarEventValueUnits(DependentIndex))
                                Case 8, 9
                                    TextString.Append(GetValveStateText(mvarEventOperator(DependentIndex), False))
                                Case 10
                                    TextString.Append(GetValveStateText(mvarEventOperator(DependentIndex), True))

                            End Select

                            'if a multi-condition is used
                        Else
                            ' A multi-condition event prints the linked condition, found under "M"
                            ' followed by the operator padded to three digits.
                            TextString.Append(GetMultiConditionEventInfo(TransientEventMultiConditionList("M" & Format$(mvarEventOperator(DependentIndex), "000")), 5, TransientEventSimpleList, TransientEventMultiConditionList))
                        End If

                    End If
                    TextString.Append(vbCrLf + vbTab + "Time" + vbTab + "Gate Open %")
                    'put the percent source in the header
                    If PctDependentValues = 1 Then
                        TextString.Append(" " + AddParen("Percent of Steady Value", False))
                    End If

                    For DataPtIndex = 1 To mvarTransientData(DependentIndex).NumDataPoints
                        TextString.Append(vbCrLf + vbTab + ToSTR(mvarTransientData(DependentIndex).XValue(DataPtIndex)) + vbTab + ToSTR(mvarTransientData(DependentIndex).YValue(DataPtIndex, 1)))
                    Next DataPtIndex
                    ' The stored value of CInt(True) is -1, which is the value TriState.True
                    ' holds, so this test matches repeats set through the RepeatTransient
                    ' property.
                    If mvarRepeatTransient(DependentIndex) = TriState.True Then
                        TextString.Append(vbCrLf + vbTab + "Repeat data at end")
                    End If
                End If
            Next DependentIndex
        End If
        GetTransientTextData = TextString.ToString()
    End Function

    Public Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)
    End Sub

    ''' <summary>
    ''' Prepares the turbine for a transient run. It sets the scales for speed, mass flow, pressure
    ''' and torque, the inertia constant CTorque, the starting speed and gate opening, and whether
    ''' gate data drives the run. It divides by SectioningData.TimeStep and RatedSpeed, so both must
    ''' be set and nonzero first.
    ''' </summary>
    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)
        ' Sets up all the required variables for the Initialize 1D method

        Dim Inert As Double
        Dim TOrigin As Double

        ' convert the supplied value to the lbm-ft synonym and then to the servo-specific value
        Inert = Inertia * GetConversionFactor(UnitTypeEnum.unittypeROTATION_INERTIA, InertiaUnits, UnitFamily(UnitTypeEnum.unittypeROTATION_INERTIA).BaseUnit)

        ' Example: 600 RPM gives a WR of about 62.83.
        WR = RatedSpeed * 2 * 3.1415927 / 60
        MR = RatedFlow * getDensity() * GetConversionFactor(UnitTypeEnum.unittypeFLOW, RatedFlowUnits, "ft3/sec")
        PR = RatedHead * Convert_To_Feet(RatedHeadUnits) * getDensity() * 0.0069444438888889

        'convert the supplied value to the servo-specific value
        TOrigin = RatedTorque * GetConversionFactor(UnitTypeEnum.unittypeTORQUE, RatedTorqueUnits, UnitFamily(UnitTypeEnum.unittypeTORQUE).BaseUnit)

        ' CTorque grows with inertia and rated speed and shrinks with rated torque and time step.
        ' Inert 100, WR 62.83, TOrigin 1000 and a 0.01 time step give about 39.06.
        CTorque = 2 * Inert * WR / TOrigin / SectioningData.TimeStep / 32.17404

        ' Any nonzero junction special condition starts the turbine stopped, with the gate shut
        ' and zero flow. Otherwise speed starts at InitialSpeed over RatedSpeed, and V keeps its
        ' current value.
        If JctObj(ParentJctIndex).SpecialCondition Then
            Alpha = 0
            AlphaOld = Alpha
            GateOpenPercent = 0
            V = 0
            VOld = V
        Else
            Alpha = InitialSpeed / RatedSpeed
            AlphaOld = Alpha
            GateOpenPercent = InitialGateOpenPercent
            VOld = V
        End If

        ' A transient special condition of 1 or more switches the transient off for this turbine;
        ' without gate data the gate stays at its initial opening.
        If TransientSpecialCondition >= 1 Then
            TransientExists = False
        Else
            TransientExists = mvarTransientData(0).NumDataPoints > 0
        End If

    End Sub

    ''' <summary>
    ''' Checks that the first transient gate data agrees with the steady gate opening before a
    ''' transient can run, collecting each problem as a sentence. It passes at once when transient
    ''' features are hidden or the analysis is steady. It finds nothing to check when a transient
    ''' special condition is set or the first set is empty. On failure ErrorMessage holds the issues
    ''' as a bulleted list, wrapped in a heading and a question unless ReturnIssuesOnly is set.
    ''' </summary>
    Public Function SteadyTransientConsistent(ByRef ParentObj As JunctionCommon, ByRef ErrorMessage As String, Optional ReturnIssuesOnly As Boolean = False) As Boolean
        If Not ShowTransientFeatures() Then Return True
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Return True

        ErrorMessage = ""
        Dim IssueList As New List(Of String)

        Dim HasTransientData As Boolean = mvarTransientData(0).NumDataPoints > 0
        ' First check start-up data
        If Me.TransientSpecialCondition = GlobalDeclarations.SpecCondEnum.SPECIAL_NONE And HasTransientData Then
            'Since this gate percent value (a STATE VARIABLE) does not change with Transient start time or with
            'sim start time, it was assigned to the Steady State operating condition.

            'store the new state variable in variables that are unit system specific.
            Dim SteadyValue As Single = GateOpenPercent
            Dim SteadyUnits As String = "Percent"
            Dim StateText As String = "gate open percent"

            Dim TransientUnits As String = mvarTransientData(0).YUnits(1)
            ' Only AbsoluteTime 2 or 3 enables the repeat check on the second set below.
            Dim ExtrapolationStartTime As Boolean = (AbsoluteTime = 2 Or AbsoluteTime = 3)

            Dim TimeUnits As String = ParameterData.PreferredUnits(24)
            Dim ExtrapolationValue As Single
            ' Time-started transients are checked at the simulation start time, converted to the
            ' preferred time units; event-started ones are checked at time 0.
            If AbsoluteTime = transientEventInitiationEnum.initiateWithTime Then
                'base this on the simulation start time
                ExtrapolationValue = TransientControl.StartTimeSeconds * Convert_From_seconds(TimeUnits)
            Else
                'Cyclic or sequential transient - set to 0
                ExtrapolationValue = 0
            End If
            Dim StartTime As Single
            'need first data point
            StartTime = mvarTransientData(0).XValue(1)
            Dim Message As String
            ' When the first data time is not near the check time, the note explains that the
            ' initial value was extrapolated. Otherwise Message stays Nothing, which VB joins as
            ' an empty string.
            If Not NearRealNumbers(StartTime, ExtrapolationValue, 0.999) Then
                Message = " Note: Initial value was determined by extrapolation to " & ExtrapolationValue.ToString() & " " & TimeUnits
                If AbsoluteTime = 0 Then
                    Message = Message & " (Simulation Start Time)."
                Else
                    Message = Message & "."
                End If
            End If

            'if the data returned by LookUp in the same units as preferred then it doesn't need to be converted.
            Dim TransientValue1 As Single
            Dim TransientValue2 As Single
            Dim TransientValueFinal2 As Single
            TransientValue1 = mvarTransientData(0).YValue(1, 1)

            'CheckValue1 will use preferred unit
            Dim CheckValue1 As Single = mvarTransientData(0).GetInterpolatedValue(ExtrapolationValue, 1, True, False, 0)

            Dim CheckValueFinal1 As Single = mvarTransientData(0).YValue(mvarTransientData(0).NumDataPoints, 1)
            ' The second set is read whether or not it has points; its values matter only for the
            ' repeat check below.
            TransientValue2 = mvarTransientData(1).YValue(1, 1)
            Dim CheckValue2 As Single = mvarTransientData(1).GetInterpolatedValue(ExtrapolationValue, 1, True, False, 0)
            TransientValueFinal2 = mvarTransientData(1).YValue(mvarTransientData(1).NumDataPoints, 1)

            If Not NearRealNumbers(CheckValue1, SteadyValue, 0.999) Then
                IssueList.Add("The initial transient " & StateText & " (" & FormatStandard(CheckValue1, True) & " " & TransientUnits & ") must equal the steady " & StateText & " (" & FormatStandard(SteadyValue, True) & " " & SteadyUnits & ")." & Message)
            End If

            ' The gate data must be in "Percent" units to match the steady value.
            If Not SteadyUnits = TransientUnits Then
                IssueList.Add("The transient " & StateText & " units (" & TransientUnits & ") are not the same as the steady " & StateText & " units (" & SteadyUnits & ").")
            End If

            ' A repeating first set must end on the value it starts with.
            If Me.RepeatTransient(0) Then
                If Not NearRealNumbers(TransientValue1, CheckValueFinal1, 0.999) Then
                    IssueList.Add("The first transient is set to repeat. The first " & StateText & " value (" & FormatStandard(TransientValue1, True) & " " & TransientUnits & ") must equal the final " & StateText & " value (" & FormatStandard(CheckValueFinal1, True) & " " & TransientUnits & ").")
                End If
            End If

            If ExtrapolationStartTime AndAlso Me.RepeatTransient(1) Then
                If Not NearRealNumbers(TransientValue2, TransientValueFinal2, 0.999) Then
                    IssueList.Add("The second transient is set to repeat. The first " & StateText & " value (" & FormatStandard(TransientValue2, True) & " " & TransientUnits & ") must equal the final " & StateText & " value (" & FormatStandard(TransientValueFinal2, True) & " " & TransientUnits & ").")
                End If
            End If

        End If

        If IssueList.Count = 0 Then Return True

        'at least one issue was found, notify the user

        If Not ReturnIssuesOnly Then
            ErrorMessage = "Transient input has one or more inconsistencies:" & vbCrLf
        End If
        ErrorMessage = ErrorMessage + vbCrLf
        For Each IssueText As String In IssueList
            ErrorMessage = ErrorMessage + Chr(149) & " " & IssueText & vbCrLf + vbCrLf
        Next
        If Not ReturnIssuesOnly Then
            ErrorMessage = ErrorMessage + vbCrLf + "The transient cannot run until these problems are addressed." + vbCrLf +
                             "Would you like to return to the property window?"
        End If
        Return False
    End Function
    ''' <summary>
    ''' With TerminateObject the set is released and must be recreated before use. Otherwise its
    ''' points are cleared and it is reset to one Y group, with preferred time units on X and "None"
    ''' on Y, the same state InitializeJctType creates.
    ''' </summary>
    Public Sub ClearAllTransientData(ByRef Index As Integer, Optional ByRef TerminateObject As Boolean = False)
        If TerminateObject Then
            mvarTransientData(Index) = Nothing
        Else
            With mvarTransientData(Index)
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"
            End With
        End If
    End Sub

    ''' <summary>
    ''' Adds one time and gate-value point to the chosen set; the flag returned by AddXYData is not
    ''' passed on.
    ''' </summary>
    Public Sub AddTransientData(ByRef Index As Integer, ByRef Time As Single, ByRef Trans As Single)
        Dim RetFlag As Integer
        If EXE_Mode Then
            On Error Resume Next
        End If
        RetFlag = mvarTransientData(Index).AddXYData(Time, Trans, 1, -2, False)
    End Sub

    ''' <summary>
    ''' Index 0 is the first transient set and 1 the second; setting the property replaces the
    ''' object itself.
    ''' </summary>
    Public Property TransientData(Index As Integer) As RawDataSet
        Get
            TransientData = mvarTransientData(Index)
        End Get
        Set(value As RawDataSet)
            mvarTransientData(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' These event properties wrap the two-slot private arrays, so the valid indexes are 0 and 1.
    ''' </summary>
    Public Property EventFirstLocation(Index As Integer) As Integer
        Get
            EventFirstLocation = mvarEventFirstLocation(Index)
        End Get
        Set(value As Integer)
            mvarEventFirstLocation(Index) = value
        End Set
    End Property
    Public Property EventFirstObject(Index As Integer) As Integer
        Get
            EventFirstObject = mvarEventFirstObject(Index)
        End Get
        Set(value As Integer)
            mvarEventFirstObject(Index) = value
        End Set
    End Property
    Public Property EventFirstObjectIndex(Index As Integer) As Integer
        Get
            EventFirstObjectIndex = mvarEventFirstObjectIndex(Index)
        End Get
        Set(value As Integer)
            mvarEventFirstObjectIndex(Index) = value
        End Set
    End Property
    Public Property EventOperator(Index As Integer) As Integer
        Get
            EventOperator = mvarEventOperator(Index)
        End Get
        Set(value As Integer)
            mvarEventOperator(Index) = value
        End Set
    End Property
    Public Property EventParameter(Index As Integer) As Integer
        Get
            EventParameter = mvarEventParameter(Index)
        End Get
        Set(value As Integer)
            mvarEventParameter(Index) = value
        End Set
    End Property
    Public Property EventSecondLocation(Index As Integer) As Integer
        Get
            EventSecondLocation = mvarEventSecondLocation(Index)
        End Get
        Set(value As Integer)
            mvarEventSecondLocation(Index) = value
        End Set
    End Property
    Public Property EventSecondObject(Index As Integer) As Integer
        Get
            EventSecondObject = mvarEventSecondObject(Index)
        End Get
        Set(value As Integer)
            mvarEventSecondObject(Index) = value
        End Set
    End Property
    Public Property EventSecondObjectIndex(Index As Integer) As Integer
        Get
            EventSecondObjectIndex = mvarEventSecondObjectIndex(Index)
        End Get
        Set(value As Integer)
            mvarEventSecondObjectIndex(Index) = value
        End Set
    End Property
    Public Property EventValue(Index As Integer) As Single
        Get
            EventValue = mvarEventValue(Index)
        End Get
        Set(value As Single)
            mvarEventValue(Index) = value
        End Set
    End Property

    Public Property EventValueUnits(Index As Integer) As String
        Get
            EventValueUnits = mvarEventValueUnits(Index)
        End Get
        Set(value As String)
            mvarEventValueUnits(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as an Integer. True is saved as CInt(True), which is -1, and any nonzero stored value
    ''' reads back as True, so a 1 parsed from a file also counts as repeating.
    ''' </summary>
    Public Property RepeatTransient(Index As Integer) As Boolean
        Get
            RepeatTransient = mvarRepeatTransient(Index) <> 0
        End Get
        Set(value As Boolean)
            mvarRepeatTransient(Index) = CInt(value)
        End Set
    End Property

    Public Sub TransferSolverValuesToUser(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)

        'All solver values are automatically transferred as needed
    End Sub


    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ValueToSet As Single = 0)

        'All solver values are automatically transferred as needed
        'AND Jct_Cost sets some very important parameters, so unless you plan to make all necessary
        'changes, don't performe any modifications here.
    End Sub
    Public Sub TransientUpdate()

        'this function is used to update values required for a transient but not used in a solve loop.
        'for Jct_Turbine it is only a dummy.
    End Sub

    ''' <summary>
    ''' Returns immediately, so the origin calls from BuildJctTypeScenarioData record nothing for
    ''' turbines.
    ''' </summary>
    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)

        If EXE_Mode Then
            On Error Resume Next
        End If

        'no required scenario only options are present
        Return

    End Sub

    ''' <summary>
    ''' Called from New: sets the type name, the two-pipe limit, an empty model-data list and
    ''' version 8.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        'set initial constants
        JctTypeName = JunctionTypeText(JunctionEnums.junctionTURBINE)
        mvarMaxNumPipes = 2


        'supplementary variables
        mvarNumMDParameters = 0
        JctTypeVerNum = 8
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Empties the list but leaves a two-slot array, so the list has no entries without being
    ''' Nothing.
    ''' </summary>
    Public Sub ClearAllJctTypeMDParams()
        If EXE_Mode Then
            On Error Resume Next
        End If
        mvarNumMDParameters = 0
        ReDim mvarMDParameters(1)
    End Sub

    ''' <summary>
    ''' Drops the model-data snapshot.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        mvarMDStore = Nothing
    End Sub
    ''' <summary>
    ''' Copies from SourceJct's turbine only the items whose row is checked in column 1 of the edit
    ''' grid. Each row's RowData tag, set by FillJctTypeGrid, is matched against
    ''' jctturbinelistItems. Transient sets are cleared before copying, and choosing either
    ''' transient set also copies PctDependentValues.
    ''' </summary>
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As JunctionCommon, ByRef GEGrid As C1FlexGridClassic) As Boolean
        Dim i As Integer
        Dim LocalRef As Object
        Dim ReturnVal As Boolean
        Dim SourceJctTurbine As Turbine
        If EXE_Mode Then
            On Error Resume Next
        End If
        ReturnVal = False
        SourceJctTurbine = SourceJct.JTurbine
        For i = 0 To GEGrid.Rows - 1
            If GEGrid.Cell(CellPropertySettings.flexcpChecked, i, 1) = CellCheckedSettings.flexChecked Then
                LocalRef = GEGrid.RowData(i)
                Select Case LocalRef
                    Case jctturbinelistItems.jctturbinelistRatedHead
                        RatedHead = SourceJctTurbine.RatedHead
                        RatedHeadUnits = SourceJctTurbine.RatedHeadUnits
                    Case jctturbinelistItems.jctturbinelistRatedFlow
                        RatedFlow = SourceJctTurbine.RatedFlow
                        RatedFlowUnits = SourceJctTurbine.RatedFlowUnits
                    Case jctturbinelistItems.jctturbinelistRatedTorque
                        RatedTorque = SourceJctTurbine.RatedTorque
                        RatedTorqueUnits = SourceJctTurbine.RatedTorqueUnits
                    Case jctturbinelistItems.jctturbinelistRatedSpeed
                        RatedSpeed = SourceJctTurbine.RatedSpeed
                    Case jctturbinelistItems.jctturbinelistRotatingInertia
                        Inertia = SourceJctTurbine.Inertia
                        InertiaUnits = SourceJctTurbine.InertiaUnits
                    Case jctturbinelistItems.jctturbinelistInitialSpeed
                        InitialSpeed = SourceJctTurbine.InitialSpeed
                    Case jctturbinelistItems.jctturbinelistInitialOpenPct
                        InitialGateOpenPercent = SourceJctTurbine.InitialGateOpenPercent
                    Case jctturbinelistItems.jctturbinelistFourQuadData
                        ' Both tables are copied together because FillJctTypeGrid offers them as a
                        ' single row.
                        mvarWB.CopyMeFrom(SourceJctTurbine.mvarWB)
                        mvarWH.CopyMeFrom(SourceJctTurbine.mvarWH)
                    Case jctturbinelistItems.jctturbinelistFirstTransientData
                        Call ClearAllTransientData(0, False)
                        TransientData(0).CopyMeFrom(SourceJctTurbine.TransientData(0))
                        'Should be the same for both transients
                        PctDependentValues = SourceJctTurbine.PctDependentValues
                    Case jctturbinelistItems.jctturbinelistSecondTransientData
                        Call ClearAllTransientData(1, False)
                        TransientData(1).CopyMeFrom(SourceJctTurbine.TransientData(1))
                        'Should be the same for both transients
                        PctDependentValues = SourceJctTurbine.PctDependentValues
                    Case jctturbinelistItems.jctturbinelistTransientSpecialCondition
                        ' Set through the property, so this turbine's parent junction follows.
                        TransientSpecialCondition = SourceJctTurbine.TransientSpecialCondition
                    Case jctturbinelistItems.jctturbinelistRepeatTransient
                        RepeatTransient(0) = SourceJctTurbine.RepeatTransient(0)
                        RepeatTransient(1) = SourceJctTurbine.RepeatTransient(1)
                    Case jctturbinelistItems.jctturbinelistAbsoluteTime
                        AbsoluteTime = SourceJctTurbine.AbsoluteTime
                    Case jctturbinelistItems.jctturbinelistFirstEvent
                        EventParameter(0) = SourceJctTurbine.EventParameter(0)
                        EventOperator(0) = SourceJctTurbine.EventOperator(0)
                        EventValue(0) = SourceJctTurbine.EventValue(0)
                        EventValueUnits(0) = SourceJctTurbine.EventValueUnits(0)
                        EventFirstLocation(0) = SourceJctTurbine.EventFirstLocation(0)
                        EventFirstObject(0) = SourceJctTurbine.EventFirstObject(0)
                        EventSecondLocation(0) = SourceJctTurbine.EventSecondLocation(0)
                        EventSecondObject(0) = SourceJctTurbine.EventSecondObject(0)
                    Case jctturbinelistItems.jctturbinelistSecondEvent
                        EventParameter(1) = SourceJctTurbine.EventParameter(1)
                        EventOperator(1) = SourceJctTurbine.EventOperator(1)
                        EventValue(1) = SourceJctTurbine.EventValue(1)
                        EventValueUnits(1) = SourceJctTurbine.EventValueUnits(1)
                        EventFirstLocation(1) = SourceJctTurbine.EventFirstLocation(1)
                        EventFirstObject(1) = SourceJctTurbine.EventFirstObject(1)
                        EventSecondLocation(1) = SourceJctTurbine.EventSecondLocation(1)
                        EventSecondObject(1) = SourceJctTurbine.EventSecondObject(1)
                    Case jctturbinelistItems.jctturbinelistOptFlag
                        OptimizeFlag = SourceJctTurbine.OptimizeFlag
                End Select
            End If
        Next i
        Return ReturnVal
    End Function

    ''' <summary>
    ''' Fills the edit grid with headers and one check-box row per turbine item, showing the current
    ''' value or "Unspecified". Each row is tagged with its jctturbinelistItems value for
    ''' CopyJctTypeDataFromGrid. Transient rows appear only when ShowTransientFeatures is true, and
    ''' the common junction rows follow under "Optional".
    ''' </summary>
    Public Function FillJctTypeGrid(ByRef GEGrid As C1FlexGridClassic, ByRef Parent As JunctionCommon) As Object
        Dim j As Object
        Dim s As String
        Dim BoolFlag As Boolean
        If EXE_Mode Then
            On Error Resume Next
        End If
        s = "Unspecified"
        BoolFlag = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Turbine Model", 0, 0, False, False)

        If UnitsExist(RatedHeadUnits) Then
            Call CommonControls.AddCheckBoxGridRow(GEGrid, "Rated Head", CStr(RatedHead) & " " & GetCustomDisplayUnit(UnitTypeEnum.unittypeLENGTH, RatedHeadUnits), 0, jctturbinelistItems.jctturbinelistRatedHead, "", False, "")
        Else
            Call CommonControls.AddCheckBoxGridRow(GEGrid, "Rated Head", s, 0, jctturbinelistItems.jctturbinelistRatedHead, "", False, "")
        End If

        If UnitsExist(RatedFlowUnits) Then
            Call CommonControls.AddCheckBoxGridRow(GEGrid, "Rated Flow", CStr(RatedFlow) & " " & GetCustomDisplayUnit(UnitTypeEnum.unittypeFLOW, RatedFlowUnits), 0, jctturbinelistItems.jctturbinelistRatedFlow, "", False, "")
        Else
            Call CommonControls.AddCheckBoxGridRow(GEGrid, "Rated Flow", s, 0, jctturbinelistItems.jctturbinelistRatedFlow, "", False, "")
        End If

        If UnitsExist(RatedTorqueUnits) Then
            Call CommonControls.AddCheckBoxGridRow(GEGrid, "Rated Torque", CStr(RatedTorque) & " " & GetCustomDisplayUnit(UnitTypeEnum.unittypeTORQUE, RatedTorqueUnits), 0, jctturbinelistItems.jctturbinelistRatedTorque, "", False, "")
        Else
            Call CommonControls.AddCheckBoxGridRow(GEGrid, "Rated Torque", s, 0, jctturbinelistItems.jctturbinelistRatedTorque, "", False, "")
        End If

        If RatedSpeed > -1 Then
            Call CommonControls.AddCheckBoxGridRow(GEGrid, "Rated Speed", CStr(RatedSpeed) & " " & "RPM", 0, jctturbinelistItems.jctturbinelistRatedSpeed, "", False, "")
        Else
            Call CommonControls.AddCheckBoxGridRow(GEGrid, "Rated Speed", s, 0, jctturbinelistItems.jctturbinelistRatedSpeed, "", False, "")
        End If

        If UnitsExist(InertiaUnits) Then
            Call CommonControls.AddCheckBoxGridRow(GEGrid, "Rotating Inertia", CStr(Inertia) & " " & GetCustomDisplayUnit(UnitTypeEnum.unittypeROTATION_INERTIA, InertiaUnits), 0, jctturbinelistItems.jctturbinelistRotatingInertia, "", False, "")
        Else
            Call CommonControls.AddCheckBoxGridRow(GEGrid, "Rotating Inertia", s, 0, jctturbinelistItems.jctturbinelistRotatingInertia, "", False, "")
        End If

        If InitialSpeed > -1 Then
            Call CommonControls.AddCheckBoxGridRow(GEGrid, "Initial Speed", CStr(InitialSpeed) + " RPM", 0, jctturbinelistItems.jctturbinelistInitialSpeed, "", False, "")
        Else
            Call CommonControls.AddCheckBoxGridRow(GEGrid, "Initial Speed", s, 0, jctturbinelistItems.jctturbinelistInitialSpeed, "", False, "")
        End If

        If InitialGateOpenPercent > -1 Then
            Call CommonControls.AddCheckBoxGridRow(GEGrid, "Initial Gate Open Percent", CStr(InitialGateOpenPercent) + " " + "%", 0, jctturbinelistItems.jctturbinelistInitialOpenPct, "", False, "")
        Else
            Call CommonControls.AddCheckBoxGridRow(GEGrid, "Initial Gate Open Percent", s, 0, jctturbinelistItems.jctturbinelistInitialOpenPct, "", False, "")
        End If

        'For Jct_Turbine, there is only one pair of hill charts as of now;
        If mvarWH.YDataVaries(1) And mvarWB.YDataVaries(1) Then
            BoolFlag = CBool(CommonControls.AddCheckBoxGridRow(GEGrid, "Four Quadrant Data", "Apply New Four Quadrant Data", 0, jctturbinelistItems.jctturbinelistFourQuadData, "", False, ""))
        Else
            BoolFlag = CBool(CommonControls.AddCheckBoxGridRow(GEGrid, "Four Quadrant Data", s, 0, jctturbinelistItems.jctturbinelistFourQuadData, "", False, ""))
        End If

        If ShowTransientFeatures() Then
            BoolFlag = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Transient Data", 0, 0, False, False)
            ' An event parameter below 0 shows as Undefined; otherwise GetEventText names the
            ' event.
            If mvarEventParameter(0) < 0 Then
                BoolFlag = CBool(CommonControls.AddCheckBoxGridRow(GEGrid, "First Event", "Undefined", 0, jctturbinelistItems.jctturbinelistFirstEvent, "", False, ""))
            Else
                'Adddata is of the form Current value(1st Event;2nd Event)
                j = GetEventText(EventParameter(0), False)
                BoolFlag = CBool(CommonControls.AddCheckBoxGridRow(GEGrid, "First Event", j, 0, jctturbinelistItems.jctturbinelistFirstEvent, "", False, ""))
            End If
            If mvarEventParameter(1) < 0 Then
                BoolFlag = CBool(CommonControls.AddCheckBoxGridRow(GEGrid, "Second Event", "Undefined", 0, jctturbinelistItems.jctturbinelistSecondEvent, "", False, ""))
            Else
                'Adddata is of the form Current value(1st Event;2nd Event)
                j = GetEventText(EventParameter(1), False)
                BoolFlag = CBool(CommonControls.AddCheckBoxGridRow(GEGrid, "Second Event", j, 0, jctturbinelistItems.jctturbinelistSecondEvent, "", False, ""))
            End If
            ' Show data about RepeatTransient, EventParameter etc.
            Select Case AbsoluteTime
                Case transientEventInitiationEnum.initiateWithTime
                    BoolFlag = CBool(CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Start Time", 0, jctturbinelistItems.jctturbinelistAbsoluteTime, "", False, ""))
                Case transientEventInitiationEnum.initiateOnCycle
                    BoolFlag = CBool(CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Single Event", 0, jctturbinelistItems.jctturbinelistAbsoluteTime, "", False, ""))
                Case transientEventInitiationEnum.initiateDualCycling
                    BoolFlag = CBool(CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Cyclic Dual Events", 0, jctturbinelistItems.jctturbinelistAbsoluteTime, "", False, ""))
                Case transientEventInitiationEnum.initiateDualSequence
                    BoolFlag = CBool(CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Sequential Dual Events", 0, jctturbinelistItems.jctturbinelistAbsoluteTime, "", False, ""))
            End Select

            If mvarTransientData(0).YDataVaries(1) Then
                BoolFlag = CBool(CommonControls.AddCheckBoxGridRow(GEGrid, "First Transient Data", "Apply New Transient Data", 0, jctturbinelistItems.jctturbinelistFirstTransientData, "", False, ""))
            Else
                BoolFlag = CBool(CommonControls.AddCheckBoxGridRow(GEGrid, "First Transient Data", "None", 0, jctturbinelistItems.jctturbinelistFirstTransientData, "", False, ""))
            End If
            If mvarTransientData(1).YDataVaries(1) Then
                BoolFlag = CBool(CommonControls.AddCheckBoxGridRow(GEGrid, "Second Transient Data", "Apply New Transient Data", 0, jctturbinelistItems.jctturbinelistSecondTransientData, "", False, ""))
            Else
                BoolFlag = CBool(CommonControls.AddCheckBoxGridRow(GEGrid, "Second Transient Data", "None", 0, jctturbinelistItems.jctturbinelistSecondTransientData, "", False, ""))
            End If
            ' The row shows Yes if either slot repeats.
            If mvarRepeatTransient(0) Or mvarRepeatTransient(1) Then
                BoolFlag = CBool(CommonControls.AddCheckBoxGridRow(GEGrid, "Repeat Transient", "Yes", 0, jctturbinelistItems.jctturbinelistRepeatTransient, "", False, ""))
            Else
                BoolFlag = CBool(CommonControls.AddCheckBoxGridRow(GEGrid, "Repeat Transient", "No", 0, jctturbinelistItems.jctturbinelistRepeatTransient, "", False, ""))
            End If

            ' Only None and Ignore Transient get a row; any other condition leaves the item out of
            ' the grid.
            Select Case TransientSpecialCondition
                Case GlobalDeclarations.SpecCondEnum.SPECIAL_NONE
                    BoolFlag = CBool(CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "None", 0, jctturbinelistItems.jctturbinelistTransientSpecialCondition, "", False, ""))
                Case GlobalDeclarations.SpecCondEnum.SPECIAL_IGNORE_TRANSIENT
                    BoolFlag = CBool(CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "Ignore Transient Data", 0, jctturbinelistItems.jctturbinelistTransientSpecialCondition, "", False, ""))
            End Select



        End If

        BoolFlag = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Optional", 0, 0, False, False)
        Call Parent.FillEditGridJctCommon(GEGrid, Parent, False)

    End Function
    ''' <summary>
    ''' Returns the ID it is given, unchanged.
    ''' </summary>
    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer
        'method is used to convert old MD numbers to new MD numbers

        Dim NewParam As Integer

        'Problems with update requirements - must also add appropriate params to dependent params.
        'The retro code must convert the old parameter number to the new one
        ' Do not pass back any deprecated properties unless they have been replaced with a zero value above.
        'Note that this code is not applicable to elements that have been proepXXX-renamed
        NewParam = OldI4Param
        ConvertI4MDParam = OldI4Param
    End Function

    ' Create objects to save and restore state for checkpoint and restart functionality.
    '--------------------------------------------------------------------------------'
    Public Function BuildCheckpoint() As Checkpoint.CheckpointTurbine
        ' Saves eleven solver-state fields. LoadCheckpoint restores the same list, so a field
        ' added here must also be added there and to CheckpointTurbine.
        Dim ReturnVal As New Checkpoint.CheckpointTurbine
        ReturnVal.Alpha = Me.Alpha
        ReturnVal.AlphaOld = Me.AlphaOld
        ReturnVal.BETA = Me.BETA
        ReturnVal.GateOpenPercent = Me.GateOpenPercent
        ReturnVal.H = Me.H
        ReturnVal.LastTurbineFlow = Me.LastTurbineFlow
        ReturnVal.LastTurbineSpeed = Me.LastTurbineSpeed
        ReturnVal.ThetaDegrees = Me.ThetaDegrees
        ReturnVal.ThetaRad = Me.ThetaRad
        ReturnVal.V = Me.V
        ReturnVal.VOld = Me.VOld
        Return ReturnVal
    End Function

    ''' <summary>
    ''' Restores the fields written by BuildCheckpoint. The rated scales WR, MR, PR and CTorque are
    ''' not part of the checkpoint.
    ''' </summary>
    Public Sub LoadCheckpoint(ByVal Chk As Checkpoint.CheckpointTurbine)
        Me.Alpha = Chk.Alpha
        Me.AlphaOld = Chk.AlphaOld
        Me.BETA = Chk.BETA
        Me.GateOpenPercent = Chk.GateOpenPercent
        Me.H = Chk.H
        Me.LastTurbineFlow = Chk.LastTurbineFlow
        Me.LastTurbineSpeed = Chk.LastTurbineSpeed
        Me.ThetaDegrees = Chk.ThetaDegrees
        Me.ThetaRad = Chk.ThetaRad
        Me.V = Chk.V
        Me.VOld = Chk.VOld
    End Sub

    ''' <summary>
    ''' Built once on first read and then reused, offering two options: None and Closed.
    ''' </summary>
    Private mvarSpecialConditionOptions As Dictionary(Of GlobalDeclarations.SpecCondEnum, String)
    Public ReadOnly Property SpecialConditionOptions() As Dictionary(Of GlobalDeclarations.SpecCondEnum, String)
        Get
            If mvarSpecialConditionOptions Is Nothing Then
                mvarSpecialConditionOptions = New Dictionary(Of GlobalDeclarations.SpecCondEnum, String)
                mvarSpecialConditionOptions.Add(GlobalDeclarations.SpecCondEnum.SPECIAL_NONE, "None")
                mvarSpecialConditionOptions.Add(GlobalDeclarations.SpecCondEnum.SPECIAL_CLOSED, "Closed")
            End If
            Return mvarSpecialConditionOptions
        End Get
    End Property
End Class
