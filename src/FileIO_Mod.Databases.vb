' The libraries (databases) a model connects to: the program's own and the ones found by name.
Partial Module FileIO_Mod

    ' The folder of a file path.
    Friend Function GetDir(ByVal PathName As String) As String
        If String.IsNullOrEmpty(PathName) Then Return ""
        Return IO.Path.GetDirectoryName(IO.Path.GetFullPath(PathName.Replace("\", IO.Path.DirectorySeparatorChar)))
    End Function

    ' Whether a library of that description is connected.
    Friend Function DBExists(ByVal Description As String) As Boolean
        Return GetDBIndex(Description) > 0
    End Function

    ' The file of the connected library of that description, "None" when there is none.
    Friend Function GetDBFileName(ByVal Description As String) As String
        Dim i As Integer = GetDBIndex(Description)
        Return If(i > 0, DatabaseObj(i).FileName, "None")
    End Function

    Private Function GetDBIndex(ByVal Description As String) As Integer
        For i As Integer = 1 To NumDatabases
            If DatabaseObj(i) IsNot Nothing AndAlso String.Equals(DatabaseObj(i).Description, Description, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return 0
    End Function

    ' The libraries every model has come first: the program's internal database (path 4).
    Friend Sub SetStaticDatabases()
        ReDim DatabaseObj(1)
        DatabaseObj(1) = New DatabaseObject With {.Description = "Internal", .FileName = PathObj(4).FileNameAndPath,
            .DBSourceType = DatabaseObject.dbsourcetypeEnum.dbsourcetypeInternal, .DBReadOnly = True}
        NumDatabases = 1
    End Sub

End Module
