Option Strict Off
Option Explicit On

Partial Friend Class Pipe_Cls

    ''' <summary>
    ''' Takes out of this pipe the losses the other pipe has (by loss number), the undoing of
    ''' CombineLossesFromPipe; the string and K are rebuilt as there.
    ''' </summary>
    Friend Sub RemoveLossesFromPipe(ByVal OtherPipeIndex As Integer)
        If OtherPipeIndex < 1 OrElse PipeObj(OtherPipeIndex) Is Nothing Then Exit Sub
        With PipeObj(OtherPipeIndex).AddLossObj
            For N As Integer = 1 To .NumAddLosses
                For Mine As Integer = mvarAddLossObj.NumAddLosses To 1 Step -1
                    If mvarAddLossObj.LossID(Mine) = .LossID(N) Then mvarAddLossObj.RemoveLoss(Mine)
                Next
            Next
        End With
        mvarPipeLossString = mvarAddLossObj.BuildLossString
        UpdateAdditionalLossK(GlobalDeclarations.diaChangeEnum.diaInput)
    End Sub

End Class
