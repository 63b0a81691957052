' Reconfigures the shared menus and toolbars on FORMMenus and FORMMDI when the user switches
' primary window, working through a fixed series of passes. The first pass resets fixed captions
' and feature-dependent items. It then walks each top-level menu's links and asks CheckToolVisible
' whether each one should show. A second pass walks mostly the same menus and asks CheckToolEnable
' whether each item should be enabled or disabled. Window-specific separators come next, then the
' current selection is mapped to one object type for SetMenuAndToolbar, and the special-conditions
' buttons and search box are synchronised. The module reads globals such as PFAEnabled,
' ViewerVersion, ComplexityLevel, EXE_Mode and SelectedObjs, and records the window number in
' FORMMDI.MenuIndex.
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraBars
Imports System.Drawing

Partial Module PrimaryWindowTools

    ''' <summary>
    ''' PrimaryWindow is the window number that drives every CheckToolVisible and CheckToolEnable
    ''' call; only 1 to 5 receive window-specific separators below, and only 1 and 2 rebuild the
    ''' global junction submenu. Any other value still runs both passes and the selection block.
    ''' </summary>
    Public Sub ChangeMenus(ByVal PrimaryWindow As Integer)

        Dim ToolBar As AFTBarItem
        Dim TBSub As AFTBarSubItem
        Dim CurNum As Integer

        ' Every zoom choice starts unchecked on each call; only windows 1 and 5 call a zoom-menu
        ' update further down.
        FORMMenus.tb_View_Zoom25.Checked = False
        FORMMenus.tb_View_Zoom50.Checked = False
        FORMMenus.tb_View_Zoom75.Checked = False
        FORMMenus.tb_View_ZoomCustom.Checked = False
        FORMMenus.tb_View_ZoomFit.Checked = False
        FORMMenus.tb_View_ZoomNormal.Checked = False

        ' These settings are reapplied on every call whatever the window, so the checklist stays
        ' hidden and the properties item keeps the same "Fluid" caption, text and user data.
        FORMMenus.tb_Common_Checklist.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        FORMMenus.tb_Common_Run.Delimiter = True
        FORMMenus.tb_Common_Run.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        FORMMenus.tb_Analysis_Steady.AllowHtmlText = DevExpress.Utils.DefaultBoolean.True
        FORMMenus.tb_Common_SystemProperties.Caption = "Fluid"
        FORMMenus.tb_Common_SystemProperties.Text = "Fluid"
        FORMMenus.tb_Common_SystemProperties.UserData = "Fluid"
        If PFAEnabled = True Then
            FORMMenus.tb_Common_Pulsation.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        Else
            FORMMenus.tb_Common_Pulsation.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        End If

        FORMMenus.tb_Common_SystemProperties.Delimiter = True
        ' These Common items are hidden unconditionally before the per-link passes run; the Common
        ' menu is not walked by any loop below, so these choices stand.
        FORMMenus.tb_Common_SolCtrl.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        FORMMenus.tb_Common_SimMode.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        FORMMenus.tb_Common_MOCSteady.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        FORMMenus.tb_Common_EnvironmentalProps.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        FORMMenus.tb_Common_Forces.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        FORMMenus.tb_Common_AdvancedTransient.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        ' The transient item's caption, text and user data are kept identical, matching how the
        ' properties item is set above.
        FORMMenus.tb_Common_MOCTransient.Caption = "Simulation Mode/Duration"
        FORMMenus.tb_Common_MOCTransient.Text = "Simulation Mode/Duration"
        FORMMenus.tb_Common_MOCTransient.UserData = "Simulation Mode/Duration"

        ' PFAEnabled picks between two mutually exclusive sets: the pulsation item alone when it
        ' is True, or the transient duration and transient control items when it is False.
        If PFAEnabled = True Then
            FORMMenus.tb_Common_Pulsation.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
            FORMMenus.tb_Common_MOCTransient.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
            FORMMenus.tb_Analysis_TransientControl.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        Else
            FORMMenus.tb_Common_Pulsation.Visibility = DevExpress.XtraBars.BarItemVisibility.Never


            FORMMenus.tb_Common_MOCTransient.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
            FORMMenus.tb_Analysis_TransientControl.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        End If

        Dim TBLink As BarItemLink
        Dim Status As Integer
        Dim Visible_flag As Boolean
        Visible_flag = False

        ' The File submenu itself is always shown; only its individual links are filtered below.
        FORMMenus.ts_File.Visible = True

        ' Like the later loops this writes TBLink.Visible, which affects only that one link; the
        ' item's own Visible stays as the recent-file list (Update_LastFileOnMenus) set it.
        For Each TBLink In FORMMenus.ts_File.CommandLinks

            ToolBar = TBLink.Item
            ' CheckToolVisible returns an Integer, and any nonzero value shows the link. For
            ' example, -1 or 1 gives CBool True, while 0 hides the link.
            Status = CheckToolVisible(PrimaryWindow, TBLink)
            TBLink.Visible = CBool(Status)
            If Status Then Visible_flag = True

        Next TBLink

        Dim TBLinkActive As BarItemLink

        Visible_flag = False

        ' This descends one level into AFTBarSubItem children, so a submenu's own links are
        ' filtered too. Deeper nesting is not visited, and child results never set Visible_flag.
        For Each TBLink In FORMMenus.ts_Edit.CommandLinks
            Status = CheckToolVisible(PrimaryWindow, TBLink)
            TBLink.Visible = CBool(Status)
            If Status Then Visible_flag = True
            If TypeOf TBLink.Item Is AFTBarSubItem Then
                TBSub = TBLink.Item
                For Each TBLinkActive In TBSub.CommandLinks
                    Status = CheckToolVisible(PrimaryWindow, TBLinkActive)
                    TBLinkActive.Visible = CBool(Status)
                Next TBLinkActive
            End If
        Next TBLink

        ' The popup menu is walked through ItemLinks instead of CommandLinks but uses the same
        ' visible/hidden rule.
        For Each TBLink In FORMMenus.ts_Popupsi.ItemLinks
            Status = CheckToolVisible(PrimaryWindow, TBLink)
            TBLink.Visible = CBool(Status)
            If Status Then Visible_flag = True
        Next TBLink


        Visible_flag = False

        For Each TBLink In FORMMenus.ts_View.CommandLinks

            Status = CheckToolVisible(PrimaryWindow, TBLink)
            TBLink.Visible = CBool(Status)
            If Status Then Visible_flag = True
            If TypeOf TBLink.Item Is AFTBarSubItem Then
                TBSub = TBLink.Item


                ' Both color legend submenus bypass CheckToolVisible and force every child link
                ' visible. The submenu's own link is still filtered by the line above, so the
                ' legend disappears only when its parent link does.
                If TBSub.Name = FORMMDI.tb_Optimization_ColorLinks.Name Or TBSub.Name = FORMMDI.tb_View_ColorDRs.Name Then ' Keep the color legend menu item always visible
                    For Each TBLinkActive In TBSub.CommandLinks
                        TBLinkActive.Visible = True
                    Next TBLinkActive
                Else
                    For Each TBLinkActive In TBSub.CommandLinks

                        Status = CheckToolVisible(PrimaryWindow, TBLinkActive)
                        TBLinkActive.Visible = CBool(Status)

                    Next TBLinkActive
                End If
            End If
        Next TBLink

        ' Configure links are filtered without descending into submenus.
        For Each TBLink In FORMMenus.tb_Configure.CommandLinks
            Status = CheckToolVisible(PrimaryWindow, TBLink)
            TBLink.Visible = CBool(Status)
            If Status Then Visible_flag = True
        Next TBLink

        Visible_flag = False

        For Each TBLink In FORMMenus.ts_Analysis.CommandLinks

            Status = CheckToolVisible(PrimaryWindow, TBLink)
            TBLink.Visible = CBool(Status)
            If Status Then Visible_flag = True

            If TypeOf TBLink.Item Is AFTBarSubItem Then
                TBSub = TBLink.Item

                For Each TBLinkActive In TBSub.CommandLinks
                    Status = CheckToolVisible(PrimaryWindow, TBLinkActive)
                    TBLinkActive.Visible = CBool(Status)
                Next TBLinkActive
            End If
        Next TBLink

        Visible_flag = False

        ' The optimization submenu is hidden before its links would be filtered, so it has no
        ' visibility loop of its own.
        FORMMenus.ts_Optimization.Visible = False

        Visible_flag = False

        For Each TBLink In FORMMenus.ts_Database.CommandLinks
            Status = CheckToolVisible(PrimaryWindow, TBLink)
            TBLink.Visible = CBool(Status)
            If Status Then Visible_flag = True
        Next TBLink
        Visible_flag = False

        ' Arrange gets the same one-level descent as Edit and View, so its snap-to-grid children
        ' may be hidden here before they are forced back on below.
        For Each TBLink In FORMMenus.ts_Arrange.CommandLinks

            Status = CheckToolVisible(PrimaryWindow, TBLink)
            TBLink.Visible = CBool(Status)
            If Status Then Visible_flag = True

            If TypeOf TBLink.Item Is AFTBarSubItem Then
                TBSub = TBLink.Item

                For Each TBLinkActive In TBSub.CommandLinks
                    Status = CheckToolVisible(PrimaryWindow, TBLinkActive)
                    TBLinkActive.Visible = CBool(Status)
                Next TBLinkActive
            End If
        Next TBLink

        Visible_flag = False

        For Each TBLink In FORMMenus.ts_Tools.CommandLinks

            Status = CheckToolVisible(PrimaryWindow, TBLink)
            TBLink.Visible = CBool(Status)
            If Status Then Visible_flag = True

            If TypeOf TBLink.Item Is AFTBarSubItem Then
                TBSub = TBLink.Item
                For Each TBLinkActive In TBSub.CommandLinks
                    Status = CheckToolVisible(PrimaryWindow, TBLinkActive)
                    TBLinkActive.Visible = CBool(Status)
                Next TBLinkActive
            End If
        Next TBLink

        Visible_flag = False

        For Each TBLink In FORMMenus.ts_Window.CommandLinks
            Status = CheckToolVisible(PrimaryWindow, TBLink)
            TBLink.Visible = CBool(Status)
            If Status Then Visible_flag = True
        Next TBLink

        Visible_flag = False

        For Each TBLink In FORMMenus.ts_Help.CommandLinks
            Status = CheckToolVisible(PrimaryWindow, TBLink)
            TBLink.Visible = CBool(Status)
            If Status Then Visible_flag = True
        Next TBLink

        ' The developer submenu is shown only when EXE_Mode is False.
        If Not EXE_Mode Then
            FORMMenus.ts_Developer.Visible = True
        Else
            FORMMenus.ts_Developer.Visible = False
        End If
        If APSEnabled = True Or ANSEnabled = True Then
        Else
            FORMMenus.ts_Optimization.Visible = False
        End If
        ' Whatever the APS/ANS flags hold, the optimization submenu ends this step hidden.
        FORMMenus.ts_Optimization.Visible = False

        ' Every snap-to-grid link is forced visible after the Arrange pass, overriding whatever
        ' CheckToolVisible decided for those children.
        For Each TBLink In FORMMenus.tb_Arrange_SnaptoGridMenu.CommandLinks
            TBLink.Visible = True
        Next

        ' At complexity 100 or more the whole database submenu is hidden after its links were
        ' evaluated, so the per-link results no longer matter to the user.
        If ComplexityLevel >= 100 Then
            FORMMenus.ts_Database.Visible = False
        End If
        ' These standalone items are not reached by the menu loops, so their visibility is set on
        ' the item itself rather than on a single link.
        ToolBar = FORMMenus.TB_ALIGN
        Status = CheckToolVisible(PrimaryWindow, ToolBar)
        ToolBar.Visible = CBool(Status)

        ToolBar = FORMMenus.TB_OPENSPEC
        Status = CheckToolVisible(PrimaryWindow, ToolBar)
        ToolBar.Visible = CBool(Status)

        ToolBar = FORMMenus.TB_GLOBAL_EDIT
        Status = CheckToolVisible(PrimaryWindow, ToolBar)
        ToolBar.Visible = CBool(Status)

        ToolBar = FORMMenus.tb_Workspace_ListUndefinedObjects
        Status = CheckToolVisible(PrimaryWindow, ToolBar)
        ToolBar.Visible = CBool(Status)

        ' From here Visible_flag marks whether a junction type has already been shown in this
        ' submenu, so that only the first visible type gets a separator.
        Visible_flag = False

        ' Rebuilds the global junction edit submenu. The common-junction entry always starts a new
        ' group, and every other link is cleared of BeginGroup so that stale groups from an
        ' earlier call do not remain.
        For Each TBLink In FORMMenus.ts_sm_Edit_Global_Junction.CommandLinks

            ToolBar = TBLink.Item
            If ToolBar Is FORMMDI.TB_EDIT_GLOBALJCTCOMMON Then

                TBLink.BeginGroup = True

            Else

                TBLink.BeginGroup = False

            End If

            ' Type filtering runs only in the full version and only for windows 1 and 2; otherwise
            ' each link keeps its earlier visibility.
            If ViewerVersion = False Then
                Select Case PrimaryWindow
                    Case 1, 2
                        ' Each link's UserData holds a junction type number read with Val; for
                        ' example "12" yields 12, and text with no leading digits yields 0. Types
                        ' the application does not accept are left untouched.
                        CurNum = Val(ToolBar.UserData)
                        If IsJctTypeValidForApp(CurNum) = True Then
                            ' A valid type is shown only if the model has at least one component
                            ' of that type, so an empty type is hidden.
                            If NumberOfComponentTypes(CurNum) > 0 Then

                                ToolBar.Visible = True
                                ' The first visible type gets a delimiter unless it is the
                                ' current-junction entry or the window is 2. Later types get none,
                                ' and the common entry always gets one.
                                If Visible_flag = False And ToolBar IsNot FORMMDI.TB_EDIT_GLOBALJUNCTIONEDIT_CURRENT And PrimaryWindow <> 2 Then
                                    ToolBar.Delimiter = True
                                Else
                                    ToolBar.Delimiter = False
                                End If
                                If ToolBar Is FORMMDI.TB_EDIT_GLOBALJCTCOMMON Then
                                    ToolBar.Delimiter = True
                                End If
                                Visible_flag = True
                            Else
                                ToolBar.Visible = False
                            End If
                        End If
                End Select


            End If
        Next TBLink

        ' The global edit item is evaluated again after the junction loop, so its final visibility
        ' comes from CheckToolVisible rather than from anything the loop changed.
        ToolBar = FORMMenus.TB_GLOBAL_EDIT
        Status = CheckToolVisible(PrimaryWindow, ToolBar)
        ToolBar.Visible = CBool(Status)

        ToolBar = FORMMenus.TB_VR_LEGEND
        Status = CheckToolVisible(PrimaryWindow, ToolBar)
        ToolBar.Visible = CBool(Status)

        ToolBar = FORMMenus.TB_VR_FONTS
        Status = CheckToolVisible(PrimaryWindow, ToolBar)
        ToolBar.Visible = CBool(Status)

        ToolBar = FORMMenus.TB_VR_FONT_INC
        Status = CheckToolVisible(PrimaryWindow, ToolBar)
        ToolBar.Visible = CBool(Status)

        ToolBar = FORMMenus.TB_VR_FONT_DEC
        Status = CheckToolVisible(PrimaryWindow, ToolBar)
        ToolBar.Visible = CBool(Status)
        Dim AppText As String = ""
        ' GetAppNumber receives AppText by argument. Application number 1 shows both suggest-pump
        ' items, and any other number hides them.
        If GetAppNumber(AppText) = 1 Then
            FORMMDI.tb_Output_SuggestPump.Visible = True
            FORMMDI.tb_Database_SuggestPump.Visible = True
        Else
            FORMMDI.tb_Output_SuggestPump.Visible = False
            FORMMDI.tb_Database_SuggestPump.Visible = False
        End If
        AppText = ""
        ' Application numbers 9 and 20 hide the disconnect-scenario item, and every other number
        ' shows it.
        If GetAppNumber(AppText) = 9 Or GetAppNumber(AppText) = 20 Then
            FORMMDI.tb_View_GenerateDisconnectScenario.Visible = False
        Else
            FORMMDI.tb_View_GenerateDisconnectScenario.Visible = True

        End If

        ' The enable pass uses CheckToolEnable, but only results of zero or below are applied. 0
        ' disables the item, -1 enables it, and any positive value leaves Enabled as it was. It
        ' writes Item.Enabled, which affects the item wherever it is linked, unlike the per-link
        ' Visible settings above.
        For Each TBLink In FORMMenus.ts_File.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)
            End If
        Next TBLink
        For Each TBLink In FORMMenus.ts_Edit.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)

            End If
        Next TBLink
        ' The background-loading submenu is walked on its own because the Edit and File loops in
        ' this pass do not descend into submenus.
        For Each TBLink In FORMMenus.tb_File_LoadBackground.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)

            End If
        Next TBLink

        For Each TBLink In FORMMenus.ts_Popupsi.ItemLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)

            End If
        Next TBLink


        ' In this pass, Edit's submenus are covered by explicit loops over each one instead of the
        ' type test used in the visibility pass.
        For Each TBLink In FORMMenus.ts_sm_Edit_Groups.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)

            End If
        Next TBLink
        For Each TBLink In FORMMenus.ts_sm_Edit_Flow_Path.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)

            End If
        Next TBLink

        For Each TBLink In FORMMenus.ts_sm_Renumber.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)

            End If
        Next TBLink


        For Each TBLink In FORMMenus.ts_View.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)

            End If
        Next TBLink

        ' Bookmarks is a View submenu and gets its own enable loop for the same reason.
        For Each TBLink In FORMMenus.ts_sm_View_Bookmarks.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)

            End If
        Next TBLink


        For Each TBLink In FORMMenus.ts_Analysis.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)
            End If
        Next TBLink

        For Each TBLink In FORMMenus.tb_Configure.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)
            End If
        Next TBLink

        ' The analysis type, GSC and auto-size submenus are enabled or disabled separately from
        ' the Analysis menu loop above.
        For Each TBLink In FORMMenus.ts_sm_Analysis_Type.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)
            End If
        Next TBLink

        For Each TBLink In FORMMenus.ts_sm_Analysis_GSC.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)
            End If
        Next TBLink

        For Each TBLink In FORMMenus.ts_sm_Analysis_AutoSize.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)
            End If
        Next TBLink


        ' Optimization links are still enabled or disabled here even though the submenu itself was
        ' hidden earlier.
        For Each TBLink In FORMMenus.ts_Optimization.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)
            End If
        Next TBLink

        For Each TBLink In FORMMenus.ts_Database.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)
            End If
        Next TBLink

        ' Arrange is the only menu whose enable pass descends one level into AFTBarSubItem
        ' children, using the same zero-or-below rule.
        For Each TBLink In FORMMenus.ts_Arrange.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)
            End If

            If TypeOf TBLink.Item Is AFTBarSubItem Then
                TBSub = TBLink.Item
                For Each TBLinkActive In TBSub.CommandLinks
                    Status = CheckToolEnable(PrimaryWindow, TBLinkActive)
                    If Status <= 0 Then
                        TBLinkActive.Item.Enabled = CBool(Status)
                    End If

                Next TBLinkActive
            End If
        Next TBLink

        ' The primary-window arrangement submenu is handled by its own loop.
        For Each TBLink In FORMMenus.ts_sm_Arrange_Primary_Windows.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)
            End If
        Next TBLink


        For Each TBLink In FORMMenus.ts_Tools.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)
            End If
        Next TBLink

        ' Language options are a Tools submenu and are enabled separately.
        For Each TBLink In FORMMenus.ts_sm_Options_Language.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)
            End If
        Next TBLink


        For Each TBLink In FORMMenus.ts_Window.CommandLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)
            End If
        Next TBLink

        ' The workspace and graph results toolbars are walked through ItemLinks with the same
        ' enable rule.
        For Each TBLink In FORMMenus.tsb_Workspace.ItemLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)
            End If
        Next TBLink

        For Each TBLink In FORMMenus.tsb_Graph_Results.ItemLinks
            Status = CheckToolEnable(PrimaryWindow, TBLink)
            If Status <= 0 Then
                TBLink.Item.Enabled = CBool(Status)
            End If
        Next TBLink

        ' These standalone items are not reached by the enable loops, so each is checked
        ' individually.
        ToolBar = FORMMenus.tb_Output_SuggestPump
        Status = CheckToolEnable(PrimaryWindow, ToolBar)
        If Status <= 0 Then
            ToolBar.Enabled = CBool(Status)
        End If

        ToolBar = FORMMenus.TB_VR_LEGEND
        Status = CheckToolEnable(PrimaryWindow, ToolBar)
        If Status <= 0 Then
            ToolBar.Enabled = CBool(Status)
        End If

        ToolBar = FORMMenus.TB_VR_FONTS
        Status = CheckToolEnable(PrimaryWindow, ToolBar)
        If Status <= 0 Then
            ToolBar.Enabled = CBool(Status)
        End If

        ToolBar = FORMMenus.TB_VR_FONT_INC
        Status = CheckToolEnable(PrimaryWindow, ToolBar)
        If Status <= 0 Then
            ToolBar.Enabled = CBool(Status)
        End If

        ToolBar = FORMMenus.TB_VR_FONT_DEC
        Status = CheckToolEnable(PrimaryWindow, ToolBar)
        If Status <= 0 Then
            ToolBar.Enabled = CBool(Status)
        End If

        ToolBar = FORMMenus.tb_Common_LastScenario
        Status = CheckToolEnable(PrimaryWindow, ToolBar)
        If Status <= 0 Then
            ToolBar.Enabled = CBool(Status)
        End If

        ToolBar = FORMMenus.tb_VR_Create_Annotation
        Status = CheckToolEnable(PrimaryWindow, ToolBar)
        If Status <= 0 Then
            ToolBar.Enabled = CBool(Status)
        End If
        ' At complexity 100 or more these items are hidden after the enable pass, including the
        ' first link of the overview ribbon item, so only their visibility changes.
        If ComplexityLevel >= 100 Then
            FORMMenus.tb_Common_ScenarioManager.Visible = False
            FORMMenus.tb_Common_LastScenario.Visible = False
            FORMMenus.tsbPan.Visible = False
            FORMMenus.tb_Workspace_Find.Visible = False
            FORMMenus.tb_Workspace_LastView.Visible = False
            FORMMenus.tb_Output_SuggestPump.Visible = False
            FORMMenus.tb_Output_GenerateOptimizedScenario.Visible = False
            FORMMDIControls.rbOverview.Links(0).Visible = False
        End If
        ' Separators are placed per window with SetToolBeginGroup, and the viewer version adds
        ' extra group starts. Window 1 also refreshes the workspace zoom menu and resets Delete to
        ' its plain caption. Window 5 refreshes the visual report zoom menu and renames Delete to
        ' Delete Annotation.
        Select Case PrimaryWindow
            Case Is = 1

                UpdateWorkspaceZoomMenu()
                SetToolBeginGroup(FORMMenus.tb_File, FORMMenus.tb_File_Excel_Import, True)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.ts_View_Select, True)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_Calculator, False)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ExtendedModelCheck, False)
                SetToolBeginGroup(FORMMenus.tb_Arrange, FORMMenus.tb_Analysis_SolutionControl, True)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ShowObjectStatus, True)
                SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_clear, True)
                SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_GlobalPipeEdit, True)
                SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_GlobalJunctionEdit, False)
                If ViewerVersion Then
                    SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_Groups, True)
                    SetToolBeginGroup(FORMMenus.tb_Options, FORMMenus.tb_Options_OutputLanguage, True)
                    SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_Checklist, False)
                End If
                ' The caption is looked up through LanguageObj so that the translated text
                ' replaces the "Delete Annotation" wording that case 5 sets.
                FORMMenus.tb_Edit_Delete.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Delete")
                UpdateStaticEditMenus()
            Case Is = 2
                SetToolBeginGroup(FORMMenus.tb_File, FORMMenus.tb_File_Excel_Import, True)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_Calculator, True)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ExtendedModelCheck, False)
                SetToolBeginGroup(FORMMenus.tb_Arrange, FORMMenus.tb_Analysis_SolutionControl, True)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ShowObjectStatus, True)
                SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_clear, True)
                SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_GlobalPipeEdit, True)
                SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_GlobalJunctionEdit, False)
                If ViewerVersion Then
                    SetToolBeginGroup(FORMMenus.tb_Options, FORMMenus.tb_Options_OutputLanguage, True)
                    SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_Checklist, True)
                End If
                UpdateStaticEditMenus()
            Case 3
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_Calculator, True)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ExtendedModelCheck, False)
                SetToolBeginGroup(FORMMenus.tb_Arrange, FORMMenus.tb_Analysis_SolutionControl, True)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ShowObjectStatus, True)
                SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_clear, True)
                If ViewerVersion Then
                    SetToolBeginGroup(FORMMenus.tb_Options, FORMMenus.tb_Options_OutputLanguage, True)
                    SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_Checklist, True)
                End If
            Case 4
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_Calculator, True)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ExtendedModelCheck, False)
                SetToolBeginGroup(FORMMenus.tb_Arrange, FORMMenus.tb_Analysis_SolutionControl, True)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ShowObjectStatus, True)
                SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_clear, True)
                If ViewerVersion Then
                    SetToolBeginGroup(FORMMenus.tb_File, FORMMenus.tb_File_savegraphas, True)
                    SetToolBeginGroup(FORMMenus.tb_Options, FORMMenus.tb_Options_OutputLanguage, True)
                    SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_Checklist, True)
                End If
            Case 5
                UpdateVisualReportZoomMenu()
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_Calculator, True)
                SetToolBeginGroup(FORMMenus.tb_Arrange, FORMMenus.tb_Analysis_SolutionControl, True)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ShowObjectStatus, True)
                SetToolBeginGroup(FORMMenus.tb_View, FORMMenus.tb_View_ExtendedModelCheck, False)
                SetToolBeginGroup(FORMMenus.tb_Edit, FORMMenus.tb_Edit_clear, True)
                FORMMenus.tb_Edit_Delete.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Delete Annotation")
        End Select

        UpdateEditMenus()

        ChangeVisibleToolbars()

        ' Any exception in the selection and search block is swallowed, which skips the rest of
        ' the block, but MenuIndex, the dock panel and menu text below are still updated.
        Try

            Dim TypeObjectSelected As ComponentData.objtypesEnum
            Dim ActiveObject As Integer
            Dim TypeSelection As Integer

            ' Only a selection of exactly one object of exactly one kind reaches
            ' SetMenuAndToolbar. For example, 1 junction with 0 pipes and 0 annotations maps to
            ' the junction branch. A mixed or multiple selection, such as 2 junctions, calls
            ' nothing.
            If Not (SelectedObjs.NumSelectedJcts() = 1 And SelectedObjs.NumSelectedPipes() = 0 And SelectedObjs.NumSelectedAnnotations() = 0) Then
                If Not (SelectedObjs.NumSelectedJcts() = 0 And SelectedObjs.NumSelectedPipes() = 1 And SelectedObjs.NumSelectedAnnotations() = 0) Then
                    If Not (((SelectedObjs.NumSelectedJcts() = 0) And (SelectedObjs.NumSelectedPipes() = 0)) And (SelectedObjs.NumSelectedAnnotations() = 1)) Then
                    Else
                        TypeObjectSelected = ComponentData.objtypesEnum.objtypeAnnotation
                        ActiveObject = SelectedObjs.GetSelectedAnnotation(1)
                        TypeSelection = -1
                        Call SetMenuAndToolbar(TypeObjectSelected, ActiveObject, TypeSelection)
                    End If
                Else
                    ' In this branch TypeSelection holds the pipe index and is passed second, so
                    ' in every branch the second argument is the selected object and the third is
                    ' -1.
                    TypeObjectSelected = ComponentData.objtypesEnum.objtypePipe
                    TypeSelection = SelectedObjs.GetSelectedPipe(1)
                    ActiveObject = -1
                    Call SetMenuAndToolbar(TypeObjectSelected, TypeSelection, ActiveObject)
                End If
            Else
                TypeObjectSelected = ComponentData.objtypesEnum.objtypeJct
                ActiveObject = SelectedObjs.GetSelectedJct(1)
                TypeSelection = -1
                Call SetMenuAndToolbar(TypeObjectSelected, ActiveObject, TypeSelection)
            End If

            ' The buttons are pressed if any selected junction has a SpecialCondition above 0, and
            ' pipes are scanned only when no junction qualified. For example, if the second of 3
            ' junctions has 2, the loop exits there and the pipes are never checked. With nothing
            ' selected, both For loops run zero times and the buttons are released.
            Dim JctSpecialConditionSelected As Boolean

            JctSpecialConditionSelected = False

            For item_index As Integer = 1 To SelectedObjs.NumSelectedJcts()
                If JctObj(SelectedObjs.GetSelectedJct(item_index)).SpecialCondition > 0 Then
                    JctSpecialConditionSelected = True
                    Exit For
                End If
            Next
            If JctSpecialConditionSelected = True Then
            Else
                For item_index As Integer = 1 To SelectedObjs.NumSelectedPipes()
                    If PipeObj(SelectedObjs.GetSelectedPipe(item_index)).SpecialCondition > 0 Then
                        JctSpecialConditionSelected = True
                        Exit For
                    End If
                Next
            End If
            If JctSpecialConditionSelected = True Then
                FORMMenus.tb_Edit_specialconditions.Pressed = True
                FORMMenus.tb_Workspace_spec_cond.Pressed = True
            Else
                FORMMenus.tb_Edit_specialconditions.Pressed = False
                FORMMenus.tb_Workspace_spec_cond.Pressed = False
            End If
            FORMMenus.tb_Edit_specialconditions.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Specia&l Conditions")
            ' Search is enabled by default and turned off only for the visual report and graph
            ' results windows. This reads FORMMDI.PrimaryWindowActive rather than the
            ' PrimaryWindow argument.
            FORMMDI.Search.Enabled = True
            Select Case FORMMDI.PrimaryWindowActive
                Case PrimaryWindowEnum.WORKSPACE_WINDOW
                    FORMMDI.Search.Enabled = True
                Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                    FORMMDI.Search.Enabled = False
                Case PrimaryWindowEnum.MODEL_DATA_WINDOW
                    FORMMDI.Search.Enabled = True
                Case PrimaryWindowEnum.OUTPUT_WINDOW
                    FORMMDI.Search.Enabled = True
                Case PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
                    FORMMDI.Search.Enabled = False
            End Select
        Catch ex As Exception

        End Try

        ' MenuIndex is recorded after the Try block, so it updates even when the selection
        ' handling throws.
        FORMMDI.MenuIndex = PrimaryWindow

        FORMMDI.tb_graphAll.DropDownControl = FORMGraph.cmGraphsi

        ' The docked panel shows when automated sizing is used anywhere or when the sizing mode is
        ' None, and it is hidden in every other mode.
        If IsAutomatedSizingUsedAny() Or FORMMDI.APS_ANS_SizingMode = aps_ans_sizingmodeEnum.aps_ans_sizingmodeNone Then
            FORMMDI.DockLayer.DockPanel6.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible
        Else
            FORMMDI.DockLayer.DockPanel6.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        End If
        ' Menu text and language are refreshed last, after every caption set above.
        FORMMDI.UpdateMenuTextAndLanguage(True)

    End Sub


End Module
