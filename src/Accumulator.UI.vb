' Builds the property-grid rows that describe a gas accumulator junction, as one partial piece of
' the GasAccumulator class. FillJctTypeGrid first adjusts elevation rows already in the grid. It
' then adds a "Gas Accumulator" section of accumulator-specific rows, then an "Optional" section
' that the parent JunctionCommon fills through FillEditGridJctCommon, and then a few trailing
' rows. Each row shows either a value joined to a unit label from GetCustomDisplayUnit, or the
' placeholder "Unspecified" when the value or its units are absent. Which rows appear depends on
' the gas volume mode, tank geometry, flow restrictor and connector pipe settings.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class GasAccumulator

    ''' <summary>
    ''' Adds rows to GEGrid in a fixed order, so the grid's row order follows the order of the
    ''' AddCheckBoxGridRow calls below. The Boolean results of those calls are stored in blnTemp and
    ''' blnGridSection but never read.
    ''' </summary>
    Public Function FillJctTypeGrid(ByRef GEGrid As C1FlexGridClassic, ByRef Parent As JunctionCommon)
        ' When EXE_Mode is set, any runtime error skips to the next statement, so one failing row
        ' does not stop the later rows from being added. In other modes, errors propagate to the
        ' caller.
        If GlobalDeclarations.EXE_Mode Then On Error Resume Next

        ' Shown for any property that has no usable value, or whose unit field fails UnitsExist.
        Const StrBlank As String = "Unspecified"

        Dim It As Integer
        Dim blnTemp, blnGridSection As Boolean
        Dim MyString As String
        Dim strValue As String

        If GlobalDeclarations.DecimalSymbol <> CommonStrings.GetSepTypeCharacter(CodeBase.GlobalDeclarations.sepTypeEnum.SepTypeComma) Then
            MyString = CommonStrings.GetSepTypeCharacter(CodeBase.GlobalDeclarations.sepTypeEnum.SepTypeComma)
        Else
            MyString = CommonStrings.GetSepTypeCharacter(CodeBase.GlobalDeclarations.sepTypeEnum.septypeColon)
        End If

        ' Every fallback row below shows this copy of the placeholder.
        strValue = StrBlank

        With GEGrid
            ' The loop walks from the last row up to row 0 because RemoveItem shifts later rows
            ' up. Walking upward leaves the indices of rows not yet visited unchanged, so no row
            ' is skipped.
            For It = .Rows - 1 To 0 Step -1
                ' Column 3 holds the label text. A row labelled "Inlet Elevation" is renamed to
                ' "Elevation", and any "Outlet Elevation" row is deleted, so one elevation row
                ' remains.
                If .Cell(CellPropertySettings.flexcpText, It, 3) = "Inlet Elevation" Then
                    .set_TextMatrix(It, 3, "Elevation")
                ElseIf .Cell(CellPropertySettings.flexcpText, It, 3) = "Outlet Elevation" Then
                    .RemoveItem(It)
                End If
            Next It
        End With

        ' Accumulator-specific rows are added after this header and before the "Optional" header
        ' added further down.
        blnGridSection = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Gas Accumulator", 0, 0, False, False)

        '-----------------------------------------------------------------------------------
        'polytropic constant, if known
        If Polytropic > 0 Then
            ' A constant of zero or below counts as not set. For example, Polytropic = 1.4 shows
            ' "1.4", while 0 shows "Unspecified". CStr formats the number with the current
            ' culture's decimal symbol.
            blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Polytropic Constant", CStr(Polytropic), 0, 102, "", False, "")
        Else
            blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Polytropic Constant", strValue, 0, 102, "", False, "")
        End If

        ' Each mode adds its own set of rows: known volume adds one value row, isothermal adds
        ' two, and non-isothermal adds four. A GasVolumeType matching none of the three cases adds
        ' no rows from this block.
        Select Case GasVolumeType

            Case CodeBase.GasAccumulator.steadyStateGasVolumeCalculationType.gasVolumeKnown

                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Gas Volume Calculation", "Known Initial Gas Volume", 0, 103, "", False, "")
                ' The value is shown only when its unit field passes UnitsExist. For example,
                ' InitialVolume = 5 with no units still shows "Unspecified". The first argument to
                ' GetCustomDisplayUnit is 2 at every volume row in this method.
                If CommonStrings.UnitsExist(InitialVolumeUnits) Then
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Initial Volume", CStr(InitialVolume) & " " & GetCustomDisplayUnit(2, InitialVolumeUnits), 0, 104, "", False, "")
                Else
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Initial Volume", strValue, 0, 104, "", False, "")
                End If

            Case CodeBase.GasAccumulator.steadyStateGasVolumeCalculationType.isothermal

                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Gas Volume Calculation", "Isothermal Process", 0, 103, "", False, "")
                If CommonStrings.UnitsExist(InitialVolumeUnits) Then
                    ' The same InitialVolume field is labelled "Precharge Gas Volume" in the
                    ' isothermal and non-isothermal modes, while still using tag 104.
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Precharge Gas Volume", CStr(InitialVolume) & " " & GetCustomDisplayUnit(2, InitialVolumeUnits), 0, 104, "", False, "")
                Else
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Precharge Gas Volume", strValue, 0, 104, "", False, "")
                End If
                If CommonStrings.UnitsExist(GasReferencePressureUnits) Then
                    ' Pressure rows here use unit category 6, the same category used by the relief
                    ' pressure row.
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Precharge Gas Pressure", CStr(GasReferencePressure) & " " & GetCustomDisplayUnit(6, GasReferencePressureUnits), 0, 105, "", False, "")
                Else
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Precharge Gas Pressure", strValue, 0, 105, "", False, "")
                End If

            Case CodeBase.GasAccumulator.steadyStateGasVolumeCalculationType.nonIsothermal

                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Gas Volume Calculation", "Non-Isothermal Process", 0, 103, "", False, "")
                If CommonStrings.UnitsExist(InitialVolumeUnits) Then
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Precharge Gas Volume", CStr(InitialVolume) & " " & GetCustomDisplayUnit(2, InitialVolumeUnits), 0, 104, "", False, "")
                Else
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Precharge Gas Volume", strValue, 0, 104, "", False, "")
                End If
                If CommonStrings.UnitsExist(GasReferencePressureUnits) Then
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Precharge Gas Pressure", CStr(GasReferencePressure) & " " & GetCustomDisplayUnit(6, GasReferencePressureUnits), 0, 105, "", False, "")
                Else
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Precharge Gas Pressure", strValue, 0, 105, "", False, "")
                End If
                If CommonStrings.UnitsExist(GasReferenceTemperatureUnits) Then
                    ' Temperature rows use unit category 7, both here and for the liquid
                    ' temperature below.
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Precharge Gas Temperature", CStr(GasReferenceTemperature) & " " & GetCustomDisplayUnit(7, GasReferenceTemperatureUnits), 0, 106, "", False, "")
                Else
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Precharge Gas Temperature", strValue, 0, 106, "", False, "")
                End If

                ' When the user has not given a liquid temperature, the row shows the text "Fluid
                ' Properties Temperature" instead of a number, whatever
                ' SteadyStateLiquidTemperature holds.
                If UserSpecifiedLiquidTemperature Then
                    If CommonStrings.UnitsExist(SteadyStateLiquidTemperatureUnits) Then
                        blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Steady State Liquid Temperature", CStr(SteadyStateLiquidTemperature) & " " & GetCustomDisplayUnit(7, SteadyStateLiquidTemperatureUnits), 0, 107, "", False, "")
                    Else
                        blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Steady State Liquid Temperature", strValue, 0, 107, "", False, "")
                    End If
                Else
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Steady State Liquid Temperature", "Fluid Properties Temperature", 0, 107, "", False, "")
                End If

        End Select

        ' This one string is reused as orientation text, cap name, dimension name and
        ' height/length label, and each use is set just before its row.
        Dim tempString As String
        ' An unspecified geometry adds a single "None" row. Vertical or horizontal adds six rows:
        ' orientation, cap, calculated dimension, volume, diameter and height-or-length. Variable
        ' geometry adds two rows. All three paths start with a row tagged 120.
        Select Case TankGeometry
            Case CodeBase.GasAccumulator.tankGeometryType.unspecified
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Tank Geometry", "None", 0, 120, "", False, "")
            Case CodeBase.GasAccumulator.tankGeometryType.vertical, CodeBase.GasAccumulator.tankGeometryType.horizontal
                If TankGeometry = CodeBase.GasAccumulator.tankGeometryType.vertical Then
                    tempString = "Vertical"
                ElseIf TankGeometry = CodeBase.GasAccumulator.tankGeometryType.horizontal Then
                    tempString = "Horizontal"
                End If
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Tank Orientation", tempString, 0, 120, "", False, "")

                ' Maps each cap enumeration value to its display name, for the Tank Cap Type row
                ' tagged 121.
                Select Case TankCaps
                    Case CodeBase.GlobalDeclarations.tankCapType.semiElliptical
                        tempString = "Semi-Elliptical"
                    Case CodeBase.GlobalDeclarations.tankCapType.spherical
                        tempString = "Spherical"
                    Case CodeBase.GlobalDeclarations.tankCapType.ASME_F_and_D
                        tempString = "ASME F&D"
                    Case CodeBase.GlobalDeclarations.tankCapType.ASME_80_10_F_and_D
                        tempString = "ASME 80/10 F&D"
                    Case CodeBase.GlobalDeclarations.tankCapType.ASME_80_6_F_and_D
                        tempString = "ASME 80/6 F&D"
                    Case CodeBase.GlobalDeclarations.tankCapType.Flat
                        tempString = "Flat"
                End Select
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Tank Cap Type", tempString, 0, 121, "", False, "")

                ' Names which tank dimension is derived from the others; the four options map to
                ' tag 122.
                Select Case CalculatedTankDimension
                    Case CodeBase.GasAccumulator.tankDimension.volume
                        tempString = "Volume"
                    Case CodeBase.GasAccumulator.tankDimension.height
                        tempString = "Height"
                    Case CodeBase.GasAccumulator.tankDimension.length
                        tempString = "Length"
                    Case CodeBase.GasAccumulator.tankDimension.diameter
                        tempString = "Diameter"
                End Select
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Calculated Tank Dimension", tempString, 0, 122, "", False, "")

                If CommonStrings.UnitsExist(TankVolumeUnits) Then
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Tank Volume", CStr(TankVolume) & " " & GetCustomDisplayUnit(2, TankVolumeUnits), 0, 123, "", False, "")
                Else
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Tank Volume", strValue, 0, 123, "", False, "")
                End If

                ' Tank diameter and height-or-length use unit category 0, the same as the
                ' connector pipe length and elevation change.
                If CommonStrings.UnitsExist(TankDiameterUnits) Then
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Tank Diameter", CStr(TankDiameter) & " " & GetCustomDisplayUnit(0, TankDiameterUnits), 0, 124, "", False, "")
                Else
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Tank Diameter", strValue, 0, 124, "", False, "")
                End If

                ' One stored field, TankHeightOrLength, is shown as "Tank Height" for a vertical
                ' tank and as "Tank Length" for a horizontal one. Both labels use tag 125.
                If TankGeometry = CodeBase.GasAccumulator.tankGeometryType.vertical Then
                    tempString = "Tank Height"
                ElseIf TankGeometry = CodeBase.GasAccumulator.tankGeometryType.horizontal Then
                    tempString = "Tank Length"
                End If
                If CommonStrings.UnitsExist(TankHeightOrLengthUnits) Then
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, tempString, CStr(TankHeightOrLength) & " " & GetCustomDisplayUnit(0, TankHeightOrLengthUnits), 0, 125, "", False, "")
                Else
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, tempString, strValue, 0, 125, "", False, "")
                End If
            Case CodeBase.GasAccumulator.tankGeometryType.variableGeometry
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Tank Geometry", "Variable", 0, 120, "", False, "")
                ' The geometry data points themselves are not listed. The row only shows "Apply"
                ' when at least one point exists, and "Unspecified" when there are none.
                If mvarTankVariableGeometryData.NumDataPoints > 0 Then
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Variable Tank Geometry", "Apply", 0, 126, "", False, "")
                Else
                    blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Variable Tank Geometry", strValue, 0, 126, "", False, "")
                End If
        End Select

        ' The minimum and maximum share one unit field and tag 118. Each shows its value only when
        ' the units exist and the value is above zero. `And` evaluates both operands, so
        ' UnitsExist runs even when the volume is zero.
        If CommonStrings.UnitsExist(MaxMinGasVolumeUnits) And MaxVolume > 0 Then
            blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Max Allowed Volume", CStr(MaxVolume) & " " & GetCustomDisplayUnit(2, MaxMinGasVolumeUnits), 0, 118, "", False, "")
        Else
            blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Max Allowed Volume", strValue, 0, 118, "", False, "")
        End If
        If CommonStrings.UnitsExist(MaxMinGasVolumeUnits) And MinVolume > 0 Then
            blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Min Allowed Volume", CStr(MinVolume) & " " & GetCustomDisplayUnit(2, MaxMinGasVolumeUnits), 0, 118, "", False, "")
        Else
            blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Min Allowed Volume", strValue, 0, 118, "", False, "")
        End If
        'insert flow restrictor(s) value(s)
        If FlowRestrictor Then
            ' With a restrictor, four rows are added: the switch, both discharge coefficients and
            ' the flow area. Without one, only the "None" row is added.
            blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Flow Restrictor", "Use", 0, 108, "", False, "")
            'insert discharge coefficient(s) value(s)
            If Cd_In > 0 Then
                ' A coefficient of zero or below is shown as "Unspecified". Inflow and outflow
                ' both use tag 109.
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Cd Inflow", CStr(Cd_In), 0, 109, "", False, "")
            Else
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Cd Inflow", strValue, 0, 109, "", False, "")
            End If
            If Cd_Out > 0 Then
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Cd Outflow", CStr(Cd_Out), 0, 109, "", False, "")
            Else
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Cd Outflow", strValue, 0, 109, "", False, "")
            End If

            'insert restrictor flow area value
            If CommonStrings.UnitsExist(FlowAreaUnits) Then
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Flow Area", CStr(FlowArea) & " " & GetCustomDisplayUnit(1, FlowAreaUnits), 0, 110, "", False, "")
            Else
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Flow Area", strValue, 0, 110, "", False, "")
            End If
        Else
            blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Flow Restrictor", "None", 0, 108, "", False, "")
        End If

        'insert pipe parameters
        If ConnectorPipe Then
            ' With a connector pipe, six rows are added: the switch, friction factor, diameter,
            ' area, length and elevation change. Without one, only the "None" row is added.
            blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Connector Pipe", "Use", 0, 111, "", False, "")

            If FrictionFactor > 0 Then
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Friction Factor", CStr(FrictionFactor), 0, 112, "", False, "")
            Else
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Friction Factor", strValue, 0, 112, "", False, "")
            End If
            If CommonStrings.UnitsExist(PipeDiameterUnits) Then
                ' The pipe diameter uses unit category 10, unlike the tank diameter, which uses 0.
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Diameter", CStr(PipeDiameter) & " " & GetCustomDisplayUnit(10, PipeDiameterUnits), 0, 113, "", False, "")
            Else
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Diameter", strValue, 0, 113, "", False, "")
            End If

            If CommonStrings.UnitsExist(PipeAreaUnits) Then
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Area", CStr(PipeArea) & " " & GetCustomDisplayUnit(1, PipeAreaUnits), 0, 114, "", False, "")
            Else
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Area", strValue, 0, 114, "", False, "")
            End If
            If CommonStrings.UnitsExist(LengthUnits) Then
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Length", CStr(Length) & " " & GetCustomDisplayUnit(0, LengthUnits), 0, 115, "", False, "")
            Else
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Length", strValue, 0, 115, "", False, "")
            End If
            If CommonStrings.UnitsExist(ElevChangeUnits) Then
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Elev Change", CStr(ElevChange) & " " & GetCustomDisplayUnit(0, ElevChangeUnits), 0, 116, "", False, "")
            Else
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Elev Change", strValue, 0, 116, "", False, "")
            End If
        Else
            blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Connector Pipe", "None", 0, 111, "", False, "")
        End If

        ' Rows added after this header begin with whatever the parent's shared routine adds,
        ' followed by the special condition, reference pressure and relief rows below.
        blnGridSection = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Optional", 0, 0, False, False)

        With Parent
            'call junctioncommon version of function
            '------------------------------------------
            .FillEditGridJctCommon(GEGrid, Parent, False)
        End With

        ' Only SpecialCondition values 0 and 5 produce a row, "None" and "Ignore" respectively.
        ' Any other value adds no Special Condition row here.
        Select Case Parent.SpecialCondition
            Case 0
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Special Condition", "None", 0, 101, "", False, "")
            Case 5
                blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Special Condition", "Ignore", 0, 101, "", False, "")
        End Select


        'reference pressure was specified, always display
        If UseReferencePressure = True Then
            Dim units As Integer
            ' A ReferencePressureType of 1 selects unit category 6, and any other type selects 0.
            ' Unlike most rows, this one checks no UnitsExist; the UseReferencePressure flag alone
            ' decides whether the value is shown.
            If ReferencePressureType = 1 Then
                units = 6
            Else 'gauge reference pressure
                units = 0
            End If
            blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Reference Pressure", CStr(ReferencePressure) & " " & GetCustomDisplayUnit(units, ReferencePressureUnits), 0, 117, "", False, "")
        Else
            blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Reference Pressure", strValue, 0, 117, "", False, "")
        End If

        ' The relief row likewise depends only on Acc_ReliefExists. When the flag is set,
        ' Max_Pressure_Acc_User is shown with unit category 6, without a UnitsExist check.
        If Acc_ReliefExists Then
            blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Accumulator Relief Pressure", CStr(Max_Pressure_Acc_User) & " " & GetCustomDisplayUnit(6, Max_Pressure_Acc_UserUnits), 0, 119, "", False, "")
        Else
            blnTemp = CommonControls.AddCheckBoxGridRow(GEGrid, "Accumulator Relief Pressure", strValue, 0, 119, "", False, "")
        End If
    End Function

End Class
