Imports DevExpress.XtraTreeList.Nodes

''' <summary>
''' The settings window of a workspace layer (FORMMDI.WorkspaceLayers.frmWorkspaceLayersSetup),
''' opened by double-clicking the layer: a colour map layer shows its colour map, any other layer
''' the text shown for its pipes and for its junctions. Closing hides it for the next layer.
''' </summary>
Friend Class WorkspaceLayers_Setup_Form
    Inherits Form

    Private ReadOnly Pages As New TabControl With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "Layer Settings"
        ClientSize = New Size(840, 640)
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False
        Controls.Add(Pages)
    End Sub

    'Shows the settings of the layer of Node
    Friend Sub SettingsLoad(ByVal Node As TreeListNode)
        Dim Row = TryCast(If(Node Is Nothing, Nothing, Node.Tag), Workspace_Layers_DS.LayerRow)
        If Row Is Nothing Then Return
        Text = "Layer Settings - " & Row.LayerName
        While Pages.TabPages.Count > 0
            Pages.TabPages(0).Dispose()
        End While
        If Row.LayerCategory = LayerCategoryEnum.ColorResultsAnimations Then
            Dim ColorMap As New WorkspaceLayers_ColorMap_Form(Row.LayerID)
            'The third colour option takes the room its caption needs (the designer's 133 pixels
            'wrapped "Color Pipes and Labels" onto a second, hidden line), its frame with it
            ColorMap.OPT_ColorBoth.AutoSize = True
            ColorMap.FRM_MapOptions.Width = Math.Max(ColorMap.FRM_MapOptions.Width, ColorMap.OPT_ColorBoth.Right + 6)
            AddPage("Colour Map", ColorMap)
        Else
            AddPage("Pipe Text", New WorkspaceLayers_DisplayText_Form With {.Usage = WorkspaceLayers_DisplayText_Form.FormUsage.Pipes})
            AddPage("Junction Text", New WorkspaceLayers_DisplayText_Form With {.Usage = WorkspaceLayers_DisplayText_Form.FormUsage.Jcts})
        End If
    End Sub

    Private Sub AddPage(ByVal Caption As String, ByVal Settings As Control)
        Dim Page As New TabPage(Caption)
        Settings.Dock = DockStyle.Fill
        Page.Controls.Add(Settings)
        Pages.TabPages.Add(Page)
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub

End Class
