' Implements the editing dialog for a turbine junction: validating entries, writing them back to
' the model, jumping to another junction or pipe, copying data from another junction or a custom
' library entry, and toggling field highlighting. OK and Jump both go through UnloadJctData. It
' runs DataOnCloseOK, the cancel and consistency prompts and the save-state check, then copies
' FormJctObj into JctObj(CurrentJctIndex). The two build strings captured in SetupFormBeforeLoad,
' and again after a same-type jump, are the baseline that UnloadJctData compares against. The F5
' handler presets JumpToJctIndex before calling the Jump handler, so that handler skips its
' dialog. Option Compare Text makes every string comparison here case-insensitive, including the
' fixed combo box texts and raw data file names.
Option Compare Text
#Region "Imports"
Imports System.Windows.Forms
Imports System.Diagnostics.CodeAnalysis
Imports System.Drawing
#End Region

Partial Friend Class Turbine_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform

    '                                  string as soon as the form loads; compared against the value when the form unloads
    'Flags to save, cancel, or toggle the model save flag as though the form was never entered
#Region "Jct tag needed for jump"
    '-----------------------------------------------------
    'Jct tag needed for jump
#End Region
#Region "Jct tags"
    '-----------------------------------------------------
    'Jct tags
#End Region
#Region "Raw Data File Set Data Tags"
    '-----------------------------------------------------
    'Raw Data Tags
#End Region
#Region "Controls"
#End Region
#Region "Jump"
    '-----------------------------------------------------
    '  Jump button 
    '-----------------------------------------------------
    Private Sub BTN_Jump_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Jump.Click
        ' Captured after the unload so the "same junction" test below still uses the junction
        ' being edited, even though a same-type jump later reassigns CurrentJctIndex.
        Dim CurrentJct As Integer
        Dim f As New FindWkspcObjects_Form
        ' In EXE_Mode, runtime errors are skipped and execution continues with the next statement;
        ' every handler in this class uses the same pattern.
        If EXE_Mode Then
            On Error Resume Next
        End If
        ' If validation or a prompt stops the unload, any target preset by F5 is cleared so a
        ' later Jump click shows the dialog instead of reusing it.
        If Not UnloadJctData() Then
            JumpToJctIndex = 0
            JumpToPipeIndex = 0
            Exit Sub
        End If
        CurrentJct = CurrentJctIndex

        ' Both indexes at zero means the button was clicked directly, so the user picks a target;
        ' a nonzero value comes from the F5 handler, and a pipe target takes precedence over a
        ' junction target.
        If JumpToPipeIndex = 0 And JumpToJctIndex = 0 Then
            'Show form to get user input on where to jump to
            f.ShowJump(Me)
            f.ShowDialog(Me)
        ElseIf JumpToPipeIndex > 0 Then
            f.JumpToPipeIndex = JumpToPipeIndex
            f.JumpToJctIndex = 0
        ElseIf JumpToJctIndex > 0 Then
            f.JumpToPipeIndex = 0
            f.JumpToJctIndex = JumpToJctIndex
        End If
        ' With a preset target the dialog is never shown, so its DialogResult is not Cancel and
        ' only the index test applies; choosing the junction already being edited is treated like
        ' a cancel.
        If (f.DialogResult = Windows.Forms.DialogResult.Cancel) Or (f.JumpToJctIndex = CurrentJct) Then
            ' At this point UnloadJctData has already written the form's data back to JctObj.
            BTN_Cancel.Enabled = False
            JumpToPipeIndex = 0 : JumpToJctIndex = 0
        Else
            If f.JumpToJctIndex > 0 Then
                ' A target of the same junction type is reloaded into this open form; any other
                ' type closes the form with OK and leaves the target in JumpToJctIndex and
                ' FORMInput for the code that handles the result.
                If JctObj(f.JumpToJctIndex).JctType = JctObj(CurrentJct).JctType Then
                    SetFormObj()
                    ' Cleared so the next junction's raw data does not carry over from the one
                    ' just left.
                    TempRawDataObj = Nothing
                    CurrentJctIndex = f.JumpToJctIndex : FORMInput.JumpToJctIndex = CurrentJctIndex
                    SelectObjectGraphics(CurrentJctIndex, False)
                    New_JctLoad()
                    ' New baselines for the newly loaded junction; without them UnloadJctData
                    ' would compare the new junction against the previous one's data and misjudge
                    ' what changed.
                    FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
                    OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)
                    JumpToPipeIndex = 0 : JumpToJctIndex = 0
                Else
                    JumpToJctIndex = f.JumpToJctIndex
                    JumpToPipeIndex = f.JumpToPipeIndex
                    FORMInput.JumpToJctIndex = JumpToJctIndex
                    SelectObjectGraphics(JumpToJctIndex, False)
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            Else
                JumpToJctIndex = f.JumpToJctIndex
                JumpToPipeIndex = f.JumpToPipeIndex
                FORMInput.JumpToPipeIndex = JumpToPipeIndex
                ' Pipe indexes are passed negated to SelectObjectGraphics, junction indexes
                ' positive, so the same call can select either kind of object.
                SelectObjectGraphics(-JumpToPipeIndex, False)
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If
        f.Dispose()
    End Sub
#End Region
#Region "Data acceptance"
    '-----------------------------------------------------
    '  OK button 
    '-----------------------------------------------------
    Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click
        If EXE_Mode Then
            On Error Resume Next
        End If
        ' The form stays open when unloading fails so the user can correct the entry that was
        ' rejected.
        If Not UnloadJctData() Then
            Exit Sub
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
#End Region
#Region "Unload data on close"
    '-----------------------------------------------------
    '  Verifies acceptability of user-inserted form values and
    '  proceeds if OK.
    '-----------------------------------------------------
    Private Function UnloadJctData() As Boolean
        ' Holds the junction's raw data file name from before the copy-back, because the reference
        ' update at the end needs both the old and the new name.
        Dim OldF As String
        ' VB arrays include their upper bound, so this has NumParentJcts + 1 entries; it is only
        ' handed to UpdateScenarioJct.
        Dim AffectedJctTags(ScenarioMgr.NumParentJcts) As Boolean
        Dim MsgString As String
        ' Cleared when a junction number change has already set ModelSavedStateAfterClose, so the
        ' property-change comparison below does not overwrite that result.
        Dim NeedsErasingCheck As Boolean = True

        If EXE_Mode Then
            On Error Resume Next
        End If
        ' Field validation runs first; no prompts or model changes happen when it fails.
        If Not DataOnCloseOK() Then Return False
        If FormUsage = specwinUsageEnum.specwinUsageNormal Then
            Dim giveMessage As Boolean = False
            If UserCancelCheck(giveMessage, False) Then Return False
        End If
        If FormUsage = specwinUsageEnum.specwinUsageNormal Then
            Dim giveMessage As Boolean = False
            ' A typed number differing from the stored one counts as a model change. It triggers
            ' its own cancel prompt and forces the output-erasing save state.
            If CInteger(cTXT_JctNumber.Text, giveMessage) <> FormJctObj.Number Then
                If cCurrentJctIndex > 0 Then
                    NeedsErasingCheck = False
                    ' Lowered only around this prompt and restored to True if the user backs out;
                    ' when the user proceeds, it stays False.
                    SuppressClearOutput = False
                    giveMessage = False
                    If UserCancelCheck(giveMessage, False) Then
                        'Reset output flag to whatever it was before
                        SuppressClearOutput = True
                        ModelSavedStateAfterClose = ModelSavedFlag
                        Return False
                    Else
                        ModelSavedStateAfterClose = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
                    End If
                End If
            End If
        End If


        ' Fills FormJctObj from the controls, so every check and copy after this line sees the
        ' user's current entries.
        Transfer_Turbine_Data(True)
        If FormUsage = specwinUsageEnum.specwinUsageNormal Then
            If Not FormJctObj.JTurbine.SteadyTransientConsistent(FormJctObj, MsgString, False) Then

                ' Answering Yes keeps the form open to fix the steady/transient inconsistency; No
                ' accepts the data as entered.
                If ShowMessage(MsgString, CType(MessageBoxButtons.YesNo, Integer), CType(MessageBoxIcon.Exclamation, Integer)) = Windows.Forms.DialogResult.Yes Then
                    Return False
                End If
            End If
        End If


        If FormUsage = specwinUsageEnum.specwinUsageNormal And NeedsErasingCheck Then
            ' Compares the junction's current data with the two baselines captured on entry to
            ' decide the model's save state; -999 means the user backed out of the resulting
            ' prompt.
            ModelSavedStateAfterClose = FormJctObj.GetSaveStateAndCheckForClearOutput_JunctionPropertyChanges(OutputDependentBuildStringUponEntry, FullBuildStringUponFormEntry)

            If ModelSavedStateAfterClose = -999 Then
                'Reset output flag to whatever it was before
                ModelSavedStateAfterClose = ModelSavedFlag
                Return False
            End If
        End If

        With JctObj(CurrentJctIndex)
            OldF = .RawDataFileName
            'RemoveRawDataReference property takes 3 args: input file name, junction number that referenced the file, scenario number
            If .RawDataFileName <> FormJctObj.RawDataFileName And Not EmptyString(.RawDataFileName) Then
                RawDataManager.RemoveRawDataReference(.RawDataFileName, .Number, ScenarioMgr.CurrentNumber)
            End If
            .CopyMeFrom(FormJctObj, 2)
        End With

        ' Both normal usages get the final transfer; other usages skip it.
        If FormUsage = specwinUsageEnum.specwinUsageNormal Or FormUsage = specwinUsageEnum.specwinUsageNormalNoJump Then
            DoFinalJctSpecXfer(Me, CurrentJctIndex)
        End If

        With JctObj(CurrentJctIndex)
            ' When ElevationSpecified is 2, this junction's elevation and units are remembered as
            ' the last-used values.
            If ParameterData.ElevationSpecified = 2 Then
                ParameterData.LastElevation = .Elevation
                ParameterData.LastElevationUnits = .ElevationUnits
            End If
        End With

        ' Removing a raw data file (old name set, new name empty) forces the overwrite code to 4.
        ' With 1 or 4 the scenario's copy of the junction is refreshed and references move from
        ' OldF to the new name.
        If EmptyString(JctObj(CurrentJctIndex).RawDataFileName) And Not EmptyString(OldF) Then TempRawDataOverwrite = 4
        If TempRawDataOverwrite = 1 Or TempRawDataOverwrite = 4 Then
            Dim ThisScenario As Scenario = ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber)
            With ThisScenario
                .UpdateScenarioJct(CurrentJctIndex, AffectedJctTags, False)
            End With
            RawDataManager.ChangeRawDataRefsOnDataSetChange(JctObj(CurrentJctIndex).Number, 1, OldF, JctObj(CurrentJctIndex).RawDataFileName)
        End If
        ' Reached only when no check or prompt above returned False.
        UnloadJctData = True
    End Function
#End Region
#Region "Jct specific procedures"
    Public Sub cShowCustomJctEdit(ByRef CustomIndex As Integer) Implements iCommonJunctionForm.cShowCustomJctEdit
        If EXE_Mode Then
            On Error Resume Next
        End If
        ' Loads the chosen library record into the form; the combo box handler below uses the same
        ' call after resolving a name to a record index.
        LoadDataFromCustomObj(CustomIndex)
    End Sub
#End Region
#Region "List box events"
    '-----------------------------------------------------
    '   Custom library combo box click event - user selects a 
    '   jct type from the list
    '-----------------------------------------------------
    Private Sub CMB_CustomList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_CustomList.SelectedIndexChanged
        Dim IRecord As Integer
        Dim MsgString As String
        If EXE_Mode Then
            On Error Resume Next
        End If
        ' The help entry opens the help topic and rebuilds the list. LoadFlag is held True during
        ' the rebuild so the selection events it raises exit at the LoadFlag branch.
        If Not LoadFlag And CMB_CustomList.Text = "What is this?" Then
            AFTHelp(HelpEnum.Adding_Custom_Junction_Data_to_the_Component_Database).OpenHelpFile()
            LoadFlag = True
            LoadCustomData(CMB_CustomList, 5)
            LoadFlag = False
        ElseIf CMB_CustomList.Text = "(None)" Or CMB_CustomList.SelectedIndex < 0 Then
            Exit Sub
        ElseIf LoadFlag Then
            Exit Sub
        Else
            LoadFlag = True
            ' Library names are resolved to a record index; zero or below means the name was not
            ' found.
            IRecord = GetCustomCompIndex(CMB_CustomList.Text)
            If IRecord <= 0 Then
                MsgString = "Could not find specified custom junction type in user library."
                ShowMessage(MsgString, CType(MessageBoxButtons.OK, Integer), CType(MessageBoxIcon.Warning, Integer), Me)
                LoadFlag = False
                Exit Sub
            Else
                LoadDataFromCustomObj(IRecord)
            End If
        End If
    End Sub
#End Region
#Region "SameAs events"
    '-----------------------------------------------------
    '   Set all cancelled keypresses to handled so beep does
    '   not occur
    '-----------------------------------------------------
    Private Sub CMB_SameAs_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CMB_SameAs.KeyPress
        ' Every keypress is marked handled, so the list can only be changed by selection and
        ' typing never edits its text.
        e.Handled = True 'prevent any beeps!
    End Sub
    '-----------------------------------------------------
    '   Combobox SameAs selected - copies the same-as data
    '   into the form
    '-----------------------------------------------------
    Private Sub CMB_SameAs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SameAs.SelectedIndexChanged
        Dim OtherJctIndex As Integer
        Dim OtherJctTag As Integer
        Dim CopyParentData As Boolean
        If EXE_Mode Then
            On Error Resume Next
        End If

        ' Changes made while the form is loading data are ignored so that reloading controls does
        ' not trigger a copy.
        If LoadFlag Then Exit Sub
        If String.IsNullOrEmpty(CMB_SameAs.Text) Then
            Exit Sub
        End If

        ' Only the first entry, with this exact text, copies parent data; its tag is 0 because no
        ' junction number identifies the source.
        If CMB_SameAs.Text = "Parent Junction Data" And CMB_SameAs.SelectedIndex = 0 Then
            OtherJctIndex = CMB_SameAs.AFTListSelectedValue
            OtherJctTag = 0
            CopyParentData = True
        Else
            OtherJctIndex = CMB_SameAs.AFTListSelectedValue
            OtherJctTag = JctObj(OtherJctIndex).Number
            ' The source's number is read before the self-check, and picking the junction being
            ' edited does nothing.
            If OtherJctIndex = CurrentJctIndex Then Exit Sub 'can't copy from ourself
        End If
        CopyOtherJct(OtherJctIndex, OtherJctTag, CopyParentData)
        ' Clearing the selection lets the user pick the same entry again and still raise this
        ' event.
        CMB_SameAs.SelectedIndex = -1
        If HighlightOn Then ToggleHighlightTwice()
    End Sub

    Private Sub CopyOtherJct(ByRef OtherJctIndex As Integer, ByRef OtherJctTag As Integer, ByRef CopyParentData As Boolean)
        If EXE_Mode Then
            On Error Resume Next
        End If
        ' Index 0 means no source was resolved, so nothing is copied.
        If OtherJctIndex = 0 Then Exit Sub
        If CopyParentData And CurrentJctIndex = 0 Then
            Exit Sub
        End If

        ' JctObj(0) is a scratch slot. It is rebuilt when a real junction is being edited or the
        ' slot is empty; when CurrentJctIndex is 0, an existing slot is reused and then
        ' overwritten from the form below.
        If CurrentJctIndex > 0 Or JctObj(0) Is Nothing Then
            'Set cache, but only if cache does not already contain needed data
            JctObj(0) = Nothing
            JctObj(0) = New JunctionCommon
            JctObj(0).InitializeJctType(29)
        End If
        'Make cache equal to current form settings
        Transfer_Turbine_Data(False)
        ' The scratch copy starts from the form's current entries, so the copy dialog works on
        ' what the user sees, including unsaved edits.
        JctObj(0).CopyMeFrom(FormJctObj, 5)

        Dim frmCpyJct As New CopyDataFromPipeJct_Form

        With frmCpyJct
            .OtherObjTag = OtherJctTag
            .OtherObjIndex = OtherJctIndex
            ' The junction type is passed only for a parent copy; a copy from another junction
            ' identifies its source by tag and index instead.
            If CopyParentData Then .OtherJctType = FormJctObj.JctType
            If CopyParentData Then
                .ShowJctSameAsParent(Me)
            Else
                .ShowJctSameAs(Me)
            End If
            ' On cancel the form is left untouched, and the scratch slot is released unless the
            ' form is editing slot 0 itself.
            If .Cancelled Then
                If CurrentJctIndex > 0 Then JctObj(0) = Nothing
                frmCpyJct = Nothing
                Exit Sub
            End If
        End With

        frmCpyJct = Nothing
        ' The dialog's result is taken from the scratch slot, and the controls are reloaded with
        ' LoadFlag set so their change events do not start another copy.
        FormJctObj.CopyMeFrom(JctObj(0), 5)
        LoadFlag = True
        Load_TurbineData()
        LoadFlag = False
        ' The slot is released only when editing a real junction; with CurrentJctIndex at 0 it
        ' still holds the copied data.
        If CurrentJctIndex > 0 Then JctObj(0) = Nothing
        If HighlightOn Then ToggleHighlightTwice()
    End Sub

    '-----------------------------------------------------
    '  Creates the custom setup for the form
    '-----------------------------------------------------
    Private Sub CustomTurbineSetup()
        If EXE_Mode Then
            On Error Resume Next
        End If

        ' Find record
        If GetCustomCompIndex(FormJctObj.CustomName) > 0 Then
            Change_ComboBox_ListIndex(CMB_CustomList, FormJctObj.CustomName, False, False, False)
        Else 'Record not found - use none 
            CMB_CustomList.SelectedIndex = -1  'make sure (None) is not chosen in this situation
        End If

    End Sub
#End Region
#Region "Close button"
    '-----------------------------------------------------
    '  Verifies button data on close; if not OK, prevents close
    '-----------------------------------------------------
    Private Function DataOnCloseOK() As Boolean
        If EXE_Mode Then
            On Error Resume Next
        End If

        ' The result starts as True. CloseFormFlag records special-condition failures, Prob_Flag
        ' is passed to the number and range checks, and either one turns the result False at the
        ' end.
        DataOnCloseOK = True 'true until a failed condition is observed.
        CloseFormFlag = True

        Dim Prob_Flag As Boolean = False

        If CurrentJctIndex > 0 Then
            ' An empty number box is refilled with the stored number instead of being rejected, so
            ' only a typed number is checked.
            If String.IsNullOrEmpty(TXT_JctNumber.Text) Then
                TXT_JctNumber.Text = ToSTR(JctObj(CurrentJctIndex).Number)
            Else
                ChkJctNum(Me, Prob_Flag)
            End If
        End If
        With Me
            ' With no special condition, a blank speed or gate entry passes, but an explicit zero
            ' fails. Because of the ElseIf, only the first failing field gets a message per
            ' attempt.
            If .OPT_SpecialCondition_None.Checked Then
                If Not String.IsNullOrEmpty(.TXT_InitialSpeed.Text) And CSingle(.TXT_InitialSpeed.Text, False, False) = 0 Then
                    Dim VCMessage As New System.Text.StringBuilder
                    VCMessage.AppendLine("The Initial Turbine Speed cannot be seto to zero, unless the Steady")
                    VCMessage.AppendLine("State Special Condition is set to 'Closed' in the Optional tab")
                    VCMessage.AppendLine()
                    VCMessage.AppendLine("Enter a non-zero Initial Speed or go to the Optional tab and")
                    VCMessage.AppendLine("set the Steady State Special Condition to 'Closed'.")
                    ShowMessage(VCMessage, CType(MessageBoxButtons.OK, Integer), CType(MessageBoxIcon.Warning, Integer), Me)
                    CloseFormFlag = False
                ElseIf Not String.IsNullOrEmpty(.TXT_InitialGateOpenPct.Text) And CSingle(.TXT_InitialGateOpenPct.Text, False, False) = 0 Then
                    Dim VCMessage As New System.Text.StringBuilder
                    VCMessage.AppendLine("The Initial Gate Open % cannot be seto to zero, ")
                    VCMessage.AppendLine("unless the Steady State Special Condition is set to 'Closed' in the Optional tab")
                    VCMessage.AppendLine("Enter a non-zero Initial Gate Open % or go to the Optional tab and ")
                    VCMessage.AppendLine("set the Steady State Special Condition to 'Closed'.")
                    ShowMessage(VCMessage, CType(MessageBoxButtons.OK, Integer), CType(MessageBoxIcon.Warning, Integer), Me)
                    CloseFormFlag = False
                End If
            ElseIf .OPT_SpecialCondition_Closed.Checked Then
                ' With the Closed condition, a positive speed or gate value fails: e.g. speed 0
                ' and gate 5 shows the message and blocks the close.
                If CSingle(.TXT_InitialSpeed.Text, False, False) > 0 Or CSingle(.TXT_InitialGateOpenPct.Text, False, False) > 0 Then
                    Dim VCMessage As New System.Text.StringBuilder
                    VCMessage.AppendLine("The Steady State Special Condition is currently set to 'Closed'.")
                    VCMessage.AppendLine()
                    VCMessage.AppendLine("The Initial Speed and Initial Gate Open % must be set to zero, ")
                    VCMessage.AppendLine("to be consistent with the Steady State Special Condition.")
                    ShowMessage(VCMessage, CType(MessageBoxButtons.OK, Integer), CType(MessageBoxIcon.Warning, Integer), Me)
                    CloseFormFlag = False
                End If
            End If
        End With

        ' Range checks run only if the special-condition checks passed. Design Factor must be
        ' above 0 (0 itself fails). Gate % must lie from 0 to 100 inclusive, so 100 passes and
        ' 100.5 fails. Initial Speed must be 0 or more, and its 100 limit is not checked.
        If CloseFormFlag Then
            CheckParameterMagnitude(TXT_DesignFactorJct, "Design Factor", 0, magnitudeValueTypeEnum.magnitudeExclusive, 0, magnitudeValueTypeEnum.magnitudeNotChecked, Prob_Flag, False)
            CheckParameterMagnitude(TXT_InitialGateOpenPct, "Initial Gate Open %", 0, magnitudeValueTypeEnum.magnitudeInclusive, 100, magnitudeValueTypeEnum.magnitudeInclusive, Prob_Flag, False)
            CheckParameterMagnitude(TXT_InitialSpeed, "Initial Speed", 0, magnitudeValueTypeEnum.magnitudeInclusive, 100, magnitudeValueTypeEnum.magnitudeNotChecked, Prob_Flag, False)
        End If
        If Not CloseFormFlag Then Prob_Flag = True
        If Prob_Flag Then DataOnCloseOK = False
    End Function
#End Region
#Region "Double-Click"
    '-----------------------------------------------------
    '   Form double click
    '-----------------------------------------------------
    Private Sub TurbineForm_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.DoubleClick
        ' Double-clicking the form behaves exactly like pressing F2, which toggles highlighting.
        TurbineForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
    End Sub
#End Region
#Region "Form-specific procedures"
    Private Sub CheckOptionalDataOnTab()
        With TAB_Optional
            .Text = Trim(TAB_Optional.Text)
            ' The tab gets icon 4 whenever the design factor text is not exactly "1" or a special
            ' condition option is chosen. This is a text comparison, so "1.0" also shows the icon.
            If TXT_DesignFactorJct.Text <> "1" Or GetOption(FRM_SpecialCondition, -1) >= 1 Then
                .ImageIndex = 4
            Else
                .ImageIndex = -1
            End If
        End With
    End Sub
#End Region
#Region "Keydown, highlight, jump"
    '-----------------------------------------------------
    '  Key handling: F2 highlight, F5 jump, F1 help
    '-----------------------------------------------------
    Private Sub TurbineForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Integer = eventArgs.KeyData \ &H10000
        If EXE_Mode Then
            On Error Resume Next
        End If
        If KeyCode = Keys.F2 Then
            ' The toggle is local to this form; if it no longer matches the global highlight
            ' setting, the menu handler is called to bring the two in line.
            HighlightOn = Not HighlightOn
            'change ParameterData.Highlight if needed
            If (HighlightOn <> 0) <> ParameterData.Highlight Then FORMMDI.MNU_OptionsHighlight(True)
            Dim MyColor, MyBackColor As Color
            If HighlightOn Then
                MyColor = GetHighlightColor()
                MyBackColor = MyColor
                With Me
                    .TXT_RatedFlow.BackColor = MyColor
                    .TXT_RatedHead.BackColor = MyColor
                    .TXT_RatedSpeed.BackColor = MyColor
                    .TXT_RatedTorque.BackColor = MyColor
                    .TXT_Inertia.BackColor = MyColor
                    .TXT_InitialGateOpenPct.BackColor = MyColor
                    .TXT_InitialSpeed.BackColor = MyColor
                    .GRD_FH_FourQuadData.BackColor = MyColor
                    .GRD_FB_FourQuadData.BackColor = MyColor
                    .LBL_ConnectedPipe_Downstream.BackColor = MyColor
                    ' Event value boxes are highlighted only when the event option selects at
                    ' least that many events: option 1 highlights the first box, option 2 both.
                    If GetOption(.FRM_Event, -1) >= 1 Then .TXT_EventValue_FirstEvent.BackColor = MyColor
                    If GetOption(.FRM_Event, -1) >= 2 Then .TXT_EventValue_SecondEvent.BackColor = MyColor
                End With
            Else
                MyColor = SystemColors.Window
                MyBackColor = SystemColors.Control 'for highlighted labels
                With Me
                    .TXT_RatedFlow.BackColor = MyColor
                    .TXT_RatedHead.BackColor = MyColor
                    .TXT_RatedSpeed.BackColor = MyColor
                    .TXT_RatedTorque.BackColor = MyColor
                    .TXT_Inertia.BackColor = MyColor
                    .TXT_InitialGateOpenPct.BackColor = MyColor
                    .TXT_InitialSpeed.BackColor = MyColor
                    .GRD_FH_FourQuadData.BackColor = MyColor
                    .GRD_FB_FourQuadData.BackColor = MyColor
                    ' Labels are restored to the control color, while text boxes and grids go back
                    ' to the window color.
                    .LBL_ConnectedPipe_Downstream.BackColor = MyBackColor
                    .TXT_EventValue_FirstEvent.BackColor = MyColor
                    .TXT_EventValue_SecondEvent.BackColor = MyColor
                End With
            End If
            'Labels
            Me.LBL_ConnectedPipe_Upstream.BackColor = MyBackColor
            'TextBoxes
            Me.TXT_Elevation.BackColor = MyColor
            ' When the outlet elevation is tied to the inlet, its box gets the control color in
            ' both states, so it never shows the highlight.
            If Me.CHK_ElevationSame.CheckState = CheckState.Unchecked Then
                Me.TXT_ElevationOut.BackColor = MyColor
            Else
                Me.TXT_ElevationOut.BackColor = SystemColors.Control
            End If

            ' recheck constant event undefined condition if event changed
            EventOperatorUndefinedCheck()
        ElseIf eventArgs.Modifiers = Windows.Forms.Keys.Control And eventArgs.KeyCode = Keys.K Then
            'Let the control pass this key down (eat it here)
            Exit Sub
        ElseIf KeyCode = Keys.F5 And MaxJctIndex > 1 And FormUsage <> specwinUsageEnum.specwinUsageNormalNoJump Then
            'Find next junction and jump to it - should do everything just like the Jump button
            Select Case eventArgs.Modifiers
                ' Ctrl passes the current index negated, Shift passes True, Ctrl+Shift does both,
                ' and plain F5 passes the index unchanged with False.
                Case Keys.Control
                    JumpToJctIndex = FindNextJct(-CurrentJctIndex, False)
                Case Keys.Shift
                    JumpToJctIndex = FindNextJct(CurrentJctIndex, True)
                Case Keys.Control Or Keys.Shift
                    JumpToJctIndex = FindNextJct(-CurrentJctIndex, True)
                Case Else
                    JumpToJctIndex = FindNextJct(CurrentJctIndex, False)
            End Select
            ' The preset JumpToJctIndex makes the Jump handler skip its dialog and go straight to
            ' the found junction.
            BTN_Jump_Click(BTN_Jump, New System.EventArgs())
            KeyCode = 0
        ElseIf KeyCode = Keys.F1 Then
            'Open help file
            BTN_Help_Click(BTN_Help, New System.EventArgs())
            KeyCode = 0
        End If
    End Sub
#End Region
#Region "Setup form"
    '-----------------------------------------------------
    '   Default values on form - this routine is run just once before form first loads; some items can't be set
    '   until the form is loaded (see New_JctLoad)
    '-----------------------------------------------------
    Public Sub SetupFormBeforeLoad()
        ' Clears the outcome and any pending jump target so a reused form instance starts fresh.
        Cancelled = False
        JumpToJctIndex = 0
        JumpToPipeIndex = 0
        If Not RENVEVIAListBoxesInitialized Then ForeColor = SystemColors.WindowText
        SetFormObj()
        RawDataFileName = "None"
        LBL_ConnectedPipe_Upstream.Text = "None"
        LBL_ConnectedPipe_Downstream.Text = "None"
        SetTabIconImages()
        TAB_Specs.ImageList = TabIcons
        ArrangeForm()
        ' Loads the junction into the controls before the grids are sized and the baselines are
        ' built.
        New_JctLoad()


        ' All four grids are sized the same way, before the build strings are captured.
        SizeGridGeneric(GRD_TransientData_FirstTransient, 10, 0, False, False)
        SizeGridGeneric(GRD_TransientData_SecondTransient, 10, 0, False, False)
        SizeGridGeneric(GRD_FB_FourQuadData, 10, 0, False, False)
        SizeGridGeneric(GRD_FH_FourQuadData, 10, 0, False, False)
        'Need to set now since output flag will be set to true once form finished loading. Don't need output flag
        '  to be true as long as no changes are made.
        SuppressClearOutput = True
        ' The full and output-dependent build strings taken here are the baseline UnloadJctData
        ' compares against to decide whether the model changed and whether output must be erased.
        FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
        OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)
    End Sub
#End Region
End Class
