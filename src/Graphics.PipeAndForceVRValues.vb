' Builds the label text that the visual report diagram shows for each pipe, and resets that
' diagram. Both builders return a dictionary keyed by selected parameter ID. Each entry maps a
' pipe index to label text that starts as the parameter's VRText and then has a formatted value,
' units or the not-available text appended. The selected IDs and their units come from
' VisualOutput for the current VR image. In the pipe version, image 0 reads steady values, image 1
' reads values at the given TimeStep, and image 2 reads transient maximum values for positive IDs
' and minimum values for negative IDs. The force version keys its text by each applied force set's
' from-pipe, so several sets on one pipe share a single label; ClearVR empties the diagram and the
' controls that depend on it.
Partial Module Graphics


#Region "Visual Report Methods"

    ''' <summary>
    ''' Returns, for every parameter selected for the current VR image in GroupEnum, the label text
    ''' of each pipe from 1 to MaxPipeIndex. Without results, labels show input values; with
    ''' results, they show steady, time-step or transient max/min values. TimeStep is only read, and
    ''' only when the current image is 1.
    ''' </summary>
    Private Function GetAllSelectedPipeVRParamValues(
                                          ByVal ObjType As objtypesEnum,
            ByVal GroupEnum As OutputParamGroupEnum, ByRef TimeStep As Integer) _
            As Dictionary(Of Integer, Dictionary(Of Integer, String))

        ' In EXE_Mode any runtime error moves on to the next statement, so a failed lookup leaves
        ' that label partly built instead of aborting. Otherwise errors reach the caller.
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim ValueUnits As String
        Dim TransFileOutput As transFilePipeEnum

        Dim OutputLine As Boolean

        Dim PipeTransParam As OutputParameter

        Dim TimeToMatch As Long

        Dim CurrentImage As Integer
        Dim ObjectID As Integer

        Dim RH As Integer

        Dim GroupArray() As Integer
        Dim ParamIdArray(,) As Integer
        Dim UnitsArray(,) As String
        Dim OutputParamArray() As OutputParameter

        Dim AllTextDict As New Dictionary(Of Integer, Dictionary(Of Integer, String))

        Dim ObjectTextDict As New Dictionary(Of Integer, String)

        Dim [CInt] As Integer

        ' All three arrays are indexed first by this image number, so the same group gives
        ' different selections for different images.
        CurrentImage = VisualOutput.CurrentVRImage

        GroupArray = VisualOutput.GetVRNumGroupArray(GroupEnum)
        ParamIdArray = VisualOutput.GetVRParamIDGroupArray(GroupEnum)
        UnitsArray = VisualOutput.GetVRUnitsGroupArray(GroupEnum)

        ' Indexed by the absolute parameter ID, because negative IDs name the minimum form of the
        ' same parameter.
        OutputParamArray = ComponentData.GetOutputParamGroupFromGroupNumber(GroupEnum)

        'fill Dictionary with all the line numbers
        For [CInt] = 1 To GroupArray(CurrentImage)

            ' ParamIdArray is 1-based per image, and GroupArray holds how many IDs are selected
            ' for that image.
            ObjectID = ParamIdArray(CurrentImage, [CInt])

            ' Add throws if an ID appears twice for one image; in EXE_Mode the duplicate is
            ' skipped and the first entry is kept.
            AllTextDict.Add(ObjectID, New Dictionary(Of Integer, String))

            For RH = 1 To MaxPipeIndex
                ' Every pipe row starts with the parameter's VRText, or an empty string when none
                ' is set, so later steps can simply append.
                AllTextDict(ObjectID).Add(RH, If(String.IsNullOrEmpty(OutputParamArray(Math.Abs(ObjectID)).VRText), "", OutputParamArray(Math.Abs(ObjectID)).VRText))
            Next

            ' Remembers the units chosen for this selection; they are used for image 1 when
            ' VRParamFilter(1) is 0.
            ObjectTextDict.Add(ObjectID, UnitsArray(CurrentImage, [CInt]))

        Next

        ' Without calculated results, labels are built from input data, so only input text and
        ' input-derived values can be shown.
        If Not OutputData.IsThereOutput Then

            For Each CO As Integer In AllTextDict.Keys

                Dim RowOrder() As Integer

                ' RowOrder lists the pipe keys in the order the dictionary enumerates them; the
                ' keys were added as 1 to MaxPipeIndex. Slot 0 is unused.
                ReDim RowOrder(MaxPipeIndex)

                Dim cint2 As Integer = 1
                For Each CI As Integer In AllTextDict(CO).Keys
                    RowOrder(cint2) = CI
                    cint2 += 1
                Next


                ' Text-only parameters get a ready-made string per pipe instead of a number to
                ' format.
                If ComponentData.PipeOutputParams(CO).TextOnlyOutput Then

                    Dim PipeOutputText(MaxPipeIndex) As String

                    ' The image number is passed shifted by one, so image 0 is sent as 1.
                    GetPipeInputVars(PipeOutputText, CO, 0, CurrentImage + 1, -1)

                    For PipeIndex As Integer = 1 To MaxPipeIndex
                        AllTextDict(CO)(PipeIndex) = AllTextDict(CO)(PipeIndex) & PipeOutputText(PipeIndex)
                    Next

                Else

                    For PipeIndex As Integer = 1 To MaxPipeIndex

                        ValueUnits = "None"

                        ' A new array is made for each pipe, and afterwards only the entry at
                        ' PipeIndex is read.
                        Dim PipeOutputVal(MaxPipeIndex) As Double

                        ' Units come from the pipe's input, so a pipe whose units are not known
                        ' gets no value appended and keeps only its VRText.
                        ValueUnits = GetPipeInUnits(PipeIndex, CO)   'Get Pipe Input Units

                        If UnitsExist(ValueUnits) Then

                            GetPipeOutputVars(PipeOutputVal, CO, ValueUnits, PipeIndex, True, True, -1, UseOutputFileOnly)

                            'output text translation
                            If OutputParamArray(CO).UsesUnits Then
                                ' Converts the unit name to the custom display form used on
                                ' labels, after the value has already been read in ValueUnits.
                                ValueUnits = GetCustomDisplayUnit(OutputParamArray(CO).UnitType, ValueUnits)
                            End If

                            ' Values at or below the special-output threshold are treated as not
                            ' available. Units text is appended only when ShowUnits is False.
                            If OutputParamArray(CO).UsesUnits And PipeOutputVal(PipeIndex) > GetSpecialOutputFlags(0, True) And VisualOutput.ShowUnits Then
                                AllTextDict(CO)(PipeIndex) = AllTextDict(CO)(PipeIndex) & " " & FormattedNumber(PipeOutputVal(PipeIndex), PipeOutputVal(PipeIndex), PipeOutputVal(PipeIndex), VisualOutput.Digits)
                            ElseIf OutputParamArray(CO).UsesUnits And PipeOutputVal(PipeIndex) > GetSpecialOutputFlags(0, True) Then
                                AllTextDict(CO)(PipeIndex) = AllTextDict(CO)(PipeIndex) & " " & FormattedNumber(PipeOutputVal(PipeIndex), PipeOutputVal(PipeIndex), PipeOutputVal(PipeIndex), VisualOutput.Digits) & " " & ValueUnits
                            ElseIf Not OutputParamArray(CO).UsesUnits And PipeOutputVal(PipeIndex) > GetSpecialOutputFlags(0, True) Then
                                AllTextDict(CO)(PipeIndex) = AllTextDict(CO)(PipeIndex) & " " & FormattedNumber(PipeOutputVal(PipeIndex), PipeOutputVal(PipeIndex), PipeOutputVal(PipeIndex), VisualOutput.Digits)
                            Else
                                ' Used both for not-available values and for any value when the
                                ' threshold test fails.
                                AllTextDict(CO)(PipeIndex) = AllTextDict(CO)(PipeIndex) & " " & ToLowerAFT(GetSpecialOutputTextNA())
                            End If

                        End If
                    Next
                End If
            Next

        Else

            For Each CO As Integer In AllTextDict.Keys

                Dim RowOrder() As Integer

                ReDim RowOrder(MaxPipeIndex)

                Dim cint2 As Integer = 1
                For Each CI As Integer In AllTextDict(CO).Keys
                    RowOrder(cint2) = CI
                    cint2 += 1
                Next

                ' The absolute ID doubles as the transient-file parameter, so a max ID and its
                ' negative min ID read the same quantity.
                TransFileOutput = CType(Math.Abs(CO), transFilePipeEnum)

                'transient max/min label prefix
                If CurrentImage = 2 Then
                    ' On the transient image the row text is rebuilt. It becomes the transient
                    ' parameter's trimmed VRText, then a max or min label by ID sign, then "=".
                    PipeTransParam = ComponentData.PipeTransOutputParams(Math.Abs(CO))

                    For RowIndex As Integer = 1 To MaxPipeIndex
                        If CO > 0 Then
                            AllTextDict(CO)(RowOrder(RowIndex)) = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "MxTr", "", "", "", "", "", "")
                        Else
                            AllTextDict(CO)(RowOrder(RowIndex)) = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "MnTr", "", "", "", "", "", "")
                        End If

                        ' The result is the trimmed VRText, then " " plus the max-or-min text,
                        ' then "=", and the value is appended after that. The default VRText set
                        ' earlier is discarded.
                        AllTextDict(CO)(RowOrder(RowIndex)) = If(String.IsNullOrEmpty(PipeTransParam.VRText), "", PipeTransParam.VRText.Trim()) & AllTextDict(CO)(RowOrder(RowIndex)) & "="
                    Next
                End If

                ' Text-only output is filled by a source chosen from the group. A group not listed
                ' leaves PipeOutputText empty, so nothing is appended.
                If OutputParamArray(Math.Abs(CO)).TextOnlyOutput Then

                    Dim PipeOutputText(MaxPipeIndex) As String

                    Select Case GroupEnum
                        Case OutputParamGroupEnum.paramGroupPipe, OutputParamGroupEnum.paramGroupPipeTransient
                            GetPipeInputVars(PipeOutputText, CO, 0, CurrentImage + 1, -1)
                        Case OutputParamGroupEnum.paramGroupPipeHT
                            GetPipeHTInputVars(PipeOutputText, CO, 0)
                        Case OutputParamGroupEnum.paramGroupSlurry, OutputParamGroupEnum.paramGroupSlurryTransient
                            GetSlurryTextOnlyVars(MaxPipeIndex, RowOrder, PipeOutputText, CO, 0)
                        Case OutputParamGroupEnum.paramGroupPipeSizing
                            GetPipeOptInputVars(MaxPipeIndex, RowOrder, PipeOutputText, CO, 0, False)
                    End Select

                    For RowIndex As Integer = 1 To MaxPipeIndex
                        AllTextDict(CO)(RowOrder(RowIndex)) &= PipeOutputText(RowIndex)
                    Next

                Else

                    Dim PipeOutputVal(MaxPipeIndex) As Double

                    With OutputParamArray(Math.Abs(CO))
                        If .UsesUnits Then

                            OutputLine = True
                            ValueUnits = "None"

                            ' Units are chosen per image. Image 1 without a parameter filter uses
                            ' the units picked for this selection. Image 2 uses pipe-transient or
                            ' slurry-transient output units. Otherwise the output units for the
                            ' group's object type are used.
                            If CurrentImage = 1 And VisualOutput.VRParamFilter(1) = 0 Then
                                ValueUnits = ObjectTextDict(CO)
                            ElseIf CurrentImage = 2 Then
                                If GroupEnum = OutputParamGroupEnum.paramGroupPipeTransient Or GroupEnum = OutputParamGroupEnum.paramGroupPipe Then
                                    ValueUnits = GetOutputUnitsForType(objtypesEnum.objtypePipeTransient, TransFileOutput)
                                Else
                                    ValueUnits = GetOutputUnitsForType(objtypesEnum.objtypeSlurryTransient, TransFileOutput)
                                End If
                            Else
                                Select Case GroupEnum
                                    Case OutputParamGroupEnum.paramGroupPipe
                                        ValueUnits = GetOutputUnitsForType(objtypesEnum.objtypePipe, CO)
                                    Case OutputParamGroupEnum.paramGroupPipeHT
                                        ValueUnits = GetOutputUnitsForType(objtypesEnum.objtypePipeHTOutput, CO)
                                    Case OutputParamGroupEnum.paramGroupSlurry
                                        ValueUnits = GetOutputUnitsForType(objtypesEnum.objtypeSlurryOutput, CO)
                                    Case OutputParamGroupEnum.paramGroupPipeSizing
                                        ValueUnits = GetOutputUnitsForType(objtypesEnum.objtypePipeOptOutput, CO)
                                End Select
                            End If

                            ' Falls back to the preferred units for the parameter's unit type
                            ' whenever the chosen name is not a known unit.
                            If Not UnitsExist(ValueUnits) Then
                                ValueUnits = ParameterData.PreferredUnits(.UnitType)    'change so preferred units when not in project
                            End If

                        Else
                            ' Unitless parameters are read with "None" and are never shown with
                            ' units.
                            OutputLine = False
                            ValueUnits = "None"
                        End If
                    End With

                    ' Image 0 passes -1 for steady results and image 1 passes TimeStep. Pipe-HT
                    ' and pipe-sizing reads ignore the time step.
                    Select Case CurrentImage
                        Case 0
                            Select Case GroupEnum
                                Case OutputParamGroupEnum.paramGroupPipe
                                    GetPipeOutputVars(PipeOutputVal, CO, ValueUnits, 0, True, True, -1, UseOutputFileOnly)
                                Case OutputParamGroupEnum.paramGroupPipeHT
                                    GetPipeHTOutputVars(PipeOutputVal, CO, ValueUnits, 0, False, True)
                                Case OutputParamGroupEnum.paramGroupSlurry
                                    GetSlurryOutputVars(MaxPipeIndex, RowOrder, PipeOutputVal, CO, ValueUnits, 0, True, -1, False)
                                Case OutputParamGroupEnum.paramGroupPipeSizing
                                    GetPipeOptOutputVars(MaxPipeIndex, RowOrder, PipeOutputVal, CO, ValueUnits, 0, True, False)
                            End Select

                        Case 1
                            Select Case GroupEnum
                                Case OutputParamGroupEnum.paramGroupPipe
                                    GetPipeOutputVars(PipeOutputVal, CO, ValueUnits, 0, True, True, TimeStep, UseOutputFileOnly)
                                Case OutputParamGroupEnum.paramGroupPipeHT
                                    GetPipeHTOutputVars(PipeOutputVal, CO, ValueUnits, 0, False, True)
                                Case OutputParamGroupEnum.paramGroupSlurry
                                    GetSlurryOutputVars(MaxPipeIndex, RowOrder, PipeOutputVal, CO, ValueUnits, 0, True, TimeStep, False)
                                Case OutputParamGroupEnum.paramGroupPipeSizing
                                    GetPipeOptOutputVars(MaxPipeIndex, RowOrder, PipeOutputVal, CO, ValueUnits, 0, True, False)
                            End Select

                        Case 2
                            For RowIndex As Integer = 1 To MaxPipeIndex
                                If CO > 0 Then
                                    ' Reads the overall maximum for positive IDs and the overall
                                    ' minimum for negative IDs, for the pipe's Number, converted
                                    ' to ValueUnits.
                                    PipeOutputVal(RowOrder(RowIndex)) = TransOutFile.GetMaxMinWHValueOverall(TransFileOutput, PipeObj(RowOrder(RowIndex)).Number, TimeToMatch, MaxMinEnum.MaxFlag, ValueUnits, False)
                                Else
                                    PipeOutputVal(RowOrder(RowIndex)) = TransOutFile.GetMaxMinWHValueOverall(TransFileOutput, PipeObj(RowOrder(RowIndex)).Number, TimeToMatch, MaxMinEnum.MinFlag, ValueUnits, False)
                                End If
                            Next
                    End Select

                    'output text translation
                    If OutputParamArray(Math.Abs(CO)).UsesUnits Then
                        ' Display-unit translation happens after the values are read, so
                        ' conversion uses the internal unit name.
                        ValueUnits = GetCustomDisplayUnit(OutputParamArray(Math.Abs(CO)).UnitType, ValueUnits)
                    End If

                    For RowIndex As Integer = 1 To MaxPipeIndex
                        ' This ID is always written in scientific notation, before the threshold
                        ' and units checks. Not-available values are formatted as numbers too, and
                        ' no units are added.
                        If CO = 89 Then
                            ' Digits sets the significant digits; with Digits = 3 the format is
                            ' "0.00E+00", so 1234.5 shows as "1.23E+03".
                            Dim FormatString As String = "0." & New String("0"c, VisualOutput.Digits - 1) & "E+00"
                            AllTextDict(CO)(RowOrder(RowIndex)) &= " " & Format(PipeOutputVal(RowIndex), FormatString)
                        ElseIf OutputLine And PipeOutputVal(RowOrder(RowIndex)) > GetSpecialOutputFlags(0, True) And VisualOutput.ShowUnits Then
                            AllTextDict(CO)(RowIndex) &= " " & FormattedNumber(PipeOutputVal(RowIndex), PipeOutputVal(RowIndex), PipeOutputVal(RowIndex), VisualOutput.Digits)
                        ElseIf OutputLine And PipeOutputVal(RowOrder(RowIndex)) > GetSpecialOutputFlags(0, True) Then
                            AllTextDict(CO)(RowIndex) &= " " & FormattedNumber(PipeOutputVal(RowIndex), PipeOutputVal(RowIndex), PipeOutputVal(RowIndex), VisualOutput.Digits) & " " & ValueUnits
                        ElseIf Not OutputLine And PipeOutputVal(RowOrder(RowIndex)) > GetSpecialOutputFlags(0, True) Then
                            AllTextDict(CO)(RowIndex) &= " " & FormattedNumber(PipeOutputVal(RowIndex), PipeOutputVal(RowIndex), PipeOutputVal(RowIndex), VisualOutput.Digits)
                        Else
                            ' The not-available text is lowercased before it is appended.
                            AllTextDict(CO)(RowIndex) &= " " & ToLowerAFT(GetSpecialOutputTextNA())
                        End If
                    Next

                End If
            Next

        End If

        Return AllTextDict

    End Function

    ''' <summary>
    ''' Builds label text for the force-set parameters selected for the current VR image. Text is
    ''' keyed by each applied force set's from-pipe index, so it can be drawn on that pipe. Unlike
    ''' the pipe version, it always reads steady values (time step -1), whatever the image.
    ''' </summary>
    Private Function GetAllSelectedForceVRParamValues(ByRef TimeStep As Integer) As Dictionary(Of Integer, Dictionary(Of Integer, String))

        Dim ObjType As objtypesEnum = objtypesEnum.objtypeForceSet
        Dim GroupEnum As OutputParamGroupEnum = OutputParamGroupEnum.paramGroupForces

        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim ValueUnits As String
        Dim TransFileOutput As transFilePipeEnum

        Dim OutputLine As Boolean

        Dim CurrentImage As Integer
        Dim ObjectID As Integer

        Dim GroupArray() As Integer
        Dim ParamIdArray(,) As Integer
        Dim UnitsArray(,) As String
        Dim OutputParamArray() As OutputParameter

        Dim AllTextDict As New Dictionary(Of Integer, Dictionary(Of Integer, String))

        Dim ObjectTextDict As New Dictionary(Of Integer, String)

        'Used to labe which pipes are in which force set
        Dim PipeForceSetDict As New Dictionary(Of Integer, List(Of Integer))

        CurrentImage = VisualOutput.CurrentVRImage

        GroupArray = VisualOutput.GetVRNumGroupArray(GroupEnum)
        ParamIdArray = VisualOutput.GetVRParamIDGroupArray(GroupEnum)
        UnitsArray = VisualOutput.GetVRUnitsGroupArray(GroupEnum)

        OutputParamArray = ComponentData.GetOutputParamGroupFromGroupNumber(GroupEnum)

        'fill Dictionary with all the line numbers

        'Loop through force sets and from pipes
        For [cint] As Integer = 1 To ForceSetManager.NumberofForceSets
            ' Force sets that do not apply get no label row and are skipped again when values are
            ' appended.
            If ForceSetManager([cint]).Apply Then
                ' Several force sets can share one from-pipe; the containment checks below create
                ' its row only once.
                Dim FromPipeIndex As Integer = ForceSetManager([cint]).FromPipeIndex

                For CInt2 As Integer = 1 To GroupArray(CurrentImage)

                    ObjectID = ParamIdArray(CurrentImage, CInt2)

                    ' The parameter loop runs inside the force-set loop, so each ID is seen once
                    ' per applied set. The checks keep the first entry and avoid duplicate-key
                    ' errors.
                    If Not AllTextDict.ContainsKey(ObjectID) Then
                        AllTextDict.Add(ObjectID, New Dictionary(Of Integer, String))
                    End If

                    If Not AllTextDict(ObjectID).ContainsKey(FromPipeIndex) Then
                        AllTextDict(ObjectID).Add(FromPipeIndex, If(String.IsNullOrEmpty(OutputParamArray(Math.Abs(ObjectID)).VRText), "", OutputParamArray(Math.Abs(ObjectID)).VRText))
                    End If

                    ' Units and the tracking list are recorded once per ID. If no force set
                    ' applies, all three dictionaries stay empty and an empty result is returned.
                    If Not ObjectTextDict.ContainsKey(ObjectID) Then
                        ObjectTextDict.Add(ObjectID, UnitsArray(CurrentImage, CInt2))
                        PipeForceSetDict.Add(ObjectID, New List(Of Integer))

                    End If
                Next
            End If
        Next

        ' Without results, each label holds only its VRText.
        If Not OutputData.IsThereOutput Then Return AllTextDict

        For Each CO As Integer In AllTextDict.Keys

            Dim RowOrder() As Integer

            ' Here RowOrder is simply 1 to NumberofForceSets, so value arrays are indexed by
            ' force-set number.
            ReDim RowOrder(ForceSetManager.NumberofForceSets)

            For [cint] As Integer = 1 To ForceSetManager.NumberofForceSets
                RowOrder([cint]) = [cint]
            Next


            TransFileOutput = CType(Math.Abs(CO), transFilePipeEnum)

            ' Text-only parameters get one string per force set, which is then placed on that
            ' set's from-pipe.
            If OutputParamArray(Math.Abs(CO)).TextOnlyOutput Then

                Dim ForceOutputText(ForceSetManager.NumberofForceSets) As String

                GetForceSetTextOnlyVars(ForceSetManager.NumberofForceSets, RowOrder, ForceOutputText, CO, 0)

                For CO2 As Integer = 1 To ForceSetManager.NumberofForceSets
                    If ForceSetManager(CO2).Apply Then
                        Dim FromPipe As Integer = ForceSetManager(CO2).FromPipeIndex
                        ' True when an earlier force set already wrote this parameter on the same
                        ' pipe. For example, sets 1 and 2 both on pipe 5 with text "F" give "F" +
                        ' text1, then "|" + text2.
                        Dim LinkText As Boolean = PipeForceSetDict(CO).Contains(FromPipe)
                        AllTextDict(CO)(FromPipe) = AllTextDict(CO)(FromPipe) & If(LinkText, "|", "") & ForceOutputText(CO2)
                        ' Adds the pipe after its text is written, so only the second and later
                        ' sets on a pipe get the separator.
                        PipeForceSetDict(CO).Add(FromPipe)

                    End If
                Next
            Else

                Dim ForceOutputVal(ForceSetManager.NumberofForceSets) As Double

                If OutputParamArray(Math.Abs(CO)).UsesUnits Then

                    OutputLine = True

                    ' Units come from the force-set output units for this ID and fall back to the
                    ' preferred units when unknown.
                    ValueUnits = GetOutputUnitsForType(objtypesEnum.objtypeForceSet, CO)

                    If Not UnitsExist(ValueUnits) Then
                        ValueUnits = ParameterData.PreferredUnits(OutputParamArray(Math.Abs(CO)).UnitType)    'change so preferred units when not in project
                    End If

                Else
                    ValueUnits = "None"
                    OutputLine = False
                End If

                ' Values are filled for every force set, including ones that do not apply; those
                ' are not shown later.
                GetForceSetOutputVars(ForceSetManager.NumberofForceSets, RowOrder, ForceOutputVal, CO, ValueUnits, 0, True, -1)

                'output text translation
                ValueUnits = GetCustomDisplayUnit(OutputParamArray(CO).UnitType, ValueUnits)


                For CO2 As Integer = 1 To ForceSetManager.NumberofForceSets
                    If ForceSetManager(CO2).Apply Then
                        Dim FromPipe As Integer = ForceSetManager(CO2).FromPipeIndex
                        Dim LinkText As Boolean = PipeForceSetDict(CO).Contains(FromPipe)

                        ' A space always comes before the separator. Two sets on one pipe with
                        ' values a and b in units u, and ShowUnits False, give "F a u |b u".
                        If OutputLine And ForceOutputVal(RowOrder(CO2)) > GetSpecialOutputFlags(0, True) And VisualOutput.ShowUnits Then
                            AllTextDict(CO)(FromPipe) = AllTextDict(CO)(FromPipe) & " " & If(LinkText, "|", "") & FormattedNumber(ForceOutputVal(CO2), ForceOutputVal(CO2), ForceOutputVal(CO2), VisualOutput.Digits)
                        ElseIf OutputLine And ForceOutputVal(RowOrder(CO2)) > GetSpecialOutputFlags(0, True) Then
                            AllTextDict(CO)(FromPipe) = AllTextDict(CO)(FromPipe) & " " & If(LinkText, "|", "") & FormattedNumber(ForceOutputVal(CO2), ForceOutputVal(CO2), ForceOutputVal(CO2), VisualOutput.Digits) & " " & ValueUnits
                        ElseIf Not OutputLine And ForceOutputVal(RowOrder(CO2)) > GetSpecialOutputFlags(0, True) Then
                            AllTextDict(CO)(FromPipe) = AllTextDict(CO)(FromPipe) & " " & If(LinkText, "|", "") & FormattedNumber(ForceOutputVal(CO2), ForceOutputVal(CO2), ForceOutputVal(CO2), VisualOutput.Digits)
                        Else
                            AllTextDict(CO)(FromPipe) = AllTextDict(CO)(FromPipe) & " " & If(LinkText, "|", "") & ToLowerAFT(GetSpecialOutputTextNA())
                        End If
                        ' Recording the pipe here is what makes the next set on the same pipe add
                        ' "|".
                        PipeForceSetDict(CO).Add(FromPipe)

                    End If
                Next

            End If

        Next

        Return AllTextDict

    End Function

    ''' <summary>
    ''' Resets the visual report so nothing from the previous report stays shown, editable or
    ''' animated.
    ''' </summary>
    Public Sub ClearVR()

        With FORMVisual
            ' Marks the form as holding no report and not ready to update.
            .ContentExists = False

            .DiagramVR.Document.Clear()
            ' Clearing the undo history stops an undo from bringing back the cleared diagram.
            .DiagramVR.Document.UndoManager.Clear()

            .ReadyToUpdate = False

            ' Removes the label controls that were placed for the previous report.
            UnLoadVRLabCtrls()

            ' The annotation manager may not exist yet, so it is checked before its images are
            ' cleared.
            If AnnotationMgr IsNot Nothing Then
                AnnotationMgr.ClearImages(2)
            End If

            'should turn off animation
            If FORMVisual.PipeAnimationMode Then
                ' Animation is switched off when it is running, so it does not keep drawing over
                ' an empty diagram.
                FORMVisual.DisablePipeAnimation()
            End If

        End With

    End Sub


#End Region

End Module
