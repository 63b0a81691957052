' Resets parts of the current scenario's analysis setup to its parent's values, and controls which
' accordion groups and sections the form shows. Both SetSameAsParent overloads call a reset method
' on ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber) and usually pass the matching
' WorkingAnalysisData member. They then clear the pending-changes asterisk, refresh every group
' and section status in AccordionControl, and reload the section user control.
' AccordionControl.Tag.tag holds the section now on screen and decides what is reloaded. Option
' Strict Off lets that late-bound Tag.tag lookup compile. The Show methods call HideAllSections
' first and then make only the needed group and sections visible again.
Option Strict Off
Imports DevExpress.XtraBars.Navigation
Imports RENVEVIA

Partial Public Class AnalysisSetup_Form
    Inherits System.Windows.Forms.Form

#Region "Data"

#End Region

#Region "Section Control"

    ''' <summary>
    ''' Resets a whole group. Modules, PipesJcts, GSC and Cost match cases that reset nothing, and
    ''' groups with no case also fall through. In both situations the refresh below still runs when
    ''' Refresh is True. Passing Refresh False lets a caller reset several groups and refresh the
    ''' form once at the end.
    ''' </summary>
    Private Sub SetSameAsParent(ByVal Group As AnalysisSetup.Group, Optional ByVal Refresh As Boolean = True)

        Select Case Group
            Case AnalysisSetup.Group.Modules
            Case AnalysisSetup.Group.FluidProperties
                ' Fluid properties are reset in one call with the ALL section, not section by
                ' section.
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.ALL, WorkingAnalysisData.FluidData)
            Case AnalysisSetup.Group.PipesJcts
            Case AnalysisSetup.Group.Sectioning
                ' Sectioning goes through the gas transient reset, keyed by
                ' ConstantSectioningDistance, with the sectioning working data.
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetGasTransientControlSameAsParent(AnalysisSetup.Section.ConstantSectioningDistance, WorkingAnalysisData.SectioningData)
            Case AnalysisSetup.Group.TransientControl
                ' Parts 1 and 2 are the same pair the Time section resets in the per-section
                ' overload. Parts 3, 4 and 11, used there by Triggers, TransientMethod and Mass,
                ' are not part of this group reset.
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetTransientControlSameAsParent(1, WorkingAnalysisData.TransientControlData)
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetTransientControlSameAsParent(2, WorkingAnalysisData.TransientControlData)
            Case AnalysisSetup.Group.PFA
                ' The PFA reset takes only the number 0 and no working-data object.
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetPFAParametersSameAsParent(0)
            Case AnalysisSetup.Group.GSC
            Case AnalysisSetup.Group.Forces
                ' Forces reuses the transient control reset with part 8 and the transient working
                ' data.
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetTransientControlSameAsParent(8, WorkingAnalysisData.TransientControlData)
            Case AnalysisSetup.Group.SolutionControl
                ' Four solution control parts are reset here. SolutionMethod, which has its own
                ' per-section case, is not among them.
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSolutionControlSettingsSameAsParent(Scenario.SolutionControlSameAsParentSection.Tolerance, WorkingAnalysisData.SolutionControlData)
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSolutionControlSettingsSameAsParent(Scenario.SolutionControlSameAsParentSection.Relaxation, WorkingAnalysisData.SolutionControlData)
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSolutionControlSettingsSameAsParent(Scenario.SolutionControlSameAsParentSection.Iterations, WorkingAnalysisData.SolutionControlData)
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSolutionControlSettingsSameAsParent(Scenario.SolutionControlSameAsParentSection.TemperaturePressureLimits, WorkingAnalysisData.SolutionControlData)
            Case AnalysisSetup.Group.EnvironmentalProperties
                ' The environmental reset takes no working data, so the next line replaces the
                ' working copy with a new default object. Without that, the form would keep
                ' showing the edited values.
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetEnvironmentalPropertiesSameAsParent_Fathom()
                WorkingAnalysisData.EnvironmentalPropertiesData = New AnalysisSetup.EnvironmentalPropertiesData
            Case AnalysisSetup.Group.Cost
            Case AnalysisSetup.Group.Misc
                ' ALL_SECTIONS_IN_GROUP resets every misc section in one call.
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetMiscSettingsSameAsParent(AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, WorkingAnalysisData.MiscData)

        End Select

        If Refresh Then
            ' The asterisk is cleared only for the section now on screen, read from
            ' AccordionControl.Tag.tag, and not for each section of the group.
            UpdateSectionPendingChangesAsterisk(AccordionControl.Tag.tag, False)
            For Each TopLevelAccordionMenu As AccordionControlElement In AccordionControl.Elements
                UpdateGroupStatus(TopLevelAccordionMenu)
                For Each Element As AccordionControlElement In TopLevelAccordionMenu.Elements
                    UpdateSectionStatus(Element)
                Next
            Next
            ' Reloads the displayed section so its controls show the restored values.
            LoadSectionUC(AccordionControl.Tag.tag)
        End If

    End Sub

    ''' <summary>
    ''' Resets one section and always refreshes, with no Refresh option. PFA, Friction_Factor and
    ''' Drag_Coefficients match but reset nothing, yet they still reach the refresh. Any section
    ''' with no case leaves through Case Else before the refresh.
    ''' </summary>
    Private Sub SetSameAsParent(ByVal Section As AnalysisSetup.Section)
        Select Case Section
            Case AnalysisSetup.Section.Fluid
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.Fluid, WorkingAnalysisData.FluidData)
            Case AnalysisSetup.Section.Viscosity
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.Viscosity, WorkingAnalysisData.FluidData)
            ' SpecificHeatRatio and HeatTransfer share the HeatTransfer reset, so resetting either
            ' one restores both.
            Case AnalysisSetup.Section.SpecificHeatRatio, AnalysisSetup.Section.HeatTransfer
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.HeatTransfer, WorkingAnalysisData.FluidData)
            Case AnalysisSetup.Section.LaminarNonNewtonianCorrections
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.LaminarNonNewtonianCorrections, WorkingAnalysisData.FluidData)
            Case AnalysisSetup.Section.Time
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetTransientControlSameAsParent(1, WorkingAnalysisData.TransientControlData)
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetTransientControlSameAsParent(2, WorkingAnalysisData.TransientControlData)
            Case AnalysisSetup.Section.GasTransientSolutionMethod
                ' This gas transient reset is given the solution control working data, not the
                ' transient data.
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetGasTransientControlSameAsParent(AnalysisSetup.Section.GasTransientSolutionMethod, WorkingAnalysisData.SolutionControlData)
            Case AnalysisSetup.Section.TransientMethod
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetTransientControlSameAsParent(4, WorkingAnalysisData.TransientControlData)
            Case AnalysisSetup.Section.Triggers
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetTransientControlSameAsParent(3, WorkingAnalysisData.TransientControlData)
            Case AnalysisSetup.Section.Mass
                ' Mass maps to transient control part 11. These part numbers must match what the
                ' scenario's reset method expects.
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetTransientControlSameAsParent(11, WorkingAnalysisData.TransientControlData)
            Case AnalysisSetup.Section.PFA
            Case AnalysisSetup.Section.Friction_Factor
            Case AnalysisSetup.Section.Drag_Coefficients
            Case AnalysisSetup.Section.SolutionMethod
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSolutionControlSettingsSameAsParent(Scenario.SolutionControlSameAsParentSection.SolutionMethod, WorkingAnalysisData.SolutionControlData)
            Case AnalysisSetup.Section.Tolerance
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSolutionControlSettingsSameAsParent(Scenario.SolutionControlSameAsParentSection.Tolerance, WorkingAnalysisData.SolutionControlData)
            ' Relaxation and Iterations share one reset, so resetting either section also
            ' resets the other.
            Case AnalysisSetup.Section.Relaxation, AnalysisSetup.Section.Iterations
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSolutionControlSettingsSameAsParent(Scenario.SolutionControlSameAsParentSection.Relaxation, WorkingAnalysisData.SolutionControlData)
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSolutionControlSettingsSameAsParent(Scenario.SolutionControlSameAsParentSection.Iterations, WorkingAnalysisData.SolutionControlData)
            Case AnalysisSetup.Section.TemperaturePressureLimits
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSolutionControlSettingsSameAsParent(Scenario.SolutionControlSameAsParentSection.TemperaturePressureLimits, WorkingAnalysisData.SolutionControlData)
            Case AnalysisSetup.Section.ArtificialTransientDetection
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetMiscSettingsSameAsParent(AnalysisSetup.Section.ArtificialTransientDetection, WorkingAnalysisData.MiscData)
            Case AnalysisSetup.Section.Threading
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetMiscSettingsSameAsParent(AnalysisSetup.Section.Threading, WorkingAnalysisData.MiscData)
            Case AnalysisSetup.Section.HeatTransferSectioning
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetMiscSettingsSameAsParent(AnalysisSetup.Section.HeatTransferSectioning, WorkingAnalysisData.MiscData)
            Case AnalysisSetup.Section.AdvancedParameters
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetMiscSettingsSameAsParent(AnalysisSetup.Section.AdvancedParameters, WorkingAnalysisData.MiscData)
            Case AnalysisSetup.Section.Toe_Head_Velocity_Correction_Domain
                ' Toe_Head_Velocity_Correction_Domain uses the gas transient reset but passes the
                ' misc working data.
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetGasTransientControlSameAsParent(AnalysisSetup.Section.Toe_Head_Velocity_Correction_Domain, WorkingAnalysisData.MiscData)
            Case Else
                ' Exiting here skips the asterisk and status refresh, so an unhandled section
                ' leaves the form untouched.
                Exit Sub
        End Select

        ' Status is refreshed for every group and section, because resetting one section can
        ' change its group's summary status.
        UpdateSectionPendingChangesAsterisk(Section, False)
        For Each TopLevelAccordionMenu As AccordionControlElement In AccordionControl.Elements
            UpdateGroupStatus(TopLevelAccordionMenu)
            For Each Element As AccordionControlElement In TopLevelAccordionMenu.Elements
                UpdateSectionStatus(Element)
            Next
        Next
        ' Reloads only when the reset section is the one on screen. Otherwise it is shown fresh
        ' the next time it is opened.
        If AccordionControl.Tag.tag = Section Then LoadSectionUC(Section)

    End Sub

    ''' <summary>
    ''' Tells whether a group allows same-as-parent per section rather than only for the whole
    ''' group. A group with no case returns the Boolean default, False. FluidProperties qualifies
    ''' only when SSL is off and GetAppNumber("") is not 6. TransientControl qualifies only when
    ''' GetAppNumber("") is 9.
    ''' </summary>
    Private Function AnalysisSetupGroupSupportsSameAsParentPerSection(ByVal Group As AnalysisSetup.Group) As Boolean
        Select Case Group
            Case AnalysisSetup.Group.Modules, AnalysisSetup.Group.PipesJcts, AnalysisSetup.Group.ANS : Return False
            Case AnalysisSetup.Group.FluidProperties : Return GlobalDeclarations.SSLEnabled = False And GetAppNumber("") <> 6
            Case AnalysisSetup.Group.Sectioning : Return False
            Case AnalysisSetup.Group.TransientControl : Return GetAppNumber("") = 9
            Case AnalysisSetup.Group.PFA : Return False
            Case AnalysisSetup.Group.GSC : Return True
            Case AnalysisSetup.Group.Forces : Return False
            Case AnalysisSetup.Group.SolutionControl : Return True
            Case AnalysisSetup.Group.EnvironmentalProperties : Return False
            Case AnalysisSetup.Group.Cost : Return False
            Case AnalysisSetup.Group.Misc : Return True
        End Select
    End Function

#End Region

#Region "Edit Section Control"

    ''' <summary>
    ''' Set the pipe whose fluid properties are viewed
    ''' </summary>
    ''' <param name="FormPipeObjIn">Selected pipe</param>
    ''' <param name="GroupProperties">Showing group fluid properties</param>
    Friend Sub SetFluidPropertiesPipe(ByVal FormPipeObjIn As Pipe_Cls, ByVal GroupProperties As Boolean)
        ' Each flag is only ever set to True here and never cleared, so a previous call's flag
        ' stays set.
        If GroupProperties Then
            ViewingGroupProperties = True
        Else
            ViewingPipeProperties = True
        End If
        FormPipeObj = FormPipeObjIn
        ' The pipe is stored both on the form and in the fluid working data, so the fluid section
        ' control can read it from either place.
        WorkingAnalysisData.FluidData.LocalPipeObj = FormPipeObjIn
    End Sub

    Friend Sub ShowFluidProperties_PipeFluid()
        ' With SSL enabled, the status timer is stopped and disabled, and only then does the
        ' slurry carrier section load. The timer is left running in the other branch.
        If GlobalDeclarations.SSLEnabled Then
            TIM_RefreshStatus.Stop()
            TIM_RefreshStatus.Enabled = False
            ' The section loads before HideAllSections. Hiding touches only accordion visibility
            ' and the same-as-parent button, not the loaded control.
            LoadSectionUC(AnalysisSetup.Section.SSL_CarrierFluid)
            HideAllSections()
            GRP_FluidProperties.Visible = True
            ACC_SlurryCarrier.Visible = True
            ACC_SlurryDefinition.Visible = True
            ACC_SlurrySolids.Visible = True
        Else
            LoadSectionUC(AnalysisSetup.Section.Fluid)
            HideAllSections()
            GRP_FluidProperties.Visible = True
            ACC_Fluid.Visible = True
            ACC_Viscosity.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Unlike the pipe view, a fluid group shows only the Fluid section, not Viscosity.
    ''' </summary>
    Friend Sub ShowFluidProperties_FluidGroup()
        LoadSectionUC(AnalysisSetup.Section.Fluid)
        HideAllSections()
        GRP_FluidProperties.Visible = True
        ACC_Fluid.Visible = True
    End Sub

    ''' <summary>
    ''' SolutionInProgress is set to True and nothing here resets it. Only the tolerance and
    ''' iterations sections stay visible.
    ''' </summary>
    Friend Sub ShowSolutionControl_SolutionProgress()
        HideAllSections()
        SolutionInProgress = True
        GRP_SteadySolControl.Visible = True
        ACC_Tolerance.Visible = True
        ACC_Iterations.Visible = True
    End Sub

    Friend Sub ShowTransientControl_SolutionProgress()
        HideAllSections()
        SolutionInProgress = True
        ' Only the group element is made visible, and HideAllSections has already hidden all of
        ' its child sections.
        GRP_TransientControl.Visible = True
    End Sub

    ''' <summary>
    ''' Hides every top-level accordion element and its direct children, plus the same-as-parent
    ''' button. Callers must then set Visible again on exactly the elements they want shown.
    ''' </summary>
    Private Sub HideAllSections()
        For Each topmenu As AccordionControlElement In AccordionControl.Elements
            topmenu.Visible = False
            For Each menu As AccordionControlElement In topmenu.Elements
                menu.Visible = False
            Next
        Next
        BTN_SameAsParent.Visible = False
    End Sub

#End Region

End Class
