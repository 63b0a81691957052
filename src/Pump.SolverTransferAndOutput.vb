' Pump members that copy values between the solver and the user-facing properties, build a text
' report of the transient input, and check that the transient input agrees with the steady-state
' input. TransferSolverValuesToUser works in pairs. A call with ResetFlag False saves Speed,
' DesignFlowHead or ControlValue into a stored field and then overwrites the property with a
' solver value. A later call with ResetFlag True restores the saved value. GetTransientTextData
' and SteadyTransientConsistent read the same transient state: the two transient data sets, the
' per-event arrays and the four-quadrant table. The first turns that state into tab-indented text,
' and the second turns it into a list of issues, a pass/fail result and a ByRef message.
Option Strict Off
Option Explicit On

Imports System.Text

Partial Friend Class Pump

#Region "Member Variables"
#End Region

#Region "XML Serialization"

    ''' <summary>
    ''' Any nonzero value, including -1 (VB True), sets LoadFlag to True, and only 0 clears it. The
    ''' ByRef argument is never written back.
    ''' </summary>
    Public Sub SetLoadFlagForObj(ByRef LoadFlagValue As Integer)
        LoadFlag = (LoadFlagValue <> 0)
    End Sub

#End Region

#Region "System Values Transfer Methods"

    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ValueToSet As Single = 0)
        If solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeAll Or solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC Then
            Select Case GSCParameter
                Case 0 'Energy
                Case 1 'Design Capacity
                Case 2 'Design Flow Head
                Case 4 'Design Flow Head
                Case 5 'Design Flow Head
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Takes values that may have been modified and puts the original 
    ''' converted values back into the current.
    ''' </summary>
    ''' <param name="solverValueType">The value of <c>solverValueTypeEnum</c>
    ''' the method is attempting to set.</param>
    ''' <param name="GSCParameter">The <c>GSC Parameter</c> that is to have its
    ''' value set.</param>
    ''' <param name="ResetFlag">If set to <c>True</c> values will be put
    ''' back on the object, otherwise values will be taken off the object.</param>
    Public Sub TransferSolverValuesToUser(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)
        ' Only the All and GSC value types are handled. Any other type, or a GSCParameter of 3 or
        ' above 4, leaves the pump unchanged.
        If solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeAll Or solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC Then
            Select Case GSCParameter
                Case 0 'Energy
                    If Not ResetFlag Then
                        ' The save must come before the overwrite. If the order were reversed, a
                        ' later reset call would restore the solver value instead of the user's
                        ' original.
                        mvarStoredSpeed = Speed
                        ' The user-unit value is read as a percent, while Speed holds a fraction,
                        ' so a solver value of 85 becomes a Speed of 0.85.
                        ' SteadyTransientConsistent reverses this with Speed * 100.
                        Speed = GetSolverValueInUserUnits(GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0) / 100
                    Else
                        Speed = mvarStoredSpeed
                    End If
                ' Parameters 1 and 2 share one stored field. Two saves in a row with no reset in
                ' between, for example 1 then 2, overwrite the original DesignFlowHead with the
                ' first solver value.
                Case 1, 2 'Design Capacity/Head
                    If Not ResetFlag Then
                        mvarStoredDesignFlowHead = DesignFlowHead
                        DesignFlowHead = GetSolverValueInUserUnits(GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0)
                    Else
                        DesignFlowHead = mvarStoredDesignFlowHead
                    End If
                Case 4 'Control Parameters
                    ' Same save/overwrite/restore pattern as above, applied to the control
                    ' setpoint. A reset restores whatever mvarStoredControlValue last held.
                    If Not ResetFlag Then
                        mvarStoredControlValue = ControlValue
                        ControlValue = GetSolverValueInUserUnits(GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0)
                    Else
                        ControlValue = mvarStoredControlValue
                    End If
            End Select
        End If
    End Sub

#End Region

#Region "Output Methods"

    ''' <summary>
    ''' Builds the report line by line with vbNewLine and vbTab separators. When the opening
    ''' condition fails, the result is an empty string.
    ''' </summary>
    Public Function GetTransientTextData() As String
        Dim TemporaryData As New StringBuilder()
        Dim FirstTransientDataIndex, LastTransientDataIndex, TransientDataCounter, i As Integer
        Dim ControlDataValueType As String

        'Only generate a transient report if there is varying transient data, a control change, or a user-specified model
        If (mvarTransientData(0).YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) Or (TransientModel >= 2 And TransientModel <= 6)) And TransientModel <> 7 Then
            ' The heading uses the parent junction found at ParentJctIndex in the global junction
            ' array.
            TemporaryData.Append(GlobalDeclarations.JctObj(ParentJctIndex).NumberAndName(True, 1, False) & " Transient Data:")
            TemporaryData.Append(vbNewLine).Append(vbTab).Append(GetPumpModelText(TransientModel))
            Select Case TransientModel
                Case 3, 4, 6, 7
                    TemporaryData.Append(vbNewLine).Append(vbTab).Append("Four Quadrant Data: ").Append(GetPumpFourQuadText(FourQuadSource, False))
            End Select
            If TransientSpecialCondition = 1 Then
                TemporaryData.Append(vbNewLine).Append(vbTab).Append("Transient Special Condition set - transient data will be ignored")
            End If
            If PctDependentValues = 1 Then
                TemporaryData.Append(vbNewLine).Append(vbTab).Append("Dependent values are a percent of steady-state values")
            End If
            ' The loop range is 0..0 by default. Dual-event timing (AbsoluteTime 2 or 3) widens it
            ' to 0..1, so the second data set is printed only in those modes.
            FirstTransientDataIndex = 0
            LastTransientDataIndex = 0
            Select Case AbsoluteTime
                Case 0 'Transient Data with AbsoluteTime
                    TemporaryData.Append(vbNewLine).Append(vbTab).Append("Time Data")
                Case 1 'Single event evaluations
                    TemporaryData.Append(vbNewLine).Append(vbTab).Append("Single Event Transient Data")
                Case 2 'Dual event evaluations, repeating
                    TemporaryData.Append(vbNewLine).Append(vbTab).Append("First Event of Cyclic Dual Event Transient Data")
                    LastTransientDataIndex = 1
                Case 3 'Dual event evaluations, followed by another
                    TemporaryData.Append(vbNewLine).Append(vbTab).Append("First Event of Sequential Dual Event Transient Data")
                    LastTransientDataIndex = 1
            End Select
            For TransientDataCounter = FirstTransientDataIndex To LastTransientDataIndex
                ' Each data set is printed on its own test. With model 1 and dual events, a
                ' non-varying first set is skipped while a varying second set still prints,
                ' including its second-event heading.
                If mvarTransientData(TransientDataCounter).YDataVaries(1) Or (TransientModel >= 2 And TransientModel <= 6) Then
                    If TransientModel >= 2 And TransientModel <= 6 Then
                        ' Event labels follow the model. Models 2 and 3 read trip then start,
                        ' models 5 and 6 read start then trip, and model 4 gets no trip/start
                        ' label.
                        If TransientDataCounter = 0 Then
                            Select Case TransientModel
                                Case 2, 3
                                    TemporaryData.Append(vbNewLine).Append(vbTab).Append("Pump trip")
                                Case 5, 6
                                    TemporaryData.Append(vbNewLine).Append(vbTab).Append("Pump start")
                            End Select
                        ElseIf TransientDataCounter = 1 Then
                            Select Case TransientModel
                                Case 2, 3
                                    TemporaryData.Append(vbNewLine).Append(vbTab).Append("Pump start")
                                Case 5, 6
                                    TemporaryData.Append(vbNewLine).Append(vbTab).Append("Pump trip")
                            End Select
                        End If
                    End If

                    ' The second data set is separated from the first by a blank line and gets its
                    ' own second-event heading.
                    If TransientDataCounter = 1 Then
                        TemporaryData.Append(vbNewLine)
                        Select Case AbsoluteTime
                            Case 2 'Dual event evaluations, repeating
                                TemporaryData.Append(vbNewLine).Append(vbTab).Append("Second Event of Cyclic Dual Event Transient Data")
                            Case 3 'Dual event evaluations, followed by another
                                TemporaryData.Append(vbNewLine).Append(vbTab).Append("Second Event of Sequential Dual Event Transient Data")
                        End Select
                    End If

                    ' Event details apply only to event-based timing (AbsoluteTime 1 to 3). Plain
                    ' time data (0) goes straight to the column headings.
                    If AbsoluteTime >= 1 Then
                        TemporaryData.Append(vbNewLine).Append(vbTab).Append("Event Parameter: ").Append(GetEventText(mvarEventParameter(TransientDataCounter), False))
                        ' EventParameterType sorts the event into kinds. -1 means one pipe end, -2
                        ' means two pipe ends and 1 to 3 mean a junction. Any other result adds no
                        ' location line. A location value of 1 prints inlet, and any other value
                        ' prints outlet.
                        Select Case EventParameterType(mvarEventParameter(TransientDataCounter))
                            Case -1 'Point Events
                                TemporaryData.Append(vbNewLine).Append(vbTab).Append("Event Location: Pipe " & CommonStrings.ToSTR(mvarEventFirstObject(TransientDataCounter)))
                                If mvarEventFirstLocation(TransientDataCounter) = 1 Then TemporaryData.Append(" inlet") Else TemporaryData.Append(" outlet")
                            Case -2 'Point events involving pipe connectivity
                                TemporaryData.Append(vbNewLine).Append(vbTab).Append("Event First Location: Pipe " & CommonStrings.ToSTR(mvarEventFirstObject(TransientDataCounter)))
                                If mvarEventFirstLocation(TransientDataCounter) = 1 Then TemporaryData.Append(" inlet") Else TemporaryData.Append(" outlet")
                                TemporaryData.Append(vbNewLine).Append(vbTab).Append("Event Second Location: Pipe " & CommonStrings.ToSTR(mvarEventSecondObject(TransientDataCounter)))
                                If mvarEventSecondLocation(TransientDataCounter) = 1 Then TemporaryData.Append(" inlet") Else TemporaryData.Append(" outlet")
                            Case 1, 2, 3 'Junction requirements
                                TemporaryData.Append(vbNewLine).Append(vbTab).Append("Event Location: Junction " & CommonStrings.ToSTR(mvarEventFirstObject(TransientDataCounter)))
                        End Select
                        ' Parameter 31 takes a different path. Its criteria come from the
                        ' multi-condition list, looked up by "M" plus the operator padded to three
                        ' digits, so operator 7 gives key "M007".
                        If mvarEventParameter(TransientDataCounter) <> 31 Then
                            TemporaryData.Append(vbNewLine & vbTab & "Event Criteria: ")
                            Select Case mvarEventParameter(TransientDataCounter)
                                Case 0 To 7, 11 To 32
                                    ' Numeric events print operator text, value and units on one
                                    ' line. Parameters 8 to 10 instead print a valve-state
                                    ' description, and the second argument to GetValveStateText is
                                    ' True only for 10.
                                    TemporaryData.Append(GetOperatorText(mvarEventOperator(TransientDataCounter)) & " " & CommonStrings.ToSTR(mvarEventValue(TransientDataCounter)) & " " & mvarEventValueUnits(TransientDataCounter))
                                Case 8, 9
                                    TemporaryData.Append(GetValveStateText(mvarEventOperator(TransientDataCounter), False))
                                Case 10
                                    TemporaryData.Append(GetValveStateText(mvarEventOperator(TransientDataCounter), True))
                            End Select
                        Else
                            TemporaryData.Append(GetMultiConditionEventInfo(TransientEventMultiConditionList("M" & Format(mvarEventOperator(TransientDataCounter), "000")), 5, TransientEventSimpleList, TransientEventMultiConditionList))
                        End If
                    End If

                    ' Only models 1, 4 and 5 get Y-column headings. For model 1 the label depends
                    ' on PumpType, and for PumpType 0 also on ControlType.
                    ' ControlPressureStagnation 0 picks the EGL/Stagnation wording, and any other
                    ' value picks HGL/Static.
                    Select Case TransientModel
                        Case 1 'speed/flow
                            Select Case PumpType
                                Case 0
                                    Select Case ControlType
                                        Case 0 'speed
                                            TemporaryData.Append(vbNewLine & vbTab & "Time" & vbTab & "Speed ")
                                        Case 1 'volume flow 
                                            TemporaryData.Append(vbNewLine & vbTab & "Time" & vbTab & "Vol. Flow Rate ")
                                        Case 2 'mass flow
                                            TemporaryData.Append(vbNewLine & vbTab & "Time" & vbTab & "Mass Flow Rate ")
                                        Case 3 'discharge pressure
                                            ControlDataValueType = "Discharge"
                                            If ControlPressureStagnation = 0 Then
                                                TemporaryData.Append(vbNewLine & vbTab & "Time" & vbTab & ControlDataValueType & " EGL ")
                                            Else
                                                TemporaryData.Append(vbNewLine & vbTab & "Time" & vbTab & ControlDataValueType & " HGL ")
                                            End If
                                        Case 4 'discharge pressure
                                            ControlDataValueType = "Discharge"
                                            If ControlPressureStagnation = 0 Then
                                                TemporaryData.Append(vbNewLine & vbTab & "Time" & vbTab & ControlDataValueType & " Stagnation Pressure ")
                                            Else
                                                TemporaryData.Append(vbNewLine & vbTab & "Time" & vbTab & ControlDataValueType & " Static Pressure ")
                                            End If
                                        Case 5 'suction pressure
                                            ControlDataValueType = "Suction"
                                            If ControlPressureStagnation = 0 Then
                                                TemporaryData.Append(vbNewLine & vbTab & "Time" & vbTab & ControlDataValueType & " EGL ")
                                            Else
                                                TemporaryData.Append(vbNewLine & vbTab & "Time" & vbTab & ControlDataValueType & " HGL ")
                                            End If
                                        Case 6 'suction pressure
                                            ControlDataValueType = "Suction"
                                            If ControlPressureStagnation = 0 Then
                                                TemporaryData.Append(vbNewLine & vbTab & "Time" & vbTab & ControlDataValueType & " Stagnation Pressure ")
                                            Else
                                                TemporaryData.Append(vbNewLine & vbTab & "Time" & vbTab & ControlDataValueType & " Static Pressure ")
                                            End If
                                    End Select
                                Case 1
                                    TemporaryData.Append(vbNewLine & vbTab & "Time" & vbTab & "Vol. Flow Rate ")
                                Case 2
                                    TemporaryData.Append(vbNewLine & vbTab & "Time" & vbTab & "Mass Flow Rate ")
                                Case 3
                                    TemporaryData.Append(vbNewLine & vbTab & "Time" & vbTab & "Head Rise ")
                                Case 4
                                    TemporaryData.Append(vbNewLine & vbTab & "Time" & vbTab & "Pressure Rise ")
                                Case 5
                                    TemporaryData.Append(vbNewLine & vbTab & "Time" & vbTab & "Compression Ratio ")
                            End Select
                            ' The units row shows the Y units of column 1. When values are
                            ' percent-relative (PctDependentValues 1), it shows a percent label
                            ' instead.
                            If PctDependentValues = 0 Then
                                TemporaryData.Append(vbNewLine & vbTab & mvarTransientData(TransientDataCounter).XUnits & vbTab & mvarTransientData(TransientDataCounter).YUnits(1))
                            Else
                                TemporaryData.Append(vbNewLine & vbTab & mvarTransientData(TransientDataCounter).XUnits & vbTab & "Percent of Steady Value")
                            End If
                        Case 4 'Speed/bep
                            TemporaryData.Append(vbNewLine & vbTab & "Time" & vbTab & "Speed ")
                            TemporaryData.Append(vbNewLine & vbTab & mvarTransientData(TransientDataCounter).XUnits & vbTab & mvarTransientData(TransientDataCounter).YUnits(1))
                        Case 5 'inertia
                            TemporaryData.Append(vbNewLine & vbTab & "Motor Speed " & vbTab & "Motor Torque ")
                            TemporaryData.Append(vbNewLine & vbTab & mvarTransientData(TransientDataCounter).XUnits & vbTab & mvarTransientData(TransientDataCounter).YUnits(1))
                    End Select

                    Select Case TransientModel
                        Case 1, 4, 5 'Speed/flow, speed/bep, inertia
                            ' Data points are 1-based, from 1 to NumDataPoints, so a set with zero
                            ' points prints headings only. Values are joined using default
                            ' numeric-to-string conversion, with no rounding.
                            For i = 1 To mvarTransientData(TransientDataCounter).NumDataPoints
                                TemporaryData.Append(vbNewLine & vbTab & mvarTransientData(TransientDataCounter).XValue(i) & vbTab & mvarTransientData(TransientDataCounter).YValue(i, 1))
                            Next i
                    End Select

                    Select Case TransientModel
                        Case 3, 6, 7
                            ' The four-quadrant table is printed only when FourQuadSource is 0.
                            ' Models 3 and 6 print FH and FB from Y columns 1 and 2, while model 4
                            ' prints only FB from column 1. There are NumAngleIncr rows in each
                            ' case.
                            If FourQuadSource = 0 Then
                                TemporaryData.Append(vbNewLine & vbTab & "Angle (deg)" & vbTab & "FH" & vbTab & vbTab & "FB")
                                For i = 1 To NumAngleIncr
                                    TemporaryData.Append(vbNewLine & vbTab & FourQuadData.XValue(i) & vbTab & FourQuadData.YValue(i, 1) & vbTab & vbTab & FourQuadData.YValue(i, 2))
                                Next i
                            End If
                        Case 4
                            If FourQuadSource = 0 Then
                                TemporaryData.Append(vbNewLine & vbTab & "Angle (deg)" & vbTab & "FB")
                                For i = 1 To NumAngleIncr
                                    TemporaryData.Append(vbNewLine & vbTab & FourQuadData.XValue(i) & vbTab & FourQuadData.YValue(i, 1))
                                Next i
                            End If
                    End Select

                    ' Repeat is stored as a VB Boolean value, so True compares equal to -1.
                    If mvarRepeatTransient(TransientDataCounter) = -1 Then TemporaryData.Append(vbNewLine & vbTab & "Repeat data at end")
                End If
            Next TransientDataCounter
        End If

        Return (TemporaryData.ToString())
    End Function

    ''' <summary>
    ''' Returns True when there are no issues or when the check is bypassed. ErrorMessage is cleared
    ''' only after the bypass test, so on bypass the caller's string is left unchanged.
    ''' ReturnIssuesOnly drops the header and the closing question, leaving just the bulleted list.
    ''' </summary>
    Public Function SteadyTransientConsistent(ByRef ParentObj As JunctionCommon, ByRef ErrorMessage As String, Optional ByVal ReturnIssuesOnly As Boolean = False) As Boolean
        'This function checks for consistency between steady and transient input values for a pump boundary object.  If any inconsistencies
        'are found, they are noted in the Issues array.
        Dim Issues As List(Of String)
        ' These three flags classify the pump's transient input and can overlap. Where several are
        ' set, the ElseIf chains and the speed branch below decide which single message or
        ' reference value applies.
        Dim SpdFlowInputType As Boolean
        Dim ControlInputType As Boolean
        Dim SelfControlInputType As Boolean
        Dim TrasientConsistenceMustAgree As Boolean
        Dim StartupTransientMustAgree As Boolean
        Dim SteadySpeed As Single
        Dim SteadySpeedUnits As String
        Dim RelativeToSteady As Boolean
        Dim ControlDataUserUnits As String
        Dim ControlFromDataUsed As Boolean
        Dim ControlData1ValueType As String
        Dim TimeUnits As String
        Dim TransientStartTime As Single
        Dim ExtrapolationMessage As String
        Dim TransientControl1SolveTime As Single
        Dim TransientControlData1Value As Single
        Dim TransientControlData1SolveValue As Single
        Dim TransientControlData2Value As Single
        Dim TransientSpeedData1Value As Single
        Dim TransientSpeedData1SolveValue As Single
        Dim TransientSpeedData2Value As Single

        'Bypass the check if transient features are not shown or running a steady analysis
        If Not ComponentData.ShowTransientFeatures() OrElse GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady Then
            ' Returning here skips every check, including the special-condition checks below.
            Return True
        End If
        ErrorMessage = ""
        Issues = New List(Of String)
        ' When TransientSpecialCondition is nonzero, Issues stays empty and the function returns
        ' True.
        If TransientSpecialCondition = 0 Then 'only check if transients are active
            ' And binds tighter than Or, so this reads as two alternatives. The first is PumpType
            ' 0 with ControlType 0, at least one data point and model 1 or 4. The second is
            ' PumpCategory 1 with PD_FlowrateType above 0.
            If PumpType = 0 And ControlType = 0 And TransientData(0).NumDataPoints > 0 And (TransientModel = 1 Or TransientModel = 4) Or PumpCategory = 1 And PD_FlowrateType > 0 Then
                SpdFlowInputType = True '1st transient model type - speed
            End If
            If PumpType = 1 Or PumpType = 2 Or (PumpType = 0 And (ControlType = 1 Or ControlType = 2)) Then
                ControlInputType = True '2nd and 3nd transient model types - volume and mass flow
            End If
            If PumpType = 4 Or PumpType = 3 Or PumpType = 5 Or (PumpType = 0 And (ControlType = 3 Or ControlType = 5 Or ControlType = 4 Or ControlType = 6)) Then
                SelfControlInputType = True '4th-7th transient model types - head/pressure, compression ratio
            End If
            ' Both flags can be True only when GetAppNumber returns 9 or 20. The first covers
            ' models 5 and 6, whose first event is labelled a start in the report. The second
            ' covers models 2 and 3, whose first event is a trip.
            TrasientConsistenceMustAgree = (GetAppNumber("") = 9 Or GetAppNumber("") = 20) And (TransientModel = 6 Or TransientModel = 5)
            StartupTransientMustAgree = (GetAppNumber("") = 9 Or GetAppNumber("") = 20) And (TransientModel = 2 Or TransientModel = 3)
            ' Each special condition adds at most one message, because the checks form an ElseIf
            ' chain. Special-condition values other than 0, 1 and 2 add none here.
            Select Case ParentObj.SpecialCondition
                Case 0 'None
                    If TrasientConsistenceMustAgree Then
                        Issues.Add("The special condition is set to None. Startups require a special condition of Off With Flow Through.")
                    End If
                Case 1 'Off No Flow
                    If SpdFlowInputType And Not PumpCategory = 1 Then
                        Issues.Add("The special condition is set to Off No Flow. A speed transient requires a special condition of None, or Off With Flow Through with zero initial speed.")
                    ElseIf SelfControlInputType Then
                        Issues.Add("The special condition is set to Off No Flow. A controlled pressure-type transient requires a special condition of None.")
                    ElseIf TrasientConsistenceMustAgree Then
                        Issues.Add("The special condition is set to Off No Flow. A startup requires a special condition of Off With Flow Through.")
                    ElseIf StartupTransientMustAgree Then
                        Issues.Add("The special condition is set to Off No Flow. A trip requires a special condition of None.")
                    End If
                Case 2 'Off Flow Through
                    If StartupTransientMustAgree Then
                        Issues.Add("The special condition is set to Off With Flow Through. A trip requires a special condition of None.")
                    ElseIf ControlInputType Then
                        If PumpCategory = 1 Then
                            Issues.Add("The special condition is set to Off With Flow Through. A positive displacement pump transient requires a special condition of None, or Off No Flow with zero initial flow.")
                        Else
                            Issues.Add("The special condition is set to Off With Flow Through. A controlled flow transient requires a special condition of None, or Off No Flow with zero initial flow.")
                        End If
                    ElseIf SelfControlInputType Then
                        Issues.Add("The special condition is set to Off With Flow Through. A controlled pressure-type transient requires a special condition of None.")
                    End If
            End Select

            If SpdFlowInputType Or ControlInputType Or SelfControlInputType Then
                ' All value checks below need at least one point in the first data set. An empty
                ' set skips them without raising an issue.
                If TransientData(0).NumDataPoints > 0 Then
                    'The first transient point should be consistent with the steady state value, if it is not a percent transient
                    RelativeToSteady = PctDependentValues = 1
                    ' SteadySpeed holds the steady reference for whichever quantity is being
                    ' checked. For a speed transient it is PD_SpeedRPM in rpm, or Speed scaled to
                    ' percent (0.9 becomes 90). Otherwise it is the design flow/head or the
                    ' control value, each with its own units.
                    If SpdFlowInputType Then 'check speed
                        ControlData1ValueType = "speed"
                        If PumpCategory = 1 Then
                            SteadySpeed = PD_SpeedRPM
                            SteadySpeedUnits = "rpm"
                        Else
                            SteadySpeed = Speed * 100.0!
                            SteadySpeedUnits = "Percent"
                        End If
                    Else
                        ControlData1ValueType = "control setpoint"
                        If PumpType <> 0 Then
                            SteadySpeed = DesignFlowHead
                            SteadySpeedUnits = DesignFlowHeadUnits
                        Else
                            SteadySpeed = ControlValue
                            SteadySpeedUnits = ControlUnits
                        End If
                    End If
                    ControlDataUserUnits = TransientData(0).Yunits(1)

                    ' Dual-event timing also makes the second data set subject to the repeat check
                    ' further down.
                    ControlFromDataUsed = AbsoluteTime = 2 Or AbsoluteTime = 3
                    TimeUnits = ComponentData.ParameterData.PreferredUnits(24)
                    ' For absolute time, the start time is converted from seconds into the
                    ' preferred time unit at index 24, to match the data's X values. Event-based
                    ' data is measured from the event, so its start is 0.
                    If AbsoluteTime = 0 Then
                        TransientStartTime = ComponentData.TransientControl.StartTimeSeconds * Units_Mod.Convert_From_seconds(TimeUnits)
                    Else
                        TransientStartTime = 0
                    End If

                    TransientControl1SolveTime = TransientData(0).XValue(1)
                    ' If the first X value is not near the start time, the initial value below is
                    ' interpolated or extrapolated rather than read. The note is then appended to
                    ' each initial-value message. When X is near, ExtrapolationMessage stays
                    ' Nothing, which concatenates as an empty string.
                    If Not (CommonNumbers.NearRealNumbers(TransientControl1SolveTime, TransientStartTime, 0.999)) Then
                        ExtrapolationMessage = " Note: Initial value was determined by extrapolation to " &
                                               TransientStartTime.ToString() & " " & TimeUnits
                        If AbsoluteTime = 0 Then 'Add in a comment that, in this case, the start time value is being used
                            ExtrapolationMessage = ExtrapolationMessage & " " & "(Simulation Start Time)."
                        Else
                            ExtrapolationMessage = ExtrapolationMessage & "."
                        End If
                    End If
                    ' The first and last Y values feed the repeat checks, while the value
                    ' interpolated at the start time feeds the initial-value checks. The second
                    ' data set is read here in every case, but its values are used only under
                    ' dual-event timing.
                    TransientControlData1Value = TransientData(0).YValue(1, 1)
                    TransientControlData1SolveValue = TransientData(0).GetInterpolatedValue(TransientStartTime, 1, True, False, 0)
                    TransientControlData2Value = TransientData(0).YValue(TransientData(0).NumDataPoints, 1)
                    TransientSpeedData1Value = TransientData(1).YValue(1, 1)
                    TransientSpeedData1SolveValue = TransientData(1).GetInterpolatedValue(TransientStartTime, 1, True, False, 0)
                    TransientSpeedData2Value = TransientData(1).YValue(TransientData(1).NumDataPoints, 1)
                    ' With either Off special condition, percent-relative input is always
                    ' reported. Absolute input must start at exactly zero; this uses a strict
                    ' comparison, not the tolerance used elsewhere.
                    If ParentObj.SpecialCondition = 1 Then 'Special condition is off (no flow)
                        If RelativeToSteady Then
                            Issues.Add("The transient is specified as Relative to Steady-State, and the special condition is set to No Flow. This combination is not meaningful and is not allowed.")
                        Else
                            If TransientControlData1SolveValue <> 0 Then
                                Issues.Add("The special condition is set to No Flow, but the initial transient " & ControlData1ValueType & _
                                           " (" & CommonStrings.FormatStandard(TransientControlData1SolveValue, True) & " " & _
                                           ControlDataUserUnits & ") is not zero." & ExtrapolationMessage)
                            End If
                        End If
                    ElseIf ParentObj.SpecialCondition = 2 Then 'Special condition is off (flow through)
                        If RelativeToSteady Then
                            Issues.Add("The transient is specified as Relative to Steady-State, and the special condition is set to Flow Through. This combination is not meaningful and is not allowed.")
                        Else
                            If TransientControlData1SolveValue <> 0 Then
                                Issues.Add("The special condition is set to Flow Through, but the initial transient " & ControlData1ValueType & _
                                           " (" & CommonStrings.FormatStandard(TransientControlData1SolveValue, True) & " " & _
                                           ControlDataUserUnits & ") is not zero." & ExtrapolationMessage)
                            End If
                        End If
                    Else
                        ' With no special condition, percent input must start at exactly 100.
                        ' Absolute input is compared with the steady reference through
                        ' NearRealNumbers, using argument 0.999.
                        If RelativeToSteady Then
                            If TransientControlData1SolveValue <> 100 Then
                                Issues.Add("The transient is specified as Relative to Steady-State, so the initial transient " & ControlData1ValueType & _
                                           " (" & CommonStrings.FormatStandard(TransientControlData1SolveValue, True) & "%) " & "must equal 100%." & ExtrapolationMessage)
                            End If
                        Else
                            If Not CommonNumbers.NearRealNumbers(TransientControlData1SolveValue, SteadySpeed, 0.999) Then 'Check on first point
                                Issues.Add("The initial transient " & ControlData1ValueType & _
                                           " (" & CommonStrings.FormatStandard(TransientControlData1SolveValue, True) & " " & ControlDataUserUnits & _
                                           ") must equal the steady " & ControlData1ValueType & _
                                           " (" & CommonStrings.FormatStandard(SteadySpeed, True) & " " & SteadySpeedUnits & ")." & ExtrapolationMessage)
                            End If
                        End If
                    End If
                    If Not RelativeToSteady Then
                        ' Units are compared as plain strings, so any difference in spelling or
                        ' case is reported even when the units are equivalent.
                        If SteadySpeedUnits <> ControlDataUserUnits Then
                            Issues.Add("The transient " & ControlData1ValueType & " units (" & ControlDataUserUnits & ") are not the same as the steady " & ControlData1ValueType & " units (" & SteadySpeedUnits & ").")
                        End If
                    End If
                    ' A repeating set must end at its starting value. The first and last Y values
                    ' are compared through NearRealNumbers.
                    If RepeatTransient(0) = True Then '1st data 
                        If Not CommonNumbers.NearRealNumbers(TransientControlData1Value, TransientControlData2Value, 0.999) Then
                            Issues.Add("The first transient is set to repeat. The first " & ControlData1ValueType & " value (" & CommonStrings.FormatStandard(TransientControlData1Value, True) & " " & ControlDataUserUnits & ") must equal the final " & ControlData1ValueType & " value (" & CommonStrings.FormatStandard(TransientControlData2Value, True) & " " & ControlDataUserUnits & ").")
                        End If
                    End If
                    If ControlFromDataUsed Then
                        If RepeatTransient(1) = True Then 'Second data in transient
                            If Not CommonNumbers.NearRealNumbers(TransientSpeedData1Value, TransientSpeedData2Value, 0.999) Then
                                Issues.Add("The second transient is set to repeat. The first " & ControlData1ValueType & " value (" & CommonStrings.FormatStandard(TransientSpeedData1Value, True) & " " & ControlDataUserUnits & ") must equal the final " & ControlData1ValueType & " value (" & CommonStrings.FormatStandard(TransientSpeedData2Value, True) & " " & ControlDataUserUnits & ").")
                            End If
                        End If
                    End If
                End If
            End If
            'If TransientSpecialCondition is set, then all of the transient consistency checks let it flow by.
        End If

        ' Under Option Strict Off, a nonzero Count converts to True. Each issue gets a bullet
        ' prefix and is followed by two newlines. With ReturnIssuesOnly, the text starts with one
        ' newline because ErrorMessage was reset to an empty string earlier.
        If Issues.Count Then
            If Not ReturnIssuesOnly Then
                ErrorMessage = "Transient input has one or more inconsistencies:" & vbNewLine
            End If
            ErrorMessage = ErrorMessage & vbNewLine
            For Each oneMessage As String In Issues
                ErrorMessage = ErrorMessage & Chr(149) & " " & oneMessage & vbNewLine & vbNewLine
            Next
            If Not ReturnIssuesOnly Then
                ErrorMessage = ErrorMessage & vbNewLine & "The transient cannot run until these problems are addressed." &
                               vbNewLine & "Would you like to return to the property window?"
            End If
            ' False is returned whenever at least one issue was collected, whether or not the
            ' header and question were added.
            Return False
        End If
        Return True
    End Function

#End Region

End Class
