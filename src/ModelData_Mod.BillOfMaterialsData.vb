' Builds the text sections of a bill of materials from the module's shared model arrays: PipeObj,
' JctObj and the per-type junction arrays. It also holds two routines that reset every junction's
' outlet elevation and every pipe's special condition. Each Create routine fills a caller-supplied
' array from index 1 and returns the used count through its ByRef index. Most collect one line per
' matching junction and one per unit of matching pipe additional loss, then list them from the
' largest pipe input diameter down. Option Compare Text makes the string equality tests below
' case-insensitive, which affects grouping, duplicate removal and loss-type matching.
Option Compare Text

Imports System
Imports System.Data.SqlClient
Imports Northwoods.Go
Imports System.Math
Imports C1.Win.C1FlexGrid
Imports VB = Microsoft.VisualBasic
Imports ImpUnits_Mod

Partial Module ModelData_Mod

	''' <summary>
	''' For each junction with a nonzero SecondElevationUsed flag, clears the flag and copies
	''' Elevation into ElevationOut so the outlet matches the inlet. Junctions whose flag is already
	''' zero keep their ElevationOut unchanged.
	''' </summary>
	Public Sub ResetAllElevationsToInletOnly()

		Dim JctObjIndex As Integer

		For JctObjIndex = 1 To MaxJctIndex
			If (JctObj(JctObjIndex).SecondElevationUsed <> 0) Then
				JctObj(JctObjIndex).SecondElevationUsed = 0
				JctObj(JctObjIndex).ElevationOut = JctObj(JctObjIndex).Elevation
			End If
		Next JctObjIndex

	End Sub

	''' <summary>
	''' Puts every pipe from 1 to MaxPipeIndex back to HydCond.NormalPipe, whatever special
	''' condition it had before.
	''' </summary>
	Public Sub ResetAllClosedPipesToOpen()

		Dim PipeObjIndex As Integer

		For PipeObjIndex = 1 To MaxPipeIndex
			If (PipeObj(PipeObjIndex).SpecialCondition <> HydCond.NormalPipe) Then
				PipeObj(PipeObjIndex).SpecialCondition = HydCond.NormalPipe
			End If
		Next PipeObjIndex

	End Sub

	''' <summary>
	''' Writes material groups first, then diameter groups for pipes whose material is "None", into
	''' PipeStr from index 1. Each group takes a heading, a count, a total and a blank line, plus
	''' one line per member pipe. Each pipe belongs to exactly one group, so the caller must size
	''' PipeStr for at least MaxPipeIndex + 4 * groups entries. AddLossCatUsed must accept indexes 0
	''' through 7.
	''' </summary>
	Private Sub CreatePipeInfo(ByRef PipeStr() As String, ByRef PipeInfoIndex As Integer, ByRef AddLossCatUsed() As Boolean)

		Dim TotalPipeLen() As Single
		Dim PipeCount() As Integer
		Dim PipeDiaFt() As Single
		Dim PipeInfo() As String
		Dim PipeID() As Integer

		Dim ChangedPipeIndex() As Integer
		Dim ChangedPipeStr() As String
		Dim Temp() As Integer

		Dim i, j, k, m As Integer
		Dim PipeType, ChangePipeID As Integer
		Dim PreferredConversion As Single
		Dim PipeLength As Single
		Dim SortedPipeStr() As String

		' All work arrays use slots 1 to MaxPipeIndex, and slot 0 is ignored.
		ReDim PipeInfo(MaxPipeIndex), TotalPipeLen(MaxPipeIndex), SortedPipeStr(MaxPipeIndex), Temp(MaxPipeIndex), PipeCount(MaxPipeIndex), PipeDiaFt(MaxPipeIndex), ChangedPipeStr(MaxPipeIndex), PipeID(MaxPipeIndex), ChangedPipeIndex(MaxPipeIndex)

		' The handler is armed only in EXE mode. Outside it, runtime errors propagate to the
		' caller.
		If (EXE_Mode = True) Then On Error GoTo ErrorHandler

		'Create a Pipe Information String showing the types and number of pipes
		For i = 1 To MaxPipeIndex
			Temp(i) = i
			SortedPipeStr(i) = ToSTR(PipeObj(i).LengthTotal) & " " & PipeObj(i).LengthUnits
		Next i

		Call SortStringArrayWithIntegerDescending(SortedPipeStr, Temp, MaxPipeIndex)
		For i = 1 To MaxPipeIndex
			j = Temp(i)
			PipeCount(j) = j
			TotalPipeLen(j) = PipeObj(j).LengthTotalFeet
		Next i
		' PipeCount(i) always holds i, so Temp is rebuilt as plain pipe indexes before the length
		' sort. After the next sort, Temp(i) names the pipe whose length in feet sits in
		' TotalPipeLen(i), from longest to shortest.
		For i = 1 To MaxPipeIndex
			Temp(i) = PipeCount(i)
		Next i
		Call SortSingleArrayWithIntegerDescending(TotalPipeLen, Temp, MaxPipeIndex)

		' Each pipe fills exactly one of the two lists: its material description, or its ID with
		' units when Material is "None". The other list gets the "zzzzzzzzzzz" sentinel so that
		' sorting pushes unused slots behind the real entries.
		For j = 1 To MaxPipeIndex
			PipeID(j) = j
			If (PipeObj(j).Material <> "None") Then
				PipeInfo(j) = PipeObj(j).Material & " " & PipeObj(j).Size & " " & PipeObj(j).MaterialType
				ChangedPipeStr(j) = "zzzzzzzzzzz"
			Else
				ChangedPipeStr(j) = ToSTR(PipeObj(j).ID) & " " & PipeObj(j).IDUnits
				PipeInfo(j) = "zzzzzzzzzzz"
			End If
		Next j

		Call Sort_String_Array(PipeInfo, MaxPipeIndex)
		' Sorts slots 1 to MaxPipeIndex of ChangedPipeStr and moves PipeID in step, so PipeID(k)
		' stays the pipe that produced ChangedPipeStr(k).
		Array.Sort(ChangedPipeStr, PipeID, 1, MaxPipeIndex)

		'Get rid of duplicate strings
		For i = MaxPipeIndex To 2 Step -1
			If (PipeInfo(i) = PipeInfo(i - 1)) Then PipeInfo(i) = "zzzzzzzzzzz"
			If (ChangedPipeStr(i) = ChangedPipeStr(i - 1)) Then ChangedPipeStr(i) = "zzzzzzzzzzz"
		Next i
		Call Sort_String_Array(PipeInfo, MaxPipeIndex)
		Array.Sort(ChangedPipeStr, PipeID, 1, MaxPipeIndex)

		'First Get the total number of pipe types and total number of changed pipe id's
		i = 1
		Do While (PipeInfo(i) <> "zzzzzzzzzzz")
			If (i >= MaxPipeIndex) Then
				i = MaxPipeIndex + 1
				GoTo 4444
			End If
			i = i + 1
		Loop
4444:
		PipeType = (i - 1)
		' When there are no material groups, PipeInfo keeps its full length and the group loop
		' below is skipped.
		If (PipeType >= 1) Then ReDim Preserve PipeInfo(PipeType)
		j = 1
		k = 0
		' j and k advance together here. Each distinct ID string records the pipe that produced it
		' and that pipe's input diameter scaled by 12, which is used only as the sort key.
		Do While (ChangedPipeStr(j) <> "zzzzzzzzzzz")
			k = k + 1
			m = PipeID(k)
			ChangedPipeIndex(j) = m
			PipeDiaFt(j) = PipeObj(m).IDFeet(diaChangeEnum.diaInput) * 12
			If (j >= MaxPipeIndex) Then
				j = MaxPipeIndex + 1
				GoTo 5555
			End If
			j = j + 1
		Loop
5555:
		ChangePipeID = (j - 1)
		If (ChangePipeID >= 1) Then ReDim Preserve ChangedPipeStr(ChangePipeID)
		If (ChangePipeID >= 1) Then ReDim Preserve PipeDiaFt(ChangePipeID)
		' Reorders the distinct diameters from largest to smallest, carrying their pipe indexes.
		' The next loop rebuilds the strings in that order, replacing the alphabetical order.
		Call SortSingleArrayWithIntegerDescending(PipeDiaFt, ChangedPipeIndex, ChangePipeID)
		For i = 1 To ChangePipeID
			m = ChangedPipeIndex(i)
			ChangedPipeStr(i) = ToSTR(PipeObj(m).ID) & " " & PipeObj(m).IDUnits
		Next i

		PipeInfoIndex = 0

		If (PipeType > 0) Then

			' Lengths are summed in feet from TotalPipeLen, then multiplied once by this factor to
			' report them in the preferred length units.
			PreferredConversion = Convert_From_Feet(ComponentData.ParameterData.PreferredUnits(UnitType.Length))

			' Scans the pipes from longest to shortest through Temp, so each group's pipe lines
			' come out longest first. For example, members of 30 and 20 feet give a count of 2, a
			' total of 50 feet times the factor, and six lines including the blank.
			For j = 1 To PipeType
				ReDim SortedPipeStr(MaxPipeIndex)
				k = 0
				PipeLength = 0.0#
				For i = 1 To MaxPipeIndex

					m = Temp(i)
					' This rebuilds the same string format used to fill PipeInfo. Both places must
					' change together, or pipes will stop matching their group.
					If (PipeInfo(j) = PipeObj(m).Material & " " & PipeObj(m).Size & " " & PipeObj(m).MaterialType) Then

						k = k + 1
						SortedPipeStr(k) = ToSTR(PipeObj(m).LengthTotal) & " " & PipeObj(m).LengthUnits
						PipeLength = PipeLength + TotalPipeLen(i)

					End If

				Next i

				'Material type string
				PipeInfoIndex = PipeInfoIndex + 1
				PipeStr(PipeInfoIndex) = PipeInfo(j)

				'Number of Pipe sects
				PipeInfoIndex = PipeInfoIndex + 1
				PipeStr(PipeInfoIndex) = "Number of Pipe Segments= " & ToSTR(k)

				'Total length
				PipeInfoIndex = PipeInfoIndex + 1
				PipeStr(PipeInfoIndex) = "Total Length of Pipe= " & ToSTR(PipeLength * PreferredConversion) & " " & ComponentData.ParameterData.PreferredUnits(UnitType.Length)

				'List of pipes
				For i = 1 To k
					PipeInfoIndex = PipeInfoIndex + 1
					PipeStr(PipeInfoIndex) = SortedPipeStr(i)
				Next i

				'Blank line separating
				PipeInfoIndex = PipeInfoIndex + 1
				PipeStr(PipeInfoIndex) = ""

			Next j
		End If

		If (ChangePipeID > 0) Then

			PreferredConversion = Convert_From_Feet(ComponentData.ParameterData.PreferredUnits(UnitType.Length))

			For j = 1 To ChangePipeID
				ReDim SortedPipeStr(MaxPipeIndex)
				k = 0
				PipeLength = 0.0#

				For i = 1 To MaxPipeIndex

					m = Temp(i)
					' The "None" test keeps pipes that have a material out of these groups even
					' when their ID string matches.
					If (PipeObj(m).Material = "None" AndAlso ChangedPipeStr(j) = ToSTR(PipeObj(m).ID) & " " & PipeObj(m).IDUnits) Then

						k = k + 1
						SortedPipeStr(k) = ToSTR(PipeObj(m).LengthTotal) & " " & PipeObj(m).LengthUnits
						PipeLength = PipeLength + TotalPipeLen(i)

					End If

				Next i

				'Diameter string
				PipeInfoIndex = PipeInfoIndex + 1
				PipeStr(PipeInfoIndex) = "Diameter: " & ChangedPipeStr(j) & " (unspecified material)"

				'Number of Pipe sects
				PipeInfoIndex = PipeInfoIndex + 1
				PipeStr(PipeInfoIndex) = "Number of Pipe Segments= " & ToSTR(k)

				'Total length
				PipeInfoIndex = PipeInfoIndex + 1
				PipeStr(PipeInfoIndex) = "Total Length of Pipe= " & ToSTR(PipeLength * PreferredConversion) & " " & ComponentData.ParameterData.PreferredUnits(UnitType.Length)

				'List of pipes
				For i = 1 To k
					PipeInfoIndex = PipeInfoIndex + 1
					PipeStr(PipeInfoIndex) = SortedPipeStr(i)
				Next i

				'Blank line separating
				PipeInfoIndex = PipeInfoIndex + 1
				PipeStr(PipeInfoIndex) = ""

			Next j
		End If

		'Create a list of additional losses used in the system
		For k = 0 To 7
			AddLossCatUsed(k) = False
		Next k

		For j = 1 To MaxPipeIndex
			If (PipeObj(j).AddLossObj.NumAddLosses > 0) Then
				With PipeObj(j).AddLossObj
					For i = 1 To .NumAddLosses
						AddLossCatUsed(.LossCategory(i)) = True
					Next i
				End With
			End If
		Next j

		Exit Sub

ErrorHandler:

		' After the message, the sub returns with PipeStr and PipeInfoIndex holding only what was
		' written before the error.
		ErrMsg = "Subroutine CreatePipeInfo: " & ErrorDescription(Err.Number)
		MsgBox(ErrMsg, MsgBoxStyle.OkOnly, "Error")

	End Sub

	''' <summary>
	''' Lists area changes whose Transition equals AreaChangeType, plus pipe transition losses. An
	''' AreaChangeType of 2 selects contraction losses, and any other value selects expansions.
	''' Scratch space holds 10000 entries, and the caller's InfoString must hold InfoIndex entries.
	''' </summary>
	Private Sub CreateAreaChangeData(ByRef InfoString() As String, ByRef InfoIndex As Integer, ByVal AreaChangeType As Integer)

		Dim temp() As Single
		Dim ACstring() As String

		Dim ObjIndex, PipeIndex, i As Integer
		Dim AddLossNumber, j As Integer

		ReDim temp(10000), ACstring(10000)

		If (EXE_Mode = True) Then On Error GoTo ErrorHandler

		'Start with Area Change data
		InfoIndex = 0

		For ObjIndex = 1 To ComponentData.NumberOfComponentTypes(UnitOps.AreaChange)
			With JctAreaChange(ObjIndex)
				If (.JAreaChange.Transition = AreaChangeType) Then
					InfoIndex = InfoIndex + 1
					' The junction is listed under the pipe attached at PipeNumber(1). Abs drops
					' the sign of the stored tag before PipeIndexFromTag maps it to a PipeObj
					' index.
					PipeIndex = PipeIndexFromTag(Abs(.PipeNumber(1)))
					temp(InfoIndex) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
					If (.CustomName = "None") Then
						ACstring(InfoIndex) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
					Else
						ACstring(InfoIndex) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits & " " & .CustomName
					End If
				End If
			End With
		Next ObjIndex

		For PipeIndex = 1 To MaxPipeIndex
			If ((PipeObj(PipeIndex).AddLossObj.NumAddLosses > 0)) Then
				With PipeObj(PipeIndex).AddLossObj
					For i = 1 To .NumAddLosses
						AddLossNumber = .LossCategory(i)
						If (AddLossNumber = AddLossCat.Transitions) Then
							If (AreaChangeType = 2) Then
								If (.LossID(i) = AddLoss.Contraction_Abrupt Or .LossID(i) = AddLoss.Contraction_Conical) Then
									' One line is added per unit of Quantity. For example, a pipe
									' carrying 3 abrupt contractions contributes three identical
									' lines.
									For j = 1 To .Quantity(i)
										InfoIndex = InfoIndex + 1
										temp(InfoIndex) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
										ACstring(InfoIndex) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
									Next j
								End If
							Else
								If (.LossID(i) = AddLoss.Expansion_Abrupt Or .LossID(i) = AddLoss.Expansion_Conical) Then
									For j = 1 To .Quantity(i)
										InfoIndex = InfoIndex + 1
										temp(InfoIndex) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
										ACstring(InfoIndex) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
									Next j
								End If
							End If
						End If
					Next i
				End With
			End If
		Next PipeIndex

		' The diameter sort carries each display string with its diameter, so the list runs from
		' the largest pipe to the smallest.
		Call SortSingleArrayWithStringDescending(temp, ACstring, InfoIndex)

		For i = 1 To InfoIndex
			InfoString(i) = ACstring(i)
		Next i

		Exit Sub

ErrorHandler:

		ErrMsg = "Subroutine CreateAreaChangeData: " & ErrorDescription(Err.Number)
		MsgBox(ErrMsg, MsgBoxStyle.OkOnly, "Error")

	End Sub

	Private Sub CreateBendData(ByRef InfoString() As String, ByRef InfoIndex As Integer, ByVal ElbowType As Integer, ByVal LossTypeString As String)

	End Sub

	''' <summary>
	''' Lists one line per Branch junction, labelled with its pipe count and ordered from the most
	''' pipes to the fewest, with duplicates kept. For example, branches with 3, 4 and 3 pipes give
	''' "4 pipe branch" followed by two "3 pipe branch" lines. InfoIndex is set only after
	''' collecting, so on an error it keeps the caller's value.
	''' </summary>
	Private Sub CreateBranchData(ByRef InfoString() As String, ByRef InfoIndex As Integer)

		Dim NumberOfPipesInJunction() As Integer
		Dim JctName() As String
		Dim JunctionIndex, i, NumberOfJunctions As Integer

		ReDim NumberOfPipesInJunction(10000), JctName(10000)

		If (EXE_Mode = True) Then On Error GoTo ErrorHandler

		NumberOfJunctions = 0
		For JunctionIndex = 1 To MaxJctIndex
			If (JctObj(JunctionIndex).JctType = UnitOps.Branch) Then
				NumberOfJunctions = NumberOfJunctions + 1
				NumberOfPipesInJunction(NumberOfJunctions) = JctObj(JunctionIndex).NumberOfPipes
				JctName(NumberOfJunctions) = ToSTR(JctObj(JunctionIndex).NumberOfPipes) & " pipe branch"
			End If
		Next JunctionIndex

		Call SortIntegerArrayWithStringDescending(NumberOfPipesInJunction, JctName, NumberOfJunctions)

		InfoIndex = NumberOfJunctions
		For i = 1 To InfoIndex
			InfoString(i) = JctName(i)
		Next i

		Exit Sub

ErrorHandler:

		ErrMsg = "Subroutine CreateBranchData: " & ErrorDescription(Err.Number)
		MsgBox(ErrMsg, MsgBoxStyle.OkOnly, "Error")

	End Sub

	''' <summary>
	''' A ValveType of zero or less skips the check-valve junctions. An empty LossTypeString skips
	''' the pipe additional losses, so either source can be requested alone.
	''' </summary>
	Private Sub CreateCheckValveData(ByRef InfoString() As String, ByRef InfoIndex As Integer, ByVal ValveType As Integer, ByVal LossTypeString As String)

		Dim temp() As Single
		Dim CVstring() As String

		Dim ObjIndex, PipeIndex, i As Integer
		Dim AddLossNumber, j As Integer

		ReDim temp(10000), CVstring(10000)

		If (EXE_Mode = True) Then On Error GoTo ErrorHandler

		'Start with Check Valve data
		InfoIndex = 0

		If (ValveType > 0) Then
			For ObjIndex = 1 To ComponentData.NumberOfComponentTypes(UnitOps.CheckValve)
				With JctCheckValve(ObjIndex)
					If (.JCheckValve.ValveType = ValveType) Then
						InfoIndex = InfoIndex + 1
						PipeIndex = PipeIndexFromTag(Abs(.PipeNumber(1)))
						temp(InfoIndex) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
						If (.CustomName = "None") Then
							CVstring(InfoIndex) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
						Else
							CVstring(InfoIndex) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits & " " & .CustomName
						End If
					End If
				End With
			Next ObjIndex
		End If

		If (Not EmptyString(LossTypeString)) Then 'Pipe Item has an LossTypeString value.
			For PipeIndex = 1 To MaxPipeIndex
				If ((PipeObj(PipeIndex).AddLossObj.NumAddLosses > 0)) Then
					With PipeObj(PipeIndex).AddLossObj
						For i = 1 To .NumAddLosses
							AddLossNumber = .LossCategory(i)
							If (AddLossNumber = AddLossCat.CheckValves) Then
								' A loss counts only when the AddLossType of its AddLossMgr entry
								' equals LossTypeString, compared case-insensitively under Option
								' Compare Text.
								If (ComponentData.AddLossMgr.AddLossItem(.LossIndex(i)).AddLossType = LossTypeString) Then
									For j = 1 To .Quantity(i)
										InfoIndex = InfoIndex + 1
										temp(InfoIndex) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
										CVstring(InfoIndex) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
									Next j
								End If
							End If
						Next i
					End With
				End If
			Next PipeIndex
		End If

		Call SortSingleArrayWithStringDescending(temp, CVstring, InfoIndex)

		For i = 1 To InfoIndex
			InfoString(i) = CVstring(i)
		Next i

		Exit Sub

ErrorHandler:

		ErrMsg = "Subroutine CreateCheckValveData: " & ErrorDescription(Err.Number)
		MsgBox(ErrMsg, MsgBoxStyle.OkOnly, "Error")

	End Sub

	''' <summary>
	''' Draws only from control-valve junctions whose ValveType matches. Pipe additional losses are
	''' not consulted.
	''' </summary>
	Private Sub CreateControlValveData(ByRef InfoString() As String, ByRef InfoIndex As Integer, ByVal ValveType As Integer)

		Dim temp() As Single
		Dim CVstring() As String

		Dim ObjIndex, PipeIndex, i As Integer

		ReDim temp(10000), CVstring(10000)

		If (EXE_Mode = True) Then On Error GoTo ErrorHandler

		'Start with Control Valve data
		InfoIndex = 0

		For ObjIndex = 1 To ComponentData.NumberOfComponentTypes(UnitOps.ControlValve)
			With JctControlValve(ObjIndex)
				If (.JControlValve.ValveType = ValveType) Then
					InfoIndex = InfoIndex + 1
					PipeIndex = PipeIndexFromTag(Abs(.PipeNumber(1)))
					temp(InfoIndex) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
					If (.CustomName = "None") Then
						CVstring(InfoIndex) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
					Else
						CVstring(InfoIndex) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits & " " & .CustomName
					End If
				End If
			End With
		Next ObjIndex

		Call SortSingleArrayWithStringDescending(temp, CVstring, InfoIndex)

		For i = 1 To InfoIndex
			InfoString(i) = CVstring(i)
		Next i

		Exit Sub

ErrorHandler:

		ErrMsg = "Subroutine CreateControlValveData: " & ErrorDescription(Err.Number)
		MsgBox(ErrMsg, MsgBoxStyle.OkOnly, "Error")

	End Sub

	''' <summary>
	''' Lists every dead-end junction without filtering. Each appears under the ID of its first
	''' pipe, and custom names are ignored.
	''' </summary>
	Private Sub CreateDeadEndData(ByRef InfoString() As String, ByRef InfoIndex As Integer)

		Dim temp() As Single
		Dim DEstring() As String

		Dim ObjIndex, i, PipeIndex As Integer

		ReDim temp(10000), DEstring(10000)

		If (EXE_Mode = True) Then On Error GoTo ErrorHandler

		'Start with DeadEnd data
		InfoIndex = 0

		For ObjIndex = 1 To ComponentData.NumberOfComponentTypes(UnitOps.DeadEnd)
			InfoIndex = InfoIndex + 1
			PipeIndex = PipeIndexFromTag(Abs(JctDeadEnd(ObjIndex).PipeNumber(1)))
			temp(InfoIndex) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
			DEstring(InfoIndex) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
		Next ObjIndex

		Call SortSingleArrayWithStringDescending(temp, DEstring, InfoIndex)

		For i = 1 To InfoIndex
			InfoString(i) = DEstring(i)
		Next i

		Exit Sub

ErrorHandler:

		ErrMsg = "Subroutine CreateDeadEndData: " & ErrorDescription(Err.Number)
		MsgBox(ErrMsg, MsgBoxStyle.OkOnly, "Error")

	End Sub

	''' <summary>
	''' Any GenCompType of zero or more includes every generic-component junction, since the value
	''' is not compared against the junctions. A negative value skips them and leaves only the pipe
	''' losses matching LossTypeString.
	''' </summary>
	Private Sub CreateGenCompData(ByRef InfoString() As String, ByRef InfoIndex As Integer, ByVal GenCompType As Integer, ByVal LossTypeString As String)

		Dim temp() As Single
		Dim Pstring() As String

		Dim ObjIndex, PipeIndex, i, j As Integer
		Dim AddLossNumber As Integer

		ReDim temp(10000), Pstring(10000)

		If (EXE_Mode = True) Then On Error GoTo ErrorHandler

		'Start with generic component data
		InfoIndex = 0

		If (GenCompType >= 0) Then
			For ObjIndex = 1 To ComponentData.NumberOfComponentTypes(UnitOps.GenericComponent)
				With JctGenComp(ObjIndex)
					InfoIndex = InfoIndex + 1
					PipeIndex = PipeIndexFromTag(Abs(.PipeNumber(1)))
					temp(InfoIndex) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
					If (.CustomName = "None") Then
						Pstring(InfoIndex) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
					Else
						Pstring(InfoIndex) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits & " " & .CustomName
					End If
				End With
			Next ObjIndex
		End If

		If (Not EmptyString(LossTypeString)) Then 'Pipe Item has an LossTypeString value.
			For PipeIndex = 1 To MaxPipeIndex
				If ((PipeObj(PipeIndex).AddLossObj.NumAddLosses > 0)) Then
					With PipeObj(PipeIndex).AddLossObj
						For i = 1 To .NumAddLosses
							AddLossNumber = .LossCategory(i)
							If (AddLossNumber = AddLossCat.GenericComponents) Then
								If (ComponentData.AddLossMgr.AddLossItem(.LossIndex(i)).AddLossType = LossTypeString) Then
									For j = 1 To .Quantity(i)
										InfoIndex = InfoIndex + 1
										temp(InfoIndex) = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
										Pstring(InfoIndex) = ToSTR(PipeObj(PipeIndex).ID) & " " & PipeObj(PipeIndex).IDUnits
									Next j
								End If
							End If
						Next i
					End With
				End If
			Next PipeIndex
		End If

		Call SortSingleArrayWithStringDescending(temp, Pstring, InfoIndex)

		For i = 1 To InfoIndex
			InfoString(i) = Pstring(i)
		Next i

		Exit Sub

ErrorHandler:

		ErrMsg = "Subroutine CreateGenCompData: " & ErrorDescription(Err.Number)
		MsgBox(ErrMsg, MsgBoxStyle.OkOnly, "Error")

	End Sub

	Private Sub CreateHexData(ByRef InfoString() As String, ByRef InfoIndex As Integer)

	End Sub

	''' <summary>
	''' Lists junctions whose JctType matches, using CustomName unless it is "None", and then the
	''' junction Name. The list is sorted by text through Sort_String_Array rather than by diameter,
	''' because these entries carry no pipe size.
	''' </summary>
	Private Sub CreateMiscData(ByRef InfoString() As String, ByRef InfoIndex As Integer, ByVal JctType As Integer)

		Dim temp() As Single
		Dim MiscString() As String

		Dim ObjIndex, i As Integer

		ReDim temp(10000), MiscString(10000)

		If (EXE_Mode = True) Then On Error GoTo ErrorHandler

		'Start with misc junction of type JctType
		InfoIndex = 0
		For ObjIndex = 1 To MaxJctIndex
			If (JctObj(ObjIndex).JctType = JctType) Then
				InfoIndex = InfoIndex + 1
				If (JctObj(ObjIndex).CustomName = "None") Then
					MiscString(InfoIndex) = JctObj(ObjIndex).Name
				Else
					MiscString(InfoIndex) = JctObj(ObjIndex).CustomName
				End If
			End If
		Next ObjIndex

		Call Sort_String_Array(MiscString, InfoIndex)

		For i = 1 To InfoIndex
			InfoString(i) = MiscString(i)
		Next i

		Exit Sub

ErrorHandler:

		ErrMsg = "Subroutine CreateMiscData: " & ErrorDescription(Err.Number)
		MsgBox(ErrMsg, MsgBoxStyle.OkOnly, "Error")

	End Sub


End Module
