Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Math


Partial Friend Class Fluid

    Friend Duplicate As Boolean 'this flag serves to identify the instance as one loaded
    'from database; it distinguishes loaded instances from runtime instances
    'loaded during optimization. it is used to prevent multiple loading of
    'duplicate instances from the database. by definition, loaded instances
    'are Duplicates. run time instances are not.

    'FLUID DATA --PGM generated data
    Friend TC As Single
    Friend PC As Single

    Friend maxParticleDiameter_micrometers As Single

    'model data structures
    Private mvarNSLScaleIDFeet As Single

    Friend Function GetSolidEffect(ByVal LocalPropertyType As GlobalDeclarations.fluidPropertyTypeEnum, ByVal NoSolidPropertyValue As Double, ByVal LocalPropertyUnits As String, ByVal FluidTemperature As Double, Optional ByVal FluidTemperatureUnits As String = "deg. R") As Double

        'returns the physical property as the effect of solids on the
        'liquid phase properties
        If EXE_Mode Then On Error Resume Next
        Dim LocalFluidTemperatureValue As Single
        Dim FluidTempInSolidTempUnits As Single
        Dim LocalThermCondValue As Single
        Dim localSpecificHeatValue As Single
        Dim LocalRelativeValue As Single
        Dim localBulkModulusValue As Single

        'check to see if the fluid has a solid in it
        If NumSolidsAdded = 0 Or SolidMassFraction <= 0 Or mvarFluidSolid Is Nothing Then
            GetSolidEffect = NoSolidPropertyValue
            Exit Function
        End If

        '-------get the temp in fluid temp units
        If mvarFluidSolid.CurveFitTemperatureUnits = FluidTemperatureUnits Or Not UnitsExist(mvarFluidSolid.CurveFitTemperatureUnits) Then
            LocalFluidTemperatureValue = CSng(FluidTemperature)
        Else
            LocalFluidTemperatureValue = ConvertTemperature(CSng(FluidTemperature), FluidTemperatureUnits, mvarFluidSolid.CurveFitTemperatureUnits)
        End If

        Select Case LocalPropertyType
            Case GlobalDeclarations.fluidPropertyTypeEnum.fluidPropertyDensity
                'use Salama drag reln. vol fractions to weight vol-sum of solids and liquid densities
                LocalRelativeValue = Convert_To_lbm_ft3(mvarFluidSolid.DensityUnits) * Convert_From_lbm_ft3(LocalPropertyUnits)
                LocalRelativeValue = mvarFluidSolid.GetDensityValue(LocalFluidTemperatureValue) * LocalRelativeValue

                GetSolidEffect = NoSolidPropertyValue * (1.0# - SolidVolFraction) + LocalRelativeValue * SolidVolFraction
            Case GlobalDeclarations.fluidPropertyTypeEnum.fluidPropertyViscosity
                'determine if the solid effect is exerted through override viscosity
                If OverrideViscosity Then
                    LocalRelativeValue = NewViscosity * Convert_To_lbm_p_sec_ft(NewViscosityUnits)
                    LocalRelativeValue = LocalRelativeValue * Convert_From_lbm_p_sec_ft(LocalPropertyUnits)
                    GetSolidEffect = LocalRelativeValue
                Else
                    If Workspace_Mod.SlurryMode = GlobalDeclarations.slurrymodeEnum.slurrymodeJalbelia Or FluidType = 5 Then
                        'now use a kind of temperature dependent curve fit from Jalbelia records
                        If SolidVolFraction > 0 And SolidVolFraction < 0.4 Then
                            GetSolidEffect = (NoSolidPropertyValue * (0.46 + 0.1 * SolidVolFraction)) / (0.46 - SolidVolFraction)
                        Else
                            GetSolidEffect = NoSolidPropertyValue
                        End If
                    Else
                        GetSolidEffect = NoSolidPropertyValue
                    End If
                End If
            Case GlobalDeclarations.fluidPropertyTypeEnum.fluidPropertySpecificHeat
                If UnitsExist(mvarFluidSolid.SpecificHeatUnits) And UnitsExist(LocalPropertyUnits) Then
                    LocalRelativeValue = Convert_To_Btu_p_lbm_R(mvarFluidSolid.SpecificHeatUnits) * Convert_From_Btu_p_lbm_R(LocalPropertyUnits)
                    localSpecificHeatValue = mvarFluidSolid.GetSpecificHeatValue(LocalFluidTemperatureValue) * LocalRelativeValue

                    GetSolidEffect = NoSolidPropertyValue * (1.0# - SolidMassFraction) + localSpecificHeatValue * SolidMassFraction
                Else
                    GetSolidEffect = NoSolidPropertyValue
                End If
            Case GlobalDeclarations.fluidPropertyTypeEnum.fluidPropertyConductivity
                'get the thermal cond. data in units consistent with fluid data
                If UnitsExist(mvarFluidSolid.ThermalConductivityUnits) And UnitsExist(LocalPropertyUnits) Then
                    FluidTempInSolidTempUnits = CSng(NoSolidPropertyValue)
                    'get solid value and change its units to present fluid units
                    LocalThermCondValue = mvarFluidSolid.GetThermalConductivityValue(LocalFluidTemperatureValue)
                    LocalThermCondValue = LocalThermCondValue * Convert_To_Btu_p_hr_ft_R(mvarFluidSolid.ThermalConductivityUnits) * Convert_From_Btu_p_hr_ft_R(LocalPropertyUnits)

                    LocalRelativeValue = FluidTempInSolidTempUnits * (2 * FluidTempInSolidTempUnits + LocalThermCondValue - 2 * SolidVolFraction * (FluidTempInSolidTempUnits - LocalThermCondValue))
                    LocalRelativeValue = LocalRelativeValue / (2 * FluidTempInSolidTempUnits + LocalThermCondValue + SolidVolFraction * (FluidTempInSolidTempUnits - LocalThermCondValue))

                    GetSolidEffect = LocalRelativeValue
                Else
                    GetSolidEffect = NoSolidPropertyValue
                End If
            Case GlobalDeclarations.fluidPropertyTypeEnum.fluidPropertyBulkModulus
                'check that the solid has the needed param. for this calc
                If UnitsExist(mvarFluidSolid.BulkModulusUnits) Then
                    localBulkModulusValue = mvarFluidSolid.GetBulkModulusValue(LocalFluidTemperatureValue)
                    If localBulkModulusValue > 0 Then
                        'find weighted reciprocal sum of slurry components
                        LocalRelativeValue = (1.0# - SolidVolFraction) / NoSolidPropertyValue + SolidVolFraction / ConvertPressure(localBulkModulusValue, mvarFluidSolid.BulkModulusUnits, LocalPropertyUnits, -1)

                        'reciprocate to compute the slurry bulk modulus(weighted vol avge of comp. bulk moduli)
                        GetSolidEffect = 1.0# / LocalRelativeValue
                    Else
                        'solid with a zero bulk modulus does not affect fluid bulk modulus
                        GetSolidEffect = NoSolidPropertyValue
                    End If
                Else
                    GetSolidEffect = NoSolidPropertyValue
                End If
            Case Else
                GetSolidEffect = NoSolidPropertyValue 'use this case until solids effects are modelled
        End Select
    End Function

    Private Function BuildSolidInfoString() As String
        'compiles all the solid fluid data to a string and returns that string
        '  2012.04.05  Changes: now include the fluid solid object

        If EXE_Mode Then On Error Resume Next
        Dim aStringBuilder As New StringBuilder

        'append the number of solids added,and(if greater than zero) further append the solid info
        'name of solid, concentration unit & value, overridden flag, and overridden value in case
        'of a bayer solid
        'name of solid parameter overrides for other solid types or discrete solids,overridden flag, and the overridden value(V/Vs,N,MassMeanSizes,density etc..
        aStringBuilder.Append("," & CDecimalWrite(ToSTR(NumSolidsAdded))) 'flag that indicates how solid compositions are to be generated
        If NumSolidsAdded > 0 Then
            'standard global solid class; PSD class; discrete class etc
            aStringBuilder.Append("," & CDecimalWrite(ToSTR(FluidSolidSource))) 'mass/vol fraction or mass/vol frac Solids in container

            'append the Fluid solid info string here
            aStringBuilder.Append("," & mvarFluidSolid.BuildSolidsString)

            aStringBuilder.Append("," & CDecimalWrite(ToSTR(SolidConcentrationType)))
            aStringBuilder.Append("," & CDecimalWrite(ToSTR(SolidConcentration)))
            aStringBuilder.Append("," & SolidConcentrationUnits.Trim)

            aStringBuilder.Append("," & CDecimalWrite(ToSTR(OverrideViscosity)))
            If OverrideViscosity Then
                aStringBuilder.Append("," & CDecimalWrite(ToSTR(NewViscosity)))
                aStringBuilder.Append("," & NewViscosityUnits.Trim)
            End If

            aStringBuilder.Append("," & CDecimalWrite(ToSTR(OverrideSolidDensity)))
            If OverrideSolidDensity Then
                aStringBuilder.Append("," & CDecimalWrite(ToSTR(NewSolidDensityValue)))
                aStringBuilder.Append("," & NewSolidDensityUnits.Trim)
            End If

            aStringBuilder.Append("," & CDecimalWrite(ToSTR(OverrideD50)))
            If OverrideD50 Then
                aStringBuilder.Append("," & CDecimalWrite(ToSTR(NewD50Value)))
                aStringBuilder.Append("," & NewD50Units.Trim)
            End If

            aStringBuilder.Append("," & CDecimalWrite(ToSTR(OverrideD85)))
            If OverrideD85 Then
                aStringBuilder.Append("," & CDecimalWrite(ToSTR(NewD85Value)))
                aStringBuilder.Append("," & NewD85Units.Trim)
            End If

            aStringBuilder.Append("," & CDecimalWrite(ToSTR(OverrideVoVs)))
            If OverrideVoVs Then
                aStringBuilder.Append("," & CDecimalWrite(ToSTR(NewVoVsValue)))
            End If

            aStringBuilder.Append("," & CDecimalWrite(ToSTR(OverrideMExponent)))
            If OverrideMExponent Then
                aStringBuilder.Append("," & CDecimalWrite(ToSTR(NewMExponentValue)))
            End If

            aStringBuilder.Append("," & CDecimalWrite(ToSTR(VsmValue)))
            aStringBuilder.Append("," & VsmUnits)
            aStringBuilder.Append("," & CDecimalWrite(ToSTR(Mu_s)))
            aStringBuilder.Append("," & CDecimalWrite(ToSTR(BedCb)))
            aStringBuilder.Append("," & BedCbUnits)

            '6 items added as of DB version store has version 6
            aStringBuilder.Append("," & CDecimalWrite(ToSTR(OverrideSolidBulkModulus)))
            If OverrideSolidBulkModulus Then
                aStringBuilder.Append("," & CDecimalWrite(ToSTR(NewSolidBulkModulusValue)))
                aStringBuilder.Append("," & NewSolidBulkModulusUnits.Trim)
            End If

            aStringBuilder.Append("," & CDecimalWrite(ToSTR(OverrideD100)))
            If OverrideD100 Then
                aStringBuilder.Append("," & CDecimalWrite(ToSTR(NewD100Value)))
                aStringBuilder.Append("," & NewD100Units.Trim)
            End If

            'added in data format version 9
            aStringBuilder.Append("," & CDecimalWrite(ToSTR(SedimentationVelocityModel)))
            aStringBuilder.Append("," & CDecimalWrite(ToSTR(GradientCalcModel)))

            'added in data format version 13
            aStringBuilder.Append("," & CDecimalWrite(ToSTR(ApplyApparentViscosity)))
            If ApplyApparentViscosity Then
                aStringBuilder.Append("," & CDecimalWrite(ToSTR(ApparentViscosityModel)))
                aStringBuilder.Append("," & CDecimalWrite(ToSTR(ConstantApparentViscosity)))
                aStringBuilder.Append("," & ConstantApparentViscosityUnits)
                aStringBuilder.Append("," & CDecimalWrite(ToSTR(ApplyHanksFriction)))
                If ApplyHanksFriction Then
                    aStringBuilder.Append("," & CDecimalWrite(ToSTR(ApparentYieldStress)))
                    aStringBuilder.Append("," & ApparentYieldStressUnits)
                End If
            End If

        End If

        Return aStringBuilder.ToString
    End Function

    Private Sub ParseSolidInfoString(ByRef DataVersion As Integer, ByRef DataString As String,
                                     ByRef IPos As Integer)
        'Parse the solid info string and store the appropriate information into solid global data structure
        'and into the fluid solid object
        Dim iTemp As Integer
        Dim SepType As GlobalDeclarations.sepTypeEnum
        Dim bTemp As Integer

        NumSolidsAdded = 0

        GetIntegerData(DataString, IPos, SepType, NumSolidsAdded, bTemp)

        If NumSolidsAdded > 0 Then
            'get the source, if solid is from PSD, discrete solid grid, Ndefined or Ndefined fit
            GetIntegerData(DataString, IPos, SepType, iTemp, bTemp)
            FluidSolidSource = CType(iTemp, GlobalDeclarations.solidsourceEnum)

            mvarFluidSolid = Nothing
            mvarFluidSolid = New Solid

            'get the solid data
            mvarFluidSolid.ParseSolidsString(DataString, IPos)

            GetIntegerData(DataString, IPos, SepType, iTemp, bTemp)
            SolidConcentrationType = CType(iTemp, conctypeEnum)

            GetSingleData(DataString, IPos, SepType, SolidConcentration, bTemp)
            GetStringData(DataString, IPos, SepType, SolidConcentrationUnits, bTemp, True)

            GetIntegerData(DataString, IPos, SepType, iTemp, bTemp)
            OverrideViscosity = iTemp
            If OverrideViscosity Then
                GetSingleData(DataString, IPos, SepType, NewViscosity, bTemp)
                GetStringData(DataString, IPos, SepType, NewViscosityUnits, bTemp, True)
            End If

            GetIntegerData(DataString, IPos, SepType, iTemp, bTemp)
            OverrideSolidDensity = iTemp
            If OverrideSolidDensity Then
                GetSingleData(DataString, IPos, SepType, NewSolidDensityValue, bTemp)
                GetStringData(DataString, IPos, SepType, NewSolidDensityUnits, bTemp, True)

                'update the Fluid solids object
                mvarFluidSolid.OverrideDensityFlag = True
                mvarFluidSolid.OverrideDensityValue = NewSolidDensityValue
                mvarFluidSolid.OverrideDensityUnits = NewSolidDensityUnits
            End If

            GetIntegerData(DataString, IPos, SepType, iTemp, bTemp)
            OverrideD50 = iTemp
            If OverrideD50 Then
                GetSingleData(DataString, IPos, SepType, NewD50Value, bTemp)
                GetStringData(DataString, IPos, SepType, NewD50Units, bTemp, True)

                'update the Fluid solids object
                mvarFluidSolid.OverrideD50Units = NewD50Units
                mvarFluidSolid.OverrideD50 = True
                mvarFluidSolid.d50 = NewD50Value
            End If

            GetIntegerData(DataString, IPos, SepType, iTemp, bTemp)
            OverrideD85 = iTemp
            If OverrideD85 Then
                GetSingleData(DataString, IPos, SepType, NewD85Value, bTemp)
                GetStringData(DataString, IPos, SepType, NewD85Units, bTemp, True)

                'update the Fluid solids object
                mvarFluidSolid.OverrideD85Units = NewD85Units
                mvarFluidSolid.OverrideD85 = True
                mvarFluidSolid.d85 = NewD85Value
            End If

            GetIntegerData(DataString, IPos, SepType, iTemp, bTemp)
            OverrideVoVs = iTemp
            If OverrideVoVs Then
                GetSingleData(DataString, IPos, SepType, NewVoVsValue, bTemp)
                'update the Fluid solids object
                mvarFluidSolid.OverrideVoVs = True
                mvarFluidSolid.VoVs = NewVoVsValue
            End If

            GetIntegerData(DataString, IPos, SepType, iTemp, bTemp)
            OverrideMExponent = iTemp
            If OverrideMExponent Then
                GetSingleData(DataString, IPos, SepType, NewMExponentValue, bTemp)
                'update the Fluid solids object
                mvarFluidSolid.OverrideMExponent = True
                mvarFluidSolid.MExponent = NewMExponentValue
            End If

            If DataVersion >= 4 Then
                GetSingleData(DataString, IPos, SepType, VsmValue, bTemp)
                GetStringData(DataString, IPos, SepType, VsmUnits, bTemp, True)
                GetSingleData(DataString, IPos, SepType, Mu_s, bTemp)
            End If

            If DataVersion >= 5 Then
                GetSingleData(DataString, IPos, SepType, BedCb, bTemp)
                GetStringData(DataString, IPos, SepType, BedCbUnits, bTemp, True)
            End If

            If DataVersion >= 6 Then 'added 6 items to solid object as of DB version 6
                GetIntegerData(DataString, IPos, SepType, iTemp, bTemp)
                OverrideSolidBulkModulus = iTemp
                If OverrideSolidBulkModulus Then
                    GetSingleData(DataString, IPos, SepType, NewSolidBulkModulusValue, bTemp)
                    GetStringData(DataString, IPos, SepType, NewSolidBulkModulusUnits, bTemp, True)

                    'update the Fluid solids object
                    mvarFluidSolid.OverrideBulkModulusFlag = True
                    mvarFluidSolid.OverrideBulkModulusValue = NewSolidBulkModulusValue
                    mvarFluidSolid.OverrideBulkModulusUnits = NewSolidBulkModulusUnits
                End If
            End If

            If DataVersion >= 8 Then
                GetIntegerData(DataString, IPos, SepType, iTemp, bTemp)
                OverrideD100 = iTemp
                If OverrideD100 Then
                    GetSingleData(DataString, IPos, SepType, NewD100Value, bTemp)
                    GetStringData(DataString, IPos, SepType, NewD100Units, bTemp, True)

                    'update the Fluid solids object
                    mvarFluidSolid.OverrideD100Units = NewD100Units
                    mvarFluidSolid.OverrideD100 = True
                    mvarFluidSolid.d100 = NewD100Value
                End If

            End If
            If DataVersion >= 9 Then
                GetIntegerData(DataString, IPos, SepType, SedimentationVelocityModel, bTemp)
                GetIntegerData(DataString, IPos, SepType, GradientCalcModel, bTemp)

                'apparent viscosity options, added in data version 13
                ApplyApparentViscosity = False
                GetIntegerData(DataString, IPos, SepType, ApplyApparentViscosity, bTemp)
                If ApplyApparentViscosity Then
                    GetIntegerData(DataString, IPos, SepType, ApparentViscosityModel, bTemp)
                    GetSingleData(DataString, IPos, SepType, ConstantApparentViscosity, bTemp)
                    GetStringData(DataString, IPos, SepType, ConstantApparentViscosityUnits, bTemp, True)
                    ApplyHanksFriction = False
                    GetIntegerData(DataString, IPos, SepType, ApplyHanksFriction, bTemp)
                    If ApplyHanksFriction Then
                        GetSingleData(DataString, IPos, SepType, ApparentYieldStress, bTemp)
                        GetStringData(DataString, IPos, SepType, ApparentYieldStressUnits, bTemp, True)
                    End If
                End If
            End If
        End If
    End Sub

    Friend Property FluidSolid As Solid
        Get
            'solids added to a liquor base
            If EXE_Mode Then On Error Resume Next
            If mvarFluidSolid Is Nothing Then
                Exit Property
            Else
                FluidSolid = mvarFluidSolid
            End If
        End Get
        Set(ByVal Value As Solid)
            If EXE_Mode Then On Error Resume Next
            mvarFluidSolid = Value
        End Set
    End Property

    Friend ReadOnly Property NumRawDataSets As Integer
        'DESCRIPTION: Returns the number of raw data sets
        Get
            NumRawDataSets = mvarNumRawDataSets
        End Get
    End Property

    Default Public ReadOnly Property PhysicalPropertyIsUsed(
                                  ByVal propertyIndex As Integer) As Boolean
        'DESCRIPTION: Returns if thePhysicalProperty associated with the passed index is used.
        'PARAMETERS:
        '   thePhysicalProperty (I) - physical property
        Get
            Select propertyIndex
                Case 0 'thePhysicalProperty == PPROP_DENSITY
                    PhysicalPropertyIsUsed = True
                Case 1 'thePhysicalProperty == PPROP_VISCOSITY
                    PhysicalPropertyIsUsed = True
                Case 2 'thePhysicalProperty == PPROP_VAPORPRESSURE
                    If IndependentVariableType = 2 Then
                        PhysicalPropertyIsUsed = False
                    Else
                        PhysicalPropertyIsUsed = False
                    End If
                Case 3 'thePhysicalProperty == PPROP_SPECIFICHEAT
                    If IndependentVariableType = 2 Then
                        PhysicalPropertyIsUsed = False
                    Else
                        PhysicalPropertyIsUsed = False
                    End If
                Case 4 'thePhysicalProperty == PPROP_THERMALCONDUCTIVITY
                    If IndependentVariableType = 2 Then
                        PhysicalPropertyIsUsed = True
                    Else
                        PhysicalPropertyIsUsed = True
                    End If

                Case 5 'thePhysicalProperty == PPROP_ENTHALPY
                    PhysicalPropertyIsUsed = True

                Case 6 'thePhysicalProperty == PPROP_RIGIDITYCOEF
                    If IndependentVariableType = 2 Then
                        PhysicalPropertyIsUsed = True
                    Else
                        PhysicalPropertyIsUsed = False
                    End If


                Case 7 'thePhysicalProperty == PPROP_YIELDSTRESS
                    If IndependentVariableType = 2 Then
                        PhysicalPropertyIsUsed = True
                    Else
                        PhysicalPropertyIsUsed = False
                    End If


                Case 8 'thePhysicalProperty == PPROP_BULKMODULUS
                    PhysicalPropertyIsUsed = False
                Case 9 'thePhysicalProperty == PPROP_DENSITYTABLE
                    PhysicalPropertyIsUsed = False
                Case Else
                    PhysicalPropertyIsUsed = False
            End Select
        End Get
    End Property

    Public ReadOnly Property PhysicalPropertyIsPolynomial(ByVal propertyIndex As Integer) As Boolean
        'DESCRIPTION: Returns TRUE if thePhysicalProperty is a polynomial function
        'of independentVariable, otherwise FALSE. thePhysicalProperty represents a property
        'evaluated at constant pressure and independentVariable is a pressure
        'enthalpy or temperature depending on the choice of the independent variable.
        'PARAMETERS:
        '   thePhysicalProperty (I) - physical property
        Get
            Select propertyIndex
                Case 0 ' thePhysicalProperty == psUtilities.PPROP_DENSITY

                    PhysicalPropertyIsPolynomial = True

                Case 1 'thePhysicalProperty == PPROP_VISCOSITY

                    PhysicalPropertyIsPolynomial = True

                Case 2 'thePhysicalProperty == PPROP_VAPORPRESSURE

                    PhysicalPropertyIsPolynomial = False

                Case 3 'thePhysicalProperty == PPROP_SPECIFICHEAT

                    PhysicalPropertyIsPolynomial = False

                Case 4 'thePhysicalProperty == PPROP_THERMALCONDUCTIVITY

                    PhysicalPropertyIsPolynomial = True

                Case 5 'thePhysicalProperty == PPROP_ENTHALPY

                    PhysicalPropertyIsPolynomial = True

                Case 6 'thePhysicalProperty == PPROP_RIGIDITYCOEF

                    PhysicalPropertyIsPolynomial = True

                Case 7 'thePhysicalProperty == PPROP_YIELDSTRESS

                    PhysicalPropertyIsPolynomial = True

                Case 8 'thePhysicalProperty == PPROP_BULKMODULUS

                    PhysicalPropertyIsPolynomial = False

                Case 9 'thePhysicalProperty == PPROP_DENSITYTABLE

                    PhysicalPropertyIsPolynomial = False

            End Select
        End Get
    End Property

    Friend Property DensityConstant(ByVal Index As Integer) As Single
        'DESCRIPTION: Density constant at index position---density polynomial is a function of temp
        Get
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < NumDensityCurveFitConstants Then
                DensityConstant = mvarDensityConstant(Index)
            Else
                DensityConstant = 0
            End If
        End Get
		Set(ByVal Value As Single)
			' In EXE_Mode a failing statement is skipped and execution continues. A Get that fails
			' returns 0, and a Set that fails leaves the array unchanged.
			If EXE_Mode Then On Error Resume Next
			If Index >= 0 And Index < NumDensityCurveFitConstants Then
				mvarDensityConstant(Index) = Value
			End If
		End Set
    End Property

End Class
