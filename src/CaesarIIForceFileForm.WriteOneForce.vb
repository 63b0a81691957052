' Writes one force set's transient forces from the grid to a .frc force file, and resets the
' export options when the user switches between time-history and spectrum analysis.
' WriteOneForceToForceFile wraps WriteOneForceToForceFile_AFT. The worker either builds the file
' name from NameForTimeHistoryFiles or asks for one through the shared save dialog. It then writes
' a header, a single identifier line (with an optional direction vector) and one padded time/force
' row per sampled step. When the dialog is used in time-history mode, the worker stores the chosen
' base name so that later calls with ForceSetIndex above 1 reuse it without a prompt, and
' Cancel_Op tells the caller that the dialog was cancelled or failed.
Partial Friend Class CaesarIIForceFileForm

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column indexes of GRD_ForcePairData. grdForceSetColMax is the last column index (12), not a
    ''' column count, so it has the same value as grdForceSetColUnitVectorZCoord.
    ''' </summary>
    Private Enum grdForceSetColEnum
        grdForceSetWrite = 0
        grdForceSetPairDescription = 1
        grdForceSetColForceSetType = 2
        grdForceSetColFromPipe = 3
        grdForceSetColFromLength = 4
        grdForceSetColFromStation = 5
        grdForceSetColToPipe = 6
        grdForceSetColToLength = 7
        grdForceSetColToStation = 8
        grdForceSetColAmbientPressure = 9
        grdForceSetColUnitVectorXCoord = 10
        grdForceSetColUnitVectorYCoord = 11
        grdForceSetColUnitVectorZCoord = 12

        grdForceSetColMax = 12
    End Enum

    ''' <summary>
    ''' Acts only when this option becomes checked. For CAESAR II it clears unit-vector export and
    ''' sets time units to milliseconds. It also forces the force units to lbf or N when anything
    ''' else is selected, choosing N when SIDefault is set.
    ''' </summary>
    Private Sub OPT_TimeHistoryAnalysis_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_TimeHistoryAnalysis.CheckedChanged
        If OPT_TimeHistoryAnalysis.Checked Then
            Select Case ForceFilePipeStressSoftwareName
                ' The name must match exactly, including the appended Convert.ToChar(174)
                ' character.
                Case "CAESAR II" & Convert.ToChar(174)
                    CHK_Export_Unit_Vector.Checked = False
                    CMB_OutputTimeUnits.Text = "milliseconds"
                    If CMB_OutputForceUnits.Text <> "lbf" AndAlso _
                       CMB_OutputForceUnits.Text <> "N" Then
                        If ParameterData.SIDefault Then
                            CMB_OutputForceUnits.Text = "N"
                        Else
                            CMB_OutputForceUnits.Text = "lbf"
                        End If
                    End If

                ' These programs share an empty branch, so selecting time history changes none of
                ' their settings.
                Case "TRIFLEX" & Convert.ToChar(174), "ROHR2" & Convert.ToChar(174), "AutoPIPE" & Convert.ToChar(174)

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the time-history handler for CAESAR II, but turns unit-vector export on and switches
    ''' time units to seconds.
    ''' </summary>
    Private Sub OPT_SpectrumAnalysis_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_SpectrumAnalysis.CheckedChanged
        If OPT_SpectrumAnalysis.Checked Then
            Select Case ForceFilePipeStressSoftwareName
                Case "CAESAR II" & Convert.ToChar(174)

                    CHK_Export_Unit_Vector.Checked = True
                    CMB_OutputTimeUnits.Text = "seconds"
                    If CMB_OutputForceUnits.Text <> "lbf" AndAlso _
                       CMB_OutputForceUnits.Text <> "N" Then
                        If ParameterData.SIDefault Then
                            CMB_OutputForceUnits.Text = "N"
                        Else
                            CMB_OutputForceUnits.Text = "lbf"
                        End If
                    End If

                Case "TRIFLEX" & Convert.ToChar(174), "ROHR2" & Convert.ToChar(174), "AutoPIPE" & Convert.ToChar(174)

            End Select
        End If
    End Sub
    ''' <summary>
    ''' On Error Resume Next discards any error that escapes the worker, so the caller only learns
    ''' of a cancelled dialog through Cancel_Op.
    ''' </summary>
    Private Sub WriteOneForceToForceFile(ByRef TransientForceArray(,) As Single, ByVal RowInGRD_ForcePairData As Single, ByVal ForceSetIndex As Single, ByRef Cancel_Op As Boolean)
        'Variables
        'TransientForceArray holds the force set data in rows with times on the x axis in columns from the source OutputFile
        'rowInGRD_ForcePairData is the row in the grif "Force Set" that lists the ForceSet names and enpoints
        'TransientForceArray(ColumnIndex, RowInGRD_ForcePairData) holds the Time and Force to write on each row
        'OpenForceFileName "Frc" holds the name of the Impluse Output file
        'FileNum. is the Windows file number used by COM for file access
        On Error Resume Next
        WriteOneForceToForceFile_AFT(TransientForceArray, RowInGRD_ForcePairData, ForceSetIndex, Cancel_Op)
    End Sub

    ''' <summary>
    ''' RowInGRD_ForcePairData selects the grid row whose pair description names the set and the
    ''' output file. TransientForceArray is read as (time step j, ForceSetIndex), and both indexes
    ''' arrive as Single.
    ''' </summary>
    Private Sub WriteOneForceToForceFile_AFT(ByRef TransientForceArray(,) As Single, ByVal RowInGRD_ForcePairData As Single, ByVal ForceSetIndex As Single, ByRef Cancel_Op As Boolean)
        'Variables
        'TransientForceArray holds the force set data in rows with times on the x axis in columns from the source OutputFile
        'rowInGRD_ForcePairData is the row in the grif "Force Set" that lists the ForceSet names and enpoints
        'TransientForceArray(ColumnIndex, RowInGRD_ForcePairData) holds the Time and Force to write on each row
        'OpenForceFileName "Frc" holds the name of the Impluse Output file
        Dim CurForceSetName As String
        Dim FileNum As Integer
        Dim FirstTime As Double
        Dim ForcePairIdent As String
        Dim OutputTimeString As String
        Dim OutputForceString As String
        Dim OutputLineString As String
        Dim ExportDateString As String
        Dim TimeValue As Double
        Dim ForceValue As Double
        Dim Spaces As String
        Dim ErrMsg As String
        Dim i As Integer
        Dim j As Integer
        Dim LenStr As Integer
        Dim FrcFile As SaveFileDialog
        Dim ForceFileDialogResult As System.Windows.Forms.DialogResult

        ' Every path that reaches FileOpen assigns this name; a cancelled dialog exits first.
        Dim ForcefrcName As String
        ForcefrcName = ""

        ' Errors before the file is opened are ignored here, so the dialog branch tests Err.Number
        ' itself after ShowDialog.
        On Error Resume Next

        ' Later time-history sets skip the prompt and reuse the base name saved by the first set.
        ' For example, base "C:\out\Run" and description "Pump" give "C:\out\Run - Pump.frc".
        If OPT_TimeHistoryAnalysis.Checked = True AndAlso ForceSetIndex > 1 Then
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            ForcefrcName = NameForTimeHistoryFiles & " - " & _
                           GRD_ForcePairData.TextMatrix(RowInGRD_ForcePairData, grdForceSetColEnum.grdForceSetPairDescription) & _
                           ".frc"
        Else

            ' FORMMDI owns this shared dialog, and the chosen FileName is read back from
            ' FORMMDI.CMDialogSave after the local reference is cleared.
            FrcFile = FORMMDI.CMDialogSave

            FrcFile.ShowHelp = False
            FrcFile.OverwritePrompt = True
            FrcFile.CheckPathExists = True
            FrcFile.Title = "Export Force File"
            FrcFile.Filter = ForceFilePipeStressSoftwareName & " Force File (*.frc)|*.frc"
            FrcFile.FilterIndex = 1
            FrcFile.DefaultExt = "frc"
            'Output Force Time File
            FrcFile.FileName = GRD_ForcePairData.TextMatrix(RowInGRD_ForcePairData, grdForceSetColEnum.grdForceSetPairDescription) & _
                               ".frc"
            ' The dialog opens in the process's current directory.
            FrcFile.InitialDirectory = CurDir()


            ForceFileDialogResult = FrcFile.ShowDialog
            FrcFile = Nothing

            ' Any result other than OK cancels the whole export through Cancel_Op.
            If ForceFileDialogResult <> Windows.Forms.DialogResult.OK Then
                Cancel_Op = True
                Exit Sub
            Else
                'OK button was clicked on Save As form
                If Err.Number <> 0 Then
                    ' An error left in Err by Resume Next while the dialog ran also cancels the
                    ' export and is reported through CMDialogErrorCheck.
                    Cancel_Op = True
                    ErrMsg = "The following error occurred while saving to file:" & vbCrLf & vbCrLf & _
                             "".PadLeft(6) & CMDialogErrorCheck(Err.Number)
                    ShowMessage(ErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    Exit Sub
                Else

                    System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

                    'Output Force Time File
                    ForcefrcName = FORMMDI.CMDialogSave.FileName

                    ' Time-history mode turns the chosen name into a base name for every set. For
                    ' example, "C:\out\Run.frc" loses its last four characters and becomes base
                    ' "C:\out\Run", which gives "C:\out\Run - Pump.frc" for this set.
                    If OPT_TimeHistoryAnalysis.Checked Then

                        ' Edit Save As NameForTimeHistoryFiles to include down the GrdForcePairData
                        If ForcefrcName.Contains(".frc") Then
                            NameForTimeHistoryFiles = ForcefrcName.Substring(0, ForcefrcName.Length - 4)
                        Else
                            NameForTimeHistoryFiles = ForcefrcName
                        End If

                        ForcefrcName = NameForTimeHistoryFiles & " - " & _
                                  GRD_ForcePairData.TextMatrix(RowInGRD_ForcePairData, grdForceSetColEnum.grdForceSetPairDescription) & _
                                  ".frc"
                    Else
                        ' Edit Save As NameForTimeHistoryFiles for Spectrum Analysis
                        ForcefrcName = ForcefrcName
                    End If
                End If
            End If

        End If

        'Open the file for output...and begin writting (UNIT VECTOR Optional element!)
        ExportDateString = CStr(Now)

        ' Open the output file and write out the "Header" for the records.
        GeneralPref.NumBackups = -GeneralPref.NumBackups
        ' From here on, any runtime error jumps to L5, which reports the error and closes the
        ' file.
        On Error GoTo L5
        ' FreeFile returns an unused file number, which both the normal path and the error path
        ' close.
        FileNum = FreeFile()

        ' OpenMode.Output creates the file or truncates an existing one.
        FileOpen(FileNum, ForcefrcName, OpenMode.Output)
        PrintLine(FileNum, ProjectName & "  Exported: " & ExportDateString)
        PrintLine(FileNum, "Time Units  : " & CMB_OutputTimeUnits.Text)
        ' The force-unit label writes N as "Newtons" and lbf as "LB"; any other unit text is
        ' written verbatim.
        Select Case CMB_OutputForceUnits.Text
            Case "N"
                OutputForceString = "Newtons"
            Case "lbf"
                OutputForceString = "LB"
            Case Else
                OutputForceString = CMB_OutputForceUnits.Text
        End Select
        PrintLine(FileNum, "Force Units : " & OutputForceString)


        ' Start time is the nearest step index times the time step, converted from seconds. For
        ' example, step 100 with a 0.0001 s step gives 0.01 s before conversion.
        FirstTime = GetNearestTimeStep(StartTimeSeconds, False) * SectioningData.TimeStep * _
                    GetConversionFactor(24, "seconds", CMB_OutputTimeUnits.Text)

        ' The interval is time step × TransientControl.Frequency × ForceFileOutputFrequency. For
        ' example, 0.0001 × 10 × 2 prints "2.000000e-03".
        PrintLine(FileNum, "Output interval : " & _
                 Format(SectioningData.TimeStep * _
                        TransientControl.Frequency * ForceFileOutputFrequency, _
                                              "0.000000e+00") & _
                       "    Impulse Simulation Time at Start : " & _
                       Format(FirstTime, "0.0000e+00") & " " & CMB_OutputTimeUnits.Text)


        'This is the case that each region may contain a single force event and
        'each assigned value is on the defined pipeing system
        PrintLine(FileNum, "Number of forces tabulated : 1")
        PrintLine(FileNum, "Number of points per table : " & DisplayPoints)
        With GRD_ForcePairData

            'changed from preventing multiple ForceSets starting at same node
            'some impulse analysts want to see the same response at the same node by
            'modeling it multiple times and MultiForceSet Output I/O works fine

            For i = 1 To ForceSetManager.NumberofForceSets
                ' Every force set whose name equals this row's description is written, so
                ' duplicate names produce repeated blocks in the same file.
                If .TextMatrix(RowInGRD_ForcePairData, grdForceSetColEnum.grdForceSetPairDescription) = ForceSetManager(i).ForceSetName Then
                    CurForceSetName = ForceSetManager(i).ForceSetName

                    ' Output Time Force Pairs
                    For j = 1 To NumPoints Step ForceFileOutputFrequency

                        ' Sample time in seconds is (j − 1) × time step × Frequency plus the start
                        ' offset. For example, with j = 3, step 0.0001, frequency 10 and start
                        ' step 100: 0.002 + 0.01 = 0.012 s.
                        TimeValue = (j - 1) * SectioningData.TimeStep * TransientControl.Frequency + _
                              GetNearestTimeStep(StartTimeSeconds, False) * SectioningData.TimeStep

                        TimeValue = TimeValue * _
                                    GetConversionFactor(24, "seconds", CMB_OutputTimeUnits.Text)

                        ' The first sample fixes the zero time reference and writes the set's
                        ' identifier line once per matching set.
                        If j = 1 Then
                            FirstTime = TimeValue

                            Select Case ForceFilePipeStressSoftwareName
                                ' CAESAR II, TRIFLEX and ROHR2 always use DIFF. AutoPIPE takes PNT
                                ' or DIFF from the grid's type column, and any other type text
                                ' leaves ForcePairIdent unchanged.
                                Case "CAESAR II" & Convert.ToChar(174), "TRIFLEX" & Convert.ToChar(174), "ROHR2" & Convert.ToChar(174)
                                    ForcePairIdent = "DIFF"

                                Case "AutoPIPE" & Convert.ToChar(174)
                                    Select Case .TextMatrix(RowInGRD_ForcePairData, grdForceSetColEnum.grdForceSetColForceSetType)
                                        Case "Point"
                                            ForcePairIdent = "PNT"
                                        Case "Difference"
                                            ForcePairIdent = "DIFF"
                                    End Select
                            End Select

                            'v7.2 Write in the direction of the force
                            Dim XComp As Double
                            Dim YComp As Double
                            Dim ZComp As Double
                            Dim ForceSetEndPointsText As String
                            Dim DivisorForSqrt As Object

                            ' Output Force Vector at the start of the FrcFile. "Output Interval"
                            If CHK_Export_Unit_Vector.Checked And
                                .TextMatrix(RowInGRD_ForcePairData, grdForceSetColEnum.grdForceSetColUnitVectorXCoord) <> "" Then
                                ' The direction line is written only when the checkbox is on and
                                ' the X cell has text. A non-numeric X, Y or Z makes CDbl raise an
                                ' error, which jumps to L5.
                                XComp = CDbl(.TextMatrix(RowInGRD_ForcePairData, grdForceSetColEnum.grdForceSetColUnitVectorXCoord))
                                YComp = CDbl(.TextMatrix(RowInGRD_ForcePairData, grdForceSetColEnum.grdForceSetColUnitVectorYCoord))
                                ZComp = CDbl(.TextMatrix(RowInGRD_ForcePairData, grdForceSetColEnum.grdForceSetColUnitVectorZCoord))
                                Select Case ForceFilePipeStressSoftwareName
                                    ' These programs keep the vector as entered, rounded to three
                                    ' decimals with halves away from zero; for example, 0.7075
                                    ' becomes 0.708.
                                    Case "CAESAR II" & Convert.ToChar(174), "TRIFLEX" & Convert.ToChar(174), "ROHR2" & Convert.ToChar(174)

                                        'v7.3 Only get three decimals.
                                        XComp = Math.Round(CDec(XComp), 3, MidpointRounding.AwayFromZero)
                                        YComp = Math.Round(CDec(YComp), 3, MidpointRounding.AwayFromZero)
                                        ZComp = Math.Round(CDec(ZComp), 3, MidpointRounding.AwayFromZero)
                                    ' AutoPIPE vectors are rescaled only when their length lies
                                    ' outside 0.99–1.01. For example, (3, 0, 4) has length 5 and
                                    ' becomes (0.6, 0, 0.8), while a zero or near-unit vector is
                                    ' written unrounded.
                                    Case "AutoPIPE" & Convert.ToChar(174)
                                        'Only normalize unit vector for AutoPIPE due to its handling vectors that
                                        'have lengths greater than 1
                                        If ForceFilePipeStressSoftwareName = "AutoPIPE" & Convert.ToChar(174) Then
                                            'v7.0, Normalize LoadCaseVector
                                            DivisorForSqrt = XComp ^ 2 + YComp ^ 2 + ZComp ^ 2
                                            Dim RootXYandZUnitVector As Double = CommonNumbers.Sqrt(DivisorForSqrt)
                                            If RootXYandZUnitVector <> 0 Then
                                                If RootXYandZUnitVector < 0.99 OrElse RootXYandZUnitVector > 1.01 Then
                                                    XComp = Math.Round(CDec(XComp / RootXYandZUnitVector), 3, MidpointRounding.AwayFromZero)
                                                    YComp = Math.Round(CDec(YComp / RootXYandZUnitVector), 3, MidpointRounding.AwayFromZero)
                                                    ZComp = Math.Round(CDec(ZComp / RootXYandZUnitVector), 3, MidpointRounding.AwayFromZero)
                                                End If
                                            End If
                                        End If
                                End Select
                                ' Components use the invariant culture, so the decimal separator
                                ' is always a point.
                                ForceSetEndPointsText = "(" & XComp.ToString(System.Globalization.CultureInfo.InvariantCulture) &
                                                        ", " & YComp.ToString(System.Globalization.CultureInfo.InvariantCulture) &
                                                        ", " & ZComp.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
                                ' Produces a line such as "DIFF  : Set1 : (0.6, 0, 0.8)".
                                PrintLine(FileNum, ForcePairIdent & "  : " & CurForceSetName & " : " & ForceSetEndPointsText)
                            Else
                                PrintLine(FileNum, ForcePairIdent & "  : " & CurForceSetName)
                            End If
                        End If

                        ' Output Time Force Pairs
                        TimeValue = TimeValue - FirstTime
                        ' Times are written relative to the first sample, so the first row always
                        ' starts at 0, and each time is right-aligned in 10 characters.
                        OutputTimeString = Format(TimeValue, "0.0000e+00")
                        LenStr = OutputTimeString.Length
                        If LenStr < 10 Then
                            If LenStr > 0 Then
                                Spaces = New String(" "c, 10 - LenStr)
                            Else
                                Spaces = ""
                            End If
                            OutputTimeString = Spaces & OutputTimeString
                        End If
                        OutputLineString = OutputTimeString

                        ' The force is converted from lbf into the selected output unit before
                        ' formatting.
                        ForceValue = TransientForceArray(j, ForceSetIndex)

                        ForceValue = ForceValue * _
                          GetConversionFactor(36, "lbf", CMB_OutputForceUnits.Text)

                        'v713, Better to use fewer digits for negative forces.
                        If ForceFilePipeStressSoftwareName = "CAESAR II" & Convert.ToChar(174) Then
                            ' For CAESAR II, zero and negative forces get one fewer mantissa
                            ' digit, so the sign does not widen the field. For example, -1234.5
                            ' gives "-1.2345000e+03" and 1234.5 gives "1.23450000e+03", both 14
                            ' characters.
                            If ForceValue <= 0 Then
                                OutputTimeString = Format(ForceValue, "0.0000000e+00")
                            Else
                                OutputTimeString = Format(ForceValue, "0.00000000e+00")
                            End If
                        Else
                            OutputTimeString = Format(ForceValue, "0.00000000e+00")
                        End If


                        LenStr = OutputTimeString.Length
                        ' Padding the force to 15 characters gives those 14-character values one
                        ' leading space. The check below adds a separating space whenever a longer
                        ' value, such as one with a three-digit exponent, would otherwise touch
                        ' the time.
                        If LenStr < 15 Then
                            If LenStr > 0 Then
                                Spaces = New String(" "c, 15 - LenStr)
                            Else
                                Spaces = ""
                            End If
                            OutputTimeString = Spaces & OutputTimeString
                        End If
                        If OutputTimeString.StartsWith(" ") Then
                        Else
                            OutputTimeString = " " & OutputTimeString
                        End If
                        OutputLineString = OutputLineString & OutputTimeString
                        PrintLine(FileNum, OutputLineString)

                    Next j
                End If
            Next i
        End With

        ' On the normal path the file is closed and the wait cursor restored.
        FileClose(FileNum)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
L5:
        ' A nonzero Err.Number is described with ErrorToString. Cancel_Op is left unchanged on
        ' this path.
        If Err.Number Then
            ErrMsg = "The following error has occurred during file save to disk:" & vbCrLf & _
                     "".PadLeft(6) & ErrorToString(Err.Number)
        Else
            ErrMsg = "An unknown error has occurred during file save to disk."
        End If
        ShowMessage(ErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
        FileClose(FileNum)
    End Sub
    ''' <summary>
    ''' Returns False at the first row from 1 onward that lacks X, Y or Z text. When the grid has
    ''' only row 0, the loop does not run and the function returns True.
    ''' </summary>
    Private Function AllForceSetsHaveUnitVectors() As Boolean
        Dim iRow As Integer
        With GRD_ForcePairData
            For iRow = 1 To GRD_ForcePairData.Rows - 1
                'Function requires 3 unit vectors from points selected from cross-section window
                If (.TextMatrix(iRow, grdForceSetColEnum.grdForceSetColUnitVectorXCoord) = "" OrElse
                     .TextMatrix(iRow, grdForceSetColEnum.grdForceSetColUnitVectorYCoord) = "") _
                OrElse .TextMatrix(iRow, grdForceSetColEnum.grdForceSetColUnitVectorZCoord) = "" Then
                    Return False
                End If
            Next iRow
        End With
        Return True
    End Function

End Class
