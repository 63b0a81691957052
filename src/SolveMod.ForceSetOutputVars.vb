' Fills per-row output arrays with force set results. One sub writes text columns (force set name,
' from and to pipe, and their stations). The other writes numeric columns (extreme, average and
' RMS forces, and the times of the extremes), converted to display units. Both read a
' row-to-force-set index array, where a value above zero selects an entry in
' ForceSetManager.ForceSetObjs. They fill either every row from 1 to NumDataObjs or only the row
' given by a positive Index. The caller must size the arrays first, since both subs only write
' into existing elements.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Module SolveMod

#Region "Force Set Output"

	''' <summary>
	''' Writes one text value per row into TempStrArray according to OutType. An OutType not matched
	''' by any case leaves the array untouched. Rows whose force set index is zero or less get the
	''' localized "N/A" string.
	''' </summary>
	Friend Sub GetForceSetTextOnlyVars(ByRef NumDataObjs As Integer, ByRef RowForceSetIndex() As Integer, ByRef TempStrArray() As String, ByRef OutType As ForceSumOutputEnum, ByRef Index As Integer)

		'Note that the array dimensions will be set outside of this function
		Dim I As Integer
		Dim StartI, EndI As Integer
		Dim PipeInd As Integer
		' Index picks the row range. For example, Index = 3 writes only element 3, while Index = 0
		' with NumDataObjs = 5 writes elements 1 through 5. Element 0 is never written.
		If Index > 0 Then
			StartI = Index : EndI = Index
		Else
			StartI = 1 : EndI = NumDataObjs
		End If

		Select Case OutType
										Case ForceSumOutputEnum.forcesumoutputForceSetName
												For I = StartI To EndI
														If RowForceSetIndex(I) > 0 Then
																TempStrArray(I) = ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).ForceSetName
													Else
														TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A")
														End If
													Next I

										Case ForceSumOutputEnum.forcesumoutputFromNode  'Node
												For I = StartI To EndI
														If RowForceSetIndex(I) > 0 Then
																' A force set whose FromPipeIndex is zero or less
																' still shows "N/A" here, even though the set itself
																' exists.
																PipeInd = ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).FromPipeIndex
														If PipeInd > 0 Then
															TempStrArray(I) = PipeObj(PipeInd).NumberAndName(True, 2, True)
														Else
															TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A")
														End If
													Else
														TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A")
														End If
													Next I

										Case ForceSumOutputEnum.forcesumoutputFromNodeStation  'Station
												For I = StartI To EndI
														If RowForceSetIndex(I) > 0 Then
																' The station is shown only when the from pipe index
																' is positive, so the pipe and station columns agree
																' on when they show "N/A".
																PipeInd = ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).FromPipeIndex
														If PipeInd > 0 Then
															TempStrArray(I) = ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).FromPipeStation.ToString
														Else
															TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A")
														End If
													Else
														TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A")
														End If
													Next I

										Case ForceSumOutputEnum.forcesumoutputToNode  'Node
												For I = StartI To EndI
														If RowForceSetIndex(I) > 0 Then
														' Constant-force sets are reported as "N/A" before
														' ToPipeIndex is read, so any stored to-pipe on such
														' a set is ignored.
														If ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).ForceSetType = ForceSetTypeENUM.ConstantForce Then
															TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A")
														Else
																PipeInd = ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).ToPipeIndex
															If PipeInd > 0 Then
																TempStrArray(I) = PipeObj(PipeInd).NumberAndName(True, 2, True)
															Else
																TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A")
															End If
														End If
													Else
														TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A")
														End If
													Next I

										Case ForceSumOutputEnum.forcesumoutputToNodeStation  'Station
												For I = StartI To EndI
														If RowForceSetIndex(I) > 0 Then
														' Same constant-force test as the To Node case, so
														' the station and node columns stay consistent.
														If ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).ForceSetType = ForceSetTypeENUM.ConstantForce Then
															TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A")
														Else
																PipeInd = ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).ToPipeIndex
															If PipeInd > 0 Then
																TempStrArray(I) = ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).ToPipeStation.ToString
														Else
															TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A")
															End If
														End If
														Else
															TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A")
														End If
													Next I

					End Select
	End Sub

		''' <summary>
		''' Writes one numeric value per row into TempArray according to OutType. The values are
		''' read from the force set's per-include-type results, scaled by a unit factor chosen in
		''' each case. Missing or inapplicable values are written as special flag values from
		''' GetSpecialOutputFlags rather than left unset.
		''' </summary>
		Friend Sub GetForceSetOutputVars(ByRef NumDataObjs As Integer, ByRef RowForceSetIndex() As Integer, ByRef TempArray() As Double, ByRef OutType As ForceSumOutputEnum, ByRef Units As String, ByRef Index As Integer, _
																		Optional ByRef ConvertUnits As Boolean = True, _
		Optional ByVal UseIncludeType As ForceSet.includetypeEnum = -1)
		'Note that the array dimensions will be set outside of this function
		Dim I As Integer
		Dim StartI, EndI As Integer
		' Conv is Single, so the conversion factor is held at single precision even though
		' TempArray is Double.
		Dim F As Single, Conv As Single
		Dim IncludeType As ForceSet.includetypeEnum

		If Index > 0 Then
			StartI = Index : EndI = Index
		Else
			StartI = 1 : EndI = NumDataObjs
		End If

		' With ConvertUnits False, Conv stays 1 for every case, because each case only reassigns
		' it when ConvertUnits is True.
		If Not ConvertUnits Then Conv = 1
		' The default of -1 means the include type is read from the output control. Any value of
		' zero or more overrides that choice.
		If UseIncludeType >= 0 Then
			IncludeType = UseIncludeType
		Else
			IncludeType = GetForceIncludeIndexFromOutputCtrl()
		End If

		Select Case OutType
		Case ForceSumOutputEnum.forcesumoutputMaxAbsForce 'Maximum Absolute Force
			If ConvertUnits Then Conv = Convert_From_lbf(Units)
			For I = StartI To EndI
				If RowForceSetIndex(I) > 0 Then
					' Picks whichever of the max and min has the larger magnitude, and a tie goes
					' to the min. For example, max = 120 and min = -150 gives 150 * Conv. The
					' stored value is never negative.
					If Math.Abs(ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).MaxForceIncludes(IncludeType)) > Math.Abs(ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).MinForceIncludes(IncludeType)) Then
						TempArray(I) = Conv * Math.Abs(ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).MaxForceIncludes(IncludeType))
					Else
						TempArray(I) = Conv * Math.Abs(ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).MinForceIncludes(IncludeType))
					End If
				Else
					TempArray(I) = GetSpecialOutputFlags(CDDataFlag.NotCalculated)
				End If
			Next I

		Case ForceSumOutputEnum.forcesumoutputMaxAbsForceTime 'Maximum Absolute Force Time
			If ConvertUnits Then Conv = Convert_From_seconds(Units)
			For I = StartI To EndI
				If RowForceSetIndex(I) > 0 Then
					' Repeats the magnitude test from the force case, so the reported time belongs
					' to the same extreme that MaxAbsForce reports. A tie again picks the min's
					' time.
					If Math.Abs(ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).MaxForceIncludes(IncludeType)) > Math.Abs(ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).MinForceIncludes(IncludeType)) Then
						TempArray(I) = Conv * ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).MaxForceTimeIncludes(IncludeType)
					Else
						TempArray(I) = Conv * ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).MinForceTimeIncludes(IncludeType)
					End If
				Else
					TempArray(I) = GetSpecialOutputFlags(CDDataFlag.NotCalculated)
				End If
			Next I

		Case ForceSumOutputEnum.forcesumoutputMaxPositiveForce 'Maximum Positive Force
			If ConvertUnits Then Conv = Convert_From_lbf(Units)
			For I = StartI To EndI
				If RowForceSetIndex(I) > 0 Then
					' The max force is narrowed to Single before the sign test and the scaling. A
					' max of zero counts as positive, while a max of -20 yields the None flag
					' instead of a value.
					F = CSng(ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).MaxForceIncludes(IncludeType))
					If F >= 0.0# Then
						TempArray(I) = Conv * F
					Else
						TempArray(I) = GetSpecialOutputFlags(CDDataFlag.None)
					End If
				Else
					TempArray(I) = GetSpecialOutputFlags(CDDataFlag.NotCalculated)
				End If
			Next I

		Case ForceSumOutputEnum.forcesumoutputMaxPositiveForceTime 'Maximum Positive Force Time
			If ConvertUnits Then Conv = Convert_From_seconds(Units)
			For I = StartI To EndI
				If RowForceSetIndex(I) > 0 Then
					' The time is gated on the same sign test of the max force, so a row shows a
					' positive-force time only when it also shows a positive force.
					F = CSng(ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).MaxForceIncludes(IncludeType))
					If F >= 0.0# Then
						TempArray(I) = Conv * ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).MaxForceTimeIncludes(IncludeType)
					Else
						TempArray(I) = GetSpecialOutputFlags(CDDataFlag.None)
					End If
				Else
					TempArray(I) = GetSpecialOutputFlags(CDDataFlag.NotCalculated)
				End If
			Next I

		Case ForceSumOutputEnum.forcesumoutputMaxNegativeForce 'Maximum Negative Force
			If ConvertUnits Then Conv = Convert_From_lbf(Units)
			For I = StartI To EndI
				If RowForceSetIndex(I) > 0 Then
					F = CSng(ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).MinForceIncludes(IncludeType))
					' A min of zero counts as negative. A min of 10 yields the None flag. The
					' value is stored signed, so results come out zero or below.
					If F <= 0.0# Then
						TempArray(I) = Conv * F
					Else
						TempArray(I) = GetSpecialOutputFlags(CDDataFlag.None)
					End If
				Else
					TempArray(I) = GetSpecialOutputFlags(CDDataFlag.NotCalculated)
				End If
			Next I

		Case ForceSumOutputEnum.forcesumoutputMaxNegativeForceTime 'Maximum Negative Force TIme
			If ConvertUnits Then Conv = Convert_From_seconds(Units)
			For I = StartI To EndI
				If RowForceSetIndex(I) > 0 Then
					' Same gate as the negative force case, keeping the time and force columns
					' paired row by row.
					F = CSng(ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).MinForceIncludes(IncludeType))
					If F <= 0.0# Then
						TempArray(I) = Conv * ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).MinForceTimeIncludes(IncludeType)
					Else
						TempArray(I) = GetSpecialOutputFlags(CDDataFlag.None)
					End If
				Else
					TempArray(I) = GetSpecialOutputFlags(CDDataFlag.NotCalculated)
				End If
			Next I

		Case ForceSumOutputEnum.forcesumoutputAvgForce
			If ConvertUnits Then Conv = Convert_From_lbf(Units)
			For I = StartI To EndI
				If RowForceSetIndex(I) > 0 Then
					' The average is stored signed and is not taken as an absolute value, unlike
					' the max-absolute case.
					TempArray(I) = Conv * ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).AvgForceIncludes(IncludeType)
				Else
					TempArray(I) = GetSpecialOutputFlags(CDDataFlag.NotCalculated)
				End If
			Next I

		Case ForceSumOutputEnum.forcesumoutputRMS
			If ConvertUnits Then Conv = Convert_From_lbf(Units)
				For I = StartI To EndI
					If RowForceSetIndex(I) > 0 Then
						' RMS is scaled by the same force conversion factor as the other force
						' outputs.
						TempArray(I) = Conv * ForceSetManager.ForceSetObjs(RowForceSetIndex(I)).RMSForceIncludes(IncludeType)
					Else
						TempArray(I) = GetSpecialOutputFlags(CDDataFlag.NotCalculated)
					End If
				Next I

		' An unhandled OutType marks every row in range as NotCalculated, including rows that do
		' have a force set.
		Case Else
			For I = StartI To EndI
				TempArray(I) = GetSpecialOutputFlags(CDDataFlag.NotCalculated)
			Next I
		End Select

	End Sub
#End Region

'END OF SOLVE1 MODULE
End Module
