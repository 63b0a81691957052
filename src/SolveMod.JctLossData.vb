' Fills the solver's per-junction loss data and holds a few small solver helpers. SetJctLossData
' walks JctObj over one junction or all of them (1 to MaxJctIndex). For each junction it first
' refreshes the pipe area used for losses, then branches on the junction type. Each branch writes
' a constant into the shared JctConstant array, hands curve fits to SetupJctVarLoss or the
' raw-data manager, or sets the spray fields RSpray and MDotSpray. The other routines detect pumps
' needing viscosity or slurry corrections, map a temperature-unit string to a Temperature index,
' and clamp a temperature to the configured limits.
Option Compare Text
Option Strict Off
Option Explicit On


Imports DevExpress.Utils.Base
Imports DevExpress.XtraPrinting.Native.WebClientUIControl
Imports System.Data.SqlTypes
Imports SpreadsheetCommandId = DevExpress.XtraSpreadsheet.Commands.SpreadsheetCommandId
Imports ImpMapInterfaceCode

Partial Module SolveMod

    ''' <summary>
    ''' Returns True as soon as one pump junction in the scanned range needs a viscosity or slurry
    ''' derating correction. A positive JctIndex limits the scan to that single junction; zero or a
    ''' negative value scans 1 to MaxJctIndex. Non-pump junctions are ignored. The result stays
    ''' False when nothing matches or the range is empty, for example when MaxJctIndex is 0.
    ''' </summary>
    Friend Function ViscousPumpCorrectionsExist(Optional ByRef JctIndex As Integer = 0) As Boolean
        Dim k As Integer
        Dim kmin As Integer
        Dim kmax As Integer
        Dim JctCounter As Integer

        ' Sets the default before the loop so that a scan finding no matching pump returns False.
        ViscousPumpCorrectionsExist = False

        ' JctIndex is never written, so passing it ByRef leaves the caller's value unchanged.
        If JctIndex > 0 Then
            kmin = JctIndex
            kmax = JctIndex
        Else
            kmin = 1
            kmax = MaxJctIndex
        End If

        For JctCounter = kmin To kmax
            With JctObj(JctCounter)
                ' Only pumps are tested, and the three checks run in order with an early exit on
                ' the first hit.
                If .JctType = GlobalDeclarations.CompType.cJPump Then
                    If .JPump.ViscosityCorrection = GlobalDeclarations.HITrueFalse.HITrue Then
                        ViscousPumpCorrectionsExist = True
                        Exit Function
                    End If

                    ' Any derating method of 1 or higher counts only in settling slurry mode. For
                    ' example, method 1 outside settling mode falls through to the next test and
                    ' does not count.
                    If SlurryMode() = slurrymodeEnum.slurrymodeSettling And .JPump.SlurryDerateMethod >= 1 Then
                        ViscousPumpCorrectionsExist = True
                        Exit Function
                    End If

                    ' Method 3 counts whatever the slurry mode, so a pump with method 3 returns
                    ' True even when the settling test above failed.
                    If .JPump.SlurryDerateMethod = 3 Then
                        ViscousPumpCorrectionsExist = True
                        Exit Function
                    End If
                End If
            End With
        Next JctCounter

    End Function

    Private Function CalcPipeExitTemperature(ByRef PipeIndex As Integer) As Double

    End Function


    ''' <summary>
    ''' Its only step is to call UpdateSolverLossFactors, so callers that need the solver loss
    ''' factors refreshed after a diameter change can use either name.
    ''' </summary>
    Private Sub SetupSolverOnlyArrays_DiameterDependent()


        UpdateSolverLossFactors()

    End Sub

    ''' <summary>
    ''' Maps a units label to a Temperature enum value. Because the file sets Option Compare Text,
    ''' these Select Case string matches ignore case, so "DEG. C" matches the first case. An empty
    ''' or unknown label falls to Case Else and gives tDegR, the same result as "deg. R".
    ''' </summary>
    Friend Function GetTemperatureUnitsIndex(Optional ByRef TempUnits As String = "") As Integer

        Select Case TempUnits
            Case "deg. C"                       'temperature in deg. C
                GetTemperatureUnitsIndex = Temperature.tDegC
            Case "deg. F"                       'temperature in deg. F
                GetTemperatureUnitsIndex = Temperature.tDegF
            ' Kelvin is matched through the CP_TEMPERATURE_UNITS constant rather than a literal,
            ' so its label follows whatever that constant holds.
            Case CP_TEMPERATURE_UNITS           'temperature in deg. K
                GetTemperatureUnitsIndex = Temperature.tDegK
            Case "deg. R"                       'temperature in deg. R
                GetTemperatureUnitsIndex = Temperature.tDegR
            Case Else
                GetTemperatureUnitsIndex = Temperature.tDegR
        End Select

    End Function

    ''' <summary>
    ''' Returns the input unchanged when IgnoreTPLimits is set. Otherwise it clamps the input to the
    ''' range MinTemperatureLimit to MaxTemperatureLimit. With Option Strict Off the Object
    ''' comparisons are late-bound. Example: with limits 0 and 400, an input of 500 returns 400, and
    ''' an input of -10 returns 0.
    ''' </summary>
    Friend Function TemperatureLimitVariant(ByRef InTemp As Object) As Object
        TemperatureLimitVariant = InTemp

        ' The early exit keeps the unclamped input that was already assigned as the return value.
        If IgnoreTPLimits Then Exit Function

        ' Both tests compare the original InTemp, not the partly clamped result, so each limit is
        ' judged on its own.
        If InTemp > MaxTemperatureLimit Then TemperatureLimitVariant = MaxTemperatureLimit
        If InTemp < MinTemperatureLimit Then TemperatureLimitVariant = MinTemperatureLimit

    End Function

    ''' <summary>
    ''' Computes the solver loss data for one junction (LocalJctIndex &gt; 0) or for every junction
    ''' 1 to MaxJctIndex. With SetAll False, the curve-fit, pipe-specific, flow-path,
    ''' pressure-control and spray branches are skipped and keep their earlier JctConstant and
    ''' RSpray values. The constant-K, Cv, Kv, Cd, elbow and screen branches are recomputed on every
    ''' call. UpdateSTP is not read here.
    ''' </summary>
    Friend Sub SetJctLossData(Optional ByVal LocalJctIndex As Integer = 0, Optional ByRef SetAll As Boolean = True, Optional ByRef UpdateSTP As Boolean = False)

        Dim Kcd As Single
        Dim DataSet As Integer
        Dim PipeIndex As Integer 'used for pipe index to get z-components for pipe-specific losses
        Dim CurveFitConst As Single
        ' A single five-entry buffer is reused across junctions. Each curve-fit branch fills all
        ' five entries before using them, so values never carry over from an earlier junction.
        Dim CurveFitVar(4) As Single 'generic curvefit variable to use
        Dim Cv As Single
        Dim JctCounter As Integer
        Dim kmin As Integer
        Dim kmax As Integer

        'Set the min and max equations to run
        If LocalJctIndex > 0 Then
            kmin = LocalJctIndex
            kmax = LocalJctIndex
        Else
            kmin = 1
            kmax = MaxJctIndex
        End If

        For JctCounter = kmin To kmax

            With JctObj(JctCounter)
                ' The pipe area for loss is refreshed before the type branches because the later
                ' area-ratio and K conversions depend on it. A partial update (SetAll False)
                ' refreshes it only for junctions that already have a positive area and whose base
                ' area type is at or below the downstream type.
                If SetAll Then
                    .UpdatePipeAreaForLoss(diaChangeEnum.diaSolverReduced)
                Else
                    If .PipeAreaForLossSqFt > 0 Then
                        If .SpecificJunctionType.BaseAreaType <= BaseAreaTypeEnum.baseareaDownstream Then
                            .UpdatePipeAreaForLoss(diaChangeEnum.diaSolverReduced)
                        End If
                    End If
                End If

                Select Case .JctType

                    Case CompType.cJVSource
                    Case CompType.cJChange
                        ' Area-change junctions take their solver-diameter loss and divide it by
                        ' the square of BaseAreaRatio. For example, a loss of 2 with a ratio of
                        ' 0.5 gives 2 / 0.25 = 8.
                        JctConstant(JctCounter, 0) = .JAreaChange(diaChangeEnum.diaSolver) / Math.Pow(.BaseAreaRatio, 2)

                    Case CompType.cJPipeConn
                        ' Pipe-connection, pipe, tee, meter and spray junctions get pipe-specific
                        ' K values from SetPipeSpecificJctKValues, but only on a full update. The
                        ' extra parentheses pass a copy of JctCounter, so the callee cannot change
                        ' the loop counter.
                        If SetAll Then SetPipeSpecificJctKValues((JctCounter))

                    Case CompType.cJCheckValve
                        With .JCheckValve
                            Select Case .LossType
                                Case cvLossTypeEnum.CheckValveCvLoss
                                    'this is the fitting index; for fitting 1 PipeIndex is checked; for fitting 2 it is PipeIndex2
                                    If JctObj(JctCounter).PipeIndexSigned(1) > 0 Then PipeIndex = JctObj(JctCounter).PipeIndex(1) Else PipeIndex = JctObj(JctCounter).PipeIndex(PIPE_INDEX2)
                                    ' The input Cv is converted to K against the chosen pipe, and
                                    ' the loss multiplier is then applied to the K. No
                                    ' BaseAreaRatio scaling is applied here, unlike the constant-K
                                    ' case.
                                    JctConstant(JctCounter, 0) = K_From_Cv_Fathom(PipeIndex, .LossValue(diaChangeEnum.diaInput)) * .LossMultiplierValue

                                Case cvLossTypeEnum.CheckValveKvLoss
                                    'this is the fitting index; for fitting 1 PipeIndex is checked; for fitting 2 it is PipeIndex2
                                    If JctObj(JctCounter).PipeIndexSigned(1) > 0 Then PipeIndex = JctObj(JctCounter).PipeIndex(1) Else PipeIndex = JctObj(JctCounter).PipeIndex(PIPE_INDEX2)
                                    JctConstant(JctCounter, 0) = K_From_Kv_Fathom(PipeIndex, .LossValue(diaChangeEnum.diaInput)) * .LossMultiplierValue

                                Case cvLossTypeEnum.CheckValveConstantK
                                    ' The division binds before the multiplication, so the result
                                    ' is (LossValue / BaseAreaRatio^2) * multiplier. For example,
                                    ' 2 / 0.5^2 * 1.5 = 12.
                                    JctConstant(JctCounter, 0) = .LossValue(diaChangeEnum.diaInput) / Math.Pow(JctObj(JctCounter).BaseAreaRatio, 2) * .LossMultiplierValue

                                Case cvLossTypeEnum.CheckValveCurveFit, _
                                 cvLossTypeEnum.CheckValveCurveFitReverse
                                    ' Curve fits come in two forms. Coefficient curves have their
                                    ' five constants scaled by the multiplier and are passed to
                                    ' SetupJctVarLoss. Raw-data curves instead have their data set
                                    ' converted to solver units. Neither form writes JctConstant
                                    ' in this branch, and both run only when SetAll is True.
                                    If SetAll And .CurveFitType <> CurveFitTypeEnum.datavarCurveWithRawData Then

                                        For DataSet = 0 To 4
                                            CurveFitVar(DataSet) = .CurveFitConstant(DataSet) * .LossMultiplierValue
                                        Next DataSet
                                        'the extra curve must be transferred back to .DataVar...
                                        Call SetupJctVarLoss(JctCounter, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, CurveFitVar)

                                    ElseIf SetAll And .CurveFitType = CurveFitTypeEnum.datavarCurveWithRawData Then
                                        ' The raw-data set is located by the junction's file name.
                                        ' An index of 0 or less skips the conversion silently, so
                                        ' the junction keeps whatever arrays it already had.
                                        DataSet = ComponentData.RawDataManager.GetDataSetIndex(JctObj(JctCounter).RawDataFileName)

                                        If DataSet > 0 Then
                                            ComponentData.RawDataManager.Item(DataSet).SetupArraysInSolverUnits(-1, -1, -1, False, -1)

                                        End If

                                    End If

                            End Select
                        End With

                    Case CompType.cJControl
                        With .JControlValve
                            ' Any non-pressure control valve gets its full-open loss as a K in
                            ' JctConstant. A pressure-type valve instead stores its control
                            ' setpoint in JctConstant(JctCounter, 0).
                            If .ValveType <> ValveTypeEnum.ValveTypePressure Then
                                'this is the fitting index; for fitting 1 PipeIndex is checked; for fitting 2 it is PipeIndex2
                                If JctObj(JctCounter).PipeIndexSigned(1) > 0 Then PipeIndex = JctObj(JctCounter).PipeIndex(1) Else PipeIndex = JctObj(JctCounter).PipeIndex(PIPE_INDEX2)

                                Select Case .LossType
                                    Case ControlValveLossDataEnum.ValveVarLossCvLoss
                                        Dim CvValue As Single
                                        Dim XtValue As Single
                                        ' When the table flag is false, the stored full-open Cv is
                                        ' used. Otherwise Cv is read from the open-percent table
                                        ' at 100 percent open, so a table without a 100 percent
                                        ' row depends on how GetInterpolatedValue handles that
                                        ' point.
                                        If .CvKvFromTable = CommonConstants.BooleanEnum.eFalse Then 'use full-open CV
                                            CvValue = .FullOpenLoss
                                            XtValue = .FullOpenXt
                                            JctConstant(JctCounter, 0) = K_From_Cv_Fathom(PipeIndex, CvValue)
                                        Else
                                            'get cv frr 100% open
                                            CvValue = .OpenPctInfo.GetInterpolatedValue(100, 1, True, False, 0)
                                            JctConstant(JctCounter, 0) = K_From_Cv_Fathom(PipeIndex, CvValue)
                                        End If

                                    Case ControlValveLossDataEnum.ValveVarLossKvLoss
                                        Dim Kv As Single
                                        Dim XtSolver As Single
                                        If .CvKvFromTable = CommonConstants.BooleanEnum.eFalse Then 'use full-open values
                                            Kv = .FullOpenLoss
                                            XtSolver = .FullOpenXt
                                            JctConstant(JctCounter, 0) = K_From_Kv_Fathom(PipeIndex, Kv)
                                        Else
                                            Kv = .OpenPctInfo.GetInterpolatedValue(100, 1, True, False, 0)
                                            JctConstant(JctCounter, 0) = K_From_Kv_Fathom(PipeIndex, Kv)
                                        End If

                                    Case ControlValveLossDataEnum.ValveVarLossConstantK
                                        ' Constant-K control valves store FullOpenLoss as it is,
                                        ' with no BaseAreaRatio scaling and no multiplier.
                                        JctConstant(JctCounter, 0) = .FullOpenLoss

                                    Case Else
                                        ' Any other loss type stores 0, so the valve adds no fixed
                                        ' loss at full open.
                                        JctConstant(JctCounter, 0) = 0 'no loss from the control

                                End Select

                            ElseIf .ValveType = ValveTypeEnum.ValveTypePressure Then 'control value
                                ' The setpoint is set only on a full update. A level-temperature
                                ' control converts the value to feet and then to a pressure
                                ' through HToP on the first pipe. Every other control type
                                ' converts the value as a pressure from its own units.
                                If SetAll Then
                                    If UnitsExist(.ControlUnits) Then
                                        If .ControlType = ControlValveLevelTreatmentEnum.ValveCtlLevelTemperature Then
                                            JctConstant(JctCounter, 0) = HToP(JctObj(JctCounter).PipeIndex(1), G, True, False) * (Convert_To_Feet(.ControlUnits) * .ControlValue)
                                        Else
                                            JctConstant(JctCounter, 0) = ConvertPressure(.ControlValue, .ControlUnits, "", -1)
                                        End If
                                    Else 'there are no units (all dimensions)
                                        ' With no units there is nothing to convert, so the
                                        ' setpoint constant is zeroed.
                                        JctConstant(JctCounter, 0) = 0
                                    End If
                                End If

                            End If

                        End With

                    Case CompType.cJDeadEnd

                    Case CompType.cJElbow
                        With .JElbow
                            Select Case .ElbowType
                                Case ElbowTypeEnum.ElbowTypeRefine
                                    ' Refined elbows with R/D in the range 0.5 up to but not
                                    ' including 1 use the smooth-bend K from K_Bend_Miller_Smooth
                                    ' for the chosen pipe. Any other R/D uses the stored solver
                                    ' loss. For example, R/D 0.75 takes the bend routine, while
                                    ' R/D 1.0 takes LossValue.
                                    If .R_D < 1 And .R_D >= 0.5 Then
                                        If JctObj(JctCounter).PipeIndexSigned(1) > 0 Then PipeIndex = JctObj(JctCounter).PipeIndex(1) Else PipeIndex = JctObj(JctCounter).PipeIndex(PIPE_INDEX2)
                                        JctConstant(JctCounter, 0) = K_Bend_Miller_Smooth(JctCounter, PipeIndex, PipeObj(PipeIndex).OutputFlowPipe) / Math.Pow(JctObj(JctCounter).BaseAreaRatio, 2)
                                    Else
                                        JctConstant(JctCounter, 0) = .LossValue(diaChangeEnum.diaSolver) / Math.Pow(JctObj(JctCounter).BaseAreaRatio, 2)
                                    End If

                                Case ElbowTypeEnum.ElbowType90Sharp, ElbowTypeEnum.ElbowType45
                                    ' Sharp 90 degree and 45 degree elbows use the solver-diameter
                                    ' loss with no multiplier. Every other elbow type uses the
                                    ' input loss times the multiplier.
                                    JctConstant(JctCounter, 0) = .LossValue(diaChangeEnum.diaSolver) / Math.Pow(JctObj(JctCounter).BaseAreaRatio, 2)

                                Case Else
                                    JctConstant(JctCounter, 0) = .LossValue(diaChangeEnum.diaInput) / Math.Pow(JctObj(JctCounter).BaseAreaRatio, 2) * .LossMultiplierValue
                            End Select

                        End With

                    Case CompType.cJFlowPath
                        If SetAll Then
                            ' The flow-path constant is refreshed only on a full update and is
                            ' scaled by the square of the base area ratio.
                            JctConstant(JctCounter, 0) = .JFlowKnown.LossValue / Math.Pow(.BaseAreaRatio, 2)
                        End If

                    Case CompType.cJJunction

                    Case CompType.cJGeneralComponent
                        With .JGenComp
                            Select Case .LossType
                                Case GeneralComponentLossTypeEnum.gcConstantK
                                    ' A constant-K general component scales its input K the same
                                    ' way as the check valve. Its curve-fit types follow the
                                    ' shared curve-fit pattern.
                                    JctConstant(JctCounter, 0) = .LossValue(diaChangeEnum.diaInput) / Math.Pow(JctObj(JctCounter).BaseAreaRatio, 2) * .LossMultiplierValue

                                Case GeneralComponentLossTypeEnum.gcCurveFit, GeneralComponentLossTypeEnum.gcCurveFitReverse
                                    If SetAll And .CurveFitType <> CurveFitTypeEnum.datavarCurveWithRawData Then
                                        For DataSet = 0 To 4
                                            CurveFitVar(DataSet) = .CurveFitConstant(DataSet) * .LossMultiplierValue
                                        Next DataSet
                                        'the extra curve must be transferred back to .DataVar...
                                        Call SetupJctVarLoss(JctCounter, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, CurveFitVar)

                                    ElseIf SetAll And .CurveFitType = CurveFitTypeEnum.datavarCurveWithRawData Then
                                        DataSet = ComponentData.RawDataManager.GetDataSetIndex(JctObj(JctCounter).RawDataFileName)

                                        If DataSet > 0 Then
                                            ComponentData.RawDataManager.Item(DataSet).SetupArraysInSolverUnits(-1, -1, -1, False, -1)

                                        End If

                                    End If
                            End Select

                        End With

                    Case CompType.cJGenJunction
                    Case CompType.cJHeatExchanger


                    Case CompType.cJOutlet
                    Case CompType.cJOrifice
                        With .JOrifice
                            ' Orifice types 0 and 1 use the solver-diameter loss. Type 2 builds
                            ' its K from the selected input loss type, and types above 2 leave
                            ' JctConstant untouched.
                            If .OrificeType <= 1 Then
                                JctConstant(JctCounter, 0) = .LossValue(diaChangeEnum.diaSolver) / Math.Pow(JctObj(JctCounter).BaseAreaRatio, 2) * .LossMultiplierValue 'cannot directly transfer K from this type
                            ElseIf .OrificeType = 2 Then
                                If UnitsExist(.FlowAreaUnits) Then
                                    ' The area ratio is the orifice flow area over the first
                                    ' pipe's reduced solver area. For example, 0.25 over 0.5 gives
                                    ' 0.5 for K_Orifice_From_Cd. Without flow-area units the ratio
                                    ' falls back to 1.
                                    CurveFitConst = .FlowAreaSolver / PipeObj(JctObj(JctCounter).PipeIndex(1)).Area(diaChangeEnum.diaSolverReduced)
                                Else
                                    CurveFitConst = 1
                                End If
                                Select Case .LossType
                                    Case OrificeLossTypeEnum.OrificeLossTypeCd
                                        JctConstant(JctCounter, 0) = K_Orifice_From_Cd(.LossValue(diaChangeEnum.diaInput), CurveFitConst) * .LossMultiplierValue

                                    Case OrificeLossTypeEnum.OrificeLossTypeKIn
                                        JctConstant(JctCounter, 0) = .LossValue(diaChangeEnum.diaInput) / Math.Pow(JctObj(JctCounter).BaseAreaRatio, 2) * .LossMultiplierValue

                                    Case OrificeLossTypeEnum.OrificeLossTypeCurveFitLP, OrificeLossTypeEnum.OrificeLossTypeCurveFitReverse
                                        If SetAll And .CurveFitType <> CurveFitTypeEnum.datavarCurveWithRawData Then
                                            For DataSet = 0 To 4
                                                CurveFitVar(DataSet) = .CurveFitConstant(DataSet) * .LossMultiplierValue
                                            Next DataSet
                                            'the extra curve must be transferred back to .DataVar...
                                            Call SetupJctVarLoss(JctCounter, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, CurveFitVar)

                                        ElseIf SetAll And .CurveFitType = CurveFitTypeEnum.datavarCurveWithRawData Then
                                            DataSet = ComponentData.RawDataManager.GetDataSetIndex(JctObj(JctCounter).RawDataFileName)

                                            If DataSet > 0 Then
                                                ComponentData.RawDataManager.Item(DataSet).SetupArraysInSolverUnits(-1, -1, -1, False, -1)

                                            End If

                                        End If
                                End Select
                            End If

                        End With

                    Case CompType.cJPipe
                        If SetAll Then SetPipeSpecificJctKValues((JctCounter))

                    Case CompType.cJPump
                    Case CompType.cJReliefValve
                        With .JReliefValve
                            Select Case .LossType
                                Case RelValveLossDataEnum.DataVar_RelValveLoss_Cv
                                    If JctObj(JctCounter).PipeIndexSigned(1) > 0 Then PipeIndex = JctObj(JctCounter).PipeIndex(1) Else PipeIndex = JctObj(JctCounter).PipeIndex(PIPE_INDEX2)
                                    ' For a spray relief valve, RSpray is 1 divided by the product
                                    ' of the squared effective Cv (input Cv times the multiplier),
                                    ' the junction's average density and fixed constants.
                                    ' MDotSpray takes the current summed junction flow.
                                    JctConstant(JctCounter, 0) = K_From_Cv_Fathom(PipeIndex, .LossValue(diaChangeEnum.diaInput)) * .LossMultiplierValue
                                    If .ValveType = RelValveTypeEnum.RelValveTypeSpray Then 'spray
                                        .RSpray = 1 / ((.LossValue(diaChangeEnum.diaInput) * .LossMultiplierValue) ^ 2 * AvgRhoAtJct(JctCounter) * 62.375 * (0.00222801 ^ 2))
                                        .MDotSpray = SumFlowAtJct(JctCounter)
                                    End If

                                Case RelValveLossDataEnum.DataVar_RelValveLoss_KV
                                    If JctObj(JctCounter).PipeIndexSigned(1) > 0 Then PipeIndex = JctObj(JctCounter).PipeIndex(1) Else PipeIndex = JctObj(JctCounter).PipeIndex(PIPE_INDEX2)
                                    JctConstant(JctCounter, 0) = K_From_Kv_Fathom(PipeIndex, .LossValue(diaChangeEnum.diaInput)) * .LossMultiplierValue
                                    If .ValveType = RelValveTypeEnum.RelValveTypeSpray Then
                                        ' The Kv is converted to Cv first so that the spray
                                        ' resistance uses the same Cv-based expression as the Cv
                                        ' branch. The multiplier is applied to the converted Cv.
                                        Cv = Kv_To_Cv(.LossValue(diaChangeEnum.diaInput))

                                        .RSpray = 1 / ((Cv * .LossMultiplierValue) ^ 2 * AvgRhoAtJct(JctCounter) * 62.375 * (0.00222801 ^ 2))
                                        .MDotSpray = SumFlowAtJct(JctCounter)
                                    End If

                                Case RelValveLossDataEnum.DataVar_RelValveLoss_ConstantK
                                    JctConstant(JctCounter, 0) = .LossValue(diaChangeEnum.diaInput) / Math.Pow(JctObj(JctCounter).BaseAreaRatio, 2) * .LossMultiplierValue

                                Case RelValveLossDataEnum.DataVar_RelValveLoss_CurveFit, _
                                 RelValveLossDataEnum.DataVar_RelValveLoss_CurveFit_LtoP, _
                                 RelValveLossDataEnum.DataVar_RelValveLoss_CurveFit_PtoL, _
                                 RelValveLossDataEnum.DataVar_RelValveLoss_SleeveValveCv

                                    ' Curve-fit relief valves follow the shared curve-fit pattern,
                                    ' and the spray settings are handled after the curve is set
                                    ' up.
                                    If SetAll And .CurveFitType <> CurveFitTypeEnum.datavarCurveWithRawData Then
                                        For DataSet = 0 To 4
                                            CurveFitVar(DataSet) = .CurveFitConstant(DataSet) * .LossMultiplierValue
                                        Next DataSet
                                        'the extra curve must be transferred back to .DataVar...
                                        Call SetupJctVarLoss(JctCounter, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, CurveFitVar)
                                        If .LossType = RelValveLossDataEnum.DataVar_RelValveLoss_PressureSetpointHead _
                                           Or .LossType = RelValveLossDataEnum.DataVar_RelValveLoss_PressureSetpointPressure Then
                                            Select Case .PressureType
                                                Case PressureTypeEnum.PressureInputElev
                                                    CurveFitConst = HToP(JctObj(JctCounter).PipeIndex(PIPE_INDEX1), 32.17404, True, False) * Convert_To_Feet(.PressureUnits)
                                                    For DataSet = 0 To 4
                                                        JctConstant(JctCounter, DataSet) = CurveFitConst * CurveFitVar(DataSet)
                                                    Next DataSet
                                                Case PressureTypeEnum.PressureInputP
                                                    CurveFitConst = ConvertPressure(1, .PressureUnits, "psid", -1)
                                                    For DataSet = 0 To 4
                                                        JctConstant(JctCounter, DataSet) = CurveFitConst * CurveFitVar(DataSet)
                                                    Next DataSet
                                            End Select
                                        End If
                                        If .ValveType = RelValveTypeEnum.RelValveTypeSpray Then
                                            ' RSpray is scaled by DesignFactor only when the
                                            ' junction has an equation number.
                                            If JctObj(JctCounter).JctEqnNumber > 0 Then .RSpray = JctObj(JctCounter).DesignFactor * .RSpray

                                            ' A zero RSpray is replaced by 1 so it is never left
                                            ' at zero.
                                            If .RSpray = 0.0# Then .RSpray = 1
                                            .MDotSpray = SumFlowAtJct(JctCounter)
                                        End If

                                    ElseIf SetAll And .CurveFitType = CurveFitTypeEnum.datavarCurveWithRawData Then
                                        DataSet = ComponentData.RawDataManager.GetDataSetIndex(JctObj(JctCounter).RawDataFileName)

                                        If DataSet > 0 Then
                                            ComponentData.RawDataManager.Item(DataSet).SetupArraysInSolverUnits(-1, -1, -1, False, -1)

                                        End If

                                    End If

                                Case RelValveLossDataEnum.DataVar_RelValveLoss_K

                                    ' This K loss type is built from a Cd through
                                    ' K_Orifice_From_Cd with the flow-area ratio, like the
                                    ' orifice. Without flow-area units the ratio is 1.
                                    If UnitsExist(.FlowAreaUnits) Then
                                        CurveFitConst = .FlowAreaSolver / PipeObj(JctObj(JctCounter).PipeIndex(1)).Area(diaChangeEnum.diaSolverReduced)
                                    Else
                                        CurveFitConst = 1
                                    End If
                                    JctConstant(JctCounter, 0) = K_Orifice_From_Cd(.LossValue(diaChangeEnum.diaInput), CurveFitConst) * .LossMultiplierValue 'cannot directly transfer K from this type
                                    If .ValveType = RelValveTypeEnum.RelValveTypeSpray Then 'spray
                                        If JctObj(JctCounter).PipeIndexSigned(1) > 0 Then PipeIndex = JctObj(JctCounter).PipeIndex(1) Else PipeIndex = JctObj(JctCounter).PipeIndex(PIPE_INDEX2)
                                        ' A spray valve converts the K just stored back to a Cv
                                        ' against the chosen pipe, so the spray resistance uses
                                        ' the same Cv-based expression as the other relief loss
                                        ' types.
                                        Cv = Cv_From_K_Fathom(PipeIndex, JctConstant(JctCounter, 0), diaChangeEnum.diaSolverReduced)


                                        .RSpray = 1 / (Cv ^ 2 * AvgRhoAtJct(JctCounter) * 62.375 * (0.00222801 ^ 2))
                                        .MDotSpray = SumFlowAtJct(JctCounter)
                                    End If


                            End Select
                        End With

                    Case CompType.cJSurgeTank
                    Case CompType.cJScreen
                        With .JScreen
                            Select Case .LossType
                                Case ScreenLossTypeEnum.SLT_ConstantK
                                    ' Screen types below 4 take the solver-diameter loss. Higher
                                    ' types take the input loss. Both are scaled by the base area
                                    ' ratio and the multiplier.
                                    If .ScreenType < 4 Then
                                        JctConstant(JctCounter, 0) = .LossValue(diaChangeEnum.diaSolver) / Math.Pow(JctObj(JctCounter).BaseAreaRatio, 2) * .LossMultiplierValue 'cannot directly transfer this K
                                    Else
                                        JctConstant(JctCounter, 0) = .LossValue(diaChangeEnum.diaInput) / Math.Pow(JctObj(JctCounter).BaseAreaRatio, 2) * .LossMultiplierValue
                                    End If

                                Case ScreenLossTypeEnum.SLT_CurveFit, _
                                 ScreenLossTypeEnum.SLT_CurveFitReverse
                                    If SetAll And .CurveFitType <> CurveFitTypeEnum.datavarCurveWithRawData Then
                                        For DataSet = 0 To 4
                                            CurveFitVar(DataSet) = .CurveFitConstant(DataSet) * .LossMultiplierValue
                                        Next DataSet
                                        'the extra curve must be transferred back to .DataVar...
                                        Call SetupJctVarLoss(JctCounter, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, CurveFitVar)

                                    ElseIf SetAll And .CurveFitType = CurveFitTypeEnum.datavarCurveWithRawData Then
                                        DataSet = ComponentData.RawDataManager.GetDataSetIndex(JctObj(JctCounter).RawDataFileName)

                                        If DataSet > 0 Then
                                            ComponentData.RawDataManager.Item(DataSet).SetupArraysInSolverUnits(-1, -1, -1, False, -1)

                                        End If

                                    End If
                            End Select

                        End With

                    Case CompType.cJTee
                        If SetAll Then SetPipeSpecificJctKValues((JctCounter))

                    Case CompType.cJSPRAY, CompType.cJSparyCommon
                        With .JSpray
                            ' All spray settings are made only on a full update. RSpray of -1
                            ' marks a spray that is closed or has no usable CdA. Any other spray
                            ' loss type, or a curve fit without flow units, gets RSpray = 1.
                            If SetAll Then
                                SetPipeSpecificJctKValues((JctCounter))

                                ' The spray CdA form needs flow-area units, while the sprinkler
                                ' CdA form is taken whatever the units.
                                If (.LossType = SprayLossTypeEnum.SprayLossTypeSprayCdA And UnitsExist(.FlowAreaUnits)) Or .LossType = SprayLossTypeEnum.SprayLossTypeSprinklerCdA Then
                                    If .LossType = SprayLossTypeEnum.SprayLossTypeSprayCdA Then
                                        Kcd = .SprayCdA
                                    ElseIf .LossType = SprayLossTypeEnum.SprayLossTypeSprinklerCdA Then
                                        Kcd = .SprinklerCdA
                                    End If

                                    ' A junction closed by anything, shown by a non-empty
                                    ' JctClosedBy, gets RSpray = -1 before its CdA is looked at.
                                    If Not String.IsNullOrEmpty(JctObj(JctCounter).JctClosedBy) Then
                                        .RSpray = -1
                                    ElseIf Kcd > 0 And JctObj(JctCounter).SpecialConditionSolver <> SpecialConditionSolverEnum.SCSolverIsComplete And String.IsNullOrEmpty(JctObj(JctCounter).JctClosedBy) Then
                                        .RSpray = 1 / (2 * Kcd ^ 2 * AvgRhoAtJct(JctCounter) * 32.17404 / (0.08333333 ^ 2))
                                        If JctObj(JctCounter).JctEqnNumber > 0 Then .RSpray = JctObj(JctCounter).DesignFactor * .RSpray
                                    Else
                                        .RSpray = -1
                                    End If
                                ElseIf UnitsExist(.FlowUnits) And .LossType = SprayLossTypeEnum.SprayLossTypeCurvefit Then
                                    If SetAll And .CurveFitType <> CurveFitTypeEnum.datavarCurveWithRawData Then
                                        For DataSet = 0 To 4
                                            ' Unlike the other curve fits, spray constants are
                                            ' passed to SetupJctVarLoss without applying a loss
                                            ' multiplier.
                                            CurveFitVar(DataSet) = .CurveFitConstant(DataSet)
                                        Next DataSet
                                        'the extra curve must be transferred back to .DataVar...
                                        Call SetupJctVarLoss(JctCounter, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, CurveFitVar)
                                    ElseIf SetAll And .CurveFitType = CurveFitTypeEnum.datavarCurveWithRawData Then
                                        DataSet = ComponentData.RawDataManager.GetDataSetIndex(JctObj(JctCounter).RawDataFileName)

                                        If DataSet > 0 Then
                                            ComponentData.RawDataManager.Item(DataSet).SetupArraysInSolverUnits(-1, -1, -1, False, -1)

                                        End If

                                    End If
                                    If JctObj(JctCounter).JctEqnNumber > 0 Then .RSpray = JctObj(JctCounter).DesignFactor * .RSpray

                                    ' A zero RSpray left after the design-factor scaling is
                                    ' replaced by 1.
                                    If .RSpray = 0.0# Then .RSpray = 1
                                Else
                                    .RSpray = 1
                                End If
                            End If
                        End With

                    Case CompType.cJMeter
                        If SetAll Then SetPipeSpecificJctKValues((JctCounter))

                    Case CompType.cJSystem
                    Case CompType.cJValve
                        With .JValve
                            Select Case .LossType
                                Case ControlValveLossDataEnum.ValveVarLossCvLoss
                                    'this is the fitting index; for fitting 1 PipeIndex is checked; for fitting 2 it is PipeIndex2
                                    If JctObj(JctCounter).PipeIndexSigned(1) > 0 Then PipeIndex = JctObj(JctCounter).PipeIndex(1) Else PipeIndex = JctObj(JctCounter).PipeIndex(PIPE_INDEX2)
                                    JctConstant(JctCounter, 0) = K_From_Cv_Fathom(PipeIndex, .LossValue(diaChangeEnum.diaInput)) * .LossMultiplierValue

                                Case ControlValveLossDataEnum.ValveVarLossKvLoss
                                    'this is the fitting index; for fitting 1 PipeIndex is checked; for fitting 2 it is PipeIndex2
                                    If JctObj(JctCounter).PipeIndexSigned(1) > 0 Then PipeIndex = JctObj(JctCounter).PipeIndex(1) Else PipeIndex = JctObj(JctCounter).PipeIndex(PIPE_INDEX2)
                                    JctConstant(JctCounter, 0) = K_From_Kv_Fathom(PipeIndex, .LossValue(diaChangeEnum.diaInput)) * .LossMultiplierValue

                                Case ControlValveLossDataEnum.ValveVarLossConstantK, _
                                 ControlValveLossDataEnum.ValveVarUser
                                    ' Valves from the handbook source use the solver-diameter
                                    ' loss. All other sources use the input loss. Both are scaled
                                    ' by the base area ratio and the multiplier.
                                    If .ValveSource = valveSourceEnum.valveSourceHandbook Then
                                        JctConstant(JctCounter, 0) = .LossValue(diaChangeEnum.diaSolver) / Math.Pow(JctObj(JctCounter).BaseAreaRatio, 2) * .LossMultiplierValue 'cannot directly transfer this K
                                    Else
                                        JctConstant(JctCounter, 0) = .LossValue(diaChangeEnum.diaInput) / Math.Pow(JctObj(JctCounter).BaseAreaRatio, 2) * .LossMultiplierValue
                                    End If

                                Case ControlValveLossDataEnum.ValveVarLossCurveFit, _
                                 ControlValveLossDataEnum.ValveVarLossCurveFitReverse
                                    If SetAll And .CurveFitType <> CurveFitTypeEnum.datavarCurveWithRawData Then
                                        For DataSet = 0 To 4
                                            CurveFitVar(DataSet) = .CurveFitConstant(DataSet) * .LossMultiplierValue
                                        Next DataSet
                                        'the extra curve must be transferred back to .DataVar...
                                        Call SetupJctVarLoss(JctCounter, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, CurveFitVar)

                                    ElseIf SetAll And .CurveFitType = CurveFitTypeEnum.datavarCurveWithRawData Then
                                        DataSet = ComponentData.RawDataManager.GetDataSetIndex(JctObj(JctCounter).RawDataFileName)

                                        If DataSet > 0 Then
                                            ComponentData.RawDataManager.Item(DataSet).SetupArraysInSolverUnits(-1, -1, -1, False, -1)

                                        End If

                                    End If

                                ' Fan and blower curve loss types set no constant here, so
                                ' JctConstant keeps its earlier value for these valves.
                                Case ControlValveLossDataEnum.ValveVarFanCurve_Total
                                Case ControlValveLossDataEnum.ValveVarFanCurve_Static
                                Case ControlValveLossDataEnum.ValveVarBlowerCurve_Total
                                Case ControlValveLossDataEnum.ValveVarBlowerCurve_Static
                            End Select
                        End With

                    Case CompType.cJVenturi
                        With .JVenturi
                            If UnitsExist(.FlowAreaUnits) Then
                                ' The venturi area ratio converts the flow area to square feet
                                ' before dividing by the first pipe's reduced solver area. Without
                                ' flow-area units the ratio is 1, and K_Orifice_From_Cd uses it
                                ' for the Cd loss type.
                                CurveFitConst = Convert_To_Feet_Squared(.FlowAreaUnits) * .FlowArea / PipeObj(JctObj(JctCounter).PipeIndex(1)).Area(diaChangeEnum.diaSolverReduced)
                            Else
                                CurveFitConst = 1
                            End If
                            Select Case .LossType
                                Case VenturiLossTypeEnum.VenturiLossTypeKCd '"kcd"
                                    ' The Cd loss type passes the input Cd and the area ratio to
                                    ' K_Orifice_From_Cd, then applies the multiplier, just as the
                                    ' type-2 orifice does.
                                    JctConstant(JctCounter, 0) = K_Orifice_From_Cd(.LossValue(diaChangeEnum.diaInput), CurveFitConst) * .LossMultiplierValue
                                Case VenturiLossTypeEnum.VenturiLossTypeKVenturi '"k"
                                    ' A direct K is scaled by the square of the base area ratio
                                    ' and the multiplier, like the other constant-K branches.
                                    JctConstant(JctCounter, 0) = .LossValue(diaChangeEnum.diaInput) / Math.Pow(JctObj(JctCounter).BaseAreaRatio, 2) * .LossMultiplierValue

                                Case VenturiLossTypeEnum.VenturiLossTypeKCurveFitLP, _
                                 VenturiLossTypeEnum.VenturiLossTypeKCurveFitReverse
                                    ' Curve-fit venturis follow the shared curve-fit pattern:
                                    ' coefficient curves go to SetupJctVarLoss after scaling, and
                                    ' raw-data curves are converted to solver units.
                                    If SetAll And .CurveFitType <> CurveFitTypeEnum.datavarCurveWithRawData Then
                                        For DataSet = 0 To 4
                                            CurveFitVar(DataSet) = .CurveFitConstant(DataSet) * .LossMultiplierValue
                                        Next DataSet
                                        'the extra curve must be transferred back to .DataVar...
                                        Call SetupJctVarLoss(JctCounter, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, CurveFitVar)

                                    ElseIf SetAll And .CurveFitType = CurveFitTypeEnum.datavarCurveWithRawData Then
                                        DataSet = ComponentData.RawDataManager.GetDataSetIndex(JctObj(JctCounter).RawDataFileName)

                                        If DataSet > 0 Then
                                            ComponentData.RawDataManager.Item(DataSet).SetupArraysInSolverUnits(-1, -1, -1, False, -1)

                                        End If

                                    End If
                            End Select
                        End With

                    ' Tank junctions, like the other empty cases above, write no loss data here
                    ' and keep their JctConstant values.
                    Case CompType.cJTank1
                    Case CompType.cJTank2
                End Select
            End With
        Next JctCounter


    End Sub

    Private Sub TransientUpdate(ByRef CurrentTime As Single, ByRef CurrentTimeStep As Integer, Optional ByVal LocalJctIndex As Integer = 0, Optional ByVal StopTimeStep As Integer = -1, Optional ByVal CalledDuringTankUpdate As Boolean = False)

    End Sub

    Private Sub TransientUpdateTank(ByRef TargetIndex As Integer, ByRef CurrentTime As Single, ByRef CurrentTimeStep As Integer, ByRef NextTime As Single, Optional ByRef OverallTankChange As Boolean = False, Optional ByRef OverallStateChange As Boolean = False, Optional ByRef SpecialConditionChange As Boolean = False, Optional ByRef StopTimeStep As Integer = 0)

    End Sub


End Module
