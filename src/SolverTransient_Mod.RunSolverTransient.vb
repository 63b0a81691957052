Imports System.Runtime.InteropServices
Imports System.Math
Imports NationalInstruments

Partial Module SolverTransient_Mod

#Region "Declarations"
  'Transient parameters

#End Region

#Region "Transient analysis, running things"

  Friend Sub RunSolverTransient()
    Try
      RunSolverTransient_Internal()
    Catch ex As Exception
      InternalException = ex
      'INTERNAL ERROR.  Should not happen.  Report an error message.
      Try
        ' Own Try so a failed truncation is only logged and the original exception is still
        ' reported.
        FileIO_Mod.TruncateOUTFileToCurrentTimeStep()
      Catch ex2 As Exception
        WriteLog(ex2)
      End Try
      HaltingTransientError = SolverErrorEnum.GENERAL_ERROR  'Do not calculate the warnings for this setting.
      ' Clearing this stops the Finally block from also calling RunSolverTransient_Error, so only
      ' the halted-on-error message is reported.
      TransientSolverError = SolverErrorEnum.NO_ERRORS 'These are not warnings that go on and on, they are internal errors and should have stopped the simulation.
      Dim s As New Diagnostics.StackTrace(ex, True)
      ' Frame 0 is where the exception was thrown. The line number is 0 when no debug symbols are
      ' available.
      Dim f As Diagnostics.StackFrame = s.GetFrame(0)

      Dim linenumber = f.GetFileLineNumber()
      Dim v As New List(Of String)
      v.Add(CurrentTime.ToString & " seconds")
      v.Add(CurrentStep.ToString)
      v.Add("INTERNAL EXCEPTION: """ & ex.Message & """ on line " & linenumber.ToString & " in " & ex.TargetSite?.Name & " in " & ex.TargetSite?.DeclaringType.FullName)
      MessageManager.addMessage(MessageMgr.messageTypeEnum.TransientSolverHaltedOnError, v, -1, False)

    Finally
      If TransientSolverError <> SolverErrorEnum.NO_ERRORS Then RunSolverTransient_Error()
      ' Runs on success and on failure.
      WriteCachedCheckpoints()
    End Try
  End Sub

#End Region

End Module
