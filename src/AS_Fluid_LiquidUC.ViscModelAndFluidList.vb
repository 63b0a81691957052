' Reacts to a change of viscosity model by rearranging the liquid form, and fills a fluid list
' view from one of several fluid sources. CMB_ViscModel_SelectedIndexChanged first hides or
' disables a shared set of controls, then opens the frames, labels, unit combos and option buttons
' that the chosen model needs. Both routines read the form-wide state mvarFormUsageType, and the
' handler also reads DoNotChangeSelection and ComplexityLevel. LoadFluidsIntoList clears the list,
' picks its columns and rows from DBType, sorts some sources, selects a default row and gives the
' list focus. With Option Compare Text, string "=" tests in this file, such as the excluded fluid
' names, ignore case.
Option Compare Text
Partial Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl


    'Specifies whether to change the currently selected entries in the standard
    'list views (ListChempakFluids, etc.)

    Private Sub CMB_ViscModel_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_ViscModel.SelectedIndexChanged
        ' In EXE mode any error is skipped and the next line runs, so a failed control update
        ' never stops the rest of the layout.
        If EXE_Mode Then On Error Resume Next
        Dim MType As Integer
        Dim DefaulModelColor As System.Drawing.Color

        ' While DoNotChangeSelection is set, the form is left exactly as it is.
        If DoNotChangeSelection Then Exit Sub

        ' The dryness box's current back colour is captured before any case runs, then reapplied
        ' to each value box the chosen model shows, so they all match that one colour.
        DefaulModelColor = TXT_Dryness.BackColor

        With CMB_ViscModel
            ' With nothing selected, the first AFTList entry is chosen so that MType always comes
            ' from a real item.
            If (.SelectedItem Is Nothing) Then .SelectedItem = .AFTList(0)
            ' MType is the item's value, not its position in the list, and the Select Case below
            ' branches on it.
            MType = CMB_ViscModel.SelectedItem.value
        End With

        'Reset Formatting of Pulp Stock Data and NonNewtonian frames
        FRM_PulpStock.BorderStyle = BorderStyle.None
        ' The controls below are hidden or disabled first. Each model case then turns back on only
        ' the controls it needs, so nothing from an earlier model stays visible.
        FRM_Nonnewtonian.BorderStyle = BorderStyle.None

        IMG_PowerLaw.Visible = False : IMG_Bingham.Visible = False
        LBL_ViscModelValue_HB.Visible = False : TXT_ViscModelValue_HB.Visible = False : CMB_ViscModelUnits_HB.Visible = False
        LBL_VaporPressure.Visible = False : TXT_VaporPressure.Visible = False
        CMB_VaporPressureUnits.Visible = False : LBL_Optional.Visible = False
        LBL_PlasticViscosity.Visible = False
        BTN_EnterScaledData.Visible = False
        OPT_NSLConstantCalculation_Rheological.Enabled = False
        BTN_NSLConstantCalculation.Enabled = False

        ' Usage type 1 shows the fittings, K and calculation frames only below complexity level
        ' 100. Any other usage type hides the fittings and K frames whatever the level.
        If mvarFormUsageType = 1 Then
            If ComplexityLevel < 100 Then 'Show only available features.
                FRM_NSLFittings.Visible = True
                FRM_KNonNewtonian.Visible = True
                FRM_NSLConstantCalculation.Visible = True

                ' Places the non-Newtonian frame directly to the right of the calculation frame.
                FRM_Nonnewtonian.Left = FRM_NSLConstantCalculation.Left + FRM_NSLConstantCalculation.Width
                ' If none of the three fittings options is checked, equivalent length becomes the
                ' default.
                If Not OPT_Fittings_EqLen.Checked And Not OPT_Fittings_FrictionRatio.Checked And Not OPT_Fittings_None.Checked Then
                    OPT_Fittings_EqLen.Checked = True
                End If
            End If
        Else
            FRM_NSLFittings.Visible = False
            FRM_KNonNewtonian.Visible = False
        End If

        Select Case MType
            ' Models 0, 5 and 7 use no pulp or non-Newtonian input. They show only the vapour
            ' pressure fields.
            Case 0, 5, 7
                FRM_PulpStock.Visible = False
                FRM_NSLConstantCalculation.Visible = False
                FRM_Nonnewtonian.Visible = False
                LBL_VaporPressure.Visible = True
                TXT_VaporPressure.Visible = True
                CMB_VaporPressureUnits.Visible = True
                ' The "optional" label stays hidden when the form's fluid type is 5.
                If GetFluidTypeFromForm() <> 5 Then LBL_Optional.Visible = True
                OPT_NSLConstantCalculation_User.Checked = True
                ' Friction ratio is disabled for these models. A checked friction ratio is moved
                ' to equivalent length first, so an option that can no longer be changed is never
                ' left checked.
                If OPT_Fittings_FrictionRatio.Checked Then OPT_Fittings_EqLen.Checked = True
                OPT_Fittings_FrictionRatio.Enabled = False

            Case 1 'Non-Newtonian Pulp Stock (Duffy)
                FRM_PulpStock.Visible = True
                FRM_Correction.Visible = True
                FRM_NSLConstantCalculation.Visible = False
                FRM_Nonnewtonian.Visible = False
                If mvarFormUsageType = 1 Then FRM_KNonNewtonian.Visible = True
                ' Fills the pulp model combo with the Duffy stock list. Model 2 loads the BH list
                ' into the same combo instead.
                LoadDuffyStockText(CMB_PulpModel)
                OPT_CorrectionFactor_Automatic.Checked = True
                TXT_Dryness.BackColor = DefaulModelColor

                'PUT THE CURSOR IN THE DRYNESS FIELD
                With TXT_Dryness
                    ' Focus is moved only to an enabled, visible box, because a hidden or disabled
                    ' control cannot take focus.
                    If (.Enabled = True And .Visible = True) Then .Focus()
                End With
                OPT_NSLConstantCalculation_User.Checked = True
                OPT_Fittings_FrictionRatio.Enabled = True

            Case 2
                FRM_PulpStock.Visible = True
                FRM_NSLConstantCalculation.Visible = False
                FRM_Correction.Visible = False
                FRM_Nonnewtonian.Visible = False
                If mvarFormUsageType = 1 Then FRM_KNonNewtonian.Visible = True

                ' Unlike model 1, this model hides the correction frame and does not reset the
                ' correction factor option.
                LoadBHStockTextIntoCombo(CMB_PulpModel)
                TXT_Dryness.BackColor = DefaulModelColor

                'PUT THE CURSOR IN THE DRYNESS FIELD
                With TXT_Dryness
                    If (.Enabled = True And .Visible = True) Then .Focus()
                End With
                OPT_NSLConstantCalculation_User.Checked = True
                OPT_Fittings_FrictionRatio.Enabled = True

            Case 3 'NonNewtonian Power Law Model

                FRM_PulpStock.Visible = False
                FRM_Nonnewtonian.Visible = True
                IMG_PowerLaw.Visible = True
                If mvarFormUsageType = 1 Then FRM_KNonNewtonian.Visible = True
                BTN_EnterScaledData.Visible = False
                ' The ampersands make K and n the access keys of these labels.
                LBL_ViscModelValue_K.Text = "&K:"
                LBL_ViscModelValue_n.Text = "&n:"

                Load_Viscosity_Units(CMB_ViscModelUnits_K)
                ' The n units combo is bound with nothing added between BindStart and BindEnd,
                ' then hidden, so the power law shows no unit choice for n.
                CMB_ViscModelUnits_n.BindStart()
                CMB_ViscModelUnits_n.BindEnd()
                CMB_ViscModelUnits_n.Visible = False

                TXT_ViscModelValue_K.BackColor = DefaulModelColor
                TXT_ViscModelValue_n.BackColor = DefaulModelColor
                LBL_VaporPressure.Visible = True
                TXT_VaporPressure.Visible = True
                CMB_VaporPressureUnits.Visible = True
                LBL_Optional.Visible = True
                OPT_Fittings_FrictionRatio.Enabled = True

                ' Both calculation options are enabled here. The branch below keeps whichever
                ' option the frame reports: 1 becomes Rheological, while 0 or -1 becomes User.
                OPT_NSLConstantCalculation_User.Enabled = True
                OPT_NSLConstantCalculation_Rheological.Enabled = True
                Select Case GetOption(FRM_NSLConstantCalculation, -1)
                    Case -1
                        OPT_NSLConstantCalculation_User.Checked = True
                    Case 0 : ClearOptions(FRM_NSLConstantCalculation)
                        OPT_NSLConstantCalculation_User.Checked = True
                    Case 1 : ClearOptions(FRM_NSLConstantCalculation)
                        OPT_NSLConstantCalculation_Rheological.Checked = True
                End Select

                'PUT THE CURSOR IN THE VISC MODEL K FIELD
                With TXT_ViscModelValue_K
                    If (.Enabled = True And .Visible = True) Then .Focus()
                End With

            Case 4 'NonNewtonian Bingham Model
                FRM_PulpStock.Visible = False
                FRM_Nonnewtonian.Visible = True
                IMG_Bingham.Visible = True
                LBL_ViscModelValue_K.Visible = True
                If mvarFormUsageType = 1 Then FRM_KNonNewtonian.Visible = True
                BTN_EnterScaledData.Visible = False
                ' The same K and n boxes are reused and relabelled for rigidity and yield stress.
                ' Yield stress gets pressure units, so its units combo is shown.
                LBL_ViscModelValue_K.Text = "Coeff&icient of Rigidity (Rc):"
                LBL_ViscModelValue_n.Text = "Yield Stress (Sy):"

                Load_Viscosity_Units(CMB_ViscModelUnits_K)
                Load_PressureAbsolute_Units(CMB_ViscModelUnits_n) : CMB_ViscModelUnits_n.Visible = True

                TXT_ViscModelValue_K.BackColor = DefaulModelColor
                TXT_ViscModelValue_n.BackColor = DefaulModelColor
                LBL_VaporPressure.Visible = True
                TXT_VaporPressure.Visible = True
                CMB_VaporPressureUnits.Visible = True
                LBL_Optional.Visible = True
                LBL_PlasticViscosity.Visible = True
                OPT_Fittings_FrictionRatio.Enabled = True

                OPT_NSLConstantCalculation_User.Enabled = True
                OPT_NSLConstantCalculation_Rheological.Enabled = True
                Select Case GetOption(FRM_NSLConstantCalculation, -1)
                    Case -1
                        OPT_NSLConstantCalculation_User.Checked = True
                    Case 0 : ClearOptions(FRM_NSLConstantCalculation)
                        OPT_NSLConstantCalculation_User.Checked = True
                    Case 1 : ClearOptions(FRM_NSLConstantCalculation)
                        OPT_NSLConstantCalculation_Rheological.Checked = True
                End Select

                'PUT THE CURSOR IN THE VISC MODEL K FIELD
                With TXT_ViscModelValue_K
                    If (.Enabled = True And .Visible = True) Then .Focus()
                End With

            Case 6
                FRM_NSLConstantCalculation.Visible = False
                FRM_Nonnewtonian.Visible = False
                FRM_PulpStock.Visible = False
                If mvarFormUsageType = 1 Then FRM_KNonNewtonian.Visible = True
                LBL_VaporPressure.Visible = True
                TXT_VaporPressure.Visible = True
                CMB_VaporPressureUnits.Visible = True
                LBL_Optional.Visible = True
                OPT_Fittings_FrictionRatio.Enabled = True
                BTN_EnterScaledData.Visible = True
                ' The frame is hidden, so the scaled-data button takes its place, 10 units below
                ' the frame's top edge.
                BTN_EnterScaledData.Top = FRM_Nonnewtonian.Top + 10


            Case 8
                FRM_PulpStock.Visible = False
                FRM_Nonnewtonian.Visible = True
                ' Model 8 reuses the power-law K and n boxes and adds the HB value, with pressure
                ' units.
                LBL_ViscModelValue_HB.Visible = True
                TXT_ViscModelValue_HB.Visible = True
                CMB_ViscModelUnits_HB.Visible = True

                If mvarFormUsageType = 1 Then FRM_KNonNewtonian.Visible = True
                BTN_EnterScaledData.Visible = False
                LBL_ViscModelValue_K.Text = "&K:"
                LBL_ViscModelValue_n.Text = "&n:"

                Load_Viscosity_Units(CMB_ViscModelUnits_K)
                CMB_ViscModelUnits_n.BindStart()
                CMB_ViscModelUnits_n.BindEnd()

                Load_PressureAbsolute_Units(CMB_ViscModelUnits_HB)
                CMB_ViscModelUnits_n.Visible = False

                TXT_ViscModelValue_K.BackColor = DefaulModelColor
                TXT_ViscModelValue_n.BackColor = DefaulModelColor
                TXT_ViscModelValue_HB.BackColor = DefaulModelColor
                LBL_VaporPressure.Visible = True
                TXT_VaporPressure.Visible = True
                CMB_VaporPressureUnits.Visible = True
                LBL_Optional.Visible = True
                OPT_Fittings_FrictionRatio.Enabled = True

                ' Only the User option is enabled here. Rheological stays disabled from the reset
                ' at the top, and no option is forced on.
                OPT_NSLConstantCalculation_User.Enabled = True

        End Select

    End Sub

    ''' <summary>
    ''' DBType selects the source: 0 user specified, 1 custom fluids of type 1, 2 or 3 Chempak, 5
    ''' custom fluids of type 5, 6 or 7 RefProp. Any other value leaves the list empty. LoadLDB =
    ''' False leaves out Chempak indices 601 through 755. UserLibOnly flips which custom sources are
    ''' kept.
    ''' </summary>
    Private Sub LoadFluidsIntoList(ByVal DBType As Integer, ByRef LocalListView As System.Windows.Forms.ListView, Optional ByRef LoadLDB As Boolean = True, Optional ByVal UserLibOnly As Boolean = False)
        Dim CustomDataFailed As Boolean
        Dim NewListItem As System.Windows.Forms.ListViewItem
        Dim Index, CompType As Integer

        If EXE_Mode Then On Error Resume Next
        ' The wait cursor and BeginUpdate cover the whole reload. EndUpdate and the default cursor
        ' are restored near the end.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        LocalListView.BeginUpdate()
        LocalListView.Items.Clear()

        Select Case DBType
            Case 0
                'MAKE A USER SPECIFIED FLUID ITEM AND ADD IT TO THE LIST VIEW
                NewListItem = New System.Windows.Forms.ListViewItem
                NewListItem.Text = "User Specified"
                ' This lone row gets the tag "n1", although it is the only item in the list.
                NewListItem.Tag = "n1"
                LocalListView.Items.Add(NewListItem)

            Case 1
                LocalListView.Columns.Clear()
                If FormDisplayMode = formmodeEnum.formmodeNormal Then
                    ' Both display modes use one column 30 units narrower than the list.
                    LocalListView.Columns.Add("Name", LocalListView.Width - 30)
                Else
                    LocalListView.Columns.Add("Name", LocalListView.Width - 30)
                End If
                For Index = 1 To NumCustomFluids
                    With CustomFluidObj(Index)
                        If .FluidType = 1 Then
                            If UserLibOnly Then
                                ' With UserLibOnly, fluids from sources of type 1 are skipped.
                                ' Without it, only those sources are kept.
                                If (DatabaseObj(CustomFluidObj(Index).DBSourceNum).DBSourceType = 1) Then Continue For
                            Else
                                If (DatabaseObj(CustomFluidObj(Index).DBSourceNum).DBSourceType <> 1) Then Continue For
                            End If

                            ' Usage type 3 builds each fluid in full and keeps it only when
                            ' HTModel gives at least 2. Every candidate is set up this way before
                            ' it can be listed, which is costly for long lists.
                            If mvarFormUsageType = 3 Then
                                Dim Fluid As New Fluid
                                SetUpCustomFluidData(CustomFluidObj(Index).FluidName, Fluid, 0, CustomDataFailed)
                                If HTModel(Fluid) < 2 Then
                                    Continue For
                                End If
                            End If
                            NewListItem = New System.Windows.Forms.ListViewItem
                            NewListItem.Text = CustomFluidObj(Index).FluidName
                            NewListItem.Tag = CustomFluidObj(Index).DBSourceNum
                            'SAVE THE CUSTOM FLUID NAME AS THE TAG PROPERTY
                            'SO IT WILL BE EASY TO GET IT BACK LATER WHEN
                            '(IF NEEDED).
                            NewListItem.Tag = "n" & ToSTR(LocalListView.Items.Count)

                            LocalListView.Items.Add(NewListItem)
                        End If
                    End With
                Next Index
                LocalListView.Sort()

            Case 2, 3
                ' The list is hidden while Chempak rows are added and shown again after the
                ' ChempakStatus branch.
                LocalListView.Visible = False 'For speed
                LocalListView.Columns.Clear()
                LocalListView.Columns.Add("Name")
                LocalListView.Columns.Add("Synonym #1")
                LocalListView.Columns.Add("Synonym #2")
                LocalListView.Columns.Add("Formula")
                LocalListView.Columns.Add("Structure")

                Select Case ChempakStatus
                    Case 1
                        If NumChempakFluids = 0 Then
                            ' Chempak fluids are read from disk only when none are loaded yet, so
                            ' later calls reuse the loaded array.
                            LoadChempakFluidsFromDisk()
                        End If
                        CompType = 0

                        'First add all fluids to List
                        For Index = 1 To NumChempakFluids
                            ' Indices with an empty name are skipped, so not every index from 1 to
                            ' NumChempakFluids becomes a row.
                            If Not String.IsNullOrEmpty(ChempakFluid(Index).Name) Then
                                If LoadLDB = False Then
                                    'Add Fluid to List if Loading of LDB fluid is Disabled
                                    'AND the fluid is NOT an temperature dependent fluid
                                    If (Index > 600 And Index <= 755) Then
                                        Continue For
                                    End If
                                End If
                                CompType = CompType + 1
                                NewListItem = New System.Windows.Forms.ListViewItem
                                With NewListItem
                                    .Text = ChempakFluid(Index).Name
                                    ' Name and Tag both hold the MixKey prefix plus the Chempak
                                    ' index, so a row can be found again from that key.
                                    .Name = MixKey(0, 0) & ToSTR(Index)
                                    .Tag = MixKey(0, 0) & ToSTR(Index) 'Used for CustomData
                                    .SubItems.Add(ChempakFluid(Index).Synonym1)
                                    .SubItems.Add(ChempakFluid(Index).Synonym2)
                                    .SubItems.Add(ChempakFluid(Index).Formula)
                                    .SubItems.Add(ChempakFluid(Index).FluidStructure)
                                    If (DemoType = 1 Or DemoType = 3) Then
                                        If IsChempakDemoFluid(ChempakFluid(Index).Name) Then
                                            NewListItem.ImageIndex = 1
                                            ' In demo types 1 and 3, demo fluids get image 1 and a
                                            ' leading space in their text. These rows are not
                                            ' sorted.
                                            .Text = " " & .Text
                                        End If
                                    End If
                                End With
                                LocalListView.Items.Add(NewListItem)
                            End If
                        Next Index
                    ' When ChempakStatus is anything but 1, a single message row is added, with no
                    ' tag or key.
                    Case Else 'Can't copy fluids to disk
                        NewListItem = New System.Windows.Forms.ListViewItem
                        NewListItem.Text = "No Chempak Fluids Available"
                        LocalListView.Items.Add(NewListItem)
                End Select
                LocalListView.Visible = True

            Case 5
                LocalListView.Columns.Clear()
                LocalListView.Columns.Add("Name")
                NewListItem = New System.Windows.Forms.ListViewItem
                NewListItem.Text = "(User Specified Bayer Liquor)"
                NewListItem.Tag = 0
                ' This replaces the numeric tag just set. The user-specified row ends up tagged
                ' "n0".
                NewListItem.Tag = "n0"
                LocalListView.Items.Add(NewListItem)
                For Index = 1 To NumCustomFluids
                    With CustomFluidObj(Index)
                        If .FluidType = 5 Then
                            NewListItem = New System.Windows.Forms.ListViewItem
                            NewListItem.Text = CustomFluidObj(Index).FluidName
                            NewListItem.Tag = CustomFluidObj(Index).DBSourceNum
                            'SAVE THE CUSTOM FLUID NAME AS THE TAG PROPERTY
                            'SO IT WILL BE EASY TO GET IT BACK LATER WHEN
                            '(IF NEEDED).
                            NewListItem.Tag = "n" & ToSTR(LocalListView.Items.Count)

                            LocalListView.Items.Add(NewListItem)
                        End If
                    End With
                Next Index

            Case 6, 7
                LocalListView.Columns.Clear()
                LocalListView.Columns.Add("Name")
                LocalListView.Columns.Add("Synonym #1")
                LocalListView.Columns.Add("Synonym #2")
                LocalListView.Columns.Add("Formula")
                LocalListView.Columns.Add("Structure")

                'Load up item with correct information from the DB
                For Each udt As System.Collections.Generic.KeyValuePair(Of Long, RefProp.RefPropFluidData) In RefProp.GetFluidDataList
                    Dim SourceNum As Long = udt.Key
                    Dim FluidRecord = udt.Value
                    Dim FluidName = FluidRecord.ShortName

                    ' Source 7 lists every RefProp fluid except air and four refrigerant blends.
                    ' Source 6 lists them all.
                    If DBType = 7 Then
                        If (FluidName = "Air (dry)" OrElse
                        FluidName = "R404A" OrElse
                        FluidName = "R407C" OrElse
                        FluidName = "R410A" OrElse
                        FluidName = "R507A") Then
                            Continue For
                        End If
                    End If

                    Dim FluidLongName = FluidRecord.FullName
                    Dim FluidStructure = FluidRecord.FluidStructure
                    Dim FluidFormula = FluidRecord.ChemicalFormula
                    Dim FluidSynonym = FluidRecord.Synonym

                    'Make a new item for this fluid
                    Dim lv As New System.Windows.Forms.ListViewItem()
                    With lv
                        .Text = FluidName
                        ' The key is the MixKey prefix plus the RefProp source number from the
                        ' dictionary key, not the row position.
                        .Name = MixKey(0, 0) & ToSTR(SourceNum)
                        .Tag = MixKey(0, 0) & ToSTR(SourceNum) 'Used for CustomData
                        .SubItems.Add(FluidLongName)
                        .SubItems.Add(FluidSynonym)
                        .SubItems.Add(FluidFormula)
                        .SubItems.Add(FluidStructure)
                    End With
                    LocalListView.Items.Add(lv)
                Next
                LocalListView.Sort()
        End Select
        ' Columns are sized to their content once all rows are in place, after the earlier header
        ' setup.
        LocalListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        LocalListView.EndUpdate()
        If LocalListView.Items.Count > 0 Then
            Select Case DBType

                Case 6
                    ' For source 6, the first row whose text begins with "water" is selected and
                    ' scrolled into view. FindItemWithText matches a prefix without regard to
                    ' case, after the sort.
                    LocalListView.Items(LocalListView.FindItemWithText("water").Index).Selected = True
                    LocalListView.Items(LocalListView.FindItemWithText("water").Index).EnsureVisible()
                Case Else
                    ' Every other source selects its first row, which for sorted sources is the
                    ' first name alphabetically.
                    LocalListView.Items(0).Selected = True
            End Select

        End If
        With LocalListView
            If (.Enabled = True And .Visible = True) Then .Focus()
        End With
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

End Class
