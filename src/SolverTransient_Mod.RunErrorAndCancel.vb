' Finishes a transient solver run that stopped on an error or a cancel, and supplies helpers used
' around a run: checking that initial pipe conditions are steady, updating per-pipe max/min
' values, converting a valve coefficient, choosing refresh and cancel-check intervals, and writing
' a debug summary. The error routine restores the autosave preference, trims the output file to
' the current step and posts a halted message. For errors other than a cancel it also shows the
' error, marks the progress form and solution stage as failed, and then clears the error code. The
' cancel routine deletes the output file when the solver error is a cancel.
Option Strict Off
Option Explicit On

Imports System.IO
Imports EGIS.ShapeFileLib
Imports System.Linq
Imports System.Collections.Generic
Imports System.Data.Odbc
Imports DevExpress.XtraVerticalGrid.Rows
Imports DevExpress.XtraSpreadsheet.Utils
Imports Northwoods.Go
Imports System.Text

Imports OleDb = System.Data.OleDb
Imports VB = Microsoft.VisualBasic

Partial Module SolverTransient_Mod

    'Error routine
    Private Sub RunSolverTransient_Error()

        Dim ErrorMessage As New StringBuilder

        ' Both the error and the cancel routines restore this preference, so it returns to the
        ' user's setting however the run ends.
        GeneralPref.AutoSave = CType(UserAutoSaveSetting, Boolean)

        'truncate out data file to current value
        Try
            ' A failure while trimming the file is only logged, so the rest of the error handling
            ' still runs.
            TruncateOUTFileToCurrentTimeStep()
        Catch exp As Exception
            WriteLog(exp)
        End Try

        ' HaltingTransientError keeps the code after TransientSolverError is reset at the end of
        ' this routine.
        HaltingTransientError = TransientSolverError

        Dim SearchStrings As New List(Of String)
        ' The three strings fill the halted message in order: time with its unit, step number,
        ' then the error text.
        SearchStrings.Add(CurrentTime.ToString & " seconds")
        SearchStrings.Add(CurrentStep.ToString)
        SearchStrings.Add(GetErrorMessage(HaltingTransientError))
        MessageManager.addMessage(MessageMgr.messageTypeEnum.TransientSolverHaltedOnError, SearchStrings, -1, False)

        ' A cancel still posts the halted message above but skips the run time, dialogs and
        ' progress form changes below.
        If TransientSolverError <> SolverErrorEnum.CANCEL_SOLVER Then

            'get run time
            Trans_Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed)

            ErrorMessage.AppendLine("Error occurred while running Transient Solver.")
            ErrorMessage.AppendLine(GetErrorMessage(TransientSolverError))

            ' Only a nonzero code shows a dialog. GENERAL_TRANSIENT_ERROR shows the stored
            ' InternalException along with the text, and any other code gets a plain exclamation
            ' box.
            If TransientSolverError <> 0 Then
                If TransientSolverError = SolverErrorEnum.GENERAL_TRANSIENT_ERROR Then
                    'Show RunTime error
                    ShowMessage(InternalException, Nothing, ErrorMessage.ToString)
                Else
                    ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)
                End If
                ' The same text also goes to the iterate form, so it stays visible after the
                ' dialog is closed.
                AddMessageToIterateForm("Error occurred running transient solver. " & GetErrorMessage(TransientSolverError))
            End If

            'Set error conditions
            With FORMSolutionProgress
                .Text = "Error"
                .BTN_Pause.Enabled = False
                ' DoEvents lets the form repaint its new title and the disabled Pause button
                ' before control returns.
                System.Windows.Forms.Application.DoEvents()
            End With
            SolutionStage = SolutionStageEnum.SolutionError

        End If
        ' Reset so the next run starts clean. The halting code survives in HaltingTransientError.
        TransientSolverError = SolverErrorEnum.NO_ERRORS

    End Sub

    Private Sub RunSolverTransient_Cancelled()
        GeneralPref.AutoSave = CType(UserAutoSaveSetting, Boolean)
        ' This routine tests SolverError, not TransientSolverError, before deleting the output
        ' file.
        If SolverError = SolverErrorEnum.CANCEL_SOLVER Then
            TransOutFile.CloseAndDeleteFile()
        End If
        ' Clears the VB Err object's error number.
        Err.Number = 0
    End Sub

    ''' <summary>
    ''' Checks the pressure and upstream flow at both ends of every pipe for a change between the
    ''' old and new values, counts each mismatch in NumArtificialTransient, and reports each one
    ''' through MessageManager and, in batch mode, the batch error array.
    ''' </summary>
    Private Function ArtificialTransientExists() As Boolean

        Dim MaxPipe As Integer
        Dim p As Integer
        Dim s As Long
        Dim Perc As Single
        Dim PerTol As Single
        Dim AbsTol As Single
        Dim FlowTol As Single
        Dim MinFlow As Single
        Dim Type As Integer
        Dim SortedIndex(1) As Integer
        Dim PipeIndx As Integer
        Dim Indx As Integer
        Dim outstr As String
        Dim WarnStr As String

        ' With both flags set, a runtime error moves on to the next statement instead of stopping
        ' the check.
        If EXE_Mode And ErrorTrap Then On Error Resume Next

        ArtificialTransientExists = False

        ' The criterion is a percentage. For example, a criterion of 1 gives PerTol 0.01, meaning
        ' a 1% relative change.
        PerTol = 0.01 * TransientControl.ArtificialTransientCriteria
        ' AbsTol is used only when exactly one of the two pressures is zero, since a relative
        ' change is then undefined.
        AbsTol = 0.01 '1 psi
        With TransientControl
            ' With no positive minimum flow, FlowTol stays at 0.01 and MinFlow is -1, so the
            ' per-pipe override below is skipped. Otherwise FlowTol is set for each pipe as
            ' MinFlow times that pipe's rho.
            If .ArtificialTransientMinFlowCriteria <= 0 Then
                FlowTol = 0.01 'cfs
                MinFlow = -1
            Else
                MinFlow = .ArtificialTransientMinFlowCriteria * Convert_To_CFS(.ArtificialTransientMinFlowCriteriaUnits)
            End If
        End With
        ' SortedIndex is read below as the pipe index at each sorted position.
        SortedObjects(objtypesEnum.objtypePipe, sortsetEnum.sortsetAll, MaxPipe, SortedIndex, 0)

        ' The count restarts on every call, so it reflects only this check.
        NumArtificialTransient = 0
        For PipeIndx = 1 To MaxPipeIndex
            p = SortedIndex(PipeIndx)
            With PipeObj(p)
                If MinFlow > 0 Then
                    FlowTol = MinFlow * .rho
                End If
                ' Type 1 checks station 0 (upstream) and Type 2 checks station NSections
                ' (downstream). Interior stations are not checked.
                For Type = 1 To 2
                    outstr = ""
                    If Type = 1 Then
                        s = 0 'Upstream End
                    Else
                        s = .NSections 'Downstream End
                    End If
                    ' Pressure cases: both zero counts as steady. One zero compares the other's
                    ' magnitude with AbsTol. Otherwise the relative change is compared with
                    ' PerTol. For example, old 100 and new 98.5 give Perc 0.015, which exceeds
                    ' 0.01, so the end is flagged with "1.5%".
                    Indx = 0

                    'Conditions when Pressure is zero
                    If (.PStagSecOld(s) = 0.0#) And (.PStagSecNew(s) = 0.0#) Then
                        'Nop
                    ElseIf (.PStagSecOld(s) = 0.0#) Then
                        Perc = System.Math.Abs(.PStagSecNew(s))
                        If Perc > AbsTol Then
                            Indx = -1
                            outstr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Zero Pressure", "", "", "", "", "", "")
                        End If
                    ElseIf (.PStagSecNew(s) = 0.0#) Then
                        Perc = System.Math.Abs(.PStagSecOld(s))
                        If Perc > AbsTol Then
                            Indx = -1
                            outstr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Zero Pressure", "", "", "", "", "", "")
                        End If
                    Else
                        ' The change is relative to the old value, which this branch guarantees is
                        ' nonzero.
                        Perc = System.Math.Abs((.PStagSecOld(s) - .PStagSecNew(s)) / .PStagSecOld(s)) 'Percent change
                        If Perc > PerTol Then
                            Indx = -1
                            outstr = VB.Trim(CStr(100 * Perc)) & "%"
                        End If
                    End If
                    ' Each flagged check adds one, so a single pipe can add up to four (pressure
                    ' and flow at each end). The message is posted in every mode, but the critical
                    ' warning text is built only in batch mode.
                    If Indx = -1 Then
                        NumArtificialTransient = NumArtificialTransient + 1
                        If BatchMode Then
                            WarnStr = LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS,
                                "Artificial Transient - Initial pressure conditions at Pipe xxxx Station yyyy are not steady (Error = zzzz)", .NumberAndName(False, 1, True), CStr(s), outstr, "", "", "")
                            AddStringToBatchErrorArray(
                                "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "", "", "") & "*** " & WarnStr)
                        End If
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.ImpArtificialTransPipeUnsteadyInitialPressure, New List(Of String) From {.NumberAndName(False, 1, True), CStr(s), outstr}, .Number, False)
                        ' Cleared after use so a pressure result can't carry into the flow
                        ' message.
                        outstr = ""
                    End If

                    'Conditions when Flow is zero
                    Indx = 0
                    ' If both flows are below FlowTol the end counts as steady, even when their
                    ' relative change is large. For example, with FlowTol 0.01, old 0.001 and new
                    ' 0.005 are not flagged. Only the upstream flow arrays are compared.
                    If (System.Math.Abs(.FlowUpSecOld(s)) < FlowTol) And (System.Math.Abs(.FlowUpSecNew(s)) < FlowTol) Then
                        'Nop
                    ElseIf (.FlowUpSecOld(s) = 0.0#) Then
                        Perc = System.Math.Abs(.FlowUpSecNew(s))
                        If Perc > FlowTol Then
                            Indx = -1
                            outstr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Zero Flow", "", "", "", "", "", "")
                        End If
                    ElseIf (.FlowUpSecNew(s) = 0.0#) Then
                        Perc = System.Math.Abs(.FlowUpSecOld(s))
                        If Perc > FlowTol Then
                            Indx = -1
                            outstr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Zero Flow", "", "", "", "", "", "")
                        End If
                    Else
                        ' For example, old 2.0 and new 1.9 give Perc 0.05, which is 5% and is
                        ' flagged when PerTol is 0.01.
                        Perc = System.Math.Abs((.FlowUpSecOld(s) - .FlowUpSecNew(s)) / .FlowUpSecOld(s)) 'Percent change
                        If Perc > PerTol Then
                            Indx = -1
                            outstr = VB.Trim(CStr(100 * Perc)) & "%"
                        End If
                    End If
                    If Indx = -1 Then
                        NumArtificialTransient = NumArtificialTransient + 1
                        If BatchMode Then
                            WarnStr = LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS,
                                "Artificial Transient - Initial flow conditions at Pipe xxxx Station yyyy are not steady (Error = zzzz)", .NumberAndName(False, 1, True), CStr(s), outstr, "", "", "")
                            AddStringToBatchErrorArray(
                                "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "", "", "") & "*** " & WarnStr)
                        End If
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.ImpArtificialTransPipeUnsteadyInitialFlow, New List(Of String) From {.NumberAndName(False, 1, True), CStr(s), outstr}, .Number, False)
                    End If

                Next Type
            End With
        Next PipeIndx

        ' A true result needs a nonzero count. The count is set in
        ' either case.
        If NumArtificialTransient > 0 Then
            ArtificialTransientExists = True
        End If

    End Function

    ''' <summary>
    ''' Passes the current time to every pipe so each one updates its own transient extremes.
    ''' </summary>
    Private Sub UpdateMaxMin(ByRef CurrentTime As Single)

        Dim p As Integer

        For p = 1 To MaxPipeIndex
            PipeObj(p).UpdateTransientMaxMin(CurrentTime)
        Next p

    End Sub

    ''' <summary>
    ''' Scales Cv squared by rho and two fixed factors. For example, Cv 10 with rho 1 gives 0.5 *
    ''' 100 * 62.375 * 4.9640285601E-06 ≈ 0.01548.
    ''' </summary>
    Private Function Ct_From_Cv(ByRef Cv As Single, ByRef rho As Single) As Double

        Ct_From_Cv = 0.5 * (Cv ^ 2) * rho * 62.375 * 4.9640285601E-06

    End Function

    ''' <summary>
    ''' Both values grow with TotalTimeSteps. Above 100 steps the cancel value is half the refresh
    ''' value. The boundaries are inclusive, so exactly 400 steps gives 4 and 2, and 2500 steps
    ''' gives 20 and 10.
    ''' </summary>
    Private Sub SetupOutputFrequencies(ByRef CancelCheckFrequency As Long, ByRef RefreshFrequency As Long)

        With TransientControl
            Select Case .TotalTimeSteps
                Case Is <= 100
                    RefreshFrequency = 1
                    CancelCheckFrequency = 1
                Case Is <= 400
                    RefreshFrequency = 4
                    CancelCheckFrequency = 2
                Case Is <= 1000
                    RefreshFrequency = 10
                    CancelCheckFrequency = 5
                Case Is <= 4000
                    RefreshFrequency = 20
                    CancelCheckFrequency = 10
                Case Is <= 10000
                    RefreshFrequency = 40
                    CancelCheckFrequency = 20
                Case Else
                    RefreshFrequency = 50
                    CancelCheckFrequency = 25
            End Select
        End With

    End Sub

    ''' <summary>
    ''' MaxSec starts at the Long default of 0, so the result is 0 when there are no pipes.
    ''' </summary>
    Private Function MaxNumberOfSections() As Long

        Dim p As Integer, MaxSec As Long

        For p = 1 To MaxPipeIndex
            MaxSec = Maximum(PipeObj(p).NSections, MaxSec)
        Next p
        MaxNumberOfSections = MaxSec

    End Function

    ''' <summary>
    ''' Does nothing in EXE_Mode. It builds a tab-separated table of each pipe's max/min values per
    ''' section and writes it to a file only when PrintDebug is True.
    ''' </summary>
    Private Sub dbgSummaryClip(Optional ByRef PrintDebug As Boolean = False)

        If EXE_Mode Then Exit Sub

        Dim Sec As Long
        Dim FilNumSum As Integer
        Dim FileNameSum As String
        Dim PipeIndx As Integer

        Dim OutStr As String

        ' Open file to output summary data for debugging to file
        If PrintDebug Then
            ' FreeFile returns an unused file number. OpenMode.Output replaces any earlier
            ' debug_sum.txt in AppDataPath.
            FilNumSum = FreeFile()
            FileNameSum = BuildFilePath("debug_sum.txt", AppDataPath, 0)
            FileOpen(FilNumSum, FileNameSum, OpenMode.Output)

        End If

        ' The header spans sections 0 through the largest section count of any pipe, so pipes with
        ' fewer sections produce shorter rows.
        OutStr = OutStr & "Pipe" & vbTab & "Parameter"   'tack 0 Section headers on then go onto sections
        For Sec = 0 To MaxNumberOfSections()
            OutStr = OutStr & vbTab & Sec
        Next Sec
        OutStr = OutStr & vbCrLf

        For PipeIndx = 1 To MaxPipeIndex
            With PipeObj(PipeIndx)
                OutStr = OutStr & .Number & vbTab & "Pressure Max"
                For Sec = 0 To .NSections
                    OutStr = OutStr & vbTab & FormattedNumber(.PStagSecMax(Sec), OutputData.Digits, OutputData.Digits, OutputData.Digits)
                Next Sec
                OutStr = OutStr & vbCrLf

                OutStr = OutStr & .Number & vbTab & "Pressure Min"
                For Sec = 0 To .NSections
                    OutStr = OutStr & vbTab & FormattedNumber(.PStagSecMin(Sec), OutputData.Digits, OutputData.Digits, OutputData.Digits)
                Next Sec
                OutStr = OutStr & vbCrLf

                ' Without cavitation the flow rows are labelled plain MassFlow. With it, they are
                ' marked Up, and the downstream flow and vapor volume rows are added below.
                If ModelCavitation = False Then
                    OutStr = OutStr & .Number & vbTab & "MassFlow Max"
                Else
                    OutStr = OutStr & .Number & vbTab & "MassFlow Up Max"
                End If
                For Sec = 0 To .NSections
                    OutStr = OutStr & vbTab & FormattedNumber(.FlowUpSecMax(Sec), OutputData.Digits, OutputData.Digits, OutputData.Digits)
                Next Sec
                OutStr = OutStr & vbCrLf

                If ModelCavitation = False Then
                    OutStr = OutStr & .Number & vbTab & "MassFlow Min"
                Else
                    OutStr = OutStr & .Number & vbTab & "MassFlow Up Min"
                End If
                For Sec = 0 To .NSections
                    OutStr = OutStr & vbTab & FormattedNumber(.FlowUpSecMin(Sec), OutputData.Digits, OutputData.Digits, OutputData.Digits)
                Next Sec
                OutStr = OutStr & vbCrLf

                If ModelCavitation = True Then
                    OutStr = OutStr & .Number & vbTab & "MassFlow Down Max"
                    For Sec = 0 To .NSections
                        OutStr = OutStr & vbTab & FormattedNumber(.FlowDnSecMax(Sec), OutputData.Digits, OutputData.Digits, OutputData.Digits)
                    Next Sec
                    OutStr = OutStr & vbCrLf

                    OutStr = OutStr & .Number & vbTab & "MassFlow Down Min"
                    For Sec = 0 To .NSections
                        OutStr = OutStr & vbTab & FormattedNumber(.FlowDnSecMin(Sec), OutputData.Digits, OutputData.Digits, OutputData.Digits)
                    Next Sec
                    OutStr = OutStr & vbCrLf

                    OutStr = OutStr & .Number & vbTab & "Vapor Volume Max"
                    For Sec = 0 To .NSections
                        OutStr = OutStr & vbTab & FormattedNumber(.VVSecMax(Sec), OutputData.Digits, OutputData.Digits, OutputData.Digits)
                    Next Sec
                    OutStr = OutStr & vbCrLf
                End If
            End With
        Next PipeIndx

        If PrintDebug Then
            ' The whole table is written in one Print call, then the file number is released.
            Print(FilNumSum, OutStr)
            FileClose(FilNumSum)
        End If

    End Sub

End Module
