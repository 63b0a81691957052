Option Strict Off
Option Explicit On

Partial Friend Module Junction_Mod

    ''' <summary>
    ''' Sets up an event tab of a junction window for the event parameter chosen (eventEnum): the
    ''' operators (comparisons, or the states of a valve), where the event is looked at (a pipe end,
    ''' two pipe ends, one or two junctions) and the units of its value. The tab's controls are
    ''' found by their names (CMB_EventOperator..., CMB_EventFirstObject..., CMB_EventValueUnits...);
    ''' those the parameter uses are shown (the windows hide them all when the event options change),
    ''' those it does not use are disabled, hidden and emptied.
    ''' </summary>
    Friend Sub LoadFieldsforEvent(ByVal EventParameter As Integer, ByVal EventTab As Control, ByVal Form As Form, ByVal EventIndex As Integer)
        If EXE_Mode Then On Error Resume Next
        'what the parameter is looked at: 0 nothing (time), 1 a pipe end, 2 two pipe ends, 3 a junction, 4 two junctions
        Dim Where As Integer, JctType As Integer = 0, Family As Integer = -1, ValveStates As Boolean
        Select Case EventParameter
            Case eventEnum.eventTime, eventEnum.eventTimeDiff : Family = 24
            Case eventEnum.eventStaticPressure, eventEnum.eventStagPressure : Where = 1 : Family = UnitFamilyEnum.Pressure
            Case eventEnum.eventHGL, eventEnum.eventEGL : Where = 1 : Family = UnitFamilyEnum.Length
            Case eventEnum.eventVolFlow : Where = 1 : Family = UnitFamilyEnum.Flow
            Case eventEnum.eventMassFlow : Where = 1 : Family = UnitFamilyEnum.MassFlow
            Case eventEnum.eventVelocity : Where = 1 : Family = UnitFamilyEnum.Velocity
            Case eventEnum.eventPipeDiffPress, eventEnum.eventPipeDiffStagPress : Where = 2 : Family = UnitFamilyEnum.DeltaPressure
            Case eventEnum.eventPipeDiffHGL, eventEnum.eventPipeDiffEGL : Where = 2 : Family = UnitFamilyEnum.Length
            Case eventEnum.eventJctDiffPress, eventEnum.eventJctDiffStagPress : Where = 4 : Family = UnitFamilyEnum.DeltaPressure
            Case eventEnum.eventJctDiffHGL, eventEnum.eventJctDiffEGL : Where = 4 : Family = UnitFamilyEnum.Length
            Case eventEnum.eventCheckValve : Where = 3 : JctType = GlobalDeclarations.JctTypeEnum.jctCheckValve : ValveStates = True
            Case eventEnum.eventControlValve : Where = 3 : JctType = GlobalDeclarations.JctTypeEnum.jctControlValve : ValveStates = True
            Case eventEnum.eventReliefValve : Where = 3 : JctType = GlobalDeclarations.JctTypeEnum.jctReliefValve : ValveStates = True
            Case eventEnum.eventValvePercentOpen : Where = 3 : JctType = GlobalDeclarations.JctTypeEnum.gvalve : Family = UnitFamilyEnum.FracType
            Case eventEnum.eventValveCv, eventEnum.eventValveKv : Where = 3 : JctType = GlobalDeclarations.JctTypeEnum.gvalve
            Case eventEnum.eventPumpSpeed : Where = 3 : JctType = GlobalDeclarations.JctTypeEnum.jctPump : Family = UnitFamilyEnum.FracType
            Case eventEnum.eventSprayOutflow : Where = 3 : JctType = GlobalDeclarations.JctTypeEnum.jctSpray : Family = UnitFamilyEnum.Flow
            Case eventEnum.eventReservoirLiquidHeight, eventEnum.eventReservoirGradeline : Where = 3 : JctType = GlobalDeclarations.JctTypeEnum.jctTank : Family = UnitFamilyEnum.Length
            Case eventEnum.eventReservoirLiquidVolume : Where = 3 : JctType = GlobalDeclarations.JctTypeEnum.jctTank : Family = UnitFamilyEnum.Volume
            Case eventEnum.eventReservoirSurfacePressure : Where = 3 : JctType = GlobalDeclarations.JctTypeEnum.jctTank : Family = UnitFamilyEnum.Pressure
            Case eventEnum.eventSurgeTankLiquidHeight, eventEnum.eventSurgeTankGradeline : Where = 3 : JctType = GlobalDeclarations.JctTypeEnum.jctSurgeTank : Family = UnitFamilyEnum.Length
            Case eventEnum.eventGasAccumulatorLiquidHeight : Where = 3 : JctType = GlobalDeclarations.JctTypeEnum.jctGasAccumulator : Family = UnitFamilyEnum.Length
            Case Else : Where = -1 'a multi-condition event has its own control
        End Select

        Dim Operators As AFTComboBox = FindEventControl(EventTab, "CMB_EventOperator")
        'a multi-condition event's own control, kept in the tab's Tag where the windows read the event picked
        If EventParameter = eventEnum.eventMultiCondition AndAlso Not TypeOf EventTab.Tag Is TransEventMultiCondition_UC Then
            EventTab.Tag = New TransEventMultiCondition_UC With {.Location = If(Operators Is Nothing, New Drawing.Point(0, 0), Operators.Location)}
            EventTab.Controls.Add(DirectCast(EventTab.Tag, Control))
        End If
        If TypeOf EventTab.Tag Is TransEventMultiCondition_UC Then DirectCast(EventTab.Tag, Control).Visible = EventParameter = eventEnum.eventMultiCondition
        If Operators IsNot Nothing Then
            With Operators
                Dim Picked As Integer = .AFTListSelectedValue ' a reload of the same event keeps its operator
                .BindStart()
                .AFTList.Clear()
                If ValveStates Then
                    Dim IsRelief As Boolean = EventParameter = eventEnum.eventReliefValve
                    For Each Op As Integer In If(IsRelief, {0, 1, 3, 4}, {0, 1})
                        .AFTListAdd(GetValveStateText(Op, EventParameter <> eventEnum.eventCheckValve), Op) ' a control valve's texts as the junctions' own give them
                    Next
                ElseIf Where >= 0 Then
                    For Op As Integer = 0 To 4
                        .AFTListAdd(GetOperatorText(Op), Op)
                    Next
                End If
                .BindEnd()
                If Picked >= 0 Then .AFTListSetSelectedItem(Picked)
                .Enabled = Where >= 0
                .Visible = Where >= 0
            End With
        End If
        Dim OperatorLabel As Control = FindEventControl(EventTab, "LBL_Operator")
        If OperatorLabel IsNot Nothing Then OperatorLabel.Visible = Where >= 0

        'where the event is looked at
        Dim Pipes As Boolean = Where = 1 OrElse Where = 2, Jcts As Boolean = Where = 3 OrElse Where = 4
        SetEventObjectList(FindEventControl(EventTab, "CMB_EventFirstObject"), Pipes, Jcts, JctType)
        SetEventObjectList(FindEventControl(EventTab, "CMB_EventSecondObject"), Where = 2, Where = 4, 0)
        SetEventLocationList(FindEventControl(EventTab, "CMB_EventFirstLocation"), Pipes)
        SetEventLocationList(FindEventControl(EventTab, "CMB_EventSecondLocation"), Where = 2)
        For Each Name As String In {"LBL_EventFirstObject", "LBL_EventFirstLocation"}
            Dim L As Control = FindEventControl(EventTab, Name)
            If L IsNot Nothing Then L.Enabled = Pipes OrElse Jcts : L.Visible = Pipes OrElse Jcts
        Next
        For Each Name As String In {"LBL_EventSecondObject", "LBL_EventSecondLocation"}
            Dim L As Control = FindEventControl(EventTab, Name)
            If L IsNot Nothing Then L.Enabled = Where = 2 OrElse Where = 4 : L.Visible = Where = 2 OrElse Where = 4
        Next
        'the object labels name a pipe or a junction, as the parameter has it
        Dim FirstLabel As Control = FindEventControl(EventTab, "LBL_EventFirstObject"), SecondLabel As Control = FindEventControl(EventTab, "LBL_EventSecondObject")
        If FirstLabel IsNot Nothing Then FirstLabel.Text = If(Pipes, "Pipe:", "Junction:")
        If SecondLabel IsNot Nothing Then SecondLabel.Text = If(Where = 4, "Second Junction:", "Second Pipe:")

        'the value and its units; a valve state has none
        Dim Units As AFTUnitComboBox = FindEventControl(EventTab, "CMB_EventValueUnits")
        If Units IsNot Nothing Then
            If Family >= 0 Then
                LoadUnitsInCombo(Units, Family)
            Else
                Units.BindStart()
                Units.AFTList.Clear()
                Units.BindEnd()
            End If
            Units.Enabled = Family >= 0
            Units.Visible = Family >= 0
        End If
        For Each Name As String In {"TXT_EventValue", "LBL_EventValue"}
            Dim C As Control = FindEventControl(EventTab, Name)
            If C IsNot Nothing Then C.Enabled = Where >= 0 AndAlso Not ValveStates : C.Visible = Where >= 0 AndAlso Not ValveStates
        Next
    End Sub

    'The first control in the tab whose name starts with Prefix and goes on with "_" (the event's own)
    Private Function FindEventControl(ByVal Parent As Control, ByVal Prefix As String) As Control
        For Each C As Control In Parent.Controls
            If C.Name.StartsWith(Prefix & "_", StringComparison.OrdinalIgnoreCase) Then Return C
            Dim Found As Control = FindEventControl(C, Prefix)
            If Found IsNot Nothing Then Return Found
        Next
        Return Nothing
    End Function

    'A pipe list (by number), a junction list (by number, of one type or all), or nothing
    Private Sub SetEventObjectList(ByVal Combo As AFTComboBox, ByVal Pipes As Boolean, ByVal Jcts As Boolean, ByVal JctType As Integer)
        If Combo Is Nothing Then Exit Sub
        Dim Picked As Integer = Combo.AFTListSelectedValue ' kept when the new list holds it
        If Jcts Then
            LoadJctsIntoCombo(Combo, JctType, False, 0, JctType = 0)
        Else
            Combo.BindStart()
            Combo.AFTList.Clear()
            Combo.BindEnd()
            If Pipes Then LoadPipesIntoCombo(Combo, True)
        End If
        If Picked >= 0 Then Combo.AFTListSetSelectedItem(Picked)
        Combo.Enabled = Pipes OrElse Jcts
        Combo.Visible = Pipes OrElse Jcts
    End Sub

    'The end of the pipe: its inlet (1) or outlet (2)
    Private Sub SetEventLocationList(ByVal Combo As AFTComboBox, ByVal Used As Boolean)
        If Combo Is Nothing Then Exit Sub
        With Combo
            Dim Picked As Integer = .AFTListSelectedValue
            .BindStart()
            .AFTList.Clear()
            If Used Then
                .AFTListAdd("Inlet", 1)
                .AFTListAdd("Outlet", 2)
            End If
            .BindEnd()
            If Picked >= 0 Then .AFTListSetSelectedItem(Picked)
            .Enabled = Used
            .Visible = Used
        End With
    End Sub

End Module
