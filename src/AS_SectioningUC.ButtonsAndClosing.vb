' Manages the sectioning panel's lifetime and its buttons. The constructor fills fresh working
' copies of the sectioning and transient data, the Lump button resets sectioning after pipes are
' joined, and ClosingSectioning checks and commits the panel's inputs. ClosingSectioning re-runs
' the Leave handlers of the search inputs and stops if CloseFormFlag was cleared during them. It
' then asks the user to confirm a selection whose variance is too high, transfers the data, sets
' the sectioning status and recomputes transient time steps. Shared state such as PipeObj,
' MaxPipeIndex, TransientControl and FORMMDI is read and written throughout.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports EGIS.ShapeFileLib
Imports System.ComponentModel
Imports System.Windows.Forms


Partial Class AS_SectioningUC
    Inherits System.Windows.Forms.UserControl

    Public WithEvents LBL_MinReqStopTimeInfoValue As System.Windows.Forms.Label





    '*** data instances for making changes to data


    Private Sub FrmClosing(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Any exception raised while disposing the child controls is discarded, so the Disposed
        ' handler never throws.
        Try

            CommonControls.DisposeControls(Me)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Both working instances are created and filled with CopyMeFrom across all sections in the
    ''' group before InitializeComponent runs.
    ''' </summary>
    Friend Sub New(SectioningDataIn As AnalysisSetup.PipeSectioningData, TransientDataIn As AnalysisSetup.TransientData)
        MyBase.New()

        SectioningData_ = New AnalysisSetup.PipeSectioningData
        SectioningData_.CopyMeFrom(SectioningDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
        TransientData_ = New AnalysisSetup.TransientData
        TransientData_.CopyMeFrom(TransientDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Input text (which is black) controls always use this color:
        Me.ForeColor = SystemColors.WindowText

    End Sub



    Private Sub BTN_Copy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Copy.Click
        CommonControls.CopyGridToClipboard(GRD_Sectioning)
    End Sub


    Private Sub BTN_Lump_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Lump.Click

        ' The pipe count is saved before the dialog so that a drop in MaxPipeIndex afterwards
        ' shows that pipes were actually combined.
        Dim BeforeTotalPipes = MaxPipeIndex
        Dim AfterTotalPipes As Integer

        With New JoinPipes_Form(JoinManager, True)

            .ShowDialog(Me)

            ' The reset runs only when the dialog returns OK and the count fell: 12 pipes before
            ' and 10 after resets, while OK with 12 still left changes nothing. And evaluates both
            ' sides.
            If .DialogResult = DialogResult.OK And MaxPipeIndex < BeforeTotalPipes Then
                ' Joining invalidates the old sectioning, so the time step, run status and every
                ' remaining pipe's section count are zeroed.
                SectioningData.TimeStep = 0
                FORMMDI(enumReset.Run_Status) = False
                ' AfterTotalPipes serves only as the loop counter here, not as a pipe total.
                For AfterTotalPipes = 1 To MaxPipeIndex
                    PipeObj(AfterTotalPipes).NSections = 0
                Next

                If Not ParentForm Is Nothing Then
                    ' Only when the panel is hosted in a form; the cast expects that form to be an
                    ' AnalysisSetup_Form.
                    CType(ParentForm, AnalysisSetup_Form).CombinePipesQueued += 1
                End If
                Load_Sectioning_Data()
                GRD_SearchOptions.Rows = 1
                GRD_Sectioning.Rows = 1
                LBL_NumSections.Text = ""
                LBL_TimeStep.Text = ""
                BTN_Search.Enabled = True
                If LoadFlag = False Then ButtonFlash(True)

                ' A fresh JoinManager is built so the combinable-junction count reflects the
                ' network after joining.
                JoinManager = New JoinPipes.JoinManager

                NumLumpPipes = JoinManager.GetNumberCombinableJunctions

                FORMMDI(enumReset.Spec_Status) = AreAllObjDefined()

                SectioningData_.ResizeOutputStations()
            End If
        End With

    End Sub


    ''' <summary>
    ''' Restores the saved sectioning data, per-pipe inclusion flags and, under PFA access, the
    ''' transient control data; no Handles clause wires it here.
    ''' </summary>
    Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        'RESTORE PIPESECTION PROPERTIES
        SectioningData = TempSectioningData

        'RESTORE INCLUDE IN GRID STATUS
        For PipeCounter = 1 To MaxPipeIndex
            ' IncludeInSectioningList is zero-based, while pipe indices start at 1.
            PipeObj(PipeCounter).IncludeInSectioning = IncludeInSectioningList(PipeCounter - 1)
        Next PipeCounter

        If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
            TransientControl = OldTransientControlData
        End If

    End Sub

    Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click
        If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
            AFTHelp(HelpEnum.PFA_Section_Pipes).OpenHelpFile()
        Else
            AFTHelp(HelpEnum.Section_Pipes).OpenHelpFile()
        End If
    End Sub


    ''' <summary>
    ''' Resets the search inputs to fixed impulse defaults and switches back to the simple search
    ''' view.
    ''' </summary>
    Private Sub BTN_ImpulseDefaults_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ImpulseDefaults.Click
        CMB_MaxSections.Text = "5"
        TXT_RangeMin.Text = "1"
        TXT_RangeMax.Text = "5"
        TXT_PctBandwidth.Text = "25"
        TXT_PctIncrement.Text = CDecimalRead("0.05")

        OPT_MaxError_Standard.Checked = True

        CHK_ShowDetailedSearchOpt.Checked = False

        ' Setting Checked to False raises no CheckedChanged if the box was already unchecked, so
        ' the handler is called directly.
        CHK_ShowDetailedSearchOpt_CheckedChanged(CHK_ShowDetailedSearchOpt, New System.EventArgs)
    End Sub

    Friend Function ClosingSectioning() As Boolean
        ' A disabled panel accepts closing without any validation.
        If UCDisabled Then
            Return True
        End If
        Try
            CloseFormFlag = True
            ' Only the inputs of the visible mode are checked: the range boxes in detailed mode,
            ' otherwise the max-sections combo.
            If CHK_ShowDetailedSearchOpt.Checked = True Then
                TXT_RangeMax_Leave(TXT_RangeMax, New System.EventArgs)
                TXT_RangeMin_Leave(TXT_RangeMin, New System.EventArgs)

            Else
                CMB_MaxSections_Leave(CMB_MaxSections, New System.EventArgs)

            End If
            TXT_MaxError_User_Leave(TXT_MaxError_User, New System.EventArgs)
            TXT_PctBandwidth_Leave(TXT_PctBandwidth, New System.EventArgs)
            TXT_PctIncrement_Leave(TXT_PctIncrement, New System.EventArgs)
            If CloseFormFlag = False Then Return False
            Dim ContinueRequest As Boolean = True
            With GRD_SearchOptions
                ' Column 2 of the selected row holds that row's maximum variance, and the row
                ' number is reported as the section count. For example, row 4 showing 3.2 against
                ' a user maximum of 2.5 triggers the warning.
                If CSingle(.TextMatrix(.Row, 2)) > CSingle(TXT_MaxError_User.Text) Then

                    Dim MsgString As New Text.StringBuilder
                    MsgString.Append("Using ").Append(.Row).AppendLine(" sections in the controlling pipes results in a maximum")
                    MsgString.AppendLine("variance that exceeds the Maximum Allowable variance specified in your search settings.")
                    MsgString.AppendLine()
                    MsgString.Append("Maximum Allowable Variance:  ").Append(TXT_MaxError_User.Text).AppendLine(" %")
                    MsgString.Append("Maximum Variance Selected:  ").Append(.TextMatrix(.Row, 2)).AppendLine(" %")
                    MsgString.AppendLine()
                    MsgString.AppendLine("Do you wish to use this selection anyway?")
                    Dim outcome = ShowMessage(MsgString, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, , MessageBoxDefaultButton.Button2, Nothing)

                    ' On No, the advanced settings are shown if hidden and closing is cancelled.
                    If outcome = DialogResult.No Then
                        If FRM_AdvancedSettings.Visible = False Then BTN_ShowHideSettings_Click(BTN_ShowHideSettings, New System.EventArgs)
                        Return False
                    End If

                End If
            End With
            Transfer_Sectioning_Data(False)

            ' Sectioning counts as complete only if every pipe has sections and both the selected
            ' time step and the section count are nonzero.
            If AllPipesHaveSections() = False Then ContinueRequest = False
            If CSingle(TimeStepSelected) = 0 Then ContinueRequest = False
            If CSingle(NumberOfSectionsSelected) = 0 Then ContinueRequest = False

            FORMMDI(enumReset.Sect_Status) = ContinueRequest

            If TransientData_.Status(AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP) = AnalysisSetup.Status.Defined Then
                With TransientControl
                    If SectioningData.TimeStep > 0 Then
                        ' Steps are the rounded run length over the time step: a run from 0 to 10
                        ' s with a 0.004 s step gives 2500. Output sections are then set up again
                        ' per pipe.
                        .TotalTimeSteps = NearLong((.StopTimeSeconds - .StartTimeSeconds) / SectioningData.TimeStep)
                        For i = 1 To MaxPipeIndex
                            PipeObj(i).SetupTransOutSections()
                        Next i
                    Else
                        .TotalTimeSteps = 0
                    End If
                End With
            End If
            ' With solution grid type 1, a frequency of 1 is raised to 2.
            If SectioningData.SolutionGridType = 1 And TransientControl.Frequency = 1 Then
                TransientControl.Frequency = 2
            End If
            ' The panel's copy takes the step count and frequency back to the setup's working data.
            TransientData_.SyncInternalData()

            ' The preference is written only when it differs from its value when the panel opened.
            If ShowSectioningDetailsOrig <> GeneralPref.ShowSectioningDetails Then
                Write_INI_ShowSectioningDetails()
            End If
            ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput

            If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
                Dim bApplyFF As Boolean = True
                ' Under PFA access, the junction chosen as the pulse location receives the forcing
                ' function.
                Dim iJctIndex = JctIndexFromTag(PFAParameters.PFAPulseLocationTag)
                Dim JctDisLoc = JctObj(iJctIndex).NumberAndName(True, 1, False)

                If JctObj(iJctIndex).JctType = enumJunctionType.PUMP Then
                    If JctObj(iJctIndex).JPump.PD_FlowrateType <> enumDynPumpBndryType.Steady Then
                        bApplyFF = False
                        Dim MsgString = "The forcing function can only be placed on a Steady Flow Rate pump. Please set pump " + JctDisLoc & " to be Steady in the Pump Properties Window."
                        ShowMessage(MsgString, MessageBoxButtons.OK, MessageBoxIcon.Error, Me, , MessageBoxDefaultButton.Button1, Nothing)

                    End If
                End If
                ' The forcing function is applied only with positive time steps, sectioning rows
                ' beyond the header, a steady pump or non-pump junction, and defined pulse
                ' start-time units.
                If TransientControl.TotalTimeSteps > 0 Then
                    If GRD_Sectioning.Rows > 1 Then
                        If bApplyFF AndAlso UnitsExist(PFAParameters.PFAPulseStartTimeUnits) Then

                            ApplyForcingFunction()

                            If ShowForcingFunctionApplicationMessage Then
                                ShowMessage("The PFA Module has placed the forcing function onto the junction you selected (" & JctDisLoc & ") as transient data.", MessageBoxButtons.OK, MessageBoxIcon.Information, Me, , MessageBoxDefaultButton.Button1, Nothing)
                            End If

                        End If

                    Else
                        bApplyFF = False
                    End If
                Else
                    bApplyFF = False
                End If

            End If

            UpdateWorkspaceLabels(0)
            Return True

        Catch ex As Exception
            ' Any exception is reported to the user, and the function falls through to return
            ' False.
            ShowMessage(ex, Nothing, "")
        End Try
        Return False
    End Function



End Class
