Option Strict Off
Option Explicit On

''' <summary>
''' A flow path plotted on a profile or gradeline graph: its pipes in order and the junctions
''' between them (a path of N pipes carries N + 1 junctions, junction i at the start of pipe i),
''' kept by index; indexing the path gives a pipe's tag. The common pipe (one of the two ends) is
''' where several paths are lined up, FlowPathLengthFeetOffSet the shift that does it.
''' </summary>
Friend Class FlowPath

    Public GroupName As String = ""
    Public Selected As Boolean
    Public PipeTagCommon As Integer
    Public FlowPathLengthFeetOffSet As Single
    Private mvarPipes As New List(Of Integer)
    Private mvarJcts As New List(Of Integer)

    Public Sub Clear()
        mvarPipes.Clear()
        mvarJcts.Clear()
        PipeTagCommon = 0
        FlowPathLengthFeetOffSet = 0
    End Sub

    Public Sub AddPipe(ByVal PipeIndex As Integer)
        mvarPipes.Add(PipeIndex)
    End Sub

    Public Sub AddJct(ByVal JctIndex As Integer)
        mvarJcts.Add(JctIndex)
    End Sub

    Public ReadOnly Property NumPipes() As Integer
        Get
            Return mvarPipes.Count
        End Get
    End Property

    Public ReadOnly Property NumJcts() As Integer
        Get
            Return mvarJcts.Count
        End Get
    End Property

    Public ReadOnly Property PipeIndex(ByVal Index As Integer) As Integer
        Get
            If Index < 1 Or Index > mvarPipes.Count Then Return 0
            Return mvarPipes(Index - 1)
        End Get
    End Property

    Public ReadOnly Property JctIndex(ByVal Index As Integer) As Integer
        Get
            If Index < 1 Or Index > mvarJcts.Count Then Return 0
            Return mvarJcts(Index - 1)
        End Get
    End Property

    Default Public ReadOnly Property Pipe(ByVal Index As Integer) As Integer
        Get
            Return TagOfPipe(PipeIndex(Index))
        End Get
    End Property

    Public ReadOnly Property JctTag(ByVal Index As Integer) As Integer
        Get
            Dim J As Integer = JctIndex(Index)
            If J < 1 Or J > MaxJctIndex Then Return 0
            Return JctObj(J).Number
        End Get
    End Property

    Private Shared Function TagOfPipe(ByVal Index As Integer) As Integer
        If Index < 1 Or Index > MaxPipeIndex Then Return 0
        Return PipeObj(Index).Number
    End Function

    Public ReadOnly Property PipeIndexFirst() As Integer
        Get
            Return PipeIndex(1)
        End Get
    End Property

    Public ReadOnly Property PipeIndexLast() As Integer
        Get
            Return PipeIndex(mvarPipes.Count)
        End Get
    End Property

    Public ReadOnly Property PipeTagFirst() As Integer
        Get
            Return Pipe(1)
        End Get
    End Property

    Public ReadOnly Property PipeTagLast() As Integer
        Get
            Return Pipe(mvarPipes.Count)
        End Get
    End Property

    Public ReadOnly Property PipeIndexCommon() As Integer
        Get
            If PipeTagCommon <= 0 Then Return 0
            Return PipeIndexFromTag(PipeTagCommon)
        End Get
    End Property

    Public ReadOnly Property PathLengthFeet() As Single
        Get
            Dim L As Single
            For Each P As Integer In mvarPipes
                If P >= 1 And P <= MaxPipeIndex Then L += PipeObj(P).LengthTotalFeet
            Next
            Return L
        End Get
    End Property

    ''' <summary>
    ''' Runs the path the other way: pipes and junctions in reverse order.
    ''' </summary>
    Public Sub ReverseObjects()
        mvarPipes.Reverse()
        mvarJcts.Reverse()
    End Sub

End Class
