' Loads a pump junction's data into the pump editing form and fills its lists. New_JctLoad is the
' entry point: it copies the junction into FormJctObj, calls LoadUnits (which calls
' LoadTransientModel), loads the Same As and custom lists, and then calls Load_PumpData. LoadFlag
' stays True for that whole sequence, so change handlers such as LST_PumpList_SelectedIndexChanged
' and ToggleHighlightTwice do nothing while controls are being filled. Connected pipes are shown
' by sign: a positive pipe number is upstream and a negative one is downstream.
Option Strict Off
Option Explicit On

Imports AftUiDrawingProperty
Imports SpecwinGlobal
Imports AftUiCustomList

Partial Friend Class Pump_Form
	Inherits System.Windows.Forms.Form
	Implements Junction_Mod.iCommonJunctionForm, Junction_Mod.iSpecWinCurveData, Junction_Mod.iCommonJunctionTransientform

    Public WithEvents TAB_Curve As CodeBase.AFTTab
    Public WithEvents LBL_ImpellerTrimUnits As System.Windows.Forms.Label
    Public WithEvents CMB_CloseVelocityUnits As CodeBase.AFTUnitComboBox
    Public WithEvents CMB_DerateImpellerSizeUnits As CodeBase.AFTUnitComboBox
    Public WithEvents CMB_TorqueUnits As CodeBase.AFTUnitComboBox
    Public WithEvents CMB_InertiaUnits As CodeBase.AFTUnitComboBox
    Public WithEvents CMB_FourQuadDataSource As CodeBase.AFTComboBox
    Public WithEvents CMB_TransientModel As CodeBase.AFTComboBox
    Public WithEvents CMB_NumPumps As CodeBase.AFTComboBox
    Public WithEvents LST_Constraints As CodeBase.AFTCheckedListBox
    Public WithEvents FRM_Sizing As System.Windows.Forms.GroupBox
    Public WithEvents TAB_Sizing As CodeBase.AFTTabPage
    Public WithEvents LST_Undefined As CodeBase.AFTListBox
    Public WithEvents BTN_Jump As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
    Public WithEvents TXT_JctNumber As System.Windows.Forms.TextBox
    Public WithEvents LBL_JctNumber As System.Windows.Forms.Label

	Private Sub LST_Constraints_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Passes the Sizing group's selected option twice, once reduced by one and once as
        ' returned, together with the number of checked constraints.
        CheckOptimizationOnTab(TAB_Sizing, CommonControls.GetOption(FRM_Sizing, -1) - 1, CommonControls.GetOption(FRM_Sizing, -1), LST_Constraints.CheckedItems.Count)
	End Sub
	''' <summary>
	''' Fills every unit combo first, then the transient model list, the four-quadrant source list
	''' and the pump count list, each with its first entry selected.
	''' </summary>
	Private Sub LoadUnits()

        Load_VolumetricFlowRate_Units(CMB_MaxEffFlowRateUnits)
        Load_Velocity_Units(CMB_CloseVelocityUnits)
		Load_Length_Units(CMB_SubmergedDepthUnits)
        Load_Inertia_Units(CMB_InertiaUnits)
        Load_Torque_Units(CMB_TorqueUnits)
        Load_Diameter_Units(CMB_DerateImpellerSizeUnits)

        ' Rebuilt here because the choice of models depends on the pump type option, which must
        ' already be set.
        LoadTransientModel()
        With CMB_FourQuadDataSource
            Dim J As Integer
            .AFTList.Clear()
            .BindStart()
            .AFTListAdd("- None Selected -", -1)
            .AFTListAdd("- User Specified -", 0)
            ' Item data 1 to 26 matches the index passed for each text; -1 and 0 stand for the two
            ' special entries above.
            For J = 1 To 26
                .AFTListAdd(Pump_Mod.GetPumpFourQuadText(J, False), J)
            Next J
            .BindEnd()
            .SelectedIndex = 0
        End With
        ' Offers pump counts 1 through 40 in steps of 1; index 0 selects a single pump.
        CommonControls.FillComboNumbers(CMB_NumPumps, 1, 40, 1, "", True)
        CMB_NumPumps.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Rebuilds the transient model list for the current pump type and keeps the earlier choice
    ''' when that model is still offered.
    ''' </summary>
    Private Sub LoadTransientModel()
        Dim LowEnd As Integer
        Dim SelectedItemData As Integer
        Dim NewIndex As Integer
        Dim MethodCombo As AFTComboBox = CMB_TransientModel
        ' -1 is kept when nothing was selected, so the lookup below falls back to the first entry.
        SelectedItemData = -1
        'Save the selected index.
        If MethodCombo.SelectedIndex >= 0 Then
            SelectedItemData = MethodCombo.AFTListSelectedValue()
        End If

        MethodCombo.BindStart()
        Select Case CommonControls.GetOption(FRM_Type, -1)
            ' Head vs Q offers eight models in display order 0, 7, 1, 2, 3, 5, 6, 4, and each
            ' entry keeps its own code as item data.
            Case Is = 0 'Head vs Q
                LowEnd = 7
                MethodCombo.AFTListAdd(Pump_Mod.GetPumpModelText(0), 0)
                MethodCombo.AFTListAdd(Pump_Mod.GetPumpModelText(7), 7)

                MethodCombo.AFTListAdd(Pump_Mod.GetPumpModelText(1), 1)
                MethodCombo.AFTListAdd(Pump_Mod.GetPumpModelText(2), 2)
                MethodCombo.AFTListAdd(Pump_Mod.GetPumpModelText(3), 3)
                MethodCombo.AFTListAdd(Pump_Mod.GetPumpModelText(5), 5)
                MethodCombo.AFTListAdd(Pump_Mod.GetPumpModelText(6), 6)
                MethodCombo.AFTListAdd(Pump_Mod.GetPumpModelText(4), 4)
            ' Other pump type offers only model 0.
            Case Is = 6  'Other pump type
                MethodCombo.AFTListAdd(Pump_Mod.GetPumpModelText(0), 0)

            Case Else
                LowEnd = 1
                MethodCombo.AFTListAdd(Pump_Mod.GetPumpModelText(0), 0)
                MethodCombo.AFTListAdd(Pump_Mod.GetPumpModelText(1), 1)

        End Select

        MethodCombo.BindEnd()
        ' The earlier choice is looked up by item data, not by position. For example, if model 5
        ' was chosen under Head vs Q and the type then changes to one offering only 0 and 1, no
        ' index is found and entry 0 is selected.
        If CMB_TransientModel.Items.Count > 0 Then
            NewIndex = CMB_TransientModel.AFTListGetIndex(SelectedItemData)
            If NewIndex >= 0 Then
                MethodCombo.SelectedIndex = NewIndex
            Else
                MethodCombo.SelectedIndex = 0
            End If
        End If

        MethodCombo = Nothing
    End Sub
    ''' <summary>
    ''' Lists the derating methods in the order 0, 1, 4, 2, 3, which places the 4-component standard
    ''' entry next to the plain standard one, while item data keeps the real codes.
    ''' </summary>
    Private Sub Load_DeratingMethod_Text(ByRef LocalCombo As AFTComboBox)
        With LocalCombo
            .BindStart()
            .AFTListAdd(GetDeratingMethodText(0), 0)
            .AFTListAdd(GetDeratingMethodText(1), 1)
            .AFTListAdd(GetDeratingMethodText(4), 4)
            .AFTListAdd(GetDeratingMethodText(2), 2)
            .AFTListAdd(GetDeratingMethodText(3), 3)
            .BindEnd()
        End With
    End Sub
    ''' <summary>
    ''' Codes outside 0 to 4 match no case, so the function returns Nothing.
    ''' </summary>
    Private Function GetDeratingMethodText(ByVal DeratingMethod As Integer) As String

        Select Case DeratingMethod
            Case Is = 0
                GetDeratingMethodText = "None - Do Not De-Rate"
            Case Is = 1
                GetDeratingMethodText = "ANSI/HI Standard 12.1-12.6-2016"
            Case Is = 2
                GetDeratingMethodText = "Warman"
            Case Is = 3
                GetDeratingMethodText = "User-Defined"
            Case Is = 4
                GetDeratingMethodText = "4-Component Model ANSI/HI Standard 12.1-12.6-2016"
        End Select
    End Function
    '===========================================================
    '=
    '=  New_JctLoad  This routine loads junction data into the
    '=    user input form.
    '=
    '===========================================================
    Private Sub New_JctLoad()
        Dim ParentScenarioIndex As Integer

        BTN_Cancel.Enabled = True
        LoadFlag = True

        ' Index 0 is the multi-junction path: the number and connection controls are blanked and
        ' JctObj(0) is the source. Custom review and global edit copy all of it, and other usages
        ' copy only the icon settings.
        If Me.CurrentJctIndex = 0 Then
            SetGlblEdt()
            If FormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageCustomJctReview Then
                FormJctObj.CopyMeFrom(JctObj(0), 1)
                'added so if user clicks cancel after unlinking icon, change will not be reflected in schematic
            Else
                With FormJctObj
                    .IconIndex = JctObj(0).IconIndex
                    .IconRotation = JctObj(0).IconRotation
                End With
            End If

            If FormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageGlobalEdit Then
                FormJctObj.CopyMeFrom(JctObj(0), 1)
            End If
        Else
            ' Connected pipes are refreshed on the stored junction before it is copied, so the
            ' form copy carries current pipe numbers.
            Dim x As Integer = JctObj(CurrentJctIndex).SetConnectedPipes(True, False)
            FormJctObj.CopyMeFrom(JctObj(CurrentJctIndex), 1)
            Me.TXT_JctNumber.Text = ToSTR(FormJctObj.Number)
            FormJctObj.JctIndex = Me.CurrentJctIndex
            ' The parent index is stored as the negative of the junction index.
            FormJctObj.SpecificJunctionType.ParentJctIndex = -Me.CurrentJctIndex
        End If
        LoadUnits()

        'Fill Same As combo with appropriate junctions
        LoadCustomData(Me.CMB_CustomList, 17)
        LoadJctsIntoCombo(Me.CMB_SameAs, 17, False,
                                       FormJctObj.Number, False, False, True, False)

        SetCurrentConfigCombos()
        ' A positive result means a parent scenario holds this junction. Its entry is put first in
        ' Same As, and the selection is cleared so the data is not applied.
        ParentScenarioIndex = ComponentData.ScenarioMgr.FindParentArrayIndex(1, JctObj(CurrentJctIndex).Number)
        If ParentScenarioIndex > 0 Then
            Me.CMB_SameAs.AFTListInsert(0, "Parent Junction Data", ParentScenarioIndex)
            Me.CMB_SameAs.SelectedIndex = -1
        End If
        LBL_ImpellerTrimUnits.Text = ""

        Call Load_PumpData()

        ' Review usages and read-only scenarios lock the form; only an editable NormalNoJump usage
        ' turns off the jump button.
        If FormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageDataReview Or FormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageCustomJctReview Then
            SetupReadOnly()
        Else
            If ComponentData.ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
                SetupReadOnly()
            Else
                If FormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageNormalNoJump Then
                    BTN_Jump.Enabled = False   'Disable the jump button if it is not being used.
                End If
            End If
        End If
        TAB_Curve.SelectedIndex = 0

        ' Computes the highlight state, then runs the F2 handling so the form's highlighting
        ' matches it.
        HighlightOn = CheckHighlight()
        'force this code to think we need to turn off highlighting
        PumpForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))

        ' Cleared only after all loading is done, so change handlers fire only for user edits.
        LoadFlag = False

        ' A blank elevation is filled from the last elevation data with its units.
        If String.IsNullOrEmpty(TXT_Elevation.Text) Then SetLastElevationData(Me.CMB_ElevationUnits, Me.TXT_Elevation)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
        System.Diagnostics.Debugger.Break()
        Resume Next
    End Sub

    Private Sub LST_PumpList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        'Fills the form fields when the user selects a pump from the list.
        '    Will not run while the form is loading.
        If LoadFlag = True Then
            Exit Sub
        End If

        LoadCustomJcts()

    End Sub
    ''' <summary>
    ''' Resets the selection to none whenever the list has entries, so its items are shown but never
    ''' stay selected.
    ''' </summary>
    Private Sub LST_Undefined_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        'Only let them select one.
        With LST_Undefined
            If .AFTList.Count > 0 Then
                .SelectedIndex = - 1
            End If
        End With


    End Sub

    ''' <summary>
    ''' The sign of a pipe number gives its side, and pipe 1 is checked before pipe 2 on each side.
    ''' For example, PipeNumber(1) = -5 and PipeNumber(2) = 3 show 3 upstream and 5 downstream.
    ''' </summary>
    Private Sub SetConnectedPipeLabels()
        'declared so we can get the living junction's connected pipe numbers
        Dim userconpipe As Integer
        Dim usercon2 As Integer

        ' In EXE mode, errors in the rest of this routine are skipped.
        If EXE_Mode = True Then On Error Resume Next
        'finds connected pipes for junction
        userconpipe = FormJctObj.PipeNumber(1)
        usercon2 = FormJctObj.PipeNumber(2)

        'sets UPSTREAM pipe labels for pipe 1
        If userconpipe > 0 Then
            LBL_ConnectedPipe_Upstream.Text = ToSTR(userconpipe)
        Else
            'sets UPSTREAM pipe labels for pipe 2
            If usercon2 > 0 Then
                LBL_ConnectedPipe_Upstream.Text = ToSTR(usercon2)
            Else
                'sets remaining UPSTREAM labels to 'none' (no pipes are upstream)
                LBL_ConnectedPipe_Upstream.Text = "None"
            End If
        End If
        'sets DOWNSTREAM pipe labels for pipe 1
        If userconpipe < 0 Then
            LBL_ConnectedPipe_Downstream.Text = ToSTR(Math.Abs(userconpipe))
        Else
            'sets DOWNSTREAM pipe labels for pipe 2
            If usercon2 < 0 Then
                LBL_ConnectedPipe_Downstream.Text = ToSTR(Math.Abs(usercon2))
            Else
                'sets remaining DOWNSTREAM labels to 'none' (no pipes are downstream)
                LBL_ConnectedPipe_Downstream.Text = "None"
            End If
        End If
        'if submerged pump, then disable
        If Me.FRM_SubmergedPump.AFTCheckBox.CheckState = CheckState.Checked Then
            LBL_ConnectedPipe_Upstream.Text = "None"
            LBL_ConnectedPipe_Upstream.Enabled = False
            LBL_UpstreamPipe.Enabled = False
        Else
            LBL_ConnectedPipe_Upstream.Enabled = True
            LBL_UpstreamPipe.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Used when no single junction is being edited: the number, jump and connected-pipe controls
    ''' are blanked and disabled.
    ''' </summary>
    Private Sub SetGlblEdt()

        Me.TXT_JctNumber.Text = ""
        Me.TXT_JctNumber.Enabled = False
        Me.LBL_JctNumber.Enabled = False
        Me.BTN_Jump.Enabled = False
        Me.LBL_UpstreamPipe.Enabled = False
        Me.LBL_DownstreamPipe.Enabled = False
        Me.LBL_ConnectedPipe_Upstream.Text = "None"
        Me.LBL_ConnectedPipe_Upstream.Enabled = False
        Me.LBL_ConnectedPipe_Downstream.Text = "None"
        Me.LBL_ConnectedPipe_Downstream.Enabled = False
    End Sub
    ''' <summary>
    ''' Flow type 0 gives volumetric and 1 gives mass. Pressure type 0 gives head, 1 gives pressure,
    ''' and -9999 gives the units text alone. For example, pressure type 0 with "ft" produces "Delta
    ''' Head (ft) vs. ". Any other type value leaves that label unchanged.
    ''' </summary>
    Private Sub ShowPumpParamLabels(ByRef TargetFlowLabel As Label, ByRef TargetPressureLabel As Label, ByRef SetFlowType As Integer, ByRef SetFlowUnits As String, ByRef SetPrssureType As Integer, ByRef SetPressureUnits As String)

        Select Case SetFlowType
            Case Is = 0
                TargetFlowLabel.Text = "Volumetric Flow Rate (" & SetFlowUnits & ")"
            Case Is = 1
                TargetFlowLabel.Text = "Mass Flow Rate (" & SetFlowUnits & ")"
        End Select

        Select Case SetPrssureType
            Case Is = -9999
                TargetPressureLabel.Text = SetPressureUnits & " vs. "
            Case Is = 0
                TargetPressureLabel.Text = "Delta Head (" & SetPressureUnits & ") vs. "
            Case Is = 1
                TargetPressureLabel.Text = "Delta Pressure (" & SetPressureUnits & ") vs. "
        End Select


    End Sub
    ''' <summary>
    ''' Runs the F2 handling twice in a row, and does nothing while the form is loading.
    ''' </summary>
    Private Sub ToggleHighlightTwice()
        If LoadFlag = True Then Exit Sub

        PumpForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))
        PumpForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))
    End Sub

End Class
