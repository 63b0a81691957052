Option Strict Off
Option Explicit On

''' <summary>
''' One steady solver leg: a chain of pipes and the junctions between them, from a flow or end
''' junction to the next. Pipes are 1-based and signed (negative when the leg runs against the
''' pipe's own direction). Junction slot k is the junction reached through pipe k; slot 0 is the
''' starting junction, empty when the leg starts at a pipe with none (StartingJctMissing).
''' </summary>
Friend Class SolverLegObject

    Friend Enum legtypeEnum
        legtypeVariable = 0
        legtypeDependent = 1
        legtypeDependentDirect = 2
        legtypeDependentIndirect = 3
        legtypeSet = 4
        legtypeSetInternal = 5
        legtypeSetExternal = 6
        legtypeSummed = 7
        legtypeClosed = 8
        legtypeTopping = 9
    End Enum

    Friend Enum GeneralSolverStatusEnum
        solverstatusNOTSTARTED = 0
        solverstatusCOMPLETED = 1
    End Enum

    Public LegType As Integer
    Public LegDoneStatus As Integer
    Public IsAPumpInLeg As Boolean
    Public StartingJctMissing As Boolean
    Public FlowLeg As Double
    Public RLeg As Double
    ' The pressure the leg adds along its way: its pumps, jet pumps, the losses taken as added
    ' pressure and its hydrostatic term, as the leg flow routine (SolveMod.CalcFlow_Fathom) sums them
    Public ReadOnly Property dPAddLeg As Double
        Get
            Return PumpDPArray + JetPumpDPArray + AddedTYPressureInLeg + LegDP_Hydro
        End Get
    End Property
    Public LegDP_Hydro As Double
    Public PumpDPArray As Double
    Public JetPumpDPArray As Double
    Public AddedTYPressureInLeg As Double
    Public FluidIndex As Integer
    Public FluidGroup As Integer
    Public FluidPipeIndex As Integer

    Private mvarNumPipes As Integer
    Private mvarPipe(0) As Integer      'signed pipe indices, 1-based
    Private mvarPipeNumber(0) As Integer
    Private mvarJct(0) As Integer       'junction slots 0 to NumPipes
    Private mvarJctNumber(0) As Integer

    Public ReadOnly Property NumPipes() As Integer
        Get
            Return mvarNumPipes
        End Get
    End Property

    ''' <summary>
    ''' Junctions in the leg: slots 0 to NumJcts - 1, or 1 to NumJcts when the start is missing.
    ''' </summary>
    Public ReadOnly Property NumJcts() As Integer
        Get
            Dim N As Integer
            For I As Integer = 0 To mvarNumPipes
                If mvarJct(I) > 0 Then N += 1
            Next
            Return N
        End Get
    End Property

    Public ReadOnly Property PipeIndexSigned(ByVal Index As Integer) As Integer
        Get
            If Index < 1 Or Index > mvarNumPipes Then Return 0
            Return mvarPipe(Index)
        End Get
    End Property

    Public ReadOnly Property PipeIndex(ByVal Index As Integer) As Integer
        Get
            Return Math.Abs(PipeIndexSigned(Index))
        End Get
    End Property

    Public ReadOnly Property JctIndex(ByVal Index As Integer) As Integer
        Get
            If Index < 0 Or Index > mvarNumPipes Then Return 0
            Return mvarJct(Index)
        End Get
    End Property

    Public ReadOnly Property LastPipeIndex(Optional ByVal Signed As Boolean = False) As Integer
        Get
            If Signed Then Return PipeIndexSigned(mvarNumPipes)
            Return PipeIndex(mvarNumPipes)
        End Get
    End Property

    Public ReadOnly Property FirstJctIndex() As Integer
        Get
            For I As Integer = 0 To mvarNumPipes
                If mvarJct(I) > 0 Then Return mvarJct(I)
            Next
            Return 0
        End Get
    End Property

    Public ReadOnly Property LastJctIndex() As Integer
        Get
            For I As Integer = mvarNumPipes To 0 Step -1
                If mvarJct(I) > 0 Then Return mvarJct(I)
            Next
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' The junction at the leg's start (1) or end (2); 0 where the leg ends at an open pipe end.
    ''' </summary>
    Public ReadOnly Property JctIndexAtEndPoint(ByVal EndPoint As Integer) As Integer
        Get
            If EndPoint = 1 Then Return mvarJct(0)
            Return mvarJct(mvarNumPipes)
        End Get
    End Property

    Public Function GetOtherJctIndex(ByVal Jct As Integer) As Integer
        If Jct = JctIndexAtEndPoint(1) Then Return JctIndexAtEndPoint(2)
        If Jct = JctIndexAtEndPoint(2) Then Return JctIndexAtEndPoint(1)
        Return 0
    End Function

    ''' <summary>
    ''' +1 when the leg runs along the pipe's own direction, -1 against it.
    ''' </summary>
    Public Function GetPipeDirectionSign(ByVal Pipe As Integer) As Integer
        For I As Integer = 1 To mvarNumPipes
            If Math.Abs(mvarPipe(I)) = Math.Abs(Pipe) Then Return Math.Sign(mvarPipe(I))
        Next
        Return 1
    End Function

    Public Sub AddPipe(ByVal Number As Integer, ByVal SignedIndex As Integer)
        mvarNumPipes += 1
        ReDim Preserve mvarPipe(mvarNumPipes)
        ReDim Preserve mvarPipeNumber(mvarNumPipes)
        ReDim Preserve mvarJct(mvarNumPipes)
        ReDim Preserve mvarJctNumber(mvarNumPipes)
        mvarPipe(mvarNumPipes) = SignedIndex
        mvarPipeNumber(mvarNumPipes) = Number
    End Sub

    ''' <summary>
    ''' Adds the junction reached through the last pipe added (the start when there is none yet).
    ''' </summary>
    Public Sub AddJct(ByVal Number As Integer, ByVal Index As Integer, ByVal ViaPipeIndex As Integer)
        If mvarNumPipes > 0 And NumJcts = 0 Then StartingJctMissing = True
        mvarJct(mvarNumPipes) = Index
        mvarJctNumber(mvarNumPipes) = Number
    End Sub

    ''' <summary>
    ''' Turns the leg around: pipes in reverse order with their signs flipped, junction slots
    ''' mirrored.
    ''' </summary>
    Public Sub ReverseLeg()
        Dim N As Integer = mvarNumPipes
        Dim P(N) As Integer, PN(N) As Integer, J(N) As Integer, JN(N) As Integer
        For I As Integer = 1 To N
            P(I) = -mvarPipe(N + 1 - I)
            PN(I) = mvarPipeNumber(N + 1 - I)
        Next
        For I As Integer = 0 To N
            J(I) = mvarJct(N - I)
            JN(I) = mvarJctNumber(N - I)
        Next
        mvarPipe = P : mvarPipeNumber = PN : mvarJct = J : mvarJctNumber = JN
        StartingJctMissing = N > 0 And J(0) = 0
        FlowLeg = -FlowLeg
    End Sub

    Private Function ObjList() As String
        Dim S As String = If(mvarJct(0) > 0, "J" & mvarJctNumber(0), "-")
        For I As Integer = 1 To mvarNumPipes
            S &= " P" & If(mvarPipe(I) < 0, "-", "") & mvarPipeNumber(I) & If(mvarJct(I) > 0, " J" & mvarJctNumber(I), "")
        Next
        Return S
    End Function

    Public Sub dbgPrintObjsInLeg()
        Debug.WriteLine("Type " & LegType & ", flow " & FlowLeg & ": " & ObjList())
    End Sub

    Public Sub dbgPrintObjList(ByVal SendToGenDebugFile As Boolean)
        Dim S As String = "Type " & LegType & ", flow " & FlowLeg & ", R " & RLeg & ": " & ObjList()
        If SendToGenDebugFile Then
            WriteDebugLineToFile(S, 0, "", 1, 0, False)
        Else
            Debug.WriteLine(S)
        End If
    End Sub

End Class
