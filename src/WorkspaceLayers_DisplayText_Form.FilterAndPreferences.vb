' Lets the user filter the available-parameter grid, edit the selected-parameter grid (delete,
' clear, harmonise units, apply preferred units), see hover tooltips and load or save default
' parameter sets, all within the pipe or junction mode set by Usage. Every edit to
' GRD_SelectedParameters ends in SelectedParametersChanged, which rebuilds the shared
' CurrentPipeSelectedParameters or CurrentJctSelectedParameters list from the grid's row data and
' then calls LayerUpdateSelectedTextParameters. Row 0 of the selected grid is a header: loops
' start at 1 and clearing stops when one row is left. The tooltip timer reads TTGrid, TTMouseRow
' and the Icons dictionary, so LoadGroupIcons must have run before it ticks. Option Compare Text
' makes the "=" comparisons against the placeholder text case-insensitive.
Option Compare Text

Imports DevExpress.Utils
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class WorkspaceLayers_DisplayText_Form
   Inherits Windows.Forms.UserControl


   ''' <summary>
   ''' The empty filter box shows the localized word "Filter" in angle brackets in grey as a
   ''' placeholder; on entry that exact text is cleared and the colour set to black so the user
   ''' types over nothing.
   ''' </summary>
   Private Sub txtFilter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.Enter

      If txtFilter.Text = "<" & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSTARTUP_CONTROL, "Filter", "", "", "", "", "", "") & ">" Then
         txtFilter.Text = ""
         txtFilter.ForeColor = Color.Black
      End If

   End Sub

   ''' <summary>
   ''' Only a completely empty box gets the grey placeholder back; a box holding spaces keeps them
   ''' and counts as a real filter.
   ''' </summary>
   Private Sub txtFilter_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.Leave
      If txtFilter.Text = "" Then
         txtFilter.ForeColor = Color.Gray
         txtFilter.Text = "<" & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSTARTUP_CONTROL, "Filter", "", "", "", "", "", "") & ">"
      End If

   End Sub

   ''' <summary>
   ''' Rows whose RowData contains "|" (splits into more than one piece) are parameter rows and get
   ''' hidden or shown; rows with no "|" are group rows and are only expanded, never hidden.
   ''' </summary>
   Private Sub FilterParams()
      Dim filter As String = txtFilter.Text

      ' The placeholder means "no filter", so every parameter row is unhidden rather than matched
      ' against the placeholder text.
      Dim filterDisabled As Boolean = txtFilter.Text = "<" & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupSTARTUP_CONTROL, "Filter", "", "", "", "", "", "") & ">"

      For irow As Integer = 0 To GRD_AvailableParameters.Rows - 1
         ' Rows without RowData keep whatever visibility they had.
         If GRD_AvailableParameters.RowData(irow) Is Nothing Then Continue For
         If GRD_AvailableParameters.RowData(irow).ToString.Split("|").Length <> 1 Then
            If filterDisabled Then
               GRD_AvailableParameters.RowHidden(irow) = False
            Else
               ' String.Contains is ordinal and ignores Option Compare Text, so both sides are
               ' upper-cased. Example: filter "vel" becomes "VEL" and matches "VELOCITY". An empty
               ' filter (box cleared while focused) matches every row.
               Dim s As String = GRD_AvailableParameters.TextMatrix(irow, 1).ToUpper
               If s.Contains(filter.ToUpper) Then
                  GRD_AvailableParameters.RowHidden(irow) = False
               Else
                  GRD_AvailableParameters.RowHidden(irow) = True
               End If
            End If
         Else
            ' Group rows are expanded only for a real, non-empty filter, so matching children
            ' inside them become visible; clearing the filter leaves them expanded.
            If Not filterDisabled Then
               If Not String.IsNullOrEmpty(filter) Then
                  GRD_AvailableParameters.IsCollapsed(irow) = False
               End If
            End If
         End If
      Next

   End Sub

   Private Sub SelectedParametersChanged()

      'True = Force an update of the selectedParameterCombos... It could have been changed by the "Selected Parameters" grid
      'False = Don't force an update 
      BuildSelectedParametersList()
      ' Runs after BuildSelectedParametersList so the layer update sees the rebuilt list.
      LayerUpdateSelectedTextParameters(LayerDisplayTextSyncType.CurrentAppliedObjects, -999, False, False)
   End Sub

   ''' <summary>
   ''' Rebuilds the mode's selected-parameter list from the grid. RowData must be "group|id" with
   ''' both parts numeric, or CInt or the index fails. Column 2 text holds the display unit and
   ''' column 2 cell data holds the unit family ID.
   ''' </summary>
   Private Sub BuildSelectedParametersList()

      Dim params As List(Of ParameterCombination) = If(Usage = FormUsage.Pipes, CurrentPipeSelectedParameters, CurrentJctSelectedParameters)

      ' The shared list object is cleared in place rather than replaced, so anything else holding
      ' that same list sees the new contents.
      params.Clear()


      For i As Integer = 1 To GRD_SelectedParameters.Rows - 1
         Dim rowdata As String = GRD_SelectedParameters.RowData(i)
         If rowdata Is Nothing Then Continue For

         ' Example: RowData "3|-7" gives group 3 and id -7; the sign is kept because the tooltip
         ' code reads a negative transient id as the minimum variant.
         Dim paramGroup As ComponentData.OutputParamGroupEnum = CInt(rowdata.Split("|")(0))
         Dim paramID As Integer = CInt(rowdata.Split("|")(1))
         Dim unitName As String = GRD_SelectedParameters.TextMatrix(i, 2)
         Dim familyID As Integer = GRD_SelectedParameters.Cell(CellPropertySettings.flexcpData, i, 2)
         ' The grid shows the user's display unit, but the list stores the internal unit returned
         ' for that family and name.
         Dim siUnits As String = GetRENVEVIAInternalUnit(familyID, unitName)

         params.Add(New ParameterCombination(paramGroup, paramID, siUnits))
      Next

   End Sub


   Private Sub BTN_RemoveOutputParam_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mRemove.Click

      Call DeleteSelection()

   End Sub

   ''' <summary>
   ''' Indices are gathered from the bottom up, so removing one row never shifts a row still waiting
   ''' to be removed.
   ''' </summary>
   Private Sub DeleteSelection()
      Dim DeleteRows As New List(Of Integer)
      For i As Integer = GRD_SelectedParameters.Rows - 1 To 0 Step -1
         If GRD_SelectedParameters.IsSelected(i) Then DeleteRows.Add(i)
      Next
      For Each o As Integer In DeleteRows
         GRD_SelectedParameters.RemoveItem(o)
      Next

      ' Called even when nothing was selected, so the list and layer are resynchronised every
      ' time.
      SelectedParametersChanged()

   End Sub
   Private Sub BTN_ClearAllOutputParams_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mClearAll.Click
      Call DeleteAll()

   End Sub
   Private Sub DeleteAll()
      ' On Yes, the last row is removed repeatedly until only the header row remains.
      Dim mbans As Microsoft.VisualBasic.MsgBoxResult = MsgBox("Delete all selected parameters from the list?", MsgBoxStyle.YesNo)

      If mbans = Microsoft.VisualBasic.MsgBoxResult.Yes Then
         While GRD_SelectedParameters.Rows <> 1
            GRD_SelectedParameters.RemoveItem()
         End While
      End If
      ' Runs whatever the answer, so a No still rebuilds the list from the unchanged grid.
      SelectedParametersChanged()
   End Sub
   Private Sub BTN_MakeSameUnits_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mSameUnits.Click
      Call SameUnits()
   End Sub

   ''' <summary>
   ''' Copies the unit of one chosen row onto every row of the same unit family; conversion to
   ''' internal units happens later, in BuildSelectedParametersList.
   ''' </summary>
   Private Sub SameUnits()
      If GRD_SelectedParameters.SelectedRows = 0 Then
         MsgBox("Select a row to change units.", MsgBoxStyle.Information)
         Exit Sub
      End If
      ' With several rows selected, the selection is reduced to the first selected row so the
      ' source unit is unambiguous.
      If GRD_SelectedParameters.SelectedRows > 1 Then
         Dim selRow As Integer = GRD_SelectedParameters.SelectedRow(0)
         For i As Integer = 1 To GRD_SelectedParameters.Rows - 1
            GRD_SelectedParameters.IsSelected(i) = False
         Next
         GRD_SelectedParameters.IsSelected(selRow) = True
      End If

      Dim selectedRowIndex As Integer = GRD_SelectedParameters.SelectedRow(0) 'first selected row
      Dim selectedUnitName As String = GRD_SelectedParameters.TextMatrix(selectedRowIndex, 2) 'user selected units (ex: "m3/s")
      Dim selectedFamilyID As Integer = GRD_SelectedParameters.Cell(CellPropertySettings.flexcpData, selectedRowIndex, 2) 'unit family of the selected row

      ' Unit Family Selected
      Dim siUnits As String = GetRENVEVIAInternalUnit(selectedFamilyID, selectedUnitName)                   'SI equivalent to the custom unit (ex: "m3/s" gets "m3/s"; "gpm" gets "m3/s")

      ' A negative family ID ends the routine before the prompt, so such rows are never used as a
      ' source.
      If selectedFamilyID < 0 Then Exit Sub

      Dim mbAns As MsgBoxResult = MsgBox("Change ALL parameters that use " & GetUnitFamilyName(selectedFamilyID) & " to be '" & selectedUnitName & "'?", MsgBoxStyle.YesNo)

      If mbAns = MsgBoxResult.Yes Then

         ' Example: the source row shows "gpm" in family 5; every row whose column 2 data is 5
         ' gets the text "gpm", and rows of other families are untouched.
         For i As Integer = 1 To GRD_SelectedParameters.Rows - 1
            'look at all rows
            If selectedFamilyID = GRD_SelectedParameters.Cell(CellPropertySettings.flexcpData, i, 2) Then

               'row unit use same unit family

               'by changing cell text
               'apply same unit
               GRD_SelectedParameters.TextMatrix(i, 2) = selectedUnitName
            End If
         Next
         SelectedParametersChanged()
      End If
   End Sub
   Private Sub BTN_UsePreferred_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mPreferredUnits.Click
      Call PreferredUnits()
   End Sub

   ''' <summary>
   ''' Opens the preferred-units dialog modally. Cancelling exits inside the Using block, so the
   ''' dialog is still disposed and no rebuild happens.
   ''' </summary>
   Private Sub PreferredUnits()
      Using Optfrm As New ApplyUnits_Form
      With Optfrm
         .LoadPreferredUnits()
         .ShowDialog()
         If FormWasCancelled(Optfrm) Then Exit Sub

         ' Each checked item's Value is a unit family ID; that family's preferred unit is looked
         ' up and turned into its display name before being written into matching rows.
         For Each o As Integer In .LST_Units.CheckedIndices
            Dim x As AFTListItem = .LST_Units.Items(o)

            'this is the ID of the unit family
            Dim customfamily As Integer = x.Value

            Dim customUnit As String = GetCustomDisplayUnit(customfamily, ComponentData.ParameterData.PreferredUnits(customfamily))

            'change units of same familyID
            For i As Integer = 1 To GRD_SelectedParameters.Rows - 1
               ' Rows are matched on the family ID stored in column 2 cell data, the same key
               ' SameUnits uses.
               If GRD_SelectedParameters.Cell(CellPropertySettings.flexcpData, i, 2) = customfamily Then
                  'apply unit
                  GRD_SelectedParameters.TextMatrix(i, 2) = customUnit
               End If
            Next
         Next
      End With
      End Using

      ' Runs once after all families are applied, not once per family.
      SelectedParametersChanged()

   End Sub


   ''' <summary>
   ''' Records in the RightClick field whether the latest press on the selected grid was the right
   ''' button; any other press resets it to False.
   ''' </summary>
   Private Sub GRD_SelectedParameters_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GRD_SelectedParameters.MouseDown
      If e.Button = Windows.Forms.MouseButtons.Right Then
         RightClick = True
      Else
         RightClick = False
      End If

   End Sub

   ''' <summary>
   ''' Builds and shows a tooltip for the row held in TTGrid and TTMouseRow, placed 10 pixels right
   ''' of and 30 pixels above the cursor. A missing grid or row data ends it without showing
   ''' anything.
   ''' </summary>
   Private Sub TIM_Tooltip_Tick(sender As System.Object, e As System.EventArgs) Handles TIM_Tooltip.Tick

      If TTGrid Is Nothing Then Exit Sub
      If TTGrid.RowData(TTMouseRow) Is Nothing Then Exit Sub

      Dim position As Point = Windows.Forms.Cursor.Position
      position.X += 10
      position.Y -= 30
      Dim tooltipMsg As ToolTipControllerShowEventArgs = New ToolTipControllerShowEventArgs()


      ' Only parameter rows ("|" present) get a filled tooltip; a group row shows the arguments as
      ' first created.
      If TTGrid.RowData(TTMouseRow).ToString.Split("|").Length <> 1 Then

         Dim paramGroup As ComponentData.OutputParamGroupEnum = GetParamGroupEnumFromRowData(TTGrid, TTMouseRow)
         Dim paramID As Integer = GetParamIDFromRowData(TTGrid, TTMouseRow)
         ' The absolute id indexes the group's parameter array; the sign only picks the maximum or
         ' minimum variant below.
         Dim paramIDSI As Integer = Math.Abs(paramID)

         Dim ParamGroupArray As OutputParameter() = ComponentData.GetOutputParamGroupFromGroupNumber(paramGroup)


         ' Design-requirement groups end the routine before any hint is shown.
         If paramGroup = ComponentData.OutputParamGroupEnum.paramGroupJctDR Or
            paramGroup = ComponentData.OutputParamGroupEnum.paramGroupPipeDR Or
            paramGroup = ComponentData.OutputParamGroupEnum.paramGroupPmpDR Or
            paramGroup = ComponentData.OutputParamGroupEnum.paramGroupVlvDR Then

            Exit Sub

         End If

         If Icons.ContainsKey(paramGroup) Then
            tooltipMsg.ImageOptions.Image = Icons(paramGroup)
         End If
         ' HTML text is turned on so the "<i>" notes appended below render in italics.
         tooltipMsg.AllowHtmlText = DevExpress.Utils.DefaultBoolean.True

         tooltipMsg.ToolTip = ParamGroupArray(paramIDSI).Description

         Dim title As String = ""


         ' The localized Max or Min prefix is added only in the impTransient or impHammer
         ' applications, and only for the pipe transient group.
         If (GetAppNumber("") = GlobalDeclarations.appNumbers.impTransient Or GetAppNumber("") = GlobalDeclarations.appNumbers.impHammer) AndAlso paramGroup = ComponentData.OutputParamGroupEnum.paramGroupPipeTransient Then

            If paramID > 0 Then
               title = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Max", "", "", "", "", "", "") & " "   'Maximum Value
            Else
               title = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Min", "", "", "", "", "", "") & " "   'Minimum Value
            End If

         End If
         Dim paramText As String = ParamGroupArray(Math.Abs(paramIDSI)).VRText.Replace("=", "").Trim

         ' The MxTr or MnTr suffix, unlike the title prefix, is added for the pipe transient group
         ' in any application. Example: id -4 in that group uses entry 4 and gets "MnTr".
         If paramGroup = ComponentData.OutputParamGroupEnum.paramGroupPipeTransient Then
            If paramID > 0 Then 'MaxTr
               paramText = paramText & " " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "MxTr", "", "", "", "", "", "")  'Maximum Value
            Else
               'MnTr
               paramText = paramText & " " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "MnTr", "", "", "", "", "", "")  'Minimum Value
            End If
         End If

         ' Title form: optional prefix, control name, the bracketed VR text when there is any,
         ' then " - Input" or " - Output" from InputType.
         tooltipMsg.Title = title & ParamGroupArray(paramIDSI).OutputCtrlName & " " &
                            If(String.IsNullOrEmpty(ParamGroupArray(paramIDSI).VRText), "", AddParen(paramText, False)) & " - " &
                            If(ParamGroupArray(paramIDSI).InputType, "Input", "Output")


         ' Notes are appended only for output parameters: first when no output exists at all,
         ' otherwise when a transient group is viewed while the analysis type is steady.
         If Not ComponentData.OutputData.IsThereOutput And Not ParamGroupArray(paramIDSI).InputType Then
            tooltipMsg.ToolTip += vbNewLine + vbNewLine + "<i>This is an Output parameter and will not be shown until Output exists"
         ElseIf Graphics.IsParamGroupTransient(paramGroup) AndAlso GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady AndAlso Not ParamGroupArray(paramIDSI).InputType Then
            tooltipMsg.ToolTip += vbNewLine + vbNewLine + "<i>This is a Transient Output parameter and will not be shown until a Transient Analysis exists"
         End If

      End If

      TTController.ShowHint(tooltipMsg, position)

   End Sub

   Private Sub GRD_SelectedParameters_ComboCloseUp(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_SelectedParameters.ComboCloseUp
      ' Commits the value picked in the combo to the cell first, so BuildSelectedParametersList
      ' reads the new unit text rather than the old one.
      GRD_SelectedParameters.FinishEditing()
      SelectedParametersChanged()

   End Sub

   Private Sub GRD_AvailableParameters_MouseLeaveCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_AvailableParameters.MouseLeaveCell
      ' Stops the timer as well as hiding the hint, so a pending tick cannot reopen a tooltip
      ' after the mouse has moved on.
      TIM_Tooltip.Stop()
      TTController.HideHint()
   End Sub
   Private Sub GRD_AvailableParameters_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles GRD_AvailableParameters.MouseLeave
      TIM_Tooltip.Stop()
      TTController.HideHint()
   End Sub

   ''' <summary>
   ''' Each call makes a new dictionary, so repeated calls replace the icons rather than failing on
   ''' duplicate keys. Groups missing here simply get no image in the tooltip.
   ''' </summary>
   Private Sub LoadGroupIcons()

      Icons = New Dictionary(Of ComponentData.OutputParamGroupEnum, System.Drawing.Bitmap)

      ' Special, summary and transient groups share or reuse images by component type; the four
      ' design-requirement groups share one image.
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupPipe, My.Resources.ocPipeOutput)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupPipeSpecial, My.Resources.ocPipeOutput)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupJct, My.Resources.ocJctOutput)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupJctSpecial, My.Resources.ocJctOutput)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupPmpSmry, My.Resources.ocPumps)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupValveSmry, My.Resources.ocValves)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupHexSmry, My.Resources.ocHEX)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupTankSmry, My.Resources.ocReservoirs)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupPipeHT, My.Resources.ocPipeHT)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupPipeTransient, My.Resources.ocPipeTrans)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupJctTransient, My.Resources.ocJctTrans)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupPmpTransient, My.Resources.ocPumpTrans)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupValveTransient, My.Resources.ocValveTrans)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupHexTransient, My.Resources.ocHEXTrans)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupTankTransient, My.Resources.ocReservoirTrans)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupSlurry, My.Resources.ocSlurryOutput)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupSlurryTransient, My.Resources.ocSlurryTrans)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupForces, My.Resources.ocForces16)

      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupPipeSizing, My.Resources.Sizing_16x16_Size)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupPipeDR, My.Resources.Sizing_16x16_DesignReq)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupJctDR, My.Resources.Sizing_16x16_DesignReq)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupVlvDR, My.Resources.Sizing_16x16_DesignReq)
      Icons.Add(ComponentData.OutputParamGroupEnum.paramGroupPmpDR, My.Resources.Sizing_16x16_DesignReq)


   End Sub

   Private Sub BTN_SaveDisplayTextPrefs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SaveDisplayTextPrefs.Click

      ' Usage decides whether the pipe or the junction defaults writer is called.
      If Usage = FormUsage.Pipes Then
         Write_INI_DisplayTextPipeDefaults()
      Else
         Write_INI_DisplayTextJctDefaults()
      End If

   End Sub

   ''' <summary>
   ''' Replaces the grid with the user's saved defaults for the current mode, loading each (id,
   ''' unit) pair of a group only when CheckModulesForUserDefaultParamGroup accepts that group for
   ''' the current application number.
   ''' </summary>
   Private Sub BTN_LoadDisplayTextPrefs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_LoadDisplayTextPrefs.Click

      Dim paramNames As New Dictionary(Of ComponentData.OutputParamGroupEnum, List(Of Tuple(Of Integer, String)))

      'CLEAR OUT PREVIOUS LIST
      While GRD_SelectedParameters.Rows <> 1
         GRD_SelectedParameters.RemoveItem()
      End While

      If Usage = FormUsage.Pipes Then
         paramNames = ComponentData.WorkspaceLabelsPref.PipeParameters
      Else
         paramNames = ComponentData.WorkspaceLabelsPref.JctParameters
      End If

      For Each keyVal As KeyValuePair(Of ComponentData.OutputParamGroupEnum, List(Of Tuple(Of Integer, String))) In paramNames

         Dim paramGroup As ComponentData.OutputParamGroupEnum = keyVal.Key

         If ComponentData.CheckModulesForUserDefaultParamGroup(paramGroup, GetAppNumber("")) Then

            For Each item In keyVal.Value

               Dim paramID As Integer = item.Item1
               Dim paramUnit As String = item.Item2

               LoadParameterIntoGrid(New ParameterCombination(paramGroup, paramID, paramUnit))

            Next

         End If

      Next

      ' The same finishing order is used after every reload: highlight the rows, rebuild and push
      ' the list, resize the grid, then pin column 0 at 24 pixels.
      SetSelectedRowsHighlight()
      SelectedParametersChanged()
      SizeGridGeneric(GRD_SelectedParameters, 10, 0, False, False)
      GRD_SelectedParameters.ColWidth(0) = 24

   End Sub

   ''' <summary>
   ''' Replaces the grid with two fixed special-group parameters of the current mode, both with unit
   ''' "None". No Handles clause is attached to this handler.
   ''' </summary>
   Private Sub BTN_DisplayTextRENVEVIADefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

      'CLEAR OUT PREVIOUS LIST
      While GRD_SelectedParameters.Rows <> 1
         GRD_SelectedParameters.RemoveItem()
      End While

      If Usage = FormUsage.Pipes Then
         LoadParameterIntoGrid(New ParameterCombination(ComponentData.OutputParamGroupEnum.paramGroupPipeSpecial, 2, "None"))
         LoadParameterIntoGrid(New ParameterCombination(ComponentData.OutputParamGroupEnum.paramGroupPipeSpecial, 5, "None"))
      Else
         LoadParameterIntoGrid(New ParameterCombination(ComponentData.OutputParamGroupEnum.paramGroupJctSpecial, 2, "None"))
         LoadParameterIntoGrid(New ParameterCombination(ComponentData.OutputParamGroupEnum.paramGroupJctSpecial, 3, "None"))
      End If

      SetSelectedRowsHighlight()
      SelectedParametersChanged()
      SizeGridGeneric(GRD_SelectedParameters, 10, 0, False, False)
      GRD_SelectedParameters.ColWidth(0) = 24

   End Sub

   Private Sub btn_Defaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Defaults.Click
      ' Opens the split menu just below the button's bottom-left corner, taking X from the screen
      ' point of (0, 0) and Y from the screen point of (0, Height).
      btn_Defaults.SplitMenuStrip.Show(New Point(btn_Defaults.PointToScreen(New Point(0, 0)).X, btn_Defaults.PointToScreen(New Point(0, btn_Defaults.Height)).Y))
   End Sub

   ''' <summary>
   ''' Follows the same steps as BTN_SaveDisplayTextPrefs_Click.
   ''' </summary>
   Private Sub m_SaveAsUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_SaveAsUser.Click

      If Usage = FormUsage.Pipes Then
         Write_INI_DisplayTextPipeDefaults()
      Else
         Write_INI_DisplayTextJctDefaults()
      End If

   End Sub

   ''' <summary>
   ''' Follows the same steps as BTN_LoadDisplayTextPrefs_Click: clear to the header row, load the
   ''' accepted saved groups, then rebuild and resize.
   ''' </summary>
   Private Sub m_SetToUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_SetToUser.Click

      Dim paramNames As New Dictionary(Of ComponentData.OutputParamGroupEnum, List(Of Tuple(Of Integer, String)))

      'CLEAR OUT PREVIOUS LIST
      While GRD_SelectedParameters.Rows <> 1
         GRD_SelectedParameters.RemoveItem()
      End While

      If Usage = FormUsage.Pipes Then
         paramNames = ComponentData.WorkspaceLabelsPref.PipeParameters
      Else
         paramNames = ComponentData.WorkspaceLabelsPref.JctParameters
      End If

      For Each keyVal As KeyValuePair(Of ComponentData.OutputParamGroupEnum, List(Of Tuple(Of Integer, String))) In paramNames

         Dim paramGroup As ComponentData.OutputParamGroupEnum = keyVal.Key

         If ComponentData.CheckModulesForUserDefaultParamGroup(paramGroup, GetAppNumber("")) Then

            For Each item In keyVal.Value

               Dim paramID As Integer = item.Item1
               Dim paramUnit As String = item.Item2

               LoadParameterIntoGrid(New ParameterCombination(paramGroup, paramID, paramUnit))

            Next

         End If

      Next

      SetSelectedRowsHighlight()
      SelectedParametersChanged()
      SizeGridGeneric(GRD_SelectedParameters, 10, 0, False, False)
      GRD_SelectedParameters.ColWidth(0) = 24

   End Sub

   ''' <summary>
   ''' Loads the same fixed parameters as BTN_DisplayTextRENVEVIADefaults_Click, in the same order,
   ''' with the same finishing steps.
   ''' </summary>
   Private Sub m_SetToApp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_SetToApp.Click

      'CLEAR OUT PREVIOUS LIST
      While GRD_SelectedParameters.Rows <> 1
         GRD_SelectedParameters.RemoveItem()
      End While

      If Usage = FormUsage.Pipes Then
         LoadParameterIntoGrid(New ParameterCombination(ComponentData.OutputParamGroupEnum.paramGroupPipeSpecial, 2, "None"))
         LoadParameterIntoGrid(New ParameterCombination(ComponentData.OutputParamGroupEnum.paramGroupPipeSpecial, 5, "None"))
      Else
         LoadParameterIntoGrid(New ParameterCombination(ComponentData.OutputParamGroupEnum.paramGroupJctSpecial, 2, "None"))
         LoadParameterIntoGrid(New ParameterCombination(ComponentData.OutputParamGroupEnum.paramGroupJctSpecial, 3, "None"))
      End If

      SetSelectedRowsHighlight()
      SelectedParametersChanged()
      SizeGridGeneric(GRD_SelectedParameters, 10, 0, False, False)
      GRD_SelectedParameters.ColWidth(0) = 24

   End Sub

   ''' <summary>
   ''' Chosen by Usage; it selects the shared selected-parameter list, the preference set, the INI
   ''' writer and the fixed defaults, either pipe or junction.
   ''' </summary>
   Friend Enum FormUsage
      Pipes
      Jcts
   End Enum


End Class
