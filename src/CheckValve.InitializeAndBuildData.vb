' Holds the check valve junction type's parameter handling: setting defaults, writing the
' parameters out as one comma-separated record, keeping raw-data loss references in step with the
' loss type, and building the text lines for the symbol popup. InitializeJctType creates the data
' sets and arrays that BuildJctTypeData and FillJctTypePopUp later read, so it has to run first on
' a fresh instance. The transient data pair, the curve fit constant arrays and the constraint name
' list are shared across all of these routines. BuildJctTypeData's field order is a fixed layout,
' so any change to it changes what a reader of the record must expect. In EXE mode every routine
' except the two constraint helpers turns on On Error Resume Next, so runtime errors are skipped
' rather than raised.
Partial Class CheckValve


    ''' <summary>
    ''' Resets every check valve parameter to its default and returns the type name, the pipe limit
    ''' and a special condition of 0 through the ByRef arguments. It also clears LoadFlag and
    ''' creates new RawDataSet objects for the loss multipliers, transients, valve loss curves and
    ''' deceleration data. BuildJctTypeData and FillJctTypePopUp call methods on these objects, so
    ''' they rely on this routine having run.
    ''' </summary>
    Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        'this procedure initializes the component's parameters
        'SpcCond = Special Condition
        If GlobalDeclarations.EXE_Mode Then
            ' In EXE mode a failing assignment is skipped and execution carries on with the next
            ' default, so one bad property does not leave the remaining parameters uninitialized.
            On Error Resume Next
        End If
        LoadFlag = False


        JctName = JctTypeName
        MaxNumPipes = mvarMaxNumPipes
        SpcCond = 0

        LossType = 0 'SpUnusedLoss
        PressureType = ComponentData.ParameterData.PressureType
        PressureUnits = "None"
        FlowType = ComponentData.ParameterData.FlowType
        FlowUnits = "None"
        MaxGraphX = -1
        CurveFitType = 1

        'set the number of curve fit constants and their values
        NumCurveFitConsts = 5
        ' ReDim to NumCurveFitConsts - 1 = 4 gives indices 0 to 4, which is exactly the five
        ' constants that BuildJctTypeData writes after the count.
        ReDim mvarCurveFitConstant(NumCurveFitConsts - 1)
        Dim I As Integer
        For I = 0 To NumCurveFitConsts - 1
            mvarCurveFitConstant(I) = 0
        Next

        ValveState = 0 'Open
        AllowOpenInTransient = 0 'No

        RestrictedArea = 0 'Standard Open
        RestrictedAreaUnits = "None"
        LossValueUser = 0          'Say k of 0 to object

        mvarBaseAreaType = 0 'spBaseJctArea:  base pipe on junction area
        mvarBaseAreaValue = 0
        mvarBaseAreaUnits = "None"
        mvarBaseAreaSqFt = 0

        DeltaPressureType = ComponentData.ParameterData.PressureType
        DeltaPressure = 0 'default delta pressure for valve to reopen = 0
        DeltaPressureUnits = "None"
        IDUnits = "None"

        FD = 0
        FL = 0
        ID = 0
        ' A new, empty multiplier set has no data points, so the popup's "Losses Change with
        ' Diameter" line stays hidden until data is added.
        mvarLossMultipliers = New RawDataSet
        mvarLossMultiplierValue = 1
        mvarOptimizeFlag = 0 'no variables
        'remove any previously defined constraints
        ClearConstraints()
        JctCostDBDesc = "NA"
        RefDensityType = GlobalDeclarations.refdensityEnum.NoCorrection
        RefDensityUserUnits = "None"
        PctDependentValues = 0 'Absolute values when being input at runtime
        ' There are two transient slots. FillJctTypePopUp reports slot 0 as the opening transient
        ' and slot 1 as the closing transient, and BuildJctTypeData writes them in that same
        ' order.
        mvarRepeatTransient(0) = 0
        mvarRepeatTransient(1) = 0
        AbsoluteTime = 1
        mvarTransientData(0) = New RawDataSet
        With mvarTransientData(0)
            .ResetNumYGroups(1)
            .XUnits = ComponentData.ParameterData.PreferredUnits(24)
            .YUnits(1) = "None"
        End With
        mvarTransientData(1) = New RawDataSet
        With mvarTransientData(1)
            .ResetNumYGroups(1)
            .XUnits = ComponentData.ParameterData.PreferredUnits(24)
            .YUnits(1) = "None"
        End With

        CloseVelocity = 0
        CloseVelocityUnits = ComponentData.ParameterData.PreferredUnits(3)

        ValveInertiaModel = checkvalveInertiaType.Traditional

        ValveClosedTorque = 0
        ThetaMin = 0
        ThetaMax = 90
        ValveOrientationAngle = 0
        ValveOrientationType = checkvalveOrientation.Horizontal
        DiskInertiaUserUnits = "None"
        LengthToCGUserUnits = "None"
        DiskAreaUserUnits = "None"
        DiskWeightUserUnits = "None"
        SpringConstantUserUnits = "None"
        ValveClosedTorqueUserUnits = "None"

        DynamicPerformanceDataSource = 0
        DiskWeightUserUnits_Trans = "None"
        DiskAreaUserUnits_Trans = "None"
        MaxTravelLengthUserUnits = "None"
        SpringConstantUserUnits_Trans = "None"
        ValveClosedForceUserUnits = "None"
        FluidMassUserUnits = "None"
        LeverCGLocationUserUnits = "None"
        LeverTotalInertiaUserUnits = "None"
        LeverTotalWeightUserUnits = "None"

        MaxTravelLengthFt = 0
        DiskAreaFt2 = 0
        DiskWeightLbf = 0
        DiskMass = 0
        SpringConstant = 0
        ValveClosedSpringForce = 0
        FullCloseLengthFt = 0
        ZeroForceLengthFt = 0
        LeverTotalWeightUser = 0
        LeverCGLocationUser = 0
        LeverTotalInertiaUser = 0
        LeverAngle = -181

        ' The valve loss versus angle set gets two Y groups, while the loss versus translation set
        ' further down gets one. Their serialized layouts therefore differ in the number of Y
        ' columns.
        mvarValveLossVsTheta = New RawDataSet
        With mvarValveLossVsTheta
            .ResetNumYGroups(2)
            .XUnits = "None"
            .YUnits(1) = "None"
            .YUnits(2) = "None"
        End With
        ValveCvVsTheta = New RawDataSet
        With ValveCvVsTheta
            .ResetNumYGroups(2)
            .XUnits = "None"
            .YUnits(1) = "None"
            .YUnits(2) = "None"
        End With
        mvarValveLossVsTranslation = New RawDataSet
        With mvarValveLossVsTranslation
            .ResetNumYGroups(1)
            .XUnits = "None"
            .YUnits(1) = "None"
        End With
        ValveCvVsTranslation = New RawDataSet
        With ValveCvVsTranslation
            .ResetNumYGroups(1)
            .XUnits = "None"
            .YUnits(1) = "None"
        End With

        'Set component properties
        JctHasPipeValues = False                       'This checkvalve junctionB has no pipe values.
        JctHasRestrictedArea = False                   'This checkvalve junctionB has no restricted area option
        JctHasConstraints = False                      'This checkvalve junctionB has not constraints
        JctHasEvents = False                           'This checkvalve junctionB has no valid events
        JctHasCostData = False                         'This checkvalve junctionB has no associated cost data
        'These next two values are inherited by the design module,
        'not the Jctype module, If such a junction is specified in a design link,
        'And the design link supports these types of transients, the design module
        'Will set these variables to True.
        JctSupportsSpecialCondition = True            'This checkvalve junctionB will support the ability to handle special condition transient data.
        JctSupportsTransientData = True               'This checkvalve JunctionB will support the ability to handle user defined transients
        JctSupportsTransientDataInOutfile = True          ' to be sure if Valve Transient tab has to be shown or not
        JctSupportsReferencePressure = False          'This checkvalve JunctionB will not support the ability to handle a user defined reference pressure for transients
        JctDirectionalType = True
        TransientSpecialCondition = 0                  'set transient special condition to none

        NumTransientOutput = 1                         'set these values so that the
        NumTransientDataTypes = 2                      'syspkg output file displays transient data
        'set the number of constants used for the deceleration curve fit
        DecelMaxGraphX = -1
        DecelCurveFitType = 1
        ' With zero deceleration constants, the loop just below runs no times, and
        ' BuildJctTypeData writes a count of 0 with no constants after it. This holds even though
        ' the array has five slots (indices 0 to 4).
        DecelNumCurveFitConsts = 0
        ReDim mvarDecelCurveFitConstant(4)
        For I = 0 To DecelNumCurveFitConsts - 1
            mvarDecelCurveFitConstant(I) = 0
        Next
        ' The deceleration raw data set only has its unit labels set here; unlike the other sets,
        ' its Y group count is left as the RawDataSet default.
        mvarDecelUserRawData = New RawDataSet
        With mvarDecelUserRawData
            .XUnits = "None"
            .YUnits(1) = "None"
        End With

    End Sub
    ''' <summary>
    ''' Constraint names are 1-based. Only an Index from 1 to mvarNumConstraints is accepted, and
    ''' anything else is ignored without error. For example, with two constraints, Index 3 or Index
    ''' 0 changes nothing.
    ''' </summary>
    Sub RenameConstraint(ByRef Index As Integer, ByRef NewName As String)
        If (Index > 0) And (Index <= mvarNumConstraints) Then mvarConstraintName(Index) = NewName
    End Sub
    ''' <summary>
    ''' Drops the constraint count to zero and replaces the name array with a new one indexed 0 to
    ''' 1, discarding every earlier name. Once this runs, RenameConstraint rejects every index until
    ''' the count is raised again.
    ''' </summary>
    Sub ClearConstraints()
        mvarNumConstraints = 0
        ReDim mvarConstraintName(1)
    End Sub

    ''' <summary>
    ''' Writes the parameters as one comma-separated string in a fixed field order, which a reader
    ''' must follow position by position. Variable-length parts (curve fit constants, constraint
    ''' names, deceleration constants) are each preceded by their count. Nested RawDataSet objects
    ''' are spliced in through their own BuildDataSetData output. When CustomJctDataOnly is True,
    ''' the optimization, constraint, cost and transient fields are left out, which shifts the
    ''' positions of every field after them.
    ''' </summary>
    Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        Dim I As Integer
        Dim JctTypeData As New Text.StringBuilder

        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        'Check Valve Junction Component Type Data
        JctTypeData.Append("")
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(LossType)))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(PressureType)))
        JctTypeData.Append("," & PressureUnits.Trim)
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(FlowType)))
        JctTypeData.Append("," & FlowUnits.Trim)
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(MaxGraphX)))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(CurveFitType)))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(NumCurveFitConsts)))
        ' This is a count-prefixed list. With the defaults from InitializeJctType, it produces the
        ' count 5 followed by five zero constants.
        For I = 0 To NumCurveFitConsts - 1
            JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(mvarCurveFitConstant(I))))
        Next
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(ValveState)))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(RestrictedArea)))
        JctTypeData.Append("," & RestrictedAreaUnits.Trim)
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(mvarUserLossValue)))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(mvarBaseAreaType)))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(mvarBaseAreaValue)))
        JctTypeData.Append("," & mvarBaseAreaUnits.Trim)
        ' The multiplier set writes its own fields into the same comma list, so their number
        ' depends on the set's contents rather than on a fixed width.
        JctTypeData.Append("," & mvarLossMultipliers.BuildDataSetData(True))

        ' These optimization, constraint and cost fields appear only in the full record. A
        ' custom-data-only record goes straight from the multiplier set to DeltaPressureType.
        If Not CustomJctDataOnly Then
            JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(mvarOptimizeFlag)))
            JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(mvarNumConstraints)))
            ' Names are written from index 1 up to the count, matching the 1-based indexing used
            ' by RenameConstraint. User-entered text goes through CommonStrings.RemoveFluidComma
            ' before it joins the comma-separated record.
            For I = 1 To mvarNumConstraints
                JctTypeData.Append("," & CommonStrings.RemoveFluidComma(mvarConstraintName(I), "", True))
            Next
            JctTypeData.Append("," & CommonStrings.RemoveFluidComma(JctCostDBDesc, "", True))
        End If
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(DeltaPressureType)))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(DeltaPressure)))
        JctTypeData.Append("," & DeltaPressureUnits.Trim)
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(FD)))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(FL)))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(ID)))
        JctTypeData.Append("," & IDUnits.Trim)
        ' Percent-dependent values, the transient special condition, both transient data sets and
        ' the closure velocity are also left out when only custom data is requested.
        If Not CustomJctDataOnly Then
            JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(PctDependentValues)))
            JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(TransientSpecialCondition)))
            ' The opening transient (slot 0) is written before the closing transient (slot 1), so
            ' a reader must take them in that order.
            JctTypeData.Append("," & mvarTransientData(0).BuildDataSetData(True))
            JctTypeData.Append("," & mvarTransientData(1).BuildDataSetData(True))

            JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(CloseVelocity)))
            JctTypeData.Append("," & CloseVelocityUnits.Trim)
        End If

        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(RefDensityType)))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(RefDensityUserValue)))
        JctTypeData.Append("," & RefDensityUserUnits.Trim)

        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(AllowOpenInTransient)))

        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(ValveInertiaModel)))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(DiskInertiaUser)))
        JctTypeData.Append("," & DiskInertiaUserUnits.Trim)
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(LengthToCGUser)))
        JctTypeData.Append("," & LengthToCGUserUnits.Trim)
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(DiskAreaUser)))
        JctTypeData.Append("," & DiskAreaUserUnits.Trim)
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(DiskWeightUser)))
        JctTypeData.Append("," & DiskWeightUserUnits.Trim)
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(SpringConstantUser)))
        JctTypeData.Append("," & SpringConstantUserUnits.Trim)
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(ValveClosedTorqueUser)))
        JctTypeData.Append("," & ValveClosedTorqueUserUnits.Trim)
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(ThetaMin)))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(ThetaMax)))

        JctTypeData.Append("," & mvarValveLossVsTheta.BuildDataSetData(True))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(DynamicPerformanceDataSource)))

        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(ValveOrientationType)))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(ValveOrientationAngle)))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(DiskWeightUser_Trans)))
        JctTypeData.Append("," & DiskWeightUserUnits_Trans.Trim)
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(DiskAreaUser_Trans)))
        JctTypeData.Append("," & DiskAreaUserUnits_Trans.Trim)
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(MaxTravelLengthUser)))
        JctTypeData.Append("," & MaxTravelLengthUserUnits.Trim)
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(SpringConstantUser_Trans)))
        JctTypeData.Append("," & SpringConstantUserUnits_Trans.Trim)
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(ValveClosedForceUser)))
        JctTypeData.Append("," & ValveClosedForceUserUnits.Trim)
        JctTypeData.Append("," & mvarValveLossVsTranslation.BuildDataSetData(True))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(FluidMassType)))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(FluidMassUser)))
        JctTypeData.Append("," & FluidMassUserUnits.Trim)
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(PerformanceDataType)))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(MinFullOpenVelocityUser)))
        ' This unit field is checked for Nothing or empty first, and an empty field is written in
        ' that case; the other unit fields are trimmed directly.
        JctTypeData.Append("," & If(String.IsNullOrEmpty(MinFullOpenVelocityUserUnits), "", MinFullOpenVelocityUserUnits.Trim))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(DecelMaxGraphX)))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(DecelCurveFitType)))
        ' The deceleration constants are count-prefixed like the main curve fit constants. With
        ' the count of 0 set by InitializeJctType, only the 0 appears and the raw data set follows
        ' it directly.
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(DecelNumCurveFitConsts)))
        For I = 0 To DecelNumCurveFitConsts - 1
            JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(mvarDecelCurveFitConstant(I))))
        Next
        JctTypeData.Append("," & mvarDecelUserRawData.BuildDataSetData(True))
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(DecelWindowSize)))

        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(LeverCGLocationUser)))
        JctTypeData.Append("," & LeverCGLocationUserUnits.Trim)
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(LeverTotalWeightUser)))
        JctTypeData.Append("," & LeverTotalWeightUserUnits.Trim)
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(LeverTotalInertiaUser)))
        JctTypeData.Append("," & LeverTotalInertiaUserUnits.Trim)
        JctTypeData.Append("," & CDecimalWrite(CommonStrings.ToSTR(LeverAngle)))

        BuildJctTypeData = JctTypeData.ToString
    End Function
    ''' <summary>
    ''' Adds or releases this junction's registration with the raw data manager for the data set
    ''' named by RawDataKey, depending on LossType. The key is ByRef and may be changed to "None",
    ''' so the caller's stored key follows the outcome.
    ''' </summary>
    Sub UpdateRawDataRefs(ByRef RawDataKey As String, ByRef JctNumber As Integer)
        'whenever the lossdata for the junctionB is changed
        'You should call this procedure to set the RawDataKey value
        'When you pass in the key for the junction, The appropriate reference will be added
        'Or removed based on the type selected. Also, pass in the Component Number so we don't
        'add in a reference for the junctionB Component to itself as a throughput junctionB
        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If
        Dim Index As Integer


        ' When the key is empty nothing is registered or released, and the key is left unchanged.
        If Not CommonStrings.EmptyString(RawDataKey) Then
            ' Only loss types 2 and 3 use raw data. The reference is recorded under this junction
            ' number and the current scenario number, with a count of 1.
            If LossType = 2 Or LossType = 3 Then 'These represent the junctions that can utilize the raw data loss type
                'Increase the reference count for the object that is utilizing this junctionB
                Index = ComponentData.RawDataManager.AddRawDataReference(RawDataKey, JctNumber, ComponentData.ScenarioMgr.CurrentNumber, 1)
                ' A returned index of 0 means no reference was added, so the key is reset to
                ' "None" rather than kept pointing at data this junction is not registered with.
                If Index = 0 Then
                    RawDataKey = "None"
                End If
            Else
                'Lower the reference count for the object that is utilizing this junctionB
                'This call to RemoveRawDataReference just logs the change, no action is taken
                ComponentData.RawDataManager.RemoveRawDataReference(RawDataKey, JctNumber, ComponentData.ScenarioMgr.CurrentNumber)
                RawDataKey = "None"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the symbol popup text as a string array returned as Object. Lines are filled from
    ''' index 1 upward, and the number of lines used is stored in NumJctTypePopUpLines. TypeFlag 2
    ''' adds lines for settings that are at their default or unspecified; other flags show mainly
    ''' the values that differ from those defaults.
    ''' </summary>
    Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As JunctionCommon) As Object
        'this routine fills the popup for drawing the symbol
        'where TypeFlag = 0 the "type" section of the popup is built
        'where TypeFlag = 2 the right side of the popup is built.
        'where TypeFlag = 3 The drop down list of the left side of the popup is built
        'the function builds an array and returns it, containing the popup information
        'filled by the routine.
        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        Dim TypeString As String
        Dim NumPopupLines As Integer
        Dim InfoLine As Integer
        Dim Index As Integer
        Dim SepString As String


        ' Curve fit constants are joined with the comma-type separator, unless the decimal symbol
        ' is that same character. In that case the colon-type separator is used so the constants
        ' stay distinguishable. For example, with a comma decimal symbol, "1,5" and "2" are joined
        ' with the colon character.
        If GlobalDeclarations.DecimalSymbol <> CommonStrings.GetSepTypeCharacter(GlobalDeclarations.sepTypeEnum.SepTypeComma) Then
            SepString = CommonStrings.GetSepTypeCharacter(GlobalDeclarations.sepTypeEnum.SepTypeComma)
        Else
            SepString = CommonStrings.GetSepTypeCharacter(GlobalDeclarations.sepTypeEnum.septypeColon)
        End If

        TypeString = "Unspecified"
        NumPopupLines = 27
        ' The array has 28 slots (0 to 27). InfoLine is incremented before each write, so slot 0
        ' is never filled and the final InfoLine equals the number of lines written.
        Dim JctPopUpInfo(NumPopupLines) As String
        InfoLine = 0
        ' A special condition of 0 is listed only on the right side (TypeFlag 2), while conditions
        ' 1 and 2 are listed for every flag. Any other value adds no line.
        Select Case Parent.SpecialCondition
            'Display the special condition
            Case 0
                If TypeFlag = 2 Then
                    InfoLine = InfoLine + 1
                    JctPopUpInfo(InfoLine) = "Special Condition: None"
                End If
            Case 1
                InfoLine = InfoLine + 1
                JctPopUpInfo(InfoLine) = "Special Condition: Closed"
            Case 2
                InfoLine = InfoLine + 1
                JctPopUpInfo(InfoLine) = "Special Condition: Failed Open"
        End Select

        ' Exactly one line is always added here, stating whether the valve may open during a
        ' transient.
        If AllowOpenInTransient <> 0 Then
            InfoLine = InfoLine + 1
            JctPopUpInfo(InfoLine) = "Allow Open in Trans. = Yes"
        Else
            InfoLine = InfoLine + 1
            JctPopUpInfo(InfoLine) = "Allow Open in Trans. = No"
        End If

        'put in inertial model string
        Select Case ValveInertiaModel
            Case checkvalveInertiaType.Traditional
                InfoLine = InfoLine + 1
                JctPopUpInfo(InfoLine) = "Inertial Model = User Specified"
            Case checkvalveInertiaType.CloseOnDeceleration
                InfoLine = InfoLine + 1
                JctPopUpInfo(InfoLine) = "Inertial Model = Estimated Fluid Deceleration"
            ' Both force-balance models share the "Force Balance" line and then add a second line
            ' naming the valve type. This makes them the only inertial models that take two popup
            ' lines.
            Case checkvalveInertiaType.SwingCheck, checkvalveInertiaType.TranslatingDisk
                InfoLine = InfoLine + 1
                JctPopUpInfo(InfoLine) = "Inertial Model = Force Balance"
                If ValveInertiaModel = checkvalveInertiaType.SwingCheck Then
                    InfoLine = InfoLine + 1
                    JctPopUpInfo(InfoLine) = "Valve Type = Swing Check Valve"
                Else
                    If ValveInertiaModel = checkvalveInertiaType.TranslatingDisk Then
                        InfoLine = InfoLine + 1
                        JctPopUpInfo(InfoLine) = "Valve Type = Translational Nozzle/Plug"
                    End If
                End If
            ' An unrecognized inertial model is shown as "Inertial Model =Unspecified", with no
            ' space after the equals sign.
            Case Else
                InfoLine = InfoLine + 1
                JctPopUpInfo(InfoLine) = "Inertial Model =" & TypeString
        End Select

        Select Case LossType
            ' Cv and Kv share this branch and differ only in the label. A negative loss value adds
            ' no line at all.
            Case 0, 7 'Cv or Kv
                If mvarUserLossValue >= 0 Then
                    InfoLine = InfoLine + 1
                    If LossType = 0 Then
                        JctPopUpInfo(InfoLine) = "Cv= " & CommonStrings.ToSTR(mvarUserLossValue)
                    Else
                        JctPopUpInfo(InfoLine) = "Kv= " & CommonStrings.ToSTR(mvarUserLossValue)
                    End If
                End If
            Case 1 'K
                If mvarUserLossValue >= 0 Then
                    InfoLine = InfoLine + 1
                    JctPopUpInfo(InfoLine) = "K= " & CommonStrings.ToSTR(mvarUserLossValue)
                End If
            ' Loss types 2 and 3 add two lines: the common pressure/flow description built from
            ' unit-family display names, then a constants line.
            Case 2, 3
                InfoLine = InfoLine + 1
                JctPopUpInfo(InfoLine) = Junction_Mod.PopupCommonString(LossType, PressureType, FlowType, Units_Mod.GetCustomDisplayUnit(GetPressureUnitFamily(), PressureUnits), Units_Mod.GetCustomDisplayUnit(GetFlowUnitFamily(), FlowUnits))
                InfoLine = InfoLine + 1
                ' Curve fit types 1 and -2 list the constants, starting from CurveFitConstant(0).
                ' For example, three constants 1.5, 0 and 2 with a comma separator give
                ' "Constants= 1.5,0,2" (each value formatted by ToSTR). Type 2 shows the
                ' interpolated label instead.
                If CurveFitType = 1 Or CurveFitType = -2 Then
                    If NumCurveFitConsts = 0 Then
                        JctPopUpInfo(InfoLine) = "Constants= " & TypeString
                    Else
                        JctPopUpInfo(InfoLine) = "Constants= " & CommonStrings.ToSTR(CurveFitConstant(0))
                        For Index = 1 To NumCurveFitConsts - 1
                            JctPopUpInfo(InfoLine) = JctPopUpInfo(InfoLine) & SepString & CommonStrings.ToSTR(CurveFitConstant(Index))
                        Next Index
                    End If
                ElseIf CurveFitType = 2 Then
                    JctPopUpInfo(InfoLine) = "Loss Data: X-Y Interpolated"
                End If
                ' The reference density line is only considered when flow type or pressure type
                ' equals 1.
                If FlowType = 1 Or PressureType = 1 Then 'Only if the flow or pressure units are mass will the reference density be relevant
                    Select Case RefDensityType
                        Case GlobalDeclarations.refdensityEnum.NoCorrection
                            ' With TypeFlag 0, the default no-correction setting is not listed;
                            ' water at STP and a user value are listed for every flag.
                            If TypeFlag <> 0 Then
                                InfoLine = InfoLine + 1
                                JctPopUpInfo(InfoLine) = "Reference Density= No Correction"
                            End If
                        Case GlobalDeclarations.refdensityEnum.WaterAtSTP
                            InfoLine = InfoLine + 1
                            JctPopUpInfo(InfoLine) = "Reference Density= Water @STP"
                        Case GlobalDeclarations.refdensityEnum.UserSpecified
                            InfoLine = InfoLine + 1
                            JctPopUpInfo(InfoLine) = "Reference Density= " & RefDensityUserValue.ToString & " " & Units_Mod.GetCustomDisplayUnit(8, RefDensityUserUnits)
                    End Select
                End If

        End Select
        If TypeFlag = 2 Then
            If mvarLossMultipliers.NumDataPoints > 0 Then
                InfoLine = InfoLine + 1
                JctPopUpInfo(InfoLine) = "Losses Change with Diameter"
            End If
        End If

        ' An explicit base area (type 2) or base diameter (type 3) is always shown. Pipe-based
        ' choices 0, 1, 4 and 5 are described only on the right side (TypeFlag 2).
        If mvarBaseAreaType = 2 Or mvarBaseAreaType = 3 Or TypeFlag = 2 Then
            InfoLine = InfoLine + 1
            Select Case mvarBaseAreaType
                Case 2
                    JctPopUpInfo(InfoLine) = "Base Area= " & CommonStrings.ToSTR(mvarBaseAreaValue) & " " & Units_Mod.GetCustomDisplayUnit(1, mvarBaseAreaUnits)
                Case 3
                    JctPopUpInfo(InfoLine) = "Base Diameter= " & CommonStrings.ToSTR(mvarBaseAreaValue) & " " & Units_Mod.GetCustomDisplayUnit(0, mvarBaseAreaUnits)
                Case 0
                    If TypeFlag = 2 Then
                        JctPopUpInfo(InfoLine) = "Base Area= Upstream Pipe Area"
                    End If
                Case 1
                    If TypeFlag = 2 Then
                        JctPopUpInfo(InfoLine) = "Base Area= Downstream Pipe Area"
                    End If
                Case 4
                    If TypeFlag = 2 Then
                        JctPopUpInfo(InfoLine) = "Base Area= Upstream Pipe Area Reduced"
                    End If
                Case 5
                    If TypeFlag = 2 Then
                        JctPopUpInfo(InfoLine) = "Base Area= Downstream Pipe Area Reduced"
                    End If
            End Select
        End If

        ' The closure velocity is shown when its units exist and either the velocity is nonzero or
        ' TypeFlag is 2. Otherwise, only TypeFlag 2 gets a line, reading "Unspecified".
        If CommonStrings.UnitsExist(CloseVelocityUnits) And (CloseVelocity <> 0 Or TypeFlag = 2) Then
            InfoLine = InfoLine + 1
            JctPopUpInfo(InfoLine) = "Closure Velocity= " & CommonStrings.ToSTR(CloseVelocity) & " " & Units_Mod.GetCustomDisplayUnit(3, CloseVelocityUnits)
        Else
            If TypeFlag = 2 Then
                InfoLine = InfoLine + 1
                JctPopUpInfo(InfoLine) = "Closure Velocity= " & TypeString
            End If
        End If

        ' The re-open pressure difference is listed only when transient features are shown and the
        ' inertial model is Traditional. It reads "Unspecified" when no pressure units are set.
        If ComponentData.ShowTransientFeatures() And ValveInertiaModel = checkvalveInertiaType.Traditional Then
            InfoLine = InfoLine + 1
            JctPopUpInfo(InfoLine) = "Delta Pressure to Re-Open= "
            If CommonStrings.UnitsExist(DeltaPressureUnits) Then
                JctPopUpInfo(InfoLine) = JctPopUpInfo(InfoLine) & CommonStrings.ToSTR(DeltaPressure) & " " & Units_Mod.GetCustomDisplayUnit(11, DeltaPressureUnits)
            Else
                JctPopUpInfo(InfoLine) = JctPopUpInfo(InfoLine) & TypeString
            End If
        End If

        If CommonStrings.UnitsExist(RestrictedAreaUnits) Then
            InfoLine = InfoLine + 1
        Else
            If TypeFlag = 2 Then
                InfoLine = InfoLine + 1
            End If
        End If

        ' Transient lines appear only on the right side. The opening and closing lines are added
        ' only when their Y data varies, so flat transients add nothing.
        If TypeFlag = 2 Then
            If mvarTransientData(0).YDataVaries(1) Then
                InfoLine = InfoLine + 1
                JctPopUpInfo(InfoLine) = "Valve Opening Transient"
            End If
            If mvarTransientData(1).YDataVaries(1) Then
                InfoLine = InfoLine + 1
                JctPopUpInfo(InfoLine) = "Valve Closing Transient"
            End If
            InfoLine = InfoLine + 1
            Select Case TransientSpecialCondition
                Case 0
                    If TypeFlag = 2 Then
                        JctPopUpInfo(InfoLine) = "Transient Special Condition: None"
                    End If
                Case 1
                    JctPopUpInfo(InfoLine) = "Transient Special Condition: Ignore Data"
            End Select
        End If
        ' The count of lines actually used is stored for callers, because the returned array
        ' always has 28 slots regardless of how many were filled.
        NumJctTypePopUpLines = InfoLine
        FillJctTypePopUp = JctPopUpInfo

    End Function
End Class
