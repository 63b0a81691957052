' Serializes a control valve junction's settings into one comma-separated string, builds the text
' lines of its popup summary, copies settings from another control valve junction, and checks that
' the junction has a valid pair of pipes. BuildJctTypeData and CopyJctTypeFrom both work over the
' same groups of state: the basic control fields, the two event slots in the mvarEvent arrays, the
' three transient data sets in mvarTransientData, the override fields, and the 1-based rate arrays
' sized by NumberofRateDataPoints. Serializing is not read-only, because it can reset malformed
' event slots and clear transient sets before writing them. FillJctTypePopUp returns a 1-based
' array and leaves its line count in NumJctTypePopUpLines for the caller. JctConnectionsOK appends
' one status entry to the property-definition lists on each call.
Partial Friend Class ControlValve
    ' Data for Open Percent information
    ' Alternate Override Data
    '   Optimization Data--------------------------------
    'These variables are used in optimization routines
    ''' <summary>
    ''' The rate arrays are 1-based, and only indices 1 to NumberofRateDataPoints are written or
    ''' copied.
    ''' </summary>
    Public FromRatePercent(),
           ToRatePercent(),
           MaxUserOpeningRate(),
           MaxUserClosingRate() As Single
#Region "Fluid Specific Fields"
#End Region
    ''' <summary>
    ''' Each field is written as a comma followed by its value, so the result starts with a comma
    ''' and a reader must take the fields in exactly this order. When CustomJctDataOnly is True,
    ''' several groups are left out: the optimization fields and constraint names, the event and
    ''' opening/closing transient groups, and the failure transient group. The basic,
    ''' failure-action, sizing, override and rate fields are always written.
    ''' </summary>
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        Dim ReturnString As New System.Text.StringBuilder
        Dim i, j, Max As Integer
        ' With On Error Resume Next, a statement that throws is skipped and the build carries on
        ' with the next field.
        If EXE_Mode Then On Error Resume Next
        ReturnString.Append("") 'Add a comma for every property data group
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(ValveType)))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(ControlType)))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(Stagnation)))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(ControlValue)))
        ReturnString.Append("," & ControlUnits.Trim)
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(RemoteJct)))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(RemoteJctInOut)))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(ClosedType)))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(ValveState)))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(LossType)))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(FullOpenLoss)))
        ' The open percent data set adds its own block of values through BuildDataSetData, so this
        ' single append can contribute many comma-separated fields.
        ReturnString.Append("," & mvarOpenPctInfo.BuildDataSetData(True))
        If Not CustomJctDataOnly Then
            ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(mvarOptimizeFlag)))
            ' The free-text name goes through RemoveFluidComma instead of being written raw, so a
            ' comma inside the name does not become a field separator.
            ReturnString.Append("," & CommonStrings.RemoveFluidComma(CVListName, "", True))
            ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(LinkData)))
            ' The constraint count is written before the names so a reader knows how many follow.
            ' The names are 1-based, and a count of 0 writes no names.
            ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(mvarNumConstraints)))
            Max = mvarNumConstraints
            For i = 1 To Max
                ReturnString.Append("," & CommonStrings.RemoveFluidComma(mvarConstraintName(i), "", True))
            Next
            ReturnString.Append("," & CommonStrings.RemoveFluidComma(JctCostDBDesc, "", True))
        End If
        ' The flag is turned into text, converted back to Boolean, and written with CBooleanWrite,
        ' so it uses the boolean format rather than the decimal one.
        ReturnString.Append("," & CommonNumbers.CBooleanWrite(CType(ToSTR(AlwaysControl), Boolean)))
        ReturnString.Append("," & CommonNumbers.CBooleanWrite(CType(ToSTR(UseDefaultFailureAction), Boolean)))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(FailureActionInlet)))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(FailureActionOutlet)))
        If Not CustomJctDataOnly Then
            ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(PctDependentValues)))
            ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(TransientSpecialCondition)))
            ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(mvarRepeatTransient(0))))
            ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(mvarRepeatTransient(1))))
            ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(AbsoluteTime)))
            For i = 0 To 1
                ' If an event's units string is numeric, the whole event slot is reset before it
                ' is written: parameter, operator, locations and objects become -1, and units
                ' become "None". The event value is written unchanged. This changes the object's
                ' own state as a side effect of serializing.
                If IsNumeric(mvarEventValueUnits(i)) Then
                    ' This should not happen, but has.
                    ' Fix this way.
                    mvarEventParameter(i) = -1
                    mvarEventOperator(i) = -1
                    mvarEventValueUnits(i) = "None"
                    mvarEventFirstLocation(i) = -1
                    mvarEventFirstObject(i) = -1
                    mvarEventSecondLocation(i) = -1
                    mvarEventSecondObject(i) = -1
                End If
                ' Each of the two event slots writes eight fields in a fixed order, giving 16
                ' fields in all.
                ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(mvarEventParameter(i))))
                ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(mvarEventOperator(i))))
                ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(mvarEventValue(i))))
                ReturnString.Append("," & mvarEventValueUnits(i).Trim)
                ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(mvarEventFirstLocation(i))))
                ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(mvarEventFirstObject(i))))
                ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(mvarEventSecondLocation(i))))
                ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(mvarEventSecondObject(i))))
            Next i
            ' Only transient sets 0 and 1 are checked here. A set whose X units or first Y units
            ' string is numeric is cleared with ClearAllTransientData before it is written.
            For i = 0 To 1
                If IsNumeric(mvarTransientData(i).XUnits) Or _
                        IsNumeric(mvarTransientData(i).YUnits(1)) Then
                    Call ClearAllTransientData(i, False)
                End If
            Next i
            ' Write transient data
            ReturnString.Append("," & mvarTransientData(0).BuildDataSetData(True))
            ReturnString.Append("," & mvarTransientData(1).BuildDataSetData(True))
        End If
        ' The sizing fields (Xt, FD, FL, ID and its units) are written in every mode.
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(FullOpenXt)))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(FD)))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(FL)))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(ID)))
        ReturnString.Append("," & IDUnits.Trim)
        If Not CustomJctDataOnly Then
            ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(PctDependentValuesFailure)))
            'Write the failure transient data
            ReturnString.Append("," & mvarTransientData(2).BuildDataSetData(True))
        End If
        ' The enum is passed through CInt so that its numeric value is stored, not its name.
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(CInt(OverrideFunction))))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(OverrideType)))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(OverrideStagnation)))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(OverrideValue)))
        ReturnString.Append("," & OverrideUnits.Trim)
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(OverrideAtSteady)))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(CvKvFromTable)))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(ApplyClosingRate)))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(ApplyOpeningRate)))
        ' The rate point count is written first. For each point, four values follow in the order
        ' from-percent, to-percent, closing rate, opening rate. Note that closing comes before
        ' opening here. For example, 2 points write the count and then 8 values. Each rate array
        ' must hold indices up to the count.
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(NumberofRateDataPoints)))
        Max = NumberofRateDataPoints
        For j = 1 To Max
            ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(FromRatePercent(j))))
            ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(ToRatePercent(j))))
            ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(MaxUserClosingRate(j))))
            ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(MaxUserOpeningRate(j))))
        Next
        ' The profile enum is stored as its integer value, just like OverrideFunction.
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(CInt(OpenPctProfile))))
        ReturnString.Append("," & CommonNumbers.CDecimalWrite(ToSTR(TransientParameter_Cv)))
        BuildJctTypeData = ReturnString.ToString
    End Function
    ''' <summary>
    ''' A TypeFlag of 2 gives the full listing, which also includes lines for default or
    ''' "No"/"None"/"Unspecified" states. Any other value lists only the settings that are set.
    ''' Lines are stored from index 1, index 0 is left unused, and the count ends up in
    ''' NumJctTypePopUpLines.
    ''' </summary>
    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As JunctionCommon) As Object
        Dim i As Integer
        Dim Cvstr As String
        Dim TempString As String
        Dim TotalLines As Integer
        Dim StringArray() As String
        Dim FirstEventString As String
        Dim SecondEventString As String
        Dim MaxLines As Integer
        If EXE_Mode Then On Error Resume Next
        Cvstr = "Unspecified"
        MaxLines = 30
        ' ReDim to 30 gives indices 0 to 30. Counting every branch, at most 19 lines can be added,
        ' so the array does not overflow.
        ReDim StringArray(MaxLines)
        TotalLines = 0
        Select Case Parent.SpecialCondition
            Case BaseJunctionType.SpecialConditions.None
                If TypeFlag = 2 Then
                    TotalLines += 1
                    StringArray(TotalLines) = "Special Condition: None"
                End If
            Case BaseJunctionType.SpecialConditions.Failed_Closed
                TotalLines += 1
                StringArray(TotalLines) = "Special Condition: Failed Closed"
            ' SuddeOpen is shown with the same "Failed Open" text as Failed_Open.
            Case BaseJunctionType.SpecialConditions.Failed_Open, BaseJunctionType.SpecialConditions.SuddeOpen
                TotalLines += 1
                StringArray(TotalLines) = "Special Condition: Failed Open"
        End Select
        ' The counter moves forward once for the valve type line. Each valve type case below fills
        ' that slot and may add a control value line after it.
        TotalLines += 1
        Select Case ValveType
            Case GlobalDeclarations.cvvalveEnums.PRVtype
                StringArray(TotalLines) = "Valve Type: Pressure Reducing (PRV)"
                ' The control value line is added only when UnitsExist reports units for
                ' ControlUnits. The value is shown in the display unit for the valve type's unit
                ' family.
                If UnitsExist(ControlUnits) Then
                    TotalLines += 1
                    StringArray(TotalLines) = "Control Pressure: " & ToSTR(ControlValue) & " " & CodeBase.Units_Mod.GetCustomDisplayUnit(GetContolUnitFamily(ValveType), ControlUnits)
                    ' A Stagnation of 0 is labeled stagnation and any other value static. For
                    ' example, a ControlValue of 50 with Stagnation 1 gives "Control Pressure: 50
                    ' <unit> (static)".
                    If Stagnation = 0 Then
                        StringArray(TotalLines) = StringArray(TotalLines) & " (stagnation)"
                    Else
                        StringArray(TotalLines) = StringArray(TotalLines) & " (static)"
                    End If
                End If
            Case GlobalDeclarations.cvvalveEnums.PSVtype
                StringArray(TotalLines) = "Valve Type: Pressure Sustaining (PSV)"
                If UnitsExist(ControlUnits) Then
                    TotalLines += 1
                    StringArray(TotalLines) = "Control Pressure= " & ToSTR(ControlValue) & " " & CodeBase.Units_Mod.GetCustomDisplayUnit(GetContolUnitFamily(ValveType), ControlUnits)
                    If Stagnation = 0 Then
                        StringArray(TotalLines) = StringArray(TotalLines) & " (stagnation)"
                    Else
                        StringArray(TotalLines) = StringArray(TotalLines) & " (static)"
                    End If
                End If
            Case GlobalDeclarations.cvvalveEnums.FCVtype
                StringArray(TotalLines) = "Valve Type: Flow Control (FCV)"
                If UnitsExist(ControlUnits) Then
                    TotalLines += 1
                    StringArray(TotalLines) = "Control Flow= " & ToSTR(ControlValue) & " " & CodeBase.Units_Mod.GetCustomDisplayUnit(GetContolUnitFamily(ValveType), ControlUnits)
                End If
            Case GlobalDeclarations.cvvalveEnums.PDCVtype
                StringArray(TotalLines) = "Valve Type: Pressure Drop Control (PDCV)"
                If UnitsExist(ControlUnits) Then
                    TotalLines += 1
                    StringArray(TotalLines) = "Control Pressure Drop= " & ToSTR(ControlValue) & " " & Units_Mod.GetCustomDisplayUnit(GetContolUnitFamily(ValveType), ControlUnits)
                End If
        End Select
        ' For valve types other than 3, the always-control, failure action and rate lines are
        ' listed. For type 3 all of them are skipped.
        If ValveType <> 3 Then
            ' "Yes" is shown whenever AlwaysControl is set. "No" is shown only in the full
            ' listing.
            If Me.AlwaysControl Then
                TotalLines += 1
                StringArray(TotalLines) = "Always Control (add pressure if necessary): Yes"
            Else
                If TypeFlag = 2 Then
                    TotalLines += 1
                    StringArray(TotalLines) = "Always Control (add pressure if necessary): No"
                End If
            End If

            ' PRV and PSV each list both an upstream and a downstream failure action. FCV lists a
            ' single insufficient-pressure action, taken from FailureActionInlet. PDCV lists none.
            Select Case ValveType
                Case GlobalDeclarations.cvvalveEnums.PRVtype
                    TotalLines = TotalLines + 1
                    StringArray(TotalLines) = "Action if Unachievable Upstream Pressure: "
                    ' A failure action of 0 reads "Open Fully", and any other value reads "Close".
                    If FailureActionInlet = 0 Then
                        StringArray(TotalLines) = StringArray(TotalLines) & "Open Fully"
                    Else
                        StringArray(TotalLines) = StringArray(TotalLines) & "Close"
                    End If
                    TotalLines = TotalLines + 1
                    StringArray(TotalLines) = "Action if Unachievable Downstream Pressure: "
                    If FailureActionOutlet = 0 Then
                        StringArray(TotalLines) = StringArray(TotalLines) & "Open Fully"
                    Else
                        StringArray(TotalLines) = StringArray(TotalLines) & "Close"
                    End If
                Case GlobalDeclarations.cvvalveEnums.PSVtype
                    TotalLines = TotalLines + 1
                    StringArray(TotalLines) = "Action if Unachievable Upstream Pressure: "
                    If FailureActionInlet = 0 Then
                        StringArray(TotalLines) = StringArray(TotalLines) & "Open Fully"
                    Else
                        StringArray(TotalLines) = StringArray(TotalLines) & "Close"
                    End If
                    TotalLines = TotalLines + 1
                    StringArray(TotalLines) = "Action if Unachievable Downstream Pressure: "
                    If FailureActionOutlet = 0 Then
                        StringArray(TotalLines) = StringArray(TotalLines) & "Open Fully"
                    Else
                        StringArray(TotalLines) = StringArray(TotalLines) & "Close"
                    End If
                Case GlobalDeclarations.cvvalveEnums.FCVtype
                    TotalLines = TotalLines + 1
                    StringArray(TotalLines) = "Action if Insufficient Pressure: "
                    If FailureActionInlet = 0 Then
                        StringArray(TotalLines) = StringArray(TotalLines) & "Open Fully"
                    Else
                        StringArray(TotalLines) = StringArray(TotalLines) & "Close"
                    End If
            End Select

            ' Both rate lines appear for every listing type, not just the full one, whenever the
            ' valve type block is entered.
            TotalLines = TotalLines + 1
            If ApplyClosingRate Then
                StringArray(TotalLines) = "Apply Max Closing Rate= Yes"
            Else
                StringArray(TotalLines) = "Apply Max Closing Rate= No"
            End If

            TotalLines = TotalLines + 1
            If ApplyOpeningRate Then
                StringArray(TotalLines) = "Apply Max Opening Rate= Yes"
            Else
                StringArray(TotalLines) = "Apply Max Opening Rate= No"
            End If
        End If

        ' The loss line depends on LossType: -1 means no loss, 0 shows Cv, 7 shows Kv, and any
        ' other value shows K. A nonzero CvKvFromTable adds "from Table" to the Cv and Kv texts
        ' only.
        TotalLines = TotalLines + 1
        ' assume default is BVtype = 0
        If LossType = -1 Then
            StringArray(TotalLines) = "No Loss When Fully Open"
        ElseIf LossType = 0 Then
            If Me.CvKvFromTable = 0 Then
                StringArray(TotalLines) = "Full Open Cv= " & ToSTR(FullOpenLoss)
            Else
                StringArray(TotalLines) = "Full Open Cv from Table = " & ToSTR(FullOpenLoss)
            End If
        ElseIf LossType = 7 Then
            If Me.CvKvFromTable = 0 Then
                StringArray(TotalLines) = "Full Open Kv= " & ToSTR(FullOpenLoss)
            Else
                StringArray(TotalLines) = "Full Open Kv from Table = " & ToSTR(FullOpenLoss)
            End If
        Else
            StringArray(TotalLines) = "Full Open K= " & ToSTR(FullOpenLoss)
        End If
        ' Only a heading is added here. No open percent values follow it in the array.
        If TypeFlag = 2 Then
            TotalLines += 1
            StringArray(TotalLines) = "Open Percentages"
        End If
        ' Add the 2 transient to open, close
        Call TransientEventMod.GenerateTransientEventStrings(mvarEventParameter, _
                                                              mvarEventOperator, _
                                                              mvarEventValue, _
                                                              mvarEventValueUnits, _
                                                              mvarEventFirstLocation, _
                                                              mvarEventFirstObject, _
                                                              mvarEventSecondLocation, _
                                                              mvarEventSecondObject, _
                                                              FirstEventString, _
                                                              SecondEventString)
        ' The event description strings are generated before this check even when transient
        ' features are hidden, in which case they are not used.
        If ComponentData.ShowTransientFeatures Then
            ' Outside the full listing, the event lines appear only for event-based timing when at
            ' least one event parameter is set (0 or above).
            If TypeFlag = 2 Or _
                    (AbsoluteTime >= 1 And (mvarEventParameter(0) >= 0 Or mvarEventParameter(1) >= 0)) Then
                ' A negative event parameter means the event is unset. It is listed as
                ' "Unspecified" only in the full listing.
                If mvarEventParameter(0) < 0 Then
                    If TypeFlag = 2 Then
                        TotalLines += 1
                        StringArray(TotalLines) = "First Event = Unspecified"
                    End If
                Else
                    TotalLines += 1
                    StringArray(TotalLines) = "First Event = " & FirstEventString
                End If
                If mvarEventParameter(1) < 0 Then
                    If TypeFlag = 2 Then
                        TotalLines += 1
                        StringArray(TotalLines) = "Second Event = Unspecified"
                    End If
                Else
                    TotalLines += 1
                    StringArray(TotalLines) = "Second Event = " & SecondEventString
                End If
            End If
            ' The transient summary appears when any of the three transient sets varies in its
            ' first Y column, or when the full listing is requested.
            If mvarTransientData(0).YDataVaries(1) Or _
                    mvarTransientData(1).YDataVaries(1) Or _
                    mvarTransientData(2).YDataVaries(1) Or _
                    TypeFlag = 2 Then
                TotalLines += 1
                ' An AbsoluteTime of 0 is shown as time based and 1 as single event.
                If AbsoluteTime = 0 Then
                    StringArray(TotalLines) = "Time Based"
                ElseIf AbsoluteTime = 1 Then
                    StringArray(TotalLines) = "Single Event"
                End If
                ' Transient sets 0, 1 and 2 are reported as opening, closing and control
                ' transients respectively.
                If mvarTransientData(0).YDataVaries(1) Then
                    TotalLines += 1
                    StringArray(TotalLines) = "Opening Transient Exists"
                End If
                If mvarTransientData(1).YDataVaries(1) Then
                    TotalLines += 1
                    StringArray(TotalLines) = "Closing Transient Exists"
                End If
                If mvarTransientData(2).YDataVaries(1) Then
                    TotalLines += 1
                    StringArray(TotalLines) = "Control Transient Exists"
                End If
                TotalLines += 1
                ' A PctDependentValues of 0 means the transient control values are absolute. Any
                ' other value means they are relative to the steady value.
                If PctDependentValues = 0 Then
                    StringArray(TotalLines) = "Transient Control Values Are Absolute"
                Else
                    StringArray(TotalLines) = "Transient Control Relative to Steady"
                End If
                If TypeFlag = 2 Then
                    TotalLines += 1
                    StringArray(TotalLines) = "Repeat Transient= "
                    ' The answer is "Yes" if either repeat flag is set.
                    If mvarRepeatTransient(0) Or mvarRepeatTransient(1) Then
                        StringArray(TotalLines) = StringArray(TotalLines) & "Yes"
                    Else
                        StringArray(TotalLines) = StringArray(TotalLines) & "No"
                    End If
                End If
                ' The ignore-data condition is always listed. "None" is listed only in the full
                ' listing.
                Select Case Me.TransientSpecialCondition
                    Case BaseJunctionType.TransientSpecialConditions.None
                        If TypeFlag = 2 Then
                            TotalLines += 1
                            StringArray(TotalLines) = "Transient Special Condition: None"
                        End If
                    Case BaseJunctionType.TransientSpecialConditions.IgnoreData
                        TotalLines += 1
                        StringArray(TotalLines) = "Transient Special Condition: Ignore Data"
                End Select
            End If
        End If
        ' The caller needs this count to know how many of the array's slots hold lines.
        NumJctTypePopUpLines = TotalLines
        Return StringArray
    End Function
    ''' <summary>
    ''' Nothing changes unless the other junction is a control valve. Settings are read property by
    ''' property from its JControlValve object.
    ''' </summary>
    Public Sub CopyJctTypeFrom(ByRef OtherJct As JunctionCommon)
        If EXE_Mode Then On Error Resume Next
        If OtherJct.JctType = BaseJunctionType.JunctTypeENUM.ControlValve Then
            With OtherJct.JControlValve
                Me.ValveType = .ValveType
                Me.ControlType = .ControlType
                Me.Stagnation = .Stagnation
                Me.ControlValue = .ControlValue
                Me.ControlUnits = .ControlUnits
                Me.RemoteJct = .RemoteJct
                Me.RemoteJctInOut = .RemoteJctInOut
                Me.ClosedType = .ClosedType
                Me.AlwaysControl = .AlwaysControl
                Me.UseDefaultFailureAction = .UseDefaultFailureAction
                ' SetDefaultFailureActions runs after UseDefaultFailureAction is copied. The
                ' source's FailureActionInlet and FailureActionOutlet are assigned after it, so
                ' they replace whatever that call sets for those two fields.
                Me.SetDefaultFailureActions()
                Me.FailureActionInlet = .FailureActionInlet
                Me.FailureActionOutlet = .FailureActionOutlet
                Me.ValveState = .ValveState
                Me.LossType = .LossType
                Me.CvKvFromTable = .CvKvFromTable
                Me.FullOpenLoss = .FullOpenLoss
                Me.FullOpenXt = .FullOpenXt
                Me.ID = .ID
                Me.IDUnits = .IDUnits
                Me.FD = .FD
                Me.FL = .FL

                ' The open percent data is cleared before CopyMeFrom, so this valve's old data
                ' does not survive alongside the copied data.
                Call ClearAllOpenPctData(False)
                mvarOpenPctInfo.CopyMeFrom(.OpenPctInfo)
                Me.OpenPctProfile = .OpenPctProfile
                ' Optimization data is copied by a separate routine that takes the source valve
                ' object directly.
                Call CopyOptimizationData(OtherJct.JControlValve)
                Me.PctDependentValues = .PctDependentValues
                Me.PctDependentValuesFailure = .PctDependentValuesFailure
                Me.TransientSpecialCondition = .TransientSpecialCondition
                Me.RepeatTransient(0) = .RepeatTransient(0)
                Me.RepeatTransient(1) = .RepeatTransient(1)
                Me.AbsoluteTime = .AbsoluteTime
                Me.TransientParameter_Cv = .TransientParameter_Cv
                Dim i As Integer
                ' Both event slots are copied field by field into the private arrays, including
                ' units and location and object references.
                For i = 0 To 1
                    mvarEventParameter(i) = .EventParameter(i)
                    mvarEventOperator(i) = .EventOperator(i)
                    mvarEventValue(i) = .EventValue(i)
                    mvarEventValueUnits(i) = .EventValueUnits(i)
                    mvarEventFirstLocation(i) = .EventFirstLocation(i)
                    mvarEventFirstObject(i) = .EventFirstObject(i)
                    mvarEventSecondLocation(i) = .EventSecondLocation(i)
                    mvarEventSecondObject(i) = .EventSecondObject(i)
                Next
                ' All three transient sets, including the control set at index 2, are cleared and
                ' then copied from the source.
                For i = 0 To 2
                    Call ClearAllTransientData(i, False)
                    mvarTransientData(i).CopyMeFrom(.TransientData(i))
                Next i
                Me.OverrideFunction = .OverrideFunction
                Me.OverrideType = .OverrideType
                Me.OverrideStagnation = .OverrideStagnation
                Me.OverrideValue = .OverrideValue
                Me.OverrideUnits = .OverrideUnits
                Me.OverrideAtSteady = .OverrideAtSteady
                ' The rate arrays are re-dimensioned to the copied count, which gives indices 0 to
                ' count. Any previous values are discarded. For example, a count of 3 yields
                ' 4-element arrays with indices 1 to 3 filled. A count of 0 yields one-element
                ' arrays, and the copy loop is skipped.
                Me.NumberofRateDataPoints = .NumberofRateDataPoints
                ReDim Me.FromRatePercent(Me.NumberofRateDataPoints)
                ReDim Me.ToRatePercent(Me.NumberofRateDataPoints)
                ReDim Me.MaxUserClosingRate(Me.NumberofRateDataPoints)
                ReDim Me.MaxUserOpeningRate(Me.NumberofRateDataPoints)
                For i = 1 To .NumberofRateDataPoints
                    Me.FromRatePercent(i) = .FromRatePercent(i)
                    Me.ToRatePercent(i) = .ToRatePercent(i)
                    Me.MaxUserClosingRate(i) = .MaxUserClosingRate(i)
                    Me.MaxUserOpeningRate(i) = .MaxUserOpeningRate(i)
                Next
                Me.ApplyClosingRate = .ApplyClosingRate
                Me.ApplyOpeningRate = .ApplyOpeningRate
            End With
        End If
    End Sub
    ''' <summary>
    ''' A valid connection requires exactly two pipes. The signs of the two pipe numbers must also
    ''' cancel out, and the first pipe number must not be zero. For example, pipes 5 and -7 give
    ''' signs 1 + (-1) = 0, which is valid. Pipes 5 and 7 give 2, which is invalid. Pipes 0 and 0
    ''' also sum to 0, but they are rejected by the zero check.
    ''' </summary>
    Public Function JctConnectionsOK(ByRef Parent As JunctionCommon) As Boolean
        Dim ValidJctConn As Boolean = True
        Const JctPropDefName As String = "Pipe Connections"
        If Parent.NumberOfPipes <> 2 Then ValidJctConn = False
        If CInt(System.Math.Sign(Parent.PipeNumber(1)) + System.Math.Sign(Parent.PipeNumber(2))) <> 0 Then ValidJctConn = False
        If Parent.PipeNumber(1) = 0 Then ValidJctConn = False
        ' NumJctTypePipes is brought in line with the parent's pipe count whether or not the
        ' connection is valid.
        If NumJctTypePipes <> Parent.NumberOfPipes Then NumJctTypePipes = Parent.NumberOfPipes

        ' Each call appends a new "Pipe Connections" entry with status 1 for valid and 0 for
        ' invalid. Calling it again without resetting mvarNumPropDefs adds a second entry, and the
        ' property-definition arrays must have room for the new index.
        mvarNumPropDefs += 1
        mvarPropDefString(mvarNumPropDefs) = JctPropDefName
        If ValidJctConn Then
            mvarPropDefStatus(mvarNumPropDefs) = 1
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 0
        End If
        Return ValidJctConn

    End Function
End Class
