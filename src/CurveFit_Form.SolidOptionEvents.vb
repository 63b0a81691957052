' Event handlers on the curve-fit form that keep its input controls consistent with the option
' buttons, check boxes and the grid context menu. Option and check-box handlers enable, lock,
' clear or hide text boxes, labels, unit combo boxes and tabs, and several of them set
' PumpConfigDataStatus. The BEP handlers read that status before overwriting it, and the
' constant-solid-properties handler writes it. The M calculator button opens a modal dialog and
' copies its raw data and M value back into the form. The grid menu handler sends each action to
' the grid named by CurrentEditGrid and then reselects that grid's first cell.
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Web

Imports DevExpress.Spreadsheet
Imports DevExpress.Spreadsheet.Drawings
Imports DevExpress.Utils
Imports DevExpress.Utils.Paint
Imports DevExpress.XtraEditors
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Export.Xls

Partial Class CurveFit_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses in this class attach to these controls; the solid property
    ''' combo boxes are shown and hidden together with their labels and text boxes.
    ''' </summary>
    Public WithEvents CMB_D50_Units As AFTUnitComboBox
    Public WithEvents CMB_SolidDensityUnits As AFTUnitComboBox
    Public WithEvents CMB_SolidSpecificHeatUnits As AFTUnitComboBox
    Public WithEvents CMB_SolidConductivityUnits As AFTUnitComboBox
    Public WithEvents CMB_SolidTemperatureUnits As AFTUnitComboBox
    Public WithEvents TXT_SolidBulkMod As System.Windows.Forms.TextBox
    Public WithEvents CMB_SolidBulkModUnits As AFTUnitComboBox
    Public WithEvents LBL_SolidBulkMod As System.Windows.Forms.Label



    ''' <summary>
    ''' Checked is not tested here, so the text box is cleared and locked every time this option's
    ''' state changes, whether it is being checked or unchecked.
    ''' </summary>
    Private Sub OPT_MCalc_Calculated_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_MCalc_Calculated.CheckedChanged
        TXT_MValue.Text = ""
        Call CommonControls.EnableTextBox(TXT_MValue, False, False, False)
        Call CommonControls.ChangeTextBoxEditing(False, TXT_MValue)
        BTN_SlurryCalcM.Enabled = False
    End Sub
    ''' <summary>
    ''' Like the calculated-M handler, Checked is not tested, so any change to this option unlocks
    ''' TXT_MValue and enables the calculator button.
    ''' </summary>
    Private Sub OPT_MCalc_User_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_MCalc_User.CheckedChanged
        Call CommonControls.EnableTextBox(TXT_MValue, True, False, False)
        Call CommonControls.ChangeTextBoxEditing(True, TXT_MValue)
        BTN_SlurryCalcM.Enabled = True
    End Sub

    ''' <summary>
    ''' Only the transition to checked does anything; the unchecking event is ignored.
    ''' </summary>
    Private Sub OPT_BEP_Calculate_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_BEP_Calculate.CheckedChanged
        If OPT_BEP_Calculate.Checked Then
            ' Status drops to statusCurveDone unless the form is editing, so a BEP mode switch
            ' never takes the form out of editing.
            If PumpConfigDataStatus <> ConfigStatus.statusEditing Then
                PumpConfigDataStatus = ConfigStatus.statusCurveDone
            End If
            Call CommonControls.EnableTextBox(TXT_BEP, False, False, False)
            LBL_BEPUnits.Enabled = False
            TXT_BEP.Text = ""
            LBL_BEPUnits.Text = ""

        End If
    End Sub
    Private Sub OPT_BEP_UserSpecified_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_BEP_UserSpecified.CheckedChanged
        If OPT_BEP_UserSpecified.Checked Then
            If PumpConfigDataStatus <> ConfigStatus.statusEditing Then
                PumpConfigDataStatus = ConfigStatus.statusCurveDone
            End If
            Call CommonControls.EnableTextBox(TXT_BEP, True, False, False)
            LBL_BEPUnits.Enabled = True
            TXT_BEP.Text = ""
            ' The unit label takes the display unit of whichever grid column holds volumetric/mass
            ' flow data, so a BEP value is entered in the same units as the flow column.
            LBL_BEPUnits.Text = GetCustomDisplayUnit(ColUnitFamily(GetGridColForDataType(CurveFit_Form.colDataTypeEnum.colDataTypeVolMassFlow)), ColUnits(GetGridColForDataType(CurveFit_Form.colDataTypeEnum.colDataTypeVolMassFlow)))
        End If
    End Sub

    ''' <summary>
    ''' Only Checked and Unchecked are handled; an Indeterminate state leaves every control as it
    ''' is.
    ''' </summary>
    Private Sub CHK_ConstantSolidProps_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ConstantSolidProps.CheckedChanged
        Select Case CHK_ConstantSolidProps.CheckState
            Case CheckState.Checked
                LBL_SolidTempUnits.Visible = True
                CMB_SolidTemperatureUnits.Visible = True
                LBL_SolidDensity.Visible = True
                TXT_SolidDensity.Visible = True
                CMB_SolidDensityUnits.Visible = True
                LBL_SolidSpecifiHeat.Visible = True
                TXT_SolidSpecificHeat.Visible = True
                CMB_SolidSpecificHeatUnits.Visible = True
                LBL_SolidConductivity.Visible = True
                TXT_SolidConductivity.Visible = True
                CMB_SolidConductivityUnits.Visible = True
                LBL_SolidBulkMod.Visible = True
                TXT_SolidBulkMod.Visible = True
                CMB_SolidBulkModUnits.Visible = True
                LBL_PropNote.Visible = False
                ' While constant solid properties are being entered, all graph tabs and the pump
                ' data tab are hidden.
                TAB_Graph_0.TabVisible = False
                TAB_Graph_1.TabVisible = False
                TAB_Graph_2.TabVisible = False
                TAB_Graph_3.TabVisible = False
                TAB_Graph_4.TabVisible = False
                TAB_Graph_5.TabVisible = False
                TAB_PumpData.TabVisible = False

                ' The BEP option handlers test for this status and leave it in place rather than
                ' resetting it to statusCurveDone.
                PumpConfigDataStatus = ConfigStatus.statusEditing

            ' This branch shows the pump data tab again and returns TAB_Data to its first page. It
            ' does not change the graph tabs or PumpConfigDataStatus.
            Case CheckState.Unchecked

                LBL_SolidTempUnits.Visible = False
                CMB_SolidTemperatureUnits.Visible = False
                LBL_SolidDensity.Visible = False
                TXT_SolidDensity.Visible = False
                CMB_SolidDensityUnits.Visible = False
                LBL_SolidSpecifiHeat.Visible = False
                TXT_SolidSpecificHeat.Visible = False

                CMB_SolidSpecificHeatUnits.Visible = False
                LBL_SolidConductivity.Visible = False

                TXT_SolidConductivity.Visible = False
                CMB_SolidConductivityUnits.Visible = False
                LBL_SolidBulkMod.Visible = False
                TXT_SolidBulkMod.Visible = False
                CMB_SolidBulkModUnits.Visible = False
                LBL_PropNote.Visible = True
                TAB_PumpData.TabVisible = True
                TAB_Data.SelectedIndex = 0

        End Select

    End Sub

    ''' <summary>
    ''' When checked, the mesh frame is enabled and the mesh type decides which particle diameter
    ''' inputs stay open. When unchecked, the grid and type list are disabled and D50/D85 are typed
    ''' directly.
    ''' </summary>
    Private Sub CHK_UseMeshData_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseMeshData.CheckedChanged
        If CHK_UseMeshData.CheckState = CheckState.Checked Then
            Call CommonControls.EnableControlsInContainer(Me, FRM_MeshData, True, False, False)

            ' Custom and pre-defined Tyler mesh share one branch: the D50/D85 labels and unit
            ' combo stay enabled while the text boxes are locked.
            If CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(AFTComboBox.ListIndexes.MeshCustom) Or CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(AFTComboBox.ListIndexes.MeshPreDefTyler) Then
                LBL_D50.Enabled = True
                LBL_D85.Enabled = True
                LBL_MaxParticleDiameter.Enabled = True
                Call CommonControls.EnableTextBox(TXT_D50, False, False, False)
                Call CommonControls.EnableTextBox(TXT_D85, False, False, False)
                Call CommonControls.EnableTextBox(TXT_D100, True, False, False)
                Call CommonControls.EnableTextBox(TXT_D100, False, False, False)
                CMB_D50_Units.Enabled = True

            ElseIf CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(AFTComboBox.ListIndexes.MeshASABE) Then
                LBL_D50.Enabled = False
                LBL_D85.Enabled = False
                LBL_MaxParticleDiameter.Enabled = False
                TXT_D50.Enabled = False
                TXT_D85.Enabled = False
                TXT_D100.Enabled = False
                CMB_D50_Units.Enabled = False
            End If

            ' This check runs after the branches above. With SelectedIndex -1 neither branch ran,
            ' and Tyler mesh is only selected here.
            If CMB_MeshDataType.SelectedIndex = -1 Then
                CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(AFTComboBox.ListIndexes.MeshPreDefTyler)
            End If
            ' Runs on every check, after the mesh type has been settled.
            UpdateD50D85FromGrid()
        Else
            LBL_D50.Enabled = True
            LBL_D85.Enabled = True
            Call CommonControls.EnableGrid(GRD_MeshData, False, False)
            CMB_MeshDataType.Enabled = False
            CMB_D50_Units.Enabled = True
            Call CommonControls.EnableTextBox(TXT_D50, True, False, False)
            Call CommonControls.EnableTextBox(TXT_D85, True, False, False)
            LBL_MaxParticleDiameter.Enabled = False
            TXT_D100.Enabled = False


        End If


    End Sub

    Private Sub CMB_SolidTemperatureUnits_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' The dialog is prepared with IsWaterSlurry False and ShowSlurryForm(Me), and is then shown
    ''' modally.
    ''' </summary>
    Private Sub BTN_SlurryCalcM_Click(sender As System.Object, e As System.EventArgs) Handles BTN_SlurryCalcM.Click
        Dim ResultCalcM As DialogResult
        Dim SSLMForm As New SSLMParamCurveFit_Form
        SSLMForm.IsWaterSlurry = False

        SSLMForm.ShowSlurryForm(Me)
        ResultCalcM = SSLMForm.ShowDialog(Me)

        ' Any result other than OK disposes the dialog and leaves the raw data, the used flag and
        ' TXT_MValue untouched.
        If ResultCalcM <> DialogResult.OK Then
            Cursor.Current = Cursors.Default
            SSLMForm.Dispose()
            Exit Sub
        End If
        ' The dialog's raw data is copied into the form-level object before the dialog is
        ' disposed, because reads after Dispose are not relied on.
        mvarLocalSlurryMRawData.CopyMeFrom(SSLMForm.RawDataObj)

        'preserve the input data
        If Not mvarLocalSlurryMRawData.NumDataPoints < 2 Then
            LocalSlurryMRawDataUsed = 1
        Else
            'there was not enough data for the slurry calculator. Disallow the data even if the user returns.
            LocalSlurryMRawDataUsed = 0
        End If


        ' SolidM is read here, before Dispose on the next line, and shown formatted with the value
        ' 3 passed as the last argument.
        TXT_MValue.Text = FormattedNumber(SSLMForm.SolidM, SSLMForm.SolidM, SSLMForm.SolidM, 3)
        SSLMForm.Dispose()

    End Sub

    ''' <summary>
    ''' The menu is hidden and a wait cursor shown first. Actions are then chosen by the clicked
    ''' item's Name, and the target grid is chosen by CurrentEditGrid, with the main data grid as
    ''' the fallback.
    ''' </summary>
    Private Sub mEditGrid_ItemClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        Me.Cursor = Cursors.WaitCursor
        mEditGrid.Hide()

        Select Case e.ClickedItem.Name
            Case mPaste.Name
                Select Case CurrentEditGrid
                    Case EditGridEnum.editgridPressDensity
                        Call PasteFromClipboard(GRD_PressDensity)
                    Case EditGridEnum.editgridPressEnthalpy
                        Call PasteFromClipboard(GRD_PressEnthalpy)
                    Case EditGridEnum.editgridMeshData
                        Call PasteFromClipboard(GRD_MeshData)
                    Case Else
                        Call PasteFromClipboard(GRD_Data)
                End Select
            Case mClear.Name

                ' The flag stays True while the data is cleared and the curve fit is rerun with
                ' Nothing arguments, then it is reset. The refit therefore sees it set.
                DoNotClearCurveFitComponents = True
                ClearRawData(CurrentEditGrid)
                BTN_PerformCurveFit_Click(Nothing, Nothing)
                DoNotClearCurveFitComponents = False

            Case mImport.Name
                ' Cursor.Current is reset before the file import or message so the user does not
                ' see a wait cursor.
                Cursor.Current = Cursors.Default
                ' Import is allowed into the main data grid, or into the mesh grid when
                ' pre-defined Tyler mesh is not selected. For example, the mesh grid with Tyler
                ' selected shows the Tyler message, and the pressure grids show the generic one.
                If (CurrentEditGrid = EditGridEnum.editgridData) Or ((CurrentEditGrid = EditGridEnum.editgridMeshData) And (CMB_MeshDataType.SelectedIndex <> CMB_MeshDataType.AFTListGetIndex(AFTComboBox.ListIndexes.MeshPreDefTyler))) Then
                    ImportFile()
                ElseIf CurrentEditGrid = EditGridEnum.editgridMeshData Then
                    ShowMessage("Cannot import to the grid when Pre-defined Tyler Mesh is selected.", vbOKOnly, vbExclamation, Me)
                Else
                    ShowMessage("Cannot import to this grid.", vbOKOnly, vbExclamation, Me)
                End If
            Case mCopy.Name
                Select Case CurrentEditGrid
                    Case EditGridEnum.editgridPressDensity
                        Call CopyGridData(GRD_PressDensity)
                    Case EditGridEnum.editgridPressEnthalpy
                        Call CopyGridData(GRD_PressEnthalpy)
                    Case EditGridEnum.editgridMeshData
                        Call CopyGridData(GRD_MeshData)
                    Case Else
                        Call CopyGridData(GRD_Data)
                End Select

            Case mChangeMaxDataPoints.Name
                Select Case CurrentEditGrid
                    Case EditGridEnum.editgridPressDensity
                        Call ComponentData.ChangeMaxAllowedDataPoints(GRD_PressDensity, Me)
                    Case EditGridEnum.editgridPressEnthalpy
                        Call ComponentData.ChangeMaxAllowedDataPoints(GRD_PressEnthalpy, Me)
                    Case EditGridEnum.editgridMeshData
                        Call ComponentData.ChangeMaxAllowedDataPoints(GRD_MeshData, Me)
                    Case Else
                        Call ComponentData.ChangeMaxAllowedDataPoints(GRD_Data, Me)
                End Select

        End Select
        ' After any action, each auxiliary grid reselects cell (1, 1) and its headers are
        ' reapplied. The main grid selects row FirstDataRowOffset + 1 so the selection lands on
        ' its first data row.
        Select Case CurrentEditGrid
            Case EditGridEnum.editgridPressDensity
                GRD_PressDensity.Select(1, 1)
                SetConstantGridHeaders()
            Case EditGridEnum.editgridPressEnthalpy
                GRD_PressEnthalpy.Select(1, 1)
                SetConstantGridHeaders()
            Case EditGridEnum.editgridMeshData
                GRD_MeshData.Select(1, 1)
                SetConstantGridHeaders()
            Case Else
                GRD_Data.Select(FirstDataRowOffset + 1, 1)
        End Select
        ' The form cursor is restored on every path, including the import and message paths.
        Me.Cursor = Cursors.Default


    End Sub


End Class
