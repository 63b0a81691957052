' Supports transient events and pump control by reading and writing the shared junction and pipe
' arrays in GlobalDeclarations, so those arrays must be filled before any of this runs.
' GetEventStartTime reduces a junction's last solved state to one dependent value in the form its
' event table stores (absolute, fraction of steady, percent or K), then inverts that table to find
' when the value is reached. CalcCtrlPumpSpeed iterates a trial speed through PumpDP until the
' pump's pressure rise matches a required stagnation pressure difference taken from setup or from
' the new pipe section pressures. The remaining routines scan control valves, append batch errors,
' build event messages, and check that event references still point at existing pipes and
' junctions, reporting problems in a dialog or the batch log.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports EGIS.ShapeFileLib

Partial Module Solver3

    ''' <summary>
    ''' Works in two steps: the Select Case on JctType builds DependAdd from the junction's Last...
    ''' values, and the second Select Case passes it to the TransientData table chosen by
    ''' EventIndex. An EventIndex other than 0, 1 or 2 skips the lookup, so StartTime keeps its
    ''' default of 0. A junction type with no branch of its own also leaves DependAdd at 0, so the
    ''' lookup then searches for a zero value.
    ''' </summary>
    Friend Function GetEventStartTime(ByRef JctIndex As Integer, ByRef EventIndex As Integer) As Single
        '-------------------------------------------------------------------------------------------------------------------
        'PURPOSE:To look up from the transient data, what is the transient variable at this junction when the
        'transient event variable is at its start.
        'Used by Events to allow the user to specify any pressure (flow...) start to a transient event.
        'Currently used only by change status event OR if value = -1 then do NOT look up start time
        'See comments in dlgevent (GetValue) about where value is passed from and how it is stored
        '
        '1) Find the transient variable at the junction that the event wants to be based on.
        '   This depends on the junction type (JctType) and also on if the junction is having a transient boundary event.
        '   For Example, USE either     QSolver(Jct.Number)
        '                           PosBoundary(Jct.BoundaryEventIndex,0)
        '                           Jct.LastNewCV or whatever
        '2) Look up this a transient variable in the transient data to find when it was at this value.
        '   Use the RawDataset function GetInterpolatedXValueFromY
        '--------------------------------------------------------------------------------------------------------------------
        Dim StartTime As Single
        ' Holds the current value of whatever the event table is keyed on. Each branch below must
        ' leave it in the same form as the table's stored values (absolute, fraction, percent or
        ' K), or the interpolated time will be wrong.
        Dim DependAdd As Double 'dependent variable (for this junction) looking up start time for
        ' Set True only where the valve's loss is a K value. It is passed as the last argument of
        ' the table lookup so the lookup receives that distinction.
        Dim IsLossOrK As Boolean = False
        ' Pipe whose data K_From_Cv_Fathom needs when it converts a Cv to K. It is always the
        ' junction's first connected pipe.
        Dim PipeIndex As Integer
        ' All unqualified members below belong to this one junction. G is the only outside value
        ' read in the pressure branches.
        With GlobalDeclarations.JctObj(JctIndex)
            ' Each case picks the junction's controlled variable. When PctDependentValues is set,
            ' the case divides by the matching steady or setpoint value, so the table is searched
            ' as a ratio rather than an absolute quantity.
            Select Case .JctType
                Case GlobalDeclarations.eJunctionTypes.Boundary
                    ' Absolute boundary flow of type 0 is divided by density. For example,
                    ' BoundaryFlowSolver 50 with rho 1000 gives 0.05. In percent mode the flow is
                    ' divided by SteadyFlow instead, so 40 against 50 gives 0.8.
                    DependAdd = .JBranch.BoundaryFlowSolver
                    If .JBranch.PctDependentValues = False Then
                        If .JBranch.BoundaryFlowType = 0 Then DependAdd /= .rho
                    Else
                        DependAdd /= .JBranch.SteadyFlow
                    End If
                Case GlobalDeclarations.eJunctionTypes.CheckValve
                    Select Case .JCheckValve.LossType
                        Case 0  'CV
                            If .JCheckValve.PctDependentValues = False Then
                                ' Cv is scaled by the square root of DesignFactor. For example,
                                ' LastCv 100 with DesignFactor 0.81 gives 90.
                                DependAdd = .JCheckValve.LastCv * .DesignFactor ^ 0.5
                            Else
                                ' A ratio to the steady Cv. For example, 90 against a SteadyCV of
                                ' 120 gives 0.75.
                                DependAdd = .JCheckValve.LastCv * .DesignFactor ^ 0.5 / .JCheckValve.SteadyCV
                            End If
                        Case 7 'Kv
                            If .JCheckValve.PctDependentValues = False Then
                                DependAdd = .JCheckValve.LastKv * .DesignFactor ^ 0.5
                            Else
                                DependAdd = .JCheckValve.LastKv * .DesignFactor ^ 0.5 / .JCheckValve.SteadyKv
                            End If
                        ' The K case starts from the same Cv value as the CV case and then
                        ' converts it, because the event table for this loss type holds K.
                        Case 1  'K
                            If .JCheckValve.PctDependentValues = False Then
                                DependAdd = .JCheckValve.LastCv * .DesignFactor ^ 0.5
                            Else
                                DependAdd = .JCheckValve.LastCv * .DesignFactor ^ 0.5 / .JCheckValve.SteadyCV
                            End If
                            If .JCheckValve.LossType = 1 Then
                                IsLossOrK = True
                                ' A zero Cv is not passed to the conversion. -1 is used as the
                                ' lookup value instead.
                                If DependAdd = 0.0# Then
                                    DependAdd = -1
                                Else
                                    PipeIndex = .PipeIndex(1)
                                    DependAdd = K_From_Cv_Fathom(PipeIndex, DependAdd)
                                End If
                            End If
                    End Select

                ' Flow-known junctions mirror the boundary rule for absolute values. In percent
                ' mode the steady flow is first multiplied by SlurryFlowMultiplier, so 30 against
                ' 40 × 1.5 gives 0.5.
                Case GlobalDeclarations.eJunctionTypes.FlowKnown
                    DependAdd = .JFlowKnown.FlowSolver
                    If .JFlowKnown.PctDependentValues = False Then
                        If .JFlowKnown.FlowType = 0 Then DependAdd /= .rho
                    Else
                        DependAdd = .JFlowKnown.FlowSolver / (.JFlowKnown.SteadyFlow * .JFlowKnown.SlurryFlowMultiplier)
                    End If

                ' Valves have three modes: absolute, ratio to steady Cv or Kv when
                ' PctDependentValues is 1, and otherwise the valve open fraction from
                ' GetOpenPctFromCV.
                Case GlobalDeclarations.eJunctionTypes.Valve
                    Select Case .JValve.LossType
                        Case 0      ' CV
                            If .JValve.PctDependentValues = False Then
                                DependAdd = .JValve.LastCv * .DesignFactor ^ 0.5
                            ElseIf .JValve.PctDependentValues = 1 Then
                                DependAdd = .JValve.LastCv * .DesignFactor ^ 0.5 / .JValve.SteadyCv
                            Else
                                ' The open percent is turned into a fraction. For example, 60%
                                ' open with DesignFactor 1 gives 0.6.
                                DependAdd = .JValve.GetOpenPctFromCV(.JValve.LastCv, False) * .DesignFactor ^ 0.5 / 100.0#
                            End If
                        Case 7  'Kv
                            If .JValve.PctDependentValues = False Then
                                DependAdd = .JValve.LastKv * .DesignFactor ^ 0.5
                            ElseIf .JValve.PctDependentValues = 1 Then
                                DependAdd = .JValve.LastKv * .DesignFactor ^ 0.5 / .JValve.SteadyKv
                            Else
                                DependAdd = .JValve.GetOpenPctFromCV(.JValve.LastKv, False) * .DesignFactor ^ 0.5 / 100.0#
                            End If
                        ' The K loss type again works from Cv first. It then uses the same zero
                        ' check and K_From_Cv_Fathom conversion on the first pipe as the check
                        ' valve.
                        Case 1 'K
                            If .JValve.PctDependentValues = False Then
                                DependAdd = .JValve.LastCv * .DesignFactor ^ 0.5
                            Else
                                DependAdd = .JValve.LastCv * .DesignFactor ^ 0.5 / .JValve.SteadyCv
                            End If
                            IsLossOrK = True
                            If DependAdd = 0.0# Then
                                DependAdd = -1
                            Else
                                PipeIndex = .PipeIndex(1)
                                DependAdd = K_From_Cv_Fathom(PipeIndex, DependAdd)
                            End If
                    End Select

                Case GlobalDeclarations.eJunctionTypes.ControlValve
                    If .JControlValve.TransientParameter_Cv <> 0 Then
                        DependAdd = .JControlValve.LastCv
                    Else
                        Select Case .JControlValve.ValveType
                            ' Flow control uses the last flow. In absolute mode the flow is
                            ' divided by density when ControlType is 0. Otherwise it becomes a
                            ' ratio to the FlowControlSolver setpoint, so 80 against 100 gives
                            ' 0.8.
                            Case eControlValveType.FlowControl
                                If .JControlValve.PctDependentValues = False And .JControlValve.TransientParameter_Cv = False Then
                                    DependAdd = .JControlValve.LastFlow
                                    If .JControlValve.ControlType = 0 Then DependAdd = DependAdd / .rho
                                Else
                                    DependAdd = .JControlValve.LastFlow / .JControlValve.FlowControlSolver
                                End If
                            ' Absolute pressure of ControlType 0 is divided by density times a
                            ' fixed factor. In percent mode it becomes a ratio to the
                            ' PressureControlSolver setpoint.
                            Case eControlValveType.DischargePressure_Control
                                If .JControlValve.PctDependentValues = False Then
                                    DependAdd = .JControlValve.LastPressure
                                    If .JControlValve.ControlType = 0 Then DependAdd /= (.rho * 0.0069444438888889)
                                Else
                                    DependAdd = .JControlValve.LastPressure / .JControlValve.PressureControlSolver
                                End If
                            ' For the discharge vacuum breaker, pressure of ControlType 0 becomes
                            ' an elevation-based value. Ambient pressure at the outlet elevation
                            ' JctElevation(2) is subtracted, the result is divided by density
                            ' (times G when G is non-zero), and the elevation is added back.
                            Case eControlValveType.DischargeVacuumBreaker
                                If .JControlValve.PctDependentValues = False Then
                                    DependAdd = .JControlValve.LastPressure
                                    Dim PAmbCV As Single
                                    ' Ambient pressure is taken at the junction's own outlet
                                    ' elevation, so the subtraction above gives pressure relative
                                    ' to local ambient.
                                    PAmbCV = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, .JctElevation(2), 0)
                                    If .JControlValve.ControlType = 0 Then
                                        If G <> 0.0# Then
                                            DependAdd = (DependAdd - PAmbCV) / (.rho * G * 0.0002158399718807119) + .JctElevation(2) 'CV B
                                        Else
                                            DependAdd = (DependAdd - PAmbCV) / (.rho * 0.0069444438888889) + .JctElevation(2) 'CV B
                                        End If
                                    End If
                                Else
                                    DependAdd = .JControlValve.LastPressure / .JControlValve.PressureControlSolver
                                End If
                            ' Same conversion as the discharge case, but using the inlet elevation
                            ' JctElevation(1) for both the ambient pressure and the added
                            ' elevation.
                            Case eControlValveType.SuctionVacuumBreaker
                                If .JControlValve.PctDependentValues = False Then
                                    DependAdd = .JControlValve.LastPressure
                                    Dim PAmbCV As Single
                                    PAmbCV = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, .JctElevation(1), 0)
                                    If .JControlValve.ControlType = 0 Then
                                        If G <> 0.0# Then
                                            DependAdd = (DependAdd - PAmbCV) / (.rho * G * 0.0002158399718807119) + .JctElevation(1) 'CV B
                                        Else
                                            DependAdd = (DependAdd - PAmbCV) / (.rho * 0.0069444438888889) + .JctElevation(1) 'CV B
                                        End If
                                    End If
                                Else
                                    DependAdd = .JControlValve.LastPressure / .JControlValve.PressureControlSolver
                                End If
                        End Select
                    End If
                Case GlobalDeclarations.eJunctionTypes.Pump
                    ' Only PumpType 0 goes through ControlType. Any other pump type is handled by
                    ' the positive-displacement branch further down.
                    If .JPump.PumpType = 0 Then 'centrifugal/screw pump
                        Select Case .JPump.TransientModel
                            ' For these transient models the function returns a start time of 0 at
                            ' once, without any table lookup.
                            Case 2, 3, 5, 6
                                Return 0
                        End Select
                        ' A pressure-control pump that is not controlling the transient also
                        ' returns 0 at once.
                        If ((.JPump.IsControlDischargePressurePump Or .JPump.IsControlSuctionPressurePump) And (.JPump.PumpIsControllingTransient = False)) Then
                            Return 0
                        End If
                        Select Case .JPump.ControlType

                            ' Constant-power pumps are tracked by turbine speed, all others by
                            ' pump speed. Unlike most branches, percent mode here yields a true
                            ' percent: LastSpeed 1500 against SteadySpeed 1800 gives 83.33.
                            Case 0 'speed ctrl value
                                If .JPump.PctDependentValues = False Then
                                    If .JPump.PumpCategory = ePumpCategory.ConstantPower Then
                                        DependAdd = .JPump.LastTurbineSpeed
                                    Else
                                        DependAdd = .JPump.LastSpeed
                                    End If
                                Else
                                    If .JPump.PumpCategory = ePumpCategory.ConstantPower Then
                                        DependAdd = .JPump.LastTurbineSpeed / .JPump.SteadyTurbineSpeed * 100.0#
                                    Else
                                        DependAdd = .JPump.LastSpeed / .JPump.SteadySpeed * 100.0#
                                    End If
                                End If
                            ' Absolute discharge pressure, or a ratio to the steady downstream
                            ' pressure.
                            Case 4 'discharge pressure value. No longer used for UD
                                If .JPump.PctDependentValues = False Then
                                    DependAdd = .JPump.LastDischargePressure
                                Else
                                    DependAdd = .JPump.LastDischargePressure / .JPump.SteadyPressureDownstream
                                End If

                            ' Absolute mode uses the same elevation-based conversion as the
                            ' control valve breakers. Percent mode divides the current
                            ' elevation-based value by the one built from SteadyPressureDownstream
                            ' and multiplies by 100, and it always uses the G-free factor.
                            Case 3 'discharge vacuum breaker
                                DependAdd = .JPump.LastDischargePressure
                                Dim PAmbCtrl As Single
                                PAmbCtrl = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, .JctElevation(2), 0)
                                If .JPump.PctDependentValues = False Then
                                    If G <> 0.0# Then
                                        DependAdd = (DependAdd - PAmbCtrl) / (.rho * G * 0.0002158399718807119) + .JctElevation(2) 'CV B
                                    Else
                                        DependAdd = (DependAdd - PAmbCtrl) / (.rho * 0.0069444438888889) + .JctElevation(2) 'CV B
                                    End If
                                Else
                                    DependAdd = ((DependAdd - PAmbCtrl) / (.rho * 0.0069444438888889) + .JctElevation(2)) _
                                                / ((.JPump.SteadyPressureDownstream - PAmbCtrl) / (.rho * 0.0069444438888889) _
                                                + .JctElevation(2)) * 100.0#
                                End If
                            ' Flow control divides the last pump flow by density in absolute mode.
                            ' In percent mode it divides by the steady combined flow, giving a
                            ' fraction rather than a percent.
                            Case 1 'flow
                                DependAdd = .JPump.LastPumpFlow
                                If .JPump.PctDependentValues = False Then
                                    DependAdd = DependAdd / .rho
                                Else
                                    DependAdd = DependAdd / .JPump.SteadyFlowCombinedPump
                                End If
                            ' Unlike case 1, the absolute value is left undivided by density.
                            Case 2 'pctflow
                                If .JPump.PctDependentValues = False Then
                                    DependAdd = .JPump.LastPumpFlow
                                Else
                                    DependAdd = .JPump.LastPumpFlow / .JPump.SteadyFlowCombinedPump
                                End If
                            ' Suction pressure is used as an absolute value or as a ratio to the
                            ' steady upstream pressure.
                            Case 6
                                If .JPump.PctDependentValues = False Then
                                    DependAdd = .JPump.LastSuctionPressure
                                Else
                                    DependAdd = .JPump.LastSuctionPressure / .JPump.SteadyPressureUpstream
                                End If

                            ' Mirrors case 3, but uses the inlet elevation JctElevation(1) and
                            ' SteadyPressureUpstream.
                            Case 5 'suction vacuum breaker
                                DependAdd = .JPump.LastSuctionPressure
                                Dim PAmbCtrl As Single
                                PAmbCtrl = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, .JctElevation(1), 0)
                                If .JPump.PctDependentValues = False Then
                                    If G <> 0.0# Then
                                        DependAdd = (DependAdd - PAmbCtrl) / (.rho * G * 0.0002158399718807119) + .JctElevation(1) 'CV A
                                    Else
                                        DependAdd = (DependAdd - PAmbCtrl) / (.rho * 0.0069444438888889) + .JctElevation(1) 'CV A
                                    End If
                                Else
                                    DependAdd = ((DependAdd - PAmbCtrl) / (.rho * 0.0069444438888889) + .JctElevation(1)) _
                                                / ((.JPump.SteadyPressureUpstream - PAmbCtrl) / (.rho * 0.0069444438888889) _
                                                + .JctElevation(1)) * 100.0#
                                End If
                        End Select 'End Select
                    Else      'PD pump
                        ' A positive-displacement pump tracks flow when PD_FlowrateType is 0 and
                        ' speed otherwise.
                        If .JPump.PD_FlowrateType = 0 Then
                            DependAdd = .JPump.LastPumpFlow
                        Else
                            DependAdd = .JPump.LastSpeed
                        End If
                        If .JPump.PctDependentValues = False Then
                            ' Both single-line conditions must hold, so only absolute flow is
                            ' divided by density. Absolute speed is left as it is.
                            If .JPump.PumpType = ePumpType.PositiveDisplacement Then If .JPump.PD_FlowrateType = 0 Then DependAdd /= .rho
                        Else
                            ' Percent mode gives a fraction of the steady flow or steady speed,
                            ' not a percent.
                            If .JPump.PD_FlowrateType = 0 Then DependAdd /= .JPump.SteadyFlowCombinedPump Else DependAdd /= .JPump.SteadySpeed
                        End If
                    End If

                ' Pressure is used as an absolute value or as a ratio to PressureSolver.
                Case GlobalDeclarations.eJunctionTypes.PressureKnown
                    If .JPresKnown.PctDependentValues = False Then
                        DependAdd = .JPresKnown.LastPressure
                    Else
                        DependAdd = .JPresKnown.LastPressure / .JPresKnown.PressureSolver
                    End If

                ' Relief valves use the same Cv scaling and ratio rule as check valves.
                Case GlobalDeclarations.eJunctionTypes.ReliefValve
                    If .PctDependentValues = False Then
                        DependAdd = .JReliefValve.LastCv * .DesignFactor ^ 0.5
                    Else
                        DependAdd = .JReliefValve.LastCv * .DesignFactor ^ 0.5 / .JReliefValve.SteadyCV
                    End If
                    ' Only relief valves with LossType 1 are converted to K, with the same zero
                    ' sentinel used for the valves above.
                    If .JReliefValve.LossType = 1 Then 'K 
                        IsLossOrK = True
                        If DependAdd = 0.0# Then
                            DependAdd = -1
                        Else
                            PipeIndex = .PipeIndex(1)
                            DependAdd = K_From_Cv_Fathom(PipeIndex, DependAdd)
                        End If
                    End If
                ' Percent mode divides the last tank level by the junction's first elevation. For
                ' example, 12 against 10 gives 1.2.
                Case GlobalDeclarations.eJunctionTypes.TankLevel
                    If .JTank.PctDependentValues = False Then
                        DependAdd = .JTank.LastElevation
                    Else
                        DependAdd = .JTank.LastElevation / .JctElevation(1)
                    End If
                ' Absolute CdA, or a ratio to the steady CdA.
                Case GlobalDeclarations.eJunctionTypes.SprayDischarge
                    If .JSpray.PctDependentValues = False Then
                        DependAdd = .JSpray.LastCdA
                    Else
                        DependAdd = .JSpray.LastCdA / .JSpray.SteadyCdA
                    End If
                ' Absolute surface pressure, or a ratio to SurfacePressureSolver.
                Case GlobalDeclarations.eJunctionTypes.SurgeTank
                    If .JSurgeTank.PctDependentValues = False Then
                        DependAdd = .JSurgeTank.LastPressure
                    Else
                        DependAdd = .JSurgeTank.LastPressure / .JSurgeTank.SurfacePressureSolver
                    End If
                ' These types have no dependent variable, so DependAdd stays at 0.
                Case GlobalDeclarations.eJunctionTypes.Afd, GlobalDeclarations.eJunctionTypes.Area, GlobalDeclarations.eJunctionTypes.Gas, GlobalDeclarations.eJunctionTypes.BranchWye, GlobalDeclarations.eJunctionTypes.Junction, GlobalDeclarations.eJunctionTypes.BearingSpaceBodyAndPlate, GlobalDeclarations.eJunctionTypes.RootsBlowerSpace, GlobalDeclarations.eJunctionTypes.GasTank
                Case GlobalDeclarations.eJunctionTypes.Blank
            End Select
            ' All three lookups pass the same fixed arguments and differ only in which of the
            ' junction's three event tables is searched.
            Select Case EventIndex
                Case 0
                    StartTime = .TransientData0.GetInterpolatedXValueFromY(DependAdd, 1, True, 0, IsLossOrK) 'For eventenum = 0, value at start, but note ReferenceCount -1
                Case 1
                    StartTime = .TransientData1.GetInterpolatedXValueFromY(DependAdd, 1, True, 0, IsLossOrK) 'For eventenum = 1 value at end
                Case 2
                    StartTime = .TransientData2.GetInterpolatedXValueFromY(DependAdd, 1, True, 0, IsLossOrK) 'For eventenum = 2  see primesolver ~ 6470
            End Select
            ' The zero clamp applies only to control valves, and only when TransientParameter_Cv
            ' equals 1.
            If .JctType = GlobalDeclarations.eJunctionTypes.ControlValve Then
                If .JControlValve.TransientParameter_Cv = 1 And StartTime < 0.0# Then StartTime = 0.0#
            End If
        End With 'end with 
        Return StartTime
    End Function

    'sets the speed for the pump to control the pressure within the PID bounds
    '*****************************************************************************************************
    ' SEE ALSO bounds code in dlgJctCtrlPump, Load in dlgjctpumpctrl and GetDialogData in getdialogdata
    '*****************************************************************************************************
    Friend Function CalcCtrlPumpSpeed(ByRef JctIndex As Integer, Optional ByRef SolverMode As Integer = 0) As Single
        '--------------------------------------------------------------------------------------------
        'PURPOSE:'Called only if the pump is controlling and is of centrifugal type!
        '   This code is allowed to look at the transient speed as a possible target dp to use to determine control
        '--------------------------------------------------------------------------------------------

        Dim PumpIndex As Integer
        ' VcMin and PtotalMin hold the speed and rise of the closest trial found above the
        ' required rise. VcMax and PtotalMax hold the closest trial below it. Together they
        ' bracket the answer.
        Dim VcPrev As Single
        Dim VcMin As Single
        Dim PtotalMin As Single
        Dim VcMax As Single
        Dim PtotalMax As Single
        Dim IterCount As Integer
        Dim NewDP As Single
        Dim NewV As Single
        Dim PStagReq As Single
        Dim PStagPrev As Single
        Dim ConvCrit As Single
        Dim VcDataSltn As Single
        Dim DownPipeIndex As Integer
        Dim DownSecNum As Integer
        Dim UpPipeIndex As Integer
        Dim NumUpPipeSecs As Integer
        Dim PipeFlow As Double 'of the flow coming in to the outlet of pumps pipe
        Dim ConvLimit As Single
        Dim IterMax As Integer
        ' Sentinel for "bracket end not set yet". Both PtotalMin and PtotalMax start at 1.1 ×
        ' -1e20, which is below this value, so a test of "> VoldMax" means that end has been
        ' filled.
        Dim VoldMax As Single = -1.0E+20
        ' Convergence is a relative speed change below 1e-5. The loop stops after more than 10000
        ' iterations in any case.
        ConvLimit = 0.00001
        IterMax = 10000
        ' Despite its name, this holds the index of the junction's first pipe. Its flow is what
        ' the pump is assumed to carry.
        PumpIndex = GlobalDeclarations.JctObj(JctIndex).PipeIndex(1)
        PipeFlow = GlobalDeclarations.PipeObj(PumpIndex).OutputFlowPipe 'during event, use steady state current flow. this should handle trsp events on the upstream pipe
        ' In setup mode the pipe's output flow is used. Otherwise GetConnectingPipeSectionNums is
        ' called to obtain the upstream and downstream pipes and section numbers, and the new flow
        ' at the upstream pipe's first section is used.
        If SolverMode = 0 Then
            PipeFlow = GlobalDeclarations.PipeObj(PumpIndex).OutputFlowPipe
        Else
            Call GetConnectingPipeSectionNums(JctIndex, DownPipeIndex, DownSecNum, UpPipeIndex, NumUpPipeSecs)
            PipeFlow = GlobalDeclarations.PipeObj(UpPipeIndex).FlowUpSecNew(0)
        End If
        ' Reverse flow is treated as zero flow, so PipeFlow is never negative past this point.
        If PipeFlow < 0.0# Then PipeFlow = 0.0#

        'if transient changes cause flow reversal, the code handles the "outlet" end of the pipe as a closed end. e.g. booster pumps.
        With GlobalDeclarations.JctObj(JctIndex).JPump
            '------------------------------------------------------
            'This code is used to set the steady state speed
            'It is critical to correctly set the speed for handling
            'pump controls during events. Once set, only update the speed
            'if necessary for control (and not for events)
            '------------------------------------------------------

            If SolverMode = 0 Then       'Called from setup. Otherwise fixed speed (according to event start(1/2 valve) or just can't use this code for other startup modes (1/3 valve) because the transient data has nothing in it yet)
                ' In setup, pressure-controlling pumps and ordinary pumps take their required rise
                ' from PumpDP at the current flow. Flow-control pumps take the negated junction
                ' pressure drop instead, with the hydrostatic part removed for submerged pumps.
                If .IsControlDischargePressurePump And .IsPumpControlling Then
                    PStagReq = PumpDP(JctIndex, PipeFlow, False, False, -1, False, False)
                ElseIf .IsControlSuctionPressurePump And .IsPumpControlling Then
                    PStagReq = PumpDP(JctIndex, PipeFlow, False, False, -1, False, False)
                ElseIf .IsControlFlowPump Then
                    If .SubmergedPump Then
                        PStagReq = -(DP_Jct(JctIndex) - DP_JctHydro(JctIndex))
                    Else
                        PStagReq = -DP_FCV_or_PumpFlow(JctIndex, True)
                    End If
                Else
                    PStagReq = PumpDP(JctIndex, PipeFlow, False, False, -1, False, False)
                End If
            Else
                ' During the transient, the required rise is the upstream pipe's last-section
                ' stagnation pressure minus the downstream pipe section's pressure, plus the
                ' junction's hydrostatic difference.
                If Not .SubmergedPump Then
                    PStagReq = GlobalDeclarations.PipeObj(UpPipeIndex).PStagSecNew(NumUpPipeSecs) - GlobalDeclarations.PipeObj(DownPipeIndex).PStagSecNew(DownSecNum) + DP_JctHydro(JctIndex)
                Else
                    ' A submerged pump has no downstream pipe section to read.
                    ' SubmergedPressureSolver stands in for the downstream pressure.
                    If .SubmergedPumpSurfaceType = GlobalDeclarations.SubmergedPumpSurfaceTypeEnum.Pressure Or .SubmergedPumpSurfaceType = GlobalDeclarations.SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then
                        PStagReq = GlobalDeclarations.PipeObj(UpPipeIndex).PStagSecNew(NumUpPipeSecs) - .SubmergedPressureSolver + DP_JctHydro(JctIndex)
                    ElseIf .SubmergedPumpSurfaceType = GlobalDeclarations.SubmergedPumpSurfaceTypeEnum.Head Then
                        ' With variable gravity, the head setting is turned into a pressure from
                        ' the junction elevation, HToP and ambient pressure, so it matches the
                        ' pump discharge within the same time step.
                        If Not ComponentData.SystemData.VariableGExists Then
                            PStagReq = GlobalDeclarations.PipeObj(UpPipeIndex).PStagSecNew(NumUpPipeSecs) - .SubmergedPressureSolver + DP_JctHydro(JctIndex)
                        Else
                            'When headsolver is changed, pstagreq doesnt change until next time step. instead we use
                            'the elevation at the surface, which is constant, so PStagReq and the pump discharge pressure are consistent
                            PStagReq = GlobalDeclarations.PipeObj(UpPipeIndex).PStagSecNew(NumUpPipeSecs) - (.SubmergedPressureSolver - GlobalDeclarations.JctObj(JctIndex).JctElevation(1) * GlobalDeclarations.PipeObj(UpPipeIndex).HToP _
                                       + GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalDeclarations.JctObj(JctIndex).JctElevation(1), 0)) _
                                       + DP_JctHydro(JctIndex)
                        End If
                    End If
                End If
            End If


            ' A required rise of zero or less returns speed 0. Because PipeFlow was clamped at
            ' zero, the flow test here always holds.
            If PStagReq <= 0.0# And PipeFlow >= 0 Then
                CalcCtrlPumpSpeed = 0.0#
                Exit Function
            Else
                ' Reaching this Else means PStagReq is already positive, so a pending special
                ' condition is cleared only when there is forward flow. Otherwise speed 0 is
                ' returned.
                If GlobalDeclarations.JctObj(JctIndex).SpecialConditionSolver > 0 Then
                    If PStagReq > 0.0# And PipeFlow > 0.0# Then
                        GlobalDeclarations.JctObj(JctIndex).SpecialConditionSolver = 0
                    Else
                        CalcCtrlPumpSpeed = 0.0#
                        Exit Function
                    End If
                End If

                ' The pump is first evaluated with 1 in the position where the loop later passes
                ' the trial speed. This gives a reference rise from which to scale the first
                ' guess.
                Call UpdateViscConst(False, JctIndex, PipeFlow, False, -1, False)
                NewDP = PumpDP(JctIndex, PipeFlow, True, False, 1, False, False)
                ' The first guess assumes rise grows with speed squared. For example, a required
                ' rise of 400 against a reference rise of 100 gives NewV = 2, multiplied by
                ' SpeedSolver when that is positive.
                If NewDP = 0.0# Then
                    NewV = 1.0#
                ElseIf PStagReq < 0.0# Then
                    NewV = 0.00001
                Else
                    If .SpeedSolver <= 0.0# Then
                        NewV = Math.Sqrt(Math.Abs(PStagReq / NewDP))
                    Else
                        NewV = .SpeedSolver * Math.Sqrt(Math.Abs(PStagReq / NewDP))
                    End If
                End If
                PStagPrev = 0.0#
                IterCount = 0
                ConvCrit = 1.0#
                VcMin = 0.0#
                VcMax = 0.0#
                PtotalMin = 1.1 * VoldMax
                PtotalMax = 1.1 * VoldMax

                ' Each pass evaluates the rise at NewV and then picks the next trial speed.
                ' Viscosity constants are refreshed before each PumpDP call because they depend on
                ' the speed.
                While Not (ConvCrit < ConvLimit Or IterCount > IterMax)
                    IterCount = IterCount + 1
                    PStagPrev = NewDP
                    Call UpdateViscConst(False, JctIndex, PipeFlow, False, NewV, False)
                    NewDP = PumpDP(JctIndex, PipeFlow, True, False, NewV, True, False)
                    VcDataSltn = NewV

                    ' Once both bracket ends exist, a quadratic through the two bracket points and
                    ' the newest point is solved for PStagReq. If the newest point tightens
                    ' neither end, the result is replaced by the bracket midpoint.
                    If PtotalMin > VoldMax And PtotalMax > VoldMax Then
                        NewV = CommonNumbers.Interpolate_Quadratic(PStagReq, PtotalMax, NewDP, PtotalMin, VcMax, VcDataSltn, VcMin)
                        If NewDP > PStagReq And NewDP < PtotalMin Then
                            PtotalMin = NewDP
                            VcMin = VcDataSltn
                        ElseIf NewDP < PStagReq And NewDP > PtotalMax Then
                            PtotalMax = NewDP
                            VcMax = VcDataSltn
                        Else
                            NewV = (VcMin + VcMax) / 2
                        End If
                    Else
                        ' Before a full bracket exists, the next speed averages the current speed
                        ' with its squared-law correction. For example, NewV 2, required rise 400
                        ' and NewDP 256 give 2/2 × (1 + 1.25) = 2.25. A non-positive rise instead
                        ' raises the speed by 5%.
                        If NewDP > 0.0# Then
                            NewV = NewV / 2 * (1.0# + Math.Sqrt(Math.Abs(PStagReq / NewDP)))
                        Else
                            NewV = NewV * 1.05
                        End If
                        ' An overshoot with PtotalMin unset fills that end. Undershoots need no
                        ' unset branch, because any real rise exceeds PtotalMax's initial -1.1e20.
                        If NewDP > PStagReq And PtotalMin < VoldMax Then
                            PtotalMin = NewDP
                            VcMin = VcDataSltn
                        ElseIf NewDP > PStagReq And NewDP < PtotalMin Then
                            PtotalMin = NewDP
                            VcMin = VcDataSltn
                        ElseIf NewDP < PStagReq And NewDP > PtotalMax Then
                            PtotalMax = NewDP
                            VcMax = VcDataSltn
                        End If
                    End If

                    ' Convergence compares the proposed speed with the speed just evaluated. The
                    ' absolute difference is used when the proposal is exactly zero.
                    If NewV <> 0.0# Then
                        ConvCrit = Math.Abs((NewV - VcDataSltn) / NewV)
                    Else
                        ConvCrit = Math.Abs(NewV - VcDataSltn)
                    End If
                End While
                ' On hitting the iteration limit, a log is written and the last proposed speed is
                ' still returned.
                If IterCount > IterMax Then WriteLog()

                CalcCtrlPumpSpeed = NewV
            End If
        End With
    End Function

    ''' <summary>
    ''' Returns the junction index of the open control valve with the largest RelaxError among those
    ''' ControlValveStateChange flags with a positive CauseNum. It returns 0 when no valve
    ''' qualifies. Valves set to AlwaysControl are never chosen, and on equal errors the first valve
    ''' found is kept.
    ''' </summary>
    Friend Function WeakestControlValve() As Integer
        Dim Index As Integer
        Dim CV As Integer
        ' Starts far below any expected error, so the first qualifying valve always sets the
        ' value.
        Dim LargestRelaxError As Single = -1.0E+30
        Dim RelaxError As Single = 0.0#
        Dim FailedCause As GlobalDeclarations.CVFailedCause
        WeakestControlValve = 0
        For CV = 1 To NumberOfComponentTypes(eComponentType.ControlValve)
            Index = JctControlValve(CV).JctIndex
            ' Re-initialised on each pass, so a cause from one valve cannot carry over to the
            ' next.
            Dim CauseNum As Integer = 0
            If JctObj(Index).ModelStatus = ModelStatusOptions.eOpen Then
                With JctObj(Index).JControlValve
                    If ControlValveStateChange(Index, CauseNum, FailedCause, RelaxError) = True Then
                        If .AlwaysControl = True Then       'Expression will accept condition-less Cv
                        ElseIf CauseNum > 0 Then
                            If RelaxError > LargestRelaxError Then
                                LargestRelaxError = RelaxError
                                WeakestControlValve = Index
                            End If
                        End If
                    End If
                End With
            End If

        Next CV
    End Function
    ''' <summary>
    ''' Asks every control valve, open or not, to review its own condition. CurrentTime defaults to
    ''' -1 when no time is passed.
    ''' </summary>
    Friend Sub ReviewControlValveFailure(Optional ByRef CurrentTime As Single = -1.0#)
        Dim CV As Integer
        For CV = 1 To NumberOfComponentTypes(eComponentType.ControlValve)
            JctControlValve(CV).JControlValve.ReviewValveCondition(CurrentTime)
        Next CV
    End Sub
    Friend Function ThreeWayValveCanPassPressure(ByRef Leg As Integer, ByRef OtherLeg As Integer, ByRef JctIndex As Integer) As Boolean

    End Function

    ''' <summary>
    ''' Grows the shared array by one and stores the string at the new count. Because the count is
    ''' raised before ReDim Preserve, entries start at index 1 and index 0 is never filled.
    ''' </summary>
    Friend Function AddStringToBatchErrorArray(ByVal NewErrorString As String) As String

        NumBatchErrorArray = NumBatchErrorArray + 1

        ReDim Preserve BatchErrorArray(NumBatchErrorArray)

        BatchErrorArray(NumBatchErrorArray) = NewErrorString

    End Function
    ''' <summary>
    ''' Builds a localized "Junction ... at Time ... seconds" message. The language template's xxxx,
    ''' yyyy and zzzz markers line up with the junction type text, the junction number and name, and
    ''' the formatted time passed after it.
    ''' </summary>
    Friend Function BuildEventMessage(ByRef jct As Integer, ByRef CurrentTime As Single, ByRef ShortMessage As String) As String
        Dim JctStr As String
        With GlobalDeclarations.JctObj(jct)
            JctStr = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupJCT_TYPE, ComponentData.JunctionTypeText(.JctType), "", "", "", "", "", "")
            BuildEventMessage = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupEVENT_MESSAGES, _
                                    "xxxx Junction yyyy " & ShortMessage & " at Time: zzzz seconds", _
                                    JctStr, .NumberAndName(False, 1, True), ToSTR(CurrentTime), "", "", "")
        End With
        ' Every call also records the event with the MessageManager, so building the same message
        ' twice records it twice.
        GlobalDeclarations.MessageManager.AddEvent(jct, CurrentTime, ShortMessage)
    End Function

    ''' <summary>
    ''' Returns True when every checked event reference is valid. On the first problem it switches
    ''' to False, and it collects all messages into one General_Info_Form that is shown once at the
    ''' end.
    ''' </summary>
    Friend Function CheckEventPipes() As Boolean
        '---------------------------------------------------------------------------------------------------
        'PURPOSE: Loop thru all events for all junctions and make sure that pipe/junction event is based on 
        'no longer exists. Do response quickly and dont print junction properties
        '---------------------------------------------------------------------------------------------------
        CheckEventPipes = True
        Dim Jct As Integer
        Dim IndexPipe As Integer
        Dim FirstEvent As String = ""
        Dim SecondEvent As String = ""
        Dim JctIndex As Integer
        Dim JctTime As String
        Dim JctName As String
        ' The form is created before any problem is known. It is only shown or printed if
        ' CheckEventPipes ends up False.
        Dim dlg_GIF As New General_Info_Form
        CheckEventPipes = True
        For Jct = 1 To GlobalDeclarations.MaxJctIndex
            With GlobalDeclarations.JctObj(Jct)
                If .JctHasEvents Then
                    ' Only junctions with AbsoluteTime of 1 or more and no positive
                    ' TransientSpecialCondition are checked. AbsoluteTime 1 has a single event in
                    ' slot 0, and other values check both slots.
                    If .AbsoluteTime >= 1 And .TransientSpecialCondition <= 0 Then
                        ' This loop index is an event slot (0 or 1), not a junction index. Both
                        ' message strings are cleared at the start of each slot so messages never
                        ' leak between slots.
                        For JctIndex = 0 To 1
                            FirstEvent = ""
                            SecondEvent = ""
                            If .AbsoluteTime = 1 And JctIndex = 1 Then Exit For
                            ' Negative parameter types are checked as pipe references through
                            ' PipeIndexFromTag. A result of 0 means the tagged pipe no longer
                            ' exists.
                            If EventParameterType(.EventParameter(JctIndex)) <= -1 Then
                                If PipeIndexFromTag(.EventFirstObject(JctIndex)) = 0 Then
                                    If .AbsoluteTime = 1 Then
                                        FirstEvent = "The event"
                                    ElseIf JctIndex = 0 Then
                                        FirstEvent = "The first event"
                                    Else
                                        FirstEvent = "The second event"
                                    End If
                                    FirstEvent = FirstEvent & " for Junction " & JctObj(Jct).NumberAndName(False, 1, False) & " is based on Pipe " _
                                     & .EventFirstObject(JctIndex)
                                    FirstEvent = FirstEvent & ", which does not exist."


                                End If

                            End If
                            ' Type -2 also depends on a second pipe, which is checked the same way
                            ' and reported in SecondEvent.
                            If EventParameterType(.EventParameter(JctIndex)) = -2 Then
                                If PipeIndexFromTag(.EventSecondObject(JctIndex)) = 0 Then
                                    If .AbsoluteTime = 1 Then
                                        SecondEvent = "The event"
                                    ElseIf JctIndex = 0 Then
                                        SecondEvent = "The first event"
                                    Else
                                        SecondEvent = "The second event"
                                    End If
                                    SecondEvent = SecondEvent & " for Junction " & JctObj(Jct).NumberAndName(False, 1, False) & " is based on Pipe " _
                                    & .EventSecondObject(JctIndex)
                                    SecondEvent = SecondEvent & ", which does not exist."
                                End If
                            End If
                            ' Positive types reference a junction. If it exists,
                            ' CheckTargetedJunctionOfEvent is asked for any further problem, and
                            ' its non-empty text is shown after a lead-in line.
                            If EventParameterType(.EventParameter(JctIndex)) >= 1 Then
                                If JctIndexFromTag(.EventFirstObject(JctIndex)) = 0 Then
                                    If .AbsoluteTime = 1 Then
                                        FirstEvent = "The event"
                                    ElseIf JctIndex = 0 Then
                                        FirstEvent = "The first event"
                                    Else
                                        FirstEvent = "The second event"
                                    End If
                                    FirstEvent = FirstEvent & " for Junction " & JctObj(Jct).NumberAndName(False, 1, False) & " is based on Junction " _
                                         & .EventFirstObject(JctIndex)
                                    FirstEvent = FirstEvent & ", which does not exist."
                                Else '     CheckTargetedJunctionOfEvent
                                    JctName = CheckTargetedJunctionOfEvent(CType(.EventParameter(JctIndex), GlobalDeclarations.eventEnum), JctIndexFromTag(.EventFirstObject(JctIndex)))
                                    If JctName <> "" Then
                                        If .AbsoluteTime = 1 Then
                                            FirstEvent = "The event"
                                        ElseIf JctIndex = 0 Then
                                            FirstEvent = "The first event"
                                        Else
                                            FirstEvent = "The second event"
                                        End If
                                        FirstEvent = FirstEvent & " for Junction " & JctObj(Jct).NumberAndName(False, 1, False) & " is based on Junction " _
                                             & .EventFirstObject(JctIndex) & "."
                                        SecondEvent = JctName
                                    End If
                                End If
                            End If
                            ' Type 2 needs at least two pipes at the referenced junction. The
                            ' check reads JctObj through EventFirstObjectIndex, and its message
                            ' replaces any earlier FirstEvent for this slot.
                            If EventParameterType(.EventParameter(JctIndex)) = 2 Then
                                If JctIndexFromTag(.EventFirstObject(JctIndex)) > 0 Then
                                    With JctObj(.EventFirstObjectIndex(JctIndex))
                                        If .NumberOfPipes = 1 Then
                                            FirstEvent = "Transient event at Junction " & JctObj(Jct).NumberAndName(False, 1, False) & " is not valid. Event uses differential pressure or head at Junction " & .NumberAndName(False, 1, False)
                                            FirstEvent = FirstEvent & ", but there is only one pipe at the junction."
                                        End If
                                    End With
                                End If
                            End If

                            ' The title and header are set only on the first problem. Later
                            ' problems are simply appended, and a blank line follows any
                            ' SecondEvent to separate the groups.
                            If Not String.IsNullOrEmpty(FirstEvent) Or Not String.IsNullOrEmpty(SecondEvent) Then
                                If CheckEventPipes Then
                                    CheckEventPipes = False
                                    dlg_GIF.Text = "Invalid Events"
                                    dlg_GIF.LBL_Header.Text = "The following events are based on pipes or junctions that no longer exist:"
                                End If
                                If Not String.IsNullOrEmpty(FirstEvent) Then dlg_GIF.LST_Info.AFTListAdd(FirstEvent)
                                If Not String.IsNullOrEmpty(SecondEvent) Then dlg_GIF.LST_Info.AFTListAdd(SecondEvent)
                                If Not String.IsNullOrEmpty(SecondEvent) Then dlg_GIF.LST_Info.AFTListAdd("")
                            End If

                        Next JctIndex

                    End If

                End If

            End With

        Next Jct
        ' Interactive runs show the collected list in a dialog. Batch runs print it to the batch
        ' log and set BatchFileError instead.
        If CheckEventPipes = False Then
            If BatchMode = False Then
                dlg_GIF.ShowData(0, 0, True)
                dlg_GIF.ShowDialog()
            Else
                dlg_GIF.PrintFormToBatchLog(True)
                BatchFileError = True
            End If
        End If
    End Function
End Module
