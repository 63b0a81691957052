' Drives the grid and graph options of the scale-up form: option buttons and combo boxes that
' choose the plot type and the flow and pressure parameters, a data grid of flow and head/pressure
' points with a flow-regime column, and the two pipe-diameter text boxes. ArrangeForm lays the
' grid out as a caption row, a parameter row and a units row above numbered data rows, and
' SetConstantGridHeaders rebuilds the captions from rows 1 and 2 whenever they change. The
' handlers share the LoadFlag field: while it is True they skip redrawing, and routines that
' refill or preset combos set it and then restore the saved value. Most input changes clear
' GRA_Curve's series so an out-of-date curve is not left on screen, and UpdateGraph draws it
' again.
Partial Class HomogeneousScaleUp_Form
    Inherits System.Windows.Forms.Form

#Region " Lid Driven cavity object control "

    ''' <summary>
    ''' CheckedChanged also fires on the option being unchecked when another option in its group is
    ''' chosen, so only the newly checked state disables the cross-plot correlation frame and its
    ''' checkbox and redraws.
    ''' </summary>
    Private Sub OPT_GraphType_Log_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_GraphType_Log.CheckedChanged

        ' Skipped while loading so presetting the option neither changes enabling nor redraws.
        If LoadFlag = True Then Exit Sub

        If OPT_GraphType_Log.Checked = False Then Exit Sub

        Call CommonControls.EnableControlsInContainer(Me, FRM_CrossPlotCorrelation, False, False, True)
        CHK_CrossPlotCorrelation.Enabled = False
        Call UpdateGraph()

    End Sub

    Private Sub OPT_PlotScaleUp_Multiple_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_PlotScaleUp_Multiple.CheckedChanged
        If OPT_PlotScaleUp_Multiple.Checked = False Then Exit Sub

        ' The frame is disabled and the diameter blanked even during loading; only clearing the
        ' plot depends on LoadFlag.
        Call CommonControls.EnableControlsInContainer(Me, FRM_SecondMaterial, False, False, False)

        ' With a user-specified material the diameter box holds a typed value, which is blanked
        ' here; a listed material's diameter is left as it is.
        If CMB_GraphPipeMaterial.Text = "(User Specified)" Then
            TXT_GraphID.Text = ""
        End If

        If LoadFlag = True Then Exit Sub

        GRA_Curve.Series.Clear()
    End Sub

    Private Sub OPT_PlotScaleUp_Single_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_PlotScaleUp_Single.CheckedChanged
        If OPT_PlotScaleUp_Single.Checked = False Then Exit Sub

        ' Mirror of the multiple-plot handler: the second-material frame is enabled again (first
        ' flag True instead of False).
        Call CommonControls.EnableControlsInContainer(Me, FRM_SecondMaterial, True, False, False)

        If LoadFlag = True Then Exit Sub

        GRA_Curve.Series.Clear()
    End Sub

    ''' <summary>
    ''' True only for a combo showing a listed entry: "" gives False, "(User Specified)" gives
    ''' False, any other text gives True.
    ''' </summary>
    Private Function IsMSTSelected(ByVal localcombo As AFTComboBox) As Boolean
        If String.IsNullOrEmpty(localcombo.Text) Or localcombo.Text = "(User Specified)" Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Same test for the unit combo type, so both kinds of combo can be checked the same way.
    ''' </summary>
    Private Function IsMSTSelected(ByVal localcombo As AFTUnitComboBox) As Boolean
        If String.IsNullOrEmpty(localcombo.Text) Or localcombo.Text = "(User Specified)" Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub GRA_Curve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GRA_Curve.Click
        Call UpdateGraph()
    End Sub

#End Region

#Region " V2 Code below "

    Private Sub BTN_EditGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_EditGrid.Click
        ' Opens mEditGrid relative to the button at x 0 and y equal to the button's height, which
        ' places it just under the button's bottom-left corner.
        Call mEditGrid.Show(sender, 0, DirectCast(sender, Button).Height)
    End Sub

    Private Sub ClearGrid()
        With GRD_Data
            ' Blanks the block from row 3 to the last row in columns 1 to 2, so the point values
            ' go but the parameter row, units row and row labels stay.
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 3, 1, .Rows - 1, 2) = ""
        End With
        ' The regime column is reset by running the all-laminar button handler directly rather
        ' than repeating its code here.
        Call BTN_AllLaminar_Click(BTN_AllLaminar, New System.EventArgs)
        GRA_Curve.Series.Clear()
    End Sub

    ''' <summary>
    ''' Rebuilds the row 0 captions as three lines: a fixed word, the parameter name read back from
    ''' row 1 and the units from row 2 in brackets, e.g. "Flow", the flow parameter name, "(" &amp;
    ''' units &amp; ")".
    ''' </summary>
    Private Sub SetConstantGridHeaders()
        Dim FlowType As Integer
        Dim PressureType As Integer
        ' Only in EXE_Mode are errors here ignored; otherwise they are raised as usual.
        If EXE_Mode = True Then ' Errors ok
            On Error Resume Next
        End If
        With GRD_Data
            FlowType = GetFlowTypeFromText(CStr(GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 1, 1)))
            PressureType = GetPressureTypeFromText(CStr(GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 1, 2)))
            .set_TextMatrix(0, 1, "Flow" & vbNewLine & FlowParameterText(FlowType, 2) & vbNewLine & "(" & GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, 1) & ")")
            ' This caption starts with "Head/Pressure", so it replaces the "Pressure" caption that
            ' ArrangeForm writes earlier, because ArrangeForm calls this routine at its end.
            .set_TextMatrix(0, 2, "Head/Pressure" & vbNewLine & PressureParameterText(PressureType, 2, 2) + vbNewLine + "(" + GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, 2) + ")")
        End With
    End Sub

    ''' <summary>
    ''' Builds the grid layout and default content, then resets the graph tab, and finally rebuilds
    ''' the captions and sizes the grid; the caption rebuild must follow the default content because
    ''' it reads rows 1 and 2.
    ''' </summary>
    Private Sub ArrangeForm()
        If EXE_Mode = True Then ' Errors ok
            On Error Resume Next
        End If

#Region " Set up the form "

        Call SetFormStyles(Me)

#End Region

#Region " Arrange grid "

        Dim j As Integer
        Dim Row As Long
#Disable Warning BC42024 ' Unused local variable: 'Temp'.
        Dim Temp As Single = 315
#Enable Warning BC42024 ' Unused local variable: 'Temp'.
        Dim B1 As Boolean
        Dim B2 As Boolean
        Dim i As Integer

        ' Counts the flow, pressure and regime columns; the extra column 0 holds row labels, so
        ' Cols becomes 4.
        Const NumCols As Integer = 3

        With GRD_Data
            .Cols = NumCols + 1
            ' Keeps the parameter and units rows in view while the data rows scroll.
            .FrozenRows = 2
            .set_RowHeight(0, 45)        'make header 3 lines high
            .set_ColWidth(0, 60)         'sufficient for description of flow parameters
            .set_FixedAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom) 'center merged caption
            .set_ColAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom) 'center merged caption
            .set_TextMatrix(1, 0, "Parameter")
            .set_TextMatrix(2, 0, "Units")

            For i = 3 To .Rows - 1
                ' Data rows start at row 3, so row 3 is labelled "1", row 4 "2", and so on.
                .set_TextMatrix(i, 0, CStr(i - 2))
            Next

            .set_FixedAlignment(1, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom)
            .set_ColAlignment(1, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightBottom)

            ' Starts at 1 so row 0 keeps the 45-pixel height set above for its three-line caption.
            For Row = 1 To .Rows - 1
                .set_RowHeight(CInt(Row), 17)    'normal rows (values)
            Next

            'set options common to both flow parameter and pressure parameter
            For j = 1 To 2
                ' Data value 1 marks the parameter and units cells, the same marker the regime
                ' cells get below to keep them from being typed into.
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 1, j) = 1             'lock full grid
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 2, j) = 1             'lock full grid
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpAlignment, 1, j) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter 'left-align data cells
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpAlignment, 2, j) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter 'left-align data cells
                .set_FixedAlignment(j, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom)   'center text in fixed cells
                .set_ColAlignment(j, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightBottom)
                .set_ColWidth(j, 120)
            Next

            .set_ColWidth(3, 94)
            .set_FixedAlignment(3, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom)   'center text in fixed cells
            .set_ColAlignment(3, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightBottom)

#Region " Set default content "

            B1 = False   'default for all cells in row
            B2 = False
            ' The unit codes 3 and 30 used for the defaults are the ones GRD_Data_ComboCloseUp
            ' assigns for FlowParameter.V and PressureParameter.h_f, so the defaults match what
            ' that handler would set.
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 1, 1) = FlowParameterText(2, 2)
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, 1) = GetCustomDisplayUnit(3, ParameterData.PreferredUnits(3))
            .set_TextMatrix(0, 1, "Flow" + vbNewLine + FlowParameterText(2, 1) + vbNewLine & AddParen(CStr(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, 1)), False))
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 1, 2) = PressureParameterText(4, 2, 2, False)
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, 2) = GetCustomDisplayUnit(30, ParameterData.PreferredUnits(30))
            .set_TextMatrix(0, 2, "Pressure" + vbNewLine + PressureParameterText(4, 2, 2, False) + vbNewLine & AddParen(CStr(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, 2)), False))
#End Region
            'insert "Flow Regime" column
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 0, 3) = "Flow" & vbNewLine & "Regime" & vbNewLine
            ' The regime column's parameter and units cells get the button-face colour, since they
            ' hold no parameter choice.
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, 1, 3) = SystemColors.ButtonFace
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, 2, 3) = SystemColors.ButtonFace

            'set options for this column and Add default regime as flow is laminar
            For Row = 3 To .Rows - 1
                ' Every data row starts as "Laminar" and is locked; it changes only through the
                ' combo, which GRD_Data_ComboCloseUp handles.
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, CInt(Row), 3) = 1         'lock cells so no editing is allowed here
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpAlignment, CInt(Row), 3) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, CInt(Row), 3) = "Laminar"
            Next
        End With

#End Region

#Region " Setup scaleup plots options "

        Call ClearOptions(TAB_Graph)

        ' Linear is set after the graph tab options are cleared, so it is the one chosen plot
        ' type.
        OPT_GraphType_Linear.Checked = True
        GRA_Curve.SetDefaultStyle(True, Nothing, Nothing)
        GRA_Curve.SetDefaultLinesStyle()

        Call ClearOptions(FRM_ScaleupPlots)
        Call ClearOptions(FRM_CrossPlotCorrelation)
        ' Setting True and then False makes CheckedChanged fire even when the box was already
        ' unchecked, so its handler runs the disabling of the dependent group.
        CHK_CrossPlotCorrelation.Checked = True
        CHK_CrossPlotCorrelation.Checked = False    'forces group disable
        CHK_ScaleupPlots.Checked = True
        CHK_ScaleupPlots.Checked = False    'forces group disable

#End Region

        ' Runs last so the captions use the defaults written above.
        Call SetConstantGridHeaders()
        Call SizeGridGeneric(GRD_Data, 10)
    End Sub

    ''' <summary>
    ''' Commits the combo choice into the cell, then for the parameter row sets the matching units
    ''' in row 2, and for the regime column of a data row calls AllTurbulentAfterFirstTurbulent; the
    ''' captions are rebuilt at the end.
    ''' </summary>
    Private Sub GRD_Data_ComboCloseUp(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_Data.ComboCloseUp
        Dim Temp As String

        If EXE_Mode = True Then ' Errors ok
            On Error Resume Next
        End If
        ' The plot is cleared before the unchanged-value check, so even reselecting the same entry
        ' removes the curve.
        GRA_Curve.Series.Clear()

        With GRD_Data
            If .EditText = .get_TextMatrix(e.Row, e.Col) Then Exit Sub
            Temp = .EditText
            ' The choice is written into the cell before the Select so the type lookups below read
            ' the new text rather than the old one.
            .set_TextMatrix(e.Row, e.Col, .EditText)
            Select Case e.Row
                Case Is = 1
                    Select Case e.Col
                        Case Is = 1
                            ' A flow type not listed here leaves the units row unchanged.
                            Select Case GetFlowTypeFromText(CStr(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, e.Row, e.Col)))
                                Case FlowParameter.M    'mass
                                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, e.Col) = GetCustomDisplayUnit(5, ParameterData.PreferredUnits(5))
                                Case FlowParameter.V    'velocity
                                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, e.Col) = GetCustomDisplayUnit(3, ParameterData.PreferredUnits(3))
                                Case FlowParameter.Q    'volume
                                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, e.Col) = GetCustomDisplayUnit(4, ParameterData.PreferredUnits(4))
                                Case FlowParameter.tau    'shear stress
                                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, e.Col) = GetCustomDisplayUnit(39, ParameterData.PreferredUnits(39))
                            End Select
                        Case Is = 2

                            'pressure drop or head loss column
                            Select Case GetPressureTypeFromText(CStr(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, e.Row, e.Col)))
                                Case PressureParameter.h_f    'head loss
                                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, e.Col) = GetCustomDisplayUnit(30, ParameterData.PreferredUnits(30))
                                Case PressureParameter.Gradient_dP_dL
                                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, e.Col) = GetCustomDisplayUnit(13, ParameterData.PreferredUnits(13))
                                Case PressureParameter.P    'pressure
                                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, e.Col) = GetCustomDisplayUnit(12, ParameterData.PreferredUnits(12))
                            End Select

                    End Select


                ' Only column 3 of data rows is acted on; value edits in columns 1 and 2 are
                ' handled by ValidateEdit.
                Case Is > 2
                    Select Case e.Col
                        Case Is = 3
                            'flow state column
                            Call AllTurbulentAfterFirstTurbulent()
                    End Select

            End Select
            'ensure cell values are refreshed prior to computation
            .Refresh()
        End With

        RowOnFocus = False
        ColOnFocus = False

        ' Called after the units row is updated so the row 0 caption shows the new units.
        Call SetConstantGridHeaders()

    End Sub

    ''' <summary>
    ''' Checks typed values only in data rows of the flow and pressure columns: an empty cell is
    ''' accepted, e.g. to remove a point, "12.5" passes IsNumeric, and "abc" shows the message and
    ''' sets e.Cancel so the cell keeps its old value.
    ''' </summary>
    Private Sub GRD_Data_ValidateEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_Data.ValidateEdit
        With GRD_Data
            If e.Row > 2 And (e.Col = 1 Or e.Col = 2) Then
                If String.IsNullOrEmpty(.EditText) Then
                ElseIf Not IsNumeric(.EditText) Then
                    Call ShowMessage("Only real numbers are allowed. Please enter a new value.", , MessageBoxIcon.Exclamation, Me)
                    e.Cancel = True
                    Exit Sub
                End If
                e.Cancel = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Limits the flow combo to one entry and the pressure combo to one entry and selects them; the
    ''' graph is redrawn at the end unless loading.
    ''' </summary>
    Private Sub OPT_GraphParameter_Jm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_GraphParameter_Jm.CheckedChanged
        If OPT_GraphParameter_Jm.Checked = False Then Exit Sub

        Dim TempVal As Boolean

        'change slurry flow parameter options

        TempVal = LoadFlag
        With CMB_SlurryFlowParameter
            ' LoadFlag is True while the list is rebuilt, so SelectedIndexChanged does not redraw
            ' mid-refill.
            LoadFlag = True
            .BindStart()
            .AFTListAdd(FlowParameterText(2, 0), -1)
            .BindEnd()
            LoadFlag = TempVal
            ' Selecting after LoadFlag is restored lets the combo's SelectedIndexChanged handler
            ' load the X units and, outside loading, redraw.
            .AFTListSetSelectedItem(FlowParameterText(2, 0), True)
        End With

        'change pressure parameter options

        With CMB_SlurryPressureParameter
            LoadFlag = True
            .BindStart()
            .AFTListAdd(PressureParameterText(4, 2, 0), 1)
            .BindEnd()
            .BindEnd()
            LoadFlag = TempVal
            .AFTListSetSelectedItem(PressureParameterText(4, 2, 0), True)
        End With

        If LoadFlag = True Then Exit Sub
        Call UpdateGraph()
    End Sub

    ''' <summary>
    ''' Offers four flow entries (texts 1, 2, 0 and 4) and three pressure entries (texts 4, 6 and
    ''' 7), preselecting texts 2 and 4, the same defaults the Jm option uses.
    ''' </summary>
    Private Sub OPT_GraphParameter_Other_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_GraphParameter_Other.CheckedChanged
        If OPT_GraphParameter_Other.Checked = False Then Exit Sub

        Dim TempVal As Boolean

        'change slurry flow parameter options

        TempVal = LoadFlag
        With CMB_SlurryFlowParameter
            LoadFlag = True
            .BindStart()
            .AFTListAdd(FlowParameterText(1, 0), -1)
            .AFTListAdd(FlowParameterText(2, 0), -1)
            .AFTListAdd(FlowParameterText(0, 0), -1)
            .AFTListAdd(FlowParameterText(4, 0), -1)
            .BindEnd()
            LoadFlag = TempVal
            .AFTListSetSelectedItem(FlowParameterText(2, 0), True)
        End With

        'change pressure parameter options

        With CMB_SlurryPressureParameter
            LoadFlag = True
            .BindStart()
            .AFTListAdd(PressureParameterText(4, 2, 0), -1)
            .AFTListAdd(PressureParameterText(6, 2, 0), -1)
            .AFTListAdd(PressureParameterText(7, 2, 0), -1)
            .BindEnd()
            LoadFlag = TempVal
            .AFTListSetSelectedItem(PressureParameterText(4, 2, 0), True)
        End With

        If LoadFlag = True Then Exit Sub
        Call UpdateGraph()
    End Sub

    ''' <summary>
    ''' Narrows both combos to a single entry each, flow text 4 and pressure text 7, and selects
    ''' them.
    ''' </summary>
    Private Sub OPT_GraphParameter_Tau_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_GraphParameter_Tau.CheckedChanged
        If OPT_GraphParameter_Tau.Checked = False Then Exit Sub

        Dim TempVal As Boolean

        'change slurry flow parameter options

        TempVal = LoadFlag
        With CMB_SlurryFlowParameter
            LoadFlag = True
            .BindStart()
            .AFTListAdd(FlowParameterText(4, 0), -1)
            .BindEnd()
            LoadFlag = TempVal
            .AFTListSetSelectedItem(FlowParameterText(4, 0), True)
        End With

        'change pressure parameter options

        With CMB_SlurryPressureParameter
            LoadFlag = True
            .BindStart()
            .AFTListAdd(PressureParameterText(7, 2, 0), -1)
            .BindEnd()
            LoadFlag = TempVal
            .AFTListSetSelectedItem(PressureParameterText(7, 2, 0), True)
        End With

        If LoadFlag = True Then Exit Sub
        Call UpdateGraph()
    End Sub

    Private Sub CMB_SlurryPressureParameter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_SlurryPressureParameter.SelectedIndexChanged
        'set units according to parameter selected
        Select Case GetPressureTypeFromText(CMB_SlurryPressureParameter.Text)
            Case PressureParameter.h_f    'head loss
                Load_HeadGradient_Units(CMB_YUnits)
            Case PressureParameter.Gradient_dP_dL
                Load_PressureGradient_Units(CMB_YUnits)
            Case PressureParameter.P    'pressure
                Load_PressureAbsolute_Units(CMB_YUnits)
        End Select
        If LoadFlag = True Then Exit Sub
        Call UpdateGraph()

    End Sub

    Private Sub CMB_SlurryFlowParameter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_SlurryFlowParameter.SelectedIndexChanged
        'set units according to parameter selected
        Select Case GetFlowTypeFromText(CMB_SlurryFlowParameter.Text)
            Case FlowParameter.M    'mass flow rate
                Load_MassFlowRate_Units(CMB_XUnits)
            Case FlowParameter.V    'velocity
                Load_Velocity_Units(CMB_XUnits)
            Case FlowParameter.Q    'volumetric flow rate
                Load_VolumetricFlowRate_Units(CMB_XUnits)
            Case FlowParameter.tau    'shear stress
                Load_Time_Inverse_Units(CMB_XUnits)
        End Select
        If LoadFlag = True Then Exit Sub
        Call UpdateGraph()

    End Sub

    ''' <summary>
    ''' On leaving the box, a non-blank diameter is checked with 0 given as an exclusive bound and
    ''' no second bound; when it fails, text that does not parse as a number is blanked and focus
    ''' and selection return to the box. Blank text is not checked.
    ''' </summary>
    Private Sub TXT_InnerDiameter_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_InnerDiameter.LostFocus
        If EXE_Mode = True Then ' Errors ok
            On Error Resume Next
        End If
        ' Clears any earlier error so the check starts from a clean error state when errors are
        ' being ignored.
        Err().Clear()

        Dim OutofBounds As Boolean
        If Not String.IsNullOrWhiteSpace(TXT_InnerDiameter.Text) Then
            Call CommonControls.CheckParameterMagnitude(TXT_InnerDiameter, "Diameter", 0, magnitudeValueTypeEnum.exclusive, 0, magnitudeValueTypeEnum.none, OutofBounds)
            If OutofBounds = True Then
                Dim X As Single
                ' "abc" is blanked, while "-2" parses and stays in place, selected so it can be
                ' typed over.
                If Not Single.TryParse(TXT_InnerDiameter.Text, X) Then TXT_InnerDiameter.Text = ""
                ' Focus is requested only when the box is enabled and visible, since a hidden or
                ' disabled control cannot take focus.
                If TXT_InnerDiameter.Enabled = True And TXT_InnerDiameter.Visible = True Then TXT_InnerDiameter.Focus()
                TXT_InnerDiameter.Select(0, TXT_InnerDiameter.Text.Length)
            End If
        End If

    End Sub

    Private Sub TXT_InnerDiameter_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TXT_InnerDiameter.MouseUp
        ' Drops the selection the click made, leaving the caret at the start, whenever CMB_Type
        ' has an entry and is enabled.
        If CMB_Type.SelectedIndex >= 0 And CMB_Type.Enabled = True Then
            TXT_InnerDiameter.Select(0, 0)
        End If
    End Sub

    Private Sub TXT_InnerDiameter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_InnerDiameter.TextChanged
        ' Any change to the diameter removes the plotted curve until UpdateGraph runs again.
        GRA_Curve.Series.Clear()
    End Sub

    ''' <summary>
    ''' Same magnitude check as the inner-diameter box, applied to the graph diameter.
    ''' </summary>
    Private Sub TXT_GraphID_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_GraphID.LostFocus
        If EXE_Mode = True Then ' Errors ok
            On Error Resume Next
        End If
        Err().Clear()

        Dim OutofBounds As Boolean
        If Not String.IsNullOrWhiteSpace(TXT_GraphID.Text) Then
            Call CommonControls.CheckParameterMagnitude(TXT_GraphID, "Diameter", 0, magnitudeValueTypeEnum.exclusive, 0, magnitudeValueTypeEnum.none, OutofBounds)
            If OutofBounds = True Then
                Dim X As Single
                If Not Single.TryParse(TXT_GraphID.Text, X) Then TXT_GraphID.Text = ""
                If TXT_GraphID.Enabled = True And TXT_GraphID.Visible = True Then TXT_GraphID.Focus()
                TXT_GraphID.Select(0, TXT_GraphID.Text.Length)
            End If
        End If

    End Sub

    Private Sub TXT_GraphID_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TXT_GraphID.MouseUp
        ' Same selection reset as for the inner diameter, tied to CMB_GraphPipeType instead.
        If CMB_GraphPipeType.SelectedIndex >= 0 And CMB_GraphPipeType.Enabled = True Then
            TXT_GraphID.Select(0, 0)
        End If
    End Sub

    Private Sub TXT_GraphID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_GraphID.TextChanged
        ' Removes the plotted curve whenever the graph diameter changes.
        GRA_Curve.Series.Clear()
    End Sub
#End Region
    ''' <summary>
    ''' Tries to restore the last material, size and type in that order, each step only if the one
    ''' before found its entry; e.g. if the last material is found but its size is not, GoodPipe
    ''' stays False and the default material is used instead.
    ''' </summary>
    Private Sub SetLastMaterialData(ByVal LocalMaterial As AFTComboBox,
                                    ByVal LocalSize As AFTComboBox,
                                    ByVal LocalType As AFTComboBox)
        Dim Temp As Boolean
        Dim TempLoadFlag As Boolean

        'save original value of loadflag so it can be restored in one spot at the end of this procedure
        TempLoadFlag = LoadFlag

        Dim GoodPipe As Boolean = False

        With ParameterData
            If .UseLastPipeAsDefault <> TripleStateEnum.None Then
                If Not EmptyString(.LastMaterial) Then
                    ' LoadFlag is True while material and size are set, so their change handlers
                    ' skip their loading-guarded work, then False before the type so its change
                    ' runs fully.
                    LoadFlag = True
                    Temp = Change_ComboBox_ListIndex(LocalMaterial, .LastMaterial)
                    If Temp = True Then
                        Temp = Change_ComboBox_ListIndex(LocalSize, .LastSize)
                        If Temp = True Then
                            LoadFlag = False
                            ' Clearing the type first means selecting LastType is always a move
                            ' away from index -1 rather than possibly to the same index.
                            LocalType.SelectedIndex = -1
                            Temp = Change_ComboBox_ListIndex(LocalType, .LastType)
                            If Temp = True Then
                                GoodPipe = True
                            End If
                        End If
                    End If
                End If
            End If

            ' Fallback: the default material if one is set, with size "1 inch" only for "Steel -
            ' ANSI", otherwise "(User Specified)"; LoadFlag is False here so these changes run
            ' their handlers fully.
            If GoodPipe = False Then
                LoadFlag = False
                If Not EmptyString(.DefaultMaterial) Then
                    Temp = Change_ComboBox_ListIndex(LocalMaterial, .DefaultMaterial)
                    If Temp = True And .DefaultMaterial = "Steel - ANSI" Then
                        Temp = Change_ComboBox_ListIndex(LocalSize, "1 inch")
                    End If
                Else
                    Temp = Change_ComboBox_ListIndex(LocalMaterial, "(User Specified)")
                End If
            End If
        End With

        'set loadflag back to original value.
        LoadFlag = TempLoadFlag
    End Sub


End Class
