' Runs two checks over the solver's pipe, junction and leg objects after a solution.
' CheckVaporVolumeSize reads each pipe section's maximum vapor volume and minimum pressure from
' the transient output file. It rates each section's vapor volume as a percentage of that
' section's share of pipe volume and posts grouped warnings through MessageManager.
' UpdateIsolatedRefPressures walks each isolated leg junction by junction and picks one reference
' pressure for each run of stagnant pipes, taken from a junction or from a pipe's specified
' pressure. It applies each run with SetIsolatedPipeRunPressure and repeats whole passes until
' none is applied, then lists conflicting specified pressures in a dialog and sets SolverError.
Option Strict Off
Option Explicit On

Partial Module SolveMod
#Region "Transient Summary Checks"
	''' <summary>
	''' Does nothing unless the analysis is transient, the cavitation model is nonzero and the
	''' transient output file opens; in EXE_Mode any runtime error is skipped and execution
	''' continues at the next statement.
	''' </summary>
	Private Sub CheckVaporVolumeSize()

		'UPGRADE_WARNING: Dimension statement moved to function top. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="092AFC3C-1668-4DFC-BF13-8AA6BFF2EAAE"'
		Dim RowData(1) As String
		'UPGRADE_WARNING: Dimension statement moved to function top. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="092AFC3C-1668-4DFC-BF13-8AA6BFF2EAAE"'
		Dim RowData1(1) As String
		'UPGRADE_WARNING: Dimension statement moved to function top. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="092AFC3C-1668-4DFC-BF13-8AA6BFF2EAAE"'
		Dim RowData3(1) As String
		'UPGRADE_WARNING: Dimension statement moved to function top. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="092AFC3C-1668-4DFC-BF13-8AA6BFF2EAAE"'
		Dim HasLargeVolume As Boolean
		'UPGRADE_WARNING: Dimension statement moved to function top. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="092AFC3C-1668-4DFC-BF13-8AA6BFF2EAAE"'
		Dim HasVaporVolume As Boolean
		'UPGRADE_WARNING: Dimension statement moved to function top. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="092AFC3C-1668-4DFC-BF13-8AA6BFF2EAAE"'
		Dim VaporVolume, VaporVolumeSmall, VaporVolPercent As Single
		'UPGRADE_WARNING: Dimension statement moved to function top. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="092AFC3C-1668-4DFC-BF13-8AA6BFF2EAAE"'
		Dim VaporVolNumLarge, VaporVolNumSmall As Integer
		'UPGRADE_WARNING: Dimension statement moved to function top. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="092AFC3C-1668-4DFC-BF13-8AA6BFF2EAAE"'
		Dim WarningListLarge, WarningListSmall, WarningListVerySmall, WarningListConnector As System.Collections.Generic.List(Of String)
		'UPGRADE_WARNING: Dimension statement moved to function top. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="092AFC3C-1668-4DFC-BF13-8AA6BFF2EAAE"'
		Dim P As Single
		'UPGRADE_WARNING: Dimension statement moved to function top. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="092AFC3C-1668-4DFC-BF13-8AA6BFF2EAAE"'
		Dim MinPressure As Single
		'UPGRADE_WARNING: Dimension statement moved to function top. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="092AFC3C-1668-4DFC-BF13-8AA6BFF2EAAE"'
		Dim VolumeMsgValue As String

		WarningListConnector = New System.Collections.Generic.List(Of String)

		'UPGRADE_WARNING: Dimension statement moved to function top. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="092AFC3C-1668-4DFC-BF13-8AA6BFF2EAAE"'
		'UPGRADE_WARNING: Dimension statement moved to function top. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="092AFC3C-1668-4DFC-BF13-8AA6BFF2EAAE"'
		'UPGRADE_WARNING: Dimension statement moved to function top. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="092AFC3C-1668-4DFC-BF13-8AA6BFF2EAAE"'
		If EXE_Mode Then On Error Resume Next

		If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Exit Sub  'only applies to transient
		If TransientControl.CavitationModel = 0 Then Exit Sub

		With TransOutFile
			' Leaves without posting any message if the output file cannot be opened.
			Call .OpenFile(False, -1, False, False)
			If .FileIsOpen = False Then Exit Sub
		End With

		Dim PipeIndex, I As Integer
		Dim JIndex As Long
		Dim DoVaporVolume As Boolean
		For PipeIndex = 1 To MaxPipeIndex
			' Pipes are visited in row order, mapped to object indices through PipeIndexFromRow.
			I = PipeIndexFromRow(PipeIndex)
			With PipeObj(I)
				' Set high so the first section pressure read replaces it; the loop then keeps the
				' lowest pressure over sections 0 to NSections.
				MinPressure = 10.0E+09
				HasLargeVolume = False
				If .isJctConnector Then
					For JIndex = 0 To .NSections
						VaporVolume = TransOutFile.GetMaxMinTransWHSummaryValue(transFilePipeEnum.transFilePipeVaporVolume, .Number, JIndex, MaxMinEnum.MaxFlag, "None", False)
						If VaporVolume > 0.0 Then HasLargeVolume = True
						' The minimum pressure is read as stagnation or static to match
						' CavitationPressureType.
						If TransientControl.CavitationPressureType = StagStaticTypeEnum.StagnationType Then
							P = TransOutFile.GetMaxMinTransWHSummaryValue(transFilePipeEnum.transFilePipePressureStag, .Number, JIndex, MaxMinEnum.MinFlag, "None", False)
						Else
							P = TransOutFile.GetMaxMinTransWHSummaryValue(transFilePipeEnum.transFilePipePressureStatic, .Number, JIndex, MaxMinEnum.MinFlag, "None", False)
						End If
						If P < MinPressure Then MinPressure = P
					Next JIndex
					' With the VaporPressure model, the any-positive-volume result is discarded
					' and HasLargeVolume becomes the result of NearRealNumbers on MinPressure
					' minus .Vp(1), compared with 0 and 0.999 as the third argument.
					If TransientControl.CavitationModel = transientCavitationType.VaporPressure Then
						HasLargeVolume = NearRealNumbers(MinPressure - .Vp(1), 0, 0.999)
					End If
					If .isJctConnector AndAlso HasLargeVolume Then
						' Connector names build up across all pipes and are reported together in
						' one message after the pipe loop.
						WarningListConnector.Add(.NumberAndName(False, 1, True))
					End If
				Else
					'=============================
					'for normal pipes with length
					'=============================
					HasLargeVolume = False
					HasVaporVolume = False

					Dim NumLarge, NumSmall, NumVerySmall As Long
					NumLarge = 0
					NumSmall = 0
					NumVerySmall = 0

					' Each band's list is rebuilt per pipe with the pipe's number and name as its
					' first entry; a message is posted only if the band counted a section, so a
					' header alone never reaches MessageManager.
					WarningListLarge = New System.Collections.Generic.List(Of String)
					WarningListLarge.Add(.NumberAndName(False, 1, True))

					WarningListSmall = New System.Collections.Generic.List(Of String)
					WarningListSmall.Add(.NumberAndName(False, 1, True))

					WarningListVerySmall = New System.Collections.Generic.List(Of String)
					WarningListVerySmall.Add(.NumberAndName(False, 1, True))

					For JIndex = 0 To .NSections
						VaporVolume = TransOutFile.GetMaxMinTransWHSummaryValue(transFilePipeEnum.transFilePipeVaporVolume, .Number, JIndex, MaxMinEnum.MaxFlag, "None", False)
						If VaporVolume > 0.0! Then
							'for large vapor volumes
							VaporVolumeSmall = .LengthTotalFeet * .Area(diaChangeEnum.diaSolverReduced) / .NSections   'small volume
							' Each section's reference volume is the pipe volume split over
							' NSections, and the two end points get half. Example: length 100,
							' area 0.5 and 10 sections give 5 inside and 2.5 at JIndex 0 or 10.
							If JIndex = 0 Or JIndex = .NSections Then 'end area is half it is all others
								VaporVolumeSmall = VaporVolumeSmall / 2.0!
							End If
							' Continuing the example, a maximum vapor volume of 3 is 60% of an
							' interior section, which falls in the over-10 band, but 120% of an
							' end section, which falls in the over-100 band.
							VaporVolPercent = VaporVolume / VaporVolumeSmall * 100.0!
							' Any section above 0.1% while force sets are applied raises
							' DoVaporVolume; it is never cleared, so one such section anywhere
							' triggers the single unreliable-force message after the loop.
							If ForceSetManager.NumAppliedForceSets(True) > 0 And VaporVolPercent > 0.1 Then
								DoVaporVolume = True 'add as unreliable
							End If
							' The bands exclude each other and are tested from the top: over 100%,
							' over 10%, over 0.1%; sections at or below 0.1% are not reported. The
							' two upper bands show whole percents, the lowest band two decimals.
							If VaporVolPercent > 100 Then
								NumLarge = NumLarge + 1
								' Only the first ten sections in each band are itemized; later
								' ones are only counted.
								If NumLarge <= 10 Then
									VolumeMsgValue = Format(VaporVolPercent, "#,##0") & "%"
									WarningListLarge.Add(JIndex & " " & AddParen(VolumeMsgValue, False))
								End If
							ElseIf VaporVolPercent > 10 Then
								NumSmall = NumSmall + 1
								If NumSmall <= 10 Then
									VolumeMsgValue = Format(VaporVolPercent, "#,##0") & "%"
									WarningListSmall.Add(JIndex & " " & AddParen(VolumeMsgValue, False))
								End If
							ElseIf VaporVolPercent > 0.1 Then
								NumVerySmall = NumVerySmall + 1
								If NumVerySmall <= 10 Then
									VolumeMsgValue = Format(VaporVolPercent, "#,##0.00") & "%"
									WarningListVerySmall.Add(JIndex & " " & AddParen(VolumeMsgValue, False))
								End If
							End If
						End If
					Next JIndex
					' The count beyond ten is appended as a final list entry, converted to a
					' string implicitly under Option Strict Off. Example: 13 large sections give
					' ten itemized entries followed by 3.
					If NumLarge > 10 Then
						WarningListLarge.Add(NumLarge - 10)
					End If
					If NumSmall > 10 Then
						WarningListSmall.Add(NumSmall - 10)
					End If
					If NumVerySmall > 10 Then
						WarningListVerySmall.Add(NumVerySmall - 10)
					End If
					' Each band with entries posts its own message tied to the pipe number, so one
					' pipe can raise up to three messages.
					If NumLarge > 0 Then
						MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeVaporVolumeOver100, WarningListLarge, .Number, False)
					End If
					If NumSmall > 0 Then
						MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeLargeVaporVolume, WarningListSmall, .Number, False)
					End If
					If NumVerySmall > 0 Then
						MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeHasVaporVolume, WarningListVerySmall, .Number, False)
					End If
				End If
			End With
		Next PipeIndex

		' Passes -1 instead of a pipe number, as the list can name several connectors.
		If WarningListConnector.Count > 0 Then
			MessageManager.addMessage(MessageMgr.messageTypeEnum.ZeroLengthConnectorHadCavitation, WarningListConnector, -1, False)
		End If

		' Posted once, with an empty list and -1, no matter how many sections set the flag.
		If DoVaporVolume Then
			Dim WarningListUnreliable As New System.Collections.Generic.List(Of String)
			MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeUnreliableForceCalcs, WarningListUnreliable, -1, False)
		End If

		' The output file stays open when UseOutputFileOnly is True.
		If UseOutputFileOnly = False Then
			Call TransOutFile.CloseFile(False)
		End If

	End Sub
#End Region
	''' <summary>
	''' Assigns reference pressures to stagnant runs in each leg listed in IsolatedLegList(1 to
	''' NumIsolatedLegs) and records pipes whose specified pressure conflicts with a run that
	''' already has a reference.
	''' </summary>
	Private Sub UpdateIsolatedRefPressures(ByVal NumIsolatedLegs As Integer, ByRef IsolatedLegList() As Integer)

		'If a pipe in an isolated leg has a pressure specified, that pipe end pressure must be
		' used for the corresponding isolated leg time step.
		Dim LegIndex As Integer
		Dim JctIndex As Integer
		Dim LJctIndex, PipeLocation As Integer
		Dim RefP As Double
		Dim PipeEndLocation As Integer
		Dim RunStart, RunEnd As Integer
		Dim OnList As Integer
		Dim DS, US As Integer
		Dim Add As Boolean
		Dim IsBlocked As Integer
		Dim I, J As Integer
		Dim ListIndex As Integer
		Dim RefJctIndex As Integer
		Dim InList As Integer
		Dim NumSpecifiedPressure As Integer
		'UPGRADE_WARNING: Dimension statement moved to function top. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="092AFC3C-1668-4DFC-BF13-8AA6BFF2EAAE"'
		Dim RelPress As Single
		Dim PAmbient As Single
		' PressureList holds, from index 1, the indices of pipes with duplicate specified
		' pressures; NumSpecifiedPressure is its used count, and each addition resizes the array
		' to exactly that count.
		Dim PressureList(NumSolverLegObjs) As Integer

		For I = 1 To NumSolverLegObjs
			PressureList(I) = 0
		Next I
		NumSpecifiedPressure = 0
		' OnList starts nonzero so the loop is entered; each pass resets it and every applied run
		' sets it to -1, so passes repeat until one pass makes no SetIsolatedPipeRunPressure call.
		OnList = -1
		Do Until OnList = 0
			OnList = 0
			For ListIndex = 1 To NumIsolatedLegs
				LegIndex = IsolatedLegList(ListIndex)
				Add = True
				' The walk starts at the leg's first junction and first pipe; J is the 1-based
				' position of the current pipe along the leg, and RunStart, RunEnd and DS hold
				' such positions.
				RefJctIndex = SolverLegObj(LegIndex).FirstJctIndex
				PipeLocation = SolverLegObj(LegIndex).PipeIndex(1)
				J = 1
				LJctIndex = SolverLegObj(LegIndex).LastJctIndex
				' If the starting junction has status 0 and the first pipe is solved and used in a
				' transient leg, a run opens at position 1 with that junction as its reference;
				' otherwise no run is open.
				If JctObj(RefJctIndex).SolutionStatus = 0 And PipeObj(PipeLocation).SolutionStatus = solveStatusEnum.SolvedAndUsedInTransientLeg Then
					RunStart = 1
					RunEnd = 1
					DS = J
					PipeEndLocation = FindPipeEndpoint(PipeLocation, RefJctIndex)
					' For junctions with pipe values, the junction's stagnation pressure is
					' shifted by HToP for this pipe times the elevation difference between the
					' junction and the pipe's connection; other junctions use the stagnation
					' pressure unchanged.
					If JctObj(RefJctIndex).SpecificJunctionType.JctHasPipeValues Then
						RelPress = HToP(PipeLocation, G, True, False)
						RefP = JctObj(RefJctIndex).OutputPressureStag + RelPress * (JctObj(RefJctIndex).JctElevation(1) - JctObj(RefJctIndex).PipeElevationFeet(PipeObj(PipeLocation).Number))
					Else
						RefP = JctObj(RefJctIndex).OutputPressureStag
					End If
				Else
					RunStart = 0
					RunEnd = 0
					DS = 0
				End If
				' Each pass of this loop handles one pipe, then steps to its far junction and to
				' the next pipe of the same leg.
				Do
					If PipeObj(PipeLocation).SolutionStatus = solveStatusEnum.SolvedAndUsedInTransientLeg Then
						'dealing with old reference pressures
						If RunStart = 0 Then RunStart = J 'first one set it
						RunEnd = J 'reset all the time
						' A pipe with pressure units set carries its own specified pressure; the
						' first such pipe in a run without a reference supplies it, and later ones
						' in the same run are recorded once each in PressureList.
						If UnitsExist(PipeObj(PipeLocation).ReferencePressureUnits) Then
							If DS = 0 Then
								DS = J 'set at first one on list
								' A stagnation value is multiplied by Convert_To_Feet of its units
								' and by the pipe's HToP; a static value is converted to psia
								' using the ambient pressure at the pipe's reference location.
								If PipeObj(PipeLocation).ReferencePressureType = StagStaticTypeEnum.StagnationType Then
									RefP = PipeObj(PipeLocation).ReferencePressure * Convert_To_Feet(PipeObj(PipeLocation).ReferencePressureUnits) * PipeObj(PipeLocation).HToP
								Else
									PAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeLocation, PipeObj(PipeLocation).ReferencePressureLocation, 0.0!, 0)
									RefP = ConvertPressure(PipeObj(PipeLocation).ReferencePressure, PipeObj(PipeLocation).ReferencePressureUnits, "psia", PAmbient)
								End If
								PipeEndLocation = PipeObj(PipeLocation).ReferencePressureLocation
							Else
								'DS already set, must have two stagnant conditions
								InList = 0
								For I = 1 To NumSpecifiedPressure
									If PressureList(I) = PipeLocation Then
										InList = I
										Exit For
									End If
								Next I
								If InList = 0 Then
									NumSpecifiedPressure = NumSpecifiedPressure + 1
									ReDim Preserve PressureList(NumSpecifiedPressure)
									PressureList(NumSpecifiedPressure) = PipeLocation
								End If
							End If
						End If
					Else
						' A pipe that does not qualify ends any open run; the run is applied only
						' if it had a reference, otherwise it is dropped.
						If RunStart > 0 Then
							If DS > 0 Then
								Call SetIsolatedPipeRunPressure(RefP, LegIndex, DS, PipeEndLocation, RunStart, RunEnd)
								OnList = -1
							End If
							RunStart = 0
							RunEnd = 0
							DS = 0
						End If
					End If
					' At a far junction flow cannot pass, the run closes the same way: applied if
					' it has a reference, then reset.
					JctIndex = PipeObj(PipeLocation).GetOtherJctIndex(RefJctIndex)
					'handle end of chain
					If CanFlowGoThroughJct(JctIndex) = False Then
						If DS > 0 Then
							Call SetIsolatedPipeRunPressure(RefP, LegIndex, DS, PipeEndLocation, RunStart, RunEnd)
							OnList = -1
						End If
						RunStart = 0
						RunEnd = 0
						DS = 0
					ElseIf RunStart > 0 Then
						' An open run also ends at a blocked junction: status 0, BlockageBehind
						' reached through its first pipe, or BlockageDownstream reached through
						' its second pipe.
						IsBlocked = 0
						If JctObj(JctIndex).SolutionStatus = 0 Then
							IsBlocked = -1
						ElseIf (JctObj(JctIndex).SolutionStatus = solveStatusEnum.BlockageBehind And JctObj(JctIndex).PipeIndex(1) = PipeLocation) Then
							IsBlocked = -1
						ElseIf JctObj(JctIndex).SolutionStatus = solveStatusEnum.BlockageDownstream And JctObj(JctIndex).PipeIndex(2) = PipeLocation Then
							IsBlocked = -1
						End If
						If IsBlocked <> 0 Then
							'dealing with old pipe pressures
							If DS > 0 Then
								InList = 0
								' If the run already had a reference, the pipe at leg position DS
								' is recorded as a duplicate, because the blocked junction's
								' pressure takes over as the run's reference.
								US = SolverLegObj(LegIndex).PipeIndex(DS)
								For I = 1 To NumSpecifiedPressure
									If PressureList(I) = US Then
										InList = I
										Exit For
									End If
								Next I
								If InList = 0 Then
									NumSpecifiedPressure = NumSpecifiedPressure + 1
									ReDim Preserve PressureList(NumSpecifiedPressure)
									PressureList(NumSpecifiedPressure) = US
								End If
							End If
							' The reference moves to this position and this junction end, with the
							' pressure found as for the starting junction; the run is then applied
							' and reset.
							DS = J
							PipeEndLocation = FindPipeEndpoint(PipeLocation, JctIndex)
							If JctObj(JctIndex).SpecificJunctionType.JctHasPipeValues Then
								RelPress = HToP(PipeLocation, G, True, False)
								RefP = JctObj(JctIndex).OutputPressureStag + RelPress * (JctObj(JctIndex).JctElevation(1) - JctObj(JctIndex).PipeElevationFeet(PipeObj(PipeLocation).Number))
							Else
								RefP = JctObj(JctIndex).OutputPressureStag
							End If
							Call SetIsolatedPipeRunPressure(RefP, LegIndex, DS, PipeEndLocation, RunStart, RunEnd)
							OnList = -1
							RunStart = 0
							RunEnd = 0
							DS = 0
						End If
					End If
					' The far junction becomes the near end used by GetOtherJctIndex and
					' FindPipeEndpoint for the next pipe.
					RefJctIndex = JctIndex
					If JctIndex <> LJctIndex Then
						' A two-pipe junction continues through its other pipe; at any other
						' junction the first other pipe in the same leg is taken, and if none is
						' found PipeLocation becomes 0, which ends this leg's walk.
						If JctObj(JctIndex).NumberOfPipes = 2 Then
							If JctObj(JctIndex).PipeIndex(1) = PipeLocation Then
								PipeLocation = JctObj(JctIndex).PipeIndex(2)
							Else
								PipeLocation = JctObj(JctIndex).PipeIndex(1)
							End If
						Else
							US = PipeLocation
							PipeLocation = 0
							With JctObj(JctIndex)
								For I = 1 To .NumberOfPipes
									If .PipeIndex(I) <> US Then
										If PipeObj(.PipeIndex(I)).PipeInWhichLeg = LegIndex Then
											PipeLocation = .PipeIndex(I)
											Exit For
										End If
									End If
								Next I
							End With
						End If
					Else
						' Reaching the leg's last junction applies any run that still holds a
						' reference.
						If DS > 0 Then
							Call SetIsolatedPipeRunPressure(RefP, LegIndex, DS, PipeEndLocation, RunStart, RunEnd)
							OnList = -1
							RunStart = 0
							RunEnd = 0
							DS = 0
						End If
					End If
					J = J + 1
				Loop Until JctIndex = LJctIndex Or PipeLocation = 0
			Next ListIndex
		Loop

		' Any duplicate specified pressures are listed in a modal dialog and the solve is marked
		' with DUPLICATE_REF_PRESSURES.
		If NumSpecifiedPressure > 0 Then
			Dim NumHeader As Integer
			NumHeader = 3
			Dim NumNote As Integer
			NumNote = 2
			'UPGRADE_WARNING: Dimension statement moved to function top. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="092AFC3C-1668-4DFC-BF13-8AA6BFF2EAAE"'
			Dim Note(NumSpecifiedPressure + NumHeader + NumNote) As String
			' Note(1) to Note(3) form the header, pipe lines start at NumHeader + 1, then come a
			' blank line and a closing instruction. Example: 2 duplicates fill Note(4) and
			' Note(5), with the blank in Note(6) and the instruction in Note(7).
			Note(1) = "Only one pressure may be specified in a stagnant region."
			Note(2) = "The following pipe(s) specify duplicate stagnant region pressures and will be ignored:"
			Note(3) = ""
			For I = 1 To NumSpecifiedPressure
				' A ReferencePressureLocation of 1 is labeled upstream; any other value is labeled
				' downstream.
				If PipeObj(PressureList(I)).ReferencePressureLocation = 1 Then
					Note(I + NumHeader) = PipeObj(PressureList(I)).NumberAndName(True, 1, True) & " - Pressure specified = " & PipeObj(PressureList(I)).ReferencePressure & " " & PipeObj(PressureList(I)).ReferencePressureUnits & " (upstream)"
				Else
					Note(I + NumHeader) = PipeObj(PressureList(I)).NumberAndName(True, 1, True) & " - Pressure specified = " & PipeObj(PressureList(I)).ReferencePressure & " " & PipeObj(PressureList(I)).ReferencePressureUnits & " (downstream)"
				End If
			Next I
			Note(NumSpecifiedPressure + NumHeader + 1) = ""
			Note(NumSpecifiedPressure + NumHeader + NumNote) = "Please remove the duplicate stagnant region pressure(s) from the respective pipe(s)."
			Dim GeneralInfoForm As New General_Info_Form
			With GeneralInfoForm
				.Text = "Duplicate Stagnant Region Pressures"
				.LBL_Header.Text = ""
				.ShowDataWithArray(0, 0, Note, NumSpecifiedPressure + NumHeader + NumNote, True, True)
			End With
			GeneralInfoForm.ShowDialog() 'show to screen
			' SolverError is set only after the user closes the dialog.
			SolverError = SolverErrorEnum.DUPLICATE_REF_PRESSURES
		End If

	End Sub

End Module
