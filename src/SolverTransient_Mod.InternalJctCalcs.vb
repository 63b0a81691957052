Option Strict Off
Option Explicit On

Imports System.Math

Partial Module SolverTransient_Mod
#Region "Jct Internal BC Subroutines"

	''' <summary>
	''' Warns about each fixed-flow junction that will hold its flow constant during a water-hammer
	''' run. It applies only to junctions that have no special condition, are not infinite-pipe
	''' boundaries and have no transient data. No warning is issued when pfaAccess is Use.
	''' </summary>
	Friend Sub CheckAssignedFlowJcts()
		' In EXE mode, a failing statement is skipped and the loop carries on to the next
		' junction. In other modes, errors propagate to the caller.
		If EXE_Mode Then On Error Resume Next
		Dim jct As Integer
		Dim messageArgs As Long
		Dim warningText As Boolean
		
		' Other analysis types produce no messages at all.
		If FORMMDI.AnalysisType <> GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH Then Exit Sub
		
		For jct = 1 To MaxJctIndex
			' The flag is reset per junction so that one junction's warning cannot carry over to
			' the next.
			warningText = False
			With JctObj(jct)
				Select Case .JctType
					' Orifice and restriction-orifice junctions match this empty case, so they are
					' never warned about.
					Case GlobalDeclarations.jctTypeEnum.jctTypeOrifice, GlobalDeclarations.jctTypeEnum.jctTypeRestOrfc
						
					Case GlobalDeclarations.jctTypeEnum.jctTypeFlowKnown
						If .SpecialCondition = GlobalDeclarations.specialConditionEnum.specialConditionNone And .TransientSpecialCondition <> GlobalDeclarations.transientspecialConditionEnum.transientSpecialConditionInfinitePipe Then 
							' A warning needs both conditions: no transient data, and pfaAccess
							' other than Use.
							If Not .TransientDataExists And FORMMDI.pfaAccess <> GlobalDeclarations.pfaAccessEnum.pfaAccessUse Then warningText = True
							If warningText Then
								Dim messages As New List(Of String)
								With messages
									' The message carries a single entry, the junction's number
									' and name.
									messages.Add(JctObj(jct).NumberAndName(False, 1, True))
									' The message is keyed by the junction number.
									MessageManager.addMessage(MessageMgr.messageTypeEnum.AssignedFlowConstFlowDuringTrans, messages, JctObj(jct).Number, False)
								End With
							End If
                        End If
					Case Else
				End Select
			End With
		Next jct
	End Sub

    ''' <summary>
    ''' Computes flow at a bend junction for one time step. An empty connected pipe short-circuits
    ''' everything. Otherwise the steps run in order: K from the loss data, then CV, then
    ''' characteristic constants, then the open, pipe-like or closed solution.
    ''' </summary>
    Private Sub BendCalc(ByVal jct As Integer)

        Dim CV As Single
        Dim cUp As Double
        Dim mUp As Double
        Dim pUp As Double
        Dim nUp As Double
        Dim cDn As Double
        Dim mDn As Double
        Dim pDn As Double
        Dim nDn As Double
        Dim f As Double
        Dim LKnownEnd As Double

        Dim KFactor As Double
        Dim upPipeSectNum As Integer
        Dim dnPipeSectNum As Integer
        Dim upPipeIndex As Long
        Dim dnPipeIndex As Long

        Dim DP As Double
        Dim upFlow As Double
        Dim dnFlow As Double
        Dim Flow As Double

        Dim upCntrlValue As Double
        Dim dnCntrlValue As Double
		
		' The empty-pipe path skips the loss and characteristic calculations entirely.
		If EmptyPipeConnectedToJct(jct, False, True) Then
			JctCalcEmptyPipe(jct, False, 0)
		Else
			' The section numbers and pipe indices are filled in by reference. Every later lookup
			' in this routine depends on them.
			Call GetConnectingPipeSectionNums(jct, upPipeSectNum, upPipeIndex, dnPipeSectNum, dnPipeIndex)
			With JctObj(jct)
                'UPGRADE_WARNING: Couldn't resolve default property of object Bend.LossType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object Bend.FlowType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object Bend.LossType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object Bend.FlowType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object Bend.LossType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object Bend.FlowType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object Bend.LossType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object Bend.FlowType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                With .JElbow
                    'Calculate flow at elbow using K factor

                    If JctObj(jct).PipeIndexSigned(GlobalDeclarations.jctPipeEnum.jctPipeLargerDia) > 0 Then
                        ' The sign of the larger-diameter pipe index selects which end of that
                        ' pipe is read. A positive index reads section 0 of the upstream end.
                        ' Otherwise the last section, NSections, of the downstream end is read.
                        LKnownEnd = PipeObj(GetPipeIndexForArea(jct)).FlowUpSecNew(0)
                    Else
                        LKnownEnd = PipeObj(GetPipeIndexForArea(jct)).FlowDnSecNew(PipeObj(GetPipeIndexForArea(jct)).NSections)
                    End If

                    ' K depends on the current flow at that end, so it is recomputed every time
                    ' step rather than cached from steady state.
                    KFactor = FindKFactor(jct, .LossType, .FlowType, LKnownEnd, upPipeSectNum, JctObj(jct).PipeAreaForLossSqFt, False)
                End With
                ' K is divided by the square of BaseAreaRatio before conversion, so a ratio of 0.5
                ' turns K = 2 into 8. CSng narrows K to Single for this call.
                CV = Cv_From_K_Fathom(GetPipeIndexForArea(jct), CSng(KFactor) / (JctObj(jct).BaseAreaRatio ^ 2), GlobalDeclarations.diaChangeEnum.diaSolverReduced)
				
				'Calculate hydraulic transients
                Call GetCharacteristicConstants(upPipeSectNum, upPipeIndex, dnPipeSectNum, dnPipeIndex, cUp, mUp, cDn, mDn)
				
				' There are three outcomes. A CV of zero or more is treated as open. A negative CV
				' with SteadyCV = -1 is modelled as plain pipe flow. Any other negative CV falls
				' through to the closed branch.
				If CV >= 0 Then
                    If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                        'vaporized cavity calculation
                        ValveCalcDGCM(jct, CV, Flow, 0, DP_JctHydro(jct), False)
                    Else

                        'Valve Open or Normal Junction
                        Flow = ValveFlowCalc(cUp, mUp, cDn, mDn, CV, JctObj(jct).rho, DP_JctHydro(jct))

                        ' Only the non-DGCM valve path stores the flow here. The DGCM path gets no
                        ' UpdateData_KnownFlow call in this routine.
                        Call UpdateData_KnownFlow(jct, Flow, False, 0, 0, False, False)
                        ' The DVCM vapour step runs after the flow has been stored. It reuses the
                        ' same characteristic constants from this step.
                        If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDVCM Then ValveVaporCalculations(jct, CV, upPipeSectNum, dnPipeSectNum, cUp, mUp, cDn, mDn)

                    End If
                ElseIf JctObj(jct).JElbow.SteadyCV = -1 Then
					'Just model as internal pipe flow
                    Flow = InteriorPipeFlow(cUp, mUp, cDn, mDn, DP + DP_JctHydro(jct))
                    ' This call differs from the valve path in the third and seventh arguments.
                    Call UpdateData_KnownFlow(jct, Flow, True, 0, 0, False, True)
                    ' The DVCM vapour step runs here as well, although CV is negative on this
                    ' path.
                    If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDVCM Then ValveVaporCalculations(jct, CV, upPipeSectNum, dnPipeSectNum, cUp, mUp, cDn, mDn)
                Else
					'Valve is closed, add loss coefficient (CV = 0)
					
					Call BranchCalc(jct, 0)
				End If
			End With
		End If
    End Sub
    ''' <summary>
    ''' Computes flow at an orifice junction for one time step. It follows the same sequence as the
    ''' bend, except for how CV is derived.
    ''' </summary>
    Private Sub OrificeCalc(ByVal jct As Integer)

        Dim CV As Single
        Dim cUp As Double
        Dim mUp As Double
        Dim pUp As Double
        Dim nUp As Double
        Dim cDn As Double
        Dim mDn As Double
        Dim pDn As Double
        Dim nDn As Double
        Dim f As Double
        Dim LKnownEnd As Double

        Dim KFactor As Double
        Dim upPipeSectNum As Integer
        Dim dnPipeSectNum As Integer
        Dim upPipeIndex As Long
        Dim dnPipeIndex As Long

        Dim DP As Double
        Dim upFlow As Double
        Dim dnFlow As Double
        Dim Flow As Double

        Dim upCntrlValue As Double
        Dim dnCntrlValue As Double

        If EmptyPipeConnectedToJct(jct, False, True) Then
            JctCalcEmptyPipe(jct, False, 0)
        Else
            Call GetConnectingPipeSectionNums(jct, upPipeSectNum, upPipeIndex, dnPipeSectNum, dnPipeIndex)
            With JctObj(jct)
                'UPGRADE_WARNING: Couldn't resolve default property of object orif.LossType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object orif.FlowType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object orif.LossType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object orif.FlowType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object orif.LossType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object orif.FlowType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object orif.LossType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object orif.FlowType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                With .JOrifice
                    'Calculate flow at elbow using K factor

                    If JctObj(jct).PipeIndexSigned(GlobalDeclarations.jctPipeEnum.jctPipeLargerDia) > 0 Then
                        ' A positive signed index reads section 0 of the larger-diameter pipe;
                        ' otherwise its last section is read.
                        LKnownEnd = PipeObj(GetPipeIndexForArea(jct)).FlowUpSecNew(0)
                    Else
                        LKnownEnd = PipeObj(GetPipeIndexForArea(jct)).FlowDnSecNew(PipeObj(GetPipeIndexForArea(jct)).NSections)
                    End If

                    KFactor = FindKFactor(jct, .LossType, .FlowType, LKnownEnd, upPipeSectNum, JctObj(jct).PipeAreaForLossSqFt, False)
                    ' Unlike the bend, CV is divided by the square root of DesignFactor, so
                    ' DesignFactor = 4 halves CV. There is no BaseAreaRatio scaling here. A
                    ' DesignFactor of zero gives an infinite CV in floating point rather than an
                    ' error.
                    CV = Cv_From_K_Fathom(upPipeSectNum, KFactor, GlobalDeclarations.diaChangeEnum.diaSolverReduced) / ((JctObj(jct).DesignFactor) ^ 0.5)
                End With

                'Calculate hydraulic transients
                Call GetCharacteristicConstants(upPipeSectNum, upPipeIndex, dnPipeSectNum, dnPipeIndex, cUp, mUp, cDn, mDn)

                ' A CV of zero or more is treated as open. A negative CV is treated as pipe-like
                ' when SteadyCV = -1, and as closed otherwise.
                If CV >= 0 Then

                    If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                        'vaporized cavity calculation
                        ValveCalcDGCM(jct, CV, Flow, 0, DP_JctHydro(jct), False)
                    Else
                        'Valve Open or Normal Junction
                        Flow = ValveFlowCalc(cUp, mUp, cDn, mDn, CV, JctObj(jct).rho, DP_JctHydro(jct))

                        ' Only the non-DGCM path stores the flow here.
                        Call UpdateData_KnownFlow(jct, Flow, False, 0, 0, False, False)
                        If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDVCM Then ValveVaporCalculations(jct, CV, upPipeSectNum, dnPipeSectNum, cUp, mUp, cDn, mDn)
                    End If
                ElseIf JctObj(jct).JOrifice.SteadyCV = -1 Then
                    'Just model as internal pipe flow
                    Flow = InteriorPipeFlow(cUp, mUp, cDn, mDn, DP + DP_JctHydro(jct))
                    Call UpdateData_KnownFlow(jct, Flow, True, 0, 0, False, True)
                    If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDVCM Then ValveVaporCalculations(jct, CV, upPipeSectNum, dnPipeSectNum, cUp, mUp, cDn, mDn)
                Else
                    'Valve is closed, add loss coefficient (CV = 0)

                    Call BranchCalc(jct, 0)
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Computes flow at a screen junction for one time step. CV is derived as for the orifice,
    ''' including the DesignFactor square-root divisor.
    ''' </summary>
    Private Sub ScreenCalc(ByVal jct As Integer)

        Dim CV As Single
        Dim cUp As Double
        Dim mUp As Double
        Dim pUp As Double
        Dim nUp As Double
        Dim cDn As Double
        Dim mDn As Double
        Dim pDn As Double
        Dim nDn As Double
        Dim f As Double
        Dim LKnownEnd As Double

        Dim KFactor As Double
        Dim upPipeSectNum As Integer
        Dim dnPipeSectNum As Integer
        Dim upPipeIndex As Long
        Dim dnPipeIndex As Long

        Dim DP As Double
        Dim upFlow As Double
        Dim dnFlow As Double
        Dim Flow As Double

        Dim upCntrlValue As Double
        Dim dnCntrlValue As Double

        If EmptyPipeConnectedToJct(jct, False, True) Then
            JctCalcEmptyPipe(jct, False, 0)
        Else
            Call GetConnectingPipeSectionNums(jct, upPipeSectNum, upPipeIndex, dnPipeSectNum, dnPipeIndex)
            With JctObj(jct)
                'UPGRADE_WARNING: Couldn't resolve default property of object orif.LossType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object orif.FlowType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object orif.LossType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object orif.FlowType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object orif.LossType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object orif.FlowType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object orif.LossType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object orif.FlowType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                With .JScreen
                    'Calculate flow at elbow using K factor

                    If JctObj(jct).PipeIndexSigned(GlobalDeclarations.jctPipeEnum.jctPipeLargerDia) > 0 Then
                        LKnownEnd = PipeObj(GetPipeIndexForArea(jct)).FlowUpSecNew(0)
                    Else
                        LKnownEnd = PipeObj(GetPipeIndexForArea(jct)).FlowDnSecNew(PipeObj(GetPipeIndexForArea(jct)).NSections)
                    End If

                    KFactor = FindKFactor(jct, .LossType, .FlowType, LKnownEnd, upPipeSectNum, JctObj(jct).PipeAreaForLossSqFt, False)
                    ' DesignFactor = 9 cuts CV to one third.
                    CV = Cv_From_K_Fathom(upPipeSectNum, KFactor, GlobalDeclarations.diaChangeEnum.diaSolverReduced) / ((JctObj(jct).DesignFactor) ^ 0.5)
                End With

                'Calculate hydraulic transients
                Call GetCharacteristicConstants(upPipeSectNum, upPipeIndex, dnPipeSectNum, dnPipeIndex, cUp, mUp, cDn, mDn)

                ' The branch order is the same as for the orifice: open, then SteadyCV = -1
                ' pipe-like, then closed.
                If CV >= 0 Then
                    If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                        'vaporized cavity calculation
                        ValveCalcDGCM(jct, CV, Flow, 0, DP_JctHydro(jct), False)
                    Else

                        'Valve Open or Normal Junction
                        Flow = ValveFlowCalc(cUp, mUp, cDn, mDn, CV, JctObj(jct).rho, DP_JctHydro(jct))

                        Call UpdateData_KnownFlow(jct, Flow, False, 0, 0, False, False)
                        If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDVCM Then ValveVaporCalculations(jct, CV, upPipeSectNum, dnPipeSectNum, cUp, mUp, cDn, mDn)
                    End If
                ElseIf JctObj(jct).JScreen.SteadyCV = -1 Then
                    'Just model as internal pipe flow
                    Flow = InteriorPipeFlow(cUp, mUp, cDn, mDn, DP + DP_JctHydro(jct))
                    Call UpdateData_KnownFlow(jct, Flow, True, 0, 0, False, True)
                    If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDVCM Then ValveVaporCalculations(jct, CV, upPipeSectNum, dnPipeSectNum, cUp, mUp, cDn, mDn)
                Else
                    'Valve is closed, add loss coefficient (CV = 0)

                    Call BranchCalc(jct, 0)
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Computes flow at a venturi junction for one time step. CV is derived as for the orifice and
    ''' screen.
    ''' </summary>
    Private Sub VenturiCalc(ByVal jct As Integer)

        Dim CV As Single
        Dim cUp As Double
        Dim mUp As Double
        Dim pUp As Double
        Dim nUp As Double
        Dim cDn As Double
        Dim mDn As Double
        Dim pDn As Double
        Dim nDn As Double
        Dim f As Double
        Dim LKnownEnd As Double

        Dim KFactor As Double
        Dim upPipeSectNum As Integer
        Dim dnPipeSectNum As Integer
        Dim upPipeIndex As Long
        Dim dnPipeIndex As Long

        Dim DP As Double
        Dim upFlow As Double
        Dim dnFlow As Double
        Dim Flow As Double

        Dim upCntrlValue As Double
        Dim dnCntrlValue As Double

        If EmptyPipeConnectedToJct(jct, False, True) Then
            JctCalcEmptyPipe(jct, False, 0)
        Else
            Call GetConnectingPipeSectionNums(jct, upPipeSectNum, upPipeIndex, dnPipeSectNum, dnPipeIndex)
            With JctObj(jct)
                'UPGRADE_WARNING: Couldn't resolve default property of object Venturi.LossType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object Venturi.FlowType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object Venturi.LossType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object Venturi.FlowType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object Venturi.LossType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object Venturi.FlowType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                With .JVenturi
                    'Calculate flow at elbow using K factor

                    If JctObj(jct).PipeIndexSigned(GlobalDeclarations.jctPipeEnum.jctPipeLargerDia) > 0 Then
                        LKnownEnd = PipeObj(GetPipeIndexForArea(jct)).FlowUpSecNew(0)
                    Else
                        LKnownEnd = PipeObj(GetPipeIndexForArea(jct)).FlowDnSecNew(PipeObj(GetPipeIndexForArea(jct)).NSections)
                    End If

                    KFactor = FindKFactor(jct, .LossType, .FlowType, LKnownEnd, upPipeSectNum, JctObj(jct).PipeAreaForLossSqFt, False)
                    ' CV is scaled by 1/√DesignFactor. A factor of 1 leaves the converted value
                    ' unchanged.
                    CV = Cv_From_K_Fathom(upPipeSectNum, KFactor, GlobalDeclarations.diaChangeEnum.diaSolverReduced) / ((JctObj(jct).DesignFactor) ^ 0.5)
                End With

                'Calculate hydraulic transients
                Call GetCharacteristicConstants(upPipeSectNum, upPipeIndex, dnPipeSectNum, dnPipeIndex, cUp, mUp, cDn, mDn)

                ' A negative CV reaches BranchCalc only when SteadyCV is not -1.
                If CV >= 0 Then

                    If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                        'vaporized cavity calculation
                        ValveCalcDGCM(jct, CV, Flow, 0, DP_JctHydro(jct), False)
                    Else
                        'Valve Open or Normal Junction
                        Flow = ValveFlowCalc(cUp, mUp, cDn, mDn, CV, JctObj(jct).rho, DP_JctHydro(jct))

                        Call UpdateData_KnownFlow(jct, Flow, False, 0, 0, False, False)
                        If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDVCM Then ValveVaporCalculations(jct, CV, upPipeSectNum, dnPipeSectNum, cUp, mUp, cDn, mDn)
                    End If
                ElseIf JctObj(jct).JVenturi.SteadyCV = -1 Then
                    'Just model as internal pipe flow
                    Flow = InteriorPipeFlow(cUp, mUp, cDn, mDn, DP + DP_JctHydro(jct))
                    Call UpdateData_KnownFlow(jct, Flow, True, 0, 0, False, True)
                    If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDVCM Then ValveVaporCalculations(jct, CV, upPipeSectNum, dnPipeSectNum, cUp, mUp, cDn, mDn)
                Else
                    'Valve is closed, add loss coefficient (CV = 0)

                    Call BranchCalc(jct, 0)
                End If
            End With
        End If
    End Sub
#End Region

    Friend Function GasAccumulatorsGasVolumeIsOutOfBounds() As Boolean
        'every gas accumulator type knows whether the gas volume computed during its call to the
        'GetVandP function this time step was out of bounds of the input data.
        'if that happens, the simulation will be aborted. at that point, this function is called
        'to let the user know which tank(s) was/were the culprits if there is more than one in the
        'system. If there is only one gas accumulator in the system, the calling module will not
        'call this function

        Dim jct As Integer

        ' Returns True at the first accumulator tank flagged out of bounds. Tanks with
        ' TankGeometry 0 are never reported. A network with no such tank returns False.
        For jct = 1 To MaxJctIndex
            With JctObj(jct)
                If .JctType = GlobalDeclarations.jctTypeEnum.jctTypeAccumTank Then
                    If .JGasAccumulator.TankGeometry <> 0 Then
                        If .ModelStatus = GlobalDeclarations.modelStatusEnum.modelGasVolumeOutOfBounds Then
                            Return True
                        End If
                    End If
                End If
            End With
        Next jct
        Return False
    End Function
    ''' <summary>
    ''' Reports whether any pump-curve junction categorised as a turbine was left decoupled.
    ''' </summary>
    Friend Function PumpAsTurbineDecoupledInSteadyState() As Boolean

        Dim jct As Integer

        ' Defaults to False, so a network without pumps returns False.
        PumpAsTurbineDecoupledInSteadyState = False
        For jct = 1 To MaxJctIndex
            With JctObj(jct)
                If .JctType = GlobalDeclarations.jctTypeEnum.jctTypePumpCrv Then
                    If .JPump.PumpCategory = GlobalDeclarations.pumpCategoryEnum.PumpAsTurbine Then
                        If .ModelStatus = GlobalDeclarations.modelStatusEnum.modelPumpIsDecoupled Then
                            PumpAsTurbineDecoupledInSteadyState = True
                            ' The first match is enough, so the loop stops there.
                            Exit For
                        End If
                    End If
                End If
            End With
        Next jct
    End Function

    ''' <summary>
    ''' Returns False at the first infinite-pipe boundary that breaks a rule. Each one must have at
    ''' most one pipe and zero loss. Its pipe must also have equal start and end elevations and a
    ''' single length segment. With no infinite-pipe junctions, the function returns True.
    ''' </summary>
    Private Function InfinitePipeValidCheck() As Boolean

        Dim jct As Integer
        Dim pipe As Integer

        For jct = 1 To MaxJctIndex
            If JctObj(jct).JctType = GlobalDeclarations.jctTypeEnum.jctTypePresKnown AndAlso JctObj(jct).JPresKnown.TransientSpecialCondition = GlobalDeclarations.transientspecialConditionEnum.transientSpecialConditionInfinitePipe Then
                If JctObj(jct).JPresKnown.NumJctTypePipes > 1 Then Return False
                ' Pressure-known boundaries test all loss coefficients, whereas flow-known
                ' boundaries test only LossValue.
                If Not JctObj(jct).AllZeroLossCoefficients(True) Then Return False
                ' A boundary with no connected pipe passes without the elevation and segment
                ' checks.
                If JctObj(jct).GetDownstreamPipeIndex > 0 Or JctObj(jct).GetUpstreamPipeIndex(False) > 0 Then
                    pipe = JctObj(jct).GetDownstreamPipeIndex
                    ' The downstream pipe is preferred. The upstream pipe is used only when no
                    ' downstream index is found.
                    If pipe < 1 Then pipe = JctObj(jct).GetUpstreamPipeIndex(False)
                    ' Elevations are compared for exact equality. With one segment, this compares
                    ' the start with the end of segment 1.
                    If PipeObj(pipe).BeginElevation <> PipeObj(pipe).LengthSegmentEndElev(PipeObj(pipe).NumLengthSegments) Then Return False
                    If PipeObj(pipe).NumLengthSegments > 1 Then Return False
                End If
            ElseIf JctObj(jct).JctType = GlobalDeclarations.jctTypeEnum.jctTypeFlowKnown AndAlso JctObj(jct).JFlowKnown.TransientSpecialCondition = GlobalDeclarations.transientspecialConditionEnum.transientSpecialConditionInfinitePipe Then
                If JctObj(jct).JFlowKnown.NumJctTypePipes > 1 Then Return False
                ' Any nonzero loss, positive or negative, rejects the boundary.
                If JctObj(jct).JFlowKnown.LossValue <> 0 Then Return False
                If JctObj(jct).GetDownstreamPipeIndex > 0 Or JctObj(jct).GetUpstreamPipeIndex(False) > 0 Then
                    pipe = JctObj(jct).GetDownstreamPipeIndex
                    ' Same pipe choice as above: downstream first, then upstream.
                    If pipe < 1 Then pipe = JctObj(jct).GetUpstreamPipeIndex(False)
                    If PipeObj(pipe).BeginElevation <> PipeObj(pipe).LengthSegmentEndElev(PipeObj(pipe).NumLengthSegments) Then Return False
                    If PipeObj(pipe).NumLengthSegments > 1 Then Return False
                End If
            Else
            End If
        Next jct
        Return True
    End Function
End Module
