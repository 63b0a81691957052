' Supports a curve-fit form: it solves for the Herschel-Bulkley exponent from shear-rate and
' shear-stress grid data, styles and hides grid columns, validates material edits, and maps column
' data types to header text and to curve-fit list and chart positions. Grid columns are found by
' scanning ColDataType, so most lookups depend on GetGridColForDataType and on NumDataCols being
' set before they run. The exponent solver fills the caller's X1 and Y1 arrays, stores the result
' in nPowerLaw, and writes the transformed values back into read-only grid columns. Six graph tabs
' each have a maximum-X text box, and the handlers keep all six holding the same text.
#Region "Imports"

Imports C1.Win.C1FlexGrid.Classic

#End Region

Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form

#Region "Curve Fit Procedures"

    ''' <summary>
    ''' Finds the exponent n by handing trial values from a CommonRootFinders.Bisection object to a
    ''' 3x3 determinant test until the finder reports completion. It then loads X1 with shear rate
    ''' raised to n and Y1 with shear stress. Both arrays are reallocated with upper bound
    ''' NumberofDataPoints, and their index 0 slot is never filled. Grid data row k is read from
    ''' grid row k + FirstDataRowOffset.
    ''' </summary>
    Friend Sub CalculateHerschelBulkleyN(ByRef NumberofDataPoints As Integer, ByRef X1() As Single,
                                         ByRef Y1() As Single)

        ' Only the Herschel-Bulkley form usage needs an exponent, so every other usage returns
        ' with X1, Y1 and nPowerLaw untouched.
        If mvarFormUsageType <> formusageEnum.formusageNSLHerschelBulkley Then Exit Sub  'don't need to handle this
        If NumberofDataPoints = 0 Then Exit Sub

        ' ReDim without Preserve discards whatever arrays the caller passed in. Filling starts at
        ' index 1, so the caller sees elements 1..NumberofDataPoints.
        ReDim X1(NumberofDataPoints)
        ReDim Y1(NumberofDataPoints)

        Dim NLinDataRow As Long
        Dim colShearRate As Integer, colShearStress As Integer
        ' If either data type has no column, the lookup returns 0, and the reads below then come
        ' from grid column 0.
        colShearRate = GetGridColForDataType(colDataTypeEnum.colDataTypeShearRate)
        colShearStress = GetGridColForDataType(colDataTypeEnum.colDataTypeShearStress)

        Dim bob1 As New CommonRootFinders.Bisection(0.01, 1, 1000, 0.000001)
        Dim bobstop As CommonRootFinders.RootFinderErrorEnum
        Dim bobby As Double = 0.5
        Dim SumY As Double
        Dim SumXPowN As Double
        Dim SumXPowNTimesTwo As Double
        Dim SumLnX As Double
        Dim Sum_XN_Lnx As Double
        Dim Sum_XN_Y As Double
        Dim Sum_XN_Lnx_Y As Double
        Dim Sum_XNTwo_Lnx As Double
        Dim Diag_Element As Double
        Dim nRW As Double, nTauW As Double


        Dim tempstring As String
        Dim bIntErrorDummy As Boolean, bSingleErrorDummy As Boolean
        bIntErrorDummy = False : bSingleErrorDummy = False
        ' The last data row (row NumberofDataPoints) supplies the reference shear rate nRW and
        ' stress nTauW. Every ln(x) term is taken relative to ln(nRW), and the determinant is
        ' divided by nRW^(3n) and nTauW. This keeps the residual's magnitude comparable across
        ' trial exponents.
        tempstring = GRD_Data.TextMatrix(NumberofDataPoints + FirstDataRowOffset, colShearRate)
        nRW = CommonNumbers.CSingle(tempstring, bIntErrorDummy, bSingleErrorDummy)
        tempstring = GRD_Data.TextMatrix(NumberofDataPoints + FirstDataRowOffset, colShearStress)
        bIntErrorDummy = False : bSingleErrorDummy = False
        nTauW = CommonNumbers.CSingle(tempstring, bSingleErrorDummy, bIntErrorDummy)

        Do
            ' Each pass takes the next trial exponent from the finder, rebuilds all sums for that
            ' exponent, and returns the resulting residual to the finder.
            bobby = bob1.GetNextEvaluation(False)
            Try

                'get the tau_w vector values
                SumY = 0.0 : SumXPowN = 0.0 : SumLnX = 0.0 : Sum_XN_Lnx = 0.0 : Sum_XN_Y = 0.0
                ' Every sum is reset on each pass because it depends on the current trial exponent
                ' bobby. Values left over from an earlier trial would mix two different exponents
                ' into one determinant.
                Sum_XN_Lnx_Y = 0.0 : SumXPowNTimesTwo = 0.0 : Sum_XNTwo_Lnx = 0.0
                With GRD_Data
                    ' The grid is re-read on every trial, so X1 and Y1 hold the raw shear rate and
                    ' stress during the search. They are overwritten with the transformed values
                    ' only after the loop ends.
                    For NLinDataRow = 1 To NumberofDataPoints
                        'fill x1 and y1 Arrays for Non-Lin + CoeffA
                        X1(NLinDataRow) = CommonNumbers.CSingle(.TextMatrix(NLinDataRow + FirstDataRowOffset, colShearRate))
                        Y1(NLinDataRow) = CommonNumbers.CSingle(.TextMatrix(NLinDataRow + FirstDataRowOffset, colShearStress))

                        SumY = SumY + Y1(NLinDataRow)
                        ' The power sums use x^n and x^(2n). For example, with x = 4 and n = 0.5,
                        ' x^n = 2 and x^(2n) = 4.
                        SumXPowN = SumXPowN + X1(NLinDataRow) ^ bobby
                        SumXPowNTimesTwo = SumXPowNTimesTwo + X1(NLinDataRow) ^ (2 * bobby)
                        ' The log term is ln(x / nRW) written as a difference. For the reference
                        ' row itself, the term is 0.
                        SumLnX = SumLnX + Math.Log(X1(NLinDataRow)) - Math.Log(nRW)
                        ' Sum_XN_Lnx_Y, Sum_XN_Lnx and Sum_XNTwo_Lnx weight each point by
                        ' ln(x/nRW). These are the terms that appear when the squared error of y =
                        ' a + b*x^n is differentiated with respect to n.
                        Sum_XN_Lnx_Y = Sum_XN_Lnx_Y + (X1(NLinDataRow) ^ bobby * Y1(NLinDataRow) * (Math.Log(X1(NLinDataRow)) - Math.Log(nRW)))
                        Sum_XN_Y = Sum_XN_Y + (X1(NLinDataRow) ^ bobby * Y1(NLinDataRow))
                        Sum_XN_Lnx = Sum_XN_Lnx + (X1(NLinDataRow) ^ bobby * (Math.Log(X1(NLinDataRow)) - Math.Log(nRW)))
                        Sum_XNTwo_Lnx = Sum_XNTwo_Lnx + (X1(NLinDataRow) ^ (2 * bobby) * (Math.Log(X1(NLinDataRow)) - Math.Log(nRW)))

                    Next 'next NLinDataRow
                End With

                ' 3x3 determinant
                Diag_Element = (NumberofDataPoints * (SumXPowNTimesTwo * Sum_XN_Lnx_Y -
                                           Sum_XN_Y * Sum_XNTwo_Lnx) - SumXPowN *
                                          (SumXPowN * Sum_XN_Lnx_Y - SumY * Sum_XNTwo_Lnx) +
                                          Sum_XN_Lnx * (SumXPowN * Sum_XN_Y - SumY * SumXPowNTimesTwo)) /
                                          nRW ^ (3 * bobby) / nTauW

                ' The value is the determinant of the matrix with rows [N, ΣXⁿ, ΣY], [ΣXⁿ, ΣX²ⁿ,
                ' ΣXⁿY] and [ΣXⁿlnX, ΣX²ⁿlnX, ΣXⁿYlnX], expanded along the first column. That
                ' determinant is reported as the residual for this trial exponent.
                bob1.AddEvaluation(bobby, Diag_Element)

            Catch ex As Exception
                ' Any exception during a trial, such as a failed parse, is reported as an errored
                ' evaluation for that exponent. The loop keeps going instead of leaving the
                ' routine.
                bob1.AddErroredEvaluation(bobby)
            End Try
        Loop Until bob1.IterationComplete(bobstop)

        ' The exponent kept is the last trial value the finder handed out before it reported
        ' completion.
        nPowerLaw = bobby

        With GRD_Data
            For NLinDataRow = 1 To NumberofDataPoints
                'fill x1 and y1 Arrays for Non-Lin + CoeffA
                X1(NLinDataRow) = CommonNumbers.CSingle(.TextMatrix(NLinDataRow + FirstDataRowOffset, colShearRate))
                ' The reread shear rate is replaced in place by its nth power. For example, a rate
                ' of 9 with n = 0.5 becomes 3, and that is the value shown two columns to the
                ' right.
                X1(NLinDataRow) = X1(NLinDataRow) ^ nPowerLaw
                ' The transformed x value and the unchanged stress are written two columns to the
                ' right of their source columns. The layout therefore needs a display column at
                ' colShearRate + 2 and another at colShearStress + 2.
                .TextMatrix(NLinDataRow + FirstDataRowOffset, colShearRate + 2) = X1(NLinDataRow).ToString ' put value in read-only cell
                Y1(NLinDataRow) = CommonNumbers.CSingle(.TextMatrix(NLinDataRow + FirstDataRowOffset, colShearStress))
                .TextMatrix(NLinDataRow + FirstDataRowOffset, colShearStress + 2) = Y1(NLinDataRow).ToString ' put value in read-only cell
            Next 'next NLinDataRow
        End With

    End Sub

#End Region

#Region "Data Grid Related Procedures"

    ''' <summary>
    ''' Tints every column whose edit type is optional and positions the legend label
    ''' LBL_OptionalColor. PAT pumps return before any coloring.
    ''' </summary>
    Private Sub ColorDataGridOptionalColumns()
        If PumpCompType = pumpcomptypeEnum.pumpcomptypePAT Then Exit Sub
        Dim nGridCol As Integer
        Dim bOptionalColFound As Boolean
        Dim OptionalStartX As Single = 0.0
        Dim TotalX As Single = 0.0
        With GRD_Data
            bOptionalColFound = False
            For nGridCol = 1 To NumDataCols
                ' TotalX is increased before the column is tested, so OptionalStartX records the
                ' running width up to and including the first optional column. For example, with
                ' widths 100 and 80 and column 2 optional, the label goes at GRD_Data.Left + 180.
                TotalX = TotalX + .ColWidth(nGridCol)
                If ColEditType(nGridCol) = colEditTypeEnum.colEditOptional Then
                    bOptionalColFound = True
                    ' The zero check fixes the label position at the first optional column. Later
                    ' optional columns are colored but leave the position alone.
                    If OptionalStartX = 0.0 Then OptionalStartX = TotalX
                    ' Coloring starts at grid row 3 and runs to the last row, so the rows above it
                    ' keep their normal color.
                    .Cell(CellPropertySettings.flexcpBackColor, 3, nGridCol, .Rows - 1, nGridCol) = OptionalColor
                End If
            Next nGridCol
        End With
        ' If no column is optional, the label is hidden, and its Left is then set to the grid's
        ' left edge because OptionalStartX stayed 0.
        LBL_OptionalColor.Visible = bOptionalColFound
        LBL_OptionalColor.BackColor = OptionalColor
        LBL_OptionalColor.Left = GRD_Data.Left + OptionalStartX
    End Sub

    ''' <summary>
    ''' Only sets ColHidden to True for columns marked hidden. Columns marked otherwise keep
    ''' whatever hidden state they already had.
    ''' </summary>
    Private Sub HideHiddenColumns()
        Dim nGridCol As Integer
        With GRD_Data
            For nGridCol = 1 To NumDataCols
                If ColEditType(nGridCol) = colEditTypeEnum.colEditHidden Then .ColHidden(nGridCol) = True
            Next nGridCol
        End With
    End Sub

#End Region

#Region "Edit Material Procedures"

    ''' <summary>
    ''' Copies the material object's name and temperature limits into the edit controls. Density and
    ''' Poisson ratio are filled in only when they are positive.
    ''' </summary>
    Private Sub LoadEditPipeData()
        TXT_Name.Text = mvarMaterialObj.Name
        Call EnableTextBox(TXT_Name)
        TXT_MaxTemp.Text = mvarMaterialObj.MaxTemp
        TXT_MinTemp.Text = mvarMaterialObj.MinTemp
        ' Density is shown only if it is positive, its units are recognized, and the units combo
        ' can be switched to those units. This keeps the number from being displayed under the
        ' wrong unit.
        If mvarMaterialObj(0, 0) > 0.0 And UnitsExist(mvarMaterialObj.PropertyUnits(0)) = True Then
            If Change_ComboBox_ListIndex(CMB_MaterialDensityUnits, mvarMaterialObj.PropertyUnits(0)) = True Then TXT_MaterialDensity.Text = mvarMaterialObj(0, 0)
        End If
        ' Index 4 holds the Poisson ratio. A value of zero or less leaves the text box as it was.
        If mvarMaterialObj(4, 0) > 0.0 Then TXT_PoissonRatio.Text = mvarMaterialObj(4, 0).ToString
    End Sub

    Private Function CheckInsulationPropsComplete() As Boolean


    End Function

    ''' <summary>
    ''' Returns True when the temperature entries pass validation. Checks run in order (max present,
    ''' min present, min not above max), and only the first failure is reported.
    ''' </summary>
    Private Function CheckMaterialPropsComplete() As Boolean
        If EXE_Mode Then
            ' In EXE_Mode, runtime errors inside this function are skipped instead of raised.
            On Error Resume Next
        End If
        Dim ErrorFound As Boolean = False
        Dim ErrString As String

        'Look For an attempt to leave The Max Temp Text Box Empty
        If String.IsNullOrEmpty(TXT_MaxTemp.Text) Then
            With TXT_MaxTemp
                ' Focus moves to the offending box only when it can accept it, that is, when the
                ' box is enabled and visible.
                If .Enabled = True And .Visible = True Then .Focus()
            End With
            ErrString = "A maximum temperature has not been specified."
        Else
            'Look For an attempt to leave The Min Temp Text Box Empty
            If String.IsNullOrEmpty(TXT_MinTemp.Text) Then
                With TXT_MinTemp
                    If .Enabled = True And .Visible = True Then .Focus()
                End With
                ErrString = "A minimum temperature has not been specified."
            Else
                'Look For an attempt to have a Min Temp greater then The Max Temp
                If CommonNumbers.CSingle(TXT_MinTemp.Text) > CommonNumbers.CSingle(TXT_MaxTemp.Text) Then
                    With TXT_MinTemp
                        If .Enabled = True And .Visible = True Then .Focus()
                    End With
                    ErrString = "Minimum temperature is greater than the maximum."
                End If
            End If
        End If

        'Display Error Messages
        If String.IsNullOrEmpty(ErrString) = False Then
            ShowMessage(ErrString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            ErrorFound = True
        End If

        'Return value
        CheckMaterialPropsComplete = Not ErrorFound

    End Function

#End Region

#Region "General Global Procedures"

    ''' <summary>
    ''' Fluid-property forms turn Polynomial into PolynomialFluid. A Constant selection (or none, as
    ''' for a new solid's constant properties) is replaced by the first list entry whenever the list has one.
    ''' </summary>
    Private Function getCurveType() As curvefittypeEnums
        ' When nothing is selected, If() substitutes a Constant item, so later code never
        ' dereferences a null selection.
        getCurveType = If(DirectCast(LST_CurveFitType.SelectedItem, AFTListItem), New AFTListItem("", curvefittypeEnums.curvefittypeConstant)).Value
        If mvarFormUsageType = formusageEnum.formusageFluidProperties And
            getCurveType = curvefittypeEnums.curvefittypePolynomial Then
            getCurveType = curvefittypeEnums.curvefittypePolynomialFluid
        ElseIf getCurveType = curvefittypeEnums.curvefittypeConstant And LST_CurveFitType.AFTList.Count > 0 Then
            getCurveType = LST_CurveFitType.AFTList(0).Value
        End If

    End Function

    ''' <summary>
    ''' Returns the first grid column from 0 to NumDataCols whose data type matches. The result is 0
    ''' when nothing matches, which callers cannot tell apart from a match in column 0.
    ''' </summary>
    Private Function GetGridColForDataType(ByVal DataType As colDataTypeEnum) As Integer
        Dim nCol As Integer
        GetGridColForDataType = 0
        For nCol = 0 To NumDataCols
            If ColDataType(nCol) = DataType Then
                GetGridColForDataType = nCol
                Exit Function
            End If
        Next nCol
    End Function

    ''' <summary>
    ''' Same linear scan as GetGridColForDataType, but keyed on the column's property-object index.
    ''' It also falls back to 0 when nothing matches.
    ''' </summary>
    Private Function GetGridColForPropertyIndex(ByVal iPropIndex As Integer) As Integer
        Dim nCol As Integer
        GetGridColForPropertyIndex = 0
        For nCol = 0 To NumDataCols
            If ColPropertyObjIndex(nCol) = iPropIndex Then
                GetGridColForPropertyIndex = nCol
                Exit Function
            End If
        Next nCol
    End Function

    ''' <summary>
    ''' Builds a header label for column nCol from its data type. The long form uses full names, and
    ''' the short form uses symbols or abbreviations. Unrecognized types give an empty string.
    ''' </summary>
    Private Function GetColDataTypeStringForCol(ByVal nCol As Integer, Optional ByRef ShortForm As Boolean = False) As String
        If ShortForm = False Then
            Select Case ColDataType(nCol)
                Case colDataTypeEnum.colDataTypeCount : GetColDataTypeStringForCol = "Item Count"
                Case colDataTypeEnum.colDataTypeVolMassFlow : GetColDataTypeStringForCol = FlowParameterText(FlowType, 0)
                Case colDataTypeEnum.colDataTypeHeadPressure
                    If mvarFormUsageType = formusageEnum.formusagePump Then
                        ' For pumps, PressureType 8 or 9 takes the second-argument variant 2 ahead
                        ' of the PAT check. PAT pumps get variant 0, and all other pumps get
                        ' variant 1.
                        If PressureType = 8 OrElse PressureType = 9 Then
                            GetColDataTypeStringForCol = PressureParameterText(PressureType, 2, 0, False)
                            Exit Function
                        ElseIf PumpCompType = pumpcomptypeEnum.pumpcomptypePAT Then
                            GetColDataTypeStringForCol = PressureParameterText(PressureType, 0, 0, False)
                            Exit Function
                        End If
                        GetColDataTypeStringForCol = PressureParameterText(PressureType, 1, 0, False)
                        Exit Function
                    ElseIf mvarFormUsageType = formusageEnum.formusageReliefValve Then
                        ' A relief valve that uses pressure instead of delta P gets variant 2.
                        ' Every other usage, including relief valves without that flag, falls
                        ' through to variant 0.
                        If UsePressureNotDeltaP = True Then
                            GetColDataTypeStringForCol = PressureParameterText(PressureType, 2, 0, False)
                            Exit Function
                        End If
                    End If
                    GetColDataTypeStringForCol = PressureParameterText(PressureType, 0, 0, False)
                Case colDataTypeEnum.colDataTypeNPSH : GetColDataTypeStringForCol = PressureParameterText(PressureType, 0, 1, True)
                Case colDataTypeEnum.colDataTypeEffPower : GetColDataTypeStringForCol = EfficiencyParameterText(PowerType, 0)
                Case colDataTypeEnum.colDataTypeKVariable : GetColDataTypeStringForCol = "K Value"
                Case colDataTypeEnum.colDataTypeCvVariable : GetColDataTypeStringForCol = "Cv Value"
                Case colDataTypeEnum.colDataTypeKvVariable : GetColDataTypeStringForCol = "Kv Value"
                Case colDataTypeEnum.colDataTypeHeatRate : GetColDataTypeStringForCol = "Heat Rate"
                Case colDataTypeEnum.colDataTypeSpecificHeat : GetColDataTypeStringForCol = "Specific Heat"
                Case colDataTypeEnum.colDataTypeDensity, colDataTypeEnum.colDataTypeDensityTable : GetColDataTypeStringForCol = "Density"
                Case colDataTypeEnum.colDataTypeEnthalpyTable : GetColDataTypeStringForCol = "Enthalpy"
                Case colDataTypeEnum.colDataTypeRidityCoeff : GetColDataTypeStringForCol = "Plastic Viscosity" 'as in slope of Bingham Plastic line
                Case colDataTypeEnum.colDataTypeShearRate : GetColDataTypeStringForCol = "Shear Rate"
                Case colDataTypeEnum.colDataTypeShearStress : GetColDataTypeStringForCol = "Shear Stress"
                Case colDataTypeEnum.colDataTypeLogShearRate
                    ' The label follows the rheology model. Power-law forms use a log axis,
                    ' Herschel-Bulkley shows the rate raised to n, and the rest show the plain
                    ' rate. A raw data type of 0 adds the (1+3n)/4n correction to the label.
                    If mvarFormUsageType = formusageEnum.formusageNSLPowerLaw Then
                        If mvarNSLRawDataType = 0 Then
                            GetColDataTypeStringForCol = "Log(Shear Rate * (1+3n)/4n)"
                        Else
                            GetColDataTypeStringForCol = "Log(Shear Rate)"
                        End If
                    ElseIf mvarFormUsageType = formusageEnum.formusageNSLHerschelBulkley Then
                        GetColDataTypeStringForCol = "(Shear Rate)^n"
                    Else
                        If mvarNSLRawDataType = 0 Then
                            GetColDataTypeStringForCol = "Shear Rate * (1+3n)/4n"
                        Else
                            GetColDataTypeStringForCol = "Shear Rate"
                        End If

                    End If
                Case colDataTypeEnum.colDataTypeLogShearStress : GetColDataTypeStringForCol = "Log(Shear Stress)"
                Case colDataTypeEnum.colDataTypeSolidRatio : GetColDataTypeStringForCol = "Solid Ratio"
                Case colDataTypeEnum.colDataTypeTemperature : GetColDataTypeStringForCol = "Temperature"
                Case colDataTypeEnum.colDataTypeThermalConductivity : GetColDataTypeStringForCol = "Thermal Conductivity"
                Case colDataTypeEnum.colDataTypeVaporPressure : GetColDataTypeStringForCol = "Vapor Pressure"
                Case colDataTypeEnum.colDataTypeViscosity : GetColDataTypeStringForCol = "Viscosity"
                Case colDataTypeEnum.colDataTypeBulkModulus
                    If mvarFormUsageType = formusageEnum.formusageFluidProperties Then
                        GetColDataTypeStringForCol = "Bulk Modulus"
                    Else
                        GetColDataTypeStringForCol = "Modulus of Elasticity"
                    End If
                Case colDataTypeEnum.colDataTypePoissonRatio : GetColDataTypeStringForCol = "Poisson Ratio"
                Case colDataTypeEnum.colDataTypeTime : GetColDataTypeStringForCol = "Time"
                Case colDataTypeEnum.colDataTypeYieldStress : GetColDataTypeStringForCol = "Yield Stress"
                Case colDataTypeEnum.colDataTypeAcceleration : GetColDataTypeStringForCol = "Deceleration"
                Case colDataTypeEnum.colDataTypeVelocity : GetColDataTypeStringForCol = "Velocity"
                Case Else : GetColDataTypeStringForCol = ""
            End Select
        Else
            Select Case ColDataType(nCol)
                Case colDataTypeEnum.colDataTypeCount : GetColDataTypeStringForCol = "Count"
                Case colDataTypeEnum.colDataTypeVolMassFlow : GetColDataTypeStringForCol = FlowParameterText(FlowType, 1)
                Case colDataTypeEnum.colDataTypeHeadPressure
                    If mvarFormUsageType = formusageEnum.formusagePump Then
                        GetColDataTypeStringForCol = PressureParameterText(PressureType, 1, 1, False)
                    Else
                        GetColDataTypeStringForCol = PressureParameterText(PressureType, 0, 1, False)
                    End If
                Case colDataTypeEnum.colDataTypeNPSH : GetColDataTypeStringForCol = PressureParameterText(PressureType, False, 1, True)
                Case colDataTypeEnum.colDataTypeEffPower : GetColDataTypeStringForCol = EfficiencyParameterText(PowerType, 0)
                Case colDataTypeEnum.colDataTypeKVariable : GetColDataTypeStringForCol = "K"
                Case colDataTypeEnum.colDataTypeCvVariable : GetColDataTypeStringForCol = "Cv"
                Case colDataTypeEnum.colDataTypeKvVariable : GetColDataTypeStringForCol = "Kv"
                Case colDataTypeEnum.colDataTypeHeatRate : GetColDataTypeStringForCol = "q"
                Case colDataTypeEnum.colDataTypeDensity : GetColDataTypeStringForCol = "Rho"
                Case colDataTypeEnum.colDataTypeEnthalpyTable
                    Dim tempstring As String, nEnthCol As Integer
                    ' Enthalpy table columns are numbered from FirstEnthalpyCol. Their 1-based
                    ' offset selects the matching row in GRD_PressEnthalpy, and that row's column
                    ' 1 holds the pressure.
                    nEnthCol = nCol - FirstEnthalpyCol + 1
                    tempstring = GRD_PressEnthalpy.TextMatrix(nEnthCol, 1).Trim
                    ' With a pressure entered, the header reads like "H @ P=100". With the cell
                    ' blank, it falls back to the position, for example "H @ P3" for the third
                    ' table column.
                    If tempstring.Length > 0 Then
                        GetColDataTypeStringForCol = "H @ P=" & tempstring
                    Else
                        GetColDataTypeStringForCol = "H @ P" & nEnthCol.ToString
                    End If
                Case colDataTypeEnum.colDataTypeDensityTable
                    Dim tempstring As String, nDenCol As Integer
                    ' Density table columns follow the same scheme as enthalpy, using
                    ' GRD_PressDensity and FirstDensityCol.
                    nDenCol = nCol - FirstDensityCol + 1
                    tempstring = GRD_PressDensity.TextMatrix(nDenCol, 1).Trim
                    If tempstring.Length > 0 Then
                        GetColDataTypeStringForCol = "Rho @ P=" & tempstring
                    Else
                        GetColDataTypeStringForCol = "Rho @ P" & nDenCol.ToString
                    End If
                Case colDataTypeEnum.colDataTypeRidityCoeff : GetColDataTypeStringForCol = "Plast. Visc." 'as in slope of Bingham Plastic line
                Case colDataTypeEnum.colDataTypeShearRate
                    ' A raw data type of 0 labels the rate as 8V/D. Any other value labels it as
                    ' du/dy.
                    If mvarNSLRawDataType = 0 Then
                        GetColDataTypeStringForCol = "8V/D"
                    Else
                        GetColDataTypeStringForCol = "du/dy"
                    End If
                Case colDataTypeEnum.colDataTypeShearStress : GetColDataTypeStringForCol = "Tau"
                Case colDataTypeEnum.colDataTypeLogShearRate
                    If mvarNSLRawDataType = 0 Then
                        GetColDataTypeStringForCol = "Log(8V/D*(1+3n)/4n)"
                    Else
                        GetColDataTypeStringForCol = "Log(du/dy)"
                    End If
                Case colDataTypeEnum.colDataTypeLogShearStress : GetColDataTypeStringForCol = "Log(Tau)"
                Case colDataTypeEnum.colDataTypeSolidRatio : GetColDataTypeStringForCol = "% Solid"
                Case colDataTypeEnum.colDataTypeSpecificHeat : GetColDataTypeStringForCol = "cp"
                Case colDataTypeEnum.colDataTypeTemperature : GetColDataTypeStringForCol = "T"
                Case colDataTypeEnum.colDataTypeThermalConductivity : GetColDataTypeStringForCol = "k"
                Case colDataTypeEnum.colDataTypeVaporPressure : GetColDataTypeStringForCol = "Pv"
                Case colDataTypeEnum.colDataTypeViscosity : GetColDataTypeStringForCol = "Mu"
                Case colDataTypeEnum.colDataTypeBulkModulus
                    If mvarFormUsageType = formusageEnum.formusageFluidProperties Then
                        GetColDataTypeStringForCol = "K"
                    Else
                        GetColDataTypeStringForCol = "E"
                    End If
                Case colDataTypeEnum.colDataTypePoissonRatio : GetColDataTypeStringForCol = "nu"
                Case colDataTypeEnum.colDataTypeTime : GetColDataTypeStringForCol = "t"
                Case colDataTypeEnum.colDataTypeYieldStress : GetColDataTypeStringForCol = "Yld Stress"
                Case colDataTypeEnum.colDataTypeAcceleration : GetColDataTypeStringForCol = "Decel."
                Case colDataTypeEnum.colDataTypeVelocity : GetColDataTypeStringForCol = "Vel"
                Case Else : GetColDataTypeStringForCol = ""
            End Select
        End If
    End Function

    ''' <summary>
    ''' Returns the position in LST_CurveFitComponents of the item whose Value is the grid column
    ''' for the data type, or -1 if there is none. If the data type has no column, the search looks
    ''' for an item with Value 0.
    ''' </summary>
    Private Function GetCurveFitIndexForType(ByVal CurveDataType As colDataTypeEnum) As Integer
        Dim nGridCol As Integer, I As Integer
        Dim bFound As Boolean
        nGridCol = GetGridColForDataType(CurveDataType)
        With LST_CurveFitComponents
            bFound = False
            For I = 0 To .AFTList.Count - 1
                If .AFTList.Item(I).Value = nGridCol Then
                    bFound = True
                    GetCurveFitIndexForType = I
                    Exit For
                End If
            Next
        End With
        If bFound = False Then GetCurveFitIndexForType = -1
    End Function

    ''' <summary>
    ''' Returns the index of the first chart that plots exactly one Y column, where that column is
    ''' the data type's grid column. Returns -1 if there is none. Charts with several Y columns are
    ''' never matched.
    ''' </summary>
    Private Function GetGraphIndexForType(ByVal CurveDataType As colDataTypeEnum) As Integer
        Dim nGridCol As Integer, nGraph As Integer
        Dim bFound As Boolean
        nGridCol = GetGridColForDataType(CurveDataType)
        bFound = False
        For nGraph = 0 To NumDataCharts - 1
            With DataChartDefinition(nGraph)
                If .NumYCols = 1 Then
                    If .YCol(1) = nGridCol Then
                        bFound = True
                        GetGraphIndexForType = nGraph
                        Exit For
                    End If
                End If
            End With
        Next nGraph
        If bFound = False Then GetGraphIndexForType = -1
    End Function

#End Region

#Region "Load Form Controls Procedures"

    ''' <summary>
    ''' Sets LoadFlag, shows the wait cursor, and fills the grid, the impeller-diameter units combo
    ''' and the curve-fit type list. LoadFlag is left True here, so clearing it is up to the caller.
    ''' </summary>
    Private Sub LoadFormControls()

        LoadFlag = True
        Cursor.Current = Cursors.WaitCursor
        SetGridMaxRows(GRD_Data, 3)
        LoadUnitsInCombo(CMB_ImpellerDiaUnits, 10)
        LoadCurveFitTypes(LST_CurveFitType)

    End Sub

    ''' <summary>
    ''' SpecialType 0 loads the standard types 1 and 2, which are Polynomial and Interpolated X-Y
    ''' Data. Any other value loads only that one type. The first entry is selected when
    ''' SetListIndex is True and the list is not empty.
    ''' </summary>
    Private Sub LoadCurveFitTypes(ByRef ListName As AFTListBox, Optional ByRef SpecialType As Integer = 0, Optional ByRef SetListIndex As Boolean = True)
        Dim I As Integer
        With ListName
            ' Items are added between BindStart and BindEnd.
            .BindStart()
            If SpecialType = 0 Then
                For I = 1 To 2
                    .AFTListAdd(GetCurveFitTypeText(I), I)
                Next I
            Else
                .AFTListAdd(GetCurveFitTypeText(SpecialType), SpecialType)
            End If
            .BindEnd()
            If SetListIndex = True And .AFTList.Count > 0 Then .SelectedIndex = 0
        End With
    End Sub

    ''' <summary>
    ''' Negative indexes name the special types that LoadCurveFitTypes adds on their own. An index
    ''' outside the four listed returns Nothing.
    ''' </summary>
    Private Function GetCurveFitTypeText(ByRef Index As Integer) As String
        Select Case Index
        Case 1 : GetCurveFitTypeText = "Polynomial"
        Case -2 : GetCurveFitTypeText = "Variable K"
        Case 2 : GetCurveFitTypeText = "Interpolated X-Y Data"
        Case -4 : GetCurveFitTypeText = "Pressure Ratio"
        End Select
    End Function

#End Region

#Region "Information List Box Procedures"

    Private Sub BTN_Select_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Select_All.Click
        ' The three selection buttons differ only in the mode code they pass to ListSelect for the
        ' curve-fit components list.
        ListSelect(-1, LST_CurveFitComponents, True)
    End Sub

    Private Sub BTN_Select_None_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Select_None.Click
        ListSelect(0, LST_CurveFitComponents, True)
    End Sub


    Private Sub BTN_Select_Invert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Select_Invert.Click
        ListSelect(1, LST_CurveFitComponents, True)
    End Sub

#End Region

#Region "Tab 2 Graph Options Procedures"

    Private Sub BTN_UpdateGraph_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The parsed value is stored before the Leave handler copies the text to the other five
        ' boxes. UpdateGraph(-1) then redraws with the new maximum X.
        mvarMaxGraphX = CommonNumbers.CSingle(TXT_MaxX_0.Text)
        TXT_MaxX_0_Leave(TXT_MaxX_0, New System.EventArgs)
        UpdateGraph(-1)
    End Sub

    Private Sub BTN_UpdateGraph_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mvarMaxGraphX = CommonNumbers.CSingle(TXT_MaxX_1.Text)
        TXT_MaxX_1_Leave(TXT_MaxX_1, New System.EventArgs)
        UpdateGraph(-1)
    End Sub

    Private Sub BTN_UpdateGraph_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mvarMaxGraphX = CommonNumbers.CSingle(TXT_MaxX_2.Text)
        TXT_MaxX_2_Leave(TXT_MaxX_2, New System.EventArgs)
        UpdateGraph(-1)
    End Sub

    Private Sub BTN_UpdateGraph_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mvarMaxGraphX = CommonNumbers.CSingle(TXT_MaxX_3.Text)
        TXT_MaxX_3_Leave(TXT_MaxX_3, New System.EventArgs)
        UpdateGraph(-1)
    End Sub

    Private Sub BTN_UpdateGraph_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mvarMaxGraphX = CommonNumbers.CSingle(TXT_MaxX_4.Text)
        TXT_MaxX_4_Leave(TXT_MaxX_4, New System.EventArgs)
        UpdateGraph(-1)
    End Sub

    Private Sub BTN_UpdateGraph_5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mvarMaxGraphX = CommonNumbers.CSingle(TXT_MaxX_5.Text)
        TXT_MaxX_5_Leave(TXT_MaxX_5, New System.EventArgs)
        UpdateGraph(-1)
    End Sub

    ''' <summary>
    ''' Each Leave handler copies its box's text into the other five, so whichever tab was edited
    ''' last sets the maximum X shown on all six tabs.
    ''' </summary>
    Private Sub TXT_MaxX_0_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TXT_MaxX_1.Text = TXT_MaxX_0.Text
        TXT_MaxX_2.Text = TXT_MaxX_0.Text
        TXT_MaxX_3.Text = TXT_MaxX_0.Text
        TXT_MaxX_4.Text = TXT_MaxX_0.Text
        TXT_MaxX_5.Text = TXT_MaxX_0.Text
    End Sub

    Private Sub TXT_MaxX_1_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TXT_MaxX_0.Text = TXT_MaxX_1.Text
        TXT_MaxX_2.Text = TXT_MaxX_1.Text
        TXT_MaxX_3.Text = TXT_MaxX_1.Text
        TXT_MaxX_4.Text = TXT_MaxX_1.Text
        TXT_MaxX_5.Text = TXT_MaxX_1.Text
    End Sub

    Private Sub TXT_MaxX_2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TXT_MaxX_0.Text = TXT_MaxX_2.Text
        TXT_MaxX_1.Text = TXT_MaxX_2.Text
        TXT_MaxX_3.Text = TXT_MaxX_2.Text
        TXT_MaxX_4.Text = TXT_MaxX_2.Text
        TXT_MaxX_5.Text = TXT_MaxX_2.Text
    End Sub

    Private Sub TXT_MaxX_3_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TXT_MaxX_0.Text = TXT_MaxX_3.Text
        TXT_MaxX_1.Text = TXT_MaxX_3.Text
        TXT_MaxX_2.Text = TXT_MaxX_3.Text
        TXT_MaxX_4.Text = TXT_MaxX_3.Text
        TXT_MaxX_5.Text = TXT_MaxX_3.Text
    End Sub

    Private Sub TXT_MaxX_4_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TXT_MaxX_0.Text = TXT_MaxX_4.Text
        TXT_MaxX_1.Text = TXT_MaxX_4.Text
        TXT_MaxX_2.Text = TXT_MaxX_4.Text
        TXT_MaxX_3.Text = TXT_MaxX_4.Text
        TXT_MaxX_5.Text = TXT_MaxX_4.Text
    End Sub

    Private Sub TXT_MaxX_5_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TXT_MaxX_0.Text = TXT_MaxX_5.Text
        TXT_MaxX_1.Text = TXT_MaxX_5.Text
        TXT_MaxX_2.Text = TXT_MaxX_5.Text
        TXT_MaxX_3.Text = TXT_MaxX_5.Text
        TXT_MaxX_4.Text = TXT_MaxX_5.Text
    End Sub

    ''' <summary>
    ''' Writes one maximum-X value into all six boxes. Values of -99999 or lower, including -99999
    ''' itself, blank all six instead. For example, 250 becomes "250" in every box.
    ''' </summary>
    Private Sub SetAllMaxXTextTo(ByRef NewValue As Single)
        If NewValue > -99999.0 Then
            Dim tempstring As String
            ' Assigning a Single to a String uses Visual Basic's implicit conversion under the
            ' current culture.
            tempstring = NewValue
            TXT_MaxX_0.Text = tempstring
            TXT_MaxX_1.Text = tempstring
            TXT_MaxX_2.Text = tempstring
            TXT_MaxX_3.Text = tempstring
            TXT_MaxX_4.Text = tempstring
            TXT_MaxX_5.Text = tempstring
        Else
            TXT_MaxX_0.Text = ""
            TXT_MaxX_1.Text = ""
            TXT_MaxX_2.Text = ""
            TXT_MaxX_3.Text = ""
            TXT_MaxX_4.Text = ""
            TXT_MaxX_5.Text = ""
        End If
    End Sub


#End Region

End Class
