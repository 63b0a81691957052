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
