' Holds a few routines of the junction class. ArchiveOutput builds a comma-separated archive
' record of the junction's output and its per-type status flags. SetShowOnVRDefault sets default
' bits in ShowOnVR from the name/number and workspace settings. ShowSpecWindowStatus fills a list
' box with the items still undefined. CopyPressureDropData copies loss data in two phases: it
' reads the other junction's type-specific loss object into locals, then writes those locals into
' this junction's own loss object, chosen by its own JctType.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports NationalInstruments.Analysis.Math
Imports System.IO
Imports System.Text
Partial Friend Class JunctionCommon


#Region "Variable Declarations"

	'General Public


#End Region


#Region "Data Transfer Routines"

	''' <summary>
	''' Returns one record: number, stagnation output pressure and model status, then a type code
	''' and that type's fields. For example, JctType 4 gives
	''' "number,pressure,status,4,StaticKChoked", with each value formatted by CDecimalWrite or
	''' CBooleanWrite.
	''' </summary>
	Public Function ArchiveOutput() As String

		Dim DumpLine As System.Text.StringBuilder = New System.Text.StringBuilder()

		''''''''''''''''''''''''''''''

		If EXE_Mode Then On Error Resume Next


		' In EXE_Mode a failing Append is skipped and the routine carries on, so one bad field
		' drops out of the record instead of raising.
		DumpLine.Append(ToSTR(mvarNumber))
		DumpLine.Append("," & CDecimalWrite(ToSTR(OutputPressureStag)))
		DumpLine.Append("," & CDecimalWrite(ToSTR(mvarModelStatus)))

		' The type code in field four sets how many fields follow: two for 9, 24 and 2, one for 4
		' and 3, thirteen for 17, and none when the code is 0 for any other type.
		Select Case JctType
			Case 9
				DumpLine.Append("," & CDecimalWrite(ToSTR(9)))
				DumpLine.Append("," & CBooleanWrite(ToSTR(mvarInternalType.ValveFailed)))
				DumpLine.Append("," & CDecimalWrite(ToSTR(mvarInternalType.ValveFailureTime)))

			Case 17
				DumpLine.Append("," & CDecimalWrite(CStr(17)))
				DumpLine.Append("," & CBooleanWrite(CStr(mvarInternalType.IsPumpControlling)))
				DumpLine.Append("," & CBooleanWrite(CStr(mvarInternalType.FourQuadOutsideRangeFlag)))
				DumpLine.Append("," & CDecimalWrite(CStr(mvarInternalType.FourQuadOutsideRangeTime)))
				DumpLine.Append("," & CBooleanWrite(CStr(mvarInternalType.TransWarnFlag_StandPumpCurveReverseFlow)))
				DumpLine.Append("," & CBoolean(CStr(mvarInternalType.TransWarnFlag_PDPumpAddedNegativeDP)))
				DumpLine.Append("," & CBoolean(CStr(mvarInternalType.TransWarnFlag_EffOver100Percent)))
				DumpLine.Append("," & CBoolean(CStr(mvarInternalType.TransWarnFlag_FourQuadForcedToBEP)))
				DumpLine.Append("," & CBoolean(CStr(mvarInternalType.TransWarnFlag_NegativePower)))
				DumpLine.Append("," & CBoolean(CStr(mvarInternalType.TransWarnFlag_SPCEndOfCurveExceeded)))
				DumpLine.Append("," & CBoolean(CStr(mvarInternalType.TransWarnFlag_SPCNegativeHeadRegion)))
				DumpLine.Append("," & CDecimalWrite(CStr(mvarInternalType.TransWarnFlag_SPCEndOfCurveExceededValue)))
				DumpLine.Append("," & CDecimalWrite(CStr(mvarInternalType.TransWarnFlag_SPCEndOfCurveExceededTime)))
				DumpLine.Append("," & CDecimalWrite(CStr(mvarInternalType.TransWarnFlag_SPCEndofCurveExceededSpeed)))

			Case 24
				DumpLine.Append("," & CDecimalWrite(ToSTR(24)))
				DumpLine.Append("," & CBooleanWrite(ToSTR(mvarInternalType.SurgeTankDrainedFlag)))
				DumpLine.Append("," & CDecimalWrite(ToSTR(mvarInternalType.SurgeTankDrainedTime)))

			Case 2
				DumpLine.Append("," & CDecimalWrite(ToSTR(2)))
				DumpLine.Append("," & CBooleanWrite(ToSTR(mvarInternalType.TankDrainedFlag)))
				DumpLine.Append("," & CDecimalWrite(ToSTR(mvarInternalType.TankDrainedTime)))

			Case 4
				DumpLine.Append("," & CDecimalWrite(ToSTR(4)))
				DumpLine.Append("," & CBooleanWrite(ToSTR(mvarInternalType.StaticKChoked)))

			Case 3
				DumpLine.Append("," & CDecimalWrite(ToSTR(3)))
				DumpLine.Append("," & CBooleanWrite(ToSTR(mvarInternalType.TransientFlowChoked)))

			Case Else
				DumpLine.Append("," & CDecimalWrite(ToSTR(0)))
		End Select

		Return DumpLine.ToString


	End Function


#End Region


	''' <summary>
	''' Only calls PutBit with value 1, so bits already set in ShowOnVR stay set. For example,
	''' ShowNameNum 3 with ShowOnWorkspace 5 sets bits 4, 5, 1 and 2, while a ShowNameNum outside 1
	''' to 3 adds no name or number bit.
	''' </summary>
	Private Sub SetShowOnVRDefault()

		PutBit(1, 4, ShowOnVR)

		If ShowOnWorkspace = 5 Then
			'off the workspace, always show name
			PutBit(1, 5, ShowOnVR)
		End If

		If ShowNameNum = 1 Then
			'show name
			PutBit(1, 1, ShowOnVR)
		ElseIf ShowNameNum = 2 Then
			'show number
			PutBit(1, 2, ShowOnVR)
		ElseIf ShowNameNum = 3 Then
			'show name and number
			PutBit(1, 1, ShowOnVR)
			PutBit(1, 2, ShowOnVR)
		End If

	End Sub

	Public Sub ShowSpecWindowStatus(ByRef LocalListBox As AFTListBox)

		Dim i, TempNum As Integer
		Dim s As String
		Dim Items(100) As String

		''''''''''''''''''''''''''''''''''''''''''''

		If EXE_Mode Then On Error Resume Next
		Dim NumItems As Integer

		Dim Status As Integer

		Status = IsJctDefined(False, True)

		TempNum = 0
		NumItems = 0
		' The loop depends on GetPropertyDefinedString changing TempNum and s. Each positive
		' TempNum adds one entry at Items(1), Items(2) and so on, and zero or a negative value
		' ends the loop.
		Do
			GetPropertyDefinedString(TempNum, 0, True, s)
			If TempNum > 0 Then
				NumItems = NumItems + 1
				Items(NumItems) = s
			End If
		Loop Until TempNum <= 0

		If NumItems > 0 Then
			Items(0) = "(Undefined Items)"
		Else
			Items(0) = "All Items Defined"
		End If

		With LocalListBox

			.BindStart()
			' With no entries the list gets the single line "All Items Defined". Otherwise each
			' entry is numbered through Format(i, " #0"), e.g. " 1)   text" or " 12)   text".
			If NumItems = 0 Then
				.AFTListAdd("   " & Items(0).Trim, -1)
			Else
				For i = 1 To NumItems
					.AFTListAdd(Format(i, " #0") & ")   " & Items(i).Trim, -1)
				Next
			End If

			.BindEnd()

		End With

	End Sub

	''' <summary>
	''' Reads the source only for source types 10, 20, 12, 21, 16 and 8, and only when that type's
	''' loss settings qualify. If nothing is read, NewLossType stays -1 and the method leaves this
	''' junction unchanged.
	''' </summary>
	Public Sub CopyPressureDropData(ByRef OtherJct As JunctionCommon)

		'Copies loss data from another junction to this one

		Dim i As Integer
		Dim BaseAreaType, NewLossType As Integer

		Dim BaseAreavalue As Single
		Dim BaseAreaUnits As String

		BaseAreaType = 0
		BaseAreavalue = 0
		BaseAreaUnits = "None"
		' -1 marks that no source branch read any data. It is checked before the write phase.
		NewLossType = -1

		' These locals carry source values into the write phase. Any that the chosen read branch
		' does not set keep their defaults (0, Nothing or False), and the write branches store
		' them as they are.
		Dim FlowType As Integer
		Dim FlowUnits As String
		Dim MaxGraphX As Single
		Dim JT As JunctionCommon
		Dim LossMultipliers As RawDataSet
		Dim LossValueUser, Restrictedarea As Single

		Dim PressureType As Integer
		Dim PressureUnits As String
		Dim iDataSetIndex As Integer
		Dim NumConsts As Integer
		Dim CurveFitConstantsArray() As Single
		Dim GraphType As Integer
		Dim writeMultipliers As Boolean

		JT = OtherJct

		With JT
			Select Case .JctType
				Case 10

					With .JCheckValve
						' And binds tighter than Or. The test is therefore (LossType > 0 And
						' LossType <> 7) Or JctType = 8, and the bare JctType is this junction's
						' type. Copying into a type 8 junction reads the check valve data whatever
						' its loss type.
						If .LossType > 0 And .LossType <> 7 Or JctType = 8 Then
							BaseAreaType = .BaseAreaType
							BaseAreavalue = .BaseAreaValue
							BaseAreaUnits = .BaseAreaUnits
							NewLossType = .LossType
							PressureType = .PressureType
							PressureUnits = .PressureUnits
							FlowType = .FlowType
							FlowUnits = .FlowUnits
							MaxGraphX = .MaxGraphX
							GraphType = .CurveFitType

							If .CurveFitType = 1 Then
								NumConsts = .NumCurveFitConsts

								ReDim CurveFitConstantsArray(NumConsts)
								For i = 0 To NumConsts
									CurveFitConstantsArray(i) = .CurveFitConstant(i)
								Next

							ElseIf .CurveFitType = 2 Then


							End If

							LossValueUser = .LossValueUser

							' This branch is reached with LossType 0 or 7 only through the JctType
							' = 8 part of the test above. RestrictedArea is therefore read only
							' when the target is type 8.
							If .LossType = 0 Or .LossType = 7 Then
								Restrictedarea = .RestrictedArea
							End If

							writeMultipliers = True

							LossMultipliers = .LossMultipliers


						End If

					End With
				Case 20

					' Unlike the other source types, the type 20 data is read with no loss-type
					' test.
					With .JGenComp
						BaseAreaType = .BaseAreaType
						BaseAreavalue = .BaseAreaValue
						BaseAreaUnits = .BaseAreaUnits
						NewLossType = .LossType
						PressureType = .PressureType
						PressureUnits = .PressureUnits
						FlowType = .FlowType
						FlowUnits = .FlowUnits
						MaxGraphX = .MaxGraphX
						GraphType = .CurveFitType

						If .CurveFitType = 1 Then
							NumConsts = .NumCurveFitConsts

							ReDim CurveFitConstantsArray(NumConsts)
							For i = 0 To NumConsts
								CurveFitConstantsArray(i) = .CurveFitConstant(i)
							Next

						ElseIf .CurveFitType = 2 Then

						End If

						LossValueUser = .LossValueUser
						writeMultipliers = True
						LossMultipliers = .LossMultipliers

					End With
				Case 12

					With .JOrifice

						' An orifice source is read when OrificeType is 2 or LossType is above
						' zero.
						If .OrificeType = 2 Or .LossType > 0 Then
							BaseAreaType = .BaseAreaType
							BaseAreavalue = .BaseAreaValue
							BaseAreaUnits = .BaseAreaUnits

							NewLossType = .LossType
							PressureType = .PressureType
							PressureUnits = .PressureUnits
							FlowType = .FlowType
							FlowUnits = .FlowUnits
							MaxGraphX = .MaxGraphX
							GraphType = .CurveFitType

							If .CurveFitType = 1 Then
								NumConsts = .NumCurveFitConsts

								ReDim CurveFitConstantsArray(NumConsts)
								For i = 0 To NumConsts
									CurveFitConstantsArray(i) = .CurveFitConstant(i)
								Next

							ElseIf .CurveFitType = 2 Then

							End If

							LossValueUser = .LossValueUser

							writeMultipliers = True
							LossMultipliers = .LossMultipliers

						End If
					End With
				Case 21

					With .JReliefValve

						' For loss types 5 and 8 the loss type becomes 0. LossValueUser comes from
						' this junction's RawDataFileName data set: the Y value at index
						' NumDataPoints. A missing file name or a negative value gives -1, e.g. a
						' Y of -2 becomes -1. Pressure and flow types stay 0, with units "None".
						If .LossType = 5 Or .LossType = 8 Then
							BaseAreaType = .BaseAreaType
							BaseAreavalue = .BaseAreaValue
							BaseAreaUnits = .BaseAreaUnits
							NewLossType = 0
							If Not EmptyString(RawDataFileName) Then
								iDataSetIndex = RawDataManager.GetDataSetIndex(RawDataFileName)
								With RawDataManager(iDataSetIndex)
									LossValueUser = .YValue(.NumDataPoints, 1)
								End With

								If LossValueUser < 0 Then LossValueUser = -1.0#
							Else

								LossValueUser = -1.0#

							End If

							PressureUnits = "None"
							FlowUnits = "None"
							writeMultipliers = True
							LossMultipliers = .LossMultipliers

						ElseIf .LossType > 0 And .LossType <> 7 Or JctType = 8 Then
							BaseAreaType = .BaseAreaType
							BaseAreavalue = .BaseAreaValue
							BaseAreaUnits = .BaseAreaUnits

							NewLossType = .LossType
							PressureType = .PressureType
							PressureUnits = .PressureUnits
							FlowType = .FlowType
							FlowUnits = .FlowUnits
							MaxGraphX = .MaxGraphX
							GraphType = .CurveFitType

							If .CurveFitType = 1 Then
								NumConsts = .NumCurveFitConsts

								ReDim CurveFitConstantsArray(NumConsts)
								For i = 0 To NumConsts
									CurveFitConstantsArray(i) = .CurveFitConstant(i)
								Next

							ElseIf .CurveFitType = 2 Then

							End If

							LossValueUser = .LossValueUser
							writeMultipliers = True
							LossMultipliers = .LossMultipliers

						End If
					End With

				Case 16

					With .JSpray

						' Only loss type 3 is read from a spray source. LossValueUser is 0 and
						' multipliers are not carried over.
						If .LossType = 3 Then

							NewLossType = .LossType
							PressureType = .PressureType
							PressureUnits = .PressureUnits
							FlowType = .FlowType
							FlowUnits = .FlowUnits
							MaxGraphX = .MaxGraphX
							GraphType = .CurveFitType

							If .CurveFitType = 1 Then
								NumConsts = .NumCurveFitConsts

								ReDim CurveFitConstantsArray(NumConsts)
								For i = 0 To NumConsts
									CurveFitConstantsArray(i) = .CurveFitConstant(i)
								Next

							ElseIf .CurveFitType = 2 Then

							End If

							LossValueUser = 0.0#

							writeMultipliers = False

						End If


					End With

				Case 8
					With .JValve
						' A valve source is also read whatever its loss type when this junction is
						' type 21 or 10.
						If .LossType > 0 And .LossType <> 7 Or JctType = 21 Or JctType = 10 Then
							BaseAreaType = .BaseAreaType
							BaseAreavalue = .BaseAreaValue
							BaseAreaUnits = .BaseAreaUnits
							NewLossType = .LossType
							PressureType = .PressureType
							PressureUnits = .PressureUnits
							FlowType = .FlowType
							FlowUnits = .FlowUnits
							MaxGraphX = .MaxGraphX
							GraphType = .CurveFitType

							If .CurveFitType = 1 Then
								NumConsts = .NumCurveFitConsts

								ReDim CurveFitConstantsArray(NumConsts)
								For i = 0 To NumConsts
									CurveFitConstantsArray(i) = .CurveFitConstant(i)
								Next

							ElseIf .CurveFitType = 2 Then

							End If

							LossValueUser = .LossValueUser
							writeMultipliers = True
							LossMultipliers = .LossMultipliers

						End If

					End With

			End Select
		End With

		If NewLossType < 0 Then Exit Sub

		With Me
			Select Case JctType
				Case 10

					With .JCheckValve
						.BaseAreaType = BaseAreaType
						.BaseAreaValue = BaseAreavalue
						.BaseAreaUnits = BaseAreaUnits
						' For check valve, relief valve and valve targets the loss type is copied
						' only when it is 0 or 1. Otherwise the target keeps its own type but
						' still gets the area, LossValueUser and multipliers. Pressure, flow and
						' curve data are not written to these targets.
						If NewLossType <= 1 Then .LossType = NewLossType

						.LossValueUser = LossValueUser

						' This tests the target's loss type after the possible assignment above,
						' so a copied 0 stores RestrictedArea.
						If .LossType = 0 Or .LossType = 7 Then
							.RestrictedArea = Restrictedarea
						End If

						If writeMultipliers Then .LossMultipliers = LossMultipliers
					End With

				Case 20

					With .JGenComp
						.BaseAreaType = BaseAreaType
						.BaseAreaValue = BaseAreavalue
						.BaseAreaUnits = BaseAreaUnits
						' A type 20 target takes every read value. For curve fit type 1, constants
						' 0 to NumConsts are copied, which is NumConsts + 1 values. For type 2 no
						' constants are copied; instead a raw data reference is added for this
						' junction's RawDataFileName, Number and the current scenario.
						.LossType = NewLossType
						.PressureType = PressureType
						.PressureUnits = PressureUnits
						.FlowType = FlowType
						.FlowUnits = FlowUnits
						.MaxGraphX = MaxGraphX


						.CurveFitType = GraphType

						If .CurveFitType = 1 Then
							.NumCurveFitConsts = NumConsts

							For i = 0 To .NumCurveFitConsts
								.CurveFitConstant(i) = CurveFitConstantsArray(i)
							Next


						ElseIf .CurveFitType = 2 Then
							If Not EmptyString(RawDataFileName) Then
								i = RawDataManager.AddRawDataReference(RawDataFileName, Number, ScenarioMgr.CurrentNumber, 1)
							End If

						End If


						.LossValueUser = LossValueUser

						If writeMultipliers Then .LossMultipliers = LossMultipliers
					End With
				Case 12

					With .JOrifice
						.BaseAreaType = BaseAreaType
						.BaseAreaValue = BaseAreavalue
						.BaseAreaUnits = BaseAreaUnits
						' An orifice target is always set to OrificeType 2 before the loss data is
						' stored.
						.OrificeType = 2
						.LossType = NewLossType
						.PressureType = PressureType
						.PressureUnits = PressureUnits
						.FlowType = FlowType
						.FlowUnits = FlowUnits
						.MaxGraphX = MaxGraphX


						.CurveFitType = GraphType

						If .CurveFitType = 1 Then
							.NumCurveFitConsts = NumConsts

							For i = 0 To .NumCurveFitConsts
								.CurveFitConstant(i) = CurveFitConstantsArray(i)
							Next


						ElseIf .CurveFitType = 2 Then
							If Not EmptyString(RawDataFileName) Then
								i = RawDataManager.AddRawDataReference(RawDataFileName, Number, ScenarioMgr.CurrentNumber, 1)
							End If

						End If

						.LossValueUser = LossValueUser
						If writeMultipliers Then .LossMultipliers = LossMultipliers
					End With
				Case 21

					With .JReliefValve
						.BaseAreaType = BaseAreaType
						.BaseAreaValue = BaseAreavalue
						.BaseAreaUnits = BaseAreaUnits
						If NewLossType <= 1 Then .LossType = NewLossType

						.LossValueUser = LossValueUser
						If writeMultipliers Then .LossMultipliers = LossMultipliers

					End With

				Case 16

					With .JSpray

						' A spray target is written only when the copied loss type is 3. Any other
						' read leaves it unchanged even though the method did not exit, and its
						' multipliers are never written.
						If NewLossType = 3 Then

							.LossType = NewLossType
							.PressureType = PressureType
							.PressureUnits = PressureUnits
							.FlowType = FlowType
							.FlowUnits = FlowUnits
							.MaxGraphX = MaxGraphX


							.CurveFitType = GraphType

							If .CurveFitType = 1 Then
								.NumCurveFitConsts = NumConsts

								For i = 0 To .NumCurveFitConsts
									.CurveFitConstant(i) = CurveFitConstantsArray(i)
								Next


							ElseIf .CurveFitType = 2 Then
								If Not EmptyString(RawDataFileName) Then
									i = RawDataManager.AddRawDataReference(RawDataFileName, Number, ScenarioMgr.CurrentNumber, 1)
								End If

							End If

						End If

					End With

				Case 8
					With .JValve
						.BaseAreaType = BaseAreaType
						.BaseAreaValue = BaseAreavalue
						.BaseAreaUnits = BaseAreaUnits
						If NewLossType <= 1 Then .LossType = NewLossType

						.LossValueUser = LossValueUser
						If writeMultipliers Then .LossMultipliers = LossMultipliers

					End With

			End Select
		End With

		LossMultipliers = Nothing
	End Sub

End Class
