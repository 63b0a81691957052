' Saves and restores the transient solver's mid-run state as XML checkpoint files, one file per
' scenario and time step. Generate asks the solver-wide analysis object, then each junction and
' each pipe from index 1 up to its maximum, to build a plain data snapshot. Load hands each stored
' snapshot back to the object whose number it carries. WriteCheckpointFile serializes a whole
' Checkpoint with XmlSerializer and records the step in the active scenario's
' CheckpointFileTimeSteps, and the shared read, delete and copy methods use that list to rebuild
' file names. The nested classes are field-only containers the serializer walks, and the array
' helpers convert shapes the serializer cannot write.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Root object given to XmlSerializer: its three public fields become the XML content. The
''' parameterless constructor, which the serializer requires, starts them empty so that Generate can
''' append to them.
''' </summary>
Public Class Checkpoint

    ''' <summary>
    ''' Replaced as a whole by GenerateAnalysis rather than filled in field by field, so the
    ''' instance made in the constructor only matters if Generate is never called.
    ''' </summary>
    Public AnalysisData As CheckpointAnalysis
    ''' <summary>
    ''' Declared with the base type, so elements can be any subclass named in the XmlInclude list on
    ''' CheckpointJctCommon.
    ''' </summary>
    Public JunctionData As List(Of CheckpointJctCommon)
    Public PipeData As List(Of CheckpointPipe)
    Public Sub New()
        Me.AnalysisData = New CheckpointAnalysis
        Me.JunctionData = New List(Of CheckpointJctCommon)
        Me.PipeData = New List(Of CheckpointPipe)
    End Sub

#Region "Checkpoint Main Public Methods"

    ''' <summary>
    ''' Captures analysis, junctions, then pipes. The lists are appended to and never cleared, so
    ''' calling Generate twice on one instance stores every junction and pipe twice; use a fresh
    ''' instance per snapshot.
    ''' </summary>
    Public Sub Generate()
        GenerateAnalysis()
        GenerateJctCommon()
        GeneratePipe()
    End Sub
    ''' <summary>
    ''' Restores in the same order Generate captured. Each stored snapshot must carry a number that
    ''' still maps to an object in the current model.
    ''' </summary>
    Public Sub Load()
        LoadAnalysis()

        LoadJctCommon()
        LoadPipe()
    End Sub

    Public Sub GenerateJctCommon()
        ' Indices start at 1, so slot 0 is never captured; with MaxJctIndex of 0 the list stays
        ' empty.
        For i As Integer = 1 To MaxJctIndex
            ' BuildCheckpoint may return a derived snapshot type, which is stored under the base
            ' type; the XmlInclude list lets the serializer record and later rebuild the concrete
            ' type.
            JunctionData.Add(JctObj(i).BuildCheckpoint())
        Next
    End Sub

    Public Sub LoadJctCommon()
        ' Lookup goes by the saved number, not by list position, so a junction's index may differ
        ' from when it was saved as long as its number still resolves through JctIndexFromTag.
        For Each common As CheckpointJctCommon In JunctionData
            JctObj(JctIndexFromTag(common.mvarNumber)).LoadCheckpoint(common)
        Next
    End Sub

    Public Sub GeneratePipe()
        ' Same 1-based range as the junction loop; with MaxPipeIndex of 0 no pipes are captured.
        For i As Integer = 1 To MaxPipeIndex
            PipeData.Add(PipeObj(i).BuildCheckpoint())
        Next
    End Sub

    Public Sub LoadPipe()
        ' Pipes are matched by their saved number through PipeIndexFromTag, so list order in the
        ' file does not matter.
        For Each common As CheckpointPipe In PipeData
            PipeobJ(PipeIndexFromTag(common.mvarNumber)).LoadCheckpoint(common)
        Next
    End Sub

    Public Sub GenerateAnalysis()
        ' The solver builds its own snapshot object, and that object replaces the one created in
        ' the constructor.
        AnalysisData = SolverTransientCommon.BuildCheckpoint()
    End Sub

    Public Sub LoadAnalysis()
        SolverTransientCommon.LoadCheckpoint(AnalysisData)
    End Sub

    ''' <summary>
    ''' Copies every scenario checkpoint found beside the old model file to a name built from
    ''' FileNameWithoutExtension(""). Any error, such as a missing directory or a target file that
    ''' already exists, is written to the log and ends the remaining copies.
    ''' </summary>
    Public Shared Sub CopyAllExistingCheckpointsToNewName(OrigModelNameFullPath As String)
        Try
            ' An untitled model (path "Untitled" or none yet) has no checkpoints to copy.
            If OrigModelNameFullPath <> "Untitled" And OrigModelNameFullPath <> "" Then
                ' For a path ending in \Models\Plant.mdl the base name is Plant and the directory
                ' is the \Models folder that holds it.
                Dim fileNameWithoutExtension As String = Path.GetFileNameWithoutExtension(OrigModelNameFullPath)
                Dim directoryWithoutFileName As String = Path.GetDirectoryName(OrigModelNameFullPath)
                ' Matches a file name that starts with the escaped model name followed by "_" and
                ' ends in ".checkpoint". Escape keeps dots or brackets in the model name literal.
                ' Only names with an underscore right after the model name qualify, and
                ' GenerateCheckpointFileScenarioName adds one only for app numbers 9 and 20.
                Dim regex As New System.Text.RegularExpressions.Regex("^(" + System.Text.RegularExpressions.Regex.Escape(fileNameWithoutExtension) + ")_.*\.checkpoint$")
                ' GetFiles returns full paths, so only the file-name part is tested against the
                ' pattern; subfolders are not searched.
                Dim scenarioFileNames = Directory.GetFiles(directoryWithoutFileName).Where(Function(s) regex.Match(Path.GetFileName(s)).Success).ToList()
                For Each filename In scenarioFileNames
                    ' This pattern matches from the first position after which no underscore
                    ' remains, that is the text after the last underscore. For
                    ' ...\Plant_IC3-10.checkpoint it yields IC3-10.checkpoint, keeping the
                    ' scenario tag, scenario number, step and extension.
                    regex = New System.Text.RegularExpressions.Regex("(?!.*_).*")
                    Dim scenarioNumber As String = regex.Match(filename).ToString()
                    ' The copy is named FileNameWithoutExtension("") plus an underscore plus that
                    ' suffix, so Plant_IC3-10.checkpoint becomes NewName_IC3-10.checkpoint when
                    ' that call returns NewName.
                    Dim newFileName As String = FileNameWithoutExtension("") & "_" & scenarioNumber
                    My.Computer.FileSystem.CopyFile(filename, newFileName)
                Next
            End If
        Catch ex As Exception
            WriteLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Duplicates every checkpoint file of one scenario under another scenario number. Each step is
    ''' added to the new scenario's list before its file is copied, so a copy that throws still
    ''' leaves that step listed. The catch then logs the error, and the remaining steps are not
    ''' copied.
    ''' </summary>
    Public Shared Sub CopyScenarioCheckpointsToNewScenario(OldScenarioNumber As Integer, NewScenarioNumber As Integer)
        Try
            For Each timestep As Integer In ScenarioMgr.Scenario(OldScenarioNumber).CheckpointFileTimeSteps
                ' Old and new names differ only in the scenario number. With base name B and app
                ' number 9, step 50 copied from scenario 2 to scenario 5 goes from
                ' B_IC2-50.checkpoint to B_IC5-50.checkpoint.
                Dim oldCheckpointFileName As String = BuildFilePath(GenerateCheckpointFileNameWithTimestep(timestep, OldScenarioNumber), 7, 0)
                Dim newCheckpointFileName As String = BuildFilePath(GenerateCheckpointFileNameWithTimestep(timestep, NewScenarioNumber), 7, 0)
                ScenarioMgr.Scenario(NewScenarioNumber).CheckpointFileTimeSteps.Add(timestep)
                My.Computer.FileSystem.CopyFile(oldCheckpointFileName, newCheckpointFileName)
            Next timestep
        Catch ex As Exception
            WriteLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A Nothing argument writes nothing. Otherwise the snapshot goes to the file for its own step
    ''' in the current scenario.
    ''' </summary>
    Public Shared Sub WriteCheckpointFile(ByVal Checkpoint As Checkpoint)
        If Checkpoint IsNot Nothing Then
            ' The step is listed before the file is created, so it stays listed even if creating
            ' or serializing the file then throws. CInt raises an OverflowException for a
            ' CurrentStep outside the Integer range.
            ScenarioMgr.ActiveScenario.CheckpointFileTimeSteps.Add(CInt(Checkpoint.AnalysisData.CurrentStep))
            Dim filename As String = GenerateCheckpointFileNameWithTimestep(CInt(Checkpoint.AnalysisData.CurrentStep), ScenarioMgr.CurrentNumber)
            Dim fullfilename = BuildFilePath(filename, 7, 0)
            ' FileMode.Create replaces any earlier file for the same scenario and step instead of
            ' failing.
            Using stream As New FileStream(fullfilename, FileMode.Create)
                Dim settings As New XmlWriterSettings()
                settings.Indent = True
                Using writer As XmlWriter = XmlWriter.Create(stream, settings)
                    ' The serializer is built for the root type only; derived junction snapshots
                    ' are found through the XmlInclude list.
                    Dim serializer As New XmlSerializer(GetType(Checkpoint))
                    serializer.Serialize(writer, Checkpoint)
                End Using
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds each file name from the active scenario's recorded steps, so a checkpoint file
    ''' whose step was never recorded is left on disk.
    ''' </summary>
    Public Shared Sub DeleteAllCheckpointFilesForScenario()
        For Each timestep As Integer In ScenarioMgr.ActiveScenario.CheckpointFileTimeSteps
            Dim filename As String = BuildFilePath(GenerateCheckpointFileNameWithTimestep(timestep, ScenarioMgr.CurrentNumber), 7, 0)
            ' A recorded step whose file is already gone is skipped rather than raising.
            If My.Computer.FileSystem.FileExists(filename) Then
                My.Computer.FileSystem.DeleteFile(filename)
            End If
        Next timestep
        ' Clearing happens only after the loop, so if a delete throws, the list is left unchanged.
        ScenarioMgr.ActiveScenario.CheckpointFileTimeSteps.Clear()
    End Sub

    Public Shared Sub DeleteCheckpointFilesLaterThanTimestep(Timestep As Integer)
        ' VB array bounds are upper indexes, so this snapshot has Count + 1 slots; the last one
        ' stays 0 and is acted on only if Timestep is negative.
        Dim allCheckpointFiles(ScenarioMgr.ActiveScenario.CheckpointFileTimeSteps.Count) As Integer
        ' Looping over a copy lets entries be removed from the scenario's list inside the loop.
        ScenarioMgr.ActiveScenario.CheckpointFileTimeSteps.CopyTo(allCheckpointFiles)
        For Each timestepCopy As Integer In allCheckpointFiles
            ' Strictly later only: for Timestep 100 and recorded steps 50, 100 and 150, only step
            ' 150 is deleted and unlisted.
            If timestepCopy > Timestep Then
                Dim filename As String = BuildFilePath(GenerateCheckpointFileNameWithTimestep(timestepCopy, ScenarioMgr.CurrentNumber), 7, 0)
                If My.Computer.FileSystem.FileExists(filename) Then
                    My.Computer.FileSystem.DeleteFile(filename)
                End If
                ' The step is unlisted whether or not its file still existed.
                ScenarioMgr.ActiveScenario.CheckpointFileTimeSteps.Remove(timestepCopy)
            End If
        Next timestepCopy
    End Sub

    ''' <summary>
    ''' Builds the prefix shared by all of one scenario's checkpoint files. With base name B and
    ''' scenario 3 this gives B_IC3 when the app number is 9, B_XC3 when it is 20, and B3 for any
    ''' other number.
    ''' </summary>
    Public Shared Function GenerateCheckpointFileScenarioName(ScenarioNumber As Integer) As String
        Dim filename As String = FileNameWithoutExtension("")
        Dim iAppType As String = ""
        Select Case GetAppNumber(iAppType)
            Case 9
                filename &= "_IC"
            Case 20
                filename &= "_XC"
        End Select
        filename &= ScenarioNumber.ToString
        Return filename
    End Function

    ''' <summary>
    ''' Adds a dash, the step and the extension, e.g. B_IC3-250.checkpoint for step 250 of scenario
    ''' 3 under app number 9. Reads, writes, scenario copies and deletes in this class all derive
    ''' their paths from this name through BuildFilePath with the same arguments, 7 and 0, so
    ''' changing the pattern here changes which files all of them touch.
    ''' </summary>
    Public Shared Function GenerateCheckpointFileNameWithTimestep(Timestep As Integer, ScenarioNumber As Integer) As String
        Dim filename As String = GenerateCheckpointFileScenarioName(ScenarioNumber)
        filename &= "-"
        filename &= Timestep.ToString
        filename &= ".checkpoint"
        Return filename
    End Function

    ''' <summary>
    ''' Returns the snapshot for a step of the current scenario, or Nothing when its file is
    ''' missing. A file that cannot be deserialized makes Deserialize throw to the caller.
    ''' </summary>
    Public Shared Function ReadCheckpointFromFile(TimeStep As Integer) As Checkpoint
        Dim filename As String = BuildFilePath(GenerateCheckpointFileNameWithTimestep(TimeStep, ScenarioMgr.CurrentNumber), 7, 0)
        If My.Computer.FileSystem.FileExists(filename) Then
            Using stream As New FileStream(filename, FileMode.Open)
                Dim serializer As New XmlSerializer(GetType(Checkpoint))
                ' Returning inside the Using block still closes the stream.
                Dim Checkpoint As Checkpoint = CType(serializer.Deserialize(stream), Checkpoint)
                Return Checkpoint
            End Using
        Else
            ' Dropping a step whose file is gone means the delete and copy methods stop building
            ' names for it.
            ScenarioMgr.ActiveScenario.CheckpointFileTimeSteps.Remove(TimeStep)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' XmlSerializer cannot write two-dimensional arrays, so rectangular data is turned into an
    ''' array of rows before it goes into a snapshot. A 2 by 3 array becomes 2 rows of 3 elements,
    ''' with element (i, j) landing at (i)(j); Nothing stays Nothing.
    ''' </summary>
    Public Shared Function ConvertToJaggedArray(Of T)(ByVal multiDimArray As T(,)) As T()()
        If multiDimArray Is Nothing Then
            Return Nothing
        Else
            Dim totalRows As Integer = multiDimArray.GetLength(0)
            Dim totalColumns As Integer = multiDimArray.GetLength(1)
            ' With zero rows the upper bound is -1, which gives an empty outer array.
            Dim jaggedArray = New T(totalRows - 1)() {}
            For i As Integer = 0 To totalRows - 1
                ' Each row is built with exactly totalColumns elements of type T.
                jaggedArray(i) = CType(Array.CreateInstance(GetType(T), totalColumns), T())
                For j As Integer = 0 To totalColumns - 1
                    jaggedArray(i)(j) = multiDimArray(i, j)
                Next j
            Next i
            Return jaggedArray
        End If
    End Function

    ''' <summary>
    ''' Reverses ConvertToJaggedArray when a snapshot is restored: 2 rows of 3 elements become a 2
    ''' by 3 array, and Nothing stays Nothing.
    ''' </summary>
    Public Shared Function ConvertToMultiDimArray(Of T)(ByVal jaggedArray As T()()) As T(,)
        If jaggedArray Is Nothing Then
            Return Nothing
        Else
            Dim totalRows As Integer = jaggedArray.GetLength(0)
            ' The width is taken from row 0 alone. An input with no rows gives zero columns. A
            ' later, shorter row throws in the copy loop, and a longer row is cut to this width.
            Dim totalColumns As Integer = If(totalRows = 0, 0, CType(jaggedArray(0).GetLength(0), Integer))
            ' With zero rows both bounds are -1, which gives an empty 0 by 0 array.
            Dim multiDimArray = New T(totalRows - 1, totalColumns - 1) {}
            For i As Integer = 0 To totalRows - 1
                For j As Integer = 0 To totalColumns - 1
                    multiDimArray(i, j) = jaggedArray(i)(j)
                Next j
            Next i
            Return multiDimArray
        End If
    End Function

    ''' <summary>
    ''' Sets destinationArray to a new array of the same length holding the same elements. For
    ''' reference types the elements are shared, not cloned. A Nothing source sets the destination
    ''' to Nothing.
    ''' </summary>
    Public Shared Sub CopyArray(Of T)(sourceArray() As T, ByRef destinationArray() As T)
        If sourceArray Is Nothing Then
            destinationArray = Nothing
            Return
        Else
            destinationArray = CType(Array.CreateInstance(GetType(T), sourceArray.Length), T())
            sourceArray.CopyTo(destinationArray, 0)
        End If
    End Sub

    ''' <summary>
    ''' Works like CopyArray for lists: the destination becomes a new list with the source's
    ''' elements in the same order, shared rather than cloned, or Nothing when the source is
    ''' Nothing.
    ''' </summary>
    Public Shared Sub CopyList(Of T)(sourceList As List(Of T), ByRef destinationList As List(Of T))
        If sourceList Is Nothing Then
            destinationList = Nothing
        Else
            destinationList = New List(Of T)(sourceList.ToArray)
        End If
    End Sub

#End Region

#Region "Nested Classes"

    ''' <summary>
    ''' Solver-wide state built by SolverTransientCommon.BuildCheckpoint and handed back to its
    ''' LoadCheckpoint. As in every snapshot class here, XmlSerializer writes only public fields and
    ''' properties, so any state kept elsewhere is not saved.
    ''' </summary>
    Public Class CheckpointAnalysis
        Public ScenarioFullName As String
        Public OutputFileName As String
        ''' <summary>
        ''' Stored as Long, but WriteCheckpointFile narrows it with CInt when it records the step
        ''' and names the file.
        ''' </summary>
        Public CurrentStep As Long
        Public CurrentTime As Single
        Public LastTransientOutputRecord As Long
        Public VacValveMgsShown As Boolean
        Public NumStoredWarnings As Integer
        Public MsgMgrArchiveLines As New List(Of String)
        Public TransientSolverError As Integer
        Public NumEventMessagesAllJcts As Integer
        Public EventMessagesByTimeList As New List(Of String)
        Public EventJctNumberByTimeList As New List(Of Integer)
        Public EventMessagesActualTimeList As New List(Of Single)
    End Class

#Region "Common Support Classes"

    ''' <summary>
    ''' Base snapshot for every junction type. Each derived class must be named in this XmlInclude
    ''' list; otherwise XmlSerializer throws when it meets an element of that type in JunctionData.
    ''' </summary>
    <XmlInclude(GetType(CheckpointAirValve)),
     XmlInclude(GetType(CheckpointAreaChange)),
     XmlInclude(GetType(CheckpointAssignedFlow)),
     XmlInclude(GetType(CheckpointAssignedPressure)),
     XmlInclude(GetType(CheckpointBend)),
     XmlInclude(GetType(CheckpointBranch)),
     XmlInclude(GetType(CheckpointCheckValve)),
     XmlInclude(GetType(CheckpointControlValve)),
     XmlInclude(GetType(CheckpointDeadEnd)),
     XmlInclude(GetType(CheckpointGasAccumulator)),
     XmlInclude(GetType(CheckpointGeneralComponent)),
     XmlInclude(GetType(CheckpointHeatExchanger)),
     XmlInclude(GetType(CheckpointLiquidAccumulator)),
     XmlInclude(GetType(CheckpointOrifice)),
     XmlInclude(GetType(CheckpointPump)),
     XmlInclude(GetType(CheckpointReliefValve)),
     XmlInclude(GetType(CheckpointScreen)),
     XmlInclude(GetType(CheckpointSpray)),
     XmlInclude(GetType(CheckpointSurgeTank)),
     XmlInclude(GetType(CheckpointTank)),
     XmlInclude(GetType(CheckpointTeeWye)),
     XmlInclude(GetType(CheckpointTurbine)),
     XmlInclude(GetType(CheckpointValve)),
     XmlInclude(GetType(CheckpointVenturi)),
     XmlInclude(GetType(CheckpointVolumeBalance)),
     XmlInclude(GetType(CheckpointWeir))>
    Public Class CheckpointJctCommon
        ''' <summary>
        ''' Number that LoadJctCommon passes through JctIndexFromTag to find this junction again on
        ''' restore.
        ''' </summary>
        Public mvarNumber As Integer
        Public EventStartTime As Single
        Public EventStartTimeOffset As Single
        ''' <summary>
        ''' Declared with upper bound 4, so each of these six history arrays holds five elements,
        ''' indexes 0 to 4.
        ''' </summary>
        Public X1_Pressure(4) As Double
        Public X2_Pressure(4) As Double
        Public X3_Pressure(4) As Double
        Public X1_Flow(4) As Double
        Public X2_Flow(4) As Double
        Public X3_Flow(4) As Double
        Public PressureLocalPrevious As Double
        Public FlowLocalPrevious As Double
        Public mvarTransientMessagesList As New List(Of String)
        Public mvarTransientMessageTimeList As New List(Of Single)
        Public NumTransientMessages As Integer
        Public PartialConnectedPipeStatus As Integer
        Public GasPocketExists As Boolean
        Public SavedErrorMessageExists As Boolean
        Public TimeLastEvent As Double
        Public TransEventFlag As Integer
        Public TransientDataExtrapolated As Boolean
        Public TransientExists As Boolean
        Public StartIndex As Integer
        Public TransientJctPressure As Double
        Public TransientJctNetFlow As Double
        Public VaporPressure As Single
        Public rho As Single
    End Class

    ''' <summary>
    ''' Derived snapshots add only the extra state their junction type keeps between steps. Types
    ''' with no extra fields, such as area changes and bends, still exist as distinct classes listed
    ''' in XmlInclude.
    ''' </summary>
    Public Class CheckpointAirValve
        Inherits CheckpointJctCommon
        Public DelayTimer As Double
        Public GasMass As Double
        Public GasPressure As Double
        Public GasVolume As Double
        Public LastFlowIn As Double
        Public LastLiquidFlowOut As Double
        Public PRatio As Double
        Public UseIntOrifice As Boolean
        Public Zone As Integer
    End Class

    Public Class CheckpointAreaChange
        Inherits CheckpointJctCommon
    End Class

    ''' <summary>
    ''' Holds the same twelve TMinus history fields as CheckpointAssignedPressure, plus FlowSolver.
    ''' </summary>
    Public Class CheckpointAssignedFlow
        Inherits CheckpointJctCommon
        Public PInfTMinus1 As Double
        Public FlowInfTMinus1 As Double
        Public PNSec1TMinus2 As Double
        Public PNSec2TMinus3 As Double
        Public PNSec2TMinus2 As Double
        Public FlowNSec1TMinus2 As Double
        Public FlowNSec2TMinus3 As Double
        Public FlowNSec2TMinus2 As Double
        Public VVInfTMinus1 As Double
        Public VVNSec1TMinus2 As Double
        Public VVNSec2TMinus3 As Double
        Public VVNSec2TMinus2 As Double
        Public FlowSolver As Double
    End Class

    ''' <summary>
    ''' Holds the same twelve TMinus history fields as CheckpointAssignedFlow, plus LastPressure as
    ''' a Single.
    ''' </summary>
    Public Class CheckpointAssignedPressure
        Inherits CheckpointJctCommon
        Public PInfTMinus1 As Double
        Public FlowInfTMinus1 As Double
        Public PNSec1TMinus2 As Double
        Public PNSec2TMinus3 As Double
        Public PNSec2TMinus2 As Double
        Public FlowNSec1TMinus2 As Double
        Public FlowNSec2TMinus3 As Double
        Public FlowNSec2TMinus2 As Double
        Public VVInfTMinus1 As Double
        Public VVNSec1TMinus2 As Double
        Public VVNSec2TMinus3 As Double
        Public VVNSec2TMinus2 As Double
        Public LastPressure As Single
    End Class

    Public Class CheckpointBend
        Inherits CheckpointJctCommon
    End Class

    Public Class CheckpointBranch
        Inherits CheckpointJctCommon
        Public BoundaryFlowSolver As Double
    End Class

    Public Class CheckpointCheckValve
        Inherits CheckpointJctCommon
        Public CloseFlowrateSolver As Single
        Public DecelData As List(Of Double)
        Public Deceleration As Single
        Public DecelStarted As Boolean
        Public DecelStartTime As Single
        Public DecelStopTime As Single
        Public FinalVelForDecel As Single
        Public LastCv As Single
        Public LastKv As Single
        Public MaxClosingVelocity As Single
        Public OldTheta As Single
        Public OldXPos As Single
        Public PrevTheta As Single
        Public PrevXPos As Single
        Public ResetCheckValve As Boolean
        Public TransientStartTime As Single
        Public TransientState As Integer
    End Class

    Public Class CheckpointControlValve
        Inherits CheckpointJctCommon
        Public FCV_ControlledClosed As Boolean
        Public LastCv As Single
        Public LastFlow As Single
        Public LastPressure As Single
        Public OverrideState As Integer
        Public StartIndexClosing As Integer
        Public StartIndexOpening As Integer
        Public TransientStartTime As Single
        Public TransientState As Integer
        Public ValveState As Integer
    End Class

    Public Class CheckpointDeadEnd
        Inherits CheckpointJctCommon
    End Class

    Public Class CheckpointGasAccumulator
        Inherits CheckpointJctCommon
        Public FlowRateOut As Double
        Public GACompletelyVented As Boolean
        Public GAIsVenting As Boolean
        Public GasVolumeFt3 As Double
        Public LiquidHeightFt As Double
        Public PressureGas As Double
        Public PV_N As Double
    End Class

    Public Class CheckpointGeneralComponent
        Inherits CheckpointJctCommon
    End Class

    Public Class CheckpointHeatExchanger
        Inherits CheckpointJctCommon
    End Class

    Public Class CheckpointLiquidAccumulator
        Inherits CheckpointJctCommon
        Public FlowRateOut As Single
        Public VolumeFt3 As Single
    End Class

    Public Class CheckpointOrifice
        Inherits CheckpointJctCommon
    End Class

    ''' <summary>
    ''' The array fields near the end start out as Nothing and receive whatever lengths the pump's
    ''' BuildCheckpoint supplies.
    ''' </summary>
    Public Class CheckpointPump
        Inherits CheckpointJctCommon
        Public alpha As Double
        Public AlphaOld As Double
        Public BETA As Double
        Public H As Double
        Public IntegralCheckValveClosed As Boolean
        Public LastDischargePressure As Double
        Public LastDP As Single
        Public LastOmega As Single
        Public LastPower As Single
        Public LastPumpFlow As Double
        Public LastSpeed As Single
        Public LastSuctionPressure As Double
        Public LastTorqueMotor As Single
        Public LastTurbineFlow As Double
        Public LastTurbinePower As Double
        Public LastTurbineSpeed As Double
        Public PAT_CoupledToGenerator As Boolean
        Public PD_PrimeAngleRadiansSolver As Single
        Public PumpIsControllingTransient As Boolean
        Public PumpOperation As Integer
        Public SpeedSolver As Single
        Public ThetaDegrees As Double
        Public ThetaRad As Double
        Public TransientPumpCH As Single
        Public TransientPumpCQ As Single
        Public TransWarnFlag_EffOver100Percent As Boolean
        Public TransWarnFlag_FourQuadForcedToBEP As Boolean
        Public TransWarnFlag_NegativePower As Boolean
        Public TransWarnFlag_PDPumpAddedNegativeDP As Boolean
        Public TransWarnFlag_SPCEndOfCurveExceeded As Boolean
        Public TransWarnFlag_SPCEndofCurveExceededSpeed As Single
        Public TransWarnFlag_SPCEndofCurveExceededTime As Single
        Public TransWarnFlag_SPCEndofCurveExceededValue As Single
        Public TransWarnFlag_SPCNegativeHeadRegion As Boolean
        Public TransWarnFlag_StandPumpCurveReverseFlow As Boolean
        Public V As Double
        Public VOld As Double
        Public PD_CrankAngleOffsets() As Single
        Public TransientCylinderCrankAngle As Double
        Public TransientCylinderGasVolume() As Double
        Public TransientCylinderGasMass() As Double
        Public TransientCylinderInternalEnergy() As Double
        Public TransientCylinderGasPressure() As Double
        Public TransientCylinderGasTemperature() As Double
    End Class

    Public Class CheckpointReliefValve
        Inherits CheckpointJctCommon
        Public BackPressureSolver As Single
        Public BlowdownPressureSolver As Single
        Public CrackPressureLowSolver As Single
        Public CrackPressureSolver As Single
        Public LastCv As Single
        Public LastKv As Single
        Public LastValveFlow As Single
        Public OverpressureSolver As Single
        Public SwitchRVToPressureControl As Boolean
        Public TransientState As Integer
    End Class

    Public Class CheckpointScreen
        Inherits CheckpointJctCommon
    End Class

    Public Class CheckpointSpray
        Inherits CheckpointJctCommon
        Public ExitFlowrate As Double
        Public LastCdA As Double
    End Class

    Public Class CheckpointSurgeTank
        Inherits CheckpointJctCommon
        Public CheckValveState As Integer
        Public FlowRateOut As Double
        Public LastPressure As Single
        Public LiquidHeightFt As Double
        Public PressureGas As Double
        Public SurgeTankDrainedFlag As Boolean
        Public SurgeTankDrainedTime As Single
    End Class

    Public Class CheckpointTank
        Inherits CheckpointJctCommon
        Public FlowRateOut As Double
        Public LastElevation As Single
        Public LastPressure As Double
        Public mvarLiquidHeightFt As Single
        Public mvarLiquidHeightPreviousTimeFt As Single
        Public mvarLiquidElevationFt As Double
        Public mvarLiquidElevationPreviousTimeFt As Double
        Public LiquidElevationNewFt As Single
        Public LiquidElevationOldFt As Single
        Public LastGasVolumeFt3 As Single
        Public LastLiquidVolumeFt3 As Single
        Public LastLiquidOverflowed As Boolean
        Public LevelChangeNew As Single
        Public LevelChangeOld As Single
        Public TankDrainedFlag As Boolean
        Public TankDrainedTime As Single
        Public TransientTankPressure As Double
        Public TransientTankTemperature As Double
        Public TransientTankDensity As Double
        Public TransientTankMass As Double
        Public TransientInternalEnergy As Double
        Public TransientVolume As Double
        Public TransientHeatRate As Double
        Public TransientMassInflow As Double
        Public TransientEnergyInflow As Double
    End Class

    ''' <summary>
    ''' mvarResistance has upper bound 3, so it holds four elements.
    ''' </summary>
    Public Class CheckpointTeeWye
        Inherits CheckpointJctCommon
        Public mvarResistance(3) As Single
        Public TStagPrevious As Double
        Public PStagPrevious As Double
        Public mvarNumSplitsStored As Integer
        Public MaxNumSplits As Integer
        Public mvarSplitPointer As Integer
        ''' <summary>
        ''' The split arrays are saved whole, together with mvarNumSplitsStored and
        ''' mvarSplitPointer, so the stored count and pointer are restored alongside the data they
        ''' index.
        ''' </summary>
        Public mvarFlowSplitTimeStep() As Long
        Public mvarPattern() As Integer
        Public mvarFlowSplitFlow1() As Double
        Public mvarFlowSplitFlow2() As Double
        Public mvarFlowSplitFlow3() As Double
        Public mvarFlowSplitK1() As Single
        Public mvarFlowSplitK2() As Single
        Public mvarFlowSplitK3() As Single
        Public mvarFlowSplitDP1() As Single
        Public mvarFlowSplitDP2() As Single
        Public mvarFlowSplitDP3() As Single
    End Class

    Public Class CheckpointTurbine
        Inherits CheckpointJctCommon
        Public Alpha As Double
        Public AlphaOld As Double
        Public BETA As Double
        Public GateOpenPercent As Single
        Public H As Double
        Public LastTurbineFlow As Double
        Public LastTurbineSpeed As Double
        Public ThetaDegrees As Double
        Public ThetaRad As Double
        Public V As Double
        Public VOld As Double
    End Class

    Public Class CheckpointValve
        Inherits CheckpointJctCommon
        Public LastCdA As Single
        Public LastCv As Single
        Public LastKv As Single
        Public LastXt As Single
    End Class

    Public Class CheckpointVenturi
        Inherits CheckpointJctCommon
    End Class

    Public Class CheckpointVolumeBalance
        Inherits CheckpointJctCommon
        Public LastFlow As Single
    End Class

    Public Class CheckpointWeir
        Inherits CheckpointJctCommon
        Public DownstreamTankMassAccRate As Double
        Public UpstreamTankMassAccRate As Double
        Public WeirMassFlow As Double
    End Class

    ''' <summary>
    ''' Per-pipe snapshot keyed by mvarNumber, which LoadPipe maps back through PipeIndexFromTag.
    ''' Most fields are arrays grouped by quantity into Old, New, Min, Max, MinTime and MaxTime.
    ''' Their lengths are whatever the pipe's BuildCheckpoint supplied, so the file grows with the
    ''' number of elements in each.
    ''' </summary>
    Public Class CheckpointPipe
        Public mvarNumber As Integer
        Public LiquidMassCurrent As Double
        Public CurrentLiquidLevelStation As Long
        Public CalcAsLiquidFull As Boolean
        Public IsLiquidFull As Boolean
        Public PartialPipeStatus As Integer
        Public PartialPipeEmptiedFlag As Boolean
        Public PartialPipeEmptiedTime As Single
        Public PressureAtMovingBoundary As Double

        ''' <summary>
        ''' Time arrays are Single in some groups and Double in others, so each one must stay in
        ''' step with the type of the pipe field it is copied to and from.
        ''' </summary>
        Public mvarPStaticSecOld() As Double
        Public mvarPStaticSecNew() As Double
        Public mvarPStaticSecMin() As Double
        Public mvarPStaticSecMax() As Double
        Public mvarPStaticSecMinTime() As Single
        Public mvarPStaticSecMaxTime() As Single

        Public mvarPStagSecOld() As Double
        Public mvarPStagSecNew() As Double
        Public mvarPStagSecMin() As Double
        Public mvarPStagSecMax() As Double
        Public mvarPStagSecMinTime() As Single
        Public mvarPStagSecMaxTime() As Single

        Public mvarTStaticSecOld() As Double
        Public mvarTStaticSecNew() As Double
        Public mvarTStaticSecMin() As Double
        Public mvarTStaticSecMax() As Double
        Public mvarTStaticSecMinTime() As Double
        Public mvarTStaticSecMaxTime() As Double

        Public mvarTStagSecOld() As Double
        Public mvarTStagSecNew() As Double
        Public mvarTStagSecMin() As Double
        Public mvarTStagSecMax() As Double
        Public mvarTStagSecMinTime() As Double
        Public mvarTStagSecMaxTime() As Double

        Public mvarTemperatureSaturationSecOld() As Double
        Public mvarTemperatureSaturationSecNew() As Double
        Public mvarTemperatureSaturationSecMin() As Double
        Public mvarTemperatureSaturationSecMax() As Double
        Public mvarTemperatureSaturationSecMinTime() As Double
        Public mvarTemperatureSaturationSecMaxTime() As Double

        Public mvarTemperatureSuperheatSecOld() As Double
        Public mvarTemperatureSuperheatSecNew() As Double
        Public mvarTemperatureSuperheatSecMin() As Double
        Public mvarTemperatureSuperheatSecMax() As Double
        Public mvarTemperatureSuperheatSecMinTime() As Double
        Public mvarTemperatureSuperheatSecMaxTime() As Double

        Public mvarEnthalpyStaticSecOld() As Double
        Public mvarEnthalpyStaticSecNew() As Double
        Public mvarEnthalpyStaticSecMin() As Double
        Public mvarEnthalpyStaticSecMax() As Double
        Public mvarEnthalpyStaticSecMinTime() As Double
        Public mvarEnthalpyStaticSecMaxTime() As Double

        Public mvarEnthalpyStagSecOld() As Double
        Public mvarEnthalpyStagSecNew() As Double
        Public mvarEnthalpyStagSecMin() As Double
        Public mvarEnthalpyStagSecMax() As Double
        Public mvarEnthalpyStagSecMinTime() As Double
        Public mvarEnthalpyStagSecMaxTime() As Double

        Public mvarVelSecOld() As Double
        Public mvarVelSecNew() As Double
        Public mvarVelSecMin() As Double
        Public mvarVelSecMax() As Double
        Public mvarVelSecMinTime() As Double
        Public mvarVelSecMaxTime() As Double

        Public mvarMachSecOld() As Double
        Public mvarMachSecNew() As Double
        Public mvarMachSecMin() As Double
        Public mvarMachSecMax() As Double
        Public mvarMachSecMinTime() As Double
        Public mvarMachSecMaxTime() As Double

        Public mvarFlowUpSecOld() As Double
        Public mvarFlowUpSecNew() As Double
        Public mvarFlowUpSecMin() As Double
        Public mvarFlowUpSecMax() As Double
        Public mvarFlowUpSecMinTime() As Single
        Public mvarFlowUpSecMaxTime() As Single

        Public mvarFlowDnSecOld() As Double
        Public mvarFlowDnSecNew() As Double
        Public mvarFlowDnSecMin() As Double
        Public mvarFlowDnSecMax() As Double
        Public mvarFlowDnSecMinTime() As Single
        Public mvarFlowDnSecMaxTime() As Single

        Public mvarREUpSecOld() As Double
        Public mvarREUpSecNew() As Double
        Public mvarREUpSecMin() As Double
        Public mvarREUpSecMax() As Double
        Public mvarREUpSecMinTime() As Single
        Public mvarREUpSecMaxTime() As Single

        ''' <summary>
        ''' This group keeps only Min, Max and their times; no Old or New arrays are stored for it.
        ''' </summary>
        Public mvarREDnSecMin() As Double
        Public mvarREDnSecMax() As Double
        Public mvarREDnSecMinTime() As Single
        Public mvarREDnSecMaxTime() As Single

        Public mvarRhoStaticSecOld() As Double
        Public mvarRhoStaticSecNew() As Double
        Public mvarRhoStaticSecMin() As Double
        Public mvarRhoStaticSecMax() As Double
        Public mvarRhoStaticSecMinTime() As Double
        Public mvarRhoStaticSecMaxTime() As Double

        Public mvarRhoStagSecOld() As Double
        Public mvarRhoStagSecNew() As Double
        Public mvarRhoStagSecMin() As Double
        Public mvarRhoStagSecMax() As Double
        Public mvarRhoStagSecMinTime() As Double
        Public mvarRhoStagSecMaxTime() As Double

        Public mvarSonicVelStaticSecOld() As Double
        Public mvarSonicVelStaticSecNew() As Double
        Public mvarSonicVelStaticSecMin() As Double
        Public mvarSonicVelStaticSecMax() As Double
        Public mvarSonicVelStaticSecMinTime() As Double
        Public mvarSonicVelStaticSecMaxTime() As Double

        Public mvarBetaSecOld() As Double
        Public mvarBetaSecNew() As Double
        Public mvarBetaSecMin() As Double
        Public mvarBetaSecMax() As Double
        Public mvarBetaSecMinTime() As Double
        Public mvarBetaSecMaxTime() As Double

        Public mvarGammaSecOld() As Double
        Public mvarGammaSecNew() As Double
        Public mvarGammaSecMin() As Double
        Public mvarGammaSecMax() As Double
        Public mvarGammaSecMinTime() As Double
        Public mvarGammaSecMaxTime() As Double

        Public mvarCpSpecificHeatSecOld() As Double
        Public mvarCpSpecificHeatSecNew() As Double
        Public mvarCpSpecificHeatSecMin() As Double
        Public mvarCpSpecificHeatSecMax() As Double
        Public mvarCpSpecificHeatSecMinTime() As Double
        Public mvarCpSpecificHeatSecMaxTime() As Double

        ''' <summary>
        ''' This group stores Old, New, Max and MaxTime only, with no Min arrays.
        ''' </summary>
        Public mvarVVSecOld() As Double
        Public mvarVVSecNew() As Double
        Public mvarVVSecMax() As Double
        Public mvarVVSecMaxTime() As Single

        Public mvarDynamicViscositySecOld() As Double
        Public mvarDynamicViscositySecNew() As Double
        Public mvarDynamicViscositySecMin() As Double
        Public mvarDynamicViscositySecMax() As Double
        Public mvarDynamicViscositySecMinTime() As Double
        Public mvarDynamicViscositySecMaxTime() As Double

        Public mvarCP() As Double
        Public mvarCM() As Double
        Public mvarBP() As Double
        Public mvarBM() As Double

        Public mvarWaveCP() As Double
        Public mvarWaveCM() As Double
        Public mvarWaveBP() As Double
        Public mvarWaveBM() As Double
        Public mvarPathCP() As Double
        Public mvarPathCM() As Double
        Public mvarPathBP() As Double
        Public mvarPathBM() As Double
        Public mvarRSec() As Double
        Public mvarVmVsmSecNew() As Double
        Public mvarVmVsmSecMin() As Double
        Public mvarVmVsmSecMax() As Double
        Public mvarVmVsmSecMinTime() As Single
        Public mvarVmVsmSecMaxTime() As Single
        Public mvarImSecNew() As Double
        Public mvarImSecMin() As Double
        Public mvarImSecMax() As Double
        Public mvarImSecMinTime() As Single
        Public mvarImSecMaxTime() As Single
        Public mvarffactorSecNew() As Double
        Public mvarPInteriorOld() As Double
        Public mvarPInteriorNew() As Double
        ''' <summary>
        ''' Jagged because XmlSerializer cannot write two-dimensional arrays; ConvertToJaggedArray
        ''' and ConvertToMultiDimArray in this class convert between the two shapes.
        ''' </summary>
        Public mvarThermal_TemperatureNew()() As Double
        Public mvarThermal_TemperatureOld()() As Double
        Public mvarThermal_NetHeatToNode()() As Double
        Public mvarThermal_MaximumStabilityNumber As Double
        Public mvarThermal_MaxTempStabilityViolation As Double
        Public mvarTemperatureInnerSurfSecMax() As Double
        Public mvarTemperatureInnerSurfSecMin() As Double
        Public mvarTemperatureInnerSurfSecMaxTime() As Double
        Public mvarTemperatureInnerSurfSecMinTime() As Double
        Public mvarTemperatureOuterSurfSecMax() As Double
        Public mvarTemperatureOuterSurfSecMin() As Double
        Public mvarTemperatureOuterSurfSecMaxTime() As Double
        Public mvarTemperatureOuterSurfSecMinTime() As Double

        ''' <summary>
        ''' Single values per pipe follow, saved as plain scalars next to the per-section arrays.
        ''' </summary>
        Public SavedResistanceMassFlow() As Single
        Public HPTMaxStatPress As Double
        Public HPTMaxStatPressAtEnd As Double
        Public HPTMinStatPress As Double
        Public HPTMinStatPressAtEnd As Double
        Public ConnectorPressure As Double
        Public ConnectorMassFlow As Double
        Public mvarHToP As Single
    End Class
#End Region

#End Region

End Class
