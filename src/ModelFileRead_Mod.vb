Imports System.IO
Imports System.Text

''' <summary>
''' Reading of model, INI and database files. A file holds sections: a heading line "[NAME]"
''' followed by lines "Key= value" up to a blank line or the next heading. LoadHeadingData
''' (files opened with FileOpen) and NEWLoadHeadingData (files opened with NewFileOpen) load a
''' section; GetInputLine then finds its keys. A value holds fields separated by commas (or
''' tabs), read in turn with GetStringData, GetIntegerData, GetSingleData and the like.
''' </summary>
Friend Module ModelFileRead_Mod

    ''' <summary>A file opened with NewFileOpen: its lines and the next line to read.</summary>
    Private Class OpenTextFile
        Friend Lines As String()
        Friend Position As Integer
    End Class

    Private ReadOnly NewFiles As New Dictionary(Of Integer, OpenTextFile)
    Private NextNewFileNumber As Integer = 1000

    ' The lines of the section loaded last
    Private SectionLines As New List(Of String)

    ' ---------------------------------------------------------------------------------------
    ' Files opened with NewFileOpen
    ' ---------------------------------------------------------------------------------------

    ''' <summary>A file number for NewFileOpen, apart from the numbers FreeFile hands out.</summary>
    Friend Function newFreeFile() As Integer
        Do While NewFiles.ContainsKey(NextNewFileNumber)
            NextNewFileNumber += 1
        Loop
        Return NextNewFileNumber
    End Function

    ''' <summary>
    ''' Opens FileName for reading under FileNumber. Returns "" or the reason the file could not
    ''' be opened. The mode, access and share arguments are those of FileOpen; the file is read
    ''' whole and shared for reading.
    ''' </summary>
    Friend Function NewFileOpen(ByVal FileNumber As Integer, ByVal FileName As String, Optional ByVal Mode As OpenMode = OpenMode.Input,
                                Optional ByVal Access As OpenAccess = OpenAccess.Default, Optional ByVal Share As OpenShare = OpenShare.Default,
                                Optional ByVal ShareAccess As OpenAccess = OpenAccess.Read) As String
        Try
            If Mode <> OpenMode.Input Then Return "Only reading is supported: " & FileName
            Dim Lines As New List(Of String)
            Using Stream As New FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite),
                  Reader As New StreamReader(Stream, Encoding.UTF8, True)
                Do
                    Dim Line As String = Reader.ReadLine
                    If Line Is Nothing Then Exit Do
                    Lines.Add(Line)
                Loop
            End Using
            NewFiles(FileNumber) = New OpenTextFile With {.Lines = Lines.ToArray, .Position = 0}
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>Closes the files (all files opened with NewFileOpen when none is given).</summary>
    Friend Sub NewFileClose(ByVal ParamArray FileNumbers() As Integer)
        If FileNumbers Is Nothing OrElse FileNumbers.Length = 0 Then
            NewFiles.Clear()
        Else
            For Each Number As Integer In FileNumbers
                NewFiles.Remove(Number)
            Next
        End If
    End Sub

    Friend Function NewEOF(ByVal FileNumber As Integer) As Boolean
        Dim OpenFile As OpenTextFile = Nothing
        Return Not NewFiles.TryGetValue(FileNumber, OpenFile) OrElse OpenFile.Position >= OpenFile.Lines.Length
    End Function

    ''' <summary>The next line of the file, or "" at its end.</summary>
    Friend Function NewLineInput(ByVal FileNumber As Integer) As String
        Dim Line As String = Nothing
        If ReadNextLine(FileNumber, Line) Then Return Line
        Return ""
    End Function

    ' ---------------------------------------------------------------------------------------
    ' Line access common to both kinds of file
    ' ---------------------------------------------------------------------------------------

    Private Function ReadNextLine(ByVal FileNumber As Integer, ByRef Line As String) As Boolean
        Dim OpenFile As OpenTextFile = Nothing
        If NewFiles.TryGetValue(FileNumber, OpenFile) Then
            If OpenFile.Position >= OpenFile.Lines.Length Then Return False
            Line = OpenFile.Lines(OpenFile.Position)
            OpenFile.Position += 1
            Return True
        End If
        If EOF(FileNumber) Then Return False
        Line = LineInput(FileNumber)
        Return True
    End Function

    ''' <summary>Puts back the line just read (files from NewFileOpen only).</summary>
    Private Sub UnreadLine(ByVal FileNumber As Integer)
        Dim OpenFile As OpenTextFile = Nothing
        If NewFiles.TryGetValue(FileNumber, OpenFile) AndAlso OpenFile.Position > 0 Then OpenFile.Position -= 1
    End Sub

    Private Sub Rewind(ByVal FileNumber As Integer)
        Dim OpenFile As OpenTextFile = Nothing
        If NewFiles.TryGetValue(FileNumber, OpenFile) Then
            OpenFile.Position = 0
        Else
            Seek(FileNumber, 1)
        End If
    End Sub

    Private Function IsHeading(ByVal Line As String) As Boolean
        Return Line IsNot Nothing AndAlso Line.TrimStart.StartsWith("[")
    End Function

    ''' <summary>
    ''' Moves the file to the line after Heading, looking from the current line on and then from
    ''' the start. ErrorFlag is 0 when found, else 1; a file read with FileOpen is then left at
    ''' its end, one from NewFileOpen where it was.
    ''' </summary>
    Friend Sub NEWFindHeading(ByVal FileNumber As Integer, ByVal Heading As String, ByRef ErrorFlag As Integer)
        Dim Target As String = If(Heading, "").Trim
        Dim OpenFile As OpenTextFile = Nothing
        Dim StartPosition As Integer = If(NewFiles.TryGetValue(FileNumber, OpenFile), OpenFile.Position, -1)
        ErrorFlag = 1
        Try
            For Pass As Integer = 1 To 2
                Dim Line As String = Nothing
                Do While ReadNextLine(FileNumber, Line)
                    If String.Equals(Line.Trim, Target, StringComparison.OrdinalIgnoreCase) Then ErrorFlag = 0 : Exit Sub
                Loop
                If Pass = 1 Then Rewind(FileNumber)
            Next
            ' Not found: a FileOpen file has been read to its end again
            If OpenFile IsNot Nothing Then OpenFile.Position = StartPosition
        Catch ex As Exception
            CommonFiles.WriteLog(ex)
        End Try
    End Sub

    Friend Sub FindHeading(ByVal FileNumber As Integer, ByVal Heading As String, ByRef ErrorFlag As Integer,
                           Optional ByVal LogMissing As Boolean = False, Optional ByVal FromStart As Boolean = False)
        If FromStart Then Rewind(FileNumber)
        NEWFindHeading(FileNumber, Heading, ErrorFlag)
        If ErrorFlag <> 0 AndAlso LogMissing Then CommonFiles.WriteLog("Heading not found: " & Heading)
    End Sub

    ''' <summary>
    ''' Loads the section under Heading for GetInputLine. NumLines gives the number of lines it
    ''' holds, 0 when the heading is missing. LogMissing logs a missing heading; FromStart looks
    ''' from the start of the file only.
    ''' </summary>
    Friend Sub LoadHeadingData(ByVal FileNumber As Integer, ByVal Heading As String, ByRef NumLines As Integer,
                               Optional ByVal LogMissing As Boolean = False, Optional ByVal FromStart As Boolean = False)
        Dim ErrorFlag As Integer
        SectionLines = New List(Of String)
        NumLines = 0
        FindHeading(FileNumber, Heading, ErrorFlag, LogMissing, FromStart)
        If ErrorFlag <> 0 Then Exit Sub
        Dim Line As String = Nothing
        Do While ReadNextLine(FileNumber, Line)
            If IsHeading(Line) Then UnreadLine(FileNumber) : Exit Do
            If Line.Trim.Length = 0 Then Exit Do
            SectionLines.Add(Line)
        Loop
        NumLines = SectionLines.Count
    End Sub

    ''' <summary>
    ''' LoadHeadingData for files opened with NewFileOpen. With KeepBlankLines the section runs
    ''' on past blank lines up to the next heading.
    ''' </summary>
    Friend Sub NEWLoadHeadingData(ByVal FileNumber As Integer, ByVal Heading As String, ByRef NumLines As Integer,
                                  Optional ByVal LogMissing As Boolean = False, Optional ByVal FromStart As Boolean = False,
                                  Optional ByVal KeepBlankLines As Boolean = False)
        Dim ErrorFlag As Integer
        SectionLines = New List(Of String)
        NumLines = 0
        FindHeading(FileNumber, Heading, ErrorFlag, LogMissing, FromStart)
        If ErrorFlag <> 0 Then Exit Sub
        Dim Line As String = Nothing
        Do While ReadNextLine(FileNumber, Line)
            If IsHeading(Line) Then UnreadLine(FileNumber) : Exit Do
            If Line.Trim.Length = 0 Then
                If KeepBlankLines Then Continue Do
                Exit Do
            End If
            SectionLines.Add(Line)
        Loop
        NumLines = SectionLines.Count
    End Sub

    ''' <summary>
    ''' Reads the next line, which must be "Key= count": Count gets the count and ErrorCode 0,
    ''' or ErrorCode 1 and the line is left for the next read.
    ''' </summary>
    Friend Sub NEWReadNumberOfItems(ByVal FileNumber As Integer, ByVal Key As String, ByRef Count As Integer, ByRef ErrorCode As Integer,
                                    Optional ByVal LogMissing As Boolean = False)
        Dim Value As Long
        NEWReadNumberOfItemsLong(FileNumber, Key, Value, ErrorCode)
        If ErrorCode = 0 Then Count = CInt(Value)
        If ErrorCode <> 0 AndAlso LogMissing Then CommonFiles.WriteLog("Missing " & Key)
    End Sub

    Friend Sub NEWReadNumberOfItemsLong(ByVal FileNumber As Integer, ByVal Key As String, ByRef Count As Long, ByRef ErrorCode As Integer)
        Dim Line As String = Nothing
        ErrorCode = 1
        Do While ReadNextLine(FileNumber, Line)
            If Line.Trim.Length = 0 Then Continue Do
            Dim LineKey As String = Nothing, Value As String = Nothing
            If SplitKeyLine(Line, LineKey, Value) AndAlso String.Equals(LineKey, Key.Trim, StringComparison.OrdinalIgnoreCase) Then
                Count = CommonNumbers.CLong(Value)
                ErrorCode = 0
            Else
                UnreadLine(FileNumber)
            End If
            Exit Do
        Loop
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' Keys of the loaded section
    ' ---------------------------------------------------------------------------------------

    Private Function SplitKeyLine(ByVal Line As String, ByRef Key As String, ByRef Value As String) As Boolean
        Dim EqualsAt As Integer = Line.IndexOf("="c)
        If EqualsAt < 0 Then Return False
        Key = Line.Substring(0, EqualsAt).Trim
        Value = Line.Substring(EqualsAt + 1).Trim
        Return True
    End Function

    ''' <summary>
    ''' Finds the line "Key= value" of the loaded section: LineNumber gets its place (from 1) and
    ''' Value the text after "=". A missing key gives LineNumber 0, leaves Value and puts the
    ''' key in ErrorLocation.
    ''' </summary>
    Friend Sub GetInputLine(ByVal Key As String, ByRef LineNumber As Integer, ByRef Value As String, ByRef ErrorLocation As String)
        Dim Target As String = If(Key, "").Trim
        ' The search starts after LineNumber (a line found before, such as a table's heading), so a
        ' key that repeats in the section's tables is the one of that table; then from the top.
        For Each First As Integer In {Math.Max(0, LineNumber), 0}
            For i As Integer = First To SectionLines.Count - 1
                Dim LineKey As String = Nothing, LineValue As String = Nothing
                If SplitKeyLine(SectionLines(i), LineKey, LineValue) AndAlso String.Equals(LineKey, Target, StringComparison.OrdinalIgnoreCase) Then
                    LineNumber = i + 1
                    Value = LineValue
                    Exit Sub
                End If
            Next
        Next
        LineNumber = 0
        ErrorLocation = Target
    End Sub

    ''' <summary>The keys and values of the loaded section.</summary>
    Friend Sub ReturnLinesStoredAsDictionary(ByVal Lines As Dictionary(Of String, String))
        For Each Line As String In SectionLines
            Dim Key As String = Nothing, Value As String = Nothing
            If SplitKeyLine(Line, Key, Value) AndAlso Not Lines.ContainsKey(Key) Then Lines.Add(Key, Value)
        Next
    End Sub

    ''' <summary>Makes the keys and values given the loaded section; NumLines gets their number.</summary>
    Friend Sub PutLinesStoredAsDictionary(ByRef NumLines As Integer, ByVal Lines As Dictionary(Of String, String))
        SectionLines = New List(Of String)
        If Lines IsNot Nothing Then
            For Each Pair As KeyValuePair(Of String, String) In Lines
                SectionLines.Add(Pair.Key & "= " & Pair.Value)
            Next
        End If
        NumLines = SectionLines.Count
    End Sub

    ''' <summary>
    ''' Splits "value, units" into the number and the units text. The callers put the key's name in
    ''' ErrorLocation first; it is cleared when the number reads, and left to name the key when not.
    ''' </summary>
    Friend Sub SplitValueAndUnits(ByVal Text As String, ByRef Value As Single, ByRef Units As String, ByRef ErrorLocation As String)
        Dim Source As String = If(Text, "")
        Dim CommaAt As Integer = Source.IndexOf(","c)
        Dim NotANumber As Boolean
        If CommaAt < 0 Then
            Value = CommonNumbers.CSingle(Source, NotANumber)
            Units = ""
        Else
            Value = CommonNumbers.CSingle(Source.Substring(0, CommaAt), NotANumber)
            Units = Source.Substring(CommaAt + 1).Trim
        End If
        If Not NotANumber Then ErrorLocation = ""
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' Fields of a value
    ' ---------------------------------------------------------------------------------------

    ''' <summary>
    ''' The next field of Source from position Position (1 is the first character): the text up
    ''' to the next comma or tab. Position moves past that separator. False when no field is
    ''' left. SepType names the separator of the callers' lists; commas and tabs end a field
    ''' whatever it is.
    ''' </summary>
    Private Function NextField(ByVal Source As String, ByRef Position As Integer, ByRef Field As String) As Boolean
        If Source Is Nothing OrElse Position > Source.Length Then Return False
        Dim Start As Integer = Math.Max(1, Position) - 1
        Dim EndAt As Integer = Source.IndexOfAny({","c, ControlChars.Tab}, Start)
        If EndAt < 0 Then EndAt = Source.Length
        Field = Source.Substring(Start, EndAt - Start)
        Position = EndAt + 2
        Return True
    End Function

    ''' <summary>ErrorFlag is 0 when a field was read, 1 when none was left.</summary>
    Friend Sub GetStringData(ByVal Source As String, ByRef Position As Integer, ByVal SepType As Integer, ByRef Value As String,
                             ByRef ErrorFlag As Integer, Optional ByVal TrimValue As Boolean = False)
        Dim Field As String = Nothing
        If Not NextField(Source, Position, Field) Then ErrorFlag = 1 : Exit Sub
        Value = If(TrimValue, Field.Trim, Field)
        ErrorFlag = 0
    End Sub

    ''' <summary>
    ''' Reads the next field as a number. ErrorFlag is 0 when read, 1 when no field was left and
    ''' 2 when it is not a number; a blank field keeps Value.
    ''' </summary>
    Private Function GetNumberField(ByVal Source As String, ByRef Position As Integer, ByRef Value As Double, ByRef ErrorFlag As Integer) As Boolean
        Dim Field As String = Nothing
        If Not NextField(Source, Position, Field) Then ErrorFlag = 1 : Return False
        ErrorFlag = 0
        If Field.Trim.Length = 0 Then Return False
        Dim NotANumber As Boolean
        Dim Number As Double = CommonNumbers.CDouble(Field, NotANumber)
        If NotANumber Then ErrorFlag = 2 : Return False
        Value = Number
        Return True
    End Function

    Friend Sub GetIntegerData(ByVal Source As String, ByRef Position As Integer, ByVal SepType As Integer, ByRef Value As Integer, ByRef ErrorFlag As Integer)
        Dim Number As Double
        If GetNumberField(Source, Position, Number, ErrorFlag) Then Value = CommonNumbers.CInteger(Number)
    End Sub

    Friend Sub GetSingleData(ByVal Source As String, ByRef Position As Integer, ByVal SepType As Integer, ByRef Value As Single, ByRef ErrorFlag As Integer)
        Dim Number As Double
        If GetNumberField(Source, Position, Number, ErrorFlag) Then Value = CommonNumbers.CSingle(Number)
    End Sub

    Friend Sub GetDoubleData(ByVal Source As String, ByRef Position As Integer, ByVal SepType As Integer, ByRef Value As Double, ByRef ErrorFlag As Integer)
        Dim Number As Double
        If GetNumberField(Source, Position, Number, ErrorFlag) Then Value = Number
    End Sub

    ''' <summary>
    ''' The fields from Position on for the Get...Array readers: at most Limit fields when Limit is
    ''' above 0, else all that are left.
    ''' </summary>
    Private Function ArrayFields(ByVal Source As String, ByRef Position As Integer, ByVal Limit As Integer) As List(Of String)
        Dim Fields As New List(Of String), Field As String = Nothing
        Position = Math.Max(1, Position)
        Do While (Limit <= 0 OrElse Fields.Count < Limit) AndAlso NextField(Source, Position, Field)
            Fields.Add(Field.Trim)
        Loop
        Return Fields
    End Function

    ''' <summary>
    ''' Reads whole numbers from Position on into Values(1), Values(2) ..., or from Values(0) when
    ''' Position is 0, as the scenario checklist flags (0 to 8) are read (the array grows as
    ''' needed). LastIndex going in limits the count when above 0; coming out it is the index of
    ''' the last value read. A blank field keeps its element (or sets 0 unless KeepBlanks);
    ''' blanks at the end are not counted. ErrorCode is 1 for a field that is not a number,
    ''' with ErrorLocation kept for the message.
    ''' </summary>
    Friend Sub GetIntArray(ByVal Source As String, ByRef Position As Integer, ByRef LastIndex As Integer, ByRef Values() As Integer,
                           ByRef ErrorCode As Integer, ByRef ErrorLocation As String, Optional ByVal KeepBlanks As Boolean = True)
        Dim Numbers() As Double = Nothing, First As Integer = If(Position = 0, 0, 1)
        GetNumberArray(Source, Position, LastIndex, Numbers, ErrorCode)
        If Values Is Nothing OrElse Values.Length <= LastIndex Then ReDim Preserve Values(LastIndex)
        For i As Integer = 1 To LastIndex
            If Not Double.IsNaN(Numbers(i)) Then Values(i - 1 + First) = CommonNumbers.CInteger(Numbers(i)) Else If Not KeepBlanks Then Values(i - 1 + First) = 0
        Next
    End Sub

    ''' <summary>GetIntArray for Single values (blank fields keep their element).</summary>
    Friend Sub GetSingleArray(ByVal Source As String, ByRef Position As Integer, ByRef LastIndex As Integer, ByRef Values() As Single,
                              ByRef ErrorCode As Integer, ByRef ErrorLocation As String)
        Dim Numbers() As Double = Nothing
        GetNumberArray(Source, Position, LastIndex, Numbers, ErrorCode)
        If Values Is Nothing OrElse Values.Length <= LastIndex Then ReDim Preserve Values(LastIndex)
        For i As Integer = 1 To LastIndex
            If Not Double.IsNaN(Numbers(i)) Then Values(i) = CommonNumbers.CSingle(Numbers(i))
        Next
    End Sub

    ''' <summary>GetIntArray for text fields (from Values(0) when Position is 0, as the preferred units are read); LastIndex gives the number of fields read.</summary>
    Friend Sub GetStringArray(ByVal Source As String, ByRef Position As Integer, ByRef LastIndex As Integer, ByRef Values() As String,
                              ByRef ErrorCode As Integer, ByRef ErrorLocation As String)
        Dim First As Integer = If(Position = 0, 0, 1)
        Dim Fields As List(Of String) = ArrayFields(Source, Position, LastIndex)
        ErrorCode = 0
        LastIndex = Fields.Count
        If Values Is Nothing OrElse Values.Length <= LastIndex Then ReDim Preserve Values(LastIndex)
        For i As Integer = 1 To LastIndex
            Values(i - 1 + First) = Fields(i - 1)
        Next
    End Sub

    ''' <summary>The numbers of the fields (NaN for blanks) from index 1, LastIndex the last one given.</summary>
    Private Sub GetNumberArray(ByVal Source As String, ByRef Position As Integer, ByRef LastIndex As Integer, ByRef Numbers() As Double, ByRef ErrorCode As Integer)
        Dim Fields As List(Of String) = ArrayFields(Source, Position, LastIndex)
        ReDim Numbers(Fields.Count)
        ErrorCode = 0
        LastIndex = 0
        For i As Integer = 1 To Fields.Count
            Numbers(i) = Double.NaN
            If Fields(i - 1).Length = 0 Then Continue For
            Dim NotANumber As Boolean
            Numbers(i) = CommonNumbers.CDouble(Fields(i - 1), NotANumber)
            If NotANumber Then ErrorCode = 1 : Numbers(i) = Double.NaN : Exit For
            LastIndex = i
        Next
    End Sub

    ''' <summary>True/False or a number (non-zero is True).</summary>
    Friend Sub GetBooleanData(ByVal Source As String, ByRef Position As Integer, ByVal SepType As Integer, ByRef Value As Boolean, ByRef ErrorFlag As Integer)
        Dim Field As String = Nothing
        If Not NextField(Source, Position, Field) Then ErrorFlag = 1 : Exit Sub
        ErrorFlag = 0
        If Field.Trim.Length > 0 Then Value = CommonNumbers.CBoolean(Field)
    End Sub

End Module
