' Prepares the solver in three ways: it picks the flow and pressure relaxation factors used during
' iteration, it turns the connection labels stored on pipes and junctions into array indexes, and
' it readies a model that was loaded from an archive. SetupSolverForUnarchive runs its stages in a
' fixed order: connections, then arrays and ambient fluids, then initial solver data, model setup,
' a configuration check and the equation count. It stops at the first fatal solver error and
' returns the name of the stage that failed. Option Compare Text makes the string comparisons here
' case-insensitive, including the label check in SetRelaxationParams.
Option Compare Text

Imports CodeBase.Archive_Mod.ImportTypeEnum
Imports CodeBase.CodeImportExport_Mod
Imports CodeBase.CommonConstants
Imports CodeBase.ComponentData.fillstateEnum
Imports CodeBase.ComponentData.flowdirEnum
Imports CodeBase.ComponentData.FTWDisplayDirection
Imports CodeBase.ComponentData.objtypesEnum
Imports CodeBase.ComponentData.orificelocEnum
Imports CodeBase.ComponentData.subtypeEnum
Imports CodeBase.CommonData.ModelTypeEnum
Imports CodeBase.Pipe_Cls.falsetransientflagEnum
Imports CodeBase.Pipe_Cls.FrictionModeEnum
Imports CodeBase.Pipe_Cls.ICModeEnum
Imports CodeBase.Pipe_Cls.PipeStatusEnum
Imports CodeBase.Pipe_Cls.TransientModelEnum

Partial Module SolveMod

#Region "Setting Relax Params"
    Private Sub SetRelaxationParams(Optional ByRef UpdateFormIterateLocal As Boolean = True)

        Dim JctIndex As Integer, PumpIndex As Integer, FormString As String, FormRelString As String
        ' The lowest-change trackers start at 1E+30, so the first real flow change measured is
        ' always smaller and replaces them.
        Const NumbersLargerThanAnyNExpected As Single = 1.0E+30!
        LowestAbsFlowChange = NumbersLargerThanAnyNExpected
        LowestRelFlowChange = NumbersLargerThanAnyNExpected
        With SolutionData
            ' In automatic mode, pressure relaxation is always 0.5 and flow relaxation starts at
            ' 1.0. Any TCV sets it to 0.02. Because of the ElseIf, pumps are only checked when the
            ' model has no TCV.
            If .RelaxationType = 0 Then
                'Automatic relaxation
                UserRelax = 0
                PressureRelax = 0.5!
                FlowRelax = 1.0!
                If NumberOfComponentTypes(objtypeTCV) > 0 Then
                    FlowRelax = 0.02!
                ElseIf NumberOfComponentTypes(objtypePump) > 0 Then
                    ' Only the first pump that meets all three tests sets 0.2 and ends the loop.
                    ' If no pump qualifies, FlowRelax stays at 1.0. The plain And evaluates all
                    ' three tests for every pump.
                    For PumpIndex = 1 To NumberOfComponentTypes(objtypePump)
                        JctIndex = JctIndexFromTag(JctPump(PumpIndex).Number)
                        If PumpCtrlState(JctIndex) <= 3 And JctIsFlowPump(JctIndex) = False And
                    JctObj(JctIndex).SpecialConditionSolver = 0 Then
                            FlowRelax = 0.2!
                            Exit For
                        End If
                    Next
                End If
            Else
                'User defined relaxation
                UserRelax = -1
                FlowRelax = .FlowRelaxation
                PressureRelax = .PressureRelaxation
            End If

            'Flow tolerance for steady state partial iteration
            If .FlowType <> PipeNetworkSim.FlowTypeEnum.SteadyState Then
                RelFlowTolerance = .RelFlow
            End If

            NumIterationsSinceFlowChangeLowered = 0

            ' The label is written only when its text differs from the new string, so repeated
            ' calls with unchanged settings leave the form alone.
            If UpdateFormIterateLocal = True Then
                FormString = FORMSolutionProgress.LBL_Relaxation.Text
                If SolutionData.RelaxationType = 0 Then
                    FormRelString = "Automatic"
                Else
                    FormRelString = "Flow Rate = " & ToSTR(FlowRelax) & ", Pressure = " & ToSTR(PressureRelax)
                End If
                If FormString <> FormRelString Then
                    FORMSolutionProgress.LBL_Relaxation.Text = FormRelString
                End If
            End If
        End With
    End Sub
#End Region

#Region "SetSolverObjConnectionIndexes"
    ''' <summary>
    ''' LocalObjType chooses pipes, junctions or both. When ObjIndex is 0 every entry is processed;
    ''' otherwise only that one index is. With objtypeBoth and a nonzero ObjIndex, the same number
    ''' is used as both a pipe index and a junction index.
    ''' </summary>
    Friend Sub SetSolverObjConnectionIndexes(Optional ByRef LocalObjType As objtypesEnum = objtypeBoth, Optional ByRef ObjIndex As Integer = 0)

        Dim Index As Integer, ErrIndex As Integer, StartIndex As Integer, StopIndex As Integer, ConLabel As Integer

        'This routine is used to establish NODE,PIPE,DP,FILLVALVE,PUMP connectivity
        If LocalObjType = objtypeBoth Or LocalObjType = objtypePipe Then
            If ObjIndex = 0 Then
                StartIndex = 1
                StopIndex = MaxPipeIndex
            Else
                StartIndex = ObjIndex
                StopIndex = ObjIndex
            End If
            ' Each pipe's upstream and downstream junction labels are turned into junction array
            ' indexes through JctIndexFromTag, so the solver can reach the end junctions directly.
            For Index = StartIndex To StopIndex
                With PipeObj(Index)
                    'Connection #1 is always at X1 inlet and Node I
                    ConLabel = .UpstreamJctLabel
                    .UpstreamJctIndex = JctIndexFromTag(ConLabel)
                    'Connection #2 is always at X2 outlet and Node J
                    ConLabel = .DownstreamJctLabel
                    .DownstreamJctIndex = JctIndexFromTag(ConLabel)
                End With
            Next
        End If

        If LocalObjType = objtypeBoth Or LocalObjType = objtypeJct Then
            Dim PipeConnIndex As Integer
            If ObjIndex = 0 Then
                StartIndex = 1
                StopIndex = MaxJctIndex
            Else
                StartIndex = ObjIndex
                StopIndex = ObjIndex
            End If
            ' For each junction, slot 0 is cleared and slots 1 to NumberOfPipes are filled from
            ' GetNthPipeIndex. NumberOfPipes must already be set. When it is 0, only slot 0
            ' changes, and slots beyond NumberOfPipes keep their old contents.
            For ErrIndex = StartIndex To StopIndex
                With JctObj(ErrIndex)
                    'NumberOfPipesConnectedTo() is remaining entries set previously
                    'Initialize first pipe index before using for connection
                    .PipeIndex(0) = 0
                    For PipeConnIndex = 1 To .NumberOfPipes
                        .PipeIndex(PipeConnIndex) = GetNthPipeIndex(ErrIndex, PipeConnIndex)
                    Next
                End With 'Junction object
            Next 'Junction index loop
        End If 'Objtype of junction only

    End Sub
#End Region

    ''' <summary>
    ''' Returns an empty string both when no scenario data is available and when every stage
    ''' succeeds. It returns "- Model Is Not all defined" when objects are incomplete, and the
    ''' current stage label after a fatal solver error.
    ''' </summary>
    Friend Function SetupSolverForUnarchive() As String

        Dim ErrString As String
        Dim ModelString As String
        Dim SolnString As String
        ' SolverError is cleared first so that FatalSolverErrorExists reflects only errors raised
        ' during this setup.
        SolverError = SolverErrorEnum.NO_ERRORS

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("In SetupSolverForUnarchive, data available = " & ToSTR(ScenarioMgr.DoesCurrentHaveDataAvailable), 0, "", 1, 0, False)
        End If
        If ScenarioMgr.DoesCurrentHaveDataAvailable = False Then
            Return ""
        End If

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("In SetupSolverForUnarchive, model defined = " & ToSTR(AreAllObjDefined), 0, "", 1, 0, False)
        End If
        'Need pipe,fillvalve,relvalve,PRV,TCV,joints,etc. to be fully defined
        If AreAllObjDefined() = False Then
            Return "- Model Is Not all defined"
        End If

        'Figure out connectivity of nodes to pipes,jct,etc.
        'We are only doing the connections, not the MOC values like the Solve Model command
        'Note that this does not set offsets yet (those are set in SetupModelToRun
        ModelString = "Setting connection data"
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("SetupSolverForUnarchive: " & ModelString, 0, "", 1, 0, False)
        End If
        ' Connections must exist before the arrays and model data below are built from them.
        AutoConnectAll(True, False)

        'Define arrays and allocate memory
        '- This is a little time consuming (0.01 +- 0.02 seconds) sometimes more
        ModelString = "Setting up arrays And status"
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("SetupSolverForUnarchive: " & ModelString, 0, "", 1, 0, False)
        End If
        SetupSystemData(False)
        SetupAmbientFluids()

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Calling SetupInitialSolverData transient", 0, "", 1, 0, False)
        End If
        ' Initial solver data uses the analysis type currently selected on the main form.
        SetupInitialSolverData(FORMMDI.AnalysisType, True)

        If FatalSolverErrorExists() Then
            Return ModelString
        End If

        'Following call will setup much of the variables needed
        ModelString = "Setting up model to run"
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("SetupSolverForUnarchive: " & ModelString, 0, "", 1, 0, False)
        End If
        SetupModelToRun(True, False, True)

        If FatalSolverErrorExists() Then
            Return ModelString
        End If

        'Check system configuration
        SolnString = "Checking configuration"
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("SetupSolverForUnarchive: " & SolnString, 0, "", 1, 0, False)
        End If
        ' The configuration check reports its failure through SolnString rather than ModelString.
        ChkConfig(False)

        If FatalSolverErrorExists() Then
            Return SolnString
        End If

        '*****************Capture equations setup to run******************
        ModelString = "Setting the equations"
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("SetupSolverForUnarchive: " & ModelString, 0, "", 1, 0, False)
        End If
        ' SetNEQNS is the last setup call. No fatal-error check follows it here, so the function
        ' reports success after it.
        SetNEQNS()
        '*****************Capture equations setup to run******************

        ModelString = "Setting the data for closed portions"
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("SetupSolverForUnarchive: " & ModelString, 0, "", 1, 0, False)
        End If

        ErrString = ""
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            WriteDebugLineToFile("Leaving SetupSolverForUnarchive", 0, "", 1, 0, False)
        End If
        Return ErrString
    End Function

End Module
