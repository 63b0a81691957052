' Writes transient solver results to an already-open output file and reads single values back from
' it. Each value is stored as a Single, either as a binary FilePut record or as one text line
' through PrintLine, depending on ASCIIFile. WriteWHSummaryOutput writes per-section extreme
' values and their times for every pipe. WriteCurrentOutput writes one time step's values for each
' enabled parameter of each component kind, filling a shared scratch array through SolveMod
' getters. Both methods save the final file position in LastRecord, and the order and gating of
' their writes decide where each value sits when GetSingleValue later fetches one by record
' number.
Option Strict Off
Option Explicit On

Partial Friend Class TransientOutputFile

    ' Class that handles the output file written by the solver

    ' Open/write/close File

    ' Information about component to make sure it's not changed after the file is opened

    ' Information necessary for WH file portion

    Friend Sub WriteWHSummaryOutput()

        ' This routine writes the summary output WH data for
        ' the first time step.

        Dim PipeInd As Integer
        ' Section boundary index, which runs from 0 through NSections inclusive, so a pipe with
        ' NSections = 3 contributes four boundaries.
        Dim BoundInd As Long
        With Me
            ' Without an open file nothing is written and LastRecord keeps its previous value.
            If Not (.FileIsOpen) Then Exit Sub
            ' Every pipe object from 1 to MaxPipeIndex is visited, and each one emits the same
            ' fixed group of values per boundary, so the group size depends only on the flags.
            For PipeInd = 1 To GlobalDeclarations.MaxPipeIndex
                With PipeObj(PipeInd)
                    ' Write output for each section
                    For BoundInd = 0 To .NSections
                        ' When enabled, pressure adds eight values per boundary in a fixed order:
                        ' stagnation max, its time, stagnation min, its time, then the same four
                        ' for static pressure.
                        If WritePressure Then
                            ' We only print beginning and ending secetion summary numbers as everything else will be interpolated
                            If Not (ASCIIFile) Then
                                ' Binary mode: FilePut with no record number appends each Single
                                ' at the current file position, so values land in exactly the
                                ' order of these calls.
                                FilePut(OutFileNum, CSng(.PStagSecMax(BoundInd)))
                                FilePut(OutFileNum, CSng(.PStagSecMaxTime(BoundInd)))
                                FilePut(OutFileNum, CSng(.PStagSecMin(BoundInd)))
                                FilePut(OutFileNum, CSng(.PStagSecMinTime(BoundInd)))
                                FilePut(OutFileNum, CSng(.PStaticSecMax(BoundInd)))
                                FilePut(OutFileNum, CSng(.PStaticSecMaxTime(BoundInd)))
                                FilePut(OutFileNum, CSng(.PStaticSecMin(BoundInd)))
                                FilePut(OutFileNum, CSng(.PStaticSecMinTime(BoundInd)))
                            Else
                                ' ASCII mode writes the same values in the same order, one per
                                ' line, so a value's line position matches its binary record
                                ' position.
                                PrintLine(OutFileNum, CSng(.PStagSecMax(BoundInd)))
                                PrintLine(OutFileNum, CSng(.PStagSecMaxTime(BoundInd)))
                                PrintLine(OutFileNum, CSng(.PStagSecMin(BoundInd)))
                                PrintLine(OutFileNum, CSng(.PStagSecMinTime(BoundInd)))
                                PrintLine(OutFileNum, CSng(.PStaticSecMax(BoundInd)))
                                PrintLine(OutFileNum, CSng(.PStaticSecMaxTime(BoundInd)))
                                PrintLine(OutFileNum, CSng(.PStaticSecMin(BoundInd)))
                                PrintLine(OutFileNum, CSng(.PStaticSecMinTime(BoundInd)))
                            End If
                        End If
                        ' Upstream flow adds four values per boundary: max, time of max, min, time
                        ' of min.
                        If WriteFlowUp Then
                            If Not (ASCIIFile) Then
                                FilePut(OutFileNum, CSng(.FlowUpSecMax(BoundInd)))
                                FilePut(OutFileNum, CSng(.FlowUpSecMaxTime(BoundInd)))
                                FilePut(OutFileNum, CSng(.FlowUpSecMin(BoundInd)))
                                FilePut(OutFileNum, CSng(.FlowUpSecMinTime(BoundInd)))
                            Else
                                PrintLine(OutFileNum, CSng(.FlowUpSecMax(BoundInd)))
                                PrintLine(OutFileNum, CSng(.FlowUpSecMaxTime(BoundInd)))
                                PrintLine(OutFileNum, CSng(.FlowUpSecMin(BoundInd)))
                                PrintLine(OutFileNum, CSng(.FlowUpSecMinTime(BoundInd)))
                            End If
                        End If
                        ' Downstream flow uses the same four-value pattern as upstream flow.
                        If WriteFlowDown Then
                            If Not (ASCIIFile) Then
                                FilePut(OutFileNum, CSng(.FlowDnSecMax(BoundInd)))
                                FilePut(OutFileNum, CSng(.FlowDnSecMaxTime(BoundInd)))
                                FilePut(OutFileNum, CSng(.FlowDnSecMin(BoundInd)))
                                FilePut(OutFileNum, CSng(.FlowDnSecMinTime(BoundInd)))
                            Else
                                PrintLine(OutFileNum, CSng(.FlowDnSecMax(BoundInd)))
                                PrintLine(OutFileNum, CSng(.FlowDnSecMaxTime(BoundInd)))
                                PrintLine(OutFileNum, CSng(.FlowDnSecMin(BoundInd)))
                                PrintLine(OutFileNum, CSng(.FlowDnSecMinTime(BoundInd)))
                            End If
                        End If
                        ' Vapor volume adds only two values per boundary, the max and its time,
                        ' with no minimum.
                        If WriteVaporVolume Then
                            If Not (ASCIIFile) Then
                                ' A negative maximum is written as two zeros, value and time, so
                                ' the record count stays the same whichever branch runs. For
                                ' example, VVSecMax = -1 produces 0 and 0.
                                If (.VVSecMax(BoundInd) < 0) Then
                                    FilePut(OutFileNum, 0.0!)
                                    FilePut(OutFileNum, 0.0!)
                                Else
                                    FilePut(OutFileNum, CSng(.VVSecMax(BoundInd)))
                                    FilePut(OutFileNum, CSng(.VVSecMaxTime(BoundInd)))
                                End If
                            Else
                                If (.VVSecMax(BoundInd) < 0) Then
                                    PrintLine(OutFileNum, 0.0!)
                                    PrintLine(OutFileNum, 0.0!)
                                Else
                                    PrintLine(OutFileNum, CSng(.VVSecMax(BoundInd)))
                                    PrintLine(OutFileNum, CSng(.VVSecMaxTime(BoundInd)))
                                End If
                            End If
                        End If
                        ' Upstream Reynolds number adds four values in the max, time, min, time
                        ' pattern.
                        If WriteReynoldNumUp Then
                            If Not (ASCIIFile) Then
                                FilePut(OutFileNum, CSng(.REUpSecMax(BoundInd)))
                                FilePut(OutFileNum, CSng(.REUpSecMaxTime(BoundInd)))
                                FilePut(OutFileNum, CSng(.REUpSecMin(BoundInd)))
                                FilePut(OutFileNum, CSng(.REUpSecMinTime(BoundInd)))
                            Else
                                PrintLine(OutFileNum, CSng(.REUpSecMax(BoundInd)))
                                PrintLine(OutFileNum, CSng(.REUpSecMaxTime(BoundInd)))
                                PrintLine(OutFileNum, CSng(.REUpSecMin(BoundInd)))
                                PrintLine(OutFileNum, CSng(.REUpSecMinTime(BoundInd)))
                            End If
                        End If
                        ' Downstream Reynolds number adds four values in the same pattern.
                        If WriteReynoldNumDown Then
                            If Not (ASCIIFile) Then
                                FilePut(OutFileNum, CSng(.REDownSecMax(BoundInd)))
                                FilePut(OutFileNum, CSng(.REDownSecMaxTime(BoundInd)))
                                FilePut(OutFileNum, CSng(.REDownSecMin(BoundInd)))
                                FilePut(OutFileNum, CSng(.REDownSecMinTime(BoundInd)))
                            Else
                                PrintLine(OutFileNum, CSng(.REDownSecMax(BoundInd)))
                                PrintLine(OutFileNum, CSng(.REDownSecMaxTime(BoundInd)))
                                PrintLine(OutFileNum, CSng(.REDownSecMin(BoundInd)))
                                PrintLine(OutFileNum, CSng(.REDownSecMinTime(BoundInd)))
                            End If
                        End If
                        ' This block is controlled by SSLFlag = 2, not by a Write flag, and adds
                        ' eight values: four for VmVsm and four for Im. With every flag on and
                        ' SSLFlag = 2, a boundary gets 8+4+4+2+4+4+8 = 34 values, so a pipe with
                        ' four boundaries writes 136.
                        If (SSLFlag = 2) Then
                            If Not (ASCIIFile) Then
                                FilePut(OutFileNum, CSng(.VmVsmSecMax(BoundInd)))
                                FilePut(OutFileNum, CSng(.VmVsmSecMaxTime(BoundInd)))
                                FilePut(OutFileNum, CSng(.VmVsmSecMin(BoundInd)))
                                FilePut(OutFileNum, CSng(.VmVsmSecMinTime(BoundInd)))
                                FilePut(OutFileNum, CSng(.ImSecMax(BoundInd)))
                                FilePut(OutFileNum, CSng(.ImSecMaxTime(BoundInd)))
                                FilePut(OutFileNum, CSng(.ImSecMin(BoundInd)))
                                FilePut(OutFileNum, CSng(.ImSecMinTime(BoundInd)))
                            Else
                                PrintLine(OutFileNum, CSng(.VmVsmSecMax(BoundInd)))
                                PrintLine(OutFileNum, CSng(.VmVsmSecMaxTime(BoundInd)))
                                PrintLine(OutFileNum, CSng(.VmVsmSecMin(BoundInd)))
                                PrintLine(OutFileNum, CSng(.VmVsmSecMinTime(BoundInd)))
                                PrintLine(OutFileNum, CSng(.ImSecMax(BoundInd)))
                                PrintLine(OutFileNum, CSng(.ImSecMaxTime(BoundInd)))
                                PrintLine(OutFileNum, CSng(.ImSecMin(BoundInd)))
                                PrintLine(OutFileNum, CSng(.ImSecMinTime(BoundInd)))
                            End If
                        End If
                    Next BoundInd
                End With
            Next PipeInd
            ' We've written everything, note last record
            LastRecord = Seek(OutFileNum)
        End With

    End Sub

    Friend Sub WriteXStreamSummaryOutput()

    End Sub

    ''' <summary>
    ''' The file is laid out parameter-major within each component kind. For one enabled parameter,
    ''' all components of that kind are written in index order, then the next enabled parameter
    ''' follows. The kinds go in this order: pipes, junctions, pumps, valves, tanks, optimization
    ''' pipes, slurry.
    ''' </summary>
    Friend Sub WriteCurrentOutput()

        ' This routine writes the output from the current
        ' time step.

        Dim I As Integer
        Dim BoundInd As Integer
        ' A scratch array is ReDim'd to each component count before it is reused. Reads start at
        ' index 1, so element 0 is never written to the file.
        Dim linearRptDoubleMatrix() As Double
        ' This value is fetched once per call and passed unchanged to every pump parameter
        ' request.
        Dim NewViscousPumpCorrections As Boolean

        With Me
            ' Without an open file the method returns before any write, leaving LastRecord
            ' untouched.
            If Not (.FileIsOpen) Then Exit Sub

            ' Write output for each pipe
            ReDim linearRptDoubleMatrix(NumPipesInFile)
            ' Pipe parameter indices run from 1 through 196. A parameter is written only when its
            ' PipeParamRecOrder entry is positive, so disabled parameters take no space in the
            ' file.
            For I = 1 To 196
                With ComponentData.PipeOutputParams(I)
                    If PipeParamRecOrder(I) > 0 Then
                        SolveMod.GetPipeOutputVars(linearRptDoubleMatrix, I, "", 0, False, False, -1, False)
                        For BoundInd = 1 To NumPipesInFile
                            If Not (ASCIIFile) Then
                                FilePut(OutFileNum, CSng(linearRptDoubleMatrix(BoundInd)))
                            Else
                                PrintLine(OutFileNum, CSng(linearRptDoubleMatrix(BoundInd)))
                            End If
                        Next BoundInd
                    End If
                End With
            Next I
            ' Write output for each junction
            ReDim linearRptDoubleMatrix(NumJctsInFile)
            For I = 1 To 69
                With ComponentData.JctOutputParams(I)
                    If JctParamRecOrder(I) > 0 Then
                        ' Junction parameters 1 through 69 follow the pipe block, using the same
                        ' per-parameter, per-junction layout and gated by JctParamRecOrder.
                        SolveMod.GetJctOutputVars(linearRptDoubleMatrix, I, "", 0, False, -1, False, 3, True)
                        For BoundInd = 1 To NumJctsInFile
                            If Not (ASCIIFile) Then
                                FilePut(OutFileNum, CSng(linearRptDoubleMatrix(BoundInd)))
                            Else
                                PrintLine(OutFileNum, CSng(linearRptDoubleMatrix(BoundInd)))
                            End If
                        Next BoundInd
                    End If
                End With
            Next I
            ' The pump block is skipped entirely when no pumps are in the file, so it adds no
            ' records.
            If NumPumpsInFile > 0 Then
                ' Write output for each pump
                ReDim linearRptDoubleMatrix(NumPumpsInFile)
                ' The viscous correction flag is computed once here rather than for each of the up
                ' to 55 pump parameters.
                NewViscousPumpCorrections = SolveMod.ViscousPumpCorrectionsExist(0)
                For I = 1 To 55
                    With ComponentData.PumpSumOutputParams(I)
                        If PumpParamRecOrder(I) > 0 Then
                            SolveMod.GetPumpSumOutputVars(CommonNumbers.CInteger(CStr(NumPumpsInFile), False), PumpObjIndex, linearRptDoubleMatrix, CType(I, pumpsumOutputEnum), "", 0, NewViscousPumpCorrections, False, -1, False)
                            For BoundInd = 1 To NumPumpsInFile
                                If Not (ASCIIFile) Then
                                    FilePut(OutFileNum, CSng(linearRptDoubleMatrix(BoundInd)))
                                Else
                                    PrintLine(OutFileNum, CSng(linearRptDoubleMatrix(BoundInd)))
                                End If
                            Next BoundInd
                        End If
                    End With
                Next I
            End If
            ' Valves contribute up to 26 parameters, written only when valves are present and
            ' ValveParamRecOrder(I) > 0.
            If NumValvesInFile > 0 Then
                ' Write output for each valve
                ReDim linearRptDoubleMatrix(NumValvesInFile)
                For I = 1 To 26
                    With ComponentData.ValveSumOutputParams(I)
                        If ValveParamRecOrder(I) > 0 Then
                            SolveMod.GetValveSumOutputVars(CommonNumbers.CInteger(CStr(NumValvesInFile), False), ValveObjIndex, linearRptDoubleMatrix, I, "", 0, False, -1, False)
                            For BoundInd = 1 To NumValvesInFile
                                If Not (ASCIIFile) Then
                                    FilePut(OutFileNum, CSng(linearRptDoubleMatrix(BoundInd)))
                                Else
                                    PrintLine(OutFileNum, CSng(linearRptDoubleMatrix(BoundInd)))
                                End If
                            Next BoundInd
                        End If
                    End With
                Next I
            End If
            ' Tanks contribute up to 16 parameters, gated by their count and by TankParamRecOrder.
            If NumTanksInFile > 0 Then
                ' Write output for each tank
                ReDim linearRptDoubleMatrix(NumTanksInFile)
                For I = 1 To 16
                    With ComponentData.TankSumOutputParams(I)
                        If TankParamRecOrder(I) > 0 Then
                            SolveMod.GetTankSumOutputVars(CommonNumbers.CInteger(CStr(NumTanksInFile), False), TankObjIndex, linearRptDoubleMatrix, I, "", 0, False, -1, False)
                            For BoundInd = 1 To NumTanksInFile
                                If Not (ASCIIFile) Then
                                    FilePut(OutFileNum, CSng(linearRptDoubleMatrix(BoundInd)))
                                Else
                                    PrintLine(OutFileNum, CSng(linearRptDoubleMatrix(BoundInd)))
                                End If
                            Next BoundInd
                        End If
                    End With
                Next I
            End If
            ' Optimization pipe output needs two things: automated sizing in use and a positive
            ' optimization pipe count. Otherwise the section adds no records.
            If (IsAutomatedSizingUsedAny()) Then
                If NumOptPipesInFile > 0 Then
                    ' Write output for each optimization pipe
                    ReDim linearRptDoubleMatrix(NumOptPipesInFile)
                    For I = 1 To 19
                        With ComponentData.PipeOptOutputParams(I)
                            If OptPipeParamRecOrder(I) > 0 Then
                                ' The count is passed here without the CInteger conversion used
                                ' for the other kinds.
                                SolveMod.GetPipeOptOutputVars(NumOptPipesInFile, OptPipeObjIndex, linearRptDoubleMatrix, I, "", 0, False, False)
                                For BoundInd = 1 To NumOptPipesInFile
                                    If Not (ASCIIFile) Then
                                        FilePut(OutFileNum, CSng(linearRptDoubleMatrix(BoundInd)))
                                    Else
                                        PrintLine(OutFileNum, CSng(linearRptDoubleMatrix(BoundInd)))
                                    End If
                                Next BoundInd
                            End If
                        End With
                    Next I
                End If
            End If
            ' Slurry output is written only in settling slurry mode, with one value per pipe in
            ' the file.
            If Workspace_Mod.SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                ' Write output for slurry class
                ReDim linearRptDoubleMatrix(NumPipesInFile)
                ' Pipe IDs go into elements 1 upward, in the order PipeTagTable.Values enumerates
                ' them. That order sets which pipe each written slurry value belongs to. Element 0
                ' is left at 0.
                Dim PipeIDMatrix(NumPipesInFile) As Integer
                Dim TempPipeIndex As Integer

                Dim TempPipeID As Integer
                TempPipeIndex = 0
                ' The running counter maps the n-th table value to element n. For example, the
                ' third value enumerated lands in PipeIDMatrix(3).
                For Each TempPipeID In PipeTagTable.Values
                    TempPipeIndex += 1
                    PipeIDMatrix(TempPipeIndex) = TempPipeID
                Next TempPipeID
                ' Slurry parameters 1 through 88 are written when SlurryParamRecOrder(I) > 0, each
                ' cast to SlurryOutputEnum for the getter.
                For I = 1 To 88
                    With ComponentData.SlurryOutputParams(I)
                        If SlurryParamRecOrder(I) > 0 Then
                            SolveMod.GetSlurryOutputVars(CommonNumbers.CInteger(CStr(NumPipesInFile), False), PipeIDMatrix, linearRptDoubleMatrix, CType(I, SlurryOutputEnum), "", 0, False, -1, False)
                            For BoundInd = 1 To NumPipesInFile
                                If Not (ASCIIFile) Then
                                    FilePut(OutFileNum, CSng(linearRptDoubleMatrix(BoundInd)))
                                Else
                                    PrintLine(OutFileNum, CSng(linearRptDoubleMatrix(BoundInd)))
                                End If
                            Next BoundInd
                        End If
                    End With
                Next I
            End If
            ' We've written everything, note last record
            LastRecord = Seek(OutFileNum)
        End With

    End Sub

    ''' <summary>
    ''' The component kind, its index in the file, the parameter, the time step and the fluid are
    ''' resolved to one record, which is read in the file's format. The value is returned either as
    ''' stored or converted through Units_Mod. All arguments are ByRef, though none is assigned
    ''' here.
    ''' </summary>
    Friend Function GetSingleValue(ByRef ObjectType As TransObjTypeEnum, ByRef ObjectIndexInFile As Integer, ByRef ParamType As Integer, Optional ByRef Time As Single = 0, Optional ByRef localTimeStep As Integer = -1, Optional ByRef Units As String = "None", Optional ByRef ReturnInBaseUnits As Boolean = True, Optional ByRef ObjectFluidID As Long = 0) As Single

        Dim TimeStep As Integer
        Dim Rec As Long
        Dim Result As Single

        With Me
            ' With no open file, the function exits before assigning a result, so it returns the
            ' Single default of 0.
            If Not (.FileIsOpen) Then Exit Function
            ' A request that ParameterOK rejects returns the special output flag value from
            ' Common_Mod instead of reading the file.
            If Not ParameterOK(ObjectType, ObjectIndexInFile, ParamType, ObjectFluidID) Then
                ' Set the value to error
                GetSingleValue = CSng(Common_Mod.GetSpecialOutputFlags(3, False))
            Else
                ' determine index to read from
                TimeStep = localTimeStep
                ' Step numbers above NumTimeSteps are clamped to the last step, so 500 becomes 200
                ' when NumTimeSteps is 200. A negative step, including the default -1, means the
                ' step nearest to Time is used instead.
                If TimeStep > NumTimeSteps Then TimeStep = NumTimeSteps
                If TimeStep < 0 Then TimeStep = CInt(GetNearestTimeStepInFile(Time))

                ' Get record number of current time and parameter
                Rec = GetRecord(ObjectType, ObjectIndexInFile, ParamType, TimeStep, ObjectFluidID)

                ' Get data
                If Not ASCIIFile Then
                    ' In binary mode, FileGet reads one Single directly at record Rec as computed
                    ' by GetRecord.
                    FileGet(OutFileNum, Result, Rec) ' get the binary data
                Else
                    ' Move to an appropriate record in the file
                    Seek(OutFileNum, Rec)
                    ' In ASCII mode, the read seeks to Rec and takes one line. A blank or
                    ' whitespace-only line reads as 0, and any other text is converted with CSng.
                    Dim TempStr$
                    TempStr = LineInput(OutFileNum)
                    If Not String.IsNullOrWhiteSpace(TempStr) Then
                        Result = CSng(TempStr)
                    Else
                        Result = 0
                    End If
                End If

                ' Convert to requested units
                If ReturnInBaseUnits Then
                    ' By default the stored value is returned unchanged.
                    GetSingleValue = Result
                Else
                    ' Otherwise the value passes through Units_Mod.ConvertValue with the object
                    ' type, the requested Units and "None".
                    GetSingleValue = Units_Mod.ConvertValue(ObjectType, Result, Units, "None", -1)
                End If
            End If
        End With

    End Function

End Class
