' Builds the text lines shown beside a single pipe on the workspace, one entry for each selected
' output parameter. The main routine resolves the pipe from the display object's tag and then
' handles each parameter in turn. It picks a label, then fetches either text-only input values or
' numeric results through group-specific getters, formats them and appends the result to the
' display object's list. Force-sum parameters go to a separate function, which gathers the force
' sets whose from-pipe is this pipe and joins their values with commas. Every entry starts with
' group, ID and units separated by "║" and closed by "┴", so readers of the list can tell which
' parameter produced the visible text.
Partial Module Graphics

#Region "DisplayText"
    ''' <summary>
    ''' Entries are appended to DisplayTextInfo.DisplayTexts without clearing it first, in the order
    ''' of ParameterCombinations; TimeStep is only used when XTS transient output is active.
    ''' </summary>
    Private Sub GenerateAllSelectedDisplayTextForSinglePipe(ByVal ParameterCombinations As List(Of ParameterCombination),
                                                      ByVal DisplayTextInfo As ObjectDisplayText, ByRef TimeStep As Integer, Optional ByVal CallFromRun As Boolean = True)

        Dim PipeIndex As Integer = PipeIndexFromTag(DisplayTextInfo.ObjTag)

        ' An index of 0 means the tag did not resolve to a pipe, so nothing is added.
        If PipeIndex = 0 Then Exit Sub

        For Each Param As ParameterCombination In ParameterCombinations

            ' Each parameter has its own Try, so an exception while building one entry drops only
            ' that entry and the loop continues with the next parameter.
            Try
                ' The force function returns an already encoded entry, or an empty string when
                ' there is no output or no force set starts at this pipe.
                If Param.Group = OutputParamGroupEnum.paramGroupForces Then
                    Dim ParamForceSumDisplay As String =
                        GetForceParamValuesForSinglePipeAndParam(PipeIndex, CType(Param.ID, ForceSumOutputEnum), Param.Units)
                    If Not String.IsNullOrEmpty(ParamForceSumDisplay) Then _
                        DisplayTextInfo.DisplayTexts.Add(ParamForceSumDisplay)
                    Continue For
                End If

                Dim ParamGroup As OutputParamGroupEnum = Param.Group
                Dim ID As Integer = Param.ID
                Dim Units As String = Param.Units

                Dim OutputParams() As OutputParameter = GetOutputParamGroupFromGroupNumber(ParamGroup)

                ' The sign of ID selects maximum (positive) or minimum (negative) for water hammer
                ' values, so Math.Abs is used for indexing. A parameter is skipped when there is
                ' no output and it is not an input value, or when it is transient in a steady
                ' analysis and not an input value.
                If ((Not OutputData.IsThereOutput) AndAlso (Not OutputParams(Math.Abs(ID)).InputType)) OrElse
                   ((IsParamGroupTransient(ParamGroup)) AndAlso
                    FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady And Not OutputParams(Math.Abs(ID)).InputType) Then Continue For

                ' Only this pipe's slot is set, so the array-based getters evaluate just this
                ' pipe; every other slot stays 0.
                Dim UseArray(MaxPipeIndex) As Integer : UseArray(PipeIndex) = PipeIndex

                Dim VarText As String
                ' Without XTS, pipe transient values exist only for water hammer analyses; any
                ' other analysis type skips the parameter.
                If ParamGroup = OutputParamGroupEnum.paramGroupPipeTransient AndAlso Not XTSEnabled Then
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                        VarText = If(ID > 0,
                                     " " + LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "MxTr", "", "", "", "", "", ""),
                                     " " + LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "MnTr", "", "", "", "", "", ""))
                        ' The label becomes the parameter text with "=" removed, then the max or
                        ' min word, then "="; an empty parameter text leaves the label empty,
                        ' including the max/min word.
                        VarText = If(String.IsNullOrEmpty(PipeTransOutputParams(Math.Abs(ID)).VRText), "",
                                     PipeTransOutputParams(Math.Abs(ID)).VRText.Replace("=", "").Trim + " " + VarText + "=")
                    Else
                        Continue For
                    End If
                Else
                    VarText = If(String.IsNullOrEmpty(OutputParams(ID).VRText), "", OutputParams(ID).VRText)
                End If

                'Append the value
                If OutputParams(Math.Abs(ID)).TextOnlyOutput Then
                    'Get the text for text only values
                    Dim TextOnlyVars(MaxPipeIndex) As String
                    ' Groups not listed here leave TextOnlyVars(PipeIndex) as Nothing, so
                    ' appending it below adds no text.
                    Select Case ParamGroup
                        Case OutputParamGroupEnum.paramGroupPipe, OutputParamGroupEnum.paramGroupPipeTransient
                            Dim FlowPhaseIndex As Integer = 1
                            GetPipeInputVars(TextOnlyVars, ID, PipeIndex, FlowPhaseIndex, -1)
                        Case OutputParamGroupEnum.paramGroupPipeHT
                            GetPipeHTInputVars(TextOnlyVars, ID, PipeIndex)
                        Case OutputParamGroupEnum.paramGroupSlurry, OutputParamGroupEnum.paramGroupSlurryTransient
                            GetSlurryTextOnlyVars(MaxPipeIndex, UseArray, TextOnlyVars, ID, PipeIndex)
                        Case OutputParamGroupEnum.paramGroupPipeSizing
                            GetPipeOptInputVars(MaxPipeIndex, UseArray, TextOnlyVars,
                                                ID, PipeIndex, Not OutputParams(Math.Abs(ID)).InputType AndAlso UseOutputFileOnly)
                    End Select
                    If ParamGroup = OutputParamGroupEnum.paramGroupPipeSpecial Then
                        ' The System special parameter produces no entry at all for a single pipe.
                        If ID = PipeSpecialParameters.System Then Continue For
                        VarText &= GetSpecialPipeInputText(CType(ID, PipeSpecialParameters), PipeIndex)
                    Else
                        VarText &= TextOnlyVars(PipeIndex)
                    End If
                Else
                    'Get the numerical output
                    Dim TextArray(MaxPipeIndex) As Double
                    ' TransientOutput is true only under XTS with an XTS transient analysis;
                    ' otherwise the pipe getter gets time step 0 and the slurry getter gets -1.
                    Dim TransientOutput As Boolean = XTSEnabled And
                        FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS
                    ' The Else branch is reached only for non-XTS pipe transients, which must be
                    ' water hammer because every other analysis type was skipped earlier; it reads
                    ' the overall extreme for this pipe number from the transient output file.
                    If ParamGroup <> OutputParamGroupEnum.paramGroupPipeTransient OrElse XTSEnabled Then
                        Select Case ParamGroup
                            Case OutputParamGroupEnum.paramGroupPipe, OutputParamGroupEnum.paramGroupPipeTransient
                                GetPipeOutputVars(TextArray, ID, Units, PipeIndex, True, True,
                                                  If(TransientOutput, TimeStep, 0),
                                                  Not OutputParams(Math.Abs(ID)).InputType AndAlso UseOutputFileOnly)
                            Case OutputParamGroupEnum.paramGroupPipeHT
                                GetPipeHTOutputVars(TextArray, ID, Units, PipeIndex,
                                                    Not OutputParams(Math.Abs(ID)).InputType AndAlso UseOutputFileOnly, True)
                            Case OutputParamGroupEnum.paramGroupSlurry, OutputParamGroupEnum.paramGroupSlurryTransient
                                GetSlurryOutputVars(MaxPipeIndex, UseArray, TextArray, ID,
                                                    Units, PipeIndex, True,
                                                    If(TransientOutput, TimeStep, -1),
                                                    Not OutputParams(Math.Abs(ID)).InputType AndAlso UseOutputFileOnly)
                            Case OutputParamGroupEnum.paramGroupPipeSizing
                                GetPipeOptOutputVars(MaxPipeIndex, UseArray, TextArray,
                                                     ID, Units, PipeIndex, True,
                                                     Not OutputParams(Math.Abs(ID)).InputType AndAlso UseOutputFileOnly)
                        End Select
                    Else
                        Dim TransTimeStep As String
                        If ID > 0 Then
                            ' Positive ID asks for the maximum and negative ID for the minimum;
                            ' the value is narrowed to Single before being stored in the Double
                            ' array.
                            TextArray(PipeIndex) = CSng(TransOutFile.GetMaxMinWHValueOverall(CType(Math.Abs(ID), transFilePipeEnum),
                                                                                             PipeObj(PipeIndex).Number,
                                                                                             TransTimeStep,
                                                                                             MaxMinEnum.MaxFlag,
                                                                                             Units, False))
                        Else
                            TextArray(PipeIndex) = CSng(TransOutFile.GetMaxMinWHValueOverall(CType(Math.Abs(ID), transFilePipeEnum),
                                                                                             PipeObj(PipeIndex).Number,
                                                                                             TransTimeStep,
                                                                                             MaxMinEnum.MinFlag,
                                                                                             Units, False))
                        End If
                    End If
                    ' Units is replaced by the custom display unit only for the appended label,
                    ' while the encoded prefix further down still carries Param.Units.
                    If OutputParams(Math.Abs(ID)).UsesUnits Then Units = GetCustomDisplayUnit(OutputParams(Math.Abs(ID)).UnitType, Units)
                    If ParamGroup = OutputParamGroupEnum.paramGroupPipeHT AndAlso ID = PipeHTParameters.ConvergeTime Then
                            ' Convergence time uses scientific notation with NumDigits significant
                            ' digits; with NumDigits 4 the pattern is "0.000E+00", so 0.000123456
                            ' shows as "1.235E-04".
                            VarText &= " " & Format(TextArray(PipeIndex), "0." & New String("0"c, GlobalLayerSettings.NumDigits - 1) & "E+00")
                    Else
                        ' Values at or below the special output flag count as not available and
                        ' show the lower-cased not-available text instead of a number.
                        Select Case TextArray(PipeIndex)
                            Case Is > GetSpecialOutputFlags(0, True)
                                ' A space is placed before negative values, and the same space
                                ' also comes before the not-available text.
                                If TextArray(PipeIndex) < 0 Then VarText &= " "
                                VarText &= FormattedNumber(TextArray(PipeIndex), TextArray(PipeIndex), TextArray(PipeIndex), GlobalLayerSettings.NumDigits)
                                ' Units are written after the number only when the parameter uses
                                ' units and the legend-units text option is off.
                                If OutputParams(Math.Abs(ID)).UsesUnits And
                                   (Not GlobalLayerSettings.TextOptions(WorkspaceLayers_GlobalSettings.textoptEnum.textoptLegendUnits)) Then
                                    VarText &= " " & Units
                                End If
                            Case Else
                                VarText &= " " & ToLowerAFT(GetSpecialOutputTextNA())
                        End Select
                    End If
                End If

                If XTSEnabled AndAlso IsParamGroupTransient(ParamGroup) Then
                    VarText = "Tr. " & VarText
                End If

                ' CStr of the enum gives its numeric value, so group 3, ID -2 and units "psia"
                ' with text "P1" encode as "3║-2║psia┴P1".
                VarText = CStr(Param.Group) & "║" & Param.ID & "║" & Param.Units & "┴" & VarText

                DisplayTextInfo.DisplayTexts.Add(VarText)

            Catch ex As Exception

            End Try

        Next

    End Sub

    ''' <summary>
    ''' IDs not listed return Nothing; System never reaches here because the caller skips it.
    ''' </summary>
    Private Function GetSpecialPipeInputText(ByVal ParamID As PipeSpecialParameters, ByVal PipeIndex As Integer) As String
        Dim ReturnValue As String
        Select Case ParamID
            Case PipeSpecialParameters.Name
                ReturnValue = PipeObj(PipeIndex).Name
            Case PipeSpecialParameters.Number
                ReturnValue = "P" & PipeObj(PipeIndex).Number
            Case PipeSpecialParameters.Size
                ReturnValue = PipeObj(PipeIndex).GetSizeSchedText(True, True, False)
            Case PipeSpecialParameters.TypeSchedule
                ReturnValue = PipeObj(PipeIndex).GetSizeSchedText(True, False, True)
        End Select
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Junction counterpart of the pipe lookup, prefixing numbers with "J"; unlisted IDs return
    ''' Nothing.
    ''' </summary>
    Private Function GetSpecialJctInputText(ByVal ParamID As JctSpecialParameters, ByVal JctIndex As Integer) As String
        Dim ReturnValue As String
        Select Case ParamID
            Case JctSpecialParameters.Name
                ReturnValue = JctObj(JctIndex).Name
            Case JctSpecialParameters.Number
                ReturnValue = "J" & JctObj(JctIndex).Number
        End Select
        Return ReturnValue
    End Function
    Private Function GetForceParamValuesForSinglePipeAndParam(ByVal PipeIndex As Integer, ByVal Param As ForceSumOutputEnum, ByVal Units As String) As String
        ' Input-type force parameters still show when there is no output; all others need results.
        If (Not OutputData.IsThereOutput) And (Not ForceSumOutputParams(Param).InputType) Then Return ""
        Dim ForceSetIndexesFromThisPipe As New List(Of Integer)
        For ForceSetIndex As Integer = 1 To ForceSetManager.NumberofForceSets
            Dim FromPipeIndex As Integer = ForceSetManager(ForceSetIndex).FromPipeIndex
            If FromPipeIndex = PipeIndex Then ForceSetIndexesFromThisPipe.Add(ForceSetIndex)
        Next
        If ForceSetIndexesFromThisPipe.Count = 0 Then Return ""
        ' UseArray marks every force set, so the getters fill values for all sets, and only the
        ' sets that start at this pipe are read afterwards.
        Dim UseArray(ForceSetManager.NumberofForceSets) As Integer, DisplayText As String
        For i As Integer = 1 To ForceSetManager.NumberofForceSets
            UseArray(i) = i
        Next
        DisplayText = If(String.IsNullOrEmpty(ForceSumOutputParams(Param).VRText), "", ForceSumOutputParams(Param).VRText)
        If ForceSumOutputParams(Param).TextOnlyOutput Then
            Dim VarArray(ForceSetManager.NumberofForceSets) As String
            GetForceSetTextOnlyVars(ForceSetManager.NumberofForceSets, UseArray, VarArray, Param, 0)
            ' DoCommaSpace is true only for the first item and suppresses the separator, so sets 2
            ' and 5 give "text2, text5".
            Dim DoCommaSpace As Boolean = True
            For Each ForceSetIndex As Integer In ForceSetIndexesFromThisPipe
                DisplayText &= If(DoCommaSpace, "", ", ") & VarArray(ForceSetIndex)
                DoCommaSpace = False
            Next
        Else
            Dim VarArray(ForceSetManager.NumberofForceSets) As Double
            ' Units is converted after the values are fetched, so values come in the requested
            ' units and only the displayed unit name changes.
            GetForceSetOutputVars(ForceSetManager.NumberofForceSets, UseArray, VarArray, Param, Units, 0, True, CType(-1, ForceSet.includetypeEnum))
            Units = GetCustomDisplayUnit(ForceSumOutputParams(Param).UnitType, Units)
            Dim DoCommaSpace As Boolean = True
            For Each ForceSetIndex As Integer In ForceSetIndexesFromThisPipe
                ' Each value carries its own unit suffix; for example 10 and 20 with units "lbf"
                ' append "10 lbf, 20 lbf". Values at or below the special flag print a literal
                ' "N/A".
                DisplayText &= $"{If(DoCommaSpace, "", ", ")}{If(VarArray(ForceSetIndex) > GetSpecialOutputFlags(0, True),
                                          FormattedNumber(VarArray(ForceSetIndex), VarArray(ForceSetIndex), VarArray(ForceSetIndex),
                                                          GlobalLayerSettings.NumDigits),
                                          "N/A")}{If(ForceSumOutputParams(Param).UsesUnits And Not GlobalLayerSettings.TextOptions(WorkspaceLayers_GlobalSettings.textoptEnum.textoptLegendUnits),
                                        $" {Units}", "")}"
                DoCommaSpace = False
            Next
        End If
        ' Unlike the main routine, the encoded units field here holds the converted display unit
        ' rather than the requested one.
        Return CStr(OutputParamGroupEnum.paramGroupForces) & "║" & Param & "║" & Units & "┴" & DisplayText
    End Function
#End Region

End Module
