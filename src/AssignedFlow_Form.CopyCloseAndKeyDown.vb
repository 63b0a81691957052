Option Strict Off
Option Explicit On

Partial Friend Class AssignedFlow_Form
    Inherits System.Windows.Forms.Form
    'Jump stuff
    Public WithEvents OPT_StartTransient_DualSequential As System.Windows.Forms.RadioButton
    Public WithEvents OPT_StartTransient_Single As System.Windows.Forms.RadioButton
    Public WithEvents OPT_StartTransient_DualCyclic As System.Windows.Forms.RadioButton
    Public WithEvents TXT_EventValue_FirstEvent As System.Windows.Forms.TextBox
    Public WithEvents TXT_EventValue_SecondEvent As System.Windows.Forms.TextBox
    Public WithEvents CHK_ReferencePressure As System.Windows.Forms.CheckBox
    Public WithEvents TXT_ReferencePressure As System.Windows.Forms.TextBox
    Public WithEvents CMB_ReferencePressureUnits As AFTUnitComboBox
    Public WithEvents OPT_ReferencePressure_Pressure As System.Windows.Forms.RadioButton
    Public WithEvents CMB_IconSize As AFTComboBox
    Public WithEvents CHK_DefaultIconSize As System.Windows.Forms.CheckBox
    Public WithEvents LBL_IconSize As System.Windows.Forms.Label
    Public WithEvents TXT_DesignFactorJct As System.Windows.Forms.TextBox
    Public WithEvents CMB_InitialPressureUnits As AFTUnitComboBox
    Public WithEvents TXT_InitialPressure As System.Windows.Forms.TextBox
    Public WithEvents OPT_InitialPressure_Pressure As System.Windows.Forms.RadioButton
    Public WithEvents TXT_Loss As System.Windows.Forms.TextBox
    Public WithEvents TAB_Specs As AFTTab
    '***********************************************************
    '
    'Procedure: CopyOtherJct
    '
    'Purpose: Copies data from another junction into the
    '         the form's object. This is a common procedure
    '         added to all junction forms to easily permit
    '         transferring of data input after the form was
    '         opened.
    '
    'Inputs: OtherJctIndex = Index # of the junction to
    '         copy data from.
    '        OtherJctTag = Tag of the entity to copy from.
    '        CopyParentData = true if the copied data comes
    '         is parent data (i.e., not individually assigned)
    'Outputs: NA
    '
    '***********************************************************
    Private Sub CopyOtherJct(ByRef OtherJctIndex As Integer, ByRef OtherJctTag As Integer, ByRef CopyParentData As Boolean)
        Dim OtherJctForm As CopyDataFromPipeJct_Form

        If EXE_Mode Then
            On Error Resume Next
        End If

        'Check for okay to copy current data
        If OtherJctIndex = 0 Then Exit Sub 'Skip if user selected no other junction
        If CopyParentData And CurrentJctIndex = 0 Then Exit Sub 'Skip if user selected parent data
        'Load this junction's data into the temporary junction object
        If CurrentJctIndex > 0 Or JctObj(0) Is Nothing Then
            JctObj(0) = Nothing
            JctObj(0) = New JunctionCommon
            JctObj(0).InitializeJctType(3)
        End If
        'Get the values in the grid
        Transfer_Flow_Data(False)
        JctObj(0).CopyMeFrom(FormJctObj, 5)
        'Get the data from the other junction
        OtherJctForm = New CopyDataFromPipeJct_Form
        With OtherJctForm
            .OtherObjTag = OtherJctTag
            .OtherObjIndex = OtherJctIndex
            If CopyParentData Then
                .OtherJctType = FormJctObj.JctType
                .ShowJctSameAsParent(Me)
            Else
                .ShowJctSameAs(Me)
            End If
            If .Cancelled Then
                If CurrentJctIndex > 0 Then JctObj(0) = Nothing 'Clear out temporary junction
                OtherJctForm = Nothing
            Else
                OtherJctForm = Nothing
                FormJctObj.CopyMeFrom(JctObj(0), 5)
                'Repopulate form fields
                LoadFlag = True
                Load_FlowData()
                LoadFlag = False
                If CurrentJctIndex > 0 Then JctObj(0) = Nothing 'Clear out temporary junction
                'If highlighting is on, highlight the new values
                If HighlightOn = -1 Then ToggleHighlightTwice()
            End If
        End With
    End Sub
    '********************************************************
    '
    '  Procedure: DataOnCloseOK
    '
    '  Purpose:  Validates data entered on close or
    '            when the OK button is clicked. Highlights fields
    '            with invalid data and sets the return value to
    '            zero if invalid data is present.
    '
    Private Function DataOnCloseOK() As Integer
        Dim DataError As Boolean

        If EXE_Mode Then
            On Error Resume Next
        End If

        DataOnCloseOK = -1 'Set default return value
        CloseFormFlag = True
        DataError = False
        'I don't think we have to check it's an integer...other code checks that
        If CurrentJctIndex > 0 Then
            If String.IsNullOrEmpty(TXT_JctNumber.Text) Then
                TXT_JctNumber.Text = ToSTR(JctObj(CurrentJctIndex).Number)
            Else
                ChkJctNum(Me, DataError)
            End If
        End If

        'Flow data...
        If Not String.IsNullOrEmpty(TXT_Flow.Text) Then
            If Not IsNumeric(TXT_Flow.Text) Then
                ShowMessage("Only real numbers are allowed for flow rates. Please enter a new flow rate.",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation,
                            Me,
                            HelpSource.HelpEnum.None,
                            MessageBoxDefaultButton.Button1,
                            Nothing,
                            0)
                TAB_Specs.SelectedTab = TAB_FlowModel
                TXT_Flow.Focus()
                TXT_Flow.SelectionStart = 0
                TXT_Flow.SelectionLength = TXT_Flow.Text.Length
                DataError = True
            Else
                TXT_Flow.Text = ToSTR(CSingle(TXT_Flow.Text, False, False))
                If CSingle(TXT_Flow.Text, False, False) <= 0 Then
                    ShowMessage("Only positive flow rates can be accepted for this junction type. Please enter a new flow rate.",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation,
                                Me,
                                HelpSource.HelpEnum.None,
                                MessageBoxDefaultButton.Button1,
                                Nothing,
                                0)
                    TAB_Specs.SelectedTab = TAB_FlowModel
                    TXT_Flow.Focus()
                    TXT_Flow.SelectionStart = 0
                    TXT_Flow.SelectionLength = TXT_Flow.Text.Length
                    DataError = True
                End If
            End If
        End If

        'Check other magnitude values for valid inputs
        Junction_Mod.CheckSpecWinPressure(TXT_InitialPressure,
                                          CMB_InitialPressureUnits,
                                          "Initial pressure",
                                          DataError,
                                          OPT_InitialPressure_Pressure.Checked)

        CheckParameterMagnitude(TXT_Loss,
                                "Loss factor",
                                0.0!,
                                magnitudeValueTypeEnum.magValueGreaterThanOrEqualTo,
                                0.0!,
                                magnitudeValueTypeEnum.magValueLessThan,
                                DataError,
                                False)
        CheckParameterMagnitude(TXT_DesignFactorJct,
                                "Design Factor",
                                0,
                                magnitudeValueTypeEnum.magValueGreaterThan,
                                0,
                                magnitudeValueTypeEnum.magValueLessThan,
                                DataError,
                                False)
        'Check reference pressure
        If TXT_ReferencePressure.Enabled Then
            If OPT_ReferencePressure_Pressure.Checked Then
                Junction_Mod.ChkSpecWinPress(TXT_ReferencePressure, CMB_ReferencePressureUnits, "Reference Pressure", DataError, True)
            End If
        End If

        If CloseFormFlag = False Then
            DataError = True
        End If
        If DataError Then DataOnCloseOK = 0
    End Function

    Private Sub FlowJctForm_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        FlowJctForm_KeyDown(Me, New KeyEventArgs(Keys.F2))
    End Sub

    Private Sub CHK_DefaultIconSize_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        LBL_IconSize.Enabled = Not CBoolean(ToSTR(CInt(CHK_DefaultIconSize.CheckState)))
        CMB_IconSize.Enabled = LBL_IconSize.Enabled
        If CHK_DefaultIconSize.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            Try
                CMB_IconSize.SelectedIndex = Junction_Mod.GetWSJctIconSizeIndex(WorkspacePref.JunctionIconSize)
            Catch ex As Exception

            End Try
        End If
    End Sub

    '*********************************************************
    '
    '  Procedure: FormKeyDown
    '
    '  Purpose: Performs form level commands. Trapped at Form level,
    '           not at control level
    '
    '  Inputs: KeyCode = key pressed
    '          Shift = shift, control, alt state
    '
    '*********************************************************
    Private Sub FlowJctForm_KeyDown(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Integer = eventArgs.KeyData \ &H10000
        If EXE_Mode Then
            On Error Resume Next
        End If

        If KeyCode = System.Windows.Forms.Keys.F2 Then

            'Toggle highlighting
            HighlightOn = Not HighlightOn

            If HighlightOn <> ParameterData.Highlight Then FORMMDI.MNU_OptionsHighlight(True)

            Dim iColor As Color
            Dim iColor2 As Color
            If HighlightOn = -1 Then
                iColor = GetHighlightColor()
                iColor2 = iColor
                If CHK_ReferencePressure.CheckState = System.Windows.Forms.CheckState.Checked Then TXT_ReferencePressure.BackColor = iColor

                'Highlight labels
                If OPT_Location_Inflow.Checked Then
                    LBL_ConnectedPipe_Downstream.BackColor = iColor
                Else
                    LBL_ConnectedPipe_Upstream.BackColor = iColor
                End If

                'Highlight text box
                If OPT_StartTransient_Single.Checked Or OPT_StartTransient_DualCyclic.Checked Or OPT_StartTransient_DualSequential.Checked Then
                    TXT_EventValue_FirstEvent.BackColor = iColor
                End If
                If OPT_StartTransient_DualCyclic.Checked Or OPT_StartTransient_DualSequential.Checked Then
                    TXT_EventValue_SecondEvent.BackColor = iColor
                End If
            Else
                iColor = System.Drawing.SystemColors.Window
                iColor2 = System.Drawing.SystemColors.Control
                LBL_ConnectedPipe_Upstream.BackColor = iColor2
                LBL_ConnectedPipe_Downstream.BackColor = iColor2
                TXT_EventValue_FirstEvent.BackColor = iColor
                TXT_EventValue_SecondEvent.BackColor = iColor
                TXT_ReferencePressure.BackColor = iColor
            End If

            TXT_Elevation.BackColor = iColor
            TXT_Flow.BackColor = iColor
            If IsHeatTransferModeled() Then
                If OPT_Location_Inflow.Checked Then
                    TXT_Temperature.BackColor = iColor
                Else
                    TXT_Temperature.BackColor = SystemColors.Control
                End If
            Else
                TXT_Temperature.BackColor = SystemColors.Control
            End If

            EventOperatorUndefinedCheck()

        ElseIf (eventArgs.Modifiers = Keys.Control) And (eventArgs.KeyCode = Keys.K) Then
            Exit Sub

        ElseIf KeyCode = System.Windows.Forms.Keys.F5 And MaxJctIndex > 1 And Not FormUsage = specwinUsageEnum.specwinUsageNormalNoJump Then

            'Jump
            Select Case eventArgs.Modifiers
                Case Keys.Control
                    JumpToJctIndex = FindNextJct(-CurrentJctIndex, False)
                Case Keys.Shift
                    JumpToJctIndex = FindNextJct(CurrentJctIndex, True)
                Case Keys.Control Or Keys.Shift
                    JumpToJctIndex = FindNextJct(-CurrentJctIndex, True)
                Case Else
                    JumpToJctIndex = FindNextJct(CurrentJctIndex, False)
            End Select
            BTN_Jump_Click(BTN_Jump, New System.EventArgs())
            KeyCode = 0
        ElseIf KeyCode = System.Windows.Forms.Keys.F1 Then
            'Help
            BTN_Help_Click(BTN_Help, New System.EventArgs())
            KeyCode = 0
        End If

    End Sub

    Private Sub SetupFormBeforeLoad()
        SetTabIconImages()
        TAB_Specs.ImageList = TabIcons
        'Clear the canceled return property and jump to junction index
        Cancelled = False
        JumpToJctIndex = 0
        JumpToPipeIndex = 0
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        'Form Objects
        SetFormObj()
        ArrangeForm()
        'Add control arrays to the forms listed below
        New_JctLoad()
    End Sub
End Class
