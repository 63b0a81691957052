' Sets up and copies the common state of a junction: the constructor fills defaults, many of them
' from global parameter data and workspace preferences, while AddPipe and RemoveAllPipes maintain
' the arrays of connected pipe tags. AddTransientMessage records event messages both per junction
' and in model-wide lists ordered by time, and AddCostDB keeps distinct cost-database
' descriptions. Pipe tags are signed integers: the absolute value identifies the pipe, and the
' sign is passed to the pipe's UpdateJctTag. For types 7 and 27 the pipe arrays act as three fixed
' slots that may contain gaps, while other types keep a packed list in slots 1 to count, sorted by
' absolute tag. CopyMeFrom rebuilds pipes through RemoveAllPipes followed by AddPipe, and ends by
' letting the type-specific object copy its own data.
Option Strict Off
Option Explicit On

Imports GlobalIDs

Partial Friend Class JunctionCommon
    '########################################################################################
    '    MISCELLANEOUS PROCEDURES COMMON TO PIPES AND JUNCTIONS
    '########################################################################################

    '----------------------------------------------

    Public X1_Pressure(4) As Double

    '----------------------------------------------

    Public X2_Pressure(4) As Double

    '----------------------------------------------

    Public X3_Pressure(4) As Double

    '----------------------------------------------

    Public X1_Flow(4) As Double

    '----------------------------------------------

    Public X2_Flow(4) As Double

    '----------------------------------------------

    Public X3_Flow(4) As Double

    '----------------------------------------------

    '----------------------------------------------

    Private mvarTransientMessagesList As New List(Of String)


    '----------------------------------------------

    Private mvarTransientMessageTimeList As New List(Of Single)

    Private mGoJunction As New AFTView_Junction

    '----------------------------------------------





    'UPGRADE_NOTE: Object mvarCostDBDesc may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
    'UPGRADE_NOTE: Object mvarEnergyCostDBDesc may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'

    'Property
    'Name=Selected
    'Default=%FALSE%
    'Usage=Optional
    'HelpText=True if the junction is selected for use in the AFT Workspace object.

    'Property
    'Name=ImageIndex
    'Usage=Optional
    'HelpText=Index of the image used to display the junction in the AFT Workspace object.

    'Property
    'Name=ScenarioName
    'UserLevel=1
    'Usage=Optional
    'HelpText=Scenario the object is located in



    ' TEMPORARY TO INDICATE IF COMPONENT IS IN KBase
    Private mvarRepeatTransient(1) As Integer

    ''' <summary>
    ''' Each event array is declared with upper bound 1, so it holds two elements, indices 0 and 1.
    ''' </summary>
    Private mvarEventParameter(1) As Integer
    Private mvarEventOperator(1) As Integer

    Private mvarEventValueSolver(1) As Single
    Private mvarEventFirstLocation(1) As Integer
    Private mvarEventFirstObject(1) As Integer
    Private mvarEventSecondLocation(1) As Integer
    Private mvarEventSecondObject(1) As Integer
    Private mvarEventFirstObjectIndex(1) As Integer
    Private mvarEventSecondObjectIndex(1) As Integer
    'UPGRADE_NOTE: Object mvarDataOrigin may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
    Private mvarDataOrigin(101) As String
    'UPGRADE_NOTE: Object mvarDataOriginDisplay may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
    Private mvarDataOriginDisplay(101) As String

    'UPGRADE_NOTE: Class_Initialize was upgraded to Class_Initialize_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private Sub Class_Initialize_Renamed()
        ' When EXE_Mode is true, a failing assignment below is skipped and the rest still run;
        ' otherwise the first error propagates to New, which logs it and leaves later defaults
        ' unset.
        If EXE_Mode Then On Error Resume Next
        '---------------------------------------------------------------------------------
        'PARAMETER data initializations

        JctType = enumJctType.typNONE
        JctDataAppNum = GetAppNumber("")
        JctDataVersion = -1
        mvarJctIndex = 0
        ThisIsATempObj = False

        mvarNumberOfPipes = 0

        mvarImageSize = -1

        IconIndex = -1
        Defined = False
        SecondElevationUsed = 0
        ' The elevation default comes from the parameter data only when its units are known and
        ' elevation is flagged as specified; otherwise elevation is 0 with units "None".
        If UnitsExist(ParameterData.DefaultElevationUnits) And ParameterData.ElevationSpecified = 1 Then
            Elevation = ParameterData.DefaultElevation
            ElevationOut = ParameterData.DefaultElevation
            ElevationUnits = ParameterData.DefaultElevationUnits
        Else
            Elevation = 0
            ElevationOut = 0
            ElevationUnits = "None"
        End If

        ' ElevationOut is reset to 0 after the branch, so only Elevation keeps the parameter
        ' default assigned above.
        ElevationOut = 0
        ActualXYZUnits = "None"
        Locked = False
        DesignFactor = ParameterData.DesignFactorJct

        InitialPressureUnits = "None"

        InitialTemperatureUnits = "None"

        NumInitialConcentrations = 0
        CurveRefDensitySolver = -1
        CustomName = "None"
        IconRotation = -1
        RawDataFileName = "None"
        SystemCurveIsFixedFlow = False

        SystemCurvePipeIndexWithFlow = 0
        VRLabelX = -999999.0#
        VRLabelY = -999999.0#
        ModelStatus = enumJunctionData.statusOK

        mvarSpecialCondition = enumSpecialCondition.SPCcNotSpecified
        JctClosedBy = ""

        WorkspaceID = 1

        ShowNameNum = WorkspacePref.ShowNameNum

        ShowOnWorkspace = 5

        ShowInModelData = enumShowValues.Show_UnknownOrDefault

        ShowInOutput = enumShowValues.Show_UnknownOrDefault
        SetShowOnVRDefault()
        mvarNotes = ""

        JctEqnNumber = 0
        WSLabelDefaultLocation = True

        ' Registers "%ALL%" in the non-energy cost database list; AddCostDB adds it only if that
        ' exact description is not already there.
        Call AddCostDB("%ALL%", False)

        '---------------------------------------------------------------------------------
        'COSTS data initialization

        mvarNumCostMults = 3

        ' Cost multiplier units come from preferred units slot 22. Each of the three multipliers
        ' starts at 100 when the units are "Percent" and at 1 otherwise.
        mvarCostMultUnits = ParameterData.PreferredUnits(22)
        ' ReDim to 3 gives indices 0 to 3; slot 0 is not set here, and slots 1 to 3 hold the
        ' material, installation and maintenance entries.
        ReDim mvarCostMultType(mvarNumCostMults), mvarCostMultValue(mvarNumCostMults)
        mvarCostMultType(1) = optobjCostTypeEnum.optobjCostTypeMaterial
        mvarCostMultType(2) = optobjCostTypeEnum.optobjCostTypeInstallation
        mvarCostMultType(3) = optobjCostTypeEnum.optobjCostTypeMaintenance
        If mvarCostMultUnits = "Percent" Then
            mvarCostMultValue(1) = 100
            mvarCostMultValue(2) = 100
            mvarCostMultValue(3) = 100
        Else
            mvarCostMultValue(1) = 1
            mvarCostMultValue(2) = 1
            mvarCostMultValue(3) = 1
        End If

        mvarNumMaxCostGps = 0


        NumService = 2
        ServiceUnits = ParameterData.PreferredUnits(35)
        ServiceStart = -9999
        ServiceEnd = -9999

        mvarNumCostTypeAmounts = 0

        mvarMaxNumConstParams = 0


        mvarNumCostItems = 0
        NumDesignAlerts = 0

        CostNeeded = False
        CostDataAvailable = False

        KbaseComponentType = -1
        IsKBaseJct = False
        FluidIndex = 1
        FluidGroup = 0

        FluidPipeIndex = 0

    End Sub

    ''' <summary>
    ''' The initializer runs inside Try, so an exception is logged through WriteLog and construction
    ''' still completes with whatever defaults were already set.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        '------------------------------------------------------------------------
        'The Class_Initialize event occurs when Visual Basic creates a new

        '   instance of the class. Class initialization code would go here.

        Try
            Class_Initialize_Renamed()
        Catch ex As Exception
            WriteLog(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Adds a signed pipe tag to this junction and optionally informs the pipe. It returns 1 if the
    ''' absolute tag is already present or the junction is full, and 2 if a two-pipe junction
    ''' already holds a pipe of the same sign. Otherwise it returns UpdateJctTag's result, or 0 when
    ''' UpdatePipeTags is zero or the pipe index is not positive. ForcePipeAdd skips every check and
    ''' returns 0.
    ''' </summary>
    Friend Function AddPipe(ByRef PipeTag As Integer, ByRef UpdatePipeTags As Integer, Optional ByRef ForcePipeAdd As Boolean = False, Optional ByVal FromLoad As Boolean = False) As Integer

        Dim InsertionIndex As Integer = 0
        If EXE_Mode Then On Error Resume Next

        'Returns 1 if incorrect number of pipes
        '        2 if attempt to add second pipe of the same sign to a sequently limited junction.
        '        0 if ok

        Dim i As Integer
        Dim PipeIndex As Integer
        Dim k As Integer
        Dim pipeHasAlreadyBeenAdded As Boolean
        Dim rtnval As Integer = 0

        pipeHasAlreadyBeenAdded = False
        AddPipe = 0
        If ForcePipeAdd Then
            ' On the forced path, tag 0 empties the list and shrinks mvarPipeNumber to index 0.
            ' Any other tag is appended with no duplicate, limit or order check, and only
            ' mvarPipeNumber grows.
            If PipeTag = 0 Then
                mvarNumberOfPipes = 0
                ReDim mvarPipeNumber(0)
            Else
                mvarNumberOfPipes = mvarNumberOfPipes + 1
                ReDim Preserve mvarPipeNumber(mvarNumberOfPipes)
                mvarPipeNumber(mvarNumberOfPipes) = PipeTag
            End If
        Else
            Dim maximumPipes As Integer
            ' Types 7 and 27 scan all three fixed slots because their pipes may sit in any slot,
            ' while other types scan only the packed range 1 to count. For example, a type-7
            ' junction with tags in slots 1 and 3 has a count of 2, so a count-based loop would
            ' miss slot 3.
            If JctType = 7 Or JctType = 27 Then
                maximumPipes = 3
            Else
                maximumPipes = mvarNumberOfPipes
            End If

            For i = 1 To maximumPipes
                ' Matching uses absolute values, so -5 and 5 count as the same pipe. A duplicate
                ' returns 1, or UpdateJctTag's result when UpdatePipeTags is nonzero and the pipe
                ' is found.
                If Math.Abs(mvarPipeNumber(i)) = Math.Abs(PipeTag) Then
                    AddPipe = 1
                    If UpdatePipeTags Then
                        Dim pipeIdx = PipeIndexFromTag(PipeTag)
                        If pipeIdx > 0 Then
                            Dim pipe = PipeObj(pipeIdx)
                            rtnval = pipe.UpdateJctTag(Math.Sign(PipeTag), mvarNumber, JctIndex, False, FromLoad)
                            AddPipe = rtnval
                        End If
                    End If
                    Exit Function
                End If
            Next i


            ' The junction counts as full when its count equals mvarMaxNumPipes, and nothing is
            ' added.
            If mvarNumberOfPipes = mvarMaxNumPipes Then
                AddPipe = 1
                Exit Function
            End If

            ' On a two-pipe junction, the second pipe must have the opposite sign to the first.
            ' For example, with 4 already present, a new tag of 9 returns 2 and nothing is added.
            If mvarMaxNumPipes = 2 And mvarNumberOfPipes = 1 Then
                If Math.Sign(mvarPipeNumber(1)) = Math.Sign(PipeTag) Then
                    AddPipe = 2
                    Exit Function
                End If
            End If


            'Find an empty slot for transition junctions when a pipe is added - pipes may
            'not be added in order and the code below should not apply to transitions
            'since they can have up to 3 pipes.
            If JctType = 7 Or JctType = 27 Then
                ' The tag goes into the first slot holding 0. If no slot is free, nothing changes,
                ' pipeHasAlreadyBeenAdded stays false and the function returns 0.
                For PipeIndex = 1 To mvarMaxNumPipes
                    If mvarPipeNumber(PipeIndex) = 0 Then
                        mvarPipeNumber(PipeIndex) = PipeTag
                        mvarPipeIndex(PipeIndex) = PipeIndexFromTag(PipeTag)
                        mvarNumberOfPipes = mvarNumberOfPipes + 1
                        pipeHasAlreadyBeenAdded = True
                        Exit For
                    End If
                Next
            Else
                ' This is an insertion-sort step. Walking down from the last pipe, each entry with
                ' a larger absolute tag shifts up one slot, taking its pipe index and any per-pipe
                ' values with it, and the walk stops at the first smaller entry. For example, tags
                ' 2, 7, 9 plus a new -5: 9 moves to slot 4, 7 moves to slot 3, 2 stops the loop,
                ' and InsertionIndex becomes 2, giving 2, -5, 7, 9. The step relies on the arrays
                ' having at least count+1 slots.
                InsertionIndex = 1
                For k = mvarNumberOfPipes To 1 Step -1
                    If Math.Abs(mvarPipeNumber(k)) > Math.Abs(PipeTag) Then
                        mvarPipeNumber(k + 1) = mvarPipeNumber(k)
                        mvarPipeIndex(k + 1) = mvarPipeIndex(k)
                        If mvarInternalType.JctHasPipeValues Then
                            mvarInternalType.ShiftPipeValues(k, k + 1)
                        End If

                    ElseIf Math.Abs(mvarPipeNumber(k)) < Math.Abs(PipeTag) Then
                        InsertionIndex = k + 1
                        Exit For
                    End If
                Next

                mvarPipeNumber(InsertionIndex) = PipeTag
                mvarPipeIndex(InsertionIndex) = PipeIndexFromTag(PipeTag)
                If mvarInternalType.JctHasPipeValues Then
                    ' The per-pipe values for the newly filled slot are set through
                    ' ShiftPipeValues, using source index 0.
                    mvarInternalType.ShiftPipeValues(0, InsertionIndex)
                End If

                mvarNumberOfPipes = mvarNumberOfPipes + 1
                'Order check only for max of 2 pipes at valve junctions
                If mvarMaxNumPipes = 2 And mvarNumberOfPipes = 2 Then
                    ' After sorting by absolute value, a two-pipe junction is reordered by sign so
                    ' a positive tag sits in slot 1; for example, -3, 8 becomes 8, -3. A same-sign
                    ' pair is only logged.
                    If mvarPipeNumber(1) < 0 And mvarPipeNumber(2) > 0 Then
                        SwapIntegers(mvarPipeNumber(1), mvarPipeNumber(2))
                        SwapIntegers(mvarPipeIndex(1), mvarPipeIndex(2))
                    ElseIf Math.Sign(mvarPipeNumber(1)) = Math.Sign(mvarPipeNumber(2)) Then
                        WriteLog()
                    End If

                End If
                pipeHasAlreadyBeenAdded = True

            End If

        End If


        ' Tells the pipe which junction it now connects to, passing the tag's sign; the pipe's
        ' return value becomes AddPipe's result.
        If pipeHasAlreadyBeenAdded And UpdatePipeTags Then
            Dim pipeIdx = PipeIndexFromTag(PipeTag)
            If pipeIdx > 0 Then
                Dim pipe = PipeObj(pipeIdx)
                rtnval = pipe.UpdateJctTag(Math.Sign(PipeTag), mvarNumber, JctIndex, False, FromLoad)
            End If
        End If
        AddPipe = rtnval

    End Function


    ''' <summary>
    ''' Grows the error array by one with ReDim Preserve, stores the entry at the new last index
    ''' (the array is used from index 1), and returns that stored entry as a String.
    ''' </summary>
    Public Function AddStringToErrorArray(ByRef NewErrorString As Object) As String
        Dim ReturnString As String

        '    ReturnString is the error string added to the data
        mvarNumErrorArray = mvarNumErrorArray + 1


        ReDim Preserve mvarErrorArray(mvarNumErrorArray)
        'UPGRADE_WARNING: Couldn't resolve default property of object NewErrorString. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        mvarErrorArray(mvarNumErrorArray) = NewErrorString
        ReturnString = mvarErrorArray(mvarNumErrorArray)

        Return ReturnString
    End Function

    ''' <summary>
    ''' Records an event message for this junction and also appends it to the model-wide lists,
    ''' keeping the message, junction number and time at matching positions in those lists.
    ''' </summary>
    Public Sub AddTransientMessage(ByRef NewMessage As String, ByRef CurrentTime As Single)
        'Currently reporting just last step values
        If Not (UpdateLastStepVals Or ScenarioMgr.ProcessingUnarchive) Then Exit Sub

        ' During replay or live animation, calls made while the graph animates solver values are
        ' ignored.
        Select Case FORMGraph.AnimationMode
            Case AnimationModeEnum.enumReplay, AnimationModeEnum.enumLive
                'Dont report data used to build or redraw the graph
                If FORMGraph.AnimationType = paramValEnum.paramValAnimateSolver Then Exit Sub

        End Select

        If String.IsNullOrEmpty(NewMessage) Then Exit Sub

        ' A limit of -1 means unlimited. Otherwise, messages are stored until the count reaches
        ' the limit. The call that finds the count equal to the limit stores one localized notice
        ' instead and pushes the count past the limit, so later calls store nothing. With a limit
        ' of 3, calls 1 to 3 store messages, call 4 stores the notice, and call 5 onward store
        ' nothing.
        If NumTransientMessages < OutputData.MaxMesagesPerJct Or OutputData.MaxMesagesPerJct = -1 Then
            NumTransientMessages = NumTransientMessages + 1
            mvarTransientMessagesList.Add(NewMessage)
            mvarTransientMessageTimeList.Add(CurrentTime)
            NumEventMessagesAllJcts = NumEventMessagesAllJcts + 1


            EventMessagesByTimeList.Add(NewMessage)
            EventJctNumberByTimeList.Add(Number)
            EventMessagesActualTimeList.Add(CurrentTime)
        ElseIf NumTransientMessages = OutputData.MaxMesagesPerJct Then
            NumTransientMessages = NumTransientMessages + 1
            ' The template's placeholders are filled with the junction type text, the number and
            ' name, and the time formatted to 4 decimals.
            Dim MAXreached As String = LanguageObj.GetLangString(LangGroupEnum.langgroupEVENT_MESSAGES, "xxxx Junction yyyy  - messages have exceeded maximum - additional messages will not be shown at/after Time: zzzz seconds", JunctionTypeText(JctType), NumberAndName(False, 1, True), FormatNumber(ToSTR(CurrentTime), 4), "", "", "")
            mvarTransientMessagesList.Add(MAXreached)
            mvarTransientMessageTimeList.Add(CurrentTime)
            NumEventMessagesAllJcts = NumEventMessagesAllJcts + 1


            EventMessagesByTimeList.Add(MAXreached)
            EventJctNumberByTimeList.Add(Number)
            EventMessagesActualTimeList.Add(CurrentTime)
        End If


    End Sub


    ''' <summary>
    ''' Adds DBDesc to either the energy or the non-energy description list unless an equal string
    ''' is already there, so repeated calls keep each description once. Both lists are used from
    ''' index 1, and each grows by one with ReDim Preserve.
    ''' </summary>
    Public Sub AddCostDB(ByRef DBDesc As String, Optional ByRef IsEnergyCost As Boolean = False)

        Dim i As Integer
        Dim FoundDB As Integer

        If Not IsEnergyCost Then
            FoundDB = 0
            For i = 1 To mvarNumCostDBsUsed
                If mvarCostDBDesc(i) = DBDesc Then
                    FoundDB = i
                    Exit For
                End If
            Next i

            If FoundDB = 0 Then
                mvarNumCostDBsUsed = mvarNumCostDBsUsed + 1
                ReDim Preserve mvarCostDBDesc(mvarNumCostDBsUsed)
                mvarCostDBDesc(mvarNumCostDBsUsed) = DBDesc
            End If
        Else
            FoundDB = 0
            For i = 1 To mvarNumEnergyCostDBsUsed
                If mvarEnergyCostDBDesc(i) = DBDesc Then
                    FoundDB = i
                    Exit For
                End If
            Next i
            If FoundDB = 0 Then
                mvarNumEnergyCostDBsUsed = mvarNumEnergyCostDBsUsed + 1
                ReDim Preserve mvarEnergyCostDBDesc(mvarNumEnergyCostDBsUsed)
                mvarEnergyCostDBDesc(mvarNumEnergyCostDBsUsed) = DBDesc
            End If
        End If

    End Sub


    ''' <summary>
    ''' Copies OtherJct into this junction, with CopyLevel selecting how much. Levels 6 and 8
    ''' delegate entirely to the type-specific object, and level 9 copies only type, number, name
    ''' and cost data. For other levels, larger values generally copy less: number below 3, pipes
    ''' below 2, location and display below 5, status and design alerts below 4. Level 4 also keeps
    ''' this junction's type, data version, Defined flag and special condition.
    ''' </summary>
    Public Sub CopyMeFrom(ByRef OtherJct As JunctionCommon, ByRef CopyLevel As Integer)
        If EXE_Mode Then On Error Resume Next
        ' LoadFlag stays true for the whole copy and is cleared on each normal exit, including the
        ' three early returns.
        LoadFlag = True

        Select Case CopyLevel
            ' Level 6 passes CopyLevel to the type-specific copy, while level 8 calls it without a
            ' level.
            Case 6
                Call mvarInternalType.CopyJctTypeFrom(OtherJct, CopyLevel)
                LoadFlag = False
                Exit Sub
            Case 8
                Call mvarInternalType.CopyJctTypeFrom(OtherJct)
                LoadFlag = False
                Exit Sub
            Case 9
                JctType = OtherJct.JctType
                Number = OtherJct.Number
                Name = OtherJct.Name
                CopyCostDataFrom(OtherJct)
                LoadFlag = False
                Exit Sub
        End Select

        With OtherJct
            Dim pipeIndex, pipeStartIdx, pipeEndIdx, pipeNum, pipeIsSafe As Integer
            If CopyLevel <> 4 Then
                JctType = .JctType
            End If

            If CopyLevel <> 4 Then
                JctDataAppNum = .JctDataAppNum
                JctDataVersion = .JctDataVersion
            End If

            If CopyLevel < 3 Then Number = .Number
            Name = .Name


            If CopyLevel < 2 Then


                'When pipe is added, need to load up pipevalues.


                If CopyLevel = 0 Then
                    ' Level 0 passes -1 as UpdatePipeTags, so each re-added pipe is informed
                    ' through UpdateJctTag; level 1 passes 0, so pipes are not informed.
                    pipeIsSafe = -1
                Else
                    pipeIsSafe = 0
                End If

                ' Current pipes are cleared first so AddPipe rebuilds the list from empty; for
                ' types other than 7 and 27, this yields sorted order.
                RemoveAllPipes()


                ' For types 7 and 27 all three slots are copied. Since JctType was just copied and the
                ' slots were cleared, an empty slot's 0 tag matches an empty slot here, and
                ' AddPipe returns 1 without adding it.
                If .JctType = 7 Or .JctType = 27 Then
                    pipeStartIdx = 1
                    pipeEndIdx = 3
                Else
                    pipeStartIdx = 1
                    pipeEndIdx = .NumberOfPipes
                End If
                For pipeIndex = pipeStartIdx To pipeEndIdx
                    pipeNum = .PipeNumber(pipeIndex)

                    ' AddPipe's return code is not checked, so a refused pipe is simply left out.
                    Call AddPipe(pipeNum, pipeIsSafe, False, False)
                Next
            End If

            If CopyLevel < 5 Then
                'Location
                CenterX = .CenterX
                CenterY = .CenterY

            End If

            ImageSize = .ImageSize

            IconRotation = .IconRotation
            IconIndex = .IconIndex
            WSLabelColor = .WSLabelColor
            If CopyLevel <> 4 Then
                Defined = .Defined
            End If
            Locked = .Locked
            SecondElevationUsed = .SecondElevationUsed


            'Then pressures
            Elevation = .Elevation
            ElevationOut = .ElevationOut
            ElevationUnits = .ElevationUnits
            ' At level 4, a type with per-pipe values has its second elevation switched off and
            ' ElevationOut reset, overriding the values just copied.
            If CopyLevel = 4 Then
                If Me.SpecificJunctionType.JctHasPipeValues = True Then
                    SecondElevationUsed = 0
                    ElevationOut = 0
                End If
            End If

            XActual = .XActual
            YActual = .YActual
            ZActual = .ZActual
            ActualXYZUnits = .ActualXYZUnits
            DesignFactor = .DesignFactor

            InitialPressureType = .InitialPressureType

            InitialPressure = .InitialPressure

            InitialPressureUnits = .InitialPressureUnits

            InitialTemperature = .InitialTemperature

            InitialTemperatureUnits = .InitialTemperatureUnits

            NumInitialConcentrations = .NumInitialConcentrations


            CustomName = .CustomName
            RawDataFileName = .RawDataFileName
            If CopyLevel <> 4 Then
                SpecialCondition = .SpecialCondition
            End If

            ShowNameNum = .ShowNameNum

            If CopyLevel < 4 Then
                ModelStatus = .ModelStatus
                JctClosedBy = .JctClosedBy
            End If
            ' CenterX and CenterY are assigned again here, under the same level condition as the
            ' earlier location block.
            If CopyLevel < 5 Then
                WorkspaceID = .WorkspaceID

                LabelX = .LabelX
                LabelY = .LabelY
                CenterX = .CenterX
                CenterY = .CenterY
                VRLabelX = .VRLabelX
                VRLabelY = .VRLabelY
                ShowOnWorkspace = .ShowOnWorkspace
                ShowInModelData = .ShowInModelData
                ShowInOutput = .ShowInOutput
                ShowOnVR = .ShowOnVR
            End If
            Notes = .Notes
            If CopyLevel < 5 Then
                WSLabelDefaultLocation = .WSLabelDefaultLocation

                WSLabelFontname = .WSLabelFontname
                WSLabelFontSize = .WSLabelFontSize
                WSLabelFontBold = .WSLabelFontBold
                WSLabelFontItalic = .WSLabelFontItalic
                WSLabelColor = .WSLabelColor
            End If

            ' Cost data is copied at every level that reaches this point.
            CopyCostDataFrom(OtherJct)


            Dim i As Integer

            ' Design alerts are always cleared first and refilled only for levels below 4, so
            ' level 4 and higher leave this junction with none.
            Call ClearAllDesignAlerts()
            If CopyLevel < 4 Then
                For i = 1 To .NumDesignAlerts
                    Call AddDesignAlert(.DesignAlertSetID(i), .DesignAlertVersion(i), .DesignAlertObjType(i))
                Next i
            End If
            If CopyLevel < 5 Then
                ImageIndex = .ImageIndex
            End If

            ' Level 4 also copies pressure-drop data. It copies the restricted area only when both
            ' types support one, and the optimize flag only when both optimization levels are at
            ' least optlvlNone.
            If CopyLevel = 4 Then
                CopyPressureDropData(OtherJct)
                If Me.SpecificJunctionType.JctHasRestrictedArea And .SpecificJunctionType.JctHasRestrictedArea Then
                    Me.SpecificJunctionType.RestrictedArea = .SpecificJunctionType.RestrictedArea
                    Me.SpecificJunctionType.RestrictedAreaUnits = .SpecificJunctionType.RestrictedAreaUnits
                End If
                If Me.JctOptimizationLevel >= optlevelEnum.optlvlNone And .JctOptimizationLevel >= optlevelEnum.optlvlNone Then
                    Me.SpecificJunctionType.OptimizeFlag = .SpecificJunctionType.OptimizeFlag
                End If
            End If

        End With

        ' ScenarioName is taken from the current scenario path, not copied from OtherJct.
        ScenarioName = ScenarioMgr.CurrentPathName
        ' Only level 0 refreshes the labels, and it does so on both junctions.
        If CopyLevel = 0 Then
            Call UpdateJctLabel(True)
            Call OtherJct.UpdateJctLabel(True)
        End If

        ' LoadFlag is cleared before the type-specific copy runs, and Selected is copied last.
        LoadFlag = False
        Call mvarInternalType.CopyJctTypeFrom(OtherJct)

        Selected = OtherJct.Selected

    End Sub


    ''' <summary>
    ''' Returns rho divided by the curve reference density, or 1 when either value is zero or
    ''' negative. For example, rho 900 with a reference of 1000 gives 0.9.
    ''' </summary>
    Public Function RefDensityRatio(ByVal rho As Single) As Single
        If CurveRefDensitySolver <= 0 Or rho <= 0 Then
            RefDensityRatio = 1
        Else
            RefDensityRatio = rho / CurveRefDensitySolver
        End If

    End Function


    ''' <summary>
    ''' For types 7 and 27, each nonzero slot among the three is removed. For other types, the last
    ''' pipe is removed repeatedly while the count is positive; this loop relies on RemovePipe
    ''' decreasing mvarNumberOfPipes in order to finish.
    ''' </summary>
    Public Sub RemoveAllPipes()
        If EXE_Mode Then On Error Resume Next

        Dim pipeNum, i As Integer


        If JctType = 7 Or JctType = 27 Then
            For i = 1 To 3
                If mvarPipeNumber(i) <> 0 Then
                    pipeNum = RemovePipe(mvarPipeNumber(i))
                End If
            Next i
        Else
            Do While mvarNumberOfPipes > 0
                pipeNum = RemovePipe(mvarPipeNumber(mvarNumberOfPipes))
            Loop

        End If
        ' Both arrays are recreated with size mvarMaxNumPipes and every slot set to 0, which
        ' AddPipe's slot search and insertion rely on. The count is then zeroed regardless of what
        ' RemovePipe left.
        ReDim mvarPipeNumber(mvarMaxNumPipes)
        ReDim mvarPipeIndex(mvarMaxNumPipes)

        mvarNumberOfPipes = 0

    End Sub

End Class
