' Declares the surge tank form's controls: the design-alert panel and list with its invert, all,
' none and manager buttons, the elevation and liquid-height labels, check valve loss and initial
' liquid-height radio options, and the tank volume unit combo. It also meets the common junction
' form contract by forwarding cSetupFormBeforeLoad to SetupFormBeforeLoad.
Partial Class SurgeTank_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm, Junction_Mod.iCommonJunctionTransientform
    ''' <summary>
    ''' Because these fields are declared WithEvents, handlers with Handles clauses on them are
    ''' attached whenever a control is assigned to the field, and detached from the control it held
    ''' before.
    ''' </summary>
    Public WithEvents _FRM_DesignAlerts As System.Windows.Forms.Panel
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents BTN_DAInvert As System.Windows.Forms.Button
    Public WithEvents BTN_DAAll As System.Windows.Forms.Button
    Public WithEvents BTN_DANone As System.Windows.Forms.Button
    Public WithEvents BTN_DAManager As System.Windows.Forms.Button
    Public WithEvents LST_DesignAlerts As CodeBase.AFTCheckedListBox
    Public WithEvents LBL_JctElevation As System.Windows.Forms.Label
    Public WithEvents LBL_InitialLiquidHeight As System.Windows.Forms.Label
    Public WithEvents CHK_SpecifyPipeElevChange As System.Windows.Forms.CheckBox
    Public WithEvents FRM_OptionalTab_CrossSectionalArea As System.Windows.Forms.GroupBox
    Public WithEvents FRM_CheckValveLoss As System.Windows.Forms.GroupBox
    Public WithEvents OPT_ChkValveLossType_Cv As System.Windows.Forms.RadioButton
    Public WithEvents OPT_ChkValveLossType_None As System.Windows.Forms.RadioButton
    Public WithEvents FRM_InitialLiquidHeightSel As System.Windows.Forms.GroupBox
    Public WithEvents OPT_LiquidHeightUnknown As System.Windows.Forms.RadioButton
    Public WithEvents OPT_LiquidHeightKnown_ZeroFlow As System.Windows.Forms.RadioButton
    Public WithEvents OPT_LiquidHeightKnown_PossibleFlow As System.Windows.Forms.RadioButton
    Public WithEvents BTN_LiquidHeightKnown_FlowPossible_Info As System.Windows.Forms.Button
    Public WithEvents BTN_LiquidHeightKnown_FlowZero_Info As System.Windows.Forms.Button
    Public WithEvents BTN_LiquidHeightUnknown_Info As System.Windows.Forms.Button
    Public WithEvents BTN_VariableTankDetails As System.Windows.Forms.Button
    Public WithEvents CMB_TankVolumeUnits As CodeBase.AFTUnitComboBox

    ''' <summary>
    ''' Callers that hold the form only as iCommonJunctionForm reach its before-load setup through
    ''' this member. It only delegates, so any setup behavior belongs in SetupFormBeforeLoad.
    ''' </summary>
    Public Sub cSetupFormBeforeLoad() Implements iCommonJunctionForm.cSetupFormBeforeLoad
        SetupFormBeforeLoad()
    End Sub
End Class
