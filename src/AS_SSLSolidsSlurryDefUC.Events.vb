Option Compare Text

Partial Friend Class AS_SSLSolidsSlurryDefUC

    ''' <summary>
    ''' A change of temperature, pressure or solid amount makes the calculated properties stale, so
    ''' they are cleared (entered values of an unspecified fluid stay). Every entry, and a size unit
    ''' change, then rechecks the undefined icons. Text the program writes while loading or filling
    ''' in properties is let through untouched.
    ''' </summary>
    Private Sub PropertyInput_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles _
        TXT_Temperature.TextChanged, TXT_Pressure.TextChanged, TXT_SolidAmount.TextChanged,
        TXT_Density.TextChanged, TXT_Viscosity.TextChanged, TXT_VaporPressure.TextChanged,
        TXT_SolidDensity.TextChanged, TXT_SolidBulkModulus.TextChanged, TXT_SolidM.TextChanged, TXT_SolidTermVelParam.TextChanged,
        TXT_SolidD50.TextChanged, TXT_SolidD85.TextChanged, TXT_SolidD100.TextChanged, TXT_Mus.TextChanged, TXT_VsmValue.TextChanged,
        TXT_BedCb.TextChanged, TXT_WaspApparentSlurry_ConstantVisc.TextChanged, TXT_WaspHanks_YieldStress.TextChanged,
        CMB_WaspApparentSlurry_Model.SelectedIndexChanged, CMB_SolidD50Units.SelectedIndexChanged, CMB_SolidD85Units.SelectedIndexChanged,
        CMB_SolidD100Units.SelectedIndexChanged
        If LoadFlag Or ChangingProperties Then Exit Sub
        If sender Is TXT_Temperature Or sender Is TXT_Pressure Or sender Is TXT_SolidAmount Then ClearCalculatedProperties()
        ValidateInput()
    End Sub

    Private Sub CMB_SimpleTemperatureUnits_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CMB_SimpleTemperatureUnits.SelectedIndexChanged
        ' The temperature is checked again in the new unit, as when the box is left.
        If LoadFlag Then Exit Sub
        If Not String.IsNullOrEmpty(TXT_SimpleTemperature.Text) Then TXT_SimpleTemperature_Leave(TXT_SimpleTemperature, New EventArgs())
        ValidateInput()
    End Sub

    Private Sub CHK_UseMeshData_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHK_UseMeshData.CheckedChanged
        ' Skips only when the box is both disabled and hidden.
        If CHK_UseMeshData.Enabled = False And CHK_UseMeshData.Visible = False Then Exit Sub
        SetupMeshSizeGrid()
        ValidateInput()
    End Sub

    Private Sub CMB_SizeMeshType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CMB_SizeMeshType.SelectedIndexChanged
        ' A new size type starts its own empty grid (the Tyler list brings its fixed sizes).
        If LoadFlag Then Exit Sub
        SetupMeshSizeGrid()
        ValidateInput()
    End Sub

    ''' <summary>
    ''' The apparent slurry group: either the viscosity model or a constant viscosity, and the
    ''' Hanks friction yield stress only when it is used. The group box itself enables its contents.
    ''' </summary>
    Private Sub WaspApparentSlurry_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles _
        FRM_WaspApparentSlurry.CheckedChanged, OPT_WaspApparentSlurry_ApplyViscModel.CheckedChanged,
        OPT_WaspApparentSlurry_UserSpecifiedVisc.CheckedChanged, CHK_Wasp_UseHanks.CheckedChanged
        Dim Apparent As Boolean = FRM_WaspApparentSlurry.AFTChecked
        CMB_WaspApparentSlurry_Model.Enabled = Apparent And OPT_WaspApparentSlurry_ApplyViscModel.Checked
        EnableTextBox(TXT_WaspApparentSlurry_ConstantVisc, Apparent And OPT_WaspApparentSlurry_UserSpecifiedVisc.Checked)
        CMB_WaspApparentSlurry_ConstantViscUnits.Enabled = Apparent And OPT_WaspApparentSlurry_UserSpecifiedVisc.Checked
        PNL_Wasp_HanksModel.Enabled = Apparent And CHK_Wasp_UseHanks.Checked
        EnableTextBox(TXT_WaspHanks_YieldStress, PNL_Wasp_HanksModel.Enabled)
        If Not LoadFlag Then ValidateInput()
    End Sub

    ''' <summary>
    ''' Fills in the Hanks yield stress from the carrier fluid's own yield stress at the fluid
    ''' temperature, in the units chosen beside the box.
    ''' </summary>
    Private Sub BTN_WaspHanks_CalculateYieldStress_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_WaspHanks_CalculateYieldStress.Click
        If CurrentFluidObj Is Nothing OrElse Not UnitsExist(CurrentFluidObj.YieldStressUnits) Then
            ShowMessage("The fluid has no yield stress to calculate from. Please enter the yield stress.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            Exit Sub
        End If
        If Not IsNumeric(TXT_Temperature.Text) Then
            ShowMessage("Please enter the fluid temperature first.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            Exit Sub
        End If
        Dim Temp As Single = ConvertTemperature(CSingle(TXT_Temperature.Text), CMB_TemperatureUnits.Text, CurrentFluidObj.TemperatureUnits)
        Dim YieldStress As Single = CurrentFluidObj.GetYieldStressValue(Temp)
        If Not UnitsExist(CMB_WaspHanks_YieldStress_Units.Text) Then Change_ComboBox_ListIndex(CMB_WaspHanks_YieldStress_Units, CurrentFluidObj.YieldStressUnits)
        TXT_WaspHanks_YieldStress.Text = ToSTR(ConvertPressure(YieldStress, CurrentFluidObj.YieldStressUnits, CMB_WaspHanks_YieldStress_Units.Text))
    End Sub

    Private Sub BTN_WaspHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_WaspApparentSlurry_Help.Click, BTN_WaspHanks_Help.Click
        AFTHelp(HelpEnum.Slurry_Model_Panel).OpenHelpFile()
    End Sub

#Region "Mesh data grid"

    Private Sub BTN_EditGrid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_EditGrid.Click, BTN_EditGrid.DropdownRectangleClicked
        ' Opens the grid menu just below the button.
        mEditGrid.Show(CType(sender, Control), 0, CType(sender, Control).Height)
    End Sub

    Private Sub mEditGrid_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles mEditGrid.ItemClicked
        Cursor = Cursors.WaitCursor
        mEditGrid.Hide()
        Select Case e.ClickedItem.Name
            Case mPaste.Name
                SpecWindowPasteMultipliers(GRD_MeshData, False)
            Case mClear.Name
                ' The grid is set up afresh for its size type; the Tyler sizes come back.
                SetupMeshSizeGrid()
            Case mImport.Name
                Cursor = Cursors.Default
                SpecWindowImportMultipliers(GRD_MeshData, 0, False)
            Case mCopy.Name
                CopyGridToClipboard(GRD_MeshData)
            Case mChangeMaxDataPoints.Name
                ChangeMaxAllowedDataPoints(GRD_MeshData, ParentForm)
        End Select
        Cursor = Cursors.Default
        ValidateInput()
    End Sub

    Private Sub GRD_MeshData_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_MeshData.BeforeMouseDown
        ' A right-click opens the grid menu instead of the grid's own handling.
        If e.Button = MouseButtons.Right Then
            mEditGrid.Show(CType(sender, Control), e.X, e.Y)
            e.Cancel = True
        End If
    End Sub

    Private Sub GRD_MeshData_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_MeshData.SetupEditor
        ' The cell editor gets the same menu, so right-click works while a cell is edited.
        GRD_MeshData.Editor.ContextMenuStrip = mEditGrid
    End Sub

    Private Sub GRD_MeshData_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_MeshData.BeforeEdit
        ' Column 0 holds row labels, and the Tyler list's sizes are fixed; only percentages are typed.
        If e.Col = 0 Or (e.Col = 1 And CMB_SizeMeshType.SelectedValue = CMB_SizeMeshType.AFTListGetIndex(1)) Then e.Cancel = True
    End Sub

    Private Sub GRD_MeshData_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_MeshData.AfterEdit
        RemoveNonNumericInGrid(GRD_MeshData, e.Col, e.Row)
        ValidateInput()
    End Sub

    Private Sub GRD_MeshData_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_MeshData.KeyDownEdit
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then SpecWindowPasteMultipliers(GRD_MeshData, False)
        ' Arrows and Enter move the editor across cells; at the grid's edge the edit is committed.
        With GRD_MeshData
            If e.KeyCode = Keys.Right And e.Col < .Cols - 1 Then
                .Select(e.Row, e.Col + 1)
            ElseIf e.KeyCode = Keys.Left And e.Col > 1 Then
                .Select(e.Row, e.Col - 1)
            ElseIf e.KeyCode = Keys.Return And e.Row < .Rows - 1 Then
                .Select(e.Row + 1, e.Col)
            ElseIf e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Return Then
                .FinishEditing()
            End If
        End With
    End Sub

    Private Sub GRD_MeshData_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GRD_MeshData.MouseWheel
        With GRD_MeshData
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If
        End With
    End Sub

#End Region

End Class
