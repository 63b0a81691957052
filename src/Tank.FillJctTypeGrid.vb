' Builds the tank-specific rows of a junction edit grid that offers check-box rows for applying
' settings. It reads the tank's own fields and the application mode, writing one labelled row per
' parameter under section headers: model, pipe depth and loss coefficients, transient data, and
' optional. When a unit is missing, the row shows "Unspecified", or the row is left out. Most rows
' are filtered by the application number, XTSEnabled, TankType and KnownParametersInitially. The
' grid is finished by the parent junction's common fill, which must come after the "Optional"
' header so its rows land beneath it.
Partial Friend Class Tank

    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As JunctionCommon)
        ' Errors are suppressed only in EXE_Mode, so a failed row there is skipped and filling
        ' continues with the next statement.
        If EXE_Mode Then On Error Resume Next
        ' Placeholder value shown whenever a parameter's units are absent, so the row still
        ' appears without a number.
        Dim NoneExists As String = "Unspecified"
        Dim ch As Integer
        Dim Dummy1 As Boolean
        Dim Dummy2 As Boolean

        'Don't confuse user with these options anymore
        With GEGrid
            ' Searches column 3 of any existing rows for a row reading "Inlet Elevation".
            For ch = 0 To .Rows - 1
                If .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, ch, 3) = "Inlet Elevation" Then
                    ' After the first removal the following row shifts up into index ch, so the
                    ' second call removes that row too, deleting two adjacent rows.
                    .RemoveItem(ch)
                    .RemoveItem(ch)
                    ' The loop bound was fixed before the rows were removed, so continuing would
                    ' run past the shortened grid.
                    Exit For
                End If
            Next
        End With

        'Basic Parameters
        Dummy2 = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Model", 0, 0)
        ' The reservoir type row and its initial-knowns row appear only with XTSEnabled or
        ' application 9.
        If XTSEnabled Or GetAppNumber() = 9 Then
            Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Reservoir Type", GetTankTypeText(TankType), 0, 114)
            ' Case 0 means level and pressure are both known, 2 means only the level is known, and
            ' 1 means only the pressure is known; any other value adds no row.
            If TankType <> 0 Then
                Select Case KnownParametersInitially
                    Case 0
                        Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Known Parameters Initially", "Liquid Level and Surface Pressure", 0, 116)
                    Case 2
                        Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Known Parameters Initially", "Liquid Level Known, Surface Pressure To Be Calculated", 0, 116)
                    Case 1
                        Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Known Parameters Initially", "Surface Pressure Known, Liquid Level To Be Calculated", 0, 116)
                End Select
            End If
        End If
        ' The level row is skipped only for a non-zero tank type whose level is calculated (1).
        ' For example, TankType 1 with KnownParametersInitially 2 shows the level but, below, no
        ' pressure.
        If TankType = 0 Or KnownParametersInitially <> 1 Then
            ' Both labels share the same trailing number, so the grid holds one of the two rows,
            ' chosen by LiquidSurfaceType, for the single LiquidElevation value.
            If LiquidSurfaceType = 0 Then
                If UnitsExist(LiquidElevationUnits) Then
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Liquid Surface Elevation", ToSTR(LiquidElevation) & " " & _
                                    GetCustomDisplayUnit(UnitTypes.ELEVATION_LOC, LiquidElevationUnits), 0, 115)
                Else
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Liquid Surface Elevation", NoneExists, 0, 115)
                End If
            Else
                If UnitsExist(LiquidElevationUnits) Then
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Liquid Height", ToSTR(LiquidElevation) & " " & _
                                    GetCustomDisplayUnit(UnitTypes.ELEVATION_LOC, LiquidElevationUnits), 0, 115)
                Else
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Liquid Height", NoneExists, 0, 115)
                End If
            End If
        End If
        ' The pressure row is skipped only for a non-zero tank type whose pressure is calculated
        ' (2).
        If TankType = 0 Or KnownParametersInitially <> 2 Then
            If UnitsExist(SurfacePressureUnits) Then
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Surface Pressure", ToSTR(SurfacePressure) & " " & GetCustomDisplayUnit(UnitTypes.PRESSURE, SurfacePressureUnits), 0, 103)
            Else
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Surface Pressure", NoneExists, 0, 103)
            End If
        End If
        If UnitsExist(DensityUnits) Then
            Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Density", ToSTR(Density) & " " & GetCustomDisplayUnit(UnitTypes.DENSITY, DensityUnits), 0, 104)
        Else
            ' Without density units, the row appears only when SystemData.VariableProperties is at
            ' least 1; otherwise density is omitted entirely.
            If SystemData.VariableProperties >= 1 Then Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Density", NoneExists, 0, 104)
        End If

        'Energy
        If IsHeatTransferModeled() Then
            Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Update Density with Temperature", IIf(UpdateDensityWithTemperature, "Yes", "No"), 0, 134)
        End If

        ' Temperature with units always shows its value; without units it appears as "Unspecified"
        ' only when heat transfer is modeled.
        If UnitsExist(TemperatureUnits) Then
            Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Temperature", ToSTR(Temperature) & " " & GetCustomDisplayUnit(UnitTypes.TEMPERATURE, TemperatureUnits), 0, 105)
        ElseIf IsHeatTransferModeled() Then
            Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Temperature", NoneExists, 0, 105)
        End If

        'Finite Tank Features
        If GetAppNumber() = 20 OrElse (GetAppNumber() = 6 AndAlso XTSEnabled) Then
            If TankType = 2 Then
                If UnitsExist(InitialTankVolume_Units) Then
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Volume", ToSTR(InitialTankVolume) & " " & GetCustomDisplayUnit(UnitTypes.VOLUME, InitialTankVolume_Units), 0, 132)
                Else
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Volume", NoneExists, 0, 132)
                End If

                ' A thermodynamics value outside these three cases adds no row.
                Select Case FiniteTankThermodynamics
                    Case FiniteTankThermodynamicType.Adiabatic
                        Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Thermodynamics", "Adiabatic", 0, 133)
                    Case FiniteTankThermodynamicType.Isothermal
                        Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Thermodynamics", "Isothermal", 0, 133)
                    Case FiniteTankThermodynamicType.KnownHeatAndVolume
                        Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Thermodynamics", "Known Heat and Volume", 0, 133)
                End Select

                If UnitsExist(FiniteTankHeat_Units) Then
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Heat Units", GetCustomDisplayUnit(UnitTypes.HEAT_VOLUMETRIC, FiniteTankHeat_Units), 0, 135)
                Else
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Heat Units", NoneExists, 0, 135)
                End If
                ' Shows "Known" when KnownInitialConditions is True and "Calculated" otherwise.
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Initial Conditions", IIf(KnownInitialConditions = True, "Known", "Calculated"), 0, 136)
            End If
        End If

        ' Tank geometry rows need XTSEnabled or application 9 but never appear in application 6,
        ' even with XTSEnabled, where the finite tank rows above are shown instead.
        If (XTSEnabled Or GetAppNumber() = 9) And Not GetAppNumber() = 6 Then

            ' For each geometry value, units present show the value; when units are absent,
            ' TankType 0 drops the row and higher types show "Unspecified".
            If UnitsExist(TankElevationBottomUnits) Then
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Tank Bottom Elevation", ToSTR(TankElevationBottom) & " " & _
                                GetCustomDisplayUnit(UnitTypes.ELEVATION_LOC, TankElevationBottomUnits), 0, 117)
            ElseIf TankType >= 1 Then
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Tank Bottom Elevation", NoneExists, 0, 117)
            End If

            If UnitsExist(TankHeightUnits) Then
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Tank Height", ToSTR(TankHeight) & " " & GetCustomDisplayUnit(UnitTypes.ELEVATION_LOC, TankHeightUnits), 0, 118)
            ElseIf TankType >= 1 Then
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Tank Height", NoneExists, 0, 118)
            End If

            'Model Non-Uniform Tank Area vs Level
            If UseTankVolumeData > 0 And TankType >= 1 Then
                If mvarTankVolumeData.NumDataPoints > 0 Then
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Non-Uniform Tank Area", "Apply New Tank Area Data", 0, 119)
                Else
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Non-Uniform Tank Area", "Tank Area Data Does Not Exist", 0, 119)
                End If
            Else
                If UnitsExist(TankAreaUnits) Then
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Tank Area", ToSTR(TankArea) & " " & GetCustomDisplayUnit(UnitTypes.AREA, TankAreaUnits), 0, 119)
                ElseIf TankType >= 1 Then
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Tank Area", NoneExists, 0, 119)
                End If
            End If

            ' Polytropic constant is shown only for TankType 2 and is printed without units.
            If TankType = 2 Then
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Polytropic Constant", ToSTR(PolytropicConstant), 0, 120)
            ElseIf TankType = 2 Then
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Polytropic Constant", NoneExists, 0, 120)
            End If

            ' Pressure limits show whenever their units exist, whatever the tank type;
            ' "Unspecified" appears only for TankType 2.
            If UnitsExist(PressureMaxUnits) Then
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Maximum Pressure", ToSTR(PressureMax) & " " & GetCustomDisplayUnit(UnitTypes.PRESSURE, PressureMaxUnits), 0, 130)
            ElseIf TankType = 2 Then
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Maximum Pressure", NoneExists, 0, 130)
            End If
            If UnitsExist(PressureMinUnits) Then
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Minimum Pressure", ToSTR(PressureMin) & " " & GetCustomDisplayUnit(UnitTypes.PRESSURE, PressureMinUnits), 0, 131)
            ElseIf TankType = 2 Then
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Minimum Pressure", NoneExists, 0, 131)
            End If
        End If

        ' Application 6 with XTSEnabled never shows the energy balance row, even with heat
        ' transfer modeled.
        If IsHeatTransferModeled() And Not (GetAppNumber() = 6 And XTSEnabled) Then
            ' -1 is Visual Basic's numeric True, so any other value, including 1, reads as "Off".
            If BalanceEnergy = -1 Then
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Energy Balance", "On", 0, 106)
            Else
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Energy Balance", "Off", 0, 106)
            End If
        End If

        'Depth & Loss Coefficients
        Dummy2 = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Pipe Depth & Loss Coefficients", 0, 0)

        ' Pipe depth and K factor rows are added unconditionally, each offering to apply new data
        ' rather than showing a value.
        Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Pipe Depth Data", "Apply New Pipe Depth Data", 0, 109)
        Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "K Factor Data", "Apply New K Factor Data", 0, 108)

        ' The whole transient section, header included, is added only when ShowTransientFeatures
        ' is true.
        If ShowTransientFeatures() Then
            'Transient Data
            Dummy2 = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Transient Data", 0, 0)

            ' A transient model outside the listed enum members adds no row.
            Select Case TransientModel
                Case TransientDataModel.None
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Model", "None", 0, 121)
                Case TransientDataModel.HGL
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Model", "Liquid Elevation", 0, 121)
                Case TransientDataModel.Pressure
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Model", "Surface Pressure", 0, 121)
                Case TransientDataModel.ReliefPressure
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Model", "Relief Pressure", 0, 121)
            End Select

            'Event data
            If mvarEventParameter(0) < 0 Then
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "First Event", "Undefined", 0, 128)
            Else
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "First Event", GetEventText(EventParameter(0)), 0, 128)
            End If
            If mvarEventParameter(1) < 0 Then
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Second Event", "Undefined", 0, 129)
            Else
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Second Event", GetEventText(EventParameter(1)), 0, 129)
            End If

            ' An AbsoluteTime outside these four members adds no initiation row.
            Select Case AbsoluteTime
                Case AbsoluteEvents.StartTime
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Start Time", 0, 127)
                Case AbsoluteEvents.SingleEvent
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Single Event", 0, 127)
                Case AbsoluteEvents.CyclicDualEvents
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Cyclic Dual Events", 0, 127)
                Case AbsoluteEvents.SequentialDualEvents
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Sequential Dual Events", 0, 127)
            End Select
            ' Repeat shows "Yes" if either of the two stored repeat flags is set.
            If mvarRepeatTransient(0) Or mvarRepeatTransient(1) Then
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Repeat Transient", "Yes", 0, 126)
            Else
                Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Repeat Transient", "No", 0, 126)
            End If

            ' Only None and Ignore are shown; any other special condition adds no row.
            Select Case TransientSpecialCondition
                Case SpecialCondition.None
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "None", 0, 125)
                Case SpecialCondition.Ignore
                    Dummy1 = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "Ignore Transient Data", 0, 125)
            End Select

        End If

        'Uncommon features
        Dummy2 = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Optional", 0, 0)
        ' Appends the junction-common rows after the "Optional" header, passing the same parent as
        ' the object to fill from and False as the third argument.
        Parent.FillEditGridJctCommon(GEGrid, Parent, False)

    End Function

End Class
