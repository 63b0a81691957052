' Runs the check valve junction property window's navigation, data copying and close-time
' validation. Jump and OK go ahead only when UnloadJctData returns True. Same As copying uses
' JctObj(0) as a scratch slot: the form's data is copied in, the copy dialog works on it, and the
' result is copied back into FormJctObj and reloaded with LoadFlag raised. DataOnCloseOK returns
' -1 when every check passes and 0 otherwise, using CloseFormFlag and NumberExistsFlag as shared
' failure flags; it calls CheckPipeSizeValidForCheckValveType, which returns a warning text or an
' empty result. Option Compare Text makes the = and Select Case string tests here
' case-insensitive.
Option Compare Text
#Region " Option Explicit & Option Strict "

Option Explicit On
Option Strict Off

#End Region 'Option Explicit & Option Strict

Imports System.Data.OleDb
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Commands
Imports RENVEVIA.RangeControl
Imports EGIS.ShapeFileLib
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraSpreadsheet.Model

Partial Friend Class CheckValve_Form
	Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm, iSpecWinCurveData, iSpecWinOptimization
#Region " Controls "
#End Region 'Controls
#Region " Specified Window Variables "

#End Region 'Specified Window Variables
#Region " FormToJctData "
    ''' <summary>
    ''' Commits the current data, then picks a target: the find dialog is shown only when neither
    ''' JumpToPipeIndex nor JumpToJctIndex is preset; otherwise the preset index is handed to the
    ''' dialog without showing it. A junction of the same type is loaded in place into this window.
    ''' A junction of another type, or any pipe, closes the window with OK and leaves the jump
    ''' indexes set.
    ''' </summary>
    Private Sub BTN_Jump_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Jump.Click
        Dim JumpDlg As FindWkspcObjects_Form
        Dim OriginalJctIndex As Integer

        JumpDlg = New FindWkspcObjects_Form()

        ' In EXE_Mode any runtime error is skipped and the next line runs, so a failed step does
        ' not stop the handler.
        If EXE_Mode = True Then On Error Resume Next

        ' A failed unload also clears both jump indexes, so a preset target does not carry over to
        ' a later click.
        If UnloadJctData = False Then
            JumpToJctIndex = 0
            JumpToPipeIndex = 0
            Return
        End If
        OriginalJctIndex = CurrentJctIndex
        If JumpToPipeIndex = 0 And JumpToJctIndex = 0 Then
            JumpDlg.ShowJump(Me)
            JumpDlg.ShowDialog(Me)

        Else

            ' A preset pipe index takes priority over a preset junction index. Because the dialog
            ' is never shown on this path, its DialogResult keeps the WinForms default of None, so
            ' the Cancel test below does not stop the jump.
            If JumpToPipeIndex > 0 Then
                JumpDlg.JumpToPipeIndex = JumpToPipeIndex
                JumpDlg.JumpToJctIndex = 0
            ElseIf JumpToJctIndex > 0 Then
                JumpDlg.JumpToPipeIndex = 0
                JumpDlg.JumpToJctIndex = JumpToJctIndex
            End If
        End If

        ' Cancelling, or choosing the junction already open, abandons the jump and clears both
        ' indexes.
        If JumpDlg.DialogResult = Windows.Forms.DialogResult.Cancel Or JumpDlg.JumpToJctIndex = OriginalJctIndex Then
            BTN_Cancel.Enabled = False
            JumpToPipeIndex = 0
            JumpToJctIndex = 0
            JumpDlg.Dispose()
            Return
        End If

        If JumpDlg.JumpToJctIndex > 0 Then
            ' With a matching junction type the window is reused: the form objects are reset, and
            ' TempRawDataObj is cleared so the previous junction's raw-data edits are not checked
            ' against the new one in DataOnCloseOK.
            If JctObj(JumpDlg.JumpToJctIndex).JctType = JctObj(OriginalJctIndex).JctType Then
                SetFormObj()
                TempRawDataObj = Nothing
                CurrentJctIndex = JumpDlg.JumpToJctIndex
                FORMInput.JumpToJctIndex = CurrentJctIndex
                SelectObjectGraphics(CurrentJctIndex)
                Call New_JctLoad()
                ' The two build strings are recomputed after New_JctLoad so that they describe the
                ' newly loaded junction, not the one just left.
                FullBuildStringUponFormEntry = FormJctObj.BuildData(False, False)
                OutputDependentBuildStringUponEntry = FormJctObj.BuildData(False, True)
                JumpToPipeIndex = 0
                JumpToJctIndex = 0
            Else
                ' For a junction of a different type this window cannot show it, so it closes with
                ' OK and keeps both indexes set.
                JumpToJctIndex = JumpDlg.JumpToJctIndex
                JumpToPipeIndex = JumpDlg.JumpToPipeIndex
                FORMInput.JumpToJctIndex = JumpToJctIndex
                SelectObjectGraphics(JumpToJctIndex)
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Else
            JumpToJctIndex = JumpDlg.JumpToJctIndex
            JumpToPipeIndex = JumpDlg.JumpToPipeIndex
            FORMInput.JumpToPipeIndex = JumpToPipeIndex
            ' Pipes are passed to SelectObjectGraphics as negative indexes and junctions as
            ' positive ones.
            SelectObjectGraphics(-JumpToPipeIndex)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
        ' Reached after Me.Close as well, because Close does not end this handler.
        JumpDlg.Dispose()
    End Sub
    Private Sub BTN_ChangeIcon_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ChangeIcon.Click
        Call ChangeJctIcon(Me.IMG_Icon, FormJctObj)
    End Sub
    ''' <summary>
    ''' The window closes with OK only when UnloadJctData succeeds; otherwise it stays open with the
    ''' entered data.
    ''' </summary>
    Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click
        If EXE_Mode = True Then On Error Resume Next

        If UnloadJctData() = False Then
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

#End Region 'FormToJctData
#Region " JctDataToForm "

	''' <summary>
	''' Interface entry point that loads the custom component at CustomIndex into the form.
	''' </summary>
	Public Sub cShowCustomJctEdit(ByRef CustomIndex As Integer) Implements iCommonJunctionForm.cShowCustomJctEdit
		If EXE_Mode = True Then On Error Resume Next

		LoadDataFromCustomObj(CustomIndex)
	End Sub
    Private Sub CMB_CustomList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_CustomList.SelectedIndexChanged
        Dim CustomIndex As Integer
        Dim MsgString As String

        If EXE_Mode = True Then On Error Resume Next

        ' The "What is this?" entry opens help and then reloads the custom list (category 5) with
        ' LoadFlag raised, so the change events fired by the reload return early.
        If LoadFlag = False And CMB_CustomList.Text = "What is this?" Then
            HelpSource.AFTHelp(HelpSource.HelpEnum.Adding_Custom_Junction_Data_to_the_Component_Database).OpenHelpFile()
            LoadFlag = True
            Call LoadCustomData(Me.CMB_CustomList, 5)
            LoadFlag = False
        Else
            ' "(None)" or no selection means there is nothing to load.
            If CMB_CustomList.Text = "(None)" Or CMB_CustomList.SelectedIndex < 0 Then Exit Sub

            ' LoadFlag guards against re-entry while the form is being filled.
            If LoadFlag = True Then Exit Sub
            LoadFlag = True
            CustomIndex = GetCustomCompIndex(CMB_CustomList.Text)

            ' A lookup result of zero or less means the name is not in the user library, so the
            ' load stops and LoadFlag is released.
            If CustomIndex <= 0 Then
                MsgString = "Could not find specified custom junction type in user library."
                Call ShowMessage(MsgString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                LoadFlag = False
                Exit Sub
            End If
            Call LoadDataFromCustomObj(CustomIndex)
        End If
    End Sub
    Private Sub CMB_SameAs_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CMB_SameAs.KeyPress
        ' Marking every key press as handled stops typed characters, so the text can only come
        ' from a list entry.
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Entry 0 labelled "Parent Junction Data" copies from the parent with tag 0. Any other entry
    ''' copies from that junction, looking up its number for the dialog and ignoring the junction
    ''' currently open.
    ''' </summary>
    Private Sub CMB_SameAs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SameAs.SelectedIndexChanged
        Dim OtherJctIndex As Integer
        Dim OtherJctTag As Integer
        Dim Text As String

        If EXE_Mode = True Then On Error Resume Next

        If LoadFlag = True Then Exit Sub

        Text = CMB_SameAs.Text
        If String.IsNullOrEmpty(Text) Then
            Exit Sub
        ElseIf Text = "Parent Junction Data" And CMB_SameAs.SelectedIndex = 0 Then
            OtherJctIndex = CMB_SameAs.AFTListSelectedValue
            Call CopyOtherJct(OtherJctIndex, 0, True)
        Else
            OtherJctIndex = CMB_SameAs.AFTListSelectedValue
            OtherJctTag = JctObj(OtherJctIndex).Number

            If OtherJctIndex = CurrentJctIndex Then Exit Sub
            Call CopyOtherJct(OtherJctIndex, OtherJctTag, False)
        End If
        ' Clearing the selection lets the same entry be picked again later to raise this event.
        CMB_SameAs.SelectedIndex = -1
        If HighlightOn = -1 Then Call ToggleHighlightTwice()
    End Sub
    ''' <summary>
    ''' Works through the scratch slot JctObj(0). When editing an existing junction (CurrentJctIndex
    ''' &gt; 0), or when the slot is empty, a fresh JunctionCommon of type 10 is created there. The
    ''' slot is cleared again afterwards only in the existing-junction case, so a form editing slot
    ''' 0 itself keeps its object. A parent copy needs CurrentJctIndex &gt; 0.
    ''' </summary>
    Private Sub CopyOtherJct(ByRef OtherJctIndex As Integer, ByRef OtherJctTag As Integer, ByRef CopyParentData As Boolean)
        Dim CopyJctDialog As CopyDataFromPipeJct_Form
        If EXE_Mode = True Then On Error Resume Next

        If OtherJctIndex = 0 Then Exit Sub
        If CopyParentData = True And CurrentJctIndex = 0 Then Exit Sub
        If CurrentJctIndex > 0 Or JctObj(0) Is Nothing Then
            JctObj(0) = Nothing
            JctObj(0) = New JunctionCommon
            JctObj(0).InitializeJctType(10)
        End If
        ' After Transfer_CheckValve_Data(False), FormJctObj is copied into slot 0 with option 5,
        ' and the dialog works on that copy.
        Call Transfer_CheckValve_Data(False)
        JctObj(0).CopyMeFrom(FormJctObj, 5)
        CopyJctDialog = New CopyDataFromPipeJct_Form
        With CopyJctDialog
            .OtherObjTag = OtherJctTag
            .OtherObjIndex = OtherJctIndex
            If CopyParentData = True Then
                .OtherJctType = FormJctObj.JctType
                .ShowJctSameAsParent(Me)
            Else
                .ShowJctSameAs(Me)
            End If
            ' On cancel nothing is copied back, so the form keeps its own data.
            If .Cancelled = True Then
                If CurrentJctIndex > 0 Then JctObj(0) = Nothing
                CopyJctDialog = Nothing
                Exit Sub
            End If
        End With
        CopyJctDialog = Nothing
        ' The edited copy is moved back, and the controls are reloaded with LoadFlag raised so the
        ' SameAs and custom-list handlers return early during the reload.
        FormJctObj.CopyMeFrom(JctObj(0), 5)
        LoadFlag = True
        Call Load_CheckValveData()
        LoadFlag = False

        If CurrentJctIndex > 0 Then JctObj(0) = Nothing
        If HighlightOn = -1 Then Call ToggleHighlightTwice()

    End Sub
#End Region 'JctDataToForm
#Region " Field Routines "

	''' <summary>
	''' Returns -1 when all checks pass and 0 when any fails. A mismatch in a loss-table first entry
	''' returns 0 at once, skipping later checks. Other failures set CloseFormFlag to False or are
	''' reported through NumberExistsFlag, and each leads to 0 at the end.
	''' </summary>
	Private Function DataOnCloseOK() As Integer
        Dim ErrString As String		'used to build error messages
        Dim NumberExistsFlag As Boolean

        If EXE_Mode = True Then On Error Resume Next

        DataOnCloseOK = -1 'to track error values
        CloseFormFlag = True
        NumberExistsFlag = False
        ' For an existing junction, an empty number box is refilled with the stored number; a
        ' non-empty one is checked by ChkJctNum.
        If CurrentJctIndex > 0 Then
            If String.IsNullOrEmpty(Me.TXT_JctNumber.Text) = True Then
                Me.TXT_JctNumber.Text = ToSTR(JctObj(CurrentJctIndex).Number)
            Else
                Call ChkJctNum(Me, NumberExistsFlag)
            End If
        End If
        With FormJctObj.JCheckValve
            ' For swing check valves, the first Y value of the loss-versus-angle table must agree
            ' with LossValueUser through NearRealNumbers with tolerance 0.99999. The check is
            ' skipped when that cell is not numeric or the user loss is zero or less.
            If .ValveInertiaModel = CheckValve.checkvalveInertiaType.SwingCheck Then
                If IsNumeric(.ValveLossVsTheta.YValue(1, 1)) Then
                    'The lowest Loss value in the Plot is associated with the closed valve theta value at
                    ' XPlotMin and may not be the first value entered when in the Valve Vendor Data option.
                    If .LossValueUser > 0 Then 'Bug 12266
                        ' May have some round off error, so add a tolerance for "like" comparison.
                        If NearRealNumbers(CSingle(.LossValueUser), CSingle(.ValveLossVsTheta.YValue(1, 1)), 0.99999) = False Then

                            'Writes info to screen.....
                            ErrString = "The first Loss Value in the Valve Loss vs. Θ table (" & .ValveLossVsTheta.YValue(1, 1).ToString & " Cv) must match the valve Full Open Loss value (" & .LossValueUser.ToString & " Cv) on the Check Valve Model tab."
                            Call ShowMessage(ErrString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                            ' Returning here shows only this message and skips every later check.
                            Return 0
                        End If
                    End If
                End If
            ' Translating-disk valves apply the same rule to the loss-versus-travel table.
            ElseIf .ValveInertiaModel = CheckValve.checkvalveInertiaType.TranslatingDisk Then
                If IsNumeric(.ValveLossVsTranslation.YValue(1, 1)) Then
                    'The lowest Loss value in the Plot is associated with the closed valve theta value at
                    ' XPlotMin and may not be the first value entered when in the Valve Vendor Data option.
                    If .LossValueUser > 0 Then
                        ' May have some round off error, so add a tolerance for "like" comparison.
                        If NearRealNumbers(CSingle(.LossValueUser), CSingle(.ValveLossVsTranslation.YValue(1, 1)), 0.99999) = False Then

                            'Writes info to screen.....
                            ErrString = "The first Loss Value in the Valve Loss vs. Travel Length table (" & .ValveLossVsTranslation.YValue(1, 1).ToString & " Cv) must match the valve Full Open Loss value (" & .LossValueUser.ToString & " Cv) on the Check Valve Model tab."
                            Call ShowMessage(ErrString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                            Return 0
                        End If
                    End If
                End If
            End If


        End With
        With Me
            'Check valve reopen pressure loss-------------------------------------
            If OPT_DeltaPressureType_Pressure.Checked = True Then
                ' Both options check the same box for a non-negative (Positive) value; only the
                ' label in the message differs.
                Call CheckParameterMagnitude(TXT_DeltaPressure, "Delta Reopen Pressure", 0, magnitudeValueTypeEnum.Positive, 0, magnitudeValueTypeEnum.NoLimit, NumberExistsFlag)
            Else
                Call CheckParameterMagnitude(TXT_DeltaPressure, "Delta Reopen Pressure/Head", 0, magnitudeValueTypeEnum.Positive, 0, magnitudeValueTypeEnum.NoLimit, NumberExistsFlag)
            End If

            'Valve Loss Component ---------------------------------------------------
            If TXT_Loss.Enabled = True Then
                ' The loss box is validated only while it is enabled, and the rule depends on the
                ' loss type. The K factor uses Positive. Cv and Kv use StrictPositive and pass 1
                ' rather than 0 as the fifth argument.
                If OPT_Loss_KConstant.Checked = True Then
                    Call CheckParameterMagnitude(TXT_Loss, "Loss Factor", 0, magnitudeValueTypeEnum.Positive, 0, magnitudeValueTypeEnum.NoLimit, NumberExistsFlag)

                ElseIf OPT_Loss_Cv.Checked = True Then
                    'SPR 8121
                    Call CheckParameterMagnitude(TXT_Loss, "Valve Cv", 0, magnitudeValueTypeEnum.StrictPositive, _
                                                 1, magnitudeValueTypeEnum.NoLimit, NumberExistsFlag)
                    ' With force balance selected and a loss table that has a numeric first Y
                    ' value and a maximum X above 0, a typed Cv above 0 must agree with that first
                    ' table entry. Unlike the checks above, a mismatch only blocks closing, so the
                    ' remaining checks still run and may show further messages.
                    With FormJctObj.JCheckValve
                        If OPT_ForceBalance.Checked = True And IsNumeric(.ValveLossVsTheta.YValue(1, 1)) And _
                        .ValveLossVsTheta.GetMaxXValue > 0 Then
                            If CSingle(TXT_Loss.Text) > 0 Then
                                If NearRealNumbers(CSingle(TXT_Loss.Text), CSingle(.ValveLossVsTheta.YValue(1, 1)), 0.99999) = False Then

                                    ErrString = "The first Loss Value in the Enter Force Balance Data table must match the valve Full Open Loss value on the Check Valve Model tab."
                                    Call ShowMessage(ErrString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                                    CloseFormFlag = False
                                End If
                            End If
                        End If
                    End With
                ElseIf OPT_Loss_KvConstant.Checked = True Then
                    Call CheckParameterMagnitude(TXT_Loss, "Valve Kv", 0, magnitudeValueTypeEnum.StrictPositive, 1, magnitudeValueTypeEnum.NoLimit, NumberExistsFlag)
                End If
            End If

            'Design Factor Junction
            Call CheckParameterMagnitude(TXT_DesignFactorJct, "Design Factor", 0, magnitudeValueTypeEnum.StrictPositive, 0, magnitudeValueTypeEnum.NoLimit, NumberExistsFlag)

            'SPR 2761
            If OPT_EstimateFluidVel.Checked = True And OPT_PerfData_NonDim.Checked = True _
                And TXT_CloseVelocity.Text.Length > 0 Then
                ' Vo is checked only when fluid velocity is estimated, non-dimensional data is
                ' chosen and the close-velocity box is not empty.
                Call CheckParameterMagnitude(TXT_MinFullOpenVelocity, "Minimum Velocity Required to Fully Open Valve (Vo)", 0, _
                                             magnitudeValueTypeEnum.Positive, 0, magnitudeValueTypeEnum.NoLimit, NumberExistsFlag)
            End If

            ' A blank or hidden interval box is accepted without a check.
            If TXT_DecelCalcInt.Visible = True AndAlso TXT_DecelCalcInt.Text.Length > 0 Then
                Call CheckParameterMagnitude(TXT_DecelCalcInt, "Deceleration Calculation Interval", 0, magnitudeValueTypeEnum.StrictPositive, _
                    0, magnitudeValueTypeEnum.NoLimit, NumberExistsFlag)
            End If

            'Initial pressure
            Call CheckSpecWinPressure(.TXT_InitialPressure, .CMB_InitialPressureUnits, "Initial Pressure", NumberExistsFlag, .OPT_InitialPressure_Pressure.Checked)

            ' The base area or diameter is checked only while its box is enabled.
            If .TXT_UserBaseArea.Enabled = True Then
                Call CheckParameterMagnitude(.TXT_UserBaseArea, "Base Area/Diameter", 0, magnitudeValueTypeEnum.StrictPositive, 0, magnitudeValueTypeEnum.NoLimit, NumberExistsFlag)
            End If
        End With
        ' ---------------------------------------------------------------------------
        ' check check valve user data points
        ' This checks the column1 Flow and intensity column2 for the following:
        ' 1. Illegal format
        ' 2. Strictly increasing
        ' 3. Starts with zero
        ' If all passes then load arrays else return false.
        ' ---------------------------------------------------------------------------
        TempRawDataOverwrite = 0 'SPR 2518 set defaults no values
        ' Raw data is checked only when it was edited in this session. A -1 left in
        ' TempRawDataOverwrite blocks the close and is reset to 0 so it does not persist.
        If TempRawDataObj Is Nothing = False Then
            Call CheckRawData(TempRawDataObj, "variable loss raw data set", TempRawDataOverwrite, FormJctObj.Number)
            If TempRawDataOverwrite = -1 Then
                TempRawDataOverwrite = 0
                CloseFormFlag = False
            End If
        End If

        ' ---------------------------------------------------------------------------
        Dim MessageStr As String = Me.CheckPipeSizeValidForCheckValveType(True)
        If MessageStr <> "" Then
            MessageStr = MessageStr
            ' Yes means the user wants to return and change the data, so the close is blocked; No
            ' accepts the mismatch and lets the close go ahead.
            Dim msgboxResult As DialogResult = ShowMessage(MessageStr, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me)
            If msgboxResult = Windows.Forms.DialogResult.Yes Then
                CloseFormFlag = False
            End If
        End If
        ' ---------------------------------------------------------------------------
        If CloseFormFlag = False Then
            NumberExistsFlag = True
        End If
        If NumberExistsFlag = True Then
            DataOnCloseOK = 0
        End If
    End Function
    ''' <summary>
    ''' Checks only dimensional performance data combined with estimated fluid velocity. The valve
    ''' type name is mapped to its nominal size, and any name not listed yields "". The size is then
    ''' compared with the inline pipe. When the pipe's inner diameter is within 1 inch of the valve,
    ''' no Return runs and the function yields Nothing, which the &lt;&gt; "" test in DataOnCloseOK
    ''' treats as empty.
    ''' </summary>
    Friend Function CheckPipeSizeValidForCheckValveType(Optional ByVal ForOKClick As Boolean = False) As String

        Dim ValveDiaString As String
        Dim ValveDiaMMString As String
        Dim ValveDiaInch As Single
        Dim ValveSizeString As String
        Dim RecommendString As String
        Dim PipeSizeString1 As String
        Dim PipeSizeString2 As String
        Dim ComponentInlinePipeIndex As Integer

        If Me.OPT_PerfData_Dim.Checked = True AndAlso Me.OPT_EstimateFluidVel.Checked Then
            Dim ValveTypeName As String = Me.CMB_DynPerformance.AFTListSelectedNameText
            Select Case ValveTypeName
                Case "Moving Ball DN 100 (T)", "Swing DN 100 (T)"
                    ValveDiaString = "4 inch" ' T suffix denotes Threaded, for Class 125.  100 corresponds to 4" dia.
                Case "Split-Disc Weak DN 200 (T)", "Split-Disc Strong DN 200 (T)"
                    ValveDiaString = "8 inch" 'T suffix denotes Threaded, for Class 125.  200 corresponds to 8" dia.
                Case "Nozzle Weak DN 300 (T)", "Nozzle Strong DN 300 (T)"
                    ValveDiaString = "12 inch" 'T suffix denotes Threaded, for Class 125.  300 corresponds to 12" dia.
                Case "Swing DN 200 (B)", "Resilient Hinge DN 200 (B)", "Resilient Hinge With Spring DN 200 (B)", "Silent DN 200 (B)", "Dual Disc DN 200 (B)", "Tilted-Disc DN 200 (B)", "Ball DN 200 (B)"  'B suffix denotes ends prepared for Butt Welding 
                    ValveDiaString = "8 inch" ' 200 corresponds to 8" dia.
                Case Else
                    Return "" 'other check valve types are dimensionless
            End Select

            ' Each inch size is paired with its millimetre text and a numeric inch value for the
            ' tolerance test.
            Select Case ValveDiaString
                Case "4 inch"
                    ValveDiaMMString = "100 mm"
                    ValveDiaInch = 4
                Case "8 inch"
                    ValveDiaMMString = "200 mm"
                    ValveDiaInch = 8
                Case "12 inch"
                    ValveDiaMMString = "300 mm"
                    ValveDiaInch = 12
            End Select

            ' The inline pipe is PipeIndex(2) when it is non-zero (comparing an Integer with
            ' Nothing tests for 0). Otherwise it is PipeIndex(1), but only if that pipe's end 1 is
            ' this junction; if neither holds, no check is made.
            ComponentInlinePipeIndex = Me.FormJctObj.PipeIndex(2)
            If ComponentInlinePipeIndex <> Nothing Then
                'GoTo next step
            ElseIf PipeObj(Me.FormJctObj.PipeIndex(1)).JctIndexAtPipeEnd(1) = FormJctObj.JctIndex Then
                ComponentInlinePipeIndex = Me.FormJctObj.PipeIndex(1)
            Else
                Return "" 'cannot find inline pipe
            End If
            Dim PipeNumberString As String = "P" + PipeObj(ComponentInlinePipeIndex).Number.ToString
            Dim PipeSizeString As String = PipeObj(ComponentInlinePipeIndex).Size
            ' The rectangular duct material is not checked. An exact size-text match in either
            ' unit passes.
            If PipeObj(ComponentInlinePipeIndex).Material = "Rectangular Duct - RENVEVIA Customary" Then
                Return "" 'ignore checking rectangular pipe
            ElseIf PipeSizeString = ValveDiaString OrElse PipeSizeString = ValveDiaMMString Then
                Return ""
            Else
                ' The solver-reduced inner diameter in feet is converted to inches. For example,
                ' 0.5 ft gives 6.0 inch; against an 8 inch valve, 6 < 7, so a warning is built. A
                ' zero or negative diameter gives no warning.
                Dim PipeDiaInch As Single = CSng(PipeObj(ComponentInlinePipeIndex).IDFeet(diaChangeEnum.diaSolverReduced) * 12)
                If PipeDiaInch <= 0 Then
                    Return ""
                ElseIf (PipeDiaInch < ValveDiaInch - 1 OrElse PipeDiaInch > ValveDiaInch + 1) Then
                    ' A pipe whose size is "None" is described by its diameter instead, for
                    ' example "6.00 inch".
                    If PipeSizeString <> "None" Then
                        PipeSizeString1 = PipeSizeString
                    Else
                        PipeSizeString1 = FormatNumber(PipeDiaInch, 2) & " inch"

                    End If
                    Dim UseInchValve As Boolean
                    ' String.Contains is ordinal and case-sensitive, whatever Option Compare says.
                    ' The valve size is shown in inches only when the pipe text contains "inch",
                    ' and in millimetres otherwise.
                    If PipeSizeString1.Contains("inch") Then
                        UseInchValve = True
                        ValveSizeString = ValveDiaString
                    Else
                        ValveSizeString = ValveDiaMMString
                    End If

                    ' The recommended valve size comes from the pipe's size text when it is 4, 8
                    ' or 12 inch or its mm equal. Otherwise it comes from the diameter bands 3–5,
                    ' 7–9 and 11–13 inch. A 6.0 inch pipe falls outside every band, so only the
                    ' non-dimensional option is recommended.
                    Select Case PipeSizeString
                        Case "4 inch", "100 mm"
                            If UseInchValve Then
                                PipeSizeString2 = "4 inch"
                            Else
                                PipeSizeString2 = "100 mm"
                            End If
                        Case "8 inch", "200 mm"
                            If UseInchValve Then
                                PipeSizeString2 = "8 inch"
                            Else
                                PipeSizeString2 = "200 mm"
                            End If
                        Case "12 inch", "300 mm"
                            If UseInchValve Then
                                PipeSizeString2 = "12 inch"
                            Else
                                PipeSizeString2 = "300 mm"
                            End If
                        Case Else
                            If PipeDiaInch >= 3 AndAlso PipeDiaInch <= 5 Then
                                If UseInchValve Then
                                    PipeSizeString2 = "4 inch"
                                Else
                                    PipeSizeString2 = "100 mm"
                                End If
                            ElseIf PipeDiaInch >= 7 AndAlso PipeDiaInch <= 9 Then
                                If UseInchValve Then
                                    PipeSizeString2 = "8 inch"
                                Else
                                    PipeSizeString2 = "200 mm"
                                End If
                            ElseIf PipeDiaInch >= 11 AndAlso PipeDiaInch <= 13 Then
                                If UseInchValve Then
                                    PipeSizeString2 = "12 inch"
                                Else
                                    PipeSizeString2 = "300 mm"
                                End If
                            Else
                                PipeSizeString2 = ""
                                RecommendString = "The Non-dimensional option for Valve Performance Data is recommended."
                            End If
                    End Select

                    If PipeSizeString2 <> "" Then
                        RecommendString = "A Dimensional Valve Type with a diameter of " + PipeSizeString2 + " or a Non-Dimensional Valve Type is recommended."
                    End If

                    ' The OK-click form of the message ends with a yes/no question to match the
                    ' YesNo box in DataOnCloseOK. The other form is a plain statement.
                    If ForOKClick = True Then
                        Return "Dimensional Check Valve Type of " & Chr(34) & ValveTypeName & Chr(34) & " has a diameter of " & ValveSizeString & ". " & vbNewLine & vbNewLine & "The downstream pipe " & PipeNumberString & " has a diameter of " & PipeSizeString1 & ". " & vbNewLine & vbNewLine & RecommendString & vbNewLine & vbNewLine & "Do you want to return to the Property window and make a change?"
                    Else
                        Return "Dimensional Check Valve Type of " & Chr(34) & ValveTypeName & Chr(34) & " has a diameter of " & ValveSizeString & ". The downstream pipe " & PipeNumberString & " has a diameter of " & PipeSizeString1 & ". " & RecommendString
                    End If
                End If

            End If
        End If

    End Function

    Private Sub CheckValveForm_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.DoubleClick
        ' A double-click on the form is handled as an F2 key press.
        CheckValveForm_KeyDown(Me, New KeyEventArgs(System.Windows.Forms.Keys.F2))
    End Sub
#End Region 'Field Routines
    Private Sub CHK_DefaultIconSize_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_DefaultIconSize.CheckStateChanged
        ' The icon size controls are enabled only while the default-size box is unchecked.
        LBL_IconSize.Enabled = Not CBoolean(ToSTR(Me.CHK_DefaultIconSize.CheckState))
        CMB_IconSize.Enabled = LBL_IconSize.Enabled
        If Me.CHK_DefaultIconSize.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            ' When unchecked, the combo is set to the workspace's preferred junction icon size.
            ' Any failure is swallowed, leaving the current selection.
            Try
                CMB_IconSize.SelectedIndex = GetWSJctIconSizeIndex(WorkspacePref.JunctionIconSize)
            Catch ex As Exception
            End Try
        End If
    End Sub
End Class
