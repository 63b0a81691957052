' Wires event handlers and helpers for a junction form's flow, heat and transient controls.
' Quick-graph settings are appended as one entry to each of several parallel lists, so a single
' index describes one graph tab. The heat type radio buttons write the chosen type to
' FormJctObj.JFlowKnown, and the two transient grids scroll by fixed steps on the mouse wheel. The
' two event operator combos drop a special entry at index 2 once the user moves off it. An
' undefined icon is then set or cleared beside each event value box.
Option Compare Text
Option Strict Off
Option Explicit On 

Imports C1.Win.C1FlexGrid.Classic
Imports NationalInstruments.Common
Imports System.Math
Imports Junction_Mod
Imports NationalInstruments.Analysis
Imports NationalInstruments.Analysis.Math
Imports Microsoft.VisualBasic
Partial Friend Class AssignedFlow_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm, iCommonJunctionTransientform

    Public WithEvents CMB_EventOperator_FirstEvent As AFTComboBox
    Public WithEvents CMB_EventOperator_SecondEvent As AFTComboBox
    Public WithEvents OPT_ApplyTransient_None As RadioButton

    ''' <summary>
    ''' Adds one item to each of the fourteen lists, so the lists stay index-aligned only if every
    ''' caller passes lists of equal length. Optional arguments that are left out are stored as
    ''' their defaults; for example, MaxXVal -1 and MinXVal 100000.
    ''' </summary>
    Private Sub AddQuickGraphDataToArray(ByRef LocalRawDataObj As RawDataSet, ByRef RawDataSetList As List(Of RawDataSet), ByRef TabTitleList As List(Of String), 
                                         ByRef XTitleList As List(Of String), ByRef YTitleList As List(Of String), ByRef GraphTitleList As List(Of String),
                                         ByRef OverlayColumnList As List(Of Integer), ByRef OverlayTitleList As List(Of String), 
                                         ByRef Legend1List As List(Of String), ByRef Legend2List As List(Of String), ByRef SizeScaleList As List(Of Single), 
                                         ByRef MaxXValList As List(Of Single), ByRef MinXValList As List(Of Single), ByRef MajorXTickList As List(Of Single), 
                                         ByRef MinorXTickList As List(Of Single), ByRef TabTitle As String,
                                         Optional ByRef XTitle As String = "", Optional ByRef YTitle As String = "", Optional ByRef GraphTitle As String = "",
                                         Optional ByRef OverlayColumn As Integer = 0, Optional ByRef OverlayTitle As String = "", 
                                         Optional ByRef Legend1 As String = "", Optional ByRef Legend2 As String = "",
                                         Optional ByVal SizeScale As Single = 1.0F, Optional ByVal MaxXVal As Single = -1.0F, Optional ByVal MinXVal As Single = 100000.0F, 
                                         Optional ByVal MajorXTick As Single = -1.0F, Optional ByVal MinorXTick As Single = -1.0F)
        RawDataSetList.Add(LocalRawDataObj)
        TabTitleList.Add(TabTitle)
        XTitleList.Add(XTitle)
        YTitleList.Add(YTitle)
        GraphTitleList.Add(GraphTitle)
        OverlayColumnList.Add(OverlayColumn)
        OverlayTitleList.Add(OverlayTitle)
        Legend1List.Add(Legend1)
        Legend2List.Add(Legend2)
        SizeScaleList.Add(SizeScale)
        MaxXValList.Add(MaxXVal)
        MinXValList.Add(MinXVal)
        MajorXTickList.Add(MajorXTick)
        MinorXTickList.Add(MinorXTick)
    End Sub
    Private Sub OPT_HeatType_Temperature_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_HeatType_Temperature.CheckedChanged
        ' CheckedChanged fires on both the button losing and the button gaining the check, so only
        ' the newly checked button writes HeatType.
        If Not OPT_HeatType_Temperature.Checked Then Exit Sub
        FormJctObj.JFlowKnown.HeatType = PHHeatTypeEnum.PHHeatTypeTemperature
    End Sub
    Private Sub OPT_HeatType_Enthalpy_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_HeatType_Enthalpy.CheckedChanged
        If Not OPT_HeatType_Enthalpy.Checked Then Exit Sub
        FormJctObj.JFlowKnown.HeatType = PHHeatTypeEnum.PHHeatTypeEnthalpy
    End Sub

    Private Sub GRD_TransientData_FirstTransient_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_TransientData_FirstTransient.MouseWheel
        With GRD_TransientData_FirstTransient
            ' Each wheel event moves five rows whatever the size of Delta. Upward scrolling needs
            ' TopRow at least 1, and downward scrolling needs the last visible row to be above the
            ' row count.
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    ''' <summary>
    ''' There is no Handles clause, so this runs only if it is attached with AddHandler.
    ''' </summary>
    Private Sub GRD_TransientData_SecondTransient_MouseWheel(sender As Object, e As MouseEventArgs)
        With GRD_TransientData_SecondTransient
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    Private Sub CMB_TemperatureUnits_Leave(sender As Object, e As EventArgs) Handles CMB_TemperatureUnits.Leave
        ' The condition tests the flow units combo, not the temperature one: headers reload only
        ' when CMB_FlowUnits has a selection (index 0 or higher).
        If Not CMB_FlowUnits.SelectedIndex < 0 Then
            LoadTransientGridHeaders()
        End If
    End Sub

    Private Sub EventOperatorUndefinedCheck()
        ' Icons are updated only while the None transient option is checked; otherwise any icons
        ' shown stay as they are.
        If OPT_ApplyTransient_None.Checked = False Then Exit Sub
        ' SelectedIndex -1 means no entry is selected, which flags the value box with a tooltip.
        If CMB_EventOperator_FirstEvent.SelectedIndex = -1 Then
            ShowControlUndefinedIcon(TXT_EventValue_FirstEvent, ArrowDirection.Right, ToolTip1, "Equal To is no longer available as an Event Condition")
        Else
            HideControlUndefinedIcon(TXT_EventValue_FirstEvent)
        End If
        If CMB_EventOperator_SecondEvent.SelectedIndex = -1 Then
            ShowControlUndefinedIcon(TXT_EventValue_SecondEvent, ArrowDirection.Right, ToolTip1, "Equal To is no longer available as an Event Condition")
        Else
            HideControlUndefinedIcon(TXT_EventValue_SecondEvent)
        End If
    End Sub

    Private Sub CMB_EventOperator_FirstEvent_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Skipped while LoadFlag is set, so selections made in code during loading don't remove
        ' entries.
        If LoadFlag = True Then Exit Sub
        ' The entry at index 2 is removed only when its name equals GetOperatorText(2) and its
        ' Value is 2. It is left alone while it is the current selection.
        If CMB_EventOperator_FirstEvent.SelectedIndex <> 2 Then
            If CMB_EventOperator_FirstEvent.AFTList(2).Name = GetOperatorText(2) And CMB_EventOperator_FirstEvent.AFTList(2).Value = 2 Then
                CMB_EventOperator_FirstEvent.AFTList.Remove(CMB_EventOperator_FirstEvent.AFTList(2))
                ' Entries after the removed one shift down by one. A selection at index 4 becomes
                ' 3 so that it still points to the same operator.
                If CMB_EventOperator_FirstEvent.SelectedIndex > 2 Then CMB_EventOperator_FirstEvent.SelectedIndex -= 1
            End If
        End If

        EventOperatorUndefinedCheck()
    End Sub

    Private Sub CMB_EventOperator_SecondEvent_SelectedIndexChanged(sender As Object, e As EventArgs)
        If LoadFlag = True Then Exit Sub
        ' Same removal rule as the first event combo, applied to the second event's list.
        If CMB_EventOperator_SecondEvent.SelectedIndex <> 2 Then
            If CMB_EventOperator_SecondEvent.AFTList(2).Name = GetOperatorText(2) And CMB_EventOperator_SecondEvent.AFTList(2).Value = 2 Then
                CMB_EventOperator_SecondEvent.AFTList.Remove(CMB_EventOperator_SecondEvent.AFTList(2))
                If CMB_EventOperator_SecondEvent.SelectedIndex > 2 Then CMB_EventOperator_SecondEvent.SelectedIndex -= 1
            End If
        End If
        EventOperatorUndefinedCheck()
    End Sub

    Private Sub LBL_LayersInfoHelp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LBL_LayersInfoHelp.LinkClicked
        ' Opens the help topic for the Layers_SettingsMoved entry.
        HelpSource.AFTHelp(HelpSource.HelpEnum.Layers_SettingsMoved).OpenHelpFile()
    End Sub
End Class
