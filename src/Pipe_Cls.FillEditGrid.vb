' Fills a FlexGrid with one check-box row per pipe property, grouped under section headers for
' general data, pipe model, fittings and losses, fluid properties, design alerts, optional values
' and notes. Most values are shown as a number followed by a display unit. When no unit or value
' is set, placeholder text such as "Unspecified" is shown instead. Which rows appear depends on
' the pipe's material, geometry, roughness type and viscosity model, on the analysis type of the
' main form, and on the system's variable-properties flag. A few rows carry combo-list text, which
' is first stored in shared variables and then passed to the row helper. The grid is emptied first
' and its column widths are set last, so each call rebuilds the grid from scratch.
Partial Friend Class Pipe_Cls
    ''' <summary>
    ''' Takes the grid ByRef and rebuilds it in place. The helper results are kept in locals and not
    ''' read again, and the function ends by returning False.
    ''' </summary>
    Friend Function FillEditGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean
        ' Fills the 'Fields To Use' grid with data from this object.
        If EXE_Mode Then On Error Resume Next
        ' One shared placeholder is used for every row whose value or unit is missing, so all such
        ' rows show the same text.
        Dim strUnspecified As String = "Unspecified"
        Dim blnAdded As Boolean
        Dim blnChecked As Boolean
        Dim strNotesComboText As String
        '
        With GEGrid
            ' Setting Rows to zero removes all earlier rows, so each call starts from an empty
            ' grid and does not add to the previous list.
            .Rows = 0

            ' Each section starts with a header row. The data rows are added beneath it in call
            ' order, so the order of the calls in this method is the order the user sees.
            blnAdded = AddCheckBoxGridHeaderSection(GEGrid, "General Data")
            ' The name row reads the backing field directly and is added on every call, even when
            ' the name is blank.
            blnChecked = AddCheckBoxGridRow(GEGrid, "Name", mvarName, 0, 1)

            blnAdded = AddCheckBoxGridHeaderSection(GEGrid, "Pipe Model")
            ' A Material row is added in both branches; when Material is blank it shows the
            ' placeholder.
            If Not EmptyString(Material) Then
                blnChecked = AddCheckBoxGridRow(GEGrid, "Material", Material, 0, 4)
            Else
                'This should not happen for a valid calculation case
                blnChecked = AddCheckBoxGridRow(GEGrid, "Material", strUnspecified, 0, 4)
            End If

            ' Nominal Size, and Type below, are added only when Material is set. With a blank
            ' material they are left out entirely rather than shown as unspecified.
            If Not EmptyString(Material) Then
                blnChecked = AddCheckBoxGridRow(GEGrid, "Nominal Size", Size, 0, 5)
            End If

            If Not EmptyString(Material) Then
                blnChecked = AddCheckBoxGridRow(GEGrid, "Type", MaterialType, 0, 6)
            End If

            ' The length text is built as LengthTotal, a space, then the display unit for
            ' LengthUnits, for example "120 <unit>". UnitsExist on the stored unit chooses between
            ' that text and the placeholder, and most measured rows below follow the same pattern.
            If UnitsExist(LengthUnits) Then
                blnChecked = AddCheckBoxGridRow(GEGrid, "Length", ToSTR(LengthTotal) & " " & GetCustomDisplayUnit(UnitFamilyEnum.LengthUnits, LengthUnits), 0, 7)
            Else
                blnChecked = AddCheckBoxGridRow(GEGrid, "Length", strUnspecified, 0, 7)
            End If

            ' The flag is shown as a fixed "Yes" or "No", so this row is present on every call.
            If IsJctConnector Then
                blnChecked = AddCheckBoxGridRow(GEGrid, "Is Zero-Length Connector", "Yes", 0, 150)
            Else
                blnChecked = AddCheckBoxGridRow(GEGrid, "Is Zero-Length Connector", "No", 0, 150)
            End If

            ' Dimension rows are added only for the "(User Specified)" material or a blank one.
            ' For any other material value this whole block is skipped.
            If Material = "(User Specified)" Or EmptyString(Material) Then

                ' Each geometry reuses the generic NonCylinderDimension1 and NonCylinderDimension2
                ' fields under its own labels. Annulus shows them as outer pipe ID and inner pipe
                ' OD, HalfFullTrapezoid as flow area and wetted perimeter, and Duct as width and
                ' height. A geometry not listed here adds no dimension row.
                Select Case Geometry
                    Case PipeGeometryEnum.Cylinder
                        ' Cylinder tests IDUnits and shows mvarID in the pipe-diameter unit
                        ' family.
                        If UnitsExist(IDUnits) Then
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Inner Diameter", ToSTR(mvarID) & " " & GetCustomDisplayUnit(UnitFamilyEnum.PipeDiaUnits, IDUnits), 0, 9)
                        Else
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Inner Diameter", strUnspecified, 0, 9)
                        End If
                    Case PipeGeometryEnum.Annulus
                        If UnitsExist(NonCylinderDimension1Units) Then 'Inner Dia
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Outer Pipe ID", ToSTR(NonCylinderDimension1) & " " & GetCustomDisplayUnit(UnitFamilyEnum.PipeDiaUnits, NonCylinderDimension1Units), 0, 9)
                        Else
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Outer Pipe ID", strUnspecified, 0, 9)
                        End If
                        If UnitsExist(NonCylinderDimension2Units) Then 'Outer Dia
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Inner Pipe OD", ToSTR(NonCylinderDimension2) & " " & GetCustomDisplayUnit(UnitFamilyEnum.PipeDiaUnits, NonCylinderDimension2Units), 0, 9)
                        Else
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Inner Pipe OD", strUnspecified, 0, 9)
                        End If
                    Case PipeGeometryEnum.HalfFullTrapezoid
                        If UnitsExist(NonCylinderDimension1Units) Then 'Flow Area
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Flow Area", ToSTR(NonCylinderDimension1) & " " & GetCustomDisplayUnit(UnitFamilyEnum.PipeDiaUnits, NonCylinderDimension1Units), 0, 57)
                        Else
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Flow Area", strUnspecified, 0, 57)
                        End If
                        If UnitsExist(NonCylinderDimension2Units) Then 'wetted Perimeter
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Wetted Perimeter", ToSTR(NonCylinderDimension2) & " " & GetCustomDisplayUnit(UnitFamilyEnum.PipeDiaUnits, NonCylinderDimension2Units), 0, 58)
                        Else
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Wetted Perimeter", strUnspecified, 0, 58)
                        End If
                    Case PipeGeometryEnum.Coil
                        ' Both Coil rows test NonCylinderDimension1Units. The first shows mvarID
                        ' with IDUnits as the hydraulic diameter, and the second shows
                        ' NonCylinderDimension1 as the coil diameter.
                        If UnitsExist(NonCylinderDimension1Units) Then
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Hydraulic Diameter", ToSTR(mvarID) & " " & GetCustomDisplayUnit(UnitFamilyEnum.PipeDiaUnits, IDUnits), 0, 9)
                        Else
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Hydraulic Diameter", strUnspecified, 0, 9)
                        End If
                        If UnitsExist(NonCylinderDimension1Units) Then 'Outer Dia
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Coil Diameter", ToSTR(NonCylinderDimension1) & " " & GetCustomDisplayUnit(UnitFamilyEnum.PipeDiaUnits, NonCylinderDimension1Units), 0, 9)
                        Else
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Coil Diameter", strUnspecified, 0, 9)
                        End If
                    Case PipeGeometryEnum.Duct
                        If UnitsExist(NonCylinderDimension1Units) Then 'width
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Duct Width", ToSTR(NonCylinderDimension1) & " " & GetCustomDisplayUnit(UnitFamilyEnum.PipeDiaUnits, NonCylinderDimension1Units), 0, 66)
                        Else
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Duct Width", strUnspecified, 0, 66)
                        End If
                        If UnitsExist(NonCylinderDimension2Units) Then 'height
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Duct Height", ToSTR(NonCylinderDimension2) & " " & GetCustomDisplayUnit(UnitFamilyEnum.PipeDiaUnits, NonCylinderDimension2Units), 0, 67)
                        Else
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Duct Height", strUnspecified, 0, 67)
                        End If
                End Select

            End If

            ' The wall thickness, modulus and Poisson ratio rows appear only when the main form's
            ' AnalysisType is analysisTypeTransientWH.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                If UnitsExist(WallThicknessUnits) Then
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Wall Thickness", ToSTR(WallThickness) & " " & GetCustomDisplayUnit(UnitFamilyEnum.PipeDiaUnits, WallThicknessUnits), 0, 130)
                Else
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Wall Thickness", strUnspecified, 0, 130)
                End If

                If UnitsExist(ModulusElasticityUnits) Then
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Modulus of Elasticity", (ToSTR(ModulusElasticity) & " " & GetCustomDisplayUnit(UnitFamilyEnum.PressureUnits, ModulusElasticityUnits)), 0, 131)
                Else
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Modulus of Elasticity", strUnspecified, 0, 131)
                End If

                ' Poisson ratio has no unit, so a value above zero counts as set; for example 0.3
                ' shows "0.3". Zero or a negative value shows the placeholder.
                If PoissonRatio > 0 Then
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Poisson Ratio", ToSTR(PoissonRatio), 0, 132)
                Else
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Poisson Ratio", strUnspecified, 0, 132)
                End If
            End If

            ' ScalingFactor is indexed with the diaInput entry of diaChangeEnum. Any non-zero
            ' value is shown with a percent sign, so 10 gives "10%", and exactly zero shows
            ' "None".
            If ScalingFactor(GlobalDeclarations.diaChangeEnum.diaInput) <> 0 Then
                blnChecked = AddCheckBoxGridRow(GEGrid, "Scaling (ID Reduction)", ToSTR(ScalingFactor(GlobalDeclarations.diaChangeEnum.diaInput)) & "%", 0, 104)
            Else
                blnChecked = AddCheckBoxGridRow(GEGrid, "Scaling (ID Reduction)", "None", 0, 104)
            End If

            ' A blank RoughnessDB shows the placeholder. Otherwise the text shown comes from the
            ' mvarRoughnessDB field.
            If EmptyString(RoughnessDB) Then
                blnChecked = AddCheckBoxGridRow(GEGrid, "Friction Data Set", strUnspecified, 0, 11)
            Else
                blnChecked = AddCheckBoxGridRow(GEGrid, "Friction Data Set", mvarRoughnessDB, 0, 11)
            End If
            ' Each branch adds exactly one row, with label and text chosen by RoughnessType.
            ' RelativeRough and Resistance show a value with a unit, or the placeholder. RelRough
            ' shows the bare value tagged "(Relative)". HazWill and FriFact rename the row. Table,
            ' kind, regression and correlation types, EquivSandGrain and any unlisted type show
            ' GetRoughText instead of a number.
            Select Case RoughnessType
                Case HydDataManager.RoughGrpEnum.RelativeRough
                    If UnitsExist(RoughnessUnits) Then
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Roughness", ToSTR(Roughness) & " " & GetCustomDisplayUnit(UnitFamilyEnum.PipeDiaUnits, RoughnessUnits), 0, 11)
                    Else
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Roughness", strUnspecified, 0, 11)
                    End If
                Case HydDataManager.RoughGrpEnum.RelRough
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Roughness", ToSTR(Roughness) & " (Relative)", 0, 11)
                Case HydDataManager.RoughGrpEnum.EquivSandGrain
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Roughness", GetRoughText(RoughnessType), 0, 11)
                Case HydDataManager.RoughGrpEnum.HazWill
                    blnChecked = AddCheckBoxGridRow(GEGrid, "C Hazen Williams", ToSTR(Roughness), 0, 11)
                Case HydDataManager.RoughGrpEnum.FriFact
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Friction Factor", ToSTR(Roughness), 0, 11)
                Case HydDataManager.RoughGrpEnum.ReTable, HydDataManager.RoughGrpEnum.PipeKind
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Roughness", GetRoughText(RoughnessType), 0, 11)
                Case HydDataManager.RoughGrpEnum.Frictionless
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Roughness", "Frictionless", 0, 11)
                Case HydDataManager.RoughGrpEnum.Regression,
                   HydDataManager.RoughGrpEnum.Correlation
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Roughness", GetRoughText(RoughnessType), 0, 11)
                ' Resistance formats its unit with the resistance-coefficient family, while
                ' RelativeRough uses the pipe-diameter family.
                Case HydDataManager.RoughGrpEnum.Resistance
                    If UnitsExist(RoughnessUnits) Then
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Resistance", ToSTR(Roughness) & " " & GetCustomDisplayUnit(UnitFamilyEnum.ResistanceCoeffUnits, RoughnessUnits), 0, 11)
                    Else
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Resistance", strUnspecified, 0, 11)
                    End If
                Case Else
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Roughness", GetRoughText(RoughnessType), 0, 11)
            End Select

            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                ' WavespeedSource 0 is shown as "User Specified" and any other value as
                ' "Calculated". The restraint rows further down are added only when the value is
                ' exactly 1.
                If WavespeedSource = 0 Then
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Wavespeed Source", "User Specified", 0, 136)
                Else
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Wavespeed Source", "Calculated", 0, 136)
                End If
                ' The wavespeed row is added whatever the source is, using the wavespeed unit
                ' family or the placeholder.
                If UnitsExist(WavespeedUnits) Then
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Wavespeed", ToSTR(Wavespeed) & " " & GetCustomDisplayUnit(UnitFamilyEnum.WavespeedUnits, WavespeedUnits), 0, 135)
                Else
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Wavespeed", strUnspecified, 0, 135)
                End If
                If WavespeedSource = 1 Then
                    ' When the restraint constant is zero or negative, its row is left out instead
                    ' of showing a placeholder. The restraint type row after it is always added.
                    If RestraintValue > 0 Then
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Restraint Constant", ToSTR(RestraintValue), 0, 134)
                    End If
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Restraint Type", GetRestraintText(RestraintType, True), 0, 133)
                    ' Restraint types 7, 8 and 9 add a rock/soil rigidity row in pressure units,
                    ' type 10 adds a wavespeed increase row, and all other types add neither.
                    If RestraintType = 7 Or RestraintType = 8 Or RestraintType = 9 Then
                        If UnitsExist(RockSoilRigidityUnits) Then
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Modulus of Rock/Soil Rigidity", ToSTR(RockSoilRigidity) & " " & GetCustomDisplayUnit(UnitFamilyEnum.PressureUnits, RockSoilRigidityUnits), 0, 145)
                        Else
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Modulus of Rock/Soil Rigidity", strUnspecified, 0, 145)
                        End If
                    ElseIf RestraintType = 10 Then
                        ' Zero percent is shown as a value here, and only a negative value gives
                        ' the placeholder. For example, 15 shows "15 %".
                        If BuriedPipePercentWavespeedIncreased >= 0 Then
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Wavespeed Increase", ToSTR(BuriedPipePercentWavespeedIncreased) & " %", 0, 155)
                        Else
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Wavespeed Increase", strUnspecified, 0, 155)
                        End If
                    End If
                End If

            End If
            '
            'Fitting & Losses
            '
            blnAdded = AddCheckBoxGridHeaderSection(GEGrid, "Fittings & Losses")
            ' Exactly one of two rows can appear here: an equivalent-length row, or a Fittings &
            ' Losses row. Both branches fill gePipeLossesComboText first, but only the losses row
            ' passes it to the helper.
            If ShowEquivalentLengths Then
                ' The total in feet is multiplied by the factor Convert_From_Feet returns for
                ' EquivLengthUnits. For example, a factor of 0.5 turns 100 ft into 50. The result
                ' is held in a Single.
                Dim EquivLength As Single = Convert_From_Feet(EquivLengthUnits) * PipeTotalEquivLengthFeet
                gePipeLossesComboText = GetGEPipeGridComboListText(PipeGridComboListEnum.pgclUndefinedEquipmentList)
                ' The unit text here is EquivLengthUnits as stored, not passed through
                ' GetCustomDisplayUnit.
                blnChecked = AddCheckBoxGridRow(GEGrid, "Equivalent Length", ToSTR(EquivLength) & " " & EquivLengthUnits, 0, 13)
            Else
                ' A negative loss value drops the row entirely. Zero or more shows the value,
                ' passing 5 as the fourth argument together with the combo text.
                If mvarLosses >= 0 Then
                    gePipeLossesComboText = GetGEPipeGridComboListText(PipeGridComboListEnum.pgclUndefinedEquipmentList)
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Fittings & Losses", ToSTR(mvarLosses), 5, 13, gePipeLossesComboText)
                End If
            End If

            '
            'Fluid Properties
            '
            If ComponentData.SystemData.VariableProperties = CBoolEnum.cBoolTrue Then
                ' This header and the rows under it are built only when the system's
                ' VariableProperties flag is cBoolTrue. The VariableProperties tests repeated
                ' below check that same condition again.
                blnAdded = AddCheckBoxGridHeaderSection(GEGrid, "Fluid Properties")
                ' A PFBC fluid with a name is labelled "Fluid Alias". Other named fluids are
                ' labelled "Fluid", and a blank name shows the placeholder.
                If FluidType = FluidTypeEnum.PFBC And Not EmptyString(FluidName) Then
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Fluid Alias", FluidName, 0, 14)
                ElseIf Not EmptyString(FluidName) Then
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Fluid", FluidName, 0, 14)
                Else
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Fluid", strUnspecified, 0, 14)
                End If
                ' Pressure is added only for FluidType values 2, 3, 4, 6 and 7, and only when its
                ' unit is set. Otherwise no row is added, not even a placeholder.
                Select Case FluidType
                    Case 2 To 4, 6, 7
                        If UnitsExist(FluidPressureUnits) Then
                            blnChecked = AddCheckBoxGridRow(GEGrid, "Pressure", ToSTR(FluidPressure) & " " & GetCustomDisplayUnit(UnitFamilyEnum.PressureUnits, FluidPressureUnits), 0, 15)
                        End If
                End Select
                If UnitsExist(FluidTemperatureUnits) And ComponentData.SystemData.VariableProperties = CBoolEnum.cBoolTrue Then
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Temperature", ToSTR(FluidTemperature) & " " & GetCustomDisplayUnit(UnitFamilyEnum.TemperatureUnits, FluidTemperatureUnits), 0, 14)
                End If
                ' Density is also left out when the system uses constant density.
                If UnitsExist(FluidDensityUnits) And ComponentData.SystemData.VariableProperties = CBoolEnum.cBoolTrue And Not ComponentData.SystemData.ConstantDensity Then
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Density", ToSTR(FluidDensity) & " " & GetCustomDisplayUnit(UnitFamilyEnum.DensityUnits, FluidDensityUnits), 0, 17)
                End If
                ' In this block, vapor pressure is the one fluid row added in both branches.
                ' Without a unit its value is a single space, so the row is kept but looks blank.
                If UnitsExist(FluidVaporPressureUnits) And ComponentData.SystemData.VariableProperties = CBoolEnum.cBoolTrue Then
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Vapor Pressure", ToSTR(FluidVaporPressure) & " " & GetCustomDisplayUnit(UnitFamilyEnum.PressureUnits, FluidVaporPressureUnits), 0, 19)
                Else
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Vapor Pressure", " ", 0, 19)
                End If
                If UnitsExist(FluidBulkModulusUnits) And ComponentData.SystemData.VariableProperties = CBoolEnum.cBoolTrue Then
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Bulk Modulus", ToSTR(FluidBulkModulus) & " " & GetCustomDisplayUnit(UnitFamilyEnum.PressureUnits, FluidBulkModulusUnits), 0, 20)
                End If
                If UnitsExist(FluidViscosityUnits) And ComponentData.SystemData.VariableProperties = CBoolEnum.cBoolTrue Then
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Viscosity", ToSTR(FluidViscosity) & " " & GetCustomDisplayUnit(UnitFamilyEnum.ViscosityUnits, FluidViscosityUnits), 0, 18)
                End If
                ' Every listed model adds a "Viscosity Model" row from GetViscText. Some models
                ' also add parameter rows read by index from mvarViscosityData.Item, and what each
                ' index holds depends on the model. For Experimental and FoodPolymer, Item(1) is K
                ' and Item(2) is n, while for MudSlurry they are plastic viscosity and yield
                ' stress. A model not listed adds no row.
                Select Case mvarViscosityData.ViscType
                    Case ViscosityModel.ViscosityEnum.ConstantEntry
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Viscosity Model", mvarViscosityData.GetViscText(), 0, 60)
                    Case ViscosityModel.ViscosityEnum.PulpSuspension
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Viscosity Model", mvarViscosityData.GetViscText(), 0, 60)
                        ' The two pulp models look up the stock text differently: StockTextDuffy
                        ' here and StockTextBH for HighConsistency. Both pass PulpType.
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Stock Type", mvarViscosityData.StockTextDuffy(mvarViscosityData.PulpType), 0, 61)
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Dryness %", ToSTR(mvarViscosityData.Item(1)), 0, 62)
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Safety Factor", ToSTR(mvarViscosityData.Item(2)), 0, 63)
                    Case ViscosityModel.ViscosityEnum.HighConsistency
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Viscosity Model", mvarViscosityData.GetViscText(), 0, 60)
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Stock Type", mvarViscosityData.StockTextBH(mvarViscosityData.PulpType), 0, 61)
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Dryness %", ToSTR(mvarViscosityData.Item(1)), 0, 62)
                    Case ViscosityModel.ViscosityEnum.Experimental
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Viscosity Model", mvarViscosityData.GetViscText(), 0, 60)
                        blnChecked = AddCheckBoxGridRow(GEGrid, "K", ToSTR(mvarViscosityData.Item(1)), 0, 62)
                        blnChecked = AddCheckBoxGridRow(GEGrid, "n", ToSTR(mvarViscosityData.Item(2)), 0, 63)
                    Case ViscosityModel.ViscosityEnum.MudSlurry
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Viscosity Model", mvarViscosityData.GetViscText(), 0, 60)
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Plastic Viscosity", ToSTR(mvarViscosityData.Item(1)), 0, 62)
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Yield Stress", ToSTR(mvarViscosityData.Item(2)), 0, 63)
                    Case ViscosityModel.ViscosityEnum.File
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Viscosity Model", mvarViscosityData.GetViscText(), 0, 60)
                    Case ViscosityModel.ViscosityEnum.kFunction
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Viscosity Model", mvarViscosityData.GetViscText(), 0, 60)
                    ' The value 6 is matched as a bare number and adds only the model row.
                    Case 6
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Viscosity Model", mvarViscosityData.GetViscText(), 0, 60)
                    Case ViscosityModel.ViscosityEnum.FoodPolymer
                        blnChecked = AddCheckBoxGridRow(GEGrid, "Viscosity Model", mvarViscosityData.GetViscText(), 0, 60)
                        blnChecked = AddCheckBoxGridRow(GEGrid, "K", ToSTR(mvarViscosityData.Item(1)), 0, 62)
                        blnChecked = AddCheckBoxGridRow(GEGrid, "n", ToSTR(mvarViscosityData.Item(2)), 0, 63)
                        ' FoodPolymer is the only model here that reads a third parameter,
                        ' Item(3).
                        blnChecked = AddCheckBoxGridRow(GEGrid, "τo", ToSTR(mvarViscosityData.Item(3)), 0, 64)
                End Select
            End If

            '
            'Design Alerts
            '   Don't allow these items to be selectable
            '
            blnAdded = AddCheckBoxGridHeaderSection(GEGrid, "Design Alerts")
            ' The combo text is stored before the row is added. Both branches pass 4 as the fourth
            ' argument.
            gePipeDesignLimitsComboText = GetGEPipeGridComboListText(PipeGridComboListEnum.pgclUndefinedEquipmentList)
            ' The row shows only a count: zero gives "(none)" and 3 gives "( 3 defined )".
            If NumDesignAlerts = 0 Then
                blnChecked = AddCheckBoxGridRow(GEGrid, "Design Alerts", "(none)", 4, 52, gePipeDesignLimitsComboText)
            Else
                blnChecked = AddCheckBoxGridRow(GEGrid, "Design Alerts", "( " & ToSTR(NumDesignAlerts) & " defined )", 4, 52, gePipeDesignLimitsComboText)
            End If

            '
            'Optional
            '
            blnAdded = AddCheckBoxGridHeaderSection(GEGrid, "Optional")
            ' Initial Flow is the one row in this section passed 1 as its fourth argument,
            ' together with its combo text.
            gePipeInitialFlowComboText = GetGEPipeGridComboListText(PipeGridComboListEnum.pgclUndefinedEquipmentList)
            If UnitsExist(InitialFlowUnits) Then
                ' The unit family is chosen at run time by GetInitialFlowUnitFamily rather than
                ' fixed as in most other rows.
                blnChecked = AddCheckBoxGridRow(GEGrid, "Initial Flow", ToSTR(InitialFlow) & " " & GetCustomDisplayUnit(GetInitialFlowUnitFamily(), InitialFlowUnits), 1, 28, gePipeInitialFlowComboText)
            Else
                blnChecked = AddCheckBoxGridRow(GEGrid, "Initial Flow", strUnspecified, 1, 28, gePipeInitialFlowComboText)
            End If
            ' DesignFactor is indexed with diaInput, like ScalingFactor above, while the losses
            ' and heat-transfer factors are single values.
            blnChecked = AddCheckBoxGridRow(GEGrid, "Design Factor", ToSTR(DesignFactor(GlobalDeclarations.diaChangeEnum.diaInput)), 0, 53)
            blnChecked = AddCheckBoxGridRow(GEGrid, "Design Factor For Losses", ToSTR(DesignFactorLosses), 0, 54)
            ' The heat-transfer design factor row appears only when Output_Mod reports that heat
            ' transfer is modeled.
            If Output_Mod.IsHeatTransferModeled Then
                blnChecked = AddCheckBoxGridRow(GEGrid, "Design Factor Heat Transfer", ToSTR(DesignFactorHeatTransfer), 0, 51)
            End If

            ' The parallel-pipe count row is added on every call with no placeholder case.
            blnChecked = AddCheckBoxGridRow(GEGrid, "Number of Parallel Pipes", ToSTR(NumParallelPipes), 0, 12)
            ' A negative percentage shows "Not Used", and zero is shown as a number.
            If PartialFullPct >= 0 Then
                blnChecked = AddCheckBoxGridRow(GEGrid, "Percent Full Initially", ToSTR(PartialFullPct), 0, 121)
            Else
                blnChecked = AddCheckBoxGridRow(GEGrid, "Percent Full Initially", "Not Used", 0, 121)
            End If
            If UnitsExist(ReferencePressureUnits) Then
                ' ReferencePressureLocation 1 is labelled Upstream and any other value Downstream.
                ' The location follows the unit, as in "50 <unit>, Upstream".
                If ReferencePressureLocation = 1 Then
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Stagnant Pressure", ToSTR(ReferencePressure) & " " & GetCustomDisplayUnit(GetReferencePressureUnitFamily(), ReferencePressureUnits) & ", Upstream", 0, 139)
                Else
                    blnChecked = AddCheckBoxGridRow(GEGrid, "Stagnant Pressure", ToSTR(ReferencePressure) & " " & GetCustomDisplayUnit(GetReferencePressureUnitFamily(), ReferencePressureUnits) & ", Downstream", 0, 139)
                End If
            Else
                ' This row uses "Not Specified" instead of the shared placeholder.
                blnChecked = AddCheckBoxGridRow(GEGrid, "Stagnant Pressure", "Not Specified", 0, 139)
            End If
            '
            'Notes
            '
            blnAdded = AddCheckBoxGridHeaderSection(GEGrid, "Notes")

            gePipeNotesComboText = GetGEPipeGridComboListText(PipeGridComboListEnum.pgclUndefinedEquipmentList)
            ' Notes are read from PipeObj(0) rather than from this instance. The row shows only
            ' whether notes exist, never the note text itself.
            If EmptyString(PipeObj(0).Notes) Then
                strNotesComboText = "No Notes"
            Else
                strNotesComboText = "New Notes"
            End If
            ' The notes row is passed 3 as its fourth argument along with the notes combo text
            ' stored just above.
            blnChecked = AddCheckBoxGridRow(GEGrid, "Notes", strNotesComboText, 3, 98, gePipeNotesComboText)

            ' Widths are applied after all rows exist and are reset on every call, so any earlier
            ' resizing of these five columns is overwritten.
            .ColWidth(0) = 100
            .ColWidth(1) = 100
            .ColWidth(2) = 1700
            .ColWidth(3) = 2500
            .ColWidth(4) = 2000

        End With
        '
        Return False
    End Function

End Class
