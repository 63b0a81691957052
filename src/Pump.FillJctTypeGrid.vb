' Fills a pump junction's edit grid, row by row, with a text summary of its settings. The values
' come from the Pump's own fields and from a JunctionCommon parent, which supplies elevation
' units, the shared junction rows and the special condition. Rows are appended in call order under
' section headers: Pump Model, Variable Speed, then optional Thermal, Slurry De-Rating and
' Transient Data sections, and Optional last. Moving a block of calls therefore moves its rows in
' the grid. Pump type, model category, control type and feature switches decide which rows appear,
' and a value is shown only when its unit is set or it passes a range test. Option Strict Off lets
' numbers such as RefInletPressure be concatenated into text without an explicit conversion.
Option Strict Off
Option Explicit On

Imports System.ServiceModel
Imports System.Configuration

Partial Friend Class Pump

    ''' <summary>
    ''' Appends rows describing this pump to GEGrid, through CommonControls and through
    ''' Parent.FillEditGridJctCommon. Each row call passes the grid, a label, the value text, 0, a
    ''' fixed number for that row, an empty string, False and another empty string. Some rows share
    ''' the same number, such as all the check valve rows, or Number of Heads and Number of
    ''' Cylinders. The results of the row calls are stored in vGridExists and ParentExists.
    ''' </summary>
    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As JunctionCommon) As Boolean
        Dim vGridExists As Boolean
        Dim ParentExists As Boolean
        Dim ExtraText As String
        ' On Error Resume Next is turned on only in EXE_Mode. In that mode a runtime error in any
        ' row skips just that statement and the remaining rows are still added, so the grid can
        ' come out partial. Outside EXE_Mode the error leaves the method at once.
        If EXE_Mode Then
            On Error Resume Next
        End If
        ' Shared placeholder for any value whose unit is missing or that fails its range test.
        ' Changing this text changes every such row at once.
        Dim UnspecifiedText As String = "Unspecified"

        'priorty HGL elevation
        'affects pump head calculations
        If UnitsExist(Parent.ElevationUnits) And Parent.SecondElevationUsed Then
            ' This row is added before the Pump Model header, so it sits above the first section.
            ' Because And is used, both operands are always evaluated. The unit is taken from the
            ' parent's ElevationUnits, not from a pump field.
            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "NPSH Reference Elevation", ToSTR(mvarNPSHRefElevation) & " " & GetCustomDisplayUnit(cus_Length, Parent.ElevationUnits), 0, 127, "", False, "")
        End If

        ' Rows from the Select below all fall under this header. A PumpType not listed in the
        ' Select adds no rows here, but the later blocks can still add rows under the same header.
        vGridExists = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Pump Model", 0, 0, False, False)
        Select Case PumpType
            Case GlobalDeclarations.PumpTypeEnum.SinglePump
                ' Only a positive CurrentConfig is read as a selected configuration, and zero or
                ' below reports that none are defined. The impeller size row further down follows
                ' the same rule.
                If CurrentConfig > 0 Then
                    ' CurrentConfig must be a valid index into mvarPumpConfig here. The value text
                    ' is chosen in order: FromVFD shows a blank value, then a nonempty ConfigName
                    ' is shown, and otherwise the number. For example, CurrentConfig = 2 with an
                    ' empty ConfigName gives "(Current = #2)".
                    With mvarPumpConfig(CurrentConfig)
                        If PumpCategory = GlobalDeclarations.PumpModelCategoryEnum.FromVFD Then
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "All Configuration Data", "", 0, 104, "", False, "")
                        ElseIf Not EmptyString(.ConfigName) Then
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "All Configuration Data", "(Current = " & .ConfigName & ")", 0, 104, "", False, "")
                        Else
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "All Configuration Data", "(Current = " & "#" & ToSTR(CurrentConfig) & ")", 0, 104, "", False, "")
                        End If
                    End With
                Else
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "All Configuration Data", "No Configurations Defined", 0, 104, "", False, "")
                End If
                ' Only the FromVFD category shows RatedPumpSpeedRPM. It has no range test and no
                ' unit text, so a zero value is displayed as it stands.
                If PumpCategory = GlobalDeclarations.PumpModelCategoryEnum.FromVFD Then
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Rated Pump Speed in RPM", ToSTR(RatedPumpSpeedRPM), 0, 153, "", False, "")
                End If

                ' Only one reference row is written, and the tests run in order. PressureType 8 is
                ' checked first, then PumpCategory 5, and everything else gets the density row.
                ' PressureType 8 therefore wins even when the category is also 5. A
                ' RefInletConditionsType other than ISO or UserSpecified adds no row at all.
                If PressureType = 8 Then
                    Select Case RefInletConditionsType
                        Case refInletConditionsEnum.ISO
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Reference Inlet Conditions", "ISO Conditions", 0, 197, "", False, "")

                        Case refInletConditionsEnum.UserSpecified
                            ' The pressure and temperature values are joined into the text by
                            ' implicit conversion rather than through ToSTR, each followed by its
                            ' own display unit.
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Reference Inlet Conditions", "User Specified (Pressure = " & RefInletPressure & " " & GetCustomDisplayUnit(cus_Pressure, RefInletPressureUnits) & ", Temperature = " & RefInletTemperature & " " & GetCustomDisplayUnit(cus_Temperature, RefInletTemperatureUnits) & ")", 0, 197, "", False, "")
                    End Select
                ElseIf PumpCategory = 5 Then
                    ' This row reads RefInletPressure and RefInletTemperature whatever
                    ' RefInletConditionsType holds, and it has no ISO option. Its text is the
                    ' user-specified wording without the "User Specified" prefix.
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Reference Inlet Conditions", "(Pressure = " & RefInletPressure & " " & GetCustomDisplayUnit(cus_Pressure, RefInletPressureUnits) & ", Temperature = " & RefInletTemperature & " " & GetCustomDisplayUnit(cus_Temperature, RefInletTemperatureUnits) & ")", 0, 197, "", False, "")
                Else
                    ' Only the three listed density types add a row. Any other RefDensityType
                    ' leaves the reference row out.
                    Select Case RefDensityType
                        Case refdensityEnum.NoCorrection
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Reference Density", "No Correction", 0, 114, "", False, "")

                        Case refdensityEnum.WaterAtSTP
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Reference Density", "Water @STP", 0, 114, "", False, "")

                        Case refdensityEnum.UserSpecified
                            ' The user density is formatted with ToString, not ToSTR, and is
                            ' followed by the density display unit for RefDensityUserUnits.
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Reference Density", "User Specified (" & RefDensityUserValue.ToString & " " & GetCustomDisplayUnit(cus_Density, RefDensityUserUnits) & ")", 0, 114, "", False, "")
                    End Select
                End If

            Case GlobalDeclarations.PumpTypeEnum.PDPump, GlobalDeclarations.PumpTypeEnum.PDMetering
                ' For both positive displacement types, DesignFlowHead holds the flow rate.
                ' PD_FlowrateType only chooses the Steady or Average wording, and the unit family
                ' comes from GetPumpTypeFlowUnitFamily(PumpType).
                If PD_FlowrateType = GlobalDeclarations.PDFlowrateEnum.SteadyFlowRate Then
                    If UnitsExist(DesignFlowHeadUnits) Then
                        ' In settling slurry mode, SlurryFlowText(SlurryFlowType) is appended to
                        ' the label so the row names the basis of the flow. Every other slurry
                        ' mode uses the plain label.
                        If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Steady Flow Rate " & SlurryFlowText(SlurryFlowType), ToSTR(DesignFlowHead) & " " & GetCustomDisplayUnit(GetPumpTypeFlowUnitFamily(PumpType), DesignFlowHeadUnits), 0, 102, "", False, "")
                        Else
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Steady Flow Rate", ToSTR(DesignFlowHead) & " " & GetCustomDisplayUnit(GetPumpTypeFlowUnitFamily(PumpType), DesignFlowHeadUnits), 0, 102, "", False, "")
                        End If
                    Else
                        ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Steady Flow Rate", UnspecifiedText, 0, 102, "", False, "")
                    End If
                Else
                    ' Any PD_FlowrateType other than SteadyFlowRate takes this branch, which also
                    ' adds the heads and speed rows. The plunger rows are added only for
                    ' AverageFlowRatePlungerPump.
                    If UnitsExist(DesignFlowHeadUnits) Then
                        If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Average Flow Rate " & SlurryFlowText(SlurryFlowType), ToSTR(DesignFlowHead) & " " & GetCustomDisplayUnit(GetPumpTypeFlowUnitFamily(PumpType), DesignFlowHeadUnits), 0, 102, "", False, "")
                        Else
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Average Flow Rate", ToSTR(DesignFlowHead) & " " & GetCustomDisplayUnit(GetPumpTypeFlowUnitFamily(PumpType), DesignFlowHeadUnits), 0, 102, "", False, "")
                        End If
                    Else
                        ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Average Flow Rate", UnspecifiedText, 0, 102, "", False, "")
                    End If
                    ' PD_NumHeads has no range test, so zero or a negative count is shown as
                    ' written.
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Number of Heads", ToSTR(PD_NumHeads), 0, 191, "", False, "")
                    ' A speed of zero or less is shown as Unspecified. For example, 120 is passed
                    ' to ToSTR and followed by " rpm".
                    If PD_SpeedRPM > 0 Then
                        ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Operating Speed", ToSTR(PD_SpeedRPM) & " rpm", 0, 192, "", False, "")
                    Else
                        ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Operating Speed", UnspecifiedText, 0, 192, "", False, "")
                    End If
                    'Plunger pump specifics
                    If PD_FlowrateType = PDFlowrateEnum.AverageFlowRatePlungerPump Then
                        If UnitsExist(PD_BoreUnits) Then
                            ' This call uses the one-argument GetCustomDisplayUnit, which takes
                            ' only the unit value. Most other rows pass a unit family as well.
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Bore", ToSTR(PD_Bore) & " " & GetCustomDisplayUnit(PD_BoreUnits), 0, 193, "", False, "")
                        Else
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Bore", UnspecifiedText, 0, 193, "", False, "")
                        End If
                        If UnitsExist(PD_StrokeUnits) Then
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Stroke", ToSTR(PD_Stroke) & " " & GetCustomDisplayUnit(PD_StrokeUnits), 0, 194, "", False, "")
                        Else
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Stroke", UnspecifiedText, 0, 194, "", False, "")
                        End If
                        If UnitsExist(PD_RodLengthUnits) Then
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Rod Length", ToSTR(PD_RodLength) & " " & GetCustomDisplayUnit(PD_RodLengthUnits), 0, 195, "", False, "")
                        Else
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Rod Length", UnspecifiedText, 0, 195, "", False, "")
                        End If
                    End If
                End If
            ' The fixed head and fixed pressure types reuse DesignFlowHead and
            ' DesignFlowHeadUnits. The unit family still comes from
            ' GetPumpTypeFlowUnitFamily(PumpType), so the same field is displayed with whatever
            ' family that function returns for the type.
            Case GlobalDeclarations.PumpTypeEnum.FixedHeadPump
                If UnitsExist(DesignFlowHeadUnits) Then
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Fixed Head Rise", ToSTR(DesignFlowHead) & " " & GetCustomDisplayUnit(GetPumpTypeFlowUnitFamily(PumpType), DesignFlowHeadUnits), 0, 102, "", False, "")
                Else
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Fixed Head Rise", UnspecifiedText, 0, 102, "", False, "")
                End If
            Case GlobalDeclarations.PumpTypeEnum.FixedPressurePump
                If UnitsExist(DesignFlowHeadUnits) Then
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Fixed Pressure Rise", ToSTR(DesignFlowHead) & " " & GetCustomDisplayUnit(GetPumpTypeFlowUnitFamily(PumpType), DesignFlowHeadUnits), 0, 102, "", False, "")
                Else
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Fixed Pressure Rise", UnspecifiedText, 0, 102, "", False, "")
                End If
            Case GlobalDeclarations.PumpTypeEnum.Compressor
                ' The compression ratio is shown with no unit text. It must be above zero, so a
                ' DesignFlowHead of 0 shows Unspecified.
                If DesignFlowHead > 0 Then
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Fixed Compression Ratio", ToSTR(DesignFlowHead), 0, 102, "", False, "")
                Else
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Fixed Compression Ratio", UnspecifiedText, 0, 102, "", False, "")
                End If
            Case GlobalDeclarations.PumpTypeEnum.CompressorCylinder
                ' The inline If gives the action text. The cylinder count below reuses PD_NumHeads
                ' and passes the same row number as the PD "Number of Heads" row.
                ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Action Type", If(PD_CylindersAreDoubleActing, "Double-Acting", "Single-Acting"), 0, 207, "", False, "")
                ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Cylinder Arrangement", PD_CylinderArrangementText(PD_CylinderArrangement), 0, 206, "", False, "")
                ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Number of Cylinders", ToSTR(PD_NumHeads), 0, 191, "", False, "")
                If PD_SpeedRPM > 0 Then
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Operating Speed", ToSTR(PD_SpeedRPM) & " rpm", 0, 192, "", False, "")
                Else
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Operating Speed", UnspecifiedText, 0, 192, "", False, "")
                End If

                ' The bore, stroke and rod length rows are written out again here because this
                ' Case is separate from the plunger branch. Each one falls back to Unspecified
                ' when its units are missing.
                If UnitsExist(PD_BoreUnits) Then
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Bore", ToSTR(PD_Bore) & " " & GetCustomDisplayUnit(PD_BoreUnits), 0, 193, "", False, "")
                Else
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Bore", UnspecifiedText, 0, 193, "", False, "")
                End If
                If UnitsExist(PD_StrokeUnits) Then
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Stroke " & GetCustomDisplayUnit(PD_StrokeUnits), ToSTR(PD_Stroke), 0, 194, "", False, "")
                Else
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Stroke", UnspecifiedText, 0, 194, "", False, "")
                End If
                If UnitsExist(PD_RodLengthUnits) Then
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Rod Length", ToSTR(PD_RodLength) & " " & GetCustomDisplayUnit(PD_RodLengthUnits), 0, 195, "", False, "")
                Else
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Rod Length", UnspecifiedText, 0, 195, "", False, "")
                End If

                ' Rod diameter appears only for double-acting cylinders. For single-acting
                ' cylinders the row is left out entirely rather than shown as Unspecified.
                If PD_CylindersAreDoubleActing Then
                    If UnitsExist(PD_RodDiameterUnits) Then
                        ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Rod Diameter", ToSTR(PD_RodDiameter) & " " & GetCustomDisplayUnit(PD_RodDiameterUnits), 0, 204, "", False, "")
                    Else
                        ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Rod Diameter", UnspecifiedText, 0, 204, "", False, "")
                    End If
                End If
                ' The head-end clearance row is added for both action types. Only the crank-end
                ' row below is guarded by PD_CylindersAreDoubleActing.
                If UnitsExist(PD_ClearanceVolumeUnits) Then
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Cylinder Clearance", ToSTR(PD_ClearanceVolume) & " " & GetCustomDisplayUnit(PD_ClearanceVolumeUnits), 0, 198, "", False, "")
                Else
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Cylinder Clearance", UnspecifiedText, 0, 198, "", False, "")
                End If
                If PD_CylindersAreDoubleActing Then
                    If UnitsExist(PD_CrankEndClearanceVolumeUnits) Then
                        ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Crank End Clearance", ToSTR(PD_CrankEndClearanceVolume) & " " & GetCustomDisplayUnit(PD_CrankEndClearanceVolumeUnits), 0, 205, "", False, "")
                    Else
                        ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Crank End Clearance", UnspecifiedText, 0, 205, "", False, "")
                    End If
                End If

                ' The threshold here is -1, not 0, so a ratio of 0 is displayed as "0". The same
                ' DesignFlowHead value of 0 in the Compressor case shows Unspecified. A value of
                ' -1 or below shows Unspecified.
                If DesignFlowHead > -1 Then
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Pressure Ratio", ToSTR(DesignFlowHead), 0, 102, "", False, "")
                Else
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Pressure Ratio", UnspecifiedText, 0, 102, "", False, "")
                End If
                ' The phase shift and the four valve angles below share the -1 threshold. This
                ' makes 0 degrees a valid value that gets displayed: 30 shows as "30 degrees", and
                ' -1 shows as Unspecified.
                If PD_InitialCrankAngleOffset > -1 Then
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Crankshaft Phase Shift", ToSTR(PD_InitialCrankAngleOffset) & " degrees", 0, 203, "", False, "")
                Else
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Crankshaft Phase Shift", UnspecifiedText, 0, 203, "", False, "")
                End If

                If SuctionValve_OpeningAngle > -1 Then
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Suction Crank Opening Angle", ToSTR(SuctionValve_OpeningAngle) & " degrees", 0, 199, "", False, "")
                Else
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Suction Crank Opening Angle", UnspecifiedText, 0, 199, "", False, "")
                End If
                If SuctionValve_ClosingAngle > -1 Then
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Suction Crank Closing Angle", ToSTR(SuctionValve_ClosingAngle) & " degrees", 0, 200, "", False, "")
                Else
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Suction Crank Closing Angle", UnspecifiedText, 0, 200, "", False, "")
                End If
                If DischargeValve_OpeningAngle > -1 Then
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Discharge Crank Opening Angle", ToSTR(DischargeValve_OpeningAngle) & " degrees", 0, 201, "", False, "")
                Else
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Discharge Crank Opening Angle", UnspecifiedText, 0, 201, "", False, "")
                End If
                If DischargeValve_ClosingAngle > -1 Then
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Discharge Crank Closing Angle", ToSTR(DischargeValve_ClosingAngle) & " degrees", 0, 202, "", False, "")
                Else
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Discharge Crank Closing Angle", UnspecifiedText, 0, 202, "", False, "")
                End If
        End Select

        ' Nominal efficiency is shown for every pump type except SinglePump and
        ' CompressorCylinder. This includes any type that added no rows in the Select above.
        If (PumpType <> PumpTypeEnum.SinglePump And PumpType <> PumpTypeEnum.CompressorCylinder) Then
            If UnitsExist(NominalEfficiencyUnits) Then
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Nominal Efficiency", ToSTR(NominalEfficiency) & " " & GetCustomDisplayUnit(cus_EfficiencyRatioPercent, NominalEfficiencyUnits), 0, 128, "", False, "")
            Else
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Nominal Efficiency", UnspecifiedText, 0, 128, "", False, "")
            End If
        End If
        ' This row reuses DesignFlowHead as the design flow. It appears only for SinglePump when
        ' mvarOptimizeFlag equals 5.
        If mvarOptimizeFlag = 5 And PumpType = PumpTypeEnum.SinglePump Then
            If UnitsExist(DesignFlowHeadUnits) Then
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Design Flow Rate", ToSTR(DesignFlowHead) & " " & GetCustomDisplayUnit(GetPumpTypeFlowUnitFamily(PumpType), DesignFlowHeadUnits), 0, 105, "", False, "")
            Else
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Design Flow Rate", UnspecifiedText, 0, 105, "", False, "")
            End If
        End If

        ' The performance-curve rows apply only to SinglePump. In the standard-curve group, the
        ' Turbine category switches the wording from pump curve to turbine curve.
        If (PumpType = GlobalDeclarations.PumpTypeEnum.SinglePump) Then
            Select Case TransientModel
                ' UseFourQuadrantCurve is model 5, the startup on the standard curve, so it is
                ' reported with the standard curve. Every model not listed falls to the four
                ' quadrant curve.
                Case PumpTransientMethodEnum.NoTransientModeling, PumpTransientMethodEnum.UseForceTransient, PumpTransientMethodEnum.UseTripCurve, PumpTransientMethodEnum.UseFourQuadrantCurve
                    If PumpCategory = GlobalDeclarations.PumpModelCategoryEnum.Turbine Then
                        vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Performance Curve Used in Simulation", "Standard Turbine Curve", 0, 188, "", False, "")
                    Else 'pump
                        vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Performance Curve Used in Simulation", "Standard Pump Curve", 0, 188, "", False, "")
                    End If
                Case Else
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Performance Curve Used in Simulation", "Four Quadrant Curve", 0, 188, "", False, "")
                    ' This test relies on the declared numeric order of PumpTransientMethodEnum.
                    ' Models in Case Else at or past UseInterpolatedTripCurve get the data set and
                    ' reference point rows, and those below it get "NA".
                    If TransientModel >= PumpTransientMethodEnum.UseInterpolatedTripCurve Then
                        vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Four Quad Data Set", GetPumpFourQuadText(FourQuadSource, False), 0, 164, "", False, "")
                        vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Four Quad Dimensional Reference Point", GetSteadyStatePumpCurveText(FourQuadRatedConditions), 0, 169, "", False, "")

                    Else
                        vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Four Quad Data Set", "NA", 0, 164, "", False, "")
                    End If
            End Select
        End If

        If PumpType = PumpTypeEnum.SinglePump Then
            ' All check valve rows pass the same row number. Without a valve only the "No" row is
            ' written, and no closure or re-open rows are added.
            If IntegralCheckValve Then
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Check Valve at Discharge", "Yes", 0, 150, "", False, "")
                If UnitsExist(CloseVelocityUnits) Then
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Closure Velocity", ToSTR(CloseVelocity) & " " & GetCustomDisplayUnit(cus_Velocity, CloseVelocityUnits), 0, 150, "", False, "")
                Else
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Closure Velocity", UnspecifiedText, 0, 150, "", False, "")
                End If
                If UnitsExist(DeltaPressureUnits) Then
                    ' DeltaPressureType picks the unit family: nonzero formats the value as a
                    ' pressure difference (cus_Force), zero as length.
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Delta Pressure to Re-Open", ToSTR(DeltaPressure) & " " & GetCustomDisplayUnit(If(DeltaPressureType <> 0, cus_Force, cus_Length), DeltaPressureUnits), 0, 150, "", False, "")
                Else
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Delta Pressure to Re-Open", UnspecifiedText, 0, 150, "", False, "")
                End If
            Else
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Check Valve at Discharge", "No", 0, 150, "", False, "")
            End If
        End If

        ' This depends only on PumpCategory, not on PumpType. The same category test appears again
        ' for the rated speed row further down.
        If PumpCategory = GlobalDeclarations.PumpModelCategoryEnum.SpeedControlled Then
            If BackwardsRotationAllowed Then
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Backwards Rotation Allowed", "Yes", 0, 165, "", False, "")
            Else
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Backwards Rotation Allowed", "No", 0, 165, "", False, "")
            End If
        End If

        ' Only the three listed ImpellerVariationType values add a row. Any other value adds
        ' nothing.
        Select Case ImpellerVariationType
            Case GlobalDeclarations.ImpellerSizeRatioEnum.None
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Impeller Modification", "None", 0, 141, "", False, "")
            Case GlobalDeclarations.ImpellerSizeRatioEnum.ImpellerRatio
                ' ImpellerRatio is stored as a fraction. For example, 0.9 becomes 100 * 0.9 = 90,
                ' which is passed to ToSTR and followed by " percent".
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Impeller Ratio", ToSTR(100 * ImpellerRatio) & " percent", 0, 141, "", False, "")
            Case GlobalDeclarations.ImpellerSizeRatioEnum.ImpellerSize
                ' Only a positive CurrentConfig is used as an index into PumpConfig. When the
                ' lookup is skipped, the size is still shown, followed by the unspecified text.
                If CurrentConfig > 0 Then
                    ' The unit family is passed as the literal 10. The units are read from the
                    ' PumpConfig entry at CurrentConfig, not from a pump field.
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Impeller Size", ToSTR(ImpellerSize) & " " & GetCustomDisplayUnit(10, PumpConfig(CurrentConfig).ImpellerDiaUnits), 0, 141, "", False, "")
                Else
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Impeller Size", ToSTR(ImpellerSize) & " " & UnspecifiedText, 0, 141, "", False, "")
                End If
        End Select

        'if pump is submerged
        If SubmergedPump = True Then
            ' The submerged rows are written in a fixed order: flag, pressure, then depth and
            ' temperature when they apply. Only the "False" row appears when the pump is not
            ' submerged.
            vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Submerged Pump", "True", 0, 156, "", False, "")
            ' A nonzero SubmergedPumpSurfaceType formats the pressure in the pressure family. Zero
            ' formats it in the length family.
            vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Submerged Pump Pressure", ToSTR(SubmergedPumpPressure) & " " & GetCustomDisplayUnit(If(SubmergedPumpSurfaceType <> 0, cus_Pressure, cus_Length), SubmergedPumpPressureUnits), 0, 170, "", False, "")
            If SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Submerged Pump Depth", ToSTR(SubmergedPumpDepth) & " " & GetCustomDisplayUnit(cus_Length, SubmergedPumpDepthUnits), 0, 171, "", False, "")
            End If
            ' This is the same IsHeatTransferModeled test that later opens the Thermal section.
            If IsHeatTransferModeled() Then
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Submerged Pump Temperature", ToSTR(SubmergedPumpTemperature) & " " & GetCustomDisplayUnit(cus_Temperature, SubmergedPumpTemperatureUnits), 0, 172, "", False, "")
            End If
        Else
            vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Submerged Pump", "False", 0, 156, "", False, "")
        End If

        ' The acceleration-head row is limited to the SimplePositiveDisplacement category and does
        ' not look at PumpType.
        If PumpCategory = PumpModelCategoryEnum.SimplePositiveDisplacement Then
            If CalcPDAccHead Then
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "PD Acceleration Head Calculation", "Yes", 0, 186, "", False, "")
            Else
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "PD Acceleration Head Calculation", "No", 0, 186, "", False, "")
            End If
        End If
        ' The category picks the label: "Rated Speed" for SpeedControlled and "Rated Turbine
        ' Speed" for Turbine. Other categories get no row. A speed of zero or less shows
        ' Unspecified.
        If PumpCategory = GlobalDeclarations.PumpModelCategoryEnum.SpeedControlled Then
            If RatedSpeed > 0 Then
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Rated Speed", ToSTR(RatedSpeed) & " rpm", 0, 162, "", False, "")
            Else
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Rated Speed", UnspecifiedText, 0, 162, "", False, "")
            End If
        ElseIf PumpCategory = GlobalDeclarations.PumpModelCategoryEnum.Turbine Then
            If RatedSpeed > 0 Then
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Rated Turbine Speed", ToSTR(RatedSpeed) & " rpm", 0, 162, "", False, "")
            Else
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Rated Turbine Speed", UnspecifiedText, 0, 162, "", False, "")
            End If
        End If

        ' MinPumpSpeed is a fraction. For example, 0.25 gives 100 * 0.25 = 25 and then "%".
        If EnableMisaVoFeatures Then
            If MinPumpSpeed > 0 Then
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Minimum Speed", ToSTR(100 * MinPumpSpeed) & "%", 0, 182, "", False, "")
            Else
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Minimum Speed", UnspecifiedText, 0, 182, "", False, "")
            End If
            ' A nonempty group is shown only for SinglePump. Any other type gets Unspecified even
            ' when PipingGroup is set. Because And is used, both tests always run.
            If Not EmptyString(PipingGroup) And PumpType = PumpTypeEnum.SinglePump Then
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Group For Pump Correction", PipingGroup, 0, 183, "", False, "")
            Else
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Group For Pump Correction", UnspecifiedText, 0, 183, "", False, "")
            End If
        End If

        ' The Variable Speed header is always added. Under it go either the speed row for
        ' variable-speed control or the control rows for every other ControlType.
        vGridExists = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Variable Speed", 0, 0, False, False)
        If ControlType = GlobalDeclarations.PumpCtrlTypeEnum.VariableSpeed Then
            If PumpCategory = GlobalDeclarations.PumpModelCategoryEnum.Turbine Then
                ' Speed is a fraction. For example, 0.8 gives 100 * 0.8 = 80 and then "%", and
                ' zero or less shows Unspecified. The Turbine category only changes the label.
                If Speed > 0 Then
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Turbine Speed", ToSTR(100 * Speed) & "%", 0, 106, "", False, "")
                Else
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Turbine Speed", UnspecifiedText, 0, 106, "", False, "")
                End If

            Else
                If Speed > 0 Then
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Speed", ToSTR(100 * Speed) & "%", 0, 106, "", False, "")
                Else
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Speed", UnspecifiedText, 0, 106, "", False, "")
                End If
            End If
        Else

            If UnitsExist(ControlUnits) Then
                ' ExtraText is built once from ControlValue and the unit family that
                ' GetControlTypeUnitFamily returns for ControlType. Each branch below then adds
                ' its own suffix or label.
                ExtraText = ToSTR(ControlValue) & " " & GetCustomDisplayUnit(GetControlTypeUnitFamily(ControlType), ControlUnits)
                ' Discharge is tested before suction, so discharge wins if both flags are set. A
                ' ControlPressureStagnation of zero gives EGL for velocity-head control and
                ' Stagnation otherwise, and nonzero gives HGL or Static. For example, discharge
                ' pressure control with a value of 0 ends in " (Discharge Stagnation)".
                If IsControlDischargePressurePump Then
                    If ControlType = PumpCtrlTypeEnum.DischargeVelocityHead Then
                        If ControlPressureStagnation = 0 Then
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Pump Control", ExtraText & " (Discharge EGL)", 0, 152, "", False, "")
                        Else 'static
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Pump Control", ExtraText & " (Discharge HGL)", 0, 152, "", False, "")
                        End If
                    Else
                        If ControlPressureStagnation = 0 Then
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Pump Control", ExtraText & " (Discharge Stagnation)", 0, 152, "", False, "")
                        Else 'static
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Pump Control", ExtraText & " (Discharge Static)", 0, 152, "", False, "")
                        End If
                    End If
                ElseIf IsControlSuctionPressurePump Then
                    If ControlType = PumpCtrlTypeEnum.SuctionVelocityHead Then
                        If ControlPressureStagnation = 0 Then
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Pump Control", ExtraText & " (Suction EGL)", 0, 152, "", False, "")
                        Else
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Pump Control", ExtraText & " (Suction HGL)", 0, 152, "", False, "")
                        End If
                    Else
                        If ControlPressureStagnation = 0 Then
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Pump Control", ExtraText & " (Suction Stagnation)", 0, 152, "", False, "")
                        Else
                            ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Pump Control", ExtraText & " (Suction Static)", 0, 152, "", False, "")
                        End If
                    End If
                ElseIf (SlurryMode() = slurrymodeEnum.slurrymodeSettling And IsControlFlowPump) Then
                    ' For flow control in settling slurry mode, SlurryFlowText is appended to the
                    ' label and the value text is left unchanged.
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Pump Control " & SlurryFlowText(SlurryFlowType), ExtraText, 0, 152, "", False, "")
                Else
                    ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Pump Control", ExtraText, 0, 152, "", False, "")
                End If

            Else
                ' When ControlUnits is missing, one Unspecified row is written for any control
                ' family, and the suffix logic is skipped.
                ParentExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Pump Control", UnspecifiedText, 0, 152, "", False, "")
            End If

            ' The Control Type row is added only for discharge or suction pressure control. A
            ' ControlIfExceeded value outside the three listed adds no row. For example, Above
            ' shows "Only if value above".
            If (IsControlDischargePressurePump Or IsControlSuctionPressurePump) And ControlType <> GlobalDeclarations.PumpCtrlTypeEnum.VariableSpeed Then
                Select Case ControlIfExceeded

                    Case GlobalDeclarations.PumpAboveBelowSetpointEnum.Always
                        vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Control Type", "Always", 0, 107, "", False, "")
                    Case GlobalDeclarations.PumpAboveBelowSetpointEnum.Above
                        vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Control Type", "Only if value above", 0, 107, "", False, "")
                    Case GlobalDeclarations.PumpAboveBelowSetpointEnum.Below
                        vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Control Type", "Only if value below", 0, 107, "", False, "")
                End Select
            End If

        End If

        ' The whole Thermal section, header included, is left out when heat transfer is not
        ' modelled.
        If IsHeatTransferModeled() Then
            vGridExists = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Thermal", 0, 0, False, False)

            'energy loss
            If UnitsExist(ThermalPercentageUnits) Then
                ' The two percentage types show ThermalPercentage followed by "%" and their
                ' wording. HeatValue changes the label and formats the value with its units. Any
                ' other ThermalEffType leaves the header with no row under it.
                Select Case ThermalEffType

                    Case GlobalDeclarations.PumpHeatPercentageType.IdealEfficiency
                        vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Thermal Energy Transfer", ToSTR(ThermalPercentage) & "% of ideal efficiency", 0, 110, "", False, "")
                    Case GlobalDeclarations.PumpHeatPercentageType.Inefficiency
                        vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Thermal Energy Transfer", ToSTR(ThermalPercentage) & "% of inefficiency", 0, 110, "", False, "")
                    Case GlobalDeclarations.PumpHeatPercentageType.HeatValue
                        vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "User Specified Heat Input", ToSTR(ThermalPercentage) & " " & GetCustomDisplayUnit(cus_EfficiencyRatioPercent, ThermalPercentageUnits), 0, 110, "", False, "")
                End Select
            Else
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Thermal Energy Transfer", UnspecifiedText, 0, 110, "", False, "")
            End If
        End If

        If SSLEnabled Then 'if slurry vars are defined
            vGridExists = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Slurry De-Rating", 0, 0, False, False)
            ' Every derating method other than the Zandi correlation collapses to a single
            ' Unspecified row. Only the Zandi method shows the three coefficients.
            If SlurryDerateMethod <> SlurryDeratingEnum.UseZandiCorrelation Then
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "All Slurry De-Rating Data", UnspecifiedText, 0, 154, "", False, "")
            Else
                ' Each coefficient is shown with no unit. A value of zero or below is treated as
                ' not set and shown as Unspecified.
                If UserPumpCH <= 0 Then
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "User CH", UnspecifiedText, 0, 166, "", False, "")
                Else
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "User CH", ToSTR(UserPumpCH), 0, 166, "", False, "")
                End If
                If UserPumpCQ <= 0 Then
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "User CQ", UnspecifiedText, 0, 167, "", False, "")
                Else
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "User CQ", ToSTR(UserPumpCQ), 0, 167, "", False, "")
                End If
                If UserPumpCE <= 0 Then
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "User CE", UnspecifiedText, 0, 168, "", False, "")
                Else
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "User CE", ToSTR(UserPumpCE), 0, 168, "", False, "")
                End If

            End If
        End If

        ' Inside this section, only the Transient Type row is limited to SinglePump. The inertia,
        ' event, initiation, data, repeat and special-condition rows are added for every pump
        ' type.
        If ComponentData.ShowTransientFeatures() Then
            vGridExists = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Transient Data", 0, 0, False, False)
            If PumpType = PumpTypeEnum.SinglePump Then
                ' Several models share a label: both trip models show "Trip", UseFourQuadrantCurve
                ' and QuasiSteadyOC show "Startup", and QuasiSteadyFC shows "None". For
                ' UseForceTransient, the text depends on whether ControlType is VariableSpeed.
                Select Case TransientModel
                    Case PumpTransientMethodEnum.NoTransientModeling
                        vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Type", "None", 0, 189, "", False, "")
                    Case PumpTransientMethodEnum.UseForceTransient
                        If ControlType = PumpCtrlTypeEnum.VariableSpeed Then
                            vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Type", "Speed vs. Time", 0, 189, "", False, "")
                        Else 'transient control
                            vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Type", "Setpoint vs. Time", 0, 189, "", False, "")
                        End If
                    Case PumpTransientMethodEnum.UseTripCurve
                        vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Type", "Trip", 0, 189, "", False, "")
                    Case PumpTransientMethodEnum.UseInterpolatedTripCurve
                        vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Type", "Trip", 0, 189, "", False, "")
                    Case PumpTransientMethodEnum.UsePerformanceCurve
                        vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Type", "Speed vs. Time", 0, 189, "", False, "")
                    Case PumpTransientMethodEnum.UseFourQuadrantCurve
                        vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Type", "Startup", 0, 189, "", False, "")
                    Case PumpTransientMethodEnum.QuasiSteadyOC
                        vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Type", "Startup", 0, 189, "", False, "")
                    Case PumpTransientMethodEnum.QuasiSteadyFC
                        vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Type", "None", 0, 189, "", False, "")
                End Select
            End If
            'rotating inertia
            If UnitsExist(InertiaUnits) Then
                ' The inertia is shown with the inertia display unit for InertiaUnits. Missing
                ' units show Unspecified.
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Rotating Interia", ToSTR(Inertia) & " " & GetCustomDisplayUnit(cus_Inertia, InertiaUnits), 0, 161, "", False, "")
            Else
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Rotating Interia", UnspecifiedText, 0, 161, "", False, "")
            End If

            'event parameters
            If mvarEventParameter(0) < 0 Then
                ' The sign is tested on the backing array mvarEventParameter, while the text comes
                ' from the EventParameter property. A negative entry shows "Undefined" instead of
                ' calling GetEventText.
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "First Event", "Undefined", 0, 148, "", False, "")
            Else
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "First Event", Junction_Mod.GetEventText(EventParameter(0), False), 0, 148, "", False, "")
            End If
            If mvarEventParameter(1) < 0 Then
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Second Event", "Undefined", 0, 149, "", False, "")
            Else
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Second Event", Junction_Mod.GetEventText(EventParameter(1), False), 0, 149, "", False, "")
            End If

            'transient start time:
            Select Case AbsoluteTime
                Case TransientEventInitEnum.StartTime
                    ' Only the four listed AbsoluteTime values add an initiation row. Any other
                    ' value adds nothing.
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Start Time", 0, 147, "", False, "")
                Case TransientEventInitEnum.SingleEvent
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Single Event", 0, 147, "", False, "")
                Case TransientEventInitEnum.CyclicDualEvents
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Cyclic Dual Events", 0, 147, "", False, "")
                Case TransientEventInitEnum.SequentialDualEvents
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Sequential Dual Events", 0, 147, "", False, "")
            End Select

            'transient data (1 & 2)
            If mvarTransientData(0).YDataVaries(1) Then
                ' YDataVaries(1) on each transient data entry alone decides between "Apply New
                ' Transient Data" and "None".
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "First Transient Data", "Apply New Transient Data", 0, 142, "", False, "")
            Else
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "First Transient Data", "None", 0, 142, "", False, "")
            End If

            If mvarTransientData(1).YDataVaries(1) Then
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Second Transient Data", "Apply New Transient Data", 0, 143, "", False, "")
            Else
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Second Transient Data", "None", 0, 143, "", False, "")
            End If
            If (mvarRepeatTransient(0) Or mvarRepeatTransient(1)) Then
                ' One row covers both repeat flags. Either flag set gives "Yes", and Or evaluates
                ' both of them.
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Repeat Transient", "Yes", 0, 146, "", False, "")
            Else
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Repeat Transient", "No", 0, 146, "", False, "")
            End If
            'special conditions
            Select Case TransientSpecialCondition
                Case TransientSpecialConditionEnum.NormalTransient
                    ' TransientSpecialCondition belongs to the pump's transient settings, unlike
                    ' the Special Condition row below, which is read from Parent.
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "None", 0, 145, "", False, "")
                Case TransientSpecialConditionEnum.IgnoreTransient
                    vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "Ignore Transient Data", 0, 145, "", False, "")
            End Select
        End If

        ' The order of this header and the next call sets the grid layout. The common junction
        ' rows land right after the Optional header and before the Special Condition row.
        vGridExists = CommonControls.AddCheckBoxGridHeaderSection(GEGrid, "Optional", 0, 0, False, False)
        ' Parent is both the object called and the argument passed, so the common rows are built
        ' from the same JunctionCommon that supplied the elevation units.
        Parent.FillEditGridJctCommon(GEGrid, Parent, False)
        ' Only the three listed SpecialCondition values add a row. Any other value leaves it out.
        Select Case Parent.SpecialCondition

            Case GlobalDeclarations.SpecialConditionEnum.None
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Special Condition", "None", 0, 101, "", False, "")
            Case GlobalDeclarations.SpecialConditionEnum.OFF
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Special Condition", "Off", 0, 101, "", False, "")
            Case GlobalDeclarations.SpecialConditionEnum.OFF_PASSFLOW
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Special Condition", "Off With Flow Through", 0, 101, "", False, "")
        End Select

        If ViscosityCorrection Then
            vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Viscosity Correction", "On", 0, 108, "", False, "")
            ' When viscosity correction is on, one of three rows follows. Zero-point-or-all-flow
            ' and the Warman method show fixed text, and any other method shows MaxEfficiencyFlow
            ' with its units.
            If MaxEfficiencyType = GlobalDeclarations.MaxEfficiencyMethodEnum.ZeroPointOrAllFlow Then
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Max. Efficiency Point", "Calculated Flow is at Max. Efficiency", 0, 109, "", False, "")
            ElseIf MaxEfficiencyType = GlobalDeclarations.MaxEfficiencyMethodEnum.WarmanMethod Then
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Pump Derating", "Warman Method", 0, 109, "", False, "")
            Else
                ' A nonzero FlowType formats the flow in the solids-fraction family, and zero
                ' formats it as volumetric flow.
                vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Max. Efficiency Point", ToSTR(MaxEfficiencyFlow) & " " & GetCustomDisplayUnit(If(FlowType <> 0, enumLibraryCategories.cus_SolidsFraction, enumLibraryCategories.cus_VolFlow), MaxEfficiencyFlowUnits), 0, 109, "", False, "")
            End If
        Else
            vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Viscosity Correction", "Off", 0, 108, "", False, "")
        End If

        ' NumPumps chooses both the label and the count. -1 to 1 is one pump, shown under
        ' "Number of Pumps", above 1 under "Number of Parallel Pumps". Below -1 it shows
        ' NumberSeriesPumps instead.
        If NumPumps >= -1 And NumPumps <= 1 Then
            ' NumPumps itself is not displayed in any of the three rows. For values from -1 to 1
            ' the count shown is NumberParallelPumps, so NumPumps = 0 still displays
            ' NumberParallelPumps.
            vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Number of Pumps", ToSTR(NumberParallelPumps), 0, 140, "", False, "")
        ElseIf NumPumps > 1 Then
            vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Number of Parallel Pumps", ToSTR(NumberParallelPumps), 0, 140, "", False, "")
        ElseIf NumPumps < -1 Then
            vGridExists = CommonControls.AddCheckBoxGridRow(GEGrid, "Number of Series Pumps", ToSTR(NumberSeriesPumps), 0, 140, "", False, "")
        End If

    End Function

End Class
