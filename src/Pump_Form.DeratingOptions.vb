' Option Compare Text makes every string comparison in this file case-insensitive. These handlers
' keep the pump form's controls consistent with the chosen pump type, impeller entry mode,
' heat-added type, viscosity head correction, slurry derating method and derating impeller link.
' Most handlers enable or disable related controls through EnableControlsInContainer and
' EnableTextBox, move focus only when LoadFlag is False, and end with ToggleHighlightTwice to
' refresh highlighting. They share FormJctObj.JPump (category, configurations, current
' configuration) and LoadFlag, which marks a programmatic load rather than a user edit. Several
' handlers call other handlers directly because setting an already-checked option to True raises
' no CheckedChanged event.
Option Compare Text

#Region "Imports"

Imports System.Collections.Generic
Imports C1.Win.C1FlexGrid
Imports XLNET = Microsoft.Office.Interop.Excel
Imports AELinkOCX


Imports System.Drawing
Imports System.Math

Imports AFTEngine
Imports System.ComponentModel
Imports ImpulseDataMap
Imports System.Runtime.Serialization.Formatters.Binary
Imports ImpulseTemplates.TemplatesDataModel

Imports Microsoft.Office.Interop.Excel

Imports C1.C1Excel
Imports MatLibImpulse10V

Imports NationalInstruments.Analysis.Conversion
Imports NationalInstruments.Analysis
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Common.Internal
Imports System.Xml.Serialization

Imports DevExpress.XtraNavBar

Imports EGIS.ShapeFileLib
Imports EGIS.Projections

#End Region

Partial Friend Class Pump_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm, iSpecWinCurveData, iCommonJunctionTransientform
    ''' <summary>
    ''' Runs on both check and uncheck. The unchecked branch guards leaving the compressor-map
    ''' category, and the checked branch rebuilds the form for compressor-map entry.
    ''' </summary>
    Private Sub OPT_Type_CompressorMap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Type_CompressorMap.CheckedChanged

        ' Prompts only when the pump curve option is now selected, the stored category is still
        ' compressor map and at least one configuration exists. Otherwise leaving compressor map
        ' changes nothing here.
        If OPT_Type_CompressorMap.Checked = False Then

            'This controls whether the user is allowed to change categories
            If OPT_Type_PumpCurve.Checked = True And FormJctObj.JPump.PumpCategory = GlobalDeclarations.PumpCategories.PumpCategoryCompressorMap Then
                If FormJctObj.JPump.NumConfigs > 0 Then
                    Dim msg As String = "This will clear the curve data. Do you want to continue?"
                    Dim rsp As New System.Windows.Forms.DialogResult
                    ' Button2 makes No the default, so pressing Enter keeps the curve data.
                    rsp = ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , System.Windows.Forms.MessageBoxDefaultButton.Button2)
                    If rsp = Windows.Forms.DialogResult.Yes Then
                        ' Clears the configurations, hides their combos and empties all three
                        ' graphs before the category is reset to NONE. This leaves no stale curves
                        ' tied to the compressor-map data.
                        FormJctObj.JPump.ClearConfigs()
                        ShowConfigCombos(False)
                        GRA_Curve.Series.Clear()
                        GRA_Efficiency.Series.Clear()
                        GRA_NPSHR.Series.Clear()
                        FormJctObj.JPump.PumpCategory = GlobalDeclarations.PumpCategories.PumpCategoryNONE
                    Else
                        'The user wants to stay in the Compressor Map category
                        OPT_Type_CompressorMap.Checked = True
                    End If
                End If
            End If

        Else 'Compressor Map Is now checked
            ' Skipped during loading so that only a user change runs the custom-value check.
            If Not LoadFlag Then
                Junction_Mod.ChkCustomVal(Me.CMB_CustomList)
            End If

            ' The category is stored before ArrangePumpModelTab and the later graph and grid
            ' calls, which run after it.
            FormJctObj.JPump.PumpCategory = PumpCategories.PumpCategoryCompressorMap

            ArrangePumpModelTab(True)

            ' Fixed-condition options, close-velocity checking and the assigned flow, efficiency
            ' and NPSH texts are reset for the new category.
            CommonControls.ClearOptions(FRM_FixedCondition)
            FRM_CloseVelocity.AFTCheckBox.CheckState = CheckState.Unchecked

            TXT_AssignedFlowPressure.Text = ""
            TXT_NominalEfficiency.Text = ""
            TXT_NominalNPSH.Text = ""

            LBL_RPM.Enabled = True
            CMB_PumpConfig_RPM.Enabled = True
            LBL_ImpellerDia.Enabled = True
            CMB_PumpConfig_Impeller.Enabled = True
            LBL_ConfigName.Enabled = True
            LBL_ConfigNameHeader.Enabled = True

            ' The configuration combos are reused for compressor maps, with the RPM combo
            ' relabelled as speed and the impeller combo as IGV angle.
            LBL_RPM.Text = "Speed:"
            LBL_ImpellerDia.Text = "IGV Angle:"

            LBL_Inert_PumpSpeed.Visible = True
            LBL_Inert_PumpSpeed.Text = "Rated Speed:"
            TXT_Inert_PumpSpeed.Visible = True
            LBL_Inert_RPM.Visible = True
            LBL_Inert_RPM.Text = "RPM"

            ' Enables the speed frame with AlwaysDisabled True so its options can be cleared and
            ' Fixed selected. The frame is enabled again further down with AlwaysDisabled False.
            EnableControlsInContainer(Me, FRM_Speed, Enabled:=True, AlwaysDisabled:=True, AlwaysEnabled:=True)
            LBL_Speed.Enabled = True

            CommonControls.ClearOptions(FRM_Speed)
            OPT_Speed_Fixed.Checked = True

            TXT_ControlSetpoint.Text = ""

            BTN_PumpConfig.Enabled = True

            'Show an Empty Graph
            UpdatePumpCurveGraph(0)
            'flash the button Pump Config to say you must do something
            With BTN_PumpConfig
                ' Focus moves and the button flashes only when it can be seen and used and the
                ' change came from the user, not from loading.
                If .Visible And .Enabled Then
                    If LoadFlag = False Then
                        .Focus()
                        ButtonFlash(True)
                    End If
                End If
            End With

            ' The speed frame then stays on with Fixed still selected. Variable speed and
            ' control are disabled below, so a compressor map always runs at fixed speed.
            EnableControlsInContainer(Me, FRM_Speed, Enabled:=True, AlwaysDisabled:=False, AlwaysEnabled:=True)

            ' SetStagnationEnabled runs after the stagnation frame is enabled and then adjusts the
            ' individual controls inside it.
            EnableControlsInContainer(Me, FRM_Stagnation, Enabled:=True, AlwaysDisabled:=True, AlwaysEnabled:=True)
            SetStagnationEnabled()

            OPT_Speed_Variable.Enabled = False
            FRM_Control.Enabled = False
            FRM_PipingGroup.Visible = False

            ' Highlighting is refreshed only when HighlightOn is -1.
            If HighlightOn = -1 Then
                ToggleHighlightTwice()
            End If

            ' Grid headers are reloaded last, after the category and speed settings have been set.
            LoadTransientGridHeaders()
        End If

    End Sub

    ''' <summary>
    ''' Acts only on checking. The label and unit combos are switched to volumetric-flow entry.
    ''' </summary>
    Private Sub OPT_Type_VolumetricFlowFixed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Type_VolumetricFlowFixed.CheckedChanged
        If OPT_Type_VolumetricFlowFixed.Checked Then
            Dim Temp As Boolean

            If Not LoadFlag Then
                Junction_Mod.ChkCustomVal(Me.CMB_CustomList)
            End If

            ' Label text follows the flow basis. With interstage bleed on, the upstream-junction
            ' option picks suction or discharge; otherwise the fixed-condition option picks steady
            ' or average.
            If FRM_InterstageBleedFlow.AFTChecked Then
                If OPT_UpstreamJct.Checked Then
                    LBL_AssignedFlowPressure.Text = "Suction Flow Rate:"
                Else
                    LBL_AssignedFlowPressure.Text = "Discharge Flow Rate:"
                End If
            Else
                If OPT_FixedCond_Fixed.Checked = True Then
                    LBL_AssignedFlowPressure.Text = "Steady Flow Rate:"
                Else
                    LBL_AssignedFlowPressure.Text = "Average Flow Rate:"
                End If
            End If

            ' The slurry flow-type combo is shown only in settling slurry mode.
            CMB_FlowTypeSlurry.Visible = SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling

            CMB_FlowPressureUnits.Visible = True

            ' LoadFlag is forced True while the unit lists reload, so any handlers they trigger
            ' act as a load, not a user edit. The prior value is then restored, which keeps it
            ' True if this runs inside a real load.
            Temp = LoadFlag
            LoadFlag = True

            CMB_FlowPressureUnits.Enabled = True
            Load_VolumetricFlowRate_Units(Me.CMB_FlowPressureUnits)
            Load_Percent_Units(Me.CMB_NominalEfficiencyUnits, False)
            Load_Length_Units(Me.CMB_NominalNPSHUnits)
            LoadFlag = Temp

            'Load the fixed conditions flow units
            Load_VolumetricFlowRate_Units(Me.CMB_FixedCond_NomFlowUnits)
            ' The periodic flow graph is redrawn after the fixed-condition units are loaded, so it
            ' picks them up.
            UpdatePeriodicFlowGraph()

            ' Headers are loaded before the transient model, in that order.
            LoadTransientGridHeaders()
            LoadTransientModel()
        End If
    End Sub

    Private Sub OPT_ImpellerRatio_ActualImpeller_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' In EXE mode any later runtime error in this procedure skips to the next statement. In
        ' other modes errors propagate to the caller.
        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If
        'Subroutine runs on Click & Code Change

        EnableTextBox(TXT_ImpellerRatio, Enabled:=False, AlwaysDisabled:=True, AlwaysEnabled:=True)
        ' Actual-trim mode: the trim box becomes editable and the ratio box is locked.
        EnableTextBox(TXT_ImpellerTrim, Enabled:=True, AlwaysDisabled:=True, AlwaysEnabled:=False)
        Me.LBL_ImpellerTrimUnits.Enabled = True

        If String.IsNullOrEmpty(TXT_ImpellerTrim.Text) Then
            ' A blank trim is filled from the current configuration's impeller diameter, which
            ' requires PumpConfig(CurrentConfig) to exist.
            TXT_ImpellerTrim.Text = ToSTR(FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).ImpellerDia)
        End If

        If Not LoadFlag Then
            With TXT_ImpellerTrim
                If .Visible = True And .Enabled Then
                    .Focus()
                End If
            End With
        End If

        ToggleHighlightTwice()

    End Sub

    Private Sub OPT_ImpellerRatio_RatioAsPercent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If
        'Subroutine runs on Click & Code Change

        EnableTextBox(TXT_ImpellerRatio, Enabled:=True, AlwaysDisabled:=True, AlwaysEnabled:=False)
        ' A blank ratio starts at 100 percent on a user change. During loading it stays as loaded.
        If String.IsNullOrEmpty(TXT_ImpellerRatio.Text) And Not LoadFlag Then
            TXT_ImpellerRatio.Text = "100"
        End If

        ' Ratio mode locks the trim box and greys its units label, the reverse of the actual-trim
        ' handler.
        EnableTextBox(TXT_ImpellerTrim, Enabled:=False, AlwaysDisabled:=True, AlwaysEnabled:=True)

        Me.LBL_ImpellerTrimUnits.Enabled = False

        If Not LoadFlag Then
            With TXT_ImpellerRatio
                If .Visible = True And .Enabled Then
                    .Focus()
                End If
            End With
        End If

        ToggleHighlightTwice()

    End Sub

    Private Sub OPT_HeatAddedType_PercentOfIdeal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        ' Percent-of-ideal and percent-of-inefficiency both fill the shared units combo with
        ' percent units. The user-specified handler fills it with heat-rate units instead.
        Load_Percent_Units(CMB_ThermalPercentageUnits, True)

        ' TXT_ThermalPercentage is shared by all three heat-added options, so each one focuses it
        ' after a user change.
        If Not LoadFlag Then
            With TXT_ThermalPercentage
                If .Visible = True And .Enabled Then
                    .Focus()
                End If
            End With
        End If

    End Sub

    Private Sub OPT_HeatAddedType_PercentOfInefficiency_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If
        Load_Percent_Units(Me.CMB_ThermalPercentageUnits, True)

        If Not LoadFlag Then
            With TXT_ThermalPercentage
                If .Visible = True And .Enabled Then
                    .Focus()
                End If
            End With
        End If

    End Sub

    Private Sub OPT_HeatAddedType_UserSpecified_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If
        ' User-specified heat is an absolute rate, so the shared combo gets heat-rate units rather
        ' than percent.
        Load_HeatRate_Units(Me.CMB_ThermalPercentageUnits)

        If Not LoadFlag Then
            With TXT_ThermalPercentage
                If .Visible = True And .Enabled Then
                    .Focus()
                End If
            End With
        End If
    End Sub

    Private Sub OPT_HeadCorrection_AssumeFlowAtBEP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Both BEP flow options are cleared and their frame is disabled, since the flow is assumed
        ' to be at BEP. Rated speed stays editable.
        If OPT_HeadCorrection_AssumeFlowAtBEP.Checked Then
            OPT_BEPFlow_Calculated.Checked = False
            OPT_BEPFlow_UserSpecified.Checked = False

            ' Positional arguments follow the order Enabled, AlwaysDisabled, AlwaysEnabled, as in
            ' the named calls elsewhere.
            EnableControlsInContainer(Me, FRM_BEPFlow, False, False, True)
            LBL_RatedPumpSpeedRPM.Enabled = True
            EnableTextBox(TXT_RatedPumpSpeedRPM, Enabled:=True, AlwaysDisabled:=False, AlwaysEnabled:=False)

            ToggleHighlightTwice()
        End If
    End Sub

    Private Sub OPT_HeadCorrection_BaseCorrectionOnBEP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim EffDataExists As Boolean

        If OPT_HeadCorrection_BaseCorrectionOnBEP.Checked Then

            With Me.FormJctObj.JPump
                ' A CurrentConfig of 0 is treated as having no efficiency data.
                If .CurrentConfig <> 0 Then
                    EffDataExists = .PumpConfig(.CurrentConfig).EfficiencyDataExists
                Else
                    EffDataExists = False
                End If

                LBL_RatedPumpSpeedRPM.Enabled = True
                EnableTextBox(TXT_RatedPumpSpeedRPM, Enabled:=True, AlwaysDisabled:=False, AlwaysEnabled:=False)

                ' While stored viscosity-correction data is loading, the BEP options are restored
                ' from MaxEfficiencyType. NoMaxEfficiency and NotYetSet leave the controls as they
                ' are.
                If LoadingPumpViscosityCorrectionData Then
                    Select Case .MaxEfficiencyType
                        Case PumpMaxEfficiencyTypes.NoMaxEfficiency

                        ' Calculated stays selectable only if efficiency data exists. The stored
                        ' user flow and its units are written back into the controls.
                        Case PumpMaxEfficiencyTypes.UserMaxEfficiencyByFlow
                            If EffDataExists Then
                                OPT_BEPFlow_Calculated.Enabled = True
                            Else
                                OPT_BEPFlow_Calculated.Enabled = False
                            End If

                            OPT_BEPFlow_UserSpecified.Checked = True
                            TXT_MaxEffFlowRate.Text = .MaxEfficiencyFlow
                            CMB_MaxEffFlowRateUnits.SelectedIndex = Find_ComboBox_ListIndex(CMB_MaxEffFlowRateUnits, .MaxEfficiencyFlowUnits, False, False)

                        Case PumpMaxEfficiencyTypes.MaxEfficiencyByCurve
                            OPT_BEPFlow_Calculated.Checked = True

                        Case PumpMaxEfficiencyTypes.NotYetSet

                    End Select
                Else

                    EnableControlsInContainer(Me, FRM_BEPFlow, Enabled:=True, AlwaysDisabled:=False, AlwaysEnabled:=True)

                    ' A calculated BEP needs efficiency data, the general centrifugal category and
                    ' a viscosity option other than 9. All three terms are evaluated, because And
                    ' does not short-circuit.
                    If EffDataExists _
                    And GetOption(FRM_Type, -1) = GlobalDeclarations.PumpCategories.PumpCategoryGeneralCentrifugal _
                    And GetOption(FRM_Viscosity, -1) <> 9 Then

                        ' Unchecking then checking forces CheckedChanged even when Calculated was
                        ' already selected, so its dependent setup always runs.
                        OPT_BEPFlow_Calculated.Checked = False
                        OPT_BEPFlow_Calculated.Checked = True
                    Else
                        ' Without the conditions for a calculated BEP, the user must give the BEP
                        ' flow. The same False/True toggle forces the user-specified handler to
                        ' run, and the flow box gets focus.
                        OPT_BEPFlow_Calculated.Enabled = False
                        OPT_BEPFlow_UserSpecified.Checked = False
                        OPT_BEPFlow_UserSpecified.Checked = True
                        With TXT_MaxEffFlowRate
                            If .Enabled And .Visible Then
                                .Focus()
                            End If
                        End With
                    End If
                End If


            End With
            ToggleHighlightTwice()
        End If
    End Sub

    Private Sub OPT_HeadCorrection_WarmanDerating_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim EffDataExists As Boolean

        'does nothing if not checked
        If OPT_HeadCorrection_WarmanDerating.Checked Then
            With Me.FormJctObj.JPump

                ' Same efficiency-data test as the BEP handler: a CurrentConfig of 0 counts as no
                ' data.
                If .CurrentConfig <> 0 Then
                    EffDataExists = .PumpConfig(.CurrentConfig).EfficiencyDataExists
                Else
                    EffDataExists = False
                End If

                ' When a calculated BEP is possible, Warman derating switches to base-on-BEP and
                ' disables assume-at-BEP. The Calculated handler is then called directly, in case
                ' that option was already checked and raises no event.
                If EffDataExists _
                And GetOption(FRM_Type, -1) = GlobalDeclarations.PumpCategories.PumpCategoryGeneralCentrifugal _
                And GetOption(FRM_Viscosity, -1) <> 9 Then
                    OPT_HeadCorrection_AssumeFlowAtBEP.Enabled = False

                    OPT_HeadCorrection_BaseCorrectionOnBEP.Checked = True
                    OPT_BEPFlow_Calculated_CheckedChanged(OPT_BEPFlow_Calculated, New System.EventArgs)
                Else
                    ' Otherwise Warman stays selected, and the BEP frame and rated speed are
                    ' disabled because a BEP correction cannot be computed.
                    OPT_HeadCorrection_WarmanDerating.Checked = True
                    EnableControlsInContainer(Me, FRM_BEPFlow, Enabled:=False, AlwaysDisabled:=False, AlwaysEnabled:=True)
                    LBL_RatedPumpSpeedRPM.Enabled = False
                    EnableTextBox(TXT_RatedPumpSpeedRPM, Enabled:=False, AlwaysDisabled:=True, AlwaysEnabled:=True)


                End If

            End With
            ToggleHighlightTwice()
        End If
    End Sub

    Private Sub OPT_EffDerating_EffSameAsHead_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        'Control Changes for both OPT_EffDerating_EffSameAsHead.Click
        'and CMB_DeratingMethod.Click
        EnableTextBox(TXT_EffDerating, Enabled:=False, AlwaysDisabled:=True, AlwaysEnabled:=True)
        ToggleHighlightTwice()
    End Sub
    Private Sub OPT_EffDerating_UserSpecified_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' User-specified derating unlocks the box and focuses it when it can be seen and used.
        EnableTextBox(TXT_EffDerating, Enabled:=True, AlwaysDisabled:=False, AlwaysEnabled:=False)

        With Me.TXT_EffDerating
            If .Visible And .Enabled Then .Focus()
        End With
        ToggleHighlightTwice()
    End Sub

    Private Sub CMB_DeratingMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_DeratingMethod.SelectedIndexChanged
        Dim cmbD As Object
        ' SelectedValue is compared late-bound against the slurry derate enum, and a value
        ' matching none of the branches changes only the highlight.
        cmbD = Me.CMB_DeratingMethod.SelectedValue

        If cmbD = GlobalDeclarations.SlurryDerateMethodEnum.SlurryDerateMethodNone Then
            'The Selection is made to "None"
            'Enable/disable control sets
            EnableControlsInContainer(Me, FRM_DeratingData, False, False, True)
            ClearOptions(FRM_DeratingData)
            EnableControlsInContainer(Me, FRM_EffDerating, False, False, True)
            EnableControlsInContainer(Me, FRM_UserDeratingFactors, False, False, True)
            ' Needed to reset effiency and control
            'derating fields
            OPT_EffDerating_EffSameAsHead.Checked = True
            OPT_EffDerating_EffSameAsHead_CheckedChanged(OPT_EffDerating_EffSameAsHead, New System.EventArgs)
            LBL_4CMViscosityCorrectionNote.Visible = False

        ElseIf cmbD = SlurryDerateMethodEnum.SlurryDerateMethodHI Then
            'The Selection is made to "Hydraulic Institute"

            'Enable/disable control sets as necessary
            EnableControlsInContainer(Me, FRM_DeratingData, True, True, False)
            EnableControlsInContainer(Me, FRM_UserDeratingFactors, False, False, True)

            'Make some additional changes on top of the control sets
            LBL_DeratePercentFines.Enabled = True
            LBL_DeratePercentFinesUnits.Enabled = True
            EnableTextBox(TXT_DeratePercentFines, Enabled:=True, AlwaysDisabled:=False, AlwaysEnabled:=False)
            TXT_DeratePercentFines.Text = "0"

            ' Linking the impeller size to the pump curve is allowed only for centrifugal pumps
            ' that are not in sizing mode. Otherwise Specify is forced.
            If OPT_Category_Centrifugal.Checked And Not OPT_Type_Sizing.Checked Then
                OPT_DeratingImpellerLink_LinkToPumpCurve.Enabled = True
            Else
                OPT_DeratingImpellerLink_LinkToPumpCurve.Enabled = False
                OPT_DeratingImpellerLink_Specify.Checked = True
            End If

            ' When GetOption returns a negative value, no impeller-link option is selected, so
            ' link-to-curve becomes the default.
            If GetOption(FRM_DeratingData, -1) < 0 Then
                OPT_DeratingImpellerLink_LinkToPumpCurve.Checked = True
            End If

            'needed to reset effiency and control derating fields
            EnableControlsInContainer(Me, FRM_EffDerating, True, True, False)

            OPT_EffDerating_EffSameAsHead.Checked = True
            OPT_EffDerating_EffSameAsHead_CheckedChanged(OPT_EffDerating_EffSameAsHead, New System.EventArgs)
            'In case previously checked
            LBL_4CMViscosityCorrectionNote.Visible = False
            BTN_Help_4CMEfficiencyDerating.Visible = False

        ElseIf cmbD = SlurryDerateMethodEnum.SlurryDerateMethod4CMHI Then
            'The Selection is made to "4Cm Hydraulic Institute"

            'Enable/disable control sets as necessary
            EnableControlsInContainer(Me, FRM_DeratingData, True, True, False)
            ' 4CM Hydraulic Institute disables percent fines and user factors. It enables
            ' efficiency derating without resetting the user's choice and shows the 4CM note and
            ' help button.
            EnableControlsInContainer(Me, FRM_UserDeratingFactors, Enabled:=False, AlwaysDisabled:=False, AlwaysEnabled:=True)

            'Make some additional changes on top of the control sets
            LBL_DeratePercentFines.Enabled = False
            LBL_DeratePercentFinesUnits.Enabled = False
            EnableTextBox(TXT_DeratePercentFines, Enabled:=False, AlwaysDisabled:=True, AlwaysEnabled:=True)

            '(GFR27699) Users may always select from Derating Impeller Type list. Remove previous
            '           code used to selectively block access to Model List subsetting.
            If OPT_Category_Centrifugal.Checked And Not OPT_Type_Sizing.Checked Then
                OPT_DeratingImpellerLink_LinkToPumpCurve.Enabled = True
            Else
                OPT_DeratingImpellerLink_LinkToPumpCurve.Enabled = False
                OPT_DeratingImpellerLink_Specify.Checked = True
            End If

            If GetOption(FRM_DeratingData, -1) < 0 Then
                OPT_DeratingImpellerLink_LinkToPumpCurve.Checked = True
            End If


            EnableControlsInContainer(Me, FRM_EffDerating, Enabled:=True, AlwaysDisabled:=True, AlwaysEnabled:=False)
            LBL_4CMViscosityCorrectionNote.Visible = True
            BTN_Help_4CMEfficiencyDerating.Visible = True

        ElseIf cmbD = SlurryDerateMethodEnum.SlurryDerateMethodWarman Then
            ' Warman matches 4CM for derating data and percent fines, but resets efficiency to
            ' same-as-head like Hydraulic Institute and hides the 4CM note and help.
            EnableControlsInContainer(Me, FRM_DeratingData, Enabled:=True, AlwaysDisabled:=True, AlwaysEnabled:=False)
            EnableControlsInContainer(Me, FRM_UserDeratingFactors, Enabled:=False, AlwaysDisabled:=False, AlwaysEnabled:=True)
            LBL_DeratePercentFines.Enabled = False ' grayed out as per the requirement
            LBL_DeratePercentFinesUnits.Enabled = False
            EnableTextBox(TXT_DeratePercentFines, Enabled:=False, AlwaysDisabled:=True, AlwaysEnabled:=True)

            '(GFR27699) Users may always select from Derating Impeller Type list. Remove previous
            '           code used to selectively block access to Model List subsetting.
            If OPT_Category_Centrifugal.Checked And Not OPT_Type_Sizing.Checked Then
                OPT_DeratingImpellerLink_LinkToPumpCurve.Enabled = True
            Else
                OPT_DeratingImpellerLink_LinkToPumpCurve.Enabled = False
                OPT_DeratingImpellerLink_Specify.Checked = True
            End If

            If GetOption(FRM_DeratingData, -1) < 0 Then
                OPT_DeratingImpellerLink_LinkToPumpCurve.Checked = True
            End If


            EnableControlsInContainer(Me, FRM_EffDerating, Enabled:=True, AlwaysDisabled:=True, AlwaysEnabled:=False)
            OPT_EffDerating_EffSameAsHead.Checked = True
            OPT_EffDerating_EffSameAsHead_CheckedChanged(OPT_EffDerating_EffSameAsHead, New System.EventArgs())
            LBL_4CMViscosityCorrectionNote.Visible = False
            BTN_Help_4CMEfficiencyDerating.Visible = False

        ElseIf cmbD = SlurryDerateMethodEnum.SlurryDerateMethodUser Then
            ' User factors: the derating data is disabled and cleared, efficiency derating is
            ' disabled, and only the user derating factors frame is enabled.
            EnableControlsInContainer(Me, FRM_DeratingData, False, False, True)
            ClearOptions(FRM_DeratingData)
            EnableControlsInContainer(Me, FRM_EffDerating, False, False, True)
            EnableControlsInContainer(Me, FRM_UserDeratingFactors, True, True, False)
            'In case previously checked
            LBL_4CMViscosityCorrectionNote.Visible = False
        End If
        ToggleHighlightTwice()
    End Sub

    Private Sub UpdateLinkedSlurryDeratingFields()
        ' Linked mode never lets the user type a size. The box mirrors the current configuration's
        ' impeller diameter.
        EnableTextBox(TXT_DerateImpellerSize, Enabled:=False, AlwaysDisabled:=False, AlwaysEnabled:=True)
        ' AndAlso stops the diameter read when the configuration is Nothing. A diameter of 0 or
        ' less is also treated as undefined.
        If Me.FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig) IsNot Nothing AndAlso _
           Me.FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).ImpellerDia > 0 Then
            HideControlUndefinedIcon(TXT_DerateImpellerSize)
            TXT_DerateImpellerSize.Text = Me.FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).ImpellerDia.ToString
            ' The units index is found by matching the configuration's stored units in the combo's
            ' list.
            CMB_DerateImpellerSizeUnits.SelectedIndex = CMB_DerateImpellerSizeUnits.AFTListGetIndex(Me.FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).ImpellerDiaUnits)
        Else
            'GFR-21672 Shows Exclamation Red Dot, when Impeller Derating Link to pump curve is selected and no multiple configurations are entered
            TXT_DerateImpellerSize.Text = ""
            ShowControlUndefinedIcon(TXT_DerateImpellerSize, ArrowDirection.Right, ToolTip1, "Use a pump curve with the multiple configurations option")
        End If
        ' The units combo is disabled in both cases, because the units come from the
        ' configuration.
        CMB_DerateImpellerSizeUnits.Enabled = False
    End Sub

    Private Sub OPT_DeratingImpellerLink_LinkToPumpCurve_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Acts only on checking, since the matching Specify handler takes over when this option is
        ' unchecked.
        If OPT_DeratingImpellerLink_LinkToPumpCurve.Checked Then
            UpdateLinkedSlurryDeratingFields()
            ToggleHighlightTwice()
        End If
    End Sub

    Private Sub OPT_DeratingImpellerLink_Specify_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If OPT_DeratingImpellerLink_Specify.Checked Then
            LBL_DerateImpellerSize.Enabled = True
            ' Specify mode unlocks the size and units and removes any undefined marker left by
            ' linked mode.
            EnableTextBox(TXT_DerateImpellerSize, Enabled:=True, AlwaysDisabled:=False, AlwaysEnabled:=False)

            CMB_DerateImpellerSizeUnits.Enabled = True

            HideControlUndefinedIcon(TXT_DerateImpellerSize)
            With TXT_DerateImpellerSize
                If .Visible = True And .Enabled Then
                    .Focus()
                End If
            End With
            ToggleHighlightTwice()
        End If
    End Sub

    Private Sub GRA_Curve_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Double-clicking a graph acts as clicking its update button, but only while that button
        ' is enabled. The same applies to the other two graphs.
        If BTN_UpdateGraph_Pump.Enabled Then
            BTN_UpdateGraph_Pump_Click(BTN_UpdateGraph_Pump, New System.EventArgs)
        End If
    End Sub

    Private Sub GRA_Efficiency_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If BTN_UpdateGraph_Efficiency.Enabled Then
            BTN_UpdateGraph_Efficiency_Click(BTN_UpdateGraph_Efficiency, New System.EventArgs)
        End If
    End Sub

    Private Sub GRA_NPSHR_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If BTN_UpdateGraph_NPSHR.Enabled Then
            BTN_UpdateGraph_NPSHR_Click(BTN_UpdateGraph_NPSHR, New System.EventArgs)
        End If
    End Sub


    Private Sub LBL_DownstreamPipe_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_DownstreamPipe.MouseDown

        ' Only a right click opens the popup for the connected downstream pipe.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then

            Try
                Dim compid As Integer
                ' The pipe number is parsed from the connected-pipe label. Blank or non-numeric
                ' text throws, and the empty Catch ignores it, so no popup appears.
                compid = CInt(LBL_ConnectedPipe_Downstream.Text)
                globalToolTipShow(ComponentData.objtypesEnum.objtypePipe, compid, LBL_ConnectedPipe_Downstream, GlobalDeclarations.PopUpConstants.popupSelectData, False)
            Catch ex As Exception
            End Try

        End If

    End Sub

End Class
