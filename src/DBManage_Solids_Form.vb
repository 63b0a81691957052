''' <summary>
''' Lists the solids in the loaded database, shows the selected solid's physical properties as text,
''' and plots one property against temperature in an embedded QuickGraph_Form. Selecting a solid in
''' LST_Solids sets CurrentSolidObj and CurrentSolidObjIndex, which the properties view, the graph
''' and the edit handlers all read. The add, change-constants, rename and delete handlers open a
''' dialog, pass the result to DBCustom_Mod, then rebuild the list with Load_User_Solids. At load
''' the property combo must be filled before the solids list, and LoadingPropertyTypes keeps the
''' combo's own selection changes from redrawing the graph while it is being filled.
''' </summary>
Friend Class DBManage_Solids_Form
    Inherits System.Windows.Forms.Form


    Friend AFTComboBoxesInitialized As Boolean = False
    ''' <summary>
    ''' Read only at load: while False, the form's fore color is set to the system window-text
    ''' color.
    ''' </summary>
    Friend AFTListBoxesInitialized As Boolean = False
    ''' <summary>
    ''' The solid being shown, graphed or edited; after a selection change it is the SolidsObj entry
    ''' itself, while the add and change-constants handlers replace it with a new Solid that
    ''' collects the dialog's data.
    ''' </summary>
    Dim CurrentSolidObj As CodeBase.Solid
    ''' <summary>
    ''' Index into SolidsObj of the selected solid, taken from the list item's value; it is set to 0
    ''' when no valid solid is selected, and the change-constants handler refuses to run while it is
    ''' 0.
    ''' </summary>
    Dim CurrentSolidObjIndex As Integer
    ''' <summary>
    ''' Embedded in Panel1 at load and redrawn in place by BTN_Graph_Click rather than opened as a
    ''' separate window.
    ''' </summary>
    Dim FORMQuickGraph As New QuickGraph_Form(True)
    ''' <summary>
    ''' True only while LoadPhysicalPropertyTypes fills the combo, so
    ''' CMB_GraphPropertyTypes_SelectedIndexChanged returns without redrawing.
    ''' </summary>
    Dim LoadingPropertyTypes As Boolean = False

    ''' <summary>
    ''' Fills the graph combo from a blank Solid, adding each property index 0 to 9 that
    ''' PhysicalPropertyIsPolynomial accepts; the index is stored as the item value, so
    ''' AFTListSelectedValue later returns the property number BTN_Graph_Click needs.
    ''' </summary>
    Private Sub LoadPhysicalPropertyTypes()

        Dim TempSolidObj As New CodeBase.Solid
        ' Set before binding so that the SelectedIndex change below does not trigger a redraw
        ' against a half-built combo.
        LoadingPropertyTypes = True
        With CMB_GraphPropertyTypes
            .BindStart()
            Dim SolidPropIndex As Integer
            For SolidPropIndex = 0 To 9
                If TempSolidObj.PhysicalPropertyIsPolynomial(SolidPropIndex) Then
                    .AFTListAdd(GetSolidPropertyText(SolidPropIndex, False), SolidPropIndex)
                End If
            Next SolidPropIndex
            .BindEnd()

            ' Picks the first property when nothing is selected, so the graph always has a
            ' property to plot once any exist.
            If .AFTList.Count > 0 And .SelectedIndex < 0 Then
                .SelectedIndex = 0
            End If

        End With

        TempSolidObj = Nothing
        LoadingPropertyTypes = False

    End Sub

    ''' <summary>
    ''' Opens a blank CurveFit_Form for a new solid; only on OK is its data moved into a fresh
    ''' Solid, added through AddCustomSolids, and the solids read again and relisted.
    ''' </summary>
    Private Sub BTN_AddSolid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_AddSolid.Click

        ' Errors are skipped only in EXE_Mode; in other modes they propagate to the caller.
        If EXE_Mode Then On Error Resume Next

        'UPGRADE_NOTE: Object CurrentSolidObj may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        CurrentSolidObj = Nothing
        CurrentSolidObj = New Solid
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim CurveFit_Form_Obj As New CurveFit_Form

        CurveFit_Form_Obj.ShowSolidPropertyData(0, False, Nothing)
        Dim Response As System.Windows.Forms.DialogResult = CurveFit_Form_Obj.ShowDialog(Me)

        ' Brings this form back on top once the modal dialog has closed.
        Me.BringToFront()

        If Response = System.Windows.Forms.DialogResult.OK Then
            CurveFit_Form_Obj.XferSolidsDataFromForm(CurrentSolidObj)

            ' Starts at 2 and is passed to AddCustomSolids; the positive check below guards its
            ' use as an index into DatabaseObj.
            Dim SolidsObjIndex As Integer = 2
            DBCustom_Mod.AddCustomSolids(SolidsObjIndex, CurrentSolidObj)
            If SolidsObjIndex > 0 Then
                DatabaseObj(SolidsObjIndex)(19) = 1
            End If

            ' The solids are read again before the list is rebuilt, so the list picks up the newly
            ' added entry.
            ReadSolids()

            Load_User_Solids()

        End If


        'UPGRADE_NOTE: Object CurveFit_Form_Obj may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        DisposeControls(CurveFit_Form_Obj)

    End Sub

    ''' <summary>
    ''' Edits the curve-fit data of the selected solid on a working copy: the copy goes to
    ''' CurveFit_Form, and only on OK is it handed to ChangeSolidsData together with the name the
    ''' solid had before editing.
    ''' </summary>
    Private Sub BTN_ChangeSolidConstants_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ChangeSolidConstants.Click

        If EXE_Mode Then On Error Resume Next

        Dim Response As System.Windows.Forms.DialogResult
        Dim SolidTextString As String
        Dim DBSourceNum As Integer
        Dim Instructions As String
        Dim STemp As Object

        ' A selected row whose SolidsObj entry is Nothing leaves CurrentSolidObjIndex at 0, so it
        ' is rejected here along with having no selection.
        If LST_Solids.SelectedIndex < 0 Or CurrentSolidObjIndex = 0 Then
            Instructions = "No solids data currently selected."
            STemp = Me
            ShowMessage(Instructions, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, STemp, HelpEnum.None, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, 0)
            Return

        ElseIf SolidsObj(LST_Solids.SelectedItem.Value).SolidsReadOnly And EXE_Mode Then
            ' Unlike rename and delete, the read-only check here applies only in EXE_Mode; in
            ' other modes a read-only solid can be edited.
            Instructions = "This solids data cannot be changed because it is in a read-only file."
            STemp = Me
            ShowMessage(Instructions, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, STemp, HelpEnum.None, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, 0)
            Return

        End If

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' The selection handler is called directly so that CurrentSolidObjIndex matches the
        ' current row before the copy is made.
        LST_Solids_SelectedIndexChanged(LST_Solids, New System.EventArgs())
        ' The name as listed before editing is passed to ChangeSolidsData as its third argument,
        ' the same way the rename handler passes the old name.
        SolidTextString = LST_Solids.Text

        'UPGRADE_NOTE: Object CurrentSolidObj may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        CurrentSolidObj = Nothing
        CurrentSolidObj = New Solid

        If SolidsObj(CurrentSolidObjIndex) IsNot Nothing Then
            ' The copy also takes DBSourceNum explicitly, so the edited solid keeps the source
            ' number of the original.
            CurrentSolidObj.CopyMeFrom(SolidsObj(CurrentSolidObjIndex))
            CurrentSolidObj.DBSourceNum = SolidsObj(CurrentSolidObjIndex).DBSourceNum
        End If

        Dim CurveFit_Form_Obj As New CurveFit_Form

        CurveFit_Form_Obj.ShowSolidPropertyData(CurrentSolidObjIndex, True, Nothing)
        Response = CurveFit_Form_Obj.ShowDialog(Me)

        Me.BringToFront()

        ' On cancel the cursor is reset and the dialog disposed; CurrentSolidObj still holds the
        ' unsaved copy until the next selection change.
        If Response <> System.Windows.Forms.DialogResult.OK Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            'UPGRADE_NOTE: Object CurveFit_Form_Obj may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            DisposeControls(CurveFit_Form_Obj)
            Return
        End If

        CurveFit_Form_Obj.XferSolidsDataFromForm(CurrentSolidObj)

        DBSourceNum = SolidsObj(LST_Solids.SelectedItem.Value).DBSourceNum
        DBCustom_Mod.ChangeSolidsData(DBSourceNum, CurrentSolidObj, SolidTextString)

        ' Runs the selection handler again so the properties list and graph show the changed data.
        LST_Solids_SelectedIndexChanged(LST_Solids, New System.EventArgs())
        Cursor.Current = System.Windows.Forms.Cursors.Default
        'UPGRADE_NOTE: Object CurveFit_Form_Obj may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        DisposeControls(CurveFit_Form_Obj)

    End Sub

    ''' <summary>
    ''' Renames the selected solid through a text dialog, keeping names unique: the new name is
    ''' trimmed and passed through Clean_String before it is compared against the listed name and
    ''' the existing names.
    ''' </summary>
    Private Sub BTN_ChangeSolidName_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_ChangeSolidName.Click

        If EXE_Mode Then On Error Resume Next

        Dim Response As System.Windows.Forms.DialogResult
        Dim NewSolidName As String
        Dim ExistingSolidName As String
        Dim SourceNumber As Integer
        Dim STemp As Object
        Dim Instructions As String

        If LST_Solids.SelectedIndex < 0 Then
            Instructions = "No solids data currently selected."
            STemp = Me
            ShowMessage(Instructions, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, STemp, HelpEnum.None, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, 0)
        ElseIf SolidsObj(LST_Solids.SelectedItem.Value).SolidsReadOnly Then
            Instructions = "This solids data cannot be changed because it is in a read-only file."
            STemp = Me
            ShowMessage(Instructions, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, STemp, HelpEnum.None, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, 0)
        Else

            LST_Solids_SelectedIndexChanged(LST_Solids, New System.EventArgs())

            Dim Form_General_Textbox_Obj As New CodeBase.General_Textbox_Form

            With Form_General_Textbox_Obj
                .Text = "Custom Solids Name"
                .TXT_Name.Text = LST_Solids.Text
                Response = .ShowDialog()
                If Response = System.Windows.Forms.DialogResult.OK Then

                    Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                    NewSolidName = Clean_String(.TXT_Name.Text.Trim, Nothing)

                    ' An unchanged name does nothing; a name that GetSolidsObjIndex finds is
                    ' rejected; an empty result, e.g. input of only spaces, also does nothing.
                    If NewSolidName = LST_Solids.Text Then
                        ' The name is unchanged
                    ElseIf GetSolidsObjIndex(NewSolidName) > 0 Then
                        Instructions = "That name is already being used for a solid."
                        STemp = Me
                        ShowMessage(Instructions, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, STemp, HelpEnum.None, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, 0)
                        Cursor.Current = System.Windows.Forms.Cursors.Default
                    ElseIf NewSolidName.Length > 0 Then
                        ' The old name and source number are taken before the name is overwritten,
                        ' because ChangeSolidsData gets the renamed object together with the old
                        ' name.
                        ExistingSolidName = CurrentSolidObj.SolidName
                        SourceNumber = CurrentSolidObj.DBSourceNum
                        CurrentSolidObj.SolidName = NewSolidName
                        ChangeSolidsData(SourceNumber, CurrentSolidObj, ExistingSolidName)
                        Load_User_Solids()
                        ' Reselects the solid by its new name after the list rebuild; that
                        ' selection change refreshes the properties view and the graph.
                        LST_Solids.SelectedIndex = Find_ListBox_ListIndex(LST_Solids, CurrentSolidObj.SolidName, False, False)
                        Cursor.Current = System.Windows.Forms.Cursors.Default
                    End If
                End If
            End With
            Form_General_Textbox_Obj.Dispose()

        End If

        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Deletes the selected solid from its source file after a Yes/No prompt whose default is No,
    ''' then rebuilds the list.
    ''' </summary>
    Private Sub BTN_DeleteSolid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_DeleteSolid.Click

        If EXE_Mode Then On Error Resume Next

        Dim DBSourceNum As Integer
        Dim Response As System.Windows.Forms.DialogResult
        Dim Instructions As String
        Dim STemp As Object

        If LST_Solids.SelectedIndex < 0 Then
            Instructions = "No solids data currently selected."
            STemp = Me
            ShowMessage(Instructions, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, STemp, HelpEnum.None, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, 0)
        ElseIf SolidsObj(LST_Solids.SelectedItem.Value).SolidsReadOnly Then
            Instructions = "This solids data cannot be changed because it is in a read-only file."
            STemp = Me
            ShowMessage(Instructions, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, STemp, HelpEnum.None, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, 0)
        Else

            Instructions = "Deleting the solids data '" & LST_Solids.Text & "' will remove from the user data file. " & "Are sure you want to delete this solids data?"
            STemp = Me
            Response = ShowMessage(Instructions, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Exclamation, STemp, HelpEnum.None, System.Windows.Forms.MessageBoxDefaultButton.Button2, Nothing, 0)

            If Response = System.Windows.Forms.DialogResult.No Then Exit Sub

            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            DBSourceNum = SolidsObj(LST_Solids.SelectedItem.Value).DBSourceNum
            ' The listed name and the source number are what DelCstmSolids receives to identify
            ' the solid.
            DBCustom_Mod.DelCstmSolids(DBSourceNum, LST_Solids.Text)

            'UPGRADE_NOTE: Object CurrentSolidObj may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            CurrentSolidObj = Nothing
            CurrentSolidObj = New Solid

            Load_User_Solids()

            Cursor.Current = System.Windows.Forms.Cursors.Default

        End If

        ' Runs on every path, including the message branches: the properties list goes through
        ' BindStart and BindEnd with no rows added in between.
        LST_Properties.BindStart()
        LST_Properties.BindEnd()

    End Sub

    ''' <summary>
    ''' Redraws the graph for the selected solid and the property chosen in the combo over the typed
    ''' temperature range; empty, non-numeric or zero-width ranges leave the graph as it was.
    ''' </summary>
    Private Sub BTN_Graph_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Graph.Click

        If EXE_Mode Then On Error Resume Next

        Dim XValue As Single
        Dim YValue As Single

        Dim InterpCol As Integer
        Dim Xmin, Xmax, XIncr As Single
        Dim ConstLoc, CurveFitType, thisPropNum As Integer
        Dim CurveFitConsts(4) As Single
        Dim XLabel As String
        Dim Solid_RawData_Set As RawDataSet

        If LST_Solids.SelectedIndex < 0 Then
            Exit Sub
        End If

        If String.IsNullOrEmpty(TXT_MinTemp.Text) Or String.IsNullOrEmpty(TXT_MaxTemp.Text) Then
            Exit Sub
        End If

        If Not IsNumeric(TXT_MinTemp.Text) Or Not IsNumeric(TXT_MaxTemp.Text) Then
            Exit Sub
        End If

        'Swap min and max value
        Xmin = CSingle(TXT_MinTemp.Text, False, False)
        ' CSingle here is a three-argument overload, not the built-in conversion keyword.
        Xmax = CSingle(TXT_MaxTemp.Text, False, False)

        If Xmin > Xmax Then
            ' Writing the swapped values back raises TextChanged, which re-enters this method:
            ' with min 100 and max 20, setting min to 20 first gives a nested call with 20 and 20
            ' that exits, then setting max to 100 gives a nested call that draws, and this call
            ' then draws again.
            SwapSingle(Xmin, Xmax)
            TXT_MinTemp.Text = ToSTR(Xmin)
            TXT_MaxTemp.Text = ToSTR(Xmax)
        End If

        ' An empty range has nothing to plot, so the graph is left as it was.
        If Xmin = Xmax Then
            Exit Sub
        End If

        ' The combo's item values are property indices, so this is the property number used for
        ' every CurrentSolidObj lookup below.
        thisPropNum = CMB_GraphPropertyTypes.AFTListSelectedValue()

        With FORMQuickGraph
            .LBL_Text_0.Text = CurrentSolidObj.SolidName
            'Clear the Graph
            .GRA_Curve.Series.Clear()

            ' The fit type decides the data source for each point: polynomial constants, or a
            ' column of the solid's raw data set.
            CurveFitType = CurrentSolidObj.CurveFitType(thisPropNum)
            XLabel = FluidIndVarText(0, True, 0) & " (" & CurrentSolidObj.CurveFitTemperatureUnits & ")"

            Select Case CurveFitType
                Case AFTCurveFitTypeEnum.Polynomial

                    .LBL_Text_1.Text = "Polynomial, " & GetSolidPropertyText(thisPropNum, True) & " (" & CurrentSolidObj(thisPropNum) & ") vs. " & XLabel
                    .LBL_Text_2.Text = GetSolidPropertyText(thisPropNum, True) & "(T) = a + bT + cT^2 + dT^3 + eT^4"
                    ' Constant ConstLoc goes to label LBL_Text_(ConstLoc+3) with letter
                    ' a+ConstLoc, e.g. ConstLoc 2 goes to LBL_Text_5 as "c"; only ConstLoc 0 to 4
                    ' match a case, matching the five slots of CurveFitConsts, and slots not
                    ' filled stay 0, so with three constants the d and e terms add nothing.
                    For ConstLoc = 0 To CurrentSolidObj.NumCurveFitConsts(thisPropNum) - 1
                        Select Case ConstLoc + 3
                            Case 3
                                .LBL_Text_3.Text = Chr(Asc("a") + ConstLoc) & ": " & ToSTR(CurrentSolidObj.CurveFitConstant(thisPropNum, ConstLoc))
                                CurveFitConsts(ConstLoc) = CurrentSolidObj.CurveFitConstant(thisPropNum, ConstLoc)
                            Case 4
                                .LBL_Text_4.Text = Chr(Asc("a") + ConstLoc) & ": " & ToSTR(CurrentSolidObj.CurveFitConstant(thisPropNum, ConstLoc))
                                CurveFitConsts(ConstLoc) = CurrentSolidObj.CurveFitConstant(thisPropNum, ConstLoc)
                            Case 5
                                .LBL_Text_5.Text = Chr(Asc("a") + ConstLoc) & ": " & ToSTR(CurrentSolidObj.CurveFitConstant(thisPropNum, ConstLoc))
                                CurveFitConsts(ConstLoc) = CurrentSolidObj.CurveFitConstant(thisPropNum, ConstLoc)
                            Case 6
                                .LBL_Text_6.Text = Chr(Asc("a") + ConstLoc) & ": " & ToSTR(CurrentSolidObj.CurveFitConstant(thisPropNum, ConstLoc))
                                CurveFitConsts(ConstLoc) = CurrentSolidObj.CurveFitConstant(thisPropNum, ConstLoc)
                            Case 7
                                .LBL_Text_7.Text = Chr(Asc("a") + ConstLoc) & ": " & ToSTR(CurrentSolidObj.CurveFitConstant(thisPropNum, ConstLoc))
                                CurveFitConsts(ConstLoc) = CurrentSolidObj.CurveFitConstant(thisPropNum, ConstLoc)
                        End Select
                    Next ConstLoc

                Case AFTCurveFitTypeEnum.Interpolated
                    .LBL_Text_1.Text = "X-Y Interpolated Data, " & GetSolidPropertyText(thisPropNum, True) & " (" & CurrentSolidObj(thisPropNum) & ") vs. " & XLabel
                    Solid_RawData_Set = CurrentSolidObj.RawDataSet

                    ' The raw-data column that holds this property's Y values.
                    InterpCol = CurrentSolidObj.InterpolatedColumn(thisPropNum)
            End Select

            With .GRA_Curve
                ' The step is the range less 1e-6 divided by the table point limit; if that limit
                ' were 100, a range of 0 to 100 would give about 101 points from 0 up to Xmax.
                XIncr = (Xmax - Xmin - 0.000001) / ParameterData.MaxDataPointsInTablesThisModel
                .AxisX.WholeRange.SetMinMaxValues(Xmin, Xmax)

                ' A new series is built on every redraw, as the chart's series were cleared above.
                Dim CurveSeries As New DevExpress.XtraCharts.Series("Curve Fit", DevExpress.XtraCharts.ViewType.Line)
                For XValue = Xmin To Xmax Step XIncr
                    If CurveFitType <> CodeBase.AFTCurveFitTypeEnum.Interpolated Then
                        YValue = GetCstmFluidProp(CurveFitType, XValue, CurveFitConsts)

                    Else
                        YValue = Solid_RawData_Set.GetInterpolatedValue(XValue, InterpCol, True, False, 0)
                    End If

                    ' A value below -9999 ends the curve at that point; points already added are
                    ' kept.
                    If YValue < -9999 Then Exit For
                    CurveSeries.Points.Add(New DevExpress.XtraCharts.SeriesPoint(XValue, {YValue}))
                Next XValue

                FORMQuickGraph.GRA_Curve.Series.Add(CurveSeries)

                FORMQuickGraph.GRA_Curve.AxisX.Title.Visibility = DevExpress.Utils.DefaultBoolean.True
                FORMQuickGraph.GRA_Curve.AxisY.Title.Visibility = DevExpress.Utils.DefaultBoolean.True

                .AxisX.Title.Text = XLabel
                .AxisY.Title.Text = GetSolidPropertyText(thisPropNum, True) & " (" & CurrentSolidObj(thisPropNum) & ")"

                ' Line styling is applied only when the last value computed was above -9999.
                If YValue > -9999 Then
                    FORMQuickGraph.GRA_Curve.SetDefaultStyle(True, Nothing, Nothing)
                    FORMQuickGraph.GRA_Curve(0).MarkerVisibility = DevExpress.Utils.DefaultBoolean.False
                    FORMQuickGraph.GRA_Curve(0).LineStyle.Thickness = 2
                    FORMQuickGraph.GRA_Curve(0).Color = Color.DarkBlue
                End If
            End With
        End With

        Solid_RawData_Set = Nothing

    End Sub


    ''' <summary>
    ''' Opens the help entry for the solids databases.
    ''' </summary>
    Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)


        AFTHelp(HelpEnum.Solids_Databases).OpenHelpFile()

    End Sub

    ''' <summary>
    ''' Outside EXE_Mode, F10 toggles whether the change-constants button is enabled; it does not
    ''' change whether the button is visible.
    ''' </summary>
    Private Sub SolidsEditForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim ShiftKey As Integer = eventArgs.KeyData \ &H10000

        If KeyCode = System.Windows.Forms.Keys.F10 And EXE_Mode = False Then
            BTN_ChangeSolidConstants.Enabled = Not BTN_ChangeSolidConstants.Enabled
        End If

    End Sub

    ''' <summary>
    ''' Prepares the form in a fixed order: fonts, a blank current solid, the property combo
    ''' (guarded by LoadingPropertyTypes), the solids list, the embedded graph, then the temperature
    ''' boxes.
    ''' </summary>
    Private Sub SolidsEditForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        SetFonts(Me)

        If Not AFTListBoxesInitialized Then
            Me.ForeColor = System.Drawing.SystemColors.WindowText
        End If

        'UPGRADE_NOTE: Object CurrentSolidObj may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        CurrentSolidObj = Nothing
        CurrentSolidObj = New Solid

        LoadPhysicalPropertyTypes()
        Load_User_Solids()

        Dim NumCharsInKey As Integer = SetTabStopsInAFTListBox(LST_Solids, {80})


        ' Docks the graph form to fill Panel1; clearing its minimum size lets it shrink with the
        ' panel.
        ShowFormInControl(Panel1, FORMQuickGraph, DockStyle.Fill)
        FORMQuickGraph.MinimumSize = New System.Drawing.Size(0, 0)

        ' Each assignment raises TextChanged and calls BTN_Graph_Click, which exits here because
        ' no solid is selected or because the range is zero.
        TXT_MaxTemp.Text = "0"
        TXT_MinTemp.Text = "0"

        'UPGRADE_ISSUE: Screen property Screen.MousePointer was not upgraded. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="7D64F6E3-74E0-47EF-AD64-DD07DD3198E2"'
        Cursor.Current = System.Windows.Forms.Cursors.Default

        'hide add,change, and delete, buttons
        BTN_AddSolid.Visible = False
        ' All four editing buttons are hidden at load, so selection changes later only alter
        ' whether they are enabled.
        BTN_ChangeSolidConstants.Visible = False
        BTN_ChangeSolidName.Visible = False
        BTN_DeleteSolid.Visible = False

    End Sub

    ''' <summary>
    ''' Rebuilds LST_Solids from SolidsObj entries 1 to NumSolidsObjs, storing each entry's index as
    ''' the item value so selection maps straight back to SolidsObj.
    ''' </summary>
    Private Sub Load_User_Solids()

        If EXE_Mode Then On Error Resume Next

        Dim ReadOnlyFlag As Integer
        Dim SolidsObjNum As Integer

        ReadOnlyFlag = -1
        LST_Solids.BindStart()

        For SolidsObjNum = 1 To NumSolidsObjs

            ' ReadOnlyFlag is -1, which is nonzero, so the Or condition holds for every entry and
            ' every solid is listed whatever its DBSourceType.
            If DatabaseObj(SolidsObj(SolidsObjNum).DBSourceNum).DBSourceType <> 1 Or ReadOnlyFlag Then LST_Solids.AFTListAdd(SolidsObj(SolidsObjNum).SolidName, SolidsObjNum)

        Next SolidsObjNum
        LST_Solids.BindEnd()

    End Sub

    ''' <summary>
    ''' Maps the selected row to its SolidsObj entry and rebuilds the text view of its properties,
    ''' then redraws the graph; other handlers also call it directly to refresh this state.
    ''' </summary>
    Private Sub LST_Solids_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_Solids.SelectedIndexChanged

        CurrentSolidObj = Nothing

        With LST_Solids
            If .SelectedIndex >= 0 Then
                CurrentSolidObjIndex = LST_Solids.AFTListSelectedValue()
                If SolidsObj(CurrentSolidObjIndex) IsNot Nothing Then
                    CurrentSolidObj = SolidsObj(CurrentSolidObjIndex)
                End If

            End If
        End With

        ' With no valid solid the index is set to 0 and the properties list is not rebuilt, so it
        ' keeps its previous rows.
        If CurrentSolidObj Is Nothing Then
            CurrentSolidObjIndex = 0
            Exit Sub
        End If

        Dim DataList As String
        Dim i, ctr As Integer
        Dim XLabel As String
        Dim TString As String
        Dim ipol_solid_col_index As Integer

        LST_Properties.BindStart()

        With CurrentSolidObj

            ' Read-only solids show the label and have all three edit buttons disabled; editable
            ' ones get them enabled.
            If .SolidsReadOnly Then
                LBL_ReadOnly.Visible = True

                BTN_DeleteSolid.Enabled = False
                BTN_ChangeSolidConstants.Enabled = False
                BTN_ChangeSolidName.Enabled = False
            Else
                LBL_ReadOnly.Visible = False

                BTN_DeleteSolid.Enabled = True
                BTN_ChangeSolidConstants.Enabled = True
                BTN_ChangeSolidName.Enabled = True
            End If

            XLabel = FluidIndVarText(0, True, 0) & " (" & .CurveFitTemperatureUnits & ")"
            TString = "T"

            ' Show solid's physical properties
            For i = 0 To 9

                ' Uses the same test as LoadPhysicalPropertyTypes, so the text view lists the same
                ' properties the graph combo offers.
                If .PhysicalPropertyIsPolynomial(i) Then

                    LST_Properties.AFTListAdd("================================", -1)
                    LST_Properties.AFTListAdd(GetSolidPropertyText(i, False) & ":", -1)

                    Select Case .CurveFitType(i)
                        Case CodeBase.AFTCurveFitTypeEnum.Polynomial
                            ' A polynomial fit with no constants counts as undefined, just as an
                            ' interpolated fit with no data points does below.
                            If .NumCurveFitConsts(i) = 0 Then
                                LST_Properties.AFTListAdd("Not defined", -1)
                            Else
                                LST_Properties.AFTListAdd("Polynomial", -1)
                                LST_Properties.AFTListAdd(GetSolidPropertyText(i, True) & " (" & CurrentSolidObj(i) & ") vs. " & XLabel, -1)
                                LST_Properties.AFTListAdd(GetSolidPropertyText(i, True) & "(" & TString & ")" & " = a + b" & TString & " + c" & TString & "^2 + d" & TString & "^3 + e" & TString & "^4", -1)
                                For ctr = 0 To .NumCurveFitConsts(i) - 1
                                    LST_Properties.AFTListAdd(Chr(Asc("a") + ctr) & "= " & ControlChars.Tab & ToSTR(.CurveFitConstant(i, ctr)), -1)
                                Next ctr
                            End If

                        Case CodeBase.AFTCurveFitTypeEnum.Interpolated
                            'UPGRADE_WARNING: RawDataSet.NumDataPoints has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                            If .RawDataSet.NumDataPoints = 0 Then
                                LST_Properties.AFTListAdd("Not defined", -1)
                            Else
                                ' The tab-separated rows from DataList for this property's column
                                ' are split into list rows by AddStringArrayToListBox.
                                ipol_solid_col_index = CurrentSolidObj.InterpolatedColumn(i)

                                LST_Properties.AFTListAdd("X-Y Interpolated Data", -1)
                                LST_Properties.AFTListAdd(GetSolidPropertyText(i, True) & " (" & CurrentSolidObj(i) & ") vs. " & XLabel, -1)
                                LST_Properties.AFTListAdd("Num" & ControlChars.Tab & "X Data" & ControlChars.Tab & "Y Data", -1)
                                DataList = CurrentSolidObj.RawDataSet.DataList(ipol_solid_col_index, True, GlobalDeclarations.sepTypeEnum.sepTypeTab, True, False, False)
                                AddStringArrayToListBox(LST_Properties, DataList, True)
                            End If
                    End Select
                End If
            Next i
            LST_Properties.AFTListAdd("================================", -1)

            ' A d50 or d85 of zero or less is shown as undefined rather than as a number.
            If .d50 > 0 Then
                LST_Properties.AFTListAdd("d50: " & ToSTR(.d50) & " " & .d50d85Units, -1)
            Else
                LST_Properties.AFTListAdd("d50: undefined", -1)
            End If

            If .d85 > 0 Then
                LST_Properties.AFTListAdd("d85: " & ToSTR(.d85) & " " & .d50d85Units, -1)
            Else
                LST_Properties.AFTListAdd("d85: undefined", -1)
            End If

            If .MeshType = MeshTypeEnum.Tyler Then LST_Properties.AFTListAdd("Tyler Mesh Data Used", -1)

            ' The sign of VoVs chooses the meaning: positive is a terminal velocity ratio, zero or
            ' negative is a shape factor shown as its absolute value, e.g. -0.8 shows K as 0.8.
            If .VoVs > 0 Then
                LST_Properties.AFTListAdd("Terminal Velocity Ratio (Vo/Vs): " & ToSTR(.VoVs), -1)
            Else
                LST_Properties.AFTListAdd("Shape Factor (K): " & ToSTR(Math.Abs(.VoVs)), -1)
            End If

            ' Values below -0.5 mean the exponent is calculated, e.g. -1 shows "Calculated", while
            ' 0 shows as a user-defined 0.
            If .MExponent < -1 / 2 Then
                LST_Properties.AFTListAdd("M exponent: Calculated", -1)
            Else
                LST_Properties.AFTListAdd("M exponent: User defined = " & ToSTR(.MExponent), -1)
            End If

            LBL_TempCaption.Text = "Temperature Range (" & .CurveFitTemperatureUnits & ")"

        End With

        LST_Properties.BindEnd()
        ' Redraws the graph for the new solid through the combo handler, which does nothing while
        ' the combo is being filled.
        CMB_GraphPropertyTypes_SelectedIndexChanged(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Changing the plotted property redraws at once unless the combo is being filled.
    ''' </summary>
    Private Sub CMB_GraphPropertyTypes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_GraphPropertyTypes.SelectedIndexChanged
        If LoadingPropertyTypes Then Exit Sub
        BTN_Graph_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Every edit redraws, including partial input; text that is not yet numeric makes
    ''' BTN_Graph_Click exit without changing the graph.
    ''' </summary>
    Private Sub TXT_MaxTemp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_MaxTemp.TextChanged
        BTN_Graph_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Same as the maximum box: each text change triggers a redraw attempt.
    ''' </summary>
    Private Sub TXT_MinTemp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_MinTemp.TextChanged
        BTN_Graph_Click(Nothing, Nothing)
    End Sub

End Class
