Imports System.IO

''' <summary>
''' One of the program's file locations (GlobalDeclarations.PathObj, slots 0 to 18): the key it is
''' found under in the [SEARCH PATHS] section of the control file, the file it locates, and the
''' folder(s) where that file is looked for. FullPathString may list several folders separated by
''' ";"; FindPathToFile picks the first that holds the file and makes it CurrentPath.
''' </summary>
Friend Class FilePathObj

    ''' <summary>The PathObj slot of each kind of file.</summary>
    Friend Enum pathtypeEnum
        pathtypeINIFile = 5
    End Enum

    Friend Property FileKeyWord As String = "None"
    Friend Property FileName As String = "None"
    ''' <summary>The search folders, separated by ";".</summary>
    Friend Property FullPathString As String = ""
    ''' <summary>The folder in use; after FindPathToFile the one the file was found in.</summary>
    Friend Property CurrentPath As String = ""
    ''' <summary>Which of the FullPathString folders is CurrentPath (1 is the first); 0 when none holds the file.</summary>
    Friend Property PathIndex As Integer

    Friend ReadOnly Property FileNameAndPath As String
        Get
            Return Path.Combine(CurrentPath, FileName)
        End Get
    End Property

    Friend Sub SetUpPathObj(ByVal KeyWord As String, ByVal NewFileName As String, ByVal DefaultPath As String)
        FileKeyWord = KeyWord
        FileName = NewFileName
        FullPathString = DefaultPath
        CurrentPath = DefaultPath
        PathIndex = 1
    End Sub

    ''' <summary>
    ''' Looks for FileName in the FullPathString folders from the StartIndex-th on and makes the
    ''' first that holds it CurrentPath (a FileName of "None" needs only the folder). When none
    ''' does and CreateIfMissing is set, the StartIndex-th folder is made and used, as for the
    ''' user files the program writes itself. Returns the folder's index, or 0.
    ''' </summary>
    Friend Function FindPathToFile(ByVal StartIndex As Integer, ByVal CreateIfMissing As Boolean) As Integer
        Dim Folders As String() = FullPathString.Split(";"c).Select(Function(F) F.Trim).ToArray
        For i As Integer = Math.Max(StartIndex, 1) To Folders.Length
            Dim Folder As String = Folders(i - 1)
            If Folder = "" OrElse Not Directory.Exists(Folder) Then Continue For
            If FileName = "None" OrElse File.Exists(Path.Combine(Folder, FileName)) Then
                CurrentPath = Folder
                PathIndex = i
                Return i
            End If
        Next
        If CreateIfMissing AndAlso StartIndex >= 1 AndAlso StartIndex <= Folders.Length AndAlso Folders(StartIndex - 1) <> "" Then
            Try
                Directory.CreateDirectory(Folders(StartIndex - 1))
                CurrentPath = Folders(StartIndex - 1)
                PathIndex = StartIndex
                Return StartIndex
            Catch ex As Exception
            End Try
        End If
        PathIndex = 0
        Return 0
    End Function

End Class

''' <summary>The PathObj slots the solver reads by name.</summary>
Friend Enum ePath
    ChempakLibrary = 9
End Enum
