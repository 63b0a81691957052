' Event handlers and helpers on the pump form that copy option choices into the form's pump object
' (FormJctObj.JPump), lay out the configuration combos, validate the two transient grids, size the
' event panels, keep the three graph max-axis boxes in step and enable or disable the check valve
' close velocity frame. The shared state is the pump object and its CurrentConfig. Handlers index
' PumpConfig only when CurrentConfig is above 0. Changing the impeller combo sets CurrentConfig
' and calls LoadCurrentConfig before it reads that configuration's efficiency data. Option Compare
' Text makes string comparisons here case-insensitive, so a label reading "none" also matches
' "None".
Option Compare Text

Imports GlobalDeclarations
Imports CodeBase.Common_Mod
Imports CodeBase.CommonControls
Imports CodeBase.Workspace_Mod
Imports CodeBase.Currency_Mod
Imports CodeBase.Trace_Data_Mod
Imports CodeBase.Units_Mod
Imports CodeBase.Open_Mod
Imports CodeBase.Tabular_Results_Mod
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports CodeBase.Junction_Mod
Imports System.Math
Imports System.Xml.XPath
Imports DevExpress.XtraSpreadsheet

Partial Friend Class Pump_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps the selected sizing option to the pump's OptimizeFlag by comparing GetOption's result
    ''' with each option button's Index; if no case matches, for example GetOption gives -1, the
    ''' flag keeps its old value.
    ''' </summary>
    Private Sub TransferOptimizationData()
        ' Errors are suppressed only in EXE_Mode; in any other mode a failure here raises
        ' normally.
        If EXE_Mode Then
            On Error Resume Next
        End If
        Dim Jct As Pump
        Jct = FormJctObj.JPump

        Select Case GetOption(FRM_Sizing, -1)

            Case OPT_Sizing_Off.Index
                Jct.OptimizeFlag = EPumpOptimize.None

            Case OPT_Sizing_DischargePressure.Index
                Jct.OptimizeFlag = EPumpOptimize.DischargePressure

            Case OPT_Sizing_Flow.Index
                Jct.OptimizeFlag = EPumpOptimize.Flow

        End Select

        ' Clears only this local reference; the pump object itself stays with FormJctObj.
        Jct = Nothing
    End Sub
    ''' <summary>
    ''' Shows or hides the speed and impeller selectors and their labels, then lays out the inert
    ''' speed row and the two combo rows relative to BTN_PumpConfig.
    ''' </summary>
    Private Sub ShowConfigCombos(ByRef State As Boolean)

        CMB_PumpConfig_RPM.Visible = State
        CMB_PumpConfig_Impeller.Visible = State
        LBL_RPM.Visible = State
        LBL_ImpellerDia.Visible = State
        LBL_ConfigName.Visible = State
        LBL_ConfigNameHeader.Visible = State
        ' Compressor maps have no impeller, so the impeller label and combo are hidden even when
        ' State has just made them visible, and the RPM label is renamed to "Speed:".
        If OPT_Type_CompressorMap.Checked OrElse FormJctObj.JPump.PumpCategory = PumpCatEnum.CompressorMap Then

            LBL_RPM.Text = "Speed:"
            LBL_RPM.Width = 43
            LBL_ImpellerDia.Visible = False
            CMB_PumpConfig_Impeller.Visible = False
            LBL_ConfigNameHeader.Top = LBL_ImpellerDia.Top
            LBL_ConfigName.Top = CMB_PumpConfig_Impeller.Top
        End If

        If State = False Then

            FRM_PumpCurve.Height = 330
            TAB_Curve.Top = 75

        Else
            FRM_PumpCurve.Height = 362
            TAB_Curve.Top = 103

        End If

        ' Each control in the inert speed row is placed from the right edge of the one before it:
        ' the label 20 px right of the button, the text box 10 px after the label and the units
        ' label 5 px after the box.
        LBL_Inert_PumpSpeed.Location = New Point(BTN_PumpConfig.Right + 20, BTN_PumpConfig.Top + 5)
        TXT_Inert_PumpSpeed.Location = New Point(LBL_Inert_PumpSpeed.Right + 10, LBL_Inert_PumpSpeed.Top - 2)
        LBL_Inert_RPM.Location = New Point(TXT_Inert_PumpSpeed.Right + 5, TXT_Inert_PumpSpeed.Top + 2)

        LBL_RPM.Left = BTN_PumpConfig.Right + 20
        LBL_RPM.Top = TXT_Inert_PumpSpeed.Bottom + 5
        LBL_ImpellerDia.Left = BTN_PumpConfig.Right + 20
        LBL_ImpellerDia.Top = LBL_RPM.Bottom + 10
        ' Both combos start at the impeller label's right edge, so they line up under each other;
        ' the -2 offsets center them against their labels.
        CMB_PumpConfig_RPM.Left = LBL_ImpellerDia.Right
        CMB_PumpConfig_RPM.Top = LBL_RPM.Top - 2
        CMB_PumpConfig_Impeller.Left = LBL_ImpellerDia.Right
        CMB_PumpConfig_Impeller.Top = LBL_ImpellerDia.Top - 2
        CMB_PumpConfig_RPM.Width = 120
        CMB_PumpConfig_Impeller.Width = 120
        LBL_ConfigName.Top = CMB_PumpConfig_Impeller.Top
        LBL_ConfigNameHeader.Top = CMB_PumpConfig_RPM.Top + 3
        LBL_ConfigNameHeader.Left = CMB_PumpConfig_Impeller.Right + 3
        ' The configuration name sits 5 px right of the RPM combo and takes that combo's height.
        LBL_ConfigName.Left = CMB_PumpConfig_RPM.Right + 5
        LBL_ConfigName.Width = 143
        LBL_ConfigName.Height = CMB_PumpConfig_RPM.Height
        ' These are the final values. Frame height minus tab top is 251 in both states (347-96 and
        ' 317-66), so the curve tab keeps the same room and only shifts down 30 px when the combo
        ' rows are shown.
        If State Then
            TAB_Curve.Top = 96
            FRM_PumpCurve.Height = 347
        Else
            TAB_Curve.Top = 66
            FRM_PumpCurve.Height = 317
        End If
    End Sub
    ''' <summary>
    ''' Picks the variable speed tab icon from the speed option and the speed text. Under option 0
    ''' the text "100" or an empty box gives DefaultExist and any other text, such as "95" or
    ''' "100.0", gives QuestionExists. Option 1 always gives QuestionExists. Any other index leaves
    ''' the icon as it is.
    ''' </summary>
    Private Sub CheckVariableSpeedOnTab()

        With TAB_VariableSpeed

            .Text = TAB_VariableSpeed.Text.Trim()

            Select Case GetOption(FRM_Speed, -1)

                Case 0
                    If Not String.IsNullOrEmpty(TXT_Speed.Text) And TXT_Speed.Text <> "100" Then
                        .ImageIndex = EIconsEnum.QuestionExists
                    Else
                        .ImageIndex = EIconsEnum.DefaultExist
                    End If

                Case 1
                    .ImageIndex = EIconsEnum.QuestionExists

            End Select

        End With

    End Sub
    ''' <summary>
    ''' Column 0 of the transient grid cannot be edited: any edit below column 1 is cancelled before
    ''' the editor opens.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_BeforeEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs)
        If e.Col < 1 Then
            e.Cancel = True
            Return
        End If
    End Sub
    Private Sub GRD_TransientData_SecondTransient_BeforeEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs)
        If e.Col < 1 Then
            e.Cancel = True
            Return
        End If
    End Sub
    ''' <summary>
    ''' Checks a cell edit in the first transient grid before it is committed. An empty entry is
    ''' accepted. Text that Double.TryParse rejects is refused with a message. Setting e.Cancel
    ''' keeps the user in the cell.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_ValidateEdit(sender As Object, e As C1.Win.C1FlexGrid.ValidateEditEventArgs)
        Dim MESSAGE As String
        Dim Value As Double

        With GRD_TransientData_FirstTransient

            ' Check for positive speed
            If Not String.IsNullOrEmpty(.EditText) Then

                ' Attempt to convert what the user entered into a double. If the
                ' conversion fails, the user did not enter a number.
                If Double.TryParse(.EditText, Value) = False Then

                    MESSAGE = "Only real numbers are allowed. Please enter a new value."
                    ShowMessage(MESSAGE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                    e.Cancel = True
                    Exit Sub

                ElseIf OPT_Trans_vTime.Checked And OPT_Speed_Fixed.Checked And OPT_HydroModel_MC.Checked Then
                    ' for standard pump curves, speed MUST be positive
                    If CDbl(.EditText) < 0 And .Col = 2 Then
                        MESSAGE = "Only positive numbers are allowed for Speed with a Standard Pump Curve. Please enter a new value."
                        ShowMessage(MESSAGE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                        e.Cancel = True
                        Exit Sub
                    End If

                End If

            End If

            ' Any entry that reaches this point is accepted.
            e.Cancel = False

        End With

    End Sub
    ''' <summary>
    ''' Same checks as the first grid's validator, applied to the second transient grid: empty is
    ''' allowed, non-numbers are refused, and negative values in column 2 are refused under the
    ''' time-based, fixed speed, MC model case.
    ''' </summary>
    Private Sub GRD_TransientData_SecondTransient_ValidateEdit(sender As Object, e As C1.Win.C1FlexGrid.ValidateEditEventArgs)
        Dim MESSAGE As String
        Dim Value As Double

        With GRD_TransientData_SecondTransient

            ' Check for positive speed
            If Not String.IsNullOrEmpty(.EditText) Then

                ' Attempt to convert what the user entered into a double. If the
                ' conversion fails, the user did not enter a number.
                If Double.TryParse(.EditText, Value) = False Then

                    MESSAGE = "Only real numbers are allowed. Please enter a new value."
                    ShowMessage(MESSAGE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                    e.Cancel = True
                    Exit Sub

                ElseIf OPT_Trans_vTime.Checked And OPT_Speed_Fixed.Checked And OPT_HydroModel_MC.Checked Then
                    ' for standard pump curves, speed MUST be positive
                    If CDbl(.EditText) < 0 And .Col = 2 Then
                        MESSAGE = "Only positive numbers are allowed for Speed with a Standard Pump Curve. Please enter a new value."
                        ShowMessage(MESSAGE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                        e.Cancel = True
                        Exit Sub
                    End If

                End If

            End If

            e.Cancel = False

        End With

    End Sub
    ''' <summary>
    ''' Both edit buttons open the same mEditGrid menu just below the clicked button, offset by its
    ''' height. The Add Time item and its separator appear only for time-based transients.
    ''' </summary>
    Private Sub BTN_EditTransGrid_FirstTransient_Click(sender As Object, e As EventArgs) Handles BTN_EditTransGrid_FirstTransient.Click

        If OPT_Trans_vTime.Checked Then
            ToolStripSeparator1.Visible = True
            mAddTime.Visible = True
            mAddTime.Enabled = True
        Else
            ToolStripSeparator1.Visible = False
            ' Only visibility is reset here; Enabled keeps whatever value it had, and a hidden
            ' item cannot be clicked anyway.
            mAddTime.Visible = False
        End If

        mEditGrid.Show(CType(sender, Control), 0, CType(sender, Button).Height)

    End Sub
    Private Sub BTN_EditTransGrid_SecondTransient_Click(sender As Object, e As EventArgs) Handles BTN_EditTransGrid_SecondTransient.Click

        If OPT_Trans_vTime.Checked Then
            ToolStripSeparator1.Visible = True
            mAddTime.Visible = True
            mAddTime.Enabled = True
        Else
            ToolStripSeparator1.Visible = False
            mAddTime.Visible = False
        End If

        mEditGrid.Show(CType(sender, Control), 0, CType(sender, Button).Height)

    End Sub
    ''' <summary>
    ''' Only the frame of the chosen transient tab is enabled, so input goes to one transient at a
    ''' time.
    ''' </summary>
    Private Sub TAB_TransientData_FirstTransient_Click(sender As Object, e As EventArgs)

        FRM_TransientTab_FirstTransient.Enabled = True
        FRM_TransientTab_SecondTransient.Enabled = False

    End Sub
    Private Sub TAB_TransientData_SecondTransient_Click(sender As Object, e As EventArgs)

        FRM_TransientTab_FirstTransient.Enabled = False
        FRM_TransientTab_SecondTransient.Enabled = True

    End Sub

    ''' <summary>
    ''' Event index 0 draws the first transient's graph; the second button uses index 1.
    ''' </summary>
    Private Sub BTN_ShowGraph_FirstTransient_Click(sender As Object, e As EventArgs)

        Dim EventIndex As Integer
        EventIndex = 0
        UpdateTransGraph(EventIndex)

    End Sub
    Private Sub BTN_ShowGraph_SecondTransient_Click(sender As Object, e As EventArgs)

        Dim EventIndex As Integer
        EventIndex = 1
        UpdateTransGraph(EventIndex)

    End Sub
    ''' <summary>
    ''' Sizes the event frame from both event selections, then loads the entry fields for the chosen
    ''' event into the first event tab. The comparison relies on the NoEvent entry sitting at the
    ''' list index equal to EEventTypes.NoEvent.
    ''' </summary>
    Private Sub CMB_EventParameter_FirstEvent_SelectedIndexChanged(sender As Object, e As EventArgs)

        If CMB_EventParameter_FirstEvent.SelectedIndex = EEventTypes.NoEvent Then
            FRM_Event.Height = 370
            TAB_Event.Height = 300
        Else
            ' In the dual cyclic and dual sequential modes the frame shrinks to 240/170 only once
            ' the second event is also chosen. If the second event is still NoEvent, the height is
            ' left as it was.
            If (OPT_StartTransient_DualCyclic.Checked = True) Or (OPT_StartTransient_DualSequential.Checked = True) Then
                If CMB_EventParameter_SecondEvent.SelectedIndex <> EEventTypes.NoEvent Then

                    'User has already selected second event, so show only TWO data entry frames
                    FRM_Event.Height = 240
                    TAB_Event.Height = 170
                End If
            Else
                FRM_Event.Height = 240
                TAB_Event.Height = 170

            End If
        End If

        With CMB_EventParameter_FirstEvent
            ' A negative SelectedIndex means nothing is chosen, so no fields are loaded.
            If Not (.SelectedIndex < 0) Then

                Dim Parameter As GlobalDeclarations.eventEnum = CMB_EventParameter_FirstEvent.AFTListSelectedValue
                LoadFieldsforEvent(Parameter, FRM_EventTab_FirstEvent, Me, 0)

                ' While LoadFlag is True, every EventPanel_UC in the tab is made 36 px shorter
                ' after its fields are loaded.
                If LoadFlag = True Then
                    For Each ctl As Control In FRM_EventTab_FirstEvent.Controls
                        If TypeOf ctl Is EventPanel_UC Then
                            ctl.Height -= 36
                        End If
                    Next
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Mirror of the first event handler: sizes the frame from both selections and loads fields for
    ''' the second event into its tab with event index 1.
    ''' </summary>
    Private Sub CMB_EventParameter_SecondEvent_SelectedIndexChanged(sender As Object, e As EventArgs)

        If CMB_EventParameter_SecondEvent.SelectedIndex = EEventTypes.NoEvent Then
            FRM_Event.Height = 370
            TAB_Event.Height = 300
        Else
            If (OPT_StartTransient_DualCyclic.Checked = True) Or (OPT_StartTransient_DualSequential.Checked = True) Then
                If CMB_EventParameter_FirstEvent.SelectedIndex <> EEventTypes.NoEvent Then
                    'User has already selected first event, so show only TWO data entry frames
                    FRM_Event.Height = 240
                    TAB_Event.Height = 170
                End If
            Else
                FRM_Event.Height = 240
                TAB_Event.Height = 170

            End If
        End If

        With CMB_EventParameter_SecondEvent
            If Not (.SelectedIndex < 0) Then

                Dim Parameter As GlobalDeclarations.eventEnum = CMB_EventParameter_SecondEvent.AFTListSelectedValue
                LoadFieldsforEvent(Parameter, FRM_EventTab_SecondEvent, Me, 1)

                If LoadFlag = True Then
                    For Each ctl As Control In FRM_EventTab_SecondEvent.Controls
                        If TypeOf ctl Is EventPanel_UC Then
                            ctl.Height -= 36
                        End If
                    Next
                End If
            End If
        End With

    End Sub
    ''' <summary>
    ''' Double-clicking a connected pipe label jumps to that pipe. "None" means no connection.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Downstream_DoubleClick(sender As System.Object, e As System.EventArgs) Handles LBL_ConnectedPipe_Downstream.DoubleClick


        If LBL_ConnectedPipe_Downstream.Text = "None" Then
            Exit Sub
        End If


        ' The label text is converted to an integer tag, which PipeIndexFromTag maps to an index.
        ' JumpToPipeIndex must hold that index before the jump handler runs, because the handler
        ' is called directly as if BTN_Jump had been clicked.
        JumpToPipeIndex = PipeIndexFromTag(CInteger(LBL_ConnectedPipe_Downstream.Text, False))
        BTN_Jump_Click(BTN_Jump, New System.EventArgs())

    End Sub
    Private Sub LBL_ConnectedPipe_Upstream_DoubleClick(sender As System.Object, e As System.EventArgs) Handles LBL_ConnectedPipe_Upstream.DoubleClick

        If LBL_ConnectedPipe_Upstream.Text = "None" Then
            Exit Sub
        End If

        JumpToPipeIndex = PipeIndexFromTag(CInteger(LBL_ConnectedPipe_Upstream.Text, False))
        BTN_Jump_Click(BTN_Jump, New System.EventArgs())

    End Sub
    ''' <summary>
    ''' Switches the pump to the chosen configuration and adjusts the efficiency-dependent options.
    ''' A selected value of 0 or below is ignored.
    ''' </summary>
    Private Sub CMB_PumpConfig_Impeller_SelectedIndexChanged(sender As Object, e As EventArgs)

        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        Dim Index As Integer

        With CMB_PumpConfig_Impeller

            Index = .AFTListSelectedValue
            If Index > 0 Then

                With FormJctObj.JPump

                    ' CurrentConfig must be set before LoadCurrentConfig and before the
                    ' EfficiencyDataExists check below, which both use it.
                    .CurrentConfig = Index
                    LoadCurrentConfig()

                    'Control behavior depending on whether or not current config pump data exists
                    If .PumpConfig(.CurrentConfig).EfficiencyDataExists = True Then
                        If OPT_HeadCorrection_BaseCorrectionOnBEP.Checked Then
                            OPT_BEPFlow_Calculated.Enabled = True
                        End If

                        If OPT_BEPFlow_Calculated.Checked Then
                            ' Calling the handler directly refreshes the read-only BEP flow text
                            ' and units from the newly loaded configuration, because the option
                            ' stays checked and would raise no change event.
                            OPT_BEPFlow_Calculated_CheckedChanged(OPT_BEPFlow_Calculated, New System.EventArgs)
                        End If
                    Else
                        ' Without efficiency data, heat as a percent of inefficiency and a
                        ' calculated BEP flow cannot be used, so the selections move to percent of
                        ' ideal and user-specified flow, and the calculated option is disabled.
                        If OPT_HeatAddedType_PercentOfInefficiency.Checked Then
                            OPT_HeatAddedType_PercentOfIdeal.Checked = True
                        End If
                        If OPT_HeadCorrection_BaseCorrectionOnBEP.Checked Then
                            If OPT_BEPFlow_Calculated.Checked Then
                                OPT_BEPFlow_UserSpecified.Checked = True
                            End If
                            OPT_BEPFlow_Calculated.Enabled = False
                        End If

                    End If
                End With
            End If
        End With

    End Sub
    ''' <summary>
    ''' Reloads the configuration combos, then selects the first impeller entry when the list has
    ''' any. An empty list leaves the impeller selection untouched.
    ''' </summary>
    Private Sub CMB_PumpConfig_RPM_SelectedIndexChanged(sender As Object, e As EventArgs)
        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        LoadConfigCombos(1)

        If CMB_PumpConfig_Impeller.AFTList.Count > 0 Then
            CMB_PumpConfig_Impeller.SelectedIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' Stores the typed axis maximum for the current configuration when it is numeric, then redraws
    ''' the curves. All three update buttons are disabled until one of the max-axis boxes changes
    ''' again.
    ''' </summary>
    Private Sub BTN_UpdateGraph_Efficiency_Click(sender As Object, e As EventArgs)

        With FormJctObj.JPump
            If .CurrentConfig > 0 Then
                If IsNumeric(TXT_MaxAxisValue_Efficiency.Text) Then .PumpConfig(.CurrentConfig).MaxGraphX = TXT_MaxAxisValue_Efficiency.Text
            End If
        End With

        UpdatePumpCurveGraph(0)
        BTN_UpdateGraph_Pump.Enabled = False
        BTN_UpdateGraph_NPSHR.Enabled = False
        BTN_UpdateGraph_Efficiency.Enabled = False

    End Sub
    Private Sub BTN_UpdateGraph_NPSHR_Click(sender As Object, e As EventArgs)

        With FormJctObj.JPump
            If .CurrentConfig > 0 Then
                If IsNumeric(TXT_MaxAxisValue_NPSHR.Text) Then .PumpConfig(.CurrentConfig).MaxGraphX = TXT_MaxAxisValue_NPSHR.Text
            End If
        End With

        UpdatePumpCurveGraph(0)
        BTN_UpdateGraph_Pump.Enabled = False
        BTN_UpdateGraph_NPSHR.Enabled = False
        BTN_UpdateGraph_Efficiency.Enabled = False

    End Sub
    Private Sub BTN_UpdateGraph_Pump_Click(sender As Object, e As EventArgs)

        With FormJctObj.JPump
            If .CurrentConfig > 0 Then
                If IsNumeric(TXT_MaxAxisValue_Pump.Text) Then .PumpConfig(.CurrentConfig).MaxGraphX = TXT_MaxAxisValue_Pump.Text
            End If
        End With

        UpdatePumpCurveGraph(0)
        BTN_UpdateGraph_Pump.Enabled = False
        BTN_UpdateGraph_NPSHR.Enabled = False
        BTN_UpdateGraph_Efficiency.Enabled = False

    End Sub
    ''' <summary>
    ''' CSng raises on non-numeric text. In EXE_Mode that error is skipped, and in other modes it
    ''' propagates. Only a value above ZERO is stored or mirrored.
    ''' </summary>
    Private Sub TXT_MaxAxisValue_Efficiency_TextChanged(sender As Object, e As EventArgs)
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim NewMaxValue As Single

        With TXT_MaxAxisValue_Efficiency

            NewMaxValue = CSng(.Text)
            ' All three graphs share one MaxGraphX per configuration, so the value is written once
            ' and the same text is copied into the other two boxes. Every update button is then
            ' enabled, since the graphs no longer match the box.
            If NewMaxValue > ZERO Then

                With FormJctObj.JPump
                    If .CurrentConfig > 0 Then
                        .PumpConfig(.CurrentConfig).MaxGraphX = NewMaxValue
                    End If
                End With

                'Dont update graph until the slider is moved
                TXT_MaxAxisValue_Pump.Text = .Text
                TXT_MaxAxisValue_NPSHR.Text = .Text

                BTN_UpdateGraph_Pump.Enabled = True
                BTN_UpdateGraph_NPSHR.Enabled = True
                BTN_UpdateGraph_Efficiency.Enabled = True
            End If

        End With

    End Sub
    ''' <summary>
    ''' Same behaviour as the efficiency box: a value above ZERO is stored in MaxGraphX for the
    ''' current configuration, copied to the pump and efficiency boxes, and arms the update buttons.
    ''' </summary>
    Private Sub TXT_MaxAxisValue_NPSHR_TextChanged(sender As Object, e As EventArgs)
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim NewMaxValue As Single

        With TXT_MaxAxisValue_NPSHR

            NewMaxValue = CSng(.Text)
            If NewMaxValue > ZERO Then

                With FormJctObj.JPump
                    If .CurrentConfig > 0 Then
                        .PumpConfig(.CurrentConfig).MaxGraphX = NewMaxValue
                    End If
                End With

                'Dont update graph until the slider is moved
                TXT_MaxAxisValue_Efficiency.Text = .Text
                TXT_MaxAxisValue_Pump.Text = .Text

                BTN_UpdateGraph_Pump.Enabled = True
                BTN_UpdateGraph_NPSHR.Enabled = True
                BTN_UpdateGraph_Efficiency.Enabled = True
            End If

        End With


    End Sub
    ''' <summary>
    ''' Same behaviour for the pump curve box: it stores the value, mirrors it to the NPSHR and
    ''' efficiency boxes and enables the update buttons.
    ''' </summary>
    Private Sub TXT_MaxAxisValue_Pump_TextChanged(sender As Object, e As EventArgs)
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim NewMaxValue As Single

        With TXT_MaxAxisValue_Pump

            NewMaxValue = CSng(.Text)
            If NewMaxValue > ZERO Then

                With FormJctObj.JPump
                    If .CurrentConfig > 0 Then
                        .PumpConfig(.CurrentConfig).MaxGraphX = NewMaxValue
                    End If
                End With

                'Dont update graph until the slider is moved
                TXT_MaxAxisValue_NPSHR.Text = .Text
                TXT_MaxAxisValue_Efficiency.Text = .Text

                BTN_UpdateGraph_Pump.Enabled = True
                BTN_UpdateGraph_NPSHR.Enabled = True
                BTN_UpdateGraph_Efficiency.Enabled = True
            End If

        End With

    End Sub
    ''' <summary>
    ''' ListSelect changes the checks in LST_Constraints. The sizing tab icon is then refreshed from
    ''' the sizing option index, that index minus one and the new checked count.
    ''' </summary>
    Private Sub BTN_SelectConstraint_All_Click(sender As Object, e As EventArgs)

        ListSelect(-1, LST_Constraints, True)
        ' After the selection changes, the tab icon is refreshed with the new checked count.
        CheckOptimizationOnTab(TAB_Sizing, GetOption(FRM_Sizing, -1) - 1, GetOption(FRM_Sizing, -1), LST_Constraints.CheckedItems.Count)

    End Sub
    Private Sub BTN_SelectConstraint_Invert_Click(sender As Object, e As EventArgs)

        ListSelect(1, LST_Constraints, True)
        CheckOptimizationOnTab(TAB_Sizing, GetOption(FRM_Sizing, -1) - 1, GetOption(FRM_Sizing, -1), LST_Constraints.CheckedItems.Count)

    End Sub
    Private Sub BTN_SelectConstraint_None_Click(sender As Object, e As EventArgs)

        ListSelect(0, LST_Constraints, True)
        CheckOptimizationOnTab(TAB_Sizing, GetOption(FRM_Sizing, -1) - 1, GetOption(FRM_Sizing, -1), LST_Constraints.CheckedItems.Count)

    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both the option being cleared and the one being set. Returning on
    ''' the cleared one makes the grid headers reload once per switch.
    ''' </summary>
    Private Sub OPT_AbsoluteTransient_Absolute_CheckedChanged(sender As Object, e As EventArgs)
        If OPT_AbsoluteTransient_Absolute.Checked = False Then
            Exit Sub
        End If
        LoadTransientGridHeaders()
    End Sub
    Private Sub OPT_AbsoluteTransient_Relative_CheckedChanged(sender As Object, e As EventArgs)
        If OPT_AbsoluteTransient_Relative.Checked = False Then
            Exit Sub
        End If
        LoadTransientGridHeaders()
    End Sub
    ''' <summary>
    ''' A calculated BEP flow is shown read-only: the text box and unit combo are disabled and
    ''' filled from the pump's BEP_Flow for the current configuration.
    ''' </summary>
    Private Sub OPT_BEPFlow_Calculated_CheckedChanged(sender As Object, e As EventArgs)

        If OPT_BEPFlow_Calculated.Checked = False Then
            Exit Sub
        End If

        Dim NewUnitAbbreviation As String
        Dim UnitTypeEnum As Integer
        Dim DefaultUnit As String

        'Enable/disable buttons
        EnableTextBox(TXT_MaxEffFlowRate, False, False, True)
        EnableUnitComboBox(CMB_MaxEffFlowRateUnits, False, False)

        With FormJctObj.JPump

            'Set temporary labels for the users convenience
            NewUnitAbbreviation = .FlowUnits

            ' The unit type comes from the pump's flow type. If the flow type is neither
            ' volumetric nor mass, UnitTypeEnum keeps the Integer default of 0.
            If FormJctObj.JPump.FlowType = EFlowTypeEnum.VolumetricFlowRate Then
                UnitTypeEnum = EUnitType.utVolumeFlow
            Else
                If FormJctObj.JPump.FlowType = EFlowTypeEnum.MassFlowRate Then
                    UnitTypeEnum = EUnitType.utMassFlow
                End If
            End If


            DefaultUnit = GetCustomDisplayUnit(UnitTypeEnum, NewUnitAbbreviation)

            If .CurrentConfig > 0 Then

                'Set the combos and boxes
                With CMB_MaxEffFlowRateUnits
                    ' The unit combo is refilled with a single entry, the pump's own flow unit,
                    ' and that entry is selected so the displayed value and unit agree.
                    .BindStart()
                    .AFTListAdd(DefaultUnit, NewUnitAbbreviation, -1)
                    .BindEnd()
                    .SelectedIndex = 0
                End With
                ' BEP_Flow is converted to text, parsed back to a Single and formatted again
                ' before display.
                TXT_MaxEffFlowRate.Text = ToSTR(CSingle(ToSTR(.BEP_Flow), False, False))

            End If

        End With
        'Reset highlight button if it is on
        If HighlightOn Then
            ToggleHighlightTwice()
        End If

    End Sub
    ''' <summary>
    ''' Makes the BEP flow rate editable. While the viscosity correction data is loading, the saved
    ''' user-defined flow is shown when it is positive and its saved unit is selected. Otherwise the
    ''' unit combo is enabled and filled with mass or volumetric units.
    ''' </summary>
    Private Sub OPT_BEPFlow_UserSpecified_CheckedChanged(sender As Object, e As EventArgs)

        If OPT_BEPFlow_UserSpecified.Checked = False Then
            Exit Sub
        End If
        Dim ListIndexChanged As Boolean

        'Flow rate required.
        With TXT_MaxEffFlowRate
            EnableTextBox(TXT_MaxEffFlowRate, True, False, True)
        End With

        If LoadingPumpViscosityCorrectionData = True Then
            With FormJctObj.JPump
                Select Case .MaxEfficiencyType
                    Case EMaxEffType.UserDefinedFlowRate, EMaxEffType.UserDefinedHydraulicPowerAndFlowRate

                        'Update values
                        If .MaxEfficiencyFlow > 0 Then
                            TXT_MaxEffFlowRate.Text = ToSTR(.MaxEfficiencyFlow)
                        End If

                        ListIndexChanged = Change_ComboBox_ListIndex(CMB_MaxEffFlowRateUnits, .MaxEfficiencyFlowUnits, False, False, False)

                End Select
            End With
        Else
            EnableUnitComboBox(CMB_MaxEffFlowRateUnits, True, False)
            With FormJctObj.JPump
                ' Mass units are used when the pump works in mass flow or the fixed mass flow
                ' option is checked; in every other case volumetric units are listed.
                If (.FlowType = EFlowTypeEnum.MassFlowRate) Or (OPT_Type_MassFlowFixed.Checked = True) Then
                    Load_MassFlowRate_Units(CMB_MaxEffFlowRateUnits)
                Else
                    Load_VolumetricFlowRate_Units(CMB_MaxEffFlowRateUnits)
                End If
            End With
        End If

        With TXT_MaxEffFlowRate
            ' Focus is moved only to a box that is enabled and visible.
            If .Enabled = True And .Visible = True Then
                .Focus()
            End If
        End With

        'Reset highlight button if it is on
        If HighlightOn Then
            ToggleHighlightTwice()
        End If

    End Sub
    ''' <summary>
    ''' Every control type option runs the same refresh in the same order: speed controls, then grid
    ''' headers, then the transient model. With no Checked test, this also runs when the option is
    ''' being cleared, so a switch can run the sequence twice.
    ''' </summary>
    Private Sub OPT_ControlType_DischargeHead_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        SetupVariableSpeedControls()
        LoadTransientGridHeaders()
        LoadTransientModel()

    End Sub
    Private Sub OPT_ControlType_DischargePressure_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        SetupVariableSpeedControls()
        LoadTransientGridHeaders()
        LoadTransientModel()

    End Sub
    Private Sub OPT_ControlType_MassFlow_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        SetupVariableSpeedControls()
        LoadTransientGridHeaders()
        LoadTransientModel()

    End Sub
    Private Sub OPT_ControlType_SuctionHead_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        SetupVariableSpeedControls()
        LoadTransientGridHeaders()
        LoadTransientModel()

    End Sub
    Private Sub OPT_ControlType_SuctionPressure_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        SetupVariableSpeedControls()
        LoadTransientGridHeaders()
        LoadTransientModel()

    End Sub
    Private Sub OPT_ControlType_VolumetricFlow_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        SetupVariableSpeedControls()
        LoadTransientGridHeaders()
        LoadTransientModel()

    End Sub
    ''' <summary>
    ''' Decides whether the check valve close velocity input can be used. It cannot with the Sizing
    ''' option, nor when interstage bleed is on and the upstream junction option is selected. In
    ''' both cases the label states the reason.
    ''' </summary>
    Private Sub ResetCloseVelocityFrame()

        ' Disable starts False, so any case not matched above leaves the frame enabled.
        Dim Disable As Boolean
        If OPT_Type_Sizing.Checked = True Then
            Disable = True
            LBL_CheckValveNotAvaiable.Text = "Not available with the Sizing option"
        Else
            If FRM_InterstageBleedFlow.AFTChecked = True Then
                If OPT_UpstreamJct.Checked = True Then
                    Disable = True
                    LBL_CheckValveNotAvaiable.Text = "Only available at the interstage bleed discharge"
                End If
            End If
        End If

        If Disable Then
            ' When disabled, the frame is unchecked as well as disabled, collapsed to 45 px and
            ' shows only the reason label. Enabling later restores the inputs and the 114 px
            ' height but does not check the frame again.
            FRM_CloseVelocity.AFTChecked = False
            FRM_CloseVelocity.Enabled = False
            LBL_CloseVelocity.Visible = False
            TXT_CloseVelocity.Visible = False
            CMB_CloseVelocityUnits.Visible = False
            FRM_CloseVelocity.Height = 45
            LBL_CheckValveNotAvaiable.Visible = True
        Else
            FRM_CloseVelocity.Enabled = True
            LBL_CloseVelocity.Visible = True
            TXT_CloseVelocity.Visible = True
            CMB_CloseVelocityUnits.Visible = True
            FRM_CloseVelocity.Height = 114
            LBL_CheckValveNotAvaiable.Visible = False
        End If

        ' Refresh repaints the frame at once with its new height and visibility.
        FRM_CloseVelocity.Refresh()

    End Sub

End Class
