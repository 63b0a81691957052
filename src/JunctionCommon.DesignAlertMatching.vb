Imports System.Collections.Generic

Partial Friend Class JunctionCommon

    ''' <summary>
    ''' Returns one (set name, min/max, value) tuple for each design-alert parameter record on this
    ''' junction that applies to GraphParam. The value has already been passed through the unit
    ''' helper for that quantity. GraphParam is only read here. With no alerts or no match the list
    ''' comes back empty, never Nothing.
    ''' </summary>
    Friend Function GetAllJunctionDesignAlertsMatchingGraphParam(ByRef GraphParam As transJctOutEnum) As List(Of Tuple(Of String, MaxMinEnum, Single))

        Const ThisMethod As String = "GetAllJunctionDesignAlertsMatchingGraphParam"

        '--------------------------------------------------------------------------------------------
        'v11.0:13mar2025
        'Currently graph attributes set by default or by feature enhancement. 
        'This function is (optionally) called by graph output routine which appends Design Alert Limit Attributes.
        'Ideally, the graph attributes would be set only in the customizing user dialogs.
        'Possibile v11 enhancement: allow individual user customizing of graph attributes, won't be effected until a "save".
        'That kind of enhancement would require access to this global DesignAlert function.
        '--------------------------------------------------------------------------------------------
        Dim mvarList As New List(Of Tuple(Of String, MaxMinEnum, Single))
        Dim mvarListItem As Tuple(Of String, MaxMinEnum, Single)
        Dim mvarMatch As Boolean
        Dim mvarDAName As String, mvarMaxMinEnum As MaxMinEnum
        Dim mvarValue As Single

        With Me
            For DAindex As Integer = 1 To .NumDesignAlerts
                mvarMatch = False   'initialize for each design alert
                ' Alerts are held by set ID, and the set's index is looked up before its parameter
                ' records are read. Both loops are 1-based: element 0 of mvarDesignAlertSetID and
                ' parameter record 0 are never read.
                Dim mvarDAsetindex As Integer = DesignAlertMgr.GetDAIndexFromSetID(mvarDesignAlertSetID(DAindex))
                For mvarRecord As Integer = 1 To DesignAlertMgr.DesignAlertSet(mvarDAsetindex).NumDesignAlertParams

                    ' Every parameter of a set carries the set's name. A set with both a maximum
                    ' and a minimum record for the same quantity yields two tuples with the same
                    ' name, told apart only by the MaxMinEnum item.
                    mvarDAName = DesignAlertMgr.DesignAlertSet(mvarDAsetindex).DASetName
                    With DesignAlertMgr.DesignAlertSet(mvarDAsetindex).DesignAlertParam(mvarRecord)

                        ' Reset per record because mvarMatch decides, below the Select, whether
                        ' this record is listed. Without the reset, a match on the previous record
                        ' would list this one too.
                        mvarMatch = False   'initialize for each design alert parameter
                        Select Case GraphParam
                            Case transJctOutEnum.transJctOutPumpSpeed '         = 46 'Pump
                                ' ObjType is not tested here. On a pump, any record with code 6
                                ' matches, whether it came from a pump summary or a junction
                                ' record. The same holds for the pump DH case and the valve Kv and K
                                ' cases that follow.
                                If (.Parameter = 6) And JctType = ctPump Then  'DA_PARAM_PumpSpeed = 6 : Both type pump summary And type junction
                                    mvarMatch = True
                                    mvarValue = .Value * Convert_To_Decimal(.Units)
                                End If
                            ' Both pump DP graphs, friction and total, take the same code 3 limit,
                            ' so a pump DP limit shows on each of them.
                            Case transJctOutEnum.transJctOutPumpDPFriction, transJctOutEnum.transJctOutPumpDPTotal '= 47  'Pump
                                If .ObjType = objtypesEnum.objtypePumpSummary AndAlso (.Parameter = 3) And JctType = ctPump Then ' pumps has DP total but not type=friction 
                                    mvarMatch = True
                                    mvarValue = .Value * Convert_To_psid(.Units)
                                End If
                            Case transJctOutEnum.transJctOutPumpDH '          = 48    'Pump
                                If (.Parameter = 4) And JctType = ctPump Then
                                    mvarMatch = True
                                    mvarValue = .Value * Convert_To_Feet(.Units)
                                End If
                            Case transJctOutEnum.transJctOutValveCv '            = 49    'Valve
                                If .ObjType = objtypesEnum.objtypeValveSummary AndAlso .Parameter = 7 And JctType = ctValve Then
                                    mvarMatch = True
                                    ' Cv limits are listed as entered, with no unit conversion.
                                    ' The same holds for the other three valve Cv cases.
                                    mvarValue = .Value
                                End If
                            Case transJctOutEnum.transJctOutControlValveCv '     = 50    'ControlValve
                                If .ObjType = objtypesEnum.objtypeValveSummary AndAlso .Parameter = 7 And JctType = ctControlValve Then
                                    mvarMatch = True
                                    mvarValue = .Value
                                End If
                            Case transJctOutEnum.transJctOutCheckValveCv '       = 51    'CheckValue
                                If .ObjType = objtypesEnum.objtypeValveSummary AndAlso .Parameter = 7 And JctType = ctCheckValve Then
                                    mvarMatch = True
                                    mvarValue = .Value
                                End If
                            Case transJctOutEnum.transJctOutReliefValveCv '      = 52
                                If .ObjType = objtypesEnum.objtypeValveSummary AndAlso .Parameter = 7 And JctType = ctReliefValve Then
                                    mvarMatch = True
                                    mvarValue = .Value
                                End If
                            Case transJctOutEnum.transJctOutValveKv_Metric '    = 132   'Valve
                                If (.Parameter = 23) And JctType = ctValve Then
                                    mvarMatch = True
                                    ' Kv limits pass through Kv_To_Cv before being listed, and no
                                    ' unit factor is applied to them.
                                    mvarValue = Kv_To_Cv(.Value)
                                End If
                            Case transJctOutEnum.transJctOutControlValveKv_Metric '    = 133 'ControlValve
                                If (.Parameter = 23) And JctType = ctControlValve Then
                                    mvarMatch = True
                                    mvarValue = Kv_To_Cv(.Value)
                                End If
                            Case transJctOutEnum.transJctOutCheckValveKv_Metric '    = 134 'CheckValve
                                If (.Parameter = 23) And JctType = ctCheckValve Then
                                    mvarMatch = True
                                    mvarValue = Kv_To_Cv(.Value)
                                End If
                            Case transJctOutEnum.transJctOutReliefValveKv_Metric '    = 135 'ReliefValve
                                If (.Parameter = 23) And JctType = ctReliefValve Then
                                    mvarMatch = True
                                    mvarValue = Kv_To_Cv(.Value)
                                End If
                            Case transJctOutEnum.transJctOutValveK '       = 53 'Valve
                                If .Parameter = 8 And JctType = ctValve Then
                                    mvarMatch = True
                                    ' The K limit becomes a Cv value through the first connected
                                    ' pipe, PipeIndex(1), at the solver's reduced diameter. The
                                    ' listed value therefore changes with that pipe's data.
                                    mvarValue = Solver3.Cv_From_K_Fathom(PipeIndex(1), .Value, diaChangeEnum.diaSolverReduced)
                                End If
                            Case transJctOutEnum.transJctOutControlValveK '       = 54 'ControlValve
                                If .Parameter = 8 And JctType = ctControlValve Then
                                    mvarMatch = True
                                    mvarValue = Solver3.Cv_From_K_Fathom(PipeIndex(1), .Value, diaChangeEnum.diaSolverReduced)
                                End If
                            Case transJctOutEnum.transJctOutCheckValveK '       = 55 'CheckValve
                                If .Parameter = 8 And JctType = ctCheckValve Then
                                    mvarMatch = True
                                    mvarValue = Solver3.Cv_From_K_Fathom(PipeIndex(1), .Value, diaChangeEnum.diaSolverReduced)
                                End If
                            Case transJctOutEnum.transJctOutReliefValveK '       = 56 'ReliefValve
                                If .Parameter = 8 And JctType = ctReliefValve Then
                                    mvarMatch = True
                                    mvarValue = Solver3.Cv_From_K_Fathom(PipeIndex(1), .Value, diaChangeEnum.diaSolverReduced)
                                End If
                            Case transJctOutEnum.transJctOutValvePctOpen ' = 57 'Valve
                                If .Parameter = 9 And JctType = ctValve Then
                                    mvarMatch = True
                                    ' Percent-open limits are scaled by Convert_To_Decimal of
                                    ' their units, the same call used for pump speed.
                                    mvarValue = .Value * Convert_To_Decimal(.Units)
                                End If
                            Case transJctOutEnum.transJctOutControlValvePctOpen ' = 58 'ControlValve
                                If .Parameter = 9 And JctType = ctControlValve Then
                                    mvarMatch = True
                                    mvarValue = .Value * Convert_To_Decimal(.Units)
                                End If
                            Case transJctOutEnum.transJctOutAllDPTotal  '             = 1 'All Junction types
                                ' Each Case has its own block scope. Every Dim Use is a separate
                                ' variable that starts False each time its Case runs.
                                Dim Use As Boolean = False
                                If JctType = ctValve Or JctType = ctControlValve Or JctType = ctCheckValve Or _
                                                        JctType = ctReliefValve Then
                                    ' A parameter code only has meaning together with ObjType. For
                                    ' example, code 5 is the head-change limit on a valve summary
                                    ' record (see the DH case) but the pressure-drop limit on a
                                    ' junction record. Any new match must test both, or a limit
                                    ' for one quantity will be drawn on the graph of another.
                                    If .ObjType = objtypesEnum.objtypeValveSummary AndAlso .Parameter = 4 Then
                                        Use = True
                                    ElseIf .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 5 Then '&& .Parameter= parameter from design alert = geq solver output value
                                        Use = True
                                    End If
                                ElseIf JctType = ctPump Then
                                    ' Pumps get no line on the all-junction DP total graph. Pump
                                    ' DP limits come only through the pump DP graph parameters,
                                    ' code 3.
                                    Use = False 'No DP total, becauser DPpump includes DPfriction
                                Else
                                    'Use=False, since matrix or summary set Cv =0 for non-valves and non-pressure regulator devices
                                    If .Parameter = 5 Then
                                        ' For junction types other than valves and pumps only the
                                        ' code is tested. A record of any ObjType with code 5
                                        ' matches.
                                        Use = True
                                    End If
                                End If
                                If Use Then
                                    mvarMatch = True
                                    mvarValue = .Value * Convert_To_psid(.Units)
                                End If
                            Case transJctOutEnum.transJctOutAllDPFriction '            = 2     'All Junction type
                                'NA
                            Case transJctOutEnum.transJctOutAllDH '                   = 3   'All Junction types
                                Dim Use As Boolean = False
                                If JctType = ctValve Or JctType = ctControlValve Or JctType = ctCheckValve Or _
                                                        JctType = ctReliefValve Then
                                    If .ObjType = objtypesEnum.objtypeValveSummary AndAlso .Parameter = 5 Then
                                        Use = True
                                    End If
                                ElseIf JctType = ctPump Then
                                    ' Head-change limits here are listed only for valves, from
                                    ' valve summary code 5. Pumps get theirs through
                                    ' transJctOutPumpDH, code 4, and other junction types get
                                    ' none.
                                    Use = False 'No DP total, becauser DPpump includes DPfriction
                                Else
                                    Use = False
                                End If
                                If Use Then
                                    mvarMatch = True
                                    mvarValue = .Value * Convert_To_Feet(.Units)
                                End If
                            ' Inflow and outflow graphs share one set of limits. The same record
                            ' is listed for either graph.
                            Case transJctOutEnum.transJctOutAllMdotIn, _                '         = 4     'All Junction types
                                transJctOutEnum.transJctOutAllMdotOut  '                 = 5     - 'All Junction types
                                Dim Use As Boolean = False
                                If JctType = ctValve Or JctType = ctControlValve Or JctType = ctCheckValve Or _
                                                        JctType = ctReliefValve Then
                                    If .ObjType = objtypesEnum.objtypeValveSummary AndAlso .Parameter = 3 Then
                                        Use = True
                                    End If
                                ElseIf JctType = ctPump Then
                                    If .ObjType = objtypesEnum.objtypePumpSummary AndAlso .Parameter = 2 Then
                                        Use = True
                                    End If
                                Else
                                    Use = False '
                                End If
                                If Use Then
                                    mvarMatch = True
                                    ' Mass flow limits go through Convert_To_lbm_s, with the two
                                    ' trailing arguments fixed at -1 for every record.
                                    mvarValue = .Value * Convert_To_lbm_s(.Units, -1, -1)
                                End If
                            ' Inflow and outflow graphs share one set of limits here as well.
                            ' Valves use valve summary code 2 and pumps use pump summary code 1.
                            Case transJctOutEnum.transJctOutAllVolFlowIn, _             '           = 6     'All Junction types
                                 transJctOutEnum.transJctOutAllVolFlowOut  '              = 7     'All Junction types
                                Dim Use As Boolean = False
                                'v10.6:13Dec2023
                                'Note bug that sets Q=0 for valves in component data
                                'v10.1 behavior:
                                'Case 1:
                                '  Use Flowing rather that pipe velocity for DA and Opt
                                '  Flowing DA gives correct answer, but where using Q for pipe velocity (such as Opt), resulting V value will be incorrect.
                                'Case 2:
                                '  Using pipe velocity for both "Flowing DA" and Opt, will give correct answers for DA and Opt
                                'v10.6 behavior:
                                'Case 1:
                                '  Use Flowing rather that pipe velocity for DA and Opt
                                '  Flowing DA gives correct answer, because Q set to V*A . Corrects 10.1 bug.
                                'Case 2:
                                '  Use pipe velocity for both "Flowing DA" and Opt
                                '  "Flowing DA" will APPEAR to be incorrect, because Q set to V*A . BUT,  V value is what is correctly being used by DA in Solver and OP.
                                If JctType = ctValve Or JctType = ctControlValve Or JctType = ctCheckValve Or JctType = ctReliefValve Then
                                    If .ObjType = objtypesEnum.objtypeValveSummary AndAlso .Parameter = 2 Then
                                        Use = True
                                    End If
                                ' Here the pump test also requires the pump summary ObjType. A
                                ' pump record of any other ObjType drops to the Else branch and
                                ' gets no match, so a junction-level volume flow limit on a pump
                                ' is never listed.
                                ElseIf .ObjType = objtypesEnum.objtypePumpSummary AndAlso JctType = ctPump Then
                                    If .Parameter = 1 Then
                                        Use = True
                                    End If
                                Else
                                    Use = False
                                End If
                                If Use Then
                                    mvarMatch = True
                                    mvarValue = .Value * Convert_To_CFS(.Units)
                                End If
                            Case transJctOutEnum.transJctOutAllPStaticIn '            = 8     'All Junction types
                                Dim Use As Boolean = False
                                If JctType = ctValve Or JctType = ctControlValve Or JctType = ctCheckValve Or _
                                                        JctType = ctReliefValve Then
                                    If .ObjType = objtypesEnum.objtypeValveSummary AndAlso .Parameter = 6 Then
                                        Use = True
                                    ElseIf .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 1 Then
                                        Use = True
                                    End If
                                ElseIf JctType = ctPump Then
                                    ' Pump summary codes for pressure are 42 static in, 43 static
                                    ' out, 44 stagnation in and 45 stagnation out. A junction
                                    ' record uses 1 to 4 for the same four quantities on any
                                    ' junction type.
                                    If .ObjType = objtypesEnum.objtypePumpSummary AndAlso .Parameter = 42 Then
                                        Use = True
                                    ElseIf .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 1 Then
                                        Use = True
                                    End If
                                Else
                                    'Use=False since matrix or summary set Cv =0 for non-valves and non-pressure regulator devices
                                    If .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 1 Then
                                        Use = True
                                    End If
                                End If
                                If Use Then
                                    mvarMatch = True
                                    'v10.6:17Apr2024
                                    'DA values entered in current unit system
                                    'Due to bug in Valves printed report show tags, na, da as hardcoded units, not currentless.
                                    'Must compare apples with apples. Compare junc out with DA value in junc out units.
                                    'Solution is to force type of units for da value use same method as DA in CompMgr DA Output Data Dialog, which does work.
                                    mvarValue = ConvertPressure(.Value, .Units, "psia", -1)
                                End If
                            Case transJctOutEnum.transJctOutAllPStaticOut '             = 9     'All Junction types
                                Dim Use As Boolean = False
                                If JctType = ctValve Or JctType = ctControlValve Or JctType = ctCheckValve Or _
                                                       JctType = ctReliefValve Then
                                    If .ObjType = objtypesEnum.objtypeValveSummary AndAlso .Parameter = 17 Then
                                        Use = True
                                    ElseIf .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 2 Then
                                        Use = True
                                    End If
                                ElseIf JctType = ctPump Then
                                    If .ObjType = objtypesEnum.objtypePumpSummary AndAlso .Parameter = 43 Then
                                        Use = True
                                    ElseIf .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 2 Then
                                        Use = True
                                    End If
                                Else
                                    'Use=False since matrix or summary set Cv =0 for non-valves and non-pressure regulator devices
                                    If .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 2 Then
                                        Use = True
                                    End If
                                End If
                                If Use Then
                                    mvarMatch = True
                                    ' Uses the same pressure conversion as the inlet case, so
                                    ' inlet and outlet limits share one scale.
                                    mvarValue = ConvertPressure(.Value, .Units, "psia", -1)
                                End If
                            Case transJctOutEnum.transJctOutAllPStagIn '              = 10    'All Junction types
                                Dim Use As Boolean = False
                                If JctType = ctValve Or JctType = ctControlValve Or JctType = ctCheckValve Or _
                                                        JctType = ctReliefValve Then
                                    ' Valve stagnation pressure limits come only from junction
                                    ' records. No valve summary code is matched for them.
                                    If .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 3 Then
                                        Use = True
                                    End If
                                ' ObjType is part of this pump test, as in the volume flow case. A
                                ' pump record of junction ObjType therefore reaches the final Else
                                ' branch, which still matches it on parameter 3. Changing this
                                ' condition changes which branch handles those records.
                                ElseIf .ObjType = objtypesEnum.objtypePumpSummary AndAlso JctType = ctPump Then
                                    'v11.0:08apr2025
                                    'Although this code has always been correct, DA setup only had Pump Dialog,
                                    '  which would not show pump outputs, since usually set outside the study limits.
                                    '  Hence, needed to change item=Pump to Pump Outputs in DA setup list
                                    If .Parameter = 44 Then  'pstagin=
                                        Use = True
                                    ElseIf .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 3 Then
                                        Use = True
                                    End If
                                Else
                                    'Use=False since matrix or summary set Cv =0 for non-valves and non-pressure regulator devices
                                    If .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 3 Then
                                        Use = True
                                    End If
                                End If
                                If Use Then
                                    mvarMatch = True
                                    mvarValue = ConvertPressure(.Value, .Units, "psia", -1)
                                End If
                            Case transJctOutEnum.transJctOutAllPStagOut '             = 11    'All Junction types
                                Dim Use As Boolean = False
                                If JctType = ctValve Or JctType = ctControlValve Or JctType = ctCheckValve Or _
                                                        JctType = ctReliefValve Then
                                    If .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 4 Then
                                        Use = True
                                    End If
                                ElseIf JctType = ctPump Then
                                    If .ObjType = objtypesEnum.objtypePumpSummary AndAlso .Parameter = 45 Then
                                        Use = True
                                    ElseIf .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 4 Then
                                        Use = True
                                    End If
                                Else
                                    'Use=False since matrix or summary set Cv =0 for non-valves and non-pressure regulator devices
                                    If .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 4 Then
                                        Use = True
                                    End If
                                End If
                                If Use Then
                                    mvarMatch = True
                                    mvarValue = ConvertPressure(.Value, .Units, "psia", -1)
                                End If
                            Case transJctOutEnum.transJctOutAllHGLIn '               = 12    'All Junction types
                                Dim Use As Boolean = False
                                If JctType = ctValve Or JctType = ctControlValve Or JctType = ctCheckValve Or _
                                                        JctType = ctReliefValve Then
                                    ' HGL and EGL limits come only from junction records: codes 7
                                    ' and 8 for HGL in and out, 9 and 10 for EGL in and out. All
                                    ' three branches apply the same test, so the result does not
                                    ' depend on JctType.
                                    If .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 7 Then
                                        Use = True
                                    End If
                                ElseIf JctType = ctPump Then
                                    If .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 7 Then
                                        Use = True
                                    End If
                                Else
                                    'Use=False since matrix or summary set Cv =0 for non-valves and non-pressure regulator devices
                                    If .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 7 Then
                                        Use = True
                                    End If
                                End If
                                If Use Then
                                    mvarMatch = True
                                    ' HGL and EGL limits are scaled with Convert_To_Feet, as pump
                                    ' head limits are.
                                    mvarValue = .Value * Convert_To_Feet(.Units)
                                End If
                            Case transJctOutEnum.transJctOutAllHGLOut '                = 13    'All Junction types
                                Dim Use As Boolean = False
                                If JctType = ctValve Or JctType = ctControlValve Or JctType = ctCheckValve Or _
                                                        JctType = ctReliefValve Then
                                    If .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 8 Then
                                        Use = True
                                    End If
                                ElseIf JctType = ctPump Then
                                    If .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 8 Then
                                        Use = True
                                    End If
                                Else
                                    'Use=False since matrix or summary set Cv =0 for non-valves and non-pressure regulator devices
                                    If .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 8 Then
                                        Use = True
                                    End If
                                End If
                                If Use Then
                                    mvarMatch = True
                                    mvarValue = .Value * Convert_To_Feet(.Units)
                                End If
                            Case transJctOutEnum.transJctOutAllEGLIn '               = 14    'All Junction types
                                Dim Use As Boolean = False
                                If JctType = ctValve Or JctType = ctControlValve Or JctType = ctCheckValve Or _
                                                        JctType = ctReliefValve Then
                                    If .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 9 Then
                                        Use = True
                                    End If
                                ElseIf JctType = ctPump Then
                                    If .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 9 Then
                                        Use = True
                                    End If
                                Else
                                    'Use=False since matrix or summary set Cv =0 for non-valves and non-pressure regulator devices
                                    If .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 9 Then
                                        Use = True
                                    End If
                                End If
                                If Use Then
                                    mvarMatch = True
                                    mvarValue = .Value * Convert_To_Feet(.Units)
                                End If
                            Case transJctOutEnum.transJctOutAllEGLOut '               = 15    'All Junction types
                                Dim Use As Boolean = False
                                If JctType = ctValve Or JctType = ctControlValve Or JctType = ctCheckValve Or _
                                                        JctType = ctReliefValve Then
                                    If .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 10 Then
                                        Use = True
                                    End If
                                ElseIf JctType = ctPump Then
                                    If .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 10 Then
                                        Use = True
                                    End If
                                Else
                                    'Use=False since matrix or summary set Cv =0 for non-valves and non-pressure regulator devices
                                    If .ObjType = objtypesEnum.objtypeJct AndAlso .Parameter = 10 Then
                                        Use = True
                                    End If
                                End If
                                If Use Then
                                    mvarMatch = True
                                    mvarValue = .Value * Convert_To_Feet(.Units)
                                End If
                            ' Cases marked NA leave mvarMatch False, so these graphs get no limit
                            ' lines. A graph parameter with no Case at all gives the same result.
                            Case transJctOutEnum.transJctOutAllVelocityIn '            = 16    'All Junction types
                                'NA
                            Case transJctOutEnum.transJctOutAllVelocityOut '           = 17    'All Junction types
                                'NA
                            Case transJctOutEnum.transJctOutReliefValveOutMassFlow '   = 38    '<rvout - outlet mass flow from relief valve> 'ReliefValve 
                                'NA
                            Case transJctOutEnum.transJctOutReliefValveOutVolFlow '    = 39    '<rovol - outlet volume flow from relief valve> 'ReliefValve
                                'NA
                            Case transJctOutEnum.transJctOutReliefValveOutMassFlowIntegrated '   = 92    '<rvout_I - integrated outlet mass flow from relief valve> 'ReliefValve
                                'NA
                            Case transJctOutEnum.transJctOutReliefValveOutVolFlowIntegrated '    = 93    '<rovol_I - integrated outlet volume flow from relief valve> 'ReliefValve
                                'NA
                            Case transJctOutEnum.transJctOutWeirMassFlow '          = 40    '<wm - outlet mass flow from weir, = total of top and bottom flow>
                                'NA
                            Case transJctOutEnum.transJctOutWeirVolFlow '           = 41    '<wv - outlet volume flow from weir, = total of top and bottom flow>
                                'NA
                            Case transJctOutEnum.transJctOutWeirMassFlowIntegrated '       = 94    '<wmI - integrated outlet mass flow from weir>
                                'NA
                            Case transJctOutEnum.transJctOutWeirVolFlowIntegrated '        = 95    '<wvI - integrated outlet volume flow from weir>
                                'NA
                            Case transJctOutEnum.transJctOutWeirUpLiquidHeight '     = 36    '<wlhu - liquid height on upstream side of weir>.
                                'NA
                            Case transJctOutEnum.transJctOutWeirDownLiquidHeight '   = 37  '<wlhd - liquid height on downstream side of weir>
                                'NA
                            Case transJctOutEnum.transJctOutWeirUpGradeline '   = 155   '<wghu -  HGL, elevation of liquid surface upstream of weir>
                                'NA
                            Case transJctOutEnum.transJctOutWeirDownGradeline '   = 156   '<wghd -  HGL, elevation of liquid surface downstream of weir>
                                'NA

                            Case transJctOutEnum.transJctOutLiqAccumVolume '              = 42    '<liqaccvol - liquid accumulation volume>'Summary
                                'NA
                            Case transJctOutEnum.transJctOutTurbineSpeed '           = 43 '<turbspd - turbine speed>
                                'NA
                            Case transJctOutEnum.transJctOutTurbineGateOpenPct '               = 44    '<tugom - turbine gate opening>
                                'NA
                            Case transJctOutEnum.transJctOutTankInMassFlow '   = 72    '<mdotin>
                                'NA
                            Case transJctOutEnum.transJctOutTankInVolFlow '   = 73  '<qvolin>
                                'NA
                            Case transJctOutEnum.transJctOutTankInMassFlowIntegrated '       = 96    '<mdotinI - integrated inflow mass>
                                'NA
                            Case transJctOutEnum.transJctOutTankInVolFlowIntegrated '        = 97    '<qvolinI - integrated inflow volume>
                                'NA
                            Case transJctOutEnum.transJctOutTankLiquidHeight '       = 66    '<hliq - total liquid height in tank>
                                'NA
                            Case transJctOutEnum.transJctOutTankSurfElev            '= 45    '<esurf - free surface elevation above common elevation datum>
                                'NA
                        End Select

                            If mvarMatch Then
                                ' mvarValue is only read when mvarMatch is True. Every branch that
                                ' sets mvarMatch also sets mvarValue, so a value left over from an
                                ' earlier record is never listed. .MinMax comes from the current
                                ' parameter record.
                                mvarListItem = Tuple.Create(Of String, MaxMinEnum, Single)(mvarDAName, CType(.MinMax, MaxMinEnum), mvarValue)
                                mvarList.Add(mvarListItem)
                            End If

                    End With

                Next
            Next

        End With

        ' Order follows alert set order, then parameter record order within each set.
        Return mvarList

    End Function

End Class
