Option Strict Off
Option Explicit On

''' <summary>
''' A closed loop of solver legs found by the steady solver: the legs in traversal order, the end
''' point each leg is entered from, and how the loop's pressure is set.
''' </summary>
Friend Class Loop_Cls

    Friend Enum LoopTypeEnum
        looptypeNotIsolated = 0
        looptypeNoPressure = 1
        looptypeSetPressure = 2
        looptypeCalcPressure = 3
    End Enum

    Public LoopType As Integer
    Public PressureJctIndex As Integer
    Private mvarNumLegs As Integer
    Private mvarLeg(0) As Integer
    Private mvarStartingEndpoint(0) As Integer

    Public ReadOnly Property NumLegs() As Integer
        Get
            Return mvarNumLegs
        End Get
    End Property

    ''' <summary>
    ''' The solver leg index at a 1-based position in the loop.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Position As Integer) As Integer
        Get
            If Position < 1 Or Position > mvarNumLegs Then Return 0
            Return mvarLeg(Position)
        End Get
    End Property

    Public ReadOnly Property StartingEndpoint(ByVal Position As Integer) As Integer
        Get
            If Position < 1 Or Position > mvarNumLegs Then Return 1
            Return mvarStartingEndpoint(Position)
        End Get
    End Property

    ''' <summary>
    ''' The position of a leg in the loop, 0 when it is not part of it.
    ''' </summary>
    Public ReadOnly Property LegPositionInLoop(ByVal LegIndex As Integer) As Integer
        Get
            For I As Integer = 1 To mvarNumLegs
                If mvarLeg(I) = LegIndex Then Return I
            Next
            Return 0
        End Get
    End Property

    Public Sub AddLeg(ByVal LegIndex As Integer, ByVal EndPoint As Integer)
        mvarNumLegs += 1
        ReDim Preserve mvarLeg(mvarNumLegs)
        ReDim Preserve mvarStartingEndpoint(mvarNumLegs)
        mvarLeg(mvarNumLegs) = LegIndex
        mvarStartingEndpoint(mvarNumLegs) = EndPoint
    End Sub

    ''' <summary>
    ''' True when the given legs (1-based) are exactly this loop's legs, in any order.
    ''' </summary>
    Public Function CheckLoop(ByVal NumLegsToCheck As Integer, ByVal Legs() As Integer) As Boolean
        If NumLegsToCheck <> mvarNumLegs Then Return False
        For I As Integer = 1 To NumLegsToCheck
            If LegPositionInLoop(Legs(I)) = 0 Then Return False
        Next
        Return True
    End Function

    Public Sub dbgPrintLoopInfo(Optional ByVal IncludeFullLegInfo As Boolean = False)
        Debug.WriteLine("Loop type " & LoopType & ", pressure junction " & PressureJctIndex & ", " & mvarNumLegs & " legs")
        For I As Integer = 1 To mvarNumLegs
            Debug.WriteLine("  Leg " & mvarLeg(I) & " from end " & mvarStartingEndpoint(I))
            If IncludeFullLegInfo Then SolveMod.SolverLegObj(mvarLeg(I)).dbgPrintObjsInLeg()
        Next
    End Sub

End Class
