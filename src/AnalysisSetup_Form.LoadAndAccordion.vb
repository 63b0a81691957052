' Sets up and runs an analysis-setup dialog built on a DevExpress accordion. The load handler
' wires click handlers to the group and section elements, tags each element with its setup group
' or section value, and picks a starting section. It also records highlight state and snapshots
' the fluid-group and pipe-fluid data. AccordionControl.Tag holds the element currently shown, and
' AccordionElementClicked relies on it. That handler writes the shown user control back to the
' working data before loading the next section. Cancel, or a title-bar close that does not follow
' OK, undoes queued pipe combinations and restores the snapshots.
Imports DevExpress.XtraBars.Navigation

Partial Public Class AnalysisSetup_Form
    Inherits System.Windows.Forms.Form

    ' Keep track if each element is currently highlighted

    Private Sub AnalysisSetup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Demo type 4, a viewer build or a read-only active scenario hides OK, so the dialog can
        ' only be closed, and the read-only label takes OK's place.
        If GlobalDeclarations.DemoType = 4 Or GlobalDeclarations.ViewerVersion Or ComponentData.ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag Then
            BTN_OK.Visible = False
            BTN_Cancel.Text = "Close"
            With LBL_ReadOnly
                .Left = BTN_OK.Left - 10
                .Top = BTN_OK.Top
                .Visible = True
            End With
        End If

        ' Sets whether pressing Enter triggers OK.
        If ComponentData.GeneralPref.EnterToCloseForm Then
            AcceptButton = BTN_OK
        Else
            AcceptButton = Nothing
        End If

        ' Only the top-level groups and their direct children are walked. Each one gets a click
        ' handler and a False entry in both highlight maps, which later code indexes by element.
        For Each GroupElement As AccordionControlElement In AccordionControl.Elements
            AddHandler GroupElement.Click, AddressOf AccordionGroupClicked
            HighlightSection.Add(GroupElement, False)
            AlreadyHighlighted.Add(GroupElement, False)
            For Each SectionElement As AccordionControlElement In GroupElement.Elements
                AddHandler SectionElement.Click, AddressOf AccordionElementClicked
                HighlightSection.Add(SectionElement, False)
                AlreadyHighlighted.Add(SectionElement, False)
            Next
        Next

        ' The click handlers cast an element's Tag to a Section or Group and compare it with the
        ' shown section, so every clickable element needs its value set here.
        GRP_Modules.Tag = AnalysisSetup.Group.Modules
        GRP_FluidProperties.Tag = AnalysisSetup.Group.FluidProperties
        GRP_PipesJunctions.Tag = AnalysisSetup.Group.PipesJcts
        GRP_PipeSectioning.Tag = AnalysisSetup.Group.Sectioning
        GRP_TransientControl.Tag = AnalysisSetup.Group.TransientControl
        GRP_PFA.Tag = AnalysisSetup.Group.PFA
        GRP_GSC.Tag = AnalysisSetup.Group.GSC
        GRP_Forces.Tag = AnalysisSetup.Group.Forces
        GRP_SteadySolControl.Tag = AnalysisSetup.Group.SolutionControl
        GRP_EnvironmentalProperties.Tag = AnalysisSetup.Group.EnvironmentalProperties
        GRP_ANS.Tag = AnalysisSetup.Group.ANS
        GRP_Cost.Tag = AnalysisSetup.Group.Cost
        GRP_Misc.Tag = AnalysisSetup.Group.Misc

        ACC_Modules.Tag = AnalysisSetup.Section.Modules
        ACC_Fluid.Tag = AnalysisSetup.Section.Fluid
        ACC_Viscosity.Tag = AnalysisSetup.Section.ViscosityModel
        ACC_HeatTransfer.Tag = AnalysisSetup.Section.HeatTransfer
        ACC_MultiFluid.Tag = AnalysisSetup.Section.MultipleFluids
        ACC_LaminarCorrections.Tag = AnalysisSetup.Section.LaminarNonNewtonianCorrections
        ACC_SlurryModel.Tag = AnalysisSetup.Section.SSL_SlurryModel
        ACC_SlurryCarrier.Tag = AnalysisSetup.Section.SSL_CarrierFluid
        ACC_SlurrySolids.Tag = AnalysisSetup.Section.SSL_SolidsDefinition
        ACC_SlurryDefinition.Tag = AnalysisSetup.Section.SSL_SlurryDefinition
        ACC_PipeJcts.Tag = AnalysisSetup.Section.PipesJunctions
        ACC_Sectioning.Tag = AnalysisSetup.Section.PipeSectioning
        ACC_OutputStations.Tag = AnalysisSetup.Section.OutputStations
        ACC_OutputJcts.Tag = AnalysisSetup.Section.OutputJunctions
        ACC_TransientDuration.Tag = AnalysisSetup.Section.SimulationDuration
        ACC_Cavitation.Tag = AnalysisSetup.Section.Cavitation
        ACC_TransientFriction.Tag = AnalysisSetup.Section.TransientFriction
        ACC_TransientCheckpoint.Tag = AnalysisSetup.Section.TransientCheckpoint
        ACC_PFA.Tag = AnalysisSetup.Section.PFA_PulseSetup
        ACC_PDSettings.Tag = AnalysisSetup.Section.PFA_PDPumpSettings
        ACC_GSCVars.Tag = AnalysisSetup.Section.GSC_Variables
        ACC_GSCGoals.Tag = AnalysisSetup.Section.GSC_Goals
        ACC_GSCNumericalCtrls.Tag = AnalysisSetup.Section.GSC_NumericalControls
        ACC_Forces.Tag = AnalysisSetup.Section.Forces
        ACC_SolutionMethod.Tag = AnalysisSetup.Section.SolutionMethod
        ACC_Tolerance.Tag = AnalysisSetup.Section.Tolerance
        ACC_Iterations.Tag = AnalysisSetup.Section.Iterations
        ACC_PressureTemperatureLimits.Tag = AnalysisSetup.Section.PressureTemperatureLimits
        ACC_TransientInitiation.Tag = AnalysisSetup.Section.TransientSolverInitiation
        ACC_EnvironmentalProps.Tag = AnalysisSetup.Section.EnvironmentalProperties
        ACC_Cost.Tag = AnalysisSetup.Section.CostSettings
        ACC_SizingSummary.Tag = AnalysisSetup.Section.SizingSummary
        ACC_NFPA.Tag = AnalysisSetup.Section.NFPA
        ACC_ArtificialTransient.Tag = AnalysisSetup.Section.ArtificialTransientDetection
        ACC_Threading.Tag = AnalysisSetup.Section.Threading
        ACC_HeatTransferSectioning.Tag = AnalysisSetup.Section.HeatTransferSectioning
        ACC_AdvancedParams.Tag = AnalysisSetup.Section.AdvancedParameters
        ACC_TransientAdvancedParams.Tag = AnalysisSetup.Section.TransientSolverAdvancedParameters

        ' App and the duration caption are set before the module and application filtering below
        ' runs.
        App = application.Impulse
        ACC_TransientDuration.Text = "Simulation Mode/Duration"

        ActiveModulesChanged(True)
        FilterAccordionToApplication()

        ' Sets the initial status of every group and section before a starting section is chosen.
        For Each GroupElement As AccordionControlElement In AccordionControl.Elements
            UpdateGroupStatus(GroupElement)
            For Each SectionElement As AccordionControlElement In GroupElement.Elements
                UpdateSectionStatus(SectionElement)
            Next
        Next

        ' When the dialog is opened from pipe or group fluid properties, it starts on the slurry
        ' carrier section if SSL is enabled, otherwise on the fluid section.
        If ViewingGroupProperties Or ViewingPipeProperties Then
            If GlobalDeclarations.SSLEnabled Then
                AccordionControl.Tag = ACC_SlurryCarrier
                SetAccordionColors(ACC_SlurryCarrier)
            Else
                AccordionControl.Tag = ACC_Fluid
                SetAccordionColors(ACC_Fluid)
                ' ACC_Fluid is already the shown element, so this click transfers from it and
                ' moves to OpenToSection. If OpenToSection is the fluid section, the click returns
                ' early.
                AccordionElementClicked(GetAccordionElementCorrespondingToSection(OpenToSection), New EventArgs())
            End If
        Else
            ' Enum values are scanned in declaration order, and the first section that is valid
            ' for the app and still Undefined wins. If none is Undefined, the last visited section
            ' stored on the MDI form is used when valid; otherwise OpenToSection keeps its
            ' incoming value.
            If OpenToFirstUndefinedSection Then
                Dim FoundUndefined As Boolean = False
                For Each CurrentSection As AnalysisSetup.Section In [Enum].GetValues(GetType(AnalysisSetup.Section))
                    If GlobalDeclarations.IsAnalysisSetupSectionValidForApp(CurrentSection) Then
                        If WorkingAnalysisData.Status(CurrentSection) = AnalysisSetup.Status.Undefined Then
                            FoundUndefined = True
                            OpenToSection = CurrentSection
                            Exit For
                        End If
                    End If
                Next
                If Not FoundUndefined And GlobalDeclarations.IsAnalysisSetupSectionValidForApp(GlobalDeclarations.FORMMDI.AnalysisSetup_PreviousSection) Then
                    OpenToSection = GlobalDeclarations.FORMMDI.AnalysisSetup_PreviousSection
                End If
            End If
            ' The Tag must point at an element before any click, because AccordionElementClicked
            ' reads it as the previous section.
            AccordionControl.Tag = GetAccordionElementCorrespondingToSection(OpenToSection)
            SetAccordionColors(CType(AccordionControl.Tag, AccordionControlElement))
            ' The first click loads TransientSolverInitiation and makes it the shown element, so
            ' the second click transfers from it and switches to OpenToSection. If OpenToSection
            ' is TransientSolverInitiation, the second click returns early. The second call also
            ' decides which section is recorded as previous.
            AccordionElementClicked(GetAccordionElementCorrespondingToSection(AnalysisSetup.Section.TransientSolverInitiation), New EventArgs())
            AccordionElementClicked(GetAccordionElementCorrespondingToSection(OpenToSection), New EventArgs())
        End If

        CollapseOrExpandAllGroups(True)

        ' Every valid Undefined section other than the one being opened has its group expanded and
        ' is marked in both highlight maps. The opened section is skipped because it is already on
        ' screen.
        For Each Sec As AnalysisSetup.Section In [Enum].GetValues(GetType(AnalysisSetup.Section))
            If GlobalDeclarations.IsAnalysisSetupSectionValidForApp(Sec) AndAlso WorkingAnalysisData.Status(Sec) = AnalysisSetup.Status.Undefined Then
                If Sec = OpenToSection Then
                    Continue For
                End If
                Dim Element As AccordionControlElement = GetAccordionElementCorrespondingToSection(Sec)
                Element.OwnerElement.Expanded = True
                HighlightSection(Element) = True
                AlreadyHighlighted(Element) = True
            End If
        Next

        ' Makes sure the opening section's group is expanded even when that section is already
        ' defined.
        GetAccordionElementCorrespondingToSection(OpenToSection).OwnerElement.Expanded = True

        Text = "Analysis Setup"

        If ViewingPipeProperties Then
            ShowFluidProperties_PipeFluid()
        ElseIf ViewingGroupProperties Then
            ShowFluidProperties_FluidGroup()
        End If

        ' Snapshots are taken for groups 1 through NumGroups and pipes 1 through MaxPipeIndex, and
        ' BTN_Cancel_Click restores from them. With zero groups or pipes the loops add nothing.
        Dim GroupIndex As Integer
        For GroupIndex = 1 To ComponentData.WkspGroups.NumGroups
            InitialFluidGroupData.Add(GroupIndex, New GroupFluidData())
            InitialFluidGroupData(GroupIndex).CopyFluidDataFrom(GroupIndex)
        Next

        For PipeIndex As Integer = 1 To GlobalDeclarations.MaxPipeIndex
            InitialPipeFluidIndices.Add(PipeIndex, GlobalDeclarations.PipeObj(PipeIndex).FluidIndex)
        Next

        ' The auto-transfer panel is shown only outside EXE mode.
        If Not GlobalDeclarations.EXE_Mode Then PNL_AutoTransfer.Visible = True

        TIM_Highlight.Start()
        ' The refresh timer is not started when SSL is enabled and pipe properties are being
        ' viewed. Each restart in AccordionElementClicked checks the same condition.
        If Not (GlobalDeclarations.SSLEnabled And ViewingPipeProperties) Then TIM_RefreshStatus.Start()
    End Sub

    ''' <summary>
    ''' Restores state in this order: undo the queued pipe combinations, refresh the undo and redo
    ''' menus, push the initial analysis data back out, restore each group's fluid data and each
    ''' pipe's fluid index, and reset the checklist statuses.
    ''' </summary>
    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs)
        Cancelled = True

        ' Each queued combination is undone as one workspace action set. For example, with a count
        ' of 3 the loop runs three times and leaves the count at 0.
        If CombinePipesQueued > 0 Then
            Do While CombinePipesQueued <> 0
                GlobalDeclarations.UndoRedoManager.UndoActionSet(UndoRedoMgr.actionListArchetypeEnum.listArchetypeWorkspace, 1, False, False)
                CombinePipesQueued -= 1
            Loop
            Workspace_Mod.LoadUndoRedoMenus(GlobalDeclarations.FORMMenus.tb_Workspace_Undo, GlobalDeclarations.FORMMenus.ts_Undo, GlobalDeclarations.FORMMenus.tb_Workspace_Redo, GlobalDeclarations.FORMMenus.ts_Redo, UndoRedoMgr.actionListArchetypeEnum.listArchetypeWorkspace)
        End If

        InitialAnalysisData.TransferDataToExternalObjects()

        For Each GroupPair As KeyValuePair(Of Integer, GroupFluidData) In InitialFluidGroupData
            RestoreGroupFluidData(GroupPair.Key, GroupPair.Value)
        Next

        For Each PipeIndex As Integer In InitialPipeFluidIndices.Keys
            GlobalDeclarations.PipeObj(PipeIndex).FluidIndex = InitialPipeFluidIndices(PipeIndex)
        Next

        SetChecklistStatuses(InitialAnalysisData)
        MyBase.Dispose()
    End Sub

    Private Sub AnalysisSetup_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the window with the title bar counts as a cancel and runs the same restore path;
        ' the close that follows OK (its DialogResult) is no cancel.
        If e.CloseReason = CloseReason.UserClosing And DialogResult <> DialogResult.OK Then BTN_Cancel_Click(Nothing, Nothing)
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Clicking a group header expands the group and opens its first visible section. If no section
    ''' is visible, the group is only expanded.
    ''' </summary>
    Private Sub AccordionGroupClicked(sender As Object, e As EventArgs)
        Dim GroupElement As AccordionControlElement = CType(sender, AccordionControlElement)
        If GroupElement Is Nothing Then Return

        ' Clicks whose X position falls strictly inside a fixed band are ignored. The band is
        ' 194–211 px in default scrollbar mode and 178–194 px otherwise, so a click at X=200 in
        ' default mode does nothing.
        Dim CursorPoint As Point = AccordionControl.PointToClient(Cursor.Position)
        If AccordionControl.ScrollBarMode = ScrollBarMode.Default Then
            If CursorPoint.X > 194 And CursorPoint.X < 211 Then Return
        Else
            If CursorPoint.X > 178 And CursorPoint.X < 194 Then Return
        End If

        ' Wrapping the expand in BeginUpdate and EndUpdate makes the control repaint once.
        AccordionControl.BeginUpdate()
        GroupElement.Expanded = True
        AccordionControl.EndUpdate()

        If GroupElement.Elements.Count > 0 Then
            For Each SectionElement As AccordionControlElement In GroupElement.Elements
                If SectionElement.Visible Then
                    AccordionElementClicked(SectionElement, New EventArgs())
                    Return
                End If
            Next
        End If
    End Sub

    Private Sub AccordionElementClicked(sender As Object, e As EventArgs)
        ' The refresh timer is paused while sections are switched, and every exit path below
        ' restarts it under the same condition.
        TIM_RefreshStatus.Stop()

        Dim TransferOK As Boolean = True
        ' AccordionControl.Tag is the element now shown, and its own Tag is that element's
        ' Section.
        Dim PreviousSection As AnalysisSetup.Section = CType(AccordionControl.Tag.Tag, AnalysisSetup.Section)

        ' The clicked element loses its highlight even when it is the section already shown.
        HighlightSection(CType(sender, AccordionControlElement)) = False

        ' Clicking the section already shown only restarts the timer.
        If PreviousSection = sender.Tag Then
            If Not (GlobalDeclarations.SSLEnabled And ViewingPipeProperties) Then TIM_RefreshStatus.Start()
            Return
        End If

        Dim PreviousElement As AccordionControlElement = CType(AccordionControl.Tag, AccordionControlElement)
        ' If the transfer fails, the previous section stays shown and nothing below switches.
        TransferOK = TransferDataFromUCToAnalysisSetupData(PreviousElement, False)

        If TransferOK Then
            UpdateSectionStatus(PreviousElement)
            UpdateGroupStatus(PreviousElement.OwnerElement)
            ' The Tag is updated before LoadSectionUC, so later clicks treat the new section as
            ' the previous one.
            AccordionControl.Tag = sender
            LoadSectionUC(CType(sender.tag, AnalysisSetup.Section))
            SetAccordionColors(CType(sender, AccordionControlElement))
            UpdateSectionPendingChangesAsterisk(PreviousSection, False)
        End If

        ' This line runs whether or not the switch succeeded, so a failed transfer still records
        ' the clicked section for the next opening.
        GlobalDeclarations.FORMMDI.AnalysisSetup_PreviousSection = CType(sender.Tag, AnalysisSetup.Section)

        If Not (GlobalDeclarations.SSLEnabled And ViewingPipeProperties) Then TIM_RefreshStatus.Start()
    End Sub

End Class
