' Handles the check valve form's performance-data choices, the outlet elevation toggle and the
' buttons that open the force-balance and user curve-fit dialogs. The three performance radio
' buttons pick non-dimensional, dimensional or user-supplied deceleration data; each shows or
' hides its own controls and reloads the dynamic-performance combo box and graph to match. User
' data is edited in a modal curve-fit dialog on copies of the junction's deceleration settings,
' which are written back to FormJctObj.JCheckValve only when the dialog returns OK. Two timers
' flash the user-data and force-balance buttons, share the ButtonFlashCount counter and do nothing
' while LoadFlag is set.
#Region " CheckValve_Form Code "
Imports Junction_Mod

Partial Friend Class CheckValve_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm,iSpecWinCurveData,iSpecWinOptimization

    '   Form level variable to signal highlighting text on mouse enter

    '   Form level variable to signal data loading

    '   Form level variable for button flash count for lookup button

#Region "Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Checking disables and blanks the outlet elevation and paints it in the form's background
    ''' colour; unchecking makes it editable again, seeded with the inlet elevation and using
    ''' TXT_Elevation's colour. The Indeterminate state matches neither case and changes nothing.
    ''' </summary>
    Private Sub CHK_ElevationSame_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_ElevationSame.CheckStateChanged

        '04/03/18
        Select Case CHK_ElevationSame.CheckState

            Case System.Windows.Forms.CheckState.Checked
                With TXT_ElevationOut
                    .Enabled = False
                    .Cursor = Cursor
                    .BackColor = BackColor
                    .Text = ""
                End With


            Case System.Windows.Forms.CheckState.Unchecked
                With TXT_ElevationOut
                    .Enabled = True
                    .Cursor = System.Windows.Forms.Cursors.IBeam
                    .BackColor = TXT_Elevation.BackColor
                    .Text = TXT_Elevation.Text
                    ' Focus is only requested when the box can actually take it.
                    If .Enabled And .Visible Then .Focus()
                End With

        End Select

    End Sub

    ''' <summary>
    ''' Double-clicking the graph works as a shortcut for the update button, but only while that
    ''' button is enabled.
    ''' </summary>
    Private Sub GRA_Curve_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GRA_Curve.DoubleClick

        With BTN_UpdateGraph
            If .Enabled Then BTN_UpdateGraph_Click(BTN_UpdateGraph, New System.EventArgs())
        End With
    End Sub
    ''' <summary>
    ''' CheckedChanged fires for both checking and unchecking; the empty If branch means only the
    ''' newly checked option does any work. Non-dimensional mode is the only one that shows the
    ''' minimum full-open velocity inputs.
    ''' </summary>
    Private Sub OPT_PerfData_NonDim_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_PerfData_NonDim.CheckedChanged

        '04/02/18
        '09/22/05

        If Not OPT_PerfData_NonDim.Checked Then
        Else With OPT_PerfData_NonDim
            LBL_ValveType.Visible = True
            GRA_DynPerformance.Visible = True
            LBL_ThorleyReference.Visible = True
            CMB_DynPerformance.Visible = True
            LBL_ThorleyReference.Visible = True
            BTN_UserPerfData.Visible = False
            BTN_UserPerfData.Enabled = False
            LBL_MinFullOpenVelocity.Visible = True
            TXT_MinFullOpenVelocity.Visible = True
            CMB_MinFullOpenVelocityUnits.Visible = True
            TAB_Curve.Visible = False

            '       Load the Dynamic Performance Combo Box and associated graph
            '       with parameters for Non-Dimensionalized flows:
            LoadCheckValveDynamicPerfTypes(False)
            ' Passing False to both loaders keeps the combo box and the graph on the same
            ' non-dimensional parameter set.
            GRA_DynPerformanceLoad(False)
        End With : End If


    End Sub
    ''' <summary>
    ''' Dimensional mode hides the minimum full-open velocity inputs and also clears their text, so
    ''' a value typed in non-dimensional mode is not kept.
    ''' </summary>
    Private Sub OPT_PerfData_Dim_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_PerfData_Dim.CheckedChanged

        '04/02/18
        '09/22/05

        If Not OPT_PerfData_Dim.Checked Then
        Else With OPT_PerfData_Dim
            LBL_ValveType.Visible = True
            GRA_DynPerformance.Visible = True
            LBL_ThorleyReference.Visible = True
            CMB_DynPerformance.Visible = True
            LBL_ThorleyReference.Visible = True
            BTN_UserPerfData.Visible = False
            BTN_UserPerfData.Enabled = False
            LBL_MinFullOpenVelocity.Visible = False
            TXT_MinFullOpenVelocity.Visible = False
            CMB_MinFullOpenVelocityUnits.Visible = False
            TAB_Curve.Visible = False

            '       Load the Dynamic Performance Combo Box and associated graph
            '       with parameters for Dimensionalized flows:
            LoadCheckValveDynamicPerfTypes(True)
            GRA_DynPerformanceLoad(True)
            TXT_MinFullOpenVelocity.Text = ""
        End With : End If

    End Sub
    ''' <summary>
    ''' User mode hides the built-in curve selection and exposes the user data button instead.
    ''' </summary>
    Private Sub OPT_PerfData_User_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_PerfData_User.CheckedChanged

        '04/02/18
        '09/22/05

        If Not OPT_PerfData_User.Checked Then
        Else With OPT_PerfData_User
            LBL_ValveType.Visible = False
            GRA_DynPerformance.Visible = False
            LBL_ThorleyReference.Visible = False
            CMB_DynPerformance.Visible = False
            LBL_ThorleyReference.Visible = False
            LBL_MinFullOpenVelocity.Visible = False
            TXT_MinFullOpenVelocity.Visible = False
            CMB_MinFullOpenVelocityUnits.Visible = False
            BTN_UserPerfData.Visible = True
            BTN_UserPerfData.Enabled = True
            ' The LoadFlag test stops focus moving and the button flashing while the form is being
            ' loaded.
            If BTN_UserPerfData.Visible And BTN_UserPerfData.Enabled And Not LoadFlag Then
                BTN_UserPerfData.Focus()
                ButtonFlash(True)
            End If
            TXT_MinFullOpenVelocity.Text = ""

            '       Load the Dynamic Performance Combo Box and associated graph
            '       with parameters for Dimensionalized flows:
            TAB_Curve.Top = LBL_ValveType.Top
            TAB_Curve.Visible = False
            ' The combo box and graph are still loaded with dimensional parameters even though
            ' they are hidden in this mode.
            LoadCheckValveDynamicPerfTypes(True)
            GRA_DynPerformanceLoad(True)
        End With : End If


    End Sub
    ''' <summary>
    ''' Each tick toggles the button colour, and the count rises only when it switches to
    ''' FlashColor. With NumFlashes = 3 the ticks go flash(1), normal, flash(2), normal, flash(3);
    ''' on the next tick the count is 3, which is not below 3, so the counter resets, the timer
    ''' stops and the colour is restored.
    ''' </summary>
    Private Sub TIM_ButtonFlash2_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TIM_ButtonFlash2.Tick

        '   Set form level variables (counters) on exit
        With BTN_UserPerfData
            ' While the button is hidden or disabled, or during loading, ticks do nothing and the
            ' timer keeps running.
            If .Visible And .Enabled And Not LoadFlag Then
                If ButtonFlashCount < GeneralPref.NumFlashes Then
                    If .BackColor = SystemColors.Control Then
                        ButtonFlashCount = ButtonFlashCount + 1
                        .BackColor = (FlashColor)
                    Else
                        .BackColor = SystemColors.Control
                    End If
                Else
                    ButtonFlashCount = 0
                    TIM_ButtonFlash2.Enabled = False
                    .BackColor = SystemColors.Control
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' The loss model is written to the junction before the force-balance dialog opens, so the
    ''' dialog sees the current choice. If neither loss option is checked, CurrentLossType keeps the
    ''' enum's zero value.
    ''' </summary>
    Private Sub Button8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ForceBalanceData.Click

        '02/10/04

        Dim CheckValveForceBalance_FormObj As CheckValveForceBalance_Form
        Dim CurrentLossType As lossModelEnum
        Dim ParamError As Boolean
        Dim ParamWarning As Boolean

        If OPT_Loss_Cv.Checked Then
            CurrentLossType = lossModelEnum.lossModelSpecific
        ElseIf OPT_Loss_KvConstant.Checked Then
            CurrentLossType = lossModelEnum.lossModelKv_metric
        End If
        FormJctObj.JCheckValve.LossType = CurrentLossType '09/02/04

        ' Empty text skips validation and leaves LossValueUser as it was. A magnitude error puts
        ' the selection back in the box and aborts without opening the dialog; a warning does not
        ' block.
        If TXT_Loss.Text.Length > 0 Then
            CheckParameterMagnitude(TXT_Loss, "Full Open Cv", 0, RELOP_GT, 0, RELOP_NE, ParamError, ParamWarning)
            If ParamError Then
                TXT_Loss.Select()
                Exit Sub
            End If
            FormJctObj.JCheckValve.LossValueUser = CSng(TXT_Loss.Text)
        End If


        CheckValveForceBalance_FormObj = New CheckValveForceBalance_Form(FormJctObj)
        CheckValveForceBalance_FormObj.StartPosition = FormStartPosition.CenterParent

        '   Show the form and wait for model return (OK or Cancel)
        CheckValveForceBalance_FormObj.ShowDialog(Me)
        ' Forms shown with ShowDialog are not disposed when they close, so the form is disposed
        ' here.
        CheckValveForceBalance_FormObj.Dispose()

        ' After the dialog closes the highlight flag is refreshed, and an F2 key press is sent
        ' through the form's own KeyDown handler.
        HighlightOn = CheckHighlight()

        '   Simulate a FunctionKey_Press (help at a minimum for now)

        CheckValveForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))
    End Sub
    ''' <summary>
    ''' Same flash logic as TIM_ButtonFlash2, but for the force-balance button; both timers use the
    ''' same ButtonFlashCount.
    ''' </summary>
    Private Sub TIM_ButtonFlash3_DefineInertiaModel_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TIM_ButtonFlash3_DefineInertiaModel.Tick

        '   Set form level variables (counters) on exit
        With BTN_ForceBalanceData
            If .Visible And .Enabled And Not LoadFlag Then
                If ButtonFlashCount < GeneralPref.NumFlashes Then
                    If .BackColor = SystemColors.Control Then
                        ButtonFlashCount = ButtonFlashCount + 1
                        .BackColor = FlashColor
                    Else
                        .BackColor = SystemColors.Control
                    End If
                Else
                    ButtonFlashCount = 0
                    TIM_ButtonFlash3_DefineInertiaModel.Enabled = False
                    .BackColor = SystemColors.Control
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' In EXE_Mode, runtime errors are skipped. The dialog works on local copies of the
    ''' deceleration fit and raw data, so cancelling leaves the junction unchanged.
    ''' </summary>
    Private Sub BTN_UserPerfData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_UserPerfData.Click

        '04/26/18
        If EXE_Mode Then On Error Resume Next

        Dim Response As System.Windows.Forms.DialogResult
        Dim CurveFitForm As CurveFit_Form
        Dim curveFitType As curvefittypeEnums
        Dim numCurveFitConsts As Integer
        ' Holds at most five constants (indices 0 to 4), so both copy loops rely on
        ' numCurveFitConsts being five or fewer.
        Dim curveFitConst(4) As Single
        Dim maxX As Single
        Dim X As Integer
        Dim RawData As RawDataSet

        '02/13/18
        '  Flash color should be good now
        '   Cancel flash of button
        ButtonFlash(False) '088/10/12

        '   Current values of the decel curve fit
        CurveFitForm = New CurveFit_Form
        curveFitType = FormJctObj.JCheckValve.DecelCurveFitType
        numCurveFitConsts = FormJctObj.JCheckValve.DecelNumCurveFitConsts
        For X = 0 To numCurveFitConsts - 1
            curveFitConst(X) = FormJctObj.JCheckValve.DecelCurveFitConstant(X)
        Next X
        maxX = FormJctObj.JCheckValve.DecelMaxGraphX

        '  Current values of the decel raw data
        RawData = New RawDataSet
        RawData.CopyMeFrom(FormJctObj.JCheckValve.DecelUserRawData)
        CurveFitForm.ShowCheckValveDecelData(RawData, FormJctObj.Number, curveFitType, numCurveFitConsts, curveFitConst, maxX)

        Response = CurveFitForm.ShowDialog(Me)
        '04/26/18
        Me.BringToFront()

        If Response <> Windows.Forms.DialogResult.OK Then
            DisposeControls(CurveFitForm)
            Exit Sub
        End If

        ' The edited fit type, constants, maximum X and raw data come back from the form into the
        ' same locals before being stored.
        CurveFitForm.XferheckValveDecelDataFromForm(RawData, curveFitType, numCurveFitConsts, curveFitConst, maxX)

        '   Export the new decel raw data to the junction Akima object
        FormJctObj.JCheckValve.DecelCurveFitType = curveFitType
        FormJctObj.JCheckValve.DecelNumCurveFitConsts = numCurveFitConsts
        For X = 0 To numCurveFitConsts - 1
            FormJctObj.JCheckValve.DecelCurveFitConstant(X) = curveFitConst(X)
        Next X
        FormJctObj.JCheckValve.DecelMaxGraphX = maxX
        ' The raw data is copied into the junction's existing object, so its reference is kept.
        FormJctObj.JCheckValve.DecelUserRawData.CopyMeFrom(RawData)

        '   Save the Stuff
        GRA_DynPerformanceLoad(True)
        DisposeControls(CurveFitForm)

    End Sub

End Class
#End Region
