' Fills this Fluid's fields from one delimited definition string by reading items strictly in
' sequence, with IPos as the shared cursor passed to GetStringData, GetIntegerData and
' GetSingleData. Each property follows the same pattern: read a curve-fit type, replace 0 with
' eDefaultCurveFit, read units, then read whatever that type carries. Equation types are turned
' into an all-zero -3 fit. Later sections are read only if ErrCode is still 0 when they start;
' otherwise they get "None" units and zero counts. A trailing integer, compared with
' UniformModelInputData and BeginSolidDataVersion, decides whether a pressure point and solid data
' follow, and whether three legacy fluid names are renamed.
Imports ImpulseComputation.ModelFileDefs_Mod
Imports T22UnitConversionsDeluxe

Partial Friend Class Fluid
 
    ''' <summary>
    ''' IPos is reset to 1 before the first read, so the caller's incoming value is ignored. On
    ''' return it holds the position after the last item read. When ExcludeSolidData is True, the
    ''' solid section in the string is still read past, but the object's existing solid data is
    ''' kept. Its default of Nothing is False for a Boolean.
    ''' </summary>
    Private Sub ParseStandardFluidString(ByRef DataString As String, ByRef IPos As Integer, Optional ByRef ExcludeSolidData As Boolean = Nothing, Optional CheckVaporLine As Boolean = True)
        Dim i As Integer
        Dim itemtype As Integer

        Dim AliasString As String
        Dim CurveFitCalcType As Integer
        Dim ErrCode As Integer
        Dim j As Integer
        Dim SolidPhasePresent As Boolean
        Dim TempInteger As Integer
        Dim tempsingle As Single

        Dim SolidString As String

        ' itemtype and ErrCode are handed to every reader. The later section checks test ErrCode,
        ' so it must start at 0.
        itemtype = 0
        IPos = 1
        ErrCode = 0

        SolidPhasePresent = False

        'Get variables in this order
        GetStringData(DataString, IPos, itemtype, FluidName, ErrCode)


        ' Each reader consumes one item and moves IPos forward, so this sequence of calls is the
        ' format. Adding, removing or reordering a read shifts every field after it.
        GetIntegerData(DataString, IPos, itemtype, FluidType, ErrCode)

        GetStringData(DataString, IPos, itemtype, AliasString, ErrCode)

        ' FluidNameAlias holds the value returned by AddFluidComma, not the raw item. The
        ' legacy-name tests at the end compare against this stored value.
        FluidNameAlias = AddFluidComma(AliasString)

        GetIntegerData(DataString, IPos, itemtype, IndependentVariableType, ErrCode)

        GetStringData(DataString, IPos, itemtype, TemperatureUnits, ErrCode)

        GetSingleData(DataString, IPos, itemtype, MaxTemp, ErrCode)
        GetSingleData(DataString, IPos, itemtype, MinTemp, ErrCode)

        GetSingleData(DataString, IPos, itemtype, MolecularWeight, ErrCode)
        GetSingleData(DataString, IPos, itemtype, Z, ErrCode)

        GetSingleData(DataString, IPos, itemtype, TC, ErrCode)
        GetStringData(DataString, IPos, itemtype, TcUnits, ErrCode)

        GetSingleData(DataString, IPos, itemtype, PC, ErrCode)
        GetStringData(DataString, IPos, itemtype, PcUnits, ErrCode)

        GetSingleData(DataString, IPos, itemtype, AcentricFactor, ErrCode)
        ' Both _NOTUSED integers are still read so that IPos moves past their positions.
        GetIntegerData(DataString, IPos, itemtype, StateModel_NOTUSED, ErrCode)
        GetIntegerData(DataString, IPos, itemtype, EnthalpyModel_NOTUSED, ErrCode)

        ' CurveFitCalcType is scratch storage, reused for every curve-fit type and constant count
        ' below.
        GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
        DensityCurveFitType = CurveFitCalcType

        ' A type of 0 becomes eDefaultCurveFit before the type-specific Select runs, so a 0 in the
        ' string is parsed exactly as if eDefaultCurveFit had been written.
        Select Case DensityCurveFitType
            Case 0
                DensityCurveFitType = eDefaultCurveFit
        End Select

        ' Units are read for every type, before any type-specific items.
        GetStringData(DataString, IPos, itemtype, DensityUnits, ErrCode)
        Select Case DensityCurveFitType
            ' Types -7 and -3 carry a count followed by that many singles. ReDim to the count
            ' gives indices 0 through count, so for a count of 4 the array has five slots, the
            ' loop fills 0 to 3, and slot 4 stays 0. A count of 0 reads no constants.
            Case -7, -3
                'Get number of Polynomial curve fit constants
                GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
                mvarNumDensityCurveFitConstants = CurveFitCalcType
                ReDim mvarDensityConstant(mvarNumDensityCurveFitConstants)

                For i = 0 To NumDensityCurveFitConstants - 1
                    GetSingleData(DataString, IPos, itemtype, mvarDensityConstant(i), ErrCode)
                Next i

            ' The equation text is read only to advance IPos and is then cleared. The property
            ' becomes a -3 fit with eCurveFitMaximumConstants entries set to zero. The array is
            ' not resized here, so those indices must already exist.
            Case eCurveFitEquation
                GetStringData(DataString, IPos, itemtype, DensityEquation, ErrCode)
                DensityEquation = ""
                DensityCurveFitType = -3
 
                mvarNumDensityCurveFitConstants = eCurveFitMaximumConstants
                For i = 0 To NumDensityCurveFitConstants - 1
                    mvarDensityConstant(i) = 0
                Next

            Case vaporpointer
                'Get number of Polynomial curve fit constants
                If SolidPhasePresent Then
                    GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)

                    For j = 1 To CurveFitCalcType
                        GetSingleData(DataString, IPos, itemtype, tempsingle, ErrCode)
                    Next j
                End If

            ' Any other type carries nothing after its units, so the next item read is the
            ' viscosity curve-fit type.
            Case Else

        End Select

        ' Viscosity uses the same type, units and constants layout as density.
        GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)

        ViscosityCurveFitType = CurveFitCalcType
        Select Case ViscosityCurveFitType
            Case 0
                ViscosityCurveFitType = eDefaultCurveFit
        End Select

        GetStringData(DataString, IPos, itemtype, ViscosityUnits, ErrCode)
        Select Case ViscosityCurveFitType
            Case -7, -3
                'Get number of curve fit constants
                GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
                mvarNumViscosityCurveFitConstants = CurveFitCalcType
                ReDim mvarViscosityConstant(NumViscosityCurveFitConstants)
                For i = 0 To NumViscosityCurveFitConstants - 1
                    GetSingleData(DataString, IPos, itemtype, mvarViscosityConstant(i), ErrCode)
                Next

            ' For viscosity, eNinthPolynomial also carries a count-prefixed list of constants,
            ' read the same way as -7 and -3.
            Case eNinthPolynomial
                GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
                mvarNumViscosityCurveFitConstants = CurveFitCalcType
                ReDim mvarViscosityConstant(NumViscosityCurveFitConstants)
                For i = 0 To NumViscosityCurveFitConstants - 1
                    GetSingleData(DataString, IPos, itemtype, mvarViscosityConstant(i), ErrCode)
                Next i


            Case eCurveFitEquation
                'Get curve fit equation string. 
                GetStringData(DataString, IPos, itemtype, ViscosityEquation, ErrCode)
                ViscosityEquation = ""
                ViscosityCurveFitType = -3
                mvarNumViscosityCurveFitConstants = eCurveFitMaximumConstants
                For i = 0 To mvarNumViscosityCurveFitConstants - 1
                    mvarViscosityConstant(i) = 0
                Next


            Case vaporpointer
                'Get number of Polynomial curve fit constants
                If SolidPhasePresent Then
                    GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)

                    For j = 1 To CurveFitCalcType
                        GetSingleData(DataString, IPos, itemtype, tempsingle, ErrCode)
                    Next j
                End If

            ' These four types read nothing beyond the units. They behave the same as an unmatched
            ' type.
            Case eQuadraticCtoType
            Case eCTransformType
            Case eConstantType
            Case eLnKBTransformEquation

        End Select

        GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)

        ' Vapor pressure follows the same layout. Here eQuadraticCtoType is the extra type that
        ' carries a counted constant list.
        VaporPressureCurveFitType = CurveFitCalcType
        Select Case VaporPressureCurveFitType
            Case 0
                VaporPressureCurveFitType = eDefaultCurveFit
        End Select

        GetStringData(DataString, IPos, itemtype, VaporPressureUnits, ErrCode)
        Select Case VaporPressureCurveFitType
            Case -7, -3
                GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
                mvarNumVaporPressureCurveFitConstants = CurveFitCalcType

                ReDim mvarVaporPressureConstant(NumVaporPressureCurveFitConstants)
                For i = 0 To NumVaporPressureCurveFitConstants - 1
                    GetSingleData(DataString, IPos, itemtype, mvarVaporPressureConstant(i), ErrCode)
                Next
            ' Like -7 and -3, this reads a count, sizes the array to count + 1, and fills indices
            ' 0 through count - 1.
            Case eQuadraticCtoType
                GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
                mvarNumVaporPressureCurveFitConstants = CurveFitCalcType
                ReDim mvarVaporPressureConstant(NumVaporPressureCurveFitConstants)
                For i = 0 To NumVaporPressureCurveFitConstants - 1
                    GetSingleData(DataString, IPos, itemtype, mvarVaporPressureConstant(i), ErrCode)
                Next i

            ' This equation case is handled the same way as density: the text is discarded and the
            ' fit becomes -3 with zeroed constants.
            Case eCurveFitEquation
                GetStringData(DataString, IPos, itemtype, VaporPressureEquation, ErrCode)
                VaporPressureEquation = ""
                VaporPressureCurveFitType = -3
                mvarNumVaporPressureCurveFitConstants = eCurveFitMaximumConstants
                For i = 0 To mvarNumVaporPressureCurveFitConstants - 1
                    mvarVaporPressureConstant(i) = 0
                Next i

            Case vaporpointer
                'Get number of Polynomial curve fit constants
                If SolidPhasePresent Then
                    GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)

                    For j = 1 To CurveFitCalcType
                        GetSingleData(DataString, IPos, itemtype, tempsingle, ErrCode)
                    Next j
                End If

            Case eLnKBTransformEquation
            Case eConstantType
        End Select

        GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
        ' Specific heat accepts counted constants only for -7 and -3, plus the equation case. The
        ' other listed types read nothing further.
        SpecificHeatCurveFitType = CurveFitCalcType
        Select Case SpecificHeatCurveFitType
            Case 0
                SpecificHeatCurveFitType = eDefaultCurveFit
        End Select

        GetStringData(DataString, IPos, itemtype, SpecificHeatUnits, ErrCode)
        Select Case SpecificHeatCurveFitType
            Case -7, -3

                GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)

                mvarNumSpecificHeatCurveFitConstants = CurveFitCalcType
                ReDim mvarSpecificHeatConstant(NumSpecificHeatCurveFitConstants)
                For i = 0 To NumSpecificHeatCurveFitConstants - 1
                    GetSingleData(DataString, IPos, itemtype, mvarSpecificHeatConstant(i), ErrCode)
                Next


            Case eCurveFitEquation
                GetStringData(DataString, IPos, itemtype, SpecificHeatEquation, ErrCode)
                SpecificHeatEquation = ""
                SpecificHeatCurveFitType = -3
                mvarNumSpecificHeatCurveFitConstants = eCurveFitMaximumConstants
                For i = 0 To mvarNumSpecificHeatCurveFitConstants - 1
                    mvarSpecificHeatConstant(i) = 0
                Next

            Case vaporpointer
                'Get number of Polynomial curve fit constants
                If SolidPhasePresent Then
                    GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)

                    For j = 1 To CurveFitCalcType
                        GetSingleData(DataString, IPos, itemtype, tempsingle, ErrCode)
                    Next j
                End If
            Case eCTransformType
            Case eConstantType

            Case eQuadraticCtoType
            Case eLnKBTransformEquation
        End Select

        'Control Volume pkg
        GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
        ' Thermal conductivity repeats the density pattern exactly.
        ThermalConductivityCurveFitType = CurveFitCalcType
        Select Case ThermalConductivityCurveFitType
            Case 0
                ThermalConductivityCurveFitType = eDefaultCurveFit
        End Select

        GetStringData(DataString, IPos, itemtype, ThermalConductivityUnits, ErrCode)
        Select Case ThermalConductivityCurveFitType
            Case -7, -3
                'Get number of Polynomial curve fit constants
                GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
                mvarNumThermalConductivityCurveFitConstants = CurveFitCalcType
                ReDim mvarThermalConductivityConstant(NumThermalConductivityCurveFitConstants)
                For i = 0 To NumThermalConductivityCurveFitConstants - 1
                    GetSingleData(DataString, IPos, itemtype, mvarThermalConductivityConstant(i), ErrCode)
                Next


            Case eCurveFitEquation
                GetStringData(DataString, IPos, itemtype, ThermalConductivityEquation, ErrCode)
                ThermalConductivityEquation = ""
                ThermalConductivityCurveFitType = -3
                mvarNumThermalConductivityCurveFitConstants = eCurveFitMaximumConstants
                For i = 0 To mvarNumThermalConductivityCurveFitConstants - 1
                    mvarThermalConductivityConstant(i) = 0
                Next

            Case vaporpointer
                'Get number of Polynomial curve fit constants
                If SolidPhasePresent Then
                    GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)

                    For j = 1 To CurveFitCalcType
                        GetSingleData(DataString, IPos, itemtype, tempsingle, ErrCode)
                    Next j
                End If

            Case eQuadraticCtoType
            Case eCTransformType
            Case eLnKBTransformEquation
            Case eConstantType

        End Select

        GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)

        ' Enthalpy has no type-specific branch. Its type, units, pressure units, constant count
        ' and curve count are always read in that order.
        EnthalpyCurveFitType = CurveFitCalcType
        Select Case EnthalpyCurveFitType
            Case 0
                EnthalpyCurveFitType = eDefaultCurveFit
        End Select
        GetStringData(DataString, IPos, itemtype, EnthalpyUnits, ErrCode)

        GetStringData(DataString, IPos, itemtype, Pressure_EnthalpyUnits, ErrCode)


        GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
        mvarNumEnthalpyCurveFitConstants = CurveFitCalcType

        GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
        mvarNumPressure_EnthalpyCurves = CurveFitCalcType

        ' Each pressure curve contributes NumEnthalpyCurveFitConstants + 1 singles. The first ones
        ' fill EnthalpyConstant(i, j) and the last one is that curve's pressure point. For
        ' example, with 3 constants and 2 curves, 8 singles are read: c00 c01 c02 p0 c10 c11 c12
        ' p1. The ReDim gives (curves + 1) by (constants + 1) slots.
        ReDim mvarEnthalpyConstant(NumPressure_EnthalpyCurves, NumEnthalpyCurveFitConstants)
        For i = 0 To NumPressure_EnthalpyCurves - 1
            For j = 0 To NumEnthalpyCurveFitConstants
                GetSingleData(DataString, IPos, itemtype, tempsingle, ErrCode)
                If j = NumEnthalpyCurveFitConstants Then
                    EnthalpyTablePressurePoint(i) = tempsingle
                Else
                    EnthalpyConstant(i, j) = tempsingle
                End If
            Next j
        Next i

        ' The file name and the reference temperature, enthalpy and units are read
        ' unconditionally, before any optional section.
        GetStringData(DataString, IPos, itemtype, FileName, ErrCode)

        GetSingleData(DataString, IPos, itemtype, RefTemp, ErrCode)
        GetSingleData(DataString, IPos, itemtype, RefEnthalpy, ErrCode)
        GetStringData(DataString, IPos, itemtype, RefEnthalpyUnits, ErrCode)

        GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
        ' A raw data set is built only when no error has been flagged and the count is positive. A
        ' zero, negative or failed count leaves no RawDataSet and sets the count to 0.
        If ErrCode = 0 And CurveFitCalcType > 0 Then

            mvarNumRawDataSets = CurveFitCalcType
            ' Any previous RawDataSet is dropped and replaced by a new instance. That instance
            ' continues parsing the same string from the current IPos.
            mvarRawDataSet = Nothing
            mvarRawDataSet = New RawDataSet

            mvarRawDataSet.ParseDataSetData(DataString, IPos, True)
        Else
            mvarNumRawDataSets = 0
            mvarRawDataSet = Nothing
        End If

        GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
        ' This integer starts the bulk modulus, rigidity and yield stress group. If ErrCode is
        ' nonzero at this point, none of the three is read, and all get "None" units and a zero
        ' constant count.
        If ErrCode = 0 Then

            'Get BulkModulusTable.
            BulkModulusCurveFitType = CurveFitCalcType
            Select Case BulkModulusCurveFitType
                Case 0
                    BulkModulusCurveFitType = eDefaultCurveFit
            End Select

            GetStringData(DataString, IPos, itemtype, BulkModulusUnits, ErrCode)
            Select Case BulkModulusCurveFitType
                ' Bulk modulus takes counted constants for both -7 and -3. The count + 1 array
                ' sizing is the same as for density.
                Case -7, -3
                    'Get number of Polynomial curve fit constants
                    GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
                    mvarNumBulkModulusCurveFitConstants = CurveFitCalcType
                    ReDim mvarBulkModulusConstant(mvarNumBulkModulusCurveFitConstants)

                    For i = 0 To mvarNumBulkModulusCurveFitConstants - 1
                        GetSingleData(DataString, IPos, itemtype, mvarBulkModulusConstant(i), ErrCode)
                    Next i

                Case Else
            End Select

            'Get RigidityCoefTable.
            GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)

            RigidityCoefCurveFitType = CurveFitCalcType
            Select Case RigidityCoefCurveFitType
                Case 0
                    RigidityCoefCurveFitType = eDefaultCurveFit
            End Select

            GetStringData(DataString, IPos, itemtype, RigidityCoefUnits, ErrCode)
            Select Case RigidityCoefCurveFitType
                ' Rigidity and yield stress take counted constants only for -3. A -7 here reads
                ' nothing after the units, unlike bulk modulus.
                Case -3
                    'Get number of Polynomial curve fit constants
                    GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
                    mvarNumRigidityCoefCurveFitConstants = CurveFitCalcType
                    ReDim mvarRigidityCoefConstant(mvarNumRigidityCoefCurveFitConstants)

                    For i = 0 To mvarNumRigidityCoefCurveFitConstants - 1
                        GetSingleData(DataString, IPos, itemtype, mvarRigidityCoefConstant(i), ErrCode)
                    Next i

                Case Else
            End Select

            'Get YieldStressTable.
            GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)

            YieldStressCurveFitType = CurveFitCalcType
            Select Case YieldStressCurveFitType
                Case 0
                    YieldStressCurveFitType = eDefaultCurveFit
            End Select

            GetStringData(DataString, IPos, itemtype, YieldStressUnits, ErrCode)
            Select Case YieldStressCurveFitType
                Case -3
                    'Get number of Polynomial curve fit constants
                    GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
                    mvarNumYieldStressCurveFitConstants = CurveFitCalcType
                    ReDim mvarYieldStressConstant(mvarNumYieldStressCurveFitConstants)

                    For i = 0 To mvarNumYieldStressCurveFitConstants - 1
                        GetSingleData(DataString, IPos, itemtype, mvarYieldStressConstant(i), ErrCode)
                    Next i

                Case Else
            End Select
        Else
            BulkModulusUnits = "None"
            mvarNumBulkModulusCurveFitConstants = 0
            RigidityCoefUnits = "None"
            mvarNumRigidityCoefCurveFitConstants = 0
            YieldStressUnits = "None"
            mvarNumYieldStressCurveFitConstants = 0
        End If

        'to get the 3-d table information of a solid's density

        GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
        ' The density table section is read only if ErrCode is still 0. Its layout matches the
        ' enthalpy table: type, units, pressure units, constant count, curve count, then per-curve
        ' rows.
        If ErrCode = 0 Then

            DensityTableCurveFitType = CurveFitCalcType
            Select Case DensityTableCurveFitType
                Case 0
                    DensityTableCurveFitType = eDefaultCurveFit
            End Select

            GetStringData(DataString, IPos, itemtype, DensityTableUnits, ErrCode)

            GetStringData(DataString, IPos, itemtype, Pressure_DensityUnits, ErrCode)

            GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
            mvarNumDensityTableCurveFitConstants = CurveFitCalcType

            GetIntegerData(DataString, IPos, itemtype, CurveFitCalcType, ErrCode)
            mvarNumPressure_DensityCurves = CurveFitCalcType

            ' Each row reads NumDensityTableCurveFitConstants + 1 singles. The last one in each
            ' row is stored as that curve's pressure point, not as a constant.
            ReDim mvarDensityTableConstant(NumPressure_DensityCurves, NumDensityTableCurveFitConstants)
            For i = 0 To NumPressure_DensityCurves - 1
                For j = 0 To NumDensityTableCurveFitConstants
                    GetSingleData(DataString, IPos, itemtype, tempsingle, ErrCode)
                    If j = NumDensityTableCurveFitConstants Then
                        DensityTablePressurePoint(i) = tempsingle
                    Else
                        DensityTableConstant(i, j) = tempsingle
                    End If
                Next j
            Next i

        Else
            ' Without a density table, the type is set to the default, both unit strings become
            ' "None", and the counts are zeroed. The table is then re-dimensioned from the count
            ' properties so it no longer holds old data.
            DensityTableCurveFitType = eDefaultCurveFit
            DensityTableUnits = "None"
            Pressure_DensityUnits = "None"
            mvarNumDensityTableCurveFitConstants = 0
            mvarNumPressure_DensityCurves = 0

            ReDim mvarDensityTableConstant(NumPressure_DensityCurves, NumDensityTableCurveFitConstants)
        End If


        'Control volume package
        TempInteger = 0
        ' TempInteger is set to 0 before the read. After the read it is compared with
        ' UniformModelInputData and BeginSolidDataVersion to decide which trailing items exist.
        GetIntegerData(DataString, IPos, itemtype, TempInteger, ErrCode)
        ' Only at or above UniformModelInputData does the string carry a pressure point and its
        ' units.
        If TempInteger >= UniformModelInputData Then

            'Control volume pkg
            GetSingleData(DataString, IPos, itemtype, PressurePointForData, ErrCode)
            GetStringData(DataString, IPos, itemtype, PressurePointForDataUnits, ErrCode)
        End If


        ' At or above BeginSolidDataVersion, solid information follows. ParseSolidInfoString
        ' receives TempInteger so it can read the matching layout.
        If TempInteger >= BeginSolidDataVersion Then

            If ExcludeSolidData Then

                ' The current solid data is captured before the string's solid section is parsed.
                ' The string's section is then read only to move IPos past it, and the captured
                ' string is re-parsed from position 2 to restore the earlier values.
                SolidString = BuildSolidInfoString()

                ParseSolidInfoString(TempInteger, DataString, IPos)
                j = 2
                ParseSolidInfoString(TempInteger, SolidString, j)
            Else

                ParseSolidInfoString(TempInteger, DataString, IPos)
            End If

        End If

        ' This runs only below UniformModelInputData, independent of the solid-data branch. For
        ' example, "Water at 1 atm" becomes "Water (liquid)". The alias changes only if it exactly
        ' equals the old name, so a user-chosen alias is kept.
        If TempInteger < UniformModelInputData Then

            'Eliminate disambiguation of fluid names
            'need to change back 'water at 1 atm' and 
            'Methylene Chloride (new liquid)' and  'Refrigerant 22 @ 1atm (vapor)'
            Select Case FluidName
                Case "Water at 1 atm"
                    FluidName = "Water (liquid)" 'eliminate disambiguation of fluid name
                    If FluidNameAlias = "Water at 1 atm" Then FluidNameAlias = FluidName
                Case "Methylene Chloride (new liquid)"
                    FluidName = "Methylene Chloride (liquid)"
                    If FluidNameAlias = "Methylene Chloride (new liquid)" Then FluidNameAlias = FluidName
                Case "Refrigerant 22 @ 1atm (vapor)"
                    FluidName = "Refrigerant 22 @ 1 atm (vapor)"
                    If FluidNameAlias = "Refrigerant 22 @ 1atm (vapor)" Then FluidNameAlias = FluidName
            End Select
        End If

    End Sub

 End Class
