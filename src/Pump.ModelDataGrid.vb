' Appends one pump's values, as tab-separated text, to a StringBuilder owned by the caller, one
' group of cells per parameter number. FillJctTypeMDGrid picks the group with a large Select Case
' on ParamNum. Each cell is written as a tab followed by its text, so calls made one after another
' build up columns in ClipSB. Most branches that have nothing to show still append the same number
' of tabs as the branch that does, so later columns stay aligned from pump to pump. Values come
' from the pump's own fields and from its current entry in mvarPumpConfig; the parent junction
' supplies only one unit string.
Option Strict Off
Option Explicit On

Imports System.Math
Imports DevExpress.Charts.Model.TwoDAreaSwiftPlotDiagramMeasure
Imports DevExpress.Office.Utils
Imports DevExpress.Utils.IniFile
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraSpreadsheet.TextUtils
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports NationalInstruments.Analysis.Derivative
Imports NationalInstruments.Analysis.Math.Functions
Imports NationalInstruments.VisualBasic.Analysis.Math.ComplexMath

Partial Friend Class Pump

''' <summary>
''' Appends the cells for ParamNum to ClipSB and returns nothing. A ParamNum with no matching Case,
''' or a Case that holds only comments, appends nothing at all. ParentObj is read only by case 127,
''' and none of the ByRef arguments is reassigned here.
''' </summary>
Public Sub FillJctTypeMDGrid(ByRef ParentObj As JunctionCommon, ByRef ParamNum As Integer, ByRef ClipSB As System.Text.StringBuilder)
    ' Loop counter shared by the constraint list, the five curve-fit columns and the 28 blank
    ' reciprocating columns.
    Dim i As Integer

    ' When EXE_Mode is set, a runtime error, such as an out-of-range mvarPumpConfig or SealDrag
    ' index, skips only the failing statement and execution continues. The row may then end up
    ' with fewer cells for that group instead of raising an error.
    If EXE_Mode Then On Error Resume Next

    Select Case ParamNum

        ' Writes a single label for the kind of pump model. A PumpType outside these seven values
        ' appends no cell.
        Case 102
            Select Case PumpType
                Case PumpTypeEnum.EmpiricalCurve
                    ClipSB.Append(vbTab & "Pump Curve")
                Case PumpTypeEnum.FixedFlowRate
                    ClipSB.Append(vbTab & "Vol. Flow")
                Case PumpTypeEnum.FixedMassFlowRate
                    ClipSB.Append(vbTab & "Mass Flow")
                Case PumpTypeEnum.FixedDeltaHead
                    ClipSB.Append(vbTab & "Fixed Head Rise")
                Case PumpTypeEnum.FixedDeltaP
                    ClipSB.Append(vbTab & "Fixed Pressure Rise")
                Case PumpTypeEnum.FixedCompressionRatio
                    ClipSB.Append(vbTab & "Fixed Compresion Ratio")
                Case PumpTypeEnum.ReciprocatingPD
                    ClipSB.Append(vbTab & "Reciprocating Compressor")
            End Select

        Case 103
            ' The configuration name is shown only when PumpType is 0 and a configuration is
            ' selected, and PumpCategory 5, compared as a raw number, shows N/A instead. PumpType
            ' 0 with no configuration shows Undefined, and any other PumpType shows N/A.
            If PumpType = 0 And CurrentConfig > 0 Then
                If PumpCategory = 5 Then
                    ClipSB.Append(vbTab & "N/A")
                Else
                    ClipSB.Append(vbTab & mvarPumpConfig(CurrentConfig).ConfigName)
                End If
            Else
                If (PumpType = 0) Then
                    ClipSB.Append(vbTab & "Undefined")
                Else
                    ClipSB.Append(vbTab & "N/A")
                End If
            End If

        ' This Case holds only comments, like several later ones, so the parameter adds no cells
        ' to the row.
        Case 104
            'pump curve
            'see case 39 for impeller ratio

        Case 105
            'see config dialog
            If UnitsExist(DesignFlowHeadUnits) Then
                ' The design value and its unit take two cells, and the unit family follows
                ' PumpType through GetPumpTypeFlowUnitFamily. A third cell with the slurry flow
                ' text is added only in settling slurry mode.
                ClipSB.Append(vbTab & ToSTR(DesignFlowHead))
                ClipSB.Append(vbTab & GetCustomDisplayUnit(GetPumpTypeFlowUnitFamily(PumpType), DesignFlowHeadUnits.Trim))
                If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                    ClipSB.Append(vbTab & SlurryFlowText(SlurryFlowType))
                End If
            ElseIf PumpType = PumpTypeEnum.FixedCompressionRatio Then
                ' A compression ratio has no unit, so the value is followed by an empty unit cell
                ' to keep the group two cells wide.
                ClipSB.Append(vbTab & ToSTR(DesignFlowHead))
                ClipSB.Append(vbTab)
            Else
                ' With no usable design units the group is two blank cells. Settling slurry mode
                ' adds one more blank, so the width matches the populated branch.
                ClipSB.Append(vbTab & vbTab)
                If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then ClipSB.Append(vbTab)
            End If

        Case 106
            ' Speed is stored as a fraction and shown as a percent, so 0.5 is passed to ToSTR as
            ' 50. Only PumpType 0 with no control setting shows it; any other pump gets one blank
            ' cell.
            If PumpType = 0 And ControlType = PumpCtrlTypeEnum.NoControl Then
                ClipSB.Append(vbTab & ToSTR(Speed * 100))
            Else
                ClipSB.Append(vbTab)
            End If

        Case 107
            ' The exceeded-control behaviour applies only to discharge or suction pressure
            ' control. An unmatched ControlIfExceeded value appends no cell, and other pumps get
            ' one blank cell.
            If IsControlDischargePressurePump Or IsControlSuctionPressurePump Then
                Select Case ControlIfExceeded
                    Case PumpCtrlIfExceededEnum.NotExceeded : ClipSB.Append(vbTab & "No")
                    Case PumpCtrlIfExceededEnum.MaxControlExceeded : ClipSB.Append(vbTab & "Above")
                    Case PumpCtrlIfExceededEnum.MinControlExceeded : ClipSB.Append(vbTab & "Below")
                End Select
            Else
                ClipSB.Append(vbTab)
            End If

        Case 108
            If ViscosityCorrection Then
                ClipSB.Append(vbTab & "Yes")
            Else
                ClipSB.Append(vbTab & "No")
            End If

        Case 109
            'applicable viscosity range

        Case 110
            ' Thermal percentage always takes two cells, the value and then a fraction-family
            ' unit, with no UnitsExist check.
            ClipSB.Append(vbTab & ToSTR(ThermalPercentage))
            ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.FracType, ThermalPercentageUnits))

        Case 111
            ' CurrentSealDrag selects the active entry of the SealDrag and SealDragUnits arrays,
            ' and zero means none, giving two blank cells. The value is appended as it is, not
            ' through ToSTR.
            If CurrentSealDrag > 0 Then
                If UnitsExist(SealDragUnits(CurrentSealDrag)) Then
                    ClipSB.Append(vbTab & SealDrag(CurrentSealDrag))
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Power, SealDragUnits(CurrentSealDrag).Trim))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            Else
                ClipSB.Append(vbTab & vbTab)
            End If

        Case 112
            If UnitsExist(ShaftSizeUnits) Then
                ClipSB.Append(vbTab & ToSTR(ShaftSize))
                ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Diameter, ShaftSizeUnits.Trim))
            Else
                ClipSB.Append(vbTab & vbTab)
            End If

        Case 113
            ' Maximum and minimum diameter share one unit, so this group is three cells wide, and
            ' the blank branch writes three tabs.
            If UnitsExist(MaxMinImpellerDiaUnits) Then
                ClipSB.Append(vbTab & ToSTR(MaxImpellerDia))
                ClipSB.Append(vbTab & ToSTR(MinImpellerDia))
                ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Diameter, MaxMinImpellerDiaUnits.Trim))
            Else
                ClipSB.Append(vbTab & vbTab & vbTab)
            End If

        Case 114
            ' Each of the three reference density choices yields two cells. No Correction and
            ' Water @STP add an empty second cell, while a user value is written with ToString
            ' followed by its density unit.
            Select Case RefDensityType
                Case refdensityEnum.NoCorrection
                    ClipSB.Append(vbTab & "No Correction" & vbTab)
                Case refdensityEnum.WaterAtSTP
                    ClipSB.Append(vbTab & "Water @STP" & vbTab)
                Case refdensityEnum.UserSpecified
                    ClipSB.Append(vbTab & RefDensityUserValue.ToString & vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Density, RefDensityUserUnits))
            End Select

        Case 115
            ' The optimisation state maps to one label, and any flag other than the three listed
            ' shows None.
            If mvarOptimizeFlag = OptimizeFlagType.pump_sized Then
                ClipSB.Append(vbTab & "Sized")
            ElseIf (mvarOptimizeFlag = OptimizeFlagType.pump_cost_optimize) Then
                ClipSB.Append(vbTab & "Cost in Sizing")
            ElseIf (mvarOptimizeFlag = OptimizeFlagType.pump_cost) Then
                ClipSB.Append(vbTab & "Cost Report Only")
            Else
                ClipSB.Append(vbTab & "None")
            End If

        Case 116
            ' The pump list name is shown only when the pump is sized; every other flag shows N/A.
            If mvarOptimizeFlag = OptimizeFlagType.pump_sized Then
                ClipSB.Append(vbTab & PumpListName)
            Else
                ClipSB.Append(vbTab & "N/A")
            End If

        Case 117
            ' Constraint names are stored from index 1. With mvarNumConstraints = 2 and names A
            ' and B, the loop builds "A, B", adding the comma before every name after the first.
            ' Zero constraints show None.
            If mvarNumConstraints = 0 Then
                ClipSB.Append(vbTab & "None")
            Else
                Dim cTempStr As String

                cTempStr = ""
                For i = 1 To mvarNumConstraints
                    If (i > 1) Then
                        cTempStr = cTempStr & ", "
                    End If
                    cTempStr = cTempStr & mvarConstraintName(i)
                Next i
                ClipSB.Append(vbTab & cTempStr)
            End If

        Case 118
            ' Curve axes are shown only for empirical curve pumps and take four cells: flow label,
            ' flow unit, pressure label and pressure unit. Other pump types get four blank cells.
            If PumpType = PumpTypeEnum.EmpiricalCurve Then
                If FlowType = FlowTypeEnum.VolumetricFlowRate Then
                    ClipSB.Append(vbTab & "Vol. Flow Rate")
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Flow, FlowUnits.Trim))
                ElseIf FlowType = FlowTypeEnum.MassFlowRate Then
                    ClipSB.Append(vbTab & "Mass Flow Rate")
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.MassFlow, FlowUnits.Trim))
                ElseIf FlowType = FlowTypeEnum.CorrectedMassFlow Then
                    ClipSB.Append(vbTab & "Corrected Mass Flow")
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.MassFlow, FlowUnits.Trim))
                ElseIf FlowType = FlowTypeEnum.NonDimensionalMassFlow Then
                    ClipSB.Append(vbTab & "Non-dimensional Mass Flow")
                    ' Non-dimensional mass flow gets a compound unit built from three display
                    ' units: mass flow times the square root of the reference inlet temperature,
                    ' divided by the reference inlet pressure.
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.MassFlow, FlowUnits.Trim) & " * " &
                                  GetCustomDisplayUnit(UnitFamilyEnum.Temperature, RefInletTemperatureUnits.Trim) & "^0.5 / " &
                                  GetCustomDisplayUnit(UnitFamilyEnum.Pressure, RefInletPressureUnits.Trim))
                End If
                ' PumpCategory is tested before PressureType, so a stagnation curve pump always
                ' shows a stagnation pressure ratio with a fraction-family unit, whatever
                ' PressureType holds.
                If PumpCategory = PumpCategoryType.StagnationCurveContinuous Then
                    ClipSB.Append(vbTab & "Stagnation Pressure Ratio")
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.FracType, PressureUnits.Trim))
                ElseIf PressureType = PumpPressureTypeEnum.HeadRise Then
                    ClipSB.Append(vbTab & "Head Rise")
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Length, PressureUnits.Trim))
                ElseIf PressureType = PumpPressureTypeEnum.PressureRise Then
                    ClipSB.Append(vbTab & "Pressure Rise")
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.DeltaPressure, PressureUnits.Trim))
                ElseIf PressureType = PumpPressureTypeEnum.CompressionRatio Then
                    ClipSB.Append(vbTab & "Compression Ratio")
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.FracType, PressureUnits.Trim))
                End If
            Else
                ClipSB.Append(vbTab & vbTab & vbTab & vbTab)
            End If

        Case 119
            ' Five head-curve constant cells. The stagnation curve category is excluded here and
            ' in case 121, but not in the NPSH case 120.
            If PumpType = PumpTypeEnum.EmpiricalCurve And CurrentConfig > 0 And PumpCategory <> PumpCategoryType.StagnationCurveContinuous Then
                With mvarPumpConfig(CurrentConfig)
                    If .CurveFitType = PumpCurveFitTypeEnum.FiveETAsConstants Then
                        ' Constants are indexed 0 to 4 and the count is compared with <=. With
                        ' NumCurveFitConsts = 2 the loop writes constants 0, 1 and 2 and then two
                        ' zeros, so the group is five cells.
                        For i = 0 To 4
                            If i <= .NumCurveFitConsts Then
                                ClipSB.Append(vbTab & ToSTR(.CurveFitConstant(i)))
                            Else
                                ClipSB.Append(vbTab & ToSTR(0))
                            End If
                        Next
                    ' Raw XY data has no constants, so each of the five cells shows XY-Data.
                    ElseIf .CurveFitType = PumpCurveFitTypeEnum.RawData Then
                        For i = 0 To 4
                            ClipSB.Append(vbTab & "XY-Data")
                        Next
                    End If
                End With
            Else
                ClipSB.Append(vbTab & vbTab & vbTab & vbTab & vbTab)
            End If

        Case 120
            ' The NPSH curve uses the same five-cell layout, gated on PumpType 0 and a selected
            ' configuration.
            If PumpType = 0 And CurrentConfig > 0 Then
                With mvarPumpConfig(CurrentConfig)
                    If .NPSHCurveFitType = PumpCurveFitTypeEnum.FiveETAsConstants Then
                        For i = 0 To 4
                            If i <= .NumNPSHCurveFitConsts Then
                                ClipSB.Append(vbTab & ToSTR(.NPSHCurveFitConstant(i)))
                            Else
                                ClipSB.Append(vbTab & ToSTR(0))
                            End If
                        Next
                    ElseIf .NPSHCurveFitType = PumpCurveFitTypeEnum.RawData Then
                        For i = 0 To 4
                            ClipSB.Append(vbTab & "XY-Data")
                        Next
                    End If
                End With
            Else
                ClipSB.Append(vbTab & vbTab & vbTab & vbTab & vbTab)
            End If

        Case 121
            ' The efficiency curve constants use the same five-cell layout as the head curve.
            If PumpType = 0 And CurrentConfig > 0 And PumpCategory <> PumpCategoryType.StagnationCurveContinuous Then
                With mvarPumpConfig(CurrentConfig)
                    If .EffCurveFitType = PumpCurveFitTypeEnum.FiveETAsConstants Then
                        For i = 0 To 4
                            If i <= .NumEffCurveFitConsts Then
                                ClipSB.Append(vbTab & ToSTR(.EffCurveFitConstant(i)))
                            Else
                                ClipSB.Append(vbTab & ToSTR(0))
                            End If
                        Next
                    ElseIf .EffCurveFitType = PumpCurveFitTypeEnum.RawData Then
                        For i = 0 To 4
                            ClipSB.Append(vbTab & "XY-Data")
                        Next
                    End If
                End With
            Else
                ClipSB.Append(vbTab & vbTab & vbTab & vbTab & vbTab)
            End If

        Case 122
            If PumpType = 0 And CurrentConfig > 0 Then
                ' One cell holding the affinity exponent of the current configuration. It is blank
                ' when no configuration is selected or PumpType is not 0.
                ClipSB.Append(vbTab & ToSTR(mvarPumpConfig(CurrentConfig).NPSHAffinityExponent))
            Else
                ClipSB.Append(vbTab)
            End If

        Case 123
            If PumpType = 0 And CurrentConfig > 0 Then
                If UnitsExist(mvarPumpConfig(CurrentConfig).RunoutFlowUnits) Then
                    ClipSB.Append(vbTab & ToSTR(mvarPumpConfig(CurrentConfig).RunoutFlow))
                    ' The runout flow unit family is taken from FlowType through
                    ' GetFlowUnitFamily, unlike case 105, which uses PumpType.
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(GetFlowUnitFamily(FlowType), mvarPumpConfig(CurrentConfig).RunoutFlowUnits))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            Else
                ClipSB.Append(vbTab & vbTab)
            End If

        Case 124
            ' A thermal percentage of zero or less is shown as Isentropic instead of a number.
            If ThermalPercentage > 0 Then
                ClipSB.Append(vbTab & ToSTR(ThermalPercentage))
            Else
                ClipSB.Append(vbTab & "Isentropic")
            End If

        Case 125
            'compressor effic

        Case 126
            'source
            'see slurry derating group

        Case 127
            ' The NPSH reference elevation is a pump field, but its unit string comes from the
            ' parent junction. This is the only use of ParentObj in the method.
            If UnitsExist(ParentObj.ElevationUnits) Then
                ClipSB.Append(vbTab & ToSTR(mvarNPSHRefElevation))
                ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Length, ParentObj.ElevationUnits.Trim))
            Else
                ClipSB.Append(vbTab & vbTab)
            End If

        Case 128
            If UnitsExist(NominalEfficiencyUnits) Then
                ClipSB.Append(vbTab & ToSTR(NominalEfficiency))
                ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.FracType, NominalEfficiencyUnits.Trim))
            Else
                ClipSB.Append(vbTab & vbTab)
            End If

        Case 129
            If UnitsExist(NominalNPSHUnits) Then
                ClipSB.Append(vbTab & ToSTR(NominalNPSH))
                ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Length, NominalNPSHUnits.Trim))
            Else
                ClipSB.Append(vbTab & vbTab)
            End If

        Case 130
            'user defined field 1

        Case 131
            'user defined field 2

        Case 132
            'user defined field 3

        Case 133
            'user defined field 4

        Case 134
            'user defined field 5

        Case 135
            'user defined field 6

        Case 136
            'user defined field 7

        Case 137
            'user defined field 8

        Case 138
            'user defined field 9

        Case 139
            'user defined field 10

        Case 140
            ' Select Case takes the first arm that matches, so the order matters. NumPumps from -1
            ' to 1 shows a single pump, 3 falls to the second arm and shows NumberParallelPumps,
            ' and -2 reaches the third arm and shows NumberSeriesPumps.
            Select Case NumPumps
                Case -1 To 1 : ClipSB.Append(vbTab & "1")
                Case Is > 0 : ClipSB.Append(vbTab & ToSTR(NumberParallelPumps) & " Parallel")
                Case Is < 0 : ClipSB.Append(vbTab & ToSTR(NumberSeriesPumps) & " Series")
            End Select

        Case 141
            If PumpType = 0 Then
                ' Impeller trim is one cell. Stagnation curve pumps show N/A. A variation type at
                ' or below SeriesOfRatios shows a percentage, so 0.9 becomes 90 followed by %.
                ' Otherwise a diameter is shown with the current configuration's unit, or a blank
                ' cell when no configuration is selected.
                If PumpCategory = PumpCategoryType.StagnationCurveContinuous Then
                    ClipSB.Append(vbTab & "N/A")
                ElseIf ImpellerVariationType <= PumpImpellerVariationTypeEnum.SeriesOfRatios Then
                    ClipSB.Append(vbTab & ToSTR(ImpellerRatio * 100) & "%")
                Else
                    If (CurrentConfig >= 1) Then
                        ClipSB.Append(vbTab & ToSTR(ImpellerSize) & " " & GetCustomDisplayUnit(UnitFamilyEnum.Diameter, PumpConfig(CurrentConfig).ImpellerDiaUnits))
                    Else
                        ClipSB.Append(vbTab)
                    End If
                End If
            Else
                ClipSB.Append(vbTab)
            End If

        Case 142
            ' Cases 142 to 149 write their cell only when ShowTransientFeatures is true; otherwise
            ' each appends nothing, not even a blank.
            If ShowTransientFeatures() Then
                ' Reports whether the Y data of transient data set 0 varies; case 143 does the
                ' same for set 1.
                If mvarTransientData(0).YDataVaries(1) Then
                    ClipSB.Append(vbTab & "Yes")
                Else
                    ClipSB.Append(vbTab & "No")
                End If
            End If

        Case 143
            If ShowTransientFeatures() Then
                If mvarTransientData(1).YDataVaries(1) Then
                    ClipSB.Append(vbTab & "Yes")
                Else
                    ClipSB.Append(vbTab & "No")
                End If
            End If

        Case 144
            If ShowTransientFeatures() Then
                ' Yes means the percent-dependent values are set to steady state.
                If PctDependentValues = TransientOrSteadyStateEnum.SteadyState Then
                    ClipSB.Append(vbTab & "Yes")
                Else
                    ClipSB.Append(vbTab & "No")
                End If
            End If

        Case 145
            If ShowTransientFeatures() Then
                ' Only the default and ignore-transient settings have labels; any other value
                ' appends nothing.
                Select Case TransientSpecialCondition
                    Case TransientSpecialEnum.Default
                        ClipSB.Append(vbTab & "None")
                    Case TransientSpecialEnum.IgnoreTransients
                        ClipSB.Append(vbTab & "Ignore Transient")
                End Select
            End If

        Case 146
            If ShowTransientFeatures() Then
                If mvarRepeatTransient(0) Then
                    ClipSB.Append(vbTab & "Yes")
                Else
                    ClipSB.Append(vbTab & "No")
                End If
            End If

        Case 147
            If ShowTransientFeatures() Then
                If AbsoluteTime = EventStartEnum.StartTime Then
                    ClipSB.Append(vbTab & "Start Time")
                Else
                    ClipSB.Append(vbTab & "Event")
                End If
            End If

        Case 148
            If ShowTransientFeatures() Then
                ' An event parameter of zero or more means the event exists, and a negative value
                ' marks it as absent. Case 149 checks the second event the same way.
                If mvarEventParameter(0) >= 0 Then
                    ClipSB.Append(vbTab & "Exists")
                Else
                    ClipSB.Append(vbTab & "Does Not Exist")
                End If
            End If

        Case 149
            If ShowTransientFeatures() Then
                If mvarEventParameter(1) >= 0 Then
                    ClipSB.Append(vbTab & "Exists")
                Else
                    ClipSB.Append(vbTab & "Does Not Exist")
                End If
            End If

        Case 150
            ' The integral check valve group is always five cells. It is either Yes followed by a
            ' closing velocity pair and a pressure pair, or No followed by four blanks.
            If IntegralCheckValve Then
                ClipSB.Append(vbTab & "Yes")
                If UnitsExist(CloseVelocityUnits) Then
                    ClipSB.Append(vbTab & ToSTR(CloseVelocity))
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Velocity, CloseVelocityUnits.Trim))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
                If UnitsExist(DeltaPressureUnits) Then
                    ClipSB.Append(vbTab & ToSTR(DeltaPressure))
                    ' DeltaPressure is shown in length units when its type is head rise, and in
                    ' pressure-difference units otherwise.
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(If(DeltaPressureType <> PumpPressureTypeEnum.HeadRise, UnitFamilyEnum.DeltaPressure, UnitFamilyEnum.Length), DeltaPressureUnits.Trim))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            Else
                ClipSB.Append(vbTab & "No" & vbTab & vbTab & vbTab & vbTab)
            End If

        Case 151
            'integrate valve dia
            'see 141

        Case 152
            ' The control setpoint group holds the value, a unit from the family chosen by
            ' ControlType, and a pressure location label, plus a slurry flow cell in settling
            ' mode. A control that is neither discharge nor suction pressure leaves the label cell
            ' blank.
            If PumpType = 0 And UnitsExist(ControlUnits) And ControlType <> PumpCtrlTypeEnum.NoControl Then
                ClipSB.Append(vbTab & ToSTR(ControlValue))
                ClipSB.Append(vbTab & GetCustomDisplayUnit(GetControlTypeUnitFamily(ControlType), ControlUnits))
                If IsControlDischargePressurePump Then
                    If ControlPressureStagnation = PumpCtrlStagnationStaticEnum.Stagnation Then
                        ClipSB.Append(vbTab & "Discharge Stagnation")
                    Else
                        ClipSB.Append(vbTab & "Discharge Static")
                    End If
                ElseIf IsControlSuctionPressurePump Then
                    If ControlPressureStagnation = PumpCtrlStagnationStaticEnum.Stagnation Then
                        ClipSB.Append(vbTab & "Suction Stagnation")
                    Else
                        ClipSB.Append(vbTab & "Suction Static")
                    End If
                Else
                    ClipSB.Append(vbTab)
                End If
                If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                    ClipSB.Append(vbTab & SlurryFlowText(SlurryFlowType))
                End If
            Else
                ' Three blanks, plus one more in settling slurry mode, mirroring the width of the
                ' populated branch.
                ClipSB.Append(vbTab & vbTab & vbTab)
                If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then ClipSB.Append(vbTab)
            End If

        Case 153
            'special headl2
            'see 146

        Case 154
            ' With SSL enabled this group is four cells: derating method, an impeller size pair,
            ' and percent fines. A link to the configuration shows See Configuration plus an empty
            ' cell in place of the size pair. Without SSL only the method cell is written.
            If SSLEnabled Then
                ClipSB.Append(vbTab & DerateMethodText(SlurryDerateMethod))
                ' Derating methods numbered 1 and up carry an impeller size; a method below 1
                ' leaves the two size cells blank.
                If SlurryDerateMethod >= 1 Then
                    If SlurryDerateImpellerLink = SlurryImpellerLinkType.SeeConfig Then
                        ClipSB.Append(vbTab & "See Configuration" & vbTab)
                    Else
                        ClipSB.Append(vbTab & ToSTR(SlurryDerateImpellerSize))
                        ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Diameter, SlurryDerateImpellerSizeUnits.Trim))
                    End If
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
                If SlurryDerateMethod = PumpSlurryDeratingType.NoDerating Then
                    ClipSB.Append(vbTab & ToSTR(SlurryDeratePercentFines))
                Else
                    ClipSB.Append(vbTab)
                End If
            Else
                ClipSB.Append(vbTab & DerateMethodText(SlurryDerateMethod))
            End If

        Case 155
            ' The efficiency derating cell appears only with SSL enabled. It shows Same As Head,
            ' the stored value, or a blank when SlurryDerateMethod is below 1.
            If SSLEnabled Then
                If SlurryDerateMethod >= 1 Then
                    If SlurryEffDeratingType = PumpSlurryEffDeratingType.SameAsHead Then
                        ClipSB.Append(vbTab & "Same As Head")
                    Else
                        ClipSB.Append(vbTab & ToSTR(SlurryEffDeratingValue))
                    End If
                Else
                    ClipSB.Append(vbTab)
                End If
            End If

        Case 156
            ' The surface value pair uses the pressure unit family only for the Pressure surface
            ' type, and length otherwise. It is blank unless the pump is submerged and has units.
            If SubmergedPump And UnitsExist(SubmergedPumpPressureUnits) Then
                ClipSB.Append(vbTab & ToSTR(SubmergedPumpPressure))
                ClipSB.Append(vbTab & GetCustomDisplayUnit(If(SubmergedPumpSurfaceType <> SubmergedPumpSurfaceTypeEnum.Pressure, UnitFamilyEnum.Length, UnitFamilyEnum.Pressure), SubmergedPumpPressureUnits.Trim))
            Else
                ClipSB.Append(vbTab & vbTab)
            End If
            ' The depth pair is filled only for surface conditions; every other surface type still
            ' gets two blank cells.
            If (SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.SurfaceConditions) Then
                If SubmergedPump And UnitsExist(SubmergedPumpDepthUnits) Then
                    ClipSB.Append(vbTab & ToSTR(SubmergedPumpDepth))
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Length, SubmergedPumpDepthUnits.Trim))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            Else
                ClipSB.Append(vbTab & vbTab)
            End If
            ' The temperature pair exists only when heat transfer is modeled, so this group is
            ' four or six cells wide.
            If IsHeatTransferModeled() Then
                If SubmergedPump And UnitsExist(SubmergedPumpTemperatureUnits) Then
                    ClipSB.Append(vbTab & ToSTR(SubmergedPumpTemperature))
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Temperature, SubmergedPumpTemperatureUnits.Trim))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            End If

        Case 157
            'acquisition date
            'see 18

        Case 158
            'source
            'see 159

        Case 159
            'derating method
            'see 151

        Case 160
            'manufacturer spd derate
            'applicable viscosity range
            'see 160

        Case 161
            ' Rotating inertia applies only to centrifugal pumps; any other category gets two
            ' blank cells.
            If PumpCategory = PumpCategoryType.Centrifugal Then
                If UnitsExist(InertiaUnits) Then
                    ClipSB.Append(vbTab & ToSTR(Inertia))
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Inertia, InertiaUnits.Trim))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
            Else
                ClipSB.Append(vbTab & vbTab)
            End If

        Case 162
            If PumpCategory = PumpCategoryType.Centrifugal Then
                ' Centrifugal pumps use RatedSpeed and stagnation curve pumps use
                ' RatedPumpSpeedRPM. A speed of zero or less leaves the cell blank.
                If RatedSpeed > 0 Then
                    ClipSB.Append(vbTab & ToSTR(RatedSpeed))
                Else
                    ClipSB.Append(vbTab)
                End If
            ElseIf PumpCategory = PumpCategoryType.StagnationCurveContinuous Then
                If RatedPumpSpeedRPM > 0 Then
                    ClipSB.Append(vbTab & ToSTR(RatedPumpSpeedRPM))
                Else
                    ClipSB.Append(vbTab)
                End If
            Else
                ClipSB.Append(vbTab)
            End If

        Case 163
            'recirc/blockage calc
            'see case 152 (cpp FillJctTypeMDGrid line 3924)

        Case 164
            If PumpCategory = PumpCategoryType.Centrifugal Then
                ' Four-quadrant data is three cells: data source, number of angle increments and
                ' axis order. Zero increments means no data and gives three blanks.
                If NumAngleIncr > 0 Then
                    ClipSB.Append(vbTab & GetPumpFourQuadText(FourQuadSource, False))
                    ClipSB.Append(vbTab & ToSTR(NumAngleIncr))
                    If FourQuadDataAngleType = PumpFourQuadAngletype.alphaVersusV Then
                        ClipSB.Append(vbTab & "v/alpha")
                    Else
                        ClipSB.Append(vbTab & "alpha/v")
                    End If
                Else
                    ClipSB.Append(vbTab & vbTab & vbTab)
                End If
            Else
                ClipSB.Append(vbTab & vbTab & vbTab)
            End If

        Case 165
            If PumpCategory = PumpCategoryType.Centrifugal Then
                If BackwardsRotationAllowed Then
                    ClipSB.Append(vbTab & "Yes")
                Else
                    ClipSB.Append(vbTab & "No")
                End If
            Else
                ClipSB.Append(vbTab)
            End If

        Case 166
            ' A negative user coefficient means it is not set and is shown as N/A; cases 167 and
            ' 168 follow the same rule.
            If (UserPumpCH < 0) Then
                ClipSB.Append(vbTab & "N/A")
            Else
                ClipSB.Append(vbTab & ToSTR(UserPumpCH))
            End If

        Case 167
            If (UserPumpCQ < 0) Then
                ClipSB.Append(vbTab & "N/A")
            Else
                ClipSB.Append(vbTab & ToSTR(UserPumpCQ))
            End If

        Case 168
            If (UserPumpCE < 0) Then
                ClipSB.Append(vbTab & "N/A")
            Else
                ClipSB.Append(vbTab & ToSTR(UserPumpCE))
            End If

        Case 169
            If PumpCategory = PumpCategoryType.Centrifugal Then
                ' Transient models 0 to 2 and 5 use the standard pump curve, as case 188 labels
                ' them, so no rated-condition text is shown. Other models show the four-quadrant
                ' rated conditions.
                Select Case TransientModel
                    Case 0 To 2, 5
                        ClipSB.Append(vbTab)
                    Case Else
                        ClipSB.Append(vbTab & GetSteadyStatePumpCurveText(FourQuadRatedConditions))
                End Select
            Else
                ClipSB.Append(vbTab)
            End If

        Case 170

        Case 171

        Case 172

        Case 173
            ' The operating range source writes one label cell, and Not Specified adds two blanks
            ' of its own. When PORSourceType is zero or above, lower and upper limits follow, each
            ' blank when not positive. Nothing is appended without a selected configuration.
            If CurrentConfig > 0 Then
                With mvarPumpConfig(CurrentConfig)
                    Select Case .PORSourceType
                        Case DesignPumpCodeEnum.Unspecified
                            ClipSB.Append(vbTab & "Not Specified" & vbTab & vbTab)
                        Case DesignPumpCodeEnum.UserSpecified
                            ClipSB.Append(vbTab & "User Specified")
                        Case DesignPumpCodeEnum.HI_9_6_3_a
                            ClipSB.Append(vbTab & "HI 9.6.3: Ns<=4500")
                        Case DesignPumpCodeEnum.HI_9_6_3_b
                            ClipSB.Append(vbTab & "HI 9.6.3: Ns>4500 and Ns<=7000")
                        Case DesignPumpCodeEnum.HI_9_6_3_c
                            ClipSB.Append(vbTab & "HI 9.6.3: Ns>7000 and Ns<=10000")
                        Case DesignPumpCodeEnum.HI_9_6_3_d
                            ClipSB.Append(vbTab & "HI 9.6.3: Ns>10000")
                        Case DesignPumpCodeEnum.API_610
                            ClipSB.Append(vbTab & "API 610")
                    End Select
                    If .PORSourceType >= 0 Then
                        If .PORLower > 0 Then
                            ClipSB.Append(vbTab & .PORLower.ToString)
                        Else
                            ClipSB.Append(vbTab)
                        End If
                        If .PORUpper > 0 Then
                            ClipSB.Append(vbTab & .PORUpper.ToString)
                        Else
                            ClipSB.Append(vbTab)
                        End If
                    End If
                End With
            End If

        Case 174

        Case 175

        Case 176
            If CurrentConfig > 0 Then
                With mvarPumpConfig(CurrentConfig)
                    ' The allowable range group is the flow unit, then low and high flow limits at
                    ' full and at minimum speed, each blank when not positive. No cell at all is
                    ' written without a configuration.
                    If UnitsExist(.AORFlowUnits) Then
                        ClipSB.Append(vbTab & GetCustomDisplayUnit(GetFlowUnitFamily(FlowType), .AORFlowUnits.ToString))
                    Else
                        ClipSB.Append(vbTab)
                    End If
                    If .AORLowFlowFullSpeed > 0 Then
                        ClipSB.Append(vbTab & .AORLowFlowFullSpeed.ToString)
                    Else
                        ClipSB.Append(vbTab)
                    End If
                    If .AORLowFlowMinSpeed > 0 Then
                        ClipSB.Append(vbTab & .AORLowFlowMinSpeed.ToString)
                    Else
                        ClipSB.Append(vbTab)
                    End If
                    If .AORHighFlowFullSpeed > 0 Then
                        ClipSB.Append(vbTab & .AORHighFlowFullSpeed.ToString)
                    Else
                        ClipSB.Append(vbTab)
                    End If
                    If .AORHighFlowMinSpeed > 0 Then
                        ClipSB.Append(vbTab & .AORHighFlowMinSpeed.ToString)
                    Else
                        ClipSB.Append(vbTab)
                    End If
                End With
            End If

        Case 177

        Case 178

        Case 179

        Case 180

        Case 181

        Case 182
            ' Minimum speed is stored as a fraction and written as a percent with ToString, so 0.5
            ' gives 50. Zero or less leaves the cell blank.
            If (MinPumpSpeed > 0) Then
                ClipSB.Append(vbTab & (MinPumpSpeed * 100).ToString)
            Else
                ClipSB.Append(vbTab)
            End If

        Case 183
            ' A positive result from EmptyString leaves the piping group cell blank; otherwise the
            ' group name is written.
            If EmptyString(PipingGroup) > 0 Then
                ClipSB.Append(vbTab)
            Else
                ClipSB.Append(vbTab & PipingGroup)
            End If

        Case 184
            ' Centrifugal and stagnation curve pumps share the Centrifugal label. The two fan
            ' categories match but append nothing, and so does any unlisted category.
            Select Case PumpCategory
                Case PumpCategoryType.Centrifugal, PumpCategoryType.StagnationCurveContinuous
                    ClipSB.Append(vbTab & "Centrifugal")
                Case PumpCategoryType.PositiveDisplacement
                    ClipSB.Append(vbTab & "Positive Displacement")
                Case PumpCategoryType.CentrifugalInterstageBleed
                    ClipSB.Append(vbTab & "Centrifugal, Interstage Bleed")
                Case PumpCategoryType.AxialFan
                Case PumpCategoryType.CentrifugalFan
            End Select

        Case 185
            ' Always two cells. Each takeoff junction is shown as J followed by its number, and
            ' zero or negative shows N/A.
            If (UpstreamJctForTakeoffCalcs <= 0) Then
                ClipSB.Append(vbTab & "N/A")
            Else
                ClipSB.Append(vbTab & "J" & ToSTR(UpstreamJctForTakeoffCalcs))
            End If
            If (DownstreamJctForTakeoffCalcs <= 0) Then
                ClipSB.Append(vbTab & "N/A")
            Else
                ClipSB.Append(vbTab & "J" & ToSTR(DownstreamJctForTakeoffCalcs))
            End If

        Case 186
            If PumpCategory = PumpCategoryType.PositiveDisplacement Then
                ' The positive displacement acceleration head group is five cells: pump type text,
                ' C, fluid type text, K and speed. When it is not calculated, or the pump is not
                ' positive displacement, it is five N/A cells.
                If CalcPDAccHead Then
                    ClipSB.Append(vbTab & Get_PDAccHead_C_Text(PDAccHead_PumpType))
                    ClipSB.Append(vbTab & PDAccHead_C)
                    ClipSB.Append(vbTab & Get_PDAccHead_K_Text(PDAccHead_FluidType))
                    ClipSB.Append(vbTab & PDAccHead_K)
                    ClipSB.Append(vbTab & PDAccHead_SpeedRPM)
                Else
                    ClipSB.Append(vbTab & "N/A" & vbTab & "N/A" & vbTab & "N/A" & vbTab & "N/A" & vbTab & "N/A")
                End If
            Else
                ClipSB.Append(vbTab & "N/A" & vbTab & "N/A" & vbTab & "N/A" & vbTab & "N/A" & vbTab & "N/A")
            End If

        Case 187
            'plunger dia
            'see 181

        Case 188
            If PumpCategory = PumpCategoryType.Centrifugal Then
                ' Uses the same TransientModel split as case 169, shown here as the name of the
                ' curve type.
                Select Case TransientModel
                    Case 0 To 2, 5
                        ClipSB.Append(vbTab & "Standard Pump Curve")
                    Case Else
                        ClipSB.Append(vbTab & "Four Quadrant Curve")
                End Select
            Else
                ClipSB.Append(vbTab)
            End If

        Case 189
            ' One cell from GetTransientTypeText, written for every pump.
            ClipSB.Append(vbTab & GetTransientTypeText)

        Case 190
            'ign mom
            'see 143 (cpp FillJctTypeMDGrid line 3993)

        Case 191
            'num pts
            'see 183

        Case 192
            'aor
            'see 126

        Case 193
            'BPV calcs
            'see 161 (cpp FillJctTypeMDGrid line 4194)

        Case 194
            'BPV elem dia
            'see 162 (cpp FillJctTypeMDGrid line 4198)

        Case 195
            'use user spec Ce
            'see 174 (cpp FillJctTypeMDGrid line 4201)

        Case 196
            'TPD flowrate type
            If PumpCategory = PumpCategoryType.PositiveDisplacement And PumpType <> PumpTypeEnum.ReciprocatingPD Then
                ' After the label, each filled branch adds nine more cells, giving ten. Steady
                ' flow gives nine blanks. Periodic flow gives heads and speed with rpm, then
                ' either three value-unit pairs for the detailed form or six blanks for the simple
                ' form.
                If PD_FlowrateType = PDFlowrateTypeEnum.Steady Then
                    ClipSB.Append(vbTab & "Steady")
                ElseIf PD_FlowrateType = PDFlowrateTypeEnum.PeriodicSimple Then
                    ClipSB.Append(vbTab & "Periodic (simple)")
                ElseIf PD_FlowrateType = PDFlowrateTypeEnum.PeriodicDetailed Then
                    ClipSB.Append(vbTab & "Periodic (detailed)")
                End If
                If (PD_FlowrateType = PDFlowrateTypeEnum.Steady) Then
                    ClipSB.Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
                Else
                    ClipSB.Append(vbTab & PD_NumHeads)
                    ClipSB.Append(vbTab & PD_SpeedRPM & vbTab & "rpm")
                    If (PD_FlowrateType = PDFlowrateTypeEnum.PeriodicDetailed) Then
                        ClipSB.Append(vbTab & PD_Bore & vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Length, PD_BoreUnits))
                        ClipSB.Append(vbTab & PD_Stroke & vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Length, PD_StrokeUnits))
                        ClipSB.Append(vbTab & PD_RodLength & vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Length, PD_RodLengthUnits))
                    Else
                        ClipSB.Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
                    End If
                End If
            Else
                ' Pumps that are not positive displacement, or are reciprocating, get ten blanks
                ' to match.
                ClipSB.Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            End If

        Case 197
            If PressureType = PumpPressureTypeEnum.CompressionRatio Then
                ' Reference inlet conditions take four cells: pressure, unit, temperature and
                ' unit. The ISO choice writes fixed literal numbers, and only their unit text goes
                ' through GetCustomDisplayUnit. Stagnation curve pumps always show the stored
                ' values, and other pumps get four N/A cells.
                Select Case RefInletConditionsType
                    Case refInletConditionsEnum.ISO
                        ClipSB.Append(vbTab & "14.7" & vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Pressure, "psia") & vbTab & "59" & vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Temperature, "deg. F"))
                    Case refInletConditionsEnum.UserSpecified
                        ClipSB.Append(vbTab & RefInletPressure.ToString & vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Pressure, RefInletPressureUnits))
                        ClipSB.Append(vbTab & RefInletTemperature.ToString & vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Temperature, RefInletTemperatureUnits))
                End Select
            ElseIf PumpCategory = PumpCategoryType.StagnationCurveContinuous Then
                ClipSB.Append(vbTab & RefInletPressure.ToString & vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Pressure, RefInletPressureUnits))
                ClipSB.Append(vbTab & RefInletTemperature.ToString & vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Temperature, RefInletTemperatureUnits))
            Else
                ClipSB.Append(vbTab & "N/A" & vbTab & "N/A" & vbTab & "N/A" & vbTab & "N/A")
            End If

        Case 198

        Case 199

        Case 200

        Case 201

        Case 202

        Case 203

        Case 204

        Case 205

        Case 206

        Case 207

        Case 208
            ' PumpType is compared with the raw value 6 here. The populated branch writes 28
            ' cells: three single cells, speed with rpm, six value-unit pairs, the design value,
            ' and five angle-unit pairs (3 + 2 + 12 + 1 + 10).
            If PumpType = 6 Then
                ' The first cell is the Boolean text of the negated flag, so single-acting
                ' cylinders show True and double-acting ones show False.
                ClipSB.Append(vbTab & (PD_CylindersAreDoubleActing = False).ToString)
                ClipSB.Append(vbTab & PD_CylinderArrangementText(PD_CylinderArrangement))
                ClipSB.Append(vbTab & PD_NumHeads)
                ClipSB.Append(vbTab & PD_SpeedRPM & vbTab & "rpm")
                ClipSB.Append(vbTab & PD_Bore & vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Length, PD_BoreUnits))
                ClipSB.Append(vbTab & PD_Stroke & vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Length, PD_StrokeUnits))
                ClipSB.Append(vbTab & PD_RodLength & vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Length, PD_RodLengthUnits))
                ' Rod diameter and crank-end clearance apply only to double-acting cylinders.
                ' Single-acting ones get N/A in both the value and unit cells, which keeps the
                ' width at 28.
                If PD_CylindersAreDoubleActing Then
                    ClipSB.Append(vbTab & PD_RodDiameter & vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Diameter, PD_RodDiameterUnits))
                Else
                    ClipSB.Append(vbTab & "N/A" & vbTab & "N/A")
                End If
                ClipSB.Append(vbTab & PD_ClearanceVolume & vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Volume, PD_ClearanceVolumeUnits))
                If PD_CylindersAreDoubleActing Then
                    ClipSB.Append(vbTab & PD_CrankEndClearanceVolume & vbTab & GetCustomDisplayUnit(UnitFamilyEnum.Volume, PD_CrankEndClearanceVolumeUnits))
                Else
                    ClipSB.Append(vbTab & "N/A" & vbTab & "N/A")
                End If
                ' DesignFlowHead is appended directly, without ToSTR and without a unit cell.
                ClipSB.Append(vbTab & DesignFlowHead)
                ClipSB.Append(vbTab & PD_InitialCrankAngleOffset & vbTab & "degrees")
                ClipSB.Append(vbTab & SuctionValve_OpeningAngle & vbTab & "degrees")
                ClipSB.Append(vbTab & SuctionValve_ClosingAngle & vbTab & "degrees")
                ClipSB.Append(vbTab & DischargeValve_OpeningAngle & vbTab & "degrees")
                ClipSB.Append(vbTab & DischargeValve_ClosingAngle & vbTab & "degrees")
            Else
                ' Other pump types get 28 blank cells, the same width as the populated branch.
                For i = 0 To 27
                    ClipSB.Append(vbTab)
                Next
            End If
    End Select
End Sub

End Class
