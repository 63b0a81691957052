' Handles the pump form's viscosity correction options, its custom component list and its "Same
' As" combo, which copies data from another junction or from the parent junction. The viscosity
' checkbox handler turns the head correction and BEP flow controls on or off and picks a default
' head correction option. The custom list and "Same As" handlers check LoadFlag so they ignore
' selection events raised while the form is filling itself. CopyOtherJct stages the form's data in
' the JctObj(0) slot, lets the copy dialog overwrite that slot, then copies it back into
' FormJctObj and reloads the form with LoadFlag set.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class Pump_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iSpecWinCurveData
    Implements iCommonJunctionTransientform

    'These are threaded variables used to check data status while loading pump data:

    Public WithEvents OPT_BEPFlow_UserSpecified As System.Windows.Forms.RadioButton
    Public WithEvents OPT_BEPFlow_Calculated As System.Windows.Forms.RadioButton
    Public WithEvents CMB_MaxEffFlowRateUnits As AFTUnitComboBox
    Public WithEvents FRM_BEPFlow As System.Windows.Forms.GroupBox
    Public WithEvents OPT_HeadCorrection_AssumeFlowAtBEP As System.Windows.Forms.RadioButton
    Public WithEvents OPT_HeadCorrection_BaseCorrectionOnBEP As System.Windows.Forms.RadioButton
    Public WithEvents OPT_HeadCorrection_WarmanDerating As System.Windows.Forms.RadioButton
    Public WithEvents TXT_RatedPumpSpeedRPM As System.Windows.Forms.TextBox
    Public WithEvents LBL_RatedPumpSpeedRPM As System.Windows.Forms.Label
    Public WithEvents CHK_ViscosityCorrection As System.Windows.Forms.CheckBox
    Public WithEvents CMB_SameAs As AFTComboBox
    Public WithEvents CMB_CustomList As AFTComboBox
    Public WithEvents OPT_Type_Sizing As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' When the box is unchecked, the handler clears and disables the head correction and BEP flow
    ''' options. When it is checked, it enables them, loads units, shows the rated speed and picks
    ''' one head correction option. LoadingPumpViscosityCorrectionData is cleared at the end on both
    ''' paths, so the saved MaxEfficiencyType is used only on the first pass after loading.
    ''' </summary>
    Private Sub CHK_ViscosityCorrection_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_ViscosityCorrection.CheckStateChanged
        Dim DefaultIndex As Integer

        If CHK_ViscosityCorrection.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            OPT_HeadCorrection_AssumeFlowAtBEP.Checked = False
            OPT_HeadCorrection_BaseCorrectionOnBEP.Checked = False
            OPT_HeadCorrection_WarmanDerating.Checked = False
            OPT_BEPFlow_Calculated.Checked = False
            OPT_BEPFlow_UserSpecified.Checked = False
            LBL_HeadCorrection.Enabled = False
            OPT_HeadCorrection_AssumeFlowAtBEP.Enabled = False
            OPT_HeadCorrection_BaseCorrectionOnBEP.Enabled = False
            CommonControls.EnableControlsInContainer(Me, FRM_BEPFlow, False, False, True)
            LBL_Visc_RatedRPM.Enabled = False
            LBL_RatedPumpSpeedRPM.Enabled = False
            CommonControls.EnableTextBox(TXT_RatedPumpSpeedRPM, False, False, True)

        Else

            LBL_HeadCorrection.Enabled = True
            OPT_HeadCorrection_AssumeFlowAtBEP.Enabled = True
            OPT_HeadCorrection_BaseCorrectionOnBEP.Enabled = True
            CommonControls.EnableControlsInContainer(Me, FRM_BEPFlow, True, False, True)
            ' Mass flow units are loaded if the stored pump flow type is mass flow or the fixed
            ' mass flow option is checked right now; otherwise volumetric units are loaded.
            If FormJctObj.JPump.FlowType = EFlowTypeEnum.MassFlowRate Or OPT_Type_MassFlowFixed.Checked Then
                Units_Mod.Load_MassFlowRate_Units(CMB_MaxEffFlowRateUnits)
            Else
                Units_Mod.Load_VolumetricFlowRate_Units(CMB_MaxEffFlowRateUnits)
            End If

            LBL_Visc_RatedRPM.Enabled = True
            If String.IsNullOrEmpty(TXT_Inert_PumpSpeed.Text) = False Then
                LBL_Visc_RatedRPM.Text = TXT_Inert_PumpSpeed.Text
            Else
                LBL_Visc_RatedRPM.Text = "Undefined"
            End If
            'Uncheck System Defined and Head Correction Groups and Disable Groups:
            If LoadingPumpViscosityCorrectionData Then
                ' While loading, the saved type picks the option: AssumeFlowAtBEP gives 0, the two
                ' BEP-based types give 1, and -1 gives 9 (Warman derating). Any other value leaves
                ' DefaultIndex at its Integer default of 0.
                Select Case FormJctObj.JPump.MaxEfficiencyType
                    Case JunctionPump.PumpTypeEnum.AssumeFlowAtBEP
                        DefaultIndex = 0
                    Case JunctionPump.PumpTypeEnum.UserDefinedFlowAtBEP, JunctionPump.PumpTypeEnum.SpecifiedMaxEffFlow
                        'Base correction on effciency and flow at best efficiency point
                        DefaultIndex = 1
                    Case -1
                        DefaultIndex = 9
                End Select
            Else
                ' On a user toggle, efficiency data at index 0 selects the BEP-based option and
                ' also writes SpecifiedMaxEffFlow to the pump object; without that data, the
                ' handler falls back to AssumeFlowAtBEP.
                If FormJctObj.JPump.EfficiencyDataExists(0) = True Then
                    DefaultIndex = 1
                    FormJctObj.JPump.MaxEfficiencyType = JunctionPump.PumpTypeEnum.SpecifiedMaxEffFlow
                Else
                    DefaultIndex = 0
                End If
            End If
            ' All three options are cleared first, so at most one is left checked by the Select
            ' below.
            OPT_HeadCorrection_AssumeFlowAtBEP.Checked = False
            OPT_HeadCorrection_BaseCorrectionOnBEP.Checked = False
            OPT_HeadCorrection_WarmanDerating.Checked = False
            Select Case DefaultIndex
                Case 0
                    OPT_HeadCorrection_AssumeFlowAtBEP.Checked = True
                Case 1
                    'Base correction on effciency and flow at best efficiency point
                    OPT_HeadCorrection_BaseCorrectionOnBEP.Checked = True
                Case 9
                    OPT_HeadCorrection_WarmanDerating.Checked = True
            End Select
            ' A sizing pump overrides the default chosen above, forcing AssumeFlowAtBEP and
            ' disabling the BEP-based option.
            If OPT_Type_Sizing.Checked Then
                OPT_HeadCorrection_AssumeFlowAtBEP.Checked = True
                OPT_HeadCorrection_BaseCorrectionOnBEP.Enabled = False
            Else
                OPT_HeadCorrection_BaseCorrectionOnBEP.Enabled = True
            End If
        End If
        LoadingPumpViscosityCorrectionData = False
        ToggleHighlightTwice()
    End Sub

    Private Sub CMB_ControlSetpointUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        LoadTransientGridHeaders()
    End Sub

    Private Sub CMB_CustomList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_CustomList.SelectedIndexChanged
        ' In EXE mode, runtime errors in this handler are skipped instead of raised.
        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        Dim CustCompIndex As Integer
        Dim ErrMsg As String

        ' The "What is this?" entry opens help and then reloads the list with LoadFlag set, so the
        ' selection events raised by the reload return early.
        If Not LoadFlag And CMB_CustomList.Text = "What is this?" Then
            HelpSource.AFTHelp(HelpSource.HelpEnum.Adding_Custom_Junction_Data_to_the_Component_Database).OpenHelpFile()
            LoadFlag = True
            Junction_Mod.LoadCustomData(CMB_CustomList, PumpJct)
            LoadFlag = False
            Exit Sub
        End If

        If CMB_CustomList.Text = "(None)" Or CMB_CustomList.SelectedIndex < 0 Then
            Exit Sub
        End If

        If LoadFlag Then Exit Sub
        LoadFlag = True
        ' A result of zero or less means the name was not found in the library. LoadFlag is reset
        ' before leaving so that later selections still run.
        CustCompIndex = DBCustom_Mod.GetCustomCompIndex(CMB_CustomList.Text)
        If CustCompIndex <= 0 Then
            ErrMsg = "Could not find specified custom junction type in user library."
            Call Common_Mod.ShowMessage(ErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
            LoadFlag = False
            Exit Sub
        End If
        ' LoadFlag is still True when the custom data is loaded.
        Call LoadDataFromCustomObj(CustCompIndex)
    End Sub

    Private Sub CMB_FlowPressureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' The custom value check runs only for user changes, not during a programmatic load.
        If Not LoadFlag Then Junction_Mod.ChkCustomVal(CMB_CustomList)
        LoadTransientGridHeaders()
        If Not LoadFlag Then Call UpdatePeriodicFlowGraph()
    End Sub

    Private Sub CMB_SameAs_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CMB_SameAs.KeyPress

        ' Marking every key as handled blocks typing, so the combo can change only by picking from
        ' its list.
        e.Handled = True

    End Sub

    Private Sub CMB_SameAs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SameAs.SelectedIndexChanged
        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        Dim OtherJctIndex As Integer, OtherJctTag As Integer
        Dim CopyOtherData As Boolean, Combotext As String
        If LoadFlag Then Exit Sub
        Combotext = CMB_SameAs.Text
        If String.IsNullOrEmpty(Combotext) Then Exit Sub
        ' The "Parent Junction Data" entry at list index 0 copies from the parent with tag 0. Any
        ' other entry copies from the selected junction and uses that junction's number as the
        ' tag.
        CopyOtherData = (Combotext = "Parent Junction Data")
        If CopyOtherData And CMB_SameAs.AFTListGetIndex(CMB_SameAs.SelectedItem.value) = 0 Then
            OtherJctIndex = CMB_SameAs.AFTListSelectedValue
            OtherJctTag = 0
            CopyOtherJct(OtherJctIndex, OtherJctTag, True)
        Else
            OtherJctIndex = CMB_SameAs.AFTListSelectedValue
            OtherJctTag = GlobalDeclarations.JctObj(OtherJctIndex).Number
            ' Choosing the junction being edited exits before the combo is reset.
            If OtherJctIndex = CurrentJctIndex Then Exit Sub 'Copying from self is not allowed
            CopyOtherJct(OtherJctIndex, OtherJctTag, False)
        End If

        ' Clearing the selection lets the same entry be picked again. The change event this raises
        ' finds empty text and returns at the empty check.
        CMB_SameAs.SelectedIndex = -1
        If HighlightOn = -1 Then Call ToggleHighlightTwice()
    End Sub

    Private Sub CopyOtherJct(ByRef OtherJctIndex As Integer, ByRef OtherJctTag As Integer, ByRef CopyParentData As Boolean)
        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        Dim FrmCplDfJct As CopyDataFromPipeJct_Form
        Dim I As Integer

        ' Index 0 is the staging slot and never a source. A parent copy also needs a current
        ' junction index other than 0.
        If OtherJctIndex = 0 Then Exit Sub
        If CopyParentData And CurrentJctIndex = 0 Then Exit Sub

        ' For an existing junction, or when the slot is empty, slot 0 is replaced by a new
        ' junction initialized as type 17. With CurrentJctIndex 0 and the slot already present,
        ' the existing object is reused.
        If CurrentJctIndex > 0 Or JctObj(0) Is Nothing Then
            JctObj(0) = Nothing
            JctObj(0) = New JunctionCommon
            Call JctObj(0).InitializeJctType(17)
        End If
        ' The form's current control values are written back first and then copied into slot 0, so
        ' the dialog starts from up-to-date data.
        Call Transfer_Pump_Data(False)
        Call JctObj(0).CopyMeFrom(FormJctObj, PumpJct)

        FrmCplDfJct = New CopyDataFromPipeJct_Form
        With FrmCplDfJct
            .OtherObjTag = OtherJctTag
            .OtherObjIndex = OtherJctIndex
            If CopyParentData Then
                .OtherJctType = FormJctObj.JctType 'All junctions are allowed as parents
                .ShowJctSameAsParent(Me)
            Else
                .ShowJctSameAs(Me)
            End If

            ' On cancel the form is left untouched, and slot 0 is released only when an existing
            ' junction is being edited.
            If .Cancelled Then
                If CurrentJctIndex > 0 Then JctObj(0) = Nothing
                FrmCplDfJct = Nothing
                Exit Sub
            End If
        End With
        FrmCplDfJct = Nothing
        ' Temporary raw data objects are dropped because the copied data replaces them.
        For I = 1 To NumTempRawData
            mvarTempRawDataObj(I) = Nothing
        Next I
        NumTempRawData = 0

        Call FormJctObj.CopyMeFrom(JctObj(0), PumpJct)
        ' LoadFlag stays set through the reload, so control events raised by loading the data and
        ' configurations return early.
        LoadFlag = True

        Call Load_PumpData()

        Call LoadCurrentConfig()
        Call SetCurrentConfigCombos()
        Call SetupConfigRawData()
        LoadFlag = False

        ' The centrifugal model tab is rearranged under LoadFlag as well, for the same reason.
        If OPT_Category_Centrifugal.Checked Then
            LoadFlag = True
            Call ArrangePumpModelTab(False)
            LoadFlag = False
        End If
        ' The four-quadrant trackbar is hidden when the copied data selects the MC hydraulic
        ' model.
        If TRK_4QOP.Visible Then
            If OPT_HydroModel_MC.Checked = True Then
                TRK_4QOP.Visible = False
            End If
        End If
        If OPT_HydroModel_MC.Checked Then Call OPT_HydroModel_MC_CheckedChanged(Me, Nothing)
        ' Slot 0 held only staging data for an existing junction, so it is released once the copy
        ' is done.
        If CurrentJctIndex > 0 Then JctObj(0) = Nothing
        If HighlightOn = -1 Then Call ToggleHighlightTwice()
    End Sub

End Class
