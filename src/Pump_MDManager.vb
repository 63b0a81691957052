Option Strict Off
Option Explicit On
Partial Friend Class Pump

#Region "Variable Declaration"

	'2006 4-Q variables for reporting of data selected from the data selector page

#End Region

	''' <summary>
	''' Computes, in order, ideal power, pump efficiency, shaft power, motor efficiency, motor
	''' power, VFD efficiency, overall power and overall efficiency. It stops at the stage
	''' CalcLocation asks for, since each stage uses the ones before it. A CalcLocation matching no
	''' stage returns the special output flag.
	''' </summary>
	Public Function GetPowerEffValueAt(ByRef CalcLocation As pumpsumOutputEnum, ByRef PipeIndex As Integer, ByRef ViscDataExist As Boolean, ByRef RunningSolver As Boolean, Optional ByVal AllowEfficiencyOver100 As Boolean = False, Optional ByVal AllowEfficiencyZeroAndBelow As Boolean = False) As Double
        ' In EXE_Mode a runtime error skips to the next statement, so a failed step leaves its
        ' value at 0 and the chain carries on.
        If EXE_Mode Then On Error Resume Next
        Dim NewPower_Renamed As Double
        Dim NewEfficiency_Renamed As Double
        Dim MechPower_Renamed As Double
        Dim MechEff_Renamed As Double
        Dim MotorEff As Double
        Dim VFDPower_Renamed As Double
        Dim VFDEff_Renamed As Double
        Dim OverallPower_Renamed As Double
        Dim TotalEff_Renamed As Double
        Dim Flowrate As Double

        Dim Head As Single
        Dim SpecialFlags As Integer
        Dim RoundTo As Integer
        Dim ReturnVal As Double
        Dim ReturnValFound As Boolean

        ReturnValFound = False

        Flowrate = PipeObj(PipeIndex).OutputFlowPipe

        ' Only pump types 0, 3 and 4 with positive pipe flow use head times flow here. Every other
        ' case takes the solver's ideal power.
        If Flowrate > 0 And (PumpType = 0 Or PumpType = 3 Or PumpType = 4) Then
            Dim P As Pump
            P = JctObj(ParentJctIndex).JPump
            'IF pump under control flow AND pump is controlling THEN pump curves evaluated at Pump Flow
            If P.IsControlFlowPump And P.IsPumpControlling Then
                ' A pump that holds a controlled flow and is controlling is evaluated at pump flow
                ' (third argument True); otherwise it is evaluated at pipe flow.
                Head = SolveMod.PumpDP(ParentJctIndex, Flowrate, True, False, -1, False, False) / GetHtoP() 'Reverse direction flow is assumed zero -->Set to false value
            Else 'ELSE pump curves evaluated at Pipe Flow
                Head = SolveMod.PumpDP(ParentJctIndex, Flowrate, False, False, -1, False, False) / GetHtoP() 'Reverse direction flow is assumed zero -->Set to false value
            End If
            P = Nothing

            NewPower_Renamed = Head * Flowrate * 0.00128506746
        Else
            NewPower_Renamed = SolveMod.CalcPumpIdealPower(ParentJctIndex, RunningSolver)
        End If

        If CalcLocation = pumpsumOutputEnum.pumpsumIdealPower Then
            ReturnVal = NewPower_Renamed
            ReturnValFound = True
        End If

        If ReturnValFound = False Then
            MechEff_Renamed = GetPumpEfficiency(Flowrate, False)
            If CalcLocation = pumpsumOutputEnum.pumpsumPumpEff Then

                If MechEff_Renamed <= 0 And Not AllowEfficiencyZeroAndBelow Then
                    SpecialFlags = 3
                    RoundTo = 4
                    MechEff_Renamed = GetSpecialOutputFlags(SpecialFlags, False)
                End If
                ReturnVal = MechEff_Renamed
                ReturnValFound = True
            Else
                'check efficiency <=0, set to 1
                If MechEff_Renamed <= 0 And Not AllowEfficiencyZeroAndBelow Then MechEff_Renamed = 1
            End If
        End If

        ' A non-positive pump efficiency was replaced by 1 above unless zero and below are
        ' allowed, so shaft power then equals ideal power. With them allowed, an efficiency of
        ' exactly zero still gives the special flag.
        If ReturnValFound = False Then
            If MechEff_Renamed = 0 Then
                SpecialFlags = 3
                RoundTo = 4
                MechPower_Renamed = GetSpecialOutputFlags(SpecialFlags, False)
            Else
                If MechEff_Renamed > 0 Or AllowEfficiencyZeroAndBelow Then
                    MechPower_Renamed = NewPower_Renamed / MechEff_Renamed
                Else
                    SpecialFlags = 3
                    RoundTo = 4
                    MechPower_Renamed = GetSpecialOutputFlags(SpecialFlags, False)
                End If
            End If
            If CalcLocation = pumpsumOutputEnum.pumpsumShaftPower Then
                ReturnVal = MechPower_Renamed
                ReturnValFound = True
            End If
        End If

        If ReturnValFound = False Then
            ' Motor and VFD efficiencies are fixed at 1. Motor power and overall power therefore
            ' equal shaft power, and overall efficiency equals pump efficiency.
            MotorEff = 1
            If CalcLocation = pumpsumOutputEnum.pumpsumMotorEff Then
                ReturnVal = MotorEff
                ReturnValFound = True
            Else
                'check efficiency <=0, set to 1
                If MotorEff <= 0 Then MotorEff = 1
            End If
        End If

        If ReturnValFound = False Then
            If MotorEff > 0 Then
                VFDPower_Renamed = MechPower_Renamed / MotorEff
            Else
                SpecialFlags = 3
                RoundTo = 4
                VFDPower_Renamed = GetSpecialOutputFlags(SpecialFlags, False)
            End If
            If CalcLocation = pumpsumOutputEnum.pumpsumMotorPower Then
                ReturnVal = VFDPower_Renamed
                ReturnValFound = True
            End If
        End If

        If ReturnValFound = False Then
            VFDEff_Renamed = 1
            If CalcLocation = pumpsumOutputEnum.pumpsumVFDEff Then
                ReturnVal = VFDEff_Renamed
                ReturnValFound = True
            Else
                'check efficiency <=0, set to 1
                If VFDEff_Renamed <= 0 Then VFDEff_Renamed = 1
            End If
        End If

        If ReturnValFound = False Then
            If VFDEff_Renamed > 0 Then
                OverallPower_Renamed = VFDPower_Renamed / VFDEff_Renamed
            Else
                SpecialFlags = 3
                RoundTo = 4
                OverallPower_Renamed = GetSpecialOutputFlags(SpecialFlags, False)
            End If
            If CalcLocation = pumpsumOutputEnum.pumpsumOverallPower Then
                ReturnVal = OverallPower_Renamed
                ReturnValFound = True
            End If
        End If

        If ReturnValFound = False Then
            ' Any non-positive factor gives the special flag, even when shaft power was computed
            ' with zero and below allowed.
            If MechEff_Renamed > 0 And MotorEff > 0 And VFDEff_Renamed > 0 Then
                TotalEff_Renamed = MechEff_Renamed * MotorEff * VFDEff_Renamed
            Else
                SpecialFlags = 3
                RoundTo = 4
                TotalEff_Renamed = GetSpecialOutputFlags(SpecialFlags, False)
            End If
            If CalcLocation = pumpsumOutputEnum.pumpsumOverallEff Then
                ReturnVal = TotalEff_Renamed
                ReturnValFound = True
            End If
        End If

        If ReturnValFound = False Then
            SpecialFlags = 3
            RoundTo = 4
            ReturnVal = GetSpecialOutputFlags(SpecialFlags, False)
        End If
        GetPowerEffValueAt = ReturnVal

    End Function

	Public Sub AddMotorEff(ByRef Power As Single, ByRef Efficiency As Single)
        If EXE_Mode Then On Error Resume Next
        mvarMotorEfficiency.AddXYData(Power, Efficiency, 1, -2, False)
	End Sub

	Public Sub AddVFDEff(ByRef Power As Single, ByRef Efficiency As Single)
        If EXE_Mode Then On Error Resume Next
        mvarVFDEfficiency.AddXYData(Power, Efficiency, 1, -2, False)

	End Sub

    ''' <summary>
    ''' TerminateObject drops both data sets. Otherwise both are emptied and reset to one Y group
    ''' with units "None", keeping the objects. After termination, the clearing branch has no
    ''' objects to work on until both fields are assigned again.
    ''' </summary>
    Public Sub ClearAllMotorAndVFDEffData(Optional ByRef TerminateObject As Boolean = False)
        If TerminateObject Then
            mvarMotorEfficiency = Nothing
            mvarVFDEfficiency = Nothing
        Else
            'Clear all User defined data
            With mvarMotorEfficiency
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = "None"
                .YUnits(1) = "None"
            End With

            With mvarVFDEfficiency
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = "None"
                .YUnits(1) = "None"
            End With
        End If
    End Sub

    Public Function RemoveNonCustomData(ByRef InString As String) As String
        If EXE_Mode Then On Error Resume Next
        Dim S As String
        Dim ConfigData As String
        Dim C As Integer
        Dim i As Integer
        Dim j_Renamed As Integer

        S = InString

        'Replace the Old Rawdataset file Number
        S = ReplaceStringWithString(S, "RDS", "", True)

        'Replace Equipment Interface link
        S = NullFieldInString(S, 4, sepTypeEnum.SepTypeComma)

        'Replace Equipment Interface Index
        S = NullFieldInString(S, 5, sepTypeEnum.SepTypeComma)

        'Replace Parent Junction Index
        S = NullFieldInString(S, 13, sepTypeEnum.SepTypeComma)

        'Now cycle through each data field
        'after a pump config number searching for a Centrif_Pump_Blob identifier
        'these boundaries were determined by looking at the Centrif_Pump_Blob definition > line 4813 of
        'RunData_V5.vb as of 9/7/2004
        'We need to know the amount of data that each config has and adjust the search accordingly
        'It could be that we can speed this up considerably later if we have a standard
        'location that the confignum occurs in the blob format.
        C = 0
        ' C totals the commas in every configuration's BuildData output, so each comma shifts
        ' every later saved field one place to the right. The configurations in memory must be the
        ' ones that produced InString. A configuration added or edited since saving moves every
        ' position below.
        For j_Renamed = 1 To mvarNumConfigs
            With mvarPumpConfig(j_Renamed)
                ConfigData = .BuildData(9999)
            End With
            C = C + CountCharacterOccurence(ConfigData, ",")
        Next j_Renamed

        'Now that we know how many config items occur, we know where the buffer will have
        'to occur
        'This occurs after All config numbers and the fields PropLevel and IsLevelling
        'Find the field PumpConfigNum
        i = 15 + C
        ' Positions are counted against the saved layout. For example, two configs of 10 commas
        ' each give C = 20, so PumpConfigNum is field 35 and PropLevel is field 36.
        S = NullFieldInString(S, i, sepTypeEnum.SepTypeComma)

        'Nullify the field PropLevel
        j_Renamed = i + 1
        S = NullFieldInString(S, j_Renamed, sepTypeEnum.SepTypeComma)

        'search for the field UseCalcIPA
        'we need to look at the size of other arrays to determine total size of these blobs
        i = 32 + C + (NumSealDrags * 3) - 1
        ' Each seal drag adds three saved fields ahead of this point. With C = 20 and NumSealDrags
        ' = 2, UseCalcIPA is field 32 + 20 + 6 - 1 = 57, and the next three fields nulled are 58,
        ' 59 and 60.
        S = NullFieldInString(S, i, sepTypeEnum.SepTypeComma)

        'Nullify the next three fields
        '11/9/2005
        '1)nullify solverOpt
        'search for the field Solver Opt
        i = i + 1
        S = NullFieldInString(S, i, sepTypeEnum.SepTypeComma)
        '2)sraUseCalcDP & sraSolverOptX
        'search for the field sraUseCalcDP
        i = i + 1
        S = NullFieldInString(S, i, sepTypeEnum.SepTypeComma)

        'search for the field sraSolverOptX
        i = i + 1
        S = NullFieldInString(S, i, sepTypeEnum.SepTypeComma)

        'This component has different number of fields between the VB5 and VB6 versions
        'These will only get resolved when a new blob format is applied.

        'search for the field Jct_UseIndex
        j_Renamed = 46 + C + (NumSealDrags * 3) - 1
        ' The net position is 40 + C + 3 × NumSealDrags, which is field 66 in the example above.
        i = j_Renamed - 5
        S = NullFieldInString(S, i, sepTypeEnum.SepTypeComma)

        'search for the field Jct_UseIndex2
        i = 25 + C + (NumSealDrags * 3) - 1
        ' The net position is 24 + C + 3 × NumSealDrags, which is field 50 in the example. The
        ' four fields after it (51 to 54) are nulled by offset from i, so i must not change until
        ' they are done.
        S = NullFieldInString(S, i, sepTypeEnum.SepTypeComma)

        'search for the field JctOutRatio
        j_Renamed = i + 1
        S = NullFieldInString(S, j_Renamed, sepTypeEnum.SepTypeComma)

        'search for the field JctUseCalcOutRatio
        j_Renamed = i + 2
        S = NullFieldInString(S, j_Renamed, sepTypeEnum.SepTypeComma)

        'search for the field FanSpeedFanAxialPercent
        j_Renamed = i + 3
        S = NullFieldInString(S, j_Renamed, sepTypeEnum.SepTypeComma)

        'search for the field JctOutRatioFanSystem
        j_Renamed = i + 4
        S = NullFieldInString(S, j_Renamed, sepTypeEnum.SepTypeComma)

        'search for the field Jct_UseIndexJ3
        i = 61
        ' Together with the subtraction below, this lands on 55 + C + 3 × NumSealDrags, which is
        ' field 81 in the example.
        i = i + C + (NumSealDrags * 3) - 1
        i = i - 5
        S = NullFieldInString(S, i, sepTypeEnum.SepTypeComma)

        'search for the field Jct_UseIndex_Project_Tag
        i = 91
        ' Together with the subtraction below, this lands on 85 + C + 3 × NumSealDrags, which is
        ' field 111 in the example.
        i = i + C + (NumSealDrags * 3) - 1
        i = i - 5
        S = NullFieldInString(S, i, sepTypeEnum.SepTypeComma)

        RemoveNonCustomData = S

    End Function

    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        If EXE_Mode Then On Error Resume Next
        'This routine is used to support the property entry form used for determining
        'which component types are used for component property fields.
        'In this routine we would like to access properties defined for this component
        'and be able to return the values and whether it was defined
        'This property was a required property or whether it was conditional based on other property choices
        'PrevLineNumber is used to access the next property value
        'PrevLineNumber = -2 => Initialize this function
        'PrevLineNumber = -1 => reset by getting the number of properties that match the ReturnStatus
        'PrevLineNumber = 0 => Don't send anything back for values
        'PrevLineNumber = >0 => Send the next value starting with PrevLineNumber + 1


        Dim CheckLine As Integer
        Dim i_Renamed As Integer
        Dim j_Renamed As Integer

        ' How PrevLineNumber is read: -2 clears the list. Any other negative value counts the
        ' matching entries and returns that count in PrevLineNumber with an empty string. 0 or a
        ' positive index returns the next matching entry after it and puts that entry's index back
        ' in PrevLineNumber. Once no entries remain, it returns 0 with an empty string.
        If (PrevLineNumber = -2) Then
            'Initialize this function
            mvarNumPropDefs = 0
            ' This gives slots 0 to 100. Entries are read from index 1 up to mvarNumPropDefs.
            ReDim mvarPropDefString(100)
            ReDim mvarPropDefStatus(100)

        Else
            Dim CheckLine_Renamed As Integer
            If PrevLineNumber < 0 Then
                'Begin return of these values for the first time
                CheckLine_Renamed = 1
            Else
                CheckLine_Renamed = PrevLineNumber + 1
            End If

            If CheckLine_Renamed > mvarNumPropDefs Then
                PrevLineNumber = 0
                DefinedString = ""
            Else
                j_Renamed = 0
                ' ReturnStatus 2 matches every entry; any other value matches only entries with
                ' exactly that status. For example, statuses 1, 0, 1 with ReturnStatus 1 give a
                ' count of 2. Successive calls then return indexes 1 and 3, and then 0.
                For i_Renamed = CheckLine_Renamed To mvarNumPropDefs
                    'Do we return this property?
                    If (mvarPropDefStatus(i_Renamed) = ReturnStatus) Or (ReturnStatus = 2) Then
                        'check if we are resetting or if we have just returned
                        'the value and we are asking for the next value
                        If PrevLineNumber < 0 Then
                            j_Renamed = j_Renamed + 1
                        Else
                            If DefinitionOnly Then
                                DefinedString = mvarPropDefString(i_Renamed)
                            Else
                                ' Only status 0 reads as Undefined; every other status reads as
                                ' Defined.
                                If mvarPropDefStatus(i_Renamed) = 0 Then
                                    DefinedString = mvarPropDefString(i_Renamed) & " = Undefined"
                                Else
                                    DefinedString = mvarPropDefString(i_Renamed) & " = Defined"
                                End If
                            End If
                            PrevLineNumber = i_Renamed
                            Exit For
                        End If
                    Else
                        If i_Renamed = mvarNumPropDefs And PrevLineNumber >= 0 Then
                            'We are done but nothing defined satisfies our return Status type
                            PrevLineNumber = 0
                            DefinedString = ""
                        End If
                    End If
                Next i_Renamed
                ' PrevLineNumber is still negative here only when counting.
                If PrevLineNumber < 0 Then
                    PrevLineNumber = j_Renamed
                    DefinedString = ""
                End If
            End If
        End If
    End Sub

	''' <summary>
	''' Returns efficiency as a percent, clamped to 0..100 unless the Allow flags are set. An
	''' out-of-range LocalConfig gives 0, and a config without efficiency data gives 100.
	''' </summary>
	Public Function CalcEfficiency(ByRef LocalConfig As Integer, ByRef Flowrate As Double, Optional ByVal Density As Single = - 1, Optional ByVal AllowEfficiencyOver100 As Boolean = False, Optional ByVal AllowEfficiencyZeroAndBelow As Boolean = False, Optional ByVal DoNotUseFourQuadrant As Boolean = True) As Double
        Dim NewFlowrate As Double 'liters/sec for all flow/pressure units
		Dim GPM As Double
        Dim Pressure As Double
		Dim Suction As Double
		Dim Discharge As Double
        Dim Head As Double
        Dim Power As Double
        Dim NewHeadRise_Renamed As Double 'Feet for all pressure units
        Dim WeightFlow_Renamed As Double 'solver output units (lbs/sec or kg/sec)
        Dim SGPump As Double
        Dim i As Integer
        Dim j_Renamed As Integer
        Dim Speed_Renamed As Single 'rpm
        Dim PipeIdx As Integer
        Dim k_Renamed As Integer
        Dim MechEff As Double

        Dim IsValid As Boolean

        Dim IsPump As Boolean


		IsPump = False
		MechEff = 0
		If (TransientModel >= 3 And TransientModel <= 7) Then
			' Four-quadrant data is used only with models 3 to 7, rated conditions 2, and a caller
			' passing DoNotUseFourQuadrant False. The default of True skips it.
			If (FourQuadRatedConditions = 2) And (Not DoNotUseFourQuadrant) Then

                'Use 4 quad data when flowrate above 0 otherwise use old method for flow = 0
                If Flowrate > 0 Then
                    j_Renamed = JctObj(ParentJctIndex).PipeIndex(1)
                    ' Side effect: the class field rho is overwritten with the density of the
                    ' parent junction's first pipe.
                    rho = PipeObj(j_Renamed).rho
                    ' A FlowType other than 0 or 1 leaves NewFlowrate at 0.
                    Select Case FlowType
                        Case 0 'gpm
                            NewFlowrate = Flowrate * Units_Mod.GetConversionFactor(4, FlowUnits, "gal/min")
                        Case 1 'lbm/sec
                            NewFlowrate = Flowrate * Units_Mod.GetConversionFactor(5, FlowUnits, "lbm/sec")
                            NewFlowrate = NewFlowrate / rho * Units_Mod.GetConversionFactor(4, "ft3/sec", "gal/min")
                    End Select

                    GetFourQuadrantPumpData(NewFlowrate, Suction, Discharge, MechEff, False, -100)
                    If MechEff < 0 And Not AllowEfficiencyZeroAndBelow Then
                        MechEff = 0
                    End If
                    If MechEff > 100 And Not AllowEfficiencyOver100 Then
                        MechEff = 100
                    End If
                    CalcEfficiency = MechEff
                    Exit Function
                Else
                    ' Zero or negative flow gives 0 on this path without checking the Allow flags.
                    CalcEfficiency = 0
                    Exit Function
                End If
            End If
        End If

        If Density < 0 Then
            SGPump = 62.375 'default density for water
        Else
            SGPump = Density
        End If
        If LocalConfig > 0 And LocalConfig <= mvarNumConfigs Then
            With mvarPumpConfig(LocalConfig)
                If .EfficiencyDataExists Then
                    Select Case PowerType
                        Case 0 'efficiency
                            Select Case .EffCurveFitType
                                Case 1 'curve fit type
                                    ' This is a polynomial in flow. For example, constants 0.2,
                                    ' 0.01 and -0.0001 at flow 50 give 0.2 + 0.5 - 0.25 = 0.45
                                    ' before the scaling below.
                                    For i = 0 To .NumEffCurveFitConsts - 1
                                        MechEff = MechEff + .EffCurveFitConstant(i) * Flowrate ^ i
                                    Next i
                                Case 2 'standard curvetype
                                    NewFlowrate = Flowrate

                                    k_Renamed = ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName)
                                    If k_Renamed > 0 Then
                                        ' At least two points are needed to interpolate. With
                                        ' fewer points, or no data set found, efficiency stays 0.
                                        If ComponentData.RawDataManager.Item(k_Renamed).NumDataPoints > 1 Then
                                            MechEff = ComponentData.RawDataManager.Item(k_Renamed).GetInterpolatedValue(NewFlowrate, 3, True, False, 0)
                                        End If
                                    End If
                            End Select
                            ' The curve value is scaled by Convert_To_Decimal(PowerUnits) and then
                            ' by 100 to give a percent.
                            MechEff = MechEff * Convert_To_Decimal(PowerUnits) * 100

                        Case 1 'power
                            'CalculateTotalPump Power
                            Power = CalcPower(LocalConfig, Flowrate, SGPump)

                            'calculate Head Rise
                            NewHeadRise_Renamed = CalcHeadRise(LocalConfig, Flowrate, SGPump, 1)
                            If PressureType = 0 Then NewHeadRise_Renamed = NewHeadRise_Renamed * Units_Mod.Convert_To_Feet(PressureUnits)

                            Select Case FlowType
                                Case 0 'volumetric
                                    WeightFlow_Renamed = Flowrate * Convert_To_CFS(FlowUnits) * SGPump
                                Case 1 'mass flow
                                    WeightFlow_Renamed = Flowrate * Convert_To_lbm_s(FlowUnits, -1, -1)
                            End Select

                            ' Power is put on the basis of head times weight flow, using the same
                            ' constant GetPowerEffValueAt multiplies by. Zero or negative power
                            ' gives 0 instead of a division by zero.
                            Power = Power * Convert_To_Btu_p_s(PowerUnits) / 0.00128506746
                            If Power > 0 Then
                                MechEff = 100 * NewHeadRise_Renamed * WeightFlow_Renamed / Power
                            Else
                                MechEff = 0
                            End If
                    End Select
                Else
                    MechEff = 100
                End If
            End With
        End If

        If MechEff < 0 And Not AllowEfficiencyZeroAndBelow Then
            MechEff = 0
        End If
        If MechEff > 100 And Not AllowEfficiencyOver100 Then
            MechEff = 100
        End If

        CalcEfficiency = MechEff
    End Function

    Public Function GetCurveRefDensity()
        ' With no parent junction, the default water density 62.375 is used. The sign of the index
        ' is ignored, and a non-positive solver density falls back to getDensity(0).
        If (ParentJctIndex = 0) Then
            GetCurveRefDensity = 62.375
        Else
            If JctObj(System.Math.Abs(ParentJctIndex)).CurveRefDensitySolver <= 0 Then
                GetCurveRefDensity = getDensity(0)
            Else
                GetCurveRefDensity = JctObj(System.Math.Abs(ParentJctIndex)).CurveRefDensitySolver
            End If
        End If
    End Function
	'Used in Solver
    Public Function CalcEfficiencySolverUnits(ByRef LocalConfig As Integer, ByRef Flowrate As Double) As Double
        Dim Eff As Single
        Dim Power As Single
        Dim i As Integer
        Dim Head As Single
        Dim NewHeadRise_Renamed As Single 'Feet for all pressure units
        Dim Speed_Renamed As Single
        Dim j As Integer
        Dim k_Renamed As Integer
        Dim SGPump_Renamed As Single 'solver output units (lbs/sec or kg/sec)
        Dim PipeIdx As Integer
        Dim l_Renamed As Integer

        If (0 < LocalConfig) And (LocalConfig <= mvarNumConfigs) Then 'Local config is between 1 and numconfigs inclusive
            'Get Pump Density
            PipeIdx = JctObj(ParentJctIndex).PipeIndex(1)
            SGPump_Renamed = PipeObj(PipeIdx).rho
            'convert from solver units
            If FlowType = GlobalDeclarations.flowENUM.flowVolumetric Then
                ' Speed_Renamed holds flow divided by density, not a speed. It is the x value for
                ' the table lookup, while the curve fit below uses Flowrate as passed.
                Speed_Renamed = CSng(Flowrate / SGPump_Renamed)
            Else
                Speed_Renamed = CSng(Flowrate)
            End If

            With mvarPumpConfig(LocalConfig)
                If .EfficiencyDataExists Then
                    Select Case PowerType
                        Case GlobalDeclarations.pumpPowerTypeENUM.pumpPowerTypeEfficiency 'efficiency

                            Select Case .EffCurveFitType
                                Case GlobalDeclarations.curvefittypeENUM.curvefittypeNormalCurveFit 'curve fit type
                                    For i = 0 To .NumEffCurveFitConsts - 1
                                        Eff = CSng(Eff + .EffCurveFitConstantSolverUnits(i) * Flowrate ^ i)
                                    Next i

                                Case GlobalDeclarations.curvefittypeENUM.curvefittypeRawDataFileID 'standard curvetype

                                    k_Renamed = ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName)

                                    If k_Renamed > 0 Then
                                        If ComponentData.RawDataManager.Item(k_Renamed).NumDataPoints > 1 Then

                                            Eff = ComponentData.RawDataManager.Item(k_Renamed).GetInterpolatedValueSolverUnits(Speed_Renamed, 3, True, 0, False, False, False)


                                        End If
                                    End If

                            End Select
                            Eff = CSng(Eff * 100) 'efficiency always in percent

                        Case GlobalDeclarations.pumpPowerTypeENUM.pumpPowerTypePower

                            'calculate Total Power

                            Power = CalcPowerSolverUnits(LocalConfig, Flowrate)

                            'calculate Head Rise
                            Head = CalcHeadRiseSolverUnits(LocalConfig, Flowrate, 0)


                            If Power > 0 Then Eff = 100 * Head * Flowrate / (Power)

                    End Select
                Else
                    Eff = 100
                End If
            End With
        End If

        'check efficiency <=0, set to 0.01
        If Eff <= 0 Then Eff = CSng(0.01)

        ' Any zero or negative result, including the 0 from an out-of-range LocalConfig, has been
        ' raised to 0.01 before CalcPowerSolverUnits divides by it.
        CalcEfficiencySolverUnits = Eff

    End Function

	Public Function CalcPower(ByRef LocalConfig As Integer, ByRef Flowrate As Double, Optional ByVal Density As Single = - 1) As Double
		Dim Eff As Single
		Dim Power As Single
		Dim i As Integer
		Dim Head As Single
		Dim WeightFlow As Single '(lbs/sec)
		Dim NewFlowrate As Single 'liters/sec for all flow/pressure units
		Dim SGPump As Single 'density
		Dim GPM As Single

        ' Flowrate is ByRef, so a negative flow is also set to 0 in the caller's variable,
        ' including the one CalcEfficiency passes in.
        If Flowrate < 0 Then
            Flowrate = 0
        End If

        If Density < 0 Then
            SGPump = 62.375 'default density for water
        Else
            SGPump = Density
        End If
        If (0 < LocalConfig) And (LocalConfig <= mvarNumConfigs) Then 'Local config is between 1 and numconfigs inclusive

            With mvarPumpConfig(LocalConfig)
                If .EfficiencyDataExists = False Then
                    Eff = 100
                    i = PumpPowerTypeENUM.pumpPowerTypeEfficiency
                Else
                    i = PowerType
                End If
                Select Case i
                    Case PumpPowerTypeENUM.pumpPowerTypeEfficiency 'efficiency

                        ' Eff is 100 only when no efficiency data exists; otherwise it is still 0
                        ' and comes from CalcEfficiency. CalcEfficiency calls back into CalcPower
                        ' only for the power type with data present, which lands in the other
                        ' branch here. The two therefore do not recurse without end.
                        If Eff = 0 Then Eff = CalcEfficiency(LocalConfig, Flowrate, SGPump)

                        Select Case FlowType
                            Case FlowENUM.flowVolumetric 'volumetric
                                WeightFlow = CSng(Flowrate * Convert_To_CFS(FlowUnits) * SGPump)
                            Case FlowENUM.flowMass 'mass flow
                                WeightFlow = CSng(Flowrate * Convert_To_lbm_s(FlowUnits, -1, -1))
                        End Select

                        'calculate Head Rise
                        Head = CSng(CalcHeadRise(LocalConfig, Flowrate, SGPump, 1))
                        ' Head is converted to feet only for gauge pressure; other pressure types
                        ' are used as CalcHeadRise returns them.
                        If PressureType = PressureEnum.PressureType_Gauge Then _
                         Head = CSng(Head * Units_Mod.Convert_To_Feet(PressureUnits))

                        If Eff > 0 Then CalcPower = CDbl(Head * WeightFlow / (Eff / 100))
                    Case PumpPowerTypeENUM.pumpPowerTypePower
                        Select Case .EffCurveFitType

                            Case curvefittypeENUM.curvefittypeNormalCurveFit
                                'Is a curvefit
                                For i = 0 To .NumEffCurveFitConsts - 1
                                    CalcPower = CalcPower + .EffCurveFitConstant(i) * Flowrate ^ i
                                Next i

                            Case curvefittypeENUM.curvefittypeRawDataFileID
                                'Is a standard rawdataset curve
                                NewFlowrate = Flowrate

                                i = ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName)
                                If i > 0 Then
                                    If ComponentData.RawDataManager.Item(i).NumDataPoints > 1 Then

                                        CalcPower = ComponentData.RawDataManager.Item(i).GetInterpolatedValue(NewFlowrate, 3, True, False, 0)
                                    End If
                                End If
                        End Select
                End Select
            End With
        End If

        ' Negative power from a curve or table is reported as 0.
        If CalcPower < 0 Then
            CalcPower = 0
        End If
    End Function

    Public Function CalcPowerSolverUnits(ByVal LocalConfig As Integer, ByVal MassFlowOnePump As Double, Optional ByVal UseKnownSpeed As Boolean = False, Optional ByVal KnownSpeed As Double = Double.NaN, Optional ByVal ForceUseOfStandardPumpCurve As Boolean = False) As Double
        Dim Head As Double
        Dim Eff As Double
        Dim EffSGPoint As Double
        Dim Power As Double
        Dim Speed_Renamed As Double
        Dim Flow As Double
        Dim Flowrate As Double
        Dim IsValid As Boolean
        Dim i As Integer
        Dim TempSpecificGravity As Double
        Dim NewFlowRate As Double
        Dim IsPump As Boolean
        Dim ImpellerRatio As Single
        Dim PipeIndex As Integer
        Dim TempDensity As Double
        Dim Gga As Double
        Dim Qqa As Double
        Dim Pba As Double
        Dim UseKnownSpeedCRC As Boolean

        Dim TempMassFlow As Double

        If UseKnownSpeed Then
            If Double.IsNaN(KnownSpeed) Then
                Throw New System.ArgumentException("CalcPowerSolverUnits requires KnownSpeed if UseKnownSpeed is True")
            End If
            ' A zero known speed returns 0 here, before the division by speed below.
            If KnownSpeed = 0 Then
                CalcPowerSolverUnits = 0
                Exit Function
            End If
        Else
            KnownSpeed = SolveMod.GetPumpSpeed(Math.Abs(ParentJctIndex), False)
        End If
        ImpellerRatio = GetImpellerRatio(CurrentConfig)
        'Temp test added below, should not occur in programming normally
        If ImpellerRatio <= 0 Then
            ' A non-positive ratio is treated as 1, so flow and power are not scaled for impeller
            ' size.
            ImpellerRatio = 1
        End If
        ' Affinity scaling: flow is divided by speed and impeller ratio so the reference curves
        ' can be read, and the result is multiplied back by their cubes at the end. For example,
        ' mass flow 40 with KnownSpeed 0.8 and ratio 1 reads the curve at 50. A curve power of 10
        ' then returns 10 × 0.8³ = 5.12.
        Flow = MassFlowOnePump / KnownSpeed / ImpellerRatio
        PipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
        TempDensity = PipeObj(PipeIndex).rho
        Flowrate = Flow / TempDensity

        ' Models 3, 4, 6 and 7 use four-quadrant data unless the standard curve is forced. Models
        ' 0, 1, 2 and 5, and any value not listed, use the pump curves.
        Select Case TransientModel
            Case 0, 1, 2, 5
                UseKnownSpeedCRC = False
            Case 3, 4, 6, 7
                If ForceUseOfStandardPumpCurve Then
                    UseKnownSpeedCRC = False
                Else
                    UseKnownSpeedCRC = True
                End If
        End Select
        If UseKnownSpeedCRC = True Then
            ' Four-quadrant data is read at volume flow in gal/min times speed. Its power is
            ' returned as is, with no cube-law scaling and no DesignFactor.
            Gga = Flowrate * Units_Mod.GetConversionFactor(4, "ft3/sec", "gal/min") * KnownSpeed
            Call GetFourQuadrantPumpData(Gga, Qqa, Power, Pba, False, KnownSpeed)
            Power = Power / 0.00128506746
            CalcPowerSolverUnits = Power
            Exit Function
        ElseIf UseKnownSpeedCRC = False Then
            If (0 < LocalConfig) And (LocalConfig <= mvarNumConfigs) Then 'Local config is between 1 and numconfigs inclusive

                ' Negative flow is read as zero only on the curve path; the four-quadrant path
                ' above keeps the sign.
                If Flow < 0 Then
                    Flow = 0
                    Flowrate = 0
                End If

                With mvarPumpConfig(LocalConfig)
                    If .EfficiencyDataExists Then
                        Select Case PowerType
                            Case 0 'efficiency
                                Eff = CalcEfficiencySolverUnits(LocalConfig, Flow)
                                Head = CalcHeadRiseSolverUnits(LocalConfig, Flow, 0)
                                ' Eff is a percent here.
                                Power = Head * Flow / (Eff / 100)
                            Case 1 'power
                                Select Case .EffCurveFitType

                                    Case 1 'curvefittypeENUM.curvefittypeNormalCurveFit
                                        'Is a curvefit
                                        For i = 0 To .NumEffCurveFitConsts - 1
                                            Power = Power + .EffCurveFitConstantSolverUnits(i) * Flow ^ i
                                        Next i
                                    Case 2 'curvefittypeENUM.curvefittypeRawDataFileID
                                        i = ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName)
                                        If i > 0 Then
                                            If ComponentData.RawDataManager.Item(i).NumDataPoints > 1 Then

                                                ' Volumetric pumps read the power table at mass flow
                                                ' divided by density; mass-flow pumps read it at
                                                ' mass flow.
                                                If FlowType = 0 Then
                                                    Power = ComponentData.RawDataManager.Item(i).GetInterpolatedValueSolverUnits(Flowrate, 3, True, 0, False, False, False) / 0.00128506746
                                                Else
                                                    Power = ComponentData.RawDataManager.Item(i).GetInterpolatedValueSolverUnits(Flow, 3, True, 0, False, False, False) / 0.00128506746
                                                End If
                                            End If
                                        End If

                                End Select
                                ' DesignFactor scales only power taken directly from a curve or
                                ' table, not power derived from efficiency and head.
                                Power = Power * JctObj(ParentJctIndex).DesignFactor
                        End Select
                    Else
                        Eff = 100
                        Head = CalcHeadRiseSolverUnits(LocalConfig, Flow, 0)
                        Power = Head * Flow / (Eff / 100)
                    End If
                End With
            End If
            CalcPowerSolverUnits = Power * KnownSpeed ^ 3 * ImpellerRatio ^ 3
            Exit Function
        End If

    End Function

    Public Function CalcPowerSolverUnits_DEAD(ByRef LocalConfig As Integer, ByRef Flowrate As Double, Optional ByVal DoNotUseFourQuadrant As Boolean = True) As Double
        'This routine has been taken out of production code.
        Return 0.0
    End Function


    ''' <summary>
    ''' MaxEfficiency is ByRef and also hands the maximum found back to the caller. A MaxFlow of 0
    ''' asks for the upper search bound to be found from the curve.
    ''' </summary>
    Public Sub UpdateBEP(ByRef LocalConfig As Integer, Optional ByVal MaxFlow As Double = 0, Optional ByRef Density As Single = - 1, Optional ByRef MaxEfficiency As Single = 0)
        Dim Flowrate As Double
        Dim TempSg As Double
        Dim Head As Double
        Dim Eff As Single
        Dim i_Renamed As Integer
        Dim j As Integer
        Dim OldNewtonOpt As Boolean
        Dim A As Double
        Dim B As Double
        Dim Factor As Double
        Dim NewHeadRise As Double
        Dim SGPump As Single
        Dim MidOpt As Boolean
        Dim EE_Renamed As Double
        Dim GG_Renamed As Double
        Dim TestEta As Double
        Dim TestPower As Double
        Dim HasData As Boolean
        Dim ThisRSet As RawDataSet
        Dim FoundHiEffData As Boolean
        Dim NewMaxEff As Single
        Dim NumCurveConsts As Integer
        Dim ErrorFlag As Integer
        Dim ErrorMessage_Renamed As String
        Dim CurveCoefficients() As Single
        Dim CurveFitIndex As Integer
        Dim CurveConstNum As Integer
        Dim AppName_Renamed As String
        Dim AppNum As Integer

		'new variables for Ternary Power search

		Dim MinFlowA As Double
		Dim MinFlowB As Double
		Dim EtaMinFlowA As Double
		Dim EtaMinFlowB As Double

		' These are reset first, so every early exit below leaves BEP flow, head and maximum
		' efficiency at 0.
		mvarBEP_Flow = 0
		mvarBEP_DH = 0
		mvarMaxEfficiency = 0 'Added to reset max efficiency before calculation, required for correct initial pump efficiency during initial data entry.
		If (LocalConfig > 0) Then
			mvarPumpConfig(LocalConfig).UpdateCheckForDataExist()
		End If

		If Density < 0 Then
            SGPump = GetCurveRefDensity
        Else
            SGPump = Density
        End If
        If (0 < LocalConfig) And (LocalConfig <= mvarNumConfigs) Then 'Local config is between 1 and numconfigs inclusive

            With mvarPumpConfig(LocalConfig)

                ' A user-entered BEP takes precedence: no search runs and BEPCalc is left
                ' unchanged.
                If CommonStrings.UnitsExist(.BEPUserUnits) = True Then
                    mvarBEP_Flow = .BEPUser
                    MaxEfficiency = CalcEfficiency(LocalConfig, mvarBEP_Flow, SGPump, False, False, True)
                    mvarMaxEfficiency = MaxEfficiency
                    mvarBEP_DH = CalcHeadRise(LocalConfig, mvarBEP_Flow, SGPump, 1)


                Else
                    'Check whether there is any input data for efficiency.
                    If Not .EfficiencyDataExists Then
                        Exit Sub
                    End If
                    'Rather than check for the efficiency data exists flag,
                    'I am using a flag linking the efficiency input to the Pump being controllable.
                    'Update BEP calls CalcEfficiency which calls CalcPower, and CalcPower calls CalcHeadRise
                    'which calls CalcIVHead. CalcIVHead reads the comp reg menu and if the pump is controllable
                    'it searches for the pump for the pumping point which fails if UpdataBEP is called during
                    'the load process. So this is a real ugly HACK for solving this problem.
                    If PowerType = 1 And LoadFlag = True Then
                        'Don't try and do UpdateBEP if the power type is power and this is loading status
                        Exit Sub
                    End If

                    ' For an efficiency table, BEP is taken straight from the x value at the
                    ' column 3 peak. Every other combination goes through the search below.
                    If PowerType = PumpPowerTypeENUM.pumpPowerTypeEfficiency And .EffCurveFitType = CurveFitTypeENUM.curvefittypeRawDataFileID Then
                        i_Renamed = ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName)
                        If i_Renamed > 0 Then
                            If ComponentData.RawDataManager.Item(i_Renamed).NumDataPoints > 1 Then
                                mvarBEP_Flow = ComponentData.RawDataManager.Item(i_Renamed).GetIndependentAtMaxValue(3)
                                .BEPCalc = mvarBEP_Flow
                                MaxEfficiency = CalcEfficiency(LocalConfig, mvarBEP_Flow, SGPump, False, False, True)
                                mvarMaxEfficiency = MaxEfficiency
                                mvarBEP_DH = CalcHeadRise(LocalConfig, mvarBEP_Flow, SGPump, 1)
                            End If
                        End If
                    Else
                        If .EffCurveFitType = CurveFitTypeENUM.curvefittypeNormalCurveFit Then
                            'Is a curve fit
                            ReDim CurveCoefficients(.NumCurveFitConsts)
                            ' The search bound comes from the head curve constants
                            ' (CurveFitConstant), not the efficiency constants. If
                            ' FindPumpCurveZero gives no positive flow, MaxGraphX is used, and
                            ' failing that, 50.
                            For CurveFitIndex = 0 To .NumCurveFitConsts - 1
                                CurveCoefficients(CurveFitIndex) = .CurveFitConstant(CurveFitIndex)
                            Next
                            If MaxFlow = 0 Then
                                MaxFlow = FindPumpCurveZero(CurveCoefficients, .NumCurveFitConsts)
                                If MaxFlow <= 0 Then
                                    If .MaxGraphX > 0 Then
                                        MaxFlow = .MaxGraphX
                                    Else
                                        MaxFlow = 50
                                    End If
                                End If
                            End If
                        Else
                            ' On this path any MaxFlow passed in is replaced by the table's last X
                            ' value, provided the table has at least two points.
                            i_Renamed = ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName)
                            If i_Renamed > 0 Then
                                With ComponentData.RawDataManager.Item(i_Renamed)
                                    If .NumDataPoints > 1 Then
                                        MaxFlow = .XValue(.NumDataPoints)
                                    End If
                                End With
                            End If
                        End If

                        'ok now we have maxflow for the graph

                        If .RunoutFlow > 0 Then
                            ' The search never runs past the runout flow when one is set.
                            If MaxFlow > .RunoutFlow Then MaxFlow = .RunoutFlow
                        End If
                        FoundHiEffData = False
                        MaxEfficiency = 0

                        If Common_Mod.GetAppNumber("") = 6 AndAlso SGPump = 62.375 Then
                        ElseIf MaxFlow > 0 Then
                            'Uses MaxFlow to break up the interval.
                            'Solving the minimization problem for the power, overall
                            'performance is best at an overall maximum eta (not necessarily
                            'at a best eta location)

                            'This is the initialization for this search
                            MinFlowA = 0
                            EE_Renamed = MaxFlow
                            j = 0

                            Dim Eta1 As Double
                            Dim Eta2 As Double
                            ' Eta1 is the golden ratio, about 1.618. Each pass keeps 0.618 of the
                            ' interval, so reaching the 0.0001 × MaxFlow tolerance takes about 20
                            ' passes (0.618^20 ≈ 0.00007).
                            Eta1 = (System.Math.Sqrt(5.0#) + 1.0#) / 2.0#

                            While System.Math.Abs(EE_Renamed - MinFlowA) > (0.0001 * MaxFlow)
                                'get q1 and q2
                                Dim NewEfficiency_Renamed As Double
                                Dim Q1_Renamed As Double
                                ' These are the interior points of a golden-section search; for
                                ' example, bounds 0 and 100 give Q1 = 38.2 and Q2 = 61.8. The
                                ' search assumes a single efficiency peak between 0 and MaxFlow.
                                ' With several peaks it can settle on any of them.
                                Q1_Renamed = EE_Renamed - ((EE_Renamed - MinFlowA) / Eta1)
                                Dim Q2_Renamed As Double
                                Q2_Renamed = MinFlowA + ((EE_Renamed - MinFlowA) / Eta1)
                                'get eta1 and eta2
                                NewEfficiency_Renamed = CalcEfficiency(LocalConfig, Q1_Renamed, SGPump, False, False, True)
                                Eta2 = CalcEfficiency(LocalConfig, Q2_Renamed, SGPump, False, False, True)

                                ' The side with the higher efficiency is kept. Equal values that
                                ' are not both 100 move the lower bound up.
                                If NewEfficiency_Renamed > Eta2 Then
                                    EE_Renamed = Q2_Renamed
                                ElseIf (NewEfficiency_Renamed = 100.0#) And (Eta2 = 100.0#) Then
                                    'both points at 100 percent efficiency, use q1 and q2 for range
                                    MinFlowA = Q1_Renamed
                                    ' Both points clamped at 100 mean a flat top. The range
                                    ' narrows to lie between them, and the maximum is fixed at 100
                                    ' without being recomputed.
                                    EE_Renamed = Q2_Renamed
                                    MaxEfficiency = 100
                                Else
                                    'Eta2 > Eta1
                                    MinFlowA = Q1_Renamed
                                End If
                                j = j + 1
                                ' This caps the loop at 10000 passes whatever the tolerance.
                                If j > 10000 Then Exit While
                            End While
                            ' BEP flow is the midpoint of the final interval.
                            mvarBEP_Flow = (EE_Renamed + MinFlowA) / 2
                            If MaxEfficiency <> 100 Then
                                MaxEfficiency = CalcEfficiency(LocalConfig, mvarBEP_Flow, SGPump, False, False, True)
                            End If


                        End If
                        .BEPCalc = mvarBEP_Flow
                        mvarMaxEfficiency = MaxEfficiency
                        mvarBEP_DH = CalcHeadRise(LocalConfig, mvarBEP_Flow, SGPump, 1)
                    End If
                End If
            End With
        End If
    End Sub

    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer
        Dim MDParams10() As Boolean

        ' ClearTempOnly drops only the stored set. Otherwise all current parameters are cleared
        ' first, and then each stored element from 1 to NumElements is set again, so only the
        ' stored parameters remain.
        If ClearTempOnly Then
            mvarMDStore = Nothing
        Else
            ClearAllJctTypeMDParams()

            With mvarMDStore
                For i = 1 To .NumElements
                    SetJctTypeMDParam(.Element(i), True)
                Next i
            End With

        End If

    End Sub
End Class
