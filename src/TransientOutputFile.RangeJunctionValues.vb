Partial Friend Class TransientOutputFile

#Region "Declarations"

#End Region

#Region "Functions to get ranges of transient output values from file"

    'for a given PipeOutputParamTransientEnum, gives a list 
    'of normally calculated output parameters for which data is needed 
    'first in order to be able to calculate the given parameter.
    Private Function GetListOfDerivationParamsNeeded(ByVal Param As transFilePipeEnum) As List(Of PipeOutputParamTransient_Derivations_XStream)
        ' This returns the stored quantities to read before a pipe parameter can be derived. An
        ' unlisted parameter gives an empty list. Stagnation parameters add the Mach number inputs
        ' by recursion, and because AddRange does not remove repeats, a value can appear twice.
        Dim parmList As New List(Of PipeOutputParamTransient_Derivations_XStream)

        Select Case Param
            Case transFilePipeEnum.transFilePipePressureStatic

                parmList.Add(PipeOutputParamTransient_Derivations_XStream.PressureStatic)

            Case transFilePipeEnum.transFilePipePressureStag
                'this is actually a stagnation hydraulic grade line 
                parmList.AddRange(New List(Of PipeOutputParamTransient_Derivations_XStream) From {PipeOutputParamTransient_Derivations_XStream.PressureStatic,
                PipeOutputParamTransient_Derivations_XStream.Gamma})
                parmList.AddRange(GetListOfDerivationParamsNeeded(transFilePipeEnum.transFilePipeMachNumber))

            Case transFilePipeEnum.transFilePipeTemperature
                parmList.Add(PipeOutputParamTransient_Derivations_XStream.TemperatureStatic)

            Case transFilePipeEnum.transFilePipeTemperatureStag '(K)
                'Tstag=Tstatic+1.09e-3*V^2
                parmList.AddRange(New List(Of PipeOutputParamTransient_Derivations_XStream) From {PipeOutputParamTransient_Derivations_XStream.TemperatureStatic,
                PipeOutputParamTransient_Derivations_XStream.Gamma})
                parmList.AddRange(GetListOfDerivationParamsNeeded(transFilePipeEnum.transFilePipeMachNumber))

            Case transFilePipeEnum.transFilePipeEnthalpy
                parmList.Add(PipeOutputParamTransient_Derivations_XStream.EnthalpyStatic)

            Case transFilePipeEnum.transFilePipeEnthalpyStag
                'Ho=Htot=H+V^2/2 (kj/kg)
                parmList.AddRange(New List(Of PipeOutputParamTransient_Derivations_XStream) From {PipeOutputParamTransient_Derivations_XStream.EnthalpyStatic,
                PipeOutputParamTransient_Derivations_XStream.Velocity})

            Case transFilePipeEnum.transFilePipeMassFlow,
                transFilePipeEnum.transFilePipeMassFlowIntegrated

                parmList.AddRange(New List(Of PipeOutputParamTransient_Derivations_XStream) From {PipeOutputParamTransient_Derivations_XStream.DensityStatic,
                PipeOutputParamTransient_Derivations_XStream.Velocity})
                ' MassFlow is added after the density and velocity it is derived from.
                parmList.Add(PipeOutputParamTransient_Derivations_XStream.MassFlow)

            Case transFilePipeEnum.transFilePipeVolFlow,
                transFilePipeEnum.transFilePipeVelocity,
                transFilePipeEnum.transFilePipeVolFlowIntegrated

                parmList.Add(PipeOutputParamTransient_Derivations_XStream.Velocity)

            Case transFilePipeEnum.transFilePipeMachNumber
                parmList.AddRange(New List(Of PipeOutputParamTransient_Derivations_XStream) From {PipeOutputParamTransient_Derivations_XStream.Velocity,
                PipeOutputParamTransient_Derivations_XStream.SonicVelocityStatic})
                parmList.Add(PipeOutputParamTransient_Derivations_XStream.MachNumber)

            Case transFilePipeEnum.transFilePipeDensity
                parmList.Add(PipeOutputParamTransient_Derivations_XStream.DensityStatic)

            Case transFilePipeEnum.transFilePipeDensityStag
                'DensityStatic=Density_static*(1+gam*Mach^2/2)^(1/(gam-1)) (kg/m3)
                parmList.AddRange(New List(Of PipeOutputParamTransient_Derivations_XStream) From {PipeOutputParamTransient_Derivations_XStream.DensityStatic,
                PipeOutputParamTransient_Derivations_XStream.Gamma})
                parmList.AddRange(GetListOfDerivationParamsNeeded(transFilePipeEnum.transFilePipeMachNumber))

            Case transFilePipeEnum.transFilePipeReynoldsNum
                parmList.AddRange(New List(Of PipeOutputParamTransient_Derivations_XStream) From {PipeOutputParamTransient_Derivations_XStream.DensityStatic,
                PipeOutputParamTransient_Derivations_XStream.Velocity,
                PipeOutputParamTransient_Derivations_XStream.MassFlow,
                PipeOutputParamTransient_Derivations_XStream.DynamicViscosity})

            Case transFilePipeEnum.transFilePipeSonicVelocity
                'speed of sound (m/s)
                parmList.Add(PipeOutputParamTransient_Derivations_XStream.SonicVelocityStatic)

            Case transFilePipeEnum.transFilePipeBeta '(Eulers number)
                parmList.Add(PipeOutputParamTransient_Derivations_XStream.Beta)

            Case transFilePipeEnum.transFilePipeGamma
                parmList.Add(PipeOutputParamTransient_Derivations_XStream.Gamma)

            Case transFilePipeEnum.transFilePipeSpecHeat '(kJ/kg-K)
                parmList.Add(PipeOutputParamTransient_Derivations_XStream.SpecificHeat)

            Case transFilePipeEnum.transFilePipeDynamicViscosity
                parmList.Add(PipeOutputParamTransient_Derivations_XStream.DynamicViscosity)

            Case transFilePipeEnum.transFilePipeTemperatureSaturation '(K)
                parmList.Add(PipeOutputParamTransient_Derivations_XStream.SaturationTemperature)

            Case transFilePipeEnum.transFilePipeTemperatureSuperheat '(K)
                parmList.AddRange(New List(Of PipeOutputParamTransient_Derivations_XStream) From {PipeOutputParamTransient_Derivations_XStream.SaturationTemperature,
                PipeOutputParamTransient_Derivations_XStream.TemperatureStatic})

            Case transFilePipeEnum.transFilePipeMassFluidStation
                parmList.Add(PipeOutputParamTransient_Derivations_XStream.DensityStatic)
        End Select

        Return parmList
    End Function

    ''' <summary>
    ''' Reads transient WH data for specified junction directly from the ASCII transient output file.
    ''' The junction data is returned in BaseUnits if ReturnInBaseUnits is true, Units will be ignored.
    ''' </summary>
    ''' <param name="Param">Output parameter requested</param>
    ''' <param name="JctTag">tag of junction</param>
    ''' <param name="NumPoints">Number of points found for the given range</param>
    ''' <param name="RangeValues">Array of values for the given range</param>
    ''' <param name="timeStart">start time for the range</param>
    ''' <param name="timeEnd">end time for the range</param>
    ''' <param name="timeStepStart">optional variable, already calculated start time step, if any</param>
    ''' <param name="timeStepEnd">optional variable, already calculated end time step, if any</param>
    ''' <param name="Units">optional variable, if supplied, convert value to these units.</param>
    ''' <param name="ReturnInBaseUnits">optional variable, defaults to false. Only used with valve parameters, to get the raw values in Cv or K, if true.</param>
    ''' <param name="ReturnXValues">optional variable, only used to request return of X values along with the Y values being gotten</param>
    ''' <param name="RangeX">optional variable</param>
    ''' <param name="GetOnlyMaxOrMinValue">optional boolean, when true,  only a "MaxOrMin" variable is then required, and "NumPoints" and "RangeValues" are not used! </param>
    ''' <param name="MaxOrMin">optional variable only required if "GetOnlyMaxOrMinValue" is true</param>
    ''' <param name="maxValue">optional variable only required if "GetOnlyMaxOrMinValue" is true</param>
    ''' <param name="minValue">optional variable only required if "GetOnlyMaxOrMinValue" is true</param>
    ''' <remarks>Modified to support pump output 1/18/18</remarks>
    Friend Sub GetRangeJunctionWHValues(ByVal Param As transJctOutEnum, ByVal JctTag As Integer,
                                        ByRef NumPoints As Long, ByRef RangeValues() As Single,
                                        Optional ByVal timeStart As Single = 0.0, Optional ByVal timeEnd As Single = -1,
                                        Optional timeStepStart As Long = -1, Optional timeStepEnd As Long = -1,
                                        Optional ByVal Units As String = "None", Optional ByVal ReturnInBaseUnits As Boolean = False,
                                        Optional ByRef ReturnXValues As Boolean = False, Optional ByRef RangeX() As Single = Nothing,
                                        Optional ByVal GetOnlyMaxOrMinValue As Boolean = False, Optional ByVal MaxOrMin As MaxMinEnum = MaxMinEnum.MaxFlag,
                                        Optional ByRef maxValue As Single = -1, Optional ByRef minValue As Single = -1)

        'When GetOnlyMaxOrMinValue is true, only a "MaxOrMin" variable is then required and "NumPoints" and "RangeValues" are not used!
        'jctInd = junction index value for the array JctInputData
        'TSt = start time step
        'TEnd = end Time step
        'tempCornerLoc = current file position

        Dim ValueCalculated As Boolean = False
        ' A closed file returns with every ByRef output left as the caller passed it.
        If Not FileIsOpen Then Exit Sub
        Dim i As Long, jctInd As Integer, timeStep As Long, tempCornerLoc As Long
        Dim TSt As Long, TEnd As Long, P1 As Single, P2 As Single, FileLine As String
        Dim GasDen As Single, VolFlow As Single, ConversionFactor As Single, cumulativeValue As Single
        Dim PumpPower As Single, PumpSpeed As Single, NomPumpRPM As Single

        jctInd = GetObjIndexFromTag(TransObjTypeEnum.TransObjTypeJct, JctTag, 0)

        'get the starting time step
        TSt = timeStepStart
        If TSt < 0 Then TSt = GetNearestTimeStepInFile(timeStart)
        'get the ending time step
        TEnd = timeStepEnd
        ' The clamp acts only on an explicit end step. The -1 default passes through it and is
        ' replaced by the step nearest timeEnd.
        If TEnd > NumTimeSteps Then TEnd = NumTimeSteps
        If TEnd < 0 Then TEnd = GetNearestTimeStepInFile(timeEnd)
        ' An empty or reversed range exits before NumPoints, RangeValues, maxValue and minValue
        ' are set, so they keep whatever the caller passed in.
        If TSt > TEnd Then Exit Sub

        'set NumPoints and redim RangeValues and RangeX
        NumPoints = Int((TEnd - TSt) / Frequency) + 1
        ReDim RangeValues(NumPoints)
        If ReturnXValues Then ReDim RangeX(NumPoints)

        GasDen = JctInputData(jctInd).Rho

        ' Base units keep the raw file value, so Units is ignored.
        If ReturnInBaseUnits Then
            ConversionFactor = 1.0#
        Else
            Select Case Param
                Case transJctOutEnum.transJctOutPStaticIn To transJctOutEnum.transJctOutPStagOut
                    'pressures
                    If IsPressAbsolute(Units) Then
                        ' The factor is taken from psia, so absolute pressure in the file is
                        ' converted by scaling alone.
                        ConversionFactor = ConvertPressure(1.0#, "psia", Units, -1)
                    Else
                        ' A negative factor tells the storing step to convert each value through
                        ' ConvertValue instead of multiplying. This is used for non-absolute
                        ' pressures, where a plain scale factor is not enough.
                        ConversionFactor = -1.0
                    End If
                Case Else
                    ConversionFactor = ConvertValue(TransObjTypeEnum.TransObjTypeJct, 1.0#, Units, "None", -1)
            End Select
        End If
        ' The running total for the integrated parameters starts at zero on every call.
        cumulativeValue = 0.0

        Select Case Param
            ' Flow and grade-line values at the junction come from its connected pipes. That
            ' routine fills the arrays, and the method returns, so the version checks and max/min
            ' handling below never run for these parameters.
            Case transJctOutEnum.transJctOutMassFlowIn To transJctOutEnum.transJctOutEGLOut
                'get the range from the pipes 
                If ReturnXValues Then
                    GetRangeJctWHValuesFromPipes(Param, JctTag, NumPoints, RangeValues, TSt, ConversionFactor, Units, ReturnInBaseUnits, ReturnXValues, RangeX)
                Else
                    GetRangeJctWHValuesFromPipes(Param, JctTag, NumPoints, RangeValues, TSt, ConversionFactor, Units, ReturnInBaseUnits, False, Nothing)
                End If
                Exit Sub
        End Select

        ' Files older than these versions do not store these quantities. ValueCalculated makes
        ' every point 0 instead of reading the file.
        Select Case Param
            Case transJctOutEnum.transJctOutPumpTorqueMotor,
                     transJctOutEnum.transJctOutPumpTorqueHydraulic,
                     transJctOutEnum.transJctOutPumpPower
                If FileVersion < 10 Then ValueCalculated = True
            Case transJctOutEnum.transJctOutTankInMassFlow,
                     transJctOutEnum.transJctOutTankInVolFlow,
                     transJctOutEnum.transJctOutTankInMassFlowIntegrated,
                     transJctOutEnum.transJctOutTankInVolFlowIntegrated,
                     transJctOutEnum.transJctOutTankSurfElev
                If FileVersion < 13 Then ValueCalculated = True
            Case transJctOutEnum.transJctOutPumpRPMSpeed
                If FileVersion < 15 Then ValueCalculated = True
        End Select

        If GetOnlyMaxOrMinValue Then
            If ValueCalculated Then
                ' For quantities the file lacks, max and min both return the same special flag,
                ' and the loop is skipped.
                maxValue = GetSpecialOutputFlags(3, False)
                minValue = GetSpecialOutputFlags(3, False)
                Exit Sub
            Else
                ' These seeds are far outside real data, so the first valid point replaces them.
                maxValue = -1.0E+30
                minValue = 1.0E+30
            End If
        End If

        For i = 1 To NumPoints
            If ValueCalculated Then
                P1 = 0.0
            Else
                ' For example, TSt 20 with Frequency 10 reads steps 20, 30, 40 and so on, so point
                ' 3 reads step 40.
                timeStep = (i - 1) * Frequency + TSt

                'now move to the requested value as determined by the output parameter (assumes record size is 4 for the P1 variable).
                tempCornerLoc = GetTransWHRecord(0, 0, jctInd, timeStep, -1, False)
                ' X is the simulation time of that step. For example, step 40 with DeltaTime 0.005
                ' and StartTime 0 gives 0.2.
                If ReturnXValues Then RangeX(i) = timeStep * DeltaTime + StartTime

                ' The offsets pick which stored value past the junction's record start is read.
                ' They must match the layout the record was written in, and parameters not listed
                ' read the first slot.
                Select Case Param
                    'these values already stored at the junction need to add 1 to the tempCornerLoc
                    Case transJctOutEnum.transJctOutGasAccumInMassFlow, transJctOutEnum.transJctOutGasAccumInVolFlow,
                         transJctOutEnum.transJctOutSurgeTankLiquidHeight, transJctOutEnum.transJctOutSurgeTankSurfElev,
                         transJctOutEnum.transJctOutAirValveGasVolumeTotal,
                         transJctOutEnum.transJctOutReliefValveOutMassFlow, transJctOutEnum.transJctOutReliefValveOutVolFlow,
                         transJctOutEnum.transJctOutReliefValveOutMassFlowIntegrated, transJctOutEnum.transJctOutReliefValveOutVolFlowIntegrated,
                         transJctOutEnum.transJctOutWeirUpLiquidHeight, transJctOutEnum.transJctOutWeirUpGradeline,
                         transJctOutEnum.transJctOutValvePctOpen, transJctOutEnum.transJctOutControlValvePctOpen,
                         transJctOutEnum.transJctOutTurbineGateOpenPct, transJctOutEnum.transJctOutTankLiquidHeight,
                         transJctOutEnum.transJctOutTankSurfElev, transJctOutEnum.transJctOutPumpPower
                        tempCornerLoc += 1
                        'these values already stored at the junction need to add 2 to the tempCornerLoc
                    Case transJctOutEnum.transJctOutGasAccumPressure, transJctOutEnum.transJctOutAirValveGasMassTotal,
                         transJctOutEnum.transJctOutWeirDownLiquidHeight, transJctOutEnum.transJctOutWeirDownGradeline,
                         transJctOutEnum.transJctOutPumpTorqueMotor
                        tempCornerLoc += 2
                        'these values already stored at the junction need to add 3 to the tempCornerLoc
                    Case transJctOutEnum.transJctOutGasAccumLiqHeight, transJctOutEnum.transJctOutPump4QAngle
                        tempCornerLoc += 3
                        'these values already stored at the junction need to add 4 to the tempCornerLoc
                    Case transJctOutEnum.transJctOutPumpBEP
                        tempCornerLoc += 4
                        'these values already stored at the junction need to add 5 to the tempCornerLoc
                    Case transJctOutEnum.transJctOutPumpRPMSpeed
                        tempCornerLoc += 5
                End Select

                'get the value
                If Not ASCIIFile Then
                    'reads a single for a binary file
                    FileGet(OutFileNum, P1, tempCornerLoc)
                Else
                    'reads a single for an ascii file
                    Seek(OutFileNum, tempCornerLoc)
                    ' In text form each value sits on its own line after the seek position.
                    FileLine = LineInput(OutFileNum)
                    P1 = CSingle(FileLine, False, False)
                End If

                'this converts whatever value was set to a particular range value to cumulative, or get in to particular units, etc.
                Select Case Param
                    Case transJctOutEnum.transJctOutGasAccumInVolFlow, transJctOutEnum.transJctOutSprayOutVolFlow,
                            transJctOutEnum.transJctOutSurgeTankInVolFlow, transJctOutEnum.transJctOutAirValveInVolFlow,
                            transJctOutEnum.transJctOutBranchOutVolFlow, transJctOutEnum.transJctOutReliefValveOutVolFlow,
                            transJctOutEnum.transJctOutWeirVolFlow, transJctOutEnum.transJctOutTankInVolFlow
                        ' The file stores mass flow. Dividing by the junction's input density Rho
                        ' gives volumetric flow, and that density stays fixed over all time steps.
                        P1 /= GasDen

                    Case transJctOutEnum.transJctOutSprayOutMassFlowIntegrated, transJctOutEnum.transJctOutSurgeTankInMassFlowIntegrated, transJctOutEnum.transJctOutBranchOutMassFlowIntegrated, transJctOutEnum.transJctOutReliefValveOutMassFlowIntegrated, transJctOutEnum.transJctOutWeirMassFlowIntegrated, transJctOutEnum.transJctOutTankInMassFlowIntegrated
                        ' Each point stands for Frequency stored steps, so it is weighted by
                        ' DeltaTime * Frequency. Halving the first and last points makes the
                        ' running sum a trapezoidal integral. For example, with Frequency 2,
                        ' DeltaTime 0.01 and a steady 10 over three points, the weights are 0.1,
                        ' 0.2 and 0.1, giving 0.1, 0.3 and 0.4 (10 over 0.04 s). The total always
                        ' starts at zero at TSt, not at the start of the file.
                        P1 = P1 * DeltaTime * Frequency
                        'Divide the first and last value by 2 for point doubling
                        If i = 1 Or i = NumPoints Then P1 = P1 / 2
                        cumulativeValue += P1
                        P1 = cumulativeValue

                    Case transJctOutEnum.transJctOutSprayOutVolFlowIntegrated, transJctOutEnum.transJctOutSurgeTankInVolFlowIntegrated, transJctOutEnum.transJctOutBranchOutVolFlowIntegrated, transJctOutEnum.transJctOutReliefValveOutVolFlowIntegrated, transJctOutEnum.transJctOutWeirVolFlowIntegrated, transJctOutEnum.transJctOutTankInVolFlowIntegrated
                        ' This is the same trapezoidal running total, divided by the junction's
                        ' input density so that it gives volume instead of mass. The density is
                        ' one constant for the whole call, not a value per time step.
                        P1 = P1 * DeltaTime * Frequency / GasDen
                        'Divide the first and last value by 2 for point doubling
                        If i = 1 Or i = NumPoints Then P1 = P1 / 2
                        cumulativeValue += P1
                        P1 = cumulativeValue

                    Case transJctOutEnum.transJctOutSurgeTankSurfElev
                        ' The surge tank level is shifted by the junction's UpElev plus the value
                        ' held in the GasAccumTankVol spec slot.
                        P1 = P1 + JctInputData(jctInd).UpElev + GetJctSpecInputData(jctInd, jctspecinputdataEnum.jctspecdatainputGasAccumTankVol)

                    Case transJctOutEnum.transJctOutTankSurfElev
                        P1 = P1 + GetJctSpecInputData(jctInd, jctspecinputdataEnum.jctspecdatainputGasAccumTankVol)

                    Case transJctOutEnum.transJctOutWeirUpGradeline
                        P1 = P1 + GetJctSpecInputData(jctInd, jctspecinputdataEnum.jctspecdatainputGasAccumTankVol)

                    Case transJctOutEnum.transJctOutWeirDownGradeline
                        P1 = P1 + GetJctSpecInputData(jctInd, jctspecinputdataEnum.jctspecdatainputGasAccumMaxGasVol)

                    Case transJctOutEnum.transJctOutValveKv_Metric, transJctOutEnum.transJctOutControlValveKv_Metric,
                             transJctOutEnum.transJctOutCheckValveKv_Metric, transJctOutEnum.transJctOutReliefValveKv_Metric
                        P1 = Cv_To_Kv(P1)

                    Case transJctOutEnum.transJctOutValveK, transJctOutEnum.transJctOutControlValveK,
                             transJctOutEnum.transJctOutCheckValveK, transJctOutEnum.transJctOutReliefValveK
                        Dim upOrDownStreamPipeTag As Integer = GetJctUpOrDownPipeTag(jctInd, 1) 'get the valve line connecting to the junction
                        Dim pipeInd As Integer = GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, upOrDownStreamPipeTag, 0)
                        ' K scales as pipe Area^2 / Cv^2, so doubling Cv quarters K. A Cv of zero
                        ' gives infinity, which the max/min path skips but the array path stores
                        ' as it is. The area comes from the pipe returned by
                        ' GetJctUpOrDownPipeTag(jctInd, 1).
                        P1 = CSng(2.9926318226984765E+7 * ((PipeInputData(pipeInd).Area) ^ 2) / (P1 ^ 2))

                    Case transJctOutEnum.transJctOutPumpTorqueHydraulic
                        If Not ASCIIFile Then
                            'reads a single for a binary file
                            FileGet(OutFileNum, P2, tempCornerLoc + 1)
                        Else
                            'reads a single for an ascii file
                            Seek(OutFileNum, tempCornerLoc + 1)
                            FileLine = LineInput(OutFileNum)
                            P2 = CSingle(FileLine, False, False)
                        End If
                        Dim tankVol As Single = GetJctSpecInputData(jctInd, jctspecinputdataEnum.jctspecdatainputGasAccumTankVol)
                        If P1 <> 0 Then
                            ' 2 * 3.1415927 / 60 turns rpm into rad/s. P2 is read from the slot
                            ' after P1. For example, P2 = 1000 with P1 * tankVol = 1000 rpm gives
                            ' 1000 / 104.72 = 9.55. A P1 of zero returns 0 rather than dividing by
                            ' zero.
                            P1 = CSng(P2 / (P1 * tankVol * 2 * 3.1415927 / 60))
                        Else
                            P1 = 0
                        End If
                    Case transJctOutEnum.transJctOutGasAccumLiqVol
                        Dim gasAccumTankVol As Single = GetJctSpecInputData(jctInd, jctspecinputdataEnum.jctspecdatainputGasAccumTankVol)
                        ' A tank volume of zero or less returns 0 instead of a negative or
                        ' undefined liquid volume.
                        If gasAccumTankVol > 0 Then
                            P1 = gasAccumTankVol - P1
                        Else
                            P1 = 0
                        End If
                    Case transJctOutEnum.transJctOutGasAccumPctGasVolToTotalTank
                        Dim gasAccumTankVol As Single = GetJctSpecInputData(jctInd, jctspecinputdataEnum.jctspecdatainputGasAccumTankVol)
                        If gasAccumTankVol > 0 Then
                            P1 = P1 / gasAccumTankVol
                        Else
                            P1 = 0
                        End If
                    Case transJctOutEnum.transJctOutGasAccumPctGasVolToMaxVol
                        Dim maxVol As Single = GetJctSpecInputData(jctInd, jctspecinputdataEnum.jctspecdatainputGasAccumMaxGasVol)
                        If maxVol > 0 Then
                            P1 = P1 / maxVol
                        Else
                            P1 = 0
                        End If
                    Case transJctOutEnum.transJctOutGasAccumPctGasVolToMinVol
                        Dim minVol As Single = GetJctSpecInputData(jctInd, jctspecinputdataEnum.jctspecdatainputGasAccumMinGasVol)
                        ' A minimum volume of 1.0E+29 or more returns 0 instead of a ratio.
                        If minVol <> 0 AndAlso minVol < 1.0E+29 Then
                            P1 = P1 / minVol
                        Else
                            P1 = 0
                        End If

                    ' These are used as read. There is no Case Else, so any parameter not listed
                    ' also passes through unchanged.
                    Case transJctOutEnum.transJctOutGasAccumPressure 'no changes required
                    Case transJctOutEnum.transJctOutPumpSpeed 'no changes required
                    Case transJctOutEnum.transJctOutSprayOutMassFlow 'no changes required
                    Case transJctOutEnum.transJctOutSurgeTankInMassFlow 'no changes required
                    Case transJctOutEnum.transJctOutSurgeTankLiquidHeight 'no changes required
                    Case transJctOutEnum.transJctOutAirValveInMassFlow 'no changes required
                    Case transJctOutEnum.transJctOutAirValveGasMassTotal 'no changes required
                    Case transJctOutEnum.transJctOutAirValveGasVolumeTotal 'no changes required
                    Case transJctOutEnum.transJctOutBranchOutMassFlow 'no changes required
                    Case transJctOutEnum.transJctOutValveCv 'no changes required
                    Case transJctOutEnum.transJctOutControlValveCv 'no changes required
                    Case transJctOutEnum.transJctOutCheckValveCv 'no changes required
                    Case transJctOutEnum.transJctOutReliefValveCv 'no changes required
                    Case transJctOutEnum.transJctOutReliefValveOutMassFlow 'no changes required
                    Case transJctOutEnum.transJctOutWeirMassFlow 'no changes required
                    Case transJctOutEnum.transJctOutWeirUpLiquidHeight 'no changes required
                    Case transJctOutEnum.transJctOutWeirDownLiquidHeight 'no changes required
                    Case transJctOutEnum.transJctOutValvePctOpen 'no changes required
                    Case transJctOutEnum.transJctOutControlValvePctOpen 'no changes required
                    Case transJctOutEnum.transJctOutLiqAccumVolume 'no changes required
                    Case transJctOutEnum.transJctOutTurbineSpeed 'no changes required
                    Case transJctOutEnum.transJctOutTurbineGateOpenPct 'no changes required
                    Case transJctOutEnum.transJctOutTankInMassFlow 'no changes required
                    Case transJctOutEnum.transJctOutTankLiquidHeight 'no changes required
                End Select
            End If
            If GetOnlyMaxOrMinValue Then
                'determine if this value is valid, and test max or min value. 
                If Single.IsInfinity(P1) Or Single.IsNaN(P1) Then Continue For
                ' Only values above special flag 0 count toward the max or min, so flagged values
                ' below it are ignored.
                If P1 > GetSpecialOutputFlags(0, True) Then
                    Select Case MaxOrMin
                        Case MaxMinEnum.MaxFlag
                            If P1 > maxValue Then maxValue = P1
                        Case MaxMinEnum.MinFlag
                            If P1 < minValue Then minValue = P1
                    End Select
                End If
            Else
                'place the value in the array
                If ConversionFactor > 0 Then
                    RangeValues(i) = P1 * ConversionFactor
                Else
                    RangeValues(i) = ConvertValue(TransObjTypeEnum.TransObjTypeJct, P1, Units, "None", -1)
                End If
            End If
        Next i

    End Sub
    ''' <summary>
    ''' Get the maximum or minimum junction WH value for the junction
    ''' </summary>
    ''' <param name="Param">Junctio parameter enumeration</param>
    ''' <param name="JctTag">Junction tag</param>
    ''' <param name="MaxMin">Max or Min Enumeration</param>
    ''' <param name="totalTimeSteps">total number of timesteps in file</param>
    ''' <returns>Max or Min value.</returns>
    ''' <remarks></remarks>
    Friend Function GetMaxMinJunctionWHValues(ByVal Param As transJctOutEnum, ByVal JctTag As Integer, ByVal MaxMin As MaxMinEnum, ByVal totalTimeSteps As Integer) As Single
        Dim RangeVals() As Single, tmpNPts As Long, tmpX() As Single
        Dim maxValue As Single, minValue As Single
        Try
            ' The whole file is scanned in base units, and only the max or min outputs are used.
            ' tmpNPts and RangeVals are left unset on this path.
            GetRangeJunctionWHValues(Param, JctTag, tmpNPts, RangeVals, timeStepStart:=0, timeStepEnd:=totalTimeSteps, Units:="None", ReturnInBaseUnits:=True, GetOnlyMaxOrMinValue:=True, MaxOrMin:=MaxMin, maxValue:=maxValue, minValue:=minValue)
        Catch
            ' Any failure while reading reports the same special flag as a quantity the file does
            ' not hold.
            Return GetSpecialOutputFlags(3, False)
        End Try
        ' A MaxMin that is neither flag falls through and returns 0, the default for Single.
        Select Case MaxMin
            Case MaxMinEnum.MaxFlag
                Return maxValue
            Case MaxMinEnum.MinFlag
                Return minValue
        End Select

    End Function

#End Region

End Class
