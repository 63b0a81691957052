''' <summary>
''' Edits the pipe animation settings held in VisualOutput: which pipes are animated, the output
''' parameter and its units, whether values are absolute, relative to per-node SS values, or maximum
''' or minimum values, and the colour scale ends and options. Initialize loads the controls with
''' initializing set, so many change events store nothing and refreshes are skipped, then clears it
''' and refreshes once. Most edits end in RefreshVisual, which recomputes the scale through
''' GetScaleValues, reading the transient output file when auto scale is on, and redraws the diagram
''' in QAP usage. Visual-option usage hides the pipe list and compacts the scale frame.
''' </summary>
Friend Class VisualReportPipeAnimation_UC
    ''' <summary>
    ''' ValidateMaxValue and ValidateMinValue switch the scale boxes between this normal colour and
    ''' the error colour below: normal when the text parses as a Double, error when it does not.
    ''' </summary>
    Private ReadOnly TextBoxNormalColor As System.Drawing.Color = SystemColors.Window
    Private ReadOnly TextBoxErrorColor As System.Drawing.Color = Color.MistyRose
    ''' <summary>
    ''' While True, ItemChecked still records unchecked pipes but skips its refresh; the bulk select
    ''' buttons set it around their loops so that many check changes are followed by one refresh
    ''' instead of one per row.
    ''' </summary>
    Friend Property LstPipesRefreshPaused As Boolean = False
    ''' <summary>
    ''' Set only by the Load handler; Initialize uses it to leave list refreshes paused when it runs
    ''' before the control has loaded, and Load then clears that pause.
    ''' </summary>
    Private loaded As Boolean
    ''' <summary>
    ''' True when junction size can apply: always in visual-option usage, and in QAP usage only when
    ''' at least one junction has bit 5 of ShowOnVR set. Decides whether the junction size bar may
    ''' be enabled.
    ''' </summary>
    Friend Property AnimateJunctionShown As Boolean
    ''' <summary>
    ''' Chooses the host behaviour: QAP usage redraws the diagram on refresh and docks to its
    ''' parent, visual-option usage hides the pipe list and rearranges the scale frame.
    ''' </summary>
    Friend Enum FormUsageEnum
        FormUsageVisualOption
        FormUsageQAP
    End Enum
    Friend Property FormUsage As FormUsageEnum
    ''' <summary>
    ''' While True, GetScaleValues returns at once, non-diagram refreshes do nothing, and several
    ''' change handlers exit without storing, so programmatic control updates are not written back
    ''' into VisualOutput. CheckUseInvertedScale also raises and clears it around its own checkbox
    ''' change.
    ''' </summary>
    Friend Property initializing As Boolean
    ''' <summary>
    ''' Each refresh outside initialization appends "-" and the triggering control's tag to this
    ''' string.
    ''' </summary>
    Private RefreshString As String = ""
    Public Sub New()
        ' Raised before the designer code runs so that refreshes raised while the controls are
        ' created and given their design values do nothing.
        initializing = True
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        CodeBase.SetFonts(Me)
    End Sub
    ''' <summary>
    ''' Loads every control from VisualOutput; BTN_Defaults calls it again after resetting the
    ''' settings.
    ''' </summary>
    Public Sub Initialize(ByVal Usage As FormUsageEnum)
        FormUsage = Usage
        initializing = True
        ' Checking an option raises OPT_DataType_CheckedChanged, which stores the type and calls
        ' RefreshVisual; with initializing True that refresh does nothing. Maximum and Minimum
        ' also set the host animation mode to not used here, as the option handler does for them
        ' in QAP usage.
        Select Case VisualOutput.AnimateDataType
            Case PipeAnimationTypeEnum.Absolute
                OPT_DataType_Absolute.Checked = True
            Case PipeAnimationTypeEnum.Relative
                OPT_DataType_Relative.Checked = True
            Case PipeAnimationTypeEnum.Maximum
                OPT_DataType_Maximum.Checked = True
                FORMVisual.PipeAnimationMode = AnimationModeEnum.AnimationModeNotUsed
            Case PipeAnimationTypeEnum.Minimum
                OPT_DataType_Minimum.Checked = True
                FORMVisual.PipeAnimationMode = AnimationModeEnum.AnimationModeNotUsed
        End Select
        CHK_ShowBorders.Checked = VisualOutput.AnimateShowBorders
        CHK_UseGradient.Checked = VisualOutput.AnimateShowSmoothColors
        ' Pipes are loaded before parameters; neither step refreshes because initializing is still
        ' True.
        LoadPipes()
        LoadParameters()
        ' Visual-option layout: the pipe frame and every scale-frame control are hidden, then only
        ' the two end labels, the two end boxes and the auto-scale and invert checkboxes are shown
        ' again in two rows, with left edges taken from the units label and the parameter combo.
        If FormUsage = FormUsageEnum.FormUsageVisualOption Then
            MinimumSize = New Size(0, 0)
            FRM_Pipes.Visible = False
            For Each ctrl As Control In FRM_Scale.Controls
                ctrl.Visible = False
            Next
            LBL_MaxValue.Visible = True
            LBL_MinValue.Visible = True
            TXT_MaxValue.Visible = True
            TXT_MinValue.Visible = True

            LBL_MaxValue.Text = "Maximum:"
            ' The max box sits 4 pixels above its label and the min row starts 8 pixels below the
            ' max label; the frame is cut to the min row's top plus 20.
            LBL_MaxValue.Top = 12
            LBL_MaxValue.Left = lbl_ParameterUnits.Left
            LBL_MinValue.Text = "Minimum:"
            LBL_MinValue.Top = LBL_MaxValue.Top + LBL_MaxValue.Height + 8
            LBL_MinValue.Left = lbl_ParameterUnits.Left
            TXT_MaxValue.Top = LBL_MaxValue.Top - 4
            TXT_MaxValue.Left = CMB_Parameter.Left
            TXT_MinValue.Top = LBL_MinValue.Top
            TXT_MinValue.Left = CMB_Parameter.Left
            FRM_Scale.Height = LBL_MinValue.Top + 20
            CHK_AutoScale.Visible = True
            ' Both checkboxes sit 8 pixels to the right of the text boxes, auto scale beside the
            ' max row and invert beside the min row.
            CHK_AutoScale.Left = TXT_MaxValue.Left + TXT_MaxValue.Width + 8
            CHK_AutoScale.Top = TXT_MaxValue.Top + 2
            chk_UseInvertedScale.Visible = True
            chk_UseInvertedScale.Left = TXT_MaxValue.Left + TXT_MaxValue.Width + 8
            chk_UseInvertedScale.Top = TXT_MinValue.Top + 2

        End If
        ' Assigning these raises their change handlers; the auto-scale handler sets the boxes'
        ' read-only state and calls RefreshVisual, which does nothing yet.
        CHK_AutoScale.Checked = VisualOutput.AnimateAutoScale
        TB_JCTSize.Value = VisualOutput.AnimateJunctionSize
        chk_UseInvertedScale.Checked = VisualOutput.AnimateUseInvertedScale
        AnimateJunctionShown = False
        ' In QAP usage the search runs over junctions from index 1 and stops at the first one with
        ' bit 5 of ShowOnVR set.
        If FormUsage = FormUsageEnum.FormUsageQAP Then
            For cj As Integer = 1 To JctObj.Length - 1
                If GetBit(5, JctObj(cj).ShowOnVR) = 1 Then
                    AnimateJunctionShown = True
                    Exit For
                End If
            Next
        Else
            AnimateJunctionShown = True
        End If

        ' Junction lines and the size bar are exclusive: when junctions are shown lines are
        ' switched off and the size bar enabled, otherwise lines are forced on. This overwrites
        ' the stored AnimateJunctionLines on every Initialize.
        If AnimateJunctionShown Then
            TB_JCTSize.Enabled = True
            VisualOutput.AnimateJunctionLines = False
        Else
            TB_JCTSize.Enabled = False
            VisualOutput.AnimateJunctionLines = True
        End If
        ' Setting this raises CHK_ShowLines_CheckedChanged, which writes the same value back and
        ' reapplies the size bar's enabled state from AnimateJunctionShown.
        CHK_ShowLines.Checked = VisualOutput.AnimateJunctionLines
        ' Cleared before the first refresh so that RefreshVisual actually runs GetScaleValues and
        ' fills the scale.
        initializing = False
        RefreshVisual("Initialize")
        ' Set after initializing is cleared, so its ValueChanged handler stores the value and
        ' invalidates the diagram; if the value is unchanged no event fires.
        TB_PipeThickness.Value = VisualOutput.AnimatePipeThickness
        ' When Initialize runs before the control is loaded, list refreshes stay paused until the
        ' Load handler clears the pause.
        If Not loaded Then
            LstPipesRefreshPaused = True
        End If
    End Sub
    ''' <summary>
    ''' Marks the control loaded and lifts any pause set by an early Initialize. In QAP usage it
    ''' also subscribes to the parent's Resize so the docking rule follows parent size changes; with
    ''' no parent yet it skips this.
    ''' </summary>
    Private Sub PipeAnimationUC_Load(sender As Object, e As EventArgs) Handles Me.Load
        SetFonts(Me)
        LstPipesRefreshPaused = False
        loaded = True
        If FormUsage = FormUsageEnum.FormUsageQAP Then
            If Me.Parent Is Nothing Then Exit Sub
            AddHandler Parent.Resize, AddressOf PipeAnimationUC_Resize
        End If
    End Sub
    ''' <summary>
    ''' Fills the parameter combo with parameters 1 to 53 of PipeTransOutputParams that fit the
    ''' current model, selects the stored parameter, and sets the units combo and data-type options
    ''' for it.
    ''' </summary>
    Private Sub LoadParameters()

        CMB_Parameter.BindStart()
        For ctr As Integer = 1 To 53
            With PipeTransOutputParams(ctr)
                ' SpecialOptions 0 is always listed. A nonzero value is listed only when its
                ' condition holds: 1 and 8 need a cavitation model above 0, 2 needs cavitation
                ' model 0, and 7 needs settling slurry mode; any other nonzero value is skipped.
                ' AndAlso binds tighter than OrElse, so each pair is tested as one condition.
                If CBool(.SpecialOptions) Then
                    If Not (.SpecialOptions = 1 AndAlso TransientControl.CavitationModel > 0 OrElse .SpecialOptions = 2 AndAlso TransientControl.CavitationModel = 0 OrElse .SpecialOptions = 7 AndAlso IsSettlingSlurryMode() OrElse .SpecialOptions = 8 AndAlso TransientControl.CavitationModel > 0) Then
                        Continue For
                    End If
                End If
                ' Each entry shows the localized name and carries the parameter number as its
                ' value, which the selection handler reads back into AnimateParameter.
                CMB_Parameter.AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_TRANS_INFO, .OutputCtrlName, "", "", "", "", "", ""), ctr)
            End With

        Next
        CMB_Parameter.BindEnd()
        CMB_Parameter.AFTListSetSelectedItem(VisualOutput.AnimateParameter, True)
        ' With units, the units combo is loaded for the parameter's unit type and whatever it
        ' selects is stored as the parameter units; without units the combo is only disabled and
        ' the stored units are left as they are, whereas the selection handler sets them to
        ' "None".
        If PipeTransOutputParams(VisualOutput.AnimateParameter).UsesUnits Then
            CMB_ParameterUnits.Enabled = True
            LoadUnitsInCombo(CMB_ParameterUnits, PipeTransOutputParams(VisualOutput.AnimateParameter).UnitType)
            VisualOutput.AnimateParameterUnits = CMB_ParameterUnits.AFTListSelectedNameText
        Else
            CMB_ParameterUnits.Enabled = False
        End If
        ' Elevation supports only absolute display: the absolute option is forced on and the other
        ' three are disabled.
        If VisualOutput.AnimateParameter = transFilePipeEnum.transFilePipeElevation Then
            OPT_DataType_Absolute.Checked = True
            OPT_DataType_Maximum.Enabled = False
            OPT_DataType_Minimum.Enabled = False
            OPT_DataType_Relative.Enabled = False
        Else
            OPT_DataType_Maximum.Enabled = True
            OPT_DataType_Minimum.Enabled = True
            OPT_DataType_Relative.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list with one row per pipe from 1 to MaxPipeIndex. Columns hold: 0 the
    ''' checkbox, 1 the pipe number, 2 the name, 3 the pipe's PipeIndex, which later code passes
    ''' back as a PipeObj index, and 4 the output type text.
    ''' </summary>
    Private Sub LoadPipes()
        Dim SingleLVI As ListViewItem
        Dim PipeAnimationTypeString As String
        Dim SomePipesNotAnimated As Boolean = False
        LST_SelectedPipes.Items.Clear()
        For ctr As Integer = 1 To MaxPipeIndex
            SingleLVI = LST_SelectedPipes.Items.Add(New ListViewItem(New String() {"", PipeObj(ctr).Number.ToString, PipeObj(ctr).Name, CStr(PipeObj(ctr).PipeIndex)})) 'This is where numbers are put in the list
            ' Maps the pipe's transient output type to the text shown in the last column; only All
            ' Stations and Inlet/Outlet pass PipeCanBeAnimated.
            Select Case CType(PipeObj(ctr).TransientOutputType, pipeTransOutFileEnum)
                Case pipeTransOutFileEnum.pipeTransOutFileAll
                    PipeAnimationTypeString = "All Stations"
                Case pipeTransOutFileEnum.pipeTransOutFileIn
                    PipeAnimationTypeString = "Inlet Only"
                Case pipeTransOutFileEnum.pipeTransOutFileInOut
                    PipeAnimationTypeString = "Inlet/Outlet"
                Case pipeTransOutFileEnum.pipeTransOutFileNone
                    PipeAnimationTypeString = "None"
                Case pipeTransOutFileEnum.pipeTransOutFileOut
                    PipeAnimationTypeString = "Outlet Only"
                Case pipeTransOutFileEnum.pipeTransOutFileUser
                    PipeAnimationTypeString = "User Defined"
            End Select
            SingleLVI.SubItems.Add(PipeAnimationTypeString)
            ' Pipes that cannot be animated are greyed and tagged -1; the ItemCheck handler also
            ' keeps them unchecked.
            If Not PipeCanBeAnimated(ctr) Then
                SingleLVI.SubItems(0).ResetStyle()
                SomePipesNotAnimated = True
                SingleLVI.Tag = -1
                SingleLVI.ForeColor = SystemColors.ControlDark
            End If
        Next
        ' Rows are sorted on column 1, the pipe number.
        LST_SelectedPipes.ListViewItemSorter = New ListViewColumnSorter With {.SortColumn = 1, .Order = SortOrder.Ascending}
        LST_SelectedPipes.Sorting = SortOrder.Ascending
        LST_SelectedPipes.Sort()
        ' The message is shown only when at least one pipe cannot be animated.
        LBL_SelectedPipesMessage.Visible = SomePipesNotAnimated

        ' AnimatePipeTagsDisabled is keyed by the pipe number in column 1. initializing is True
        ' here, so these Checked changes do not rewrite that list, while the ItemCheck handler
        ' still vetoes checks on pipes that cannot be animated.
        For Each lvi As ListViewItem In LST_SelectedPipes.Items
            If VisualOutput.AnimatePipeTagsDisabled.Contains(CInt(lvi.SubItems(1).Text)) Then
                lvi.Checked = False
            Else
                If PipeCanBeAnimated(CInt(lvi.SubItems(3).Text)) Then
                    lvi.Checked = True
                Else
                    lvi.Checked = False
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' A pipe can be animated only when bit 5 of its ShowOnVR is set and its transient output type
    ''' is All or Inlet/Outlet; every other type returns False.
    ''' </summary>
    Public Shared Function PipeCanBeAnimated(pipeIndex As Integer) As Boolean

        If Not GetBit(5, PipeObj(pipeIndex).ShowOnVR) = 1 Then
            Return False
        End If

        Select Case PipeObj(pipeIndex).TransientOutputType
            Case pipeTransOutFileEnum.pipeTransOutFileAll, pipeTransOutFileEnum.pipeTransOutFileInOut
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Parses the max box with Double.TryParse in the current culture; on success it stores the
    ''' value and restores the normal colour, on failure it only colours the box and leaves
    ''' AnimateScaleMax unchanged.
    ''' </summary>
    Private Sub ValidateMaxValue()
        Dim NewValue As Double
        If Not Double.TryParse(TXT_MaxValue.Text, NewValue) Then
            TXT_MaxValue.BackColor = TextBoxErrorColor
        Else
            VisualOutput.AnimateScaleMax = NewValue
            TXT_MaxValue.BackColor = TextBoxNormalColor
        End If
    End Sub
    ''' <summary>
    ''' Same as ValidateMaxValue for the min box and AnimateScaleMin.
    ''' </summary>
    Private Sub ValidateMinValue()
        Dim NewValue As Double
        If Not Double.TryParse(TXT_MinValue.Text, NewValue) Then
            TXT_MinValue.BackColor = TextBoxErrorColor
        Else
            VisualOutput.AnimateScaleMin = NewValue
            TXT_MinValue.BackColor = TextBoxNormalColor
        End If
    End Sub
    ''' <summary>
    ''' Fills the nine intermediate labels: Interval is one tenth of max minus min, and labels 1 to
    ''' 9 step down from max by it. Example: max 100, min 0 gives 90, 80, down to 10. With max below
    ''' min the interval is negative, so the labels step upward and the end labels swap captions.
    ''' </summary>
    Private Sub CalculateIntermediateValues()
        Dim HiValue As Single
        Dim LowValue As Single
        ' HiValue and LowValue are the larger and smaller end whatever the scale's order, and are
        ' passed to FormattedNumber with every value.
        If VisualOutput.AnimateScaleMax >= VisualOutput.AnimateScaleMin Then
            HiValue = VisualOutput.AnimateScaleMax
            LowValue = VisualOutput.AnimateScaleMin
            LBL_MaxValue.Text = "Maximum"
            LBL_MinValue.Text = "Minimum"
        Else
            HiValue = VisualOutput.AnimateScaleMin
            LowValue = VisualOutput.AnimateScaleMax
            LBL_MaxValue.Text = "Minimum"
            LBL_MinValue.Text = "Maximum"
        End If
        Dim Interval As Double = (VisualOutput.AnimateScaleMax - VisualOutput.AnimateScaleMin) / 10

        Dim Value As Double = VisualOutput.AnimateScaleMax - Interval
        LBL_Value1.Text = FormattedNumber(Value, HiValue, LowValue, VisualOutput.Digits)
        Value -= Interval
        LBL_Value2.Text = FormattedNumber(Value, HiValue, LowValue, VisualOutput.Digits)
        Value -= Interval
        LBL_Value3.Text = FormattedNumber(Value, HiValue, LowValue, VisualOutput.Digits)
        Value -= Interval
        LBL_Value4.Text = FormattedNumber(Value, HiValue, LowValue, VisualOutput.Digits)
        Value -= Interval
        LBL_Value5.Text = FormattedNumber(Value, HiValue, LowValue, VisualOutput.Digits)
        Value -= Interval
        LBL_Value6.Text = FormattedNumber(Value, HiValue, LowValue, VisualOutput.Digits)
        Value -= Interval
        LBL_Value7.Text = FormattedNumber(Value, HiValue, LowValue, VisualOutput.Digits)
        Value -= Interval
        LBL_Value8.Text = FormattedNumber(Value, HiValue, LowValue, VisualOutput.Digits)
        Value -= Interval
        LBL_Value9.Text = FormattedNumber(Value, HiValue, LowValue, VisualOutput.Digits)
    End Sub
    ''' <summary>
    ''' Formats a value to 4 significant figures through FormatNum and returns "0" for magnitudes
    ''' below 1e-16. A "-" is prepended to negatives in every mode; in relative mode positives also
    ''' get "+", so differences show their direction.
    ''' </summary>
    Shared Function FormatValue(value As Double) As String
        If Math.Abs(value) < 0.0000000000000001 Then Return "0"
        Dim FormatSig As Integer = 4
        Dim FormatDec As Integer = 0
        Dim tempRet As String = FormatNum(CStr(value), FormatSig, FormatDec)
        If VisualOutput.AnimateDataType = PipeAnimationTypeEnum.Relative Then
            If value > 0.0 Then
                tempRet = "+" & tempRet
            ElseIf value < 0.0 Then
                tempRet = "-" & tempRet
            End If
        Else
            If value < 0.0 Then
                tempRet = "-" & tempRet
            End If
        End If
        Return tempRet
    End Function
    ''' <summary>
    ''' Recomputes the scale ends. With auto scale on they come from the output file for the checked
    ''' pipes in the current data type and units and are written to the boxes; with it off the
    ''' stored ends are shown. Either way the box text is parsed back into the stored ends,
    ''' InvertScale applies the invert option, the file is closed and the intermediate labels are
    ''' redrawn.
    ''' </summary>
    Private Sub GetScaleValues()

        Dim tmpArrayMax As Single()
        Dim tmpArrayMin As Single()
        Dim PipeLenConversion As Single = 1
        Dim PipeLenConvAdder As Single = 0
        Dim AmbientBarometric As Boolean = False
        Dim MaxValAbsoluteOverall As Single
        Dim LowValAbsoluteOverall As Single
        Dim RelativePipeIndex As Integer
        ' Seeds for the relative running max and min. If no node is visited, for example with no
        ' pipe checked, they survive and the checks below put "0.0" in both boxes.
        Dim HiLowValRelativeOverall As Single = -1.0E+30F
        Dim HiLowValRelativeOverallMin As Single = 1.0E+30F
        ' Nothing is read while initializing, so no file is opened.
        If initializing Then
            Return
        End If
        ' The file is opened only when not already open, but the Finally below closes it on every
        ' path, including when it was open on entry.
        If Not TransOutFile.FileIsOpen Then TransOutFile.OpenFile(False, -1, False, False)
        Try
            If CHK_AutoScale.Checked Then
                Select Case VisualOutput.AnimateDataType
                    Case PipeAnimationTypeEnum.Absolute 'ABSOLUTE
                        ' Element 1 of the result is used as the high value and element 0 as the
                        ' low one: the top comes from the max-flag call, the bottom from the
                        ' min-flag call.
                        MaxValAbsoluteOverall = TransOutFile.GetHiLowWHValueOverall(VisualOutput.AnimateParameter, SelectedVRAnnimtionPipeTags(), MaxMinEnum.MaxFlag, VisualOutput.AnimateParameterUnits, False)(1)
                        LowValAbsoluteOverall = TransOutFile.GetHiLowWHValueOverall(VisualOutput.AnimateParameter, SelectedVRAnnimtionPipeTags(), MaxMinEnum.MinFlag, VisualOutput.AnimateParameterUnits, False)(0)

                    Case PipeAnimationTypeEnum.Relative 'RELATIVE
                        ' For each checked pipe, the per-node values read for the whole pipe are
                        ' converted to the display units and kept in VRAnimateSSVal; each node's
                        ' max and min summary values are converted the same way and the SS value
                        ' subtracted, and the largest and smallest differences over all pipes
                        ' become the ends.
                        FORMVisual.SetUnitConversionFactors(VisualOutput.AnimateParameter, VisualOutput.AnimateParameterUnits, PipeLenConversion, PipeLenConvAdder)
                        AmbientBarometric = False
                        ' Non-absolute pressure units (family 6) need the ambient pressure at each
                        ' node's elevation to convert, so per-node ambient values are kept in
                        ' VRAnimatePAmb; all other units use the factor and adder from
                        ' SetUnitConversionFactors.
                        If IsUnitsInFamily(6, VisualOutput.AnimateParameterUnits) Then
                            If Not IsPressAbsolute(VisualOutput.AnimateParameterUnits) Then AmbientBarometric = True
                        End If
                        For Each PipeTag As Integer In SelectedVRAnnimtionPipeTags()
                            Dim value As Single
                            RelativePipeIndex = PipeIndexFromTag(PipeTag)
                            ' The pipe's index inside the output file is cached on PipeObj; the
                            ' ambient lookup below uses it to find each node's elevation.
                            PipeObj(RelativePipeIndex).VRAnimateFilePipeIndex = TransOutFile.GetObjIndexFromTag(GlobalDeclarations.TransObjTypeEnum.TransObjTypePipe, PipeTag, 0)
                            Dim SSAllVals As Single()
                            Dim NumNodes As Integer
                            ' A failed read throws; the Catch reports it, the Finally closes the
                            ' file, and the labels are recomputed from the ends stored before.
                            If Not TransOutFile.GetPipeWHValuesForEntirePipe(VisualOutput.AnimateParameter, PipeTag, 0, NumNodes, SSAllVals, -1) Then
                                Throw New Exception("GetPipeWHValuesForEntirePipe Failed")
                            End If
                            PipeObj(RelativePipeIndex).VRAnimateSSVal = New Double(NumNodes) {}
                            If AmbientBarometric Then PipeObj(RelativePipeIndex).VRAnimatePAmb = New Single(NumNodes) {}
                            For ctr As Integer = 0 To NumNodes - 1
                                If AmbientBarometric Then
                                    PipeObj(RelativePipeIndex).VRAnimatePAmb(ctr) = TransOutFile.GetPAmbientTransValue(TransOutFile.GetPipeZSecElev(PipeObj(RelativePipeIndex).VRAnimateFilePipeIndex, ctr))
                                    PipeObj(RelativePipeIndex).VRAnimateSSVal(ctr) = ConvertPressure(SSAllVals(ctr), UnitFamily(6).BaseUnit, VisualOutput.AnimateParameterUnits, PipeObj(RelativePipeIndex).VRAnimatePAmb(ctr))
                                Else
                                    ' Linear conversion: with factor 2 and adder 10 a value of 5
                                    ' becomes 20.
                                    PipeObj(RelativePipeIndex).VRAnimateSSVal(ctr) = SSAllVals(ctr) * PipeLenConversion + PipeLenConvAdder
                                End If
                            Next

                            For LenIdx As Long = 0 To NumNodes - 1
                                If AmbientBarometric Then
                                    value = TransOutFile.GetMaxMinTransWHSummaryValue(VisualOutput.AnimateParameter, PipeTag, LenIdx, MaxMinEnum.MaxFlag, "None", False)
                                    value = ConvertPressure(value, UnitFamily(6).BaseUnit, VisualOutput.AnimateParameterUnits, PipeObj(RelativePipeIndex).VRAnimatePAmb(LenIdx))
                                Else
                                    value = TransOutFile.GetMaxMinTransWHSummaryValue(VisualOutput.AnimateParameter, PipeTag, LenIdx, MaxMinEnum.MaxFlag, "None", False)
                                    value = value * PipeLenConversion + PipeLenConvAdder
                                End If
                                ' Example: a node with SS value 50 and summary max 80 offers +30
                                ' to the running maximum; with summary min 35 it offers -15 to the
                                ' running minimum.
                                value -= PipeObj(RelativePipeIndex).VRAnimateSSVal(LenIdx)
                                HiLowValRelativeOverall = Math.Max(HiLowValRelativeOverall, value)
                            Next
                            For LenIdx As Long = 0 To NumNodes - 1
                                If AmbientBarometric Then
                                    value = TransOutFile.GetMaxMinTransWHSummaryValue(VisualOutput.AnimateParameter, PipeTag, LenIdx, MaxMinEnum.MinFlag, "None", False)
                                    value = ConvertPressure(value, UnitFamily(6).BaseUnit, VisualOutput.AnimateParameterUnits, PipeObj(RelativePipeIndex).VRAnimatePAmb(LenIdx))
                                Else
                                    value = TransOutFile.GetMaxMinTransWHSummaryValue(VisualOutput.AnimateParameter, PipeTag, LenIdx, MaxMinEnum.MinFlag, "None", False)
                                    value = value * PipeLenConversion + PipeLenConvAdder
                                End If
                                value -= PipeObj(RelativePipeIndex).VRAnimateSSVal(LenIdx)
                                HiLowValRelativeOverallMin = Math.Min(HiLowValRelativeOverallMin, value)

                            Next
                        Next
                        MaxValAbsoluteOverall = HiLowValRelativeOverall
                        LowValAbsoluteOverall = HiLowValRelativeOverallMin
                    Case PipeAnimationTypeEnum.Maximum 'MAXIMUM VALUES
                        ' Maximum and Minimum modes take both ends from a single call with the
                        ' matching flag, element 1 as the top and element 0 as the bottom.
                        tmpArrayMax = TransOutFile.GetHiLowWHValueOverall(VisualOutput.AnimateParameter, SelectedVRAnnimtionPipeTags(), MaxMinEnum.MaxFlag, VisualOutput.AnimateParameterUnits, False)
                        MaxValAbsoluteOverall = tmpArrayMax(1)
                        LowValAbsoluteOverall = tmpArrayMax(0)

                    Case PipeAnimationTypeEnum.Minimum 'MINIMUM VALUES
                        tmpArrayMin = TransOutFile.GetHiLowWHValueOverall(VisualOutput.AnimateParameter, SelectedVRAnnimtionPipeTags(), MaxMinEnum.MinFlag, VisualOutput.AnimateParameterUnits, False)
                        MaxValAbsoluteOverall = tmpArrayMin(1)
                        LowValAbsoluteOverall = tmpArrayMin(0)
                End Select

                ' When the range is wider than 1e-4, an end within 1e-5 of zero is set to exactly
                ' 0; narrower ranges keep such small values as they are.
                If MaxValAbsoluteOverall - LowValAbsoluteOverall > 0.0001 Then
                    If System.Math.Abs(LowValAbsoluteOverall) < 0.00001 Then LowValAbsoluteOverall = 0.0
                    If System.Math.Abs(MaxValAbsoluteOverall) < 0.00001 Then MaxValAbsoluteOverall = 0.0
                End If
                ' These match the relative seeds, meaning no node was found; the box then shows
                ' "0.0".
                If MaxValAbsoluteOverall = -1.0E+30F Then
                    TXT_MaxValue.Text = "0.0"
                Else
                    TXT_MaxValue.Text = FormattedNumber(MaxValAbsoluteOverall, MaxValAbsoluteOverall, LowValAbsoluteOverall, VisualOutput.Digits)
                End If
                If LowValAbsoluteOverall = 1.0E+30F Then
                    TXT_MinValue.Text = "0.0"
                Else
                    TXT_MinValue.Text = FormattedNumber(LowValAbsoluteOverall, MaxValAbsoluteOverall, LowValAbsoluteOverall, VisualOutput.Digits)
                End If
            Else
                ' Manual scale: the stored ends are shown with plain CStr.
                TXT_MaxValue.Text = CStr(VisualOutput.AnimateScaleMax)
                TXT_MinValue.Text = CStr(VisualOutput.AnimateScaleMin)
            End If
            ' The box text, just written or typed, becomes the stored ends. Val ignores the
            ' current culture and stops at the first character it cannot read, so thousands
            ' separators are stripped first.
            VisualOutput.AnimateScaleMax = CSng(Val(StripThousandSep(TXT_MaxValue.Text)))
            VisualOutput.AnimateScaleMin = CSng(Val(StripThousandSep(TXT_MinValue.Text)))
            VisualOutput.AnimateAutoScale = CHK_AutoScale.Checked
            ' May swap the stored ends and rewrite both boxes so their order matches the invert
            ' checkbox.
            InvertScale()
        Catch ex As Exception
            ShowMessage(ex, Nothing, "")
        Finally
            TransOutFile.CloseFile(False)
        End Try

        CalculateIntermediateValues()
    End Sub
    ''' <summary>
    ''' With DiagramOnly it only invalidates the diagram, even while initializing; the thickness and
    ''' junction size handlers use this and leave the scale as it is. Otherwise, outside
    ''' initialization, it recomputes the scale and, in QAP usage, refreshes the diagram.
    ''' </summary>
    Public Sub RefreshVisual(ByVal idx As String, Optional ByVal DiagramOnly As Boolean = False)
        If DiagramOnly Then
            FORMVisual.DiagramVR.Invalidate()
            Exit Sub
        End If
        If Not initializing Then
            GetScaleValues()
            RefreshString &= "-" & idx
            If FormUsage = FormUsageEnum.FormUsageQAP And Not initializing Then FORMVisual.DiagramVRRefresh()
        End If
    End Sub
    ''' <summary>
    ''' Returns the distinct pipe numbers from column 1 of the checked rows in list order, or an
    ''' empty array when none are checked; GetScaleValues passes them to the output file as pipe
    ''' tags.
    ''' </summary>
    Public Function SelectedVRAnnimtionPipeTags() As Integer()
        Dim TagList As New List(Of Integer)
        For Each lvi As ListViewItem In LST_SelectedPipes.CheckedItems
            If TagList.Contains(CInt(Val(lvi.SubItems(1).Text))) Then Continue For
            TagList.Add(CInt(Val(lvi.SubItems(1).Text)))
        Next
        Return TagList.ToArray
    End Function

    ''' <summary>
    ''' Runs on a user's parameter choice: stores its number, reloads or clears the units, applies
    ''' the elevation rule, then refreshes.
    ''' </summary>
    Private Sub CMB_Parameter_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_Parameter.SelectionChangeCommitted
        VisualOutput.AnimateParameter = CMB_Parameter.AFTListSelectedValue
        If PipeTransOutputParams(VisualOutput.AnimateParameter).UsesUnits Then
            CMB_ParameterUnits.Enabled = True
            LoadUnitsInCombo(CMB_ParameterUnits, PipeTransOutputParams(CMB_Parameter.AFTListSelectedValue).UnitType)
            VisualOutput.AnimateParameterUnits = CMB_ParameterUnits.AFTListSelectedNameText
        Else
            ' Parameters without units store "None" as their units text.
            CMB_ParameterUnits.AFTList.Clear()
            CMB_ParameterUnits.Enabled = False
            VisualOutput.AnimateParameterUnits = "None"
        End If
        If VisualOutput.AnimateParameter = transFilePipeEnum.transFilePipeElevation Then
            OPT_DataType_Absolute.Checked = True
            OPT_DataType_Maximum.Enabled = False
            OPT_DataType_Minimum.Enabled = False
            OPT_DataType_Relative.Enabled = False
        Else
            OPT_DataType_Maximum.Enabled = True
            OPT_DataType_Minimum.Enabled = True
            OPT_DataType_Relative.Enabled = True
        End If

        RefreshVisual(CType(sender, Control).Tag)
    End Sub

    Private Sub CMB_ParameterUnits_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_ParameterUnits.SelectionChangeCommitted
        Dim OldParamUnits As String = VisualOutput.AnimateParameterUnits
        Dim NewParamUnits = CMB_ParameterUnits.AFTListSelectedNameText
        ' Outside relative mode the stored scale ends are converted to the new units; the refresh
        ' shows them in the boxes when auto scale is off.
        If VisualOutput.AnimateDataType <> PipeAnimationTypeEnum.Relative Then VisualOutput.AnimateScaleMax = ConvertValue(TransObjTypeEnum.TransObjTypePipe, VisualOutput.AnimateScaleMax, NewParamUnits, OldParamUnits, -1)
        If VisualOutput.AnimateDataType <> PipeAnimationTypeEnum.Relative Then VisualOutput.AnimateScaleMin = ConvertValue(TransObjTypeEnum.TransObjTypePipe, VisualOutput.AnimateScaleMin, NewParamUnits, OldParamUnits, -1)
        ' The units are stored only after both conversions above, which need the old units text.
        VisualOutput.AnimateParameterUnits = NewParamUnits
        RefreshVisual(CType(sender, Control).Tag)
    End Sub
    ''' <summary>
    ''' Sets the invert checkbox from the box text: unchecked when max parses above min, checked
    ''' otherwise, equal ends included; for example max "0" and min "100" check it. initializing is
    ''' raised around the change so the checkbox handler neither stores nor refreshes, and the value
    ''' is stored here instead.
    ''' </summary>
    Public Sub CheckUseInvertedScale()
        initializing = True
        If Val(StripThousandSep(TXT_MaxValue.Text)) > Val(StripThousandSep(TXT_MinValue.Text)) Then
            chk_UseInvertedScale.Checked = False
        Else
            chk_UseInvertedScale.Checked = True
        End If
        VisualOutput.AnimateUseInvertedScale = chk_UseInvertedScale.Checked
        initializing = False
    End Sub
    ''' <summary>
    ''' Enter commits the max box: both boxes are validated, the invert box is set from them, the
    ''' labels are redrawn, the max end is stored, and the refresh, with auto scale off, runs
    ''' InvertScale on the stored ends.
    ''' </summary>
    Private Sub TXT_MaxValue_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TXT_MaxValue.KeyDown
        If e.KeyCode = Keys.Enter Then
            ValidateMaxValue()
            ValidateMinValue()
            CheckUseInvertedScale()
            CalculateIntermediateValues()
            ' This overwrites what ValidateMaxValue stored with Val of the text without its
            ' thousands separators. Text that TryParse rejected still yields its leading number,
            ' so "12abc" gives 12.
            VisualOutput.AnimateScaleMax = CSng(Val(StripThousandSep(TXT_MaxValue.Text)))
            RefreshVisual(CType(sender, Control).Tag)
        End If
    End Sub

    ''' <summary>
    ''' Leaving the max box does the same as pressing Enter in it, so a typed value is committed
    ''' when focus moves.
    ''' </summary>
    Private Sub TXT_MaxValue_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_MaxValue.Leave
        ValidateMaxValue()
        ValidateMinValue()

        CheckUseInvertedScale()
        CalculateIntermediateValues()
        VisualOutput.AnimateScaleMax = CSng(Val(StripThousandSep(TXT_MaxValue.Text)))
        RefreshVisual(CType(sender, Control).Tag)
    End Sub

    ''' <summary>
    ''' Mirror of the max box handlers for the min box, validating min before max and storing the
    ''' min end.
    ''' </summary>
    Private Sub TXT_MinValue_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TXT_MinValue.KeyDown
        If e.KeyCode = Keys.Enter Then
            ValidateMinValue()
            ValidateMaxValue()
            CheckUseInvertedScale()
            CalculateIntermediateValues()
            VisualOutput.AnimateScaleMin = CSng(Val(StripThousandSep(TXT_MinValue.Text)))
            RefreshVisual(CType(sender, Control).Tag)
        End If
    End Sub

    Private Sub TXT_MinValue_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_MinValue.Leave
        ValidateMinValue()
        ValidateMaxValue()

        CheckUseInvertedScale()
        CalculateIntermediateValues()
        VisualOutput.AnimateScaleMin = CSng(Val(StripThousandSep(TXT_MinValue.Text)))
        RefreshVisual(CType(sender, Control).Tag)
    End Sub

    ''' <summary>
    ''' Fills each header with the control colour, draws a dark and a white vertical line at the
    ''' left edge of every column after the first, a white and a dark line along the bottom, then
    ''' the header text centred vertically.
    ''' </summary>
    Private Sub LST_SelectedPipes_DrawColumnHeader(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) _
         Handles LST_SelectedPipes.DrawColumnHeader
        Dim headerFormat As New StringFormat()

        If e.Header.TextAlign = HorizontalAlignment.Center Then
            headerFormat.Alignment = StringAlignment.Center
        ElseIf e.Header.TextAlign = HorizontalAlignment.Right Then
            headerFormat.Alignment = StringAlignment.Far
        End If
        headerFormat.Alignment = StringAlignment.Near
        e.DrawBackground()
        Dim MyBrush As New SolidBrush(SystemColors.Control)
        e.Graphics.FillRectangle(MyBrush, e.Bounds)
        If e.ColumnIndex = 0 Then
        Else
            e.Graphics.DrawLine(New Pen(SystemColors.ControlDark), e.Bounds.Left, e.Bounds.Top, e.Bounds.Left, e.Bounds.Bottom)

            e.Graphics.DrawLine(Pens.White, e.Bounds.Left + 1, e.Bounds.Top, e.Bounds.Left + 1, e.Bounds.Bottom)
        End If
        e.Graphics.DrawLine(Pens.White, e.Bounds.Left + 1, e.Bounds.Bottom - 2, e.Bounds.Right - 1, e.Bounds.Bottom - 2)
        e.Graphics.DrawLine(New Pen(SystemColors.ControlDark), e.Bounds.Left, e.Bounds.Bottom - 1, e.Bounds.Right, e.Bounds.Bottom - 1)
        Dim headerFont As New Font("Arial", 8, FontStyle.Bold)
        e.DrawText(TextFormatFlags.VerticalCenter)
    End Sub

    ''' <summary>
    ''' Rows and cells use default drawing; only the headers are drawn here.
    ''' </summary>
    Private Sub LST_SelectedPipes_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs) _
         Handles LST_SelectedPipes.DrawItem
        e.DrawDefault = True
    End Sub

    Private Sub LST_SelectedPipes_DrawSubItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) _
         Handles LST_SelectedPipes.DrawSubItem
        e.DrawDefault = True
    End Sub

    ''' <summary>
    ''' Rebuilds AnimatePipeTagsDisabled from scratch with the numbers of all unchecked rows, each
    ''' once, so after any change outside initialization it matches the list; greyed rows are
    ''' unchecked and therefore recorded too.
    ''' </summary>
    Private Sub LST_SelectedPipes_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles LST_SelectedPipes.ItemChecked
        If initializing Then Exit Sub
        VisualOutput.AnimatePipeTagsDisabled.Clear()
        For Each lvi As ListViewItem In LST_SelectedPipes.Items
            If lvi Is Nothing Then Continue For
            If lvi.Checked Then Continue For
            If VisualOutput.AnimatePipeTagsDisabled.Contains(CInt(lvi.SubItems(1).Text)) Then Continue For
            VisualOutput.AnimatePipeTagsDisabled.Add(CInt(lvi.SubItems(1).Text))
        Next

        ' The bulk buttons pause this refresh and refresh once themselves.
        If Not LstPipesRefreshPaused Then
            RefreshVisual(CType(sender, Control).Tag)
        End If
    End Sub
    ''' <summary>
    ''' Runs before any check change, even while initializing: a pipe that cannot be animated,
    ''' looked up by the PipeObj index in column 3, is held unchecked.
    ''' </summary>
    Private Sub LST_SelectedPipes_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles LST_SelectedPipes.ItemCheck
        If Not PipeCanBeAnimated(CInt(LST_SelectedPipes.Items(e.Index).SubItems(3).Text)) Then
            e.NewValue = CheckState.Unchecked
        End If
    End Sub
    ''' <summary>
    ''' Rows that cannot be animated still end up unchecked because ItemCheck vetoes them.
    ''' </summary>
    Private Sub BTN_SelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_SelectAll.Click
        LstPipesRefreshPaused = True
        For Each lvi As ListViewItem In LST_SelectedPipes.Items
            lvi.Checked = True
        Next
        LstPipesRefreshPaused = False
        RefreshVisual(CType(sender, Control).Tag)

    End Sub
    Private Sub BTN_SelectNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_SelectNone.Click
        LstPipesRefreshPaused = True
        For Each lvi As ListViewItem In LST_SelectedPipes.Items
            lvi.Checked = False
        Next
        LstPipesRefreshPaused = False
        RefreshVisual(CType(sender, Control).Tag)
    End Sub
    ''' <summary>
    ''' Rows that cannot be animated stay unchecked whichever way they flip.
    ''' </summary>
    Private Sub BTN_SelectInvert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_SelectInvert.Click
        LstPipesRefreshPaused = True
        For Each lvi As ListViewItem In LST_SelectedPipes.Items
            lvi.Checked = Not lvi.Checked
        Next
        LstPipesRefreshPaused = False
        RefreshVisual(CType(sender, Control).Tag)
    End Sub
    ''' <summary>
    ''' Checks exactly the rows for which IsPipeSelected returns True for the PipeObj index in
    ''' column 3.
    ''' </summary>
    Private Sub BTN_SelectWorkspace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_SelectWorkspace.Click
        LstPipesRefreshPaused = True
        For Each lvi As ListViewItem In LST_SelectedPipes.Items
            lvi.Checked = IsPipeSelected(CInt(lvi.SubItems(3).Text))
        Next
        LstPipesRefreshPaused = False
        RefreshVisual(CType(sender, Control).Tag)
    End Sub
    Private Sub BTN_SelectSpecial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_SelectSpecial.Click
        LstPipesRefreshPaused = True
        ' Check states pass to the dialog and back by each row's PipeObj index (column 3), as the
        ' dialog lists the pipes in index order.
        Dim SelectFrm As New SelectSpecial_Form(False)
        SelectFrm.AllowOnlyObjType = 2
        For ctr As Integer = 0 To LST_SelectedPipes.Items.Count - 1
            ' The PipeObj index minus 1 gives the dialog row; pipe index 4 maps to row 3.
            SelectFrm.LST_ShowPipes.SetItemChecked(CInt(LST_SelectedPipes.Items(ctr).SubItems(3).Text) - 1, LST_SelectedPipes.Items(ctr).Checked)
        Next
        ' On Cancel the check states stay as they were, but a refresh still follows.
        If SelectFrm.ShowDialog = Windows.Forms.DialogResult.OK Then
            For ctr As Integer = 0 To LST_SelectedPipes.Items.Count - 1
                LST_SelectedPipes.Items(ctr).Checked = SelectFrm.LST_ShowPipes.GetItemCheckState(CInt(LST_SelectedPipes.Items(ctr).SubItems(3).Text) - 1) = CheckState.Checked
            Next
        End If
        LstPipesRefreshPaused = False
        RefreshVisual(CType(sender, Control).Tag)

    End Sub

    ''' <summary>
    ''' Resets every VisualOutput setting, switches animation on and reloads the control; Initialize
    ''' already ends with initializing cleared and a refresh, and one more refresh follows here.
    ''' </summary>
    Private Sub BTN_Defaults_Click(sender As Object, e As EventArgs) Handles BTN_Defaults.Click
        Cursor = Cursors.WaitCursor
        VisualOutput.Initialize()
        VisualOutput.AnimateOn = True
        Initialize(FormUsage)
        initializing = False
        RefreshVisual(CType(sender, Control).Tag)
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' All four options share this handler. CheckedChanged fires for the option being cleared and
    ''' the one being set, and requiring the sender to be checked makes only the newly set one act.
    ''' It does not test initializing, so the options set in Initialize also reach the host form in
    ''' QAP usage.
    ''' </summary>
    Private Sub OPT_DataType_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OPT_DataType_Minimum.CheckedChanged, OPT_DataType_Maximum.CheckedChanged, OPT_DataType_Relative.CheckedChanged, OPT_DataType_Absolute.CheckedChanged
        If OPT_DataType_Absolute.Checked And sender Is OPT_DataType_Absolute Then
            VisualOutput.AnimateDataType = PipeAnimationTypeEnum.Absolute
            ' Absolute and Relative stop the host animation and show the time annotation; Maximum
            ' and Minimum set the mode to not used and hide it.
            If FormUsage = FormUsageEnum.FormUsageQAP Then
                FORMVisual.PipeAnimationMode = AnimationModeEnum.AnimationModeStop
                FORMVisual.ShowTimeAnnotation()
            End If
            RefreshVisual(CType(sender, Control).Tag)
        ElseIf OPT_DataType_Relative.Checked And sender Is OPT_DataType_Relative Then
            VisualOutput.AnimateDataType = PipeAnimationTypeEnum.Relative
            If FormUsage = FormUsageEnum.FormUsageQAP Then
                FORMVisual.PipeAnimationMode = AnimationModeEnum.AnimationModeStop
                FORMVisual.ShowTimeAnnotation()
            End If
            RefreshVisual(CType(sender, Control).Tag)
        ElseIf OPT_DataType_Maximum.Checked And sender Is OPT_DataType_Maximum Then
            VisualOutput.AnimateDataType = PipeAnimationTypeEnum.Maximum
            If FormUsage = FormUsageEnum.FormUsageQAP Then
                FORMVisual.PipeAnimationMode = AnimationModeEnum.AnimationModeNotUsed
                FORMVisual.HideTimeAnnotation()
            End If
            RefreshVisual(CType(sender, Control).Tag)
        ElseIf OPT_DataType_Minimum.Checked And sender Is OPT_DataType_Minimum Then
            VisualOutput.AnimateDataType = PipeAnimationTypeEnum.Minimum
            If FormUsage = FormUsageEnum.FormUsageQAP Then
                FORMVisual.PipeAnimationMode = AnimationModeEnum.AnimationModeNotUsed
                FORMVisual.HideTimeAnnotation()
            End If
            RefreshVisual(CType(sender, Control).Tag)
        End If
    End Sub

    ''' <summary>
    ''' Gradient colours and borders are exclusive: gradient on disables the borders box, saves its
    ''' state in its Tag and unchecks it; gradient off restores the saved state and re-enables it.
    ''' Enabled changes before the uncheck and after the restore, so the borders handler ignores
    ''' both and AnimateShowBorders keeps its stored value.
    ''' </summary>
    Private Sub CHK_UseGradient_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHK_UseGradient.CheckStateChanged
        VisualOutput.AnimateShowSmoothColors = CHK_UseGradient.Checked
        If CHK_UseGradient.Checked Then
            CHK_ShowBorders.Enabled = False
            CHK_ShowBorders.Tag = CHK_ShowBorders.CheckState
            CHK_ShowBorders.CheckState = CheckState.Unchecked
        Else
            If CHK_ShowBorders.Tag IsNot Nothing Then CHK_ShowBorders.CheckState = CType(CHK_ShowBorders.Tag, CheckState)
            CHK_ShowBorders.Enabled = True
        End If
        RefreshVisual(CType(sender, Control).Tag)
    End Sub

    ''' <summary>
    ''' Stores the borders choice only while the box is enabled; in QAP usage the pipe colouring
    ''' points are regenerated before the refresh.
    ''' </summary>
    Private Sub CHK_ShowBorders_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_ShowBorders.CheckStateChanged
        If CHK_ShowBorders.Enabled Then
            VisualOutput.AnimateShowBorders = CHK_ShowBorders.Checked
            If FormUsage = FormUsageEnum.FormUsageQAP Then
                GeneratePointsForPipeColoring()
                RefreshVisual(CType(sender, Control).Tag)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The value label follows the bar even while initializing; the setting is stored and only the
    ''' diagram invalidated afterwards, without recomputing the scale.
    ''' </summary>
    Private Sub TB_PipeThickness_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB_PipeThickness.ValueChanged
        LBL_PipeSizeValue.Text = TB_PipeThickness.Value.ToString
        If initializing Then Exit Sub
        VisualOutput.AnimatePipeThickness = CInt(TB_PipeThickness.Value)
        RefreshVisual(CType(sender, Control).Tag, True)
    End Sub

    ''' <summary>
    ''' Auto scale makes the boxes read-only with the control colour, manual makes them editable in
    ''' white; the refresh then fills them, from the output file when auto.
    ''' </summary>
    Private Sub CHK_AutoScale_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHK_AutoScale.CheckedChanged
        If CHK_AutoScale.Checked Then
            TXT_MaxValue.ReadOnly = True
            TXT_MinValue.ReadOnly = True
            TXT_MaxValue.BackColor = SystemColors.Control
            TXT_MinValue.BackColor = SystemColors.Control
        Else
            TXT_MaxValue.ReadOnly = False
            TXT_MinValue.ReadOnly = False
            TXT_MaxValue.BackColor = Color.White
            TXT_MinValue.BackColor = Color.White
        End If
        RefreshVisual(CType(sender, Control).Tag)
    End Sub

    ''' <summary>
    ''' Handles both this control's Resize and, in QAP usage, the parent's. The control fills a
    ''' parent taller than its own minimum height and docks to the top otherwise.
    ''' </summary>
    Private Sub PipeAnimationUC_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If FormUsage = FormUsageEnum.FormUsageQAP Then
            If Me.Parent Is Nothing Then Exit Sub
            If Me.Parent.Height > Me.MinimumSize.Height Then
                Dock = DockStyle.Fill
            Else
                Dock = DockStyle.Top
            End If
        End If
    End Sub
    ''' <summary>
    ''' Check, number and type columns get fixed widths, column 3 holding the PipeObj index is
    ''' hidden with width 0, and the name takes the rest less 4 pixels; a list 400 wide gives the
    ''' name 236.
    ''' </summary>
    Private Sub LST_SelectedPipes_Resize(sender As Object, e As EventArgs) Handles LST_SelectedPipes.Resize
        LST_SelectedPipes_Column0.Width = 20
        LST_SelectedPipes_Column1.Width = 40
        LST_SelectedPipes_Column3.Width = 0
        LST_SelectedPipes_Column4.Width = 100
        LST_SelectedPipes_Column2.Width = LST_SelectedPipes.Width - 20 - 40 - 100 - 4
    End Sub

    Private Sub LST_SelectedPipes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_SelectedPipes.SelectedIndexChanged

    End Sub

    Private Sub CMB_Parameter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_Parameter.SelectedIndexChanged

    End Sub

    Private Sub TB_PipeThickness_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles TB_PipeThickness.Scroll
    End Sub

    Private Sub TB_JCTSize_Scroll(sender As Object, e As ScrollEventArgs) Handles TB_JCTSize.Scroll
    End Sub

    ''' <summary>
    ''' Shows the bar value in tenths as a percent: 10 shows 100% and 15 shows 150%. The label
    ''' updates even while initializing; the size is stored and the diagram invalidated only
    ''' afterwards.
    ''' </summary>
    Private Sub TB_JCTSize_ValueChanged(sender As Object, e As EventArgs) Handles TB_JCTSize.ValueChanged

        Dim PicBoxSize As Integer = CInt(TB_JCTSize.Value / 10 * 100)
        LBL_JctSizeValue.Text = CStr(PicBoxSize) & "%"
        If initializing Then Exit Sub
        VisualOutput.AnimateJunctionSize = CInt(TB_JCTSize.Value)
        RefreshVisual(CType(sender, Control).Tag, True)
    End Sub

    Private Sub CHK_ShowBorders_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ShowBorders.CheckedChanged

    End Sub

    ''' <summary>
    ''' With lines on the size bar is disabled; with lines off it is enabled only when junctions are
    ''' shown. initializing is not tested, so the value set in Initialize is stored again here.
    ''' Refreshes only in QAP usage.
    ''' </summary>
    Private Sub CHK_ShowLines_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ShowLines.CheckedChanged
        VisualOutput.AnimateJunctionLines = CHK_ShowLines.Checked
        If CHK_ShowLines.Checked Then
            TB_JCTSize.Enabled = False
        Else
            If AnimateJunctionShown Then
                TB_JCTSize.Enabled = True
            Else
                TB_JCTSize.Enabled = False
            End If
        End If
        If FormUsage = FormUsageEnum.FormUsageQAP Then RefreshVisual(CType(sender, Control).Tag)
    End Sub
    ''' <summary>
    ''' Makes the stored ends agree with the invert checkbox: inverted wants max below min, normal
    ''' wants max above min. When they disagree, and also when they are equal, the ends are swapped
    ''' and both boxes rewritten. Example: unchecked with max 0 and min 100 becomes max 100 and min
    ''' 0.
    ''' </summary>
    Public Sub InvertScale()
        Dim saveMax As Single = VisualOutput.AnimateScaleMax
        Dim saveMin As Single = VisualOutput.AnimateScaleMin
        If chk_UseInvertedScale.Checked Then

            If saveMax < saveMin Then Exit Sub ''Do nothing
            VisualOutput.AnimateScaleMax = saveMin
            VisualOutput.AnimateScaleMin = saveMax
            TXT_MaxValue.Text = FormattedNumber(saveMin, saveMin, saveMax, VisualOutput.Digits)
            TXT_MinValue.Text = FormattedNumber(saveMax, saveMin, saveMax, VisualOutput.Digits)
        Else
            If saveMax > saveMin Then Exit Sub ''Do nothing
            VisualOutput.AnimateScaleMax = saveMin
            VisualOutput.AnimateScaleMin = saveMax
            TXT_MaxValue.Text = FormattedNumber(saveMin, saveMax, saveMin, VisualOutput.Digits)
            TXT_MinValue.Text = FormattedNumber(saveMax, saveMax, saveMin, VisualOutput.Digits)
        End If
    End Sub
    ''' <summary>
    ''' Stores the choice unless initializing, which CheckUseInvertedScale raises to silence this
    ''' handler; in QAP usage the refresh then applies it to the stored ends through InvertScale.
    ''' </summary>
    Private Sub chk_UseInvertedScale_CheckedChanged(sender As Object, e As EventArgs) Handles chk_UseInvertedScale.CheckedChanged
        If initializing Then Exit Sub
        VisualOutput.AnimateUseInvertedScale = chk_UseInvertedScale.Checked
        If FormUsage = FormUsageEnum.FormUsageQAP Then RefreshVisual(CType(sender, Control).Tag)
    End Sub
End Class
