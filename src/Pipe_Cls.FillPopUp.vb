' Builds the list of text lines shown in a pipe's popup and keeps a few small per-pipe lists.
' FillPopUp walks the pipe's settings in a fixed order: name, label display, connector flag,
' material and size, geometry dimensions, friction, viscosity model, display, losses, factors,
' fluid properties, water-hammer data, initial flow, alerts and notes. It writes each line into a
' 1-based string array and puts a numeric code for the same slot into the shared ListItemData
' array, then stores the line count in NumPopUpLines. FindConstraint and RemoveConstraint work on
' mvarConstraintName as a 1-based list sized to mvarNumConstraints, and AddStringToErrorArray
' grows mvarErrorArray the same way. CopyMeFromMST copies geometry and wall data from another pipe
' with LoadFlag held True, and UpdateTagOnly renumbers the pipe across the tag register and the
' scenarios.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Drawing
Imports System.Collections.Generic

Partial Friend Class Pipe_Cls

    ' Fills list with pertinent pipe data for popup.
    Friend Function FillPopUp(ByVal TypeFlag As PopUpConstants)
        'returns list of text for popup
        Dim NumCount As Integer
        ' Fallback text appended wherever a value has no recognised unit, name or valid number, so
        ' the line still appears and reads "Unspecified" instead of being dropped.
        Dim UnknownString As String = "Unspecified"
        Dim MaxIndx As Integer
        'Maximum number of text lines allowed.
        Dim NSfhandle As Integer
        Dim j As Integer

        On Error GoTo ErrHandler
        NSfhandle = 0
        'Temp
        MaxIndx = 100 'Max number Popup items
        ' Slots run from 0 to 100, but slot 0 is never written: lines start at index 1, and
        ' NumCount is always the index of the last line filled. A pipe that needs more than 100
        ' lines would index past the end and jump to ErrHandler.
        Dim PopString(MaxIndx) As String
        ' ListItemData is rebuilt alongside PopString. Each line's slot gets a numeric code, so a
        ' caller can tell which setting a line belongs to without reading its English text.
        ' Several lines share a code: every geometry dimension except the duct sizes uses 9, and
        ' every friction line uses 11.
        ReDim ListItemData(MaxIndx)

        ' NumCount is raised before each line is written, so it doubles as the next free index
        ' minus one and as the final count.
        NumCount = 0
        ' An empty name adds no line, so the first popup line is not always the name.
        If Len(mvarName) > 0 Then
            NumCount = NumCount + 1
            PopString(NumCount) = "Name: " & mvarName
            ListItemData(NumCount) = 1
        End If

        ' Zero-length connectors skip the label, material, size, type and length lines. The later
        ' block starting with parallel pipes is skipped for them too, so a connector shows at most
        ' its name, the connector flag and any geometry lines.
        If isJctConnector = False Then
            If TypeFlag >= 1 Then
                NumCount = NumCount + 1
                PopString(NumCount) = "Show on Workspace: "
                ListItemData(NumCount) = 2
                ' A ShowNameNum of 0 means nothing is labelled. Otherwise each of the values 1, 2,
                ' 4 and 8 is tested with IsTextShownOnWksp, and the matching word is appended,
                ' with a comma only after the first word. If only 1 and 4 test true, the line
                ' reads "Show on Workspace: Number, Size".
                If ShowNameNum = 0 Then
                    PopString(NumCount) = PopString(NumCount) & "No Label Text"
                Else
                    Dim Annotation As String = ""
                    If IsTextShownOnWksp(1) Then Annotation = "Number"
                    If IsTextShownOnWksp(2) Then
                        If Not String.IsNullOrEmpty(Annotation) Then Annotation += ", "
                        Annotation += "Name"
                    End If
                    If IsTextShownOnWksp(4) Then
                        If Not String.IsNullOrEmpty(Annotation) Then Annotation += ", "
                        Annotation += "Size"
                    End If
                    If IsTextShownOnWksp(8) Then
                        If Not String.IsNullOrEmpty(Annotation) Then Annotation += ", "
                        Annotation += "Schedule"
                    End If
                    PopString(NumCount) = PopString(NumCount) & Annotation
                End If
            End If
        End If

        ' This line is added for pipes and connectors alike and always carries code 150.
        NumCount = NumCount + 1
        If isJctConnector Then
            PopString(NumCount) = "Zero-Length Connector = Yes"
        Else
            PopString(NumCount) = "Zero-Length Connector = No"
        End If
        ListItemData(NumCount) = 150

        If isJctConnector = False Then
            NumCount = NumCount + 1
            PopString(NumCount) = "Material: "
            ListItemData(NumCount) = 4
            ' When no material name is set, a positive inner diameter is taken to mean the user
            ' entered the dimensions directly, and the line reads "User Specified". With no
            ' diameter either, it reads "Unspecified".
            If Not EmptyString(Material) Then
                If NSfhandle > 0 AndAlso j > 0 Then
                    'Skip
                Else
                    PopString(NumCount) = PopString(NumCount) & Material
                End If
            Else
                If mvarID > 0 Then
                    PopString(NumCount) = PopString(NumCount) + "User Specified"
                Else
                    PopString(NumCount) = PopString(NumCount) & UnknownString
                End If
            End If

            ' The size and type lines appear only when their strings are set. Unlike the length
            ' line, they have no "Unspecified" form.
            If Not EmptyString(Size) Then
                NumCount = NumCount + 1
                ' Modify the Pipe Popup to hide the Nominal Size for pipes that will accept Schedule data
                If NSfhandle > 0 AndAlso j > 0 Then
                    'Skip
                Else
                    PopString(NumCount) = "Nominal Size: " & Size
                End If
                ' Always  use an index value so that these strings can get translated
                ListItemData(NumCount) = 5
            End If
            If Not EmptyString(MaterialType) Then
                NumCount = NumCount + 1
                If NSfhandle > 0 AndAlso j > 0 Then
                    'Skip
                Else
                    PopString(NumCount) = "Type: " & MaterialType
                End If
                ListItemData(NumCount) = 6
            End If

            ' The length line is always present for pipes. LengthTotal is formatted with ToSTR and
            ' the custom display unit, but if UnitsExist rejects LengthUnits the number is dropped
            ' entirely.
            NumCount = NumCount + 1
            PopString(NumCount) = "Length= "
            ListItemData(NumCount) = 7
            If UnitsExist(LengthUnits) Then
                PopString(NumCount) = PopString(NumCount) & ToSTR(LengthTotal) & " " & GetCustomDisplayUnit(UnitType.utLength, LengthUnits)
            Else
                PopString(NumCount) = PopString(NumCount) & UnknownString
            End If
        End If

        ' Dimension lines are listed when the material is user specified or empty, or when
        ' TypeFlag is popupAllData. For other TypeFlag values on a pipe with a named material,
        ' they are left out.
        If Material = "(User Specified)" Or EmptyString(Material) Or TypeFlag = PopUpConstants.popupAllData Then
            NumCount = NumCount + 1
            ' Each geometry writes its own labels. Cylindrical gives one inner-diameter line from
            ' mvarID. Annular, open-channel and rectangular each give two lines, from
            ' NonCylinderDimension1 and NonCylinderDimension2. Helical coil gives one line, from
            ' NonCylinderDimension1. All of them use localDimensionType as the unit family.
            Select Case Geometry
                Case GeometryEnum.geoCylindrical
                    ListItemData(NumCount) = 9
                    PopString(NumCount) = "Inner Diameter= "
                    If UnitsExist(IDUnits) Then
                        If NSfhandle > 0 AndAlso j > 0 Then
                        Else
                            PopString(NumCount) = "Inner Diameter= " & ToSTR(mvarID) & " " & GetCustomDisplayUnit(localDimensionType, IDUnits)
                        End If
                    Else
                        PopString(NumCount) = PopString(NumCount) & UnknownString
                    End If
                Case GeometryEnum.geoAnnular
                    PopString(NumCount) = "Outer Pipe ID= "
                    ListItemData(NumCount) = 9
                    If UnitsExist(NonCylinderDimension1Units) Then
                        PopString(NumCount) = PopString(NumCount) & ToSTR(NonCylinderDimension1) & " " & GetCustomDisplayUnit(localDimensionType, NonCylinderDimension1Units)
                    Else
                        PopString(NumCount) = PopString(NumCount) & UnknownString
                    End If
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Inner Pipe OD= "
                    ListItemData(NumCount) = 9
                    If UnitsExist(NonCylinderDimension2Units) Then
                        PopString(NumCount) = PopString(NumCount) & ToSTR(NonCylinderDimension2) & " " & GetCustomDisplayUnit(localDimensionType, NonCylinderDimension2Units)
                    Else
                        PopString(NumCount) = PopString(NumCount) & UnknownString
                    End If
                Case GeometryEnum.geoOpenChannel
                    ListItemData(NumCount) = 9
                    PopString(NumCount) = "Flow Area= "
                    If UnitsExist(NonCylinderDimension1Units) Then
                        PopString(NumCount) = PopString(NumCount) & ToSTR(NonCylinderDimension1) & " " & GetCustomDisplayUnit(localDimensionType, NonCylinderDimension1Units)
                    Else
                        PopString(NumCount) = PopString(NumCount) & UnknownString
                    End If
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Wetted Perimeter= "
                    ListItemData(NumCount) = 9
                    If UnitsExist(NonCylinderDimension2Units) Then
                        PopString(NumCount) = PopString(NumCount) & ToSTR(NonCylinderDimension2) & " " & GetCustomDisplayUnit(localDimensionType, NonCylinderDimension2Units)
                    Else
                        PopString(NumCount) = PopString(NumCount) & UnknownString
                    End If
                Case GeometryEnum.geoHelicalCoil
                    ListItemData(NumCount) = 9
                    PopString(NumCount) = "Coil Diameter= "
                    If UnitsExist(NonCylinderDimension1Units) Then
                        PopString(NumCount) = PopString(NumCount) & ToSTR(NonCylinderDimension1) & " " & GetCustomDisplayUnit(localDimensionType, NonCylinderDimension1Units)
                    Else
                        PopString(NumCount) = PopString(NumCount) & UnknownString
                    End If
                Case GeometryEnum.geoRectangular
                    PopString(NumCount) = "Duct Width= "
                    ' Duct width and height carry their own codes, 66 and 67, instead of the 9
                    ' shared by the other dimension lines.
                    ListItemData(NumCount) = 66
                    If UnitsExist(NonCylinderDimension1Units) Then
                        PopString(NumCount) = PopString(NumCount) & ToSTR(NonCylinderDimension1) & " " & GetCustomDisplayUnit(localDimensionType, NonCylinderDimension1Units)
                    Else
                        PopString(NumCount) = PopString(NumCount) & UnknownString
                    End If
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Duct Height= "
                    ListItemData(NumCount) = 67
                    If UnitsExist(NonCylinderDimension2Units) Then
                        PopString(NumCount) = PopString(NumCount) & ToSTR(NonCylinderDimension2) & " " & GetCustomDisplayUnit(localDimensionType, NonCylinderDimension2Units)
                    Else
                        PopString(NumCount) = PopString(NumCount) & UnknownString
                    End If
            End Select
        End If

        If isJctConnector = False Then
            ' The parallel-pipe count is shown only when it is above one, unless TypeFlag is 1 or
            ' more.
            If NumParallelPipes > 1 Or TypeFlag >= 1 Then
                NumCount = NumCount + 1
                ListItemData(NumCount) = 12
                PopString(NumCount) = "Number of Parallel Pipes= " & ToSTR(mvarNumParallelPipes)
            End If

            ' A negative PartialFullPct means the initial fill setting is not in use. That case is
            ' shown as "Not Used" only when TypeFlag is 1 or more; otherwise the line is omitted.
            If PartialFullPct >= 0 Then
                NumCount = NumCount + 1
                ListItemData(NumCount) = 121
                PopString(NumCount) = "Percent Full Initially= " & ToSTR(PartialFullPct)
            ElseIf TypeFlag >= 1 Then
                NumCount = NumCount + 1
                ListItemData(NumCount) = 121
                PopString(NumCount) = "Percent Full Initially= Not Used"
            End If

            ' The friction data set line is always present for pipes. An empty RoughnessDB is
            ' shown as user specified.
            NumCount = NumCount + 1
            ListItemData(NumCount) = 11
            If EmptyString(RoughnessDB) Then
                PopString(NumCount) = "Friction Data Set= User Specified"
            Else
                PopString(NumCount) = "Friction Data Set= " & mvarRoughnessDB
            End If
            ' mvarRoughnessType selects the form of the roughness line: 0 is absolute roughness
            ' with units, 1 is relative e/D, 3 is a Hazen-Williams C, 4 is a fixed friction factor
            ' and 7 is frictionless. Types 2, 5, 6, 8 and 9 take their text from GetRoughText. Any
            ' other value adds no roughness line.
            Select Case mvarRoughnessType
                Case 0
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Roughness= "
                    ListItemData(NumCount) = 11
                    If UnitsExist(RoughnessUnits) Then
                        PopString(NumCount) = PopString(NumCount) & ToSTR(Roughness) & " " & GetCustomDisplayUnit(localDimensionType, RoughnessUnits)
                    Else
                        PopString(NumCount) = PopString(NumCount) & UnknownString
                    End If
                Case 1
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Roughness (e/D)= " & ToSTR(mvarRoughness) & " (Relative)"
                    ListItemData(NumCount) = 11
                Case 2
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Roughness= " & GetRoughText(mvarRoughnessType)
                    ListItemData(NumCount) = 11
                Case 3
                    NumCount = NumCount + 1
                    PopString(NumCount) = "C Hazen Williams= " & ToSTR(mvarRoughness)
                    ListItemData(NumCount) = 11
                Case 4
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Friction Factor= " & ToSTR(mvarRoughness)
                    ListItemData(NumCount) = 11
                Case 7
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Roughness= " & "Frictionless"
                    ListItemData(NumCount) = 11
                Case 5, 6, 8, 9
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Roughness= " & GetRoughText(mvarRoughnessType)
                    ListItemData(NumCount) = 11
            End Select

            ' Viscosity model lines appear only when SystemData.VariableProperties is 1. The
            ' indexed values 1 to 3 read from mvarViscosityData are the model constants, and each
            ' model decides how many of them it lists.
            If SystemData.VariableProperties = 1 Then
                With mvarViscosityData
                    'Viscosity options and parameters
                    Select Case .ModelType
                        ' These model types add a single GetViscText line, and only when TypeFlag
                        ' is 1 or more. The named non-Newtonian models below always list their
                        ' lines.
                        Case 0, 5, 6, 7, 9, 10
                            If TypeFlag >= 1 Then
                                NumCount = NumCount + 1
                                'Viscosity = x.xxxx .umu.
                                PopString(NumCount) = .GetViscText(-1)
                                ListItemData(NumCount) = 60
                            End If
                        ' The paste and TODCO models both show the equation text, a pulp type and
                        ' the dryness percentage. They differ only in which stock text function
                        ' turns PulpType into words.
                        Case ViscosityModel.ViscosityModelEnum.BinghamPaste
                            NumCount = NumCount + 1
                            'RH equation constant
                            PopString(NumCount) = .GetViscText(-1)
                            ListItemData(NumCount) = 60
                            NumCount = NumCount + 1
                            'Pulp Type=
                            PopString(NumCount) = .StockTextDuffy(.PulpType)
                            ListItemData(NumCount) = 61
                            NumCount = NumCount + 1
                            'Dryness % = xx.x
                            PopString(NumCount) = "Dryness %= " & ToSTR(mvarViscosityData(1))
                            ListItemData(NumCount) = 62
                            'Safety Factor
                            If mvarViscosityData(2) > 0 Then
                                NumCount = NumCount + 1
                                PopString(NumCount) = "Safety Factor= " & ToSTR(mvarViscosityData(2))
                                ListItemData(NumCount) = 63
                            End If
                        Case ViscosityModel.ViscosityModelEnum.BinghamTODCO
                            NumCount = NumCount + 1
                            'B & H equation constant
                            PopString(NumCount) = .GetViscText(-1)
                            ListItemData(NumCount) = 60
                            NumCount = NumCount + 1
                            'Pulp Type=
                            PopString(NumCount) = .StockTextBH(.PulpType)
                            ListItemData(NumCount) = 61
                            NumCount = NumCount + 1
                            'Dryness % = xx.x
                            PopString(NumCount) = "Dryness %= " & ToSTR(mvarViscosityData(1))
                            ListItemData(NumCount) = 62
                        Case ViscosityModel.ViscosityModelEnum.BinghamPlastic
                            NumCount = NumCount + 1
                            'Viscosity = x.xxx .umu.
                            PopString(NumCount) = .GetViscText(-1)
                            ListItemData(NumCount) = 60
                            NumCount = NumCount + 1
                            'Consistency Index= xxxxx.xxx .umu.m.s^-2.n
                            PopString(NumCount) = "K= " & ToSTR(mvarViscosityData(1)) & " " & GetCustomDisplayUnit(UnitType.utViscosity, .ViscosityConstantUnits(1))
                            ListItemData(NumCount) = 62
                            'Behavior Index= x.xxx
                            NumCount = NumCount + 1
                            PopString(NumCount) = "n= " & ToSTR(mvarViscosityData(2))
                            ListItemData(NumCount) = 63
                        ' The plastic viscosity takes its unit from constant unit slot 1, and the
                        ' yield stress takes its unit from slot 2.
                        Case ViscosityModel.ViscosityModelEnum.BinghamLaminarTurbulent
                            NumCount = NumCount + 1
                            'Equation = .tau. = .tau.o + k.gamma.dot;
                            PopString(NumCount) = .GetViscText(-1)
                            ListItemData(NumCount) = 60
                            NumCount = NumCount + 1
                            'Plastic Viscosity= xxxxx xxxxxxxxxxxxx
                            PopString(NumCount) = "Plastic Viscosity= " & ToSTR(mvarViscosityData(1)) & " " & GetCustomDisplayUnit(UnitType.utViscosity, .ViscosityConstantUnits(1))
                            ListItemData(NumCount) = 62
                            'Yield Stress= xxxxx xxxxxxxxxxxxx
                            NumCount = NumCount + 1
                            PopString(NumCount) = "Yield Stress= " & ToSTR(mvarViscosityData(2)) & " " & GetCustomDisplayUnit(UnitType.utViscosity, .ViscosityConstantUnits(2))
                            ListItemData(NumCount) = 63
                        ' Herschel-Bulkley lists three constants. The yield stress is the third
                        ' constant but takes its unit from slot 2, while n is printed without a
                        ' unit.
                        Case ViscosityModel.ViscosityModelEnum.HerschelBulkley
                            NumCount = NumCount + 1
                            'Equation = .tau. = .tau.o + k.gamma.^n;
                            PopString(NumCount) = .GetViscText(-1)
                            ListItemData(NumCount) = 60
                            NumCount = NumCount + 1
                            'Consistency Index= xxxxx.xxx .umu.m.s^-2.n
                            PopString(NumCount) = "K= " & ToSTR(mvarViscosityData(1)) & " " & GetCustomDisplayUnit(UnitType.utViscosity, .ViscosityConstantUnits(1))
                            ListItemData(NumCount) = 62
                            'Behavior Index= x.xxx
                            NumCount = NumCount + 1
                            PopString(NumCount) = "n= " & ToSTR(mvarViscosityData(2))
                            ListItemData(NumCount) = 63
                            NumCount = NumCount + 1
                            'Yield Stress= xxxxx xxxxxxxxxxxxx
                            PopString(NumCount) = "τo= " & ToSTR(mvarViscosityData(3)) & " " & GetCustomDisplayUnit(UnitType.utViscosity, .ViscosityConstantUnits(2))
                            ListItemData(NumCount) = 64
                    End Select
                End With
            End If

            ' These two lines are shown only when TypeFlag is 1 or more. Color.Empty stands for no
            ' per-pipe colour, and a thickness of -1 stands for no per-pipe thickness; both read
            ' as the workspace default.
            If TypeFlag >= 1 Then
                'Pipe color and thickness
                NumCount = NumCount + 1
                If PipeColor = System.Drawing.Color.Empty Then
                    PopString(NumCount) = "Pipe Color = Workspace default"
                Else
                    PopString(NumCount) = "Pipe Color = User defined"
                End If
                ListItemData(NumCount) = 75

                NumCount = NumCount + 1
                If PipeThickness = -1 Then
                    PopString(NumCount) = "Pipe Thickness = Workspace default"
                Else
                    PopString(NumCount) = "Pipe Thickness = " & ToSTR(PipeThickness)
                End If
                ListItemData(NumCount) = 77
            End If

            ' ShowEquivalentLengths replaces the K-factor line with an equivalent-length line. The
            ' stored total is in feet and is multiplied by the factor Convert_From_Feet returns
            ' for EquivLengthUnits. With a factor of 0.3048 and 50 feet, the line shows 15.24. A
            ' total of zero or less hides the line.
            If ShowEquivalentLengths = True Then
                If PipeTotalEquivLengthFeet > 0 Then
                    ' The unit text printed after this value is EquivLengthUnits as stored, not
                    ' passed through GetCustomDisplayUnit like the other lines.
                    Dim val = Convert_From_Feet(EquivLengthUnits) * PipeTotalEquivLengthFeet
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Total Added Equivalent Length= " & ToSTR(val) & " " & EquivLengthUnits
                    ListItemData(NumCount) = 13
                End If
            Else
                ' A negative mvarLosses hides the losses line. When PipeHasDynamicLosses reports
                ' true, the word "Variable" replaces the number.
                If mvarLosses >= 0 Then
                    NumCount = NumCount + 1
                    If PipeHasDynamicLosses() Then
                        PopString(NumCount) = "Fittings/Losses K= " & "Variable"
                    Else
                        PopString(NumCount) = "Fittings/Losses K= " & ToSTR(mvarLosses)
                    End If
                    ListItemData(NumCount) = 13
                End If
            End If

            ' Factors at their neutral value are shown only when TypeFlag is 1 or more. The
            ' neutral value is 1 for the design factors and 0 for the scaling percentage, so with
            ' a lower TypeFlag only factors that differ from neutral appear.
            If TypeFlag >= 1 Or DesignFactor(diaInput) <> 1 Then
                NumCount = NumCount + 1
                PopString(NumCount) = "Design Factor= " & ToSTR(DesignFactor(diaInput))
                ListItemData(NumCount) = 53
            End If

            If TypeFlag >= 1 Or DesignFactorLosses <> 1 Then
                NumCount = NumCount + 1
                PopString(NumCount) = "Design Factor For Losses= " & ToSTR(DesignFactorLosses)
                ListItemData(NumCount) = 54
            End If

            ' The heat transfer design factor follows the same neutral-value rule, but only when
            ' IsHeatTransferModeled returns true.
            If IsHeatTransferModeled() Then
                If TypeFlag >= 1 Or DesignFactorHeatTransfer <> 1 Then
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Design Factor Heat Transfer= " & ToSTR(DesignFactorHeatTransfer)
                    ListItemData(NumCount) = 51
                End If
            End If

            If TypeFlag >= 1 Or ScalingFactor(diaInput) <> 0 Then
                NumCount = NumCount + 1
                PopString(NumCount) = "Scaling Factor= " & ToSTR(ScalingFactor(diaInput)) & "%"
                ListItemData(NumCount) = 104
            End If

            ' The fluid block is shown only with variable properties. The fluid name line is
            ' always added in this branch, falling back to "Unspecified" when FluidName is empty.
            If SystemData.VariableProperties = 1 Then
                NumCount = NumCount + 1
                PopString(NumCount) = "Fluid= "
                ListItemData(NumCount) = 14
                ' A FluidType of 0 with a fluid name set relabels the line as an alias. Otherwise
                ' the name is appended to "Fluid= ".
                If FluidType = 0 And Not EmptyString(FluidName) Then
                    PopString(NumCount) = "Fluid Alias= " & FluidName
                Else
                    If Not EmptyString(FluidName) Then
                        PopString(NumCount) = PopString(NumCount) & FluidName
                    Else
                        PopString(NumCount) = PopString(NumCount) & UnknownString
                    End If
                End If
                ' Pressure is listed only for the property types named here, and only when its
                ' units resolve. Each later property also needs its own units recognised, and
                ' density is further hidden when SystemData.ConstantDensity is set.
                Select Case FluidType
                    Case FluidPropertiesType.fptPUndefined, FluidPropertiesType.fptPVConstant, FluidPropertiesType.fptPVariable, FluidPropertiesType.fptCustomPVariable, FluidPropertiesType.fptLibraryPVariable
                        If UnitsExist(FluidPressureUnits) Then
                            NumCount = NumCount + 1
                            PopString(NumCount) = "Pressure = " & ToSTR(FluidPressure) & " " & GetCustomDisplayUnit(UnitType.utFluidPressure, FluidPressureUnits)
                            ListItemData(NumCount) = 15
                        End If
                End Select

                If UnitsExist(FluidTemperatureUnits) And SystemData.VariableProperties = 1 Then
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Temperature = " & ToSTR(FluidTemperature) & " " & GetCustomDisplayUnit(UnitType.utTemperature, FluidTemperatureUnits)
                    ListItemData(NumCount) = 14
                End If

                If UnitsExist(FluidDensityUnits) And SystemData.VariableProperties = 1 And Not SystemData.ConstantDensity Then
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Density = " & ToSTR(FluidDensity) & " " & GetCustomDisplayUnit(UnitType.utFluidDensity, FluidDensityUnits)
                    ListItemData(NumCount) = 17
                End If

                If UnitsExist(FluidViscosityUnits) And SystemData.VariableProperties = 1 Then
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Viscosity = " & ToSTR(FluidViscosity) & " " & GetCustomDisplayUnit(UnitType.utViscosity, FluidViscosityUnits)
                    ListItemData(NumCount) = 18
                End If

                If UnitsExist(FluidBulkModulusUnits) And SystemData.VariableProperties = 1 Then
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Bulk Modulus= " & ToSTR(FluidBulkModulus) & " " & GetCustomDisplayUnit(UnitType.utFluidPressure, FluidBulkModulusUnits)
                    ListItemData(NumCount) = 20
                End If

                If UnitsExist(FluidVaporPressureUnits) And SystemData.VariableProperties = 1 Then
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Vapor Pressure = " & ToSTR(FluidVaporPressure) & " " & GetCustomDisplayUnit(UnitType.utFluidPressure, FluidVaporPressureUnits)
                    ListItemData(NumCount) = 19
                End If

            ElseIf IsHeatTransferModeled() Then
                'Handled below
            End If

            ' The heat transfer entry is only a heading line with code 70; the resistance values
            ' themselves are not expanded in the popup.
            If TypeFlag >= 1 And IsHeatTransferModeled() Then
                'Pipe to ground heat transfer
                NumCount = NumCount + 1
                PopString(NumCount) = "Heat Transfer Resistance Data"
                ListItemData(NumCount) = 70
            End If

            ' The wavespeed, wall and restraint lines belong only to transient water-hammer
            ' analysis. A WavespeedSource of 0 reads as user specified and any other value as
            ' calculated. The numeric wavespeed is shown only when its units resolve and the value
            ' is positive.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                'Wavespeed source
                NumCount = NumCount + 1
                If WavespeedSource = 0 Then
                    PopString(NumCount) = "Wavespeed: User Specified"
                Else
                    PopString(NumCount) = "Wavespeed: Calculated"
                End If
                ListItemData(NumCount) = 136
                If UnitsExist(WavespeedUnits) And Wavespeed > 0 Then
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Wavespeed= " & ToSTR(Wavespeed) & " " & GetCustomDisplayUnit(UnitType.utWaveSpeed, WavespeedUnits)
                    ListItemData(NumCount) = 135
                Else
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Wavespeed= " & UnknownString
                    ListItemData(NumCount) = 135
                End If

                'Wall thickness modulus of elasticity and Poisson Ratio
                If Material = "(User Specified)" Or TypeFlag >= 1 Then
                    ' Wall thickness, modulus of elasticity and Poisson ratio are shown when the
                    ' material is user specified or TypeFlag is 1 or more. The first two fall back
                    ' to "Unspecified" when their units are unknown; the Poisson ratio has no unit
                    ' and always prints its number.
                    If UnitsExist(WallThicknessUnits) Then
                        NumCount = NumCount + 1
                        PopString(NumCount) = "Wall Thickness= " & ToSTR(WallThickness) & " " & GetCustomDisplayUnit(localDimensionType, WallThicknessUnits)
                        ListItemData(NumCount) = 130
                    Else
                        NumCount = NumCount + 1
                        PopString(NumCount) = "Wall Thickness= " & UnknownString
                        ListItemData(NumCount) = 130
                    End If
                    'Modulus of elasticity
                    If UnitsExist(ModulusElasticityUnits) Then
                        NumCount = NumCount + 1
                        PopString(NumCount) = "Modulus of Elasticity= " & ToSTR(ModulusElasticity) & " " & GetCustomDisplayUnit(UnitType.utFluidPressure, ModulusElasticityUnits)
                        ListItemData(NumCount) = 131
                    Else
                        NumCount = NumCount + 1
                        PopString(NumCount) = "Modulus of Elasticity= " & UnknownString
                        ListItemData(NumCount) = 131
                    End If
                    'Poisson Ratio
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Poisson Ratio= " & ToSTR(PoissonRatio)
                    ListItemData(NumCount) = 132
                End If
                'Restraint data.
                If WavespeedSource = 1 Then
                    ' Restraint lines are produced only for a WavespeedSource of 1, and the
                    ' restraint constant only when it is positive. The slot being appended to has
                    ' not been written yet in this call, so the line holds just the label and
                    ' value.
                    If RestraintValue > 0 Then
                        NumCount = NumCount + 1
                        PopString(NumCount) = PopString(NumCount) & "Restraint Constant= " & ToSTR(RestraintValue)
                        ListItemData(NumCount) = 134
                    End If
                    NumCount = NumCount + 1
                    PopString(NumCount) = PopString(NumCount) & "Restraint Type= " & GetRestraintText(RestraintType, True)
                    ListItemData(NumCount) = 133
                    ' Restraint types 7, 8 and 9 add the rock/soil rigidity modulus, whose number
                    ' is printed even when its units are unknown. Type 10 adds the buried-pipe
                    ' percent increase, where a negative value is shown as "Unspecified".
                    If RestraintType = 7 Or RestraintType = 8 Or RestraintType = 9 Then
                        NumCount = NumCount + 1
                        If UnitsExist(RockSoilRigidityUnits) Then
                            PopString(NumCount) = "Modulus of Rock/Soil Rigidity= " & ToSTR(RockSoilRigidity) & " " & GetCustomDisplayUnit(UnitType.utFluidPressure, RockSoilRigidityUnits)
                        Else
                            PopString(NumCount) = "Modulus of Rock/Soil Rigidity= " & ToSTR(RockSoilRigidity) & " " & UnknownString
                        End If
                        ListItemData(NumCount) = 145
                    ElseIf RestraintType = 10 Then 'Buried pipe
                        If BuriedPipePercentWavespeedIncreased >= 0 Then
                            NumCount = NumCount + 1
                            PopString(NumCount) = "Wavespeed Percent Increase = " & ToSTR(BuriedPipePercentWavespeedIncreased)
                            ListItemData(NumCount) = 155
                        Else
                            NumCount = NumCount + 1
                            PopString(NumCount) = "Wavespeed Percent Increase = " & UnknownString
                            ListItemData(NumCount) = 155
                        End If
                    End If
                End If
                'Show Number of Sections
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                    NumCount = NumCount + 1
                    ' A section count of zero or less is shown as "Unspecified".
                    If NSections > 0 Then
                        PopString(NumCount) = "Number of Sections= " & CStr(NSections)
                    Else
                        PopString(NumCount) = "Number of Sections= " & UnknownString
                    End If
                    ListItemData(NumCount) = 149
                End If
            End If

            If TypeFlag >= 1 Then
                NumCount = NumCount + 1
                PopString(NumCount) = "Initial Flow= "
                ListItemData(NumCount) = 28
                If UnitsExist(InitialFlowUnits) Then
                    ' The unit family for initial flow comes from GetInitialFlowUnitFamily rather
                    ' than a fixed family, so the same InitialFlowUnits value is read in whatever
                    ' family that call returns.
                    PopString(NumCount) = PopString(NumCount) & ToSTR(InitialFlow) & " " & GetCustomDisplayUnit(GetInitialFlowUnitFamily(), InitialFlowUnits)
                Else
                    PopString(NumCount) = PopString(NumCount) & UnknownString
                End If
            End If

            If TypeFlag >= 1 Then
                NumCount = NumCount + 1
                ' The design alert line reports only the number of alerts defined, not their
                ' contents.
                If NumDesignAlerts = 0 Then
                    PopString(NumCount) = "Design Alerts (none)"
                Else
                    PopString(NumCount) = "Design Alerts (" & ToSTR(NumDesignAlerts) & " defined)"
                End If
                ListItemData(NumCount) = 52
            End If

            If TypeFlag >= 1 Then
                ' Notes are signalled by a bare "Notes" line when text exists; the note text
                ' itself is not copied into the popup.
                If Not EmptyString(Notes) Then
                    NumCount = NumCount + 1
                    PopString(NumCount) = "Notes"
                    ListItemData(NumCount) = 98
                End If
            End If
            If EXE_Mode = False Then
                ' The PipeClosedBy text is shown as-is with code 99, and only when EXE_Mode is
                ' False.
                If Not String.IsNullOrEmpty(PipeClosedBy) Then
                    NumCount = NumCount + 1
                    PopString(NumCount) = PipeClosedBy
                    ListItemData(NumCount) = 99
                End If
            End If
        End If

        ' NumPopUpLines publishes the line count. The returned array always has 101 slots, so
        ' callers read from index 1 up to this count and ignore slot 0 and the unused tail.
        NumPopUpLines = NumCount
        FillPopUp = PopString
        Exit Function

' Any runtime error lands here and leaves the function without assigning a return value, so the
' caller receives Nothing. NumPopUpLines keeps its earlier value, and ListItemData may hold a
' partly filled set of codes.
ErrHandler:

    End Function

    ''' <summary>
    ''' Removes the entry at ConstraintIndex from the 1-based constraint list by shifting later
    ''' names down one slot, clearing the old last slot and shrinking the array. With four
    ''' constraints and index 2, slots 2 and 3 take the names from slots 3 and 4. The loop leaves n
    ''' at 4, so slot 4 is cleared, the count drops to 3, and ReDim Preserve keeps slots 0 to 3.
    ''' FindConstraint supplies the index this call expects.
    ''' </summary>
    Friend Function RemoveConstraint(ByRef ConstraintName As String, ByRef ConstraintIndex As Integer) As Boolean
        Dim n As Integer
        ' The error trap is armed only in EXE_Mode; otherwise errors here reach the caller.
        If EXE_Mode Then On Error GoTo ErrHandler
        If ConstraintIndex < mvarNumConstraints Then
            For n = ConstraintIndex To mvarNumConstraints - 1
                mvarConstraintName(n) = mvarConstraintName((n + 1))
            Next
        End If

        ' After a completed For loop, n is one past its final value, which is mvarNumConstraints,
        ' so this line blanks the slot that is about to be cut off.
        mvarConstraintName(n) = "" 'Required so index can be out of bounds
        mvarNumConstraints = mvarNumConstraints - 1
        ReDim Preserve mvarConstraintName(mvarNumConstraints)

ErrHandler:
    End Function

    ''' <summary>
    ''' Scans slots 1 to mvarNumConstraints for a name equal to ConstraintName and stops at the
    ''' first match. On a match it returns True and writes that slot into ConstraintIndex. With no
    ''' match or no constraints it returns False and leaves ConstraintIndex as passed in.
    ''' </summary>
    Friend Function FindConstraint(ByRef ConstraintName As String, Optional ByRef ConstraintIndex As Integer = 0) As Boolean
        Dim n As Integer
        If EXE_Mode Then On Error GoTo ErrHandler
        FindConstraint = False
        For n = 1 To mvarNumConstraints
            If mvarConstraintName(n) = ConstraintName Then
                FindConstraint = True
                ConstraintIndex = n
                Exit For
            End If
        Next n
ErrHandler:
    End Function

#Region "ErrorHandler"
    ''' <summary>
    ''' Appends one entry to mvarErrorArray. The count is raised first and then used as the new
    ''' upper bound, so entries occupy slots 1 to mvarNumErrorArray and slot 0 stays unused. Each
    ''' call reallocates the array, growing it by one element.
    ''' </summary>
    Private Function AddStringToErrorArray(ByRef NewErrorString As Object) As String
        'This function adds an error string to the collection.
        'Keep track of the number in the array.
        mvarNumErrorArray = mvarNumErrorArray + 1
        'Now increment the size of the array.
        ReDim Preserve mvarErrorArray(mvarNumErrorArray)
        'Write the new error.  Passed as an object in case user needs to qualify string with index number.
        mvarErrorArray(mvarNumErrorArray) = NewErrorString

    End Function

#End Region

    ''' <summary>
    ''' Copies the inner diameter, the non-cylinder dimensions, material, geometry, size, type, size
    ''' range name and wall elastic properties, each with its units, from OtherPipe. Wall thickness
    ''' and wavespeed are updated only after every field is copied, so those updates see OtherPipe's
    ''' values rather than a mix of old and new.
    ''' </summary>
    Friend Sub CopyMeFromMST(ByRef OtherPipe As Pipe_Cls, Optional ByRef UpdateArea As Boolean = False)
        'MST file read in the data for ID, type of geometry used, pipenames, etc.
        Dim Dummy As Boolean
        ' The caller's LoadFlag is saved and the flag forced True for the copy, then restored at
        ' the end, so the caller's loading state comes back unchanged.
        Dummy = LoadFlag
        LoadFlag = True
        With OtherPipe
            ID = .ID
            IDUnits = .IDUnits
            NonCylinderDimension1 = .NonCylinderDimension1
            NonCylinderDimension1Units = .NonCylinderDimension1Units
            NonCylinderDimension2 = .NonCylinderDimension2
            NonCylinderDimension2Units = .NonCylinderDimension2Units
            Material = .Material
            Geometry = .Geometry
            Size = .Size
            MaterialType = .MaterialType
            PipeSizeRangeName = .PipeSizeRangeName
            WallThickness = .WallThickness
            WallThicknessUnits = .WallThicknessUnits
            ModulusElasticity = .ModulusElasticity
            ModulusElasticityUnits = .ModulusElasticityUnits
            PoissonRatio = .PoissonRatio
        End With
        If UpdateArea Then
            ' Only when UpdateArea is requested is LoadFlag dropped to False, and only for the
            ' area calculation; it is restored from Dummy below.
            LoadFlag = False
            CalcPipeArea(diaInput, False)
        End If
        UpdateWallThickness(diaInput)
        UpdateWavespeed()
        LoadFlag = Dummy
    End Sub

    ''' <summary>
    ''' Renumbers the pipe to vData everywhere it is referenced. The tag register receives both the
    ''' current mvarNumber and the new number, and the scenario entry and child tags in the pipe
    ''' collection are then moved to vData. The label is refreshed, and mvarNumber is assigned last,
    ''' so the calls before it still find the old number in mvarNumber.
    ''' </summary>
    Friend Sub UpdateTagOnly(vData As Integer)
        If EXE_Mode Then On Error GoTo ErrHandler
        ' Change the tag
        PipeTagRegister.ChangeTag(mvarNumber, vData, ScenarioMgr.CurrentPathName, PipeIndex)
        ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).ChangeScenarioJctPipe(objtypesEnum.objtypePipe, 0, vData, mvarName, 0)
        ScenarioMgr.ChangeChildrenTags(CollectionIDEnum.collPipes, ScenarioMgr.CurrentPathName, 0, vData, mvarName)
        'Change the label
        GraphicsChange = True
        UpdateLabel(True)
        ' Change the number
        mvarNumber = vData
        Exit Sub

ErrHandler:

    End Sub

    Friend Property ZSec(ByVal nSec As Long) As Single
        Get
            ' nSec indexes mvarZSec directly with no range check, so an index outside the array's
            ' bounds throws.
            Return mvarZSec(nSec)
        End Get
        Set(ByVal value As Single)
        End Set
    End Property

End Class
