''' <summary>Constants shared by the model data windows and the solver.</summary>
Friend Module CommonConstants

    ' Model data preference PipeElevStyle: which pipes get a row in the Pipe Elevations table
    Friend Const dontshowElev As Integer = 0
    Friend Const showlumpedPipeElev As Integer = 1
    Friend Const showallLumpedPipeElev As Integer = 2
    Friend Const showallPipeElev As Integer = 3

    ''' <summary>Flags stored as numbers (CvKvFromTable and the like).</summary>
    Friend Enum BooleanEnum
        eFalse = 0
        eTrue = 1
    End Enum

End Module
