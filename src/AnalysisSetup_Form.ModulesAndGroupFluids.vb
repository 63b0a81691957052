' Part of the analysis setup form that handles module deactivation, context help, the status
' refresh timer, output size estimates and a blinking highlight of accordion sections.
' AccordionControl.Tag holds the currently selected accordion element, and that element's own Tag
' holds its AnalysisSetup.Section value; the help button, the section status update and the file
' size estimate all read this shared state. ModulesConfirmation compares InitialAnalysisData with
' WorkingAnalysisData to find modules that lose their checked-out token, and asks the user before
' going on. If any module settings changed, it then rebuilds the current scenario's output. Two
' timers drive periodic work: the auto transfer toggle starts and stops the status refresh timer,
' and the highlight timer recolors the flagged sections until it ends the highlight itself.
Partial Public Class AnalysisSetup_Form
    Inherits System.Windows.Forms.Form

    Private Enum ModuleEnum
        GSC
        XTS
        ANS
        PFA
        SSL
    End Enum

    Private Enum application
        Fathom
        Arrow
        Impulse
        xStream
        Everything
    End Enum

    ''' <summary>
    ''' Holds one group's fluid settings: the group index, a fluid type code, the fluid name, and a
    ''' pressure and a temperature, each paired with a string naming the units its number is in.
    ''' </summary>
    Friend Class GroupFluidData
        Friend GroupIndex As Integer
        Friend FluidType As Integer

        Friend FluidName As String

        Friend FluidPressure As Single
        Friend FluidPressureUnits As String

        Friend FluidTemperature As Single
        Friend FluidTemperatureUnits As String
        Friend Sub CopyFluidDataFrom(ByVal GroupIndexIn As Integer)
            With WkspGroups(GroupIndexIn)
            End With

        End Sub
    End Class


    Private Sub BTN_Help_Click(sender As Object, e As EventArgs) Handles BTN_Help.Click
        ' Both Tag reads are late bound on Object, so an unset AccordionControl.Tag raises an
        ' error here instead of reaching the Case Else branch.
        Dim NewSection As Object = AccordionControl.Tag.Tag
        Select Case NewSection
            Case AnalysisSetup.Section.Modules
                HelpSource.AFTHelp(HelpSource.HelpEnum.Module_Overview).OpenHelpFile()
            Case AnalysisSetup.Section.Fluid
                HelpSource.AFTHelp(HelpSource.HelpEnum.System_Properties).OpenHelpFile()
            Case AnalysisSetup.Section.ViscosityModel
                HelpSource.AFTHelp(HelpSource.HelpEnum.Viscosity_Model_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.HeatTransfer
                HelpSource.AFTHelp(HelpSource.HelpEnum.Heat_Transfer_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.MultipleFluids
                HelpSource.AFTHelp(HelpSource.HelpEnum.Multiple_Fluids).OpenHelpFile()
            Case AnalysisSetup.Section.LaminarNonNewtonianCorrections
                HelpSource.AFTHelp(HelpSource.HelpEnum.System_Properties_ATKF_Info).OpenHelpFile()
            Case AnalysisSetup.Section.SSL_CarrierFluid
                HelpSource.AFTHelp(HelpSource.HelpEnum.Carrier_Fluid_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.SSL_SlurryDefinition
                HelpSource.AFTHelp(HelpSource.HelpEnum.Slurry_Definition_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.SSL_SlurryModel
                HelpSource.AFTHelp(HelpSource.HelpEnum.Slurry_Model_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.SSL_SolidsDefinition
                HelpSource.AFTHelp(HelpSource.HelpEnum.Solids_Definition_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.PipesJunctions
                HelpSource.AFTHelp(HelpSource.HelpEnum.Pipes_and_Junctions_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.PipeSectioning
                HelpSource.AFTHelp(HelpSource.HelpEnum.Section_Pipes).OpenHelpFile()
            Case AnalysisSetup.Section.OutputStations
                HelpSource.AFTHelp(HelpSource.HelpEnum.Output_Stations_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.OutputJunctions
                HelpSource.AFTHelp(HelpSource.HelpEnum.Output_Junctions_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.SimulationDuration
                HelpSource.AFTHelp(HelpSource.HelpEnum.Simulation_Duration_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.Cavitation
                HelpSource.AFTHelp(HelpSource.HelpEnum.Cavitation_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.TransientFriction
                HelpSource.AFTHelp(HelpSource.HelpEnum.Transient_Friction_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.TransientCheckpoint
                HelpSource.AFTHelp(HelpSource.HelpEnum.TransientCheckpoint).OpenHelpFile()
            Case AnalysisSetup.Section.PFA_PulseSetup
                HelpSource.AFTHelp(HelpSource.HelpEnum.Pulsation_Setup_Window).OpenHelpFile()
            Case AnalysisSetup.Section.PFA_PDPumpSettings
                HelpSource.AFTHelp(HelpSource.HelpEnum.PD_Pump_Settings_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.GSC_Goals
                HelpSource.AFTHelp(HelpSource.HelpEnum.Goals_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.GSC_Variables
                HelpSource.AFTHelp(HelpSource.HelpEnum.Variables_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.GSC_NumericalControls
                HelpSource.AFTHelp(HelpSource.HelpEnum.Numerical_Controls_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.Forces
                HelpSource.AFTHelp(HelpSource.HelpEnum.Defining_Force_Sets).OpenHelpFile()
            Case AnalysisSetup.Section.SolutionMethod
                HelpSource.AFTHelp(HelpSource.HelpEnum.Solution_Control).OpenHelpFile()
            Case AnalysisSetup.Section.Tolerance
                HelpSource.AFTHelp(HelpSource.HelpEnum.Tolerance_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.Iterations
                HelpSource.AFTHelp(HelpSource.HelpEnum.Iterations_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.PressureTemperatureLimits
                HelpSource.AFTHelp(HelpSource.HelpEnum.Pressure_Temperature_Limits_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.TransientSolverInitiation
                HelpSource.AFTHelp(HelpSource.HelpEnum.MOC_Steady_Solution).OpenHelpFile()
            Case AnalysisSetup.Section.EnvironmentalProperties
                HelpSource.AFTHelp(HelpSource.HelpEnum.Environmental_Properties).OpenHelpFile()
            Case AnalysisSetup.Section.CostSettings
                HelpSource.AFTHelp(HelpSource.HelpEnum.Cost_Settings_Window).OpenHelpFile()
            Case AnalysisSetup.Section.SizingSummary
                HelpSource.AFTHelp(HelpSource.HelpEnum.Sizing_Summary_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.NFPA
                HelpSource.AFTHelp(HelpSource.HelpEnum.UserOptions_NFPA).OpenHelpFile()
            Case AnalysisSetup.Section.ArtificialTransientDetection
                HelpSource.AFTHelp(HelpSource.HelpEnum.Artificial_Transient_Detection_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.Threading
                HelpSource.AFTHelp(HelpSource.HelpEnum.Threading_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.HeatTransferSectioning
                HelpSource.AFTHelp(HelpSource.HelpEnum.Heat_Transfer_Sectioning_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.AdvancedParameters
                HelpSource.AFTHelp(HelpSource.HelpEnum.Advanced_Parameters_Panel).OpenHelpFile()
            Case AnalysisSetup.Section.TransientSolverAdvancedParameters
                HelpSource.AFTHelp(HelpSource.HelpEnum.Advanced_Transient_Parametrs).OpenHelpFile()
            ' Any section value without its own branch opens the general analysis setup topic.
            Case Else
                HelpSource.AFTHelp(HelpSource.HelpEnum.Analysis_Setup_Overview).OpenHelpFile()
        End Select
    End Sub

    ''' <summary>
    ''' Turning auto transfer off stops the status refresh timer, and turning it on starts it again,
    ''' so refreshes only run while the toggle is on.
    ''' </summary>
    Private Sub TOG_ShowColors_Toggled(sender As Object, e As EventArgs) Handles TOG_AutoTransfer.Toggled
        If TOG_AutoTransfer.IsOn = False Then
            TIM_RefreshStatus.Stop()
        Else
            TIM_RefreshStatus.Start()
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when the user answers No to the deactivation prompt; every other path
    ''' returns True. Only the SSL and PFA tokens are checked, and a warning is raised only when the
    ''' initial data had the token checked out and the working data no longer does. For example, if
    ''' initial PFAToken is checked out and working PFAToken is not, the prompt lists PFA; if both
    ''' are checked out, nothing is listed.
    ''' </summary>
    Private Function ModulesConfirmation() As Boolean

        Dim DisplayList As New Text.StringBuilder
        ' When EXE_Mode is set, a runtime error anywhere below is skipped and execution carries on
        ' with the next statement.
        If EXE_Mode Then On Error Resume Next

        If InitialAnalysisData.ModulesData.SSLToken = copyproStateEnum.copyproStateCheckedOut And WorkingAnalysisData.ModulesData.SSLToken <> copyproStateEnum.copyproStateCheckedOut Then
            DisplayList.AppendLine(LanguageObj.GetLangString(LangGroupEnum.langgroupRIGHTS_MANAGEMENT, "SSL"))
        End If

        If InitialAnalysisData.ModulesData.PFAToken = copyproStateEnum.copyproStateCheckedOut And WorkingAnalysisData.ModulesData.PFAToken <> copyproStateEnum.copyproStateCheckedOut Then
            DisplayList.AppendLine(LanguageObj.GetLangString(LangGroupEnum.langgroupRIGHTS_MANAGEMENT, "PFA"))
        End If

        ' An empty builder means no module lost its token, so no prompt is shown and the function
        ' goes straight to the change check below.
        If Not String.IsNullOrEmpty(DisplayList.ToString) Then
            Dim Response As Integer
            ' With both maximum pipe and junction indexes at zero, the short prompt without the
            ' data loss warning is shown and Yes is the default button. Otherwise the longer
            ' warning is shown and No is the default.
            If MaxPipeIndex = 0 And MaxJctIndex = 0 Then
                ' The module list is saved before Clear so it can be put back below the heading
                ' line.
                Dim List As String = DisplayList.ToString
                DisplayList.Clear()
                DisplayList.AppendLine(LanguageObj.GetLangString(LangGroupEnum.langgroupRIGHTS_MANAGEMENT, "The following modules were in use and now are being deactivated:"))
                DisplayList.AppendLine()
                DisplayList.AppendLine(List)
                DisplayList.AppendLine(LanguageObj.GetLangString(LangGroupEnum.langgroupRIGHTS_MANAGEMENT, "Are you sure you want to deactivate these modules?"))
                Response = ShowMessage(DisplayList, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , vbDefaultButton1)
            Else
                Dim List As String = DisplayList.ToString
                DisplayList.Clear()
                DisplayList.AppendLine(LanguageObj.GetLangString(LangGroupEnum.langgroupRIGHTS_MANAGEMENT, "The following modules were in use and now are being deactivated:"))
                DisplayList.AppendLine()
                DisplayList.AppendLine(List)
                DisplayList.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupRIGHTS_MANAGEMENT, "Any data in this model (including data in other scenarios) associated with these modules may be lost if you continue."))
                DisplayList.Append(" ")
                DisplayList.AppendLine(LanguageObj.GetLangString(LangGroupEnum.langgroupRIGHTS_MANAGEMENT, "Are you sure you want to deactivate these modules and possibly lose data?"))
                DisplayList.AppendLine()
                DisplayList.AppendLine(LanguageObj.GetLangString(LangGroupEnum.langgroupRIGHTS_MANAGEMENT, "If you are not sure it is highly recommended you select 'No'."))
                Response = ShowMessage(DisplayList, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , vbDefaultButton2)
            End If


            ' Only an explicit No cancels; any other response falls through to the change check.
            If Response = vbNo Then
                Return False
            End If

        End If

        ' Any difference in module settings, whether a confirmed deactivation or a newly activated
        ' module, rebuilds the output parameter objects and then updates, refreshes and rebuilds
        ' output data for the scenario at ScenarioMgr.CurrentNumber. Unchanged settings skip this
        ' work.
        If InitialAnalysisData.ModulesData.IsEquivalentTo(WorkingAnalysisData.ModulesData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP) = False Then
            Output_Mod.SetUpOutputParamObjects()
            ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).UpdateScenario(UpdateStatus:=True, Threaded:=False)
            ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).UpdateCurrentScenarioOutputData(ForceFullBuild:=False)
            ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SendDataToReadMod(1)
            BuildOutputData(ScenarioMgr.CurrentNumber, OutputData, "")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Only an element that has an owner, meaning a section inside a group, is updated; the section
    ''' is refreshed first and then its owning group. A top-level element is left unchanged.
    ''' </summary>
    Friend Sub UpdateCurrentSectionStatus()
        Dim pCurrentElement As DevExpress.XtraBars.Navigation.AccordionControlElement = AccordionControl.Tag
        If pCurrentElement.OwnerElement IsNot Nothing Then
            UpdateSectionStatus(pCurrentElement)
            UpdateGroupStatus(pCurrentElement.OwnerElement)
        End If

    End Sub

    Private Sub RestoreGroupFluidData(GroupIndex As Integer, GroupFluid As GroupFluidData)

    End Sub

    ''' <summary>
    ''' Values in the shown user control are first written into the working data, so the estimate
    ''' reflects the user's current edits. The control is used late bound as Object. Errors from
    ''' fetching it or from the transfer are raised to the caller, because only the code after them
    ''' is inside the Try.
    ''' </summary>
    Friend Sub UpdateFileSizeEstimation()
        Dim uc As Object = PNL_SectionUCSpace.Controls.Item(0)
        TransferDataFromUCToAnalysisSetupData(AccordionControl.Tag, True)

        Try
            ' Only the transient analysis type gets a real estimate from CalcOutputFileSize. For
            ' every other type, both frames are disabled and both labels show N/A.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                Dim estimate As AnalysisSetup.DataComplete.OutputFileEstimate = WorkingAnalysisData.CalcOutputFileSize()

                uc.FRM_RunTime.Enabled = True
                uc.FRM_FileSize.Enabled = True
                uc.LBL_OutputFileSize.Text = estimate.Size
                uc.LBL_RunTime.Text = estimate.Time

            Else
                uc.FRM_RunTime.Enabled = False
                uc.FRM_FileSize.Enabled = False
                uc.LBL_OutputFileSize.Text = "N/A"
                uc.LBL_RunTime.Text = "N/A"

            End If

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Each tick advances the counter. Even counts use the Info color and odd counts use the
    ''' Control color, so ticks 1 to 7 alternate Control, Info, Control and so on, and tick 8 calls
    ''' EndHighlight instead of recoloring.
    ''' </summary>
    Private Async Sub TIM_Highlight_Tick(sender As Object, e As EventArgs)
        NumTicksElapsed += 1

        If NumTicksElapsed >= 8 Then
            EndHighlight()
            Exit Sub
        ElseIf NumTicksElapsed Mod 2 = 0 Then
            Ascending = True
        Else
            Ascending = False
        End If

        Dim NewBackColor As Color = If(Ascending, SystemColors.Info, SystemColors.Control)

        ' Only sections whose dictionary value is True are recolored; sections stored with False
        ' keep their current back color.
        For Each pSection As DevExpress.XtraBars.Navigation.AccordionControlElement In HighlightSection.Keys
            If HighlightSection.Item(pSection) Then
                pSection.Appearance.Normal.BackColor = NewBackColor
            End If
        Next
    End Sub

    ''' <summary>
    ''' Opens the same-as-parent menu in screen coordinates built from the form's position plus the
    ''' footer and button offsets. For example, with the form at Left 100 and the button at Left 50,
    ''' the menu's x is 100 + 50 + 9 = 159, and its y falls 30 pixels below the button's bottom edge
    ''' within the footer.
    ''' </summary>
    Private Sub BTN_SameAsParent_Click(sender As Object, e As EventArgs) Handles BTN_SameAsParent.Click
        Dim location As New Point(Me.Left + BTN_SameAsParent.Left + 9, Me.Top + PNL_Footer.Top + BTN_SameAsParent.Bottom + 30)
        mSameAsParent.Show(location)
    End Sub

End Class
