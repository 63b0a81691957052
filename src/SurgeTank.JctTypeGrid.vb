' Lays out a surge tank's properties in a junction property grid. It first reworks the elevation
' rows already in the grid, then appends rows in four header sections: Tank Model, Pipes,
' Transient Data and Optional. Each value shown comes from the tank's own fields. A value with no
' units, or a coefficient that is zero or less, is shown as the placeholder "Unspecified".
' Optional rows shared by all junctions come from the parent JunctionCommon, so this method must
' run with the parent already set up.
Option Strict Off
Option Explicit On

Imports ImpulsePro.TransientModel
Imports ImpulseProCore

Partial Friend Class SurgeTank
    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As JunctionCommon)
        ' When EXE_Mode is set, any failing grid or formatting call is skipped, and the grid can
        ' end up with missing rows rather than raising an error.
        If EXE_Mode Then On Error Resume Next

        Dim CellText As String
        Dim Row As Integer
        Dim sep As String
        Dim HasChanged As Boolean
        Dim HeaderAdded As Boolean

        'Really not a good idea to change the inlet elev text
        If DecimalSymbol <> GetSepTypeCharacter(sepTypeEnum.SepTypeComma) Then
            sep = GetSepTypeCharacter(sepTypeEnum.SepTypeComma)
        Else
            sep = GetSepTypeCharacter(sepTypeEnum.septypeColon)
        End If

        ' This placeholder marks every value that has no units or no valid number, so the user
        ' sees one consistent word for "not set".
        CellText = "Unspecified"

        With GEGrid
            ' The loop walks from the last row up to row 0 because RemoveItem shifts later rows up
            ' by one. Going backward keeps the unvisited indexes valid. For example, with "Inlet
            ' Elevation" in row 2 and "Outlet Elevation" in row 3, row 3 is removed first and then
            ' row 2 is renamed, with no row skipped.
            For Row = .Rows - 1 To 0 Step -1
                ' Column 3 holds the row label here. A surge tank keeps a single elevation, so the
                ' inlet row is relabelled and the outlet row is dropped.
                If .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, Row, 3) = "Inlet Elevation" Then
                    .TextMatrix(Row, 3) = "Elevation"
                ElseIf .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, Row, 3) = "Outlet Elevation" Then
                    .RemoveItem(Row)
                End If
            Next Row
        End With

        ' Rows added after each header call are placed under that section, so the order of these
        ' calls sets the grid layout.
        HeaderAdded = AddCheckBoxGridHeaderSection(GEGrid, "Tank Model", 0, 0, False, False)

        ' The value and its unit are joined with one space. For example, a SurfacePressure of 10
        ' with units set shows as "10 " followed by the custom display unit text.
        If UnitsExist(SurfacePressureUnits) Then
            HasChanged = AddCheckBoxGridRow(GEGrid, "Surface Pressure", SurfacePressure & " " & GetCustomDisplayUnit(6, SurfacePressureUnits), 0, 106, "", False, "")
        Else
            HasChanged = AddCheckBoxGridRow(GEGrid, "Surface Pressure", CellText, 0, 106, "", False, "")
        End If

        If UnitsExist(TankHeightUnits) Then
            HasChanged = AddCheckBoxGridRow(GEGrid, "Tank Height", TankHeight & " " & GetCustomDisplayUnit(0, TankHeightUnits), 0, 104, "", False, "")
        Else
            HasChanged = AddCheckBoxGridRow(GEGrid, "Tank Height", CellText, 0, 104, "", False, "")
        End If

        ' Any positive UseTankAccumulatedVolData marks the area as variable. The "Apply" label
        ' then appears only when the volume table holds at least one point, so an empty table
        ' shows "Unspecified". The fixed Tank Area row is added only in the constant branch.
        If UseTankAccumulatedVolData > 0 Then
            HasChanged = AddCheckBoxGridRow(GEGrid, "Tank Cross-Sectional Area", "Variable", 0, 120, "", False, "")
            If mvarTankAccVolData.NumDataPoints > 0 Then
                HasChanged = AddCheckBoxGridRow(GEGrid, "Non-Uniform Tank Area", "Apply", 0, 121, "", False, "")
            Else
                HasChanged = AddCheckBoxGridRow(GEGrid, "Non-Uniform Tank Area", CellText, 0, 121, "", False, "")
            End If
        Else
            HasChanged = AddCheckBoxGridRow(GEGrid, "Tank Cross-Sectional Area", "Constant", 0, 120, "", False, "")

            If UnitsExist(TankAreaUnits) Then
                HasChanged = AddCheckBoxGridRow(GEGrid, "Tank Area", TankArea & " " & GetCustomDisplayUnit(1, TankAreaUnits), 0, 105, "", False, "")
            Else
                HasChanged = AddCheckBoxGridRow(GEGrid, "Tank Area", CellText, 0, 105, "", False, "")
            End If
        End If

        ' The Cd and flow-area rows appear only while the restrictor is on. When it is off, one
        ' "None" row stands in for the whole group.
        If FlowRestrictor Then
            HasChanged = AddCheckBoxGridRow(GEGrid, "Flow Restrictor", "Use", 0, 107, "", False, "")

            If Cd_In > 0 Then
                ' CStr formats the coefficient with the current culture, unlike the unit rows,
                ' which use string concatenation.
                HasChanged = AddCheckBoxGridRow(GEGrid, "Cd Inflow", CStr(Cd_In), 0, 108, "", False, "")
            Else
                HasChanged = AddCheckBoxGridRow(GEGrid, "Cd Inflow", CellText, 0, 108, "", False, "")
            End If

            If Cd_Out > 0 Then
                ' Cd Outflow is added with the same code as Cd Inflow (108), so both rows share
                ' it.
                HasChanged = AddCheckBoxGridRow(GEGrid, "Cd Outflow", CStr(Cd_Out), 0, 108, "", False, "")
            Else
                HasChanged = AddCheckBoxGridRow(GEGrid, "Cd Outflow", CellText, 0, 108, "", False, "")
            End If

            If UnitsExist(FlowAreaUnits) Then
                HasChanged = AddCheckBoxGridRow(GEGrid, "Flow Area", FlowArea & " " & GetCustomDisplayUnit(1, FlowAreaUnits), 0, 109, "", False, "")
            Else
                HasChanged = AddCheckBoxGridRow(GEGrid, "Flow Area", CellText, 0, 109, "", False, "")
            End If

        Else
            HasChanged = AddCheckBoxGridRow(GEGrid, "Flow Restrictor", "None", 0, 107, "", False, "")
        End If

        ' The connector pipe rows follow the same pattern as the restrictor rows. Each area row
        ' uses the same first argument to GetCustomDisplayUnit, and each length or height row uses
        ' another shared one.
        If ConnectorPipe Then
            HasChanged = AddCheckBoxGridRow(GEGrid, "Connector Pipe", "Use", 0, 110, "", False, "")

            If FrictionFactor > 0 Then
                HasChanged = AddCheckBoxGridRow(GEGrid, "Friction Factor", CStr(FrictionFactor), 0, 111, "", False, "")
            Else
                HasChanged = AddCheckBoxGridRow(GEGrid, "Friction Factor", CellText, 0, 111, "", False, "")
            End If

            If UnitsExist(PipeDiameterUnits) Then
                HasChanged = AddCheckBoxGridRow(GEGrid, "Diameter", PipeDiameter & " " & GetCustomDisplayUnit(10, PipeDiameterUnits), 0, 112, "", False, "")
            Else
                HasChanged = AddCheckBoxGridRow(GEGrid, "Diameter", CellText, 0, 112, "", False, "")
            End If

            If UnitsExist(PipeAreaUnits) Then
                HasChanged = AddCheckBoxGridRow(GEGrid, "Area", PipeArea & " " & GetCustomDisplayUnit(1, PipeAreaUnits), 0, 113, "", False, "")
            Else
                HasChanged = AddCheckBoxGridRow(GEGrid, "Area", CellText, 0, 113, "", False, "")
            End If

            If UnitsExist(LengthUnits) Then
                HasChanged = AddCheckBoxGridRow(GEGrid, "Length", Length & " " & GetCustomDisplayUnit(0, LengthUnits), 0, 114, "", False, "")
            Else
                HasChanged = AddCheckBoxGridRow(GEGrid, "Length", CellText, 0, 114, "", False, "")
            End If

            If UnitsExist(ElevChangeUnits) Then
                HasChanged = AddCheckBoxGridRow(GEGrid, "Elev Change", ElevChange & " " & GetCustomDisplayUnit(0, ElevChangeUnits), 0, 115, "", False, "")
            Else
                HasChanged = AddCheckBoxGridRow(GEGrid, "Elev Change", CellText, 0, 115, "", False, "")
            End If
        Else
            HasChanged = AddCheckBoxGridRow(GEGrid, "Connector Pipe", "None", 0, 110, "", False, "")
        End If

        ' Every row in this group, including the summary row, is added with code 116.
        If OneWaySurgeTank Then
            HasChanged = AddCheckBoxGridRow(GEGrid, "One Way Surge Tank With Check Valve", "Apply Data", 0, 116, "", False, "")


            ' A check valve with no positive Cv is shown as "Lossless" rather than "Unspecified".
            If CheckValveCv > 0 Then
                HasChanged = AddCheckBoxGridRow(GEGrid, "Check Valve", CStr(CheckValveCv), 0, 116, "", False, "")
            Else
                HasChanged = AddCheckBoxGridRow(GEGrid, "Check Valve", "Lossless", 0, 116, "", False, "")
            End If

            If UnitsExist(DeltaPressureUnits) Then

                HasChanged = AddCheckBoxGridRow(GEGrid, "Delta Pressure to Open", DeltaPressure & " " & GetCustomDisplayUnit(11, DeltaPressureUnits), 0, 116, "", False, "")

            Else
                HasChanged = AddCheckBoxGridRow(GEGrid, "Delta Pressure to Open", CellText, 0, 116, "", False, "")
            End If

            ' Only the value 1 means closed. Zero and any other value show as "Open".
            If InitialCheckValveState = 1 Then
                HasChanged = AddCheckBoxGridRow(GEGrid, "Initial Check Valve State", "Closed", 0, 116, "", False, "")
            Else
                HasChanged = AddCheckBoxGridRow(GEGrid, "Initial Check Valve State", "Open", 0, 116, "", False, "")
            End If

        Else
            HasChanged = AddCheckBoxGridRow(GEGrid, "One Way Surge Tank With Check Valve", "Clear Data", 0, 116, "", False, "")
        End If

        HeaderAdded = AddCheckBoxGridHeaderSection(GEGrid, "Pipes", 0, 0, False, False)

        HasChanged = AddCheckBoxGridRow(GEGrid, "K Factor Data", "Apply", 0, 102, "", False, "")
        HasChanged = AddCheckBoxGridRow(GEGrid, "Pipe Elevation Deltas", "Apply", 0, 103, "", False, "")

        HeaderAdded = AddCheckBoxGridHeaderSection(GEGrid, "Transient Data", 0, 0, False, False)

        ' A negative stored parameter means no event is assigned. Otherwise, the text comes from
        ' GetEventText applied to the EventParameter value, so a value of 0 or more is turned into
        ' readable event text.
        If mvarEventParameter(0) < 0 Then
            HasChanged = AddCheckBoxGridRow(GEGrid, "First Event", "Undefined", 0, 129, "", False, "")
        Else
            HasChanged = AddCheckBoxGridRow(GEGrid, "First Event", GetEventText(EventParameter(0), False), 0, 129, "", False, "")
        End If

        If mvarEventParameter(1) < 0 Then
            HasChanged = AddCheckBoxGridRow(GEGrid, "Second Event", "Undefined", 0, 130, "", False, "")
        Else
            HasChanged = AddCheckBoxGridRow(GEGrid, "Second Event", GetEventText(EventParameter(1), False), 0, 130, "", False, "")
        End If

        ' Only the values 0 to 3 are listed here. Any other AbsoluteTime adds no "Transient
        ' Initiation" row at all.
        Select Case AbsoluteTime
            Case 0
                HasChanged = AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Start Time", 0, 128, "", False, "")
            Case 1
                HasChanged = AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Single Event", 0, 128, "", False, "")
            Case 2
                HasChanged = AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Cyclic Dual Events", 0, 128, "", False, "")
            Case 3
                HasChanged = AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Sequential Dual Events", 0, 128, "", False, "")
        End Select

        ' Whether new transient data exists is judged only from YDataVaries(1) on each data set.
        If mvarTransientData(0).YDataVaries(1) Then
            HasChanged = AddCheckBoxGridRow(GEGrid, "First Transient Data", "Apply New Transient Data", 0, 123, "", False, "")
        Else
            HasChanged = AddCheckBoxGridRow(GEGrid, "First Transient Data", "None", 0, 123, "", False, "")
        End If

        If mvarTransientData(1).YDataVaries(1) Then
            HasChanged = AddCheckBoxGridRow(GEGrid, "Second Transient Data", "Apply New Transient Data", 0, 124, "", False, "")
        Else
            HasChanged = AddCheckBoxGridRow(GEGrid, "Second Transient Data", "None", 0, 124, "", False, "")
        End If

        ' A single row covers both transients. It shows "Yes" if either repeat flag is set.
        If mvarRepeatTransient(0) Or mvarRepeatTransient(1) Then
            HasChanged = AddCheckBoxGridRow(GEGrid, "Repeat Transient", "Yes", 0, 127, "", False, "")
        Else
            HasChanged = AddCheckBoxGridRow(GEGrid, "Repeat Transient", "No", 0, 127, "", False, "")
        End If

        ' Values other than 0 and 1 leave this row out of the grid.
        Select Case TransientSpecialCondition
            Case 0
                HasChanged = AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "None", 0, 126, "", False, "")
            Case 1
                HasChanged = AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "Ignore Transient Data", 0, 126, "", False, "")
        End Select

        'Optional Parameters
        HeaderAdded = AddCheckBoxGridHeaderSection(GEGrid, "Optional", 0, 0, False, False)

        ' The common junction rows are requested right after the Optional header and before
        ' Special Condition, which fixes where they sit among this tank's optional rows.
        Parent.FillEditGridJctCommon(GEGrid, Parent, False)

        ' Only 0 and 5 get a row. Any other SpecialCondition shows nothing here.
        Select Case Parent.SpecialCondition
            Case 0
                HasChanged = AddCheckBoxGridRow(GEGrid, "Special Condition", "None", 0, 101, "", False, "")
            Case 5
                HasChanged = AddCheckBoxGridRow(GEGrid, "Special Condition", "Ignore", 0, 101, "", False, "")
        End Select

        ' The mode picks the label: 1 for zero flow and 2 for possible flow. Any other mode shows
        ' the plain label with "Unspecified". These branches do not check UnitsExist before
        ' showing the height.
        If UseReferencePressure = 1 Then
            HasChanged = AddCheckBoxGridRow(GEGrid, "Reference Height (zero flow)", ReferenceLiquidHeight & " " & GetCustomDisplayUnit(0, ReferenceLiquidHeightUnits), 0, 122, "", False, "")

        ElseIf UseReferencePressure = 2 Then
            HasChanged = AddCheckBoxGridRow(GEGrid, "Reference Height (possible flow)", ReferenceLiquidHeight & " " & GetCustomDisplayUnit(0, ReferenceLiquidHeightUnits), 0, 122, "", False, "")
        Else
            HasChanged = AddCheckBoxGridRow(GEGrid, "Reference Height", CellText, 0, 122, "", False, "")
        End If

        ' The tube bottom and polytropic constant rows appear only while the dipping tube is used.
        ' A polytropic value of zero or less shows as "Unspecified".
        If DippingTubeUsed Then
            HasChanged = AddCheckBoxGridRow(GEGrid, "Dipping Tube", "Use", 0, 117, "", False, "")
            If UnitsExist(DippingTubeBottomUnits) Then
                HasChanged = AddCheckBoxGridRow(GEGrid, "Dipping Tube Bottom", DippingTubeBottom & " " & GetCustomDisplayUnit(0, DippingTubeBottomUnits), 0, 118, "", False, "")
            Else
                HasChanged = AddCheckBoxGridRow(GEGrid, "Dipping Tube Bottom", CellText, 0, 118, "", False, "")
            End If
            If Polytropic > 0 Then
                HasChanged = AddCheckBoxGridRow(GEGrid, "Polytropic Constant", CStr(Polytropic), 0, 119, "", False, "")
            Else
                HasChanged = AddCheckBoxGridRow(GEGrid, "Polytropic Constant", CellText, 0, 119, "", False, "")
            End If
        Else
            HasChanged = AddCheckBoxGridRow(GEGrid, "Dipping Tube", "Not Used", 0, 117, "", False, "")
        End If

    End Function
End Class
