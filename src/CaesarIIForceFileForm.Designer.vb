Partial Class CaesarIIForceFileForm
    Inherits System.Windows.Forms.Form

    Public WithEvents OPT_StartStopTimeForce_AllTimes As RadioButton
    Public WithEvents LBL_TransientControlFrequency As Label
    Public WithEvents LBL_TransientControlStepSize As Label
    Public WithEvents LBL_TimeUnits As Label
    Public WithEvents LBL_TimeStepSizeHeader As Label
    Public WithEvents LBL_TimeStepSize As Label
    Public WithEvents FRM_TimeFrameForce As GroupBox
    Public WithEvents OPT_DisplayPairs_AppliedOnly As RadioButton
    Public WithEvents OPT_DisplayPairs_ShowAll As RadioButton
    Public WithEvents BTN_IncludeFriction As Button
    Public WithEvents BTN_ForceDefault As Button
    Public WithEvents CHK_Friction As CheckBox
    Public WithEvents CHK_Momentum As CheckBox
    Public WithEvents FRM_ApplyMomentum As GroupBox
    Public WithEvents BTN_CreateForceFile As Button
    Public WithEvents BTN_Done As Button
    Public WithEvents BTN_Help As Button
    Public WithEvents BTN_SelectGridPair_Invert As Button
    Public WithEvents BTN_SelectGridPair_None As Button
    Public WithEvents BTN_SelectGridPair_All As Button
    Public WithEvents GRD_ForcePairData As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents LBL_ForcePairData As Label
End Class
