' Builds the solver-unit pump curves used during a solve and converts solver results back into the
' units the user chose. SetupPumpCurveData is the main entry: it records the current speed,
' impeller and viscosity factors, gathers every configuration that runs at the current RPM and
' sorts them by impeller diameter. For each of those configurations it then produces an unadjusted
' and an adjusted curve set. The adjusted set comes from affinity-law scaling of flow, head, NPSH
' and efficiency or power, plus optional viscosity or slurry factors and density ratios.
' getDensity and GetHtoP provide the fluid properties that every conversion here relies on,
' falling back to fixed defaults when the pump has no parent junction or no usable pipe.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors
Imports System.Math
Imports EGIS.ShapeFileLib
Imports Reportting = C1.C1Report
Imports ImpViewer
Imports ImpMapping
Partial Friend Class Pump

#Region "Public Variables Specific to Pump Object"
    'Input Data

    '*** Add_Pump_Type
    'Pump problem control modes
    'pump slurry model
    'Pump General data
    'ADJUSTED CURVE FITS(Type 1/2)
    '** Variables used as comparison to those current used to create system
    '* Transient exists flag
    '* Pump fluid density (set when system is solved)

    Public Function GetSolverValueInUserUnits(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum,
                                              Optional ByRef GSCParameter As Integer = 0,
                                              Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0) As Single
        ' Units start empty so that any branch which sets none (head control modes, power,
        ' transient data off) reports no units and a result of 0.
        ReturnUnits = ""
        Select Case solverValueType
            ' The transient (XTS) value is only produced when transient data exists; otherwise the
            ' function returns 0 and the SolverValue argument is left as the caller passed it.
            Case GlobalDeclarations.solverValueTypeEnum.solverValueTypeXTS
                If TransientExists Then
                    ' Speed control reports the solver speed ratio as a percentage, for example a
                    ' SpeedSolver of 0.85 gives 85 with units "Percent".
                    If PumpType = GlobalDeclarations.pumpTypeEnum.pumpTypeSingleHQ And ControlType = GlobalDeclarations.PumpControlType.cntrlTypeSpeed Then
                        SolverValue = SpeedSolver
                        GetSolverValueInUserUnits = SolverValue * 100.0#
                        ReturnUnits = "Percent"
                    Else 'Other pump types or control modes
                        ' This relies on every flow, head and pressure control mode following
                        ' speed in the enum order, so any non-speed control mode of a single H-Q
                        ' pump lands in this branch.
                        If PumpType = GlobalDeclarations.pumpTypeEnum.pumpTypeSingleHQ And ControlType > GlobalDeclarations.PumpControlType.cntrlTypeSpeed Then
                            ReturnUnits = ControlUnits 'solver units are the same in all cases
                            Select Case ControlType
                                Case GlobalDeclarations.PumpControlType.cntrlTypeVolumeFlow
                                    'Need to convert from mass to volume flow
                                    SolverValue = PumpFlowSolver / getDensity()
                                    ' PumpFlowSolver is a mass flow, so it is divided by the
                                    ' density from getDensity before the volumetric unit
                                    ' conversion.
                                    GetSolverValueInUserUnits = SolverValue * Convert_From_CFS(ControlUnits)
                                Case GlobalDeclarations.PumpControlType.cntrlTypeMassFlow
                                    SolverValue = PumpFlowSolver
                                    GetSolverValueInUserUnits = SolverValue * Convert_from_lbm_s(ControlUnits, -1, -1, -1)
                                Case GlobalDeclarations.PumpControlType.cntrlTypeDischargeHead
                                    'Do nothing
                                Case GlobalDeclarations.PumpControlType.cntrlTypeDischargePressure
                                    SolverValue = DischargePressureSolver
                                    ' Discharge pressure is converted with the ambient pressure at
                                    ' elevation 2 of the parent junction. Suction pressure below
                                    ' uses elevation 1, so gauge units are measured against the
                                    ' matching side of the pump.
                                    Dim PsiAmbient As Double = SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
                                    GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", ControlUnits, CSng(PsiAmbient))
                                Case GlobalDeclarations.PumpControlType.cntrlTypeSuctionHead
                                    'Do nothing
                                Case GlobalDeclarations.PumpControlType.cntrlTypeSuctionPressure
                                    SolverValue = SuctionPressureSolver
                                    Dim PsiAmbient As Double = SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                                    GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", ControlUnits, CSng(PsiAmbient))
                            End Select
                        ElseIf PumpType = GlobalDeclarations.pumpTypeEnum.pumpTypePowerLawFlowHead Then
                            ' Power-law flow/head pumps report flow. This type treats its solver
                            ' flow as volumetric after dividing by density, while the flat variant
                            ' below reports mass flow directly.
                            SolverValue = PumpFlowSolver / getDensity()
                            GetSolverValueInUserUnits = SolverValue * Convert_From_CFS(DesignFlowHeadUnits)
                            ReturnUnits = DesignFlowHeadUnits
                        ElseIf PumpType = GlobalDeclarations.pumpTypeEnum.pumpTypeFlatPowerLawFlowHead Then
                            SolverValue = PumpFlowSolver
                            GetSolverValueInUserUnits = SolverValue * Convert_from_lbm_s(DesignFlowHeadUnits, -1, -1, -1)
                            ReturnUnits = DesignFlowHeadUnits
                        ElseIf PumpType = GlobalDeclarations.pumpTypeEnum.pumpTypeFlatHeadConstant Then
                            ' No solver field is read here. The SolverValue passed in by the
                            ' caller is scaled from feet into the design units, so a caller that
                            ' leaves it at 0 gets 0.
                            GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(DesignFlowHeadUnits)
                            ReturnUnits = DesignFlowHeadUnits
                        ElseIf PumpType = GlobalDeclarations.pumpTypeEnum.pumpTypeNoSolve Then
                            SolverValue = PressureRiseSolver
                            ' An ambient of -1 is passed to ConvertPressure, unlike the control
                            ' pressure branches, which supply a computed ambient.
                            GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", DesignFlowHeadUnits, -1)
                            ReturnUnits = DesignFlowHeadUnits
                        ElseIf PumpType = GlobalDeclarations.pumpTypeEnum.pumpTypeExternalMethod Then
                            ' Only SolverValue is filled for external-method pumps; the function
                            ' result stays 0 and ReturnUnits stays empty.
                            SolverValue = PressureRiseSolver
                        End If
                    End If
                End If
            Case GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC
                ' GSC values are picked by GSCParameter rather than by the transient flag, so they
                ' are produced whether or not transient data exists.
                Select Case GSCParameter
                    Case GlobalDeclarations.GSCEnum.Speed
                        SolverValue = SpeedSolver
                        GetSolverValueInUserUnits = SolverValue * 100.0#
                        ReturnUnits = "Percent"
                    Case GlobalDeclarations.GSCEnum.Head
                        ' For the two power-law types the Head parameter returns the pump flow,
                        ' volumetric or mass as in the XTS branch. ReturnUnits is set to the
                        ' design units even when the pump is some other type and the value stays
                        ' 0.
                        If PumpType = GlobalDeclarations.pumpTypeEnum.pumpTypePowerLawFlowHead Then
                            SolverValue = PumpFlowSolver / getDensity()
                            GetSolverValueInUserUnits = SolverValue * Convert_From_CFS(DesignFlowHeadUnits)
                        ElseIf PumpType = GlobalDeclarations.pumpTypeEnum.pumpTypeFlatPowerLawFlowHead Then
                            SolverValue = PumpFlowSolver
                            GetSolverValueInUserUnits = SolverValue * Convert_from_lbm_s(DesignFlowHeadUnits, -1, -1, -1)
                        End If
                        ReturnUnits = DesignFlowHeadUnits
                    Case GlobalDeclarations.GSCEnum.Power
                        'No support for power yet
                    Case GlobalDeclarations.GSCEnum.Flow
                        ' The Flow parameter follows the control mode, so discharge or suction
                        ' pressure control yields a converted pressure here, not a flow.
                        ReturnUnits = ControlUnits
                        Select Case ControlType
                            Case GlobalDeclarations.PumpControlType.cntrlTypeVolumeFlow
                                SolverValue = PumpFlowSolver / getDensity()
                                GetSolverValueInUserUnits = SolverValue * Convert_From_CFS(ControlUnits)
                            Case GlobalDeclarations.PumpControlType.cntrlTypeMassFlow
                                SolverValue = PumpFlowSolver
                                GetSolverValueInUserUnits = SolverValue * Convert_from_lbm_s(ControlUnits, -1, -1, -1)
                            Case GlobalDeclarations.PumpControlType.cntrlTypeDischargePressure
                                SolverValue = DischargePressureSolver
                                Dim PsiAmbient As Double = SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
                                GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", ControlUnits, CSng(PsiAmbient))
                            Case GlobalDeclarations.PumpControlType.cntrlTypeSuctionPressure
                                SolverValue = SuctionPressureSolver
                                Dim PsiAmbient As Double = SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                                GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", ControlUnits, CSng(PsiAmbient))
                        End Select
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Interpolates the motor efficiency curve at the given shaft power. Power arrives in Btu/s and
    ''' is converted into the curve's X units before lookup.
    ''' </summary>
    Private Function CalcMotorEfficiency(ByRef PowerBtuPerSec As Double) As Double
        Dim Value As Double
        Dim Point As Single
        ' A missing curve or unrecognised X units returns special output flag 3 instead of an
        ' efficiency, and callers must be able to recognise that flag.
        If mvarMotorEfficiency Is Nothing Or UnitsExist(MotorEfficiency.XUnits) = False Then
            CalcMotorEfficiency = GetSpecialOutputFlags(3, False)
        Else
            With MotorEfficiency
                Point = PowerBtuPerSec * GetConversionFactor(UnitCodeEnum.ucPower, "Btu/s", .XUnits)
                Value = .GetInterpolatedValue(Point, 1, False, False, 0)
                ' Curve values are stored as percentages, so a valid 92 returns 0.92. Values at or
                ' below special flag 0 are passed back unchanged so the invalid marker reaches the
                ' caller.
                If Value > GetSpecialOutputFlags(0, True) Then
                    CalcMotorEfficiency = Value / 100.0#
                Else
                    'Not a valid motor efficiency
                    CalcMotorEfficiency = Value
                End If
            End With
        End If
    End Function

    ''' <summary>
    ''' Appends one time/value pair to the transient data set at Index. The handle returned by
    ''' AddXYData is not used.
    ''' </summary>
    Public Sub AddTransientData(ByRef Index As Integer, ByRef Time As Single, ByRef Trans As Single)
        Dim Temp As Integer
        If EXE_Mode = True Then
            ' In EXE mode errors are suppressed, so a bad Index or a failed add is skipped
            ' silently; in other modes the error propagates to the caller.
            On Error Resume Next
        End If
        With mvarTransientData(Index)
            Temp = .AddXYData(Time, Trans, 1, -2, False)
        End With
    End Sub

    ''' <summary>
    ''' Works the same way as CalcMotorEfficiency, but on the VFD efficiency curve: flag 3 when no
    ''' curve is usable, a fraction when the value is valid, and the raw value otherwise.
    ''' </summary>
    Private Function CalcVFDEfficiency(ByRef PowerBtuPerSec As Double) As Double
        Dim Value As Double
        Dim Point As Single
        If mvarVFDEfficiency Is Nothing Or UnitsExist(VFDEfficiency.XUnits) = False Then
            CalcVFDEfficiency = GetSpecialOutputFlags(3, False)
        Else
            With VFDEfficiency
                Point = PowerBtuPerSec * GetConversionFactor(UnitCodeEnum.ucPower, "Btu/s", .XUnits)
                Value = .GetInterpolatedValue(Point, 1, False, False, 0)
                If Value > GetSpecialOutputFlags(0, True) Then
                    CalcVFDEfficiency = Value / 100.0#
                Else
                    'Not a valid VFD efficiency
                    CalcVFDEfficiency = Value
                End If
            End With
        End If
    End Function

    ''' <summary>
    ''' Returns the required NPSH at Flowrate for configuration LocalConfig. A configuration outside
    ''' 1..mvarNumConfigs returns 0, as does a fit type that is not handled here.
    ''' </summary>
    Public Function CalcNPSHR(ByRef LocalConfig As Integer, ByRef Flowrate As Double,
                              Optional ByRef Density As Single = -1, Optional ByRef LocalG As Single = 1) As Double
        Dim ReturnValue As Single = 0
        Dim PressureValue As Single = 0
        Dim RawDataIndex As Integer
        Dim TempRho As Single
        Dim TempFlowrate As Single
        Dim i As Integer
        ' A negative Density, which is the default, selects the fixed fallback density used
        ' elsewhere in this class.
        If Density < 0 Then
            TempRho = 62.375
        Else
            TempRho = Density
        End If
        If LocalConfig > 0 And LocalConfig <= mvarNumConfigs Then
            With mvarPumpConfig(LocalConfig)
                Select Case .NPSHCurveFitType
                    Case GlobalDeclarations.NPSHCurveFitTypeEnum.npshByCoefficientsOnly
                        For i = 0 To .NumNPSHCurveFitConsts - 1
                            ' Polynomial in flow with ascending powers. For example, constants 2
                            ' and 0.01 at a flow of 100 give 2 + 0.01*100 = 3.
                            ReturnValue += .NPSHCurveFitConstant(i) * Flowrate ^ i
                        Next
                    Case GlobalDeclarations.NPSHCurveFitTypeEnum.npshByRawDataSet
                        TempFlowrate = Flowrate
                        RawDataIndex = ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName)
                        If RawDataIndex > 0 Then
                            ' Interpolation needs at least two points, so a raw data set with one
                            ' point, or a data set name that is not found, leaves the result at 0.
                            If ComponentData.RawDataManager.Item(RawDataIndex).NumDataPoints > 1 Then
                                ReturnValue = ComponentData.RawDataManager.Item(RawDataIndex).GetInterpolatedValue(TempFlowrate, 2, True, False, 0)
                            End If
                        End If
                End Select
                Select Case PressureType
                    Case 1 'Head
                        ' Head-type NPSH curves are converted to psid and then divided by density,
                        ' local gravity and a fixed factor to give the value returned.
                        PressureValue = ConvertPressure(ReturnValue, PressureUnits, "psid", -1)
                        ReturnValue = PressureValue / (TempRho * LocalG * 0.0002158399718807119)
                    Case 0 'Pressure
                        'Do nothing, NPSHR2 is already in PSI(a)
                End Select
            End With
        End If
        Return ReturnValue
    End Function
#End Region

#Region "General pump code that is NOT specific to type 0 or 1"

    ''' <summary>
    ''' Picks the density at the pump. A missing parent junction gives the fixed default. With no
    ''' first pipe, the system density is converted to lbm/ft3 when its units are known. Otherwise
    ''' the first pipe's rho is used when it is positive, and the junction's rho is used when the
    ''' pipe index is out of range.
    ''' </summary>
    Public Function getDensity(Optional ByRef Location As Integer = 0) As Single
        Dim PipeIndex As Integer
        getDensity = 62.375
        If ParentJctIndex <= 0 Then Exit Function
        PipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
        ' If the first pipe index is 0 but the system density units are unknown, control falls
        ' through to the junction rho branch, because 0 is outside 1..MaxPipeIndex.
        If PipeIndex = 0 Then
            'Actual Density = Density * Units_Factor
            If UnitsExist(ComponentData.SystemData.DensityUnits) Then
                getDensity = ComponentData.SystemData.Density * Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
                Exit Function
            End If
        End If
        If PipeIndex > 0 And PipeIndex <= MaxPipeIndex Then
            ' A pipe whose rho is not yet positive, for example before a solve, leaves the 62.375
            ' default in place.
            If PipeObj(PipeIndex).rho > 0 Then
                getDensity = PipeObj(PipeIndex).rho
            End If
        Else
            getDensity = JctObj(Abs(ParentJctIndex)).rho
        End If
    End Function

    ''' <summary>
    ''' Returns the head-to-pressure factor used to convert between head and psi curves, with 0.43
    ''' as the default.
    ''' </summary>
    Public Function GetHtoP() As Single
        Dim PipeIndex As Integer
        GetHtoP = 0.43
        If ParentJctIndex <= 0 Then Exit Function
        PipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
        If PipeIndex = 0 Then
            ' With no first pipe the factor is derived from getDensity and the system gravity,
            ' times a fixed factor.
            GetHtoP = getDensity() * ComponentData.SystemData.Gravity * 0.0069444438888889
            Exit Function
        End If
        ' A negative or out-of-range pipe index skips both branches and keeps the 0.43 default.
        If PipeIndex > 0 And PipeIndex <= MaxPipeIndex Then
            If PipeObj(PipeIndex).HToP > 0 Then
                GetHtoP = PipeObj(PipeIndex).HToP
            Else
                GetHtoP = JctObj(ParentJctIndex).rho * 0.0069444438888889 * ComponentData.SystemData.Gravity
            End If
        End If
        ' A zero result, for example from a junction rho of 0, is replaced by the default so that
        ' callers dividing by HtoP never see 0.
        If GetHtoP = 0 Then GetHtoP = 0.43
    End Function

#End Region

#Region "Pump Solving and Output Code Specific to Multiple Pump Technologies"

    ''' <summary>
    ''' Impeller trim is allowed only for a single H-Q pump with a selected configuration of
    ''' positive RPM. Every other configuration at the same RPM, compared as ToSTR text, must also
    ''' share the current curve fit type and diameter units. For example, two configurations at 1750
    ''' RPM where one is raw data and the other is coefficients return False.
    ''' </summary>
    Public Function ImpellerTrimOkToUse() As Boolean
        Dim tmpSTR As String
        Dim TmpStr2 As String
        Dim CurveFitType As Integer
        Dim i As Integer
        ImpellerTrimOkToUse = False
        If PumpType <> GlobalDeclarations.pumpTypeEnum.pumpTypeSingleHQ Then Exit Function
        ' CurrentConfig 0 means no configuration is selected, and PumpConfig(0) is not read.
        If CurrentConfig = 0 Then Exit Function
        If PumpConfig(CurrentConfig).RPM <= 0 Then Exit Function
        tmpSTR = ToSTR(PumpConfig(CurrentConfig).RPM)
        TmpStr2 = PumpConfig(CurrentConfig).ImpellerDiaUnits
        CurveFitType = PumpConfig(CurrentConfig).CurveFitType
        ImpellerTrimOkToUse = True
        For i = 1 To NumConfigs
            With PumpConfig(i)
                If i <> CurrentConfig And ToSTR(.RPM) = tmpSTR Then
                    If .CurveFitType <> CurveFitType Or .ImpellerDiaUnits <> TmpStr2 Then
                        ImpellerTrimOkToUse = False
                        Exit For
                    End If
                End If
            End With
        Next
    End Function

    ''' <summary>
    ''' Rebuilds the unadjusted and adjusted curve arrays for all impellers at the current RPM.
    ''' These arrays are indexed 1..NumImpellersAtRPM in descending diameter order, and
    ''' mvarConfigsAtRPM maps each entry back to its configuration index.
    ''' </summary>
    Public Sub SetupPumpCurveData()

        Dim Temp As Integer
        Dim i As Integer
        Dim k As Single
        Dim Ratio() As Single

        If ParentJctIndex <= 0 Then Exit Sub
        '* By exiting here the trended outputs will be okay
        '* Currently, trend data does not rely on these values
        '* The adjusted curve fit set tab 2 may not be correctly setup
        '* However, the tab data will reflect what is in the table

        If PumpType = GlobalDeclarations.pumpTypeEnum.pumpTypeSingleHQ Then
            If CurrentConfig < 1 Or NumConfigs = 0 Then Exit Sub
        End If

        ' These Last values record the state the curves were built from, so later code can compare
        ' them with the live solver values to decide whether a rebuild is needed.
        LastImpellerRatio = ImpellerRatioSolver
        LastImpellerSize = ImpellerSizeSolver
        LastSpeed = SpeedSolver
        LastCH = PumpCH
        LastCQ = PumpCQ
        LastCE = PumpCE
        LastRho = getDensity()

        ' Constant-head and no-solve pumps use no curves, so only the Last values are recorded for
        ' them.
        If PumpType = GlobalDeclarations.pumpTypeEnum.pumpTypeFlatHeadConstant Or PumpType = GlobalDeclarations.pumpTypeEnum.pumpTypeNoSolve Then Exit Sub

        'Single pump curves, varying impellers
        Dim CurrentRPM As String
        ' RPM is compared as formatted text, so configurations match only when their RPMs format
        ' identically.
        CurrentRPM = ToSTR(PumpConfig(CurrentConfig).RPM)
        NumImpellersAtRPM = 1
        ReDim mvarConfigsAtRPM(NumConfigs)
        ReDim Ratio(NumConfigs)
        Ratio(1) = PumpConfig(CurrentConfig).ImpellerDia
        mvarConfigsAtRPM(1) = CurrentConfig
        ' Other configurations are gathered only when ImpellerVariationType is 2. For any other
        ' value the lists hold just the current configuration.
        If ImpellerVariationType = 2 Then
            For i = 1 To NumConfigs
                If i <> CurrentConfig Then
                    If ToSTR(PumpConfig(i).RPM) = CurrentRPM Then
                        NumImpellersAtRPM += 1
                        Ratio(NumImpellersAtRPM) = PumpConfig(i).ImpellerDia
                        mvarConfigsAtRPM(NumImpellersAtRPM) = i
                    End If
                End If
            Next
        End If
        ' The arrays are sized to NumConfigs before the scan and then trimmed to the number of
        ' matches, so the sort and the loops below see no unused slots.
        ReDim Preserve mvarConfigsAtRPM(NumImpellersAtRPM)
        ReDim Preserve Ratio(NumImpellersAtRPM)
        If NumImpellersAtRPM > 1 Then
            ' The sort orders Ratio by diameter, largest first, and moves the matching
            ' configuration indices with it, so entry 1 is the largest impeller at this RPM.
            SortSingleArrayWithIntegerDescending(Ratio, mvarConfigsAtRPM, NumImpellersAtRPM)
        End If
        'Now Ratio() containts the array the first entry is the current (original, full dia) impeller, and the last entry is the smallest impeller.

        ReDim mvarPumpConfigUnadjusted(NumImpellersAtRPM)
        ReDim mvarPumpConfigAdjusted(NumImpellersAtRPM)
        ReDim mvarRawDataUnadjusted(NumImpellersAtRPM)
        ReDim mvarRawDataAdjusted(NumImpellersAtRPM)

        'set original curve fit constants
        For i = 1 To NumImpellersAtRPM
            mvarPumpConfigUnadjusted(i) = PumpConfig(mvarConfigsAtRPM(i))
            With mvarPumpConfigUnadjusted(i)
                If .CurveFitType = GlobalDeclarations.CurveFitTypeEnum.cftRawData Then
                    Temp = ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName)
                    ' Raw data sets are looked up by file name and converted to solver units here,
                    ' because the adjustment routines read only solver-unit arrays.
                    mvarRawDataUnadjusted(i) = ComponentData.RawDataManager.Item(Temp)
                    mvarRawDataUnadjusted(i).SetupArraysInSolverUnits(-1, -1, -1, False, -1)
                Else
                    Try
                        .SetupSolverConstants(ParentJctIndex)
                    Catch ex As Exception
                        ' A failure while building solver constants is logged and the loop carries
                        ' on, so the remaining impellers still get their curves.
                        WriteLog(ex)
                    End Try
                End If
                'set impeller dia values here
                If UnitsExist(.ImpellerDiaUnits) Then
                    ' The diameter is stored in feet in ImpellerDiaSolver only when its units are
                    ' recognised; otherwise the previous solver value stays.
                    .ImpellerDiaSolver = .ImpellerDia * Convert_To_Feet(.ImpellerDiaUnits)
                End If
            End With
        Next

        For i = 1 To NumImpellersAtRPM
            Dim k1 As Single
            mvarPumpConfigAdjusted(i) = New PumpConfig
            mvarRawDataAdjusted(i) = New RawDataSet
            With mvarPumpConfigAdjusted(i)

                'copies the pump curve constants
                .CopyCurveConstantsFrom(JctObj(ParentJctIndex), mvarConfigsAtRPM(i))

                'sets the solver dia to the contents of the copied object : unadjusted version
                .ImpellerDiaSolver = mvarPumpConfigUnadjusted(i).ImpellerDiaSolver
                ' The NPSH exponent is copied from the unadjusted configuration. A negative value
                ' means none was set and falls back to the square law.
                .NPSHAffinityExponent = mvarPumpConfigUnadjusted(i).NPSHAffinityExponent

                If .NPSHDataExists Then
                    If .NPSHAffinityExponent >= 0 Then
                        k1 = .NPSHAffinityExponent
                    Else
                        k1 = 2.0#
                    End If
                End If

                ' k is the scaling ratio for entry i. It drives the affinity scaling of flow (k),
                ' head (k squared) and power (k cubed) in the adjustment routines.
                k = GetImpellerRatio(i)
                If .CurveFitType = GlobalDeclarations.CurveFitTypeEnum.cftRawData Then
                    Temp = ComponentData.RawDataManager.GetDataSetIndex(mvarPumpConfigUnadjusted(i).RawDataFileName)
                    mvarRawDataAdjusted(i).CopyMeFrom(ComponentData.RawDataManager.Item(Temp))

                    ' The adjusted set is a copy of the raw data and is converted to solver units
                    ' before being overwritten point by point, so every index adjusted below
                    ' already exists.
                    mvarRawDataAdjusted(i).SetupArraysInSolverUnits(-1, -1, -1, False, -1)
                    AdjustRawDataForPumpData(mvarRawDataUnadjusted(i), mvarRawDataAdjusted(i), .NPSHDataExists, .EfficiencyDataExists, SpeedSolver,
                                             k, PumpCH, PumpCQ, PumpCE, k1)
                Else
                    'set impeller dia values here
                    .SetupSolverConstants(ParentJctIndex)
                    ' Coefficient fits are scaled from the unadjusted configuration into the
                    ' adjusted one. The speed, ratio and viscosity factors are the same ones
                    ' recorded in the Last values above.
                    AdjustCurveFitsForPumpData(mvarPumpConfigUnadjusted(i), mvarPumpConfigAdjusted(i),
                                               .NPSHDataExists, .EfficiencyDataExists, SpeedSolver, k, PumpCH, PumpCQ, PumpCE, k1)
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Writes affinity-scaled points from SourceRawData into AdjustedRawData at matching indices.
    ''' Y1 holds head, Y2 NPSH and Y3 efficiency or power. Each point's flow is first made a mass
    ''' flow at the current density, then scaled by speed, ratio and any viscosity factors.
    ''' </summary>
    Private Sub AdjustRawDataForPumpData(ByRef SourceRawData As RawDataSet, ByRef AdjustedRawData As RawDataSet,
                                         ByRef AdjustNPSH As Boolean, ByRef AdjustEff As Boolean, ByRef NewSpeed As Single,
                                         ByRef NewImpellerRatio As Single, ByRef NewCH As Single, ByRef NewCQ As Single, ByRef NewCE As Single,
                                         Optional ByRef AffinityExp As Single = 2.0#)
        '* Preconditions
        '* 1) SolverX units must be set, also solver flowtype must be set (if units are not in .lbm/sec)
        '* 2) Only XYP and XYN raw data sets should be passed to this routine
        '* 3) The sourceRawData and adjusted rawdata arrays must be setup and filled completely
        '* 4) psi, gpm, ft, bhp
        Dim i As Integer
        Dim X As Single
        Dim Y As Single
        Dim NewDensity As Single = -1
        Dim HtoP As Single = -1
        If ParentJctIndex <= 0 Then Exit Sub
        Dim j As Integer
        Dim TempY As Single
        Dim ClockNumber As Double
        Dim JIndex As Integer
        Dim ViscosityFactorH As Single
        Dim ViscosityFactorQ As Single
        Dim ViscosityFactorE As Single
        JIndex = JctObj(ParentJctIndex).PipeIndex(1)
        With SourceRawData
            For i = 1 To .NumDataPoints
                '* Adjust Y1 points
                j = 1
                ' Density is read once, on the first point, for volumetric curves. The HtoP factor
                ' is re-read on every point.
                If FlowType = 0 And NewDensity < 0 Then NewDensity = getDensity()
                HtoP = GetHtoP()
                X = .XValueSolverUnits(i)
                If FlowType = 0 Then
                    X *= NewDensity
                    ClockNumber = .XValueSolverUnits(i) / 0.0022280100000000003
                Else 'set up for lbm/sec units
                    ' Mass-flow curves are rescaled by the ratio of the current density to the
                    ' curve's reference density.
                    X = X * getDensity() / GetCurveRefDensity()
                    If NewDensity > 0 Then
                        ClockNumber = X / NewDensity / 0.0022280100000000003
                    End If
                End If
                ' Without viscosity correction or automatic slurry derating all viscosity factors
                ' are 1, and only the affinity laws apply.
                If Not (ViscosityCorrection Or (SlurryDerateMethod >= GlobalDeclarations.SlurryDerateMethodEnum.Auto)) Then
                    ViscosityFactorH = 1.0#
                    ViscosityFactorQ = 1.0#
                    ViscosityFactorE = 1.0#
                    X = X * NewSpeed * NewImpellerRatio
                    If .YValueSolverUnits(i, j) <= GetSpecialOutputFlags(0, False) Then
                        '* Invalid point
                    Else
                        Select Case PressureType
                            Case 1
                                Y = .YValueSolverUnits(i, j) * getDensity() / GetCurveRefDensity()
                            Case 0 'psi
                                Y = .YValueSolverUnits(i, j) * HtoP
                        End Select
                        ' For example, speed 0.9 and ratio 0.95 scale flow by 0.855 and head by
                        ' 0.81 * 0.9025, which is about 0.731.
                        Y = Y * (NewSpeed ^ 2) * (NewImpellerRatio ^ 2)
                        AdjustedRawData.AdjustXYSolver(i, X, Y, j)
                    End If
                Else
                    ' In the corrected path an invalid head point is replaced by an interpolated
                    ' value so that later steps have a head to work with. It is still not written
                    ' to the adjusted set, as the check before AdjustXYSolver shows.
                    If .YValueSolverUnits(i, j) <= GetSpecialOutputFlags(0, False) Then
                        '* First calculate efficiency and horsepower for bhp calc
                        Y = .GetInterpolatedValueSolverUnits(.XValueSolverUnits(i), j, True, 0, False, False, False)
                        If PressureType = 0 Then
                            TempY = Y
                            Y = TempY * HtoP
                        Else
                            If HtoP > 0 Then
                                TempY = Y / HtoP * GetCurveRefDensity() / getDensity()
                            End If
                        End If
                    Else
                        Y = .YValueSolverUnits(i, j)
                        If PressureType = 0 Then
                            TempY = Y
                            Y = TempY * HtoP
                        Else
                            If HtoP > 0 Then
                                TempY = Y / HtoP * GetCurveRefDensity() / getDensity()
                            End If
                        End If
                    End If

                    '! Adjust based on impeller trim/change
                    X = X * NewSpeed * NewImpellerRatio
                    Y = Y * (NewSpeed ^ 2) * (NewImpellerRatio ^ 2)

                    ViscosityFactorH = NewCH
                    ViscosityFactorQ = NewCQ
                    ViscosityFactorE = NewCE

                    ' Viscosity factors apply after the affinity scaling: flow is multiplied by CQ
                    ' and head by CH.
                    X *= ViscosityFactorQ
                    Y *= ViscosityFactorH
                    If .YValueSolverUnits(i, j) > GetSpecialOutputFlags(0, False) Then
                        AdjustedRawData.AdjustXYSolver(i, X, Y, j)
                    End If
                End If

                If AdjustNPSH = True Then
                    j = 2
                    '* Adjust Y2 points
                    If .YValueSolverUnits(i, j) > GetSpecialOutputFlags(0, False) Then
                        Y = .YValueSolverUnits(i, j)
                        If PressureType = 1 Then
                            If HtoP > 0 Then
                                Y = Y / HtoP * getDensity() / GetCurveRefDensity()
                            End If
                        End If
                        ' With the default exponent 2, speed 0.9 scales NPSH by 0.81. A configured
                        ' exponent replaces both the speed and the ratio power.
                        Y = Y * (NewSpeed ^ AffinityExp) * (NewImpellerRatio ^ AffinityExp)
                        AdjustedRawData.AdjustXYSolver(i, X, Y, j)
                    End If
                End If

                If AdjustEff = True Then
                    j = 3
                    '* Adjust Y3 points
                    If Workspace_Mod.SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling And SlurryDerateMethod >= GlobalDeclarations.SlurryDerateMethodEnum.Auto Then
                        ' In settling slurry mode with automatic derating, derating type 1
                        ' replaces the efficiency factor with the slurry derating value.
                        If SlurryEffDeratingType = 1 Then 'Mixture derating efficiency
                            ViscosityFactorE = SlurryEffDeratingValue
                        End If
                    End If
                    If .YValueSolverUnits(i, j) > GetSpecialOutputFlags(0, False) Then
                        Y = .YValueSolverUnits(i, j)
                        ' PowerType 0 curves hold efficiency and get only the efficiency factor.
                        ' PowerType 1 curves hold power and scale with the cube of speed and
                        ' ratio, times CH*CQ/CE, and by the density ratio.
                        If PowerType = 0 Then
                            Y *= ViscosityFactorE
                        ElseIf PowerType = 1 Then
                            Y = Y * (NewSpeed ^ 3) * (NewImpellerRatio ^ 3) * ViscosityFactorH * ViscosityFactorQ / ViscosityFactorE
                            Y = Y * getDensity() / GetCurveRefDensity()
                        End If
                        AdjustedRawData.AdjustXYSolver(i, X, Y, j)
                    End If
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Applies turbine-mode scaling at a new speed. Flow is divided by the speed ratio, head is
    ''' multiplied by its square, and power by its cube and the density ratio. For example, speed
    ''' 1.2 gives flow x 0.833, head x 1.44 and power x 1.728.
    ''' </summary>
    Private Sub AdjustRawDataForPATData(ByVal SourceRawData As RawDataSet, ByRef AdjustedRawData As RawDataSet, ByVal AdjustPower As Boolean, ByVal NewTurbineSpeed As Single)
        Dim j As Integer
        Dim X As Single
        Dim Y As Single
        Dim i As Integer
        Dim NewDensity As Single = -1
        Dim HtoP As Single = -1
        If ParentJctIndex <= 0 Then Exit Sub
        With SourceRawData
            For i = 1 To .NumDataPoints
                '* Adjust Y1 points
                j = 1
                If FlowType = 0 And NewDensity < 0 Then NewDensity = getDensity()
                HtoP = GetHtoP()
                X = .XValueSolverUnits(i)
                If FlowType = 0 Then
                    X *= NewDensity
                Else
                    X = X * getDensity() / GetCurveRefDensity()
                End If
                ' Flow is divided by the speed ratio, the inverse of the pump case, so a
                ' NewTurbineSpeed of 0 would divide by zero.
                X = X / NewTurbineSpeed
                '* Check for invalid flag
                If .YValueSolverUnits(i, j) <= GetSpecialOutputFlags(0, False) Then
                    ' An invalid head point skips only the head write; the power step still runs,
                    ' using the X computed above.
                    GoTo NextJPoint
                Else
                    Select Case PressureType
                        Case 1
                            Y = .YValueSolverUnits(i, j) * getDensity() / GetCurveRefDensity()
                        Case 0 'psi
                            Y = .YValueSolverUnits(i, j) * HtoP
                    End Select
                    Y = Y * (NewTurbineSpeed ^ 2)
                    AdjustedRawData.AdjustXYSolver(i, X, Y, j)
                    GoTo NextJPoint
                End If
NextJPoint:
                If AdjustPower = True Then
                    j = 3
                    '* Adjust Y3 points
                    '* Check for invalid flag
                    If .YValueSolverUnits(i, j) <= GetSpecialOutputFlags(0, False) Then
                        ' An invalid power point leaves the adjusted set's existing value at that
                        ' index.
                        GoTo SkipPoint
                    Else
                        Y = .YValueSolverUnits(i, j)
                        Y = Y * (NewTurbineSpeed ^ 3)
                        Y = Y * getDensity() / GetCurveRefDensity()
                        AdjustedRawData.AdjustXYSolver(i, X, Y, j)
                    End If
                End If
SkipPoint:
            Next
        End With
    End Sub

    ''' <summary>
    ''' Builds a plot copy in user units. It clears the target and appends points in source order,
    ''' with no density or HtoP conversion, so the scaling matches AdjustRawDataForPumpData but the
    ''' values stay in the curve's own units.
    ''' </summary>
    Public Sub AdjustRawDataForPumpFormPlot(ByRef SourceRawData As RawDataSet, ByRef AdjustedRawData As RawDataSet, ByRef AdjustNPSH As Boolean, ByRef AdjustEff As Boolean, ByRef NewSpeed As Single, ByRef NewImpellerRatio As Single, ByRef NewCH As Single, ByRef NewCQ As Single, ByRef NewCE As Single, Optional ByRef AffinityExp As Single = 2.0#)

        Dim i As Integer
        Dim X As Single
        Dim Y As Single
        Dim JIndex As Integer
        Dim ViscosityFactorQ As Single
        Dim ViscosityFactorH As Single
        Dim ViscosityFactorE As Single

        ' Points are appended, not written by index, so the target must be cleared first or the
        ' old points would remain ahead of the new ones.
        AdjustedRawData.ClearAllXYData()
        With SourceRawData
            For i = 1 To .NumDataPoints

                JIndex = 1

                '* Adjust Y1 points
                X = .XValue(i)

                If Not (ViscosityCorrection Or (SlurryDerateMethod >= GlobalDeclarations.SlurryDerateMethodEnum.Auto)) Then
                    ViscosityFactorQ = 1.0#
                    ViscosityFactorH = 1.0#
                    ViscosityFactorE = 1.0#
                    X = X * NewSpeed * NewImpellerRatio
                    Y = .YValue(i, JIndex)
                    Y = Y * (NewSpeed ^ 2) * (NewImpellerRatio ^ 2)
                    AdjustedRawData.AddXYData(X, Y, JIndex, 0, False)
                Else
                    Y = .YValue(i, JIndex)
                    X = X * NewSpeed * NewImpellerRatio
                    Y = Y * (NewSpeed ^ 2) * (NewImpellerRatio ^ 2)

                    ViscosityFactorQ = NewCH
                    ViscosityFactorH = NewCQ
                    ViscosityFactorE = NewCE

                    ' With the factors as assigned above, flow ends up multiplied by NewCQ and
                    ' head by NewCH, the same net effect as in the solver routine.
                    X = X * ViscosityFactorH
                    Y = Y * ViscosityFactorQ

                    AdjustedRawData.AddXYData(X, Y, JIndex, 0, False)
                End If

                If AdjustNPSH = True Then
                    JIndex = 2

                    '* Adjust Y2 points
                    Y = .YValue(i, JIndex)
                    ' NPSH values at or below the special flag are appended unscaled, so the
                    ' invalid marker survives and the point count stays aligned with the head
                    ' curve.
                    If Y > GetSpecialOutputFlags(0, True) Then
                        Y = Y * (NewSpeed ^ AffinityExp) * (NewImpellerRatio ^ AffinityExp)
                    End If
                    AdjustedRawData.AddXYData(X, Y, JIndex, 0, False)
                End If

                If AdjustEff = True Then
                    JIndex = 3
                    If Workspace_Mod.SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling And SlurryDerateMethod >= GlobalDeclarations.SlurryDerateMethodEnum.Auto Then
                        If SlurryEffDeratingType = 1 Then 'Mixture derating efficiency
                            ViscosityFactorE = SlurryEffDeratingValue
                        End If
                    End If
                    '* Adjust Y3 points
                    Y = .YValue(i, JIndex)
                    ' Efficiency or power points at or below the flag are likewise appended
                    ' unchanged. Valid power points scale with the cube of speed and ratio, times
                    ' the viscosity factors.
                    If .YValue(i, JIndex) > GetSpecialOutputFlags(0, True) Then
                        If PowerType = 0 Then
                            Y *= ViscosityFactorE
                        ElseIf PowerType = 1 Then
                            Y = Y * (NewSpeed ^ 3) * (NewImpellerRatio ^ 3) * ViscosityFactorQ * ViscosityFactorH / ViscosityFactorE
                        End If
                    End If
                    AdjustedRawData.AddXYData(X, Y, JIndex, 0, False)
                End If
            Next
        End With
    End Sub

#End Region

End Class
