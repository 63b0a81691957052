' Handles the graph-data form's control events for several graph types: select-list buttons for
' the XTS object list, parameter and unit combo changes, force time range and grid-pair options,
' pump and system flow units, and slurry discharge axis limits. It also restores combo settings
' from a saved GraphMultiParms. Many handlers only set the shared flags DirtySet, DirtyLeftTitle
' or DirtyBottomTitle and call ValidateMe, leaving title rebuilding and validation to those shared
' members. The SetComboBoxes methods replay parameter-change handlers in a fixed order so units
' are picked from refreshed lists. Option Compare Text makes string comparisons here ignore case,
' including the Select Case on slurry parameter names.
Option Compare Text

#Region "OptionStrict"

#End Region

Imports System.Drawing
Imports System.Drawing.Printing
Imports DevExpress.XtraSpreadsheet
Imports System.Linq
Imports System.Collections.Generic
Imports DevExpress.XtraSpreadsheet.Model
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These controls are declared WithEvents so their events can be bound with Handles clauses; in
    ''' this code only the pump-vs-system X units combo and the transient pipe X and Y unit combos
    ''' are bound that way.
    ''' </summary>
    Public WithEvents chk_XTSDesignAlerts As System.Windows.Forms.CheckBox
    Public WithEvents cmb_SlurryFlowParameter As CodeBase.AFTComboBox
    Public WithEvents txt_SlurryStart As System.Windows.Forms.TextBox
    Public WithEvents txt_SlurryEnd As System.Windows.Forms.TextBox
    Public WithEvents lbl_SlurryStart As System.Windows.Forms.Label
    Public WithEvents lbl_SlurryOperatingPoint As System.Windows.Forms.Label
    Public WithEvents lbl_SlurryVsm As System.Windows.Forms.Label
    Public WithEvents lbl_SlurryInverseTime As System.Windows.Forms.Label
    Public WithEvents txt_Stoptimeforce As System.Windows.Forms.TextBox
    Public WithEvents txt_StartTimeForce As System.Windows.Forms.TextBox
    Public WithEvents opt_StartStoptimeForce_UserSpecified As System.Windows.Forms.RadioButton
    Public WithEvents opt_DisplayPairs_ShowApplied As System.Windows.Forms.RadioButton
    Public WithEvents opt_DisplayPairs_ShowAll As System.Windows.Forms.RadioButton
    Public WithEvents LBL_SystemFlowUnits As System.Windows.Forms.Label
    Public WithEvents cmb_TransientPipeParameters As CodeBase.AFTComboBox
    Public WithEvents CHK_TransientPipeDesignAlerts As System.Windows.Forms.CheckBox
    Public WithEvents chk_TransientJunctionsDesignAlerts As System.Windows.Forms.CheckBox
    Public WithEvents cmb_TransientPipeParametersY2 As CodeBase.AFTComboBox
    Public WithEvents cmb_TransientPipeYUnitsY2 As CodeBase.AFTUnitComboBox
    Public WithEvents cmb_TransientJunctionsY2Units As CodeBase.AFTUnitComboBox
    Public WithEvents cmb_ProfileY2Units As CodeBase.AFTUnitComboBox
    Public WithEvents lbl_ForcesTimes As System.Windows.Forms.Label


#Region "SELECT CHECKED LIST"
    ''' <summary>
    ''' Each XTS select-list button runs the same sequence: snapshot the current checks unless the
    ''' form is already dirty, apply a SelectList mode (this one passes 0), then compare against the
    ''' snapshot so DirtySet turns True only if the checks really changed. Once DirtySet is True no
    ''' snapshot is taken and it stays True.
    ''' </summary>
    Private Sub BTN_SelectListTransientXTS_All_Click(sender As Object, e As EventArgs)
        If Not DirtySet Then
            CommonControls.StoreListSelections(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        End If
        ' The last SelectList argument is False only when the chosen XTS object type is
        ' objtypePipeTransient; every other type passes True.
        If cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value = ComponentData.objtypesEnum.objtypePipeTransient Then
            SelectList(0, chklst_XTSObjects, False)
        Else
            SelectList(0, chklst_XTSObjects, True)
        End If
        If Not DirtySet Then
            DirtySet = CheckListSelectionChanged(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        End If
        ' Clearing SelectedIndex removes the row highlight left by the operation without touching
        ' the check states.
        chklst_XTSObjects.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Same sequence as the All button, with SelectList mode 2.
    ''' </summary>
    Private Sub BTN_SelectListTransientXTS_Invert_Click(sender As Object, e As EventArgs)
        If Not DirtySet Then
            CommonControls.StoreListSelections(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        End If
        If cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value = ComponentData.objtypesEnum.objtypePipeTransient Then
            SelectList(2, chklst_XTSObjects, False)
        Else
            SelectList(2, chklst_XTSObjects, True)
        End If
        If Not DirtySet Then
            DirtySet = CheckListSelectionChanged(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        End If
        chklst_XTSObjects.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Same sequence as the All button, with SelectList mode 1.
    ''' </summary>
    Private Sub BTN_SelectListTransientXTS_None_Click(sender As Object, e As EventArgs)
        If Not DirtySet Then
            CommonControls.StoreListSelections(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        End If
        If cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value = ComponentData.objtypesEnum.objtypePipeTransient Then
            SelectList(1, chklst_XTSObjects, False)
        Else
            SelectList(1, chklst_XTSObjects, True)
        End If
        If Not DirtySet Then
            DirtySet = CheckListSelectionChanged(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        End If
        chklst_XTSObjects.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Same sequence as the All button, with SelectList mode 4.
    ''' </summary>
    Private Sub BTN_SelectListTransientXTS_Special_Click(sender As Object, e As EventArgs)
        If Not DirtySet Then
            CommonControls.StoreListSelections(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        End If
        If cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value = ComponentData.objtypesEnum.objtypePipeTransient Then
            SelectList(4, chklst_XTSObjects, False)
        Else
            SelectList(4, chklst_XTSObjects, True)
        End If
        If Not DirtySet Then
            DirtySet = CheckListSelectionChanged(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        End If
        chklst_XTSObjects.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Same sequence as the All button, with SelectList mode 3.
    ''' </summary>
    Private Sub BTN_SelectListTransientXTS_Workspace_Click(sender As Object, e As EventArgs)
        If Not DirtySet Then
            CommonControls.StoreListSelections(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        End If
        If cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value = ComponentData.objtypesEnum.objtypePipeTransient Then
            SelectList(3, chklst_XTSObjects, False)
        Else
            SelectList(3, chklst_XTSObjects, True)
        End If
        If Not DirtySet Then
            DirtySet = CheckListSelectionChanged(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        End If
        chklst_XTSObjects.SelectedIndex = -1
    End Sub
#End Region

#Region "PARAMETER CHOSEN"
    ''' <summary>
    ''' Rebuilds both XTS parameter lists for the selected object type whenever the filter changes,
    ''' then revalidates and marks the settings dirty.
    ''' </summary>
    Private Sub cmb_XTSParameterFilter_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim LoadFlag As Boolean
        Dim ObjType As ComponentData.objtypesEnum
        ObjType = cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value
        ' A negative type value leaves both lists as they are.
        If ObjType < 0 Then Exit Sub
        LoadFlag = True
        LoadOutputParametersIntoList(cmb_XTSParameterY, ObjType, LoadFlag, False)
        LoadOutputParametersIntoList(cmb_XTSParameterY2, ObjType, LoadFlag, False)
        ' Y2 gets a "(none)" entry with value -1 at the top, and that entry is selected, so every
        ' refilter resets the second axis to no parameter. The value -1 matches the param.Y2 = -1
        ' test in SetComboBoxesProfile.
        cmb_XTSParameterY2.AFTList.Insert(0, New AFTListItem("(none)", -1))
        cmb_XTSParameterY2.AFTListSetSelectedItem(-1, True)
        LoadXTSParameters(cmb_XTSParameterY)
        ValidateMe()
        DirtySet = True
    End Sub
#End Region

#Region "FORCE"
    ''' <summary>
    ''' CheckedChanged also fires on the button losing its check, so only the newly checked option
    ''' acts. Hiding and disabling the times table and label, then calling ResizeMe, lets the layout
    ''' take back their space.
    ''' </summary>
    Private Sub OPT_StartStopTimeForce_AllTimes_CheckedChanged(sender As Object, e As EventArgs)
        If Not opt_StartStoptimeForce_AllTimes.Checked Then Exit Sub
        tl_ForcesTimes.Visible = False
        lbl_ForcesTimes.Visible = False
        tl_ForcesTimes.Enabled = False
        lbl_ForcesTimes.Enabled = False
        ResizeMe()
    End Sub

    Private Sub OPT_StartStopTimeForce_UserSpecified_CheckedChanged(sender As Object, e As EventArgs)
        If Not opt_StartStoptimeForce_UserSpecified.Checked Then Exit Sub
        tl_ForcesTimes.Visible = True
        lbl_ForcesTimes.Visible = True
        tl_ForcesTimes.Enabled = True
        lbl_ForcesTimes.Enabled = True
        ' Only empty boxes are filled, so times the user typed survive toggling the options.
        ' Defaults are the transient control's start and stop times multiplied by
        ' GetConversionFactor from the model's time units to the forces X units; for example, a
        ' factor of 0.5 shows a stop time of 10 as 5.
        If String.IsNullOrEmpty(txt_StartTimeForce.Text) Then txt_StartTimeForce.Text = ToSTR(ComponentData.TransientControl.StartTime * GetConversionFactor(24, ComponentData.TransientControl.TimeUnits, cmb_XUnits_Forces.AFTListSelectedNameText))
        If String.IsNullOrEmpty(txt_Stoptimeforce.Text) Then txt_Stoptimeforce.Text = ToSTR(ComponentData.TransientControl.StopTime * GetConversionFactor(24, ComponentData.TransientControl.TimeUnits, cmb_XUnits_Forces.AFTListSelectedNameText))
        ResizeMe()
    End Sub

    ''' <summary>
    ''' Checks column 0 of rows 1 through the last row in one range assignment, leaving row 0 alone.
    ''' SetForceCheckList is called after every change to these grid checks so whatever it derives
    ''' from them stays in step.
    ''' </summary>
    Private Sub BTN_SelectGridPair_All_Click(sender As Object, e As EventArgs)
        Dim K As Integer = 0
        With GRD_ForcesGraphData
            .Cell(CellPropertySettings.flexcpChecked, 1, K, .Rows - 1, K) = CellCheckedSettings.flexChecked
        End With
        SetForceCheckList()
    End Sub

    ''' <summary>
    ''' Each row is flipped separately because a single range assignment can only set one value;
    ''' with no rows past row 0 the loop does nothing.
    ''' </summary>
    Private Sub BTN_SelectGridPair_Invert_Click(sender As Object, e As EventArgs)
        Dim k As Integer
        Dim Col As Integer = 0
        With GRD_ForcesGraphData
            For k = 1 To .Rows - 1
                If .Cell(CellPropertySettings.flexcpChecked, k, Col, k, Col) = CellCheckedSettings.flexChecked Then
                    .Cell(CellPropertySettings.flexcpChecked, k, Col, k, Col) = CellCheckedSettings.flexUnchecked
                Else
                    .Cell(CellPropertySettings.flexcpChecked, k, Col, k, Col) = CellCheckedSettings.flexChecked
                End If
            Next k
        End With
        SetForceCheckList()
    End Sub

    ''' <summary>
    ''' Same range as the All button, set to unchecked.
    ''' </summary>
    Private Sub BTN_SelectGridPair_None_Click(sender As Object, e As EventArgs)
        Dim K As Integer = 0
        With GRD_ForcesGraphData
            .Cell(CellPropertySettings.flexcpChecked, 1, K, .Rows - 1, K) = CellCheckedSettings.flexUnchecked
        End With
        SetForceCheckList()
    End Sub

    ''' <summary>
    ''' Column 0 is the check column; this option passes False to HideGridUncheckedRows and the
    ''' ShowApplied option passes True.
    ''' </summary>
    Private Sub OPT_DisplayPairs_ShowAll_CheckedChanged(sender As Object, e As EventArgs)
        If Not opt_DisplayPairs_ShowAll.Checked Then Exit Sub
        HideGridUncheckedRows(GRD_ForcesGraphData, 0, False)
    End Sub

    Private Sub OPT_DisplayPairs_ShowApplied_CheckedChanged(sender As Object, e As EventArgs)
        If Not opt_DisplayPairs_ShowApplied.Checked Then Exit Sub
        HideGridUncheckedRows(GRD_ForcesGraphData, 0, True)
    End Sub
#End Region

#Region "PUMP/CV VS SYSTEM"
    Private Sub CMB_XUnits_PumpVsSystem_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_PvSXUnits.SelectedIndexChanged
        ' The title is flagged before the Nothing check so it is still marked for rebuild when the
        ' units list is not loaded yet. Flow data is recomputed before each list box is refreshed,
        ' pumps first and then control valves.
        DirtyBottomTitle = True
        If cmb_PvSXUnits.AFTList Is Nothing Then Exit Sub
        UpdatePumpFlowData()
        UpdatePumpListBox()
        UpdateControlValveFlowData()
        UpdateControlValveListBox()
        lbl_PvSFlowStartUnits.Text = cmb_PvSXUnits.AFTListSelectedNameText
        ' When the flow range panel's option index is 0, the automatic handler is rerun so the
        ' proposed range follows the new units; the label is set first, as the new end flow relabels
        ' the curves' list with it.
        If GetOptionGD(pnl_PvSFlowRange) = 0 Then opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New EventArgs)
        ValidateMe()
    End Sub
#End Region

#Region "SLURRY DISCHARGE"
    ''' <summary>
    ''' Owner-draw handler for the slurry X units: paints the background, then writes the item's
    ''' name with "^-1" appended while the inverse-time label is visible. Index -1 has no item, so
    ''' only the background is painted.
    ''' </summary>
    Private Sub cmb_XUnits_SlurrySystem_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        e.DrawBackground()
        If e.Index = -1 Then
            Exit Sub
        Else
            If lbl_SlurryInverseTime.Visible Then
                e.Graphics.DrawString(cmb_SlurryXUnits.Items(e.Index).name & "^-1", e.Font, Brushes.Black, e.Bounds.Location)
            Else
                e.Graphics.DrawString(cmb_SlurryXUnits.Items(e.Index).name, e.Font, Brushes.Black, e.Bounds.Location)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the operating point (V2) and the Vsm value (V3) in the newly chosen units, shows
    ''' both, and proposes X axis start and end values that keep both visible.
    ''' </summary>
    Private Sub CMB_XUnits_SlurrySystem_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim V2 As Single
        Dim V3 As Single
        Dim V2string As String
        Dim V3string As String
        Dim ParemeterChosen As String
        DirtyBottomTitle = True
        ' DirtyBottomTitle is set before this check, so the title is flagged even when no unit is
        ' selected.
        If cmb_SlurryXUnits.SelectedIndex = -1 Then Exit Sub
        lbl_SlurryStart.Text = cmb_SlurryXUnits.AFTListSelectedNameDisplayText
        ParemeterChosen = cmb_SlurryFlowParameter.AFTListSelectedNameText

        'set the operating point and Vsm value
        Select Case ParemeterChosen
            ' Matched case-insensitively because of Option Compare Text; a name matching no case
            ' leaves V2 and V3 at their default of 0.
            Case "Mass Flowrate"
                V2 = SlurryMdot
                V2 *= Convert_from_lbm_s(cmb_SlurryXUnits.AFTListSelectedNameText)
                ' Scaling the flow by Vsm/V gives the flow that corresponds to Vsm; for example, V
                ' = 10, Vsm = 8 and Mdot = 50 give 40 before unit conversion.
                V3 = (SlurryVsm / SlurryV) * SlurryMdot                                 'use Vsm to calculate
                V3 *= Convert_from_lbm_s(cmb_SlurryXUnits.AFTListSelectedNameText)
            Case "Velocity"
                V2 = SlurryV
                V2 *= Convert_From_FPS(cmb_SlurryXUnits.AFTListSelectedNameText)
                V3 = SlurryVsm
                V3 *= Convert_From_FPS(cmb_SlurryXUnits.AFTListSelectedNameText)
            Case "Volumetric Flowrate"
                V2 = SlurryQ
                V2 *= Convert_From_CFS(cmb_SlurryXUnits.AFTListSelectedNameText)
                V3 = (SlurryVsm / SlurryV) * SlurryQ                                    'use Vsm to calculate
                V3 *= Convert_From_CFS(cmb_SlurryXUnits.AFTListSelectedNameText)
            Case "8V/D"
                ' 8V/D is a per-time quantity, so the time conversion divides instead of
                ' multiplying, and the start label gains "^-1" to match.
                V2 = (8 * SlurryV) / SlurryID
                V2 /= Convert_From_seconds(cmb_SlurryXUnits.AFTListSelectedNameText)
                V3 = (8 * SlurryVsm) / SlurryID
                V3 /= Convert_From_seconds(cmb_SlurryXUnits.AFTListSelectedNameText)
                lbl_SlurryStart.Text = lbl_SlurryStart.Text & "^-1"
        End Select

        'display operating point
        V2string = FormattedNumber(V2, V2, V2, 4)
        V3string = FormattedNumber(V3, V3, V3, 4)
        lbl_SlurryOperatingPoint.Text = V2string & " " & cmb_SlurryXUnits.AFTListSelectedNameDisplayText
        lbl_SlurryVsm.Text = V3string & " " & cmb_SlurryXUnits.AFTListSelectedNameDisplayText

        'set the limits for the x axis (velocities) so that Vsm is visible
        If V2 < V3 Then
            SwapSingle(V3, V2)
            If V3 < (0.75 * V2) Then
                V3 = CSng(V3 * 0.95)
            Else
                V3 = CSng(V3 * 0.75)
            End If
            V2 = V2 * 2
        Else
            ' Example: V2 = 11 and V3 = 10 give a ratio of 1.1 < 1.25, so V2 becomes 15, the start
            ' is 7.5 and the end is 18. With V3 = 0 the ratio is skipped, which avoids dividing by
            ' zero, and the range runs from 0 to 1.2 times V2.
            If V3 > 0 Then
                If (V2 / V3) < 1.25 Then V2 = CSng(V3 * 1.5)
            End If
            V3 = CSng(V3 * 0.75)
            V2 = CSng(V2 * 1.2)
        End If

        'reset the limits
        txt_SlurryStart.Text = FormattedNumber(V3, V3, V3, 4)
        txt_SlurryEnd.Text = FormattedNumber(V2, V2, V2, 4)
        ValidateMe()
    End Sub
#End Region

#Region "SYSTEM CURVE CHANGE FLOW UNITS"
    ''' <summary>
    ''' Flow data is updated before the junction list is reloaded so the list shows values in the
    ''' new units; the units label is set afterwards.
    ''' </summary>
    Private Sub CMB_XUnits_SystemCurve_SelectedIndexChanged(Sender As Object, e As EventArgs)
        DirtyBottomTitle = True
        UpdateSystemJctFlowData()
        Load_SystemJctsIntoList()
        LBL_SystemFlowUnits.Text = cmb_SystemXUnits.AFTListSelectedNameText
        ValidateMe()
    End Sub
#End Region

#Region "YUnits Change"

    ''' <summary>
    ''' Every Y units handler marks the left title dirty. All except the forces and transient pipe
    ''' ones also call ValidateMe, and the XTS one also sets DirtySet.
    ''' </summary>
    Private Sub CMB_YUnits_EGLProfile_SelectedIndexChanged(sender As Object, e As EventArgs)
        ValidateMe()
        DirtyLeftTitle = True
    End Sub

    Private Sub CMB_YUnits_Forces_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyLeftTitle = True
    End Sub

    Private Sub cmb_ProfileYUnits_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyLeftTitle = True
        ValidateMe()
    End Sub

    Private Sub CMB_YUnits_PumpVsSystem_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyLeftTitle = True
        ValidateMe()
    End Sub

    Private Sub CMB_YUnits_SlurrySystem_SelectedIndexChanged(sender As Object, e As EventArgs)
        ValidateMe()
        DirtyLeftTitle = True
    End Sub

    Private Sub CMB_YUnits_Solutions_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyLeftTitle = True
        ValidateMe()
    End Sub

    Private Sub CMB_YUnits_SystemCurve_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyLeftTitle = True
        ValidateMe()
    End Sub

    Private Sub CMB_YUnits_TransientJct_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyLeftTitle = True
        ValidateMe()
    End Sub

    Private Sub CMB_YUnits_TransientPipe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_TransientPipeYUnits.SelectedIndexChanged
        DirtyLeftTitle = True
    End Sub

    Private Sub CMB_YUnits_XTS_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyLeftTitle = True
        ValidateMe()
        DirtySet = True
    End Sub
#End Region

#Region "XUnits Change"

    ''' <summary>
    ''' Every X units handler marks the bottom title dirty; the handlers differ only in what they do
    ''' after that.
    ''' </summary>
    Private Sub CMB_XUnits_EGLProfile_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyBottomTitle = True
        ValidateMe()
    End Sub

    Private Sub CMB_XUnits_Forces_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyBottomTitle = True
    End Sub

    Private Sub CMB_XUnits_ProfilePath_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyBottomTitle = True
        ValidateMe()
    End Sub

    Private Sub CMB_XUnits_Solutions_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyBottomTitle = True
        ValidateMe()
    End Sub

    Private Sub CMB_XUnits_TransientJct_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyBottomTitle = True
        ' Reruns the junction user-specified time handler with Nothing for both arguments, so that
        ' handler must not depend on sender or e.
        OPT_StartStopTimeJct_UserSpecified_CheckedChanged(Nothing, Nothing)
    End Sub

    Private Sub CMB_XUnits_TransientPipe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_TransientPipeXUnits.SelectedIndexChanged
        DirtyBottomTitle = True
        ' Reruns the pipe user-specified time handler with Nothing for both arguments, so that
        ' handler must not depend on sender or e.
        OPT_StartStopTimePipe_UserSpecified_CheckedChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Unlike the other X units handlers, the XTS one also sets DirtySet.
    ''' </summary>
    Private Sub CMB_XUnits_XTS_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyBottomTitle = True
        ValidateMe()
        DirtySet = True
    End Sub
#End Region

#Region "Common Graph Button"
    ''' <summary>
    ''' After a successful BuildGraph, setting FORMMDI.TopMost to True and then False brings that
    ''' window to the front without leaving it always on top.
    ''' </summary>
    Private Sub Btn_showclick(sender As Object, e As EventArgs)
        If BuildGraph("") Then
            FORMMDI.TopMost = True
            FORMMDI.TopMost = False
        End If
    End Sub
#End Region

#Region "SET FROM PARAM"

    ''' <summary>
    ''' Restores profile settings from a saved GraphMultiParms. After each parameter is selected,
    ''' its change handler is called directly with the combo as sender, so the handler knows which
    ''' axis changed; only then are units picked by display name, from the list as the handler left
    ''' it.
    ''' </summary>
    Public Sub SetComboBoxesProfile(param As GraphMultiParms)
        cmb_ProfileParameters.AFTListSetSelectedItem(param.Y1, True)
        cmb_ProfileParameters_SelectedIndexChanged(cmb_ProfileParameters, Nothing)
        cmb_ProfileYUnits.AFTListSetSelectedItembyCustomName(param.Y1UnitsDisplay, True)
        cmb_ProfileParametersY2.AFTListSetSelectedItem(param.Y2, True)
        cmb_ProfileParameters_SelectedIndexChanged(cmb_ProfileParametersY2, Nothing)
        cmb_ProfileY2Units.AFTListSetSelectedItembyCustomName(param.Y2UnitsDisplay, True)

        ' Y2 = -1 means no second parameter, so only Y1's flags count; otherwise each flag is the
        ' OR of both axes.
        If param.Y2 = -1 Then
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                ' Max/min indices: max and min together give 1, max only 2, min only 3, neither 0.
                ' In the two-parameter branch, Y1Maximum with Y2Minimum also gives 1.
                If param.Y1Maximum And param.Y1Minimum Then
                    cmb_ProfileMaxMin.SelectedIndex = 1
                ElseIf param.Y1Maximum Then
                    cmb_ProfileMaxMin.SelectedIndex = 2
                ElseIf param.Y1Minimum Then
                    cmb_ProfileMaxMin.SelectedIndex = 3
                Else
                    cmb_ProfileMaxMin.SelectedIndex = 0
                End If
                chk_ProfileSteadyState.Checked = param.Y1SteadyState
                chk_ProfileDesignAlerts.Checked = param.Y1DesignAlerts
            Else
                cmb_ProfileMaxMin.SelectedIndex = 0
                chk_ProfileSteadyState.Checked = True
                chk_ProfileDesignAlerts.Checked = param.Y1DesignAlerts
            End If
        Else
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                If (param.Y1Maximum Or param.Y2Maximum) And (param.Y1Minimum Or param.Y2Minimum) Then
                    cmb_ProfileMaxMin.SelectedIndex = 1
                ElseIf param.Y1Maximum Or param.Y2Maximum Then
                    cmb_ProfileMaxMin.SelectedIndex = 2
                ElseIf param.Y1Minimum Or param.Y2Minimum Then
                    cmb_ProfileMaxMin.SelectedIndex = 3
                Else
                    cmb_ProfileMaxMin.SelectedIndex = 0
                End If
                chk_ProfileSteadyState.Checked = param.Y1SteadyState Or param.Y2SteadyState
                chk_ProfileDesignAlerts.Checked = param.Y1DesignAlerts Or param.Y2DesignAlerts
            Else
                cmb_ProfileMaxMin.SelectedIndex = 0
                chk_ProfileSteadyState.Checked = True
                chk_ProfileDesignAlerts.Checked = param.Y1DesignAlerts Or param.Y2DesignAlerts
            End If
        End If

        'check boxes
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            If param.Y1 = 15 Or param.Y2 = 15 Then                              'the resultant value is checked for a pipe
                chk_ProfileSteadyState.Checked = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same replay order as the profile method. The checkbox shows whether either axis had
    ''' design alerts, while Tag keeps both flags separately as a two-element Boolean array, Y1
    ''' first.
    ''' </summary>
    Public Sub SetComboBoxesTransientJct(param As GraphMultiParms)
        cmb_TransientJunctionsParameter.AFTListSetSelectedItem(param.Y1, True)
        cmb_TransientJunctionsParameter_SelectedIndexChanged(cmb_TransientJunctionsParameter, Nothing)
        cmb_TransientJunctionsYUnits.AFTListSetSelectedItembyCustomName(param.Y1UnitsDisplay, True)
        cmb_TransientJunctionsParameterY2.AFTListSetSelectedItem(param.Y2, True)
        cmb_TransientJunctionsParameter_SelectedIndexChanged(cmb_TransientJunctionsParameterY2, Nothing)
        cmb_TransientJunctionsY2Units.AFTListSetSelectedItembyCustomName(param.Y2UnitsDisplay, True)
        chk_TransientJunctionsDesignAlerts.Checked = param.Y1DesignAlerts Or param.Y2DesignAlerts
        chk_TransientJunctionsDesignAlerts.Tag = {param.Y1DesignAlerts, param.Y2DesignAlerts}
    End Sub

    ''' <summary>
    ''' Same replay order and checkbox/Tag handling as the transient junction method, applied to the
    ''' pipe combos.
    ''' </summary>
    Public Sub SetComboBoxesTransientPipe(param As GraphMultiParms)
        cmb_TransientPipeParameters.AFTListSetSelectedItem(param.Y1, True)
        cmb_TransientPipeParameters_SelectedIndexChanged(cmb_TransientPipeParameters, Nothing)
        cmb_TransientPipeYUnits.AFTListSetSelectedItembyCustomName(param.Y1UnitsDisplay, True)
        cmb_TransientPipeParametersY2.AFTListSetSelectedItem(param.Y2, True)
        cmb_TransientPipeParameters_SelectedIndexChanged(cmb_TransientPipeParametersY2, Nothing)
        cmb_TransientPipeYUnitsY2.AFTListSetSelectedItembyCustomName(param.Y2UnitsDisplay, True)
        CHK_TransientPipeDesignAlerts.Checked = param.Y1DesignAlerts Or param.Y2DesignAlerts
        CHK_TransientPipeDesignAlerts.Tag = {param.Y1DesignAlerts, param.Y2DesignAlerts}
    End Sub

    ''' <summary>
    ''' Uses one parameter-change handler for both axes, told apart by the combo passed as sender.
    ''' The checkbox is set from Y1DesignAlerts alone, while Tag still stores both flags, Y1 first.
    ''' </summary>
    Public Sub SetComboBoxesTransientXTS(param As GraphMultiParms)
        cmb_XTSParameterY.AFTListSetSelectedItem(param.Y1, True)
        cmb_XTSParameterY_SelectedIndexChanged(cmb_XTSParameterY, Nothing)
        cmb_XTSYUnits.AFTListSetSelectedItembyCustomName(param.Y1UnitsDisplay, True)
        cmb_XTSParameterY2.AFTListSetSelectedItem(param.Y2, True)
        cmb_XTSParameterY_SelectedIndexChanged(cmb_XTSParameterY2, Nothing)
        cmb_XTSY2Units.AFTListSetSelectedItembyCustomName(param.Y2UnitsDisplay, True)
        chk_XTSDesignAlerts.Checked = param.Y1DesignAlerts
        chk_XTSDesignAlerts.Tag = {param.Y1DesignAlerts, param.Y2DesignAlerts}
    End Sub

#End Region

End Class
