' Checks a pump junction's inputs against the current pump type, category, transient model,
' analysis type and slurry mode, and builds a list of labelled pass/fail rows for each required
' input it finds. A single function runs a fixed sequence of checks: primary pump data, then
' cylinder geometry, submerged-pump data, integral check valve, event values and operators,
' turbine or transient-model data, transient speed, viscosity correction, slurry derating, and
' finally bleed/takeoff junctions. Every row shares three pieces of class state: the counter
' mvarNumPropDefs and the parallel arrays mvarPropDefString and mvarPropDefStatus, written at the
' same index. The check also reads shared module state such as FORMMDI.AnalysisType, the
' TransientEventMod lists, Pipe_Mod, Output_Mod and SystemData, so their contents at call time
' decide which rows appear.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Friend Class Pump

#Region "Properties Problem Definition Helper Methods"
    ''' <summary>
    ''' Appends one label and status row per required input, starting after whatever count
    ''' mvarNumPropDefs already holds, because the function never resets that counter. Returns True
    ''' only when no check failed. Each row first advances mvarNumPropDefs and then writes the label
    ''' and status at that same index, which keeps the label and status arrays paired.
    ''' </summary>
    Public Function JctPropertiesOK(ByRef Parent As JunctionCommon, ByRef AllowExtendedResults As Boolean) As Boolean
        ' The result starts True, and every later assignment to it sets False. The order of the
        ' checks therefore changes only the order of the rows, never the outcome, and one failed
        ' row cannot be undone by a later pass.
        JctPropertiesOK = True
        ' AddToList records whether the curve row passed. It is reset to False just before the
        ' configuration is inspected, so an earlier call cannot leave it True.
        Dim AddToList As Boolean
        ' Cntr walks the curve-fit constants from 0 to NumCurveFitConsts - 1. CntrPData holds the
        ' index that the raw data manager returns for the configuration's data file name.
        Dim Cntr, CntrPData As Integer
        '***************************************************
        'VALIDATE CURRENTLY SELECTED PUMP  OR VALVE PROPERTES
        '***************************************************
        Select Case PumpType
            ' A curve-based pump gets a curve row, a configuration-count row for variable speed
            ' only, one reference-conditions row, and a setpoint row when a control type is set,
            ' in that order.
            Case PMP_CURVE

                ' The counter is advanced once before the label is chosen, so the turbine and pump
                ' labels both land in the same new row.
                mvarNumPropDefs = mvarNumPropDefs + 1
                ' The turbine category changes only the label. The validity rules below are the
                ' same for both labels.
                If PumpCategory = PMP_TURB Then
                    mvarPropDefString(mvarNumPropDefs) = "Standard Turbine Curve"
                Else
                    mvarPropDefString(mvarNumPropDefs) = "Pump Curve"
                End If

                AddToList = False
                ' A CurrentConfig outside 1..NumConfigs leaves AddToList False, so the curve row
                ' is invalid whatever data exists.
                If CurrentConfig > 0 And CurrentConfig <= NumConfigs Then
                    ' Every field read inside this block comes from the selected configuration,
                    ' which is why the range test above must come first.
                    With mvarPumpConfig(CurrentConfig)
                        ' CurveFitType chooses between checking a stored raw data set and checking
                        ' the fitted constants.
                        If .CurveFitType = GlobalDeclarations.CurveFitTypes.RawCurveData Then
                            ' Raw data: a data set that is found needs at least two points. A data
                            ' set that is not found (index 0 or less) is accepted only when
                            ' AllowExtendedResults is set, and then the default flow range
                            ' applies.
                            CntrPData = ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName)
                            ' A found data set with one point leaves the row invalid, and one with
                            ' two or more points passes.
                            If CntrPData > 0 Then
                                If ComponentData.RawDataManager(CntrPData).NumDataPoints > 1 Then AddToList = True
                            Else
                                If AllowExtendedResults Then AddToList = True 'Use default flow range
                            End If
                        Else
                            ' Fitted curve: valid as soon as any constant is nonzero. For example,
                            ' constants (0, 0, 0) fail and (0, 5, 0) pass.
                            For Cntr = 0 To .NumCurveFitConsts - 1
                                ' If NumCurveFitConsts is zero, the loop body never runs and the
                                ' curve row stays invalid.
                                If .CurveFitConstant(Cntr) <> 0 Then
                                    AddToList = True
                                    ' Leaving at the first nonzero constant is enough, because one
                                    ' nonzero constant already decides the row.
                                    Exit For
                                End If
                            Next
                        End If
                    End With
                End If
                ' This is the only place where AddToList is turned into the curve row's status
                ' and, on failure, into the function result.
                If AddToList = False Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                End If

                ' A variable-speed pump needs at least CFG_MIN configurations.
                If PumpCategory = PMP_VSD Then
                    ' This row exists only for the variable-speed category. Other curve pumps skip
                    ' it, and the next row takes the following index.
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Number of Configurations"
                    ' The comparison is strict. For example, NumConfigs equal to CFG_MIN passes,
                    ' while one fewer fails.
                    If NumConfigs < CFG_MIN Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                    End If
                End If

                'DV_SV- For a variable speed pump and variable speed pump curves in engineering mode, the reference inlet pressure and 
                'temperature can be specified- just like a simple analysis pump.
                mvarNumPropDefs = mvarNumPropDefs + 1
                ' The counter is advanced once before this three-way branch, so exactly one
                ' reference row is added. A transient-slurry pressure type is tested first and
                ' wins over the variable-speed category.
                If PressureType = cngTRANSIENTSLURRY Then
                    mvarPropDefString(mvarNumPropDefs) = "Reference Inlet Conditions"

                    ' Only ISO and UserSpecified write a status for this row.
                    Select Case RefInletConditionsType
                        ' ISO reference conditions need no further input, so the row passes
                        ' outright.
                        Case Is = GlobalDeclarations.refInletConditionsEnum.ISO
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID

                        Case Is = GlobalDeclarations.refInletConditionsEnum.UserSpecified
                            ' User-specified reference conditions need a positive pressure and a
                            ' positive temperature, each with units. A zero or negative
                            ' temperature value is rejected.
                            If (RefInletPressure <= 0) Or (RefInletPressureUnits = "") Or (RefInletTemperature <= 0) Or (RefInletTemperatureUnits = "") Then
                                ' A single missing or non-positive part fails the whole row. For
                                ' example, a positive pressure with units but an empty temperature
                                ' unit string fails.
                                JctPropertiesOK = False
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                            Else
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                            End If
                    End Select
                ElseIf PumpCategory = PMP_VSD Then
                    ' A variable-speed pump outside transient-slurry mode always gets the
                    ' user-specified check here, whatever RefInletConditionsType holds.
                    mvarPropDefString(mvarNumPropDefs) = "Reference Inlet Conditions"

                    ' This uses the same four-part test as the user-specified case above: positive
                    ' pressure, pressure units, positive temperature and temperature units.
                    If (RefInletPressure <= 0) Or (RefInletPressureUnits = "") Or (RefInletTemperature <= 0) Or (RefInletTemperatureUnits = "") Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                    End If

                    'DV_SV 
                Else
                    ' Every other curve pump, whether standard or turbine, gets a reference
                    ' density row instead of reference inlet conditions.
                    mvarPropDefString(mvarNumPropDefs) = "Reference Density"

                    ' Only the three listed density choices write a status for this row.
                    ' NoCorrection and WaterAtSTP need no further input.
                    Select Case RefDensityType
                        Case Is = GlobalDeclarations.refdensityEnum.NoCorrection
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID

                        Case Is = GlobalDeclarations.refdensityEnum.WaterAtSTP
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID

                        Case Is = GlobalDeclarations.refdensityEnum.UserSpecified
                            ' User density must be positive and carry units.
                            If (RefDensityUserValue <= 0) Or (RefDensityUserUnits = "") Then
                                JctPropertiesOK = False
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                            Else
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                            End If

                    End Select
                End If


                ' Only the setpoint units are checked, not the setpoint value.
                If mvarControlType > 0 Then
                    ' Any positive mvarControlType adds the setpoint row. Zero or a negative value
                    ' adds nothing.
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Control Setpoint"
                    If ControlUnits = "" Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                    End If
                End If
            ' The two flow-rate types share the flow check here and get operating speed and
            ' cylinder rows in the second Select Case on PumpType.
            Case PMP_PFR, PMP_QFR
                ' The standard category always uses the fixed-flow label. Other categories pick
                ' their label from PD_FlowrateType.
                If PumpCategory = PMP_STD Then
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Fixed Flow"
                    ' Only zero is rejected here, so a negative flow passes this check.
                    If DesignFlowHeadUnits = "" Or DesignFlowHead = 0 Then
                        ' Either an empty unit string or an exact zero is enough to fail. For
                        ' example, 100 with units passes, while 0 with units fails.
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                    End If
                Else
                    ' cngSTEADYFLOWCONTROL asks for a steady flow rate. Every other flow-rate type
                    ' is labelled as an average flow rate, but the rule is the same.
                    Select Case PD_FlowrateType
                        ' The steady-flow-control type uses the same rule as the fixed-flow row
                        ' and differs only in its label.
                        Case cngSTEADYFLOWCONTROL
                            mvarNumPropDefs = mvarNumPropDefs + 1
                            mvarPropDefString(mvarNumPropDefs) = "Steady Flow Rate"
                            If DesignFlowHeadUnits = "" Or DesignFlowHead = 0 Then
                                JctPropertiesOK = False
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                            Else
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                            End If

                        ' Every other PD_FlowrateType value, including the 1 and 2 tested later
                        ' for geometry, lands here with the average-flow label.
                        Case Else
                            mvarNumPropDefs = mvarNumPropDefs + 1
                            mvarPropDefString(mvarNumPropDefs) = "Average Flow Rate"
                            If DesignFlowHeadUnits = "" Or DesignFlowHead = 0 Then
                                JctPropertiesOK = False
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                            Else
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                            End If
                    End Select
                End If
            ' Pressure-rise and head-rise types share one row. As with flow, only an exact zero
            ' value or empty units fails, so -10 with units passes.
            Case PMP_PRC, PMP_HEAD
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Fixed Pressure/Head Rise"
                If DesignFlowHeadUnits = "" Or DesignFlowHead = 0 Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                End If
            ' Only the value of the fixed ratio is checked. No unit string is read for this row.
            Case PMP_COMPFIXED
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Fixed Compression Ratio"
                ' A compression or pressure ratio must be strictly positive.
                If DesignFlowHead <= 0 Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                End If
            ' The variable-ratio type uses the same strictly-positive rule as the fixed ratio,
            ' under a different label.
            Case PMP_COMPVAR
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Pressure Ratio"
                If DesignFlowHead <= 0 Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                End If
        End Select

        'DV_SV 
        Select Case PumpType
            ' This second pass over PumpType appends geometry rows after the primary row. Types
            ' not listed here add nothing.
            Case PMP_PFR, PMP_QFR
                ' Flow-rate type 1 needs only an operating speed. Type 2 also needs bore, stroke
                ' and rod length units. Any other type adds no rows here.
                If PD_FlowrateType = 1 Then
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Operating Speed"

                    ' The speed row rejects zero and negative values. The bore, stroke and rod
                    ' rows that follow check only their unit strings.
                    If PD_SpeedRPM <= 0 Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                    End If
                ElseIf PD_FlowrateType = 2 Then
                    ' Type 2 repeats the speed row from type 1 and then adds the three cylinder
                    ' dimension rows in a fixed order.
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Operating Speed"

                    If PD_SpeedRPM <= 0 Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                    End If

                    ' Bore, stroke and rod length are validated by their units alone, and their
                    ' values are not read.
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Bore"

                    If PD_BoreUnits = "" Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                    End If

                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Stroke"

                    If PD_StrokeUnits = "" Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                    End If

                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Rod Length"

                    If PD_RodLengthUnits = "" Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                    End If
                End If
            ' PMP_PRC always needs the full cylinder geometry. PMP_HEAD shares the fixed pressure
            ' check above but adds nothing here.
            Case PMP_PRC
                ' The pressure-controlled type gets the speed and cylinder rows without any
                ' PD_FlowrateType test, unlike the flow-rate types above.
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Operating Speed"

                If PD_SpeedRPM <= 0 Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                End If

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Bore"

                If PD_BoreUnits = "" Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                End If

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Stroke"

                If PD_StrokeUnits = "" Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                End If

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Rod Length"

                If PD_RodLengthUnits = "" Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                End If

                ' Double-acting cylinders add rod diameter and crank-end clearance, and the
                ' clearance row below is relabelled as head-end clearance.
                If PD_CylindersAreDoubleActing = True Then
                    ' These two extra rows come before the clearance row, so double-acting
                    ' cylinders shift the index of every later row by two.
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Rod Diameter"

                    If PD_RodDiameterUnits = "" Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                    End If

                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Crank End Clearance"

                    ' The crank-end clearance has its own unit field, separate from the one
                    ' checked for the head-end or single-acting clearance.
                    If PD_CrankEndClearanceVolumeUnits = "" Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                    End If
                End If

                ' The clearance row is added for both cylinder kinds. Only its label depends on
                ' PD_CylindersAreDoubleActing.
                mvarNumPropDefs = mvarNumPropDefs + 1
                If PD_CylindersAreDoubleActing = False Then
                    mvarPropDefString(mvarNumPropDefs) = "Cylinder Clearance"
                Else
                    mvarPropDefString(mvarNumPropDefs) = "Head End Clearance"
                End If

                ' Both clearance labels read PD_ClearanceVolumeUnits, so a double-acting cylinder
                ' needs units both here and on the crank-end row.
                If PD_ClearanceVolumeUnits = "" Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                End If

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Crankshaft Phase Shift"

                ' Angles are rejected only when negative, so zero is accepted. No upper limit is
                ' checked.
                If PD_InitialCrankAngleOffset < 0 Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                End If

                ' The four valve-angle rows are always added, in the order suction opening,
                ' suction closing, discharge opening, discharge closing. Each angle is tested on
                ' its own against zero.
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Suction Opening Crank Angle"

                If SuctionValve_OpeningAngle < 0 Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                End If

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Suction Closing Crank Angle"

                If SuctionValve_ClosingAngle < 0 Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                End If

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Discharge Valve Opening Crank Angle"

                If DischargeValve_OpeningAngle < 0 Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                End If

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Discharge Valve Closing Crank Angle"

                If DischargeValve_ClosingAngle < 0 Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                End If
                'DV_SV 
        End Select

        ' Any submerged model other than NotModeled adds a single row that can collect up to three
        ' unit checks.
        If SubmergedPump <> GlobalDeclarations.SubmergedPumpModels.NotModeled Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Submerged Pump Data"

            ' Only this check writes a valid status. The depth and temperature checks that follow
            ' can only overwrite it with invalid.
            If SubmergedPumpPressureUnits = "" Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
            Else
                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
            End If

            ' The depth and temperature checks below share the same "Submerged Pump Data" row. A
            ' later valid check leaves the row invalid if an earlier one failed.
            If SubmergedPumpSurfaceType = GlobalDeclarations.SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then
                ' Depth units are read only for the surface-conditions surface type. Other surface
                ' types skip the depth check.
                If SubmergedPumpDepthUnits = "" Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                End If
            End If

            ' The temperature check depends on the module-wide heat-transfer setting, not on the
            ' pump. For example, with heat transfer off, an empty temperature unit string is
            ' ignored.
            If Output_Mod.IsHeatTransferModeled = True Then
                If SubmergedPumpTemperatureUnits = "" Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                End If
            End If
        End If

        ' An integral check valve needs units for both closure velocity and re-open pressure
        ' difference. Only the units are checked.
        If IntegralCheckValve = True Then
            ' The two check-valve rows are always added together, closure velocity first and then
            ' re-open pressure.
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Check Valve Closure Velocity"
            If CloseVelocityUnits = "" Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
            Else
                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
            End If
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Check Valve Re-open Delta Pressure"
            If DeltaPressureUnits = "" Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
            Else
                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
            End If
        End If

        ' Event-driven transient models get event rows from two blocks that list the same models.
        ' All value rows come before all operator rows, so the row order is first value, second
        ' value, first operator, second operator.
        Select Case TransientModel
            Case PMP_PLANT_INT_SHUT_OFF,
                PMP_PLANT_EMPT_FILL,
                PMP_USER_SPEED_VS_DIS,
                PMP_EMPT_FILL,
                PMP_SLAVE,
                PMP_FAULT,
                PMP_PLANT_EMPT_FILL_NEW

                '****************Event Value
                Select Case AbsoluteTime
                    ' Only the relative and absolute event-time settings add a first-event value
                    ' row. Any other AbsoluteTime value adds none here.
                    Case cngRELATIVEEVENTTIME, cngABSOLUTEEVENTTIME
                        ' This compares against enum order: only first-event parameters whose type
                        ' sorts at or before Speed in parameterEnumType need value units.
                        ' Reordering that enum changes which events are checked.
                        If Pipe_Mod.EventParameterType(EventParameter(GlobalDeclarations.eventNumberEnumType.FirstEvent)) <= GlobalDeclarations.parameterEnumType.Speed Then
                            ' A relative event time has a single event, labelled "Event Value". An
                            ' absolute time has first and second events, and the second is checked
                            ' in the next block.
                            If AbsoluteTime = cngRELATIVEEVENTTIME Then
                                mvarNumPropDefs = mvarNumPropDefs + 1
                                mvarPropDefString(mvarNumPropDefs) = "Event Value"
                            Else
                                mvarNumPropDefs = mvarNumPropDefs + 1
                                mvarPropDefString(mvarNumPropDefs) = "First Event Value"
                            End If

                            ' Units are looked up by event number, so the first and second events
                            ' each carry their own unit string.
                            If EventValueUnits(GlobalDeclarations.eventNumberEnumType.FirstEvent) = "" Then
                                JctPropertiesOK = False
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                            Else
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                            End If
                        End If
                End Select
                '****************Event Value Continued
                Select Case AbsoluteTime
                    ' The second event exists only for absolute event time. It uses the same
                    ' enum-order test on its own parameter type.
                    Case cngABSOLUTEEVENTTIME
                        If Pipe_Mod.EventParameterType(EventParameter(GlobalDeclarations.eventNumberEnumType.SecondEvent)) <= GlobalDeclarations.parameterEnumType.Speed Then
                            mvarNumPropDefs = mvarNumPropDefs + 1
                            mvarPropDefString(mvarNumPropDefs) = "Second Event Value"

                            ' This mirrors the first-event check but uses the second event's unit
                            ' string.
                            If EventValueUnits(GlobalDeclarations.eventNumberEnumType.SecondEvent) = "" Then
                                JctPropertiesOK = False
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                            Else
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                            End If
                        End If
                End Select
        End Select

        ' This list of models must match the value block above, or a model could gain value rows
        ' without operator rows, or the reverse.
        Select Case TransientModel
            Case PMP_PLANT_INT_SHUT_OFF,
                                PMP_PLANT_EMPT_FILL,
                                PMP_USER_SPEED_VS_DIS,
                                PMP_EMPT_FILL,
                                PMP_SLAVE,
                                PMP_FAULT,
                                PMP_PLANT_EMPT_FILL_NEW

                Select Case AbsoluteTime
                    Case cngRELATIVEEVENTTIME, cngABSOLUTEEVENTTIME
                        ' The counter is advanced in both branches, so either label fills the same
                        ' single operator row.
                        If AbsoluteTime = cngRELATIVEEVENTTIME Then
                            mvarNumPropDefs = mvarNumPropDefs + 1
                            mvarPropDefString(mvarNumPropDefs) = "Event Operator"
                        Else
                            mvarNumPropDefs = mvarNumPropDefs + 1
                            mvarPropDefString(mvarNumPropDefs) = "First Event Operator"
                        End If

                        ' An operator equal to cngOPERATOR_EQUAL_TO, or a negative operator,
                        ' fails. Operators are checked whatever the event parameter type, unlike
                        ' event values.
                        If EventOperator(GlobalDeclarations.eventNumberEnumType.FirstEvent) = cngOPERATOR_EQUAL_TO Or EventOperator(GlobalDeclarations.eventNumberEnumType.FirstEvent) < 0 Then
                            ' An operator equal to cngOPERATOR_EQUAL_TO fails, and so does any
                            ' negative operator. Zero and every other positive value pass.
                            JctPropertiesOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                        End If
                End Select
                Select Case AbsoluteTime
                    Case cngABSOLUTEEVENTTIME
                        ' The second operator row is added for every absolute-time event, whatever
                        ' the second event's parameter type.
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "Second Event Operator"

                        ' This is the same rule as the first operator, applied to the second
                        ' event.
                        If EventOperator(GlobalDeclarations.eventNumberEnumType.SecondEvent) = cngOPERATOR_EQUAL_TO Or EventOperator(GlobalDeclarations.eventNumberEnumType.SecondEvent) < 0 Then
                            JctPropertiesOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                        End If
                End Select


                'CAV-252 Event Parameter = Boolean Multi-Condition
                If AbsoluteTime >= 1 And EventParameter(GlobalDeclarations.eventNumberEnumType.FirstEvent) = GlobalDeclarations.parameterEnumType.BooleanMultiCondition Then
                    ' The guard above compares AbsoluteTime numerically with 1 rather than with
                    ' the named constants. Inside it, relative event time takes the plain label
                    ' and any other value takes the first-event label.
                    If AbsoluteTime = cngRELATIVEEVENTTIME Then
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "Multi-Condition Operator"
                    Else
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "First Event Multi-Condition Operator"
                    End If

                    ' The row passes unless a sub-event below uses equal-to. A zero or negative
                    ' operator skips the multi-condition lookup.
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                    ' EventOperator here doubles as the number of a multi-condition entry, and it
                    ' feeds the lookup key below.
                    If Me.EventOperator(GlobalDeclarations.eventNumberEnumType.FirstEvent) > 0 Then

                        ' The lookup key is "M" followed by the operator number padded to three
                        ' digits. For example, operator 7 gives "M007" and operator 42 gives
                        ' "M042". If the key is absent, the row stays valid.
                        If TransientEventMod.TransientEventMultiConditionList.ContainsKey($"M{Format(Me.EventOperator(GlobalDeclarations.eventNumberEnumType.FirstEvent), "000")}") Then

                            ' Item is reached only after ContainsKey has confirmed the identical
                            ' key string, so this lookup finds an entry.
                            Dim multiCondition As TransientEventMultiCondition = TransientEventMod.TransientEventMultiConditionList.Item($"M{Format(Me.EventOperator(GlobalDeclarations.eventNumberEnumType.FirstEvent), "000")}")

                            ' The first event that uses the equal-to operator marks the row
                            ' invalid and ends the walk, and the return value is then False.
                            For Each anEvent As String In multiCondition.Events

                                ' Each name in the condition's Events is looked up in the
                                ' simple-event list. For example, with events A (greater-than), B
                                ' (equal-to) and C, A sets the row valid, B sets it invalid and
                                ' stops the loop, and C is never read.
                                If TransientEventMod.TransientEventSimpleList.Item(anEvent).Data.EventOperator = operatorEnum.operatorEqualTo Then
                                    JctPropertiesOK = False
                                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                                    Exit For
                                Else
                                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                                End If

                            Next

                        End If

                    End If


                End If


                'CAV-252 Event Parameter = Boolean Multi-Condition
                If AbsoluteTime >= 2 And EventParameter(GlobalDeclarations.eventNumberEnumType.SecondEvent) = GlobalDeclarations.parameterEnumType.BooleanMultiCondition Then
                    ' The second multi-condition row needs AbsoluteTime of 2 or more, again tested
                    ' numerically, and a second-event parameter of BooleanMultiCondition.
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Second Event Multi-Condition Operator"

                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                    ' This mirrors the first-event walk using the SecondEvent operator: a
                    ' non-positive operator or a missing key leaves the row valid.
                    If Me.EventOperator(GlobalDeclarations.eventNumberEnumType.SecondEvent) > 0 Then

                        If TransientEventMod.TransientEventMultiConditionList.ContainsKey($"M{Format(Me.EventOperator(GlobalDeclarations.eventNumberEnumType.SecondEvent), "000")}") Then

                            Dim multiCondition As TransientEventMultiCondition = TransientEventMod.TransientEventMultiConditionList.Item($"M{Format(Me.EventOperator(GlobalDeclarations.eventNumberEnumType.SecondEvent), "000")}")

                            For Each anEvent As String In multiCondition.Events

                                ' As with the first event, the first sub-event that uses equal-to
                                ' marks the row invalid and fails the whole check.
                                If TransientEventMod.TransientEventSimpleList.Item(anEvent).Data.EventOperator = operatorEnum.operatorEqualTo Then
                                    JctPropertiesOK = False
                                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                                    Exit For
                                Else
                                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                                End If

                            Next

                        End If

                    End If


                End If

        End Select


        ' Turbine branch. Rated speed and inertia are required only for a transient water-hammer
        ' analysis, and in any other analysis type those rows are marked valid regardless of their
        ' values.
        If PumpCategory = PMP_TURB Then
            'SSL PAT Dynamic
            mvarNumPropDefs = mvarNumPropDefs + 1
            ' The turbine branch replaces the rated-speed, inertia, power and four-quadrant checks
            ' that the Else branch gives to pumps.
            mvarPropDefString(mvarNumPropDefs) = "Rated Turbine Speed"

            ' AndAlso means RatedSpeed is read only in a transient water-hammer analysis. For
            ' example, a steady analysis with RatedSpeed 0 still marks the row valid.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH AndAlso RatedSpeed <= 0 Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
            Else
                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
            End If

            'SSL PAT Dynamic
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Rotating Inertia"

            ' Inertia uses the same analysis-type gate but checks only that a unit string is
            ' present.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH AndAlso InertiaUnits = "" Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
            Else
                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
            End If

            ' Power data is required for a turbine in every analysis type. CurrentConfig = 0 is
            ' treated as no configuration selected.
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Power Data"
            ' A CurrentConfig of zero fails the row. Any other value is used directly to index
            ' mvarPumpConfig.
            If CurrentConfig = 0 Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
            Else
                ' The row passes only when the selected configuration reports that efficiency data
                ' exists.
                If mvarPumpConfig(CurrentConfig).EfficiencyDataExists = False Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                End If
            End If

            'SSL PAT Dynamic
            'SSL is not enabled with a PAT
            If SSLEnabled Then
                ' When SSLEnabled is set, this row is always invalid and fails the check. No
                ' turbine input can make it pass.
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "PAT Incompatible with SSL"
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
            End If

        Else
            '***************************
            Select Case TransientModel
                ' The rated-speed row is required for these six transient models. Slave, fault and
                ' other models skip it.
                Case PMP_PLANT_TRIP,
                            PMP_NORMAL_SPIN_DOWN,
                            PMP_PLANT_EMPT_FILL,
                            PMP_USER_SPEED_VS_DIS,
                            PMP_EMPT_FILL, PMP_SPIN_REVERSE
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Rated Speed"
                    ' Zero and negative rated speeds both fail.
                    If RatedSpeed <= 0 Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                    End If
            End Select

            '***************************************************
            Select Case TransientModel
                ' This is the same list of models as above, now deciding the inertia row and the
                ' efficiency/power rows.
                Case PMP_PLANT_TRIP,
                            PMP_NORMAL_SPIN_DOWN,
                            PMP_PLANT_EMPT_FILL,
                            PMP_USER_SPEED_VS_DIS,
                            PMP_EMPT_FILL, PMP_SPIN_REVERSE
                    ' Empty/fill and spin-reverse models do not ask for rotating inertia in this
                    ' branch.
                    If TransientModel <> PMP_PLANT_EMPT_FILL Then
                        ' Only PMP_PLANT_EMPT_FILL and PMP_SPIN_REVERSE are skipped by these two
                        ' tests. PMP_EMPT_FILL still gets the inertia row.
                        If TransientModel <> PMP_SPIN_REVERSE Then
                            mvarNumPropDefs = mvarNumPropDefs + 1
                            mvarPropDefString(mvarNumPropDefs) = "Rotating Inertia"
                            If InertiaUnits = "" Then
                                JctPropertiesOK = False
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                            Else
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                            End If
                        End If
                    End If


                    ' These two rows are marked invalid without setting the return value to False,
                    ' so they show in the list but do not fail the check by themselves.
                    If PumpType >= CNG_PUMPFLAG_CURVES Then
                        ' PumpType is compared numerically against CNG_PUMPFLAG_CURVES, so every
                        ' type at or above that value takes this branch.
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "Pump Curve"
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID

                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "Efficiency/Power Data"
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                        '***************************************************
                        'MAY 2023 Pump Request
                    Else
                        ' Types below the threshold get a single efficiency/power row. Its label
                        ' can be rewritten below to give the reason for failure.
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "Efficiency/Power Data"
                        ' As in the turbine branch, a CurrentConfig of zero fails without reading
                        ' any configuration.
                        If CurrentConfig = 0 Then
                            JctPropertiesOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                        Else
                            If mvarPumpConfig(CurrentConfig).EfficiencyDataExists = False Then
                                JctPropertiesOK = False
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                                ' For trip and empty/fill models the label names power data alone.
                                ' Other models keep the combined efficiency/power label.
                                Select Case TransientModel
                                    ' The empty Case Else leaves the combined efficiency/power
                                    ' label in place for every other model.
                                    Case PMP_PLANT_TRIP, PMP_PLANT_EMPT_FILL
                                        mvarPropDefString(mvarNumPropDefs) = "Power Data"
                                    Case Else
                                End Select
                            Else
                                ' With efficiency data, a trip or an empty/fill start passes
                                ' only in a steady analysis. Every other analysis type fails it
                                ' and rewrites the label to give the reason.
                                If TransientModel = PMP_PLANT_TRIP And PowerType = cngPUMP_PWR_CONSTANT Then
                                    ' The steady-only rule applies only when PowerType is
                                    ' cngPUMP_PWR_CONSTANT. For example, a trip with constant
                                    ' power passes in a steady analysis but fails, with the longer
                                    ' label, in a transient one.
                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                                    Else
                                        JctPropertiesOK = False
                                        mvarPropDefString(mvarNumPropDefs) = "Power Data (Efficiency data is not allowed for a pump trip when using a Standard Pump Curve)"
                                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                                    End If
                                ElseIf TransientModel = PMP_PLANT_EMPT_FILL And PowerType = cngPUMP_PWR_CONSTANT Then
                                    ' This applies the same steady-only rule to the plant
                                    ' empty/fill model, with its own failure label.
                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                                    Else
                                        JctPropertiesOK = False
                                        mvarPropDefString(mvarNumPropDefs) = "Power Data (Efficiency data is not allowed for a pump startup when using a Standard Pump Curve)"
                                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                                    End If
                                Else
                                    ' Any other combination of model and power type with
                                    ' efficiency data present passes.
                                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                                End If
                            End If
                        End If


                        'SSL PAT Dynamic
                    End If

                    If PumpCategory = PMP_TURB Then  'SSL PAT Dynamic
                        If PowerType = cngPUMP_EFF_CURVE Then  'SSL PAT Dynamic
                            JctPropertiesOK = False
                            mvarPropDefString(mvarNumPropDefs) = "Power Data (Efficiency data is not allowed for a pump when using it as a turbine)"
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                        End If
                    End If


            End Select
            '***************************************************
            Select Case TransientModel
                ' Trip and normal spin-down need restart data only when AbsoluteTime is 2 or more.
                ' Smaller values add no restart rows.
                Case PMP_PLANT_TRIP, PMP_NORMAL_SPIN_DOWN
                    ' A restart event needs an AbsoluteTime of 2 or more. The speed vs. torque
                    ' table must then have at least two points.
                    If AbsoluteTime >= 2 Then
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "Speed vs. Torque data for restart event"
                        ' Zero or one point in the normal-operation transient data fails, and two
                        ' or more points pass.
                        If mvarTransientData(GlobalDeclarations.runmodeEnumType.normalop).NumDataPoints <= 1 Then
                            JctPropertiesOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                        End If
                        ' Starting to synchronous motor speed also needs a positive motor speed.
                        If StartupSpeedType = cngSPEEDTOSYNCMOTOR Then
                            ' A synchronous-motor start adds a speed row right after the torque
                            ' row. Zero and negative speeds fail.
                            mvarNumPropDefs = mvarNumPropDefs + 1
                            mvarPropDefString(mvarNumPropDefs) = "Synchronous Motor Speed"
                            If SynchronousMotorSpeedRPM <= 0 Then
                                JctPropertiesOK = False
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                            Else
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                            End If
                        End If
                    End If
                ' These two models always need speed vs. torque data, with no AbsoluteTime gate.
                Case PMP_EMPT_FILL, PMP_SPIN_REVERSE
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Speed vs. Torque data"

                    If mvarTransientData(GlobalDeclarations.runmodeEnumType.normalop).NumDataPoints <= 1 Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                    End If

                    ' This is the same synchronous-motor check as in the restart case, placed
                    ' after this torque row.
                    If StartupSpeedType = cngSPEEDTOSYNCMOTOR Then
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "Synchronous Motor Speed"
                        If SynchronousMotorSpeedRPM <= 0 Then
                            JctPropertiesOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                        End If
                    End If
            End Select
            '***************************************************
            Select Case TransientModel
                ' Normal spin-down needs both this row and the restart rows above when
                ' AbsoluteTime is 2 or more.
                Case PMP_NORMAL_SPIN_DOWN, PMP_SLAVE, PMP_SPIN_REVERSE, PMP_FAULT
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Four Quad Data"
                    ' Four-quadrant data needs at least two points. Zero or one point fails.
                    If FourQuadData.NumDataPoints <= 1 Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                    End If
            End Select
            '***************************************************
        End If

        ' This check sits outside the turbine branch, so it applies to turbines and pumps alike.
        If TransientModel = PMP_USER_SPEED_VS_DIS Or TransientModel = PMP_SLAVE Then
            ' A steady analysis adds no transient speed row. Every other analysis type adds it.
            If FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeSteady Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                ' Only the label differs between turbines and pumps. The data source and rule are
                ' the same.
                If PumpCategory = PMP_TURB Then
                    mvarPropDefString(mvarNumPropDefs) = "Transient Turbine Speed"
                Else
                    mvarPropDefString(mvarNumPropDefs) = "Transient Pump Speed"
                End If
                ' Transient speed data needs only one point here, unlike the speed vs. torque and
                ' four-quadrant checks, which need at least two.
                If mvarTransientData(GlobalDeclarations.runmodeEnumType.normalop).NumDataPoints <= 0 Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                End If
            End If
        End If

        ' The user-defined rated speed is needed only when this viscosity correction is chosen and
        ' MaxEfficiencyType is not cngSUCTION_VACUUM_BUBBLE_GEN.
        If ViscosityCorrection = GlobalDeclarations.ViscosityCorrectionTypes.User_Defined_SSL_Viscosity And MaxEfficiencyType <> cngSUCTION_VACUUM_BUBBLE_GEN Then
            ' The row label marks this rated speed as belonging to viscosity correction, separate
            ' from the transient rated speed checked earlier.
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "User-defined Rated Speed (Viscosity Correction)"

            ' Zero and negative speeds both fail.
            If RatedPumpSpeedRPM <= 0 Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
            Else
                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
            End If
        End If

        ' Derating inputs apply only in settling or Jalbelia slurry mode.
        If SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Or SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeJalbelia Then
            ' The three MLSV and head-list methods share the impeller-size and efficiency rows.
            ' The user-defined method has its own factor row. Any other method adds no rows.
            Select Case SlurryDerateMethod
                Case Is = SminDeratingMethods.NormalMLSV_Derating, SminDeratingMethods.NewMLSV_Derating, SminDeratingMethods.HydraulicHeadList_Newtonian_Derating
                    ' With SlurryDerateImpellerLink = 1, the derating impeller size is always
                    ' required. Otherwise it is required only when there are no configurations, or
                    ' when the current configuration has no impeller diameter units.
                    If SlurryDerateImpellerLink = 1 Then
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "Slurry De-Rating Impeller Size"

                        ' As with the flow rows, only an exact zero or empty units fails the
                        ' impeller size, so a negative size with units passes.
                        If SlurryDerateImpellerSizeUnits = "" Or SlurryDerateImpellerSize = 0 Then
                            JctPropertiesOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                        End If
                    Else
                        ' With no configurations the impeller size must come from the derating
                        ' input itself, and the label says how to supply it from a curve instead.
                        If NumConfigs = 0 Then
                            mvarNumPropDefs = mvarNumPropDefs + 1
                            mvarPropDefString(mvarNumPropDefs) = "Slurry De-Rating Impeller Size (Need to Use Add Pump Curve With Multiple Configurations Option)"

                            If SlurryDerateImpellerSizeUnits = "" Or SlurryDerateImpellerSize = 0 Then
                                JctPropertiesOK = False
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                            Else
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                            End If

                        ElseIf mvarPumpConfig(CurrentConfig).ImpellerDiaUnits = "" Then
                            ' When the current configuration does have impeller-diameter units, no
                            ' impeller row is added at all.
                            mvarNumPropDefs = mvarNumPropDefs + 1
                            mvarPropDefString(mvarNumPropDefs) = "Slurry De-Rating Impeller Size (Need to Use Pump Curve Multiple Configuration Option and Add Impeller Size)"

                            If SlurryDerateImpellerSizeUnits = "" Or SlurryDerateImpellerSize = 0 Then
                                JctPropertiesOK = False
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                            Else
                                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                            End If
                        End If
                    End If

                    ' Every one of the three shared methods adds the efficiency-derating row,
                    ' whether or not an impeller row was added.
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Slurry Efficiency De-Rating"

                    If SlurryEffDeratingType = 1 Then 'user input value
                        ' A user derating value must be in (0, 1]. For example, 0.85 passes, while
                        ' 0 and 1.2 fail.
                        If SlurryEffDeratingValue > 0 And SlurryEffDeratingValue <= 1 Then
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                        Else
                            JctPropertiesOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                        End If
                    Else
                        ' Any derating type other than 1 passes without its value being read.
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                    End If

                    ' Only the hydraulic-head-list method adds this extra row, after the
                    ' efficiency row.
                    If SlurryDerateMethod = SminDeratingMethods.HydraulicHeadList_Newtonian_Derating Then
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "4-Component Model Not Used"

                        ' The hydraulic head derating method is valid only when
                        ' SystemData.ViscosityData.aes equals cngKINE_SG_VISC_INPUT.
                        If SystemData.ViscosityData.aes = cngKINE_SG_VISC_INPUT Then
                            ' The row passes only when SystemData.ViscosityData.aes equals
                            ' cngKINE_SG_VISC_INPUT, whatever the pump's own inputs are.
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                        Else
                            JctPropertiesOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                        End If
                    End If
                Case Is = SminDeratingMethods.User_Defined_Slurry_Derating
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "User Defined De-Rating Factors"

                    ' CH and CQ must be positive. CE may be zero but not negative.
                    If UserPumpCH <= 0 Or UserPumpCQ <= 0 Or UserPumpCE < 0 Then
                        ' For example, CH 1.0, CQ 0.9 and CE 0 pass, while CH 0 fails.
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
                    End If
            End Select
        End If

        ' This is the last row for the variable-speed category, so it always ends that category's
        ' list.
        If PumpCategory = PMP_VSD Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Suction or Discharge Pump for Bleed/Takeoff Flow"

            ' At least one of the upstream and downstream takeoff junctions must be set (zero or
            ' more). The row fails only when both are negative.
            If Me.UpstreamJctForTakeoffCalcs < 0 And Me.DownstreamJctForTakeoffCalcs < 0 Then
                ' For example, upstream -1 with downstream 3 passes, upstream 0 with downstream -1
                ' passes, and both -1 fails.
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_INVALID
            Else
                mvarPropDefStatus(mvarNumPropDefs) = PRPDEF_VALID
            End If
        End If
    End Function
#End Region

End Class
