' Supports the visual report and output clearing, and also holds generic graphics helpers.
' ResetVRSettings restores default report settings, and ClearOutputWindows discards results (after
' UserCancelCheck when asked to confirm) and resets the workspace, summary, scenario and color map
' state that depends on them. PlaceVRTitleTextOnDiagram and ChangeVisualReportLabelVisibility read
' the global VisualOutput flags to build the title and show or hide the title and legend on
' FORMVisual. The rest are thin wrappers around AFTGraph drawing, fixed-ratio twip/pixel and
' user-scale conversions, and bitmap helpers that resize, join or capture images. Option Strict
' Off lets Boolean, Integer and Object values mix in comparisons throughout.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports DevExpress.XtraCharts
Imports System.IO
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars.Docking2010.Views.Tabbed
Imports DevExpress.XtraBars.Docking2010.Views.WindowsUI
Imports System.Runtime.CompilerServices
Imports DevExpress.XtraLayout
Imports DevExpress.Utils
Imports MatLibImpulse10V

Partial Module Graphics
    ''' <summary>
    ''' Fills the passed settings with defaults after Initialize. It also removes the two animation
    ''' annotations from the live FORMVisual diagram, so calling it changes the displayed report as
    ''' well as the structure.
    ''' </summary>
    Friend Sub ResetVRSettings(ByRef LocalUDT As VisualPrefInfo)
        'PURPOSE: Set Visual Report Settings to Default
        'INPUT/OUTPUT: VisualPref/NA

        If EXE_Mode = True Then On Error Resume Next

        Dim Nd As Integer

        ' Runs first so that every explicit default below overrides whatever Initialize sets.
        Call LocalUDT.Initialize()

        LocalUDT.VRTitleX = -1
        LocalUDT.VRTitleY = -1
        LocalUDT.VRLegendX = -1
        LocalUDT.VRLegendY = -1

        LocalUDT.ShowTitle = True
        LocalUDT.ShowFilename = True
        LocalUDT.ShowScenarioName = True
        LocalUDT.ShowComment = 0
        LocalUDT.ShowUnits = 0
        LocalUDT.Digits = 2
        ' Copies the current workspace preference instead of a fixed value, so this default
        ' follows the workspace.
        LocalUDT.UseClosedSymbols = WorkspacePref.UseClosedSymbols
        LocalUDT.UseClosedStyle = True
        LocalUDT.ShowWkspcSymbols = 0
        LocalUDT.VRShowLinkedPipes = 0
        LocalUDT.ShowBackgroundPicture = 0
        LocalUDT.ShowGrid = 0
        LocalUDT.AutoRefresh = True 'Set to Auto-refresh during simulation
        ' Bit 3 is the one ChangeVisualReportLabelVisibility tests with GetBit(3,
        ' VRColorMapOptions) when deciding whether to show the legend.
        Call PutBit(1, 1, LocalUDT.VRColorMapOptions) 'Set to ON
        Call PutBit(1, 3, LocalUDT.VRColorMapOptions) 'Set to Show Legend

        Dim Vals(2, 1) As Single
        Dim Grpo(2, 1) As Integer
        Dim Solvo(2, 1) As Integer
        ' Indexes 0 to 2 are the per-image slots that VisualOutput.CurrentVRImage selects
        ' elsewhere. Each slot has its color map flags, units and every parameter count cleared.
        For Nd = 0 To 2
            LocalUDT.VRColorMaps(Nd) = False
            LocalUDT.VRColorMapParam(Nd) = False
            LocalUDT.VRColorMapUnits(Nd) = "None"

            LocalUDT.VRColorMapAbs(Nd) = 0
            LocalUDT.NumPipeParams(Nd) = 0
            LocalUDT.NumHTParams(Nd) = 0
            LocalUDT.NumPipeSlurryParams(Nd) = 0
            LocalUDT.NumPipeSizingParams(Nd) = 0
            LocalUDT.NumForceParams(Nd) = 0
            LocalUDT.NumJctParams(Nd) = 0
            LocalUDT.NumPumpParams(Nd) = 0
            LocalUDT.NumValveParams(Nd) = 0
            LocalUDT.NumReservoirParams(Nd) = 0

        Next Nd

        'Set the defaults for the visual option form
        LocalUDT.VRParamFilter(0) = 1
        LocalUDT.VRParamFilter(1) = 0
        LocalUDT.VRParamFilter(2) = 0

        LocalUDT.MaxVRImages = 9999
        LocalUDT.AnimateOn = False
        LocalUDT.AnimateDataType = PipeAnimationTypeEnum.Absolute

        ' Both labels share y = 12, with the time label placed 100 units to the right of the scale
        ' label.
        LocalUDT.AnimateLabelScaleLocation = New PointF(512, 12)
        LocalUDT.AnimateLabelTimeLocation = New PointF(612, 12)
        ' Each annotation is removed from the diagram document before its reference is set to
        ' Nothing, because the reference is needed for the removal. A Nothing reference is how
        ' later code can tell that no annotation exists.
        If FORMVisual.PipeAnimationColorMapAnnotation IsNot Nothing Then
            FORMVisual.DiagramVR.Document.Remove(FORMVisual.PipeAnimationColorMapAnnotation)
            FORMVisual.PipeAnimationColorMapAnnotation = Nothing
        End If
        If FORMVisual.PipeAnimationTimeAnnotation IsNot Nothing Then
            FORMVisual.DiagramVR.Document.Remove(FORMVisual.PipeAnimationTimeAnnotation)
            FORMVisual.PipeAnimationTimeAnnotation = Nothing
        End If
        LocalUDT.AnimateParameter = transFilePipeEnum.transFilePipePressureStatic
        ' The units come from the preferred pressure unit, to match the static pressure parameter
        ' chosen on the line above.
        LocalUDT.AnimateParameterUnits = ParameterData.PreferredUnits(ParameterEnum.Pressure)

        ' Emptying the disabled-tag list puts every pipe back into the animation.
        LocalUDT.AnimatePipeTagsDisabled.Clear()
        LocalUDT.AnimatePipeThickness = 10
        ' Min and max are both 0 while AnimateAutoScale is True on the lines that follow.
        LocalUDT.AnimateScaleMax = 0
        LocalUDT.AnimateScaleMin = 0
        LocalUDT.AnimateShowBorders = True
        LocalUDT.AnimateShowSmoothColors = False
        LocalUDT.AnimateAutoScale = True
        LocalUDT.AnimateJunctionSize = 10
        LocalUDT.AnimateJunctionLines = False
        ' Color.Empty means no custom background. PlaceVRTitleTextOnDiagram checks IsEmpty to
        ' decide whether the title color comes from the background.
        LocalUDT.VRBackColor = Color.Empty
        'Turn off option to invert the scale
        LocalUDT.AnimateUseInvertedScale = False
    End Sub
    ''' <summary>
    ''' Its only effect is to discard any pending Err state.
    ''' </summary>
    Public Sub SetupVR()
        If Err.Number Then Err.Clear()
    End Sub
    ''' <summary>
    ''' The default title color is the workspace junction label color.
    ''' </summary>
    Public Function TextColor() As Color
        TextColor = WorkspacePref.JctLabelColor
    End Function
    ''' <summary>
    ''' Any exception from clearing the label collection is swallowed, so the call never fails.
    ''' </summary>
    Public Sub UnLoadVRLabCtrls()
        Try
            FORMVisual.LBL_ObjText.Clear()
        Catch ex As Exception
            ' array is empty
        End Try

    End Sub
    ''' <summary>
    ''' The sign of ObjIndex selects the object type. A negative value is a pipe whose number is its
    ''' negation, and zero or positive is a junction number. For example, -5 resolves to PipeObj(5)
    ''' and 7 to JctObj(7). The label found through the object's VRIndex is then reset.
    ''' </summary>
    Public Sub VRObjImgCtrl(ByVal ObjIndex As Integer, ByRef ScaleRatio As Single, ByRef UseColor As Integer, Optional ByRef TimeStep As Integer = -1)
        Dim ObjImgCtrlIndex As Integer
        Dim ObjType As Integer
        Dim ObjNum As Integer
        Dim ElemLabel(12) As String
        Dim JctNum As Integer

        If EXE_Mode = True Then On Error Resume Next

        If ObjIndex < 0 Then
            ObjType = 1
            ObjNum = -ObjIndex
            JctNum = 0
            ObjImgCtrlIndex = PipeObj(ObjNum).VRIndex
        Else
            ObjType = 2
            ObjNum = 0
            JctNum = ObjIndex
            ObjImgCtrlIndex = JctObj(JctNum).VRIndex
        End If

        ' A negative VRIndex means the object has no label control, so the method exits before
        ' indexing LBL_ObjText.
        If ObjImgCtrlIndex < 0 Then Exit Sub

        ' Clears the label text and resets the SC label text and color on every call, before
        ' anything else is set.
        FORMVisual.LBL_ObjText(ObjImgCtrlIndex).Text = ""

        Dim LineNum As Integer = 0
        FORMVisual.LBL_ObjText(ObjImgCtrlIndex).SCLabelText = Nothing
        FORMVisual.LBL_ObjText(ObjImgCtrlIndex).SCLabelColor = WorkspacePref.ClosedJctColor
        If LineNum > 0 Then
            Call FormatObjLabel(FORMVisual.LBL_ObjText(ObjImgCtrlIndex), ScaleRatio, ObjType)
            'add the text
            If UseColor = True And ObjNum > 0 Then
                FORMVisual.LBL_ObjText(ObjImgCtrlIndex).TextColor = Graphics.GetColorMapColor(ObjNum, -1)
            End If
            Dim I As Integer
            For I = 1 To LineNum - 1
                FORMVisual.LBL_ObjText(ObjImgCtrlIndex).Text = FORMVisual.LBL_ObjText(ObjImgCtrlIndex).Text & ElemLabel(I) & vbCrLf
            Next I
            FORMVisual.LBL_ObjText(ObjImgCtrlIndex).Text = FORMVisual.LBL_ObjText(ObjImgCtrlIndex).Text & ElemLabel(LineNum)
        End If

    End Sub
    ''' <summary>
    ''' UserCancel is an output. When ConfirmClear is True it tells the caller whether the user
    ''' declined, and in that case nothing has been cleared yet. ClearArchive controls deletion of
    ''' the output file, checkpoints, PFA data and archive clearing.
    ''' </summary>
    Friend Sub ClearOutputWindows(ByRef CalledFromStart As Boolean, Optional ByRef ClearArchive As Boolean = True, Optional ByRef ConfirmClear As Boolean = False, Optional ByRef UserCancel As Boolean = False, Optional ByRef ResetStatusAndWksp As Boolean = False)

        If EXE_Mode = True Then On Error Resume Next

        Dim Datafile As String

        ' The confirmation must come before any clearing so that a cancel leaves all results
        ' intact.
        If ConfirmClear = True Then 'This user wants to make sure they really want to do the action
            UserCancel = UserCancelCheck(False, CalledFromStart)
            If UserCancel = True Then Exit Sub
        End If

        ' Stops a running workspace animation before the solver arrays are erased on the next
        ' line.
        If FORMWorkspace.WSAnimationWorker.IsBusy = True Then
            FORMWorkspace.WSAnimationWorker.CancelAsync()
            FORMWorkspace.SetWorkspaceAnimation(True)
        End If

        Call EraseSolverArrays()

        'Clear the warning and error lists
        FORMOutput.ClearWarningLevel()

        ' The output file and all checkpoint files for the scenario are deleted together, and only
        ' when the output file exists.
        If ClearArchive = True Then
            If CommonFiles.FileExists(ScenarioMgr.ActiveScenario.TransientOutputFileNameFullPath) = True Then
                Datafile = ScenarioMgr.ActiveScenario.TransientOutputFileNameFullPath
                Call CommonFiles.DeleteFile(Datafile)
                Call Checkpoint.DeleteAllCheckpointFilesForScenario()
            End If
        End If

        ''make sure it stops running annimation
        FORMGraph.AnimationMode = AnimationModeEnum.AnimationModeTerminate

        ' Because And does not short-circuit, both sides are evaluated. PFA data is reset only
        ' with PFA access and ClearArchive set. Child scenarios are removed only when a scenario
        ' node is selected and the run is not in batch mode.
        If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse And ClearArchive = True Then
            PFAParameters.DataTableForPFA.Clear()
            FORMMDI.PulsationMgrControl1.ChangeExcitePumpFreqGrid()
            FORMMDI.PulsationMgrControl1.LBL_FreqRes.Text = "Frequency Resolution: Not Determined Yet"
            If FORMMDI.PulsationMgrControl1.Visible = True Then Call PFA_Mod.HideFreqSelectPanel()
            If FORMMDI.ScenarioMgrControl1.TVW_Scenarios.SelectedNode IsNot Nothing And BatchMode = False Then
                FORMMDI.ScenarioMgrControl1.DeleteAllChildren(True)
            End If
        End If
        ' The visual report is cleared here only when there is no output, nothing was just loaded,
        ' and the call did not come from start.
        If Not OutputData.IsThereOutput And OutputData.JustLoaded = 0 And CalledFromStart = False Then
            'Clear the visual report
            ClearVR()
            If OutputData.NeedToCheckChildOutput = True And ClearArchive = True Then
                ScenarioMgr.ClearCurrentArchive(True)
                OutputData.NeedToCheckChildOutput = False
            End If
            'Turn off the summary page labels
            FORMOutput.ShowLabelDirections(True)
        End If

        If Not CalledFromStart > 0 Then
            'Keep status and cost data
            Call ClearModelStatus(True)
            ' GraphicsChange is raised only when the call did not come from start.
            If Not CalledFromStart Then
                GraphicsChange = True
            End If
            Call SetModelStatus(False, False, True)
        End If

        ' When a model was just loaded without output, only the JustLoaded flag is reset and the
        ' full clear in the Else branch is skipped. Example: IsThereOutput 0 and JustLoaded True
        ' leaves JustLoaded False and nothing else changed.
        If OutputData.IsThereOutput = 0 And OutputData.JustLoaded = True Then
            OutputData.JustLoaded = False
        Else
            OutputData.JustLoaded = False
            OutputData.IsThereOutput = False
            ' The archive is cleared with False when called from start and True otherwise. This
            ' matches UserCancelCheck, where only the non-start message mentions child scenarios.
            If CalledFromStart = True Then
                If ClearArchive = True Then
                    ScenarioMgr.ClearCurrentArchive(False)
                End If
            Else
                If ClearArchive = True Then
                    ScenarioMgr.ClearCurrentArchive(True)
                End If
            End If
            OutputData.NeedToCheckChildOutput = False

            FORMOutput.ClearFormOutputCtrls(0) 'Clear the sum rpt form

            Call ClearOutputDependentWindows()

            If ResetStatusAndWksp = True Then
                Call SetModelStatus(CalledFromStart, False, True)
            End If

            ' The global SuppressApplyDisplayText lets callers keep the current workspace labels
            ' instead of restoring the defaults.
            If SuppressApplyDisplayText = False Then
                'Make sure the default text labels are restored on the workspace
                Call LayerApplySelectedTextParameters(objtypesEnum.objtypeBoth, -1)
            End If

            ' Color map follow-up runs only for a positive layer ID that has an entry in
            ' ColorMapInfoByLayer. Parameter IDs are looked up by absolute value, so a negative ID
            ' indexes the same table entry as its positive form.
            Dim LayerID As Integer = FORMMDI.WorkspaceLayers.CurrentColorMapLayerID
            If LayerID > 0 Then
                If ColorMapInfoByLayer.ContainsKey(LayerID) Then
                    ' See if this is an animated colormap
                    If ColorMapInfoByLayer(LayerID).IsAnimLayer Then
                        ' See if the layer that we have chosen for animation is a steady state layer
                        If Not PipeTransOutputParams(Math.Abs(ColorMapInfoByLayer(LayerID).AnimSettings.AnimParameter)).InputType Then 'steady output params
                            Call ResetAnimBarAndLabels()
                            Call ApplyPipeAndJunctionLayers()
                        End If
                    Else
                        ' Make sure we reset the pipe label data
                        If (GetAppNumber("") = 9 Or GetAppNumber("") = 20) AndAlso IsParamGroupTransient(ColorMapInfoByLayer(LayerID).Group) AndAlso Not PipeTransOutputParams(Math.Abs(ColorMapInfoByLayer(LayerID).AnimSettings.AnimParameter)).InputType OrElse Not PipeOutputParams(Math.Abs(ColorMapInfoByLayer(LayerID).ParamID)).InputType Then 'transient output params
                            For PipeIndex As Integer = 1 To MaxPipeIndex
                                PipeObj(PipeIndex).WSLabelColor = WorkspacePref.PipeLabelColor
                                Call PipeObj(PipeIndex).UpdateLabel(True)
                            Next
                            ' We need to apply the layers here to get the pipe label back to the default color
                            Call ApplyPipeAndJunctionLayers()
                            Call LoadColorMapLegend(LayerID)
                        End If
                    End If
                End If
            End If

            ' Show the warning icon so the user doesn't miss this change
            FORMMDI.WorkspaceLayers.UpdateColorMapWarningIcon()
        End If

    End Sub
    ''' <summary>
    ''' Only sets the upper image control index, taking it from the highest junction index.
    ''' </summary>
    Friend Sub LoadVisualReportImages()
        FORMVisual.MaxImageControlIndex = MaxJctIndex
    End Sub
    ''' <summary>
    ''' Action True shows and False hides. The title is changed only when at least one title part is
    ''' enabled, and is otherwise left as it is. The legend is changed only when the current image
    ''' has units to list or a color map with legend bit 3 set.
    ''' </summary>
    Friend Sub ChangeVisualReportLabelVisibility(ByRef Action As Boolean)

        'Hides or shows the VR title and param grid labels
        If VisualOutput.ShowTitle = True Or VisualOutput.ShowFilename = True Or VisualOutput.ShowScenarioName Then
            FORMVisual.LBL_Title.Visible = Action
        End If

        Dim LocalUnits As Integer
        Dim LocalPipeUnits As Integer
        Dim LocalJctUnits As Integer

        'Determine if the legend has labels
        Dim ImgNum As Integer = VisualOutput.CurrentVRImage
        ' For image 2 the pipe count uses the HT group instead of the pipe group. The junction
        ' group is counted both in LocalJctUnits and inside LocalUnits, which only affects the sum
        ' tested for being above zero.
        If VisualOutput.ShowUnits <> 0 Then

            LocalPipeUnits = NumUnitsInVR(If(ImgNum = 2, OutputParamGroupEnum.paramGroupHT, OutputParamGroupEnum.paramGroupPipe), ImgNum)
            LocalJctUnits = NumUnitsInVR(OutputParamGroupEnum.paramGroupJct, ImgNum)
            LocalUnits = NumUnitsInVR(OutputParamGroupEnum.paramGroupPipeHT, ImgNum) + NumUnitsInVR(OutputParamGroupEnum.paramGroupSlurry, ImgNum) + _
                NumUnitsInVR(OutputParamGroupEnum.paramGroupPipeSizing, ImgNum) + NumUnitsInVR(OutputParamGroupEnum.paramGroupJct, ImgNum) + NumUnitsInVR(OutputParamGroupEnum.paramGroupPmpSmry, ImgNum) + NumUnitsInVR(OutputParamGroupEnum.paramGroupValveSmry, ImgNum) + NumUnitsInVR(OutputParamGroupEnum.paramGroupTankSmry, ImgNum)
            LocalUnits = LocalUnits + NumUnitsInVR(OutputParamGroupEnum.paramGroupForces, ImgNum)
        Else
            LocalUnits = 0
            LocalPipeUnits = 0
            LocalJctUnits = 0
        End If
        ' Printable is reset to False first, so a legend with nothing to show is never printed.
        ' Example: ShowUnits nonzero and one group with units gives a positive sum, so Visible and
        ' Printable both become Action.
        FORMVisual.PIC_Legend.Printable = False

        If LocalPipeUnits + LocalJctUnits + LocalUnits > 0 Or (VisualOutput.VRColorMaps(ImgNum) > 0 And GetBit(3, VisualOutput.VRColorMapOptions)) Then
            FORMVisual.PIC_Legend.Visible = Action
            FORMVisual.PIC_Legend.Printable = Action

        End If

        ' This overrides the result above for an animated image 2 but leaves Printable as it was
        ' set.
        If VisualOutput.CurrentVRImage = 2 And VisualOutput.AnimateOn = True Then
            ' Hide the legend because it will show on top of everything in flash report
            FORMVisual.PIC_Legend.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Forwards every argument unchanged to the graph's own DrawCurve.
    ''' </summary>
    Public Sub DrawCurveOnGraph(LocalGraph As AFTGraph,
                                ByVal curvetype As GlobalDeclarations.curvefittypeEnums,
                                ByVal NumConstants As Integer,
                                ByVal LocalConst() As Single,
                                ByRef xMax As Single,
                                ByRef XMin As Single,
                                ByRef NumPoints As Integer,
                                Optional IsOverlay As Boolean = False,
                                Optional EndOfCurve As Single = 0,
                                Optional SeriesName As String = "")
        LocalGraph.DrawCurve(curvetype, NumConstants, LocalConst, xMax, XMin, NumPoints, IsOverlay, EndOfCurve, SeriesName)
    End Sub

    ''' <summary>
    ''' Cases are tested top down and the first match wins, so the thresholds must stay in
    ''' descending order. Examples: 12345 gives "###,###,##0", 5 gives "#0.0", 0.5 gives "#0.00",
    ''' 0.05 gives "0.00E-00", and 0 or any negative value gives "0".
    ''' </summary>
    Friend Function GraphNumberFormat(ByRef GraphVal As Object) As String
        Select Case GraphVal
            Case Is >= 10
                GraphNumberFormat = "###,###,##0"
            Case Is >= 1
                GraphNumberFormat = "#0.0"
            Case Is >= 0.1
                GraphNumberFormat = "#0.00"
            Case Is > 0
                GraphNumberFormat = "0.00E-00"
            Case Else
                GraphNumberFormat = "0"
        End Select
    End Function
    ''' <summary>
    ''' Forwards every argument unchanged to the graph's DrawXYData.
    ''' </summary>
    Public Sub DrawXYDataOnGraph(LocalGraph As AFTGraph, LocalRawData As RawDataSet, Optional ByVal YColumn As Integer = 1, Optional IsOverlay As Boolean = False, Optional ByVal XFactor As Single = 1, Optional ByVal YFactor As Single = 1, Optional SeriesName As String = "")
        LocalGraph.DrawXYData(LocalRawData, YColumn, IsOverlay, XFactor, YFactor, SeriesName)
    End Sub
    ''' <summary>
    ''' An annotation index of 0 means none is selected. Annotations owned by form 2 are deleted and
    ''' their handles hidden. Those owned by form 1 produce a warning instead. Any other owner value
    ''' does nothing.
    ''' </summary>
    Friend Sub VRAnnotationDelete()
        If EXE_Mode = True Then On Error Resume Next
        Dim AnnoIndex As Integer = FORMVisual.getAnnotationIndex
        With ComponentData.AnnotationMgr
            If AnnoIndex = 0 Then Exit Sub
            If .AnnotationDetail(AnnoIndex).OwnerForm = 2 Then
                .SwitchAndDeleteAnnotation(AnnoIndex, False, True)
                .HideHandles(2)
                ' Marks the model unsaved without downgrading a flag that already requires output
                ' to be erased.
                If GlobalDeclarations.ModelSavedFlag <> GlobalDeclarations.ModelSaveFlagEnum.modelNotSavedEraseOutputRequired Then
                    GlobalDeclarations.ModelSavedFlag = GlobalDeclarations.ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
                End If
                FORMVisual.ClearAnnotationIndex()
            ElseIf .AnnotationDetail(AnnoIndex).OwnerForm = 1 Then
                ' Don't allow the user to delete it since it is a workspace flag
                Dim Msg As String = "This annotation cannot be deleted on the Visual Report because it is a Workspace annotation " & _
                "You can only delete this annotation on the Workspace."
                ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End With
    End Sub
    Friend Function VRShowTime() As Boolean
    End Function
    ''' <summary>
    ''' This is the single location to define the format and content of the title/date text on the Visual Report
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub PlaceVRTitleTextOnDiagram()
        Dim Zoom As Single = FORMVisual.Zoom
        With FORMVisual.LBL_Title
            ' Each enabled part goes on its own line, and vbCrLf is added only after text already
            ' exists, so there is never a leading blank line. Example: ShowTitle False with
            ' filename and scenario on gives the path, a line break, then the scenario path. The
            ' time line is added only when VRShowTime returns True.
            Dim TitleText As String = ""
            If VisualOutput.ShowTitle Then
                TitleText = OutputData.Title
            End If
            If VisualOutput.ShowFilename Then
                If Not String.IsNullOrEmpty(TitleText) Then
                    TitleText &= vbCrLf
                End If
                TitleText &= ProjectPathName
            End If
            If VisualOutput.ShowScenarioName Then
                If Not String.IsNullOrEmpty(TitleText) Then
                    TitleText &= vbCrLf
                End If
                TitleText &= ScenarioMgr.CurrentPathName
            End If
            If VRShowTime() Then
                If Not String.IsNullOrEmpty(TitleText) Then
                    TitleText &= vbCrLf
                End If
                TitleText &= FORMOutput.CurrentTimeText(FORMVisual.CurrentStep, True)
            End If
            .Text = TitleText
            .Font = VisualOutput.TitleFont
            ' The title takes the default text color. When a custom background is set, the color
            ' is instead derived from it by JunctionImages.IdealTextColor. With no part enabled,
            ' the title is hidden.
            If VisualOutput.ShowTitle = True Or VisualOutput.ShowFilename = True Or VisualOutput.ShowScenarioName Or VRShowTime() Then
                .TextColor = TextColor()
                If VisualOutput.VRBackColor.IsEmpty = False Then
                    .TextColor = JunctionImages.IdealTextColor(VisualOutput.VRBackColor)
                End If
                .Visible = True
            Else
                .Visible = False
            End If
        End With
    End Sub
    ''' <summary>
    ''' Returns True only when a message was shown and the user did not press OK. With
    ''' ConfirmClearOutput off, or with nothing to warn about, no dialog appears and the result is
    ''' False.
    ''' </summary>
    Friend Function UserCancelCheck(Optional ByRef IgnoreIsThereOutput As Boolean = False, Optional CalledFromStart As Boolean = False) As Boolean
        'This function checks to see if the user wants to delete the current output results
        Dim ReturnValue As Boolean = False
        Dim Msg As String = ""
        ' The first message applies when output exists, or when the caller passes
        ' IgnoreIsThereOutput. Its wording differs for start, which leaves out children.
        If (OutputData.IsThereOutput Or IgnoreIsThereOutput) And GeneralPref.ConfirmClearOutput Then
            If CalledFromStart Then
                Msg = "This action will clear all steady and transient results and delete the output file for the current scenario."
            Else
                Msg = "This action will clear all steady and transient results and delete the output file for the current scenario and any children."
            End If
            ' The note about pump-speed child scenarios is added under PFA access unless the
            ' active scenario's ScenarioTypeFlag is 1.
            If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse And ScenarioMgr.ActiveScenario.ScenarioTypeFlag <> 1 Then
                Msg &= vbCrLf & vbCrLf & "If there are child scenarios that are pump speed specific, these scenarios will also be deleted."
            End If
            Msg &= vbCrLf & vbCrLf & "Do you want to continue the action?"
        ElseIf GeneralPref.ConfirmClearOutput Then
            With ScenarioMgr
                ' Scans every scenario for a descendant of the current one that has output. It
                ' stops at the first match, since the message is the same however many children
                ' have output.
                For i As Integer = 1 To .NumScenarios
                    If .IsScenarioADescendantOf(.Scenario(i).FullPath, .Scenario(.CurrentNumber).FullPath) Then
                        If .Scenario(i).IsThereOutputDataAvailable = True Then
                            Msg = "One or more child scenarios has output results. This action will clear the results for ALL children. Do you want to continue the action?"
                            Exit For
                        End If
                    End If
                Next
            End With
        End If

        If Msg.Length > 0 Then
            Dim dlg As New General_RadioButtons_Form
            With dlg
                .ShowHelp = False
                .ShowRemember = True
                .CHK_RememberSelection.Text = "Always Clear the Results Without Asking In the Future"
                .NumOptions = 0
                .LBL_GeneralOptions.Text = Msg
                .Text = "Confirmation"
                .ArrangeForm(False)
                dlg.ShowDialog()
                ' Pressing OK with the remember box checked turns ConfirmClearOutput off, so later
                ' calls skip the dialog entirely.
                If dlg.DialogResult = DialogResult.OK Then
                    'Allow checking the checkbox to eliminate the confirmation message in the future
                    GeneralPref.ConfirmClearOutput = Not CommonControls.IsCheckBoxChecked(.CHK_RememberSelection)
                Else
                    'User clicks on No button
                    'User doesn't want to process
                    ReturnValue = True
                End If
            End With
            ' Disposed only after DialogResult and the checkbox have been read.
            dlg.Dispose()
        End If

        Return ReturnValue
    End Function

#Region "Multi Resolution Support"
    ''' <summary>
    ''' The ratio is fixed at 15 twips per pixel in both directions, whatever the display's real
    ''' DPI. Example: 1440 twips converts to 96 pixels.
    ''' </summary>
    Friend Function GetTwipsPerPixelX() As Double
        Return 15.0
    End Function
    Friend Function GetTwipsPerPixelY() As Double
        Return 15.0
    End Function
    Friend Function ConvertTwipsToPixelsX(ByVal X As Double) As Double
        Return X / GetTwipsPerPixelX()
    End Function
    Friend Function ConvertTwipsToPixelsY(ByVal Y As Double) As Double
        Return Y / GetTwipsPerPixelY()
    End Function
    Friend Function ConvertPixelsToTwipsX(ByVal X As Double) As Double
        Return X * GetTwipsPerPixelX()
    End Function
    Friend Function ConvertPixelsToTwipsY(ByVal Y As Double) As Double
        Return Y * GetTwipsPerPixelY()
    End Function
    ''' <summary>
    ''' Maps a pixel position into user scale coordinates. Example: X 50, ScaleLeft 100, ScaleWidth
    ''' 1000 and a width of 500 pixels give 50 * 2 + 100 = 200. A pixel size of 0 gives an infinite
    ''' or NaN Double rather than an exception.
    ''' </summary>
    Friend Function ConvertFromPixelsUserX(ByVal X As Double, ByVal ScaleLeft As Double, ByVal ScaleWidth As Double, OriginalWidthInPixels As Integer) As Double
        Return X * ScaleWidth / OriginalWidthInPixels + ScaleLeft
    End Function
    Friend Function ConvertFromPixelsUserY(ByVal Y As Double, ByVal ScaleTop As Double, ByVal ScaleHeight As Double, OriginalHeightInPixels As Integer) As Double
        Return Y * ScaleHeight / OriginalHeightInPixels + ScaleTop
    End Function
    ''' <summary>
    ''' The inverse of the scale factor, with no offset, for converting a length. Example: 200 user
    ''' units with ScaleWidth 1000 over 500 pixels gives 200 / 2 = 100 pixels.
    ''' </summary>
    Friend Function ConvertToPixelsUserWidth(ByVal X As Double, ByVal ScaleWidth As Double, OriginalWidthInPixels As Integer) As Double
        Return X / (ScaleWidth / OriginalWidthInPixels)
    End Function
    Friend Function ConvertToPixelsUserHeight(ByVal Y As Double, ByVal ScaleHeight As Double, OriginalHeightInPixels As Integer) As Double
        Return Y / (ScaleHeight / OriginalHeightInPixels)
    End Function
#End Region

    ''' <summary>
    ''' With PreserveAspectRatio, the smaller of the two ratios is used, so the result fits inside
    ''' NewSize. Example: 800x400 into 400x400 gives ratios 0.5 and 1, which uses 0.5 and produces
    ''' 400x200. The source image is left untouched, and the caller owns the returned bitmap.
    ''' </summary>
    Friend Function ResizeImage(image As System.Drawing.Image, NewSize As System.Drawing.Size, Optional ByVal InterpolationMode As System.Drawing.Drawing2D.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic, Optional PreserveAspectRatio As Boolean = True) As System.Drawing.Image
        Dim newWidth As Integer
        Dim newHeight As Integer
        If PreserveAspectRatio Then
            Dim originalWidth As Integer = image.Width
            Dim originalHeight As Integer = image.Height
            Dim percentWidth As Single = NewSize.Width / CSng(originalWidth)
            Dim percentHeight As Single = NewSize.Height / CSng(originalHeight)
            Dim percent As Single = If(percentHeight < percentWidth, percentHeight, percentWidth)
            ' CInt rounds to the nearest integer. A result of 0 in either dimension makes the
            ' Bitmap constructor throw.
            newWidth = CInt(originalWidth * percent)
            newHeight = CInt(originalHeight * percent)
        Else
            newWidth = NewSize.Width
            newHeight = NewSize.Height
        End If
        Dim newImage As System.Drawing.Image = New Bitmap(newWidth, newHeight)
        Using graphicsHandle As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(newImage)
            graphicsHandle.InterpolationMode = InterpolationMode
            graphicsHandle.DrawImage(image, 0, 0, newWidth, newHeight)
        End Using
        Return newImage
    End Function
    ''' <summary>
    ''' This method concatenates 2 images vertically or horizontally
    ''' </summary>
    ''' <param name="FirstImage">The first image that will be shown above/below/left/right of the second image </param>
    ''' <param name="SecondImage">The second image that will be shown below/above/right/left of the first image</param>
    ''' <param name="Direction">The arrow direction indicates placement direction of the FirstImage; 
    ''' Left: show FirstImage to the left of SecondImage</param>
    Friend Function ConcatenateTwoImages(ByVal FirstImage As Bitmap, ByVal SecondImage As Bitmap, ByVal Direction As ArrowDirection, Optional ByVal AdditionalBuffer As Integer = 0) As Bitmap
        Dim graph As System.Drawing.Graphics
        Dim combined As Bitmap

        'create a Bitmap and Graphics Object
        If Direction = ArrowDirection.Up Or Direction = ArrowDirection.Down Then
            combined = New Bitmap(If(FirstImage.Width > SecondImage.Width, FirstImage.Width, SecondImage.Width), FirstImage.Height + SecondImage.Height + 1 + AdditionalBuffer)
        Else
            combined = New Bitmap(FirstImage.Width + SecondImage.Width + 1 + AdditionalBuffer, If(FirstImage.Height > SecondImage.Height, FirstImage.Height, SecondImage.Height))
        End If

        graph = System.Drawing.Graphics.FromImage(combined)
        Select Case Direction
            ' Up and Left draw SecondImage first, so that FirstImage ends up below it or to its
            ' right.
            Case ArrowDirection.Up
                graph.DrawImage(SecondImage, New Point(0, 0))
                graph.DrawImage(FirstImage, New Point(0, SecondImage.Height + 1 + AdditionalBuffer))
            Case ArrowDirection.Down
                'draw images to the Bitmap
                graph.DrawImage(FirstImage, New Point(0, 0))
                graph.DrawImage(SecondImage, New Point(0, FirstImage.Height + 1 + AdditionalBuffer))
            Case ArrowDirection.Left
                graph.DrawImage(SecondImage, New Point(0, 0))
                graph.DrawImage(FirstImage, New Point(SecondImage.Width + 1 + AdditionalBuffer, 0))
            Case ArrowDirection.Right
                'draw images to the Bitmap
                graph.DrawImage(FirstImage, New Point(0, 0))
                graph.DrawImage(SecondImage, New Point(FirstImage.Width + 1 + AdditionalBuffer, 0))
        End Select
        graph.Dispose()
        Return combined
    End Function
    ''' <summary>
    ''' This function insert a form into control
    ''' </summary>
    ''' <param name="ctl"></param>
    ''' <param name="frm"></param>
    ''' <param name="dockStyle"></param>
    ''' <remarks></remarks>
    Public Sub ShowFormInControl(ByRef ctl As Windows.Forms.Control, ByRef frm As Windows.Forms.Form, ByVal dockStyle As Windows.Forms.DockStyle)

        If ctl Is Nothing Then
            Exit Sub
        End If
        If frm Is Nothing Then
            Exit Sub
        End If

        'set the level of the form to non-TopLevel
        frm.TopLevel = False
        'remove the border frm the form
        frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        'dock in the parent container
        frm.Dock = dockStyle
        'show the form
        frm.Visible = True
        'add form to panel controls
        ctl.Controls.Add(frm)
    End Sub
    ''' <summary>
    ''' It returns "True" if Mouse click is in valid region.  The flexgrid has dead-space to the right and beyond bottom that must be checked.
    ''' </summary>
    ''' <param name="grd">AFTGrid</param>
    ''' <param name="MouseX">Position of mouse click along X axis within grid's coordinate system</param>
    ''' <param name="MouseY">Position of mouse click along Y axis within grid's coordinate system</param>
    ''' <returns></returns>
    Friend Function GridClickedInValidRegion(ByVal grd As AFTGrid, ByVal MouseX As Integer, ByVal MouseY As Integer) As Boolean
        With grd
            If .Rows = 0 Then Return False
            Dim rect As Rectangle = .GetCellRect(.Rows - 1, .Cols - 1)
            If MouseX > rect.X + .colwidth(.Cols - 1) Then
                Return False
            ElseIf MouseY > rect.Y + .rowheight(.Rows - 1) Then
                Return False
            Else
                Return True
            End If
        End With
    End Function

    ''' <summary>
    ''' Renders the control at its current size into a new bitmap owned by the caller. A control
    ''' with zero width or height makes the Bitmap constructor throw.
    ''' </summary>
    Friend Function CaptureControlAsImage(ByVal Control As Windows.Forms.Control) As System.Drawing.Bitmap
        Dim img As Bitmap = New Bitmap(Control.Width, Control.Height)
        Control.DrawToBitmap(img, New Rectangle(0, 0, Control.Width, Control.Height))
        Return img
    End Function
End Module
