Partial Friend Class Workspace_Form

    ' The window of a junction type; the plain junction window for the types without one of their own.
    Private Shared Function NewJunctionWindow(ByVal JctType As Integer) As Junction_Mod.iCommonJunctionForm
        Select Case JctType
            Case JctTypeEnum.jctAirValve : Return New AirValve_Form
            Case JctTypeEnum.jctFlowKnown : Return New AssignedFlow_Form
            Case JctTypeEnum.jctCheckValve : Return New CheckValve_Form
            Case JctTypeEnum.jctGasAccumulator : Return New GasAccumulator_Form
            Case JctTypeEnum.jctLiqAccumulator : Return New LiquidAccumulator_Form
            Case JctTypeEnum.jctPump : Return New Pump_Form
            Case JctTypeEnum.jctReliefValve : Return New ReliefValve_Form
            Case JctTypeEnum.jctSurgeTank : Return New SurgeTank_Form
            Case JctTypeEnum.jctTank : Return New Tank_Form
            Case JctTypeEnum.JctTurbine : Return New Turbine_Form
            Case JctTypeEnum.jctVolBalance : Return New VolumeBalance_Form
            Case JctTypeEnum.jctWeir : Return New Weir_Form
        End Select
        Return New JunctionSpec_Form(JctType)
    End Function

    ''' <summary>
    ''' Opens the specification window of the junction WorkspaceJctIndex, at X, Y (screen) when
    ''' they are above 0, for the usage given; a jump asked for in the window opens the next
    ''' junction's window. With no junction, the window of the pipe WorkspacePipeIndex opens.
    ''' </summary>
    Friend Sub OpenSpecWindow(ByVal X As Single, ByVal Y As Single, ByVal Usage As specwinUsageEnum)
        Dim JctIndex As Integer = WorkspaceJctIndex
        If JctIndex = 0 And WorkspacePipeIndex > 0 And WorkspacePipeIndex <= MaxPipeIndex Then
            Using Frm As New Pipe_Form(WorkspacePipeIndex, Usage)
                PlaceSpecWindow(Frm, X, Y)
                Frm.ShowDialog(FORMMDI)
            End Using
        End If
        Do While JctIndex > 0 AndAlso JctIndex <= MaxJctIndex AndAlso JctObj(JctIndex) IsNot Nothing
            Dim Window As Junction_Mod.iCommonJunctionForm = NewJunctionWindow(JctObj(JctIndex).JctType)
            If Window Is Nothing Then Exit Sub
            Dim Frm As Form = DirectCast(Window, Form)
            Window.cFormUsage = Usage
            Window.cCurrentJctIndex = JctIndex
            Window.cSetupFormBeforeLoad()
            ' Data review takes nothing back.
            If Usage = specwinUsageEnum.specwinUsageDataReview Then
                For Each OK As Control In Frm.Controls.Find("BTN_OK", True)
                    OK.Visible = False
                Next
            End If
            PlaceSpecWindow(Frm, X, Y)
            Frm.ShowDialog(FORMMDI)
            Dim NextJct As Integer = Window.cJumpToJctIndex
            Frm.Dispose()
            JctIndex = NextJct
            WorkspaceJctIndex = JctIndex
            X = 0 : Y = 0
        Loop
        ' As the window closes the model's true defined status is set (Run Model follows it)
        ComponentData.SetModelDefinedStatus(0, True)
    End Sub

    ' A window at X, Y (screen) when they are above 0, else centred on the main window.
    Private Shared Sub PlaceSpecWindow(ByVal Frm As Form, ByVal X As Single, ByVal Y As Single)
        If X > 0 OrElse Y > 0 Then
            Frm.StartPosition = FormStartPosition.Manual
            Frm.Location = New Point(CInt(X), CInt(Y))
        Else
            Frm.StartPosition = FormStartPosition.CenterParent
        End If
    End Sub

End Class
