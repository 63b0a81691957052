' Event handlers for a user control that edits a scenario's system data: the fluid, the
' non-Newtonian viscosity model, velocity of sound, ambient pressure, fittings corrections, solid
' bulk modulus, and user defaults. Most handlers only switch which controls are enabled or
' checked, while a few open modal forms and copy their results into CurrentFluidObj, SystemData or
' mvarLocalPAmbientTable. The non-Newtonian junction list is filled by
' LoadNonNewtonianJctsIntoList, and SelectNonNewtonianJcts and ReturnSelectedNonNewtonianJcts then
' turn a junction bitmask into checked items and back. Option Compare Text makes every string "="
' and Select Case in this file ignore case, so a grid cell reading "LAMINAR" counts as "Laminar".
Option Compare Text

Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Windows.Forms.DataVisualization.Charting
Imports DevExpress.XtraTreeList

Partial Friend Class AS_ViscosityModelUC
  Inherits System.Windows.Forms.UserControl

#Region " Fluid - System Data Panel Event handles (not public) "

  ''' <summary>
  ''' Each menu item resets one section of the current scenario's system properties to match its
  ''' parent. Whatever item was clicked, the tree is then cleared and Load_SystemData redraws the
  ''' panel from the reset data. An item whose name matches no case still clears and reloads the
  ''' panel.
  ''' </summary>
  Private Sub cmData_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmData.ItemClicked

    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

    Select Case e.ClickedItem.Name
      Case mFluidData.Name
        ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.Fluid)
        CurrentFluidObj = Nothing
        ' CurrentFluidObj is read again from SystemData after the reset, so the panel edits the
        ' fluid as it stands after the reset rather than the object it held before.
        CurrentFluidObj = SystemData.ProjectFluid(CFS_CurrentFluidNum)
      Case mViscosityModelData.Name
        ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.Viscosity)
      Case mSystemData.Name
        ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.LaminarNonNewtonianCorrections)
      ' The slurry data has no section of its own and is reset with all the others, the fluid
      ' among them, so the fluid object is fetched again just as for the fluid-only case.
      Case mSlurryData.Name
        ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.ALL)
        CurrentFluidObj = Nothing
        CurrentFluidObj = SystemData.ProjectFluid(CFS_CurrentFluidNum)
      Case mAllData.Name
        ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.ALL)
        CurrentFluidObj = Nothing
        CurrentFluidObj = SystemData.ProjectFluid(CFS_CurrentFluidNum)
    End Select

    'Added this 7/18/01. This code was probably in the FormatTheScreen sub to begin with. 
    'Not sure why it isn't, but I can't figure it out! It is important to clear out the tree first!
    TVW_ProjectFluids.Nodes.Clear()
    Load_SystemData()
    Me.Cursor = System.Windows.Forms.Cursors.Default

    With BTN_OK
      ' Focus is only requested when the OK button can actually take it.
      If .Visible And .Enabled Then .Focus()
    End With

  End Sub

  ''' <summary>
  ''' Opens the homogeneous scale-up entry form on CurrentFluidObj. A Cancel result leaves the fluid
  ''' untouched. Any other result replaces all of the fluid's scale data with the grid rows and the
  ''' pipe size fields.
  ''' </summary>
  Private Sub BTN_EnterScaledData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_EnterScaledData.Click

    Dim TempInt1 As Int32
    Dim TempInt2 As Int32
    Dim DataEntryForm As HomogeneousScaleUp_Form

    DataEntryForm = New HomogeneousScaleUp_Form

    With DataEntryForm
      .SetupFormBeforeLoad()
      .SetSysPropInterface(Me)
      .ShowData(CurrentFluidObj)
      .ShowDialog()
      If .DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub
    End With

    ' -1 is True as a Visual Basic integer, so the scale data is marked as in use before it is
    ' rebuilt.
    CurrentFluidObj.NSLScaleDataUsed = -1

    'Clear out data, if any.
    CurrentFluidObj.NSLScaleData.ClearAllXYData()

    'Transfer the data from the data entry grid.
    'Set units on rawdata.
    CurrentFluidObj.NSLScaleData.XUnits = DataEntryForm.XUnits
    ' Group 1 takes the values from grid column 2 in DataEntryForm.YUnits. Group 2 takes one 0/1
    ' flag per point, so only group 1 is given units.
    CurrentFluidObj.NSLScaleData.ResetNumYGroups(2)     'log of viscosity and flow idx
    CurrentFluidObj.NSLScaleData.YUnits(1) = DataEntryForm.YUnits

    'Now actually add data.
    For TempInt1 = 3 To DataEntryForm.GRD_Data.Rows - 1
      If String.IsNullOrEmpty(DataEntryForm.GRD_Data.TextMatrix(TempInt1, 1)) = False And String.IsNullOrEmpty(DataEntryForm.GRD_Data.TextMatrix(TempInt1, 2)) = False Then
        ' The index returned for the group 1 point is passed as the fourth argument of the group 2
        ' call, so each flow flag is tied to the point just added. For example, a row of 10, 0.5,
        ' "Laminar" adds (10, 0.5) to group 1 and (10, 0) to group 2. Any other text in column 3,
        ' including an empty cell, gives a flag of 1.
        TempInt2 = CurrentFluidObj.NSLScaleData.AddXYData(CommonNumbers.CSingle(DataEntryForm.GRD_Data.TextMatrix(TempInt1, 1), False, False), _
                                                          CommonNumbers.CSingle(DataEntryForm.GRD_Data.TextMatrix(TempInt1, 2), False, False), _
                                                          1, _
                                                          0, _
                                                          False)
        'Next, define the custom flow index for this point.
        TempInt2 = CurrentFluidObj.NSLScaleData.AddXYData(CommonNumbers.CSingle(DataEntryForm.GRD_Data.TextMatrix(TempInt1, 1), False, False), _
                                                          CSng(IIf(DataEntryForm.GRD_Data.TextMatrix(TempInt1, 3) = "Laminar", 0, 1)), _
                                                          2, _
                                                          TempInt2, _
                                                          False)
      End If
    Next TempInt1

    'Add the size data.
    With CurrentFluidObj
      ' The inner diameter is parsed as a number, while its units and the material are kept as the
      ' combo texts.
      .NSLScaleID = CommonNumbers.CSingle(DataEntryForm.TXT_InnerDiameter.Text, False, False)
      .NSLScaleIDUnits = DataEntryForm.CMB_InnerDiameterUnits.Text
      .NSLScaleMaterial = DataEntryForm.CMB_Material.Text
      ' With no size chosen, both size and material type become "None", even if a type was picked.
      If CommonStrings.EmptyString(DataEntryForm.CMB_Size.Text) = False Then
        .NSLScaleSize = DataEntryForm.CMB_Size.Text
        .NSLScaleMaterialType = DataEntryForm.CMB_Type.Text
      Else
        .NSLScaleSize = "None"
        .NSLScaleMaterialType = "None"
      End If

    End With 'CurrentFluidObj

  End Sub

  ''' <summary>
  ''' Does nothing when no viscosity model is selected. For power law, Bingham and Herschel-Bulkley,
  ''' it seeds a curve-fit form with the panel's NSL data for that model. On OK it copies the fitted
  ''' constants back, redraws the curve graph, and stores each constant's current unit text in its
  ''' combo's Tag. For any other model the form is created and disposed without being shown.
  ''' </summary>
  Private Sub BTN_NSLConstantCalculation_Click(sender As Object, _
                                               e As System.EventArgs) Handles BTN_NSLConstantCalculation.Click

    Dim DialogRes As System.Windows.Forms.DialogResult

    With CMB_ViscModel
      If .SelectedIndex < 0 Then Exit Sub

      Dim LocalCurveFitForm As CurveFit_Form
      LocalCurveFitForm = New CurveFit_Form

      Select Case .AFTListSelectedValue
        Case GlobalDeclarations.viscModelConsts.viscPowerLaw
          'Set up shared NSL data.
          LocalCurveFitForm.ShowNSLData(Me, NSLDataEnum.PowerLaw)
          DialogRes = LocalCurveFitForm.ShowDialog(Me)
          ' Brings this control back in front once the modal curve-fit dialog has closed.
          Me.BringToFront()
          If DialogRes = Windows.Forms.DialogResult.OK Then
            LocalCurveFitForm.TransferNSLDataTo(Me, NSLDataEnum.PowerLaw)
            'reading from the table to the graph, graph is thus defined internally
            UpdateViscModelCurveGraph(NSLDataEnum.PowerLaw)
            ' Power law tags only the K units. Bingham tags K and n, and Herschel-Bulkley tags K
            ' and HB, so each case records the units of exactly the constants its fit produces.
            CMB_ViscModelUnits_K.Tag = CMB_ViscModelUnits_K.Text
            ' LocalNSLCurveType changes only when a fit was accepted. A cancelled dialog keeps the
            ' previous curve type.
            LocalNSLCurveType = GlobalDeclarations.viscModelConsts.viscPowerLaw
          End If

        Case GlobalDeclarations.viscModelConsts.viscBingham
          LocalCurveFitForm.ShowNSLData(Me, NSLDataEnum.Bingham)
          DialogRes = LocalCurveFitForm.ShowDialog(Me)
          Me.BringToFront()
          If DialogRes = Windows.Forms.DialogResult.OK Then
            LocalCurveFitForm.TransferNSLDataTo(Me, NSLDataEnum.Bingham)
            UpdateViscModelCurveGraph(NSLDataEnum.Bingham)
            CMB_ViscModelUnits_K.Tag = CMB_ViscModelUnits_K.Text
            CMB_ViscModelUnits_n.Tag = CMB_ViscModelUnits_n.Text
            LocalNSLCurveType = GlobalDeclarations.viscModelConsts.viscBingham
          End If

        Case GlobalDeclarations.viscModelConsts.viscHerschelBulkley
          LocalCurveFitForm.ShowNSLData(Me, NSLDataEnum.HerschelBulkley)
          DialogRes = LocalCurveFitForm.ShowDialog(Me)
          Me.BringToFront()
          If DialogRes = Windows.Forms.DialogResult.OK Then
            LocalCurveFitForm.TransferNSLDataTo(Me, NSLDataEnum.HerschelBulkley)
            UpdateViscModelCurveGraph(NSLDataEnum.HerschelBulkley)
            CMB_ViscModelUnits_K.Tag = CMB_ViscModelUnits_K.Text
            CMB_ViscModelUnits_HB.Tag = CMB_ViscModelUnits_HB.Text
            LocalNSLCurveType = GlobalDeclarations.viscModelConsts.viscHerschelBulkley
          End If

      End Select

      ' Any error raised while disposing the form is swallowed, so closing the dialog never
      ' surfaces an exception here.
      Try
        CommonControls.DisposeControls(LocalCurveFitForm)
      Catch ex As Exception
      End Try

    End With 'CMB_ViscModel

    Exit Sub

  End Sub

  ''' <summary>
  ''' Choosing user-entered constants makes K and n editable, and makes HB editable only under the
  ''' Herschel-Bulkley model. It also disables the calculate button. A custom Bingham fluid skips
  ''' those changes, but the curve graph is hidden in either case.
  ''' </summary>
  Private Sub OPT_NSLConstantCalculation_User_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_NSLConstantCalculation_User.CheckedChanged

    If OPT_NSLConstantCalculation_User.Checked Then

      If CustomBinghamFluid = False Then
        'Set n and K as editable.
        CommonControls.EnableTextBox(TXT_ViscModelValue_K, True, False, True)
        CommonControls.EnableTextBox(TXT_ViscModelValue_n, True, False, True)
        If CMB_ViscModel.SelectedItem.Value = GlobalDeclarations.viscModelConsts.viscHerschelBulkley Then CommonControls.EnableTextBox(TXT_ViscModelValue_HB, True, False, True)
        BTN_NSLConstantCalculation.Enabled = False
      End If

      GRA_Curve_0.Visible = False
    End If

  End Sub

  ''' <summary>
  ''' Mirror of the user option: the constants become read-only and the calculate button is enabled,
  ''' unless the fluid is a custom Bingham fluid. The curve graph's visibility is not changed here.
  ''' </summary>
  Private Sub OPT_NSLConstantCalculation_Rheological_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_NSLConstantCalculation_Rheological.CheckedChanged

    If OPT_NSLConstantCalculation_Rheological.Checked Then

      If CustomBinghamFluid = False Then
        'Set n and K as readonly.
        CommonControls.EnableTextBox(TXT_ViscModelValue_K, False, False, True)
        CommonControls.EnableTextBox(TXT_ViscModelValue_n, False, False, True)
        If CMB_ViscModel.SelectedItem.Value = GlobalDeclarations.viscModelConsts.viscHerschelBulkley Then CommonControls.EnableTextBox(TXT_ViscModelValue_HB, False, False, True)
        BTN_NSLConstantCalculation.Enabled = True
      End If

    End If

  End Sub

  ''' <summary>
  ''' Clicking the sorted column again flips its direction. Clicking a different column sorts that
  ''' column ascending.
  ''' </summary>
  Private Sub LVW_AvailableFluids_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVW_AvailableFluids.ColumnClick

    ' Determine if clicked column is already the column that is being sorted.
    If (e.Column = Me.lvwColumnSorter.SortColumn) Then
      ' Reverse the current sort direction for this column.
      If (Me.lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending) Then
        Me.lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Descending
      Else
        Me.lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
      End If
    Else
      ' Set the column number that is to be sorted; default to ascending.
      Me.lvwColumnSorter.SortColumn = e.Column
      Me.lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
    End If

    ' Perform the sort with these new sort options.
    Me.LVW_AvailableFluids.Sort()

  End Sub

  ''' <summary>
  ''' All three entries carry the value -1, so they can only be told apart by position. The velocity
  ''' of sound handlers rely on index 2 being "User Specified". The combo starts on index 0.
  ''' </summary>
  Private Sub FillVsmCalcMethodCombo()

    With CMB_VSMCalcMethod
      .BindStart()

      .AFTListAdd("Nomograph - Equation Limited", -1)
      .AFTListAdd("Equation Only", -1)
      .AFTListAdd("User Specified", -1)

      .BindEnd()
      .SelectedIndex = 0
    End With

  End Sub

#End Region

#Region " Velocity of Sound - Calc Method Event handles (not public) "

  ''' <summary>
  ''' Index 2 (user specified) makes the value and its units editable. Any other method makes them
  ''' read-only. This does the same as the SelectedIndexChanged handler, so a click re-applies the
  ''' state even when the selection has not changed.
  ''' </summary>
  Private Sub CMB_VSMCalcMethod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_VSMCalcMethod.Click

    If CMB_VSMCalcMethod.SelectedIndex = 2 Then
      'User setting. Make value editable.
      CommonControls.EnableTextBox(TXT_VsmValue, True, False, False)
      CommonControls.ChangeTextBoxEditing(True, TXT_VsmValue)
      CMB_VsmUnits.Enabled = True
    Else
      'Am using equation/nomograph value.
      CommonControls.EnableTextBox(TXT_VsmValue, False, False, True)
      CommonControls.ChangeTextBoxEditing(False, TXT_VsmValue)
      CMB_VsmUnits.Enabled = False
    End If

    ToggleHighlightTwice()

  End Sub

  Private Sub CMB_VSMCalcMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_VSMCalcMethod.SelectedIndexChanged
    'Last index is always User Setting specified. Therefore, if user selects a nomograph/equation selection,
    'change the value to readonly and put the equation/nomograph value into the value textbox.
    'Otherwise, let it be changed.

    If CMB_VSMCalcMethod.SelectedIndex = 2 Then
      'User setting. Make value editable.
      CommonControls.EnableTextBox(TXT_VsmValue, True, False, False)
      CommonControls.ChangeTextBoxEditing(True, TXT_VsmValue)
      CMB_VsmUnits.Enabled = True
    Else
      'Am using equation/nomograph value.
      'This will be put in the value textbox and marked as readonly in the calc sub.
      CommonControls.EnableTextBox(TXT_VsmValue, False, False, True)
      CommonControls.ChangeTextBoxEditing(False, TXT_VsmValue)
      CMB_VsmUnits.Enabled = False
    End If

    ' Runs after every selection, whichever branch was taken.
    ToggleHighlightTwice()

  End Sub

#End Region

  Private Sub TXT_ViscModelValue_K_VisibleChanged(sender As Object, e As System.EventArgs) Handles TXT_ViscModelValue_K.VisibleChanged

    Dim tempInt As Integer = 0

  End Sub

  ''' <summary>
  ''' Constant ambient pressure: the pressure fields are enabled, the sub-zero density fields are
  ''' disabled, and the table button is turned off.
  ''' </summary>
  Private Sub OPT_ConstantAtmPressure_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_ConstantAmbientPressure.CheckedChanged

    LBL_AmbientPressure.Enabled = True
    TXT_AmbientPressure.Enabled = True
    CMB_AmbientPressureUnits.Enabled = True
    LBL_SubZeroDensity.Enabled = False
    TXT_SubZeroDensity.Enabled = False
    CMB_SubZeroDensityUnits.Enabled = False
    BTN_PAmbientTable.Enabled = False

  End Sub

  ''' <summary>
  ''' Sub-zero density uses both the ambient pressure fields and the density fields. Only the table
  ''' button is turned off.
  ''' </summary>
  Private Sub OPT_SubZeroDensity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_SubZeroDensity.CheckedChanged

    LBL_AmbientPressure.Enabled = True
    TXT_AmbientPressure.Enabled = True
    CMB_AmbientPressureUnits.Enabled = True
    LBL_SubZeroDensity.Enabled = True
    TXT_SubZeroDensity.Enabled = True
    CMB_SubZeroDensityUnits.Enabled = True
    BTN_PAmbientTable.Enabled = False

  End Sub

  ''' <summary>
  ''' Table mode disables every single-value field and enables only the table button.
  ''' </summary>
  Private Sub OPT_PAmbientTable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_PAmbientTable.CheckedChanged

    LBL_AmbientPressure.Enabled = False
    TXT_AmbientPressure.Enabled = False
    CMB_AmbientPressureUnits.Enabled = False
    LBL_SubZeroDensity.Enabled = False
    TXT_SubZeroDensity.Enabled = False
    CMB_SubZeroDensityUnits.Enabled = False
    BTN_PAmbientTable.Enabled = True

  End Sub

  Private Sub OPT_Fittings_EqLen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Fittings_EqLen.CheckedChanged

    ' Returns when the option is being cleared, so only the handler of the newly chosen fittings
    ' option changes the controls.
    If OPT_Fittings_EqLen.Checked = False Then Exit Sub

    CHK_ATKFInTurbulent.Enabled = True
    CHK_ATKFImproved.Enabled = True
    ' Equivalent length always turns the improved ATKF calculation on and checks all four
    ' non-Newtonian loss corrections.
    CHK_ATKFImproved.Checked = True 'Always use improved ATKF calculation
    TXT_ATKFWarning.Visible = False
    FRM_KNonNewtonian.Enabled = True
    FRM_NonNewtonianJctsApply.Enabled = True
    CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = True
    CHK_NonNewtonianCorrectionToLosses_JctK.Checked = True
    CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = True
    CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = True

  End Sub

  Private Sub OPT_Fittings_None_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Fittings_None.CheckedChanged

    If OPT_Fittings_None.Checked = False Then Exit Sub

    ' With no fittings correction, both ATKF boxes are cleared and locked and the warning is
    ' shown. The non-Newtonian frames are disabled and all four corrections are cleared.
    CHK_ATKFInTurbulent.Enabled = False
    CHK_ATKFImproved.Enabled = False
    TXT_ATKFWarning.Visible = True
    CHK_ATKFInTurbulent.Checked = False
    CHK_ATKFImproved.Checked = False

    FRM_KNonNewtonian.Enabled = False
    FRM_NonNewtonianJctsApply.Enabled = False
    CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = False
    CHK_NonNewtonianCorrectionToLosses_JctK.Checked = False
    CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = False
    CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = False

  End Sub

  Private Sub OPT_Fittings_FrictionRatio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Fittings_FrictionRatio.CheckedChanged

    If OPT_Fittings_FrictionRatio.Checked = False Then Exit Sub

    ' Friction ratio clears and locks ATKF like the None option. Unlike None, it leaves the
    ' non-Newtonian frames enabled, with all corrections cleared for the user to choose.
    CHK_ATKFInTurbulent.Enabled = False
    CHK_ATKFImproved.Enabled = False
    TXT_ATKFWarning.Visible = True
    CHK_ATKFInTurbulent.Checked = False
    CHK_ATKFImproved.Checked = False

    FRM_KNonNewtonian.Enabled = True
    FRM_NonNewtonianJctsApply.Enabled = True
    CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = False
    CHK_NonNewtonianCorrectionToLosses_JctK.Checked = False
    CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = False
    CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = False

  End Sub

  ''' <summary>
  ''' Edits mvarLocalPAmbientTable in a table form. Only an OK result runs XferGridRawData between
  ''' the grid and the table. The form is disposed whatever the result.
  ''' </summary>
  Private Sub BTN_PAmbientTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_PAmbientTable.Click

    Dim DialogRes As System.Windows.Forms.DialogResult
    Dim PAmbientTableForm As New General_Table_Form

    PAmbientTableForm.ShowPAmbientTable(mvarLocalPAmbientTable)
    DialogRes = PAmbientTableForm.ShowDialog()
    If DialogRes = System.Windows.Forms.DialogResult.OK Then PAmbientTableForm.XferGridRawData(mvarLocalPAmbientTable, eGridDataDirection.ToGrid, -1)

    PAmbientTableForm.Dispose()
  End Sub

  Private Sub BTN_ATKFInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ATKFInfo.Click

    'Show the ATKF help topic.
    HelpSource.AFTHelp(HelpSource.HelpEnum.System_Properties_ATKF_Info).OpenHelpFile()

  End Sub

  'Added 5/19/04 Supplemental Release
  Private Sub LoadNonNewtonianJctsIntoList()

    ' Lists each junction type from 1 through JunctionType.ResistanceRatioFixed that the
    ' application version allows, so types numbered above it are never listed. Each item's value
    ' is its junction type number, which SelectNonNewtonianJcts and ReturnSelectedNonNewtonianJcts
    ' use as a bit position.
    Dim TempJctType As Integer
    With LST_NonNewtonianJctApply
      'Make sure list is sorted alphabetically.
      .BindStart()

      For TempJctType = 1 To JunctionType.ResistanceRatioFixed
        If Version.IsJctTypeValidForApp(TempJctType) = True Then
          Select Case TempJctType
            Case JunctionType.CoefficientOfDrag, _
                JunctionType.FLangId, _
                JunctionType.FThetaPhiRadius, _
                JunctionType.GateValve, _
                JunctionType.ATeeBullheadCombining, _
                JunctionType.ATeeBullheadDividing
              'Ignore these junctions, they are not K based procedures.

            Case JunctionType.TeeTwoInOneOutDividing
              ' Listed with a label suffix, but with the same value as any other type.
              .AFTListAdd(JunctionTypeText(TempJctType) & " (non-controlling)", TempJctType)

            Case Else
              .AFTListAdd(JunctionTypeText(TempJctType), TempJctType)

          End Select
        End If
      Next TempJctType
      .BindEnd()
    End With 'LST_NonNewtonianJctApply 

  End Sub

  'Added 5/19/04 Supplemental Release
  Private Sub SelectNonNewtonianJcts(ByVal JctListValue As Integer)

    Dim ListBoxValue As Integer
    Dim ListIndex As Integer

    With LST_NonNewtonianJctApply
      For ListIndex = 0 To .Items.Count - 1
        ListBoxValue = .Items.Item(ListIndex).Value
        If CommonNumbers.GetBit(ListBoxValue, JctListValue) = 1 Then
          .SetItemChecked(ListIndex, True)
        Else
          .SetItemChecked(ListIndex, False)
        End If
      Next ListIndex
    End With

  End Sub

  'Added 5/19/04 Supplemental Release
  Private Function ReturnSelectedNonNewtonianJcts() As Integer

    Dim ListIndex As Integer
    Dim BitOn As Integer

    With LST_NonNewtonianJctApply
      For ListIndex = 0 To .Items.Count - 1
        If .GetItemChecked(ListIndex) = True Then
          'Set new flag value.
          CommonNumbers.PutBit(1, .Items.Item(ListIndex).Value, BitOn)
        End If
      Next ListIndex
    End With

    Return BitOn

  End Function

  ''' <summary>
  ''' Checks every listed junction type.
  ''' </summary>
  Private Sub BTN_NonNewtonianJctsAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_NonNewtonianJctsAll.Click
    'Added 5/19/04 Supplemental Release
    Dim ListIndex As Integer

    With LST_NonNewtonianJctApply
      For ListIndex = 0 To .Items.Count - 1
        .SetItemChecked(ListIndex, True)
      Next ListIndex
    End With

  End Sub

  ''' <summary>
  ''' Clears every listed junction type.
  ''' </summary>
  Private Sub BTN_NonNewtonianJctsNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_NonNewtonianJctsNone.Click
    'Added 5/19/04 Supplemental Release
    Dim ListIndex As Integer

    With LST_NonNewtonianJctApply
      For ListIndex = 0 To .Items.Count - 1
        .SetItemChecked(ListIndex, False)
      Next ListIndex
    End With

  End Sub

  ''' <summary>
  ''' Restores the application defaults for fittings and junction corrections.
  ''' </summary>
  Private Sub BTN_NonNewtonianJctsAppDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_NonNewtonianAppDefault.Click
    'Added 5/19/04 Supplemental Release
    Dim DefaultJctApply As Integer

    'Set fittings options first.
    OPT_Fittings_EqLen.Checked = True
    CHK_ATKFInTurbulent.Checked = False
    CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = True
    CHK_NonNewtonianCorrectionToLosses_JctK.Checked = True
    CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = True
    CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = True

    'All and equivalent length are always used for these junctions.
    DefaultJctApply = ComponentData.GetNonNewtonianJctApplyDefault

    ' Applies the application's default junction mask to the list.
    SelectNonNewtonianJcts(DefaultJctApply)

  End Sub

  ''' <summary>
  ''' Sets the fonts when the control loads, and disables fluid editing when the basic slurry type
  ''' is selected.
  ''' </summary>
  Private Sub SystemPropertiesForm_Fathom_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    'Added 7/2/08
    CommonControls.SetFonts(Me)

    If OPT_SlurryType_Basic.Checked Then
      BTN_EditFluids.Enabled = False
    End If

  End Sub


  ''' <summary>
  ''' Ignored while LoadFlag is set, so check-state changes made during loading do not reload solid
  ''' data. The override only matters when the solid properties frame uses specified moduli.
  ''' Unchecked, the field is locked and the bulk modulus is reloaded from solid data; checked, it
  ''' becomes editable. Highlighting is refreshed in every case past the guard.
  ''' </summary>
  Private Sub CHK_SolidBulkModulusOverride_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_SolidBulkModulusOverride.CheckedChanged
    'Added for consistency 3/31/09 Rev1.2

    'Added 1/15/09 Rev 1.1
    If LoadFlag Then Exit Sub

    'Added 3/31/09 Rev1.2
    If CommonControls.GetOption(FRM_SolidProps, -1) = ComponentData.BulkModulusMethodENUM.ModuliSpecified Then

      'Changed this to use move other props. Rev1.2
      If CHK_SolidBulkModulusOverride.CheckState = CheckState.Unchecked Then
        'Stop using overridden property; use whatever solids tables indicate for all solids sections.
        'Rev1.2 don't know why I recalced the H and mjc following config changes. This is not necessary
        CommonControls.EnableTextBox(TXT_SolidBulkModulus, False, False, False)
        CommonControls.ChangeTextBoxEditing(False, TXT_SolidBulkModulus)
        CMB_SolidBulkModulusUnits.Enabled = False

        'Rev1.2 Load indiv solid data and don't recalc everything In addition with no cur value it will corrupt data
        LoadSolidProperties(solidsPropertyEnum.solidsPropertyBulkModulus)

      Else
        'Want to use overridden property; enable text boxes.
        'Rev1.2 don't know why I recalced the H and mjc following config changes. This is not necessary
        CommonControls.EnableTextBox(TXT_SolidBulkModulus, True, False, False)
        CommonControls.ChangeTextBoxEditing(True, TXT_SolidBulkModulus)
        CMB_SolidBulkModulusUnits.Enabled = True
      End If
    End If

    'Everything works. Change highlighting on screen.
    ToggleHighlightTwice()

  End Sub

  ''' <summary>
  ''' Tag holds the units the bulk modulus texts are currently shown in. In simple slurry mode, both
  ''' the pure and the slurry values are converted from the Tag units to the newly selected units.
  ''' This happens only when the pure value is non-empty, an item is selected and the Tag units
  ''' exist.
  ''' </summary>
  Private Sub CMB_SlurryBulkModulusUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_SlurryBulkModulusUnits.SelectedIndexChanged
    'Added 3/31/08 to keep pure and slurried tied together
    Dim LocalValue As Single
    Dim LocalOldUnits As String

    With CMB_SlurryBulkModulusUnits
      If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
        If String.IsNullOrEmpty(TXT_PureFluidBulkModulus.Text) = False And .SelectedIndex >= 0 And CommonStrings.UnitsExist(CStr(.Tag)) = True Then
          LocalOldUnits = CStr(.Tag)
          LocalValue = CommonNumbers.CSingle(TXT_PureFluidBulkModulus.Text, False, False)
          LocalValue = ConvertPressure(LocalValue, LocalOldUnits, .Text, -1)
          TXT_PureFluidBulkModulus.Text = CommonStrings.ToSTR(LocalValue)
          LocalValue = CommonNumbers.CSingle(TXT_SlurryBulkModulus.Text, False, False)
          LocalValue = ConvertPressure(LocalValue, LocalOldUnits, .Text, -1)
          TXT_SlurryBulkModulus.Text = CommonStrings.ToSTR(LocalValue)
        End If
      End If
      ' The Tag is updated even when no conversion ran, so the next change converts from the units
      ' actually displayed.
      .Tag = .Text
    End With
  End Sub

  ''' <summary>
  ''' Asks for confirmation, with No as the default button, before overwriting the user defaults.
  ''' </summary>
  Private Sub BTN_SetAsDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SetAsDefault.Click
    Dim ReturnLaminar As Int32
    Dim LocalNonnewtonianMethod As Int32
    Dim ReturnSelectedJctTypes As Int32
    Dim LocalUseATKFInTurbulent As Boolean
    Dim LocalATKFMethod As Int32
    Dim DialogRes As DialogResult
    Dim MegBox As String

    Try
      MegBox = "Setting current window system data for laminar and non-newtonian " & _
          "correction preferences as the default will erase all previous user default settings. " & _
          "Are you sure you want to change the user defaults?"
      DialogRes = ShowMessage(MegBox, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button2, Nothing, CType(0, MessageBoxOptions))
      If DialogRes = Windows.Forms.DialogResult.Yes Then
        ' The five SystemData values are saved before the screen is transferred into SystemData
        ' and written to the INI file. They are then put back, so only the INI file takes the
        ' screen's values and SystemData itself is left as it was.
        Cursor.Current = Cursors.WaitCursor
        'Remember current values; this is done to ensure
        'system data passed back is in english units.
        ReturnLaminar = SystemData.KCorrectForNonnewtonian
        LocalNonnewtonianMethod = SystemData.KCorrectForNonnewtonianMethod
        ReturnSelectedJctTypes = SystemData.KCorrectForNonnewtonianJctsUsed
        LocalUseATKFInTurbulent = SystemData.UseATKFInTurbulent
        LocalATKFMethod = SystemData.ATKFMethod
        'Run screen transfer routine to ensure screen values are current.
        TransferATKFInfo()
        'This writes to the INI (user default) file system data for laminar and non-newtonian preferences.
        Write_INI_SystemDataPreferences()
        'Restore current values.
        SystemData.KCorrectForNonnewtonian = ReturnLaminar
        SystemData.KCorrectForNonnewtonianMethod = LocalNonnewtonianMethod
        SystemData.KCorrectForNonnewtonianJctsUsed = ReturnSelectedJctTypes
        SystemData.UseATKFInTurbulent = LocalUseATKFInTurbulent
        SystemData.ATKFMethod = LocalATKFMethod
        Cursor.Current = Cursors.Default
        With BTN_OK
          If .Visible And .Enabled Then .Focus()
        End With
      End If
    Catch ex As Exception
      ' An error is shown to the user, and the restore steps after the failing line do not run.
      ShowMessage(ex, Me, "")
    End Try

  End Sub


  Private Sub BTN_UserDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_UserDefault.Click

    ' Errors are skipped line by line only when EXE_Mode is set.
    If EXE_Mode Then On Error Resume Next
    Dim ReturnLaminar As Int32
    Dim LocalNonnewtonianMethod As Int32
    Dim ReturnSelectedJctTypes As Int32
    Dim LocalUseATKFInTurbulent As Boolean
    Dim LocalATKFMethod As Int32
    Dim DataFileNumber As Int32

    ' CheckINIFile reports -1 in DataFileNumber when no user default file is available, and the
    ' handler then returns without changing anything.
    CheckINIFile(DataFileNumber)
    If DataFileNumber = -1 Then Exit Sub

    Cursor.Current = Cursors.WaitCursor
    'Remember current values; this is done to ensure
    'system data passed back is in english units.
    ReturnLaminar = SystemData.KCorrectForNonnewtonian
    LocalNonnewtonianMethod = SystemData.KCorrectForNonnewtonianMethod
    ReturnSelectedJctTypes = SystemData.KCorrectForNonnewtonianJctsUsed
    LocalUseATKFInTurbulent = SystemData.UseATKFInTurbulent
    LocalATKFMethod = SystemData.ATKFMethod
    ' LoadATKFInfo runs between the INI read and the restore, so the screen shows the stored
    ' defaults while SystemData gets back the five values it held before.
    Read_INI_SystemDataPreferences(SystemData)
    LoadATKFInfo()
    'Restore current values.
    SystemData.KCorrectForNonnewtonian = ReturnLaminar
    SystemData.KCorrectForNonnewtonianMethod = LocalNonnewtonianMethod
    SystemData.KCorrectForNonnewtonianJctsUsed = ReturnSelectedJctTypes
    SystemData.UseATKFInTurbulent = LocalUseATKFInTurbulent
    SystemData.ATKFMethod = LocalATKFMethod

    Cursor.Current = Cursors.Default
    With BTN_OK
      If .Visible And .Enabled Then
        .Focus()
      End If
    End With

  End Sub

End Class
