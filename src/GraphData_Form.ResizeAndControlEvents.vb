' Handles the graph settings form's control events and its layout. Most input handlers lead to
' ValidateMe, and many also set DirtySet so the form records an unsaved change. The slurry
' parameter selections first reload the matching unit list and turn the curve options on or off.
' ResizeMe sizes the spec tabs, the bottom panel and the apply panel differently for modal and
' non-modal display, and it shows the graph's first error message; it runs on Shown and after a
' parameter label collapses. The forces tab keeps a checked list and a flex grid in step, shows
' grid rows as HTML tooltips, and can move the grid panel into a borderless pop-up form. Option
' Compare Text makes every string "=" comparison in this file ignore case.
Option Compare Text
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DevExpress.XtraGrid
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraExport
Imports DevExpress.XtraBars.Docking2010.Customization
Imports System.Runtime.CompilerServices.RuntimeHelpers
Imports DevExpress.XtraSpreadsheet.Forms

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Validates, then updates the multi-pump tree's composite text. With curve type index 1 it
    ''' sums the Flow of PumpData elements 1 through the last. For example, flows 0, 10 and 20 give
    ''' "30" followed by the flow units label. Any other index shows element 1's flow alone, so
    ''' PumpData needs at least two elements. The method exits early while the curve type combo has
    ''' no items.
    ''' </summary>
    Private Sub txt_PvSFlowEnd_TextChanged(sender As Object, e As EventArgs)
        ValidateMe()
        If cmb_PvSCurveType.Items.Count = 0 Then Exit Sub
        Dim flow As Single
        If cmb_PvSCurveType.SelectedIndex = 1 Then
            Dim index As Integer
            ' The loop starts at 1, so element 0 is never counted.
            For index = 1 To PumpData.Length - 1
                flow += PumpData(index).Flow
            Next
            tvw_PVSMultiPump.SetCompositeText(flow.ToString + " " + lbl_PvSFlowStartUnits.Text)
        Else
            tvw_PVSMultiPump.SetCompositeText(PumpData(1).Flow.ToString + " " + lbl_PvSFlowStartUnits.Text)
        End If
    End Sub
    Private Sub txt_PvSFlowStart_TextChanged(sender As Object, e As EventArgs)
        ValidateMe()
    End Sub
    ''' <summary>
    ''' This is wired to TextChanged, not SelectedIndexChanged, so typing into the combo also runs
    ''' validation.
    ''' </summary>
    Private Sub cmb_PvSDataPoints_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_PvSDataPoints.TextChanged
        ValidateMe()
    End Sub
    Private Sub chk_ProfileSteadyState_CheckedChanged(sender As Object, e As EventArgs)
        ValidateMe()
    End Sub
    Private Sub chk_ProfileDesignAlerts_CheckedChanged(sender As Object, e As EventArgs)
        ValidateMe()
    End Sub
    Private Sub chk_ProfileShowJct_CheckedChanged(sender As Object, e As EventArgs)
        ValidateMe()
    End Sub
    Private Sub cmb_GradelineMaxMin_SelectedIndexChanged(sender As Object, e As EventArgs)
        ValidateMe()
    End Sub
    Private Sub chk_GradelineDesignAlerts_CheckedChanged(sender As Object, e As EventArgs)
        ValidateMe()
    End Sub
    Private Sub chk_GradelineShowJct_CheckedChanged(sender As Object, e As EventArgs)
        ValidateMe()
    End Sub
    ''' <summary>
    ''' Only marks the form dirty; no validation runs here.
    ''' </summary>
    Private Sub LST_JunctionsSystemCurve_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtySet = True
    End Sub
    Private Sub cmb_SystemSearchMethod_SelectedIndexChanged(sender As Object, e As EventArgs)
        ValidateMe()
    End Sub
    Private Sub txt_SystemFlowStart_TextChanged(sender As Object, e As EventArgs)
        ValidateMe()
    End Sub
    Private Sub txt_SystemFlowEnd_TextChanged(sender As Object, e As EventArgs)
        ValidateMe()
    End Sub
    Private Sub cmb_SystemJunctions_SelectedIndexChanged(sender As Object, e As EventArgs)
        ValidateMe()
    End Sub
    Private Sub chk_SystemValveStateChanges_CheckedChanged(sender As Object, e As EventArgs)
        ValidateMe()
    End Sub
    Private Sub cmb_SystemDataPoints_SelectedIndexChanged(sender As Object, e As EventArgs)
        ValidateMe()
    End Sub
    Private Sub cmb_SolutionsParameter_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' The list boxes are refilled for the new parameter before validation runs, so ValidateMe
        ' checks the current lists.
        Load_ListBoxes()
        ValidateMe()
    End Sub
    ''' <summary>
    ''' Resizes the parameter trees first. Then, inside SuspendLayout/ResumeLayout, it lays out the
    ''' tab control and the bottom and apply panels, and places the error label. Any exception is
    ''' swallowed.
    ''' </summary>
    Public Sub ResizeMe()

        Me.tvw_ProfileParameters.ResizeTree()
        Me.tvw_TransientPipeParameters.ResizeTree()
        Me.tvw_TransientJunctionParameters.ResizeTree()
        Me.tvw_XTSParameters.ResizeTree()
        Me.tvw_PVSMultiPump.ResizeTree()

        Dim SpecDetailsPanel As Control

        Try
            Me.SuspendLayout()

            ' Keeps the last Panel among the selected page's direct children; if the page has
            ' none, SpecDetailsPanel stays Nothing and the no-details branch below is used.
            For Each ctl As Control In CType(Me.tab_Specs.SelectedTabPage, Control).Controls
                If TypeOf ctl Is Panel Then
                    SpecDetailsPanel = ctl
                End If
            Next

            If Modal Then
                Me.tab_Specs.Dock = DockStyle.Fill
                Me.tab_Specs.BringToFront()
                ' Modal layout: the tab fills the form, the bottom strip is a fixed 42 pixels, and
                ' the tab height stops 5 pixels above that strip.
                Me.pnlBottom.Height = 42
                Me.tab_Specs.Height = Me.pnlBottom.Top - 5 - Me.tab_Specs.Top

                Me.pnl_Apply.Visible = True
                Me.pnl_Apply.Width = 200
                ' Centres the apply panel. For example, a client width of 600 and a panel width of
                ' 200 give 300 - 100 = 200.
                pnl_Apply.Left = Me.ClientRectangle.Width / 2 - pnl_Apply.Width / 2

                Me.BringToFront()
            Else

                ' Non-modal layout: the form matches the MDI parent's colour and the tab is placed
                ' at (-1, 8) with no docking.
                If Me.BackColor.Equals(FORMMDI.BackColor) = False Then
                    Me.BackColor = FORMMDI.BackColor
                End If
                If Me.tab_Specs.Dock <> DockStyle.None Then Me.tab_Specs.Dock = DockStyle.None
                ' Location is only assigned when a coordinate differs, which avoids a needless
                ' relayout.
                If Me.tab_Specs.Top <> 8 Or Me.tab_Specs.Left <> -1 Then Me.tab_Specs.Location = New Drawing.Point(-1, 8)


                Dim widthTab As Integer = Me.Width + 6


                Me.pnl_Apply.Visible = True
                Me.pnl_Apply.Width = 100
                pnl_Apply.Left = Me.ClientRectangle.Width / 2 - pnl_Apply.Width / 2

                Dim heightTab As Integer
                ' Without a details panel, the tab takes the form height minus the 42-pixel strip,
                ' plus 2. While the form is disabled, the bottom panel grows by the stacked
                ' label's height.
                If SpecDetailsPanel Is Nothing Then

                    widthTab = Me.Width + 6
                    heightTab = Me.Height - 42 + 2
                    Me.pnlBottom.Height = 42
                    If Not Me.Enabled Then
                        Me.pnlBottom.Height = 42 + Me.lbl_Stacked.Height
                    End If
                Else
                    ' heightDetails is the height the current page needs. For example, a page top
                    ' of 24, a panel of 300 and padding of 3 + 3 give 24 + 300 + 6 + 10 = 340.
                    Dim heightDetails As Integer = Me.tab_Specs.SelectedTabPage.Top + SpecDetailsPanel.Height + Me.tab_Specs.SelectedTabPage.Padding.Top + Me.tab_Specs.SelectedTabPage.Padding.Bottom + 10
                    ' When the form is disabled and the stacked label is visible, the reserved
                    ' strip grows by the label height so the label fits below the tab.
                    If Not Me.Enabled Then
                        If lbl_Stacked.Visible Then
                            If heightDetails > Me.Height - 42 - lbl_Stacked.Height Then
                                heightTab = Me.Height - 42 + 2 - lbl_Stacked.Height
                                Me.pnlBottom.Height = 42 + Me.lbl_Stacked.Height
                            Else
                                heightTab = heightDetails + 2
                                Me.pnlBottom.Height = Me.Height - heightDetails
                            End If
                        Else
                            If heightDetails > Me.Height - 42 Then
                                heightTab = Me.Height - 42 + 2
                                Me.pnlBottom.Height = 42
                            Else
                                heightTab = heightDetails + 2
                                Me.pnlBottom.Height = Me.Height - heightDetails
                            End If
                        End If
                    Else
                        ' Continuing the example, a form height of 500 gives 340 <= 458, so the
                        ' tab is 342 high and the bottom panel takes 160. A form height of 350
                        ' gives 340 > 308, so the tab is 308 high and the bottom panel is 42.
                        If heightDetails > Me.Height - 42 Then
                            heightTab = Me.Height - 42 + 2
                            Me.pnlBottom.Height = 42
                        Else
                            heightTab = heightDetails + 2
                            Me.pnlBottom.Height = Me.Height - heightDetails
                        End If
                    End If
                End If
                ' The tab is only resized when its width or height differs from the computed
                ' values.
                If Me.tab_Specs.Width <> widthTab Or Me.tab_Specs.Height <> heightTab Then Me.tab_Specs.Size = New Drawing.Size(widthTab, heightTab)
                Me.BringToFront()
                Me.pnlBottom.BringToFront()
            End If

            ' Clears any earlier error icon before deciding whether to show a new one.
            Me.ErrorProvider1.SetError(Me.pnl_Apply, "")
            ' "And" evaluates both sides. An error is only shown when the graph has messages and
            ' the label is visible. With more than two scenarios selected, the text stays empty.
            If FORMGraph.ErrorMessages.Count > 0 And Me.lbl_Error.Visible Then
                Me.lbl_Error.Text = ""
                If ScenarioIDXsSelected.Count > 2 Then
                    Me.lbl_Error.Text = ""
                Else
                    Me.lbl_Error.Text = FORMGraph.ErrorMessages(0)
                End If

                ' An empty message falls back to the disabled-pipes check, as in the Else branch.
                If Me.lbl_Error.Text = "" Then Me.ProfileDisabledPipesCheck()

                Me.lbl_Error.AutoSize = True
                Me.lbl_Error.Dock = DockStyle.Top
                ' A maximum height of 0 leaves the height unlimited, so the auto-sized label wraps
                ' its text at the tab width.
                Me.lbl_Error.MaximumSize = New Drawing.Size(tab_Specs.Width, 0)

                If Modal Then
                    ' In modal mode the label is moved into the selected tab page and docked at
                    ' its top.
                    CType(Me.tab_Specs.SelectedTabPage, Control).Controls.Add(Me.lbl_Error)
                    Me.lbl_Error.BringToFront()
                Else
                    Me.lbl_Error.Dock = DockStyle.Top
                    Me.lbl_Error.Padding = New Padding(4)
                    Me.lbl_Error.Top = Me.pnl_Apply.Top + Me.pnl_Apply.Height
                    Me.lbl_Error.AutoSize = True
                    Me.lbl_Error.BringToFront()

                    ' In non-modal mode the message is also attached to an error icon at the top
                    ' right of the apply panel, 8 pixels out.
                    Me.ErrorProvider1.SetError(Me.pnl_Apply, Me.lbl_Error.Text)
                    Me.ErrorProvider1.SetIconAlignment(Me.pnl_Apply, ErrorIconAlignment.TopRight)
                    Me.ErrorProvider1.SetIconPadding(Me.pnl_Apply, 8)

                End If

            Else
                ProfileDisabledPipesCheck()

            End If

            ' Fixed widths keep the parameter columns at the time-frame label width minus 12.
            Me.tvw_TransientPipeParameters.clParameter.OptionsColumn.FixedWidth = True
            Me.tvw_TransientJunctionParameters.clParameter.OptionsColumn.FixedWidth = True

            Me.tvw_TransientPipeParameters.clParameter.Width = Me.lbl_TransientPipeTimeFrame.Width - 12
            Me.tvw_TransientJunctionParameters.clParameter.Width = Me.lbl_TransientJunctionsTimeFrame.Width - 12

        Catch ex As Exception

        Finally

            ' Runs even when layout throws, so layout is never left suspended.
            Me.ResumeLayout()

        End Try

    End Sub
    Friend Property GraphParametersString As String
    Private Sub GraphDataForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Fonts are applied and the form is reloaded on every load, before the ViewerVersion
        ' check.
        SetFonts(Me)
        ReLoad()
        'The Viewer shows the graph settings read-only
        If Not ViewerVersion Then Exit Sub
        ' Both the apply button and its panel are hidden. The red label fills Panel5, and
        ' BringToFront puts it above Panel5's other children.
        btn_Apply.Visible = False
        Dim indicator As New Label
        indicator.ForeColor = Color.Red
        indicator.Text = "READ-ONLY INFORMATION"
        indicator.AutoSize = False
        indicator.Dock = DockStyle.Fill
        indicator.TextAlign = ContentAlignment.MiddleCenter
        Me.pnl_Apply.Visible = False
        Me.Panel5.Controls.Add(indicator)
        indicator.BringToFront()

    End Sub
    Private Sub ControlsClick(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    ''' <summary>
    ''' Walks every control, nested ones included, in forward tab order with GetNextControl, until
    ''' it returns Nothing. Each control that is not a Label or Panel gets ControlsClick attached.
    ''' </summary>
    Private Sub InitializeClickHandlers()
        Dim ctrlEnumerator As Control = Me
        Do
            ctrlEnumerator = Me.GetNextControl(ctrlEnumerator, True)
            If ctrlEnumerator Is Nothing Then
                Exit Do
            Else
                If TypeOf ctrlEnumerator Is Label Or TypeOf ctrlEnumerator Is Panel Then
                Else
                    ' Removing the handler before adding it keeps a control from receiving
                    ' ControlsClick twice when this runs again.
                    RemoveHandler ctrlEnumerator.Click, AddressOf Me.ControlsClick
                    AddHandler ctrlEnumerator.Click, AddressOf Me.ControlsClick
                End If
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Reloads the Y unit list for the chosen parameter and sets the curve check boxes. The pump
    ''' curve can only be enabled for Head Total and Pressure Total, and only when
    ''' SlurryPumpsExistAllHaveCurves. Other parameters uncheck and disable it. SEC also unchecks
    ''' and disables the water curve. Im and Jm leave the water curve's enabled state unchanged. An
    ''' unmatched name reloads no units but still validates and sets the dirty flag.
    ''' </summary>
    Private Sub cmb_SlurryPressureParameter_SelectedIndexChanged(sender As Object, e As EventArgs)

        ' An index of -1 means nothing is selected, so there is no name to match.
        If Me.cmb_SlurryPressureParameter.SelectedIndex = -1 Then Exit Sub

        Dim val As String = cmb_SlurryPressureParameter.AFTListSelectedNameText
        If val = "Head Frictional" Then
            Call Load_Length_Units(cmb_SlurryYUnits)
            chk_SlurryShowPumpCurve.CheckState = CheckState.Unchecked
            chk_SlurryShowPumpCurve.Enabled = False
            chk_SlurryShowWaterCurve.Enabled = True
        ElseIf val = "Head Total" Then
            Call Load_Length_Units(cmb_SlurryYUnits)
            chk_SlurryShowPumpCurve.Enabled = SlurryPumpsExistAllHaveCurves
            chk_SlurryShowWaterCurve.Enabled = True
        ElseIf val = "Im" OrElse val = "Jm" Then
            Call Load_HeadGradient_Units(cmb_SlurryYUnits)
            chk_SlurryShowPumpCurve.CheckState = CheckState.Unchecked
            chk_SlurryShowPumpCurve.Enabled = False
        ElseIf val = "Pressure Frictional" Then
            Call Load_PressureDifferential_Units(cmb_SlurryYUnits)
            chk_SlurryShowPumpCurve.CheckState = CheckState.Unchecked
            chk_SlurryShowPumpCurve.Enabled = False
            chk_SlurryShowWaterCurve.Enabled = True
        ElseIf val = "Pressure Total" Then
            Call Load_PressureDifferential_Units(cmb_SlurryYUnits)
            chk_SlurryShowPumpCurve.Enabled = SlurryPumpsExistAllHaveCurves
            chk_SlurryShowWaterCurve.Enabled = True
        ElseIf val = "SEC" Then
            Call Load_SEC_Units(cmb_SlurryYUnits)
            chk_SlurryShowPumpCurve.CheckState = CheckState.Unchecked
            chk_SlurryShowPumpCurve.Enabled = False
            chk_SlurryShowWaterCurve.CheckState = CheckState.Unchecked
            chk_SlurryShowWaterCurve.Enabled = False
        ElseIf val = "Tau" Then
            Call Load_PressureAbsolute_Units(cmb_SlurryYUnits)
            chk_SlurryShowPumpCurve.CheckState = CheckState.Unchecked
            chk_SlurryShowPumpCurve.Enabled = False
            chk_SlurryShowWaterCurve.Enabled = True
        End If
        ValidateMe()
        DirtySet = True
    End Sub
    Private Sub cmb_SlurryFlowParameter_SelectedIndexChanged(sender As Object, e As EventArgs)

        If Me.cmb_SlurryFlowParameter.SelectedIndex = -1 Then Exit Sub
        ' The label is hidden first so that it stays visible only while 8V/D is selected.
        Me.lbl_SlurryInverseTime.Visible = False

        Dim val As String = cmb_SlurryFlowParameter.AFTListSelectedNameText
        If val = "Mass Flowrate" Then
            Call Load_MassFlowRate_Units(cmb_SlurryXUnits)
        ElseIf val = "Velocity" Then
            Call Load_Velocity_Units(cmb_SlurryXUnits)
        ElseIf val = "Volumetric Flowrate" Then
            Call Load_VolumetricFlowRate_Units(cmb_SlurryXUnits)
        ElseIf val = "8V/D" Then
            Call Load_Time_Units(cmb_SlurryXUnits)
            Me.lbl_SlurryInverseTime.Visible = True
        End If
        ValidateMe()
        DirtySet = True
    End Sub
    Private Sub txt_SlurryStart_TextChanged(sender As Object, e As EventArgs)
        ValidateMe()
        DirtySet = True
    End Sub
    Private Sub txt_SlurryEnd_TextChanged(sender As Object, e As EventArgs)
        ValidateMe()
        DirtySet = True
    End Sub
    Private Sub cmb_SlurryDataPoints_SelectedIndexChanged(sender As Object, e As EventArgs)
        ValidateMe()
        DirtySet = True
    End Sub
    Private Sub chk_SlurryShowWaterCurve_CheckedChanged(sender As Object, e As EventArgs)
        ValidateMe()
        DirtySet = True
    End Sub
    Private Sub chk_SlurryShowPumpCurve_CheckedChanged(sender As Object, e As EventArgs)
        ValidateMe()
        DirtySet = True
    End Sub
    Private Sub chklst_XTSObjects_ItemCheck(sender As Object, e As EventArgs)
        ValidateMe()
        DirtySet = True
    End Sub
    Private Sub txt_XTSTimeRangeStart_TextChanged(sender As Object, e As EventArgs)
        ValidateMe()
        DirtySet = True
    End Sub
    Private Sub txt_XTSTimeRangeStop_TextChanged(sender As Object, e As EventArgs)
        ValidateMe()
        DirtySet = True
    End Sub
    Private Sub chk_XTSDesignAlerts_CheckedChanged(sender As Object, e As EventArgs)
        ValidateMe()
        DirtySet = True
    End Sub
    Private Sub btnClose_Click(sender As Object, e As EventArgs)
        Close()
    End Sub
    ''' <summary>
    ''' GraphProcessStart and the GraphProcessEnd in Finally always run as a pair, even when
    ''' BuildGraph throws. The cursor is reset, and a modal form closes, only when BuildGraph
    ''' returns True. Exceptions are swallowed.
    ''' </summary>
    Private Sub btnApplyTop_Click(sender As Object, e As EventArgs)
        Try
            FORMMDI.GraphList.GraphProcessStart(False)
            If BuildGraph("") Then
                Cursor = System.Windows.Forms.Cursors.Default
                If Modal Then Close()
            End If
        Catch ex As Exception

        Finally
            FORMMDI.GraphList.GraphProcessEnd(False, False)
        End Try

    End Sub
    Private Sub GraphDataForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Layout waits until the form is shown and has its real size.
        ResizeMe()
    End Sub
    ''' <summary>
    ''' Builds an HTML tooltip for one grid row. Header names come from row 0, columns 1 onward, cut
    ''' at the first "(": "Sum (lbf)" becomes "Sum ". Values come from the requested row. The first
    ''' column's value becomes the bold title, and the remaining name/value pairs go through
    ''' ToHTMLTable.
    ''' </summary>
    Public Function GetForceTooltip(row As Integer) As String
        Dim S As String

        Dim list As New List(Of String())
        For index = 1 To GRD_ForcesGraphData.Cols - 1
            Dim s1 = CType(GRD_ForcesGraphData.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 0, index), String)
            Dim pair(1) As String
            pair(0) = s1
            If pair(0).Contains("(") Then
                pair(0) = pair(0).Substring(0, pair(0).IndexOf("("))
            End If
            list.Add(pair)
        Next
        ' list(index) belongs to grid column index + 1, because the first loop began at column 1.
        For index = 0 To GRD_ForcesGraphData.Cols - 2
            list(index)(1) = CType(GRD_ForcesGraphData.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, row, index + 1), String)
        Next
        S = "<TABLE cellpadding=4><TR><TD><strong>" + list(0)(1) + "</strong></TD><TR><TD>"
        ' The title pair is removed so it does not appear again inside the table.
        list.RemoveAt(0)
        S += ToHTMLTable(list, "1", " width=""100%"" style=""width:100%; border-collapse:collapse; border: 1px outset #999999"" Cellpadding=""4"" border=""0"" cellspacing=""0""  ", " style=""vertical-align: top; horizontal-align: center; border: 1px solid #DBDBDB"" ")
        S += "</TD></TR></TABLE>"
        GetForceTooltip = S

    End Function

    Private Sub AftCheckedListBox1_MouseLeave(sender As Object, e As EventArgs)
        Call tip.HideToolTipHTML()
        ' Clearing lasttip makes the next hover show the tooltip again.
        lasttip = ""
    End Sub
    Private Sub chklst_Forces_MouseMove(sender As Object, e As MouseEventArgs)
        Dim index As Integer = chklst_Forces.IndexFromPoint(e.Location)
        If index > -1 Then
            chklst_Forces.SelectedIndex = index
            ' index + 1 skips the grid's header row: list item 0 is grid row 1.
            Dim newtip As String = GetForceTooltip(index + 1)
            ' The same HTML as last time means the tip is already showing, so it is not shown
            ' again.
            If newtip = lasttip Then Exit Sub
            ' (-200, tab top) in form coordinates is converted to screen coordinates, which places
            ' the tip to the left of the form.
            Dim off As System.Drawing.Point = New Point(-200, tab_Forces.Top)
            off = Me.PointToScreen(off)
            tip.ShowToolTipHTML(newtip, FORMMDI, off, 200)
            lasttip = newtip
            Me.ActiveControl = chklst_Forces
        Else
            Call tip.HideToolTipHTML()
            lasttip = ""

        End If
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs)

        ' frmF is created once and reused. Adding pnl_ForceGrid moves the panel out of its current
        ' parent, because a control has only one parent.
        If frmF Is Nothing Then frmF = New Form
        frmF.Padding = New Padding(1)
        frmF.Controls.Add(pnl_ForceGrid)
        frmF.BackColor = Color.Gray
        GRD_ForcesGraphData.BorderStyle = 0

        pnl_ForceGrid.Visible = True
        pnl_ForceGrid.Dock = DockStyle.Fill
        pnl_ForceGrid.Height = 0
        frmF.FormBorderStyle = FormBorderStyle.None
        frmF.MinimizeBox = False
        frmF.MaximizeBox = False
        frmF.ControlBox = False

        frmF.Width = 800
        frmF.Height = 160

        frmF.StartPosition = FormStartPosition.Manual
        If Me.Modal Then
            ' The pop-up sits 160 + 8 pixels above the forces list: its own height plus a gap.
            frmF.Top = chklst_Forces.PointToScreen(New Point(0, 0)).Y - 160 - 8
            frmF.Left = Me.Location.X
        Else
            frmF.Top = chklst_Forces.PointToScreen(New Point(0, 0)).Y - 160 - 8
            frmF.Left = Me.PointToScreen(Me.Location).X + Me.Width - frmF.Width - 5
        End If
        ' The pop-up stays on the screen: above a list near the top of a window at the screen's top
        ' left it was placed off the screen, out of reach.
        Dim Area As Rectangle = Screen.FromControl(Me).WorkingArea
        ' Example: a working area of 0 to 1920 and a Left of -50 give Min(-50, 1120) = -50, then
        ' Max(0, -50) = 0.
        frmF.Left = Math.Max(Area.Left, Math.Min(frmF.Left, Area.Right - frmF.Width))
        frmF.Top = Math.Max(Area.Top, Math.Min(frmF.Top, Area.Bottom - frmF.Height))

        ' The handler is added on each show and removed in frmFLostFocus, so only one subscription
        ' exists at a time.
        AddHandler frmF.Deactivate, AddressOf frmFLostFocus
        frmF.Show()


    End Sub
    ''' <summary>
    ''' When the pop-up deactivates, it unsubscribes and hides rather than closing, so frmF can be
    ''' shown again. It returns the grid panel, hidden, to pnl_ForcesAll.
    ''' </summary>
    Sub frmFLostFocus(o As Object, e As EventArgs)

        If frmF Is Nothing Then Exit Sub
        RemoveHandler frmF.Deactivate, AddressOf frmFLostFocus
        frmF.Hide()

        pnl_ForceGrid.Visible = False
        pnl_ForcesAll.Controls.Add(pnl_ForceGrid)
        pnl_ForceGrid.Dock = DockStyle.Top
        ' Sending the panel to the back makes it dock ahead of its top-docked siblings, so it
        ' takes the top edge.
        pnl_ForceGrid.SendToBack()

    End Sub
    Private Sub GRD_ForcePairGraphData_AfterEdit(sender As Object, e As RowColEventArgs)
        Call SetForceCheckList()
    End Sub
    ''' <summary>
    ''' Copies the check state of grid column 0 into the list: grid row i becomes list item i - 1,
    ''' and row 0, the header, is skipped.
    ''' </summary>
    Sub SetForceCheckList()
        For index = 1 To GRD_ForcesGraphData.Rows - 1
            If GRD_ForcesGraphData.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, index, 0) = CheckEnum.Checked Then
                chklst_Forces.SetItemChecked(index - 1, True)
            Else
                chklst_Forces.SetItemChecked(index - 1, False)
            End If
        Next
    End Sub
    Private Sub AftCheckedListBox1_ItemCheck(sender As Object, e As Windows.Forms.ItemCheckEventArgs)
        ' The reverse mapping: list item i goes to grid row i + 1. It uses NewValue, the state the
        ' item is changing to.
        If e.NewValue = CheckState.Checked Then
            GRD_ForcesGraphData.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, e.Index + 1, 0) = CheckEnum.Checked
        Else
            GRD_ForcesGraphData.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, e.Index + 1, 0) = CheckEnum.Unchecked
        End If
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs)
        ' The delegated handlers receive Nothing for both arguments, so they must not rely on
        ' sender or e.
        BTN_SelectGridPair_All_Click(Nothing, Nothing)
    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs)
        BTN_SelectGridPair_None_Click(Nothing, Nothing)
    End Sub
    Private Sub Button5_Click(sender As Object, e As EventArgs)
        BTN_SelectGridPair_Invert_Click(Nothing, Nothing)
    End Sub
    Private Sub lbl_TransientJunctionsParameterY1_Collapse(collapsed As Boolean)
        ' Layout is redone first because the collapse changes the label's height. Then the label
        ' text is refreshed and the related combos are repainted.
        ResizeMe()
        lbl_TransientJunctionsParameterY1.UpdateText()
        cmb_TransientJunctionsParameter.Invalidate()
        cmb_TransientJunctionsParameterY2.Invalidate()
        cmb_TransientJunctionsYUnits.Invalidate()
        cmb_TransientJunctionsY2Units.Invalidate()

    End Sub
    Private Sub lbl_TransientPipeParameterY1_Collapse(collapsed As Boolean)
        ResizeMe()
        lbl_TransientPipeParameterY1.UpdateText()
        cmb_TransientPipeParameters.Invalidate()
        cmb_TransientPipeParametersY2.Invalidate()
        cmb_TransientPipeYUnits.Invalidate()
        cmb_TransientPipeYUnitsY2.Invalidate()
    End Sub
    Private Sub lbl_ProfileParameter_Collapse(collapsed As Boolean)
        ResizeMe()
        lbl_ProfileParameter.UpdateText()
        cmb_ProfileParameters.Invalidate()
        cmb_ProfileYUnits.Invalidate()
    End Sub
    Private Sub lbl_XTSParameters_Collapse(collapsed As Boolean)
        ResizeMe()

        lbl_XTSParameters.UpdateText()
        cmb_XTSParameterY.Invalidate()
        cmb_XTSParameterY2.Invalidate()
        cmb_XTSYUnits.Invalidate()
        cmb_XTSY2Units.Invalidate()
    End Sub
    Private Sub pnl_Profile_Paint(sender As Object, e As PaintEventArgs)

    End Sub
    Private Sub tab_Specs_Click(sender As Object, e As EventArgs)

    End Sub
    Private Sub txt_TransientPipeStartTime_TextChanged(sender As Object, e As EventArgs) Handles txt_TransientPipeStartTime.TextChanged
        ValidateMe()
    End Sub
    Private Sub txt_TransientPipeStoptime_TextChanged(sender As Object, e As EventArgs) Handles txt_TransientPipeStoptime.TextChanged
        ValidateMe()
    End Sub
    Private Sub txt_TransientJunctionsStartTime_TextChanged(sender As Object, e As EventArgs) Handles txt_TransientJunctionsStartTime.TextChanged
        ValidateMe()
    End Sub
    Private Sub txt_TransientJunctionsStoptime_TextChanged(sender As Object, e As EventArgs) Handles txt_TransientJunctionsStoptime.TextChanged
        ValidateMe()
    End Sub
    Private Sub pnl_TransientJunction_Paint(sender As Object, e As PaintEventArgs)

    End Sub
    Private Sub tvw_ProfileParameters_Changed()
        ValidateMe()
    End Sub
    ''' <summary>
    ''' Draws a dark gray vertical separator 3 pixels left of the end or stop field, across the full
    ''' height of the painting control. For the slurry range, a second line is drawn left of the
    ''' start label. sender selects the field, and its Height is read late-bound. Any exception
    ''' while drawing is caught and ignored.
    ''' </summary>
    Private Sub tl_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles tl_SlurryRange.Paint
        Try
            Dim lbl As Control
            Dim lbl2 As Control = Nothing
            Select Case True
                Case sender Is tl_TransientJunctionTimes
                    lbl = txt_TransientJunctionsStoptime
                Case sender Is tl_TransientPipeTimes
                    lbl = txt_TransientPipeStoptime
                Case sender Is tl_ForcesTimes
                    lbl = txt_Stoptimeforce
                Case sender Is tl_PvSFlowRateUser
                    lbl = txt_PvSFlowEnd
                Case sender Is tl_XTSTimes
                    lbl = txt_XTSTimeRangeStop
                Case sender Is tl_SlurryRange
                    lbl = txt_SlurryEnd
                    lbl2 = lbl_SlurryStart
            End Select


            e.Graphics.DrawLine(Pens.DarkGray, lbl.Location.X - 3, 0, lbl.Location.X - 3, sender.Height)
            If lbl2 Is Nothing Then
            Else
                e.Graphics.DrawLine(Pens.DarkGray, lbl2.Location.X - 3, 0, lbl2.Location.X - 3, sender.Height)
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
