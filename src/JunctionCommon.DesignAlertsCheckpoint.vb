' Matches this junction's design-alert limits to transient outputs, keeps the list of alert sets
' attached to the junction, and saves and restores the junction's common transient state through
' checkpoints. The attached sets live in three parallel arrays (set ID, version, object type) used
' from index 1 up to NumDesignAlerts; AddDesignAlert, RemoveDesignAlert and ClearAllDesignAlerts
' keep the three in step, and UpdateDesignAlertUsage adds or removes a set through them.
' DesignAlertExists_Impulse walks that list in order, looks each set up in DesignAlertMgr, and
' returns the first limit whose min/max side, parameter and object type fit the requested output
' and this junction's type, after passing it through a unit helper. Other helpers compare build
' strings to choose a save state and test whether loss coefficients are all zero. BuildCheckpoint
' and LoadCheckpoint move the same common fields in opposite directions, after the internal type
' object handles its own part.
Option Strict Off
Option Explicit On

Partial Friend Class JunctionCommon
    '
    '
    '
    '
    'variables added for upgrade to new data acquisition DLL
    '
    '
    '
    '
    Public Function DesignAlertExists_Impulse(ByRef GraphParam As transJctOutEnum,
                                       ByRef MaxMin As MaxMinEnum,
                                       ByRef DesignAlertValue As Single,
                                       Optional ByRef DesignAlertDescription As String = "") _
                                       As Boolean
        ' DAFound carries the outcome of the nested junction-type and object-type tests in the
        ' aggregate output cases, so each of those cases can end with one shared block that sets
        ' the result and exits.
        Dim DAFound As Boolean
        Dim DAIndex, DAParamIndex As Integer
        Dim l As Integer
        '
        DesignAlertValue = 0
        ' Both outputs start as "no match, value 0", which is what the caller gets when the loops
        ' finish without a hit, including when NumDesignAlerts is 0 and neither loop runs at all.
        DesignAlertExists_Impulse = False
        '
        For l = 1 To NumDesignAlerts
            ' The object keeps set IDs rather than positions, so each ID is mapped to its current
            ' index in DesignAlertMgr before that set's parameters are read.
            DAIndex = DesignAlertMgr.GetDAIndexFromSetID(mvarDesignAlertSetID(l))
            ' The description is overwritten for every set visited, so on a True result it names
            ' the set that matched; on False it holds the name of the last set scanned, or the
            ' caller's value if no sets are attached.
            DesignAlertDescription = DesignAlertMgr.DesignAlertSet(DAIndex).DASetName
            ' The first match wins: sets are searched in list order and parameters in set order,
            ' so if sets 1 and 2 both define a maximum pump speed, set 1's limit is returned and
            ' set 2 is never read.
            For DAParamIndex = 1 To DesignAlertMgr.DesignAlertSet(DAIndex).NumDesignAlertParams
                With DesignAlertMgr.DesignAlertSet(DAIndex).DesignAlertParam(DAParamIndex)
                    ' Only limits on the requested side (minimum or maximum) are considered; a max
                    ' limit is skipped entirely when a min limit is requested.
                    If .MinMax = MaxMin Then
                        ' Each output maps to one alert parameter and, for most outputs, to the
                        ' junction types allowed to carry it; a parameter that fails these tests
                        ' simply lets the loop move to the next one.
                        Select Case GraphParam   'check for analysis output matching design alert parameter
                            Case transJctOutEnum.transJctOutPumpSpeed
                                ' Pump speed is matched only on pump junctions, and the stored
                                ' value is multiplied by the factor Convert_To_Decimal returns for
                                ' the limit's units.
                                If .Parameter = JctDAPumpParamEnum.JctDAPumpSpeed And JctType = JctTypeEnum.JctPump Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = .Value * Convert_To_Decimal(.Units)
                                    Exit Function
                                End If
                            ' Total and friction pump DP are both checked against the single pump
                            ' DP parameter, so one limit serves either output.
                            Case transJctOutEnum.transJctOutPumpDPTotal, transJctOutEnum.transJctOutPumpDPFriction
                                If .Parameter = JctDAPumpParamEnum.JctDAPumpDP And JctType = JctTypeEnum.JctPump Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = .Value * Convert_To_psid(.Units)
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutPumpDH
                                If .Parameter = JctDAPumpParamEnum.JctDAPumpDH And JctType = JctTypeEnum.JctPump Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = .Value * Convert_To_Feet(.Units)
                                    Exit Function
                                End If
                            ' Manual, control, check and relief valves each have their own Cv
                            ' output, but all use the same valve Cv parameter; the junction type
                            ' decides which output a given limit applies to.
                            Case transJctOutEnum.transJctOutValveCv
                                If .Parameter = JctDAValveParamEnum.JctDAValveCv And JctType = JctTypeEnum.JctManVlv Then
                                    DesignAlertExists_Impulse = True
                                    ' Cv limits are returned as stored, with no unit factor.
                                    DesignAlertValue = .Value
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutControlValveCv
                                If .Parameter = JctDAValveParamEnum.JctDAValveCv And JctType = JctTypeEnum.JctCntlVlv Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = .Value
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutCheckValveCv
                                If .Parameter = JctDAValveParamEnum.JctDAValveCv And JctType = JctTypeEnum.JctCheckVlv Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = .Value
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutReliefValveCv
                                If .Parameter = JctDAValveParamEnum.JctDAValveCv And JctType = JctTypeEnum.JctPRVBurstDisk Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = .Value
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutValveKv_Metric
                                If .Parameter = JctDAValveParamEnum.JctDAValveKv And JctType = JctTypeEnum.JctManVlv Then
                                    DesignAlertExists_Impulse = True
                                    ' Kv limits are passed through Kv_To_Cv before being returned,
                                    ' so the returned value is not the number entered in the
                                    ' alert.
                                    DesignAlertValue = Kv_To_Cv(.Value)
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutControlValveKv_Metric
                                If .Parameter = JctDAValveParamEnum.JctDAValveKv And JctType = JctTypeEnum.JctCntlVlv Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = Kv_To_Cv(.Value)
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutCheckValveKv_Metric
                                If .Parameter = JctDAValveParamEnum.JctDAValveKv And JctType = JctTypeEnum.JctCheckVlv Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = Kv_To_Cv(.Value)
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutReliefValveKv_Metric
                                If .Parameter = JctDAValveParamEnum.JctDAValveKv And JctType = JctTypeEnum.JctPRVBurstDisk Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = Kv_To_Cv(.Value)
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutValveK
                                If .Parameter = JctDAValveParamEnum.JctDAValveK And JctType = JctTypeEnum.JctManVlv Then
                                    DesignAlertExists_Impulse = True
                                    ' K limits are turned into a Cv by Cv_From_K_Fathom using the
                                    ' pipe at PipeIndex(1) and the solver-reduced diameter option,
                                    ' so the result depends on the first connected pipe.
                                    DesignAlertValue = Cv_From_K_Fathom(PipeIndex(1), .Value, diaChangeEnum.diaSolverReduced)
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutControlValveK
                                If .Parameter = JctDAValveParamEnum.JctDAValveK And JctType = JctTypeEnum.JctCntlVlv Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = Cv_From_K_Fathom(PipeIndex(1), .Value, diaChangeEnum.diaSolverReduced)
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutCheckValveK
                                If .Parameter = JctDAValveParamEnum.JctDAValveK And JctType = JctTypeEnum.JctCheckVlv Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = Cv_From_K_Fathom(PipeIndex(1), .Value, diaChangeEnum.diaSolverReduced)
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutReliefValveK
                                If .Parameter = JctDAValveParamEnum.JctDAValveK And JctType = JctTypeEnum.JctPRVBurstDisk Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = Cv_From_K_Fathom(PipeIndex(1), .Value, diaChangeEnum.diaSolverReduced)
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutValvePctOpen
                                If .Parameter = JctDAValveParamEnum.JctDAValvePctOpen And JctType = JctTypeEnum.JctManVlv Then
                                    DesignAlertExists_Impulse = True
                                    ' Percent-open limits are scaled by the same
                                    ' Convert_To_Decimal factor as pump speed.
                                    DesignAlertValue = .Value * Convert_To_Decimal(.Units)
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutControlValvePctOpen
                                If .Parameter = JctDAValveParamEnum.JctDAValvePctOpen And JctType = JctTypeEnum.JctCntlVlv Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = .Value * Convert_To_Decimal(.Units)
                                    Exit Function
                                End If
                            ' For valve junctions a DP limit can come from either a valve-summary
                            ' DP parameter or a junction-level total DP parameter; pumps never
                            ' match here; any other junction type tests only the parameter code
                            ' and ignores ObjType.
                            Case transJctOutEnum.transJctOutAllDPTotal
                                DAFound = False
                                If JctType = JctTypeEnum.JctManVlv Or JctType = JctTypeEnum.JctCntlVlv Or JctType = JctTypeEnum.JctCheckVlv Or JctType = JctTypeEnum.JctPRVBurstDisk Then
                                    If .ObjType = objtypesEnum.objtypeValveSummary Then
                                        If .Parameter = JctDAValveParamEnum.JctDAValveDP Then
                                            DAFound = True 'valve design alerts are input in psid and xls valve output is also psid - conversion to valve state code in psia OK
                                        End If
                                    ElseIf .ObjType = objtypesEnum.objtypeJct Then
                                        ' Valve DP and junction total DP are separate enums, so
                                        ' the ObjType test is what keeps a valve code from being
                                        ' read as a junction code with the same number.
                                        If .Parameter = JctDAParamEnum.JctDADPTotal Then DAFound = True
                                    End If
                                ElseIf JctType = JctTypeEnum.JctPump Then
                                    DAFound = False
                                Else 'no junction buttons with fill method xml
                                    If .Parameter = JctDAParamEnum.JctDADPTotal Then DAFound = True
                                End If
                                If DAFound Then
                                    DesignAlertExists_Impulse = True
                                    ' Every matched DP limit is scaled by the Convert_To_psid
                                    ' factor for its units.
                                    DesignAlertValue = .Value * Convert_To_psid(.Units)
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutAllDPFriction
                                'Note valve DP loss and friction loss always have same value and are the same output variable.
                                'Therefore DesignAlert could specify to check either one
                                DAFound = False
                            Case transJctOutEnum.transJctOutAllDH
                                DAFound = False
                                ' Head-rise limits are matched only for valve junctions with a
                                ' valve-summary parameter; pumps and other types always leave
                                ' DAFound False for this output.
                                If JctType = JctTypeEnum.JctManVlv Or JctType = JctTypeEnum.JctCntlVlv Or JctType = JctTypeEnum.JctCheckVlv Or JctType = JctTypeEnum.JctPRVBurstDisk Then
                                    If .ObjType = objtypesEnum.objtypeValveSummary Then
                                        If .Parameter = JctDAValveParamEnum.JctDAValveDH Then DAFound = True
                                    End If
                                ElseIf JctType = JctTypeEnum.JctPump Then
                                    DAFound = False
                                Else 'no junction buttons with fill method xml
                                    DAFound = False
                                End If
                                If DAFound Then
                                    DesignAlertExists_Impulse = True
                                    ' Matched head limits are scaled by the Convert_To_Feet factor
                                    ' for their units.
                                    DesignAlertValue = .Value * Convert_To_Feet(.Units)
                                    Exit Function
                                End If
                            ' Inlet and outlet mass flow share one alert parameter: valve-summary
                            ' QMass for valves, pump-summary QMass for pumps, and no match for any
                            ' other type.
                            Case transJctOutEnum.transJctOutAllMdotIn, transJctOutEnum.transJctOutAllMdotOut
                                DAFound = False
                                If JctType = JctTypeEnum.JctManVlv Or JctType = JctTypeEnum.JctCntlVlv Or JctType = JctTypeEnum.JctCheckVlv Or JctType = JctTypeEnum.JctPRVBurstDisk Then
                                    If .ObjType = objtypesEnum.objtypeValveSummary Then
                                        If .Parameter = JctDAValveParamEnum.JctDAValveQMass Then
                                            DAFound = True 'converted by value state conversion
                                        End If
                                    End If
                                ElseIf JctType = JctTypeEnum.JctPump Then
                                    If .ObjType = objtypesEnum.objtypePumpSummary Then
                                        If .Parameter = JctDAPumpParamEnum.JctDAPumpQMass Then DAFound = True
                                    End If
                                Else
                                    DAFound = False
                                End If
                                If DAFound Then
                                    DesignAlertExists_Impulse = True
                                    ' Mass flow is scaled by Convert_To_lbm_s, passing -1 for both
                                    ' of its extra arguments.
                                    DesignAlertValue = .Value * Convert_To_lbm_s(.Units, -1, -1)
                                    Exit Function
                                End If
                            ' Volumetric flow follows the same valve and pump split as mass flow,
                            ' except that the pump branch also requires a pump-summary object
                            ' before its parameter is tested.
                            Case transJctOutEnum.transJctOutAllVolFlowIn, transJctOutEnum.transJctOutAllVolFlowOut
                                DAFound = False
                                If JctType = JctTypeEnum.JctManVlv Or JctType = JctTypeEnum.JctCntlVlv Or JctType = JctTypeEnum.JctCheckVlv Or JctType = JctTypeEnum.JctPRVBurstDisk Then
                                    If .ObjType = objtypesEnum.objtypeValveSummary Then
                                        If .Parameter = JctDAValveParamEnum.JctDAValveQVol Then DAFound = True
                                    End If
                                ElseIf .ObjType = objtypesEnum.objtypePumpSummary AndAlso JctType = JctTypeEnum.JctPump Then
                                    If .Parameter = JctDAPumpParamEnum.JctDAPumpQVol Then DAFound = True
                                Else
                                    DAFound = False
                                End If
                                If DAFound Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = .Value * Convert_To_CFS(.Units)
                                    Exit Function
                                End If
                            ' Inlet static pressure can come from a valve-summary or
                            ' junction-level parameter on valves, a pump-summary or junction-level
                            ' parameter on pumps, and only the junction-level parameter on other
                            ' types.
                            Case transJctOutEnum.transJctOutAllPStaticIn
                                DAFound = False
                                If JctType = JctTypeEnum.JctManVlv Or JctType = JctTypeEnum.JctCntlVlv Or JctType = JctTypeEnum.JctCheckVlv Or JctType = JctTypeEnum.JctPRVBurstDisk Then
                                    If .ObjType = objtypesEnum.objtypeValveSummary Then
                                        If .Parameter = JctDAValveParamEnum.JctDAValveUpstreamPStatic Then
                                            DAFound = True
                                        End If
                                    ElseIf .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDAUpstreamPStatic Then DAFound = True 'PSTATIC, NOT PSTAG
                                    End If
                                ElseIf JctType = JctTypeEnum.JctPump Then
                                    If .ObjType = objtypesEnum.objtypePumpSummary Then
                                        If .Parameter = JctDAPumpParamEnum.JctDAPumpUpstreamPStaticSI Then
                                            DAFound = True
                                        End If
                                    ElseIf .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDAUpstreamPStatic Then DAFound = True 'PSTATIC, NOT PSTAG
                                    End If
                                Else 'no junction buttons with fill method xml
                                    If .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDAUpstreamPStatic Then DAFound = True 'PSTATIC, NOT PSTAG
                                    End If
                                End If
                                If DAFound Then
                                    DesignAlertExists_Impulse = True
                                    ' Pressure limits are converted with ConvertPressure into
                                    ' "psia", unlike the DP limits above, which are scaled to
                                    ' psid.
                                    DesignAlertValue = ConvertPressure(.Value, .Units, "psia", -1)
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutAllPStaticOut
                                DAFound = False
                                If JctType = JctTypeEnum.JctManVlv Or JctType = JctTypeEnum.JctCntlVlv Or JctType = JctTypeEnum.JctCheckVlv Or JctType = JctTypeEnum.JctPRVBurstDisk Then
                                    If .ObjType = objtypesEnum.objtypeValveSummary Then
                                        ' The outlet static case follows the same three-way split
                                        ' as the inlet case, using the downstream parameters.
                                        If .Parameter = JctDAValveParamEnum.JctDADownstreamPStatic Then DAFound = True
                                    ElseIf .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDADownstreamPStatic Then DAFound = True 'PSTATIC, NOT PSTAG
                                    End If
                                ElseIf JctType = JctTypeEnum.JctPump Then
                                    If .ObjType = objtypesEnum.objtypePumpSummary Then
                                        If .Parameter = JctDAPumpParamEnum.JctDAPumpDownstreamPStaticSI Then DAFound = True
                                    ElseIf .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDADownstreamPStatic Then DAFound = True 'PSTATIC, NOT PSTAG
                                    End If
                                Else 'no junction buttons with fill method xml
                                    If .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDADownstreamPStatic Then DAFound = True 'PSTATIC, NOT PSTAG
                                    End If
                                End If
                                If DAFound Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = ConvertPressure(.Value, .Units, "psia", -1)
                                    Exit Function
                                End If
                                '
                            Case transJctOutEnum.transJctOutAllPStagIn
                                DAFound = False
                                ' Stagnation pressure limits on valves come only from the
                                ' junction-level parameter; there is no valve-summary source in
                                ' this case.
                                If JctType = JctTypeEnum.JctManVlv Or JctType = JctTypeEnum.JctCntlVlv Or JctType = JctTypeEnum.JctCheckVlv Or JctType = JctTypeEnum.JctPRVBurstDisk Then
                                    If .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDAUpstreamPStag Then DAFound = True
                                    End If
                                ElseIf .ObjType = objtypesEnum.objtypePumpSummary AndAlso JctType = JctTypeEnum.JctPump Then
                                    ' A pump stagnation limit is taken from the pump-summary
                                    ' parameter when the object is a pump summary.
                                    If .Parameter = JctDAPumpParamEnum.JctDAPumpUpstreamPStagSI Then
                                        DAFound = True
                                    ElseIf .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDAUpstreamPStag Then DAFound = True
                                    End If
                                Else
                                    ' Non-valve, non-pump junctions match only the junction-level
                                    ' upstream stagnation parameter.
                                    If .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDAUpstreamPStag Then DAFound = True
                                    End If
                                End If
                                If DAFound Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = ConvertPressure(.Value, .Units, "psia", -1)
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutAllPStagOut
                                DAFound = False
                                If JctType = JctTypeEnum.JctManVlv Or JctType = JctTypeEnum.JctCntlVlv Or JctType = JctTypeEnum.JctCheckVlv Or JctType = JctTypeEnum.JctPRVBurstDisk Then
                                    If .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDADownstreamPStag Then DAFound = True
                                    End If
                                ElseIf JctType = JctTypeEnum.JctPump Then
                                    If .ObjType = objtypesEnum.objtypePumpSummary Then
                                        If .Parameter = JctDAPumpParamEnum.JctDAPumpDownstreamPStagSI Then DAFound = True
                                    ElseIf .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDADownstreamPStag Then DAFound = True
                                    End If
                                Else 'no junction buttons with fill method xml
                                    If .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDADownstreamPStag Then DAFound = True
                                    End If
                                End If
                                If DAFound Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = ConvertPressure(.Value, .Units, "psia", -1)
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutAllHGLIn
                                DAFound = False
                                ' HGL and EGL limits use the same junction-level parameter for
                                ' every junction type; all three branches run the same test.
                                If JctType = JctTypeEnum.JctManVlv Or JctType = JctTypeEnum.JctCntlVlv Or JctType = JctTypeEnum.JctCheckVlv Or JctType = JctTypeEnum.JctPRVBurstDisk Then
                                    If .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDAUpstreamHGLIn Then DAFound = True
                                    End If
                                ElseIf JctType = JctTypeEnum.JctPump Then
                                    If .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDAUpstreamHGLIn Then DAFound = True
                                    End If
                                Else
                                    If .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDAUpstreamHGLIn Then DAFound = True
                                    End If
                                End If
                                If DAFound Then
                                    DesignAlertExists_Impulse = True
                                    ' Grade-line limits are scaled by the Convert_To_Feet factor,
                                    ' the same as head limits.
                                    DesignAlertValue = .Value * Convert_To_Feet(.Units)
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutAllHGLOut
                                DAFound = False
                                If JctType = JctTypeEnum.JctManVlv Or JctType = JctTypeEnum.JctCntlVlv Or JctType = JctTypeEnum.JctCheckVlv Or JctType = JctTypeEnum.JctPRVBurstDisk Then
                                    If .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDADownstreamHGLOut Then DAFound = True
                                    End If
                                ElseIf JctType = JctTypeEnum.JctPump Then
                                    If .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDADownstreamHGLOut Then DAFound = True
                                    End If
                                Else
                                    If .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDADownstreamHGLOut Then DAFound = True
                                    End If
                                End If
                                If DAFound Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = .Value * Convert_To_Feet(.Units)
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutAllEGLIn
                                DAFound = False
                                If JctType = JctTypeEnum.JctManVlv Or JctType = JctTypeEnum.JctCntlVlv Or JctType = JctTypeEnum.JctCheckVlv Or JctType = JctTypeEnum.JctPRVBurstDisk Then
                                    If .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDAUpstreamEGLIn Then DAFound = True
                                    End If
                                ElseIf JctType = JctTypeEnum.JctPump Then
                                    If .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDAUpstreamEGLIn Then DAFound = True
                                    End If
                                Else
                                    If .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDAUpstreamEGLIn Then DAFound = True
                                    End If
                                End If
                                If DAFound Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = .Value * Convert_To_Feet(.Units)
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutAllEGLOut
                                DAFound = False
                                If JctType = JctTypeEnum.JctManVlv Or JctType = JctTypeEnum.JctCntlVlv Or JctType = JctTypeEnum.JctCheckVlv Or JctType = JctTypeEnum.JctPRVBurstDisk Then
                                    If .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDADownstreamEGLOut Then DAFound = True
                                    End If
                                ElseIf JctType = JctTypeEnum.JctPump Then
                                    If .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDADownstreamEGLOut Then DAFound = True
                                    End If
                                Else
                                    If .ObjType = objtypesEnum.objtypeJct Then
                                        If .Parameter = JctDAParamEnum.JctDADownstreamEGLOut Then DAFound = True
                                    End If
                                End If
                                If DAFound Then
                                    DesignAlertExists_Impulse = True
                                    DesignAlertValue = .Value * Convert_To_Feet(.Units)
                                    Exit Function
                                End If
                            Case transJctOutEnum.transJctOutAllVelocityIn, transJctOutEnum.transJctOutAllVelocityOut
                                ' Velocity outputs only clear DAFound, so no limit is ever
                                ' returned for them.
                                DAFound = False
                                '
                            Case transJctOutEnum.transJctOutReliefValveOutMassFlow
                            ' These outputs have empty case bodies, so a request for any of them
                            ' matches nothing and the function ends with False and a value of 0.
                            Case transJctOutEnum.transJctOutReliefValveOutVolFlow
                            Case transJctOutEnum.transJctOutReliefValveOutMassFlowIntegrated
                            Case transJctOutEnum.transJctOutReliefValveOutVolFlowIntegrated
                            Case transJctOutEnum.transJctOutWeirMassFlow
                            Case transJctOutEnum.transJctOutWeirVolFlow
                            Case transJctOutEnum.transJctOutWeirMassFlowIntegrated
                            Case transJctOutEnum.transJctOutWeirVolFlowIntegrated
                            Case transJctOutEnum.transJctOutWeirUpLiquidHeight
                            Case transJctOutEnum.transJctOutWeirDownLiquidHeight
                            Case transJctOutEnum.transJctOutWeirUpGradeline
                            Case transJctOutEnum.transJctOutWeirDownGradeline
                            Case transJctOutEnum.transJctOutLiqAccumVolume
                            Case transJctOutEnum.transJctOutTurbineSpeed
                            Case transJctOutEnum.transJctOutTurbineGateOpenPct
                            Case transJctOutEnum.transJctOutTankInMassFlow
                            Case transJctOutEnum.transJctOutTankInVolFlow
                            Case transJctOutEnum.transJctOutTankInMassFlowIntegrated
                            Case transJctOutEnum.transJctOutTankInVolFlowIntegrated
                            Case transJctOutEnum.transJctOutTankLiquidHeight
                            Case transJctOutEnum.transJctOutTankSurfElev
                        End Select
                    End If
                End With
            Next DAParamIndex
        Next l
    End Function
    '
    Public Sub UpdateDesignAlertUsage(ByRef DASetIndex As Integer, ByRef UseDASet As Boolean)
        ' Adds or removes the set at DASetIndex in DesignAlertMgr for this junction, depending on
        ' UseDASet; the index is turned into a set ID first because the junction stores IDs.
        Dim DASetID As Integer
        Dim DASetObjType As objtypesEnum
        Dim l As Integer
        '
        DASetID = DesignAlertMgr.DesignAlertSet(DASetIndex).DASetID
        DASetObjType = DesignAlertMgr.DesignAlertSet(DASetIndex).DASetObjType
        ' A return of 0 means the set is not attached, which lets the two branches below act only
        ' when the state actually changes.
        l = GetDesignAlertIndexInObject(DASetID)
        If UseDASet Then 'Add or make sure it is in the list
            ' New sets added from here are always recorded with version 2 and the set's own object
            ' type.
            If l = 0 Then AddDesignAlert(DASetID, 2, DASetObjType)
        Else 'Remove it
            ' Removing a set that is not attached does nothing.
            If l > 0 Then RemoveDesignAlert(DASetID)
        End If
    End Sub
    '
    Public Function GetDesignAlertIndexInObject(ByVal DASetID As Integer) As Integer
        ' Linear search over positions 1 to NumDesignAlerts; with IDs {7, 3}, ID 3 returns 2 and
        ' ID 5 returns 0.
        Dim l As Integer
        '
        For l = 1 To NumDesignAlerts
            If mvarDesignAlertSetID(l) = DASetID Then
                GetDesignAlertIndexInObject = l
                Exit Function
            End If
        Next l
        ' Position 0 is never a valid entry, so 0 safely means "not found" to callers.
        GetDesignAlertIndexInObject = 0
    End Function
    '
    Public Sub AddDesignAlert(ByVal DASetID As Integer, ByVal DASetVersion As Integer, ByVal DASetObjType As objtypesEnum)
        ' Appends a set to the end of the three parallel arrays; list order matters because
        ' DesignAlertExists_Impulse returns the first match.
        Dim l As Integer
        '
        For l = 1 To NumDesignAlerts 'See if set already exists  Note: first index is 1
            ' A set ID that is already present is ignored, so repeated calls never create
            ' duplicates and the first version and object type recorded stay in place.
            If mvarDesignAlertSetID(l) = DASetID Then Exit Sub
        Next l
        'If does not exist, then add it
        NumDesignAlerts = NumDesignAlerts + 1
        ' All three arrays grow together with ReDim Preserve, keeping their upper bound equal to
        ' NumDesignAlerts and their existing entries intact.
        ReDim Preserve mvarDesignAlertSetID(NumDesignAlerts)
        ReDim Preserve mvarDesignAlertVersion(NumDesignAlerts)
        ReDim Preserve mvarDesignAlertObjType(NumDesignAlerts)
        mvarDesignAlertSetID(NumDesignAlerts) = DASetID
        mvarDesignAlertVersion(NumDesignAlerts) = DASetVersion
        mvarDesignAlertObjType(NumDesignAlerts) = DASetObjType
    End Sub
    '
    Public Sub ClearAllDesignAlerts()
        ' Resets the count and replaces each array with a single unused element at index 0,
        ' dropping all attached sets.
        NumDesignAlerts = 0
        ReDim mvarDesignAlertSetID(NumDesignAlerts)
        ReDim mvarDesignAlertVersion(NumDesignAlerts)
        ReDim mvarDesignAlertObjType(NumDesignAlerts)
    End Sub
    '
    Public Sub RemoveDesignAlert(ByVal DASetID As Integer)
        Dim l As Integer
        ' Removes one set while keeping the order of the rest, so the earlier-set-wins rule in
        ' DesignAlertExists_Impulse still holds afterwards.
        Dim ExistingIndex As Integer
        '
        ExistingIndex = GetDesignAlertIndexInObject(DASetID)
        If ExistingIndex > 0 Then
            ' Later entries shift down one place; removing ID 3 from {7, 3, 9} copies 9 into
            ' position 2, giving {7, 9} with a count of 2.
            For l = ExistingIndex To NumDesignAlerts - 1
                mvarDesignAlertSetID(l) = mvarDesignAlertSetID(l + 1)
                mvarDesignAlertVersion(l) = mvarDesignAlertVersion(l + 1)
                mvarDesignAlertObjType(l) = mvarDesignAlertObjType(l + 1)
            Next l
            NumDesignAlerts = NumDesignAlerts - 1
            ' The arrays shrink with ReDim Preserve, which drops the last slot (now a copy of the
            ' one before it) and keeps the rest.
            ReDim Preserve mvarDesignAlertSetID(NumDesignAlerts)
            ReDim Preserve mvarDesignAlertVersion(NumDesignAlerts)
            ReDim Preserve mvarDesignAlertObjType(NumDesignAlerts)
        End If
    End Sub
    '
    Friend Function GetSaveStateAndCheckForClearOutput_JunctionPropertyChanges(ByVal OutputDependentBuildStringUponEntry As String, ByVal FullBuildStringUponFormEntry As String) As ModelSaveFlagEnum
        ' Chooses a save state by comparing two build strings captured on form entry with freshly
        ' built ones: the output-dependent string first, then the full string.
        Dim PromptUser As Boolean
        PromptUser = False
        ' BuildData with True yields the output-dependent string; a difference means existing
        ' results may no longer match the inputs.
        If Not (OutputDependentBuildStringUponEntry = BuildData(PromptUser, True)) Then
            SuppressClearOutput = False
            PromptUser = False
            ' SuppressClearOutput is cleared before the check and set again only on cancel, so a
            ' cancelled change leaves it True for later code.
            If UserCancelCheck(PromptUser, False) Then
                SuppressClearOutput = True
                ' Cancel is signalled by the value -999 cast to ModelSaveFlagEnum rather than by a
                ' named member, so callers must test for that number.
                Return CType(-999, GlobalDeclarations.ModelSaveFlagEnum)
            End If
            ' When the user does not cancel, the result is "not saved, do not erase output".
            Return GlobalDeclarations.ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
        Else
            PromptUser = False
            ' Only changes outside the output-dependent data remain at this point; any difference
            ' still marks the model as not saved.
            If Not (FullBuildStringUponFormEntry = BuildData(PromptUser, False)) Then
                Return GlobalDeclarations.ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
            Else
                ' With neither string changed, the current ModelSavedFlag is passed back
                ' unchanged.
                Return ModelSavedFlag
            End If
        End If
    End Function
    '
    Friend Function AllZeroLossCoefficients(Optional ByVal CheckAllLosses As Boolean = True) As Boolean
        ' Returns False as soon as one relevant loss coefficient is positive, and True otherwise;
        ' zero and negative values both count as no loss.
        Select Case JctType
            Case JctTypeEnum.JctPipe
                For l = 1 To NumberOfPipes
                    ' The sign of PipeIndexSigned picks the main coefficient: positive checks
                    ' K_In, negative checks K_Out, and an entry of 0 is skipped.
                    If PipeIndexSigned(l) > 0 Then
                        With JBranch
                            If .K_In(l) > 0 Then
                                Return False
                            ElseIf CheckAllLosses Then
                                ' The opposite-direction coefficient is read only when
                                ' CheckAllLosses is True; with K_In 0 and K_Out 0.5 on a positive
                                ' pipe, the result is False with the flag set and True without it.
                                If .K_Out(l) > 0 Then Return False
                            End If
                        End With
                    ElseIf PipeIndexSigned(l) < 0 Then
                        With JBranch
                            If .K_Out(l) > 0 Then
                                Return False
                            ElseIf CheckAllLosses Then
                                If .K_In(l) > 0 Then Return False
                            End If
                        End With
                    End If
                Next l
            ' Tanks and known-pressure junctions apply the same sign rule to their own K_In and
            ' K_Out arrays.
            Case JctTypeEnum.JctTank
                With JTank
                    For l = 1 To NumberOfPipes
                        If PipeIndexSigned(l) > 0 Then
                            If .K_In(l) > 0 Then
                                Return False
                            ElseIf CheckAllLosses Then
                                If .K_Out(l) > 0 Then Return False
                            End If
                        ElseIf PipeIndexSigned(l) < 0 Then
                            If .K_Out(l) > 0 Then
                                Return False
                            ElseIf CheckAllLosses Then
                                If .K_In(l) > 0 Then Return False
                            End If
                        End If
                    Next l
                End With
            Case JctTypeEnum.JctPresKnown
                With JPresKnown
                    For l = 1 To NumberOfPipes
                        If PipeIndexSigned(l) > 0 Then
                            If .K_In(l) > 0 Then
                                Return False
                            ElseIf CheckAllLosses Then
                                If .K_Out(l) > 0 Then Return False
                            End If
                        ElseIf PipeIndexSigned(l) < 0 Then
                            If .K_Out(l) > 0 Then
                                Return False
                            ElseIf CheckAllLosses Then
                                If .K_In(l) > 0 Then Return False
                            End If
                        End If
                    Next l
                End With
            Case JctTypeEnum.JctTeeWye
                With JTeeWye
                    ' A tee/wye counts as lossless only when its LossType is 2; any other loss
                    ' type returns False without looking at coefficients.
                    If .LossType <> 2 Then Return False
                End With
            ' Types not listed fall through to True.
            Case Else
                'Other types don't have cv or passage loss coefficients associated with them
        End Select
        Return True
    End Function
    '
    Public Function BuildCheckpoint() As Checkpoint.CheckpointJctCommon
        ' The type-specific part builds the checkpoint object first; the common fields below are
        ' then written onto that same object.
        Dim NewChk As Checkpoint.CheckpointJctCommon
        '
        If mvarInternalType IsNot Nothing Then
            NewChk = mvarInternalType.BuildCheckpoint 'type specific property checkpoint values
        End If
        '
        'generic property checkpoint data
        NewChk.mvarNumber = mvarNumber

        ' Event timing fields are copied before the solver history so the checkpoint holds the
        ' full event state alongside the arrays.
        NewChk.EventStartTime = EventStartTime
        NewChk.EventStartTimeOffset = EventStartTimeOffset
        '
        Checkpoint.CopyArray(X1_Pressure, NewChk.X1_Pressure)
        ' The X1, X2 and X3 pressure and flow arrays are passed to Checkpoint.CopyArray with the
        ' live array as source and the checkpoint field as destination.
        Checkpoint.CopyArray(X2_Pressure, NewChk.X2_Pressure)
        Checkpoint.CopyArray(X3_Pressure, NewChk.X3_Pressure)
        '
        Checkpoint.CopyArray(X1_Flow, NewChk.X1_Flow)
        Checkpoint.CopyArray(X2_Flow, NewChk.X2_Flow)
        Checkpoint.CopyArray(X3_Flow, NewChk.X3_Flow)
        '
        NewChk.PressureLocalPrevious = PressureLocalPrevious
        NewChk.FlowLocalPrevious = FlowLocalPrevious
        '
        NewChk.mvarTransientMessagesList = New List(Of String)(mvarTransientMessagesList)
        ' The message lists are rebuilt as new List instances, so later messages added to the live
        ' lists do not change the saved snapshot.
        NewChk.mvarTransientMessageTimeList = New List(Of Single)(mvarTransientMessageTimeList)
        ' The message count is stored next to the lists so that, after a restore, count and lists
        ' match what was saved together.
        NewChk.NumTransientMessages = NumTransientMessages
        '
        NewChk.PartialConnectedPipeStatus = PartialConnectedPipeStatus
        NewChk.GasPocketExists = GasPocketExists
        NewChk.SavedErrorMessageExists = SavedErrorMessageExists
        '
        NewChk.TimeLastEvent = TimeLastEvent
        NewChk.TransEventFlag = TransEventFlag
        NewChk.TransientDataExtrapolated = TransientDataExtrapolated
        NewChk.StartIndex = StartIndex
        '
        NewChk.TransientJctPressure = TransientJctPressure
        NewChk.TransientJctNetFlow = TransientJctNetFlow
        NewChk.VaporPressure = VaporPressure
        NewChk.rho = rho
        Return NewChk
    End Function
    ''' <summary>
    ''' Restores every common field written by BuildCheckpoint, in the same order, from a checkpoint
    ''' that BuildCheckpoint produced.
    ''' </summary>
    Public Sub LoadCheckpoint(ByVal Chk As Checkpoint.CheckpointJctCommon)
        If mvarInternalType IsNot Nothing Then
            ' Type-specific values are loaded first, and then the common fields are set, mirroring
            ' the order used when saving.
            mvarInternalType.LoadCheckpoint(Chk) 'type specific property checkpoint values
        End If
        mvarNumber = Chk.mvarNumber

        EventStartTime = Chk.EventStartTime
        EventStartTimeOffset = Chk.EventStartTimeOffset
        '
        Checkpoint.CopyArray(Chk.X1_Pressure, X1_Pressure)
        Checkpoint.CopyArray(Chk.X2_Pressure, X2_Pressure)
        Checkpoint.CopyArray(Chk.X3_Pressure, X3_Pressure)
        '
        Checkpoint.CopyArray(Chk.X1_Flow, X1_Flow)
        Checkpoint.CopyArray(Chk.X2_Flow, X2_Flow)
        Checkpoint.CopyArray(Chk.X3_Flow, X3_Flow)
        '
        PressureLocalPrevious = Chk.PressureLocalPrevious
        FlowLocalPrevious = Chk.FlowLocalPrevious
        '
        mvarTransientMessagesList = New List(Of String)(Chk.mvarTransientMessagesList)
        ' New List instances again keep the checkpoint's lists separate from the live ones, so the
        ' same checkpoint can be loaded more than once.
        mvarTransientMessageTimeList = New List(Of Single)(Chk.mvarTransientMessageTimeList)
        NumTransientMessages = Chk.NumTransientMessages
        '
        PartialConnectedPipeStatus = Chk.PartialConnectedPipeStatus
        GasPocketExists = Chk.GasPocketExists
        SavedErrorMessageExists = Chk.SavedErrorMessageExists
        '
        TimeLastEvent = Chk.TimeLastEvent
        TransEventFlag = Chk.TransEventFlag
        TransientDataExtrapolated = Chk.TransientDataExtrapolated
        StartIndex = Chk.StartIndex
        '
        TransientJctPressure = Chk.TransientJctPressure
        TransientJctNetFlow = Chk.TransientJctNetFlow
        VaporPressure = Chk.VaporPressure
        ' Density is the last field restored, matching the end of BuildCheckpoint; any field added
        ' to one method needs the same line in the other.
        rho = Chk.rho
        '
    End Sub
    '
End Class
