' Applies one requested edit to a pipe's stored inputs and reports the outcome as a
' ChangeObjErrorEnum code. The caller names the parameter and a change code. The method reads the
' current value and passes it with the new value to ChangeSingleValue, ChangeIntegerValue or
' ChangeStringValue, then treats the variable it passed as the proposed value. The proposed value
' is checked against range, geometry, material, heat transfer model and units before it is written
' back. Edits that alter size, shape, length or wave properties set the class-level
' SectioningChange flag. That flag then clears the pipe sectioning and transient control checklist
' state for all children at the end.
Imports CodeBase.FileIO_Mod
Partial Friend Class Pipe_Cls
#Region "Managing Properties"

	''' <summary>
	''' Each parameter ID reads only the matching one of NewSingleParam, NewIntParam or
	''' NewStringParam. SetInfo, when given, is used only by the length case. NewUnitsParam set to
	''' Nothing or "None" keeps the stored units, and any other text replaces them. The return value
	''' is chngerrNone only when the edit was applied, or when the ID matches no case.
	''' </summary>
	Friend Function ChangePipeParams(ByRef PrameterID As ComponentData.ChangeParamsEnum,
									 ByRef ChangeCode As ComponentData.ChangeCodeEnum,
									 ByRef NewSingleParam As Single,
									 ByRef NewIntParam As Integer,
									 ByRef NewStringParam As String,
									 Optional ByRef SetInfo As APISetInfo = Nothing,
									 Optional ByVal NewUnitsParam As String = Nothing) _
									 As ComponentData.ChangeObjErrorEnum
		' When EXE_Mode is set, a runtime error skips to the next statement instead of raising. A
		' failing step can therefore leave a partial edit in place, and the method still returns
		' whatever ChangeError last held.
		If EXE_Mode Then On Error Resume Next
		Dim ChangeError As ComponentData.ChangeObjErrorEnum
		Dim OldSingleParam As Single
		Dim OldIntParam As Integer
		Dim OldStringParam As String
		Dim NewLength As Single
		Dim LastDistance As Single
		Dim I As Integer
		Dim FlagIndex As Integer
		Dim TempBoolean As Boolean
		Dim TypeIndex As Integer

		' Starts as success, so a parameter ID with no matching Case changes nothing and reports
		' chngerrNone.
		ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone
		Select Case PrameterID
			' The three design factors follow the same pattern. The current value is sent through
			' the change code, and the result is stored only if it is strictly positive. For
			' example, a result of 0 or -0.5 returns chngerrParamValueInvalid and leaves the
			' factor unchanged.
			Case (ComponentData.ChangeParamsEnum.prmPipeDesignFctAddLoss)
				OldSingleParam = DesignFactorLosses
				ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
				If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
					If OldSingleParam > 0 Then
						DesignFactorLosses = OldSingleParam
					Else
						ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
					End If
				End If
			Case (ComponentData.ChangeParamsEnum.prmPipeDesignFctHT)
				OldSingleParam = DesignFactorHeatTransfer
				ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
				If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
					If OldSingleParam > 0 Then
						DesignFactorHeatTransfer = OldSingleParam
					Else
						ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
					End If
				End If
			Case (ComponentData.ChangeParamsEnum.prmPipeDesignFct)
				' Only the diaInput slot of DesignFactor is read and written here.
				OldSingleParam = DesignFactor(diaChangeEnum.diaInput)
				ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
				If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
					If OldSingleParam > 0 Then
						DesignFactor(diaChangeEnum.diaInput) = OldSingleParam
					Else
						ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
					End If
				End If
			' The special condition accepts only 0 or 1. A result of 2, for example, is rejected
			' as invalid.
			Case (ComponentData.ChangeParamsEnum.prmPipeSpecialCond)
				OldIntParam = SpecialCondition
				ChangeIntegerValue(ChangeCode, NewIntParam, OldIntParam, ChangeError)
				If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
					Select Case OldIntParam
						Case 0 To 1
							SpecialCondition = OldIntParam
						Case Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
					End Select
				End If
			' Accepted optimization levels are 0, 2 and 3, so a result of 1 is rejected just like
			' 4 or -1.
			Case (ComponentData.ChangeParamsEnum.prmPipeOptLevel)
				OldIntParam = OptimizeFlag
				ChangeIntegerValue(ChangeCode, NewIntParam, OldIntParam, ChangeError)
				If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
					Select Case OldIntParam
						Case 0, 2 To 3
							OptimizeFlag = OldIntParam
						Case Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
					End Select
				End If
			' The scaling factor may be 0 but must stay below 100. A result of 99.9 is stored,
			' while 100 returns chngerrParamValueInvalid.
			Case (ComponentData.ChangeParamsEnum.prmPipeScaleFactor)
				OldSingleParam = ScalingFactor(diaChangeEnum.diaInput)
				ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
				If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
					If OldSingleParam >= 0 And OldSingleParam < 100 Then
						ScalingFactor(diaChangeEnum.diaInput) = OldSingleParam
					Else
						ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
					End If
				End If
			Case (ComponentData.ChangeParamsEnum.prmPipeName)
				' The current name is read from the backing field, but the new one is written
				' through the Name property, so any logic in that setter runs.
				OldStringParam = mvarName
				ChangeStringValue(ChangeCode, NewStringParam, OldStringParam, ChangeError)
				If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
					Name = OldStringParam
					' After a rename, ShowNameNum is updated through PutBit only when
					' IsTextShownOnWksp(2) reports False. If it already reports True, the flag
					' word is left alone.
					If Not IsTextShownOnWksp(2) Then
						PutBit(1, 2, ShowNameNum)
					End If
				Else
					' Any failure from ChangeStringValue is replaced here by
					' chngerrParamValueInvalid, so callers never see the helper's own error code
					' for a name.
					ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
				End If
			Case (ComponentData.ChangeParamsEnum.prmPipeInitialGuessFlowrate)
				' The stored initial flow is read as Single for the helper. There is no sign
				' check, so zero or negative guesses are accepted whenever InitialFlowUnits names
				' existing units.
				OldSingleParam = CSng(InitialFlow)
				ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
				If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
					If UnitsExist(InitialFlowUnits) Then
						InitialFlow = OldSingleParam
					Else
						ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
					End If
				End If
			Case (ComponentData.ChangeParamsEnum.prmPipeLength)
				' The old total is taken before the units are touched. A new unit string replaces
				' LengthUnits even if the length change is later rejected.
				OldSingleParam = LengthTotal()
				If (NewUnitsParam Is Nothing) Or (NewUnitsParam = "None") Then
					' This runs only when no usable unit is supplied and the stored one is
					' missing, in which case the solver's default length unit is used.
					If Not UnitsExist(LengthUnits) Then LengthUnits = SolverUnits(0) 'fix blank units somehow
				Else
					LengthUnits = NewUnitsParam
				End If
				ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
				If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
					If SetInfo IsNot Nothing Then
						' Records the total length before any segment is edited. Undo or reporting
						' code therefore sees the prior value rather than the new one.
						SetInfo.ParamPreviousValue = LengthTotal
					End If

					' Non-positive totals are rejected. Otherwise, one of four paths reshapes the
					' segment arrays so that they sum to the requested length.
					If OldSingleParam > 0 Then
						' With a single segment, its length simply becomes the new total and its
						' other data is kept.
						If mvarNumLengthSegments = 1 Then
							mvarLengthSegmentLength(1) = OldSingleParam
						Else
							' With no segments yet, a first segment carrying the whole length is
							' created.
							If mvarNumLengthSegments = 0 Then
								'Pipe has no DB entry.  Put all length in section 1
								If (DownstreamJctIndex > 0) And (DownstreamJctIndex < MaxJctIndex) Then
									'Dimension the new segment with same elevation as downstream jct to prevent length adjustment
									With JctObj(DownstreamJctIndex)
										' The downstream junction's elevation is passed in, and
										' whatever LastDistance holds after AddLengthSegment
										' returns is written back to that junction.
										LastDistance = .Elevation
										AddLengthSegment(OldSingleParam, LastDistance)
										.Elevation = LastDistance
									End With
								Else
									'Dimension the new segment with zero slope
									LastDistance = 0
									' Without a valid downstream junction index, the new segment
									' gets a distance of 0.
									AddLengthSegment(OldSingleParam, LastDistance)
								End If
							Else
								' Growing, or keeping, the total rebuilds only the last segment.
								' Example: segments 10, 20 and 30 (total 60) with a request of 70
								' give NewLength = 70 - (60 - 30) = 40. The count drops to 2 and
								' the new last segment is 40, so the segments become 10, 20 and
								' 40. A request equal to the total rebuilds the last segment at
								' its own length but with zero slope.
								If LengthTotal <= OldSingleParam Then
									'Add extra length to last section
									NewLength = OldSingleParam - (LengthTotal - mvarLengthSegmentLength(mvarNumLengthSegments))
									' Dropping the count first makes AddLengthSegment refill the
									' last slot instead of appending beyond it.
									mvarNumLengthSegments = mvarNumLengthSegments - 1
									LastDistance = 0 'Arbitrarily use zero slope.  Unknown elevation, so there is no way to maintain slope
									AddLengthSegment(NewLength, LastDistance)
								Else
									'Truncate some sections.  In an ideal world, each affected section would be truncated in proportion
									'to the length of that section compared to the total length of all affected sections.  
									NewLength = 0
									LastDistance = OldSingleParam
									For I = 1 To mvarNumLengthSegments
										If NewLength + mvarLengthSegmentLength(I) > LastDistance Then Exit For
										NewLength = NewLength + mvarLengthSegmentLength(I)
									Next I
									mvarNumLengthSegments = I - 1
									NewLength = LastDistance - NewLength
									LastDistance = 0 'Arbitrarily use zero slope.  Unknown elevation, so there is no way to maintain slope
									AddLengthSegment(NewLength, LastDistance)
								End If
							End If
						End If
						' SetPipeLength runs after the segment arrays are final, so derived length
						' data reflects the new sections. SetInfo then receives the recomputed
						' total.
						SetPipeLength()
						' A new length invalidates existing pipe sectioning, which is handled
						' after the Select.
						SectioningChange = True
						If SetInfo IsNot Nothing Then SetInfo.ParamInfo.Value = LengthTotal
					Else
						ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
					End If
				End If
			Case (ComponentData.ChangeParamsEnum.prmPipeNominalSizeSet)
				'This function only applies to cylinders
				If (Geometry = PipeGeomEnum.Cylinder And Material <> "(User Specified)") Then
					OldStringParam = Size
					' The requested size text is trimmed before the change code is applied.
					' Lookups therefore ignore surrounding spaces in the caller's string.
					ChangeStringValue(ChangeCode, NewStringParam.Trim, OldStringParam, ChangeError)
					If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
						TypeIndex = GetMatNameIndex(Material)
						' The size is accepted only if the material has a list entry and that
						' entry contains the size name. A zero index from either lookup means not
						' found.
						If TypeIndex > 0 AndAlso PipeMaterialList(TypeIndex).GetSizeIndex(OldStringParam) > 0 Then
							Size = OldStringParam
							' After any change to the cross-section input, IDChange and then
							' CalcPipeArea on the input diameter are called, so derived diameter
							' and area data follow the new dimension. The same pair appears in
							' each geometry case below.
							Call IDChange()
							Call CalcPipeArea(diaChangeEnum.diaInput, False)
							SectioningChange = True
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					End If
				Else
					ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End If

			' Here the change code acts on the position of the current size in the material's size
			' list, not on the size name.
			Case (ComponentData.ChangeParamsEnum.prmPipeNominalSizeInc)
				'This function only applies to cylinders
				If (Geometry = PipeGeomEnum.Cylinder And Material <> "(User Specified)") Then
					TypeIndex = GetMatNameIndex(Material)
					If TypeIndex = 0 Then
						ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict 'No material list entry exists for this material.  It must be (user specified) in the drop-down list.
					Else
						Dim CurSizeIndex As Integer = PipeMaterialList(TypeIndex).GetSizeIndex(Size)
						' If the current Size is not in the list, the index is 0 and the edit is
						' refused as a conflict rather than guessed.
						If (TypeIndex > 0) And (CurSizeIndex > 0) Then
							OldIntParam = CurSizeIndex
							ChangeIntegerValue(ChangeCode, NewIntParam, OldIntParam, ChangeError)
							' The resulting index must lie between 1 and NumSizes. Example: with 5
							' sizes, a current index of 4 and a step of 2, the result 6 fails this
							' test and returns chngerrParamValueInvalid with the size unchanged.
							If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone AndAlso (OldIntParam > 0 And OldIntParam <= PipeMaterialList(TypeIndex).NumSizes) Then
								' The stored value is the list entry's name, so Size always
								' matches list text exactly after this path.
								Size = PipeMaterialList(TypeIndex).PipeSize(OldIntParam).Name
								Call IDChange()
								Call CalcPipeArea(diaChangeEnum.diaInput, False)
								SectioningChange = True
							ElseIf ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
								ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
						End If
					End If
				Else
					ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End If
			' The schedule or type is validated against the types listed under the current size of
			' the current material. Changing it therefore requires both the material and the size
			' to resolve in the list first.
			Case (ComponentData.ChangeParamsEnum.prmPipeNominalTypeSet)
				'Set a new nominal type using a string.  Does not add index numbers
				If (Geometry = PipeGeomEnum.Cylinder And Material <> "(User Specified)") Then
					OldStringParam = MaterialType
					ChangeStringValue(ChangeCode, NewStringParam.Trim(), OldStringParam, ChangeError)
					If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
						TypeIndex = GetMatNameIndex(Material)
						If TypeIndex = 0 Then
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict 'No material list entry exists for this material.  It must be (user specified) in the drop-down list.
						Else
							Dim CurSizeIndex As Integer = PipeMaterialList(TypeIndex).GetSizeIndex(Size)
							If CurSizeIndex = 0 Then
								ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
							Else
								' A type that exists for another size but not for the current one
								' gives 0 here and is rejected as invalid.
								Dim TypeNum As Integer = PipeMaterialList(TypeIndex).PipeSize(CurSizeIndex).GetTypeIndex(OldStringParam)
								If TypeNum > 0 Then
									MaterialType = OldStringParam
									Call IDChange()
									Call CalcPipeArea(diaChangeEnum.diaInput, False)
									SectioningChange = True
								Else
									ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
								End If
							End If
						End If
					End If
				Else
					ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End If
			Case (ComponentData.ChangeParamsEnum.prmPipeID)
				' Units are updated before the geometry check, so a rejected ID edit still leaves
				' any new IDUnits in place.
				If (NewUnitsParam Is Nothing) Or (NewUnitsParam = "None") Then
					If Not UnitsExist(IDUnits) Then IDUnits = SolverUnits(10)
				Else
					IDUnits = NewUnitsParam
				End If
				' Geometry is compared with the literal 0 here, while the other geometry cases use
				' named PipeGeomEnum members.
				If Geometry = 0 Then
					OldSingleParam = ID
					ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
					If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
						If OldSingleParam > 0 Then
							ID = OldSingleParam
							' If the units are still missing after the earlier fallback, "inches"
							' is forced so the stored diameter always has a unit label.
							If Not UnitsExist(IDUnits) Then IDUnits = "inches"
							Call IDChange()
							Call CalcPipeArea(diaChangeEnum.diaInput, False)
							SectioningChange = True
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					End If
				Else
					ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End If
			' For rectangular ducts, height is kept in NonCylinderDimension1 and width in
			' NonCylinderDimension2. The generic and annulus cases below reuse the same two fields
			' with different meanings, chosen by Geometry.
			Case (ComponentData.ChangeParamsEnum.prmPipeDuctHeight)
				If (NewUnitsParam Is Nothing) Or (NewUnitsParam = "None") Then
					' Duct dimensions default to the same solver unit slot as length, while
					' annulus diameters below default to the slot used for ID.
					If Not UnitsExist(NonCylinderDimension1Units) Then NonCylinderDimension1Units = SolverUnits(0)
				Else
					NonCylinderDimension1Units = NewUnitsParam
				End If
				If Geometry = PipeGeomEnum.Rectangular_Duct Then
					OldSingleParam = NonCylinderDimension1
					ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
					If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
						If OldSingleParam > 0 Then
							NonCylinderDimension1 = OldSingleParam
							Call IDChange()
							Call CalcPipeArea(diaChangeEnum.diaInput, False)
							SectioningChange = True
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					End If
				Else
					ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End If
			Case (ComponentData.ChangeParamsEnum.prmPipeDuctWidth)
				If (NewUnitsParam Is Nothing) Or (NewUnitsParam = "None") Then
					If Not UnitsExist(NonCylinderDimension2Units) Then NonCylinderDimension2Units = SolverUnits(0)
				Else
					NonCylinderDimension2Units = NewUnitsParam
				End If
				If Geometry = PipeGeomEnum.Rectangular_Duct Then
					OldSingleParam = NonCylinderDimension2
					ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
					If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
						If OldSingleParam > 0 Then
							NonCylinderDimension2 = OldSingleParam
							Call IDChange()
							Call CalcPipeArea(diaChangeEnum.diaInput, False)
							SectioningChange = True
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					End If
				Else
					ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End If
			' For user-specified generic geometry, the flow area lives in NonCylinderDimension1.
			' No units are read or changed in this case or the wetted perimeter case.
			Case (ComponentData.ChangeParamsEnum.prmPipeFlowArea)
				If Geometry = PipeGeomEnum.User_Specified_Generic Then
					OldSingleParam = NonCylinderDimension1
					ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
					If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
						If OldSingleParam > 0 Then
							NonCylinderDimension1 = OldSingleParam
							Call IDChange()
							Call CalcPipeArea(diaChangeEnum.diaInput, False)
							SectioningChange = True
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					End If
				Else
					ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End If
			Case (ComponentData.ChangeParamsEnum.prmPipeWetPerim)
				If Geometry = PipeGeomEnum.User_Specified_Generic Then
					OldSingleParam = NonCylinderDimension2
					ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
					If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
						If OldSingleParam > 0 Then
							NonCylinderDimension2 = OldSingleParam
							Call IDChange()
							Call CalcPipeArea(diaChangeEnum.diaInput, False)
							SectioningChange = True
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					End If
				Else
					ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End If
			' A single loss value can be edited only in two situations. The first is exactly one
			' added loss whose value is 0 and whose ID is 800 (FlagIndex 1). The second is a count
			' other than one together with an empty loss string, where FlagIndex becomes 2 when
			' Losses is already positive. Every other setup returns chngerrParamConflict.
			Case ComponentData.ChangeParamsEnum.prmPipeSpecifiedLoss
				OldSingleParam = Losses
				OldStringParam = PipeLossString
				FlagIndex = 0
				TempBoolean = False
				If AddLossObj.NumAddLosses = 1 Then
					If AddLossObj(1) = 0 Then
						If AddLossObj.LossID(1) = 800 Then
							TempBoolean = True
							FlagIndex = 1
						End If
					End If
				Else
					If EmptyString(PipeLossString) Then
						TempBoolean = True
						If OldSingleParam > 0 Then
							FlagIndex = 2
						End If
					End If
				End If
				If TempBoolean Then
					ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
					If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
						If OldSingleParam > 0 Then
							' With FlagIndex 2 the loss string stays empty and only Losses
							' changes. Otherwise a one-entry loss string is built around ID 800
							' with the new value in the third field and then parsed back into
							' AddLossObj. Example: Losses 0, no added losses and a new value of
							' 3.5 take the second branch and produce a string with CDecimalWrite
							' of "3.5" between "1:" and ":-1".
							If FlagIndex = 2 Then
								PipeLossString = ""
							Else
								PipeLossString = ToSTR(800) & ":" & "1:" & CDecimalWrite(ToSTR(OldSingleParam)) & ":-1"
							End If
							' Parsing happens before Losses is assigned, so AddLossObj and Losses
							' agree once the edit succeeds.
							AddLossObj.ParseLossString(PipeLossString, False)
							Losses = OldSingleParam
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					End If
				Else
					ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End If

			Case (ComponentData.ChangeParamsEnum.prmPipeRoughnessValue)
				' Whether roughness is editable depends on how it is sourced. Types not named in
				' any Case below fall through with chngerrNone and no change.
				Select Case mvarRoughnessType

					Case DataTypeEnum.DoubleData
						' Only the DoubleData path reads or writes roughness units, and it refuses
						' the edit when the resulting units do not exist.
						If (NewUnitsParam Is Nothing) Or (NewUnitsParam = "None") Then
							If Not UnitsExist(mvarRoughnessUnits) Then mvarRoughnessUnits = SolverUnits(10)
						Else
							mvarRoughnessUnits = NewUnitsParam
						End If
						If UnitsExist(mvarRoughnessUnits) Then
							OldSingleParam = mvarRoughness
							ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
							If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
								If OldSingleParam > 0 Then
									' The value is written through the Roughness property rather
									' than the mvarRoughness field it was read from.
									Roughness() = OldSingleParam
								Else
									ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
								End If
							End If
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					' These types take a new positive value without any units check.
					Case DataTypeEnum.SingleData, DataTypeEnum.Spectrum, DataTypeEnum.Segment
						OldSingleParam = mvarRoughness
						ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
						If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
							If OldSingleParam > 0 Then
								Roughness() = OldSingleParam
							Else
								ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						End If
					' For these sourced roughness types the value is not a plain input, so the
					' edit is refused as a conflict.
					Case DataTypeEnum.AspenData, DataTypeEnum.User_Specified, DataTypeEnum.SteamTables, DataTypeEnum.Quadratic_1, DataTypeEnum.Quadratic_0, DataTypeEnum.WaterInterpolation
						ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict

				End Select

			Case (ComponentData.ChangeParamsEnum.prmPipeHeatFlux)
				' U_Units is set before the model is checked, and this default slot differs from
				' the one used by the heat rate case even though both write U.
				If (NewUnitsParam Is Nothing) Or (NewUnitsParam = "None") Then
					If Not UnitsExist(U_Units) Then U_Units = SolverUnits(14)
				Else
					U_Units = NewUnitsParam
				End If
				Select Case HeatTransferModel
					' Plain heat flux stores into U, while the convection variants store
					' HeatFluxWithConvection. The convection path checks
					' HeatFluxWithConvectionUnits, not the U_Units just set. Neither path checks
					' the sign, so zero or negative fluxes are accepted.
					Case HT.HeatFlux
						If UnitsExist(U_Units) Then
							OldSingleParam = U
							ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
							If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
								U = OldSingleParam
							End If
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					Case HT.HeatFluxWithConvection, HT.HeatFluxWithConvectionOverall
						If UnitsExist(HeatFluxWithConvectionUnits) Then
							OldSingleParam = HeatFluxWithConvection
							ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
							If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
								HeatFluxWithConvection = OldSingleParam
							End If
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					Case Else
						ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End Select
			Case (ComponentData.ChangeParamsEnum.prmPipeHeatRate)
				If (NewUnitsParam Is Nothing) Or (NewUnitsParam = "None") Then
					If Not UnitsExist(U_Units) Then U_Units = SolverUnits(25)
				Else
					U_Units = NewUnitsParam
				End If
				Select Case HeatTransferModel
					' Only the fixed heat rate model uses this ID. The value goes into the same U
					' field as heat flux, with no sign check.
					Case HT.FixedHeatRate
						If UnitsExist(U_Units) Then
							OldSingleParam = U
							ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
							If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
								U = OldSingleParam
							End If
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					Case Else
						ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End Select

			Case (ComponentData.ChangeParamsEnum.prmPipeAmbTemp)
				If (NewUnitsParam Is Nothing) Or (NewUnitsParam = "None") Then
					If Not UnitsExist(AmbientTemperatureUnits) Then AmbientTemperatureUnits = SolverUnits(7)
				Else
					AmbientTemperatureUnits = NewUnitsParam
				End If
				' Ambient temperature is editable only for convection-based models, and any sign
				' is allowed.
				Select Case HeatTransferModel
					Case HT.Convection, HT.HeatFluxWithConvection, HT.HeatFluxWithConvectionOverall
						If UnitsExist(AmbientTemperatureUnits) Then
							OldSingleParam = AmbientTemperature
							ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
							If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
								AmbientTemperature = OldSingleParam
							End If
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					Case Else
						ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End Select

			Case (ComponentData.ChangeParamsEnum.prmPipeAmbVelocity)
				If (NewUnitsParam Is Nothing) Or (NewUnitsParam = "None") Then
					If Not UnitsExist(AmbientFluidVelocityUnits) Then AmbientFluidVelocityUnits = SolverUnits(3)
				Else
					AmbientFluidVelocityUnits = NewUnitsParam
				End If
				Select Case HeatTransferModel
					Case HT.Convection, HT.HeatFluxWithConvection, HT.HeatFluxWithConvectionOverall
						' Ambient velocity must be strictly positive, for example 0 is rejected.
						If UnitsExist(AmbientFluidVelocityUnits) Then
							OldSingleParam = AmbientFluidVelocity
							ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
							If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
								If OldSingleParam > 0 Then
									AmbientFluidVelocity = OldSingleParam
								Else
									ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
								End If
							End If
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					Case Else
						ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End Select

			Case (ComponentData.ChangeParamsEnum.prmPipeSoilTemp)
				If (NewUnitsParam Is Nothing) Or (NewUnitsParam = "None") Then
					If Not UnitsExist(AmbientTemperatureUnits) Then AmbientTemperatureUnits = SolverUnits(7)
				Else
					AmbientTemperatureUnits = NewUnitsParam
				End If
				' Soil temperature shares the AmbientTemperature field and its units with ambient
				' temperature, but it is reachable only under the buried pipe model.
				Select Case HeatTransferModel
					Case HT.BuriedPipe
						If UnitsExist(AmbientTemperatureUnits) Then
							OldSingleParam = AmbientTemperature
							ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
							If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
								AmbientTemperature = OldSingleParam
							End If
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					Case Else
						ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End Select

			Case (ComponentData.ChangeParamsEnum.prmPipeBuriedDepth)
				If (NewUnitsParam Is Nothing) Or (NewUnitsParam = "None") Then
					If Not UnitsExist(PipeSoilDepthUnits) Then PipeSoilDepthUnits = SolverUnits(0)
				Else
					PipeSoilDepthUnits = NewUnitsParam
				End If
				Select Case HeatTransferModel
					Case HT.BuriedPipe
						If UnitsExist(PipeSoilDepthUnits) Then
							' Burial depth is held as the thickness of HTResistance(6) and must be
							' positive.
							OldSingleParam = HTResistance(6).Thickness
							ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
							If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
								If OldSingleParam > 0 Then
									HTResistance(6).Thickness = OldSingleParam
								Else
									ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
								End If
							End If
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					Case Else
						ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End Select

			Case (ComponentData.ChangeParamsEnum.prmPipeWallThickness)
				' Wall thickness, modulus and Poisson's ratio are direct inputs only for cylinders
				' with a user-specified or blank material. With a listed material these values are
				' refused as conflicts.
				If Geometry = PipeGeomEnum.Cylinder And (Material = "(User Specified)" Or EmptyString(Material)) Then
					OldSingleParam = WallThickness
					ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
					If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
						' Units are never set here. An existing value with missing units returns
						' chngerrParamNoUnits instead of picking a default.
						If Not UnitsExist(mvarWallThicknessUnits) Then
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamNoUnits
						Else
							If OldSingleParam > 0 Then
								WallThickness = OldSingleParam
								SectioningChange = True
							Else
								ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						End If
					End If
				Else
					ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End If

			Case (ComponentData.ChangeParamsEnum.prmPipeModElasticity)
				If Geometry = PipeGeomEnum.Cylinder And (Material = "(User Specified)" Or EmptyString(Material)) Then
					OldSingleParam = ModulusElasticity
					ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
					If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
						If Not UnitsExist(mvarModulusElasticityUnits) Then
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamNoUnits
						Else
							If OldSingleParam > 0 Then
								ModulusElasticity = OldSingleParam
								SectioningChange = True
							Else
								ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
							End If
						End If
					End If
				Else
					ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End If

			' Any string accepted by the helper becomes the material, with no list lookup. This
			' case does not set SectioningChange.
			Case ComponentData.ChangeParamsEnum.prmPipeMaterial
				OldStringParam = Material
				ChangeStringValue(ChangeCode, NewStringParam, OldStringParam, ChangeError)
				If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
					Material = OldStringParam
				Else
					ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
				End If

			' Unlike wall thickness and modulus, Poisson's ratio has no units check.
			Case (ComponentData.ChangeParamsEnum.prmPipePoissonRatio)
				If Geometry = PipeGeomEnum.Cylinder And (Material = "(User Specified)" Or EmptyString(Material)) Then
					OldSingleParam = PoissonRatio
					ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
					If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
						If OldSingleParam > 0 Then
							PoissonRatio = OldSingleParam
							SectioningChange = True
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					End If
				Else
					ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End If

			Case (ComponentData.ChangeParamsEnum.prmPipeUserWavespeed)
				If (NewUnitsParam Is Nothing) Or (NewUnitsParam = "None") Then
					If Not UnitsExist(WavespeedUnits) Then WavespeedUnits = SolverUnits(3)
				Else
					WavespeedUnits = NewUnitsParam
				End If
				' A user wave speed can be edited only when the pipe's wave speed source is
				' UserSpecified. WavespeedUnits may still change when that test fails.
				If WavespeedSource = WaveSpeedEnum.UserSpecified Then
					OldSingleParam = Wavespeed
					ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
					If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
						If OldSingleParam > 0 Then
							Wavespeed = OldSingleParam
							SectioningChange = True
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					End If
				Else
					ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End If

			' The external convection coefficient lives in HTResistance(6). Missing units here
			' return chngerrParamConflict, and a non-positive value returns
			' chngerrChangeTypeInvalid rather than the usual invalid-value code.
			Case (ComponentData.ChangeParamsEnum.prmPipeUserExtConvectionCoeff)
				If (NewUnitsParam Is Nothing) Or (NewUnitsParam = "None") Then
					If Not UnitsExist(U_Units) Then U_Units = SolverUnits(17)
				Else
					U_Units = NewUnitsParam
				End If
				Select Case HeatTransferModel
					Case HT.Convection, HT.HeatFluxWithConvection, HT.HeatFluxWithConvectionOverall
						If UnitsExist(U_Units) Then
							If HTResistance(6).ConductivitySourceType = CondSourceTypeEnum.User_Specified Then
								OldSingleParam = HTResistance(6).ConvectionCoeff
								ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
								If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
									If OldSingleParam > 0 Then
										HTResistance(6).ConvectionCoeff = OldSingleParam
									Else
										ChangeError = ComponentData.ChangeObjErrorEnum.chngerrChangeTypeInvalid
									End If
								End If
							Else
								ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
							End If
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
						End If
					Case Else
						ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End Select

			Case (ComponentData.ChangeParamsEnum.prmPipeUserIntConvectionCoeff)
				If (NewUnitsParam Is Nothing) Or (NewUnitsParam = "None") Then
					If Not UnitsExist(U_Units) Then U_Units = SolverUnits(17)
				Else
					U_Units = NewUnitsParam
				End If
				Select Case HeatTransferModel
					' The internal coefficient is stored in HTResistance(1), yet the gate tests
					' whether the source type of HTResistance(6) is User_Specified.
					' ConvectionReverse is accepted here but not in the external case.
					Case HT.Convection, HT.HeatFluxWithConvection, HT.HeatFluxWithConvectionOverall, HT.ConvectionReverse
						If UnitsExist(U_Units) Then
							If HTResistance(6).ConductivitySourceType = CondSourceTypeEnum.User_Specified Then
								OldSingleParam = HTResistance(1).ConvectionCoeff
								ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
								If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
									If OldSingleParam > 0 Then
										HTResistance(1).ConvectionCoeff = OldSingleParam
									Else
										ChangeError = ComponentData.ChangeObjErrorEnum.chngerrChangeTypeInvalid
									End If
								End If
							Else
								ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
							End If
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
						End If
					Case Else
						ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End Select

			Case (ComponentData.ChangeParamsEnum.prmPipeAnnularOD)
				If (NewUnitsParam Is Nothing) Or (NewUnitsParam = "None") Then
					If Not UnitsExist(NonCylinderDimension2Units) Then NonCylinderDimension2Units = SolverUnits(10)
				Else
					NonCylinderDimension2Units = NewUnitsParam
				End If
				' For annulus geometry the outer diameter is NonCylinderDimension2 and the inner
				' diameter is NonCylinderDimension1. Both are required to be positive, but their
				' relative sizes are not compared here.
				If Geometry = PipeGeomEnum.Annulus Then
					OldSingleParam = NonCylinderDimension2
					ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
					If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
						If OldSingleParam > 0 Then
							NonCylinderDimension2 = OldSingleParam
							Call IDChange()
							Call CalcPipeArea(diaChangeEnum.diaInput, False)
							SectioningChange = True
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					End If
				Else
					ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End If

			Case (ComponentData.ChangeParamsEnum.prmPipeAnnularID)
				If (NewUnitsParam Is Nothing) Or (NewUnitsParam = "None") Then
					If Not UnitsExist(NonCylinderDimension1Units) Then NonCylinderDimension1Units = SolverUnits(10)
				Else
					NonCylinderDimension1Units = NewUnitsParam
				End If
				If Geometry = PipeGeomEnum.Annulus Then
					OldSingleParam = NonCylinderDimension1
					ChangeSingleValue(ChangeCode, NewSingleParam, OldSingleParam, ChangeError)
					If ChangeError = ComponentData.ChangeObjErrorEnum.chngerrNone Then
						If OldSingleParam > 0 Then
							NonCylinderDimension1 = OldSingleParam
							Call IDChange()
							Call CalcPipeArea(diaChangeEnum.diaInput, False)
							SectioningChange = True
						Else
							ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
						End If
					End If
				Else
					ChangeError = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
				End If

		End Select

		' SectioningChange belongs to the class and is never reset in this method. Once set, this
		' block runs on every later call until other code clears it.
		If SectioningChange Then
			FORMMDI(8) = False
			' FORMMDI entries 8 and 5 are reset in step with clearing the section-pipes checklist,
			' passing True, and the transient-control checklist, passing False, for all child
			' scenarios.
			Call ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListSectionPipes, True)
			FORMMDI(5) = False
			Call ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListTransientControl, False)
		End If

		' Returns the first failure recorded by the chosen case, or chngerrNone when the value was
		' stored.
		ChangePipeParams = ChangeError

	End Function

#End Region

End Class
