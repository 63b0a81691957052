Option Strict Off
Option Explicit On

Imports System.Management
Imports EGIS.ShapeFileLib
Imports System.Math
Imports System.IO.Path
Imports System.Linq

Partial Module SolverTransient_Mod
#Region "Junction Pump Logic"
    Private Sub PumpCalcInertia(ByRef jct As Integer, ByRef CurrentTime As Single)

        Dim Flowrate, BM2, cp1, BP1, CM2 As Double
        Dim Down_Pipe, Up_Pipe As Integer
        Dim TurnoffExpectedFlow As Single
        Dim value As Double
        Dim nSecDown, nSecUp As Long
        Dim PumpControlDP As Single
        Dim message As String

        'find uppipe and downpipe then get them
        GetConnectingPipeSectionNums(jct, Up_Pipe, nSecUp, Down_Pipe, nSecDown)

        GetCharacteristicConstants(Up_Pipe, nSecUp, Down_Pipe, nSecDown, cp1, CM2, BP1, BM2)
        'The pressure at the high pressure side of the pump is equal to the head + pressure at first node
        If JctObj(jct).JPump.SubmergedPump Then 'if submerged pump, use the class property for the pump suction pressure.  Deadhead or flowing pressure is accounted for inside SubmergedHeadPressure function
            ' The suction side is taken as a fixed pressure, so the B term is zeroed and Up_Pipe
            ' is set to 0 so that later calls treat the junction as having no upstream pipe.
            BP1 = 0.0#
            Up_Pipe = 0
            With JctObj(jct).JPump
                If ComponentData.SystemData.VariableGExists And .SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.Head Then
                    ' When variable gravity exists and the surface is given as a head, the head
                    ' above the junction elevation is converted to a pressure and the ambient
                    ' pressure at that elevation is added.
                    cp1 = (.SubmergedPressureSolver - JctObj(jct).JctElevation(1)) * JctObj(jct).rho * G * pCon + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(jct).JctElevation(1), 0)
                Else
                    cp1 = JctObj(jct).JPump.SubmergedPressureSolver
                End If
            End With
        End If
        With JctObj(jct).JPump
            Select Case .TransientModel
                Case TransModelNewtInertiaEnum.TransModelNewtInertiaHead, VSDTransModelEnum.TransModelVariSpeedInertiaHead
                    If .PumpOperation = PumpOperationEnum.PumpOperationNormal Then
                        'if the pump is on, update the speed
                        value = .SteadySpeed
                        PumpFourQuadIteration(jct, CurrentTime, cp1, CM2, BP1, BM2, True, value)
                    Else
                        PumpFourQuadIteration(jct, CurrentTime, cp1, CM2, BP1, BM2, False, 0.0#)  'jct is turned off, so default it to 0.
                    End If
                Case VSDTransModelEnum.TransModelVariSpeedInertiaPower
                    value = .SteadySpeed
                    PumpFourQuadIteration(jct, CurrentTime, cp1, CM2, BP1, BM2, True, value)
                Case TransModelNewtInertiaEnum.TransModelNewtInertiaPower
                    value = GetControlParameterValue(jct, CurrentTime, .SteadySpeed, -1, -1, False, False, False, 1, 0.0!) 'get control value
                    PumpFourQuadIteration(jct, CurrentTime, cp1, CM2, BP1, BM2, True, value)
            End Select
            ' This is the total flow through all parallel pumps; for example, 2 pumps each at 10
            ' give 20.
            Flowrate = .MR * .V * .NumberParallelPumps
            ' In EXE_Mode any runtime error from here on is skipped, and execution carries on with
            ' the next statement.
            If EXE_Mode Then On Error Resume Next
            'see if the pump flowrate is below the integral check valve's close flowrate

            If .IntegralCheckValve Then
                If .IntegralCheckValveClosed = False Then
                    If Flowrate < .CloseFlowrateSolver Then
                        Flowrate = 0.0# 'Set the flowrate to zero to keep other valves closed without causing cavitation in this pipeline.  Do this before setting the valve closed so that the transient messages flip to the correct state
                        .IntegralCheckValveClosed = True  'set the valve to closed if the flow near zero (close valve).
                        message = BuildEventMessage(jct, CurrentTime, "check valve closed")
                        JctObj(jct).AddTransientMessage(message, CurrentTime)
                    End If
                Else
                    ' This is the discharge pressure the pump would give at the current flow:
                    ' suction characteristic, plus pump head times PR, less the junction
                    ' hydrostatic difference.
                    PumpControlDP = cp1 - BP1 * Flowrate + .H * .PR - DP_JctHydro(jct)
                    ' The valve reopens only when this exceeds DeltaPressureSolver; an equal value
                    ' keeps it closed.
                    TurnoffExpectedFlow = PumpControlDP - PipeObj(Down_Pipe).PStagSecNew(nSecDown)
                    If TurnoffExpectedFlow > .DeltaPressureSolver Then
                        .IntegralCheckValveClosed = False  'set the valve to open if there is a delta pressure to open it
                        message = BuildEventMessage(jct, CurrentTime, "check valve re-opened")
                        JctObj(jct).AddTransientMessage(message, CurrentTime)
                    End If
                    If .IntegralCheckValveClosed Then Flowrate = 0.0# 'no flow through the pump while the check valve stays closed
                End If
            End If

            ' The flow is applied after the check valve logic so that a valve closing on this step
            ' imposes zero flow.
            UpdateData_KnownFlow(jct, Flowrate, False, 0, 0.0!, False, False)

            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then  'Vapor calculations
                'Im not positive if this speed is correct for powerVapor calculations
                PumpVaporCalculations(jct, CSng(.alpha), Up_Pipe, Down_Pipe, cp1, CM2, BP1, BM2, CurrentTime)

            End If
            ' Last-step values change only when UpdateLastStepVals is set, so repeated calls
            ' within a step leave them alone.
            If UpdateLastStepVals = True Then
                .LastPumpFlow = Flowrate
                .LastSpeed = .alpha
                ' Power is computed per pump, so the total flow is divided back by
                ' NumberParallelPumps, which must be non-zero. LastSpeed is set on the line above
                ' so that the power uses this step's speed.
                .LastPower = .CalcPowerSolverUnits(.CurrentConfig, Flowrate / .NumberParallelPumps, True, .LastSpeed, False)
                .SpeedSolver = .LastSpeed

            End If
        End With
    End Sub
    Private Sub GetCharacteristicConstants(ByRef Up_Pipe As Integer, ByRef nSecUp As Long, ByRef Down_Pipe As Integer, ByRef nSecDown As Long, ByRef cp1 As Double, ByRef CM2 As Double, ByRef BP1 As Double, ByRef BM2 As Double)
        If EXE_Mode Then On Error Resume Next

        ' Zero constants mean a side with pipe index 0 adds nothing to the characteristic
        ' equations.
        BP1 = 0 'doesnt exist at dead end or first sections
        cp1 = 0
        BM2 = 0 'doesnt exist at dead end or last sections
        CM2 = 0
        If Up_Pipe <> 0 Then
            With PipeObj(Up_Pipe)
                BP1 = .BP(nSecUp)
                cp1 = .cp(nSecUp)
            End With
        End If
        If Down_Pipe <> 0 Then
            With PipeObj(Down_Pipe)
                BM2 = .BM(nSecDown)
                CM2 = .CM(nSecDown)
            End With
        End If
    End Sub
    ''' <summary>
    ''' This handles only pumps flagged for a transient special condition. Inertia models go to
    ''' PumpCalcInertia and all others to PumpCalcNoInertia.
    ''' </summary>
    Private Sub PumpCalcTransSpecialConditions(ByRef jct As Integer, ByRef CurrentTime As Single)
        Dim D, P, CP1, BM2, JctHydroDP As Double
        Dim Up_Pipe, PipeObjIdx As Integer
        Dim FinPipeFlow As Double
        Dim DP As Single
        Dim message As String
        Dim nSecDown, QDIdx As Long

        If JctObj(jct).JctType <> JctTypeEnum.jTPump Then Exit Sub
        If JctObj(jct).JPump.TransientSpecialCondition = False Then Exit Sub
        Select Case JctObj(jct).SpecialCondition

            Case SpecialConditionEnum.JctTransBoundaryConditions
                Select Case JctObj(jct).JPump.TransientModel
                    Case TransModelNewtInertiaEnum.TransModelNewtInertiaHead, TransModelNewtInertiaEnum.TransModelNewtInertiaPower, VSDTransModelEnum.TransModelVariSpeedInertiaHead, VSDTransModelEnum.TransModelVariSpeedInertiaPower

                        PumpCalcInertia(jct, CurrentTime)

                    Case Else

                        PumpCalcNoInertia(jct, CurrentTime)
                End Select

            Case SpecialConditionEnum.JctTransInteriorPipe
                'get up and downpipe
                GetConnectingPipeSectionNums(jct, Up_Pipe, nSecDown, PipeObjIdx, QDIdx)

                ' Outputs land by position: P is the upstream C+ constant, CP1 the downstream C-
                ' constant, D the upstream B and BM2 the downstream B. Here nSecDown holds the
                ' upstream pipe's section, and PipeObjIdx with QDIdx are the downstream pipe and
                ' its section.
                GetCharacteristicConstants(Up_Pipe, nSecDown, PipeObjIdx, QDIdx, P, CP1, D, BM2)

                With JctObj(jct).JPump
                    If .SubmergedPump Then 'if submerged pump, use the class property for the pump suction pressure.  Deadhead or flowing pressure is accounted for inside SubmergedHeadPressure function
                        D = 0.0#
                        Up_Pipe = 0
                        If ComponentData.SystemData.VariableGExists And .SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.Head Then
                            P = (.SubmergedPressureSolver - JctObj(jct).JctElevation(1)) * JctObj(jct).rho * G * pCon + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(jct).JctElevation(1), 0)
                        Else
                            P = .SubmergedPressureSolver
                        End If
                    End If
                End With
                JctHydroDP = DP_JctHydro(jct)

                FinPipeFlow = InteriorPipeFlow(P, CP1, D, BM2, JctHydroDP)

                With JctObj(jct).JPump
                    If .IntegralCheckValve Then     'take action for a pump with an integral check valve.
                        If .IntegralCheckValveClosed = False Then
                            If FinPipeFlow < .CloseFlowrateSolver Then
                                ' While the valve stays closed, the flow is held at zero on every
                                ' step until the pressure difference reopens it.
                                FinPipeFlow = 0.0#  'set the flowrate to zero to keep other valves closed without causing cavitation here.  
                                .IntegralCheckValveClosed = True    'set the valve to closed if the flow near zero.
                                message = BuildEventMessage(jct, CurrentTime, "check valve closed")
                                JctObj(jct).AddTransientMessage(message, CurrentTime)
                            End If
                        Else  'the valve is closed
                            'entire pump flow == 0
                            FinPipeFlow = 0.0#
                            'Test to see if it reopened.
                            If JctObj(jct).JPump.SubmergedPump Then
                                ' A submerged pump has no upstream pipe, so its suction pressure
                                ' is compared directly with the downstream stagnation pressure.
                                DP = JctObj(jct).JPump.SubmergedPressureSolver - PipeObj(PipeObjIdx).PStagSecNew(QDIdx)
                            Else
                                ' Reached only for a non-submerged pump, because the submerged
                                ' branch sets Up_Pipe to 0 and PipeObj(0) must not be read here.
                                DP = PipeObj(Up_Pipe).PStagSecNew(nSecDown) - PipeObj(PipeObjIdx).PStagSecNew(QDIdx)
                            End If
                            If DP > .DeltaPressureSolver Then
                                .IntegralCheckValveClosed = False
                                message = BuildEventMessage(jct, CurrentTime, "check valve re-opened")
                                JctObj(jct).AddTransientMessage(message, CurrentTime)
                            End If
                        End If
                    End If
                End With
                UpdateData_KnownFlow(jct, FinPipeFlow, False, 0, 0.0!, False, False)

                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then 'Vapor Cavity Calculations
                    ' Speed is passed as 0 because this path has no inertia model.
                    PumpVaporCalculations(jct, 0.0!, Up_Pipe, PipeObjIdx, P, CP1, D, BM2, CurrentTime)
                End If
                JctObj(jct).JPump.LastPumpFlow = FinPipeFlow

            ' A pump next to an emptied pipe passes no flow, so flow is forced to zero.
            Case SpecialConditionEnum.NodeEmptyPipeExists

                'GET VALUES NEEDED FROM PIPE TO MATCH
                GetConnectingPipeSectionNums(jct, Up_Pipe, nSecDown, PipeObjIdx, QDIdx)

                FinPipeFlow = 0
                UpdateData_KnownFlow(jct, FinPipeFlow, False, 0, 0.0!, False, False)
                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                    If JctObj(jct).JPump.SubmergedPump Then
                        ' The upstream pipe index is cleared for a submerged pump, as in the other
                        ' branches, before the vapor calculation.
                        Up_Pipe = 0
                    End If
                    KnownFlowJctVaporCalculations(jct, FinPipeFlow, Up_Pipe, nSecDown, PipeObjIdx, QDIdx)
                End If
                JctObj(jct).JPump.LastPumpFlow = FinPipeFlow
        End Select
    End Sub
    Friend Function PartiallyFullPipeConnectedToJct(ByRef JctIndex As Integer, Optional ByRef JctMustBeAtUpperElev As Boolean = False, Optional ByRef JctMustBeAtLowerElev As Boolean = False) As Boolean

        ' This always returns False when partially full pipes are not supported.
        If PipesSupportPartiallyFull = False Then
            PartiallyFullPipeConnectedToJct = False
            Exit Function
        End If

        Dim tf As Boolean = False

        With JctObj(JctIndex)
            ' This relies on enum order: every status at or below PipeFull counts as not partial.
            If .PartialConnectedPipeStatus <= PartialPipeStatusEnum.PipeFull Then  'Quick way to eliminate the jcts we don't care about
                tf = False
            Else
                'Is the pipe connected to the jct in the correct elevation?
                If JctMustBeAtUpperElev Then
                    If JctIndex = PipeObj(.PartialPipeIndex).JctIndexHighElevation Then
                        tf = True
                    Else
                        tf = False
                    End If
                ElseIf JctMustBeAtLowerElev Then
                    If JctIndex = PipeObj(.PartialPipeIndex).JctIndexLowElevation Then
                        tf = True
                    Else
                        tf = False
                    End If
                Else
                    tf = True
                End If
            End If
        End With

        PartiallyFullPipeConnectedToJct = tf

    End Function
#End Region

#Region "Short Pipe emptied"
    Private Sub dbgPipeDrain(ByRef CurrentTime As Single, Optional ByRef CreateFile As Boolean = False)
    End Sub
    'These are used to take out the element or final pipe when it has emptied
    Friend Function EmptyPipeConnectedToJct(ByRef JctIndex As Integer, Optional ByRef JctMustBeAtUpperElev As Boolean = False,
                                            Optional ByRef JctMustBeAtLowerElev As Boolean = False) As Boolean

        Dim tf As Boolean = False

        With JctObj(JctIndex)
            ' This relies on enum order: PipeDrained and every status after it count as empty.
            If .PartialConnectedPipeStatus < PartialPipeStatusEnum.PipeDrained Then
                tf = False
            Else
                'Is the pipe connected to the jct in the correct elevation?
                If JctMustBeAtUpperElev Then
                    If JctIndex = PipeObj(.PartialPipeIndex).JctIndexHighElevation Then
                        tf = True
                    Else
                        tf = False
                    End If
                ElseIf JctMustBeAtLowerElev Then
                    If JctIndex = PipeObj(.PartialPipeIndex).JctIndexLowElevation Then
                        tf = True
                    Else
                        tf = False
                    End If
                Else
                    tf = True
                End If
            End If
        End With

        EmptyPipeConnectedToJct = tf

    End Function
    Private Sub JctCalcEmptyPipe(ByRef jct As Integer, Optional ByRef GetJctFlowRate As Boolean = False, Optional ByRef JctFlowRate As Double = 0.0#)

        Dim i, PipeIdx As Integer
        Dim PressureAtNode As Double

        'get pipe index for jct

        PipeIdx = JctObj(jct).PartialPipeIndex

        PressureAtNode = PipeObj(PipeIdx).PressureAtMovingBoundary
        ' The junction pressure is fixed to the pressure at the partial pipe's moving boundary.
        UpdateData_KnownPressure(jct, PressureAtNode, True, 0, False, True, False, 0.0#, 0.0#, 0.0#, 0.0#)

        'calculates only the jct flowrate that is required to approximately match the part full or empty pipe
        If GetJctFlowRate Then
            With JctObj(jct)
                ' The loop stops at the first connected pipe other than the partial pipe; if there
                ' is none, JctFlowRate is left unchanged.
                For i = 1 To .NumberOfPipes
                    If .PipeIndex(i) <> PipeIdx Then
                        If .PipeIndexSigned(i) > 0 Then
                            'The pipe is to the right of the node
                            With PipeObj(.PipeIndex(i))
                                JctFlowRate = .FlowDnSecNew(.NSections)
                            End With
                        Else
                            'The pipe is to the left of the node
                            With PipeObj(.PipeIndex(i))
                                JctFlowRate = .FlowUpSecNew(0)
                            End With
                        End If
                        Exit For
                    End If
                Next i
            End With
        End If

    End Sub
    Friend Function GetFlowIntoJct(ByRef jct As Integer, Optional ByRef localpipe As Integer = 0) As Double
        'this function gets the inflow into a jct - only gets flow into, not flow out.  Used to get flow needed to calculate pressure behind moving column or to estimate pressure at part full or empty pipe

        Dim i, pipeidx As Integer
        Dim nSec As Long
        Dim inflow As Double = 0.0#
        Dim pipenumbegin As Integer
        Dim pipenumend As Integer

        ' A localpipe of 0 sums over every connected pipe; otherwise only that one pipe is used.
        If localpipe = 0 Then
            pipenumbegin = 1
            pipenumend = JctObj(jct).NumberOfPipes
        Else
            pipenumbegin = JctObj(jct).GetPipeConnectIndexFromPipeIndex(localpipe)
            pipenumend = pipenumbegin
        End If

        With JctObj(jct)
            For i = pipenumbegin To pipenumend
                pipeidx = .PipeIndex(i)

                ' A positive sign adds the flow at the pipe's last section, and a negative sign
                ' subtracts the flow at section 0. For example, 5 at one pipe's last section and 3
                ' at another's section 0 give 2.
                If .PipeIndexSigned(i) > 0 Then

                    'The pipe is to the right of the node
                    With PipeObj(pipeidx)
                        ' Partial and drained pipes are skipped and add nothing.
                        If .PartialPipeStatus <= PartialPipeStatusEnum.PipeFull Then
                            nSec = .NSections
                            inflow = inflow + .FlowDnSecNew(nSec)
                        End If
                    End With

                Else
                    'The pipe is to the left of the node
                    With PipeObj(pipeidx)
                        If .PartialPipeStatus <= PartialPipeStatusEnum.PipeFull Then
                            nSec = 0
                            inflow = inflow - .FlowUpSecNew(nSec)
                        End If
                    End With

                End If

            Next i
        End With

        Return inflow

    End Function

#End Region

End Module
