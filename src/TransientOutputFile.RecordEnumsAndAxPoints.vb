Option Strict Off
Option Explicit On

Imports System.IO

Partial Class TransientOutputFile

#Region "Transient Output File: Class Local Variable  Declarations"

    'unknown number for XSTREAM file. used to see if a report is complete. Really, this is the first line of FIXED

    'This is set with the appNumberXX constants.


    'variation method.  0-None, 1-Pipe Average, 2-Pipe Max

    'for data created at the specified frequency, 1+

    'kept for backwards compatibility. Rather inflexible and stupid

    'List by Step, then by pipe (filepipeindex-1). XSTREAM only, so NumDataSets always = 1


    'add in these 2 variables for run-time complete status and the time step where the last complete record is written

#End Region

#Region "Pipe RR Input Data Enums (XSENGR only)"
    ''' <summary>
    ''' SegLens and SegElevs take a one-based segment number as the item argument of
    ''' GetPipeInputValue. Other items use 0.
    ''' </summary>
    Friend Enum PipeInputDataEnum
        pipeinputTag = 0
        pipeinputRho
        pipeinputArea
        pipeinputHtoP
        pipeinputUpJctTag
        pipeinputDownJctTag
        pipeinputLenTotFeet
        pipeinputNumLenSegs
        pipeinputBeginElevFeet
        pipeinputAP
        pipeinputVapPres
        pipeinputEndElevFeet
        pipeinputSegLens
        pipeinputSegElevs
    End Enum
#End Region

#Region "Junction RR Input Data Enums (XSENGR only)"
    Friend Enum JctInputDataEnum
        jctinputTag = 0
        jctinputJctType
        jctinputUpElev
        jctinputDownElev
        jctinputRho
        jctinputSpecCond
        jctinputIsExitType
        jctinputSpecByteFlag
        jctinputNumPipes
        jctinputPipeList
    End Enum
#End Region

#Region "Max Min Enums"
    ''' <summary>
    ''' Members take implicit values from 0 in declaration order, so inserting a member renumbers
    ''' every later one.
    ''' </summary>
    Friend Enum PipeOutputParamTransientMaxMin_SavedOrder_XStream
        PressureStatic
        PressureStag
        TemperatureStatic
        TemperatureStag
        EnthalpyStatic
        EnthalpyStag

        MassFlow
        Velocity
        MachNumber
        DensityStatic
        DensityStag

        ReynoldsNumber  ' ADDED for critical flow pipes 10/23/2013
        SonicVelocityStatic  ' ADDED for critical flow pipes 10/23/2013
        Beta  ' ADDED for critical flow pipes 10/23/2013
        Gamma  ' ADDED for critical flow pipes 10/23/2013
        SpecificHeat  ' ADDED for critical flow pipes 10/23/2013
        DynamicViscosity  ' ADDED for critical flow pipes 10/23/2013
        SaturationTemperature  ' ADDED for critical flow pipes 10/23/2013

        'ADDED for heat transfer pipes 1/17/2017
        TemperatureSuperheat
        TemperatureInnerSurface
        TemperatureOuterSurface
    End Enum

#End Region

#Region "Transient Enums"
    ''' <summary>
    ''' Members take implicit values from 0 in declaration order, so inserting a member renumbers
    ''' every later one.
    ''' </summary>
    Friend Enum PipeOutputParamTransient_SavedOrder_XStream
        PressureStatic
        TemperatureStatic
        EnthalpyStatic
        Velocity
        DensityStatic
        SonicVelocityStatic
        Beta
        Gamma
        SpecificHeat
        DynamicViscosity
        SaturationTemperature
        AmbientTemperature
    End Enum

    ''' <summary>
    ''' Values 0 to 10 match the SavedOrder enum. Value 11 is MachNumber here but AmbientTemperature
    ''' there.
    ''' </summary>
    Friend Enum PipeOutputParamTransient_Derivations_XStream
        PressureStatic
        TemperatureStatic
        EnthalpyStatic
        Velocity
        DensityStatic
        SonicVelocityStatic
        Beta
        Gamma
        SpecificHeat
        DynamicViscosity
        SaturationTemperature
        MachNumber
        MassFlow
    End Enum

#End Region

#Region "General Record Definitions for XSeries (XStream Output) Files"
    'when adding new items to the arrays below, increment the dimension on these Enums
    Private Enum generalRecDefEnum
        generalRecDefFileVersion = 1
        generalRecDefAppNumber
        generalRecDefAppVersion
        generalRecDefDateCreated

        generalRecDefNumPipes
        generalRecDefNumStaticPipeParams
        generalRecDefNumPipeParams
        generalRecDefNumJcts
        generalRecDefNumStaticJctParams
        generalRecDefNumJctParams
        generalRecDefNumPumps
        generalRecDefNumPumpParams
        generalRecDefNumValves
        generalRecDefNumValveParams
        generalRecDefNumHexs
        generalRecDefNumHexParams
        generalRecDefNumTanks
        generalRecDefNumTankParams
        generalRecDefGSCVariables
        generalRecDefGSCGoals

        generalRecDefNumDataSets
        generalRecDefVarProps
        generalRecDefPAmbient
        generalRecDefXTS
        generalRecDefGSC
        generalRecDefSizing

        'TRANSIENT
        generalRecDefNumTimeSteps
        generalRecDefFrequency
        generalRecDefDeltaTime
        generalRecDefStartTime
        generalRecDefStopTime

        'pre-2014r2
        generalRecDefNumOptPipes
        generalRecDefNumOptPipeParams
        generalRecDefNumOptPumps
        generalRecDefNumOptPumpParams
        generalRecDefNumOptCVs
        generalRecDefNumOptCvParams
        generalRecDefNumOptGenJcts
        generalRecDefNumOptGenJctParams

        generalRecDefSLRRun
        generalRecDefNumSlurryParams

        generalRecDefFluidSource
        generalRecDefNumPureFluids

        'NEW with 2014R2
        generalRecDefNumFluidPipeParams
        generalRecDefNumFluidJctParams

        generalRecDefNumPipeCRParams
        generalRecDefNumJctCRParams

        'NEW with 2015R1
        generalRecDefNumPAmbientVariation
        generalRecDefNumPAmbientDensity
        generalRecDefNumPAmbientPairs

        'NEW with FileVersion 7
        generalRecDefCavitationModeled
        generalRecDefPartiallFullPipes

        'new with FileVersion 8 - 10/10/2016
        generalRecDefTotalDARecords

        'new with Fileversion 8 - 1/15/2017
        generalRecDefNumForceSets
        generalRecDefNumParamsPerForceSet
        generalRecDefNumAxPointParams

        'new with Fileversion 8 - 2/20/2017
        generalRecDefPipeRadialTempMode
        generalRecDefNumPipeHTParams

        'new with FileVersion 8 - 7/28/2017
        generalRecDefMax = 58
    End Enum

#End Region

#Region "Array for holding the maxmin output file info for pipes (XSTREAM only)"

    ''' <summary>
    ''' I AM UNSURE IF THESE ENUMS ARE STILL BEING USED, NOV 2021
    ''' </summary>
    Private Structure PipeInputStruct
        Friend PipeTag As Integer
        Friend Rho As Single
        Friend Area As Single
        Friend HtoP As Single
        Friend UpJctTag As Integer
        Friend DownJctTag As Integer
        Friend LenTotFeet As Single
        Friend NumLenSegs As Integer
        Friend BeginElevFeet As Single
        Friend EndElevFeet As Single
        Friend AP As Single
        Friend VP As Single
    End Structure
#End Region

#Region "Array for holding the maxmin output file info for junctions  (XSTREAM only)"
    Private Structure JctInputStruct
        Friend JctTag As Integer
        Friend JctType As Integer
        Friend UpElev As Single
        Friend DownElev As Single
        Friend Rho As Single
        Friend SpecCond As Integer
        Friend IsExitType As Integer
        Friend JctSpecByteFlag As Integer
        Friend NumPipes As Integer
        ''' <summary>
        ''' PipeTagList and JctSpecData hold colon-separated values that are split on read.
        ''' </summary>
        Friend PipeTagList As String
        Friend JctSpecData As String
    End Structure
#End Region

#Region "Pipe Z Sections"
    ''' <summary>
    ''' Builds, per file pipe index, PipeNumComputeSec(idx) + 1 elevations, one for each compute
    ''' point from 0 to N inclusive. The end points always take the input begin and end elevations.
    ''' </summary>
    Private Sub SetUpPipeZSec()

        ' Cached: later calls keep the first result.
        If PipeZSecCalculaded Then Exit Sub

        'storage for each pipe. Make the very basic case where no X or Z section is entered from input
        PipeZSecDict = New Dictionary(Of Integer, List(Of Single))

        'loop thru the entire thing. idx is the pipe index in the file
        For idx As Integer = 1 To NumPipesInFile

            'At the very simplest, this method is interpolation using beginelev
            'and endelev
            Dim tmpList As New List(Of Single)

            Dim tmpBeginElev As Single = GetPipeInputValue(idx, PipeInputDataEnum.pipeinputBeginElevFeet, 0)
            Dim tmpEndElev As Single = GetPipeInputValue(idx, PipeInputDataEnum.pipeinputEndElevFeet, 0)

            ' These running values live outside the compute-point loop, so the segment walk
            ' resumes where the previous point left off. This relies on CurLen rising with
            ' icomppt.
            Dim CurUpElev As Single = tmpBeginElev
            Dim CurDnElev As Single = tmpBeginElev
            Dim CurUpLen As Single = 0
            Dim CurDnLen As Single = 0
            Dim CurSeg As Integer = 0
            Dim CurLen As Single = 0

            'walk the ones at begin and end. easy ones
            For icomppt As Integer = 0 To PipeNumComputeSec(idx)
                If icomppt = 0 Then
                    'begin
                    tmpList.Add(tmpBeginElev)
                ElseIf icomppt = PipeNumComputeSec(idx) Then
                    'end
                    tmpList.Add(tmpEndElev)
                Else
                    If GetPipeInputValue(idx, PipeInputDataEnum.pipeinputNumLenSegs, 0) = 1 Then
                        'single segment, so just interp. Get begin elev and end elev which works on on positive or
                        'negative or 0 slope which is way cool
                        If tmpBeginElev = tmpEndElev Then
                            ' Equal end elevations give a constant profile, so no interpolation is
                            ' done.
                            tmpList.Add(tmpBeginElev)  'special 0 length case
                        Else
                            tmpList.Add(Interpolate_Y(icomppt, 0, PipeNumComputeSec(idx), tmpBeginElev, tmpEndElev))
                        End If
                    Else
                        ' Distance of this compute point from the pipe start. Example: 100 ft
                        ' total, N = 4, icomppt = 3 gives 75 ft.
                        CurLen = GetPipeInputValue(idx, PipeInputDataEnum.pipeinputLenTotFeet, 0) * icomppt / PipeNumComputeSec(idx)
                        'multiple segments. work our way up until we get to the right one 
                        While True

                            ' A point exactly on a segment boundary stays in the lower segment,
                            ' since equality exits.
                            If CurLen <= CurUpLen Then Exit While

                            ' Segment numbers start at 1. SegElevs(k) is the elevation at the
                            ' cumulative length reached after segment k, and tmpBeginElev is the
                            ' start of segment 1.
                            CurSeg += 1
                            CurDnLen = CurUpLen
                            CurUpLen += GetPipeInputValue(idx, PipeInputDataEnum.pipeinputSegLens, CurSeg)

                            CurDnElev = CurUpElev
                            CurUpElev = GetPipeInputValue(idx, PipeInputDataEnum.pipeinputSegElevs, CurSeg)
                        End While
                        tmpList.Add(Interpolate_Y(CurLen,
                                           CurDnLen, CurUpLen, CurDnElev, CurUpElev))
                    End If
                End If
            Next

            PipeZSecDict.Add(idx, tmpList)
        Next 'pipe

        PipeZSecCalculaded = True
        Exit Sub
    End Sub

    Friend Function GetZSecForAllPipes() As Dictionary(Of Integer, List(Of Single))

        If PipeZSecCalculaded = False Then
            SetUpPipeZSec()
        End If

        Return PipeZSecDict

    End Function

    'NOTE NOTE NOTE NOTE NOTE NOTE
    'careful here. SecNum=PipeNumComputeSec() MUST work
    Friend Function GetPipeZSecElev(ByVal FilePipeIndex As Integer, ByVal SecNum As Integer) As Single

        If PipeZSecCalculaded = False Then
            SetUpPipeZSec()
        End If

        If PipeZSecDict.ContainsKey(FilePipeIndex) Then

            ' Valid SecNum runs from 0 to PipeNumComputeSec inclusive, because each list has N + 1
            ' entries. An unknown pipe or an out-of-range section returns 0, which reads the same
            ' as a real zero elevation.
            If SecNum >= 0 And SecNum < PipeZSecDict(FilePipeIndex).Count Then
                GetPipeZSecElev = PipeZSecDict(FilePipeIndex)(SecNum)
                Exit Function
            Else
                Return 0
            End If

        End If

        Return 0

    End Function

    'NOTE NOTE NOTE
    'I wathced this one, and was wondering. I am adding this when dealing with NormallyFull...
    Private Function GetLiquidElevation(ByVal FilePipeIndex As Integer, ByVal LiquidMass As Single, ByVal LiquidMassWhenFull As Single) As Single
        'verified in unit test in TransientDataNormallyFull in 1DSolverTest project

        Dim PercentFull As Single = 100 * LiquidMass / LiquidMassWhenFull
        Dim BeginElev As Single = GetPipeInputValue(FilePipeIndex, PipeInputDataEnum.pipeinputBeginElevFeet, 0)
        Dim EndElev As Single = GetPipeInputValue(FilePipeIndex, PipeInputDataEnum.pipeinputEndElevFeet, 0)
        ' Above 99.9 percent the level is the higher end's elevation. Below that it is
        ' interpolated from the lower end (0 percent) to the higher end (100 percent), whichever
        ' way the pipe slopes. A zero LiquidMassWhenFull with nonzero mass gives an infinite
        ' percentage and takes this branch.
        If PercentFull > 99.9 Then
            If BeginElev > EndElev Then
                Return BeginElev
            Else
                Return EndElev
            End If
        Else
            If BeginElev > EndElev Then
                Return Interpolate_Y(PercentFull, 0, 100, EndElev, BeginElev)
            Else
                Return Interpolate_Y(PercentFull, 0, 100, BeginElev, EndElev)
            End If

        End If


    End Function

    'this gets the link with the least
    Private Function GetNearestStationForLiquidLevel(ByVal FilePipeIndex As Integer, ByVal LiquidMass As Single, ByVal LiquidMassWhenFull As Single) As Single
        'verified in unit test in TransientDataNormallyFull in 1DSolverTest project

        Dim PercentFull As Single = 100 * LiquidMass / LiquidMassWhenFull
        Dim BeginElev As Single = GetPipeInputValue(FilePipeIndex, PipeInputDataEnum.pipeinputBeginElevFeet, 0)
        Dim EndElev As Single = GetPipeInputValue(FilePipeIndex, PipeInputDataEnum.pipeinputEndElevFeet, 0)
        Dim frac As Single
        Dim Val As Long

        ' Sections are counted from the lower end. Full returns the higher end's section (0 or N),
        ' nearly empty returns the lower end's. The section number is returned as a Single.
        If PercentFull > 99.9 Then
            If BeginElev > EndElev Then
                Return 0
            Else
                Return PipeNumComputeSec(FilePipeIndex)
            End If
        ElseIf PercentFull < 0.1 Then
            If BeginElev > EndElev Then
                Return PipeNumComputeSec(FilePipeIndex)
            Else
                Return 0
            End If
        End If

        ' Fraction of the N sections that are filled. Example: N = 10 at 34 percent gives 3.4
        ' before NearLong makes it whole.
        frac = (PercentFull / 100) * PipeNumComputeSec(FilePipeIndex)
        Val = NearLong(frac, True)
        ' A partly filled pipe never reports the lower-end section itself.
        If Val = 0 Then Val = 1

        ' When the begin end is higher, the count is mirrored from section N.
        If BeginElev > EndElev Then
            Return PipeNumComputeSec(FilePipeIndex) - Val
        Else
            Return Val
        End If

    End Function
#End Region


    Private Function GetJctUpOrDownPipeTag(ByVal FileJctIndex As Integer, ByVal Location As Integer) As Integer
        Dim TmpVals() As String

        ' PipeTagList is colon separated. Location 1 gives the first tag and 2 the second. Any
        ' other location or a missing entry gives 0.
        TmpVals = JctInputData.Item(FileJctIndex).PipeTagList.Split(":")
        If Location = 1 And TmpVals.GetUpperBound(0) >= 0 Then
            Return CInt(TmpVals(0))
        ElseIf Location = 2 And TmpVals.GetUpperBound(0) >= 1 Then
            Return CInt(TmpVals(1))
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Zero means the type carries no spec data.
    ''' </summary>
    Private Function GetNumJctSpecInputItems(ByVal JctType As GlobalDeclarations.JunctionTypeEnum) As Integer
        'NOTE: This value must match the same vals in the subroutine
        'WriteJctSpecificDataToFile() in ODEWriter

        'new version with file version 11
        If FileVersion = 11 Then
            ' File version 11 uses these fixed counts. Every other version uses the MaxParams
            ' values of jctspecinputdataEnum.
            Select Case JctType
                Case GlobalDeclarations.JunctionTypeEnum.PUMP
                    Return 2
                Case GlobalDeclarations.JunctionTypeEnum.SURGE_TANK
                    Return 1
                Case GlobalDeclarations.JunctionTypeEnum.WEIR
                    Return 2
                Case GlobalDeclarations.JunctionTypeEnum.VALVE
                    Return 1
                Case GlobalDeclarations.JunctionTypeEnum.SPRAY
                    Return 1
                Case Else
                    Return 0
            End Select
        Else
            Select Case JctType
                Case GlobalDeclarations.JunctionTypeEnum.GAS_ACCUMULATOR
                    Return jctspecinputdataEnum.jctspecdatainputGasAccumMaxParams
                Case GlobalDeclarations.JunctionTypeEnum.ORIFICE
                    Return jctspecinputdataEnum.jctspecdatainputOrificeMaxParams
                Case GlobalDeclarations.JunctionTypeEnum.PUMP
                    Return jctspecinputdataEnum.jctspecdatainputPumpMaxParams
                Case GlobalDeclarations.JunctionTypeEnum.RELIEF_VALVE
                    Return jctspecinputdataEnum.jctspecdatainputReliefValveMaxParams
                Case GlobalDeclarations.JunctionTypeEnum.SPRAY
                    Return jctspecinputdataEnum.jctspecdatainputSprayMaxParams
                Case GlobalDeclarations.JunctionTypeEnum.SURGE_TANK
                    Return jctspecinputdataEnum.jctspecdatainputSurgeTankMaxParams
                Case GlobalDeclarations.JunctionTypeEnum.TANK
                    Return jctspecinputdataEnum.jctspecdatainputTankMaxParams
                Case GlobalDeclarations.JunctionTypeEnum.VALVE
                    Return jctspecinputdataEnum.jctspecdatainputValveMaxParams
                Case GlobalDeclarations.JunctionTypeEnum.WEIR
                    Return jctspecinputdataEnum.jctspecdatainputWeirMaxParams
                Case Else
                    Return 0
            End Select
        End If

    End Function

    ''' <summary>
    ''' Item values restart at 1 for each junction type, so a value has meaning only together with
    ''' its junction type. Each MaxParams equals the last item number of its type, e.g. GasAccum
    ''' items 1 to 4 with MaxParams 4.
    ''' </summary>
    Friend Enum jctspecinputdataEnum
        jctspecdatainputGasAccumTankVol = 1
        jctspecdatainputGasAccumMaxGasVol
        jctspecdatainputGasAccumMinGasVol
        jctspecdatainputGasAccumType
        jctspecdatainputGasAccumMaxParams = 4

        jctspecdatainputOrificeExitPress = 1
        jctspecdatainputOrificeMaxParams = 1

        'xstream  'pmp'xstream
        jctspecdatainputPumpRatedSpeed = 1
        jctspecdatainputPumpSubPress
        jctspecdatainputPumpFlowType
        jctspecdatainputPumpAORUpper
        jctspecdatainputPumpAORLower
        jctspecdatainputPumpPORUpper
        jctspecdatainputPumpPORLower
        jctspecdatainputPumpType
        jctspecdatainputPumpTransType
        'xsengr
        jctspecdatainputPumpMaxParams = 9

        jctspecdatainputReliefValveBackPress = 1
        jctspecdatainputReliefValveType
        jctspecdatainputReliefValveMaxParams = 2

        jctspecdatainputSprayExitPress = 1
        jctspecdatainputSprayMaxParams = 1

        jctspecdatainputSurgeTankElevChange = 1
        jctspecdatainputSurgeTankMaxParams = 1

        jctspecdatainputTankBottomElev = 1
        jctspecdatainputTankMaxParams = 1


        jctspecdatainputValveBackPress = 1
        jctspecdatainputValveMaxParams = 1

        jctspecdatainputWeirUpBottomElev = 1
        jctspecdatainputWeirDownBottomElev
        jctspecdatainputWeirMaxParams = 2
    End Enum

    ''' <summary>
    ''' retrieves values from the JctSpecData string that was read from the analysis file.
    ''' </summary>
    ''' <param name="FileJctIndex"></param>
    ''' <param name="DataItemIndex"></param>
    ''' <returns></returns>
    Friend Function GetJctSpecInputData(ByVal FileJctIndex As Integer, ByVal DataItemIndex As jctspecinputdataEnum) As Single
        Dim TmpVals() As String
        Dim MaxLen As Integer

        ' JctInputData is read at the one-based file index, so the list must hold an entry at
        ' NumJctsInFile.
        If FileJctIndex <= 0 Or FileJctIndex > NumJctsInFile Then Return 0

        MaxLen = GetNumJctSpecInputItems(JctInputData.Item(FileJctIndex).JctType)
        ' A junction type with no spec items returns 0 without reading the string.
        If MaxLen = 0 Then Return 0

        TmpVals = JctInputData.Item(FileJctIndex).JctSpecData.Split(":")
        ' DataItemIndex is one-based into the colon-separated JctSpecData, and an index past the
        ' stored fields returns 0. The count from GetNumJctSpecInputItems is only tested for zero.
        If DataItemIndex <= 0 Or DataItemIndex - 1 > TmpVals.GetUpperBound(0) Then
            Return 0
        Else
            Return CSng(TmpVals(DataItemIndex - 1))
        End If

    End Function

    Private Function PipeReynoldsNum_Fathom(ByVal FilePipeIndex As Integer, ByVal LocalMdot As Single) As Single
        Dim Area As Single = GetSingleValue(GlobalDeclarations.TransObjTypeEnum.TransObjTypePipe, FilePipeIndex, 103, 0, -1, "None", True, 0)
        Dim DiamTimesNum As Single = GetSingleValue(GlobalDeclarations.TransObjTypeEnum.TransObjTypePipe, FilePipeIndex, 104, 0, -1, "None", True, 0)
        Dim mu As Single = GetSingleValue(GlobalDeclarations.TransObjTypeEnum.TransObjTypePipe, FilePipeIndex, 61, 0, -1, "None", True, 0)

        'this assumes that everything here is in Fathom base units
        Return (LocalMdot * DiamTimesNum / (Area * mu))
    End Function


    Friend Function GetTimeStepSecondsForData() As Single

        Return DeltaTime

    End Function

    Friend Function GetNumberOfTimeSteps() As Integer

        Return NumTimeSteps

    End Function

    Friend Function GetFrequencyForData() As Integer

        Return Frequency

    End Function

    Friend Function GetStartTimeSecondsForData() As Single

        Return StartTime

    End Function

    Friend Function GetStopTimeSecondsForData() As Single

        Return StopTime

    End Function

    'PURPOSE: check to see if a finished (Complete) file is in place. If this
    '   function returns True, then this file can safely be used as a data
    '   source for the plots and the solution results forms
    Private Function IsFileComplete() As Boolean
        Dim TmpVal As Single

        ' A zero start record means no report section is known, so the file is taken as
        ' incomplete.
        If StartingCostReportRecord = 0 Then
            IsFileComplete = False
            Exit Function
        End If


        Try
            If Me.ASCIIFile = False Then
                ' Reading the record just before the report start succeeds only if the file
                ' reaches that far. Any exception marks the file incomplete.
                FileGet(OutFileNum, TmpVal, StartingCostReportRecord - 1)
            Else
                ' ASCII files only test that one more line can be read from the current position.
                Dim TmpText As String
                TmpText = LineInput(OutFileNum)
            End If
            IsFileComplete = True
        Catch ex As Exception
            IsFileComplete = False
        End Try



    End Function

    Friend Function GetNearestTimeStepInFile(ByRef TimeInSeconds As Single) As Long
        'retrieve time step found at the given time, returns the CLOSEST dataset found
        'in the file with a time that is AT OR BEFORE the user suplied time

        Dim OneBasedIndex As Long
        Dim OneBasedIndexAsMultipleOfFrequency As Long

        ' A zero DeltaTime returns step 0 instead of dividing by it.
        If DeltaTime = 0 Then
            Return 0
            'ERROR CONDITION - shouldn't happen but then again, somehow it happened
        End If

        If Frequency = 1 Then
            ' Step count from StartTime, e.g. StartTime 0 and DeltaTime 0.01 at 0.25 s give 25.
            OneBasedIndex = NearLong(((TimeInSeconds - StartTime) / DeltaTime), True)
            If OneBasedIndex > NumTimeSteps Then OneBasedIndex = NumTimeSteps
        Else

            OneBasedIndex = NearLong(((TimeInSeconds - StartTime) / DeltaTime), True)

            'now be sure that OneBasedIndex is on a multiple of the frequency - no resampling strings in data sets
            'this will break when the OneBasedIndex is "AT OR PAST" the last dataset in a table
            OneBasedIndexAsMultipleOfFrequency = NearLong((OneBasedIndex / Frequency), True)
            ' Stored data exist only on multiples of Frequency, so the index is moved onto one.
            OneBasedIndex = OneBasedIndexAsMultipleOfFrequency * Frequency
            ' Snapping can overshoot the end, so one Frequency is taken back, e.g. NumTimeSteps
            ' 100, Frequency 5 and index 105 give 100.
            If OneBasedIndex > NumTimeSteps Then OneBasedIndex = OneBasedIndex - Frequency

        End If

        ' Times before StartTime yield step 0.
        If OneBasedIndex < 0 Then OneBasedIndex = 0
        Return OneBasedIndex

    End Function

    Friend Sub WriteRunCompleteStatus(ByVal StatusVal As Integer, ByVal LastValidTimeStep As Integer, ByVal LastValidTime As Single)
        'interface in parent file is TransientOutputFileInstance.WriteRunCompleteStatus

        NumRunCompleteRecords = 3
        If FileIsOpen = False Then Exit Sub

        ' Written in the order count, status, step, time, which is the order ReadRunCompleteStatus
        ' reads back. The count is set to 3 even when the file is closed and nothing is written.
        WriteRecord(NumRunCompleteRecords)
        WriteRecord(StatusVal)
        WriteRecord(LastValidTimeStep)
        WriteRecord(LastValidTime)

        ' LastRecord keeps the file position after the status block.
        LastRecord = Seek(OutFileNum)

    End Sub

    Friend Sub ReadRunCompleteStatus()
        Dim rec As Long = StartingRunCompleteRecord
        ' With no known status location, every value stays as it was.
        If rec = 0 Then Exit Sub

        Dim TmpSingle As Single

        'if there is no run time complete info at all, set it to 0
        Try

            ReadRecord(rec, TmpSingle)
            NumRunCompleteRecords = TmpSingle

        Catch ex As Exception

            ' An unreadable count clears both the local status and the SolveMod globals.
            NumRunCompleteRecords = 0
            RunCompleteStatus = 0
            SolveMod.RunCompleteFlag = 0
            SolveMod.RunTerminatedTimeStep = 0
            SolveMod.RunTerminatedTime = 0

        End Try

        'there is runtime complete records in there, read them in and pass on
        'up to the solveMod module
        Try

            ' A count of 0, as in older files, reads nothing more.
            If NumRunCompleteRecords >= 1 Then
                ReadRecord(rec + 1, TmpSingle)
                RunCompleteStatus = TmpSingle
                SolveMod.RunCompleteFlag = RunCompleteStatus

                'new this year. set the restart info into the globals
                ReadRecord(rec + 2, TmpSingle)
                SolveMod.RunTerminatedTimeStep = TmpSingle

                ReadRecord(rec + 3, TmpSingle)
                SolveMod.RunTerminatedTime = TmpSingle
            End If


        Catch ex As Exception
            ' A failure here clears only RunCompleteStatus, and SolveMod values already read stay
            ' set.
            RunCompleteStatus = 0
        End Try

    End Sub


    'PURPOSE:   centralized place to retrieve the axpoint starting record in 3 cases. 
    '           1) Transient 2) Steadystate with "Solve For" 3) Steadystate without "Solve for"
    Private Sub BuildAxPointsStartingTable()
        ' Record layout per step: NumPointsPerCalculationStep records skipped, one total count,
        ' one count per pipe, then each pipe's block of count * NumAxPointParams values. Example:
        ' two pipes with 3 and 5 axpoints and 4 params give blocks of 12 and 20 records, with pipe
        ' 2 starting 12 records after pipe 1. The step adds 1 + 2 + 32 = 35 to
        ' OverallTotalAxPointRecs. The skipped records are not counted there.
        Dim ActualCount(NumPipesInFile) As Integer
        Dim CountRead As Integer
        Dim LoopCnt As Integer

        Dim TmpRec As Long

        ' The table is built once. AxPointTableDone must be cleared before it can be rebuilt.
        If AxPointTableDone Then
            Exit Sub
        End If

        AxPointStartRecListByStep.Clear()
        NumPipeAxPointsByStep.Clear()
        AxPointsTotalRecOffsetForStep.Clear()
        OverallTotalAxPointRecs = 0

        TmpRec = StartingTransRecord

        ' Only Arrow and XStream files set LoopCnt. Any other app number leaves it 0, and the
        ' tables stay empty.
        Select Case Me.OrigFileAppNum
            Case GlobalDeclarations.appNumbers.appNumberArrow
                LoopCnt = NumDataSets
            Case GlobalDeclarations.appNumbers.appNumberXStream
                LoopCnt = 1
        End Select

        ' TmpRec is not reset per step, so each step's table starts where the previous step's
        ' value blocks end.
        For step1 As Integer = 1 To LoopCnt
            Dim NewStartList As New List(Of Long)
            Dim NewNumAxPointList As New List(Of Integer)
            AxPointsTotalRecOffsetForStep.Add(OverallTotalAxPointRecs)

            '1) Get to the actual number of Axpoints at this step.
            '   the value is skipNumPointsPerCalculationSteps records from the StartRec
            'StartRec + NumPointerPerCalculationStep * (Step1,Step,1,DataSets)
            TmpRec = TmpRec + NumPointsPerCalculationStep

            'so get the ACTUAL NUMBER of AxPoints in the file at this step.
            'that is the number of axpoints requested for the pipe in the input file
            ReadRecord(TmpRec, CountRead)
            TmpRec = TmpRec + 1

            'if all of them would be saved in the current file, then this
            'verification would work
            ActualCount(0) = 0
            ' This 1 is the total count record just read.
            OverallTotalAxPointRecs = OverallTotalAxPointRecs + 1
            For PipeCnt As Integer = 1 To Me.NumPipesInFile
                ReadRecord(TmpRec, ActualCount(PipeCnt))
                TmpRec = TmpRec + 1
                ' Slot 0 collects the sum of the per-pipe counts. Pipes use slots 1 to
                ' NumPipesInFile.
                ActualCount(0) = ActualCount(0) + ActualCount(PipeCnt)
            Next
            OverallTotalAxPointRecs = OverallTotalAxPointRecs + NumPipesInFile

            For PipeCnt As Integer = 1 To NumPipesInFile
                ' Entries are stored at pipe index minus one, so list position 0 is file pipe 1.
                NewStartList.Add(TmpRec)
                NewNumAxPointList.Add(ActualCount(PipeCnt))
                OverallTotalAxPointRecs = OverallTotalAxPointRecs + (ActualCount(PipeCnt) * Me.NumAxPointParams)
                TmpRec = TmpRec + (ActualCount(PipeCnt) * Me.NumAxPointParams)
            Next PipeCnt

            AxPointStartRecListByStep.Add(NewStartList)
            NumPipeAxPointsByStep.Add(NewNumAxPointList)

            If ActualCount(0) <> CountRead Then
            End If

        Next   'stepping thru the datasets

        AxPointTableDone = True

    End Sub

    'PURPOSE:   This function goes and GETs the Npoints (axpoints) for a given pipe at a given time.
    '           it was actually a "Set" prior to 3/2019
    Friend Function GetNumAxPointsForPipe(ByVal PipeIndexInFile As Integer, Optional ByRef Time As Single = 0,
        Optional ByVal localTimeStep As Long = -1) As Integer

        Dim OneBasedIndex As Long

        'so get the desired time step and just find the time step closest to the requested time
        OneBasedIndex = localTimeStep

        If OneBasedIndex > NumTimeSteps Then OneBasedIndex = NumTimeSteps
        ' A negative or omitted step means the nearest stored step for Time is looked up.
        If OneBasedIndex < 0 Then OneBasedIndex = GetNearestTimeStepInFile(Time)

        Dim TimeIndexForCurrentFileStart As Integer

        'pick out the starting axpoint record for the current time step
        If Frequency > 0 Then
            ' The table row is the step divided by Frequency, e.g. step 23 with Frequency 5 gives
            ' row 4. That row must exist in NumPipeAxPointsByStep. A Frequency of 0 or less uses
            ' row 0.
            TimeIndexForCurrentFileStart = Int(OneBasedIndex / Frequency)
        Else
            TimeIndexForCurrentFileStart = 0
        End If
        'get the number of axpoints from the table
        Return Me.NumPipeAxPointsByStep(TimeIndexForCurrentFileStart)(PipeIndexInFile - 1)


    End Function

    'NOTE note note:
    'interface from parent TransientOutputFileInstance.GetAxPointSingleValue
    Friend Function GetAxPointSingleValue(ByRef Param As GlobalDeclarations.PipeInternalParameters,
        ByRef FilePipeIndex As Integer, ByRef AxPoint As Long, Optional ByRef Time As Single = 0,
        Optional ByRef localTimeStep As Long = -1, Optional ByRef Units As String = "None",
        Optional ByRef ReturnInBaseUnits As Boolean = False) As Single


        'get the desired time step and just find the time step closest to the requested time
        Dim OneBasedIndex As Long

        Dim LocalSng As Single
        Dim RecToReadFrom As Long

        ' Returns 0 when the file is not open.
        If FileIsOpen = False Then Exit Function

        ' Any exception during lookup, read or conversion is swallowed, and the function returns
        ' 0.
        Try

            OneBasedIndex = localTimeStep

            If OneBasedIndex > NumTimeSteps Then OneBasedIndex = NumTimeSteps
            If OneBasedIndex < 0 Then OneBasedIndex = GetNearestTimeStepInFile(Time)

            RecToReadFrom = GetAxPointRecord(FilePipeIndex,
                                    AxPoint, Param, OneBasedIndex)

            If ASCIIFile = False Then
                FileGet(OutFileNum, LocalSng, RecToReadFrom)
            Else
                Seek(OutFileNum, RecToReadFrom)
                Dim TmpText As String = LineInput(OutFileNum)
                ' A blank ASCII line reads as 0.
                If Not String.IsNullOrWhiteSpace(TmpText) Then
                    LocalSng = CSng(TmpText)
                Else
                    LocalSng = 0
                End If

            End If


            If ReturnInBaseUnits Then
                GetAxPointSingleValue = LocalSng
            Else
                GetAxPointSingleValue = ConvertValue(-1, LocalSng, Units,
                             "None", -1)
            End If

        Catch ex As Exception

        End Try

    End Function

    Friend Sub GetAxPointValuesForPipe(ByRef TempArray() As Single, ByVal Param As GlobalDeclarations.PipeInternalParameters,
        ByVal PipeTag As Integer, ByVal NumAxPointsInPipe As Long, ByRef localTimeStep As Long, ByVal Units As String,
        ByVal ConvertUnits As Boolean, ByVal STPDensityToUse As Double, ByVal NormalDensityToUse As Double)

        Dim PipeIndex As Integer
        Dim Offset As Long
        Dim BaseRecNum As Long


        'get the desired time step and just find the time step closest to the requested time
        Dim OneBasedIndex As Long

        Dim LocalSng As Single

        ' A negative step is passed to GetAxPointRecord as given and is not resolved from a time
        ' here.
        OneBasedIndex = localTimeStep
        If OneBasedIndex > NumTimeSteps Then OneBasedIndex = NumTimeSteps

        PipeIndex = GetObjIndexFromTag(GlobalDeclarations.TransObjTypeEnum.TransObjTypePipe, PipeTag, 0)
        ' Values of one parameter for consecutive axpoints sit in consecutive records, starting at
        ' axpoint 0's record.
        BaseRecNum = GetAxPointRecord(PipeIndex, 0, Param,
                                 OneBasedIndex)

        'now for each point, read the value
        Offset = BaseRecNum - 1
        ' TempArray is filled from index 1 to NumAxPointsInPipe, so its upper bound must reach
        ' NumAxPointsInPipe. Index 0 is untouched.
        For AxCnt As Long = 1 To NumAxPointsInPipe
            ReadRecord(Offset + AxCnt, LocalSng)
            If ConvertUnits Then
                ' Standard or normal flow units convert mass flow through the given STP and normal
                ' densities. All other cases use the parameter's own unit type.
                If Param = GlobalDeclarations.PipeInternalParameters.PIPE_INTERNAL_MDOT AndAlso IsStdNormFlow(Units) Then
                    TempArray(AxCnt) = LocalSng * Convert_from_lbm_s(Units, -1, CSng(STPDensityToUse), CSng(NormalDensityToUse))
                Else
                    TempArray(AxCnt) = ConvertValue(-1, LocalSng, Units, "None",
                                   ComponentData.PipeInternalParams(Param).UnitType)
                End If
            Else
                TempArray(AxCnt) = LocalSng
            End If
        Next

    End Sub

    Friend Sub GetNumAxPointsForAllPipes(ByRef LocalAxPointsArray() As Integer, ByRef localTimeStep As Long)
        ' Same row rule as GetNumAxPointsForPipe, but here Frequency must be nonzero and the array
        ' must reach NumPipesInFile.
        Dim RecNum As Integer = CInt(Int(localTimeStep / Frequency))
        For PipeCnt As Integer = 1 To NumPipesInFile
            LocalAxPointsArray(PipeCnt) = Me.
                NumPipeAxPointsByStep(RecNum)(PipeCnt - 1)
        Next
    End Sub

    'PURPOSE:   This is to be called on a file that already EXISTS.
    '           this method will reduce the file size to exactly where the LastTransientOutputRecord
    '           leaves off and prepare the file for continuing from its checkpoint state
    '           This will save the memory usage for a scenario. It also allows us to go down to only
    '           about 4 scenarios before we get memory crashes - which is good!
    Friend Sub SetupForCheckpointContinuation()


        Dim FileSize As Long  'in bytes

        'NOTE: this entire function occurs with a CLOSED file. Don't change that
        'Release the current file, set its length and then reopen it

        Dim FileClosedSuccessful = False
        ' The file must be closed before its length is set through a separate FileStream.
        CloseFile(FileClosedSuccessful)

        'NOTE: LastTransientOutputRecord is actually the file size in BYTES
        'need to convert that back into number of Tout records as possible
        FileSize = RecordLength * GlobalDeclarations.Checkpoint.AnalysisData.LastTransientOutputRecord

        ' LastTransientOutputRecord is multiplied by RecordLength, so it acts as a record count.
        ' Example: 1000 records of 4 bytes keep 4000 bytes, and anything after that is discarded.
        Using Tout = New FileStream(ComponentData.ScenarioMgr.ActiveScenario.TransientOutputFileNameFullPath, FileMode.Open, FileAccess.ReadWrite)
            Tout.SetLength(FileSize)
        End Using

        'reopen and setup the seek rec
        CreateAndOpenFile()

        'Set up the Placeholder in the file and use our checkpoint class instance
        'to hold the important information
        Seek(OutFileNum, GlobalDeclarations.Checkpoint.AnalysisData.LastTransientOutputRecord)

    End Sub


    Friend Function ValidOutputFileExists() As Boolean
        'PURPOSE: Quickly open a data file, peel back the info stored in the
        '   beginning of it then close the file
        'NOTE: this WILL malfunction if the file is still open...need to
        'be sure to call it after all saves.

        If FileIsOpen Then Return True

        ' From here the file is opened only for the check and then closed whatever the outcome.
        ' The close result is not used.
        ValidOutputFileExists = False
        Dim NewFileOpened As Boolean

        'note: This can modify the Input files
        OpenFile(NewFileOpened, -1, False, False)

        If FileIsOpen Then
            ValidOutputFileExists = True
        End If
        Dim ResultValid As Boolean = False
        CloseFile(ResultValid)

    End Function
    Friend Function GetActualNumTimeSteps() As Integer
        Return Me.NumTimeSteps
    End Function

    Friend Sub DbgDumpActiveScenarioFileToText()

        Dim outFilePath As String
        Dim inFilePath As String
        Dim fsize As Long
        Dim NumTout As Integer

        inFilePath = ComponentData.ScenarioMgr.ActiveScenario.TransientOutputFileNameFullPath
        outFilePath = inFilePath & ".OUTTEXTDUMP"

        fsize = My.Computer.FileSystem.GetFileInfo(inFilePath).Length
        ' Writes one line per record, taken from the first four bytes of each as a Single, so
        ' RecordLength must be at least 4.
        NumTout = fsize / RecordLength

        ' StreamWriter replaces any earlier dump at the same path.
        Dim output As New System.IO.StreamWriter(outFilePath)

        ' Open the stream and read single Tout record back.
        Using Toutfile = New FileStream(inFilePath, FileMode.Open, FileAccess.Read, FileShare.Read)
            For i As Integer = 0 To NumTout - 1
                Dim tmploc As Integer = RecordLength * i
                Toutfile.Seek(tmploc, SeekOrigin.Begin)   ' Jumps i times records
                Dim buffer(RecordLength - 1) As Byte
                Toutfile.Read(buffer, 0, RecordLength)
                Dim newvalue As Single = BitConverter.ToSingle(buffer, 0)
                output.WriteLine(newvalue)
            Next
        End Using
        output.Close()

    End Sub

    Friend Function GetPAmbientVariation() As Integer
        Return Me.PAmbientVariation
    End Function

End Class
