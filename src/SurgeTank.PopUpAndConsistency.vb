' Turns the tank's stored properties into labelled text lines for the junction popup and the
' review display, and records the number of filled lines in NumJctTypePopUpLines. It also checks
' that transient surface-pressure data agrees with the steady surface pressure, and builds a
' bulleted message from any issues found. A 1-based array of selected parameter codes is kept in
' mvarMDParameters: MDParamIndex searches it, SetJctTypeMDParam edits it, and the list-box and
' selection helpers read it. CopyJctTypeFrom copies every setting from another junction of type
' 24. JctConnectionsOK validates the parent's pipe count and appends a status entry to the
' property-definition arrays.
Option Strict Off
Option Explicit On

Partial Friend Class SurgeTank

    'Internal variables

    'Steady state variables

    'Transient variables

    '--------------------------------------------------------------------------------
    '   FillJctTypePopUp: Fills PopUpInput array with variable data
    '   Parent is the Junction to which this Junction type "belongs"
    '   TypeFlag passes an indication of which type should be called.
    '         TypeFlag = 0  "Standard PopUp" display
    '         TypeFlag = 1  "Show PopUp vs. Don't show" review
    '         TypeFlag = 2  "Review Junction Data" display
    '--------------------------------------------------------------------------------

    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As JunctionCommon)
        ' In EXE_Mode a failing statement is skipped and the next one runs, so a bad property read
        ' leaves a line blank or partly built instead of aborting the whole list.
        If EXE_Mode Then On Error Resume Next
        Dim NumUnSpec As String
        Dim MaxLines As Integer
        Dim PopUpInput() As String

        Dim Ndx As Integer
        Dim EvString1 As String
        Dim EvString2 As String

        NumUnSpec = "Unspecified"
        ' Slot 0 is never written; lines fill from index 1, and Ndx always holds the index of the
        ' last line written. Counting the branches, a full review (TypeFlag 2) writes at most 28
        ' lines, which fits in the 35 slots.
        MaxLines = 35
        ReDim PopUpInput(0 To MaxLines)
        Ndx = 0

        ' Check for SpecialConditions
        Select Case Parent.SpecialCondition
            ' Code 0 is shown only in the review, code 5 is shown in every mode, and any other
            ' code adds no line.
            Case 0
                If TypeFlag = 2 Then
                    Ndx = Ndx + 1
                    PopUpInput(Ndx) = "Special Condition: None"
                End If
            Case 5 'SCIgnore
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "Special Condition: Ignore"
        End Select
        ' The K factor and elevation delta entries are review-only headings with no values. From
        ' here on, a property with units set (or a positive value) is listed in every mode, while
        ' its "None" placeholder appears only when TypeFlag = 2.
        If TypeFlag = 2 Then
            Ndx = Ndx + 1
            PopUpInput(Ndx) = "K Factor Data"
            Ndx = Ndx + 1
            PopUpInput(Ndx) = "Pipe Elevation Deltas"
        End If

        'Check for TankHeight
        If UnitsExist((TankHeightUnits)) Then
            Ndx = Ndx + 1
            PopUpInput(Ndx) = "Tank Height= " & CStr(TankHeight) & " " & GetCustomDisplayUnit(eUnitType.utLength, TankHeightUnits)
        Else
            If TypeFlag = 2 Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "Tank Height = None"
            End If
        End If

        ' Check for TankArea
        If UseTankAccumulatedVolData > 0 Then
            ' When accumulated-volume data is in use, only the data-existence line is shown and
            ' the TankArea value is not listed.
            Ndx = Ndx + 1
            PopUpInput(Ndx) = "Non-Uniform Tank Area"
            ' The field is cast to RawDataSet so its point count can be read; zero points gives
            ' the "Does Not Exist" line.
            If (CType(mvarTankAccVolData, RawDataSet).NumDataPoints > 0) Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "Tank Area Data Exists"
            Else
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "Tank Area Data Does Not Exist"
            End If
        Else
            If UnitsExist(TankAreaUnits) Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "Tank Area= " & CStr(TankArea) & " " & GetCustomDisplayUnit(eUnitType.utArea, TankAreaUnits)
            Else
                If TypeFlag = 2 Then
                    Ndx = Ndx + 1
                    PopUpInput(Ndx) = "Tank Area = None"
                End If
            End If
        End If

        ' Check for SurfacePressure
        If UnitsExist(SurfacePressureUnits) Then
            Ndx = Ndx + 1
            PopUpInput(Ndx) = "Surface Pressure= " & CStr(SurfacePressure) & " " & GetCustomDisplayUnit(eUnitType.utGageOrPressure, SurfacePressureUnits)
        Else
            If TypeFlag = 2 Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "Surface Pressure = None"
            End If
        End If

        'Flow Restrictor Data
        If (FlowRestrictor <> 0) Then
            ' The Cd and flow-area lines are nested under the restrictor flag, so none of them
            ' appear when FlowRestrictor is 0. Cd values of zero or less count as unset.
            Ndx = Ndx + 1
            PopUpInput(Ndx) = "Flow Restrictor Used"
            If (Cd_In > 0) Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "Cd Inflow= " & CStr(Cd_In)
            Else
                If TypeFlag = 2 Then
                    Ndx = Ndx + 1
                    PopUpInput(Ndx) = "Cd Inflow= None"
                End If
            End If
            If (Cd_Out > 0) Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "Cd Outflow= " & CStr(Cd_Out)
            Else
                If TypeFlag = 2 Then
                    Ndx = Ndx + 1
                    PopUpInput(Ndx) = "Cd Outflow= None"
                End If
            End If
            If UnitsExist(FlowAreaUnits) Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "Flow Area= " & CStr(FlowArea) & " " & GetCustomDisplayUnit(eUnitType.utArea, FlowAreaUnits)
            Else
                If TypeFlag = 2 Then
                    Ndx = Ndx + 1
                    PopUpInput(Ndx) = "Flow Area= None"
                End If
            End If
        Else
            If TypeFlag = 2 Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "No Flow Restrictor"
            End If
        End If

        'Connector Pipe Data
        If (ConnectorPipe <> 0) Then
            ' The connector-pipe details are likewise listed only when ConnectorPipe is nonzero; a
            ' friction factor of zero or less counts as unset.
            Ndx = Ndx + 1
            PopUpInput(Ndx) = "Connector Pipe Used"
            If (FrictionFactor > 0) Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "Connector Pipe Friction Factor= " & CStr(FrictionFactor)
            Else
                If TypeFlag = 2 Then
                    Ndx = Ndx + 1
                    PopUpInput(Ndx) = "Connector Pipe Friction Factor= None"
                End If
            End If
            If UnitsExist(PipeDiameterUnits) Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "Connector Pipe Diameter= " & CStr(PipeDiameter) & " " & GetCustomDisplayUnit(eUnitType.utXSectDimension, PipeDiameterUnits)
            Else
                If TypeFlag = 2 Then
                    Ndx = Ndx + 1
                    PopUpInput(Ndx) = "Connector Pipe Diameter= None"
                End If
            End If
            If UnitsExist(PipeAreaUnits) Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "Connector Pipe Area= " & CStr(PipeArea) & " " & GetCustomDisplayUnit(eUnitType.utArea, PipeAreaUnits)
            Else
                If TypeFlag = 2 Then
                    Ndx = Ndx + 1
                    PopUpInput(Ndx) = "Connector Pipe Area= None"
                End If
            End If
            If UnitsExist(LengthUnits) Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "Connector Pipe Length= " & CStr(Length) & " " & GetCustomDisplayUnit(eUnitType.utLength, LengthUnits)
            Else
                If TypeFlag = 2 Then
                    Ndx = Ndx + 1
                    PopUpInput(Ndx) = "Connector Pipe Length= None"
                End If
            End If
            If UnitsExist((ElevChangeUnits)) Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "Connector Pipe Elevation Change= " & CStr(ElevChange) & " " & GetCustomDisplayUnit(eUnitType.utLength, ElevChangeUnits)
            Else
                If TypeFlag = 2 Then
                    Ndx = Ndx + 1
                    PopUpInput(Ndx) = "Connector Pipe Elevation Change= None"
                End If
            End If
        Else
            If TypeFlag = 2 Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "No Connector Pipe"
            End If
        End If

        ' The full check-valve details (four lines) are listed only in the standard popup.
        ' TypeFlag 1 lists nothing here, and the review gets a single heading whose wording
        ' depends on OneWaySurgeTank.
        If OneWaySurgeTank And TypeFlag = 0 Then 'I thought this one was better, but it seems to cause problems with dipping tube display
            Ndx = Ndx + 1
            PopUpInput(Ndx) = "One Way Surge Tank With Check Valve"
            If OneWaySurgeTank Then
                PopUpInput(Ndx) = PopUpInput(Ndx) & " Exists"
            Else
                PopUpInput(Ndx) = PopUpInput(Ndx) & " Does Not Exist"
            End If


            Ndx = Ndx + 1
            ' A CheckValveCv of zero or less is displayed as a lossless valve.
            If CheckValveCv > 0 Then
                PopUpInput(Ndx) = "Check Valve Cv = " & CheckValveCv
            Else
                PopUpInput(Ndx) = "Check Valve = Lossless"
            End If

            Ndx = Ndx + 1
            PopUpInput(Ndx) = "Delta Pressure to Open= "

            ' A missing delta-pressure unit shows "Unspecified" (NumUnSpec) instead of "None", and
            ' this line is written whenever the block runs.
            If UnitsExist(DeltaPressureUnits) Then
                PopUpInput(Ndx) = PopUpInput(Ndx) & DeltaPressure & " " & GetCustomDisplayUnit(eUnitType.utDeltaPressure, DeltaPressureUnits)
            Else
                PopUpInput(Ndx) = PopUpInput(Ndx) & NumUnSpec
            End If

            Ndx = Ndx + 1
            PopUpInput(Ndx) = "Initial Check Valve State Is "
            ' Only a state of 1 reads as Closed; every other value is shown as Open.
            If (InitialCheckValveState = 1) Then
                PopUpInput(Ndx) = PopUpInput(Ndx) & "Closed"
            Else
                PopUpInput(Ndx) = PopUpInput(Ndx) & "Open"
            End If
        Else
            If TypeFlag = 2 Then
                Ndx = Ndx + 1
                If OneWaySurgeTank Then
                    PopUpInput(Ndx) = "One-Way Surge Tank With Check Valve Data"
                Else
                    PopUpInput(Ndx) = "One-Way Surge Tank With Check Valve - Clear Data"
                End If
            End If
        End If

        'Check for DippingTube
        If DippingTubeUsed <> 0 Then
            ' The bottom and polytropic lines are shown only when DippingTubeUsed is nonzero; a
            ' polytropic value of zero or less counts as unset.
            Ndx = Ndx + 1
            PopUpInput(Ndx) = "Dipping Tube Used"
            If UnitsExist(DippingTubeBottomUnits) Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "Dipping Tube Bottom= "
                PopUpInput(Ndx) = PopUpInput(Ndx) & DippingTubeBottom & " " & GetCustomDisplayUnit(eUnitType.utLength, DippingTubeBottomUnits)
            Else
                If TypeFlag = 2 Then
                    Ndx = Ndx + 1
                    PopUpInput(Ndx) = "Dipping Tube Bottom= "
                    PopUpInput(Ndx) = PopUpInput(Ndx) & "None"
                End If
            End If
            If Polytropic > 0 Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "Polytropic Constant= "
                PopUpInput(Ndx) = PopUpInput(Ndx) & Polytropic
            Else
                If TypeFlag = 2 Then
                    Ndx = Ndx + 1
                    PopUpInput(Ndx) = "Polytropic Constant= "
                    PopUpInput(Ndx) = PopUpInput(Ndx) & "None"
                End If
            End If
        Else
            If TypeFlag = 2 Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "No Dipping Tube"
            End If
        End If

        ' EvString1 and EvString2 are passed here and then used below as the text of the first and
        ' second events.
        Call GenerateTransientEventStrings(mvarEventParameter, mvarEventOperator, mvarEventValue, mvarEventValueUnits, mvarEventFirstLocation, mvarEventFirstObject, mvarEventSecondLocation, mvarEventSecondObject, EvString1, EvString2)

        ' A negative event parameter means that event is unspecified. For example, with TypeFlag
        ' 0, AbsoluteTime 1, parameter(0)=3 and parameter(1)=-1, only "First Event = …" is added,
        ' because the second event needs AbsoluteTime of at least 2.
        If (TypeFlag = 2) Or ((AbsoluteTime >= 1) And ((mvarEventParameter(0) >= 0) Or (mvarEventParameter(1) >= 0))) Then
            If mvarEventParameter(0) < 0 Then
                If TypeFlag = 2 Then
                    Ndx = Ndx + 1
                    PopUpInput(Ndx) = "First Event = Unspecified"
                End If
            Else
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "First Event = " & EvString1
            End If

            ' The second event belongs only to the dual-event modes (AbsoluteTime 2 or 3), except
            ' in the review, which always considers it.
            If (AbsoluteTime >= 2) Or (TypeFlag = 2) Then
                If mvarEventParameter(1) < 0 Then
                    If TypeFlag = 2 Then
                        Ndx = Ndx + 1
                        PopUpInput(Ndx) = "Second Event = Unspecified"
                    End If
                Else
                    Ndx = Ndx + 1
                    PopUpInput(Ndx) = "Second Event = " & EvString2
                End If
            End If
        End If

        ' The transient block appears when either data set's first Y column varies, or always in
        ' the review; Ndx is advanced once here for the initiation line set by the Select below.
        If ((CType(mvarTransientData(0), RawDataSet).YDataVaries(1)) Or (CType(mvarTransientData(1), RawDataSet).YDataVaries(1)) Or (TypeFlag = 2)) Then
            Ndx = Ndx + 1
            'AbsoluteTime Setting
            Select Case AbsoluteTime
                Case 0
                    PopUpInput(Ndx) = "Transient Initiation: Start Time"
                Case 1
                    PopUpInput(Ndx) = "Transient Initiation: Single Event"
                Case 2
                    PopUpInput(Ndx) = "Transient Initiation: Cyclic Dual Events"
                Case 3
                    PopUpInput(Ndx) = "Transient Initiation: Sequential Dual Events"
            End Select
            Ndx = Ndx + 1
            PopUpInput(Ndx) = "First Transient Data"
            If (CType(mvarTransientData(0), RawDataSet).YDataVaries(1)) Then
                PopUpInput(Ndx) = PopUpInput(Ndx) & " = Exists"
            Else
                PopUpInput(Ndx) = PopUpInput(Ndx) & " = Unspecified"
            End If

            ' As with the events, the second data set is listed only for dual-event modes or in
            ' the review.
            If (AbsoluteTime >= 2) Or (TypeFlag = 2) Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "Second Transient Data"
                If (CType(mvarTransientData(1), RawDataSet).YDataVaries(1)) Then
                    PopUpInput(Ndx) = PopUpInput(Ndx) & " = Exists"
                Else
                    PopUpInput(Ndx) = PopUpInput(Ndx) & " = Unspecified"
                End If
            End If

            If TypeFlag = 2 Then
                Ndx = Ndx + 1
                PopUpInput(Ndx) = "Repeat Transient= "
                ' "Yes" is shown if either of the two repeat flags is set.
                If (mvarRepeatTransient(0) Or mvarRepeatTransient(1)) Then
                    PopUpInput(Ndx) = PopUpInput(Ndx) & "Yes"
                Else
                    PopUpInput(Ndx) = PopUpInput(Ndx) & "No"
                End If
            End If

            'Special Conditions
            Select Case TransientSpecialCondition
                ' Code 0 is shown only in the review; codes 1 and 2 are shown in every mode; other
                ' codes add nothing.
                Case 0
                    If TypeFlag = 2 Then
                        Ndx = Ndx + 1
                        PopUpInput(Ndx) = "Transient Special Condition: None"
                    End If
                Case 1 '   ctTNSIgnore
                    Ndx = Ndx + 1
                    PopUpInput(Ndx) = "Transient Special Condition: Ignore Data"
                Case 2 '   ctTNSNoReflection
                    Ndx = Ndx + 1
                    PopUpInput(Ndx) = "Transient Special Condition: No Reflections"
            End Select
        End If

        NumJctTypePopUpLines = Ndx
        Return (PopUpInput)
    End Function

    '---------------------------------------------------------------------------------
    '   SteadyTransientConsistent: Checks To See If Transient Data Makes Sense With Steady Transient Data
    '   Calculate the initial conditions at the junction. Extrapolate or interpolate
    '      to initial time as needed.
    '   Compare to the steady-state data. If they differ, require consistency.
    '   Return true if nothing is found as an error.
    '
    '---------------------------------------------------------------------------------
    Public Function SteadyTransientConsistent(ByRef ParentObj As JunctionCommon, ByRef ErrorMessage As String, Optional ByVal ReturnIssuesOnly As Boolean = False) As Boolean
        Dim IssueList As New List(Of String)
        Dim PumpHasTransientData As Boolean
        Dim EqOrder As Boolean
        Dim SS_Pressure As Single
        Dim SS_PressureUnits As String
        Dim PressureMessage As String
        Dim TS_PressureUnits As String
        Dim DoubleEventPressure As Boolean
        Dim TransientStartTime As Single
        Dim UnitsCustom As String
        Dim Event1_First_Pressure As Single
        Dim Event1_Initial_Pressure As Single
        Dim Event1_Final_Pressure As Single
        Dim Event2_First_Pressure As Single
        Dim Event2_Initial_Pressure As Single
        Dim Event2_Final_Pressure As Single
        Dim EventString As String

        ' The result defaults to True, and the two early exits below leave ErrorMessage exactly as
        ' the caller passed it, because it is cleared only after those checks.
        SteadyTransientConsistent = True

        'If transient features are not available, the check doesn't apply.
        If Not ComponentData.ShowTransientFeatures() Then Exit Function

        'If the analysis is steady, the check doesn't apply.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Exit Function

        'Start with a blank error message.
        ErrorMessage = ""

        ' Only the first data set's point count gates the checks, although the second set is also
        ' read below.
        PumpHasTransientData = (mvarTransientData(0).NumDataPoints > 0)

        ' With a nonzero transient special condition, or no first-set data, IssueList stays empty
        ' and the function returns True with ErrorMessage blank.
        If TransientSpecialCondition = 0 AndAlso PumpHasTransientData Then
            EqOrder = PctDependentValues = 1 'In a pct interval
            SS_Pressure = SurfacePressure
            SS_PressureUnits = SurfacePressureUnits
            PressureMessage = "surface pressure"
            TS_PressureUnits = mvarTransientData(0).YUnits(1)
            ' Used only to decide whether the second set's repeat rule applies.
            DoubleEventPressure = (AbsoluteTime = 2) Or (AbsoluteTime = 3)

            'Note: to the degree possible, all equality tests should be done on the same UnitsType using custom units.
            UnitsCustom = ParameterData.PreferredUnits(ParameterEnum.TransientTime) 'Time units

            ' For start-time initiation the start time is converted from seconds into the
            ' preferred transient time units, so it matches the units of the data's X values. For
            ' event-based modes, the comparison point is time 0.
            If AbsoluteTime = 0 Then
                TransientStartTime = TransientControl.StartTimeSeconds * Convert_From_seconds(UnitsCustom)
            Else
                TransientStartTime = 0 'The first event time should be search
            End If

            'The code right now won't work if the first data point has a negative time
            'Also we don't support negative event times at this time, so no need to do a check for negative event times
            Dim FirstTimeData = mvarTransientData(0).XValue(1)

            ' EventString stays Nothing when the first data time is near the start time;
            ' concatenating Nothing adds no text, so the messages then carry no extrapolation
            ' note.
            If Not NearRealNumbers(FirstTimeData, TransientStartTime, 0.999) Then
                EventString = " Note: Initial value was determined by extrapolation to " & TransientStartTime.ToString() & " " & UnitsCustom
                If AbsoluteTime = 0 Then EventString &= " (Simulation Start Time)." Else EventString &= "."
            End If

            ' Each data set yields three values: the first Y value (point 1, column 1), the value
            ' interpolated at the start time, and the Y value at the last point index.
            Event1_First_Pressure = mvarTransientData(0).YValue(1, 1)
            Event1_Initial_Pressure = mvarTransientData(0).GetInterpolatedValue(TransientStartTime, 1, True, False, 0)
            Dim LastPressureIndex = mvarTransientData(0).NumDataPoints
            Event1_Final_Pressure = mvarTransientData(0).YValue(LastPressureIndex, 1)

            ' The second set is read the same way in every mode, but its values are used only by
            ' the dual-event repeat check.
            Event2_First_Pressure = mvarTransientData(1).YValue(1, 1)
            Event2_Initial_Pressure = mvarTransientData(1).GetInterpolatedValue(TransientStartTime, 1, True, False, 0)
            LastPressureIndex = mvarTransientData(1).NumDataPoints
            Event2_Final_Pressure = mvarTransientData(1).YValue(LastPressureIndex, 1)

            ' In percent mode the test is an exact inequality against 100, not NearRealNumbers, so
            ' an initial value such as 99.99 is reported.
            If EqOrder Then
                If Event1_Initial_Pressure <> 100 Then
                    IssueList.Add("The transient is specified as Relative to Steady-State, so the initial transient " & PressureMessage & " (" & FormatStandard(Event1_Initial_Pressure, True) & "%) must equal 100%." & EventString)
                End If
            Else
                ' The numbers are compared without any unit conversion, so a unit mismatch is
                ' reported separately by the check below.
                If Not NearRealNumbers(Event1_Initial_Pressure, SS_Pressure, 0.999) Then
                    IssueList.Add("The initial transient " & PressureMessage & " (" & FormatStandard(Event1_Initial_Pressure, True) & " " & TS_PressureUnits & ") must equal the steady " & PressureMessage & " (" & FormatStandard(SS_Pressure, True) & " " & SS_PressureUnits & ")." & EventString)
                End If
            End If

            'Only check the units if the transient is not specified as a relative (%) value.
            If Not EqOrder AndAlso SS_PressureUnits <> TS_PressureUnits Then
                IssueList.Add("The transient " & PressureMessage & " units (" & TS_PressureUnits & ") are not the same as the steady " & PressureMessage & " units (" & SS_PressureUnits & ").")
            End If

            ' A repeating transient must end at the value it starts with; first and final values
            ' that are not near each other are reported.
            If RepeatTransient(0) Then
                If Not NearRealNumbers(Event1_First_Pressure, Event1_Final_Pressure, 0.999) Then
                    IssueList.Add("The first transient is set to repeat. The first " & PressureMessage & " value (" & FormatStandard(Event1_First_Pressure, True) & " " & TS_PressureUnits & ") must equal the final " & PressureMessage & " value (" & FormatStandard(Event1_Final_Pressure, True) & " " & TS_PressureUnits & ").")
                End If
            End If

            ' The second set's repeat rule applies only in the dual-event modes, even if
            ' RepeatTransient(1) is set.
            If DoubleEventPressure AndAlso RepeatTransient(1) Then
                If Not NearRealNumbers(Event2_First_Pressure, Event2_Final_Pressure, 0.999) Then
                    IssueList.Add("The second transient is set to repeat. The first " & PressureMessage & " value (" & FormatStandard(Event2_First_Pressure, True) & " " & TS_PressureUnits & ") must equal the final " & PressureMessage & " value (" & FormatStandard(Event2_Final_Pressure, True) & " " & TS_PressureUnits & ").")
                End If
            End If
        End If

        If IssueList.Count = 0 Then
            'There were no issues. All set.
            Return True
        Else
            ' With ReturnIssuesOnly the header and the closing question are left out. For example,
            ' two issues give a leading vbCrLf, then each issue prefixed by Chr(149) and a space
            ' and followed by two vbCrLf pairs.
            If Not ReturnIssuesOnly Then
                ErrorMessage = "Transient input has one or more inconsistencies:" & vbCrLf
            End If
            ErrorMessage &= vbCrLf

            For Each Issue As String In IssueList
                ErrorMessage &= Chr(149) & " " & Issue & vbCrLf & vbCrLf
            Next

            ' The closing text asks whether to return to the property window, so the caller can
            ' offer that choice.
            If Not ReturnIssuesOnly Then
                ErrorMessage &= vbCrLf & "The transient cannot run until these problems are addressed." & vbCrLf & "Would you like to return to the property window?"
            End If
            Return False
        End If


    End Function

    Friend Sub GetJctTypeMDParamDictionary(ByRef LocalDictionary As Dictionary(Of Integer, String))
        If EXE_Mode Then On Error Resume Next

        ' Each call adds codes 101–130. Dictionary.Add throws on a key that is already present, so
        ' a dictionary that already holds these codes fails here; in EXE_Mode each failing Add is
        ' skipped and the rest still run.
        With LocalDictionary
            .Add(101, "Special Condition")
            .Add(102, "Loss Factors")
            .Add(103, "Pipe Elevation Deltas")
            .Add(104, "Tank Height")
            .Add(105, "Tank Area")
            .Add(106, "Tank Surface Pressure")
            .Add(116, "One-Way Surge Tank With Check Valve")
            .Add(107, "Flow Restrictor")
            .Add(108, "Cd Factors")
            .Add(109, "Flow Area")
            .Add(110, "Connector Pipe")
            .Add(111, "Friction Factor")
            .Add(112, "Pipe Diameter")
            .Add(113, "Pipe Area")
            .Add(114, "Pipe Length")
            .Add(115, "Pipe Elev Change")
            .Add(117, "Dipping Tube")
            .Add(118, "Dipping Tube Bottom")
            .Add(119, "Polytropic Constant")
            .Add(120, "Tank Area Type")
            .Add(121, "Tank Area Data")
            .Add(122, "Reference Liquid Ht.")
            .Add(123, "First Transient Data Exists")
            .Add(124, "Second Transient Data Exists")
            .Add(125, "Absolute Transient Data")
            .Add(126, "Transient Special Condition")
            .Add(127, "Repeat Transient")
            .Add(128, "Transient Start")
            .Add(129, "First Event")
            .Add(130, "Second Event")
        End With

    End Sub

    ''' <summary>
    ''' MDParamIndex returns 0 when the code is absent, so any positive position means the code is
    ''' selected.
    ''' </summary>
    Friend Function JctTypeMDParamIsSelected(ByVal iMDParam As Integer) As Boolean
        JctTypeMDParamIsSelected = MDParamIndex(iMDParam) > 0
    End Function

    Friend Sub SelectJctTypeMDParamsInListBox(ByVal LocalList As AFTCheckedListBox)

        With LocalList
            ' Each item's Value is treated as a parameter code, and its check box is set from
            ' whether that code is in the selected list.
            For x As Integer = 0 To .AFTList.Count - 1
                .SetItemChecked(x, JctTypeMDParamIsSelected(LocalList.AFTList(x).Value))
            Next
        End With

    End Sub

    ''' <summary>
    ''' mvarMDParameters is 1-based with element 0 unused, and mvarNumMDParameters holds its length.
    ''' Selecting a code already present, or clearing one that is absent, changes nothing.
    ''' </summary>
    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer
        Dim j As Integer
        j = MDParamIndex(Param)
        ' Adding appends at the end, so selection order is kept.
        If Selected And j = 0 Then
            mvarNumMDParameters = mvarNumMDParameters + 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param
        ElseIf (Not Selected) And j > 0 Then
            For i = j + 1 To mvarNumMDParameters
                mvarMDParameters(i - 1) = mvarMDParameters(i)
            Next
            mvarNumMDParameters = mvarNumMDParameters - 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If
    End Sub

    ''' <summary>
    ''' A linear search that returns the first matching position, or 0 when the code is absent; 0
    ''' can never be a real position because the list starts at 1.
    ''' </summary>
    Public Function MDParamIndex(ByRef Param As Integer) As Integer
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer
        MDParamIndex = 0
        For i = 1 To mvarNumMDParameters
            If mvarMDParameters(i) = Param Then
                MDParamIndex = i
                Exit For
            End If
        Next
    End Function

    Public Sub CopyJctTypeFrom(ByRef OtherJct As JunctionCommon)
        If EXE_Mode Then On Error Resume Next
        ' Any other junction type returns without changing anything.
        If OtherJct.JctType <> 24 Then Exit Sub ' must be same type
        Dim i As Integer
        With OtherJct.JSurgeTank

            'Elevation Deltas
            ElevationDeltaUnits = .ElevationDeltaUnits
            ' The loop runs up to the other junction's pipe count, so this tank's K and elevation
            ' arrays must have room for that many pipes.
            For i = 1 To OtherJct.NumberOfPipes
                mvarK_In(i) = .K_In(i)
                mvarK_Out(i) = .K_Out(i)
                mvarElevationDelta(i) = .ElevationDelta(i)
            Next

            'Tank Height
            TankHeight = .TankHeight
            TankHeightUnits = .TankHeightUnits

            'Tank Area
            TankArea = .TankArea
            TankAreaUnits = .TankAreaUnits

            'Tank Surface Pressure
            SurfacePressure = .SurfacePressure
            SurfacePressureUnits = .SurfacePressureUnits

            'Flow Restrictor
            FlowRestrictor = .FlowRestrictor
            Cd_In = .Cd_In
            Cd_Out = .Cd_Out
            FlowArea = .FlowArea
            FlowAreaUnits = .FlowAreaUnits

            'Connector Pipes
            ConnectorPipe = .ConnectorPipe
            FrictionFactor = .FrictionFactor
            PipeDiameter = .PipeDiameter
            PipeDiameterUnits = .PipeDiameterUnits
            PipeArea = .PipeArea
            PipeAreaUnits = .PipeAreaUnits
            Length = .Length
            LengthUnits = .LengthUnits
            ElevChange = .ElevChange
            ElevChangeUnits = .ElevChangeUnits

            OneWaySurgeTank = .OneWaySurgeTank
            CheckValveCv = .CheckValveCv
            DeltaPressureType = .DeltaPressureType
            DeltaPressure = .DeltaPressure
            DeltaPressureUnits = .DeltaPressureUnits
            InitialCheckValveState = .InitialCheckValveState

            'Dipping Tube
            DippingTubeUsed = .DippingTubeUsed
            DippingTubeBottom = .DippingTubeBottom
            DippingTubeBottomUnits = .DippingTubeBottomUnits
            Polytropic = .Polytropic

            'Tank Area Variables
            UseTankAccumulatedVolData = .UseTankAccumulatedVolData
            ' The existing data is cleared before copying, so no points from the old data remain.
            ClearAllTankAccVolData(False)
            mvarTankAccVolData.CopyMeFrom(.TankAccVolData)
            UseReferencePressure = .UseReferencePressure
            ReferenceLiquidHeight = .ReferenceLiquidHeight
            ReferenceLiquidHeightUnits = .ReferenceLiquidHeightUnits

            'Transient Variables
            PctDependentValues = .PctDependentValues
            TransientSpecialCondition = .TransientSpecialCondition
            RepeatTransient(0) = .RepeatTransient(0)
            RepeatTransient(1) = .RepeatTransient(1)

            'Absolute Time
            AbsoluteTime = .AbsoluteTime

            ' Both event slots (0 and 1) and both transient data sets are copied, each data set
            ' being cleared first.
            For i = 0 To 1
                mvarEventParameter(i) = .EventParameter(i)
                mvarEventOperator(i) = .EventOperator(i)
                mvarEventValue(i) = .EventValue(i)
                mvarEventValueUnits(i) = .EventValueUnits(i)
                mvarEventFirstLocation(i) = .EventFirstLocation(i)
                mvarEventFirstObject(i) = .EventFirstObject(i)
                mvarEventSecondLocation(i) = .EventSecondLocation(i)
                mvarEventSecondObject(i) = .EventSecondObject(i)

                ClearAllTransientData(i, False)
                mvarTransientData(i).CopyMeFrom(.mvarTransientData(i))
            Next i

        End With
    End Sub

    Public Function JctConnectionsOK(ByRef Parent As JunctionCommon) As Boolean
        'Returns True if the connections are OK, False otherwise
        'Returns False if a connection has more than its allowable number of pipes (ORed with OK)
        Dim ConnectionsOK As Boolean
        ConnectionsOK = True
        ' For example, with 3 pipes and mvarMaxNumPipes = 2, or with no pipes at all, the
        ' connections are not OK.
        If Parent.NumberOfPipes < 1 Or Parent.NumberOfPipes > mvarMaxNumPipes Then ConnectionsOK = False
        ' The stored pipe count follows the parent even when the connections are invalid.
        If NumJctTypePipes <> Parent.NumberOfPipes Then
            NumJctTypePipes = Parent.NumberOfPipes
        End If
        ' Every call appends one more "Pipe Connections" entry, so the caller must reset
        ' mvarNumPropDefs between passes. The status is 1 for OK and 0 otherwise.
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
        If ConnectionsOK Then
            mvarPropDefStatus(mvarNumPropDefs) = 1
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 0
        End If
        JctConnectionsOK = ConnectionsOK

    End Function

End Class
