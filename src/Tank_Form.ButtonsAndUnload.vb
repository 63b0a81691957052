Option Compare Text
#Region "Imports"
Imports DevExpress.XtraCharts
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.LookAndFeel
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Columns

#End Region

Partial Friend Class Tank_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm, iCommonJunctionTransientform

    ''' <summary>
    ''' Set up read-only form.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetupReadOnly()


        BTN_OK.Visible = False
        BTN_Cancel.Text = "Close"
        BTN_Jump.Enabled = False

        CMB_SameAs.Enabled = False
        LBL_SameAs.Enabled = False
        CMB_CustomList.Enabled = False
        LBL_CustomList.Enabled = False

        With LBL_ReadOnly
            ' The read-only label takes the place of the hidden OK button.
            .Left = BTN_OK.Left
            .Top = BTN_OK.Top
            .Visible = True
        End With

    End Sub

    ''' <summary>
    ''' Loads data for this junction type from the custom object.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadDataFromCustomObj(ByRef CustomIndex As Integer)
        ' In EXE_Mode a runtime error moves on to the next statement instead of stopping the load.
        If EXE_Mode Then On Error Resume Next
        LoadFlag = True

        'Load Data from Parent junction
        With CustomJctObj(CustomIndex)

            'reload custom object
            Dim strTemp As String = ""
            ' The custom data must be loaded before it is copied to FormJctObj and must stay
            ' loaded until the copy and the baseline are taken, because it is unloaded just after.
            .SetUpCustomData(0, strTemp)

            'store custom data for current custom type in local FORM data object
            FormJctObj.SetInternalToCustomJct(CustomJctObj(CustomIndex))
            'set original state of custom data
            OriginalCustomData = FormJctObj.JTank.BuildJctTypeData(True)
            ' OriginalCustomData is the baseline for later comparisons, taken before the form is
            ' refilled.
            FormJctObj.CustomName = CustomJctObj(CustomIndex).CustomName

            'unload custom data from object to save memory
            CustomJctObj(CustomIndex).UnloadCustomData()

        End With
        'Load tank form with custom data
        Load_TankData()

        ' LoadFlag stays True while Load_TankData fills the controls, so their change handlers do
        ' not react to the load.
        LoadFlag = False

        If HighlightOn Then
            'Flicker
            ToggleHighlightTwice()
        End If
    End Sub

   
    Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click
        ' Cancelled and a Cancel result tell the caller nothing is committed; SuppressClearOutput
        ' is reset so the output updates after closing.
        Cancelled = True
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ' Updates form specwin output after form closes
        SuppressClearOutput = False
        Close()
    End Sub

    ''' <summary>
    ''' Clears notes from tab text and text from text box
    ''' </summary>
    ''' <param name="eventSender">System.Object</param>
    ''' <param name="eventArgs">System.EventArgs</param>
    ''' <remarks></remarks>
    Private Sub BTN_ClearText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        'Clear Notes from textbox
        TXT_Notes.Text = ""

        'Check and update tab text.
        CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)

    End Sub

    ''' <summary>
    ''' Checks notes to display check on tab
    ''' </summary>
    ''' <param name="eventSender">System.Object</param>
    ''' <param name="eventArgs">System.EventArgs</param>
    ''' <remarks></remarks>
    Private Sub TXT_Notes_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs)
        'Rename TAB_Note if no text exists in the Textbox
        CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)
    End Sub

    Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click
        HelpSource.AFTHelp(HelpSource.HelpEnum.Reservoir_Tank_Specifications_Window).OpenHelpFile()
    End Sub
    Private Sub BTN_Jump_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Jump.Click

        ' Allows user to jump to another pipe in the project. Added 2.5.5.1

        Dim FindWkspcObjects_DLG As FindWkspcObjects_Form
        Dim CurrentJctIndex_Sub As Integer

        FindWkspcObjects_DLG = New FindWkspcObjects_Form

        If EXE_Mode Then On Error Resume Next

        ' The current junction is validated and committed before any jump; if that fails, pending
        ' jump targets are cleared and the form stays open.
        If Not UnloadJctData() Then
            JumpToJctIndex = 0
            JumpToPipeIndex = 0
            Exit Sub
        End If

        CurrentJctIndex_Sub = CurrentJctIndex
        ' With no preset target the user picks one in the find dialog; otherwise the preset index
        ' is handed to the dialog without showing it.
        If JumpToPipeIndex = 0 And JumpToJctIndex = 0 Then
            FindWkspcObjects_DLG.ShowJump(Me)

            FindWkspcObjects_DLG.ShowDialog(Me)
        Else
            If JumpToPipeIndex > 0 Then
                FindWkspcObjects_DLG.JumpToPipeIndex = JumpToPipeIndex
                FindWkspcObjects_DLG.JumpToJctIndex = 0
            ElseIf JumpToJctIndex > 0 Then
                FindWkspcObjects_DLG.JumpToPipeIndex = 0
                FindWkspcObjects_DLG.JumpToJctIndex = JumpToJctIndex
            End If
        End If

        ' A preset target skips ShowDialog, so DialogResult keeps its default and only the
        ' junction index is tested. Data was already committed by UnloadJctData above, so Cancel
        ' is disabled.
        If FindWkspcObjects_DLG.DialogResult = System.Windows.Forms.DialogResult.Cancel Or FindWkspcObjects_DLG.JumpToJctIndex = CurrentJctIndex_Sub Then
            BTN_Cancel.Enabled = False
            JumpToPipeIndex = 0
            JumpToJctIndex = 0

            FindWkspcObjects_DLG.Dispose()
            Exit Sub
        End If
        If FindWkspcObjects_DLG.JumpToJctIndex > 0 Then
            ' A junction of the same type is loaded into this form without closing it; any other
            ' target closes with OK and leaves the JumpTo indexes for the caller.
            If JctObj(FindWkspcObjects_DLG.JumpToJctIndex).JctType = JctObj(CurrentJctIndex_Sub).JctType Then
                SetFormObj()
                CurrentJctIndex = FindWkspcObjects_DLG.JumpToJctIndex
                FORMInput.JumpToJctIndex = CurrentJctIndex
                SelectObjectGraphics(CurrentJctIndex, (False))
                New_JctLoad()
                FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
                OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)
                JumpToPipeIndex = 0
                JumpToJctIndex = 0
            Else
                JumpToJctIndex = FindWkspcObjects_DLG.JumpToJctIndex
                JumpToPipeIndex = FindWkspcObjects_DLG.JumpToPipeIndex
                FORMInput.JumpToJctIndex = JumpToJctIndex
                SelectObjectGraphics(JumpToJctIndex, (False))
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Else
            JumpToJctIndex = FindWkspcObjects_DLG.JumpToJctIndex
            JumpToPipeIndex = FindWkspcObjects_DLG.JumpToPipeIndex
            FORMInput.JumpToPipeIndex = JumpToPipeIndex
            ' The pipe index is passed negated, unlike the positive junction index passed on the
            ' junction path.
            SelectObjectGraphics((-JumpToPipeIndex), (False))
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

        FindWkspcObjects_DLG.Dispose()
    End Sub

    Private Sub BTN_ChangeIcon_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        'Change Icon clicked
        ChangeJctIcon(IMG_Icon, FormJctObj)
    End Sub

    ''' <summary>
    ''' Sets all pipe data in spec window equal to that in GRD_PipeData(Col, Row) 
    ''' and sets all remaining CHK_SameAsFirst_PipeDataCheckboxes in SSTab1 = TRUE
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BTN_MakePipesSame_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_MakePipesSame.Click
        Dim I As Integer
        Dim varTemp As String

        With GRD_PipeData

            'Dot set if column clicked is less than 4th column (outside column for branch pipes only)    
            If .Col < 4 Then Exit Sub

            'Dont set if column clicked and pipe type is not Custom
            If Not .TextMatrix(.Row, 2) = "Custom" And Not .Col = 6 Then Exit Sub

            'Sets value to be transfered
            varTemp = .TextMatrix(.Row, .Col)

            'Go through each row and set value
            For I = 1 To .Rows - 1
                'Only set values if pipe type is same as first
                If .TextMatrix(I, 2) = "Custom" And Not .Col = 6 Then
                    ' Only rows of type Custom get the value. Clicking column 5 on a Custom row
                    ' copies it to every Custom row and leaves the rest unchanged.
                    .TextMatrix(I, .Col) = varTemp
                ' Column 6 hands the work to the same-pipe-elevation handler once, then leaves the
                ' loop.
                ElseIf .Col = 6 Then
                    'if column clicked is pipe elevation, then make sure it is used for any pipe as well.
                    CHK_SamePipeElev_CheckedChanged(eventSender, eventArgs)
                    Exit For
                End If
            Next I
        End With

    End Sub

    Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click

        ' Checks for input errors
        ' Writes the input variables to the FORM variables
        ' Closes form.

        If EXE_Mode Then On Error Resume Next

        ' If validation or commit fails the form stays open.
        If Not UnloadJctData() Then Exit Sub

        'Close Form
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Perform checks and load form data into temporary junction object.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function UnloadJctData() As Boolean

        Dim UserCancel As Boolean = True

        ' For us this routine checks for input errors
        ' Writes the input variables to the FORM variables
        If EXE_Mode Then On Error Resume Next


        If DataOnCloseOK() = 0 Then
            Return False
        End If

        If FormUsage = specwinUsageEnum.specwinUsageNormal Then
            'Check for renumbering
            If CommonNumbers.CInteger(cTXT_JctNumber.Text) <> FormJctObj.Number AndAlso cCurrentJctIndex > 0 Then

                'Output data is not cleared so check for that possibility
                UserCancel = False

                'Determine if user already specified saving model and did not cancel
                SuppressClearOutput = False
                ' SuppressClearOutput is reset before the check so that only a cancelled renumber
                ' leaves it True.
                If Graphics.UserCancelCheck(False) Then

                    SuppressClearOutput = True

                    'Get model save state in case it changes from output erase subroutine. Added 2.5.3.1
                    ModelSavedStateAfterClose = ModelSavedFlag

                    Return False

                Else

                    'Mark model as not saved and erase output
                    ModelSavedStateAfterClose = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired

                End If
            End If
        End If

        'Send data to object
        Transfer_Tank_Data(True)

        If FormUsage = specwinUsageEnum.specwinUsageNormal Then


            'Check to see if transient input is consistent with the steady state inputs.  Only do this if transient model exists in ImpulseVB 'Added 4.0.0.8500
            Dim DataWarning As String
            Dim TransientExists As Boolean = True
            ' For app number 20, missing temperature or surface pressure units mean there is no
            ' transient model, so the consistency check is skipped.
            If GetAppNumber() = 20 Then
                If Not UnitsExist(FormJctObj.JTank.TemperatureUnits) Or Not UnitsExist(FormJctObj.JTank.SurfacePressureUnits) Then
                    TransientExists = False
                End If
            End If
            If TransientExists Then
                If Not FormJctObj.JTank.SteadyTransientConsistent(FormJctObj, DataWarning, False) Then
                    ' Answering Yes keeps the dialog open for correction; No goes on and commits
                    ' the data.
                    If ShowMessage(DataWarning, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, , , MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                        Return False
                    End If
                End If
            End If
        End If

        If FormJctObj.JTank(0).YDataVaries(1) <> JctObj(CurrentJctIndex).JTank(0).YDataVaries(1) Then
            GraphicsChange = True
        End If

        ' UserCancel is False only after a renumber has been accepted above; that path has already
        ' marked output for erasing, so the save-state check is skipped.
        If FormUsage = specwinUsageEnum.specwinUsageNormal And UserCancel Then
            'Initialize model saved state at time of being checked on form close so that any changes to model state due to output erase can be reflected back once the form is unloaded.  Added 2.5.3.19
            ModelSavedStateAfterClose = FormJctObj.GetSaveStateAndCheckForClearOutput_JunctionPropertyChanges(OutputDependentBuildStringUponEntry, FullBuildStringUponFormEntry)

            ' -999 from the save-state check blocks the close and restores the saved flag that was
            ' current on entry.
            If ModelSavedStateAfterClose = -999 Then
                ModelSavedStateAfterClose = ModelSavedFlag
                Return False
            End If

        End If

        If FormJctObj.ImageSize <> JctObj(CurrentJctIndex).ImageSize And JctObj(CurrentJctIndex).Selected Then GraphicsChange = True

        ' Both graphics checks above must run before this copy, since afterwards the stored
        ' junction matches FormJctObj and no difference would be seen.
        JctObj(CurrentJctIndex).CopyMeFrom(FormJctObj, CopEnum.copyToOriginalOrder)

        If FormUsage = specwinUsageEnum.specwinUsageNormal Or FormUsage = specwinUsageEnum.specwinUsageNormalNoJump Then
            DoFinalJctSpecXfer(Me, CurrentJctIndex)
        End If

        Return True


    End Function

    ''' <summary>
    ''' Load custom junction data into form.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CMB_CustomList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_CustomList.SelectedIndexChanged

        Dim intCustomIndex As Integer
        Try

            ' Return if LoadFlag is true.
            If (Not LoadFlag) And (CMB_CustomList.Text = "What is this?") Then
                'load custom pipe help topic
                HelpSource.AFTHelp(HelpSource.HelpEnum.Adding_Custom_Junction_Data_to_the_Component_Database).OpenHelpFile()


                ' The list is rebuilt with LoadFlag set so the rebuild does not re-enter this
                ' handler as a selection.
                LoadFlag = True 'Note: CMB_PipeTag_SelectedIndexChanged sub uses LoadFlag as well
                LoadCustomData(CMB_CustomList, ComponentDataCommon.myCustomTypes.JunctionType)
                LoadFlag = False

                Exit Sub
            End If

            ' If no user-defined group name is specified, exit here.
            If (CMB_CustomList.Text = "(None)" Or CMB_CustomList.SelectedIndex < 0) Then
                Exit Sub
            End If
            'Don't try to load if we are still initializing
            If LoadFlag Then
                Exit Sub
            End If

            LoadFlag = True

            'get current custom index
            intCustomIndex = GetCustomCompIndex(CMB_CustomList.Text)

            ' An index of 0 or less means the name was not found; LoadFlag is reset here because
            ' the normal load path never runs.
            If intCustomIndex <= 0 Then
                ' Report a data-file error.
                ShowMessage("Could not find specified custom junction type in user library.", , , Me)
                LoadFlag = False
                Exit Sub
            End If

            'Load custom data from junction object.
            LoadDataFromCustomObj(intCustomIndex)

        Catch ex As System.Exception
            ShowMessage(ex, Me)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the junction tank with custom data
    ''' </summary>
    ''' <param name="CustomIndex"></param>
    ''' <remarks></remarks>
    Public Sub cShowCustomJctEdit(ByRef CustomIndex As Integer) Implements iCommonJunctionTransientform.cShowCustomJctEdit
        Try

            'Load custom object with current junction data
            LoadDataFromCustomObj(CustomIndex)

        Catch ex As System.Exception
            ShowMessage(ex, Me)
        End Try

    End Sub

    ''' <summary>
    ''' Load the new units into the depth header of the data grid based on the selected units
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CMB_DepthUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_DepthUnits.SelectedIndexChanged

        'Set other depth units combo to match
        Try
            ' The sync is skipped until the other list has items. Errors in the sync are ignored
            ' so the header still updates.
            If CMB_PipeDepthUnits.Items.Count > 0 Then CMB_PipeDepthUnits.SelectedIndex = CMB_DepthUnits.SelectedIndex
        Catch
        End Try
        SetGridDepthHeader()

    End Sub
    ''' <summary>
    ''' Load the new units into the depth header of the data grid based on the selected units
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CMB_PipeDepthUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_PipeDepthUnits.SelectedIndexChanged

        'Set other depth units combo to match
        Try
            ' The sync is skipped until the other list has items. Errors in the sync are ignored
            ' so the header still updates.
            If CMB_DepthUnits.Items.Count > 0 Then CMB_DepthUnits.SelectedIndex = CMB_PipeDepthUnits.SelectedIndex
        Catch
        End Try
        SetGridDepthHeader()
    End Sub
    Private Sub CMB_HGLUnits_lostfocus()

        'Load transient grid column headers with generic header names in order to account for possible HGL Units change.
        LoadTransientGridHeaders()

    End Sub
    ''' <summary>
    ''' Prevent manual editing when pulling SameAs pipe data.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CMB_SameAs_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CMB_SameAs.KeyPress

        ' Typing is blocked, so a copy can only start from a list selection.
        e.Handled = True

    End Sub

    Private Sub CMB_SameAs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SameAs.SelectedIndexChanged

        ' A junction or pipe-type combination box is to be used
        ' to copy the parameters from that junction/pipe-type into
        ' the current junction.  Find the index of the junction
        ' chosen in the combo box.

        Dim FromJctIndex As Integer
        Dim FromJctTag As Integer
        Dim strFromJctSameAs As String
        If EXE_Mode Then On Error Resume Next

        'Trap program when exiting without anything selected
        If LoadFlag Then Exit Sub

        strFromJctSameAs = CMB_SameAs.Text
        ' Setting SelectedIndex to -1 after a copy raises this event again with empty text; this
        ' exit stops a second copy.
        If String.IsNullOrEmpty(strFromJctSameAs) Then Exit Sub

        ' Parent data is used only when the text matches and the item sits at list index 0; any
        ' other item is a junction to copy from.
        Dim varBase = strFromJctSameAs = "Parent Junction Data" And CMB_SameAs.AFTListGetIndex(CMB_SameAs.SelectedItem.value) = 0

        If varBase Then
            'Transfer variable only data from parent junction into Same As List
            FromJctIndex = CMB_SameAs.AFTListSelectedValue
            CopyOtherJct(FromJctIndex, 0, True)
        Else
            ' Find the index of the junction chosen in the combo box.
            FromJctIndex = CMB_SameAs.AFTListSelectedValue
            FromJctTag = JctObj(FromJctIndex).Number

            'Don't copy from self
            If FromJctIndex = CurrentJctIndex Then Exit Sub

            ' Copy the parameters from that junction
            CopyOtherJct(FromJctIndex, FromJctTag, False)
        End If

        ' Deselect from SameAs Combo Box
        CMB_SameAs.SelectedIndex = -1

        If HighlightOn Then
            'Flicker
            ToggleHighlightTwice()
        End If
    End Sub

    ''' <summary>
    ''' JctObj(0) is a scratch junction: the current form data goes in, the copy dialog works on it,
    ''' and the result is copied back into FormJctObj.
    ''' </summary>
    Private Sub CopyOtherJct(ByRef OtherJctIndex As Integer, ByRef OtherJctTag As Integer, ByRef CopyParentData As Boolean)

        Dim OtherJctForm As CopyDataFromPipeJct_Form

        If EXE_Mode Then On Error Resume Next

        If OtherJctIndex = 0 Then
            'Prevent program from thinking everything is selected when you hit enter or escape in a combo
            Exit Sub
        End If

        'ensure that we are not trying to copy parent data to itself.
        If CopyParentData And CurrentJctIndex = 0 Then Exit Sub

        ' If editing an existing junction, copy current data into unnumbered junction
        If CurrentJctIndex > 0 Or JctObj(0) Is Nothing Then
            JctObj(0) = Nothing
            JctObj(0) = New JunctionCommon
            JctObj(0).InitializeJctType(JunctionSubType.TanksTransJunction)
        End If
        'Load the current data in the form to the temp junction object
        Transfer_Tank_Data(False)

        'Copy the current form object into the temp junction object
        JctObj(0).CopyMeFrom(FormJctObj, CopEnum.copyToParallelJct)

        ' Copy data from one junction to this one
        OtherJctForm = New CopyDataFromPipeJct_Form
        With OtherJctForm
            .OtherObjTag = OtherJctTag
            .OtherObjIndex = OtherJctIndex
            ' Parent copies pass the junction type so the dialog can offer the parent data for
            ' that type.
            If CopyParentData Then
                .OtherJctType = FormJctObj.JctType
                .ShowJctSameAsParent(Me)
            Else
                .ShowJctSameAs(Me)
            End If

            If .Cancelled Then
                If CurrentJctIndex > 0 Then JctObj(0) = Nothing
                OtherJctForm = Nothing
                Exit Sub
            End If

        End With
        OtherJctForm = Nothing

        'Load the current data from the temp junction object to fthe form
        FormJctObj.CopyMeFrom(JctObj(0), CopEnum.copyFromTempJct)
        ' LoadFlag makes change handlers such as CMB_SameAs ignore the controls being refilled.
        LoadFlag = True
        Call Load_TankData()
        LoadFlag = False
        If CurrentJctIndex > 0 Then JctObj(0) = Nothing

        If HighlightOn Then
            'Flicker
            ToggleHighlightTwice()
        End If
    End Sub

    ''' <summary>
    ''' Checks form for data before it loses focus on close
    ''' </summary>
    ''' <returns>Integer - 0 if cancel or invalid input, -1 if no error</returns>
    ''' <remarks></remarks>
    Private Function DataOnCloseOK() As Integer
        ' Returns -1 when every check passes and 0 when any check fails. An exception is reported
        ' and sets the result to 0.
        Dim DataError As New System.Text.StringBuilder

        'Flag is set to True if invalid entry is found and user hits OK button.
        Dim InvalidFlag As Boolean
        Dim I As Integer

        Try

            'Default return value is no error
            DataOnCloseOK = -1

            ' Set before the checks; if it is False once they finish, the close is refused.
            CloseFormFlag = True

            InvalidFlag = False

            ' Only existing junctions are checked for number: an emptied number box is restored
            ' from the stored number instead of being reported.
            If CurrentJctIndex > 0 Then
                If String.IsNullOrEmpty(TXT_JctNumber.Text) Then
                    TXT_JctNumber.Text = ToSTR(JctObj(CurrentJctIndex).Number)
                Else
                    ChkJctNum(Me, InvalidFlag)
                End If
            End If

            If CHK_MaxPressure.CheckState = CheckState.Checked Then
                CheckSpecWinPressure(TXT_MaxPressure, CMB_MaxPressureUnits, "max pressure", InvalidFlag)
            End If

            If CHK_MinPressure.CheckState = CheckState.Checked Then
                CheckSpecWinPressure(TXT_MinPressure, CMB_MinPressureUnits, "min pressure", InvalidFlag)
            End If

            'Ensure minimum pressure is actually the minimum
            If CHK_MaxPressure.CheckState = CheckState.Checked And Not String.IsNullOrEmpty(TXT_MaxPressure.Text) Then
                If CHK_MinPressure.CheckState = CheckState.Checked And Not String.IsNullOrEmpty(TXT_MinPressure.Text) Then
                    ' The comparison runs only when both limits are on, filled in and valid, so
                    ' conversion never sees a bad entry.
                    If Not InvalidFlag Then
                        ' Both values are converted before comparing, so mixed units compare
                        ' correctly: max 1 bar against min 20 psia fails, because 1 bar is about
                        ' 14.5 psia.
                        If ConvertPressure(CommonNumbers.CSingle(TXT_MaxPressure.Text), CMB_MaxPressureUnits.Text) <= ConvertPressure(CommonNumbers.CSingle(TXT_MinPressure.Text), CMB_MinPressureUnits.Text) Then
                            ShowMessage("Maximum pressure must be greater than minimum.", , , Me)
                            InvalidFlag = True
                        End If
                    End If
                End If
            End If

            'Test Atmospheric Surface Pressure
            CheckSpecWinPressure(TXT_SurfacePressure, CMB_SurfacePressureUnits, "surface pressure", InvalidFlag)

            'Ensure liquid density is considered a positive number.
            CheckParameterMagnitude(TXT_LiquidDensity, "Density", 0, magnitudeValueTypeEnum.GTvalue, 0, magnitudeValueTypeEnum.Novalue, InvalidFlag)
            CheckParameterMagnitude(TXT_DesignFactorJct, "Design Factor", 0, magnitudeValueTypeEnum.GTvalue, 0, magnitudeValueTypeEnum.Novalue, InvalidFlag)

            TXT_LiquidTemperature_Leave(TXT_LiquidTemperature, New System.EventArgs())

            'Ensure numbers in variable cross-section are increasing and data exists
            If (OPT_ReservoirModel_FiniteOpen.Checked Or OPT_ReservoirModel_FiniteClosed.Checked) And OPT_TankArea_Variable.Checked Then
                With GRD_TankVolume
                    ' Each row from 2 on is compared with the row above, and the loop stops at the
                    ' first failure. Heights 0, 2, 2 fail on row 3. Rows missing height or volume
                    ' are not checked.
                    For I = 2 To .Rows - 1
                        If Not String.IsNullOrEmpty(.TextMatrix(I, 1)) And Not String.IsNullOrEmpty(.TextMatrix(I, 2)) Then
                            'Height
                            If CommonNumbers.CSingle(.TextMatrix(I, 1)) <= CommonNumbers.CSingle(.TextMatrix(I - 1, 1)) Then
                                DataError.Append("Variable cross-section tank geometry height must increase for each data point. Row ").Append(ToSTR(I)).Append(" value of ").Append(.TextMatrix(I, 1)).Append(" is less than or equal to ").Append(ToSTR(I - 1)).Append(" value of ").Append(.TextMatrix(I - 1, 1)).AppendLine(".")
                                ShowMessage(DataError,, , Me)
                                InvalidFlag = True
                                Exit For
                            End If
                            'Volume
                            If CommonNumbers.CSingle(.TextMatrix(I, 2)) <= CommonNumbers.CSingle(.TextMatrix(I - 1, 2)) Then
                                DataError.Append("Variable cross-section tank geometry volume must increase for each data point. Row ").Append(ToSTR(I)).Append(" value of ").Append(.TextMatrix(I, 2)).Append(" is less than or equal to ").Append(ToSTR(I - 1)).Append(" value of ").Append(.TextMatrix(I - 1, 2)).AppendLine(".")
                                ShowMessage(DataError,, , Me)
                                InvalidFlag = True
                                Exit For
                            End If
                        End If
                    Next

                    ' Row 1 is the tank bottom and must be zero height and zero volume, within a
                    ' tolerance of 0.000001.
                    If CommonNumbers.CSingle(.TextMatrix(1, 1)) > 0.000001 Then
                        DataError.Clear()
                        DataError.Append("Variable cross-section tank geometry height for first data point is ").Append(.TextMatrix(1, 1)).Append(" ").Append(CMB_TankHeightUnits.Text).AppendLine(" which is supposed to represent the bottom of the tank. Value should be changed to zero.")
                        ShowMessage(DataError,, , Me)
                        InvalidFlag = True
                    End If

                    If CommonNumbers.CSingle(.TextMatrix(1, 2)) > 0.000001 Then
                        DataError.Clear()
                        DataError.Append("Variable cross-section tank geometry volume for first data point is ").Append(.TextMatrix(1, 2)).Append(" ").Append(CMB_TankVolumeUnits.Text).AppendLine(" which is supposed to represent the bottom of the tank. Value should be changed to zero.")
                        ShowMessage(DataError,, , Me)
                        InvalidFlag = True
                    End If

                End With
            End If

            'Display error if transient relief pressure data exists but no Limit Maximum Pressure flag exists.
            Dim LimitMaxPressureFlag As Boolean = OPT_ReservoirModel_FiniteClosed.Checked And String.IsNullOrEmpty(TXT_MaxPressure.Text) And (CMB_TransientModel.AFTListSelectedValue = 3)
            Dim TransientReliefDataExists As Boolean = GridHasData(GRD_TransientData_FirstTransient)
            If LimitMaxPressureFlag And TransientReliefDataExists Then
                DataError.Clear()
                DataError.AppendLine("Transient relief pressure data is entered but no Limit Maximum Pressure was entered. Transient data will not be saved.")
                ShowMessage(DataError, , , Me)
            End If

            If Not CloseFormFlag Then
                InvalidFlag = True
            End If

            If InvalidFlag Then
                'Return value is cancel
                DataOnCloseOK = 0 'cancel - 0
                Exit Function
            End If

        Catch ex As Exception
            ShowMessage(ex, Me)
            DataOnCloseOK = 0
        End Try

    End Function

    ''' <summary>
    ''' Updates status list.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateStatusList()

        ' Shows the status of the object in the scrollable text box

        If EXE_Mode Then On Error Resume Next
        'temporarily transfer current appropriate data from form to FormJctObj so that status list shows current data.  Added 2.5.4.77
        Transfer_Tank_Data(False)
        ' Form values are transferred first so the status list shows unsaved edits.
        FormJctObj.ShowSpecWindowStatus(LST_Undefined)

    End Sub


End Class
