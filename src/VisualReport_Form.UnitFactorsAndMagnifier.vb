' Turns transient pipe output into per-pipe color gradients for the visual report diagram, and
' keeps the step, time and magnifier controls in sync with them. SetUnitConversionFactors gives a
' factor and offset so that a stored value becomes value * FactorY + OffsetY in display units.
' CalculatePipeValuesAnimate reads each enabled pipe's section values at the current step, maps
' each to a color and stores a ColorBlend on the pipe's VRObject; CalculatePipeValuesForMaxOrMin
' does the same from per-section extremes. The track bar, step box and time box all end in
' PipeAnimationCurrentStep and a recalculation, and the text boxes act only when ManualEdit was
' set by the key-press filter. Each calculation opens the transient output file first and closes
' it in a Finally.
Imports EGIS.ShapeFileLib
Imports EGIS.Projections
Imports System.Math
Imports System.Runtime.InteropServices
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository


Partial Friend Class VisualReport_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pairs one time step with color blends keyed by an integer.
    ''' </summary>
    Private Structure PipeAnimationBackgroundWorkerOutput
        Friend TimeStep As Integer
        Friend ColorBlends As Dictionary(Of Integer, Drawing2D.ColorBlend)
    End Structure


    ''' <summary>
    ''' Returns its results through ByRef so that a display value is stored * FactorY + OffsetY.
    ''' OffsetY is reset to 0 here, but FactorY is not, so a parameter with no matching case keeps
    ''' whatever FactorY the caller passed in (CalculatePipeValuesAnimate passes 1.0).
    ''' </summary>
    Friend Sub SetUnitConversionFactors(ByVal OutputParameter As transFilePipeEnum, _
            ByVal ConverToUnits As String, _
            ByRef FactorY As Single, _
            ByRef OffsetY As Single)

        Dim AbsUnits As String
        Dim AbsOffsetY As Single

        OffsetY = 0.0

        Select Case OutputParameter
            Case transFilePipeEnum.transFilePipePressureStag, _
                    transFilePipeEnum.transFilePipePressureStatic
                ' Absolute target units need no offset: the factor is the size of one psia in
                ' those units.
                If IsPressAbsolute(ConverToUnits) = True Then
                    FactorY = ConvertPressure(1, "psia", ConverToUnits, -1)
                Else
                    ' Gauge units go through their absolute counterpart: AbsUnits receives the
                    ' absolute unit and AbsOffsetY the value that 1 gauge unit becomes, so 1 -
                    ' AbsOffsetY shifts an absolute reading back to gauge. If 1 gauge unit came
                    ' back as 15.696 absolute, the offset would be -14.696.
                    CnvToAbsPress(1, ConverToUnits, AbsOffsetY, AbsUnits)
                    FactorY = ConvertPressure(1, "psia", AbsUnits, -1)
                    OffsetY = 1 - AbsOffsetY
                End If
            Case transFilePipeEnum.transFilePipeEGL, transFilePipeEnum.transFilePipeHGL, _
                    transFilePipeEnum.transFilePipeElevation, transFilePipeEnum.transFilePipeLiquidElevation, _
                    transFilePipeEnum.transFilePipeLiquidHeight
                FactorY = Convert_From_Feet(ConverToUnits)
            Case transFilePipeEnum.transFilePipeMassFlow, transFilePipeEnum.transFilePipeMassFlowDown, _
                    transFilePipeEnum.transFilePipeMassFlowUp
                FactorY = Convert_from_lbm_s(ConverToUnits, -1, -1, -1)
            Case transFilePipeEnum.transFilePipeMassFlowIntegrated, transFilePipeEnum.transFilePipeMassFlowDownIntegrated, _
                    transFilePipeEnum.transFilePipeMassFlowUpIntegrated
                FactorY = Convert_From_lbm(ConverToUnits)
            Case transFilePipeEnum.transFilePipeVolFlow, transFilePipeEnum.transFilePipeVolFlowDown, _
                transFilePipeEnum.transFilePipeVolFlowUp
                FactorY = Convert_From_CFS(ConverToUnits)
            Case transFilePipeEnum.transFilePipeVolFlowIntegrated, transFilePipeEnum.transFilePipeVolFlowDownIntegrated, _
                transFilePipeEnum.transFilePipeVolFlowUpIntegrated
                FactorY = Convert_From_Feet_Cubed(ConverToUnits)
            Case transFilePipeEnum.transFilePipeVelocity, transFilePipeEnum.transFilePipeVelocityDown, _
                    transFilePipeEnum.transFilePipeVelocityUp
                FactorY = Convert_From_FPS(ConverToUnits)
            Case transFilePipeEnum.transFilePipeVaporVolume
                FactorY = Convert_From_Feet_Cubed(ConverToUnits)
            Case transFilePipeEnum.transFilePctLiquidFull
                FactorY = Convert_From_decimal(ConverToUnits)
            ' Station, velocity ratio and friction factor are shown as stored, so only a factor of
            ' 1 is set.
            Case transFilePipeEnum.transFileLiquidStation
                FactorY = 1
            Case transFilePipeEnum.transFilePipeVmVsm
                FactorY = 1
            Case transFilePipeEnum.transFilePipeIm
                FactorY = Convert_From_FtPerFt(ConverToUnits)
            Case transFilePipeEnum.transFilePipeFFactor
                FactorY = 1
            Case transFilePipeEnum.transFilePipeTemperature, transFilePipeEnum.transFilePipeTemperatureInnerSurface, _
                transFilePipeEnum.transFilePipeTemperatureOuterSurface, transFilePipeEnum.transFilePipeTemperatureSaturation, _
                transFilePipeEnum.transFilePipeTemperatureStag
                ' Temperature scales differ by both size and zero point, so this call sets FactorY
                ' and OffsetY together.
                GetTemperatureConversionConstants(ConverToUnits, FactorY, OffsetY)
            Case transFilePipeEnum.transFilePipeTemperatureSuperheat
                ' Superheat is a temperature difference, so it is converted by scale only and
                ' OffsetY stays 0.
                FactorY = Convert_From_DeltaRankine(ConverToUnits)
            Case transFilePipeEnum.transFilePipeDynamicViscosity
                FactorY = Convert_From_lbm_p_sec_ft(ConverToUnits)
        End Select

    End Sub

    ''' <summary>
    ''' Blocks any value that is not a multiple of SmallChange; the nonzero remainder converts to
    ''' True. With SmallChange 5, a value of 12 leaves 2 and is cancelled, while 10 leaves 0 and is
    ''' kept.
    ''' </summary>
    Private Sub RepositoryItemZoomTrackBar3_EditValueChanging(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles RepositoryItemZoomTrackBar3.EditValueChanging
        Dim tb As DevExpress.XtraEditors.TrackBarControl = TryCast(sender, DevExpress.XtraEditors.TrackBarControl)
        Dim val As Integer = Convert.ToInt32(e.NewValue)
        e.Cancel = val Mod tb.Properties.SmallChange
    End Sub
    ''' <summary>
    ''' While the flag is set, TB_Step changes only record the step and the costly recalculation
    ''' waits for MouseUp.
    ''' </summary>
    Private Sub RepositoryItemZoomTrackBar3_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles RepositoryItemZoomTrackBar3.MouseDown
        TBStepMousedown = True
    End Sub


    ''' <summary>
    ''' Dragging updates the step without redrawing. Otherwise the value is applied only when
    ''' animation is stopped or paused; during playback this handler does nothing.
    ''' </summary>
    Private Sub TB_Step_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TB_Step.EditValueChanged
        If TBStepMousedown Then
            PipeAnimationCurrentStep = TB_Step.EditValue
        ElseIf PipeAnimationMode = AnimationModeEnum.AnimationModeStop Or PipeAnimationMode = GlobalDeclarations.AnimationModeEnum.AnimationModePause Then
            PipeAnimationCurrentStep = TB_Step.EditValue
            CalculatePipeValuesAnimate(PipeAnimationCurrentStep)
        End If
    End Sub

    ''' <summary>
    ''' Clears the drag flag and does the single recalculation for the position where the thumb was
    ''' released.
    ''' </summary>
    Private Sub RepositoryItemZoomTrackBar3_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles RepositoryItemZoomTrackBar3.MouseUp
        TBStepMousedown = False
        PipeAnimationCurrentStep = TB_Step.EditValue
        CalculatePipeValuesAnimate(PipeAnimationCurrentStep)
    End Sub
    ''' <summary>
    ''' Relative and AutoScale colors depend on the current step, while Minimum and Maximum are
    ''' independent of it. Any other type skips recalculation but still repaints.
    ''' </summary>
    Public Sub DiagramVRRefresh()
        Select Case VisualOutput.AnimateDataType
            Case PipeAnimationTypeEnum.Relative, PipeAnimationTypeEnum.AutoScale
                CalculatePipeValuesAnimate(PipeAnimationCurrentStep)
            Case PipeAnimationTypeEnum.Minimum, PipeAnimationTypeEnum.Maximum
                CalculatePipeValuesForMaxOrMin()
        End Select
        DiagramVR.Invalidate()
    End Sub

    ''' <summary>
    ''' Colors each enabled pipe by the per-section maximum or minimum over the whole transient,
    ''' chosen by the animate type. Any other type returns before the file is opened.
    ''' </summary>
    Private Sub CalculatePipeValuesForMaxOrMin()

        Dim MinMaxFlag As MaxMinEnum

        If VisualOutput.AnimateDataType = PipeAnimationTypeEnum.Maximum Then

            MinMaxFlag = MaxMinEnum.MaxFlag

        ElseIf VisualOutput.AnimateDataType = PipeAnimationTypeEnum.Minimum Then

            MinMaxFlag = MaxMinEnum.MinFlag

        Else
            Exit Sub
        End If

        ' The Finally below closes the file even when the exception is rethrown.
        TransOutFile.OpenFile(False, -1, False, False)

        Try
            For PI As Integer = 1 To MaxPipeIndex
                If VisualOutput.AnimatePipeTagsDisabled.Contains(PipeObj(PI).Number) Then Continue For
                Dim NSec As Integer
                Dim PipeSSValues() As Single

                ' The parameter -1 at step 0 is used only to learn NSec and get an array of that
                ' size; every element is overwritten by a summary value below.
                If Not TransOutFile.GetPipeWHValuesForEntirePipe( _
                    CType(-1, transFilePipeEnum), PipeObj(PI).Number, 0, NSec, PipeSSValues, -1) Then
                    ' One failed pipe ends the whole loop. The exception is passed on to the
                    ' caller below, and later pipes keep their previous blends.
                    Throw New Exception("GetPipeWHValuesForEntirePipe Failed")
                End If

                'Get Percentage Values for each segment
                Dim DrawPipeColors() As Color
                Dim DrawPipePositions() As Single
                Dim DrawColorBlend As Drawing2D.ColorBlend
                ReDim DrawPipeColors(NSec - 1)
                ReDim DrawPipePositions(NSec - 1)
                ' Sections are spread evenly along the pipe: with NSec = 5 the step is 0.25,
                ' giving positions 0, 0.25, 0.5, 0.75 and 1.
                Dim PositionStep As Single = 1 / (NSec - 1)
                Dim PositionCumulative As Single = 0
                For SI As Integer = 0 To NSec - 1
                    ' The summary call takes the display units itself, so FactorY and OffsetY are
                    ' not applied here as they are in animate mode.
                    PipeSSValues(SI) = TransOutFile.GetMaxMinTransWHSummaryValue( _
                        VisualOutput.AnimateParameter, PipeObj(PI).Number, SI, _
                        MinMaxFlag, VisualOutput.AnimateParameterUnits, False)
                    ' The color comes from the spectrum between the fixed scale limits; this path
                    ' uses FORMVisual's colors rather than Me's.
                    DrawPipeColors(SI) = SelectColorFromSpectrum(FORMVisual.PipeAnimationColors, PipeSSValues(SI), _
                        VisualOutput.AnimateScaleMin, VisualOutput.AnimateScaleMax)
                    DrawPipePositions(SI) = PositionCumulative
                    PositionCumulative += PositionStep
                Next
                DrawColorBlend = New Drawing2D.ColorBlend()
                DrawColorBlend.Colors = DrawPipeColors
                DrawColorBlend.Positions = DrawPipePositions
                ' Summing a Single step can stop short of exactly 1 (for example, 1/3 added three
                ' times), and a GDI+ ColorBlend needs its last position to be 1.
                If DrawColorBlend.Positions.Length > 0 Then
                    DrawColorBlend.Positions(DrawColorBlend.Positions.Length - 1) = 1
                End If
                PipeObj(PI).VRObject.ColorBlend = DrawColorBlend
            Next
        Catch ex As Exception
            ' Rethrows the original exception unchanged so the caller sees it; the Finally still
            ' closes the file.
            Throw
        Finally
            TransOutFile.CloseFile(False)
        End Try
    End Sub
    ''' <summary>
    ''' Relative mode shows each section's change from its step-0 value, and AutoScale shows the
    ''' value at the step. Any failure is swallowed, so pipes finished before it keep their new
    ''' blends and later pipes keep their old ones.
    ''' </summary>
    Private Sub CalculatePipeValuesAnimate(ByVal PipeAnimationCurrentStep As Long)
        Dim Step1 As Long = PipeAnimationCurrentStep
        Dim FactorY As Single = 1.0
        Dim OffsetY As Single = 0.0
        Dim UseAbsPressure As Boolean = False

        'Make sure time step info is loaded
        TransOutFile.OpenFile()


        Try
            '****************************************************************************
            'Find pipes without animate data
            '(critical pipes have no animate data)
            '****************************************************************************
            Dim AnimatePipeDisabled As New List(Of Integer)
            ' The disabled list holds pipe numbers, but the loops below run over pipe indices, so
            ' each number is mapped to an index.
            For Each TB As Integer In VisualOutput.AnimatePipeTagsDisabled
                AnimatePipeDisabled.Add(PipeIndexFromTag(TB))
            Next

            '****************************************************************************
            'Get Animate Values
            '****************************************************************************
            '   Get Unit Conversion Constants
            FORMVisual.SetUnitConversionFactors(VisualOutput.AnimateParameter, VisualOutput.AnimateParameterUnits, FactorY, OffsetY)
            '   Set Absolute Pressure Flag
            If IsUnitsInFamily(6, VisualOutput.AnimateParameterUnits) Then
                ' Gauge units in this family are converted section by section, using ambient
                ' pressure at each section's elevation instead of the fixed FactorY and OffsetY.
                If IsPressAbsolute(VisualOutput.AnimateParameterUnits) = False Then
                    UseAbsPressure = True
                End If
            End If
            If VisualOutput.AnimateDataType = PipeAnimationTypeEnum.Relative Then
                '****************************************************************************
                'Relative Animate
                '****************************************************************************
                'Step 1 - Load At Step 1 for each pipe
                For PI As Integer = 1 To MaxPipeIndex
                    If AnimatePipeDisabled.Contains(PI) Then Continue For
                    ' Caches the file's index for this pipe so later reads can pass it instead of
                    ' looking the pipe up again.
                    PipeObj(PI).VRAnimateFilePipeIndex = TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, PipeObj(PI).Number, 0)
                    Dim NSec As Integer
                    Dim InitialSSValues() As Single
                    ' Step 0 supplies the baseline that later steps are measured against in
                    ' Relative mode.
                    If Not TransOutFile.GetPipeWHValuesForEntirePipe( _
                        VisualOutput.AnimateParameter, PipeObj(PI).Number, 0, _
                        NSec, InitialSSValues, PipeObj(PI).VRAnimateFilePipeIndex) Then
                        Throw New Exception("GetPipeWHValuesForEntirePipe Failed")
                    End If

                    ' ReDim gives NSec + 1 elements; only 0 to NSec - 1 are filled and read.
                    ReDim PipeObj(PI).VRAnimateSSVal(NSec)
                    If UseAbsPressure Then
                        ReDim PipeObj(PI).VRAnimatePAmb(NSec)
                    End If
                    For SI As Long = 0 To NSec - 1
                        If UseAbsPressure Then
                            ' Ambient pressure is taken at the section elevation ZSec, so the
                            ' gauge conversion varies along a pipe that changes height.
                            PipeObj(PI).VRAnimatePAmb(CInt(SI)) = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(PI).ZSec(SI), 0)
                            PipeObj(PI).VRAnimateSSVal(CInt(SI)) = ConvertPressure(InitialSSValues(CInt(SI)), UnitFamily(6).BaseUnit, _
                                VisualOutput.AnimateParameterUnits, PipeObj(PI).VRAnimatePAmb(CInt(SI)))
                        Else
                            ' The baseline is stored in display units, so the later subtraction
                            ' compares like with like.
                            PipeObj(PI).VRAnimateSSVal(CInt(SI)) = (InitialSSValues(CInt(SI)) * FactorY + OffsetY)
                        End If
                    Next
                Next

            Else
                '****************************************************************************
                'AutoScale Animate
                '****************************************************************************
                'Set the file index for easier accessing
                For PI As Integer = 1 To MaxPipeIndex
                    If AnimatePipeDisabled.Contains(PI) Then Continue For
                    PipeObj(PI).VRAnimateFilePipeIndex = TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, PipeObj(PI).Number, 0)
                Next

                '****************************************************************************
                'Calc Absolute pressure
                '****************************************************************************
                For PI As Integer = 1 To MaxPipeIndex
                    If AnimatePipeDisabled.Contains(PI) Then Continue For
                    Dim NSec As Integer
                    Dim NewOutput() As Single
                    ' In AutoScale mode this read, with parameter -1, only supplies NSec for
                    ' sizing the ambient array; the values it returns are not used.
                    If Not TransOutFile.GetPipeWHValuesForEntirePipe( _
                        CType(-1, transFilePipeEnum), PipeObj(PI).Number, Step1, _
                        NSec, NewOutput, PipeObj(PI).VRAnimateFilePipeIndex) Then
                        Throw New Exception("GetPipeWHValuesForEntirePipe Failed")
                    End If
                    If UseAbsPressure Then
                        ' The array is rebuilt on each call so its size matches the current
                        ' section count.
                        ReDim PipeObj(PI).VRAnimatePAmb(NSec)
                        For SI As Long = 0 To NSec - 1
                            PipeObj(PI).VRAnimatePAmb(CInt(SI)) = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(PI).ZSec(SI), 0)
                        Next
                    End If
                Next
            End If

            '****************************************************************************
            'Get Percentage Values for each segment
            '****************************************************************************
            Dim PipeAnimateOutput As New Dictionary(Of Integer, Drawing2D.ColorBlend)

            ' This pass builds the actual blends from the animate parameter at the requested step.
            For PI As Integer = 1 To MaxPipeIndex
                If AnimatePipeDisabled.Contains(PI) Then Continue For
                Dim NSec As Integer
                Dim PipeSSValues() As Single
                ' Values arrive in base units and are converted in place below.
                If Not TransOutFile.GetPipeWHValuesForEntirePipe( _
                    VisualOutput.AnimateParameter, PipeObj(PI).Number, Step1, _
                    NSec, PipeSSValues, PipeObj(PI).VRAnimateFilePipeIndex) Then
                    Throw New Exception("GetPipeWHValuesForEntirePipe Failed")
                End If

                Dim DrawPipeColors(NSec - 1) As Color
                Dim DrawPipePositions(NSec - 1) As Single
                Dim PositionStep As Single = 1 / (NSec - 1)
                Dim PositionCumulative As Single = 0

                If VisualOutput.AnimateDataType = PipeAnimationTypeEnum.Relative Then
                    'Relative animate
                    For SI As Integer = 0 To NSec - 1
                        ' The baseline is subtracted after conversion, so the scale limits are
                        ' read as changes: a baseline of 50 and a current value of 62 gives 12.
                        If UseAbsPressure Then
                            'Convert Initial Values to Animate Units
                            PipeSSValues(SI) = CSng(ConvertPressure(PipeSSValues(SI), UnitFamily(6).BaseUnit, _
                                    VisualOutput.AnimateParameterUnits, PipeObj(PI).VRAnimatePAmb(SI)) - PipeObj(PI).VRAnimateSSVal(SI))
                        Else
                            ' This is the linear form of the same conversion, minus the stored
                            ' baseline.
                            PipeSSValues(SI) = CSng(PipeSSValues(SI) * FactorY + OffsetY - PipeObj(PI).VRAnimateSSVal(SI))
                        End If
                        DrawPipeColors(SI) = SelectColorFromSpectrum(Me.PipeAnimationColors, PipeSSValues(SI), _
                            VisualOutput.AnimateScaleMin, VisualOutput.AnimateScaleMax)
                        DrawPipePositions(SI) = PositionCumulative
                        PositionCumulative += PositionStep
                    Next
                Else
                    'AutoScale animate
                    For SI As Integer = 0 To NSec - 1
                        If UseAbsPressure Then
                            'Convert Initial Values to Animate Units
                            PipeSSValues(SI) = CSng(ConvertPressure(PipeSSValues(SI), UnitFamily(6).BaseUnit, _
                                    VisualOutput.AnimateParameterUnits, PipeObj(PI).VRAnimatePAmb(SI)))
                        Else
                            ' The converted value is used directly, so the scale limits apply to
                            ' absolute readings.
                            PipeSSValues(SI) = CSng(PipeSSValues(SI) * FactorY + OffsetY)
                        End If
                        DrawPipeColors(SI) = SelectColorFromSpectrum(Me.PipeAnimationColors, PipeSSValues(SI), _
                            VisualOutput.AnimateScaleMin, VisualOutput.AnimateScaleMax)
                        DrawPipePositions(SI) = PositionCumulative
                        PositionCumulative += PositionStep
                    Next
                End If
                ' Positions are pinned to end at exactly 1, as in the max/min path.
                If DrawPipePositions.Length > 0 Then
                    DrawPipePositions(DrawPipePositions.Length - 1) = 1
                End If

                With PipeObj(PI)
                    ' A new ColorBlend replaces the pipe's previous one on each call.
                    .VRObject.ColorBlend = New Drawing2D.ColorBlend(DrawPipeColors.Length)
                    .VRObject.ColorBlend.Colors = DrawPipeColors
                    .VRObject.ColorBlend.Positions = DrawPipePositions
                End With


            Next

        Catch ex As Exception
            'ignore
        Finally
            ' Closes the file whether the calculation finished or was abandoned.
            TransOutFile.CloseFile()
        End Try

    End Sub
    Private Sub AftLabelPoweredBy1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles AftLabelPoweredBy1.ItemClick
        ' Opens a fixed web page in the default browser through the shell.
        Process.Start("https://products.example/PSIM")
    End Sub

    Private Sub BTN_AlertText_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BTN_AlertText.ItemClick
        ' Passes the click to the main form's handler so both alert buttons behave the same.
        FORMMDI.BTN_AlertText_Click(sender, e)
    End Sub

    ''' <summary>
    ''' MagnifierVisible decides the direction of the toggle, and the toolbar image swaps between
    ''' the plain and checked icons to match.
    ''' </summary>
    Friend Sub MagnifierShowOrHide()
        If FormMagnifierVR.MagnifierVisible = True Then
            FormMagnifierVR.MagnifierVisible = False
            FormMagnifierVR.Hide()
            FORMMDI.tsbMagnifierVR.ImageOptions.Image = My.Resources.AFT16_Fisheye
        Else
            FormMagnifierVR.MagnifierVisible = True
            FormMagnifierVR.TopMost = True
            FORMMDI.tsbMagnifierVR.ImageOptions.Image = My.Resources.AFT16_FisheyeChecked
        End If
    End Sub
    ''' <summary>
    ''' All three menu checks are cleared first so that only the matching level stays checked. A
    ''' value with no case leaves all three unchecked and the zoom unchanged.
    ''' </summary>
    Friend Sub MagnifierZoom(ByVal ZoomLevel As AFTView_Magnifier_Form.MagnifierZoomEnum)
        FORMMDI.tb_Workspace_Magnifier_ZoomSize100.Checked = False
        FORMMDI.tb_Workspace_Magnifier_ZoomSize200.Checked = False
        FORMMDI.tb_Workspace_Magnifier_ZoomSize50.Checked = False
        Select Case ZoomLevel
            Case AFTView_Magnifier_Form.MagnifierZoomEnum.Zoom100
                FormMagnifierVR.MagnifierZoom = AFTView_Magnifier_Form.MagnifierZoomEnum.Zoom100
                FORMMDI.tb_Workspace_Magnifier_ZoomSize100.Checked = True
            Case AFTView_Magnifier_Form.MagnifierZoomEnum.Zoom200
                FormMagnifierVR.MagnifierZoom = AFTView_Magnifier_Form.MagnifierZoomEnum.Zoom200
                FORMMDI.tb_Workspace_Magnifier_ZoomSize200.Checked = True
            Case AFTView_Magnifier_Form.MagnifierZoomEnum.Zoom50
                FormMagnifierVR.MagnifierZoom = AFTView_Magnifier_Form.MagnifierZoomEnum.Zoom50
                FORMMDI.tb_Workspace_Magnifier_ZoomSize50.Checked = True
        End Select
    End Sub

    Private Sub LinkLBL_ViewBaseLayer_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLBL_ViewBaseLayer.LinkClicked
        ' Brings the layers dock panel and tab forward before asking the workspace layers to show
        ' options, so that the options are visible.
        FORMMDI.DockLayer.DockManager1.ActivePanel = FORMMDI.DockLayer.DockPanel1
        FORMMDIControls.tabTop.SelectedTabPage = FORMMDIControls.tbLayers
        FORMMDI.WorkspaceLayers.ShowLayerOptionsFromVR(1)
    End Sub

    Private Sub LinkLBL_VRLayers_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLBL_VRLayers.LinkClicked
        FORMMDI.DockLayer.DockManager1.ActivePanel = FORMMDI.DockLayer.DockPanel1
        FORMMDIControls.tabTop.SelectedTabPage = FORMMDIControls.tbLayers
        ' Same as the base layer link, but passes 2 instead of 1 to the layer options call.
        FORMMDI.WorkspaceLayers.ShowLayerOptionsFromVR(2)
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        AFTHelp(HelpEnum.Layers_VisualReport).OpenHelpFile()
    End Sub

    Private Sub LinkLBL_HideVisualReport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLBL_HideVisualReport.LinkClicked
        ' The preference is written to the INI file before the window is hidden, so the choice is
        ' kept, and focus then moves to the workspace form.
        GeneralPref.ShowVisualReportWindow = False
        Write_INI_GeneralPref()
        FORMMDI.ShowHideVisualReportWindow()
        FORMMDI.SetActiveForm(FORMWorkspace)
    End Sub

    ''' <summary>
    ''' Works like MagnifierZoom: all three size checks are cleared and then the chosen one is set.
    ''' </summary>
    Friend Sub MagnifierSize(ByVal SizeLevel As AFTView_Magnifier_Form.MagnifierSizeEnum)
        FORMMDI.tb_Workspace_Magnifier_EyeSizeLarge.Checked = False
        FORMMDI.tb_Workspace_Magnifier_EyeSizeMedium.Checked = False
        FORMMDI.tb_Workspace_Magnifier_EyeSizeSmall.Checked = False
        Select Case SizeLevel
            Case AFTView_Magnifier_Form.MagnifierSizeEnum.Large
                FormMagnifierVR.MagnifierSize = AFTView_Magnifier_Form.MagnifierSizeEnum.Large
                FORMMDI.tb_Workspace_Magnifier_EyeSizeLarge.Checked = True
            Case AFTView_Magnifier_Form.MagnifierSizeEnum.Medium
                FormMagnifierVR.MagnifierSize = AFTView_Magnifier_Form.MagnifierSizeEnum.Medium
                FORMMDI.tb_Workspace_Magnifier_EyeSizeMedium.Checked = True
            Case AFTView_Magnifier_Form.MagnifierSizeEnum.Small
                FormMagnifierVR.MagnifierSize = AFTView_Magnifier_Form.MagnifierSizeEnum.Small
                FORMMDI.tb_Workspace_Magnifier_EyeSizeSmall.Checked = True
        End Select

    End Sub

    ''' <summary>
    ''' Turns a typed step into a track bar step by dividing by TransientControl.Frequency: 40 with
    ''' a frequency of 10 gives step 4. It acts only while stopped or paused and only after a
    ''' filtered key press.
    ''' </summary>
    Private Sub txt_Step_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_Step.EditValueChanged
        If PipeAnimationMode = AnimationModeEnum.AnimationModeStop Or PipeAnimationMode = GlobalDeclarations.AnimationModeEnum.AnimationModePause Then
            If ManualEdit Then
                If IsNumeric(TXT_Step.EditValue) Then
                    Dim sValue As Long = CLng(CLng(TXT_Step.EditValue) / TransientControl.Frequency)
                    SetStep(sValue)

                Else
                    ' Non-numeric text is replaced with the track bar's current value.
                    TXT_Step.EditValue = TB_Step.EditValue
                End If

                ' Cleared so the next programmatic change to the box is not treated as typed
                ' input.
                ManualEdit = False
            End If
        End If
    End Sub
    Private Sub txt_Time_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_Time.EditValueChanged

        If PipeAnimationMode = AnimationModeEnum.AnimationModeStop Or PipeAnimationMode = GlobalDeclarations.AnimationModeEnum.AnimationModePause Then


            If ManualEdit Then
                If IsNumeric(TXT_Time.EditValue) Then

                    Dim TimeIn As Single = TXT_Time.EditValue
                    ' Converts seconds to a track bar step: (time - start) / time step /
                    ' frequency. With start 0, time step 0.01, frequency 5 and 1.0 typed, this
                    ' gives 100 time steps, which is step 20.
                    Dim sValue As Long = CLng(((TimeIn - TransientControl.StartTimeSeconds) / TransientControl.TimeStepSeconds) / TransientControl.Frequency)
                    SetStep(sValue)
                Else
                    ' Cleared first, so the time put back is not taken as a typed time.
                    ManualEdit = False
                    ' Restores the current animation time, shown to four decimals.
                    TXT_Time.EditValue = Format(PipeAnimationCurrentTime, "0.0000")
                End If
                ManualEdit = False

            End If
        End If


    End Sub
    ''' <summary>
    ''' Clamps the requested step to the track bar's range and writes it back through ByRef, so the
    ''' caller sees the clamped value: 250 against a maximum of 200 becomes 200. It then
    ''' recalculates the colors for that step.
    ''' </summary>
    Public Function SetStep(ByRef NewVal As Long) As Boolean

        If NewVal > RepositoryItemZoomTrackBar3.Maximum Then
            NewVal = RepositoryItemZoomTrackBar3.Maximum
        End If
        If NewVal < RepositoryItemZoomTrackBar3.Minimum Then
            NewVal = RepositoryItemZoomTrackBar3.Minimum
        End If
        TB_Step.EditValue = NewVal
        PipeAnimationCurrentStep = TB_Step.EditValue
        CalculatePipeValuesAnimate(PipeAnimationCurrentStep)

    End Function

    ''' <summary>
    ''' Filters keys for the step and time boxes. An accepted key also sets ManualEdit, which the
    ''' EditValueChanged handlers require before they act on the text.
    ''' </summary>
    Private Sub RepositoryItemTextEdit5_KeyPress(sender As Object, e As KeyPressEventArgs) Handles RepositoryItemTextEdit5.KeyPress

        Dim key As Char

        key = e.KeyChar
        Dim validkey As Boolean
        ' Test for 
        ' 0-9   - Numbers
        ' .     - Period
        ' ,     - Comma
        ' -     - Dash
        Select Case key
            ' Digits, minus, period and comma are allowed, and any other character is checked
            ' against Backspace below.
            Case "0"c, "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c, "-"c, "."c, ","c
                validkey = True
            Case Else
                validkey = (key = Convert.ToChar(Keys.Back))
        End Select

        ' any other characters suppresses the key stroke by Handling the event
        If validkey Then
            ManualEdit = True
        Else
            ' Marking the event handled stops the key from reaching the text box.
            e.Handled = True
        End If


    End Sub

End Class
