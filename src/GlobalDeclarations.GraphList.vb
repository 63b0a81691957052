Partial Module GlobalDeclarations

    'The graph list: the saved graph sets and the groups (folders) they sit in, by key
    Friend CurrentGraphSets As New List(Of Graph_Cls)
    Friend CurrentGraphGroups As New Dictionary(Of String, CGraphGroup)
    'The graph format the Graph Results window starts from, saved with the model
    Friend CurrentGraphFormat As String = ""

End Module
