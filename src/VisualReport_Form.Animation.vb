Partial Friend Class VisualReport_Form

    Friend Sub PausePipeAnimation()
        PipeAnimationMode = AnimationModeEnum.AnimationModePause
    End Sub

    ' Stopping returns to the first time step and ends any recording.
    Friend Sub StopPipeAnimation()
        PipeAnimationMode = AnimationModeEnum.AnimationModeStop
    End Sub

    ' Ends the recording and saves it as a movie (MP4 or WMV, by the name's extension) where the
    ' user chooses, as the Workspace does.
    Friend Sub StopRecordingPipeAnimation()
        If Not PipeAnimationIsRecording Then Exit Sub
        PipeAnimationRecorder.RecordStop()
        PipeAnimationIsRecording = False
        Using Dlg As New SaveFileDialog With {.Title = "Save Recording As", .Filter = "MP4 Movie (*.mp4)|*.mp4|Windows Movie File (*.wmv)|*.wmv"}
            Dlg.FilterIndex = If(GeneralPref.GraphAnimationFilePreference.ToUpper = "WMV", 2, 1)
            If Dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            GeneralPref.GraphAnimationFilePreference = If(Dlg.FilterIndex = 2, "WMV", "MP4")
            Write_INI_GeneralPref()
            Dim Saved As Boolean
            Select Case IO.Path.GetExtension(Dlg.FileName).ToUpper
                Case ".MP4" : Saved = PipeAnimationRecorder.RecordCopy(Dlg.FileName)
                Case ".WMV" : Saved = PipeAnimationRecorder.RecordCopyToWMV(Dlg.FileName)
            End Select
            If Saved Then
                ShowMessage(Dlg.FileName & " saved successfully.", MessageBoxButtons.OK, MessageBoxIcon.Information, Me)
            Else
                ShowMessage("Error saving " & Dlg.FileName & ".", MessageBoxButtons.OK, MessageBoxIcon.Error, Me)
            End If
        End Using
    End Sub

End Class
