' Checks each applied force set's results against its design alert limits. For each failure it
' logs a transient message and highlights the matching Force Summary grid cell. Applied sets are
' first gathered into a compact 1-based list. That list position is used both to index the fetched
' result values and as the grid row, while the manager index is used for names and IDs. After all
' checks, a transient run that finished without solver errors closes the transient output file.
Option Strict Off
Option Explicit On

Imports CodeBase.ComponentData
Imports CodeBase.GlobalDeclarations
Imports System.Windows.Forms
Imports CG = CodeBase.CommonGlobal
Imports PM = CodeBase.Pipe_Mod
Imports CodeBase.MathUtility
Imports System.Collections.Generic

Partial Module SolveMod


    ''' <summary>
    ''' SetupOutput picks the comparison rule. When False, the alert's own Min/Max flag decides the
    ''' direction. When True, a limit is exceeded upward, except for max negative force, which is
    ''' exceeded downward.
    ''' </summary>
    Private Sub DispForceSetsDesignAlerts(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)

        ' for each applied force set, find max/min values for each design alert
        ' see if the value violates any alerts
        ' if so, denote job as failure
        'and write the messages
        Dim NumAF As Integer, f As Integer, fs As Integer
        Dim d As Integer, p As Integer, q As Integer, i As Integer
        Dim AFCount As Integer
        Dim ParameterType As Integer
        Dim NumOutputs As Integer, OutputsPerSet As Integer, NumProps As Integer
        Dim OutputTimeStep As Integer
        Dim including As ForceSet.includetypeEnum
        Dim value() As Double
        Dim ParameterFound As Boolean, Found As Boolean
        Dim s As String
        Dim VBVar As Double
        Dim TimeString As String
        Dim TStar As Single
        Dim TstarFound As Boolean
        Dim MinMax As MaxMinEnum
        Dim k As Integer
        Dim ForceSetOutputVariable As ForceSumOutputEnum
        Dim AlertSuccess As Boolean
        Dim GotTransient As Boolean
        Dim TempOutputCtrl As Integer
        Dim AFArray() As Integer
        Dim RC As Boolean
        ' Nothing is checked or colored when the force summary is hidden.
        If HideForceSummaryInOutput Then Exit Sub
        NumAF = ForceSetManager.NumAppliedForceSets(True)
        If NumAF = 0 Then Exit Sub ' no applied force sets
        RC = True
        ' Slot 0 is unused. If sets 2, 5 and 7 of the manager apply, NumAF is 3 and AFArray(1..3)
        ' holds 2, 5, 7.
        ReDim AFArray(NumAF)
        AFCount = 0
        For f = 1 To PM.ForceSetManager.NumberofForceSets
            If Not PM.ForceSetManager(f).Apply Then Continue For
            AFCount = AFCount + 1
            AFArray(AFCount) = f
        Next
        For f = 1 To NumAF
            ' f is the applied-set position and fs is the manager index. In the example above, f =
            ' 2 gives fs = 5.
            fs = AFArray(f)
            ' The value buffer is sized to the applied-set count so GetForceSetOutputVars can fill
            ' one entry per applied set.
            If ForceSetManager(fs).NumDesignAlerts > 0 Then ReDim value(NumAF)
            For d = 1 To ForceSetManager(fs).NumDesignAlerts
                ' The force set stores design alert set IDs, which are turned into the manager's
                ' index here.
                k = DesignAlertMgr.GetDAIndexFromSetID(ForceSetManager(fs)(d))
                For p = 1 To DesignAlertMgr.DesignAlertSet(k).NumDesignAlertParams
                    ParameterType = 0
                    Found = False
                    With DesignAlertMgr.DesignAlertSet(k).DesignAlertParam(p)
                        MinMax = .MinMax
                        ParameterFound = False
                        GotTransient = False
                        ' Index 0 only returns the number of output parameters (NumOutputs) for
                        ' this alert parameter. The loop below then asks for each one by index.
                        DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(objtypesEnum.objtypeForceSet, .Parameter, 0, MinMax, NumOutputs, _
                        ParameterType, OutputTimeStep, NumProps)
                        For i = 1 To NumOutputs
                            ' get output value for each design alert parameter that applies to this applied force set
                            DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(objtypesEnum.objtypeForceSet, .Parameter, i, MinMax, OutputsPerSet, _
                            ParameterType, OutputTimeStep, NumProps)
                            ' MaxForceFlag is replaced on the stored alert parameter by the
                            ' negated current include index. Later passes therefore take the Else
                            ' branch and use its absolute value. The local MinMax, captured before
                            ' this, keeps the original flag for the comparisons.
                            If .MinMax = MaxMinEnum.MaxForceFlag Then
                                including = GetForceIncludeIndexFromOutputCtrl()
                                .MinMax = -including
                            Else
                                including = Math.Abs(.MinMax)
                            End If
                            ' Outputs of type 0 are skipped. Once one output has been handled,
                            ' ParameterFound skips the rest, so each alert parameter is evaluated
                            ' at most once.
                            If ParameterType = 0 Or ParameterFound Then GoTo NextOutputParam ' just need to match one output param for each design alert parameter
                            s = .Units
                            Select Case FORMMDI.AnalysisType
                                Case analysisTypeEnum.analysisTypeSteady
                                Case analysisTypeEnum.analysisTypeTransientWH
                                    ForceSetOutputVariable = ParameterType
                                    ' The result for every applied set is fetched, and only this
                                    ' set's entry, value(f), is read. ParameterType is reloaded
                                    ' from ForceSetOutputVariable afterwards, so any change the
                                    ' call makes to it carries forward.
                                    GetForceSetOutputVars(NumAF, AFArray, value, ForceSetOutputVariable, s, f, True, including)
                                    ParameterType = ForceSetOutputVariable

                                    VBVar = value(f)


                                    ' For the three max-force types, the matching "time of
                                    ' maximum" output is fetched in transient time units so the
                                    ' message can say when the peak occurred. Other types report
                                    ' no time.
                                    Select Case ParameterType
                                        Case ForceSumOutputEnum.forcesumoutputMaxAbsForce
                                            ForceSetOutputVariable = ForceSumOutputEnum.forcesumoutputMaxAbsForceTime
                                            GetForceSetOutputVars(NumAF, AFArray, value, ForceSetOutputVariable, TransientControl.TimeUnits, f, True, including)
                                            TStar = value(f)
                                            TstarFound = True
                                        Case ForceSumOutputEnum.forcesumoutputMaxPositiveForce
                                            ForceSetOutputVariable = ForceSumOutputEnum.forcesumoutputMaxPositiveForceTime
                                            GetForceSetOutputVars(NumAF, AFArray, value, ForceSetOutputVariable, TransientControl.TimeUnits, f, True, including)
                                            TStar = value(f)
                                            TstarFound = True
                                        Case ForceSumOutputEnum.forcesumoutputMaxNegativeForce
                                            ForceSetOutputVariable = ForceSumOutputEnum.forcesumoutputMaxNegativeForceTime
                                            GetForceSetOutputVars(NumAF, AFArray, value, ForceSetOutputVariable, TransientControl.TimeUnits, f, True, including)
                                            TStar = value(f)
                                            TstarFound = True
                                        Case Else
                                            TstarFound = False
                                    End Select
                            End Select

                            ' so, you have the parameter type....
                            ' now, if an alert failure occurs, write the design alert message.
                            AlertSuccess = False
                            If Not SetupOutput Then
                                Select Case MinMax
                                    Case MaxMinEnum.MinFlag
                                        ' A Min alert fails when the result drops below the limit.
                                        ' Results at or below GetSpecialOutputFlags(0, True) never
                                        ' count as failures.
                                        If VBVar < .Value And VBVar > GetSpecialOutputFlags(0, True) Then AlertSuccess = True
                                    Case MaxMinEnum.MaxFlag
                                        ' For max negative force, a more negative value is a
                                        ' larger force. For example, with a limit of -500, a
                                        ' result of -700 fails because -700 < -500.
                                        If ParameterType = ForceSumOutputEnum.forcesumoutputMaxNegativeForce Then
                                            If VBVar < .Value And VBVar > GetSpecialOutputFlags(0, True) Then AlertSuccess = True
                                        Else
                                            If VBVar > .Value And VBVar > GetSpecialOutputFlags(0, True) Then AlertSuccess = True
                                        End If
                                End Select
                            Else  ' setup output
                                ' In setup output every alert is treated as a maximum. For
                                ' example, with a limit of 500, a result of 620 fails, while max
                                ' negative force uses the reversed test.
                                If ParameterType = ForceSumOutputEnum.forcesumoutputMaxNegativeForce Then
                                    If VBVar < .Value And VBVar > GetSpecialOutputFlags(0, True) Then AlertSuccess = True
                                Else
                                    If VBVar > .Value And VBVar > GetSpecialOutputFlags(0, True) Then AlertSuccess = True
                                End If
                                ' Messages are only written for transient runs and for
                                ' non-negative parameter IDs, since the ID indexes
                                ' ForceSumOutputParams.
                                If AlertSuccess And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                    If .Parameter >= 0 Then

                                        Dim listOfMessageParameters As New List(Of String)
                                        Dim tmp As String
                                        ' The first message field combines the output name with
                                        ' the include-type text taken from the absolute value of
                                        ' .MinMax.
                                        tmp = StripAvg(ForceSumOutputParams(.Parameter).OutputCtrlName) & GetForceIncludeString(Math.Abs(.MinMax), False, True)
                                        listOfMessageParameters.Add(tmp)
                                        tmp = .Value.ToString & " " & .Units
                                        listOfMessageParameters.Add(tmp)
                                        listOfMessageParameters.Add(ForceSetManager(fs).ForceSetName)    'parameter is the force set name
                                        ' The time field is added only when a peak time was
                                        ' fetched for this parameter, so the message may carry
                                        ' three or four fields.
                                        If TstarFound Then
                                            TimeString = " " & AddParen(TStar & " " & Units_Mod.GetCustomDisplayUnit(Units_Mod.UnitsParameterEnum.TransTimeDisp, "seconds"), False)
                                            listOfMessageParameters.Add(TimeString)
                                        End If
                                        Dim MessageTypeChoice As MessageMgr.messageTypeEnum = MessageMgr.messageTypeEnum.DAForceMaxWH
                                        ' The message is keyed to the force set ID, not to its
                                        ' position among applied sets.
                                        GlobalDeclarations.MessageManager.addMessage(MessageTypeChoice, listOfMessageParameters, ForceSetManager(fs).ForceSetID, False)
                                    End If
                                End If
                            End If
                            ' Cell coloring is skipped in batch mode.
                            If AlertSuccess And Not ParameterFound And Not BatchMode Then
                                ' if design alert fails, color grid cell for result
                                If ParameterType >= 0 Then
                                    ' Only failures for the include type currently shown in the
                                    ' output are colored, because the grid displays a single
                                    ' include type.
                                    If including = GetForceIncludeIndexFromOutputCtrl() Then
                                        For q = 1 To OutputData.NumForceSumParamsUsed
                                            If OutputData.DisplayOrderForceSum(q).ParamID = ParameterType Then
                                                If ComponentData.OutputData.DesignAlertReverseColors Then
                                                    ' The grid row is f, the applied-set position, and
                                                    ' the column comes from the display-order entry
                                                    ' whose ParamID matches. In reverse-colors mode the
                                                    ' alert color is set and then inverted.
                                                    SetGridCellColor(FORMOutput.GRD_ForceSummary, OutputData.DesignAlertBackColor, f, OutputData.DisplayOrderForceSum(q).GridColumn)
                                                    SetGridCellColorInvert(FORMOutput.GRD_ForceSummary, True, f, OutputData.DisplayOrderForceSum(q).GridColumn)
                                                Else
                                                    SetGridCellColor(FORMOutput.GRD_ForceSummary, OutputData.DesignAlertBackColor, f, OutputData.DisplayOrderForceSum(q).GridColumn)
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                            ' This is reached only after an output has actually been checked. It
                            ' stops the remaining outputs of this parameter from being evaluated.
                            ParameterFound = True
NextOutputParam:
                        Next i
                    End With
                Next
            Next d
        Next f
        ' The transient output file is closed only when results are not read from the output file
        ' alone and the transient solve reported no errors.
        If Not UseOutputFileOnly Then
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
                TransOutFile.CloseFile(False)
            End If
        End If
    End Sub

End Module
