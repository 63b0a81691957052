' Reads pipe records that were serialized into one archive string and picks out a single value for
' output. Each routine walks the string field by field with GetIntegerData, GetDoubleData,
' GetSingleData, GetBooleanData and GetStringData. These readers share the NextCharPos and
' TempByte cursor, so they must be called in exactly the order the fields were written, and
' skipping or reordering one read shifts every later field. GetArchiveOutputValue steps over a
' fixed list of physical pipe fields and then reports the not-applicable text.
' GetOptArchiveOutputValue follows the layout chosen by the fitting category and by InputType, and
' returns the last string it reaches for that output kind. While reading, it also stores a
' parameter count in the class field mvarMaxNumConstParams.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math

Partial Friend Class Pipe_Cls

    ''' <summary>
    ''' Steps through the fixed pipe field sequence and discards every value it reads. Each read
    ''' goes into a scratch variable that the next read of the same type overwrites, and InputType
    ''' is never consulted. The routine ends by giving the caller GetSpecialOutputTextNA() with
    ''' ReturnErrFlag set to -1, whatever the archive held.
    ''' </summary>
    Friend Sub GetArchiveOutputValue(ByRef ArchiveString As String, ByRef InputType As Integer, ByRef ReturnStringValue As String, ByRef ReturnErrFlag As Integer)
        ' Holds the node count at first and is later overwritten by the segment count; neither
        ' value is used after it is read.
        Dim NumNodes As Integer
        Dim TempSinglePrec As Single
        Dim TempDoublePrec As Double

        ' NextCharPos and TempByte together form the read cursor. Every reader call takes them
        ' ByRef and advances them.
        Dim NextCharPos As Integer, TempByte As Integer
        Dim vt As Boolean
        ' Reader status. The only decision it drives is whether MaxSegmentLength is read.
        Dim ReadErrFlag As Integer

        ' When EXE_Mode is true, a runtime error inside any reader is skipped and execution
        ' continues with the next read, so a malformed string still reaches the final assignments.
        ' When it is false, errors propagate to the caller.
        If EXE_Mode Then
            On Error Resume Next
        End If

        ' The cursor starts at the first character, position 1 in VB's 1-based string indexing,
        ' with TempByte cleared. Both must be reset for each new archive string.
        NextCharPos = 1
        TempByte = 0
        ' Cleared first so the caller's incoming value never leaks through; it is set to -1 at the
        ' end.
        ReturnErrFlag = 0

        'NumNodes
        GetIntegerData(ArchiveString, NextCharPos, TempByte, NumNodes, ReadErrFlag)

        'MinorLoss
        GetDoubleData(ArchiveString, NextCharPos, TempByte, TempDoublePrec, ReadErrFlag)

        'Length
        GetDoubleData(ArchiveString, NextCharPos, TempByte, TempDoublePrec, ReadErrFlag)

        'Area
        GetDoubleData(ArchiveString, NextCharPos, TempByte, TempDoublePrec, ReadErrFlag)

        'Perimeter
        GetDoubleData(ArchiveString, NextCharPos, TempByte, TempDoublePrec, ReadErrFlag)

        'MaterialDensity
        GetDoubleData(ArchiveString, NextCharPos, TempByte, TempDoublePrec, ReadErrFlag)

        'CompressFluidBulkMod
        GetDoubleData(ArchiveString, NextCharPos, TempByte, TempDoublePrec, ReadErrFlag)

        'YoungModulus
        GetSingleData(ArchiveString, NextCharPos, TempByte, TempSinglePrec, ReadErrFlag)

        'PoissonRatio
        GetSingleData(ArchiveString, NextCharPos, TempByte, TempSinglePrec, ReadErrFlag)

        'ThicknessToDiameter
        GetSingleData(ArchiveString, NextCharPos, TempByte, TempSinglePrec, ReadErrFlag)

        'WaveSpeed
        GetSingleData(ArchiveString, NextCharPos, TempByte, TempSinglePrec, ReadErrFlag)

        'NumSegments
        GetIntegerData(ArchiveString, NextCharPos, TempByte, NumNodes, ReadErrFlag)

        'BleedOffRatio
        vt = False
        ' vt is cleared before the read so it holds False if the read leaves it untouched.
        ' ReadErrFlag as it stands after this read decides whether the next field is consumed.
        GetBooleanData(ArchiveString, NextCharPos, TempByte, vt, ReadErrFlag)

        'MaxSegmentLength
        If ReadErrFlag = 0 Then GetSingleData(ArchiveString, NextCharPos, TempByte, TempSinglePrec, ReadErrFlag)

        ' None of the parsed fields feeds the result. The not-applicable text and -1 are returned
        ' for every input.
        ReturnStringValue = GetSpecialOutputTextNA()
        ReturnErrFlag = -1

    End Sub

    ''' <summary>
    ''' Decodes an optional-fitting record and returns the one text field that InputType asks for,
    ''' but only when IsAutomatedSizingUsedAny() is true. Otherwise ReturnStringValue is left as
    ''' passed in and ReturnErrFlag stays 0. Each branch reads fields only up to the requested one
    ''' and returns the last string read, so later fields are never parsed.
    ''' </summary>
    Friend Sub GetOptArchiveOutputValue(ByRef ArchiveString As String, ByRef InputType As Integer, ByRef ReturnStringValue As String, ByRef ReturnErrFlag As Integer)
        Dim NumNodes As Integer
        Dim TempInt As Integer
        Dim TempString As String

        ' Decides between the fitting layouts below. Categories 1 and 5 carry the loss fields, and
        ' every other value gets the not-applicable text. In cases 17 to 19 it is reused as a
        ' scratch sink.
        Dim TempFittingCategory As Integer

        Dim NextCharPos As Integer, TempByte As Integer
        Dim ReadErrFlag As Integer

        Dim I As Integer
        Dim J As Integer

        ' With EXE_Mode set, a failing read is skipped and the next statement runs, so TempString
        ' may still hold an earlier field when it is returned.
        If EXE_Mode Then
            On Error Resume Next
        End If

        ' Fresh cursor for this archive string; the first field starts at character 1.
        NextCharPos = 1
        TempByte = 0
        ' Only the unknown-InputType branch changes ReturnErrFlag after this. Failures recorded in
        ' ReadErrFlag are not copied into it.
        ReturnErrFlag = 0

        ' The leading integer is read only to move the cursor past it; TempInt is reused for later
        ' integers.
        GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag)

        'NumNodes
        GetIntegerData(ArchiveString, NextCharPos, TempByte, NumNodes, ReadErrFlag)

        'Fitting Category ( 1 is loss)
        GetIntegerData(ArchiveString, NextCharPos, TempByte, TempFittingCategory, ReadErrFlag)

        ' All decoding of the requested output sits behind this check. When it is false, only the
        ' first three integers are read.
        If IsAutomatedSizingUsedAny() Then

            ' InputType selects which field of the record is returned.
            Select Case InputType 'Output type

                Case 1 'ResultString

                    Select Case TempFittingCategory

                        ' For categories 1 and 5, two strings come before the first integer. Both
                        ' are skipped here.
                        Case 1, 5 '1 is loss,5 is markoff log
                            'MinorLoss

                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                            'DiameterInc
                            GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag)

                            'Diameter1
                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                            ' TempString now holds Diameter1, the last string read. The earlier
                            ' strings in this branch were overwritten.
                            ReturnStringValue = TempString

                        Case Else

                            ReturnStringValue = GetSpecialOutputTextNA()

                    End Select

                ' Follows the same layout as case 1 but reads one string further, so Diameter2 is
                ' returned instead of Diameter1.
                Case 2  'string for loss vs. flow and loss vs. diameter tables

                    Select Case TempFittingCategory
                        Case 1, 5 '1 is loss,5 is markoff log
                            'MinorLoss

                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                            'DiameterInc
                            GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag)
                            'Diameter1
                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                            'Diameter2
                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                            ' Holds Diameter2, the second string after DiameterInc.
                            ReturnStringValue = TempString

                        Case Else

                            ReturnStringValue = GetSpecialOutputTextNA()

                    End Select

                ' Reads three strings after DiameterInc, so the value returned is CoeffLabel2.
                Case 3  'string for discharge coefficient table

                    Select Case TempFittingCategory

                        Case 1, 5 '1 is loss,5 is markoff log
                            'MinorLoss

                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                            'DiameterInc
                            GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag)

                            'CoeffLabel1
                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                            'Coeff1

                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                            'CoeffLabel2
                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                            ' The result is CoeffLabel2, not Coeff1, because it is the third
                            ' string read after DiameterInc.
                            ReturnStringValue = TempString

                        Case Else

                            ReturnStringValue = GetSpecialOutputTextNA()

                    End Select

                ' Goes one string past case 3, so Coeff2 (the fourth string after DiameterInc) is
                ' returned.
                Case 7  'string for three variable loss coefficient tables

                    Select Case TempFittingCategory

                        Case 1, 5 '1 is loss,5 is markoff log

                            'MinorLoss

                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                            'DiameterInc
                            GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag)

                            'CoeffLabel1
                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                            'Coeff1
                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                            'CoeffLabel2
                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                            'Coeff2
                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                            ReturnStringValue = TempString

                        Case Else

                            ReturnStringValue = GetSpecialOutputTextNA()

                    End Select

                ' The layout after the two minor-loss strings depends on CoeffDefEnum. Only the
                ' value 0 carries the chart fields that lead to the multiplier.
                Case 14 'sudden area change table array

                    Select Case TempFittingCategory

                        Case 1, 5 '1 is loss,5 is markoff log

                            'MinorLoss

                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                            'CoeffDefEnum
                            GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag)

                            ' For any CoeffDefEnum other than 0, nothing more is read and the
                            ' result is not-applicable.
                            If TempInt = 0 Then

                                'LogLogSlope
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                                'LogLogIntercept
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                                'SAClowerTransRe
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                                'SAChigherTransRe
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                                'ChartExtrapolation
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                                'SACgroup1Ratio
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                                ' An unlabeled string sits between SACgroup1Ratio and the
                                ' multiplier. It must be consumed so the integer read lines up.
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                                'SACgroup1Multiplier
                                GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag)

                                ' A positive multiplier gets an explicit leading plus sign; for
                                ' example, 3 gives "+" & ToSTR(3). Zero and negative values get no
                                ' sign added.
                                If TempInt > 0 Then
                                    ReturnStringValue = "+" & ToSTR(TempInt)
                                Else
                                    ReturnStringValue = ToSTR(TempInt)
                                End If

                            Else

                                ReturnStringValue = GetSpecialOutputTextNA()
                            End If

                        Case Else

                            ReturnStringValue = GetSpecialOutputTextNA()

                    End Select

                ' Same shape as case 14, but the multiplier is present only when CoeffDefEnum is
                ' 4, and eight strings precede it instead of seven.
                Case 15

                    Select Case TempFittingCategory

                        Case 1, 5 '1 is loss,5 is markoff log

                            'MinorLoss
                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                            'CoeffDefEnum
                            GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag)

                            ' Any CoeffDefEnum other than 4 stops reading and yields the
                            ' not-applicable text.
                            If TempInt = 4 Then

                                'SACgroup1Ratio
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                                'LogRatio1
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                                'LogRatio2
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                                'LogRatio3
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                                'LogRatio4
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                                'LogRatio5
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                                ' Two unlabeled strings after LogRatio5 complete the eight strings
                                ' before the multiplier.
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                                'SACgroup1Multiplier
                                GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag)

                                ' Same sign rule as case 14: positive values are prefixed with
                                ' "+", and zero and negatives are left to ToSTR.
                                If TempInt > 0 Then
                                    ReturnStringValue = "+" & ToSTR(TempInt)
                                Else
                                    ReturnStringValue = ToSTR(TempInt)
                                End If

                            Else

                                ReturnStringValue = GetSpecialOutputTextNA()

                            End If

                        Case Else

                            ReturnStringValue = GetSpecialOutputTextNA()

                    End Select

                ' Orifice layout. When CoeffDefEnum is 4, nine strings precede the multiplier.
                Case 16 'Orifice

                    Select Case TempFittingCategory

                        Case 1, 5 '1 is loss,5 is markoff log
                            'MinorLoss
                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                            GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                            'CoeffDefEnum
                            GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag)

                            ' The nine strings below are skipped only to reach the multiplier;
                            ' their values are never used.
                            If TempInt = 4 Then
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                'SACgroup1Multiplier
                                GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag)

                                ' Positive multipliers gain a "+" prefix; for example, 2 gives "+"
                                ' & ToSTR(2).
                                If TempInt > 0 Then
                                    ReturnStringValue = "+" & ToSTR(TempInt)

                                Else
                                    ReturnStringValue = ToSTR(TempInt)
                                End If

                            Else

                                ReturnStringValue = GetSpecialOutputTextNA()

                            End If

                        Case Else
                            ReturnStringValue = GetSpecialOutputTextNA()

                    End Select

                Case 17
                    'Baseline

                    'NumNodes was initialized to zero for older files. If the file is older the loop
                    'to read the parameter array values will be skipped.
                    If NumNodes >= 3 Then
                        ' Categories 1 and 5 insert a block of eleven strings and two integers
                        ' before the parameter table. Other categories go straight to the table,
                        ' so the cursor lands on the table's row count in both cases.
                        Select Case TempFittingCategory '1 is loss, 5 is markoff log
                            Case 1, 5
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True) 'Minor Loss
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag) 'Number in series
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag)
                            Case Else
                                Exit Select
                        End Select

                        ' Row count of the parameter table. This read replaces any TempInt value
                        ' taken inside the block above.
                        GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag)

                        ' The column count is read directly into the class field
                        ' mvarMaxNumConstParams, so calling this routine changes that field for
                        ' the whole object, not just for this parse.
                        GetIntegerData(ArchiveString, NextCharPos, TempByte, mvarMaxNumConstParams, ReadErrFlag)

                        ' The table's TempInt × mvarMaxNumConstParams integers are read and
                        ' discarded only to advance the cursor; for example, 2 rows of 3
                        ' parameters consume six integers. A count of zero or less skips the loop.
                        For I = 1 To TempInt

                            For J = 1 To mvarMaxNumConstParams
                                ' TempFittingCategory serves as the sink, so it no longer holds
                                ' the category after the loop. Nothing later reads it.
                                GetIntegerData(ArchiveString, NextCharPos, TempByte, TempFittingCategory, ReadErrFlag)
                            Next J
                        Next I


                        ' The first string after the table is the baseline value returned for this
                        ' output type.
                        GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                        ReturnStringValue = TempString
                    Else
                        ReturnStringValue = GetSpecialOutputTextNA()
                    End If

                Case 18
                    'Baseline

                    'NumNodes was initialized to zero for older files. If the file is older the loop
                    'to read the parameter array values will be skipped.
                    If NumNodes >= 3 Then
                        ' Same eleven-string, two-integer block as case 17. It is present only for
                        ' categories 1 and 5.
                        Select Case TempFittingCategory '1 is loss, 5 is markoff log
                            Case 1, 5
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True) 'Minor Loss
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag) 'Number in series
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                                GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag)
                            Case Else
                                Exit Select
                        End Select

                        'Number in series
                        GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag)

                        ' As in case 17, this overwrites the class field mvarMaxNumConstParams
                        ' with the column count from the archive.
                        GetIntegerData(ArchiveString, NextCharPos, TempByte, mvarMaxNumConstParams, ReadErrFlag)

                        ' Skips rows × columns integers; for example, 4 rows of 2 parameters
                        ' consume eight.
                        For I = 1 To TempInt

                            For J = 1 To mvarMaxNumConstParams
                                GetIntegerData(ArchiveString, NextCharPos, TempByte, TempFittingCategory, ReadErrFlag)
                            Next J
                        Next I


                        'BaseLineDia1

                        GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                        'BaseLineDia2
                        GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                        ' TempString holds BaseLineDia2, the second string after the table.
                        ReturnStringValue = TempString
                    Else
                        ReturnStringValue = GetSpecialOutputTextNA()
                    End If

                Case 19

                    'Linear (median)

                    'NumNodes was initialized to zero for older files. If the file is older the loop
                    'to read the parameter array values will be skipped.
                    If NumNodes >= 3 Then
                        ' This block has the same eleven strings and two integers as cases 17 and
                        ' 18, although its fields hold the linear fit values.
                        Select Case TempFittingCategory
                            Case 1, 5
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True) 'Minor Loss
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                                'Number in series
                                GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag)

                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True) 'Point_X
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True) 'Point_Y
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True) 'Slope
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True) 'Intercept
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True) 'Chart Extrapolation
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True) 'Ratio1
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True) 'Ratio2
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True) 'Ratio3
                                GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True) 'Left and Right slope changes
                                GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag)
                            Case Else
                                Exit Select
                        End Select

                        'Number in series
                        GetIntegerData(ArchiveString, NextCharPos, TempByte, TempInt, ReadErrFlag)

                        ' The column count again goes into mvarMaxNumConstParams and persists
                        ' after this call.
                        GetIntegerData(ArchiveString, NextCharPos, TempByte, mvarMaxNumConstParams, ReadErrFlag)

                        For I = 1 To TempInt

                            For J = 1 To mvarMaxNumConstParams
                                GetIntegerData(ArchiveString, NextCharPos, TempByte, TempFittingCategory, ReadErrFlag)
                            Next J
                        Next I


                        ' Three strings follow the table, and only the third is returned.
                        GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                        GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)
                        GetStringData(ArchiveString, NextCharPos, TempByte, TempString, ReadErrFlag, True)

                        ReturnStringValue = TempString
                    Else
                        ReturnStringValue = GetSpecialOutputTextNA()
                    End If
                ' Any other InputType is the only path in this routine that sets ReturnErrFlag to
                ' -1, and it is reached only while automated sizing is in use.
                Case Else

                    ReturnStringValue = GetSpecialOutputTextNA()
                    ReturnErrFlag = -1

            End Select

        End If

    End Sub

End Class
