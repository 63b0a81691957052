' Handles the surge tank window's pipe grid, its buttons and its closing logic. OK and Jump both
' call UnloadJctData, which runs DataOnCloseOK, copies the controls into FormJctObj through
' Transfer_SurgeTank_Data, checks steady/transient consistency and then copies FormJctObj into
' JctObj(CurrentJctIndex). The grid handlers share one layout: columns 0 and 1 are read-only,
' columns 2 and 3 hold loss factors and column 4 holds elevation. LoadFlag is raised around
' programmatic reloads so that the combo box handlers return early. JctObj(0) serves as a scratch
' junction while copying data from another object.
Option Compare Text
Option Strict Off
Option Explicit On

Imports ImpLib.ComponentData
Imports ImpLib.XYDataClass
Imports C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
Imports C1.Win.C1FlexGrid

Partial Friend Class SurgeTank_Form
	Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform

    ''' <summary>
    ''' Hides and disables the initial liquid height inputs only when the unknown-height option is
    ''' selected and the check valve is not both enabled and set to start closed; in every other
    ''' case the inputs are shown and enabled.
    ''' </summary>
    Private Sub UpdateInitialLiquidHeight()
        'Hide TXT_ReferencePressure and CMB_ReferencePressureUnits if and only if junction component is not checked, and the
        'Liquid Height Unknown radio button is selected.

        If OPT_LiquidHeightUnknown.Checked And Not (FRM_CheckValve.AFTChecked And OPT_InitialCheckValveState_Closed.Checked) Then
            ' The image, label, text box and unit combo are toggled together, so no part of the
            ' input stays on screen alone.
            IMG_InitialLiquidHeight.Visible = False
            LBL_InitialLiquidHeight.Visible = False
            TXT_ReferencePressure.Visible = False
            CMB_ReferencePressureUnits.Visible = False

            ' The inputs are disabled as well as hidden, and the Else branch re-enables them, so
            ' switching options back restores editing.
            CommonControls.EnableTextBox(TXT_ReferencePressure, False, False, False)
            CommonControls.EnableUnitComboBox(CMB_ReferencePressureUnits, False, False)
        Else
            'Chk and EnableDisableFrames() disable TXT_ReferencePressure and  CMB_ReferencePressureUnits
            'But, these logic tests are more complex, so copy much of that logic here:

            IMG_InitialLiquidHeight.Visible = True
            LBL_InitialLiquidHeight.Visible = True
            TXT_ReferencePressure.Visible = True
            CMB_ReferencePressureUnits.Visible = True
            CommonControls.EnableTextBox(TXT_ReferencePressure, True, False, False)
            CommonControls.EnableUnitComboBox(CMB_ReferencePressureUnits, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Both the button body and its dropdown rectangle open the same menu.
    ''' </summary>
    Private Sub BTN_EditAreaGrid_Click(sender As System.Object, e As System.EventArgs) Handles BTN_EditAreaGrid.Click, BTN_EditAreaGrid.DropdownRectangleClicked
        Dim FormSender As Control = DirectCast(sender, Control)

        'Vestigial code, left from previous 3D table code
        mAddTime.Visible = False
        ToolStripSeparator2.Visible = False

        ' The menu opens at x = 0 and y = the button's height in the sender's coordinates, which
        ' places it directly under the button. The DirectCast to Button requires the sender to be
        ' a Button.
        mEditGrid.Show(FormSender, 0, DirectCast(sender, Button).Height)
    End Sub

    Private Sub CMB_TankAreaUnits_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CMB_TankAreaUnits.SelectedIndexChanged
        'Does nothing, event is kept only because it is part of the naming scheme for the _Defaults.vb
        'procedures to find controls.
    End Sub
    Private Sub CMB_TankHeightUnits_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CMB_TankHeightUnits.SelectedIndexChanged
        LoadVolumeGridHeaders()
    End Sub
    ''' <summary>
    ''' A double-click jumps straight to the pipe in the clicked row. It does nothing when no
    ''' workspace junction is being edited (CurrentJctIndex = 0), when GridLeftShow exceeds column
    ''' 0's width, or when the row's RowData tag is 0.
    ''' </summary>
    Public Sub GRD_PipeData_DoubleClick(sender As System.Object, e As System.EventArgs) Handles GRD_PipeData.DoubleClick

        Dim PipeTag As Integer

        If CurrentJctIndex = 0 Then Exit Sub
        If GridLeftShow > GRD_PipeData.ColWidth(0) Then Exit Sub
        PipeTag = GRD_PipeData.RowData(GRD_PipeData.Row)
        If PipeTag = 0 Then Exit Sub

        ' With JumpToPipeIndex > 0, BTN_Jump_Click skips the find dialog. frmJump.JumpToJctIndex
        ' stays 0, so execution reaches the pipe branch, which selects the pipe and closes this
        ' form with OK.
        JumpToPipeIndex = PipeIndexFromTag(PipeTag)
        BTN_Jump_Click(BTN_Jump, New EventArgs)

    End Sub
    ''' <summary>
    ''' Runs as a cell edit is committed. A blank entry becomes "0" and non-numeric text is refused.
    ''' Negative values are refused only in columns 2 and 3, so an elevation of -1.5 in column 4 is
    ''' accepted, while -1.5 in column 2 shows the message. Setting e.Cancel keeps the editor open
    ''' on the bad value.
    ''' </summary>
    Private Sub GRD_PipeData_ValidateEdit(sender As System.Object, e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_PipeData.ValidateEdit
        '"Validate edit" literally evaluates the contents of the cell as you are leaving it, after you have
        'entered something new. 
        Dim Msg As String
        With GRD_PipeData
            If String.IsNullOrEmpty(.EditText) Then
                .EditText = "0"
            Else
                ' The new Double is only a throwaway out target; the check simply tests whether
                ' the text parses.
                If Not Double.TryParse(.EditText, New Double()) Then
                    Msg = "Only real numbers are allowed for loss factors. Please enter a new loss factor."
                    Call ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    e.Cancel = True
                    Exit Sub
                End If
                ' Reached only after TryParse has succeeded, so the text is numeric by this point.
                If CSingle(.EditText) < 0 And (e.Col = 2 Or e.Col = 3) Then
                    Msg = "Loss factors cannot be negative. Please enter a new loss factor."
                    Call ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End With
        e.Cancel = False
    End Sub

    ''' <summary>
    ''' Relabels the "same" button to match the selected column: K factor for columns 2 and 3,
    ''' elevation for column 4, and disabled elsewhere. The &amp; marks the keyboard mnemonic. When
    ''' Popup is -1 the button is left unchanged.
    ''' </summary>
    Private Sub GRD_PipeData_SelChange(sender As System.Object, e As System.EventArgs) Handles GRD_PipeData.SelChange
        'Add ability to set elevations to "Same as" 
        If EXE_Mode Then On Error Resume Next

        If Popup = -1 Then Exit Sub

        Select Case GRD_PipeData.Col
            Case 2, 3
                BTN_MakePipesSame.Text = "Make All Pipes Same &K Factor"
                BTN_MakePipesSame.Enabled = True
            Case 4
                BTN_MakePipesSame.Text = "Ma&ke All Pipes Same Elevation"
                BTN_MakePipesSame.Enabled = True
            Case Else
                BTN_MakePipesSame.Enabled = False
        End Select

    End Sub

    ''' <summary>
    ''' Copies the selected cell's text into the same column of every data row, from row 1 up to
    ''' Rows - 1, skipping header row 0. Columns below 2 are refused, which matches the read-only
    ''' rule in BeforeEdit.
    ''' </summary>
    Private Sub BTN_MakePipesSame_Click(sender As System.Object, e As System.EventArgs) Handles BTN_MakePipesSame.Click
        Dim r As Integer, PipeK$
        With GRD_PipeData
            If .Col < 2 Then Exit Sub
            PipeK = .TextMatrix(.Row, .Col)
            For r = 1 To .Rows - 1
                .TextMatrix(r, .Col) = PipeK
            Next r
        End With
    End Sub

    ''' <summary>
    ''' Arrow keys and Enter move the edit to a neighbouring cell instead of being handled only
    ''' inside the text editor. For example, pressing Enter while editing row 3, column 2 selects
    ''' row 4, column 2. On the last row or column, or at column 1 for Left, the selection stays
    ''' where it is and editing ends.
    ''' </summary>
    Private Sub GRD_PipeData_KeyDownEdit(sender As System.Object, e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_PipeData.KeyDownEdit
        'New to allow enter to end edit (move down one row)
        With GRD_PipeData
            If e.KeyCode = Keys.Right Then
                If e.Col < .Cols - 1 Then
                    .Select(e.Row, .Col + 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = Keys.Left Then
                If e.Col > 1 Then
                    .Select(e.Row, .Col - 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = Keys.Enter Then
                If e.Row < .Rows - 1 Then
                    .Select(e.Row + 1, .Col)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Cancelling here makes columns 0 and 1 read-only. Column 0 is also the area that MouseDown
    ''' uses to find a pipe.
    ''' </summary>
    Private Sub GRD_PipeData_BeforeEdit(sender As System.Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_PipeData.BeforeEdit
        If e.Col < 2 Then
            e.Cancel = True
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' A right-click in column 0, below the header row, shows the pipe's data tooltip while the
    ''' button is held down. GridPipeNumber maps the click's Y position to a pipe number. Any
    ''' exception from that lookup is swallowed.
    ''' </summary>
    Sub GRD_PipeData_MouseDown(eventSender As System.Object, eventArgs As System.Windows.Forms.MouseEventArgs) Handles GRD_PipeData.MouseDown
        If eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
            With GRD_PipeData
                Try
                    If eventArgs.X < .ColWidth(0) And eventArgs.Y > .RowHeight(0) And CurrentJctIndex > 0 Then
                        Dim P As Integer = GridPipeNumber(GRD_PipeData, eventArgs.Y)
                        globalToolTipShow(ComponentData.objtypesEnum.objtypePipe, P, GRD_PipeData, PopUpConstants.popupSelectData, False)
                    End If
                Catch ex As Exception
                    'Reference error if mouse is over column header
                End Try
            End With
        End If
    End Sub

    ''' <summary>
    ''' Releasing the right button hides the tooltip opened in MouseDown.
    ''' </summary>
    Sub GRD_PipeData_MouseUp(eventSender As System.Object, eventArgs As System.Windows.Forms.MouseEventArgs) Handles GRD_PipeData.MouseUp
        If eventArgs.Button = MouseButtons.Right Then
            globalToolTip.Hide()
        End If
    End Sub

    ''' <summary>
    ''' The form is hidden rather than closed, so the caller can still read Cancelled from the live
    ''' form object.
    ''' </summary>
    Private Sub BTN_Cancel_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Cancel.Click
        Cancelled = True
        Me.Hide()
    End Sub

    Private Sub BTN_ClearText_Click(sender As System.Object, e As System.EventArgs) Handles BTN_ClearText.Click
        TXT_Notes.Text = ""
        ' Re-checks the notes tab after clearing, so the tab reflects the now-empty notes; the
        ' Leave handler does the same after typing.
        CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)
    End Sub

    Private Sub TXT_Notes_Leave(sender As System.Object, e As System.EventArgs) Handles TXT_Notes.Leave
        CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)
    End Sub

    Private Sub BTN_Help_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Help.Click
        AFTHelp(HelpEnum.Surge_Tank_Specifications_Window).OpenHelpFile()
    End Sub
    ''' <summary>
    ''' Saves the current edits before moving anywhere; if validation fails, any pending jump
    ''' targets are cleared. With no target pending, the find dialog is shown modally. With a target
    ''' set by the grid double-click, the target is handed over without showing the dialog.
    ''' </summary>
    Private Sub BTN_Jump_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Jump.Click
        If EXE_Mode Then On Error Resume Next
        Dim frmJump As FindWkspcObjects_Form, OtherJctIndex As Integer

        If Not UnloadJctData() Then
            JumpToJctIndex = 0
            JumpToPipeIndex = 0
            Exit Sub
        End If

        frmJump = New FindWkspcObjects_Form
        ' The current index is captured before CurrentJctIndex can change below.
        OtherJctIndex = CurrentJctIndex

        If JumpToPipeIndex = 0 And JumpToJctIndex = 0 Then
            frmJump.ShowJump(Me)
            frmJump.ShowDialog(Me)
        Else
            If JumpToPipeIndex > 0 Then
                frmJump.JumpToPipeIndex = JumpToPipeIndex
                frmJump.JumpToJctIndex = 0
            ElseIf JumpToJctIndex > 0 Then
                frmJump.JumpToPipeIndex = 0
                frmJump.JumpToJctIndex = JumpToJctIndex
            End If
        End If

        ' A cancelled dialog, or a jump to the same junction, keeps the form open. The Cancel
        ' button is disabled because UnloadJctData has already copied the edits into JctObj.
        If frmJump.DialogResult = DialogResult.Cancel Or frmJump.JumpToJctIndex = OtherJctIndex Then
            BTN_Cancel.Enabled = False
            JumpToPipeIndex = 0
            JumpToJctIndex = 0
        Else
            If frmJump.JumpToJctIndex > 0 Then
                ' A junction of the same type is reloaded into this form in place. A junction of
                ' another type closes the form with OK and leaves the jump to FORMInput.
                If JctObj(frmJump.JumpToJctIndex).JctType = JctObj(OtherJctIndex).JctType Then
                    SetFormObj()
                    CurrentJctIndex = frmJump.JumpToJctIndex
                    FORMInput.JumpToJctIndex = CurrentJctIndex
                    SelectObjectGraphics(CurrentJctIndex)
                    New_JctLoad()
                    ' The entry build strings are recaptured for the new junction, so the later
                    ' change detection in UnloadJctData compares against that junction's starting
                    ' state.
                    FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
                    OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)
                    JumpToPipeIndex = 0
                    JumpToJctIndex = 0
                Else
                    JumpToJctIndex = frmJump.JumpToJctIndex
                    JumpToPipeIndex = frmJump.JumpToPipeIndex

                    FORMInput.JumpToJctIndex = JumpToJctIndex
                    SelectObjectGraphics(JumpToJctIndex)
                    Me.DialogResult = DialogResult.OK
                    Me.Close()
                End If
            Else
                JumpToJctIndex = frmJump.JumpToJctIndex
                JumpToPipeIndex = frmJump.JumpToPipeIndex

                FORMInput.JumpToPipeIndex = JumpToPipeIndex
                ' The index is passed negated to SelectObjectGraphics for a pipe, while the
                ' junction branches pass it positive.
                SelectObjectGraphics(-JumpToPipeIndex)

                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If

        End If

        ' Reached after every branch, including those that close the form.
        frmJump.Dispose()
    End Sub

    Private Sub BTN_ChangeIcon_Click(sender As System.Object, e As System.EventArgs) Handles BTN_ChangeIcon.Click
        ChangeJctIcon(IMG_Icon, FormJctObj)
    End Sub


    Private Sub BTN_OK_Click(sender As System.Object, e As System.EventArgs) Handles BTN_OK.Click
        If EXE_Mode Then On Error Resume Next
        If Not UnloadJctData() Then Exit Sub
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns False to keep the form open; otherwise commits the edits. Validation runs first,
    ''' then the junction number change check, the transfer into FormJctObj, the consistency prompt,
    ''' the save-state check, graphics change detection and finally the copy into
    ''' JctObj(CurrentJctIndex).
    ''' </summary>
    Private Function UnloadJctData() As Boolean
        Dim retval As Boolean = True
        Dim ResultMessage As String, ContinueSaveFlag As Boolean

        If EXE_Mode Then On Error Resume Next
        If Not DataOnCloseOK() Then Return False

        If FormUsage = specwinUsageEnum.specwinUsageNormal Then
            'Test if junction # is being changed:
            If CInteger(cTXT_JctNumber.Text) <> FormJctObj.Number AndAlso cCurrentJctIndex > 0 Then
                ' Even after retval is set to False, the function still returns True at its end
                ' unless the user cancels. retval only decides whether the save-state check
                ' further down runs.
                retval = False 'Needs to recalculate, not called down chain
                SuppressClearOutput = False
                If Graphics.UserCancelCheck(False) Then
                    SuppressClearOutput = True
                    ModelSavedStateAfterClose = GlobalDeclarations.ModelSavedFlag
                    Return False
                Else
                    ModelSavedStateAfterClose = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
                End If
            End If
        End If

        ' True here, while CopyOtherJct passes False; both fill FormJctObj from the controls.
        Transfer_SurgeTank_Data(True)

        If FormUsage = specwinUsageEnum.specwinUsageNormal Then
            If Not FormJctObj.JSurgeTank.SteadyTransientConsistent(FormJctObj, ResultMessage, False) Then
                ' Answering Yes to the inconsistency message returns False so the user can keep
                ' editing; answering No carries on saving.
                If ShowMessage(ResultMessage, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Nothing) = DialogResult.Yes Then
                    Return False
                End If
            End If
        End If

        If FormUsage = specwinUsageEnum.specwinUsageNormal And retval Then
            ModelSavedStateAfterClose = FormJctObj.GetSaveStateAndCheckForClearOutput_JunctionPropertyChanges(OutputDependentBuildStringUponEntry, FullBuildStringUponFormEntry)
            ' The value -999 signals that the user backed out. The model's existing saved flag is
            ' restored and the form stays open.
            If ModelSavedStateAfterClose = CType(-999, ModelSaveFlagEnum) Then
                ModelSavedStateAfterClose = GlobalDeclarations.ModelSavedFlag
                Return False
            End If
        End If

        'Check for Graphics Change
        If FormJctObj.JSurgeTank(0).YDataVaries(1) = JctObj(CurrentJctIndex).JSurgeTank(0).YDataVaries(1) Then
        Else
            GraphicsChange = True
        End If

        ' Mode 2 is passed unchanged to CopyMeFrom, and the final spec transfer runs only for the
        ' normal usages.
        JctObj(CurrentJctIndex).CopyMeFrom(FormJctObj, 2)
        If FormUsage = specwinUsageEnum.specwinUsageNormal Or FormUsage = specwinUsageEnum.specwinUsageNormalNoJump Then
            DoFinalJctSpecXfer(Me, CurrentJctIndex)
        End If

        With JctObj(CurrentJctIndex)
            ' When ElevationSpecified equals 2, this junction's elevation and units are stored as
            ' the last elevation in ComponentData.ParameterData.
            If ComponentData.ParameterData.ElevationSpecified = 2 Then
                ComponentData.ParameterData.LastElevation = .Elevation
                ComponentData.ParameterData.LastElevationUnits = .ElevationUnits
            End If
        End With

        Return True
    End Function
    ''' <summary>
    ''' Choosing the "What is this?" entry opens help and then reloads the list under LoadFlag, so
    ''' the reload's own selection events return early. "(None)" and an empty selection do nothing.
    ''' A name that is not found in the user library shows an error and resets LoadFlag.
    ''' </summary>
    Private Sub CMB_CustomList_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CMB_CustomList.SelectedIndexChanged
        If EXE_Mode Then On Error Resume Next
        Dim ErrMsg As String, CustomJctIndex As Integer

        With CMB_CustomList
            'Code to allow for the Help Reference
            If Not LoadFlag And CMB_CustomList.Text = "What is this?" Then
                AFTHelp(HelpEnum.Adding_Custom_Junction_Data_to_the_Component_Database).OpenHelpFile()
                LoadFlag = True
                LoadCustomData(CMB_CustomList, ComponentData.objtypesEnum.objtypeSurgeTank)
                LoadFlag = False
                Exit Sub
            End If

            If CMB_CustomList.Text = "(None)" Or .SelectedIndex < 0 Then
                Exit Sub
            Else
                If LoadFlag Then Exit Sub
                LoadFlag = True
                CustomJctIndex = GetCustomCompIndex(CMB_CustomList.Text)

                If CustomJctIndex <= 0 Then
                    ErrMsg = "Could not find specified custom junction type in user library."
                    Call ShowMessage(ErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    LoadFlag = False
                    Exit Sub
                Else
                    LoadDataFromCustomObj(CustomJctIndex)
                End If
            End If
        End With
    End Sub

    Private Sub CMB_SameAs_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CMB_SameAs.KeyPress
        ' Marking every key press as handled ignores typing, so entries can only be picked from
        ' the list.
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Blank entries act as section breaks and are ignored. "Parent Junction Data" at index 0
    ''' copies parent data with a tag of 0. Any other entry copies from that junction unless it is
    ''' the junction being edited.
    ''' </summary>
    Private Sub CMB_SameAs_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CMB_SameAs.SelectedIndexChanged
        If EXE_Mode Then On Error Resume Next
        If LoadFlag Then Exit Sub

        Dim ExtObjectIndex As Integer, HoldJctNum As Integer

        With CMB_SameAs
            If .Text = "" Then 'Empty listing or space break for end of sections
                Exit Sub
            ElseIf .Text = "Parent Junction Data" And CMB_SameAs.SelectedIndex = 0 Then
                ExtObjectIndex = CMB_SameAs.AFTListSelectedValue
                CopyOtherJct(ExtObjectIndex, 0, True)
            Else
                ExtObjectIndex = CMB_SameAs.AFTListSelectedValue
                HoldJctNum = JctObj(ExtObjectIndex).Number
                If ExtObjectIndex = CurrentJctIndex Then Exit Sub
                CopyOtherJct(ExtObjectIndex, HoldJctNum, False)
            End If
        End With

        ' The selection is cleared afterward, so picking the same entry again raises the event
        ' again; Leave clears it as well.
        CMB_SameAs.SelectedIndex = -1

        If HighlightOn Then
            ToggleHighlightTwice()
        End If
    End Sub
    ''' <summary>
    ''' Uses JctObj(0) as scratch. When a workspace junction is being edited, or the slot is empty,
    ''' a fresh surge tank junction is created there. The current form data is copied into it and
    ''' the copy dialog is shown. Unless the dialog is cancelled, the scratch data is then copied
    ''' back into FormJctObj and the controls are reloaded.
    ''' </summary>
    Private Sub CopyOtherJct(ByRef OtherJctIndex As Integer, ByRef OtherJctTag As Integer, ByRef CopyParentData As Boolean)
        If EXE_Mode Then On Error Resume Next
        Dim SDF As CopyDataFromPipeJct_Form

        If OtherJctIndex = 0 Then Exit Sub
        ' Copying parent data needs a workspace junction, so the request is ignored when
        ' CurrentJctIndex is 0.
        If CopyParentData And CurrentJctIndex = 0 Then Exit Sub

        If CurrentJctIndex > 0 Or JctObj(0) Is Nothing Then
            JctObj(0) = Nothing
            JctObj(0) = New JunctionCommon
            JctObj(0).InitializeJctType(GlobalDeclarations.JctTypeEnum.jctTypeSurgeTank)
        End If

        Transfer_SurgeTank_Data(False)     'Copy current form data to the junction object.
        JctObj(0).CopyMeFrom(FormJctObj, 1)
        SDF = New CopyDataFromPipeJct_Form

        With SDF
            .OtherObjTag = OtherJctTag
            .OtherObjIndex = OtherJctIndex

            'Add on Parent Data to listbox if .CopyParentData param
            If CopyParentData Then
                .OtherJctType = FormJctObj.JctType
                .ShowJctSameAsParent(Me)
            Else
                .ShowJctSameAs(Me)
            End If

            If .Cancelled Then
                ' The scratch slot is released only when editing a workspace junction. When
                ' CurrentJctIndex is 0 it is left in place.
                If CurrentJctIndex > 0 Then JctObj(0) = Nothing
                SDF = Nothing
                Exit Sub
            Else
                'copy data from form object to correct boundary condition objPipe (to preserve graphics obj link
                'and to ensure type collinearity of fields
                SDF = Nothing
                FormJctObj.CopyMeFrom(JctObj(0), 5)
                ' LoadFlag is held during the reload so the combo box handlers that fire while
                ' controls are refilled return at once.
                LoadFlag = True : Load_SurgeTankData() : LoadFlag = False
                If CurrentJctIndex > 0 Then JctObj(0) = Nothing
                If HighlightOn Then ToggleHighlightTwice()
            End If
        End With

    End Sub

    Private Sub CMB_SameAs_Leave(sender As Object, e As System.EventArgs) Handles CMB_SameAs.Leave
        CMB_SameAs.SelectedIndex = -1
    End Sub
    ''' <summary>
    ''' Runs each field check in turn. Each check receives CheckError, and any failure stops the
    ''' form from closing. CloseFormFlag is set up front, and if any check clears it the result is
    ''' also False.
    ''' </summary>
    Private Function DataOnCloseOK() As Boolean
        If EXE_Mode Then On Error Resume Next
        Dim CheckError As Boolean, ErrMsg As String
        DataOnCloseOK = True
        CloseFormFlag = True   'Flag for everything

        If CurrentJctIndex > 0 Then
            ' A blank junction number is restored from the stored junction instead of being
            ' reported as an error.
            If String.IsNullOrEmpty(TXT_JctNumber.Text) Then
                TXT_JctNumber.Text = JctObj(CurrentJctIndex).Number
            Else
                ChkJctNum(Me, CheckError)
            End If
        End If

        CheckSpecWinPressure(TXT_InitialPressure, CMB_InitialPressureUnits, "Initial pressure", CheckError, OPT_InitialPressure_Pressure.Checked)
        CheckParameterMagnitude(TXT_Cd_In, "Discharge Coefficient", 0, magnitudeValueTypeEnum.specifiedOrBetter, 1, magnitudeValueTypeEnum.lessThanOrEqualTo, CheckError)
        CheckParameterMagnitude(TXT_Cd_Out, "Discharge Coefficient", 0, magnitudeValueTypeEnum.specifiedOrBetter, 1, magnitudeValueTypeEnum.lessThanOrEqualTo, CheckError)
        CheckParameterMagnitude(TXT_FlowArea, "Flow Area", 0, magnitudeValueTypeEnum.specifiedOrBetter, 1, magnitudeValueTypeEnum.lessThanOrEqualTo, CheckError)
        CheckParameterMagnitude(TXT_FrictionFactor, "Friction Factor", 0, magnitudeValueTypeEnum.equalOrBigger, 1, magnitudeValueTypeEnum.lessThanOrEqualTo, CheckError)
        CheckParameterMagnitude(TXT_Length, "Pipe Length", 0, magnitudeValueTypeEnum.specifiedOrBetter, 1, magnitudeValueTypeEnum.lessThanOrEqualTo, CheckError)
        CheckParameterMagnitude(TXT_TankArea, "Tank Area", 0, magnitudeValueTypeEnum.specifiedOrBetter, 1, magnitudeValueTypeEnum.lessThanOrEqualTo, CheckError)
        CheckParameterMagnitude(TXT_TankHeight, "Tank Height", 0, magnitudeValueTypeEnum.specifiedOrBetter, 1, magnitudeValueTypeEnum.lessThanOrEqualTo, CheckError)

        ChkSpecWinPress(TXT_SurfacePressure, CMB_SurfacePressureUnits, "Surface pressure", CheckError, True)
        CheckParameterMagnitude(TXT_CheckValveCv, "Check Valve Cv", 0, magnitudeValueTypeEnum.specifiedOrBetter, 1, magnitudeValueTypeEnum.lessThanOrEqualTo, CheckError)

        ' Compares the initial liquid height with the tank height after multiplying each by its
        ' Convert_To_Feet factor. For example, a tank height of 10 and a liquid height of 12 in
        ' the same units shows the message. The comparison is skipped when either field is blank.
        If OPT_LiquidHeightKnown_PossibleFlow.Checked Or (OPT_LiquidHeightKnown_ZeroFlow.Checked And TXT_ReferencePressure.Text <> "") Then

            ' A blank tank height or initial liquid height skips this comparison, because CSng
            ' would fail on an empty string.
            If TXT_TankHeight.Text = "" Or TXT_ReferencePressure.Text = "" Then
                'initial liquid height test checked in CheckParameterMagnitude test below.
            Else
                If CSng(TXT_TankHeight.Text) * Convert_To_Feet(CMB_TankHeightUnits.Text) < CSng(TXT_ReferencePressure.Text) * Convert_To_Feet(CMB_ReferencePressureUnits.Text) Then
                    ErrMsg = "Initial Liquid Height cannot be greater than Tank Height"
                    CheckError = True
                    Call ShowMessage(ErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                End If
            End If
        End If

        ' Runs whichever liquid height option is selected, and is the check that covers a blank
        ' field skipped above.
        CheckParameterMagnitude(TXT_ReferencePressure, "Initial Liquid Height", 0, magnitudeValueTypeEnum.equalOrBigger, 1, magnitudeValueTypeEnum.lessThanOrEqualTo, CheckError)

        'Add check for this form
        If Not CloseFormFlag Then CheckError = True
        If CheckError Then DataOnCloseOK = False
    End Function
End Class
