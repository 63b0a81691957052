Imports System.Globalization
Imports System.Runtime.CompilerServices
Imports System.Text

''' <summary>
''' String helpers shared by the whole program: number text for display, units text, the
''' encodings that keep names and notes inside one comma separated model file field, and small
''' text edits. Members that need the program's globals are in CommonStrings.Globals.vb.
''' </summary>
Partial Friend Module CommonStrings

    ' Stands in for a comma inside a name and for a line break inside notes, so that neither
    ' splits a field or a line of the model file.
    Private Const FluidCommaCode As String = "~"
    Private Const NotesLineCode As String = "\n"

    ''' <summary>
    ''' The text of a value as the program shows and stores it: numbers in the culture's format
    ''' with every digit needed to read back the same value (CDecimalWrite turns it into file
    ''' text), enumerations as their number, True/False for flags.
    ''' </summary>
    Friend Function ToSTR(ByVal Value As Object) As String
        If Value Is Nothing OrElse IsDBNull(Value) Then Return ""
        If TypeOf Value Is String Then Return CStr(Value)
        If TypeOf Value Is Single Then Return CSng(Value).ToString("R", CultureInfo.CurrentCulture)
        If TypeOf Value Is Double Then Return CDbl(Value).ToString("R", CultureInfo.CurrentCulture)
        If TypeOf Value Is Boolean Then Return If(CBool(Value), "True", "False")
        If TypeOf Value Is [Enum] Then Return Convert.ToInt64(Value).ToString(CultureInfo.InvariantCulture)
        If TypeOf Value Is IFormattable Then Return DirectCast(Value, IFormattable).ToString(Nothing, CultureInfo.CurrentCulture)
        Return Value.ToString
    End Function

    <Extension()>
    Friend Function ToSTR(ByVal Value As Single) As String
        Return Value.ToString("R", CultureInfo.CurrentCulture)
    End Function

    ''' <summary>True when the units text names a unit (not blank and not "None").</summary>
    Friend Function UnitsExist(ByVal Units As String) As Boolean
        If String.IsNullOrWhiteSpace(Units) Then Return False
        Return Not String.Equals(Units.Trim, "None", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>True when the text holds nothing: blank, or the "None" that the model file writes
    ''' for an empty field (a pipe's loss string, a material, units), which its readers take as empty.</summary>
    Friend Function EmptyString(ByVal Text As String) As Boolean
        Return Not UnitsExist(Text)
    End Function

    ''' <summary>"(Text)"; blank text gives "" unless IncludeEmpty is set.</summary>
    Friend Function AddParen(ByVal Text As String, Optional ByVal IncludeEmpty As Boolean = False) As String
        If String.IsNullOrWhiteSpace(Text) AndAlso Not IncludeEmpty Then Return ""
        Return "(" & If(Text, "").Trim & ")"
    End Function

    ''' <summary>"[Text]"; blank text gives "" unless IncludeEmpty is set.</summary>
    Friend Function AddBrackets(ByVal Text As String, Optional ByVal IncludeEmpty As Boolean = False) As String
        If String.IsNullOrWhiteSpace(Text) AndAlso Not IncludeEmpty Then Return ""
        Return "[" & If(Text, "").Trim & "]"
    End Function

    <Extension()>
    Friend Function ToUpperAFT(ByVal Text As String) As String
        Return If(Text, "").ToUpperInvariant
    End Function

    Friend Function ToUpperRENVEVIA(ByVal Text As String) As String
        Return If(Text, "").ToUpperInvariant
    End Function

    <Extension()>
    Friend Function ToLowerAFT(ByVal Text As String) As String
        Return If(Text, "").ToLowerInvariant
    End Function

    ''' <summary>The text after the first Count characters ("" when there are no more).</summary>
    Friend Function RightX(ByVal Text As String, ByVal Count As Integer) As String
        If Text Is Nothing OrElse Count >= Text.Length Then Return ""
        Return Text.Substring(Math.Max(0, Count))
    End Function

    Friend Function RTrimX(ByVal Text As String) As String
        Return If(Text, "").TrimEnd
    End Function

    ''' <summary>
    ''' The number in VB's Standard format (thousands separators, two decimals); with
    ''' TrimZeros the zeros at the end of the decimals are dropped.
    ''' </summary>
    Friend Function FormatStandard(ByVal Value As Double, Optional ByVal TrimZeros As Boolean = False) As String
        Dim Text As String = Value.ToString("N2", CultureInfo.CurrentCulture)
        If TrimZeros Then Text = RemoveDecimalZeroes(Text, True)
        Return Text
    End Function

    ''' <summary>
    ''' Drops the zeros at the end of the decimals of number text, and the decimal separator too
    ''' when no decimals are left and RemoveSeparator is set. Exponents are kept.
    ''' </summary>
    Friend Function RemoveDecimalZeroes(ByVal Text As String, Optional ByVal RemoveSeparator As Boolean = True) As String
        If String.IsNullOrEmpty(Text) Then Return ""
        Dim Sep As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim ExpAt As Integer = Text.IndexOfAny({"E"c, "e"c})
        Dim Mantissa As String = If(ExpAt >= 0, Text.Substring(0, ExpAt), Text)
        Dim Exponent As String = If(ExpAt >= 0, Text.Substring(ExpAt), "")
        If Mantissa.Contains(Sep) Then
            Mantissa = Mantissa.TrimEnd("0"c)
            If RemoveSeparator AndAlso Mantissa.EndsWith(Sep) Then Mantissa = Mantissa.Substring(0, Mantissa.Length - Sep.Length)
        End If
        Return Mantissa & Exponent
    End Function

    ''' <summary>Drops thousands separators typed into number text.</summary>
    Friend Function StripThousandSep(ByVal Text As String) As String
        Return If(Text, "").Replace(CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator, "")
    End Function

    ''' <summary>A parameter name without its "Avg." (average) word.</summary>
    Friend Function StripAvg(ByVal Text As String) As String
        If Text Is Nothing Then Return ""
        Return Text.Replace(" Avg.", "").Replace("Avg. ", "").Replace("Avg.", "").Trim
    End Function

    ''' <summary>The text without any Character.</summary>
    Friend Function StripCharacter(ByVal Text As String, ByVal Character As String) As String
        If String.IsNullOrEmpty(Character) Then Return If(Text, "")
        Return If(Text, "").Replace(Character, "")
    End Function

    ''' <summary>A parameter name without its Avg., Max. and Min. words.</summary>
    Friend Function StripAvgMaxMinWords(ByVal Text As String) As String
        Dim Result As String = " " & If(Text, "") & " "
        For Each Word As String In {"Avg.", "Max.", "Min.", "Avg", "Max", "Min", "Average", "Maximum", "Minimum"}
            Result = Result.Replace(" " & Word & " ", " ")
        Next
        Return Result.Trim
    End Function

    ''' <summary>The text without a closing "(...)" part, e.g. "Water (Standard)" gives "Water".</summary>
    Friend Function RemoveEndParentheticalString(ByVal Text As String) As String
        If Text Is Nothing Then Return ""
        Dim Trimmed As String = Text.TrimEnd
        If Not Trimmed.EndsWith(")") Then Return Text
        Dim OpenAt As Integer = Trimmed.LastIndexOf("("c)
        If OpenAt < 0 Then Return Text
        Return Trimmed.Substring(0, OpenAt).TrimEnd
    End Function

    ''' <summary>Replaces every Find in Text by ReplaceWith, ignoring case when IgnoreCase is set.</summary>
    Friend Function ReplaceStringWithString(ByVal Text As String, ByVal Find As String, ByVal ReplaceWith As String, ByVal IgnoreCase As Boolean) As String
        If String.IsNullOrEmpty(Text) OrElse String.IsNullOrEmpty(Find) Then Return If(Text, "")
        If Not IgnoreCase Then Return Text.Replace(Find, If(ReplaceWith, ""))
        Return RegularExpressions.Regex.Replace(Text, RegularExpressions.Regex.Escape(Find), If(ReplaceWith, "").Replace("$", "$$"), RegularExpressions.RegexOptions.IgnoreCase)
    End Function

    Friend Function CountCharacterOccurence(ByVal Text As String, ByVal Character As String) As Integer
        If String.IsNullOrEmpty(Text) OrElse String.IsNullOrEmpty(Character) Then Return 0
        Return Text.Count(Function(c) c = Character(0))
    End Function

    ''' <summary>
    ''' The place (from 0) of occurrence N of Character in Text, counted from the start, or from
    ''' the end when N is negative (-1 the last); -1 when there is no such occurrence.
    ''' </summary>
    Friend Function FindNthCharacterOccurrence(ByVal Text As String, ByVal Character As String, ByVal N As Integer) As Integer
        If String.IsNullOrEmpty(Text) OrElse String.IsNullOrEmpty(Character) OrElse N = 0 Then Return -1
        Dim Position As Integer = If(N > 0, -1, Text.Length)
        For i As Integer = 1 To Math.Abs(N)
            Position = If(N > 0, Text.IndexOf(Character(0), Position + 1), If(Position > 0, Text.LastIndexOf(Character(0), Position - 1), -1))
            If Position < 0 Then Return -1
        Next
        Return Position
    End Function

    ''' <summary>The text with each line break replaced by a space.</summary>
    Friend Function Non_vbCrLf_String(ByVal Text As String) As String
        Return If(Text, "").Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")
    End Function

    ''' <summary>
    ''' Applies ChangeCode to Value: 21 sets it to NewValue, 22 appends NewValue, 23 removes
    ''' NewValue from it. Any other code gives chngerrChangeTypeInvalid (5) in ErrorCode.
    ''' </summary>
    Friend Sub ChangeStringValue(ByVal ChangeCode As Integer, ByVal NewValue As String, ByRef Value As String, ByRef ErrorCode As Integer)
        Select Case ChangeCode
            Case 21 : Value = NewValue
            Case 22 : Value &= NewValue
            Case 23 : Value = If(Value, "").Replace(If(NewValue, ""), "")
            Case Else : ErrorCode = 5
        End Select
    End Sub

    ''' <summary>
    ''' Text fit for a name: control characters (tabs, line breaks) and double quotes removed,
    ''' and any character of Remove as well; ends trimmed.
    ''' </summary>
    Friend Function Clean_String(ByVal Text As String, Optional ByVal Remove As String = Nothing) As String
        If Text Is Nothing Then Return ""
        Dim Result As New StringBuilder
        For Each c As Char In Text
            If Char.IsControl(c) OrElse c = """"c Then Continue For
            If Remove IsNot Nothing AndAlso Remove.IndexOf(c) >= 0 Then Continue For
            Result.Append(c)
        Next
        Return Result.ToString.Trim
    End Function

    ''' <summary>
    ''' A name made safe for a comma separated field: each comma becomes Replacement, or a code
    ''' that AddFluidComma turns back into a comma when Replacement is blank.
    ''' </summary>
    Friend Function RemoveFluidComma(ByVal Text As String, Optional ByVal Replacement As String = "", Optional ByVal TrimText As Boolean = True) As String
        Dim Result As String = If(Text, "").Replace(",", If(String.IsNullOrEmpty(Replacement), FluidCommaCode, Replacement))
        Return If(TrimText, Result.Trim, Result)
    End Function

    ''' <summary>The name as it was before RemoveFluidComma.</summary>
    Friend Function AddFluidComma(ByVal Text As String, Optional ByVal TrimText As Boolean = True) As String
        Dim Result As String = If(Text, "").Replace(FluidCommaCode, ",")
        Return If(TrimText, Result.Trim, Result)
    End Function

    ''' <summary>
    ''' Notes made to fit on one line: line breaks become Replacement, or a code that
    ''' AddNotesCRLF turns back into a line break when Replacement is blank.
    ''' </summary>
    Friend Function RemoveNotesCRLF(ByVal Text As String, Optional ByVal Replacement As String = "", Optional ByVal TrimText As Boolean = True) As String
        Dim Code As String = If(String.IsNullOrEmpty(Replacement), NotesLineCode, Replacement)
        Dim Result As String = If(Text, "").Replace(vbCrLf, Code).Replace(vbCr, Code).Replace(vbLf, Code)
        Return If(TrimText, Result.Trim, Result)
    End Function

    ''' <summary>Notes as they were before RemoveNotesCRLF (Code is the stand-in used there).</summary>
    Friend Function AddNotesCRLF(ByVal Text As String, Optional ByVal Code As String = "", Optional ByVal TrimText As Boolean = True) As String
        Dim Result As String = If(Text, "").Replace(If(String.IsNullOrEmpty(Code), NotesLineCode, Code), vbCrLf)
        Return If(TrimText, Result.Trim, Result)
    End Function

    ''' <summary>
    ''' The items each followed by a comma; with IncludeCount the number of items comes first,
    ''' as GetIntegerData reads such a list back.
    ''' </summary>
    Friend Function ConvertListToCommaSepString(ByVal Items As IEnumerable, Optional ByVal IncludeCount As Boolean = False) As String
        Dim Result As New StringBuilder
        Dim Count As Integer = 0
        If Items IsNot Nothing Then
            For Each Item As Object In Items
                Result.Append(CommonNumbers.CDecimalWrite(Item)).Append(",")
                Count += 1
            Next
        End If
        If IncludeCount Then Result.Insert(0, Count.ToString(CultureInfo.InvariantCulture) & ",")
        Return Result.ToString
    End Function

    ''' <summary>True when every comma separated field after the first StartField is blank.</summary>
    Friend Function AreAllFieldsNull(ByVal Text As String, Optional ByVal StartField As Integer = 0) As Boolean
        If String.IsNullOrEmpty(Text) Then Return True
        Dim Fields() As String = Text.Split(","c)
        For i As Integer = Math.Max(0, StartField) To Fields.Length - 1
            If Fields(i).Trim.Length > 0 Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Splits an Excel A1 reference ("$B$3" or "B3") into Row 3, Column 2 and the column
    ''' letters "B". A reference that cannot be read gives row and column 0.
    ''' </summary>
    Friend Sub ConvertExcelCellReferenceToRC(ByVal Reference As String, ByRef Row As Integer, ByRef Column As Integer, ByRef ColumnLetters As String)
        Row = 0 : Column = 0 : ColumnLetters = ""
        Dim Match = RegularExpressions.Regex.Match(If(Reference, "").Replace("$", "").Trim, "^([A-Za-z]+)([0-9]+)$")
        If Not Match.Success Then Exit Sub
        ColumnLetters = Match.Groups(1).Value.ToUpperInvariant
        For Each c As Char In ColumnLetters
            Column = Column * 26 + (AscW(c) - AscW("A"c) + 1)
        Next
        Row = Integer.Parse(Match.Groups(2).Value, CultureInfo.InvariantCulture)
    End Sub

    ''' <summary>The A1 reference of Row and Column, e.g. 3 and 28 give "AB3".</summary>
    Friend Function BuildExcelA1String(ByVal Row As Integer, ByVal Column As Integer) As String
        Dim Letters As String = ""
        Do While Column > 0
            Dim Digit As Integer = (Column - 1) Mod 26
            Letters = ChrW(AscW("A"c) + Digit) & Letters
            Column = (Column - 1) \ 26
        Loop
        Return Letters & Row.ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Prefix and the scenario path, shortened from the front to fit the status bar.</summary>
    Friend Function GetTrimmedScenarioName(ByVal ScenarioPath As String, ByVal Prefix As String) As String
        Const MaxLength As Integer = 80
        Dim Name As String = If(ScenarioPath, "")
        If Name.Length > MaxLength Then Name = "..." & Name.Substring(Name.Length - MaxLength + 3)
        Return If(Prefix, "") & Name
    End Function

End Module
