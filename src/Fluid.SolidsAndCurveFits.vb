' Part of the Fluid class that turns the fluid's state and its attached solid into the density,
' viscosity and slurry values other code reads, and gives indexed access to the stored curve-fit
' data. SetSolidFractions gets pure-fluid density and viscosity at a given pressure and
' temperature from the property source chosen by FluidType. When a solid is attached, it then
' derives solid mass and volume fractions, mixture density, settling velocities, drag coefficients
' and apparent rheology, all in SI. The NSL scale diameter properties keep a value, its units and
' a cached feet value in step. The four indexed properties map a fluidPropertyTypeEnum to the
' matching per-property array, count, units string or fit type.
Option Strict Off
Option Explicit On

Partial Friend Class Fluid

	''' <summary>
	''' Writes its results to shared fields and returns nothing, so callers read DensityPureFluid,
	''' DensityMixture, SolidMassFraction, SolidVolFraction, Vt50/Vt85 and the other fields after
	''' the call. The inputs are ByRef but are only read; they are copied into Double locals before
	''' any call that needs doubles.
	''' </summary>
	Friend Sub SetSolidFractions(ByRef InputPressure As Single, ByRef InputTemperature As Single)

        ' In EXE_Mode a failing property call skips to the next statement, so the field it would
        ' have set keeps its previous value instead of raising an error.
        If EXE_Mode Then On Error Resume Next
        Dim SolidConcG_Liter As Single
		Dim SolidVolFractionLocal As Single
		Dim DenFluid As Single
		Dim m_Density, m_Viscosity As Single
		Dim CurrentTemperature As Single
		Dim TemperatureC As Single
		Dim Kc As Single
		Dim InputPressureDouble As Double
		Dim InputTemperatureDouble As Double
		Dim chempakIDENT As Integer
		Dim SlurryFactor As Double

		' With no solid attached, or no solid object, only the pure-fluid properties are computed
		' and every solid-dependent result is zeroed.
		If (NumSolidsAdded = 0) Or (mvarFluidSolid Is Nothing) Then
			
			SolidMassFraction = 0
			SolidVolFraction = 0
			CurrentTemperature = InputTemperature
			Select Case FluidType
				Case 1, 5
					' In this branch, missing density or viscosity units give a value of 0 rather
					' than a curve evaluation; the solids branch below has no such guard.
					If UnitsExist(DensityUnits) = True Then
						DensitypureFluid = GetDensityValue(CurrentTemperature, False) * Convert_To_lbm_ft3(DensityUnits) / 0.06242796548856326
					Else
						DensitypureFluid = 0
					End If
					If UnitsExist(ViscosityUnits) = True Then
						ViscosityPureFluid = GetViscosityValue(CurrentTemperature, False) * Convert_To_lbm_p_sec_ft(ViscosityUnits) * Convert_From_lbm_p_sec_ft("Pa-sec")
					Else
						ViscosityPureFluid = 0
					End If
                Case 4
                    InputPressureDouble = InputPressure
                    InputTemperatureDouble = InputTemperature
                    ' The Double copies made just above are what the steam routine receives; its
                    ' density result is scaled by the same divisor used in every branch, so all
                    ' sources leave density on one common scale.
                    DensitypureFluid = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcDensity, InputPressureDouble, InputTemperatureDouble, -1, False, 1)
                    DensitypureFluid = DensitypureFluid / 0.06242796548856326
                    ViscosityPureFluid = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcViscosity, InputPressureDouble, InputTemperatureDouble, -1, False, 1)
                    ViscosityPureFluid = ViscosityPureFluid * Convert_From_lbm_p_sec_ft("Pa-sec")
				Case 2, 3
					InputPressureDouble = InputPressure
					InputTemperatureDouble = InputTemperature
					DensityPureFluid = Chempak.AFTGetChempakPropertyPT(2, InputPressureDouble, InputTemperatureDouble, 0, chempakIDENT, 0, False, 1)
					DensityPureFluid = DensityPureFluid / 0.06242796548856326
					ViscosityPureFluid = Chempak.AFTGetChempakPropertyPT(6, InputPressureDouble, InputTemperatureDouble, 0, chempakIDENT, 0, False, 1)
					' A zero viscosity from the first Chempak call triggers one retry with the
					' sixth argument changed from 0 to 1; the value from the retry is used even if
					' it is also zero.
					If ViscosityPureFluid = 0 Then
						ViscosityPureFluid = Chempak.AFTGetChempakPropertyPT(6, InputPressureDouble, InputTemperatureDouble, 0, chempakIDENT, 1, False, 1)
					End If
					ViscosityPureFluid = ViscosityPureFluid * Convert_From_lbm_p_sec_ft("Pa-sec")
				Case 6, 7
					InputPressureDouble = InputPressure
					InputTemperatureDouble = InputTemperature
					SlurryFactor = 1
                    ' Outside settling mode neither value is assigned here, so DensityPureFluid
                    ' and ViscosityPureFluid keep whatever an earlier call left in them. This
                    ' branch reads the composition of ProjectFluid(1) rather than this instance's
                    ' RefPropComposition.
                    If Workspace_Mod.SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                        DensityPureFluid = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Density, InputPressureDouble, InputTemperatureDouble, ComponentData.SystemData.ProjectFluid(1).RefPropComposition, ComponentData.SystemData.ChempakPhase, False, False, "") / 0.06242796548856326
                        ViscosityPureFluid = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Viscosity, InputPressureDouble, InputTemperatureDouble, ComponentData.SystemData.ProjectFluid(1).RefPropComposition, ComponentData.SystemData.ChempakPhase, False, False, "") * Convert_From_lbm_p_sec_ft("Pa-sec")
                    End If
			End Select
			
			' DensityMixture becomes the pure-fluid density, so callers can read it whether or not
			' solids are present.
			DensitySolids = 0
			DensityMixture = DensityPureFluid
			Vt50 = 0
			Vt85 = 0
			w50 = 0
			w85 = 0
				
		Else
			
			'Compute fluid density as a function of temperature
			CurrentTemperature = InputTemperature
			' Same property sources as the branch above, except that curve fits are evaluated
			' without checking units and the RefProp case always runs, using this instance's
			' RefPropComposition.
			Select Case FluidType
				Case 1, 5
					DensitypureFluid = GetDensityValue(CurrentTemperature, False) * Convert_To_lbm_ft3(DensityUnits) / 0.06242796548856326
					ViscosityPureFluid = GetViscosityValue(CurrentTemperature, False) * Convert_To_lbm_p_sec_ft(ViscosityUnits) * Convert_From_lbm_p_sec_ft("Pa-sec")
                Case 4
                    InputPressureDouble = InputPressure
                    InputTemperatureDouble = InputTemperature
					DensitypureFluid = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcDensity, InputPressureDouble, InputTemperatureDouble, -1, False, 1)
                    DensitypureFluid = DensitypureFluid / 0.06242796548856326
					ViscosityPureFluid = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcViscosity, InputPressureDouble, InputTemperatureDouble, -1, False, 1)
					ViscosityPureFluid = ViscosityPureFluid * Convert_From_lbm_p_sec_ft("Pa-sec")
				Case 2, 3
					InputPressureDouble = InputPressure
					InputTemperatureDouble = InputTemperature
					DensityPureFluid = Chempak.AFTGetChempakPropertyPT(2, InputPressureDouble, InputTemperatureDouble, 0, chempakIDENT, 0, False, 1)
					DensityPureFluid = DensityPureFluid / 0.06242796548856326
					ViscosityPureFluid = Chempak.AFTGetChempakPropertyPT(6, InputPressureDouble, InputTemperatureDouble, 0, chempakIDENT, 0, False, 1)
					If ViscosityPureFluid = 0 Then
						ViscosityPureFluid = Chempak.AFTGetChempakPropertyPT(6, InputPressureDouble, InputTemperatureDouble, 0, chempakIDENT, 1, False, 1)
					End If
					ViscosityPureFluid = ViscosityPureFluid * Convert_From_lbm_p_sec_ft("Pa-sec")
				Case 6, 7
					InputPressureDouble = InputPressure
					InputTemperatureDouble = InputTemperature
                    DensityPureFluid = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Density, InputPressureDouble, InputTemperatureDouble, RefPropComposition, ComponentData.SystemData.ChempakPhase, False, False, "") / 0.06242796548856326
					ViscosityPureFluid = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Viscosity, InputPressureDouble, InputTemperatureDouble, RefPropComposition, ComponentData.SystemData.ChempakPhase, False, False, "") * Convert_From_lbm_p_sec_ft("Pa-sec")
			End Select
			' The solid's density curve is evaluated in deg. C. Without known temperature units
			' the raw input temperature is passed through unconverted.
			If UnitsExist(TemperatureUnits) = True Then
				TemperatureC = ConvertTemperature(CurrentTemperature, TemperatureUnits, "deg. C")
			Else
				TemperatureC = CurrentTemperature
			End If
			' DensitySolids is put on the same scale as DensityPureFluid, which the fraction
			' formulas below rely on because they divide one by the other.
			DensitySolids = mvarFluidSolid.GetDensityValue(TemperatureC) * Convert_To_lbm_ft3(mvarFluidSolid.DensityUnits) / 0.06242796548856326
			
			'Calculate the solid volume fraction and solid mass fraction as function of solid concentration type
			Select Case SolidConcentrationType
				' Concentration is treated as solid mass per unit mixture volume. For example, 100
				' with DensitySolids 2000 and DensityPureFluid 1000 gives a local volume fraction
				' of 0.05 and a fluid mass of 0.95*1000=950. The mass fraction is then
				' 100/1050≈0.095, and the volume fraction stays 0.05 because the two volumes
				' already sum to 1.
				Case conctypeEnum.conctypeGramsPerLiter
					SolidConcG_Liter = SolidConcentration
					SolidVolFractionLocal = SolidConcG_Liter / DensitySolids
					DenFluid = 1 - SolidVolFractionLocal
					m_Density = DenFluid * DensityPureFluid
					SolidMassFraction = SolidConcG_Liter / (SolidConcG_Liter + m_Density)
					SolidVolFraction = SolidVolFractionLocal / (SolidVolFractionLocal + DenFluid)
				' The input is converted to a decimal fraction first. For example, 0.1 with solids
				' at 2500 and fluid at 1000 gives a solid mass of 250 and a fluid mass of 900,
				' stored temporarily in m_Viscosity, so the mass fraction is 250/1150≈0.217.
				Case conctypeEnum.conctypeVolFraction
					SolidVolFractionLocal = SolidConcentration * Convert_To_Decimal(SolidConcentrationUnits)
					m_Density = SolidVolFractionLocal * DensitySolids
					DenFluid = 1 - SolidVolFractionLocal
					m_Viscosity = DenFluid * DensityPureFluid
					SolidMassFraction = m_Density / (m_Density + m_Viscosity)
					SolidVolFraction = SolidVolFractionLocal
				' Here m_Viscosity holds the fluid mass fraction and m_Density the fluid volume
				' per unit mass. For example, 0.2 with solids at 2500 and fluid at 1000 gives
				' volumes 0.00008 and 0.0008, so the volume fraction is 0.00008/0.00088≈0.091.
				Case conctypeEnum.conctypeMassFraction
					SolidConcG_Liter = SolidConcentration * Convert_To_Decimal(SolidConcentrationUnits)
					SolidVolFractionLocal = SolidConcG_Liter / DensitySolids
					m_Viscosity = 1 - SolidConcG_Liter
					m_Density = m_Viscosity / DensityPureFluid
					SolidMassFraction = SolidConcG_Liter
					SolidVolFraction = SolidVolFractionLocal / (SolidVolFractionLocal + m_Density)
				' A solids-to-fluid mass ratio r becomes a mass fraction r/(r+1); for example,
				' 0.25 gives 0.2. The volume fraction is then derived from that mass fraction the
				' same way as in the mass-fraction case.
				Case conctypeEnum.conctypeSolidsRatio
					SolidMassFraction = SolidConcentration / (SolidConcentration + 1)
					m_Viscosity = 1 - SolidMassFraction
					SolidVolFractionLocal = SolidMassFraction / DensitySolids
					DenFluid = m_Viscosity / DensityPureFluid
					SolidVolFraction = SolidVolFractionLocal / (SolidVolFractionLocal + DenFluid)
			End Select
			
            ' Drag and settling results are cleared first so that a zero terminal velocity leaves
            ' them at 0 rather than at a value from an earlier call.
            Vt50 = 0
            Vt85 = 0
            Cd50 = 0
            Cd85 = 0
            w50 = 0
            w85 = 0

            ' Volume-weighted average of the two densities. For example, fluid at 1000, solids at
            ' 2500 and a volume fraction of 0.1 give 900+250=1150.
            DensityMixture = DensityPureFluid * (1 - SolidVolFraction) + DensitySolids * SolidVolFraction
            Vt50 = GetSolidTerminalVelocity(mvarFluidSolid.d50Meters)
            Vt85 = GetSolidTerminalVelocity(mvarFluidSolid.d85Meters)
            ' Drag coefficient from the balance of gravity, buoyancy and drag at terminal
            ' velocity. The Vt>0 guard avoids dividing by zero when no settling velocity was
            ' found.
            If (Vt50 > 0) Then Cd50 = 4 * mvarFluidSolid.d50Meters * (DensitySolids - DensityPureFluid) * 9.81 / (3 * Vt50 ^ 2 * DensityPureFluid)
            If (Vt85 > 0) Then Cd85 = 4 * mvarFluidSolid.d85Meters * (DensitySolids - DensityPureFluid) * 9.81 / (3 * Vt85 ^ 2 * DensityPureFluid)

            ' The cube root is taken only when the solid is denser than the fluid, because a
            ' negative base raised to 1/3 has no real result. Otherwise Kc falls back to the bare
            ' 2.7 factor.
            If (DensitySolids - DensityPureFluid) > 0 Then
                Kc = 2.7 * ((DensitySolids - DensityPureFluid) * 9.81 * ViscosityPureFluid / DensityPureFluid ^ 2) ^ (1 / 3)
            Else
                Kc = 2.7
            End If
            ' w50 and w85 stay 0 when their terminal velocity is 0, even though Kc itself is
            ' positive.
            If (Vt50 > 0) Then w50 = 0.9 * Vt50 + Kc
            If (Vt85 > 0) Then w85 = 0.9 * Vt85 + Kc

			'Compute apparent viscosity & apparent yield stress in SI units
			If (ApplyHanksFriction = True) And (UnitsExist(ApparentYieldStressUnits) = True) Then
				ApparentYieldStress_Pa = ConvertPressure(ApparentYieldStress, ApparentYieldStressUnits, "Pascals", -1)
			Else
				ApparentYieldStress_Pa = 0
			End If
			
			If ApplyApparentViscosity = True Then
				' Model -1 with known units uses the user's constant, converted to Pa-s. Any other
				' model, or missing units, falls back to the pure-fluid viscosity computed above.
				If (ApparentViscosityModel = -1) And (UnitsExist(ConstantApparentViscosityUnits) = True) Then
					ApparentViscosity_Pa_s = ConstantApparentViscosity * Convert_To_lbm_p_sec_ft(ConstantApparentViscosityUnits) * Convert_From_lbm_p_sec_ft("Pa-sec")
				Else
					ApparentViscosity_Pa_s = ViscosityPureFluid
				End If
			Else
				ApparentViscosity_Pa_s = 0
			End If
        End If
    End Sub
	'==========================================================
	Friend Property NSLScaleID() As Single
		Get
			NSLScaleID = mvarNSLScaleID
		End Get
		Set(ByVal Value As Single)

            If EXE_Mode Then On Error Resume Next
            ' Nothing happens when the value is unchanged. Non-positive input is stored as 0, and
            ' the cached feet value is recomputed only on a real change.
            If mvarNSLScaleID <> Value Then
                If Value > 0 Then
                    mvarNSLScaleID = Value
				Else
					mvarNSLScaleID = 0
				End If
				Call NSLScaleIDChange()
			End If
        End Set
	End Property
	
	''' <summary>
	''' Set the diameter before its units. Setting units while the diameter is 0 makes
	''' NSLScaleIDChange overwrite them with "None".
	''' </summary>
	Friend Property NSLScaleIDUnits() As String
		Get
			NSLScaleIDUnits = mvarNSLScaleIDUnits
		End Get
		Set(ByVal Value As String)

            If EXE_Mode Then On Error Resume Next
            If mvarNSLScaleIDUnits <> Value Then
                mvarNSLScaleIDUnits = Value
            End If
            ' Runs the recompute even when the units are unchanged, but skips it when the units
            ' string is not recognised, leaving the cached feet value stale until the diameter
            ' changes.
            If UnitsExist(mvarNSLScaleIDUnits) Then NSLScaleIDChange()
        End Set
	End Property
	
	''' <summary>
	''' The cached value is filled by NSLScaleIDChange and is 0 whenever the units are unknown or
	''' the diameter is not positive.
	''' </summary>
	Friend ReadOnly Property NSLScaleIDFeet() As Single
		Get
			NSLScaleIDFeet = mvarNSLScaleIDFeet
		End Get
	End Property
	
	Private Sub NSLScaleIDChange()

        ' Both conditions are needed for a feet value. Failing either one resets the units to
        ' "None" as well as zeroing the feet, so an invalid state never keeps a stale units
        ' string.
        If UnitsExist(mvarNSLScaleIDUnits) And (mvarNSLScaleID > 0) Then
            mvarNSLScaleIDFeet = Convert_To_Feet(mvarNSLScaleIDUnits) * mvarNSLScaleID
        Else
            mvarNSLScaleIDUnits = "None"
            mvarNSLScaleIDFeet = 0
        End If
    End Sub

	'****************************************************************************************************************

	Friend Property CurveFitConstant(ByVal PropertyType As fluidPropertyTypeEnum, ByVal index As Integer, Optional ByVal CurveIndex As Integer = 1) As Single
		Get
			
			' Only the enthalpy case checks index against its count; every other case indexes its
			' array directly. An unlisted property type returns 0 and ignores writes. The
			' density-table and enthalpy cases use CurveIndex, default 1, as the first dimension
			' of a two-dimensional array.
			Select Case PropertyType
				Case fluidPropertyTypeEnum.fluidPropertyBulkModulus
					CurveFitConstant = BulkModulusConstant(index)
				Case fluidPropertyTypeEnum.fluidPropertyConductivity
					CurveFitConstant = ThermalConductivityConstant(index)
				Case fluidPropertyTypeEnum.fluidPropertyDensity
					CurveFitConstant = DensityConstant(index)
				Case fluidPropertyTypeEnum.fluidPropertyDensityTable
					CurveFitConstant = DensityTableConstant(CurveIndex, index)
				Case fluidPropertyTypeEnum.fluidPropertyEnthalpy
					If (index >= 0) And (index < NumEnthalpyCurveFitConstants) Then
						CurveFitConstant = EnthalpyConstant(CurveIndex, index)
					End If
				Case fluidPropertyTypeEnum.fluidPropertyRigidityCoef
					CurveFitConstant = RigidityCoefConstant(index)
				Case fluidPropertyTypeEnum.fluidPropertySpecificHeat
					CurveFitConstant = SpecificHeatConstant(index)
				Case fluidPropertyTypeEnum.fluidPropertyVaporPressure
					CurveFitConstant = VaporPressureConstant(index)
				Case fluidPropertyTypeEnum.fluidPropertyViscosity
					CurveFitConstant = ViscosityConstant(index)
				Case fluidPropertyTypeEnum.fluidPropertyYieldStress
					CurveFitConstant = YieldStressConstant(index)
			End Select
		End Get
		Set(ByVal Value As Single)
			
			' Writes go through the same per-property accessors as the getter, so an enthalpy
			' index outside 0 to count-1 is silently dropped.
			Select Case PropertyType
				Case fluidPropertyTypeEnum.fluidPropertyBulkModulus
					BulkModulusConstant(index) = Value
				Case fluidPropertyTypeEnum.fluidPropertyConductivity
					ThermalConductivityConstant(index) = Value
				Case fluidPropertyTypeEnum.fluidPropertyDensity
					DensityConstant(index) = Value
				Case fluidPropertyTypeEnum.fluidPropertyDensityTable
					DensityTableConstant(CurveIndex, index) = Value
				Case fluidPropertyTypeEnum.fluidPropertyEnthalpy
					If (index >= 0) And (index < NumEnthalpyCurveFitConstants) Then
						EnthalpyConstant(CurveIndex, index) = Value
					End If
				Case fluidPropertyTypeEnum.fluidPropertyRigidityCoef
					RigidityCoefConstant(index) = Value
				Case fluidPropertyTypeEnum.fluidPropertySpecificHeat
					SpecificHeatConstant(index) = Value
				Case fluidPropertyTypeEnum.fluidPropertyVaporPressure
					VaporPressureConstant(index) = Value
				Case fluidPropertyTypeEnum.fluidPropertyViscosity
					ViscosityConstant(index) = Value
				Case fluidPropertyTypeEnum.fluidPropertyYieldStress
					YieldStressConstant(index) = Value
			End Select
		End Set
	End Property
	
	'****************************************************************************************************************
	Friend Property NumCurveFitConsts(ByVal PropertyType As fluidPropertyTypeEnum, Optional ByVal CurveIndex As Integer = -1) As Integer
		Get
			
			' CurveIndex is not used; each property type has a single count shared by all of its
			' curves.
			Select Case PropertyType
				Case fluidPropertyTypeEnum.fluidPropertyBulkModulus
					NumCurveFitConsts = NumBulkModulusCurveFitConstants
				Case fluidPropertyTypeEnum.fluidPropertyConductivity
					NumCurveFitConsts = NumThermalConductivityCurveFitConstants
				Case fluidPropertyTypeEnum.fluidPropertyDensity
					NumCurveFitConsts = NumDensityCurveFitConstants
				Case fluidPropertyTypeEnum.fluidPropertyDensityTable
					NumCurveFitConsts = NumDensityTableCurveFitConstants
				Case fluidPropertyTypeEnum.fluidPropertyEnthalpy
					NumCurveFitConsts = NumEnthalpyCurveFitConstants
				Case fluidPropertyTypeEnum.fluidPropertyRigidityCoef
					NumCurveFitConsts = NumRigidityCoefCurveFitConstants
				Case fluidPropertyTypeEnum.fluidPropertySpecificHeat
					NumCurveFitConsts = NumSpecificHeatCurveFitConstants
				Case fluidPropertyTypeEnum.fluidPropertyVaporPressure
					NumCurveFitConsts = NumVaporPressureCurveFitConstants
				Case fluidPropertyTypeEnum.fluidPropertyViscosity
					NumCurveFitConsts = NumViscosityCurveFitConstants
				Case fluidPropertyTypeEnum.fluidPropertyYieldStress
					NumCurveFitConsts = NumYieldStressCurveFitConstants
			End Select
		End Get
		Set(ByVal Value As Integer)
			
			' Each array is resized to an upper bound equal to the new count, giving indexes 0 to
			' Value, and ReDim Preserve keeps existing constants up to the smaller size.
			Select Case PropertyType
				Case fluidPropertyTypeEnum.fluidPropertyBulkModulus
					mvarNumBulkModulusCurveFitConstants = Value
					ReDim Preserve mvarBulkModulusConstant(mvarNumBulkModulusCurveFitConstants)
				Case fluidPropertyTypeEnum.fluidPropertyConductivity
					mvarNumThermalConductivityCurveFitConstants = Value
					ReDim Preserve mvarThermalConductivityConstant(mvarNumThermalConductivityCurveFitConstants)
				Case fluidPropertyTypeEnum.fluidPropertyDensity
					mvarNumDensityCurveFitConstants = Value
					ReDim Preserve mvarDensityConstant(mvarNumDensityCurveFitConstants)
				Case fluidPropertyTypeEnum.fluidPropertyDensityTable
					mvarNumDensityTableCurveFitConstants = Value
					' For these two-dimensional arrays ReDim Preserve can change only the last
					' dimension, so the curve count in the first bound must still match the
					' array's current first bound, or the resize fails.
					ReDim Preserve mvarDensityTableConstant(mvarNumPressure_DensityCurves, mvarNumDensityTableCurveFitConstants)
				Case fluidPropertyTypeEnum.fluidPropertyEnthalpy
					mvarNumEnthalpyCurveFitConstants = Value
					ReDim Preserve mvarEnthalpyConstant(mvarNumPressure_EnthalpyCurves, mvarNumEnthalpyCurveFitConstants)
				Case fluidPropertyTypeEnum.fluidPropertyRigidityCoef
					mvarNumRigidityCoefCurveFitConstants = Value
					ReDim Preserve mvarRigidityCoefConstant(mvarNumRigidityCoefCurveFitConstants)
				Case fluidPropertyTypeEnum.fluidPropertySpecificHeat
					mvarNumSpecificHeatCurveFitConstants = Value
					ReDim Preserve mvarSpecificHeatConstant(mvarNumSpecificHeatCurveFitConstants)
				Case fluidPropertyTypeEnum.fluidPropertyVaporPressure
					mvarNumVaporPressureCurveFitConstants = Value
					ReDim Preserve mvarVaporPressureConstant(mvarNumVaporPressureCurveFitConstants)
				Case fluidPropertyTypeEnum.fluidPropertyViscosity
					mvarNumViscosityCurveFitConstants = Value
					ReDim Preserve mvarViscosityConstant(mvarNumViscosityCurveFitConstants)
				Case fluidPropertyTypeEnum.fluidPropertyYieldStress
					mvarNumYieldStressCurveFitConstants = Value
					ReDim Preserve mvarYieldStressConstant(mvarNumYieldStressCurveFitConstants)
			End Select
		End Set
	End Property
	
	'****************************************************************************************************************
	Friend Property PropertyUnits(ByVal PropertyType As fluidPropertyTypeEnum) As String
		Get
			
			' Plain dispatch to the units property of each curve. An unlisted type returns Nothing
			' and ignores writes.
			Select Case PropertyType
				Case fluidPropertyTypeEnum.fluidPropertyBulkModulus
					PropertyUnits = BulkModulusUnits
				Case fluidPropertyTypeEnum.fluidPropertyConductivity
					PropertyUnits = ThermalConductivityUnits
				Case fluidPropertyTypeEnum.fluidPropertyDensity
					PropertyUnits = DensityUnits
				Case fluidPropertyTypeEnum.fluidPropertyDensityTable
					PropertyUnits = DensityTableUnits
				Case fluidPropertyTypeEnum.fluidPropertyEnthalpy
					PropertyUnits = EnthalpyUnits
				Case fluidPropertyTypeEnum.fluidPropertyRigidityCoef
					PropertyUnits = RigidityCoefUnits
				Case fluidPropertyTypeEnum.fluidPropertySpecificHeat
					PropertyUnits = SpecificHeatUnits
				Case fluidPropertyTypeEnum.fluidPropertyVaporPressure
					PropertyUnits = VaporPressureUnits
				Case fluidPropertyTypeEnum.fluidPropertyViscosity
					PropertyUnits = ViscosityUnits
				Case fluidPropertyTypeEnum.fluidPropertyYieldStress
					PropertyUnits = YieldStressUnits
			End Select
		End Get
		Set(ByVal Value As String)
			
			Select Case PropertyType
				Case fluidPropertyTypeEnum.fluidPropertyBulkModulus
					BulkModulusUnits = Value
				Case fluidPropertyTypeEnum.fluidPropertyConductivity
					ThermalConductivityUnits = Value
				Case fluidPropertyTypeEnum.fluidPropertyDensity
					DensityUnits = Value
				Case fluidPropertyTypeEnum.fluidPropertyDensityTable
					DensityTableUnits = Value
				Case fluidPropertyTypeEnum.fluidPropertyEnthalpy
					EnthalpyUnits = Value
				Case fluidPropertyTypeEnum.fluidPropertyRigidityCoef
					RigidityCoefUnits = Value
				Case fluidPropertyTypeEnum.fluidPropertySpecificHeat
					SpecificHeatUnits = Value
				Case fluidPropertyTypeEnum.fluidPropertyVaporPressure
					VaporPressureUnits = Value
				Case fluidPropertyTypeEnum.fluidPropertyViscosity
					ViscosityUnits = Value
				Case fluidPropertyTypeEnum.fluidPropertyYieldStress
					YieldStressUnits = Value
			End Select
		End Set
	End Property
	
	'****************************************************************************************************************
	''' <summary>
	''' A PropertyType not listed here is ignored and nothing is stored. Density and DensityTable
	''' keep separate fields.
	''' </summary>
	Friend Property CurveFitType(ByVal PropertyType As fluidPropertyTypeEnum) As Integer
		Get
			
			' The getter reads the backing fields directly; an unlisted type returns 0.
			Select Case PropertyType
				Case fluidPropertyTypeEnum.fluidPropertyBulkModulus
					CurveFitType = mvarBulkModulusCurveFitType
				Case fluidPropertyTypeEnum.fluidPropertyConductivity
					CurveFitType = mvarThermalConductivityCurveFitType
				Case fluidPropertyTypeEnum.fluidPropertyDensity
					CurveFitType = mvarDensityCurveFitType
				Case fluidPropertyTypeEnum.fluidPropertyDensityTable
					CurveFitType = mvarDensityTableCurveFitType
				Case fluidPropertyTypeEnum.fluidPropertyEnthalpy
					CurveFitType = mvarEnthalpyCurveFitType
				Case fluidPropertyTypeEnum.fluidPropertyRigidityCoef
					CurveFitType = mvarRigidityCoefCurveFitType
				Case fluidPropertyTypeEnum.fluidPropertySpecificHeat
					CurveFitType = mvarSpecificHeatCurveFitType
				Case fluidPropertyTypeEnum.fluidPropertyVaporPressure
					CurveFitType = mvarVaporPressureCurveFitType
				Case fluidPropertyTypeEnum.fluidPropertyViscosity
					CurveFitType = mvarViscosityCurveFitType
				Case fluidPropertyTypeEnum.fluidPropertyYieldStress
					CurveFitType = mvarYieldStressCurveFitType
			End Select
		End Get
		Set(ByVal Value As Integer)
			Select Case PropertyType
				Case fluidPropertyTypeEnum.fluidPropertyBulkModulus
					mvarBulkModulusCurveFitType = Value
				Case fluidPropertyTypeEnum.fluidPropertyConductivity
					mvarThermalConductivityCurveFitType = Value
				Case fluidPropertyTypeEnum.fluidPropertyDensity
					mvarDensityCurveFitType = Value
				Case fluidPropertyTypeEnum.fluidPropertyDensityTable
					mvarDensityTableCurveFitType = Value
				Case fluidPropertyTypeEnum.fluidPropertyEnthalpy
					mvarEnthalpyCurveFitType = Value
				Case fluidPropertyTypeEnum.fluidPropertyRigidityCoef
					mvarRigidityCoefCurveFitType = Value
				Case fluidPropertyTypeEnum.fluidPropertySpecificHeat
					mvarSpecificHeatCurveFitType = Value
				Case fluidPropertyTypeEnum.fluidPropertyVaporPressure
					mvarVaporPressureCurveFitType = Value
				Case fluidPropertyTypeEnum.fluidPropertyViscosity
					mvarViscosityCurveFitType = Value
				Case fluidPropertyTypeEnum.fluidPropertyYieldStress
					mvarYieldStressCurveFitType = Value
			End Select
		End Set
	End Property
	

End Class
