''' <summary>
''' The text the program shows, looked up by its English wording. In English the key is the text.
''' A user language file gives other texts: one entry a line, the English key and its text
''' separated by a tab; a line "[name]" starts the entries of one LangGroupEnum group (or of one
''' OutputParamHeadingEnum heading), entries before any such line serve every group, and lines
''' starting with ";" are comments. In the text the placeholders xxxx, yyyy, zzzz, wwww, vvvv and
''' uuuu take the first to sixth parameter the caller passes.
''' </summary>
Friend Class Language

    ''' <summary>The output parameter tables whose phrases a language file can give.</summary>
    Friend Enum OutputParamHeadingEnum
        HeadingPipe
    End Enum

    ''' <summary>The language in use (a languageNames value); English is 0.</summary>
    Friend OutputLanguage As Integer
    ''' <summary>The user language file, kept in the INI file beside the language.</summary>
    Friend UserFileName As String = ""

    Private ReadOnly Placeholders As New Text.RegularExpressions.Regex("xxxx|yyyy|zzzz|wwww|vvvv|uuuu")
    ''' <summary>The texts of the user language file by section ("" for every group), then key.</summary>
    Private Texts As New Dictionary(Of String, Dictionary(Of String, String))

    ''' <summary>
    ''' Sets up the language. A user-specified language reads FileName; when it cannot be read,
    ''' English is used and, unless Quiet, the user is told so. Any language without texts of its
    ''' own here shows the English keys.
    ''' </summary>
    Friend Sub New(ByVal LanguageName As languageNames, ByVal Quiet As Boolean, ByVal FileName As String)
        OutputLanguage = LanguageName
        If LanguageName = languageNames.UserSpecified Then
            UserFileName = FileName
            If Not ReadUserFile(Quiet) Then OutputLanguage = languageNames.English
        End If
    End Sub

    ''' <summary>The text for Key in Group, with its placeholders replaced by P1 to P6.</summary>
    Friend Function GetLangString(ByVal Group As LangGroupEnum, ByVal Key As String, Optional ByVal P1 As String = "", Optional ByVal P2 As String = "",
                                  Optional ByVal P3 As String = "", Optional ByVal P4 As String = "", Optional ByVal P5 As String = "",
                                  Optional ByVal P6 As String = "") As String
        If Key Is Nothing Then Return ""
        Dim Text As String = Lookup(Group.ToString, Key)
        Dim Params() As String = {P1, P2, P3, P4, P5, P6}
        Return Placeholders.Replace(Text, Function(m) Params("xyzwvu".IndexOf(m.Value(0))))
    End Function

    ''' <summary>
    ''' Re-reads the user language file, so that the output tables just rebuilt and every text
    ''' looked up from now on show its current texts. Quiet keeps read errors from the user.
    ''' </summary>
    Friend Sub UpdateLanguage(ByVal OutputTablesRebuilt As Boolean, ByVal Quiet As Boolean)
        If OutputLanguage = languageNames.UserSpecified Then ReadUserFile(Quiet)
    End Sub

    ''' <summary>
    ''' Gives output parameter ID of Params the language file's text for Phrase under Heading, as its
    ''' name and column heading, and returns True; returns False (leaving the English to the caller)
    ''' when the file has no text for it.
    ''' </summary>
    Friend Function SetOutputParameterGroupPhrasesForSingleParameter(ByVal Heading As OutputParamHeadingEnum, ByVal Phrase As String, ByVal ID As Integer,
                                                                      ByVal Params As Object, ByVal SubHeading As String, ByVal Quiet As Boolean) As Boolean
        Dim Text As String = Lookup(Heading.ToString, Phrase)
        If Text = Phrase Then Return False
        With Params.Item(ID)
            .OutputCtrlName = Text
            .SetHeaderText(Text)
        End With
        Return True
    End Function

    Private Function Lookup(ByVal Section As String, ByVal Key As String) As String
        Dim Entries As Dictionary(Of String, String) = Nothing
        Dim Text As String = Nothing
        If Texts.TryGetValue(Section, Entries) AndAlso Entries.TryGetValue(Key, Text) Then Return Text
        If Texts.TryGetValue("", Entries) AndAlso Entries.TryGetValue(Key, Text) Then Return Text
        Return Key
    End Function

    Private Function ReadUserFile(ByVal Quiet As Boolean) As Boolean
        Texts = New Dictionary(Of String, Dictionary(Of String, String))
        Try
            Dim Section As String = ""
            Texts.Add(Section, New Dictionary(Of String, String))
            For Each Line In IO.File.ReadAllLines(UserFileName)
                If Line.StartsWith(";") Or Line.Trim = "" Then Continue For
                If Line.StartsWith("[") And Line.TrimEnd.EndsWith("]") Then
                    Section = Line.Trim.Trim("["c, "]"c)
                    If Not Texts.ContainsKey(Section) Then Texts.Add(Section, New Dictionary(Of String, String))
                ElseIf Line.Contains(vbTab) Then
                    Dim Parts() As String = Line.Split({vbTab}, 2, StringSplitOptions.None)
                    Texts(Section)(Parts(0)) = Parts(1)
                End If
            Next
            Return True
        Catch ex As Exception When TypeOf ex Is IO.IOException Or TypeOf ex Is UnauthorizedAccessException Or TypeOf ex Is ArgumentException
            If Not Quiet Then
                ShowMessage("The language file " & UserFileName & " could not be read (" & ex.Message & "). English is used.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return False
        End Try
    End Function

End Class
