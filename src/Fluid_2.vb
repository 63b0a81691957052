' Serializes a fluid's property settings into one comma-separated record, maintains a 1-based list
' of mixture items, copies a fluid by round-tripping another fluid's record, and evaluates
' rigidity coefficient, yield stress and bulk modulus. Each property's curve-fit type decides both
' which fields are written for it and which evaluation path the getters take: -3 sums a power
' series of stored constants, and 2 interpolates in the raw data set. The column used for that
' lookup comes from InterpolatedColumn, and tabular enthalpy and density blocks start at columns
' given by the two FirstCol functions. When EXE_Mode is set, most routines use On Error Resume
' Next, so a runtime error skips the failing statement instead of raising.
Option Strict Off
Option Explicit On

Partial Friend Class Fluid
	
    ''' <summary>
    ''' Every field after FluidName is prefixed with a comma, so field position alone identifies
    ''' each value. Where a constant list is written, a count comes first so the number of values
    ''' that follow is known. Adding, dropping or reordering an append shifts every later field.
    ''' </summary>
    Private Function BuildStandardFluidString(ByRef ExcludeSolidData As Boolean) As String
        ' q indexes constants within a curve and n indexes curves in the two-dimensional enthalpy
        ' and density tables.
        Dim q, n As Integer
        Dim LS As System.Text.StringBuilder = New Text.StringBuilder

        LS.Append(FluidName)

        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(FluidType)))
        LS.Append("," & CommonStrings.RemoveFluidComma(FluidNameAlias, "", True))
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(IndependentVariableType)))
        LS.Append("," & TemperatureUnits)
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(MaxTemp)))
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(MinTemp)))
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(MolecularWeight)))
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(Z)))
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(TC)))
        LS.Append("," & TcUnits)
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PC)))
        LS.Append("," & PcUnits)
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(AcentricFactor)))
        ' Two fixed zero fields follow the acentric factor, so the position of every later field
        ' does not depend on fluid data.
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(0)))
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(0)))

        'density
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(DensityCurveFitType)))
        LS.Append("," & DensityUnits)
        ' Only fit types -3 and -7 write a count and then that many constants; any other type
        ' writes just its type and units. For example, type -3 with 4 constants adds 5 fields
        ' after the units.
        Select Case DensityCurveFitType
            Case -3, -7
                LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NumDensityCurveFitConstants)))
                For q = 0 To NumDensityCurveFitConstants - 1
                    LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarDensityConstant(q))))
                Next 
        End Select


        'viscosity
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(ViscosityCurveFitType)))
        LS.Append("," & ViscosityUnits)
        ' Viscosity also writes constants for type -6, in the same count-then-values form as -3
        ' and -7.
        Select Case ViscosityCurveFitType
            Case -3, -7
                LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NumViscosityCurveFitConstants)))
                For q = 0 To NumViscosityCurveFitConstants - 1
                    LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarViscosityConstant(q))))
                Next q
            Case -6
                LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NumViscosityCurveFitConstants)))
                For q = 0 To NumViscosityCurveFitConstants - 1
                    LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarViscosityConstant(q))))
                Next q
        End Select


        'vapor pressure
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(VaporPressureCurveFitType)))
        LS.Append("," & VaporPressureUnits)
        ' Vapor pressure also writes constants for type -5, in the same count-then-values form.
        Select Case VaporPressureCurveFitType
            Case -3, -7
                LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NumVaporPressureCurveFitConstants)))
                For q = 0 To NumVaporPressureCurveFitConstants - 1
                    LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarVaporPressureConstant(q))))
                Next q
            Case -5
                LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NumVaporPressureCurveFitConstants)))
                For q = 0 To NumVaporPressureCurveFitConstants - 1
                    LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarVaporPressureConstant(q))))
                Next q
        End Select

        'specific heat
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(SpecificHeatCurveFitType)))
        LS.Append("," & SpecificHeatUnits)
        Select Case SpecificHeatCurveFitType
            Case -3, -7
                LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NumSpecificHeatCurveFitConstants)))
                For q = 0 To NumSpecificHeatCurveFitConstants - 1
                    LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarSpecificHeatConstant(q))))
                Next q
        End Select


        'thermal conductivit    
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(ThermalConductivityCurveFitType)))
        LS.Append("," & ThermalConductivityUnits)
        Select Case ThermalConductivityCurveFitType
            Case -3, -7
                LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NumThermalConductivityCurveFitConstants)))
                For q = 0 To NumThermalConductivityCurveFitConstants - 1
                    LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarThermalConductivityConstant(q))))
                Next q
        End Select


        'enthalpy
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(EnthalpyCurveFitType)))
        LS.Append("," & EnthalpyUnits)
        Select Case EnthalpyCurveFitType
            ' Enthalpy types 2 and -3 write pressure units, the constant count and the curve
            ' count, then a block of curves. The inner loop runs to NumEnthalpyCurveFitConstants
            ' inclusive, so each curve writes count+1 values. For example, 3 constants and 2
            ' curves write 2 × 4 = 8 values.
            Case 2, -3
                LS.Append("," & Pressure_EnthalpyUnits)
                LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NumEnthalpyCurveFitConstants)))
                LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NumPressure_EnthalpyCurves)))
                For n = 0 To NumPressure_EnthalpyCurves - 1
                    For q = 0 To NumEnthalpyCurveFitConstants
                        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarEnthalpyConstant(n, q))))
                    Next q
                Next n
        End Select

        'rest of data for table or empirical fits
        LS.Append("," & FileName)
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(RefTemp)))
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(RefEnthalpy)))
        LS.Append("," & RefEnthalpyUnits)
        ' With no raw data set object the count is forced to 0. The written count then matches the
        ' absence of a data block, and BuildDataSetData is not called on Nothing.
        If mvarRawDataSet Is Nothing Then
            mvarNumRawDataSets = 0 'just set this here as insurance
        End If

        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarNumRawDataSets)))
        If mvarNumRawDataSets > 0 Then
            ' The raw data set's own serialization is embedded inline, so its fields sit between
            ' the reference enthalpy fields and the bulk modulus fields.
            LS.Append("," & mvarRawDataSet.BuildDataSetData(True))
        End If

        'bulk modulus
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(BulkModulusCurveFitType)))
        LS.Append("," & BulkModulusUnits)
        Select Case BulkModulusCurveFitType
            Case -3, -7
                LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NumBulkModulusCurveFitConstants)))
                For q = 0 To NumBulkModulusCurveFitConstants - 1
                    LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarBulkModulusConstant(q))))
                Next 
        End Select

        'rigidity coef     
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(RigidityCoefCurveFitType)))
        LS.Append("," & RigidityCoefUnits)
        Select Case RigidityCoefCurveFitType
            ' Rigidity coefficient writes constants only for type -3; unlike most properties
            ' above, type -7 writes no constants here.
            Case -3
                LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NumRigidityCoefCurveFitConstants)))
                For q = 0 To NumRigidityCoefCurveFitConstants - 1
                    LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarRigidityCoefConstant(q))))
                Next q
        End Select

        'yield stress
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(YieldStressCurveFitType)))
        LS.Append("," & YieldStressUnits)
        Select Case YieldStressCurveFitType
            Case -3
                LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NumYieldStressCurveFitConstants)))
                For q = 0 To NumYieldStressCurveFitConstants - 1
                    LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarYieldStressConstant(q))))
                Next q
        End Select

        ' The density table block is written for every fit type, not only tabular ones. As with
        ' enthalpy, each curve writes NumDensityTableCurveFitConstants + 1 values.
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(DensityTableCurveFitType)))
        LS.Append("," & DensityTableUnits)

        LS.Append("," & Pressure_DensityUnits)
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NumDensityTableCurveFitConstants)))
        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NumPressure_DensityCurves)))
        For n = 0 To NumPressure_DensityCurves - 1
            For q = 0 To NumDensityTableCurveFitConstants
                LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarDensityTableConstant(n, q))))
            Next q
        Next n

        LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(FluidVersion)))
        ' The pressure point value and its units are written only when FluidVersion is 7 or
        ' higher.
        If FluidVersion >= 7 Then
            LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PressurePointForData)))
            LS.Append("," & PressurePointForDataUnits)
        End If


        'write out solid info after data for all other rows; the reader takes the version as a
        'solids block to follow, so an excluded block is written as one with no solids
        If ExcludeSolidData = False Then LS.Append(BuildSolidInfoString()) Else LS.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(0)))

        Return LS.ToString

    End Function


    ''' <summary>
    ''' Releases mixture entries from the highest index down to 1, then drops the array and zeroes
    ''' the count. Afterward AddMixtureItem starts again from index 1.
    ''' </summary>
    Friend Sub ClearAllMixtures()
        Dim n As Integer

        If EXE_Mode = True Then On Error Resume Next

        For n = mvarCPNumFluidsInMixture To 1 Step -1
            mvarCPMixture(n) = Nothing
        Next n

        mvarCPMixture = Nothing
        mvarCPNumFluidsInMixture = 0

    End Sub

    ''' <summary>
    ''' Grows the array by one while keeping existing entries, and puts a new CCPMixture at the new
    ''' count. Index 0 is never filled, so the array length is count + 1.
    ''' </summary>
    Friend Sub AddMixtureItem()

        If EXE_Mode = True Then On Error Resume Next

        mvarCPNumFluidsInMixture = mvarCPNumFluidsInMixture + 1

        ReDim Preserve mvarCPMixture(mvarCPNumFluidsInMixture)
        mvarCPMixture(mvarCPNumFluidsInMixture) = New Fluid_Mod.CCPMixture

    End Sub


    ''' <summary>
    ''' Removal shifts every later entry down one slot, clears the last slot and shrinks the array.
    ''' For example, with count 3 and IndexToRemove 2, entry 3 moves to slot 2, slot 3 is cleared
    ''' and the array is resized to upper bound 2. IndexToRemove is expected in 1 to count.
    ''' </summary>
    Friend Sub RemoveMixtureItem(ByRef IndexToRemove As Integer)

        Dim n As Integer

        If EXE_Mode = True Then On Error Resume Next

        For n = IndexToRemove To mvarCPNumFluidsInMixture - 1
            mvarCPMixture(n) = mvarCPMixture(n + 1)
        Next n

        mvarCPMixture(mvarCPNumFluidsInMixture) = Nothing

        mvarCPNumFluidsInMixture = mvarCPNumFluidsInMixture - 1

        If mvarCPNumFluidsInMixture > 0 Then
            ReDim Preserve mvarCPMixture(mvarCPNumFluidsInMixture)
        Else
            ' When the last item is removed the array is released rather than kept with only the
            ' unused slot 0.
            mvarCPMixture = Nothing
        End If


    End Sub

    ''' <summary>
    ''' Copies by serializing the other fluid with BuildData and parsing that text into this object,
    ''' so only what the record carries is transferred. Unit fields are then overwritten for certain
    ''' fluid types, and solids are copied separately on request.
    ''' </summary>
    Friend Sub CopyMeFromFluidData(ByRef OtherFluidObj As Fluid, Optional ByRef ExcludeSolidData As Boolean = False, Optional ByVal ExcludeNSLData As Boolean = False, Optional ByVal ViaAnalysisSetup As Boolean = False)
        Dim LS As String

        If EXE_Mode = True Then On Error Resume Next

        LS = OtherFluidObj.BuildData(ExcludeSolidData, ExcludeNSLData)
        ParseData(LS, ExcludeSolidData, ExcludeNSLData)

        ' For FluidType 4 the other fluid's temperature units are copied explicitly after parsing.
        If OtherFluidObj.FluidType = 4 Then TemperatureUnits = OtherFluidObj.TemperatureUnits 'pressure units must be local to spreadsheet

        ' For FluidType 0, density, viscosity, bulk modulus and vapor pressure units are copied
        ' from the source after parsing, overriding whatever the parse set.
        If OtherFluidObj.FluidType = 0 Then 'as of E11 density, viscosity, bulk modulus, and vp units are global to all empirical data in spreadsheet
            DensityUnits = OtherFluidObj.DensityUnits
            ViscosityUnits = OtherFluidObj.ViscosityUnits
            BulkModulusUnits = OtherFluidObj.BulkModulusUnits
            VaporPressureUnits = OtherFluidObj.VaporPressureUnits
        End If


        ' Solids data is copied only for the analysis-setup path.
        If ViaAnalysisSetup Then CopyMeFromSolidsData(OtherFluidObj)

    End Sub

    ''' <summary>
    ''' Cleanup releases the mixture list and the raw data set.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()

        ClearAllMixtures()
        DestroyRawDataSet()

    End Sub
    ''' <summary>
    ''' Type -3 evaluates the sum of c(q) × SolidConc^q. For example, constants 1, 2, 3 at SolidConc
    ''' 0.5 give 1 + 1 + 0.75 = 2.75. Type 2 interpolates in the raw data column for property index
    ''' 6. Any other type returns 0.
    ''' </summary>
    Friend Function GetRigidityCoefValue(ByRef SolidConc As Single) As Single
        Dim q As Integer
        Dim tempRigidityCoef As Single

        If EXE_Mode = True Then On Error Resume Next

        Select Case RigidityCoefCurveFitType
            Case -3 'empirical curve fit type
                tempRigidityCoef = 0
                ' This loop reads the backing field mvarNumRigidityCoefCurveFitConstants, not the
                ' property used when serializing.
                For q = 0 To mvarNumRigidityCoefCurveFitConstants - 1
                    tempRigidityCoef = tempRigidityCoef + mvarRigidityCoefConstant(q) * SolidConc ^ q
                Next
                GetRigidityCoefValue = tempRigidityCoef
            Case 2 'tabular fit type
                GetRigidityCoefValue = mvarRawDataSet.GetInterpolatedValue(SolidConc, InterpolatedColumn(6), True, False, 0)
            Case Else
        End Select

    End Function


    ''' <summary>
    ''' Same scheme as the rigidity coefficient: a power series in SolidConc for type -3,
    ''' interpolation in column InterpolatedColumn(7) for type 2, and 0 otherwise. The sum is
    ''' accumulated directly in the function's return value, which is why it is zeroed first.
    ''' </summary>
    Friend Function GetYieldStressValue(ByVal SolidConc As Single) As Single
        Dim q As Integer

        If EXE_Mode = True Then On Error Resume Next

        Select Case YieldStressCurveFitType
            Case -3 'empirical curve fit type
                GetYieldStressValue = 0 'first, set to zero
                For q = 0 To mvarNumYieldStressCurveFitConstants - 1
                    GetYieldStressValue = GetYieldStressValue + mvarYieldStressConstant(q) * SolidConc ^ q
                Next
            Case 2 'tabular fit type
                GetYieldStressValue = mvarRawDataSet.GetInterpolatedValue(SolidConc, InterpolatedColumn(7), True, False, 0)

            Case Else
        End Select

    End Function

    ''' <summary>
    ''' Type -3 is a power series in Temperature in the fluid's own units, and type 2 interpolates
    ''' column InterpolatedColumn(5). Type -7 works in Kelvin and returns 10 raised to the fitted
    ''' expression. Any other type gives 0 before the solids step.
    ''' </summary>
    Friend Function GetBulkModulusValue(ByRef Temperature As Single, Optional ByRef IncludeSolids As Boolean = True) As Single
        Dim q As Integer
        Dim tempTemp As Single

        If EXE_Mode = True Then On Error Resume Next

        Select Case BulkModulusCurveFitType
            Case -3 'empirical curve fit type
                GetBulkModulusValue = 0 'first, set to zero
                For q = 0 To mvarNumBulkModulusCurveFitConstants - 1
                    GetBulkModulusValue = GetBulkModulusValue + mvarBulkModulusConstant(q) * Temperature ^ q
                Next
            Case 2 'tabular fit type
                GetBulkModulusValue = mvarRawDataSet.GetInterpolatedValue(Temperature, InterpolatedColumn(5), True, False, 0)
            Case -7
                ' The -7 form needs an absolute temperature because it divides by T and takes
                ' log10(T), so other units are converted to Kelvin first.
                If TemperatureUnits <> "deg. K" Then
                    tempTemp = ConvertTemperature(Temperature, TemperatureUnits, "deg. K")
                Else
                    tempTemp = Temperature
                End If
                If tempTemp > 0 Then 'making sure temperature is above absolute zero
                    ' The exponent is A + B/T + C·log10(T) + D·T + E·T². For example, A = 2 with
                    ' all other constants 0 gives 10^2 = 100. Non-positive Kelvin temperatures
                    ' return 0 instead, avoiding log of zero or a negative.
                    GetBulkModulusValue = mvarBulkModulusConstant(0) + mvarBulkModulusConstant(1) / tempTemp + mvarBulkModulusConstant(2) * System.Math.Log10(tempTemp) + _
                    mvarBulkModulusConstant(3) * tempTemp + mvarBulkModulusConstant(4) * tempTemp ^ 2
                    GetBulkModulusValue = 10 ^ GetBulkModulusValue
                Else
                    GetBulkModulusValue = 0
                End If
            Case Else
        End Select

        ' The solid adjustment applies to the result of any fit type, but only when IncludeSolids
        ' is set and SolidMassFraction is positive. It receives the temperature in the fluid's
        ' original units, not the converted Kelvin value.
        If (IncludeSolids = True And SolidMassFraction > 0) Then GetBulkModulusValue = GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyBulkModulus, GetBulkModulusValue, Me.BulkModulusUnits, Temperature, TemperatureUnits)


    End Function

    ''' <summary>
    ''' Density table columns follow directly after the enthalpy table columns. For example, with 3
    ''' pressure-enthalpy curves this gives 6 + 3 = 9.
    ''' </summary>
    Friend Function GetDensityTableRawDataFirstCol() As Integer 'used for indexing rawdata set in tabular density fits
        GetDensityTableRawDataFirstCol = GetEnthalpyTableRawDataFirstCol() + mvarNumPressure_EnthalpyCurves

    End Function

    Friend Function InterpolatedColumn(ByRef propertyIndex As Integer) As Integer
        '----------------------------------------------------------------------------------------------
        ' returns column index of property in raw data set given a property index (col number in table)
        '----------------------------------------------------------------------------------------------
        '
        ' property indexes
        ' ----------------
        ' density =             0
        ' viscosity =           1
        ' vapor pressure =      2
        ' specific heat =       3
        ' thermal conductivity= 4
        ' bulk modulus =        5
        ' rigidity coef =       6
        ' yield stress =        7

        Select Case Me.IndependentVariableType
            ' For independent variable types 0 and 1, density and viscosity map to columns 1 and
            ' 2. Thermal conductivity and bulk modulus map to columns 3 and 4 in I4 format,
            ' otherwise to 5 and 6. Property indexes not listed return 0.
            Case 0, 1
                Select Case propertyIndex
                    Case 0
                        InterpolatedColumn = 1
                    Case 1
                        InterpolatedColumn = 2
                    Case 4
                        If Me.IsI4FluidFormat() Then
                            InterpolatedColumn = 3
                        Else
                            InterpolatedColumn = 5
                        End If
                    Case 5
                        If Me.IsI4FluidFormat() Then
                            InterpolatedColumn = 4
                        Else
                            InterpolatedColumn = 6
                        End If
                End Select

            ' For type 2, only density, viscosity, bulk modulus, rigidity coefficient and yield
            ' stress map, to columns 1 to 5. The rigidity and yield stress getters therefore get a
            ' nonzero column only under this type.
            Case 2
                Select Case propertyIndex
                    Case 0
                        InterpolatedColumn = 1
                    Case 1
                        InterpolatedColumn = 2
                    Case 5
                        InterpolatedColumn = 3
                    Case 6
                        InterpolatedColumn = 4
                    Case 7
                        InterpolatedColumn = 5
                End Select
            Case Else

        End Select

    End Function

    ''' <summary>
    ''' Enthalpy table columns always begin at column 6; the density table start is derived from
    ''' this value.
    ''' </summary>
    Friend Function GetEnthalpyTableRawDataFirstCol() As Integer 'used for indexing rawdata set in tabular enthalpy fits
        GetEnthalpyTableRawDataFirstCol = 6
    End Function

    ''' <summary>
    ''' An index outside 1 to NumSolidsObjs resets to an empty Solid and zeroes both solid
    ''' fractions. A valid index instead copies that solids object through its string form, leaving
    ''' the fractions unchanged.
    ''' </summary>
    Friend Sub ResetSolidObj(ByRef ObjIndex As Integer)
        Dim p As Integer, tempStr As String

        If EXE_Mode = True Then On Error Resume Next

        If ObjIndex <= 0 Or ObjIndex > NumSolidsObjs Then
            mvarFluidSolid = Nothing
            mvarFluidSolid = New Solid
            SolidMassFraction = 0
            SolidVolFraction = 0
            Exit Sub

        End If

        mvarFluidSolid = Nothing
        mvarFluidSolid = New Solid

        tempStr = SolidsObj(ObjIndex).BuildSolidsString()
        ' p is the parse position in tempStr and starts at the first character.
        p = 1
        mvarFluidSolid.ParseSolidsString(tempStr, p)


    End Sub

End Class
