Imports System.Globalization.CultureInfo
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.Dsp
Imports NationalInstruments.Analysis.Dsp.Filters
Imports System.Math
Imports NationalInstruments.Analysis.SpectralMeasurements
Imports System.Runtime.InteropServices
Imports NationalInstruments
Imports NationalInstruments.Common

Partial Module SolveMod
    ''' <summary>
    ''' Fills TempStrArray(I) with display text for one pipe property chosen by InputType. Slots are
    ''' 1-based and slot 0 is never written. The caller must size the array to at least the largest
    ''' index used here. DataType 1 asks for input values and DataType 2 for solver values; other
    ''' values fall to the multi-scenario table where sizing applies.
    ''' </summary>
    Friend Sub GetPipeInputVars(ByRef TempStrArray() As String, ByRef InputType As Integer, ByRef Index As Integer, Optional ByRef DataType As Integer = 0, Optional ByVal TimeStep As Integer = -1)
        Dim I As Integer
        Dim TempStr As String
        Dim MinPipeIndex As Integer
        Dim MaxPipeIndex As Integer
        Dim PipeIndex As Integer
        Dim TempVal As Double
        Dim PipeStatus As Integer
        Dim DiscreteFlag As Boolean
        ' Index > 0 fills only slot Index. Index = -1 walks the rows of MSPipeOutput. Any other
        ' value, including 0, walks every pipe up to GlobalDeclarations.MaxPipeIndex.
        If Index > 0 Then
            MinPipeIndex = Index
            MaxPipeIndex = Index
        ElseIf Index = -1 Then
            MinPipeIndex = 1
            MaxPipeIndex = MSPipeOutput.NumItems
        Else
            MinPipeIndex = 1
            MaxPipeIndex = GlobalDeclarations.MaxPipeIndex
        End If
        Select Case InputType
            Case InputTypePipeEnum.PIPE_FLOW_RATE
                ' Builds a scientific format with Digits significant figures. For example, Digits
                ' = 4 gives "0." plus three zeros plus "E+00", which is "0.000E+00". Digits = 1
                ' gives "0.E+00".
                TempStr = "0."
                For I = 1 To ComponentData.OutputData.Digits - 1
                    TempStr &= "0"
                Next
                TempStr &= "E+00"
                For I = MinPipeIndex To MaxPipeIndex
                    Call GetPipeIndexOrValueFromOutFile(Index, I, InputType, 0, False, PipeIndex, TempVal)
                    If PipeIndex > 0 Then
                        ' Only the magnitude is shown. The sign of the flow is dropped before
                        ' Re_Fathom converts the value.
                        TempStrArray(I) = Format(Re_Fathom(PipeIndex, System.Math.Abs(PipeObj(PipeIndex).OutputFlowPipe), False), TempStr)
                    Else
                        TempStrArray(I) = GetSpecialOutputTextNA()
                    End If
                Next
            Case InputTypePipeEnum.PIPE_ROUGH
                For I = MinPipeIndex To MaxPipeIndex
                    Call GetPipeIndexOrValueFromOutFile(Index, I, InputType, 0, False, PipeIndex, TempVal)
                    If PipeIndex > 0 Then
                        ' A roughness type with no matching case writes nothing, so the slot keeps
                        ' whatever the caller left in it.
                        Select Case PipeObj(PipeIndex).RoughnessTypeSelect(diaChangeEnum.diaSolver)
                            Case PipeRoughE.Clamond, PipeRoughE.Corrosion
                                TempStr = PipeObj(PipeIndex).RoughnessUnitsSelect(diaChangeEnum.diaSolver)
                                ' The units text is trimmed so that exactly one space separates it
                                ' from the number.
                                TempStrArray(I) = ToSTR(PipeObj(PipeIndex).RoughnessSelect(diaChangeEnum.diaSolver)) & " " & TempStr.Trim()
                            Case PipeRoughE.FanningF
                                TempStrArray(I) = "(Eps/D)= " & ToSTR(PipeObj(PipeIndex).RoughnessSelect(diaChangeEnum.diaSolver))
                            Case PipeRoughE.Smooth
                                TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Smooth")
                            Case PipeRoughE.Hazan
                                TempStrArray(I) = "CHW= " & ToSTR(PipeObj(PipeIndex).RoughnessSelect(diaChangeEnum.diaSolver))
                            Case PipeRoughE.UserF
                                TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "User f") & "= " & ToSTR(PipeObj(PipeIndex).RoughnessSelect(diaChangeEnum.diaSolver))
                            Case PipeRoughE.None
                                TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Frictionless")
                            Case PipeRoughE.Colebrook
                                ' Colebrook and General_Liquid show only the text for the model
                                ' type, with no numeric roughness.
                                TempStrArray(I) = GetRoughText(PipeObj(PipeIndex).RoughnessTypeSelect(diaChangeEnum.diaSolver))
                            Case PipeRoughE.General_Liquid
                                TempStrArray(I) = GetRoughText(PipeObj(PipeIndex).RoughnessTypeSelect(diaChangeEnum.diaSolver))
                            Case PipeRoughE.Weymouth
                                TempStrArray(I) = "(Weymouth)= " & ToSTR(PipeObj(PipeIndex).RoughnessSelect(diaChangeEnum.diaSolver))
                            Case PipeRoughE.Panhandle
                                TempStrArray(I) = "(Panhandle)= " & ToSTR(PipeObj(PipeIndex).RoughnessSelect(diaChangeEnum.diaSolver))
                        End Select
                    Else
                        TempStrArray(I) = GetSpecialOutputTextNA()
                    End If
                Next
            Case InputTypePipeEnum.PIPE_HEAT_TRANSFER
                For I = MinPipeIndex To MaxPipeIndex
                    Call GetPipeIndexOrValueFromOutFile(Index, I, InputType, 0, False, PipeIndex, TempVal)
                    If PipeIndex > 0 Then
                        Dim HeatModel As HT = PipeObj(PipeIndex).HeatTransferModel
                        ' When XTSEnabled is set, every pipe is labelled Adiabatic whatever model
                        ' it stores.
                        If XTSEnabled Then HeatModel = HT.Adiabatic
                        Select Case HeatModel
                            Case HT.Isothermal
                                TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Isothermal")
                            Case HT.Adiabatic
                                TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Adiabatic")
                            Case HT.HeatFlux
                                TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Constant Flux")
                            Case HT.FixedHeatRate
                                TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Constant Rate")
                            Case HT.Convection
                                TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Convection")
                            Case HT.Convection_HeatFlux
                                TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Convection & Heat Flux")
                            Case HT.Convection_HeatTrace
                                TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Convection With Heat Trace")
                            Case HT.BuriedPipe 'added for buried pipe
                                TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Buried Pipe")
                        End Select
                    Else
                        TempStrArray(I) = GetSpecialOutputTextNA()
                    End If
                Next
            Case InputTypePipeEnum.PIPE_FLUID_LABEL
                For I = MinPipeIndex To MaxPipeIndex
                    Call GetPipeIndexOrValueFromOutFile(Index, I, InputType, 0, False, PipeIndex, TempVal)
                    If PipeIndex > 0 Then
                        ' With no variable properties the pipe's own fluid name is used. Otherwise
                        ' FluidIndex selects a project fluid, and an index of zero or less shows
                        ' the untranslated text "Undefined".
                        If ComponentData.SystemData.VariableProperties = VarPropertiesEnum.NoVariable Then
                            TempStrArray(I) = PipeObj(PipeIndex).FluidName
                        Else
                            If PipeObj(PipeIndex).FluidIndex > 0 Then
                                TempStrArray(I) = ComponentData.SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).FluidName
                            Else
                                TempStrArray(I) = "Undefined"
                            End If
                        End If
                    Else
                        TempStrArray(I) = GetSpecialOutputTextNA()
                    End If
                Next
            Case InputTypePipeEnum.PIPE_NODES
                For I = MinPipeIndex To MaxPipeIndex
                    Call GetPipeIndexOrValueFromOutFile(Index, I, InputType, 0, False, PipeIndex, TempVal)
                    If PipeIndex > 0 Then
                        ' The "###0" format prints junction labels with no group separators, so
                        ' the comma reads only as the separator between the two ends.
                        TempStrArray(I) = Format(PipeObj(PipeIndex).UpstreamJctLabel, "###0") & ", " & Format(PipeObj(PipeIndex).DownstreamJctLabel, "###0")
                    Else
                        TempStrArray(I) = GetSpecialOutputTextNA()
                    End If
                Next
            Case InputTypePipeEnum.PIPE_MATERIAL
                For I = MinPipeIndex To MaxPipeIndex
                    Call GetPipeIndexOrValueFromOutFile(Index, I, InputType, 0, False, PipeIndex, TempVal)
                    If PipeIndex > 0 Then
                        ' An empty material name falls back to the text for the pipe's geometry.
                        If EmptyString(PipeObj(PipeIndex).Material) Then
                            TempStrArray(I) = GeometryText(PipeObj(PipeIndex).Geometry)
                        Else
                            TempStrArray(I) = PipeObj(PipeIndex).Material
                        End If
                    Else
                        TempStrArray(I) = GetSpecialOutputTextNA()
                    End If
                Next
            Case InputTypePipeEnum.PIPE_SIZE
                ' When any sizing is automated, three sources are possible. DataType 1 shows the
                ' input size. Controller display or DataType 2 shows the solver size. Anything
                ' else reads the multi-scenario optimized table.
                If IsAutomatedSizingUsedAny() Then
                    If DataType = 1 Then 'if Input data
                        For I = MinPipeIndex To MaxPipeIndex
                            Call GetPipeIndexOrValueFromOutFile(Index, I, InputType, 0, False, PipeIndex, TempVal)
                            If PipeIndex > 0 Then
                                ' In this branch an unresolved pipe gets no NA text; its slot is
                                ' left unchanged.
                                TempStrArray(I) = PipeObj(PipeIndex).Size
                            End If
                        Next
                    ElseIf (ComponentData.OutputData.MultiScenDisplay = MultiScenDisplayEnum.Controller) Or (DataType = 2) Then
                        For I = MinPipeIndex To MaxPipeIndex
                            Call GetPipeIndexOrValueFromOutFile(Index, I, InputType, 0, False, PipeIndex, TempVal)
                            ' AndAlso keeps PipeObj from being read when no pipe was resolved.
                            ' Pipes not marked for optimization show NA rather than a solver size.
                            If PipeIndex > 0 AndAlso PipeObj(PipeIndex).OptimizeFlag >= OptimizeTypeEnum.Opt Then
                                TempStrArray(I) = PipeObj(PipeIndex).SolverSize
                            Else
                                TempStrArray(I) = GetSpecialOutputTextNA()
                            End If
                        Next
                    Else
                        ' The optimized rows are copied into a 1-based list whose slot 0 is
                        ' unused. This list and its string array are handed to GetPipeOptInputVars
                        ' together.
                        Dim NumOptPipes As Integer
                        Dim OptPipeList() As Integer
                        NumOptPipes = MSOptPipeOutput.NumItems
                        ' Leaving here returns with no slot written, not even NA text, so the
                        ' caller sees its array as it passed it.
                        If NumOptPipes = 0 Then Exit Sub
                        ReDim OptPipeList(NumOptPipes)
                        For I = 1 To NumOptPipes
                            OptPipeList(I) = MSOptPipeOutput(I)
                        Next
                        Dim Proxy As Boolean
                        Dim j As Integer
                        Dim k As Integer
                        Dim RowIndex As Integer
                        ' For one pipe, its row is found up front from its number and the current
                        ' scenario. The highlighted case passes Proxy = True, and the all-pipes
                        ' case passes Proxy = False; both pass row -1.
                        If Index > 0 Then
                            Proxy = False
                            j = PipeObj(Index).Number
                            k = ComponentData.ScenarioMgr.CurrentNumber
                            RowIndex = MSOptPipeOutput.GetRowFromTag(j, k)
                        ElseIf Index = -1 Then
                            Proxy = True
                            RowIndex = -1
                        Else
                            Proxy = False
                            RowIndex = -1
                        End If
                        Dim OptPipeString() As String
                        Dim ValueType As Integer
                        Dim RowValue As Integer
                        ReDim OptPipeString(NumOptPipes)
                        ' ValueType is the only difference between this block and the
                        ' PIPE_MAT_TYPE, PIPE_OPT_SIZE and PIPE_OPT_MAT_TYPE blocks. A change to
                        ' one of the four needs the same change in the others.
                        ValueType = 2
                        Call GetPipeOptInputVars(NumOptPipes, OptPipeList, OptPipeString, ValueType, RowIndex, Proxy)
                        For I = MinPipeIndex To MaxPipeIndex
                            ' In the single-pipe case j and k still hold the values set above, and
                            ' the loop runs once.
                            If Index > 0 Then 'NEED Proxy LOOP
                                'CASE ONE OBJECT: Nothing to do because rowindex was
                                'already set when property got row index of facility
                            ElseIf Index = -1 Then 'CASE AN OBJECT IS HIGHLIGHTED in a facility
                                j = MSPipeOutput.ObjTag(I)
                                k = MSPipeOutput.ScenIndex(I)
                            Else
                                j = PipeObj(I).Number
                                k = ComponentData.ScenarioMgr.CurrentNumber
                            End If
                            ' A pipe or scenario with no optimized row gets NA text.
                            RowValue = MSOptPipeOutput.GetRowFromTag(j, k)
                            If RowValue > 0 Then
                                TempStrArray(I) = OptPipeString(RowValue)
                            Else
                                TempStrArray(I) = GetSpecialOutputTextNA()
                            End If
                        Next
                    End If
                Else
                    For I = MinPipeIndex To MaxPipeIndex
                        Call GetPipeIndexOrValueFromOutFile(Index, I, InputType, 0, False, PipeIndex, TempVal)
                        If PipeIndex > 0 Then
                            TempStrArray(I) = PipeObj(PipeIndex).Size
                        Else
                            TempStrArray(I) = GetSpecialOutputTextNA()
                        End If
                    Next
                End If
            Case InputTypePipeEnum.PIPE_MAT_TYPE
                ' This mirrors the PIPE_SIZE branch, with the same DataType rules and the same
                ' early exit when there are no optimized rows.
                If IsAutomatedSizingUsedAny() Then 'ARE ANY ITEMS OPTIMIZED?
                    If DataType = 1 Then
                        For I = MinPipeIndex To MaxPipeIndex
                            Call GetPipeIndexOrValueFromOutFile(Index, I, InputType, 0, False, PipeIndex, TempVal)
                            If PipeIndex > 0 Then
                                ' An unresolved pipe leaves its slot unchanged here.
                                TempStrArray(I) = PipeObj(PipeIndex).MaterialType
                            End If
                        Next
                    ElseIf (ComponentData.OutputData.MultiScenDisplay = MultiScenDisplayEnum.Controller) Or (DataType = 2) Then
                        For I = MinPipeIndex To MaxPipeIndex
                            Call GetPipeIndexOrValueFromOutFile(Index, I, InputType, 0, False, PipeIndex, TempVal)
                            If PipeIndex > 0 Then
                                ' Unlike the size branch, this shows the solver material type
                                ' without checking OptimizeFlag, and it writes no NA for an
                                ' unresolved pipe.
                                TempStrArray(I) = PipeObj(PipeIndex).SolverMaterialType
                            End If
                        Next
                    Else
                        Dim NumOptPipes As Integer
                        Dim OptPipeList() As Integer
                        NumOptPipes = MSOptPipeOutput.NumItems
                        ' Returns with the array untouched when there are no optimized rows.
                        If NumOptPipes = 0 Then Exit Sub
                        ReDim OptPipeList(NumOptPipes)
                        For I = 1 To NumOptPipes
                            OptPipeList(I) = MSOptPipeOutput(I)
                        Next
                        Dim Proxy As Boolean
                        Dim j As Integer
                        Dim k As Integer
                        Dim RowIndex As Integer
                        If Index > 0 Then
                            Proxy = False
                            j = PipeObj(Index).Number
                            k = ComponentData.ScenarioMgr.CurrentNumber
                            RowIndex = MSOptPipeOutput.GetRowFromTag(j, k)
                        ElseIf Index = -1 Then
                            Proxy = True
                            RowIndex = -1
                        Else
                            Proxy = False
                            RowIndex = -1
                        End If
                        Dim OptPipeString() As String
                        Dim ValueType As Integer
                        Dim RowValue As Integer
                        ReDim OptPipeString(NumOptPipes)
                        ' This is the same lookup as PIPE_SIZE with a different ValueType; keep
                        ' the four copies in step.
                        ValueType = 3
                        Call GetPipeOptInputVars(NumOptPipes, OptPipeList, OptPipeString, ValueType, RowIndex, Proxy)
                        For I = MinPipeIndex To MaxPipeIndex
                            If Index > 0 Then 'NEED Proxy LOOP
                                'CASE ONE OBJECT: Nothing to do because rowindex was
                                'already set when property got row index of facility
                            ElseIf Index = -1 Then 'CASE AN OBJECT IS HIGHLIGHTED in a facility
                                j = MSPipeOutput.ObjTag(I)
                                k = MSPipeOutput.ScenIndex(I)
                            Else
                                j = PipeObj(I).Number
                                k = ComponentData.ScenarioMgr.CurrentNumber
                            End If
                            RowValue = MSOptPipeOutput.GetRowFromTag(j, k)
                            If RowValue > 0 Then
                                TempStrArray(I) = OptPipeString(RowValue)
                            Else
                                TempStrArray(I) = GetSpecialOutputTextNA()
                            End If
                        Next
                    End If
                Else
                    For I = MinPipeIndex To MaxPipeIndex
                        Call GetPipeIndexOrValueFromOutFile(Index, I, InputType, 0, False, PipeIndex, TempVal)
                        If PipeIndex > 0 Then
                            TempStrArray(I) = PipeObj(PipeIndex).MaterialType
                        Else
                            TempStrArray(I) = GetSpecialOutputTextNA()
                        End If
                    Next
                End If
            Case InputTypePipeEnum.PIPE_LABEL
                For I = MinPipeIndex To MaxPipeIndex
                    Call GetPipeIndexOrValueFromOutFile(Index, I, InputType, 0, False, PipeIndex, TempVal)
                    If PipeIndex > 0 Then
                        TempStrArray(I) = PipeObj(PipeIndex).Name
                    Else
                        TempStrArray(I) = GetSpecialOutputTextNA()
                    End If
                Next
            Case InputTypePipeEnum.PIPE_STATUS
                For I = MinPipeIndex To MaxPipeIndex
                    ' Status is the only property that passes TimeStep and DiscreteFlag on to the
                    ' lookup.
                    Call GetPipeIndexOrValueFromOutFile(Index, I, InputType, TimeStep, DiscreteFlag, PipeIndex, TempVal)
                    If PipeIndex > 0 Then
                        PipeStatus = PipeObj(PipeIndex).ModelStatus
                    Else
                        ' With no resolved pipe, the status comes from GetSpecCondAndStatus for
                        ' row I.
                        PipeStatus = GetSpecCondAndStatus(objtypesEnum.objtypePipe, I, PipeScreenEnum.PIPE_STATUS, TimeStep)
                    End If
                    Select Case PipeStatus
                        Case PipeStatusE.Open
                            ' These English strings are also the keys passed to GetLangString for
                            ' other languages. Editing one changes which translation is looked up.
                            TempStr = "Normal"
                        Case PipeStatusE.Closed
                            TempStr = "Closed By User"
                        ' Partially and fully closed both start from "Closed By". The closing
                        ' object is appended below.
                        Case PipeStatusE.PartiallyClosed, PipeStatusE.FullyClosed
                            TempStr = "Closed By"
                        Case PipeStatusE.FailClosed
                            TempStr = "Failed Closed"
                        Case PipeStatusE.FailOpen
                            TempStr = "Failed Open"
                        Case PipeStatusE.Indeterminant
                            TempStr = "Indeterminent"
                        Case Else
                            TempStr = "Unavilable"
                    End Select
                    ' For languages after English the whole text is translated. The closed cases
                    ' add the first closing object's name, or "Another Object" when no pipe was
                    ' resolved.
                    If LanguageObj.OutputLanguage > LangEnum.English Then
                        If PipeStatus = PipeStatusE.PartiallyClosed Or PipeStatus = PipeStatusE.FullyClosed Then
                            If PipeIndex > 0 Then
                                TempStr = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By") & " " & FirstClsBy(PipeObj(PipeIndex).PipeClosedBy)
                            Else
                                TempStr = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Another Object")
                            End If
                        Else
                            TempStr = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, TempStr)
                        End If
                    Else
                        'Handle closed by statement
                        If PipeStatus = PipeStatusE.PartiallyClosed Or PipeStatus = PipeStatusE.FullyClosed Then
                            If PipeIndex > 0 Then
                                TempStr = TempStr & " " & FirstClsBy(PipeObj(PipeIndex).PipeClosedBy)
                            Else
                                TempStr = TempStr & " Another Object"
                            End If
                        End If
                    End If
                    TempStrArray(I) = TempStr
                Next
            Case InputTypePipeEnum.PIPE_OPT_SIZE
                ' The controller or DataType 2 path shows the pipe's Size. An unresolved pipe gets
                ' no NA text here.
                If ComponentData.OutputData.MultiScenDisplay = MultiScenDisplayEnum.Controller Or (DataType = 2) Then
                    For I = MinPipeIndex To MaxPipeIndex
                        Call GetPipeIndexOrValueFromOutFile(Index, I, InputType, 0, False, PipeIndex, TempVal)
                        If PipeIndex > 0 Then
                            TempStrArray(I) = PipeObj(PipeIndex).Size
                        End If
                    Next
                Else
                    Dim NumOptPipes As Integer
                    Dim OptPipeList() As Integer
                    NumOptPipes = MSOptPipeOutput.NumItems
                    ' Returns with no slot written when there are no optimized rows.
                    If NumOptPipes = 0 Then Exit Sub
                    ReDim OptPipeList(NumOptPipes)
                    For I = 1 To NumOptPipes
                        OptPipeList(I) = MSOptPipeOutput(I)
                    Next
                    Dim Proxy As Boolean
                    Dim j As Integer
                    Dim k As Integer
                    Dim RowIndex As Integer
                    If Index > 0 Then
                        Proxy = False
                        j = PipeObj(Index).Number
                        k = ComponentData.ScenarioMgr.CurrentNumber
                        RowIndex = MSOptPipeOutput.GetRowFromTag(j, k)
                    ElseIf Index = -1 Then
                        Proxy = True
                        RowIndex = -1
                    Else
                        Proxy = False
                        RowIndex = -1
                    End If
                    Dim OptPipeString() As String
                    Dim ValueType As Integer
                    Dim RowValue As Integer
                    ReDim OptPipeString(NumOptPipes)
                    ' The same table lookup as the PIPE_SIZE block, with its own ValueType.
                    ValueType = 17
                    Call GetPipeOptInputVars(NumOptPipes, OptPipeList, OptPipeString, ValueType, RowIndex, Proxy)
                    For I = MinPipeIndex To MaxPipeIndex
                        If Index > 0 Then 'NEED Proxy LOOP
                            'CASE ONE OBJECT: Nothing to do because rowindex was
                            'already set when property got row index of facility
                        ElseIf Index = -1 Then 'CASE AN OBJECT IS HIGHLIGHTED in a facility
                            j = MSPipeOutput.ObjTag(I)
                            k = MSPipeOutput.ScenIndex(I)
                        Else
                            j = PipeObj(I).Number
                            k = ComponentData.ScenarioMgr.CurrentNumber
                        End If
                        RowValue = MSOptPipeOutput.GetRowFromTag(j, k)
                        If RowValue > 0 Then
                            TempStrArray(I) = OptPipeString(RowValue)
                        Else
                            TempStrArray(I) = GetSpecialOutputTextNA()
                        End If
                    Next
                End If
            Case InputTypePipeEnum.PIPE_OPT_MAT_TYPE
                ' The controller or DataType 2 path shows MaterialType and leaves unresolved slots
                ' unchanged.
                If ComponentData.OutputData.MultiScenDisplay = MultiScenDisplayEnum.Controller Or (DataType = 2) Then
                    For I = MinPipeIndex To MaxPipeIndex
                        Call GetPipeIndexOrValueFromOutFile(Index, I, InputType, 0, False, PipeIndex, TempVal)
                        If PipeIndex > 0 Then
                            TempStrArray(I) = PipeObj(PipeIndex).MaterialType
                        End If
                    Next
                Else
                    Dim NumOptPipes As Integer
                    Dim OptPipeList() As Integer
                    NumOptPipes = MSOptPipeOutput.NumItems
                    ' Returns with no slot written when there are no optimized rows.
                    If NumOptPipes = 0 Then Exit Sub
                    ReDim OptPipeList(NumOptPipes)
                    For I = 1 To NumOptPipes
                        OptPipeList(I) = MSOptPipeOutput(I)
                    Next
                    Dim Proxy As Boolean
                    Dim j As Integer
                    Dim k As Integer
                    Dim RowIndex As Integer
                    If Index > 0 Then
                        Proxy = False
                        j = PipeObj(Index).Number
                        k = ComponentData.ScenarioMgr.CurrentNumber
                        RowIndex = MSOptPipeOutput.GetRowFromTag(j, k)
                    ElseIf Index = -1 Then
                        Proxy = True
                        RowIndex = -1
                    Else
                        Proxy = False
                        RowIndex = -1
                    End If
                    Dim OptPipeString() As String
                    Dim ValueType As Integer
                    Dim RowValue As Integer
                    ReDim OptPipeString(NumOptPipes)
                    ' The same table lookup as the PIPE_MAT_TYPE block, with its own ValueType.
                    ValueType = 18
                    Call GetPipeOptInputVars(NumOptPipes, OptPipeList, OptPipeString, ValueType, RowIndex, Proxy)
                    For I = MinPipeIndex To MaxPipeIndex
                        If Index > 0 Then 'NEED Proxy LOOP
                            'CASE ONE OBJECT: Nothing to do because rowindex was
                            'already set when property got row index of facility
                        ElseIf Index = -1 Then 'CASE AN OBJECT IS HIGHLIGHTED in a facility
                            j = MSPipeOutput.ObjTag(I)
                            k = MSPipeOutput.ScenIndex(I)
                        Else
                            j = PipeObj(I).Number
                            k = ComponentData.ScenarioMgr.CurrentNumber
                        End If
                        RowValue = MSOptPipeOutput.GetRowFromTag(j, k)
                        If RowValue > 0 Then
                            TempStrArray(I) = OptPipeString(RowValue)
                        Else
                            TempStrArray(I) = GetSpecialOutputTextNA()
                        End If
                    Next
                End If
            Case InputTypePipeEnum.PIPE_LAM_CORR
                For I = MinPipeIndex To MaxPipeIndex
                    Call GetPipeIndexOrValueFromOutFile(Index, I, InputType, 0, False, PipeIndex, TempVal)
                    If PipeIndex > 0 Then
                        ' The flag is shown as translated Yes or No text.
                        If PipeObj(PipeIndex).LaminarOrNonNewtonianCorrectionWasApplied = True Then
                            TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Yes")
                        Else
                            TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "No")
                        End If
                    Else
                        TempStrArray(I) = GetSpecialOutputTextNA()
                    End If
                Next
        End Select
    End Sub


End Module
