Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math

Partial Module SolverTransient_Mod
    '*********************************************************************************
    'Procedures begin here
    '*********************************************************************************

    ''' <summary>
    ''' Updates the vapor volume, interface flow and stagnation pressure of the section next to jct
    ''' in each adjoining pipe. Only the New arrays are written and the Old ones are read. A pipe
    ''' index of 0 means there is no pipe on that side, and that side is skipped.
    ''' </summary>
    Private Sub KnownFlowJctVaporCalculations(ByRef jct As Integer, ByRef FlowJct As Double, ByRef Up_Pipe As Integer, ByRef nSecUp As Long, ByRef Down_Pipe As Integer, ByRef nSecDown As Long)
        'If solving for the flows at the junction, do these steps:
        'This subroutine solves for the vapor in the sections, and the presence of vapor conditions.  This vapor calculation is performed in the followig manner.
        '2) The flow is toward the junction from both velocity flows and direction is not important.  More flow is coming in than out and the flow will be known.  At the end of a time step, the density of the ovelapping flow is known.  This allows one to solve for the acoustic velocity.
        'If a vacuume condition is exposed, then the elasticity and acoustic velocity will decrease and become zero.
        '1) If Vapor Existed at the end of the time interval, then allow the flow to be known and calculated.  The vapor generated for each section on its side of the interface,

        If VaporExistsAtJct(jct, 0, False) = False Then  'Vapor did not exist at any time during the time step and conditions are precisely at vapor conditions at the end.
            If PressureLowerThanVaporPresAtJct(jct, 0) Then 'If the pressure is lower than the vapor presssure.
                If Up_Pipe <> 0 Then
                    ' -1 marks the section as holding no vapor, since any value not above 0 fails
                    ' the vapor-present test applied to VVSecOld.
                    PipeObj(Up_Pipe).VVSecNew(nSecUp) = -1.0#
                End If
                If Down_Pipe <> 0 Then
                    PipeObj(Down_Pipe).VVSecNew(nSecDown) = -1.0#
                End If
            Else  'Else the pressure is greater then the vapor pressure at the end and there is some condition that caused the pressure to go below the vapor pressure.
                If Up_Pipe <> 0 Then  'To make sure that there is a pipe in this direction.
                    With PipeObj(Up_Pipe)
                        'Check to see if the pressure was lower than the vapor pressure somewhere in that pipe.
                        If GetStaticPressure(Up_Pipe, nSecUp, .vp(1), False) < .vp(1) Then
                            'There was a vapor condition between the section and the junction.
                            'Determine the flow up to the interface that existed at the time the junction first exceeded the cavitation pressure.
                            .FlowUpSecNew(nSecUp) = MP(.vp(1), Up_Pipe, nSecUp, True, 0.0#)
                            'Calculate the stagnation pressure used in the momentum and energy equations at the interface.
                            .PStagSecNew(nSecUp) = GetStagnationPressure(.vp(1), Up_Pipe, nSecUp)
                            'Determine the vapor velocity into the section.
                            .VVSecNew(nSecUp) = 0.5 * DeltaTime * (SumVol(.FlowUpSecOld(nSecUp), .FlowUpSecNew(nSecUp), .FlowDnSecOld(nSecUp), .FlowDnSecNew(nSecUp), JctObj(jct).rho))
                        End If
                    End With
                End If
                '****************************************************************************************
                'Go to the Down Pipe
                '****************************************************************************************
                If Down_Pipe <> 0 Then  'To make sure that there is a Down_Pipe in this direction.
                    With PipeObj(Down_Pipe)
                        ' This is the same test as for the up pipe, mirrored: the down side uses
                        ' MM and FlowDnSecNew where the up side uses MP and FlowUpSecNew.
                        If GetStaticPressure(Down_Pipe, nSecDown, .vp(1), False) < .vp(1) Then
                            'There was a vapor condition between the section and the junction.
                            'Determine the flow up to the interface that existed at the time the junction first exceeded the cavitation pressure.
                            .FlowDnSecNew(nSecDown) = MM(.vp(1), Down_Pipe, nSecDown, True, 0.0#)
                            'Calculate the stagnation pressure used in the momentum and energy equations at the interface.
                            .PStagSecNew(nSecDown) = GetStagnationPressure(.vp(1), Down_Pipe, nSecDown)
                            ' SumVol reads FlowDnSecNew, so this must follow the assignment above.
                            ' 0.5 * DeltaTime * SumVol averages the old and new flows over the
                            ' step; for example DeltaTime = 0.01 and SumVol = 4 give 0.02. With no
                            ' vapor at the start of the step, the volume starts from zero rather
                            ' than from VVSecOld.
                            .VVSecNew(nSecDown) = 0.5 * DeltaTime * (SumVol(.FlowUpSecOld(nSecDown), .FlowUpSecNew(nSecDown), .FlowDnSecOld(nSecDown), .FlowDnSecNew(nSecDown), JctObj(jct).rho))
                        End If
                    End With
                End If
            End If
        Else  'Vapor existed at some time during the time step.
            ' A GoingToVapor flag is set only when the section held no vapor at the start of the
            ' step, so on each side at most one of its two flags is true.
            Dim PipeUpFlowGoingToVapor As Boolean = False
            Dim PipeDnFlowGoingToVapor As Boolean = False
            Dim PipeUpContainsVaporOld As Boolean = False
            Dim PipeDnContainsVaporOld As Boolean = False
            'If the pipe section presently contains vapor then the section is in contact with the vapor.
            If Up_Pipe <> 0 Then
                'If the pipe section contains vapor then the section is in contact with the vapor and and vapor flow is caused by vapor generation(or condensation).
                PipeUpContainsVaporOld = PipeObj(Up_Pipe).VVSecOld(nSecUp, False) > 0
                'In this case the pressure in the section may not be less than the cavitation pressure and be in contact with the vapor.
            End If
            If Down_Pipe <> 0 Then
                'If the pipe section contains vapor then the section is in contact with the vapor and and vapor flow is caused by vapor generation(or condensation).
                PipeDnContainsVaporOld = PipeObj(Down_Pipe).VVSecOld(nSecDown, False) > 0
            End If
            'Go to the Up Pipe if there is one.
            If Up_Pipe <> 0 Then  'To make sure that there is a pipe in this direction.
                With PipeObj(Up_Pipe)
                    'Check the static pressure to see if it was less than the cavitation pressure during the time step.
                    If GetStaticPressure(Up_Pipe, nSecUp, .vp(1), False) < .vp(1) And Not PipeUpContainsVaporOld Then
                        'There was a vapor condition between the section and the junction using the cavitation pressure.
                        'Only copare this pressure if the pipe contained vapor at the beginning of the time step.  In this case a vapor/
                        'liquid interface exists.
                        PipeUpFlowGoingToVapor = True
                    End If
                    ' Vapor that forms during this step and vapor carried over from the last step
                    ' get the same interface flow and stagnation pressure, but only the
                    ' carried-over case adds to the old volume.
                    If PipeUpFlowGoingToVapor Or PipeUpContainsVaporOld Then
                        'Determine the flow up to the interface that existed at the time the junction
                        '               first exceeded the cavitation pressure.
                        .FlowUpSecNew(nSecUp) = MP(.vp(1), Up_Pipe, nSecUp, True, 0.0#)
                        'Calculate the stagnation pressure used in the momentum and energy equations at the interface.
                        .PStagSecNew(nSecUp) = GetStagnationPressure(.vp(1), Up_Pipe, nSecUp)
                        'Determine the vapor velocity into the section.
                        .VVSecNew(nSecUp) = .VVSecOld(nSecUp, True) + 0.5 * DeltaTime * (SumVol(.FlowUpSecOld(nSecUp), .FlowUpSecNew(nSecUp), .FlowDnSecOld(nSecUp), .FlowDnSecNew(nSecUp), JctObj(jct).rho))
                    End If
                    ' Collapse is applied only to vapor that formed during this step. A section
                    ' that already held vapor keeps the computed volume here even when it is not
                    ' above 0.
                    If .VVSecNew(nSecUp) <= 0.0# And PipeUpFlowGoingToVapor Then
                        'Define all of the vapor void to be zero in the pipe.
                        .VVSecNew(nSecUp) = -1.0#
                        'Set the flow to equal the junction flow.  In the core of the system the flow follows the
                        'solution precisely.  Note the vapor did exist at some time and then condensed.
                        .FlowUpSecNew(nSecUp) = FlowJct
                        ' With the vapor gone, the section takes the known junction flow and the
                        ' stagnation pressure follows that flow.
                        .PStagSecNew(nSecUp) = PP(FlowJct, Up_Pipe, nSecUp)
                        ' If the static pressure is still below vapor pressure, the vapor-pressure
                        ' stagnation value replaces the one just computed, so this check must come
                        ' after the line above.
                        If GetStaticPressure(Up_Pipe, nSecUp, .vp(1), False) < .vp(1) Then .PStagSecNew(nSecUp) = GetStagnationPressure(.vp(1), Up_Pipe, nSecUp)
                    End If
                End With
            End If
            '****************************************************************************************
            'Go to the Down Pipe
            '****************************************************************************************
            If Down_Pipe <> 0 Then  'To make sure that there is a Down_Pipe in this direction.
                With PipeObj(Down_Pipe)
                    If GetStaticPressure(Down_Pipe, nSecDown, .vp(1), False) < .vp(1) And Not PipeDnContainsVaporOld Then
                        PipeDnFlowGoingToVapor = True
                    End If
                    If PipeDnFlowGoingToVapor Or PipeDnContainsVaporOld Then
                        'There was a vapor condition between the section and the junction.
                        'Determine the flow up to the interface that existed at the time the junction first exceeded the cavitation pressure.
                        .FlowDnSecNew(nSecDown) = MM(.vp(1), Down_Pipe, nSecDown, True, 0.0#)
                        'Calculate the stagnation pressure used in the momentum and energy equations at the interface.
                        .PStagSecNew(nSecDown) = GetStagnationPressure(.vp(1), Down_Pipe, nSecDown)
                        ' Adds this step's change to the volume carried from the last step;
                        ' FlowDnSecNew must already be set because SumVol reads it.
                        .VVSecNew(nSecDown) = .VVSecOld(nSecDown, True) + 0.5 * DeltaTime * SumVol(.FlowUpSecOld(nSecDown), .FlowUpSecNew(nSecDown), .FlowDnSecOld(nSecDown), .FlowDnSecNew(nSecDown), JctObj(jct).rho)
                    End If
                    ' Mirrors the up pipe collapse, using PM in place of PP.
                    If .VVSecNew(nSecDown) <= 0.0# And PipeDnFlowGoingToVapor Then
                        .VVSecNew(nSecDown) = -1.0#
                        .FlowDnSecNew(nSecDown) = FlowJct
                        .PStagSecNew(nSecDown) = PM(FlowJct, Down_Pipe, nSecDown)
                        If GetStaticPressure(Down_Pipe, nSecDown, .vp(1), False) < .vp(1) Then .PStagSecNew(nSecDown) = GetStagnationPressure(.vp(1), Down_Pipe, nSecDown)
                    End If
                End With
            End If
        End If
    End Sub 'KnownFlowJctVaporCalculations

End Module 'SolverTransient_Mod
