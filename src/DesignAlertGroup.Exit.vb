Option Strict Off
Option Explicit On

' The down side pressure of a junction that has no pipe there during the transient run.
Partial Friend Class DesignAlertGroup

    ''' <summary>
    ''' Pressure on the down/right side of junction JctIndex (solver units) when it discharges
    ''' (Is_Exit_Type) or has no down/right pipe: the back, exit or submerged pressure the solver
    ''' holds it at; otherwise the pressure in the last section of its up/left pipe (no change
    ''' across it). UpPipe returns that up/left pipe.
    ''' </summary>
    Private Sub GetJctBackOrExitPressure(ByVal JctIndex As Integer, ByRef Pressure As Single, ByRef UpPipe As Integer)
        With JctObj(JctIndex)
            UpPipe = .PipeIndex(1)
            If Is_Exit_Type(JctIndex) Then
                Select Case .JctType
                    Case JT_ReliefValve : Pressure = .JReliefValve.BackPressureSolver : Return
                    Case JT_Orifice : Pressure = .JOrifice.BackPressureSolver : Return
                    Case JT_Pump : Pressure = CSng(.JPump.SubmergedPressureSolver) : Return
                    Case JT_Spray : Pressure = .JSpray.ExitPressureSolver : Return
                    Case Else : Pressure = .JValve.BackPressureSolver : Return
                End Select
            End If
        End With
        If UpPipe > 0 Then Pressure = PipeObj(UpPipe).PStagSecNew(PipeObj(UpPipe).NSections)
    End Sub

End Class
