Option Strict Off
Option Explicit On

Partial Friend Class Pipe_Cls

	'TRANSIENT SOLVER VARIABLES---------------------------------------

    'Returns True if the section is to be included in the transient output
    Friend Function IsSectionInOutput(ByVal nSec As Long) As Boolean

        Dim Section As Long
        Dim Kount As Integer

        ' A negative section number selects the last section, NSections.
        If Not (nSec > -1) Then
            Section = NSections
        Else
            Section = nSec
        End If

        ' Sections outside 0 to NSections are never in the output.
        If Section < 0 Or Section > NSections Then
            IsSectionInOutput = False
        Else
            ' 0 includes every section, 1 both ends, 2 section 0 only, 3 NSections only, 4 none
            ' and 5 the user list. Any other value returns False.
            Select Case TransientOutputType
                Case 0
                    IsSectionInOutput = True
                Case 4
                    IsSectionInOutput = False
                Case 1
                    If Section = 0 Or Section = NSections Then
                        IsSectionInOutput = True
                    Else
                        IsSectionInOutput = False
                    End If
                Case 2
                    If Section = 0 Then
                        IsSectionInOutput = True
                    Else
                        IsSectionInOutput = False
                    End If
                Case 3
                    If Section = NSections Then
                        IsSectionInOutput = True
                    Else
                        IsSectionInOutput = False
                    End If
                Case 5
                    IsSectionInOutput = False
                    ' The user list has five entries at indexes 1 to 5; a match on any of them
                    ' includes the section.
                    For Kount = 1 To 5
                        If TransientOutputSectionsUser(Kount) = Section Then
                            IsSectionInOutput = True
                            Exit For
                        End If
                    Next Kount
            End Select
        End If

    End Function

    ' Used to change format of node data to include P:
    ' This capability needs to be used ONLY as an option because many
    ' routines (including GoSystem DLL code) assume that the Node name
    ' does NOT have "P". However, these routines only deal with NodeObj().Name
    ' rather than Number & Name.
    '-------------------------------------------------------------------------
    'DESCRIPTION:
    ' Returns the pipe number & name
    '-------------------------------------------------------------------------
    'INPUTS:
    ' ShowP - (optional) True if the prefix "P" is desired - Default: True
    '
    ' NumSpaces - (optional) The number (greater than zero) of spaces to
    '             put between the pipe number and name - Default: 1
    '
    ' HideNameIfDefaultName - (optional) Show/hide default pipe names
    '-------------------------------------------------------------------------
    'OUTPUTS:
    ' The Number, Name, and optionally the P
    '-------------------------------------------------------------------------
    Friend Function NumberAndName(Optional ByRef ShowP As Boolean = True, Optional ByRef NumSpaces As Integer = 1, Optional ByRef HideNameIfDefaultName As Boolean = False) As String

        Dim PipeStr As String = ""

        If ShowP Then
            PipeStr = "P"
        End If

        ' A non-empty name, even "Pipe", is shown unless HideNameIfDefaultName is set. In that
        ' case only "Pipe" or an empty name is left out.
        If HideNameIfDefaultName = False And (Not String.IsNullOrEmpty(mvarName)) Then 'Add option to hide default pipe names or "Pipe"
            ' A negative NumSpaces makes PadLeft throw ArgumentOutOfRangeException; 0 puts no
            ' space before the bracket.
            PipeStr = PipeStr & ToSTR(mvarNumber) & "".PadLeft(NumSpaces) & "(" & mvarName & ")"
        Else
            If mvarName = "Pipe" Or mvarName = "" Then
                PipeStr = PipeStr & ToSTR(mvarNumber)
            Else
                PipeStr = PipeStr & ToSTR(mvarNumber) & "".PadLeft(NumSpaces) & "(" & mvarName & ")"
            End If
        End If

        NumberAndName = PipeStr

    End Function
    '3K Added loss routine
    Friend Function AddLoss3K() As Single

        AddLoss3K = Me.mvarAddLossObj.CalcPipe3KLoss(PipeIndex, 0, 0)

    End Function
    ' ADD FOR OUTPUT TO SHOWOUTPUTWINDOW.vb
    Friend Function AddLossK(ByRef CalcDynamicLossesOnly As Boolean) As Single

        If CalcDynamicLossesOnly Then 'MOVED HERE FROM 'ShowOutputWindow'
            AddLossK = Me.mvarAddLossObj.CalcTotalK(CalcDynamicLossesOnly, PipeIndex, 0, 0)
        Else
            'GET DEFN VALUE - I.E., Status = 3 (DEFINED BOUNDARY)
            AddLossK = mvarAddLossObj.CalcTotalK(CalcDynamicLossesOnly, PipeIndex, 0, GetSpecialOutputFlags(3, False))
        End If

    End Function
    ' Returns the multiplier value based on cost type for the pipe
    ' GetCostMult chooses the CostMultValue based on matching the
    ' CostMultType to the cost type requested
    Friend Function GetCostMult(ByRef CostMultType As optobjCostTypeEnum) As Single

        Dim i As Integer

        'Locals
        ' Add MultValue helper to allow type specific
        ' cost multipliers to be entered
        If mvarCostMultUnits = "Percent" Then
            ' With no matching entry, 100 is returned for Percent units and 1 otherwise. A matched
            ' value is returned as stored, in those same units.
            GetCostMult = 100
        Else
            GetCostMult = 1
        End If

        ' Entries are 1-based and the first match wins; later entries of the same type are
        ' ignored.
        For i = 1 To mvarNumCostMults
            If mvarCostMultType(i) = CostMultType Then
                GetCostMult = mvarCostMultValue(i)
                Exit For
            End If
        Next i

    End Function
    ' Added test for whether all cost databases are selected for use
    Friend Function IsAllCostDBsSelected() As Boolean

        ' %ALL% counts only as the sole entry. Listed beside other databases, it is compared like
        ' any other name.
        If mvarNumCostDBsUsed = 1 Then
            If mvarCostDBDesc(1) = "%ALL%" Then
                IsAllCostDBsSelected = True
            Else
                IsAllCostDBsSelected = False
            End If
        Else
            IsAllCostDBsSelected = False
        End If

    End Function
    Friend Function IsCostDBUsed(ByRef DBDesc As String) As Boolean

        Dim DBFound As Integer
        Dim i As Integer

        'Locals
        If IsAllCostDBsSelected() Then
            DBFound = 1
        Else
            DBFound = 0
            ' An empty list returns False unless the single-entry %ALL% case applied.
            For i = 1 To mvarNumCostDBsUsed
                If mvarCostDBDesc(i) = DBDesc Then
                    DBFound = i
                    Exit For
                End If
            Next i
        End If

        If DBFound > 0 Then
            IsCostDBUsed = True 'DBFound = True
        Else
            IsCostDBUsed = False 'DBFound = False
        End If

    End Function
    ''' <summary>
    ''' Assigned values are discarded. Reads index mvarRTM directly, so nSec must lie within the
    ''' array.
    ''' </summary>
    Friend Property RTM(ByVal nSec As Long) As Double
        Set(ByVal Value As Double)

            'READ ONLY PROPERTY - OK TO SET IN THIS FORM BECAUSE DATA FROM MODEL FILE IS USED

        End Set
        Get

            'GET ONLY PROPERTY - OK TO GET IN THIS FORM BECAUSE DATA IS STORED IN HERE

            RTM = mvarRTM(nSec)

        End Get
    End Property
    ' UpdatePartiallyFullPipe
    ' Procedural - Manipulates data members
    ' Update liquid mass and liquid level for pipe that is partially full of liquid
    Friend Sub UpdatePartiallyFullPipe(ByRef DeltaTime As Single, ByRef CurrentTime As Single)

        'Summary:
        '  Update liquid mass and liquid level for pipe that is partially full of liquid.
        '  During a time step, the flow through the full portion of a pipe is determined
        '  from the average flow rates at the adjacent node or junction, whichever is
        '  full of liquid.  The amount of liquid that the liquid front has moved is then
        '  the flow rate multiplied by the time.  Thus, after this accross this boundary
        '  to partially full pipe, the liquid mass that is full-pipe flowing is thereby
        '  determined and the liquid mass in the pipe is adjusted according to the
        '  sign (+/-) of that flow direction.  It can be positive because flow is accross the
        '  boundary from the pipe being studied.  It can be negative because the flow
        '  is accross the boundary into the pipe being studied.

        '-Ensure Partial Pipe is selected
        If SupportsPartiallyFull = False Then Exit Sub


        'Declarations
        Dim Jct1SectionToBeFlowedAcross As Double
        Dim Pipe2_PipeIndex As Integer 'Second pipe's pipe index
        Dim Pipe2_EndPoint As Long 'Pipe2 junction end point
        Dim Pipe2_FlowAcrossConnectingJct As Double
        Dim TempJunctionFlowSumOfRates As Double

        Dim nSec As Long
        Dim LevelStationOriginal As Long
        Dim TempKount1 As Integer
        Dim TempKount2 As Integer 'JUNCTION TO WHICH PIPE IS CONNECTED
        Dim tjunctionflow As Double 'TEMP. VARIABLE TO STORE THE JUNCTION FLOW RATE

        ' nSec is the station at the high-elevation end: 0 when EndPointHighElevation is 1,
        ' NSections otherwise.
        If EndPointHighElevation = 1 Then
            nSec = 0
        Else
            nSec = NSections
        End If

        ' Without a high-elevation junction nothing is updated, not even the mass.
        If JctIndexHighElevation = 0 Then Exit Sub

        With Me

            ' The mass moves only while the high junction reports a gas pocket; otherwise it is
            ' reset to LiquidMassWhenFull below.
            If JctObj(JctIndexHighElevation).GasPocketExists Then

                'Cache the original station of the liquid level of pipe
                LevelStationOriginal = CurrentLiquidLevelStation

                'Update liquid mass
                If IsLiquidFull Then
                    If EndPointHighElevation = 1 Then
                        ' Flow across the high end during the step is the mean of old and new
                        ' rates times DeltaTime. It is signed so that a positive result increases
                        ' LiquidMassCurrent. Example: rates 2.0 and 3.0 with DeltaTime 0.01 give
                        ' 0.025, negated to -0.025 when the high end is end 1.
                        Jct1SectionToBeFlowedAcross = -(mvarFlowDnSecNew(nSec) + mvarFlowDnSecOld(nSec)) / 2 * DeltaTime
                    Else
                        Jct1SectionToBeFlowedAcross = (mvarFlowUpSecNew(nSec) + mvarFlowUpSecOld(nSec)) / 2 * DeltaTime
                    End If
                Else
                    ' While partly full, the flow is taken at the liquid front station rather than
                    ' at the high end.
                    If EndPointHighElevation = 1 Then
                        Jct1SectionToBeFlowedAcross = -(mvarFlowDnSecNew(CurrentLiquidLevelStation) + mvarFlowDnSecOld(CurrentLiquidLevelStation)) / 2 * DeltaTime
                    Else
                        Jct1SectionToBeFlowedAcross = (mvarFlowUpSecNew(CurrentLiquidLevelStation) + mvarFlowUpSecOld(CurrentLiquidLevelStation)) / 2 * DeltaTime
                    End If
                End If

                'Check for the case when liquid moves into pipe and is stopped from
                'completely filling up the pipe by a closed expansion tank junction
                'at the connecting junction.  Therefore if junction flow > 0, add it to
                'the pipe liquid volume.  In addition, check to see that the pipes connected
                'to the tank are not flowing out.
                If LiquidMassCurrent + Jct1SectionToBeFlowedAcross < LiquidMassWhenFull And JctObj(JctIndexHighElevation).JctType <> 4 Then
                    ' This runs only when the step leaves the pipe short of full and the junction
                    ' is not type 4. If exactly two pipes meet there and the other pipe's status
                    ' is 0 or 1, its inflow is added and its outflow ignored.
                    With JctObj(JctIndexHighElevation)
                        If .NumberOfPipes = 2 Then
                            If .PipeIndex(1) = PipeIndex Then
                                Pipe2_PipeIndex = .PipeIndex(2)
                            Else
                                Pipe2_PipeIndex = .PipeIndex(1)
                            End If
                        Else
                            Pipe2_PipeIndex = 0
                        End If
                    End With

                    Pipe2_FlowAcrossConnectingJct = 0

                    If Pipe2_PipeIndex > 0 Then

                        With PipeObj(Pipe2_PipeIndex)
                            If .PartialPipeStatus <= 1 Then
                                If .EndPointHighElevation = 1 Then
                                    Pipe2_EndPoint = 0
                                Else
                                    Pipe2_EndPoint = .NSections
                                End If

                                If .EndPointHighElevation = 1 Then
                                    Pipe2_FlowAcrossConnectingJct = -(.FlowDnSecNew(Pipe2_EndPoint) + .FlowDnSecOld(Pipe2_EndPoint)) / 2 * DeltaTime
                                Else
                                    Pipe2_FlowAcrossConnectingJct = (.FlowUpSecNew(Pipe2_EndPoint) + .FlowUpSecOld(Pipe2_EndPoint)) / 2 * DeltaTime
                                End If
                                If Pipe2_FlowAcrossConnectingJct > 0 Then
                                    Jct1SectionToBeFlowedAcross = Pipe2_FlowAcrossConnectingJct + Jct1SectionToBeFlowedAcross
                                End If
                            End If
                        End With
                    End If
                End If

                'Cover the special case when both connecting pipes have their liquid level at the junction
                ' in which case there is no liquid level data for the pipe at that junction.
                If LiquidMassCurrent <= 0 Then
                    ' This runs only when the pipe held no liquid before this step's addition. Net
                    ' inflow at the junction on the end opposite EndPointHighElevation is added;
                    ' net outflow is ignored. A branch adds its boundary flow, surge tanks and
                    ' accumulators subtract their outflow, and other types add nothing from the
                    ' boundary.
                    TempJunctionFlowSumOfRates = 0
                    'Determine what end of pipe connects to the junction
                    If EndPointHighElevation = 2 Then
                        TempKount2 = UpstreamJctIndex
                    Else
                        TempKount2 = DownstreamJctIndex
                    End If

                    'Add the flow in or out of the junction with supplied boundary
                    If TempKount2 > 0 Then

                        With JctObj(TempKount2)
                            Select Case .JctType
                                Case 1 'Branch
                                    TempJunctionFlowSumOfRates = TempJunctionFlowSumOfRates + .JBranch.BoundaryFlowSolver * DeltaTime 'Points to JBranch
                                Case 24 'Surge tank
                                    TempJunctionFlowSumOfRates = TempJunctionFlowSumOfRates - .JSurgeTank.FlowRateOut * DeltaTime
                                Case 22 'Gas accumulator
                                    TempJunctionFlowSumOfRates = TempJunctionFlowSumOfRates - .JGasAccumulator.FlowRateOut * DeltaTime
                                Case 23 'Liquid accumulator
                                    TempJunctionFlowSumOfRates = TempJunctionFlowSumOfRates - .JLiquidAccumulator.FlowRateOut * DeltaTime
                            End Select

                            For TempKount1 = 1 To .NumberOfPipes
                                Pipe2_PipeIndex = .PipeIndex(TempKount1)
                                If Pipe2_PipeIndex <> PipeIndex Then
                                    ' For a positive signed index, the other pipe's flow at
                                    ' station NSections counts as entering. Otherwise its flow at
                                    ' station 0 counts as leaving.
                                    If .PipeIndexSigned(TempKount1) > 0 Then
                                        With PipeObj(Pipe2_PipeIndex)
                                            Pipe2_EndPoint = .NSections
                                            TempJunctionFlowSumOfRates = TempJunctionFlowSumOfRates + (.FlowDnSecNew(Pipe2_EndPoint) + .FlowDnSecOld(Pipe2_EndPoint)) / 2 * DeltaTime
                                        End With
                                    Else
                                        With PipeObj(Pipe2_PipeIndex)
                                            Pipe2_EndPoint = 0
                                            TempJunctionFlowSumOfRates = TempJunctionFlowSumOfRates - (.FlowUpSecNew(Pipe2_EndPoint) + .FlowUpSecOld(Pipe2_EndPoint)) / 2 * DeltaTime
                                        End With
                                    End If
                                End If
                            Next TempKount1
                        End With

                        If TempJunctionFlowSumOfRates > 0 Then
                            Jct1SectionToBeFlowedAcross = Jct1SectionToBeFlowedAcross + TempJunctionFlowSumOfRates
                        End If
                    End If
                End If

                ' Flow-times-time totals are added directly, so LiquidMassCurrent and
                ' LiquidMassWhenFull must share the units of volume flow times DeltaTime. This
                ' update and the clamp below must come before
                ' UpdatePartiallyFullPipeLiquidLevelData. That call derives the new station, which
                ' is then compared with LevelStationOriginal.
                LiquidMassCurrent = LiquidMassCurrent + Jct1SectionToBeFlowedAcross

                'Check to see if liquid in the pipe is all gone
                'Note: If in between time steps, the liquid gets depleted, then the liquid heights will be
                '      relative to the empty pipe.  Therefore, let the previous time step data for flows be
                '      equal to whatever flow was there previously.  (That is...don't attempt to re-scale
                '      just the ones on the section full of liquid to respect to the liquid height.)
                If LiquidMassCurrent <= 0 Then
                    ' The emptied time is recorded once, at the first step that empties the pipe;
                    ' nothing here clears the flag.
                    If PartialPipeEmptiedFlag = False Then
                        PartialPipeEmptiedFlag = True
                        PartialPipeEmptiedTime = CurrentTime
                    End If
                    LiquidMassCurrent = 0
                End If

                'Update liquid level data
                UpdatePartiallyFullPipeLiquidLevelData()

                'Update flows out or into adjoining junction that are connected to the partially filled pipe
                If CurrentLiquidLevelStation > LevelStationOriginal And EndPointHighElevation = 2 Then 'LIQUID LEVEL HAS DROPPED
                    If LevelStationOriginal = 0 Then
                        ' TempJunctionFlowSumOfRates already holds rates times DeltaTime, so
                        ' dividing turns it back into a rate. It is the unclipped sum, negative
                        ' values included, and stays 0 unless the pipe held no liquid at the start
                        ' of the step. A DeltaTime of 0 makes this 0/0, which writes NaN into the
                        ' station 0 flows.
                        tjunctionflow = TempJunctionFlowSumOfRates / DeltaTime
                        mvarFlowUpSecNew(0) = tjunctionflow
                        mvarFlowDnSecNew(0) = tjunctionflow
                    Else
                        tjunctionflow = mvarFlowUpSecNew(LevelStationOriginal)
                    End If
                    ' Each station after LevelStationOriginal, up to the new front, takes that one
                    ' rate.
                    For nSec = LevelStationOriginal + 1 To CurrentLiquidLevelStation
                        mvarFlowUpSecNew(nSec) = tjunctionflow
                        mvarFlowDnSecNew(nSec) = tjunctionflow
                    Next nSec
                ElseIf CurrentLiquidLevelStation < LevelStationOriginal And EndPointHighElevation = 1 Then 'LIQUID LEVEL HAS DROPPED
                    ' Mirror of the branch above for EndPointHighElevation 1, walking stations
                    ' downward from NSections.
                    If LevelStationOriginal = NSections Then
                        tjunctionflow = TempJunctionFlowSumOfRates / DeltaTime
                        mvarFlowUpSecNew(NSections) = tjunctionflow
                        mvarFlowDnSecNew(NSections) = tjunctionflow
                    Else
                        tjunctionflow = mvarFlowUpSecNew(LevelStationOriginal)
                    End If
                    For nSec = LevelStationOriginal - 1 To CurrentLiquidLevelStation Step -1
                        mvarFlowUpSecNew(nSec) = tjunctionflow
                        mvarFlowDnSecNew(nSec) = tjunctionflow
                    Next nSec
                End If
            Else
                LiquidMassCurrent = LiquidMassWhenFull
                UpdatePartiallyFullPipeLiquidLevelData()
            End If
        End With

    End Sub
    Private Sub UpdatePartiallyFullPipeLiquidLevelData()

        'Summary:
        '
        '  Update liquid level data for pipe that is partially full of liquid:
        '  PipeObj(PipeIndex).PartialPipeStatus
        '  PipeObj(PipeIndex).CurrentLiquidLevelStation
        '  PipeObj(PipeIndex).CalcAsLiquidFull
        '  PipeObj(PipeIndex).IsLiquidFull

        If SupportsPartiallyFull = False Then Exit Sub

        With Me 'PipeObj(PipeIndex)

            'Update data
            If LiquidMassCurrent >= LiquidMassWhenFull Then
                IsLiquidFull = True
                ' The clamp keeps overfill from accumulating.
                LiquidMassCurrent = LiquidMassWhenFull
            Else
                IsLiquidFull = False
            End If

            CurrentLiquidLevelStation = GetNearestStationForLiquidLevel(LiquidMassCurrent)

            ' CalcAsLiquidFull is set when the front sits at the high-end station.
            If EndPointHighElevation = 1 And CurrentLiquidLevelStation = 0 Then
                CalcAsLiquidFull = True
            ElseIf EndPointHighElevation = 2 And CurrentLiquidLevelStation = NSections Then
                CalcAsLiquidFull = True
            Else
                CalcAsLiquidFull = False
            End If

            'Update the pressure at the moving boundary
            If JctIndexHighElevation > 0 Then
                ' Only junction types 4 and 25 supply the pressure; for others
                ' PressureAtMovingBoundary keeps its last value.
                Select Case JctObj(JctIndexHighElevation).JctType
                    Case 4
                        PressureAtMovingBoundary = JctObj(JctIndexHighElevation).TransientJctPressure
                    Case 25
                        PressureAtMovingBoundary = JctObj(JctIndexHighElevation).TransientJctPressure
                End Select
            End If

            ' Status is rebuilt from 0 on every call, so each If < n guard below always passes and
            ' the first true branch decides. The resulting codes are: 0 for negative
            ' PartialFullPct, 1 full, 2 front at the high end, 3 not empty, 4 empty by station
            ' with mass left, 5 no liquid.
            PartialPipeStatus = 0
            If PartialFullPct < 0 Then 'ASSUME INITIAL CONDITIONS
                PartialPipeStatus = 0
            ElseIf IsLiquidFull Then
                If PartialPipeStatus < 1 Then PartialPipeStatus = 1
            ElseIf CalcAsLiquidFull Then
                If PartialPipeStatus < 2 Then PartialPipeStatus = 2
            ElseIf Not IsPartiallyFullPipeEmpty() Then
                If PartialPipeStatus < 3 Then PartialPipeStatus = 3
            ElseIf LiquidMassCurrent > 0 Then
                If PartialPipeStatus < 4 Then PartialPipeStatus = 4
            Else 'default
                PartialPipeStatus = 5
            End If

        End With

    End Sub

    ''' <summary>
    ''' Empty means the front sits at the low-end station: 0 when the high end is 2, NSections when
    ''' it is 1. Any other EndPointHighElevation reports not empty.
    ''' </summary>
    Private Function IsPartiallyFullPipeEmpty() As Boolean

        'If no longer supports partial fullness option
        If SupportsPartiallyFull = False Then
            IsPartiallyFullPipeEmpty = False

            'If pipe is full of liquid
        ElseIf IsLiquidFull Then
            IsPartiallyFullPipeEmpty = False

            'If the liquid level is at X == 0 and the high end is the downstream end
        ElseIf CurrentLiquidLevelStation = 0 And EndPointHighElevation = 2 Then
            IsPartiallyFullPipeEmpty = True

            'If the liquid level is at X == NSections and the high end is the upstream end
        ElseIf CurrentLiquidLevelStation = NSections And EndPointHighElevation = 1 Then
            IsPartiallyFullPipeEmpty = True

            'Otherwise pipe is partially full of only one bulk of liquid in the highest elevation
        Else
            IsPartiallyFullPipeEmpty = False

        End If

    End Function

    Private Function SectionFractionFull(ByRef nSec As Long) As Single

        'Summary
        '   Returns the fraction of Section Liquid Volume to the Total Section Volume
        '   based on the mass of liquid and section number for partially full pipe.

        'See also 'UpdatePartiallyFullPipeLiquidLevelData' function

        Dim LiquidMassFraction As Single
        Dim LiquidMassPerSectionFull As Single
        Dim iFullSequence As Long

        ' Status 0 and 1 count every section as full, whatever the mass.
        If PartialPipeStatus <= 1 Then
            SectionFractionFull = 1
        Else
            LiquidMassFraction = CSng(LiquidMassCurrent / LiquidMassWhenFull)
            LiquidMassPerSectionFull = CSng(LiquidMassWhenFull / NSections)

            If EndPointHighElevation = 1 Then
                ' Example with end 1 high, NSections 10, LiquidMassWhenFull 100 and
                ' LiquidMassCurrent 40: 0.4 * 10 = 4, so iFullSequence = 6. Sections 7 to 10
                ' return 1, section 6 returns (40 - 40) / 10 = 0, and lower sections return 0. The
                ' partial value is not clamped, so if NearLong rounds up it comes out negative. A
                ' zero LiquidMassWhenFull or NSections gives a non-finite result rather than an
                ' exception.
                iFullSequence = NSections - NearLong(LiquidMassFraction * NSections, False)
                Select Case nSec
                    Case Is > iFullSequence
                        SectionFractionFull = 1
                    Case Is < iFullSequence
                        SectionFractionFull = 0
                    Case Is = iFullSequence 'CONDITIONS ASSUME ONLY 1 VARIABLE SECTION PER PIPE
                        Dim SectionLiquidMass As Single
                        Dim SectionLiquidVolumeFraction As Single

                        'LIQUID MASS OF THE FULLY OCCUPIED SECTIONS OF PIPE
                        SectionLiquidMass = LiquidMassPerSectionFull * (NSections - iFullSequence)

                        'LIQUID MASS OF VARIABLE SECTION
                        SectionLiquidVolumeFraction = CSng(LiquidMassCurrent - SectionLiquidMass)

                        SectionFractionFull = SectionLiquidVolumeFraction / LiquidMassPerSectionFull
                End Select
            Else
                ' Mirror for end 2 high: the same numbers give iFullSequence = 5. Sections 1 to 4
                ' return 1 and section 5 returns (40 - 40) / 10 = 0.
                iFullSequence = NearLong(LiquidMassFraction * NSections, False) + 1
                Select Case nSec
                    Case Is < iFullSequence
                        SectionFractionFull = 1
                    Case Is > iFullSequence
                        SectionFractionFull = 0
                    Case Is = iFullSequence 'CONDITIONS ASSUME ONLY 1 VARIABLE SECTION PER PIPE
                        Dim SectionLiquidMass As Single
                        Dim SectionLiquidVolumeFraction As Single

                        SectionLiquidMass = LiquidMassPerSectionFull * (iFullSequence - 1)
                        SectionLiquidVolumeFraction = CSng(LiquidMassCurrent - SectionLiquidMass)

                        SectionFractionFull = SectionLiquidVolumeFraction / LiquidMassPerSectionFull
                End Select
            End If
        End If

    End Function
    Friend Sub ShowSpecWindowStatus(ByRef LocalListBox As AFTListBox)

        ' Show the specification window status for the specification window list box for
        ' the object

        'Do a single item (current object only)
        Dim UndefinedPartsCount As Integer
        Dim SpecWindowListBoxStuff As String
        Dim PrevLineNum As Integer
        ' Index 0 holds the heading and 1 to 100 the undefined entries, so at most 100 entries
        ' fit.
        Dim UndefinedStuff(100) As String

        If EXE_Mode Then On Error Resume Next

        Dim ItemCount As Integer
        Dim DefinedOnlyFlag As Boolean = False

        'Check to see if the pipe is defined
        ItemCount = IsPipeDefined(DefinedOnlyFlag, False)

        'Get the defined status for component 'Item'
        PrevLineNum = 0
        UndefinedPartsCount = 0
        Dim ParameterNumber As Integer
        ' Each pass asks for the next status 0 entry after PrevLineNum as a bare definition
        ' string. ParameterNumber and DefinedOnlyFlag are ByRef, so they are reset before every
        ' call. The loop ends when the position comes back 0.
        Do
            ParameterNumber = 0
            DefinedOnlyFlag = True
            GetPropertyDefinedString(PrevLineNum, ParameterNumber, DefinedOnlyFlag, SpecWindowListBoxStuff)
            If PrevLineNum > 0 Then
                UndefinedPartsCount = UndefinedPartsCount + 1
                UndefinedStuff(UndefinedPartsCount) = SpecWindowListBoxStuff
            End If
        Loop Until PrevLineNum <= 0

        'Set the heading
        If UndefinedPartsCount > 0 Then
            UndefinedStuff(0) = "(Undefined Items)"
        Else
            UndefinedStuff(0) = "All Items Defined"
        End If

        'Add it to the specwindow listbox
        With LocalListBox
            .BindStart()
            If UndefinedPartsCount = 0 Then
                'Don't number marquees
                .AFTListAdd("   " & UndefinedStuff(0).Trim(), -1)
            Else
                For ItemCount = 1 To UndefinedPartsCount
                    'Number marquees
                    .AFTListAdd(Format(ItemCount, " #0") & ")   " & UndefinedStuff(ItemCount).Trim(), -1)
                Next
            End If
            .BindEnd()
        End With

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : GetPropertyDefinedString
    ' PURPOSE . :
    '	Get the specific parts of nodal specification window that are defined e.g. diameter,length
    '
    '
    'INPUTS:
    '  PrevLineNumber  - The position to start looking.  Unless this is a zero, this should be
    '                    one position more than the last time this is called
    'RETURNS:
    '  PrevLineNumber   - The Number of the position we found (passed back)
    '  ReturnStatus     - The status that we were looking for
    '  DefinitionOnly   - Definition string only - used for specification window lists
    '  DefinedString    - string we passed back. Either the definition (DefinitionOnly = True
    '                     e.g. 'PIPE DIAMETER (FT)') or the definition and status (False,
    '                     e.g. 'PIPE DIAMETER (FT) = DEFINED'
    '---------------------------------------------------------------------------------------
    '
    Friend Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, _
                                        ByRef ReturnStatus As Integer, _
                                        ByRef DefinitionOnly As Boolean, _
                                        ByRef DefinedString As String)

        If EXE_Mode Then On Error Resume Next

        Dim StartLine As Integer
        Dim Kount As Integer
        Dim LineNumber As Integer

        ' A negative position counts matching entries instead of returning one. 0 starts at entry
        ' 1, and any other value resumes just after it.
        If PrevLineNumber < 0 Then
            StartLine = 1
        Else
            StartLine = PrevLineNumber + 1
        End If

        LineNumber = 0 'The next line number after 'PrevLineNumber'
        For Kount = StartLine To mvarNumPropDefs
            ' Status 2 matches every entry; otherwise only entries with exactly ReturnStatus
            ' match.
            If mvarPropDefStatus(Kount) = ReturnStatus Or ReturnStatus = 2 Then
                'Found a matching instance.
                If PrevLineNumber < 0 Then 'I just want a count of the number of lines that apply
                    LineNumber = LineNumber + 1
                Else 'This is the 'next' one I have been waiting for
                    If DefinitionOnly Then
                        'Return ONLY the definition
                        DefinedString = mvarPropDefString(Kount)
                    Else
                        'Return the definition AND the definition status
                        If mvarPropDefStatus(Kount) = 0 Then
                            ' Only status 0 reads as Undefined; every other status reads as
                            ' Defined.
                            DefinedString = mvarPropDefString(Kount) & " = Undefined"
                        Else
                            DefinedString = mvarPropDefString(Kount) & " = Defined"
                        End If
                    End If
                    PrevLineNumber = Kount
                    Exit Sub
                End If
            Else
                If Kount = mvarNumPropDefs And PrevLineNumber >= 0 Then
                    PrevLineNumber = 0
                    DefinedString = ""
                End If
            End If
        Next Kount

        If PrevLineNumber < 0 Then
            'We were counting the lines that apply
            PrevLineNumber = LineNumber
            DefinedString = ""
        Else
            'We were looking for a specific instance number - just passed the last one
            PrevLineNumber = PrevLineNumber - mvarNumPropDefs
            If PrevLineNumber < 0 Then PrevLineNumber = 0
        End If

    End Sub

    Friend Sub AddDesignLimit_DEAD(ByRef Param As Integer, ByRef MinMax As Integer, ByRef Value As Single, ByRef Units As String)

        'Purpose - To add a design limit to the limits arrays

    End Sub
    Friend Function BuildMDParams() As String

        If EXE_Mode Then On Error Resume Next

        'DESCRIPTION - This function builds a Curve Type line for the model file from the parameter
        '              values when we output in SI units
        '
        'CALLED BY:  'WRITE_RENVEVIA4_MODEL_FILE'

        'Declare variables
        Dim Kount As Integer
        Dim OutputLine As String

        ' The line is the count followed by each parameter, comma separated; with no parameters
        ' only the count is written. mvarMDParameters is 1-based.
        OutputLine = ToSTR(mvarNumMDParameters)

        'Build OutputLine
        For Kount = 1 To mvarNumMDParameters
            OutputLine = OutputLine & "," & CDecimalWrite(ToSTR(mvarMDParameters(Kount)))
        Next

        'Return the OutputLine
        BuildMDParams = OutputLine

    End Function
    Private Sub CalcPipeArea(Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaInput, Optional ByRef ForceUpdate As Boolean = False)

        ' Calcualte Area, Mass, and Loss Parameters of the Pipe
        Dim ID As Single
        Dim Area As Single
        Dim AreaSqFtReduced As Single
        Dim IDReducedFeet As Single
        Dim StartID As Single
        Dim EndID As Single
        Dim WidthStart As Single
        Dim WidthStartReduced As Single
        Dim HeightStart As Single
        Dim HeightStartReduced As Single
        Dim Perimeter As Single
        Dim StartFullArea As Single
        Dim EndFullArea As Single
        Dim Dimension1 As Single
        Dim Dimension1Reduced As Single
        Dim Dimension2 As Single
        Dim Dimension2Reduced As Single
        Dim PipeWallThickness As Single
        Dim Volume As Single
        Dim MatRho As Single
        Dim PipeMaterialIndex As Integer
        Dim PipeSizeIndex As Integer
        Dim PipeRatingIndex As Integer
        Dim RhoUnits As String
        Dim PipeSizeText As String
        Dim PipeMaterialTypeText As String
        Dim DiaType As diaChangeEnum

        '-___________________________________________________________________________
        'DESCRIPTION
        ' Calculate the pipe area

        'INPUTS
        ' None

        'RETURNS
        ' None
        '-___________________________________________________________________________
        If EXE_Mode Then On Error Resume Next

        'We are reading this pipe from file
        If LoadFlag Then Exit Sub

        ' -1 keeps the StartID test in the change check inactive unless a rectangular duct sets
        ' it. EndID stays 0 for the same effect.
        StartID = -1

        'DUCT DIMENSIONS
        CheckInternalInsulationExists()

        'UPDATE EITHER INPUT OR SOLVER DIAMETER VARIABLES DEPENDING UPON diaChangeType PASSED
        Select Case diaChangeType
            ' Reduced variants pick the same inputs as their base type. Only UpdateFrictionFactor
            ' receives the original diaChangeType; the other calls get DiaType.
            Case diaChangeEnum.diaSolverReduced
                DiaType = diaChangeEnum.diaSolver
            Case diaChangeEnum.diaInputReduced
                DiaType = diaChangeEnum.diaInput
            Case Else
                DiaType = diaChangeType
        End Select

        Select Case DiaType
        'INPUTS
            Case diaChangeEnum.diaInput
                ID = CSng(mvarIDFeet)
                IDReducedFeet = ReducedHydraulicDiameterForInternalInsulation(diaChangeEnum.diaInput, False)

                Area = mvarArea
                AreaSqFtReduced = ReducedAreaForInternalInsulation(diaChangeEnum.diaInput, False)

                PipeSizeText = Size
                PipeMaterialTypeText = MaterialType

                If Geometry = 4 Then
                    DuctSizeChange()
                    StartID = CSng(mvarIDFeet)
                    EndID = StartID
                    WidthStart = CSng(mvarDuctWidthFeet)
                    HeightStart = CSng(mvarDuctHeightFeet)
                    WidthStartReduced = ReducedDuctDimensionForInternalInsulation(WidthStart, False)
                    HeightStartReduced = ReducedDuctDimensionForInternalInsulation(HeightStart, False)
                End If

            'SOLVER
            Case diaChangeEnum.diaSolver
                ID = mvarSolverIDFeet
                IDReducedFeet = ReducedHydraulicDiameterForInternalInsulation(diaChangeEnum.diaSolver, False)

                Area = mvarSolverAreaSqFt
                AreaSqFtReduced = ReducedAreaForInternalInsulation(diaChangeEnum.diaSolver, False)

                PipeSizeText = SolverSize
                PipeMaterialTypeText = SolverMaterialType

                If Geometry = 4 Then
                    StartID = ID
                    EndID = IDReducedFeet
                    WidthStart = mvarSolverDuctWidthFeet
                    HeightStart = mvarSolverDuctHeightFeet
                    WidthStartReduced = ReducedDuctDimensionForInternalInsulation(WidthStart, False)
                    HeightStartReduced = ReducedDuctDimensionForInternalInsulation(HeightStart, False)
                End If

        End Select

        ' -1 marks the perimeter as not computed. Round and coiled pipes never set it, so the
        ' ID-storing block after the Select runs only for annular, general and rectangular shapes
        ' with a positive perimeter.
        Perimeter = -1
        Volume = 0
        MatRho = 0

        'This routine uses MatType index, size index, rating index
        'instead of MatRho & Thk...Returns all 3 Index values
        GetPipeMST(Material, _
                   PipeSizeText, _
                   PipeMaterialTypeText, _
                   PipeMaterialIndex, _
                   PipeSizeIndex, _
                   PipeRatingIndex)

        ' Wall thickness is looked up only when material, size and rating all resolve to positive
        ' indexes. The -1 otherwise leaves Volume at 0.
        If (PipeMaterialIndex > 0 And PipeSizeIndex > 0 And PipeRatingIndex > 0) Then
            PipeWallThickness = PipeMaterialList(PipeMaterialIndex).PipeSize(PipeSizeIndex).PipeType(PipeRatingIndex).WallThicknessFeet
            'Material density
            RhoUnits = PipeMaterialList(PipeMaterialIndex).PropertyUnits(0)
            If UnitsExist(RhoUnits) Then
                ' Unrecognised density units leave MatRho at 0, and the mass with it.
                MatRho = PipeMaterialList(PipeMaterialIndex)(0, 0) * Convert_To_lbm_ft3(RhoUnits)
            End If

        Else
            PipeWallThickness = -1
        End If

        Select Case Geometry

            Case 0 'CYLINDER - ASSUME FULL AND COMPUTE MASS AND VOLUME

                ' 0.785398175 is pi / 4. Example: ID 0.5 ft gives 0.19635 sq ft.
                EndFullArea = CSng(0.785398175 * (ID ^ 2)) 'PI*(D^2)/4
                StartFullArea = CSng(0.785398175 * (IDReducedFeet ^ 2)) 'PI*(D^2)/4

                If PipeWallThickness > 0 Then
                    ' Wall volume is length times the ring between ID and ID + 2t. Example: ID 0.5
                    ' ft, t 0.05 ft, 100 ft long gives 100 * 0.7854 * (0.36 - 0.25) = 8.64 cu ft.
                    Volume = CSng(LengthTotalFeet * 3.1415927 / 4 * (((ID + (2 * PipeWallThickness)) ^ 2) - (ID ^ 2)))
                End If

            Case 3 'COIL - ASSUME FULL AND COMPUTE MASS AND VOLUME

                ' Missing units or a zero ID set both diameters and both areas to 0.
                If UnitsExist(NonCylinderDimension1Units) And (ID <> 0) Then
                    EndFullArea = CSng(0.785398175 * (ID ^ 2)) 'Pi*(D^2)/4
                    StartFullArea = CSng(0.785398175 * (IDReducedFeet ^ 2)) 'Pi*(D^2)/4
                    If IsUnitsInFamily(0, NonCylinderDimension1Units) Then
                        ' The coil ratio is refreshed only when dimension 1 is in unit family 0,
                        ' the one converted with Convert_To_Feet. Otherwise it keeps its previous
                        ' value.
                        mvarCoil_D_Ratio = IDReducedFeet / (NonCylinderDimension1 * Convert_To_Feet(NonCylinderDimension1Units))
                    End If

                Else
                    EndFullArea = 0
                    ID = 0

                    IDReducedFeet = ID
                    StartFullArea = EndFullArea
                End If

            Case 1 'ANNULAR DUCT - ASSUME FULL AND COMPUTE MASS AND VOLUME
                ' Dimension 1 is the outer diameter and Dimension 2 the inner diameter

                If (UnitsExist(NonCylinderDimension1Units) And UnitsExist(NonCylinderDimension2Units)) Then

                    If IsUnitsInFamily(0, NonCylinderDimension1Units) And IsUnitsInFamily(0, NonCylinderDimension2Units) Then

                        ' For annular duct
                        Dimension1 = (NonCylinderDimension1 * Convert_To_Feet(NonCylinderDimension1Units))  'INPUT OUTER ID ("D1")
                        Dimension2 = (NonCylinderDimension2 * Convert_To_Feet(NonCylinderDimension2Units)) 'INPUT INNER ID ("D2")
                        Dimension1Reduced = ReducedDuctDimensionForInternalInsulation(Dimension1, False)
                        ' Only the outer dimension goes through the reduction; the inner one is
                        ' used as given.
                        Dimension2Reduced = Dimension2

                        StartFullArea = CSng(0.785398175 * ((Dimension1Reduced ^ 2) - (Dimension2Reduced ^ 2))) 'ASSUMES ANNULAR CIRCLE AREA OF PI*PO^2 - PI*PI^2
                        Perimeter = CSng((3.1415927 * Dimension1Reduced) + (3.1415927 * Dimension2Reduced)) 'ASSUMES ANNULAR CYLINDER OF RADII PO AND PI (OUTER AND INNER RADII)
                        IDReducedFeet = 4 * StartFullArea / Perimeter 'ASSUMES ANNULAR CIRCLE D = 4 * AREA/PERIMETER

                        EndFullArea = CSng(0.785398175 * ((Dimension1 ^ 2) - (Dimension2 ^ 2))) 'ASSUMES ANNULAR CIRCLE AREA OF PI*PO^2 - PI*PI^2
                        Perimeter = CSng((3.1415927 * Dimension1) + (3.1415927 * Dimension2)) 'ASSUMES ANNULAR CYLINDER OF RADII PO AND PI (OUTER AND INNER RADII)
                        ' 4 * area / perimeter reduces to outer minus inner diameter. Example: 1.0
                        ' and 0.6 ft give area 0.5027 sq ft, perimeter 5.0265 ft and diameter 0.4
                        ' ft.
                        ID = 4 * EndFullArea / Perimeter 'ASSUMES ANNULAR CIRCLE D = 4 * AREA/PERIMETER

                    End If

                Else

                    EndFullArea = 0
                    ID = 0
                    IDReducedFeet = ID
                    StartFullArea = EndFullArea

                End If

            Case 2 'GENERAL CROSS SECTION - AREA AND PERIMETER GIVEN

                If (UnitsExist(NonCylinderDimension1Units) And UnitsExist(NonCylinderDimension2Units)) Then

                    If IsUnitsInFamily(1, NonCylinderDimension1Units) And IsUnitsInFamily(0, NonCylinderDimension2Units) Then

                        Dimension1 = NonCylinderDimension1 * Convert_To_Feet_Squared(NonCylinderDimension1Units) 'AREA
                        EndFullArea = Dimension1
                        Dimension2 = NonCylinderDimension2 * Convert_To_Feet(NonCylinderDimension2Units) 'PERIMETER
                        Perimeter = Dimension2
                        ' Area must be in unit family 1 and perimeter in family 0. With other
                        ' families nothing here is set and the areas stay 0.
                        ID = 4 * Dimension1 / Perimeter 'D = 4 * AREA/PERIMETER

                    End If

                Else

                    EndFullArea = 0
                    ID = 0

                End If

                ' General shapes take no reduction, so reduced values equal the full ones.
                IDReducedFeet = ID
                StartFullArea = EndFullArea

            Case 4 'RECTANGULAR DUCT - ASSUME FULL AND COMPUTE MASS AND VOLUME

                If WidthStart > 0 And HeightStart > 0 Then

                    ' Example: a 2 by 1 ft duct gives area 2 sq ft, perimeter 6 ft and equivalent
                    ' diameter 4 * 2 / 6 = 1.333 ft.
                    StartFullArea = WidthStartReduced * HeightStartReduced 'ASSUMES FULL BOX
                    Perimeter = 2 * WidthStartReduced + 2 * HeightStartReduced

                    If (Perimeter > 0) Then
                        IDReducedFeet = 4 * StartFullArea / Perimeter 'ASSUMES FULL BOX FOR EQUIVALENT DIAMETER
                    Else
                        IDReducedFeet = 0
                    End If

                    ' The unreduced area and ID use the solver width and height for both DiaType
                    ' values. For diaInput these are then written back to mvarDuctWidthFeet and
                    ' mvarDuctHeightFeet.
                    WidthStart = mvarSolverDuctWidthFeet
                    HeightStart = mvarSolverDuctHeightFeet

                    EndFullArea = WidthStart * HeightStart 'ASSUMES FULL BOX
                    Perimeter = 2 * WidthStart + 2 * HeightStart

                    If (Perimeter > 0) Then
                        ID = 4 * EndFullArea / Perimeter 'ASSUMES FULL BOX FOR EQUIVALENT DIAMETER
                    Else
                        ID = 0
                    End If

                    ' Wall volume is length times (W + 2t)(H + 2t) - WH. Example: 2 by 1 ft, t
                    ' 0.01 ft, 50 ft long gives 0.0604 * 50 = 3.02 cu ft.
                    If PipeWallThickness > 0 Then Volume = LengthTotalFeet * ((2 * WidthStart * PipeWallThickness) + (2 * HeightStart * PipeWallThickness) + (4 * PipeWallThickness * PipeWallThickness))

                Else
                    ID = 0
                    EndFullArea = 0
                    IDReducedFeet = 0
                    StartFullArea = 0

                End If

        End Select

        'ONLY FLAG THE DIAMETER AS BEING DEFINED IF IT IS ACTUALLY DEFINED
        If Perimeter > 0 Then
            Select Case DiaType
                Case diaChangeEnum.diaInput
                    mvarIDFeet = ID
                Case diaChangeEnum.diaSolver
                    mvarSolverIDFeet = ID
                    mvarSolverIDFeetReduced = IDReducedFeet
            End Select
        End If

        'UPDATE PARAMETERS
        Select Case DiaType
            Case diaChangeEnum.diaInput
                mvarSolverIDFeet = ID
                mvarSolverIDFeetReduced = IDReducedFeet
                SolverSize = PipeSizeText
                SolverMaterialType = PipeMaterialTypeText
                mvarArea = EndFullArea
                mvarSolverAreaSqFt = EndFullArea
                mvarSolverAreaSqFtReduced = StartFullArea

                ' Mass is wall volume times density in lbm. It is 0 when thickness or density is
                ' unknown, and always 0 for coiled, annular and general shapes, which never set
                ' Volume.
                mvarLbs_Mass = Volume * MatRho
                SolverLbs_Mass = Volume * MatRho
                If Geometry = 4 Then
                    mvarDuctWidthFeet = WidthStart
                    mvarDuctHeightFeet = HeightStart
                End If

            Case diaChangeEnum.diaSolver
                mvarSolverAreaSqFt = EndFullArea
                mvarSolverAreaSqFtReduced = StartFullArea
                'SOLVER VALUE ALREADY IN lbm
                SolverLbs_Mass = Volume * MatRho
                If Geometry = 4 Then
                    mvarSolverDuctWidthFeet = WidthStart
                    mvarSolverDuctHeightFeet = HeightStart
                    mvarSolverDuctWidthFeetReduced = WidthStartReduced
                    mvarSolverDuctHeightFeetReduced = HeightStartReduced
                End If

        End Select

        ' And binds tighter than Or, so each ID test is paired with its own > 0 guard and only
        ' counts for rectangular ducts, where StartID and EndID are set. Area and AreaSqFtReduced
        ' were read before the stored fields were overwritten above, so this compares old values
        ' with new ones. Moving those reads below the update would hide every change.
        If (Area <> EndFullArea _
           Or AreaSqFtReduced <> StartFullArea _
           Or StartID > 0 And StartID <> ID _
           Or EndID > 0 And EndID <> IDReducedFeet _
           Or ShowEquivalentLengths _
           Or ForceUpdate) And PipeIndex > 0 Then  'Means that the data changed

            'Use index number if available
            'This takes care of case where a junction is moved before U-J
            'applied to pipe
            If UpstreamJctLabel <> 0 And UpstreamJctIndex = 0 Then
                ' Junction indexes are resolved from labels only while still 0.
                UpstreamJctIndex = JctIndexFromTag(UpstreamJctLabel)
            End If
            If DownstreamJctLabel <> 0 And DownstreamJctIndex = 0 Then
                DownstreamJctIndex = JctIndexFromTag(DownstreamJctLabel)
            End If

            'Update Pipe Area for additional loss
            If UpstreamJctIndex <> 0 Then
                JctObj(UpstreamJctIndex).UpdatePipeAreaForLoss(DiaType)
            End If
            If DownstreamJctIndex <> 0 Then
                JctObj(DownstreamJctIndex).UpdatePipeAreaForLoss(DiaType)
            End If

            UpdateFrictionFactor(diaChangeType)

        End If

        ' These two calls run every time, whether or not the change check passed.
        UpdateAdditionalLossK(DiaType)

        CalcPipeVolume(False)

    End Sub
    ''' <summary>
    ''' Assigned values are discarded. Reads index mvarCP directly, so nSec must lie within the
    ''' array.
    ''' </summary>
    Friend Property cp(ByVal nSec As Long) As Double
        Set(ByVal Value As Double)

            'READ ONLY PROPERTY - OK TO SET IN THIS FORM BECAUSE DATA FROM MODEL FILE IS USED

        End Set
        Get

            'GET ONLY PROPERTY - OK TO GET IN THIS FORM BECAUSE DATA IS STORED IN HERE

            cp = mvarCP(nSec)

        End Get
    End Property
    Private Function InternalInsulationTotalThicknessFt() As Single

        Dim Check2 As Integer

        ' Always 0, so every reduced duct dimension equals the unreduced one.
        InternalInsulationTotalThicknessFt = 0
        Exit Function

    End Function
    '---------------------------------------------------------------------------------------
    ' Procedure : CheckInternalInsulationExists
    ' PURPOSE . :
    '	Fill InternalInsulationExists to see if internal insulation values are present
    '
    'INPUTS:
    '	N/A
    '
    'RETURNS:
    '	Nothing
    '---------------------------------------------------------------------------------------
    '
    Private Sub CheckInternalInsulationExists()

        'INTERNAL INSULATION DATA NO LONGER SUPPORTED

        'INTERNALLY INSULATED - DEFAULT TO NO INTERNAL INSULATION
        InternalInsulationExists = False

    End Sub
    '---------------------------------------------------------------------------------------
    ' Procedure : ReducedDuctDimensionForInternalInsulation
    ' PURPOSE : To reduce a duct dimension by the internal insulation thickness
    '
    'INPUTS:
    '  	DuctWidthOrHeightFt  - Duct Width Or Height In Feet
    '  	ErrorFlag            - Error Flag
    '
    'RETURNS:
    '	The reduced dimension

    Private Function ReducedDuctDimensionForInternalInsulation(ByVal DuctWidthOrHeightFt As Single, Optional ByRef ErrorFlag As Boolean = False) As Single

        Dim AreaReduced As Single
        If EXE_Mode Then On Error Resume Next

        AreaReduced = DuctWidthOrHeightFt
        ' Only mvarGeometry 4 is reduced. Any other geometry, annular calls included, gets the
        ' dimension back unchanged.
        If mvarGeometry = 4 Then 'Rectangular

            AreaReduced = AreaReduced - (2 * InternalInsulationTotalThicknessFt())

            ' A result of 0 or less is floored at 0.001 ft and reported through ErrorFlag.
            If (AreaReduced <= 0) Then
                AreaReduced = 0.001
                ErrorFlag = True
            End If

        End If

        ReducedDuctDimensionForInternalInsulation = AreaReduced

    End Function

End Class
