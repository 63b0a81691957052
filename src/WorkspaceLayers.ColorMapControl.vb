' Edits one pipe color map held in LocalColorMapInfo: the parameter and units, the number of
' conditions, the absolute-value option, what gets colored, and a grid of operator, value and
' color rows. Each user change is written into LocalColorMapInfo, and then
' ColorMapConfigurationChanged regenerates the automatic map (unless the user has edited it) and
' reapplies it to the workspace. Grid edits go through UserEditColorMap, and LoadColorMapIntoGrid
' then redraws the grid from the stored map. LoadFlag is the shared guard: it is raised around
' programmatic control changes so that handlers neither write back nor reapply. Option Compare
' Text makes every string comparison here case-insensitive, including operator symbols and
' parameter names.
Option Compare Text

Imports System.Text
Imports CodeBase.Graphics.ColorMapInfo
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.Utils.Drawing

Partial Friend Class WorkspaceLayers_ColorMap_Form
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' WithEvents is what lets the Handles clauses on the handlers below attach to these controls.
    ''' </summary>
    Public WithEvents CHK_Absolute As System.Windows.Forms.CheckBox
    Public WithEvents CMB_Units As AFTUnitComboBox
    Public WithEvents CMB_Parameter As AFTComboBox
    ''' <summary>
    ''' Row 0 is the heading row, and grid row r shows map entry r-1. Column 1 holds the operator,
    ''' column 2 the value, and column 3 the color.
    ''' </summary>
    Public WithEvents GRD_ColorMap As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    ''' <summary>
    ''' The text is clamped to 2 through 160 by ComboBoxNumberofConditions_TextChanged.
    ''' </summary>
    Public WithEvents CMB_NumberOfConditions As AFTComboBox
    ''' <summary>
    ''' Both labels are refreshed from LocalColorMapInfo.Max and Min after each RefreshMaxMinValues.
    ''' </summary>
    Public WithEvents LabelColorMapMaxValue As Label
    Public WithEvents LabelColorMapMinValue As Label


#Region "ColorMap Tab controls"

    ''' <summary>
    ''' Returns true if the new color has already been added to info.
    ''' Returns false if the color is still available to add.
    ''' </summary>
    Private Function ColorIsDuplicate() As Boolean
        Dim msg As String

        'Check for valid color first
        If ActiveColor < 0 Then
            ' A negative ActiveColor means no color has been picked. This path also returns True,
            ' so callers stop just as they would for a duplicate.
            msg = "No color selected yet. Please click Set Color..."
            ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)
            Return True
        End If

        'Checked that the color has not already been used
        Dim TempColor As AFTHSLColor = System.Drawing.ColorTranslator.FromOle(ActiveColor)

        ' The map is keyed by color, so each color can appear at most once. The OLE integer is
        ' turned into a Color and then into the AFTHSLColor key type before the lookup.
        If LocalColorMapInfo.ColorMap.ContainsKey(TempColor) Then
            msg = "The color selected has already been added. Please select a different color."
            ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)
            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Looks through Infos for a matching Operator and Value
    ''' </summary>
    Private Function ValueIsDuplicate(NewValue As Single, NewOper As Integer) As Boolean
        ' Each entry's value is an (operator, value) tuple, and both parts must match. For
        ' example, "> 5" and "< 5" can both exist, but a second "> 5" is rejected after the
        ' warning.
        For Each key As AFTHSLColor In LocalColorMapInfo.ColorMap.Keys
            If LocalColorMapInfo.ColorMap(key).Item1 = NewOper AndAlso
            LocalColorMapInfo.ColorMap(key).Item2 = NewValue Then
                Dim msg As String = "The value entered has already been added.  Please enter a different value."
                ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)
                Return True
            End If
        Next key
        Return False
    End Function

    Private Sub CHK_Absolute_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles CHK_Absolute.CheckStateChanged
        ' This is stored even while LoadFlag is set, so setting the checkbox during loading just
        ' writes back the same value. Min/Max and the map are only refreshed outside loading.
        LocalColorMapInfo.DisplayAbsValue = CHK_Absolute.CheckState
        If LoadFlag = False Then
            LocalColorMapInfo.RefreshMaxMinValues()
            LabelColorMapMaxValue.Text = LocalColorMapInfo.Max
            LabelColorMapMinValue.Text = LocalColorMapInfo.Min
            ColorMapConfigurationChanged()
        End If
    End Sub
    Private Sub CMB_Parameter_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles CMB_Parameter.SelectedIndexChanged
        ' A negative index means nothing is selected, so nothing is resolved or stored.
        If CMB_Parameter.SelectedIndex < 0 Then
            Return
        End If
        Dim OutParam As OutputParameter
        Dim SelectedParameterName As String = CMB_Parameter.AFTListSelectedNameText
        ' The group is worked out from the displayed name, because the same ID can occur in more
        ' than one group.
        Dim SelectedParaGroup As ComponentData.OutputParamGroupEnum = GroupEnumByParameterName(SelectedParameterName)
        Dim SelectedParaID As Integer = CMB_Parameter.AFTListSelectedValue
        If SelectedParaGroup = ComponentData.OutputParamGroupEnum.paramGroupPipe Then
            ' Under transient XTS analysis, a pipe parameter is resolved in the transient table,
            ' and the group is switched so that the transient group is what gets stored at the
            ' end. Math.Abs makes a negative list value index the same entry as its positive.
            If XTSEnabled AndAlso FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS Then
                OutParam = ComponentData.PipeTransOutputParams(Math.Abs(SelectedParaID))
                SelectedParaGroup = ComponentData.OutputParamGroupEnum.paramGroupPipeTransient
            Else
                OutParam = ComponentData.PipeOutputParams(SelectedParaID)
            End If
        ElseIf SelectedParaGroup = ComponentData.OutputParamGroupEnum.paramGroupPipeTransient Then
            OutParam = ComponentData.PipeTransOutputParams(Math.Abs(SelectedParaID))
        End If
        'No need to re-populate parameter list
        Dim savecolumnsloadflag As Boolean = LoadFlag
        ' The units list is reloaded under LoadFlag so CMB_Units_SelectedIndexChanged ignores the
        ' intermediate selections. The previous value is restored afterwards rather than False, so
        ' a call made during LoadColorMap keeps its guard.
        LoadFlag = True
        If OutParam.UsesUnits Then
            ' The stored units name is passed in so the reloaded list can reselect it.
            Dim SelectedUnitName As String = LocalColorMapInfo.Units
            If SelectedParaGroup = ComponentData.OutputParamGroupEnum.paramGroupPipe Then
                LoadPipeComboBox(CMB_Units, SelectedParaID, SelectedUnitName)
            ElseIf SelectedParaGroup = ComponentData.OutputParamGroupEnum.paramGroupPipeTransient Then
                LoadPipeTransientOutputComboBox(CMB_Units, Math.Abs(SelectedParaID), SelectedUnitName)
            End If
            CMB_Units.Enabled = True
        Else
            CMB_Units.AFTList.Clear()
            CMB_Units.Enabled = False
        End If
        LoadFlag = savecolumnsloadflag

        SetColorMapGridHeading()

        ' The warning icon is chosen in priority order: heat transfer first, then missing output
        ' for non-input pipe parameters, then the transient checks. If none of these apply, the
        ' icon is hidden.
        If (SelectedParameterName = "Heat Rate" Or SelectedParameterName = "Heat Flux") And
            IsHeatTransferModeled() = False Then
            PIC_Undefined.Visible = True 'heat transfer required to see this
            ToolTip2.SetToolTip(PIC_Undefined, "The selected parameter requires heat transfer to be enabled to apply the color map.")
        ElseIf SelectedParaGroup = ComponentData.OutputParamGroupEnum.paramGroupPipe AndAlso
            OutParam.InputType = False And Not ComponentData.OutputData.IsThereOutput Then
            'Input Type Parameters are available in Output for XTS, so only display the Output requirement for solved data

            PIC_Undefined.Visible = True 'requires output to see this
            ToolTip2.SetToolTip(PIC_Undefined, "The selected parameter requires Output to apply the color map.")
        ElseIf SelectedParaGroup = ComponentData.OutputParamGroupEnum.paramGroupPipeTransient Then
            'Pipe Transient-Selected
            'Are we an analysis that calculates transient results? If not then... 
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                ToolTip2.SetToolTip(PIC_Undefined, "The selected parameter requires Transient Analysis to apply the color map.")
                PIC_Undefined.Visible = True
                'Do we have an output type that would require output to be present to be valid for color mapping. 
                'Quite simple: if it isn't input type, then it outputs so it requires output to be present to be vaild
            ElseIf OutParam.InputType = False And Not ComponentData.OutputData.IsThereOutput Then
                ToolTip2.SetToolTip(PIC_Undefined, "The selected parameter requires Output to apply the color map.")
                PIC_Undefined.Visible = True
            Else
                PIC_Undefined.Visible = False
            End If
        Else
            PIC_Undefined.Visible = False
        End If
        ' The selection is committed only outside loading, so LoadColorMap selecting the stored
        ' parameter does not overwrite Group, ParamID or Units.
        If Not LoadFlag Then
            LocalColorMapInfo.Group = SelectedParaGroup
            LocalColorMapInfo.ParamID = SelectedParaID
            LocalColorMapInfo.Units = CMB_Units.AFTListSelectedNameText
            LocalColorMapInfo.RefreshMaxMinValues()
            LabelColorMapMaxValue.Text = LocalColorMapInfo.Max
            LabelColorMapMinValue.Text = LocalColorMapInfo.Min
            ColorMapConfigurationChanged()
        End If
        ' Workspace text is refreshed whether or not LoadFlag is set, so labels follow the new
        ' parameter even during loading.
        If LocalColorMapInfo.AddValueToWorkspace Then
            LayerApplySelectedTextParameters(ComponentData.objtypesEnum.objtypePipe, -1)
        End If
        FORMMDI.WorkspaceLayers.UpdateColorMapWarningIcon()
    End Sub
    Private Sub CMB_Units_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles CMB_Units.SelectedIndexChanged
        If LoadFlag = False Then
            ' The heading and the stored units change only on user selections. Reloads made by the
            ' parameter handler arrive with LoadFlag set and are skipped.
            SetColorMapGridHeading()

            If Not LoadFlag Then
                LocalColorMapInfo.Units = CMB_Units.AFTListSelectedNameText
                LocalColorMapInfo.RefreshMaxMinValues()
                LabelColorMapMaxValue.Text = LocalColorMapInfo.Max
                LabelColorMapMinValue.Text = LocalColorMapInfo.Min
                ColorMapConfigurationChanged()
            End If

            If LocalColorMapInfo.AddValueToWorkspace Then
                LayerApplySelectedTextParameters(ComponentData.objtypesEnum.objtypePipe, -1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Refreshes Min/Max and the labels without regenerating or reapplying the map.
    ''' </summary>
    Private Sub UpdateMinMaxText()

        Try
            LocalColorMapInfo.RefreshMaxMinValues()
            LabelColorMapMaxValue.Text = LocalColorMapInfo.Max
            LabelColorMapMinValue.Text = LocalColorMapInfo.Min
        Catch ex As Exception

        End Try
    End Sub
    Public Sub ArrangeForm()
        SetFormStyles(Me, 0)
    End Sub
    ''' <summary>
    ''' Load the existing color map (if it exists).  Else, Set it to the default
    ''' </summary>
    Private Sub LoadColorMap()
        ' LoadingColorMap marks the whole restore. The lists are filled first so the search below
        ' has items, and the grid is set up before stored rows are loaded into it.
        LoadingColorMap = True

        LoadColorMapList()

        SetupColorMapGrid()
        ' The parameter is matched on both group and ID because the same ID value can appear under
        ' more than one group. Under transient XTS analysis a pipe entry is stored in the transient
        ' group (CMB_Parameter_SelectedIndexChanged), so it matches that group too; the list is
        ' searched from its end so a transient entry of the same ID, listed later, still comes
        ' first. Units are matched on the internal name.
        If LocalColorMapInfo.ColorMap.Count > 0 Then
            'There is data in the current color map. Load it up.
            For i As Integer = CMB_Parameter.AFTList.Count - 1 To 0 Step -1
                If (GroupEnumByParameterName(CMB_Parameter.AFTList(i).Name) = LocalColorMapInfo.Group OrElse
                    XTSEnabled AndAlso FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS AndAlso
                    GroupEnumByParameterName(CMB_Parameter.AFTList(i).Name) = ComponentData.OutputParamGroupEnum.paramGroupPipe) AndAlso
                    CMB_Parameter.AFTList(i).Value = LocalColorMapInfo.ParamID Then
                    CMB_Parameter.SelectedItem = CMB_Parameter.AFTList(i)
                    Exit For
                End If
            Next i
            ' Units are matched only after the parameter is selected, because that selection's
            ' handler reloads CMB_Units.
            For i As Integer = 0 To CMB_Units.AFTList.Count - 1
                If CMB_Units.AFTList(i).InternalName = LocalColorMapInfo.Units Then
                    CMB_Units.SelectedItem = CMB_Units.AFTList(i)
                    Exit For
                End If
            Next i

            ' This replaces the empty grid from SetupColorMapGrid with the stored rows.
            LocalColorMapInfo.LoadColorMapIntoGrid(GRD_ColorMap)
        Else
            'There is no color map defined.  Start with a default.
            If LocalColorMapInfo.AutoChooseParameter Then
                'Set a default based on the UserPreference
                If ComponentData.OutputData.IsThereOutput = 0 Then 'Simulated output, so keep it input based
                    ' The default parameter depends only on whether output exists.
                    CMB_Parameter.AFTListSetSelectedItem(102, True)
                Else
                    CMB_Parameter.AFTListSetSelectedItem(14, True)
                End If
                ' The flag is cleared so the default pick happens once. Later loads take the else
                ' branch and select the stored ParamID.
                LocalColorMapInfo.AutoChooseParameter = False
            Else
                'Single layer settings to use - like the AddMapToAnimation='AnimCreate->EditColorMap' Case of LayerIO
                CMB_Parameter.AFTListSetSelectedItem(LocalColorMapInfo.ParamID, True)
            End If
        End If
        ' The radio handlers ignore a check that matches the stored ColorOption, so restoring the
        ' choice here causes no reapply.
        If LocalColorMapInfo.ColorOption = Graphics.ColorMapInfo.ColorOptions.Pipes Then
            OPT_ColorPipes.Checked = True
        ElseIf LocalColorMapInfo.ColorOption = Graphics.ColorMapInfo.ColorOptions.Labels Then
            OPT_ColorLabels.Checked = True
        ElseIf LocalColorMapInfo.ColorOption = Graphics.ColorMapInfo.ColorOptions.Both Then
            OPT_ColorBoth.Checked = True
        End If

        CHK_Absolute.Checked = LocalColorMapInfo.DisplayAbsValue
        CMB_NumberOfConditions.Text = LocalColorMapInfo.NumberOfConditions
        'Apply the color map if needed
        If IsLayerVisible Then
            ' On a visible layer, an empty map is generated automatically. Otherwise the stored
            ' map is applied, and animation layers also start the workspace animation.
            If LocalColorMapInfo.ColorMap.Count = 0 Then
                AutoColorMapRoutine()
            Else
                LocalColorMapInfo.ApplyMapOrAnimationToWorkspace(False)
                If LocalColorMapInfo.IsAnimLayer Then
                    'Run TimeSeries Animimation
                    FORMWorkspace.SetWorkspaceAnimation(False)
                End If
            End If
        End If
        ' The icon shows only while the map carries user edits.
        PIC_UserDefined.Visible = LocalColorMapInfo.UserInputExists
        CHK_ShowValueOnWorkspace.Checked = LocalColorMapInfo.AddValueToWorkspace
        LoadingColorMap = False
    End Sub

#End Region

#Region "ColorMap Grid"

    Private Sub GRD_ColorMap_BeforeEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_ColorMap.BeforeEdit
        ' The heading row gets no drop-down.
        If e.Row = 0 Then
            GRD_ColorMap.ComboList = ""
            Exit Sub
        End If
        Select Case e.Col
            Case 1 'operator column
                ' These symbols must match the cases in DetermineOperatorInteger, which turns the
                ' chosen text back into an Operators value.
                GRD_ColorMap.ComboList = ">|>=|=|<=|<"
                GRD_ColorMap.ComboItem(0)
            Case 3
                ' "..." gives the color cell a button instead of a list.
                GRD_ColorMap.ComboList = "..."
            Case Else
                GRD_ColorMap.ComboList = ""
        End Select
    End Sub
    Private Sub GRD_ColorMap_ValidateEdit(sender As Object, e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_ColorMap.ValidateEdit

        Dim Value As Single
        Select Case e.Col
            Case 1
                'Mode change.  Make sure it is a change.
                If GRD_ColorMap.Editor.Text = GRD_ColorMap.Cell(0, e.Row, 1) Then
                    Exit Sub
                End If
                'Determine the new value
                Dim intConvert As Operators = DetermineOperatorInteger(GRD_ColorMap.Editor.Text)
                'Update the ColorMap
                LocalColorMapInfo.UserEditColorMap(UserEditType.Operand, e.Row - 1, intConvert)
                ColorMapConfigurationChanged()
                ' The grid is rebuilt from LocalColorMapInfo instead of keeping the editor text,
                ' so it always shows what UserEditColorMap stored.
                LocalColorMapInfo.LoadColorMapIntoGrid(GRD_ColorMap)
                EnableOrDisableButtons()
            Case 2
                'Value change.  Make sure it is a change.
                If GRD_ColorMap.Editor.Text = GRD_ColorMap.Cell(0, e.Row, 2) Then
                    Exit Sub
                End If
                'Make sure the value is valid
                If Single.TryParse(GRD_ColorMap.Editor.Text, Value) = False Then
                    'Not a valid value.  Cancel the edit
                    ShowMessage("You must input a valid number.", MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)
                    'Restore the current value
                    GRD_ColorMap.Editor.Text = GRD_ColorMap.Cell(0, e.Row, e.Col)
                    e.Cancel = True
                    Exit Sub
                End If
                'Update the ColorMap
                LocalColorMapInfo.UserEditColorMap(UserEditType.Value, e.Row - 1, Value)
                ColorMapConfigurationChanged()
                LocalColorMapInfo.LoadColorMapIntoGrid(GRD_ColorMap)
                EnableOrDisableButtons()
        End Select
    End Sub
    Private Function DetermineOperatorInteger(OperatorString As String) As Operators
        Select Case OperatorString
            Case "<"
                Return Operators.LessThan
            Case "<="
                Return Operators.LessThanEqual
            Case "="
                Return Operators.Equal
            Case ">="
                Return Operators.GreaterThanEqual
            Case ">"
                Return Operators.GreaterThan
            Case Else
                Return Nothing
        End Select
    End Function
    Private Sub BTN_RemoveColor_ClearAll_Click(sender As Object, e As EventArgs) Handles BTN_RemoveColor_ClearAll.Click
        Dim msg As String
        msg = "Are you sure that you want to clear the entire Color Map?"
        ' Button2 makes No the default, so pressing Enter does not clear the map.
        Dim response As DialogResult = ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, , MessageBoxDefaultButton.Button2)

        If response = Windows.Forms.DialogResult.No Then Exit Sub

        ' emptyColorMap array 
        LocalColorMapInfo.ColorMap.Clear()
        LocalColorMapInfo.NumberOfConditions = 0
        LocalColorMapInfo.UserInputExists = False
        LoadFlag = True
        CMB_NumberOfConditions.Text = "5"
        LoadFlag = False
        PIC_UserDefined.Visible = False
        ' clear colormap array and re-initialize 
        SetupColorMapGrid()
        EnableOrDisableButtons()
    End Sub
    Private Sub BTN_RemoveColor_RemoveSetting_Click(sender As Object, e As EventArgs) Handles BTN_RemoveColor_RemoveSetting.Click
        'Remove the selected row
        If GRD_ColorMap.Selection.TopRow <= 0 Or GRD_ColorMap.Selection.TopRow >= GRD_ColorMap.Rows Then
            ShowMessage("No row is selected.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        LocalColorMapInfo.UserEditColorMap(UserEditType.RemoveRow, GRD_ColorMap.Selection.TopRow - 1, Nothing)

        LoadFlag = True
        ' The combo mirrors the new entry count under LoadFlag, so only the explicit
        ' ColorMapConfigurationChanged below reapplies the map.
        CMB_NumberOfConditions.Text = LocalColorMapInfo.NumberOfConditions
        LoadFlag = False
        LocalColorMapInfo.LoadColorMapIntoGrid(GRD_ColorMap)
        ColorMapConfigurationChanged()

        ' Removing the last entry returns the map to automatic mode, and the combo shows the
        ' minimum of 2.
        If LocalColorMapInfo.ColorMap.Count = 0 Then
            LocalColorMapInfo.UserInputExists = False
            PIC_UserDefined.Visible = False
            LoadFlag = True
            CMB_NumberOfConditions.Text = "2"
            LoadFlag = False
        End If

        EnableOrDisableButtons()
        ' Calling the LostFocus handler repaints the selected row in the selection color.
        GRD_ColorMap_LostFocus(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Handles routines that are needed when any change has been made to the color map settings.
    ''' </summary>
    Private Sub ColorMapConfigurationChanged()

        ' While the map is automatic, it is regenerated from Max, Min and NumberOfConditions
        ' before it is applied. Once the user has edited it, the rows are kept and only reapplied.
        If LocalColorMapInfo.UserInputExists = False Then
            AutoColorMapRoutine()
            'Run animimation
            If LocalColorMapInfo.IsAnimLayer Then
                FORMWorkspace.SetWorkspaceAnimation(True)
            End If
        End If
        PIC_UserDefined.Visible = LocalColorMapInfo.UserInputExists
        LocalColorMapInfo.ApplyMapOrAnimationToWorkspace(False)
    End Sub
    Private Sub OPT_ColorPipes_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_ColorPipes.CheckedChanged
        ' CheckedChanged fires on both the button losing its check and the one gaining it. The
        ' Checked test acts only on the new choice, and the ColorOption test skips an unchanged
        ' one.
        If Not LoadFlag Then
            If OPT_ColorPipes.Checked And LocalColorMapInfo.ColorOption <> ColorOptions.Pipes Then
                LocalColorMapInfo.ColorOption = ColorOptions.Pipes
                ColorMapConfigurationChanged()
            End If
        End If
    End Sub
    Private Sub OPT_ColorLabels_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_ColorLabels.CheckedChanged
        If Not LoadFlag Then
            If OPT_ColorLabels.Checked And LocalColorMapInfo.ColorOption <> ColorOptions.Labels Then
                LocalColorMapInfo.ColorOption = ColorOptions.Labels
                ColorMapConfigurationChanged()
            End If
        End If
    End Sub
    Private Sub OPT_ColorBoth_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_ColorBoth.CheckedChanged
        If Not LoadFlag Then
            If OPT_ColorBoth.Checked And LocalColorMapInfo.ColorOption <> ColorOptions.Both Then
                LocalColorMapInfo.ColorOption = ColorOptions.Both
                ColorMapConfigurationChanged()
            End If
        End If
    End Sub

    Private Sub ComboBoxNumberofConditions_TextChanged(sender As Object, e As EventArgs) Handles CMB_NumberOfConditions.TextChanged
        If LoadFlag = False Then
            ' Text that is not numeric, such as a partly typed entry, is ignored and the stored
            ' count is kept. Out-of-range numbers are rewritten under LoadFlag so the nested
            ' TextChanged is skipped. For example, "200" becomes 160, "1" becomes 2, and "7.6" is
            ' rounded by CInt to 8.
            If IsNumeric(CMB_NumberOfConditions.Text) = True Then
                Dim numCond As Double = CDbl(CMB_NumberOfConditions.Text)
                LoadFlag = True
                If numCond > 160 Then CMB_NumberOfConditions.Text = "160"
                If numCond < 2 Then CMB_NumberOfConditions.Text = "2"
                LoadFlag = False
                LocalColorMapInfo.NumberOfConditions = CInt(CMB_NumberOfConditions.Text)
                ColorMapConfigurationChanged()
            End If
        End If
    End Sub
    Private Sub BTN_AddRow_Click(sender As Object, e As EventArgs) Handles BTN_AddRow.Click
        ' Rows includes the heading row, so 161 rows means 160 conditions, which matches the
        ' clamp.
        If GRD_ColorMap.Rows = 161 Then
            ShowMessage("The maximum number of conditions is 160.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' LoadFlag covers both the AddRow and the combo update, so
        ' ComboBoxNumberofConditions_TextChanged does not regenerate in between. There is one
        ' reapply afterwards.
        LoadFlag = True
        LocalColorMapInfo.UserEditColorMap(UserEditType.AddRow, 0, Nothing)
        CMB_NumberOfConditions.Text = LocalColorMapInfo.NumberOfConditions
        LoadFlag = False
        ColorMapConfigurationChanged()
        LocalColorMapInfo.LoadColorMapIntoGrid(GRD_ColorMap)
        EnableOrDisableButtons()
        GRD_ColorMap_LostFocus(Nothing, Nothing)
    End Sub
    Private Sub BTN_ReverseColorSpread_Click(sender As Object, e As EventArgs) Handles BTN_ReverseColorSpread.Click
        ' The row index is not used for ReverseColors.
        LocalColorMapInfo.UserEditColorMap(UserEditType.ReverseColors, 0, Nothing)
        ColorMapConfigurationChanged()
        LocalColorMapInfo.LoadColorMapIntoGrid(GRD_ColorMap)
        EnableOrDisableButtons()
        GRD_ColorMap_LostFocus(Nothing, Nothing)
    End Sub

    Private Sub GRD_ColorMap_MouseEnter(sender As Object, e As EventArgs) Handles GRD_ColorMap.MouseEnter
        ' Focus is taken on hover only while no cell editor is open, so an edit in progress is not
        ' interrupted.
        If GRD_ColorMap.Focused = False And GRD_ColorMap.Editor Is Nothing Then
            GRD_ColorMap.Focus()
        End If
    End Sub
    Private Sub GRD_ColorMap_LostFocus(sender As Object, e As EventArgs) Handles GRD_ColorMap.LostFocus
        ' When focus leaves, columns 0 through 2 of the selected row are painted in the selection
        ' color so the selection stays visible. GotFocus restores the normal color.
        If GRD_ColorMap.Selection.TopRow <= 0 Then
            Exit Sub
        End If
        GRD_ColorMap.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, GRD_ColorMap.Selection.TopRow, 0, GRD_ColorMap.Selection.TopRow, 2) = GRD_ColorMap.BackColorSel
    End Sub
    Private Sub GRD_ColorMap_GotFocus(sender As Object, e As EventArgs) Handles GRD_ColorMap.GotFocus
        'Focus the grid selection
        If GRD_ColorMap.Selection.TopRow <= 0 Then
            Exit Sub
        End If
        ' Moves the selection to column 3 of the same row before the highlight paint is removed.
        GRD_ColorMap.Select(GRD_ColorMap.Selection.TopRow, 3)
        GRD_ColorMap.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, GRD_ColorMap.Selection.TopRow, 0, GRD_ColorMap.Selection.TopRow, 2) = GRD_ColorMap.BackColor
    End Sub
    Private Sub CHK_ShowValueOnWorkspace_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ShowValueOnWorkspace.CheckedChanged
        ' Unlike the other handlers, this runs even while LoadFlag is set, so restoring the
        ' checkbox also refreshes the pipe text.
        LocalColorMapInfo.AddValueToWorkspace = CHK_ShowValueOnWorkspace.Checked
        LayerApplySelectedTextParameters(ComponentData.objtypesEnum.objtypePipe, -1)
    End Sub

    Private Sub PIC_UserDefined_MouseHover(sender As Object, e As EventArgs) Handles PIC_UserDefined.MouseHover
        ShowTooltip("User Defined Color Map", "The automatically generated color map was edited." & vbCrLf &
                    "Grid values will no longer be automatically updated when selections change, until Generate is clicked.",
                    PIC_UserDefined.Image)
    End Sub
    Private Sub ShowTooltip(Title As String, Tip As String, Optional Image As Bitmap = Nothing)
        'Unique Tooltip control so that text will wrap.
        Dim myPoint As Point = Cursor.Position
        ' These offsets place the hint up and to the right of the cursor.
        myPoint.X += 10 'move 10 pixels to the right of the mouse
        myPoint.Y += -30 'move 30 pixels up from the mouse

        Dim TTargs As New ToolTipControllerShowEventArgs
        TTargs.AllowHtmlText = DefaultBoolean.True
        TTargs.Title = Title
        TTargs.ToolTip = Tip
        TTargs.ImageOptions.Image = Image
        TTargs.ShowBeak = True
        ' AutoHide is off, so the hint stays until HideHint runs on MouseLeave or on entering the
        ' form or GroupBox2.
        TTargs.AutoHide = False
        TTController.ShowHint(TTargs, myPoint)
    End Sub
    Private Sub PIC_UserDefined_MouseLeave(sender As Object, e As EventArgs) Handles PIC_UserDefined.MouseLeave
        TTController.HideHint()
    End Sub
    Private Sub PIC_GridInfo_MouseHover(sender As Object, e As EventArgs) Handles PIC_GridInfo.MouseHover
        ShowTooltip("Color Map Grid", "The Maximum, Minimum, and Number of Conditions are used to find the best regular interval of values for the chosen parameter." _
                    & vbCrLf & vbCrLf & vbCrLf &
                    "Each pipe value is evaluated against the conditions, from top to bottom." & vbCrLf & vbCrLf &
                    "The first condition that is satisfied will be the color that is applied to the pipe." & vbCrLf & vbCrLf &
                    "If the pipe does not satisfy any condition, the current layer color is applied." & vbCrLf)
    End Sub
    Private Sub WorkspaceLayers_ColorMap_Form_MouseEnter(sender As Object, e As EventArgs) Handles GroupBox2.MouseEnter, Me.MouseEnter
        ' Entering the surrounding form or group box also hides any open hint, in case MouseLeave
        ' did not fire.
        TTController.HideHint()
    End Sub

    Private Sub BTN_DefaultLocation_Click(sender As Object, e As EventArgs) Handles BTN_DefaultLocation.Click
        Dim msg As New StringBuilder
        msg.Append("All current text locations will be reset to ").Append(RENVEVIAAppName).AppendLine(" default values.").
            AppendLine("Do you want to continue?")
        Dim dr As DialogResult = ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me)
        ' Every pipe from index 1 to MaxPipeIndex, and every junction from 1 to MaxJctIndex, is
        ' flagged for its default label location, and its label is redrawn.
        If dr = DialogResult.Yes Then
            For i As Integer = 1 To MaxPipeIndex
                PipeObj(i).WSLabelDefaultLocation = True
                PipeObj(i).UpdateLabel(True)
            Next
            For i As Integer = 1 To MaxJctIndex
                JctObj(i).WSLabelDefaultLocation = True
                JctObj(i).UpdateJctLabel(True)
            Next
        End If
    End Sub


#End Region

End Class
