' Handles events for the check valve form: numeric validation of the loss and transient grids,
' right-click pipe popups on the connection labels, the reopen option for a closed valve, design
' alert selection, and switching between the three check valve closure models. Most grid
' validators cancel the edit on text that is not a real number, which keeps the editor open. The
' model option handlers show or hide the frames for the chosen model, clear inputs that belong to
' other models, and restack a column of controls below FRM_BaseAreaType. Design alert changes are
' written straight to JctObj(CurrentJctIndex), and each alert handler ends by calling
' CheckDesignAlertsOnTab.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports ImpulseCurveData
Imports NationalInstruments
Imports DevExpress.XtraSpreadsheet.Commands
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraBars.Docking2010.Customization
Imports SI_CurveOptimization
Imports DevExpress.XtraCharts
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports C1.C1Report
Imports DevExpress.Data.ODataLinq.Helpers
Imports Impulse_Control

Partial Friend Class CheckValve_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm
    Implements Junction_Mod.iSpecWinCurveData
    Implements Junction_Mod.iSpecWinOptimization
#Region "Grid Events"

    ''' <summary>
    ''' Validates a loss grid cell before the edit is committed. Empty text is accepted unchecked.
    ''' Text that TryParse rejects shows a message and sets e.Cancel, which keeps the editor open. A
    ''' numeric value is range-checked by column through CheckParameterMagnitude. Columns 1 and 2
    ''' pass 0 as an exclusive lower bound with no upper bound. Column 3 is checked only when the
    ''' Cv, Kv constant or K constant loss option is selected; otherwise it passes on parsing alone.
    ''' </summary>
    Private Sub GRD_LossMultiplier_ValidateEdit(sender As Object, e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_LossMultiplier.ValidateEdit

        ' Passed to each CheckParameterMagnitude call and read after the Select to decide whether
        ' to cancel; it stays False for columns with no range check.
        Dim SpecifyDiameterError As Boolean
        With GRD_LossMultiplier
            If String.IsNullOrEmpty(.EditText) = False Then
                Dim Dbl As Double = 0
                If Double.TryParse(.EditText, Dbl) = False Then
                    Dim strMsg As String = "Only real numbers are allowed. Please enter a new value."
                    Common_Mod.ShowMessage(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    e.Cancel = True
                    Exit Sub
                End If

                SpecifyDiameterError = False

                ' CheckParameterMagnitude works on a text box, so the edited text is copied into
                ' TXT_Check and checked there rather than in the grid.
                TXT_Check.Text = .EditText
                Select Case e.Col
                    Case 1 'Diameter
                        CheckParameterMagnitude(TXT_Check, "Diameter", 0.0F, GlobalDeclarations.magnitudeValueTypeEnum.magExclusive, 0.0F, GlobalDeclarations.magnitudeValueTypeEnum.magNotUsed, SpecifyDiameterError, False)
                    Case 2 'Multiplier
                        CheckParameterMagnitude(TXT_Check, "Multiplier", 0.0F, GlobalDeclarations.magnitudeValueTypeEnum.magExclusive, 0.0F, GlobalDeclarations.magnitudeValueTypeEnum.magNotUsed, SpecifyDiameterError, False)
                    Case 3
                        If OPT_Loss_Cv.Checked Or OPT_Loss_KvConstant.Checked Or OPT_Loss_KConstant.Checked Then
                            ' Uses the current caption of column 3 as the parameter name, so the
                            ' name in any message follows whatever that header says at the time.
                            CheckParameterMagnitude(TXT_Check, .TextMatrix(0, 3), 0.0F, GlobalDeclarations.magnitudeValueTypeEnum.magExclusive, 0.0F, GlobalDeclarations.magnitudeValueTypeEnum.magNotUsed, SpecifyDiameterError, False)
                        End If
                End Select
                If SpecifyDiameterError Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
            ' Also reached when the text is empty, so clearing a cell is accepted.
            e.Cancel = False
        End With
    End Sub

    ''' <summary>
    ''' Validates a constants grid cell. Rows below 4 return without any check and without setting
    ''' e.Cancel, so those rows take any text.
    ''' </summary>
    Private Sub GRD_Constants_ValidateEdit(sender As Object, e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_Constants.ValidateEdit

        Select Case e.Row
            Case Is < 4
                Exit Sub
        End Select

        With GRD_Constants
            ' An empty entry becomes "0", so clearing a constant stores zero; the parse check
            ' below then always has text to test.
            If String.IsNullOrEmpty(.EditText) Then
                .EditText = "0"
            End If

            If String.IsNullOrEmpty(.EditText) = False Then

                Dim Dbl As Double = 0.0
                ' Non-numeric text shows a message and cancels the edit so the user must retype.
                If Double.TryParse(.EditText, Dbl) = False Then
                    Dim strMsg As String = "Only real numbers are allowed for constants."
                    strMsg &= " Please enter a new constant."
                    Common_Mod.ShowMessage(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    e.Cancel = True

                    Exit Sub
                End If

            End If

            Dim Value As Integer = .RowData(e.Row)
            Dim Kind As Integer = CInt(Int(Value / 100))

            e.Cancel = False
        End With

    End Sub

    ''' <summary>
    ''' Column 0 of the opening transient grid can never be edited; every other column is left to
    ''' the grid.
    ''' </summary>
    Private Sub GRD_TransientData_OpeningTransient_BeforeEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_OpeningTransient.BeforeEdit
        If e.Col < 1 Then e.Cancel = True : Exit Sub

    End Sub

    ''' <summary>
    ''' Same rule for the closing transient grid: column 0 is blocked from editing.
    ''' </summary>
    Private Sub GRD_TransientData_ClosingTransient_BeforeEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_ClosingTransient.BeforeEdit
        If e.Col < 1 Then e.Cancel = True : Exit Sub

    End Sub

    ''' <summary>
    ''' Ctrl+V typed inside an open cell editor is routed to SpecWindowPasteMultipliers. Focus first
    ''' moves to the grid's edit button, off the grid, before the paste. Only plain Ctrl matches;
    ''' Ctrl+Shift+V fails the equality test on e.Modifiers.
    ''' </summary>
    Private Sub GRD_TransientData_OpeningTransient_KeyDownEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_TransientData_OpeningTransient.KeyDownEdit
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            BTN_EditTransGrid_OpeningTransient.Focus()
            SpecWindowPasteMultipliers(GRD_TransientData_OpeningTransient, False)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the opening transient paste handler, using the closing grid and its own edit
    ''' button.
    ''' </summary>
    Private Sub GRD_TransientData_ClosingTransient_KeyDownEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_TransientData_ClosingTransient.KeyDownEdit
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            BTN_EditTransGrid_ClosingTransient.Focus()
            SpecWindowPasteMultipliers(GRD_TransientData_ClosingTransient, False)
        End If
    End Sub

    ''' <summary>
    ''' Only checks that the text parses as a real number; no range is enforced here. Empty text is
    ''' accepted. Parse failures cancel the edit after a message.
    ''' </summary>
    Private Sub GRD_TransientData_OpeningTransient_ValidateEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_TransientData_OpeningTransient.ValidateEdit
        With GRD_TransientData_OpeningTransient
            If String.IsNullOrEmpty(.EditText) = False Then
                Dim Dbl As Double = 0
                If Double.TryParse(.EditText, Dbl) = False Then
                    Dim strMsg As String = "Only real numbers are allowed. Please enter a new value."
                    Common_Mod.ShowMessage(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    e.Cancel = True

                    Exit Sub
                End If
            End If
            e.Cancel = False
        End With
    End Sub

    ''' <summary>
    ''' Same parse-only check as the opening transient grid, applied to the closing grid.
    ''' </summary>
    Private Sub GRD_TransientData_ClosingTransient_ValidateEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_TransientData_ClosingTransient.ValidateEdit
        With GRD_TransientData_ClosingTransient
            If String.IsNullOrEmpty(.EditText) = False Then
                Dim Dbl As Double = 0
                If Double.TryParse(.EditText, Dbl) = False Then
                    Dim strMsg As String = "Only real numbers are allowed. Please enter a new value."
                    Common_Mod.ShowMessage(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    e.Cancel = True

                    Exit Sub
                End If
            End If
            e.Cancel = False
        End With
    End Sub

#End Region

#Region "Label Events"

    ''' <summary>
    ''' A right-button press shows a data popup for the downstream pipe while the button is held;
    ''' the matching MouseUp hides it. The pipe number comes from LBL_ConnectedPipe_Downstream's
    ''' text. Under Option Strict Off that text is converted to Integer. Non-numeric text, such as
    ''' an empty label, throws, and the empty Catch just skips the popup.
    ''' </summary>
    Private Sub LBL_DownstreamPipe_MouseDown(sender As Object, e As MouseEventArgs) Handles LBL_DownstreamPipe.MouseDown
        If (e.Button = System.Windows.Forms.MouseButtons.Right) Then
            Try
                Dim i As Integer = LBL_ConnectedPipe_Downstream.Text
                globalToolTipShow(ComponentData.objtypesEnum.objtypePipe, i, LBL_ConnectedPipe_Downstream, GlobalDeclarations.PopUpConstants.popupSelectData, False)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Hides the popup shown on right-button press, so it stays up only while the button is held.
    ''' </summary>
    Private Sub LBL_DownstreamPipe_MouseUp(sender As Object, e As MouseEventArgs) Handles LBL_DownstreamPipe.MouseUp
        If (e.Button = System.Windows.Forms.MouseButtons.Right) Then
            globalToolTip.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Upstream counterpart of the downstream label press. The pipe number is read from
    ''' LBL_ConnectedPipe_Upstream, and text that won't convert is silently skipped by the Catch.
    ''' </summary>
    Private Sub LBL_UpstreamPipe_MouseDown(sender As Object, e As MouseEventArgs) Handles LBL_UpstreamPipe.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Try
                Dim i As Integer = LBL_ConnectedPipe_Upstream.Text
                globalToolTipShow(ComponentData.objtypesEnum.objtypePipe, i, LBL_ConnectedPipe_Upstream, GlobalDeclarations.PopUpConstants.popupSelectData, False)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Closes the upstream pipe popup when the right button is released.
    ''' </summary>
    Private Sub LBL_UpstreamPipe_MouseUp(sender As Object, e As MouseEventArgs) Handles LBL_UpstreamPipe.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            globalToolTip.Hide()
        End If
    End Sub


    ''' <summary>
    ''' Same popup, raised from the number label itself. The text is passed straight to
    ''' globalToolTipShow, and the Try guards any conversion failure.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Downstream_MouseDown(sender As Object, e As MouseEventArgs) Handles LBL_ConnectedPipe_Downstream.MouseDown
        If (e.Button = System.Windows.Forms.MouseButtons.Right) Then
            Try
                Dim i As Integer = LBL_ConnectedPipe_Downstream.Text
                globalToolTipShow(ComponentData.objtypesEnum.objtypePipe, LBL_ConnectedPipe_Downstream.Text, LBL_ConnectedPipe_Downstream, GlobalDeclarations.PopUpConstants.popupSelectData, False)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Paired release handler that hides the popup for the downstream number label.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Downstream_MouseUp(sender As Object, e As MouseEventArgs) Handles LBL_ConnectedPipe_Downstream.MouseUp
        If (e.Button = System.Windows.Forms.MouseButtons.Right) Then
            globalToolTip.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Upstream number label version; behaves like the downstream one.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Upstream_MouseDown(sender As Object, e As MouseEventArgs) Handles LBL_ConnectedPipe_Upstream.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Try
                Dim i As Integer = LBL_ConnectedPipe_Upstream.Text
                globalToolTipShow(ComponentData.objtypesEnum.objtypePipe, LBL_ConnectedPipe_Upstream.Text, LBL_ConnectedPipe_Upstream, GlobalDeclarations.PopUpConstants.popupSelectData, False)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Hides the upstream number label popup on right-button release.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Upstream_MouseUp(sender As Object, e As MouseEventArgs) Handles LBL_ConnectedPipe_Upstream.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            globalToolTip.Hide()
        End If
    End Sub

    ''' <summary>
    ''' A right-click anywhere on the grid opens mEditGrid at the pointer. The click is then
    ''' cancelled so the grid does not also move its selection or start an edit. Other buttons fall
    ''' through to normal grid handling.
    ''' </summary>
    Private Sub GRD_TransientData_OpeningTransient_BeforeMouseDown(sender As Object, e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_TransientData_OpeningTransient.BeforeMouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            mEditGrid.Show(sender, e.X, e.Y)
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Attaches the same menu to the active cell editor, so right-clicking inside an open editor
    ''' gives the grid menu rather than the editor's own.
    ''' </summary>
    Private Sub GRD_TransientData_OpeningTransient_SetupEditor(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_OpeningTransient.SetupEditor
        GRD_TransientData_OpeningTransient.Editor.ContextMenuStrip = mEditGrid
    End Sub

    ''' <summary>
    ''' Closing grid version of the right-click menu handler; it cancels the grid's own mouse
    ''' handling the same way.
    ''' </summary>
    Private Sub GRD_TransientData_ClosingTransient_BeforeMouseDown(sender As Object, e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_TransientData_ClosingTransient.BeforeMouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            mEditGrid.Show(sender, e.X, e.Y)
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Gives the closing grid's cell editor the same mEditGrid menu.
    ''' </summary>
    Private Sub GRD_TransientData_ClosingTransient_SetupEditor(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_TransientData_ClosingTransient.SetupEditor
        GRD_TransientData_ClosingTransient.Editor.ContextMenuStrip = mEditGrid

    End Sub

#End Region

#Region "Operating Condition Events"

    ''' <summary>
    ''' The reopen checkbox is usable only while the Closed special condition is selected; selecting
    ''' another condition disables it but leaves its checked state as is.
    ''' </summary>
    Private Sub OPT_SpecialCondition_Closed_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_SpecialCondition_Closed.CheckedChanged
        If OPT_SpecialCondition_Closed.Checked Then
            CHK_AllowReopen.Enabled = True
        Else
            CHK_AllowReopen.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the Closed option's caption so it shows whether the valve may reopen.
    ''' </summary>
    Private Sub CHK_AllowReopen_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_AllowReopen.CheckedChanged
        If CHK_AllowReopen.Checked Then
            OPT_SpecialCondition_Closed.Text = "Closed (can reopen)"
        Else
            OPT_SpecialCondition_Closed.Text = "Closed (stays closed)"
        End If
    End Sub

#End Region

#Region "Design Alert Events"

    ''' <summary>
    ''' ItemCheck fires before the list updates its check state, so the new state is taken from
    ''' e.NewValue rather than from the list. Each item's Value is a design alert set ID. That ID is
    ''' mapped to an index, and only an index above zero is written to the current junction. A
    ''' Checked value converts to True and Unchecked to False.
    ''' </summary>
    Private Sub LST_DesignAlerts_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles LST_DesignAlerts.ItemCheck
        If e.Index < 0 Then Exit Sub
        Dim DesignAlertSetID As Integer = CType(LST_DesignAlerts.Items(e.Index), AFTListItem).Value
        Dim Checked As Boolean = CType(e.NewValue, Boolean)
        Dim DesignAlertIndex As Integer = ComponentData.DesignAlertMgr.GetDAIndexFromSetID(DesignAlertSetID)
        If DesignAlertIndex > 0 Then JctObj(CurrentJctIndex).UpdateDesignAlertUsage((DesignAlertIndex), Checked)
        Call CheckDesignAlertsOnTab()
    End Sub

    ''' <summary>
    ''' Refreshes the tab's design alert indicator whenever the selection moves.
    ''' </summary>
    Private Sub LST_DesignAlerts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_DesignAlerts.SelectedIndexChanged
        Call CheckDesignAlertsOnTab()
    End Sub

    ''' <summary>
    ''' Passes -1 to ListSelect for the whole list, then refreshes the tab indicator.
    ''' </summary>
    Private Sub BTN_DAAll_Click(sender As Object, e As EventArgs) Handles BTN_DAAll.Click
        ListSelect(-1, LST_DesignAlerts, True)
        Call CheckDesignAlertsOnTab()
    End Sub

    ''' <summary>
    ''' Passes 0 to ListSelect, then refreshes the tab indicator.
    ''' </summary>
    Private Sub BTN_DANone_Click(sender As Object, e As EventArgs) Handles BTN_DANone.Click
        ListSelect(0, LST_DesignAlerts, True)
        Call CheckDesignAlertsOnTab()
    End Sub

    ''' <summary>
    ''' Passes 1 to ListSelect, then refreshes the tab indicator.
    ''' </summary>
    Private Sub BTN_DAInvert_Click(sender As Object, e As EventArgs) Handles BTN_DAInvert.Click
        ListSelect(1, LST_DesignAlerts, True)
        Call CheckDesignAlertsOnTab()

    End Sub

    ''' <summary>
    ''' Opens the design alert manager modally and rebuilds the list once it closes. The list is
    ''' refilled first, then the current junction's saved set IDs are checked again. Each call to
    ''' SetItemChecked that changes a state raises ItemCheck, which writes the usage back to the
    ''' junction.
    ''' </summary>
    Private Sub BTN_DAManager_Click(sender As Object, e As EventArgs) Handles BTN_DAManager.Click
        Dim frmDesignAlertMgr As New DesignAlertMgr_Form
        frmDesignAlertMgr.HideObjectList = True
        frmDesignAlertMgr.ShowDialog(Me)

        ComponentData.DesignAlertMgr.FillDesignAlertCheckedList(LST_DesignAlerts, 23, True)

        If CurrentJctIndex > 0 Then
            ' Junction design alert sets are numbered from 1. A set ID with no matching list item
            ' gives -1 and is skipped.
            For index As Integer = 1 To JctObj(CurrentJctIndex).NumDesignAlerts
                Dim listindex = Find_ListBox_ItemData_ListIndex(LST_DesignAlerts, JctObj(CurrentJctIndex).DesignAlertSetID(index))
                If listindex >= 0 Then
                    LST_DesignAlerts.SetItemChecked(listindex, True)
                End If
            Next
        End If

        Call CheckDesignAlertsOnTab()
    End Sub

#End Region

#Region "Check Valve Model Events"

    ''' <summary>
    ''' Selects the force balance (swing check) model. Unchecking only disables the data button and
    ''' stops its flashing; the newly checked option's own handler redoes the layout. Checking shows
    ''' the swing check model and loss-versus-angle frames and hides the velocity, pressure and
    ''' performance frames. It also highlights this option, clears both transient grids and reloads
    ''' their headers.
    ''' </summary>
    Private Sub OPT_ForceBalance_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_ForceBalance.CheckedChanged
        If OPT_ForceBalance.Checked = False Then
            BTN_ForceBalanceData.Enabled = False
            Call EnterForceBalanceDataButtonFlash(False)
            Exit Sub
        End If
        BTN_ForceBalanceData.Enabled = True
        Call EnterForceBalanceDataButtonFlash(True)
        FRM_CloseVelocity.Visible = False
        FRM_DeltaPressure.Visible = False
        FRM_SwingCheck_Model.Visible = True
        FRM_ValveCvData.Visible = True
        FRM_PerfDataType.Visible = False
        LBL_FluidVelValveClosureText.BackColor = SystemColors.Control
        OPT_UserSpecFluidVel.BackColor = SystemColors.Control
        OPT_EstimateFluidVel.BackColor = SystemColors.Control
        OPT_ForceBalance.BackColor = Color.LightYellow

        LBL_ValveType.Visible = False
        GRA_DynPerformance.Visible = False
        LBL_ThorleyReference.Visible = False
        CMB_DynPerformance.Visible = False
        TAB_Curve.Visible = False
        FRM_ValveCvData.Text = "Valve Loss vs. Θ Data"
        Call LoadValveCvDataGridHeaders()
        GRD_TransientData_OpeningTransient.Clear()
        GRD_TransientData_ClosingTransient.Clear()
        Call LoadTransientGridHeaders()
        Call EnableControlsInContainer(Me, _FRM_TabFolder_1, False, False, True)

        ' This model disables the K constant loss option. If that option is selected, the
        ' selection moves to Cv first and the loss value is cleared, so no disabled option is left
        ' chosen.
        If OPT_Loss_KConstant.Checked Then
            OPT_Loss_Cv.Checked = True
            TXT_Loss.Text = ""
        End If
        OPT_Loss_KConstant.Enabled = False
        ' This model forces horizontal orientation and clears and locks the orientation angle.
        OPT_ValveOrientation_Horizontal.Checked = True
        CMB_ValveOrientationAngle.Text = ""
        CMB_ValveOrientationAngle.Enabled = False
        ' Restacks the column 5 pixels apart. For example, FRM_BaseAreaType at Top 100 and Height
        ' 40 puts TXT_BaseArea at 145. With a box height of 20, FRM_CloseVelocity goes to 170, and
        ' FRM_DeltaPressure shares that Top.
        TXT_BaseArea.Top = FRM_BaseAreaType.Top + FRM_BaseAreaType.Height + 5
        TXT_BaseArea.Left = FRM_BaseAreaType.Left
        FRM_CloseVelocity.Top = TXT_BaseArea.Top + TXT_BaseArea.Height + 5
        FRM_DeltaPressure.Top = FRM_CloseVelocity.Top
        LBL_DimensionalSizeCaution.Visible = False
        LBL_DimensionalSizeCaution.Text = ""
        ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' Selects the model where the user gives the closure fluid velocity. Unchecking does nothing,
    ''' leaving layout to the newly checked option. This model shows the close velocity and delta
    ''' pressure frames, re-enables K constant, and clears the force balance disk and spring inputs.
    ''' Unlike the other two models, it leaves the transient grids as they are.
    ''' </summary>
    Private Sub OPT_UserSpecFluidVel_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_UserSpecFluidVel.CheckedChanged
        If OPT_UserSpecFluidVel.Checked = False Then Exit Sub
        FRM_CloseVelocity.Visible = True
        FRM_DeltaPressure.Visible = True
        FRM_SwingCheck_Model.Visible = False
        FRM_ValveCvData.Visible = False
        FRM_PerfDataType.Visible = False

        LBL_ValveType.Visible = False
        GRA_DynPerformance.Visible = False
        LBL_ThorleyReference.Visible = False
        CMB_DynPerformance.Visible = False
        TAB_Curve.Visible = False
        FRM_DeltaPressure.Top = FRM_CloseVelocity.Top
        LBL_FluidVelValveClosureText.BackColor = Color.LightYellow
        OPT_UserSpecFluidVel.BackColor = Color.LightYellow
        OPT_EstimateFluidVel.BackColor = SystemColors.Control
        OPT_ForceBalance.BackColor = SystemColors.Control
        OPT_Loss_KConstant.Enabled = True
        Call EnableControlsInContainer(Me, _FRM_TabFolder_1, True, False, True)
        TXT_DiskInertia.Text = ""
        TXT_LengthToCG.Text = ""
        TXT_DiskArea.Text = ""
        TXT_DiskWeight.Text = ""
        TXT_SpringConstant.Text = ""

        ' Resets the loss data frame caption and grid headers even though that frame is hidden
        ' here, so they are ready when the force balance model shows the frame again.
        FRM_ValveCvData.Text = "Valve Loss vs. Θ Data"
        Call LoadValveCvDataGridHeaders()
        TXT_BaseArea.Top = FRM_BaseAreaType.Top + FRM_BaseAreaType.Height + 5
        TXT_BaseArea.Left = FRM_BaseAreaType.Left
        FRM_CloseVelocity.Top = TXT_BaseArea.Top + TXT_BaseArea.Height + 5
        FRM_DeltaPressure.Top = FRM_CloseVelocity.Top
        LBL_DimensionalSizeCaution.Visible = False
        LBL_DimensionalSizeCaution.Text = ""
        ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' Handles the estimated fluid velocity option. Unchecking only hides and disables the
    ''' deceleration interval input. Checking shows that input, the performance data type frame, the
    ''' dynamic performance chart and its combo, and the reference label. It defaults the
    ''' performance data to non-dimensional, clears both transient grids, and clears the close
    ''' velocity and force balance inputs.
    ''' </summary>
    Private Sub OPT_Inertia_Decelerate_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_EstimateFluidVel.CheckedChanged
        If OPT_EstimateFluidVel.Checked = False Then
            LBL_DecelCalcInt.Visible = False
            TXT_DecelCalcInt.Enabled = False
            TXT_DecelCalcInt.Visible = False
            LBL_DecelCalcIntUnits.Visible = False
        Else
            LBL_DecelCalcInt.Visible = True
            TXT_DecelCalcInt.Enabled = True
            TXT_DecelCalcInt.Visible = True
            LBL_DecelCalcIntUnits.Visible = True
            FRM_CloseVelocity.Visible = False
            FRM_DeltaPressure.Visible = False
            FRM_SwingCheck_Model.Visible = False
            FRM_ValveCvData.Visible = False
            FRM_PerfDataType.Visible = True
            LBL_FluidVelValveClosureText.BackColor = Color.LightYellow
            OPT_UserSpecFluidVel.BackColor = SystemColors.Control
            OPT_EstimateFluidVel.BackColor = Color.LightYellow
            OPT_ForceBalance.BackColor = SystemColors.Control
            LBL_ValveType.Visible = True
            GRA_DynPerformance.Visible = True
            LBL_ThorleyReference.Visible = True
            CMB_DynPerformance.Visible = True
            OPT_Loss_KConstant.Enabled = True
            OPT_PerfData_NonDim.Checked = True
            GRD_TransientData_OpeningTransient.Clear()
            GRD_TransientData_ClosingTransient.Clear()
            Call LoadTransientGridHeaders()
            Call EnableControlsInContainer(Me, _FRM_TabFolder_1, False, False, True)
            TXT_CloseVelocity.Text = ""
            TXT_DiskInertia.Text = ""
            TXT_LengthToCG.Text = ""
            TXT_DiskArea.Text = ""
            TXT_DiskWeight.Text = ""
            TXT_SpringConstant.Text = ""
            TXT_BaseArea.Top = FRM_BaseAreaType.Top + FRM_BaseAreaType.Height + 5
            TXT_BaseArea.Left = FRM_BaseAreaType.Left
            FRM_CloseVelocity.Top = TXT_BaseArea.Top + TXT_BaseArea.Height + 5
            FRM_DeltaPressure.Top = FRM_CloseVelocity.Top
            ToggleHighlightTwice()
        End If
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the box. Zero is allowed for inertia, but a negative value shows a
    ''' message. If the box is enabled and visible, focus is then returned with all text selected;
    ''' the bad value is not cleared.
    ''' </summary>
    Private Sub TXT_DiskInertia_Leave(sender As Object, e As EventArgs) Handles TXT_DiskInertia.Leave
        If String.IsNullOrEmpty(TXT_DiskInertia.Text) = False Then
            Dim sngNumber As Single
            sngNumber = CSingle(TXT_DiskInertia.Text, False, False)
            If sngNumber < 0 Then
                Dim strMsg As String = "Disk Inertia must be greater than or equal to zero."
                Common_Mod.ShowMessage(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                With TXT_DiskInertia
                    If .Enabled And .Visible Then
                        If .Enabled And .Visible Then .Focus()
                        .SelectionStart = 0
                        .SelectionLength = .Text.Length
                    End If
                End With
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Disk area must be strictly positive. Zero or negative shows a message and reselects the
    ''' text, and the value is left in place for the user to fix.
    ''' </summary>
    Private Sub TXT_DiskArea_Leave(sender As Object, e As EventArgs) Handles TXT_DiskArea.Leave
        If String.IsNullOrEmpty(TXT_DiskArea.Text) = False Then
            Dim sngNumber As Single
            sngNumber = CSingle(TXT_DiskArea.Text, False, False)
            If sngNumber <= 0 Then
                Dim strMsg As String = "Disk Area must be greater than zero."
                Common_Mod.ShowMessage(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                With TXT_DiskArea
                    If .Enabled And .Visible Then
                        If .Enabled And .Visible Then .Focus()
                        .SelectionStart = 0
                        .SelectionLength = .Text.Length
                    End If
                End With
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Disk weight must be strictly positive; on failure it handles focus and selection the same
    ''' way as the disk area box.
    ''' </summary>
    Private Sub TXT_DiskWeight_Leave(sender As Object, e As EventArgs) Handles TXT_DiskWeight.Leave
        If String.IsNullOrEmpty(TXT_DiskWeight.Text) = False Then
            Dim sngNumber As Single
            sngNumber = CSingle(TXT_DiskWeight.Text, False, False)
            If sngNumber <= 0 Then
                Dim strMsg As String = "Disk Weight must be greater than zero."
                Common_Mod.ShowMessage(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                With TXT_DiskWeight
                    If .Enabled And .Visible Then
                        If .Enabled And .Visible Then .Focus()
                        .SelectionStart = 0
                        .SelectionLength = .Text.Length
                    End If
                End With
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' The distance to the disk centre of gravity must be strictly positive; zero or negative
    ''' values are flagged.
    ''' </summary>
    Private Sub TXT_LengthToCG_Leave(sender As Object, e As EventArgs) Handles TXT_LengthToCG.Leave
        If String.IsNullOrEmpty(TXT_LengthToCG.Text) = False Then
            Dim sngNumber As Single
            sngNumber = CSingle(TXT_LengthToCG.Text, False, False)
            If sngNumber <= 0 Then
                Dim strMsg As String = "Distance to disk center of gravity must be greater than zero."
                Common_Mod.ShowMessage(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                With TXT_LengthToCG
                    If .Enabled And .Visible Then
                        If .Enabled And .Visible Then .Focus()
                        .SelectionStart = 0
                        .SelectionLength = .Text.Length
                    End If
                End With
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any value at or below 0.000001 is treated as no spring, negatives included. For example,
    ''' 1E-07 or -5 both become "0.0", and the valve closed torque is cleared because it has no
    ''' meaning without a spring.
    ''' </summary>
    Private Sub TXT_SpringConstant_Leave(sender As Object, e As EventArgs) Handles TXT_SpringConstant.Leave
        If String.IsNullOrEmpty(TXT_SpringConstant.Text) = False Then
            Dim sngNumber As Single
            sngNumber = CSingle(TXT_SpringConstant.Text, False, False)
            If sngNumber <= 0.000001 Then  'No Spring
                TXT_SpringConstant.Text = "0.0"
                If Not String.IsNullOrEmpty(TXT_ValveClosedTorque.Text) Then
                    TXT_ValveClosedTorque.Text = ""
                End If
            End If

            ' Re-reads the box after any replacement above, so the sign check sees the stored text
            ' rather than the typed value.
            sngNumber = CSingle(TXT_SpringConstant.Text, False, False)
            If sngNumber < 0 Then
                Dim strMsg As String = "Spring Constant must be greater than or equal to zero."
                Common_Mod.ShowMessage(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                With TXT_SpringConstant
                    If .Enabled And .Visible Then
                        If .Enabled And .Visible Then .Focus()
                        .SelectionStart = 0
                        .SelectionLength = .Text.Length
                    End If
                End With
                Exit Sub
            End If
        End If
    End Sub

#End Region

End Class
