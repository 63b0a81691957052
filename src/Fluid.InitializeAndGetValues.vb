Option Strict Off
Option Explicit On

Partial Friend Class Fluid

#Region "Local Member Variables"

    'INPUT PROPERTIES

    Friend IndependentVariableType As Integer '0=temperature, 1=pressure

    '8/21/2010: NOTE!!!
    'the pressure units here should be changed to more closely
    'match the IB routines for fluid properties that calculation  pressure units by index.
    'However, the change here will breal the old files.  That will have to change to.
    Friend DensityUnits As String
    Friend ViscosityUnits As String
    Friend VaporPressureUnits As String
    Friend SpecificHeatUnits As String
    Friend ThermalConductivityUnits As String
    Friend RigidityCoefUnits As String
    Friend YieldStressUnits As String
    Friend BulkModulusUnits As String
    Friend DensityTableUnits As String

    'New curve types added here

    Friend RefTemp As Single
    Friend RefEnthalpy As Single
    Friend RefEnthalpyUnits As String
    Friend EnthalpyUnits As String
    Friend Pressure_EnthalpyUnits As String
    Friend Pressure_DensityUnits As String

    Friend MolecularWeight As Single
    Friend Z As Single
    Friend TcUnits As String
    Friend PcUnits As String
    Friend AcentricFactor As Single
    Friend StateModel_NOTUSED As Integer
    Friend EnthalpyModel_NOTUSED As Integer

    '5/28/2002:
    'Fluid version number - used to track changes to the various fluid property
    'curve fits or rawdata.
    'The version number for the fluid should match the version of the
    'curvefit that is used by the code at the time of calculation.
    '4/13/2005:
    'At this point we want to make a distinction between curvefits
    'used for different code sides.

    Friend PressurePointForData As Single
    Friend PressurePointForDataUnits As String


    'Bayer related properties.
    Friend BayerLiquorUnits As String
    Friend BayerTA As Single
    Friend BayerTC As Single
    Friend BayerA As Single
    Friend BayerCl As Single
    Friend BayerSO4 As Single
    Friend BayerTOC As Single

    Friend NumSolidsAdded As Integer


    'These properties are used to override curvefit constants set for particular
    'fluid properties (primarily solids).

    'Used to override the current viscosity value generated using the
    'curve fit values specified in the solid property file.

    'The units of the new viscosity value.


    '7/14/00:

    '11/6/2003 equivalent of override viscosity for the solid relative viscosity exponent

    Friend RefPropComposition() As Double

#End Region

#Region "Private Methods"

    Private Sub Class_Initialize_Renamed()

        ' In EXE_Mode a failing statement is skipped and the rest still run. That field keeps its
        ' .NET default (0 or Nothing) rather than the value set here.
        If EXE_Mode Then
            On Error Resume Next
        End If

        ' Declare a few local counter variables
        Dim i As Integer
        Dim j As Integer

        FluidType = 1

        ''Zero off string values.
        FluidName = "None"
        ' Copied after FluidName is set, so a new fluid's alias is also "None".
        FluidNameAlias = FluidName
        TemperatureUnits = "None"
        MaxTemp = 0.0!
        MinTemp = 0.0!

        IndependentVariableType = 0 '0=temperature, 1=pressure
        ''Zero off string values.
        ViscosityUnits = "None"
        ViscosityEquation = "None"
        SpecificHeatUnits = "None"
        SpecificHeatEquation = "None"
        ThermalConductivityUnits = "None"
        ThermalConductivityEquation = "None"
        DensityUnits = "None"
        DensityEquation = "None"
        VaporPressureUnits = "None"
        VaporPressureEquation = "None"
        EnthalpyUnits = "None"
        Pressure_EnthalpyUnits = "None"
        DensityTableUnits = "None"
        Pressure_DensityUnits = "None"

        RigidityCoefUnits = "None"
        YieldStressUnits = "None"
        BulkModulusUnits = "None"

        'Set all curve fit types to "None" for the current fluid
        DensityCurveFitType = -3
        ViscosityCurveFitType = -3
        VaporPressureCurveFitType = -3
        SpecificHeatCurveFitType = -3
        ThermalConductivityCurveFitType = -3
        EnthalpyCurveFitType = -3
        RigidityCoefCurveFitType = -3
        YieldStressCurveFitType = -3
        BulkModulusCurveFitType = -3
        DensityTableCurveFitType = -3
        ' ReDim x(n) makes n + 1 elements, indices 0 to n, so each array has one slot beyond its
        ' count. The polynomial loops read only indices 0 to count - 1, but the log-form fits read
        ' fixed indices whatever the count.
        ReDim mvarDensityConstant(mvarNumDensityCurveFitConstants)
        ReDim mvarViscosityConstant(NumViscosityCurveFitConstants)
        ReDim mvarVaporPressureConstant(NumVaporPressureCurveFitConstants)
        ReDim mvarSpecificHeatConstant(NumSpecificHeatCurveFitConstants)
        ReDim mvarThermalConductivityConstant(NumThermalConductivityCurveFitConstants)
        ReDim mvarEnthalpyConstant(NumPressure_EnthalpyCurves, NumEnthalpyCurveFitConstants)
        ReDim mvarRigidityCoefConstant(NumRigidityCoefCurveFitConstants)
        ReDim mvarYieldStressConstant(NumYieldStressCurveFitConstants)
        ReDim mvarBulkModulusConstant(NumBulkModulusCurveFitConstants)
        '10/20/2003:
        ReDim mvarDensityTableConstant(NumPressure_DensityCurves, NumDensityTableCurveFitConstants)

        'Zero off shared properties.
        MolecularWeight = 0.0!
        Z = 0.0!
        TcUnits = "None"
        PcUnits = "None"
        AcentricFactor = 0.0!
        StateModel_NOTUSED = 0
        EnthalpyModel_NOTUSED = 0

        'Zero off curve fits' constants.
        For i = 0 To mvarNumDensityCurveFitConstants - 1
            mvarDensityConstant(i) = 0.0!
        Next i

        For i = 0 To mvarNumViscosityCurveFitConstants - 1
            mvarViscosityConstant(i) = 0.0!
        Next i

        For i = 0 To mvarNumVaporPressureCurveFitConstants - 1
            mvarVaporPressureConstant(i) = 0.0!
        Next i

        For i = 0 To mvarNumSpecificHeatCurveFitConstants - 1
            mvarSpecificHeatConstant(i) = 0.0!
        Next i

        For i = 0 To mvarNumThermalConductivityCurveFitConstants - 1
            mvarThermalConductivityConstant(i) = 0.0!
        Next i

        'UPGRADE_WARNING: Lower bound of array mvarEnthalpyConstant was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AEF1-47AE-96B1-844F5880F966"'
        For j = 0 To mvarNumPressure_EnthalpyCurves - 1
            For i = 0 To mvarNumEnthalpyCurveFitConstants - 1
                mvarEnthalpyConstant(j, i) = 0.0!
            Next i
        Next j
        'UPGRADE_WARNING: Lower bound of array mvarDensityTableConstant was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AEF1-47AE-96B1-844F5880F966"'
        For j = 0 To mvarNumPressure_DensityCurves - 1
            For i = 0 To mvarNumDensityTableCurveFitConstants - 1
                mvarDensityTableConstant(j, i) = 0.0!
            Next i
        Next j

        ' for these new curve fits
        For i = 0 To mvarNumRigidityCoefCurveFitConstants - 1
            mvarRigidityCoefConstant(i) = 0.0!
        Next i

        For i = 0 To mvarNumYieldStressCurveFitConstants - 1
            mvarYieldStressConstant(i) = 0.0!
        Next i

        For i = 0 To mvarNumBulkModulusCurveFitConstants - 1
            mvarBulkModulusConstant(i) = 0.0!
        Next i


        'Zero/Bad off reference temp and enthalpy.
        RefTemp = -99999.0!
        RefEnthalpy = 0.0!
        RefEnthalpyUnits = "None"

        'Set the fluid file name to "None" for new fluids.
        FileName = "None"

        ' The mixture count starts at 0 while CPMixtureNumber starts at 1.
        mvarCPNumFluidsInMixture = 0
        CPFluid_IR = 0
        CPMixtureNumber = 1

        'Newly initialized fluids have no raw data assigned to them.
        mvarNumRawDataSets = 0

        '9/9/02:
        'Default pressure used for data.
        PressurePointForData = 0.0!
        PressurePointForDataUnits = "None"

        NSLScaleDataUsed = 0
        ' NSLScaleData always exists after construction, even though NSLScaleDataUsed starts at 0.
        NSLScaleData = New RawDataSet

        NSLScaleData.ResetNumYGroups(2)

        NSLScaleIDUnits = "None"


        'Another usee of this version property is to enable various calculations
        'and data to happen based on the version that is currently being used.
        'I.e. old fluid file versions would enable retro calculation/import/export
        'of old fluid/rawdata/curvefit to be used or manipulated if needed.

        ' previous versions "3" - no version variable existed.
        ' version "4" - adds new properties to fluid rawdatasets.
        '    (we did not know we were doing this, then added this variable
        '    to be able to track it.)
        ' version "5" - added states to control going from enthalpy
        '    egenously.
        '          -> also added Solids issues dealing with NSL.
        ' Version "6" 10/30/02
        '    updated to be compatible with version 2.4.4 update
        '    with removal of default data values...
        ' Version "7" adds to the fluid object the file version number for
        ' each respective code base.

        'New CP version number added for the new coolprop calculation routines.

        'Older versions are not compatible to be read into the newer versions
        'without being altered so that they are compatible.
        '8/31/2010: don't think so
        ' Version "8" upgrade for FluidVersion to 142 changed to 8.
        ' used to avoid old value of viscosity usage for computing velocity
        '   during NSL calculations.
        FluidVersion = 9
        StmCalcDataVersion = 9
        CPDataVersion = 9
        RPDataVersion = 9

        'Bayer related properties.
        BayerLiquorUnits = "gram/liter"
        BayerTA = 0.0!
        BayerTC = 0.0!
        BayerA = 0.0!
        BayerCl = 0.0!
        BayerSO4 = 0.0!
        BayerTOC = 0.0!

        NumSolidsAdded = 0

        FluidSolidSource = GlobalDeclarations.solidsourceEnum.solidsourceNone

        ' A Solid instance always exists after construction, even while FluidSolidSource is None.
        mvarFluidSolid = New Solid
        SolidConcentrationType = conctypeEnum.conctypeVolFraction
        SolidConcentration = 0.0!
        SolidConcentrationUnits = "None"

        OverrideViscosity = 0

        NewViscosityUnits = "None"


        OverrideSolidDensity = 0

        NewSolidDensityUnits = "None"


        OverrideD50 = 0

        NewD50Units = "None"


        OverrideD85 = 0

        NewD85Units = "None"

        OverrideD100 = 0


        NewD100Units = "None"

        '7/14/00:
        OverrideSolidBulkModulus = 0
        NewSolidBulkModulusUnits = "None"


        OverrideVoVs = 0
        OverrideMExponent = 0
        ' These start at -1 rather than 0, marking them as not supplied.
        NewMExponentValue = -1.0!
        VsmValue = -1.0!
        VsmUnits = "None"


        Mu_s = 0.0!

        BedCb = 0.0!
        BedCbUnits = "None"

        SolidMassFraction = 0.0!
        SolidVolFraction = 0.0!

    End Sub

    'UPGRADE_NOTE: Class_Initialize was upgraded to Class_Initialize_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Friend Sub New()
        MyBase.New()
        ' Sized before Class_Initialize_Renamed runs, so the array exists from construction. A
        ' bound of 20 gives 21 entries, indices 0 to 20.
        ReDim RefPropComposition(20)
        Class_Initialize_Renamed()
    End Sub


#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Temperature is in the fluid's TemperatureUnits. Only the log-form fit converts it to kelvin.
    ''' </summary>
    Friend Function GetDensityValue(ByRef Temperature As Single,
                                    Optional ByRef IncludeSolids As Boolean = True) As Single

        ' In EXE_Mode a run-time error is swallowed and execution resumes at the next statement.
        ' The function then returns whatever was assigned so far, or 0 if nothing was.
        If EXE_Mode Then
            On Error Resume Next
        End If

        'If the current flud info is the dummy data, then neither raw or curve fit
        'information was provided to the program so simply use the MSDS info.
        'Otherwise (that is if raw data or curve fit data is provided) then use it.
        If FluidType = 5 Then
        Else

            'Use the proper calculation based on the type of density data is available
            'for the fluid.
            Select Case DensityCurveFitType

                ' Polynomial sum c(i) * T ^ i in TemperatureUnits, with no kelvin conversion, so
                ' the constants must have been fitted in those units. With constants 1000 and -0.5
                ' at T = 20 the result is 1000 - 10 = 990. A count of 0 gives 0. Fit types not
                ' listed here leave the result at 0.
                Case -3
                    GetDensityValue = 0.0!
                    For i As Integer = 0 To mvarNumDensityCurveFitConstants - 1
                        GetDensityValue += (mvarDensityConstant(i) * (Temperature ^ i))
                    Next i

                Case 2
                    GetDensityValue = mvarRawDataSet.GetInterpolatedValue(Temperature, InterpolatedColumn(0), True, False, 0)

                Case -7
                    Dim TemperatureValue As Single


                    'Database algorithms and curve fit constants are based on deg. K,
                    'therefore we must convert the temperature to deg. K
                    'converted to deg, K since the curvefit algorithm is based on deg. K
                    If TemperatureUnits <> "deg. K" Then
                        TemperatureValue = ConvertTemperature(Temperature, TemperatureUnits, "deg. K")
                    Else
                        TemperatureValue = Temperature
                    End If

                    ' Kelvin must be positive because the fit divides by T and takes log10(T).
                    ' Zero or below returns 0.
                    If TemperatureValue > 0.0 Then
                        ' The fit is log10(rho) = c0 + c1 / T + c2 log10(T) + c3 T + c4 T^2, with
                        ' T in kelvin. It reads constants 0 to 4 regardless of the stored count,
                        ' so the array must hold at least five entries. With c0 = 3 and the rest 0
                        ' the result is 10 ^ 3 = 1000.
                        GetDensityValue = _
                        CSng(mvarDensityConstant(0) + mvarDensityConstant(1) / _
                                   TemperatureValue + mvarDensityConstant(2) * Math.Log10(CDbl(TemperatureValue)) + _
                                   mvarDensityConstant(3) * TemperatureValue + mvarDensityConstant(4) * (TemperatureValue ^ 2))

                        ' The power is taken in Double and narrowed to Single on assignment.
                        ' Exponents above about 38.5 exceed the Single range.
                        GetDensityValue = 10 ^ GetDensityValue
                    Else
                        GetDensityValue = 0.0!
                    End If

            End Select
        End If

        'If this fluid is a slurry and concentration of solids
        'determine the effect on the density of the solution.
        If IncludeSolids And SolidMassFraction > 0.0! Then
            GetDensityValue = GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyDensity, GetDensityValue, DensityUnits, Temperature, TemperatureUnits)
        End If

    End Function

    Friend Function GetViscosityValue(ByRef Temperature As Single, Optional ByVal IncludeSolids As Boolean = True) As Single
        Dim TemperatureValue As Single

        If EXE_Mode Then

            On Error Resume Next
        End If
        If FluidType = 5 Then
        Else

            'Use the proper calculation based on the type of viscosity data is available
            'for the fluid.

            Select Case ViscosityCurveFitType

                Case -3
                    GetViscosityValue = 0.0!
                    For i As Integer = 0 To mvarNumViscosityCurveFitConstants - 1
                        GetViscosityValue += (mvarViscosityConstant(i) * (Temperature ^ i))
                    Next i

                Case 2
                    GetViscosityValue = mvarRawDataSet.GetInterpolatedValue(Temperature, InterpolatedColumn(1), True, False, 0)

                Case -6
                    'Database algorithms and curve fit constants are based on deg. K,
                    'therefore we must convert the temperature to deg. K
                    'converted to deg, K since the curvefit algorithm is based on deg. K
                    If TemperatureUnits <> "deg. K" Then
                        TemperatureValue = ConvertTemperature(Temperature, TemperatureUnits, "deg. K")
                    Else
                        TemperatureValue = Temperature
                    End If

                    If TemperatureValue > 0.0 Then
                        ' Four-constant form log10(mu) = c0 + c1 / T + c2 T + c3 T^2, with no log
                        ' term. With c1 = 500 and the rest 0 at T = 250 K, the exponent is 2 and
                        ' the result is 100.
                        GetViscosityValue = _
                        CSng(mvarViscosityConstant(0) + mvarViscosityConstant(1) / _
                        TemperatureValue + mvarViscosityConstant(2) * TemperatureValue + _
                        mvarViscosityConstant(3) * (TemperatureValue ^ 2))

                        GetViscosityValue = 10 ^ GetViscosityValue
                    Else
                        GetViscosityValue = 0.0!
                    End If

                Case -7
                    If TemperatureUnits <> "deg. K" Then
                        TemperatureValue = ConvertTemperature(Temperature, TemperatureUnits, "deg. K")
                    Else
                        TemperatureValue = Temperature
                    End If

                    If TemperatureValue > 0.0 Then
                        ' Same five-constant form as density Case -7, so at least five constants
                        ' must be present.
                        GetViscosityValue = _
                        CSng(mvarViscosityConstant(0) + mvarViscosityConstant(1) / _
                        TemperatureValue + mvarViscosityConstant(2) * Math.Log10(CDbl(TemperatureValue)) + _
                        mvarViscosityConstant(3) * TemperatureValue + _
                        mvarViscosityConstant(4) * (TemperatureValue ^ 2))

                        GetViscosityValue = 10 ^ GetViscosityValue
                    Else
                        GetViscosityValue = 0.0!
                    End If

                ' Cases -5 and -4 compute nothing, so viscosity from these fits is 0 before the
                ' solids step.
                Case -5
                    'curve fit for liquid sodium

                Case -4
                    'curve fit for Lead Bismuth

            End Select
        End If
        'If this fluid is a slurry and there are solids associated
        'with it then determine the effective viscosity using
        'empirical modeling algorithms.
        If IncludeSolids Then
            GetViscosityValue = GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyViscosity,
                                               GetViscosityValue,
                                               ViscosityUnits,
                                               Temperature,
                                               TemperatureUnits)
        End If

    End Function

    ''' <summary>
    ''' This getter has no FluidType 5 check and no solids adjustment. Unlisted fit types, and -6
    ''' and -4, return 0.
    ''' </summary>
    Friend Function GetVaporPressureValue(ByRef Temperature As Single) As Single
        ' The sum accumulates in Double and is narrowed to Single only once, at the end.
        Dim VaporPressureValue As Double
        Dim TemperatureValue As Single

        If EXE_Mode Then

            On Error Resume Next
        End If

        'Use the proper calculation based on the type of vapor pressure data is available
        'for the fluid.
        Select Case VaporPressureCurveFitType

            Case -3
                VaporPressureValue = 0.0
                For i As Integer = 0 To mvarNumVaporPressureCurveFitConstants - 1
                    VaporPressureValue += (mvarVaporPressureConstant(i) * (Temperature ^ i))
                Next i

            Case 2
                VaporPressureValue = mvarRawDataSet.GetInterpolatedValue(Temperature, InterpolatedColumn(4), True, False, 0)

            Case -5
                'old formula
                'range for below curve fit is given in K, therefore the
                'temperature must be converted to deg. K for com[putations
                'to work.

                If TemperatureUnits <> "deg. K" Then
                    TemperatureValue = ConvertTemperature(Temperature, TemperatureUnits, "deg. K")
                Else
                    TemperatureValue = Temperature
                End If

                'curve fit for vapor pressure for water (from the ASME steam tables)
                If TemperatureValue > 0.0 Then
                    ' The factor 0.434294 turns ln(T) into log10(T), so constant 2 means the same
                    ' here as in Case -7. For T = 1000 K, ln(T) = 6.9078, so the term becomes 3.0
                    ' times constant 2.
                    VaporPressureValue = CDbl(mvarVaporPressureConstant(0) + _
                                                 mvarVaporPressureConstant(1) / TemperatureValue + _
                                                 0.434294 * mvarVaporPressureConstant(2) * _
                                                 Math.Log(TemperatureValue) + mvarVaporPressureConstant(3) * TemperatureValue)
                    ' The squared term is added only when the count is exactly 5, so a
                    ' four-constant fit never reads constant 4. Case -7 below reads it
                    ' unconditionally.
                    If NumVaporPressureCurveFitConstants = 5 Then
                        VaporPressureValue = VaporPressureValue + mvarVaporPressureConstant(4) * (TemperatureValue ^ 2)
                    End If

                    VaporPressureValue = (10 ^ VaporPressureValue)
                Else
                    VaporPressureValue = 0.0
                End If


            Case -7
                'same as -5 except its log10 backwards compatibility is prettty cool
                If TemperatureUnits <> "deg. K" Then
                    TemperatureValue = ConvertTemperature(Temperature, TemperatureUnits, "deg. K")
                Else
                    TemperatureValue = Temperature
                End If

                'curve fit for vapor pressure for water (from the ASME steam tables)
                If TemperatureValue > 0.0 Then
                    ' Reads constant 4 unconditionally, so the array must hold at least five
                    ' entries. Unlike Case -5, log10 is called directly.
                    VaporPressureValue = CDbl(mvarVaporPressureConstant(0) + _
                                                 mvarVaporPressureConstant(1) / TemperatureValue + _
                                                 mvarVaporPressureConstant(2) * Math.Log10(TemperatureValue) + _
                                                 mvarVaporPressureConstant(3) * TemperatureValue + _
                                                 mvarVaporPressureConstant(4) * (TemperatureValue ^ 2))

                    VaporPressureValue = (10 ^ VaporPressureValue)
                Else
                    VaporPressureValue = 0.0
                End If


            Case -6
                ' polynomial

            Case -4
                'curve fit for vapor pressure for Kalina Fluid

        End Select

        GetVaporPressureValue = CSng(VaporPressureValue)

    End Function

    ''' <summary>
    ''' Solids are applied only when IncludeSolids is True and SolidMassFraction is above 0.
    ''' </summary>
    Friend Function GetSpecificHeatValue(ByRef Temperature As Single,
                                         Optional ByRef IncludeSolids As Boolean = True) As Single
        Dim TemperatureValue As Single


        If EXE_Mode Then
            On Error Resume Next
        End If

        'If the current fluid info is the dummy data, then neither raw or curve fit
        'information was provided to the program so simply use the MSDS info.
        'Otherwise (that is if raw data or curve fit data is provided) then use it.
        If FluidType = 5 Then
        Else

            'Use the proper calculation based on the type of specific heat data
            'is available for the fluid.


            Select Case SpecificHeatCurveFitType

                Case -3
                    GetSpecificHeatValue = 0.0!
                    For i As Integer = 0 To mvarNumSpecificHeatCurveFitConstants - 1
                        GetSpecificHeatValue += (mvarSpecificHeatConstant(i) * (Temperature ^ i))
                    Next i

                Case 2
                    GetSpecificHeatValue = mvarRawDataSet.GetInterpolatedValue(Temperature, InterpolatedColumn(2), True, False, 0)
                Case -7
                    'Use approximation based on curve fit data.

                    'Database algorithms and curve fit constants are based on deg. K,
                    'therefore we must convert the temperature to deg. K
                    'converted to deg, K since the curvefit algorithm is based on deg. K
                    If TemperatureUnits <> "deg. K" Then
                        TemperatureValue = ConvertTemperature(Temperature, TemperatureUnits, "deg. K")
                    Else
                        TemperatureValue = Temperature
                    End If

                    If TemperatureValue > 0.0 Then
                        ' Same form as density Case -7. With c0 = 0.5 and the rest 0 the result is
                        ' 10 ^ 0.5, about 3.162.
                        GetSpecificHeatValue = _
                        CSng(mvarSpecificHeatConstant(0) + _
                                   mvarSpecificHeatConstant(1) / TemperatureValue + _
                                   mvarSpecificHeatConstant(2) * Math.Log10(CDbl(TemperatureValue)) + _
                                   mvarSpecificHeatConstant(3) * TemperatureValue + _
                                   mvarSpecificHeatConstant(4) * (TemperatureValue ^ 2))

                        GetSpecificHeatValue = 10 ^ GetSpecificHeatValue

                    Else
                        GetSpecificHeatValue = 0.0!
                    End If

            End Select
        End If

        'If there is solid concentration active then determine its effect
        'on the specific heat of the solution.
        If IncludeSolids And SolidMassFraction > 0.0! Then
            GetSpecificHeatValue = GetSolidEffect(fluidPropertyTypeEnum.fluidPropertySpecificHeat, GetSpecificHeatValue, SpecificHeatUnits, Temperature, TemperatureUnits)
        End If

    End Function

    ''' <summary>
    ''' Solids are applied only when IncludeSolids is True and SolidVolFraction is above 0.
    ''' </summary>
    Friend Function GetThermalConductivityValue(ByRef Temperature As Single,
                                                Optional ByRef IncludeSolids As Boolean = True) As Single
        Dim TemperatureValue As Single

        If EXE_Mode Then

            On Error Resume Next
        End If

        'If the current fluid info is the dummy data, then neither raw or curve fit
        'information was provided to the program so simply use the MSDS info.
        'Otherwise (that is if raw data or curve fit data is provided) then use it.
        If FluidType = 5 Then
        Else

            'Use the proper calculation based on the type of thermal conductivity
            'data is available for the fluid.

            Select Case ThermalConductivityCurveFitType


                Case -3
                    GetThermalConductivityValue = 0.0!
                    For i As Integer = 0 To mvarNumThermalConductivityCurveFitConstants - 1
                        GetThermalConductivityValue += (mvarThermalConductivityConstant(i) * (Temperature ^ i))
                    Next i
                Case 2
                    GetThermalConductivityValue = mvarRawDataSet.GetInterpolatedValue(Temperature, InterpolatedColumn(3), True, False, 0)

                Case -7
                    'Use approximation based on curve fit data.

                    'Database algorithms and curve fit constants are based on deg. K,
                    'therefore we must convert the temperature to deg. K
                    'converted to deg, K since the curvefit algorithm is based on deg. K
                    If TemperatureUnits <> "deg. K" Then
                        TemperatureValue = ConvertTemperature(Temperature, TemperatureUnits, "deg. K")
                    Else
                        TemperatureValue = Temperature
                    End If

                    If TemperatureValue > 0.0 Then
                        ' Same five-constant log form as the other Case -7 fits, with T in kelvin
                        ' and T > 0 required.
                        GetThermalConductivityValue = _
                        CSng(mvarThermalConductivityConstant(0) + mvarThermalConductivityConstant(1) _
                        / TemperatureValue + mvarThermalConductivityConstant(2) * Math.Log10(CDbl(TemperatureValue)) _
                        + mvarThermalConductivityConstant(3) * TemperatureValue + mvarThermalConductivityConstant(4) _
                        * (TemperatureValue ^ 2))

                        GetThermalConductivityValue = 10 ^ GetThermalConductivityValue
                    Else
                        GetThermalConductivityValue = 0.0!
                    End If

            End Select
        End If

        'If there is solid concentration active then determine its effect
        'on the thermal conductivity of the solution.
        If IncludeSolids And SolidVolFraction > 0.0! Then
            GetThermalConductivityValue = GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyConductivity, GetThermalConductivityValue, ThermalConductivityUnits, Temperature, TemperatureUnits)
        End If

    End Function

#End Region

End Class
