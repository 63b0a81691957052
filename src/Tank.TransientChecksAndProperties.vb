' Checks a tank's transient data series against its steady-state inputs, writes those series out
' as a tab-indented text report, and hands solver values over from the transient library. It also
' exposes per-connection arrays through indexed properties with range checks.
' SteadyTransientConsistent and GetTransientTextData both read the two series in mvarTransientData
' (index 0 and 1). AbsoluteTime, PctDependentValues, TankType and TransientModel decide which
' columns are compared or labelled. In EXE_Mode many accessors switch on On Error Resume Next, so
' a failing lookup returns the property's default value instead of raising.
Partial Friend Class Tank
	
#Region "Variables"
#End Region
	
#Region "Methods Retained in user program"
    ''' <summary>
    ''' Returns True when transient features are off, the analysis is steady, or no inconsistency is
    ''' found. Otherwise it returns False with ErrorMessage holding one bullet per problem. Problems
    ''' are collected in TempMessageArray, and the list being empty or not decides the result. On
    ''' the early return below, ErrorMessage keeps whatever value the caller passed in.
    ''' </summary>
    Public Function SteadyTransientConsistent(ByRef ParentObj As JunctionCommon, ByRef ErrorMessage As String, Optional ReturnIssuesOnly As Boolean = False) As Boolean
        'this function checks the dependent transient variables against the steady-state input


        If ComponentData.ShowTransientFeatures = False OrElse GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady Then Return True
        Dim PIValue As Single
        Dim PIValue_Units As String
        Dim PIText As String
        Dim TValue As Single
        Dim TText As String
        Dim TValueUnits As String
        Dim PI_CheckValue As Single, TransTime As Single
        Dim PI_Check_ValueUnits As String
        Dim VariableString As String
        Dim PctModel As Boolean
        Dim TValue_Check_ValueUnits As String
        Dim TValue_Check_Value1 As Single
        Dim TransTimeValue1 As Single
        Dim DS1Value1 As Single
        Dim DS1Value_Final As Single
        Dim DS2Value1 As Single
        Dim DS2Value_Final As Single
        Dim Series2DS1Value1 As Single
        Dim Series2TValue As Single
        Dim Series2DS1Value_Final As Single
        Dim Series2DS2Value1 As Single
        Dim Series2TValue_Check_Value1 As Single
        Dim Series2DS2Value_Final As Single
        ' Each failed check appends one message here, and the messages are joined into
        ' ErrorMessage at the end.
        Dim TempMessageArray As List(Of String)
        Dim EachString As String
        Dim TimeSeries2Exists As Boolean
        TempMessageArray = New List(Of String)

        ' Cleared only after the first early return, so every return from this point on leaves
        ' ErrorMessage empty or fully built.
        ErrorMessage = ""

        ' The checks below read values from series 0, so without data points in series 0 there is
        ' nothing to compare.
        TimeSeries2Exists = (Me.TransientData(0).NumDataPoints > 0)

        ' A nonzero special condition means the transient data is ignored (see the report text in
        ' GetTransientTextData), so its consistency does not matter.
        If Me.TransientSpecialCondition <> 0 OrElse TimeSeries2Exists = False Then
            Return True 'don't check when special condition is set or data series 2 doesn't have data
        End If

        ' When PctDependentValues is 1, dependent values are percentages of steady state, so
        ' initial values must be 100 rather than equal to the steady inputs.
        PctModel = (PctDependentValues = 1)
        Dim XTSMultiEnabled As Boolean
        ' Column 2 of the series (temperature or volume) is checked only for HYDROGRADE, or for
        ' LIQT_FE with XTSEnabled; otherwise only column 1 is validated.
        If Common_Mod.GetAppNumber() = GlobalDeclarations.APPID.HYDROGRADE OrElse (Common_Mod.GetAppNumber() = GlobalDeclarations.APPID.LIQT_FE AndAlso GlobalDeclarations.XTSEnabled) Then
            XTSMultiEnabled = True
        End If

        ' Default target for column 2 is the steady temperature; only the finite-tank
        ' known-heat-and-volume branch below replaces it with the tank volume.
        PI_CheckValue = Me.Temperature
        PI_Check_ValueUnits = Me.TemperatureUnits
        VariableString = "temperature"

        ' Picks which steady input column 1 must match, by TankType and TransientModel. For
        ' example, TankType 0 with TransientModel 1 compares against LiquidElevation. A
        ' combination that matches no branch leaves PIValue at 0 and PIText unassigned.
        If (Me.TankType = 1) OrElse (Me.TankType = 0 AndAlso Me.TransientModel = 2) Then
            PIValue = Me.SurfacePressure
            PIValue_Units = Me.SurfacePressureUnits
            PIText = "pressure"
            PI_CheckValue = Me.Temperature
            PI_Check_ValueUnits = Me.TemperatureUnits
            VariableString = "temperature"
        ElseIf Me.TankType = 0 AndAlso Me.TransientModel = 1 Then
            PIValue = Me.LiquidElevation
            PIValue_Units = Me.LiquidElevationUnits
            PIText = "liquid surface elevation"
        ElseIf Me.TankType = 2 AndAlso Me.FiniteTankThermodynamics <> FiniteTankThermodynamicType.KnownHeatAndVolume Then
            PIValue = Me.PressureMax
            PIValue_Units = Me.PressureMaxUnits
            PIText = "relief pressure"
        ElseIf Me.TankType = 2 AndAlso Me.FiniteTankThermodynamics = FiniteTankThermodynamicType.KnownHeatAndVolume Then
            'for finite tank, where the heat and volume are defined, the transient may not be inconsistent. Check both columns
            PIValue = 0
            ' With known heat and volume, the initial heat column is compared against 0 rather
            ' than a steady input, and column 2 against the initial tank volume.
            PIValue_Units = Me.FiniteTankHeat_Units
            PIText = "external heat added"
            PI_CheckValue = Me.InitialTankVolume
            PI_Check_ValueUnits = Me.InitialTankVolume_Units
            VariableString = "tank volume"
        End If

        ' Units for both columns come from series 0 and are reused in the messages for series 1 as
        ' well.
        TValueUnits = Me.TransientData(0).YUnits(1)
        TValue_Check_ValueUnits = Me.TransientData(0).YUnits(2)
        ' AbsoluteTime 2 and 3 are the cyclic and sequential dual-event modes, the only ones where
        ' series 1 is used and its repeat setting is checked.
        Dim Abs_Time As Boolean = (Me.AbsoluteTime = 2) Or (Me.AbsoluteTime = 3)

        ' In plain time mode (AbsoluteTime 0) the initial value is taken at the simulation start
        ' time, converted from seconds into the preferred time units. Event modes start their
        ' series at 0.
        If Me.AbsoluteTime = 0 Then
            TransTimeValue1 = ComponentData.TransientControl.StartTimeSeconds * Units_Mod.Convert_From_seconds(ComponentData.ParameterData.PreferredUnits(enumParameter.Time))
        Else
            TransTimeValue1 = 0
        End If

        TransTime = Me.TransientData(0).XValue(1)
        ' If the first time point is not at the comparison time, the initial value is interpolated
        ' or extrapolated. TText then adds a note to each steady-comparison message; otherwise
        ' TText stays unassigned and adds nothing.
        If CommonNumbers.NearRealNumbers(TransTime, TransTimeValue1, 0.999) = False Then
            'create text information for the first time value
            TText = " Note: Initial value was determined by extrapolation to " & TransTimeValue1.ToString() & " " & ComponentData.ParameterData.PreferredUnits(enumParameter.Time)
            If Me.AbsoluteTime = 0 Then
                TText &= " (Simulation Start Time)."
            Else
                TText &= "."
            End If
        End If

        ' Raw first and last points (1-based, last index NumDataPoints) feed the repeat checks,
        ' while the values interpolated at TransTimeValue1 feed the steady comparisons.
        DS1Value1 = Me.TransientData(0).YValue(1, 1)
        TValue = Me.TransientData(0).GetInterpolatedValue(TransTimeValue1, 1, True, False, 0)
        DS1Value_Final = Me.TransientData(0).YValue(Me.TransientData(0).NumDataPoints, 1)
        DS2Value1 = Me.TransientData(0).YValue(1, 2)
        TValue_Check_Value1 = Me.TransientData(0).GetInterpolatedValue(TransTimeValue1, 2, True, False, 0)
        DS2Value_Final = Me.TransientData(0).YValue(Me.TransientData(0).NumDataPoints, 2)

        ' Series 1 is read the same way, but its values are used only in the dual-event repeat
        ' check.
        Series2DS1Value1 = Me.TransientData(1).YValue(1, 1)
        Series2TValue = Me.TransientData(1).GetInterpolatedValue(TransTimeValue1, 1, True, False, 0)
        Series2DS1Value_Final = Me.TransientData(1).YValue(Me.TransientData(1).NumDataPoints, 1)
        Series2DS2Value1 = Me.TransientData(1).YValue(1, 2)
        Series2TValue_Check_Value1 = Me.TransientData(1).GetInterpolatedValue(TransTimeValue1, 2, True, False, 0)
        Series2DS2Value_Final = Me.TransientData(1).YValue(Me.TransientData(1).NumDataPoints, 2)

        If PctModel Then
            'the percent model is selected
            If TValue <> 100 Then
                ' This is an exact comparison with 100, not NearRealNumbers, so an initial value
                ' of 99.9% still produces a message.
                TempMessageArray.Add("The transient is specified as Relative to Steady-State, so the initial transient " & PIText & " (" & CommonStrings.FormatStandard(TValue, True) & "%) must equal 100%." & TText)

            End If
            If XTSMultiEnabled Then
                If TValue_Check_Value1 <> 100 Then
                    TempMessageArray.Add("The transient is specified as Relative to Steady-State, so the initial transient " & VariableString & " (" & CommonStrings.FormatStandard(TValue_Check_Value1, True) & "%) must equal 100%." & TText)

                End If
            End If
        Else 'values must equal input values
            ' In absolute mode the interpolated initial value must be near the steady input chosen
            ' above, within the NearRealNumbers tolerance.
            If CommonNumbers.NearRealNumbers(TValue, PIValue, 0.999) = False Then

                TempMessageArray.Add("The initial transient " & PIText & " (" & CommonStrings.FormatStandard(TValue, True) & " " & TValueUnits & ") must equal the steady " & PIText & " (" & CommonStrings.FormatStandard(PIValue, True) & " " & PIValue_Units & ")." & TText)
            End If
            If XTSMultiEnabled Then
                If CommonNumbers.NearRealNumbers(TValue_Check_Value1, PI_CheckValue, 0.999) = False Then
                    TempMessageArray.Add("The initial transient " & VariableString & " (" & CommonStrings.FormatStandard(TValue_Check_Value1, True) & " " & TValue_Check_ValueUnits & ") must equal the steady " & VariableString & " (" & CommonStrings.FormatStandard(PI_CheckValue, True) & " " & PI_Check_ValueUnits & ")." & TText)
                End If
            End If
        End If
        ' Units are compared as exact strings, and only in absolute mode, since percent columns
        ' carry no physical units.
        If PctModel = False Then 'if non percent model then check the units
            If PIValue_Units <> TValueUnits Then
                TempMessageArray.Add("The transient " & PIText & " units (" & TValueUnits & ") are not the same as the steady " & PIText & " units (" & PIValue_Units & ").")
            End If
        End If
        If PctModel = False Then
            'non percent model
            If XTSMultiEnabled Then
                If PI_Check_ValueUnits <> TValue_Check_ValueUnits Then
                    TempMessageArray.Add("The transient " & VariableString & " units (" & TValue_Check_ValueUnits & ") are not the same as the steady " & VariableString & " units (" & PI_Check_ValueUnits & ").")
                End If
            End If
        End If

        ' A repeating series wraps from its last point back to its first, so the two must agree
        ' for the cycle to be continuous.
        If RepeatTransient(0) = True Then
            'check to make sure that the values at time zero and final time are the same
            If CommonNumbers.NearRealNumbers(DS1Value1, DS1Value_Final, 0.999) = False Then
                TempMessageArray.Add("The first transient is set to repeat. The first " & PIText & " value (" & CommonStrings.FormatStandard(DS1Value1, True) & " " & TValueUnits & ") must equal the final " & PIText & " value (" & CommonStrings.FormatStandard(DS1Value_Final, True) & " " & TValueUnits & ").")

            End If
            If XTSMultiEnabled Then
                If CommonNumbers.NearRealNumbers(DS2Value1, DS2Value_Final, 0.999) = False Then
                    TempMessageArray.Add("The first transient is set to repeat. The first " & VariableString & " value (" & CommonStrings.FormatStandard(DS2Value1, True) & " " & TValue_Check_ValueUnits & ") must equal the final " & VariableString & " value (" & CommonStrings.FormatStandard(DS2Value_Final, True) & " " & TValue_Check_ValueUnits & ").")

                End If
            End If
        End If

        ' The repeat check for the second series applies only in dual-event modes, where series 1
        ' is in use.
        If Abs_Time = True AndAlso RepeatTransient(1) = True Then
            'check to make sure that the values at time zero and final time are the same
            If CommonNumbers.NearRealNumbers(Series2DS1Value1, Series2DS1Value_Final, 0.999) = False Then
                TempMessageArray.Add("The second transient is set to repeat. The first " & PIText & " value (" & CommonStrings.FormatStandard(Series2DS1Value1, True) & " " & TValueUnits & ") must equal the final " & PIText & " value (" & CommonStrings.FormatStandard(Series2DS1Value_Final, True) & " " & TValueUnits & ").")

            End If
            If XTSMultiEnabled Then
                If CommonNumbers.NearRealNumbers(Series2DS2Value1, Series2DS2Value_Final, 0.999) = False Then
                    TempMessageArray.Add("The second transient is set to repeat. The first " & VariableString & " value (" & CommonStrings.FormatStandard(Series2DS2Value1, True) & " " & TValue_Check_ValueUnits & ") must equal the final " & VariableString & " value (" & CommonStrings.FormatStandard(Series2DS2Value_Final, True) & " " & TValue_Check_ValueUnits & ").")

                End If
            End If
        End If
        ' No issues means True, and ErrorMessage stays the empty string set above.
        If TempMessageArray.Count = 0 Then Return True

        ' ReturnIssuesOnly drops the heading and the closing question, leaving only the bullet
        ' lines.
        If ReturnIssuesOnly = False Then
            ErrorMessage = "Transient input has one or more inconsistencies:" & vbNewLine
        End If

        ErrorMessage &= vbNewLine
        For Each EachString In TempMessageArray
            ' Chr(149) is the bullet character in the Windows ANSI code page. Each issue is
            ' followed by a blank line.
            ErrorMessage &= Chr(149) & " " & EachString & vbNewLine & vbNewLine
        Next
        If ReturnIssuesOnly = False Then
            ErrorMessage &= vbNewLine & "The transient cannot run until these problems are addressed." & vbNewLine & "Would you like to return to the property window?"
        End If
        Return False


    End Function
    ''' <summary>
    ''' Builds a text report of the transient series, with tab-indented lines separated by vbCrLf.
    ''' It returns an empty string when neither series has varying values in column 1.
    ''' </summary>
    Public Function GetTransientTextData() As String
        Dim TextData As New System.Text.StringBuilder
        Dim j As Integer, i As Integer
        Dim StartValue As Integer, EndValue As Integer

        ' Or evaluates both sides, so both series must exist here. Only column 1 decides whether
        ' anything is written.
        If Me.mvarTransientData(0).YDataVaries(1) = True Or Me.mvarTransientData(1).YDataVaries(1) Then

            TextData.Append(GlobalDeclarations.JctObj(Me.ParentJctIndex).NumberAndName(True, 1, False)).Append(" Transient Data:")
            If Me.TransientSpecialCondition = 1 Then
                TextData.Append(vbCrLf).Append(Chr(9)).Append("Transient Special Condition set - transient data will be ignored")

            End If
            If Me.PctDependentValues = 1 Then TextData.Append(vbCrLf).Append(Chr(9)).Append("Dependent values are a percent of steady-state values")
            StartValue = 0
            EndValue = 0
            ' Each AbsoluteTime value writes its own heading; modes 2 and 3 raise EndValue to 1 so
            ' that series 1 is listed as well.
            Select Case CInt(Me.AbsoluteTime) 'this is a data file, so no differentiation as to the attribute is necessary
                Case 0
                    TextData.Append(vbCrLf).Append(Chr(9)).Append("Time Data")
                Case 1
                    TextData.Append(vbCrLf).Append(Chr(9)).Append("Single Event Transient Data")
                Case 2
                    TextData.Append(vbCrLf).Append(Chr(9)).Append("First Event of Cyclic Dual Event Transient Data")
                    EndValue = 1
                Case 3
                    TextData.Append(vbCrLf).Append(Chr(9)).Append("First Event of Sequential Dual Event Transient Data")
                    EndValue = 1

            End Select
            For j = StartValue To EndValue
                ' A series whose column 1 does not vary is skipped entirely, including its event
                ' heading.
                If Me.mvarTransientData(j).YDataVaries(1) Then
                    If j = 1 Then
                        TextData.Append(vbCrLf)
                        Select Case CInt(Me.AbsoluteTime) 'this is a data file, so no differentiation as to the attribute is necessary
                            Case 2
                                TextData.Append(vbCrLf).Append(Chr(9)).Append("Second Event of Cyclic Dual Event Transient Data")
                            Case 3
                                TextData.Append(vbCrLf).Append(Chr(9)).Append("Second Event of Sequential Dual Event Transient Data")

                        End Select
                    End If
                    ' Event details are written only in event modes (AbsoluteTime 1 to 3); plain
                    ' time mode has no trigger.
                    If Me.AbsoluteTime >= 1 Then
                        TextData.Append(vbCrLf).Append(Chr(9)).Append("Event Parameter: ").Append(Junction_Mod.GetEventText(Me.mvarEventParameter(j), False))
                        ' The EventParameterType result picks the layout: -1 is one pipe end, -2
                        ' is two pipe ends, and 1 to 3 is a junction. A location of 1 prints as
                        ' inlet, and any other value as outlet.
                        Select Case Pipe_Mod.EventParameterType(Me.mvarEventParameter(j))
                            Case -1
                                TextData.Append(vbCrLf).Append(Chr(9)).Append("Event Location: Pipe ").Append(CommonStrings.ToSTR(Me.mvarEventFirstObject(j)))
                                If Me.mvarEventFirstLocation(j) = 1 Then
                                    TextData.Append(" inlet")
                                Else
                                    TextData.Append(" outlet")
                                End If
                            Case -2
                                TextData.Append(vbCrLf).Append(Chr(9)).Append("Event First Location: Pipe ").Append(CommonStrings.ToSTR(Me.mvarEventFirstObject(j)))
                                If Me.mvarEventFirstLocation(j) = 1 Then
                                    TextData.Append(" inlet")
                                Else
                                    TextData.Append(" outlet")
                                End If
                                TextData.Append(vbCrLf).Append(Chr(9)).Append("Event Second Location: Pipe ").Append(CommonStrings.ToSTR(Me.mvarEventSecondObject(j)))
                                If Me.mvarEventSecondLocation(j) = 1 Then
                                    TextData.Append(" inlet")
                                Else
                                    TextData.Append(" outlet")
                                End If
                            Case 1 To 3
                                TextData.Append(vbCrLf).Append(Chr(9)).Append("Event Location: Junction ").Append(CommonStrings.ToSTR(Me.mvarEventFirstObject(j)))

                        End Select
                        ' Parameter 31 marks a multi-condition event. Its operator is then an ID
                        ' formatted as M plus three digits, so operator 7 looks up key M007 in
                        ' TransientEventMultiConditionList.
                        If Me.mvarEventParameter(j) <> 31 Then
                            TextData.Append(vbCrLf & vbTab & "Event Criteria: ")
                            Select Case Me.mvarEventParameter(j)
                                ' For single-condition events, the operator is either a comparison
                                ' followed by value and units, or a valve or pump state shown
                                ' through GetValveStateText.
                                Case 0 To 7, 11 To 32
                                    TextData.Append(Junction_Mod.GetOperatorText(Me.mvarEventOperator(j)) & " " & CommonStrings.ToSTR(Me.mvarEventValue(j)) & " " & Me.mvarEventValueUnits(j))
                                Case TRIGGERCRITERIA.CHECK_VALVE_STATUS, TRIGGERCRITERIA.REG_VALVE_STATUS
                                    TextData.Append(Junction_Mod.GetValveStateText(Me.mvarEventOperator(j), False))
                                Case TRIGGERCRITERIA.PUMP_APPLIED_ONOFF
                                    TextData.Append(Junction_Mod.GetValveStateText(Me.mvarEventOperator(j), True))

                            End Select


                        Else 'if multi-condition event, then display all of the criteria
                            TextData.Append(TransientEventMod.GetMultiConditionEventInfo(TransientEventMod.TransientEventMultiConditionList("M" & Format(Me.mvarEventOperator(j), "000")), 5, TransientEventMod.TransientEventSimpleList, TransientEventMod.TransientEventMultiConditionList))
                        End If
                    End If

                    ' For LIQT_FE and HYDROGRADE the header names two dependent columns: pressure
                    ' and temperature for TankType 0, heat and volume for other types. Other
                    ' applications name one column by TransientModel.
                    If Common_Mod.GetAppNumber() = APPID.LIQT_FE Or Common_Mod.GetAppNumber() = APPID.HYDROGRADE Then
                        TextData.Append(vbCrLf).Append(Chr(9)).Append("Time").Append(Chr(9))
                        If Me.TankType = 0 Then
                            TextData.Append("Tank Pressure").Append(Chr(9))
                            If Me.PctDependentValues = 0 Then
                                TextData.Append(CommonStrings.AddParen(Me.SurfacePressureUnits, False))

                            Else
                                TextData.Append(CommonStrings.AddParen("Percent of Steady Value", False))
                            End If
                            TextData.Append(Chr(9)).Append("Tank Temperature").Append(Chr(9))
                            If Me.PctDependentValues = 0 Then
                                TextData.Append(CommonStrings.AddParen(Me.TemperatureUnits, False))

                            Else
                                TextData.Append(CommonStrings.AddParen("Percent of Steady Value", False))
                            End If
                        Else
                            TextData.Append("External Heat Added").Append(Chr(9))
                            If Me.PctDependentValues = 0 Then
                                TextData.Append(CommonStrings.AddParen(Me.FiniteTankHeat_Units, False))

                            Else
                                TextData.Append(CommonStrings.AddParen("Percent of Steady Value", False))
                            End If
                            TextData.Append(Chr(9)).Append("Volume").Append(Chr(9))
                            If Me.PctDependentValues = 0 Then
                                TextData.Append(CommonStrings.AddParen(Me.InitialTankVolume_Units, False))

                            Else
                                TextData.Append(CommonStrings.AddParen("Percent of Steady Value", False))
                            End If
                        End If
                    Else

                        Select Case Me.TransientModel
                            Case 0
                                TextData.Append(vbCrLf).Append(Chr(9)).Append("Time").Append(Chr(9)).Append("None ")
                            Case 1
                                TextData.Append(vbCrLf).Append(Chr(9)).Append("Time").Append(Chr(9)).Append("Surface Elev. ")
                            Case 2
                                TextData.Append(vbCrLf).Append(Chr(9)).Append("Time").Append(Chr(9)).Append("Surface Pressure ")
                            Case 3
                                TextData.Append(vbCrLf).Append(Chr(9)).Append("Time").Append(Chr(9)).Append("Relief Pressure ")

                        End Select
                        If Me.PctDependentValues = 0 Then

                            Select Case Me.TransientModel
                                Case 0
                                    TextData.Append("(None)")
                                Case 1
                                    TextData.Append(CommonStrings.AddParen(GlobalDeclarations.JctObj(Me.ParentJctIndex).ElevationUnits, False))
                                Case 2
                                    TextData.Append(CommonStrings.AddParen(Me.SurfacePressureUnits, False))
                                Case 3
                                    TextData.Append(CommonStrings.AddParen(Me.PressureMaxUnits, False))

                            End Select
                        Else
                            TextData.Append(CommonStrings.AddParen("Percent of Steady Value", False))
                        End If
                    End If
                    ' Each row holds the time and the column 1 value of that point.
                    For i = 1 To Me.mvarTransientData(j).NumDataPoints
                        TextData.Append(vbCrLf).Append(Chr(9)).Append(CommonStrings.ToSTR(Me.mvarTransientData(j).XValue(i))).Append(Chr(9)).Append(CommonStrings.ToSTR(Me.mvarTransientData(j).YValue(i, 1)))

                    Next
                    ' The repeat flag is stored as an integer, where -1 is the Visual Basic value
                    ' of True.
                    If Me.mvarRepeatTransient(j) = -1 Then
                        TextData.Append(vbCrLf).Append(Chr(9)).Append("Repeat data at end")

                    End If
                End If
            Next

        End If
        Return TextData.ToString

    End Function

    ''' <summary>
    ''' Acts only for the All or GSC value types. GSCParameter 1 sets SurfacePressureSolver and 2
    ''' sets TemperatureSolver; any other value, including the default 0 from Nothing, changes
    ''' nothing.
    ''' </summary>
    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, Optional ByRef GSCParameter As Integer = Nothing, Optional ByRef ValueToSet As Single = Nothing)
        'this code is designed to transfer GSC parameters to the tank and junction objects to be
        'called from the XTS library FmSetElementTransientDate subroutine

        If solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeAll Or solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC Then
            Select Case GSCParameter
                Case Is = 1
                    Me.SurfacePressureSolver = ValueToSet
                Case Is = 2
                    Me.TemperatureSolver = ValueToSet
            End Select
        End If

    End Sub
#End Region


#Region "Properties"
	''' <summary>
	''' Default indexed property, so Tank(0) reads the same series as TransientData(0). This file
	''' uses indexes 0 and 1, and no range check is made here.
	''' </summary>
	Default Public Property TransientData(ByVal Index As Integer) As RawDataSet
		Get
			TransientData = mvarTransientData(Index)

		End Get
		Set(ByVal Value As RawDataSet)
			mvarTransientData(Index) = Value

		End Set
	End Property
	Public Property TransientSpecialCondition As Integer
		Get
			TransientSpecialCondition = mvarTransientSpecialCondition

		End Get
		Set(ByVal Value As Integer)
			mvarTransientSpecialCondition = Value
			'If the mvarTransientSpecialCondition is <0 then this property was called by the object, not the user.
			'Prevents the object from being called recursively in a loop (which caused a stack overflow error)
			If mvarTransientSpecialCondition < 0 Then mvarTransientSpecialCondition = 0
			' Mirrors the normalized value to the parent junction so both objects hold the same
			' setting. A tank with no parent junction (index 0 or less) keeps it locally only.
			If ParentJctIndex > 0 Then
				JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition

			End If

		End Set
	End Property
	''' <summary>
	''' Compares every connection's depth with connection 1's and stops at the first difference.
	''' With zero or one connection the loop does not run and the result is True.
	''' </summary>
	Public ReadOnly Property AllPipesSameDepth As Boolean
		Get
			Dim i As Integer
			AllPipesSameDepth = True
			For i = 2 To Me.NumJctTypePipes
				If Me.mvarPipeDepthElev(i) <> Me.mvarPipeDepthElev(1) Then
					AllPipesSameDepth = False
					Exit Property 'found a difference, so return false
				End If

			Next
		End Get

	End Property
	Public ReadOnly Property NumMDParams As Integer
		Get
			NumMDParams = mvarNumMDParameters

		End Get
	End Property
	''' <summary>
	''' An index outside 1 to mvarNumMDParameters leaves the result at its default of 0.
	''' </summary>
	Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
		Get 'when the optimizer function (from LIQT) calls for this parameter and the index (1 to 3), the Math/Medc parameter in meaning_attribute(1 to 3 index) is returned
			If GlobalDeclarations.EXE_Mode Then
				On Error Resume Next 'some pipe references to this parameter were occurring when not requested
			End If
			If (Index > 0 And Index <= Me.mvarNumMDParameters) Then
				MDParam = Me.mvarMDParameters(Index)

			End If

		End Get

	End Property
	''' <summary>
	''' Out-of-range connections return 0, and a negative stored hydrostatic pressure is reported as
	''' 0, so callers never see a negative value.
	''' </summary>
	Public ReadOnly Property HydroPressAtPipe(ByVal ConnectionIndex As Integer) As Single
		Get
			If GlobalDeclarations.EXE_Mode Then
				On Error Resume Next 'some pipe references to this parameter were occurring when not requested
			End If
			If (ConnectionIndex >= 1 And ConnectionIndex <= NumJctTypePipes) Then
				HydroPressAtPipe = Me.mvarPipeHydroPressurePsid(ConnectionIndex)

			End If
			If HydroPressAtPipe < 0 Then HydroPressAtPipe = 0

		End Get

	End Property
	''' <summary>
	''' Per-connection value indexed from 1 to NumJctTypePipes. An out-of-range get returns 0 and an
	''' out-of-range set is ignored. LossType, R_D, PipeDepthElev and K_Out below follow the same
	''' pattern.
	''' </summary>
	Public Property K_In(ByVal Index As Integer) As Single
		Get
			If GlobalDeclarations.EXE_Mode Then
				On Error Resume Next 'some pipe references to this parameter were occurring when not requested
			End If
			If (Index >= 1 And Index <= Me.NumJctTypePipes) Then
				K_In = Me.mvarK_In(Index)

			End If

		End Get
		Set(ByVal Value As Single)
			If GlobalDeclarations.EXE_Mode Then
				On Error Resume Next 'some pipe references to this parameter were occurring when not requested
			End If
			If (Index >= 1 And Index <= Me.NumJctTypePipes) Then
				mvarK_In(Index) = Value

			End If

		End Set
	End Property
	Public Property LossType(ByVal Index As Integer) As Integer
		Get
			If GlobalDeclarations.EXE_Mode Then
				On Error Resume Next 'some pipe references to this parameter were occurring when not requested
			End If
			If (Index >= 1 And Index <= Me.NumJctTypePipes) Then
				LossType = Me.mvarLossType(Index)

			End If

		End Get
		Set(ByVal Value As Integer)
			If GlobalDeclarations.EXE_Mode Then
				On Error Resume Next 'some pipe references to this parameter were occurring when not requested
			End If
			If (Index >= 1 And Index <= Me.NumJctTypePipes) Then
				mvarLossType(Index) = Value

			End If

		End Set
	End Property
	Public Property R_D(ByVal Index As Integer) As Single
		Get
			If GlobalDeclarations.EXE_Mode Then
				On Error Resume Next 'some pipe references to this parameter were occurring when not requested
			End If
			If (Index >= 1 And Index <= Me.NumJctTypePipes) Then
				R_D = Me.mvarR_D(Index)

			End If

		End Get
		Set(ByVal Value As Single)
			If GlobalDeclarations.EXE_Mode Then
				On Error Resume Next 'some pipe references to this parameter were occurring when not requested
			End If
			If (Index >= 1 And Index <= Me.NumJctTypePipes) Then
				mvarR_D(Index) = Value

			End If

		End Set
	End Property
	Public Property PipeDepthElev(ByVal Index As Integer) As Single
		Get 'its elevation referenced to junction elevation; used to initialize bottom elevations of collapsing tank
			If GlobalDeclarations.EXE_Mode Then
				On Error Resume Next 'some pipe references to this parameter were occurring when not requested
			End If
			If (Index >= 1 And Index <= Me.NumJctTypePipes) Then
				PipeDepthElev = Me.mvarPipeDepthElev(Index)

			End If

		End Get
		Set(ByVal Value As Single) 'its elevation referenced to junction elevation; used to initialize bottom elevations of collapsing tank
			If GlobalDeclarations.EXE_Mode Then
				On Error Resume Next 'some pipe references to this parameter were occurring when not requested
			End If
			If (Index >= 1 And Index <= Me.NumJctTypePipes) Then
				mvarPipeDepthElev(Index) = Value

			End If

		End Set
	End Property
	Public Property K_Out(ByVal Index As Integer) As Single
		Get
			If GlobalDeclarations.EXE_Mode Then
				On Error Resume Next 'some pipe references to this parameter were occurring when not requested
			End If
			If (Index >= 1 And Index <= Me.NumJctTypePipes) Then
				K_Out = Me.mvarK_Out(Index)

			End If

		End Get
		Set(ByVal Value As Single)
			If GlobalDeclarations.EXE_Mode Then
				On Error Resume Next 'some pipe references to this parameter were occurring when not requested
			End If
			If (Index >= 1 And Index <= Me.NumJctTypePipes) Then
				mvarK_Out(Index) = Value

			End If

		End Set
	End Property
	''' <summary>
	''' Converts the stored depth to feet with the DepthUnits factor. When pipe elevation is used
	''' and the tank belongs to a junction, depth is the liquid elevation minus that value: a liquid
	''' elevation of 100 ft and a stored 20 ft give 80. Missing units or an out-of-range index give
	''' 0.
	''' </summary>
	Public ReadOnly Property PipeDepth(ByVal Index As Integer) As Single
		Get
			If GlobalDeclarations.EXE_Mode Then
				On Error Resume Next 'some pipe references to this parameter were occurring when not requested
			End If
			If (Index >= 1 And Index <= Me.NumJctTypePipes) And CommonStrings.UnitsExist(Me.DepthUnits) Then
				Dim dblElev As Double
				dblElev = Units_Mod.Convert_To_Feet(Me.DepthUnits) * Me.mvarPipeDepthElev(Index)
				If Me.UsePipeElevation = CInt(BooleanDirection.BooleanUp) Then ' if use pipe elevation
					If Me.ParentJctIndex > 0 Then
						PipeDepth = CSng(Me.mvarLiquidElevationFt - dblElev)
					Else ' if not a junction
						PipeDepth = CSng(dblElev)

					End If
				Else 'if user input elevation
					PipeDepth = CSng(dblElev)

				End If
			Else
				PipeDepth = 0

			End If

		End Get

	End Property
	''' <summary>
	''' With UpdateElevations, elevation data is recomputed first and the junction's PipeIndex list
	''' is rebuilt from pipe numbers, so the search below sees current mappings. PipeIndex 0 or less
	''' looks up by connection index. Otherwise the position of the matching PipeIndex in the
	''' junction's list selects the elevation, and no match gives 0.
	''' </summary>
	Public ReadOnly Property PipeElevFt(ByVal ConnectionIndex As Integer, Optional ByVal PipeIndex As Integer = -1, Optional ByVal UpdateElevations As Boolean = False) As Single
		Get
			Dim i As Integer
			If GlobalDeclarations.EXE_Mode Then
				On Error Resume Next 'some pipe references to this parameter were occurring when not requested
			End If
			If UpdateElevations Then
				SetInitialElevationData()

			End If
			If UpdateElevations Then
				With JctObj(Me.ParentJctIndex)
					For i = 1 To .NumberOfPipes
						.PipeIndex(i) = PipeIndexFromTag(.PipeNumber(i))

					Next

				End With
			End If

			If PipeIndex <= 0 Then
				If (ConnectionIndex >= 1 And ConnectionIndex <= Me.NumJctTypePipes) Then
					PipeElevFt = Me.mvarPipeElevFt(ConnectionIndex)

				End If
			Else 'this feature seems to be used when searching for the elevation based on the connectionindex. Note that this item may be -1 if the calling routine was only searching for the pipeindex
				If Me.ParentJctIndex > 0 Then
					With JctObj(Me.ParentJctIndex)
						For i = 1 To .NumberOfPipes
							If .PipeIndex(i) = PipeIndex Then
								PipeElevFt = Me.mvarPipeElevFt(i)
								Exit Property
							End If

						Next

					End With
				End If
			End If

		End Get

	End Property
	''' <summary>
	''' Plain integer flag; only the setter switches on error suppression in EXE_Mode.
	''' </summary>
	Public Property OptimizeFlag As Integer
		Get
			OptimizeFlag = mvarOptimizeFlag

		End Get
		Set(ByVal Value As Integer)
			If GlobalDeclarations.EXE_Mode Then
				On Error Resume Next 'the error trace indicated a failure in the optimizer function, but it is possibly the result of an error within the component
			End If
			mvarOptimizeFlag = Value

		End Set
	End Property
#End Region
End Class
