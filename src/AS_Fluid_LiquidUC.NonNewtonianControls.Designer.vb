Partial Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

    Public WithEvents CMB_BedCbUnits As CodeBase.AFTUnitComboBox
    Public WithEvents TXT_BedCb As System.Windows.Forms.TextBox
    Public WithEvents LBL_BedCb As System.Windows.Forms.Label
    Public WithEvents TVW_ProjectFluids As System.Windows.Forms.TreeView
    Public WithEvents LVW_AvailableFluids As System.Windows.Forms.ListView
    Public WithEvents CMB_ViscModelUnits_n As CodeBase.AFTUnitComboBox
    Public WithEvents CMB_ViscModelUnits_K As CodeBase.AFTUnitComboBox
    Public WithEvents TXT_ViscModelValue_n As System.Windows.Forms.TextBox
    Public WithEvents TXT_ViscModelValue_K As System.Windows.Forms.TextBox
    Public WithEvents LBL_ViscModelValue_n As System.Windows.Forms.Label
    Public WithEvents LBL_ViscModelValue_K As System.Windows.Forms.Label
    Public WithEvents BTN_PAmbientTable As System.Windows.Forms.Button
    Public WithEvents TXT_SubZeroDensity As System.Windows.Forms.TextBox
    Public WithEvents CMB_SubZeroDensityUnits As CodeBase.AFTUnitComboBox
    Public WithEvents LBL_SubZeroDensity As System.Windows.Forms.Label
    Public WithEvents FRM_KNonNewtonian As System.Windows.Forms.GroupBox
    Public WithEvents CHK_NonNewtonianCorrectionToLosses_JctPolynomial As System.Windows.Forms.CheckBox
    Public WithEvents CHK_NonNewtonianCorrectionToLosses_JctSpecial As System.Windows.Forms.CheckBox
    Public WithEvents CHK_NonNewtonianCorrectionToLosses_JctK As System.Windows.Forms.CheckBox
    Public WithEvents CHK_NonNewtonianCorrectionToLosses_PipeLosses As System.Windows.Forms.CheckBox
    Public WithEvents BTN_ATKFInfo As System.Windows.Forms.Button
End Class
