' Code-behind for the weir junction form. Right-clicking a connected-pipe label shows a shared
' popup for that pipe, and releasing the right button hides it again. Changing the weir type swaps
' the schematic image, the notch caption, the notch units list and whether the contraction
' controls are enabled. The remaining handlers restack frames, give the downstream area grid
' keyboard navigation and paste, scroll several grids by fixed row steps per wheel notch, and open
' a help topic.
Option Strict On
Option Explicit On

Imports System.Windows.Forms

Imports Junction_Mod
Imports C1.Win.C1FlexGrid
Imports AFT.RTF
Imports AFT

Partial Friend Class Weir_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform

#Region "Pipe Stub Pop-ups"

    ''' <summary>
    ''' The pipe number comes from the connected-upstream label, not this caption. If that text is
    ''' empty or not numeric, CInt throws and the catch swallows it, so no popup appears.
    ''' </summary>
    Private Sub LBL_UpstreamPipe_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_UpstreamPipe.MouseDown
        If e.Button = MouseButtons.Right Then
            Try
                Dim PipeSpecID As Integer = CInt(LBL_ConnectedPipe_Upstream.Text)
                globalToolTipShow(ComponentData.objtypesEnum.objtypePipe, PipeSpecID, LBL_ConnectedPipe_Upstream, GlobalDeclarations.PopUpConstants.popupSelectData, False)
            Catch ex As Exception
                'tooltip pops up when there is a value to populate
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The popup is hidden only on right-button release, so it stays visible while the button is
    ''' held down after the matching MouseDown handler opens it.
    ''' </summary>
    Private Sub LBL_UpstreamPipe_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_UpstreamPipe.MouseUp
        If e.Button = MouseButtons.Right Then
            Call globalToolTip.Hide()
        End If
    End Sub

    ''' <summary>
    ''' This follows the same pattern as the upstream handlers. A non-numeric downstream label makes
    ''' CInt throw inside the Try, so right-clicking an unconnected end does nothing.
    ''' </summary>
    Private Sub LBL_ConnectedPipe_Downstream_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_ConnectedPipe_Downstream.MouseDown
        If e.Button = MouseButtons.Right Then
            Try
                Dim PipeID As Integer = CInt(LBL_ConnectedPipe_Downstream.Text)
                globalToolTipShow(ComponentData.objtypesEnum.objtypePipe, CInt(LBL_ConnectedPipe_Downstream.Text), LBL_ConnectedPipe_Downstream, GlobalDeclarations.PopUpConstants.popupSelectData, False)
            Catch ex As Exception
                'tooltip pops up when there is a value to populate
            End Try
        End If
    End Sub

    Private Sub LBL_ConnectedPipe_Downstream_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_ConnectedPipe_Downstream.MouseUp
        If e.Button = MouseButtons.Right Then
            Call globalToolTip.Hide()
        End If
    End Sub

    Private Sub LBL_ConnectedPipe_Upstream_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_ConnectedPipe_Upstream.MouseDown
        If e.Button = MouseButtons.Right Then
            Try
                Dim PipeID As Integer = CInt(LBL_ConnectedPipe_Upstream.Text)
                globalToolTipShow(ComponentData.objtypesEnum.objtypePipe, CInt(LBL_ConnectedPipe_Upstream.Text), LBL_ConnectedPipe_Upstream, GlobalDeclarations.PopUpConstants.popupSelectData, False)
            Catch ex As Exception
                'tooltip pops up when there is a value to populate
            End Try
        End If
    End Sub

    Private Sub LBL_ConnectedPipe_Upstream_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_ConnectedPipe_Upstream.MouseUp
        If e.Button = MouseButtons.Right Then
            Call globalToolTip.Hide()
        End If
    End Sub

#End Region

#Region "Form Control Events"

    ''' <summary>
    ''' The image list indexes 0, 1 and 2 are tied to thin-plate, V-notch and trapezoidal weirs in
    ''' that order. A selected value matching none of the three cases leaves every control as it
    ''' was.
    ''' </summary>
    Private Sub ArrangeControlStates()

        Select Case CMB_WeirType.AFTListSelectedValue

            Case JunctionWeirTypes.Thin_Plate
                IMG_WeirSchematic.Image = IML_WeirTypes.Images(0)
                LBL_NotchWidth.Text = "Notch Width (L):"
                Units_Mod.Load_Length_Units(CMB_NotchWidthUnits)
                ' The contraction controls are enabled only for thin-plate weirs; both other cases
                ' disable them.
                LBL_NumContractions.Enabled = True
                CMB_NumContractions.Enabled = True
                LBL_NumContractEx.Enabled = True

            ' A V-notch is sized by its angle, so the units combo is rebuilt with a single degrees
            ' entry between BindStart and BindEnd. Switching back to a thin-plate or trapezoidal
            ' weir reloads the length units.
            Case JunctionWeirTypes.V_Plate
                IMG_WeirSchematic.Image = IML_WeirTypes.Images(1)
                LBL_NotchWidth.Text = "Notch Angle (Θ):"
                Dim CustomDegreeString As String = GetCustomDisplayUnit(UnitsNet.Units.AngleUnit.Degree, "Degrees")
                With CMB_NotchWidthUnits
                    .BindStart()
                    .AFTListAdd(CustomDegreeString, "Degrees", 0)
                    .BindEnd()
                End With
                LBL_NumContractions.Enabled = False
                CMB_NumContractions.Enabled = False
                LBL_NumContractEx.Enabled = False

            Case JunctionWeirTypes.Trapezoidal
                IMG_WeirSchematic.Image = IML_WeirTypes.Images(2)
                LBL_NotchWidth.Text = "Notch Width (L):"
                Units_Mod.Load_Length_Units(CMB_NotchWidthUnits)
                LBL_NumContractions.Enabled = False
                CMB_NumContractions.Enabled = False
                LBL_NumContractEx.Enabled = False

        End Select
    End Sub

    ''' <summary>
    ''' This reruns on every selection change, so the notch units list is repopulated each time.
    ''' </summary>
    Private Sub CMB_WeirType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_WeirType.SelectedIndexChanged
        ArrangeControlStates()
    End Sub

    Private Sub LBL_TankHeightExplanation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBL_TankHeightExplanation.Click

    End Sub

    ''' <summary>
    ''' The order matters here. The initial-head frame height is set first because the icon frame's
    ''' top is computed from it, and the help link's top is computed from the icon frame's bottom.
    ''' This gives gaps of 7 and 10 pixels.
    ''' </summary>
    Private Sub ArrangeForm()
        LBL_InitialTemperature.Visible = False
        TXT_InitialTemperature.Visible = False
        CMB_InitialTemperatureUnits.Visible = False
        FRM_InitialHead.Height = FRM_Display.Height
        FRM_Icon.Top = FRM_InitialHead.Top + FRM_InitialHead.Height + 7
        LBL_LayersInfoHelp.Top = FRM_Icon.Bottom + 10
    End Sub

    ''' <summary>
    ''' Ctrl+V moves focus to the edit button and then pastes multipliers into the grid.
    ''' </summary>
    Private Sub GRD_DownstreamArea_KeyDownEdit(sender As Object, e As KeyEditEventArgs) Handles GRD_DownstreamArea.KeyDownEdit
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            BTN_EditDownstreamAreaGrid.Focus()
            SpecWindowPasteMultipliers(GRD_DownstreamArea, False)
        End If
        With GRD_DownstreamArea
            ' Right advances one column until the last column (Cols - 1), where it reselects the
            ' current cell and ends editing. For example, with 4 columns, Right in column 3
            ' finishes the edit instead of moving.
            If e.KeyCode = Keys.Right Then
                If e.Col < .Cols - 1 Then
                    .Select(e.Row, .Col + 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = Keys.Left Then
                ' Left stops at column 1, which is the leftmost column this handler will move
                ' into.
                If e.Col > 1 Then
                    .Select(e.Row, .Col - 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = Keys.Enter Then
                ' Enter moves down one row, and on the last row (Rows - 1) it ends editing
                ' instead.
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
    ''' A positive Delta (wheel pushed away) scrolls up 3 rows only while TopRow is at least 1. A
    ''' negative Delta scrolls down 3 rows only while BottomRow is below Rows.
    ''' </summary>
    Private Sub GRD_DownstreamArea_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_DownstreamArea.MouseWheel
        With GRD_DownstreamArea
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 3
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 3
            End If
        End With
    End Sub

    ''' <summary>
    ''' The upstream area grid uses the same 3-row step and the same limits as the downstream grid.
    ''' </summary>
    Private Sub GRD_UpstreamArea_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_UpstreamArea.MouseWheel
        With GRD_UpstreamArea
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 3
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 3
            End If
        End With
    End Sub

    ''' <summary>
    ''' The transient grids scroll 5 rows per wheel event instead of 3, under the same TopRow and
    ''' BottomRow checks.
    ''' </summary>
    Private Sub GRD_TransientData_FirstTransient_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_TransientData_FirstTransient.MouseWheel
        With GRD_TransientData_FirstTransient
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub


    Private Sub GRD_TransientData_SecondTransient_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_TransientData_SecondTransient.MouseWheel
        With GRD_TransientData_SecondTransient
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

    ''' <summary>
    ''' Clicking the link opens the help topic for layer settings.
    ''' </summary>
    Private Sub LBL_LayersInfoHelp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LBL_LayersInfoHelp.LinkClicked
        HelpSource.AFTHelp(HelpSource.HelpEnum.Layers_SettingsMoved).OpenHelpFile()
    End Sub

#End Region

End Class
