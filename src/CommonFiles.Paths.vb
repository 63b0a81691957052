Imports System.IO

''' <summary>BuildFilePath, which needs the project's path from the globals.</summary>
Partial Friend Module CommonFiles

    ''' <summary>
    ''' The full path of FileName in the folder for FileType: 1 the program's folder, 2 the
    ''' project's folder, 7 the folder for output and scratch files, 8 the user's data folder,
    ''' 11 the data folder shared by all users, anything else the temporary folder. A rooted
    ''' FileName is kept as it is. PathType is accepted for the callers' path kinds.
    ''' </summary>
    Friend Function BuildFilePath(ByVal FileName As String, ByVal FileType As Integer, Optional ByVal PathType As Integer = 0) As String
        Dim Folder As String
        Select Case FileType
            Case 1
                Folder = Application.StartupPath
            Case 2
                Folder = If(String.IsNullOrEmpty(ProjectPathName), Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), Path.GetDirectoryName(Path.GetFullPath(ProjectPathName)))
            Case 7
                Folder = Path.Combine(Path.GetTempPath(), Application.ProductName)
            Case 8
                Folder = UserDataFolder()
            Case 11
                Folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), Application.ProductName)
            Case Else
                Folder = Path.GetTempPath()
        End Select
        Try
            Directory.CreateDirectory(Folder)
        Catch ex As Exception
            WriteLog(ex)
        End Try
        Return Path.Combine(Folder, If(FileName, ""))
    End Function

End Module
