Partial Module GlobalDeclarations

    'A pipe holding the pipe data every pipe shares: the Model Data window's pipe columns
    '(MD parameters) and their defaults, as AllJctTypeObj does for junctions
    Friend GeneralPipeDataObj As Pipe_Cls

End Module
