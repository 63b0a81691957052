' Writes the general solution summary into the output list box and builds row index arrays for the
' summary and slurry grids. DispGenSolution first adds header lines. It then turns SolverError
' into critical warning text and message-manager entries, and appends steady-state statistics. For
' a water hammer transient run without transient errors, it also appends transient timing and pipe
' section data. Display lines are added only outside batch mode or when BatchExport is set, while
' message-manager entries are recorded in every mode. The row index routines copy 1-based lists
' into arrays sized by ReDim, so element 0 stays unused.
Option Strict Off
Option Explicit On
Imports ImpulseMLInterface

Partial Module SolveMod


	''' <summary>
	''' When BatchExport is True the display lines are written even in batch mode; otherwise a batch
	''' run records only the messages and the single blank separator line.
	''' </summary>
	Private Sub DispGenSolution(Optional ByVal BatchExport As Boolean = False)

		' ConvergedMessage holds the warning prefix and ConvergedMessage2 the explanatory warning.
		' Both stay empty when there is no solver error or the run was cancelled with output kept.
		' ConvergedMessage2 is later reused for the cavitation text.
		Dim ConvergedMessage As String = ""
		Dim ConvergedMessage2 As String = ""

		Try

			' CopyList carries the substitution arguments for each message. It is replaced by a
			' new empty list before messages that take no arguments, so earlier arguments are not
			' passed along.
			Dim CopyList As New List(Of String)

			With FORMOutput.LST_GeneralOutput

				If (Not BatchMode) Or BatchExport Then

					.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Title", "", "", "", "", "", "") & ": " & OutputData.Title.Trim)
					.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Analysis run on", "", "", "", "", "", "") & ": " & StartDateAndTime) 'Global variable should contain formatted date-time
					.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Application version", "", "", "", "", "", "") & ": " & VersionRunForArchive)
					.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Input File", "", "", "", "", "", "") & ": " & ProjectPathName)
					If ScenarioMgr.NumScenarios > 1 Then
						.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Scenario", "", "", "", "", "", "") & ": " & ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).FullPath)
					End If
					.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Output File", "", "", "", "", "", "") & ": " & ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).TransientOutputFileNameFullPath)
				End If


				' Cases are tested in order, so the infeasible errors and the keep-output cancel
				' are matched before the catch-all Case Is <> NO_ERRORS. Those errors therefore
				' never receive the not-converged message.
				Select Case SolverError
					Case SolverErrorEnum.CONTINUOUS_INFEASIBLE_ERROR, SolverErrorEnum.DISCRETE_INFEASIBLE_ERROR

						Dim Temp As String = "*** "
						ConvergedMessage = Temp & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "", "", "") & "*** "

						' The error text is recorded first. A second, argument-free message then
						' flags the results as an invalid automated sizing solution.
						CopyList.Add(GetErrorMessage(SolverError)) 'keep the last error message for the archive
						MessageManager.addMessage(MessageMgr.messageTypeEnum.SolverError, CopyList, -1, False)

						ConvergedMessage2 = ConvergedMessage & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "These results do not represent a valid automated sizing solution. See Pipe or Junction Design Requirement tables for a list of violated design requirements. Use only for error resolution purposes.", "", "", "", "", "", "")

						CopyList = New List(Of String)
						MessageManager.addMessage(MessageMgr.messageTypeEnum.InvalidAutoSizingResult, CopyList, -1, False)

					' A user cancel that keeps output produces no critical warning text, so both
					' ConvergedMessage strings stay empty.
					Case SolverErrorEnum.CANCEL_SOLVER_KEEP_OUTPUT

						CopyList.Add(RunTerminatedTimeStep.ToString)
						' The stop time is converted from seconds into the chosen time-step units
						' and shown in scientific notation, for example 0.5 becomes "5.00000E-01".
						CopyList.Add(Format(RunTerminatedTime * Convert_From_seconds(TransientControl.TimeStepUnits), "0.00000E+00"))
						CopyList.Add(TransientControl.TimeStepUnits)

						MessageManager.addMessage(MessageMgr.messageTypeEnum.UserCancelledPartialOutput, CopyList, -1, False)

					Case Is <> SolverErrorEnum.NO_ERRORS

						Dim Temp As String = "*** "
						ConvergedMessage = Temp & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "", "", "") & "*** "

						CopyList.Add(GetErrorMessage(SolverError)) 'keep the last error message for the archive

						MessageManager.addMessage(MessageMgr.messageTypeEnum.SolverError, CopyList, -1, False)

						Dim Temp2 As String = "***"
						Dim Temp3 As String = "*** "
						ConvergedMessage2 = Temp2 & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "", "", "") & Temp3 & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "These results do not represent a converged solution. Use only for error resolution purposes.", "", "", "", "", "", "")

						CopyList = New List(Of String)
						MessageManager.addMessage(MessageMgr.messageTypeEnum.NotConvergedResults, CopyList, -1, False)

				End Select

				' A cancel with kept output also passes this test. For it, the error message is
				' added without a prefix and followed by an empty second line.
				If CInt(SolverError) <> SolverErrorEnum.NO_ERRORS And ((Not BatchMode) Or BatchExport) Then
					.Items.Add(ConvergedMessage & GetErrorMessage(SolverError))
					.Items.Add(ConvergedMessage2)
					.Items.Add("")
				End If

				If UserStopGA Then MessageManager.addMessage(MessageMgr.messageTypeEnum.UserEarlyTermination, CopyList, -1, False)


				.Items.Add(" ")

			End With

			With FORMOutput.LST_GeneralOutput
				If (Not BatchMode) Or BatchExport Then
					' Runs under 60 seconds show plain seconds. Longer runs show TimeDisplay text
					' followed by the raw seconds in parentheses, for example 75.5 yields "(75.50
					' seconds)" because the format string supplies the trailing space.
					If Exec_Time < 60 Then
						.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Steady-State Execution Time", "", "", "", "", "", "") & "= " & Format(Exec_Time, "0.00 ") & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "seconds", "", "", "", "", "", ""))
					Else
						.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Steady-State Execution Time", "", "", "", "", "", "") & "= " & TimeDisplay(Exec_Time, False, False, 2, -1) & " (" & Format(Exec_Time, "0.00 ") & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "seconds", "", "", "", "", "", "") & ")")
					End If


					If SolutionData.KeepHistory = 1 Then .Items.Add("".PadLeft(3) & "(" & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Iteration History was ON", "", "", "", "", "", "") & ")")

					.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Total Number Of Head/Pressure Iterations", "", "", "", "", "", "") & "= " & ToSTR(TotalPIterations))
					.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Total Number Of Flow Iterations", "", "", "", "", "", "") & "= " & ToSTR(TotalFlowIterations))
					If IsAutomatedSizingUsedAny() Then
						.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Total Number Of Automated Sizing Calls", "", "", "", "", "", "") & "= " & ToSTR(TotalOptimizationCalls))
					End If

					.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Number Of Pipes", "", "", "", "", "", "") & "= " & ToSTR(MaxPipeIndex))
					.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Number Of Junctions", "", "", "", "", "", "") & "= " & ToSTR(MaxJctIndex))
					.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Matrix Method", "", "", "", "", "", "") & "= " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, GetMatrixMethodText(SolutionData.MatrixMethod), "", "", "", "", "", ""))

					' Transient details depend only on the analysis type and TransientSolverError,
					' independent of the steady-state SolverError shown above.
					If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
						.Items.Add(" ")
						' Uses the same 60-second threshold as the steady-state time, but longer
						' transient runs are formatted by TimeSpanReadable and String.Format.
						If GetTransientExecutionTime() < 60 Then
							.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Transient Execution Time", "", "", "", "", "", "") & "= " & Format(GetTransientExecutionTime(), "0.00") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "seconds", "", "", "", "", "", ""))
						Else
							.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Transient Execution Time", "", "", "", "", "", "") & "= " & TimeSpanReadable(GetTransientExecutionTime()) & " (" & String.Format("{0:F2}", GetTransientExecutionTime()) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "seconds", "", "", "", "", "", "") & ")")
						End If

						GeneralTransientInfoImpulse(FORMOutput.LST_GeneralOutput)

						' The cavitation criterion line appears only when static pressure is the
						' cavitation reference and the cavitation model value is above zero.
						If TransientControl.CavitationPressureType = StagStaticTypeEnum.StaticType Then
							If TransientControl.CavitationModel > 0 Then
								ConvergedMessage2 = "Criteria for cavitation was fluid pressure at or below fluid static pressure."
								.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, ConvergedMessage2, "", "", "", "", "", ""))
							End If
						End If

						' PipeAndSections is created if it is absent, so ToString can be split on
						' carriage returns into one list row per line. Those rows are listed only
						' when threads are used; otherwise a single note is added.
						If PipeAndSections Is Nothing Then PipeAndSections = New PipeAndSectionTable()
						Dim SplitCollection As String() = PipeAndSections.ToString.Split(New Char() {ControlChars.Cr})
						If Not UseThreads Then
							.Items.Add("")
							.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Threading not used", "", "", "", "", "", ""))
						Else
							.Items.Add("")

							For Each Collection As String In SplitCollection
								.Items.Add(Collection)
							Next


						End If

					End If

				End If
			End With

			' The workspace label note is shown when junction labels are not at their default
			' location, under the same mode rule as the other display lines.
			If (Not AllJctTypeObj.WSLabelDefaultLocation) And ((Not BatchMode) Or BatchExport) Then
				FORMOutput.LST_GeneralOutput.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Workspace labels", "", "", "", "", "", ""))
			End If

		Catch e As Exception
			' Any exception is logged and swallowed, so the list box may be left with only part of
			' the summary.
			WriteLog(e)
		End Try


	End Sub

	Private Function GetLMTDHex(ByRef JctIndex As Integer) As Single
	End Function


	Public Sub DispGenMinMaxTemp()

	End Sub

	''' <summary>
	''' Steady and transient variants of each grid kind read from the same list. NumDataObjs and
	''' RowIndexArray are outputs and stay unchanged for an unmatched grid. For example, a list of 3
	''' items gives ReDim(3), which creates indices 0 to 3, with entries 1 to 3 filled and 0 left at
	''' zero.
	''' </summary>
	Friend Sub GetMSRowIndexForSummary(ByRef LocalSummaryGrid As Output_Form.summarygridEnum, ByRef NumDataObjs As Integer, ByRef RowIndexArray() As Integer)

		Dim Cntr As Integer

		Select Case LocalSummaryGrid
			Case Output_Form.summarygridEnum.summarygridPump, Output_Form.summarygridEnum.summarygridPumpTrans
				NumDataObjs = MSPumpSumOutput.NumItems
				ReDim RowIndexArray(NumDataObjs)
				For Cntr = 1 To NumDataObjs
					RowIndexArray(Cntr) = MSPumpSumOutput(Cntr)
				Next Cntr
			Case Output_Form.summarygridEnum.summarygridValve, Output_Form.summarygridEnum.summarygridValveTrans
				NumDataObjs = MSValveSumOutput.NumItems
				ReDim RowIndexArray(NumDataObjs)
				For Cntr = 1 To NumDataObjs
					RowIndexArray(Cntr) = MSValveSumOutput(Cntr)
				Next Cntr
			Case Output_Form.summarygridEnum.summarygridHex, Output_Form.summarygridEnum.summarygridHexTrans
				NumDataObjs = MSHexSumOutput.NumItems
				ReDim RowIndexArray(NumDataObjs)
				For Cntr = 1 To NumDataObjs
					RowIndexArray(Cntr) = MSHexSumOutput(Cntr)
				Next Cntr
			Case Output_Form.summarygridEnum.summarygridTank, Output_Form.summarygridEnum.summarygridTankTrans
				NumDataObjs = MSTankSumOutput.NumItems
				ReDim RowIndexArray(NumDataObjs)
				For Cntr = 1 To NumDataObjs
					RowIndexArray(Cntr) = MSTankSumOutput(Cntr)
				Next Cntr
		End Select

	End Sub

	''' <summary>
	''' Follows the same copy pattern for the slurry list. With zero items, the array holds only
	''' element 0 and the loop does not run.
	''' </summary>
	Friend Sub GetMSRowIndexForSlurry(ByRef NumDataObjs As Integer, ByRef RowIndexArray() As Integer)

		NumDataObjs = MSSlurryOutput.NumItems
		ReDim RowIndexArray(NumDataObjs)
		For Cntr As Integer = 1 To NumDataObjs
			RowIndexArray(Cntr) = MSSlurryOutput(Cntr)
		Next Cntr

	End Sub

End Module
