' Exports transient force histories for the checked rows of the force-pair grid to a text force
' file for a pipe stress program. The Click handler checks the selection, count limits, units and
' unit vectors. It then fills a points-by-set array by reading each checked row's force history
' from TransOutFile. Finally it passes the array either to the spectrum writer as one file or, row
' by row, to WriteOneForceToForceFile_AFT for time history. The spectrum writer asks for a file
' name and writes a header. For each checked row it writes a name line, an optional unit vector
' and one time/force line per output step. Array columns are filled and read in the same
' top-to-bottom order of checked rows, so column 1 is the first checked row, column 2 the next,
' and so on.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports C1.Win.C1FlexGrid.Classic
Partial Friend Class CaesarIIForceFileForm
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	''' <summary>
	''' When checked, the spectrum writer appends the row's unit vector (grid columns 10 to 12) to
	''' the force name line, provided column 10 is not blank.
	''' </summary>
	Public WithEvents CHK_Export_Unit_Vector As System.Windows.Forms.CheckBox
	Public WithEvents FRM_ForceAnalysisType As System.Windows.Forms.GroupBox
	''' <summary>
	''' Spectrum selects the single-file writer below; time history selects one
	''' WriteOneForceToForceFile_AFT call per checked row.
	''' </summary>
	Public WithEvents OPT_SpectrumAnalysis As System.Windows.Forms.RadioButton
	Public WithEvents OPT_TimeHistoryAnalysis As System.Windows.Forms.RadioButton
#End Region

	''' <summary>
	''' Runs the spectrum writer under On Error Resume Next, so any error that escapes the inner
	''' routine is dropped here and does not reach the Click handler.
	''' </summary>
	Private Sub WriteCaesarIIForceFile(ByRef TransientForceArray(,) As Single, ByRef Cancel_Op As Boolean)
		On Error Resume Next
        WriteCaesarIIForceFile_RENVEVIA(TransientForceArray, Cancel_Op)
	End Sub

    ''' <summary>
    ''' Cancel_Op is set True only when the save dialog is not confirmed or reports an error; a
    ''' failure while writing is reported by the TransWriteErr handler instead.
    ''' </summary>
    Private Sub WriteCaesarIIForceFile_RENVEVIA(ByRef TransientForceArray(,) As Single, ByRef Cancel_Op As Boolean)
        Dim TimeStepSeconds As Double
        Dim NodeString As String
        Dim ErrorMessageStr As String
        Dim ForceString As String
        Dim LenString As Integer
        Dim OutputForceMagnitude As Double
        Dim ToolBarString As String
        Dim FirstOutputTimeSeconds As Double
        Dim TempStr As String = ""
        Dim Response As DialogResult
        Dim i As Integer
        Dim j As Integer
        Dim n As Integer
        Dim fileNumber As Integer
        Dim p As Integer
        Dim tempOuput As String
        Dim outputStr As String
        Dim forceType As String
        Dim ChosenForceName As String

        ' Resume Next lets an error from the dialog setup or ShowDialog fall through to the
        ' Err.Number check below instead of halting.
        On Error Resume Next

        'Setup the commondialog box

        With FORMMDI.CMDialogSave 'CMDialog is the common dialog to use in all cases for consistance
            .ShowHelp = False
            .OverwritePrompt = True
            .CheckPathExists = True
            .Title = "Export Force File" 'Set the form caption for the dialog
            .Filter = ForceFilePipeStressSoftwareName & " Force File (*.frc)|*.frc" 'Set the Files of Type
            .FilterIndex = 1
            .DefaultExt = "frc"

            'If exactly one force set is selected in the grid, then use it for the default filename
            If Me.ForceSetsSelectedInGrid = 1 Then
                ' With exactly one set checked, the first checked row's name in column 1 becomes
                ' the default file name, e.g. "Pump A" gives "Pump A.frc".
                For i = 1 To GRD_ForcePairData.Rows - 1
                    If GRD_ForcePairData.Cell(CellPropertySettings.flexcpChecked, i, 0, 0, 0) = CellCheckedSettings.flexChecked Then
                        'Use the first selected force set as the default file name
                        .FileName = GRD_ForcePairData.TextMatrix(i, 1) & ".frc"
                        Exit For
                    End If
                Next
            Else
                ' With zero or several sets checked, a wildcard name is offered instead.
                .FileName = "*.frc" 'Set the default filename
            End If

            .InitialDirectory = CurDir()

            Response = .ShowDialog()
        End With

        ' The cancel test comes before the error test, so any result other than OK ends quietly
        ' with no file and no message.
        If Not (Response = DialogResult.OK) Then
            Cancel_Op = True
            Exit Sub
        End If

        'error trapping routine
        If Err.Number Then
            ' An error raised while the dialog was configured or shown is translated by
            ' CMDialogErrorCheck and reported here.
            Cancel_Op = True
            ErrorMessageStr = "The following error occurred while saving to file:" & vbNewLine & vbNewLine & "".PadLeft(6) & CMDialogErrorCheck(Err.Number)
            ShowMessage(ErrorMessageStr, , MessageBoxIcon.Exclamation, Me)
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        LenString = FORMMDI.CMDialogSave.FileName.Length
        TempStr = FORMMDI.CMDialogSave.FileName

        ToolBarString = CStr(Now)

        GeneralPref.NumBackups = -GeneralPref.NumBackups

        ' From here on, any write error jumps to TransWriteErr, which shows the message and closes
        ' the file.
        On Error GoTo TransWriteErr
        fileNumber = FreeFile()
        ' Output mode creates the file or truncates an existing one, whose replacement the dialog
        ' already confirmed through OverwritePrompt.
        FileOpen(fileNumber, TempStr, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        PrintLine(fileNumber, ProjectName & "  " & "Exported: " & ToolBarString)
        PrintLine(fileNumber, "Time Units  : " & CMB_OutputTimeUnits.Text)
        ' "N" is written as "Newtons" and "lbf" as "LB"; any other unit text is copied as it
        ' stands.
        Select Case CMB_OutputForceUnits.Text
            Case "N"
                TempStr = "Newtons"
            Case "lbf"
                TempStr = "LB"
            Case Else
                TempStr = CMB_OutputForceUnits.Text
        End Select
        PrintLine(fileNumber, "Force Units : " & TempStr)
        ' Start time is the step count returned for StartTimeSeconds times the time step,
        ' converted from seconds into the chosen units; e.g. 100 steps of 0.001 s is 0.1 s, or 100
        ' if the factor to milliseconds is 1000.
        FirstOutputTimeSeconds = GetNearestTimeStep(StartTimeSeconds, False) * SectioningData.TimeStep * GetConversionFactor(24, "seconds", CMB_OutputTimeUnits.Text)
        ' The output interval is TimeStep × TransientControl.Frequency × ForceFileOutputFrequency,
        ' e.g. 1e-4 × 10 × 2 prints as "2.000000e-03".
        PrintLine(fileNumber, "Output interval : " & Format((SectioningData.TimeStep * TransientControl.Frequency * ForceFileOutputFrequency), "0.000000e+00") & "    Impulse Simulation Time at Start : " & Format(FirstOutputTimeSeconds, "0.0000e+00") & " " & Me.CMB_OutputTimeUnits.Text)
        PrintLine(fileNumber, "Number of forces tabulated : " & CStr(CInt(ForceSetsSelectedInGrid)))
        PrintLine(fileNumber, "Number of points per table : " & CStr(DisplayPoints))

        ' p is the array column for the current force set and advances once per matched set, in
        ' the same grid order the Click handler used to fill the columns.
        p = 0
        With GRD_ForcePairData
            For i = 1 To (.Rows - 1)
                If .Cell(CellPropertySettings.flexcpChecked, i, 0, 0, 0) = CellCheckedSettings.flexChecked Then
                    For j = 1 To ForceSetManager.NumberofForceSets
                        ' A checked row is written only when its column 1 name matches a force set
                        ' in ForceSetManager.
                        If .TextMatrix(i, 1) = ForceSetManager(j).ForceSetName Then
                            p = p + 1
                            ChosenForceName = ForceSetManager(j).ForceSetName

                            ' Only every ForceFileOutputFrequency-th point is written; with
                            ' NumPoints 10 and a frequency of 3, n takes 1, 4, 7 and 10.
                            For n = 1 To NumPoints Step ForceFileOutputFrequency
                                ' Absolute time of point n is (n − 1) steps scaled by
                                ' TransientControl.Frequency plus the start offset, then converted
                                ' to the chosen time units.
                                TimeStepSeconds = CDbl(n - 1) * SectioningData.TimeStep * TransientControl.Frequency + GetNearestTimeStep(StartTimeSeconds, False) * SectioningData.TimeStep
                                TimeStepSeconds = TimeStepSeconds * GetConversionFactor(24, "seconds", CMB_OutputTimeUnits.Text)
                                ' The first point records its time as the origin, so every table's
                                ' time column starts at zero, and it writes the set's name line.
                                If n = 1 Then
                                    FirstOutputTimeSeconds = TimeStepSeconds

                                    'Write the force pair name to the frc file
                                    Select Case ForceFilePipeStressSoftwareName
                                        ' CAESAR II, TRIFLEX and ROHR2 (names carrying the ®
                                        ' character) always get DIFF; for AutoPIPE the type comes
                                        ' from the row's column 2 text, Point giving PNT and the
                                        ' difference variants giving DIFF.
                                        Case "CAESAR II" & Convert.ToChar(174), "TRIFLEX" & Convert.ToChar(174), "ROHR2" & Convert.ToChar(174)
                                            forceType = "DIFF"
                                        Case "AutoPIPE" & Convert.ToChar(174)
                                            Select Case .TextMatrix(i, 2)
                                                Case "Point"
                                                    forceType = "PNT"
                                                Case "Difference", "Difference Exit", "Difference (3+ Pipes)", "Difference Exit (3+ Pipes)"
                                                    forceType = "DIFF"
                                            End Select
                                        Case Else
                                    End Select

                                    'Add the unit vector here
                                    If CHK_Export_Unit_Vector.Checked And .TextMatrix(i, 10) <> "" Then 'The vector colums are Different from Pre-Impulse7 where vectors were columns 6-8
                                        ' Columns 10 to 12 hold the X, Y and Z components; only
                                        ' column 10 is tested for blank before all three are
                                        ' converted.
                                        Dim X_value As Double = CDbl(.TextMatrix(i, 10))
                                        Dim Y_value As Double = CDbl(.TextMatrix(i, 11))
                                        Dim Z_value As Double = CDbl(.TextMatrix(i, 12))

                                        Select Case ForceFilePipeStressSoftwareName

                                            'Round the unit vectors to 3 decimal places
                                            Case "CAESAR II" & Convert.ToChar(174), "TRIFLEX" & Convert.ToChar(174), "ROHR2" & Convert.ToChar(174)
                                                ' Rounding goes through Decimal with midpoints away
                                                ' from zero, so 0.7075 becomes 0.708 rather than
                                                ' being affected by binary representation.
                                                X_value = CDbl(Round(CDec(X_value), 3, MidpointRounding.AwayFromZero))
                                                Y_value = CDbl(Round(CDec(Y_value), 3, MidpointRounding.AwayFromZero))
                                                Z_value = CDbl(Round(CDec(Z_value), 3, MidpointRounding.AwayFromZero))

                                            Case "AutoPIPE" & Convert.ToChar(174)
                                                'Normalize and round the unit vectors to 3 decimal places
                                                If ForceFilePipeStressSoftwareName = "AutoPIPE" & Convert.ToChar(174) Then
                                                    ' For AutoPIPE the vector is divided by its length
                                                    ' only when that length lies outside 0.99 to 1.01;
                                                    ' e.g. (3, 4, 0) has length 5 and becomes (0.6, 0.8,
                                                    ' 0). A vector already within tolerance is written
                                                    ' unrounded, and a zero vector is left as is.
                                                    Dim OutputMagnitude As Double = CommonNumbers.Sqrt(X_value ^ 2 + Y_value ^ 2 + Z_value ^ 2)
                                                    If (OutputMagnitude) <> 0 Then 'check/prevent divide by zero
                                                        If OutputMagnitude < 0.99 OrElse OutputMagnitude > 1.01 Then
                                                            X_value = CDbl(Round(CDec(X_value / OutputMagnitude), 3, MidpointRounding.AwayFromZero))
                                                            Y_value = CDbl(Round(CDec(Y_value / OutputMagnitude), 3, MidpointRounding.AwayFromZero))
                                                            Z_value = CDbl(Round(CDec(Z_value / OutputMagnitude), 3, MidpointRounding.AwayFromZero))
                                                        End If
                                                    End If
                                                End If
                                        End Select

                                        ' The components are formatted with the invariant
                                        ' culture's decimal separator.
                                        ForceString = "(" & X_value.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & Y_value.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & Z_value.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"

                                        ' Produces a line such as "DIFF  : Pump A : (0.6, 0.8,
                                        ' 0)"; without a vector only the type and name are
                                        ' written.
                                        PrintLine(fileNumber, forceType & "  : " & ChosenForceName & " : " & ForceString)
                                    Else
                                        PrintLine(fileNumber, forceType & "  : " & ChosenForceName)
                                    End If
                                End If
                                ' Relative time is formatted as "0.0000e+00" and left-padded to
                                ' width 10, e.g. "2.5000e-03" already has 10 characters and gets
                                ' no padding.
                                TimeStepSeconds = TimeStepSeconds - FirstOutputTimeSeconds
                                NodeString = Format(TimeStepSeconds, "0.0000e+00")
                                LenString = NodeString.Length
                                If LenString < 10 Then
                                    If LenString > 0 Then
                                        tempOuput = New String(" "c, 10 - LenString)
                                    Else
                                        tempOuput = ""
                                    End If
                                    NodeString = tempOuput & NodeString
                                End If

                                outputStr = NodeString 'Time step

                                ' Array values are converted from lbf to the chosen force unit, so
                                ' the array is taken to hold pounds-force.
                                OutputForceMagnitude = CDbl(TransientForceArray(n, p))
                                OutputForceMagnitude = OutputForceMagnitude * GetConversionFactor(36, "lbf", CMB_OutputForceUnits.Text) 'convert force to the user's preferred unit

                                'write out the time history or spectrum file
                                If ForceFilePipeStressSoftwareName = "CAESAR II" & Convert.ToChar(174) AndAlso OutputForceMagnitude <= 0 Then
                                    NodeString = Format(OutputForceMagnitude, "0.0000000e+00")
                                Else
                                    NodeString = Format(OutputForceMagnitude, "0.00000000e+00")
                                End If

                                LenString = NodeString.Length
                                ' The force column is left-padded to 15 characters, so a
                                ' 14-character value gets one space. Any value still lacking a
                                ' leading space, e.g. the 15-character "-1.23456789e+03", has one
                                ' prepended so the columns stay separated.
                                If LenString < 15 Then
                                    If LenString > 0 Then
                                        tempOuput = New String(" "c, 15 - LenString)
                                    Else
                                        tempOuput = ""
                                    End If
                                    NodeString = tempOuput & NodeString
                                End If
                                If Not NodeString.StartsWith(" ") Then
                                    NodeString = " " & NodeString
                                End If

                                outputStr = outputStr & NodeString

                                ' Each data line is the time column followed directly by the
                                ' padded force column.
                                PrintLine(fileNumber, outputStr)
                            Next n

                        End If
                    Next j
                End If
            Next i
        End With

        ' The file is closed only after every checked set has been written, and the wait cursor is
        ' then restored.
        FileClose(fileNumber)
        Cursor.Current = Cursors.Default
        Exit Sub

' A write failure leaves a partially written file; Cancel_Op is not set on this path.
TransWriteErr:
        If Err.Number = 0 Then
            ErrorMessageStr = "An unknown error has occurred during file save to disk."
        Else
            ErrorMessageStr = "The following error has occurred during file save to disk:" & vbNewLine
            ErrorMessageStr = ErrorMessageStr & "".PadLeft(6) & ErrorToString(Err.Number)
        End If
        ShowMessage(ErrorMessageStr, , MessageBoxIcon.Exclamation, Me)
        FileClose(fileNumber)
    End Sub

    Private Sub WriteCaesarIIForceFile_LIQT(ByRef TransientForceArray() As Single, ByRef Cancel_Op As Boolean)

    End Sub
	''' <summary>
	''' Validates the request, gathers the force history of every checked grid row into
	''' TransientForceArray, and then dispatches to the spectrum or time-history writer.
	''' </summary>
	Private Sub BTN_CreateForceFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_CreateForceFile.Click

		Dim DummyInt As Integer
		Dim TempString As String
		Dim Response As DialogResult
		Dim i As Integer
        Dim j As Integer
        Dim CheckedNodeIndex As Integer
		Dim ForceArray() As Single
		Dim TransientForceArray(,) As Single
		Dim Cleanup As Cancel_Form
		Dim Cancel_Op As Boolean

		' The checked count is stored on the form because the spectrum writer uses it for its
		' default file name and header.
		ForceSetsSelectedInGrid = CommonControls.NumberOfSelectedItemsInGrid(Me.GRD_ForcePairData, 0)

		If ForceSetsSelectedInGrid = 0 Then
			Cursor.Current = Cursors.Default
			TempString = "No force pairs specified. Cannot produce force file."
			ShowMessage(TempString, , MessageBoxIcon.Exclamation, Me)
			Exit Sub
		End If

		' All Times needs no check; user-specified start and stop times must pass
		' StartStop_Time_Status or the export stops.
		If Me.OPT_StartStopTimeForce_AllTimes.Checked Then

		ElseIf Me.OPT_StartStopTimeForce_UserSpecified.Checked Then
			If Not StartStop_Time_Status() Then
				Exit Sub
			End If
		End If

		'--- check the maximum number of force sets allowed is not exceeded ----------------------
		If ForceSetsSelectedInGrid > 249 And ForceFilePipeStressSoftwareName <> "AutoPIPE" & Convert.ToChar(174) Then 'Limitations do not apply to AutoPIPE
			' More than 249 force sets, or more than 2500 display points below, blocks the export
			' for every program except AutoPIPE.
			TempString = "The maximum number of force sets allowed has been exceeded. The number" & _
				" of selected force sets must not exceed " & CStr(249) & "."
			ShowMessage(TempString, , MessageBoxIcon.Exclamation, Me)
			Exit Sub
		End If

		'--- check the maximum number of points allowed is not exceeded ----------------------
		If DisplayPoints > 2500 And ForceFilePipeStressSoftwareName <> "AutoPIPE" & Convert.ToChar(174) Then 'Limitations do not apply to AutoPIPE
			TempString = "The maximum number of data points allowed has been exceeded. The number" & _
				" of data points must not exceed " & CStr(2500) & ". Please reduce the number of data points."
			ShowMessage(TempString, , MessageBoxIcon.Exclamation, Me)
			Exit Sub
		End If

		TempString = ""

        ' A unit mismatch is only a warning: spectrum expects seconds, time history milliseconds,
        ' and the Yes/No prompt defaults to No.
        If Me.OPT_SpectrumAnalysis.Checked Then
            If CMB_OutputTimeUnits.Text <> "seconds" Then
                TempString = "The time units of 'seconds' must be used when doing a Spectrum Analysis in " & ForceFilePipeStressSoftwareName & ". Do you still want to write this file with time units of '" & CMB_OutputTimeUnits.Text & "'?"
            End If
        ElseIf Me.OPT_TimeHistoryAnalysis.Checked Then
            If CMB_OutputTimeUnits.Text <> "milliseconds" Then
                TempString = "The time units of 'milliseconds' must be used when doing a Time History Analysis in " & ForceFilePipeStressSoftwareName & ". Do you still want to write this file with time units of '" & CMB_OutputTimeUnits.Text & "'?"
            End If
        End If

        If TempString <> "" Then
			Response = ShowMessage(TempString, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)
			If Response = Windows.Forms.DialogResult.No Then
				GoTo Finished_Writing_File
			End If
		End If

		TempString = ""
        ' N and lbf pass silently; any other force unit needs the user to confirm with Yes.
        Select Case Me.CMB_OutputForceUnits.Text
            Case "N", "lbf"
            Case Else
                TempString = "The force units you have selected of '" & Me.CMB_OutputForceUnits.Text & "' are not recognized by " & ForceFilePipeStressSoftwareName & ". Do you still want to write this file with force units of '" & Me.CMB_OutputForceUnits.Text & "'?"
                Response = ShowMessage(TempString, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2)
                If Response = Windows.Forms.DialogResult.No Then
                    GoTo Finished_Writing_File
                End If
        End Select

        ' Index 0 of both dimensions is never used because every loop starts at 1;
        ' TransientForceArray has one column per checked row.
        ReDim ForceArray(NumPoints)
        ReDim TransientForceArray(NumPoints, ForceSetsSelectedInGrid)

        'check for completion in GRD_ForcePairData (Unit Vector Column)
        If ForceFilePipeStressSoftwareName = "AutoPIPE" & Convert.ToChar(174) Then
            ' For AutoPIPE every checked row must have a unit vector in column 10 before any force
            ' data is read.
            With GRD_ForcePairData
                For CheckedNodeIndex = 1 To (.Rows - 1)

                    If .Cell(CellPropertySettings.flexcpChecked, CheckedNodeIndex, 0, CheckedNodeIndex, 0) = CellCheckedSettings.flexChecked Then
                        If .TextMatrix(CheckedNodeIndex, 10) = "" Then
                            TempString = "All applied force sets must have a unit vector."
                            ShowMessage(TempString, , MessageBoxIcon.Exclamation, Me)
                            GoTo Finished_Writing_File
                        End If
                    End If
                Next
            End With
        End If

        'collect the data in "TransientOutputFile" into "TransientForceArray"
        TransOutFile.OpenFile(False, -1, False, False)

        ' A progress form stays on screen while force data is read and is closed once all rows are
        ' collected.
        Cleanup = New Cancel_Form
        Cleanup.StartPosition = FormStartPosition.CenterScreen
        Cleanup.Show()

        Cleanup.ShowGenericMessage(RENVEVIAAppName, "Processing Force Data for exporting. Please wait...", False)

        j = 0
        With GRD_ForcePairData
            For i = 1 To (.Rows - 1)

                If .Cell(CellPropertySettings.flexcpChecked, i, 0, i, 0) = CellCheckedSettings.flexChecked Then
                    j = j + 1
                    ' RowData holds the identifier passed to GetRangeForceValues, which fills
                    ' ForceArray between the start and stop times using the momentum and friction
                    ' checkbox states.
                    DummyInt = CInt(.RowData(i))
                    Call TransOutFile.GetRangeForceValues(NumPoints, Me.CHK_Momentum.CheckState, Me.CHK_Friction.CheckState, DummyInt, ForceArray, Me.StartTimeSeconds, Me.StopTimeSeconds, False, Nothing)

                    For CheckedNodeIndex = 1 To (NumPoints)
                        TransientForceArray(CheckedNodeIndex, j) = ForceArray(CheckedNodeIndex)
                    Next CheckedNodeIndex
                End If
            Next i
        End With

        Cleanup.Close()
        ' clears the data out of "TransientOutputFile"
        Call TransOutFile.CloseFile(False)

        ' Spectrum writes all sets to one file; time history calls the per-row writer with the
        ' grid row i and its array column j, counted in the same order used when the array was
        ' filled.
        If Me.OPT_SpectrumAnalysis.Checked Then
            Call WriteCaesarIIForceFile(TransientForceArray, Cancel_Op)
        ElseIf Me.OPT_TimeHistoryAnalysis.Checked Then
            With GRD_ForcePairData
                j = 0
                For i = 1 To (.Rows - 1)
                    If .Cell(CellPropertySettings.flexcpChecked, i, 0, i, 0) = CellCheckedSettings.flexChecked Then
                        j = j + 1
                        Call WriteOneForceToForceFile_AFT(TransientForceArray, i, j, Cancel_Op)
                    End If
                Next i
            End With
        End If

' Target for every No answer or missing unit vector; the handler ends without writing anything.
Finished_Writing_File:


    End Sub

	''' <summary>
	''' "Difference" maps to 0 and "Point" to 1; any other text leaves the Short at its default of
	''' 0.
	''' </summary>
	Private Function GetNodeTypeIndex(ByRef NodeText As String) As Short
		Select Case NodeText
			Case "Difference"
				GetNodeTypeIndex = 0
			Case "Point"
				GetNodeTypeIndex = 1
		End Select
	End Function
End Class
