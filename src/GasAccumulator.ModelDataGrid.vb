' Turns the accumulator's model-data parameters into text in two forms, both keyed by the same
' numeric parameter IDs. FillJctTypeMDGrid appends tab-prefixed cells for one ID to a caller-owned
' StringBuilder. GetMDParameterValue returns a readable string for one ID. Both choose what to
' emit from mode fields such as GasVolumeType, TankGeometry, FlowRestrictor, ConnectorPipe and
' UseReferencePressure. Each value that has units is paired with a label from
' GetCustomDisplayUnit, but only when UnitsExist holds for its unit field. MDParam and NumMDParams
' expose the stored list of parameter IDs by 1-based index, along with its count.
Partial Class GasAccumulator
    ''' <summary>
    ''' Each branch appends cells that each start with vbTab, so one call adds one or more cells to
    ''' the current row in ClipSB. Within an ID, the branches shown append the same number of tabs
    ''' whether or not data is set. For example, ID 118 always adds four cells and ID 125 four,
    ''' which keeps later columns aligned. If an enum field holds a value none of its Case arms
    ''' list, nothing is appended for that ID.
    ''' </summary>
    Public Sub FillJctTypeMDGrid(ByRef ParentObj As JunctionCommon, ByRef ParamNum As Integer, ByRef ClipSB As Text.StringBuilder)
        ' Only in EXE_Mode does a failing statement, such as a unit lookup, get skipped so the row
        ' is still written. Outside that mode the error propagates to the caller.
        If EXE_Mode Then On Error Resume Next
        Select Case ParamNum
            Case 102
                ' A polytropic exponent of zero or below is treated as not set and becomes a
                ' single empty cell.
                If Polytropic > 0! Then
                    ' String concatenation with a Single uses VB's culture-dependent number
                    ' formatting, so the decimal separator follows the current culture.
                    ClipSB.Append(vbTab & Polytropic)
                Else
                    ClipSB.Append(vbTab)
                End If
            Case 104
                ' ID 104 writes three cells: a label, the volume and its unit. Both isothermal and
                ' nonIsothermal are labelled "Precharge Volume"; only gasVolumeKnown is labelled
                ' "Actual Volume".
                Select Case GasVolumeType
                    Case steadyStateGasVolumeCalculationType.gasVolumeKnown
                        ClipSB.Append(vbTab & "Actual Volume")
                        If UnitsExist(InitialVolumeUnits) = True Then
                            ClipSB.Append(vbTab & InitialVolume)
                            ' Base index 2 accompanies every volume value in this file
                            ' (InitialVolume, MaxVolume, MinVolume, TankVolume and the
                            ' variable-geometry volume).
                            ClipSB.Append(vbTab & GetCustomDisplayUnit(2, InitialVolumeUnits))
                        Else
                            ClipSB.Append(vbTab & vbTab)
                        End If
                    Case steadyStateGasVolumeCalculationType.isothermal
                        ClipSB.Append(vbTab & "Precharge Volume")
                        If UnitsExist(InitialVolumeUnits) = True Then
                            ClipSB.Append(vbTab & InitialVolume)
                            ClipSB.Append(vbTab & GetCustomDisplayUnit(2, InitialVolumeUnits))
                        Else
                            ClipSB.Append(vbTab & vbTab)
                        End If
                    Case steadyStateGasVolumeCalculationType.nonIsothermal
                        ClipSB.Append(vbTab & "Precharge Volume")
                        If UnitsExist(InitialVolumeUnits) = True Then
                            ClipSB.Append(vbTab & InitialVolume)
                            ClipSB.Append(vbTab & GetCustomDisplayUnit(2, InitialVolumeUnits))
                        Else
                            ClipSB.Append(vbTab & vbTab)
                        End If
                End Select
            ' The reference pressure applies only to the two precharge modes. For gasVolumeKnown,
            ' two empty cells hold its place so the column count matches the other modes.
            Case 105
                Select Case GasVolumeType
                    Case steadyStateGasVolumeCalculationType.gasVolumeKnown
                        ClipSB.Append(vbTab & vbTab)
                    Case steadyStateGasVolumeCalculationType.isothermal
                        If UnitsExist(GasReferencePressureUnits) = True Then
                            ClipSB.Append(vbTab & GasReferencePressure)
                            ClipSB.Append(vbTab & GetCustomDisplayUnit(6, GasReferencePressureUnits))
                        Else
                            ClipSB.Append(vbTab & vbTab)
                        End If
                    Case steadyStateGasVolumeCalculationType.nonIsothermal
                        If UnitsExist(GasReferencePressureUnits) = True Then
                            ClipSB.Append(vbTab & GasReferencePressure)
                            ClipSB.Append(vbTab & GetCustomDisplayUnit(6, GasReferencePressureUnits))
                        Else
                            ClipSB.Append(vbTab & vbTab)
                        End If
                End Select
            ' The reference temperature is written only for nonIsothermal; the other two modes get
            ' two blank cells.
            Case 106
                Select Case GasVolumeType
                    Case steadyStateGasVolumeCalculationType.gasVolumeKnown
                        ClipSB.Append(vbTab & vbTab)
                    Case steadyStateGasVolumeCalculationType.isothermal
                        ClipSB.Append(vbTab & vbTab)
                    Case steadyStateGasVolumeCalculationType.nonIsothermal
                        If UnitsExist(GasReferenceTemperatureUnits) = True Then
                            ClipSB.Append(vbTab & GasReferenceTemperature)
                            ClipSB.Append(vbTab & GetCustomDisplayUnit(7, GasReferenceTemperatureUnits))
                        Else
                            ClipSB.Append(vbTab & vbTab)
                        End If
                End Select
            ' ID 107 writes three cells: source label, value and unit. With gasVolumeKnown or
            ' isothermal all three are blank.
            Case 107
                Select Case GasVolumeType
                    Case steadyStateGasVolumeCalculationType.gasVolumeKnown
                        ClipSB.Append(vbTab & vbTab & vbTab)
                    Case steadyStateGasVolumeCalculationType.isothermal
                        ClipSB.Append(vbTab & vbTab & vbTab)
                    Case steadyStateGasVolumeCalculationType.nonIsothermal
                        If UserSpecifiedLiquidTemperature = True Then
                            ClipSB.Append(vbTab & "User Specified")
                            If UnitsExist(SteadyStateLiquidTemperatureUnits) = True Then
                                ClipSB.Append(vbTab & SteadyStateLiquidTemperature)
                                ClipSB.Append(vbTab & GetCustomDisplayUnit(7, SteadyStateLiquidTemperatureUnits))
                            Else
                                ClipSB.Append(vbTab & vbTab)
                            End If
                        Else
                            ' When the temperature comes from fluid properties there is no stored
                            ' value to show, so the value and unit cells stay empty after the
                            ' label.
                            ClipSB.Append(vbTab & "Fluid Properties")
                            ClipSB.Append(vbTab & vbTab)
                        End If
                End Select
            ' The maximum and minimum each occupy a value/unit pair. When MaxMinGasVolumeUnits is
            ' unset, all four cells are blank.
            Case 118
                If UnitsExist(MaxMinGasVolumeUnits) = True Then
                    ' A limit of zero or below is blanked on its own. For example, MaxVolume = 5
                    ' and MinVolume = 0 gives tab, 5, tab, unit, tab, tab.
                    If MaxVolume > 0! Then
                        ClipSB.Append(vbTab & MaxVolume)
                        ClipSB.Append(vbTab & GetCustomDisplayUnit(2, MaxMinGasVolumeUnits))
                    Else
                        ClipSB.Append(vbTab & vbTab)
                    End If
                    If MinVolume > 0! Then
                        ClipSB.Append(vbTab & MinVolume)
                        ClipSB.Append(vbTab & GetCustomDisplayUnit(2, MaxMinGasVolumeUnits))
                    Else
                        ClipSB.Append(vbTab & vbTab)
                    End If
                Else
                    ClipSB.Append(vbTab & vbTab & vbTab & vbTab)
                End If
            ' The discharge coefficients are written whatever FlowRestrictor holds. Only the
            ' positive check decides between a value and an empty cell.
            Case 109
                If Cd_In > 0! Then
                    ClipSB.Append(vbTab & Cd_In)
                Else
                    ClipSB.Append(vbTab)
                End If
                If Cd_Out > 0! Then
                    ClipSB.Append(vbTab & Cd_Out)
                Else
                    ClipSB.Append(vbTab)
                End If
            Case 110
                If UnitsExist(FlowAreaUnits) Then
                    ClipSB.Append(vbTab & FlowArea)
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(1, FlowAreaUnits))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
                'Below are the fields for Connector Pipe
            Case 112
                If FrictionFactor > 0! Then
                    ClipSB.Append(vbTab & FrictionFactor)
                Else
                    ClipSB.Append(vbTab)
                End If
            Case 113
                ' Pipe diameter uses base index 10, while PipeArea and FlowArea use 1, and Length
                ' and ElevChange use 0.
                If UnitsExist(PipeDiameterUnits) Then
                    ClipSB.Append(vbTab & PipeDiameter)
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(10, PipeDiameterUnits))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            Case 114
                If UnitsExist(PipeAreaUnits) Then
                    ClipSB.Append(vbTab & PipeArea)
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(1, PipeAreaUnits))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            Case 115
                If UnitsExist(LengthUnits) Then
                    ClipSB.Append(vbTab & Length)
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(0, LengthUnits))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            Case 116
                If UnitsExist(ElevChangeUnits) Then
                    ClipSB.Append(vbTab & ElevChange)
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(0, ElevChangeUnits))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            Case 117
                ' VB's And evaluates both sides, so UnitsExist is called even when
                ' UseReferencePressure is False.
                If UseReferencePressure And UnitsExist(ReferencePressureUnits) Then
                    Dim BaseUnit As Integer
                    ' The unit family depends on ReferencePressureType: type 1 pairs the value
                    ' with base index 6, the same index used for the other pressures here. Any
                    ' other type uses 0.
                    If ReferencePressureType = 1 Then
                        BaseUnit = 6
                    Else
                        BaseUnit = 0
                    End If
                    ClipSB.Append(vbTab & ReferencePressure)
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(BaseUnit, ReferencePressureUnits))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            Case 119
                ' The relief pressure is shown only when a relief is present and its units are
                ' set. Otherwise two blank cells keep the width.
                If Acc_ReliefExists = True And UnitsExist(Max_Pressure_Acc_UserUnits) = True Then
                    ClipSB.Append(vbTab & Max_Pressure_Acc_User)
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(6, Max_Pressure_Acc_UserUnits))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            Case 120
                ' One cell names the geometry. Vertical and horizontal share a Case arm and are
                ' split again inside it.
                Select Case TankGeometry
                    Case tankGeometryType.unspecified
                        ClipSB.Append(vbTab & "Unspecified")
                    Case tankGeometryType.vertical, tankGeometryType.horizontal
                        If TankGeometry = tankGeometryType.vertical Then
                            ClipSB.Append(vbTab & "Vertical")
                        ElseIf TankGeometry = tankGeometryType.horizontal Then
                            ClipSB.Append(vbTab & "Horizontal")
                        End If
                    Case tankGeometryType.variableGeometry
                        ClipSB.Append(vbTab & "Variable Geometry")
                End Select
            Case 121
                Select Case TankGeometry
                    Case tankGeometryType.unspecified
                        ClipSB.Append(vbTab)
                    Case tankGeometryType.vertical, tankGeometryType.horizontal
                        ' The cap style applies only to cylindrical tanks. The other geometries
                        ' get one empty cell, and a TankCaps value not listed here appends
                        ' nothing.
                        Select Case TankCaps
                            Case tankCapType.semiElliptical
                                ClipSB.Append(vbTab & "Semi-elliptical")
                            Case tankCapType.spherical
                                ClipSB.Append(vbTab & "Spherical")
                            Case tankCapType.ASME_F_and_D
                                ClipSB.Append(vbTab & "ASME F&D")
                            Case tankCapType.ASME_80_10_F_and_D
                                ClipSB.Append(vbTab & "ASME 80/10 F&D")
                            Case tankCapType.ASME_80_6_F_and_D
                                ClipSB.Append(vbTab & "ASME 80/6 F&D")
                            Case tankCapType.Flat
                                ClipSB.Append(vbTab & "Flat")
                        End Select
                    Case tankGeometryType.variableGeometry
                        ClipSB.Append(vbTab)
                End Select
            Case 123
                Select Case TankGeometry
                    Case tankGeometryType.unspecified
                        ClipSB.Append(vbTab & vbTab)
                    Case tankGeometryType.vertical, tankGeometryType.horizontal
                        If UnitsExist(TankVolumeUnits) = True Then
                            ClipSB.Append(vbTab & TankVolume)
                            ClipSB.Append(vbTab & GetCustomDisplayUnit(2, TankVolumeUnits))
                        Else
                            ClipSB.Append(vbTab & vbTab)
                        End If
                    Case tankGeometryType.variableGeometry
                        ' For variable geometry the volume shown is the Y value at index
                        ' NumDataPoints, column 1, which is the last point of the table. Its unit
                        ' comes from VariableGeometryVolumeUnits rather than TankVolumeUnits. An
                        ' empty table yields two blank cells.
                        If mvarTankVariableGeometryData.NumDataPoints > 0 Then
                            ClipSB.Append(vbTab & mvarTankVariableGeometryData.YValue(mvarTankVariableGeometryData.NumDataPoints, 1))
                            ClipSB.Append(vbTab & GetCustomDisplayUnit(2, VariableGeometryVolumeUnits))
                        Else
                            ClipSB.Append(vbTab & vbTab)
                        End If
                End Select
            Case 125
                ' ID 125 writes two value/unit pairs: the first is the vertical height, the second
                ' the horizontal length. TankHeightOrLength fills whichever pair matches the
                ' orientation. For example, a vertical tank with height 3 gives tab, 3, tab, unit,
                ' tab, tab.
                Select Case TankGeometry
                    Case tankGeometryType.unspecified
                        ClipSB.Append(vbTab & vbTab)
                        ClipSB.Append(vbTab & vbTab)
                    Case tankGeometryType.vertical, tankGeometryType.horizontal
                        If TankGeometry = tankGeometryType.vertical Then
                            If UnitsExist(TankHeightOrLengthUnits) Then
                                ClipSB.Append(vbTab & TankHeightOrLength)
                                ClipSB.Append(vbTab & GetCustomDisplayUnit(0, TankHeightOrLengthUnits))
                            Else
                                ClipSB.Append(vbTab & vbTab)
                            End If
                        ElseIf TankGeometry = tankGeometryType.horizontal Then
                            ClipSB.Append(vbTab & vbTab)
                        End If
                        If TankGeometry = tankGeometryType.vertical Then
                            ClipSB.Append(vbTab & vbTab)
                        ElseIf TankGeometry = tankGeometryType.horizontal Then
                            If UnitsExist(TankHeightOrLengthUnits) Then
                                ClipSB.Append(vbTab & TankHeightOrLength)
                                ClipSB.Append(vbTab & GetCustomDisplayUnit(0, TankHeightOrLengthUnits))
                            Else
                                ClipSB.Append(vbTab & vbTab)
                            End If
                        End If
                    ' Variable geometry puts the X value of the last table point, with
                    ' VariableGeometryHeightUnits, in the height slot. The length slot is always
                    ' blank.
                    Case tankGeometryType.variableGeometry
                        If mvarTankVariableGeometryData.NumDataPoints > 0 Then
                            ClipSB.Append(vbTab & mvarTankVariableGeometryData.XValue(mvarTankVariableGeometryData.NumDataPoints))
                            ClipSB.Append(vbTab & GetCustomDisplayUnit(0, VariableGeometryHeightUnits))
                        Else
                            ClipSB.Append(vbTab & vbTab)
                        End If
                        ClipSB.Append(vbTab & vbTab)
                End Select
            Case 124
                Select Case TankGeometry
                    Case tankGeometryType.unspecified
                        ClipSB.Append(vbTab & vbTab)
                    Case tankGeometryType.vertical, tankGeometryType.horizontal
                        ' Diameter is written only for cylindrical tanks. The unspecified and
                        ' variable geometries keep two blank cells.
                        If UnitsExist(TankDiameterUnits) = True Then
                            ClipSB.Append(vbTab & TankDiameter)
                            ClipSB.Append(vbTab & GetCustomDisplayUnit(0, TankDiameterUnits))
                        Else
                            ClipSB.Append(vbTab & vbTab)
                        End If
                    Case tankGeometryType.variableGeometry
                        ClipSB.Append(vbTab & vbTab)
                End Select
            Case 126
                ' One cell reports whether the variable-geometry table has any points. The other
                ' geometries leave it empty.
                Select Case TankGeometry
                    Case tankGeometryType.unspecified
                        ClipSB.Append(vbTab)
                    Case tankGeometryType.vertical, tankGeometryType.horizontal
                        ClipSB.Append(vbTab)
                    Case tankGeometryType.variableGeometry
                        If mvarTankVariableGeometryData.NumDataPoints > 0 Then
                            ClipSB.Append(vbTab & "Exists")
                        Else
                            ClipSB.Append(vbTab & "Does Not Exist")
                        End If
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Returns display text for one ID. "N/A" means the feature is off, and "Undefined" means it is
    ''' on but the value or its units are not set. IDs without a Case here, such as 105 to 107 and
    ''' 120 to 126, never assign the function result, so they return Nothing.
    ''' </summary>
    Public Function GetMDParameterValue(ByVal ParentJct As JunctionCommon, ByVal ModelDataID As Integer) As String
        Select Case ModelDataID
            Case 102
                If Polytropic > 0! Then
                    ' The Single is implicitly converted to a String on assignment to the function
                    ' result.
                    GetMDParameterValue = Polytropic
                Else
                    GetMDParameterValue = "Undefined"
                End If
            Case 104
                ' ID 104 combines volume and reference pressure on two lines joined by vbCrLf. Any
                ' mode other than gasVolumeKnown is labelled "Reference Volume". The pressure line
                ' is included even for gasVolumeKnown, where the grid leaves it blank.
                Dim Temp As String = "Volume Type = "
                If GasVolumeType = steadyStateGasVolumeCalculationType.gasVolumeKnown Then
                    Temp &= "Actual Volume - "
                Else
                    Temp &= "Reference Volume - "
                End If
                If UnitsExist(InitialVolumeUnits) Then
                    ' Trim strips spaces around the unit label so exactly one space separates
                    ' number and unit.
                    Temp &= InitialVolume & " " & GetCustomDisplayUnit(2, InitialVolumeUnits).Trim
                Else
                    Temp &= "Undefined"
                End If
                If UnitsExist(GasReferencePressureUnits) Then
                    Temp &= vbCrLf & "Reference Pressure = " & GasReferencePressure & " " & GetCustomDisplayUnit(6, GasReferencePressureUnits).Trim
                Else
                    Temp &= vbCrLf & "Reference Pressure = Undefined"
                End If
                GetMDParameterValue = Temp
            Case 118
                ' The whole entry is N/A when MaxMinGasVolumeUnits are not set. Within it, a limit
                ' of zero or below prints as N/A.
                If UnitsExist(MaxMinGasVolumeUnits) Then
                    ' For example, MaxVolume = 2 and MinVolume = 0 give "Max = 2 <unit>, Min =
                    ' N/A".
                    Dim Temp As String = ""
                    Temp &= "Max = "
                    If MaxVolume > 0! Then
                        Temp &= MaxVolume & " " & GetCustomDisplayUnit(2, MaxMinGasVolumeUnits).Trim & ", "
                    Else
                        Temp &= "N/A, "
                    End If
                    Temp &= "Min = "
                    If MinVolume > 0! Then
                        Temp &= MinVolume & " " & GetCustomDisplayUnit(2, MaxMinGasVolumeUnits).Trim
                    Else
                        Temp &= "N/A"
                    End If
                    GetMDParameterValue = Temp
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case 109
                ' Unlike the grid, the coefficients are reported only when FlowRestrictor is set.
                ' For example, Cd_In = 0.6 and Cd_Out = 0 give "0.6, Undefined".
                If FlowRestrictor Then
                    Dim Temp As String = ""
                    If Cd_In > 0! Then
                        Temp &= Cd_In & ", "
                    Else
                        Temp &= "Undefined, "
                    End If
                    If Cd_Out > 0! Then
                        Temp &= Cd_Out
                    Else
                        Temp &= "Undefined"
                    End If
                    GetMDParameterValue = Temp
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case 110
                If FlowRestrictor Then
                    If UnitsExist(FlowAreaUnits) Then
                        GetMDParameterValue = FlowArea & " " & GetCustomDisplayUnit(1, FlowAreaUnits).Trim
                    Else
                        GetMDParameterValue = "Undefined"
                    End If
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case 112
                ' IDs 112 to 116 all depend on ConnectorPipe, so a tank without a connector pipe
                ' reports "N/A" for each of them.
                If ConnectorPipe Then
                    If FrictionFactor > 0! Then
                        GetMDParameterValue = FrictionFactor
                    Else
                        GetMDParameterValue = "Undefined"
                    End If
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case 113
                If ConnectorPipe Then
                    If UnitsExist(PipeDiameterUnits) Then
                        GetMDParameterValue = PipeDiameter & " " & GetCustomDisplayUnit(10, PipeDiameterUnits).Trim
                    Else
                        GetMDParameterValue = "Undefined"
                    End If
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case 114
                If ConnectorPipe Then
                    If UnitsExist(PipeAreaUnits) Then
                        GetMDParameterValue = PipeArea & " " & GetCustomDisplayUnit(1, PipeAreaUnits).Trim
                    Else
                        GetMDParameterValue = "Undefined"
                    End If
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case 115
                If ConnectorPipe Then
                    If UnitsExist(LengthUnits) Then
                        GetMDParameterValue = Length & " " & GetCustomDisplayUnit(0, LengthUnits).Trim
                    Else
                        GetMDParameterValue = "Undefined"
                    End If
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case 116
                If ConnectorPipe Then
                    If UnitsExist(ElevChangeUnits) Then
                        GetMDParameterValue = ElevChange & " " & GetCustomDisplayUnit(0, ElevChangeUnits).Trim
                    Else
                        GetMDParameterValue = "Undefined"
                    End If
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case 117
                ' This is a three-way result: the value with its unit, "Undefined" when the
                ' reference pressure is enabled but its units are missing, and "N/A" when it is
                ' disabled. The base unit follows ReferencePressureType in the same way as in the
                ' grid.
                If UseReferencePressure And UnitsExist(ReferencePressureUnits) Then
                    Dim BaseUnit As Integer
                    If ReferencePressureType = 1 Then
                        BaseUnit = 6
                    Else
                        BaseUnit = 0
                    End If
                    GetMDParameterValue = ReferencePressure & " " & GetCustomDisplayUnit(BaseUnit, ReferencePressureUnits).Trim
                ElseIf UseReferencePressure Then
                    GetMDParameterValue = "Undefined"
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case 119
                ' This follows the same three-way pattern as ID 117, with Acc_ReliefExists acting
                ' as the enabling flag.
                If Acc_ReliefExists = True And UnitsExist(Max_Pressure_Acc_UserUnits) = True Then
                    GetMDParameterValue = Max_Pressure_Acc_User & " " & GetCustomDisplayUnit(6, Max_Pressure_Acc_UserUnits).Trim
                ElseIf Acc_ReliefExists = True Then
                    GetMDParameterValue = "Undefined"
                Else
                    GetMDParameterValue = "N/A"
                End If
        End Select
    End Function
    ''' <summary>
    ''' Returns a fixed bracketed section header that does not depend on any field.
    ''' </summary>
    Public Function GetCustomHeader() As String
        Return "[Gas Accumulator List]"
    End Function
    ''' <summary>
    ''' As the Default property, obj(i) returns the parameter ID stored at position i. Indexes
    ''' outside 1 to mvarNumMDParameters assign nothing, so the getter returns 0. The setter
    ''' discards the value.
    ''' </summary>
    Default Public Property MDParam(ByVal Index As Integer) As Integer
        Get
            ' In EXE_Mode an error reading mvarMDParameters is suppressed, and the result stays 0.
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumMDParameters Then
                MDParam = mvarMDParameters(Index)
            End If
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property
    ''' <summary>
    ''' Returns mvarNumMDParameters, the upper bound of valid MDParam indexes. Assigning to this
    ''' property does not change the count.
    ''' </summary>
    Public Property NumMDParams() As Integer
        Get
            NumMDParams = mvarNumMDParameters
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property
End Class
