''' <summary>
''' User control for editing transient run duration settings: simulation type, start and stop time,
''' time units and output frequency. The constructor builds its own TransientData from the passed-in
''' data and calls LoadData to fill the controls. Edits then fire handlers that recompute the step
''' size and step count labels and ask the parent AnalysisSetup_Form to refresh its file size
''' estimate. TransferData is called from outside to write the control values back and set
''' FORMMDI.AnalysisType.
''' </summary>
Public Class AS_TransientDuration_ImpulseUC
    Inherits System.Windows.Forms.UserControl
    'T_18.12.26 - Part of refactoring to Transient Controls in separate child dialogs
    'T_18.12.31 - Sync Data is going to be a task (at least right now
    ' Since a user can change data multiple times, this form should be a form that updates data immediately; so no specific child variables here
    Friend TransientDurationData As AnalysisSetup.TransientData
    Friend Sub New(ByVal TransientDurationDataIn As AnalysisSetup.TransientData)
        ' This call is required by the designer
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        TransientDurationData = New AnalysisSetup.TransientData
        ' The control reads from this new object, filled by CopyMeFrom for all sections, rather
        ' than from the argument.
        TransientDurationData.CopyMeFrom(TransientDurationDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
        LoadData()
    End Sub

    ''' <summary>
    ''' Set only while LoadData runs, so UpdateFileSizeEstimation ignores the change events that
    ''' filling the controls raises.
    ''' </summary>
    Dim Loadflag As Boolean = False
    Private Sub LoadData()
        Loadflag = True
        Load_Time_Units(CMB_TimeUnits)
        ' The output frequency list gets 2 to 4 in steps of 1, then 5 to 25 in steps of 5.
        FillComboNumbers(CMB_OutputFrequency, 2, 4, 1, "", True) 'transient player
        FillComboNumbers(CMB_OutputFrequency, 5, 25, 5, "", False) 'impulse
        'T_18.09.06 - TimeSimulation setting to radio buttons
        If TransientDurationData.TimeSimulation = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady Then
            OPT_SteadyOnly.Checked = True
        Else
            OPT_Transient.Checked = True
        End If
        With TransientDurationData.hl
            TXT_StartTime.Text = .StartTime
            ' A stored stop time of -1 is shown as an empty box.
            TXT_StopTime.Text = If(.StopTime = -1.0!, "", CStr(.StopTime))
            Change_ComboBox_ListIndex(CMB_TimeUnits, .TimeUnits, False, False, False)
            ' A frequency of 1 selects the every step option; any other value selects the chosen
            ' option and is shown in the combo box.
            If .Frequency = 1 Then
                OPT_OutFileFrequency_Every.Checked = True
            Else
                OPT_OutFileFrequency_Selected.Checked = True
                CMB_OutputFrequency.Text = .Frequency
            End If
        End With
        ' The handler is called directly to fill the step size and step count from the sectioning
        ' time step. With no positive time step, the undefined icon is shown instead.
        If SectioningData.TimeStep > 0! Then
            Call CMB_TimeUnits_SelectedIndexChanged(CMB_TimeUnits, New System.EventArgs())
        Else
            PIC_Undefined.Image = My.Resources.aft16_AnalysisSetup_Undefined
            PIC_Undefined.Visible = True
        End If
        Loadflag = False
    End Sub

    ''' <summary>
    ''' Sets both the stored simulation type and the global FORMMDI.AnalysisType from the radio
    ''' buttons, then copies the timing fields into TransientControl.
    ''' </summary>
    Friend Sub TransferData()
        'T_18.06.28 - New File Version
        'T_18.09.06 - TimeSimulation setting to radio buttons
        If OPT_SteadyOnly.Checked Then
            TransientDurationData.TimeSimulation = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady
            FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady
        Else
            TransientDurationData.TimeSimulation = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
            FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
        End If


        With TransientControl
            .StartTime = CSingle(TXT_StartTime.Text, False, False)
            ' An empty stop time box leaves the previous StopTime unchanged.
            If ControlDefined(TXT_StopTime) AndAlso Not String.IsNullOrEmpty(TXT_StopTime.Text) Then .StopTime = CSingle(TXT_StopTime.Text, False, False)
            .TimeUnits = CMB_TimeUnits.Text
            ' The Seconds fields are derived by scaling by the unit factor. For example, a start
            ' of 2 in a unit with factor 60 gives 120 seconds.
            .StartTimeSeconds = .StartTime * Convert_To_seconds(.TimeUnits)
            .StopTimeSeconds = .StopTime * Convert_To_seconds(.TimeUnits)
            If OPT_OutFileFrequency_Every.Checked Then
                .Frequency = 1
            Else
                .Frequency = CInteger(CMB_OutputFrequency.Text, False)
            End If
            ' Reads back the step count that UpdateNumberOfTimeSteps last wrote into the label.
            .TotalTimeSteps = CInteger(LBL_TotalTimeSteps.Text, False)
        End With

        'T_18.09.06 - TimeSimulation moved to analysisdialog

        TransientDurationData.SyncInternalData()

    End Sub


    ''' <summary>
    ''' Step count is the time span in seconds divided by the sectioning time step, passed through
    ''' NearLong. For example, start 0, stop 2, factor 1 and step 0.01 give 200 steps.
    ''' </summary>
    Private Sub UpdateNumberOfTimeSteps()
        'Values to update are the non-null values of TXTStartTime and TXTStopTime
        Dim NewStepCount As Single
        If (ControlDefined(TXT_StartTime) And ControlDefined(TXT_StopTime) And CSingle(LBL_TimeStepSize.Text, False, False) > 0) Then
            'Must ensure time step is set in the sectioning dialog
            If SectioningData.TimeStep > 0 Then
                NewStepCount = (CSingle(TXT_StopTime.Text, False, False) - CSingle(TXT_StartTime.Text, False, False)) * Convert_To_seconds(CMB_TimeUnits.Text)
                LBL_TotalTimeSteps.Text = NearLong((NewStepCount / SectioningData.TimeStep), False)
            Else
                ' A step count of zero or less in the sectioning data means no count can be given.
                LBL_TotalTimeSteps.Text = "Not Determined Yet"
            End If
        Else
            LBL_TotalTimeSteps.Text = "Not Determined Yet"
        End If


    End Sub


    Private Sub CMB_TimeUnits_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles CMB_TimeUnits.SelectedIndexChanged
        LBL_TimeStepSizeHeader.Text = "Time Step Size (" & CMB_TimeUnits.AFTListSelectedNameDisplayText() & "):"
        ' The time step is stored in seconds, so it is converted into the chosen unit for display.
        LBL_TimeStepSize.Text = FormatStandard(SectioningData.TimeStep * Convert_From_seconds(CMB_TimeUnits.Text), True)
        UpdateNumberOfTimeSteps()
        UpdateFileSizeEstimation()
    End Sub
    Private Sub OPT_OutFileFrequency_Every_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_OutFileFrequency_Every.CheckedChanged
        CMB_OutputFrequency.Enabled = False
        UpdateFileSizeEstimation()
    End Sub

    Private Sub OPT_OutFileFrequency_Selected_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_OutFileFrequency_Selected.CheckedChanged
        CMB_OutputFrequency.Enabled = True
        UpdateFileSizeEstimation()
    End Sub
    ''' <summary>
    ''' Handles edits to both boxes. Start is checked against the full Single range, and stop is
    ''' checked with start as its lower bound. When start is invalid, stop is checked only against
    ''' the Single range.
    ''' </summary>
    Private Sub TXT_StopTime_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_StopTime.TextChanged, TXT_StartTime.TextChanged
        If ValueOK(TXT_StartTime.Text, CStr(Single.MinValue), True, CStr(Single.MaxValue), True, ValidationDataType.Float) Then
            Call HideControlUndefinedIcon(TXT_StartTime)
            If Not ValueOK(TXT_StopTime.Text, TXT_StartTime.Text, False, CStr(Single.MaxValue), True, ValidationDataType.Float) Then
                ShowControlUndefinedIcon(Me.TXT_StopTime, ArrowDirection.Right, Nothing, "")
            Else
                Call HideControlUndefinedIcon(TXT_StopTime)
                ' Stop is valid here, so start is checked again with stop as its upper bound.
                If Not ValueOK(TXT_StartTime.Text, CStr(Single.MinValue), False, TXT_StopTime.Text, False, ValidationDataType.Float) Then
                    ShowControlUndefinedIcon(Me.TXT_StartTime, ArrowDirection.Right, Nothing, "")
                Else
                    Call HideControlUndefinedIcon(Me.TXT_StartTime)
                End If
            End If
        Else
            Call ShowControlUndefinedIcon(Me.TXT_StartTime, ArrowDirection.Right, Nothing, "")
            If Not ValueOK(TXT_StopTime.Text, CStr(Single.MinValue), True, CStr(Single.MaxValue), False, ValidationDataType.Float) Then
                ShowControlUndefinedIcon(Me.TXT_StopTime, ArrowDirection.Right, Nothing, "")
            Else
                Call HideControlUndefinedIcon(TXT_StopTime)
            End If
        End If
        ' Step count and file size are recomputed after every edit, valid or not.
        UpdateNumberOfTimeSteps()
        UpdateFileSizeEstimation()
    End Sub

    Private Sub CMB_OutputFrequency_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_OutputFrequency.TextChanged
        UpdateFileSizeEstimation()
    End Sub

    Private Sub OPT_SteadyOnly_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_SteadyOnly.CheckedChanged
        UpdateFileSizeEstimation()
    End Sub
    Private Sub UpdateFileSizeEstimation()
        ' During load, or before the control is placed on a form, no estimate is requested from
        ' the parent.
        If Loadflag Then Exit Sub
        If Me.ParentForm IsNot Nothing Then
            ' The parent form is assumed to be an AnalysisSetup_Form, which owns the file size
            ' estimate.
            Dim Setup_Form As AnalysisSetup_Form = Me.ParentForm
            Setup_Form.UpdateFileSizeEstimation()
        End If
    End Sub

End Class
