' INI file reading (what the Windows profile API did) and the hidden seminar code.
Partial Module FileIO_Mod

    ''' <summary>
    ''' Reads Key of [Section] from the INI file FileName into Value (the Default when the file,
    ''' section or key is missing), cut to Size - 1 characters; returns the length read.
    ''' </summary>
    Friend Function GetPrivateProfileString(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String, ByVal Value As Text.StringBuilder, ByVal Size As Integer, ByVal FileName As String) As Integer
        Dim Result As String = DefaultValue
        Try
            If IO.File.Exists(FileName) Then
                Dim InSection As Boolean = False
                For Each RawLine As String In IO.File.ReadAllLines(FileName)
                    Dim Line As String = RawLine.Trim
                    If Line.StartsWith("[") AndAlso Line.EndsWith("]") Then
                        InSection = String.Equals(Line.Substring(1, Line.Length - 2).Trim, Section, StringComparison.OrdinalIgnoreCase)
                    ElseIf InSection AndAlso Line.Contains("=") Then
                        Dim Eq As Integer = Line.IndexOf("="c)
                        If String.Equals(Line.Substring(0, Eq).Trim, Key, StringComparison.OrdinalIgnoreCase) Then
                            Result = Line.Substring(Eq + 1).Trim.Trim(""""c)
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As IO.IOException
        End Try
        If Result Is Nothing Then Result = ""
        If Size > 0 AndAlso Result.Length > Size - 1 Then Result = Result.Substring(0, Size - 1)
        Value.Clear().Append(Result)
        Return Result.Length
    End Function

End Module

' Stands in for the program's text encryption. The seminar code is hidden text: it is not
' decoded here, so no code is taken as a seminar installation.
Friend Module Encryption
    Friend Function Crypt(ByVal Action As String, ByVal KeyName As String, ByVal Text As String) As String
        Return ""
    End Function
End Module

Partial Module FileIO_Mod

    ' A path shortened to MaxLen characters for the File menu: its start and end with "..."
    ' between.
    Friend Function TrimFileName(ByVal PathName As String, ByVal MaxLen As Integer) As String
        If PathName Is Nothing OrElse PathName.Length <= MaxLen OrElse MaxLen < 8 Then Return PathName
        Dim Tail As Integer = MaxLen \ 2
        Return PathName.Substring(0, MaxLen - Tail - 3) & "..." & PathName.Substring(PathName.Length - Tail)
    End Function

    Friend Sub SwapStrings(ByRef A As String, ByRef B As String)
        Dim T As String = A
        A = B
        B = T
    End Sub

    ' The folder a path is in (the path without its last part).
    Friend Function GetFolderPathOnly(ByVal PathName As String) As String
        Return IO.Path.GetDirectoryName(PathName.TrimEnd("\"c, "/"c))
    End Function

    ' The name of a database file, without its folder (and without its extension unless
    ' WithExtension).
    Friend Function GetDBName(ByVal FileName As String, ByVal WithExtension As Boolean) As String
        Dim Name As String = IO.Path.GetFileName(If(FileName, "").Replace("\", IO.Path.DirectorySeparatorChar))
        Return If(WithExtension, Name, IO.Path.GetFileNameWithoutExtension(Name))
    End Function

End Module
