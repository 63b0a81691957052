Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Friend Class AS_HeatTransferUC
    Inherits System.Windows.Forms.UserControl

    Private Enum formusageEnum
        formusageSystemProperties = 1
        formusagePipeProperties = 2
        formusageGroupProperties = 3
    End Enum
    Private Enum formmodeEnum
        formmodeNormal = 0
        formmodeSimpleSlurry = 1
        formmodeAdvancedSlurry = 2
        ' Fluid types as LayoutControls lays the window out for them
        formmodeFluid = 1
        formmodeASMESteam = 4
        formmodeBayerLiquor = 5
    End Enum
	Private Sub BTN_UserDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_UserDefault.Click
        ' Only the executable build traps errors here; otherwise a failure propagates to the
        ' caller.
        If EXE_Mode = True Then On Error GoTo Error_Handler

        '*****************************************************************************************
        '
        '       READ ANALYSIS PREFERENCES FROM aft.ini
        '         - For those cases where preferences need to be changed, save the preferences from the current system to a temporary location.
        '
        '*****************************************************************************************
        Dim ValueBeforeUserDefaultsRead, NonnewtonianMethodBeforeInit, NonnewtonianJctsBeforeInit As Integer
        Dim ATKFBeforeInit As Boolean
        Dim Status As Integer
        Dim ATKFMethodBeforeInit As Integer

        '----->Make sure the INI file exists before attempting to read it.
        Call CheckINIFile(Status)
        ' Leaves before the wait cursor is set, so a missing INI file never leaves the cursor
        ' busy.
        If Status = -1 Then Exit Sub
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' These five settings are saved because the INI read below overwrites them. They are put
        ' back afterwards so this button keeps the current system's non-Newtonian and ATKF
        ' choices.
        ValueBeforeUserDefaultsRead = SystemData.KCorrectForNonnewtonian
        NonnewtonianMethodBeforeInit = SystemData.KCorrectForNonnewtonianMethod
        NonnewtonianJctsBeforeInit = SystemData.KCorrectForNonnewtonianJctsUsed
        ATKFBeforeInit = SystemData.UseATKFInTurbulent
        ATKFMethodBeforeInit = SystemData.ATKFMethod

        '----->Read system data preferences from aft.ini
        Call Read_INI_SystemDataPreferences(SystemData)

        '----->Note what has to be restored because the fluid handoff options are not in aft.ini
        Call LoadATKFInfo()
        SystemData.KCorrectForNonnewtonian = ValueBeforeUserDefaultsRead
        SystemData.KCorrectForNonnewtonianMethod = NonnewtonianMethodBeforeInit
        SystemData.KCorrectForNonnewtonianJctsUsed = NonnewtonianJctsBeforeInit
        SystemData.UseATKFInTurbulent = ATKFBeforeInit
        SystemData.ATKFMethod = ATKFMethodBeforeInit

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        With BTN_OK
            If .Visible And .Enabled Then .Focus()
        End With

        '*****************************************************************************************
        '
        '  ANELISE ERROR HANDLER
        '
        '****************************************************************************************
        Exit Sub
Error_Handler:
        MsgBox("Error in Sub AS_SystemFluidDataForm.BTN_UserDefault_Click" & vbCrLf & Err.Description)
        'NOTE: This is a last ditch error handler.  This routine does not turn the cursor back to normal.  
        'The cursor will have to be changed in the error handler before the function call that spawned this boo boo
    End Sub
	Private Sub LoadATKFInfo()
        With ComponentData.SystemData
            ' Pipe friction selects the friction ratio option, ATKF selects equivalent length, and
            ' any other method selects None.
            If .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectPipeFriction Then OPT_Fittings_FrictionRatio.Checked = True Else If .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF Then OPT_Fittings_EqLen.Checked = True Else OPT_Fittings_None.Checked = True
            ' Bits 1 to 4 of KCorrectForNonnewtonian map to pipe losses, junction K, special
            ' junctions and polynomial junctions. TransferATKFInfo writes them back with the same
            ' positions.
            CHK_NonNewtonianCorrectionToLosses_PipeLosses.CheckState = CommonNumbers.GetBit(1, .KCorrectForNonnewtonian)
            CHK_NonNewtonianCorrectionToLosses_JctK.CheckState = CommonNumbers.GetBit(2, .KCorrectForNonnewtonian)
            CHK_NonNewtonianCorrectionToLosses_JctSpecial.CheckState = CommonNumbers.GetBit(3, .KCorrectForNonnewtonian)
            CHK_NonNewtonianCorrectionToLosses_JctPolynomial.CheckState = CommonNumbers.GetBit(4, .KCorrectForNonnewtonian)
            SelectNonNewtonianJcts(.KCorrectForNonnewtonianJctsUsed)
            If .UseATKFInTurbulent = True Then CHK_ATKFInTurbulent.Checked = True Else CHK_ATKFInTurbulent.Checked = False
            ' Any ATKF method other than atkfOriginal shows as Improved.
            If .ATKFMethod = ATKFMethodEnum.atkfOriginal Then CHK_ATKFImproved.Checked = False Else CHK_ATKFImproved.Checked = True
        End With
	End Sub
	Private Sub TransferATKFInfo()
        With ComponentData.SystemData
            ' Only the system properties usage writes these settings. For pipe or group usage the
            ' data is left untouched.
            If mvarFormUsageType = formusageEnum.formusageSystemProperties Then
                ' Cleared first so that PutBit rebuilds the flags from the four checkboxes alone,
                ' with no bits carried over from the old value.
                .KCorrectForNonnewtonian = 0
                If OPT_Fittings_FrictionRatio.Checked = True Then .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectPipeFriction Else If OPT_Fittings_EqLen.Checked = True Then .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF Else SystemData.KCorrectForNonnewtonianApplied = False
                ' At ComplexityLevel 100 or above, the applied flag is cleared whichever option is
                ' chosen.
                If Not ComplexityLevel < 100 Then SystemData.KCorrectForNonnewtonianApplied = False
                CommonNumbers.PutBit(CommonNumbers.CInteger(CInt(CHK_NonNewtonianCorrectionToLosses_PipeLosses.CheckState)), 1, .KCorrectForNonnewtonian)
                CommonNumbers.PutBit(CommonNumbers.CInteger(CInt(CHK_NonNewtonianCorrectionToLosses_JctK.CheckState)), 2, .KCorrectForNonnewtonian)
                CommonNumbers.PutBit(CommonNumbers.CInteger(CInt(CHK_NonNewtonianCorrectionToLosses_JctSpecial.CheckState)), 3, .KCorrectForNonnewtonian)
                CommonNumbers.PutBit(CommonNumbers.CInteger(CInt(CHK_NonNewtonianCorrectionToLosses_JctPolynomial.CheckState)), 4, .KCorrectForNonnewtonian)
                .KCorrectForNonnewtonianJctsUsed = ReturnSelectedNonNewtonianJcts()
                ' Turbulent ATKF stays False unless the method is ATKF, even when its checkbox is
                ' ticked.
                .UseATKFInTurbulent = False
                If .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF Then
                    If CHK_ATKFInTurbulent.Checked Then .UseATKFInTurbulent = True
                End If
                If CHK_ATKFImproved.Checked Then .ATKFMethod = ATKFMethodEnum.atkfImproved Else .ATKFMethod = ATKFMethodEnum.atkfOriginal
            End If
        End With
	End Sub
	''' <summary>
	''' Codes: 0 none, 1 standard, 2 or 3 Chempak, 4 ASME steam, 5 Bayer liquor, 6 or 7 RefProp.
	''' </summary>
	Private Function GetFluidTypeFromForm() As Integer
        If OPT_Database_AFTStandard.Checked = True Then
            GetFluidTypeFromForm = 1
        ElseIf OPT_Database_Chempak.Checked = True Then
            ' The higher code is used only when the tree has exactly one root node and that node
            ' has children.
            If TVW_ProjectFluids.Nodes.Count = 1 AndAlso TVW_ProjectFluids.Nodes(0).Nodes.Count > 0 Then
                GetFluidTypeFromForm = 3
            Else
                GetFluidTypeFromForm = 2
            End If
        ElseIf OPT_Database_ASMESteam.Checked = True Then
            GetFluidTypeFromForm = 4
        ElseIf OPT_Database_RefProp.Checked = True Then
            If TVW_ProjectFluids.Nodes.Count = 1 AndAlso TVW_ProjectFluids.Nodes(0).Nodes.Count > 0 Then
                GetFluidTypeFromForm = 7
            Else
                GetFluidTypeFromForm = 6
            End If
        ElseIf OPT_Database_BayerLiquor.Checked = True Then
            GetFluidTypeFromForm = 5
        Else
            GetFluidTypeFromForm = 0 'No fluid selected
        End If
	End Function
	
	Private Sub LVW_AvailableFluids_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LVW_AvailableFluids.SelectedIndexChanged
		
	End Sub
	Friend Sub SetupFluidForAnalysisSetupForm()
		SSTab.SelectedTab = SSTab_FluidData
		SSTab_FluidData.TabVisible = True
		SSTab_SystemData.TabVisible = False
		SSTab_ViscosityModel.TabVisible = False
		BTN_OK.Visible = False
		BTN_Cancel.Visible = False
	End Sub
	
	Friend Sub SetupEnvironmentalPropertiesForAnalysisSetupForm()
		SSTab.SelectedTab = SSTab_SystemData
		SSTab_FluidData.TabVisible = False
		SSTab_SystemData.TabVisible = True
		SSTab_ViscosityModel.TabVisible = False
		BTN_EditFluids.Visible = False
		' The hidden Edit Fluids button frees its slot, so Same As Parent moves into it.
		BTN_SameAsParent.Left = BTN_EditFluids.Left
		BTN_Cancel.Visible = False
		BTN_OK.Visible = False
		' OK is hidden but still positioned, because Help and Same As Parent take their places
		' from it: 10 pixels below the tab, with Help 10 pixels right of OK.
		BTN_OK.Top = SSTab.Bottom + 10
		BTN_OK.Left = 245
		BTN_Help.Top = BTN_OK.Top
		BTN_Help.Left = (BTN_OK.Left + BTN_OK.Width) + 10
		BTN_SameAsParent.Top = BTN_OK.Top
	End Sub

    ''' <summary>
    ''' If no option is checked, the function ends without Return and yields the enum's zero value.
    ''' </summary>
    Friend Function HeatTransferModelChosen() As fluidVariablePropertiesEnum
        If OPT_PropertyVariation_Constant.Checked() Then
            Return fluidVariablePropertiesEnum.fluidVariablePropertiesConstant
        ElseIf OPT_PropertyVariation_HT.Checked() Then
            Return fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransfer
        ElseIf OPT_PropertyVariation_HTMultFluid.Checked() Then
            Return fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransferMultiFluid
        ElseIf OPT_PropertyVariation_Variable.Checked() Then
            Return fluidVariablePropertiesEnum.fluidVariablePropertiesVariable
        End If
    End Function

    Private Sub CMB_ViscModelUnits_HB_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_ViscModelUnits_HB.SelectedIndexChanged
        ' The Tag keeps the selected unit text so it can be read without going back to the list.
        CMB_ViscModelUnits_HB.Tag = CMB_ViscModelUnits_HB.Text
    End Sub
	
    Private Sub LBL_disableInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LBL_DisableInfo.Click
        Dim sMsg As String

        ' Option 1 in the phase frame is treated as gas. A nonzero aes adds the Newtonian
        ' requirement to the gas message.
        If GetOption(FRM_ChempakPhase, -1) = 1 Then
            sMsg = "Heat Transfer for gases is not available in AFT Fathom. Please select a liquid phase fluid to use Heat Transfer." & Environment.NewLine & Environment.NewLine & _
                    "To model Heat Transfer in gases, please use AFT Arrow."
            If SystemData.ViscosityData.aes <> 0 Then
                sMsg = sMsg & Environment.NewLine & Environment.NewLine & "Also, the viscosity model must be Newtonian to model Heat Transfer."
            End If
        Else
            sMsg = "The viscosity model must be Newtonian to model Heat Transfer."
        End If

        ShowMessage(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
    End Sub
    ''' <summary>
    ''' Temporarily stop the fluid RefreshStatus as part of a larger change
    ''' </summary>
    ''' <remarks>
    ''' During a Heat Transfer fluid group edit, the refresh of status takes a long time and is redundant.
    ''' Therefore, sometimes the update timer is stopped to speed up more substantial changes.
    ''' Risks: The form changes, but the current system never changes, because it is now orphaned per a bug, 
    '''        with the current AS window.  Therefore, be sure to use StartFluidGroupEdit carefully.
    ''' </remarks>
    Friend Sub StartFluidGroupEdit()
        ' This control must sit exactly five parents below an AnalysisSetup_Form. Any other
        ' nesting makes the cast or the parent chain throw.
        Dim parentForm As AnalysisSetup_Form = CType(Parent.Parent.Parent.Parent.Parent, AnalysisSetup_Form)

        ' Each call must be paired with FinishFluidGroupEdit, which is the only place that
        ' restarts the status timer.
        parentForm.TIM_RefreshStatus.Stop()
    End Sub

    ''' <summary>
    ''' Finish a major change.  Restart the form status automated updates.
    ''' </summary>
    ''' <remarks>
    ''' During a Heat Transfer fluid group edit, the refresh of status takes a long time and is redundant.
    ''' Therefore, sometimes the update timer is stopped to speed up more substantial changes.
    ''' Risks: The form changes, but the current system never changes, because it is now orphaned per a bug, 
    '''        with the current AS window.  Therefore, be sure to use StartFluidGroupEdit carefully.
    ''' </remarks>
    Friend Sub FinishFluidGroupEdit()
        ' Synced before ShowSystemData so the display reads the updated fluid group data.
        HTData.SyncInternalData()
        ShowSystemData()        'Including the data update on the tab we are working on.

        Dim parentForm As AnalysisSetup_Form = CType(Parent.Parent.Parent.Parent.Parent, AnalysisSetup_Form)
        ' Restarted last, so no status refresh runs while the data is still being synced.
        parentForm.TIM_RefreshStatus.Start()
    End Sub

End Class
