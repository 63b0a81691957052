' Edits one air valve junction through a working copy, FormJctObj, and handles closing, copying
' from another junction or the parent, loading from the custom library, and key-driven
' highlighting and jumping. Closing runs DataOnCloseOK to validate the text boxes, then
' Transfer_AirValve_Data brings FormJctObj up to date, the model's saved state is worked out, and
' FormJctObj is copied into JctObj(CurrentJctIndex). Copying from elsewhere stages data in the
' slot JctObj(0), passes it through CopyDataFromPipeJct_Form, and reloads the controls while
' LoadFlag is set so the combo handlers ignore the programmatic changes. SetupFormBeforeLoad has
' to run before the form is shown, because it records the two build strings that closing later
' hands to the saved-state check. F2 toggles highlight colours and F5 jumps to another junction.
Partial Friend Class AirValve_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm


    ''' <summary>
    ''' Returns False, the value of Cancelled, when validation fails, when the user backs out of a
    ''' renumber, or when the saved-state check returns -999; otherwise it commits and returns True.
    ''' Validation runs before the transfer so rejected text never reaches FormJctObj.
    ''' </summary>
    Private Function UnloadJctData() As Boolean

        ' In EXE_Mode a failing statement is skipped and the function carries on; outside that
        ' mode errors propagate to the caller.
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim DataOK As Boolean

        ' Cancelled is False, so each "UnloadJctData = Cancelled" makes the function report
        ' failure.
        Const Cancelled As Boolean = False

        DataOK = True

        If Not DataOnCloseOK() Then
            UnloadJctData = Cancelled
            Exit Function
        End If

        If FormUsage = specwinUsageEnum.specwinUsageNormal Then
            ' A renumber is only handled for an existing junction (index above 0) whose typed
            ' number differs from the stored one.
            If CInteger(cTXT_JctNumber.Text, False) <> FormJctObj.Number AndAlso cCurrentJctIndex > 0 Then
                DataOK = False
                SuppressClearOutput = False
                ' If UserCancelCheck returns True the close is abandoned: SuppressClearOutput goes
                ' back to True and the saved state reverts to ModelSavedFlag, so nothing from this
                ' attempt sticks.
                If Graphics.UserCancelCheck(Cancelled, False) Then
                    SuppressClearOutput = True
                    ModelSavedStateAfterClose = ModelSavedFlag
                    UnloadJctData = Cancelled
                    Exit Function
                End If
                ModelSavedStateAfterClose = GlobalDeclarations.ModelSaveFlagEnum.modelNotSavedEraseOutputRequired ' Delay prompt to clear output until later to deal with human response problems.
            End If
        End If

        ' Runs even after a renumber, so FormJctObj holds the current control values before it is
        ' compared and copied back into the model.
        Call Transfer_AirValve_Data(True)

        ' DataOK is False only after a renumber, which has already forced
        ' modelNotSavedEraseOutputRequired. The property-change check is then skipped so it cannot
        ' overwrite that stronger state.
        If (FormUsage = specwinUsageEnum.specwinUsageNormal And DataOK) Then
            ModelSavedStateAfterClose = FormJctObj.GetSaveStateAndCheckForClearOutput_JunctionPropertyChanges(OutputDependentBuildStringUponEntry, FullBuildStringUponFormEntry)
            ' -999 is the value that means abandon the close; the saved state is restored to
            ' ModelSavedFlag before returning.
            If ModelSavedStateAfterClose = -999 Then
                ModelSavedStateAfterClose = ModelSavedFlag
                UnloadJctData = Cancelled
                Exit Function
            End If
        End If

        ' Commits the edited copy into the model array. This happens only after every early exit
        ' above, so a cancelled close leaves JctObj unchanged.
        JctObj(CurrentJctIndex).CopyMeFrom(FormJctObj, JunctionCommon.enumCopyComponentDataMode.copyComponentDataModeSpecWin)

        ' The final spec transfer is only done for the normal usages, with or without jumping.
        If FormUsage = specwinUsageEnum.specwinUsageNormal Or FormUsage = specwinUsageEnum.specwinUsageNormalNoJump Then
            Call Junction_Mod.DoFinalJctSpecXfer(Me, CurrentJctIndex)
        End If

        With JctObj(CurrentJctIndex)
            ' When ElevationSpecified is 2, the committed junction's elevation and units are
            ' stored as the last elevation.
            If ComponentData.ParameterData.ElevationSpecified = 2 Then 'Do Last elevation calculation 
                ComponentData.ParameterData.LastElevation = .Elevation  'Compute Last elevation from this 
                ComponentData.ParameterData.LastElevationUnits = .ElevationUnits

            End If
        End With

        UnloadJctData = True

    End Function


    ''' <summary>
    ''' Interface entry point that fills the form from the custom library entry at CustomIndex.
    ''' </summary>
    Public Sub cShowCustomJctEdit(ByRef CustomIndex As Integer) Implements iCommonJunctionForm.cShowCustomJctEdit
        If EXE_Mode Then
            On Error Resume Next
        End If
        LoadDataFromCustomObj(CustomIndex)

    End Sub



    Private Sub CMB_CustomList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_CustomList.SelectedIndexChanged
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim CustomIndex As Integer

        ' The help entry opens the help topic and then reloads the list. LoadFlag is held True
        ' during the reload so the reload's own change events drop into the LoadFlag branch and
        ' exit.
        If Not LoadFlag And CMB_CustomList.Text = "What is this?" Then
            AFTHelp(HelpEnum.Adding_Custom_Junction_Data_to_the_Component_Database).OpenHelpFile()
            LoadFlag = True
            Call Junction_Mod.LoadCustomData(CMB_CustomList, 5)
            LoadFlag = False
        ElseIf CMB_CustomList.Text = "(None)" Or CMB_CustomList.SelectedIndex < 0 Then
            Exit Sub
        ElseIf LoadFlag Then
            Exit Sub
        Else
            LoadFlag = True
            CustomIndex = GetCustomCompIndex(CMB_CustomList.Text)
            ' An index of 0 or below means the name was not found in the user library; the flag is
            ' cleared and nothing is loaded.
            If CustomIndex <= 0 Then
                ShowMessage("Could not find specified custom junction type in user library.", MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                LoadFlag = False
                Exit Sub
            End If
            LoadDataFromCustomObj(CustomIndex)

        End If


    End Sub



    Private Sub CMB_SameAs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SameAs.SelectedIndexChanged
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim OtherJctIndex As Integer
        Dim OtherJctTag As Integer

        Dim CopyParentData As Boolean
        ' LoadFlag is True while controls are filled in code, so these selections are not treated
        ' as user choices.
        If LoadFlag Then Exit Sub '' changing the combo box in the form load... STUPID!!!!

        With CMB_SameAs
            If String.IsNullOrEmpty(.Text) Then Exit Sub
            ' Only the first entry with that exact text copies from the parent. It passes tag 0
            ' and uses the parent dialog, while other entries pass the chosen junction's Number.
            If .Text = "Parent Junction Data" And .SelectedIndex = 0 Then
                OtherJctIndex = CMB_SameAs.AFTListSelectedValue()
                OtherJctTag = 0
                CopyParentData = True
                Call CopyOtherJct(OtherJctIndex, OtherJctTag, CopyParentData)
            Else
                OtherJctIndex = CMB_SameAs.AFTListSelectedValue()
                OtherJctTag = JctObj(OtherJctIndex).Number
                ' Choosing the junction being edited does nothing.
                If OtherJctIndex = CurrentJctIndex Then
                    Exit Sub
                End If
                CopyParentData = False
                Call CopyOtherJct(OtherJctIndex, OtherJctTag, CopyParentData)
            End If
            ' Clearing the selection lets the same entry be picked again and raise
            ' SelectedIndexChanged a second time.
            .SelectedIndex = -1
        End With

        If HighlightOn Then Call ToggleHighlightTwice()

    End Sub


    ''' <summary>
    ''' Uses JctObj(0) as a scratch slot. When editing a real junction (index above 0) the slot is
    ''' rebuilt before use and released afterwards. When the form edits slot 0 itself it is reused
    ''' and kept, and copying from the parent is refused.
    ''' </summary>
    Private Sub CopyOtherJct(ByRef OtherJctIndex As Integer, ByRef OtherJctTag As Integer, ByRef CopyParentData As Boolean)
        If EXE_Mode Then
            On Error Resume Next
        End If
        ' An index of 0 names no source junction.
        If OtherJctIndex = 0 Then Exit Sub
        If CopyParentData And CurrentJctIndex = 0 Then Exit Sub

        If CurrentJctIndex > 0 Or JctObj(0) Is Nothing Then
            JctObj(0) = Nothing
            JctObj(0) = New JunctionCommon
            JctObj(0).InitializeJctType(25)
        End If
        ' The current control values are pushed into FormJctObj and then into the scratch slot, so
        ' the dialog starts from what is on screen.
        Call Transfer_AirValve_Data(False)
        JctObj(0).CopyMeFrom(FormJctObj, JunctionCommon.enumCopyComponentDataMode.copyComponentDataModeBoundary)
        Dim CDF As New CopyDataFromPipeJct_Form
        With CDF
            .OtherObjTag = OtherJctTag
            .OtherObjIndex = OtherJctIndex
            If CopyParentData Then
                .OtherJctType = FormJctObj.JctType
                Call .ShowJctSameAsParent(Me)
            Else

                Call .ShowJctSameAs(Me)
            End If
            ' On cancel the scratch slot is released and the form's data is left untouched.
            If .Cancelled Then
                If CurrentJctIndex > 0 Then JctObj(0) = Nothing
                CopyDataFromPipeJct_Form = Nothing
                Exit Sub
            End If
        End With
        CDF = Nothing
        ' Whatever JctObj(0) holds after the dialog is copied back into the working object, then
        ' shown again with LoadFlag set so the combo handlers stay quiet.
        FormJctObj.CopyMeFrom(JctObj(0), JunctionCommon.enumCopyComponentDataMode.copyComponentDataModeBoundary)
        LoadFlag = True
        Call Load_AirValveData()
        LoadFlag = False
        If CurrentJctIndex > 0 Then JctObj(0) = Nothing
        If HighlightOn Then Call ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' Leaving the combo clears it, so it never shows a stale choice.
    ''' </summary>
    Private Sub CMB_SameAs_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SameAs.Leave
        CMB_SameAs.SelectedIndex = -1

    End Sub


    ''' <summary>
    ''' Runs every check with ShowMsgs False, and each check adds its result into the shared
    ''' LostData flag. Any rejected field, or CloseFormFlag ending up False during the checks, makes
    ''' the result False.
    ''' </summary>
    Private Function DataOnCloseOK() As Boolean
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim DataOK As Boolean

        DataOK = True

        CloseFormFlag = True

        Const ShowMsgs As Boolean = False
        Dim LostData As Boolean
        LostData = False

        If CurrentJctIndex > 0 Then
            ' An empty number box is refilled from the stored junction number rather than
            ' rejected.
            If String.IsNullOrEmpty(TXT_JctNumber.Text) Then
                TXT_JctNumber.Text = JctObj(CurrentJctIndex).Number
            Else
                Call ChkJctNum(Me, LostData)
            End If
        End If

        With Me
            ' Cracking pressure is only checked when that option is 1.
            If CommonControls.GetOption(.FRM_CrackPressure, -1) = 1 Then
                Call Junction_Mod.ChkSpecWinPress(TXT_CrackPressure, CMB_CrackPressureUnits, "Cracking Pressure", LostData, True)
            End If

            ' CdA values and the trigger may be zero, but molecular weight and Cp/Cv must be
            ' strictly positive. No upper bound is checked on any of them.
            CommonControls.CheckParameterMagnitude(TXT_InflowCdA, "CdA Inflow", 0.0F, magnitudeValueTypeEnum.ZERO_OR_POSITIVE, 0.0F, magnitudeValueTypeEnum.UNCHECKED, LostData, ShowMsgs)
            CommonControls.CheckParameterMagnitude(TXT_OutflowCdA, "CdA Outflow", 0.0F, magnitudeValueTypeEnum.ZERO_OR_POSITIVE, 0.0F, magnitudeValueTypeEnum.UNCHECKED, LostData, ShowMsgs)
            CommonControls.CheckParameterMagnitude(TXT_IntermediateOutflowCdA, "CdA Intermediate Outflow", 0.0F, magnitudeValueTypeEnum.ZERO_OR_POSITIVE, 0.0F, magnitudeValueTypeEnum.UNCHECKED, LostData, ShowMsgs)
            CommonControls.CheckParameterMagnitude(TXT_IntermediateOrificeTrigger, "Intermediate Orifice Trigger", 0.0F, magnitudeValueTypeEnum.ZERO_OR_POSITIVE, 0.0F, magnitudeValueTypeEnum.UNCHECKED, LostData, ShowMsgs)

            CommonControls.CheckParameterMagnitude(TXT_GasMolWt, "Molecular Weight", 0.0F, magnitudeValueTypeEnum.POSITIVE_NOT_ZERO, 0.0F, magnitudeValueTypeEnum.UNCHECKED, LostData, ShowMsgs)
            CommonControls.CheckParameterMagnitude(TXT_Gamma, "Cp/Cv", 0.0F, magnitudeValueTypeEnum.POSITIVE_NOT_ZERO, 0.0F, magnitudeValueTypeEnum.UNCHECKED, LostData, ShowMsgs)
            CommonControls.CheckParameterMagnitude(TXT_InitialMass, "Initial Mass", 0.0F, magnitudeValueTypeEnum.ZERO_OR_POSITIVE, 0.0F, magnitudeValueTypeEnum.UNCHECKED, LostData, ShowMsgs)

            Call Junction_Mod.ChkSpecWinPress(TXT_GasPressure, CMB_GasPressureUnits, "Gas Pressure", LostData, False)

            CheckSpecWinTemperature(TXT_GasTemperature, CMB_GasTemperatureUnits, LostData)
            CheckSpecWinTemperature(TXT_LiquidTemperature, CMB_LiquidTemperatureUnits, LostData)

            ' CloseFormFlag was set True above, so finding it False means something during the
            ' checks asked for the close to stop.
            If CloseFormFlag = False Then LostData = True
            If LostData Then DataOK = False

        End With

        DataOnCloseOK = DataOK

    End Function

    ''' <summary>
    ''' Double-clicking the form acts like pressing F2.
    ''' </summary>
    Private Sub AirValveForm_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.DoubleClick
        Call AirValveForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))

    End Sub


    ''' <summary>
    ''' The tab shows icon 4 when the special condition option is 1 or more. Trim stops the spaces
    ''' from building up over repeated calls, and the padding differs so the label width stays
    ''' similar with or without the icon.
    ''' </summary>
    Private Sub CheckOptionalDataOnTab()
        On Error Resume Next
        With TAB_Optional
            If CommonControls.GetOption(FRM_SpecialCondition, -1) >= 1 Then
                .ImageIndex = 4
                .Text = TAB_Optional.Text.Trim & "  "
            Else
                .ImageIndex = -1
                .Text = "  " & TAB_Optional.Text.Trim & "  "

            End If
        End With
    End Sub

    Private Sub AirValveForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        ' Modifier bits sit above bit 16. For example Ctrl+F2 has KeyData &H20071, and &H20071 \
        ' &H10000 gives 2.
        Dim Shift As Integer = eventArgs.KeyData \ &H10000
        Dim JctColor As System.Drawing.Color
        Dim SystemColor As System.Drawing.Color

        If EXE_Mode Then
            On Error Resume Next
        End If


        If KeyCode = Keys.F2 Then
            HighlightOn = Not HighlightOn
            ' When the toggled state no longer matches the global highlight preference, the menu
            ' handler is called to bring the two back in line.
            If HighlightOn <> ComponentData.ParameterData.Highlight Then Call FORMMDI.MNU_OptionsHighlight(True)

            If HighlightOn Then
                JctColor = GetHighlightColor()
                SystemColor = JctColor

                If CommonControls.GetOption(FRM_GasProperties, -1) = 1 Then
                    TXT_GasMolWt.BackColor = JctColor
                    TXT_Gamma.BackColor = JctColor
                End If
                If CommonControls.GetOption(FRM_LiquidTemperature, -1) = 1 Then TXT_LiquidTemperature.BackColor = JctColor
                ' With the pipe-count option at 0 both connection labels are highlighted.
                ' Otherwise only the first label whose text is not "None" is, with upstream
                ' checked first.
                If CommonControls.GetOption(FRM_NumPipes, -1) = 0 Then                                                                                'special junction
                    LBL_ConnectedPipe_Upstream.BackColor = JctColor
                    LBL_ConnectedPipe_Downstream.BackColor = JctColor
                Else
                    If LBL_ConnectedPipe_Upstream.Text <> "None" Then
                        LBL_ConnectedPipe_Upstream.BackColor = JctColor
                    ElseIf LBL_ConnectedPipe_Downstream.Text <> "None" Then
                        LBL_ConnectedPipe_Downstream.BackColor = JctColor
                    End If
                End If
            Else ' Highlight is off. Want to set everything back to system colors.
                ' Editable boxes go back to the Window colour, and boxes for options not in use go
                ' back to the Control colour.
                JctColor = System.Drawing.SystemColors.Window
                SystemColor = System.Drawing.SystemColors.Control
                TXT_CrackPressure.BackColor = JctColor
                If CommonControls.GetOption(FRM_GasProperties, -1) = 1 Then
                    TXT_GasMolWt.BackColor = JctColor
                    TXT_Gamma.BackColor = JctColor
                Else
                    TXT_GasMolWt.BackColor = SystemColor
                    TXT_Gamma.BackColor = SystemColor
                End If
                If CommonControls.GetOption(FRM_LiquidTemperature, -1) = 1 Then TXT_LiquidTemperature.BackColor = JctColor Else TXT_LiquidTemperature.BackColor = SystemColor
                LBL_ConnectedPipe_Upstream.BackColor = SystemColor
                LBL_ConnectedPipe_Downstream.BackColor = SystemColor
            End If

            ' JctColor is either the highlight colour or Window, so these always-used fields
            ' follow the toggle in both branches.
            TXT_Elevation.BackColor = JctColor

            TXT_GasPressure.BackColor = JctColor
            TXT_GasTemperature.BackColor = JctColor
            TXT_InitialMass.BackColor = JctColor
            ' The valve type decides which CdA boxes are in use. Inflow is used for simple pair,
            ' inflow only and intermediate orifice, outflow for simple pair, outflow only and
            ' intermediate orifice, and the intermediate fields only for intermediate orifice.
            ' Unused boxes get the Control colour.
            Select Case CommonControls.GetOption(FRM_ValveType, -1)
                Case ValveTypeEnum.ValveSimplePair, ValveTypeEnum.ValveInflowOnly, ValveTypeEnum.ValveIntermediateOrifice
                    TXT_InflowCdA.BackColor = JctColor
                Case Else
                    TXT_InflowCdA.BackColor = System.Drawing.SystemColors.Control
            End Select
            TXT_CrackPressure.BackColor = JctColor
            Select Case CommonControls.GetOption(FRM_ValveType, -1)
                Case ValveTypeEnum.ValveSimplePair, ValveTypeEnum.ValveOutflowOnly, ValveTypeEnum.ValveIntermediateOrifice
                    TXT_OutflowCdA.BackColor = JctColor
                Case Else
                    TXT_OutflowCdA.BackColor = System.Drawing.SystemColors.Control
            End Select
            Select Case CommonControls.GetOption(FRM_ValveType, -1)
                Case ValveTypeEnum.ValveIntermediateOrifice
                    TXT_IntermediateOutflowCdA.BackColor = JctColor
                    TXT_IntermediateOrificeTrigger.BackColor = JctColor
                Case Else
                    TXT_IntermediateOutflowCdA.BackColor = System.Drawing.SystemColors.Control
                    TXT_IntermediateOrificeTrigger.BackColor = System.Drawing.SystemColors.Control
            End Select


        ElseIf KeyCode = Keys.F5 And MaxJctIndex > 1 And FormUsage <> specwinUsageEnum.specwinUsageNormalNoJump Then
            ' F5 only acts when more than one junction exists and the usage allows jumping. Ctrl
            ' passes the negated index, Shift passes True, and Ctrl+Shift does both; the jump then
            ' runs through the Jump button's handler.
            Select Case eventArgs.Modifiers
                Case System.Windows.Forms.Keys.Control
                    JumpToJctIndex = FindNextJct(-CurrentJctIndex, False)
                Case System.Windows.Forms.Keys.Shift
                    JumpToJctIndex = FindNextJct(CurrentJctIndex, True)
                Case System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Control
                    JumpToJctIndex = FindNextJct(-CurrentJctIndex, True)
                Case Else
                    JumpToJctIndex = FindNextJct(CurrentJctIndex, False)
            End Select
            Call BTN_Jump_Click(BTN_Jump, New System.EventArgs)
            KeyCode = 0
        ElseIf KeyCode = Keys.F1 Then
            Call BTN_Help_Click(BTN_Help, New System.EventArgs)
            KeyCode = 0

        End If


    End Sub


    ''' <summary>
    ''' Resets the jump targets and styling, loads the junction into FormJctObj through New_JctLoad,
    ''' and only then records both build strings. Recording them earlier would capture data from
    ''' before the junction was loaded.
    ''' </summary>
    Public Sub SetupFormBeforeLoad()
        Cancelled = False
        JumpToJctIndex = 0
        JumpToPipeIndex = 0
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        SetFormObj()
        SetTabIconImages()
        TAB_Specs.ImageList = TabIcons
        SetFormStyles(Me, 0)

        Call New_JctLoad()

        SuppressClearOutput = True
        FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
        OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)

    End Sub


    Private Sub AirValveForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The Enter key closes the form only when the preference asks for it; the form stays
        ' hidden while fonts are applied.
        If ComponentData.GeneralPref.EnterToCloseForm Then AcceptButton = BTN_OK Else AcceptButton = Nothing
        Me.Visible = False
        CommonControls.SetFonts(Me)
        Me.Visible = True 'Now show it
    End Sub

End Class
