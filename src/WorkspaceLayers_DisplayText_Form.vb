' Builds the panel where a user picks which output parameters are shown as text next to pipes or
' junctions on the workspace. On load the control is hidden while fonts, styles and label
' positions are set up. Load_ParamGrids then fills the available-parameter grid one group at a
' time and loads the current selections. Each group loader sorts its rows by display name and
' stores "group|index" as the row data. The unit text goes in hidden column 2, with the unit
' number kept as that cell's data. LoadFlag stays True while the grids are filled, so grid events
' can tell loading apart from user edits.
Option Compare Text

Imports C1.Win.C1FlexGrid.Classic

Partial Class WorkspaceLayers_DisplayText_Form
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents txtFilter As System.Windows.Forms.TextBox
    Friend WithEvents PNL_SelectedParamButtoms As System.Windows.Forms.Panel
    Friend WithEvents mSelectedParams As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mClearAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mSameUnits As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mPreferredUnits As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TIM_Tooltip As System.Windows.Forms.Timer
    Friend WithEvents BTN_SaveDisplayTextPrefs As System.Windows.Forms.Button
    Friend WithEvents BTN_LoadDisplayTextPrefs As System.Windows.Forms.Button
    Public WithEvents BTN_MoveParameter_Up As System.Windows.Forms.Button
    Public WithEvents BTN_MoveParameter_Down As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btn_Defaults As AFTButtonSplit
    Friend WithEvents mDefaults As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents m_SaveAsUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_SetToUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_SetToApp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator

    Private Sub VisualOptionsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        SetFonts(Me)
        ' Kept hidden while the layout and both grids are built, so the user never sees a
        ' half-filled form; it is shown again as the last step.
        Me.Visible = False
        Dim sizes(4) As Integer
        ' In EXE_Mode, an error in any later step is skipped, so the form still opens with
        ' whatever loaded.
        If EXE_Mode Then On Error Resume Next

        Me.Size = New Point(755, 680)
        txtFilter.Text = "<" & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Filter") & ">"
        ArrangeForm()
        FORMVisual.UpdateLabelLocations()

        LoadGroupIcons()
        ' Raised around the grid load and cleared at the end; Load_ParamGrids also saves and
        ' restores this flag itself.
        LoadFlag = True
        Load_ParamGrids()
        If VisualOutput.Font Is Nothing Then
            VisualOutput.Font = WorkspacePref.WkspFont
        End If
        ' The menu caption is built from the running application's number, so it names the
        ' application whose defaults it applies.
        m_SetToApp.Text = "Set To " & GetAppNameFromNumber(GetAppNumber())
        RefreshCheckBox = True
        CheckedByUser = True
        ResetDBFlag = False
        ' Loading is finished here, so later check-box changes are treated as user actions.
        LoadFlag = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Me.Visible = True
    End Sub

    ''' <summary>
    ''' After a Yes answer, every pipe (1 to MaxPipeIndex) and every junction (1 to MaxJctIndex) is
    ''' flagged to use its default label location and its label is redrawn at once. A No answer
    ''' changes nothing.
    ''' </summary>
    Private Sub BTN_DefaultLocation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim sb As New System.Text.StringBuilder()
        sb.Append("All current text locations will be reset to ").Append(RENVEVIAAppName).AppendLine(" default values.").AppendLine("Do you want to continue?")
        Dim ans As System.Windows.Forms.DialogResult = ShowMessage(sb, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me)

        If ans = System.Windows.Forms.DialogResult.Yes Then
            For Index As Integer = 1 To MaxPipeIndex
                PipeObj(Index).WSLabelDefaultLocation = True
                PipeObj(Index).UpdateLabel(True)
            Next

            For Index As Integer = 1 To MaxJctIndex
                JctObj(Index).WSLabelDefaultLocation = True
                JctObj(Index).UpdateJctLabel(True)
            Next
        End If
    End Sub

    Private Sub VisualOptionsForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
        Dim KeyCode As Integer = eventArgs.KeyCode
        ' KeyData divided by 65536 moves the modifier bits down; the result is not used below.
        Dim Shift As Integer = eventArgs.KeyData \ 65536

        ' Control takes precedence: a Ctrl+Shift press sets only CtrlPressed. Both flags are only
        ' ever set to True here, never cleared.
        If eventArgs.Control Then
            CtrlPressed = True
        ElseIf eventArgs.KeyData = Keys.Shift + Keys.ShiftKey Then
            ShiftPressed = True
        End If

    End Sub
    Private Sub VisualOptionsForm_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Sub ArrangeForm()
        SetFormStyles(Me, Nothing)
    End Sub

    Private Sub Load_ParamGrids()
        If EXE_Mode Then On Error Resume Next
        ' The caller's LoadFlag is saved and restored at the end, so a call made while already
        ' loading leaves the flag True.
        Dim PrevLoadFlag As Boolean = LoadFlag
        LoadFlag = True
        Initialize_GRD_Results(GRD_AvailableParameters)
        ' Resets the remembered mouse cell, so no stale position is used against the rebuilt rows.
        MouseRow_AvailableParams = 0
        MouseCol_AvailableParams = 0
        Initialize_GRD_Selections(GRD_SelectedParameters)
        ' The usage mode picks the groups: pipe groups (steady-state, max/min, and optional forces
        ' and slurry) or junction, pump and valve summary groups.
        If Usage = FormUsage.Pipes Then
            LoadParamGridGroupFromParamObject("Commonly Used Pipe Parameters", ComponentData.OutputParamGroupEnum.paramGroupPipeSpecial, PipeSpecialParamCount, PipeSpecialParams)
            LoadParamGridGroupFromParamObjectTransient("Pipe Max/Min Parameters", ComponentData.OutputParamGroupEnum.paramGroupPipeTransient, PipeTransParamCount, PipeTransOutputParams)
            ' The forces group is added only when at least one force set exists.
            If ForceSetManager.NumberofForceSets > 0 Then
                LoadParamGridGroupFromParamObject("Forces", ComponentData.OutputParamGroupEnum.paramGroupForces, ForceSumParamCount, ForceSumOutputParams)
            End If
            LoadParamGridGroupFromParamObject("Pipe Parameters (Steady-State)", ComponentData.OutputParamGroupEnum.paramGroupPipe, PipeParamCount, PipeOutputParams)
            If SSLEnabled Then
                LoadParamGridGroupFromParamObject("Pipe Slurry Parameters (Steady-State)", ComponentData.OutputParamGroupEnum.paramGroupSlurry, SlurryParamCount, SlurryOutputParams)
            End If
        Else
            LoadParamGridGroupFromParamObject("Commonly Used Junction Parameters", ComponentData.OutputParamGroupEnum.paramGroupJctSpecial, JctSpecialParamCount, JctSpecialParams)
            LoadParamGridGroupFromParamObject("Junction Parameters (Steady-State)", ComponentData.OutputParamGroupEnum.paramGroupJct, JctParamCount, JctOutputParams)
            LoadParamGridGroupFromParamObject("Pump Summary Parameters (Steady-State)", ComponentData.OutputParamGroupEnum.paramGroupPmpSmry, PumpSumParamCount, PumpSumOutputParams)
            LoadParamGridGroupFromParamObject("Valve Summary Parameters (Steady-State)", ComponentData.OutputParamGroupEnum.paramGroupValveSmry, ValveSumParamCount, ValveSumOutputParams)
        End If
        SizeGridGeneric(GRD_AvailableParameters, 10)
        GRD_AvailableParameters.set_ColWidth(0, 55)
        SizeGridGeneric(GRD_SelectedParameters, 10)
        GRD_SelectedParameters.set_ColWidth(0, 24)
        ' Column 2 holds the unit text and unit number. It stays hidden here, but its values are
        ' still read from the cells.
        GRD_AvailableParameters.set_ColHidden(2, True)

        ' Parameter rows carry "group|index" row data, so only rows whose data has no "|" are
        ' collapsed. This starts each group folded.
        For Row As Integer = 0 To GRD_AvailableParameters.Rows - 1
            If GRD_AvailableParameters.get_RowData(Row).ToString.Split("|"c).Length = 1 Then
                GRD_AvailableParameters.set_IsCollapsed(Row, True)
            End If
        Next
        LoadSelectedParameters()
        LoadFlag = PrevLoadFlag
    End Sub

    Private Sub LoadParamGridGroupFromParamObject(ByVal GroupName As String, ByVal GroupEnum As ComponentData.OutputParamGroupEnum, ByVal NumParams As Integer, ByVal ParamGroup() As OutputParameter, Optional ByVal isInputParam As Boolean = False, Optional ByVal isPipe As Boolean = False)
        ' When the model has no object of this group's type, nothing is added, not even the entry
        ' in ParamGroupAvailable.
        If GetNumObjType(GroupEnum) = 0 Then Exit Sub 'no pipes in model

        ' Zero parameters means no header row. The loop below then adds nothing.
        If NumParams > 0 Then ' If numparams=0 the group header will not be displayed
            CommonControls.AddCheckBoxGridHeaderSection(GRD_AvailableParameters, GroupName)
        End If
        Dim outgrid As SortedList(Of String, String) = New SortedList(Of String, String)
        Dim outgridunits As SortedList(Of String, Integer) = New SortedList(Of String, Integer)
        Dim duplicateList As New List(Of String)

        For Index As Integer = 1 To NumParams
            With ParamGroup(Index)
                ' A parameter is listed only if its DisplayStatus is zero or more. For
                ' input-parameter groups, InputType must also be true.
                If .DisplayStatus >= 0 And (If(isInputParam, .InputType, True)) Then
                    ' Name parameters are left out of the pick list.
                    If IsNameParam(GroupEnum, Index) Then Continue For
                    If outgrid.ContainsKey(.OutputCtrlName) Then
                        ' A repeated display name gets trailing spaces so the sorted list accepts
                        ' it as a separate key. Both rows then show, and their row data
                        ' ("group|index") still tells them apart.
                        Dim dupKey As String = .OutputCtrlName & " "
                        ' For example, a third "Velocity" becomes "Velocity  " with two spaces,
                        ' because "Velocity" and "Velocity " are already taken.
                        While outgrid.ContainsKey(dupKey)
                            dupKey &= " "
                        End While
                        outgrid.Add(dupKey, "" & CInt(GroupEnum).ToString & "|" & Index.ToString)
                        ' Each duplicate is recorded as "name|group|index". All of them are
                        ' written to the log together in one entry.
                        duplicateList.Add(.OutputCtrlName & "|" & CInt(GroupEnum).ToString & "|" & Index.ToString)
                        outgridunits.Add(dupKey, .UnitType)
                    Else
                        outgrid.Add(.OutputCtrlName, "" & CInt(GroupEnum).ToString & "|" & Index.ToString)
                        outgridunits.Add(.OutputCtrlName, .UnitType)
                    End If
                End If
            End With
        Next
        Dim s As String = ""
        For Each str As String In duplicateList
            s &= str & vbNewLine
        Next
        If (duplicateList.Count > 0) Then
            WriteLog(New Exception("Display Text Duplicate Parameters: " & s))
        End If
        ' SortedList enumerates in key order, so rows appear alphabetically within the group, not
        ' in parameter-index order.
        For Each pair As KeyValuePair(Of String, String) In outgrid
            CommonControls.AddCheckBoxGridRow(GRD_AvailableParameters, pair.Key, 0, 0, 0, "", True, pair.Value)
            With GRD_AvailableParameters
                Dim unitVal As Integer = outgridunits(pair.Key)
                ' A unit type of -1 gets no unit text. The -1 is still stored as cell data, so
                ' later code can read it.
                If unitVal > -1 Then
                    .set_TextMatrix(.Rows - 1, 2, GetCustomDisplayUnit(CShort(unitVal), ComponentData.ParameterData.PreferredUnits(unitVal)))
                End If
                .set_Cell(CellPropertySettings.flexcpData, .Rows - 1, 2, unitVal)
                .set_Cell(CellPropertySettings.flexcpChecked, .Rows - 1, 0, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
            End With
        Next
        ' The header is found from the last row added, and its check box is cleared, so a freshly
        ' loaded group starts fully unchecked.
        GRD_AvailableParameters.set_Cell(CellPropertySettings.flexcpChecked, GetGroupHeaderRowFromChildRow(GRD_AvailableParameters, GRD_AvailableParameters.Rows - 1), 0, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
        ParamGroupAvailable.Add(GroupEnum)
    End Sub

    Private Sub LoadParamGridGroupFromParamObjectTransient(ByVal GroupName As String, ByVal GroupEnum As ComponentData.OutputParamGroupEnum, ByVal NumParams As Integer, ByVal ParamGroup() As OutputParameter, Optional ByVal isPipe As Boolean = True)
        ' As with steady-state groups, a model with no objects of this type adds neither rows nor
        ' the ParamGroupAvailable entry.
        If GetNumObjType(GroupEnum) = 0 Then Exit Sub 'no pipes in model

        If NumParams > 0 Then ' If numparams=0 the group header will not be displayed
            CommonControls.AddCheckBoxGridHeaderSection(GRD_AvailableParameters, GroupName, , , , False)
        End If
        Dim outgrid As SortedList(Of String, String) = New SortedList(Of String, String)
        Dim outgridunits As SortedList(Of String, Integer) = New SortedList(Of String, Integer)

        For Index As Integer = 1 To NumParams
            With ParamGroup(Index)
                ' Parameters whose SpecialOptions equal 7 are skipped unless SSLEnabled is set.
                If SSLEnabled = False AndAlso .SpecialOptions = 7 Then Continue For
                ' Only parameters that IsPipeParamMaxMin accepts are listed, and each one yields
                ' two rows: a "Max" row and a "Min" row, with the prefixes taken from the language
                ' strings.
                If .DisplayStatus >= 0 And IsPipeParamMaxMin(.ID) Then
                    Dim maxKey As String = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max") & " " & .OutputCtrlName
                    Dim minKey As String = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min") & " " & .OutputCtrlName
                    ' Both keys are padded together, so a Max/Min pair keeps matching names even
                    ' when either one collides.
                    While outgrid.ContainsKey(maxKey) OrElse outgrid.ContainsKey(minKey)
                        maxKey &= " "
                        minKey &= " "
                    End While
                    outgrid.Add(maxKey, "" & CInt(GroupEnum).ToString & "|" & Index.ToString)
                    ' The Min row stores the negated index. For example, index 3 gives "group|3"
                    ' for Max and "group|-3" for Min, so the sign tells the two rows apart.
                    outgrid.Add(minKey, "" & CInt(GroupEnum).ToString & "|" & CStr(-CDbl(Index.ToString)))
                    outgridunits.Add(maxKey, .UnitType)
                    outgridunits.Add(minKey, .UnitType)
                End If
            End With
        Next
        For Each pair As KeyValuePair(Of String, String) In outgrid
            CommonControls.AddCheckBoxGridRow(GRD_AvailableParameters, pair.Key, 0, 0, 0, "", True, pair.Value)
            With GRD_AvailableParameters
                Dim unitVal As Integer = outgridunits(pair.Key)
                If unitVal > -1 Then
                    .set_TextMatrix(.Rows - 1, 2, GetCustomDisplayUnit(CShort(unitVal), ComponentData.ParameterData.PreferredUnits(unitVal)))
                End If
                .set_Cell(CellPropertySettings.flexcpData, .Rows - 1, 2, unitVal)
                .set_Cell(CellPropertySettings.flexcpChecked, .Rows - 1, 0, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
            End With
        Next
        ' Clears the check box on this group's header, found from the last row added.
        GRD_AvailableParameters.set_Cell(CellPropertySettings.flexcpChecked, GetGroupHeaderRowFromChildRow(GRD_AvailableParameters, GRD_AvailableParameters.Rows - 1), 0, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
        ParamGroupAvailable.Add(GroupEnum)
    End Sub

    Private Sub LoadPipeDesignRequirementsIntoParamGrid()
    End Sub

End Class
