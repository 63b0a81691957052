Partial Module ComponentData

    'Junction type numbers run from 1 to 29
    Friend Const NUM_JUNC_Types As Integer = 29
    Friend Const NumJunctionTypes As Integer = 29

End Module
