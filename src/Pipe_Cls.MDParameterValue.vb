' Turns a pipe's stored model data into display text for a parameter table, and finds where a
' parameter identifier sits in the pipe's own parameter list. GetMDParameterValue selects on the
' identifier and reads the pipe's fields and the shared ComponentData state (scenario manager, tag
' register, system data, output digits). Most values are shown as a number plus a unit label from
' GetCustomDisplayUnit. They fall back to "Undefined" when the unit string is missing and to "N/A"
' when the geometry, heat-transfer model, restraint type or property mode makes the parameter
' irrelevant. MDParamIndex returns 0 on a miss, so callers must check for it. Option Strict Off
' permits the implicit conversions and late binding used below, such as concatenating onto an
' Object and matching enum values against Boolean cases.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.Math
Imports EGIS.ShapeFileLib
Imports EGIS.Projections
Imports Microsoft.VisualBasic.Strings
Imports System.ServiceModel
Imports System.Drawing.Drawing2D

Partial Class Pipe_Cls

#Region "Object Data Structure Code Implementation"

#Region "Global Object and Form Variables"

#End Region

#Region "Collection Classes"

#End Region

#Region "Exposing Interfaces or Functionality"

    'Observable through the public variables/properties of the classes
    'Control through the _Get/Let methods of the public variable properties of the classes or 
    'Control through the public methods of the classes

#End Region

#Region "Initialization and Termination - Class and Form"

#End Region

#Region "Initialization for Pools"

#End Region

#Region "Model Data Parameter Definitions"

    ''' <summary>
    ''' Linear search of the 1-based mvarMDParameters array up to mvarNumMDParameters, returning the
    ''' position of Param. For example, if entries 1 and 2 hold 5 and 9, asking for 9 returns 2.
    ''' Param is passed ByRef but only read.
    ''' </summary>
    Friend Function MDParamIndex(ByRef Param As Integer) As Integer
        'calling class must now handle any index = 0 errors

        If EXE_Mode = True Then On Error Resume Next

        Dim iLoop As Integer
        ' Starting at 0 makes 0 the "not found" result, because valid positions start at 1. It
        ' also covers an empty list (mvarNumMDParameters = 0), where the loop body never runs.
        Dim Index As Integer = 0

        For iLoop = 1 To mvarNumMDParameters
            If mvarMDParameters(iLoop) = Param Then
                Index = iLoop
                ' Stops at the first match, so if an identifier is listed twice the lower position
                ' wins.
                Exit For
            End If
        Next iLoop
        MDParamIndex = Index
    End Function


    ''' <summary>
    ''' Returns the display string for one model-data parameter of this pipe. Identifiers with no
    ''' branch, or branches that assign nothing, leave the result as Nothing. ScenarioIndex is only
    ''' read by the tag case, where the default -1 means scenario 1.
    ''' </summary>
    Friend Function GetMDParameterValue(ModelDataID As Integer, Optional ScenarioIndex As Integer = -1) As String

        'Returns the value based on the control type

        Select Case ModelDataID

            ' Looks up this pipe's entry in the shared tag register by its Number. It then asks
            ' that tag whether it belongs to the chosen scenario's file, and converts the answer
            ' to the string result.
            Case ModelDataIDs.mdID_Tag
                If ScenarioIndex = -1 Then ScenarioIndex = 1
                Dim MyScenFilePath As String
                MyScenFilePath = ComponentData.ScenarioMgr.Scenario(ScenarioIndex).FullPath
                Dim TagIndex As Integer = ComponentData.PipeTagRegister.GetTagRegIndex(Number)
                GetMDParameterValue = ComponentData.PipeTagRegister.Tag(TagIndex).IsTagInScenario(MyScenFilePath)
            Case mdID_Name
                GetMDParameterValue = mvarName
            Case mdid_IsDefined
                ' Reduces the Defined flag to a plain Yes/No for the table.
                If Defined Then
                    GetMDParameterValue = "Yes"
                Else
                    GetMDParameterValue = "No"
                End If
            Case mdid_Length
                ' This is the pattern for unit-bearing values: when the unit string exists, the
                ' number is formatted by ToSTR, then a space, then the custom display label for
                ' that unit family. A length of 100 with units set therefore reads as ToSTR(100)
                ' followed by the label; without units the number has no meaning and "Undefined"
                ' is shown.
                If UnitsExist(LengthUnits) Then
                    GetMDParameterValue = ToSTR(LengthTotal) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.LENGTH_UNIT_FAMILY, LengthUnits)
                Else
                    GetMDParameterValue = "Undefined"
                End If
            Case mdid_IDiameter
                ' The inner diameter is shown unscaled here; the scaled variant is a separate
                ' identifier further down.
                If UnitsExist(IDUnits) Then
                    GetMDParameterValue = ToSTR(mvarID) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.D_UNIT_FAMILY, IDUnits)
                Else
                    GetMDParameterValue = "Undefined"
                End If
            Case mdid_Roughness
                ' Every roughness string starts with the roughness database name, or "Unspecified"
                ' when it is empty, followed by " - ". For example, an empty name with a smooth
                ' pipe gives "Unspecified - Smooth".
                Dim RoughUnits As String = ""
                Dim tmpStr As String = ""
                'display roughness data based on the roughness type
                If EmptyString(mvarRoughnessDB) Then
                    tmpStr = tmpStr & "Unspecified" & " - "
                Else
                    tmpStr = tmpStr & mvarRoughnessDB & " - "
                End If

                Select Case mvarRoughnessType
                    ' Roughness and Absolute_Roughness both print the Roughness value but label it
                    ' with different unit families, diameter units versus absolute-roughness
                    ' units.
                    Case Pipe_Mod.RoughnessType.Roughness
                        If UnitsExist(RoughnessUnits) Then
                            GetMDParameterValue = tmpStr & ToSTR(Roughness) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.D_UNIT_FAMILY, RoughnessUnits)
                        Else
                            GetMDParameterValue = tmpStr & "Undefined"
                        End If
                    Case Pipe_Mod.RoughnessType.Absolute_Roughness
                        If UnitsExist(RoughnessUnits) Then
                            GetMDParameterValue = tmpStr & ToSTR(Roughness) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.ABSOLUTE_ROUGHNESS_UNIT_FAMILY, RoughnessUnits)
                        Else
                            GetMDParameterValue = tmpStr & "Undefined"
                        End If
                    Case Pipe_Mod.RoughnessType.Roughness_Eps_D
                        ' Relative roughness is a ratio, so no unit check is made and the fixed "
                        ' Eps/D" suffix is used. It reads mvarRoughness directly rather than the
                        ' Roughness property.
                        GetMDParameterValue = tmpStr & ToSTR(mvarRoughness) & " Eps/D"
                    Case Pipe_Mod.RoughnessType.Smooth_pipe
                        GetMDParameterValue = tmpStr & "Smooth"
                    Case Pipe_Mod.RoughnessType.Roughness_C_HW
                        ' The coefficient is included only when positive. A value of 120 gives
                        ' "name - 120 C Hazen-Williams", while 0 gives "name - C Hazen-Williams".
                        If mvarRoughness > 0 Then tmpStr = tmpStr & ToSTR(mvarRoughness) & " "
                        GetMDParameterValue = tmpStr & "C Hazen-Williams"
                    Case Pipe_Mod.RoughnessType.FromExplicitFcNumber
                        ' Same rule as the Hazen-Williams case: a non-positive value is left out
                        ' and only the method label remains.
                        If mvarRoughness > 0 Then tmpStr = tmpStr & ToSTR(mvarRoughness) & " "
                        GetMDParameterValue = tmpStr & "Explicit f"
                    Case Pipe_Mod.RoughnessType.Roughness_Frictionless
                        GetMDParameterValue = tmpStr & "Frictionless"
                    Case Pipe_Mod.RoughnessType.RoughnessByMITCrudeOil
                        GetMDParameterValue = tmpStr & "MIT Crude Oil"
                    Case Pipe_Mod.RoughnessType.RoughnessByMillerTurbulent
                        GetMDParameterValue = tmpStr & "Miller Turbulent"
                    Case Else
                        ' Any roughness type not listed keeps the database prefix and ends in
                        ' "Undefined".
                        GetMDParameterValue = tmpStr & "Undefined"
                End Select
            Case mdid_Losses
                Dim len As Single
                ' In equivalent-length mode, the total equivalent length stored in feet is
                ' multiplied by the conversion factor for EquivLengthUnits and formatted to two
                ' decimals. The raw unit string is appended rather than the custom display label;
                ' for example, 12.5 with a factor of 1 becomes "12.50 " plus the unit. A total of
                ' zero or less shows "N/A".
                If ShowEquivalentLengths Then
                    If PipeTotalEquivLengthFeet > 0 Then
                        len = Convert_From_Feet(EquivLengthUnits) * PipeTotalEquivLengthFeet
                        GetMDParameterValue = Format(len, "####0.00") & " " & EquivLengthUnits
                    Else
                        GetMDParameterValue = "N/A"
                    End If
                Else
                    ' Outside equivalent-length mode, dynamic losses have no single value, so
                    ' "Variable" is shown; otherwise the stored loss value is shown.
                    If PipeHasDynamicLosses() = True Then
                        GetMDParameterValue = "Variable"
                    Else
                        GetMDParameterValue = ToSTR(mvarLosses)
                    End If
                End If
            Case mdid_DesignFactor
                ' The design and scaling factors are read at the diaInput index of their indexed
                ' properties.
                GetMDParameterValue = ToSTR(DesignFactor(diaChangeEnum.diaInput))
            Case mdid_DesignFactorLoss
                GetMDParameterValue = ToSTR(DesignFactorLosses)
            Case mdid_DesignFactorHeatTransfer
                GetMDParameterValue = ToSTR(DesignFactorHeatTransfer)
            Case mdid_ScalingFactor
                GetMDParameterValue = ToSTR(ScalingFactor(diaChangeEnum.diaInput))
            Case mdid_IDiameterScaled
                If UnitsExist(IDUnits) Then
                    Dim scaledID As Single
                    ' The scaling factor acts as a percentage reduction of the diameter. An ID of
                    ' 10 with a factor of 20 gives 10 * 80 / 100 = 8. A factor of zero or less
                    ' leaves the ID unchanged.
                    If ScalingFactor(diaChangeEnum.diaInput) > 0 Then
                        scaledID = mvarID * (100.0 - ScalingFactor(diaChangeEnum.diaInput)) / 100.0
                    Else
                        scaledID = mvarID
                    End If
                    GetMDParameterValue = ToSTR(scaledID) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.D_UNIT_FAMILY, IDUnits)
                Else
                    GetMDParameterValue = "Undefined"
                End If
            Case mdid_NumParallelPipe
                GetMDParameterValue = ToSTR(mvarNumParallelPipes)
            Case mdid_InitialFlow
                ' The formatted number is built with the output digit setting before the unit
                ' check, and the same InitialFlow value is passed for all three value arguments.
                ' The unit family comes from GetInitialFlowUnitFamily, so it can vary with the
                ' flow type.
                Dim initStr As String = FormattedNumber(InitialFlow, InitialFlow, InitialFlow, ComponentData.OutputData.Digits)
                If UnitsExist(InitialFlowUnits) = True Then
                    GetMDParameterValue = initStr & " " & GetCustomDisplayUnit(GetInitialFlowUnitFamily(), InitialFlowUnits)
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case mdid_Connectivity
                ' Declared as Object, so the concatenations below are late-bound. A junction label
                ' of 0 or less counts as unconnected; for example, upstream 3 and downstream 0
                ' give "3, None".
                Dim tmpConnect As Object
                tmpConnect = ""

                'concatenate the upstream and downstream connectivity to be displayed in parameter table
                If UpstreamJctLabel > 0 Then
                    tmpConnect = tmpConnect & ToSTR(UpstreamJctLabel) & ", "
                Else
                    tmpConnect = tmpConnect & "None" & ", "
                End If
                If DownstreamJctLabel > 0 Then
                    tmpConnect = tmpConnect & ToSTR(DownstreamJctLabel)
                Else
                    tmpConnect = tmpConnect & "None"
                End If
                GetMDParameterValue = tmpConnect
            Case mdid_Geometry
                GetMDParameterValue = GeometryText(Geometry)
            Case mdid_Material
                ' The same UnitsExist presence test used on unit strings elsewhere is applied here
                ' to the material text itself. When it fails, the pipe is reported as "User
                ' Specified". Size and MaterialType below use the same test and fall back to
                ' "Undefined" instead.
                If UnitsExist(Material) = False Then
                    GetMDParameterValue = "User Specified"
                Else
                    GetMDParameterValue = Material
                End If
            Case mdid_Size
                If UnitsExist(Size) = True Then
                    GetMDParameterValue = Size
                Else
                    GetMDParameterValue = "Undefined"
                End If
            Case mdid_MateriType
                If UnitsExist(MaterialType) = True Then
                    GetMDParameterValue = MaterialType
                Else
                    GetMDParameterValue = "Undefined"
                End If
            Case mdid_HeatTransferModel
                ' Adiabatic, and any model not listed, assigns nothing, so the result stays
                ' Nothing for those models.
                Select Case HeatTransferModel
                    Case HT.Adiabatic
                    Case HT.Isothermal
                        GetMDParameterValue = "Isothermal"
                    Case HT.HeatFlux
                        GetMDParameterValue = "Heat Flux"
                    Case HT.FixedHeatRate
                        GetMDParameterValue = "Heat Rate"
                    Case HT.Convection
                        GetMDParameterValue = "Convective Heat Transfer"
                    Case HT.Convection_HeatFlux
                        GetMDParameterValue = "Conv. Heat Transfer and Heat Flux"
                    Case HT.Convection_HeatTrace
                        GetMDParameterValue = "Conv. Heat Transfer with Heat Tracing"
                    Case HT.BuriedPipe
                        GetMDParameterValue = "Buried Pipe"
                End Select
            Case mdid_AmbientTemperature
                ' Ambient temperature falls back to "Undefined" or "N/A" depending on whether
                ' VariableProperties is greater than 1.
                If UnitsExist(AmbientTemperatureUnits) = True Then
                    GetMDParameterValue = ToSTR(AmbientTemperature) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.Temperature_UnitFamily, AmbientTemperatureUnits)
                Else
                    'if variable properties, for thermal modeling, display undefined instead of N/A
                    If ComponentData.SystemData.VariableProperties > 1 Then
                        GetMDParameterValue = "Undefined"
                    Else
                        GetMDParameterValue = "N/A"
                    End If
                End If
            Case mdid_U_HeatTransferCoeff
                ' For Convection_HeatFlux the heat flux comes from a separate field and its own
                ' units. That value is concatenated directly, so it relies on the default string
                ' conversion rather than ToSTR.
                If HeatTransferModel = HT.Convection_HeatFlux Then
                    If UnitsExist(HeatFluxWithConvectionUnits) = True Then
                        GetMDParameterValue = HeatFluxWithConvection & " " & GetCustomDisplayUnit(UnitFamilyIndexes.HEAT_FLUX_UNIT_FAMILY, HeatFluxWithConvectionUnits)
                    Else
                        GetMDParameterValue = "Undefined"
                    End If
                Else
                    ' U is labelled as a heat flux for HeatFlux and as a power for FixedHeatRate.
                    ' Other models show "Undefined" even when units exist, and missing units show
                    ' "N/A".
                    If UnitsExist(U_Units) Then
                        If HeatTransferModel = HT.HeatFlux Then
                            GetMDParameterValue = ToSTR(U) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.HEAT_FLUX_UNIT_FAMILY, U_Units)
                        ElseIf HeatTransferModel = HT.FixedHeatRate Then
                            GetMDParameterValue = ToSTR(U) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.POWER_UNIT_FAMILY, U_Units)
                        Else
                            GetMDParameterValue = "Undefined"
                        End If
                    Else
                        GetMDParameterValue = "N/A"
                    End If
                End If
            ' Assigns nothing, so this identifier returns Nothing.
            Case mdid_PipeFlowsViscosity
            Case mdid_ViscosityModelDescriptor
                With Me.mvarViscosityData
                    ' Delegates the whole description to the viscosity data object, passing -1 to
                    ' GetViscText.
                    GetMDParameterValue = .GetViscText(-1)
                End With
            Case mdid_ViscosityModelConstants
                With Me.mvarViscosityData
                    ' Constant type 1 selects the Duffy stock text and type 2 the BH stock text,
                    ' each keyed by PulpType; every other type is "N/A".
                    Select Case .PreviousViscosityModelConstantType
                        Case 1
                            GetMDParameterValue = .StockTextDuffy(.PulpType)
                        Case 2
                            GetMDParameterValue = .StockTextBH(.PulpType)
                        Case Else
                            GetMDParameterValue = "N/A"
                    End Select
                End With
            Case mdid_ViscosityModelStrings
                With Me.mvarViscosityData
                    Select Case .PreviousViscosityModelConstantType
                        Case 1
                            ' For type 1, a second string equal to -1 means the value is
                            ' automatic. For example, "X" with -1 gives "X, Automatic", while a
                            ' real value is shown through ToSTR.
                            If .ViscosityModelString(2) = -1 Then
                                GetMDParameterValue = .ViscosityModelString(1) & ", Automatic"
                            Else
                                GetMDParameterValue = .ViscosityModelString(1) & ", " & ToSTR(.ViscosityModelString(2))
                            End If
                        Case 2
                            ' Type 2 shows only the first string, prefixed by a tab character.
                            GetMDParameterValue = vbTab & .ViscosityModelString(1)
                        Case 3, 4
                            Dim tempStr As String = ""
                            ' Types 3 and 4 list constants 1 through NumViscosityConstants
                            ' separated by ", ". Each constant is followed by its parenthesized
                            ' unit only when that unit exists, so unitless constants appear as
                            ' bare numbers.
                            For i As Integer = 1 To .NumViscosityConstants
                                If i > 1 Then tempStr = tempStr & ", "
                                tempStr = tempStr & ToSTR(.ViscosityModelString(i))
                                If UnitsExist(.ViscosityConstantUnits(i)) = True Then tempStr = tempStr & " " & AddParen(.ViscosityConstantUnits(i), False)
                            Next
                            GetMDParameterValue = tempStr
                        Case 8
                            Dim tempStr As String = ""
                            ' Type 8 always shows three values. Unit 1 goes with the first value,
                            ' the second value is unitless, and unit 2 goes with the third value;
                            ' the unit indexes do not follow the value indexes.
                            tempStr = tempStr & ToSTR(.ViscosityModelString(1)) & " " & AddParen(.ViscosityConstantUnits(1), False)
                            tempStr = tempStr & ", " & ToSTR(.ViscosityModelString(2))
                            tempStr = tempStr & ", " & ToSTR(.ViscosityModelString(3)) & " " & AddParen(.ViscosityConstantUnits(2), False)
                            GetMDParameterValue = tempStr
                        Case Else
                            GetMDParameterValue = "N/A"
                    End Select
                End With
            Case mdid_FluidName
                ' FluidType 0 with a name marks the name as an alias; for example, "Water" becomes
                ' "Alias: Water". Any other type shows the bare name, and an empty name gives
                ' "Undefined".
                If FluidType = 0 And Not EmptyString(FluidName) Then
                    GetMDParameterValue = "Alias: " & FluidName
                Else
                    If Not EmptyString(FluidName) Then
                        GetMDParameterValue = FluidName
                    Else
                        GetMDParameterValue = "Undefined"
                    End If
                End If
            Case mdid_FluidPress
                ' Fluid properties are meaningful only when VariableProperties is 1. In that mode,
                ' missing units give "Undefined"; in every other mode the result is "N/A". The And
                ' here is not short-circuit, so both operands are always evaluated.
                If UnitsExist(FluidPressureUnits) And ComponentData.SystemData.VariableProperties = 1 Then
                    GetMDParameterValue = ToSTR(FluidPressure) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.ABSOLUTE_PRESSURE_UNIT_FAMILY, FluidPressureUnits)
                Else
                    If ComponentData.SystemData.VariableProperties = 1 Then
                        GetMDParameterValue = "Undefined"
                    Else
                        GetMDParameterValue = "N/A"
                    End If
                End If
            Case mdid_FluidTemp
                If UnitsExist(FluidTemperatureUnits) And ComponentData.SystemData.VariableProperties = 1 Then
                    GetMDParameterValue = ToSTR(FluidTemperature) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.Temperature_UnitFamily, FluidTemperatureUnits)
                Else
                    If ComponentData.SystemData.VariableProperties = 1 Then
                        GetMDParameterValue = "Undefined"
                    Else
                        GetMDParameterValue = "N/A"
                    End If
                End If
            Case mdid_FluidDens
                ' Density adds a condition: it is also "N/A" whenever the system uses constant
                ' density, even with VariableProperties at 1.
                If UnitsExist(FluidDensityUnits) And ComponentData.SystemData.VariableProperties = 1 And Not ComponentData.SystemData.ConstantDensity Then
                    GetMDParameterValue = ToSTR(FluidDensity) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.DENSITY_UNIT_FAMILY, FluidDensityUnits)
                Else
                    If ComponentData.SystemData.VariableProperties = 1 And Not ComponentData.SystemData.ConstantDensity Then
                        GetMDParameterValue = "Undefined"
                    Else
                        GetMDParameterValue = "N/A"
                    End If
                End If
            Case mdid_FluidVisc
                If UnitsExist(FluidViscosityUnits) And ComponentData.SystemData.VariableProperties = 1 Then
                    GetMDParameterValue = ToSTR(FluidViscosity) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.VISCOSITY_UNIT_FAMILY, FluidViscosityUnits)
                Else
                    If ComponentData.SystemData.VariableProperties = 1 Then
                        GetMDParameterValue = "Undefined"
                    Else
                        GetMDParameterValue = "N/A"
                    End If
                End If

            Case mdid_FluidBulkMod
                If UnitsExist(FluidBulkModulusUnits) And ComponentData.SystemData.VariableProperties = 1 Then
                    ' Bulk modulus and vapor pressure are both labelled with the absolute-pressure
                    ' unit family.
                    GetMDParameterValue = ToSTR(FluidBulkModulus) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.ABSOLUTE_PRESSURE_UNIT_FAMILY, FluidBulkModulusUnits)
                Else
                    If ComponentData.SystemData.VariableProperties = 1 Then
                        GetMDParameterValue = "Undefined"
                    Else
                        GetMDParameterValue = "N/A"
                    End If
                End If
            Case mdid_FluidVapPress
                If UnitsExist(FluidVaporPressureUnits) And ComponentData.SystemData.VariableProperties = 1 Then
                    GetMDParameterValue = ToSTR(FluidVaporPressure) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.ABSOLUTE_PRESSURE_UNIT_FAMILY, FluidVaporPressureUnits)
                Else
                    If ComponentData.SystemData.VariableProperties = 1 Then
                        GetMDParameterValue = "Undefined"
                    Else
                        GetMDParameterValue = "N/A"
                    End If
                End If
            Case mdid_NonCylindrical_Dim1
                ' The two non-cylindrical dimension fields are shared by several shapes, and the
                ' Geometry code decides which identifier shows them. Code 1 uses the generic
                ' Dim1/Dim2, 4 the oval major/minor, 2 the rectangle height/width, and 3 the inner
                ' dimension from field 1. A mismatched geometry gives "N/A".
                If UnitsExist(NonCylinderDimension1Units) And Geometry = 1 Then
                    GetMDParameterValue = ToSTR(NonCylinderDimension1) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.D_UNIT_FAMILY, NonCylinderDimension1Units)
                Else
                    If Geometry = 1 Then
                        GetMDParameterValue = "Undefined"
                    Else
                        GetMDParameterValue = "N/A"
                    End If
                End If
            Case mdid_NonCylindrical_Dim2
                If UnitsExist(NonCylinderDimension2Units) And Geometry = 1 Then
                    GetMDParameterValue = ToSTR(NonCylinderDimension2) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.D_UNIT_FAMILY, NonCylinderDimension2Units)
                Else
                    If Geometry = 1 Then
                        GetMDParameterValue = "Undefined"
                    Else
                        GetMDParameterValue = "N/A"
                    End If
                End If
            Case mdid_Oval_Major_Dim
                ' Same field 1 as Dim1, shown only when Geometry is 4.
                If UnitsExist(NonCylinderDimension1Units) And Geometry = 4 Then
                    GetMDParameterValue = ToSTR(NonCylinderDimension1) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.D_UNIT_FAMILY, NonCylinderDimension1Units)
                Else
                    If Geometry = 4 Then
                        GetMDParameterValue = "Undefined"
                    Else
                        GetMDParameterValue = "N/A"
                    End If
                End If
            Case mdid_Oval_Minor_Dim
                If UnitsExist(NonCylinderDimension2Units) And Geometry = 4 Then
                    GetMDParameterValue = ToSTR(NonCylinderDimension2) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.D_UNIT_FAMILY, NonCylinderDimension2Units)
                Else
                    If Geometry = 4 Then
                        GetMDParameterValue = "Undefined"
                    Else
                        GetMDParameterValue = "N/A"
                    End If
                End If
            Case mdid_Rect_Height
                ' Rectangle height reuses field 1 and width reuses field 2, gated on Geometry 2.
                If UnitsExist(NonCylinderDimension1Units) And Geometry = 2 Then
                    GetMDParameterValue = ToSTR(NonCylinderDimension1) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.D_UNIT_FAMILY, NonCylinderDimension1Units)
                Else
                    If Geometry = 2 Then
                        GetMDParameterValue = "Undefined"
                    Else
                        GetMDParameterValue = "N/A"
                    End If
                End If
            Case mdid_Rect_Width
                If UnitsExist(NonCylinderDimension2Units) And Geometry = 2 Then
                    GetMDParameterValue = ToSTR(NonCylinderDimension2) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.D_UNIT_FAMILY, NonCylinderDimension2Units)
                Else
                    If Geometry = 2 Then
                        GetMDParameterValue = "Undefined"
                    Else
                        GetMDParameterValue = "N/A"
                    End If
                End If
            Case mdid_Tips_Inner_Dim
                ' Only field 1 is exposed for Geometry 3.
                If UnitsExist(NonCylinderDimension1Units) And Geometry = 3 Then
                    GetMDParameterValue = ToSTR(NonCylinderDimension1) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.D_UNIT_FAMILY, NonCylinderDimension1Units)
                Else
                    If Geometry = 3 Then
                        GetMDParameterValue = "Undefined"
                    Else
                        GetMDParameterValue = "N/A"
                    End If
                End If
            Case mdid_SpecialCond
                ' Only conditions 0, 1 and 2 are mapped; any other value leaves the result as
                ' Nothing.
                Select Case SpecialCondition
                    Case 0
                        GetMDParameterValue = "None"
                    Case 1
                        GetMDParameterValue = "Closed"
                    Case 2
                        GetMDParameterValue = "Open"
                End Select
            Case mdid_NumDesignAlerts
                GetMDParameterValue = ToSTR(NumDesignAlerts)
            Case mdid_Show
                ' ShowNameNum 0 hides all text. Otherwise the shown blocks are joined in the fixed
                ' order Number, Name, Size, Schedule, with the Data block labelled "Size". A
                ' separator is added only once something precedes it, so Number and Data give
                ' "Number, Size".
                If ShowNameNum = 0 Then
                    GetMDParameterValue = "None"
                Else
                    Dim retval As String = ""
                    If IsTextShownOnWksp(PipeTextBlock.[Number]) Then retval = "Number"
                    If IsTextShownOnWksp(PipeTextBlock.Name) Then
                        If Not String.IsNullOrEmpty(retval) Then
                            retval = retval & ", "
                        End If
                        retval = retval & "Name"
                    End If
                    If IsTextShownOnWksp(PipeTextBlock.Data) Then
                        If Not String.IsNullOrEmpty(retval) Then
                            retval = retval & ", "
                        End If
                        retval = retval & "Size"
                    End If
                    If IsTextShownOnWksp(PipeTextBlock.Schedule) Then
                        If Not String.IsNullOrEmpty(retval) Then
                            retval = retval & ", "
                        End If
                        retval = retval & "Schedule"
                    End If
                    GetMDParameterValue = retval
                End If
            Case mdid_ShowOnWksp
                ' With Option Strict Off, Case False matches a stored value of 0. Values other
                ' than 0 and Show assign nothing.
                Select Case ShowOnWorkspace
                    Case False
                        GetMDParameterValue = "Not Shown"
                    Case ShowOnWorkspaceEnum.Show
                        GetMDParameterValue = "Shown"
                    Case Else
                End Select
            Case mdid_ShowInOutput
                ' Any value other than True or False falls through to the empty Case Else, leaving
                ' Nothing.
                Select Case ShowInOutput
                    Case True
                        GetMDParameterValue = "Shown"
                    Case False
                        GetMDParameterValue = "Not Shown"
                    Case Else
                End Select
            Case mdid_ShowOnVR
                Dim s As String = ""
                ' Each VR text block is a bit in ShowOnVR. Every label except Data carries a
                ' trailing comma, and a leftover trailing comma is trimmed afterwards. Pipe plus
                ' Name becomes "Pipe,Name," and then "Pipe,Name", with no spaces, unlike the Show
                ' list above.
                If GetBit(PipeTextBlock.Pipe, ShowOnVR) = 1 Then s = s & "Pipe,"
                If GetBit(PipeTextBlock.[Number], ShowOnVR) = 1 Then s = s & "Number,"
                If GetBit(PipeTextBlock.Name, ShowOnVR) = 1 Then s = s & "Name,"
                If GetBit(PipeTextBlock.Data, ShowOnVR) = 1 Then s = s & "Data"
                If String.IsNullOrEmpty(s) Then
                    s = "None"
                Else
                    If s.Substring(s.Length - 1) = "," Then
                        s = s.Substring(0, s.Length - 1)
                    End If
                End If
                GetMDParameterValue = s
            Case mdid_OptimizeFlag
                ' Only the flag values 5, 3, 2 and 1 have labels; 0, 4 and every other value read
                ' "Not Sized".
                If mvarOptimizeFlag = 5 Then
                    GetMDParameterValue = "Sized"
                ElseIf mvarOptimizeFlag = 3 Then
                    GetMDParameterValue = "Cost in Sizing"
                ElseIf mvarOptimizeFlag = 2 Then
                    GetMDParameterValue = "Cost Report Only"
                ElseIf mvarOptimizeFlag = 1 Then
                    GetMDParameterValue = "Dependent Design Case"
                Else
                    GetMDParameterValue = "Not Sized"
                End If
            Case mdid_ZeroCostIfOptIsInitial
                ' Any nonzero value counts as Yes.
                If ZeroCostIfOptIsInitial <> 0 Then
                    GetMDParameterValue = "Yes"
                Else
                    GetMDParameterValue = "No"
                End If
            Case mdid_PipeSizeRange
                ' The range name is shown only when the pipe is discrete or dependent; otherwise
                ' "N/A".
                If IsPipeDiscreteOrDependent = True Then
                    GetMDParameterValue = PipeSizeRangeName
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case mdid_UserOptions
                If mvarNumConstraints = 0 Then
                    GetMDParameterValue = "None"
                Else
                    Dim tempStr As String = ""
                    ' Constraint names are read from the 1-based array and joined with ", ".
                    For i As Integer = 1 To mvarNumConstraints
                        If i > 1 Then tempStr = tempStr & ", "
                        tempStr = tempStr & mvarConstraintName(i)
                    Next
                    GetMDParameterValue = tempStr
                End If

            ' This run of identifiers assigns nothing and so returns Nothing, just as unlisted
            ' identifiers do via Case Else.
            Case mdid_OptimizeFlag_Cost
            Case mdid_CommentBlock
            Case mdid_Commentblock_RTF
            Case mdid_Completed
            Case mdid_From
            Case mdid_GUID
            Case mdid_ID
            Case mdid_ImpedanceUserUnits
            Case mdid_ImpedanceUserValue
                ' The impedance value and units are shown only when B is positive; otherwise
                ' "N/A".
                If B > 0 Then
                    GetMDParameterValue = ToSTR(ImpedanceUserValue()) & " " & ImpedanceUserUnits()
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case mdid_isJctConnector
                If isJctConnector Then
                    GetMDParameterValue = "Yes"
                Else
                    GetMDParameterValue = "No"
                End If
            Case mdid_Link_Descriptor
            Case mdid_MDL_NUM_DARCY_HDL_LOSS_SEG
                ' Reports one fewer than the number of length segments, so 4 segments show "3". A
                ' count of 1 or less shows "None".
                If mvarNumLengthSegments > 1 Then
                    GetMDParameterValue = (mvarNumLengthSegments - 1).ToString()
                Else
                    GetMDParameterValue = "None"
                End If
            Case mdid_NumOpenTees
            Case mdid_PartialFullPct
                ' Zero or a negative percentage means the partial-full option is off.
                If PartialFullPct > 0 Then
                    GetMDParameterValue = ToSTR(PartialFullPct)
                Else
                    GetMDParameterValue = "Not used"
                End If
            Case mdid_PipeArrangement
            Case mdid_PipeMDData
            Case mdid_Points
            Case mdid_PumpControlPID
            Case mdid_PumpOnOffLogic
            Case mdid_PumpSpeedControl
            Case mdid_PumpsPerPump
            Case mdid_SystemLeak
            Case mdid_TimeSwitch
            Case mdid_TotalInletFlow
            Case mdid_TotalOutletFlow
            Case mdid_UserDBSearch
            Case mdid_vbTag
            Case mdid_Vertex
            Case mdid_WavespeedSource
                ' A source of 0 is user specified; any other value is reported as calculated.
                If WavespeedSource = 0 Then
                    GetMDParameterValue = "User Specified"
                Else
                    GetMDParameterValue = "Calculated"
                End If
            Case mdid_Wavespeed
                ' Wavespeed is labelled with the velocity unit family, and missing units give
                ' "N/A".
                If UnitsExist(WavespeedUnits) Then
                    GetMDParameterValue = ToSTR(Wavespeed) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.VELOCITY_UNIT_FAMILY, WavespeedUnits)
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case mdid_WavespeedUnits
            Case mdid_WallThickness
                If UnitsExist(WallThicknessUnits) Then
                    GetMDParameterValue = ToSTR(WallThickness) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.D_UNIT_FAMILY, WallThicknessUnits)
                Else
                    GetMDParameterValue = "Undefined"
                End If
            Case mdid_WallThicknessUnits

            Case mdid_AmbientFluidName
                GetMDParameterValue = AmbientFluidName
            Case mdid_AmbientFluidVelocity
                If UnitsExist(AmbientFluidVelocityUnits) Then
                    GetMDParameterValue = ToSTR(AmbientFluidVelocity) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.VELOCITY_UNIT_FAMILY, AmbientFluidVelocityUnits)
                Else
                    GetMDParameterValue = "Undefined"
                End If
            Case mdid_AmbientFluidVelocityUnits
            Case mdid_HeatFluxWithHeatTrace
                ' Reads the same HeatFluxWithConvection field and units as the Convection_HeatFlux
                ' branch of the U case, but only under the heat-trace model. It is concatenated
                ' without ToSTR.
                If HeatTransferModel = HT.Convection_HeatTrace Then
                    If UnitsExist(HeatFluxWithConvectionUnits) Then
                        GetMDParameterValue = HeatFluxWithConvection & " " & GetCustomDisplayUnit(UnitFamilyIndexes.HEAT_FLUX_UNIT_FAMILY, HeatFluxWithConvectionUnits)
                    Else
                        GetMDParameterValue = "Undefined"
                    End If
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case mdid_HeatFluxWithHeatTraceUnits
            Case mdid_PowerPerLen
                If HeatTransferModel = HT.Convection_HeatTrace Then
                    If UnitsExist(PowerPerLenUnits) Then
                        ' Power per length is also concatenated without ToSTR and is labelled with
                        ' the power-per-length family.
                        GetMDParameterValue = PowerPerLen & " " & GetCustomDisplayUnit(UnitFamilyIndexes.POWER_PER_LENGTH_UNIT_FAMILY, PowerPerLenUnits)
                    Else
                        GetMDParameterValue = "Undefined"
                    End If
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case mdid_PowerPerLenUnits
            Case mdid_NumTurnsPerLen
                If HeatTransferModel = HT.Convection_HeatTrace Then
                    If UnitsExist(NumTurnsPerLenUnits) Then
                        ' The unit label is built as "turns/" plus a length unit. For example, 3
                        ' with meter units reads "3 turns/" followed by the meter display label.
                        GetMDParameterValue = NumTurnsPerLen & " turns/" & GetCustomDisplayUnit(UnitFamilyIndexes.LENGTH_UNIT_FAMILY, NumTurnsPerLenUnits)
                    Else
                        GetMDParameterValue = "Undefined"
                    End If
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case mdid_NumTurnsPerLenUnits
            Case mdid_HTMethod
                If HeatTransferModel = HT.Convection_HeatTrace Then
                    ' Under heat tracing, a Flux trace type reads "Flux" and every other trace
                    ' type is treated as the power-and-turns method.
                    If TraceType = TraceTypeEnum.Flux Then
                        GetMDParameterValue = "Flux"
                    Else
                        GetMDParameterValue = "Power and Number Turns"
                    End If
                Else
                    GetMDParameterValue = "N/A"
                End If

            Case mdid_ModulusElasticity
                ' The modulus of elasticity is labelled with the absolute-pressure unit family.
                If UnitsExist(ModulusElasticityUnits) Then
                    GetMDParameterValue = ToSTR(ModulusElasticity) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.ABSOLUTE_PRESSURE_UNIT_FAMILY, ModulusElasticityUnits)
                Else
                    GetMDParameterValue = "Undefined"
                End If
            Case mdid_ModulusElasticityUnits
            Case mdid_PoissonRatio
                ' A Poisson ratio of zero or less is treated as not entered.
                If PoissonRatio > 0 Then
                    GetMDParameterValue = ToSTR(PoissonRatio)
                Else
                    GetMDParameterValue = "Undefined"
                End If
            Case mdid_RestraintType
                ' The restraint description comes from GetRestraintText with its second argument
                ' False.
                GetMDParameterValue = GetRestraintText(RestraintType, False)
            Case mdid_RestraintValue
                If RestraintValue > 0 Then
                    GetMDParameterValue = ToSTR(RestraintValue)
                Else
                    GetMDParameterValue = "Undefined"
                End If

            Case mdid_RockSoilRigidity
                ' Rigidity applies only to restraint types 7, 8 and 9; for any other restraint
                ' type it is "N/A".
                If RestraintType = 7 Or RestraintType = 8 Or RestraintType = 9 Then
                    If UnitsExist(RockSoilRigidityUnits) Then
                        GetMDParameterValue = ToSTR(RockSoilRigidity) & " " & GetCustomDisplayUnit(UnitFamilyIndexes.ABSOLUTE_PRESSURE_UNIT_FAMILY, RockSoilRigidityUnits)
                    Else
                        GetMDParameterValue = "Undefined"
                    End If
                Else
                    GetMDParameterValue = "N/A"
                End If
            Case mdid_RockSoilRigidityUnits

            Case mdid_BuriedPipePercentWavespeedIncrese
                If RestraintType = 10 Then
                    ' Only restraint type 10 uses this value, and unlike the other checks it
                    ' accepts zero. Only negative values read as "Undefined".
                    If BuriedPipePercentWavespeedIncreased >= 0 Then
                        GetMDParameterValue = ToSTR(BuriedPipePercentWavespeedIncreased)
                    Else
                        GetMDParameterValue = "Undefined"
                    End If
                Else
                    GetMDParameterValue = "N/A"
                End If

            Case mdid_ReferencePressure
                If UnitsExist(ReferencePressureUnits) Then
                    ' Uses ReferencePressure.ToString rather than ToSTR, and takes the unit family
                    ' from GetReferencePressureUnitFamily. The location is appended: 1 reads
                    ' "Upstream" and any other value "Downstream".
                    GetMDParameterValue = ReferencePressure.ToString() & " " & GetCustomDisplayUnit(GetReferencePressureUnitFamily(), ReferencePressureUnits) & " " & If(ReferencePressureLocation = 1, "Upstream", "Downstream")
                Else
                    GetMDParameterValue = "None"
                End If
            Case mdid_ReferencePressureUnits
            Case mdid_SeriesReferencePressureLocation

            ' These thermal and flow identifiers assign nothing and return Nothing.
            Case mdid_thermalConductivitySW
            Case mdid_thermalConductivityOtherSW
            Case mdid_specificHeatSW
            Case mdid_specificHeatOtherSW
            Case mdid_volEThermalExpansionCoeffSW
            Case mdid_volEThermalExpansionCoeffOtherSW
            Case mdid_solidSpGrSW
            Case mdid_flowEffCenterE


            ' Unrecognised identifiers leave the result as Nothing.
            Case Else
        End Select
    End Function

#End Region

#Region "Pipe Elbow Collection"

#End Region

#Region "Pipe Size Group Collection"

#End Region

#Region "Pipe Point Collection"

#End Region

#Region "Pipe Object"
#Region "Property Get/Let Methods"

#End Region

#Region "Data Interface"

#End Region

#Region "Methods"
#End Region

#Region "Setup Model"

#End Region

#End Region

#End Region

End Class
