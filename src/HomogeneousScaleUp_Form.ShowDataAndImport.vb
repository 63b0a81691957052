' Displays and edits a three-column data grid on a scale-up form: a flow value, a pressure value
' and a Laminar/Turbulent regime label per point, with grid rows 1 and 2 holding parameter names
' and units and data starting at row 3. ShowData copies a fluid's stored scale data into that grid
' and matches its stored pipe material, size and type against the library combo boxes, falling
' back to "(User Specified)" with a warning on any mismatch. SetupFormBeforeLoad prepares lists
' and defaults while LoadFlag is raised. Paste and file import both write into the grid from row
' 3, check the two numeric columns, normalise the regime text, and switch CHK_Turbulent off and on
' so that anything handling its state change runs again. Copy, the two clear commands and the Load
' handler cover clipboard export, confirmed clearing and accept-button and font setup.
Partial Class HomogeneousScaleUp_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the grid from CurrentFluidObj.NSLScaleData and the pipe combos from its NSLScale*
    ''' fields. The parameter is ByRef, and unsupported X or Y units are overwritten on the fluid
    ''' object itself, so calling this can change stored data as well as the display.
    ''' </summary>
    Friend Sub ShowData(ByRef CurrentFluidObj As Fluid)

        Dim DataPointIndex As Integer
        Dim TableRowIndex As Integer
        Dim Flag As Integer
        Dim CurrentCursor As System.Windows.Forms.Cursor
        Dim XDisplayUnits As String
        Dim YDisplayUnits As String
        Dim FlowParameterIndex As Integer
        Dim PressureParameterIndex As Integer
        ' Despite its name, this builder collects the pipe-mismatch message text; a non-empty
        ' result is what triggers the warning dialog further down.
        Dim GridStr As New Text.StringBuilder
        Dim PipeMaterialFound As Boolean
        Dim PipeSizeFound As Boolean
        Dim PipeTypeFound As Boolean
        Dim PipeInnerDiameterUnits As String
        Dim ReturnStatus As Boolean

        With CurrentFluidObj
            ' Four columns means column 0 plus data columns 1 to 3; the row count is not set here.
            GRD_Data.Cols = 4   'variable rows
            For DataPointIndex = 1 To .NSLScaleData.NumDataPoints
                ' The offset of 2 keeps rows 1 and 2 for headers, so point 1 lands in row 3 and
                ' point 10 in row 12.
                TableRowIndex = DataPointIndex + 2
                GRD_Data.set_TextMatrix(TableRowIndex, 1, CStr(.NSLScaleData.XValue(DataPointIndex)))
                GRD_Data.set_TextMatrix(TableRowIndex, 2, CStr(.NSLScaleData.YValue(DataPointIndex, 1)))
                ' The regime is stored as a number in the second Y value: CInt giving 0 means
                ' Laminar, and any other result, negative included, means Turbulent. CInt rounds,
                ' so 0.4 becomes 0 and shows as Laminar. The ElseIf is the exact complement, so
                ' every row gets one label.
                If CInt(.NSLScaleData.YValue(DataPointIndex, 2)) = 0 Then
                    GRD_Data.set_TextMatrix(TableRowIndex, 3, "Laminar")
                ElseIf CInt(.NSLScaleData.YValue(DataPointIndex, 2)) <> 0 Then
                    GRD_Data.set_TextMatrix(TableRowIndex, 3, "Turbulent")
                End If
            Next DataPointIndex


            'set up grid row 1
            Select Case GetUnitFamilyIndexFromUnitName(.NSLScaleData.XUnits)
                ' The unit family of the X units selects which FlowParameterText entry heads
                ' column 1; the same family number is used to look up the display unit.
                Case 5
                    FlowParameterIndex = 1
                    XDisplayUnits = GetCustomDisplayUnit(5, .NSLScaleData.XUnits)
                Case 3
                    FlowParameterIndex = 2
                    XDisplayUnits = GetCustomDisplayUnit(3, .NSLScaleData.XUnits)
                Case 4
                    FlowParameterIndex = 0
                    XDisplayUnits = GetCustomDisplayUnit(4, .NSLScaleData.XUnits)
                Case 39
                    FlowParameterIndex = 4
                    XDisplayUnits = GetCustomDisplayUnit(39, .NSLScaleData.XUnits)
                Case Else
                    'program assumes that the x-data is volume flow
                    'If x-data units is not volume flow, correct the displayed units accordingly
                    FlowParameterIndex = 2
                    ' The fallback replaces the fluid's stored XUnits with the preferred unit of
                    ' family 3, so the change outlives this display.
                    .NSLScaleData.XUnits = ParameterData.PreferredUnits(3)
                    XDisplayUnits = GetCustomDisplayUnit(3, .NSLScaleData.XUnits)
            End Select
            GRD_Data.set_TextMatrix(1, 1, FlowParameterText(FlowParameterIndex, 2))
            'set up grid row 1, col 2
            Select Case GetUnitFamilyIndexFromUnitName(.NSLScaleData.YUnits(1))
                Case 30
                    PressureParameterIndex = 4
                    YDisplayUnits = GetCustomDisplayUnit(30, .NSLScaleData.YUnits(1))
                Case 13
                    PressureParameterIndex = 6
                    YDisplayUnits = GetCustomDisplayUnit(13, .NSLScaleData.YUnits(1))
                ' Families 12 and 6 share parameter index 7, and the display unit is always looked
                ' up in family 12, even when the stored units belong to family 6.
                Case 12, 6 'If flow segment input is Pressure drop, item displayed in grid is Deltap
                    PressureParameterIndex = 7
                    YDisplayUnits = GetCustomDisplayUnit(12, .NSLScaleData.YUnits(1))
                Case Else
                    'program assumes that the y-data is pressure gradient
                    'If the y-data is not a supported pressure parameter, correct the displayed units accordingly
                    PressureParameterIndex = 4
                    ' Same fallback as for X: the stored Y units are replaced with the preferred
                    ' unit of family 30.
                    .NSLScaleData.YUnits(1) = ParameterData.PreferredUnits(30)
                    YDisplayUnits = GetCustomDisplayUnit(30, .NSLScaleData.YUnits(1))
            End Select
            GRD_Data.set_TextMatrix(1, 2, PressureParameterText(PressureParameterIndex, 2, 2, False))

            'set up grid row 2
            GRD_Data.set_TextMatrix(2, 1, XDisplayUnits)
            GRD_Data.set_TextMatrix(2, 2, YDisplayUnits)

            ' All three flags start True, so an empty material or a material that skips the size
            ' and type lookups never produces a mismatch message.
            PipeMaterialFound = True
            PipeSizeFound = True
            PipeTypeFound = True
            ' An empty stored material simply selects "(User Specified)" and leaves
            ' PipeMaterialFound True.
            If EmptyString(.NSLScaleMaterial) Then
                'check whether the using user specified option was checked
                ReturnStatus = Change_ComboBox_ListIndex(CMB_Material, "(User Specified)", False, False, False)
            Else
                'here .PipeMaterial is not empty
                'see if the pipe material text stored in the flow segment matches any of the pipe material library sections/props
                PipeMaterialFound = Change_ComboBox_ListIndex(CMB_Material, .NSLScaleMaterial, False, False, False)
                'if the pipe material was not found, set it to unspecified
                If Not PipeMaterialFound Then
                    ReturnStatus = Change_ComboBox_ListIndex(CMB_Material, "(User Specified)", False, False, False)
                End If
            End If

            ' Size and type are looked up only for a real library material; when the material is
            ' empty, missing or "(User Specified)", both flags keep their True start value.
            If Not EmptyString(.NSLScaleMaterial) And PipeMaterialFound And .NSLScaleMaterial <> "(User Specified)" Then
                'okay the user specified option was not checked and the material was found, so look for the pipe size
                PipeSizeFound = Change_ComboBox_ListIndex(CMB_Size, .NSLScaleSize, False, False, False)
                'next check the pipe type/schedule
                PipeTypeFound = Change_ComboBox_ListIndex(CMB_Type, .NSLScaleMaterialType, False, True, True)
            End If

            'set up the pipe, size, type message to user if any of the following are not found in the library
            If Not PipeMaterialFound Then
                'pipe material was not found, reset values to undefined
                GridStr.Append("Pipe material '").Append(.NSLScaleMaterial).Append("' not found in pipe material library.")

            ElseIf Not PipeSizeFound Then
                'pipe material found, reset values to undefined
                GridStr.Append("Pipe size '").Append(.NSLScaleSize).Append("' for material '").Append(.NSLScaleMaterial).Append("' not found in pipe material library.")

            ElseIf Not PipeTypeFound Then
                'pipe material and size were found, but the type/schedule was not, reset values to undefined
                GridStr.Append("Pipe type/schedule '").Append(.NSLScaleMaterialType).Append("' for material size '").Append(.NSLScaleMaterial).Append(" ").Append(.NSLScaleSize).Append("' not found in pipe material library.")

            End If

            'handle messages for all cases of pipe, size, type mismatches discovered
            'if message to user has not already been completed for a mismatched pipe, size, type combination
            If Not String.IsNullOrEmpty(GridStr.ToString) Then
                'set the pipe material to the unspecified option
                ReturnStatus = Change_ComboBox_ListIndex(CMB_Material, "(User Specified)", False, False, False)
                'complete the message to the user
                GridStr.AppendLine(" Pipe material set to 'Unspecified'.")
                GridStr.AppendLine()
                GridStr.Append("The cause is that the original pipe material library is no longer connected. To reestablish the pipe material connection to the library, cancel the Pipe Properties window and connnect to the original library in Library Manager.")
                ' The current cursor is saved and reset to the default arrow so the modal warning
                ' is not shown under a wait cursor, then restored afterwards.
                CurrentCursor = System.Windows.Forms.Cursor.Current
                System.Windows.Forms.Cursor.Current = Cursors.Default
                ShowMessage(GridStr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                System.Windows.Forms.Cursor.Current = CurrentCursor
            End If

            'load inner diameter, and units
            ReturnStatus = Change_ComboBox_ListIndex(CMB_InnerDiameterUnits, .NSLScaleIDUnits, False, False, False)
            ' When a pipe type is selected, only the units combo is selected again and
            ' TXT_InnerDiameter is left as it is.
            If CMB_Type.SelectedItem IsNot Nothing Then
                'if a pipe type is selected than show the inner diameter from the selected pipe.
                ReturnStatus = Change_ComboBox_ListIndex(CMB_InnerDiameterUnits, .NSLScaleIDUnits, False, False, False)
            Else
                'if a pipe type is not selected than load the inner diameter and units the where when the form was last closed.
                If CommonStrings.UnitsExist(.NSLScaleIDUnits) Then
                    ' The display text for family 10 is built first so that it can label a new
                    ' list entry if the stored units are not yet in the combo.
                    PipeInnerDiameterUnits = GetCustomDisplayUnit(10, .NSLScaleIDUnits)

                    ReturnStatus = Change_ComboBox_ListIndex(CMB_InnerDiameterUnits, .NSLScaleIDUnits, False, False, False)
                    ' A failed selection means the units are not in the list, so they are added
                    ' with that display text and then selected again.
                    If Not ReturnStatus Then
                        CMB_InnerDiameterUnits.AFTListAdd(PipeInnerDiameterUnits, .NSLScaleIDUnits, -1)
                        ReturnStatus = Change_ComboBox_ListIndex(CMB_InnerDiameterUnits, .NSLScaleIDUnits, False, False, False)
                    End If
                    ' The stored diameter is shown only when its units exist, keeping the number
                    ' paired with a unit.
                    TXT_InnerDiameter.Text = CStr(.NSLScaleID)
                End If

                ' If no unit ended up selected, the diameter box is emptied and the list is
                ' reloaded with the standard diameter units.
                If CMB_InnerDiameterUnits.SelectedItem Is Nothing Then
                    TXT_InnerDiameter.Text = ""
                    'load units into the menu
                    Units_Mod.Load_Diameter_Units(CMB_InnerDiameterUnits)
                End If
            End If
        End With
        SetConstantGridHeaders()

        ' Re-size rows 0 and 1
        SizeGridGeneric(GRD_Data, 10, 0, False, False)
        GRD_Data.set_ColWidth(1, 120)
        GRD_Data.set_ColWidth(2, 120)

    End Sub




    ''' <summary>
    ''' Resets form state and loads the combo lists before the form is shown. LoadFlag stays True
    ''' until the last step, so code that checks it can tell setup changes from user edits.
    ''' </summary>
    Friend Sub SetupFormBeforeLoad()

        Dim Flag As Boolean

        ' In EXE_Mode any failing step is skipped and setup carries on, so LoadFlag still returns
        ' to False at the end.
        If EXE_Mode Then On Error Resume Next
        GraphHasBeenCustomizedHere = False
        Cancelled = False
        LoadFlag = True
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        SetGridMaxRows(GRD_Data, 3)

        TAB_Data.SelectedTab = TAB_RawData
        ' Both material lists are loaded the same way and both start on "(User Specified)".
        LoadPipeMaterialsIntoList(CMB_Material, True, True, False)
        LoadPipeMaterialsIntoList(CMB_GraphPipeMaterial, True, True, False)
        Flag = Change_ComboBox_ListIndex(CMB_Material, "(User Specified)", False, False, False)
        Flag = Change_ComboBox_ListIndex(CMB_GraphPipeMaterial, "(User Specified)", False, False, False)

        ' The last-used material data is restored only when the material is user-specified and no
        ' inner diameter has been entered yet.
        If CMB_Material.Text = "(User Specified)" And String.IsNullOrEmpty(TXT_InnerDiameter.Text) Then
            SetLastMaterialData(CMB_Material, CMB_Size, CMB_Type)
        End If


        ArrangeForm()

        ClearOptions(FRM_GraphParameters)
        ' The default graph option and turbulent checkbox are set after ArrangeForm, while
        ' LoadFlag is still True.
        OPT_GraphParameter_Jm.Checked = True
        CHK_Turbulent.Checked = True
        System.Windows.Forms.Cursor.Current = Cursors.Default
        LoadFlag = False

    End Sub

    ''' <summary>
    ''' Pastes tab-separated clipboard text into the grid's data rows, then checks every data row;
    ''' any failure clears the whole grid and the graph.
    ''' </summary>
    Private Sub mPaste_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mPaste.Click
        Dim ErrorMessage As String
        Dim TotalValuesPasted As Long
        Dim clipstring As String
        Dim FirstLine As String
        Dim FarChrIndex As Long
        Dim StartColIndex As Long
        Dim EndColIndex As Long
        Dim RowIndex As Integer
        Dim ColIndex As Integer

        Err.Clear()
        On Error GoTo ErrHandler
        'copies column breaks to block during multiple block select
        With GRD_Data
            'find length of pasted string
            clipstring = My.Computer.Clipboard.GetText
            ' Only the first line is measured to count columns; with no line break, the whole text
            ' counts as the first line.
            FarChrIndex = clipstring.IndexOf(vbNewLine)
            If FarChrIndex = -1 Then
                FarChrIndex = clipstring.Length
            End If
            FirstLine = clipstring.Substring(0, FarChrIndex)
            'find number of OK pasted values
            TotalValuesPasted = CountCharacterOccurence(FirstLine, vbTab) + 1
            ' With 4 grid columns, 3 or more values fill columns 1 to 3 from the left.
            If TotalValuesPasted >= .Cols - 1 Then
                StartColIndex = 1
                EndColIndex = .Cols - 1
            ElseIf TotalValuesPasted > 0 And .Col + TotalValuesPasted - 1 <= .Cols - 1 And .Row > 2 Then
                StartColIndex = .Col
                EndColIndex = .Col + TotalValuesPasted - 1
            ElseIf TotalValuesPasted > 0 Then
                StartColIndex = 1
                EndColIndex = TotalValuesPasted
            Else
                'no value pasted or selected cell is a col = 0
                'will paste into selected location on screen
                If .Col = 0 Then
                    .Col = 1
                End If
                StartColIndex = .Col
            End If

            ' The end column is capped at 3 so nothing is written past the regime column.
            If EndColIndex > 3 Then
                EndColIndex = 3
            End If
            ' Rows 1 and 2 are header rows, so pasting never starts above row 3.
            If .Row < 3 Then
                .Row = 3
            End If

            ' The selection runs from the start row to the last grid row; assigning Clip next
            ' spreads the clipboard's tab and line breaks across that block.
            .Select(.Row, StartColIndex, .Rows - 1, EndColIndex)

            .Clip = My.Computer.Clipboard.GetText
            ' Every data row is checked, not just the pasted ones: columns 1 and 2 must be numeric
            ' or empty, and column 3 must read laminar or turbulent in any letter case. Anything
            ' else there, an empty cell included, raises code -2.
            For RowIndex = 3 To .Rows - 1
                For ColIndex = 1 To 3
                    If ColIndex <> 3 Then
                        If Not IsNumeric(.get_TextMatrix(RowIndex, ColIndex)) And .get_TextMatrix(RowIndex, ColIndex) <> "" Then
                            ' Negative codes are set by hand so the handler below can tell these
                            ' validation failures apart from runtime errors.
                            Err.Number = -1
                            GoTo ErrHandler
                        End If
                    Else
                        If ToUpperAFT(.get_TextMatrix(RowIndex, ColIndex)) = "LAMINAR" Then
                            .set_TextMatrix(RowIndex, ColIndex, "Laminar")
                        ElseIf ToUpperAFT(.get_TextMatrix(RowIndex, ColIndex)) = "TURBULENT" Then
                            .set_TextMatrix(RowIndex, ColIndex, "Turbulent")
                        Else
                            Err.Number = -2
                            GoTo ErrHandler
                        End If
                    End If
                Next ColIndex
            Next RowIndex
            ' Switching the checkbox off and on raises its change event twice, so whatever depends
            ' on it runs again against the pasted data; nothing happens when it is unchecked.
            If CHK_Turbulent.Checked Then
                CHK_Turbulent.Checked = False
                CHK_Turbulent.Checked = True
            End If
            .Select(3, 3)
        End With
        Exit Sub
' Every failure, whether a validation code or a clipboard or grid error, ends with a message, an
' empty graph and a cleared grid, so a bad paste throws away all the data that was there before.
ErrHandler:
        Select Case Err.Number
            Case -1
                ErrorMessage = "Copied data contains non-numeric data in the flow and/or pressure data." & vbNewLine _
                & "Please correct the data being copied and try again."
            Case -2
                ErrorMessage = "Copied Flow Regime data has not been property specified." & vbNewLine _
                & "Please check that the data in the imported file is correct." & vbNewLine _
                & "Flow Regime should be specified as either 'Laminar' or 'Turbulent'"
            Case Else
                ErrorMessage = Err.Description
        End Select
        ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
        GRA_Curve.Series.Clear()
        ClearGrid()
        GRD_Data.Select(3, 3)
    End Sub

    ''' <summary>
    ''' Asks for confirmation with No as the default button and calls ClearGrid only on Yes; the
    ''' wait cursor stays on during the question and is restored afterwards.
    ''' </summary>
    Private Sub mClearRawData_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mClearRawData.Click
        Dim cursor_temp As System.Windows.Forms.Cursor
        Dim ButtonPressed As DialogResult

        If EXE_Mode Then On Error Resume Next
        cursor_temp = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        mEditGrid.Hide()

        ButtonPressed = ShowMessage("Clear raw data?", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)
        If ButtonPressed = DialogResult.Yes Then
            ClearGrid()
        End If
        System.Windows.Forms.Cursor.Current = cursor_temp

    End Sub


    ''' <summary>
    ''' Also clears through ClearGrid on Yes, but restores the cursor before acting on the answer.
    ''' </summary>
    Private Sub mClear_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mClear.Click
        Dim cursor_temp As System.Windows.Forms.Cursor
        Dim ButtonPressed As DialogResult

        If EXE_Mode Then On Error Resume Next
        cursor_temp = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = Cursors.Default
        mEditGrid.Hide()

        ButtonPressed = ShowMessage("Clear all raw data and curve fit data?", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)
        System.Windows.Forms.Cursor.Current = cursor_temp
        If ButtonPressed = DialogResult.Yes Then
            ClearGrid()
        End If

    End Sub


    ''' <summary>
    ''' Lets the user pick a file and describe its format, then fills the grid through
    ''' ImportNSLDataFromFile. On Error Resume Next lets the dialog error be read from Err right
    ''' after the call.
    ''' </summary>
    Private Sub mImport_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mImport.Click

        Dim ErrMsg As System.Text.StringBuilder
        Dim CMDialog As DialogResult
        Dim ImportFileName As String
        Dim Separator As Integer
        Dim Headings As Boolean
        Dim ErrCode As Integer
        Dim HeadingStr As String
        Dim ImportFileFormatForm As ImportFileFormat_Form
        Dim ResponseFromImportFileFormatForm As DialogResult
        Dim TermRow As Integer
        Dim TermCol As Integer

        On Error Resume Next
        mEditGrid.Hide()
        CMDialog = DisplayOpenFileDialog("Import File", "All (*.*)|*.*|Text (*.txt)|*.txt|Data (*.dat)|*.dat|CSV (*.csv)|*.csv", "csv", "*.csv", Me, Nothing)

        If CMDialog = DialogResult.Cancel Then Exit Sub

        If Not Err.Number = 0 Then
            ErrMsg = New System.Text.StringBuilder
            ErrMsg.AppendLine("The following error occurred while opening file:")
            ErrMsg.AppendLine()

            ' The dialog error number is turned into readable text by CMDialogErrorCheck and
            ' indented by six spaces.
            ErrMsg.Append(" "c, 6).AppendLine(CMDialogErrorCheck(Err.Number))
            ShowMessage(ErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, Me)
        Else

            If EXE_Mode Then On Error Resume Next

            ' The grid is cleared before the format dialog opens, so cancelling that dialog still
            ' leaves an empty grid.
            ClearGrid()
            ImportFileName = FORMMDI.CMDialogOpen.FileName
            Separator = 0
            HeadingStr = "Shear Rate, Shear Stress"
            ImportFileFormatForm = New ImportFileFormat_Form
            ImportFileFormatForm.ShowPumpFormat(ImportFileName, HeadingStr)
            ResponseFromImportFileFormatForm = ImportFileFormatForm.ShowDialog()

            ' Show form to get the data point characteristics for importing this file
            If ResponseFromImportFileFormatForm = Windows.Forms.DialogResult.Cancel Then
                ImportFileFormatForm.Dispose()
                Exit Sub
            End If

            ' The separator and first-line choice are read before Dispose, since the form is not
            ' used after that.
            Separator = ImportFileFormatForm.Separator
            Headings = ImportFileFormatForm.IgnoreFirstLine
            ImportFileFormatForm.Dispose()

            'Call the import routine to get the data
            ErrCode = -1

            'Does not handle multiple data tables in file
            ImportNSLDataFromFile(GRD_Data, ImportFileName, Separator, Headings, ErrCode)

            ' After an empty name or a failed import, the shared dialog's file name is cleared.
            If String.IsNullOrEmpty(ImportFileName) Or ErrCode = -1 Then
                'Set the filename to null if no data read from file
                FORMMDI.CMDialogOpen.FileName = ""
            End If

            'remove any non-numeric values from the table
            With GRD_Data
                ' With 4 columns, Cols - 2 limits cleanup to the numeric columns 1 and 2; the
                ' regime column is left alone.
                For TermRow = 3 To .Rows - 1
                    For TermCol = 1 To .Cols - 2
                        RemoveNonNumericInGrid(GRD_Data, TermCol, TermRow, 1)
                    Next
                Next
                .Select(3, 3)
            End With
        End If


    End Sub
    Private Sub mCopy_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mCopy.Click

        CopyGridData(GRD_Data)

    End Sub

    ''' <summary>
    ''' Copies every row below the frozen rows, across columns 1 to Cols - 1, as clipboard text, and
    ''' always leaves the selection on row 3, column 3 afterwards.
    ''' </summary>
    Private Sub CopyGridData(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)

        Try
            With Grid1
                .Select(.FrozenRows + 1, 1, .Rows - 1, .Cols - 1)
                My.Computer.Clipboard.Clear()
                My.Computer.Clipboard.SetText(.Clip)
                .Select(3, 3)
            End With
        Catch ex As Exception
            ' Any clipboard or grid error is reported, and the selection is still reset.
            ShowMessage(ex, Nothing, "")
            Grid1.Select(3, 3)
        End Try

    End Sub


    ''' <summary>
    ''' Reads one data point per line into grid rows starting at row 3: two numbers, then a Laminar
    ''' or Turbulent label. ErrorFlag is an in-and-out value: on entry -1 turns on error messages,
    ''' and on return it is 0 for success or -1 for failure.
    ''' </summary>
    Private Sub ImportNSLDataFromFile(ByRef GRD_Data As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal ImportFileName As String, _
                                  ByVal SeparatorType As GlobalDeclarations.sepTypeEnum, ByVal IgnoreFirstLine As Boolean, ByRef ErrorFlag As Integer)

        Dim MaxDataPointsInTable As Integer
        Dim CurrentLine As String
        Dim ImportSingleSng As Single
        Dim ImportStr As String
        Dim CharacterCount As Integer
        Dim ImportFileHandle As Integer
        Dim HeadingStr As String
        Dim DataPointIndex As Integer
        Dim ColIndex As Integer
        Dim Flag As Integer

        ' The row limit is the model maximum plus one. The loop moves to the next row before each
        ' read and stops once the row reaches the limit, so a maximum of 50 gives a limit of 51
        ' and fills rows 3 to 51, which is 49 points.
        MaxDataPointsInTable = ParameterData.MaxDataPointsInTablesThisModel + 1

        'open file and read off headings
        ImportFileHandle = FreeFile()
        On Error GoTo ErrHandler
        ' The handle comes from FreeFile and is closed on both the success path and the error
        ' path.
        FileOpen(ImportFileHandle, ImportFileName, OpenMode.Input, , OpenShare.Shared)

        ' With IgnoreFirstLine set, the first line is read and thrown away as a heading.
        If IgnoreFirstLine = True Then HeadingStr = LineInput(ImportFileHandle)

        With GRD_Data
            .Row = 2

            DataPointIndex = 1
            Do Until EOF(ImportFileHandle) Or .Row >= MaxDataPointsInTable

                .Row = .Row + 1

                CurrentLine = LineInput(ImportFileHandle)

                'read a line of the data (get the x,y, and z of a data point)
                CharacterCount = 0
                For ColIndex = 1 To 3
                    Select Case ColIndex
                        Case 1, 2
                            ' Flag 0 means the number was read; otherwise the cell is left blank
                            ' instead of stopping the import.
                            GetSingleData(CurrentLine, CharacterCount, SeparatorType, ImportSingleSng, Flag)
                            If Flag = 0 Then
                                .set_TextMatrix(.Row, ColIndex, CStr(ImportSingleSng))
                            Else
                                .set_TextMatrix(.Row, ColIndex, "")
                            End If
                        Case 3
                            GetStringData(CurrentLine, CharacterCount, SeparatorType, ImportStr, Flag, True)
                            ' The regime is checked even when the string read failed, so a missing
                            ' or unknown label clears the grid and aborts the import with code -2.
                            If ToUpperAFT(ImportStr) = "LAMINAR" Then
                                ImportStr = "Laminar"
                            ElseIf ToUpperAFT(ImportStr) = "TURBULENT" Then
                                ImportStr = "Turbulent"
                            Else
                                Err.Number = -2
                                ClearGrid()
                                GoTo ErrHandler
                            End If
                            If Flag = 0 Then
                                .set_TextMatrix(.Row, ColIndex, ImportStr)
                            Else
                                .set_TextMatrix(.Row, ColIndex, "")
                            End If
                    End Select
                Next ColIndex

            Loop
            ' Leftover content below the last imported row is wiped in columns 1 to Cols - 2 only;
            ' the regime column keeps its contents.
            .Clear(C1.Win.C1FlexGrid.ClearFlags.Content, .Row + 1, 1, .Rows - 1, .Cols - 2)

            ' The first row after the imported data is passed to SetLaminarRows.
            SetLaminarRows(.Row + 1)


            ' Same off-and-on switch as after a paste, so logic tied to the checkbox runs again on
            ' the imported rows.
            If CHK_Turbulent.Checked Then
                CHK_Turbulent.Checked = False
                CHK_Turbulent.Checked = True
            End If
            GRD_Data.Select(3, 3)
        End With

        FileClose(ImportFileHandle)

        ErrorFlag = 0
        Exit Sub

' The cursor is reset first so messages do not appear under a wait cursor. The message is built
' only when the caller passed -1, then the flag is forced to -1 and the file closed.
ErrHandler:
        System.Windows.Forms.Cursor.Current = Cursors.Default
        If ErrorFlag = -1 Then
            Dim msg As New Text.StringBuilder
            Select Case Err.Number
                Case -2
                    msg.AppendLine("Flow Regime data has not been property specified.")
                    msg.AppendLine("Please check that the data in the imported file is correct.")
                    msg.AppendLine("Flow Regime should be specified as either 'Laminar' or 'Turbulent'")
                Case -1
                    ' The runtime error number picks the message; anything not listed is shown
                    ' through ErrorToString along with advice about the file settings.
                    msg.Append("Maximum number of values in import file is ").Append(ToSTR(ParameterData.MaxDataPointsInTablesThisModel)).Append(". The first " & ToSTR(ParameterData.MaxDataPointsInTablesThisModel)).AppendLine(" were entered into the table, and the rest were ignored.")
                Case 53, 75, 76
                    msg.Append("Could not find specified import file: ").Append(ImportFileName).AppendLine(". Import was not completed.")
                Case 64
                    msg.Append("Import file name: ").Append(ImportFileName).AppendLine(" was unacceptable. Please specify another file name.")
                Case 71
                    msg.Append("Error reading file ").Append(ImportFileName).AppendLine(" from disk. If reading from a diskette, check that disk is in the correct drive.")
                Case Else
                    msg.AppendLine("The following error occurred during the file import process: ")
                    msg.AppendLine()
                    msg.Append(" "c, 6).AppendLine(ErrorToString(Err.Number))
                    msg.AppendLine()
                    msg.AppendLine("Check that the proper file characteristics were specified.")
            End Select
            ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Error, Me)
        End If
        ErrorFlag = -1
        FileClose(ImportFileHandle)

    End Sub


    ''' <summary>
    ''' Chooses whether Enter presses BTN_OK based on the general preference, then applies the
    ''' shared font settings to the form.
    ''' </summary>
    Private Sub NSLScalingForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        If ComponentData.GeneralPref.EnterToCloseForm Then
            AcceptButton = BTN_OK
        Else
            AcceptButton = Nothing
        End If

        CommonControls.SetFonts(Me)
    End Sub


End Class
