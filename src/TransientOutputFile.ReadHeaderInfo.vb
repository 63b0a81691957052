' Reads the fixed header of a transient output file, whose layout is chosen by file version, and
' also works out which output parameters are archived and in what order when a file is written,
' then appends the cost report. ReadHeaderInfo fills the class-level counts (objects per type,
' parameters per object, time settings and flags) from a file. SetupOutputOrder fills the same
' counts from the live model instead. Both feed the same per-step record size, so a file can only
' be read back correctly if the counts read match those written. WriteCostReportData uses the pipe
' and junction cost flags and leaves LastRecord at the end of what it wrote.
Option Strict Off
Option Explicit On

Imports System.IO
Partial Friend Class TransientOutputFile



#Region "Header Info"



#Region "Piping System Configuration"


#End Region



    'XTS Flag

#Region "Time Info"

#End Region


#Region "Automated Sizing Pipes"

#End Region



#Region "Slurry Alteration Values"
#End Region



#End Region


    ' Added for Max/Min Stream Marker.

    Private Function ReadHeaderInfo() As Boolean
        ' In EXE mode any runtime error skips to the next statement, so, for example, a header
        ' line that fails CSng leaves that Param entry at zero instead of aborting the read.
        If EXE_Mode Then On Error Resume Next

        Dim FileAppNum As appNumbers

        'Revisions made for change to One and only One .out file
        Dim VerWritten As Single
        Dim FileLine As String
        Dim I As Integer
        Dim TotalDARecords As Integer

        Dim AXPF As Single
        Dim AXPG As Single
        Dim Param(58) As Single
        ' FileVersion must be set here before the Select, because it fixes how many general header
        ' values follow.
        GetVersion()
        ' Maps each known version to its header length; the loop below reads values 2 through that
        ' count, so version 1 (length 0) reads nothing and every Param entry stays zero.
        Select Case FileVersion
            Case 1
                NumGeneralHeaderLines = 0
            Case 2
                NumGeneralHeaderLines = 31
            Case 3
                NumGeneralHeaderLines = 39
            Case 4
                GetAppNumAndVersionWritten(FileAppNum, VerWritten)
                Select Case FileAppNum
                    Case CodeBase.appNumbers.appNumberArrow
                        NumGeneralHeaderLines = 43
                    Case CodeBase.appNumbers.appNumberFathom
                        NumGeneralHeaderLines = 41
                End Select
            Case 5
                NumGeneralHeaderLines = 47
            Case 6
                NumGeneralHeaderLines = 50
            Case 7
                NumGeneralHeaderLines = 52
            Case 8
                NumGeneralHeaderLines = 53
            Case 9
                NumGeneralHeaderLines = 55
            Case 10, 11, 12
                NumGeneralHeaderLines = 55
            Case 13
                NumGeneralHeaderLines = 56
            Case 14, 15
                NumGeneralHeaderLines = 57
            Case 16
                NumGeneralHeaderLines = 58
            Case Else
                ' An unknown version stops the read with False before any file position or count
                ' is touched.
                Return False
        End Select

        'UPGRADE_WARNING: Array Param was declared with a lower bound of 2. Array lower bounds other than zero are not supported in Visual Basic .NET Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0CFE1A62-E12D-476B-94A5-80AD590C64B2"'
        For I = 2 To NumGeneralHeaderLines
            'UPGRADE_WARNING: Array Param was declared with a lower bound of 2. Array lower bounds other than zero are not supported in Visual Basic .NET Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0CFE1A62-E12D-476B-94A5-80AD590C64B2"'
            If Not ASCIIFile Then
                FileGet(OutFileNum, Param(I), I)
            Else
                FileLine = LineInput(OutFileNum)
                Param(I) = CSng(FileLine)
            End If
        Next
        ' Header positions 5 to 18 hold an object count followed by its parameters-per-object
        ' count(s) for pipes, junctions, pumps, valves, heat exchangers and tanks; counts are
        ' truncated with CInt, parameter counts go through CInteger of their text.
        NumPipesInFile = CInt(Param(5))
        NumParamsPerPipeStatic = CInteger(CStr(Param(6)), False)
        NumParamsPerPipe = CInteger(CStr(Param(7)), False)
        NumJctsInFile = CInt(Param(8))
        NumParamsPerJctStatic = CInteger(CStr(Param(9)), False)
        NumParamsPerJct = CInteger(CStr(Param(10)), False)
        NumPumpsInFile = CInt(Param(11))
        ' Pump parameter count and, below, the data-set count come from positions given by named
        ' constants, so changing those constants moves where the header is read.
        NumParamsPerPump = CInteger(CStr(Param(NUM_PIPE_TRANSOUT_XSTREAM)), False)
        NumValvesInFile = CInt(Param(13))
        NumParamsPerValve = CInteger(CStr(Param(14)), False)
        NumHexsInFile = CInt(Param(15))
        NumParamsPerHex = CInteger(CStr(Param(16)), False)
        NumTanksInFile = CInt(Param(17))
        NumParamsPerTank = CInteger(CStr(Param(18)), False)

        ' Position 58 only exists when the header is 58 values long, which is version 16.
        If FileVersion >= 16 Then
            NumParamsPerPipeHT = CInteger(CStr(Param(58)), False)
        End If

        NumGSCVariables = CInt(Param(19))
        NumGSCGoals = CInt(Param(20))
        NumDataSets = CInt(Param(NUM_PIPE_TRANSOUT_MAXMIN_XSTREAM))

        VarPropsSetting = CType(CInteger(CStr(Param(22)), False), fluidVariablePropertiesEnum)
        PAmbient = Param(23)
        XTSFlag = CInteger(CStr(Param(24)), False)


        GSCFlag = CInteger(CStr(Param(25)), False)

        SizingFlag = CInteger(CStr(Param(26)), False)
        NumTimeSteps = CInt(Param(27))
        Frequency = CInt(Param(28))
        DeltaTime = Param(29)
        StartTime = Param(30)
        StopTime = Param(31)

        'Software Suction Line
        If FileVersion >= 5 Then
            ' Positions 40 and 41 mean slurry settings from version 5 on; in version 4 the same
            ' positions are read below with other meanings.
            SSLFlag = CInteger(CStr(Param(40)), False)
            NumParamsPerSlurry = CInteger(CStr(Param(41)), False)
        End If

        If FileVersion >= 3 Then
            NumOptPipesInFile = CInteger(CStr(Param(32)), False)
            NumParamsPerOptPipe = CInteger(CStr(Param(33)), False)
            NumOptPumpsInFile = CInteger(CStr(Param(34)), False)
            NumParamsPerOptPump = CInteger(CStr(Param(35)), False)
            NumOptCVsInFile = CInteger(CStr(Param(36)), False)
            NumParamsPerOptCV = CInteger(CStr(Param(37)), False)
            NumOptGenJctsInFile = CInteger(CStr(Param(38)), False)
            NumParamsPerOptGenJct = CInteger(CStr(Param(39)), False)
        End If

        ' Version 4 Arrow files keep fluid data at 40 to 43, while version 5 and later shifted it
        ' to 42 to 45 to make room for the slurry values.
        If FileVersion = 4 And FileAppNum = appNumbers.appNumberArrow Then
            FileFluidSource = CInteger(CStr(Param(40)), False)
            NumPureFluidsInFile = CInteger(CStr(Param(41)), False)
            NumFluidPramsPerPipe = CInteger(CStr(Param(42)), False)
            NumFluidPramsPerJct = CInteger(CStr(Param(43)), False)
        ElseIf FileVersion >= 5 Then
            FileFluidSource = CInteger(CStr(Param(42)), False)
            NumPureFluidsInFile = CInteger(CStr(Param(43)), False)
            NumFluidPramsPerPipe = CInteger(CStr(Param(44)), False)
            NumFluidPramsPerJct = CInteger(CStr(Param(45)), False)
        End If

        ' Cost report counts sit at 40/41 in version 4 and at 46/47 from version 5, matching the
        ' shifted layout.
        If FileVersion = 4 Then
            NumParamsPerPipeCostReport = CInteger(CStr(Param(40)), False)
            NumParamsPerJctCostReport = CInteger(CStr(Param(41)), False)
        ElseIf FileVersion >= 5 Then
            NumParamsPerPipeCostReport = CInteger(CStr(Param(46)), False)
            NumParamsPerJctCostReport = CInteger(CStr(Param(47)), False)
        End If

        If FileVersion >= 6 Then
            PAmbientVariation = CInteger(CStr(Param(48)), False)
            SubZeroDensity = Param(49)
            NumPAmbientTablePairs = CInteger(CStr(Param(50)), False)
            ' A fresh empty table is created for each read, so pairs from an earlier file never
            ' accumulate; it is filled after the general header below.
            PAmbientTable = New CodeBase.RawDataSet
        End If

        If FileVersion >= 7 Then
            CavitationModelUsed = CInteger(CStr(Param(51)), False)
            PipeOutputSupportsPartiallyFull = CInt(Param(52))
        End If

        If FileVersion >= 8 Then
            ' The count stored in the file is kept in TotalNumDARecords; the design alert manager
            ' is queried separately for its own total.
            TotalNumDARecords = CInteger(CStr(Param(53)), False)
            TotalDARecords = ComponentData.DesignAlertMgr.GetTotalDAOutputRecords
        End If


        If FileVersion >= 9 Then
            NumForceSets = CInteger(CStr(Param(54)), False)
            NumParmsPerForceSet = CInteger(CStr(Param(55)), False)
        End If

        ' Axis point state is reset on every header read so values from a previously opened file
        ' are not reused.
        NumAxPointParams = 0
        OverallTotalAxPointRecs = 0
        AxPointTableDone = False

        If FileVersion >= 13 Then
            'With the addition of version 13, a smoothing line is added to the Ax Point reference data.
            'Currently, the smoothing line is not needed, since no smoothing has been added to the models.
            'However, now is a good time to make this change to the file version for archival purposes.
        End If

        ' Radial temperature mode defaults to 0 for every version; the version 14 block sets
        ' nothing here.
        FilePipeRadialTempMode = 0
        If FileVersion >= 14 Then
            'Beginning with version 14, pipe temperature output can be one of many different levels of detail, as
            ' defined in Output_Mod.bas
        End If

        ' The ambient pressure table is stored as X/Y pairs directly after the general header
        ' values.
        If FileVersion >= 6 Then
            If NumPAmbientTablePairs > 0 Then
                For I = 1 To NumPAmbientTablePairs
                    If Not ASCIIFile Then
                        FileGet(OutFileNum, AXPF, NumGeneralHeaderLines + I * 2 - 1)
                        FileGet(OutFileNum, AXPG, NumGeneralHeaderLines + I * 2)
                    Else
                        FileLine = LineInput(OutFileNum)
                        AXPF = CSng(FileLine)
                        FileLine = LineInput(OutFileNum)
                        AXPG = CSng(FileLine)
                    End If

                    ' NOTE: Assumes ind and dep variables units are PSIA (INPUT)
                    PAmbientTable.AddXYData(AXPF, AXPG, 1, 0, False)
                Next
                ' NOTE: Converts INDEP and DEP variable units to server units (OUTPUT)
                PAmbientTable.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
                ' The header length is extended by the table, so for N = 50 and 3 pairs it becomes
                ' 56 and later reads start after record 56.
                NumGeneralHeaderLines = NumGeneralHeaderLines _
                                      + NumPAmbientTablePairs * 2
            End If
        End If

        ' True is returned even if errors were skipped under EXE mode, so callers cannot rely on
        ' it to detect bad header values.
        Return True

    End Function


    Private Sub SetupOutputOrder()
        If EXE_Mode Then On Error Resume Next


        Dim ValidParam As Boolean


        Dim HTParamsGiven As Boolean
        Dim VarPropsParamsGiven As Boolean
        Dim C1 As Integer
        ' Variable properties settings 1 to 3 enable property parameters, while only 2 and 3 also
        ' enable heat transfer parameters.
        VarPropsParamsGiven = (SystemData.VariableProperties >= 1 And SystemData.VariableProperties <= 3)
        HTParamsGiven = (SystemData.VariableProperties = 2 Or SystemData.VariableProperties = 3)


#Region "Pipe Line Output Data"
        NumPipesInFile = MaxPipeIndex
        NumParamsPerPipe = 0
        ' ReDim clears every entry to zero, so any parameter not archived keeps order 0, and index
        ' 0 is never assigned by the loop.
        ReDim PipeParamRecOrder(0 To 196)
        NumParamsPerPipeStatic = 0
        ReDim PipeParamRecOrderStatic(0 To 196)


        ' Each pipe output parameter that passes its archive level test gets the next 1-based slot
        ' in the per-step record; for example, if parameters 1 and 3 are Always and 2 is Static
        ' Area, PipeParamRecOrder(1) = 1, PipeParamRecOrder(3) = 2 and PipeParamRecOrderStatic(2)
        ' = 1.
        For C1 = 1 To 196
            ValidParam = False


            Select Case PipeOutputParams(C1).ArchiveTransient
                Case archivelevelEnum.archivelevelStaticArea
                    NumParamsPerPipeStatic = NumParamsPerPipeStatic + 1
                    ' Static Area parameters are numbered in their own sequence and never count
                    ' toward the transient per-step parameters.
                    PipeParamRecOrderStatic(C1) = NumParamsPerPipeStatic

                Case archivelevelEnum.archivelevelAlways
                    ValidParam = True


                Case archivelevelEnum.archivelevelVarProps
                    ValidParam = VarPropsParamsGiven

                Case archivelevelEnum.archivelevelHeatTransfer
                    ValidParam = HTParamsGiven

                Case archivelevelEnum.archivelevelXTS
                    ' XTS parameters are included only when XTS is enabled; any archive level not
                    ' listed leaves ValidParam False.
                    If XTSEnabled Then ValidParam = True


            End Select


            If ValidParam = True Then
                NumParamsPerPipe = NumParamsPerPipe + 1
                ' The order value is the running count at the moment of inclusion, so slots are
                ' dense and follow parameter index order.
                PipeParamRecOrder(C1) = NumParamsPerPipe
            End If
        Next C1


#End Region


#Region "Junction Output Data"

        ' Junctions follow the same scheme as pipes, with their own separate static sequence.
        NumJctsInFile = MaxJctIndex
        NumParamsPerJct = 0
        ReDim JctParamRecOrder(0 To 69)
        NumParamsPerJctStatic = 0
        ReDim JctParamRecOrderStatic(0 To 69)

        For C1 = 1 To 69
            ValidParam = False


            Select Case JctOutputParams(C1).ArchiveTransient
                Case archivelevelEnum.archivelevelStaticArea
                    NumParamsPerJctStatic = NumParamsPerJctStatic + 1
                    JctParamRecOrderStatic(C1) = NumParamsPerJctStatic

                Case archivelevelEnum.archivelevelAlways
                    ValidParam = True

                Case archivelevelEnum.archivelevelVarProps
                    ValidParam = VarPropsParamsGiven

                Case archivelevelEnum.archivelevelHeatTransfer
                    ValidParam = HTParamsGiven

                Case archivelevelEnum.archivelevelXTS
                    ' Junction XTS parameters additionally require the XTS transient analysis
                    ' type, unlike the other object types.
                    If XTSEnabled And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then ValidParam = True


            End Select


            If ValidParam = True Then
                NumParamsPerJct = NumParamsPerJct + 1
                JctParamRecOrder(C1) = NumParamsPerJct
            End If
        Next C1


#End Region


#Region "Pump Output Data"
        NumParamsPerPump = 0
        ReDim PumpParamRecOrder(0 To 55)
        ' Pump order arrays are always cleared, but only filled when the model has at least one
        ' pump.
        NumPumpsInFile = NumberOfComponentTypes(objtypesEnum.ObjTypePump)
        If NumPumpsInFile > 0 Then
            For C1 = 1 To 55
                ValidParam = False


                Select Case PumpSumOutputParams(C1).ArchiveTransient
                    ' For pumps, valves and tanks the Static Area case does nothing, so such
                    ' parameters are neither counted nor numbered.
                    Case archivelevelEnum.archivelevelStaticArea


                    Case archivelevelEnum.archivelevelAlways
                        ValidParam = True

                    Case archivelevelEnum.archivelevelVarProps
                        ValidParam = VarPropsParamsGiven

                    Case archivelevelEnum.archivelevelHeatTransfer
                        ValidParam = HTParamsGiven

                    Case archivelevelEnum.archivelevelXTS
                        If XTSEnabled Then ValidParam = True


                End Select


                If ValidParam = True Then
                    NumParamsPerPump = NumParamsPerPump + 1
                    PumpParamRecOrder(C1) = NumParamsPerPump
                End If
            Next C1
        End If

#End Region


#Region "Valve Output Data"

        NumParamsPerValve = 0
        ReDim ValveParamRecOrder(0 To 26)
        ' Each FCV is counted as two valves, so a model with one needle valve and one FCV gives 3.
        NumValvesInFile = NumberOfComponentTypes(objtypesEnum.objtypeCV_Spear_Manual) + NumberOfComponentTypes(objtypesEnum.objtypeCV_Spear_Auto) + NumberOfComponentTypes(objtypesEnum.objtypeCV_Needle) + NumberOfComponentTypes(objtypesEnum.objtypeCV_ControlPack) + NumberOfComponentTypes(objtypesEnum.ObjTypeFCV) * 2
        If NumValvesInFile > 0 Then
            For C1 = 1 To 26
                ValidParam = False

                Select Case ValveSumOutputParams(C1).ArchiveTransient
                    Case archivelevelEnum.archivelevelStaticArea

                    Case archivelevelEnum.archivelevelAlways
                        ValidParam = True

                    Case archivelevelEnum.archivelevelVarProps
                        ValidParam = VarPropsParamsGiven

                    Case archivelevelEnum.archivelevelHeatTransfer
                        ValidParam = HTParamsGiven


                    Case archivelevelEnum.archivelevelXTS
                        If XTSEnabled Then ValidParam = True


                End Select

                If ValidParam = True Then
                    NumParamsPerValve = NumParamsPerValve + 1
                    ValveParamRecOrder(C1) = NumParamsPerValve
                End If
            Next C1
        End If

#End Region


#Region "Tank Output Data"

        NumParamsPerTank = 0
        ReDim TankParamRecOrder(0 To 16)
        NumTanksInFile = NumberOfComponentTypes(objtypesEnum.ObjTypeTank)
        If NumTanksInFile > 0 Then
            For C1 = 1 To 16
                ValidParam = False


                Select Case TankSumOutputParams(C1).ArchiveTransient
                    Case archivelevelEnum.archivelevelStaticArea

                    Case archivelevelEnum.archivelevelAlways
                        ValidParam = True

                    Case archivelevelEnum.archivelevelVarProps
                        ValidParam = VarPropsParamsGiven

                    Case archivelevelEnum.archivelevelHeatTransfer
                        ValidParam = HTParamsGiven

                    Case archivelevelEnum.archivelevelXTS
                        If XTSEnabled Then ValidParam = True


                End Select

                If ValidParam = True Then
                    NumParamsPerTank = NumParamsPerTank + 1
                    TankParamRecOrder(C1) = NumParamsPerTank
                End If
            Next C1
        End If

#End Region


        'THEN the Structural Model sizing subsystem params:

        NumGSCVariables = 0
        ' Structural sizing counts are zero here, so they add nothing to the per-step size below.
        NumGSCGoals = 0

#Region "Optimization Data"

        'THEN the Optimization Output Data, if necessary

        If IsAutomatedSizingUsedAny() Then
#Region "Optimization Pipe Output Data"
            NumParamsPerOptPipe = 0
            ReDim OptPipeParamRecOrder(0 To 19)
            NumOptPipesInFile = 0
            ' Only pipes flagged as discrete or dependent are counted as optimization pipes,
            ' scanning indices 1 through MaxPipeIndex.
            For C1 = 1 To MaxPipeIndex
                If PipeObj(C1).IsPipeDiscreteOrDependent Then NumOptPipesInFile = NumOptPipesInFile + 1
            Next C1
            If NumOptPipesInFile > 0 Then
                For C1 = 1 To 19
                    ValidParam = False

                    Select Case PipeOptOutputParams(C1).ArchiveTransient
                        Case archivelevelEnum.archivelevelStaticArea

                        Case archivelevelEnum.archivelevelAlways
                            ValidParam = True

                        Case archivelevelEnum.archivelevelVarProps
                            ValidParam = VarPropsParamsGiven

                        Case archivelevelEnum.archivelevelHeatTransfer
                            ValidParam = HTParamsGiven

                        Case archivelevelEnum.archivelevelXTS
                            If XTSEnabled Then ValidParam = True

                    End Select


                    If ValidParam = True Then
                        NumParamsPerOptPipe = NumParamsPerOptPipe + 1
                        OptPipeParamRecOrder(C1) = NumParamsPerOptPipe
                    End If
                Next C1
            End If

#End Region

        Else
            ' Without automated sizing the order array is not redimensioned, but both counts are
            ' zero, so it contributes nothing.
            NumParamsPerOptPipe = 0
            NumOptPipesInFile = 0
        End If

        ' Optimization pumps, control valves and general junctions are always written with zero
        ' counts.
        NumOptPumpsInFile = 0
        NumParamsPerOptPump = 0
        NumOptCVsInFile = 0
        NumParamsPerOptCV = 0
        NumOptGenJctsInFile = 0
        NumParamsPerOptGenJct = 0
#End Region


#Region "Slurry Output Data"


        ' Slurry parameters are archived only in settling mode, and for every pipe in the file.
        If Workspace_Mod.SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then
            NumParamsPerSlurry = 0
            ReDim SlurryParamRecOrder(0 To 88)
            For C1 = 1 To 88


                ValidParam = False


                Select Case SlurryOutputParams(C1).ArchiveTransient
                    Case archivelevelEnum.archivelevelAlways
                        ValidParam = True

                    Case archivelevelEnum.archivelevelVarProps

                        ' The variable properties ranges are tested directly here but match the
                        ' two flags computed at the top.
                        Select Case SystemData.VariableProperties
                            Case 1 To 3
                                ValidParam = True
                        End Select

                    Case archivelevelEnum.archivelevelHeatTransfer

                        Select Case SystemData.VariableProperties
                            Case 2, 3
                                ValidParam = True
                        End Select

                    Case archivelevelEnum.archivelevelXTS
                        If XTSEnabled Then
                            ValidParam = True
                        End If


                End Select
                If ValidParam = True Then
                    NumParamsPerSlurry = NumParamsPerSlurry + 1
                    SlurryParamRecOrder(C1) = NumParamsPerSlurry
                End If
            Next C1
        Else
            ' Outside settling mode only the count is reset; SlurryParamRecOrder keeps its
            ' previous contents.
            NumParamsPerSlurry = 0
        End If
#End Region


        ' Pure fluid data is never written, so both fluid products in the total below are zero.
        NumPureFluidsInFile = 0
        NumFluidPramsPerPipe = 0
        NumFluidPramsPerJct = 0


        ' Values per time step are the sum of object count times parameters per object for each
        ' type, plus the scalar GSC counts; for example, 10 pipes with 5 parameters and 4
        ' junctions with 3 give 62 when every other term is zero. Heat exchanger counts and pipe
        ' heat transfer parameters are not set here and keep whatever values they already held.
        NumPointsPerCalculationStep = NumPipesInFile * NumParamsPerPipe + NumJctsInFile * NumParamsPerJct + NumPumpsInFile * NumParamsPerPump + NumValvesInFile * NumParamsPerValve + NumHexsInFile * NumParamsPerHex + NumTanksInFile * NumParamsPerTank + NumPipesInFile * NumParamsPerPipeHT + NumGSCVariables + NumGSCGoals + NumOptPipesInFile * NumParamsPerOptPipe + NumOptPumpsInFile * NumParamsPerOptPump + NumOptCVsInFile * NumParamsPerOptCV + NumOptGenJctsInFile * NumParamsPerOptGenJct + NumPipesInFile * NumParamsPerSlurry + NumPipesInFile * NumPureFluidsInFile * NumFluidPramsPerPipe + NumJctsInFile * NumPureFluidsInFile * NumFluidPramsPerJct

    End Sub


    ''--------------------------------------------------------------------------------
    '''
    '''  This method writes the COST REPORT data for all piping objects.  For each
    '''  cost type flagged in PipeParamRecOrderCostReport and JctParamRecOrderCostReport
    '''  it writes the cost of every pipe and junction to the file.  These arrays
    '''  should be setup prior to calling.
    '''
    '''  Added Used Material Option on Version 4
    ''--------------------------------------------------------------------------------

    Friend Sub WriteCostReportData()
        ' When neither pipes nor junctions have any cost columns, nothing is written and
        ' LastRecord is left unchanged.
        If NumParamsPerPipeCostReport + NumParamsPerJctCostReport = 0 Then Exit Sub
        Dim CostVal As Single
        Dim DataType As GlobalDeclarations.optobjCostTypeEnum
        Dim I As Integer
        ' Cost types are walked by integer increment from Material through Other, so every value
        ' in that range indexes the cost report arrays.
        DataType = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaterial
        Do

            ' A positive entry marks that cost type as reported, and then one value is written for
            ' every pipe index from 1 to MaxPipeIndex.
            If PipeParamRecOrderCostReport(DataType) > 0 Then
                For I = 1 To GlobalDeclarations.MaxPipeIndex

                    CostVal = GlobalDeclarations.PipeObj(I).GetCostForType(DataType, objtypesEnum.objtypePipe)


                    If Not ASCIIFile Then
                        ' FilePut without a record number writes at the current position, so the
                        ' three passes land one after another in the order written here.
                        FilePut(OutFileNum, CostVal)
                    Else
                        PrintLine(OutFileNum, CostVal)
                    End If
                Next I
            End If
            ' The loop checks its condition after the body, so Material is always processed even
            ' if it equals Other.
            DataType = DataType + 1
        Loop Until DataType > GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeOther

        ' The second pass writes junction costs per flagged type using the junction flags.
        DataType = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaterial
        Do

            If JctParamRecOrderCostReport(DataType) > 0 Then
                For I = 1 To GlobalDeclarations.MaxJctIndex

                    CostVal = GlobalDeclarations.JctObj(I).GetCostForType(DataType)


                    If Not ASCIIFile Then
                        FilePut(OutFileNum, CostVal)
                    Else
                        PrintLine(OutFileNum, CostVal)
                    End If
                Next I
            End If
            DataType = DataType + 1
        Loop Until DataType > GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeOther


        ' The third pass reuses the pipe flags but asks each pipe for its additional loss cost,
        ' adding another MaxPipeIndex values per flagged type.
        DataType = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaterial
        Do

            If PipeParamRecOrderCostReport(DataType) > 0 Then
                For I = 1 To GlobalDeclarations.MaxPipeIndex

                    CostVal = GlobalDeclarations.PipeObj(I).GetCostForType(DataType, objtypesEnum.objtypeAddLoss)


                    If Not ASCIIFile Then
                        FilePut(OutFileNum, CostVal)
                    Else
                        PrintLine(OutFileNum, CostVal)
                    End If
                Next I
            End If
            DataType = DataType + 1
        Loop Until DataType > GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeOther

        ' LastRecord takes the file position after the cost block, marking where this output ends.
        LastRecord = Seek(OutFileNum)
    End Sub


End Class
