' Prepares solver-only arrays and starting temperatures before a solve. It also computes each
' solver leg's hydrostatic pressure difference from junction and liquid elevations, works out a
' pump's ideal power after a run, and checks the network configuration. ChkConfig rejects legs
' with more than one internal relief valve. It then walks from each topping junction along chains
' of legs, building up a pressure from the source, pump rises at zero flow and elevation drops.
' All state is shared through module-level arrays such as JctObj, PipeObj and SolverLegObj.
' SetupSolverOnlyArrays_Fathom sizes its arrays from MaxPipeIndex and MaxJctIndex, so those must
' already be set when it runs.
Option Strict Off
Option Explicit On

Imports System.Data.SqlTypes
Imports System.Math
Imports System.Runtime.CompilerServices
Imports ImpLibrary.Common.Math
Imports ImpLibrary.Fluid
Imports NationalInstruments.Analysis
Imports NationalInstruments.Analysis.Dsp
Imports NationalInstruments.NILogos
Imports SolverMathLib
Imports Microsoft.VisualBasic.DateAndTime
Imports System.IO
Imports System.Windows.Forms
Imports System.Security.Cryptography
Imports DevExpress.Utils

Imports DevExpress.XtraWaitForm
Imports DevExpress.XtraEditors
Imports C1.Win.C1FlexGrid, C1.Win.C1FlexGrid.Classic
Imports ImpLibrary

Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports C1.Win
Imports ImpLibrary.CommonMath.CommonMath

Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraTreeList
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils.Menu
Imports System.Drawing
Imports DevExpress.XtraSpreadsheet
Imports ImpLibrary.JunctionProps_Form
Imports ImpLibrary.ChempakFluid

Imports System.ServiceModel
Imports ImpLibrary.CommonPython.ErrFormCommon
Imports ImpLibrary.ChempakFluid.ChempakDeclarations

Partial Module SolveMod



    ''' <summary>
    ''' Sizes the per-pipe and per-junction solver arrays and seeds each pipe's stagnation
    ''' temperature at both ends. It copies that temperature, clamped, and the pipe's fluid index to
    ''' the attached junctions, then sets a reference temperature and enthalpy for the project
    ''' fluids.
    ''' </summary>
    Private Sub SetupSolverOnlyArrays_Fathom(Optional ByRef ShowFormIterateMessages As Boolean = False)

        Dim i As Integer
        Dim AddedK As Single
        Dim pui As Integer
        Dim ErrorMessage As String

        ' The handler is armed only when ErrorTrap is set; otherwise a runtime error propagates to
        ' the caller.
        If ErrorTrap Then On Error GoTo Err_Renamed
        If ShowFormIterateMessages Then
            Dim Message1 As String
            Message1 = "Setting up input..."
            AddMessageToIterateForm(Message1)
        End If


        ' New Single(N) {} creates N+1 zeroed elements (0..N) and the code indexes from 1, so slot
        ' 0 is unused. Each call replaces the arrays, so values from an earlier setup are
        ' discarded.
        KLJ_UpJctFlowPositive = New Single(MaxPipeIndex) {}
        KLJ_UpJctFlowNegative = New Single(MaxPipeIndex) {}

        KLJ_DownJctFlowPositive = New Single(MaxPipeIndex) {}
        KLJ_DownJctFlowNegative = New Single(MaxPipeIndex) {}

        ' The second dimension of JctConstant spans 0..4, giving five values per junction.
        JctConstant = New Single(MaxJctIndex, 4) {}
        P_Exit = New Single(MaxJctIndex) {}
        JctFluidSource = New Boolean(MaxJctIndex) {}
        Temperature_InFlowPipe = New Double(MaxJctIndex) {}

        DP_In = New Single(MaxPipeIndex) {}
        DP_Out = New Single(MaxPipeIndex) {}
        DT_In = New Single(MaxPipeIndex) {}
        DT_Out = New Single(MaxPipeIndex) {}
        KPipe_In = New Single(MaxPipeIndex) {}
        KPipe_Out = New Single(MaxPipeIndex) {}


        ' Chempak is initialized only when a Chempak fluid index is nonzero; with zero project
        ' fluids and no Chempak index, nothing is initialized either.
        If (SystemData.NumberOfProjectFluids > 0) And (ChempakFluidIndex() = 0) Then
            ' Project fluids without a Chempak fluid need no initialization
        Else
            If ChempakFluidIndex() > 0 Then
                ChempakInitialize(1, 1, Nothing)
            End If
        End If

        For i = 1 To MaxPipeIndex

            With PipeObj(i)

                Call .SetEndElevationsToJcts()

                AddedK = .AddLossK(False)

                ' VariableProperties 0 uses the system temperature and fluid 1, 1 uses each pipe's
                ' own fluid, and 2 or 3 depend on the pipe's heat transfer model. Only case 1
                ' writes .FluidIndex; the other cases leave the value the pipe already holds,
                ' which is copied to junctions below.
                Select Case SystemData.VariableProperties

                    Case 0
                        pui = 1
                        ' VB's And evaluates both operands, so ProjectFluid(pui) is read even when
                        ' no units are set. A temperature is converted only when both tests pass;
                        ' otherwise the fixed default 530 is used.
                        If UnitsExist(SystemData.TemperatureUnits) And (SystemData.ProjectFluid(pui).IndependentVariableType = 0) Then
                            .OutputTemperatureStag(1) = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "")
                        Else
                            .OutputTemperatureStag(1) = 530
                        End If

                    Case 1
                        ' A return of 0 means no project fluid matched the pipe's name and type,
                        ' so the pipe falls back to fluid 1.
                        pui = FindProjectFluidIndex(SystemData, .FluidName, .FluidType, i, Nothing)
                        If pui = 0 Then pui = 1
                        .FluidIndex = pui
                        If UnitsExist(.FluidTemperatureUnits) And (SystemData.ProjectFluid(pui).IndependentVariableType = 0) Then
                            .OutputTemperatureStag(1) = ConvertTemperature(.FluidTemperature, .FluidTemperatureUnits, "")
                        Else
                            .OutputTemperatureStag(1) = 530
                        End If

                    Case 2, 3
                        If .HeatTransferModel <> HT.Isothermal Then
                            If .FluidGroup <> FluidGroupTypeEnum.ChempakFluid Then
                                .OutputTemperatureStag(1) = 530
                            Else
                                ' Here pui serves only to choose between conversion and the
                                ' default; it is not stored on the pipe.
                                pui = FindProjectFluidIndex(SystemData, .FluidName, .FluidType, i, Nothing)
                                If pui = 0 Then pui = 1

                                If UnitsExist(.FluidTemperatureUnits) And (SystemData.ProjectFluid(pui).IndependentVariableType = 0) Then
                                    .OutputTemperatureStag(1) = ConvertTemperature(.FluidTemperature, .FluidTemperatureUnits, "")
                                Else
                                    .OutputTemperatureStag(1) = 530
                                End If

                            End If
                        Else
                            ' Isothermal pipes start at their ambient temperature, read in degrees
                            ' R.
                            .OutputTemperatureStag(1) = PipeObj(i).AmbientTemperatureDegR
                        End If

                End Select


                ' Both ends start at the same value, so no pipe has a temperature difference
                ' before solving.
                .OutputTemperatureStag(2) = .OutputTemperatureStag(1)

                If .UpstreamJctLabel > 0 Then

                    ' Pipes are visited in index order, so a junction shared by several pipes
                    ' keeps the clamped temperature of the last pipe processed. For example, if
                    ' pipes 3 and 7 both end at one junction, pipe 7's value wins.
                    JctObj(JctIndexFromTag(.UpstreamJctLabel)).OutputTemperatureStag = TemperatureLimit(.OutputTemperatureStag(1))

                    Dim UpStreamJctIndex As Integer = JctIndexFromTag(.UpstreamJctLabel)

                    ' An upstream junction takes the pipe's fluid index only when it has a single
                    ' pipe, whereas the downstream junction is always overwritten.
                    If JctObj(UpStreamJctIndex).NumberOfPipes = 1 Then
                        JctObj(UpStreamJctIndex).FluidIndex = .FluidIndex
                    End If

                End If

                If .DownstreamJctLabel > 0 Then
                    JctObj(JctIndexFromTag(.DownstreamJctLabel)).OutputTemperatureStag = TemperatureLimit(.OutputTemperatureStag(1))
                    JctObj(JctIndexFromTag(.DownstreamJctLabel)).FluidIndex = .FluidIndex
                End If


            End With

        Next


        Call SetUpFluidSource()

        ' Temp_Prop, RefTemp and RefEnthalpy are indexed by project fluid from 1. With zero
        ' project fluids, Temp_Prop has only index 0, so the Temp_Prop(1) write in the Else branch
        ' raises error 9, which the handler below traps.
        ReDim Temp_Prop(SystemData.NumberOfProjectFluids)

        ' VariableProperties 3 keeps a reference point for every project fluid; the other modes
        ' keep one for fluid 1 only.
        If SystemData.VariableProperties = 3 Then

            ReDim RefTemp(SystemData.NumberOfProjectFluids)
            ReDim RefEnthalpy(SystemData.NumberOfProjectFluids)
            For i = 1 To SystemData.NumberOfProjectFluids
                Temp_Prop(i) = GetTemperatureUnitsIndex(SystemData.ProjectFluid(i).TemperatureUnits)

                ' A RefTemp of -99999 or lower counts as unset and leaves a zero reference. A set
                ' value is converted to internal temperature units, and the enthalpy is scaled to
                ' Btu/lbm by the unit factor.
                If SystemData.ProjectFluid(i).RefTemp > -99999 Then
                    RefTemp(i) = ConvertTemperature(SystemData.ProjectFluid(i).RefTemp, SystemData.ProjectFluid(i).TemperatureUnits, "")
                    RefEnthalpy(i) = SystemData.ProjectFluid(i).RefEnthalpy * Convert_To_Btu_p_lbm(SystemData.ProjectFluid(i).RefEnthalpyUnits)
                Else
                    RefTemp(i) = 0
                    RefEnthalpy(i) = 0
                End If

            Next i
        Else
            ReDim RefTemp(1)
            ReDim RefEnthalpy(1)
            Temp_Prop(1) = GetTemperatureUnitsIndex(SystemData.ProjectFluid(1).TemperatureUnits)
            ' Without heat transfer, RefTemp(1) and RefEnthalpy(1) keep the zeros from ReDim.
            If IsHeatTransferModeled() Then
                If SystemData.ProjectFluid(1).RefTemp > -99999 Then
                    RefTemp(1) = ConvertTemperature(SystemData.ProjectFluid(1).RefTemp, SystemData.ProjectFluid(1).TemperatureUnits, "")
                    RefEnthalpy(1) = SystemData.ProjectFluid(1).RefEnthalpy * Convert_To_Btu_p_lbm(SystemData.ProjectFluid(1).RefEnthalpyUnits)
                Else
                    RefTemp(1) = 0
                    RefEnthalpy(1) = 0
                End If
            End If

        End If
        Exit Sub

Err_Renamed:

        ' Error 9 (subscript out of range in VB) with at most one error trap is recorded as
        ' SolverError 9 and returns silently. Any other error keeps GENERAL_ERROR and is reported
        ' with its text indented by six spaces.
        SolverError = SolverErrorEnum.GENERAL_ERROR
        If Err.Number = 9 And numErrorTraps <= 1 Then
            SolverError = Err.Number
            Exit Sub
        End If
        ErrorMessage = "The following error occurred during model setup:" & vbCrLf & vbCrLf
        ErrorMessage = ErrorMessage & "".PadLeft(6) & ErrorToString(Err.Number)

        ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)

    End Sub

    ''' <summary>
    ''' Clamps a temperature to the range MinTemperatureLimit..MaxTemperatureLimit unless
    ''' IgnoreTPLimits is set. For example, with a maximum of 1000, an input of 1200 returns 1000.
    ''' The minimum test runs last, so it wins if the limits cross. InTemp is ByRef but is never
    ''' modified.
    ''' </summary>
    Friend Function TemperatureLimit(ByRef InTemp As Double) As Double
        TemperatureLimit = InTemp
        If IgnoreTPLimits Then Exit Function

        If InTemp > MaxTemperatureLimit Then TemperatureLimit = MaxTemperatureLimit
        If InTemp < MinTemperatureLimit Then TemperatureLimit = MinTemperatureLimit
    End Function

    Private Sub CalcLegHydroPress()

        ' Name: CalcLegHydroPress
        '
        ' Purpose: Calculates LegHydroPress for all legs.

        ' Assumptions: Calculates the hydrostatic head from the first junction in the leg to the
        '               last junction for each leg.

        ' Inputs: PipeObj(), JctObj(), pipe fluid density (rho)

        ' Outputs: LegDP_Hydro of each solver leg


        Dim PipeIndex As Integer       ' Active Absolute index of pipe in current leg
        Dim I As Integer               ' I leg counter
        Dim J As Integer               ' J pipe in leg counter
        Dim JTailWaterElev As Single  ' Elevation of tail water in feet
        Dim JHeadWaterElev As Single
        Dim FNTail As Single
        Dim FNHead As Single
        Dim FNz As Single
        Dim Depth As Single

        Dim DownJctIndex As Integer
        Dim UpJctIndex As Integer
        Dim sslViscModel As Integer
        Dim hydroForce As Single


        ' Calculate hydrostatic heads by adding and subtracting depths of tanks and pipes attached to junctions of each leg

        For I = 1 To NumSolverLegObjs
            ' Each leg's sum is rebuilt from zero, so repeated calls do not accumulate.
            With SolverLegObj(I)

                .LegDP_Hydro = 0

                For J = 1 To .NumPipes
                    ' A positive signed index resolves its end junctions through
                    ' GetPipeUpDownJcts; a negative one uses the pipe's stored downstream and
                    ' upstream indices directly.
                    PipeIndex = .PipeIndexSigned(J)
                    If PipeIndex > 0 Then
                        GetPipeUpDownJcts(PipeIndex, DownJctIndex, UpJctIndex)
                    Else
                        PipeIndex = Math.Abs(PipeIndex)
                        DownJctIndex = PipeObj(PipeIndex).DownstreamJctIndex
                        UpJctIndex = PipeObj(PipeIndex).UpstreamJctIndex
                    End If


                    ' FNTail and FNHead are extra heads in feet at the downstream (tail) and
                    ' upstream (head) ends; they are reset for every pipe.
                    FNTail = 0 : FNHead = 0

                    ' For a tank that is not fixed-flow, a non-negative pipe depth is rescaled by
                    ' (tank density - pipe density) / pipe density to express the tank liquid
                    ' column as pipe-fluid head. For example, a depth of 10 with densities 62 and
                    ' 31 gives 10*(62-31)/31 = 10. A negative depth contributes its magnitude. The
                    ' rho > 0 guard leaves the term at 0 rather than dividing by zero.
                    If JctObj(DownJctIndex).JctType = CodeBase.JunctionEnum.Tank And Not JctObj(DownJctIndex).SystemCurveIsFixedFlow Then
                        Depth = JctObj(DownJctIndex).JTank.PipeDepthFt(0, PipeIndex)
                        If Depth >= 0 Then
                            If PipeObj(PipeIndex).rho > 0 Then FNTail = Depth * (JctObj(DownJctIndex).JTank.TankDensity - PipeObj(PipeIndex).rho) / PipeObj(PipeIndex).rho
                        Else
                            FNTail = -Depth
                        End If
                    End If
                    If JctObj(UpJctIndex).JctType = CodeBase.JunctionEnum.Tank And Not JctObj(UpJctIndex).SystemCurveIsFixedFlow Then
                        Depth = JctObj(UpJctIndex).JTank.PipeDepthFt(0, PipeIndex)
                        If Depth >= 0 Then
                            If PipeObj(PipeIndex).rho > 0 Then FNHead = Depth * (JctObj(UpJctIndex).JTank.TankDensity - PipeObj(PipeIndex).rho) / PipeObj(PipeIndex).rho
                        Else
                            FNHead = -Depth
                        End If
                    End If

                    'Account for head added by a weir at the diversion point
                    If JctObj(DownJctIndex).JctType = JunctionEnum.Weir And Not JctObj(DownJctIndex).SystemCurveIsFixedFlow Then
                        Depth = JctObj(DownJctIndex).JWeir.PipeDepthFt(2) 'calcs the water level in weir tank
                        If Depth < 0 Then
                            FNTail = -Depth
                        End If
                    End If
                    If JctObj(UpJctIndex).JctType = JunctionEnum.Weir And Not JctObj(UpJctIndex).SystemCurveIsFixedFlow Then
                        Depth = JctObj(UpJctIndex).JWeir.PipeDepthFt(1)
                        If Depth < 0 Then
                            FNHead = -Depth
                        End If
                    End If

                    ' The first matching case sets the tail elevation. A tank uses its hydrostatic
                    ' liquid level; PRVs, flow pumps and discharge-pressure pumps use
                    ' JctElevation(2); a weir uses its downstream liquid level; anything else uses
                    ' JctElevation(1). The head side checks only tanks and weirs.
                    If JctObj(DownJctIndex).JctType = CodeBase.JunctionEnum.Tank And Not JctObj(DownJctIndex).SystemCurveIsFixedFlow Then
                        JTailWaterElev = JctObj(DownJctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelHydro)
                    ElseIf JctIsPRV(DownJctIndex) Then
                        JTailWaterElev = JctObj(DownJctIndex).JctElevation(2)
                    ElseIf JctIsFlowPump(DownJctIndex) Then
                        JTailWaterElev = JctObj(DownJctIndex).JctElevation(2)
                    ElseIf JctIsControlDischargePressurePump(DownJctIndex) Then
                        JTailWaterElev = JctObj(DownJctIndex).JctElevation(2)
                    ElseIf JctObj(DownJctIndex).JctType = CodeBase.JunctionEnum.Weir And Not JctObj(DownJctIndex).SystemCurveIsFixedFlow Then
                        JTailWaterElev = CSng(JctObj(DownJctIndex).JWeir.LiquidDownElevationFt)
                    Else
                        JTailWaterElev = JctObj(DownJctIndex).JctElevation(1)
                    End If


                    If JctObj(UpJctIndex).JctType = CodeBase.JunctionEnum.Tank And Not JctObj(UpJctIndex).SystemCurveIsFixedFlow Then
                        JHeadWaterElev = CSng(JctObj(UpJctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelHydro))
                    ElseIf JctObj(UpJctIndex).JctType = CodeBase.JunctionEnum.Weir And Not JctObj(UpJctIndex).SystemCurveIsFixedFlow Then
                        JHeadWaterElev = CSng(JctObj(UpJctIndex).JWeir.LiquidUpElevationFt)
                    Else
                        JHeadWaterElev = JctObj(UpJctIndex).JctElevation(1)
                    End If
                    ' With SSL enabled, viscosity models 5, 7, 9 and 10 weight the elevation
                    ' difference by SLROutput_Sm times 62.375 instead of by rho. The model comes
                    ' from the system when properties are constant, and from the pipe otherwise.
                    If SSLEnabled Then
                        If SystemData.VariableProperties = 0 Then
                            sslViscModel = SystemData.ViscosityData.aes
                        Else
                            sslViscModel = PipeObj(PipeIndex).ViscosityData.aes
                        End If
                        Select Case sslViscModel
                            Case 5, 7, 9, 10
                                FNz = JTailWaterElev + FNTail - JHeadWaterElev - FNHead
                                hydroForce = PipeObj(PipeIndex).SLROutput_Sm * 62.375
                                .LegDP_Hydro = .LegDP_Hydro + hydroForce * FNz
                            Case Else
                                .LegDP_Hydro = .LegDP_Hydro + (JTailWaterElev + FNTail - JHeadWaterElev - FNHead) * PipeObj(PipeIndex).rho
                        End Select


                    Else
                        ' A negative PartialFullPct, or exactly 100, counts as full; any other
                        ' value scales the term. For example, a 20 ft drop with rho 62.4 at 50%
                        ' adds 20*62.4*0.5 = 624 before the final scaling.
                        If PipeObj(PipeIndex).PartialFullPct < 0 Or PipeObj(PipeIndex).PartialFullPct = 100 Then
                            .LegDP_Hydro = .LegDP_Hydro + (JTailWaterElev + FNTail - JHeadWaterElev - FNHead) * PipeObj(PipeIndex).rho
                        Else
                            .LegDP_Hydro = .LegDP_Hydro + (JTailWaterElev + FNTail - JHeadWaterElev - FNHead) * PipeObj(PipeIndex).rho * PipeObj(PipeIndex).PartialFullPct / 100
                        End If
                    End If

                Next J

                ' The G*pCon scaling is applied once to the summed leg value, after all pipes are
                ' added.
                .LegDP_Hydro = .LegDP_Hydro * G * pCon


            End With
        Next I

    End Sub
    Private Sub CalcPipeJctEnergy(ByRef RunningSolver As Boolean, Optional CalcPipeValsBecauseOfGSC As Boolean = False)

    End Sub



    ''' <summary>
    ''' Computes ideal pump power from the pressure rise, the first pipe's flow and a conversion
    ''' from PToH. Controlling or fixed-flow pumps take their rise from the solved junction
    ''' pressures: submerged pumps exclude the hydrostatic part DP_JctHydro. Other pumps evaluate
    ''' PumpDP at the pipe's output flow. When RunningSolver is set, solution variables are
    ''' transferred and controlled discharge-pressure junctions are reset before reading.
    ''' </summary>
    Friend Function CalcPumpIdealPower(ByRef JctIndex As Integer, ByRef RunningSolver As Boolean) As Single
        Dim PumpDeltaP As Single
        Dim PipeToPumpIndex As Integer

        ' The pump's first attached pipe supplies both the flow and the density used by PToH, so
        ' the result depends on pipe ordering at the junction.
        PipeToPumpIndex = JctObj(JctIndex).PipeIndex(1)

        If JctIsControlOrFlowPump(JctIndex, False) And (JctObj(JctIndex).JPump.IsPumpControlling Or JctObj(JctIndex).JPump.IsFixedFlowPump) Then
            'This is a flow-control pump
            If RunningSolver Then
                Call XferSolutionVars(0, True, True, False, 0)
                Call ResetControlledDischargePressureJcts()
            End If
            'Computes DP Pump
            If JctObj(JctIndex).JPump.SubmergedPump Then
                PumpDeltaP = -(DP_Jct(JctIndex) - DP_JctHydro(JctIndex))
            Else
                PumpDeltaP = -DP_FCV_or_PumpFlow(JctIndex, True)    'This is only called after Solver run.
            End If
        Else
            PumpDeltaP = PumpDP(JctIndex, PipeObj(PipeToPumpIndex).OutputFlowPipe, False, False, -1, False, False)    'This is only called after Solver run.
        End If
        CalcPumpIdealPower = PumpDeltaP * PToH(PipeToPumpIndex, 32.17404F) * PipeObj(PipeToPumpIndex).OutputFlowPipe * 0.00128506746
    End Function



    ''' <summary>
    ''' Returns False when any leg has more than one internal relief valve or the fluid solids check
    ''' fails. Topping pressures are computed and stored on every call, whatever the outcome.
    ''' </summary>
    Private Function ChkConfig(Optional ByRef ShowFormIterateMessages As Boolean = False) As Boolean

        ' Name:   ChkConfig
        '
        ' Purpose: Check configuration for errors

        ' Inputs: PipeObj, JctObj, SolverLegObj

        ' Outputs: SetToppingJctIndex, SetToppingPres, ChkConfig

        Dim PipeIndex As Integer
        Dim JctIndex As Integer
        Dim LegIndex As Integer
        Dim JctIndex2 As Integer

        Dim k As Integer, m As Integer
        Dim ErrorCode As Integer = 0
        Dim RVCounter As Integer
        Dim MaxRVCount As Integer = 0
        Dim RVIndex() As Integer
        Dim dw As Integer
        Dim warningMessage As String
        Dim pipeJct2 As JunctionCommon
        Dim hf As Single, toppingP As Single
        ChkConfig = True


        For LegIndex = 1 To NumSolverLegObjs
            ' RVCounter is reset per leg, while MaxRVCount and RVIndex persist across legs.
            ' RVIndex only grows through ReDim Preserve, to the largest count seen, and index 0 is
            ' unused.
            RVCounter = 0
            JctIndex = SolverLegObj(LegIndex).FirstJctIndex
            With JctObj(JctIndex)
                If .JctType = JunctionEnum.ReliefValve Then
                    If .JReliefValve.ValveType = FlowDivider.ValveTypes.Internal Then
                        RVCounter += 1
                        If RVCounter > MaxRVCount Then
                            MaxRVCount = RVCounter
                            ReDim Preserve RVIndex(MaxRVCount)
                        End If
                        RVIndex(RVCounter) = .Number
                    End If
                End If
            End With

            ' Starting from the leg's first junction, each pipe's other end gives the next
            ' junction, so junctions are visited in order along the leg. For example,
            ' J1-P1-J2-P2-J3 visits J2 and then J3 after J1.
            With SolverLegObj(LegIndex)
                For m = 1 To .NumPipes
                    PipeIndex = .PipeIndex(m)
                    JctIndex = PipeObj(PipeIndex).GetOtherJctIndex(JctIndex)
                    pipeJct2 = JctObj(JctIndex)
                    If pipeJct2.JctType = JunctionEnum.ReliefValve Then
                        If pipeJct2.JReliefValve.ValveType = FlowDivider.ValveTypes.Internal Then
                            RVCounter += 1
                            If RVCounter > MaxRVCount Then
                                MaxRVCount = RVCounter
                                ReDim Preserve RVIndex(MaxRVCount)
                            End If
                            RVIndex(RVCounter) = pipeJct2.Number
                        End If
                    End If
                    pipeJct2 = Nothing
                Next m
            End With

            ' One message is shown for each offending leg, and checking continues through the
            ' remaining legs.
            If RVCounter > 1 Then
                ChkConfig = False
                ErrorCode = -1
                warningMessage = "You cannot have more than one internal relief valve in a flow path." & vbCrLf
                warningMessage &= "The following junctions are in the same flow path." & vbCrLf
                For k = 1 To RVCounter
                    If k > 1 Then warningMessage &= ", "
                    ' Before every tenth entry a line break is added after the separator, so long
                    ' lists wrap in groups.
                    If k Mod 10 = 0 Then warningMessage &= vbCrLf
                    warningMessage &= "J" & ToSTR(RVIndex(k))
                Next
                ShowMessage(warningMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            End If
        Next LegIndex


        ' The count is cleared before FindToppingJcts fills NumToppingJcts and ToppingJctIndex.
        NumToppingJcts = 0
        Call FindToppingJcts()

        Dim dwa, pa As Integer
        Dim JctInLeg As Integer
        Dim pres_JContinuityConst As Double
        Dim PumpDPValue As Double
        For dwa = 1 To NumToppingJcts
            JctIndex = ToppingJctIndex(dwa)
            pres_JContinuityConst = 0

            PipeIndex = JctObj(JctIndex).PipeIndex(1)

            ' The starting pressure depends on the junction type: fixed-flow junctions and
            ' unlisted types contribute 0. A reference tank adds its surface pressure plus the
            ' same density-ratio depth correction used for hydrostatics.
            If JctObj(JctIndex).SystemCurveIsFixedFlow Then
                'topping jct should be a flow pump or control reg.
            ElseIf JctObj(JctIndex).JctType = JunctionEnum.Tank Then
                With JctObj(JctIndex).JTank
                    If .IsReferencePressure Then
                        pres_JContinuityConst = .SurfacePressureSolver
                        pres_JContinuityConst += HToP(PipeIndex, G, True, False) * .PipeDepthFt(0, PipeIndex) * (.TankDensity - PipeObj(PipeIndex).rho) / PipeObj(PipeIndex).rho
                    End If
                End With
            ElseIf JctObj(JctIndex).JctType = JunctionEnum.ExternalPressure Then
                With JctObj(JctIndex).JPresKnown
                    pres_JContinuityConst = .PressureSolver
                End With
            ElseIf JctObj(JctIndex).JctType = JunctionEnum.SurgeTank And JctObj(JctIndex).IsReferencePressure Then
                Dim tmpSurgeTank As SurgeTank = JctObj(JctIndex).JSurgeTank
                pres_JContinuityConst = tmpSurgeTank.ReferencePressurePSIA
            ElseIf JctObj(JctIndex).JctType = JunctionEnum.GasAccumulator And JctObj(JctIndex).IsReferencePressure Then
                Dim tmpJGasAccumulator As GasAccumulator = JctObj(JctIndex).JGasAccumulator
                pres_JContinuityConst = tmpJGasAccumulator.ReferencePressurePSIA
            ElseIf JctObj(JctIndex).JctType = JunctionEnum.ExternalFlow And JctObj(JctIndex).IsReferencePressure Then
                Dim tempFlowJct As AssignedFlow = JctObj(JctIndex).JFlowKnown
                pres_JContinuityConst = tempFlowJct.ReferencePressurePSIA
            End If


            ' The walk starts on the first leg at the topping junction, with JctIndex2 at that
            ' leg's far end.
            LegIndex = JctObj(JctIndex).LegsAtJct(1)
            JctIndex2 = SolverLegObj(LegIndex).GetOtherJctIndex(JctIndex)


            ' Each pass marks the current leg as topping and adds pump rises at zero flow and the
            ' elevation drop from the near end to the far end. It then moves through JctIndex2
            ' only if that junction has at most two non-closed legs. The walk stops at a branch,
            ' or when no further leg qualifies.
            Do

                SolverLegObj(LegIndex).LegType = SolverLegObject.legtypeEnum.legtypeTopping
                PipeIndex = SolverLegObj(LegIndex).PipeIndex(1)

                If SolverLegObj(LegIndex).IsAPumpInLeg Then
                    With SolverLegObj(LegIndex)
                        ' Only the first NumJcts - 1 junctions of the leg are checked. Flow pumps
                        ' are skipped, and pump-as-turbine junctions use their own DP routine.
                        For JctInLeg = 1 To .NumJcts - 1


                            If JctObj(.JctIndex(JctInLeg)).JctType = JunctionEnum.Pump Then
                                If Not JctIsFlowPump(.JctIndex(JctInLeg)) Then
                                    'skip flow pumps
                                    If JctObj(.JctIndex(JctInLeg)).JPump.PumpCategory = SolverMathLib.IdealPumpModels.PumpAsTurbine Then
                                        PumpDPValue = PumpAsTurbineDP(.JctIndex(JctInLeg), 0.0#, -1, False)
                                    Else
                                        PumpDPValue = PumpDP(.JctIndex(JctInLeg), 0.0#, False, False, -1, False, False)
                                    End If
                                    pres_JContinuityConst += PumpDPValue
                                End If
                            End If
                        Next
                    End With
                End If

                If JctObj(JctIndex).JctType = CodeBase.JunctionEnum.Tank And Not JctObj(JctIndex).SystemCurveIsFixedFlow Then
                    hf = JctObj(JctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                Else
                    hf = JctObj(JctIndex).JctElevation(1)
                End If

                If JctObj(JctIndex2).JctType = CodeBase.JunctionEnum.Tank And Not JctObj(JctIndex2).SystemCurveIsFixedFlow Then
                    toppingP = JctObj(JctIndex2).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                Else
                    toppingP = JctObj(JctIndex2).JctElevation(1)
                End If

                ' Initial tank liquid levels stand in for the elevations of tank ends. For
                ' example, a source tank at 100 ft feeding a junction at 60 ft adds 40 ft
                ' converted to pressure.
                pres_JContinuityConst += (hf - toppingP) * HToP(PipeIndex, G, True, False)

                ' Count the legs at the junction that are not closed
                m = 0
                ' Here m first counts the non-closed legs at the far junction; below it is reused
                ' to hold the next leg index, with 0 meaning none was found.
                For dw = 1 To JctObj(JctIndex2).NumLegsAtJct
                    pa = JctObj(JctIndex2).LegsAtJct(dw)
                    If SolverLegObj(pa).LegType <> SolverLegObject.legtypeEnum.legtypeClosed Then m += 1
                Next
                If m > 2 Then
                    Exit Do
                End If
                m = 0


                For dw = 1 To JctObj(JctIndex2).NumLegsAtJct

                    LegIndex = JctObj(JctIndex2).LegsAtJct(dw)

                    ' Only legs with a LegType value below 8 are followed. A leg whose other end
                    ' is the junction just left is skipped, which prevents stepping straight back.
                    If SolverLegObj(LegIndex).LegType < 8 Then
                        If SolverLegObj(LegIndex).FirstJctIndex = JctIndex2 Then
                            If SolverLegObj(LegIndex).LastJctIndex <> JctIndex Then
                                JctIndex = JctIndex2
                                JctIndex2 = SolverLegObj(LegIndex).LastJctIndex
                                m = LegIndex
                                Exit For
                            End If
                        ElseIf SolverLegObj(LegIndex).LastJctIndex = JctIndex2 Then
                            If SolverLegObj(LegIndex).FirstJctIndex <> JctIndex Then
                                JctIndex = JctIndex2
                                JctIndex2 = SolverLegObj(LegIndex).FirstJctIndex
                                m = LegIndex
                                Exit For
                            End If
                        End If
                    End If
                Next
                If m > 0 Then LegIndex = m

            Loop While m <> 0
            ' JctIndex2 is the junction where the walk stopped, and it receives the accumulated
            ' pressure as its stagnation pressure.
            SetToppingJctIndex(dwa) = JctIndex2
            SetToppingPres(dwa) = pres_JContinuityConst
            JctObj(JctIndex2).OutputPressureStag = pres_JContinuityConst


        Next

        ' CInt(True) is -1 and CInt(False) is 0, so Not dwa is nonzero only when ChkFluidSolids
        ' returned False.
        dwa = CInt(ChkFluidSolids())
        If Not dwa Then
            ChkConfig = False
            ErrorCode = -1
        End If

    End Function

    Private Function ChkHeatFlow() As Boolean

        ChkHeatFlow = True

        If IsHeatTransferModeled() = False Then
            Exit Function
        End If

    End Function


    End Module
