Partial Module AFTGraphFunctions

    ' The places of a two-pipe junction's pipes (JunctionCommon.PipeIndex): the inlet pipe
    ' first, the outlet pipe second.
    Friend Enum At
        In1 = 1
        Out1 = 2
    End Enum

End Module
