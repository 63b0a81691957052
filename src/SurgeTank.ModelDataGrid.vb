' Formats a surge tank's model-data parameters, one numeric parameter ID at a time, in two forms.
' FillJctTypeMDGrid appends tab-prefixed cells for that ID to a shared StringBuilder.
' GetMDParameterValue returns a single value: text for most IDs, or for tabular data a Tuple
' pairing a label with a RawDataSet whose column headers it has just set. Both read the same tank
' fields and per-pipe arrays, take only the pipe count and pipe numbers from the parent junction,
' and decide whether optional values apply from flags such as FlowRestrictor, ConnectorPipe,
' DippingTubeUsed and UseTankAccumulatedVolData. MDParam and NumMDParams expose a parameter list
' whose setters discard any value, and GetCustomHeader supplies a fixed section label.
Partial Friend Class SurgeTank

    '==========[BEGIN] (1/31/07)=========================================================================
    '   below values should only be stored in internal units
    '   Side Piping Geometry Data

    '   Connector Pipe Geometry data

    ' positive number indicates increasing parameter value, negative number
    ' indicates decreasing parameter value

    '==========[END  ] (1/31/07)=========================================================================


    Sub FillJctTypeMDGrid(ByRef ParentObj As JunctionCommon, ByRef ParamNum As Integer, ByRef ClipSB As System.Text.StringBuilder)
        ' When EXE_Mode is set, any runtime error in this method skips the failing statement and
        ' continues, so later cells are still appended. When it is not set, errors go back to the
        ' caller.
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim jx As Integer
        Dim tempstr As String
        ' Most cases append the same number of tab-prefixed cells whichever branch they take. A
        ' value and its unit are written as a pair, or replaced by the same count of empty cells,
        ' so the cell count for a ParamNum does not depend on whether the tank has that data.
        Select Case ParamNum

            Case 102    'Fraction Factor
                ' Each pipe slot up to mvarMaxNumPipes gets one cell, and slots past the
                ' junction's real pipe count get an empty cell. For example, with 5 slots and
                ' pipes 4 and -9, the row holds "(P4) kin, kout", "(P9) kin, kout" and three
                ' blanks.
                For jx = 1 To mvarMaxNumPipes
                    If jx <= ParentObj.NumberOfPipes Then
                        ' Math.Abs drops the sign of the pipe number, so pipe -9 is shown as P9.
                        tempstr = "(P" & (Math.Abs(ParentObj.PipeNumber(jx))) & ")"
                        tempstr = tempstr & " " & CStr(mvarK_In(jx))
                        tempstr = tempstr & ", " & CStr(mvarK_Out(jx))
                        ClipSB.Append(vbTab & tempstr)
                    Else
                        ClipSB.Append(vbTab)
                    End If
                Next jx


            Case 103    'ElevationDif
                For jx = 1 To mvarMaxNumPipes
                    If jx <= ParentObj.NumberOfPipes Then
                        tempstr = "(P" & (Math.Abs(ParentObj.PipeNumber(jx))) & ")"
                        tempstr = tempstr & " " & CStr(mvarElevationDelta(jx))
                        ClipSB.Append(vbTab & tempstr)
                    Else
                        ClipSB.Append(vbTab)
                    End If
                Next jx
                'View in original units but convert to internal format
                If UnitsExist(ElevationDeltaUnits) Then
                    ' A single unit cell follows all the pipe cells, giving mvarMaxNumPipes + 1
                    ' cells in total. It stays empty when no unit is recorded.
                    ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(UnitType.distancelengthunits, _
                        ElevationDeltaUnits).Trim)
                Else : ClipSB.Append(vbTab)
                End If


            Case 104    'TankHeight
                ' The height and its unit are written only when a unit is recorded. Otherwise two
                ' empty cells keep the cell count the same.
                If UnitsExist(TankHeightUnits) Then
                    ClipSB.Append(vbTab & TankHeight)
                    ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(UnitType.distancelengthunits, _
                        TankHeightUnits).Trim)
                Else : ClipSB.Append(vbTab & vbTab)
                End If


            Case 105    'TankArea
                ' The area applies only in constant-area mode, where UseTankAccumulatedVolData is
                ' 0. In volume-table mode both cells stay empty.
                If UseTankAccumulatedVolData = 0 Then
                    If UnitsExist(TankAreaUnits) Then
                        ClipSB.Append(vbTab & TankArea)
                        ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(UnitType.areaunits, _
                            TankAreaUnits).Trim)
                    Else : ClipSB.Append(vbTab & vbTab)
                    End If
                Else : ClipSB.Append(vbTab & vbTab)
                End If


            Case 106    'SurfacePressure1 UnitType 6 = Press1
                If UnitsExist(SurfacePressureUnits) Then
                    ClipSB.Append(vbTab & SurfacePressure)
                    ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(UnitType.press1units, _
                        SurfacePressureUnits).Trim)
                Else : ClipSB.Append(vbTab & vbTab)
                End If


            Case 107    'FlowRestrictor
                ' Any nonzero FlowRestrictor counts as present.
                If FlowRestrictor <> 0 Then
                    ClipSB.Append(vbTab & "Yes")
                Else : ClipSB.Append(vbTab & "None")
                End If


            Case 110    'ConnectorPipe
                ' Any nonzero ConnectorPipe counts as present. The connector pipe cases further
                ' down use the same test through And.
                If ConnectorPipe <> 0 Then
                    ClipSB.Append(vbTab & "Yes")
                Else : ClipSB.Append(vbTab & "None")
                End If


            Case 108    'Cd --- Only include if there is a flow restrictor present
                ' This is true only when Cd_In is positive and FlowRestrictor is nonzero. True
                ' converts to -1, and -1 And n is n.
                If Cd_In > 0 And FlowRestrictor Then
                    ClipSB.Append(vbTab & Cd_In)
                Else : ClipSB.Append(vbTab)
                End If
                ' The outlet coefficient gets its own cell, so this case always appends exactly
                ' two cells.
                If Cd_Out > 0 And FlowRestrictor Then
                    ClipSB.Append(vbTab & Cd_Out)
                Else : ClipSB.Append(vbTab)
                End If


            Case 109    'FlowArea
                ' The flow area and unit need both a recorded unit and a restrictor. Otherwise two
                ' blanks are written.
                If UnitsExist(FlowAreaUnits) And FlowRestrictor Then
                    ClipSB.Append(vbTab & FlowArea)
                    ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(UnitType.areaunits, _
                        FlowAreaUnits).Trim)
                Else : ClipSB.Append(vbTab & vbTab)
                End If


            Case 111    'FrictionFactor --- only include if connector pipe is present
                ' The friction factor cell is filled only when the factor is positive and a
                ' connector pipe exists.
                If FrictionFactor > 0 And ConnectorPipe Then
                    ClipSB.Append(vbTab & FrictionFactor)
                Else : ClipSB.Append(vbTab)
                End If


            Case 112    'PipeDiameter
                ' This case and the next two write a value and its unit only when a connector pipe
                ' exists and a unit is recorded. Otherwise they write two blanks.
                If UnitsExist(PipeDiameterUnits) And ConnectorPipe Then
                    ClipSB.Append(vbTab & PipeDiameter)
                    ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(UnitType.diameterunits, _
                        PipeDiameterUnits).Trim)
                Else : ClipSB.Append(vbTab & vbTab)
                End If


            Case 113    'PipeArea
                If UnitsExist(PipeAreaUnits) And ConnectorPipe Then
                    ClipSB.Append(vbTab & PipeArea)
                    ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(UnitType.areaunits, _
                        PipeAreaUnits).Trim)
                Else : ClipSB.Append(vbTab & vbTab)
                End If


            Case 114    'Length
                If UnitsExist(LengthUnits) And ConnectorPipe Then
                    ClipSB.Append(vbTab & Length)
                    ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(UnitType.distancelengthunits, _
                        LengthUnits).Trim)
                Else : ClipSB.Append(vbTab & vbTab)
                End If


            Case 115    'ElevChange
                If UnitsExist(ElevChangeUnits) And ConnectorPipe Then
                    ClipSB.Append(vbTab & ElevChange)
                    ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(UnitType.distancelengthunits, _
                        ElevChangeUnits).Trim)
                Else : ClipSB.Append(vbTab & vbTab)
                End If

            Case 116    'OneWaySurgeTank / Check Valve Geometry data
                ' A one-way tank yields five cells: "Exists", the loss, the delta pressure, its
                ' pressure unit and the initial valve state. Without one, five empty cells keep
                ' the count the same.
                If OneWaySurgeTank Then
                    ClipSB.Append(vbTab & "Exists")
                    ' A CheckValveCv of zero or less is shown as "Lossless" instead of a number.
                    If CheckValveCv > 0 Then
                        ClipSB.Append(vbTab & CheckValveCv)
                    Else : ClipSB.Append(vbTab & "Lossless")
                    End If

                    ClipSB.Append(vbTab & CStr(DeltaPressure))
                    ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(UnitType.press2units, _
                        DeltaPressureUnits).Trim)

                    ' Only state 1 reads Closed. Every other value reads Open.
                    If InitialCheckValveState = 1 Then
                        ClipSB.Append(vbTab & "Closed")
                    Else : ClipSB.Append(vbTab & "Open")
                    End If
                Else
                    ClipSB.Append(vbTab & vbTab & vbTab & vbTab & vbTab)
                End If

            Case 117    'Has dipping tube data
                ' CBool turns any nonzero DippingTubeUsed into "True" and zero into "False".
                ClipSB.Append(vbTab & CStr(CBool(DippingTubeUsed)))

            Case 118    'DippingTubeBotton
                ' The bottom elevation and unit are filled only when a dipping tube is used and a
                ' unit is recorded.
                If UnitsExist(DippingTubeBottomUnits) And DippingTubeUsed Then
                    ClipSB.Append(vbTab & DippingTubeBottom)
                    ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(UnitType.distancelengthunits, _
                        DippingTubeBottomUnits).Trim)
                Else : ClipSB.Append(vbTab & vbTab)
                End If


            Case 119    'Polytropic  --- output only with dipping tube
                ' The polytropic value is shown only when it is positive and a dipping tube is
                ' used.
                If Polytropic > 0 And DippingTubeUsed Then
                    ClipSB.Append(vbTab & Polytropic)
                Else : ClipSB.Append(vbTab)
                End If


            Case 120    'TankCrossSectionalArea
                If UseTankAccumulatedVolData = 0 Then
                    ClipSB.Append(vbTab & "Constant Area")
                Else : ClipSB.Append(vbTab & "Non-Uniform Volume")
                End If

            Case 121    'TankAccumulatedVolumeData
                ' Whether the volume table has points matters only in volume-table mode. In
                ' constant-area mode the cell reads "N/A".
                If UseTankAccumulatedVolData = 0 Then
                    ClipSB.Append(vbTab & "N/A")
                Else
                    If mvarTankAccVolData.NumDataPoints > 0 Then
                        ClipSB.Append(vbTab & "Exists")
                    Else : ClipSB.Append(vbTab & "Does Not Exist")
                    End If
                End If

            Case 122    'ReferenceLiquidHeight
                ' The reference liquid height needs a positive UseReferencePressure and a recorded
                ' unit. Otherwise two blanks are written.
                If (UseReferencePressure > 0) And UnitsExist(ReferenceLiquidHeightUnits) Then

                    ClipSB.Append(vbTab & ReferenceLiquidHeight)
                    ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(UnitType.distancelengthunits, _
                        ReferenceLiquidHeightUnits).Trim)
                Else : ClipSB.Append(vbTab & vbTab)
                End If

            Case 123    'Pressure1SpecialTransient
                ' Case 123 reads mvarTransientData(0) and case 124 reads mvarTransientData(1).
                ' YDataVaries(1) being true is shown as Yes.
                If mvarTransientData(0).YDataVaries(1) Then
                    ClipSB.Append(vbTab & "Yes")
                Else : ClipSB.Append(vbTab & "No")
                End If

            Case 124    'Pressure2SpecialTransient
                If mvarTransientData(1).YDataVaries(1) Then
                    ClipSB.Append(vbTab & "Yes")
                Else : ClipSB.Append(vbTab & "No")
                End If

            Case 125    'PctDependentValues
                If PctDependentValues = 0 Then
                    ClipSB.Append(vbTab & "Yes")
                Else : ClipSB.Append(vbTab & "No")
                End If


            Case 126    'TransientSpecialCondition
                Select Case TransientSpecialCondition
                    Case 0
                        ClipSB.Append(vbTab & "None")
                    Case 1
                        ClipSB.Append(vbTab & "Ignore Transient")
                    Case 2
                        ClipSB.Append(vbTab & "No Reflections")
                    Case -1
                        ClipSB.Append(vbTab & "N/A")

                End Select


            Case 127    'RepeatTransient
                ' Only the first element of mvarRepeatTransient is consulted.
                If mvarRepeatTransient(0) Then
                    ClipSB.Append(vbTab & "Yes")
                Else : ClipSB.Append(vbTab & "No")
                End If

            Case 128    'AbsoluteTime
                If AbsoluteTime = 0 Then
                    ClipSB.Append(vbTab & "Start Time")
                Else : ClipSB.Append(vbTab & "Event")
                End If

            Case 129    'EventParameter(0)
                ' A negative event parameter is shown as absent. Zero and above count as existing.
                If mvarEventParameter(0) >= 0 Then
                    ClipSB.Append(vbTab & "Exists")
                Else : ClipSB.Append(vbTab & "Does Not Exist")
                End If

            Case 130    'EventParameter(1)
                If mvarEventParameter(1) >= 0 Then
                    ClipSB.Append(vbTab & "Exists")
                Else : ClipSB.Append(vbTab & "Does Not Exist")
                End If

        End Select

    End Sub


    '==========[BEGIN] (1/31/07)=========================================================================
    Function GetMDParameterValue(ByVal ParentJct As JunctionCommon, _
       ByVal ModelDataID As Integer) As Object

        Dim tempstr As String
        Dim i As Integer
        Dim m As Integer
        Dim TempStr2 As String
        Dim TempStr3 As String
        Dim mvrawdat As RawDataSet
        ' Most IDs return a String. IDs 121, 123 and 124 can return a Tuple of a label and a
        ' RawDataSet, so callers must check the type. An ID not listed falls through the Select,
        ' and the function returns Nothing.
        Select Case ModelDataID

            Case 102    'Fraction Factor
                tempstr = ""
                For i = 1 To mvarMaxNumPipes
                    If i <= ParentJct.NumberOfPipes Then
                        ' A CRLF goes before every entry except the first. Two pipes numbered 4
                        ' and 9 therefore give "(P4) a, b" and "(P9) c, d" on separate lines with
                        ' no trailing break.
                        If i <> 1 Then tempstr = tempstr & Chr(13) & Chr(10)
                        tempstr = tempstr & "(P" & (Math.Abs(ParentJct.PipeNumber(i))) & ")"
                        tempstr = tempstr & " " & CStr(mvarK_In(i))
                        tempstr = tempstr & ", " & CStr(mvarK_Out(i))
                    End If
                Next i
                ' A junction with no pipes leaves the string empty, and that is reported as
                ' "Undefined".
                If tempstr = "" Then tempstr = "Undefined"
                Return tempstr


            Case 103    'ElevationDif
                TempStr2 = ""
                For m = 1 To mvarMaxNumPipes
                    If m <= ParentJct.NumberOfPipes Then
                        If m <> 1 Then TempStr2 = TempStr2 & Chr(13) & Chr(10)
                        TempStr2 = TempStr2 & "(P" & (Math.Abs(ParentJct.PipeNumber(m))) & ")"
                        TempStr2 = TempStr2 & " " & CStr(mvarElevationDelta(m))
                    End If
                Next m
                If TempStr2 = "" Then TempStr2 = "Undefined"


                'View in original units but convert to internal format
                If UnitsExist(ElevationDeltaUnits) Then
                    ' The unit is appended on its own line below the list, even when the list
                    ' reads "Undefined".
                    TempStr2 = TempStr2 & Chr(13) & Chr(10) & Units_Mod.GetCustomDisplayUnit(UnitType.distancelengthunits, _
                       ElevationDeltaUnits).Trim
                End If

                Return TempStr2


            Case 104    'TankHeight
                ' A missing unit gives "N/A" here.
                If UnitsExist(TankHeightUnits) Then
                    Return CStr(TankHeight) & " " & Units_Mod.GetCustomDisplayUnit(UnitType.distancelengthunits, _
                      TankHeightUnits).Trim
                Else : Return ("N/A")
                End If


            Case 105    'TankArea
                ' In volume-table mode the area does not apply and the result is "N/A". In
                ' constant-area mode a missing unit gives "Undefined".
                If UseTankAccumulatedVolData = 0 Then
                    If UnitsExist(TankAreaUnits) Then
                        Return CStr(TankArea) & " " & Units_Mod.GetCustomDisplayUnit(UnitType.areaunits, _
                          TankAreaUnits).Trim
                    Else : Return ("Undefined")
                    End If
                Else : Return ("N/A")
                End If


            Case 106    'SurfacePressure1 UnitType 6 = Press1
                If UnitsExist(SurfacePressureUnits) Then
                    Return CStr(SurfacePressure) & " " & Units_Mod.GetCustomDisplayUnit(UnitType.press1units, _
                      SurfacePressureUnits).Trim
                Else : Return ("Undefined")
                End If


            Case 107    'FlowRestrictor
                ' Any nonzero FlowRestrictor reads as Yes.
                If FlowRestrictor Then
                    Return ("Yes")
                Else : Return ("None")
                End If


            Case 110    'ConnectorPipe
                If ConnectorPipe Then
                    Return ("Yes")
                Else : Return ("None")
                End If


            Case 108    'Cd --- Only include if there is a flow restrictor present
                ' Both coefficients are always reported, separated by a comma. A coefficient that
                ' is not positive, or either one when there is no restrictor, becomes "Undefined",
                ' as in "0.6, Undefined".
                TempStr2 = ""
                If Cd_In > 0 And FlowRestrictor Then
                    TempStr2 = TempStr2 & CStr(Cd_In) & ", "
                Else : TempStr2 = TempStr2 & "Undefined, "
                End If
                If Cd_Out > 0 And FlowRestrictor Then
                    TempStr2 = TempStr2 & CStr(Cd_Out)
                Else : TempStr2 = TempStr2 & "Undefined"
                End If
                Return TempStr2


            Case 109    'FlowArea
                If UnitsExist(FlowAreaUnits) And FlowRestrictor Then
                    Return CStr(FlowArea) & " " & Units_Mod.GetCustomDisplayUnit(UnitType.areaunits, _
                      FlowAreaUnits).Trim
                Else : Return If(FlowRestrictor <> 0, "Undefined", "N/A")
                End If


            Case 111    'FrictionFactor --- only include if connector pipe is present
                ' A friction factor of zero or less with a connector pipe present reads
                ' "Undefined".
                If FrictionFactor > 0 And ConnectorPipe Then
                    Return CStr(FrictionFactor)
                Else : Return If(ConnectorPipe <> 0, "Undefined", "N/A")
                End If


            Case 112    'PipeDiameter
                If UnitsExist(PipeDiameterUnits) And ConnectorPipe Then
                    Return CStr(PipeDiameter) & " " & Units_Mod.GetCustomDisplayUnit(UnitType.diameterunits, _
                      PipeDiameterUnits).Trim
                Else : Return If(ConnectorPipe <> 0, "Undefined", "N/A")
                End If


            Case 113    'PipeArea
                If UnitsExist(PipeAreaUnits) And ConnectorPipe Then
                    Return CStr(PipeArea) & " " & Units_Mod.GetCustomDisplayUnit(UnitType.areaunits, _
                      PipeAreaUnits).Trim
                Else : Return If(ConnectorPipe <> 0, "Undefined", "N/A")
                End If


            Case 114    'Length
                If UnitsExist(LengthUnits) And ConnectorPipe Then
                    Return CStr(Length) & " " & Units_Mod.GetCustomDisplayUnit(UnitType.distancelengthunits, _
                      LengthUnits).Trim
                Else : Return If(ConnectorPipe <> 0, "Undefined", "N/A")
                End If


            Case 115    'ElevChange
                If UnitsExist(ElevChangeUnits) And ConnectorPipe Then
                    Return CStr(ElevChange) & " " & Units_Mod.GetCustomDisplayUnit(UnitType.distancelengthunits, _
                      ElevChangeUnits).Trim
                Else : Return If(ConnectorPipe <> 0, "Undefined", "N/A")
                End If

            Case 116    'OneWaySurgeTank / Check Valve Geometry data
                If OneWaySurgeTank Then
                    ' Builds a single line such as "Exists - Loss = 2.5, Delta Pressure = 1
                    ' <unit>, Initial State = Open". A non-positive CheckValveCv reads "Loss =
                    ' Lossless".
                    TempStr3 = ""
                    TempStr3 = TempStr3 & "Exists - "
                    If CheckValveCv > 0 Then
                        TempStr3 = TempStr3 _
                           & "Loss = " & CStr(CheckValveCv) & ", "
                    Else : TempStr3 = TempStr3 & "Loss = Lossless, "
                    End If

                    TempStr3 = TempStr3 & "Delta Pressure = " _
                       & CStr(DeltaPressure) & " " _
                       & Units_Mod.GetCustomDisplayUnit(UnitType.press2units, _
                       DeltaPressureUnits).Trim & ", "

                    If InitialCheckValveState = 1 Then
                        TempStr3 = _
                           TempStr3 & "Initial State = Closed"
                    Else : TempStr3 = TempStr3 & "Initial State = Open"
                    End If
                    Return TempStr3
                Else : Return ("N/A")
                End If

            Case 117    'Has dipping tube data
                ' CBool turns any nonzero DippingTubeUsed into "True" and zero into "False".
                Return CStr(CBool(DippingTubeUsed))

            Case 118    'DippingTubeBotton
                If UnitsExist(DippingTubeBottomUnits) And DippingTubeUsed Then
                    Return CStr(DippingTubeBottom) & " " & Units_Mod.GetCustomDisplayUnit(UnitType.distancelengthunits, _
                       DippingTubeBottomUnits).Trim
                Else : Return If(DippingTubeUsed <> 0, "Undefined", "N/A")
                End If


            Case 119    'Polytropic  --- output only with dipping tube
                If Polytropic > 0 And DippingTubeUsed Then
                    Return CStr(Polytropic)
                Else : Return If(DippingTubeUsed <> 0, "Undefined", "N/A")
                End If


            Case 120    'TankCrossSectionalArea
                If UseTankAccumulatedVolData = 0 Then
                    Return ("Constant Area")
                Else : Return ("Non-Uniform Volume")
                End If

            Case 121    'TankAccumulatedVolumeData
                If UseTankAccumulatedVolData = 0 Then
                    Return ("N/A")
                Else
                    ' A table is returned only when it has at least one point. Its label "Exists -
                    ' Table" comes paired with the data set, whose headers (a blank index column,
                    ' Liquid Height, Liquid Volume) and interpolation curve type are set just
                    ' before returning.
                    If mvarTankAccVolData.NumDataPoints > 0 Then
                        ' The headers are rewritten through mvrawdat. If RawDataSet is a class,
                        ' this also changes the stored mvarTankAccVolData. If it is a structure,
                        ' only the copy changes.
                        mvrawdat = mvarTankAccVolData
                        With mvrawdat
                            .HeaderColumnNames.Clear()
                            .HeaderColumnNames.Add("")
                            .HeaderColumnNames.Add("Liquid Height")
                            .HeaderColumnNames.Add("Liquid Volume")
                            .CurveType = curvefittypeEnums.curvefittypeXYInterpolation
                        End With
                        Return Tuple.Create("Exists - Table", mvrawdat)


                    Else : Return ("Does Not Exist")
                    End If
                End If

            Case 122    'ReferenceLiquidHeight
                ' A positive UseReferencePressure with no recorded unit reads "Undefined". A
                ' UseReferencePressure of zero or less reads "N/A".
                If (UseReferencePressure > 0) And UnitsExist(ReferenceLiquidHeightUnits) Then
                    Return CStr(ReferenceLiquidHeight) & " " & Units_Mod.GetCustomDisplayUnit(UnitType.distancelengthunits, _
                      ReferenceLiquidHeightUnits).Trim
                Else : Return If(UseReferencePressure > 0, "Undefined", "N/A")
                End If

            Case 123    'Pressure1SpecialTransient
                ' A varying first transient returns its data set with headers set for display,
                ' paired with the label "Yes - Table".
                If mvarTransientData(0).YDataVaries(1) Then
                    mvrawdat = mvarTransientData(0)
                    With mvrawdat
                        .HeaderColumnNames.Clear()
                        .HeaderColumnNames.Add("Data" & vbCrLf & "Point")
                        .HeaderColumnNames.Add("Time")
                        ' The third header follows PctDependentValues: 0 labels the values as
                        ' surface pressure, and any other value as a percentage of steady-state
                        ' pressure.
                        If PctDependentValues = 0 Then
                            .HeaderColumnNames.Add("Surface Pressure")
                        Else
                            .HeaderColumnNames.Add("% Pressure of" & vbCrLf & "Steady State")
                        End If
                        .CurveType = curvefittypeEnums.curvefittypeXYInterpolation
                    End With
                    Return Tuple.Create("Yes - Table", mvrawdat)
                Else : Return ("No")
                End If

            Case 124    'Pressure2SpecialTransient
                ' Same as case 123, applied to the second transient data set.
                If mvarTransientData(1).YDataVaries(1) Then
                    mvrawdat = mvarTransientData(1)
                    With mvrawdat
                        .HeaderColumnNames.Clear()
                        .HeaderColumnNames.Add("Data" & vbCrLf & "Point")
                        .HeaderColumnNames.Add("Time")
                        If PctDependentValues = 0 Then
                            .HeaderColumnNames.Add("Surface Pressure")
                        Else
                            .HeaderColumnNames.Add("% Pressure of" & vbCrLf & "Steady State")
                        End If
                        .CurveType = curvefittypeEnums.curvefittypeXYInterpolation
                    End With
                    Return Tuple.Create("Yes - Table", mvrawdat)
                Else : Return ("No")
                End If

            Case 125    'PctDependentValues
                If PctDependentValues = 0 Then
                    Return ("Yes")
                Else : Return ("No")
                End If


            Case 126    'TransientSpecialCondition
                ' When ShowTransientFeatures() is false, or the code is not one of the four
                ' listed, no Return runs and the function returns Nothing.
                If ShowTransientFeatures() Then
                    Select Case TransientSpecialCondition
                        Case 0
                            Return ("None")
                        Case 1
                            Return ("Ignore Transient")
                        Case 2
                            Return ("Infinite Pipe")
                        Case -1
                            Return ("N/A")

                    End Select


                End If

            Case 127    'RepeatTransient
                ' Only the first element of mvarRepeatTransient is consulted, as in the grid
                ' method.
                If mvarRepeatTransient(0) Then
                    Return ("Yes")
                Else : Return ("No")
                End If

            Case 128    'AbsoluteTime
                ' Zero reads "Start Time". Any other value reads "Event".
                If AbsoluteTime = 0 Then
                    Return ("Start Time")
                Else : Return ("Event")
                End If

            Case 129    'EventParameter(0)
                ' Same rule as the grid: a parameter of zero or more exists, and a negative one
                ' does not.
                If mvarEventParameter(0) >= 0 Then
                    Return ("Exists")
                Else : Return ("Does Not Exist")
                End If

            Case 130    'EventParameter(1)
                If mvarEventParameter(1) >= 0 Then
                    Return ("Exists")
                Else : Return ("Does Not Exist")
                End If

        End Select

    End Function

    'use this function to output custom headers for ModelData list...
    'This function will only be called if NumMDParams Property is > 0...
    Public Function GetCustomHeader() As String
        ' The label is fixed and does not depend on the tank's data.
        Return "[Surge Tank List]"
    End Function
    '==========[END  ] (1/31/07)=========================================================================
    'NEW CODE 2/14/07
    'Ease into this by implementing a subset of the Model Data parameters
    'This subset of parameters will contain unduplicated versions of the
    'Pressure1/2SpecialTransient and SurfacePressure parameters...
    'Eventually, some of the other parameters in the MD parameter list will not
    'be useful to the end user and will be phased out or hidden from view, but
    'they will still need to be available in the MD parameter list for backward
    'compatibility...

    Public Property MDParam(ByVal Index As Integer) As Integer
        Get
            ' With EXE_Mode set, errors inside the getter are skipped instead of raised.
            If EXE_Mode Then
                On Error Resume Next
            End If
            ' Valid indexes run from 1 to mvarNumMDParameters. Any other index, including 0,
            ' leaves the property unassigned, so the getter returns 0.
            If Index > 0 And Index <= mvarNumMDParameters Then MDParam = mvarMDParameters(Index)
        End Get
        Set(ByVal value As Integer)
            'Disable Set Property...
            Exit Property
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored count unchanged. The setter ignores its value, so the count
    ''' changes only when mvarNumMDParameters is written directly.
    ''' </summary>
    Public Property NumMDParams() As Integer
        Get
            NumMDParams = mvarNumMDParameters
        End Get
        Set(ByVal value As Integer)
            'Disable Set Property...
            Exit Property
        End Set
    End Property


End Class
