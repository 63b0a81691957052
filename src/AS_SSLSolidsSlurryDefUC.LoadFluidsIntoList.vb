' Adapts a fluid and slurry definition control to the user's choices and moves fluids from a list
' of available fluids into the project. The viscosity-model handler first hides every
' model-specific control, then shows only the frames, labels, unit lists and option buttons that
' the chosen model needs. LoadFluidsIntoList refills a ListView from one of several sources: the
' custom fluid library, the Chempak table or the RefProp fluid data. It stores a key in each
' item's Tag and Name, and BTN_Add_Click later uses that key as the tree node key. BTN_Add_Click
' keeps at most one fluid in the project tree, loads custom data for custom or Bayer fluids, and
' resets units, limits and focus. The selection handler decides when Add is allowed. Option
' Compare Text makes every `=` string comparison in this file case-insensitive, including the
' fluid-name checks in BTN_Add_Click.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports AFTControls.AFTComboBox
Imports AFTControls.AFTUnitComboBox
Imports RefPropWrapper


Partial Friend Class AS_SSLSolidsSlurryDefUC
	Inherits System.Windows.Forms.UserControl

	'UPGRADE_NOTE: DefInt A-Z statement was removed. Variables were explicitly declared as type Integer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFC0E7-A46E-479F-ABF3-DA0C3C72CA4A"'
	
	Private Sub CMB_ViscModel_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_ViscModel.SelectedIndexChanged
		Dim ModelNum As Integer
		Dim TempColor As System.Drawing.Color

		' In EXE_Mode any runtime error inside this handler is skipped and execution carries on
		' with the next statement, so the control can be left partly rearranged; in other modes
		' the error propagates.
		If EXE_Mode Then On Error Resume Next

		' While DoNotChangeSelection is set, a selection change leaves every control untouched.
		If DoNotChangeSelection Then Exit Sub

		' The dryness box's current back colour is captured here and copied onto the dryness box
		' or the K and n boxes in the cases below, so those boxes end up matching whatever colour
		' the dryness box had at this point.
		TempColor = TXT_Dryness.BackColor
		With CMB_ViscModel
			' If nothing is selected, the first AFTList entry is selected, so ModelNum always
			' comes from an item's value.
			If .SelectedItem Is Nothing Then .SelectedItem = .AFTList(0)
			'UPGRADE_WARNING: Couldn't resolve default property of object CMB_ViscModel.SelectedItem.value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ModelNum = CInt(CMB_ViscModel.SelectedItem.value)
		End With
		' Reset block: borders are cleared and every model-specific extra is hidden or disabled
		' before the Select Case shows what the chosen model needs. Without this, controls
		' belonging to a previously chosen model would stay visible.
		With FRM_PulpStock
			.BorderStyle = System.Windows.Forms.BorderStyle.None
		End With
		With FRM_Nonnewtonian
			.BorderStyle = System.Windows.Forms.BorderStyle.None
		End With
		IMG_PowerLaw.Visible = False
		IMG_Bingham.Visible = False
		LBL_VaporPressure.Visible = False
		TXT_VaporPressure.Visible = False
		CMB_VaporPressureUnits.Visible = False
		LBL_Optional.Visible = False
		LBL_PlasticViscosity.Visible = False
        BTN_EnterScaledData.Visible = False
        OPT_NSLConstantCalculation_Rheological.Enabled = False  ' The Rheological method only works with the power and Bingham Rheological models
        BTN_NSLConstantCalculation.Enabled = False
        ' Usage type 1 with ComplexityLevel below 100 shows the fittings, K and
        ' constant-calculation frames and places the non-Newtonian frame just to the right of the
        ' constant-calculation frame. Any other usage type hides the fittings and K frames. Usage
        ' type 1 with a complexity of 100 or more leaves them as they were.
        If mvarFormUsageType = 1 Then
            If ComplexityLevel < 100 Then
                FRM_NSLFittings.Visible = True
                FRM_KNonNewtonian.Visible = True
                FRM_NSLConstantCalculation.Visible = True
                FRM_Nonnewtonian.Left = FRM_NSLConstantCalculation.Left + FRM_NSLConstantCalculation.Width
                ' Guarantees that one fittings option is checked; equivalent length is the default
                ' when none is.
                If OPT_Fittings_EqLen.Checked = False And OPT_Fittings_FrictionRatio.Checked = False And OPT_Fittings_None.Checked = False Then
                    OPT_Fittings_EqLen.Checked = True
                End If
            End If
        Else
            FRM_NSLFittings.Visible = False
            FRM_KNonNewtonian.Visible = False
        End If

        ' Values 0, 5 and 7 share one layout, 1 and 2 are the pulp-stock layouts, 3 and 4 use the
        ' K/n entry frame and 6 uses scaled data. Any other value keeps only the reset state set
        ' above.
        Select Case ModelNum
            ' No model frames are shown; only the vapour pressure entry appears. The Optional
            ' label is shown unless the form's fluid type is 5.
            Case 0, 5, 7
                FRM_PulpStock.Visible = False
                FRM_NSLConstantCalculation.Visible = False
                FRM_Nonnewtonian.Visible = False
                LBL_VaporPressure.Visible = True
                TXT_VaporPressure.Visible = True
                CMB_VaporPressureUnits.Visible = True
                If GetFluidTypeFromForm() <> 5 Then
                    LBL_Optional.Visible = True
                End If
                ' The user-specified constant method is forced. The Friction Ratio option is moved
                ' to equivalent length before it is disabled, so that no disabled option is left
                ' checked.
                OPT_NSLConstantCalculation_User.Checked = True
                If OPT_Fittings_FrictionRatio.Checked = True Then
                    OPT_Fittings_EqLen.Checked = True
                End If
                OPT_Fittings_FrictionRatio.Enabled = False
            Case 1
                ' First pulp-stock layout: CMB_PulpModel is refilled by LoadDuffyStockText, and
                ' the correction frame is shown with the automatic correction factor selected.
                FRM_PulpStock.Visible = True
                FRM_Correction.Visible = True
                FRM_NSLConstantCalculation.Visible = False
                FRM_Nonnewtonian.Visible = False
                If mvarFormUsageType = 1 Then
                    FRM_KNonNewtonian.Visible = True
                End If

                LoadDuffyStockText(CMB_PulpModel)
                OPT_CorrectionFactor_Automatic.Checked = True
                'UPGRADE_WARNING: Couldn't resolve default property of object TempColor. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                TXT_Dryness.BackColor = TempColor
                ' Focus is requested only when the box can take it, which depends on the frame
                ' visibility set above.
                With TXT_Dryness
                    If .Enabled And .Visible Then .Focus()
                End With
                OPT_NSLConstantCalculation_User.Checked = True
                OPT_Fittings_FrictionRatio.Enabled = True
            Case 2
                ' Second pulp-stock layout: the same as case 1, except that the correction frame
                ' is hidden and CMB_PulpModel is filled by LoadBHStockTextIntoCombo.
                FRM_PulpStock.Visible = True
                FRM_NSLConstantCalculation.Visible = False
                FRM_Correction.Visible = False
                FRM_Nonnewtonian.Visible = False
                If mvarFormUsageType = 1 Then
                    FRM_KNonNewtonian.Visible = True
                End If
                LoadBHStockTextIntoCombo(CMB_PulpModel)
                'UPGRADE_WARNING: Couldn't resolve default property of object TempColor. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                TXT_Dryness.BackColor = TempColor
                With TXT_Dryness
                    If .Enabled And .Visible Then .Focus()
                End With
                OPT_NSLConstantCalculation_User.Checked = True
                ' Allow selection of Friction Ratio technique
                OPT_Fittings_FrictionRatio.Enabled = True

            ' K/n layout showing the power-law image. K gets viscosity units.
            Case 3
                FRM_PulpStock.Visible = False
                FRM_Nonnewtonian.Visible = True
                IMG_PowerLaw.Visible = True
                If mvarFormUsageType = 1 Then
                    FRM_KNonNewtonian.Visible = True
                End If
                BTN_EnterScaledData.Visible = False
                LBL_ViscModelValue_K.Text = "&K:"
                LBL_ViscModelValue_n.Text = "&n:"
                Units_Mod.Load_Viscosity_Units(CMB_ViscModelUnits_K)

                ' n is entered without a unit, so its combo is bound with nothing between
                ' BindStart and BindEnd and then hidden.
                CMB_ViscModelUnits_n.BindStart()
                CMB_ViscModelUnits_n.BindEnd()

                CMB_ViscModelUnits_n.Visible = False
                'UPGRADE_WARNING: Couldn't resolve default property of object TempColor. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                TXT_ViscModelValue_K.BackColor = TempColor
                'UPGRADE_WARNING: Couldn't resolve default property of object TempColor. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                TXT_ViscModelValue_n.BackColor = TempColor
                LBL_VaporPressure.Visible = True
                TXT_VaporPressure.Visible = True
                CMB_VaporPressureUnits.Visible = True
                LBL_Optional.Visible = True
                ' Allow selection of Friction Ratio technique
                OPT_Fittings_FrictionRatio.Enabled = True
                ' Both constant-calculation methods are enabled here. This case does not set the
                ' frame's own visibility, so that visibility still comes from the usage-type block
                ' above.
                OPT_NSLConstantCalculation_User.Enabled = True
                OPT_NSLConstantCalculation_Rheological.Enabled = True
                '  Reset constant calculation selection
                Select Case CommonControls.GetOption(FRM_NSLConstantCalculation, -1) 'retrieves selected constant calc method
                    Case -1  'If none, set to the default
                        OPT_NSLConstantCalculation_User.Checked = True
                    Case 0
                        CommonControls.ClearOptions(FRM_NSLConstantCalculation)
                        OPT_NSLConstantCalculation_User.Checked = True
                    Case 1
                        CommonControls.ClearOptions(FRM_NSLConstantCalculation)
                        OPT_NSLConstantCalculation_Rheological.Checked = True
                End Select
                With TXT_ViscModelValue_K
                    If .Enabled And .Visible Then .Focus()
                End With
            ' Bingham layout, using the same two entry boxes as case 3. K is relabelled as the
            ' coefficient of rigidity with viscosity units, and n as the yield stress with
            ' absolute pressure units and a visible unit combo. The plastic-viscosity label is
            ' also shown.
            Case 4
                FRM_PulpStock.Visible = False
                FRM_Nonnewtonian.Visible = True
                IMG_Bingham.Visible = True
                LBL_ViscModelValue_K.Visible = True
                If mvarFormUsageType = 1 Then
                    FRM_KNonNewtonian.Visible = True
                End If
                BTN_EnterScaledData.Visible = False
                LBL_ViscModelValue_K.Text = "Coeff&icient of Rigidity (Rc):"
                LBL_ViscModelValue_n.Text = "Yield Stress (Sy):"
                Units_Mod.Load_Viscosity_Units(CMB_ViscModelUnits_K)
                Units_Mod.Load_PressureAbsolute_Units(CMB_ViscModelUnits_n)
                CMB_ViscModelUnits_n.Visible = True
                'UPGRADE_WARNING: Couldn't resolve default property of object TempColor. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                TXT_ViscModelValue_K.BackColor = TempColor
                'UPGRADE_WARNING: Couldn't resolve default property of object TempColor. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                TXT_ViscModelValue_n.BackColor = TempColor
                LBL_VaporPressure.Visible = True
                TXT_VaporPressure.Visible = True
                CMB_VaporPressureUnits.Visible = True
                LBL_Optional.Visible = True
                LBL_PlasticViscosity.Visible = True
                ' Allow selection of Friction Ratio technique
                OPT_Fittings_FrictionRatio.Enabled = True
                OPT_NSLConstantCalculation_User.Enabled = True
                OPT_NSLConstantCalculation_Rheological.Enabled = True
                '  Reset constant calculation selection
                Select Case CommonControls.GetOption(FRM_NSLConstantCalculation, -1) 'retrieves selected constant calc method
                    Case -1  'If none, set to the default
                        OPT_NSLConstantCalculation_User.Checked = True
                    Case 0
                        CommonControls.ClearOptions(FRM_NSLConstantCalculation)
                        OPT_NSLConstantCalculation_User.Checked = True
                    Case 1
                        CommonControls.ClearOptions(FRM_NSLConstantCalculation)
                        OPT_NSLConstantCalculation_Rheological.Checked = True
                End Select
                With TXT_ViscModelValue_K
                    If .Enabled And .Visible Then .Focus()
                End With
            ' Scaled-data layout: no model frames are shown, only vapour pressure and the Enter
            ' Scaled Data button.
            Case 6
                FRM_NSLConstantCalculation.Visible = False
                FRM_Nonnewtonian.Visible = False
                FRM_PulpStock.Visible = False
                If mvarFormUsageType = 1 Then
                    FRM_KNonNewtonian.Visible = True
                End If
                LBL_VaporPressure.Visible = True
                TXT_VaporPressure.Visible = True
                CMB_VaporPressureUnits.Visible = True
                LBL_Optional.Visible = True
                ' Allow selection of Friction Ratio technique
                OPT_Fittings_FrictionRatio.Enabled = True
                BTN_EnterScaledData.Visible = True
                ' The button is placed 10 pixels below the top of the hidden non-Newtonian frame,
                ' so it occupies the space that frame uses in other models.
                BTN_EnterScaledData.Top = FRM_Nonnewtonian.Top + 10
        End Select

    End Sub
    ''' <summary>
    ''' Clears LocalListView and refills it according to DBType: 0 gives a single user entry, 1
    ''' custom fluids of type 1, 2 or 3 Chempak fluids, 5 Bayer liquors and 6 or 7 RefProp fluids.
    ''' Any other value leaves the list empty. Each item's Tag holds the key that BTN_Add_Click uses
    ''' for the tree node. When LoadLDB is False, Chempak entries 601 through 755 are left out.
    ''' </summary>
    Private Sub LoadFluidsIntoList(ByVal DBType As Integer, ByRef LocalListView As System.Windows.Forms.ListView, Optional ByRef LoadLDB As Boolean = True)
        Dim Temp_Counter As Integer
        Dim L As System.Windows.Forms.ListViewItem
        Dim Counter As Integer

        If EXE_Mode Then On Error Resume Next

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' BeginUpdate and EndUpdate bracket all additions so that the list does not redraw for
        ' each item.
        LocalListView.BeginUpdate()
        LocalListView.Items.Clear()
        Select Case DBType
            Case 0
                L = New System.Windows.Forms.ListViewItem
                L.Text = "User Specified"
                ' The only item has the fixed tag "n1".
                L.Tag = "n1"
                LocalListView.Items.Add(L)

            Case 1
                LocalListView.Columns.Clear()
                If FormDisplayMode = formmodeEnum.formmodeNormal Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object LocalListView.Columns.Add(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    LocalListView.Columns.Add("Name", LocalListView.Width - 30)
                Else
                        'UPGRADE_WARNING: Couldn't resolve default property of object LocalListView.Columns.Add(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    LocalListView.Columns.Add("Name", LocalListView.Width - 30)
                End If
                ' Each tag is "n" followed by the item count before the item is added. For
                ' example, three matching fluids are tagged n0, n1 and n2 in library order. Sort
                ' then reorders the items by text, but their tags keep that library order.
                For Counter = 1 To NumCustomFluids
                    With CustomFluidObj(Counter)
                        If .FluidType = 1 Then
                            L = New System.Windows.Forms.ListViewItem
                            L.Text = .FluidName
                            L.Tag = .DBSourceNum
                            L.Tag = "n" & CommonStrings.ToSTR(LocalListView.Items.Count)
                            LocalListView.Items.Add(L)
                        End If
                    End With
                Next
                LocalListView.Sort()
            Case 2, 3
                ' The list is hidden while the five-column Chempak table is filled and shown again
                ' at the end.
                LocalListView.Visible = False
                LocalListView.Columns.Clear()
                LocalListView.Columns.Add("Name")
                LocalListView.Columns.Add("Synonym #1")
                LocalListView.Columns.Add("Synonym #2")
                LocalListView.Columns.Add("Formula")
                LocalListView.Columns.Add("Structure")
                If ChempakStatus = 1 Then 'Chempak is available
                    ' The Chempak table is read from disk only when it is still empty, so later
                    ' calls reuse the table in memory.
                    If NumChempakFluids = 0 Then Call LoadChempakFluidsFromDisk()
                    Temp_Counter = 0
                    For Counter = 1 To NumChempakFluids
                        ' Entries with an empty name are skipped, but their numbers still count.
                        ' Name and Tag use the table index, so keys are not renumbered. For
                        ' example, entry 700 is skipped when LoadLDB is False, while entry 756
                        ' keeps the key ending in 756.
                        If Len(ChempakFluid(Counter).Name) > 0 Then
                            If LoadLDB = True Or (Counter <= 600 Or Counter > 755) Then
                                Temp_Counter = Temp_Counter + 1
                                        L = New System.Windows.Forms.ListViewItem
                                        With L
                                            .Text = ChempakFluid(Counter).Name
                                            .Name = MixKey(0, 0) & CommonStrings.ToSTR(Counter)
                                            .Tag = MixKey(0, 0) & CommonStrings.ToSTR(Counter)
                                            .SubItems.Add(ChempakFluid(Counter).Synonym1)
                                            .SubItems.Add(ChempakFluid(Counter).Synonym2)
                                            .SubItems.Add(ChempakFluid(Counter).Formula)
                                            .SubItems.Add(ChempakFluid(Counter).FluidStructure)
                                            ' In demo types 1 and 3, demo fluids get image 1 and a
                                            ' leading space in their text.
                                            If DemoType = 1 Or DemoType = 3 Then
                                                If IsChempakDemoFluid(ChempakFluid(Counter).Name) Then
                                                    L.ImageIndex = 1
                                                    .Text = " " & .Text
                                                End If
                                            End If
                                            LocalListView.Items.Add(L)
                                        End With

                            End If
                        End If
                    Next
                Else  'No chempak fluids is available
                    ' The placeholder has no tag. While ChempakStatus is not 1, the selection
                    ' handler keeps Add disabled.
                    L = New System.Windows.Forms.ListViewItem
                    L.Text = "No Chempak Fluids Available"
                    'UPGRADE_WARNING: Couldn't resolve default property of object LocalListView.Items.Add(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    LocalListView.Items.Add(L)
                End If
                LocalListView.Visible = True

            Case 5
                LocalListView.Columns.Clear()
                'UPGRADE_WARNING: Couldn't resolve default property of object LocalListView.Columns.Add(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                LocalListView.Columns.Add("Name")
                ' The user-specified placeholder comes first with tag "n0". Library Bayer fluids
                ' then get n1, n2 and so on, because the count is already 1. This list is not
                ' sorted, so the placeholder stays at the top. BTN_Add_Click recognises the
                ' placeholder by the "n0" tag.
                L = New System.Windows.Forms.ListViewItem
                L.Text = "(User Specified Bayer Liquor)"
                L.Tag = 0
                L.Tag = "n0"
                'UPGRADE_WARNING: Couldn't resolve default property of object LocalListView.Items.Add(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                LocalListView.Items.Add(L)

                For Counter = 1 To NumCustomFluids
                    With CustomFluidObj(Counter)
                        If .FluidType = 5 Then
                            L = New System.Windows.Forms.ListViewItem
                            L.Text = .FluidName
                            L.Tag = .DBSourceNum
                            L.Tag = "n" & CommonStrings.ToSTR(LocalListView.Items.Count)
                            'UPGRADE_WARNING: Couldn't resolve default property of object LocalListView.Items.Add(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            LocalListView.Items.Add(L)
                        End If
                    End With
                Next
            Case 6, 7
                LocalListView.Columns.Clear()
                'UPGRADE_WARNING: Couldn't resolve default property of object LocalListView.Columns.Add(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                LocalListView.Columns.Add("Name")
                LocalListView.Columns.Add("Synonym #1")
                LocalListView.Columns.Add("Synonym #2")
                LocalListView.Columns.Add("Formula")
                LocalListView.Columns.Add("Structure")
                ' Every RefProp fluid is listed. The dictionary key becomes part of the item's
                ' Name and Tag, the short name is the item text, and the full name goes under the
                ' "Synonym #1" header.
                Dim myEnumerator As Dictionary(Of Long, RefProp.RefPropFluidData).Enumerator = RefPropWrapper.RefProp.GetFluidDataList().GetEnumerator()
                While myEnumerator.MoveNext()
                    Dim currentPair As KeyValuePair(Of Long, RefProp.RefPropFluidData) = myEnumerator.Current
                    Dim RepID As Long = currentPair.Key
                    Dim Fluid As RefProp.RefPropFluidData = currentPair.Value



                    Dim ShortName As String = Fluid.ShortName
                    Dim FullName As String = Fluid.FullName
                    Dim FluidStructure As String = Fluid.FluidStructure
                    Dim Formula As String = Fluid.ChemicalFormula
                    Dim Synonym As String = Fluid.Synonym

                        'UPGRADE_WARNING: Couldn't resolve default property of object L. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        L = New System.Windows.Forms.ListViewItem
                        With L
                            .Text = ShortName
                            .Name = MixKey(0, 0) & CommonStrings.ToSTR(RepID)
                            .Tag = MixKey(0, 0) & CommonStrings.ToSTR(RepID)
                            .SubItems.Add(FullName)
                            .SubItems.Add(Synonym)
                            .SubItems.Add(Formula)
                            .SubItems.Add(FluidStructure)
                        End With
                        LocalListView.Items.Add(L)

                End While
                ' The enumerator is disposed once the loop ends, and the list is then sorted by
                ' short name.
                myEnumerator.Dispose()
                LocalListView.Sort()
        End Select
        ' Columns are sized to their contents after filling, so the widths set in case 1 are
        ' replaced here.
        LocalListView.AutoResizeColumns(System.Windows.Forms.ColumnHeaderAutoResizeStyle.ColumnContent)
        LocalListView.EndUpdate()
        ' DBType 6 selects the first item whose text begins with "water" (FindItemWithText ignores
        ' case) and scrolls it into view. Every other source selects item 0, which after a Sort is
        ' the alphabetically first entry.
        If LocalListView.Items.Count > 0 Then
            Select Case DBType
                Case 6
                    LocalListView.Items.Item(LocalListView.FindItemWithText("water").Index).Selected = True
                    LocalListView.Items.Item(LocalListView.FindItemWithText("water").Index).EnsureVisible()
                Case Else
                    LocalListView.Items.Item(0).Selected = True
            End Select
        End If
        With LocalListView
            If .Enabled And .Visible Then .Focus()
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Adds the selected list item to the project tree, using the item's Tag as the node key and
    ''' its Text as the node text. The tree holds at most one fluid, so an existing different fluid
    ''' is removed first, but only after the user confirms. Afterwards it loads custom data, resets
    ''' units and limits, refreshes the display through the node-click handler and validates inputs.
    ''' Any exception is reported to the user rather than thrown.
    ''' </summary>
    Private Sub BTN_Add_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Add.Click
        Dim MsgBoxStr As String
        Dim Message As String
        Dim NewNode As System.Windows.Forms.TreeNode
        Dim ErrMsg As String
        Dim Updated As Boolean
        Dim ErrNumber As Integer
        Dim MsgBoxResult_Renamed As System.Windows.Forms.DialogResult
        Dim FluidType As Integer
		
		Try	
        ChempakInitializedFlag = False
        ' With nothing selected there is nothing to add.
        If LVW_AvailableFluids.SelectedItems.Count = 0 Then Exit Sub
        FluidType = GetFluidTypeFromForm()
        Select Case FluidType
            Case 1
                ' Re-adding the fluid already in the tree does nothing. A different fluid triggers
                ' a Yes/No prompt that defaults to No, and answering No keeps the current fluid.
                If TVW_ProjectFluids.Nodes.Count > 0 Then
                    'This checks if a custom fluid has already been loaded
                    If LVW_AvailableFluids.SelectedItems(0).Text = TVW_ProjectFluids.Nodes(0).Text Then
                        Exit Sub
                    End If
                    MsgBoxStr = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & "' you must first remove the previous fluid '" & TVW_ProjectFluids.Nodes(0).Text & "'. Would you like '" & TVW_ProjectFluids.Nodes(0).Text & "' removed?"
                    MsgBoxResult_Renamed = ShowMessage(MsgBoxStr, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
                    If MsgBoxResult_Renamed = MsgBoxResult.No Then Exit Sub
                    Call RemoveFluid()
                End If

                NewNode = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", LVW_AvailableFluids.SelectedItems(0).Tag, LVW_AvailableFluids.SelectedItems(0).Text, -1, Nothing)
                ' Only fluid types 1 and 5 deselect the list item after adding it.
                LVW_AvailableFluids.SelectedItems(0).Selected = False  ' must deselect it in list box so user can add another one

                AddNewAlias((NewNode.Text))
            Case 2

                Err.Clear()
                ' Demo types 1 and 3 accept only the demo Chempak fluids. Any other choice shows
                ' the allowed list and stops.
                If DemoType = 1 Or DemoType = 3 Then
                    If IsChempakDemoFluid(Me.LVW_AvailableFluids.SelectedItems(0).Text) = False Then
                        MsgBoxStr = "Demo Options 1 or 3 only accept the following Chempak fluids:" & ControlChars.CrLf & ControlChars.CrLf & DemoChempakFluidList()
                        ShowMessage(MsgBoxStr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                        Exit Sub
                    End If
                End If


                If TVW_ProjectFluids.Nodes.Count > 0 Then
                    'This checks if a custom fluid has already been loaded
                    If LVW_AvailableFluids.SelectedItems(0).Text = TVW_ProjectFluids.Nodes(0).Text Then
                        Exit Sub
                    End If
                    MsgBoxStr = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & "' you must first remove the previous fluid '" & TVW_ProjectFluids.Nodes(0).Text & "'. Would you like '" & TVW_ProjectFluids.Nodes(0).Text & "' removed?"
                    MsgBoxResult_Renamed = ShowMessage(MsgBoxStr, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
                    If MsgBoxResult_Renamed = MsgBoxResult.No Then Exit Sub
                    Call RemoveFluid()
                End If

                ' Node keys are list tags, so a key already present in the tree means the same
                ' fluid is being added twice.
                If TVW_ProjectFluids.Nodes.ContainsKey(LVW_AvailableFluids.SelectedItems(0).Tag) Then
                    MsgBoxStr = "This fluid has already been added to the project."
                    ShowMessage(MsgBoxStr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                Else
                    NewNode = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", LVW_AvailableFluids.SelectedItems(0).Tag, LVW_AvailableFluids.SelectedItems(0).Text, -1, Nothing)
                    TVW_ProjectFluids.SelectedNode = NewNode
                    NewNode.EnsureVisible()
                    AddNewAlias((NewNode.Text))

                End If
            Case 5
                If TVW_ProjectFluids.Nodes.Count > 0 Then
                    'This checks if a custom fluid has already been loaded
                    If LVW_AvailableFluids.SelectedItems(0).Tag = TVW_ProjectFluids.Nodes(0).Tag Then
                        Exit Sub
                    End If
                    MsgBoxStr = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & "' you must first remove the previous fluid '" & TVW_ProjectFluids.Nodes(0).Text & "'. Would you like '" & TVW_ProjectFluids.Nodes(0).Text & "' removed?"
                    MsgBoxResult_Renamed = ShowMessage(MsgBoxStr, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
                    If MsgBoxResult_Renamed = MsgBoxResult.No Then Exit Sub
                    Call RemoveFluid()
                End If

                NewNode = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", LVW_AvailableFluids.SelectedItems(0).Tag, LVW_AvailableFluids.SelectedItems(0).Text, -1, Nothing)
                LVW_AvailableFluids.SelectedItems(0).Selected = False  ' must deselect it in list box so user can add another one

            Case 6

                Err.Clear()
                If TVW_ProjectFluids.Nodes.Count > 0 Then
                    'This checks if a custom fluid has already been loaded
                    If LVW_AvailableFluids.SelectedItems(0).Text = TVW_ProjectFluids.Nodes(0).Text Then
                        Exit Sub
                    End If
                    MsgBoxStr = "If you add the fluid '" & LVW_AvailableFluids.SelectedItems(0).Text & "' you must first remove the previous fluid '" & TVW_ProjectFluids.Nodes(0).Text & "'. Would you like '" & TVW_ProjectFluids.Nodes(0).Text & "' removed?"
                    MsgBoxResult_Renamed = ShowMessage(MsgBoxStr, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button2, Nothing, 0)
                    If MsgBoxResult_Renamed = MsgBoxResult.No Then Exit Sub
                    Call RemoveFluid()
                End If

                If TVW_ProjectFluids.Nodes.ContainsKey(LVW_AvailableFluids.SelectedItems(0).Tag) Then
                    MsgBoxStr = "This fluid has already been added to the project."
                    ShowMessage(MsgBoxStr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                Else
                    NewNode = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", LVW_AvailableFluids.SelectedItems(0).Tag, LVW_AvailableFluids.SelectedItems(0).Text, -1, Nothing)
                    TVW_ProjectFluids.SelectedNode = NewNode
                    NewNode.EnsureVisible()
                    AddNewAlias((NewNode.Text))

                End If
        End Select
        Call ArrangeControlStates()

        ' Custom and Bayer fluids are looked up by node text and loaded into CurrentFluidObj, and
        ' ErrNumber reports any failure.
        If FluidType = 1 Or FluidType = 5 Then
            'Load fluid object into global custom fluid object
            SetUpCustomFluidData((TVW_ProjectFluids.Nodes(0).Text), CurrentFluidObj, 0, ErrNumber)
            If ErrNumber Then
                ' Error 2 for the Bayer placeholder (tag "n0") is not treated as a failure. A
                ' default editable user-specified liquor is built, and the node loses its
                ' parentheses, becoming "User Specified Bayer Liquor".
                If ErrNumber = 2 And FluidType = 5 And TVW_ProjectFluids.Nodes(0).Tag = "n0" Then
                    CurrentFluidObj.FluidName = "User Specified Bayer Liquor"
                    CurrentFluidObj.FluidType = 5
                    CurrentFluidObj.FluidReadOnly = False
                    CurrentFluidObj.DBSourceNum = 0

                    TVW_ProjectFluids.Nodes(0).Text = CurrentFluidObj.FluidName
                Else
                    ' Any other lookup failure reports the missing fluid, sets the project fluid
                    ' name to "None", selects constant properties and skips all the setup below.
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    Message = "Could not find custom fluid '" & SystemData.ProjectFluid(1).FluidName & "' in user library."
                    ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                    SystemData.ProjectFluid(1).FluidName = "None"
                    OPT_PropertyVariation_Constant.Checked = True
                    Exit Sub
                End If
            End If
        End If

        Call SetupIndependentType()
        OPT_PropertyVariation_Constant.Checked = True

        ' The temperature unit combo is moved to the preferred unit stored at PreferredUnits(7).
        ' Temperature limits then come from the custom range for type 1, or from Chempak limits
        ' when IsLDBFluid is true.
        Updated = CommonControls.Change_ComboBox_ListIndex(CMB_TemperatureUnits, ComponentData.ParameterData.PreferredUnits(7), False, False, False)
        If FluidType = 1 Then
            UpdateTemperatureRange()
        Else
            If IsLDBFluid() Then CalcChempakTempLimits()
        End If
        ' The first node is selected and the node-click handler is called directly, so the
        ' property display refreshes exactly as it would after a real click.
        TVW_ProjectFluids.SelectedNode = TVW_ProjectFluids.Nodes(0)
        Call TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(NewNode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))

        ' Focus goes to temperature for custom and Bayer fluids. Chempak fluids prefer pressure
        ' unless IsLDBFluid is true, and RefProp fluids prefer pressure whenever it is enabled and
        ' visible.
        Select Case FluidType
            Case 1, 5
                With TXT_Temperature
                    If .Enabled And .Visible Then .Focus()
                End With
            Case 2
                If TXT_Pressure.Enabled And TXT_Pressure.Visible And IsLDBFluid() = False Then
                    With TXT_Pressure
                        If .Enabled And .Visible Then .Focus()
                    End With
                ElseIf TXT_Temperature.Enabled And TXT_Temperature.Visible Then
                    With TXT_Temperature
                        If .Enabled And .Visible Then .Focus()
                    End With
                End If
            Case 6
                If TXT_Pressure.Enabled And TXT_Pressure.Visible Then
                    With TXT_Pressure
                        If .Enabled And .Visible Then .Focus()
                    End With
                ElseIf TXT_Temperature.Enabled And TXT_Temperature.Visible Then
                    With TXT_Temperature
                        If .Enabled And .Visible Then .Focus()
                    End With
                End If
        End Select
        If FluidType = 5 Then LoadBayerFluidInfo()
        NewNode = Nothing

        ' Validation runs last, after every field and option has been set.
        Call ValidateControlInputs()
        Exit Sub
		Catch ex As Exception
		   ShowMessage(ex, Me, "")
        End Try
    End Sub
    Private Sub LVW_AvailableFluids_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVW_AvailableFluids.Click
    End Sub
    ''' <summary>
    ''' Enables Add according to the form's fluid type: disabled for 0, 3 and 7, enabled for 1 and
    ''' 6, and for 2 only while Chempak is available. Any other type, such as 5, leaves the button
    ''' in its current state.
    ''' </summary>
    Private Sub LVW_AvailableFluids_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LVW_AvailableFluids.ItemSelectionChanged
        Select Case GetFluidTypeFromForm()
            Case 0, 3, 7
                BTN_Add.Enabled = False
            Case 1
                BTN_Add.Enabled = True
            Case 2
                If ChempakStatus <> 1 Then
                    BTN_Add.Enabled = False
                Else
                    BTN_Add.Enabled = True
                End If
            Case 6
                BTN_Add.Enabled = True
        End Select
    End Sub
End Class
