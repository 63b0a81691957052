' Converts one relief valve setting, chosen by a numeric ID, into a value for display, using the
' valve's own fields and unit settings. The single method answers each ID with either a plain
' string (a label, a number with its display unit, "N/A", "Undefined" or "No") or a Tuple. Each
' Tuple pairs a summary string with a data object whose HeaderColumnNames, and for curve data its
' CurveType, are rewritten before it is returned. The parent junction is used only to find its raw
' data set by file name. IDs with no branch, and branches that exit early, return Nothing, so
' callers must handle String, Tuple and Nothing.
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Native
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.Utils.Menu
Imports System.IO
Imports ImpulseUnits
Imports ImpulseUnits.Units_Mod
Imports ImpulseComponents
Imports Impulse_Mod

Partial Friend Class ReliefValve

#Region " Property and Method Definitions "

    ' Non-COM Visible Properties


    Public Function GetMDParameterValue(ByVal ParentJct As JunctionCommon, ByVal ModelDataID As Integer) As Object


        ' Each Case handles one ID, and the trailing number comments give its value, from 102 to
        ' 134. Only the branch taken assigns the result.
        Select Case ModelDataID
            Case mdUserSpecifiedLoss ' 102
                ' Cv and Kv constants count as defined only when the stored loss value is above
                ' zero. Zero or a negative value adds "(Undefined)" to the label. A LossType
                ' matching none of the branches leaves the result unassigned.
                If LossType = basLosstypeCV Then
                    If mvarUserLossValue > 0 Then GetMDParameterValue = "Cv Constant" Else GetMDParameterValue = "Cv Constant (Undefined)"
                ElseIf LossType = basLosstypeKV Then
                    If mvarUserLossValue > 0 Then GetMDParameterValue = "Kv Constant" Else GetMDParameterValue = "Kv Constant (Undefined)"
                ElseIf LossType = basLosstypeEnums.basLossTypeK Then
                    GetMDParameterValue = "K Factor"
                ElseIf LossType = basLosstypeEnums.basLossTypeVariableK Then
                    GetMDParameterValue = "K Variable"
                ElseIf LossType = basLosstypeEnums.basLossTypeMinorRes Then
                    GetMDParameterValue = "Resistance Curve"
                ElseIf LossType = basLosstypeEnums.basLosstypeVariableCV Then
                    GetMDParameterValue = "Cv Variable"
                ElseIf LossType = basLosstypeEnums.basLosstypeVariableKv Then
                    GetMDParameterValue = "Kv Variable"
                ElseIf LossType = basLossTypeXTCV Then
                    GetMDParameterValue = "Cd Constant"
                Else
                End If

            Case mdUserSpecifiedLossValue ' 103
                If LossType = basLosstypeCV Then
                    ' Cv, Kv and XTCV constants print the number only when it is positive and
                    ' print "Undefined" otherwise. A K factor prints whatever is stored, zero
                    ' included. Every variable or curve loss type prints "Variable".
                    If mvarUserLossValue > 0 Then GetMDParameterValue = ToSTR(mvarUserLossValue) Else GetMDParameterValue = "Undefined"
                ElseIf LossType = basLosstypeKV Then
                    If mvarUserLossValue > 0 Then GetMDParameterValue = ToSTR(mvarUserLossValue) Else GetMDParameterValue = "Undefined"
                ElseIf LossType = basLosstypeEnums.basLossTypeK Then
                    GetMDParameterValue = ToSTR(mvarUserLossValue)
                ElseIf LossType = basLosstypeEnums.basLossTypeVariableK Then
                    GetMDParameterValue = "Variable"
                ElseIf LossType = basLosstypeEnums.basLossTypeMinorRes Then
                    GetMDParameterValue = "Variable"
                ElseIf LossType = basLosstypeEnums.basLosstypeVariableCV Then
                    GetMDParameterValue = "Variable"
                ElseIf LossType = basLosstypeEnums.basLosstypeVariableKv Then
                    GetMDParameterValue = "Variable"
                ElseIf LossType = basLossTypeXTCV Then
                    If mvarUserLossValue > 0 Then GetMDParameterValue = ToSTR(mvarUserLossValue) Else GetMDParameterValue = "Undefined"

                Else
                End If

            Case mdFlowLossUnits ' 104
                Select Case LossType
                    ' Constant loss types report "N/A". Every other type builds a two-line text,
                    ' "Flow: ..." then "Loss: ...", joined by vbCrLf.
                    Case basLosstypeCV, basLosstypeKV, basLosstypeEnums.basLossTypeK
                        GetMDParameterValue = "N/A"
                    Case Else 'may be variable, a resistance, etc
                        Dim Str As String = "Flow: "

                        ' For variable Cv and Kv the "Flow:" line describes a head or pressure
                        ' loss, so its unit comes from the crack pressure settings.
                        ' CrackPressureType 0 uses unit family 0 as head loss. Any other value
                        ' uses the pressure family when Balanced and the pressure-loss family
                        ' otherwise.
                        If LossType = basLosstypeVariableCV Or LossType = basLosstypeVariableKv Then
                            If CrackPressureType = 0 Then
                                Str = Str & "Head Loss, " & GetCustomDisplayUnit(0, CrackPressureUnits).Trim
                            Else
                                Str = Str & "Pressure Loss, " & GetCustomDisplayUnit(
                                  If(Balanced, basUnitPressure, basUnitPressureLoss),
                                    CrackPressureUnits).Trim
                            End If

                        Else
                            ' Other types describe the flow by FlowType. The Reynolds number gets
                            ' no unit. A FlowType outside these four leaves just "Flow: ".
                            If FlowType = basFlowTypeQ Then
                                Str = Str & "Vol. Flow Rate, " & GetCustomDisplayUnit(basUnitVolumetricFlowrate, FlowUnits).Trim
                            ElseIf FlowType = basFlowTypeW Then
                                Str = Str & "Mass Flow Rate, " & GetCustomDisplayUnit(basUnitMassFlowrate, FlowUnits).Trim
                            ElseIf FlowType = basFlowTypeVel Then
                                Str = Str & "Velocity, " & GetCustomDisplayUnit(basUnitVelocity, FlowUnits).Trim
                            ElseIf FlowType = basFlowTypeRe Then
                                Str = Str & "Reynolds No."
                            End If
                        End If

                        Str = Str & vbCrLf & "Loss: "
                        ' The loss line names the dependent quantity. "K" has no unit. A
                        ' resistance curve repeats the head/pressure unit choice made above.
                        ' Variable Cv or Kv show the base unit of their own family rather than a
                        ' stored unit. Example: variable Cv with CrackPressureType 0 gives "Flow:
                        ' Head Loss, <unit>" then "Loss: Cv, <unit>".
                        If LossType = basLosstypeVariableK Then
                            Str = Str & "K"
                        ElseIf LossType = basLosstypeMinorRes Then
                            If CrackPressureType = 0 Then
                                Str = Str & "Head Loss, " & GetCustomDisplayUnit(0, CrackPressureUnits).Trim
                            Else
                                Str = Str & "Pressure Loss, " & GetCustomDisplayUnit(
                                    If(Balanced, basUnitPressure, basUnitPressureLoss),
                                    CrackPressureUnits).Trim
                            End If

                        ElseIf LossType = basLosstypeVariableCV Then
                            Str = Str & "Cv, " & GetCustomDisplayUnit(basunitCV, UnitFamily(basunitCV).BaseUnit.Trim)
                        ElseIf LossType = basLosstypeVariableKv Then
                            Str = Str & "Kv, " & GetCustomDisplayUnit(basunitKv, UnitFamily(basunitKv).BaseUnit.Trim)
                        End If
                        GetMDParameterValue = Str
                End Select

            Case mdLossDataTable ' 105
                Select Case LossType
                    Case basLosstypeCV, basLosstypeKV, basLosstypeEnums.basLossTypeK
                        GetMDParameterValue = "N/A"
                    Case Else 'may be variable, a resistance, etc
                        ' Interpolated and Summer-type fits are reported as five curve-fit
                        ' constants, comma separated, paired with the junction's raw data set when
                        ' one is found.
                        If CurveFitType = basCurveFitTypeXY_Interp Or CurveFitType = basCurveFitTypeSummerCurve Then
                            Dim s As String = ""
                            For i As Integer = 0 To 4
                                If i <> 0 Then s = s & ", "
                                ' Slots past NumCurveFitConsts print as "0". For example,
                                ' NumCurveFitConsts = 2 gives "c0, c1, c2, 0, 0". The test is <=,
                                ' so index NumCurveFitConsts itself is read from the array.
                                If i <= NumCurveFitConsts Then
                                    s = s & ToSTR(mvarCurveFitConstant(i))
                                Else
                                    s = s & "0"
                                End If
                            Next i
                            ' The raw data set is looked up by the parent junction's
                            ' RawDataFileName. When none comes back, only the constants string is
                            ' returned, and the function exits before any header is touched.
                            Dim d1 = ComponentData.RawDataManager(ComponentData.RawDataManager.GetDataSetIndex(ParentJct.RawDataFileName))
                            If d1 Is Nothing Then
                                GetMDParameterValue = s
                                Exit Function
                            End If
                            ' Headers are rebuilt on every call, replacing whatever names the data
                            ' set held, and the first column is left blank. Which pair of names
                            ' follows depends on both VariableDataType and LossType.
                            d1.HeaderColumnNames.Clear()
                            d1.HeaderColumnNames.Add("")
                            If VariableDataType = varyPressureLossData And (LossType = basLosstypeVariableCV Or LossType = basLosstypeVariableKv) Then
                                d1.HeaderColumnNames.Add("Head/Pressure")
                                d1.HeaderColumnNames.Add("Loss Factor")
                            Else
                                d1.HeaderColumnNames.Add("Flow")
                                d1.HeaderColumnNames.Add("Head/Pressure")
                            End If
                            d1.CurveType = CurveFitType
                            ' CurveType is copied from the valve, so the data set carries the
                            ' valve's fit type along with its headers.
                            GetMDParameterValue = Tuple.Create(s, d1)
                        Else
                            ' A plain XY fit gives a table only for pressure-loss data. An XY fit
                            ' with another data type reports "N/A", and any other fit type leaves
                            ' the result unassigned.
                            If CurveFitType = basCurveFitTypeXY Then
                                If VariableDataType = varyPressureLossData Then
                                    ' This repeats the lookup and header rebuild above, with two
                                    ' differences: a missing data set gives "Undefined", and the
                                    ' summary label is "XY-Data" instead of the constants. Inside
                                    ' this branch VariableDataType is already pressure-loss data,
                                    ' so the header choice turns only on LossType.
                                    Dim d1 = ComponentData.RawDataManager(ComponentData.RawDataManager.GetDataSetIndex(ParentJct.RawDataFileName))
                                    If d1 Is Nothing Then
                                        GetMDParameterValue = "Undefined"
                                        Exit Function
                                    End If
                                    d1.HeaderColumnNames.Clear()
                                    d1.HeaderColumnNames.Add("")
                                    If VariableDataType = varyPressureLossData And (LossType = basLosstypeVariableCV Or LossType = basLosstypeVariableKv) Then
                                        d1.HeaderColumnNames.Add("Head/Pressure")
                                        d1.HeaderColumnNames.Add("Loss Factor")
                                    Else
                                        d1.HeaderColumnNames.Add("Flow")
                                        d1.HeaderColumnNames.Add("Head/Pressure")
                                    End If
                                    d1.CurveType = CurveFitType
                                    GetMDParameterValue = Tuple.Create("XY-Data", d1)
                                Else
                                    GetMDParameterValue = "N/A"
                                End If
                            End If
                        End If
                End Select

            Case mdValveType ' 106
                ' These are three separate tests, not an ElseIf chain. A ValveType matching none
                ' of them returns Nothing.
                If ValveType = basvlvtypeRLVINTERNAL Then GetMDParameterValue = "Relief Internal"
                If ValveType = basvlvtypeRLVBLOWTOATMOS Then GetMDParameterValue = "Relief At Exit"
                If ValveType = basvlvtypeRLVINLINE Then GetMDParameterValue = "Relief Inline"
            Case mdCrackPressure ' 107
                ' UnitsExist gates each pressure. With a unit, the value prints with its trimmed
                ' display unit from the family that GetPressureUnitFamily returns. Without one,
                ' the field shows "N/A". Back pressure uses the same pattern.
                If UnitsExist(CrackPressureUnits) Then
                    GetMDParameterValue = ToSTR(CrackPressure) & " " & GetCustomDisplayUnit(GetPressureUnitFamily, CrackPressureUnits).Trim
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case mdBackPressure ' 108
                If UnitsExist(BackPressureUnits) Then
                    GetMDParameterValue = ToSTR(BackPressure) & " " & GetCustomDisplayUnit(GetPressureUnitFamily, BackPressureUnits).Trim
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case mdExitTemperature ' 109
            Case mdBaseArea ' 110
                ' Pipe-derived areas print a label only, while a user area prints its value in
                ' area units. A BaseAreaType outside the listed cases returns Nothing.
                Select Case BaseAreaType
                    Case baseareaUpstreamPipe
                        GetMDParameterValue = "Upstream Pipe"
                    Case baseareaDownstreamPipe
                        GetMDParameterValue = "Downstream Pipe"
                    Case baseareaUserDefined
                        GetMDParameterValue = ToSTR(mvarBaseAreaValue) & " " & GetCustomDisplayUnit(basUnitArea, BaseAreaUnits).Trim
                    ' A user diameter prints in length units.
                    Case baseareaUserDefinedPerDP
                        GetMDParameterValue = ToSTR(mvarBaseAreaValue) & " " & GetCustomDisplayUnit(basUnitLength, BaseAreaUnits).Trim
                    Case baseareaUpstreamReduced
                        GetMDParameterValue = "Upstream Pipe Reduced"
                    Case baseareaDownstreamReduce
                        GetMDParameterValue = "Downstream Pipe Reduced"
                End Select
            Case mdCostOptimizationSetting ' 111
                ' Any flag other than the three known settings reads as "None".
                If mvarOptimizeFlag = OptSized Then
                    GetMDParameterValue = "Sized"
                ElseIf mvarOptimizeFlag = OptIncludeInSizing Then
                    GetMDParameterValue = "Cost in Sizing"
                ElseIf mvarOptimizeFlag = OptReportOnly Then
                    GetMDParameterValue = "Cost Report Only"
                Else
                    GetMDParameterValue = "None"
                End If
            Case mdConstraintList  ' 112

            Case mdConstraintSetting ' 113
                ' Constraint names are stored 1-based and joined with ", ", so names "A" and "B"
                ' give "A, B". With no constraints the answer is "None" at once. A lone constraint
                ' with an empty name yields "" and so becomes "N/A".
                If mvarNumConstraints = 0 Then
                    GetMDParameterValue = "None"
                    Exit Function
                End If
                Dim s As String = ""
                For i As Integer = 1 To mvarNumConstraints
                    If i > 1 Then s = s & ", "
                    s = s & mvarConstraintName(i)
                Next i
                If s = "" Then s = "N/A"
                GetMDParameterValue = s

            Case mdConstraintInfo ' 114
            Case mdLossFactor ' 115
                ' FD and FL are shown only when positive, and zero or negative values print "N/A".
                If FD > 0 Then GetMDParameterValue = ToSTR(FD) Else GetMDParameterValue = "N/A"
            Case mdFlowLength ' 116
                If FL > 0 Then GetMDParameterValue = ToSTR(FL) Else GetMDParameterValue = "N/A"

            Case mdID ' 117
                ' The ID value prints in length units when its unit is set and reads "N/A"
                ' otherwise.
                If UnitsExist(IDUnits) Then
                    GetMDParameterValue = ToSTR(ID) & " " & GetCustomDisplayUnit(basUnitLength, IDUnits).Trim
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case mdPctDependentFlows ' 118
                ' Any nonzero PctDependentValues counts as "Yes".
                If PctDependentValues = 0 Then GetMDParameterValue = "No" Else GetMDParameterValue = "Yes"
            Case mdTransientSpecialCondition ' 119
                ' When transient features are hidden the function exits with no value, so this row
                ' yields Nothing.
                If ComponentData.ShowTransientFeatures() = False Then
                    Exit Function
                End If

                ' Conditions outside the four listed fall to Case Else and return Nothing.
                Select Case TransientSpecialCondition
                    Case Is = TransientSpecialConditionNA
                        GetMDParameterValue = "N/A"
                    Case Is = TransientSpecialConditionNone
                        GetMDParameterValue = "None"
                    Case Is = TransientIgnore
                        GetMDParameterValue = "Ignore Transient"
                    Case Is = TransientInfinitePipe
                        GetMDParameterValue = "Infinite Pipe"
                    Case Else
                End Select

            Case mdCrackTransientData ' 120
                ' A table is offered only when YDataVaries(1) is True for the crack entry;
                ' otherwise the answer is "No". The headers are a two-line "Data Point", then
                ' "Time", then at most one value column.
                If mvarTransientData(basDataIndexCRACK).YDataVaries(1) = True Then
                    Dim d1 = mvarTransientData(basDataIndexCRACK)
                    d1.HeaderColumnNames.Clear()
                    d1.HeaderColumnNames.Add("Data" & vbCrLf & "Point")
                    d1.HeaderColumnNames.Add("Time")
                    ' With PctDependentValues 0 the value column holds the loss quantity itself,
                    ' otherwise a percentage of the steady-state value. Cv and variable Cv share
                    ' "Cv", and Kv and variable Kv share "Kv". XTCV shows "Area". K90, K45, RD,
                    ' SPLIT and resistance-curve types add no third header.
                    If PctDependentValues = 0 Then
                        Select Case LossType
                            Case basLosstypeCV, basLosstypeEnums.basLosstypeVariableCV
                                d1.HeaderColumnNames.Add("Cv")
                            Case basLosstypeEnums.basLossTypeK
                                d1.HeaderColumnNames.Add("K")
                            Case basLosstypeEnums.basLossTypeK90
                            Case basLosstypeEnums.basLosstypeK45
                            Case basLosstypeEnums.basLossTypeRD
                            Case basLosstypeEnums.basLosstypeSPLIT
                            Case basLosstypeEnums.basLossTypeMinorRes
                            Case basLosstypeEnums.basLosstypeKV, basLosstypeEnums.basLosstypeVariableKv
                                d1.HeaderColumnNames.Add("Kv")
                            Case basLossTypeXTCV
                                d1.HeaderColumnNames.Add("Area")
                        End Select
                    Else
                        Select Case LossType
                            Case basLosstypeCV, basLosstypeEnums.basLosstypeVariableCV
                                d1.HeaderColumnNames.Add("% Cv of " & vbCrLf & "Steady State")
                            Case basLosstypeEnums.basLossTypeK
                                d1.HeaderColumnNames.Add("% K of " & vbCrLf & "Steady State")
                            Case basLosstypeEnums.basLossTypeK90
                            Case basLosstypeEnums.basLosstypeK45
                            Case basLosstypeEnums.basLossTypeRD
                            Case basLosstypeEnums.basLosstypeSPLIT
                            Case basLosstypeEnums.basLossTypeMinorRes
                            Case basLosstypeEnums.basLosstypeKV, basLosstypeEnums.basLosstypeVariableKv
                                d1.HeaderColumnNames.Add("% Kv of " & vbCrLf & "Steady State")
                            Case basLossTypeXTCV
                                d1.HeaderColumnNames.Add("% Area of " & vbCrLf & "Steady State")
                        End Select
                    End If
                    ' The tuple pairs the label "Yes - Table" with the crack transient data entry
                    ' itself, after its headers have been rewritten.
                    GetMDParameterValue = Tuple.Create("Yes - Table", d1)
                Else
                    GetMDParameterValue = "No"
                End If

            Case mdCloseTransientData ' 121
                ' Closing data follows the same rules as the crack data above. It differs only in
                ' reading the basDataindexCLOSE entry.
                If mvarTransientData(basDataindexCLOSE).YDataVaries(1) = True Then

                    Dim d1 = mvarTransientData(basDataindexCLOSE)
                    d1.HeaderColumnNames.Clear()
                    d1.HeaderColumnNames.Add("Data" & vbCrLf & "Point")
                    d1.HeaderColumnNames.Add("Time")
                    If PctDependentValues = 0 Then
                        Select Case LossType
                            Case basLosstypeCV, basLosstypeEnums.basLosstypeVariableCV
                                d1.HeaderColumnNames.Add("Cv")
                            Case basLosstypeEnums.basLossTypeK
                                d1.HeaderColumnNames.Add("K")
                            Case basLosstypeEnums.basLossTypeK90
                            Case basLosstypeEnums.basLosstypeK45
                            Case basLosstypeEnums.basLossTypeRD
                            Case basLosstypeEnums.basLosstypeSPLIT
                            Case basLosstypeEnums.basLossTypeMinorRes
                            Case basLosstypeEnums.basLosstypeKV, basLosstypeEnums.basLosstypeVariableKv
                                d1.HeaderColumnNames.Add("Kv")
                            Case basLossTypeXTCV
                                d1.HeaderColumnNames.Add("Area")
                        End Select
                    Else
                        Select Case LossType
                            Case basLosstypeCV, basLosstypeEnums.basLosstypeVariableCV
                                d1.HeaderColumnNames.Add("% Cv of " & vbCrLf & "Steady State")
                            Case basLosstypeEnums.basLossTypeK
                                d1.HeaderColumnNames.Add("% K of " & vbCrLf & "Steady State")
                            Case basLosstypeEnums.basLossTypeK90
                            Case basLosstypeEnums.basLosstypeK45
                            Case basLosstypeEnums.basLossTypeRD
                            Case basLosstypeEnums.basLosstypeSPLIT
                            Case basLosstypeEnums.basLossTypeMinorRes
                            Case basLosstypeEnums.basLosstypeKV, basLosstypeEnums.basLosstypeVariableKv
                                d1.HeaderColumnNames.Add("% Kv of " & vbCrLf & "Steady State")
                            Case basLossTypeXTCV
                                d1.HeaderColumnNames.Add("% Area of " & vbCrLf & "Steady State")
                        End Select
                    End If
                    GetMDParameterValue = Tuple.Create("Yes - Table", d1)
                Else
                    GetMDParameterValue = "No"
                End If

            Case mdRefDensityType ' 122
                Select Case RefDensityType
                    Case refdensityEnum.NoCorrection
                        ' The two fixed labels end in a tab. The user-specified case uses the
                        ' value's own ToString rather than ToSTR and leaves its unit untrimmed.
                        GetMDParameterValue = "No Correction" & vbTab
                    Case refdensityEnum.WaterAtSTP
                        GetMDParameterValue = "Water @STP" & vbTab
                    Case refdensityEnum.UserSpecified
                        GetMDParameterValue = RefDensityUserValue.ToString & " " & GetCustomDisplayUnit(basUnitDensity, RefDensityUserUnits)
                End Select
            Case mdOpeningType ' 123
                ' Opening types outside the three listed exit without a value.
                Select Case OpeningType
                    Case basOpeninginstant
                        GetMDParameterValue = "Instant"
                    Case basOpeningTime
                        GetMDParameterValue = "Time"
                    Case basOpeningPressure
                        GetMDParameterValue = "Pressure"
                    Case Else
                        Exit Function
                End Select
            Case mdClosingType ' 124
                ' Closing has a fourth choice, "Never". Any other closing type exits without a
                ' value.
                Select Case ClosingType
                    Case basClosinginstant
                        GetMDParameterValue = "Instant"
                    Case basClosingtime
                        GetMDParameterValue = "Time"
                    Case basClosingpressure
                        GetMDParameterValue = "Pressure"
                    Case basClosingNever
                        GetMDParameterValue = "Never"
                    Case Else
                        Exit Function
                End Select
            Case mdLVBalanced ' 125
                If Balanced = True Then
                    GetMDParameterValue = "Yes"
                Else
                    GetMDParameterValue = "No"
                End If
            Case mdLVVariableType ' 126
                ' Logarithmic data is labelled "Linear" and pressure-loss data "Non-linear". Any
                ' other value returns Nothing.
                Select Case VariableDataType ' (the pressure loss data type)
                    Case varyLogarithmicData
                        GetMDParameterValue = "Linear"
                    Case varyPressureLossData
                        GetMDParameterValue = "Non-linear"
                    Case Else
                        Exit Function
                End Select
            Case mdOverPressure ' 127
                ' Unlike crack and back pressure, a missing unit here reads "Undefined". Blowdown
                ' pressure below does the same.
                If UnitsExist(OverPressureUnits) Then
                    GetMDParameterValue = ToSTR(OverPressure) & " " & GetCustomDisplayUnit(GetPressureUnitFamily, OverPressureUnits).Trim
                Else
                    GetMDParameterValue = "Undefined"
                End If
            Case mdBlowDownPressure ' 128
                If UnitsExist(BlowdownPressureUnits) Then
                    GetMDParameterValue = ToSTR(BlowdownPressure) & " " & GetCustomDisplayUnit(GetPressureUnitFamily, BlowdownPressureUnits).Trim
                Else
                    GetMDParameterValue = "Undefined"
                End If
            Case mdLVScoutRemote ' 129
            Case mdLvRemoteSensing ' 130
                If UseRemoteSensing Then
                    ' The text has up to three vbCrLf-separated lines: the remote high setpoint,
                    ' surge anticipation (with the low setpoint when it is on) and the remote
                    ' pipe.
                    Dim s As String = "Remote Sensing = Yes, " & ToSTR(RemoteSetpointHigh) & " " & GetCustomDisplayUnit(GetPressureUnitFamily, RemoteSetpointHighUnits).Trim
                    If UseSurgeAnticipation Then s = s & vbCrLf & "Surge Anticipation = Yes, " & ToSTR(RemoteSetpointLow) & " " & GetCustomDisplayUnit(GetPressureUnitFamily, RemoteSetpointLowUnits).Trim Else s = s & vbCrLf & "Surge Anticipation = No"
                    ' RemotePipeNumber is a tag, not an index. PipeIndexFromTag maps it to a
                    ' PipeObj slot, whose Number is shown after "P". A negative tag means no pipe.
                    ' Any location other than basFIXEDPIPEINLET is labelled "(Outlet)".
                    If RemotePipeNumber >= 0 Then
                        s &= vbCrLf & "Remote Pipe = P" & PipeObj(PipeIndexFromTag(RemotePipeNumber)).Number & If(RemoteLocationType <> basFIXEDPIPEINLET, "(Outlet)", "(Inlet)")
                    Else
                        s &= vbCrLf & "Remote Pipe = None"
                    End If
                    GetMDParameterValue = s
                Else
                    GetMDParameterValue = "Remote Sensing = No"
                End If
            Case mdLvRapidOpenClose ' 131
                ' Both rate flags give "Yes - Opening and Closing". The closing flag alone gives
                ' "Yes - Closing Only". The opening flag alone gives "No - Opening Only".
                If ApplyClosingRate And ApplyOpeningRate Then
                    GetMDParameterValue = "Yes - Opening and Closing"
                ElseIf ApplyClosingRate Then
                    GetMDParameterValue = "Yes - Closing Only"
                ElseIf ApplyOpeningRate Then
                    GetMDParameterValue = "No - Opening Only"
                Else
                    GetMDParameterValue = "No"
                End If
            Case mdLossCDA ' 132
                Dim s As String = ""
                ' Only the XTCV loss type has this setting, and every other type returns "N/A".
                ' The text is the data source, then " - ", then the flow area with its unit. The
                ' API 526 source also shows the designation text from Get_API526_DesignationText.
                If LossType = basLossTypeXTCV Then
                    If CdADataSource = effectiveorfareaSourceEnum.API526 Then
                        s &= "API 526, Designation " & Get_API526_DesignationText(API526Designation) & " - "
                    Else
                        s &= "User Specified - "
                    End If
                Else
                    GetMDParameterValue = "N/A"
                    Exit Function
                End If
                ' If the flow area has no unit, the source label is kept and "Undefined" is
                ' appended to it.
                If UnitsExist(mvarFlowAreaUnits) Then
                    s &= ToSTR(mvarFlowArea) & " " & GetCustomDisplayUnit(basUnitArea, mvarFlowAreaUnits).Trim
                Else
                    s &= "Undefined"
                End If
                GetMDParameterValue = s
            Case mdCvKvXtData ' 133
                ' A Cv/xT table exists when it has any data points. Its headers become blank, "Cv"
                ' and "xT", and its curve type is set to XY interpolation regardless of the
                ' valve's CurveFitType.
                If mvarUserCvKv_XtInfo.NumDataPoints > 0 Then
                    Dim d1 = mvarUserCvKv_XtInfo
                    d1.HeaderColumnNames.Clear()
                    d1.HeaderColumnNames.Add("")
                    d1.HeaderColumnNames.Add("Cv")
                    d1.HeaderColumnNames.Add("xT")
                    d1.CurveType = curvefittypeEnums.curvefittypeXYInterpolation
                    GetMDParameterValue = Tuple.Create("Yes - Table", d1)
                Else
                    GetMDParameterValue = "No"
                End If
            Case mdExitTemp ' 134
                If UnitsExist(ExitTemperatureUnits) Then
                    ' Exit temperature prints with its display unit untrimmed, and a missing unit
                    ' gives "Undefined".
                    GetMDParameterValue = ToSTR(ExitTemperature) & " " & GetCustomDisplayUnit(basUnitTemperature, ExitTemperatureUnits)
                Else
                    GetMDParameterValue = "Undefined"
                End If
        End Select

    End Function
#End Region

#Region " Declarations "

#End Region

End Class
