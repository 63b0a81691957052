Option Strict Off
Option Explicit On

Partial Friend Class Pipe_Cls

	Friend Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)
        'Moved from Solution.bas, initializes components before class update for solver element
        'Steady state solution
        'Compute steady flow @ each loop calculation step
        DesignFactorSolver = -1
        ' -1 holds these solver factors as not yet computed for this loop.
        ScalingFactorSolver = -1
        epsSolver = -1
		' The steady output flow is kept separate from OutputFlowPipe, which later solves
		' overwrite.
		OutputFlowPipeSteady = OutputFlowPipe
		SpecialConditionSolver = SpecialCondition

        'Set to proxy invalid value
        PreviousFfactor = -1
        PreviousKCorrection = -1
        PreviousFlow = -1

        LaminarOrNonNewtonianCorrectionValue = 1
        LaminarOrNonNewtonianCorrectionWasApplied = False

        'XStream Matlib interp.  Reset transient viscosity for slurry fluid
        Select Case ComponentData.SystemData.VariableProperties
            Case enumVariablePropertyOption.enumVariableViscosity, _
                enumVariablePropertyOption.enumVariableRhoAndViscosity
                'Reset transient viscosity for this slurry fluid to force refresh of data with other matlib interp data
                If ViscosityData.aes = viscModelConsts.viscNonNewtonianSlurryModel Then
                    ' All -1 arguments reset the slurry scale data so the next interpolation
                    ' rebuilds it.
                    ComponentData.SystemData.ProjectFluid(FluidIndex).NSLScaleData.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
                End If
        End Select

        IsPipeUsingSlurry = False
        ' A pipe counts as slurry only in settling-slurry mode, with a fluid index above 0 and at
        ' least one solid added.
        If Workspace_Mod.IsSettlingSlurryMode() = True And FluidIndex > 0 Then
            If Not ComponentData.SystemData.ProjectFluid(FluidIndex).NumSolidsAdded < 1 Then
                ' System has settling slurry flow and this pipe uses the slurry fluid
                IsPipeUsingSlurry = True
            End If
        End If

        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS And IsPipeUsingSlurry = True Then
            TransWarnFlag_DepositionVelocityViolated = False
        End If

        If FORMMDI.gscAccess = GlobalDeclarations.gscAccessEnum.gscAccessUse Then
            'Special case of pipes that have no insulation, thickness (d3) must be defined when insulation type is defined
            'Doing the next line makes code downstream act correctly even if there are not calc needs rate data on d3.
            '    Without this line, gsc_solve needs the temperature profile but had not yet been calculated
            If IsGSCVariableTypeUsed(enumGSCVariableTypes.gscThickness3) Then HTResistance(GlobalDeclarations.HRGap_Insulation.gapInsulationIndex).SolverThickness =
                HTResistance(GlobalDeclarations.HRGap_Insulation.gapInsulationIndex).Thickness
        End If

        'Calculate total equiv length if there are misc losses defined.
        If ShowEquivalentLengths = True Then
            ' The total is zeroed first so a failing update cannot leave a stale sum.
            PipeTotalEquivLengthFeet = 0
            PipeTotalEquivLengthFeet = Update_Pipe_EquivLength_Total()
        End If


    End Sub

	'**********************************************************************
	'
	Friend Function GetSizeSchedText(Optional ByRef UseShownPassedIn As Boolean = False, Optional ByRef ShowSize As Boolean = False, Optional ByRef ShowSched As Boolean = False) As String
		'
		'   Subroutine will return a string for the line in the Pipe.Material
		'   or Pipe.MaterialType with 'inch' replaced with '"' and
		'   'schedule' replacedwith 'sch'. For the line in Size variable the
		'   same processing is done.
		'

        Dim Size_Renamed As Boolean
        Dim Sched As Boolean
        Dim Schedule As String = ""
		Dim Temp As String = ""
		Dim CharPos As Integer
		
		
		' Caller flags replace the workspace display bits only when UseShownPassedIn is True.
		If UseShownPassedIn = False Then
			' Type 4 reads bit 3 and type 8 reads bit 4 of ShowNameNum.
			Size_Renamed = IsTextShownOnWksp(4)
			Sched = IsTextShownOnWksp(8)
		Else
			Size_Renamed = ShowSize
			Sched = ShowSched
		End If
		
		If Size_Renamed Then
            Temp = CommonStrings.ReplaceStringWithString(Me.Size, "inch", System.Convert.ToChar(34), True)

        End If

        If Sched Then
            ' Only the text before the first "(" is kept. For example, "schedule 40 (X)" becomes
            ' "sch 40".
            CharPos = Me.MaterialType.IndexOf("(")
            If CharPos >= 0 Then
                Schedule = Me.MaterialType.Substring(0, CharPos)
            Else
                Schedule = Me.MaterialType
            End If
            Schedule = CommonStrings.ReplaceStringWithString(Schedule, "schedule", "sch", False)
        End If


        ' When neither size nor schedule is shown, no branch assigns, so the function returns
        ' Nothing.
        If Size_Renamed = True And Sched = True Then
            GetSizeSchedText = Temp.Trim + " " + Schedule.Trim
        ElseIf Size_Renamed = True Then
            GetSizeSchedText = Temp.Trim
        ElseIf Sched = True Then
            GetSizeSchedText = Schedule.Trim
        End If

    End Function

    ''' <summary>
    ''' Type 0 is True only when no name bits are set. Types 1, 2, 4 and 8 map to bits 1 to 4, and
    ''' any other value returns False.
    ''' </summary>
    Friend Function IsTextShownOnWksp(ByRef textType As Integer) As Boolean

        Select Case textType

            Case 0
                If ShowNameNum = 0 Then
                    IsTextShownOnWksp = True
                Else
                    IsTextShownOnWksp = False
                End If

            Case 1
                IsTextShownOnWksp = GetBit(1, ShowNameNum) <> 0
            Case 2
                IsTextShownOnWksp = GetBit(2, ShowNameNum) <> 0
            Case 4
                IsTextShownOnWksp = GetBit(3, ShowNameNum) <> 0
            Case 8
                IsTextShownOnWksp = GetBit(4, ShowNameNum) <> 0
        End Select

    End Function

    Friend Sub ResetContinousConstraintStatus(ByRef MaxParams As Integer)
        'Initialize constraint array here.
        If (mvarNumConstraints = 0) Or (MaxParams = 0) Then
            ' With no constraints or no parameters, a minimal 2x2 array is kept and the parameter
            ' count is recorded as 0.
            ReDim mvarContinousConstraintStatus(1, 1)
            mvarMaxNumConstParams = 0
        Else
            ReDim mvarContinousConstraintStatus(mvarNumConstraints, MaxParams)
            mvarMaxNumConstParams = MaxParams
        End If

    End Sub

    Private Sub SetShowOnVRDefault()
        Dim sov As Integer
        Dim bitNumber As Integer
        bitNumber = 4
        sov = 1
        ' Bit 4 is always set. Bit 5 is set only when ShowOnWorkspace is 5.
        PutBit(sov, bitNumber, ShowOnVR)
        If ShowOnWorkspace = 5 Then
            bitNumber = 5
            sov = 1
            PutBit(sov, bitNumber, ShowOnVR)
        End If

        'If ShowNameNum is on workspace set corresponding bits on VR
        'for this item.
        If ShowNameNum = 1 Then
            bitNumber = 1
            sov = 1
            PutBit(sov, bitNumber, Me.ShowOnVR)
        ElseIf ShowNameNum = 2 Then
            bitNumber = 2
            sov = 1
            PutBit(sov, bitNumber, Me.ShowOnVR)
        ElseIf ShowNameNum = 3 Then
            bitNumber = 1
            sov = 1
            PutBit(sov, bitNumber, Me.ShowOnVR)

            bitNumber = 2
            sov = 1
            PutBit(sov, bitNumber, Me.ShowOnVR)
        End If

    End Sub


    Friend Sub SetupTransientData(ByRef ClearMessagesFlag As Object)
        Dim i As Long
        Dim FFactor As Double
        Dim ThisViscModel As viscModelConsts
        Dim OutputR As Double
        Dim DZMax As Single
        Dim DZNow As Single


        'XStream Solver
        'Set slurry model for this pipe to force reinit in ssl engine
        If SSLEnabled = True Then
            If ComponentData.SystemData.VariableProperties = enumVariablePropertyOption.enumAsAllCalcs Then
                ThisViscModel = ComponentData.SystemData.ViscosityData.aes
            Else
                ThisViscModel = ViscosityData.aes
            End If
        End If

        ' Wavespeed below divides by TimeStep·segments, so a zero time step or no segments leaves
        ' before any array is sized.
        If ComponentData.SectioningData.TimeStep = 0 Or mvarNSections <= 0 Then
            'Transient outputs will be set@status screen
            Exit Sub
        End If

        'Update wavespeed of this pipe for current segmentation constraint
        WavespeedSolver = LengthTotalFeet / (mvarNSections * ComponentData.SectioningData.TimeStep)   'No rounding is done here to increase speed

        'Get waterhammer constant for actual segmentation
        If Me.isJctConnector = False Then
            ' Scales the user B by the ratio of solver wavespeed to the user wavespeed in ft/s, so
            ' B tracks the wavespeed forced by segmentation.
            BSolver = B * WavespeedSolver / (mvarWavespeed * Units_Mod.Convert_to_FPS(mvarWavespeedUnits))
        End If

        'Need to know if pipe is connected to infinite equipment for
        '   special equation for undersized valve
        With Me
            ' Set when either end junction is a flow- or pressure-known junction with the
            ' infinite-equipment condition.
            InfiniteJctConnected = False
            With JctObj(.UpstreamJctIndex)
                Select Case .JctType
                    Case JunctionTypeEnum.jFlowKnown
                        If .JFlowKnown.TransientSpecialCondition = FlowJctTransCond.InfiniteEquipCond Then
                            InfiniteJctConnected = True
                        End If

                    Case JunctionTypeEnum.jPresKnown
                        If .JPresKnown.TransientSpecialCondition = PressureJctTransCond.InfiniteEquipCond Then
                            InfiniteJctConnected = True
                        End If
                End Select
            End With


            With JctObj(.DownstreamJctIndex)
                Select Case .JctType
                    Case JunctionTypeEnum.jFlowKnown
                        If .JFlowKnown.TransientSpecialCondition = FlowJctTransCond.InfiniteEquipCond Then
                            InfiniteJctConnected = True
                        End If

                    Case JunctionTypeEnum.jPresKnown
                        If .JPresKnown.TransientSpecialCondition = PressureJctTransCond.InfiniteEquipCond Then
                            InfiniteJctConnected = True
                        End If
                End Select
            End With
        End With


        AP = 0
        If mvarrho > 0 And Me.Area(diaChangeEnum.diaSolverReduced) > 0 Then
            ' AP turns flow squared into the stagnation-to-static pressure difference used in
            ' ResetMaxMinToStepZero. It stays 0 when density or reduced area is not positive.
            AP = 0.0002158399718807119 * Pipe_DP_FrictionTotalFeet / (((2) * mvarrho * (Me.Area(diaChangeEnum.diaSolverReduced) ^ 2)))
        End If

        'Added for function of gravity variable
        If ComponentData.SystemData.VariableGExists = enumVariableExists.No Then
            ' HToP converts feet of elevation change into pressure for the DZ terms of the
            ' pressure march.
            mvarHToP = mvarrho * ComponentData.SystemData.Gravity * 0.0069444438888889
        Else
            'Lookup pipe gravity 
            mvarHToP = mvarrho * G * 0.0002158399718807119
        End If

        ' ClearMessagesFlag is an Object compared late-bound with True, so this works only when it
        ' converts to Boolean.
        If ClearMessagesFlag = True Then
            'Reset the emptying condition flag only @ start of transient run
            PartialPipeEmptiedFlag = False
            PartialPipeEmptiedTime = 0
        End If

        ' initialize partial pipe section data 
        If PartialFullPct >= 0 Then  'Not a full pipe
            'Determine pipe orientation and end point with higher elevation
            If PipeElevationFeet(enumEndPts.EndPt1) > PipeElevationFeet(enumEndPts.EndPt2) Then
                JctIndexHighElevation = UpstreamJctIndex
                JctIndexLowElevation = DownstreamJctIndex
                EndPointHighElevation = enumEndPts.EndPt1
            ElseIf PipeElevationFeet(enumEndPts.EndPt1) < PipeElevationFeet(enumEndPts.EndPt2) Then
                JctIndexHighElevation = DownstreamJctIndex
                JctIndexLowElevation = UpstreamJctIndex
                EndPointHighElevation = enumEndPts.EndPt2
            Else
                JctIndexHighElevation = 0
                JctIndexLowElevation = 0
            End If

            'Initialize liquid mass levels based on SS initial condition
            LiquidMassWhenFull = Me.Volume * Me.rho
            ' Starting mass is the percentage of the full mass. For example, 40% of 500 gives 200.
            LiquidMassCurrent = (PartialFullPct / 100) * LiquidMassWhenFull

            'Initial condition pipes that are empty
            'If zero initial volume liquid = 0,so set boundary conditions now
            If LiquidMassCurrent <= 0 Then
                'Set EmptyFlag and set PartialFullPct=0
                PartialPipeEmptiedFlag = True
                ' A pipe with no liquid at the start is marked emptied at the run's start time.
                PartialPipeEmptiedTime = ComponentData.TransientControl.StartTimeSeconds
            End If

            'Update current liquid length and volume data
            UpdatePartiallyFullPipeLiquidLevelData()

            ' Level pipes leave both junction indices at 0, so no boundary pressure is taken from
            ' a junction.
            If JctIndexHighElevation > 0 Then
                With JctObj(JctIndexHighElevation)
                    Select Case .JctType
                        Case JunctionTypeEnum.jSpray
                            PressureAtMovingBoundary = .JSpray.ExitPressureSolver

                        Case JunctionTypeEnum.jValve
                            PressureAtMovingBoundary = .JValve.BackPressureSolver

                        Case JunctionTypeEnum.jPresKnown
                            PressureAtMovingBoundary = .JPresKnown.PressureSolver

                        Case JunctionTypeEnum.jReservoir
                            PressureAtMovingBoundary = .OutputPressureStag

                    End Select
                End With
            End If

        Else
            'Treat as full pipe if partial full pct < 0
            CalcAsLiquidFull = True
            IsLiquidFull = True

            ' Make sure variables consistent when brought up above 15%
            EndPointHighElevation = 0

            LiquidMassWhenFull = Me.Volume * Me.rho
            LiquidMassCurrent = LiquidMassWhenFull ' rather than the previous step's value
            'Set LiqudLevelStation to adjacent to high elevation (Solidary-C)
            If PipeElevationFeet(enumEndPts.EndPt1) > PipeElevationFeet(enumEndPts.EndPt2) Then
                CurrentLiquidLevelStation = 0
                EndPointHighElevation = enumEndPts.EndPt1
            Else
                CurrentLiquidLevelStation = mvarNSections
                EndPointHighElevation = enumEndPts.EndPt2
            End If

            PartialPipeStatus = PartialPipeFullStatus
        End If

        'Add support for allocation of transient output arrays if SPM enabled
        ReDim mvarPStagSecNew(mvarNSections)
        ' Each array holds N+1 nodes, indexed 0..N, for N sections.
        ReDim mvarPStagSecOld(mvarNSections)
        ReDim mvarFlowUpSecNew(mvarNSections)
        ReDim mvarFlowUpSecOld(mvarNSections)
        ReDim mvarFlowDnSecNew(mvarNSections)
        ReDim mvarFlowDnSecOld(mvarNSections)
        ReDim mvarVVSecOld(mvarNSections)
        ReDim mvarVVSecNew(mvarNSections)
        ReDim mvarVmVsmSecNew(mvarNSections)
        ReDim mvarImSecNew(mvarNSections)
        ReDim mvarffactorSecNew(mvarNSections)

        ReDim mvarPStagSecMax(mvarNSections)
        ReDim mvarPStagSecMin(mvarNSections)
        ReDim mvarPStaticSecMax(mvarNSections)
        ReDim mvarPStaticSecMin(mvarNSections)
        ReDim mvarFlowUpSecMax(mvarNSections)
        ReDim mvarFlowUpSecMin(mvarNSections)
        ReDim mvarFlowDnSecMax(mvarNSections)
        ReDim mvarFlowDnSecMin(mvarNSections)
        ReDim mvarVVSecMax(mvarNSections)
        ReDim mvarREUpSecMax(mvarNSections)
        ReDim mvarREUpSecMin(mvarNSections)
        ReDim mvarREDnSecMax(mvarNSections)
        ReDim mvarREDnSecMin(mvarNSections)

        ReDim mvarPStagSecMaxTime(mvarNSections)
        ReDim mvarPStagSecMinTime(mvarNSections)
        ReDim mvarPStaticSecMaxTime(mvarNSections)
        ReDim mvarPStaticSecMinTime(mvarNSections)
        ReDim mvarFlowUpSecMaxTime(mvarNSections)
        ReDim mvarFlowUpSecMinTime(mvarNSections)
        ReDim mvarFlowDnSecMaxTime(mvarNSections)
        ReDim mvarFlowDnSecMinTime(mvarNSections)
        ReDim mvarVVSecMaxTime(mvarNSections)
        ReDim mvarREUpSecMaxTime(mvarNSections)
        ReDim mvarREUpSecMinTime(mvarNSections)
        ReDim mvarREDnSecMaxTime(mvarNSections)
        ReDim mvarREDnSecMinTime(mvarNSections)

        ReDim mvarVmVsmSecMax(mvarNSections)
        ReDim mvarVmVsmSecMin(mvarNSections)
        ReDim mvarImSecMax(mvarNSections)
        ReDim mvarImSecMin(mvarNSections)
        ReDim mvarVmVsmSecMaxTime(mvarNSections)
        ReDim mvarVmVsmSecMinTime(mvarNSections)
        ReDim mvarImSecMaxTime(mvarNSections)
        ReDim mvarImSecMinTime(mvarNSections)

        ReDim mvarRSec(mvarNSections)
        ReDim mvarDZ(mvarNSections)
        ReDim mvarZSec(mvarNSections)
        ReDim mvarCP(mvarNSections)
        ReDim mvarCM(mvarNSections)
        ReDim mvarBP(mvarNSections)
        ReDim mvarBM(mvarNSections)
        'Real time adjust event
        If ComponentData.TransientControl.CavitationModel = transientCavitationModelEnum.Add_Void_Node And mvarNSections > 0 Then
            ' These arrays exist only under the void-node model; the loop further down indexes
            ' them under the same model check.
            ReDim mvarRTM(mvarNSections)
            ReDim mvarPInteriorOld(mvarNSections)
            ReDim mvarPInteriorNew(mvarNSections)
        End If


        ReDim SavedResistanceMassFlow(mvarNSections)

        'The following line is in the InitializeAsNewComponent
        '   capture the pipe transient friction model at this time.
        PipeTransientFrictionModel = ComponentData.TransientControl.TransientFrictionModel

        'Force a fixed resistance friction model
        If Me.RoughnessType = frictionSolve Or Me.RoughnessType = frictionPlot Then
            ' Solve and plot roughness types always use the fixed steady friction model,
            ' overriding the run setting.
            PipeTransientFrictionModel = transientFrictionModelEnum.FixedSteady
        End If

        ' Mass flow over density times area gives velocity.
        OutputR = OutputFlowPipe / (mvarrho * Me.Area(diaChangeEnum.diaSolverReduced))
        Select Case Math.Abs(OutputR)
            ' Near-zero velocity is replaced by the solver's minimum threshold so a friction
            ' factor and resistance can still be formed. Otherwise the steady OutputRPipe is kept
            ' unchanged.
            Case Is < (2.9375 * 0.000000000000000000000000001)
                ' create fixed resistance function (paraboloic for polynomial numerical integration
                ' *** could be zero with detector control order, current redirect to minimum velocity threshold
                OutputR = SolveMod.ZeroVelocityThresholdFPS
                ffactor = SolveMod.f_factor(PipeIndex, OutputR * mvarrho * Me.Area(diaChangeEnum.diaSolverReduced), -1, False)
                OutputRPipe = ffactor * mvarLengthTotalFeet / mvarIDFeet + GetPipeKFactor(PipeIndex)
                OutputRPipe = OutputRPipe / (2 * mvarrho * (Me.Area(diaChangeEnum.diaSolverReduced) ^ 2)) * 0.0002158399718807119
            Case Else
                OutputR = OutputRPipe
        End Select

        DZMax = mvarNSections - 1
        For i = 0 To mvarNSections
            mvarFlowUpSecNew(i) = OutputFlowPipe
            mvarFlowUpSecOld(i) = OutputFlowPipe
            mvarFlowDnSecNew(i) = OutputFlowPipe
            mvarFlowDnSecOld(i) = OutputFlowPipe
            SavedResistanceMassFlow(i) = 10000000000.0#
            ' -1 stays in place unless the void-node cavitation model overwrites these values
            ' below.
            mvarVVSecOld(i) = -1
            mvarVVSecNew(i) = -1
            'Support for an elevation profile
            If i = 0 Then
                mvarZSec(i) = PipeElevationFeet(enumEndPts.EndPt1)
            ElseIf i = mvarNSections Then
                mvarZSec(i) = PipeElevationFeet(enumEndPts.EndPt2)
            Else
                'Use the elevation profile data at a discrete 'i' location.
                'Note this is a linear interpolation
                If mvarNSections = 1 Then
                    mvarZSec(i) = CommonNumbers.Interpolate_Y(i, 0, mvarNSections, PipeElevationFeet(enumEndPts.EndPt1), PipeElevationFeet(enumEndPts.EndPt2))
                Else   'mvarNSections >= 2  
                    ' The profile is looked up at distance L·i/N. For example, L=1000 ft, N=4 and
                    ' i=1 give 250 ft.
                    mvarZSec(i) = IntermedElevFt(LengthTotalFeet * (i / mvarNSections))
                End If

            End If

            ' Total resistance is split evenly, so the section values sum back to OutputRPipe.
            mvarRSec(i) = OutputRPipe / mvarNSections
            If i > 0 Then
                ' DZ(i) is positive when the pipe drops from node i-1 to node i. DZ(0) stays 0.
                mvarDZ(i) = mvarZSec(i - 1) - mvarZSec(i)
            End If
        Next i
        ' Flow sign decides which end's stagnation pressure is the known start of the march.
        If OutputFlowPipe >= 0 Then
            For i = 0 To mvarNSections
                If i = 0 Then
                    mvarPStagSecNew(i) = OutputPressureStag(1)
                Else
                    ' Partially filled sections contribute only their filled fraction of friction
                    ' and head.
                    DZNow = SectionFractionFull(i)
                    ' Forward-flow march from the upstream end: each section loses its friction
                    ' share R·m² and gains elevation head DZ·HToP, both scaled by that section's
                    ' fraction full. For example, with Pstag(i-1)=100, fraction 1, RSec=0.001,
                    ' m=50, DZ=2 and HToP=0.4, the result is 100 - 2.5 + 0.8 = 98.3.
                    mvarPStagSecNew(i) = mvarPStagSecNew(i - 1) - DZNow * mvarRSec(i) * (mvarFlowUpSecNew(i) ^ 2) + DZNow * mvarDZ(i) * mvarHToP
                End If
                mvarPStagSecOld(i) = mvarPStagSecNew(i)
            Next i
        Else
            For i = mvarNSections To 0 Step -1
                'Begin at dn end and move upstream back to pt 0
                If i = mvarNSections Then
                    mvarPStagSecNew(i) = OutputPressureStag(2)
                Else
                    DZNow = SectionFractionFull(i + 1)
                    ' Reverse-flow march runs from the downstream end toward node 0. It uses
                    ' section i+1's resistance, fraction and DZ, but node i's flow.
                    mvarPStagSecNew(i) = mvarPStagSecNew(i + 1) - DZNow * mvarRSec(i + 1) * (mvarFlowUpSecNew(i) ^ 2) - DZNow * mvarDZ(i + 1) * mvarHToP
                End If
                mvarPStagSecOld(i) = mvarPStagSecNew(i)
            Next i
        End If
        If (IsSettlingSlurryMode()) Then 'This calc is only valid if slurry is present

            'The stock usage of mvarOutputDepositionVel is incorrect
            ' Both velocities nave to be in the same units
            'Special condition 3 is failed deposition evaluation
            '      so replace with failed velocity check on which solution is based.

            TransWarnFlag_DepositionVelocityViolated = False

            For i = 0 To mvarNSections
                'Calculations when solids are present
                If ComponentData.SystemData.ProjectFluid(FluidIndex).NumSolidsAdded >= 1 And SolutionStatus = inputOKComputed Then

                    If ViscosityData.aes = viscNonNewtonianSlurryModel Then
                        mvarVmVsmSecNew(i) = Get4CMMaxSettlingVelocity(PipeIndex, i)
                        ' Results not above the no-determination flag are stored as the flag
                        ' itself.
                        If mvarVmVsmSecNew(i) > GetSpecialOutputFlags(specialConditionEnum.cPipeSettlingNoDeterm) Then
                            ' Velocity in ft/s divided by 3.28084 gives m/s, then it is divided by
                            ' the max settling velocity. For example, 6.56 ft/s is 2 m/s, which
                            ' over 1 m/s gives a ratio of 2.
                            mvarVmVsmSecNew(i) = (Math.Abs(mvarFlowUpSecNew(i)) / (Me.Area(diaChangeEnum.diaSolverReduced) * rho)) / 3.28084 / mvarVmVsmSecNew(i)
                        Else
                            mvarVmVsmSecNew(i) = GetSpecialOutputFlags(specialConditionEnum.cPipeSettlingNoDeterm)
                        End If
                    Else
                        If SLROutput_V50 > 0 Then
                            ' The V50 check gates a division by Vsm50, giving the same ft/s to m/s
                            ' ratio as above.
                            mvarVmVsmSecNew(i) = (Math.Abs(mvarFlowUpSecNew(i)) / (Me.Area(diaChangeEnum.diaSolverReduced) * rho)) / SLROutput_Vsm50 / 3.28084
                        Else
                            mvarVmVsmSecNew(i) = 0
                        End If
                    End If
                    ' Node 0 never gets a computed Im; it carries the no-determination flag.
                    If i > 0 Then
                        mvarImSecNew(i) = SLROutput_im
                    Else
                        mvarImSecNew(i) = GetSpecialOutputFlags(specialConditionEnum.cPipeSettlingNoDeterm)
                    End If
                    mvarffactorSecNew(i) = SLROutput_fm
                End If
            Next i
        Else
            For i = 0 To mvarNSections
                ' Nothing stores 0 in these numeric elements.
                mvarVmVsmSecNew(i) = Nothing
                mvarImSecNew(i) = Nothing
                mvarffactorSecNew(i) = Nothing
            Next i
        End If

        If ComponentData.TransientControl.CavitationModel = transientCavitationModelEnum.Add_Void_Node Then

            'Enforce parabolic vapor profile.
            '      Spread vapor mass over all nodes, half amount on exterior nodes.

            For i = 0 To mvarNSections
                ' Vapour mass is spread so interior nodes each get a full share and the two end
                ' nodes a half share. The total is always P·alpha·V. With N=4, that is three
                ' quarters plus two eighths, which is 1.
                mvarRTM(i) = TransientControl.VoidReferencePressurePSIA * TransientControl.VoidFraction * Volume / CSng(mvarNSections)
                If i = 0 Or i = mvarNSections Then mvarRTM(i) = mvarRTM(i) / 2


                'Initial condition separated volume-velocity relation to account for upstream and downstream closed valves which
                '       pre-fill portions of the pipe.
                mvarVVSecOld(i) = mvarRTM(i) / (mvarPStagSecNew(i) - vp(enumEndPts.EndPt1))
                mvarVVSecNew(i) = mvarVVSecOld(i)
                mvarPInteriorNew(i) = mvarPStagSecOld(i)
                mvarPInteriorOld(i) = mvarPInteriorNew(i)
            Next i
        End If
        ' The min starts far above any real pressure and the max starts at 0, so the first time
        ' step replaces both.
        If EnableHPTFeatures = True And BatchMode = True Then 'This code for when the engin is running in batch mode, which is true only during xstream calcs.
            HPTMaxStatPress = 0
            HPTMaxStatPressAtEnd = 0
            HPTMinStatPress = 10000000000.0#
            HPTMinStatPressAtEnd = 10000000000.0#
        End If
        'Reset transient outputs to identical values so user will only see values
        '   from current stepper, not the previous steppers
        Call ResetMaxMinToStepZero()

        ' The max/min baseline was already taken before this point, so the liquid-region overrides
        ' below do not appear in it.
        If IsLiquidFull = True Then
            'Use above
        Else
            'Set pressure nodes in liquid region equal to pressure at moving boundary
            If EndPointHighElevation = 1 Then
                ' Nodes from the high end up to the level station take the moving-boundary
                ' pressure. Flows are zeroed only in sections before the station, so the station
                ' node keeps its flow.
                For i = 0 To CurrentLiquidLevelStation
                    mvarPStagSecNew(i) = PressureAtMovingBoundary
                Next i
                For i = 0 To CurrentLiquidLevelStation - 1
                    mvarFlowUpSecNew(i) = 0
                    mvarFlowDnSecNew(i) = 0
                Next i
            Else
                ' Mirror case: the station node and everything downstream take the boundary
                ' pressure, and flows beyond the station are zeroed.
                For i = CurrentLiquidLevelStation To mvarNSections
                    mvarPStagSecNew(i) = PressureAtMovingBoundary
                Next i
                For i = CurrentLiquidLevelStation + 1 To mvarNSections
                    mvarFlowUpSecNew(i) = 0
                    mvarFlowDnSecNew(i) = 0
                Next i
            End If
        End If

        If Me.isJctConnector = True Then  'Force this connector pipe to use the upstream presssure
            ' A connector pipe carries its stagnation pressure and flow forward for the connector
            ' calculations.
            ConnectorPressure = Me.OutputPressureStag(1)
            ConnectorMassFlow = OutputFlowPipe
        End If

        'Update transient output arrays
        SetupTransOutSections()  'Seems necessary here instead of Class Solve.

    End Sub

    Friend Sub ResetMaxMinToStepZero()
        'reset transient range outputs at the start of each stepper
        Dim sngIDFtXPtrAreaxmu As Single = (mvarIDFeet / (Me.Area(diaChangeEnum.diaSolverReduced) * mvarmu))
        Dim i As Long
        For i = 0 To mvarNSections
            mvarPStagSecMax(i) = mvarPStagSecNew(i)
            mvarPStagSecMin(i) = mvarPStagSecMax(i)
            mvarFlowUpSecMax(i) = mvarFlowUpSecNew(i)
            mvarFlowUpSecMin(i) = mvarFlowUpSecNew(i)
            mvarFlowDnSecMax(i) = mvarFlowDnSecNew(i)
            mvarFlowDnSecMin(i) = mvarFlowDnSecNew(i)

            'This to cover transient cases where previous time step
            '     was in laminar flow range
            mvarPStaticSecMax(i) = mvarPStagSecNew(i) - AP * (Me.FlowSecNew(i) ^ 2)
            mvarPStaticSecMin(i) = mvarPStaticSecMax(i)
            ' The vapour volume max starts at 0 rather than the current value.
            mvarVVSecMax(i) = 0
            mvarREUpSecMax(i) = Math.Abs(mvarFlowUpSecNew(i)) * sngIDFtXPtrAreaxmu
            mvarREUpSecMin(i) = Math.Abs(mvarFlowUpSecNew(i)) * sngIDFtXPtrAreaxmu
            mvarREDnSecMax(i) = Math.Abs(mvarFlowDnSecNew(i)) * sngIDFtXPtrAreaxmu
            mvarREDnSecMin(i) = Math.Abs(mvarFlowDnSecNew(i)) * sngIDFtXPtrAreaxmu
            mvarPStagSecMaxTime(i) = 0
            mvarPStagSecMinTime(i) = 0
            mvarPStaticSecMaxTime(i) = 0
            mvarPStaticSecMinTime(i) = 0
            mvarFlowUpSecMaxTime(i) = 0
            mvarFlowUpSecMinTime(i) = 0
            mvarFlowDnSecMaxTime(i) = 0
            mvarFlowDnSecMinTime(i) = 0
            mvarVVSecMaxTime(i) = 0
            mvarREUpSecMaxTime(i) = 0
            mvarREUpSecMinTime(i) = 0
            mvarREDnSecMaxTime(i) = 0
            mvarREDnSecMinTime(i) = 0

            mvarVmVsmSecMax(i) = 0
            mvarVmVsmSecMin(i) = 0
            mvarImSecMax(i) = 0
            mvarImSecMin(i) = 0
            mvarVmVsmSecMaxTime(i) = 0
            mvarVmVsmSecMinTime(i) = 0
            mvarImSecMaxTime(i) = 0
            mvarImSecMinTime(i) = 0
            If IsSettlingSlurryMode() Then
                If (ComponentData.SystemData.ProjectFluid(FluidIndex).NumSolidsAdded >= 1 And SolutionStatus = inputOKComputed) Then

                    'No need to do this if data coming from slscaledata
                    If 0 < SLROutput_V50 Then
                        mvarVmVsmSecMax(i) = ((Math.Abs(mvarFlowUpSecNew(i)) / (Me.Area(diaChangeEnum.diaSolverReduced) * rho)) / SLROutput_Vsm50) / 3.28084
                        mvarVmVsmSecMin(i) = mvarVmVsmSecMax(i)
                    End If
                    mvarVmVsmSecMaxTime(i) = 0
                    mvarVmVsmSecMinTime(i) = 0
                    If (i > 0) Then
                        mvarImSecMax(i) = SLROutput_im
                        mvarImSecMin(i) = SLROutput_im
                        mvarImSecMaxTime(i) = 0
                        mvarImSecMinTime(i) = 0
                    Else

                        mvarImSecMax(i) = GetSpecialOutputFlags(specialConditionEnum.cPipeSettlingNoDeterm)
                        mvarImSecMin(i) = GetSpecialOutputFlags(specialConditionEnum.cPipeSettlingNoDeterm)
                        ' At node 0 even the time entries hold the no-determination flag, not 0.
                        mvarImSecMaxTime(i) = GetSpecialOutputFlags(specialConditionEnum.cPipeSettlingNoDeterm)
                        mvarImSecMinTime(i) = GetSpecialOutputFlags(specialConditionEnum.cPipeSettlingNoDeterm)
                    End If
                End If
            End If
        Next i
    End Sub

    Friend Sub DimensionTransientPropertyArrays()


    End Sub

    Friend Sub SetupTransientHeatTransfer()

    End Sub

    Friend Sub SetupTransientData_XStream(ByRef ClearMessagesFlag As Object)
    End Sub

    Friend Sub InitializeMaxMinValues_xStream()
    End Sub

    Friend Sub ClearOutput()
        ' After this, the section arrays are Nothing, so SetupTransientData must run again before
        ' any section value is read.
        OutputFlowPipe = Nothing
        OutputRPipe = Nothing
        mvarPipePressureInlet = Nothing
        mvarPipePressureOutlet = Nothing
        mvarPipeTempInlet = Nothing
        mvarPipeTempOutlet = Nothing

        OutputSolidMassFlowAcc = Nothing
        OutputSolidVolFlowAcc = Nothing

        mvarPStagSecNew = Nothing
        mvarPStagSecOld = Nothing
        mvarFlowUpSecNew = Nothing
        mvarFlowUpSecOld = Nothing
        mvarFlowDnSecNew = Nothing
        mvarFlowDnSecOld = Nothing
        mvarVVSecOld = Nothing
        mvarVVSecNew = Nothing

        mvarRSec = Nothing
        mvarDZ = Nothing
        mvarZSec = Nothing
        mvarCP = Nothing
        mvarCM = Nothing
        mvarBP = Nothing
        mvarBM = Nothing

        mvarVmVsmSecNew = Nothing
        mvarImSecNew = Nothing
        mvarffactorSecNew = Nothing

        mvarPStagSecMax = Nothing
        mvarPStagSecMin = Nothing
        mvarPStaticSecMax = Nothing
        mvarPStaticSecMin = Nothing
        mvarFlowUpSecMax = Nothing
        mvarFlowUpSecMin = Nothing
        mvarFlowDnSecMax = Nothing
        mvarFlowDnSecMin = Nothing
        mvarVVSecMax = Nothing

        mvarPStagSecMaxTime = Nothing
        mvarPStagSecMinTime = Nothing
        mvarPStaticSecMaxTime = Nothing
        mvarPStaticSecMinTime = Nothing
        mvarFlowUpSecMaxTime = Nothing
        mvarFlowUpSecMinTime = Nothing
        mvarFlowDnSecMaxTime = Nothing
        mvarFlowDnSecMinTime = Nothing
        mvarVVSecMaxTime = Nothing
        mvarREUpSecMax = Nothing
        mvarREUpSecMin = Nothing
        mvarREDnSecMax = Nothing
        mvarREDnSecMin = Nothing
        mvarREUpSecMaxTime = Nothing
        mvarREUpSecMinTime = Nothing
        mvarREDnSecMaxTime = Nothing
        mvarREDnSecMinTime = Nothing

        mvarVmVsmSecMax = Nothing
        mvarVmVsmSecMin = Nothing
        mvarImSecMax = Nothing
        mvarImSecMin = Nothing

        mvarVmVsmSecMaxTime = Nothing
        mvarVmVsmSecMinTime = Nothing
        mvarImSecMaxTime = Nothing
        mvarImSecMinTime = Nothing

    End Sub

    Friend Property CM(ByVal nSec As Long) As Double
        Get
            Return mvarCM(nSec)
        End Get
        Set(ByVal value As Double)
        End Set
    End Property

    Friend Function MST() As String
        Dim tempMatl As String
        tempMatl = Me.Material
        ' An empty material returns it unchanged, with size and type left out.
        If EmptyString(tempMatl) = False Then
            tempMatl = tempMatl & " " & Me.Size & " " & Me.MaterialType
        End If
        Return tempMatl
    End Function

End Class
