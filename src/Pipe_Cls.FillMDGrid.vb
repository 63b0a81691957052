' Builds one tab-delimited row of pipe metadata for a spreadsheet-style grid and writes it into
' that grid. The row starts with the pipe number, plus an optional scenario name. Then, for each
' parameter code in the configured column list mvarMDParameters, it appends one or more
' tab-prefixed cells. These cells are taken from the pipe's fields, unit settings, fluid data,
' viscosity model and heat-transfer settings. TransferMDSettings runs first, before the column
' count and list are read, and codes up to 104 and above 104 are handled in two separate Select
' blocks. The finished string is either added as a new grid row or pasted over an existing one,
' and the row is tagged with PipeIndex.
Imports System.Text

Partial Friend Class Pipe_Cls

    ''' <summary>
    ''' Builds the row text and writes it to LocalGrid. GridRow 0 appends a new row; any other value
    ''' overwrites that existing row. GridRow and LocalGrid are passed ByRef but only read here. A
    ''' non-empty ScenarioName is added to the first cell after the pipe number.
    ''' </summary>
    Friend Sub FillMDGrid(ByRef GridRow As Integer, ByRef LocalGrid As AFTGrid, Optional ByRef ScenarioName As String = "")


        ' ParameterValue is a scratch string that several cases use to assemble their cell text
        ' before appending it.
        Dim ParameterValue As String
        ' Accumulates the whole row. Every cell after the first is written as a tab followed by
        ' its text, so the number of tabs appended decides which grid column each later value
        ' lands in.
        Dim TextStr As New StringBuilder
        Dim i As Integer
        ' Factor holds the scaled inside diameter computed for the IDUnitsOnly column.
        Dim Factor As Single
        Dim lngNumFields As Integer
        Dim intField As Integer
        Dim intCol As Integer
        Dim lngMDParm As Integer
        Dim sngValue As Single

        ' In EXE_Mode a runtime error skips the failing statement and execution resumes at the
        ' next one, so the row is still built and stored even if a property read fails. Outside
        ' EXE_Mode, errors propagate to the caller.
        If EXE_Mode Then On Error Resume Next

        ' Runs before mvarNumMDParameters and mvarMDParameters are read below, so the loop uses
        ' whatever column settings are in place after this call.
        TransferMDSettings()

        ' The first cell is the pipe number formatted with "###0", e.g. number 12 gives "12", or
        ' "12 - Base" when ScenarioName is "Base". It has no leading tab because it fills column
        ' 0.
        If ScenarioName = "" Then
            TextStr.Append(Format(mvarNumber, "###0"))
        Else
            TextStr.Append(Format(mvarNumber, "###0") & " - " & ScenarioName)
        End If

        ' The column list is 1-based. With zero parameters the loop is skipped and the row holds
        ' only the number cell.
        lngNumFields = mvarNumMDParameters

        For intField = 1 To lngNumFields
            ' Each entry is a MetadataEnum code, and the order of entries sets the order of
            ' columns in the row.
            lngMDParm = mvarMDParameters(intField)

            ' Codes at or below 104 are handled in this block and larger codes in the Else block.
            ' A code that matches no Case in its block appends no cell.
            If lngMDParm <= 104 Then
                Select Case lngMDParm
                    Case MetadataEnum.Tag
                        ' The Tag column shows the pipe name as stored.
                        TextStr.Append(vbTab & mvarName)
                    Case MetadataEnum.Defined
                        ' Defined is shown as Yes or No in a single cell.
                        If Defined Then
                            TextStr.Append(vbTab & "Yes")
                        Else
                            TextStr.Append(vbTab & "No")
                        End If
                    Case MetadataEnum.Length
                        ' Value-plus-unit columns take two cells: the value and the display label
                        ' for its unit. When no unit is set, both cells are left empty by
                        ' appending two tabs, so later columns keep their positions.
                        If UnitsExist(LengthUnits) Then
                            ' Length shows LengthTotal with its label from the Length unit basis.
                            TextStr.Append(vbTab & ToSTR(LengthTotal) & vbTab & GetCustomDisplayUnit(diaUnitBasis.Length, LengthUnits))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.ID
                        If UnitsExist(IDUnits) Then
                            ' ID shows mvarID unscaled with the Diameter unit basis; compare
                            ' IDUnitsOnly below, which applies ScalingFactor.
                            TextStr.Append(vbTab & ToSTR(mvarID) & vbTab & GetCustomDisplayUnit(diaUnitBasis.Diameter, IDUnits))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.Roughness_Spec
                        ' Roughness_Spec fills three cells: the roughness database name (or
                        ' "Unspecified" when blank), then a value cell and a unit-or-model label
                        ' cell chosen by mvarRoughnessType.
                        If EmptyString(mvarRoughnessDB) Then
                            TextStr.Append(vbTab & "Unspecified")
                        Else
                            TextStr.Append(vbTab & mvarRoughnessDB)
                        End If
                        ' Each listed branch writes two more cells. Text-only models such as
                        ' Smooth put their name in the value cell and leave the label cell empty
                        ' with a trailing tab.
                        Select Case mvarRoughnessType
                            Case 0
                                ' Types 0 and aftPrevLength show the Roughness property with its
                                ' unit label, taken from the Diameter and Roughness unit bases
                                ' respectively.
                                If UnitsExist(RoughnessUnits) Then
                                    TextStr.Append(vbTab & ToSTR(Roughness))
                                    TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Diameter, RoughnessUnits))
                                Else
                                    TextStr.Append(vbTab & vbTab)
                                End If
                            Case aftPrevLength
                                If UnitsExist(RoughnessUnits) Then
                                    TextStr.Append(vbTab & ToSTR(Roughness))
                                    TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Roughness, RoughnessUnits))
                                Else
                                    TextStr.Append(vbTab & vbTab)
                                End If
                            Case 1
                                ' Type 1 shows mvarRoughness as a ratio with the fixed label Eps/D
                                ' instead of a unit.
                                TextStr.Append(vbTab & ToSTR(mvarRoughness))
                                TextStr.Append(vbTab & "Eps/D")
                            Case 2
                                TextStr.Append(vbTab & "Smooth" & vbTab)
                            Case 3
                                ' Types 3 and 4 show the stored value only when it is positive.
                                ' Zero or less leaves the value cell blank but still writes the
                                ' model label.
                                If mvarRoughness > 0 Then
                                    TextStr.Append(vbTab & ToSTR(mvarRoughness))
                                Else
                                    TextStr.Append(vbTab)
                                End If
                                TextStr.Append(vbTab & "C Hazen-Williams")
                            Case 4
                                If mvarRoughness > 0 Then
                                    TextStr.Append(vbTab & ToSTR(mvarRoughness))
                                Else
                                    TextStr.Append(vbTab)
                                End If
                                TextStr.Append(vbTab & "Explicit f")
                            Case 7
                                ' The remaining named models carry no value: the name goes in the
                                ' value cell and the label cell is empty. Type values not listed
                                ' leave both cells empty.
                                TextStr.Append(vbTab & "Frictionless" & vbTab)
                            Case 5
                                TextStr.Append(vbTab & "MIT Crude Oil" & vbTab)
                            Case 6
                                TextStr.Append(vbTab & "Miller Turbulent" & vbTab)
                            Case Else
                                TextStr.Append(vbTab & vbTab)
                        End Select
                    Case MetadataEnum.Losses
                        ' With ShowEquivalentLengths on, losses become an equivalent length in two
                        ' cells. The value is PipeTotalEquivLengthFeet times the Convert_From_Feet
                        ' factor for EquivLengthUnits, formatted to two decimals (e.g. a product
                        ' of 12.3456 gives "12.35"), followed by the raw EquivLengthUnits text. A
                        ' total of zero or less gives two empty cells.
                        If ShowEquivalentLengths Then 'convert to equivalent length
                            If PipeTotalEquivLengthFeet > 0 Then
                                sngValue = Convert_From_Feet(EquivLengthUnits) * PipeTotalEquivLengthFeet
                                TextStr.Append(vbTab & Format(sngValue, "####0.00") & vbTab & EquivLengthUnits)
                            Else
                                TextStr.Append(vbTab & vbTab)
                            End If
                        Else
                            ' Without equivalent lengths this column is a single cell: "Variable"
                            ' when the pipe has dynamic losses, else the stored mvarLosses value.
                            If PipeHasDynamicLosses() Then
                                TextStr.Append(vbTab & "Variable")
                            Else
                                TextStr.Append(vbTab & ToSTR(mvarLosses))
                            End If
                        End If
                    Case MetadataEnum.Design_Factor
                        ' DesignFactor and ScalingFactor are read for diaChangeEnum.diaInput,
                        ' while the loss and heat-transfer design factors are read directly.
                        TextStr.Append(vbTab & ToSTR(DesignFactor(diaChangeEnum.diaInput)))
                    Case MetadataEnum.Design_Factor_Loss
                        TextStr.Append(vbTab & ToSTR(DesignFactorLosses))
                    Case MetadataEnum.Design_Factor_HT
                        TextStr.Append(vbTab & ToSTR(DesignFactorHeatTransfer))
                    Case MetadataEnum.ScalingFactor
                        TextStr.Append(vbTab & ToSTR(ScalingFactor(diaChangeEnum.diaInput)))
                    ' NumParallelPipes is a single unitless cell.
                    Case MetadataEnum.NumParallelPipes
                        TextStr.Append(vbTab & ToSTR(mvarNumParallelPipes))
                    Case MetadataEnum.Initial_Flow
                        ' The flow is formatted before the unit check, with InitialFlow passed in
                        ' all three value arguments and the output digit setting. Its unit family
                        ' comes from GetInitialFlowUnitFamily rather than a fixed basis.
                        ParameterValue = FormattedNumber(InitialFlow, InitialFlow, InitialFlow, ComponentData.OutputData.Digits)
                        If UnitsExist(InitialFlowUnits) Then
                            TextStr.Append(vbTab & ParameterValue & vbTab & GetCustomDisplayUnit(GetInitialFlowUnitFamily(), InitialFlowUnits))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.Jct_Connectors
                        ' Builds "upstream, downstream" in one cell, using "None" for a label of
                        ' zero or less, e.g. labels 3 and 0 give "3, None".
                        ParameterValue = ""
                        If UpstreamJctLabel > 0 Then
                            ParameterValue = (ToSTR(UpstreamJctLabel) & ", ")
                        Else
                            ParameterValue = "None" & ", "
                        End If
                        If DownstreamJctLabel > 0 Then
                            ParameterValue = ParameterValue & ToSTR(DownstreamJctLabel)
                        Else
                            ParameterValue = ParameterValue & "None"
                        End If
                        TextStr.Append(vbTab & ParameterValue)
                    Case MetadataEnum.Geometry
                        ' Geometry shows the text GeometryText returns for the stored geometry
                        ' value.
                        TextStr.Append(vbTab & GeometryText(Geometry))
                    Case MetadataEnum.Material
                        ' Material uses UnitsExist as its emptiness check: with no material text
                        ' the cell reads "User Specified". Size and Material_Type below leave
                        ' their single cell blank instead.
                        If Not UnitsExist(Material) Then
                            TextStr.Append(vbTab & "User Specified")
                        Else
                            TextStr.Append(vbTab & Material)
                        End If
                    Case MetadataEnum.Size
                        If UnitsExist(Size) Then
                            TextStr.Append(vbTab & Size)
                        Else
                            TextStr.Append(vbTab)
                        End If
                    Case MetadataEnum.Material_Type
                        If UnitsExist(MaterialType) Then
                            TextStr.Append(vbTab & MaterialType)
                        Else
                            TextStr.Append(vbTab)
                        End If
                    Case MetadataEnum.Heat_Transfer
                        ' Known heat transfer models are mapped to readable labels. A model value
                        ' that is not listed appends no cell.
                        Select Case HeatTransferModel
                            Case HT.Adiabatic
                                TextStr.Append(vbTab & "Adiabatic")
                            Case HT.Isothermal
                                TextStr.Append(vbTab & "Isothermal")
                            Case HT.HeatFlux
                                TextStr.Append(vbTab & "Heat Flux")
                            Case HT.FixedHeatRate
                                TextStr.Append(vbTab & "Heat Rate")
                            Case HT.Convection
                                TextStr.Append(vbTab & "Convective Heat Transfer")
                            Case HT.Convection_HeatFlux
                                TextStr.Append(vbTab & "Conv. Heat Transfer and Heat Flux")
                            Case HT.Convection_HeatTrace
                                TextStr.Append(vbTab & "Conv. Heat Transfer with Heat Tracing")
                            Case HT.BuriedPipe
                                TextStr.Append(vbTab & "Buried Pipe")
                        End Select
                    Case MetadataEnum.AmbientTemperature
                        ' Ambient temperature uses the Temperature unit basis.
                        If UnitsExist(AmbientTemperatureUnits) Then
                            TextStr.Append(vbTab & ToSTR(AmbientTemperature) & vbTab & GetCustomDisplayUnit(diaUnitBasis.Temperature, AmbientTemperatureUnits))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.HFWithConvection_or_U
                        ' This column shows one of two quantities. For Convection_HeatFlux,
                        ' HeatFluxWithConvection is appended as is, not through ToSTR. Otherwise U
                        ' is shown with the HeatFlux basis for HeatFlux or the HeatRate basis for
                        ' FixedHeatRate. Every other model gives two empty cells.
                        If HeatTransferModel = HT.Convection_HeatFlux Then
                            If UnitsExist(HeatFluxWithConvectionUnits) Then
                                TextStr.Append(vbTab & HeatFluxWithConvection & vbTab & GetCustomDisplayUnit(diaUnitBasis.HeatFlux, HeatFluxWithConvectionUnits))
                            Else
                                TextStr.Append(vbTab & vbTab)
                            End If
                        Else
                            If UnitsExist(U_Units) Then
                                If (HeatTransferModel = HT.HeatFlux) Then
                                    TextStr.Append(vbTab & ToSTR(U) & vbTab & GetCustomDisplayUnit(diaUnitBasis.HeatFlux, U_Units))
                                Else
                                    If (HeatTransferModel = HT.FixedHeatRate) Then
                                        TextStr.Append(vbTab & ToSTR(U) & vbTab & GetCustomDisplayUnit(diaUnitBasis.HeatRate, U_Units))
                                    Else
                                        TextStr.Append(vbTab & vbTab)
                                    End If
                                End If
                            Else
                                TextStr.Append(vbTab & vbTab)
                            End If
                        End If
                    ' No cell is appended for this code.
                    Case MetadataEnum.Viscosity_Data
                        'this displays an entire multi-line data table in a cell in the metadata spreadsheet cell
                        'This does not make sense to be used for pipe thermal models
                        'This is used primarily for control valves with stock characteristics
                    Case MetadataEnum.Viscosity_Model 'Display Viscosity Model
                        ' The model description comes from the viscosity data object, with -1
                        ' passed as its argument.
                        TextStr.Append(vbTab & mvarViscosityData.GetViscText(-1))
                    Case MetadataEnum.Char_Stock
                        ' Stock characteristic text is looked up by PulpType for the Duffy and
                        ' Brown-Herschel models. Any other model leaves the cell empty.
                        Select Case mvarViscosityData.StockModelType
                            Case ViscModelEnum.Duffy
                                TextStr.Append(vbTab & mvarViscosityData.StockTextDuffy(mvarViscosityData.PulpType))
                            Case ViscModelEnum.BrownHerschel
                                TextStr.Append(vbTab & mvarViscosityData.StockTextBH(mvarViscosityData.PulpType))
                            Case Else
                                TextStr.Append(vbTab)
                        End Select
                    Case MetadataEnum.Viscosity_NewtLaminar
                        ' All constants for the active viscosity model share a single cell.
                        Select Case mvarViscosityData.StockModelType
                            Case ViscModelEnum.Duffy
                                ' Duffy shows constant 1, then a comma with no space, then
                                ' "Automatic" when constant 2 equals -1 or constant 2 itself, e.g.
                                ' 5 and -1 give "5,Automatic". Constant 1 goes through CStr rather
                                ' than ToSTR.
                                TextStr.Append(vbTab & CStr(mvarViscosityData.ViscosityConstant(1)) & ",")
                                If mvarViscosityData.ViscosityConstant(2) = -1 Then
                                    TextStr.Append("Automatic")
                                Else
                                    TextStr.Append(ToSTR(mvarViscosityData.ViscosityConstant(2)))
                                End If
                            Case ViscModelEnum.BrownHerschel
                                TextStr.Append(vbTab & CStr(mvarViscosityData.ViscosityConstant(1)))
                            Case ViscModelEnum.CrudeOil, ViscModelEnum.Miller
                                TextStr.Append(vbTab)
                                ' Crude-oil and Miller models list constants 1 to
                                ' NumViscosityConstants separated by ", ". Each constant is
                                ' followed by its unit in parentheses via AddParen when that unit
                                ' is set. With zero constants the cell is empty.
                                For intCol = 1 To mvarViscosityData.NumViscosityConstants
                                    If intCol > 1 Then TextStr.Append(", ")
                                    TextStr.Append(ToSTR(mvarViscosityData.ViscosityConstant(intCol)))
                                    If UnitsExist(mvarViscosityData.ViscosityConstantUnits(intCol)) Then TextStr.Append(" " & AddParen(mvarViscosityData.ViscosityConstantUnits(intCol), False))
                                Next intCol
                            Case ViscModelEnum.Herschel
                                ' Herschel shows constants 1, 2 and 3, attaching unit 1 to
                                ' constant 1 and unit 2 to constant 3. Constant 2 has no unit.
                                TextStr.Append(vbTab & ToSTR(mvarViscosityData.ViscosityConstant(1)) & " " & AddParen(mvarViscosityData.ViscosityConstantUnits(1), False))
                                TextStr.Append(", " & ToSTR(mvarViscosityData.ViscosityConstant(2)))
                                TextStr.Append(", " & ToSTR(mvarViscosityData.ViscosityConstant(3)) & " " & AddParen(mvarViscosityData.ViscosityConstantUnits(2), False))
                            Case Else
                                TextStr.Append(vbTab)
                        End Select
                    Case MetadataEnum.Fluid_Name
                        ' A standard fluid with a name is shown as "Alias: " plus the name, any
                        ' other fluid type shows the bare name, and no name gives an empty cell.
                        If (FluidType = diaFluidType.Standard_Fluid) And (EmptyString(FluidName) = False) Then
                            TextStr.Append(vbTab & "Alias: " & FluidName)
                        ElseIf EmptyString(FluidName) = False Then
                            TextStr.Append(vbTab & FluidName)
                        Else
                            TextStr.Append(vbTab)
                        End If
                    Case MetadataEnum.Fluid_Pressure
                        ' Fluid property columns are filled only when the system's
                        ' VariableProperties flag is aftTrue and a unit is set. VB's And evaluates
                        ' every operand, so UnitsExist is called in either case.
                        If UnitsExist(FluidPressureUnits) And (ComponentData.SystemData.VariableProperties = TrueFalseEnum.aftTrue) Then
                            TextStr.Append(vbTab & ToSTR(FluidPressure))
                            TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Pressure, FluidPressureUnits))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.Fluid_Temperature
                        If UnitsExist(FluidTemperatureUnits) And (ComponentData.SystemData.VariableProperties = TrueFalseEnum.aftTrue) Then
                            TextStr.Append(vbTab & ToSTR(FluidTemperature))
                            TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Temperature, FluidTemperatureUnits))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.Fluid_Density
                        ' Density additionally requires the system's ConstantDensity setting to be
                        ' False.
                        If UnitsExist(FluidDensityUnits) And (ComponentData.SystemData.VariableProperties = TrueFalseEnum.aftTrue) And (ComponentData.SystemData.ConstantDensity = False) Then
                            TextStr.Append(vbTab & ToSTR(FluidDensity))
                            TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Density, FluidDensityUnits))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.Fluid_Viscosity
                        If UnitsExist(FluidViscosityUnits) And (ComponentData.SystemData.VariableProperties = TrueFalseEnum.aftTrue) Then
                            TextStr.Append(vbTab & ToSTR(FluidViscosity))
                            TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Viscosity, FluidViscosityUnits))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.Fluid_BulkModulus
                        If UnitsExist(FluidBulkModulusUnits) And (ComponentData.SystemData.VariableProperties = TrueFalseEnum.aftTrue) Then
                            TextStr.Append(vbTab & ToSTR(FluidBulkModulus))
                            ' Bulk modulus and vapor pressure both use the Pressure unit basis.
                            TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Pressure, FluidBulkModulusUnits))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.V_P
                        If UnitsExist(FluidVaporPressureUnits) And (ComponentData.SystemData.VariableProperties = TrueFalseEnum.aftTrue) Then
                            TextStr.Append(vbTab & ToSTR(FluidVaporPressure))
                            TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Pressure, FluidVaporPressureUnits))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.NonCylinder_Dim1
                        ' The non-cylinder dimensions are shown only when Geometry equals 1. The
                        ' Wide, Tall and Square columns below reuse the same two dimension fields,
                        ' each gated on its own geometry value.
                        If UnitsExist(NonCylinderDimension1Units) And (Geometry = 1) Then
                            TextStr.Append(vbTab & ToSTR(NonCylinderDimension1))
                            TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Diameter, NonCylinderDimension1Units))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.NonCylinder_Dim2
                        If UnitsExist(NonCylinderDimension2Units) And (Geometry = 1) Then
                            TextStr.Append(vbTab & ToSTR(NonCylinderDimension2))
                            TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Diameter, NonCylinderDimension2Units))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.Wide
                        If UnitsExist(NonCylinderDimension1Units) And (Geometry = aftCylindricalGeomEnum.WideTask) Then
                            TextStr.Append(vbTab & ToSTR(NonCylinderDimension1))
                            TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Diameter, NonCylinderDimension1Units))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.Wide_Height
                        If UnitsExist(NonCylinderDimension2Units) And (Geometry = aftCylindricalGeomEnum.WideTask) Then
                            TextStr.Append(vbTab & ToSTR(NonCylinderDimension2))
                            TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Diameter, NonCylinderDimension2Units))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.Tall
                        If UnitsExist(NonCylinderDimension1Units) And (Geometry = aftCylindricalGeomEnum.TallTask) Then
                            TextStr.Append(vbTab & ToSTR(NonCylinderDimension1))
                            TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Diameter, NonCylinderDimension1Units))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.Tall_Height
                        If UnitsExist(NonCylinderDimension2Units) And (Geometry = aftCylindricalGeomEnum.TallTask) Then
                            TextStr.Append(vbTab & ToSTR(NonCylinderDimension2))
                            TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Diameter, NonCylinderDimension2Units))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.Square
                        ' Square has a single dimension column, read from NonCylinderDimension1.
                        If UnitsExist(NonCylinderDimension1Units) And (Geometry = aftCylindricalGeomEnum.SquareTask) Then
                            TextStr.Append(vbTab & ToSTR(NonCylinderDimension1))
                            TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Diameter, NonCylinderDimension1Units))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.Special_Condition
                        ' The special condition is mapped to None, Closed or Open text before the
                        ' cell is appended.
                        Select Case SpecialCondition
                            Case aftSpecialConditionEnum.None
                                ParameterValue = "None"
                            Case aftSpecialConditionEnum.Closed
                                ParameterValue = "Closed"
                            Case aftSpecialConditionEnum.Open
                                ParameterValue = "Open"
                        End Select
                        TextStr.Append(vbTab & ParameterValue)
                    Case MetadataEnum.Design_Alert_List
                        ' Only the number of design alerts is shown, not the alerts themselves.
                        ParameterValue = ToSTR(NumDesignAlerts)
                        TextStr.Append(vbTab & ParameterValue)
                    Case MetadataEnum.ShowNameNumberCutbacks
                        ' ShowNameNum 0 gives "None". Otherwise IsTextShownOnWksp is queried with
                        ' 1, 2, 4 and 8, and the matching words are joined with ", ", e.g. the
                        ' first two shown give "Number, Name". If none match, the cell is empty.
                        If ShowNameNum = 0 Then
                            ParameterValue = "None"
                        Else
                            ParameterValue = ""
                            If IsTextShownOnWksp(1) Then ParameterValue = "Number"
                            If IsTextShownOnWksp(2) Then
                                If Not String.IsNullOrEmpty(ParameterValue) Then ParameterValue &= ", "
                                ParameterValue &= "Name"
                            End If
                            If IsTextShownOnWksp(4) Then
                                If Not String.IsNullOrEmpty(ParameterValue) Then ParameterValue &= ", "
                                ParameterValue &= "Size"
                            End If
                            If IsTextShownOnWksp(8) Then
                                If Not String.IsNullOrEmpty(ParameterValue) Then ParameterValue &= ", "
                                ParameterValue &= "Schedule"
                            End If
                        End If
                        TextStr.Append(vbTab & ParameterValue)
                    Case MetadataEnum.ShowOnWorkspace
                        Select Case ShowOnWorkspace
                            Case diaShowOnWorkspaceEnum.NotShown
                                ParameterValue = "Not Shown"
                            Case diaShowOnWorkspaceEnum.Shown
                                ParameterValue = "Shown"
                        End Select
                        TextStr.Append(vbTab & ParameterValue)
                    Case MetadataEnum.Show_In_Output
                        Select Case ShowInOutput
                            Case aftTrueFalseDefaultEnum.aftDefault
                                ParameterValue = "Shown"
                            Case aftTrueFalseDefaultEnum.aftFalse
                                ParameterValue = "Not Shown"
                        End Select
                        TextStr.Append(vbTab & ParameterValue)
                    Case MetadataEnum.Show_On_VR
                        ParameterValue = ""
                        ' Flags are read from ShowOnVR with GetBit and joined with commas, then a
                        ' trailing comma is trimmed. For example, only Number and Name set gives
                        ' "Number,Name", and no flags set gives "None".
                        If GetBit(5, ShowOnVR) = 1 Then ParameterValue = ParameterValue & "Pipe,"
                        If GetBit(aftVRShowEnum.Number, ShowOnVR) = 1 Then ParameterValue = ParameterValue & "Number,"
                        If GetBit(aftVRShowEnum.Name, ShowOnVR) = 1 Then ParameterValue = ParameterValue & "Name,"
                        If GetBit(aftVRShowEnum.Data_Block, ShowOnVR) = 1 Then ParameterValue = ParameterValue & "Data"
                        If String.IsNullOrEmpty(ParameterValue) Then
                            ParameterValue = "None"
                        Else
                            If ParameterValue.Substring(ParameterValue.Length - 1) = "," Then ParameterValue = ParameterValue.Substring(0, ParameterValue.Length - 1)
                        End If
                        TextStr.Append(vbTab & ParameterValue)
                    Case MetadataEnum.Optimization
                        ' Any optimization flag other than the four listed shows "Not Sized".
                        If mvarOptimizeFlag = aftOptimizeRetType.Sized Then
                            TextStr.Append(vbTab & "Sized")
                        ElseIf mvarOptimizeFlag = aftOptimizeRetType.CostInSizing Then
                            TextStr.Append(vbTab & "Cost in Sizing")
                        ElseIf mvarOptimizeFlag = aftOptimizeRetType.CostReportOnly Then
                            TextStr.Append(vbTab & "Cost Report Only")
                        ElseIf mvarOptimizeFlag = aftOptimizeRetType.DependentCase Then
                            TextStr.Append(vbTab & "Dependent Design Case")
                        Else
                            TextStr.Append(vbTab & "Not Sized")
                        End If
                    Case MetadataEnum.IsOptimized
                        'the IsOptimized parameter type is not used for pipes 
                    Case MetadataEnum.PipeSizeDesignation
                        ' The size range name is shown only when IsPipeDiscreteOrDependent is
                        ' true; other pipes show "N/A".
                        If IsPipeDiscreteOrDependent Then
                            TextStr.Append(vbTab & PipeSizeRangeName)
                        Else
                            TextStr.Append(vbTab & "N/A")
                        End If
                    Case MetadataEnum.Constraints
                        ' Constraint names 1 to mvarNumConstraints are joined with ", " in one
                        ' cell, or the cell reads "None" when there are none.
                        If mvarNumConstraints = 0 Then
                            TextStr.Append(vbTab & "None")
                        Else
                            ParameterValue = ""
                            For i = 1 To mvarNumConstraints
                                If i > 1 Then ParameterValue = ParameterValue & ", "
                                ParameterValue = ParameterValue & mvarConstraintName(i)
                            Next i
                            TextStr.Append(vbTab & ParameterValue)
                        End If
                End Select
            Else
                'process cases greater than 104 with backwards compatibility for values less than 122
                Select Case lngMDParm
                    ' Codes marked as not valid for pipes are matched only so that they append no
                    ' cell.
                    Case MetadataEnum.HeatPumpEfficiency 'not valid for pipes
                    Case MetadataEnum.ThermalExpCoeff 'not valid for pipes
                    Case MetadataEnum.InsideFilmCoeff 'not valid for pipes
                    Case MetadataEnum.OutsideFilmCoeff 'not valid for pipes
                    Case MetadataEnum.TSMax 'not valid for pipes
                    Case MetadataEnum.TSMin 'not valid for pipes
                    Case MetadataEnum.CritInterval 'not valid for pipes
                    Case MetadataEnum.Charge_Capacity 'not valid for pipes
                    Case MetadataEnum.DurationdegCxHr 'not valid for pipes
                    Case MetadataEnum.Wide_Flow_Area 'not valid for pipes
                    Case MetadataEnum.Wide_Wetted_Perimeter 'not valid for pipes
                    Case MetadataEnum.Wide_Hydraulic_Diam 'not valid for pipes
                    Case MetadataEnum.Tall_Flow_Area 'not valid for pipes
                    Case MetadataEnum.Tall_Wetted_Perimeter 'not valid for pipes
                    Case MetadataEnum.Tall_Hydraulic_Diam 'not valid for pipes
                    Case MetadataEnum.NonCylinder_Flow_Area 'not valid for pipes
                    Case MetadataEnum.NonCylinder_Wetted_Perimeter 'not valid for pipes
                    Case MetadataEnum.NonCylinder_Hydraulic_Diam 'not valid for pipes
                    Case MetadataEnum.AverageTemperature 'not valid for pipes
                    Case MetadataEnum.Delta_T 'not valid for pipes
                    Case MetadataEnum.Heat_Removed_or_Added 'not valid for pipes
                    Case MetadataEnum.Nominal_Duty 'not valid for pipes
                    Case MetadataEnum.FlowQuantity 'not valid for pipes
                    Case MetadataEnum.IsJctConnector
                        ' IsJctConnector is shown as Yes or No.
                        If isJctConnector Then
                            TextStr.Append(vbTab & "Yes")
                        Else
                            TextStr.Append(vbTab & "No")
                        End If
                    Case MetadataEnum.Speed 'not valid for pipes
                    Case MetadataEnum.Diameter 'not valid for pipes
                    Case MetadataEnum.DatabaseKey 'not valid for pipes
                    Case MetadataEnum.Pump_Motor 'not valid for pipes
                    Case MetadataEnum.Variable_Speed_Drive 'not valid for pipes
                    Case MetadataEnum.IDUnitsOnly
                        ' IDUnitsOnly shows the inside diameter reduced by a positive
                        ' ScalingFactor percentage, mvarID * (100 - factor) / 100, e.g. ID 10 with
                        ' factor 20 gives 8. A factor of zero or less shows mvarID unchanged.
                        If UnitsExist(IDUnits) Then
                            If ScalingFactor(diaChangeEnum.diaInput) > 0 Then
                                Factor = mvarID * (100.0 - ScalingFactor(diaChangeEnum.diaInput)) / 100
                            Else
                                Factor = mvarID
                            End If
                            TextStr.Append(vbTab & ToSTR(Factor) & vbTab & GetCustomDisplayUnit(diaUnitBasis.Diameter, IDUnits))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.PartialFullPct
                        ' PartialFullPct is shown when positive; zero or less reads "Not used".
                        If PartialFullPct > 0 Then
                            TextStr.Append(vbTab & ToSTR(PartialFullPct))
                        Else
                            TextStr.Append(vbTab & "Not used")
                        End If
                    Case MetadataEnum.WavespeedSource
                        ' Any WavespeedSource other than aftUser is reported as "Calculated".
                        If WavespeedSource = aftUserOrCalculated.aftUser Then
                            TextStr.Append(vbTab & "User Specified")
                        Else
                            TextStr.Append(vbTab & "Calculated")
                        End If
                    Case MetadataEnum.Wavespeed
                        ' Wavespeed and ambient fluid velocity both use the Velocity unit basis.
                        If UnitsExist(WavespeedUnits) Then
                            TextStr.Append(vbTab & ToSTR(Wavespeed) & vbTab & GetCustomDisplayUnit(diaUnitBasis.Velocity, WavespeedUnits))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.Impedance
                        ' Impedance cells are filled only when B is positive. The value and unit
                        ' text come from ImpedanceUserValue and ImpedanceUserUnits rather than a
                        ' unit-basis lookup.
                        If B > 0 Then
                            TextStr.Append(vbTab & ToSTR(ImpedanceUserValue()) & vbTab & ImpedanceUserUnits())
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.AmbientFluidName
                        TextStr.Append(vbTab & AmbientFluidName)
                    Case MetadataEnum.AmbientFluidVelocity
                        If UnitsExist(AmbientFluidVelocityUnits) Then
                            TextStr.Append(vbTab & ToSTR(AmbientFluidVelocity) & vbTab & GetCustomDisplayUnit(diaUnitBasis.Velocity, AmbientFluidVelocityUnits))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.UseAmbientFluid 'not valid for pipes
                    Case MetadataEnum.HeatTraceType
                        ' The heat-trace columns are filled only for the Convection_HeatTrace
                        ' model; otherwise they are left blank with the same cell count (one for
                        ' the type, two for each value column). Any TraceType other than Flux
                        ' reads "Power and Number Turns".
                        If HeatTransferModel = HT.Convection_HeatTrace Then
                            If TraceType = TraceTypeEnum.Flux Then
                                TextStr.Append(vbTab & "Flux")
                            Else
                                TextStr.Append(vbTab & "Power and Number Turns")
                            End If
                        Else
                            TextStr.Append(vbTab)
                        End If
                    Case MetadataEnum.Trace_Flux
                        If HeatTransferModel = HT.Convection_HeatTrace Then
                            If UnitsExist(HeatFluxWithConvectionUnits) Then
                                ' Trace flux shares HeatFluxWithConvection and its units with the
                                ' HFWithConvection_or_U column and is appended without ToSTR.
                                TextStr.Append(vbTab & HeatFluxWithConvection & vbTab & GetCustomDisplayUnit(diaUnitBasis.HeatFlux, HeatFluxWithConvectionUnits))
                            Else
                                TextStr.Append(vbTab & vbTab)
                            End If
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.HT_Power_PerLen
                        If HeatTransferModel = HT.Convection_HeatTrace Then
                            If UnitsExist(PowerPerLenUnits) Then
                                ' PowerPerLen is appended as is, with its label from the
                                ' PowerPerLen unit basis.
                                TextStr.Append(vbTab & PowerPerLen & vbTab & GetCustomDisplayUnit(diaUnitBasis.PowerPerLen, PowerPerLenUnits))
                            Else
                                TextStr.Append(vbTab & vbTab)
                            End If
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.HT_Num_Turns_PerLen
                        If HeatTransferModel = HT.Convection_HeatTrace Then
                            If UnitsExist(NumTurnsPerLenUnits) Then
                                ' The unit cell is "turns/" followed by the length unit label.
                                TextStr.Append(vbTab & NumTurnsPerLen & vbTab & "turns/" & GetCustomDisplayUnit(diaUnitBasis.Length, NumTurnsPerLenUnits))
                            Else
                                TextStr.Append(vbTab & vbTab)
                            End If
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.WallThickness
                        If UnitsExist(WallThicknessUnits) Then
                            ' Wall thickness uses the Diameter unit basis and modulus of
                            ' elasticity uses the Pressure basis.
                            TextStr.Append(vbTab & ToSTR(WallThickness))
                            TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Diameter, WallThicknessUnits))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.ModulusElasticity
                        If UnitsExist(ModulusElasticityUnits) Then
                            TextStr.Append(vbTab & ToSTR(ModulusElasticity))
                            TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Pressure, ModulusElasticityUnits))
                        Else
                            TextStr.Append(vbTab & vbTab)
                        End If
                    Case MetadataEnum.PoissonRatio
                        ' Poisson ratio and restraint value are each shown only when positive;
                        ' otherwise a single blank cell is written.
                        If PoissonRatio > 0 Then
                            TextStr.Append(vbTab & ToSTR(PoissonRatio))
                        Else
                            TextStr.Append(vbTab)
                        End If
                    Case MetadataEnum.RestraintType
                        ' Restraint type text comes from GetRestraintText with False as its second
                        ' argument.
                        TextStr.Append(vbTab & GetRestraintText(RestraintType, False))
                    Case MetadataEnum.RestraintValue
                        If RestraintValue > 0 Then
                            TextStr.Append(vbTab & ToSTR(RestraintValue))
                        Else
                            TextStr.Append(vbTab)
                        End If
                    Case MetadataEnum.RockSoilRigidity
                        ' Rock or soil rigidity applies only to the three listed restraint types;
                        ' for any other type both cells read "N/A".
                        If (RestraintType = aftRestraintTypeEnum.RockConstrainedBuriedPipe) Or (RestraintType = aftRestraintTypeEnum.RockConstrainedExposedPipe) Or (RestraintType = aftRestraintTypeEnum.SoilConstrainedBuriedPipe) Then
                            If UnitsExist(RockSoilRigidityUnits) Then
                                TextStr.Append(vbTab & ToSTR(RockSoilRigidity))
                                TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Pressure, RockSoilRigidityUnits))
                            Else
                                TextStr.Append(vbTab & vbTab)
                            End If
                        Else
                            TextStr.Append(vbTab & "N/A")
                            TextStr.Append(vbTab & "N/A")
                        End If
                    Case MetadataEnum.BuriedPipePercentWavespeedIncreased
                        ' The percent wavespeed increase applies only to
                        ' BuriedPipeWavespeedIncrease. Zero is shown, a negative value leaves the
                        ' cell blank, and other restraint types read "N/A".
                        If RestraintType = aftRestraintTypeEnum.BuriedPipeWavespeedIncrease Then
                            If BuriedPipePercentWavespeedIncreased >= 0 Then
                                TextStr.Append(vbTab & ToSTR(BuriedPipePercentWavespeedIncreased))
                            Else
                                TextStr.Append(vbTab)
                            End If
                        Else
                            TextStr.Append(vbTab & "N/A")
                        End If
                    Case MetadataEnum.ReferencePressure
                        ' Reference pressure takes three cells: the value via ToString, the unit
                        ' from GetReferencePressureUnitFamily, and "Upstream" or "Downstream". Any
                        ' location other than refpressLocation_Up is reported as Downstream.
                        ' Without units the three cells read "None" followed by two blanks.
                        If UnitsExist(ReferencePressureUnits) Then
                            If (ReferencePressureLocation = Pipe_Mod.ReferencePressureLocationEnum.refpressLocation_Up) Then
                                ParameterValue = ReferencePressure.ToString & vbTab & GetCustomDisplayUnit(GetReferencePressureUnitFamily(), ReferencePressureUnits) & vbTab & "Upstream"
                            Else
                                ParameterValue = ReferencePressure.ToString & vbTab & GetCustomDisplayUnit(GetReferencePressureUnitFamily(), ReferencePressureUnits) & vbTab & "Downstream"
                            End If
                        Else
                            ParameterValue = "None" & vbTab & vbTab
                        End If
                        TextStr.Append(vbTab & ParameterValue)
                    Case MetadataEnum.ZeroCostIfOptIsInitial
                        ' ZeroCostIfOptIsInitial is shown as Yes or No.
                        If ZeroCostIfOptIsInitial Then
                            TextStr.Append(vbTab & "Yes")
                        Else
                            TextStr.Append(vbTab & "No")
                        End If
                    Case MetadataEnum.NumLenSegments
                        ' The number shown is mvarNumLengthSegments minus one, e.g. 4 gives "3"; a
                        ' count of 1 or less reads "None".
                        If mvarNumLengthSegments > 1 Then
                            TextStr.Append(vbTab & (mvarNumLengthSegments - 1).ToString)
                        Else
                            TextStr.Append(vbTab & "None")
                        End If
                    Case MetadataEnum.ShowEquivalentLengths
                        ' ShowEquivalentLengths is shown as Yes or No and also decides whether the
                        ' EquivLenUnit column below gets a cell.
                        TextStr.Append(vbTab & If(ShowEquivalentLengths, "Yes", "No"))
                    Case MetadataEnum.EquivLenUnit
                        'this column is populated automatically be the parent and cannot be modified by the user
                        'add the label for the column
                        If ShowEquivalentLengths Then TextStr.Append(vbTab & GetCustomDisplayUnit(diaUnitBasis.Length, EquivLengthUnits))
                End Select
            End If
        Next intField

        ' GridRow 0 means append. AddItem adds the tab-delimited text as a new last row, then
        ' InitCellDataStructForRow and RowData both address that row as Rows - 1, so they must
        ' follow AddItem. RowData stores PipeIndex, which links the grid row back to this pipe.
        If GridRow = 0 Then
            With LocalGrid
                .AddItem(TextStr.ToString)
                .InitCellDataStructForRow(.Rows - 1)
                .RowData(.Rows - 1) = PipeIndex
            End With
        Else
            With LocalGrid
                ' For an existing row, the whole row from column 0 to the last column is selected
                ' and Clip receives the tab-delimited text, so each field lands in its own cell.
                ' RowData is then refreshed with PipeIndex.
                .RowSel = GridRow
                .Row = GridRow
                .Col = 0
                .ColSel = .Cols - 1
                .Clip = TextStr.ToString
                .RowData(.Row) = PipeIndex
            End With
        End If
    End Sub

End Class
