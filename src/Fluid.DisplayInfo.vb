' Adds Fluid class routines that reshape a four-group raw data set into a six-group layout, decide
' whether that reshaping applies, write the fluid's property curve fits as text lines into a
' WinForms ListBox, and detect or reset curve fits whose type code is 1. IsI4FluidFormat is the
' gate for CheckandConvertI4Fluid, which rebuilds mvarRawDataSet in place. DisplayInfoInListBox
' only reads state: curve-fit type codes, constant arrays, unit strings and the shared RawDataSet,
' whose groups are picked per property through InterpolatedColumn. FluidHasAwkData and
' DeleteAwkData read and write the same five curve-fit type properties.
Imports System.Windows.Forms
Imports System.Math
Imports System.Environment
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.SpecialFunctions
Imports NationalInstruments.Common.SafeComparison
Imports DevExpress.XtraEditors

Partial Friend Class Fluid
	

#Region " Enums "
    ''' <summary>
    ''' Members take the default values 0 to 3 in the order listed, starting with
    ''' conctypeGramsPerLiter = 0.
    ''' </summary>
    Friend Enum conctypeEnum
		conctypeGramsPerLiter
		conctypeVolFraction
		conctypeMassFraction
		conctypeSolidsRatio
	End Enum
#End Region
	
#Region " Property Procedures "


#End Region

#Region " Private Methods "	
	''' <summary>
	''' Rewrites mvarRawDataSet in place when IsI4FluidFormat accepts it: a new six-group set is
	''' built point by point and then copied back over the original. When the test fails, the data
	''' set is left untouched.
	''' </summary>
	Friend Sub CheckandConvertI4Fluid()
		If IsI4FluidFormat() Then
			Dim RetVal As Integer
			' A separate set is filled first because the loop reads each point's X and groups 1 to
			' 4 from mvarRawDataSet, which has to keep its old layout until CopyMeFrom at the end.
			Dim I4RawDataSet As RawDataSet = New RawDataSet
			I4RawDataSet.RefKey = mvarRawDataSet.RefKey
			I4RawDataSet.RefObjType = mvarRawDataSet.RefObjType
			' Six Y groups: original groups 1 and 2 keep their slots, two new zero-filled groups
			' take slots 3 and 4, and original groups 3 and 4 move to slots 5 and 6.
			I4RawDataSet.ResetNumYGroups(6)
			I4RawDataSet.XUnits = mvarRawDataSet.XUnits
			I4RawDataSet.YUnits(1) = mvarRawDataSet.YUnits(1)
			I4RawDataSet.YUnits(2) = mvarRawDataSet.YUnits(2)
			'If they are reduced temp and vapor pressure units
			I4RawDataSet.YUnits(3) = "None"
			I4RawDataSet.YUnits(4) = "None"

			' Units follow the data they describe, so the units of original groups 3 and 4 move
			' with those groups to slots 5 and 6.
			I4RawDataSet.YUnits(5) = mvarRawDataSet.YUnits(3)
			I4RawDataSet.YUnits(6) = mvarRawDataSet.YUnits(4)


			' Points are 1-based, and with zero points the loop does nothing, leaving an empty
			' six-group set. Each point adds one value to every group at the same X; for example,
			' X=300 with Y values 1.2, 0.5, 7, 9 becomes 1.2, 0.5, 0, 0, 7, 9 across groups 1 to
			' 6.
			For RawPointNumber As Integer = 1 To mvarRawDataSet.NumDataPoints
				RetVal = I4RawDataSet.AddXYData(mvarRawDataSet.XValue(RawPointNumber), mvarRawDataSet.YValue(RawPointNumber, 1), 1, 0, False)
				RetVal = I4RawDataSet.AddXYData(mvarRawDataSet.XValue(RawPointNumber), mvarRawDataSet.YValue(RawPointNumber, 2), 2, -1, False)
				RetVal = I4RawDataSet.AddXYData(mvarRawDataSet.XValue(RawPointNumber), 0.0!, 3, -1, False)
				RetVal = I4RawDataSet.AddXYData(mvarRawDataSet.XValue(RawPointNumber), 0.0!, 4, -1, False)
				RetVal = I4RawDataSet.AddXYData(mvarRawDataSet.XValue(RawPointNumber), mvarRawDataSet.YValue(RawPointNumber, 3), 5, -1, False)
				RetVal = I4RawDataSet.AddXYData(mvarRawDataSet.XValue(RawPointNumber), mvarRawDataSet.YValue(RawPointNumber, 4), 6, -1, False)
			Next
			' CopyMeFrom replaces the contents of mvarRawDataSet with the rebuilt set; a set with
			' six groups fails the exact four-group test in IsI4FluidFormat.
			mvarRawDataSet.CopyMeFrom(I4RawDataSet)
		End If
	End Sub
	
	''' <summary>
	''' Returns True only when every condition holds: AFT fluid type, an independent variable other
	''' than quality, a raw data set that exists, exactly four Y groups, and units for Y groups 3
	''' and 4 that both pass UnitsExist and both belong to unit family 6. Any failed condition
	''' returns False.
	''' </summary>
	Friend Function IsI4FluidFormat() As Boolean
		' See if this Fluid is already in the format
		'   Reduced temp  reduced vapor pressure density d Rho_f/d Tr d Pv_f/d Tr
		If FluidType = FluidTypeEnum.fluidTypeAFT And Not IndependentVariableType = FluidIndVarEnum.fluidIndVarQuality Then
			' The Nothing check sits in its own If because VB's And evaluates both operands;
			' nesting it keeps NumYGroups from being read on a missing data set.
			If Not mvarRawDataSet Is Nothing Then
				If mvarRawDataSet.NumYGroups = 4 Then
					If UnitsExist(mvarRawDataSet.YUnits(3)) And UnitsExist(mvarRawDataSet.YUnits(4)) Then
						' Both the group 3 and the group 4 units must pass; one passing is not
						' enough.
						If IsUnitsInFamily(6, mvarRawDataSet.YUnits(3)) And IsUnitsInFamily(6, mvarRawDataSet.YUnits(4)) Then
							IsI4FluidFormat = True
						Else
							IsI4FluidFormat = False
						End If
					Else
						IsI4FluidFormat = False
					End If
				Else
					IsI4FluidFormat = False
				End If
			Else
				IsI4FluidFormat = False
			End If
		Else
			IsI4FluidFormat = False
		End If
	End Function

	''' <summary>
	''' Appends a readable summary to ListBox, so existing items stay. AFT fluids get one section
	''' per property, each opened by a rule line: density, viscosity and bulk modulus first, then
	''' vapor pressure for temperature or strain, or rigidity coefficient, yield stress and vapor
	''' pressure for quality. Inside a section, the curve-fit type code picks the form: -3
	''' polynomial, -5, -6 and -7 logarithmic function forms, 2 interpolated X-Y points. Codes with
	''' no matching Case add only the heading. Other fluid types get six concentration lines
	''' instead.
	''' </summary>
	Friend Sub DisplayInfoInListBox(ByVal ListBox As ListBox)
		Dim IndVariable As String
		Dim I As Integer
		If Me.FluidType = FluidTypeEnum.fluidTypeAFT Then
			' ivar is the variable text spliced into the equation strings, while IndVariable below
			' is the axis caption with units; both come from FluidIndVarText with a different last
			' argument.
			Dim ivar As String = FluidIndVarText(Me.IndependentVariableType, True, 1)
			' IndVariable stays Nothing for any other independent variable type, and string
			' concatenation then treats it as empty, so captions end in "vs. ".
			Select Case Me.IndependentVariableType
				Case FluidIndVarEnum.fluidIndVarTemperature
					' Only the temperature case adds the max and min temperature lines, placed
					' ahead of the density section.
					IndVariable = FluidIndVarText(FluidIndVarEnum.fluidIndVarTemperature, True, 0) & " (" & TemperatureUnits & ")"
					ListBox.Items.Add("Max Temperature= " & ToSTR(Me.MaxTemp) & " (" & TemperatureUnits & ")")
					ListBox.Items.Add("Min Temperature= " & ToSTR(Me.MinTemp) & " (" & TemperatureUnits & ")")
				Case FluidIndVarEnum.fluidIndVarQuality, FluidIndVarEnum.fluidIndVarStrain
					IndVariable = FluidIndVarText(Me.IndependentVariableType, True, 0) & " (%)"
			End Select

			' PointsExist is shared by every section and is reset to False before each constant
			' scan.
			Dim PointsExist As Boolean

			'Density 
			ListBox.Items.Add("================================")
			ListBox.Items.Add("Density:")
			Select Case Me.DensityCurveFitType
				' A fit counts as defined when at least one constant is nonzero. All zeros, or a
				' constant count of 0 so that the loop never runs, print "Not defined" and jump to
				' the section's end label, skipping the formula lines.
				Case -3
					PointsExist = False
					For I = 0 To NumDensityCurveFitConstants - 1
						If Me.DensityConstant(I) <> 0.0! Then
							PointsExist = True
							Exit For
						End If
					Next
					If Not PointsExist Then
						ListBox.Items.Add("Not defined")
						GoTo End_Density
					End If
					ListBox.Items.Add("Polynomial")
					ListBox.Items.Add("Rho (" & Me.DensityUnits & ") vs. " & IndVariable)
					' The formula line is fixed text with ivar spliced in, naming coefficients a
					' to e.
					ListBox.Items.Add("Rho(" & ivar & ") = a + b" & ivar & " + c" & ivar & "^2 + d" & ivar & "^3 + e" & ivar & "^4")
					For I = 0 To NumDensityCurveFitConstants - 1
						ListBox.Items.Add(Convert.ToChar(97 + I) & "= " & Microsoft.VisualBasic.ControlChars.Tab & ToSTR(Me.DensityConstant(I)))
					Next
				Case 2
					' The emptiness test is on the whole RawDataSet, not on the selected group, so
					' points in any group let this branch go on to list the group.
					If Me.RawDataSet.NumDataPoints = 0 Then
						ListBox.Items.Add("Not defined")
						GoTo End_Density
					End If
					Dim Group As Integer = 0
					' Group 0 names the density column, and InterpolatedColumn translates it to
					' the data set's XY group index. The other sections use groups 1 (viscosity),
					' 5 (bulk modulus), 4 (vapor pressure), 6 (rigidity) and 7 (yield stress).
					Dim XYGroup As Integer = InterpolatedColumn(Group)
					ListBox.Items.Add("X-Y Interpolated Data")

					ListBox.Items.Add("Rho (" & Me.DensityUnits & ") vs. " & IndVariable)
					ListBox.Items.Add("Num" & Microsoft.VisualBasic.ControlChars.Tab & "X Data" & Microsoft.VisualBasic.ControlChars.Tab & "Y Data")
					' DataList returns the group's points as tab-separated text; splitting on
					' vbNewLine gives one list row per line, and ?. leaves the array Nothing
					' instead of throwing when DataList returns Nothing.
					Dim DataList() As String = Me.RawDataSet.DataList(XYGroup, True, sepTypeEnum.sepTypeTab, True, False, False)?.Split({vbNewLine}, StringSplitOptions.None)
					CommonControls.AddStringArrayToListBox_NotAFT(ListBox, DataList, True, False)
				Case -2

				' Code -7 fits the log10 of the property: value = 10^(a + b/x + c*log10(x) + d*x +
				' e*x^2), with x the independent variable.
				Case -7
					PointsExist = False
					For I = 0 To NumDensityCurveFitConstants - 1
						If Me.DensityConstant(I) <> 0.0! Then
							PointsExist = True
							Exit For
						End If
					Next
					If Not PointsExist Then
						ListBox.Items.Add("Not Defined")
						GoTo End_Density
					End If
					ListBox.Items.Add("Function")
					ListBox.Items.Add("Rho (" & Me.DensityUnits & ") vs. " & IndVariable)
					ListBox.Items.Add("Rho(" & ivar & ") = 10^(a + b /" & ivar & " + c * Log10(" & ivar & ") + d" & ivar & " + e" & ivar & "^2)")
					For I = 0 To Me.NumDensityCurveFitConstants - 1
						ListBox.Items.Add(Convert.ToChar(97 + I) & "= " & Microsoft.VisualBasic.ControlChars.Tab & ToSTR(Me.DensityConstant(I)))
					Next
			End Select

End_Density:
			ListBox.Items.Add(" ")
			'Viscocity
			ListBox.Items.Add("================================")
			ListBox.Items.Add("Dynamic Viscosity:")
			Select Case Me.ViscosityCurveFitType
				Case -3
					PointsExist = False
					For I = 0 To NumViscosityCurveFitConstants - 1
						If Me.ViscosityConstant(I) <> 0.0! Then
							PointsExist = True
							Exit For
						End If
					Next
					If Not PointsExist Then
						ListBox.Items.Add("Not defined")
						GoTo End_Viscosity
					End If
					ListBox.Items.Add("Polynomial")
					ListBox.Items.Add("Mu (" & Me.ViscosityUnits & ") vs. " & IndVariable)
					ListBox.Items.Add("Mu(" & ivar & ") = a + b" & ivar & " + c" & ivar & "^2 + d" & ivar & "^3 + e" & ivar & "^4")
					For I = 0 To NumViscosityCurveFitConstants - 1
						ListBox.Items.Add(Convert.ToChar(97 + I) & "= " & Microsoft.VisualBasic.ControlChars.Tab & ToSTR(Me.ViscosityConstant(I)))
					Next
				Case -5, -4
					'Not used for Viscosity
				Case -6
					PointsExist = False
					For I = 0 To NumViscosityCurveFitConstants - 1
						If Me.ViscosityConstant(I) <> 0.0! Then
							PointsExist = True
							Exit For
						End If
					Next
					If Not PointsExist Then
						ListBox.Items.Add("Not defined")
						GoTo End_Viscosity
					End If
					ListBox.Items.Add("Function")
					ListBox.Items.Add("Mu (" & Me.ViscosityUnits & ") vs. " & IndVariable)
					' Code -6 swaps the log term for a linear c term and stops at d*x^2; of the
					' sections here, only viscosity prints a formula for it.
					ListBox.Items.Add("Mu(" & ivar & ") = 10^(a + b /" & ivar & " + c *" & ivar & " + d" & ivar & "^2)")
					For I = 0 To Me.NumViscosityCurveFitConstants - 1
						ListBox.Items.Add(Convert.ToChar(97 + I) & "= " & Microsoft.VisualBasic.ControlChars.Tab & ToSTR(Me.ViscosityConstant(I)))
					Next
				Case -7
					PointsExist = False
					For I = 0 To NumViscosityCurveFitConstants - 1
						If Me.ViscosityConstant(I) <> 0.0! Then
							PointsExist = True
							Exit For
						End If
					Next
					If Not PointsExist Then
						ListBox.Items.Add("Not Defined")
						GoTo End_Viscosity
					End If
					ListBox.Items.Add("Function")
					ListBox.Items.Add("Mu (" & Me.ViscosityUnits & ") vs. " & IndVariable)
					ListBox.Items.Add("Mu(" & ivar & ") = 10^(a + b /" & ivar & " + c * Log10(" & ivar & ") + d" & ivar & " + e" & ivar & "^2)")
					For I = 0 To Me.NumViscosityCurveFitConstants - 1
						ListBox.Items.Add(Convert.ToChar(97 + I) & "= " & Microsoft.VisualBasic.ControlChars.Tab & ToSTR(Me.ViscosityConstant(I)))
					Next
				Case 2
					If Me.RawDataSet.NumDataPoints = 0 Then
						ListBox.Items.Add("Not defined")
						GoTo End_Viscosity
					End If
					Dim Group As Integer = 1
					Dim XYGroup As Integer = InterpolatedColumn(Group)
					ListBox.Items.Add("X-Y Interpolated Data")
					ListBox.Items.Add("Mu (" & Me.ViscosityUnits & ") vs. " & IndVariable)
					ListBox.Items.Add("Num" & Microsoft.VisualBasic.ControlChars.Tab & "X Data" & Microsoft.VisualBasic.ControlChars.Tab & "Y Data")
					Dim DataList() As String = Me.RawDataSet.DataList(XYGroup, True, sepTypeEnum.sepTypeTab, True, False, False)?.Split({vbNewLine}, StringSplitOptions.None)
					CommonControls.AddStringArrayToListBox_NotAFT(ListBox, DataList, True, False)
			End Select

End_Viscosity:
			ListBox.Items.Add(" ")
			'Bulk Modulus
			ListBox.Items.Add("================================")
			ListBox.Items.Add("Bulk Modulus of Elasticity:")
			' Bulk modulus handles polynomial, interpolated and -7 forms the same way as density,
			' reading its X-Y data from group 5.
			Select Case Me.BulkModulusCurveFitType
				Case -3
					PointsExist = False
					For I = 0 To NumBulkModulusCurveFitConstants - 1
						If Me.BulkModulusConstant(I) <> 0.0! Then
							PointsExist = True
							Exit For
						End If
					Next
					If Not PointsExist Then
						ListBox.Items.Add("Not defined")
						GoTo End_BulkModulus
					End If
					ListBox.Items.Add("Polynomial")
					ListBox.Items.Add("K (" & Me.BulkModulusUnits & ") vs. " & IndVariable)
					ListBox.Items.Add("K(" & ivar & ") = a + b" & ivar & " + c" & ivar & "^2 + d" & ivar & "^3 + e" & ivar & "^4")
					For I = 0 To NumBulkModulusCurveFitConstants - 1
						ListBox.Items.Add(Convert.ToChar(97 + I) & "= " & Microsoft.VisualBasic.ControlChars.Tab & ToSTR(Me.BulkModulusConstant(I)))
					Next
				Case 2
					If Me.RawDataSet.NumDataPoints = 0 Then
						ListBox.Items.Add("Not defined")
						GoTo End_BulkModulus
					End If
					Dim Group As Integer = 5
					Dim XYGroup As Integer = InterpolatedColumn(Group)
					ListBox.Items.Add("X-Y Interpolated Data")
					ListBox.Items.Add("K (" & Me.BulkModulusUnits & ") vs. " & IndVariable)
					ListBox.Items.Add("Num" & Microsoft.VisualBasic.ControlChars.Tab & "X Data" & Microsoft.VisualBasic.ControlChars.Tab & "Y Data")
					Dim DataList() As String = Me.RawDataSet.DataList(XYGroup, True, sepTypeEnum.sepTypeTab, True, False, False)?.Split({vbNewLine}, StringSplitOptions.None)
					CommonControls.AddStringArrayToListBox_NotAFT(ListBox, DataList, True, False)
				Case -2

				Case -7
					PointsExist = False
					For I = 0 To NumBulkModulusCurveFitConstants - 1
						If Me.BulkModulusConstant(I) <> 0.0! Then
							PointsExist = True
							Exit For
						End If
					Next
					If Not PointsExist Then
						ListBox.Items.Add("Not Defined")
						GoTo End_BulkModulus
					End If
					ListBox.Items.Add("Function")
					ListBox.Items.Add("K (" & Me.BulkModulusUnits & ") vs. " & IndVariable)
					ListBox.Items.Add("K(" & ivar & ") = 10^(a + b /" & ivar & " + c * Log10(" & ivar & ") + d" & ivar & " + e" & ivar & "^2)")
					For I = 0 To NumBulkModulusCurveFitConstants - 1
						ListBox.Items.Add(Convert.ToChar(97 + I) & "= " & Microsoft.VisualBasic.ControlChars.Tab & ToSTR(Me.BulkModulusConstant(I)))
					Next
			End Select
End_BulkModulus:
			' The tail of the summary depends on the independent variable: temperature and strain
			' show only vapor pressure, and quality shows rigidity coefficient and yield stress
			' before vapor pressure. Any other type ends after bulk modulus.
			Select Case Me.IndependentVariableType
				Case FluidIndVarEnum.fluidIndVarTemperature, FluidIndVarEnum.fluidIndVarStrain
					ListBox.Items.Add(" ")
					'Vapor Pressure
					ListBox.Items.Add("================================")
					ListBox.Items.Add("Vapor Pressure:")
					Select Case Me.VaporPressureCurveFitType
						Case -3
							PointsExist = False
							For I = 0 To NumVaporPressureCurveFitConstants - 1
								If Me.VaporPressureConstant(I) <> 0.0! Then
									PointsExist = True
									Exit For
								End If
							Next
							If Not PointsExist Then
								ListBox.Items.Add("Not defined")
								GoTo End_VaporPressure
							End If
							ListBox.Items.Add("Polynomial")
							ListBox.Items.Add("Pv (" & Me.VaporPressureUnits & ") vs. " & IndVariable)
							ListBox.Items.Add("Pv(" & ivar & ") = a + b" & ivar & " + c" & ivar & "^2 + d" & ivar & "^3 + e" & ivar & "^4")
							For I = 0 To NumVaporPressureCurveFitConstants - 1
								ListBox.Items.Add(Convert.ToChar(97 + I) & "= " & Microsoft.VisualBasic.ControlChars.Tab & ToSTR(Me.VaporPressureConstant(I)))
							Next
						Case -6, -4

						' Code -5 is handled only in this temperature and strain vapor pressure
						' block; its formula uses a natural log for the c term, and an undefined
						' fit prints "No Vapor Pressure Data Defined" rather than "Not defined".
						Case -5
							PointsExist = False
							For I = 0 To NumVaporPressureCurveFitConstants - 1
								If Me.VaporPressureConstant(I) <> 0.0! Then
									PointsExist = True
									Exit For
								End If
							Next
							If Not PointsExist Then
								ListBox.Items.Add("No Vapor Pressure Data Defined")
								GoTo End_VaporPressure
							End If
							ListBox.Items.Add("Function")
							ListBox.Items.Add("Pv (" & Me.VaporPressureUnits & ") vs. " & IndVariable)
							ListBox.Items.Add("Pv(" & ivar & ") = 10^(a + b /" & ivar & " + c * LN(" & ivar & ") + d" & ivar & " + e" & ivar & "^2)")
							For I = 0 To Me.NumVaporPressureCurveFitConstants - 1
								ListBox.Items.Add(Convert.ToChar(97 + I) & "= " & Microsoft.VisualBasic.ControlChars.Tab & ToSTR(Me.VaporPressureConstant(I)))
							Next
						Case -7
							PointsExist = False
							For I = 0 To NumVaporPressureCurveFitConstants - 1
								If Me.VaporPressureConstant(I) <> 0.0! Then
									PointsExist = True
									Exit For
								End If
							Next
							If Not PointsExist Then
								ListBox.Items.Add("Not Defined")
								GoTo End_VaporPressure
							End If
							ListBox.Items.Add("Function")
							ListBox.Items.Add("Pv (" & Me.VaporPressureUnits & ") vs. " & IndVariable)
							ListBox.Items.Add("Pv(" & ivar & ") = 10^(a + b /" & ivar & " + c * Log10(" & ivar & ") + d" & ivar & " + e" & ivar & "^2)")

							For I = 0 To Me.NumVaporPressureCurveFitConstants - 1
								ListBox.Items.Add(Convert.ToChar(97 + I) & "= " & Microsoft.VisualBasic.ControlChars.Tab & ToSTR(Me.VaporPressureConstant(I)))
							Next
						Case 2
							If Me.RawDataSet.NumDataPoints = 0 Then
								ListBox.Items.Add("Not defined")
								GoTo End_VaporPressure
							End If
							Dim Group As Integer = 4
							Dim XYGroup As Integer = InterpolatedColumn(Group)
							ListBox.Items.Add("X-Y Interpolated Data")
							ListBox.Items.Add("Pv (" & Me.VaporPressureUnits & ") vs. " & IndVariable)
							ListBox.Items.Add("Num" & Microsoft.VisualBasic.ControlChars.Tab & "X Data" & Microsoft.VisualBasic.ControlChars.Tab & "Y Data")
							Dim DataList() As String = Me.RawDataSet.DataList(XYGroup, True, sepTypeEnum.sepTypeTab, True, False, False)?.Split({vbNewLine}, StringSplitOptions.None)
							CommonControls.AddStringArrayToListBox_NotAFT(ListBox, DataList, True, False)
						Case -2
					End Select
				' Rigidity coefficient and yield stress are listed only for quality-based fluids,
				' and their polynomial branch goes straight to the caption with no "Polynomial"
				' label line.
				Case FluidIndVarEnum.fluidIndVarQuality
					'Rigidity Coefficient
					ListBox.Items.Add(" ")
					ListBox.Items.Add("================================")
					ListBox.Items.Add("Rigidity Coefficient:")
					Select Case Me.RigidityCoefCurveFitType
						Case -3
							PointsExist = False
							For I = 0 To NumRigidityCoefCurveFitConstants - 1
								If Me.RigidityCoefConstant(I) <> 0.0! Then
									PointsExist = True
									Exit For
								End If
							Next
							If Not PointsExist Then
								ListBox.Items.Add("Not defined")
								GoTo End_RigidityCoef
							End If
							ListBox.Items.Add("Rc (" & Me.RigidityCoefUnits & ") vs. " & IndVariable)
							ListBox.Items.Add("Rc(" & ivar & ") = a + b" & ivar & " + c" & ivar & "^2 + d" & ivar & "^3 + e" & ivar & "^4")
							For I = 0 To NumRigidityCoefCurveFitConstants - 1
								ListBox.Items.Add(Convert.ToChar(97 + I) & "= " & Microsoft.VisualBasic.ControlChars.Tab & ToSTR(Me.RigidityCoefConstant(I)))
							Next
						Case 2
							If Me.RawDataSet.NumDataPoints = 0 Then
								ListBox.Items.Add("Not defined")
								GoTo End_RigidityCoef
							End If
							Dim Group As Integer = 6
							Dim XYGroup As Integer = InterpolatedColumn(Group)
							ListBox.Items.Add("X-Y Interpolated Data")
							ListBox.Items.Add("Rc (" & Me.RigidityCoefUnits & ") vs. " & IndVariable)
							ListBox.Items.Add("Num" & Microsoft.VisualBasic.ControlChars.Tab & "X Data" & Microsoft.VisualBasic.ControlChars.Tab & "Y Data")
							Dim DataList() As String = Me.RawDataSet.DataList(XYGroup, True, sepTypeEnum.sepTypeTab, True, False, False)?.Split({vbNewLine}, StringSplitOptions.None)
							CommonControls.AddStringArrayToListBox_NotAFT(ListBox, DataList, True, False)
					End Select
' These labels sit inside the quality Case, so an undefined-fit jump skips only the rest of the
' current section and falls through to the next heading.
End_RigidityCoef:
					'Yield Stress
					ListBox.Items.Add(" ")
					ListBox.Items.Add("================================")
					ListBox.Items.Add("Yield Stress:")
					Select Case Me.YieldStressCurveFitType
						Case -3
							PointsExist = False
							For I = 0 To NumYieldStressCurveFitConstants - 1
								If Me.YieldStressConstant(I) <> 0.0! Then
									PointsExist = True
									Exit For
								End If
							Next
							If Not PointsExist Then
								ListBox.Items.Add("Not defined")
								GoTo End_YieldStress
							End If
							ListBox.Items.Add("YS (" & Me.YieldStressUnits & ") vs. " & IndVariable)
							ListBox.Items.Add("YS(" & ivar & ") = a + b" & ivar & " + c" & ivar & "^2 + d" & ivar & "^3 + e" & ivar & "^4")
							For I = 0 To NumYieldStressCurveFitConstants - 1
								ListBox.Items.Add(Convert.ToChar(97 + I) & "= " & Microsoft.VisualBasic.ControlChars.Tab & ToSTR(Me.YieldStressConstant(I)))
							Next
						Case 2
							If Me.RawDataSet.NumDataPoints = 0 Then
								ListBox.Items.Add("Not defined")
								GoTo End_YieldStress
							End If
							Dim Group As Integer = 7
							Dim XYGroup As Integer = InterpolatedColumn(Group)
							ListBox.Items.Add("X-Y Interpolated Data")
							ListBox.Items.Add("YS (" & Me.YieldStressUnits & ") vs. " & IndVariable)
							ListBox.Items.Add("Num" & Microsoft.VisualBasic.ControlChars.Tab & "X Data" & Microsoft.VisualBasic.ControlChars.Tab & "Y Data")
							Dim DataList() As String = Me.RawDataSet.DataList(XYGroup, True, sepTypeEnum.sepTypeTab, True, False, False)?.Split({vbNewLine}, StringSplitOptions.None)
							CommonControls.AddStringArrayToListBox_NotAFT(ListBox, DataList, True, False)
					End Select
End_YieldStress:
					ListBox.Items.Add(" ")
					'Vapor Pressure
					ListBox.Items.Add("================================")
					ListBox.Items.Add("Vapor Pressure:")
					' Handles codes -3, 2 and -7; any other code, -5 included, adds only the
					' heading here.
					Select Case Me.VaporPressureCurveFitType
						Case -3
							PointsExist = False
							For I = 0 To NumVaporPressureCurveFitConstants - 1
								If Me.VaporPressureConstant(I) <> 0.0! Then
									PointsExist = True
									Exit For
								End If
							Next
							If Not PointsExist Then
								ListBox.Items.Add("Not defined")
								GoTo End_VaporPressure
							End If
							ListBox.Items.Add("Polynomial")
							ListBox.Items.Add("Pv (" & Me.VaporPressureUnits & ") vs. " & IndVariable)
							ListBox.Items.Add("Pv(" & ivar & ") = a + b" & ivar & " + c" & ivar & "^2 + d" & ivar & "^3 + e" & ivar & "^4")
							For I = 0 To NumVaporPressureCurveFitConstants - 1
								ListBox.Items.Add(Convert.ToChar(97 + I) & "= " & Microsoft.VisualBasic.ControlChars.Tab & ToSTR(Me.VaporPressureConstant(I)))
							Next
						Case 2
							If Me.RawDataSet.NumDataPoints = 0 Then
								ListBox.Items.Add("Not defined")
								GoTo End_VaporPressure
							End If
							Dim Group As Integer = 4
							Dim XYGroup As Integer = InterpolatedColumn(Group)
							ListBox.Items.Add("X-Y Interpolated Data")
							ListBox.Items.Add("Pv (" & Me.VaporPressureUnits & ") vs. " & IndVariable)
							ListBox.Items.Add("Num" & Microsoft.VisualBasic.ControlChars.Tab & "X Data" & Microsoft.VisualBasic.ControlChars.Tab & "Y Data")
							Dim DataList() As String = Me.RawDataSet.DataList(XYGroup, True, sepTypeEnum.sepTypeTab, True, False, False)?.Split({vbNewLine}, StringSplitOptions.None)
							CommonControls.AddStringArrayToListBox_NotAFT(ListBox, DataList, True, False)
						Case -7
							PointsExist = False
							For I = 0 To NumVaporPressureCurveFitConstants - 1
								If Me.VaporPressureConstant(I) <> 0.0! Then
									PointsExist = True
									Exit For
								End If
							Next
							If Not PointsExist Then
								ListBox.Items.Add("Not Defined")
								GoTo End_VaporPressure
							End If
							ListBox.Items.Add("Function")
							ListBox.Items.Add("Pv (" & Me.VaporPressureUnits & ") vs. " & IndVariable)
							ListBox.Items.Add("Pv(" & ivar & ") = 10^(a + b /" & ivar & " + c * Log10(" & ivar & ") + d" & ivar & " + e" & ivar & "^2)")
							For I = 0 To Me.NumVaporPressureCurveFitConstants - 1
								ListBox.Items.Add(Convert.ToChar(97 + I) & "= " & Microsoft.VisualBasic.ControlChars.Tab & ToSTR(Me.VaporPressureConstant(I)))
							Next
					End Select
			End Select

' Both vapor pressure blocks jump here on an undefined fit; nothing follows in the AFT branch, so
' the jump ends the summary.
End_VaporPressure:
		Else
			' Non-AFT fluids get six fixed concentration lines, each formatted by ToSTR and
			' labelled in grams per liter of liquor, with no curve-fit sections.
			ListBox.Items.Add("TA = " & ToSTR(Me.BayerTA) & " grams / liter liquor")
			ListBox.Items.Add("TC = " & ToSTR(Me.BayerTC) & " grams / liter liquor")
			ListBox.Items.Add("A = " & ToSTR(Me.BayerA) & " grams / liter liquor")
			ListBox.Items.Add("Cl = " & ToSTR(Me.BayerCl) & " grams / liter liquor")
			ListBox.Items.Add("SO4 = " & ToSTR(Me.BayerSO4) & " grams / liter liquor")
			ListBox.Items.Add("TOC = " & ToSTR(Me.BayerTOC) & " grams / liter liquor")
		End If
	End Sub

	Private Function AllTextConstantsZero(ByRef PropertyTypeFlag As fluidPropertyTypeEnum, NFirst As Integer, NLast As Integer) As Boolean

	End Function
	''' <summary>
	''' True when any of density, viscosity, vapor pressure, specific heat or thermal conductivity
	''' has curve-fit type 1, stopping at the first match.
	''' </summary>
	Friend Function FluidHasAwkData() As Boolean

		' check to see if the IVAR is in one of the
		' TA type Functions.
		If Me.FluidType = FluidTypeEnum.fluidTypeAFT = False And Me.FluidType = FluidTypeEnum.fluidTypeAFT = False Then
			FluidHasAwkData = False
			Exit Function
		End If
		If Me.DensityCurveFitType = 1 Then
			FluidHasAwkData = True
			Exit Function
		End If
		If Me.ViscosityCurveFitType = 1 Then
			FluidHasAwkData = True
			Exit Function
		End If
		If Me.VaporPressureCurveFitType = 1 Then
			FluidHasAwkData = True
			Exit Function
		End If
		If Me.SpecificHeatCurveFitType = 1 Then
			FluidHasAwkData = True
			Exit Function
		End If
		If Me.ThermalConductivityCurveFitType = 1 Then
			FluidHasAwkData = True
			Exit Function
		End If

		FluidHasAwkData = False

	End Function
	''' <summary>
	''' Sets the five curve-fit types checked by FluidHasAwkData to -3 and blanks each equation
	''' string. The constant arrays are not touched, so DisplayInfoInListBox afterwards shows
	''' density or viscosity as a polynomial built from whatever constants remain, or "Not defined"
	''' if they are all zero.
	''' </summary>
	Friend Sub DeleteAwkData()
		Me.DensityCurveFitType = -3
		Me.DensityEquation = ""
		Me.ViscosityCurveFitType = -3
		Me.ViscosityEquation = ""
		Me.VaporPressureCurveFitType = -3
		Me.VaporPressureEquation = ""
		Me.SpecificHeatCurveFitType = -3
		Me.SpecificHeatEquation = ""
		Me.ThermalConductivityCurveFitType = -3
		Me.ThermalConductivityEquation = ""
	End Sub

#End Region
End Class
