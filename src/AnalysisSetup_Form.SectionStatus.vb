Imports DevExpress.Utils
Imports DevExpress.XtraBars.Navigation
Imports DevExpress.XtraEditors
Imports Ribbon10
Partial Public Class AnalysisSetup_Form
    Inherits System.Windows.Forms.Form

#Region "Private Members and Functions Declared Here"

    Private Sub UpdateSectionPendingChangesAsterisk(Section As AnalysisSetup.Section, TransferDataFirst As Boolean)
        'Updates the section AccordionElement's Text property to show if there are pending changes (i.e., if it begins with an asterisk, it has pending changes).
        'For performance and to avoid unnecessary flags, it only affects one section at a time.
        'This Sub acts only on the data in memory, not on the working UserControl. If you need that data transferred before-hand, send the correct flag TransferDataFirst.

        If TransferDataFirst Then
            TransferDataFromUCToAnalysisSetupData(GetAccordionElementCorrespondingToSection(Section), False)
        End If

        'If the element we are working with has a corresponding Data Class, do a comparison between initial and working data and update the element accordingly:
        If (IsAnalysisSetupSectionValidForApp(Section) And DoesAnalysisSetupSectionUseDataClass(Section)) Then
            If Not WorkingAnalysisData.AnalysisSetupSectionData(Section).IsEquivalentTo(InitialAnalysisData.AnalysisSetupSectionData(Section), Section) Then
                Dim Element As AccordionControlElement = GetAccordionElementCorrespondingToSection(Section)
                ' Prevents a second asterisk from being prefixed when the section is updated
                ' repeatedly.
                If Not Element.Text.Contains("*") Then
                    Element.Text = "*" & Element.Text
                End If
            Else
                Dim Element As AccordionControlElement = GetAccordionElementCorrespondingToSection(Section)
                ' Replace strips every asterisk in the text, not only the leading one.
                Element.Text = Element.Text.Replace("*", "")
            End If
        End If

    End Sub

    Private Sub UpdateGroupStatus(GRP As AccordionControlElement)
        ' Tag must hold an AnalysisSetup.Group; for sections, Tag holds an AnalysisSetup.Section.
        Dim Group As AnalysisSetup.Group = GRP.Tag
        Dim GroupWorkingStatus As AnalysisSetup.Status = WorkingAnalysisData.Status(Group)
        ' Icons must hold an entry for this group, or the lookup throws.
        GRP.Image = GetStatusIcon(Icons(GRP.Tag), GroupWorkingStatus)

        Dim Tooltip As String = vbNewLine
        ' A 1x5 seed image gives the first concatenation something to stack onto. Names and icons
        ' are added in the same loop, so the n-th visible section name pairs with the n-th icon.
        Dim StatusIconList As Bitmap = New Bitmap(1, 5)
        For Each ACC As AccordionControlElement In GRP.Elements
            ' Hidden sections are left out of both the tooltip text and the icon column.
            Dim VisibleElement As Boolean = ACC.Visible
            If VisibleElement Then
                Tooltip = Tooltip & ACC.Text & vbNewLine & vbNewLine
                Dim BelongingSection As AnalysisSetup.Section = ACC.Tag
                Dim WorkingStatus As AnalysisSetup.Status = WorkingAnalysisData.Status(BelongingSection)
                StatusIconList = ConcatenateTwoImages(StatusIconList, GetStatusIcon(WorkingStatus, True), ArrowDirection.Down, 6)
            End If
        Next
        CreateAndAssignSuperTip(GRP.Text & " Status:", Tooltip, StatusIconList, GRP)
    End Sub

    Private Sub UpdateSectionStatus(ACC As AccordionControlElement)
        Dim Section As AnalysisSetup.Section = ACC.Tag
        Dim WorkingStatus As AnalysisSetup.Status = WorkingAnalysisData.Status(Section)
        Dim Tooltip As String
        Select Case WorkingStatus
            Case AnalysisSetup.Status.Undefined
                Tooltip = "This section requires further input in order to run the model."
                If (ACC.Tag = AnalysisSetup.Section.GSC_Goals Or ACC.Tag = AnalysisSetup.Section.GSC_Variables Or ACC.Tag = AnalysisSetup.Section.GSC_NumericalControls) Then
                    ' The status sentence has a single period, so this turns its end into a colon
                    ' that introduces the list of missing GSC items.
                    Tooltip = Tooltip.Replace(".", ":") & vbNewLine & "- - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -"
                    Tooltip = Tooltip & vbNewLine & WorkingAnalysisData.GoalSeekData.GSCUndefinedText(ACC.Tag)
                End If
            Case AnalysisSetup.Status.Defined : Tooltip = "This section is fully defined and does not need further input in order to run the model."
            Case AnalysisSetup.Status.OptionalDefault : Tooltip = "This section is optional and does not require any further input in order to run the model."
            Case AnalysisSetup.Status.OptionalUserDefined : Tooltip = "This section is optional, but has input that differs from the defaults. It does not need further input in order to run the model."
        End Select

        'Show if there are pending changes (only when corresponding Data Class exists):
        If DoesAnalysisSetupSectionUseDataClass(Section) Then
            ' Unlike UpdateSectionPendingChangesAsterisk, an equivalent section leaves any
            ' existing asterisk untouched here, and no IsAnalysisSetupSectionValidForApp check is
            ' made.
            If Not WorkingAnalysisData.AnalysisSetupSectionData(Section).IsEquivalentTo(InitialAnalysisData.AnalysisSetupSectionData(Section), Section) Then
                Dim mDiffList As String = WorkingAnalysisData.AnalysisSetupSectionData(Section).GetMyDifferencesListRelativeTo(InitialAnalysisData.AnalysisSetupSectionData(Section), Section).ToString
                ' Data can be non-equivalent yet give an empty differences list; the asterisk is
                ' then removed and no difference text is appended.
                If mDiffList = "" Then
                    ACC.Text = ACC.Text.Replace("*", "")
                Else
                    If Not ACC.Text.Contains("*") Then
                        ACC.Text = "*" & ACC.Text
                    End If
                    Tooltip = Tooltip & vbNewLine & "- - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -" & mDiffList
                End If
            End If
        End If

        ' Drawn without ForTooltip, so an OptionalDefault section gets a blank icon here.
        ACC.Image = GetStatusIcon(WorkingStatus)
        CreateAndAssignSuperTip(ACC.Text, Tooltip, GetStatusIcon(WorkingStatus, True), ACC)
    End Sub

    ''' <summary>
    ''' Builds a 36x16 icon: the group icon at x=0 with the status mark overlaid at x=6 for Defined
    ''' or x=8 otherwise. OptionalDefault draws only the group icon.
    ''' </summary>
    Private Function GetStatusIcon(GroupIcon As Bitmap, Status As AnalysisSetup.Status) As Bitmap
        ' Creating a bitmap to draw on 
        Dim Target As Bitmap = New Bitmap(36, 16)
        Dim GraphicsSurface As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Target)

        GraphicsSurface.DrawImage(GroupIcon, New Point(0, 0))

        Select Case Status
            Case AnalysisSetup.Status.Defined : GraphicsSurface.DrawImage(My.Resources.aft16_AnalysisSetup_Defined, New Point(6, 0))
            Case AnalysisSetup.Status.Undefined : GraphicsSurface.DrawImage(My.Resources.aft16_AnalysisSetup_Undefined, New Point(8, 0))
            Case AnalysisSetup.Status.Blocked : GraphicsSurface.DrawImage(My.Resources.aft16_warning_yellowOctagon, New Point(8, 0))
            Case AnalysisSetup.Status.OptionalUserDefined : GraphicsSurface.DrawImage(My.Resources.aft16_AnalysisSetup_UserDefined, New Point(8, 0))
            Case AnalysisSetup.Status.OptionalDefault 'Nothing to decoreate, the group already is defined
        End Select

        GraphicsSurface.Dispose()
        Return Target
    End Function

    ''' <summary>
    ''' With no group icon, the left 18 px stay transparent. OptionalDefault draws nothing in the
    ''' accordion but shows the Defined mark in tooltips.
    ''' </summary>
    Private Function GetStatusIcon(Status As AnalysisSetup.Status, Optional ForTooltip As Boolean = False) As Bitmap
        ' Creating a bitmap to draw on 
        Dim Target As Bitmap = New Bitmap(36, 16)
        Dim GraphicsSurface As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Target)

        Select Case Status
            'The point to draw the resources is 18, 0, so that icons align when GetStatusIcon is used in a tooltip
            Case AnalysisSetup.Status.Defined : GraphicsSurface.DrawImage(My.Resources.aft16_AnalysisSetup_Defined, New Point(18, 0))
            Case AnalysisSetup.Status.Undefined : GraphicsSurface.DrawImage(My.Resources.aft16_AnalysisSetup_Undefined, New Point(18, 0))
            Case AnalysisSetup.Status.Blocked : GraphicsSurface.DrawImage(My.Resources.aft16_warning_yellowOctagon, New Point(18, 0))
            Case AnalysisSetup.Status.OptionalUserDefined : GraphicsSurface.DrawImage(My.Resources.aft16_AnalysisSetup_UserDefined, New Point(18, 0))
            Case AnalysisSetup.Status.OptionalDefault
                If ForTooltip Then : GraphicsSurface.DrawImage(My.Resources.aft16_AnalysisSetup_Defined, New Point(18, 0))
                End If
        End Select

        GraphicsSurface.Dispose()
        Return Target
    End Function

    ''' <summary>
    ''' Only visible elements are reset to the default color; hidden ones keep whatever color they
    ''' had. ACC is highlighted in any case.
    ''' </summary>
    Private Sub SetAccordionColors(ACC As AccordionControlElement)
        For Each Group As AccordionControlElement In AccordionControl.Elements
            For Each Element As AccordionControlElement In Group.Elements
                If Element.Visible Then Element.Appearance.Normal.BackColor = SystemColors.Control
            Next
        Next
        ACC.Appearance.Normal.BackColor = Color.LightGray
    End Sub

    Private Sub CreateAndAssignSuperTip(TitleText As String, BodyText As String, Image As Bitmap, AccordionElementToAssign As AccordionControlElement)
        Dim superTooltip1 As New SuperToolTip
        Dim toolTipTitleItem1 As New ToolTipTitleItem
        Dim toolTipItem1 As New ToolTipItem

        ' With HTML text allowed, title and body are parsed as markup, so a "<" in section names
        ' or difference lists is read as a tag.
        superTooltip1.AllowHtmlText = DefaultBoolean.True
        toolTipTitleItem1.Text = TitleText
        toolTipItem1.Image = Image
        toolTipItem1.Text = BodyText
        superTooltip1.Items.Add(toolTipTitleItem1)
        superTooltip1.Items.Add(toolTipItem1)
        superTooltip1.DistanceBetweenItems = 10

        AccordionElementToAssign.SuperTip = superTooltip1
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) 'applies the WorkingCopy to the ...ModelData in memory, disposes of this form, and enables the calling workspace object to determine that it is time to run the solver
        ' Pulls the edits of the open section into WorkingAnalysisData first, so the comparison
        ' below sees them; if the transfer fails, the form stays open.
        If Not TransferDataFromUCToAnalysisSetupData(AccordionControl.Tag, False) Then Exit Sub
        Dim CancelOperation As Boolean
        ' Output is cleared and the model marked unsaved only when the working data differs from
        ' the initial data; the user can cancel the clearing.
        If Not InitialAnalysisData.IsEquivalentTo(WorkingAnalysisData) Then
            ClearOutputWindows(False, True, True, CancelOperation, True)
            If CancelOperation Then Exit Sub

            ' A change in sectioning data clears the transient control checklist flag for all
            ' children.
            If Not InitialAnalysisData.SectioningData.IsEquivalentTo(WorkingAnalysisData.SectioningData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP) Then ComponentData.ScenarioMgr.ClearChecklistFlagForAllChildren(GlobalDeclarations.ChecklistEnum.checkListTransientControl, True)
            ModelSavedFlag = GlobalDeclarations.ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
        End If

        'confirm selected modules with the user 
        If Not ModulesConfirmation() Then
            AccordionElementClicked(ACC_Modules, New EventArgs)
            Exit Sub
        End If

        ' Each queued pipe combination removes one top undo set from the workspace list, then the
        ' undo and redo menus are rebuilt. Do While treats any nonzero count as True, so the > 0
        ' guard keeps a negative count out of the loop.
        If CombinePipesQueued > 0 Then
            Do While CombinePipesQueued
                UndoRedoManager.RemoveTopUndoActionSet(UndoRedoMgr.actionListArchetypeEnum.listArchetypeWorkspace)
                CombinePipesQueued -= 1
            Loop
            LoadUndoRedoMenus(FORMMenus.tb_Workspace_Undo, FORMMenus.ts_Undo, FORMMenus.tb_Workspace_Redo, FORMMenus.ts_Redo, UndoRedoMgr.actionListArchetypeEnum.listArchetypeWorkspace)
        End If
        ' External objects are updated before the checklist statuses, which are computed from the
        ' same WorkingAnalysisData.
        WorkingAnalysisData.TransferDataToExternalObjects()

        SetChecklistStatuses(WorkingAnalysisData)

        DialogResult = DialogResult.OK
        Dispose() 'Causes the calling workspace object (i.e., not the object being disposed here) to try running the solver
    End Sub

    Private Sub SetChecklistStatuses(ByVal AnalysisSetupData As AnalysisSetup.DataComplete)
        'Using this routine causes a deadly embrace - the calling routines call this upon return.
        'subroutine enables group checklist status entries to be initiated/updated according to attributes of analysis setup data
        'NOTE that the intended affect is that upon return to the Workspace_Mod sub from which this one is called, upon return,
        '     the workspace checklist shows what still needs to be done, so the user can work down the checklist,
        '     once the AOI is selected, PFA, SSL and GSC (SLA to be added?) services run, and checklist items for them are marked completed,
        '     then when setting up for a solver run, the XTS analysis setup data changes are discovered as this routine is called again,
        '     and this routine marks the XTS checklist item as completed (check mark) or as required (yellow btn). In this way, if
        '     the user adds further details later such as settings to run GSC, and thereby modifies transient analysis setup data, then upon return, XTS should change back to yellow btn.
        'NOTE the Workspace_Mod checklist items are determined by small subsroutines within Workspace_Mod which allow the above logic 
        '     transfer of data from analysis setup data to the ChecklistStatus... global arrays
        'NOTE there is probably a more dynamically interactive way to accomplish this logic, but the above plan is the least clunky I have thought of
        Dim FORMMDIIndex As Integer

        'for checklists
        FORMMDIIndex = 0
        UpdateWorkspaceLabels(FORMMDIIndex)
        FORMMDIIndex = 0 'no work object selected, we are working to define model:
        ComponentData.SetModelDefinedStatus(FORMMDIIndex, True)

        'Update Run Model and Solution High level bar on Main form
        'if runmodel conditions are met then set runmodel button to green check and visible = true
        'if the test in the if statement returns us a 1 then true else false
        FORMMDI(0) = If(AnalysisSetupData.Status(AnalysisSetup.Group.SolutionControl) = AnalysisSetup.Status.Defined And Not AnalysisSetupData.MiscData.Status(AnalysisSetup.Section.AdvancedParameters) = AnalysisSetup.Status.Undefined, True, False) 'Note: logic was Solution Definition check should not include EXTRA DATA

        'if either preview fluid or environment button is true then set fluids/environment  button to green check and visible = true
        'if the test in the if statement returns us a 1 then true else false
        FORMMDI(2) = If(AnalysisSetupData.Status(AnalysisSetup.Group.FluidProperties) <> AnalysisSetup.Status.Undefined And AnalysisSetupData.Status(AnalysisSetup.Group.EnvironmentalProperties) <> AnalysisSetup.Status.Undefined, True, False)

        'XTS Block on Main form is changed to PFA Block consisting of XTS process and PFA process
        'if readyfortransientsolver block set the transient setup button to green check and visible = true
        'if the test in the if statement returns us a 1 true else potentially might contain an X (incomplete) or a yellow btn (required)
        If PFAEnabled Then
            ' With PFA enabled, the transient block also needs the PFA group defined; otherwise it
            ' needs the Forces group.
            FORMMDI(5) = If(AnalysisSetupData.Status(AnalysisSetup.Group.TransientControl) = AnalysisSetup.Status.Defined And AnalysisSetupData.Status(AnalysisSetup.Group.PFA) = AnalysisSetup.Status.Defined, True, False)
        Else
            FORMMDI(5) = If(AnalysisSetupData.Status(AnalysisSetup.Group.TransientControl) = AnalysisSetup.Status.Defined And AnalysisSetupData.Status(AnalysisSetup.Group.Forces) = AnalysisSetup.Status.Defined, True, False)
        End If

        'if the test in the if statement returns us a 1 true else false
        FORMMDI(8) = If(AnalysisSetupData.Status(AnalysisSetup.Group.Sectioning) = AnalysisSetup.Status.Defined, True, False)

        ' Runs last, after the FORMMDI flags above are set.
        AnalysisSetupData.UpdateChecklistStatus()
    End Sub

    'The code is only hear so I can change the AccordionElementClicked to be private
    Private Sub menu_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs)
        ' The match is on the menu item Name strings, so renaming an item declared above silently
        ' drops its case. Selecting a module again adds a second entry, because Add does not
        ' deduplicate.
        Select Case e.ClickedItem.Name
            Case "Vanilla" 'Turns off all modules
                Modules.Clear()
            Case "GSC"
                Modules.Add(ModuleEnum.GSC)
            Case "XTS"
                Modules.Add(ModuleEnum.XTS)
                ' Selecting XTS opens the transient control group; selecting SSL opens the fluid
                ' properties group.
                GRP_TransientControl.Expanded = True
            Case "ANS"
                Modules.Add(ModuleEnum.ANS)
            Case "PFA"
                Modules.Add(ModuleEnum.PFA)
            Case "SSL"
                Modules.Add(ModuleEnum.SSL)
                GRP_FluidProperties.Expanded = True
        End Select
        ' Runs after every click, including names that match no case.
        FilterAccordionToApplication()
    End Sub
#End Region
End Class
