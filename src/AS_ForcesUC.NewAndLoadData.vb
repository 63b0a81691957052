' Builds the force set editor from incoming forces data: the constructor copies that data into the
' control's own ForcesData and then calls LoadData. LoadData saves a copy of ForceSetManager into
' ForceSetMgrSave before changing any controls. It then fills the length, ambient pressure and
' exit area unit combo boxes and uses their selected texts to fill the force pair grid. Finally it
' sets the ambient pressure option buttons and the selected-count label, with Loadflag held True
' for the whole load.
Option Strict Off
Option Explicit On

Partial Public Class AS_ForcesUC
    Inherits System.Windows.Forms.UserControl

    Public WithEvents CMB_ExitAreaUnits As AFTUnitComboBox
    Public WithEvents BTN_SetToEndLength As System.Windows.Forms.Button
    Public WithEvents BTN_MoveForceSet_Up As System.Windows.Forms.Button
    Public WithEvents BTN_MoveForceSet_Down As System.Windows.Forms.Button
    Public WithEvents CMB_LengthUnits As AFTUnitComboBox
    Public WithEvents FRM_PointForceAmbientPressure As System.Windows.Forms.GroupBox
    Public WithEvents CMB_AmbientPressureUnits As AFTUnitComboBox
    Public WithEvents OPT_AmbientPressure_User As System.Windows.Forms.RadioButton
    Public WithEvents OPT_AmbientPressure_Atmospheric As System.Windows.Forms.RadioButton
    Public WithEvents LBL_AmbientPressureUnits As System.Windows.Forms.Label
    Public WithEvents BTN_SwapNodes As System.Windows.Forms.Button
    Public WithEvents BTN_DuplicateForcePair As System.Windows.Forms.Button
    Public WithEvents BTN_DeleteAllForcePairs As System.Windows.Forms.Button
    Public WithEvents BTN_NewForcePair As System.Windows.Forms.Button
    Public WithEvents BTN_DeleteForcePair As System.Windows.Forms.Button
    Public WithEvents OPT_DisplayPairs_Selected As System.Windows.Forms.RadioButton
    Public WithEvents OPT_DisplayPairs_All As System.Windows.Forms.RadioButton
    Public WithEvents BTN_SelectGridPair_Invert As System.Windows.Forms.Button
    Public WithEvents BTN_SelectGridPair_None As System.Windows.Forms.Button
    Public WithEvents BTN_SelectGridPair_All As System.Windows.Forms.Button
    Public WithEvents GRD_ForcePairs As AFTGrid
    Public WithEvents LBL_ForceSetCount As System.Windows.Forms.Label
    Public WithEvents LBL_Reorder As System.Windows.Forms.Label
    Public WithEvents LBL_LengthUnits As System.Windows.Forms.Label
    Public WithEvents LBL_ExitAreaUnits As System.Windows.Forms.Label

    Private ErrorsExist As Boolean = False
    ''' <summary>
    ''' Set True at the start of LoadData and back to False at its end.
    ''' </summary>
    Private Loadflag As Boolean = False

    ''' <summary>
    ''' InitializeComponent must run first so the controls exist before LoadData touches them;
    ''' ForcesData is a new object filled by CopyMeFrom for all sections in the group, not the
    ''' passed reference itself.
    ''' </summary>
    Friend Sub New(ByVal ForcesDataIn As AnalysisSetup.ForcesData)
        InitializeComponent()
        ForcesData = New AnalysisSetup.ForcesData
        ForcesData.CopyMeFrom(ForcesDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
        LoadData()
    End Sub

    ''' <summary>
    ''' Order matters: the unit combos are filled and selected before their Text is read, so the
    ''' grid is built with the units shown on screen.
    ''' </summary>
    Private Sub LoadData()

        With Me
            BTN_SwapNodes.Enabled = False  'Defaults to disabled (item is enabled in subsequent called routine when displayed)
            Loadflag = True
            ' A new ForceSetManager_Cls is filled from ForceSetManager before any control is
            ' changed, so it reflects the state as loaded.
            ForceSetMgrSave = New ForceSetManager_Cls
            ForceSetMgrSave.CopyMeFrom(ForceSetManager)

            With TransientControl
                Dim ForceSetLengthUnitsText As String, ForceSetAmbientPressureUsageIndex As Integer, ForceSetAmbientPressureUnitsText As String, ForceSetExitAreaUnitsText As String

                If Loadflag Then
                    Load_Length_Units(CMB_LengthUnits)
                    ' Selects the list entry matching the stored length units; Tag keeps those
                    ' units alongside the combo.
                    Change_ComboBox_ListIndex(CMB_LengthUnits, ForceSetManager.ForceSetLengthUnits, False, False, False)
                    CMB_LengthUnits.Tag = ForceSetManager.ForceSetLengthUnits
                End If

                If Loadflag Then
                    Load_Pressure_Units(CMB_AmbientPressureUnits)
                    ' Unlike the length and exit area combos, this combo's Tag is not set here.
                    Change_ComboBox_ListIndex(CMB_AmbientPressureUnits, ForceSetManager.ForceSetAmbientPressureUnits, False, False, False)
                End If

                If Loadflag Then
                    Load_Area_Units(CMB_ExitAreaUnits)
                    Change_ComboBox_ListIndex(CMB_ExitAreaUnits, ForceSetManager.ForceSetExitAreaUnits, False, False, False)
                    CMB_ExitAreaUnits.Tag = ForceSetManager.ForceSetExitAreaUnits
                End If

                LBL_ExitAreaUnits.Visible = True
                CMB_ExitAreaUnits.Visible = True
                BTN_SetToEndLength.Enabled = False

                ' These texts are read only after the Change_ComboBox_ListIndex calls above, so
                ' they hold the selected unit names.
                ForceSetLengthUnitsText = CMB_LengthUnits.Text
                ForceSetAmbientPressureUsageIndex = ForceSetManager.ForceSetAmbientPressureUsage
                ForceSetAmbientPressureUnitsText = CMB_AmbientPressureUnits.Text
                ForceSetExitAreaUnitsText = CMB_ExitAreaUnits.Text
                ForceSetManager.FillForceSetGrid(GRD_ForcePairs, False, False, ForceSetLengthUnitsText, ForceSetAmbientPressureUsageIndex, ForceSetAmbientPressureUnitsText, ForceSetExitAreaUnitsText)  'Fills the forces

                ' Each column from 0 to Cols - 1 is resized after filling, so widths fit the
                ' loaded contents.
                For Counter As Integer = 0 To GRD_ForcePairs.Cols - 1
                    GRD_ForcePairs.AutoSizeCol(Counter, 20)
                Next

                With ForceSetManager
                    ClearOptions(FRM_PointForceAmbientPressure)
                    ' If the usage is neither Atmospheric nor UserDefined, neither option is
                    ' checked here.
                    Select Case .ForceSetAmbientPressureUsage
                        Case AnalysisSetup.AmbientPressureUsage.Atmospheric
                            OPT_AmbientPressure_Atmospheric.Checked = True
                        Case AnalysisSetup.AmbientPressureUsage.UserDefined
                            OPT_AmbientPressure_User.Checked = True
                    End Select
                End With

                ' Counts selected rows from row 1 to Rows - 1, so row 0 is never included in the
                ' count.
                LBL_ForceSetCount.Text = BuildSelectedItemCountDescriptionForGrids(GRD_ForcePairs, 1, GRD_ForcePairs.Rows - 1, "Selected:")
            End With

            ' Cleared only after the grid, options and label are all set.
            Loadflag = False
        End With

    End Sub


End Class
