' Models a gas accumulator tied to a parent junction. It reads its inputs from a delimited string
' and converts them to feet-based solver values. At transient setup it works out the starting gas
' pressure, gas volume and PV^n constant from the junction's stagnation pressure and liquid head.
' For tank geometries it finds the starting liquid height, either by interpolating a height-volume
' table or by a Brent root search. It also walks a property-definition list one line per call,
' records scenario names per data slot, and snapshots and restores junction-type parameters, where
' MakeTempJctTypeMDSettings must run before ResetJctTypeMDToTempSettings can restore anything.
Option Strict Off
Option Explicit On

Partial Friend Class GasAccumulator

    'Connector Pipe

    'relief information:

    'property definition variables/methods follow

    'internal variables used in FX and other calcs

    Public Function GetTransientTextData() As String

    End Function

    Public Property TransientSpecialCondition() As Integer
        Get
            TransientSpecialCondition = mvarTransientSpecialCondition
        End Get
        Set(ByVal Value As Integer)
            mvarTransientSpecialCondition = Value
            ' The value is copied to the parent junction only when ParentJctIndex is positive, so
            ' an accumulator not yet attached keeps it only in its own field.
            If ParentJctIndex > 0 Then JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
        End Set
    End Property

    Public Property TankVariableGeometryData() As RawDataSet
        Get

            TankVariableGeometryData = mvarTankVariableGeometryData

        End Get
        Set(Value As RawDataSet)

            mvarTankVariableGeometryData = Value

        End Set
    End Property


    ''' <summary>
    ''' Adds one point to the variable-geometry table with height as X and volume as Y in group 1;
    ''' calculateSteadyStateLiquidHeight reads this table in both directions (volume from height and
    ''' height from volume).
    ''' </summary>
    Public Sub AddTankVariableGeometryData(ByRef Height As Single, ByRef AccVolume As Single)

        If EXE_Mode Then On Error Resume Next

        Dim IErr As Integer

        With mvarTankVariableGeometryData
            ' IErr receives the status from AddXYData, but nothing here acts on it.
            IErr = .AddXYData(Height, AccVolume, 1, -2, False)
        End With

    End Sub

    ''' <summary>
    ''' TerminateObject releases the table reference entirely; otherwise the table is emptied and
    ''' reset to a single Y group with X in feet and Y units "None", ready for
    ''' AddTankVariableGeometryData.
    ''' </summary>
    Public Sub ClearAllTankVariableGeometryData(Optional ByRef TerminateObject As Boolean = False)

        If TerminateObject Then
            mvarTankVariableGeometryData = Nothing
        Else
            With mvarTankVariableGeometryData
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = "feet"
                .YUnits(1) = "None"
            End With

        End If

    End Sub

    ''' <summary>
    ''' Fields are read in a fixed order, and each Get call advances IPos past one separator, so the
    ''' order here must match the order the string was written in; a single ErrFlag is shared by
    ''' every read.
    ''' </summary>
    Public Sub ParseJctTypeDataImp1(ByRef DataString As String, ByRef IPos As Long, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef ErrFlag As Integer)


        If EXE_Mode Then On Error Resume Next

        ' The first integer field is read into a literal 0, so its value is consumed only to move
        ' IPos past it.
        GetIntegerData(DataString, IPos, SepType, 0, ErrFlag)
        GetSingleData(DataString, IPos, SepType, Polytropic, ErrFlag)
        GetSingleData(DataString, IPos, SepType, InitialVolume, ErrFlag)
        GetStringData(DataString, IPos, SepType, InitialVolumeUnits, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, FlowRestrictor, ErrFlag)
        GetSingleData(DataString, IPos, SepType, Cd_In, ErrFlag)
        GetSingleData(DataString, IPos, SepType, Cd_Out, ErrFlag)
        GetSingleData(DataString, IPos, SepType, FlowArea, ErrFlag)
        GetStringData(DataString, IPos, SepType, FlowAreaUnits, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, ConnectorPipe, ErrFlag)
        GetSingleData(DataString, IPos, SepType, FrictionFactor, ErrFlag)
        GetSingleData(DataString, IPos, SepType, PipeDiameter, ErrFlag)
        GetStringData(DataString, IPos, SepType, PipeDiameterUnits, ErrFlag)
        GetSingleData(DataString, IPos, SepType, PipeArea, ErrFlag)
        GetStringData(DataString, IPos, SepType, PipeAreaUnits, ErrFlag)
        GetSingleData(DataString, IPos, SepType, Length, ErrFlag)
        GetStringData(DataString, IPos, SepType, LengthUnits, ErrFlag)
        GetSingleData(DataString, IPos, SepType, ElevChange, ErrFlag)
        GetStringData(DataString, IPos, SepType, ElevChangeUnits, ErrFlag)


    End Sub


    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)


        Dim inputVolume, gasRefPressure, gasRefTemperature, liquidTemperature As Single

        ' Pipe geometry is converted to feet only when a connector pipe is enabled; otherwise the
        ' elevation change counts as zero in the head terms below, and -1 marks the pipe area as
        ' absent.
        If ConnectorPipe <> 0 Then
            'get values for internal uses
            PipeDiameterFt = PipeDiameter * Convert_To_Feet(PipeDiameterUnits)
            PipeAreaFt2 = PipeArea * Convert_To_Feet_Squared(PipeAreaUnits)
            PipeLengthFt = Length * Convert_To_Feet(LengthUnits)
            ElevChangeFt = ElevChange * Convert_To_Feet(ElevChangeUnits)
        Else
            ElevChangeFt = 0
            PipeAreaFt2 = -1.0#
        End If

        'FlowRestrictor
        If FlowRestrictor <> 0 Then
            ' As with the pipe area, -1 marks "no orifice" when FlowRestrictor is zero.
            OrificeAreaFt2 = FlowArea * Convert_To_Feet_Squared(FlowAreaUnits)
        Else
            OrificeAreaFt2 = -1.0#

        End If

        'Flow Rate from the tank:
        If Not UseReferencePressure Then
            FlowRateOut = 0
        Else
            ' The array is sized up to ParentJctIndex so that index is valid; FlowRateOut is the
            ' negated junction mass flow in lbm/sec, read along the flow orientation.
            Dim AccFlow(ParentJctIndex) As Double
            GetJctOutputVars(AccFlow, eJctOutputVars.MassFlowRate, "lbm/sec", ParentJctIndex, True, , , eOrientation.AlongFlow)
            FlowRateOut = -AccFlow(ParentJctIndex)
        End If

        'estimate the maximum tank pressure:
        If Acc_ReliefExists Then
            ' The relief limit is stored in psia only when a relief exists; otherwise
            ' Max_Pressure_Acc_Solver keeps its prior value.
            Max_Pressure_Acc_Solver = ConvertPressure(Max_Pressure_Acc_User, Max_Pressure_Acc_UserUnits, "psia")
        End If
        ' Venting flags are cleared so each transient setup starts with the accumulator not
        ' venting.
        GACompletelyVented = False
        GAIsVenting = False

        Dim pg_r As Single
        With JctObj(ParentJctIndex)
            ' pg_r is the pressure change per foot of liquid head, built from the junction density
            ' and either the system gravity or G, depending on whether variable gravity is on.
            If SystemData.VariableGExists = 0 Then
                pg_r = .rho * SystemData.Gravity * 0.0069444438888889
            Else
                pg_r = .rho * G * 0.0002158399718807119
            End If
        End With

        inputVolume = InitialVolume * Convert_To_Feet_Cubed(InitialVolumeUnits)

        If TankGeometry Then
            ' A return of -1 means the root search failed; setup then records the error and
            ' returns before the gas volume, clamps and PV_N are set.
            LiquidHeightFt = calculateSteadyStateLiquidHeight(pg_r, GasVolumeType, inputVolume)

            If LiquidHeightFt = -1 Then
                TransientSolverError = SolverErrorEnum.GAS_ACCUMULATOR_INITIAL_LIQUID_HEIGHT_CONVERGENCE_ERROR

                Return
            End If
            ' The gas pressure is the junction stagnation pressure less the head over the
            ' elevation change plus the liquid height; e.g. 100 - (10 + 2) * 0.5 = 94.
            PressureGas = JctObj(ParentJctIndex).OutputPressureStag - (ElevChangeFt + LiquidHeightFt) * pg_r
        Else
            'no geometry is required for gas volume known, set liquid height to zero and head (for line 145)
            'local variable for gas pressure at datum
            PressureGas = JctObj(ParentJctIndex).OutputPressureStag - ElevChangeFt * pg_r
            LiquidHeightFt = 0
        End If
        'set gas volume
        Select Case GasVolumeType
            Case 0 'gas volume input known with the same pressure and temperature as the liquid

                ' Type 0 takes the input volume as already being at junction conditions, so no
                ' pressure or temperature scaling is applied.
                GasVolumeFt3 = inputVolume

            Case 1 'isothermal gas volume input, temperature from model

                gasRefPressure = ConvertPressure(GasReferencePressure, GasReferencePressureUnits, "")

                ' Boyle's law: a 2 ft3 reference volume at reference pressure 50, with PressureGas
                ' 100, gives 1 ft3.
                GasVolumeFt3 = inputVolume * gasRefPressure / PressureGas

            Case 2 'constant temperature of gas but volume changes with system pressure and volume

                gasRefPressure = ConvertPressure(GasReferencePressure, GasReferencePressureUnits, "")

                gasRefTemperature = ConvertTemperature(GasReferenceTemperature, GasReferenceTemperatureUnits, "")

                Select Case UserSpecifiedLiquidTemperature

                    Case False 'User does not specify the liquid temperature => the steady state liquid temperature is calculated through the system temp. with convert_from_deg_R
                        liquidTemperature = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. R")

                    Case True 'User specifies the steady state liquid temperature
                        liquidTemperature = ConvertTemperature(SteadyStateLiquidTemperature, SteadyStateLiquidTemperatureUnits, "deg. R")

                End Select

                ' Same as case 1, then scaled by the liquid/reference temperature ratio; e.g. 1
                ' ft3 at 540/600 deg. R gives 0.9 ft3.
                GasVolumeFt3 = inputVolume * gasRefPressure / PressureGas * liquidTemperature / gasRefTemperature

        End Select

        ' GasVolumeRef keeps the volume before the min/max clamps below, and PV_N is built from
        ' this unclamped value.
        Dim GasVolumeRef As Double = GasVolumeFt3

        '=================================================================================================================
        'change from Minimum and Maximum gas volume to Minimum and Maximum tank volume occupied by the gas
        '=================================================================================================================
        If MaxVolume > 0 Then

            ' When the min/max units are "None" but the initial volume has units, the limit is
            ' read in the initial volume's units.
            If MaxMinGasVolumeUnits = "None" AndAlso InitialVolumeUnits <> "None" Then
                MaxVolumeFt3 = MaxVolume * Convert_To_Feet_Cubed(InitialVolumeUnits)
            Else
                MaxVolumeFt3 = MaxVolume * Convert_To_Feet_Cubed(MaxMinGasVolumeUnits)
            End If

            ' Max is clamped before min, so if MinVolumeFt3 exceeds MaxVolumeFt3 the min clamp
            ' overrides; e.g. max 2, min 3, gas 5 ends at 3.
            If MaxVolumeFt3 < GasVolumeFt3 Then
                GasVolumeFt3 = MaxVolumeFt3
            End If
        Else
            ' -1 disables the max limit; it can never exceed a positive gas volume.
            MaxVolumeFt3 = -1.0#
        End If

        If MinVolume > 0 Then

            If MaxMinGasVolumeUnits = "None" AndAlso InitialVolumeUnits <> "None" Then
                MinVolumeFt3 = MinVolume * Convert_To_Feet_Cubed(InitialVolumeUnits)
            Else
                MinVolumeFt3 = MinVolume * Convert_To_Feet_Cubed(MaxMinGasVolumeUnits)
            End If

            If MinVolumeFt3 > GasVolumeFt3 Then
                GasVolumeFt3 = MinVolumeFt3
            End If
        Else
            ' 1e30 disables the min limit, and it also keeps the equality test at 235 from
            ' matching.
            MinVolumeFt3 = 1.0E+30
        End If


        ' For tank geometries, the parent junction's ModelStatus is set to 13 when the gas volume
        ' was clamped to a limit (max only if below the tank total) or exceeds the tank's total
        ' volume; otherwise the status is left unchanged.
        If TankGeometry Then
            If GasVolumeFt3 = MinVolumeFt3 Then
                JctObj(ParentJctIndex).ModelStatus = 13
            ElseIf GasVolumeFt3 = MaxVolumeFt3 AndAlso GasVolumeFt3 < TankTotalVolumeFt3 Then
                JctObj(ParentJctIndex).ModelStatus = 13
            ElseIf GasVolumeFt3 > TankTotalVolumeFt3 Then
                JctObj(ParentJctIndex).ModelStatus = 13
            End If
        End If


        ' PV_N = P * V^n with n = Polytropic; e.g. P 100, V 2, n 1 gives 200.
        PV_N = PressureGas * GasVolumeRef ^ Polytropic

    End Sub


    ''' <summary>
    ''' Returns the liquid height in feet for the current tank geometry, or -1 when the Brent search
    ''' reports a failure status; geometries or calculation types not matched by a Case fall through
    ''' to the Double default of 0.
    ''' </summary>
    Private Function calculateSteadyStateLiquidHeight(ByVal HToPLocal As Single,
                            ByVal gasVolumeCalculationType As steadyStateGasVolumeCalculationType,
                            ByVal gasRefVolumeFt3 As Double) As Double

        If TankGeometry = tankGeometryType.unspecified Then
            'Report Error
        End If

        Select Case gasVolumeCalculationType

            Case steadyStateGasVolumeCalculationType.gasVolumeKnown
                'liquid height is not needed for solver as gas volume and pressure are
                'independent of each other.

                Dim gasVolume As Double = gasRefVolumeFt3
                ' With the gas volume known, the rest of the tank total is the liquid volume, and
                ' the height is read back from the height-volume relation; e.g. total 10 ft3 and
                ' gas 4 ft3 look up height at 6 ft3.
                Dim submergedVolume As Double = TankTotalVolumeFt3 - gasVolume
                Dim liquidHeight As Double

                Select Case TankGeometry
                    Case tankGeometryType.vertical, tankGeometryType.horizontal

                        ' For vertical and horizontal tanks the prebuilt
                        ' liquidHeightVsSubmergedVolume table is used, while the variable-geometry
                        ' table is searched from Y back to X.
                        liquidHeight = liquidHeightVsSubmergedVolume.GetInterpolatedValueSolverUnits(CSng(submergedVolume), 1, True)

                    Case tankGeometryType.variableGeometry

                        liquidHeight = TankVariableGeometryData.GetInterpolatedXValueFromY(submergedVolume, 1, True)

                End Select

                Return liquidHeight

            Case steadyStateGasVolumeCalculationType.isothermal, steadyStateGasVolumeCalculationType.nonIsothermal
                'Call the function with objective function to calculate
                'the correct gas height

                Dim Hm As Double
                Dim submergedVolume As Double
                Dim waterVolume As Double

                ' The search starts at mid-height: half the length for vertical and variable
                ' tanks, half the diameter for horizontal ones.
                Select Case TankGeometry
                    Case tankGeometryType.vertical
                        Hm = tankTotalLengthFt / 2
                    Case tankGeometryType.horizontal
                        Hm = tankDiameterFt / 2
                    Case tankGeometryType.variableGeometry
                        Hm = tankTotalLengthFt / 2
                End Select


                Dim valueA As Double = 0.4
                Dim valueB As Double = 0.01
                Dim valueDeltaBMinimum As Double = 0.0
                Dim valueReferenceY As Double
                ' The full length or diameter is passed to the Brent solver along with the
                ' 1000-iteration limit and 1e-6 convergence limit.
                Select Case TankGeometry
                    Case tankGeometryType.vertical
                        valueReferenceY = tankTotalLengthFt
                    Case tankGeometryType.horizontal
                        valueReferenceY = tankDiameterFt
                    Case tankGeometryType.variableGeometry
                        valueReferenceY = tankTotalLengthFt
                End Select
                Dim iterationLimit As Integer = 1000
                Dim convergenceLimit As Double = 0.000001
                Dim bShowErrorMessageInMsgBox As Boolean = False

                With New CommonRootFinders.Brent(Hm,
                                                      valueA,
                                                      valueB,
                                                      valueDeltaBMinimum,
                                                      valueReferenceY,
                                                      iterationLimit,
                                                      convergenceLimit,
                                                      bShowErrorMessageInMsgBox)



                    Dim nextEvaluationOfX As Double
                    Dim yResidual, TAccLiquid, PAccLiquid As Double
                    Dim returnStatus As CommonRootFinders.RootFinderErrorEnum
                    Do
                        ' Each pass asks the solver for a trial height, evaluates the residual
                        ' there, and feeds it back until IterationComplete reports the search has
                        ' ended.
                        nextEvaluationOfX = .GetNextEvaluation

                        Try
                            Select Case TankGeometry
                                Case tankGeometryType.vertical

                                    submergedVolume = verticalTankSubmergedVolume(nextEvaluationOfX)

                                Case tankGeometryType.horizontal

                                    submergedVolume = horizontalTankSubmergedVolume(nextEvaluationOfX)

                                Case tankGeometryType.variableGeometry

                                    submergedVolume = TankVariableGeometryData.GetInterpolatedValueSolverUnits(CSng(nextEvaluationOfX), 1, True)

                            End Select

                            waterVolume = TankTotalVolumeFt3 - submergedVolume

                            'Calculate the Residual Error and to adjust the height
                            PAccLiquid = ConvertPressure(GasReferencePressure, GasReferencePressureUnits, "psia")
                            Dim junctionPressure As Double = JctObj(ParentJctIndex).OutputPressureStag
                            Dim elevationChangeFt As Double = ElevChangeFt
                            Select Case GasVolumeType
                                Case steadyStateGasVolumeCalculationType.isothermal

                                    ' The residual is the Boyle's-law gas pressure minus the
                                    ' junction pressure less the liquid head; e.g. 50*2/1 = 100
                                    ' against 106 - (2+10)*0.5 = 100 gives zero at height 2.
                                    yResidual = PAccLiquid * gasRefVolumeFt3 / waterVolume - (junctionPressure - (nextEvaluationOfX + elevationChangeFt) * HToPLocal)

                                Case steadyStateGasVolumeCalculationType.nonIsothermal

                                    TAccLiquid = ConvertTemperature(GasReferenceTemperature, GasReferenceTemperatureUnits, "deg. R")
                                    Dim tSteadyStateLiquidTemperature As Double
                                    If Not UserSpecifiedLiquidTemperature Then
                                        tSteadyStateLiquidTemperature = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. R")
                                    ElseIf UserSpecifiedLiquidTemperature = True Then
                                        tSteadyStateLiquidTemperature = ConvertTemperature(SteadyStateLiquidTemperature, SteadyStateLiquidTemperatureUnits, "deg. R")
                                    End If


                                    ' The non-isothermal residual adds the liquid/reference
                                    ' temperature ratio to the gas-law term; the liquid
                                    ' temperature comes from system data unless the user specified
                                    ' one.
                                    yResidual = PAccLiquid * (gasRefVolumeFt3 / waterVolume) * (tSteadyStateLiquidTemperature / TAccLiquid) - (junctionPressure - (nextEvaluationOfX + elevationChangeFt) * HToPLocal)
                            End Select
                            .AddEvaluation(nextEvaluationOfX, yResidual)

                        Catch ex As Exception
                            ' An exception at a trial height is reported to the solver as an
                            ' errored point instead of ending the search.
                            .AddErroredEvaluation(nextEvaluationOfX)

                        End Try


                    Loop While Not .IterationComplete(returnStatus)
                    ' A nonzero status is returned as -1, which SetupTransientData treats as an
                    ' initial liquid height convergence error; otherwise the last evaluated height
                    ' is returned.
                    If returnStatus Then
                        Return -1
                    Else
                        Return nextEvaluationOfX
                    End If

                End With

        End Select

    End Function

    Public Function RemoveNonCustomData(ByRef InString As String) As String

        If EXE_Mode Then On Error Resume Next

        ' The input string is returned unchanged.
        RemoveNonCustomData = InString

    End Function

    ''' <summary>
    ''' Called repeatedly with PrevLineNumber holding the last line returned. A negative value other
    ''' than -2 runs counting mode and returns the number of matching lines in PrevLineNumber.
    ''' ReturnStatus 2 matches every line. At the end of the list, PrevLineNumber comes back 0 with
    ''' an empty string.
    ''' </summary>
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)

        'PrevLineNumber:  -2 = resetting the data
        '                  0 = first one in the list
        '                  # = line number starting with 1 of the previously returned line
        'ReturnStatus: Options to select the type of property defined string
        '              0 = return only those lines not defined, return 0 if it corresponds to the last line

        If EXE_Mode Then On Error Resume Next

        Dim I As Integer
        Dim ILine, NewLineNumber As Integer

        ' A reset empties the list and reallocates both arrays with room for 16 entries.
        If PrevLineNumber = -2 Then 'this is a reset of the data

            mvarNumPropDefs = 0
            ReDim mvarPropDefString(16)
            ReDim mvarPropDefStatus(16)

        Else


            If PrevLineNumber < 0 Then
                NewLineNumber = 1
            Else
                NewLineNumber = PrevLineNumber + 1
            End If

            ' Past the last definition, the caller gets 0 and "", which ends its loop.
            If NewLineNumber > mvarNumPropDefs Then
                PrevLineNumber = 0
                DefinedString = ""
            Else
                ILine = 0
                For I = NewLineNumber To mvarNumPropDefs
                    If mvarPropDefStatus(I) = ReturnStatus Or ReturnStatus = 2 Then
                        If PrevLineNumber < 0 Then 'just counting the lines
                            ILine = ILine + 1
                        Else
                            If DefinitionOnly Then
                                DefinedString = mvarPropDefString(I)
                            Else
                                ' Unless only the definition is wanted, status 0 is shown as
                                ' "Undefined" and any other status as "Defined".
                                If mvarPropDefStatus(I) = 0 Then
                                    DefinedString = mvarPropDefString(I) & " = Undefined"
                                Else
                                    DefinedString = mvarPropDefString(I) & " = Defined"
                                End If
                            End If
                            PrevLineNumber = I
                            Exit For
                        End If
                    Else
                        If I = mvarNumPropDefs And PrevLineNumber >= 0 Then
                            PrevLineNumber = 0
                            DefinedString = ""
                        End If
                    End If
                Next I
                ' In counting mode no line is returned; PrevLineNumber carries the count instead.
                If PrevLineNumber < 0 Then
                    PrevLineNumber = ILine
                    DefinedString = ""
                End If

            End If

        End If

    End Sub


    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)

        If EXE_Mode Then On Error Resume Next

        ' Each slot number maps to a fixed entry of mvarDataOrigin, and several slots can share
        ' one entry; slot numbers outside these cases are ignored.
        Select Case SlotNumber
            Case 1 'system data element (not source element)
                mvarDataOrigin(2) = ScenarioName
            Case 2, 3, 25 To 27
                mvarDataOrigin(4) = ScenarioName
            Case 4 'pipe attributes
                mvarDataOrigin(8) = ScenarioName
            Case 5, 6 'pipe demand element
                mvarDataOrigin(9) = ScenarioName
            Case 7, 8 'flow-pressure element
                mvarDataOrigin(10) = ScenarioName
            Case 9 'pipe pump element
                mvarDataOrigin(11) = ScenarioName
            Case 10 'motor operated valve
                mvarDataOrigin(12) = ScenarioName
            Case 11, 12 'connect tank
                mvarDataOrigin(13) = ScenarioName
            Case 13, 14 'junc tank
                mvarDataOrigin(14) = ScenarioName
            Case 15, 16 'connect fitting
                mvarDataOrigin(15) = ScenarioName
            Case 17, 18 'junc fitting
                mvarDataOrigin(16) = ScenarioName
            Case 19 To 22 'connect accumulator
                mvarDataOrigin(17) = ScenarioName
            Case 23 To 24 'junc accumulator
                mvarDataOrigin(18) = ScenarioName

        End Select

    End Sub


    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)

        Dim I As Integer

        If EXE_Mode Then On Error Resume Next

        ' ClearTempOnly just drops the snapshot. A full reset instead replaces the current
        ' parameters with each item saved by MakeTempJctTypeMDSettings, in stored order.
        If ClearTempOnly Then

            mvarMDStore = Nothing 'clearing the temp settings

        Else

            ClearAllJctTypeMDParams()
            With mvarMDStore
                For I = 1 To .NumElements
                    SetJctTypeMDParam(.Item(I), True)
                Next I
            End With

        End If

    End Sub

    Public Sub MakeTempJctTypeMDSettings()

        Dim I As Integer

        If EXE_Mode Then On Error Resume Next

        'make sure it was cleared out
        mvarMDStore = Nothing

        ' The previous snapshot is replaced by a fresh DynamicArray holding parameters 1 to
        ' mvarNumMDParameters, which is the 1-based range that ResetJctTypeMDToTempSettings
        ' replays.
        mvarMDStore = New DynamicArray
        For I = 1 To mvarNumMDParameters
            mvarMDStore.AddElement(mvarMDParameters(I))
        Next I

    End Sub

    Public Sub ClearAllJctTypeMDParams()

        If EXE_Mode Then On Error Resume Next

        ' Setting the count to zero and shrinking the array discards every stored parameter before
        ' new ones are added.
        mvarNumMDParameters = 0
        ReDim mvarMDParameters(1)

    End Sub
End Class
