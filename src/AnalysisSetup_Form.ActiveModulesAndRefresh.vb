' Keeps the analysis setup accordion in step with the enabled modules and with data edited in the
' section user control shown in PNL_SectionUCSpace. ActiveModulesChanged rebuilds the Modules list
' from either the working analysis data or the shown modules control. It flags Undefined sections
' for highlighting, toggles SSL fluid corrections on an SSL transition, then refilters and
' restatuses every group and section before starting the highlight timer. A refresh timer copies
' the shown control's data into the setup data while auto transfer is on, then refreshes that
' section and the sections whose status depends on it. Mouse handlers on the accordion and footer
' maintain the MouseOverPanelUC flag that gates that timer, and a context menu handler applies or
' resets "same as parent" settings.
Imports CodeBase.GlobalFunctions
Imports CodeBase.GlobalDeclarations
Imports CodeBase.frmMain
Imports CodeBase.AnalysisSetup
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Navigation
Imports DevExpress.Charts.Native
Imports DevExpress.XtraEditors

Partial Public Class AnalysisSetup_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds Modules from scratch on every call. When UseWorkingData is False, the first control
    ''' in PNL_SectionUCSpace is converted to AS_ModulesUC, so it must be the modules control or the
    ''' implicit conversion throws.
    ''' </summary>
    Friend Sub ActiveModulesChanged(UseWorkingData As Boolean)

        ' Captured before Modules is cleared so that the SSL on/off transition can be detected
        ' after the list is rebuilt.
        Dim HadSSL As Boolean = Modules.Contains(ModuleEnum.SSL)
        Modules.Clear()

        Dim ThisData As ModulesData
        If UseWorkingData Then
            ThisData = WorkingAnalysisData.ModulesData
        Else
            Dim MODULESUC As AS_ModulesUC = PNL_SectionUCSpace.Controls(0)
            ThisData = MODULESUC.ModulesData
        End If

        With ThisData
            If .GSC_ON Then Modules.Add(ModuleEnum.GSC)
            ' SSL counts as active only when it is on and in settling mode. With SSL_ON set but
            ' another SSLMode, it is left out and is treated as absent by the corrections toggle
            ' below.
            If .SSL_ON AndAlso .SSLMode = slurrymodulesAccessEnum.slurrymodulesSettling Then Modules.Add(ModuleEnum.SSL)
            If .XTS_ON Then Modules.Add(ModuleEnum.XTS)
            If .ANS_ON Then Modules.Add(ModuleEnum.ANS)
            If .PFA_ON Then Modules.Add(ModuleEnum.PFA)

        End With

        ' Walks every Section enum value, skipping the ones IsAnalysisSetupSectionValidForApp
        ' rejects for this application.
        For Each aSec As AnalysisSetup.Section In [Enum].GetValues(GetType(AnalysisSetup.Section))

            If IsAnalysisSetupSectionValidForApp(aSec) Then

                ' Only sections whose working status is Undefined are flagged. Their parent group
                ' is expanded first so the highlighted element is visible.
                If WorkingAnalysisData.Status(aSec) = AnalysisSetup.Status.Undefined Then
                    Dim ThisElement = GetAccordionElementCorrespondingToSection(aSec)

                    ThisElement.OwnerElement.Expanded = True

                    ' AlreadyHighlighted keeps a section from being flagged twice. Ascending and
                    ' NumTicksElapsed are single fields, not kept per element, so flagging any new
                    ' section resets the animation counters shared by all highlighted ones.
                    If Not AlreadyHighlighted(ThisElement) Then
                        Ascending = True
                        NumTicksElapsed = 0
                        HighlightSection(ThisElement) = True
                        AlreadyHighlighted(ThisElement) = True
                    End If
                End If

            End If

        Next

        ' Corrections change only on a transition. If HadSSL is False and settling SSL is now in
        ' Modules, they are switched on; if HadSSL is True and it is gone, they are switched off.
        ' An unchanged SSL state leaves the fluid data alone.
        If Not HadSSL And Modules.Contains(ModuleEnum.SSL) Then
            WorkingAnalysisData.FluidData.SetCorrectionsForSSL(True)
        ElseIf HadSSL And Not Modules.Contains(ModuleEnum.SSL) Then
            WorkingAnalysisData.FluidData.SetCorrectionsForSSL(False)
        End If


        ' Filtering runs before the status pass so that every group and each of its sections is
        ' restatused against the current module set.
        FilterAccordionToApplication()
        For Each aGroup As AccordionControlElement In AccordionControl.Elements

            UpdateGroupStatus(aGroup)

            For Each aSection As AccordionControlElement In aGroup.Elements
                UpdateSectionStatus(aSection)
            Next

        Next

        ' Started only after the highlight flags above are set, so the timer sees the newly
        ' flagged sections.
        TIM_Highlight.Start()
    End Sub

    ''' <summary>
    ''' Changes the working data only when GSC is enabled, and then always sets GSCMode to
    ''' gscAccessUse, whatever the mode was before.
    ''' </summary>
    Friend Sub SetGSCFromIgnoreToUse()

        Dim ThisData = WorkingAnalysisData.ModulesData

        If ThisData.GSC_ON Then
            ThisData.GSCMode = gscAccessEnum.gscAccessUse
        End If


    End Sub

    ''' <summary>
    ''' Maps a section to its caption text. Values without a Case fall to "MISSING_SEC".
    ''' HeatTransfer and MultipleFluids have overlapping captions.
    ''' </summary>
    Private Function GetAnalysisSetupSectionText(Section As AnalysisSetup.Section) As String

        Select Case Section
            Case AnalysisSetup.Section.Modules : Return "Modules"
            Case AnalysisSetup.Section.Fluid : Return "Fluid"
            Case AnalysisSetup.Section.ViscosityModel : Return "Viscosity Model"
            Case AnalysisSetup.Section.HeatTransfer : Return "Heat Transfer/Variable Fluids"
            Case AnalysisSetup.Section.MultipleFluids : Return "Variable Fluids"
            Case AnalysisSetup.Section.LaminarNonNewtonianCorrections : Return "Laminar and Non-Newtonian Corrections"
            Case AnalysisSetup.Section.SSL_SlurryModel : Return "Slurry Model"
            Case AnalysisSetup.Section.SSL_CarrierFluid : Return "Carrier Fluid"
            Case AnalysisSetup.Section.SSL_SolidsDefinition : Return "Solids Definition"
            Case AnalysisSetup.Section.SSL_SlurryDefinition : Return "Slurry Definition"
            Case AnalysisSetup.Section.PipesJunctions : Return "Pipes and Junctions"
            Case AnalysisSetup.Section.PipeSectioning : Return "Pipe Sectioning"
            Case AnalysisSetup.Section.OutputStations : Return "Output Pipe Stations"
            Case AnalysisSetup.Section.OutputJunctions : Return "Output Junctions"
            Case AnalysisSetup.Section.SimulationDuration : Return "Simulation Mode/Duration"
            Case AnalysisSetup.Section.Cavitation : Return "Transient Cavitation"
            Case AnalysisSetup.Section.TransientFriction : Return "Transient Friction"
            Case AnalysisSetup.Section.TransientCheckpoint : Return "Transient Checkpoints"
            Case AnalysisSetup.Section.PFA_PulseSetup : Return "Pulse Setup"
            Case AnalysisSetup.Section.PFA_PDPumpSettings : Return "PD Pump Settings"
            Case AnalysisSetup.Section.GSC_Variables : Return "Variables"
            Case AnalysisSetup.Section.GSC_Goals : Return "Goals"
            Case AnalysisSetup.Section.GSC_NumericalControls : Return "Numerical Controls"
            Case AnalysisSetup.Section.Forces : Return "Forces"
            Case AnalysisSetup.Section.SolutionMethod : Return "Solution Method"
            Case AnalysisSetup.Section.Tolerance : Return "Tolerance"
            Case AnalysisSetup.Section.Iterations : Return "Iterations"
            Case AnalysisSetup.Section.PressureTemperatureLimits : Return "Pressure and Temperature Solver Limits"
            Case AnalysisSetup.Section.TransientSolverInitiation : Return "Transient Solver Initialization"
            Case AnalysisSetup.Section.EnvironmentalProperties : Return "Environmental Properties"
            Case AnalysisSetup.Section.CostSettings : Return "Cost Settings"
            Case AnalysisSetup.Section.SizingSummary : Return "Sizing Summary"
            Case AnalysisSetup.Section.NFPA : Return "NFPA"
            Case AnalysisSetup.Section.ArtificialTransientDetection : Return "Artificial Transient Detection"
            Case AnalysisSetup.Section.Threading : Return "Threading"
            Case AnalysisSetup.Section.HeatTransferSectioning : Return "Heat Transfer Sectioning"
            Case AnalysisSetup.Section.AdvancedParameters : Return "Advanced Parameters"
            Case AnalysisSetup.Section.TransientSolverAdvancedParameters : Return "Transient Solver Advanced Parameters"
            Case Else : Return "MISSING_SEC"
        End Select

    End Function


    ''' <summary>
    ''' Maps a section to its designer accordion element. There is no Case Else, so an unlisted
    ''' section returns Nothing. Callers dereference the result (ActiveModulesChanged reads
    ''' OwnerElement), so every section valid for the app needs an entry here.
    ''' </summary>
    Private Function GetAccordionElementCorrespondingToSection(Section As AnalysisSetup.Section) As DevExpress.XtraBars.Navigation.AccordionControlElement

        Select Case Section
            Case AnalysisSetup.Section.Modules : Return ACC_Modules
            Case AnalysisSetup.Section.Fluid : Return ACC_Fluid
            Case AnalysisSetup.Section.ViscosityModel : Return ACC_Viscosity
            Case AnalysisSetup.Section.HeatTransfer : Return ACC_HeatTransfer
            Case AnalysisSetup.Section.MultipleFluids : Return ACC_MultiFluid
            Case AnalysisSetup.Section.LaminarNonNewtonianCorrections : Return ACC_LaminarCorrections
            Case AnalysisSetup.Section.SSL_SlurryModel : Return ACC_SlurryModel
            Case AnalysisSetup.Section.SSL_CarrierFluid : Return ACC_SlurryCarrier
            Case AnalysisSetup.Section.SSL_SolidsDefinition : Return ACC_SlurrySolids
            Case AnalysisSetup.Section.SSL_SlurryDefinition : Return ACC_SlurryDefinition
            Case AnalysisSetup.Section.PipesJunctions : Return ACC_PipeJcts
            Case AnalysisSetup.Section.PipeSectioning : Return ACC_Sectioning
            Case AnalysisSetup.Section.OutputStations : Return ACC_OutputStations
            Case AnalysisSetup.Section.OutputJunctions : Return ACC_OutputJcts
            Case AnalysisSetup.Section.SimulationDuration : Return ACC_TransientDuration
            Case AnalysisSetup.Section.Cavitation : Return ACC_Cavitation
            Case AnalysisSetup.Section.TransientFriction : Return ACC_TransientFriction
            Case AnalysisSetup.Section.TransientCheckpoint : Return ACC_TransientCheckpoint
            Case AnalysisSetup.Section.PFA_PulseSetup : Return ACC_PFA
            Case AnalysisSetup.Section.PFA_PDPumpSettings : Return ACC_PDSettings
            Case AnalysisSetup.Section.GSC_Variables : Return ACC_GSCVars
            Case AnalysisSetup.Section.GSC_Goals : Return ACC_GSCGoals
            Case AnalysisSetup.Section.GSC_NumericalControls : Return ACC_GSCNumericalCtrls
            Case AnalysisSetup.Section.Forces : Return ACC_Forces
            Case AnalysisSetup.Section.SolutionMethod : Return ACC_SolutionMethod
            Case AnalysisSetup.Section.Tolerance : Return ACC_Tolerance
            Case AnalysisSetup.Section.Iterations : Return ACC_Iterations
            Case AnalysisSetup.Section.PressureTemperatureLimits : Return ACC_PressureTemperatureLimits
            Case AnalysisSetup.Section.TransientSolverInitiation : Return ACC_TransientInitiation
            Case AnalysisSetup.Section.EnvironmentalProperties : Return ACC_EnvironmentalProps
            Case AnalysisSetup.Section.CostSettings : Return ACC_Cost
            Case AnalysisSetup.Section.SizingSummary : Return ACC_SizingSummary
            Case AnalysisSetup.Section.NFPA : Return ACC_NFPA
            Case AnalysisSetup.Section.ArtificialTransientDetection : Return ACC_ArtificialTransient
            Case AnalysisSetup.Section.Threading : Return ACC_Threading
            Case AnalysisSetup.Section.HeatTransferSectioning : Return ACC_HeatTransferSectioning
            Case AnalysisSetup.Section.AdvancedParameters : Return ACC_AdvancedParams
            Case AnalysisSetup.Section.TransientSolverAdvancedParameters : Return ACC_TransientAdvancedParams
        End Select
    End Function

    ''' <summary>
    ''' Periodic auto transfer. It bails out silently in several cases (pointer not over the panel,
    ''' excluded section, open combobox dropdown, modal owned form) and only updates statuses after
    ''' a successful transfer.
    ''' </summary>
    Private Sub TIM_RefreshStatus_Tick(sender As Object, e As EventArgs) Handles TIM_RefreshStatus.Tick
        ' MouseOverPanelUC is True only after the pointer has left the accordion or footer, so no
        ' transfer happens while the user is navigating or using footer buttons.
        If Not MouseOverPanelUC Then Exit Sub
        ' With auto transfer off, the timer stops itself instead of skipping just this tick.
        If Not TOG_AutoTransfer.IsOn Then
            TIM_RefreshStatus.Stop()
        Else
            ' AccordionControl.Tag holds the currently selected element, and that element's Tag
            ' holds its AnalysisSetup.Section value. The comparisons below rely on this.
            Dim CurrentElem As AccordionControlElement = AccordionControl.Tag

            ' Pipes/junctions and sizing summary are never auto transferred by this timer.
            If CurrentElem.Tag = AnalysisSetup.Section.PipesJunctions Or CurrentElem.Tag = AnalysisSetup.Section.SizingSummary Then Exit Sub

            Dim ThisUC As UserControl = PNL_SectionUCSpace.Controls(0)
            If ThisUC IsNot Nothing Then
                'don't run auto transfer if ctrls are dropped down
                If AnyComboboxDroppedDown(ThisUC) Then Exit Sub
            End If

            ' Any modal dialog owned by this form suspends transfer for this tick.
            For Each aFrm As Form In Me.OwnedForms
                If aFrm.Modal Then Exit Sub
            Next

            If TransferDataFromUCToAnalysisSetupData(CurrentElem, True) Then

                UpdateSectionStatus(CurrentElem)

                UpdateGroupStatus(CurrentElem.OwnerElement)

                ' The pending-changes marker is refreshed for the section just transferred,
                ' alongside its status and its group's status.
                UpdateSectionPendingChangesAsterisk(CurrentElem.Tag, False)

                ' Dependent sections are refreshed per edited section. Fluid affects
                ' pipes/junctions, viscosity and heat transfer. The two slurry sections affect
                ' each other. Heat transfer affects tolerance and viscosity, and viscosity affects
                ' laminar corrections. Sectioning and duration affect each other, and each GSC
                ' section affects the other GSC sections.
                If CurrentElem.Tag = AnalysisSetup.Section.Fluid Then
                    UpdateSectionStatus(ACC_PipeJcts)
                    UpdateGroupStatus(ACC_PipeJcts.OwnerElement)
                    UpdateSectionPendingChangesAsterisk(ACC_PipeJcts.Tag, False)

                    UpdateSectionStatus(ACC_Viscosity)
                    UpdateGroupStatus(ACC_Viscosity.OwnerElement)
                    UpdateSectionPendingChangesAsterisk(ACC_Viscosity.Tag, False)

                    UpdateSectionStatus(ACC_HeatTransfer)
                    UpdateGroupStatus(ACC_HeatTransfer.OwnerElement)
                    UpdateSectionPendingChangesAsterisk(ACC_HeatTransfer.Tag, False)

                ElseIf CurrentElem.Tag = AnalysisSetup.Section.SSL_SlurryDefinition Then
                    UpdateSectionStatus(ACC_SlurrySolids)
                    UpdateGroupStatus(ACC_SlurrySolids.OwnerElement)
                    UpdateSectionPendingChangesAsterisk(ACC_SlurrySolids.Tag, False)
                ElseIf CurrentElem.Tag = AnalysisSetup.Section.SSL_SolidsDefinition Then
                    UpdateSectionStatus(ACC_SlurryDefinition)
                    UpdateGroupStatus(ACC_SlurryDefinition.OwnerElement)
                    UpdateSectionPendingChangesAsterisk(ACC_SlurryDefinition.Tag, False)

                ElseIf CurrentElem.Tag = AnalysisSetup.Section.HeatTransfer Then
                    UpdateSectionStatus(ACC_Tolerance)
                    UpdateGroupStatus(ACC_Tolerance.OwnerElement)
                    UpdateSectionPendingChangesAsterisk(ACC_Tolerance.Tag, False)

                    UpdateSectionStatus(ACC_Viscosity)
                    UpdateGroupStatus(ACC_Viscosity.OwnerElement)
                    UpdateSectionPendingChangesAsterisk(ACC_Viscosity.Tag, False)


                ElseIf CurrentElem.Tag = AnalysisSetup.Section.ViscosityModel Then
                    UpdateSectionStatus(ACC_LaminarCorrections)
                    UpdateGroupStatus(ACC_LaminarCorrections.OwnerElement)
                    UpdateSectionPendingChangesAsterisk(ACC_LaminarCorrections.Tag, False)

                ElseIf CurrentElem.Tag = AnalysisSetup.Section.PipeSectioning Then
                    UpdateSectionStatus(ACC_TransientDuration)
                    UpdateGroupStatus(ACC_TransientDuration.OwnerElement)
                    UpdateSectionPendingChangesAsterisk(ACC_TransientDuration.Tag, False)
                ElseIf CurrentElem.Tag = AnalysisSetup.Section.Modules Then
                    ' After a modules change, the fluid's internal data is synced before the fluid
                    ' and heat transfer statuses are recomputed. Fluid's group status is not
                    ' refreshed in this branch.
                    WorkingAnalysisData.FluidData.SyncInternalData()

                    UpdateSectionStatus(ACC_Fluid)
                    UpdateSectionPendingChangesAsterisk(AnalysisSetup.Section.Fluid, False)

                    UpdateSectionStatus(ACC_HeatTransfer)
                    UpdateGroupStatus(ACC_HeatTransfer.OwnerElement)
                    UpdateSectionPendingChangesAsterisk(AnalysisSetup.Section.HeatTransfer, False)



                ElseIf CurrentElem.Tag = AnalysisSetup.Section.GSC_Goals Then
                    UpdateSectionStatus(ACC_GSCVars)
                    UpdateGroupStatus(ACC_GSCVars.OwnerElement)
                    UpdateSectionPendingChangesAsterisk(ACC_GSCVars.Tag, False)
                ElseIf CurrentElem.Tag = AnalysisSetup.Section.GSC_Variables Then
                    UpdateSectionStatus(ACC_GSCGoals)
                    UpdateGroupStatus(ACC_GSCGoals.OwnerElement)
                    UpdateSectionPendingChangesAsterisk(ACC_GSCGoals.Tag, False)
                ElseIf CurrentElem.Tag = AnalysisSetup.Section.GSC_NumericalControls Then
                    UpdateSectionStatus(ACC_GSCVars)
                    UpdateGroupStatus(ACC_GSCVars.OwnerElement)
                    UpdateSectionPendingChangesAsterisk(ACC_GSCVars.Tag, False)

                    UpdateSectionStatus(ACC_GSCGoals)
                    UpdateGroupStatus(ACC_GSCGoals.OwnerElement)
                    UpdateSectionPendingChangesAsterisk(ACC_GSCGoals.Tag, False)

                ElseIf CurrentElem.Tag = AnalysisSetup.Section.SimulationDuration Then
                    UpdateSectionStatus(ACC_Sectioning)
                    UpdateGroupStatus(ACC_Sectioning.OwnerElement)
                    UpdateSectionPendingChangesAsterisk(ACC_Sectioning.Tag, False)
                ElseIf CurrentElem.Tag = AnalysisSetup.Section.PFA_PulseSetup Then
                    ' A pulse setup change can alter which sections apply, so the accordion is
                    ' refiltered instead of single sections being refreshed.
                    FilterAccordionToApplication()
                End If


                ' Pipe sectioning and its group are refreshed after every successful transfer,
                ' whichever section was edited.
                UpdateSectionStatus(ACC_Sectioning)
                UpdateGroupStatus(ACC_Sectioning.OwnerElement)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Depth-first search: each child's descendants are checked before the child itself, and the
    ''' first open dropdown found returns True. Only controls of the Windows Forms ComboBox type are
    ''' detected. A Nothing parent, or a tree with no open dropdown, gives False.
    ''' </summary>
    Private Function AnyComboboxDroppedDown(Parent As Control) As Boolean
        If Parent IsNot Nothing Then
            For Each ChildCtrl As Control In Parent.Controls
                If AnyComboboxDroppedDown(ChildCtrl) Then Return True

                If TypeOf ChildCtrl Is ComboBox Then
                    If CType(ChildCtrl, ComboBox).DroppedDown Then Return True
                End If
            Next
        End If

        Return False
    End Function

    ''' <summary>
    ''' The flag is set inversely: entering the accordion or footer sets it False, and leaving them
    ''' sets it True. It therefore means the pointer is outside those areas, which the refresh timer
    ''' treats as being over the section panel.
    ''' </summary>
    Private Sub AccordionControl_MouseEnter(sender As Object, e As EventArgs)
        MouseOverPanelUC = False
    End Sub

    Private Sub AccordionControl_MouseLeave(sender As Object, e As EventArgs)
        MouseOverPanelUC = True
    End Sub

    Private Sub PNL_Footer_MouseEnter(sender As Object, e As EventArgs)
        MouseOverPanelUC = False
    End Sub

    Private Sub PNL_Footer_MouseLeave(sender As Object, e As EventArgs)
        MouseOverPanelUC = True
    End Sub


    Private Sub CHK_AdvancedOptions_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_AdvancedOptions.CheckedChanged


    End Sub

    ''' <summary>
    ''' The clicked item's Tag selects the action. -999 does nothing and returns before Close, so
    ''' the menu stays open. -1 clears same-as-parent for every group. Otherwise the Tag is a Group
    ''' when the caption is "All", and a Section for any other caption.
    ''' </summary>
    Private Sub mSameAsParent_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles mSameAsParent.ItemClicked

        If e.ClickedItem.Tag = -999 Then Exit Sub
        If e.ClickedItem.Tag = -1 Then
            For Each aGroup As AnalysisSetup.Group In [Enum].GetValues(GetType(AnalysisSetup.Group))
                SetSameAsParent(aGroup, False)
            Next

            ' AccordionControl.Tag.tag is resolved late bound to the selected element's section,
            ' as in the refresh timer.
            UpdateSectionPendingChangesAsterisk(AccordionControl.Tag.tag, False)


            ' After the group-wide reset, every group and section is restatused, because any of
            ' them may have been affected.
            For Each aGroup As AccordionControlElement In AccordionControl.Elements

                UpdateGroupStatus(aGroup)

                For Each aSection As AccordionControlElement In aGroup.Elements
                    UpdateSectionStatus(aSection)
                Next

            Next

            ' The current section's control is reloaded so it shows the values left after the
            ' reset rather than the stale ones.
            LoadSectionUC(AccordionControl.Tag.tag)

        Else

            If e.ClickedItem.Text = "All" Then
                ' The Tag value is converted implicitly to Group here and to Section in the other
                ' branch, so menu items must carry the matching enum value.
                Dim ThisGroup As AnalysisSetup.Group = e.ClickedItem.Tag
                SetSameAsParent(ThisGroup, True)
            Else

                Dim ThisSection As AnalysisSetup.Section = e.ClickedItem.Tag
                SetSameAsParent(ThisSection)
            End If
        End If

        ' Reached for every Tag except -999.
        mSameAsParent.Close()
    End Sub

End Class
