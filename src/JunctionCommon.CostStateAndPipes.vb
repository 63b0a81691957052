Option Strict Off
Option Explicit On
Partial Friend Class JunctionCommon
    'JunctionCommon - Interface to Junction class
    '------------------------------------------------------------------------------
    ' Junction
    '   This class implements a Junction. A Junction has pipes, each of which
    '   may be connected to it or disconnected from it. (A connected pipe
    '   in one time period may be disconnected in the unsteady solution.)
    '   Each junction knows its connected status for all time intervals, saving
    '   a history. The junction determines if any pipe within it is closed.
    '   If a pipe is closed, all junctions at the end of that pipe are closed.
    '   In general, junctions are closed if a connected pipe is closed,
    '   but pumps and valves need additional information to determine when they
    '   are closed even though all connected pipes are open.
    '------------------------------------------------------------------------------

    'used in simulation: (BTW, "G_" is code so I can find these section quickly between wsmods and jct and pipe. 
    'G_junction common section--------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

    '   Declares introduced to simplify qdcg procedures

    Public Sub UpdatePartialPipeStatus()
        'search all pipes , set status to that of max of partials
        Dim i As Integer
        ' Only a strictly higher status replaces the current one, so ties keep the first pipe
        ' found, and PartialPipeIndex stays 0 when no pipe rises above the starting status.
        PartialConnectedPipeStatus = GlobalDeclarations.PartialStatusEnum.PartialClosing  'min status
        PartialPipeIndex = 0
        For i = 1 To mvarNumberOfPipes
            With PipeObj(PipeIndex(i))
                If PartialConnectedPipeStatus < .PartialPipeStatus Then
                    PartialConnectedPipeStatus = .PartialPipeStatus
                    PartialPipeIndex = PipeIndex(i)
                End If
            End With
        Next i
    End Sub

    Public Sub ResetContinousConstraintStatus(ByRef MaxParams As Integer)

        ' mvarInternalType is late bound; a type without these members fails at run time.
        If mvarInternalType.JctHasConstraints Then
            If mvarInternalType.NumConstraints = 0 Or MaxParams = 0 Then
                ' With no constraints the array is still sized (1,1) rather than left empty, and
                ' zero parameters are recorded.
                ReDim mvarContinousConstraintStatus(1, 1)
                mvarMaxNumConstParams = 0
            Else
                ReDim mvarContinousConstraintStatus(CInt(mvarInternalType.NumConstraints), MaxParams)
                mvarMaxNumConstParams = MaxParams
            End If
        Else
            ReDim mvarContinousConstraintStatus(1, 1)
            mvarMaxNumConstParams = 0
        End If

    End Sub

    Public Function IsGSCVariableTypeUsed(ByRef GSCVarType As Integer) As Boolean
        Return False
    End Function

    Public Sub AddDiscreteCostInfo(ByRef DCType As Integer, ByRef DCAmount As Double, ByRef DCSize As Double, ByRef DCDBDesc As String, ByRef DCTable As String)

        ' The error trap is set only in EXE mode; otherwise errors pass to the caller.
        If GlobalDeclarations.EXE_Mode Then On Error GoTo AddDiscreteCostInfoError

        ' The arrays are 1-based and grow by one per call; element 0 is unused.
        NumDiscreteCostInfo = NumDiscreteCostInfo + 1
        ReDim Preserve mvarDiscreteCostType(NumDiscreteCostInfo)
        ReDim Preserve mvarDiscreteCostAmount(NumDiscreteCostInfo)
        ReDim Preserve mvarDiscreteCostSize(NumDiscreteCostInfo)
        ReDim Preserve mvarDiscreteCostDBDesc(NumDiscreteCostInfo)
        ReDim Preserve mvarDiscreteCostTable(NumDiscreteCostInfo)
        mvarDiscreteCostType(NumDiscreteCostInfo) = DCType
        mvarDiscreteCostAmount(NumDiscreteCostInfo) = DCAmount
        mvarDiscreteCostSize(NumDiscreteCostInfo) = DCSize
        mvarDiscreteCostDBDesc(NumDiscreteCostInfo) = DCDBDesc
        mvarDiscreteCostTable(NumDiscreteCostInfo) = DCTable


        Exit Sub

AddDiscreteCostInfoError:
        LogError("JunctionCommon", "AddDiscreteCostInfo", Err.Number, Err.Description)

    End Sub

    Public Sub AddKBaseCostIndex(ByRef vdata As Integer)
        mvarNumKBaseCosts = mvarNumKBaseCosts + 1
        ' 1-based like the cost arrays; there is no error trap here.
        ReDim Preserve mvarKBaseCostIndex(mvarNumKBaseCosts)
        mvarKBaseCostIndex(mvarNumKBaseCosts) = vdata
    End Sub

    Public Sub ClearDiscreteCostInfo()

        ' Nothing is erased when the count is already zero; after Erase the arrays are Nothing,
        ' which the ReDim Preserve in AddDiscreteCostInfo accepts.
        If NumDiscreteCostInfo = 0 Then Exit Sub

        NumDiscreteCostInfo = 0
        Erase mvarDiscreteCostType
        Erase mvarDiscreteCostAmount
        Erase mvarDiscreteCostSize
        Erase mvarDiscreteCostDBDesc
        Erase mvarDiscreteCostTable


    End Sub

    Public Sub AddLegToJct(ByRef LegIndex As Integer, Optional ByRef ClearAllLegs As Boolean = False)
        If GlobalDeclarations.EXE_Mode Then On Error GoTo AddLegToJctError

        ' A clearing call ignores LegIndex and resets the leg list and position trackers without
        ' adding a leg.
        If ClearAllLegs Then
            mvarNumLegsAtJct = 0
            NumClosedLegsAtJct = 0 'only position beyond last closed leg is needed
            'number of positions changes...but count starts new
            '   legindices are input as list of all possible legs (open and closed)
            ReDim mvarLegsAtJct(1)
            JctInWhichLeg = 0
            LegPositionIndex = -1
        Else
            mvarNumLegsAtJct = mvarNumLegsAtJct + 1
            ReDim Preserve mvarLegsAtJct(mvarNumLegsAtJct)

            ' Only at the second leg is an open leg moved ahead of a closed (negative) first leg;
            ' the first leg and any leg after the second are stored in arrival order.
            If mvarNumLegsAtJct = 2 Then 'there are a few specialized qdcg jcts with 2 pumps stations in a row
                If mvarLegsAtJct(1) < 0 And LegIndex > 0 Then 'need to shuffle closed leg up; only valve disconnectsPipeAtJct
                    mvarLegsAtJct(2) = mvarLegsAtJct(1)
                    mvarLegsAtJct(1) = LegIndex
                Else
                    mvarLegsAtJct(mvarNumLegsAtJct) = LegIndex
                End If
            Else
                mvarLegsAtJct(mvarNumLegsAtJct) = LegIndex
            End If
        End If
        Exit Sub

AddLegToJctError:

        LogError("JunctionCommon", "AddLegToJct", Err.Number, Err.Description)

    End Sub

    Public Function GetJctState() As GlobalDeclarations.jctstatusEnum
        If GlobalDeclarations.EXE_Mode Then On Error GoTo GetJctStateError
        Dim RetVal As Integer

        Select Case JctType
            Case GlobalDeclarations.jcttypeenum.jctControlValve, GlobalDeclarations.jcttypeenum.jctStartValve
                RetVal = CInt(mvarInternalType.ValveState)
            Case GlobalDeclarations.jcttypeenum.jctPump
                RetVal = CInt(mvarInternalType.PumpState)
            Case GlobalDeclarations.jcttypeenum.jctReliefValve, GlobalDeclarations.jcttypeenum.jctCheckValve
                RetVal = If(mvarInternalType.ValveState = 0, GlobalDeclarations.jctstatusEnum.jctstatusOpen, GlobalDeclarations.jctstatusEnum.jctstatusClosed)
            Case Else
                ' Junctions other than valves and pumps always report CLOSED_.
                RetVal = GlobalDeclarations.jctstatusEnum.CLOSED_ 'prevent future compile warnings
        End Select

        ' Returning here skips the error label; after a logged error the function falls through
        ' and returns the enum's default value.
        Return CType(RetVal, GlobalDeclarations.jctstatusEnum)

GetJctStateError:

        LogError("JunctionCommon", "GetJctState", Err.Number, Err.Description)


    End Function

    Public Function GetMaxCostGroup(ByRef MaxCostGrpType As GlobalDeclarations.optobjCostTypeEnum) As String
        Dim p As Integer

        ' "None" is returned when no group matches; the first matching group wins.
        GetMaxCostGroup = "None"
        For p = 1 To mvarNumMaxCostGps
            If mvarMaxCostGroupType(p) = MaxCostGrpType Then
                GetMaxCostGroup = mvarMaxCostGroupName(p)
                Exit For
            End If
        Next p

    End Function

    Public Sub PutJctState(ByRef StateValue As GlobalDeclarations.jctstatusEnum)


        If GlobalDeclarations.EXE_Mode Then On Error GoTo PutJctStateError

        Select Case JctType
            Case GlobalDeclarations.jcttypeenum.jctControlValve, GlobalDeclarations.jcttypeenum.jctStartValve
                mvarInternalType.ValveState = StateValue
            Case GlobalDeclarations.jcttypeenum.jctPump
                mvarInternalType.PumpState = StateValue
        End Select

        Exit Sub

PutJctStateError:

        LogError("JunctionCommon", "PutJctState", Err.Number, Err.Description)

    End Sub

    Public Function NumberAndName(Optional ByRef ShowJ As Boolean = True, Optional ByRef NumSpaces As Integer = 1, Optional ByRef HideNameIfDefaultName As Boolean = False) As String
        'returns j1(NAME1) or just (NAME1) if showj = false - -default is show j
        'numspaces is spaces between number and name
        'hides name if name is jct type
        'Used to RetrieveByID a particular junction for case file
        Dim zstr As String

        zstr = ""
        If ShowJ Then zstr = "J"
        ' With name "Inlet", number 5 and one space this gives "J5 (Inlet)"; with ShowJ False and
        ' two spaces, "5  (Inlet)".
        If HideNameIfDefaultName = False And Not (String.IsNullOrEmpty(mvarName)) Then
            zstr = zstr & ToSTR(mvarNumber) & "".PadLeft(NumSpaces) & "(" & mvarName & ")"
        Else
            ' The name is dropped when it is empty or equals the junction type text, giving "J5".
            If mvarName = JunctionTypeText(JctType) Or mvarName = "" Then
                zstr = zstr & ToSTR(mvarNumber)
            Else
                zstr = zstr & ToSTR(mvarNumber) & "".PadLeft(NumSpaces) & "(" & mvarName & ")"
            End If
        End If
        Return zstr

    End Function

    Public Function GetCostMult(ByRef CostMultType As GlobalDeclarations.optobjCostTypeEnum) As Single
        Dim c As Integer

        ' The default means no change in the stated units, 100 for "Percent" and 1 otherwise; the
        ' units match is case-sensitive and the first matching type wins.
        If mvarCostMultUnits = "Percent" Then
            GetCostMult = 100
        Else
            GetCostMult = 1
        End If

        For c = 1 To mvarNumCostMults
            If mvarCostMultType(c) = CostMultType Then
                GetCostMult = mvarCostMultValue(c)
                Exit For
            End If
        Next c

    End Function


    Public Function PipeElevationFeet(ByRef PipeTag As Integer) As Single

        Dim PipeEnd As Integer
        Dim PC As Single
        Dim Exit_Renamed As Boolean


        If GlobalDeclarations.EXE_Mode Then On Error GoTo PipeElevationFeetError
        Exit_Renamed = False

        ' A PipeEnd of 0 means the tag is not at this junction, and the junction elevation is
        ' used.
        PipeEnd = PipeConnectedAt(PipeTag)

        If PipeEnd = 0 Then 'pipe not found at this junction
            PipeElevationFeet = mvarJctElevation
            Exit_Renamed = True
        End If
        ' Exit_Renamed stops the later Select from overriding a value already set.
        If Exit_Renamed = False Then
            Select Case JctType
                Case GlobalDeclarations.jcttypeenum.tankjct
                    PipeElevationFeet = mvarTank.PipeElevFt(PipeEnd) 'if no duplicate tank, then pipe end=-1
                    Exit_Renamed = True
            End Select
        End If

        If Exit_Renamed = False Then
            Select Case JctType
                Case GlobalDeclarations.jcttypeenum.jctReducer, GlobalDeclarations.jcttypeenum.jctExpander, GlobalDeclarations.jcttypeenum.jctStartValve, GlobalDeclarations.jcttypeenum.jctControlValve
                    With mvarInternalType
                        If UnitsExist(CStr(.ElevationDeltaUnits)) Then
                            ' Elevation delta is per pipe end and converted to feet, e.g. junction
                            ' elevation 100, delta 2 and a factor of 1 give 102.
                            PC = Convert_To_Feet(CStr(.ElevationDeltaUnits)) * .ElevationDelta(PipeEnd)
                        Else
                            PC = 0.0!
                        End If
                        PipeElevationFeet = mvarJctElevation + PC
                    End With
                Case GlobalDeclarations.jcttypeenum.jctNode, GlobalDeclarations.jcttypeenum.jctCapacity, GlobalDeclarations.jcttypeenum.jctTank 'they all have the same elevation for all pipes
                    PipeElevationFeet = mvarJctElevation
                Case GlobalDeclarations.jcttypeenum.jctPump
                    ' A submerged pump uses the end-2 elevation for every pipe.
                    If JPump.SubmergedPump Then 'Pump submerged
                        PipeElevationFeet = JctElevation(2) 'need to RetrieveByNum on suction side
                    Else
                        PipeElevationFeet = JctElevation(PipeEnd)
                    End If
                Case Else
                    PipeElevationFeet = JctElevation(PipeEnd)
            End Select
        End If

        Exit Function

PipeElevationFeetError:

        LogError("JunctionCommon", "PipeElevationFeet", Err.Number, Err.Description)


    End Function

    Public Function ReorderPipes(ByRef NumPipeTagOrder As Integer, ByRef PipeTagOrder() As Integer) As Boolean

        Dim PipeNumIndex() As Integer
        Dim i, j, z As Integer
        Dim SameOrder As Boolean

        If GlobalDeclarations.EXE_Mode Then On Error GoTo ReorderPipesError

        'first check for tully-like arrangement
        If Not NumPipeTagOrder = mvarNumberOfPipes And Not JctType = GlobalDeclarations.jcttypeenum.jctTee And Not JctType = GlobalDeclarations.jcttypeenum.jctWye Then
            Return False
        End If

        ReDim PipeNumIndex(NumPipeTagOrder) 'may change if number of pipes ere changed
        SameOrder = True

        For i = 1 To NumPipeTagOrder
            PipeNumIndex(i) = 0
            For j = 1 To mvarNumberOfPipes
                ' Pipes are matched by absolute tag, so a reversed pipe is still found, but a sign
                ' change at the same position still counts as a reorder.
                If Math.Abs(PipeTagOrder(i)) = Math.Abs(mvarPipeNumber(j)) Then
                    PipeNumIndex(i) = j
                    'found new position of current pipe jtag
                    If Not i = j Then
                        SameOrder = False
                    Else
                        If Not Math.Sign(PipeTagOrder(i)) = Math.Sign(mvarPipeNumber(j)) Then
                            SameOrder = False
                        End If
                    End If
                    Exit For
                End If
            Next j
            ' A zero tag is accepted only for a tee or wye and forces a rewrite; any other tag not
            ' at this junction returns False before any array is modified.
            If PipeNumIndex(i) = 0 And (JctType = GlobalDeclarations.jcttypeenum.jctTee Or JctType = GlobalDeclarations.jcttypeenum.jctWye) And PipeTagOrder(i) = 0.0 Then
                SameOrder = False
            Else
                If PipeNumIndex(i) = 0 Then
                    Return False 'not valid tag...do nothing
                End If
            End If
        Next i

        'because once difference in order oucrred-rearrange to end of list
        If Not SameOrder Then
            z = 0
            For i = 1 To NumPipeTagOrder
                ' The new order is copied with its signs, so direction reversals in PipeTagOrder
                ' replace the stored ones.
                mvarPipeNumber(i) = PipeTagOrder(i)
                mvarPipeIndex(i) = PipeIndexFromTag(PipeTagOrder(i))
                If Not mvarPipeIndex(i) = 0 Then z = z + 1
            Next i

            ' The pipe count becomes the number of tags that resolve to a pipe index, so zero tags
            ' on a tee or wye drop out of the count.
            If mvarNumberOfPipes = z Then

            Else
                mvarNumberOfPipes = z
            End If
        End If
        Return True

ReorderPipesError:

        LogError("JunctionCommon", "ReorderPipesError", Err.Number, Err.Description)

    End Function

    Public Sub ResetCostTypeAmounts(ByRef NumCostTypes As Integer)

        Dim i As Integer

        If GlobalDeclarations.EXE_Mode Then On Error GoTo ResetCostTypeAmountsError

        ' ReDim without Preserve clears old values, so cost types restart at 0 and the arrays are
        ' 1-based with NumCostTypes entries.
        ReDim mvarCostTypeAmount(NumCostTypes)
        ReDim mvarCostType(NumCostTypes)
        ReDim mvarCostTypeDBDesc(NumCostTypes)
        mvarNumCostTypeAmounts = NumCostTypes

        For i = 1 To NumCostTypes
            mvarCostTypeAmount(i) = GetSpecialOutputFlags(3, False)
            mvarCostTypeDBDesc(i) = ""
        Next i

        ' Discrete cost info is cleared along with the typed amounts, so a reset leaves no cost
        ' data from the previous run.
        Call ClearDiscreteCostInfo() 'remove discrete cost from variable, ccum costf and global

        Exit Sub

ResetCostTypeAmountsError:

        LogError("JunctionCommon", "ResetCostTypeAmounts", Err.Number, Err.Description)

    End Sub

End Class
