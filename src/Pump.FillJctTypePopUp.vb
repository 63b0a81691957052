' Builds the text lines that describe a pump junction and returns them as a String array. The
' summary list is used when TypeFlag is 0, and a fuller list is used when TypeFlag is 2, which
' adds "Unspecified" placeholders and entries that are otherwise hidden. A single counter c walks
' forward through two parallel fixed-size arrays, so the order of the sections below is exactly
' the order of the output lines. Values come from the pump's own fields, its current PumpConfig
' entry and the parent JunctionCommon, and are formatted by CommonStrings and Units_Mod helpers.
' The returned array always has 71 slots, so callers must read NumJctTypePopUpLines, set at the
' end, to know how many lines are filled.
#Region " Imports "

Imports DevExpress.XtraCharts
Imports Northwoods.Go

#End Region 'Imports

Partial Friend Class Pump

#Region "Functions To Set Dialog Responses"

    ''' <summary>
    ''' Slot 0 of the returned array is never written, because every line is placed by incrementing
    ''' c before assignment. Lines therefore occupy indices 1 through NumJctTypePopUpLines, and a
    ''' branch that increments c without setting text leaves that slot Nothing.
    ''' </summary>
    Public Function FillJctTypePopUp(TypeFlag As Integer, Parent As JunctionCommon) As Object
        'Given a type flag, fill the Junction popup menu (string array) of data to display
        '1=Element for Report, 2=Properties Dialog

        'Local variable definitions
        Dim s As String
        Dim c, ConfigCount, i As Integer
        Dim iLoc() As Integer
        Dim sLoc() As String
        ' Separator placed between curve-fit constants, chosen so it never matches the decimal
        ' symbol. With "." as the decimal symbol the comma character is used; with "," the colon
        ' character is used instead, so "1,5" cannot be misread as two values.
        Dim barString As String

        'if the decimal symbol is a comma then use a colon as the separator
        If DecimalSymbol <> CommonStrings.GetSepTypeCharacter(GlobalDeclarations.sepTypeEnum.SepTypeComma) Then
            barString = CommonStrings.GetSepTypeCharacter(GlobalDeclarations.sepTypeEnum.SepTypeComma)
        Else
            barString = CommonStrings.GetSepTypeCharacter(GlobalDeclarations.sepTypeEnum.septypeColon)
        End If

        ' Placeholder text shared by every entry whose value is missing, negative or has no units.
        s = "Unspecified"
        ' Arrays run from 0 to 70, so at most 70 lines fit; a 71st increment of c would raise an
        ' IndexOutOfRangeException on the next assignment.
        ConfigCount = 70
        ReDim sLoc(ConfigCount)
        ReDim iLoc(ConfigCount)

        ' Now fill the special pump condition
        c = 0
        ' The "None" case is listed only in the full list, while the two active conditions are
        ' always shown. A value other than 0, 1 or 2 adds no line.
        Select Case Parent.SpecialCondition
            Case 0
                If TypeFlag = 2 Then
                    c = c + 1
                    iLoc(c) = 101
                    sLoc(c) = "Special Condition: None"
                End If
            Case 1
                c = c + 1
                iLoc(c) = 101
                sLoc(c) = "Special Condition: Off With No Flow"
            Case 2
                c = c + 1
                iLoc(c) = 101
                sLoc(c) = "Special Condition: Off With Flow Through"
        End Select

        ' Only the pump types named in these cases add type-specific lines; any other PumpType
        ' falls through and contributes nothing here.
        Select Case PumpType
            Case GlobalDeclarations.PumpType.NormalCentrifugal
                Dim pc As PumpConfig
                ' CurrentConfig is used as a 1-based index into mvarPumpConfig, so 0 or less skips
                ' all configuration-dependent lines. The reference inlet and density lines after
                ' this block are still written.
                If Me.CurrentConfig > 0 Then
                    Dim strPressureType As String
                    Dim strFlowType As String
                    pc = Me.mvarPumpConfig(CurrentConfig)
                    ' The branch order matters here. A summary with more than one configuration
                    ' only names the current configuration, and the full curve-type and constants
                    ' lines below are reached for TypeFlag 0 only when there is at most one
                    ' configuration.
                    If (TypeFlag = 0 And mvarNumConfigs > 1) Then

                        'List only current pump configuration
                        If PumpCategory <> GlobalDeclarations.enumPumpCategory.PumpVariablePressureFlow Then
                            c = c + 1
                            iLoc(c) = 103
                            If Not CommonStrings.EmptyString(pc.ConfigName) Then
                                sLoc(c) = "Current Config. = " & pc.ConfigName
                            ElseIf pc.RPM < 0 Then
                                sLoc(c) = "Current Config. # = " & CommonStrings.ToSTR(CurrentConfig)
                            Else
                                ' The configuration is labelled by its name if one is set.
                                ' Otherwise a negative RPM falls back to the configuration number,
                                ' and otherwise RPM is shown, with the impeller diameter added
                                ' only when it is non-negative and has units.
                                If pc.ImpellerDia < 0 Or Not CommonStrings.UnitsExist(pc.ImpellerDiaUnits) Then
                                    sLoc(c) = "Current Config. = " & Str(pc.RPM) & " RPM"
                                Else
                                    sLoc(c) = "Current Config. = " & CommonStrings.ToSTR(pc.RPM) & " RPM, " & CommonStrings.ToSTR(pc.ImpellerDia) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.unitsLengthSmallFamily, pc.ImpellerDiaUnits)
                                End If
                            End If
                        End If
                    ElseIf TypeFlag = 2 Then

                        'List all pump configurations
                        If PumpCategory <> GlobalDeclarations.enumPumpCategory.PumpVariablePressureFlow Then
                            c = c + 1
                            iLoc(c) = 104
                            ' The opening parenthesis here is closed by whichever of the branches
                            ' below appends the current configuration's label.
                            sLoc(c) = "All Config. Data (Current="
                            If Not CommonStrings.EmptyString(pc.ConfigName) Then
                                sLoc(c) = sLoc(c) & pc.ConfigName & ")"
                            ElseIf pc.RPM < 0 Then
                                sLoc(c) = sLoc(c) & " # = " & CommonStrings.ToSTR(CurrentConfig) & ")"
                            Else
                                If pc.ImpellerDia < 0 Or Not CommonStrings.UnitsExist(pc.ImpellerDiaUnits) Then
                                    sLoc(c) = sLoc(c) & " = " & Str(pc.RPM) & " RPM)"
                                Else
                                    sLoc(c) = sLoc(c) & " = " & CommonStrings.ToSTR(pc.RPM) & " RPM, " & CommonStrings.ToSTR(pc.ImpellerDia) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.unitsLengthSmallFamily, pc.ImpellerDiaUnits) & ")"
                                End If
                            End If
                        End If

                    ElseIf TypeFlag = 0 Then

                        ' The pressure and flow unit families are looked up from the pump's
                        ' PressureType and FlowType, so the units shown follow the curve's own
                        ' parameter types.
                        c = c + 1
                        strPressureType = Units_Mod.GetCustomDisplayUnit(GetPressureUnitFamily(PressureType), PressureUnits)
                        strFlowType = Units_Mod.GetCustomDisplayUnit(GetFlowUnitFamily(FlowType), FlowUnits)
                        sLoc(c) = "Curve Type= " & Junction_Mod.PressureParameterText(PressureType, 0, 1) & " (" & strPressureType & ") vs. " & Junction_Mod.FlowParameterText(FlowType, 1) & " (" & strFlowType & ")"

                        'Pump Curves and Constants
                        iLoc(c) = 102
                        c = c + 1
                        iLoc(c) = 119
                        ' Only the constant-fit and X-Y interpolated fit types set text. Any other
                        ' CurveFitType leaves this slot Nothing even though c was advanced.
                        If pc.CurveFitType = GlobalDeclarations.PumpExtCurveFittingType.PUMP_CONST Then
                            If pc.NumCurveFitConsts = 0 Then
                                sLoc(c) = "Pump Constants= " & s
                            Else
                                sLoc(c) = "Pump Constants= " & CommonStrings.ToSTR(pc.CurveFitConstant(0))
                                ' The loop appends a separator before every constant after the
                                ' first. With NumCurveFitConsts = 3 it runs for i = 1 and 2,
                                ' giving "c0", then "c0|c1", then "c0|c1|c2", where | is
                                ' barString.
                                For i = 1 To pc.NumCurveFitConsts - 1
                                    sLoc(c) = sLoc(c) & barString & CommonStrings.ToSTR(pc.CurveFitConstant(i))
                                Next i
                            End If
                        ElseIf pc.CurveFitType = GlobalDeclarations.PumpExtCurveFittingType.PUMP_XY_INTERPOLATE Then
                            sLoc(c) = "Pump Data: X-Y Interpolated"
                        End If
                    End If
                    pc = Nothing
                End If
                ' Differential-pressure pumps report air reference inlet conditions. All other
                ' pumps report either project-fluid inlet conditions for the variable
                ' pressure/flow category or a reference density.
                If PressureType = GlobalDeclarations.PressureTypeEnum.PressureDifferential Then
                    Select Case Me.RefInletConditionsType
                        Case GlobalDeclarations.refInletConditionsEnum.ISO
                            c = c + 1
                            sLoc(c) = "Reference Inlet Conditions= Air @ ISO"
                        Case GlobalDeclarations.refInletConditionsEnum.UserSpecified
                            c = c + 1
                            sLoc(c) = "Reference Inlet Conditions= Air @ " & Me.RefInletPressure & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.unitsPressureAbsFamily, Me.RefInletPressureUnits) & " & " & Me.RefInletTemperature & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.unitsTempFamily, Me.RefInletTemperatureUnits)
                    End Select
                Else
                    If PumpCategory = GlobalDeclarations.enumPumpCategory.PumpVariablePressureFlow Then
                        c = c + 1
                        sLoc(c) = "Reference Inlet Conditions= Project Fluid @ " & Me.RefInletPressure & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.unitsPressureAbsFamily, Me.RefInletPressureUnits) & " & " & Me.RefInletTemperature & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.unitsTempFamily, Me.RefInletTemperatureUnits)
                    Else
                        ' "No Correction" is omitted from the TypeFlag 0 summary, while Water @STP
                        ' and a user value are always listed.
                        Select Case Me.RefDensityType
                            Case GlobalDeclarations.refdensityEnum.NoCorrection
                                If TypeFlag <> 0 Then
                                    c = c + 1
                                    sLoc(c) = "Reference Density= No Correction"
                                End If
                            Case GlobalDeclarations.refdensityEnum.WaterAtSTP
                                c = c + 1
                                sLoc(c) = "Reference Density= Water @STP"
                            Case GlobalDeclarations.refdensityEnum.UserSpecified
                                c = c + 1
                                sLoc(c) = "Reference Density= " & RefDensityUserValue.ToString & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.unitsDensityFamily, Me.RefDensityUserUnits)
                        End Select
                    End If
                End If

            ' Both types show DesignFlowHead as a fixed flow. The unit family is volumetric flow
            ' for FixedDischargeFlow and mass flow for ConstantSpeed, selected by the inline If.
            Case GlobalDeclarations.PumpType.FixedDischargeFlow, GlobalDeclarations.PumpType.ConstantSpeed
                c = c + 1
                iLoc(c) = 102
                ' In settling-slurry mode the flow basis text is appended in parentheses after the
                ' value.
                sLoc(c) = "Fixed Flow= " & CommonStrings.ToSTR(Me.DesignFlowHead) & " " & GetCustomDisplayUnit(If(PumpType = GlobalDeclarations.PumpType.FixedDischargeFlow, GlobalDeclarations.unitsFlowFamily, GlobalDeclarations.unitsFlowMassFamily), Me.DesignFlowHeadUnits)
                If Workspace_Mod.SlurryMode = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then
                    sLoc(c) = sLoc(c) & " " & CommonStrings.AddParen(Junction_Mod.SlurryFlowText(Me.SlurryFlowType), False)
                End If
            Case GlobalDeclarations.PumpType.FixedDischargePressure
                c = c + 1
                iLoc(c) = 102
                sLoc(c) = "Fixed Pressure Rise= " & CommonStrings.ToSTR(Me.DesignFlowHead) & " " & GetCustomDisplayUnit(GlobalDeclarations.unitsPressureDifFamily, Me.DesignFlowHeadUnits)

            Case GlobalDeclarations.PumpType.FixedHeadRise
                c = c + 1
                iLoc(c) = 102
                sLoc(c) = "Fixed Head Rise= " & CommonStrings.ToSTR(Me.DesignFlowHead) & " " & GetCustomDisplayUnit(GlobalDeclarations.unitsLengthFamily, Me.DesignFlowHeadUnits)

            Case GlobalDeclarations.PumpType.FixedCompRatio
                c = c + 1
                iLoc(c) = 102
                ' A Stagnation value of 0 selects the stagnation wording, and any other value
                ' selects static.
                If Me.Stagnation = 0 Then
                    sLoc(c) = "Fixed Stagnation Compression Ratio= " & CommonStrings.ToSTR(Me.DesignFlowHead)
                Else
                    sLoc(c) = "Fixed Static Compression Ratio= " & CommonStrings.ToSTR(Me.DesignFlowHead)
                End If

            ' The positive-displacement pump lists its cylinder geometry and valve timing.
            ' Concatenating the Boolean PD_CylindersAreDoubleActing yields "True" or "False" in
            ' the first line.
            Case GlobalDeclarations.PumpType.PD_Pump
                c = c + 1
                iLoc(c) = 207
                sLoc(c) = "Double Acting Cylinder= " & PD_CylindersAreDoubleActing
                c = c + 1
                iLoc(c) = 206
                sLoc(c) = "Cylinder Arrangement= " & PD_CylinderArrangementText(PD_CylinderArrangement)
                c = c + 1
                iLoc(c) = 102
                sLoc(c) = "Pressure Ratio= " & If(Me.DesignFlowHead > 0, CommonStrings.ToSTR(Me.DesignFlowHead), s)
                c = c + 1
                iLoc(c) = 191
                sLoc(c) = "Number of Cylinders= " & CommonStrings.ToSTR(PD_NumHeads)
                c = c + 1
                iLoc(c) = 192
                ' Speed, angles and other PD values use -1 or below as "not set": any value of 0
                ' or more is printed, and anything below 0 shows the placeholder.
                sLoc(c) = "Speed= " & If(PD_SpeedRPM > -1, (CommonStrings.ToSTR(PD_SpeedRPM) & " RPM"), s)
                c = c + 1
                iLoc(c) = 193
                sLoc(c) = "Bore= " & If(CommonStrings.UnitsExist(PD_BoreUnits), (CommonStrings.ToSTR(PD_Bore) & " " & Units_Mod.GetCustomDisplayUnit(1, PD_BoreUnits)), s)
                c = c + 1
                iLoc(c) = 194
                sLoc(c) = "Stroke= " & If(CommonStrings.UnitsExist(PD_StrokeUnits), (CommonStrings.ToSTR(PD_Stroke) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.unitsLengthFamily, PD_StrokeUnits)), s)
                c = c + 1
                iLoc(c) = 195
                sLoc(c) = "Rod Length= " & If(CommonStrings.UnitsExist(PD_RodLengthUnits), (CommonStrings.ToSTR(PD_RodLength) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.unitsLengthFamily, PD_RodLengthUnits)), s)
                ' Rod diameter and crank-end clearance only exist for double-acting cylinders, so
                ' both lines are added only when that flag is set.
                If PD_CylindersAreDoubleActing Then
                    c = c + 1
                    iLoc(c) = 204
                    sLoc(c) = "Rod Diameter= " & If(CommonStrings.UnitsExist(PD_RodDiameterUnits), (CommonStrings.ToSTR(PD_RodDiameter) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.unitsLengthSmallFamily, PD_RodDiameterUnits)), s)
                End If
                c = c + 1
                iLoc(c) = 198
                sLoc(c) = "Cylinder Clearance= " & If(CommonStrings.UnitsExist(PD_ClearanceVolumeUnits), (CommonStrings.ToSTR(PD_ClearanceVolume) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.unitsVolumeFamily, PD_ClearanceVolumeUnits)), s)
                If PD_CylindersAreDoubleActing Then
                    c = c + 1
                    iLoc(c) = 205
                    sLoc(c) = "Crank End Clearance= " & If(CommonStrings.UnitsExist(PD_CrankEndClearanceVolumeUnits), (CommonStrings.ToSTR(PD_CrankEndClearanceVolume) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.unitsVolumeFamily, PD_CrankEndClearanceVolumeUnits)), s)
                End If
                c = c + 1
                iLoc(c) = 199
                sLoc(c) = "Suction Valve Opening Angle= " & If(SuctionValve_OpeningAngle > -1, (CommonStrings.ToSTR(SuctionValve_OpeningAngle) & " degrees"), s)
                c = c + 1
                iLoc(c) = 200
                sLoc(c) = "Suction Valve Closing Angle= " & If(SuctionValve_ClosingAngle > -1, (CommonStrings.ToSTR(SuctionValve_ClosingAngle) & " degrees"), s)
                c = c + 1
                iLoc(c) = 201
                sLoc(c) = "Discharge Valve Opening Angle= " & If(DischargeValve_OpeningAngle > -1, (CommonStrings.ToSTR(DischargeValve_OpeningAngle) & " degrees"), s)
                c = c + 1
                iLoc(c) = 202
                sLoc(c) = "Discharge Valve Closing Angle= " & If(DischargeValve_ClosingAngle > -1, (CommonStrings.ToSTR(DischargeValve_ClosingAngle) & " degrees"), s)
                c = c + 1
                iLoc(c) = 203
                sLoc(c) = "Initial Crank Angle = " & If(PD_InitialCrankAngleOffset > -1, (CommonStrings.ToSTR(PD_InitialCrankAngleOffset) & " degrees"), s)

        End Select

        ' The submerged-pump lines appear only in the full list. The pressure unit family is
        ' absolute pressure when the surface type is Pressure and family 0 otherwise, depth is
        ' added only for surface conditions, and temperature is added only when heat transfer is
        ' modeled.
        If TypeFlag = 2 Then
            If SubmergedPump = True Then
                c = c + 1
                iLoc(c) = 156
                sLoc(c) = "Submerged Pump= True"
                c = c + 1
                iLoc(c) = 170
                sLoc(c) = "Submerged Pump Pressure= " & CommonStrings.ToSTR(SubmergedPumpPressure) & " " & Units_Mod.GetCustomDisplayUnit(If((SubmergedPumpSurfaceType = GlobalDeclarations.SubmergedPumpSurfaceTypeEnum.Pressure), GlobalDeclarations.unitsPressureAbsFamily, 0), SubmergedPumpPressureUnits)
                If SubmergedPumpSurfaceType = GlobalDeclarations.SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then
                    c = c + 1
                    iLoc(c) = 171
                    sLoc(c) = "Submerged Pump Depth= " & CommonStrings.ToSTR(SubmergedPumpDepth) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.unitsLengthFamily, SubmergedPumpDepthUnits)
                End If
                If IsHeatTransferModeled() Then
                    c = c + 1
                    iLoc(c) = 172
                    sLoc(c) = "Submerged Pump Temperature= " & CommonStrings.ToSTR(SubmergedPumpTemperature) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.unitsTempFamily, SubmergedPumpTemperatureUnits)
                End If
            End If
        End If

        'Design flowrate (if exists)
        If mvarOptimizeFlag = 5 And PumpType = 0 Then 'Variable Pump
            If CommonStrings.UnitsExist(Me.DesignFlowHeadUnits) Then
                c = c + 1
                iLoc(c) = 105
                sLoc(c) = "Design Flowrate= " & CommonStrings.ToSTR(Me.DesignFlowHead) & " " & Me.DesignFlowHeadUnits
            ElseIf TypeFlag = 2 Then
                c = c + 1
                iLoc(c) = 105
                sLoc(c) = "Design Flowrate= " & s
            End If
        End If

        ' Nominal efficiency is listed for every pump type except type 0, and only in the full
        ' list.
        If TypeFlag = 2 And PumpType <> 0 Then
            c = c + 1
            iLoc(c) = 128
            If CommonStrings.UnitsExist(Me.NominalEfficiencyUnits) Then
                sLoc(c) = "Nominal Efficiency= " & CommonStrings.ToSTR(Me.NominalEfficiency) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.unitsFrictionFactorFamily, Me.NominalEfficiencyUnits)
            Else
                sLoc(c) = "Nominal Efficiency= " & s
            End If
        End If

        ' For the variable pressure/flow category, Speed is a fraction of rated speed converted to
        ' RPM. For example, Speed 0.9 with RatedPumpSpeedRPM 1800 shows "Speed= 1620 RPM"; if
        ' either value is 0 or less, the placeholder is shown.
        If PumpCategory = GlobalDeclarations.enumPumpCategory.PumpVariablePressureFlow Then
            c = c + 1
            iLoc(c) = 106
            If Me.Speed > 0 AndAlso Me.RatedPumpSpeedRPM > 0 Then
                sLoc(c) = "Speed= " & CommonStrings.ToSTR(RatedPumpSpeedRPM * Me.Speed) & " RPM"
            Else
                sLoc(c) = "Speed= " & s
            End If
        Else
            ' Other pumps show speed as a percentage, but the summary includes it only when it
            ' differs from full speed: Speed 0.85 shows "85%", while Speed 1 appears only in the
            ' full list.
            If TypeFlag = 2 Or (Me.Speed <> 1 And Me.Speed > 0) Then
                c = c + 1
                iLoc(c) = 106
                If Me.Speed > 0 Then
                    sLoc(c) = "Speed= " & CommonStrings.ToSTR(100 * Me.Speed) & "%"
                Else
                    sLoc(c) = "Speed= " & s
                End If
            End If
        End If

        ' The line appears in the full list, or whenever the impeller is trimmed by ratio or
        ' sized. ImpellerVariationType 2 reads units from the current configuration, so it needs
        ' CurrentConfig of at least 1 and otherwise falls to the placeholder.
        If TypeFlag = 2 Or Me.ImpellerRatio <> 1 Or Me.ImpellerSize > 0 Then
            c = c + 1
            iLoc(c) = 141
            If Me.ImpellerVariationType = 0 Then
                sLoc(c) = "Impeller = Unmodified"
            ElseIf Me.ImpellerVariationType = 1 Then
                sLoc(c) = "Impeller Ratio= " & CommonStrings.ToSTR(100 * Me.ImpellerRatio) & "%"
            ElseIf Me.ImpellerVariationType = 2 And Me.CurrentConfig >= 1 Then
                sLoc(c) = "Impeller Size= " & CommonStrings.ToSTR(Me.ImpellerSize) & " " & Units_Mod.GetCustomDisplayUnit(GlobalDeclarations.unitsLengthSmallFamily, Me.PumpConfig(Me.CurrentConfig).ImpellerDiaUnits)
            Else
                sLoc(c) = "Impeller Ratio= " & s
            End If
        End If

        'Pump control and control flowrate (if exists)
        Dim controlUnitType As Integer
        Dim controlUnitTypeText As String
        ' Control lines are written only when control units are set. A unit family of -1 from
        ' GetControlTypeUnitFamily prints "None" instead of a unit.
        If CommonStrings.UnitsExist(Me.ControlUnits) Then
            controlUnitType = Me.GetControlTypeUnitFamily(Me.ControlType)
            controlUnitTypeText = If(controlUnitType > -1, Units_Mod.GetCustomDisplayUnit(controlUnitType, Me.ControlUnits), "None")
            c = c + 1
            iLoc(c) = 107
            sLoc(c) = "Pump Control= " & CommonStrings.ToSTR(Me.ControlValue) & " " & controlUnitTypeText
            If Workspace_Mod.SlurryMode = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling And Me.IsControlFlowPump Then
                sLoc(c) = sLoc(c) & " " & CommonStrings.AddParen(Junction_Mod.SlurryFlowText(Me.SlurryFlowType), False)
            End If
            ' Discharge and suction pressure control add whether the set point is stagnation (0)
            ' or static (any other value). Discharge is tested first, so it wins if both flags are
            ' true.
            If IsControlDischargePressurePump Then
                If ControlPressureStagnation = 0 Then
                    sLoc(c) = sLoc(c) & " (Discharge Stagnation)"
                Else
                    sLoc(c) = sLoc(c) & " (Discharge Static)"
                End If
            ElseIf IsControlSuctionPressurePump Then
                If ControlPressureStagnation = 0 Then
                    sLoc(c) = sLoc(c) & " (Suction Stagnation)"
                Else
                    sLoc(c) = sLoc(c) & " (Suction Static)"
                End If
            End If
            c = c + 1
            iLoc(c) = 107
            ' The second control line is always counted, but a ControlIfExceeded value outside 0
            ' to 2 leaves its text Nothing.
            Select Case Me.ControlIfExceeded
                Case 1
                    sLoc(c) = "Control Type: Only if value above"
                Case 2
                    sLoc(c) = "Control Type: Only if value below"
                Case 0
                    sLoc(c) = "Control Type: Always"
            End Select
        ElseIf TypeFlag = 2 Then
            c = c + 1
            iLoc(c) = 107
            sLoc(c) = "Pump Control= " & s
        End If

        ' Operating-range limits come from the current configuration and appear only in the full
        ' list. Each limit is shown only when it is greater than 0.
        If TypeFlag = 2 And CurrentConfig > 0 Then
            With mvarPumpConfig(CurrentConfig)
                If .PORUpper > 0 Then
                    c = c + 1
                    iLoc(c) = 174
                    sLoc(c) = "POR Upper Limit= " & .PORUpper.ToString & "%"
                End If

                If .PORLower > 0 Then
                    c = c + 1
                    iLoc(c) = 175
                    sLoc(c) = "POR Lower Limit= " & .PORLower.ToString & "%"
                End If

                ' With EnableMisaVoFeatures set, all four AOR flow limits and a minimum speed
                ' percentage are shown. Otherwise only the full-speed limits appear, relabelled as
                ' upper (high flow) and lower (low flow).
                If EnableMisaVoFeatures Then
                    Dim strFlowUnits As String = GetCustomDisplayUnit(GetFlowUnitFamily(Me.FlowType), .AORFlowUnits)

                    If .AORLowFlowFullSpeed > 0 Then
                        c = c + 1
                        iLoc(c) = 177
                        sLoc(c) = "AOR Low Flow Full Speed= " & .AORLowFlowFullSpeed.ToString & " " & strFlowUnits
                    End If

                    If .AORLowFlowMinSpeed > 0 Then
                        c = c + 1
                        iLoc(c) = 178
                        sLoc(c) = "AOR Low Flow Min Speed= " & .AORLowFlowMinSpeed.ToString & " " & strFlowUnits
                    End If

                    If .AORHighFlowFullSpeed > 0 Then
                        c = c + 1
                        iLoc(c) = 179
                        sLoc(c) = "AOR High Flow Full Speed= " & .AORHighFlowFullSpeed.ToString & " " & strFlowUnits
                    End If

                    If .AORHighFlowMinSpeed > 0 Then
                        c = c + 1
                        iLoc(c) = 180
                        sLoc(c) = "AOR High Flow Min Speed= " & .AORHighFlowMinSpeed.ToString & " " & strFlowUnits
                    End If

                    If TypeFlag = 2 And MinPumpSpeed > 0 Then
                        c = c + 1
                        iLoc(c) = 182
                        If Me.MinPumpSpeed > 0 Then
                            sLoc(c) = "Minimum Speed= " & CommonStrings.ToSTR(100 * Me.MinPumpSpeed) & "%"
                        Else
                            sLoc(c) = "Minimum Speed= " & s
                        End If
                    End If
                Else
                    Dim strFlowUnits As String = GetCustomDisplayUnit(GetFlowUnitFamily(Me.FlowType), .AORFlowUnits)

                    If .AORHighFlowFullSpeed > 0 Then
                        c = c + 1
                        iLoc(c) = 179
                        sLoc(c) = "AOR Upper Limit= " & .AORHighFlowFullSpeed.ToString & " " & strFlowUnits
                    End If

                    If .AORLowFlowFullSpeed > 0 Then
                        c = c + 1
                        iLoc(c) = 177
                        sLoc(c) = "AOR Lower Limit= " & .AORLowFlowFullSpeed.ToString & " " & strFlowUnits
                    End If
                End If
            End With
        End If

        ' PIPING GROUP
        If EnableMisaVoFeatures Then
            c = c + 1
            iLoc(c) = 183
            If Not EmptyString(Me.PipingGroup) Then
                sLoc(c) = "Pump Piping Group= " & Me.PipingGroup
            Else
                sLoc(c) = "Pump Piping Group= " & s
            End If
        End If

        'Settling Derating Method
        If GlobalDeclarations.SSLEnabled Then
            ' With SSL enabled, the derate method is always listed. Method 3 adds the three
            ' user-entered coefficients CH, CQ and CE as separate lines.
            c = c + 1
            iLoc(c) = 154
            sLoc(c) = "Derate Method = " & Pump_Mod.DerateMethodText(Me.SlurryDerateMethod)
            If SlurryDerateMethod = 3 Then         'User specified values
                c = c + 1
                iLoc(c) = 166
                sLoc(c) = "CH= " & CommonStrings.ToSTR(Me.UserPumpCH)
                c = c + 1
                iLoc(c) = 167
                sLoc(c) = "CQ= " & CommonStrings.ToSTR(Me.UserPumpCQ)
                c = c + 1
                iLoc(c) = 168
                sLoc(c) = "CE= " & CommonStrings.ToSTR(Me.UserPumpCE)
            End If
        End If

        'NPSH
        If TypeFlag = 2 Then
            ' The NPSH reference elevation is shown only when the parent has elevation units and
            ' uses a second elevation. Its units come from the parent's ElevationUnits with family
            ' 0.
            If CommonStrings.UnitsExist(Parent.ElevationUnits) And Parent.SecondElevationUsed Then
                c = c + 1
                iLoc(c) = 127
                sLoc(c) = "NPSH Reference Elev.= " & CommonStrings.ToSTR(Me.mvarNPSHRefElevation) & " " & Units_Mod.GetCustomDisplayUnit(0, Parent.ElevationUnits)
            End If
        End If

        'Number of parallel Pumps
        If NumPumps = 0 Then
            ' NumPumps of 0 reports the parallel count only in the full list. Outside the full
            ' list, NumPumps > 1 gives a parallel count, NumPumps < -1 gives a series count, and 1
            ' or -1 adds nothing.
            If TypeFlag = 2 Then
                c = c + 1
                iLoc(c) = 140
                sLoc(c) = "Number Of Parallel Pumps= " & CommonStrings.ToSTR(NumberParallelPumps)
            End If
        ElseIf NumPumps > 1 Or TypeFlag = 2 Then
            c = c + 1
            iLoc(c) = 140
            sLoc(c) = "Number Of Parallel Pumps= " & CommonStrings.ToSTR(NumberParallelPumps)
        ElseIf NumPumps < -1 Or TypeFlag = 2 Then
            c = c + 1
            iLoc(c) = 140
            sLoc(c) = "Number Of Series Pumps= " & CommonStrings.ToSTR(NumberSeriesPumps)
        End If

        'First Transient Event
        Dim EventString1, EventString2 As String
        ' Both event strings are built up front from the stored event arrays, and EventString1 and
        ' EventString2 are filled by the call for use below.
        TransientEventMod.GenerateTransientEventStrings(Me.mvarEventParameter, Me.mvarEventOperator, Me.mvarEventValue, Me.mvarEventValueUnits, Me.mvarEventFirstLocation, Me.mvarEventFirstObject, Me.mvarEventSecondLocation, Me.mvarEventSecondObject, EventString1, EventString2)
        ' Index 0 and index 1 of mvarEventParameter hold the first and second events, and a
        ' negative entry means that event is unset. The summary shows events only when
        ' AbsoluteTime is 1 or more and at least one event is set.
        If TypeFlag = 2 Or (AbsoluteTime >= 1 And (mvarEventParameter(0) >= 0 Or mvarEventParameter(1) >= 0)) Then
            If mvarEventParameter(0) >= 0 Or TypeFlag = 2 Then
                c = c + 1
                iLoc(c) = 148
            End If
            ' In the summary, an unset first event neither advances c nor writes text, so no blank
            ' line is produced.
            If mvarEventParameter(0) < 0 Then
                If TypeFlag = 2 Then sLoc(c) = "First Event = Unspecified"
            Else
                sLoc(c) = "First Event = " & EventString1
            End If

            'Add second transient event value if appropriate
            If AbsoluteTime >= 2 Or TypeFlag = 2 Then
                ' A second event is only relevant from AbsoluteTime 2 upward, matching the
                ' dual-event initiation modes labelled below.
                If mvarEventParameter(1) >= 0 Or TypeFlag = 2 Then
                    c = c + 1
                    iLoc(c) = 149
                End If
                If mvarEventParameter(1) < 0 Then
                    If TypeFlag = 2 Then sLoc(c) = "Second Event = Unspecified"
                Else
                    sLoc(c) = "Second Event = " & EventString2
                End If
            End If
        End If

        ' The transient block appears when either transient data set varies, or in the full list.
        If Me.mvarTransientData(0).YDataVaries(1) Or Me.mvarTransientData(1).YDataVaries(1) Or TypeFlag = 2 Then
            c = c + 1
            iLoc(c) = 147
            ' AbsoluteTime 0 to 3 map to the four initiation labels, and any other value leaves
            ' this counted line with no text.
            Select Case AbsoluteTime
                Case 0
                    sLoc(c) = "Transient Initiation: Start Time"
                Case 1
                    sLoc(c) = "Transient Initiation: Single Event"
                Case 2
                    sLoc(c) = "Transient Initiation: Cyclic Dual Events"
                Case 3
                    sLoc(c) = "Transient Initiation: Sequential Dual Events"
            End Select
            c = c + 1
            iLoc(c) = 142
            sLoc(c) = "First Transient Data"
            If Me.mvarTransientData(0).YDataVaries(1) Then
                sLoc(c) = sLoc(c) & " = Exists"
            Else
                sLoc(c) = sLoc(c) & " = Unspecified"
            End If
            ' The second data line follows the same AbsoluteTime >= 2 rule as the second event.
            If AbsoluteTime >= 2 Or TypeFlag = 2 Then
                c = c + 1
                iLoc(c) = 143
                sLoc(c) = "Second Transient Data"
                If Me.mvarTransientData(1).YDataVaries(1) Then
                    sLoc(c) = sLoc(c) & " = Exists"
                Else
                    sLoc(c) = sLoc(c) & " = Unspecified"
                End If
            End If
            If TypeFlag = 2 Then
                c = c + 1
                iLoc(c) = 146
                sLoc(c) = "Repeat Transient= "
                ' Repeat is reported as "Yes" if either of the two transient data sets is flagged
                ' to repeat.
                If mvarRepeatTransient(0) Or mvarRepeatTransient(1) Then
                    sLoc(c) = sLoc(c) & "Yes"
                Else
                    sLoc(c) = sLoc(c) & "No"
                End If
            End If
            ' "Ignore Data" is always shown, while "None" appears only in the full list, mirroring
            ' the steady-state special condition above.
            Select Case Me.TransientSpecialCondition
                Case 0
                    If TypeFlag = 2 Then
                        c = c + 1
                        iLoc(c) = 145
                        sLoc(c) = "Transient Special Condition: None"
                    End If
                Case 1
                    c = c + 1
                    iLoc(c) = 145
                    sLoc(c) = "Transient Special Condition: Ignore Data"
            End Select
        End If

        'Write the Integral Check Valve
        If Me.IntegralCheckValve And TypeFlag = 0 Then
            ' The summary expands an integral check valve into three lines that share one tag:
            ' presence, closure velocity, and re-open pressure. Values without units show the
            ' placeholder.
            c = c + 1
            iLoc(c) = 150
            sLoc(c) = "Check Valve= Yes"
            c = c + 1
            iLoc(c) = 150
            sLoc(c) = "Closure Velocity= "
            sLoc(c) = sLoc(c) & If(UnitsExist(CloseVelocityUnits), CommonStrings.ToSTR(CloseVelocity) & " " & GetCustomDisplayUnit(GlobalDeclarations.unitsVelocityFamily, CloseVelocityUnits), s)
            c = c + 1
            iLoc(c) = 150
            sLoc(c) = "Delta Pressure to Re-Open= "
            ' DeltaPressureType 1 formats with the differential-pressure family, and any other
            ' type uses family 0.
            sLoc(c) = sLoc(c) & If(UnitsExist(DeltaPressureUnits), CommonStrings.ToSTR(DeltaPressure) & " " & GetCustomDisplayUnit(If(DeltaPressureType = 1, GlobalDeclarations.unitsPressureDifFamily, 0), DeltaPressureUnits), s)
        ElseIf TypeFlag = 2 Then
            ' The full list uses a single entry whose wording depends on whether a check valve is
            ' set. Other TypeFlag values, such as 1, add no check-valve line at all.
            c = c + 1
            iLoc(c) = 150
            If IntegralCheckValve Then
                sLoc(c) = "Check Valve Data"
            Else
                sLoc(c) = "Check Valve - Clear Data"
            End If
        End If

        'Motor and VFD efficiencies
        If TypeFlag = 2 Then
            c = c + 1
            iLoc(c) = 139
            sLoc(c) = "Motor and VFD Efficiencies"
        End If

        'Does the Pump allow for backwards rotation
        If Not Me.BackwardsRotationAllowed Or TypeFlag = 2 Then
            ' The summary mentions rotation only when backwards rotation is disallowed, so the
            ' default of allowed stays hidden.
            c = c + 1
            iLoc(c) = 165
            sLoc(c) = "Backwards Rotation Allowed= "
            If Me.BackwardsRotationAllowed Then
                sLoc(c) = sLoc(c) & "Yes"
            Else
                sLoc(c) = sLoc(c) & "No"
            End If
        End If

        'Pump Model
        c = c + 1
        ' This line is added for every pump and flag. PD pumps show "N/A" rather than a transient
        ' model name.
        iLoc(c) = 163
        sLoc(c) = "Transient Model= " & If(PumpType = GlobalDeclarations.PumpType.PD_Pump, "N/A", Pump_Mod.GetPumpModelText(Me.TransientModel))

        'Interia Value
        If UnitsExist(Me.InertiaUnits) Then
            ' Inertia is shown whenever its units are set, and otherwise only as a placeholder in
            ' the full list.
            c = c + 1
            iLoc(c) = 161
            sLoc(c) = "Rotating Interia= " & CommonStrings.ToSTR(Me.Inertia) & " " & GetCustomDisplayUnit(32, Me.InertiaUnits)
        ElseIf TypeFlag = 2 Then
            c = c + 1
            iLoc(c) = 161
            sLoc(c) = "Rotating Interia= " & s
        End If

        'RatedSpeed
        If Me.RatedSpeed > 0 Then
            ' Rated speed is shown when positive. A zero or negative value appears only in the
            ' full list, as the placeholder.
            c = c + 1
            iLoc(c) = 162
            sLoc(c) = "Rated Speed= " & CommonStrings.ToSTR(Me.RatedSpeed) & " rpm"
        ElseIf TypeFlag = 2 Then
            c = c + 1
            iLoc(c) = 162
            sLoc(c) = "Rated Speed= " & s
        End If

        'Four Quad Data Set
        If Me.TransientModel >= 3 Then
            ' Transient models of 3 and above add the four-quadrant data set and its steady-state
            ' curve source as two lines.
            c = c + 1
            iLoc(c) = 164
            sLoc(c) = "Four Quad Data Set= " & GetPumpFourQuadText(Me.FourQuadSource, False)

            'Steady State pump curve (if needed)
            c = c + 1
            iLoc(c) = 169
            sLoc(c) = "Steady State Pump Curve= " & GetSteadyStatePumpCurveText(Me.FourQuadRatedConditions)
        ElseIf TypeFlag = 2 Then
            c = c + 1
            iLoc(c) = 164
            sLoc(c) = "Four Quad Data Set= NA"
        End If

        ' The count must be stored before returning, because the array itself is always 71 long
        ' and carries no length of its own.
        NumJctTypePopUpLines = c
        FillJctTypePopUp = sLoc

    End Function

#End Region 'Functions To Set Dialog Responses

End Class 'Pump
