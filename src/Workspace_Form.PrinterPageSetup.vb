' Keeps the workspace diagram's print page configuration and the page-setup controls in step.
' LoadPrinterPageSettings fills the paper-size list from the default printer and copies the stored
' configuration in slot 1 of PrintPageConfigs into the controls, with PrinterSettingsLoading
' raised so that the change handlers do nothing meanwhile. After that, each control change calls
' SavePrinterPageSettings, which writes the controls back into DiagramWS.AFTPageConfiguration,
' stores a clone in slot 1 and repaints. Scale is kept as a whole percent on the trackbar and as a
' fraction in DiagramWS.PrintScale.
Imports EGIS.ShapeFileLib
Imports System.Drawing.Printing
Imports Northwoods.Go
Imports System.Math
Imports DevExpress.XtraCharts
Imports DevExpress.Utils.Text
Imports DevExpress.Utils
Partial Friend Class Workspace_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The values work as bit flags, so Both equals Shift Or Ctrl.
    ''' </summary>
    Friend Enum CtrlKeyDownEnum
        None = 0
        Shift = 1
        Ctrl = 2
        Both = 3
    End Enum

    Friend Enum EPA_UnitType
        Imperial = 0
        Metric = 1
    End Enum


#Region "Define Print parameters"
    Friend Property PrinterPagesShowLines As Boolean
    Public Enum ShowLockStateEnum
        None
        All
        Selected
    End Enum
#End Region 'Print parameters

    Private Structure WSAnimationBackgroundWorkerOutput
        Dim timestep As Integer
    End Structure

    Private Sub chk_PrinterSetAreaAll_CheckedChanged(sender As Object, e As EventArgs)
        Call SavePrinterPageSettings()
    End Sub
    Private Sub chk_PrinterShowPageLines_CheckedChanged(sender As Object, e As EventArgs) Handles chk_PrinterShowPageLines.CheckedChanged
        Call SavePrinterPageSettings()
    End Sub

    Private Sub cmb_PrinterPaperSize_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_PrinterPaperSize.SelectedIndexChanged
        SavePrinterPageSettings()
    End Sub
    ''' <summary>
    ''' Draws each paper kind followed by its size in inches, which it looks up in papersizes. That
    ''' dictionary is filled by LoadPrinterPageSettings, so the lookup only succeeds for kinds
    ''' loaded there.
    ''' </summary>
    Private Sub cmb_PrinterPaperSize_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cmb_PrinterPaperSize.DrawItem
        If e.Index > -1 Then
            e.DrawBackground()
            Dim paperkind = CType(cmb_PrinterPaperSize.Items(e.Index), PaperKind)
            Dim displaystring = paperkind.ToString + "          (" + papersizes(paperkind) + ")"
            Select Case True
                ' Select Case True takes the first case that holds, so both hot-lit and selected
                ' items get the highlight colours.
                Case (e.State And DrawItemState.HotLight) = DrawItemState.HotLight, (e.State And DrawItemState.Selected) = DrawItemState.Selected
                    e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds)
                    e.Graphics.DrawString(displaystring, cmb_PrinterPaperSize.Font, Brushes.White, e.Bounds.Location)
                Case Else
                    e.Graphics.FillRectangle(Brushes.White, e.Bounds)
                    e.Graphics.DrawString(displaystring, cmb_PrinterPaperSize.Font, Brushes.Black, e.Bounds.Location)
            End Select
        End If
        ' This runs outside the index check, so the focus rectangle is drawn even when no item is
        ' being painted (index -1).
        e.DrawFocusRectangle()

    End Sub

    Private Sub opt_PrinterOrientation_CheckedChanged(sender As Object, e As EventArgs) Handles opt_PrinterPortrait.CheckedChanged, opt_PrinterLandscape.CheckedChanged
        SavePrinterPageSettings()
    End Sub
    Private Sub tb_PrinterScale_EditValueChanged(sender As Object, e As EventArgs) Handles tb_PrinterScale.EditValueChanged
        Call SavePrinterPageSettings()
    End Sub
    Private Sub tb_PrinterScale_BeforeShowValueToolTip(sender As Object, e As DevExpress.XtraEditors.TrackBarValueToolTipEventArgs) Handles tb_PrinterScale.BeforeShowValueToolTip
        ' Shows the live PrintScale as a percent, for example 0.75 gives "75%".
        e.ShowArgs.ToolTip = Format(DiagramWS.PrintScale * 100, "###") + "%"
    End Sub

    ''' <summary>
    ''' Sets PrintScale so the diagram spans cols by rows printable pages. For example, paper of 850
    ''' by 1100 with margins of 50 leaves w=750 and h=1000. A document of 1500 by 1000 fit to one
    ''' page then gets min(750/1500, 1000/1000) = 0.5.
    ''' </summary>
    Public Sub FitToPages(ByVal cols As Integer, ByVal Rows As Integer)
        Try
            Dim Size = DiagramWS.PrintDocumentSize
            ' A document with neither side larger than 1 keeps its current PrintScale, but the
            ' trackbar below is still updated to match it.
            If (DiagramWS.PrintDocumentSize.Width > 1 Or DiagramWS.PrintDocumentSize.Height > 1) Then
                Dim PaperSize = AFTDiagram.GetPaperSize(DiagramWS.AFTPageConfiguration.PaperKind.ToString)

                ' Landscape swaps the sides before the margins are taken off.
                If DiagramWS.AFTPageConfiguration.Landscape Then PaperSize = New Size(PaperSize.Height, PaperSize.Width)
                Dim ClientRect As New Rectangle(New Point(0, 0), PaperSize)
                Dim Margin = New System.Drawing.Printing.Margins(
                                            CInt(DiagramWS.AFTPageConfiguration.marginLeft),
                                            CInt(DiagramWS.AFTPageConfiguration.marginRight),
                                            CInt(DiagramWS.AFTPageConfiguration.marginTop),
                                            CInt(DiagramWS.AFTPageConfiguration.marginBottom))

                Dim w As Single = ClientRect.Width - (Margin.Left + Margin.Right)
                Dim h As Single = ClientRect.Height - (Margin.Top + Margin.Bottom)
                Dim scale As Single = Math.Min((w * cols) / Size.Width, (h * Rows) / Size.Height)
                DiagramWS.PrintScale = scale
            End If
            ' The trackbar cannot hold a value above its maximum, so larger scales are clamped on
            ' the control only. PrintScale itself keeps the larger value.
            If DiagramWS.PrintScale * 100 > tb_PrinterScale.Properties.Maximum Then
                tb_PrinterScale.Value = tb_PrinterScale.Properties.Maximum

            Else
                tb_PrinterScale.Value = CInt(DiagramWS.PrintScale * 100)
            End If


        Catch ex As Exception
        End Try
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Takes the scale as a percent. For example, 80 sets PrintScale to 0.8 and then mirrors that
    ''' value onto the trackbar with the same clamping as FitToPages. Any exception is ignored.
    ''' </summary>
    Public Sub Setscale(ByVal scale As Single)
        Try
            DiagramWS.PrintScale = scale / 100
            If DiagramWS.PrintScale * 100 > tb_PrinterScale.Properties.Maximum Then
                tb_PrinterScale.Value = tb_PrinterScale.Properties.Maximum

            Else
                tb_PrinterScale.Value = CInt(DiagramWS.PrintScale * 100)
            End If

        Catch ex As Exception
        End Try
        Cursor = Cursors.Default
    End Sub
    Private Sub btn_PrinterScale_Click(sender As Object, e As EventArgs) Handles btn_PrinterScale.Click
        ' The fitted scale is then saved through the trackbar's whole percent. A fit of 0.347
        ' becomes CInt(34.7) = 35, so the stored scale is 0.35.
        FitToPages(1, 1)
        SavePrinterPageSettings()
    End Sub

    Public Sub SavePrinterPageSettings()
        ' This guard stops saving while LoadPrinterPageSettings is still filling the controls, and
        ' before any paper kinds exist to select.
        If PrinterSettingsLoading = True Then Return
        If cmb_PrinterPaperSize.Items.Count = 0 Then Return
        ' The trackbar value is what the saved scale is taken from, so any fractional part of a
        ' fitted scale is dropped here.
        Setscale(tb_PrinterScale.Value)
        btn_PrinterScale.Text = Format(DiagramWS.PrintScale * 100, "###") + "%"
        DiagramWS.AFTPageConfiguration.PaperKind = CType(cmb_PrinterPaperSize.SelectedItem, PaperKind)
        DiagramWS.AFTPageConfiguration.Landscape = opt_PrinterLandscape.Checked
        DiagramWS.AFTPageConfiguration.ShowPages = chk_PrinterShowPageLines.Checked

        ' Every save resets the print area to an empty size at the origin.
        DiagramWS.AFTPageConfiguration.PrintAreaSize = New SizeF(0, 0)
        DiagramWS.AFTPageConfiguration.PrintAreaTopLeft = CType(New SizeF(0, 0), PointF)
        ' Scaling is stored as an integer percent, which LoadPrinterPageSettings later puts
        ' straight back onto the trackbar.
        DiagramWS.AFTPageConfiguration.Scaling = CInt(DiagramWS.PrintScale * 100)
        Printer_Mod.PrintPageConfigs(1) = DiagramWS.AFTPageConfiguration.Clone()

        ' The diagram is repainted so that the page lines and scale show the new settings.
        DiagramWS.Invalidate()

    End Sub

    Private Sub tb_PrinterPageSetup_ShownEditor(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) _
                Handles tb_PrinterPageSetup.ShownEditor
        LoadPrinterPageSettings()
    End Sub

    Private Sub DiagramWS_Click(sender As Object, e As EventArgs) Handles DiagramWS.Click

    End Sub

    Private Sub chk_PrinterAutoPrintArea_CheckedChanged(sender As Object, e As EventArgs) Handles chk_PrinterUserDefinedPrintArea.CheckedChanged
        ' A user-defined print area switches off the sizer's automatic sizing.
        DiagramWS.PrintAreaSizer.AutoSize = Not chk_PrinterUserDefinedPrintArea.Checked
        Call SavePrinterPageSettings()
    End Sub

    Public Sub LoadPrinterPageSettings()

        ' The flag is cleared after the Try block, so it is reset even when loading fails.
        PrinterSettingsLoading = True
        Try
            ' A new PrinterSettings reads the paper sizes of the default printer.
            Dim pkPrinter = New PrinterSettings

            DiagramWS.AFTPageConfiguration = Printer_Mod.PrintPageConfigs(1).Clone()

            'Note: they have saved scaling as percent instead of decimal
            cmb_PrinterPaperSize.Items.Clear()
            papersizes.Clear()
            For Each PaperSize As PaperSize In pkPrinter.PaperSizes

                ' Custom sizes and repeated kinds are skipped, which keeps the dictionary keys and
                ' list entries unique. Widths are in hundredths of an inch, so 850 by 1100 is
                ' listed as "8.5 X 11.0".
                If papersizes.ContainsKey(PaperSize.Kind) Or PaperSize.Kind = PaperKind.Custom Then
                Else
                    papersizes.Add(PaperSize.Kind, Format(PaperSize.Width / 100, "0.0") & " X " & Format(PaperSize.Height / 100, "0.0"))
                    cmb_PrinterPaperSize.Items.Add(PaperSize.Kind)
                End If

            Next

            cmb_PrinterPaperSize.DisplayMember = ""
            cmb_PrinterPaperSize.ValueMember = "Kind"
            cmb_PrinterPaperSize.SelectedItem = DiagramWS.AFTPageConfiguration.PaperKind
            opt_PrinterLandscape.Checked = DiagramWS.AFTPageConfiguration.Landscape
            chk_PrinterShowPageLines.Checked = DiagramWS.AFTPageConfiguration.ShowPages
            ' The stored percent goes onto the trackbar unchanged, matching how
            ' SavePrinterPageSettings writes Scaling.
            tb_PrinterScale.Value = DiagramWS.AFTPageConfiguration.Scaling

        Catch ex As Exception
            ShowMessage(ex, Nothing, "")
        End Try
        PrinterSettingsLoading = False
    End Sub

    Private Sub ToolboxAnnotation_MouseDown(sender As Object, e As MouseEventArgs)
        setWorkspaceMode(workspaceModeEnum.workspaceModeNone)
    End Sub


End Class
