Option Strict Off
Option Explicit On

''' <summary>
''' Keeps how the pipes on the Workspace are connected (each pipe's number and the numbers of the
''' junctions at its ends), to tell whether a change made on the Workspace changed the connections.
''' </summary>
Friend Module WorkspaceComparer

    Private Connections As String

    Private Function CurrentConnections() As String
        Dim Text As New System.Text.StringBuilder
        For P As Integer = 1 To MaxPipeIndex
            With PipeObj(P)
                Text.Append(.Number).Append(",").Append(JctNumberAt(.UpstreamJctIndex)).Append(",").Append(JctNumberAt(.DownstreamJctIndex)).Append(";")
            End With
        Next
        Return Text.ToString
    End Function

    Private Function JctNumberAt(ByVal JctIndex As Integer) As Integer
        Return If(JctIndex > 0 AndAlso JctIndex <= MaxJctIndex, JctObj(JctIndex).Number, 0)
    End Function

    ''' <summary>Keeps the connections as they are now; with OnlyIfNone, only when none are kept yet.</summary>
    Friend Sub BuildDiagramRepresentation(ByVal OnlyIfNone As Boolean)
        If OnlyIfNone AndAlso Connections IsNot Nothing Then Exit Sub
        Connections = CurrentConnections()
    End Sub

    ''' <summary>True when the connections differ from the ones kept; unless KeepOld, the current ones are kept from now on.</summary>
    Friend Function DidConnectionsChange(ByVal KeepOld As Boolean) As Boolean
        Dim Current As String = CurrentConnections()
        DidConnectionsChange = Connections IsNot Nothing AndAlso Current <> Connections
        If Not KeepOld OrElse Connections Is Nothing Then Connections = Current
    End Function

End Module
