' Stores one tabulated curve: a 1-based list of X values with one or more parallel Y columns,
' their unit names, and a list of reference objects tagged by scenario number. Data come in
' through AddXYData, ParseDataSetData, CopyMeFrom or TransferDataFromGrid, and go out through
' BuildDataSetData, BuildDataSetReference, DataList and the grid and clipboard helpers. The raw
' arrays are the editable copy, and the lookups work on derived arrays that must be built first.
' SetupArraysInSolverUnits or SetupCompressorMapArraysInSolverUnits comes before any solver-unit
' lookup, then SetupArraysInCvUnits before K-factor valve lookups, then
' SetupPiecewiseCurveFitConstants before the derivative lookup. A Y value counts as a real point
' only when it exceeds GetSpecialOutputFlags(0, False); every search treats lower values as gaps
' and steps over them.
Option Explicit On

Friend Class RawDataSet
    Implements IEquatable(Of RawDataSet)

    ''' <summary>
    ''' Starts as "None". Both parse routines overwrite it only while it still reads "None", so a
    ''' key set earlier survives later reads.
    ''' </summary>
    Public RefKey As String
    ''' <summary>
    ''' The first AddRefObj on an empty reference list sets this type. Later additions carrying a
    ''' different type are refused, so every stored reference shares one type.
    ''' </summary>
    Public RefObjType As Integer

    ''' <summary>
    ''' Every data array is sized to these counts with element 0 left unused, which is why all loops
    ''' in the class run from 1.
    ''' </summary>
    Private mvarNumYGroups As Integer
    Private mvarNumDataPoints As Integer
    Public XUnits As String
    Private mvarYUnits() As String
    Private mvarXValue() As Single
    ''' <summary>
    ''' Keeping the row as the last subscript lets ReDim Preserve change the row count, because
    ''' Preserve can only resize the last dimension of a multidimensional array.
    ''' </summary>
    Private mvarYValue(,) As Single 'First subscript is Y group, second subscript is the row
    ''' <summary>
    ''' Only Equals reads this list here; two sets with different header names never compare equal.
    ''' </summary>
    Friend HeaderColumnNames As New List(Of String)
    Friend CurveType As curvefittypeEnums = curvefittypeEnums.curvefittypePolynomial

    ''' <summary>
    ''' CopyMeFrom carries this index across to the copy unchanged.
    ''' </summary>
    Public TempObjIndex As Integer ' Temporary used to store an object index.

    Private mvarNumRefObjects As Integer
    ''' <summary>
    ''' mvarRefObjTag and mvarRefObjTagScenarioNum are parallel arrays: the same index gives one
    ''' reference's tag and its scenario number, and every removal shifts both arrays together to
    ''' keep them aligned.
    ''' </summary>
    Private mvarRefObjTag() As Integer
    Private mvarRefObjTagScenarioNum() As Integer

    'The Solver arrays are in a consistent set of units
    Private mvarXSolver() As Single
    ''' <summary>
    ''' Uses the same (group, row) layout as mvarYValue. Each Setup...InSolverUnits call re-creates
    ''' it from the raw values, so any earlier RatioSolverYData, ReplaceYSolverColumn or
    ''' AdjustXYSolver change is lost.
    ''' </summary>
    Private mvarYSolver(,) As Single
    ''' <summary>
    ''' SetupArraysInCvUnits builds this from mvarYSolver. Only the K-factor valve branches of the
    ''' solver-unit lookups read it.
    ''' </summary>
    Private mvarYSolverCv(,) As Single 'Cv is used for valves with Cv data
    ''' <summary>
    ''' These three are set at the end of each solver setup from the first and last solver X. They
    ''' describe the real range only when X is in ascending order.
    ''' </summary>
    Public DeltaXSolver As Single
    Public MaxXSolver As Single
    Public MinXSolver As Single
    ''' <summary>
    ''' GetInterpolatedValue sets this to the X of the single point it falls back to, or to the
    ''' requested value when it interpolates.
    ''' </summary>
    Public ActualXValueUsed As Single

    'Used to store multiplier values for interpolating between consecutive sets of data points
    Private mvarAConstant() As Single
    ''' <summary>
    ''' One entry per row, filled by SetupPiecewiseCurveFitConstants from a local fit on Y column 1.
    ''' The derivative lookup evaluates 2*A*x + B from these.
    ''' </summary>
    Private mvarBConstant() As Single
    Private mvarCConstant() As Single

    ''' <summary>
    ''' Moves each later column one place left over the removed one, units included, then lowers the
    ''' group count. The arrays keep their size. With three groups, removing column 2 copies column
    ''' 3 into 2 and leaves two groups. The last remaining column is never removed, so at least one
    ''' Y group always exists.
    ''' </summary>
    Public Sub RemoveYColumn(ByRef Column As Integer)
        Dim I As Integer
        Dim J As Integer
        ' When EXE_Mode is set, a runtime error (such as an index past the array bounds) skips to
        ' the next statement instead of throwing. The result then keeps whatever value it had when
        ' the error happened.
        If EXE_Mode Then On Error Resume Next
        'Do not remove the column if it is the only one left
        If mvarNumYGroups = 1 Then Exit Sub
        For I = Column + 1 To mvarNumYGroups
            For J = 1 To mvarNumDataPoints
                mvarYValue(I - 1, J) = mvarYValue(I, J)
            Next J
            mvarYUnits(I - 1) = mvarYUnits(I)
        Next I
        mvarNumYGroups = mvarNumYGroups - 1
    End Sub

    ''' <summary>
    ''' Copies key, type, units, data rows and references from another set. The source's group count
    ''' is read first because ClearAllXYData wipes the units array and ResetNumYGroups rebuilds it
    ''' at that size. ReDimNumRows presizes the rows, so each AddXYData call with a positive row
    ''' number fills that row in place instead of inserting a new one.
    ''' </summary>
    Public Sub CopyMeFrom(ByRef OtherRawDataSet As RawDataSet)
        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim WorkingRawData As RawDataSet
        Dim WorkingXValue As Single
        Dim WorkingYValue As Single
        Dim Index As Integer

        If EXE_Mode Then On Error Resume Next

        ' This is a second reference to the same object, not a copy, so the source is only read.
        WorkingRawData = OtherRawDataSet

        RefKey = WorkingRawData.RefKey
        RefObjType = WorkingRawData.RefObjType
        TempObjIndex = WorkingRawData.TempObjIndex 'Copy over the temporary object index

        mvarNumYGroups = WorkingRawData.NumYGroups
        ClearAllXYData()
        ResetNumYGroups(mvarNumYGroups)
        XUnits = WorkingRawData.XUnits
        For I = 1 To mvarNumYGroups
            mvarYUnits(I) = WorkingRawData.YUnits(I)
        Next I

        ReDimNumRows(WorkingRawData.NumDataPoints)
        For J = 1 To WorkingRawData.NumDataPoints
            WorkingXValue = WorkingRawData.XValue(J)
            WorkingYValue = WorkingRawData.YValue(J, 1)
            Index = AddXYData(WorkingXValue, WorkingYValue, 1, J)
            For K = 2 To WorkingRawData.NumYGroups
                ' The two working variables swap names here, but the call still passes the X value
                ' first and the Y value of column K second, the same order as for column 1.
                WorkingYValue = WorkingRawData.XValue(J)
                WorkingXValue = WorkingRawData.YValue(J, K)
                Index = AddXYData(WorkingYValue, WorkingXValue, K, J)
            Next K
        Next J

        ' Clearing with zero empties the whole list, so the first AddRefObj adopts the source's
        ' reference type again.
        ClearAllReferences(0)
        For I = 1 To WorkingRawData.NumRefObjects
            Index = AddRefObj(WorkingRawData.RefObject(I), WorkingRawData.RefObjectScenarioNum(I), WorkingRawData.RefObjType)
        Next I

        WorkingRawData = Nothing

    End Sub

    ''' <summary>
    ''' Returns Y at a raw-unit X by linear interpolation between the nearest valid points around
    ''' it. Example with X = 0, 10, 20 and Y = 0, 5, 10: an X of 15 picks rows 2 and 3. An X of 25
    ''' finds no row at or above it, so rows 2 and 3 are used as an extrapolation pair. An X of -5
    ''' takes row 1 as the upper point, finds nothing below it, and pairs it with row 2.
    ''' </summary>
    Public Function GetInterpolatedValue(ByRef IndependentValue As Single, Optional ByRef YDataColumn As Integer = 1, Optional ByRef AllowExtrapolation As Boolean = True, Optional ByRef ForceToNextHighest As Object = False, Optional ByRef StartIndex As Integer = 0) As Single
        'Note: The StartIndex parameter is used speed up searches.  User program should set it to 0 for
        'the first search.  Then the number returned by this function will be the starting search point

        Dim ILow As Integer
        Dim IHigh As Integer
        Dim DataExtrapolated As Boolean

        Dim I As Integer
        Dim SearchStart As Integer

        If EXE_Mode Then On Error Resume Next

        ' A column beyond the group count, or a table with no rows, returns the flag the class
        ' writes for empty cells. A single-row table returns its only Y without checking that
        ' value for validity.
        If YDataColumn > mvarNumYGroups Then
            GetInterpolatedValue = GetSpecialOutputFlags(3, False)
            Exit Function
        End If
        If mvarNumDataPoints < 2 Then
            If mvarNumDataPoints = 1 Then
                GetInterpolatedValue = mvarYValue(YDataColumn, 1)
                Exit Function
            Else
                GetInterpolatedValue = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
        End If

        ILow = 0
        IHigh = 0
        DataExtrapolated = False
        ' Quick exit when the target is within the NearRealNumbers tolerance of the hinted row. A
        ' zero hint checks row 1, and a hint past the end checks the last row.
        If StartIndex = 0 Then
            If NearRealNumbers(IndependentValue, mvarXValue(1), 0.99999) Then
                GetInterpolatedValue = mvarYValue(YDataColumn, 1)
                Exit Function
            End If
        ElseIf StartIndex > mvarNumDataPoints Then
            If NearRealNumbers(IndependentValue, mvarXValue(mvarNumDataPoints), 0.99999) Then
                GetInterpolatedValue = mvarYValue(YDataColumn, mvarNumDataPoints)
                Exit Function
            End If
        Else
            If NearRealNumbers(IndependentValue, mvarXValue(StartIndex), 0.99999) Then
                GetInterpolatedValue = mvarYValue(YDataColumn, StartIndex)
                Exit Function
            End If
        End If

        ' Starts the scan at the hint only when the row before it lies below the target. Otherwise
        ' the bracketing pair could sit earlier in the table, so the scan restarts from row 1.
        If StartIndex > 1& And mvarNumDataPoints > 2 Then
            SearchStart = StartIndex
            If mvarXValue(SearchStart - 1) >= IndependentValue Then
                SearchStart = 1
            End If
        Else
            SearchStart = 1
        End If

        ' Finds the first valid row whose X is at or above the target, which becomes the upper
        ' point. This assumes the raw X values ascend.
        For I = SearchStart To mvarNumDataPoints
            If mvarXValue(I) >= IndependentValue Then
                If mvarYValue(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                    IHigh = I
                    Exit For
                End If
            End If
        Next I
        ' ForceToNextHighest skips interpolation and returns the Y of that upper row as it is.
        If ForceToNextHighest And IHigh > 0 Then
            ILow = 0
        Else
            If IHigh > 0 Then
                ' Walks down from the upper row to the nearest valid row below it, so gaps between
                ' the two are skipped.
                For I = IHigh - 1 To 1 Step -1
                    If mvarYValue(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                        ILow = I
                        Exit For
                    End If
                Next I
                ' No valid row lies below, so the target is at or before the first valid point.
                ' The next valid row above is found, and the swap leaves ILow below IHigh again
                ' for the extrapolation pair.
                If ILow = 0 Then
                    DataExtrapolated = True
                    For I = IHigh + 1 To mvarNumDataPoints
                        If mvarYValue(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                            ILow = I
                            Exit For
                        End If
                    Next I
                    SwapIntegers(ILow, IHigh)
                End If
            Else
                ' No row reaches the target, so the last two valid rows become the pair, scanned
                ' from the end. With ForceToNextHighest only the last valid row is kept.
                DataExtrapolated = True
                For I = mvarNumDataPoints To 1 Step -1
                    If IHigh = 0 Then
                        If mvarYValue(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                            IHigh = I
                            If ForceToNextHighest And IHigh > 0 Then
                                ILow = 0
                                Exit For
                            End If
                        End If
                    Else
                        If mvarYValue(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                            ILow = I
                            Exit For
                        End If
                    End If
                Next I
            End If
        End If

        ' When no valid row exists, the empty flag is returned. When only one row of the pair was
        ' found, that row's Y is returned without interpolation.
        If ILow = 0 And IHigh = 0 Then
            GetInterpolatedValue = GetSpecialOutputFlags(3, False)
            ActualXValueUsed = GetSpecialOutputFlags(3, False) 'This is variable used solely for debugging purposes
        ElseIf ILow = 0 Then
            GetInterpolatedValue = mvarYValue(YDataColumn, IHigh)
            ActualXValueUsed = mvarXValue(IHigh)
        ElseIf IHigh = 0 Then
            GetInterpolatedValue = mvarYValue(YDataColumn, ILow)
            ActualXValueUsed = mvarXValue(ILow)
        Else
            ' Handles a step in the table. With X = 0, 10, 10, 20, Y = 0, 5, 8, 10 and a target of
            ' 10, IHigh is row 2 and row 3 repeats its X, so the result is (5 + 8) / 2 = 6.5. The
            ' IHigh limit keeps the last two rows out of this check.
            If IHigh < mvarNumDataPoints - 1 And mvarXValue(IHigh) = IndependentValue Then
                'If we are here, then the high and low points are at the same x boundary
                If mvarXValue(IHigh) = mvarXValue(IHigh + 1) Then
                    'In this case, use an average value for y
                    GetInterpolatedValue = (mvarYValue(YDataColumn, IHigh) + mvarYValue(YDataColumn, IHigh + 1)) / 2.0!
                Else
                    GetInterpolatedValue = mvarYValue(YDataColumn, IHigh)
                End If
            Else
                ' When extrapolation is refused, an outside target takes the Y of the nearer end
                ' of the pair: the lower row at or below its X, otherwise the upper row.
                If (Not AllowExtrapolation) And DataExtrapolated Then
                    If IndependentValue <= mvarXValue(ILow) Then
                        GetInterpolatedValue = mvarYValue(YDataColumn, ILow)
                    Else
                        GetInterpolatedValue = mvarYValue(YDataColumn, IHigh)
                    End If
                Else
                    GetInterpolatedValue = Interpolate_Y(IndependentValue, mvarXValue(ILow), mvarXValue(IHigh), mvarYValue(YDataColumn, ILow), mvarYValue(YDataColumn, IHigh))
                End If
            End If
            ActualXValueUsed = IndependentValue
        End If

        ' The hint is written back, as the upper row, only when it came in positive and the table
        ' has more than two rows. A caller that passes zero gets it back unchanged.
        If StartIndex > 0& And mvarNumDataPoints > 2& Then
            StartIndex = IHigh
        End If

    End Function

    ''' <summary>
    ''' Mirrors GetInterpolatedValue but reads the solver arrays. It adds support for a descending
    ''' table and for valve K data interpolated through Cv, and it reports extrapolation through the
    ''' ByRef DataWasExtrapolated. SetupArraysInSolverUnits must have run first, and for valve data
    ''' SetupArraysInCvUnits too.
    ''' </summary>
    Public Function GetInterpolatedValueSolverUnits(ByVal IndependentValue As Single, Optional ByVal YDataColumn As Integer = 1, Optional ByVal AllowExtrapolation As Boolean = True, Optional ByRef StartIndex As Integer = 0, Optional ByRef DataWasExtrapolated As Boolean = False, Optional ValveWithKData As Boolean = False, Optional ByVal TableInDescendingOrder As Boolean = False) As Single
        'Note: The StartIndex parameter is used speed up searches.  User program should set it to 0 for
        'the first search.  Then the number returned by this function will be the startingg search point

        Dim ILow As Integer
        Dim IHigh As Integer
        Dim DataExtrapolated As Boolean

        Dim I As Integer
        Dim SearchStart As Integer

        If EXE_Mode Then On Error Resume Next

        If YDataColumn > mvarNumYGroups Then
            GetInterpolatedValueSolverUnits = GetSpecialOutputFlags(3, False)
            Exit Function
        End If
        If mvarNumDataPoints < 2 Then
            If mvarNumDataPoints = 1 Then
                GetInterpolatedValueSolverUnits = mvarYSolver(YDataColumn, 1)
                Exit Function
            Else
                GetInterpolatedValueSolverUnits = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
        End If

        ILow = 0
        IHigh = 0
        DataExtrapolated = False
        If StartIndex = 0 Then
            If NearRealNumbers(IndependentValue, mvarXSolver(1), 0.99999) Then
                GetInterpolatedValueSolverUnits = mvarYSolver(YDataColumn, 1)
                Exit Function
            End If
        ElseIf StartIndex > mvarNumDataPoints Then
            If NearRealNumbers(IndependentValue, mvarXSolver(mvarNumDataPoints), 0.99999) Then
                GetInterpolatedValueSolverUnits = mvarYSolver(YDataColumn, mvarNumDataPoints)
                Exit Function
            End If
        Else
            If NearRealNumbers(IndependentValue, mvarXSolver(StartIndex), 0.99999) Then
                GetInterpolatedValueSolverUnits = mvarYSolver(YDataColumn, StartIndex)
                Exit Function
            End If
        End If

        ' Unlike the raw version, a hint beyond the last row is ignored here and the scan starts
        ' from row 1.
        If StartIndex > 1& And mvarNumDataPoints > 2& And StartIndex <= mvarNumDataPoints Then
            SearchStart = StartIndex
            If mvarXSolver(SearchStart - 1) >= IndependentValue Then
                SearchStart = 1
            End If
        Else
            SearchStart = 1
        End If

        ' For a descending table the upper point is the first valid row whose X has dropped to or
        ' below the target, so the same pair logic below still applies.
        If TableInDescendingOrder Then
            For I = SearchStart To mvarNumDataPoints
                If mvarXSolver(I) <= IndependentValue Then
                    If mvarYSolver(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                        IHigh = I
                        Exit For
                    End If
                End If
            Next I
        Else
            For I = SearchStart To mvarNumDataPoints
                If mvarXSolver(I) >= IndependentValue Then
                    If mvarYSolver(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                        IHigh = I
                        Exit For
                    End If
                End If
            Next I
        End If

        ' The pairing below follows GetInterpolatedValue: the nearest valid row under the upper
        ' one, or, failing that, the next valid row above it, swapped into place. When nothing
        ' reaches the target, the last two valid rows are used.
        If IHigh > 0 Then
            For I = IHigh - 1 To 1 Step -1
                If mvarYSolver(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                    ILow = I
                    Exit For
                End If
            Next I
            If ILow = 0 Then
                DataExtrapolated = True
                For I = IHigh + 1 To mvarNumDataPoints
                    If mvarYSolver(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                        ILow = I
                        Exit For
                    End If
                Next I
                SwapIntegers(ILow, IHigh)
            End If
        Else
            DataExtrapolated = True
            For I = mvarNumDataPoints To 1 Step -1
                If IHigh = 0 Then
                    If mvarYSolver(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                        IHigh = I
                    End If
                Else
                    If mvarYSolver(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                        ILow = I
                        Exit For
                    End If
                End If
            Next I
        End If


        If ILow = 0 And IHigh = 0 Then
            GetInterpolatedValueSolverUnits = GetSpecialOutputFlags(3, False)
        ElseIf ILow = 0 Then
            GetInterpolatedValueSolverUnits = mvarYSolver(YDataColumn, IHigh)
        ElseIf IHigh = 0 Then
            GetInterpolatedValueSolverUnits = mvarYSolver(YDataColumn, ILow)
        ElseIf IHigh < mvarNumDataPoints - 1 And mvarXSolver(IHigh) = IndependentValue Then
            'If we are here, then the high and low points are at the same x boundary
            If mvarXSolver(IHigh) = mvarXSolver(IHigh + 1) Then
                'In this case, use an average value for y
                GetInterpolatedValueSolverUnits = (mvarYSolver(YDataColumn, IHigh) + mvarYSolver(YDataColumn, IHigh + 1)) / 2.0!
            Else
                GetInterpolatedValueSolverUnits = mvarYSolver(YDataColumn, IHigh)
            End If
        ElseIf (Not AllowExtrapolation) And DataExtrapolated Then
            If IndependentValue <= mvarXSolver(ILow) Then
                GetInterpolatedValueSolverUnits = mvarYSolver(YDataColumn, ILow)
                If NearRealNumbers(mvarYSolver(YDataColumn, ILow), mvarYSolver(YDataColumn, IHigh), 0.99999) Then
                    DataExtrapolated = False
                End If
            Else
                GetInterpolatedValueSolverUnits = mvarYSolver(YDataColumn, IHigh)
                If NearRealNumbers(mvarYSolver(YDataColumn, ILow), mvarYSolver(YDataColumn, IHigh), 0.99999) Then
                    DataExtrapolated = False
                End If
            End If
        Else
            ' K data whose two endpoints share a sign are interpolated directly. When both are
            ' negative the result is -1. A pair that straddles zero goes through Cv instead.
            If ValveWithKData = False Then
                GetInterpolatedValueSolverUnits = Interpolate_Y(IndependentValue, mvarXSolver(ILow), mvarXSolver(IHigh), mvarYSolver(YDataColumn, ILow), mvarYSolver(YDataColumn, IHigh))
            ElseIf (mvarYSolver(YDataColumn, ILow) >= 0 And mvarYSolver(YDataColumn, IHigh) >= 0) Then
                GetInterpolatedValueSolverUnits = Interpolate_Y(IndependentValue, mvarXSolver(ILow), mvarXSolver(IHigh), mvarYSolver(YDataColumn, ILow), mvarYSolver(YDataColumn, IHigh))
            ElseIf ((mvarYSolver(YDataColumn, ILow) < 0) And (mvarYSolver(YDataColumn, IHigh) < 0)) Then
                GetInterpolatedValueSolverUnits = -1
            Else
                'Calculate Cv as a function of percent pipe travel first . . .
                GetInterpolatedValueSolverUnits = Interpolate_Y(IndependentValue, mvarXSolver(ILow), mvarXSolver(IHigh), mvarYSolverCv(YDataColumn, ILow), mvarYSolverCv(YDataColumn, IHigh))
                If GetInterpolatedValueSolverUnits = 0 Then
                    GetInterpolatedValueSolverUnits = -1
                ElseIf (mvarYSolverCv(YDataColumn, ILow) > 0) Then
                    GetInterpolatedValueSolverUnits = mvarYSolver(YDataColumn, ILow) * (mvarYSolverCv(YDataColumn, ILow) / GetInterpolatedValueSolverUnits) ^ 2
                ElseIf (mvarYSolverCv(YDataColumn, IHigh) > 0) Then
                    GetInterpolatedValueSolverUnits = mvarYSolver(YDataColumn, IHigh) * (mvarYSolverCv(YDataColumn, IHigh) / GetInterpolatedValueSolverUnits) ^ 2
                Else
                    ' With neither endpoint's Cv positive, only a log entry is written, and the
                    ' interpolated Cv stays as the result.
                    WriteLog()
                End If
            End If
            ' An extrapolated result is reported as not extrapolated when the pair is flat or the
            ' target lands exactly on one of its X values.
            If DataExtrapolated Then
                If mvarYSolver(YDataColumn, ILow) = mvarYSolver(YDataColumn, IHigh) Then
                    DataExtrapolated = False
                ElseIf IndependentValue = mvarXSolver(ILow) Then
                    DataExtrapolated = False
                ElseIf IndependentValue = mvarXSolver(IHigh) Then
                    DataExtrapolated = False
                End If
            End If
        End If

        ' The ByRef flag is only ever set to True here, never cleared, so a caller reusing it
        ' across calls must reset it first.
        If DataExtrapolated Then DataWasExtrapolated = True

        If StartIndex > 0 And mvarNumDataPoints > 2 Then
            StartIndex = IHigh
        End If

    End Function

    ''' <summary>
    ''' Finds the valid solver-unit rows that bracket a target X and returns them through IPoint
    ''' (lower) and JPoint (upper). Unlike the interpolation lookups it never extrapolates: it
    ''' returns False when the target is past the last valid X, when no valid row lies below the
    ''' upper one, or when the table has fewer than two rows.
    ''' </summary>
    Public Function GetDataPointsForInterpolation(ByVal IndependentValue As Single, ByRef IPoint As Integer, ByRef JPoint As Integer, Optional ByVal YDataColumn As Integer = 1, Optional ValveWithKData As Boolean = False, Optional ByVal TableInDescendingOrder As Boolean = False) As Boolean
        Dim I As Integer

        If EXE_Mode Then On Error Resume Next

        If YDataColumn > mvarNumYGroups Then
            GetDataPointsForInterpolation = False
            Exit Function
        End If
        If mvarNumDataPoints < 2 Then
            GetDataPointsForInterpolation = False
            Exit Function
        End If

        Dim ILow As Integer = 0
        Dim IHigh As Integer = 0

        If TableInDescendingOrder Then
            For I = 1 To mvarNumDataPoints
                If mvarXSolver(I) <= IndependentValue Then
                    If mvarYSolver(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                        IHigh = I
                        Exit For
                    End If
                End If
            Next I
        Else
            For I = 1 To mvarNumDataPoints
                If mvarXSolver(I) >= IndependentValue Then
                    If mvarYSolver(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                        IHigh = I
                        Exit For
                    End If
                End If
            Next I
        End If

        If IHigh > 0 Then
            For I = IHigh - 1 To 1 Step -1
                If mvarYSolver(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                    ILow = I
                    Exit For
                End If
            Next I
        Else
        End If

        If ILow = 0 And IHigh = 0 Then
            GetDataPointsForInterpolation = False
        ElseIf ILow = 0 Then
            GetDataPointsForInterpolation = False
        ElseIf IHigh = 0 Then
            GetDataPointsForInterpolation = False
        Else
            GetDataPointsForInterpolation = True
            IPoint = ILow
            JPoint = IHigh
        End If

    End Function

    ''' <summary>
    ''' Integrates a Y column over X from StartingValue to EndingValue with the trapezoid rule,
    ''' using raw units. For X = 0, 2, 4 and limits 1 to 3, the strips are from 1 to row 2's X and
    ''' from there to 3. The Y at each limit comes from GetInterpolatedValue.
    ''' </summary>
    Public Function GetIntegratedValue(ByRef StartingValue As Single, ByRef EndingValue As Single, Optional ByRef YDataColumn As Integer = 1) As Single
        Dim ILow As Integer
        Dim IHigh As Integer
        Dim I As Integer
        Dim TempY As Single
        Dim Integral As Single

        If EXE_Mode Then On Error Resume Next

        If YDataColumn > mvarNumYGroups Then
            GetIntegratedValue = GetSpecialOutputFlags(3, False)
            Exit Function
        End If
        ' With one row the curve is treated as constant, so the result is that Y times the width
        ' of the range.
        If mvarNumDataPoints < 2 Then
            If mvarNumDataPoints = 1 Then
                GetIntegratedValue = mvarYValue(YDataColumn, 1) * (EndingValue - StartingValue)
                Exit Function
            Else
                GetIntegratedValue = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
        End If

        ILow = 0
        IHigh = 0
        Integral = 0.0!
        For I = 1 To mvarNumDataPoints
            If mvarXValue(I) > StartingValue Then
                If mvarYValue(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                    IHigh = I
                    Exit For
                End If
            End If
        Next I
        ' The start lies past every valid X. The result is then the width times the last valid Y,
        ' or times the average of the last two valid Y values when two exist.
        If IHigh = 0 Then
            For I = mvarNumDataPoints To 1 Step -1
                If IHigh = 0 Then
                    If mvarYValue(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                        IHigh = I
                    End If
                Else
                    If mvarYValue(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                        ILow = I
                        Exit For
                    End If
                End If
            Next I
            If ILow = 0 Then
                GetIntegratedValue = mvarYValue(YDataColumn, IHigh) * (EndingValue - StartingValue)
            Else
                GetIntegratedValue = (mvarYValue(YDataColumn, ILow) + mvarYValue(YDataColumn, IHigh)) / 2.0! * (EndingValue - StartingValue)
            End If
        Else
            ' First strip: from the start up to the first valid row beyond it, averaging the
            ' interpolated start Y with that row's Y.
            TempY = GetInterpolatedValue(StartingValue, YDataColumn)
            Integral = Integral + (TempY + mvarYValue(YDataColumn, IHigh)) / 2.0! * (mvarXValue(IHigh) - StartingValue)
            ILow = IHigh
            IHigh = 0
            ' Adds whole strips between consecutive valid rows until a row reaches EndingValue. A
            ' row exactly at the end closes the sum. A row past the end is replaced by an
            ' interpolated Y at the end for the last partial strip.
            For I = ILow + 1 To mvarNumDataPoints
                If mvarYValue(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                    IHigh = I
                    If mvarXValue(I) <= EndingValue Then
                        Integral = Integral + (mvarYValue(YDataColumn, ILow) + mvarYValue(YDataColumn, IHigh)) / 2.0! * (mvarXValue(IHigh) - mvarXValue(ILow))
                        If mvarXValue(I) = EndingValue Then
                            Exit For
                        Else
                            ILow = IHigh
                            IHigh = 0
                        End If
                    Else
                        TempY = GetInterpolatedValue(EndingValue, YDataColumn)
                        Integral = Integral + (TempY + mvarYValue(YDataColumn, ILow)) / 2.0! * (EndingValue - mvarXValue(ILow))
                        Exit For
                    End If
                End If
            Next I
            ' No valid row came after the last strip, so the remaining piece to EndingValue uses
            ' the interpolated end Y, which may be extrapolated.
            If IHigh = 0 Then
                TempY = GetInterpolatedValue(EndingValue, YDataColumn)
                Integral = Integral + (TempY + mvarYValue(YDataColumn, ILow)) / 2.0! * (EndingValue - mvarXValue(ILow))
            End If
            GetIntegratedValue = Integral
        End If
    End Function

    Public ReadOnly Property NumDataPoints() As Integer
        Get
            NumDataPoints = mvarNumDataPoints
        End Get
    End Property

    Public ReadOnly Property NumYGroups() As Integer
        Get
            NumYGroups = mvarNumYGroups
        End Get
    End Property

    Public ReadOnly Property NumRefObjects() As Integer
        Get
            NumRefObjects = mvarNumRefObjects
        End Get
    End Property

    ''' <summary>
    ''' Default property, so an instance indexed directly returns a reference tag. An index outside
    ''' 1 to the count returns 0.
    ''' </summary>
    Default Public ReadOnly Property RefObject(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0& And Index <= mvarNumRefObjects Then
                RefObject = mvarRefObjTag(Index)
            End If
        End Get
    End Property

    Public ReadOnly Property RefObjectScenarioNum(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0& And Index <= mvarNumRefObjects Then
                RefObjectScenarioNum = mvarRefObjTagScenarioNum(Index)
            End If
        End Get
    End Property

    ''' <summary>
    ''' A column outside 1 to the group count reads as Nothing and ignores writes. This also means
    ''' units cannot be set for columns before ResetNumYGroups has sized the array.
    ''' </summary>
    Public Property YUnits(Optional ByVal Column As Integer = 1) As String
        Get
            If EXE_Mode Then On Error Resume Next
            If Column > 0& And Column <= mvarNumYGroups Then
                YUnits = mvarYUnits(Column)
            End If
        End Get

        Set(ByVal Value As String)
            If EXE_Mode Then On Error Resume Next
            If Column > 0& And Column <= mvarNumYGroups Then
                mvarYUnits(Column) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Arguments are (row, column), the reverse of the (column, row) storage order. An out-of-range
    ''' row or column returns 0 rather than the empty flag.
    ''' </summary>
    Public ReadOnly Property YValue(ByVal Index As Integer, Optional ByVal Column As Integer = 1) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0& And Index <= mvarNumDataPoints Then
                If Column > 0& And Column <= mvarNumYGroups Then
                    YValue = mvarYValue(Column, Index)
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property YValueSolverUnits(ByVal Index As Integer, Optional ByVal Column As Integer = 1) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0& And Index <= mvarNumDataPoints Then
                If Column > 0& And Column <= mvarNumYGroups Then
                    YValueSolverUnits = mvarYSolver(Column, Index)
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Zeroes the whole solver column, then copies the array from element 1 onward, so element 0 of
    ''' the input is ignored. It does nothing until a solver setup has created the solver array.
    ''' </summary>
    Public Sub ReplaceYSolverColumn(ByVal YColNum As Integer, ByVal NewColumnData() As Single)
        'The array holds the data starting with data point 1 not 0
        If mvarYSolver Is Nothing Then Exit Sub
        Dim I As Integer
        For I = 1 To NumDataPoints
            mvarYSolver(YColNum, I) = 0.0!
        Next I
        For J As Integer = 1 To NewColumnData.Length - 1
            mvarYSolver(YColNum, J) = NewColumnData(J)
        Next J
    End Sub

    ''' <summary>
    ''' Same as the array overload, but the list is zero-based: item 0 goes to row 1.
    ''' </summary>
    Public Sub ReplaceYSolverColumn(ByVal YColNum As Integer, ByVal NewColumnData As List(Of Single))
        'The list holds the data starting with data point 1 at index 0
        If mvarYSolver Is Nothing Then Exit Sub
        Dim I As Integer
        For I = 1 To NumDataPoints
            mvarYSolver(YColNum, I) = 0.0!
        Next I
        For J As Integer = 1 To NewColumnData.Count
            mvarYSolver(YColNum, J) = NewColumnData(J - 1)
        Next J
    End Sub

    Public ReadOnly Property XValueSolverUnits(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0& And Index <= mvarNumDataPoints Then
                XValueSolverUnits = mvarXSolver(Index)
            End If
        End Get
    End Property

    Public ReadOnly Property XValue(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0& And Index <= mvarNumDataPoints Then
                XValue = mvarXValue(Index)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Counts the stored references whose scenario number equals the argument. Duplicated tags are
    ''' counted separately.
    ''' </summary>
    Public Function NumRefObjsFromScenario(ByVal LocalScenarioIndex As Integer) As Integer
        Dim I As Integer

        If EXE_Mode Then On Error Resume Next

        NumRefObjsFromScenario = 0
        For I = 1 To mvarNumRefObjects
            If mvarRefObjTagScenarioNum(I) = LocalScenarioIndex Then
                NumRefObjsFromScenario = NumRefObjsFromScenario + 1
            End If
        Next I
    End Function

    ''' <summary>
    ''' Counts rows whose Y in the column exceeds the validity flag. The count starts at the
    ''' function's default of 0.
    ''' </summary>
    Public Function NumValidYDataPoints(Optional ByRef YDataColumn As Integer = 1) As Integer
        Dim I As Integer

        If EXE_Mode Then On Error Resume Next

        For I = 1 To mvarNumDataPoints
            If mvarYValue(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                NumValidYDataPoints = NumValidYDataPoints + 1
            End If
        Next I
    End Function

    ''' <summary>
    ''' Removes the first entry matching both tag and scenario by shifting later entries down. A
    ''' scenario number of 0 matches any scenario, and the loop then repeats until no entry with
    ''' that tag remains. The arrays keep their size; only the count shrinks.
    ''' </summary>
    Public Sub RemoveRefObj(ByVal OldRefObjTag As Integer, ByVal OldRefObjTagScenNum As Integer)
        Dim I As Integer
        Dim J As Integer
        Dim FoundIt As Boolean

        If EXE_Mode Then On Error Resume Next

        Do
            FoundIt = False
            For I = 1 To mvarNumRefObjects
                If mvarRefObjTag(I) = OldRefObjTag Then
                    If mvarRefObjTagScenarioNum(I) = OldRefObjTagScenNum Or OldRefObjTagScenNum = 0 Then
                        FoundIt = True
                        J = I
                        Exit For
                    End If
                End If
            Next I
            If Not FoundIt Then
                Exit Sub
            End If
            For I = J To mvarNumRefObjects - 1
                mvarRefObjTag(I) = mvarRefObjTag(I + 1)
                mvarRefObjTagScenarioNum(I) = mvarRefObjTagScenarioNum(I + 1)
            Next I
            mvarNumRefObjects = mvarNumRefObjects - 1
        Loop While OldRefObjTagScenNum = 0 And FoundIt
    End Sub

    ''' <summary>
    ''' Returns the index of a new or already present tag/scenario pair, or 0 when the type differs
    ''' from the list's type. Adding tag 7 for scenario 2 twice gives the same index both times. The
    ''' first addition to an empty list sets RefObjType.
    ''' </summary>
    Public Function AddRefObj(ByVal NewRefObjTag As Integer, ByVal NewRefObjTagScenNum As Integer, ByVal NewRefObjType As Integer) As Integer
        'Returns 0 if the value was not added.  Otherwise, returns the index of the value.
        Dim I As Integer
        Dim DataTypeIsOK As Boolean

        If EXE_Mode Then On Error Resume Next

        DataTypeIsOK = True
        If mvarNumRefObjects = 0 Then
            RefObjType = NewRefObjType
        Else
            If NewRefObjType <> RefObjType Then
                DataTypeIsOK = False
            End If
        End If
        If DataTypeIsOK Then
            For I = 1 To mvarNumRefObjects
                If mvarRefObjTag(I) = NewRefObjTag Then
                    If mvarRefObjTagScenarioNum(I) = NewRefObjTagScenNum Then
                        AddRefObj = I
                        Exit Function
                    End If
                End If
            Next I
        End If

        If DataTypeIsOK Then
            mvarNumRefObjects = mvarNumRefObjects + 1
            ReDim Preserve mvarRefObjTag(mvarNumRefObjects)
            ReDim Preserve mvarRefObjTagScenarioNum(mvarNumRefObjects)
            mvarRefObjTag(mvarNumRefObjects) = NewRefObjTag
            mvarRefObjTagScenarioNum(mvarNumRefObjects) = NewRefObjTagScenNum
            AddRefObj = mvarNumRefObjects
        Else
            AddRefObj = 0
        End If
    End Function

    ''' <summary>
    ''' Writes one X and one column's Y into a row chosen by AddTo and returns that row. For the
    ''' negative modes the search runs from the end. With X = 1, 3, 5 and AddTo = -2, inserting 4
    ''' stops at X = 3, so the point becomes row 3 and the old row 3 moves to row 4. With no groups
    ''' nothing is written and 0 is returned.
    ''' </summary>
    Public Function AddXYData(ByRef XDataPoint As Single, ByRef YDataPoint As Single, Optional ByRef Column As Integer = 1, Optional ByRef AddTo As Integer = 0, Optional ByVal RowsAlreadyDimmed As Boolean = False) As Integer
        '-4 = Insert after the last point with a greater or equal x value (descending data)
        '-3 = Only add a point if there is not already one with the same x value
        '-2 = Insert after the last point with a lesser or equal x value
        '-1 = Replace the last point
        ' 0 = Add this point to the end of the data set.  Do not check for duplicated data
        '>0 = Replace the point in this row
        Dim ReturnVal As Integer
        Dim AddNewRow As Boolean
        Dim Index As Integer
        Dim I As Integer

        If EXE_Mode Then On Error Resume Next

        If mvarNumYGroups = 0 Then
            AddXYData = 0
            Exit Function
        End If

        Select Case AddTo
            Case -4
                AddNewRow = True
                ReturnVal = 1
                For Index = mvarNumDataPoints To 1 Step -1
                    If mvarXValue(Index) >= XDataPoint Then
                        ReturnVal = Index + 1
                        Exit For
                    End If
                Next Index

            ' Mode -3 reuses a row whose X is within the NearRealNumbers tolerance of the new X.
            ' Otherwise it inserts after the last smaller X, or at row 1 when every X is larger.
            Case -3
                AddNewRow = True
                ReturnVal = 1
                For Index = mvarNumDataPoints To 1 Step -1
                    If NearRealNumbers(mvarXValue(Index), XDataPoint, 0.99999) Then
                        ReturnVal = Index
                        AddNewRow = False
                        Exit For
                    ElseIf mvarXValue(Index) < XDataPoint Then
                        ReturnVal = Index + 1
                        Exit For
                    End If
                Next Index

            Case -2
                AddNewRow = True
                ReturnVal = 1
                For Index = mvarNumDataPoints To 1 Step -1
                    If mvarXValue(Index) <= XDataPoint Then
                        ReturnVal = Index + 1
                        Exit For
                    End If
                Next Index

            ' Mode -1 and positive modes overwrite an existing row and leave the row count alone.
            ' Positive rows must already exist, for example after ReDimNumRows.
            Case -1
                AddNewRow = False
                ReturnVal = mvarNumDataPoints

            Case 0
                AddNewRow = True
                ReturnVal = mvarNumDataPoints + 1

            Case Else
                AddNewRow = False
                ReturnVal = AddTo
        End Select
        ' When a row is added, RowsAlreadyDimmed tells the routine to skip the resize. The caller
        ' must then have sized the arrays beyond the new count already.
        If AddNewRow Then
            mvarNumDataPoints = mvarNumDataPoints + 1
            If Not RowsAlreadyDimmed Then
                ReDim Preserve mvarXValue(mvarNumDataPoints)
                ReDim Preserve mvarYValue(mvarNumYGroups, mvarNumDataPoints)
            End If
            ' Shifts rows from the end down to the insert position one place up, so the new row
            ' can be written without overwriting existing data.
            For Index = mvarNumDataPoints - 1 To ReturnVal Step -1
                mvarXValue(Index + 1) = mvarXValue(Index)
                For I = 1 To NumYGroups
                    mvarYValue(I, Index + 1) = mvarYValue(I, Index)
                Next I
            Next Index
            ' Every column of the inserted row starts as the empty flag, so columns the caller
            ' does not fill read as gaps.
            For I = 1 To NumYGroups
                mvarYValue(I, ReturnVal) = GetSpecialOutputFlags(3, False) 'Empty
            Next I
        End If
        ' Only the given column's Y is written. Other columns of a replaced row keep their
        ' previous values.
        mvarXValue(ReturnVal) = XDataPoint
        mvarYValue(Column, ReturnVal) = YDataPoint
        AddXYData = ReturnVal

    End Function

    ''' <summary>
    ''' Re-creates the units array and a one-row Y array for the given group count, discarding any
    ''' existing Y data and units. Callers set the row count afterwards, for example with
    ''' ReDimNumRows.
    ''' </summary>
    Public Function ResetNumYGroups(ByRef NumYGroups As Integer)
        If EXE_Mode Then On Error Resume Next
        ReDim mvarYUnits(NumYGroups)
        ReDim mvarYValue(NumYGroups, 1)
        mvarNumYGroups = NumYGroups
    End Function

    ''' <summary>
    ''' Builds the solver arrays from the raw arrays by converting each axis to its unit family's
    ''' base unit. Pressure and temperature use their own converters; other families use a single
    ''' factor. Y factors are then divided by BaseAreaRatio squared and multiplied by SteadyK when
    ''' those are positive. Example: ratio 2 and SteadyK 3 turn a factor of 1 into 1 / 4 * 3 = 0.75.
    ''' </summary>
    Public Sub SetupArraysInSolverUnits(Optional ByVal BaseAreaRatio As Single = -1.0!, Optional ByVal SteadyK As Single = -1.0!, Optional ByVal LocalPAmbient As Single = -1.0!, Optional ByVal IsTemperatureDifferential As Boolean = False, Optional LocalJctIndex As Integer = -1)
        'The BaseAreaRatio multiplies Y values by (1 / pipe area ratio)^2 to account for different pipe sizes.
        Dim J As Integer
        Dim I As Integer
        Dim TempUnitsBase As String = Nothing
        Dim TempConvFactor As Single
        Dim UnitFamIndex As Integer

        If EXE_Mode Then On Error Resume Next

        ReDim mvarXSolver(mvarNumDataPoints)
        ReDim mvarYSolver(mvarNumYGroups, mvarNumDataPoints)
        ' An X unit that exists but has no family index gets a factor of 1.
        If UnitsExist(XUnits) Then
            UnitFamIndex = GetUnitFamilyIndexFromUnitName(XUnits)
            If UnitFamIndex >= 0 Then
                TempUnitsBase = UnitFamily(UnitFamIndex).BaseUnit
                TempConvFactor = GetConversionFactor(UnitFamIndex, XUnits, TempUnitsBase)
            Else
                TempConvFactor = 1.0!
            End If
        Else
            UnitFamIndex = -1
            TempConvFactor = 1.0!
        End If

        For I = 1 To mvarNumDataPoints
            Select Case UnitFamIndex
                ' Pressure conversion takes the ambient pressure as an extra argument, so it
                ' cannot be a single multiplier and is done point by point.
                Case 6, 11, 12 'Pressure
                    mvarXSolver(I) = ConvertPressure(mvarXValue(I), XUnits, TempUnitsBase, LocalPAmbient)
                Case 7 'Temperature
                    mvarXSolver(I) = ConvertTemperature(mvarXValue(I), XUnits, TempUnitsBase)
                Case Else
                    mvarXSolver(I) = TempConvFactor * mvarXValue(I)
            End Select
        Next I

        For J = 1 To mvarNumYGroups
            If UnitsExist(mvarYUnits(J)) Then
                UnitFamIndex = GetUnitFamilyIndexFromUnitName(mvarYUnits(J))
                ' For a temperature differential, the family is forced to index 26. That keeps the
                ' point off the temperature converter and uses the factor from that family's base
                ' unit instead.
                If IsTemperatureDifferential Then UnitFamIndex = 26

                If UnitFamIndex = -1 Then
                    TempUnitsBase = "None"
                    TempConvFactor = 1
                ElseIf UnitFamIndex = 5 AndAlso IsStdNormFlow(mvarYUnits(J)) Then
                    TempUnitsBase = UnitFamily(UnitFamIndex).BaseUnit
                    TempConvFactor = Convert_To_lbm_s(mvarYUnits(J), -1, LocalJctIndex) / Convert_To_lbm_s(TempUnitsBase, -1, -1)
                Else
                    TempUnitsBase = UnitFamily(UnitFamIndex).BaseUnit
                    ' For families 6 and 7 no factor is computed, because those points go through
                    ' ConvertPressure and ConvertTemperature below.
                    If Not (UnitFamIndex = 6 OrElse UnitFamIndex = 7) Then
                        TempConvFactor = GetConversionFactor(UnitFamIndex, mvarYUnits(J), TempUnitsBase)
                    End If
                End If

            Else
                UnitFamIndex = 0
                TempUnitsBase = "None"
                TempConvFactor = 1
            End If

            If BaseAreaRatio > 0.0! Then
                'Used to account for different pipe sizes
                TempConvFactor = TempConvFactor / BaseAreaRatio ^ 2
            End If
            If SteadyK > 0.0! Then
                TempConvFactor = TempConvFactor * SteadyK
            End If

            For I = 1 To mvarNumDataPoints
                ' Only values above the validity flag are converted. Empty and gap markers are
                ' copied across unchanged, so solver-side searches still see them as gaps.
                If mvarYValue(J, I) > GetSpecialOutputFlags(0, True) Then
                    Select Case UnitFamIndex
                        Case 6, 11, 12 'Pressure
                            mvarYSolver(J, I) = ConvertPressure(mvarYValue(J, I), YUnits(J), TempUnitsBase, LocalPAmbient)
                        Case 7 'Temperature
                            mvarYSolver(J, I) = ConvertTemperature(mvarYValue(J, I), YUnits(J), TempUnitsBase)
                        Case Else
                            'Account for negative pressure drops in pipes
                            If BaseAreaRatio <= 0.0! Then
                                mvarYSolver(J, I) = TempConvFactor * mvarYValue(J, I)
                            Else
                                If mvarYValue(J, I) < 0.0! Then
                                    mvarYSolver(J, I) = mvarYValue(J, I)
                                Else
                                    mvarYSolver(J, I) = TempConvFactor * mvarYValue(J, I)
                                End If
                            End If
                    End Select

                Else
                    mvarYSolver(J, I) = mvarYValue(J, I)
                End If
            Next I
        Next J

        ' Span, maximum and minimum are taken from the first and last solver X. With no rows,
        ' element 0 of the freshly created array is used.
        If mvarNumDataPoints > 0 Then
            DeltaXSolver = mvarXSolver(mvarNumDataPoints) - mvarXSolver(1)
            MaxXSolver = mvarXSolver(mvarNumDataPoints)
            MinXSolver = mvarXSolver(1)
        Else
            DeltaXSolver = 0
            MaxXSolver = mvarXSolver(mvarNumDataPoints)
            MinXSolver = mvarXSolver(mvarNumDataPoints)
        End If
    End Sub

    ''' <summary>
    ''' Builds the solver arrays for a compressor map. X gets a map-type multiplier and is otherwise
    ''' left in its family scale. Each Y column is either divided by 100 when its unit is "Percent"
    ''' or copied. Gap markers pass through untouched, as in SetupArraysInSolverUnits.
    ''' </summary>
    Public Sub SetupCompressorMapArraysInSolverUnits(ByVal compressorMapType As CompressorMapTypeEnum, Optional InletPressureUnits As String = "", Optional InletTemperatureUnits As String = "")
        'Normally, this routine works just like SetupArraysInSolverUnits except we need a special multiplier.
        'For corrected mass flow, we need Convert_To_lbm_s(XUnits) because the solver unit is lbm/s but may not be 
        ' the same actual unit.  For nondimensional mass flow, we need the standard conditions and a multiplier
        ' of sqrt(Inlet Temp in Deg. R) / Inlet Pressure in psia as well as convert to the solver's lbm_s unit
        Dim J As Integer
        Dim I As Integer
        Dim TempConvFactor As Single
        If EXE_Mode Then On Error Resume Next
        ReDim mvarXSolver(mvarNumDataPoints)
        ReDim mvarYSolver(mvarNumYGroups, mvarNumDataPoints)
        If UnitsExist(XUnits) Then
            'Find the multiplier for the x units
            Select Case compressorMapType
                Case CompressorMapTypeEnum.TYPE_CORRECTED
                    TempConvFactor = Convert_To_lbm_s(XUnits, -1, -1)
                Case CompressorMapTypeEnum.TYPE_NONDIMENSIONAL
                    If UnitsExist(InletPressureUnits) AndAlso UnitsExist(InletTemperatureUnits) Then
                        ' The nondimensional multiplier is the flow unit's lbm/s factor times the
                        ' square root of one inlet-temperature unit in deg. R, divided by one
                        ' inlet-pressure unit in psia. Without both inlet units the factor stays
                        ' 1.
                        TempConvFactor = Convert_To_lbm_s(XUnits, -1, -1) * Math.Sqrt(ConvertTemperature(1.0!, InletTemperatureUnits, "deg. R")) / ConvertPressure(1.0!, InletPressureUnits, "psia", -1.0!)
                    Else
                        'Simply just keep as nondimensional, not adding numbers into column A but leaving it 1 to 1 correlation with column B
                        TempConvFactor = 1
                    End If
            End Select
        Else
            TempConvFactor = 1
        End If

        For I = 1 To mvarNumDataPoints
            mvarXSolver(I) = TempConvFactor * mvarXValue(I)
        Next I

        For J = 1 To mvarNumYGroups
            'Zeta, efficiency, speed in percent, etc. must be divided by 100
            If UnitsExist(mvarYUnits(J)) AndAlso mvarYUnits(J) = "Percent" Then
                TempConvFactor = 0.01
            Else
                TempConvFactor = 1
            End If

            For I = 1 To mvarNumDataPoints
                If mvarYValue(J, I) > GetSpecialOutputFlags(0, True) Then
                    mvarYSolver(J, I) = TempConvFactor * mvarYValue(J, I)
                Else
                    mvarYSolver(J, I) = mvarYValue(J, I)
                End If
            Next I
        Next J

        If mvarNumDataPoints > 0 Then
            DeltaXSolver = mvarXSolver(mvarNumDataPoints) - mvarXSolver(1)
            MaxXSolver = mvarXSolver(mvarNumDataPoints)
            MinXSolver = mvarXSolver(1)
        Else
            DeltaXSolver = 0
            MaxXSolver = mvarXSolver(mvarNumDataPoints)
            MinXSolver = mvarXSolver(mvarNumDataPoints)
        End If
    End Sub

    ''' <summary>
    ''' Reads one data set from a comma-style record starting at IPos. The order is: optional
    ''' RefKey, group count, row count, X unit, one unit per group, then for each row its X followed
    ''' by one Y per group. BuildDataSetData writes the same order. A nonzero ErrCode on a checked
    ''' field stops the read and leaves what was already stored.
    ''' </summary>
    Public Sub ParseDataSetData(ByRef WholeLine As String, ByRef IPos As Integer, Optional ByVal ReadRefKeyInfo As Boolean = True)
        Dim NumRows As Integer
        Dim IVal As Integer
        Dim I As Integer
        Dim J As Integer
        Dim XVal As Single
        Dim YVal As Single
        Dim ErrCode As Integer
        Dim TempRefKey As String

        'ReadRefKeyInfo indicates if we need to read in the RefKey, RefObjType, and the list of reference objects  (it is only false if we are just reading in data into the temporary object for this curve type)
        'This information used to be written prior to each data set, but now it is only written prior to each data set collection, so it would be
        'a waste to rewrite that information for each of the data sets in the collection

        If EXE_Mode Then On Error Resume Next

        Dim SepType As Integer = 0

        If ReadRefKeyInfo = True Then
            GetStringData(WholeLine, IPos, SepType, TempRefKey, ErrCode, True)
            If ErrCode Then Exit Sub
            If RefKey = "None" Then RefKey = TempRefKey 'Do not override a previously given reference key unless it is "None"
        Else
            RefKey = "None"
        End If

        GetIntegerData(WholeLine, IPos, SepType, mvarNumYGroups, ErrCode)
        mvarNumYGroups = System.Math.Abs(mvarNumYGroups) 'Strange possible values because Excel sometimes writes things in scientific notation
        If ErrCode Then Exit Sub
        GetIntegerData(WholeLine, IPos, SepType, NumRows, ErrCode)
        If ErrCode Then Exit Sub
        ' ResetNumYGroups must run before the units are read, because it creates the units array
        ' they are stored into.
        ResetNumYGroups(mvarNumYGroups)
        GetStringData(WholeLine, IPos, SepType, XUnits, ErrCode, True)

        For I = 1 To mvarNumYGroups
            GetStringData(WholeLine, IPos, SepType, mvarYUnits(I), ErrCode, True)
        Next I

        ' Presizing the rows lets AddXYData with a positive row number fill each row in place.
        ReDimNumRows(NumRows)

        For J = 1 To NumRows
            GetSingleData(WholeLine, IPos, SepType, XVal, ErrCode)
            If ErrCode Then Exit Sub
            GetSingleData(WholeLine, IPos, SepType, YVal, ErrCode)
            If ErrCode Then Exit Sub
            IVal = AddXYData(XVal, YVal, 1, J)

            For I = 2 To mvarNumYGroups
                GetSingleData(WholeLine, IPos, SepType, YVal, ErrCode)
                If ErrCode Then Exit Sub
                IVal = AddXYData(XVal, YVal, I, J)
            Next I
        Next J

    End Sub

    ''' <summary>
    ''' Reads the reference record BuildDataSetReference writes: RefKey, type, scenario count, then
    ''' for each scenario its number, its reference count and that many tags. Every tag is added
    ''' through AddRefObj, so duplicate tag/scenario pairs collapse. Error codes are not checked
    ''' here.
    ''' </summary>
    Public Sub ParseDataSetReferences(ByRef WholeLine As String, ByRef IPos As Integer)

        Dim DataKey As Integer
        Dim ErrCode As Integer
        Dim NumScens As Integer
        Dim TempRefKey As String
        Dim I As Integer
        Dim J As Integer
        Dim NumRefObjs As Integer
        Dim TempObjTag As Integer
        Dim IVal As Integer

        If EXE_Mode Then On Error Resume Next

        Dim SepType As Integer = 0

        GetStringData(WholeLine, IPos, SepType, TempRefKey, ErrCode, True)
        If RefKey = "None" Then RefKey = TempRefKey 'Do not override a previously given reference key unless it is "None"

        GetIntegerData(WholeLine, IPos, SepType, RefObjType, ErrCode)
        GetIntegerData(WholeLine, IPos, SepType, NumScens, ErrCode)
        For I = 1 To NumScens
            GetIntegerData(WholeLine, IPos, SepType, DataKey, ErrCode)
            GetIntegerData(WholeLine, IPos, SepType, NumRefObjs, ErrCode)
            For J = 1 To NumRefObjs
                GetIntegerData(WholeLine, IPos, SepType, TempObjTag, ErrCode)
                IVal = AddRefObj(TempObjTag, DataKey, RefObjType)
            Next J
        Next I
    End Sub

    ''' <summary>
    ''' Writes the data-set record ParseDataSetData reads: RefKey (or an empty first field), group
    ''' count, row count, X unit, Y units, then each row's X and Y values in column order. Numbers
    ''' go through ToSTR and CDecimalWrite. Example: one group with rows (0, 1) and (2, 3) gives
    ''' RefKey,1,2,X,Y,0,1,2,3 with the units in place of X and Y.
    ''' </summary>
    Public Function BuildDataSetData(Optional ByVal AddRefKeyInfo As Boolean = True) As String
        Dim SB As New Text.StringBuilder
        Dim I As Integer
        Dim J As Integer

        If EXE_Mode Then On Error Resume Next

        'AddRefKeyInfo indicates if we need to add in the RefKey, RefObjType, and the list of reference objects  (it is only false if we are just adding data into the temporary object for this curve type)
        'This information used to be written prior to each data point, but now it is only written prior to each data set, so it would be
        'a waste to rewrite that information for each of the data points in a row.
        If AddRefKeyInfo Then
            'Add in RefKey information for this set of data
            SB.Append(RefKey)
        Else
            'When AddRefKeyInfo = False, we are writing the points into the temporary object.  In this case, we don't need the RefKey
            'and the comma separator needs to be added.
            SB.Append("")
        End If

        SB.Append(String.Concat(",", CDecimalWrite(ToSTR(mvarNumYGroups))))
        SB.Append(String.Concat(",", CDecimalWrite(ToSTR(mvarNumDataPoints))))
        SB.Append(String.Concat(",", XUnits))
        For I = 1 To mvarNumYGroups
            SB.Append(String.Concat(",", mvarYUnits(I)))
        Next I

        For J = 1 To mvarNumDataPoints
            SB.Append(String.Concat(",", CDecimalWrite(ToSTR(mvarXValue(J)))))
            For I = 1 To mvarNumYGroups
                SB.Append(String.Concat(",", CDecimalWrite(ToSTR(mvarYValue(I, J)))))
            Next I
        Next J
        Return SB.ToString
    End Function

    ''' <summary>
    ''' Builds the reference record: RefKey, type, the number of scenarios that hold references,
    ''' then per scenario its number, its count and its tags. With OnlyIncludeScenariosWritten, only
    ''' scenarios with a positive pruned index are included, and that pruned index is written in
    ''' place of the scenario's own number.
    ''' </summary>
    Public Function BuildDataSetReference(ByVal OnlyIncludeScenariosWritten As Boolean) As String
        Dim I As Integer
        Dim J As Integer
        Dim TempLine As String
        Dim ScenCount As Integer
        Dim IncludeThisScenario As Boolean

        If EXE_Mode Then On Error Resume Next

        ' Indexed by scenario number from 1; element 0 is not used.
        Dim NumRefObjsScen(ScenarioMgr.NumScenarios) As Integer

        'Set up the counter to determine how many reference objects are asigned
        'to a given scenario.  Several reference objects may be assigned to a given scenario.
        For J = 1 To ScenarioMgr.NumScenarios
            If Not OnlyIncludeScenariosWritten Then
                IncludeThisScenario = True
            ElseIf ScenarioMgr.Scenario(J).PrunedScenarioIndex > 0& Then
                IncludeThisScenario = True
            Else
                IncludeThisScenario = False
            End If
            If IncludeThisScenario Then
                For I = 1 To mvarNumRefObjects
                    If mvarRefObjTagScenarioNum(I) = J Then
                        NumRefObjsScen(J) = NumRefObjsScen(J) + 1
                    End If
                Next I
            End If
        Next J

        TempLine = ""
        ScenCount = 0
        For J = 1 To ScenarioMgr.NumScenarios
            If NumRefObjsScen(J) > 0 Then
                ScenCount = ScenCount + 1
                If OnlyIncludeScenariosWritten Then
                    TempLine = String.Concat(TempLine, ",", CDecimalWrite(ToSTR(ScenarioMgr.Scenario(J).PrunedScenarioIndex)))
                Else
                    TempLine = String.Concat(TempLine, ",", CDecimalWrite(ToSTR(J)))
                End If
                TempLine = String.Concat(TempLine, ",", CDecimalWrite(ToSTR(NumRefObjsScen(J))))
                For I = 1 To mvarNumRefObjects
                    If mvarRefObjTagScenarioNum(I) = J Then
                        TempLine = String.Concat(TempLine, ",", CDecimalWrite(ToSTR(mvarRefObjTag(I))))
                    End If
                Next I
            End If
        Next J

        ' The header is put in front only after the loop, because the scenario count is known only
        ' once every scenario has been checked.
        TempLine = RefKey & "," & RefObjType & "," & CDecimalWrite(ToSTR(ScenCount)) & TempLine

        BuildDataSetReference = TempLine
    End Function

    ''' <summary>
    ''' Drops references to a deleted scenario and renumbers higher scenarios down by one. With
    ''' scenarios 1, 2 and 3, deleting 2 removes its entries and relabels 3 as 2. The walk runs from
    ''' the end so removals, which shift later entries down, never disturb entries not yet visited.
    ''' </summary>
    Public Sub DeleteAndShiftScenarioReferences(ByVal ScenarioIndex As Integer)
        Dim I As Integer
        Dim ObjTag As Integer

        If EXE_Mode Then On Error Resume Next

        For I = mvarNumRefObjects To 1 Step -1
            If mvarRefObjTagScenarioNum(I) = ScenarioIndex Then
                ObjTag = mvarRefObjTag(I)
                RemoveRefObj(ObjTag, ScenarioIndex)
            ElseIf mvarRefObjTagScenarioNum(I) > ScenarioIndex Then
                mvarRefObjTagScenarioNum(I) = mvarRefObjTagScenarioNum(I) - 1
            End If
        Next I
    End Sub

    Public Sub PrintRawDataReferences()
        Dim I As Integer
        For I = 1 To mvarNumRefObjects
        Next I
    End Sub

    ''' <summary>
    ''' Returns True at the first exact difference in row count, X unit, a Y unit, an X value or a Y
    ''' value. Comparisons use the other set's accessors, so Y is read as (row, column) there and
    ''' (column, row) here. Group counts are not compared directly; only this set's columns are
    ''' checked.
    ''' </summary>
    Public Function HasDataChanged(ByRef TempRawDataObj As RawDataSet) As Boolean
        Dim J As Integer
        Dim I As Integer
        'This routine checks to see if the current rawdata object has have verified
        'unchanged data
        If EXE_Mode Then On Error Resume Next
        If TempRawDataObj.NumDataPoints <> mvarNumDataPoints Then
            HasDataChanged = True
            Exit Function
        End If
        If TempRawDataObj.XUnits <> XUnits Then
            HasDataChanged = True
            Exit Function
        End If
        For I = 1 To mvarNumYGroups
            If TempRawDataObj.YUnits(I) <> mvarYUnits(I) Then
                HasDataChanged = True
                Exit Function
            End If
        Next I
        For J = 1 To mvarNumDataPoints
            If mvarXValue(J) <> TempRawDataObj.XValue(J) Then
                HasDataChanged = True
                Exit Function
            End If
            For I = 1 To mvarNumYGroups
                If mvarYValue(I, J) <> TempRawDataObj.YValue(J, I) Then
                    HasDataChanged = True
                    Exit Function
                End If
            Next I
        Next J
        HasDataChanged = False
    End Function

    ''' <summary>
    ''' Releases raw and solver data arrays and the units array, and zeroes the row count. The group
    ''' count is kept, so ResetNumYGroups has to run before units or Y values can be stored again.
    ''' </summary>
    Public Function ClearAllXYData()
        If EXE_Mode Then On Error Resume Next
        mvarXValue = Nothing
        mvarYValue = Nothing
        mvarYUnits = Nothing
        mvarNumDataPoints = 0
        mvarXSolver = Nothing
        mvarYSolver = Nothing
    End Function

    ''' <summary>
    ''' A new set starts with key "None", no references, no rows and one Y group with its units
    ''' array ready.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        RefKey = "None"
        RefObjType = 0
        TempObjIndex = 0 'No set temparary object
        mvarNumYGroups = 1
        mvarNumDataPoints = 0
        mvarNumRefObjects = 0
        ResetNumYGroups(mvarNumYGroups)
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Zero clears the whole reference list. Any other number removes only that scenario's
    ''' references, walking from the end because each removal shifts later entries down.
    ''' </summary>
    Public Sub ClearAllReferences(ByVal ScenarioNum As Integer)
        Dim TempIndex As Integer
        If EXE_Mode Then On Error Resume Next
        If ScenarioNum = 0 Then
            mvarNumRefObjects = 0
            mvarRefObjTag = Nothing
            mvarRefObjTagScenarioNum = Nothing
        Else
            For TempIndex = mvarNumRefObjects To 1 Step -1
                If mvarRefObjTagScenarioNum(TempIndex) = ScenarioNum Then
                    Call RemoveRefObj(mvarRefObjTag(TempIndex), mvarRefObjTagScenarioNum(TempIndex))
                End If
            Next TempIndex
        End If
    End Sub

    ''' <summary>
    ''' Sets every row of the column to the empty flag, so searches and the valid-point counts treat
    ''' the column as having no data.
    ''' </summary>
    Public Sub MarkYDataEmpty(Optional ByRef Column As Integer = 1)
        Dim I As Integer
        If EXE_Mode Then On Error Resume Next
        For I = 1 To mvarNumDataPoints
            mvarYValue(Column, I) = GetSpecialOutputFlags(3, False) 'Empty
        Next I
    End Sub

    ''' <summary>
    ''' Returns the X of the largest Y in the column. The comparison uses &gt;=, so on a tie the
    ''' last row wins: Y = 3, 7, 7 gives row 3's X. A single row returns its X, and an empty table
    ''' or a bad column returns the empty flag.
    ''' </summary>
    Public Function GetIndependentAtMaxValue(Optional ByRef YDataColumn As Integer = 1) As Single
        Dim MaxFlag As Single
        Dim XAtMax As Single
        Dim I As Integer

        If EXE_Mode Then On Error Resume Next

        If YDataColumn > mvarNumYGroups Then
            GetIndependentAtMaxValue = GetSpecialOutputFlags(3, False)
            Exit Function
        End If
        If mvarNumDataPoints < 2 Then
            If mvarNumDataPoints = 1 Then
                GetIndependentAtMaxValue = mvarXValue(1)
                Exit Function
            Else
                GetIndependentAtMaxValue = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
        End If

        MaxFlag = GetSpecialOutputFlags(3, False) 'empty
        For I = 1 To mvarNumDataPoints
            If mvarYValue(YDataColumn, I) >= MaxFlag Then
                MaxFlag = mvarYValue(YDataColumn, I)
                XAtMax = mvarXValue(I)
            End If
        Next I
        GetIndependentAtMaxValue = XAtMax
    End Function

    ''' <summary>
    ''' Multiplies every solver X above the validity flag by Ratio. The next solver setup rebuilds
    ''' the array and undoes it.
    ''' </summary>
    Public Sub RatioSolverXData(ByVal Ratio As Single)
        Dim J As Integer
        For J = 1 To mvarNumDataPoints
            If mvarXSolver(J) > GetSpecialOutputFlags(0, False) Then
                mvarXSolver(J) = mvarXSolver(J) * Ratio
            End If
        Next J
    End Sub

    ''' <summary>
    ''' Multiplies one column's valid solver Y values by Ratio, leaving gap markers alone so they
    ''' stay gaps.
    ''' </summary>
    Public Sub RatioSolverYData(ByVal YDataColumn As Integer, ByVal Ratio As Single)
        Dim J As Integer
        For J = 1 To mvarNumDataPoints
            If mvarYSolver(YDataColumn, J) > GetSpecialOutputFlags(0, False) Then
                mvarYSolver(YDataColumn, J) = mvarYSolver(YDataColumn, J) * Ratio
            End If
        Next J
    End Sub

    ''' <summary>
    ''' Builds a text table, one line per row, of X followed by the chosen Y values, separated by
    ''' the SepType character. Column 0 means all columns. Empty Y cells stay blank, so a tab table
    ''' with columns 1 and 2 and only Y2 = 3 gives "x, tab, tab, 3". LeadingIndex numbers the lines
    ''' that were output, not the source rows.
    ''' </summary>
    Public Function DataList(Optional ByRef YColumn As Integer = 1, Optional ByRef LeadingIndex As Boolean = False, Optional ByRef SepType As sepTypeEnum = sepTypeEnum.sepTypeTab, Optional ByRef OnlyValidData As Boolean = True, Optional ByRef UseSolverValues As Boolean = False, Optional ByRef AddLeadingSepChar As Boolean = False) As String
        Dim TempLine As String
        Dim I As Integer
        Dim FirstYCol As Integer
        Dim LastYCol As Integer
        Dim J As Integer
        Dim SepChar As String
        Dim NumDataPointsFound As Integer
        Dim NumValidPoints As Boolean

        If YColumn = 0 Then
            FirstYCol = 1
            LastYCol = mvarNumYGroups
        Else
            FirstYCol = YColumn
            LastYCol = YColumn
        End If

        SepChar = GetSepTypeCharacter(SepType)
        NumDataPointsFound = 0
        For I = 1 To mvarNumDataPoints
            TempLine = ""
            ' With OnlyValidData, a row is kept only if at least one chosen column holds a valid
            ' Y.
            If Not OnlyValidData Then
                NumValidPoints = True
            Else
                NumValidPoints = False
                For J = FirstYCol To LastYCol
                    If YValue(I, J) > GetSpecialOutputFlags(0, False) Then
                        NumValidPoints = True
                        Exit For
                    End If
                Next J
            End If

            If NumValidPoints Then
                NumDataPointsFound = NumDataPointsFound + 1
                If LeadingIndex Then
                    TempLine = ToSTR(NumDataPointsFound) & SepChar
                End If
                If UseSolverValues Then
                    TempLine = TempLine & ToSTR(XValueSolverUnits(I))
                Else
                    TempLine = TempLine & ToSTR(XValue(I))
                End If
                For J = FirstYCol To LastYCol
                    TempLine = TempLine & SepChar
                    If YValue(I, J) > GetSpecialOutputFlags(0, False) Then
                        If UseSolverValues Then
                            TempLine = TempLine & ToSTR(YValueSolverUnits(I, J))
                        Else
                            TempLine = TempLine & ToSTR(YValue(I, J))
                        End If
                    End If
                Next J
                ' Lines are joined with vbNewLine and none follows the last line. An empty result
                ' stays Nothing.
                If NumDataPointsFound > 1 Then
                    DataList = DataList & vbNewLine
                End If
                DataList = DataList & TempLine
            End If
        Next I
    End Function

    ''' <summary>
    ''' The return type is untyped, and an empty table returns the default value. The whole X array,
    ''' element 0 included, is handed to MaxMinSet.
    ''' </summary>
    Public Function GetMaxXValue()
        If mvarNumDataPoints > 0 Then
            GetMaxXValue = MaxMinSet(mvarXValue, MaxMinEnum.MaxFlag)
        End If
    End Function

    Public Function GetMinXValue()
        If mvarNumDataPoints > 0 Then
            GetMinXValue = MaxMinSet(mvarXValue, MaxMinEnum.MinFlag)
        End If
    End Function

    ''' <summary>
    ''' Rows whose Y is not valid stay 0 in the temporary array, as does element 0, and the array
    ''' goes to MaxMinSet as is. An empty table or a bad column returns the default value.
    ''' </summary>
    Public Function GetMinYValue(Optional ByRef YColumn As Integer = 1)
        Dim I As Integer
        Dim TempArray(mvarNumDataPoints) As Single
        Dim MinGreaterThanZero As Single

        If mvarNumDataPoints <= 0 Or YColumn > mvarNumYGroups Then Exit Function

        MinGreaterThanZero = GetSpecialOutputFlags(0, False)
        For I = 1 To mvarNumDataPoints
            If mvarYValue(YColumn, I) > MinGreaterThanZero Then
                TempArray(I) = mvarYValue(YColumn, I)
            End If
        Next I
        GetMinYValue = MaxMinSet(TempArray, MaxMinEnum.MinFlag)
    End Function

    ''' <summary>
    ''' Copies the column as stored, gap markers included, and hands it to MaxMinSet.
    ''' </summary>
    Public Function GetMaxYValue(Optional ByRef YColumn As Integer = 1)
        Dim I As Integer
        Dim TempArray(mvarNumDataPoints) As Single

        If mvarNumDataPoints <= 0 Or YColumn > mvarNumYGroups Then Exit Function

        For I = 1 To mvarNumDataPoints
            TempArray(I) = mvarYValue(YColumn, I)
        Next I
        GetMaxYValue = MaxMinSet(TempArray, MaxMinEnum.MaxFlag)
    End Function

    ''' <summary>
    ''' Fills a grid with X in column 1 and each Y group in the next columns, one data row per grid
    ''' row from row 1. The grid grows to fit but never shrinks, so rows beyond the data keep only
    ''' what the two Clear calls left.
    ''' </summary>
    Public Sub LoadDataIntoGrid(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        Dim I As Integer
        Dim J As Integer
        With Grid1
            .Clear(C1.Win.C1FlexGrid.Classic.ClearWhereSettings.flexClearScrollable, C1.Win.C1FlexGrid.Classic.ClearWhatSettings.flexClearText)
            .Clear(C1.Win.C1FlexGrid.Classic.ClearWhereSettings.flexClearScrollable, C1.Win.C1FlexGrid.Classic.ClearWhatSettings.flexClearData)
            .Cols = mvarNumYGroups + 2
            If .Rows < mvarNumDataPoints + 1 Then
                .Rows = mvarNumDataPoints + 1
            End If
            For I = 1 To mvarNumDataPoints
                .set_TextMatrix(I, 1, ToSTR(mvarXValue(I)))
                For J = 1 To mvarNumYGroups
                    .set_TextMatrix(I, J + 1, ToSTR(mvarYValue(J, I)))
                Next J
            Next I

        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the raw data from a grid, reading only rows below UnitRow whose X cell is numeric.
    ''' In each row, the first numeric Y cell creates the row through AddXYData in the chosen sort
    ''' mode. Later numeric cells in the same row fill that returned row. Solver arrays are
    ''' released, so a solver setup must run again before any solver lookup.
    ''' </summary>
    Public Sub TransferDataFromGrid(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, Optional ByRef XCol As Integer = 1, Optional ByRef NumYCol As Integer = 1, Optional ByRef SortDirection As Integer = 1, Optional ByVal UnitRow As Integer = 0)
        Dim I As Integer
        Dim J As Integer
        Dim XVal As Single
        Dim YVal As Single
        Dim K As Integer
        Dim Temp As Integer

        'This sub is used to transfer data from a C1 Flexgrid control which holds the curve data into an RawDataSet
        'containing an X/Y curve.   UnitRow is the row containing the units.  The rows above the UnitRow are
        'assumed to be headings.  The rows below the UnitRow are assumed to be data.
        'Note: On entry, UnitRow is the row containing the units name.  It should always be 0 or a positive number.

        'Zero the existing data
        mvarXValue = Nothing
        mvarYValue = Nothing
        mvarNumDataPoints = 0

        'Zero the solver data
        mvarXSolver = Nothing
        mvarYSolver = Nothing

        With Grid1
            ' Sizes the arrays to the grid's row count up front, which is enough for every data
            ' row and lets the sorted inserts pass RowsAlreadyDimmed.
            J = .Rows
            ReDim Preserve mvarXValue(J)
            ReDim Preserve mvarYValue(mvarNumYGroups, J)

            ' Units are stored through the YUnits property, so grid columns beyond the current
            ' group count are ignored.
            If UnitRow > 0 Then
                'Read the x units name as it appears in the grid:
                XUnits = .get_TextMatrix(UnitRow, XCol)
                'Read the y units names as they appear in the grid:
                For I = XCol + 1 To XCol + NumYCol
                    YUnits(I - XCol) = .get_TextMatrix(UnitRow, I)
                Next I
            End If

            'Read the actual data:
            For I = UnitRow + 1 To .Rows - 1
                ' K holds the row created for the current grid row; resetting it makes each grid
                ' row start a new data row.
                K = 0 'This forces the row number to increment on each data entry
                If IsNumeric(.get_TextMatrix(I, XCol)) Then
                    For J = XCol + 1 To XCol + NumYCol
                        If IsNumeric(.get_TextMatrix(I, J)) Then
                            If K = 0 Then
                                ' SortDirection 1 keeps ascending x order (-2) and -1 keeps
                                ' descending order (-4). Any other value adds the point at the end.
                                If SortDirection = 1 Then
                                    XVal = CSingle(.get_TextMatrix(I, XCol), False, False)
                                    YVal = CSingle(.get_TextMatrix(I, J), False, False)
                                    K = AddXYData(XVal, YVal, J - XCol, -2, True)
                                ElseIf SortDirection = -1 Then
                                    YVal = CSingle(.get_TextMatrix(I, XCol), False, False)
                                    XVal = CSingle(.get_TextMatrix(I, J), False, False)
                                    K = AddXYData(YVal, XVal, J - XCol, -4, True)
                                Else
                                    XVal = CSingle(.get_TextMatrix(I, XCol), False, False)
                                    YVal = CSingle(.get_TextMatrix(I, J), False, False)
                                    K = AddXYData(XVal, YVal, J - XCol, 0, False)
                                End If
                            Else
                                ' The local names are swapped, but the X cell is still passed
                                ' first and the Y cell second, writing into row K.
                                YVal = CSingle(.get_TextMatrix(I, XCol), False, False)
                                XVal = CSingle(.get_TextMatrix(I, J), False, False)
                                Temp = AddXYData(YVal, XVal, J - XCol, K, True)
                            End If
                        End If
                    Next J
                End If
            Next I
        End With
    End Sub

    ''' <summary>
    ''' Inverse lookup: finds the solver X at which a Y column reaches DependentValue, interpolating
    ''' with the Y values as the abscissa. The valid points are collected in order, then the first
    ''' consecutive pair that brackets the target is used, whatever the slope. When none brackets
    ''' it, the end segment on the target's side is extended, or, if extrapolation is refused, its
    ''' end X is returned.
    ''' </summary>
    Public Function GetInterpolatedXValueFromY(ByRef DependentValue As Single, Optional ByRef YDataColumn As Integer = 1, Optional ByRef AllowExtrapolation As Boolean = True, Optional ByRef StartIndex As Integer = 0, Optional ByRef ValveWithKData As Boolean = False) As Single
        Dim KFactor As Single = 0.0!
        Dim X1 As Single
        Dim X2 As Single
        Dim Y1 As Single
        Dim Y2 As Single
        Dim TempIndependentValue As Single
        Dim YDataPoints As New List(Of Single())
        Dim ConstantFound As Boolean
        Dim ExtrapolateBeyondLimits As Boolean
        Dim ForceAtMinVal As Boolean

        If YDataColumn > mvarNumYGroups Then 'Return error flag
            GetInterpolatedXValueFromY = GetSpecialOutputFlags(3, False) 'Empty
            Exit Function
        End If

        ' Reads the solver arrays, so a solver setup must have run. Only rows with a valid Y are
        ' collected as (X, value) pairs.
        For I = 1 To mvarNumDataPoints
            If mvarYSolver(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                If ValveWithKData = True Then
                    'Is K factor plot
                    YDataPoints.Add({mvarXSolver(I), mvarYSolverCv(YDataColumn, I)}) 'Load K value
                    ' For valve K data the pairs hold Cv, and KFactor = Cv * sqrt(K) is taken from
                    ' the first row with positive Cv. Example: K = 4 and Cv = 10 give 20.
                    If KFactor = 0.0! Then
                        'Save the first value for later inversion
                        If mvarYSolverCv(YDataColumn, I) > 0.0! Then
                            KFactor = mvarYSolverCv(YDataColumn, I) * System.Math.Sqrt(mvarYSolver(YDataColumn, I))
                        End If
                    End If
                Else
                    YDataPoints.Add({mvarXSolver(I), mvarYSolver(YDataColumn, I)}) 'Add y value
                End If
            End If
        Next I

        If YDataPoints.Count = 0 Then
            GetInterpolatedXValueFromY = GetSpecialOutputFlags(3, False) 'Empty
        ElseIf YDataPoints.Count = 1 Then
            GetInterpolatedXValueFromY = YDataPoints(0)(0) 'Since there is only one value, return the only X-value we have
        Else
            'In this section of code, we are converting from the independent, Y, to find the dependent, X value.
            If ValveWithKData Then
                ' The K target is turned into a Cv target: a negative K gives 0, a zero K gives
                ' 1E+10, otherwise KFactor / sqrt(K), so K = 16 with KFactor 20 looks for Cv = 5.
                If DependentValue < 0 Then
                    'Valve has an Inf (infinity) percent travel, i.e. valve is completely closed
                    TempIndependentValue = 0.0!
                ElseIf DependentValue = 0.0! Then
                    'Flag to indicate the valve is completely open
                    TempIndependentValue = 1.0E+10!
                Else
                    TempIndependentValue = KFactor / System.Math.Sqrt(DependentValue)
                End If
            Else
                TempIndependentValue = DependentValue
            End If
            ConstantFound = False
            For I = 0 To YDataPoints.Count - 2
                ' A pair brackets the target in either direction, so rising and falling stretches
                ' both match. The first bracketing pair from the start of the table wins.
                If (YDataPoints(I)(1) <= TempIndependentValue) AndAlso (TempIndependentValue <= YDataPoints(I + 1)(1)) OrElse
                    (YDataPoints(I)(1) >= TempIndependentValue) AndAlso (TempIndependentValue >= YDataPoints(I + 1)(1)) Then
                    X1 = YDataPoints(I)(0)
                    X2 = YDataPoints(I + 1)(0)
                    Y1 = YDataPoints(I)(1)
                    Y2 = YDataPoints(I + 1)(1)
                    ConstantFound = True
                    Exit For
                End If
            Next I
            ExtrapolateBeyondLimits = False
            If ConstantFound = False Then
                Dim FirstCurveIsIncreasing As Boolean = False
                Dim FirstCurveIsDecreasing As Boolean = False
                If YDataPoints(0)(1) < YDataPoints(1)(1) Then
                    FirstCurveIsIncreasing = True
                ElseIf YDataPoints(0)(1) > YDataPoints(1)(1) Then
                    FirstCurveIsDecreasing = True
                End If
                ' Extends the first segment when the target lies beyond the first point on the
                ' side away from the second point. Otherwise the last segment is tested the same
                ' way at the far end.
                If (FirstCurveIsIncreasing AndAlso TempIndependentValue < YDataPoints(0)(1)) OrElse
                    (FirstCurveIsDecreasing AndAlso TempIndependentValue > YDataPoints(0)(1)) Then
                    'Will extrapolate below the lower limits
                    X1 = YDataPoints(0)(0)
                    X2 = YDataPoints(1)(0)
                    Y1 = YDataPoints(0)(1)
                    Y2 = YDataPoints(1)(1)
                    ExtrapolateBeyondLimits = True
                    ForceAtMinVal = True
                Else
                    FirstCurveIsIncreasing = False
                    FirstCurveIsDecreasing = False
                    If YDataPoints(YDataPoints.Count - 2)(1) < YDataPoints(YDataPoints.Count - 1)(1) Then
                        FirstCurveIsIncreasing = True
                    ElseIf YDataPoints(YDataPoints.Count - 2)(1) > YDataPoints(YDataPoints.Count - 1)(1) Then
                        FirstCurveIsDecreasing = True
                    End If
                    If (FirstCurveIsIncreasing AndAlso TempIndependentValue > YDataPoints(YDataPoints.Count - 1)(1)) OrElse
                        (FirstCurveIsDecreasing AndAlso TempIndependentValue < YDataPoints(YDataPoints.Count - 1)(1)) Then
                        'Will extrapolate above the upper limits
                        X1 = YDataPoints(YDataPoints.Count - 2)(0)
                        X2 = YDataPoints(YDataPoints.Count - 1)(0)
                        Y1 = YDataPoints(YDataPoints.Count - 2)(1)
                        Y2 = YDataPoints(YDataPoints.Count - 1)(1)
                        ExtrapolateBeyondLimits = True
                        ForceAtMinVal = False
                    End If
                End If
            End If
            ' A target that neither brackets nor lies beyond an end segment, as on a flat end
            ' segment, returns the first point's X.
            If (ConstantFound = False) AndAlso (ExtrapolateBeyondLimits = False) Then
                GetInterpolatedXValueFromY = YDataPoints(0)(0)
            Else
                ' When extrapolation is refused, the X at the end being extended is returned: X1
                ' for the first segment, X2 for the last.
                If ConstantFound OrElse (ExtrapolateBeyondLimits AndAlso AllowExtrapolation) Then
                    GetInterpolatedXValueFromY = Interpolate_Y(TempIndependentValue, Y1, Y2, X1, X2)
                Else
                    If ForceAtMinVal Then
                        GetInterpolatedXValueFromY = X1
                    Else
                        GetInterpolatedXValueFromY = X2
                    End If
                End If
            End If

        End If
    End Function

    ''' <summary>
    ''' True as soon as two consecutive stored values differ. Gap markers count as values here, so a
    ''' column with gaps reads as varying.
    ''' </summary>
    Public Function YDataVaries(Optional ByRef YDataColumn As Integer = 1) As Boolean
        Dim I As Integer
        If EXE_Mode Then On Error Resume Next
        YDataVaries = False
        If YDataColumn > mvarNumYGroups Then Exit Function
        For I = 2 To mvarNumDataPoints
            If mvarYValue(YDataColumn, (I - 1)) <> mvarYValue(YDataColumn, I) Then
                YDataVaries = True
                Exit Function
            End If
        Next I
    End Function

    ''' <summary>
    ''' True when any row of the column holds a valid Y, False for an empty table or a column past
    ''' the group count.
    ''' </summary>
    Public Function YDataExists(Optional ByRef YDataColumn As Integer = 1) As Boolean
        Dim I As Integer
        If EXE_Mode Then On Error Resume Next
        YDataExists = False
        If YDataColumn > mvarNumYGroups Then Exit Function
        For I = 1 To mvarNumDataPoints
            If mvarYValue(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                YDataExists = True
                Exit Function
            End If
        Next I
    End Function

    ''' <summary>
    ''' Writes only rows 1 to the row count and leaves X order unchecked; solver arrays are not
    ''' updated.
    ''' </summary>
    Public Sub SetXValue(ByRef Index As Integer, ByRef NewVal As Single)
        If EXE_Mode Then On Error Resume Next
        If Index > 0 And Index <= mvarNumDataPoints Then
            mvarXValue(Index) = NewVal
        End If
    End Sub

    Public Sub SetYValue(ByRef Index As Integer, ByRef NewVal As Single, Optional ByVal Column As Integer = 1)
        If EXE_Mode Then On Error Resume Next
        If Index > 0& And Index <= mvarNumDataPoints Then
            If Column > 0& And Column <= mvarNumYGroups Then
                mvarYValue(Column, Index) = NewVal
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds mvarYSolverCv from mvarYSolver, so a solver setup must come first. The sign of the
    ''' raw K selects the case: negative maps to Cv 0, zero maps to 1E+10, positive maps through
    ''' Cv_From_K_Fathom for the given pipe.
    ''' </summary>
    Public Sub SetupArraysInCvUnits(ByRef PipeIndex As Integer)
        Dim I As Integer
        Dim J As Integer

        'Note: This routine is the reverse of SetupArraysInSolverUnits routine!

        If EXE_Mode Then On Error Resume Next

        ReDim mvarYSolverCv(mvarNumYGroups, mvarNumDataPoints)
        For I = 1 To mvarNumYGroups
            For J = 1 To mvarNumDataPoints
                If mvarYValue(I, J) < 0.0! Then
                    mvarYSolverCv(I, J) = 0.0!
                ElseIf mvarYValue(I, J) > 0.0! Then
                    mvarYSolverCv(I, J) = Cv_From_K_Fathom(PipeIndex, mvarYSolver(I, J), diaChangeEnum.diaSolverReduced)
                Else
                    mvarYSolverCv(I, J) = 1.0E+10!
                End If
            Next J
        Next I
    End Sub

    ''' <summary>
    ''' Returns dY/dX as 2*A*x + B from the piecewise constants of a row near the target, so
    ''' SetupPiecewiseCurveFitConstants must have run. Past the last valid X it returns the chord
    ''' slope of the last two valid points, or 0 when extrapolation is refused.
    ''' </summary>
    Public Function GetContinuousDerivativeInterpolatedDataSolverUnits(ByRef IndependentValue As Single, Optional ByRef YDataColumn As Integer = 1, Optional ByRef AllowExtrapolation As Boolean = True, Optional ByRef StartIndex As Integer = 0, Optional ByRef DataWasExtrapolated As Boolean = False) As Single
        Dim ILow As Integer
        Dim IHigh As Integer
        Dim I As Integer
        Dim SearchStart As Integer

        If EXE_Mode Then On Error Resume Next

        If YDataColumn > mvarNumYGroups Then
            GetContinuousDerivativeInterpolatedDataSolverUnits = GetSpecialOutputFlags(3, False) 'Empty
            Exit Function
        End If
        If mvarNumDataPoints < 2 Then
            GetContinuousDerivativeInterpolatedDataSolverUnits = GetSpecialOutputFlags(3, False) 'Empty
            Exit Function
        End If

        ILow = 0
        IHigh = 0
        If StartIndex = 0 Then
            If NearRealNumbers(IndependentValue, mvarXSolver(1), 0.99999) Then
                ILow = 1
            End If
        ElseIf StartIndex > mvarNumDataPoints Then
            If NearRealNumbers(IndependentValue, mvarXSolver(mvarNumDataPoints), 0.99999) Then
                ILow = mvarNumDataPoints
            End If
        Else
            If NearRealNumbers(IndependentValue, mvarXSolver(StartIndex), 0.99999) Then
                ILow = StartIndex
            End If
        End If
        ' The target sits on the hinted row (or the first or last row), so that row's constants
        ' are used directly.
        If ILow > 0 Then
            GetContinuousDerivativeInterpolatedDataSolverUnits = 2.0! * mvarAConstant(ILow) * IndependentValue + mvarBConstant(ILow)
        Else
            If StartIndex > 1& And mvarNumDataPoints > 2& Then
                SearchStart = StartIndex
                If mvarXSolver(SearchStart - 1) >= IndependentValue Then
                    SearchStart = 1
                End If
            Else
                SearchStart = 1
            End If

            'Determine the first index greater than or equal to the independent value
            ILow = 0
            For I = SearchStart To mvarNumDataPoints
                If mvarXSolver(I) >= IndependentValue Then
                    If mvarYSolver(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                        ILow = I
                        Exit For
                    End If
                End If
            Next I
            ' No valid row is at or above the target. Exit Function here also skips the StartIndex
            ' update at the end.
            If ILow = 0 Then
                If Not AllowExtrapolation Then
                    GetContinuousDerivativeInterpolatedDataSolverUnits = 0.0!
                Else
                    IHigh = 0
                    For I = mvarNumDataPoints To 1 Step -1
                        If mvarYSolver(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                            IHigh = I
                            Exit For
                        End If
                    Next I
                    If IHigh > 0 Then
                        ' FindNextDataPoint steps down from the last valid row to the previous
                        ' valid row with a distinct X, and the slope of that chord is returned.
                        ILow = FindNextDataPoint(YDataColumn, IHigh, -1, False)
                        GetContinuousDerivativeInterpolatedDataSolverUnits = (mvarYSolver(YDataColumn, ILow) - mvarYSolver(YDataColumn, IHigh)) / (mvarXSolver(ILow) - mvarXSolver(IHigh))
                    Else
                        GetContinuousDerivativeInterpolatedDataSolverUnits = GetSpecialOutputFlags(3, False) 'Empty
                    End If
                End If
                Exit Function
            Else
                'The data point returned should be the nearest adjacent point to the one just determined
                IHigh = 0
                ' Looks for a second valid row at or above the target. The constants of whichever
                ' of the two rows has the X closer to the target are used.
                SearchStart = ILow + 1
                For I = SearchStart To mvarNumDataPoints
                    If mvarXSolver(I) >= IndependentValue Then
                        If mvarYSolver(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                            IHigh = I
                            Exit For
                        End If
                    End If
                Next I
                If IHigh = 0 Then
                    GetContinuousDerivativeInterpolatedDataSolverUnits = 2.0! * mvarAConstant(ILow) * IndependentValue + mvarBConstant(ILow)
                Else
                    If Math.Abs(mvarXSolver(IHigh) - IndependentValue) < Math.Abs(mvarXSolver(ILow) - IndependentValue) Then
                        SwapIntegers(ILow, IHigh)
                    End If
                    GetContinuousDerivativeInterpolatedDataSolverUnits = 2.0! * mvarAConstant(ILow) * IndependentValue + mvarBConstant(ILow)
                End If
            End If
        End If
        ' The hint is written back as the row whose constants were used, only when it came in
        ' positive and there are more than two rows.
        If StartIndex > 0& And mvarNumDataPoints > 2& Then
            StartIndex = ILow
        End If

    End Function

    ''' <summary>
    ''' Finds up to three valid rows with distinct X around or beyond IPoint, returned in IPoint,
    ''' JPoint and KPoint. Direction 0 centres on the start and shifts the window inward at either
    ''' end. Example with five valid rows: starting at row 1 gives 1, 2, 3, and starting at row 3
    ''' gives 2, 3, 4. A lone valid row comes back as IPoint with the others 0.
    ''' </summary>
    Private Sub FindNextTwoDataPoints(ByRef YDataColumn As Integer, ByRef IPoint As Integer,
                                      ByRef Direction As Integer, ByRef JPoint As Integer, ByRef KPoint As Integer)
        JPoint = 0
        KPoint = 0
        If Direction < -2 Or Direction > 2 Then Exit Sub
        Select Case Direction

            Case 0
                'Find the closest one above (increasing index) and below (decreasing index) this point
                SwapIntegers(IPoint, JPoint)
                IPoint = FindNextDataPoint(YDataColumn, JPoint, -1, False)
                KPoint = FindNextDataPoint(YDataColumn, JPoint, 1, False)
                If IPoint > 0 And KPoint > 0 Then
                ElseIf IPoint = 0 And KPoint = 0 Then
                ElseIf IPoint = 0 Then
                    IPoint = JPoint
                    JPoint = KPoint
                    KPoint = 0
                    KPoint = FindNextDataPoint(YDataColumn, JPoint, 1, False)
                Else
                    KPoint = JPoint
                    JPoint = IPoint
                    IPoint = FindNextDataPoint(YDataColumn, JPoint, -1, False)
                End If
                ' These two fix-ups cover the two-point case: the pair ends up in IPoint and
                ' JPoint with KPoint 0, which the curve fit treats as a straight line.
                If JPoint = 0 Then JPoint = KPoint
                If IPoint = 0 Then
                    IPoint = JPoint
                    JPoint = KPoint
                End If

            ' Direction 1 returns the start and the next valid row above it in IPoint and JPoint,
            ' ordered by X.
            Case 1
                'Find the next highest points above the starting one
                JPoint = FindNextDataPoint(YDataColumn, IPoint, 1, False)
                If JPoint <> 0 Then
                    If mvarXSolver(IPoint) > mvarXSolver(JPoint) Then
                        SwapIntegers(IPoint, JPoint)
                    End If
                End If

            ' Direction -1 returns the previous valid row and the start, ordered by X. When none
            ' exists below, both hold the start.
            Case -1
                'Find the next smaller points below the starting one
                SwapIntegers(IPoint, JPoint)
                IPoint = FindNextDataPoint(YDataColumn, JPoint, -1, False)
                If IPoint <> 0 Then
                    If mvarXSolver(IPoint) > mvarXSolver(JPoint) Then
                        SwapIntegers(IPoint, JPoint)
                    End If
                Else
                    IPoint = JPoint
                End If

            ' Direction 2 takes the next two valid rows above the start. Near the end it slides
            ' back one row, and with only one row above it returns just a pair.
            Case 2
                'Find the next two points above the starting one
                JPoint = FindNextDataPoint(YDataColumn, IPoint, 1, False)
                If JPoint > 0 Then
                    KPoint = FindNextDataPoint(YDataColumn, JPoint, 1, False)
                End If
                If JPoint > 0 And KPoint > 0 Then
                ElseIf JPoint = 0 And KPoint = 0 Then
                ElseIf KPoint = 0 Then
                    KPoint = JPoint
                    JPoint = IPoint
                    IPoint = 0
                    IPoint = FindNextDataPoint(YDataColumn, JPoint, -1, False)
                    If IPoint = 0 Then
                        IPoint = JPoint
                        JPoint = KPoint
                        KPoint = 0
                    End If
                End If

            ' Direction -2 takes the two valid rows below the start, keeping the start as KPoint.
            ' When only one exists below, the window slides up one row.
            Case -2
                'Find the next two points below the starting one
                KPoint = IPoint
                JPoint = FindNextDataPoint(YDataColumn, KPoint, -1, False)
                If JPoint > 0 Then
                    IPoint = FindNextDataPoint(YDataColumn, JPoint, -1, False)
                End If
                If IPoint > 0 And JPoint > 0 Then
                ElseIf IPoint = 0 And JPoint = 0 Then
                ElseIf IPoint = 0 Then
                    IPoint = JPoint
                    JPoint = KPoint
                    KPoint = 0
                    KPoint = FindNextDataPoint(YDataColumn, JPoint, 1, False)
                    If KPoint = 0 Then
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Steps from IPoint one row at a time in Direction (1 or -1) to the next row with a valid Y
    ''' whose solver X is not within the NearRealNumbers tolerance of IPoint's X. Returns 0 when it
    ''' runs off either end or Direction is anything else. AllowDuplicateX accepts rows at the same
    ''' X.
    ''' </summary>
    Private Function FindNextDataPoint(ByRef YDataColumn As Integer, ByRef IPoint As Integer,
                                       ByRef Direction As Integer, Optional ByRef AllowDuplicateX As Boolean = False) As Integer
        FindNextDataPoint = 0
        If Direction <> 1 And Direction <> -1 Then Exit Function
        Dim XVal As Single
        Dim I As Integer

        XVal = mvarXSolver(IPoint)
        I = IPoint + Direction
        If I <= mvarNumDataPoints And I >= 1 Then
            Do
                If mvarYSolver(YDataColumn, I) > GetSpecialOutputFlags(0, False) And ((Not NearRealNumbers(mvarXSolver(I), XVal, 0.99999)) Or AllowDuplicateX) Then Exit Do
                I = I + Direction
            Loop Until I > mvarNumDataPoints Or I < 1
        End If
        If I > mvarNumDataPoints Or I < 1 Then
            FindNextDataPoint = 0
        Else
            FindNextDataPoint = I
        End If
    End Function

    ''' <summary>
    ''' For each valid row of solver column 1, fits a quadratic through that row and its neighbours
    ''' and stores the coefficients per row. Gap rows keep zeros, and a lone valid row gets only C =
    ''' its Y. Two usable rows give A = 0 and B = the chord slope, with C holding the Y of IPoint.
    ''' The derivative lookup reads only A and B.
    ''' </summary>
    Public Sub SetupPiecewiseCurveFitConstants()
        Dim I As Integer
        Dim J As Integer
        Dim IPoint As Integer
        Dim JPoint As Integer
        Dim KPoint As Integer
        Dim TempXDataForFit(3) As Single
        Dim TempYDataForFit(3) As Single
        Dim TempC(2) As Single
        Dim DeltaX As Single
        Dim DeltaY As Single

        ReDim mvarAConstant(mvarNumDataPoints)
        ReDim mvarBConstant(mvarNumDataPoints)
        ReDim mvarCConstant(mvarNumDataPoints)

        If EXE_Mode Then On Error Resume Next
        I = 1
        For J = 1 To mvarNumDataPoints
            mvarAConstant(J) = 0.0!
            mvarBConstant(J) = 0.0!
            mvarCConstant(J) = 0.0!
            If mvarYSolver(I, J) > GetSpecialOutputFlags(0, False) Then
                IPoint = J
                FindNextTwoDataPoints(I, IPoint, 0, JPoint, KPoint)
                If JPoint = 0 And KPoint = 0 Then
                    mvarCConstant(J) = mvarYSolver(I, J)
                Else
                    If KPoint = 0 Then
                        mvarCConstant(J) = mvarYSolver(I, IPoint)
                        ' A zero X difference stores a slope of 1E+10 instead of dividing by zero.
                        DeltaX = mvarXSolver(IPoint) - mvarXSolver(JPoint)
                        DeltaY = mvarYSolver(I, IPoint) - mvarYSolver(I, JPoint)
                        If DeltaX <> 0 Then
                            mvarBConstant(J) = DeltaY / DeltaX
                        Else
                            mvarBConstant(J) = 1.0E+10!
                        End If
                    Else
                        'Perform the local curve fit
                        TempXDataForFit(1) = mvarXSolver(IPoint)
                        TempXDataForFit(2) = mvarXSolver(JPoint)
                        TempXDataForFit(3) = mvarXSolver(KPoint)
                        TempYDataForFit(1) = mvarYSolver(I, IPoint)
                        TempYDataForFit(2) = mvarYSolver(I, JPoint)
                        TempYDataForFit(3) = mvarYSolver(I, KPoint)
                        ' Three points fit exactly with a degree-two polynomial, so TempC holds
                        ' the quadratic through them, indexed by power as the end-of-line comments
                        ' show.
                        Call PolyCurveFit(TempXDataForFit, TempYDataForFit, 3, 2, TempC)
                        mvarAConstant(J) = TempC(2) 'Ax^2
                        mvarBConstant(J) = TempC(1) 'Bx
                        mvarCConstant(J) = TempC(0) 'c
                    End If
                End If
            End If
        Next J
    End Sub

    ''' <summary>
    ''' Checks validity on the raw Y column but returns the solver X of the first valid row. Returns
    ''' 0 when no row is valid.
    ''' </summary>
    Public Function FirstValidSolverXValue(Optional YDataColumn As Integer = 1) As Single
        Dim I As Integer
        If EXE_Mode Then On Error Resume Next
        FirstValidSolverXValue = 0.0
        For I = 1 To mvarNumDataPoints
            If mvarYValue(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                FirstValidSolverXValue = mvarXSolver(I)
                Exit For
            End If
        Next I
    End Function

    ''' <summary>
    ''' Same as FirstValidSolverXValue, scanning from the end.
    ''' </summary>
    Public Function LastValidSolverXValue(Optional YDataColumn As Integer = 1) As Single
        Dim I As Integer
        If EXE_Mode Then On Error Resume Next
        LastValidSolverXValue = 0.0
        For I = mvarNumDataPoints To 1 Step -1
            If mvarYValue(YDataColumn, I) > GetSpecialOutputFlags(0, False) Then
                LastValidSolverXValue = mvarXSolver(I)
                Exit For
            End If
        Next I
    End Function

    ''' <summary>
    ''' Treats solver Y column 1 as a cumulative volume against X. For each segment it stores A = Y
    ''' at the lower point and B = its slope. Vol(i) holds the segment increase Y(i+1) - Y(i), and
    ''' VolAbove(i) is the sum of increases from row i to the end. For X = 0, 10 and Y = 0, 100,
    ''' this gives B(1) = 10 and VolAbove(1) = 100.
    ''' </summary>
    Private Sub CalcVolumeData(ByRef A() As Single, ByRef B() As Single, ByRef Vol() As Single, ByRef VolAbove() As Single)
        Dim I As Integer
        Dim J As Integer
        If EXE_Mode Then On Error Resume Next
        J = 1
        If J > mvarNumYGroups Then Exit Sub

        For I = 2 To mvarNumDataPoints
            ' Rows repeating the previous X get no slope, which avoids a division by zero. Their A
            ' and B entries are set to zero at that row.
            If mvarXSolver(I) <> mvarXSolver(I - 1) Then
                A(I - 1) = mvarYSolver(J, I - 1)
                B(I - 1) = (mvarYSolver(J, I) - mvarYSolver(J, I - 1)) / (mvarXSolver(I) - mvarXSolver(I - 1))
            Else
                A(I) = 0.0!
                B(I) = 0.0!

            End If
        Next I
        Vol(mvarNumDataPoints) = 0.0!
        VolAbove(mvarNumDataPoints) = 0.0!
        For I = mvarNumDataPoints - 1 To 1 Step -1
            Vol(I) = mvarYSolver(J, I + 1) - mvarYSolver(J, I)
            VolAbove(I) = Vol(I) + VolAbove(I + 1)
        Next I
    End Sub

    ''' <summary>
    ''' Writes a solver X and, optionally, a solver Y. The default NewYSolver sits below -1E+28, so
    ''' leaving it out changes only X.
    ''' </summary>
    Public Sub AdjustXYSolver(ByVal Index As Integer, ByVal NewXSolver As Single, Optional ByVal NewYSolver As Single = -1.0E+29!, Optional ByVal YColumn As Integer = 1)
        mvarXSolver(Index) = NewXSolver
        If NewYSolver > -1.0E+28 Then
            mvarYSolver(YColumn, Index) = NewYSolver
        End If
    End Sub

    ''' <summary>
    ''' Moves from a starting solver X along the cumulative-volume curve by VolumeChange and returns
    ''' the X reached, using CalcVolumeData's pieces. Example with X = 0, 10, 20 and Y = 0, 100,
    ''' 300: from x = 5 the current volume is 50. Adding 150 overflows the first piece (only 50 is
    ''' left in it), crosses into the second, and targets volume 200 between rows 2 and 3.
    ''' </summary>
    Public Function GetInterpolatedXValueFromVolume(ByRef IndependentValue As Single, ByRef VolumeChange As Single, Optional ByRef YDataColumn As Integer = 1, Optional ByRef AllowExtrapolation As Boolean = True, Optional ByRef StartIndex As Integer = 0) As Single
        Dim ILower As Integer
        Dim IUpper As Integer
        Dim ToFill As Integer
        Dim I As Integer
        Dim Vol As Single
        Dim VolPrev As Single
        Dim Temp1 As Single
        Dim A() As Single
        Dim B() As Single
        Dim VolSegment() As Single
        Dim VolAbove() As Single

        If EXE_Mode Then On Error Resume Next
        If VolumeChange = 0.0! Then
            GetInterpolatedXValueFromVolume = IndependentValue
            Exit Function
        End If
        If YDataColumn > mvarNumYGroups Then
            GetInterpolatedXValueFromVolume = GetSpecialOutputFlags(3, False)
            Exit Function
        End If
        If mvarNumDataPoints < 2 Then
            If mvarNumDataPoints = 1 Then
                GetInterpolatedXValueFromVolume = mvarXSolver(1)
                Exit Function
            Else
                GetInterpolatedXValueFromVolume = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
        End If

        ILower = 0
        IUpper = 0
        ToFill = 1
        ReDim A(mvarNumDataPoints)
        ReDim B(mvarNumDataPoints)
        ReDim VolSegment(mvarNumDataPoints)
        ReDim VolAbove(mvarNumDataPoints)
        'Calculate the piece volumes and the volumes above each point
        CalcVolumeData(A, B, VolSegment, VolAbove)

        'Handle special boundary cases
        If IndependentValue >= mvarXSolver(mvarNumDataPoints) Then
            IUpper = mvarNumDataPoints
            ILower = IUpper - 1
            Temp1 = Interpolate_Y(A(ILower) + B(ILower) * (IndependentValue - mvarXSolver(ILower)) + VolumeChange, mvarYSolver(YDataColumn, ILower), mvarYSolver(YDataColumn, IUpper), mvarXSolver(ILower), mvarXSolver(IUpper))
            If Temp1 > mvarXSolver(mvarNumDataPoints) Then
                GetInterpolatedXValueFromVolume = Temp1
                Exit Function
            Else
                VolumeChange = VolumeChange + A(ILower) + B(ILower) * (IndependentValue - mvarXSolver(ILower)) - mvarYSolver(YDataColumn, IUpper)
                IndependentValue = mvarXSolver(IUpper) - 0.000001
            End If
        ElseIf IndependentValue <= mvarXSolver(1) Then
            ILower = 1
            IUpper = ILower + 1
            Temp1 = Interpolate_Y(A(ILower) + B(ILower) * (IndependentValue - mvarXSolver(ILower)) + VolumeChange, mvarYSolver(YDataColumn, ILower), mvarYSolver(YDataColumn, IUpper), mvarXSolver(ILower), mvarXSolver(IUpper))
            If Temp1 < mvarXSolver(1) Then
                GetInterpolatedXValueFromVolume = Temp1
                Exit Function
            Else
                VolumeChange = VolumeChange + A(ILower) + B(ILower) * (IndependentValue - mvarXSolver(ILower))
                IndependentValue = mvarXSolver(ILower) + 0.000001
            End If
        End If
        For I = ToFill To mvarNumDataPoints
            If mvarXSolver(I) > IndependentValue Then
                IUpper = I
                Exit For
            End If
        Next I
        ILower = IUpper - 1
        Vol = 0.0!
        VolPrev = 0.0!
        Dim ReachedBoundary As Boolean = False
        ' VolPrev is the volume left between the start and the top of its segment. When the change
        ' fits, the target volume is inverted within that segment. Otherwise whole segments are
        ' added one by one until the change fits, and past the last segment the final pair is
        ' extrapolated.
        If VolumeChange > 0.0! Then
            VolPrev = mvarYSolver(YDataColumn, IUpper) - (A(ILower) + B(ILower) * (IndependentValue - mvarXSolver(ILower)))
            If VolumeChange <= VolPrev Then
                'Volume change stays within the current piece
                GetInterpolatedXValueFromVolume = Interpolate_Y(A(ILower) + B(ILower) * (IndependentValue - mvarXSolver(ILower)) + VolumeChange, mvarYSolver(YDataColumn, ILower), mvarYSolver(YDataColumn, IUpper), mvarXSolver(ILower), mvarXSolver(IUpper))
            Else
                Do
                    If VolumeChange <= Vol + VolPrev Then
                        'Volume has increased beyond the previous end point
                        GetInterpolatedXValueFromVolume = Interpolate_Y(mvarYSolver(YDataColumn, IUpper) + VolumeChange - VolPrev - Vol, mvarYSolver(YDataColumn, ILower), mvarYSolver(YDataColumn, IUpper), mvarXSolver(ILower), mvarXSolver(IUpper))
                        Exit Do
                    Else
                        If IUpper = mvarNumDataPoints Then
                            'Volume was too large. It has moved beyond the last data point
                            GetInterpolatedXValueFromVolume = Interpolate_Y(mvarYSolver(YDataColumn, IUpper) + VolumeChange - VolPrev - Vol, mvarYSolver(YDataColumn, ILower), mvarYSolver(YDataColumn, IUpper), mvarXSolver(ILower), mvarXSolver(IUpper))
                            Exit Do
                        Else
                            ILower = IUpper
                            IUpper = IUpper + 1
                            Vol = Vol + VolPrev
                            VolPrev = VolSegment(ILower)
                        End If
                    End If
                Loop Until VolumeChange <= Vol
            End If
        Else
            'Go backwards
            VolPrev = A(ILower) + B(ILower) * (IndependentValue - mvarXSolver(ILower)) - mvarYSolver(YDataColumn, ILower)
            ' Going backward, VolPrev is the volume between the start and the bottom of its
            ' segment, and whole segments below are added until the magnitude of the change fits.
            If Math.Abs(VolumeChange) <= VolPrev Then
                'Volume change stays within the current piece
                GetInterpolatedXValueFromVolume = Interpolate_Y(A(ILower) + B(ILower) * (IndependentValue - mvarXSolver(ILower)) + VolumeChange, mvarYSolver(YDataColumn, ILower), mvarYSolver(YDataColumn, IUpper), mvarXSolver(ILower), mvarXSolver(IUpper))
            Else
                Do
                    If Math.Abs(VolumeChange) <= Vol + VolPrev Then
                        'Volume has decreased beyond the previous end point
                        GetInterpolatedXValueFromVolume = Interpolate_Y(mvarYSolver(YDataColumn, IUpper) + Vol - Math.Abs(VolumeChange), mvarYSolver(YDataColumn, ILower), mvarYSolver(YDataColumn, IUpper), mvarXSolver(ILower), mvarXSolver(IUpper))
                        Exit Do
                    Else
                        If ReachedBoundary = True Then
                            GetInterpolatedXValueFromVolume = Interpolate_Y(mvarYSolver(YDataColumn, ILower) + Vol - Math.Abs(VolumeChange), mvarYSolver(YDataColumn, ILower), mvarYSolver(YDataColumn, IUpper), mvarXSolver(ILower), mvarXSolver(IUpper))
                            Exit Do
                        Else
                            ' At the first segment, the first point's own Y is allowed once as the
                            ' remaining volume. Beyond that, ReachedBoundary makes the next pass
                            ' extrapolate below the first point.
                            If ILower = 1 Then
                                ReachedBoundary = True
                                Vol = Vol + VolPrev
                                VolPrev = mvarYSolver(YDataColumn, ILower)
                            Else
                                IUpper = ILower
                                ILower = ILower - 1
                                Vol = Vol + VolPrev
                                VolPrev = VolSegment(ILower)
                            End If
                        End If
                    End If
                Loop Until Math.Abs(VolumeChange) <= Vol
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the volume on the curve above a solver X: zero at or past the last X, the full total
    ''' at or below the first X, otherwise the volume above the next row plus the slope times the
    ''' distance to it. With X = 0, 10 and Y = 0, 100, an X of 4 gives 0 + 10 * 6 = 60.
    ''' </summary>
    Public Function GetVolumeAboveTotal(ByRef IndependentValue As Single, Optional ByRef YDataColumn As Integer = 1) As Single
        Dim ILower As Integer
        Dim IUpper As Integer
        Dim I As Integer
        Dim A() As Single
        Dim B() As Single
        Dim TempVolBelow() As Single
        Dim VolAbove() As Single

        If EXE_Mode Then On Error Resume Next

        If YDataColumn > mvarNumYGroups Then
            GetVolumeAboveTotal = GetSpecialOutputFlags(3, False) 'Empty
            Exit Function
        End If
        ILower = 0
        IUpper = 0
        ReDim A(mvarNumDataPoints)
        ReDim B(mvarNumDataPoints)
        ReDim TempVolBelow(mvarNumDataPoints)
        ReDim VolAbove(mvarNumDataPoints)
        CalcVolumeData(A, B, TempVolBelow, VolAbove)
        If IndependentValue >= mvarXSolver(mvarNumDataPoints) Then
            GetVolumeAboveTotal = 0.0!
        ElseIf IndependentValue <= mvarXSolver(1) Then
            GetVolumeAboveTotal = VolAbove(1)
        Else
            For I = 1 To mvarNumDataPoints
                If mvarXSolver(I) > IndependentValue Then
                    IUpper = I
                    Exit For
                End If
            Next I
            ILower = IUpper - 1
            GetVolumeAboveTotal = VolAbove(IUpper) + B(ILower) * (mvarXSolver(IUpper) - IndependentValue)
        End If
    End Function

    ''' <summary>
    ''' Shifts later rows down over the removed row, then shrinks both raw arrays to the new count.
    ''' Solver arrays are not touched. Rows past the count return False. Row numbers below 1 are not
    ''' checked.
    ''' </summary>
    Public Function RemoveRow(ByVal RowToRemove As Integer) As Boolean
        'Note: This deletes the data in the row but won't allow for reallocating memory if the number
        'of records are excessively reduced.  Use ClearAllXYData to reallocate memory
        Dim I As Integer
        Dim J As Integer
        If EXE_Mode Then On Error Resume Next

        RemoveRow = False
        If RowToRemove > mvarNumDataPoints Then
            Exit Function
        End If
        For I = RowToRemove + 1 To mvarNumDataPoints
            mvarXValue(I - 1) = mvarXValue(I)
            For J = 1 To NumYGroups
                mvarYValue(J, I - 1) = mvarYValue(J, I)
            Next J
        Next I
        mvarNumDataPoints = mvarNumDataPoints - 1
        ReDim Preserve mvarXValue(mvarNumDataPoints)
        ReDim Preserve mvarYValue(mvarNumYGroups, mvarNumDataPoints)
        RemoveRow = True
    End Function

    ''' <summary>
    ''' Sets the row count and resizes both raw arrays, keeping existing values only when
    ''' KeepExistingData is set. NullDataPoints marks every Y empty so callers can fill rows
    ''' selectively. The group count is kept, so it must be right before this call.
    ''' </summary>
    Public Sub ReDimNumRows(ByVal NewNumDataPoints As Integer, Optional ByVal KeepExistingData As Boolean = False, Optional ByVal NullDataPoints As Boolean = False)
        Dim I As Integer
        Dim J As Integer

        mvarNumDataPoints = NewNumDataPoints

        If KeepExistingData Then
            ReDim Preserve mvarXValue(mvarNumDataPoints)
            ReDim Preserve mvarYValue(mvarNumYGroups, mvarNumDataPoints)
        Else
            ReDim mvarXValue(mvarNumDataPoints)
            ReDim mvarYValue(mvarNumYGroups, mvarNumDataPoints)
        End If

        If NullDataPoints Then
            For I = 1 To mvarNumDataPoints
                For J = 1 To NumYGroups
                    mvarYValue(J, I) = GetSpecialOutputFlags(3, False) 'Empty
                Next J
            Next I
        End If
    End Sub

    ''' <summary>
    ''' Appends a copy of the data after the last row, continuing the X spacing of the first two
    ''' rows. With X = 0, 10, 20 and Y = a, b, c, the new rows are 30, 40, 50 holding a, b, c. With
    ''' LastPointSameAsFirst, the rows become 0 a, 10 b, 20 a, 30 b, 40 a, so the shared endpoint is
    ''' not doubled. At least two rows are required.
    ''' </summary>
    Public Sub DuplicateEvenlySpacedData(ByVal LastPointSameAsFirst As Boolean)
        'This routine takes an evenly spaced set of x data and duplicates the points with the x-values going up near
        'the end of the data set
        'If the last point is the same of the first point, then there is no need to duplicate the last point but
        'instead it should start with the second point in the set.
        Dim NumActualPoints As Integer
        Dim I As Integer
        Dim J As Integer
        Dim CenterOfRelativity As Single
        Dim StartingPoint As Integer
        Dim NewPoint As Integer
        Dim DeltaVal As Single

        StartingPoint = 0
        DeltaVal = mvarXValue(2) - mvarXValue(1)

        If LastPointSameAsFirst Then StartingPoint = 1
        NumActualPoints = mvarNumDataPoints
        NewPoint = NumActualPoints - StartingPoint

        ReDimNumRows(2 * NumActualPoints - StartingPoint, True)
        CenterOfRelativity = mvarXValue(NumActualPoints - StartingPoint)

        For I = 1 To NumActualPoints - StartingPoint
            NewPoint = NewPoint + 1
            CenterOfRelativity = CenterOfRelativity + DeltaVal
            For J = 1 To mvarNumYGroups
                AddXYData(CenterOfRelativity, mvarYValue(J, I), J, NewPoint, True)
            Next J
        Next I
        If LastPointSameAsFirst Then
            NewPoint = NewPoint + 1
            CenterOfRelativity = CenterOfRelativity + DeltaVal
            For J = 1 To mvarNumYGroups
                AddXYData(CenterOfRelativity, mvarYValue(J, 1), J, NewPoint, True)
            Next J
        End If
    End Sub

    ''' <summary>
    ''' Collapses each run of equal Y values to its first and last points. X = 0, 1, 2, 3, 4 with Y
    ''' = 5, 5, 5, 7, 9 becomes (0,5), (2,5), (3,7), (4,9). The first and last rows are always kept,
    ''' and the table shrinks only when points were removed.
    ''' </summary>
    Public Sub CleanRepeatedDataPoints()
        ' This routine removes points within a straight line having the same y-value.

        If mvarNumYGroups > 1 Then
            Exit Sub 'This method only works if there is one y-value per x-value
        End If

        Dim XArray(mvarNumDataPoints) As Single
        Dim YArray(mvarNumDataPoints) As Single
        Dim I As Integer
        Dim XVal As Single
        Dim YVal As Single

        Dim Index As Integer = 1
        XVal = mvarXValue(1)
        YVal = mvarYValue(1, 1)
        XArray(Index) = XVal
        YArray(Index) = YVal

        Dim isRepeatedFlag As Boolean = False
        For I = 2 To mvarNumDataPoints - 1
            If Not mvarYValue(1, I) = YVal Then
                If isRepeatedFlag = True Then
                    Index = Index + 1
                    XArray(Index) = XVal
                    YArray(Index) = YVal
                End If
                Index = Index + 1
                XVal = mvarXValue(I)
                YVal = mvarYValue(1, I)
                XArray(Index) = XVal
                YArray(Index) = YVal
                isRepeatedFlag = False
            Else
                XVal = mvarXValue(I)
                isRepeatedFlag = True
            End If
        Next I

        Index = Index + 1
        XVal = mvarXValue(mvarNumDataPoints)
        YVal = mvarYValue(1, mvarNumDataPoints)
        XArray(Index) = XVal
        YArray(Index) = YVal

        If Not Index = mvarNumDataPoints Then 'then we found duplicate points and got rid of them
            For I = 1 To Index
                mvarXValue(I) = XArray(I)
                mvarYValue(1, I) = YArray(I)
            Next I
            ReDimNumRows(Index, True)
        End If
    End Sub

    ''' <summary>
    ''' Copies X and the chosen Y columns to the clipboard as tab-separated text, one row per line,
    ''' with empty Y cells left blank. Column 0 means all columns; a column outside the range copies
    ''' nothing. Any exception, including a clipboard failure, is caught and ignored.
    ''' </summary>
    Public Sub CopyDataToClipboard(Optional ByRef YDataColumn As Integer = 0)
        Dim I As Integer
        Dim J As Integer
        Dim TempYVal As Single
        Dim TempString As New Text.StringBuilder
        Try
            'Note: YDataColumn = 0 returns all y-values
            Dim EmptyYVal As Single
            Dim Val1 As Integer
            Dim Val2 As Integer

            If YDataColumn = 0 Then
                Val1 = 1
                Val2 = mvarNumYGroups
            ElseIf YDataColumn > 0 And YDataColumn <= mvarNumYGroups Then
                Val1 = YDataColumn
                Val2 = YDataColumn
            Else
                Exit Sub
            End If

            EmptyYVal = GetSpecialOutputFlags(3, False) 'empty
            For I = 1 To mvarNumDataPoints
                If I > 1 Then
                    TempString.Append(String.Concat(vbNewLine, Me.XValue(I).ToString))
                Else
                    TempString.Append(Me.XValue(I).ToString)
                End If
                For J = Val1 To Val2
                    TempYVal = mvarYValue(J, I)
                    If TempYVal > EmptyYVal Then
                        TempString.Append(String.Concat(vbTab, TempYVal.ToString))
                    Else
                        TempString.Append(vbTab)
                    End If
                Next J
            Next I
            Clipboard.Clear()
            Clipboard.SetText(TempString.ToString)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies X and one Y column into new arrays, 1-based by default or zero-based with
    ''' ReturnBaseZero. For three rows, the arrays cover 0 to 3 or 0 to 2. A bad column or an
    ''' exception sets TotalDataPoints to 0.
    ''' </summary>
    Public Sub GetDataIntoArrays(ByRef YDataColumn As Integer, ByRef TotalDataPoints As Integer,
                                 ByRef XArray() As Single, ByRef YArray() As Single, Optional ByVal ReturnBaseZero As Boolean = False)
        'Gets the data into arrays where the data is stored starting with data point 1 not 0
        Dim J As Integer
        Dim AddToZeroVal As Integer = 0
        If ReturnBaseZero Then AddToZeroVal = -1

        Try
            If YDataColumn < 1 Or YDataColumn > mvarNumYGroups Then
                TotalDataPoints = 0
                Exit Sub
            End If
            TotalDataPoints = mvarNumDataPoints
            ReDim XArray(TotalDataPoints + AddToZeroVal)
            ReDim YArray(TotalDataPoints + AddToZeroVal)
            For J = 1 To mvarNumDataPoints
                XArray(J + AddToZeroVal) = Me.XValue(J)
                YArray(J + AddToZeroVal) = mvarYValue(YDataColumn, J)
            Next J
        Catch ex As Exception
            TotalDataPoints = 0
        End Try

    End Sub

    ''' <summary>
    ''' Copies rows StartIndex to StopIndex of one Y column into a new array sized to StopIndex. A
    ''' missing or reversed StopIndex means the last row. TotalDataPoints reports the full row
    ''' count, not the number of rows copied.
    ''' </summary>
    Public Sub GetYDataIntoArray(ByVal YDataColumn As Integer, ByRef YArray() As Single, Optional StartIndex As Integer = 1, Optional StopIndex As Integer = 0, Optional ByRef TotalDataPoints As Integer = -1, Optional ReturnBaseZero As Boolean = False)
        'Gets the data into arrays where the data is stored starting with data point 1 not 0
        Dim J As Integer
        Dim AddToZeroVal As Integer = 0
        If ReturnBaseZero Then AddToZeroVal = -1
        If StartIndex < 1 Then StartIndex = 1
        If StopIndex < 1 Or StopIndex < StartIndex Then StopIndex = mvarNumDataPoints

        Try
            If YDataColumn < 1 Or YDataColumn > mvarNumYGroups Then
                TotalDataPoints = 0
                Exit Sub
            End If
            TotalDataPoints = mvarNumDataPoints
            ReDim YArray(StopIndex + AddToZeroVal)
            For J = StartIndex To StopIndex
                YArray(J + AddToZeroVal) = mvarYValue(YDataColumn, J)
            Next J
        Catch ex As Exception
            TotalDataPoints = 0
        End Try

    End Sub

#Region "Code to Support Equals() operator"
    ''' <summary>
    ''' Compares curve type, counts, header names and units exactly. Numbers go through
    ''' NearRealNumbers with the tolerance below, first the column extremes as quick rejections,
    ''' then every X and Y. RefKey, references and solver arrays take no part, so two sets with the
    ''' same curve compare equal even when they belong to different objects.
    ''' </summary>
    Public Overloads Function Equals(RawDataSetIn As RawDataSet) As Boolean Implements IEquatable(Of RawDataSet).Equals
        If RawDataSetIn Is Nothing Then
            Return False
        End If
        If Not CurveType = RawDataSetIn.CurveType Then
            Return False
        End If
        If Not NumYGroups = RawDataSetIn.NumYGroups Then
            Return False
        End If
        If Not NumDataPoints = RawDataSetIn.NumDataPoints Then
            Return False
        End If
        If Not HeaderColumnNames.Count = RawDataSetIn.HeaderColumnNames.Count Then
            Return False
        Else
            For I = 0 To HeaderColumnNames.Count - 1 'zero index
                If Not HeaderColumnNames(I) = RawDataSetIn.HeaderColumnNames(I) Then
                    Return False
                End If
            Next
        End If
        If Not XUnits = RawDataSetIn.XUnits Then
            Return False
        End If
        For I = 1 To NumYGroups
            If Not Me.YUnits(I) = RawDataSetIn.YUnits(I) Then
                Return False
            End If
        Next

        'SINGLE precision has problems with a direct compare
        'There were some NODE data files that had given difficulty when loading them
        'That is when this code was put in.

        Dim tolerance As Double = 0.99999 'this is basically a percent, this represents 99.999% of the value
        'similar to using 0.00001
        If Not CommonNumbers.NearRealNumbers(GetMaxXValue, RawDataSetIn.GetMaxXValue, tolerance) Then
            Return False
        End If

        If Not CommonNumbers.NearRealNumbers(GetMinXValue, RawDataSetIn.GetMinXValue, tolerance) Then
            Return False
        End If

        For I = 1 To NumYGroups
            If Not CommonNumbers.NearRealNumbers(GetMaxYValue(I), RawDataSetIn.GetMaxYValue(I), tolerance) Then
                Return False
            End If

            If Not CommonNumbers.NearRealNumbers(GetMinYValue(I), RawDataSetIn.GetMinYValue(I), tolerance) Then
                Return False
            End If
        Next

        For I = 1 To NumDataPoints
            If Not CommonNumbers.NearRealNumbers(XValue(I), RawDataSetIn.XValue(I), tolerance) Then
                Return False
            End If
        Next

        For J = 1 To NumYGroups
            For I = 1 To NumDataPoints
                If Not CommonNumbers.NearRealNumbers(YValue(I, J), RawDataSetIn.YValue(I, J), tolerance) Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function
#End Region

End Class
