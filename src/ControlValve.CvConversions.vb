Imports EGIS.ShapeFileLib

Imports ImpMath
Imports ImpMatLib

Partial Friend Class ControlValve

#Region " Public Variables "

    'junction type specific data for each pipe connection
    '          then incoming value is mass flow or volume flow (user defined)
    'if pressure control type, then value is pressure differential
#End Region
#Region " Private Variables "

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' mdot is only read, and only when ValveType is neither 2 nor 3.
    ''' </summary>
    Public Function GetFullOpenDP(Optional ByRef mdot As Double = 0.0, Optional ByVal KCorrection As Single = 1.0) As Double
        Dim InputLambdaRho       As Double
        Dim InputVelocity        As Double
        Dim ConvFac              As Double
        Dim PipeIndex            As Integer = 0
        Dim K                    As Double
        Dim Kv                   As Single
        Dim CV                   As Single
        Dim Xt                   As Single
        Dim ReturnPressure       As Single

        ' With no connected pipe PipeIndex stays 0, and the steps guarded by PipeIndex > 0 are
        ' skipped.
        If JctObj(ParentJctIndex).NumberOfPipes > 0 Then
            PipeIndex = JctObj(ParentJctIndex).PipeIndex(1) 'valves have exactly 1 pipe
        End If

        'determine desired specific loss value corrsponding to return value type
        If ValveType = 3 Then 'pressure regulator
            'compute & return required pressure differential
            ReturnPressure = 0.0
            ' Pressure regulators return their set pressure differential straight away and skip
            ' the loss calculation; unknown units give 0. ControlType 1 is a pressure converted to
            ' psid. ControlType 0 is a head in feet times the pipe's HToP, used only when a pipe
            ' is connected.
            If UnitsExist(ControlUnits) Then
                If ControlType = 1 Then
                    ReturnPressure = ConvertPressure(ControlValue, ControlUnits, "psid", -1.0F)
                ElseIf ControlType = 0 And PipeIndex > 0 Then
                    ReturnPressure = Convert_To_Feet(ControlUnits) * ControlValue
                    ReturnPressure = ReturnPressure * PipeObj(PipeIndex).HToP
                End If
            End If
            Return ReturnPressure
        End If

        ' LossType -1 means no loss. Any value other than -1, 0, 1 or 7 leaves K at 0, so the
        ' result is 0.
        Select Case LossType
            Case -1
                Return 0.0
            Case 1 'K
                K = FullOpenLoss
                If K = 0 Then Return 0.0
            Case 0 'CV
                'compute velocity from input value
                If CvKvFromTable = 0 Then
                    CV = FullOpenLoss 'use only full open value information
                    Xt = FullOpenXt
                Else 'use table info
                    ' The table path reads Y group 1 at 100 percent open. An empty table gives -1,
                    ' so K stays 0 and the result is 0.
                    If OpenPctInfo.NumDataPoints > 0 Then
                        CV = OpenPctInfo.GetInterpolatedValue(100.0, 1, True, False, 0)
                    Else
                        CV = -1.0
                    End If
                End If
                If CV > 0.0 Then
                    If PipeIndex > 0 Then K = K_From_Cv_Fathom(PipeIndex, CV)
                End If
            Case 7 'KV
                'compute velocity from input value
                If CvKvFromTable = 0 Then
                    Kv = FullOpenLoss 'use only full open value information
                    Xt = FullOpenXt
                Else 'use table info
                    If OpenPctInfo.NumDataPoints > 0 Then
                        Kv = OpenPctInfo.GetInterpolatedValue(100.0, 1, True, False, 0)
                    Else
                        Kv = -1.0
                    End If
                End If
                If Kv > 0.0 Then
                    If PipeIndex > 0 Then K = K_From_Kv_Fathom(PipeIndex, Kv)
                End If
        End Select
        ' KCorrection scales whichever K was found; the default of 1 leaves it unchanged.
        K *= KCorrection

        ' ConvFac is a density in lbm/ft3. It stays 0 when the density units are unknown, which
        ' gives a result of 0 unless a later branch supplies a density.
        ConvFac = 0
        With SystemData
            If UnitsExist(.DensityUnits) Then
                ConvFac = .Density * Convert_To_lbm_ft3(.DensityUnits)
            End If
            ' The system density stands when properties are not variable or density is constant.
            ' With VariableProperties = 1 the pipe fluid density replaces it if its units are
            ' known. Otherwise the pipe's rho replaces it only once output exists.
            If .VariableProperties = 0 Or .ConstantDensity = -1 Then
                'no change in system variables - no change to conversion factor
            ElseIf .VariableProperties = 1 Then '*** assume density at branch selector
                If PipeIndex > 0 Then
                    With PipeObj(PipeIndex)
                        If UnitsExist(.FluidDensityUnits) Then _
                            ConvFac = .FluidDensity * Convert_To_lbm_ft3(.FluidDensityUnits)
                    End With
                End If
            Else 'Machine Dependent - may change... if machine dependent & have answers, use current density
                If OutputData.IsThereOutput Then 'you have prev. ans.
                    ConvFac = PipeObj(PipeIndex).rho
                End If
            End If
        End With

        ' Valve type 2 takes its flow from ControlValue and ignores mdot. Control type 0 is a
        ' volume flow converted to cfs. Control type 1 is a mass flow converted to lbm/s and
        ' divided by density to give a volume flow.
        Select Case ValveType
            Case 2
                If ControlType = 0 Then
                    If UnitsExist(ControlUnits) Then _
                        InputVelocity = ControlValue * Convert_To_CFS(ControlUnits)
                ElseIf ControlType = 1 Then
                    If UnitsExist(ControlUnits) And ConvFac > 0.0 Then
                        InputVelocity = ControlValue * Convert_To_lbm_s(ControlUnits, -1, ParentJctIndex) / ConvFac
                    End If
                End If
            ' Every other valve type divides mdot by density to get a volume flow; with no density
            ' the flow stays 0.
            Case Else
                'compute velocity from input value
                If ConvFac > 0.0 Then InputVelocity = mdot / ConvFac
        End Select

        If InputVelocity > 0.0 And PipeIndex > 0 Then
            ' The volume flow divided by the pipe's solver area gives velocity. It stays 0 when no
            ' pipe is connected.
            InputLambdaRho = InputVelocity / PipeObj(PipeIndex).Area(diaChangeEnum.diaSolver)
        End If
        If InputLambdaRho > 0.0 And ConvFac > 0.0 Then
            'have everything
            GetFullOpenDP = K * ConvFac / 2.0 * InputLambdaRho ^ 2.0 * 0.0002158399718807119
        Else
            GetFullOpenDP = 0.0
        End If

    End Function

    Public Function RemoveNonCustomData(ByRef InString As String) As String
        Dim LocalDataString As String
        Dim NumCommas As Integer
        Dim IntNullStart As Integer
        Dim IntNullNum As Integer
        Dim sepType As sepTypeEnum

        ' In EXE mode a failing step is skipped, so the return keeps the last string built.
        ' Outside EXE mode errors go to the caller.
        If EXE_Mode Then On Error Resume Next

        'format:
        '##=Cv_To_Kv normalization factor(not in input file..only on Device Type Selector form)
        '**this information never in input file (only created on selector form)
        '##=Slot Number for valve type MD/DT/CY, or zero
        '##=Ideal pipeline slot number
        '##=Lag for Mach dep slot
        '##=Lag for Mach indep slot
        '##=1 for valve type flow control
        '2 for Valve type constant resistance pressure regulator
        '3 for Valve type prescribed pressure drop
        '##=Valve type flow control- 1 : user selected external control
        '2: specify prescribed extrnal control
        '  Valve type constant resistance pr. rslator- flow rate thru valve at which pressure drop is prescribed (always a volume flow rate)
        '##=Valve type flow control- if prescribed control, there can be MD/DT/CY slots for control value
        '  Valve type constant resistance pr. rslator- prescribed pressure drop thru valve (this will be MD/DT/CY)
        '##=Valve type flow control- Prescribed control units if prescribed control type, null otherwise (2nd record but always blank)
        '  Valve type constant resistance pr. rslator/pr.pressure drop- units for pressure differential (blank, typically)
        '##=1 for specify loss, 2 for CV (flow coeff), 3 for KV (flow coeff)
        '##=0 for particular value input only, 1 for table as well
        '##=Value for external loss (K) if not using table
        '##=External loss coeff (K) at full-open if using table else null
        '####### start with open pct data (??? values); end with (???) values
        '##=Number of open pct data ponts; zero if not using table
        '##=length of (???) values, 0 if not using table
        '.
        '.open pct/CV/KV terms listed above (two lines)
        '.(sorted by increasing open pct)
        '.
        '.
        '##=length of (???)

        RemoveNonCustomData = InString

        ' Field 4 is blanked only for valve types of 1 or less; fields 5, 6 and 9 are always
        ' blanked.
        If ValveType <= 1 Then
            IntNullNum = 4
            sepType = sepTypeEnum.SepTypeComma
            RemoveNonCustomData = NullFieldInString(RemoveNonCustomData, IntNullNum, sepType)
        End If

        IntNullStart = 5
        sepType = sepTypeEnum.SepTypeComma
        RemoveNonCustomData = NullFieldInString(RemoveNonCustomData, IntNullStart, sepType)

        IntNullStart = 6
        sepType = sepTypeEnum.SepTypeComma
        RemoveNonCustomData = NullFieldInString(RemoveNonCustomData, IntNullStart, sepType)

        IntNullStart = 9
        sepType = sepTypeEnum.SepTypeComma
        RemoveNonCustomData = NullFieldInString(RemoveNonCustomData, IntNullStart, sepType)

        LocalDataString = mvarOpenPctInfo.BuildDataSetData(True)
        NumCommas = CountCharacterOccurence(LocalDataString, ",")

        ' The trailing fields sit after the open pct table, so their positions move with its
        ' length. With 10 commas in the table string this gives 26+10+1-6-7 = 24, then 25, 26 and
        ' 27 below. The table built here must be the one the saved line was written with, or the
        ' wrong fields are blanked.
        IntNullStart = 26 + NumCommas + 1
        IntNullStart = IntNullStart - 6 - 7
        sepType = sepTypeEnum.SepTypeComma
        RemoveNonCustomData = NullFieldInString(RemoveNonCustomData, IntNullStart, sepType)

        IntNullStart = 27 + NumCommas + 1
        IntNullStart = IntNullStart - 6 - 7
        sepType = sepTypeEnum.SepTypeComma
        RemoveNonCustomData = NullFieldInString(RemoveNonCustomData, IntNullStart, sepType)

        IntNullNum = IntNullStart + 1
        sepType = sepTypeEnum.SepTypeComma
        RemoveNonCustomData = NullFieldInString(RemoveNonCustomData, IntNullNum, sepType)

        IntNullNum = IntNullStart + 2
        sepType = sepTypeEnum.SepTypeComma
        RemoveNonCustomData = NullFieldInString(RemoveNonCustomData, IntNullNum, sepType)

    End Function

    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, _
                                         ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)

        Dim I As Integer
        Dim NumberProcessed As Integer
        Dim iStart As Integer
        Dim i_prevline As Integer

        If EXE_Mode Then On Error Resume Next

        ' -2 empties the list and resizes both arrays to 10 entries.
        If PrevLineNumber = -2 Then

            mvarNumPropDefs = 0
            ReDim mvarPropDefString(10)
            ReDim mvarPropDefStatus(10)

        Else

            'PrevLineNumber<0 if want to run through list and count number of defined or undefined props
            'replaces the "GetNumberPropsDefOrUndefined" function
            '  where PrevLineNumber contains number of props defined or undefined
            If PrevLineNumber < 0 Then
                iStart = 1
            Else
                iStart = PrevLineNumber + 1 'resume operation of going thru list and reporting names
            End If

            'if starting iStart with tooooooo big a # we should quit
            If iStart > mvarNumPropDefs Then
                ' This branch also handles an empty list, so counting on an empty list reports 0.
                PrevLineNumber = 0
                DefinedString = ""
            Else

                NumberProcessed = 0
                For I = iStart To mvarNumPropDefs

                    ' ReturnStatus 2 matches every entry; any other value matches only entries
                    ' with that status. Status 0 is reported as Undefined and any other status as
                    ' Defined.
                    If mvarPropDefStatus(I) = ReturnStatus Or ReturnStatus = 2 Then
                        'have successfully found another undefined value
                        If PrevLineNumber < 0 Then
                            NumberProcessed += 1
                        Else 'actually resume reporting of un/defined data
                            If DefinitionOnly Then
                                DefinedString = mvarPropDefString(I)
                            Else
                                If mvarPropDefStatus(I) = 0 Then
                                    DefinedString = mvarPropDefString(I) & " = Undefined"
                                Else
                                    DefinedString = mvarPropDefString(I) & " = Defined"
                                End If
                            End If
                            ' The index found is handed back so the next call resumes after it. A
                            ' result of 0 with an empty string tells the caller the list is used
                            ' up.
                            PrevLineNumber = I
                            Exit For
                        End If
                    Else
                        'undefined value not found
                        If I = mvarNumPropDefs And PrevLineNumber >= 0 Then
                            'found everything there is to find
                            PrevLineNumber = 0 'so form will know to stop asking
                            DefinedString = ""
                        End If
                    End If

                Next I

                If PrevLineNumber < 0 Then
                    'retrieve number of props defined/undef
                    PrevLineNumber = NumberProcessed
                    DefinedString = ""
                End If

            End If
        End If

    End Sub

    Public Function GetOpenPctFromCV(ByRef LocalCV As Single) As Single

        Dim StartIndex           As Integer
        Dim EndIndex             As Integer
        Dim NumGood              As Integer
        Dim I                    As Integer
        Dim InterpCVArray()      As Single
        Dim InterpPctArray()     As Single
        Dim BuildInterpCVArray() As Single
        Dim BuildInterpPctArray() As Single

        If EXE_Mode Then On Error Resume Next
        'find tabulated open pct which produces CV=specified
        With mvarOpenPctInfo
            'handle errors and cases of single open pct data point
            If .NumValidYDataPoints(1) < 2 Then
                ' Fewer than two valid Cv values can't bracket an input, so the
                ' GetSpecialOutputFlags(3, False) flag is returned. The same flag signals every
                ' failure below.
                GetOpenPctFromCV = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
            If LocalCV < GetSpecialOutputFlags(0, True) Then
                GetOpenPctFromCV = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
            With mvarOpenPctInfo 'all X values
                NumGood = 0
                ReDim BuildInterpCVArray(.NumDataPoints)
                ReDim BuildInterpPctArray(.NumDataPoints)
                For I = 1 To .NumDataPoints
                    ' Rows where the Cv or the open pct is not above the threshold are left out,
                    ' so the built arrays can be shorter than the table. Index 0 is unused.
                    If .YValue(I, 1) > GetSpecialOutputFlags(0, True) And .XValue(I) > GetSpecialOutputFlags(0, True) Then
                        NumGood += 1
                        BuildInterpCVArray(NumGood) = .YValue(I, 1)
                        BuildInterpPctArray(NumGood) = .XValue(I)
                    End If
                Next I
            End With
            If NumGood < 2 Then
                GetOpenPctFromCV = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
            ' An input matching the first or last kept Cv within the 0.99999 tolerance returns
            ' that row's value without interpolation.
            If NearRealNumbers(LocalCV, BuildInterpCVArray(1), 0.99999) = True Then
                'input cv=first cv; return first open pct
                GetOpenPctFromCV = BuildInterpPctArray(1)
                Exit Function
            End If
            If NearRealNumbers(LocalCV, BuildInterpCVArray(NumGood), 0.99999) = True Then
                'input cv=last cv; return last open pct
                GetOpenPctFromCV = BuildInterpPctArray(NumGood)
                Exit Function
            End If
            'determine where in list inp. cv occurs & return interp. open pct
            If LocalCV < BuildInterpCVArray(1) Then
                ' Inputs outside the kept Cv range extrapolate from the first two or the last two
                ' rows.
                StartIndex = 1
                EndIndex = 2
            ElseIf LocalCV > BuildInterpCVArray(NumGood) Then
                StartIndex = NumGood - 1
                EndIndex = NumGood
            Else
                StartIndex = -1
                ' The search takes the first Cv larger than the input, so it assumes Cv rises down
                ' the table. For example, Cv 10, 30, 50 with input 35 gives StartIndex 2 and
                ' EndIndex 3.
                For I = 2 To NumGood
                    If LocalCV < BuildInterpCVArray(I) Then
                        StartIndex = I - 1
                        EndIndex = I
                        Exit For
                    End If
                Next I
            End If
            ' StartIndex stays -1 when no larger Cv follows, which can happen when the Cv values
            ' do not rise. The failure flag is returned then.
            If StartIndex < 1 Then
                GetOpenPctFromCV = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
            'interpolate
            GetOpenPctFromCV = Interpolate_Y(LocalCV, BuildInterpCVArray(StartIndex), BuildInterpCVArray(EndIndex),
                                             BuildInterpPctArray(StartIndex), BuildInterpPctArray(EndIndex))
        End With

    End Function

    ''' <summary>
    ''' Same search as GetOpenPctFromCV, but it returns area from Y group 2 and keeps only rows
    ''' where both Cv and area are above the threshold.
    ''' </summary>
    Public Function GetAreaFromCV(ByRef LocalCV As Single) As Single

        Dim StartIndex           As Integer
        Dim EndIndex             As Integer
        Dim NumGood              As Integer
        Dim I                    As Integer
        Dim InterpCVArray()      As Single
        Dim InterpAreaArray()    As Single
        Dim BuildInterpCVArray() As Single
        Dim BuildInterpAreaArray() As Single

        If EXE_Mode Then On Error Resume Next
        'find tabulated area which produces CV=specified
        With mvarOpenPctInfo
            'handle errors and cases of single open pct data point
            If .NumValidYDataPoints(1) < 2 Then
                GetAreaFromCV = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
            If LocalCV < GetSpecialOutputFlags(0, True) Then
                GetAreaFromCV = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
            With mvarOpenPctInfo
                NumGood = 0
                ReDim BuildInterpCVArray(.NumDataPoints)
                ReDim BuildInterpAreaArray(.NumDataPoints)
                For I = 1 To .NumDataPoints
                    If .YValue(I, 1) > GetSpecialOutputFlags(0, True) And .YValue(I, 2) > GetSpecialOutputFlags(0, True) Then
                        NumGood += 1
                        BuildInterpCVArray(NumGood) = .YValue(I, 1)
                        BuildInterpAreaArray(NumGood) = .YValue(I, 2)
                    End If
                Next I
            End With
            If NumGood < 2 Then
                GetAreaFromCV = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
            If NearRealNumbers(LocalCV, BuildInterpCVArray(1), 0.99999) = True Then
                'input cv=first cv; return first area
                GetAreaFromCV = BuildInterpAreaArray(1)
                Exit Function
            End If
            If NearRealNumbers(LocalCV, BuildInterpCVArray(NumGood), 0.99999) = True Then
                'input cv=last cv; return last area
                GetAreaFromCV = BuildInterpAreaArray(NumGood)
                Exit Function
            End If
            'determine where in list inp. cv occurs & return interp. area
            If LocalCV < BuildInterpCVArray(1) Then
                StartIndex = 1
                EndIndex = 2
            ElseIf LocalCV > BuildInterpCVArray(NumGood) Then
                StartIndex = NumGood - 1
                EndIndex = NumGood
            Else
                StartIndex = -1
                For I = 2 To NumGood
                    If LocalCV < BuildInterpCVArray(I) Then
                        StartIndex = I - 1
                        EndIndex = I
                        Exit For
                    End If
                Next I
            End If
            If StartIndex < 1 Then
                GetAreaFromCV = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
            'interpolate
            GetAreaFromCV = Interpolate_Y(LocalCV, BuildInterpCVArray(StartIndex), BuildInterpCVArray(EndIndex),
                                             BuildInterpAreaArray(StartIndex), BuildInterpAreaArray(EndIndex))
        End With

    End Function

    ''' <summary>
    ''' Same search again, returning Xt from Y group 3. Only rows with both Cv and Xt above the
    ''' threshold are kept.
    ''' </summary>
    Public Function GetXtFromCv(ByVal LocalCv As Single) As Single

        Dim StartIndex           As Integer
        Dim EndIndex             As Integer
        Dim NumGood              As Integer
        Dim I                    As Integer
        Dim InterpCvArray()      As Single
        Dim InterpXtArray()      As Single
        Dim BuildInterpCvArray() As Single
        Dim BuildInterpXtArray() As Single

        If EXE_Mode Then On Error Resume Next
        'find tabulated Xt which produces CV=specified
        With mvarOpenPctInfo
            'handle errors and cases of single open pct data point
            If .NumValidYDataPoints(1) < 2 Then
                GetXtFromCv = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
            If LocalCv < GetSpecialOutputFlags(0, True) Then
                GetXtFromCv = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
            With mvarOpenPctInfo
                NumGood = 0
                ReDim BuildInterpCvArray(.NumDataPoints)
                ReDim BuildInterpXtArray(.NumDataPoints)
                For I = 1 To .NumDataPoints
                    If .YValue(I, 1) > GetSpecialOutputFlags(0, True) And .YValue(I, 3) > GetSpecialOutputFlags(0, True) Then
                        NumGood += 1
                        BuildInterpCvArray(NumGood) = .YValue(I, 1)
                        BuildInterpXtArray(NumGood) = .YValue(I, 3)
                    End If
                Next I
            End With
            If NumGood < 2 Then
                GetXtFromCv = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
            If NearRealNumbers(LocalCv, BuildInterpCvArray(1), 0.99999) = True Then
                'input cv=first cv; return first Xt
                GetXtFromCv = BuildInterpXtArray(1)
                Exit Function
            End If
            If NearRealNumbers(LocalCv, BuildInterpCvArray(NumGood), 0.99999) = True Then
                'input cv=last cv; return last Xt
                GetXtFromCv = BuildInterpXtArray(NumGood)
                Exit Function
            End If
            'determine where in list inp. cv occurs & return interp. Xt
            If LocalCv < BuildInterpCvArray(1) Then
                StartIndex = 1
                EndIndex = 2
            ElseIf LocalCv > BuildInterpCvArray(NumGood) Then
                StartIndex = NumGood - 1
                EndIndex = NumGood
            Else
                StartIndex = -1
                For I = 2 To NumGood
                    If LocalCv < BuildInterpCvArray(I) Then
                        StartIndex = I - 1
                        EndIndex = I
                        Exit For
                    End If
                Next I
            End If
            If StartIndex < 1 Then
                GetXtFromCv = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
            'interpolate
            GetXtFromCv = Interpolate_Y(LocalCv, BuildInterpCvArray(StartIndex), BuildInterpCvArray(EndIndex),
                                             BuildInterpXtArray(StartIndex), BuildInterpXtArray(EndIndex))
        End With

    End Function

    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)

        If EXE_Mode Then On Error Resume Next

    End Sub

    Public Sub AddOpenPct_FathomImpulse(ByRef Pct As Single, ByRef Cv As Single, ByRef Area As Single)

        Dim NewPoint As Integer
        If EXE_Mode Then On Error Resume Next

        With mvarOpenPctInfo
            ' The second call passes the index returned by the first, so the area lands on the
            ' same row as the Cv. Cv must therefore be added first.
            NewPoint = .AddXYData(Pct, Cv, 1, -2, False)
            NewPoint = .AddXYData(Pct, Area, 2, NewPoint, False)
        End With

    End Sub

    'deletes "ALL" open pct data and sets YGroups to 2 and units to none
    Public Sub ClearAllOpenPctData(Optional ByRef TerminateObject As Boolean = False)

        ' After this mvarOpenPctInfo is Nothing, and the table methods have no table to read until
        ' it is set again.
        If TerminateObject Then
            mvarOpenPctInfo = Nothing
        Else
            With mvarOpenPctInfo 'all X values
                .ClearAllXYData()
                ' The object is kept but reset to two Y groups with units of None.
                .ResetNumYGroups(2)
                .XUnits = "None"
                .YUnits(1) = "None"
                .YUnits(2) = "None"
            End With
        End If

    End Sub
    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)

        Dim i As Integer
        If EXE_Mode Then On Error Resume Next

        ' ClearTempOnly discards the snapshot and leaves the current parameters alone.
        If ClearTempOnly Then
            mvarMDStore = Nothing
        Else
            ' The current parameters are cleared and then rebuilt from the snapshot taken by
            ' MakeTempJctTypeMDSettings.
            ClearAllJctTypeMDParams()
            With mvarMDStore
                For i = 1 To .NumElements
                    SetJctTypeMDParam(.Item(i), True) 'return type to "saved value"
                Next i
            End With
        End If

    End Sub
    Public Sub MakeTempJctTypeMDSettings()

        Dim i As Integer
        If EXE_Mode Then On Error Resume Next

        ' Each call replaces any earlier snapshot with a copy of parameters 1 to
        ' mvarNumMDParameters.
        mvarMDStore = Nothing
        mvarMDStore = New DynamicArray()
        For i = 1 To mvarNumMDParameters
            mvarMDStore.AddElement(mvarMDParameters(i), -1)
        Next i

    End Sub

#End Region

#Region " Load Methods "

    Public Sub TransferMDSettings()

        Dim J As Integer
        Dim OtherJctType As ControlValve
        If EXE_Mode Then On Error Resume Next
        'called from modcomponentdata.makepresgradeqns sub
        OtherJctType = AllJctTypeObj.JControlValve
        ' This replaces this object's parameter list with the one held by
        ' AllJctTypeObj.JControlValve. Entries are 1-based and index 0 is unused.
        mvarNumMDParameters = OtherJctType.NumMDParams
        ReDim mvarMDParameters(mvarNumMDParameters)
        For J = 1 To mvarNumMDParameters
            mvarMDParameters(J) = OtherJctType.MDParam(J)
        Next J
    End Sub

#End Region

End Class
