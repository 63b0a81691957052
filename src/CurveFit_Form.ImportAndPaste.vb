Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Unit selector for the material density; BTN_DensityConversion_Click sets its selection from
    ''' the conversion dialog's unit text.
    ''' </summary>
    Public WithEvents CMB_MaterialDensityUnits As AFTUnitComboBox

#Region "Special Property Procedures"

#End Region

    ''' <summary>
    ''' Deletes the selected pump configuration after the user confirms. Only a leaf tree node that
    ''' has a parent, with a nonzero current configuration, reaches the prompt. The tree rebuild,
    ''' field clearing, deselection and tab disabling below run whether the user answers Yes or No.
    ''' </summary>
    Private Sub BTN_Delete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Delete.Click
        Dim ThisPumpConfig As PumpConfig
        Dim MsgText As System.Text.StringBuilder
        Dim MsgResult As System.Windows.Forms.DialogResult

        ' The error trap is turned on only in EXE_Mode; in other modes errors from this handler
        ' are raised.
        If EXE_Mode Then
            On Error Resume Next
        End If
        If TVW_PumpConfigs.SelectedNode Is Nothing Then
            Exit Sub
        End If

        ' A node that has child nodes is never deleted here; only leaf nodes qualify.
        If TVW_PumpConfigs.SelectedNode.Nodes.Count > 0 Then
            Exit Sub
        End If

        ' A root node (no parent) is also never deleted.
        If TVW_PumpConfigs.SelectedNode.Parent Is Nothing Then
            Exit Sub
        End If

        ' A current configuration index of 0 is treated as nothing selected, so there is nothing
        ' to delete.
        If mvarCurrentConfig = 0 Then Exit Sub

        'make sure the user indeed wants to delete
        ThisPumpConfig = mvarPumpConfig(mvarCurrentConfig)
        MsgText = New System.Text.StringBuilder()
        MsgText.AppendLine("Are you sure you want to delete the following configuration?")
        ' Three spaces indent the configuration description under the question line.
        MsgText.Append(" "c, 3)

        ' Compressor maps describe the configuration by speed and map type. Other component types
        ' use RPM plus impeller diameter. A negative RPM means the speed is unspecified.
        If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
            If ThisPumpConfig.RPM < 0 Then
                MsgText.AppendLine("Unspecified Speed")
            Else
                MsgText.Append(ThisPumpConfig.RPM.ToString())
                ' The label follows the number on the same line, e.g. RPM 3000 with a corrected
                ' map gives "3000 Corrected Speed".
                If ThisPumpConfig.CompressorMapType = CompressorMapTypeEnum.TYPE_CORRECTED Then
                    MsgText.AppendLine(" Corrected Speed")
                ElseIf ThisPumpConfig.CompressorMapType = CompressorMapTypeEnum.TYPE_NONDIMENSIONAL Then
                    MsgText.AppendLine(" Non-dimensional Speed")
                End If
            End If
            MsgText.Append(" "c, 3)
        Else
            If ThisPumpConfig.RPM < 0 Then
                MsgText.AppendLine("Unspecified RPM")
            Else
                ' For example RPM 1750 produces the line "1750 RPM".
                MsgText.Append(ThisPumpConfig.RPM.ToString())
                MsgText.AppendLine(" RPM")
            End If
            MsgText.Append(" "c, 3)

            ' A negative diameter or missing units both count as unspecified. String.IsNullOrEmpty
            ' also covers units that are Nothing, so Trim below is only reached with text present.
            If ThisPumpConfig.ImpellerDia < 0.0# Or String.IsNullOrEmpty(ThisPumpConfig.ImpellerDiaUnits) Then
                MsgText.AppendLine("Unspecified Dia.")
            Else
                MsgText.Append(ThisPumpConfig.ImpellerDia.ToString())
                MsgText.Append(" ")
                ' The stored unit text is trimmed and mapped to its display form, e.g. a diameter
                ' of 10.5 is shown as "10.5 " followed by that unit.
                MsgText.AppendLine(GetCustomDisplayUnit(eUnitType.utLength, ThisPumpConfig.ImpellerDiaUnits.Trim()))
            End If
        End If

        ' Button2 (No) is the default button, so pressing Enter does not delete.
        MsgResult = CodeBase.ShowMessage(MsgText.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)
        ThisPumpConfig = Nothing
        If MsgResult = System.Windows.Forms.DialogResult.Yes Then
            RemovePumpConfig(mvarCurrentConfig)
        End If
        ' Only the multiple-configuration layout has a tree to rebuild. The Simple method option
        ' becomes available again once at most one configuration remains.
        If mvarConfigType = pumpconfigtype.configMultiple Then
            BuildConfigTree()
        End If
        If mvarNumPumpConfigs <= 1 Then OPT_ConfigurationMethod_Simple.Enabled = True
        ClearPumpConfig()
        ' Resetting the index makes the guard above block another delete until a new configuration
        ' is selected.
        mvarCurrentConfig = Nothing
        BTN_Delete.Enabled = False
        TVW_PumpConfigs.SelectedNode = Nothing
        EnableTabs(False)
    End Sub
    ''' <summary>
    ''' Opens the weight/density conversion dialog modally. Its density text and unit are copied
    ''' into this form only when the dialog was not cancelled.
    ''' </summary>
    Private Sub BTN_DensityConversion_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_DensityConversion.Click
        If EXE_Mode Then
            On Error Resume Next
        End If
        WeightDensityConversion_Form.ShowDialog(Me)
        With WeightDensityConversion_Form
            If Not .Cancelled Then
                Me.TXT_MaterialDensity.Text = .TXT_MaterialDensity.Text
                ' The unit is matched by its text in this form's own unit list, not by index,
                ' because the two combo boxes are separate lists.
                Me.CMB_MaterialDensityUnits.SelectedIndex = Find_ComboBox_ListIndex(Me.CMB_MaterialDensityUnits, .CMB_DensityUnits.Text)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Records that the edit menu applies to the data grid; ImportFile later clears the grid named
    ''' by CurrentEditGrid. The menu opens just below the clicked button.
    ''' </summary>
    Private Sub BTN_EditGrid_Click(ByVal Sender As Object, ByVal eventArgs As System.EventArgs) Handles BTN_EditGrid.Click
        CurrentEditGrid = EditGridEnum.editgridData
        mEditGrid.Show(Sender, 0, CType(Sender, Button).Height)
    End Sub

    ''' <summary>
    ''' Graphing reuses the curve-fit handler. It first checks that the first column marked as the
    ''' dependent Y column holds data. If no column is marked Y, ColWithY stays 0 and column 0 is
    ''' checked.
    ''' </summary>
    Private Sub BTN_GraphXYData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_GraphXYData.Click
        Dim X, ColWithY, NumRows As Integer
        ColWithY = Nothing
        For X = 0 To NumDataCols - 1
            If ColDependantType(X) = colDependantTypeEnum.colDependantY Then
                ColWithY = X
                Exit For
            End If
        Next X
        If DataExistsForColumn(ColWithY, NumRows) Then
            BTN_PerformCurveFit_Click(BTN_PerformCurveFit, New EventArgs)
        Else
            CodeBase.ShowMessage("No data to graph.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
        End If
    End Sub

    Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click
        HelpSource.AFTHelp(HelpContextID).OpenHelpFile()
    End Sub

    ''' <summary>
    ''' Imports tabular data from a file chosen by the user. It builds a description of the expected
    ''' columns for the current form usage, then lets the user pick the separator and header
    ''' handling. It loads the file into the matching grid, strips non-numeric cells and resizes the
    ''' grid.
    ''' </summary>
    Private Sub ImportFile()
        Dim DialogResult As System.Windows.Forms.DialogResult, FileName As String
        Dim StartRow, SepType As Integer, ignFlag As Boolean, RowWithHeaders As Integer
        Dim FileFormatStr As String
        Dim ImportRaw_Form As ImportFileFormat_Form
        ' Errors are collected in Err instead of raised, so the dialog result can be checked
        ' through Err.Number below.
        On Error Resume Next

        DialogResult = DisplayOpenFileDialog("Import File", _
         "All (*.*)|*.*|Text (*.txt)|*.txt|Data (*.dat)|*.dat|CSV (*.csv)|*.csv", _
         "csv", "*.csv", Me)
        ' A cancelled dialog exits before the error check, so cancelling never shows an error
        ' message.
        If DialogResult = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

        If Err.Number <> 0 Then
            Dim ErrMessage As New System.Text.StringBuilder()
            ErrMessage.AppendLine("The following error occurred while opening file:")
            ErrMessage.AppendLine()
            ErrMessage.Append(" "c, 6)
            ErrMessage.AppendLine(CMDialogErrorCheck(Err.Number))

            CodeBase.ShowMessage(ErrMessage.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error, Me)
            Exit Sub
        End If

        If EXE_Mode Then
            On Error Resume Next
        End If

        'clear the appropriate grid object
        ClearGrid(CurrentEditGrid)
        ' The chosen path is read back from the MDI form's shared open dialog rather than from the
        ' helper's return value.
        FileName = FORMMDI.CMDialogOpen.FileName
        StartRow = 0

        'start of import process
        Select Case mvarFormUsageType
            ' FileFormatStr lists the expected column headings, comma-separated, for display in
            ' the format dialog. For pumps it holds four headings (flow, two pressure forms,
            ' efficiency), matching the 4 columns imported below.
            Case formusageEnum.formusagePump
                FileFormatStr = FlowParameterText(FlowType, 1) & ", " & _
                PressureParameterText(PressureType, 0, 1, False) & ", " & _
                PressureParameterText(PressureType, 0, 1, True) & ", " & _
                EfficiencyParameterText(PowerType, 1)
            Case formusageEnum.formusageNonPumpJct
                FileFormatStr = FlowParameterText(FlowType, 1) & ", " & _
                                PressureParameterText(PressureType, 0, 1, False)
            Case formusageEnum.formusageFluidProperties
                ' Independent variable type 2 uses properties 0, 1, 6 and 7, giving five headings.
                ' Other types use properties 0 to 4, giving six headings. These counts match the 5
                ' and 6 columns passed to the import for the same cases.
                If mvarFluidObj.IndependentVariableType <> 2 Then
                    FileFormatStr = FluidIndVarText(mvarFluidObj.IndependentVariableType, True, 1) & ", " & _
                                    GetFluidPropertyText(0, True) & ", " & _
                                    GetFluidPropertyText(1, True) & ", " & _
                                    GetFluidPropertyText(2, True) & ", " & _
                                    GetFluidPropertyText(3, True) & ", " & _
                                    GetFluidPropertyText(4, True)
                Else
                    FileFormatStr = FluidIndVarText(mvarFluidObj.IndependentVariableType, True, 1) & ", " & _
                                    GetFluidPropertyText(0, True) & ", " & _
                                    GetFluidPropertyText(1, True) & ", " & _
                                    GetFluidPropertyText(6, True) & ", " & _
                                    GetFluidPropertyText(7, True)
                End If
            Case formusageEnum.formusageInsulationProperties
                FileFormatStr = FluidIndVarText(0, True, 1) & ", " & _
                                          GetInsulationPropertyText(1, True)
            Case formusageEnum.formusagePipeProperties
                FileFormatStr = FluidIndVarText(0, True, 1) & ", " & _
                                          GetPipeMaterialPropertyText(1, True)
            Case formusageEnum.formusageSpecialValve
                FileFormatStr = "Flow Parameter, Pressure Ratio"
            Case formusageEnum.formusageHexHeatRate
                FileFormatStr = FlowParameterText(FlowType, 1) & ", Heat Rate"
                'formusageHexHeatRate
            Case formusageEnum.formusageReliefValve
                FileFormatStr = PressureParameterText(PressureType, 0, 1, False) & ", Cv"
                'formusageReliefValve
            Case formusageEnum.formusageSolidProperties
                ' Solid-property headings are taken from the mesh grid's header row. Embedded line
                ' breaks become spaces so each heading stays on one line.
                FileFormatStr = GRD_MeshData.get_TextMatrix(0, 1).Replace(vbCrLf, " ") & ", " & _
                                GRD_MeshData.get_TextMatrix(0, 2).Replace(vbCrLf, " ")
            Case formusageEnum.formusageNSLPowerLaw
                FileFormatStr = "Shear Rate, Shear Stress"
            Case formusageEnum.formusageNSLBinghamPlastic
                FileFormatStr = "Shear Rate, Shear Stress"
            Case formusageEnum.formusageNSLHerschelBulkley
                FileFormatStr = "Shear Rate, Shear Stress"
        End Select

        ' ShowPumpFormat loads the file name and heading text into the dialog before it is shown
        ' modally.
        ImportRaw_Form = New ImportFileFormat_Form
        ImportRaw_Form.ShowPumpFormat(FileName, FileFormatStr)

        DialogResult = ImportRaw_Form.ShowDialog(Me)
        If DialogResult <> System.Windows.Forms.DialogResult.OK Then
            ImportRaw_Form.Dispose()
            Exit Sub
        End If

        ' The separator and first-line choices must be read before Dispose, which runs on both the
        ' OK and the cancel path.
        SepType = ImportRaw_Form.Separator
        ignFlag = ImportRaw_Form.IgnoreFirstLine
        ImportRaw_Form.Dispose()
        ' RowWithHeaders starts at -1. The check after the import treats a value still at -1 by
        ' clearing the remembered file name.
        RowWithHeaders = -1

        Select Case mvarFormUsageType
            Case formusageEnum.formusagePump
                ' The first number after RowWithHeaders matches the heading count built above for
                ' the same usage (4 here). The other numbers vary by usage and are passed as they
                ' stand.
                ImportRawDataFromFile(GRD_Data, FileName, StartRow, SepType, ignFlag, _
                                      RowWithHeaders, 4, -1, 3, -1, False)
            Case formusageEnum.formusageNonPumpJct,
                 formusageEnum.formusageSpecialValve, _
                 formusageEnum.formusageHexHeatRate, _
                 formusageEnum.formusageReliefValve
                ImportRawDataFromFile(GRD_Data, FileName, StartRow, SepType, ignFlag, RowWithHeaders, _
                                      2, -1, 3, -1, False)
            Case formusageEnum.formusageFluidProperties
                If mvarFluidObj.IndependentVariableType <> 2 Then
                    ImportRawDataFromFile(GRD_Data, FileName, StartRow, SepType, ignFlag, RowWithHeaders, _
                                          6, -1, 3, -1, False)
                Else
                    ImportRawDataFromFile(GRD_Data, FileName, StartRow, SepType, ignFlag, RowWithHeaders, _
                                          5, -1, 3, -1, False)
                End If
            Case formusageEnum.formusageInsulationProperties
                ImportRawDataFromFile(GRD_Data, FileName, StartRow, SepType, ignFlag, RowWithHeaders, _
                                      2, -1, 3, -1, False)
                'formusageInsulationProperties
            Case formusageEnum.formusagePipeProperties
                ImportRawDataFromFile(GRD_Data, FileName, StartRow, SepType, ignFlag, RowWithHeaders, _
                                      2, -1, 3, -1, False)
                'formusagePipeProperties
            Case formusageEnum.formusageSolidProperties
                ' Solid properties are imported into the mesh grid, not GRD_Data, with different
                ' trailing arguments from the other cases.
                ImportRawDataFromFile(GRD_MeshData, FileName, StartRow, SepType, ignFlag, _
                                      RowWithHeaders, 2, -1, 1, -1, False)
            Case formusageEnum.formusageCheckValveDecelData
                ImportRawDataFromFile(GRD_Data, FileName, StartRow, SepType, ignFlag, RowWithHeaders, _
                                      2, -1, 2, -1, False)
            Case formusageEnum.formusageNSLPowerLaw
                ImportRawDataFromFile(GRD_Data, FileName, StartRow, SepType, ignFlag, RowWithHeaders, _
                                      2, -1, 3, -1, False)
            Case formusageEnum.formusageNSLBinghamPlastic
                ImportRawDataFromFile(GRD_Data, FileName, StartRow, SepType, ignFlag, RowWithHeaders, _
                                                      2, -1, 3, -1, False)
            Case formusageEnum.formusageNSLHerschelBulkley
                ImportRawDataFromFile(GRD_Data, FileName, StartRow, SepType, ignFlag, RowWithHeaders, _
                                      2, -1, 3, -1, False)
        End Select

        ' Or evaluates both tests. The stored dialog file name is cleared when no file name was
        ' given or RowWithHeaders is still -1.
        If String.IsNullOrEmpty(FileName) Or RowWithHeaders = -1 Then
            FORMMDI.CMDialogOpen.FileName = ""
        Else
            If PumpConfigDataStatus > ConfigStatus.statusEditing Then PumpConfigDataStatus = ConfigStatus.statusEditing
        End If

        ' Non-numeric cells are stripped from the same grid that received the import.
        RemoveNonNumericInGrid( _
            If(mvarFormUsageType = formusageEnum.formusageSolidProperties, GRD_MeshData, GRD_Data), 3, -1, 1)

        ' Sizing, optional-column coloring and hiding apply only to GRD_Data, so the
        ' solid-properties mesh grid is left as imported.
        If mvarFormUsageType <> formusageEnum.formusageSolidProperties Then
            SizeGrid(True, False)
            ColorDataGridOptionalColumns()
            HideHiddenColumns()
        End If

        ' Imported data always leaves the configuration in the editing state, even if it was
        ' already lower.
        PumpConfigDataStatus = ConfigStatus.statusEditing
    End Sub

    ''' <summary>
    ''' Pastes tab-separated clipboard text into LocalGrid from the current row downward. It first
    ''' picks a target column range and grows the grid if the rows would not fit. It then writes the
    ''' text through the grid's Clip property and strips non-numeric cells. Any exception is
    ''' reported in a message box and not rethrown.
    ''' </summary>
    Private Sub PasteFromClipboard(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        Try

            Dim thisGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
            Dim ClipboardText As String
            Dim NumColsInClipboard, NumRowsInClipboard As Integer
            Dim NewEditRow As Integer
            Dim CarriageReturnPosition As Integer
            Dim ToCol, FromCol As Integer
            thisGrid = LocalGrid

            ClipboardText = My.Computer.Clipboard.GetText
            CarriageReturnPosition = ClipboardText.IndexOf(vbCrLf)
            If CarriageReturnPosition = -1 Then CarriageReturnPosition = ClipboardText.Length
            ' Columns are counted from tabs on the first line and rows from carriage returns. For
            ' example "1\t2\t3" CRLF "4\t5\t6" CRLF gives 3 columns and 2 rows. Without a final
            ' CRLF the last row is not counted.
            NumColsInClipboard = CountCharacterOccurence(ClipboardText.Substring(0, CarriageReturnPosition), vbTab) + 1
            NumRowsInClipboard = CountCharacterOccurence(ClipboardText, vbCr)

            ' For PAT components, an empty cell is inserted as the third cell of each pasted row.
            Dim RepositionColumns As List(Of Integer) = New List(Of Integer)()
            If PumpCompType = pumpcomptypeEnum.pumpcomptypePAT Then
                RepositionColumns.Add(3)
            End If

            ' Enough columns (including inserted ones) to fill the data columns pastes from column
            ' 1. Otherwise paste starts at the current column if it fits, or at column 1 if not.
            ' For example, with Cols = 5 and 2 clipboard columns, current column 3 gives columns 3
            ' to 4, and current column 4 gives columns 1 to 2.
            If NumColsInClipboard + RepositionColumns.Count >= thisGrid.Cols - 1 Then
                FromCol = 1
                ToCol = thisGrid.Cols - 1
            ElseIf NumColsInClipboard > 0 And thisGrid.Col + NumColsInClipboard - 1 <= thisGrid.Cols - 1 Then
                FromCol = thisGrid.Col
                ToCol = thisGrid.Col + NumColsInClipboard - 1
            ElseIf NumColsInClipboard > 0 Then
                FromCol = 1
                ToCol = NumColsInClipboard
            Else
                If thisGrid.Col = 0 Then thisGrid.Col = 1
                FromCol = thisGrid.Col
                ToCol = thisGrid.Cols - 1
            End If

            ' Pasting never starts inside the frozen header rows.
            If thisGrid.Row < LocalGrid.FrozenRows + 1 Then thisGrid.Row = LocalGrid.FrozenRows + 1
            ' With FrozenRows 1, Row 2, 10 clipboard rows and Rows 8, the needed last row 12
            ' exceeds 7. The grid is then asked for 10 data rows starting at row 2.
            If NumRowsInClipboard + thisGrid.Row > thisGrid.Rows - 1 Then ResetMaxGridRowsOnDataLoad(LocalGrid, NumRowsInClipboard + thisGrid.Row - LocalGrid.FrozenRows - 1, LocalGrid.FrozenRows + 1, True)

            If RepositionColumns.Count > 0 Then
                Dim ClipboardRows As List(Of List(Of String)) = New List(Of List(Of String))()
                ' Splitting on CR alone leaves each following line's LF at its start. The Trim of
                ' each cell below removes it.
                Dim SplitRows As String() = ClipboardText.Split(New Char() {ControlChars.Cr})
                For Each ThisLine As String In SplitRows
                    ' Empty lines and lines holding only a single tab are dropped.
                    If String.IsNullOrEmpty(ThisLine) OrElse (ThisLine.Length = 1 And ThisLine = vbTab) Then
                        Continue For
                    End If
                    ClipboardRows.Add(New List(Of String)(ThisLine.Split(New Char() {ControlChars.Tab})))
                    For X As Integer = 0 To ClipboardRows(ClipboardRows.Count - 1).Count - 1
                        If Not String.IsNullOrEmpty(ClipboardRows(ClipboardRows.Count - 1)(X)) Then ClipboardRows(ClipboardRows.Count - 1)(X) = ClipboardRows(ClipboardRows.Count - 1)(X).Trim()
                    Next X
                    For Each ColNum As Integer In RepositionColumns
                        ' The blank is inserted only in rows with at least ColNum cells. For
                        ' example a,b,c,d becomes a,b,(blank),c,d, while a two-cell row is left
                        ' unchanged.
                        If ClipboardRows(ClipboardRows.Count - 1).Count >= ColNum Then
                            ClipboardRows(ClipboardRows.Count - 1).Insert(ColNum - 1, "")
                        End If
                    Next
                Next

                ' The rows are rejoined with CRLF and tabs, the layout the Clip assignment below
                ' reads.
                ClipboardText = ""
                For rowNum As Integer = 0 To ClipboardRows.Count - 1
                    If rowNum <> 0 Then ClipboardText = ClipboardText & vbCrLf
                    For colNum As Integer = 0 To ClipboardRows(rowNum).Count - 1
                        If colNum <> 0 Then ClipboardText = ClipboardText & vbTab
                        ClipboardText = ClipboardText & ClipboardRows(rowNum)(colNum)
                    Next
                Next
            End If

            ' The selection spans from the current row to the last grid row over the chosen
            ' columns. Assigning Clip fills it from the text.
            thisGrid.Select(thisGrid.Row, FromCol, thisGrid.Rows - 1, ToCol)
            thisGrid.Clip = ClipboardText
            ' Commits any cell edit still open in the grid before the pasted values are cleaned.
            LocalGrid.FinishEditing(True)

            RemoveNonNumericInGrid(LocalGrid, 3, -1, 1)

            thisGrid = Nothing
            ' A status above editing is lowered to editing, so the pasted data counts as an edit
            ' in progress.
            If PumpConfigDataStatus > ConfigStatus.statusEditing Then PumpConfigDataStatus = ConfigStatus.statusEditing
        Catch ex As Exception
            CodeBase.ShowMessage(ex, Me, "")
        End Try
    End Sub
End Class
