' Fills a junction property grid with one relief valve's settings. First, for a valve at exit, the
' grid's two elevation rows become a single "Elevation" row. Then it adds header sections "Valve
' Model", "Loss Model", "Transient Data" (only for time-based opening or closing) and "Optional",
' each followed by label/value rows from CommonControls.AddCheckBoxGridRow. The row text comes
' from the valve's own fields. The parent junction's FillEditGridJctCommon runs after the
' "Optional" header and before the special-condition and "Cv/xT Data" rows, so the section calls
' must stay in this order to keep each row under its header.
Partial Friend Class ReliefValve
#Region " FillJctTypeGrid Sub"

    ''' <summary>
    ''' Builds the grid as a side effect and returns nothing useful: the return value is set to
    ''' Nothing once and never reassigned. Parent supplies the common junction rows and the special
    ''' condition shown near the end.
    ''' </summary>
    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As JunctionCommon)

        ' In EXE_Mode any failing statement is skipped and execution continues, so a bad value or
        ' grid call leaves the grid partly filled instead of raising. Outside that mode, errors
        ' reach the caller.
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim SectionApplied As Boolean
        Dim index As Integer
        Dim PartialTypeText As String
        Dim TypeText As String
        Dim localSepString As String
        Dim PressureUnitsChecked As Boolean

        '################################################################################################
        '              P R O C E S S   I N P U T S   A N D   O U T P U T S
        '################################################################################################

        'Get the list separator string
        If DecimalSymbol <> GetSepTypeCharacter(sepTypeEnum.SepTypeComma) Then
            ' Picks the separator used to join curve fit constants further down so it never equals
            ' the decimal symbol. If the decimal symbol differs from the SepTypeComma character,
            ' that character is used. Otherwise the septypeColon character is used, so a value
            ' such as 1,5 cannot be confused with a separator.
            localSepString = GetSepTypeCharacter(sepTypeEnum.SepTypeComma)
        Else
            localSepString = GetSepTypeCharacter(sepTypeEnum.septypeColon)
        End If

        ' This is the function's only assignment to its result, so every call returns Nothing.
        FillJctTypeGrid = Nothing

        '################################################################################################
        '                   F I L L   J U N C T I O N   T Y P E   G R I D
        '################################################################################################

        PartialTypeText = "Unspecified"

        'Remove the elevations for the "Valve at Exit" type
        With GEGrid
            ' Only the exit type changes the existing elevation rows: "Inlet Elevation" becomes
            ' "Elevation" and "Outlet Elevation" is removed, leaving one elevation row.
            If ValveType = eReliefValveType.ValveAtExit Then
                ' The loop runs from the last row down to 0 because RemoveItem shifts later rows
                ' up. Going backwards keeps the indices of rows not yet visited valid. Column 3
                ' holds the label that is matched.
                For index = .Rows - 1 To 0 Step -1
                    If .Cell(CellPropertySettings.flexcpText, index, 3) = "Inlet Elevation" Then
                        .TextMatrix(index, 3) = "Elevation"
                    ElseIf .Cell(CellPropertySettings.flexcpText, index, 3) = "Outlet Elevation" Then
                        .RemoveItem(index)
                    End If
                Next index

            End If
        End With

        '==========================================================================================
        '           Valve Model Section
        '==========================================================================================
        SectionApplied = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Valve Model", 0, 0)

        ' Exactly one valve type row is added for each of the three known types. Any other
        ' ValveType value adds no row.
        Select Case ValveType

            Case eReliefValveType.ValveInternal
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Type", "Relief Valve (Internal)", 0, SS.ValveType, "")

            Case eReliefValveType.ValveAtExit
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Type", "Relief Valve (At Exit)", 0, SS.ValveType, "")

            Case eReliefValveType.InlineExit
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Type", "Relief Valve (Inline Exit)", 0, SS.ValveType, "")

        End Select

        ' The opening profile row text mirrors OpeningType. This field also decides, further down,
        ' whether the Transient Data section and its opening row appear.
        Select Case OpeningType
            Case eOpeningProfileTypes.eopInstant
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Opening Profile", "Instant", 0, SS.OpeningProfileType, "")

            Case eOpeningProfileTypes.eopTime
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Opening Profile", "Time", 0, SS.OpeningProfileType, "")
            Case eOpeningProfileTypes.eopPressure
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Opening Profile", "Pressure", 0, SS.OpeningProfileType, "")
        End Select

        ' Closing supports a fourth choice, "Never", which opening does not have. Only eclTime
        ' here triggers the closing transient row later.
        Select Case ClosingType
            Case eClosingProfileTypes.eclInstant
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Closing Profile", "Instant", 0, SS.ClosingProfileType, "")
            Case eClosingProfileTypes.eclTime
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Closing Profile", "Time", 0, SS.ClosingProfileType, "")
            Case eClosingProfileTypes.eclPressure
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Closing Profile", "Pressure", 0, SS.ClosingProfileType, "")
            Case eClosingProfileTypes.eclNever
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Closing Profile", "Never", 0, SS.ClosingProfileType, "")
        End Select

        ' Each pressure row is added only when UnitsExist accepts its units field; otherwise the
        ' row is omitted entirely. The value text is ToSTR of the number, a space, then the custom
        ' display unit from the pressure family.
        If UnitsExist(BackPressureUnits) Then
            SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Exit Pressure", _
                ToSTR(BackPressure) & " " & GetCustomDisplayUnit(GetPressureUnitFamily, BackPressureUnits), _
                0, SS.ExitPressure, "")
        End If

        'Constant backpressure
        If Balanced Then
            ' Balanced drives two rows: this True/False text, and whether the "Remote Sensing" row
            ' is added after the pressure rows.
            SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Constant Backpressure", "True", 0, SS.ConstantBackpressure, "")
        Else
            SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Constant Backpressure", "False", 0, SS.ConstantBackpressure, "")
        End If

        If UnitsExist(OverPressureUnits) Then
            SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Overpressure", _
                ToSTR(OverPressure) & " " & GetCustomDisplayUnit(GetPressureUnitFamily, OverPressureUnits), _
                0, SS.OverPressure, "")
        End If

        If UnitsExist(CrackPressureUnits) Then
            SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Set Pressure", _
                ToSTR(CrackPressure) & " " & GetCustomDisplayUnit(GetPressureUnitFamily, CrackPressureUnits), _
                0, SS.CrackPressure, "")
        End If

        If UnitsExist(BlowdownPressureUnits) Then
            SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Blowdown Pressure", _
                ToSTR(BlowdownPressure) & " " & GetCustomDisplayUnit(GetPressureUnitFamily, BlowdownPressureUnits), _
                0, SS.BlowdownPressure, "")
        End If


        ' The remote sensing row exists only for balanced valves, so unbalanced valves never show
        ' it.
        If Balanced Then
            SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Remote Sensing", "Apply Remote Sensing Settings", 0, SS.BalancedSettingsTemplate, "")
        End If

        '==========================================================================================
        '           Loss Model Section
        '==========================================================================================
        SectionApplied = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Loss Model", 0, 0)

        'View the Loss Type list and build the grid string accordingly
        Select Case LossType

            ' Constant Cv and constant K rows appear only when mvarUserLossValue is 0 or more. For
            ' example, a stored value of -1 adds no loss row at all.
            Case eLossTypes.ConstantCv
                If mvarUserLossValue >= 0 Then

                    SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Constant Loss Type", "Cv = " & ToSTR(mvarUserLossValue), 0, SS.LossModelConstantLoss, "")
                    PressureUnitsChecked = True
                End If
            Case eLossTypes.ConstantK
                If mvarUserLossValue >= 0 Then
                    SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Constant Loss Type", "K = " & ToSTR(mvarUserLossValue), 0, SS.LossModelConstantLoss, "")
                End If
                'New Nov.99 loss setup for frm reliefvalve.frm Sub showsettings
            Case eLossTypes.AGA, eLossTypes.GPA
                ' AGA and GPA share one description built by GEGridCommonString from the pressure
                ' and flow types and their display units. The final argument is always False here,
                ' unlike the polynomial variable Cv branches, which pass Balanced.
                TypeText = GEGridCommonString(LossType, PressureType, _
                                FlowType, _
                                GetCustomDisplayUnit(GetPressureUnitFamily, PressureUnits), GetCustomDisplayUnit(GetFlowUnitFamily, FlowUnits), False)
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Variable Loss Type", TypeText, 0, SS.LossModelVariableLoss, "")
                If CurveFitType = eCurveFitTypes.PowerFit Or CurveFitType = eCurveFitTypes.PolynomialFit Then
                    ' With no constants the row shows "Unspecified" from PartialTypeText.
                    ' Otherwise the first constant is written alone and each further one is
                    ' prefixed with localSepString. For example, three constants 1.2, 0.5 and 3
                    ' with a comma separator read "1.2,0.5,3".
                    If NumCurveFitConsts = 0 Then
                        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Constants", PartialTypeText, 0, SS.LossModelVariableConstantsOrValues, "")
                    Else
                        TypeText = ToSTR(CurveFitConstant(0))
                        For index = 1 To NumCurveFitConsts - 1
                            TypeText = TypeText & localSepString & ToSTR(CurveFitConstant(index))
                        Next index
                        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Constants", TypeText, 0, SS.LossModelVariableConstantsOrValues, "")
                    End If
                ElseIf CurveFitType = eCurveFitTypes.XYinterpolated Then
                    ' An X-Y interpolated curve shows a fixed text. Any curve fit type other than
                    ' power, polynomial or X-Y adds no row after the loss type row.
                    SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Values", "X-Y Interpolated", 0, SS.LossModelVariableConstantsOrValues, "")
                End If
            ' ConstantCkV adds no rows, and neither does ConstantKv below.
            Case eLossTypes.ConstantCkV 'No longer an option...
            Case eLossTypes.VariableCv
                ' For variable Cv only the setpoint-based and polynomial data types add rows. Any
                ' other VariableDataType leaves the Loss Model section with no loss rows from this
                ' case.
                Select Case VariableDataType
                    Case eVariableDataTypes.VariableBasedOnSetpoints
                        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Variable Profile Type", "Linear based on setpoints", 0, SS.LossModelVariableCvProfileType, "")
                        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Variable Cv Loss Type", "Cv vs. Setpoint Data", 0, SS.LossModelVariableLoss, "")
                        'Show this
                        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Full Open Loss", "Cv = " & ToSTR(mvarUserLossValue), 0, SS.LossModelFullOpenLoss, "")
                    Case eVariableDataTypes.Polynomial
                        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Variable Profile Type", "Non-Linear", 0, SS.LossModelVariableCvProfileType, "")
                        ' The two branches differ only in the last GEGridCommonString argument,
                        ' which equals Balanced.
                        If Balanced Then
                            TypeText = GEGridCommonString(LossType, PressureType, FlowType, GetCustomDisplayUnit(GetPressureUnitFamily, PressureUnits), GetCustomDisplayUnit(GetFlowUnitFamily, FlowUnits), True)
                        Else
                            TypeText = GEGridCommonString(LossType, PressureType, FlowType, GetCustomDisplayUnit(GetPressureUnitFamily, PressureUnits), GetCustomDisplayUnit(GetFlowUnitFamily, FlowUnits), False)
                        End If
                        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Variable Cv Loss Type", TypeText, 0, SS.LossModelVariableLoss, "")
                        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Values", "X-Y Interpolated", 0, SS.LossModelVariableConstantsOrValues, "")
                End Select
                'indicate that we've done the pressure units.
                PressureUnitsChecked = True
            Case eLossTypes.ConstantKv
            ' The override constant case labels the stored value "Kv" rather than "Cv", under the
            ' same non-negative check.
            Case eLossTypes.ConstantCvOverride
                If mvarUserLossValue >= 0 Then
                    SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Constant Loss Type", "Kv = " & ToSTR(mvarUserLossValue), 0, SS.LossModelConstantLoss, "")
                    PressureUnitsChecked = True
                End If
            ' Mirrors the VariableCv case row for row, with "Kv" in place of "Cv" in the labels
            ' and full open value.
            Case eLossTypes.VariableCvOverride
                Select Case VariableDataType
                    Case eVariableDataTypes.VariableBasedOnSetpoints
                        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Variable Profile Type", "Linear based on setpoints", 0, SS.LossModelVariableCvProfileType, "")
                        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Variable Kv Loss Type", "Kv vs. Setpoint Data", 0, SS.LossModelVariableLoss, "")
                        'Show this
                        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Full Open Loss", "Kv = " & ToSTR(mvarUserLossValue), 0, SS.LossModelFullOpenLoss, "")
                    Case eVariableDataTypes.Polynomial
                        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Variable Profile Type", "Non-Linear", 0, SS.LossModelVariableCvProfileType, "")
                        If Balanced Then
                            TypeText = GEGridCommonString(LossType, PressureType, FlowType, GetCustomDisplayUnit(GetPressureUnitFamily, PressureUnits), GetCustomDisplayUnit(GetFlowUnitFamily, FlowUnits), True)
                        Else
                            TypeText = GEGridCommonString(LossType, PressureType, FlowType, GetCustomDisplayUnit(GetPressureUnitFamily, PressureUnits), GetCustomDisplayUnit(GetFlowUnitFamily, FlowUnits), False)
                        End If
                        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Variable Kv Loss Type", TypeText, 0, SS.LossModelVariableLoss, "")
                        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Values", "X-Y Interpolated", 0, SS.LossModelVariableConstantsOrValues, "")
                End Select
                'indicate that we've done the pressure units.
                PressureUnitsChecked = True
            ' CdA shows Cd from mvarUserLossValue plus an effective orifice area row whose source
            ' is API 526 or user specified. Any other CdADataSource value adds neither row.
            Case eLossTypes.CdA
                Select Case CdADataSource
                    Case effectiveorfareaSourceEnum.API526
                        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Constant CdA Loss Type", "Cd = " & ToSTR(mvarUserLossValue), 0, SS.LossModelConstantLoss, "")
                        ' The area row combines the designation text from
                        ' Get_API526_DesignationText with FlowArea in area units.
                        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Effective Orifice Area", "API 526, Designation " & Get_API526_DesignationText(API526Designation) & ", " & ToSTR(FlowArea) & " " & GetCustomDisplayUnit(UnitsFamilies.eAreaFamily, FlowAreaUnits), 0, SS.LossModelEffectiveOrifice, "")
                    Case effectiveorfareaSourceEnum.UserSpecified
                        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Constant CdA Loss Type", "Cd = " & ToSTR(mvarUserLossValue), 0, SS.LossModelConstantLoss, "")
                        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Effective Orifice Area", "User Specified, " & ToSTR(FlowArea) & " " & GetCustomDisplayUnit(UnitsFamilies.eAreaFamily, FlowAreaUnits), 0, SS.LossModelEffectiveOrifice, "")
                End Select
        End Select

        'Check for pipe diameter change cases
        If mvarLossMultipliers.NumDataPoints > 0 Then
            SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Loss Multipliers", "Losses Change with Diameter", 0, SS.LossModelMultiplier, "")
        End If

        ' The rates row is added for every valve, regardless of loss type.
        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Opening/Closing Rates", "Apply Maximum Rates", 0, SS.LossModelRates, "")

        ' Each base area type adds one row. Four types show fixed text, and the two user-specified
        ' types show mvarBaseAreaValue with BaseAreaUnits.
        Select Case BaseAreaType
            Case eBaseAreaTypes.UpstreamPipeArea
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Base Area", "Upstream Pipe Area", 0, SS.LossModelBaseArea, "")
            Case eBaseAreaTypes.DownstreamPipeArea
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Base Area", "Downstream Pipe Area", 0, SS.LossModelBaseArea, "")
            Case eBaseAreaTypes.UserSpecifiedArea
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Base Area", ToSTR(mvarBaseAreaValue) & _
                                                                   " " & GetCustomDisplayUnit(UnitsFamilies.eAreaFamily, BaseAreaUnits), 0, _
                                                                   SS.LossModelBaseArea, "")
            ' The same BaseAreaUnits field is read with the length family here and with the area
            ' family in the previous case.
            Case eBaseAreaTypes.UserSpecifiedDiameter
                ' This case shows the stored base value as a diameter, in length units.
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Base Diameter", ToSTR(mvarBaseAreaValue) & _
                                                                   " " & GetCustomDisplayUnit(UnitFamEnum.FF_Length, BaseAreaUnits), 0, _
                                                                   SS.LossModelBaseArea, "")
            Case eBaseAreaTypes.UpstreamPipeReducedArea
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Base Area", "Upstream Pipe Area Reduced", 0, SS.LossModelBaseArea, "")
            Case eBaseAreaTypes.DownstreamPipeReducedArea
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Base Area", "Downstream Pipe Area Reduced", 0, SS.LossModelBaseArea, "")
        End Select

        ' The Transient Data header is added only when at least one of opening or closing is
        ' time-based, so the special condition row inside it also depends on that.
        If OpeningType = eOpeningProfileTypes.eopTime Or ClosingType = eClosingProfileTypes.eclTime Then

            SectionApplied = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Transient Data", 0, 0)

            If OpeningType = eOpeningProfileTypes.eopTime Then
                'Check if all y values are the same
                If mvarTransientData(0).YDataVaries(1) Then
                    SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Opening Transient", "Apply New Transient Data", 0, SS.TransientsOpening, "")
                Else
                    SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Opening Transient", PartialTypeText, 0, SS.TransientsOpening, "")
                End If
            End If

            If ClosingType = eClosingProfileTypes.eclTime Then
                'Check if all y values are the same
                If mvarTransientData(1).YDataVaries(1) Then
                    SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Closing Transient", "Apply New Transient Data", 0, SS.TransientsClosing, "")
                Else
                    SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Valve Closing Transient", PartialTypeText, 0, SS.TransientsClosing, "")
                End If
            End If

            ' Only ivtNone and ivtIgnore add a row; other values leave the section without one.
            Select Case TransientSpecialCondition
                Case eValveTransientSpecialConditions.ivtNone
                    SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "None", 0, SS.TransientsSpecialCondition, "")
                Case eValveTransientSpecialConditions.ivtIgnore
                    SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "Ignore Transient Data", 0, SS.TransientsSpecialCondition, "")
            End Select

        End If

        SectionApplied = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Optional", 0, 0)

        'Fill the common grid entries.==============================
        Parent.FillEditGridJctCommon(GEGrid, Parent, False)

        'Handle the elements in the grid that are special cases for the type of junction
        Select Case Parent.SpecialCondition
            ' Closed is shown as "None" and Open as "Failed Open", so the displayed text does not
            ' match the enum name. FlowFrom and FlowTo add no row.
            Case eJunctionSpecialConditions.Closed
                'Add the end close special condition to the type spec grid
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Special Condition", "None", 0, SS.JunctionSpecialCondition, "")
            Case eJunctionSpecialConditions.FailedClosed
                'Add the end close special condition to the type spec grid
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Special Condition", "Failed Closed", 0, SS.JunctionSpecialCondition, "")
            Case eJunctionSpecialConditions.Open
                'Add the end close special condition to the type spec grid
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Special Condition", "Failed Open", 0, SS.JunctionSpecialCondition, "")
            Case eJunctionSpecialConditions.FlowFrom
            Case eJunctionSpecialConditions.FlowTo
            Case eJunctionSpecialConditions.Ignored
                SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Special Condition", "Ignore Relief Valve", 0, SS.JunctionSpecialCondition, "")
        End Select

        ' The Cv/xT row is always added and comes after every other row this function adds.
        SectionApplied = CommonControls.AddCheckBoxGridRow(GEGrid, "Cv/xT Data", "Apply New Table", 0, SS.CVxTData, "")

    End Function

#End Region

End Class
