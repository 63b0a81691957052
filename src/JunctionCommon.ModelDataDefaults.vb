' Builds grid column headers for one junction type and forwards per-parameter defaults and
' selections to per-type junction objects, chosen by integer type codes. LoadMDHeader stores the
' chosen type object in mvarInternalType. UpdateRawDataRefs later acts on that same object, so it
' depends on an earlier selection. SetMDParam and SetMDDefaults call the per-type objects directly
' and do not use mvarInternalType. ReversePipeTag edits this junction's own signed pipe list and
' then calls IsJctDefined again.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Class JunctionCommon
	
    ''' <summary>
    ''' Fills row 0 of LocalGrid with header text, one column per parameter the type reports. Column
    ''' 0 gets the type name, and each parameter takes the next one or two columns to the right. At
    ''' the end the grid is cut down to exactly the columns used.
    ''' </summary>
    Public Sub LoadMDHeader(ByRef LocalJctType As Integer, ByRef LocalGrid As C1FlexGridClassic)
        Dim J As Integer
        Dim ColCount As Integer
        Dim MDParamType As Integer

		' When EXE_Mode is set, a runtime error does not stop the routine; execution carries on
		' with the next statement, so a failing grid call can leave a partly written header.
		If GlobalDeclarations.EXE_Mode Then
			On Error Resume Next
		End If

        ColCount = 0

		'UPGRADE_WARNING: Couldn't resolve default property of object mvarInternalType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Select Case LocalJctType

            ' Each type code picks one per-type object, and that object becomes the shared
            ' mvarInternalType. The 25 codes here are the same 25 that SetMDDefaults handles; 15,
            ' 18, 26 and 27 are not among them.
            Case 25
                mvarInternalType = mvarAirValve
            Case 5
                mvarInternalType = mvarAreaChange
            Case 1
                mvarInternalType = mvarBranch
            Case 10
                mvarInternalType = mvarCheckValve
            Case 9
                mvarInternalType = mvarControlValve
            Case 11
                mvarInternalType = mvarDeadEnd
            Case 6
                mvarInternalType = mvarElbow
            Case 3
                mvarInternalType = mvarFlowKnown
            Case 22
                mvarInternalType = mvarGasAccumulator
            Case 20
                mvarInternalType = mvarGenComp
            Case 23
                mvarInternalType = mvarLiqAccumulator
            Case 12
                mvarInternalType = mvarOrifice
            Case 4
                mvarInternalType = mvarPressureKnown
            Case 17
                mvarInternalType = mvarPump
            Case 21
                mvarInternalType = mvarReliefValve
            Case 2
                mvarInternalType = mvarTank
            Case 7
                mvarInternalType = mvarTeeWye
            Case 29
                mvarInternalType = mvarTurbine
            Case 14
                mvarInternalType = mvarScreen
            Case 16
                mvarInternalType = mvarSpray
            Case 24
                mvarInternalType = mvarSurgeTank
            Case 8
                mvarInternalType = mvarValve
            Case 19
                mvarInternalType = mvarVolBal
            Case 28
                mvarInternalType = mvarWeir
            Case 13
                mvarInternalType = mvarVenturi
            ' An unknown code returns before the grid is touched, and mvarInternalType keeps
            ' whatever object it held before.
            Case Else
                'No action taken
                Exit Sub

        End Select

        With LocalGrid

            ' Every header below is written in row 0, because only .Col changes from here on.
            .Row = 0
            .Col = ColCount
            .Text = mvarInternalType.JctTypeName
            Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColCount, 1, TextAlignEnum.CenterTop)

			' If NumMDParams is zero, the loop does not run and the grid ends up with just the
			' type-name column.
			For J = 1 To mvarInternalType.NumMDParams

                ' A parameter can add two columns, so growth is triggered while at least two spare
                ' columns remain. Example: Cols = 5 and ColCount = 3 gives 3 >= 3, so Cols becomes
                ' 15 before anything is written past column 4.
                If ColCount >= (.Cols - 2) Then
                    'Expand the number of columns so nothing gets overwritten
                    .Cols = .Cols + 10
                End If

                'Apply text to each column in first two rows
				'UPGRADE_WARNING: Couldn't resolve default property of object mvarInternalType.MDParam. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                MDParamType = mvarInternalType.MDParam(J)
                ' The codes handled here get fixed header text. Codes 5, 16, 6 and 7 each take two
                ' columns: a value column, then a units column. Example: parameters 2 then 5 fill
                ' column 1 with Name, column 2 with Inlet Elevation and column 3 with Elevation
                ' Units.
                Select Case MDParamType
                    Case 2
                        ColCount = ColCount + 1
                        .Col = ColCount
                        .Text = "Name"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColCount, 1, TextAlignEnum.CenterTop)
                    Case 9
						'Object Defined column
                        ColCount = ColCount + 1
                        .Col = ColCount
                        .Text = "Object" & vbCrLf & "Defined"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColCount, 1, TextAlignEnum.CenterTop)
                    ' The value column is right-aligned and its units column is left-aligned, so
                    ' the number reads next to its unit; cases 16, 6 and 7 repeat this pattern.
                    Case 5
                        ColCount = ColCount + 1
                        .Col = ColCount
                        .Text = "Inlet" & vbCrLf & "Elevation"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColCount, 1, TextAlignEnum.CenterTop)
                        'Elevation units columns
                        ColCount = ColCount + 1
                        .Col = ColCount
                        .Text = "Elevation" & vbCrLf & "Units"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColCount, 1, TextAlignEnum.CenterTop)
                    Case 16
                        ColCount = ColCount + 1
                        .Col = ColCount
                        .Text = "Outlet" & vbCrLf & "Elevation"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColCount, 1, TextAlignEnum.CenterTop)
                        'Elevation units columns
                        ColCount = ColCount + 1
                        .Col = ColCount
                        .Text = "Elevation" & vbCrLf & "Units"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColCount, 1, TextAlignEnum.CenterTop)
                    Case 14
                        ColCount = ColCount + 1
                        .Col = ColCount
                        .Text = "Design" & vbCrLf & "Factor"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColCount, 1, TextAlignEnum.CenterTop)
                    Case 6
                        ColCount = ColCount + 1
                        .Col = ColCount
                        .Text = "Initial Pressure"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColCount, 1, TextAlignEnum.CenterTop)
                        'Pressure units column
                        ColCount = ColCount + 1
                        .Col = ColCount
                        .Text = "Initial Pressure" & vbCrLf & "Units"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColCount, 1, TextAlignEnum.CenterTop)
                    Case 7
                        ColCount = ColCount + 1
                        .Col = ColCount
                        .Text = "Initial Temperature"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColCount, 1, TextAlignEnum.CenterTop)
                        'Temperature units column
                        ColCount = ColCount + 1
                        .Col = ColCount
                        .Text = "Initial Temperature" & vbCrLf & "Units"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColCount, 1, TextAlignEnum.CenterTop)
                    Case 10
                        ColCount = ColCount + 1
                        .Col = ColCount
                        ' The sign convention in this header text (+ in, - out) is the same sign
                        ' that ReversePipeTag flips on mvarPipeNumber entries.
                        .Text = "Connected Pipes" & vbCrLf & "(+ = in,- = out)"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColCount, 1, TextAlignEnum.CenterTop)
                    Case 3
                        ColCount = ColCount + 1
                        .Col = ColCount
                        .Text = "Library" & vbCrLf & "Source"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColCount, 1, TextAlignEnum.CenterTop)
                    Case 101
                        ColCount = ColCount + 1
                        .Col = ColCount
                        .Text = "Special" & vbCrLf & "Condition"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColCount, 1, TextAlignEnum.CenterTop)
                    Case 30
                        ColCount = ColCount + 1
                        .Col = ColCount
                        .Text = "Design" & vbCrLf & "Alerts"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColCount, 1, TextAlignEnum.CenterTop)
                    Case 4
                        ColCount = ColCount + 1
                        .Col = ColCount
                        .Text = "Show" & vbCrLf & "Number/Name"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColCount, 1, TextAlignEnum.CenterTop)
                    Case 11
                        ColCount = ColCount + 1
                        .Col = ColCount
                        .Text = "Show On" & vbCrLf & "Workspace"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColCount, 1, TextAlignEnum.CenterTop)
                    Case 12
                        ColCount = ColCount + 1
                        .Col = ColCount
                        .Text = "Show In" & vbCrLf & "Output"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColCount, 1, TextAlignEnum.CenterTop)
                    Case 13
                        ColCount = ColCount + 1
                        .Col = ColCount
                        .Text = "Show On" & vbCrLf & "Visual Report"
                        Call CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColCount, 1, TextAlignEnum.CenterTop)

                    ' Any code not listed above is passed to the type object along with the
                    ' current ColCount, and that object writes its own header. The growth check
                    ' above only ensures two spare columns before this call.
                    Case Else

                        'UPGRADE_WARNING: Couldn't resolve default property of object mvarInternalType.LoadJctTypeMDHeader. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        mvarInternalType.LoadJctTypeMDHeader(LocalGrid, ColCount, MDParamType)


                End Select

            Next J
            ' Sets the final column count from the last column used. For the parameters 2 and 5
            ' example, ColCount ends at 3, so Cols becomes 4. This also drops the extra columns
            ' added in blocks of 10.
            LocalGrid.Cols = ColCount + 1
        End With

    End Sub

    ''' <summary>
    ''' Pushes one shared default parameter list to each of the 25 per-type objects. Filling the
    ''' grid is left to the caller.
    ''' </summary>
    Public Sub SetMDDefaults()
        ' The calling form or class should fill the grid with default values
        ' if this routine is called.  This routine only updates the md values
        ' stored within this object (jct, etc) with their default values.

        Dim DefaultVals(6) As Integer
        ' DefaultVals is indexed 0 to 6, but only entries 1 to 5 are filled, so entries 0 and 6
        ' stay zero. NumberSize gives the callees the count of filled entries, which is 5.
        Dim NumberSize As Integer
        Dim ColPosn As Integer
        Dim e_JunctionIndex As Integer

		' As in LoadMDHeader, EXE_Mode turns errors into skipped statements, so one failing type
		' does not stop the others from being updated.
		If GlobalDeclarations.EXE_Mode Then
			On Error Resume Next
		End If

        NumberSize = 5
        ' These five values are codes that LoadMDHeader labels as Name (2), Object Defined (9),
        ' Inlet Elevation (5), Initial Pressure (6) and Library Source (3), in that order.
        DefaultVals(1) = 2
        DefaultVals(2) = 9
        DefaultVals(3) = 5
        DefaultVals(4) = 6
        DefaultVals(5) = 3

        ' ColPosn is set once, before the loop, so every type receives the same variable rather
        ' than a fresh zero for each call.
        ColPosn = 0
        ' Types are called in ascending code order, 1 to 29, not in the order the Case lines are
        ' written. Indices 15, 18, 26 and 27 match no case and are skipped.
        For e_JunctionIndex = 1 To 29
            Select Case e_JunctionIndex
                Case 17
                    mvarPump.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 8
                    mvarValve.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 1
                    mvarBranch.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 7
                    mvarTeeWye.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 11
                    mvarDeadEnd.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 6
                    mvarElbow.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 5
                    mvarAreaChange.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 21
                    mvarReliefValve.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 3
                    mvarFlowKnown.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 4
                    mvarPressureKnown.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 23
                    mvarLiqAccumulator.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 22
                    mvarGasAccumulator.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 10
                    mvarCheckValve.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 9
                    mvarControlValve.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 24
                    mvarSurgeTank.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 2
                    mvarTank.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 19
                    mvarVolBal.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 25
                    mvarAirValve.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 28
                    mvarWeir.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 29
                    mvarTurbine.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 12
                    mvarOrifice.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 14
                    mvarScreen.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 13
                    mvarVenturi.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 16
                    mvarSpray.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
                Case 20
                    mvarGenComp.SetMDDefaults(DefaultVals, NumberSize, ColPosn)
            End Select
        Next e_JunctionIndex

    End Sub

	''' <summary>
	''' Passes one parameter's Selected flag to the object for LocalJctType. For most types, a
	''' parameter code read from an older file is converted first. An unknown type code does
	''' nothing.
	''' </summary>
	Public Sub SetMDParam(ByRef LocalJctType As Integer, ByRef Param As Integer, ByRef Selected As Boolean, Optional ByRef OrigFileAppNum As GlobalDeclarations.appNumbers = GlobalDeclarations.appNumbers.appNumberCurrent, Optional ByRef OrigFileVer As Single = 0)
		'Set individual junction properties of vector data to be printed out
		If GlobalDeclarations.EXE_Mode Then
			On Error Resume Next
		End If

		' With the default arguments, OrigFileAppNum is appNumberCurrent, so no conversion happens
		' unless the caller supplies the source application and version.
		Select Case LocalJctType
			
			Case 25
				' Conversion happens only for appNumberImpulse files with version above 0.5 and at
				' most 4. Example: version 4 is converted, while 0.5 and 4.1 are passed through
				' unchanged. Param is by reference, so the caller also sees the converted code.
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarAirValve.ConvertI4MDParam(Param)
				End If
				mvarAirValve.SetJctTypeMDParam(Param, Selected)
			
			Case 5
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarAreaChange.ConvertI4MDParam(Param)
				End If
				mvarAreaChange.SetJctTypeMDParam(Param, Selected)
			
			Case 1
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarBranch.ConvertI4MDParam(Param)
				End If
				mvarBranch.SetJctTypeMDParam(Param, Selected)
			
			Case 10
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarCheckValve.ConvertI4MDParam(Param)
				End If
				mvarCheckValve.SetJctTypeMDParam(Param, Selected)
			
			Case 9
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarControlValve.ConvertI4MDParam(Param)
				End If
				mvarControlValve.SetJctTypeMDParam(Param, Selected)
			
			Case 11
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarDeadEnd.ConvertI4MDParam(Param)
				End If
				mvarDeadEnd.SetJctTypeMDParam(Param, Selected)
			
			Case 6
				' This type, like codes 12, 14, 28, 29 and 13, skips the conversion step and
				' always receives Param exactly as given.
				mvarElbow.SetJctTypeMDParam(Param, Selected)
			
			Case 3
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarFlowKnown.ConvertI4MDParam(Param)
				End If
				mvarFlowKnown.SetJctTypeMDParam(Param, Selected)
			
			Case 22
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarGasAccumulator.ConvertI4MDParam(Param)
				End If
				mvarGasAccumulator.SetJctTypeMDParam(Param, Selected)
			
			Case 20
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarGenComp.ConvertI4MDParam(Param)
				End If
				mvarGenComp.SetJctTypeMDParam(Param, Selected)
			
			Case 23
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarLiqAccumulator.ConvertI4MDParam(Param)
				End If
				mvarLiqAccumulator.SetJctTypeMDParam(Param, Selected)
			
			Case 12
				mvarOrifice.SetJctTypeMDParam(Param, Selected)
			
			Case 4
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarPressureKnown.ConvertI4MDParam(Param)
				End If
				mvarPressureKnown.SetJctTypeMDParam(Param, Selected)
			
			Case 17
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarPump.ConvertI4MDParam(Param)
				End If
				mvarPump.SetJctTypeMDParam(Param, Selected)
			
			Case 21
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarReliefValve.ConvertI4MDParam(Param)
				End If
				mvarReliefValve.SetJctTypeMDParam(Param, Selected)
			
			Case 2
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarTank.ConvertI4MDParam(Param)
				End If
				mvarTank.SetJctTypeMDParam(Param, Selected)
			
			Case 14
				mvarScreen.SetJctTypeMDParam(Param, Selected)
			
			Case 16
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarSpray.ConvertI4MDParam(Param)
				End If
				mvarSpray.SetJctTypeMDParam(Param, Selected)
			
			Case 24
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarSurgeTank.ConvertI4MDParam(Param)
				End If
				mvarSurgeTank.SetJctTypeMDParam(Param, Selected)
			
			Case 7
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarTeeWye.ConvertI4MDParam(Param)
				End If
				mvarTeeWye.SetJctTypeMDParam(Param, Selected)
			
			Case 8
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarValve.ConvertI4MDParam(Param)
				End If
				mvarValve.SetJctTypeMDParam(Param, Selected)

			Case 19
				If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse) And (OrigFileVer > 0.5) And (OrigFileVer <= 4) Then
					Param = mvarVolBal.ConvertI4MDParam(Param)
				End If
				mvarVolBal.SetJctTypeMDParam(Param, Selected)
			
			Case 28
				mvarWeir.SetJctTypeMDParam(Param, Selected)
			
			Case 29
				mvarTurbine.SetJctTypeMDParam(Param, Selected)
			
			Case 13
				mvarVenturi.SetJctTypeMDParam(Param, Selected)
		End Select
	End Sub
	
	
	''' <summary>
	''' Hands this junction's RawDataFileName and Number to whichever object mvarInternalType
	''' currently holds. In this file, only LoadMDHeader assigns that object, so it must already
	''' have been selected.
	''' </summary>
	Public Sub UpdateRawDataRefs()
		'This routine updates the raw data file name (raw Impulse data
		'only) and the junction number to their current values.
		If GlobalDeclarations.EXE_Mode Then
			On Error Resume Next
		End If
		
		'UPGRADE_WARNING: Couldn't resolve default property of object mvarInternalType.UpdateRawDataRefs. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		mvarInternalType.UpdateRawDataRefs(RawDataFileName, Number)
		
	End Sub
	
	''' <summary>
	''' Flips the sign of the stored pipe number for PipeTag. It returns False when the pipe is not
	''' connected here and True once the sign has been flipped.
	''' </summary>
	Public Function ReversePipeTag(ByRef PipeTag As Integer) As Boolean
		'This routine reverses the + or - sign on the pipe
		'connected to this node.  It returns TRUE unless the PipeTag does
		'not match the pipe index entered.
		
		Dim PipeConnEntry As Integer
		
		' Under EXE_Mode, errors are skipped. Because ReversePipeTag is set to False first, the
		' function still reports False if the lookup fails before the flip.
		If GlobalDeclarations.EXE_Mode Then
			On Error Resume Next
		End If
		
		ReversePipeTag = False
		
		' PipeConnectedAt gives the position of PipeTag in this junction's pipe arrays. A result
		' of zero means the pipe is not found, and the arrays are left unchanged.
		PipeConnEntry = PipeConnectedAt(PipeTag)
		If PipeConnEntry = 0 Then
			Exit Function
		End If
		
		' Only the sign changes; the magnitude and the matching mvarPipeIndex entry stay where
		' they are. For example, 7 becomes -7, and -7 becomes 7.
		mvarPipeNumber(PipeConnEntry) = -mvarPipeNumber(PipeConnEntry)
		ReversePipeTag = True
		
		' With exactly two pipes, the arrays are reordered so a positive entry comes before a
		' negative one. Example: (4, 7) with pipe 4 reversed gives (-4, 7), which is swapped to
		' (7, -4). mvarPipeIndex is swapped too, so both arrays stay aligned.
		If mvarNumberOfPipes = 2 Then
			If (mvarPipeNumber(1) < 0) And (mvarPipeNumber(2) > 0) Then
				Call CommonNumbers.SwapIntegers(mvarPipeNumber(1), mvarPipeNumber(2))
				Call CommonNumbers.SwapIntegers(mvarPipeIndex(1), mvarPipeIndex(2))
			End If
		End If
		
		' Runs IsJctDefined again after the connection signs have changed, so its result reflects
		' the new pipe directions.
		Call IsJctDefined(False, True)
		
	End Function
	
End Class
