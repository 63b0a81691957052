' Returns the value a junction's control parameter should take at a given solver time: either the
' steady value, or a value read from the junction's transient table. It picks a table by event
' flag, maps the time through GetLocalTransientTime and interpolates. The result is then scaled by
' the steady value when the data is percent-dependent, or converted through SolverParameterValue
' when it is absolute. It also updates the junction's extrapolation flag and a control valve's
' transient state.
Imports System.Math
Partial Module SolveMod
    Friend Function GetControlParameterValue(ByVal jct As Integer, ByVal CurrentTime As Single, ByVal SteadyValue As Single, Optional ByVal FlowType As Integer = -1, Optional ByVal PressureType As Integer = -1, _
            Optional ByVal PressureTypeDiffential As Boolean = False, Optional ByVal ValveWithKData As Boolean = False, Optional ByVal AlwaysUseAbsolute As Boolean = False, _
            Optional ByVal TransientDataYCol As Integer = 1, Optional ByVal EventStartTimeOffset As Single = 0) As Double

        ' In PFA use mode with a scenario type flag of 1, every junction except the pulse location
        ' keeps its steady value.
        If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse And ComponentData.ScenarioMgr.ActiveScenario.ScenarioTypeFlag = 1 And Not jct = PFAParameters.PFAPulseLocationJctIndex Then
            Return SteadyValue
        End If

        Dim Value, LocalTime As Single
        Dim UseTransient, _ResetStartIndex, repeatTrans As Boolean

        With JctObj(jct)
            ' With no transient or a zero event flag, the steady value is returned and
            ' UseTransient is set, which leaves the control-valve state below unchanged.
            If (.TransientExists And Not (.TransEventFlag = 0)) Then
                Dim TData As RawDataSet
                ' With absolute time, flag 1 selects the first table and repeat setting and flag 2
                ' the second; relative time always uses the first.
                If (.AbsoluteTime) Then
                    If .TransEventFlag = 1 Then
                        TData = .TransientData0
                        repeatTrans = .RepeatTransient(0)
                    ElseIf .TransEventFlag = 2 Then
                        TData = .TransientData1
                        repeatTrans = .RepeatTransient(1)
                    End If
                Else
                    TData = .TransientData0
                    repeatTrans = .RepeatTransient(0)
                End If

                LocalTime = GetLocalTransientTime(CurrentTime, TData, repeatTrans, .EventStartTime, EventStartTimeOffset)

                Value = TData.GetInterpolatedValueSolverUnits(LocalTime, TransientDataYCol, AllowExtrapolation, .StartIndex, _ResetStartIndex, ValveWithKData, False)

                ' Percent-dependent values are fractions, so a steady value of 50 and a table
                ' value of 0.8 give 40.
                If .PctDependentValues = PercentDependance.Dependant And Not AlwaysUseAbsolute Then
                    GetControlParameterValue = SteadyValue * Value  'value is a %
                Else
                    GetControlParameterValue = Value 'value is either absolute, or if pct then its absolute (=SteadyState*Pct) and a flow/pres change has occurred
                    If .PctDependentValues = PercentDependance.Independant Or AlwaysUseAbsolute Then
                        ' Absolute values are converted with the junction density only when a flow
                        ' or pressure type of 0 is passed.
                        If PressureType = 0 Or FlowType = 0 Then
                            GetControlParameterValue = SolverParameterValue(GetControlParameterValue, FlowType, PressureType, PressureTypeDiffential, .rho, 0.0F)
                        End If
                    End If
                End If
            Else
                GetControlParameterValue = SteadyValue
                UseTransient = True
            End If
            ' For repeating transients a reset start index never marks the data as extrapolated.
            If repeatTrans Then _ResetStartIndex = False

            ' Extrapolation is recorded only while the current time is within the transient stop
            ' time.
            If _ResetStartIndex And CurrentTime <= TransientControl.StopTimeSeconds Then
                'if extrapolated here then this is the second extrap
                .TransientDataExtrapolated = True
            End If
            ' A control valve whose Cv transient is used is marked as working once a transient
            ' value has been read.
            If .JctType = JunctionType.jctCONTROLVALVE And Not UseTransient Then
                If .JControlValve.TransientParameter_Cv = ControlValve.TransientOption.Used Then
                    .JControlValve.TransientState = ControlValve.TransientOption.UsedWorking
                End If
            End If
        End With
    End Function
End Module
