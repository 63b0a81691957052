Option Strict Off
Option Explicit On

Partial Friend Class ForceSetManager_Cls
    ' Pipe transient output types (Pipe_Cls.TransientOutputType, as IsSectionInOutput reads them).
    Friend Enum enumTransientOutputPipeType
        pipeAllSections = 0
        pipeMidLine = 1
        pipeUpstream = 2
        pipeDownstream = 3
        pipeNone = 4
        pipeUserSpecified = 5
    End Enum
End Class
