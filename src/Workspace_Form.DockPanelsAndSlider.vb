' Handles selection helpers, junction and pipe lookups over imported network data, the docked
' toolbox panel, and playback of a transient-results animation over the diagram. The animation
' state lives in shared form fields: CurrentAnimStep, CurrentAnimTime, PreventTextUpdate and
' TBStepMousedown. The trackbar, the step and time text boxes and a BackgroundWorker all read and
' write these fields. Play and Record start WSAnimationWorker, whose DoWork applies color-map
' frames and reports each step; ProgressChanged pushes that step to the controls, and
' RunWorkerCompleted restores the controls, rewinds after a full run and ends any recording.
' PreventTextUpdate must be raised around code-driven text-box writes, or their change handlers
' recompute and reapply the frame.
Option Compare Text
Option Strict Off
Option Explicit On

Imports CodeBase.Workspace_Form
Imports DevExpress.Utils.Svg
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraEditors
Imports EGIS.ShapeFileLib
Imports Microsoft.VisualBasic.ApplicationServices
Imports DevExpress.XtraEditors.Controls
Imports Northwoods.Go
Imports Northwoods.Go.Draw
Imports RibbonForm = DevExpress.XtraBars.Ribbon.RibbonForm
Imports SaveFileDialog = System.Windows.Forms.SaveFileDialog

Partial Class Workspace_Form
    Inherits System.Windows.Forms.Form
#Region "   Workspace subs"
    '   Return the curve info from the curve number
    Public Function GetCurveFromNumber(ByVal CurveIDToFind As String, ByVal curves() As TransferEPA_Form.EPA_Curve) As TransferEPA_Form.EPA_Curve

        Dim I As Integer
        ' Scans from index 1, so element 0 is never matched; returns Nothing when no CurveID
        ' equals CurveIDToFind, and the first match wins if IDs repeat.
        For I = 1 To curves.Length - 1
            ' Option Compare Text makes this string comparison case-insensitive, so "c1" matches
            ' "C1".
            If curves(I).CurveID = CurveIDToFind Then Return curves(I)
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' True only when no pipe has this junction as its UpstreamNumber and exactly one pipe has it
    ''' as its DownstreamNumber; one such pipe gives True, two give False, and any pipe starting
    ''' here returns False at once.
    ''' </summary>
    Public Function EPA_IsDeadEnd(ByVal number As Integer, ByVal import As TransferEPA_Form.EPA_Info) As Boolean

        'Dead end = only 1 pipe downsteam of form junction, 0 upstream
        Dim I As Integer
        Dim DownCount As Integer = 0
        Dim Pipes() As TransferEPA_Form.EPA_Pipe = import.GetPipes
        'Make sure there are no upstream pipes with this junction
        For I = 1 To Pipes.Length - 1
            If Pipes(I).UpstreamNumber = number Then Return False
            If Pipes(I).DownstreamNumber = number Then DownCount += 1
        Next I
        If DownCount = 1 Then Return True Else Return False

    End Function

    ''' <summary>
    ''' Mirror of EPA_IsDeadEnd: True when no pipe ends at the junction and exactly one starts
    ''' there. With no As clause, the Boolean result is returned as an Object.
    ''' </summary>
    Public Function EPA_IsAssignedFlow(ByVal number As Integer, ByVal import As TransferEPA_Form.EPA_Info)

        'Potential source = only 1 pipe upsteam of form junction, 0 downstream
        Dim I As Integer
        Dim UpCount As Integer = 0
        Dim Pipes() As TransferEPA_Form.EPA_Pipe = import.GetPipes

        'Make sure there are no downstream pipes with this junction
        For I = 1 To Pipes.Length - 1
            If Pipes(I).DownstreamNumber = number Then Return False
            If Pipes(I).UpstreamNumber = number Then UpCount += 1
        Next I
        If UpCount = 1 Then Return True Else Return False
    End Function

#End Region

    ''' <summary>
    ''' Returns the first index from 1 upward whose Number matches. With lookingForFormerLink set,
    ''' the junction must also hold at least one of the valve, pump, control valve, relief valve or
    ''' check valve objects. With no match the result stays 0, the Integer default, and index 0 is
    ''' never scanned.
    ''' </summary>
    Public Function GetJunctionIndexFromJunctionNumber(ByVal number As Integer, ByVal lookingForFormerLink As Boolean) As Integer

        For I As Integer = 1 To JctObj.Length - 1
            If lookingForFormerLink Then
                If JctObj(I).Number = number And (JctObj(I).JValve IsNot Nothing Or JctObj(I).JPump IsNot Nothing Or JctObj(I).JControlValve IsNot Nothing Or JctObj(I).JReliefValve IsNot Nothing Or JctObj(I).JCheckValve IsNot Nothing) Then
                    GetJunctionIndexFromJunctionNumber = I
                    Exit For
                End If
            Else
                If JctObj(I).Number = number Then
                    GetJunctionIndexFromJunctionNumber = I
                    Exit For
                End If
            End If
        Next

    End Function
    ''' <summary>
    ''' Maps a scale to a shrink factor by band: below 31 gives 1, 31 to 248 gives 0.5, 249 to 498
    ''' gives 0.35, 499 to 1499 gives 0.25, 1500 to 2999 gives 0.1, and 3000 and up gives 0.05. For
    ''' example, 300 falls in the third band and returns 0.35.
    ''' </summary>
    Public Function GetShrinkCoefficent(ByVal scale As Integer) As Double
        If scale < 31 Then
            Return 1
        ElseIf scale > 30 And scale < 249 Then
            Return 0.5
        ElseIf scale > 248 And scale < 499 Then
            Return 0.35
        ElseIf scale > 498 And scale < 1500 Then
            Return 0.25
        ElseIf scale > 1499 And scale < 3000 Then
            Return 0.1
        ElseIf scale > 2999 Then
            Return 0.05
        End If
    End Function

#Region "    Cut, Copy, Paste, Delete"
    ''' <summary>
    ''' Marks every non-null junction and pipe as Selected and adds its diagram object to
    ''' DiagramWS.Selection, then rebuilds the selected arrays and the count from those flags. Any
    ''' exception is discarded, leaving whatever was selected before it.
    ''' </summary>
    Sub SelectAll()
        Try
            If JctObj IsNot Nothing Then
                For I As Integer = 1 To JctObj.Length - 1
                    If JctObj(I) IsNot Nothing Then
                        JctObj(I).Selected = True
                        DiagramWS.Selection.Add(JctObj(I).GoJunction.Image)
                    End If
                Next
            End If
            If PipeObj IsNot Nothing Then
                For I As Integer = 1 To PipeObj.Length - 1
                    If PipeObj(I) IsNot Nothing Then
                        PipeObj(I).Selected = True
                        DiagramWS.Selection.Add(PipeObj(I).GoPipe)
                    End If
                Next
            End If
            SetSelectedArrays()
            UpdateSelectionCount(True, True)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Clears the workspace by selecting everything and running the MDI Delete command, then zooms
    ''' to fit and back to 100 percent. The cancel form is shown first so its wait message stays
    ''' visible during the delete.
    ''' </summary>
    Friend Sub Import_Cancel()
        Dim CancelForm As New Cancel_Form
        CancelForm.Show()
        CancelForm.ShowGenericMessage(RENVEVIAAppName, "Clearing import components from file. Please wait...", False)
        SelectAll()
        FORMMDI.MNU_EditDelete()
        FORMMenus.DoZoom("Fit", DiagramWS)
        FORMMenus.DoZoom("100", DiagramWS)
        CancelForm.Close()
    End Sub

#End Region

    ' Workspace Toolbox button clicks
    Private Sub RenveviaLabelPoweredBy1_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles AftLabelPoweredBy1.ItemClick
        Process.Start("https://products.example/PSIM")
    End Sub

    Private Sub BTN_AlertText_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BTN_AlertText.ItemClick
        FORMMDI.BTN_AlertText_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Hides the magnifier when the pointer leaves the diagram; nothing happens if the magnifier
    ''' form has not been created.
    ''' </summary>
    Private Sub DiagramWS_MouseLeave(sender As Object, e As EventArgs) Handles DiagramWS.MouseLeave
        If FormMagnifier Is Nothing Then
            Exit Sub
        Else
            If FormMagnifier.Visible Then
                FormMagnifier.MagnifierHide()
            End If
        End If
    End Sub
    Private Sub Splitter_Undefined_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Splitter_Undefined.Paint

        'Add a border around the control.
        e.Graphics.DrawLine(New Pen(New SolidBrush(ControlPaint.Dark(Splitter_Undefined.BackColor))), New Point(e.ClipRectangle.Location), New Point(e.ClipRectangle.Left, e.ClipRectangle.Bottom))
        ' The right edge is drawn at Left + Width - 1 because the clip rectangle's Right lies one
        ' pixel outside the painted area; both lines follow the clip rectangle, not the control
        ' bounds.
        e.Graphics.DrawLine(New Pen(New SolidBrush(ControlPaint.Dark(Splitter_Undefined.BackColor))), New Point(e.ClipRectangle.Left + e.ClipRectangle.Width - 1, e.ClipRectangle.Top), New Point(e.ClipRectangle.Left + e.ClipRectangle.Width - 1, e.ClipRectangle.Bottom))

    End Sub

    ' Workspace Toolbox mouse leaves
    Private Sub ToolboxPipe_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Call TooltipTools.HideToolTipHTML()
    End Sub

    Private Sub ToolboxAnnotation_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Call TooltipTools.HideToolTipHTML()
    End Sub


#Region "Dock panel subs"

    Private Sub DockPanel1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DockPanel1.Click

    End Sub
    ' Can't close the Tool window using the x. 
    Private Sub DockPanel1_ClosingPanel(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Docking.DockPanelCancelEventArgs) Handles DockPanel1.ClosingPanel
        ' Cancelling the close keeps the panel alive and re-docks it on the left, so the close
        ' button shown while floating acts as a return to the dock.
        e.Cancel = True
        DockPanel1.Dock = DockingStyle.Left
    End Sub
    ' The form needs to have a name for User Preferences to save the form's position
    Private Sub DockPanel1_DockChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DockPanel1.DockChanged
        ' The close button is shown only while floating, where ClosingPanel turns a close into
        ' re-docking.
        If (DockPanel1.Dock = DockingStyle.Float) Then
            DockPanel1.Options.ShowCloseButton = True
            DockPanel1.FloatForm.Name = "Tools"

        Else
            DockPanel1.Options.ShowCloseButton = False
        End If
    End Sub
    ' Return a standard size for the toolbar
    Private Function ToolbarSize(ByVal TestWidth As Integer) As Size
        ' Snaps any width to one of three sizes built from 72, 108 or 144 (two, three or four
        ' times 36), plus the strip's horizontal padding and a 4-pixel border. Each width is
        ' paired with a height of 540, 400 or 300. With zero padding, 50 gives 76 by 540, 120
        ' gives 112 by 400 and 200 gives 148 by 300; any width from MinWidth to MaxWidth, even
        ' 140, snaps to the default.
        Dim ToolbarMinWidth As Integer = 600
        Dim MinWidth As Integer = 72 + ToolStrip1.Padding.Left + ToolStrip1.Padding.Right + 4
        Dim DefaultWidth As Integer = 108 + ToolStrip1.Padding.Left + ToolStrip1.Padding.Right + 4
        Dim MaxWidth As Integer = 144 + ToolStrip1.Padding.Left + ToolStrip1.Padding.Right + 4
        ' Zero heights leave the strip's height unconstrained while fixing its width range.
        ToolStrip1.MinimumSize = New Size(MinWidth, 0)
        ToolStrip1.MaximumSize = New Size(MaxWidth, 0)
        If TestWidth < MinWidth Then
            TestWidth = MinWidth
            ToolbarMinWidth = 540
        ElseIf TestWidth > MaxWidth Then
            TestWidth = MaxWidth
            ToolbarMinWidth = 300
        Else
            TestWidth = DefaultWidth
            ToolbarMinWidth = 400
        End If
        ToolbarSize = New Size(TestWidth, ToolbarMinWidth)
    End Function
    'Keep the toolbar width at a multiple of the button width (w/ extra padding for the border)
    Private Sub DockManager1_EndSizing(ByVal sender As Object, ByVal e As EndSizingEventArgs) Handles DockManager1.EndSizing
        If e.Panel Is DockPanel1 Then
            ' Adds 4 more pixels to the snapped width for the panel frame; a floating panel's form
            ' gets the same client size so the float window matches.
            Dim NewSize As Size = ToolbarSize(e.Panel.Width)
            NewSize.Width = NewSize.Width + 4
            e.Panel.Size = NewSize
            If e.Panel.FloatForm Is Nothing Then Exit Sub
            e.Panel.FloatForm.ClientSize = NewSize
        End If
    End Sub
    'Don't allow the toolbar to get docked next to a tabbed document
    Private Sub DockManager1_StartDocking(ByVal sender As Object, ByVal e As DockPanelCancelEventArgs) Handles DockManager1.StartDocking
        ' These options are turned off each time docking starts, so the panel cannot be dropped as
        ' a tab, at the top or bottom, or as fill; left and right docking keep their settings.
        e.Panel.Options.AllowDockAsTabbedDocument = False
        e.Panel.Options.AllowDockTop = False
        e.Panel.Options.AllowDockBottom = False
        e.Panel.Options.AllowDockFill = False
    End Sub

#End Region
    ''' <summary>
    ''' Walks every object in the diagram document and, for pipes, resets ColorMapColor when no VR
    ''' color map applies. The pipe takes its pen color, which is then replaced by its link color
    ''' when one is set; pipes with an empty link color keep the pen-based color.
    ''' </summary>
    Private Sub LoopThroughWorkspacePipes()
        Dim doc As Northwoods.Go.GoLayerCollectionObjectEnumerator = DiagramWS.Document.GetEnumerator()
        While doc.MoveNext()
            If TypeOf doc.Current() Is AFTView_Pipe Then
                Dim newPipe As AFTView_Pipe = CType(doc.Current(), AFTView_Pipe)
                Dim linkColor As Color = CType(doc.Current(), AFTView_Pipe).AFTPipe.WkspLinkPipeColor
                ' Set default color for all pipes that don't have color maps
                Dim VRColorMapOptions As Integer = 1 'VR color mapping is option set bit 1
                ' Either a clear VR color-map option bit or a zero map entry for CurrentVRImage
                ' selects the default coloring.
                If GetBit(VRColorMapOptions, Graphics.VisualOutput.VRColorMapOptions) = 0 Or Graphics.VisualOutput.VRColorMaps(Graphics.VisualOutput.CurrentVRImage) = 0 Then
                    If newPipe.PenColor <> WorkspacePref.PipeColor Then
                        newPipe.ColorMapColor = newPipe.PenColor
                    Else
                        newPipe.ColorMapColor = WorkspacePref.PipeColor
                    End If
                    ' Applicable for Shape File Pipes
                    If linkColor.IsEmpty Then
                        Continue While
                    End If
                    newPipe.ColorMapColor = linkColor
                End If

            End If
        End While
    End Sub


#Region "Slider Functions"
    Friend Sub SLD_TimeStep_WS_Scroll(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles SLD_TimeStep_WS.Scroll
    End Sub

    Friend Sub SetupSlider_WS(Optional ByRef TimeStep As Integer = -1)
    End Sub

    Private Sub BTN_TimeStep_ToBeginning_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_TimeStep_ToBeginning.Click
        With SLD_TimeStep_WS
            ' Assigning Value raises the slider's change events, whose handlers here are empty.
            .Value = .Minimum
        End With
    End Sub
    Private Sub BTN_TimeStep_BackOne_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_TimeStep_BackOne.Click
        With SLD_TimeStep_WS
            ' The guard leaves the value unchanged at Minimum instead of stepping below the
            ' slider's range.
            If .Value > .Minimum Then .Value = .Value - 1
        End With
    End Sub
    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

    End Sub
    Private Sub BTN_TimeStep_ForwardOne_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_TimeStep_ForwardOne.Click
        With SLD_TimeStep_WS
            If .Value < .Maximum Then .Value = .Value + 1
        End With
    End Sub

    Private Sub BTN_TimeStep_ToEnd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_TimeStep_ToEnd.Click
        With SLD_TimeStep_WS
            .Value = .Maximum
        End With
    End Sub

    Private Sub btn_PrinterPageSetupClose_Click(sender As Object, e As EventArgs) Handles btn_PrinterPageSetupClose.Click
        ' Closes the popup through the editor that owns the popup control, since this button sits
        ' inside that popup.
        CType(RepositoryItemPopupContainerEdit1.PopupControl.OwnerEdit, PopupBaseEdit).ClosePopup()
    End Sub

    Private Sub SLD_TimeStep_WS_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles SLD_TimeStep_WS.ValueChanged
    End Sub

#End Region
    Private Sub ContextMenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ContextMenuStrip1.ItemClicked

        ' The clicked item's text is stored in the annotation tool's Tag before the workspace
        ' switches to annotate mode.
        ToolboxAnnotation.Tag = e.ClickedItem.Text

        WorkspaceMode = workspaceModeEnum.workspaceModeAnnotate

    End Sub

    ''' <summary>
    ''' Loads the color-map info and animation settings of the current color-map layer when its ID
    ''' is above 0, and sizes the step trackbar to TotalTimeSteps. With reset, it returns step and
    ''' time to the start under PreventTextUpdate so the text handlers do not reapply a frame. The
    ''' time legend is refreshed in every case.
    ''' </summary>
    Friend Sub SetWorkspaceAnimation(Optional reset As Boolean = False)
        If FORMMDI.WorkspaceLayers.CurrentColorMapLayerID() > 0 Then
            currentmapinfo = ColorMapInfoByLayer(FORMMDI.WorkspaceLayers.CurrentColorMapLayerID())
            currentaniminfo = ColorMapInfoByLayer(FORMMDI.WorkspaceLayers.CurrentColorMapLayerID()).AnimSettings
        End If

        RepositoryItemZoomTrackBar2.Maximum = TransientControl.TotalTimeSteps

        If reset Then
            PreventTextUpdate = True
            TB_Step.EditValue = 0
            CurrentAnimStep = 0
            CurrentAnimTime = TransientControl.StartTimeSeconds
            TXT_Step.EditValue = CurrentAnimStep
            TXT_Time.EditValue = Format(CurrentAnimTime, "0.0000")
            PreventTextUpdate = False
        End If

        UpdateAnimTimeLegend()
    End Sub

    Private Sub RepositoryItemZoomTrackBar3_EditValueChanging(sender As Object, e As ChangingEventArgs) Handles RepositoryItemZoomTrackBar2.EditValueChanging
        Dim trackbar As TrackBarControl = TryCast(sender, TrackBarControl)

        Dim eValue As Integer = Convert.ToInt32(e.NewValue)
        ' Rejects any value that is not a multiple of SmallChange, so the trackbar lands only on
        ' whole increments; with SmallChange 5, 12 is cancelled and 15 is accepted.
        e.Cancel = eValue Mod trackbar.Properties.SmallChange <> 0
    End Sub
    Private Sub RepositoryItemZoomTrackBar3_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles RepositoryItemZoomTrackBar2.MouseDown
        ' TBStepMousedown marks a user drag. TB_Step_EditValueChanged follows the trackbar only
        ' while it is set, so code writes to TB_Step from playback or resets leave the step and
        ' time alone.
        TBStepMousedown = True
    End Sub
    Private Sub TB_Step_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TB_Step.EditValueChanged
        If TBStepMousedown Then
            CurrentAnimStep = TB_Step.EditValue
            ' Time is derived from the step: with StartTimeSeconds 0 and TimeStepSeconds 0.01,
            ' step 25 gives 0.25 s. The frame itself is applied only on mouse up.
            CurrentAnimTime = TransientControl.StartTimeSeconds + CurrentAnimStep * TransientControl.TimeStepSeconds
        End If
    End Sub
    Private Sub RepositoryItemZoomTrackBar3_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles RepositoryItemZoomTrackBar2.MouseUp
        TBStepMousedown = False
        ' On release the drag is committed. PreventTextUpdate is not raised here, so while it is
        ' clear the text-box writes below also run their change handlers.
        CurrentAnimStep = TB_Step.EditValue

        TXT_Step.EditValue = CurrentAnimStep
        TXT_Time.EditValue = Format(CurrentAnimTime, "0.0000")


        ' During playback the worker applies frames itself, so a frame is applied here only when
        ' the worker is idle.
        If Not WSAnimationWorker.IsBusy Then currentmapinfo.ApplyAnimationToWorkspace(CurrentAnimStep)
        UpdateAnimTimeLegend()
    End Sub
    Private Sub TXT_Time_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TXT_Time.EditValueChanged
        ' Skips non-numeric entries and code-driven writes made under PreventTextUpdate.
        If Not IsNumeric(TXT_Time.EditValue) Or PreventTextUpdate Then Exit Sub

        ' The text is normalized to four decimals before it is read, so 0.05 becomes 0.0500; the
        ' write itself raises this handler again with the normalized value.
        TXT_Time.EditValue = Format(CSingle(CStr(TXT_Time.EditValue)), "0.0000")
        CurrentAnimTime = CSingle(TXT_Time.EditValue)

        'determine and set the timestep, then update slider
        CurrentAnimStep = (CurrentAnimTime - TransientControl.StartTimeSeconds) / TransientControl.TimeStepSeconds
        ' The flag keeps TXT_Step's handler from recomputing the time from the step and
        ' overwriting the text just typed.
        PreventTextUpdate = True
        TXT_Step.EditValue = CurrentAnimStep
        PreventTextUpdate = False

        If Not WSAnimationWorker.IsBusy Then currentmapinfo.ApplyAnimationToWorkspace(CurrentAnimStep)
        UpdateAnimTimeLegend()
    End Sub
    Private Sub TXT_Step_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TXT_Step.EditValueChanged
        If Not IsNumeric(TXT_Step.EditValue) Or PreventTextUpdate Then Exit Sub
        ' Only whole steps are used: CInt rounds a typed 2.6 to 3, and the time follows as
        ' StartTimeSeconds + step × TimeStepSeconds.
        TXT_Step.EditValue = CInt(TXT_Step.EditValue)
        CurrentAnimStep = CLng(TXT_Step.EditValue)
        CurrentAnimTime = TransientControl.StartTimeSeconds + CurrentAnimStep * TransientControl.TimeStepSeconds
        PreventTextUpdate = True

        ' Here the time is written without the four-decimal format, and the flag stops TXT_Time's
        ' handler from running on it.
        TXT_Time.EditValue = CurrentAnimTime
        PreventTextUpdate = False
        If Not WSAnimationWorker.IsBusy Then currentmapinfo.ApplyAnimationToWorkspace(CurrentAnimStep)
        UpdateAnimTimeLegend()
    End Sub

    Private Sub BTN_Play_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BTN_Play.ItemClick
        ' Play is ignored while the worker runs, because RunWorkerAsync on a busy BackgroundWorker
        ' throws.
        If WSAnimationWorker.IsBusy Then Exit Sub
        PlayPipeAnimation()
    End Sub

    Private Sub PlayPipeAnimation()
        ' The time legend is dropped from the selection and both legends are made unselectable, so
        ' they cannot be moved while frames are drawn.
        If DiagramWS.Selection.Contains(lbl_AnimationTimeLegend) Then DiagramWS.Selection.Remove(lbl_AnimationTimeLegend)
        lbl_AnimationTimeLegend.Selectable = False
        LBL_AnimationLegend.Selectable = False

        ' PreventTextUpdate stays raised for the whole run so the text writes from ProgressChanged
        ' trigger no recomputation; Stop, Pause and StopRecordingPipeAnimation lower it again.
        PreventTextUpdate = True
        EnableAnimOptions(False)
        WSAnimationWorker.RunWorkerAsync()
    End Sub

    Private Sub BTN_Stop_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BTN_Stop.ItemClick
        ' CancelAsync only requests a stop, which DoWork sees at its next loop check, and
        ' RunWorkerCompleted then re-enables the controls. The reset below runs immediately and
        ' draws frame 0.
        If WSAnimationWorker.IsBusy Then WSAnimationWorker.CancelAsync()

        lbl_AnimationTimeLegend.Selectable = True
        LBL_AnimationLegend.Selectable = True

        TB_Step.EditValue = 0
        CurrentAnimStep = 0
        CurrentAnimTime = TransientControl.StartTimeSeconds
        TXT_Step.EditValue = CurrentAnimStep
        TXT_Time.EditValue = Format(CurrentAnimTime, "0.0000")
        PreventTextUpdate = False
        currentmapinfo.ApplyAnimationToWorkspace(0)
        UpdateAnimTimeLegend()
        ' Stopping ends any recording and opens the save dialog; the later RunWorkerCompleted call
        ' then returns early because the recording flag is already cleared.
        If PipeAnimationIsRecording Then StopRecordingPipeAnimation()
    End Sub

    Private Sub BTN_Pause_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BTN_Pause.ItemClick
        ' Pause cancels without resetting, so CurrentAnimStep keeps the last reported step, and
        ' the next Play resumes there since DoWork starts from CurrentAnimStep.
        If WSAnimationWorker.IsBusy Then WSAnimationWorker.CancelAsync()

        lbl_AnimationTimeLegend.Selectable = True
        LBL_AnimationLegend.Selectable = True
        PreventTextUpdate = False
    End Sub

    Private Sub BTN_Record_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BTN_Record.ItemClick
        ' Recording starts playback itself, so it is refused while the worker is already running.
        If WSAnimationWorker.IsBusy Then Return
        StartRecordingPipeAnimation()
    End Sub

    Private Sub WSAnimationWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles WSAnimationWorker.DoWork
        ' Runs off the UI thread. Each pass applies the frame for Timestep, reports it, advances
        ' by the speed's step size and sleeps 50 ms plus the speed's delay. It ends on
        ' cancellation or when Timestep reaches TotalTimeSteps, which sets FullAnimPlayed; with a
        ' total of 100 and a step of 30, the frames drawn are 0, 30, 60 and 90.
        Dim Timestep As Integer = CurrentAnimStep
        FullAnimPlayed = False
        Try
            Do While Not WSAnimationWorker.CancellationPending
                If Timestep >= TransientControl.TotalTimeSteps Then
                    FullAnimPlayed = True
                    Exit Do
                End If
                currentmapinfo.ApplyAnimationToWorkspace(Timestep)
                Dim output As WSAnimationBackgroundWorkerOutput
                output.timestep = Timestep
                ' Progress is a rounded percentage: step 25 of 200 gives 12.5, which CInt rounds
                ' to 12 by banker's rounding. The step itself travels in UserState to
                ' ProgressChanged.
                WSAnimationWorker.ReportProgress(CInt(Timestep / TransientControl.TotalTimeSteps * 100), output)
                ' Speed is reread on every pass, so changing it alters the pace mid-run. Speed 3
                ' advances by Frequency and waits 50 + 400 ms, while speed 12 advances by 3 ×
                ' Frequency with no extra delay.
                Timestep += GetStepSize(TB_Speed.EditValue)
                Threading.Thread.Sleep(50)
                Dim dblDelay As Integer = CInt(GetDelay(TB_Speed.EditValue) * 1000)
                If dblDelay > 0 Then
                    Threading.Thread.Sleep(dblDelay)
                End If
            Loop


        Catch ex As Exception
            ' Any error ends the loop, and RunWorkerCompleted still restores the controls
            ' afterwards.
            WSAnimationWorker.CancelAsync()
        End Try


    End Sub

    Private Sub WSAnimationWorker_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles WSAnimationWorker.ProgressChanged
        ' Mirrors the reported step into the shared fields and controls. TB_Step's handler ignores
        ' the write because no drag is active, and PreventTextUpdate holds off the text handlers.
        CurrentOutput = e.UserState
        With CurrentOutput
            CurrentAnimTime = TransientControl.StartTimeSeconds + .timestep * TransientControl.TimeStepSeconds
            TXT_Time.EditValue = Format(CurrentAnimTime, "0.0000")
            TXT_Step.EditValue = .timestep
            TB_Step.EditValue = .timestep
            CurrentAnimStep = .timestep
        End With
        UpdateAnimTimeLegend()

    End Sub

    Private Sub WSAnimationWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles WSAnimationWorker.RunWorkerCompleted
        ' Restores the controls after every run, whether it finished, was stopped or paused, or
        ' failed; only a full run rewinds to step 0 and redraws that frame.
        EnableAnimOptions(True)
        If FullAnimPlayed Then
            TB_Step.EditValue = 0
            CurrentAnimStep = 0
            CurrentAnimTime = TransientControl.StartTimeSeconds
            TXT_Step.EditValue = CurrentAnimStep
            TXT_Time.EditValue = Format(CurrentAnimTime, "0.0000")
            currentmapinfo.ApplyAnimationToWorkspace(0)
            UpdateAnimTimeLegend()
        End If

        ' A recording started through Record ends here when playback finishes on its own.
        If PipeAnimationIsRecording Then StopRecordingPipeAnimation()

        lbl_AnimationTimeLegend.Selectable = True
        LBL_AnimationLegend.Selectable = True

        If TransOutFile.FileIsOpen Then TransOutFile.CloseFile(False)

        WSAnimationWorker.Dispose()
    End Sub

    Private Sub UpdateAnimTimeLegend()
        ' The legend shows CurrentAnimTime passed through ConvertValue with the run's time and
        ' time-step units, to two decimals, labelled with the display unit for TimeUnits.
        Dim animTime As Single =
        ConvertValue(TransObjTypeEnum.TransObjTypePipe, CurrentAnimTime, TransientControl.TimeUnits, TransientControl.TimeStepUnits, -1)
        lbl_AnimationTimeLegend.TimestepText = "Time (" & GetCustomDisplayUnit(24, TransientControl.TimeUnits.Trim()) & "): " & Format(animTime, "0.00")
    End Sub

    ''' <summary>
    ''' Speeds 0 to 9 map to delays from 3 s down to 0.002 s; any other speed, including 10 and
    ''' above, adds nothing beyond the worker's fixed 50 ms.
    ''' </summary>
    Private Function GetDelay(ByVal speed As Integer) As Double
        'convert speed to delay
        Select Case speed
            Case 0
                Return 3
            Case 1
                Return 2
            Case 2
                Return 1
            Case 3
                Return 0.4
            Case 4
                Return 0.1
            Case 5
                Return 0.04
            Case 6
                Return 0.02
            Case 7
                Return 0.01
            Case 8
                Return 0.005
            Case 9
                Return 0.002
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Speeds 0 to 10 advance one Frequency interval per frame, and speeds 11 to 20 advance 2 to
    ''' 1000 intervals; speed 14 with a Frequency of 5 advances 50 steps. Any other speed returns 1,
    ''' not scaled by Frequency.
    ''' </summary>
    Private Function GetStepSize(ByVal speed As Integer) As Integer
        'convert speed to stepsize
        Select Case speed
            Case 0 To 10
                Return 1 * TransientControl.Frequency
            Case 11
                Return 2 * TransientControl.Frequency
            Case 12
                Return 3 * TransientControl.Frequency
            Case 13
                Return 5 * TransientControl.Frequency
            Case 14
                Return 10 * TransientControl.Frequency
            Case 15
                Return 20 * TransientControl.Frequency
            Case 16
                Return 40 * TransientControl.Frequency
            Case 17
                Return 100 * TransientControl.Frequency
            Case 18
                Return 200 * TransientControl.Frequency
            Case 19
                Return 400 * TransientControl.Frequency
            Case 20
                Return 1000 * TransientControl.Frequency
            Case Else
                Return 1
        End Select
    End Function
    ''' <summary>
    ''' Locks Play, Record and the step and time inputs during playback; Stop and Pause are not
    ''' touched, so a run can still be ended.
    ''' </summary>
    Private Sub EnableAnimOptions(ByVal enable As Boolean)
        If enable Then
            BTN_Play.Enabled = True
            BTN_Record.Enabled = True

            TXT_Step.Enabled = True
            TXT_Time.Enabled = True
            TB_Step.Enabled = True
        Else
            BTN_Play.Enabled = False
            BTN_Record.Enabled = False
            TXT_Step.Enabled = False
            TXT_Time.Enabled = False
            TB_Step.Enabled = False
        End If
    End Sub

    Friend Sub StartRecordingPipeAnimation()
        ' The capture folder under the user's temp directory is created if missing and emptied of
        ' files before each recording.
        Dim folderPath As String = My.Computer.FileSystem.SpecialDirectories.Temp + "\RENVEVIAMovie"
        If Not System.IO.Directory.Exists(folderPath) Then
            System.IO.Directory.CreateDirectory(folderPath)
        End If
        Dim rect As Rectangle
        'check and clear for any other files exists in the temp directory 
        For Each f As String In System.IO.Directory.GetFiles(folderPath, "*")
            System.IO.File.Delete(f)
        Next
        ' The capture rectangle is the diagram's display area in screen coordinates.
        rect.Location = DiagramWS.PointToScreen(DiagramWS.DisplayRectangle.Location)
        rect.Width = DiagramWS.DisplayRectangle.Width
        rect.Height = DiagramWS.DisplayRectangle.Height
        ' Playback starts only if the recorder started; the flag lets Stop and RunWorkerCompleted
        ' end the recording.
        If PipeAnimationRecorder.RecordStart(rect, False) Then
            ' Animation On
            PipeAnimationIsRecording = True
            PreventTextUpdate = True

            'must directly call the play the pipe animation instead of the button click event
            PlayPipeAnimation()
        End If
    End Sub

    Friend Sub StopRecordingPipeAnimation()
        ' Both Stop and RunWorkerCompleted call this, and the flag check keeps a second call from
        ' opening another dialog.
        If PipeAnimationIsRecording = False Then
            Exit Sub
        End If
        PipeAnimationRecorder.RecordStop()
        PipeAnimationIsRecording = False
        PreventTextUpdate = False
        Dim saveFileDialog1 As New SaveFileDialog

        saveFileDialog1.Title = "Save Recording As"
        saveFileDialog1.Filter = "MP4 Movie (*.mp4)|*.mp4|Windows Movie File (*.wmv)|*.wmv"
        Dim doExportToMovie As Boolean
        ' The dialog preselects the format used last time; the choice is written back to the
        ' preferences only when the user saves.
        If GeneralPref.GraphAnimationFilePreference.ToUpper = "WMV" Then
            saveFileDialog1.FilterIndex = 2
        Else
            saveFileDialog1.FilterIndex = 1
        End If

        If (saveFileDialog1.ShowDialog() = DialogResult.OK) Then
            Me.Cursor = Cursors.WaitCursor
            If saveFileDialog1.FilterIndex = 2 Then
                GeneralPref.GraphAnimationFilePreference = "WMV"
            Else
                GeneralPref.GraphAnimationFilePreference = "MP4"
            End If
            Write_INI_GeneralPref()
            ' The format is taken from the file name's last three letters, not from the filter
            ' index; a name ending in neither MP4 nor WMV leaves doExportToMovie False and shows
            ' the error message.
            Dim Last3Chr As String = saveFileDialog1.FileName.Substring(saveFileDialog1.FileName.Length - 3).ToUpper()
            If Last3Chr = "MP4" Then
                doExportToMovie = PipeAnimationRecorder.RecordCopy(saveFileDialog1.FileName)
            ElseIf Last3Chr = "WMV" Then
                doExportToMovie = PipeAnimationRecorder.RecordCopyToWMV(saveFileDialog1.FileName)
            End If
            If doExportToMovie Then
                ShowMessage(saveFileDialog1.FileName & " saved successfully.", MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            Else
                ShowMessage("Error saving " & saveFileDialog1.FileName & ".", MessageBoxButtons.OK, MessageBoxIcon.Error, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)

            End If
            Me.Cursor = Cursors.Default
        End If

    End Sub

End Class
