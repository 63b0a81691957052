' Warns about pipes whose computed pressure falls below the pipe's vapor pressure limit, adding a
' message through MessageManager for each case found. Each pipe gets up to four checks, in order:
' inlet, outlet, within the pipe, and the overall transient minimum from the transient output
' file. A shared Found flag runs the last two only when no earlier check posted a warning for that
' pipe. In transient waterhammer analysis the output file is opened before the pipe loop and
' closed after it.
Option Strict Off
Option Explicit On

Partial Module SolveMod
#Region "Pipe variables section"

    'Product-specific pipe variables
#End Region

    Private Sub ChkPipePress()

        Dim Vapor(,) As Double
        Dim PipeNum As Integer
        Dim Cavitates As Boolean
        Dim TmpMin As Single
        Dim TmpMax As Single
        Dim Limit As Single
        Dim Warned As Boolean
        Dim Ratio As Double
        Dim PipeName As String
        Dim UnitLabel As String
        Dim Found As Boolean
        Dim PipeRow As Integer
        Dim Time As Integer

        Dim TabNum As Integer = 1
        ' Nothing is checked unless vapor data exists for tab 1, which matches the Vp(1) limit
        ' read for each pipe below.
        If VaporDataExists(TabNum) = False Then Exit Sub

        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            'We want to open it but not lock it because we're on this thread.
            TransOutFile.OpenFile(False, -1, False, False)
            ' If the transient output file cannot be opened, the routine ends before any pipe is
            ' checked.
            If Not TransOutFile.FileIsOpen Then Exit Sub
        End If
        ' Pipes are visited in display row order, so messages come out in that order rather than
        ' by internal index.
        For PipeRow = 1 To MaxPipeIndex
            PipeNum = PipeIndexFromRow(PipeRow)
            Found = False
            ' Transient analysis with stagnation cavitation pressure passes a different selector
            ' to MaxMinPipePress than every other case does, so stagnation minima are compared
            ' instead of static ones.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientControl.CavitationPressureType = StagStaticTypeEnum.StagnationType Then
                TmpMin = MaxMinPipePress(PipeNum, 3, False, False, False)
            Else
                TmpMin = MaxMinPipePress(PipeNum, 1, False, False, False)
            End If
            ' Limit stays in internal units, so each comparison below must happen before TmpMin is
            ' converted to preferred units for display.
            Limit = PipeObj(PipeNum).Vp(1)
            If TmpMin < Limit Then
                If PipeObj(PipeNum).SolutionStatus <> SolStatusEnum.SolStatusNoSuccess And PipeObj(PipeNum).SolutionStatus <> SolStatusEnum.SolStatusTooSmall Then     '24200   'These represent errors in solution. Warning flags are already present, no need to duplicate
                    TmpMin = ConvertPressure(TmpMin, "", ParameterData.PreferredUnits(6), -1)
                    Dim StrList As New System.Collections.Generic.List(Of String)
                    StrList.Add(PipeObj(PipeNum).NumberAndName(False, 1, True))
                    ' Both magnitude arguments get the absolute value, so a negative pressure is
                    ' formatted by its size.
                    StrList.Add(FormattedNumber(TmpMin, Math.Abs(TmpMin), Math.Abs(TmpMin), OutputData.Digits) & " " & GetCustomDisplayUnit(6, ParameterData.PreferredUnits(6)))
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeInletStaticPressureLowerVapor, StrList, PipeObj(PipeNum).Number, False)
                    Found = True
                End If
            End If
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientControl.CavitationPressureType = StagStaticTypeEnum.StagnationType Then
                TmpMin = MaxMinPipePress(PipeNum, 4, False, False, False)
            Else
                TmpMin = MaxMinPipePress(PipeNum, 2, False, False, False)
            End If
            ' Inlet and outlet are checked independently, so one pipe can get both warnings.
            If TmpMin < Limit Then
                If PipeObj(PipeNum).SolutionStatus <> SolStatusEnum.SolStatusNoSuccess And PipeObj(PipeNum).SolutionStatus <> SolStatusEnum.SolStatusTooSmall Then     '24200   'These represent errors in solution. Warning flags are already present, no need to duplicate
                    TmpMin = ConvertPressure(TmpMin, "", ParameterData.PreferredUnits(6), -1)
                    Dim StrList As New System.Collections.Generic.List(Of String)
                    StrList.Add(PipeObj(PipeNum).NumberAndName(False, 1, True))
                    StrList.Add(FormattedNumber(TmpMin, Math.Abs(TmpMin), Math.Abs(TmpMin), OutputData.Digits) & " " & GetCustomDisplayUnit(6, ParameterData.PreferredUnits(6)))
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeOutletStaticPressureLowerVapor, StrList, PipeObj(PipeNum).Number, False)
                    Found = True
                End If
            End If
            ' A pipe whose status is no-success or too-small never sets Found, so it reaches these
            ' later checks too.
            If Not Found Then
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientControl.CavitationPressureType = StagStaticTypeEnum.StagnationType Then
                    TmpMin = MaxMinPipePress(PipeNum, 6, False, False, False)
                Else
                    ' The True third argument is passed only in this non-stagnation branch.
                    TmpMin = MaxMinPipePress(PipeNum, 6, True, False, False)
                End If
                If TmpMin < Limit Then
                    If PipeObj(PipeNum).SolutionStatus <> SolStatusEnum.SolStatusNoSuccess And PipeObj(PipeNum).SolutionStatus <> SolStatusEnum.SolStatusTooSmall Then   '24200   'These represent errors in solution. Warning flags are already present, no need to duplicate
                        TmpMin = ConvertPressure(TmpMin, "", ParameterData.PreferredUnits(6), -1)
                        Dim StrList As New System.Collections.Generic.List(Of String)
                        StrList.Add(PipeObj(PipeNum).NumberAndName(False, 1, True))
                        StrList.Add(FormattedNumber(TmpMin, Math.Abs(TmpMin), Math.Abs(TmpMin), OutputData.Digits) & " " & GetCustomDisplayUnit(6, ParameterData.PreferredUnits(6)))
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.StaticPressureLowerVaporWithinPipe, StrList, PipeObj(PipeNum).Number, False)
                        Found = True
                    End If
                End If
            End If
            'NOTE ADDED 4/6/2012
            ' In the special case of nodes in transient analysis, we should look at the transient min max values, they may be below
            'the vapor pressure but for so brief a period that we ignore them.
            'We may have to repeat this for each transient min max and find each time the node goes below vapor.
            If Not Found Then
                ' This transient-file check does not test SolutionStatus, unlike the three checks
                ' above, so a pipe with a failed solution can still get this warning.
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransOutFile.FileIsOpen Then
                    If TransientControl.CavitationPressureType = StagStaticTypeEnum.StagnationType Then
                        ' The minimum comes from the whole transient record for the pipe's number,
                        ' not from the steady solution; Time is passed to the lookup and its value
                        ' afterwards is reported in the message.
                        TmpMin = TransOutFile.GetMaxMinWHValueOverall(transFilePipeEnum.transFilePipePressureStag, PipeObj(PipeNum).Number, Time, MaxMinEnum.MinFlag, "None", False)
                    Else
                        TmpMin = TransOutFile.GetMaxMinWHValueOverall(transFilePipeEnum.transFilePipePressureStatic, PipeObj(PipeNum).Number, Time, MaxMinEnum.MinFlag, "None", False)
                    End If
                    ' A minimum that NearRealNumbers judges close to the limit at the 0.9999
                    ' setting is not reported, even though it is strictly below it.
                    If TmpMin < Limit And Not NearRealNumbers(TmpMin, Limit, 0.9999) Then
                        TmpMin = ConvertPressure(TmpMin, "", ParameterData.PreferredUnits(6), -1)
                        Dim StrList As New System.Collections.Generic.List(Of String)
                        StrList.Add(PipeObj(PipeNum).NumberAndName(False, 1, True))
                        StrList.Add(ToSTR(Time))
                        ' This message shows the preferred unit name trimmed, where the other
                        ' three messages use GetCustomDisplayUnit.
                        StrList.Add(FormattedNumber(TmpMin, Math.Abs(TmpMin), Math.Abs(TmpMin), OutputData.Digits) & " " & ParameterData.PreferredUnits(6).Trim)
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeTransStaticPressureLowerVapor, StrList, PipeObj(PipeNum).Number, False)
                    End If
                End If
            End If
        Next PipeRow
        ' When UseOutputFileOnly is set, the transient file opened above is left open here.
        If Not UseOutputFileOnly Then
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                TransOutFile.CloseFile(False)
            End If
        End If 'Not UseOutputFileOnly
    End Sub ' ChkPipePress

#Region "Pipe Friction Factor Miscellaneous Functions section"

#End Region

End Module
