Imports DevExpress.XtraBars

Partial Module PrimaryWindowTools

    ' Whether a menu or tool bar item shows in the primary window (PrimaryWindowEnum): the
    ' Workspace, Visual Report, Graph Results and Output items by their names show only in their
    ' own window, the rest everywhere. Returns 1 to show, 0 to hide.
    Friend Function CheckToolVisible(ByVal PrimaryWindow As Integer, ByVal Link As BarItemLink) As Integer
        Return CheckToolVisible(PrimaryWindow, Link.Item)
    End Function

    Friend Function CheckToolVisible(ByVal PrimaryWindow As Integer, ByVal Item As BarItem) As Integer
        Dim Name As String = If(Item.Name, "").ToLower
        Dim Own As Integer = 0
        If Name.StartsWith("tb_window_") Then
            Own = 0
        ElseIf Name.EndsWith("vr") OrElse Name.StartsWith("tb_vr_") OrElse Name.Contains("visual") Then
            Own = PrimaryWindowEnum.VISUAL_REPORT_WINDOW
        ElseIf Name.StartsWith("tb_workspace_") OrElse Name.StartsWith("tsbp") OrElse Name.StartsWith("tsbmagnifier") OrElse Name = "tb_zoomws" Then
            Own = PrimaryWindowEnum.WORKSPACE_WINDOW
        ElseIf Name.StartsWith("tb_gr") OrElse Name.Contains("graph") AndAlso Not Name.StartsWith("tb_view_") Then
            Own = PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
        ElseIf Name.StartsWith("tb_output_") Then
            Own = PrimaryWindowEnum.OUTPUT_WINDOW
        End If
        Return If(Own = 0 OrElse Own = PrimaryWindow, 1, 0)
    End Function

    ' Whether a menu or tool bar item is enabled in the primary window: -1 enables it, 0 disables
    ' it. The items of another primary window are disabled, the rest enabled.
    Private Function CheckToolEnable(ByRef PrimaryWindowIndex As Integer, ByRef Tool As AFTBarItem) As Integer
        Return If(CheckToolVisible(PrimaryWindowIndex, Tool) = 1, -1, 0)
    End Function

    ' Checks the zoom item of the menus matching a diagram's scale, Zoom Custom for any other.
    Private Sub CheckZoomMenu(ByVal Scale As Single)
        With FORMMenus
            .tb_View_Zoom25.Checked = Math.Abs(Scale - 0.25) < 0.001
            .tb_View_Zoom50.Checked = Math.Abs(Scale - 0.5) < 0.001
            .tb_View_Zoom75.Checked = Math.Abs(Scale - 0.75) < 0.001
            .tb_View_ZoomNormal.Checked = Math.Abs(Scale - 1) < 0.001
            .tb_View_ZoomCustom.Checked = Not (.tb_View_Zoom25.Checked Or .tb_View_Zoom50.Checked Or .tb_View_Zoom75.Checked Or .tb_View_ZoomNormal.Checked)
        End With
    End Sub

    Friend Sub UpdateWorkspaceZoomMenu()
        If FORMWorkspace IsNot Nothing Then CheckZoomMenu(FORMWorkspace.DiagramWS.DocScale)
    End Sub

    Friend Sub UpdateVisualReportZoomMenu()
        If FORMVisual IsNot Nothing AndAlso FORMVisual.DiagramVR IsNot Nothing Then CheckZoomMenu(FORMVisual.DiagramVR.DocScale)
    End Sub

    ' In the Workspace the Edit items that act on the selection are enabled while something is
    ' selected; the other windows copy their own contents.
    Friend Sub UpdateStaticEditMenus()
        Dim Enable As Boolean = FORMMDI.PrimaryWindowActive <> PrimaryWindowEnum.WORKSPACE_WINDOW OrElse SelectedObjs.NumTotalSelected > 0
        FORMMenus.tb_Edit_Copy.Enabled = Enable
        FORMMenus.tb_Edit_Delete.Enabled = Enable
    End Sub

    ' With a single object selected (ObjType: pipe, junction or annotation; Index its index),
    ' special conditions can be set only on a pipe or junction.
    Friend Sub SetMenuAndToolbar(ByVal ObjType As ComponentData.objtypesEnum, ByVal Index As Integer, ByVal TypeSelection As Integer)
        Dim IsModelObj As Boolean = ObjType <> ComponentData.objtypesEnum.objtypeAnnotation
        FORMMenus.tb_Edit_specialconditions.Enabled = IsModelObj
        FORMMenus.tb_Workspace_spec_cond.Enabled = IsModelObj
    End Sub

    ' Applies the tool bar text preference (ToolbarsTextStyle above 0 shows the captions beside
    ' the images) to the items of every tool bar.
    Friend Sub ChangeVisibleToolbars()
        If FORMMDI Is Nothing OrElse FORMMDI.ToolbarsTextStyle <= 0 Then Exit Sub
        For Each B As Bar In FORMMDI.BarManager1.Bars
            If B Is FORMMDI.ts_Main Then Continue For
            For Each L As BarItemLink In B.ItemLinks
                L.Item.PaintStyle = BarItemPaintStyle.CaptionGlyph
            Next
        Next
    End Sub

End Module

Partial Module PrimaryWindowTools

    ' Special conditions can be set while the selection holds pipes or junctions.
    Friend Sub SetSpclCondMenu(ByVal Available As Boolean)
        FORMMenus.tb_Edit_specialconditions.Enabled = Available
        FORMMenus.tb_Workspace_spec_cond.Enabled = Available
    End Sub

End Module
