Imports System.Globalization

''' <summary>
''' Number conversions and small numeric helpers shared by the whole program. Text read from
''' model and INI files carries a '.' decimal point whatever the culture; text typed by the user
''' carries the culture's own separator. The conversions here accept both.
''' </summary>
Partial Friend Module CommonNumbers

    Friend Enum ValidationDataType
        Int = 0
        [Integer] = 0
        Float = 1
        DoubleFloat = 2
    End Enum

    ' ---------------------------------------------------------------------------------------
    ' Text to number
    ' ---------------------------------------------------------------------------------------

    ''' <summary>
    ''' Parses file or user text. Text with only digits, sign, exponent and '.' is read with the
    ''' invariant culture (the file format); anything else with the current culture, then the
    ''' invariant one. Blank or unreadable text gives False and 0.
    ''' </summary>
    Private Function TryParseNumber(ByVal Value As Object, ByRef Result As Double) As Boolean
        Result = 0
        If Value Is Nothing OrElse IsDBNull(Value) Then Return False
        If TypeOf Value Is Boolean Then Result = If(CBool(Value), -1, 0) : Return True
        If Not TypeOf Value Is String AndAlso IsNumeric(Value) Then Result = Convert.ToDouble(Value, CultureInfo.InvariantCulture) : Return True
        Dim Text As String = CStr(Value).Trim
        If Text.Length = 0 Then Return False
        If Text.IndexOf(","c) < 0 AndAlso Double.TryParse(Text, NumberStyles.Float, CultureInfo.InvariantCulture, Result) Then Return True
        If Double.TryParse(Text, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.CurrentCulture, Result) Then Return True
        If Double.TryParse(Text, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.InvariantCulture, Result) Then Return True
        ' Old files and the VB6 era wrote True/False for flags
        Dim Flag As Boolean
        If Boolean.TryParse(Text, Flag) Then Result = If(Flag, -1, 0) : Return True
        Return False
    End Function

    ''' <summary>
    ''' Text (or a number) to a number: blank reads as 0; text that is not a number reads as 0
    ''' and sets NotANumber. The callers clear the flags they test before the call.
    ''' </summary>
    Friend Function CDouble(ByVal Value As Object, Optional ByRef NotANumber As Boolean = False, Optional ByRef OutOfRange As Boolean = False) As Double
        Dim Result As Double
        If TryParseNumber(Value, Result) Then Return Result
        If Value IsNot Nothing AndAlso Value.ToString.Trim.Length > 0 Then NotANumber = True
        Return 0
    End Function

    ''' <summary>CDouble for Single; a value beyond the Single range is clipped and sets OutOfRange.</summary>
    Friend Function CSingle(ByVal Value As Object, Optional ByRef NotANumber As Boolean = False, Optional ByRef OutOfRange As Boolean = False) As Single
        Dim Result As Double = CDouble(Value, NotANumber)
        If Math.Abs(Result) > Single.MaxValue Then OutOfRange = True : Return If(Result > 0, Single.MaxValue, -Single.MaxValue)
        Return CSng(Result)
    End Function

    ''' <summary>Rounds to the nearest whole number; beyond the Integer range it is clipped and sets NotANumber.</summary>
    Friend Function CInteger(ByVal Value As Object, Optional ByRef NotANumber As Boolean = False) As Integer
        Dim Result As Double = Math.Round(CDouble(Value, NotANumber), MidpointRounding.AwayFromZero)
        If Result > Integer.MaxValue OrElse Result < Integer.MinValue Then NotANumber = True : Return If(Result > 0, Integer.MaxValue, Integer.MinValue)
        Return CInt(Result)
    End Function

    Friend Function CLong(ByVal Value As Object, Optional ByRef NotANumber As Boolean = False) As Long
        Dim Result As Double = Math.Round(CDouble(Value, NotANumber), MidpointRounding.AwayFromZero)
        If Result >= Long.MaxValue OrElse Result <= Long.MinValue Then NotANumber = True : Return If(Result > 0, Long.MaxValue, Long.MinValue)
        Return CLng(Result)
    End Function

    ''' <summary>True, -1, 1 and any other non-zero number are True; False, 0 and blank are False.</summary>
    Friend Function CBoolean(ByVal Value As Object) As Boolean
        If Value Is Nothing OrElse IsDBNull(Value) Then Return False
        If TypeOf Value Is Boolean Then Return CBool(Value)
        Dim Text As String = Value.ToString.Trim
        Dim Flag As Boolean
        If Boolean.TryParse(Text, Flag) Then Return Flag
        Dim Number As Double
        Return TryParseNumber(Text, Number) AndAlso Number <> 0
    End Function

    ' ---------------------------------------------------------------------------------------
    ' Number to file text
    ' ---------------------------------------------------------------------------------------

    ''' <summary>
    ''' Gives the text of a number as the model file stores it, with '.' as the decimal point.
    ''' Numbers are written in full (round trip); text from ToSTR or CStr has the culture's
    ''' decimal separator replaced.
    ''' </summary>
    Friend Function CDecimalWrite(ByVal Value As Object) As String
        If Value Is Nothing OrElse IsDBNull(Value) Then Return ""
        If TypeOf Value Is Single Then Return CSng(Value).ToString("R", CultureInfo.InvariantCulture)
        If TypeOf Value Is Double Then Return CDbl(Value).ToString("R", CultureInfo.InvariantCulture)
        If TypeOf Value Is Boolean Then Return CBooleanWrite(Value)
        If TypeOf Value Is [Enum] Then Return Convert.ToInt64(Value).ToString(CultureInfo.InvariantCulture)
        If TypeOf Value Is IFormattable Then Return DirectCast(Value, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
        Dim Text As String = Value.ToString
        Dim Sep As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        If Sep <> "." Then Text = Text.Replace(Sep, ".")
        Return Text
    End Function

    ''' <summary>Turns file text with a '.' decimal point into text in the culture's format.</summary>
    Friend Function CDecimalRead(ByVal Value As Object) As String
        If Value Is Nothing Then Return ""
        Dim Text As String = Value.ToString.Trim
        Dim Sep As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        If Sep <> "." Then Text = Text.Replace(".", Sep)
        Return Text
    End Function

    ''' <summary>Booleans are stored as True or False.</summary>
    Friend Function CBooleanWrite(ByVal Value As Object) As String
        Return If(CBoolean(Value), "True", "False")
    End Function

    ' ---------------------------------------------------------------------------------------
    ' Number to display text
    ' ---------------------------------------------------------------------------------------

    ''' <summary>
    ''' Formats Value so that the largest magnitude of the range MaxValue..MinValue shows Digits
    ''' significant digits; every value of one column then gets the same number of decimals.
    ''' Very large or very small ranges use scientific notation. Digits below 1 gives the value
    ''' in full.
    ''' </summary>
    Friend Function FormattedNumber(ByVal Value As Double, ByVal MaxValue As Double, ByVal MinValue As Double, Optional ByVal Digits As Integer = -1) As String
        If Double.IsNaN(Value) OrElse Double.IsInfinity(Value) Then Return Value.ToString(CultureInfo.CurrentCulture)
        If Digits < 1 Then Return CSng(Value).ToString(CultureInfo.CurrentCulture)
        Dim Reference As Double = Math.Max(Math.Abs(MaxValue), Math.Abs(MinValue))
        If Reference = 0 Then Reference = Math.Abs(Value)
        If Reference = 0 Then Return (0.0).ToString("F" & (Digits - 1).ToString, CultureInfo.CurrentCulture)
        If Reference >= 10000000.0 OrElse Reference < 0.0001 Then Return ScientificNotation(Value, Digits)
        Dim WholeDigits As Integer = CInt(Math.Floor(Math.Log10(Reference))) + 1
        Dim Decimals As Integer = Math.Max(0, Math.Min(15, Digits - WholeDigits))
        Return Math.Round(Value, Decimals, MidpointRounding.AwayFromZero).ToString("F" & Decimals.ToString, CultureInfo.CurrentCulture)
    End Function

    ''' <summary>Scientific notation with Digits significant digits, e.g. 1.235E+04 for 4.</summary>
    Friend Function ScientificNotation(ByVal Value As Double, ByVal Digits As Integer) As String
        Dim Pattern As String = "0." & New String("0"c, Math.Max(0, Digits - 1)) & "E+00"
        Return Value.ToString(Pattern, CultureInfo.CurrentCulture)
    End Function

    ''' <summary>
    ''' Formats number text with SigDigits significant digits, but with no fewer than DecPlaces
    ''' decimals.
    ''' </summary>
    Friend Function FormatNum(ByVal Value As String, ByVal SigDigits As Integer, ByVal DecPlaces As Integer) As String
        Dim Number As Double = CDouble(Value)
        If Number = 0 Then Return (0.0).ToString("F" & Math.Max(0, DecPlaces).ToString, CultureInfo.CurrentCulture)
        Dim Decimals As Integer = SigDigits - (CInt(Math.Floor(Math.Log10(Math.Abs(Number)))) + 1)
        Decimals = Math.Max(Math.Max(0, DecPlaces), Math.Min(15, Decimals))
        Return Math.Round(Number, Decimals, MidpointRounding.AwayFromZero).ToString("F" & Decimals.ToString, CultureInfo.CurrentCulture)
    End Function

    ''' <summary>
    ''' Rounds Value to Digits significant digits. Direction 1 rounds up, -1 down and 0 to the
    ''' nearest (all away from or towards plus infinity).
    ''' </summary>
    Friend Function RoundNumber(ByVal Value As Double, ByVal Direction As Integer, ByVal Digits As Integer) As Double
        If Value = 0 OrElse Double.IsNaN(Value) OrElse Double.IsInfinity(Value) Then Return Value
        Dim Scale As Double = Math.Pow(10, Math.Max(1, Digits) - 1 - Math.Floor(Math.Log10(Math.Abs(Value))))
        Select Case Math.Sign(Direction)
            Case 1 : Return Math.Ceiling(Value * Scale) / Scale
            Case -1 : Return Math.Floor(Value * Scale) / Scale
            Case Else : Return Math.Round(Value * Scale, MidpointRounding.AwayFromZero) / Scale
        End Select
    End Function

    ' ---------------------------------------------------------------------------------------
    ' Comparing and rounding
    ' ---------------------------------------------------------------------------------------

    ''' <summary>
    ''' True when the two values agree to within RelFracErr (smaller over larger magnitude, 0.99999
    ''' allows a difference of 0.001 percent). Against zero the allowance 1 - RelFracErr is absolute.
    ''' </summary>
    Friend Function NearRealNumbers(ByVal Value1 As Double, ByVal Value2 As Double, Optional ByVal RelFracErr As Double = 0.99999) As Boolean
        If Value1 = Value2 Then Return True
        If Value1 = 0 OrElse Value2 = 0 Then Return Math.Abs(Value1 - Value2) <= 1 - RelFracErr
        If Math.Sign(Value1) <> Math.Sign(Value2) Then Return False
        Return Math.Min(Math.Abs(Value1), Math.Abs(Value2)) / Math.Max(Math.Abs(Value1), Math.Abs(Value2)) >= RelFracErr
    End Function

    ''' <summary>Nearest whole number (halves away from zero), clipped to the Long range.</summary>
    Friend Function NearLong(ByVal Value As Double, Optional ByVal LogOverflow As Boolean = False) As Long
        If Double.IsNaN(Value) Then Return 0
        If Value >= Long.MaxValue OrElse Value <= Long.MinValue Then
            If LogOverflow Then CommonFiles.WriteLog("NearLong overflow: " & Value.ToString(CultureInfo.InvariantCulture))
            Return If(Value > 0, Long.MaxValue, Long.MinValue)
        End If
        Return CLng(Math.Round(Value, MidpointRounding.AwayFromZero))
    End Function

    Friend Function NearInteger(ByVal Value As Double, Optional ByVal LogOverflow As Boolean = False) As Integer
        Dim Result As Long = NearLong(Value, LogOverflow)
        If Result > Integer.MaxValue OrElse Result < Integer.MinValue Then
            If LogOverflow Then CommonFiles.WriteLog("NearInteger overflow: " & Value.ToString(CultureInfo.InvariantCulture))
            Return If(Result > 0, Integer.MaxValue, Integer.MinValue)
        End If
        Return CInt(Result)
    End Function

    Friend Function IsEvenNumber(ByVal Value As Long) As Boolean
        Return Value Mod 2 = 0
    End Function

    Friend Function IsValidDouble(ByVal Value As Double) As Boolean
        Return Not (Double.IsNaN(Value) OrElse Double.IsInfinity(Value))
    End Function

    ''' <summary>
    ''' Checks user text against a range. Blank or non-numeric text, or text that is not whole
    ''' for the Integer type, fails. Each limit is inclusive when its flag is set.
    ''' </summary>
    Friend Function ValueOK(ByVal Text As String, ByVal MinValue As Double, Optional ByVal MinInclusive As Boolean = True,
                            Optional ByVal MaxValue As Double = Double.MaxValue, Optional ByVal MaxInclusive As Boolean = True,
                            Optional ByVal DataType As ValidationDataType = ValidationDataType.Float) As Boolean
        Dim Number As Double
        If Text Is Nothing OrElse Not TryParseNumber(Text, Number) Then Return False
        If DataType = ValidationDataType.Int AndAlso Number <> Math.Floor(Number) Then Return False
        If If(MinInclusive, Number < MinValue, Number <= MinValue) Then Return False
        If If(MaxInclusive, Number > MaxValue, Number >= MaxValue) Then Return False
        Return True
    End Function

    ' ---------------------------------------------------------------------------------------
    ' Small arithmetic
    ' ---------------------------------------------------------------------------------------

    Friend Function Maximum(ByVal Value1 As Double, ByVal Value2 As Double) As Double
        Return Math.Max(Value1, Value2)
    End Function

    Friend Function Minimum(ByVal Value1 As Double, ByVal Value2 As Double) As Double
        Return Math.Min(Value1, Value2)
    End Function

    Friend Function Avg_D(ByVal Value1 As Double, ByVal Value2 As Double) As Double
        Return (Value1 + Value2) / 2.0
    End Function

    Friend Function Avg_S(ByVal Value1 As Single, ByVal Value2 As Single) As Single
        Return (Value1 + Value2) / 2.0F
    End Function

    ''' <summary>
    ''' Where the line through (X1, Y1) and (X2, Y2) crosses the line through (X3, Y3) and
    ''' (X4, Y4); parallel lines give the middle of the four points.
    ''' </summary>
    Friend Sub InterpolateTwoLineIntersection(ByVal X1 As Double, ByVal X2 As Double, ByVal X3 As Double, ByVal X4 As Double,
                                              ByVal Y1 As Double, ByVal Y2 As Double, ByVal Y3 As Double, ByVal Y4 As Double,
                                              ByRef X As Double, ByRef Y As Double)
        Dim Denominator As Double = (X1 - X2) * (Y3 - Y4) - (Y1 - Y2) * (X3 - X4)
        If Denominator = 0 Then
            X = (X1 + X2 + X3 + X4) / 4 : Y = (Y1 + Y2 + Y3 + Y4) / 4
            Exit Sub
        End If
        Dim A As Double = X1 * Y2 - Y1 * X2, B As Double = X3 * Y4 - Y3 * X4
        X = (A * (X3 - X4) - (X1 - X2) * B) / Denominator
        Y = (A * (Y3 - Y4) - (Y1 - Y2) * B) / Denominator
    End Sub

    ''' <summary>Square root that gives 0 for a negative argument rather than NaN.</summary>
    Friend Function Sqrt(ByVal Value As Double) As Double
        If Value <= 0 Then Return 0
        Return Math.Sqrt(Value)
    End Function

    Friend Function log10(ByVal Value As Double) As Double
        Return Math.Log10(Value)
    End Function

    ''' <summary>1 or -1; zero counts as positive when ZeroIsPositive is set, else gives 0.</summary>
    Friend Function Sign(ByVal Value As Double, Optional ByVal ZeroIsPositive As Boolean = False) As Integer
        If Value > 0 Then Return 1
        If Value < 0 Then Return -1
        Return If(ZeroIsPositive, 1, 0)
    End Function

    ''' <summary>Angle of the point (X, Y) in radians, from -pi to pi.</summary>
    Friend Function ATAN2(ByVal Y As Double, ByVal X As Double) As Double
        Return Math.Atan2(Y, X)
    End Function

    ''' <summary>Remainder of Value over Divisor, always in 0 to Divisor (for a positive Divisor).</summary>
    Friend Function Remainder(ByVal Value As Double, ByVal Divisor As Double) As Double
        If Divisor = 0 Then Return Value
        Dim Result As Double = Value - Divisor * Math.Floor(Value / Divisor)
        Return Result
    End Function

    Friend Sub Incr(ByRef Value As Integer)
        Value += 1
    End Sub

    Friend Sub SwapIntegers(ByRef Value1 As Integer, ByRef Value2 As Integer)
        Dim Temp As Integer = Value1
        Value1 = Value2
        Value2 = Temp
    End Sub

    Friend Sub SwapSingle(ByRef Value1 As Single, ByRef Value2 As Single)
        Dim Temp As Single = Value1
        Value1 = Value2
        Value2 = Temp
    End Sub

    ''' <summary>Bit Position (1 is the lowest bit) of Value, as 0 or 1.</summary>
    Friend Function GetBit(ByVal Position As Integer, ByVal Value As Long) As Integer
        If Position < 1 OrElse Position > 63 Then Return 0
        Return CInt((Value >> (Position - 1)) And 1L)
    End Function

    ''' <summary>Sets bit Position (1 is the lowest bit) of Value to BitValue (0 or 1).</summary>
    Friend Sub PutBit(ByVal BitValue As Integer, ByVal Position As Integer, ByRef Value As Integer)
        If Position < 1 OrElse Position > 32 Then Exit Sub
        Dim Mask As Integer = 1 << (Position - 1)
        If BitValue <> 0 Then Value = Value Or Mask Else Value = Value And Not Mask
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' Global change of a value (ComponentData.ChangeCodeEnum, ChangeObjErrorEnum codes)
    ' ---------------------------------------------------------------------------------------

    ''' <summary>
    ''' Applies ChangeCode to Value: 1 (or 11) sets it to NewValue, 2 (or 12) adds NewValue, 3 adds
    ''' NewValue percent. Any other code gives chngerrChangeTypeInvalid (5) in ErrorCode.
    ''' </summary>
    Friend Sub ChangeSingleValue(ByVal ChangeCode As Integer, ByVal NewValue As Single, ByRef Value As Single, ByRef ErrorCode As Integer)
        Select Case ChangeCode
            Case 1, 11 : Value = NewValue
            Case 2, 12 : Value += NewValue
            Case 3 : Value *= (1.0F + NewValue / 100.0F)
            Case Else : ErrorCode = 5
        End Select
    End Sub

    Friend Sub ChangeIntegerValue(ByVal ChangeCode As Integer, ByVal NewValue As Integer, ByRef Value As Integer, ByRef ErrorCode As Integer)
        Select Case ChangeCode
            Case 1, 11 : Value = NewValue
            Case 2, 12 : Value += NewValue
            Case Else : ErrorCode = 5
        End Select
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' Arrays (data arrays are used from index 1 up, index 0 is unused)
    ' ---------------------------------------------------------------------------------------

    ''' <summary>
    ''' Largest and smallest absolute values of Values(1 to Count). Special output flags (at or
    ''' below GetSpecialOutputFlags(0, True)) are not numbers and are passed over.
    ''' </summary>
    Friend Sub Find_MaxMin_AbsoluteValues_In_Array(ByVal Values As Array, ByVal Count As Integer, ByRef MaxValue As Double, ByRef MinValue As Double)
        Dim First As Boolean = True
        MaxValue = 0 : MinValue = 0
        If Values Is Nothing Then Exit Sub
        For i As Integer = 1 To Math.Min(Count, Values.GetUpperBound(0))
            If CDbl(Values.GetValue(i)) <= GetSpecialOutputFlags(0, True) Then Continue For
            Dim Magnitude As Double = Math.Abs(CDbl(Values.GetValue(i)))
            If First OrElse Magnitude > MaxValue Then MaxValue = Magnitude
            If First OrElse Magnitude < MinValue Then MinValue = Magnitude
            First = False
        Next
    End Sub

    ''' <summary>
    ''' Largest (MaxMinFlag 1, MaxMinEnum.MaxFlag) or smallest (0, MinFlag) element from index 1
    ''' on; Index receives its position.
    ''' </summary>
    Friend Function MaxMinSet(ByVal Values As Array, ByVal MaxMinFlag As Integer, Optional ByRef Index As Integer = 0) As Double
        Index = 0
        If Values Is Nothing OrElse Values.Length = 0 Then Return 0
        Dim Low As Integer = Math.Min(1, Values.GetUpperBound(0))
        Dim Result As Double = CDbl(Values.GetValue(Low))
        Index = Low
        For i As Integer = Low + 1 To Values.GetUpperBound(0)
            Dim Value As Double = CDbl(Values.GetValue(i))
            If If(MaxMinFlag = 1, Value > Result, Value < Result) Then Result = Value : Index = i
        Next
        Return Result
    End Function

    ''' <summary>True when both arrays have the same length and equal elements.</summary>
    Friend Function CompareArrays(ByVal Array1 As Array, ByVal Array2 As Array) As Boolean
        If Array1 Is Nothing OrElse Array2 Is Nothing Then Return Array1 Is Array2
        If Array1.Length <> Array2.Length Then Return False
        For i As Integer = 0 To Array1.Length - 1
            If Not Object.Equals(Array1.GetValue(Array1.GetLowerBound(0) + i), Array2.GetValue(Array2.GetLowerBound(0) + i)) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Index of the first of Values(1 to Count) at or above Value (the table is ascending, or
    ''' descending when Descending is set), so that Index - 1 and Index bracket Value. Values
    ''' outside the table give 1 or Count.
    ''' </summary>
    Friend Function FindIndexJustAfterSingle(ByVal Value As Double, ByVal Values As Array, ByVal Count As Integer, ByVal Descending As Boolean) As Integer
        Count = Math.Min(Count, Values.GetUpperBound(0))
        For i As Integer = 1 To Count
            Dim Item As Double = CDbl(Values.GetValue(i))
            If If(Descending, Item <= Value, Item >= Value) Then Return Math.Max(i, 1)
        Next
        Return Count
    End Function

    Friend Function FindIndexJustAfterInteger(ByVal Value As Double, ByVal Values As Array, ByVal Count As Integer, ByVal Descending As Boolean) As Integer
        Return FindIndexJustAfterSingle(Value, Values, Count, Descending)
    End Function

    ''' <summary>True when Values(1 to Count) all equal Value.</summary>
    Friend Function IsBoolArrayAll(ByVal Value As Boolean, ByVal Values() As Boolean, ByVal Count As Integer) As Boolean
        If Values Is Nothing Then Return Count < 1
        For i As Integer = 1 To Math.Min(Count, Values.Length - 1)
            If Values(i) <> Value Then Return False
        Next
        Return True
    End Function

    ''' <summary>The whole numbers of comma separated text; blank fields (a trailing comma) are skipped.</summary>
    Friend Function ReadCSVDataToIntList(ByVal Text As String, Optional ByVal SkipBlanks As Boolean = True) As List(Of Integer)
        Dim Result As New List(Of Integer)
        For Each Field As String In If(Text, "").Split(","c)
            If Field.Trim.Length = 0 AndAlso SkipBlanks Then Continue For
            Result.Add(CInteger(Field))
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Splits Items into at most NumBins lists of about equal total size (Size of each item),
    ''' largest items first, each into the list with the smallest total so far. Lists are made
    ''' only while they hold at least MinPerBin items; KeepOrder sorts each list back into the
    ''' original order.
    ''' </summary>
    Friend Function MultiFit(Of T)(ByVal Items As IEnumerable(Of T), ByVal Size As Func(Of T, Integer), ByVal NumBins As Integer,
                                   ByVal MinPerBin As Integer, ByVal KeepOrder As Boolean) As List(Of List(Of T))
        Dim Indexed = Items.Select(Function(Item, Position) New With {Item, Position}).ToList()
        Dim Bins As Integer = Math.Max(1, Math.Min(NumBins, If(MinPerBin > 0, Math.Max(1, Indexed.Count \ MinPerBin), NumBins)))
        Dim Result As New List(Of List(Of T))
        Dim Positions As New List(Of List(Of Integer))
        Dim Totals(Bins - 1) As Long
        For b As Integer = 0 To Bins - 1
            Result.Add(New List(Of T)) : Positions.Add(New List(Of Integer))
        Next
        For Each Entry In Indexed.OrderByDescending(Function(x) Size(x.Item))
            Dim Smallest As Integer = Array.IndexOf(Totals, Totals.Min())
            Result(Smallest).Add(Entry.Item) : Positions(Smallest).Add(Entry.Position)
            Totals(Smallest) += Size(Entry.Item)
        Next
        If KeepOrder Then
            For b As Integer = 0 To Bins - 1
                Dim Order = Positions(b).ToArray()
                Dim ItemsInBin = Result(b).ToArray()
                Array.Sort(Order, ItemsInBin)
                Result(b) = ItemsInBin.ToList()
            Next
        End If
        Return Result.Where(Function(Bin) Bin.Count > 0).ToList()
    End Function

    ' ---------------------------------------------------------------------------------------
    ' Interpolation, lines and curve fits
    ' ---------------------------------------------------------------------------------------

    ''' <summary>Linear interpolation of Y at X between (X1, Y1) and (X2, Y2).</summary>
    Friend Function Interpolate_Y(ByVal X As Double, ByVal X1 As Double, ByVal X2 As Double, ByVal Y1 As Double, ByVal Y2 As Double) As Double
        If X2 = X1 Then Return Y1
        Return Y1 + (X - X1) * (Y2 - Y1) / (X2 - X1)
    End Function

    Friend Function Interpolate_Y_Variant(ByVal X As Object, ByVal X1 As Object, ByVal X2 As Object, ByVal Y1 As Object, ByVal Y2 As Object) As Double
        Return Interpolate_Y(CDbl(X), CDbl(X1), CDbl(X2), CDbl(Y1), CDbl(Y2))
    End Function

    ''' <summary>
    ''' Quadratic (Lagrange) interpolation of Y at X through (X1, Y1), (X2, Y2) and (X3, Y3).
    ''' Coinciding X values fall back to a straight line.
    ''' </summary>
    Friend Function Interpolate_Quadratic(ByVal X As Double, ByVal X1 As Double, ByVal X2 As Double, ByVal X3 As Double,
                                          ByVal Y1 As Double, ByVal Y2 As Double, ByVal Y3 As Double) As Double
        If X1 = X2 OrElse X2 = X3 Then Return Interpolate_Y(X, X1, X3, Y1, Y3)
        If X1 = X3 Then Return Interpolate_Y(X, X1, X2, Y1, Y2)
        Return Y1 * (X - X2) * (X - X3) / ((X1 - X2) * (X1 - X3)) +
               Y2 * (X - X1) * (X - X3) / ((X2 - X1) * (X2 - X3)) +
               Y3 * (X - X1) * (X - X2) / ((X3 - X1) * (X3 - X2))
    End Function

    ''' <summary>Slope and intercept of the line through (X1, Y1) and (X2, Y2).</summary>
    Friend Sub GetStraightLineEqn(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByRef Slope As Double, ByRef Intercept As Double)
        If X2 = X1 Then
            Slope = 0
            Intercept = Y1
        Else
            Slope = (Y2 - Y1) / (X2 - X1)
            Intercept = Y1 - Slope * X1
        End If
    End Sub

    ''' <summary>
    ''' Least squares polynomial of order Order through the points (X(i), Y(i)), i = 1 to
    ''' NumPoints: C(0) + C(1)*X + ... + C(Order)*X^Order. The order is reduced to NumPoints - 1
    ''' when there are too few points.
    ''' </summary>
    Friend Sub PolyCurveFit(ByVal X As Array, ByVal Y As Array, ByVal NumPoints As Integer, ByVal Order As Integer, ByRef C As Single())
        Dim Result() As Double = FitPolynomial(X, Y, NumPoints, Order)
        If C Is Nothing OrElse C.Length < Order + 1 Then ReDim Preserve C(Order)
        For i As Integer = 0 To C.GetUpperBound(0)
            C(i) = If(i < Result.Length, CSng(Result(i)), 0)
        Next
    End Sub

    Friend Sub PolyCurveFit(ByVal X As Array, ByVal Y As Array, ByVal NumPoints As Integer, ByVal Order As Integer, ByRef C As Double())
        Dim Result() As Double = FitPolynomial(X, Y, NumPoints, Order)
        If C Is Nothing OrElse C.Length < Order + 1 Then ReDim Preserve C(Order)
        For i As Integer = 0 To C.GetUpperBound(0)
            C(i) = If(i < Result.Length, Result(i), 0)
        Next
    End Sub

    Private Function FitPolynomial(ByVal X As Array, ByVal Y As Array, ByVal NumPoints As Integer, ByVal Order As Integer) As Double()
        Dim Last As Integer = Math.Min(NumPoints, Math.Min(X.GetUpperBound(0), Y.GetUpperBound(0)))
        Dim First As Integer = If(Last >= NumPoints AndAlso NumPoints > 0, 1, 0)
        Dim Count As Integer = Last - First + 1
        Dim Used As Integer = Math.Max(0, Math.Min(Order, Count - 1))
        Dim N As Integer = Used + 1
        Dim A(N - 1, N) As Double
        For p As Integer = First To Last
            Dim XValue As Double = CDbl(X.GetValue(p)), YValue As Double = CDbl(Y.GetValue(p))
            Dim Powers(2 * Used) As Double
            Powers(0) = 1
            For k As Integer = 1 To 2 * Used
                Powers(k) = Powers(k - 1) * XValue
            Next
            For r As Integer = 0 To Used
                For k As Integer = 0 To Used
                    A(r, k) += Powers(r + k)
                Next
                A(r, N) += Powers(r) * YValue
            Next
        Next
        Dim Result(Order) As Double
        If Count <= 0 Then Return Result
        Dim Solved() As Double = SolveLinear(A, N)
        For i As Integer = 0 To Used
            Result(i) = Solved(i)
        Next
        Return Result
    End Function

    ''' <summary>Gauss elimination with partial pivoting on the augmented N x (N+1) matrix.</summary>
    Private Function SolveLinear(ByVal A As Double(,), ByVal N As Integer) As Double()
        For Col As Integer = 0 To N - 1
            Dim Pivot As Integer = Col
            For r As Integer = Col + 1 To N - 1
                If Math.Abs(A(r, Col)) > Math.Abs(A(Pivot, Col)) Then Pivot = r
            Next
            If Pivot <> Col Then
                For k As Integer = 0 To N
                    Dim Temp As Double = A(Col, k) : A(Col, k) = A(Pivot, k) : A(Pivot, k) = Temp
                Next
            End If
            If A(Col, Col) = 0 Then Continue For
            For r As Integer = 0 To N - 1
                If r <> Col AndAlso A(r, Col) <> 0 Then
                    Dim Factor As Double = A(r, Col) / A(Col, Col)
                    For k As Integer = Col To N
                        A(r, k) -= Factor * A(Col, k)
                    Next
                End If
            Next
        Next
        Dim Result(N - 1) As Double
        For i As Integer = 0 To N - 1
            If A(i, i) <> 0 Then Result(i) = A(i, N) / A(i, i)
        Next
        Return Result
    End Function

    ' ---------------------------------------------------------------------------------------
    ' Polynomial roots
    ' ---------------------------------------------------------------------------------------

    Private Function PolyValue(ByVal C As Single(), ByVal Order As Integer, ByVal X As Double) As Double
        Dim Result As Double = 0
        For i As Integer = Order To 0 Step -1
            Result = Result * X + C(i)
        Next
        Return Result
    End Function

    Private Function PolySlope(ByVal C As Single(), ByVal Order As Integer, ByVal X As Double) As Double
        Dim Result As Double = 0
        For i As Integer = Order To 1 Step -1
            Result = Result * X + i * C(i)
        Next
        Return Result
    End Function

    ''' <summary>Real roots of C(0) + C(1)*X + ... + C(Order)*X^Order, each once, ascending.</summary>
    Private Function RealRoots(ByVal C As Single(), ByVal Order As Integer, ByRef Imaginary As Boolean) As List(Of Double)
        Dim Roots As New List(Of Double)
        Imaginary = False
        Do While Order > 0 AndAlso C(Order) = 0
            Order -= 1
        Loop
        Select Case Order
            Case 0
            Case 1
                Roots.Add(-C(0) / CDbl(C(1)))
            Case 2
                Dim Disc As Double = CDbl(C(1)) * C(1) - 4.0 * C(2) * C(0)
                If Disc < 0 Then
                    Imaginary = True
                Else
                    ' The form with the larger denominator keeps precision for both roots
                    Dim Q As Double = -0.5 * (C(1) + If(C(1) >= 0, 1, -1) * Math.Sqrt(Disc))
                    If Q <> 0 Then Roots.Add(C(0) / Q)
                    Roots.Add(Q / C(2))
                End If
            Case Else
                ' Roots lie inside the Cauchy bound; scan for sign changes and refine by bisection
                Dim Bound As Double = 0
                For i As Integer = 0 To Order - 1
                    Bound = Math.Max(Bound, Math.Abs(C(i) / CDbl(C(Order))))
                Next
                Bound += 1
                Const Steps As Integer = 2000
                Dim X0 As Double = -Bound, F0 As Double = PolyValue(C, Order, X0)
                For s As Integer = 1 To Steps
                    Dim X1 As Double = -Bound + 2 * Bound * s / Steps, F1 As Double = PolyValue(C, Order, X1)
                    If F0 = 0 Then
                        Roots.Add(X0)
                    ElseIf F0 * F1 < 0 Then
                        Dim Lo As Double = X0, Hi As Double = X1, FLo As Double = F0
                        For k As Integer = 1 To 100
                            Dim Mid As Double = (Lo + Hi) / 2, FMid As Double = PolyValue(C, Order, Mid)
                            If FLo * FMid <= 0 Then Hi = Mid Else Lo = Mid : FLo = FMid
                        Next
                        Roots.Add((Lo + Hi) / 2)
                    End If
                    X0 = X1 : F0 = F1
                Next
                If Roots.Count = 0 AndAlso Order Mod 2 = 0 Then Imaginary = True
        End Select
        Roots.Sort()
        Return Roots
    End Function

    ''' <summary>
    ''' Finds a real root of the polynomial C(0) + C(1)*X + ... + C(Order)*X^Order. PositiveOnly and
    ''' NegativeOnly limit the roots accepted. With AllRoots set every real root is found and the
    ''' accepted one closest to Guess is returned; otherwise a Newton iteration runs from Guess to
    ''' the tolerance Tolerance. Returns a Common_Mod.rootEnum code; 5 and above give a usable
    ''' root in Root.
    ''' </summary>
    Friend Function FindRoot(ByVal C As Single(), ByVal Order As Integer, ByRef Root As Single, ByVal Guess As Double,
                             ByVal PositiveOnly As Boolean, ByVal NegativeOnly As Boolean, ByVal AllRoots As Boolean, ByVal Tolerance As Double) As Integer
        Try
            If C Is Nothing OrElse Order < 1 OrElse Order > C.GetUpperBound(0) Then Return Common_Mod.rootEnum.RootError
            Dim Imaginary As Boolean
            If Not AllRoots Then
                Dim X As Double = Guess
                For k As Integer = 1 To 200
                    Dim Slope As Double = PolySlope(C, Order, X)
                    If Slope = 0 Then Exit For
                    Dim XNew As Double = X - PolyValue(C, Order, X) / Slope
                    If Math.Abs(XNew - X) <= Tolerance * Math.Max(1, Math.Abs(XNew)) Then
                        X = XNew
                        If (PositiveOnly AndAlso X < 0) OrElse (NegativeOnly AndAlso X > 0) Then Return Common_Mod.rootEnum.RootUniqueUnsatisfactory
                        Root = CSng(X)
                        Return Common_Mod.rootEnum.RootUnique
                    End If
                    X = XNew
                Next
                ' No convergence: fall back to the full search
            End If
            Dim Roots As List(Of Double) = RealRoots(C, Order, Imaginary)
            If Roots.Count = 0 Then Return If(Imaginary, Common_Mod.rootEnum.RootImaginary, Common_Mod.rootEnum.rootNone)
            Dim Accepted As List(Of Double) = Roots.Where(Function(r) Not ((PositiveOnly AndAlso r < 0) OrElse (NegativeOnly AndAlso r > 0))).ToList()
            If Accepted.Count = 0 Then
                Return If(Roots.Count > 1, Common_Mod.rootEnum.RootMultipleUnsatisfactory, Common_Mod.rootEnum.RootUniqueUnsatisfactory)
            End If
            Dim Best As Double = Accepted.OrderBy(Function(r) Math.Abs(r - Guess)).First()
            Root = CSng(Best)
            Return If(Accepted.Count > 1, Common_Mod.rootEnum.RootMultiple, Common_Mod.rootEnum.RootUnique)
        Catch ex As Exception
            CommonFiles.WriteLog(ex)
            Return Common_Mod.rootEnum.RootError
        End Try
    End Function

    ''' <summary>
    ''' Flow at which the pump curve C(0) + C(1)*Q + ... (NumConstants constants) falls to zero
    ''' head: the smallest positive root, or the largest root when none is positive, or -1 when
    ''' the curve never reaches zero.
    ''' </summary>
    Friend Function FindPumpCurveZero(ByVal C As Array, ByVal NumConstants As Integer) As Double
        If C Is Nothing Then Return -1
        Dim Order As Integer = Math.Min(NumConstants - 1, C.GetUpperBound(0))
        If Order < 1 Then Return -1
        Dim Coefs(Order) As Single
        For i As Integer = 0 To Order
            Coefs(i) = CSng(C.GetValue(i))
        Next
        Dim Imaginary As Boolean
        Dim Roots As List(Of Double) = RealRoots(Coefs, Order, Imaginary)
        If Roots.Count = 0 Then Return -1
        Dim Positive = Roots.Where(Function(r) r > 0).ToList()
        If Positive.Count > 0 Then Return Positive.Min()
        Return Roots.Max()
    End Function

End Module
