' Handles mouse, wheel, zoom and keyboard input on the visual report diagram, and drives the
' toolbar that animates pipe values over transient time steps. MouseDown acts on the current
' report mode: in annotate mode it starts a new annotation rectangle, and in normal mode it picks
' an object and selects it. MouseMove then grows that rectangle, and it also sets the rubber-band
' selection style from the drag direction. EnablePipeAnimation builds the colors, the tab page
' control and the annotations, and then puts the animation in Stop mode. The PipeAnimationMode
' setter acts as the state machine for the buttons and the background worker, while the
' PipeAnimationCurrentStep setter clamps the step, updates the step and time displays, and
' redraws. Several handlers call StoreTextLocations, which copies the title and legend positions
' into VisualOutput.
Imports System.Windows.Forms.DataVisualization.Charting
Imports Northwoods.Go
Imports EGIS.ShapeFileLib
Imports ImpMapInterface
Imports DevExpress.XtraEditors.ZoomTrackBarEditControl
Imports DevExpress.XtraGrid
Imports DevExpress.XtraCharts
Imports System.Windows

Partial Friend Class VisualReport_Form
    Inherits System.Windows.Forms.Form

    Private Sub DiagramVR_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DiagramVR.MouseDown

        ' Stored in document coordinates so MouseMove can compare the current point against it and
        ' choose the rectangle-selection style.
        StartPoint = DiagramVR.LastInput.DocPoint

        '********** track existing annotation
        GoCurrentAnnotation = Nothing
        SelectedGoObject = Nothing

        Dim goo As GoObject
        Dim goparent As GoObject

        ' A middle press installs the pan tool, unless the mouse wheel is disabled. In that case
        ' control falls to the Else branch, where only StoreTextLocations runs because the button
        ' is not Left.
        If e.Button = MouseButtons.Middle And Not DisableMouseWheel Then ' middle mouse mimic zoomin to mouse point of map

            DiagramVR.Tool = New AFTPan(DiagramVR)

        Else

            If e.Button = MouseButtons.Left Then

                Select Case mvarVisualReportMode

                    Case visualReportModeEnum.visualreportModeAnnotate

                        ' Selection is switched off so that dragging sizes the new annotation
                        ' instead of rubber-band selecting objects.
                        DiagramVR.AllowSelect = False

                        ' The annotation starts as a 1x1 box at the click point, and MouseMove
                        ' stretches it while the left button is held.
                        GoCurrentAnnotation = New AFTView_Annotation
                        GoCurrentAnnotation.Position = DiagramVR.LastInput.DocPoint
                        GoCurrentAnnotation.Size = New SizeF(1, 1)
                        DiagramVR.Document.Add(GoCurrentAnnotation)

                        DiagramVR.Document.LinksLayer.MoveAfter(Nothing, GoCurrentAnnotation) 'move it to the back

                    Case visualReportModeEnum.visualreportModeNone

                        ' Picks the object under the click point, and the selection is cleared
                        ' straight after so that a click on empty space leaves nothing selected.
                        goo = DiagramVR.PickObject(True, True, DiagramVR.LastInput.DocPoint, False)
                        DiagramVR.Selection.Clear()

                        If goo Is Nothing Then Exit Select

                        ' Select Case True runs only the first branch whose TypeOf test matches,
                        ' so the order of the branches decides how each object maps to goparent.
                        Select Case True
                            Case TypeOf goo Is AFTDiagramLabel, TypeOf goo Is AFTDiagramPipeRealLink

                                ' Labels and real pipe links resolve to their parent object, so
                                ' SelectedGoObject refers to the owning object rather than the
                                ' piece that was clicked.
                                goparent = goo.Parent

                                If TypeOf goo Is AFTDiagramLabel Then

                                    Try
                                        DiagramVR.Selection.Add(goo)
                                        ' A zero-offset move of the label onto its own location.
                                        ' Any exception is swallowed so that a label which cannot
                                        ' move does not abort the click.
                                        goo.DoMove(DiagramVR, goo.Location, goo.Location)
                                    Catch ex As Exception
                                    End Try

                                End If

                            Case TypeOf goo Is AFTDiagramImage, TypeOf goo Is AFTView_Pipe, TypeOf goo Is AFTView_Annotation, TypeOf goo Is AFTDiagramAnnotationLine
                                goparent = goo

                            Case TypeOf goo Is AFTView_Junction
                                ' A junction resolves to its Image, not to the junction object
                                ' itself.
                                goparent = CType(goo, AFTView_Junction).Image

                            Case Else
                                ' Any other object is only repainted, and goparent stays Nothing,
                                ' so nothing is selected.
                                goo.InvalidateViews()

                        End Select

                        ' goparent is also Nothing when a clicked label or pipe link has no
                        ' parent.
                        If goparent Is Nothing Then Exit Select
                        SelectedGoObject = goparent

                End Select

            End If

            ' Runs on every press that is not a pan, including right-button presses.
            StoreTextLocations()

        End If

    End Sub


    ''' <summary>
    ''' When False, the trackbar value can change without zooming the diagram.
    ''' </summary>
    Friend Property tb_ZoomGlobalTrackEnable() As Boolean
    Private Sub tb_ZoomGlobalTrack_ValueChanged1(sender As Object, e As EventArgs) Handles tb_ZoomGlobalTrack.EditValueChanged

        If tb_ZoomGlobalTrackEnable Then FORMMenus.DoZoom(tb_ZoomGlobalTrack.EditValue.ToString, DiagramVR)

        ' The step size depends on the zoom value: above 20 it is 10, and at 20 or below it is 1.
        ' For example, a value of 35 gives SmallChange 10.
        If tb_ZoomGlobalTrack.EditValue > 20 Then
            RepositoryItemZoomTrackBar1.SmallChange = 10

        ElseIf (tb_ZoomGlobalTrack.EditValue <= 20) And _
               (tb_ZoomGlobalTrack.EditValue >= 10) Then

            RepositoryItemZoomTrackBar1.SmallChange = 1

        ElseIf tb_ZoomGlobalTrack.EditValue < 10 Then
            RepositoryItemZoomTrackBar1.SmallChange = 1


        End If
    End Sub
    Private Sub RepositoryItemZoomTrackBar1_ButtonPressed(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles RepositoryItemZoomTrackBar1.ButtonPressed

        ' Snaps the value down to a multiple of SmallChange. For example, 37 with SmallChange 10
        ' becomes 37 - 7 = 30, and with SmallChange 1 the value is unchanged.
        tb_ZoomGlobalTrack.EditValue = tb_ZoomGlobalTrack.EditValue - tb_ZoomGlobalTrack.EditValue Mod RepositoryItemZoomTrackBar1.SmallChange

    End Sub

    Private Sub tb_Zoom100_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tb_Zoom100.ItemClick

        FORMMenus.DoZoom(CStr(100), DiagramVR)

    End Sub


    Private Sub tb_ZoomFit_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tb_ZoomFit.ItemClick

        FORMMenus.DoZoom("Fit", DiagramVR)

    End Sub

    Private Sub DiagramVR_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles DiagramVR.MouseHover
        SetCursor()
    End Sub
    ''' <summary>
    ''' Sets the cross cursor only in annotate mode; in every other mode the cursor is left as it
    ''' is.
    ''' </summary>
    Public Sub SetCursor()

        If mvarVisualReportMode = visualReportModeEnum.visualreportModeAnnotate Then
            DiagramVR.Cursor = Cursors.Cross
        End If
    End Sub

    Private Sub DiagramVR_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DiagramVR.MouseLeave

        SetCursor()

        'reset magnifier
        If FormMagnifierVR Is Nothing Then Exit Sub
        ' The magnifier is hidden when the pointer leaves the diagram, so it does not stay on
        ' screen showing a stale area.
        If FormMagnifierVR.Visible Then
            FormMagnifierVR.MagnifierHide()
        End If

    End Sub

    Private Sub DiagramVR_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DiagramVR.MouseEnter

        SetCursor()

    End Sub

    Private Sub DiagramVR_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DiagramVR.MouseMove

        ' Middle-button drags are left to the pan tool installed in MouseDown.
        If e.Button = MouseButtons.Middle Then Exit Sub

        SetCursor()

        Dim X As Integer
        Dim Y As Integer

        ' The document coordinates are rounded to whole units when they are assigned to the
        ' Integer variables.
        With DiagramVR.LastInput.DocPoint
            X = .X
            Y = .Y
        End With

        If e.Button = MouseButtons.Left Then

            ' Dragging to the right of the start point selects every object that intersects the
            ' rectangle, and dragging left selects only fully contained objects. For example,
            ' StartPoint.X 100 and X 150 gives the intersect style.
            If StartPoint.X < X Then
                DiagramVR.SelectInRectangleStyle = GoPickInRectangleStyle.SelectableOnlyIntersectsBounds
            Else
                DiagramVR.SelectInRectangleStyle = GoPickInRectangleStyle.SelectableOnlyContained
            End If

            Select Case mvarVisualReportMode

                Case visualReportModeEnum.visualreportModeAnnotate
                    ' Width and height are the current point minus the annotation's top-left
                    ' corner, so the size follows the pointer as it moves.
                    GoCurrentAnnotation.Size = New SizeF(X - GoCurrentAnnotation.Left, Y - GoCurrentAnnotation.Top)
                    FormMDI.displayStatus(DiagramVR.LastInput.DocPoint.ToString & " " & GoCurrentAnnotation.Location.ToString & " " & GoCurrentAnnotation.Size.ToString & " " & Now)

                Case visualReportModeEnum.visualreportModeNone

                Case visualReportModeEnum.visualreportModePan


            End Select

        End If

        ' The title and legend positions are saved on every mouse move, not only when they change.
        StoreTextLocations()

        If FormMagnifierVR Is Nothing Then Exit Sub
        ' The magnifier follows the pointer only while MagnifierVisible is True.
        If FormMagnifierVR.MagnifierVisible Then FormMagnifierVR.MagnifierShow(DiagramVR, (DiagramVR.LastInput.DocPoint), e.Location)

    End Sub


    Private Sub DiagramVR_ObjectDoubleClicked(ByVal sender As Object, ByVal e As GoObjectEventArgs) Handles DiagramVR.ObjectDoubleClicked

        StoreTextLocations()

    End Sub

#Region "Subroutines for Animation of Values."

    Private Sub BTN_TimeStep_ToBeginning_Click(sender As Object, e As EventArgs) Handles BTN_TimeStep_ToBeginning.Click
        With SLD_TimeStep
            .Value = .Minimum
        End With
    End Sub

    Private Sub BTN_TimeStep_BackOne_Click(sender As Object, e As EventArgs) Handles BTN_TimeStep_BackOne.Click
        With SLD_TimeStep
            ' Stops at Minimum instead of stepping below it; ForwardOne below clamps at Maximum in
            ' the same way.
            If .Value > .Minimum Then
                .Value -= 1
            End If
        End With
    End Sub

    Private Sub BTN_TimeStep_ForwardOne_Click(sender As Object, e As EventArgs) Handles BTN_TimeStep_ForwardOne.Click
        With SLD_TimeStep
            If .Value < .Maximum Then
                .Value += 1
            End If
        End With
    End Sub
    Private Sub BTN_TimeStep_ToEnd_Click(sender As Object, e As EventArgs) Handles BTN_TimeStep_ToEnd.Click
        With SLD_TimeStep
            .Value = .Maximum
        End With
    End Sub

    ''' <summary>
    ''' Copies the form-control positions of the title label and the legend picture into the VRTitle
    ''' and VRLegend fields of VisualOutput.
    ''' </summary>
    Private Sub StoreTextLocations()

        With VisualOutput
            .VRTitleX = LBL_Title.Left
            .VRTitleY = LBL_Title.Top

            .VRLegendX = PIC_Legend.Left
            .VRLegendY = PIC_Legend.Top
        End With
    End Sub
    ''' <summary>
    ''' Zooms about the cursor. The scale factor is 1 + Delta / 2400, so one wheel notch of Delta
    ''' 120 scales by 1.05 and Delta -120 scales by 0.95. For example, DocScale 1 becomes 1.05.
    ''' </summary>
    Private Sub DiagramVR_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DiagramVR.MouseWheel

        If DisableMouseWheel Then Exit Sub
        ' Wheel events that arrive while any mouse button is held are ignored.
        If e.Button <> MouseButtons.None Then Exit Sub

        Dim vi As GoInputEventArgs = DiagramVR.LastInput
        Dim oldPt As PointF = DiagramVR.DocPosition

        Dim newScl As Single = DiagramVR.DocScale * (1.0# + vi.Delta / 2400)

        ' The new scale is clamped to the range 0.00000001 to 2, so the diagram can neither zoom
        ' in past 2 nor reach a zero or negative scale.
        If newScl > 2 Then newScl = 2

        If newScl < 0.00000001 Then newScl = 0.00000001

        DiagramVR.DocScale = newScl

        ' After rescaling, the cursor's view point maps to a different document point. Shifting
        ' DocPosition by the difference brings the original document point back under the cursor.
        ' For example, with oldPt (0,0), the cursor at doc (100,100) and newPt (95,95), the new
        ' position is (5,5).
        Dim newPt As PointF = DiagramVR.ConvertViewToDoc(vi.ViewPoint)

        DiagramVR.DocPosition = New PointF(oldPt.X + vi.DocPoint.X - newPt.X, oldPt.Y + vi.DocPoint.Y - newPt.Y)

    End Sub

    Private Sub VisualForm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Keystrokes are swallowed unless the active control is a DevExpress mask text box, so
        ' typed characters only reach editable boxes.
        If TypeOf ActiveControl Is DevExpress.XtraEditors.TextBoxMaskBox Then
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Does nothing except restore the cursor unless the visual report is the primary window.
    ''' Otherwise it builds the color points and a 1000-entry color spectrum, rewinds to the start
    ''' time and step 0, and then shows the settings control and the annotations.
    ''' </summary>
    Friend Sub EnablePipeAnimation()

        Cursor = Cursors.WaitCursor
        If FORMMDI.PrimaryWindowActive <> PrimaryWindowEnum.VISUAL_REPORT_WINDOW Then
            Cursor = Cursors.Default
            Exit Sub
        End If
        GeneratePointsForPipeColoring()
        PipeAnimationColors = GenerateColorSpectrum(1000)
        PipeAnimationCurrentTime = TransientControl.StartTimeSeconds
        PipeAnimationCurrentStep = 0
        ' The settings control is created only once and is reused each time animation is enabled
        ' again.
        If PipeAnimationControl Is Nothing Then
            PipeAnimationControl = New VisualReportPipeAnimation_UC
        End If
        PipeAnimationControl.Initialize(VisualReportPipeAnimation_UC.FormUsageEnum.FormUsageQAP)
        PipeAnimationControl.BackColor = SystemColors.Control
        PipeAnimationControl.Dock = DockStyle.Fill
        PipeAnimationControl.Show()
        FORMMDIControls.tbPipeAnimation.Controls.Add(PipeAnimationControl)
        FORMMDIControls.tbPipeAnimation.PageEnabled = True
        FORMMDIControls.tbPipeAnimation.PageVisible = True
        FORMMDIControls.tabTop.SelectedTabPage = FORMMDIControls.tbPipeAnimation
        ShowColorMapAnnotation()
        ' The time annotation is shown only when the animated data type is neither Maximum nor
        ' Minimum.
        If VisualOutput.AnimateDataType <> PipeAnimationTypeEnum.Maximum AndAlso VisualOutput.AnimateDataType <> PipeAnimationTypeEnum.Minimum Then
            ShowTimeAnnotation()
        End If
        ' Setting Stop runs the mode setter, which stops any recording, resets the step to 0 and
        ' enables Play when there are time steps.
        PipeAnimationMode = AnimationModeEnum.AnimationModeStop 'This enables the commandbar...
        barAnimate.Visible = True
        ' The animation trackbar moves in units of the transient output frequency. For example,
        ' Frequency 10 gives SmallChange 10, LargeChange 50 and ticks every 10.
        RepositoryItemZoomTrackBar3.SmallChange = TransientControl.Frequency
        RepositoryItemZoomTrackBar3.LargeChange = TransientControl.Frequency * 5
        RepositoryItemZoomTrackBar3.TickFrequency = TransientControl.Frequency
        RepositoryItemZoomTrackBar3.SmallChangeUseMode = DevExpress.XtraEditors.Repository.SmallChangeUseMode.ArrowKeysAndMouse

        Cursor = Cursors.Default
        FORMVisual.RepositoryItemZoomTrackBar3.Maximum = TransientControl.TotalTimeSteps


    End Sub

    ''' <summary>
    ''' Removes the settings control from the tab but keeps it in PipeAnimationControl for reuse.
    ''' Setting NotUsed then disables every toolbar button and stops recording.
    ''' </summary>
    Friend Sub DisablePipeAnimation()

        barAnimate.Visible = False
        FORMMDIControls.tbPipeAnimation.Controls.Remove(PipeAnimationControl)
        FORMMDIControls.tbPipeAnimation.PageVisible = False
        FORMMDIControls.tbPipeAnimation.PageEnabled = False
        HideColorMapAnnotation()
        HideTimeAnnotation()
        PipeAnimationMode = AnimationModeEnum.AnimationModeNotUsed

    End Sub

    '---
    '--- This is for the animation display property forms.
    '---
    Friend Property PipeAnimationControl As VisualReportPipeAnimation_UC
    Friend Property PipeAnimationColorMapAnnotation As AFTAnimationColorMapAnnotation
    Friend Property PipeAnimationTimeAnnotation As AFTView_Annotation
    Friend Property PipeAnimationColors As Color()
    Friend Property PipeAnimationInitialValues As Single()

    ''' <summary>
    ''' The color map annotation is created once, at a fixed location and size, and is added to the
    ''' diagram document on every call. Its colors follow VRBackColor when that is set; otherwise
    ''' they follow the workspace diagram background and the junction label color.
    ''' </summary>
    Friend Sub ShowColorMapAnnotation()

        If PipeAnimationColorMapAnnotation Is Nothing Then
            PipeAnimationColorMapAnnotation = New AFTAnimationColorMapAnnotation
            With PipeAnimationColorMapAnnotation
                .Location = New PointF(512, 12)
                .Movable = True
                .Size = New SizeF(230, 218)
                .Resizable = False
            End With
        End If
        DiagramVR.Document.Add(PipeAnimationColorMapAnnotation)
        PipeAnimationColorMapAnnotation.Visible = True
        If VisualOutput.VRBackColor.IsEmpty Then

            PipeAnimationColorMapAnnotation.BackgroundColor = FORMWorkspace.DiagramWS.BackColor
            PipeAnimationColorMapAnnotation.borderColor = WorkspacePref.JctLabelColor
            PipeAnimationColorMapAnnotation.TextColor = WorkspacePref.JctLabelColor

        Else

            PipeAnimationColorMapAnnotation.BackgroundColor = VisualOutput.VRBackColor
            ' IdealTextColor picks a text color for the report background, and the border reuses
            ' that text color.
            PipeAnimationColorMapAnnotation.TextColor = JunctionImages.IdealTextColor(VisualOutput.VRBackColor)
            PipeAnimationColorMapAnnotation.borderColor = PipeAnimationColorMapAnnotation.TextColor

        End If

    End Sub

    Friend Sub HideColorMapAnnotation()
        If PipeAnimationColorMapAnnotation IsNot Nothing Then PipeAnimationColorMapAnnotation.Visible = False
    End Sub

    ''' <summary>
    ''' Works like ShowColorMapAnnotation, but for the time readout. The time annotation also wraps
    ''' an Annotation that holds its text and font.
    ''' </summary>
    Friend Sub ShowTimeAnnotation()

        If PipeAnimationTimeAnnotation Is Nothing Then
            PipeAnimationTimeAnnotation = New AFTAnimationTimeAnnotation
            PipeAnimationTimeAnnotation.AFTAnnotation = New Annotation(PipeAnimationTimeAnnotation)

            With PipeAnimationTimeAnnotation
                .Location = New PointF(752, 12)
                .Movable = True
                .Size = New SizeF(225, 32)
                .Resizable = False
                .AFTAnnotation.TextFont = VisualOutput.LegendFont
                ' The initial label shows a seconds unit with no value; the
                ' PipeAnimationCurrentStep setter replaces it with the current time.
                .AFTAnnotation.Text = "Time (" & GetCustomDisplayUnit(UnitsTypeEnum.unitMapScaleFactor, "seconds") & "):"
            End With

        End If
        ' The font is refreshed from LegendFont on every call, so a reused annotation picks up
        ' legend font changes.
        PipeAnimationTimeAnnotation.AFTAnnotation.TextFont = VisualOutput.LegendFont
        DiagramVR.Document.Add(PipeAnimationTimeAnnotation)
        PipeAnimationTimeAnnotation.Visible = True
        If VisualOutput.VRBackColor.IsEmpty Then

            PipeAnimationTimeAnnotation.BackgroundColor = FORMWorkspace.DiagramWS.BackColor
            PipeAnimationTimeAnnotation.borderColor = WorkspacePref.JctLabelColor
            PipeAnimationTimeAnnotation.TextColor = WorkspacePref.JctLabelColor

        Else

            PipeAnimationTimeAnnotation.BackgroundColor = VisualOutput.VRBackColor
            PipeAnimationTimeAnnotation.TextColor = JunctionImages.IdealTextColor(VisualOutput.VRBackColor)
            PipeAnimationTimeAnnotation.borderColor = PipeAnimationTimeAnnotation.TextColor

        End If

    End Sub

    Friend Sub HideTimeAnnotation()
        If PipeAnimationTimeAnnotation IsNot Nothing Then PipeAnimationTimeAnnotation.Visible = False
    End Sub

    Private Sub BTN_Play_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BTN_Play.ItemClick

        PlayPipeAnimation()

    End Sub

    Private Sub BTN_Record_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BTN_Record.ItemClick

        StartRecordingPipeAnimation()

    End Sub

    Private Sub BTN_Pause_ItemPress(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BTN_Pause.ItemPress

        PausePipeAnimation()

    End Sub

    Private Sub BTN_Stop_ItemPress(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BTN_Stop.ItemPress

        ' Stop while paused rewinds to step 0 and recalculates the pipe values there, but stays in
        ' Pause; in any other mode it calls StopPipeAnimation.
        If mPipeAnimationMode = AnimationModeEnum.AnimationModePause Then
            PipeAnimationCurrentStep = 0
            CalculatePipeValuesAnimate(PipeAnimationCurrentStep)
        Else
            StopPipeAnimation()
        End If

    End Sub

    Friend Property PipeAnimationMode() As AnimationModeEnum
        Get
            Return mPipeAnimationMode
        End Get
        Set(value As AnimationModeEnum)
            mPipeAnimationMode = value

            ' Any mode other than Play requests cancellation of a running background worker;
            ' CancelAsync only sets CancellationPending, and the worker must check it.
            If mPipeAnimationMode <> AnimationModeEnum.AnimationModePlay Then
                If PipeAnimationBackgroundWorker.IsBusy Then PipeAnimationBackgroundWorker.CancelAsync()
            End If

            Select Case mPipeAnimationMode

                Case AnimationModeEnum.AnimationModePlay
                    BTN_Play.Enabled = False
                    BTN_Record.Enabled = False
                    BTN_Pause.Enabled = True
                    BTN_Stop.Enabled = True
                    TB_Step.Enabled = False
                    TB_Speed.Enabled = True
                    TXT_Step.Enabled = False
                    TXT_Time.Enabled = False
                    If PipeAnimationControl IsNot Nothing Then
                        PipeAnimationControl.Enabled = False
                    End If
                Case AnimationModeEnum.AnimationModePause
                    ' Play and Record are disabled once the last step is reached. For example,
                    ' with TotalTimeSteps 200, a pause at step 200 disables both.
                    BTN_Play.Enabled = (PipeAnimationCurrentStep < TransientControl.TotalTimeSteps)
                    BTN_Record.Enabled = BTN_Play.Enabled
                    BTN_Pause.Enabled = False
                    BTN_Stop.Enabled = True
                    TB_Step.Enabled = True
                    TB_Speed.Enabled = True
                    TXT_Step.Enabled = True
                    TXT_Time.Enabled = True
                    If PipeAnimationControl IsNot Nothing Then
                        PipeAnimationControl.Enabled = True
                    End If
                Case AnimationModeEnum.AnimationModeStop
                    StopRecordingPipeAnimation()
                    PipeAnimationCurrentStep = 0
                    ' The step was just reset to 0, so Play is enabled whenever TotalTimeSteps is
                    ' above 0.
                    BTN_Play.Enabled = (PipeAnimationCurrentStep < TransientControl.TotalTimeSteps)
                    BTN_Record.Enabled = BTN_Play.Enabled
                    BTN_Pause.Enabled = False
                    BTN_Stop.Enabled = True
                    TB_Step.Enabled = True
                    TB_Speed.Enabled = True
                    TXT_Step.Enabled = True
                    TXT_Time.Enabled = True
                    If PipeAnimationControl IsNot Nothing Then
                        PipeAnimationControl.Enabled = True
                    End If
                Case AnimationModeEnum.AnimationModeNotUsed
                    StopRecordingPipeAnimation()
                    PipeAnimationCurrentStep = 0
                    BTN_Play.Enabled = False
                    BTN_Record.Enabled = False
                    BTN_Pause.Enabled = False
                    BTN_Stop.Enabled = False
                    TB_Step.Enabled = False
                    TB_Speed.Enabled = False
                    TXT_Step.Enabled = False
                    TXT_Time.Enabled = False
                Case Else
                    'When closing the form, the barManager thinks this form is active.
                    StopRecordingPipeAnimation()
                    PipeAnimationCurrentStep = 0
                    BTN_Play.Enabled = False
                    BTN_Record.Enabled = False
                    BTN_Pause.Enabled = False
                    BTN_Stop.Enabled = False
                    TB_Step.Enabled = True
                    TB_Speed.Enabled = True
                    TXT_Step.Enabled = True
                    TXT_Time.Enabled = True
                    If PipeAnimationControl IsNot Nothing Then
                        PipeAnimationControl.Enabled = True
                    End If
            End Select
        End Set
    End Property

    Friend Property PipeAnimationCurrentTime() As Single
        Get
            Return mPipeAnimationCurrentTime
        End Get
        Set(value As Single)
            mPipeAnimationCurrentTime = value
            ' The time is stored unrounded but displayed with four decimals.
            TXT_Time.EditValue = Format(value, "0.0000")
        End Set
    End Property

    Friend Property PipeAnimationCurrentStep() As Long
        Get
            Return mPipeAnimationCurrentStep
        End Get
        Set(value As Long)
            Dim Tback, TimeSec As Single
            ' While the step trackbar is being dragged, only the step and time boxes are
            ' previewed. The stored step, the annotation and the diagram are left unchanged.
            If TBStepMousedown Then 'Comes from TB_Step.ValueChanged
                TXT_Step.EditValue = value
                ' The previewed time is the start time plus value times TimeStepSeconds.
                TimeSec = value * TransientControl.TimeStepSeconds
                TXT_Time.EditValue = Format(TransientControl.StartTimeSeconds + TimeSec, "0.0000")
            Else
                ' A step past the end is clamped to TotalTimeSteps. If the clamped value equals
                ' the current step, the setter exits without updating anything; for example, with
                ' TotalTimeSteps 100 and current step 100, setting 105 does nothing.
                If value > TransientControl.TotalTimeSteps Then
                    value = TransientControl.TotalTimeSteps
                    If value = mPipeAnimationCurrentStep Then Exit Property
                End If
                mPipeAnimationCurrentStep = value
                TXT_Step.EditValue = mPipeAnimationCurrentStep
                TB_Step.EditValue = mPipeAnimationCurrentStep
                TXT_Step.Refresh()
                TB_Step.Refresh()
                ' The time is derived from the step. For example, a start of 0 s, step 50 and
                ' TimeStepSeconds 0.01 gives 0.5.
                PipeAnimationCurrentTime = TransientControl.StartTimeSeconds + (mPipeAnimationCurrentStep * TransientControl.TimeStepSeconds)
                If PipeAnimationTimeAnnotation IsNot Nothing Then
                    ' The current time is passed through ConvertValue with TimeUnits and
                    ' TimeStepUnits before it is displayed in the annotation with two decimals.
                    Tback = ConvertValue(TransObjTypeEnum.TransObjTypePipe, PipeAnimationCurrentTime, TransientControl.TimeUnits, TransientControl.TimeStepUnits, -1)
                    PipeAnimationTimeAnnotation.AFTAnnotation.Text = "Time (" & GetCustomDisplayUnit(UnitsTypeEnum.unitMapScaleFactor, TransientControl.TimeUnits.Trim) & "): " & Format(Tback, "0.00")
                End If
                DiagramVR.Invalidate()
                If PipeAnimationMode = AnimationModeEnum.AnimationModePlay Then
                    ' During Play, pending messages are pumped only when the background worker is
                    ' not busy.
                    If Not PipeAnimationBackgroundWorker.IsBusy Then Application.DoEvents()
                Else
                    ' Outside Play, Play and Record stay enabled only while steps remain.
                    BTN_Play.Enabled = (mPipeAnimationCurrentStep < TransientControl.TotalTimeSteps)
                    BTN_Record.Enabled = BTN_Play.Enabled
                End If
            End If
        End Set
    End Property

    Friend Sub PlayPipeAnimation()

        ' The mode is set first so that the buttons lock, and the worker is started only if it is
        ' not already running, so a repeated Play does not start a second run.
        PipeAnimationMode = AnimationModeEnum.AnimationModePlay
        If Not PipeAnimationBackgroundWorker.IsBusy Then PipeAnimationBackgroundWorker.RunWorkerAsync()

    End Sub
    Friend Sub StartRecordingPipeAnimation()

        ' Frames go into a subfolder of the user temp folder, and every file in it is deleted
        ' first so each recording starts empty.
        Dim MovieDirectory As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\RENVEVIAMovie"
        If Not System.IO.Directory.Exists(MovieDirectory) Then
            System.IO.Directory.CreateDirectory(MovieDirectory)
        End If
        Dim filePaths As String() = System.IO.Directory.GetFiles(MovieDirectory, "*")

        For Each filePath As String In filePaths
            System.IO.File.Delete(filePath)
        Next

        Dim RecordRect As New Rectangle
        ' The recorder gets the diagram's display area in screen coordinates. The recording flag
        ' is set and playback starts only if RecordStart returns True.
        RecordRect.Location = DiagramVR.PointToScreen(DiagramVR.DisplayRectangle.Location)
        RecordRect.Width = DiagramVR.DisplayRectangle.Width
        RecordRect.Height = DiagramVR.DisplayRectangle.Height

        If PipeAnimationRecorder.RecordStart(RecordRect, False) Then
            PipeAnimationIsRecording = True
            PlayPipeAnimation()
        End If
    End Sub

#End Region


End Class
