Imports DevExpress.XtraBars.Navigation

Partial Public Class AnalysisSetup_Form
    Inherits System.Windows.Forms.Form
    ' Analysis Setup form provides access to the application default form of analysis input data,
    ' including the fluid, modules, analysis pipes, and options.

#Region "    Global Variables    "


    'When expanding or collapsing the treeview, this variable keeps track of whether the next action will be to expand or collapse

    'When highlighting a section, this variable keeps count of the number of timer ticks elapsed
#End Region

#Region "    Application Filters    "

    Friend Sub FilterAccordionToApplication()
        ' Modify the appearance of the accordion section of the Analysis Setup Form
        ' by showing or hiding the data entry buttons based on the application being run.
        AccordionControl.BeginUpdate()

        'Before making any modifications, need to reset the state of the accordion; all buttons should be visible to begin
        For Each NavBarGroup As AccordionControlElement In AccordionControl.Elements
            ' Visibility is reset first because the branches below only hide elements. Without the
            ' reset, anything hidden by an earlier call would stay hidden after the app or module
            ' list changes.
            NavBarGroup.Visible = True
            For Each btn As AccordionControlElement In NavBarGroup.Elements
                btn.Visible = True
            Next
        Next

        ' Modules must not be Nothing for Fathom, Arrow, Impulse and xStream, since each calls
        ' Modules.Contains. Impulse also reads WorkingAnalysisData, so that must be set too.
        Select Case App
            Case application.Fathom
                ACC_MultiFluid.Visible = False
                GRP_PipeSectioning.Visible = False
                ' With XTS the transient control group stays but loses cavitation and transient
                ' friction. Without XTS the whole group is hidden.
                If Modules.Contains(ModuleEnum.XTS) Then
                    ACC_Cavitation.Visible = False
                    ACC_TransientFriction.Visible = False
                Else
                    GRP_TransientControl.Visible = False
                End If

                GRP_PFA.Visible = False
                GRP_GSC.Visible = (Modules.Contains(ModuleEnum.GSC))
                GRP_Forces.Visible = False
                ACC_SolutionMethod.Visible = False
                ACC_TransientInitiation.Visible = False
                ACC_TransientCheckpoint.Visible = False
                ACC_ArtificialTransient.Visible = False
                ACC_Threading.Visible = False
                ACC_TransientAdvancedParams.Visible = False
                ' Exactly one of the Cost and ANS groups is visible, depending on whether ANS is
                ' loaded.
                GRP_Cost.Visible = Not Modules.Contains(ModuleEnum.ANS)
                GRP_ANS.Visible = Modules.Contains(ModuleEnum.ANS)


                'conditionally show/hide the information for the SSL
                If Modules.Contains(ModuleEnum.SSL) Then
                    ' With SSL, the plain fluid entries are replaced by the slurry carrier,
                    ' definition and solids entries.
                    ACC_Fluid.Visible = False
                    ACC_Viscosity.Visible = False
                    ACC_HeatTransfer.Visible = False
                    ACC_LaminarCorrections.Visible = False
                    ACC_SlurryCarrier.Visible = True
                    ACC_SlurryDefinition.Visible = True
                    ACC_SlurryModel.Visible = False
                    ACC_SlurrySolids.Visible = True
                    'Slurry Definition was added for a Jalbelia modification, 
                    If EnableJalbeliaFeatures Then
                        ACC_SlurryDefinition.Text = "Slurry Definition"
                        GRP_FluidProperties.Elements.Remove(ACC_SlurryDefinition)
                        ' IndexOf runs after the Remove, so the index reflects the list without
                        ' ACC_SlurryDefinition. For example, Carrier at 2 puts Definition at 3,
                        ' directly after it. Removing first also keeps the element from appearing
                        ' twice.
                        GRP_FluidProperties.Elements.Insert(GRP_FluidProperties.Elements.IndexOf(ACC_SlurryCarrier) + 1, ACC_SlurryDefinition)
                    End If
                Else
                    ACC_SlurryCarrier.Visible = False
                    ' Without SSL, the slurry definition is shown only when EnableJalbeliaFeatures
                    ' is on.
                    ACC_SlurryDefinition.Visible = EnableJalbeliaFeatures
                    ACC_SlurryModel.Visible = False
                    ACC_SlurrySolids.Visible = False 'this is a new button for the SSL input - Will be set to "False" by default
                    'Slurry Definition was added for a Jalbelia modification, 
                    If EnableJalbeliaFeatures Then
                        ACC_SlurryDefinition.Text = "Slurry Data"
                        GRP_FluidProperties.Elements.Remove(ACC_SlurryDefinition)
                        ' Same remove-then-insert pattern, placing ACC_SlurryDefinition directly
                        ' after ACC_Fluid.
                        GRP_FluidProperties.Elements.Insert(GRP_FluidProperties.Elements.IndexOf(ACC_Fluid) + 1, ACC_SlurryDefinition)
                    End If
                End If

                ' The pressure/temperature limits section is shown only when heat transfer is
                ' modeled.
                If Not Output_Mod.IsHeatTransferModeled() Then ACC_PressureTemperatureLimits.Visible = False

            Case application.Arrow
                ACC_Viscosity.Visible = False
                ACC_HeatTransfer.Visible = False
                ACC_MultiFluid.Visible = False
                ACC_LaminarCorrections.Visible = False
                GRP_PipeSectioning.Visible = False
                If Modules.Contains(ModuleEnum.XTS) Then
                    ACC_Cavitation.Visible = False
                    ACC_TransientFriction.Visible = False
                Else
                    GRP_TransientControl.Visible = False
                End If

                GRP_PFA.Visible = False
                GRP_GSC.Visible = (Modules.Contains(ModuleEnum.GSC))
                GRP_Forces.Visible = False
                ACC_TransientInitiation.Visible = False
                ACC_TransientCheckpoint.Visible = False
                ACC_ArtificialTransient.Visible = False
                ACC_Threading.Visible = False
                ACC_TransientAdvancedParams.Visible = False
                GRP_Cost.Visible = Not Modules.Contains(ModuleEnum.ANS)
                GRP_ANS.Visible = Modules.Contains(ModuleEnum.ANS)
                ACC_SlurryCarrier.Visible = False
                ACC_SlurryDefinition.Visible = False
                ACC_SlurryModel.Visible = False
                ACC_SlurrySolids.Visible = False
                ACC_NFPA.Visible = False

            Case application.Impulse
                ACC_HeatTransfer.Visible = False
                ' The PFA group appears only when the PFA module is loaded.
                GRP_PFA.Visible = Modules.Contains(ModuleEnum.PFA)
                ' PD settings are hidden when the pulse source is PFAPulseSourceOther.
                If WorkingAnalysisData.PulsationData.PFAData.PFAPulseSource = ComponentData.PFAPulseSourceEnum.PFAPulseSourceOther Then
                    ACC_PDSettings.Visible = False
                End If
                If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
                    ' user cannot change transient duration
                    ACC_TransientDuration.Visible = False
                End If
                GRP_GSC.Visible = False
                ACC_SolutionMethod.Visible = False
                ACC_PressureTemperatureLimits.Visible = False
                ACC_TransientInitiation.Visible = False
                GRP_ANS.Visible = False
                GRP_Cost.Visible = False
                ACC_TransientAdvancedParams.Visible = False
                ACC_HeatTransferSectioning.Visible = False
                ACC_TransientAdvancedParams.Visible = False
                'Based on whether SSL has been loaded or not, show the slurry definition*
                If Modules.Contains(ModuleEnum.SSL) Then
                    ACC_Fluid.Visible = False
                    ACC_Viscosity.Visible = False
                    ACC_MultiFluid.Visible = False
                    ACC_HeatTransfer.Visible = False
                    ACC_LaminarCorrections.Visible = False
                    ACC_SlurryCarrier.Visible = True
                    ACC_SlurryDefinition.Visible = True
                    ACC_SlurryModel.Visible = False
                    ACC_SlurrySolids.Visible = True
                Else
                    ACC_SlurryCarrier.Visible = False
                    ACC_SlurryDefinition.Visible = False
                    ACC_SlurryModel.Visible = False
                    ACC_SlurrySolids.Visible = False
                End If
                ACC_NFPA.Visible = False

            Case application.xStream
                ACC_Viscosity.Visible = False

                ACC_HeatTransfer.Visible = False
                ACC_MultiFluid.Visible = False
                ACC_LaminarCorrections.Visible = False
                ACC_SlurryCarrier.Visible = False
                ACC_SlurryDefinition.Visible = False
                ACC_SlurryModel.Visible = False
                ACC_SlurrySolids.Visible = False

                ACC_Cavitation.Visible = False
                ACC_TransientFriction.Visible = False
                ACC_OutputJcts.Visible = False
                ACC_OutputStations.Visible = False

                GRP_PFA.Visible = Modules.Contains(ModuleEnum.PFA)
                ACC_PDSettings.Visible = False


                GRP_GSC.Visible = False
                GRP_Cost.Visible = False
                GRP_ANS.Visible = False
                ACC_ArtificialTransient.Visible = False
                ACC_HeatTransferSectioning.Visible = False
                ACC_NFPA.Visible = False
                ACC_Threading.Visible = False

            ' Everything hides nothing, so every element stays visible from the reset above.
            Case application.Everything
        End Select

        ' Pairs with BeginUpdate above, so the accordion redraws once after all visibility
        ' changes.
        AccordionControl.EndUpdate()


        ' Update the same as parent menu
        ' same as parent is only applicable to input fmos in the modules and in jct/sect window
        If ComponentData.ScenarioMgr.NumScenarios > 1 And ComponentData.ScenarioMgr.CurrentNumber <> 1 Then
            ' The base case cannot use the same as parent option
            mSameAsParent.Items.Clear()
            ' The menu is rebuilt from an emptied list on every call, so calling this method again
            ' does not duplicate entries.
            For Each GroupElem As AccordionControlElement In AccordionControl.Elements
                ' Modules, PipesJcts and ANS groups never get a menu entry. Sectioning is also
                ' skipped unless GetAppNumber("") returns 20.
                If GroupElem.Tag = AnalysisSetup.Group.Modules Or _
                    GroupElem.Tag = AnalysisSetup.Group.PipesJcts Or _
                    GroupElem.Tag = AnalysisSetup.Group.ANS Or _
                    (Not (Common_Mod.GetAppNumber("") = 20) And GroupElem.Tag = AnalysisSetup.Group.Sectioning) Then
                    ' ANS (fluid / structural / axial) bellows data always saves node / per group
                ElseIf GroupElem.Visible Then
                    ' skip not visible groups
                    ' add groups here
                    Dim GroupMenuItem As New ToolStripMenuItem
                    GroupMenuItem.Name = GroupElem.Text
                    GroupMenuItem.Text = GroupElem.Text
                    ' -999 marks a group header item. It is distinct from -1 on the "All Data"
                    ' item and from the group and section tags carried by the items beneath it.
                    GroupMenuItem.Tag = -999

                    ' Per-section items are added only for groups that support per-section
                    ' copying, and hidden sections are left out.
                    If AnalysisSetupGroupSupportsSameAsParentPerSection(CInt(GroupElem.Tag)) Then
                        For Each ElemInGroup As AccordionControlElement In GroupElem.Elements
                            ' skip not visible elements
                            If ElemInGroup.Visible Then
                                ' add individual section
                                Dim SectMenuItem As New ToolStripMenuItem
                                SectMenuItem.Name = ElemInGroup.Text
                                SectMenuItem.Text = ElemInGroup.Text
                                SectMenuItem.Tag = ElemInGroup.Tag
                                GroupMenuItem.DropDownItems.Add(SectMenuItem)
                            End If
                        Next
                    End If

                    ' A group that supports per-section copying and has exactly one visible
                    ' section gets only that section item, with no "All". If it has no visible
                    ' sections, it is still added with an empty drop-down.
                    If GroupMenuItem.DropDownItems.Count > 1 _
                    OrElse Not AnalysisSetupGroupSupportsSameAsParentPerSection(CInt(GroupElem.Tag)) Then
                        ' add separator and all item if more than one item are added in the group
                        ' or the group does not support section bases same as parent
                        If GroupMenuItem.DropDownItems.Count > 1 Then
                            ' The separator is added only when more than one section item precedes
                            ' "All".
                            Dim SeparatorItem As New ToolStripSeparator
                            GroupMenuItem.DropDownItems.Add(SeparatorItem)
                        End If

                        Dim AllMenuItem As New ToolStripMenuItem
                        AllMenuItem.Name = "AllSection"
                        AllMenuItem.Text = "All"
                        ' "All" carries the group's tag, while section items carry section tags. A
                        ' click handler can therefore tell a whole-group copy from a
                        ' single-section copy.
                        AllMenuItem.Tag = GroupElem.Tag
                        GroupMenuItem.DropDownItems.Add(AllMenuItem)
                    End If

                    mSameAsParent.Items.Add(GroupMenuItem)

                    ' Section and "All" clicks arrive through the group item's
                    ' DropDownItemClicked. Each rebuild creates new items, so each item has the
                    ' handler attached once.
                    AddHandler GroupMenuItem.DropDownItemClicked, AddressOf mSameAsParent_ItemClicked
                End If
            Next
            'add a separator
            Dim s As New ToolStripSeparator()
            mSameAsParent.Items.Add(s)
            'add the all data
            Dim AllDataMenu As New ToolStripMenuItem
            AllDataMenu.Name = "AllData"
            AllDataMenu.Text = "All Data"
            ' -1 identifies the entry that copies all data from the parent scenario.
            AllDataMenu.Tag = -1
            mSameAsParent.Items.Add(AllDataMenu)
        Else
            ' disable same as parent button
            BTN_SameAsParent.Enabled = False
        End If

    End Sub

#End Region

#Region "    Track collapsing and expanding the treeview    "
    ''' <summary>
    ''' Expand is passed as the Collapse argument, so True collapses. Expand starts False: the first
    ''' click expands every group, and the button then reads "Collapse all groups".
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' When link is clicked, expand or collapse all sections of analysis setup form.

        CollapseOrExpandAllGroups(Expand)

        ' Flip after acting, so the flag and caption describe the next click.
        Expand = Not Expand 'next action is to collapse/expand
        BTN_CollapseExpand.Text = If(Expand, "Collapse", "Expand") + " all groups"
    End Sub

    Private Sub CollapseOrExpandAllGroups(ByVal Collapse As Boolean)
        ' Expand or collapse the treeview
        For Each Group As AccordionControlElement In AccordionControl.Elements
            ' Expanded is the inverse of the Collapse argument.
            Group.Expanded = Not Collapse
        Next

    End Sub

#End Region

#Region "    Highlight a section that requires input    "
    Private Function SectionRequiresInput(ByVal AccordionElement As AccordionControlElement) As Boolean
        ' Returns true if the section requires input, and highlight button is clicked
        Dim Tag As Object = (AccordionElement.Tag)
        ' Returns True only for the nine listed section tags and False for any other, whatever
        ' else the form's state is.
        If Not (Tag = AnalysisSetup.Section.Fluid _
                OrElse Tag = AnalysisSetup.Section.PipesJunctions _
                OrElse Tag = AnalysisSetup.Section.PipeSectioning _
                OrElse Tag = AnalysisSetup.Section.SimulationDuration _
                OrElse Tag = AnalysisSetup.Section.PFA_PulseSetup _
                OrElse Tag = AnalysisSetup.Section.SSL_SolidsDefinition _
                OrElse Tag = AnalysisSetup.Section.SSL_SlurryDefinition _
                OrElse Tag = AnalysisSetup.Section.PFA_PDPumpSettings _
                OrElse Tag = AnalysisSetup.Section.SSL_CarrierFluid) Then

            Return False
        Else
            Return True
        End If
    End Function
#End Region

    ''' <summary>
    ''' Resets the tick count, restores the normal color on highlighted sections, clears every flag
    ''' and stops the timer.
    ''' </summary>
    Private Sub EndHighlight()
        ' Highlight button has been clicked again toggling whether the sections that have been updated since the last
        ' time the form was updated, should be highlighted. Accept the current toggle state and highlight accordingly.
        NumTicksElapsed = 0
        ' Values are changed only in the second loop below, because in .NET Framework 4.8
        ' assigning through the indexer while enumerating Keys throws InvalidOperationException.
        For Each section As AccordionControlElement In HighlightSection.Keys
            ' AccordionControl.Tag.tag is compared with the section's tag. A match leaves the
            ' section LightGray instead of the normal control color.
            If HighlightSection(section) Then
                'Reinitialize the highlight (back to normal) and mark initial as false to signal that highlight is no longer occurring
                If Not (AccordionControl.Tag.tag = section.Tag) Then
                    'If mouse is not over the section, set the highlight to normal
                    section.Appearance.Normal.BackColor = SystemColors.Control
                Else
                    'else, if the mouse is still over the tag, set the tag to always remain highlighted
                    section.Appearance.Normal.BackColor = Color.LightGray
                End If
            End If
        Next

        ' Always reinitialize the highlight sections in the HighlightSection Dictionary in the remaining state
        ' in order to track the highlight state for the next time the highlight button is pressed
        For Each section As AnalysisSetup.Section In [Enum].GetValues(GetType(AnalysisSetup.Section))
            ' Only sections valid for the running app are reset. The indexer adds a missing key,
            ' so afterwards every valid section's element has an entry set to False.
            If IsAnalysisSetupSectionValidForApp(section) Then _
                HighlightSection(GetAccordionElementCorrespondingToSection(section)) = False
        Next

        'Stop the timer
        TIM_Highlight.Stop()
    End Sub


End Class
