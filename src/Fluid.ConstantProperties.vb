' Keeps a fluid's curve-fit coefficients for each physical property, estimates how fast a solid
' particle settles in the fluid, and writes the fluid's identity as one delimited text record.
' Setting a property's curve-fit type fixes how many constants it has and reallocates its array,
' so the type must be set before any constants are written. The indexed accessors then check every
' index against that count. GetSolidTerminalVelocity reads the pure-fluid and solid densities and
' viscosity, and through mvarFluidSolid may call GetVoVsFromShapeFactor to scale its result.
' BuildCPFluidString reads the name, range, mixture and version fields.
Option Strict Off
Option Explicit On

Imports System.Text
Imports CodeBase.Fluid_Mod

Partial Friend Class Fluid

#Region "Constant Properties Data"

	Friend FluidType As Integer
	Friend TemperatureUnits As String
	Friend MaxTemp, MinTemp As Single

	''' <summary>
	''' Each array is allocated only by its curve-fit type setter and stays Nothing until then; the
	''' matching count below limits which slots the accessors reach.
	''' </summary>
	Private mvarDensityConstant() As Single
	Private mvarViscosityConstant() As Single
	Private mvarVaporPressureConstant() As Single
	Private mvarSpecificHeatConstant() As Single
	Private mvarThermalConductivityConstant() As Single
	Private mvarRigidityCoefConstant() As Single
	Private mvarYieldStressConstant() As Single
	Private mvarBulkModulusConstant() As Single

	Private mvarDensityCurveFitType As Integer
	Private mvarViscosityCurveFitType As Integer
	Private mvarVaporPressureCurveFitType As Integer
	Private mvarSpecificHeatCurveFitType As Integer
	Private mvarThermalConductivityCurveFitType As Integer
	Private mvarEnthalpyCurveFitType As Integer
	Private mvarRigidityCoefCurveFitType As Integer
	Private mvarYieldStressCurveFitType As Integer
	Private mvarBulkModulusCurveFitType As Integer
	Private mvarDensityTableCurveFitType As Integer

	''' <summary>
	''' All counts start at 0, so every indexed accessor returns 0 and ignores writes until a fit
	''' type setter sets the count.
	''' </summary>
	Private mvarNumDensityCurveFitConstants As Integer
	Private mvarNumViscosityCurveFitConstants As Integer
	Private mvarNumVaporPressureCurveFitConstants As Integer
	Private mvarNumSpecificHeatCurveFitConstants As Integer
	Private mvarNumThermalConductivityCurveFitConstants As Integer
	Private mvarNumPressure_DensityCurves As Integer
	Private mvarNumPressure_EnthalpyCurves As Integer
	Private mvarNumEnthalpyCurveFitConstants As Integer
	Private mvarNumDensityTableCurveFitConstants As Integer
	Private mvarNumRigidityCoefCurveFitConstants As Integer
	Private mvarNumYieldStressCurveFitConstants As Integer
	Private mvarNumBulkModulusCurveFitConstants As Integer


	''' <summary>
	''' A setter resets the matching equation to "None" whenever it reallocates that property's
	''' constants.
	''' </summary>
	Friend DensityEquation As String
	Friend ViscosityEquation As String
	Friend VaporPressureEquation As String
	Friend SpecificHeatEquation As String
	Friend ThermalConductivityEquation As String

	''' <summary>
	''' There is one row per pressure curve, with the fit constants in columns 0 to count-1 and that
	''' curve's pressure value in the column equal to the count; with 5 constants, column 5 holds
	''' the pressure.
	''' </summary>
	Private mvarEnthalpyConstant(,) As Single
	Private mvarDensityTableConstant(,) As Single


	''' <summary>
	''' Every single-index constant accessor follows this pattern: an index outside 0 to count-1
	''' reads as 0 (the VB return default, or an explicit 0!), and a write to it is dropped.
	''' </summary>
	Friend Property BulkModulusConstant(ByVal Index As Integer) As Single
		Get
			' In EXE_Mode any runtime error in the accessor is skipped, so the caller gets 0
			' rather than an exception.
			If EXE_Mode Then On Error Resume Next
			If Index >= 0 And Index < NumBulkModulusCurveFitConstants Then
				BulkModulusConstant = mvarBulkModulusConstant(Index)
			End If
		End Get
		Set(ByVal Value As Single)
			If EXE_Mode Then On Error Resume Next
			If Index >= 0 And Index < NumBulkModulusCurveFitConstants Then
				mvarBulkModulusConstant(Index) = Value
			End If
		End Set
	End Property
	Friend Property SpecificHeatConstant(ByVal Index As Integer) As Single
		Get
			If EXE_Mode Then On Error Resume Next
			If Index >= 0 And Index < NumSpecificHeatCurveFitConstants Then
				SpecificHeatConstant = mvarSpecificHeatConstant(Index)
			Else
				SpecificHeatConstant = 0.0!
			End If
		End Get
		Set(ByVal Value As Single)
			If EXE_Mode Then On Error Resume Next
			If Index >= 0 And Index < NumSpecificHeatCurveFitConstants Then
				mvarSpecificHeatConstant(Index) = Value
			End If
		End Set
	End Property
	Friend Property ThermalConductivityConstant(ByVal Index As Integer) As Single
		Get
			If EXE_Mode Then On Error Resume Next
			If Index >= 0 And Index < NumThermalConductivityCurveFitConstants Then
				ThermalConductivityConstant = mvarThermalConductivityConstant(Index)
			Else
				ThermalConductivityConstant = 0.0!
			End If
		End Get
		Set(ByVal Value As Single)
			If EXE_Mode Then On Error Resume Next
			If Index >= 0 And Index < NumThermalConductivityCurveFitConstants Then
				mvarThermalConductivityConstant(Index) = Value
			End If
		End Set
	End Property
	Friend Property VaporPressureConstant(ByVal Index As Integer) As Single
		Get
			If EXE_Mode Then On Error Resume Next
			If Index >= 0 And Index < NumVaporPressureCurveFitConstants Then
				VaporPressureConstant = mvarVaporPressureConstant(Index)
			Else
				VaporPressureConstant = 0.0!
			End If
		End Get
		Set(ByVal Value As Single)
			If EXE_Mode Then On Error Resume Next
			If Index >= 0 And Index < NumVaporPressureCurveFitConstants Then
				mvarVaporPressureConstant(Index) = Value
			End If
		End Set
	End Property
	Friend Property ViscosityConstant(ByVal Index As Integer) As Single
		Get
			If EXE_Mode Then On Error Resume Next
			If Index >= 0 And Index < NumViscosityCurveFitConstants Then
				ViscosityConstant = mvarViscosityConstant(Index)
			End If
		End Get
		Set(ByVal Value As Single)
			If EXE_Mode Then On Error Resume Next
			If Index >= 0 And Index < NumViscosityCurveFitConstants Then
				mvarViscosityConstant(Index) = Value
			End If
		End Set
	End Property
	Friend Property YieldStressConstant(ByVal Index As Integer) As Single
		Get
			If EXE_Mode Then On Error Resume Next
			If Index >= 0 And Index < NumYieldStressCurveFitConstants Then
				YieldStressConstant = mvarYieldStressConstant(Index)
			Else
				YieldStressConstant = 0.0!
			End If
		End Get
		Set(ByVal Value As Single)
			If EXE_Mode Then On Error Resume Next
			If Index >= 0 And Index < NumYieldStressCurveFitConstants Then
				mvarYieldStressConstant(Index) = Value
			End If
		End Set
	End Property
	Friend Property RigidityCoefConstant(ByVal Index As Integer) As Single
		Get
			If EXE_Mode Then On Error Resume Next
			If Index >= 0 And Index < NumRigidityCoefCurveFitConstants Then
				RigidityCoefConstant = mvarRigidityCoefConstant(Index)
			Else
				RigidityCoefConstant = 0.0!
			End If
		End Get
		Set(ByVal Value As Single)
			If EXE_Mode Then On Error Resume Next
			If Index >= 0 And Index < NumRigidityCoefCurveFitConstants Then
				mvarRigidityCoefConstant(Index) = Value
			End If
		End Set
	End Property
	''' <summary>
	''' Both indexes must pass before the cell is touched; a bad constantIndex with a good
	''' curveIndex still returns 0, because the return value is never assigned.
	''' </summary>
	Friend Property EnthalpyConstant(ByVal curveIndex As Integer, ByVal constantIndex As Integer) As Single
		Get
			If EXE_Mode Then On Error Resume Next
			If curveIndex >= 0 And curveIndex < NumPressure_EnthalpyCurves Then
				If constantIndex >= 0 And constantIndex < NumEnthalpyCurveFitConstants Then
					EnthalpyConstant = mvarEnthalpyConstant(curveIndex, constantIndex)
				End If
			Else
				EnthalpyConstant = 0.0!
			End If
		End Get
		Set(ByVal Value As Single)
			If EXE_Mode Then On Error Resume Next
			If curveIndex >= 0 And curveIndex < NumPressure_EnthalpyCurves Then
				If constantIndex >= 0 And constantIndex < NumEnthalpyCurveFitConstants Then
					mvarEnthalpyConstant(curveIndex, constantIndex) = Value
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' This is the pressure slot of a curve row: the column just past the last fit constant, and
	''' never reachable through EnthalpyConstant.
	''' </summary>
	Friend Property EnthalpyTablePressurePoint(ByVal curveIndex As Integer) As Single
		Get
			If EXE_Mode Then On Error Resume Next
			If curveIndex >= 0 And curveIndex < NumPressure_EnthalpyCurves Then
				If mvarNumEnthalpyCurveFitConstants >= 0 Then
					EnthalpyTablePressurePoint = mvarEnthalpyConstant(curveIndex, mvarNumEnthalpyCurveFitConstants)
				End If
			Else
				EnthalpyTablePressurePoint = 0.0!
			End If
		End Get
		Set(ByVal Value As Single)
			If EXE_Mode Then On Error Resume Next
			If curveIndex >= 0 And curveIndex < NumPressure_EnthalpyCurves Then
				If mvarNumEnthalpyCurveFitConstants >= 0 Then
					mvarEnthalpyConstant(curveIndex, mvarNumEnthalpyCurveFitConstants) = Value
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' Reads and writes the same cell as DensityPressurePoint, so a change through either one is
	''' seen by the other.
	''' </summary>
	Friend Property DensityTablePressurePoint(ByVal curveIndex As Integer) As Single
		Get
			If EXE_Mode Then On Error Resume Next
			If curveIndex >= 0 And curveIndex < NumPressure_DensityCurves Then
				If mvarNumDensityTableCurveFitConstants >= 0 Then
					DensityTablePressurePoint = mvarDensityTableConstant(curveIndex, mvarNumDensityTableCurveFitConstants)
				End If
			Else
				DensityTablePressurePoint = 0.0!
			End If
		End Get
		Set(ByVal Value As Single)
			If EXE_Mode Then On Error Resume Next
			If curveIndex >= 0 And curveIndex < NumPressure_DensityCurves Then
				If mvarNumDensityTableCurveFitConstants >= 0 Then
					mvarDensityTableConstant(curveIndex, mvarNumDensityTableCurveFitConstants) = Value
				End If
			End If
		End Set
	End Property


#End Region


	Private mvarCPMixture() As CCPMixture
	''' <summary>
	''' The index is not range-checked; BuildCPFluidString reads slots 1 to CPNumFluidsInMixture, so
	''' slot 0 is not part of the written record.
	''' </summary>
	Friend Property CPMixture(ByVal Index As Integer) As CCPMixture
		Get
			If EXE_Mode Then On Error Resume Next
			CPMixture = mvarCPMixture(Index)
		End Get
		Set(ByVal Value As CCPMixture)
			If EXE_Mode Then On Error Resume Next
			' The slot is released before the new reference is stored, so a failed assignment in
			' EXE_Mode leaves it Nothing rather than holding the old mixture entry.
			mvarCPMixture(Index) = Nothing
			mvarCPMixture(Index) = Value
		End Set
	End Property
	''' <summary>
	''' This is 1 after CreateRawDataSet and 0 after DestroyRawDataSet, and it tracks whether
	''' mvarRawDataSet is in use.
	''' </summary>
	Private mvarNumRawDataSets As Integer
	Private mvarRawDataSet As RawDataSet
	Friend Property RawDataSet() As RawDataSet
		Get
			If EXE_Mode Then On Error Resume Next
			RawDataSet = mvarRawDataSet
		End Get
		Set(ByVal Value As RawDataSet)
			If EXE_Mode Then On Error Resume Next
			mvarRawDataSet = Value
		End Set
	End Property
	Friend ReadOnly Property CPNumFluidsInMixture() As Integer
		Get
			CPNumFluidsInMixture = mvarCPNumFluidsInMixture
		End Get
	End Property
	''' <summary>
	''' Only tbFit and CpFit change any state here; any other value just stores the type and leaves
	''' the count and array as they were.
	''' </summary>
	Friend Property DensityCurveFitType() As Integer
		Get
			DensityCurveFitType = mvarDensityCurveFitType
		End Get
		Set(ByVal Value As Integer)
			mvarDensityCurveFitType = Value
			Select Case mvarDensityCurveFitType
				Case CurveFitEnum.tbFit, CurveFitEnum.CpFit
					mvarNumDensityCurveFitConstants = 5
					' ReDim without Preserve drops all existing density constants, so constants
					' written before this setter runs are lost.
					ReDim mvarDensityConstant(mvarNumDensityCurveFitConstants)
					DensityEquation = "None" ' Default to no equation
			End Select
		End Set
	End Property
	Friend Property BulkModulusCurveFitType() As Integer
		Get
			BulkModulusCurveFitType = mvarBulkModulusCurveFitType
		End Get
		Set(ByVal Value As Integer)
			mvarBulkModulusCurveFitType = Value
			Select Case mvarBulkModulusCurveFitType
				Case CurveFitEnum.tbFit, CurveFitEnum.CpFit
					mvarNumBulkModulusCurveFitConstants = 5
					ReDim mvarBulkModulusConstant(mvarNumBulkModulusCurveFitConstants)
			End Select
		End Set
	End Property
	''' <summary>
	''' The constant count depends on the fit: 5 for tbFit and CpFit, 4 for aeFit, and unchanged for
	''' any other type.
	''' </summary>
	Friend Property ViscosityCurveFitType() As Integer
		Get
			ViscosityCurveFitType = mvarViscosityCurveFitType
		End Get
		Set(ByVal Value As Integer)
			mvarViscosityCurveFitType = Value
			Select Case mvarViscosityCurveFitType
				Case CurveFitEnum.tbFit, CurveFitEnum.CpFit
					mvarNumViscosityCurveFitConstants = 5
					ReDim mvarViscosityConstant(NumViscosityCurveFitConstants)
					ViscosityEquation = "None"  ' Default to none for other curve fit types.
				Case CurveFitEnum.aeFit
					mvarNumViscosityCurveFitConstants = 4
					ReDim mvarViscosityConstant(NumViscosityCurveFitConstants)
					ViscosityEquation = "None" ' Default to none for other curve fit types.
			End Select
		End Set
	End Property
	Friend Property VaporPressureCurveFitType() As Integer
		Get
			VaporPressureCurveFitType = mvarVaporPressureCurveFitType
		End Get
		Set(ByVal Value As Integer)
			mvarVaporPressureCurveFitType = Value
			Select Case mvarVaporPressureCurveFitType
				Case CurveFitEnum.tbFit, CurveFitEnum.CpFit
					mvarNumVaporPressureCurveFitConstants = 5
					ReDim mvarVaporPressureConstant(NumVaporPressureCurveFitConstants)
					VaporPressureEquation = "None" ' Default to no equations because this is based on the kpa equation

				' vpFit uses 4 constants, compared with 5 for tbFit and CpFit; the array is
				' reallocated empty in both cases.
				Case CurveFitEnum.vpFit
					mvarNumVaporPressureCurveFitConstants = 4
					ReDim mvarVaporPressureConstant(NumVaporPressureCurveFitConstants)
					VaporPressureEquation = "None" ' Default to no equations because this is based on the kpa equation
			End Select
		End Set
	End Property

	Friend Property SpecificHeatCurveFitType() As Integer
		Get
			SpecificHeatCurveFitType = mvarSpecificHeatCurveFitType
		End Get
		Set(ByVal Value As Integer)
			mvarSpecificHeatCurveFitType = Value
			Select Case mvarSpecificHeatCurveFitType
				Case CurveFitEnum.tbFit, CurveFitEnum.CpFit
					mvarNumSpecificHeatCurveFitConstants = 5
					ReDim mvarSpecificHeatConstant(NumSpecificHeatCurveFitConstants)
					SpecificHeatEquation = "None" ' Default to no equation
			End Select
		End Set
	End Property
	Friend Property RigidityCoefCurveFitType() As Integer
		Get
			RigidityCoefCurveFitType = mvarRigidityCoefCurveFitType
		End Get
		Set(ByVal Value As Integer)
			mvarRigidityCoefCurveFitType = Value
			Select Case mvarRigidityCoefCurveFitType
				Case CurveFitEnum.tbFit, CurveFitEnum.CpFit
					mvarNumRigidityCoefCurveFitConstants = 5
					ReDim mvarRigidityCoefConstant(mvarNumRigidityCoefCurveFitConstants)
			End Select
		End Set
	End Property
	Friend Property YieldStressCurveFitType() As Integer
		Get
			YieldStressCurveFitType = mvarYieldStressCurveFitType
		End Get
		Set(ByVal Value As Integer)
			mvarYieldStressCurveFitType = Value
			Select Case mvarYieldStressCurveFitType
				Case CurveFitEnum.tbFit, CurveFitEnum.CpFit
					mvarNumYieldStressCurveFitConstants = 5
					ReDim mvarYieldStressConstant(mvarNumYieldStressCurveFitConstants)
			End Select

		End Set
	End Property
	Friend Property ThermalConductivityCurveFitType() As Integer
		Get
			ThermalConductivityCurveFitType = mvarThermalConductivityCurveFitType
		End Get
		Set(ByVal Value As Integer)
			mvarThermalConductivityCurveFitType = Value
			Select Case mvarThermalConductivityCurveFitType
				Case CurveFitEnum.tbFit, CurveFitEnum.CpFit
					mvarNumThermalConductivityCurveFitConstants = 5
					ReDim mvarThermalConductivityConstant(NumThermalConductivityCurveFitConstants)
					ThermalConductivityEquation = "None" ' Default to no equations.
			End Select
		End Set
	End Property

	''' <summary>
	''' CpFit zeroes both the constant count and the curve count, so every enthalpy accessor then
	''' reads 0 and ignores writes; other types leave both counts unchanged.
	''' </summary>
	Friend Property EnthalpyCurveFitType() As Integer
		Get
			EnthalpyCurveFitType = mvarEnthalpyCurveFitType
		End Get
		Set(ByVal Value As Integer)
			mvarEnthalpyCurveFitType = Value

			Select Case mvarEnthalpyCurveFitType
				Case CurveFitEnum.CpFit
					'Cp no enthalpy table for cp fluids
					mvarNumEnthalpyCurveFitConstants = 0
					mvarNumPressure_EnthalpyCurves = 0
			End Select

		End Set
	End Property

	Friend ReadOnly Property NumDensityCurveFitConstants() As Integer
		Get
			NumDensityCurveFitConstants = mvarNumDensityCurveFitConstants
		End Get
	End Property
	Friend ReadOnly Property NumViscosityCurveFitConstants() As Integer
		Get
			NumViscosityCurveFitConstants = mvarNumViscosityCurveFitConstants
		End Get
	End Property
	Friend ReadOnly Property NumBulkModulusCurveFitConstants() As Integer
		Get
			NumBulkModulusCurveFitConstants = mvarNumBulkModulusCurveFitConstants
		End Get
	End Property
	Friend ReadOnly Property NumVaporPressureCurveFitConstants() As Integer
		Get
			NumVaporPressureCurveFitConstants = mvarNumVaporPressureCurveFitConstants
		End Get
	End Property
	Friend ReadOnly Property NumSpecificHeatCurveFitConstants() As Integer
		Get
			NumSpecificHeatCurveFitConstants = mvarNumSpecificHeatCurveFitConstants
		End Get
	End Property
	Friend ReadOnly Property NumRigidityCoefCurveFitConstants() As Integer
		Get
			NumRigidityCoefCurveFitConstants = mvarNumRigidityCoefCurveFitConstants

		End Get
	End Property
	Friend ReadOnly Property NumYieldStressCurveFitConstants() As Integer
		Get
			NumYieldStressCurveFitConstants = mvarNumYieldStressCurveFitConstants
		End Get
	End Property
	Friend ReadOnly Property NumThermalConductivityCurveFitConstants() As Integer
		Get
			NumThermalConductivityCurveFitConstants = mvarNumThermalConductivityCurveFitConstants
		End Get
	End Property

	Friend ReadOnly Property NumEnthalpyCurveFitConstants() As Integer
		Get
			NumEnthalpyCurveFitConstants = mvarNumEnthalpyCurveFitConstants
		End Get
	End Property
	Friend ReadOnly Property NumPressure_EnthalpyCurves() As Integer
		Get
			NumPressure_EnthalpyCurves = mvarNumPressure_EnthalpyCurves
		End Get
	End Property
	''' <summary>
	''' As with enthalpy, CpFit empties the density table by zeroing both counts; no other type
	''' changes them here.
	''' </summary>
	Friend Property DensityTableCurveFitType() As Integer
		Get
			DensityTableCurveFitType = mvarDensityTableCurveFitType
		End Get
		Set(ByVal Value As Integer)
			mvarDensityTableCurveFitType = Value

			Select Case mvarDensityTableCurveFitType
				Case CurveFitEnum.CpFit
					mvarNumDensityTableCurveFitConstants = 0
					mvarNumPressure_DensityCurves = 0
			End Select

		End Set
	End Property
	''' <summary>
	''' A cell is read or written only when both indexes lie inside the current counts; otherwise
	''' the getter returns 0.
	''' </summary>
	Friend Property DensityTableConstant(ByVal curveIndex As Integer, ByVal constantIndex As Integer) As Single
		Get
			If EXE_Mode Then On Error Resume Next
			If curveIndex >= 0 And curveIndex < NumPressure_DensityCurves Then
				If constantIndex >= 0 And constantIndex < NumDensityTableCurveFitConstants Then
					DensityTableConstant = mvarDensityTableConstant(curveIndex, constantIndex)
				End If
			Else
				DensityTableConstant = 0.0!
			End If
		End Get
		Set(ByVal Value As Single)
			If EXE_Mode Then On Error Resume Next
			If curveIndex >= 0 And curveIndex < NumPressure_DensityCurves Then
				If constantIndex >= 0 And constantIndex < NumDensityTableCurveFitConstants Then
					mvarDensityTableConstant(curveIndex, constantIndex) = Value
				End If
			End If
		End Set
	End Property

	Friend ReadOnly Property NumDensityTableCurveFitConstants() As Integer
		Get
			NumDensityTableCurveFitConstants = mvarNumDensityTableCurveFitConstants
		End Get
	End Property

	''' <summary>
	''' Reads and writes the same pressure cell as DensityTablePressurePoint, in the column equal to
	''' the table's constant count.
	''' </summary>
	Friend Property DensityPressurePoint(ByVal curveIndex As Integer) As Single
		Get
			If EXE_Mode Then On Error Resume Next
			If curveIndex >= 0 And curveIndex < NumPressure_DensityCurves Then
				If mvarNumDensityTableCurveFitConstants >= 0 Then
					DensityPressurePoint = mvarDensityTableConstant(curveIndex, mvarNumDensityTableCurveFitConstants)
				End If
			Else
				DensityPressurePoint = 0.0!
			End If
		End Get
		Set(ByVal Value As Single)
			If EXE_Mode Then On Error Resume Next
			If curveIndex >= 0 And curveIndex < NumPressure_DensityCurves Then
				If mvarNumDensityTableCurveFitConstants >= 0 Then
					mvarDensityTableConstant(curveIndex, mvarNumDensityTableCurveFitConstants) = Value
				End If
			End If
		End Set
	End Property
	Friend ReadOnly Property NumPressure_DensityCurves() As Integer
		Get
			NumPressure_DensityCurves = mvarNumPressure_DensityCurves
		End Get
	End Property

	''' <summary>
	''' For a fluid that is not a mixture, this is written as its single member's IR field in column
	''' 10.
	''' </summary>
	Friend CPFluid_IR As Long
	Friend FluidName As String
	Friend FluidNameAlias As String
	Friend CPMixtureNumber As Integer ' 0 for single phase

	Private mvarCPNumFluidsInMixture As Integer

	Private CPDataVersion As Integer

	''' <summary>
	''' GetSolidTerminalVelocity uses these three values together with g = 9.81, so they must be in
	''' units consistent with metres per second squared.
	''' </summary>
	Friend DensityPureFluid As Single
	Friend DensitySolids As Single
	Friend ViscosityPureFluid As Single

	'======================================================
	'   Method Name: GetSolidTerminalVelocity
	' Creation Date: 18 May  2000
	'   Description: This returns the terminal velocity for a solid
	Private Function GetSolidTerminalVelocity(ByRef SolidDiameter As Single) As Single
		' This returns 0 when there is no solid or the diameter is not positive. Otherwise it
		' forms the dimensionless diameter dStar, finds a settling velocity by the formula for the
		' current slurry mode, and then scales that velocity by the solid's VoVs.
		Dim dStar As Single
		Dim Row, alog10N, Col As Single
		Dim dblTermVel As Single
		Dim Term2, Term1, fRep, TermV As Single
		Dim checkval As Object
		Dim RepSquared As Single
		'
		'    This uses the '50' Criteria when pick up impurity.
		'
		If EXE_Mode Then On Error Resume Next
		If mvarFluidSolid Is Nothing Then
			GetSolidTerminalVelocity = 0
			Exit Function
		Else
			If SolidDiameter <= 0 Then
				GetSolidTerminalVelocity = 0
				Exit Function
			End If
			' dStar = d·(ρf(ρs−ρf)g/μ²)^(1/3). When the solid is not denser than the fluid, dStar
			' is fixed at 1 so the cube root is never taken of a negative value.
			If DensitySolids - DensityPureFluid > 0 Then
				dStar = SolidDiameter * ((DensityPureFluid * (DensitySolids - DensityPureFluid) * 9.81 / (ViscosityPureFluid ^ 2)) ^ (1 / 3))
			Else
				dStar = 1
			End If
			' In Jalbelia mode, a value called RepSquared comes from one of four fits chosen by
			' the range of dStar. For example, dStar = 1 falls in the first range and gives 1/18 −
			' 0.00031234 + 0.0000016 ≈ 0.0553.
			If Workspace_Mod.SlurryMode = slurrymodeEnum.slurrymodeJalbelia Then

				Row = log10(dStar)

				If dStar <= 3.8 Then

					RepSquared = (dStar ^ 2) / 18 - 0.00031234 * dStar ^ 5 + 1.6415 * 10 ^ -6 * dStar ^ 8 - 7.278 * 10 ^ -10 * dStar ^ 11
				Else
					If dStar < 7.58 Then

						alog10N = -1.5446 + 2.9162 * Row - 1.0432 * Row ^ 2
						RepSquared = 10 ^ alog10N
					Else
						If dStar < 227 Then

							alog10N = -1.64758 + 2.94786 * Row - 1.09703 * Row ^ 2 + 0.17129 * Row ^ 3
							RepSquared = 10 ^ alog10N
						Else

							alog10N = 5.18337 - 4.51034 * Row + 1.687 * Row ^ 2 - 0.189135 * Row ^ 3
							RepSquared = 10 ^ alog10N
						End If
					End If
				End If
				If DensitySolids - DensityPureFluid > 0 Then
					' This divides by the same cube-root group that was used in dStar, which turns
					' the fitted value back into a velocity. When the solid is not denser, the
					' fitted value is returned unchanged.
					dblTermVel = RepSquared / (((DensityPureFluid ^ 2) / (ViscosityPureFluid * (DensitySolids - DensityPureFluid) * 9.81)) ^ (1 / 3))
				Else
					dblTermVel = RepSquared
				End If


			Else

				' TermV = sqrt((ρs−ρf)·g·d/(6ρf)) is a base velocity, and Term2 = ρf·TermV·d/μ is
				' the Reynolds-type number that picks the correlation below.
				checkval = ((DensitySolids - DensityPureFluid) * 9.81 * SolidDiameter) / (6 * DensityPureFluid) ' note checkval is no longer a single

				TermV = Sqrt(checkval)
				Term2 = DensityPureFluid * TermV * SolidDiameter / ViscosityPureFluid

				' Between 10 and 260, the correction factor is 10^(0.2069 + 0.5c − 0.158c^1.72)
				' with c = log10(Term2/10). For example, Term2 = 10 gives c = 0 and a factor of
				' about 1.61 on TermV.
				If (Term2 >= 10 And Term2 <= 260) Then

					'This whole section is the implementation of the SysCAD
					'Method UnitRepA and UnitRepB 1994/95

					fRep = Term2 / 10
					Col = log10(fRep)

					Term1 = 0.2069 + 0.5 * Col - 0.158 * Col ^ 1.72

					dblTermVel = 10 ^ Term1 * TermV
				ElseIf Term2 > 260 Then
					dblTermVel = 4.24 * TermV
				ElseIf Term2 > 0 And TermV > 0 Then
					' This low-Term2 branch needs both Term2 and TermV positive. When neither
					' branch applies, dblTermVel keeps its declared value of 0.
					dblTermVel = TermV * (Term2 / (3 * (1 + 0.08 * Term2 ^ 1.2)) + 2.8 / (1 + 30000 * Term2 ^ (-3.2)))
				Else
					' if term2 + termv are ever zero the dblTermVel = 0
					' so it fails gracefully
				End If

			End If

			' The sign of VoVs picks the scaling: a positive value is a direct multiplier, a
			' negative value is a shape factor whose magnitude is looked up against dStar, and
			' zero leaves the velocity unscaled.
			If mvarFluidSolid.VoVs > 0 Then
				GetSolidTerminalVelocity = mvarFluidSolid.VoVs * dblTermVel
			ElseIf mvarFluidSolid.VoVs < 0 Then  ' its used as a shape factor
				Dim ActualVoverVs As Single
				ActualVoverVs = GetVoVsFromShapeFactor(System.Math.Abs(mvarFluidSolid.VoVs), dStar)
				GetSolidTerminalVelocity = ActualVoverVs * dblTermVel
			Else
				GetSolidTerminalVelocity = dblTermVel
			End If
		End If
	End Function
	' Code Scrounged from SysCAD CSlurry Object.
	Private Function GetVoVsFromShapeFactor(ByRef ShapeFactorK As Single, ByRef dStar As Single) As Single
		' This looks up a velocity ratio in a 5-by-7 table whose rows are shape factors K and
		' whose columns are dStar values. It interpolates linearly in log10 space, first along
		' dStar within the two bracketing K rows and then between those rows along K.
		Dim Result1 As Single
		Dim Result2 As Single
		Dim alog10N80 As Single
		Dim alog10N60 As Single
		Dim alog10N100 As Single
		Dim alog10N10 As Single
		Dim alog10N5 As Single
		Dim YRatio As Single
		Dim XRatio As Single
		Dim Result3 As Single
		Dim Result2Variable As Single     'Note: needs to be converted to double
		Dim ARRAY_LENGTH As Integer
		Dim BigArray(5, 7) As Single
		Dim dStarArray(7) As Single
		Dim KArray(5) As Single
		Dim I_K_NumberBelow, I_D_NumberBelow As Integer
		Dim I_K_UpperNumber, I_D_UpperNumber As Integer

		If EXE_Mode Then On Error Resume Next
		ARRAY_LENGTH = 5
		' All arrays are filled from index 1, so index 0 of KArray, dStarArray and BigArray is
		' never read.
		KArray(1) = 0.1
		KArray(2) = 0.2
		KArray(3) = 0.3
		KArray(4) = 0.4
		KArray(5) = 1
		dStarArray(1) = 1
		dStarArray(2) = 3
		dStarArray(3) = 5
		dStarArray(4) = 10
		dStarArray(5) = 20
		dStarArray(6) = 40
		dStarArray(7) = 100
		BigArray(1, 1) = 0.26
		BigArray(1, 2) = 0.28
		BigArray(1, 3) = 0.31
		BigArray(1, 4) = 0.36
		BigArray(1, 5) = 0.35
		BigArray(1, 6) = 0.3
		BigArray(1, 7) = 0.25
		BigArray(2, 1) = 0.41
		BigArray(2, 2) = 0.43
		BigArray(2, 3) = 0.45
		BigArray(2, 4) = 0.5
		BigArray(2, 5) = 0.48
		BigArray(2, 6) = 0.44
		BigArray(2, 7) = 0.4
		BigArray(3, 1) = 0.57
		BigArray(3, 2) = 0.58
		BigArray(3, 3) = 0.6
		BigArray(3, 4) = 0.64
		BigArray(3, 5) = 0.62
		BigArray(3, 6) = 0.58
		BigArray(3, 7) = 0.56
		BigArray(4, 1) = 0.72
		BigArray(4, 2) = 0.72
		BigArray(4, 3) = 0.73
		BigArray(4, 4) = 0.77
		BigArray(4, 5) = 0.75
		BigArray(4, 6) = 0.71
		BigArray(4, 7) = 0.68
		BigArray(5, 1) = 1
		BigArray(5, 2) = 1
		BigArray(5, 3) = 1
		BigArray(5, 4) = 1
		BigArray(5, 5) = 1
		BigArray(5, 6) = 1
		BigArray(5, 7) = 1

		I_K_NumberBelow = 0
		' This finds the first tabulated K above ShapeFactorK and takes the row below it; any K
		' under 0.2, including values under 0.1, brackets rows 1 and 2.
		For I_K_UpperNumber = 2 To ARRAY_LENGTH
			If (ShapeFactorK < KArray(I_K_UpperNumber)) Then
				I_K_NumberBelow = I_K_UpperNumber - 1
				Exit For
			End If
		Next
		' When no upper bound is found (K of 0.4 or more), the loop counter has run past the end,
		' so both indexes are set explicitly to the last pair of rows.
		If I_K_NumberBelow = 0 Then
			I_K_NumberBelow = 4
			I_K_UpperNumber = 5
		End If
		I_D_NumberBelow = 0
		' dStar brackets columns the same way, and dStar of 100 or more falls back to columns 6
		' and 7.
		For I_D_UpperNumber = 2 To 7
			If dStar < dStarArray(I_D_UpperNumber) Then
				I_D_NumberBelow = I_D_UpperNumber - 1
				Exit For
			End If
		Next
		If I_D_NumberBelow = 0 Then
			I_D_NumberBelow = 6
			I_D_UpperNumber = 7
		End If

		' For ShapeFactorK not in the array
		alog10N80 = log10(dStarArray(I_D_NumberBelow))
		alog10N100 = log10(dStarArray(I_D_UpperNumber))
		If dStar <= 0 Then
			YRatio = 0
		Else
			' YRatio is the log-space position of dStar between the bracketing columns. It goes
			' below 0 when dStar is under 1 and above 1 when dStar is over 100, so those cases
			' extrapolate.
			YRatio = (log10(dStar) - alog10N80) / (alog10N100 - alog10N80)
		End If

		alog10N5 = log10(BigArray(I_K_NumberBelow, I_D_NumberBelow))
		alog10N10 = log10(BigArray(I_K_NumberBelow, I_D_UpperNumber))
		' For example, with K = 0.2 and dStar = 10, the rows are 2 and 3 and the columns are 4 and
		' 5, so YRatio = 0. Result1 is then log10(0.5) and Result2 is log10(0.64), and with XRatio
		' = 0 the function returns 0.5.
		Result1 = (alog10N10 - alog10N5) * YRatio + alog10N5

		alog10N60 = log10(BigArray(I_K_UpperNumber, I_D_NumberBelow))
		' alog10N80 is reused here for a table value; this is correct only because YRatio has
		' already been computed from its earlier dStar value.
		alog10N80 = log10(BigArray(I_K_UpperNumber, I_D_UpperNumber))
		Result2 = (alog10N80 - alog10N60) * YRatio + alog10N60

		Result3 = log10(KArray(I_K_NumberBelow))
		Result2Variable = log10(KArray(I_K_UpperNumber))
		' Check if K is bigger than the maximum
		If (ShapeFactorK <= 0) Then
			XRatio = 0
		ElseIf (ShapeFactorK > 1) Then
			XRatio = 1
		Else
			' K is clamped only at 0 and 1, so a K between 0 and 0.1 gives a negative XRatio and
			' extrapolates below row 1.
			XRatio = (log10(ShapeFactorK) - Result3) / (Result2Variable - Result3)
		End If
		' Interpolate with K
		GetVoVsFromShapeFactor = 10 ^ ((Result2 - Result1) * XRatio + Result1)

	End Function
	''' <summary>
	''' When this is Nothing, GetSolidTerminalVelocity returns 0; otherwise its VoVs chooses how the
	''' velocity is scaled.
	''' </summary>
	Private mvarFluidSolid As Solid
	''' <summary>
	''' This discards any current data set, builds a new RawDataSet, fills it through CopyMeFrom
	''' from the argument, and marks one data set present.
	''' </summary>
	Friend Sub CreateRawDataSet(ByRef LocalRawDataObj As RawDataSet)
		mvarRawDataSet = Nothing
		mvarRawDataSet = New RawDataSet
		mvarRawDataSet.CopyMeFrom(LocalRawDataObj)
		mvarNumRawDataSets = 1
	End Sub
	Friend Sub DestroyRawDataSet()
		mvarRawDataSet = Nothing
		mvarNumRawDataSets = 0
	End Sub
	''' <summary>
	''' This builds one record with these fields in order: name, type, temperature limits and units,
	''' mixture number, member count with four fields per member, data version, and then either the
	''' solid block or a zero solids count. A reader must expect exactly this order.
	''' </summary>
	Private Function BuildCPFluidString(ByRef ExcludeSolidData As Boolean) As String

		Dim sb As New System.Text.StringBuilder()

		If EXE_Mode Then On Error Resume Next

		Dim LocalCPMixture As CCPMixture
		Dim I As Integer

		' Columns 2 to 5 and the version use a literal comma, while columns 6 to 11 and the member
		' fields use this separator.
		Dim sepType As String = GetSepTypeCharacter(GlobalDeclarations.sepTypeEnum.SepTypeComma)

		sb.Append(RemoveFluidComma(FluidName, "", True))

		'Fluid Type (0-Gas/Vapor, 1-Liquid, 2-Solid, Others-Not Defined)
		sb.Append("," & CDecimalWrite(ToSTR(FluidType))) 'Column 2

		' Limit Temperature Range Max, Limit Temperature Range Min, Temperature Units
		sb.Append("," & CDecimalWrite(ToSTR(MaxTemp))) 'Column 3
		sb.Append("," & CDecimalWrite(ToSTR(MinTemp))) 'Column 4

		sb.Append("," & TemperatureUnits) 'Column 5

		sb.Append(sepType & CDecimalWrite(ToSTR(CPMixtureNumber))) 'Column 6

		' A fluid with no mixture members is written as a one-member mixture of itself with
		' fraction 1, so readers always find at least one member block.
		If CPNumFluidsInMixture = 0 Then
			sb.Append(sepType & CDecimalWrite(ToSTR(1))) 'Column 7

			sb.Append(sepType & RemoveFluidComma(FluidName, "", True)) 'Column 8

			sb.Append(sepType & RemoveFluidComma(FluidNameAlias, "", True)) 'Column 9

			sb.Append(sepType & CDecimalWrite(ToSTR(CPFluid_IR))) 'Column 10

			sb.Append(sepType & CDecimalWrite(ToSTR(1))) 'Column 11
		Else
			sb.Append(sepType & CDecimalWrite(ToSTR(CPNumFluidsInMixture))) 'Column 7

			' Members are read from slots 1 to CPNumFluidsInMixture of mvarCPMixture. For example,
			' two members fill columns 8–11 and 12–15.
			For I = 1 To CPNumFluidsInMixture
				LocalCPMixture = mvarCPMixture(I)

				sb.Append(sepType & RemoveFluidComma(LocalCPMixture.Fluidname, "", True)) 'Column 8+4*(I-1)

				sb.Append(sepType & RemoveFluidComma(LocalCPMixture.FluidNameAlias, "", True)) 'Column 9+4*(I-1)

				sb.Append(sepType & CDecimalWrite(ToSTR(LocalCPMixture.Fluid_IR))) 'Column 10+4*(I-1)

				sb.Append(sepType & CDecimalWrite(ToSTR(LocalCPMixture.MixtureFraction))) 'Column 11+4*(I-1)

				LocalCPMixture = Nothing
			Next I
		End If

		sb.Append("," & CDecimalWrite(ToSTR(CPDataVersion)))

		' When solid data is included, it is appended directly after the version, and any
		' separator it needs must come from BuildSolidInfoString. The reader takes the version as
		' a solids block to follow, so an excluded block is written as one with no solids.
		If ExcludeSolidData = False Then
			sb.Append(BuildSolidInfoString())
		Else
			sb.Append("," & CDecimalWrite(ToSTR(0)))
		End If

		BuildCPFluidString = sb.ToString

	End Function

End Class
