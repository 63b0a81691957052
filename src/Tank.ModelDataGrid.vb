' Formats a tank junction's model-data parameters for display, keyed by numeric parameter IDs, in
' two forms. One form appends tab-separated cells to a shared clipboard StringBuilder. The other
' returns a single value, which is a string, a multi-line string or a Tuple holding transient
' table data. The selected parameter IDs live in a 1-based list, mvarMDParameters, whose count is
' mvarNumMDParameters: MDParamIndex searches it, SetJctTypeMDParam adds to or removes from it, and
' the checked-list-box routine mirrors it. A dictionary routine supplies captions for the IDs, and
' ShiftPipeValues keeps the per-pipe arrays aligned when pipe slots are reordered, copied or
' cleared.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class Tank
	
	
	
	''' <summary>
	''' Appends the cells for one parameter ID to ClipSB, each prefixed with a tab. Parameters that
	''' carry units emit a value cell and a unit cell. When the unit is not recognised they emit two
	''' empty cells, so the column count stays the same. IDs with no matching Case append nothing.
	''' Cases whose application or transient-feature gate is false also append nothing.
	''' </summary>
	Public Sub FillJctTypeMDGrid(ByRef ParentObj As JunctionCommon, ByRef ParamNum As Integer, ByRef ClipSB As System.Text.StringBuilder)
		
		' Errors are swallowed only in EXE_Mode, where a failing statement is skipped and later
		' appends still run. Outside that mode, errors reach the caller.
		If EXE_Mode Then On Error Resume Next
		
		Dim ParamStr As String
		Dim i As Integer
		Dim sUnits As String
		
        Select Case ParamNum
            Case 115
                ' Produces the value and then its display unit. For example, an elevation of 10
                ' with a unit shown as "ft" appends a tab, "10", a tab and "ft".
                If UnitsExist(LiquidElevationUnits) Then
                    ClipSB.Append(vbTab & ToSTR(LiquidElevation))
                    sUnits = GetCustomDisplayUnit(dimDepthLengthUnits, LiquidElevationUnits).Trim
                    ClipSB.Append(vbTab & sUnits)
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If

            Case 103
                If UnitsExist(SurfacePressureUnits) Then
                    ClipSB.Append(vbTab & ToSTR(SurfacePressure))
                    sUnits = GetCustomDisplayUnit(dimPressureUnits, SurfacePressureUnits).Trim
                    ClipSB.Append(vbTab & sUnits)
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If

            Case 105
                If UnitsExist(TemperatureUnits) Then
                    ClipSB.Append(vbTab & ToSTR(Temperature))
                    sUnits = GetCustomDisplayUnit(dimTemperatureUnits, TemperatureUnits).Trim
                    ClipSB.Append(vbTab & sUnits)
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If

            ' Applies only under TPS, or under XTS when XTSEnabled is set. Under any other
            ' application nothing is appended for this ID.
            Case 132
                If GetAppNumber("") = APPLICATIONS.TPS OrElse _
                  (GetAppNumber("") = APPLICATIONS.XTS AndAlso XTSEnabled) Then 'APP ID = TPS or XTS
                    If UnitsExist(InitialTankVolume_Units) Then
                        ClipSB.Append(vbTab & ToSTR(InitialTankVolume))
                        sUnits = GetCustomDisplayUnit(dimVolumeUnits, InitialTankVolume_Units).Trim
                        ClipSB.Append(vbTab & sUnits)
                    Else
                        ClipSB.Append(vbTab & vbTab)
                    End If
                End If

            Case 135
                If GetAppNumber("") = APPLICATIONS.TPS OrElse _
                  (GetAppNumber("") = APPLICATIONS.XTS AndAlso XTSEnabled) Then 'APP ID = TPS or XTS
                    If UnitsExist(FiniteTankHeat_Units) Then
                        sUnits = GetCustomDisplayUnit(dimHeatExchangeRateUnits, FiniteTankHeat_Units).Trim
                        ' Only the unit is written for this parameter. The leading double tab
                        ' leaves the value cell empty and puts the unit in the second cell.
                        ClipSB.Append(vbTab & vbTab & sUnits)
                    Else
                        ClipSB.Append(vbTab & vbTab)
                    End If
                End If

            Case 136
                If GetAppNumber("") = APPLICATIONS.TPS OrElse _
                  (GetAppNumber("") = APPLICATIONS.XTS AndAlso XTSEnabled) Then 'APP ID = TPS or XTS
                    ' The KnownInitialConditions flag is shown as "Known" when true and as
                    ' "Calculated" when false.
                    ClipSB.Append(vbTab & If(KnownInitialConditions, "Known", "Calculated"))
                End If

            Case 106
                If BalanceEnergy = BalanceEnums.BalancePressureAndEnergy Then
                    ClipSB.Append(vbTab & "Yes")
                Else
                    ClipSB.Append(vbTab & "No")
                End If

            Case 107
                If BalanceConcentration = BalanceEnums.BalancePressureAndConcentration Then
                    ClipSB.Append(vbTab & "Yes")
                Else
                    ClipSB.Append(vbTab & "No")
                End If
            Case 108 'jct pipe K factors
                ' Loops to mvarMaxNumPipes rather than to the connected pipe count, so each row
                ' gets the same number of pipe cells. Slots past NumberOfPipes get an empty cell.
                ' For example, with a maximum of 3 and pipes 5 and -7 connected, the cells are
                ' "(P5) kin, kout", "(P7) kin, kout" and an empty cell. Math.Abs drops the sign of
                ' the pipe number.
                For i = 1 To mvarMaxNumPipes
                    If i <= ParentObj.NumberOfPipes Then
                        ParamStr = "(P" & ToSTR(Math.Abs(ParentObj.PipeNumber(i))) & ")"
                        ParamStr = ParamStr & " " & ToSTR(mvarK_In(i))
                        ParamStr = ParamStr & ", " & ToSTR(mvarK_Out(i))
                        ClipSB.Append(vbTab & ParamStr)
                    Else
                        ClipSB.Append(vbTab)
                    End If
                Next

            Case 111
                If UsePipeElevation = True Then
                    ClipSB.Append(vbTab & "Yes")
                Else
                    ClipSB.Append(vbTab & "No")
                End If

            Case 109 'jct pipe elevations
                ' Uses the same fixed-width pipe layout as the K factors. After the pipe cells
                ' comes one extra cell holding the depth unit, or an empty cell when the unit is
                ' unknown.
                For i = 1 To mvarMaxNumPipes
                    If i <= ParentObj.NumberOfPipes Then
                        ParamStr = "(P" & ToSTR(Math.Abs(ParentObj.PipeNumber(i))) & ")"
                        ParamStr = ParamStr & " " & ToSTR(PipeDepthElev(i))
                        ClipSB.Append(vbTab & ParamStr)
                    Else
                        ClipSB.Append(vbTab)
                    End If
                Next

                If UnitsExist(DepthUnits) Then
                    sUnits = GetCustomDisplayUnit(dimDepthLengthUnits, DepthUnits).Trim
                    ClipSB.Append(vbTab & sUnits)
                Else
                    ClipSB.Append(vbTab)
                End If

            Case 121
                If XTSEnabled Then
                    ' A TransientModel value outside the four listed constants appends nothing.
                    Select Case TransientModel
                        Case tmNone
                            ClipSB.Append(vbTab & "None")
                        Case tmLiqElev
                            ClipSB.Append(vbTab & "Liq. Elev.")
                        Case tmSurfPress
                            ClipSB.Append(vbTab & "Surf. Pressure")
                        Case tmReliefPress
                            ClipSB.Append(vbTab & "Relief Pressure")
                    End Select
                End If

            Case 122
                If ShowTransientFeatures() Then
                    ' Entry 0 of mvarTransientData backs ID 122 and entry 1 backs ID 123. The
                    ' Yes/No shows whether YDataVaries(1) reports varying data for that entry.
                    If mvarTransientData(0).YDataVaries(1) Then
                        ClipSB.Append(vbTab & "Yes")
                    Else
                        ClipSB.Append(vbTab & "No")
                    End If
                End If

            Case 123
                If ShowTransientFeatures() Then
                    If mvarTransientData(1).YDataVaries(1) Then
                        ClipSB.Append(vbTab & "Yes")
                    Else
                        ClipSB.Append(vbTab & "No")
                    End If
                End If

            Case 124
                If ShowTransientFeatures() Then
                    ' "Yes" means the transient table is not percent-dependent, that is, it holds
                    ' absolute values.
                    If PctDependentValues = TableInterpolationEnum.TableNotDependent Then
                        ClipSB.Append(vbTab & "Yes")
                    Else
                        ClipSB.Append(vbTab & "No")
                    End If
                End If

            Case 125
                If ShowTransientFeatures() Then
                    Select Case TransientSpecialCondition
                        Case tscNone
                            ClipSB.Append(vbTab & "None")
                        Case tscIgnoreTransient
                            ClipSB.Append(vbTab & "Ignore Transient")
                        Case tscInfinitePipe
                            ClipSB.Append(vbTab & "Infinite Pipe")
                        Case tscNA
                            ClipSB.Append(vbTab & "N/A")
                    End Select
                End If

            Case 126
                If ShowTransientFeatures() Then
                    If mvarRepeatTransient(0) Then
                        ClipSB.Append(vbTab & "Yes")
                    Else
                        ClipSB.Append(vbTab & "No")
                    End If
                End If

            Case 127
                If ShowTransientFeatures() Then
                    ' Only the Unchecked state shows "Start Time". Both Checked and Indeterminate
                    ' show "Event".
                    If AbsoluteTime = CheckState.Unchecked Then
                        ClipSB.Append(vbTab & "Start Time")
                    Else
                        ClipSB.Append(vbTab & "Event")
                    End If
                End If

            Case 128
                If ShowTransientFeatures() Then
                    ' An event parameter of zero or more counts as an existing event, and a
                    ' negative value counts as none.
                    If mvarEventParameter(beFirstEvent) >= 0 Then
                        ClipSB.Append(vbTab & "Exists")
                    Else
                        ClipSB.Append(vbTab & "Does Not Exist")
                    End If
                End If

            Case 129
                If ShowTransientFeatures() Then
                    If mvarEventParameter(beSecondEvent) >= 0 Then
                        ClipSB.Append(vbTab & "Exists")
                    Else
                        ClipSB.Append(vbTab & "Does Not Exist")
                    End If
                End If

            Case 112
                ' Only flag values 5, 3 and 2 have their own labels. Any other value, such as 0 or
                ' 4, is shown as "None".
                If mvarOptimizeFlag = 5 Then
                    ClipSB.Append(vbTab & "Sized")
                ElseIf mvarOptimizeFlag = 3 Then
                    ClipSB.Append(vbTab & "Cost in Sizing")
                ElseIf mvarOptimizeFlag = 2 Then
                    ClipSB.Append(vbTab & "Cost Report Only")
                Else
                    ClipSB.Append(vbTab & "None")
                End If

            Case 134
                If UpdateDensityWithTemperature = True Then
                    ClipSB.Append(vbTab & "Yes")
                Else
                    ClipSB.Append(vbTab & "No")
                End If

            Case Else

        End Select
	End Sub
	
    ''' <summary>
    ''' Returns one display value for a parameter ID. Multi-pipe data is joined with line breaks
    ''' instead of tabs, and missing units give "Undefined" instead of empty cells. An ID with no
    ''' Case, or a Case whose gate is false, leaves the Select without a Return. The function then
    ''' returns Nothing, the default for Object. IDs 122 and 123 can return a Tuple, so callers must
    ''' handle a Tuple as well as a string.
    ''' </summary>
    Public Function GetMDParameterValue(ParentJct As JunctionCommon, ByVal ModelDataID As Integer) As Object

        Dim i As Integer
        Dim ReturnValue As String

        Select Case ModelDataID
            Case 115  'JCTPARAM_LIQELEV)
                If UnitsExist(LiquidElevationUnits) Then

                    Return ToSTR(LiquidElevation) & " " & GetCustomDisplayUnit(dimDepthLengthUnits, LiquidElevationUnits).Trim
                Else
                    Return "Undefined"
                End If

            Case 103 '"JCTPARAM_SURFPRESS")
                If UnitsExist(SurfacePressureUnits) Then
                    Return ToSTR(SurfacePressure) & " " & GetCustomDisplayUnit(dimPressureUnits, SurfacePressureUnits).Trim
                Else
                    Return "Undefined"
                End If

            Case 105 '"JCTPARAM_TEMP")
                If UnitsExist(TemperatureUnits) Then
                    Return ToSTR(Temperature) & " " & GetCustomDisplayUnit(dimTemperatureUnits, TemperatureUnits).Trim
                Else
                    ' When the temperature unit is missing, the result depends on whether heat
                    ' transfer is available. It is "Undefined" when heat transfer is available and
                    ' "N/A" when it is not.
                    If SystemData.HeatXferAvailable Then
                        Return "Undefined"
                    Else
                        Return "N/A"
                    End If
                End If

            Case 132
                If GetAppNumber("") = APPLICATIONS.TPS OrElse _
                  (GetAppNumber("") = APPLICATIONS.XTS AndAlso XTSEnabled) Then 'APP ID = TPS or XTS
                    If UnitsExist(InitialTankVolume_Units) Then
                        Return ToSTR(InitialTankVolume) & " " & GetCustomDisplayUnit(dimVolumeUnits, InitialTankVolume_Units).Trim
                    Else
                        Return "Undefined"
                    End If
                Else
                    'Nothing
                End If

            Case 135
                If GetAppNumber("") = APPLICATIONS.TPS OrElse _
                  (GetAppNumber("") = APPLICATIONS.XTS AndAlso XTSEnabled) Then 'APP ID = TPS or XTS
                    If UnitsExist(FiniteTankHeat_Units) Then
                        ' Mirrors the grid output by returning only the display unit for this
                        ' parameter, not a value.
                        Return GetCustomDisplayUnit(dimHeatExchangeRateUnits, FiniteTankHeat_Units).Trim
                    Else
                        Return "Undefined"
                    End If
                Else
                    'Nothing
                End If

            Case 136
                If GetAppNumber("") = APPLICATIONS.TPS OrElse _
                  (GetAppNumber("") = APPLICATIONS.XTS AndAlso XTSEnabled) Then 'APP ID = TPS or XTS
                    Return If(KnownInitialConditions, "Known", "Calculated")
                Else
                    'Nothing
                End If

            Case 106 '"JCTPARAM_ENERGY_BAL")
                If BalanceEnergy = BalanceEnums.BalancePressureAndEnergy Then
                    Return "Yes"
                Else
                    Return "No"
                End If

            Case 107 '" "JCTPARAM_CONC_BAL")
                If BalanceConcentration = BalanceEnums.BalancePressureAndConcentration Then
                    Return "Yes"
                Else
                    Return "No"
                End If

            Case 108 'jct pipe K factors (JCTPARAM_PIPE_KFACTORS)
                ReturnValue = ""
                ' Iterates only over the connected pipes. A line break is placed before every
                ' entry except the first. With no pipes the string stays empty and "Undefined" is
                ' returned. For example, pipes 5 and 7 give "(P5) 0.5, 1" and "(P7) 0, 0" on two
                ' lines.
                For i = 1 To ParentJct.NumberOfPipes
                    If i <= ParentJct.NumberOfPipes Then
                        If i > 1 Then ReturnValue = ReturnValue & vbNewLine
                        ReturnValue = ReturnValue & "(P" & ToSTR(Math.Abs(ParentJct.PipeNumber(i))) & ")"
                        ReturnValue = ReturnValue & " " & ToSTR(mvarK_In(i))
                        ReturnValue = ReturnValue & ", " & ToSTR(mvarK_Out(i))
                    Else
                        'Nothing
                    End If
                Next
                If ReturnValue = "" Then
                    Return "Undefined"
                Else
                    Return ReturnValue
                End If

            Case 111 '"JCTPARAM_USE_AS_ELEV")
                If UsePipeElevation = True Then
                    Return "Yes"
                Else
                    Return "No"
                End If

            Case 109 'jct pipe elevations (JCTPARAM_PIPE_DEPTH_ELEV)
                ReturnValue = ""
                ' Runs to mvarMaxNumPipes, but only connected slots add text. A units line is
                ' appended only when at least one pipe was listed and the unit is recognised.
                For i = 1 To mvarMaxNumPipes
                    If i <= ParentJct.NumberOfPipes Then
                        If i > 1 Then ReturnValue = ReturnValue & vbNewLine
                        ReturnValue = ReturnValue & "(P" & ToSTR(Math.Abs(ParentJct.PipeNumber(i))) & ")"
                        ReturnValue = ReturnValue & " " & ToSTR(PipeDepthElev(i))
                    Else
                        'Nothing
                    End If
                Next
                If ReturnValue = "" Then
                    Return "Undefined"
                Else
                    If UnitsExist(DepthUnits) Then
                        ReturnValue = ReturnValue & vbNewLine & "Units = " & GetCustomDisplayUnit(dimDepthLengthUnits, DepthUnits).Trim
                    End If
                    Return ReturnValue
                End If

            Case 121 '"JCTPARAM_TRAN_MODEL")
                If XTSEnabled Then
                    Select Case TransientModel
                        Case tmNone
                            Return "None"
                        Case tmLiqElev
                            Return "Liq. Elev."
                        Case tmSurfPress
                            Return "Surf. Pressure"
                        Case tmReliefPress
                            Return "Relief Pressure"
                        Case Else
                            'Nothing
                    End Select
                End If

            Case 122, 123 '"JCTPARAM_TRAN_X", "JCTPARAM_TRAN_Y")
                If ShowTransientFeatures() Then
                    ' Maps ID 122 to transient entry 0 and any other ID reaching here, namely 123,
                    ' to entry 1.
                    Dim tpIdx As Integer = If(ModelDataID = 122, 0, 1)
                    With mvarTransientData(tpIdx)
                        If .YDataVaries(1) Then
                            With mvarTransientData(tpIdx)
                                ' Rebuilds the header names on every call, directly on the stored
                                ' transient entry. The list is cleared first so that repeated
                                ' calls do not pile up columns. Two fixed columns are always
                                ' present, and the rest depend on application, tank type and
                                ' percent dependence.
                                .HeaderColumnNames.Clear()
                                .HeaderColumnNames.Add("Data" & vbNewLine & "Point")
                                .HeaderColumnNames.Add("Time")
                                Select Case True
                                    ' Select Case True runs the first Case whose expression is
                                    ' True. The non-short-circuit Or evaluates GetAppNumber twice.
                                    Case GetAppNumber("") = APPLICATIONS.XTS Or GetAppNumber("") = APPLICATIONS.TPS 'In case TPS is reset from XTS
                                        ' TankType 0 gets the pressure and temperature headers.
                                        ' Any other TankType gets the heat and volume headers. For
                                        ' example, TankType 0 with a percent-dependent table
                                        ' yields "% Tank Pressure of Steady State" and "% Tank
                                        ' Temperature of Steady State".
                                        If TankType = 0 Then ' Tank
                                            If PctDependentValues = TableNotDependent Then
                                                .HeaderColumnNames.Add("Tank Pressure")
                                                .HeaderColumnNames.Add("Tank Temperature")
                                            Else
                                                .HeaderColumnNames.Add("% Tank Pressure" & vbNewLine & "of Steady State")
                                                .HeaderColumnNames.Add("% Tank Temperature" & vbNewLine & "of Steady State")
                                            End If
                                        Else 'Surge tank
                                            If PctDependentValues = TableNotDependent Then
                                                .HeaderColumnNames.Add("External Heat Added")
                                                .HeaderColumnNames.Add("Volume")
                                            Else
                                                .HeaderColumnNames.Add("% External Heat Added" & vbNewLine & "of Steady State")
                                                .HeaderColumnNames.Add("% Volume" & vbNewLine & "of Steady State")
                                            End If
                                        End If
                                    Case Else 'hydrology
                                        ' Outside TPS and XTS only one data column is added:
                                        ' either surface elevation or its percent-of-steady-state
                                        ' form.
                                        If PctDependentValues = TableNotDependent Then
                                            .HeaderColumnNames.Add("Surface Elev.")
                                        Else
                                            .HeaderColumnNames.Add("% Surface Elev." & vbNewLine & "of Steady State")
                                        End If
                                End Select
                            End With

                            ' The curve type is forced to XY interpolation before the entry is
                            ' handed out. The caller receives the entry paired with the label "Yes
                            ' - Table".
                            mvarTransientData(tpIdx).CurveType = curvefittypeEnums.curvefittypeXYInterpolation
                            Return Tuple.Create("Yes - Table", mvarTransientData(tpIdx))
                        Else
                            Return "No"
                        End If
                    End With
                Else
                    'Nothing
                End If

            Case 124 '"JCTPARAM_TRAN_MULT")
                If ShowTransientFeatures() Then
                    If PctDependentValues = TableNotDependent Then
                        Return "Yes"
                    Else
                        Return "No"
                    End If
                Else
                    'Nothing
                End If

            Case 125 '"JCTPARAM_TRAN_SPEC_COND")
                If ShowTransientFeatures() Then

                    Select Case TransientSpecialCondition
                        Case tscNone
                            Return "None"
                        Case tscIgnoreTransient
                            Return "Ignore Transient"
                        Case tscInfinitePipe
                            Return "Infinite Pipe"
                        Case tscNA
                            Return "N/A"
                    End Select
                Else
                    'Nothing
                End If

            Case 126 '"JCTPARAM_TRAN_REPEAT")
                If ShowTransientFeatures() Then
                    If mvarRepeatTransient(0) Then
                        Return "Yes"
                    Else
                        Return "No"
                    End If
                Else
                    'Nothing
                End If

            Case 127 '"JCTPARAM_ABS_TIME")
                If ShowTransientFeatures() Then
                    If AbsoluteTime = CheckState.Unchecked Then
                        Return "Start Time"
                    Else
                        Return "Event"
                    End If
                Else
                    'Nothing
                End If

            Case 128 '"JCTPARAM_FIRST_EVENT")
                If ShowTransientFeatures() Then
                    If mvarEventParameter(beFirstEvent) >= 0 Then
                        Return "Exists"
                    Else
                        Return "Does Not Exist"
                    End If
                Else
                    'Nothing
                End If

            Case 129 '"JCTPARAM_SECOND_EVENT")
                If ShowTransientFeatures() Then
                    If mvarEventParameter(beSecondEvent) >= 0 Then
                        Return "Exists"
                    Else
                        Return "Does Not Exist"
                    End If
                Else
                    'Nothing
                End If


            Case 112 '"JCTPARAM_SIZING_LEVEL")
                If mvarOptimizeFlag = 5 Then
                    Return "Sized"
                ElseIf mvarOptimizeFlag = 3 Then
                    Return "Cost in Sizing"
                ElseIf mvarOptimizeFlag = 2 Then
                    Return "Cost Report Only"
                Else
                    Return "None"
                End If

        End Select

    End Function
	
	
	''' <summary>
	''' Performs a linear search of the 1-based selection list and returns the first position
	''' holding Param. Slot 0 is never used, so a result of 0 reliably means the ID is not selected.
	''' With an empty list the loop does not run and 0 is returned.
	''' </summary>
	Public Function MDParamIndex(ByRef Param As Integer) As Integer
		
		If EXE_Mode Then On Error Resume Next
		
		Dim ParamID As Integer
		
		MDParamIndex = 0
		For ParamID = 1 To mvarNumMDParameters
			If mvarMDParameters(ParamID) = Param Then
				MDParamIndex = ParamID
				Exit Function
			End If
		Next 
	End Function
	
	''' <summary>
	''' Adds Param when it is selected and absent, or removes it when it is deselected and present.
	''' The other two combinations change nothing, so selecting the same ID twice never creates a
	''' duplicate. The remove branch shifts later entries down one slot to keep the list contiguous.
	''' For example, removing 103 from [115, 103, 108] moves 108 into slot 2 and reduces the count
	''' to 2.
	''' </summary>
	Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
		
		If EXE_Mode Then On Error Resume Next
		
		Dim Idx As Integer
		Dim i As Integer
		
		Idx = MDParamIndex(Param)
		
		If Selected = True And Idx = 0 Then
			mvarNumMDParameters = mvarNumMDParameters + 1
			' The array's upper bound is kept equal to the count, because slot 0 is unused.
			' Preserve keeps the existing entries while the array grows or shrinks by one.
			ReDim Preserve mvarMDParameters(mvarNumMDParameters)
			mvarMDParameters(mvarNumMDParameters) = Param
		ElseIf Selected = False And Idx > 0 Then 
			'Move elements beyond index back one
			For i = Idx + 1 To mvarNumMDParameters
				mvarMDParameters(i - 1) = mvarMDParameters(i)
			Next 
			mvarNumMDParameters = mvarNumMDParameters - 1
			ReDim Preserve mvarMDParameters(mvarNumMDParameters)
		End If
		
	End Sub
	
    ''' <summary>
    ''' Fills LocalDictionary with captions for parameter IDs. The transient entries are added only
    ''' when ShowTransientFeatures is true, and the sizing entries only when automated sizing is in
    ''' use, both checked at call time. Dictionary.Add throws if a key already exists. In EXE_Mode
    ''' such a failure is skipped and the remaining entries are still added.
    ''' </summary>
    Friend Sub GetJctTypeMDParamDictionary(ByRef LocalDictionary As Dictionary(Of Integer, String))

        If EXE_Mode Then On Error Resume Next

        With LocalDictionary
            .Add(JCTPARAM_LIQELEV, "Liquid Elevation")
            .Add(JCTPARAM_SURFPRESS, "Surface Pressure")
            .Add(JCTPARAM_DENSITY, "Density")
            .Add(JCTPARAM_TEMP, "Temperature")
            .Add(JCTPARAM_PIPE_KFACTORS, "Pipe K Factors")
            .Add(JCTPARAM_PIPE_DEPTH_ELEV, "Pipe Depth")
            .Add(JCTPARAM_USE_AS_ELEV, "Pipe Depth As Elevation")

            If ShowTransientFeatures() Then
                .Add(JCTPARAM_TRAN_X, "First Transient Data Exists")
                .Add(JCTPARAM_TRAN_Y, "Second Transient Data Exists")
                .Add(JCTPARAM_TRAN_MULT, "Absolute Transient Data")
                .Add(JCTPARAM_TRAN_SPEC_COND, "Transient Special Condition")
                .Add(JCTPARAM_TRAN_REPEAT, "Repeat Transient")
                .Add(JCTPARAM_ABS_TIME, "Transient Start")
                .Add(JCTPARAM_FIRST_EVENT, "First Event")
                .Add(JCTPARAM_SECOND_EVENT, "Second Event")
            End If

            If IsAutomatedSizingUsedAny() Then
                .Add(JCTPARAM_SIZING_LEVEL, "Sizing Level")
                .Add(JCTPARAM_COST_LIB, "Cost Library")
            End If

        End With

    End Sub
	
	
	Friend Function JctTypeMDParamIsSelected(ByVal iMDParam As Integer) As Boolean
		
		' A parameter counts as selected exactly when MDParamIndex finds it in the list.
		JctTypeMDParamIsSelected = MDParamIndex(iMDParam) > 0
		
	End Function
	
	''' <summary>
	''' Sets the check state of every item in the box from the selection list. Items whose Value ID
	''' is selected are checked, and all others are unchecked, so earlier checks are overwritten.
	''' </summary>
	Friend Sub SelectJctTypeMDParamsInListBox(ByVal LocalList As AFTCheckedListBox)
		
		With LocalList
			Dim iList As Integer
			For iList = 0 To .AFTList.Count - 1
				.SetItemChecked(iList, JctTypeMDParamIsSelected(LocalList.AFTList.Item(iList).Value))
			Next iList
		End With
		
	End Sub
    Public Function GetCustomHeader() As String

        ' Returns a fixed section header regardless of tank state.
        Return "[Reservoir List]"

    End Function
    ''' <summary>
    ''' Operates on the five parallel per-pipe arrays (K in, K out, loss type, R_D and
    ''' depth/elevation) in one of three modes. When OtherJctIndex is zero or more, slot FromIndex
    ''' of that junction's tank is copied into slot ToIndex here. When both indices are positive,
    ''' the slot is moved from FromIndex to ToIndex within this tank, and the slots in between shift
    ''' one place. When only ToIndex is positive, that slot is zeroed.
    ''' </summary>
    Public Sub ShiftPipeValues(ByRef FromIndex As Integer, ByRef ToIndex As Integer, Optional ByRef OtherJctIndex As Integer = -1)

        If EXE_Mode Then On Error Resume Next

        ' In VB.NET all five holders declared on this line are Single. The loss type therefore
        ' round-trips through Single and is converted back with CInt when it is restored.
        Dim holdK_In, holdK_Out, holdLossType, holdR_D, holdPipeDepthElev As Single
        Dim i As Integer

        ' The default of -1 selects the same-tank move or clear modes. Any index of zero or more
        ' reads from JctObj(OtherJctIndex).JTank instead.
        If OtherJctIndex >= 0 Then
            With JctObj(OtherJctIndex).JTank
                mvarK_In(ToIndex) = .K_In(FromIndex)
                mvarK_Out(ToIndex) = .K_Out(FromIndex)
                mvarLossType(ToIndex) = .LossType(FromIndex)
                mvarR_D(ToIndex) = .R_D(FromIndex)
                mvarPipeDepthElev(ToIndex) = .PipeDepthElev(FromIndex)
            End With
        Else
            If FromIndex > 0 And ToIndex > 0 Then
                ' The source slot is saved first because the shifting loops below overwrite it.
                holdK_In = mvarK_In(FromIndex)
                holdK_Out = mvarK_Out(FromIndex)
                holdLossType = mvarLossType(FromIndex)
                holdR_D = mvarR_D(FromIndex)
                holdPipeDepthElev = mvarPipeDepthElev(FromIndex)

                ' The shift direction makes each copy read a slot that has not yet been
                ' overwritten. For From 1 To 3, slots 2 and 3 move down to 1 and 2, and the saved
                ' values go to 3. For From 3 To 1, slots 2 and 1 move up to 3 and 2, and the saved
                ' values go to 1. Equal indices run neither loop, so nothing changes.
                If (FromIndex < ToIndex) Then
                    For i = FromIndex To ToIndex - 1
                        mvarK_In(i) = mvarK_In(i + 1)
                        mvarK_Out(i) = mvarK_Out(i + 1)
                        mvarLossType(i) = mvarLossType(i + 1)
                        mvarR_D(i) = mvarR_D(i + 1)
                        mvarPipeDepthElev(i) = mvarPipeDepthElev(i + 1)
                    Next
                Else
                    For i = FromIndex To ToIndex + 1 Step -1
                        mvarK_In(i) = mvarK_In(i - 1)
                        mvarK_Out(i) = mvarK_Out(i - 1)
                        mvarLossType(i) = mvarLossType(i - 1)
                        mvarR_D(i) = mvarR_D(i - 1)
                        mvarPipeDepthElev(i) = mvarPipeDepthElev(i - 1)
                    Next
                End If
                mvarK_In(ToIndex) = holdK_In
                mvarK_Out(ToIndex) = holdK_Out
                mvarLossType(ToIndex) = CInt(holdLossType)
                mvarR_D(ToIndex) = holdR_D
                mvarPipeDepthElev(ToIndex) = holdPipeDepthElev

            ElseIf ToIndex > 0 Then
                ' This branch is reached when FromIndex is zero or negative and ToIndex is
                ' positive. It resets the target slot to zeros, for example for a newly added
                ' pipe. When ToIndex is not positive, nothing is changed.
                mvarK_In(ToIndex) = 0
                mvarK_Out(ToIndex) = 0
                mvarLossType(ToIndex) = 0
                mvarR_D(ToIndex) = 0
                mvarPipeDepthElev(ToIndex) = 0
            End If
        End If

    End Sub

End Class
